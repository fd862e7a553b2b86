' Searches by trial for an arrangement of test vehicles on a deck with a central divider, so that
' the HZXL left by HZJS falls between the limits XLBZ and XLBZ1 read from TextBox1 and TextBox2.
' The points of JiemianTX above mid-height fix a lateral middle, and mirrored lateral slots XC are
' built around it for each vehicle type. Vehicles are then added two at a time in rows at ZWSX
' stations. HZJS runs after every trial, and HZXL and tiao are read back. A count that lands
' inside the limits is reworked: its last one or two vehicles are dropped and others are added in
' a chosen row. If tiao is still 0 after the last type, the limits are lowered and the whole
' search restarts from LA20, down to a floor of 0.5.
Imports ALTAVEL.Assistance
Imports ALTAVEL.mainprog

Partial Public Class HZ
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Returns 0 when QCLS(HZGK) is odd or when any exception is raised. Returns JIEGSJYY, still
    ''' False, when tiao stops the search or the limits fall below 0.5. Returns True only after the
    ''' While loop exits on its own. The arrangement itself goes to the shared arrays indexed by
    ''' mainprog.HZGK and to the two text boxes, not to the return value.
    ''' </summary>
    Private Function QJJS3()
        ' XC(A, B) holds the lateral position of slot B in a row of A vehicles, and only even A
        ' are filled. Its values depend only on B, so XC(2, 1) equals XC(4, 1).
        Dim XC(Assistance.QCLS(mainprog.HZGK), Assistance.QCLS(mainprog.HZGK)) As Single
        Call jieM()
        Dim ZX3 As Single
        Dim ZY3 As Single
        ' ZX3 and ZY3 start at 1000 and -1000, so the first qualifying x replaces both, and
        ' coordinates beyond those limits are not picked up. If no point qualifies they stay as
        ' set, and the middle (ZX3 + ZY3) / 2 comes out as 0.
        ZX3 = 1000
        ZY3 = -1000

        '先寻找纵轴中线
        Dim XJ As Integer
        Dim DianN As Integer
        Dim min, max As Single
        min = 1000
        max = -1000
        ' Each JiemianTX row carries two points: x in columns 1 and 3, height in columns 2 and 4.
        ' DianN taking 0 and 2 visits both, and min and max start at ±1000 like ZX3 and ZY3.
        For XJ = 1 To XIANSHU
            For DianN = 0 To 2 Step 2
                If min > JiemianTX(XJ, 2 + DianN) Then min = JiemianTX(XJ, 2 + DianN)
                If max < JiemianTX(XJ, 2 + DianN) Then max = JiemianTX(XJ, 2 + DianN)
            Next
        Next
        Dim QDX As Single
        ' QDX is the mid-height of all points. Example: heights from 0 to 2.4 give QDX 1.2, and
        ' only points strictly above 1.2 count in the next pass.
        QDX = (min + max) * 0.5

        ' ZX3 becomes the smallest and ZY3 the largest x among points strictly above QDX, so the
        ' lateral middle used for XC comes from the upper points alone.
        For XJ = 1 To XIANSHU
            For DianN = 0 To 2 Step 2
                If ZX3 > JiemianTX(XJ, 1 + DianN) And JiemianTX(XJ, 2 + DianN) > QDX Then ZX3 = JiemianTX(XJ, 1 + DianN)
                If ZY3 < JiemianTX(XJ, 1 + DianN) And JiemianTX(XJ, 2 + DianN) > QDX Then ZY3 = JiemianTX(XJ, 1 + DianN)
            Next
        Next
        Dim BK As Single
        Dim ZX As Single
        BK = ZY3 - ZX3
        ' Lateral slots are made in mirrored pairs, one on each side of the middle, so an odd QCLS
        ' can't be placed symmetrically. The run stops with a message and returns 0 before the
        ' limits are even read.
        If QCLS(mainprog.HZGK) Mod 2 <> 0 Then
            Call mainprog.PROSTOP()
            MsgBox("中央有分隔带，无法对称布奇数辆车，请调整！", MsgBoxStyle.Exclamation, "桥梁荷载试验分析系统——BLT")
            Return 0
        End If

        '设置标志中心线
        ZX = (SXZ(mainprog.JTST(mainprog.HZGK, 2), 4 * (mainprog.JTST(mainprog.HZGK, 3) - 1) + 1) + SXZ(mainprog.JTST(mainprog.HZGK, 2), 4 * (mainprog.JTST(mainprog.HZGK, 3) - 1) + 2)) / 2

        ' JIEGSJYY stays False through every early return inside the Try and is set to True only
        ' after the While loop ends.
        Dim JIEGSJYY As Object
        Try
            JIEGSJYY = False
            ' XLBZ and XLBZ1 are the lower and upper limits that HZXL must fall between. Text that
            ' CSng can't convert raises an exception, which goes to the Catch and returns 0.
            XLBZ(mainprog.HZGK) = CSng(TextBox1.Text)
            XLBZ1(mainprog.HZGK) = CSng(TextBox2.Text)
' GoTo LA20 from the limit check near the end leaves all the For loops and restarts every vehicle
' type with the new XLBZ and XLBZ1. Each entry runs the While body once.
LA20:       '进入穷举法求解载重
            While True
                Dim CX, A, B, M, targetRow As Integer
                Dim ZZX1, ZYX1, SSYSX, SSYXX, ZZX2, ZYX2 As Single
                Dim I1 As Integer
                Dim NRQ0, NRW0, NR As Integer
                Dim BB1 As Boolean
                ' These block locals have no initializer, so they keep their values from one pass
                ' of the loops to the next rather than resetting.
                Dim ZHEN, I As Integer
                Dim CXZ As Integer
                Dim CCX As Integer
                Dim II As Integer

                '计算试验靠路边的续缝
                For CX = 1 To QCLXZS
                    ' For each vehicle type CX, XC is refilled for every even row size A, with
                    ' QCLXD(CX, 1) entering both the first clearance and the pair spacing.
                    For A = 2 To QCLS(mainprog.HZGK) Step 2
                        For B = 1 To A '结合横向和纵向车辆数，计算所有车辆的横向车轮与续缝最靠近路边的距离
                            ' Slot B = 1 sits left of the middle and B + 1 right of it, each first
                            ' clear of the middle by 0.5 + ZYK / 2 + QCLXD(CX, 1) / 2. Int((B - 1)
                            ' / 2) gives 0, 0, 1, 1, and so on, so each later pair moves out by a
                            ' further 1.3 + QCLXD(CX, 1). Example: middle 5, ZYK 2 and QCLXD(CX,
                            ' 1) 2 give slots 2.5, 7.5, -0.8 and 10.8.
                            XC(A, B) = (ZX3 + ZY3) / 2 - 0.5 - ZYK / 2 - QCLXD(CX, 1) / 2 - (1.3 + QCLXD(CX, 1)) * Int((B - 1) / 2)

                            ' Passing the value through Format with "0.0" and back into a Single
                            ' rounds each slot to one decimal place.
                            XC(A, B) = Format(XC(A, B), "0.0")

                            ' B is raised inside the For body, so one pass fills a left and right
                            ' pair, and Next then moves B on to the next odd slot. As A is even
                            ' and B odd, B + 1 never exceeds A, so the test below always holds.
                            B = B + 1
                            If B < A + 1 Then

                                XC(A, B) = (ZX3 + ZY3) / 2 + 0.5 + ZYK / 2 + QCLXD(CX, 1) / 2 + (1.3 + QCLXD(CX, 1)) * Int((B - 1) / 2)
                                XC(A, B) = Format(XC(A, B), "0.0")

                            End If
                        Next
                    Next

                    '将横向靠路边的车辆估入到XC数组中之后
                    QCC = QCLXD(CX, 3) + QCLXD(CX, 5) + QCLXD(CX, 7) + QCLXD(CX, 9)
                    '第一步求出合适的布载
                    If ComboBox1.Text = "向后" Then '由试验中心线向后布载
                        ' QCC, set just above from four QCLXD entries of the type, shifts every
                        ' vehicle off its row's ZWSX value: it is subtracted in this pass and
                        ' added in the forward one. Only the text 向后 starts this pass and only 向前
                        ' the forward one; any other text places nothing for the type. CXZ is the
                        ' vehicle count of a trial, two more each step, up to 8 full rows.
                        For CXZ = 2 To QCLS(mainprog.HZGK) * 8 Step 2

                            '先将位于标志中心线前的纵向车辆布置完
                            '一次布置一行
                            QCHZS(mainprog.HZGK) = CXZ

                            ' Vehicles are filled in row order, QCLS to a row, each with type CX
                            ' and flag 1 in QCHZXXI.
                            For CCX = 1 To CXZ '根据试验的横向数目组成y(i,j),即试验类型。给出第一根梁到其各个车轮的最小坐标值

                                QCHZXXI(CCX, 1, mainprog.HZGK) = CX
                                QCHZXXI(CCX, 2, mainprog.HZGK) = 1

                                ' Vehicles past the last multiple of QCLS form a partial row and
                                ' read XC for a row of that size. Example: QCLS 4 and CXZ 6 give
                                ' vehicles 1 to 4 the slots XC(4, 1) to XC(4, 4), and vehicles 5
                                ' and 6 the slots XC(2, 1) and XC(2, 2).
                                If CCX > CXZ - CXZ Mod QCLS(mainprog.HZGK) Then
                                    QCHZXXD(CCX, 2, mainprog.HZGK) = XC(CXZ Mod QCLS(mainprog.HZGK), CCX Mod QCLS(mainprog.HZGK))

                                Else
                                    If CCX Mod QCLS(mainprog.HZGK) = 0 Then
                                        QCHZXXD(CCX, 2, mainprog.HZGK) = XC(QCLS(mainprog.HZGK), QCLS(mainprog.HZGK))

                                    Else
                                        QCHZXXD(CCX, 2, mainprog.HZGK) = XC(QCLS(mainprog.HZGK), CCX Mod QCLS(mainprog.HZGK))

                                    End If

                                End If

                                ' The row is ceil(CCX / QCLS): with QCLS 4, CCX 4 gives row 1 and
                                ' CCX 5 gives Int(1.25) + 1 = 2. CInt rounds the position to a
                                ' whole number, with halves going to the even number.
                                If CCX Mod QCLS(mainprog.HZGK) = 0 Then
                                    QCHZXXD(CCX, 1, mainprog.HZGK) = CInt(ZWSX((CCX / QCLS(mainprog.HZGK))) - QCC)

                                Else
                                    QCHZXXD(CCX, 1, mainprog.HZGK) = CInt(ZWSX(Int(CCX / QCLS(mainprog.HZGK)) + 1) - QCC)

                                End If

                            Next


                            ' Each trial is written in full to QCHZS, QCHZXXI and QCHZXXD before
                            ' HZJS runs, and HZXL and tiao are read right after it.
                            Call HZJS()


                            ' When tiao is set, the search ends at once. The current limits, which
                            ' may already have been lowered, go back to the text boxes, and
                            ' JIEGSJYY, still False, is returned.
                            If tiao = True Then  '设置换载量的限定范围
                                TextBox1.Text = XLBZ(mainprog.HZGK)
                                TextBox2.Text = XLBZ1(mainprog.HZGK)
                                Return JIEGSJYY
                            End If


                            ' HZXL below XLBZ falls through to the next CXZ, with two more
                            ' vehicles. HZXL above XLBZ1 ends this pass through the Exit For in
                            ' the Else. A value inside the limits leads to the rework below.
                            If HZXL >= XLBZ(mainprog.HZGK) Then

                                If HZXL <= XLBZ1(mainprog.HZGK) Then
                                    For CCX = 1 To QCHZS(mainprog.HZGK)
                                        QCHZXXD(CCX, 1, mainprog.HZGK) = QCHZXXD(CCX, 1, mainprog.HZGK)
                                    Next

                                    BB1 = False
                                    For II = 1 To QCHZS(mainprog.HZGK)
                                        ' ZX, the mean of two SXZ entries picked through JTST
                                        ' before the Try, is the reference line for this test. The
                                        ' product is negative only when vehicle II and vehicle 1
                                        ' lie on opposite sides of it. Example: ZX 50, vehicle 1
                                        ' at 40 and vehicle 5 at 60 give -100. A vehicle exactly
                                        ' on ZX yields 0 and never sets BB1.
                                        If (QCHZXXD(II, 1, mainprog.HZGK) - ZX) * (QCHZXXD(1, 1, mainprog.HZGK) - ZX) < 0 Then '作用点跨在梁上时
                                            BB1 = True
                                            Exit For

                                        End If

                                    Next

                                    ' With all vehicles on one side of ZX, the new vehicles go to
                                    ' the first row beyond the rows in use whose ZWSX lies outside
                                    ' the SXZ interval around the current group.
                                    If BB1 = False Then '作用点在梁外侧时

                                        ' ZZX1 and ZYX1 become the least and greatest longitudinal
                                        ' positions of the placed vehicles. The ±10000 starts
                                        ' assume positions inside that range.
                                        ZZX1 = 10000
                                        ZYX1 = -10000

                                        For I1 = 1 To QCHZS(mainprog.HZGK)
                                            If QCHZXXD(I1, 1, mainprog.HZGK) < ZZX1 Then ZZX1 = QCHZXXD(I1, 1, mainprog.HZGK)

                                            If QCHZXXD(I1, 1, mainprog.HZGK) > ZYX1 Then ZYX1 = QCHZXXD(I1, 1, mainprog.HZGK)

                                        Next

                                        ZZX2 = ZZX1
                                        ZYX2 = ZYX1
                                        SSYSX = 10000
                                        SSYXX = 10000

                                        ' ZZX2 becomes the nearest SXZ value at or before ZZX1
                                        ' among entries JE0 + 1 to JE0 + JLB, and ZYX2 the nearest
                                        ' at or after ZYX1. Without such an entry, each keeps the
                                        ' vehicle extreme. Example: SXZ values 0, 20 and 40, with
                                        ' vehicles from 25 to 32, give 20 and 40.
                                        For I1 = 1 To JLB
                                            If SXZ(JE0 + I1, 1) <= ZZX1 AndAlso ZZX1 - SXZ(JE0 + I1, 1) < SSYSX Then
                                                ZZX2 = SXZ(JE0 + I1, 1)
                                                SSYSX = ZZX1 - SXZ(JE0 + I1, 1)

                                            End If

                                            If SXZ(JE0 + I1, 1) >= ZYX1 AndAlso SXZ(JE0 + I1, 1) - ZYX1 < SSYXX Then
                                                ZYX2 = SXZ(JE0 + I1, 1)
                                                SSYXX = SXZ(JE0 + I1, 1) - ZYX1

                                            End If

                                        Next

                                        ' Both cases start the search at the first row after those
                                        ' in use, and it stops at the first row whose ZWSX is
                                        ' below ZZX2 or above ZYX2. In the example, a row at 45
                                        ' stops it. With no such row up to 19, the For leaves I1
                                        ' at 20.
                                        If CXZ Mod QCLS(mainprog.HZGK) = 0 Then
                                            For I1 = CXZ / QCLS(mainprog.HZGK) + 1 To 19

                                                If ZWSX(I1) < ZZX2 Then
                                                    Exit For

                                                ElseIf ZWSX(I1) > ZYX2 Then
                                                    Exit For
                                                End If

                                            Next

                                        Else
                                            For I1 = Int(CXZ / QCLS(mainprog.HZGK)) + 2 To 19

                                                If ZWSX(I1) < ZZX2 Then
                                                    Exit For

                                                ElseIf ZWSX(I1) > ZYX2 Then
                                                    Exit For
                                                End If

                                            Next

                                        End If

                                        targetRow = I1

                                        ' I1 of 20 means no row qualified, so the first row after
                                        ' those in use is taken instead. In this branch targetRow
                                        ' therefore always lies past the rows in use.
                                        If targetRow = 20 Then
                                            If CXZ Mod QCLS(mainprog.HZGK) = 0 Then
                                                targetRow = Int(CXZ / QCLS(mainprog.HZGK)) + 1
                                            Else
                                                targetRow = Int(CXZ / QCLS(mainprog.HZGK)) + 2
                                            End If
                                        End If

                                        ' CXZ is the counter of the enclosing For. Lowering it
                                        ' here does not skew the count loop, because this branch
                                        ' always ends with the Exit For below it. Keeping CXZ - 1
                                        ' vehicles means the first added vehicle overwrites slot
                                        ' CXZ, the last in-band vehicle. Example: in-band count 6
                                        ' and A 2 give QCHZS 7, with vehicles 6 and 7 placed in
                                        ' row targetRow.
                                        CXZ = CXZ - 1

                                        ' A grows by 2 up to QCLS, and all added vehicles share
                                        ' row targetRow with lateral places from a full row. Trials stop
                                        ' once HZXL exceeds XLBZ1; no lower-bound test is made
                                        ' here.
                                        For A = 2 To QCLS(mainprog.HZGK) Step 2
                                            QCHZS(mainprog.HZGK) = CXZ + A

                                            For B = 1 To A '结合横向和纵向车辆数，计算所有车辆的横向车轮与隔板中心线的距离


                                                QCHZXXI(CXZ + B, 1, mainprog.HZGK) = CX
                                                QCHZXXI(CXZ + B, 2, mainprog.HZGK) = 1

                                                ' Added vehicles take slots 1 to A of the full-row
                                                ' layout, and B equal to QCLS is read as slot QCLS.
                                                If B Mod QCLS(mainprog.HZGK) = 0 Then
                                                    QCHZXXD(CXZ + B, 2, mainprog.HZGK) = XC(QCLS(mainprog.HZGK), QCLS(mainprog.HZGK))
                                                Else
                                                    QCHZXXD(CXZ + B, 2, mainprog.HZGK) = XC(QCLS(mainprog.HZGK), B Mod QCLS(mainprog.HZGK))
                                                End If
                                                ' Every added vehicle gets the same position,
                                                ' ZWSX(targetRow) less QCC.
                                                QCHZXXD(CXZ + B, 1, mainprog.HZGK) = CInt(ZWSX(targetRow) - QCC)

                                            Next

                                            Call HZJS()

                                            If tiao = True Then  '设置换载量的限定范围
                                                TextBox1.Text = XLBZ(mainprog.HZGK)
                                                TextBox2.Text = XLBZ1(mainprog.HZGK)
                                                Return JIEGSJYY
                                            End If

                                            ' Stopping once HZXL passes XLBZ1 leaves that last
                                            ' trial in QCHZS and QCHZXXD. When HZXL never passes
                                            ' XLBZ1, the loop ends after A = QCLS.
                                            If HZXL > XLBZ1(mainprog.HZGK) Then
                                                Exit For
                                            End If
                                        Next


                                        ' A second round drops one more in-band vehicle, so the
                                        ' added ones start at the slot one before the in-band
                                        ' count. Example: in-band 6 keeps vehicles 1 to 4 and,
                                        ' with QCLS 4, tries totals of 6 and 8, with every added
                                        ' vehicle in row targetRow.
                                        If tiao = False Then
                                            CXZ = CXZ - 1

                                            For A = 2 To QCLS(mainprog.HZGK) Step 2
                                                QCHZS(mainprog.HZGK) = CXZ + A

                                                For B = 1 To A '结合横向和纵向车辆数，计算所有车辆的横向车轮与隔板中心线的距离

                                                    QCHZXXI(CXZ + B, 1, mainprog.HZGK) = CX
                                                    QCHZXXI(CXZ + B, 2, mainprog.HZGK) = 1

                                                    If B Mod QCLS(mainprog.HZGK) = 0 Then
                                                        QCHZXXD(CXZ + B, 2, mainprog.HZGK) = XC(QCLS(mainprog.HZGK), QCLS(mainprog.HZGK))
                                                    Else
                                                        QCHZXXD(CXZ + B, 2, mainprog.HZGK) = XC(QCLS(mainprog.HZGK), B Mod QCLS(mainprog.HZGK))
                                                    End If
                                                    QCHZXXD(CXZ + B, 1, mainprog.HZGK) = CInt(ZWSX(targetRow) - QCC)

                                                Next

                                                Call HZJS()

                                                If tiao = True Then  '设置换载量的限定范围
                                                    TextBox1.Text = XLBZ(mainprog.HZGK)
                                                    TextBox2.Text = XLBZ1(mainprog.HZGK)
                                                    Return JIEGSJYY
                                                End If

                                                If HZXL > XLBZ1(mainprog.HZGK) Then
                                                    Exit For
                                                End If

                                            Next

                                        End If

                                    Else
                                        ' In this branch the vehicles straddle ZX. NRQ0 and NRW0
                                        ' count the vehicles before and after ZX; one exactly on
                                        ' ZX counts in neither, so the two need not sum to QCHZS.
                                        NRQ0 = 0
                                        NRW0 = 0
                                        For NR = 1 To QCHZS(mainprog.HZGK)
                                            If QCHZXXD(NR, 1, mainprog.HZGK) - ZX < 0 Then
                                                NRQ0 = NRQ0 + 1

                                            End If
                                            If QCHZXXD(NR, 1, mainprog.HZGK) - ZX > 0 Then
                                                NRW0 = NRW0 + 1

                                            End If
                                        Next

                                        ' CXDY on or after ZX selects a search for a row whose
                                        ' ZWSX lies before ZX; otherwise the search looks after
                                        ' ZX. When CXZ fills its rows exactly, or the vehicle
                                        ' count on the searched side fills whole rows, the search
                                        ' starts at the first unused row. Otherwise targetRow is the
                                        ' partial last row itself, ceil(CXZ / QCLS).
                                        If (CXDY >= ZX) Then
                                            If CXZ Mod QCLS(mainprog.HZGK) = 0 Then
                                                For I1 = CXZ / QCLS(mainprog.HZGK) + 1 To 19
                                                    If ZWSX(I1) < ZX Then
                                                        Exit For
                                                    End If
                                                Next
                                            ElseIf NRQ0 Mod QCLS(mainprog.HZGK) = 0 Then
                                                For I1 = Int(CXZ / QCLS(mainprog.HZGK)) + 2 To 19
                                                    If ZWSX(I1) < ZX Then
                                                        Exit For
                                                    End If
                                                Next
                                            Else
                                                ' Here I1 is the last row in use, equal to the M
                                                ' computed below, which sends the additions into
                                                ' that row's free places.
                                                I1 = Int(CXZ / QCLS(mainprog.HZGK)) + 1
                                            End If
                                            targetRow = I1

                                        Else
                                            If CXZ Mod QCLS(mainprog.HZGK) = 0 Then
                                                For I1 = CXZ / QCLS(mainprog.HZGK) + 1 To 19
                                                    If ZWSX(I1) > ZX Then
                                                        Exit For
                                                    End If

                                                Next
                                            ElseIf NRW0 Mod QCLS(mainprog.HZGK) = 0 Then
                                                For I1 = Int(CXZ / QCLS(mainprog.HZGK)) + 2 To 19
                                                    If ZWSX(I1) > ZX Then
                                                        Exit For
                                                    End If

                                                Next
                                            Else
                                                I1 = Int(CXZ / QCLS(mainprog.HZGK)) + 1
                                            End If

                                            targetRow = I1
                                        End If

                                        ' M is the number of rows in use, ceil(CXZ / QCLS); CXZ 6
                                        ' with QCLS 4 gives 2.
                                        If CXZ Mod QCLS(mainprog.HZGK) = 0 Then
                                            M = CXZ / QCLS(mainprog.HZGK)
                                        Else
                                            M = Int(CXZ / QCLS(mainprog.HZGK)) + 1
                                        End If
                                        ' A search that found no row leaves I1 at 20, and the row
                                        ' after those in use is taken instead.
                                        If targetRow = 20 Then targetRow = M + 1

                                        ' ZHEN becomes the last row up to M whose ZWSX lies on the
                                        ' side of ZX opposite the targetRow search. It is assigned only
                                        ' when such a row exists.
                                        For I1 = 1 To M
                                            If CXDY >= ZX Then
                                                If ZWSX(I1) > ZX Then
                                                    ' When no row matches, ZHEN keeps the value it held
                                                    ' before, which is 0 if it was never assigned. A
                                                    ' ZHEN of 0 makes the shift below move every kept
                                                    ' vehicle.
                                                    ZHEN = I1
                                                End If
                                            Else
                                                If ZWSX(I1) < ZX Then
                                                    ZHEN = I1
                                                End If
                                            End If
                                        Next

                                        CXZ = CXZ - 1  'CXZ代表已经布好的车
                                        I = 1

                                        ' Vehicles whose shifted slot lies past row ZHEN, by true
                                        ' division, move up one slot and leave the last slot of
                                        ' row ZHEN empty; earlier vehicles keep their places.
                                        ' Example: QCLS 4, in-band 6, ZHEN 1: vehicles 1 to 3
                                        ' stay, vehicle 4 takes slot 5 in row 2 at XC(2, 1), and
                                        ' vehicle 5 takes slot 6 at XC(2, 2). With ZHEN 0, slot 1
                                        ' empties; with ZHEN equal to M, nothing moves and only
                                        ' the last vehicle is dropped.
                                        For CCX = 1 To CXZ
                                            QCHZXXI(CCX, 1, mainprog.HZGK) = CX
                                            QCHZXXI(CCX, 2, mainprog.HZGK) = 1
                                            If (CCX + I) / QCLS(mainprog.HZGK) > ZHEN Then
                                                If (CCX + I) Mod QCLS(mainprog.HZGK) = 0 Then
                                                    QCHZXXD(CCX, 1, mainprog.HZGK) = CInt(ZWSX((CCX + I) / QCLS(mainprog.HZGK)) - QCC)
                                                Else
                                                    QCHZXXD(CCX, 1, mainprog.HZGK) = CInt(ZWSX(Int((CCX + I) / QCLS(mainprog.HZGK)) + 1) - QCC)
                                                End If
                                                ' The partial-row test uses CXZ + I, the in-band
                                                ' count, so a shifted vehicle gets the layout its
                                                ' new slot had in the in-band trial.
                                                If CCX + I > CXZ + I - (CXZ + I) Mod QCLS(mainprog.HZGK) Then
                                                    QCHZXXD(CCX, 2, mainprog.HZGK) = XC((CXZ + I) Mod QCLS(mainprog.HZGK), (CCX + I) Mod QCLS(mainprog.HZGK))
                                                Else
                                                    If (CCX + I) Mod QCLS(mainprog.HZGK) = 0 Then
                                                        QCHZXXD(CCX, 2, mainprog.HZGK) = XC(QCLS(mainprog.HZGK), QCLS(mainprog.HZGK))
                                                    Else
                                                        QCHZXXD(CCX, 2, mainprog.HZGK) = XC(QCLS(mainprog.HZGK), (CCX + I) Mod QCLS(mainprog.HZGK))
                                                    End If
                                                End If
                                            End If
                                        Next

                                        ' When targetRow is the last used row, only its free lateral
                                        ' places are filled. A then runs up to QCLS - (in-band
                                        ' count) Mod QCLS; for QCLS 4 and in-band 6, only A = 2 is
                                        ' tried. A full last row gives the whole range 2 to QCLS.
                                        If targetRow = M Then
                                            For A = 2 To QCLS(mainprog.HZGK) - (CXZ + I) Mod QCLS(mainprog.HZGK) Step 2
                                                QCHZS(mainprog.HZGK) = CXZ + A

                                                For B = 1 To A '结合横向和纵向车辆数，计算所有车辆的横向车轮与隔板中心线的距离
                                                    QCHZXXI(CXZ + B, 1, mainprog.HZGK) = CX
                                                    QCHZXXI(CXZ + B, 2, mainprog.HZGK) = 1

                                                    If (CXZ + B + I) Mod QCLS(mainprog.HZGK) = 0 Then
                                                        QCHZXXD(CXZ + B, 2, mainprog.HZGK) = XC(QCLS(mainprog.HZGK), QCLS(mainprog.HZGK))
                                                    Else
                                                        QCHZXXD(CXZ + B, 2, mainprog.HZGK) = XC(QCLS(mainprog.HZGK), (CXZ + B + I) Mod QCLS(mainprog.HZGK))
                                                    End If
                                                    QCHZXXD(CXZ + B, 1, mainprog.HZGK) = CInt(ZWSX(targetRow) - QCC)
                                                Next

                                                Call HZJS()

                                                If tiao = True Then  '设置换载量的限定范围
                                                    TextBox1.Text = XLBZ(mainprog.HZGK)
                                                    TextBox2.Text = XLBZ1(mainprog.HZGK)
                                                    Return JIEGSJYY
                                                End If
                                                If HZXL > XLBZ1(mainprog.HZGK) Then
                                                    Exit For
                                                End If
                                            Next
                                        Else
                                            ' Here targetRow lies past the rows in use, so new
                                            ' vehicles fill its slots 1 to A from the full-row
                                            ' layout, all at ZWSX(targetRow) less QCC.
                                            For A = 2 To QCLS(mainprog.HZGK) Step 2
                                                QCHZS(mainprog.HZGK) = CXZ + A

                                                For B = 1 To A '结合横向和纵向车辆数，计算所有车辆的横向车轮与隔板中心线的距离
                                                    QCHZXXI(CXZ + B, 1, mainprog.HZGK) = CX
                                                    QCHZXXI(CXZ + B, 2, mainprog.HZGK) = 1

                                                    If B Mod QCLS(mainprog.HZGK) = 0 Then
                                                        QCHZXXD(CXZ + B, 2, mainprog.HZGK) = XC(QCLS(mainprog.HZGK), QCLS(mainprog.HZGK))
                                                    Else
                                                        QCHZXXD(CXZ + B, 2, mainprog.HZGK) = XC(QCLS(mainprog.HZGK), B Mod QCLS(mainprog.HZGK))
                                                    End If

                                                    QCHZXXD(CXZ + B, 1, mainprog.HZGK) = CInt(ZWSX(targetRow) - QCC)

                                                Next

                                                Call HZJS()

                                                If tiao = True Then  '设置换载量的限定范围
                                                    TextBox1.Text = XLBZ(mainprog.HZGK)
                                                    TextBox2.Text = XLBZ1(mainprog.HZGK)
                                                    Return JIEGSJYY
                                                End If

                                                If HZXL > XLBZ1(mainprog.HZGK) Then
                                                    Exit For
                                                End If
                                            Next
                                        End If


                                        If tiao = False Then

                                            CXZ = CXZ - 1
                                            I = 2

                                            For CCX = 1 To CXZ
                                                QCHZXXI(CCX, 1, mainprog.HZGK) = CX
                                                QCHZXXI(CCX, 2, mainprog.HZGK) = 1
                                                If (CCX + I) / QCLS(mainprog.HZGK) > ZHEN Then
                                                    If (CCX + I) Mod QCLS(mainprog.HZGK) = 0 Then
                                                        QCHZXXD(CCX, 1, mainprog.HZGK) = CInt(ZWSX((CCX + I) / QCLS(mainprog.HZGK)) - QCC)
                                                    Else
                                                        QCHZXXD(CCX, 1, mainprog.HZGK) = CInt(ZWSX(Int((CCX + I) / QCLS(mainprog.HZGK)) + 1) - QCC)
                                                    End If
                                                    If CCX + I > CXZ + I - (CXZ + I) Mod QCLS(mainprog.HZGK) Then
                                                        QCHZXXD(CCX, 2, mainprog.HZGK) = XC((CXZ + I) Mod QCLS(mainprog.HZGK), (CCX + I) Mod QCLS(mainprog.HZGK))
                                                    Else
                                                        If (CCX + I) Mod QCLS(mainprog.HZGK) = 0 Then
                                                            QCHZXXD(CCX, 2, mainprog.HZGK) = XC(QCLS(mainprog.HZGK), QCLS(mainprog.HZGK))
                                                        Else
                                                            QCHZXXD(CCX, 2, mainprog.HZGK) = XC(QCLS(mainprog.HZGK), (CCX + I) Mod QCLS(mainprog.HZGK))
                                                        End If
                                                    End If
                                                End If
                                            Next

                                            If targetRow = M Then
                                                For A = 2 To QCLS(mainprog.HZGK) - (CXZ + I) Mod QCLS(mainprog.HZGK) Step 2
                                                    QCHZS(mainprog.HZGK) = CXZ + A

                                                    For B = 1 To A '结合横向和纵向车辆数，计算所有车辆的横向车轮与隔板中心线的距离
                                                        QCHZXXI(CXZ + B, 1, mainprog.HZGK) = CX
                                                        QCHZXXI(CXZ + B, 2, mainprog.HZGK) = 1

                                                        If (CXZ + B + I) Mod QCLS(mainprog.HZGK) = 0 Then
                                                            QCHZXXD(CXZ + B, 2, mainprog.HZGK) = XC(QCLS(mainprog.HZGK), QCLS(mainprog.HZGK))
                                                        Else
                                                            QCHZXXD(CXZ + B, 2, mainprog.HZGK) = XC(QCLS(mainprog.HZGK), (CXZ + B + I) Mod QCLS(mainprog.HZGK))
                                                        End If
                                                        QCHZXXD(CXZ + B, 1, mainprog.HZGK) = CInt(ZWSX(targetRow) - QCC)
                                                    Next

                                                    Call HZJS()

                                                    If tiao = True Then  '设置换载量的限定范围
                                                        TextBox1.Text = XLBZ(mainprog.HZGK)
                                                        TextBox2.Text = XLBZ1(mainprog.HZGK)
                                                        Return JIEGSJYY
                                                    End If

                                                    If HZXL > XLBZ1(mainprog.HZGK) Then
                                                        Exit For
                                                    End If

                                                Next
                                            Else
                                                For A = 2 To QCLS(mainprog.HZGK) Step 2
                                                    QCHZS(mainprog.HZGK) = CXZ + A

                                                    For B = 1 To A '结合横向和纵向车辆数，计算所有车辆的横向车轮与隔板中心线的距离
                                                        QCHZXXI(CXZ + B, 1, mainprog.HZGK) = CX
                                                        QCHZXXI(CXZ + B, 2, mainprog.HZGK) = 1

                                                        If B Mod QCLS(mainprog.HZGK) = 0 Then
                                                            QCHZXXD(CXZ + B, 2, mainprog.HZGK) = XC(QCLS(mainprog.HZGK), QCLS(mainprog.HZGK))
                                                        Else
                                                            QCHZXXD(CXZ + B, 2, mainprog.HZGK) = XC(QCLS(mainprog.HZGK), B Mod QCLS(mainprog.HZGK))
                                                        End If

                                                        QCHZXXD(CXZ + B, 1, mainprog.HZGK) = CInt(ZWSX(targetRow) - QCC)

                                                    Next

                                                    Call HZJS()

                                                    If tiao = True Then  '设置换载量的限定范围
                                                        TextBox1.Text = XLBZ(mainprog.HZGK)
                                                        TextBox2.Text = XLBZ1(mainprog.HZGK)
                                                        Return JIEGSJYY
                                                    End If

                                                    If HZXL > XLBZ1(mainprog.HZGK) Then
                                                        Exit For
                                                    End If
                                                Next
                                            End If

                                        End If
                                    End If

                                    ' With tiao unset, the CXZ loop ends here once the in-band
                                    ' rework is done, whatever its trials gave, so larger counts
                                    ' for this type are not tried.
                                    If tiao = False Then Exit For
                                Else
                                    ' HZXL above XLBZ1 before any count fell inside the limits
                                    ' ends this type's backward pass. This happens when two added
                                    ' vehicles raise HZXL by more than the width between XLBZ and
                                    ' XLBZ1.
                                    Exit For
                                End If

                            End If

                        Next
                    End If


                    '第二步求出合适的布载
                    If ComboBox1.Text = "向前" Then
                        ' The forward pass repeats the backward one step for step, with two
                        ' differences. QCHZXXI(..., 2) gets -1 instead of 1, and QCC is added to
                        ' each row's ZWSX rather than subtracted, so each position in a given row
                        ' sits 2 × QCC further along than in the backward pass. A change to one
                        ' pass needs the same change in the other.
                        For CXZ = 2 To QCLS(mainprog.HZGK) * 8 Step 2

                            '先将位于标志中心线前的纵向车辆布置完
                            '一次布置一行
                            QCHZS(mainprog.HZGK) = CXZ

                            For CCX = 1 To CXZ '根据试验的横向数目组成y(i,j),即试验类型。给出第一根梁到其各个车轮的最小坐标值

                                QCHZXXI(CCX, 1, mainprog.HZGK) = CX
                                ' -1 marks the forward direction for every vehicle of this pass,
                                ' including those added in the rework.
                                QCHZXXI(CCX, 2, mainprog.HZGK) = -1

                                If CCX > CXZ - CXZ Mod QCLS(mainprog.HZGK) Then
                                    QCHZXXD(CCX, 2, mainprog.HZGK) = XC(CXZ Mod QCLS(mainprog.HZGK), CCX Mod QCLS(mainprog.HZGK))
                                Else
                                    If CCX Mod QCLS(mainprog.HZGK) = 0 Then
                                        QCHZXXD(CCX, 2, mainprog.HZGK) = XC(QCLS(mainprog.HZGK), QCLS(mainprog.HZGK))

                                    Else
                                        QCHZXXD(CCX, 2, mainprog.HZGK) = XC(QCLS(mainprog.HZGK), CCX Mod QCLS(mainprog.HZGK))

                                    End If

                                End If

                                If CCX Mod QCLS(mainprog.HZGK) = 0 Then
                                    ' The rows are the same as in the backward pass, but QCC is
                                    ' added: ZWSX 20 and QCC 7 give 27 here against 13 there.
                                    QCHZXXD(CCX, 1, mainprog.HZGK) = CInt(ZWSX((CCX / QCLS(mainprog.HZGK))) + QCC)

                                Else
                                    QCHZXXD(CCX, 1, mainprog.HZGK) = CInt(ZWSX(Int(CCX / QCLS(mainprog.HZGK)) + 1) + QCC)

                                End If

                            Next

                            Call HZJS()
                            If tiao = True Then  '设置换载量的限定范围
                                TextBox1.Text = XLBZ(mainprog.HZGK)
                                TextBox2.Text = XLBZ1(mainprog.HZGK)
                                Return JIEGSJYY
                            End If

                            ' The same three outcomes apply: below XLBZ adds two vehicles, above
                            ' XLBZ1 ends this pass for the type, and inside the limits leads to
                            ' the rework.
                            If HZXL >= XLBZ(mainprog.HZGK) Then
                                If HZXL <= XLBZ1(mainprog.HZGK) Then

                                    For CCX = 1 To QCHZS(mainprog.HZGK)
                                        QCHZXXD(CCX, 1, mainprog.HZGK) = QCHZXXD(CCX, 1, mainprog.HZGK)
                                    Next

                                    BB1 = False
                                    For II = 1 To QCHZS(mainprog.HZGK)
                                        ' Positions here include + QCC, so a group that sat on one
                                        ' side of ZX in the backward pass may straddle it here,
                                        ' and then the other branch is taken.
                                        If (QCHZXXD(II, 1, mainprog.HZGK) - ZX) * (QCHZXXD(1, 1, mainprog.HZGK) - ZX) < 0 Then '作用点跨在梁上时
                                            BB1 = True
                                            Exit For

                                        End If

                                    Next

                                    If BB1 = False Then '作用点在梁外侧时

                                        ZZX1 = 10000
                                        ZYX1 = -10000

                                        For I1 = 1 To QCHZS(mainprog.HZGK)
                                            If QCHZXXD(I1, 1, mainprog.HZGK) < ZZX1 Then ZZX1 = QCHZXXD(I1, 1, mainprog.HZGK)

                                            If QCHZXXD(I1, 1, mainprog.HZGK) > ZYX1 Then ZYX1 = QCHZXXD(I1, 1, mainprog.HZGK)

                                        Next

                                        ZZX2 = ZZX1
                                        ZYX2 = ZYX1
                                        SSYSX = 10000
                                        SSYXX = 10000

                                        ' The SXZ interval search is the same but runs on the
                                        ' shifted positions, so ZZX2 and ZYX2 may differ from the
                                        ' backward pass.
                                        For I1 = 1 To JLB
                                            If SXZ(JE0 + I1, 1) <= ZZX1 AndAlso ZZX1 - SXZ(JE0 + I1, 1) < SSYSX Then
                                                ZZX2 = SXZ(JE0 + I1, 1)
                                                SSYSX = ZZX1 - SXZ(JE0 + I1, 1)

                                            End If

                                            If SXZ(JE0 + I1, 1) >= ZYX1 AndAlso SXZ(JE0 + I1, 1) - ZYX1 < SSYXX Then
                                                ZYX2 = SXZ(JE0 + I1, 1)
                                                SSYXX = SXZ(JE0 + I1, 1) - ZYX1

                                            End If

                                        Next

                                        If CXZ Mod QCLS(mainprog.HZGK) = 0 Then
                                            For I1 = CXZ / QCLS(mainprog.HZGK) + 1 To 19

                                                If ZWSX(I1) < ZZX2 Then
                                                    Exit For

                                                ElseIf ZWSX(I1) > ZYX2 Then
                                                    Exit For
                                                End If

                                            Next

                                        Else
                                            For I1 = Int(CXZ / QCLS(mainprog.HZGK)) + 2 To 19

                                                If ZWSX(I1) < ZZX2 Then
                                                    Exit For

                                                ElseIf ZWSX(I1) > ZYX2 Then
                                                    Exit For
                                                End If

                                            Next

                                        End If


                                        ' As before, targetRow lies past the rows in use, and 20
                                        ' is replaced by the first free row.
                                        targetRow = I1

                                        If targetRow = 20 Then
                                            If CXZ Mod QCLS(mainprog.HZGK) = 0 Then
                                                targetRow = Int(CXZ / QCLS(mainprog.HZGK)) + 1
                                            Else
                                                targetRow = Int(CXZ / QCLS(mainprog.HZGK)) + 2
                                            End If
                                        End If

                                        ' As in the backward pass, one in-band vehicle is dropped
                                        ' before the additions, and the lowered CXZ is left behind
                                        ' by the Exit For that follows this branch.
                                        CXZ = CXZ - 1

                                        For A = 2 To QCLS(mainprog.HZGK) Step 2
                                            QCHZS(mainprog.HZGK) = CXZ + A

                                            For B = 1 To A '结合横向和纵向车辆数，计算所有车辆的横向车轮与隔板中心线的距离


                                                QCHZXXI(CXZ + B, 1, mainprog.HZGK) = CX
                                                QCHZXXI(CXZ + B, 2, mainprog.HZGK) = -1

                                                If B Mod QCLS(mainprog.HZGK) = 0 Then
                                                    QCHZXXD(CXZ + B, 2, mainprog.HZGK) = XC(QCLS(mainprog.HZGK), QCLS(mainprog.HZGK))
                                                Else
                                                    QCHZXXD(CXZ + B, 2, mainprog.HZGK) = XC(QCLS(mainprog.HZGK), B Mod QCLS(mainprog.HZGK))
                                                End If
                                                ' Added vehicles sit at ZWSX(targetRow) plus QCC,
                                                ' with flag -1.
                                                QCHZXXD(CXZ + B, 1, mainprog.HZGK) = CInt(ZWSX(targetRow) + QCC)

                                            Next

                                            Call HZJS()

                                            If tiao = True Then  '设置换载量的限定范围
                                                TextBox1.Text = XLBZ(mainprog.HZGK)
                                                TextBox2.Text = XLBZ1(mainprog.HZGK)
                                                Return JIEGSJYY
                                            End If

                                            If HZXL > XLBZ1(mainprog.HZGK) Then
                                                Exit For
                                            End If
                                        Next


                                        ' This second round drops two in-band vehicles in all, the
                                        ' same as in the backward pass.
                                        If tiao = False Then
                                            CXZ = CXZ - 1

                                            For A = 2 To QCLS(mainprog.HZGK) Step 2
                                                QCHZS(mainprog.HZGK) = CXZ + A

                                                For B = 1 To A '结合横向和纵向车辆数，计算所有车辆的横向车轮与隔板中心线的距离

                                                    QCHZXXI(CXZ + B, 1, mainprog.HZGK) = CX
                                                    QCHZXXI(CXZ + B, 2, mainprog.HZGK) = -1

                                                    If B Mod QCLS(mainprog.HZGK) = 0 Then
                                                        QCHZXXD(CXZ + B, 2, mainprog.HZGK) = XC(QCLS(mainprog.HZGK), QCLS(mainprog.HZGK))
                                                    Else
                                                        QCHZXXD(CXZ + B, 2, mainprog.HZGK) = XC(QCLS(mainprog.HZGK), B Mod QCLS(mainprog.HZGK))
                                                    End If
                                                    QCHZXXD(CXZ + B, 1, mainprog.HZGK) = CInt(ZWSX(targetRow) + QCC)

                                                Next

                                                Call HZJS()

                                                If tiao = True Then  '设置换载量的限定范围
                                                    TextBox1.Text = XLBZ(mainprog.HZGK)
                                                    TextBox2.Text = XLBZ1(mainprog.HZGK)
                                                    Return JIEGSJYY
                                                End If

                                                If HZXL > XLBZ1(mainprog.HZGK) Then
                                                    Exit For
                                                End If

                                            Next
                                        End If
                                    Else
                                        ' For a straddling group, the counts before and after ZX,
                                        ' together with CXDY, decide on which side of ZX the row
                                        ' search looks.
                                        NRQ0 = 0
                                        NRW0 = 0
                                        For NR = 1 To QCHZS(mainprog.HZGK)
                                            If QCHZXXD(NR, 1, mainprog.HZGK) - ZX < 0 Then
                                                NRQ0 = NRQ0 + 1

                                            End If
                                            If QCHZXXD(NR, 1, mainprog.HZGK) - ZX > 0 Then
                                                NRW0 = NRW0 + 1

                                            End If
                                        Next

                                        ' CXDY on or after ZX again searches for a row before ZX.
                                        ' The start rows and the fallback to row M match the
                                        ' backward pass.
                                        If (CXDY >= ZX) Then
                                            If CXZ Mod QCLS(mainprog.HZGK) = 0 Then
                                                For I1 = CXZ / QCLS(mainprog.HZGK) + 1 To 19
                                                    If ZWSX(I1) < ZX Then
                                                        Exit For
                                                    End If
                                                Next
                                            ElseIf NRQ0 Mod QCLS(mainprog.HZGK) = 0 Then
                                                For I1 = Int(CXZ / QCLS(mainprog.HZGK)) + 2 To 19
                                                    If ZWSX(I1) < ZX Then
                                                        Exit For
                                                    End If
                                                Next
                                            Else
                                                I1 = Int(CXZ / QCLS(mainprog.HZGK)) + 1
                                            End If
                                            targetRow = I1

                                        Else
                                            If CXZ Mod QCLS(mainprog.HZGK) = 0 Then
                                                For I1 = CXZ / QCLS(mainprog.HZGK) + 1 To 19
                                                    If ZWSX(I1) > ZX Then
                                                        Exit For
                                                    End If

                                                Next
                                            ElseIf NRW0 Mod QCLS(mainprog.HZGK) = 0 Then
                                                For I1 = Int(CXZ / QCLS(mainprog.HZGK)) + 2 To 19
                                                    If ZWSX(I1) > ZX Then
                                                        Exit For
                                                    End If

                                                Next
                                            Else
                                                I1 = Int(CXZ / QCLS(mainprog.HZGK)) + 1
                                            End If

                                            targetRow = I1
                                        End If
                                        If CXZ Mod QCLS(mainprog.HZGK) = 0 Then
                                            M = CXZ / QCLS(mainprog.HZGK)
                                        Else
                                            M = Int(CXZ / QCLS(mainprog.HZGK)) + 1
                                        End If
                                        ' M is ceil(CXZ / QCLS) as before, and a search that found
                                        ' no row gives M + 1.
                                        If targetRow = 20 Then targetRow = M + 1
                                        ' ZHEN is read from ZWSX itself, not from the shifted
                                        ' positions, so for the same CXZ and CXDY it is the same
                                        ' row as in the backward pass.
                                        For I1 = 1 To M
                                            If CXDY >= ZX Then
                                                If ZWSX(I1) > ZX Then
                                                    ZHEN = I1
                                                End If
                                            Else
                                                If ZWSX(I1) < ZX Then
                                                    ZHEN = I1
                                                End If
                                            End If
                                        Next
                                        ' One vehicle is dropped and later ones shift by I = 1,
                                        ' now with + QCC in each recomputed position.
                                        CXZ = CXZ - 1  'CXZ代表已经布好的车
                                        I = 1
                                        For CCX = 1 To CXZ
                                            QCHZXXI(CCX, 1, mainprog.HZGK) = CX
                                            QCHZXXI(CCX, 2, mainprog.HZGK) = -1
                                            If (CCX + I) / QCLS(mainprog.HZGK) > ZHEN Then
                                                If (CCX + I) Mod QCLS(mainprog.HZGK) = 0 Then
                                                    QCHZXXD(CCX, 1, mainprog.HZGK) = CInt(ZWSX((CCX + I) / QCLS(mainprog.HZGK)) + QCC)
                                                Else
                                                    QCHZXXD(CCX, 1, mainprog.HZGK) = CInt(ZWSX(Int((CCX + I) / QCLS(mainprog.HZGK)) + 1) + QCC)
                                                End If
                                                If CCX + I > CXZ + I - (CXZ + I) Mod QCLS(mainprog.HZGK) Then
                                                    QCHZXXD(CCX, 2, mainprog.HZGK) = XC((CXZ + I) Mod QCLS(mainprog.HZGK), (CCX + I) Mod QCLS(mainprog.HZGK))
                                                Else
                                                    If (CCX + I) Mod QCLS(mainprog.HZGK) = 0 Then
                                                        QCHZXXD(CCX, 2, mainprog.HZGK) = XC(QCLS(mainprog.HZGK), QCLS(mainprog.HZGK))
                                                    Else
                                                        QCHZXXD(CCX, 2, mainprog.HZGK) = XC(QCLS(mainprog.HZGK), (CCX + I) Mod QCLS(mainprog.HZGK))
                                                    End If
                                                End If
                                            End If
                                        Next
                                        ' The additions fill either the free places of the last
                                        ' row or a row past those in use, as in the backward pass.
                                        If targetRow = M Then
                                            For A = 2 To QCLS(mainprog.HZGK) - (CXZ + I) Mod QCLS(mainprog.HZGK) Step 2
                                                QCHZS(mainprog.HZGK) = CXZ + A

                                                For B = 1 To A '结合横向和纵向车辆数，计算所有车辆的横向车轮与隔板中心线的距离
                                                    QCHZXXI(CXZ + B, 1, mainprog.HZGK) = CX
                                                    QCHZXXI(CXZ + B, 2, mainprog.HZGK) = -1

                                                    If (CXZ + B + I) Mod QCLS(mainprog.HZGK) = 0 Then
                                                        QCHZXXD(CXZ + B, 2, mainprog.HZGK) = XC(QCLS(mainprog.HZGK), QCLS(mainprog.HZGK))
                                                    Else
                                                        QCHZXXD(CXZ + B, 2, mainprog.HZGK) = XC(QCLS(mainprog.HZGK), (CXZ + B + I) Mod QCLS(mainprog.HZGK))
                                                    End If
                                                    QCHZXXD(CXZ + B, 1, mainprog.HZGK) = CInt(ZWSX(targetRow) + QCC)
                                                Next

                                                Call HZJS()

                                                If tiao = True Then  '设置换载量的限定范围
                                                    TextBox1.Text = XLBZ(mainprog.HZGK)
                                                    TextBox2.Text = XLBZ1(mainprog.HZGK)
                                                    Return JIEGSJYY
                                                End If

                                                If HZXL > XLBZ1(mainprog.HZGK) Then
                                                    Exit For
                                                End If
                                            Next
                                        Else
                                            For A = 2 To QCLS(mainprog.HZGK) Step 2
                                                QCHZS(mainprog.HZGK) = CXZ + A

                                                For B = 1 To A '结合横向和纵向车辆数，计算所有车辆的横向车轮与隔板中心线的距离
                                                    QCHZXXI(CXZ + B, 1, mainprog.HZGK) = CX
                                                    QCHZXXI(CXZ + B, 2, mainprog.HZGK) = -1

                                                    If B Mod QCLS(mainprog.HZGK) = 0 Then
                                                        QCHZXXD(CXZ + B, 2, mainprog.HZGK) = XC(QCLS(mainprog.HZGK), QCLS(mainprog.HZGK))
                                                    Else
                                                        QCHZXXD(CXZ + B, 2, mainprog.HZGK) = XC(QCLS(mainprog.HZGK), B Mod QCLS(mainprog.HZGK))
                                                    End If

                                                    QCHZXXD(CXZ + B, 1, mainprog.HZGK) = CInt(ZWSX(targetRow) + QCC)

                                                Next

                                                Call HZJS()

                                                If tiao = True Then  '设置换载量的限定范围
                                                    TextBox1.Text = XLBZ(mainprog.HZGK)
                                                    TextBox2.Text = XLBZ1(mainprog.HZGK)
                                                    Return JIEGSJYY
                                                End If

                                                If HZXL > XLBZ1(mainprog.HZGK) Then
                                                    Exit For
                                                End If
                                            Next
                                        End If


                                        ' The second round, with I = 2, empties two slots of row
                                        ' ZHEN, as in the backward pass.
                                        If tiao = False Then

                                            CXZ = CXZ - 1
                                            I = 2

                                            For CCX = 1 To CXZ
                                                QCHZXXI(CCX, 1, mainprog.HZGK) = CX
                                                QCHZXXI(CCX, 2, mainprog.HZGK) = -1
                                                If (CCX + I) / QCLS(mainprog.HZGK) > ZHEN Then
                                                    If (CCX + I) Mod QCLS(mainprog.HZGK) = 0 Then
                                                        QCHZXXD(CCX, 1, mainprog.HZGK) = CInt(ZWSX((CCX + I) / QCLS(mainprog.HZGK)) + QCC)
                                                    Else
                                                        QCHZXXD(CCX, 1, mainprog.HZGK) = CInt(ZWSX(Int((CCX + I) / QCLS(mainprog.HZGK)) + 1) + QCC)
                                                    End If
                                                    If CCX + I > CXZ + I - (CXZ + I) Mod QCLS(mainprog.HZGK) Then
                                                        QCHZXXD(CCX, 2, mainprog.HZGK) = XC((CXZ + I) Mod QCLS(mainprog.HZGK), (CCX + I) Mod QCLS(mainprog.HZGK))
                                                    Else
                                                        If (CCX + I) Mod QCLS(mainprog.HZGK) = 0 Then
                                                            QCHZXXD(CCX, 2, mainprog.HZGK) = XC(QCLS(mainprog.HZGK), QCLS(mainprog.HZGK))
                                                        Else
                                                            QCHZXXD(CCX, 2, mainprog.HZGK) = XC(QCLS(mainprog.HZGK), (CCX + I) Mod QCLS(mainprog.HZGK))
                                                        End If
                                                    End If
                                                End If
                                            Next

                                            If targetRow = M Then
                                                For A = 2 To QCLS(mainprog.HZGK) - (CXZ + I) Mod QCLS(mainprog.HZGK) Step 2
                                                    QCHZS(mainprog.HZGK) = CXZ + A

                                                    For B = 1 To A '结合横向和纵向车辆数，计算所有车辆的横向车轮与隔板中心线的距离
                                                        QCHZXXI(CXZ + B, 1, mainprog.HZGK) = CX
                                                        QCHZXXI(CXZ + B, 2, mainprog.HZGK) = -1

                                                        If (CXZ + B + I) Mod QCLS(mainprog.HZGK) = 0 Then
                                                            QCHZXXD(CXZ + B, 2, mainprog.HZGK) = XC(QCLS(mainprog.HZGK), QCLS(mainprog.HZGK))
                                                        Else
                                                            QCHZXXD(CXZ + B, 2, mainprog.HZGK) = XC(QCLS(mainprog.HZGK), (CXZ + B + I) Mod QCLS(mainprog.HZGK))
                                                        End If
                                                        QCHZXXD(CXZ + B, 1, mainprog.HZGK) = CInt(ZWSX(targetRow) + QCC)
                                                    Next

                                                    Call HZJS()

                                                    If tiao = True Then  '设置换载量的限定范围
                                                        TextBox1.Text = XLBZ(mainprog.HZGK)
                                                        TextBox2.Text = XLBZ1(mainprog.HZGK)
                                                        Return JIEGSJYY
                                                    End If

                                                    If HZXL > XLBZ1(mainprog.HZGK) Then
                                                        Exit For
                                                    End If

                                                Next
                                            Else
                                                For A = 2 To QCLS(mainprog.HZGK) Step 2
                                                    QCHZS(mainprog.HZGK) = CXZ + A

                                                    For B = 1 To A '结合横向和纵向车辆数，计算所有车辆的横向车轮与隔板中心线的距离
                                                        QCHZXXI(CXZ + B, 1, mainprog.HZGK) = CX
                                                        QCHZXXI(CXZ + B, 2, mainprog.HZGK) = -1

                                                        If B Mod QCLS(mainprog.HZGK) = 0 Then
                                                            QCHZXXD(CXZ + B, 2, mainprog.HZGK) = XC(QCLS(mainprog.HZGK), QCLS(mainprog.HZGK))
                                                        Else
                                                            QCHZXXD(CXZ + B, 2, mainprog.HZGK) = XC(QCLS(mainprog.HZGK), B Mod QCLS(mainprog.HZGK))
                                                        End If

                                                        QCHZXXD(CXZ + B, 1, mainprog.HZGK) = CInt(ZWSX(targetRow) + QCC)

                                                    Next

                                                    Call HZJS()

                                                    If tiao = True Then  '设置换载量的限定范围
                                                        TextBox1.Text = XLBZ(mainprog.HZGK)
                                                        TextBox2.Text = XLBZ1(mainprog.HZGK)
                                                        Return JIEGSJYY
                                                    End If

                                                    If HZXL > XLBZ1(mainprog.HZGK) Then
                                                        Exit For
                                                    End If
                                                Next
                                            End If

                                        End If
                                    End If

                                    ' Any count that fell inside the limits ends the CXZ loop here
                                    ' once its rework is done, since a set tiao would already have
                                    ' returned.
                                    If tiao = False Then Exit For
                                Else
                                    ' HZXL above XLBZ1 with no count yet inside the limits ends
                                    ' the forward pass for this type, and CX moves on.
                                    Exit For
                                End If

                            End If

                        Next

                    End If


                    ' This runs after the last vehicle type's pass while tiao is still 0. A lower
                    ' bound above 0.85 is replaced by 0.85, and the old lower bound becomes the
                    ' upper one. Otherwise the band slides down by 0.05, again with the old lower
                    ' bound as the new upper. The 0.86 limit makes a lower bound just set to 0.85
                    ' step down rather than be reset to 0.85 again; 0.855 steps to 0.805. Example
                    ' from [0.95, 1.05]: [0.85, 0.95], [0.80, 0.85] and so on, until the lower
                    ' bound would fall below 0.5.
                    If tiao = 0 AndAlso CX = QCLXZS Then
                        If XLBZ(mainprog.HZGK) < 0.86 AndAlso tiao = 0 Then
                            XLBZ1(mainprog.HZGK) = XLBZ(mainprog.HZGK)
                            XLBZ(mainprog.HZGK) = XLBZ(mainprog.HZGK) - 0.05
                            ' 0.5 is the floor. A lower limit that would drop below it ends the
                            ' search with the failure message instead of another restart; 0.52
                            ' steps to 0.47 and fails.
                            If XLBZ(mainprog.HZGK) >= 0.5 Then
                                GoTo LA20
                            Else
                                ' On failure no arrangement is kept: QCHZS is set to 0, and HHZXL
                                ' is cleared for indices 1 to SJHZLXS along with SYHZ. The lowered
                                ' limits go back to the text boxes, and JIEGSJYY, still False, is
                                ' returned.
                                Call mainprog.PROSTOP()
                                MsgBox("第" & mainprog.HZGK & "工况未找到合适布载方式！请降低荷载效率标准(0.5)或者增加横向最大车列数后再进行布载！", MsgBoxStyle.Exclamation, "桥梁荷载试验分析系统——BLT")
                                QCHZS(mainprog.HZGK) = 0
                                For CCX = 1 To SJHZLXS
                                    SYHZ(mainprog.HZGK) = 0
                                    HHZXL(mainprog.HZGK, CCX) = 0
                                Next
                                TextBox1.Text = XLBZ(mainprog.HZGK)
                                TextBox2.Text = XLBZ1(mainprog.HZGK)
                                Return JIEGSJYY
                            End If

                        ElseIf tiao = 0 And XLBZ(mainprog.HZGK) > 0.85 Then
                            ' This is reached only with tiao 0 and XLBZ at 0.86 or more. The
                            ' limits become 0.85 and the old lower limit, and the search restarts.
                            XLBZ1(mainprog.HZGK) = XLBZ(mainprog.HZGK)
                            XLBZ(mainprog.HZGK) = 0.85
                            GoTo LA20
                        End If
                    End If

                Next

                ' With tiao 0 after the last type, the limit check either restarts or returns, so
                ' the While ends here only when that check does not run, for example when QCLXZS
                ' is below 1.
                Exit While
            End While
            '以上加入车辆布载部分
        Catch ex As Exception
            ' Any exception in the search, such as text box input CSng can't convert, stops the
            ' run with a message and returns 0, not False. The placement arrays keep whatever the
            ' failed trial wrote.
            Call mainprog.PROSTOP()
            MsgBox("自动布置车辆荷载误！", MsgBoxStyle.Exclamation, "桥梁荷载试验分析系统——BLT")
            JIEGSJYY = 0
            Return JIEGSJYY
        End Try

        ' True signals that the While loop ended without a return inside it.
        JIEGSJYY = True
        Return JIEGSJYY
    End Function

End Class
