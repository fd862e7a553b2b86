' Builds the beam-element part of a spatial grillage finite-element model from the deck and
' non-deck element tables in mainprog, and fills XYZ_Ele with section records, element
' connectivity and element groups. It first maps each element to a spatial section and creates one
' BeamCJ record per distinct section/material pair, then appends records for tie-beam sections.
' Nodes and elements are then generated in order: deck elements along each longitudinal line, tie
' beams across those lines, non-deck element rows and their tie beams. After TrussEleSet runs, it
' checks axial stiffness ranges, adds rigid arms for truss end points and recorded joints, and
' compacts the arrays while dropping duplicate, zero-length or self-connected elements. Node
' coordinates go into mainprog.Xyz and node flags into mainprog.JLBRB during generation; both are
' erased before compaction, which reads XYZ_Ele.X/Y/Z instead.
Option Strict Off
Option Explicit On

Partial Module OUTJFDJ
    ''' <summary>
    ''' XYZ_Ele is filled in place, so after a False result it may hold a partly built model.
    ''' </summary>
    Public Function BeamEleSet(ByRef XYZ_Ele As mainprog.XYZ_Element) As Boolean
        ' GroupOf(0) is read later as the number of non-deck groups, and GroupOf(1..FJED) as the
        ' group number of each non-deck element.
        Dim GroupOf(mainprog.FJED) As Integer, QX2 As Double, QY2 As Double, PRMNN As Integer, HJX As Integer, ZE As Integer, TIAO As Integer
        Dim DXG As Integer, LIE As Integer, JD0 As Integer, JD1 As Integer, JS0 As Integer, TIAOJ As Integer, DYZS As Integer, JDS As Integer
        Dim JST2(,) As Integer, LieH() As Integer
        Dim QT As Double, Qx1 As Double, Qy1 As Double, ZZ1 As Double
        ReDim JST2((8 * mainprog.FJED), 1)
        ' Starts as False, so every early Exit Function and the error handler report failure.
        BeamEleSet = False
        On Error GoTo ErrFromBeamEleSet
        ' XYZ_Ele.Beam and XYZ_Ele.Truss are read right after this call to size the node arrays,
        ' and GroupOf is read later, so this call must come first.
        BeamEleRedim(XYZ_Ele, GroupOf)
        ' Allows three node slots per element, enough for two end nodes plus an orientation node;
        ' for example Beam = 10 and Truss = 4 give 3 * 15 = 45 slots.
        JD1 = 3 * (XYZ_Ele.Beam + XYZ_Ele.Truss + 1)
        ReDim mainprog.Xyz((JD1), 2), mainprog.JLBRB(JD1)
        ' If this setup step fails, the function stops and returns False.
        If IniPingQuXiax() = False Then
            Exit Function
        End If
        ' Elements are numbered 1..JED for deck elements and JED+1..JED+FJED for non-deck
        ' elements, which is why later loops index SXZ and JEOR with JED + n.
        DYZS = mainprog.JED + mainprog.FJED
        ' LineNumber first serves as a scratch buffer for parsed element lists, then is reused to
        ' hold each element's BeamCJ record index.
        Dim LineNumber(DYZS) As Integer
        ReDim LieH(DYZS)
        Dim JSN As Integer, TIAOT As Integer, PRMXN As Integer
        Dim x As Double, y As Double, z As Double
        Dim JSP2(,) As Integer
        ' Each spatial section's list string is parsed into LineNumber (ZE entries), and the
        ' section number is stored in LieH for every listed element within 1..DYZS; an element
        ' listed by two sections keeps the later one.
        For LIE = 1 To mainprog.KJLGJM
            Call READWRITE.str_IntAr(mainprog.KJLGXXSTR(LIE), LineNumber, ZE)
            For DXG = 1 To ZE
                If LineNumber(DXG) > 0 And LineNumber(DXG) <= DYZS Then
                    LieH(LineNumber(DXG)) = LIE
                End If
            Next DXG
        Next LIE
        ' Every element must end up with a section from 1 to KJLGJM; one left at 0 gets a message
        ' and the function returns False.
        For LIE = 1 To DYZS
            If LieH(LIE) < 1 Or LieH(LIE) > mainprog.KJLGJM Then
                MsgBox(CStr(LIE) & " 号单元空间截面号 " & CStr(LieH(LIE)) & "不在有效范围（1-" & CStr(mainprog.KJLGJM) & ")内！请检查空间截面数据!",, "控制参数转换有限元模型模块")
                Exit Function
            End If
        Next LIE
        ' Beam and BeamGN start at -1 so the first increment gives index 0, while BeamCJN starts
        ' at 0 because record 0 is kept for the default rigid-arm section.
        mainprog.NodeNumber = 0
        XYZ_Ele.Beam = -1
        XYZ_Ele.BeamGN = -1
        XYZ_Ele.BeamCJN = 0
        XYZ_Ele.BeamCJ(0).E = 0
        ' Record 0's modulus is the largest SEG(n, 2) over all JM0 materials, scaled by 1000; for
        ' example a maximum of 34.5 gives E = 34500 and SE = 13800.
        For TIAO = 1 To mainprog.JM0
            If XYZ_Ele.BeamCJ(0).E < mainprog.SEG(TIAO, 2) Then
                XYZ_Ele.BeamCJ(0).E = mainprog.SEG(TIAO, 2)
            End If
        Next TIAO
        XYZ_Ele.BeamCJ(0).E = XYZ_Ele.BeamCJ(0).E * 1000
        XYZ_Ele.BeamCJ(0).SE = XYZ_Ele.BeamCJ(0).E * 0.4
        XYZ_Ele.BeamCJ(0).D = 0
        XYZ_Ele.BeamCJ(0).PR = 0.2
        XYZ_Ele.BeamCJ(0).TE = 0.00001
        ' These placeholder sizes belong to record 0; its A starts at 0.1 and is raised below to
        ' the largest section area.
        XYZ_Ele.BeamCJ(0).H = 0.2#
        XYZ_Ele.BeamCJ(0).Y = 0.1#
        XYZ_Ele.BeamCJ(0).W = 0.2#
        XYZ_Ele.BeamCJ(0).Wb = 0.2#
        XYZ_Ele.BeamCJ(0).X = 0.1#
        XYZ_Ele.BeamCJ(0).Xb = 0.1#
        XYZ_Ele.BeamCJ(0).A = 0.1#
        ' TIAOJ counts density-mismatch warnings here, so at most three such messages are shown.
        TIAOJ = 0
        ' Element TIAO reuses the record of an earlier element LIE with the same section and the
        ' same JEOR(n, 5); because LIE < TIAO, LineNumber(LIE) already holds a record index. For
        ' example, if elements 1 and 2 match, both point to record 1.
        For TIAO = 1 To DYZS
            For LIE = 1 To TIAO - 1
                If (LieH(TIAO) = LieH(LIE)) And (mainprog.JEOR(TIAO, 5) = mainprog.JEOR(LIE, 5)) Then
                    LineNumber(TIAO) = LineNumber(LIE)
                    GoTo XiaTiao
                End If
            Next LIE
            XYZ_Ele.BeamCJN = XYZ_Ele.BeamCJN + 1
            ' E is the material value times 1000 and SE is times 400, so SE is always 0.4 E, the
            ' same ratio as record 0.
            XYZ_Ele.BeamCJ(XYZ_Ele.BeamCJN).E = mainprog.SEG(mainprog.JEOR(TIAO, 5), 2) * 1000
            XYZ_Ele.BeamCJ(XYZ_Ele.BeamCJN).SE = mainprog.SEG(mainprog.JEOR(TIAO, 5), 2) * 400
            ' A difference above 0.009 only warns; the density from the section table is kept
            ' either way.
            If (Math.Abs(mainprog.SEG(mainprog.JEOR(TIAO, 5), 3) - mainprog.KJLGXXD(LieH(TIAO), 6)) > 0.009) And (TIAOJ < 3) Then
                TIAOJ = TIAOJ + 1
                MsgBox(CStr(TIAO) & " 号单元空间截面信息中容重（" & Format(mainprog.KJLGXXD(LieH(TIAO), 6), "0.000") & "）与材料信息中容重（ " & Format(mainprog.SEG(mainprog.JEOR(TIAO, 5), 3), "0.000") & "）不同，空间梁单元建模采用空间截面信息中的容重，如果不对请修改空间截面信息中的容重！",, "控制参数转换有限元模型模块")
            End If
            XYZ_Ele.BeamCJ(XYZ_Ele.BeamCJN).D = mainprog.KJLGXXD(LieH(TIAO), 6)
            XYZ_Ele.BeamCJ(XYZ_Ele.BeamCJN).PR = 0.2
            XYZ_Ele.BeamCJ(XYZ_Ele.BeamCJN).TE = 0.00001
            XYZ_Ele.BeamCJ(XYZ_Ele.BeamCJN).H = mainprog.KJLGXXD(LieH(TIAO), 0)
            XYZ_Ele.BeamCJ(XYZ_Ele.BeamCJN).Y = mainprog.KJLGXXD(LieH(TIAO), 1)
            XYZ_Ele.BeamCJ(XYZ_Ele.BeamCJN).W = mainprog.KJLGXXD(LieH(TIAO), 8)
            XYZ_Ele.BeamCJ(XYZ_Ele.BeamCJN).X = mainprog.KJLGXXD(LieH(TIAO), 9)
            XYZ_Ele.BeamCJ(XYZ_Ele.BeamCJN).Wb = mainprog.KJLGXXD(LieH(TIAO), 10)
            XYZ_Ele.BeamCJ(XYZ_Ele.BeamCJN).Xb = mainprog.KJLGXXD(LieH(TIAO), 11)
            XYZ_Ele.BeamCJ(XYZ_Ele.BeamCJN).A = mainprog.KJLGXXD(LieH(TIAO), 2)
            XYZ_Ele.BeamCJ(XYZ_Ele.BeamCJN).Jx = mainprog.KJLGXXD(LieH(TIAO), 3)
            XYZ_Ele.BeamCJ(XYZ_Ele.BeamCJN).Jy = mainprog.KJLGXXD(LieH(TIAO), 4)
            XYZ_Ele.BeamCJ(XYZ_Ele.BeamCJN).J0 = mainprog.KJLGXXD(LieH(TIAO), 5)
            LineNumber(TIAO) = XYZ_Ele.BeamCJN
            ' Record 0's area follows the largest section area seen, starting from 0.1.
            If XYZ_Ele.BeamCJ(0).A < XYZ_Ele.BeamCJ(XYZ_Ele.BeamCJN).A Then
                XYZ_Ele.BeamCJ(0).A = XYZ_Ele.BeamCJ(XYZ_Ele.BeamCJN).A
            End If
XiaTiao:
        Next TIAO
        ' Record 0's inertias derive from that area: A = 2 gives Jx = Jy = 4 / 12 = 0.333 and J0 =
        ' 0.667.
        XYZ_Ele.BeamCJ(0).Jx = XYZ_Ele.BeamCJ(0).A * XYZ_Ele.BeamCJ(0).A / 12#
        XYZ_Ele.BeamCJ(0).Jy = XYZ_Ele.BeamCJ(0).Jx : XYZ_Ele.BeamCJ(0).J0 = XYZ_Ele.BeamCJ(0).Jx * 2#
        TIAOJ = XYZ_Ele.BeamCJN
        If mainprog.HXLCLZS > 0 Then
            For TIAO = 1 To mainprog.HXLCLZS
                XYZ_Ele.BeamCJN = XYZ_Ele.BeamCJN + 1
                XYZ_Ele.BeamCJ(XYZ_Ele.BeamCJN).E = mainprog.HXLCLXXD(TIAO, 1) * 1000
                XYZ_Ele.BeamCJ(XYZ_Ele.BeamCJN).SE = mainprog.HXLCLXXD(TIAO, 1) * 400
                XYZ_Ele.BeamCJ(XYZ_Ele.BeamCJN).D = mainprog.HXLCLXXD(TIAO, 2)
                XYZ_Ele.BeamCJ(XYZ_Ele.BeamCJN).PR = 0.2
                XYZ_Ele.BeamCJ(XYZ_Ele.BeamCJN).TE = 0.00001
                XYZ_Ele.BeamCJ(XYZ_Ele.BeamCJN).H = mainprog.HXLCLXXD(TIAO, 3)
                XYZ_Ele.BeamCJ(XYZ_Ele.BeamCJN).Y = 0.5 * mainprog.HXLCLXXD(TIAO, 3)
                XYZ_Ele.BeamCJ(XYZ_Ele.BeamCJN).A = mainprog.HXLCLXXD(TIAO, 4)
                XYZ_Ele.BeamCJ(XYZ_Ele.BeamCJN).Jx = mainprog.HXLCLXXD(TIAO, 5)
                XYZ_Ele.BeamCJ(XYZ_Ele.BeamCJN).Jy = mainprog.HXLCLXXD(TIAO, 6)
                XYZ_Ele.BeamCJ(XYZ_Ele.BeamCJN).J0 = mainprog.HXLCLXXD(TIAO, 7)
                ' Width comes from area over height, with the centroid offsets at half width; for
                ' example A = 0.6 and H = 1.2 give W = 0.5 and X = 0.25.
                QX2 = mainprog.HXLCLXXD(TIAO, 4) / mainprog.HXLCLXXD(TIAO, 3)
                XYZ_Ele.BeamCJ(XYZ_Ele.BeamCJN).W = QX2
                XYZ_Ele.BeamCJ(XYZ_Ele.BeamCJN).X = 0.5 * QX2
                XYZ_Ele.BeamCJ(XYZ_Ele.BeamCJN).Wb = QX2
                XYZ_Ele.BeamCJ(XYZ_Ele.BeamCJN).Xb = 0.5 * QX2
            Next TIAO
        End If
        ' Lines are centred on x = 0; for example 3 lines at spacing 2 give x = -2, 0 and 2.
        x = -0.5 * (mainprog.QMXHXFDSHU - 1) * mainprog.QMXHXFDJU '第1个平面纵梁格的X轴坐标
        ' Each longitudinal line forms its own group, and its count is the number of deck elements
        ' with JEOR(n, 6) > 0, so every line's group has the same count.
        For DXG = 0 To mainprog.QMXHXFDSHU - 1
            XYZ_Ele.BeamGN = XYZ_Ele.BeamGN + 1
            XYZ_Ele.BeamGroup(XYZ_Ele.BeamGN) = 0
            For TIAO = 1 To mainprog.JED
                If mainprog.JEOR(TIAO, 6) > 0 Then XYZ_Ele.BeamGroup(XYZ_Ele.BeamGN) = XYZ_Ele.BeamGroup(XYZ_Ele.BeamGN) + 1
            Next TIAO
            XYZ_Ele.BeamGroupS(XYZ_Ele.BeamGN) = CStr(DXG) & "组线性梁单元组桥面系单元数：" & CStr(XYZ_Ele.BeamGroup(XYZ_Ele.BeamGN))
            ' One start node is made per deck-table element at station SXZ(n, 1) on this line.
            ' XYZLXKJZBPYJS returns the coordinates in Qx1, Qy1 and ZZ1, and the node is lowered
            ' by H - Y of the element's section.
            For TIAO = 1 To mainprog.JED
                y = mainprog.SXZ(TIAO, 1)
                Call XYZLXKJZBPYJS(y, x, Qx1, Qy1, ZZ1, QT)
                mainprog.NodeNumber = mainprog.NodeNumber + 1
                mainprog.Xyz(mainprog.NodeNumber, 0) = Qx1 : mainprog.Xyz(mainprog.NodeNumber, 1) = Qy1 : mainprog.Xyz(mainprog.NodeNumber, 2) = ZZ1 + XYZ_Ele.BeamCJ(LineNumber(TIAO)).Y - XYZ_Ele.BeamCJ(LineNumber(TIAO)).H
                ' BeamN3 columns are 0 start node, 1 end node, 2 orientation node and 3 section
                ' record index.
                If mainprog.JEOR(TIAO, 6) > 0 Then '桥面系单元
                    XYZ_Ele.Beam = XYZ_Ele.Beam + 1
                    XYZ_Ele.BeamN3(XYZ_Ele.Beam, 3) = LineNumber(TIAO) : XYZ_Ele.BeamN3(XYZ_Ele.Beam, 0) = mainprog.NodeNumber
                    If TRUEYUESHU(TIAO, 1) Then mainprog.JLBRB(mainprog.NodeNumber) = -1
                    If TIAO > 1 Then
                        ' When the previous element is also a deck element, its end node becomes
                        ' this start node, which chains consecutive elements into one continuous
                        ' member.
                        If mainprog.JEOR(TIAO - 1, 6) > 0 Then '同一平面的连接桥面系单元
                            XYZ_Ele.BeamN3(XYZ_Ele.Beam - 1, 1) = mainprog.NodeNumber
                        End If
                        If TRUEYUESHU(TIAO - 1, 2) Then mainprog.JLBRB(mainprog.NodeNumber) = -1
                        ' Guards against an element whose two ends received the same node number.
                        If XYZ_Ele.Beam > 0 AndAlso XYZ_Ele.BeamN3(XYZ_Ele.Beam - 1, 1) = XYZ_Ele.BeamN3(XYZ_Ele.Beam - 1, 0) Then
                            MsgBox(CStr(TIAO) & "号桥面系单元转换为空间梁格时节点号重合错！请检查输入数据。",, "控制参数转换有限元模型模块")
                            Exit Function '节点号重合！
                        End If
                    End If
                    '增加中间横向连接节点
                    mainprog.NodeNumber = mainprog.NodeNumber + 1
                    ' Each deck element gets its own orientation node at the same plan point,
                    ' raised by record 1's Y, and flagged -2 in JLBRB.
                    mainprog.Xyz(mainprog.NodeNumber, 0) = Qx1 : mainprog.Xyz(mainprog.NodeNumber, 1) = Qy1 : mainprog.Xyz(mainprog.NodeNumber, 2) = ZZ1 + XYZ_Ele.BeamCJ(1).Y
                    mainprog.JLBRB(mainprog.NodeNumber) = -2
                    XYZ_Ele.BeamN3(XYZ_Ele.Beam, 2) = mainprog.NodeNumber
                    ' The last deck element gets an extra end node at station SXZ(JED, 5), since
                    ' no following element supplies one.
                    If TIAO = mainprog.JED Then
                        y = mainprog.SXZ(mainprog.JED, 5)
                        Call XYZLXKJZBPYJS(y, x, Qx1, Qy1, ZZ1, QT)
                        mainprog.NodeNumber = mainprog.NodeNumber + 1
                        mainprog.Xyz(mainprog.NodeNumber, 0) = Qx1 : mainprog.Xyz(mainprog.NodeNumber, 1) = Qy1
                        mainprog.Xyz(mainprog.NodeNumber, 2) = ZZ1 + XYZ_Ele.BeamCJ(LineNumber(TIAO)).Y - XYZ_Ele.BeamCJ(LineNumber(TIAO)).H
                        XYZ_Ele.BeamN3(XYZ_Ele.Beam, 1) = mainprog.NodeNumber
                        If TRUEYUESHU(TIAO, 2) Then mainprog.JLBRB(mainprog.NodeNumber) = -1
                        If XYZ_Ele.BeamN3(XYZ_Ele.Beam, 1) = XYZ_Ele.BeamN3(XYZ_Ele.Beam, 0) Then
                            MsgBox(CStr(TIAO) & "号桥面系单元转换为空间梁格时节点号重合错！请检查输入数据。",, "控制参数转换有限元模型模块")
                            Exit Function '节点号重合！
                        End If
                    End If
                ElseIf TIAO > 1 Then
                    If mainprog.JEOR(TIAO - 1, 6) > 0 Then
                        XYZ_Ele.BeamN3(XYZ_Ele.Beam, 1) = mainprog.NodeNumber
                    Else '增加一个线性约束点
                        mainprog.JLBRB(mainprog.NodeNumber) = -2
                    End If
                End If
            Next TIAO
            ' Moves to the next line, one spacing QMXHXFDJU further along x.
            x = x + mainprog.QMXHXFDJU
        Next DXG
        ' NodeStructure records the node count after the deck lines and before any tie-beam nodes.
        mainprog.NodeStructure = mainprog.NodeNumber
        ' Tie beams across the lines need at least two lines.
        If mainprog.QMXHXFDSHU > 1 Then
            JS0 = XYZ_Ele.Beam
            For TIAO = 1 To mainprog.JED
                If mainprog.JEOR(TIAO, 6) > 0 Then
                    ' Only LIE = 0 runs, so tie beams are placed only at the start station SXZ(n,
                    ' 1).
                    For LIE = 0 To 0 '多根纵梁时，系梁仅能放在一排非桥面系单元
                        If mainprog.QMXHLJM(TIAO, LIE) > 0 Then
                            y = mainprog.SXZ(TIAO, LIE * 4 + 1)
                            If mainprog.JEOR(TIAO, 6) > 0 Then
                                ' Each tie beam starts from the first line; NODECLOSE2DS returns
                                ' in ZE the existing node used for the plan point (y, x).
                                x = -0.5 * (mainprog.QMXHXFDSHU - 1) * mainprog.QMXHXFDJU
                                Call NODECLOSE2DS(y, x, ZE)
                                XYZ_Ele.Beam = XYZ_Ele.Beam + 1
                                XYZ_Ele.BeamN3(XYZ_Ele.Beam, 0) = ZE : XYZ_Ele.BeamN3(XYZ_Ele.Beam, 3) = TIAOJ + mainprog.QMXHLJM(TIAO, LIE)
                                mainprog.NodeNumber = mainprog.NodeNumber + 1
                                mainprog.Xyz(mainprog.NodeNumber, 0) = mainprog.Xyz(ZE, 0) : mainprog.Xyz(mainprog.NodeNumber, 1) = mainprog.Xyz(ZE, 1)
                                mainprog.Xyz(mainprog.NodeNumber, 2) = mainprog.Xyz(ZE, 2) + 1# : mainprog.JLBRB(mainprog.NodeNumber) = -2
                                XYZ_Ele.BeamN3(XYZ_Ele.Beam, 2) = mainprog.NodeNumber
                                '系梁其它单元
                                For DXG = 1 To mainprog.QMXHXFDSHU - 1
                                    x = x + mainprog.QMXHXFDJU : Call NODECLOSE2DS(y, x, ZE) '旧节点
                                    XYZ_Ele.BeamN3(XYZ_Ele.Beam, 1) = ZE
                                    If XYZ_Ele.BeamN3(XYZ_Ele.Beam, 1) = XYZ_Ele.BeamN3(XYZ_Ele.Beam, 0) Then
                                        MsgBox(CStr(TIAO) & "号桥面系单元系梁转换为空间梁格时节点号重合错！请检查输入数据。",, "控制参数转换有限元模型模块")
                                        Exit Function '节点号重合！
                                    End If
                                    If DXG < mainprog.QMXHXFDSHU - 1 Then
                                        XYZ_Ele.Beam = XYZ_Ele.Beam + 1
                                        XYZ_Ele.BeamN3(XYZ_Ele.Beam, 0) = ZE : XYZ_Ele.BeamN3(XYZ_Ele.Beam, 3) = TIAOJ + mainprog.QMXHLJM(TIAO, LIE) : XYZ_Ele.BeamN3(XYZ_Ele.Beam, 2) = mainprog.NodeNumber
                                    End If
                                Next DXG
                            End If
                        End If
                    Next LIE
                End If
            Next TIAO
            ' A tie-beam group is added only when at least one tie-beam element was made.
            If XYZ_Ele.Beam - JS0 > 0 Then
                XYZ_Ele.BeamGN = XYZ_Ele.BeamGN + 1
                XYZ_Ele.BeamGroup(XYZ_Ele.BeamGN) = XYZ_Ele.Beam - JS0
                XYZ_Ele.BeamGroupS(XYZ_Ele.BeamGN) = "" & XYZ_Ele.BeamGN & "组线性梁单元组桥面系横梁单元数：" & XYZ_Ele.BeamGroup(XYZ_Ele.BeamGN)
            End If
        End If
        ' JS0 and NodeQMX mark the last deck or tie-beam element and node; later searches and
        ' AddGB use them to tell deck items from those made afterwards.
        JS0 = XYZ_Ele.Beam
        mainprog.NodeQMX = mainprog.NodeNumber
        JDS = 0
        JSN = 0
        If mainprog.FJED > 0 And GroupOf(0) >= 0 Then
            For HJX = 1 To GroupOf(0)
                ' PRMNN and PRMXN become the lowest and highest non-deck index in group HJX; every
                ' index between them is counted, so elements 4, 5 and 7 give 4..7 and a count of
                ' 4.
                PRMNN = mainprog.FJED : PRMXN = 1
                For TIAO = 1 To mainprog.FJED
                    If GroupOf(TIAO) = HJX Then
                        If PRMNN > TIAO Then PRMNN = TIAO
                        If PRMXN < TIAO Then PRMXN = TIAO
                    End If
                Next TIAO
                ' The number of parallel rows comes from FQMXDYXXI of the group's first element,
                ' and each row forms its own group.
                For LIE = 1 To mainprog.FQMXDYXXI(PRMNN, 1)
                    XYZ_Ele.BeamGN = XYZ_Ele.BeamGN + 1
                    XYZ_Ele.BeamGroup(XYZ_Ele.BeamGN) = PRMXN - PRMNN + 1
                    XYZ_Ele.BeamGroupS(XYZ_Ele.BeamGN) = "" & XYZ_Ele.BeamGN & "组线性梁单元组非桥面系（" & CStr(LIE) & " 排单元号：" & CStr(PRMNN) & "-" & CStr(PRMXN) & ")单元数:" & CStr(PRMXN - PRMNN + 1)
                    For TIAO = mainprog.JED + PRMNN To mainprog.JED + PRMXN
                        ' The start point is the mean of SXZ(n, 1) and SXZ(n, 2), and rows are
                        ' centred on x = 0; for example 3 rows at spacing 1.5 give x = -1.5, 0 and
                        ' 1.5.
                        y = 0.5 * (mainprog.SXZ(TIAO, 1) + mainprog.SXZ(TIAO, 2))
                        x = (-(mainprog.FQMXDYXXI((TIAO - mainprog.JED), 1) - 1) * mainprog.FQMXDYXXD(TIAO - mainprog.JED, 1) / 2#) + (LIE - 1) * mainprog.FQMXDYXXD(TIAO - mainprog.JED, 1)
                        ' QY2 is the mean of SXZ(n, 3) and SXZ(n, 4) taken relative to
                        ' LiMianZuoBiao_Z at station y, and is added to ZZ1 below.
                        QY2 = 0.5 * (mainprog.SXZ(TIAO, 3) + mainprog.SXZ(TIAO, 4)) - Drawpicture.LiMianZuoBiao_Z(mainprog.LXJH, y)
                        Call XYZLXKJZBPYJS(y, x, Qx1, Qy1, ZZ1, QT)
                        mainprog.NodeNumber = mainprog.NodeNumber + 1
                        mainprog.Xyz(mainprog.NodeNumber, 0) = Qx1 : mainprog.Xyz(mainprog.NodeNumber, 1) = Qy1 : mainprog.Xyz(mainprog.NodeNumber, 2) = ZZ1 + QY2 '起点
                        XYZ_Ele.Beam = XYZ_Ele.Beam + 1
                        XYZ_Ele.BeamN3(XYZ_Ele.Beam, 0) = mainprog.NodeNumber
                        If TRUEYUESHU(TIAO, 1) Then mainprog.JLBRB(mainprog.NodeNumber) = -1
                        XYZ_Ele.BeamN3(XYZ_Ele.Beam, 3) = LineNumber(TIAO)
                        ' When the start joins an element below JED + 2, the nearest existing node
                        ' is reused if it lies within 0.009; otherwise the pair is queued in JST2
                        ' for a link element.
                        If mainprog.JEOR(TIAO, 1) < (mainprog.JED + 2) Then
                            Call NODECLOSE2DS(y, x, ZE)
                            QX2 = Distance3D(mainprog.Xyz(ZE, 0), mainprog.Xyz(ZE, 1), mainprog.Xyz(ZE, 2), mainprog.Xyz(mainprog.NodeNumber, 0), mainprog.Xyz(mainprog.NodeNumber, 1), mainprog.Xyz(mainprog.NodeNumber, 2))
                            If QX2 < 0.009 Then '重合
                                mainprog.NodeNumber = mainprog.NodeNumber - 1
                                XYZ_Ele.BeamN3(XYZ_Ele.Beam, 0) = ZE : '旧节点号
                            Else '记录起点信息，等待横梁生成后再连接节点
                                JDS = JDS + 1 : JST2(JDS, 0) = mainprog.NodeNumber : JST2(JDS, 1) = ZE
                            End If
                        End If
                        ' For the group's first element, when FQMXDYTRUE holds, NODECLOSE3D
                        ' returns a distance and a node ZE. A near node replaces the new one, and
                        ' otherwise ZE is queued, stored positive only if it was made by an
                        ' earlier non-deck group (above NodeQMX and at most JSN).
                        If HJX > 0 And TIAO = mainprog.JED + PRMNN And FQMXDYTRUE(TIAO, 1, JD0) Then '第一个孤立单元
                            QX2 = NODECLOSE3D(mainprog.NodeNumber, mainprog.NodeQMX, mainprog.NodeNumber - 1, ZE)
                            If QX2 < 0.009 Then '重合
                                mainprog.NodeNumber = mainprog.NodeNumber - 1
                                XYZ_Ele.BeamN3(XYZ_Ele.Beam, 0) = ZE : '旧节点号
                            Else '记录起点信息，等待横梁生成后再连接节点
                                JDS = JDS + 1 : JST2(JDS, 0) = mainprog.NodeNumber
                                If ZE <= JSN And ZE > mainprog.NodeQMX Then
                                    '横梁节点号
                                    JST2(JDS, 1) = ZE
                                Else
                                    JST2(JDS, 1) = -ZE
                                End If
                            End If
                        End If
                        ' From the second element on, the previous element's end is this start
                        ' node.
                        If TIAO > (mainprog.JED + PRMNN) Then
                            XYZ_Ele.BeamN3(XYZ_Ele.Beam - 1, 1) = mainprog.NodeNumber '后一个节点
                            If XYZ_Ele.BeamN3(XYZ_Ele.Beam - 1, 1) = XYZ_Ele.BeamN3(XYZ_Ele.Beam - 1, 0) Then
                                MsgBox(CStr(TIAO) & "单元转换为空间梁格时节点号重合错！请检查输入数据。",, "控制参数转换有限元模型模块")
                                Exit Function '节点号重合！
                            End If
                        End If
                        ' QT is the element angle from its start and end points and drives the
                        ' orientation offset below.
                        QT = Angle_p1_p2(mainprog.SXZ(TIAO, 1), mainprog.SXZ(TIAO, 3), mainprog.SXZ(TIAO, 5), mainprog.SXZ(TIAO, 7))
                        ' The orientation node is offset back by H*sin(QT) and up by the section's
                        ' Y*cos(QT), where QT is the element angle.
                        y = y - XYZ_Ele.BeamCJ(LineNumber(TIAO)).H * Math.Sin(QT) : QY2 = QY2 + XYZ_Ele.BeamCJ(LineNumber(TIAO)).Y * Math.Cos(QT)
                        Call XYZLXKJZBPYJS(y, x, Qx1, Qy1, ZZ1, QT)
                        mainprog.NodeNumber = mainprog.NodeNumber + 1
                        mainprog.Xyz(mainprog.NodeNumber, 0) = Qx1 : mainprog.Xyz(mainprog.NodeNumber, 1) = Qy1 : mainprog.Xyz(mainprog.NodeNumber, 2) = ZZ1 + QY2 '终点
                        XYZ_Ele.BeamN3(XYZ_Ele.Beam, 2) = mainprog.NodeNumber
                        mainprog.JLBRB(mainprog.NodeNumber) = -2
                        ' The group's last element needs its own end node, built from the end
                        ' columns 5 to 8 of SXZ and from end spacing FQMXDYXXD(n, 2) instead of
                        ' column 1.
                        If TIAO = mainprog.JED + PRMXN Then
                            y = 0.5 * (mainprog.SXZ(TIAO, 5) + mainprog.SXZ(TIAO, 6))
                            x = (-(mainprog.FQMXDYXXI(PRMXN, 1) - 1) * mainprog.FQMXDYXXD(PRMXN, 2) / 2#) + (LIE - 1) * mainprog.FQMXDYXXD(PRMXN, 2)
                            QY2 = 0.5 * (mainprog.SXZ(TIAO, 7) + mainprog.SXZ(TIAO, 8)) - Drawpicture.LiMianZuoBiao_Z(mainprog.LXJH, y)
                            Call XYZLXKJZBPYJS(y, x, Qx1, Qy1, ZZ1, QT)
                            mainprog.NodeNumber = mainprog.NodeNumber + 1
                            mainprog.Xyz(mainprog.NodeNumber, 0) = Qx1 : mainprog.Xyz(mainprog.NodeNumber, 1) = Qy1 : mainprog.Xyz(mainprog.NodeNumber, 2) = ZZ1 + QY2 '后一个节点
                            XYZ_Ele.BeamN3(XYZ_Ele.Beam, 1) = mainprog.NodeNumber
                            If TRUEYUESHU(TIAO, 2) Then mainprog.JLBRB(mainprog.NodeNumber) = -1
                            If mainprog.JEOR(TIAO, 2) < (mainprog.JED + 2) Then
                                Call NODECLOSE2DS(y, x, ZE)
                                QX2 = Distance3D(mainprog.Xyz(ZE, 0), mainprog.Xyz(ZE, 1), mainprog.Xyz(ZE, 2), mainprog.Xyz(mainprog.NodeNumber, 0), mainprog.Xyz(mainprog.NodeNumber, 1), mainprog.Xyz(mainprog.NodeNumber, 2))
                                If QX2 < 0.009 Then '重合
                                    mainprog.NodeNumber = mainprog.NodeNumber - 1
                                    XYZ_Ele.BeamN3(XYZ_Ele.Beam, 1) = ZE : '旧节点号
                                Else '记录起点信息，等待横梁生成后再连接节点
                                    JDS = JDS + 1 : JST2(JDS, 0) = mainprog.NodeNumber : JST2(JDS, 1) = ZE
                                End If
                            End If
                            If XYZ_Ele.BeamN3(XYZ_Ele.Beam, 1) = XYZ_Ele.BeamN3(XYZ_Ele.Beam, 0) Then
                                MsgBox(CStr(TIAO) & "单元转换为空间梁格时节点号重合错！请检查输入数据。",, "控制参数转换有限元模型模块")
                                Exit Function '节点号重合！
                            End If
                            If HJX > 0 And FQMXDYTRUE(TIAO, 2, JD0) Then
                                QX2 = NODECLOSE3D(mainprog.NodeNumber, mainprog.NodeQMX, mainprog.NodeNumber - 1, ZE)
                                If QX2 < 0.009 Then '重合
                                    mainprog.NodeNumber = mainprog.NodeNumber - 1
                                    XYZ_Ele.BeamN3(XYZ_Ele.Beam, 1) = ZE : '旧节点号
                                    If XYZ_Ele.BeamN3(XYZ_Ele.Beam, 1) = XYZ_Ele.BeamN3(XYZ_Ele.Beam, 0) Then
                                        MsgBox(CStr(TIAO) & "单元转换为空间梁格时节点号重合错！请检查输入数据。",, "控制参数转换有限元模型模块")
                                        Exit Function '节点号重合！
                                    End If
                                Else '记录起点信息，等待横梁生成后再连接节点
                                    JDS = JDS + 1 : JST2(JDS, 0) = mainprog.NodeNumber
                                    If ZE <= JSN And ZE > mainprog.NodeQMX Then
                                        '横梁节点号
                                        JST2(JDS, 1) = ZE
                                    Else
                                        JST2(JDS, 1) = -ZE
                                    End If
                                End If
                            End If
                        End If
                    Next TIAO
                Next LIE : JSN = mainprog.NodeNumber
            Next HJX
            ' JD0 is the last node before the non-deck tie beams, so NODECLOSE3D below searches
            ' only the range from NodeQMX to JD0.
            JD0 = mainprog.NodeNumber
            For TIAO = 1 To mainprog.FJED
                If mainprog.JEOR(mainprog.JED + TIAO, 6) > 0 Then
                    For DXG = 1 To 1
                        ' Tie beams need at least two rows and a tie-beam section index in
                        ' FQMXDYXXI(n, 2).
                        If mainprog.FQMXDYXXI(TIAO, 1) > 1 And mainprog.FQMXDYXXI(TIAO, 2) > 0 Then
                            ' Segment count is row spacing over tie-beam height plus 1, rounded by
                            ' CInt; spacing 3 and height 1.2 give 3.5, which rounds to 4, and the
                            ' step along x becomes 0.75.
                            JD1 = CInt(mainprog.FQMXDYXXD(TIAO, DXG) / mainprog.HXLCLXXD(mainprog.FQMXDYXXI(TIAO, 2), 3) + 1)
                            XYZ_Ele.BeamGN = XYZ_Ele.BeamGN + 1
                            XYZ_Ele.BeamGroup(XYZ_Ele.BeamGN) = (mainprog.FQMXDYXXI(TIAO, 1) - 1) * JD1
                            XYZ_Ele.BeamGroupS(XYZ_Ele.BeamGN) = "" & XYZ_Ele.BeamGN & "组线性梁单元组非桥面系（" & CStr(TIAO) & " 单元" & CStr(DXG) & "端系梁)单元数:" & CStr((mainprog.FQMXDYXXI(TIAO, 1) - 1) * JD1)
                            y = 0.5 * (mainprog.SXZ(mainprog.JED + TIAO, (DXG - 1) * 4 + 1) + mainprog.SXZ(mainprog.JED + TIAO, (DXG - 1) * 4 + 2))
                            QY2 = 0.5 * (mainprog.SXZ(mainprog.JED + TIAO, (DXG - 1) * 4 + 3) + mainprog.SXZ(mainprog.JED + TIAO, (DXG - 1) * 4 + 4)) - Drawpicture.LiMianZuoBiao_Z(mainprog.LXJH, y)
                            For LIE = 1 To mainprog.FQMXDYXXI(TIAO, 1) - 1
                                x = (-(mainprog.FQMXDYXXI(TIAO, 1) - 1) * mainprog.FQMXDYXXD(TIAO, DXG) / 2#) + (LIE - 1) * mainprog.FQMXDYXXD(TIAO, DXG)
                                ' The loop makes JD1 + 1 points per gap: the first snaps to an
                                ' existing node, the middle ones are new, and the last is replaced
                                ' after the loop.
                                For TIAOT = 0 To JD1
                                    mainprog.NodeNumber = mainprog.NodeNumber + 1
                                    Call XYZLXKJZBPYJS(y, x, Qx1, Qy1, ZZ1, QT)
                                    mainprog.Xyz(mainprog.NodeNumber, 0) = Qx1 : mainprog.Xyz(mainprog.NodeNumber, 1) = Qy1 : mainprog.Xyz(mainprog.NodeNumber, 2) = ZZ1 + QY2
                                    XYZ_Ele.Beam = XYZ_Ele.Beam + 1
                                    XYZ_Ele.BeamN3(XYZ_Ele.Beam, 0) = mainprog.NodeNumber
                                    XYZ_Ele.BeamN3(XYZ_Ele.Beam, 3) = TIAOJ + mainprog.FQMXDYXXI(TIAO, 2)
                                    If TIAOT = 0 Then
                                        ' The first point is always replaced by the node ZE
                                        ' returned from NODECLOSE3D, and the node just made is
                                        ' taken back.
                                        z = NODECLOSE3D(mainprog.NodeNumber, mainprog.NodeQMX, JD0, ZE)
                                        mainprog.NodeNumber = mainprog.NodeNumber - 1
                                        XYZ_Ele.BeamN3(XYZ_Ele.Beam, 0) = ZE '旧节点号
                                    Else
                                        XYZ_Ele.BeamN3(XYZ_Ele.Beam - 1, 1) = mainprog.NodeNumber
                                        If XYZ_Ele.BeamN3(XYZ_Ele.Beam - 1, 1) = XYZ_Ele.BeamN3(XYZ_Ele.Beam - 1, 0) Then
                                            MsgBox(CStr(TIAO) & "号非桥面系单元系梁转换为空间梁格时节点号重合错！请检查输入数据。",, "控制参数转换有限元模型模块")
                                            Exit Function '节点号重合！
                                        End If
                                    End If
                                    If TIAOT = 0 Then
                                        mainprog.NodeNumber = mainprog.NodeNumber + 1
                                        mainprog.Xyz(mainprog.NodeNumber, 0) = Qx1 : mainprog.Xyz(mainprog.NodeNumber, 1) = Qy1 : mainprog.Xyz(mainprog.NodeNumber, 2) = ZZ1 + QY2 + 1#
                                        XYZ_Ele.BeamN3(XYZ_Ele.Beam, 2) = mainprog.NodeNumber
                                        mainprog.JLBRB(mainprog.NodeNumber) = -2
                                        mainprog.NodeStructure = mainprog.NodeNumber
                                    Else
                                        XYZ_Ele.BeamN3(XYZ_Ele.Beam, 2) = mainprog.NodeStructure
                                    End If
                                    x = x + mainprog.FQMXDYXXD(TIAO, DXG) / JD1
                                Next TIAOT
                                ' The last point lands on the far row; it is swapped for the
                                ' existing node there, and the extra element made on the last pass
                                ' is dropped so JD1 elements remain.
                                z = NODECLOSE3D(mainprog.NodeNumber, mainprog.NodeQMX, JD0, ZE)
                                mainprog.NodeNumber = mainprog.NodeNumber - 1
                                XYZ_Ele.Beam = XYZ_Ele.Beam - 1
                                XYZ_Ele.BeamN3(XYZ_Ele.Beam, 1) = ZE
                                If XYZ_Ele.BeamN3(XYZ_Ele.Beam, 1) = XYZ_Ele.BeamN3(XYZ_Ele.Beam, 0) Then
                                    MsgBox(CStr(TIAO) & "号非桥面系单元系梁转换为空间梁格时节点号重合错！请检查输入数据。",, "控制参数转换有限元模型模块")
                                    Exit Function '节点号重合！
                                End If
                            Next LIE
                        End If
                    Next DXG
                End If
            Next TIAO
        End If
        JD0 = XYZ_Ele.BeamN3(0, 2) : ZE = XYZ_Ele.BeamN3(mainprog.JED - 1, 2) '左右端节点号
        ' NodeStructure is set to the full node count before TrussEleSet adds its elements.
        mainprog.NodeStructure = mainprog.NodeNumber
        If TrussEleSet(XYZ_Ele) = False Then
            Exit Function
        End If
        QY2 = XYZ_Ele.BeamCJ(0).E * XYZ_Ele.BeamCJ(0).A '以主结构最小桁架单元刚度作为约束刚臂刚度的参考值
        z = 0
        ' QY2 becomes the smallest and z the largest E * A over all beam records, and PRMNN keeps
        ' the index of the largest for the message; any value under 0.001 aborts.
        For TIAO = 1 To XYZ_Ele.BeamCJN
            QX2 = XYZ_Ele.BeamCJ(TIAO).E * XYZ_Ele.BeamCJ(TIAO).A
            If QX2 < 0.001 Then
                MsgBox(CStr(TIAO) & "号梁单元轴向刚度太小，请检查数据！",, "控制参数转换有限元模型模块")
                Exit Function
            End If
            If QX2 < QY2 Then QY2 = QX2
            If QX2 > z Then
                z = QX2
                PRMNN = TIAO
            End If
        Next TIAO
        ' Truss groups take part in the minimum with the absolute value of E * A, and they face
        ' the same 0.001 floor.
        For TIAO = 0 To XYZ_Ele.TrussGN
            QX2 = Math.Abs(XYZ_Ele.TrussGroupE(TIAO) * XYZ_Ele.TrussGroupA(TIAO))
            If QX2 < 0.001 Then
                MsgBox(CStr(TIAO) & "组桁架单元轴向刚度太小，请检查数据！",, "控制参数转换有限元模型模块")
                Exit Function
            End If
            If QX2 < QY2 Then QY2 = QX2
        Next TIAO
        ' The model is rejected when the largest beam stiffness exceeds 1,000,000 times the
        ' smallest; for example a minimum of 10 and a maximum of 2e7 abort.
        If QY2 * 1000000.0# < z Then
            MsgBox(CStr(PRMNN) & "号梁单元轴向刚度太大，结构不稳定，请检查数据！",, "控制参数转换有限元模型模块")
            Exit Function
        End If
        '桁架单元的最大轴向刚度不得超过最小轴向刚度的1000000倍
        QX2 = XYZ_Ele.BeamCJ(0).E * XYZ_Ele.BeamCJ(0).A
        ' Record 0's E is scaled so its E * A equals exactly 1,000,000 * QY2; for example QY2 = 5
        ' and QX2 = 1e7 halve E.
        If QX2 > 1000000.0# * QY2 Then XYZ_Ele.BeamCJ(0).E = 1000000.0# * QY2 / QX2 * XYZ_Ele.BeamCJ(0).E '防止刚度相差太大
        HJX = 0
        ' A truss end node whose JLBRB value is positive gets a rigid arm from node JLBRB(node) to
        ' that end node, using record 0. The orientation node is whichever of JD0 and ZE lies
        ' farther in plan from the end node.
        If XYZ_Ele.Truss >= 0 Then
            For TIAO = 0 To XYZ_Ele.Truss '支撑单元端点如果有在桥面系内部的，转化为梁格单元
                For DXG = 0 To 1
                    If mainprog.JLBRB(XYZ_Ele.TrussN2(TIAO, DXG)) > 0 Then
                        HJX = HJX + 1
                        XYZ_Ele.Beam = XYZ_Ele.Beam + 1
                        XYZ_Ele.BeamN3(XYZ_Ele.Beam, 0) = mainprog.JLBRB(XYZ_Ele.TrussN2(TIAO, DXG)) : XYZ_Ele.BeamN3(XYZ_Ele.Beam, 1) = XYZ_Ele.TrussN2(TIAO, DXG)
                        XYZ_Ele.Restrict(XYZ_Ele.BeamN3(XYZ_Ele.Beam, 1)) = 0 '支撑点在桥面系上的情况，默认M1-M2固结
                        QX2 = Distance2D(mainprog.Xyz(ZE, 0), mainprog.Xyz(ZE, 1), mainprog.Xyz(XYZ_Ele.BeamN3(XYZ_Ele.Beam, 1), 0), mainprog.Xyz(XYZ_Ele.BeamN3(XYZ_Ele.Beam, 1), 1))
                        QY2 = Distance2D(mainprog.Xyz(JD0, 0), mainprog.Xyz(JD0, 1), mainprog.Xyz(XYZ_Ele.BeamN3(XYZ_Ele.Beam, 1), 0), mainprog.Xyz(XYZ_Ele.BeamN3(XYZ_Ele.Beam, 1), 1))
                        If QX2 < QY2 Then
                            LIE = JD0
                        Else
                            LIE = ZE
                        End If
                        XYZ_Ele.BeamN3(XYZ_Ele.Beam, 2) = LIE : XYZ_Ele.BeamN3(XYZ_Ele.Beam, 3) = 0
                    End If
                Next DXG
            Next TIAO
        End If
        If JDS > 0 Then  '增加缀条体系与桥面系纵梁之间的连接单元
            ' Each pair queued in JST2 then becomes a rigid-arm element using section record 0,
            ' with the orientation node picked the same way as above.
            AddGB(JDS, JST2, mainprog.NodeQMX, JSN, JS0, XYZ_Ele)
            For TIAO = 1 To JDS
                HJX = HJX + 1 : XYZ_Ele.Beam = XYZ_Ele.Beam + 1
                XYZ_Ele.BeamN3(XYZ_Ele.Beam, 0) = JST2(TIAO, 0) : XYZ_Ele.BeamN3(XYZ_Ele.Beam, 1) = JST2(TIAO, 1)
                QX2 = Distance2D(mainprog.Xyz(ZE, 0), mainprog.Xyz(ZE, 1), mainprog.Xyz(JST2(TIAO, 1), 0), mainprog.Xyz(JST2(TIAO, 1), 1))
                QY2 = Distance2D(mainprog.Xyz(JD0, 0), mainprog.Xyz(JD0, 1), mainprog.Xyz(JST2(TIAO, 1), 0), mainprog.Xyz(JST2(TIAO, 1), 1))
                If QX2 < QY2 Then
                    LIE = JD0
                Else
                    LIE = ZE
                End If
                XYZ_Ele.BeamN3(XYZ_Ele.Beam, 2) = LIE : XYZ_Ele.BeamN3(XYZ_Ele.Beam, 3) = 0
            Next TIAO
        End If
        ' All rigid arms from both loops form one final group counted by HJX.
        If HJX > 0 Then
            XYZ_Ele.BeamGN = XYZ_Ele.BeamGN + 1
            XYZ_Ele.BeamGroup(XYZ_Ele.BeamGN) = HJX
            XYZ_Ele.BeamGroupS(XYZ_Ele.BeamGN) = "" & CStr(XYZ_Ele.BeamGN) & "组线性梁单元组支撑杆、拉索与主结构之间连接刚臂单元数:" & CStr(HJX)
        End If
        ' Coordinates are no longer read from mainprog.Xyz after this point; the checks below use
        ' XYZ_Ele.X, Y and Z.
        Erase mainprog.Xyz, mainprog.JLBRB, mainprog.Xyz, mainprog.JLBRB, mainprog.JiemianTX, mainprog.SXZB, mainprog.SXZB3
        ' Compaction relies on BeamN3 being laid out group by group in the same order as
        ' BeamGroup, which the generation steps above keep.
        If XYZ_Ele.BeamGN >= 0 Then '压缩数组
            ReDim Preserve XYZ_Ele.BeamGroup(XYZ_Ele.BeamGN)
            ReDim Preserve XYZ_Ele.BeamCJ(XYZ_Ele.BeamCJN)
            ReDim Preserve XYZ_Ele.BeamGroupS(XYZ_Ele.BeamGN)
            ' JSP2 receives the kept elements in order, and ZE counts them from -1.
            ReDim JSP2(XYZ_Ele.Beam, 3)
            JSN = -1 : ZE = -1
            ' HJX marks the first index of the current group, so duplicate checks compare only
            ' against earlier elements of the same group.
            For DXG = 0 To XYZ_Ele.BeamGN '检查梁单元和节点编号，去掉数值错误的单元
                HJX = JSN + 1
                For TIAO = 1 To XYZ_Ele.BeamGroup(DXG)
                    JSN = JSN + 1
                    If TIAO > 1 Then
                        For LIE = JSN - 1 To HJX Step -1 '是否有相同的，删除重复单元
                            ' Two elements count as duplicates when they share both end nodes in
                            ' either direction; the later one is dropped.
                            If ((XYZ_Ele.BeamN3(JSN, 0) = XYZ_Ele.BeamN3(LIE, 0)) And (XYZ_Ele.BeamN3(JSN, 1) = XYZ_Ele.BeamN3(LIE, 1))) _
                            Or ((XYZ_Ele.BeamN3(JSN, 0) = XYZ_Ele.BeamN3(LIE, 1)) And (XYZ_Ele.BeamN3(JSN, 1) = XYZ_Ele.BeamN3(LIE, 0))) Then
                                ' Lowering the group count while JSN keeps advancing keeps each
                                ' group's count in step with the rows copied into JSP2.
                                XYZ_Ele.BeamGroup(DXG) = XYZ_Ele.BeamGroup(DXG) - 1 : GoTo 100
                            End If
                        Next LIE
                    End If
                    ' Node 0 is never generated, since numbering starts from 1, so an end equal to
                    ' 0 marks an unset connection.
                    If XYZ_Ele.BeamN3(JSN, 0) = XYZ_Ele.BeamN3(JSN, 1) Or XYZ_Ele.BeamN3(JSN, 0) = 0 Or XYZ_Ele.BeamN3(JSN, 1) = 0 Then
                        XYZ_Ele.BeamGroup(DXG) = XYZ_Ele.BeamGroup(DXG) - 1 : GoTo 100
                    End If
                    ' Elements shorter than 0.009, the same tolerance used for node snapping, are
                    ' dropped as zero-length.
                    z = Distance3D(XYZ_Ele.X(XYZ_Ele.BeamN3(JSN, 0)), XYZ_Ele.Y(XYZ_Ele.BeamN3(JSN, 0)), XYZ_Ele.Z(XYZ_Ele.BeamN3(JSN, 0)), XYZ_Ele.X(XYZ_Ele.BeamN3(JSN, 1)), XYZ_Ele.Y(XYZ_Ele.BeamN3(JSN, 1)), XYZ_Ele.Z(XYZ_Ele.BeamN3(JSN, 1)))
                    If z < 0.009 Then
                        XYZ_Ele.BeamGroup(DXG) = XYZ_Ele.BeamGroup(DXG) - 1 : GoTo 100
                    End If
                    '没有重复
                    ZE = ZE + 1
                    For LIE = 0 To 3
                        JSP2(ZE, LIE) = XYZ_Ele.BeamN3(JSN, LIE)
                    Next LIE
100:            Next TIAO
            Next DXG
            ' Beam becomes the last kept index, and BeamN3 takes the compacted rows from JSP2.
            XYZ_Ele.Beam = ZE : ReDim XYZ_Ele.BeamN3(XYZ_Ele.Beam, 3)
            XYZ_Ele.BeamN3 = JSP2
        End If
        BeamEleSet = True
        Exit Function
' Any runtime error above lands here, and the function returns False because of the default set at
' the start.
ErrFromBeamEleSet:
        MsgBox("提取梁单元信息时出错！请检查输入数据。",, "控制参数转换有限元模型模块")
    End Function


End Module
