' Searches for a vehicle layout that meets the current case HZGK. For each vehicle type it builds
' cross offsets for every lane count and writes vehicles into the shared tables QCHZS, QCHZXXI and
' QCHZXXD. After each change it calls HZJS and reads back HZXL and tiao to judge the layout. A
' range too short for two rows gets one sliding row; a longer range gets direction-1 rows behind
' HZ_G and direction -1 rows beyond it, which are then shifted a step at a time. When nothing
' passes, the target XLBZ is lowered and the search restarts at label 1, until the case is
' abandoned.
Imports System.Math
Partial Public Class HZ
    Inherits Form

    ''' <summary>
    ''' Takes no arguments and works only on class state indexed by HZGK, so QCLS, QCLXD, QCLXZS,
    ''' JiemianTX, SXZ, JTST and the range YXXJZQD..YXXJZZD must hold the current case's values
    ''' before the call.
    ''' </summary>
    Private Function QJJS()

        ' Best HZXL seen in the short-range pass, starting at 0; any non-zero value makes that
        ' pass restore the positions saved in BZCZ_BZ. It is not reset when label 1 is re-entered.
        Dim JZQD_Best As Single
        Dim I, J, K, L, P, S, T, N, M As Integer
        Dim HZ_G, HZ_D As Single
        Dim HZXL_jz, HZXL_j As Single
        ' QCZHUA(J, K) is the cross offset of the K-th vehicle when J vehicles stand side by side;
        ' only entries with K up to J are filled, and they are rebuilt for each vehicle type.
        Dim QCZHUA(QCLS(HZGK), QCLS(HZGK)) As Single
        ' Clear gap between neighbouring vehicles in a row; added to QCLXD(I, 1) it gives the
        ' centre spacing used for every offset below.
        Dim CheDaoKJ1 As Single = 1.3
        ' Offsets are rounded to two decimals with this pattern and stored back as Single.
        Dim PP As String = "0.00"

        jieM()

        ' Sentinels for the min/max scans; a coordinate only replaces them if it lies inside plus
        ' or minus 1000.
        Dim Zzcd_b As Single = 1000
        Dim Zzcd_d As Single = -1000
        Dim Zzcd_a As Single = 1000
        Dim Zzcd_c As Single = -1000
        Dim Zzcd_jz As Single
        Dim JZQD_jz As Single
        Dim JZQD As Single

        '得到钢结构截面的最左端和最右端的坐标值

        For I = 1 To XIANSHU  '得到横桥向的钢结构截面的最左侧和最右侧的坐标值
            ' J takes 0 and 2, so columns 2 and 4 of every JiemianTX row are scanned for the
            ' overall minimum Zzcd_a and maximum Zzcd_c.
            For J = 0 To 2 Step 2
                If Zzcd_a > JiemianTX(I, 2 + J) Then Zzcd_a = JiemianTX(I, 2 + J)
                If Zzcd_c < JiemianTX(I, 2 + J) Then Zzcd_c = JiemianTX(I, 2 + J)
            Next J
        Next I
        Zzcd_jz = 0.5 * (Zzcd_a + Zzcd_c)  '平均值

        For I = 1 To XIANSHU  '得到桥梁的钢结构截面的最左侧和最右侧的坐标值。
            For J = 0 To 2 Step 2
                ' Zzcd_b and Zzcd_d are the min and max of columns 1 and 3, counting only points
                ' whose paired column 2 or 4 value is above the midpoint Zzcd_jz; points at or
                ' below it are ignored.
                If Zzcd_b > JiemianTX(I, 1 + J) And JiemianTX(I, 2 + J) > Zzcd_jz Then
                    Zzcd_b = JiemianTX(I, 1 + J)
                End If
                If Zzcd_d < JiemianTX(I, 1 + J) And JiemianTX(I, 2 + J) > Zzcd_jz Then
                    Zzcd_d = JiemianTX(I, 1 + J)
                End If
            Next J
        Next I
        HZ_D = Zzcd_d - Zzcd_b
        ' HZ_G is the mean of two adjacent SXZ entries in row JTST(HZGK, 2), in the column pair p
        ' = JTST(HZGK, 3): columns 4p-3 and 4p-2, so p = 2 reads columns 5 and 6. Every row
        ' placement in the longer-range search is measured from HZ_G.
        HZ_G = ((SXZ(JTST(HZGK, 2), 4 * (JTST(HZGK, 3) - 1) + 1) + SXZ(JTST(HZGK, 2), 4 * (JTST(HZGK, 3) - 1) + 2)) / 2)


        ' Result of the function: set to 0 in the Catch and to True once execution leaves the Try.
        Dim JSGT As Object
        ' Positions of the best passing short-range layout, indexed 1 to J; redimensioned for each
        ' lane count.
        Dim BZCZ_BZ() As Single
        Try
            JSGT = False
            ' The targets are read before label 1, so a jump back to the label keeps the lowered
            ' XLBZ instead of rereading the text box.
            XLBZ(HZGK) = TextBox1.Text
            XLBZ1(HZGK) = TextBox2.Text
1:          For I = 1 To QCLXZS
                For J = 1 To QCLS(HZGK)
                    ' Even J: vehicles pair up symmetrically about the midpoint of Zzcd_b and
                    ' Zzcd_d, the first pair half a spacing off each side. With midpoint 5, gap
                    ' 1.3 and QCLXD(I, 1) = 2.5 (spacing 3.8), J = 4 gives 3.1, 6.9, -0.7 and
                    ' 10.7.
                    If J Mod 2 = 0 Then
                        For K = 1 To J
                            QCZHUA(J, K) = (Zzcd_b + Zzcd_d) / 2 - CheDaoKJ1 / 2 - QCLXD(I, 1) / 2 - (CheDaoKJ1 + QCLXD(I, 1)) * Int((K - 1) / 2)
                            QCZHUA(J, K) = Format(QCZHUA(J, K), PP)
                            ' K is stepped here as well as by Next, so each pass fills one left
                            ' slot and one right slot; the If stops the right slot once K passes
                            ' J.
                            K = K + 1
                            If K < J + 1 Then
                                QCZHUA(J, K) = (Zzcd_b + Zzcd_d) / 2 + CheDaoKJ1 / 2 + QCLXD(I, 1) / 2 + (CheDaoKJ1 + QCLXD(I, 1)) * Int((K - 1) / 2)
                                QCZHUA(J, K) = Format(QCZHUA(J, K), PP)
                            End If
                        Next
                    Else
                        ' Odd J: one vehicle sits on the midpoint and the rest pair off a whole
                        ' spacing at a time; with the numbers above, J = 3 gives 5, 1.2 and 8.8.
                        QCZHUA(J, 1) = (Zzcd_b + Zzcd_d) / 2
                        If J > 1 Then
                            For K = 2 To J
                                QCZHUA(J, K) = (Zzcd_b + Zzcd_d) / 2 - (CheDaoKJ1 + QCLXD(I, 1)) * Int(K / 2)
                                QCZHUA(J, K) = Format(QCZHUA(J, K), PP)
                                K = K + 1
                                If K < J + 1 Then
                                    QCZHUA(J, K) = (Zzcd_b + Zzcd_d) / 2 + (CheDaoKJ1 + QCLXD(I, 1)) * Int(K / 2)
                                    QCZHUA(J, K) = Format(QCZHUA(J, K), PP)
                                End If
                            Next
                        End If
                    End If
                Next
                '由桥梁限界外边线（距离设计车道边线6米处）和钢结构截面之间预留的宽度大于车辆中心线之间的距离，
                '进行纵向布载进行折减（不再进行纵向布载）
                QCC = QCLXD(I, 3) + QCLXD(I, 5) + QCLXD(I, 7) + QCLXD(I, 9)
                '电测的测量范围的横向宽度(YXXJZZD - YXXJZQD)
                If YXXJZZD - YXXJZQD < 2 * QCC + 4 Then
                    ' QCC, the sum of QCLXD columns 3, 5, 7 and 9, is the stretch one vehicle
                    ' covers along the range: a direction-1 vehicle at x covers x to x + QCC, and
                    ' a direction -1 one covers x - QCC to x. This pass runs only when the range
                    ' is shorter than 2 * QCC + 4, and each lane count J places a single row.
                    For J = 1 To QCLS(HZGK)
                        ReDim BZCZ_BZ(J)
                        QCHZS(HZGK) = J
                        For N = 1 To J
                            QCHZXXI(N, 1, HZGK) = I
                            ' All vehicles share one direction taken from ComboBox1: the 向后 entry
                            ' gives 1 and any other text gives -1.
                            If ComboBox1.Text = "向后" Then
                                QCHZXXI(N, 2, HZGK) = 1
                            Else
                                QCHZXXI(N, 2, HZGK) = -1
                            End If
                            ' N never exceeds QCLS here, so both branches take slot N of the full
                            ' QCLS layout; with J = 1 only slot 1 is used.
                            If N Mod QCLS(HZGK) = 0 Then
                                QCHZXXD(N, 2, HZGK) = QCZHUA(QCLS(HZGK), QCLS(HZGK))
                            Else
                                QCHZXXD(N, 2, HZGK) = QCZHUA(QCLS(HZGK), N)
                            End If
                            ' Direction-1 rows start just inside the range start and move up, and
                            ' direction -1 rows start just inside the range end and move down; a
                            ' range of 2.6 to 30.4 gives 3 or 29.
                            If QCHZXXI(N, 2, HZGK) = 1 Then
                                QCHZXXD(N, 1, HZGK) = Int(YXXJZQD) + 1
                            Else
                                QCHZXXD(N, 1, HZGK) = Int(YXXJZZD) - 1
                            End If
                        Next
                        ' Each placement is scored by HZJS; if tiao is already True at the
                        ' starting position, that position is accepted as it stands.
                        Call HZJS()
                        If tiao = True Then
                            TextBox1.Text = XLBZ(HZGK)
                            TextBox2.Text = XLBZ1(HZGK)
                            Return JSGT
                        End If
                        If QCHZXXI(1, 2, HZGK) = 1 Then '向后布置车辆
                            ' Moves the whole row up in steps of 0.3 while the first vehicle's
                            ' span still overlaps the range, and stops as soon as HZXL drops from
                            ' one step to the next.
                            Do While QCHZXXD(1, 1, HZGK) + QCC > YXXJZQD And QCHZXXD(1, 1, HZGK) < YXXJZZD
                                If QCHZXXD(1, 1, HZGK) + QCC < YXXJZQD Then Exit Do
                                If QCHZXXD(1, 1, HZGK) > YXXJZZD Then Exit Do
                                For K = 1 To J
                                    QCHZXXD(K, 1, HZGK) = QCHZXXD(K, 1, HZGK) + 0.3
                                Next
                                HZXL_jz = HZXL
                                Call HZJS()

                                If tiao = True Then
                                    ' Among passing positions, the highest HZXL is kept along with
                                    ' its positions; if SYhzjs returns False, the search ends at
                                    ' once.
                                    If HZXL > JZQD_Best Then
                                        JZQD_Best = HZXL
                                        For K = 1 To J
                                            BZCZ_BZ(K) = QCHZXXD(K, 1, HZGK)
                                        Next
                                    End If
                                    If SYhzjs() = False Then Return JSGT
                                End If

                                HZXL_j = HZXL

                                If HZXL_j < HZXL_jz Then Exit Do
                            Loop
                        Else '向前布置车辆
                            ' Mirrors the pass above: it moves down in steps of 0.3 while the span
                            ' x - QCC to x overlaps the range, and stops when HZXL falls below 0.2
                            ' rather than when it drops.
                            Do While QCHZXXD(1, 1, HZGK) > YXXJZQD And QCHZXXD(1, 1, HZGK) - QCC < YXXJZZD
                                If QCHZXXD(1, 1, HZGK) < YXXJZQD Then Exit Do
                                If QCHZXXD(1, 1, HZGK) - QCC > YXXJZZD Then Exit Do
                                For K = 1 To J
                                    QCHZXXD(K, 1, HZGK) = QCHZXXD(K, 1, HZGK) - 0.3
                                Next
                                Call HZJS()
                                If tiao = True Then
                                    If HZXL > JZQD_Best Then
                                        JZQD_Best = HZXL
                                        For K = 1 To J
                                            BZCZ_BZ(K) = QCHZXXD(K, 1, HZGK)
                                        Next
                                    End If
                                    If SYhzjs() = False Then Return JSGT
                                End If
                                If HZXL < 0.2 Then Exit Do '加载后的荷载效率小于0.2时退出
                            Loop
                        End If
                        ' A recorded best replaces the final slide position: positions are
                        ' restored and HZJS is rerun so the shared results match them, then the
                        ' search ends.
                        If JZQD_Best <> 0 Then
                            For K = 1 To J
                                QCHZXXD(K, 1, HZGK) = BZCZ_BZ(K)
                            Next
                            Call HZJS()
                            TextBox1.Text = XLBZ(HZGK)
                            TextBox2.Text = XLBZ1(HZGK)
                            Return JSGT
                        End If
                    Next
                    ' The target is lowered only once every vehicle type has failed.
                    If tiao = False And I < QCLXZS Then Continue For
                    ' A target of 0.86 or more is first capped at 0.85; below that it drops by
                    ' 0.05 per retry, and XLBZ1 keeps the previous value. From 0.85 this runs
                    ' 0.80, 0.75 and so on, and once the new value is under 0.5 the case is
                    ' abandoned.
                    If tiao = False Then
                        If XLBZ(HZGK) < 0.86 And tiao = False Then
                            XLBZ1(HZGK) = XLBZ(HZGK)
                            XLBZ(HZGK) = XLBZ(HZGK) - 0.05
                            If XLBZ(HZGK) >= 0.5 Then
                                GoTo 1
                            Else
                                ' On failure, the vehicle count and this case's SYHZ and HHZXL
                                ' entries are cleared and the text boxes show the last targets.
                                PROSTOP()
                                MsgBox("第" & HZGK & "工况未找到合适布载方式！请降低荷载效率标准(0.5)或者增加横向最大车列数后再进行布载！", MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation, "桥梁荷载试验分析系统——BLT")
                                QCHZS(HZGK) = 0
                                For K = 1 To SJHZLXS
                                    SYHZ(HZGK) = 0
                                    HHZXL(HZGK, K) = 0
                                Next
                                TextBox1.Text = XLBZ(HZGK)
                                TextBox2.Text = XLBZ1(HZGK)
                                Return JSGT
                            End If
                        ElseIf tiao = False And XLBZ(HZGK) > 0.85 Then
                            XLBZ1(HZGK) = XLBZ(HZGK)
                            XLBZ(HZGK) = 0.85
                            GoTo 1
                        End If
                    End If
                End If
                ' Longer range: L counts direction -1 vehicles placed beyond HZ_G and J counts
                ' direction-1 vehicles behind it, so QCHZS is J + L. The Exit For caps J at QCLS -
                ' L Mod QCLS + L; with QCLS = 2, J goes to 2 for L = 0 or 1 and to 4 for L = 2 or
                ' 3.
                For L = 0 To 9  '按顺序车道依次添加车道
                    For J = 1 To 9
                        If J - L > QCLS(HZGK) - L Mod QCLS(HZGK) Then Exit For
                        QCHZS(HZGK) = J + L
                        ' Up to QCLS forward vehicles form one row whose far end x + QCC meets
                        ' HZ_G; with HZ_G = 20 and QCC = 15, CInt(20 - 19) + 4 = 5, so the row
                        ' covers 5 to 20.
                        If J < QCLS(HZGK) + 1 Then '在第一行从左至右依次激活对应的车道，线路为：右左右左
                            For N = 1 To J
                                QCHZXXI(N, 1, HZGK) = I
                                QCHZXXI(N, 2, HZGK) = 1
                                QCHZXXD(N, 2, HZGK) = QCZHUA(J, N)
                                QCHZXXD(N, 1, HZGK) = CInt(HZ_G - (QCC + 4)) + 4
                            Next
                        End If
                        '一个车道U型布置从左至右（第一个车道的线路是：右右左左，第二个车道是：左左右右，相当于两个车道放在一起形成波浪线路布置，依次类推）
                        If J > QCLS(HZGK) Then
                            ' Beyond QCLS vehicles, the last vehicles fill full rows stacked back
                            ' from HZ_G, QCC + 4 apart. The remainder, J Mod QCLS, goes in a
                            ' further row behind them with the centred offsets for that count.
                            ' With QCLS = 2, J = 5, HZ_G = 20 and QCC = 15, vehicles 2 and 3 sit
                            ' at -14, vehicles 4 and 5 at 5, and vehicle 1 at -33.
                            For N = J Mod QCLS(HZGK) + 1 To J
                                QCHZXXI(N, 1, HZGK) = I
                                QCHZXXI(N, 2, HZGK) = 1
                                ' The mod maps a slot of 0 to QCLS, so slots run from 1 to QCLS
                                ' within each full row.
                                If (N - (J Mod QCLS(HZGK))) Mod (QCLS(HZGK)) = 0 Then
                                    QCHZXXD(N, 2, HZGK) = QCZHUA(QCLS(HZGK), QCLS(HZGK))
                                Else
                                    QCHZXXD(N, 2, HZGK) = QCZHUA(QCLS(HZGK), (N - (J Mod QCLS(HZGK))) Mod QCLS(HZGK))
                                End If
                                If J Mod QCLS(HZGK) > 0 Then
                                    ' The - 0.01 keeps the last vehicle of a row in that row: with
                                    ' remainder 1 and QCLS = 2, N = 3 gives Int(0.99) = 0 and N =
                                    ' 4 gives Int(1.49) = 1.
                                    QCHZXXD(N, 1, HZGK) = CInt(HZ_G - Int(J / QCLS(HZGK)) * (QCC + 4) + Int((N - J Mod QCLS(HZGK)) / QCLS(HZGK) - 0.01) * (QCC + 4)) + 4
                                Else
                                    QCHZXXD(N, 1, HZGK) = CInt(HZ_G - Int(J / QCLS(HZGK)) * (QCC + 4) + Int(N / QCLS(HZGK) - 0.01) * (QCC + 4)) + 4
                                End If
                            Next
                            If J Mod QCLS(HZGK) > 0 Then
                                For N = 1 To J Mod QCLS(HZGK)
                                    QCHZXXI(N, 1, HZGK) = I
                                    QCHZXXI(N, 2, HZGK) = 1
                                    QCHZXXD(N, 2, HZGK) = QCZHUA(J Mod QCLS(HZGK), N)
                                    QCHZXXD(N, 1, HZGK) = CInt(HZ_G - Int(J / QCLS(HZGK) + 1) * (QCC + 4)) + 4
                                Next
                            End If
                        End If
                        ' Backward vehicles J + 1 to J + L get direction -1. A single row of up to
                        ' QCLS sits at CInt(HZ_G) + 4 + QCC; with HZ_G = 20 and QCC = 15 it covers
                        ' 24 to 39, 4 clear of the forward row's end at 20.
                        If L > 0 Then
                            '第一个车道和最后一个车道之外添加的剩余的车道都是偶数线路的。
                            If L < QCLS(HZGK) + 1 Then
                                For N = J + 1 To J + L
                                    QCHZXXI(N, 1, HZGK) = I
                                    QCHZXXI(N, 2, HZGK) = -1
                                    QCHZXXD(N, 2, HZGK) = QCZHUA(L, (N - J))
                                    QCHZXXD(N, 1, HZGK) = CInt(HZ_G) + 4 + QCC
                                Next
                            End If

                            ' More backward vehicles than QCLS stack outward in rows QCC + 4
                            ' apart: full rows first, then the remainder with centred offsets in
                            ' the outermost row.
                            If L > QCLS(HZGK) Then
                                For N = J + 1 To J + L - L Mod QCLS(HZGK)
                                    QCHZXXI(N, 1, HZGK) = I
                                    QCHZXXI(N, 2, HZGK) = -1
                                    If (N - J) Mod QCLS(HZGK) = 0 Then
                                        QCHZXXD(N, 2, HZGK) = QCZHUA(QCLS(HZGK), QCLS(HZGK))
                                    Else
                                        QCHZXXD(N, 2, HZGK) = QCZHUA(QCLS(HZGK), (N - J) Mod QCLS(HZGK))
                                    End If
                                    ' With QCLS = 2, backward vehicles 1 and 2 get row 0 at
                                    ' CInt(HZ_G + QCC) + 4, and vehicles 3 and 4 get row 1, one
                                    ' QCC + 4 further out.
                                    QCHZXXD(N, 1, HZGK) = CInt(HZ_G + Int((N - J) / QCLS(HZGK) - 0.01) * (QCC + 4) + QCC) + 4
                                Next
                                If L Mod QCLS(HZGK) > 0 Then
                                    For N = J + L - L Mod QCLS(HZGK) + 1 To J + L
                                        QCHZXXI(N, 1, HZGK) = I
                                        QCHZXXI(N, 2, HZGK) = -1
                                        QCHZXXD(N, 2, HZGK) = QCZHUA(L Mod QCLS(HZGK), N - (J + L - L Mod QCLS(HZGK)))
                                        QCHZXXD(N, 1, HZGK) = CInt(HZ_G + Int((N - J) / QCLS(HZGK) - 0.01) * (QCC + 4) + QCC) + 4
                                    Next
                                End If
                            End If
                        End If

                        ' If the first vehicle starts less than 1 above the range start, the group
                        ' is rebuilt with every vehicle at direction -1. T = J - 1 vehicles go in
                        ' rows behind, and S, from L (at least 1) up to 12, in rows beyond HZ_G,
                        ' each S being tried in turn.
                        If QCHZXXD(1, 1, HZGK) - 1 < YXXJZQD Then '布载车辆的范围小于测量限界时从中间增加车辆

                            T = J - 1
                            If L = 0 Then L = 1

                            For S = L To 12
                                QCHZS(HZGK) = S + T  '从中间增加对应的车道,保证剩余的车道是偶数线路
                                If T > 0 Then
                                    For P = 1 To T
                                        QCHZXXI(P, 1, HZGK) = I
                                        QCHZXXI(P, 2, HZGK) = -1
                                        If P Mod QCLS(HZGK) = 0 Then
                                            QCHZXXD(P, 2, HZGK) = QCZHUA(QCLS(HZGK), QCLS(HZGK))
                                        Else
                                            QCHZXXD(P, 2, HZGK) = QCZHUA(QCLS(HZGK), P Mod QCLS(HZGK))
                                        End If
                                        ' Adding QCC to the forward stacking formula lets each T
                                        ' row cover about the same span x - QCC to x as the
                                        ' matching forward row.
                                        QCHZXXD(P, 1, HZGK) = CInt(HZ_G - Int(T / QCLS(HZGK)) * (QCC + 4) + Int(P / QCLS(HZGK) - 0.01) * (QCC + 4) + QCC) + 4
                                    Next
                                End If
                                If S < QCLS(HZGK) + 1 Then
                                    For P = T + 1 To T + S '从中间增加对应的车道,保证剩余的车道是偶数线路
                                        QCHZXXI(P, 1, HZGK) = I
                                        QCHZXXI(P, 2, HZGK) = -1
                                        QCHZXXD(P, 2, HZGK) = QCZHUA(S, P - T)
                                        ' Since P - T never exceeds S here, the Int term is 0, and
                                        ' up to QCLS middle vehicles form one row at CInt(HZ_G +
                                        ' QCC) + 4.
                                        QCHZXXD(P, 1, HZGK) = CInt(HZ_G + Int((P - T) / S - 0.01) * (QCC + 4) + QCC) + 4
                                    Next
                                End If
                                If S > QCLS(HZGK) Then
                                    For P = T + 1 To T + S - S Mod QCLS(HZGK)
                                        QCHZXXI(P, 1, HZGK) = I '从中间增加对应的车道,保证剩余的车道是偶数线路
                                        QCHZXXI(P, 2, HZGK) = -1
                                        If (P - T) Mod (QCLS(HZGK)) = 0 Then
                                            QCHZXXD(P, 2, HZGK) = QCZHUA(QCLS(HZGK), QCLS(HZGK))
                                        Else
                                            QCHZXXD(P, 2, HZGK) = QCZHUA(QCLS(HZGK), (P - T) Mod QCLS(HZGK))
                                        End If
                                        QCHZXXD(P, 1, HZGK) = CInt(HZ_G + Int((P - T) / QCLS(HZGK) - 0.01) * (QCC + 4) + QCC) + 4
                                    Next
                                    If S Mod QCLS(HZGK) > 0 Then
                                        For P = T + S - S Mod QCLS(HZGK) + 1 To T + S '从中间增加对应的车道,保证剩余的车道是偶数线路
                                            QCHZXXI(P, 1, HZGK) = I
                                            QCHZXXI(P, 2, HZGK) = -1
                                            QCHZXXD(P, 2, HZGK) = QCZHUA(S Mod QCLS(HZGK), P - (T + S - S Mod QCLS(HZGK)))
                                            QCHZXXD(P, 1, HZGK) = CInt(HZ_G + Int((P - T) / QCLS(HZGK) - 0.01) * (QCC + 4) + QCC) + 4
                                        Next
                                    End If
                                End If
                                Call HZJS()
                                If tiao = True Then
                                    TextBox1.Text = XLBZ(HZGK)
                                    TextBox2.Text = XLBZ1(HZGK)
                                    Return JSGT
                                End If

                                ' While tiao is False, the S group moves 1 per step: down when T
                                ' is 0 and its first vehicle is above start - 1, otherwise up,
                                ' while the T vehicles stay put. The loop ends when an end of the
                                ' layout leaves the range by more than 1, or when HZXL falls from
                                ' one step to the next.
                                Do While tiao = False
                                    JZQD_jz = QCHZXXD(1, 1, HZGK)    '由中间向左右两侧平移测试
                                    JZQD = QCHZXXD(T + S, 1, HZGK) + QCC
                                    If QCHZXXD(T + S, 1, HZGK) - 1 > YXXJZZD Then Exit Do
                                    If QCHZXXD(1, 1, HZGK) + 1 < YXXJZQD Then Exit Do

                                    If T > 0 Then
                                        For K = 1 To T
                                            QCHZXXD(K, 1, HZGK) = QCHZXXD(K, 1, HZGK)
                                        Next
                                    End If
                                    If QCHZXXD(T + 1, 1, HZGK) + 1 > YXXJZQD And T = 0 Then
                                        For K = T + 1 To T + S
                                            QCHZXXD(K, 1, HZGK) = QCHZXXD(K, 1, HZGK) - 1
                                        Next
                                    Else
                                        For K = T + 1 To T + S
                                            QCHZXXD(K, 1, HZGK) = QCHZXXD(K, 1, HZGK) + 1
                                        Next
                                    End If
                                    HZXL_jz = HZXL
                                    Call HZJS()
                                    HZXL_j = HZXL

                                    If HZXL_j < HZXL_jz Then Exit Do
                                Loop
                                If tiao = True Then
                                    TextBox1.Text = XLBZ(HZGK)
                                    TextBox2.Text = XLBZ1(HZGK)
                                    Return JSGT
                                End If
                            Next
                            ' Same target reduction as after the short-range pass, applied once
                            ' every S has failed for this J and L.
                            If tiao = False Then
                                If XLBZ(HZGK) < 0.86 And tiao = False Then
                                    XLBZ1(HZGK) = XLBZ(HZGK)
                                    XLBZ(HZGK) = XLBZ(HZGK) - 0.05
                                    If XLBZ(HZGK) >= 0.5 Then
                                        GoTo 1
                                    Else
                                        PROSTOP()
                                        MsgBox("第" & HZGK & "工况未找到合适布载方式！请降低荷载效率标准(0.5)或者增加横向最大车列数后再进行布载！", MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation, "桥梁荷载试验分析系统——BLT")
                                        QCHZS(HZGK) = 0
                                        For K = 1 To SJHZLXS
                                            SYHZ(HZGK) = 0
                                            HHZXL(HZGK, K) = 0
                                        Next
                                        TextBox1.Text = XLBZ(HZGK)
                                        TextBox2.Text = XLBZ1(HZGK)
                                        Return JSGT
                                    End If
                                ElseIf tiao = False And XLBZ(HZGK) > 0.85 Then
                                    XLBZ1(HZGK) = XLBZ(HZGK)
                                    XLBZ(HZGK) = 0.85
                                    GoTo 1
                                End If
                            End If
                        Else '偶数线路添加结束之后进行平移测试（向右布置，也可以先进行向左布置）
                            ' If the layout runs past the range end, one backward vehicle is
                            ' dropped (M = L - 1, not below 0), and the forward count S grows from J up to 6.
                            If QCHZXXD(J + L, 1, HZGK) - 1 > YXXJZZD Then
                                M = Math.Max(L - 1, 0)
                                ' For each S, S forward vehicles are rebuilt with the stacking
                                ' used for J, and M backward vehicles are stacked outward from
                                ' CInt(HZ_G + QCC) + 4; every backward row takes its slots from
                                ' the full QCLS offsets.
                                For S = J To 6 '从左往右依次增加剩余的车道，不含最后一个车道，也就是去掉最左端的一个车道
                                    QCHZS(HZGK) = S + M
                                    If M > 0 Then
                                        For T = S + 1 To S + M
                                            QCHZXXI(T, 1, HZGK) = I
                                            QCHZXXI(T, 2, HZGK) = -1
                                            If (T - S) Mod QCLS(HZGK) = 0 Then
                                                QCHZXXD(T, 2, HZGK) = QCZHUA(QCLS(HZGK), QCLS(HZGK))
                                            Else
                                                QCHZXXD(T, 2, HZGK) = QCZHUA(QCLS(HZGK), (T - S) Mod QCLS(HZGK))
                                            End If
                                            QCHZXXD(T, 1, HZGK) = CInt(HZ_G + Int((T - S) / QCLS(HZGK) - 0.01) * (QCC + 4) + QCC) + 4
                                        Next
                                    End If
                                    If S < QCLS(HZGK) + 1 Then
                                        For P = 1 To S
                                            QCHZXXI(P, 1, HZGK) = I
                                            QCHZXXI(P, 2, HZGK) = 1
                                            QCHZXXD(P, 2, HZGK) = QCZHUA(S, P)
                                            QCHZXXD(P, 1, HZGK) = CInt(HZ_G - (QCC + 4)) + 4
                                        Next
                                    End If
                                    If S > QCLS(HZGK) Then
                                        For P = S Mod QCLS(HZGK) + 1 To S
                                            QCHZXXI(P, 1, HZGK) = I
                                            QCHZXXI(P, 2, HZGK) = 1
                                            If (P - (S Mod QCLS(HZGK))) Mod QCLS(HZGK) = 0 Then
                                                QCHZXXD(P, 2, HZGK) = QCZHUA(QCLS(HZGK), QCLS(HZGK))
                                            Else
                                                QCHZXXD(P, 2, HZGK) = QCZHUA(QCLS(HZGK), (P - (S Mod QCLS(HZGK))) Mod QCLS(HZGK))
                                            End If
                                            If S Mod QCLS(HZGK) > 0 Then
                                                QCHZXXD(P, 1, HZGK) = CInt(HZ_G - Int(S / QCLS(HZGK)) * (QCC + 4) + Int((P - S Mod QCLS(HZGK)) / QCLS(HZGK) - 0.01) * (QCC + 4)) + 4
                                            Else
                                                QCHZXXD(P, 1, HZGK) = CInt(HZ_G - Int(S / QCLS(HZGK)) * (QCC + 4) + Int(P / QCLS(HZGK) - 0.01) * (QCC + 4)) + 4
                                            End If
                                        Next
                                        If S Mod QCLS(HZGK) > 0 Then
                                            For P = 1 To S Mod QCLS(HZGK)
                                                QCHZXXI(P, 1, HZGK) = I
                                                QCHZXXI(P, 2, HZGK) = 1
                                                QCHZXXD(P, 2, HZGK) = QCZHUA(S Mod QCLS(HZGK), P)
                                                QCHZXXD(P, 1, HZGK) = CInt(HZ_G - Int(S / QCLS(HZGK) + 1) * (QCC + 4)) + 4
                                            Next
                                        End If
                                    End If
                                    Call HZJS()
                                    If tiao = True Then
                                        TextBox1.Text = XLBZ(HZGK)
                                        TextBox2.Text = XLBZ1(HZGK)
                                        Return JSGT
                                    End If

                                    ' The initializer runs again on every pass of the S loop, so
                                    ' each S starts with QCQJ set to False.
                                    Dim QCQJ As Boolean = False
                                    Do While tiao = False
                                        JZQD_jz = QCHZXXD(1, 1, HZGK)
                                        If QCHZXXD(1, 1, HZGK) + 1 < YXXJZQD Then Exit Do
                                        If QCHZXXD(S + M, 1, HZGK) - 1 > YXXJZZD Then Exit Do
                                        ' With backward vehicles present, only the forward group
                                        ' moves, 1 down per step. The loop ends when an end leaves
                                        ' the range by more than 1, when HZXL falls below 0.2, or
                                        ' when HZJS sets tiao.
                                        If M > 0 Then
                                            For P = S + 1 To S + M
                                                QCHZXXD(P, 1, HZGK) = QCHZXXD(P, 1, HZGK)
                                            Next
                                            For P = 1 To S
                                                QCHZXXD(P, 1, HZGK) = QCHZXXD(P, 1, HZGK) - 1
                                            Next
                                        Else
                                            ' With no backward vehicles, the forward group moves
                                            ' up while its last vehicle plus QCC is still inside
                                            ' the range, and moves back otherwise. Once it moves
                                            ' back it keeps moving back, down to the range start.
                                            If Not QCQJ AndAlso QCHZXXD(S, 1, HZGK) + QCC < YXXJZZD Then
                                                For P = 1 To S
                                                    QCHZXXD(P, 1, HZGK) = QCHZXXD(P, 1, HZGK) + 1
                                                Next
                                            Else
                                                QCQJ = True
                                                For P = 1 To S
                                                    QCHZXXD(P, 1, HZGK) = QCHZXXD(P, 1, HZGK) - 1
                                                Next
                                            End If
                                        End If
                                        Call HZJS()

                                        If HZXL < 0.2 Then Exit Do '加载后的荷载效率小于0.2时退出

                                    Loop
                                    If tiao = True Then
                                        TextBox1.Text = XLBZ(HZGK)
                                        TextBox2.Text = XLBZ1(HZGK)
                                        Return JSGT
                                    End If
                                Next
                                ' Same target reduction, applied once every S up to 6 has failed.
                                If tiao = False Then
                                    If XLBZ(HZGK) < 0.86 And tiao = False Then
                                        XLBZ1(HZGK) = XLBZ(HZGK)
                                        XLBZ(HZGK) = XLBZ(HZGK) - 0.05
                                        If XLBZ(HZGK) >= 0.5 Then
                                            GoTo 1
                                        Else
                                            PROSTOP()
                                            MsgBox("第" & HZGK & "工况未找到合适布载方式！请降低荷载效率标准(0.5)或者增加横向最大车列数后再进行布载！", MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation, "桥梁荷载试验分析系统——BLT")
                                            QCHZS(HZGK) = 0
                                            For K = 1 To SJHZLXS
                                                SYHZ(HZGK) = 0
                                                HHZXL(HZGK, K) = 0
                                            Next
                                            TextBox1.Text = XLBZ(HZGK)
                                            TextBox2.Text = XLBZ1(HZGK)
                                            Return JSGT
                                        End If
                                    ElseIf tiao = False And XLBZ(HZGK) > 0.85 Then
                                        XLBZ1(HZGK) = XLBZ(HZGK)
                                        XLBZ(HZGK) = 0.85
                                        GoTo 1
                                    End If
                                End If
                            Else
                                ' The layout fits within the range: it is scored as built and then
                                ' slid.
                                Call HZJS()
                                If tiao = True Then
                                    TextBox1.Text = XLBZ(HZGK)
                                    TextBox2.Text = XLBZ1(HZGK)
                                    Return JSGT
                                End If
                                ' The forward group moves 1 down per step. The backward group
                                ' moves down while its near end x - QCC plus 1 is above HZ_G, and
                                ' up otherwise; with HZ_G = 20 its near end steps 24, 23, 22, 21,
                                ' 20, 19 and then alternates between 20 and 19.
                                Do While tiao = False '向左布载测试
                                    If QCHZXXD(1, 1, HZGK) < YXXJZQD Then Exit Do
                                    If QCHZXXD(J + L, 1, HZGK) > YXXJZZD Then Exit Do
                                    If L > 0 Then

                                        If QCHZXXD(J + 1, 1, HZGK) - QCC + 1 > HZ_G Then
                                            For K = J + 1 To J + L
                                                QCHZXXD(K, 1, HZGK) = QCHZXXD(K, 1, HZGK) - 1
                                            Next
                                        Else
                                            For K = J + 1 To J + L
                                                QCHZXXD(K, 1, HZGK) = QCHZXXD(K, 1, HZGK) + 1
                                            Next
                                        End If
                                    End If
                                    For K = 1 To J
                                        QCHZXXD(K, 1, HZGK) = QCHZXXD(K, 1, HZGK) - 1
                                    Next
                                    Call HZJS()
                                    If HZXL < 0.2 Then Exit Do '加载后的荷载效率小于0.2时退出

                                Loop
                                If tiao = True Then
                                    TextBox1.Text = XLBZ(HZGK)
                                    TextBox2.Text = XLBZ1(HZGK)
                                    Return JSGT
                                End If
                            End If
                        End If
                    Next
                Next
            Next
            ' Reached after every vehicle type, L and J has run without a pass and without an
            ' earlier reduction firing; the same reduction rules apply.
            If tiao = False Then
                If XLBZ(HZGK) < 0.86 And tiao = False Then
                    XLBZ1(HZGK) = XLBZ(HZGK)
                    XLBZ(HZGK) = XLBZ(HZGK) - 0.05
                    If XLBZ(HZGK) >= 0.5 Then
                        GoTo 1
                    Else
                        PROSTOP()
                        MsgBox("第" & HZGK & "工况未找到合适布载方式！请降低荷载效率标准(0.5)或者增加横向最大车列数后再进行布载！", MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation, "桥梁荷载试验分析系统——BLT")
                        QCHZS(HZGK) = 0
                        For K = 1 To SJHZLXS
                            SYHZ(HZGK) = 0
                            HHZXL(HZGK, K) = 0
                        Next
                        TextBox1.Text = XLBZ(HZGK)
                        TextBox2.Text = XLBZ1(HZGK)
                        Return JSGT
                    End If
                ElseIf tiao = False And XLBZ(HZGK) > 0.85 Then
                    XLBZ1(HZGK) = XLBZ(HZGK)
                    XLBZ(HZGK) = 0.85
                    GoTo 1
                End If
            End If
        Catch ex As Exception
            ' Any exception raised during the search, including one from HZJS or SYhzjs, stops the
            ' run, shows a general message and returns 0 without refreshing the text boxes.
            PROSTOP()
            MsgBox("自动布置车辆荷载误！", MsgBoxStyle.Exclamation, "桥梁荷载试验分析系统——BLT")
            JSGT = 0
            Return JSGT
        End Try
        ' Reached only when the search leaves the Try without an earlier Return.
        JSGT = True
        Return JSGT
    End Function

End Class
