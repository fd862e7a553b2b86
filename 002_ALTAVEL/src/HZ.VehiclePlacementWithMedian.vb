' Places pairs of test vehicles symmetrically about the midpoint of selected interface points and
' searches for longitudinal positions until the external check HZJS sets Assistance.tiao. QJJS1
' builds transverse slots from jieM's coordinates. Then, for each vehicle type q, it either slides
' one group along the range YXXJZQD..YXXJZZD in 0.3 steps or builds forward and opposite groups
' around hzxt and nudges them one unit at a time. Every trial writes mainprog.QCHZXXI/QCHZXXD and
' QCHZS for entry HZGK before calling HZJS, which reports through Assistance.tiao and
' Assistance.HZXL. When a whole pass fails, the threshold Assistance.XLBZ is relaxed and the
' search restarts at label 100, until a layout is accepted or the threshold falls under 0.5.
Partial Public Class HZ
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Declared without a return type, so it returns an Object. The result is 0 when the vehicle
    ''' count is odd or an exception is caught, and True when the Try block runs to its end.
    ''' Placements that are kept leave through label d with the layout stored in the shared arrays
    ''' and the thresholds echoed to TextBox1/TextBox2. jieM must fill mainprog.JiemianTX before the
    ''' scans below, which is why it is called first.
    ''' </summary>
    Private Function QJJS1()

        ' Transverse slot table: row k1 holds the offsets for a layout of k1 vehicles and column
        ' k2 the offset of the k2-th vehicle. Only even rows up to QCLS(HZGK) are filled, and
        ' indices start at 1.
        Dim QCYXJZX(Assistance.QCLS(mainprog.HZGK), Assistance.QCLS(mainprog.HZGK)) As Single
        Dim XXXQDX, XXXZDX As Single
        Dim qczdw As Single
        Dim hzxt As Single
        Dim xbc, xbl As Single
        Dim i, j, m, h1, k1, k2, j1, k As Integer
        Dim panduan As Single
        Dim zzx As Single
        Dim q As Integer
        Dim hx As Integer
        ' ps2 keeps the longitudinal positions of the best accepted trial from the sliding search
        ' so label 0 can restore them; panduan holds that trial's HZXL and starts at 0.
        Dim ps2() As Single

        jieM() '取界面点X坐标值

        ' Opposite sentinels: the first real value replaces each of them, so coordinates outside
        ' ±1000 would not be captured.
        XXXZDX = 1000
        XXXQDX = -1000
        xbc = 1000
        xbl = -1000

        ' Columns 2 and 4 of every JiemianTX row are scanned for their smallest (xbc) and largest
        ' (xbl) value.
        For i = 1 To mainprog.XIANSHU
            For j = 0 To 2 Step 2
                If xbc > mainprog.JiemianTX(i, 2 + j) Then
                    xbc = mainprog.JiemianTX(i, 2 + j)
                End If
                If xbl < mainprog.JiemianTX(i, 2 + j) Then
                    xbl = mainprog.JiemianTX(i, 2 + j)
                End If
            Next j
        Next i

        ' Midpoint of the column 2/4 extent. For example, values 2, 6 and 10 give zzx = 6.
        zzx = 0.5 * (xbc + xbl)

        ' Only points whose paired column 2/4 value lies above zzx count. Among them, the smallest
        ' and largest column 1/3 values become XXXZDX and XXXQDX, and their midpoint is the centre
        ' the transverse slots are built around.
        For i = 1 To mainprog.XIANSHU
            For j = 0 To 2 Step 2
                If XXXZDX > mainprog.JiemianTX(i, 1 + j) And mainprog.JiemianTX(i, 2 + j) > zzx Then
                    XXXZDX = mainprog.JiemianTX(i, 1 + j)
                End If
                If XXXQDX < mainprog.JiemianTX(i, 1 + j) And mainprog.JiemianTX(i, 2 + j) > zzx Then
                    XXXQDX = mainprog.JiemianTX(i, 1 + j)
                End If
            Next j
        Next i
        qczdw = XXXQDX - XXXZDX

        ' Vehicles are laid in left/right pairs about the centre, so an odd QCLS(HZGK) is rejected
        ' before any placement. Progress is stopped, a warning box appears (style 48 = exclamation
        ' with OK only), and 0 is returned.
        If (Assistance.QCLS(mainprog.HZGK) Mod 2) <> 0 Then
            mainprog.PROSTOP()
            MsgBox("中央有分隔带，无法对称布奇数辆车，请调整！", 48 + 0, "桥梁荷载试验分析系统——BLT")
            QJJS1 = 0
            Exit Function


        End If

        ' hzxt is the mean of two adjacent SXZ columns chosen through JTST. With JTST(HZGK,3) = 2
        ' it averages columns 5 and 6 of row JTST(HZGK,2). The long-range layouts stack their
        ' groups behind and ahead of this value.
        hzxt = (mainprog.SXZ(mainprog.JTST(mainprog.HZGK, 2), 4 * (mainprog.JTST(mainprog.HZGK, 3) - 1) + 1) + mainprog.SXZ(mainprog.JTST(mainprog.HZGK, 2), 4 * (mainprog.JTST(mainprog.HZGK, 3) - 1) + 2)) / 2
        Try
            '单梁最大内力影响线横向布载
            QJJS1 = False

            '          ① 应用单梁影响线时的最不利横向位置考虑方法（点号b=X-W/2一1.3-shang:W汽车轮距）；
            '            ②   应用箱梁体系、肋梁体系空间荷载图式中用到的最不利位置考虑方法
            '                （纵向双列车最不利位置选择须满足一下条件：ⅰ.两边双列车距车道
            '                   边沿空档相等；
            'ⅱ.全桥横向双列车或多列车；
            'K=fR/子2．里面R是最不利位置处的反力；土又是同一位置处对称于中央轴线的一列
            '   车荷载影响线的纵坐标值之和。）下面的公式应用的就是此方法
            Assistance.XLBZ(mainprog.HZGK) = CSng(TextBox1.Text)
            ' Both thresholds come from the text boxes. Non-numeric text makes CSng throw, and the
            ' Catch turns that into the generic error message and a 0 result.
            Assistance.XLBZ1(mainprog.HZGK) = CSng(TextBox2.Text)

100:
            ' Label 100 above is the restart point after XLBZ is lowered or clamped. It rebuilds
            ' the slot table and retries every vehicle type from the first. Each q selects a row
            ' of mainprog.QCLXD, whose column 1 enters the slot spacing.
            For q = 1 To mainprog.QCLXZS        '循环2；
                For k1 = 2 To Assistance.QCLS(mainprog.HZGK) Step 2
                    For k2 = 1 To k1
                        ' Odd k2 goes left of centre and even k2 right, at offset 0.5 + ZYK/2 +
                        ' QCLXD(q,1)/2 plus (1.3 + QCLXD(q,1)) for each earlier pair. With centre
                        ' 0, ZYK = 2 and QCLXD(q,1) = 1.8, slots 1..4 are -2.4, 2.4, -5.5 and 5.5.
                        ' Format rounds each offset to one decimal.
                        QCYXJZX(k1, k2) = (XXXQDX + XXXZDX) / 2 - 0.5 - Assistance.ZYK / 2 - mainprog.QCLXD(q, 1) / 2 - (1.3 + mainprog.QCLXD(q, 1)) * Int((k2 - 1) / 2)
                        QCYXJZX(k1, k2) = CSng(Format(QCYXJZX(k1, k2), "0.0"))

                        ' k2 is advanced inside the loop so each pass fills one left/right pair;
                        ' together with the For step, k2 moves by two per pass. Because k1 is
                        ' even, the guard below always holds for the paired slot.
                        k2 = k2 + 1
                        If k2 < k1 + 1 Then
                            QCYXJZX(k1, k2) = (XXXQDX + XXXZDX) / 2 + 0.5 + Assistance.ZYK / 2 + mainprog.QCLXD(q, 1) / 2 + (1.3 + mainprog.QCLXD(q, 1)) * Int((k2 - 1) / 2)
                            QCYXJZX(k1, k2) = CSng(Format(QCYXJZX(k1, k2), "0.0"))

                        End If

                    Next k2

                Next k1
                ' QCC is the sum of columns 3, 5, 7 and 9 of the vehicle's QCLXD row. It serves as
                ' the vehicle's longitudinal extent, and QCC + 4 serves as the spacing between
                ' rows of vehicles.
                Assistance.QCC = mainprog.QCLXD(q, 3) + mainprog.QCLXD(q, 5) + mainprog.QCLXD(q, 7) + mainprog.QCLXD(q, 9)

                ' Ranges shorter than 4 + 2*QCC use the sliding search below, and longer ones go
                ' to the group layouts that start at the i loop. For example, with QCC = 5 a range
                ' of 14 or more skips the sliding search.
                If mainprog.YXXJZZD - mainprog.YXXJZQD < 4 + 2 * Assistance.QCC Then
                    For k1 = 2 To Assistance.QCLS(mainprog.HZGK) Step 2
                        ' Each even count k1 is tried in turn, and ps2 is resized to hold that
                        ' many positions.
                        ReDim ps2(k1)
                        mainprog.QCHZS(mainprog.HZGK) = k1
                        For i = 1 To k1                          '加载一列车

                            mainprog.QCHZXXI(i, 1, mainprog.HZGK) = q
                            ' Direction flag: +1 when the combo box reads 向后, otherwise -1. It
                            ' decides which end of the range the vehicles start from and which way
                            ' they slide.
                            If ComboBox1.Text = "向后" Then
                                mainprog.QCHZXXI(i, 2, mainprog.HZGK) = 1
                            Else
                                mainprog.QCHZXXI(i, 2, mainprog.HZGK) = -1
                            End If
                            ' Slots come from the full row QCLS(HZGK), so a smaller k1 takes the
                            ' first slots of the full layout. Since i never exceeds QCLS here, the
                            ' Mod branch only fires for the last column, which is the same column
                            ' i would give.
                            If i Mod (Assistance.QCLS(mainprog.HZGK)) = 0 Then
                                mainprog.QCHZXXD(i, 2, mainprog.HZGK) = QCYXJZX(Assistance.QCLS(mainprog.HZGK), Assistance.QCLS(mainprog.HZGK))
                            Else
                                mainprog.QCHZXXD(i, 2, mainprog.HZGK) = QCYXJZX(Assistance.QCLS(mainprog.HZGK), i)
                            End If
                            ' Vehicles with direction +1 start just inside the start of the range
                            ' at Int(YXXJZQD)+1; vehicles with direction -1 start just inside the
                            ' end.
                            If mainprog.QCHZXXI(i, 2, mainprog.HZGK) = 1 Then
                                mainprog.QCHZXXD(i, 1, mainprog.HZGK) = Int(mainprog.YXXJZQD) + 1
                            Else
                                mainprog.QCHZXXD(i, 1, mainprog.HZGK) = Int(mainprog.YXXJZZD) - 1
                            End If
                        Next i

                        ' HZJS evaluates the current arrangement. When it sets tiao, the layout is
                        ' kept at once, the thresholds are written back to the text boxes, and
                        ' control leaves through d.
                        HZJS()
                        If Assistance.tiao Then
                            TextBox1.Text = Assistance.XLBZ(mainprog.HZGK)
                            TextBox2.Text = Assistance.XLBZ1(mainprog.HZGK)
                            GoTo d
                        End If
                        ''加载框车方式后顺影响线法隔一加一检测
                        '顺影响线从左到右到下一车距影响线结束加载一列车再检车。。。。。。。。。。。。。。。。。。。。
                        '向后·
                        If mainprog.QCHZXXI(1, 2, mainprog.HZGK) = 1 Then
                            ' Forward slide: all k1 vehicles move by 0.3 while the first one still
                            ' overlaps the range. With YXXJZQD = 0, YXXJZZD = 20 and QCC = 5, the
                            ' start position 1 advances to 1.3, 1.6 and so on, and the slide stops
                            ' once it reaches 20.
                            Do While mainprog.QCHZXXD(1, 1, mainprog.HZGK) + Assistance.QCC > mainprog.YXXJZQD And mainprog.QCHZXXD(1, 1, mainprog.HZGK) < mainprog.YXXJZZD '加载

                                If mainprog.QCHZXXD(1, 1, mainprog.HZGK) + Assistance.QCC < mainprog.YXXJZQD Then GoTo 0
                                If mainprog.QCHZXXD(1, 1, mainprog.HZGK) > mainprog.YXXJZZD Then GoTo 0
                                For h1 = 1 To k1                          '加载一列车
                                    mainprog.QCHZXXD(h1, 1, mainprog.HZGK) = mainprog.QCHZXXD(h1, 1, mainprog.HZGK) + 0.3

                                Next h1
                                HZJS()
                                If Assistance.tiao Then
                                    ' Only accepted trials with a higher HZXL than any earlier one
                                    ' are recorded, both the value and every vehicle's position.
                                    If Assistance.HZXL > panduan Then

                                        panduan = Assistance.HZXL
                                        For h1 = 1 To k1
                                            ps2(h1) = mainprog.QCHZXXD(h1, 1, mainprog.HZGK)
                                        Next h1
                                    End If
                                    ' SYhzjs is consulted only for accepted trials; a False result
                                    ' ends the function at d.
                                    If SYhzjs() = False Then GoTo d

                                End If

                                ' An HZXL below 0.2 abandons the slide and jumps to label 0, which
                                ' falls back on the best recorded trial.
                                If Assistance.HZXL < 0.2 Then GoTo 0

                            Loop
                            GoTo 0
                        Else
                            ' Direction -1 enters the backward slide at label 2, which jumps to
                            ' label 1 while the loop condition holds.
                            GoTo 2
                        End If
1:
                        '向前四列车方式加载一检测
                        If mainprog.QCHZXXD(1, 1, mainprog.HZGK) + Assistance.QCC < mainprog.YXXJZQD Then GoTo 0
                        If mainprog.QCHZXXD(1, 1, mainprog.HZGK) > mainprog.YXXJZZD Then GoTo 0
                        ' Backward slide mirrors the forward one with steps of -0.3. Labels 1 and
                        ' 2 form the loop, and the same best-trial bookkeeping and 0.2 cut-off
                        ' apply.
                        For h1 = 1 To k1                          '加载一列车
                            mainprog.QCHZXXD(h1, 1, mainprog.HZGK) = mainprog.QCHZXXD(h1, 1, mainprog.HZGK) - 0.3
                        Next h1
                        HZJS()

                        If Assistance.tiao Then
                            If Assistance.HZXL > panduan Then
                                panduan = Assistance.HZXL
                                For h1 = 1 To k1
                                    ps2(h1) = mainprog.QCHZXXD(h1, 1, mainprog.HZGK)
                                Next h1
                            End If

                            If SYhzjs() = False Then GoTo d

                        End If


                        If Assistance.HZXL < 0.2 Then GoTo 0
2:
                        ' The backward slide continues while the first vehicle is past YXXJZQD and
                        ' less than QCC beyond YXXJZZD.
                        If mainprog.QCHZXXD(1, 1, mainprog.HZGK) > mainprog.YXXJZQD And mainprog.QCHZXXD(1, 1, mainprog.HZGK) - Assistance.QCC < mainprog.YXXJZZD Then
                            GoTo 1
                        End If
0:
                        ' When a slide has recorded an accepted trial (panduan non-zero), those
                        ' positions are restored and evaluated once more with HZJS so the shared
                        ' results match them; then the layout is kept. With nothing recorded, the
                        ' next k1 is tried.
                        If panduan <> 0 Then        '当隔四个影响线无满足条件时的横向布载

                            For h1 = 1 To k1                          '加载一列车
                                mainprog.QCHZXXD(h1, 1, mainprog.HZGK) = ps2(h1)
                            Next h1
                            HZJS()

                            TextBox1.Text = Assistance.XLBZ(mainprog.HZGK)
                            TextBox2.Text = Assistance.XLBZ1(mainprog.HZGK)
                            GoTo d
                        End If
                    Next k1                                             '循环7


                    ' When all even counts fail, a threshold under 0.86 is lowered by 0.05, the
                    ' previous value is kept in XLBZ1, and the whole search restarts at 100.
                    ' Starting from 0.85 this tries 0.80, 0.75 and so on until the value drops
                    ' under 0.5. At that point the user is warned, QCHZS is set to 0, the SYHZ
                    ' entry and the HHZXL row for HZGK are zeroed, and the function leaves through
                    ' d.
                    If Assistance.XLBZ(mainprog.HZGK) < 0.86 And Assistance.tiao = False Then
                        Assistance.XLBZ1(mainprog.HZGK) = Assistance.XLBZ(mainprog.HZGK)
                        Assistance.XLBZ(mainprog.HZGK) = Assistance.XLBZ(mainprog.HZGK) - 0.05

                        If Assistance.XLBZ(mainprog.HZGK) < 0.5 Then
                            mainprog.PROSTOP()
                            MsgBox("第" & mainprog.HZGK & "工况未找到合适布载方式！请降低荷载效率标准(0.5)或者增加横向最大车列数后再进行布载！", 48 + 0, "桥梁荷载试验分析系统——BLT")
                            mainprog.QCHZS(mainprog.HZGK) = 0
                            For k = 1 To Assistance.SJHZLXS
                                Assistance.SYHZ(mainprog.HZGK) = 0
                                Assistance.HHZXL(mainprog.HZGK, k) = 0
                            Next k
                            TextBox1.Text = Assistance.XLBZ(mainprog.HZGK)
                            TextBox2.Text = Assistance.XLBZ1(mainprog.HZGK)
                            GoTo d
                        End If
                        GoTo 100
                    End If

                    ' A threshold above 0.85 is first clamped to 0.85 and retried, so an entry of
                    ' 0.95 is followed by 0.85 and then by the 0.05 steps.
                    If Assistance.tiao = False And Assistance.XLBZ(mainprog.HZGK) > 0.85 Then
                        Assistance.XLBZ1(mainprog.HZGK) = Assistance.XLBZ(mainprog.HZGK)
                        Assistance.XLBZ(mainprog.HZGK) = 0.85
                        GoTo 100
                    End If

                End If

                ' Long-range layouts: k1 vehicles face direction +1 and sit behind hzxt, while i
                ' vehicles face -1 and sit ahead of it. QCHZS records the total k1 + i.
                For i = 0 To 10 Step 2
                    For k1 = 2 To 10 Step 2

                        ' Parsed as k1 - i > QCLS - (i Mod QCLS). With QCLS = 4, i = 0 or 2 allows
                        ' k1 = 2 and 4, while i = 4 allows k1 up to 8.
                        If k1 - i > Assistance.QCLS(mainprog.HZGK) - i Mod (Assistance.QCLS(mainprog.HZGK)) Then Exit For
                        mainprog.QCHZS(mainprog.HZGK) = k1 + i
                        ' Up to QCLS forward vehicles form one transverse row using the k1-slot
                        ' layout, all at CInt(hzxt - (QCC + 4)) + 4. With hzxt = 30 and QCC = 5
                        ' that is 25.
                        If k1 < Assistance.QCLS(mainprog.HZGK) + 1 Then
                            For k2 = 1 To k1                          '布载
                                mainprog.QCHZXXI(k2, 1, mainprog.HZGK) = q
                                mainprog.QCHZXXI(k2, 2, mainprog.HZGK) = 1
                                mainprog.QCHZXXD(k2, 2, mainprog.HZGK) = QCYXJZX(k1, k2)
                                mainprog.QCHZXXD(k2, 1, mainprog.HZGK) = CInt(CSng(hzxt - (Assistance.QCC + 4))) + 4
                            Next k2
                        End If

                        ' More than QCLS forward vehicles are split into full rows of QCLS plus a
                        ' remainder r = k1 Mod QCLS in slots 1..r. Full rows are spaced QCC + 4
                        ' apart, and the -0.01 keeps an exact multiple in the earlier row. For
                        ' example, QCLS = 4, k1 = 8, hzxt = 30 and QCC = 5 put vehicles 1-4 at 16
                        ' and vehicles 5-8 at 25.
                        If k1 > Assistance.QCLS(mainprog.HZGK) Then
                            For k2 = k1 Mod (Assistance.QCLS(mainprog.HZGK)) + 1 To k1         '布载

                                mainprog.QCHZXXI(k2, 1, mainprog.HZGK) = q
                                mainprog.QCHZXXI(k2, 2, mainprog.HZGK) = 1
                                If (k2 - k1 Mod (Assistance.QCLS(mainprog.HZGK))) Mod (Assistance.QCLS(mainprog.HZGK)) = 0 Then
                                    mainprog.QCHZXXD(k2, 2, mainprog.HZGK) = QCYXJZX(Assistance.QCLS(mainprog.HZGK), Assistance.QCLS(mainprog.HZGK))
                                Else
                                    mainprog.QCHZXXD(k2, 2, mainprog.HZGK) = QCYXJZX(Assistance.QCLS(mainprog.HZGK), (k2 - k1 Mod (Assistance.QCLS(mainprog.HZGK))) Mod (Assistance.QCLS(mainprog.HZGK)))
                                End If
                                If (k1 Mod (Assistance.QCLS(mainprog.HZGK))) > 0 Then
                                    mainprog.QCHZXXD(k2, 1, mainprog.HZGK) = CInt(hzxt - Int(CDbl(k1) / Assistance.QCLS(mainprog.HZGK)) * (Assistance.QCC + 4) + Int(CDbl(k2 - (k1 Mod (Assistance.QCLS(mainprog.HZGK)))) / Assistance.QCLS(mainprog.HZGK) - 0.01) * (Assistance.QCC + 4)) + 4
                                Else
                                    mainprog.QCHZXXD(k2, 1, mainprog.HZGK) = CInt(hzxt - Int(CDbl(k1) / Assistance.QCLS(mainprog.HZGK)) * (Assistance.QCC + 4) + Int(CDbl(k2) / Assistance.QCLS(mainprog.HZGK) - 0.01) * (Assistance.QCC + 4)) + 4
                                End If
                            Next k2

                            ' The remainder row uses the r-vehicle slot layout and sits one
                            ' spacing behind the full rows. With QCLS = 4, k1 = 6 and the numbers
                            ' above, vehicles 1-2 land at 16 and vehicles 3-6 at 25.
                            If k1 Mod Assistance.QCLS(mainprog.HZGK) > 0 Then
                                For k2 = 1 To k1 Mod (Assistance.QCLS(mainprog.HZGK))                         '布载
                                    mainprog.QCHZXXI(k2, 1, mainprog.HZGK) = q
                                    mainprog.QCHZXXI(k2, 2, mainprog.HZGK) = 1
                                    mainprog.QCHZXXD(k2, 2, mainprog.HZGK) = QCYXJZX(k1 Mod (Assistance.QCLS(mainprog.HZGK)), k2)
                                    mainprog.QCHZXXD(k2, 1, mainprog.HZGK) = CInt(hzxt - Int(CDbl(k1) / Assistance.QCLS(mainprog.HZGK) + 1) * (Assistance.QCC + 4)) + 4
                                Next k2
                            End If
                        End If
                        ' Opposite vehicles are stored after the forward ones, at indices
                        ' k1+1..k1+i. A single row sits at CInt(hzxt) + QCC + 4, which is 39 for
                        ' hzxt = 30 and QCC = 5.
                        If i > 0 Then
                            If i < Assistance.QCLS(mainprog.HZGK) + 1 Then
                                For k2 = k1 + 1 To k1 + i                         '布载
                                    mainprog.QCHZXXI(k2, 1, mainprog.HZGK) = q
                                    mainprog.QCHZXXI(k2, 2, mainprog.HZGK) = -1
                                    mainprog.QCHZXXD(k2, 2, mainprog.HZGK) = QCYXJZX(i, k2 - k1)
                                    mainprog.QCHZXXD(k2, 1, mainprog.HZGK) = CInt(hzxt) + Assistance.QCC + 4
                                Next k2
                            End If
                            ' Larger opposite groups stack forward in rows QCC + 4 apart, with the
                            ' remainder row last. QCLS = 4 and i = 6 put vehicles k1+1..k1+4 at 39
                            ' and the remaining two at 48.
                            If i > Assistance.QCLS(mainprog.HZGK) Then
                                For k2 = k1 + 1 To k1 + i - i Mod (Assistance.QCLS(mainprog.HZGK))                         '布载
                                    mainprog.QCHZXXI(k2, 1, mainprog.HZGK) = q
                                    mainprog.QCHZXXI(k2, 2, mainprog.HZGK) = -1
                                    If (k2 - k1) Mod (Assistance.QCLS(mainprog.HZGK)) = 0 Then
                                        mainprog.QCHZXXD(k2, 2, mainprog.HZGK) = QCYXJZX(Assistance.QCLS(mainprog.HZGK), Assistance.QCLS(mainprog.HZGK))
                                    Else
                                        mainprog.QCHZXXD(k2, 2, mainprog.HZGK) = QCYXJZX(Assistance.QCLS(mainprog.HZGK), (k2 - k1) Mod (Assistance.QCLS(mainprog.HZGK)))
                                    End If
                                    mainprog.QCHZXXD(k2, 1, mainprog.HZGK) = CInt(CSng(hzxt) + Int(CDbl(k2 - k1) / Assistance.QCLS(mainprog.HZGK) - 0.01) * (Assistance.QCC + 4) + Assistance.QCC) + 4
                                Next k2
                                If i Mod (Assistance.QCLS(mainprog.HZGK)) > 0 Then
                                    For k2 = k1 + i - i Mod (Assistance.QCLS(mainprog.HZGK)) + 1 To k1 + i                         '布载
                                        mainprog.QCHZXXI(k2, 1, mainprog.HZGK) = q
                                        mainprog.QCHZXXI(k2, 2, mainprog.HZGK) = -1
                                        mainprog.QCHZXXD(k2, 2, mainprog.HZGK) = QCYXJZX(i Mod (Assistance.QCLS(mainprog.HZGK)), k2 - (k1 + i - i Mod (Assistance.QCLS(mainprog.HZGK))))
                                        mainprog.QCHZXXD(k2, 1, mainprog.HZGK) = CInt(CSng(hzxt) + Int(CDbl(k2 - k1) / Assistance.QCLS(mainprog.HZGK) - 0.01) * (Assistance.QCC + 4) + Assistance.QCC) + 4
                                    Next k2
                                End If
                            End If
                        End If


                        ' When the forward group starts before the range, it shrinks to j1 = k1 -
                        ' 2 vehicles. The opposite group j then grows from i (at least 2) up to 12
                        ' and is laid out again with the same row formulas.
                        If mainprog.QCHZXXD(1, 1, mainprog.HZGK) + 1 < mainprog.YXXJZQD Then

                            j1 = k1 - 2
                            If i = 0 Then
                                i = 2
                            End If
                            For j = i To 12 Step 2
                                mainprog.QCHZS(mainprog.HZGK) = j + j1
                                ' The j1 forward vehicles keep indices 1..j1 and use the full-row
                                ' formula with j1 in place of k1.
                                If j1 > 0 Then
                                    For m = 1 To j1                          '布载
                                        mainprog.QCHZXXI(m, 1, mainprog.HZGK) = q
                                        mainprog.QCHZXXI(m, 2, mainprog.HZGK) = 1
                                        If m Mod (Assistance.QCLS(mainprog.HZGK)) = 0 Then
                                            mainprog.QCHZXXD(m, 2, mainprog.HZGK) = QCYXJZX(Assistance.QCLS(mainprog.HZGK), Assistance.QCLS(mainprog.HZGK))
                                        Else
                                            mainprog.QCHZXXD(m, 2, mainprog.HZGK) = QCYXJZX(Assistance.QCLS(mainprog.HZGK), m Mod (Assistance.QCLS(mainprog.HZGK)))
                                        End If
                                        mainprog.QCHZXXD(m, 1, mainprog.HZGK) = CInt(CSng(hzxt) - Int(CDbl(j1) / Assistance.QCLS(mainprog.HZGK)) * (Assistance.QCC + 4) + Int(CDbl(m) / Assistance.QCLS(mainprog.HZGK) - 0.01) * (Assistance.QCC + 4)) + 4
                                    Next m
                                End If
                                ' For an opposite group of at most QCLS, Int((m - j1)/j - 0.01) is
                                ' always 0, so the whole group sits at CInt(hzxt + QCC) + 4.
                                If j < Assistance.QCLS(mainprog.HZGK) + 1 Then
                                    For m = j1 + 1 To j1 + j
                                        mainprog.QCHZXXI(m, 1, mainprog.HZGK) = q
                                        mainprog.QCHZXXI(m, 2, mainprog.HZGK) = -1
                                        mainprog.QCHZXXD(m, 2, mainprog.HZGK) = QCYXJZX(j, (m - j1))
                                        mainprog.QCHZXXD(m, 1, mainprog.HZGK) = CInt(CSng(hzxt) + Int(CDbl(m - j1) / j - 0.01) * (Assistance.QCC + 4) + Assistance.QCC) + 4
                                    Next m
                                End If

                                ' Opposite groups larger than QCLS stack forward exactly as in the
                                ' i > QCLS case, with the remainder row last.
                                If j > Assistance.QCLS(mainprog.HZGK) Then
                                    For m = j1 + 1 To j1 + j - j Mod (Assistance.QCLS(mainprog.HZGK))   '布载
                                        mainprog.QCHZXXI(m, 1, mainprog.HZGK) = q
                                        mainprog.QCHZXXI(m, 2, mainprog.HZGK) = -1
                                        If (m - j1) Mod (Assistance.QCLS(mainprog.HZGK)) = 0 Then
                                            mainprog.QCHZXXD(m, 2, mainprog.HZGK) = QCYXJZX(Assistance.QCLS(mainprog.HZGK), Assistance.QCLS(mainprog.HZGK))
                                        Else
                                            mainprog.QCHZXXD(m, 2, mainprog.HZGK) = QCYXJZX(Assistance.QCLS(mainprog.HZGK), (m - j1) Mod (Assistance.QCLS(mainprog.HZGK)))
                                        End If
                                        mainprog.QCHZXXD(m, 1, mainprog.HZGK) = CInt(CSng(hzxt) + Int(CDbl(m - j1) / Assistance.QCLS(mainprog.HZGK) - 0.01) * (Assistance.QCC + 4) + Assistance.QCC) + 4
                                    Next m
                                    If j Mod (Assistance.QCLS(mainprog.HZGK)) > 0 Then
                                        For m = j1 + j - j Mod (Assistance.QCLS(mainprog.HZGK)) + 1 To j1 + j                         '布载
                                            mainprog.QCHZXXI(m, 1, mainprog.HZGK) = q
                                            mainprog.QCHZXXI(m, 2, mainprog.HZGK) = -1
                                            mainprog.QCHZXXD(m, 2, mainprog.HZGK) = QCYXJZX(j Mod (Assistance.QCLS(mainprog.HZGK)), (m - (j1 + j - j Mod (Assistance.QCLS(mainprog.HZGK)))))
                                            mainprog.QCHZXXD(m, 1, mainprog.HZGK) = CInt(CSng(hzxt) + Int(CDbl(m - j1) / Assistance.QCLS(mainprog.HZGK) - 0.01) * (Assistance.QCC + 4) + Assistance.QCC) + 4
                                        Next m
                                    End If
                                End If
                                ' Each layout is checked once. A failure enters the adjustment
                                ' loop formed by labels 3 and 5; a success goes straight to label
                                ' 4.
                                HZJS()
                                If Assistance.tiao = False Then GoTo 5                       '判断条件1
                                GoTo 4
3:
                                ' Adjustment stops once the last vehicle is past YXXJZZD + 1 or
                                ' the first is before YXXJZQD - 1.
                                If mainprog.QCHZXXD(j1 + j, 1, mainprog.HZGK) - 1 > mainprog.YXXJZZD Then GoTo 4
                                If mainprog.QCHZXXD(1, 1, mainprog.HZGK) + 1 < mainprog.YXXJZQD Then GoTo 4
                                If j1 > 0 Then
                                    For k = 1 To j1
                                        mainprog.QCHZXXD(k, 1, mainprog.HZGK) = mainprog.QCHZXXD(k, 1, mainprog.HZGK)


                                    Next k
                                End If

                                ' With no forward group and the first opposite vehicle not before
                                ' the start, the opposite group steps back by 1. In every other
                                ' case it steps forward by 1.
                                If mainprog.QCHZXXD(j1 + 1, 1, mainprog.HZGK) + 1 > mainprog.YXXJZQD And j1 = 0 Then

                                    For k = j1 + 1 To j1 + j
                                        mainprog.QCHZXXD(k, 1, mainprog.HZGK) = mainprog.QCHZXXD(k, 1, mainprog.HZGK) - 1
                                    Next k
                                Else
                                    For k = j1 + 1 To j1 + j
                                        mainprog.QCHZXXD(k, 1, mainprog.HZGK) = mainprog.QCHZXXD(k, 1, mainprog.HZGK) + 1
                                    Next k
                                End If

                                HZJS()
                                ' An HZXL below 0.2 ends adjustment for this j.
                                If Assistance.HZXL < 0.2 Then GoTo 4
5:
                                If Assistance.tiao = False Then GoTo 3

4:
                                ' Label 4: an accepted layout is kept and the function exits;
                                ' otherwise the next, larger opposite group is tried.
                                If Assistance.tiao = True Then
                                    TextBox1.Text = Assistance.XLBZ(mainprog.HZGK)
                                    TextBox2.Text = Assistance.XLBZ1(mainprog.HZGK)
                                    GoTo d
                                End If
                            Next j                                    '循环12
                            ' Once every j has failed, the same threshold relaxation runs as for
                            ' the sliding search.
                            If Assistance.XLBZ(mainprog.HZGK) < 0.86 And Assistance.tiao = False Then
                                Assistance.XLBZ1(mainprog.HZGK) = Assistance.XLBZ(mainprog.HZGK)
                                Assistance.XLBZ(mainprog.HZGK) = Assistance.XLBZ(mainprog.HZGK) - 0.05
                                If Assistance.XLBZ(mainprog.HZGK) < 0.5 Then
                                    mainprog.PROSTOP()
                                    MsgBox("第" & mainprog.HZGK & "工况未找到合适布载方式！请降低荷载效率标准(0.5)或者增加横向最大车列数后再进行布载！", 48 + 0, "桥梁荷载试验分析系统——BLT")
                                    mainprog.QCHZS(mainprog.HZGK) = 0
                                    For k = 1 To Assistance.SJHZLXS
                                        Assistance.SYHZ(mainprog.HZGK) = 0
                                        Assistance.HHZXL(mainprog.HZGK, k) = 0
                                    Next k
                                    TextBox1.Text = Assistance.XLBZ(mainprog.HZGK)
                                    TextBox2.Text = Assistance.XLBZ1(mainprog.HZGK)
                                    GoTo d
                                End If
                                GoTo 100

                            ElseIf Assistance.tiao = False And Assistance.XLBZ(mainprog.HZGK) > 0.85 Then
                                Assistance.XLBZ1(mainprog.HZGK) = Assistance.XLBZ(mainprog.HZGK)
                                Assistance.XLBZ(mainprog.HZGK) = 0.85
                                GoTo 100
                            End If

                        Else


                            ' When the last vehicle runs past the end instead, the opposite group
                            ' shrinks to j1 = i - 2 and the forward group j grows from k1 to 12.
                            ' The opposite vehicles are stored after the forward ones, at
                            ' j+1..j+j1. hx records the forward group's sliding direction for
                            ' label 9 and is reset to 1 for each j.
                            If mainprog.QCHZXXD(k1 + i, 1, mainprog.HZGK) - 1 > mainprog.YXXJZZD Then

                                j1 = i - 2

                                For j = k1 To 12 Step 2
                                    mainprog.QCHZS(mainprog.HZGK) = j + j1
                                    hx = 1
                                    ' Opposite vehicles use the forward-stacking formula measured
                                    ' from index j, with the first row at CInt(hzxt + QCC) + 4.
                                    If j1 > 0 Then
                                        For m = j + 1 To j + j1                          '布载
                                            mainprog.QCHZXXI(m, 1, mainprog.HZGK) = q
                                            mainprog.QCHZXXI(m, 2, mainprog.HZGK) = -1
                                            If (m - j) Mod (Assistance.QCLS(mainprog.HZGK)) = 0 Then
                                                mainprog.QCHZXXD(m, 2, mainprog.HZGK) = QCYXJZX(Assistance.QCLS(mainprog.HZGK), Assistance.QCLS(mainprog.HZGK))
                                            Else
                                                mainprog.QCHZXXD(m, 2, mainprog.HZGK) = QCYXJZX(Assistance.QCLS(mainprog.HZGK), (m - j) Mod (Assistance.QCLS(mainprog.HZGK)))
                                            End If
                                            mainprog.QCHZXXD(m, 1, mainprog.HZGK) = CInt(CSng(hzxt) + Int(CDbl(m - j) / Assistance.QCLS(mainprog.HZGK) - 0.01) * (Assistance.QCC + 4) + Assistance.QCC) + 4
                                        Next m
                                    End If

                                    ' A forward group of at most QCLS forms one row at CInt(hzxt -
                                    ' (QCC + 4)) + 4, as in the k1 case.
                                    If j < Assistance.QCLS(mainprog.HZGK) + 1 Then
                                        For m = 1 To j
                                            mainprog.QCHZXXI(m, 1, mainprog.HZGK) = q
                                            mainprog.QCHZXXI(m, 2, mainprog.HZGK) = 1
                                            mainprog.QCHZXXD(m, 2, mainprog.HZGK) = QCYXJZX(j, m)
                                            mainprog.QCHZXXD(m, 1, mainprog.HZGK) = CInt(CSng(hzxt - (Assistance.QCC + 4))) + 4
                                        Next m
                                    End If

                                    ' Forward groups larger than QCLS are split into full rows and
                                    ' a rear remainder row, exactly as in the k1 > QCLS case.
                                    If j > Assistance.QCLS(mainprog.HZGK) Then
                                        For m = j Mod (Assistance.QCLS(mainprog.HZGK)) + 1 To j   '布载
                                            mainprog.QCHZXXI(m, 1, mainprog.HZGK) = q
                                            mainprog.QCHZXXI(m, 2, mainprog.HZGK) = 1
                                            If (m - j Mod (Assistance.QCLS(mainprog.HZGK))) Mod (Assistance.QCLS(mainprog.HZGK)) = 0 Then
                                                mainprog.QCHZXXD(m, 2, mainprog.HZGK) = QCYXJZX(Assistance.QCLS(mainprog.HZGK), Assistance.QCLS(mainprog.HZGK))
                                            Else
                                                mainprog.QCHZXXD(m, 2, mainprog.HZGK) = QCYXJZX(Assistance.QCLS(mainprog.HZGK), (m - j Mod (Assistance.QCLS(mainprog.HZGK))) Mod (Assistance.QCLS(mainprog.HZGK)))
                                            End If

                                            If j Mod (Assistance.QCLS(mainprog.HZGK)) > 0 Then
                                                mainprog.QCHZXXD(m, 1, mainprog.HZGK) = CInt(CSng(hzxt) - Int(CDbl(j) / Assistance.QCLS(mainprog.HZGK)) * (Assistance.QCC + 4) + Int(CDbl(m - j Mod (Assistance.QCLS(mainprog.HZGK))) / Assistance.QCLS(mainprog.HZGK) - 0.01) * (Assistance.QCC + 4)) + 4
                                            Else
                                                mainprog.QCHZXXD(m, 1, mainprog.HZGK) = CInt(CSng(hzxt) - Int(CDbl(j) / Assistance.QCLS(mainprog.HZGK)) * (Assistance.QCC + 4) + Int(CDbl(m) / Assistance.QCLS(mainprog.HZGK) - 0.01) * (Assistance.QCC + 4)) + 4
                                            End If
                                        Next m

                                        If j Mod (Assistance.QCLS(mainprog.HZGK)) > 0 Then
                                            For m = 1 To j Mod (Assistance.QCLS(mainprog.HZGK))                          '布载
                                                mainprog.QCHZXXI(m, 1, mainprog.HZGK) = q
                                                mainprog.QCHZXXI(m, 2, mainprog.HZGK) = 1
                                                mainprog.QCHZXXD(m, 2, mainprog.HZGK) = QCYXJZX(j Mod (Assistance.QCLS(mainprog.HZGK)), m)
                                                mainprog.QCHZXXD(m, 1, mainprog.HZGK) = CInt(CSng(hzxt) - Int(CDbl(j) / Assistance.QCLS(mainprog.HZGK) + 1) * (Assistance.QCC + 4)) + 4
                                            Next m
                                        End If
                                    End If
                                    HZJS()

                                    ' Labels 8 and 9 repeat adjustments until HZJS accepts, or
                                    ' until a bound or the 0.2 cut-off sends control to label 10.
                                    If Assistance.tiao = False Then GoTo 8
                                    GoTo 10


9:
                                    ' The same range bounds apply as at label 3.
                                    If mainprog.QCHZXXD(1, 1, mainprog.HZGK) + 1 < mainprog.YXXJZQD Then GoTo 10
                                    If mainprog.QCHZXXD(j + j1, 1, mainprog.HZGK) - 1 > mainprog.YXXJZZD Then GoTo 10
                                    If j1 > 0 Then
                                        For k = j + 1 To j + j1
                                            mainprog.QCHZXXD(k, 1, mainprog.HZGK) = mainprog.QCHZXXD(k, 1, mainprog.HZGK)

                                        Next k

                                        ' With an opposite group present, only the forward group
                                        ' moves, one unit back per trial.
                                        For k = 1 To j
                                            mainprog.QCHZXXD(k, 1, mainprog.HZGK) = mainprog.QCHZXXD(k, 1, mainprog.HZGK) - 1

                                        Next k

                                    Else
                                        ' With no opposite group, the forward group moves
                                        ' ahead while its last vehicle plus QCC is short of
                                        ' YXXJZZD. Otherwise it moves back and keeps moving back.
                                        If hx = 1 AndAlso mainprog.QCHZXXD(j, 1, mainprog.HZGK) + Assistance.QCC < mainprog.YXXJZZD Then
                                            For k = 1 To j
                                                mainprog.QCHZXXD(k, 1, mainprog.HZGK) = mainprog.QCHZXXD(k, 1, mainprog.HZGK) + 1
                                            Next k
                                        Else
                                            hx = -1
                                            For k = 1 To j
                                                mainprog.QCHZXXD(k, 1, mainprog.HZGK) = mainprog.QCHZXXD(k, 1, mainprog.HZGK) - 1
                                            Next k

                                        End If
                                    End If

                                    HZJS()
                                    ' An HZXL below 0.2 ends adjustment for this j.
                                    If Assistance.HZXL < 0.2 Then GoTo 10



8:
                                    If Assistance.tiao = False Then GoTo 9

10:

                                    ' An accepted layout is kept; otherwise the next larger
                                    ' forward group is tried.
                                    If Assistance.tiao = True Then
                                        TextBox1.Text = Assistance.XLBZ(mainprog.HZGK)
                                        TextBox2.Text = Assistance.XLBZ1(mainprog.HZGK)
                                        GoTo d
                                    End If

                                Next j
                                ' Once every j has failed, the same threshold relaxation runs.
                                If Assistance.XLBZ(mainprog.HZGK) < 0.86 And Assistance.tiao = False Then
                                    Assistance.XLBZ1(mainprog.HZGK) = Assistance.XLBZ(mainprog.HZGK)
                                    Assistance.XLBZ(mainprog.HZGK) = Assistance.XLBZ(mainprog.HZGK) - 0.05
                                    If Assistance.XLBZ(mainprog.HZGK) < 0.5 Then
                                        mainprog.PROSTOP()
                                        MsgBox("第" & mainprog.HZGK & "工况未找到合适布载方式！请降低荷载效率标准(0.5)或者增加横向最大车列数后再进行布载！", 48 + 0, "桥梁荷载试验分析系统——BLT")
                                        mainprog.QCHZS(mainprog.HZGK) = 0
                                        For k = 1 To Assistance.SJHZLXS
                                            Assistance.SYHZ(mainprog.HZGK) = 0
                                            Assistance.HHZXL(mainprog.HZGK, k) = 0
                                        Next k
                                        TextBox1.Text = Assistance.XLBZ(mainprog.HZGK)
                                        TextBox2.Text = Assistance.XLBZ1(mainprog.HZGK)
                                        GoTo d
                                    End If
                                    GoTo 100
                                ElseIf Assistance.tiao = False And Assistance.XLBZ(mainprog.HZGK) > 0.85 Then
                                    Assistance.XLBZ1(mainprog.HZGK) = Assistance.XLBZ(mainprog.HZGK)
                                    Assistance.XLBZ(mainprog.HZGK) = 0.85
                                    GoTo 100
                                End If


                            Else

                                ' When both ends are already inside the range, the layout is
                                ' evaluated and, on failure, adjusted through labels 12 and 13.
                                HZJS()
                                If Assistance.tiao = False Then GoTo 13
                                GoTo 11

12:
                                If mainprog.QCHZXXD(1, 1, mainprog.HZGK) + 1 < mainprog.YXXJZQD Then GoTo 11
                                If mainprog.QCHZXXD(k1 + i, 1, mainprog.HZGK) - 1 > mainprog.YXXJZZD Then GoTo 11

                                If i > 0 Then
                                    ' The opposite group moves one unit toward hzxt per trial and
                                    ' then hovers there. From 39 with hzxt = 30 it steps down to
                                    ' 29, then alternates between 30 and 29.
                                    If mainprog.QCHZXXD(k1 + 1, 1, mainprog.HZGK) + 1 > hzxt Then
                                        For k = k1 + 1 To k1 + i
                                            mainprog.QCHZXXD(k, 1, mainprog.HZGK) = mainprog.QCHZXXD(k, 1, mainprog.HZGK) - 1
                                        Next k
                                    Else
                                        For k = k1 + 1 To k1 + i
                                            mainprog.QCHZXXD(k, 1, mainprog.HZGK) = mainprog.QCHZXXD(k, 1, mainprog.HZGK) + 1
                                        Next k
                                    End If
                                End If

                                ' The forward group always steps back by one unit per trial.
                                For k = 1 To k1
                                    mainprog.QCHZXXD(k, 1, mainprog.HZGK) = mainprog.QCHZXXD(k, 1, mainprog.HZGK) - 1
                                Next k
                                HZJS()
                                ' An HZXL below 0.2 stops adjusting this layout and moves on to
                                ' the next k1.
                                If Assistance.HZXL < 0.2 Then GoTo 11
13:
                                If Assistance.tiao = False Then GoTo 12
11:
                                If Assistance.tiao = True Then
                                    TextBox1.Text = Assistance.XLBZ(mainprog.HZGK)
                                    TextBox2.Text = Assistance.XLBZ1(mainprog.HZGK)
                                    GoTo d
                                End If
                            End If
                        End If                                          '1.1 增加控制
                    Next k1                                             '循环7
                Next i                                                  '循环10

            Next q                                                     '循环2；
            ' After every vehicle type has failed, the same relaxation runs once more, and each
            ' restart at 100 begins again from the first q.
            If Assistance.XLBZ(mainprog.HZGK) < 0.86 And Assistance.tiao = False Then
                Assistance.XLBZ1(mainprog.HZGK) = Assistance.XLBZ(mainprog.HZGK)
                Assistance.XLBZ(mainprog.HZGK) = Assistance.XLBZ(mainprog.HZGK) - 0.05
                If Assistance.XLBZ(mainprog.HZGK) < 0.5 Then
                    mainprog.PROSTOP()
                    MsgBox("第" & mainprog.HZGK & "工况未找到合适布载方式！请降低荷载效率标准(0.5)或者增加横向最大车列数后再进行布载！", 48 + 0, "桥梁荷载试验分析系统——BLT")
                    mainprog.QCHZS(mainprog.HZGK) = 0
                    For k = 1 To Assistance.SJHZLXS
                        Assistance.SYHZ(mainprog.HZGK) = 0
                        Assistance.HHZXL(mainprog.HZGK, k) = 0
                    Next k
                    TextBox1.Text = Assistance.XLBZ(mainprog.HZGK)
                    TextBox2.Text = Assistance.XLBZ1(mainprog.HZGK)
                    GoTo d
                End If
                GoTo 100
            ElseIf Assistance.tiao = False And Assistance.XLBZ(mainprog.HZGK) > 0.85 Then
                Assistance.XLBZ1(mainprog.HZGK) = Assistance.XLBZ(mainprog.HZGK)
                Assistance.XLBZ(mainprog.HZGK) = 0.85
                GoTo 100
            End If

        Catch ex As Exception
            ' Any exception in the search, such as non-numeric text box input, stops progress,
            ' shows a warning and returns 0.
            mainprog.PROSTOP()
            MsgBox("自动布置车辆荷载误！", 48 + 0, "桥梁荷载试验分析系统——BLT")
            QJJS1 = 0
            Exit Function
        End Try
        ' Reached only when the Try block finishes without jumping to d.
        QJJS1 = True
d:

    End Function
End Class
