' Builds the spatial beam-grid model in XYZ_Ele from the stage's element tables. BeamEleSet first
' checks that every element has a spatial section and derives shared section records in BeamCJ,
' with record 0 a default sized from the largest modulus and area. It then emits beams as BeamN3
' rows of start node, end node, orientation node and section index: deck longitudinal lines, then
' deck cross beams reusing deck nodes, then non-deck runs and their end tie beams. Node counts
' captured between phases (NodeQMX, JNodeQmxNodeDS, JNodeJm0) bound later nearest-node searches,
' so the phase order matters. After TrussEleSet, axial stiffness spreads are checked, rigid arms
' are added, and each group is compacted by dropping repeated, degenerate and zero-length beams.
Partial Module OUTJFDJ3D
    '=======================================
    '单元组装函数
    Public Function BeamEleSet(ByRef XYZ_Ele As XYZ_Element) As Boolean
        '单元组装,在有限元桁架组装的基础上再把所有梁单元拓扑关系唯一确定下来,
        '形成总体自由度的真实节点关系,因为前一步为了方便计算程序写的统一了，
        '这样会使冗余了许多节点,所以最后一步做出这个模块,使空间上所有梁单元重新归纳
        '也防止出现残留在空间上相互重叠的节点而本身没有单元相连的浪费现象

        Dim AdJm() As Integer, ADJ4() As Integer, JDYC() As Integer
        ' Adspcross pairs a newly placed non-deck node (column 0) with an existing node it must be
        ' tied to by a rigid arm. JM0Node lists each distinct pair of SEG row and tie section, at
        ' most 100 of them. N03 receives the compacted beam table at the end.
        Dim Adspcross(,) As Integer, JM0Node(,) As Integer, N03(,) As Integer
        ' The Single scalars are reused for unrelated quantities. jdds is a station, then a
        ' stiffness minimum, then a plan distance; Cshcdu is a width, then an axial stiffness,
        ' then a distance.
        Dim DTR As Single, Cshcdu As Single, SCSDBU As Single, jdds As Single, jdy1 As Single, Jdy2 As Single, JDY3 As Single
        Dim syj As Single, syj2 As Single, JD0 As Single
        Dim i, j, k, L, N1, KH, XX1, YK, HJBJ, JDH As Integer
        Dim JNodeStruNodeDS As Integer, JNodeQmxNodeDS As Integer, JNodeJm0ks As Integer, JNodeJm0 As Integer, KHXH As Integer
        Dim JB1 As Integer, JB2 As Integer, JH1 As Integer, JM As Integer, j2 As Integer
        Dim JM0KH As Integer, JMK0 As Integer, KLLZ As Integer, HZGRX As Integer
        ' JDYC(i) will hold the run number of non-deck element i, which stays 0 while the element
        ' is inactive, and JDYC(0) the number of runs.
        ReDim JDYC(FJED)
        ReDim Adspcross(8 * FJED, 1)
        ' Stays False until the very end, so every early Exit Function reports failure to the
        ' caller.
        BeamEleSet = False

        ' Any runtime error, such as an index past the fixed capacities below, lands on the
        ' handler that shows a generic message and returns False.
        On Error GoTo line4
        ' Fixed capacities are 1000 groups and section records and 100000 beams. The group and
        ' section arrays are trimmed, and BeamN3 is rebuilt at its used size, once assembly
        ' finishes.
        ReDim XYZ_Ele.BeamGroup(1000)
        ReDim XYZ_Ele.BeamCJ(1000)
        ReDim XYZ_Ele.BeamGroupS(1000)
        ReDim XYZ_Ele.BeamN3(100000, 3)
        ' When IniPingQuXiax returns False the function leaves with False and no message of its
        ' own.
        If IniPingQuXiax() = False Then Exit Function

        '先判个基本问题
        HJBJ = JED + FJED
        ReDim ADJ4(HJBJ), AdJm(HJBJ)

        ' str_IntAr fills ADJ4 with the element numbers listed for spatial section i and j with
        ' their count. Each listed element is mapped to section i, a later section overwrites an
        ' earlier one, and numbers outside 1..HJBJ are ignored.
        For i = 1 To KJLGJM
            str_IntAr(KJLGXXSTR(i), ADJ4, j)
            For k = 1 To j
                If ADJ4(k) > 0 And ADJ4(k) <= HJBJ Then AdJm(ADJ4(k)) = i
            Next
        Next
        ' Every element must have been listed by some section; an unlisted element keeps 0 and
        ' stops assembly.
        For i = 1 To HJBJ
            If AdJm(i) < 1 Or AdJm(i) > KJLGJM Then
                MsgBox(i & " 号单元空间截面号 " & AdJm(i) & "不在有效范围（1-" & KJLGJM & ")内！请检查空间截面数据!", , "桥梁参数有限元3D建模模块")
                Exit Function
            End If
        Next
        ' Element counters start at -1 so the first element gets index 0. BeamCJN starts at 0
        ' because BeamCJ(0) is reserved for the default record built next.
        XYZ_Ele.Node = 0
        XYZ_Ele.Beam = -1
        XYZ_Ele.BeamGN = -1
        XYZ_Ele.BeamCJN = 0
        XYZ_Ele.Shell = -1
        XYZ_Ele.Solid = -1
        XYZ_Ele.ShellGN = -1
        XYZ_Ele.SolidGN = -1

        XYZ_Ele.BeamCJ(0).E = 0
        ' Record 0 takes the largest SEG(i, 2) over rows 1..JM0, scaled by 1000 like every other
        ' record, with SE at 0.4 of it. For example, a largest value of 34500 gives E = 34500000
        ' and SE = 13800000.
        For i = 1 To JM0
            If XYZ_Ele.BeamCJ(0).E < SEG(i, 2) Then XYZ_Ele.BeamCJ(0).E = SEG(i, 2)
        Next

        XYZ_Ele.BeamCJ(0).E = XYZ_Ele.BeamCJ(0).E * 1000
        XYZ_Ele.BeamCJ(0).SE = XYZ_Ele.BeamCJ(0).E * 0.4
        XYZ_Ele.BeamCJ(0).D = 0
        XYZ_Ele.BeamCJ(0).PR = 0.2
        XYZ_Ele.BeamCJ(0).TE = 0.00001
        XYZ_Ele.BeamCJ(0).H = 0.2
        XYZ_Ele.BeamCJ(0).Y = 0.1
        XYZ_Ele.BeamCJ(0).W = 0.2
        XYZ_Ele.BeamCJ(0).Wb = 0.2
        XYZ_Ele.BeamCJ(0).X = 0.1
        XYZ_Ele.BeamCJ(0).Xb = 0.1

        ' A starts at 0.1 and is raised in the loop below to the largest area of any element
        ' record, so record 0 is never smaller in area than an element section.
        XYZ_Ele.BeamCJ(0).A = 0.1
        JNodeStruNodeDS = 0
        ' Element records are shared: element i reuses the record of the first earlier element
        ' with the same spatial section and the same JEOR(i, 5) row. For example, elements 1 and 3
        ' both on section 2 and row 1 get one record, and D is fixed by whichever of them comes
        ' first.
        For i = 1 To HJBJ
            For j = 1 To i - 1
                If AdJm(i) = AdJm(j) And JEOR(i, 5) = JEOR(j, 5) Then
                    ADJ4(i) = ADJ4(j)
                    GoTo line1
                End If
            Next
            XYZ_Ele.BeamCJN = XYZ_Ele.BeamCJN + 1
            ' E and SE repeat record 0's scaling, 1000 and 400 times SEG(., 2), so SE is always
            ' 0.4 E.
            XYZ_Ele.BeamCJ(XYZ_Ele.BeamCJN).E = SEG(JEOR(i, 5), 2) * 1000
            XYZ_Ele.BeamCJ(XYZ_Ele.BeamCJN).SE = SEG(JEOR(i, 5), 2) * 400
            ' D comes from section column 6 only when JEOR(i, 12) equals JEND, or when JBGN is 0
            ' and JEOR(i, 10) does not exceed JEND; other records carry zero.
            If JEOR(i, 12) = JEND Or (JBGN = 0 And JEOR(i, 10) <= JEND) Then
                XYZ_Ele.BeamCJ(XYZ_Ele.BeamCJN).D = KJLGXXD(AdJm(i), 6)
            Else
                XYZ_Ele.BeamCJ(XYZ_Ele.BeamCJN).D = 0
            End If
            XYZ_Ele.BeamCJ(XYZ_Ele.BeamCJN).PR = 0.2
            XYZ_Ele.BeamCJ(XYZ_Ele.BeamCJN).TE = 0.00001
            ' Section columns 0 and 1 give H and Y, columns 8 to 11 give W, X, Wb and Xb, and
            ' columns 2 to 5 give A, Jx, Jy and J0.
            XYZ_Ele.BeamCJ(XYZ_Ele.BeamCJN).H = KJLGXXD(AdJm(i), 0)
            XYZ_Ele.BeamCJ(XYZ_Ele.BeamCJN).Y = KJLGXXD(AdJm(i), 1)
            XYZ_Ele.BeamCJ(XYZ_Ele.BeamCJN).W = KJLGXXD(AdJm(i), 8)
            XYZ_Ele.BeamCJ(XYZ_Ele.BeamCJN).X = KJLGXXD(AdJm(i), 9)
            XYZ_Ele.BeamCJ(XYZ_Ele.BeamCJN).Wb = KJLGXXD(AdJm(i), 10)
            XYZ_Ele.BeamCJ(XYZ_Ele.BeamCJN).Xb = KJLGXXD(AdJm(i), 11)
            XYZ_Ele.BeamCJ(XYZ_Ele.BeamCJN).A = KJLGXXD(AdJm(i), 2)
            XYZ_Ele.BeamCJ(XYZ_Ele.BeamCJN).Jx = KJLGXXD(AdJm(i), 3)
            XYZ_Ele.BeamCJ(XYZ_Ele.BeamCJN).Jy = KJLGXXD(AdJm(i), 4)
            XYZ_Ele.BeamCJ(XYZ_Ele.BeamCJN).J0 = KJLGXXD(AdJm(i), 5)

            ' From here ADJ4(i) is the BeamCJ index of element i; the node heights and the section
            ' column of each BeamN3 row read it.
            ADJ4(i) = XYZ_Ele.BeamCJN
            If XYZ_Ele.BeamCJ(0).A < XYZ_Ele.BeamCJ(XYZ_Ele.BeamCJN).A Then XYZ_Ele.BeamCJ(0).A = XYZ_Ele.BeamCJ(XYZ_Ele.BeamCJN).A
line1:
        Next
        ' Record 0 gets Jx = Jy = A²/12 and J0 = 2 Jx. With a largest area of 2.0 that is Jx = Jy
        ' = 0.3333 and J0 = 0.6667.
        XYZ_Ele.BeamCJ(0).Jx = XYZ_Ele.BeamCJ(0).A * XYZ_Ele.BeamCJ(0).A / 12
        XYZ_Ele.BeamCJ(0).Jy = XYZ_Ele.BeamCJ(0).Jx
        XYZ_Ele.BeamCJ(0).J0 = XYZ_Ele.BeamCJ(0).Jx * 2
        '=======================================
        ReDim JM0Node(100, 1)
        ' HXLCLZS counts distinct tie sections. It is shared by the deck and non-deck scans below,
        ' so an identical pair found by either gets one record.
        HXLCLZS = 0
        '局部纵系梁与梁格横梁端点拓扑

        If QMXHXFDSHU > 1 Then
            For i = 1 To JED
                ' The three-part test recurs throughout: JEOR(i, 10) ≤ JEND < JEOR(i, 11) with
                ' JEOR(i, 0) > 0 selects the elements assembled for this stage.
                If JEOR(i, 10) <= JEND And JEOR(i, 11) > JEND And JEOR(i, 0) > 0 Then
                    '端部节点在本循环段内且此梁单元未被删除
                    '桥面系纵梁与横梁的拓扑处理
                    '系梁截面归类
                    If QMXHLJM(i, 0) > 0 Then
                        ' Linear search of the tie table by JEOR(i, 5) and QMXHLJM(i, 0). A hit
                        ' stores its index in QMXHLJM(i, 1); a miss appends an entry, and more
                        ' than 100 entries aborts because JM0Node has 100 rows.
                        For j = 1 To HXLCLZS
                            If JM0Node(j, 0) = JEOR(i, 5) And JM0Node(j, 1) = QMXHLJM(i, 0) Then
                                QMXHLJM(i, 1) = j
                                GoTo 100
                            End If
                        Next
                        HXLCLZS = HXLCLZS + 1
                        If HXLCLZS > 100 Then
                            MsgBox("梁单元系梁数大于100超限！请调整输入数据。", , "桥梁参数有限元3D建模模块")
                            Exit Function
                        End If
                        JM0Node(HXLCLZS, 0) = JEOR(i, 5)
                        JM0Node(HXLCLZS, 1) = QMXHLJM(i, 0)
                        QMXHLJM(i, 1) = HXLCLZS

100:
                    End If
                End If
            Next
        End If
        '再处理非桥面系的纵梁

        For i = 1 To FJED
            ' A non-deck element only gets a tie entry when FQMXDYXXI(i, 1) exceeds 1 and
            ' FQMXDYXXI(i, 2) is positive. The matched or new index goes to FQMXDYXXI(i, 0) and is
            ' read again when the end tie beams are built.
            If JEOR(JED + i, 10) <= JEND And JEOR(JED + i, 11) > JEND And JEOR(JED + i, 0) > 0 Then
                '端部节点在本循环段内且此梁单元未被删除
                '系梁截面归类
                If FQMXDYXXI(i, 1) > 1 And FQMXDYXXI(i, 2) > 0 Then
                    For j = 1 To HXLCLZS
                        If JM0Node(j, 0) = JEOR(JED + i, 5) And JM0Node(j, 1) = FQMXDYXXI(i, 2) Then
                            FQMXDYXXI(i, 0) = j
                            GoTo 200
                        End If
                    Next
                    HXLCLZS = HXLCLZS + 1
                    If HXLCLZS > 100 Then
                        MsgBox("梁单元系梁数大于100超限！请调整输入数据。", , "桥梁参数有限元3D建模模块")
                        Exit Function
                    End If
                    JM0Node(HXLCLZS, 0) = JEOR(JED + i, 5)
                    JM0Node(HXLCLZS, 1) = FQMXDYXXI(i, 2)
                    FQMXDYXXI(i, 0) = HXLCLZS

200:
                End If
            End If
        Next
        ' Each HXLCLXXD row 1..HXLCLZS describes one tie section. It holds SEG columns 2 and 3,
        ' then height, area, IYY, IZZ and the sum IXX + IZZ + IYY, all read from index 0 of TKZ,
        ' Area, IYY, IZZ and IXX after SectionCoordinate is called with the tie section number.
        ReDim HXLCLXXD(HXLCLZS, 7)
        For i = 1 To HXLCLZS
            HXLCLXXD(i, 1) = SEG(JM0Node(i, 0), 2)
            HXLCLXXD(i, 2) = SEG(JM0Node(i, 0), 3)
            SectionCoordinate(JM0Node(i, 1), 1)
            HXLCLXXD(i, 3) = TKZ(0)
            HXLCLXXD(i, 4) = Area(0)
            HXLCLXXD(i, 5) = IYY(0)
            HXLCLXXD(i, 6) = IZZ(0)
            HXLCLXXD(i, 7) = IXX(0) + IZZ(0) + IYY(0)
        Next
        '======================================

        JNodeStruNodeDS = XYZ_Ele.BeamCJN
        ' Tie section t becomes BeamCJ(JNodeStruNodeDS + t), where JNodeStruNodeDS is the count of
        ' element records just set. The deck cross beams and non-deck tie beams use that offset.
        If HXLCLZS > 0 Then
            For i = 1 To HXLCLZS
                XYZ_Ele.BeamCJN = XYZ_Ele.BeamCJN + 1
                XYZ_Ele.BeamCJ(XYZ_Ele.BeamCJN).E = HXLCLXXD(i, 1) * 1000
                XYZ_Ele.BeamCJ(XYZ_Ele.BeamCJN).SE = HXLCLXXD(i, 1) * 400
                XYZ_Ele.BeamCJ(XYZ_Ele.BeamCJN).D = HXLCLXXD(i, 2)
                XYZ_Ele.BeamCJ(XYZ_Ele.BeamCJN).PR = 0.2
                XYZ_Ele.BeamCJ(XYZ_Ele.BeamCJN).TE = 0.00001
                XYZ_Ele.BeamCJ(XYZ_Ele.BeamCJN).H = HXLCLXXD(i, 3)
                XYZ_Ele.BeamCJ(XYZ_Ele.BeamCJN).Y = HXLCLXXD(i, 3) * 0.5
                XYZ_Ele.BeamCJ(XYZ_Ele.BeamCJN).A = HXLCLXXD(i, 4)
                XYZ_Ele.BeamCJ(XYZ_Ele.BeamCJN).Jx = HXLCLXXD(i, 5)
                XYZ_Ele.BeamCJ(XYZ_Ele.BeamCJN).Jy = HXLCLXXD(i, 6)
                XYZ_Ele.BeamCJ(XYZ_Ele.BeamCJN).J0 = HXLCLXXD(i, 7)
                ' Tie sections carry no width, so W and Wb are A / H, with X and Xb half of that
                ' and Y at half of H. For example, A = 0.6 and H = 1.5 give W = 0.4 and X = 0.2.
                Cshcdu = XYZ_Ele.BeamCJ(XYZ_Ele.BeamCJN).A / XYZ_Ele.BeamCJ(XYZ_Ele.BeamCJN).H
                XYZ_Ele.BeamCJ(XYZ_Ele.BeamCJN).W = Cshcdu
                XYZ_Ele.BeamCJ(XYZ_Ele.BeamCJN).X = Cshcdu * 0.5
                XYZ_Ele.BeamCJ(XYZ_Ele.BeamCJN).Wb = Cshcdu
                XYZ_Ele.BeamCJ(XYZ_Ele.BeamCJN).Xb = Cshcdu * 0.5
            Next

        End If
        ' 先把桥面纵横系梁单元拓扑处理好
        syj = -0.5 * (QMXHXFDSHU - 1) * QMXHXFDJU
        ' syj starts at -0.5 (QMXHXFDSHU - 1) QMXHXFDJU and steps by QMXHXFDJU, so the
        ' longitudinal lines sit symmetrically about zero offset; 3 lines at 2.5 give -2.5, 0 and
        ' 2.5. Each line is its own group counting the same active deck elements.
        For j = 0 To QMXHXFDSHU - 1
            XYZ_Ele.BeamGN = XYZ_Ele.BeamGN + 1
            XYZ_Ele.BeamGroup(XYZ_Ele.BeamGN) = 0
            For i = 1 To JED
                If JEOR(i, 10) <= JEND And JEOR(i, 11) > JEND And JEOR(i, 0) > 0 Then XYZ_Ele.BeamGroup(XYZ_Ele.BeamGN) = XYZ_Ele.BeamGroup(XYZ_Ele.BeamGN) + 1
            Next
            XYZ_Ele.BeamGroupS(XYZ_Ele.BeamGN) = "第" & XYZ_Ele.BeamGN & "组梁单元(桥面系纵梁" & j + 1 & ")单元数：" & XYZ_Ele.BeamGroup(XYZ_Ele.BeamGN)
            ' Every deck element, active or not, gets a node at its start station SXZ(i, 1) on the
            ' current line.
            For i = 1 To JED
                '生成与形成拓扑关系的节点
                jdds = SXZ(i, 1)
                ' The station jdds and offset syj go in; jdy1, Jdy2, JDY3 and DTR are read back as
                ' the node's position.
                XYZLXKJZBPYJS(jdds, syj, jdy1, Jdy2, JDY3, DTR)
                AdddNode3D(XYZ_Ele)
                XYZ_Ele.X(XYZ_Ele.Node) = jdy1
                XYZ_Ele.Y(XYZ_Ele.Node) = Jdy2
                ' The node is lowered by H − Y of the element's record, e.g. by 1.2 for H = 2 and
                ' Y = 0.8.
                XYZ_Ele.Z(XYZ_Ele.Node) = JDY3 + XYZ_Ele.BeamCJ(ADJ4(i)).Y - XYZ_Ele.BeamCJ(ADJ4(i)).H

                ' 生成单元
                If JEOR(i, 10) <= JEND And JEOR(i, 11) > JEND And JEOR(i, 0) > 0 Then
                    ' An active element opens a beam whose start is the node just added and whose
                    ' section is ADJ4(i). TRUEYUESHU(i, 1) marks that node restrained with -1.
                    XYZ_Ele.Beam = XYZ_Ele.Beam + 1
                    XYZ_Ele.BeamN3(XYZ_Ele.Beam, 3) = ADJ4(i)
                    XYZ_Ele.BeamN3(XYZ_Ele.Beam, 0) = XYZ_Ele.Node
                    If TRUEYUESHU(i, 1) = True Then XYZ_Ele.Restrict(XYZ_Ele.Node) = -1
                    ' The same start node closes the previous beam when element i - 1 is active,
                    ' so consecutive elements share one node, and a restraint at the end of i - 1
                    ' also lands here.
                    If i > 1 Then
                        If TRUEYUESHU(i - 1, 2) = True Then XYZ_Ele.Restrict(XYZ_Ele.Node) = -1
                        If XYZ_Ele.Beam > 0 Then
                            If JEOR(i - 1, 10) <= JEND And JEOR(i - 1, 11) > JEND And JEOR(i - 1, 0) > 0 Then
                                XYZ_Ele.BeamN3(XYZ_Ele.Beam - 1, 1) = XYZ_Ele.Node
                            End If
                            ' A beam whose two ends got the same node stops assembly.
                            If XYZ_Ele.BeamN3(XYZ_Ele.Beam - 1, 1) = XYZ_Ele.BeamN3(XYZ_Ele.Beam - 1, 0) Then
                                MsgBox(i & "号桥面系单元转换为空间梁格时节点号重合错！请检查输入数据。", , "桥梁参数有限元3D建模模块")
                                Exit Function
                            End If
                        End If
                    End If
                    ' Each active beam gets its own orientation node H above the reference point,
                    ' flagged -2 in Restrict and kept in column 2.
                    AdddNode3D(XYZ_Ele)
                    XYZ_Ele.X(XYZ_Ele.Node) = jdy1
                    XYZ_Ele.Y(XYZ_Ele.Node) = Jdy2
                    XYZ_Ele.Z(XYZ_Ele.Node) = JDY3 + XYZ_Ele.BeamCJ(ADJ4(i)).H
                    XYZ_Ele.Restrict(XYZ_Ele.Node) = -2
                    XYZ_Ele.BeamN3(XYZ_Ele.Beam, 2) = XYZ_Ele.Node
                    ' Only the last deck element also needs an end node, placed at SXZ(JED, 5) and
                    ' lowered like the start nodes.
                    If i = JED Then
                        jdds = SXZ(JED, 5)
                        XYZLXKJZBPYJS(jdds, syj, jdy1, Jdy2, JDY3, DTR)
                        AdddNode3D(XYZ_Ele)
                        XYZ_Ele.X(XYZ_Ele.Node) = jdy1
                        XYZ_Ele.Y(XYZ_Ele.Node) = Jdy2
                        XYZ_Ele.Z(XYZ_Ele.Node) = JDY3 + XYZ_Ele.BeamCJ(ADJ4(i)).Y - XYZ_Ele.BeamCJ(ADJ4(i)).H
                        XYZ_Ele.BeamN3(XYZ_Ele.Beam, 1) = XYZ_Ele.Node
                        If TRUEYUESHU(i, 2) = True Then XYZ_Ele.Restrict(XYZ_Ele.Node) = -1
                        If XYZ_Ele.BeamN3(XYZ_Ele.Beam, 1) = XYZ_Ele.BeamN3(XYZ_Ele.Beam, 0) Then
                            MsgBox(i & "号桥面系单元转换为空间梁格时节点号重合错！请检查输入数据。", , "桥梁参数有限元3D建模模块")
                            Exit Function
                        End If
                    End If
                Else
                    '处理约束问题 如果中间节点也是约束点 下面有道理
                    If i > 1 Then
                        If JEOR(i - 1, 10) <= JEND And JEOR(i - 1, 11) > JEND And JEOR(i - 1, 0) > 0 Then
                            XYZ_Ele.BeamN3(XYZ_Ele.Beam, 1) = XYZ_Ele.Node
                        Else '此处处理梁格无横系梁这样形成的内部死节点问题
                            XYZ_Ele.Restrict(XYZ_Ele.Node) = -2
                        End If
                    End If
                End If
            Next
            syj = syj + QMXHXFDJU

        Next
        ' NodeStructure first marks the last longitudinal deck node; it is overwritten later by
        ' tie-beam orientation nodes and by the node count before TrussEleSet.
        NodeStructure = XYZ_Ele.Node
        If QMXHXFDSHU > 1 Then
            '形成桥面系横梁
            JDH = XYZ_Ele.Beam
            ' Cross beams join the lines at the start station of each active deck element with
            ' QMXHLJM(i, 0) > 0. NODECLOSE2DS returns in KH the node for that station and offset,
            ' and n lines give n − 1 chained segments sharing one orientation node 1 above the
            ' first line's node.
            For i = 1 To JED
                If JEOR(i, 10) <= JEND And JEOR(i, 11) > JEND And JEOR(i, 0) > 0 Then
                    '端部节点在本循环段内且此梁单元未被删除
                    '桥面系纵梁与横梁的拓扑处理
                    If QMXHLJM(i, 0) > 0 Then  '判断此横梁是否起到横梁的作用
                        jdds = SXZ(i, 1)
                        syj = -0.5 * (QMXHXFDSHU - 1) * QMXHXFDJU
                        NODECLOSE2DS(XYZ_Ele, jdds, syj, KH)
                        XYZ_Ele.Beam = XYZ_Ele.Beam + 1
                        XYZ_Ele.BeamN3(XYZ_Ele.Beam, 0) = KH
                        XYZ_Ele.BeamN3(XYZ_Ele.Beam, 3) = JNodeStruNodeDS + QMXHLJM(i, 1)
                        AdddNode3D(XYZ_Ele)
                        XYZ_Ele.X(XYZ_Ele.Node) = XYZ_Ele.X(KH)
                        XYZ_Ele.Y(XYZ_Ele.Node) = XYZ_Ele.Y(KH)
                        XYZ_Ele.Z(XYZ_Ele.Node) = XYZ_Ele.Z(KH) + 1
                        XYZ_Ele.Restrict(XYZ_Ele.Node) = -2
                        XYZ_Ele.BeamN3(XYZ_Ele.Beam, 2) = XYZ_Ele.Node
                        For j = 1 To QMXHXFDSHU - 1
                            '生成单元
                            syj = syj + QMXHXFDJU
                            NODECLOSE2DS(XYZ_Ele, jdds, syj, KH)
                            XYZ_Ele.BeamN3(XYZ_Ele.Beam, 1) = KH
                            If XYZ_Ele.BeamN3(XYZ_Ele.Beam, 1) = XYZ_Ele.BeamN3(XYZ_Ele.Beam, 0) Then
                                MsgBox(i & "号桥面系单元系梁转换为空间梁格时节点号重合错！请检查输入数据。", , "桥梁参数有限元3D建模模块")
                                Exit Function
                            End If
                            If j < QMXHXFDSHU - 1 Then
                                XYZ_Ele.Beam = XYZ_Ele.Beam + 1
                                XYZ_Ele.BeamN3(XYZ_Ele.Beam, 0) = KH
                                XYZ_Ele.BeamN3(XYZ_Ele.Beam, 3) = JNodeStruNodeDS + QMXHLJM(i, 1)
                                XYZ_Ele.BeamN3(XYZ_Ele.Beam, 2) = XYZ_Ele.Node
                            End If
                        Next
                    End If
                End If
            Next
            ' The cross-beam group is only created when at least one cross beam was emitted after
            ' JDH.
            If XYZ_Ele.Beam - JDH > 0 Then
                XYZ_Ele.BeamGN = XYZ_Ele.BeamGN + 1
                XYZ_Ele.BeamGroup(XYZ_Ele.BeamGN) = XYZ_Ele.Beam - JDH
                XYZ_Ele.BeamGroupS(XYZ_Ele.BeamGN) = "第" & XYZ_Ele.BeamGN & "组梁单元（桥面系横梁）单元数：" & XYZ_Ele.BeamGroup(XYZ_Ele.BeamGN)
            End If
        End If


        ' JDH is the last deck beam and NodeQMX the last deck node; both separate deck items from
        ' non-deck ones in the searches and orientation choices below.
        JDH = XYZ_Ele.Beam
        NodeQMX = XYZ_Ele.Node
        '=======================================
        '5    计算非桥面系的节点数

        JDYC(0) = 0
        If FJED > 0 Then
            For i = 1 To FJED
                If JEOR(i + JED, 10) <= JEND And JEOR(i + JED, 11) > JEND And JEOR(i + JED, 0) > 0 Then
                    '形成非桥面系纵梁
                    If i > 1 Then
                        ' A new run starts when the row count changes, when FQMX3JDTRUE flags the
                        ' element, or when both spacing comparisons differ by more than 0.005. It
                        ' also starts when the start is not the previous end and the end is not
                        ' the previous start. For example, three end-to-end elements with 2 rows
                        ' give runs 1, 1, 1, and a fourth with 3 rows starts run 2.
                        If FQMXDYXXI(i, 1) <> FQMXDYXXI(i - 1, 1) Or FQMX3JDTRUE(JED + i, 1) = True Or (Math.Abs(FQMXDYXXD(i, 1) - FQMXDYXXD(i - 1, 2)) > 0.005F And Math.Abs(FQMXDYXXD(i, 2) - FQMXDYXXD(i - 1, 1)) > 0.005F) Or (Not JEOR(JED + i, 1) = JEOR(JED + i - 1, 2) And Not JEOR(JED + i, 2) = JEOR(JED + i - 1, 1)) Then '此处只考虑梁端相连，没考虑梁中连
                            JDYC(0) = JDYC(0) + 1
                        End If
                    Else
                        JDYC(0) = 1
                    End If
                    JDYC(i) = JDYC(0)
                End If
            Next
        End If
        JNodeJm0ks = 0
        '6      形成非桥面系的真实节点拓扑关系
        JNodeQmxNodeDS = 0
        ' Runs are built one after another, and JNodeQmxNodeDS is reset to the node count after
        ' each run, so later searches can tell nodes of earlier runs.
        If FJED > 0 And JDYC(0) > 0 Then

            For j = 1 To JDYC(0)
                ' JB1 and JB2 start at opposite extremes so the scan leaves the first and last
                ' element of run j.
                JB1 = FJED
                JB2 = 1
                For i = 1 To FJED
                    If JDYC(i) = j Then
                        If JB1 > i Then JB1 = i
                        If JB2 < i Then JB2 = i
                    End If
                Next

                '生成第J种类型的非桥面系梁单元节点
                For k = 1 To FQMXDYXXI(JB1, 1)
                    ' Each row k, counted from the first element's FQMXDYXXI(JB1, 1), becomes one
                    ' group whose size is the run length before compaction.
                    XYZ_Ele.BeamGN = XYZ_Ele.BeamGN + 1
                    XYZ_Ele.BeamGroup(XYZ_Ele.BeamGN) = JB2 - JB1 + 1
                    XYZ_Ele.BeamGroupS(XYZ_Ele.BeamGN) = "第" & XYZ_Ele.BeamGN & "组梁单元（非桥面系" & k & " 排单元号：" & JB1 & "-" & JB2 & ")单元数:" & XYZ_Ele.BeamGroup(XYZ_Ele.BeamGN)
                    For i = JED + JB1 To JED + JB2
                        ' Nodes sit at the mid-station of SXZ(i, 1) and SXZ(i, 2). Row offsets are
                        ' centred on zero, so 3 rows at spacing 1.2 give -1.2, 0 and 1.2, and syj2
                        ' is the mean of SXZ(i, 3) and SXZ(i, 4) less LiMianZuoBiao_Z at that
                        ' station.
                        jdds = (SXZ(i, 1) + SXZ(i, 2)) * 0.5
                        syj = (-(FQMXDYXXI(i - JED, 1) - 1)) * FQMXDYXXD(i - JED, 1) / 2 + (k - 1) * FQMXDYXXD(i - JED, 1)
                        syj2 = (SXZ(i, 3) + SXZ(i, 4)) * 0.5 - LiMianZuoBiao_Z(jdds)
                        XYZLXKJZBPYJS(jdds, syj, jdy1, Jdy2, JDY3, DTR)
                        AdddNode3D(XYZ_Ele)
                        XYZ_Ele.X(XYZ_Ele.Node) = jdy1
                        XYZ_Ele.Y(XYZ_Ele.Node) = Jdy2
                        XYZ_Ele.Z(XYZ_Ele.Node) = JDY3 + syj2
                        XYZ_Ele.Beam = XYZ_Ele.Beam + 1
                        XYZ_Ele.BeamN3(XYZ_Ele.Beam, 0) = XYZ_Ele.Node
                        If TRUEYUESHU(i, 1) = True Then XYZ_Ele.Restrict(XYZ_Ele.Node) = -1
                        XYZ_Ele.BeamN3(XYZ_Ele.Beam, 3) = ADJ4(i)
                        '如果其两端打连节点与桥面系打横梁节点重合的话则把此节点删除
                        If JEOR(i, 1) < JED + 2 Then ' 只有和桥面系相连时做如下判断
                            ' NODECLOSE2DS gives a node KH for this station and offset. Within
                            ' 0.005 the new node is dropped by stepping Node back and the beam
                            ' starts at KH; otherwise both nodes are queued in Adspcross for a
                            ' rigid arm.
                            NODECLOSE2DS(XYZ_Ele, jdds, syj, KH)
                            SCSDBU = Distance3D(XYZ_Ele.X(KH), XYZ_Ele.Y(KH), XYZ_Ele.Z(KH), XYZ_Ele.X(XYZ_Ele.Node), XYZ_Ele.Y(XYZ_Ele.Node), XYZ_Ele.Z(XYZ_Ele.Node))
                            If SCSDBU < 0.005F Then
                                XYZ_Ele.Node = XYZ_Ele.Node - 1
                                XYZ_Ele.BeamN3(XYZ_Ele.Beam, 0) = KH
                            Else
                                JNodeJm0ks = JNodeJm0ks + 1
                                Adspcross(JNodeJm0ks, 0) = XYZ_Ele.Node  ' 新节点
                                Adspcross(JNodeJm0ks, 1) = KH    ' 旧节点
                            End If
                        End If
                        '最后一端与钢（砼）横梁的处理
                        ' 若其两端打连节点与钢（砼）横梁节点重合的话则把此节点删除
                        If j > 0 And i = JED + JB1 And FQMXDYTRUE(i, 1, JNodeJm0) = True Then
                            ' When FQMXDYTRUE reports a link at the run's first element,
                            ' NODECLOSE3D is called with NodeQMX and Node − 1 and returns a
                            ' distance and a node KH. A near node is reused; otherwise the pair is
                            ' queued, with KH kept positive only above NodeQMX and up to
                            ' JNodeQmxNodeDS, and negated otherwise.
                            SCSDBU = NODECLOSE3D(XYZ_Ele, XYZ_Ele.Node, NodeQMX, XYZ_Ele.Node - 1, KH)
                            If SCSDBU < 0.005F Then
                                XYZ_Ele.Node = XYZ_Ele.Node - 1
                                XYZ_Ele.BeamN3(XYZ_Ele.Beam, 0) = KH
                            Else
                                JNodeJm0ks = JNodeJm0ks + 1
                                Adspcross(JNodeJm0ks, 0) = XYZ_Ele.Node
                                If KH <= JNodeQmxNodeDS And KH > NodeQMX Then
                                    Adspcross(JNodeJm0ks, 1) = KH
                                Else
                                    Adspcross(JNodeJm0ks, 1) = -KH
                                End If
                            End If
                        End If
                        ' From the second element of the run on, the start node also closes the
                        ' previous beam, chaining the run into shared nodes.
                        If i > JED + JB1 Then
                            XYZ_Ele.BeamN3(XYZ_Ele.Beam - 1, 1) = XYZ_Ele.Node
                            If XYZ_Ele.BeamN3(XYZ_Ele.Beam - 1, 1) = XYZ_Ele.BeamN3(XYZ_Ele.Beam - 1, 0) Then
                                MsgBox(i & "单元转换为空间梁格时节点号重合错！请检查输入数据。", , "桥梁参数有限元3D建模模块")
                                Exit Function
                            End If
                        End If
                        ' The orientation node is shifted using the element's angle DTR from its
                        ' SXZ points: the station moves by −H sin DTR and the height by Y cos DTR,
                        ' so with DTR = 0 it sits Y above the node.
                        DTR = Angle_p1_p2(SXZ(i, 1), SXZ(i, 3), SXZ(i, 5), SXZ(i, 7))
                        jdds = jdds - XYZ_Ele.BeamCJ(ADJ4(i)).H * Math.Sin(DTR)
                        syj2 = syj2 + XYZ_Ele.BeamCJ(ADJ4(i)).Y * Math.Cos(DTR)
                        XYZLXKJZBPYJS(jdds, syj, jdy1, Jdy2, JDY3, DTR)
                        AdddNode3D(XYZ_Ele)
                        XYZ_Ele.X(XYZ_Ele.Node) = jdy1
                        XYZ_Ele.Y(XYZ_Ele.Node) = Jdy2
                        XYZ_Ele.Z(XYZ_Ele.Node) = JDY3 + syj2
                        XYZ_Ele.BeamN3(XYZ_Ele.Beam, 2) = XYZ_Ele.Node
                        XYZ_Ele.Restrict(XYZ_Ele.Node) = -2
                        ' The run's last element also gets an end node at the mid-station of
                        ' SXZ(i, 5) and SXZ(i, 6), using the end spacing FQMXDYXXD(JB2, 2) and the
                        ' mean of SXZ(i, 7) and SXZ(i, 8).
                        If i = JED + JB2 Then
                            jdds = (SXZ(i, 5) + SXZ(i, 6)) * 0.5
                            syj = (-(FQMXDYXXI(JB2, 1) - 1)) * FQMXDYXXD(JB2, 2) / 2 + (k - 1) * FQMXDYXXD(JB2, 2)
                            syj2 = (SXZ(i, 7) + SXZ(i, 8)) * 0.5 - LiMianZuoBiao_Z(jdds)
                            XYZLXKJZBPYJS(jdds, syj, jdy1, Jdy2, JDY3, DTR)
                            AdddNode3D(XYZ_Ele)
                            XYZ_Ele.X(XYZ_Ele.Node) = jdy1
                            XYZ_Ele.Y(XYZ_Ele.Node) = Jdy2
                            XYZ_Ele.Z(XYZ_Ele.Node) = JDY3 + syj2
                            XYZ_Ele.BeamN3(XYZ_Ele.Beam, 1) = XYZ_Ele.Node
                            If TRUEYUESHU(i, 2) = True Then XYZ_Ele.Restrict(XYZ_Ele.Node) = -1
                            If JEOR(i, 2) < JED + 2 Then ' 只有和桥面系相连时
                                ' Same coincidence test as at the start, applied to the end node.
                                NODECLOSE2DS(XYZ_Ele, jdds, syj, KH)
                                SCSDBU = Distance3D(XYZ_Ele.X(KH), XYZ_Ele.Y(KH), XYZ_Ele.Z(KH), XYZ_Ele.X(XYZ_Ele.Node), XYZ_Ele.Y(XYZ_Ele.Node), XYZ_Ele.Z(XYZ_Ele.Node))
                                If SCSDBU < 0.005F Then
                                    XYZ_Ele.Node = XYZ_Ele.Node - 1
                                    XYZ_Ele.BeamN3(XYZ_Ele.Beam, 1) = KH
                                Else
                                    JNodeJm0ks = JNodeJm0ks + 1
                                    Adspcross(JNodeJm0ks, 0) = XYZ_Ele.Node  ' 新节点
                                    Adspcross(JNodeJm0ks, 1) = KH    ' 老节点
                                End If
                            End If
                            If XYZ_Ele.BeamN3(XYZ_Ele.Beam, 1) = XYZ_Ele.BeamN3(XYZ_Ele.Beam, 0) Then
                                MsgBox(i & "单元转换为空间梁格时节点号重合错！请检查输入数据。", , "桥梁参数有限元3D建模模块")
                                Exit Function
                            End If
                            ' 若其两端打连节点与钢（砼）横梁节点重合的话则把此节点删除
                            If j > 0 And FQMXDYTRUE(i, 2, JNodeJm0) = True Then
                                ' Mirror of the start-side link test for the end node; a merge
                                ' here can make both ends equal, so that is checked again.
                                SCSDBU = NODECLOSE3D(XYZ_Ele, XYZ_Ele.Node, NodeQMX, XYZ_Ele.Node - 1, KH)
                                If SCSDBU < 0.005F Then
                                    XYZ_Ele.Node = XYZ_Ele.Node - 1
                                    XYZ_Ele.BeamN3(XYZ_Ele.Beam, 1) = KH
                                    If XYZ_Ele.BeamN3(XYZ_Ele.Beam, 1) = XYZ_Ele.BeamN3(XYZ_Ele.Beam, 0) Then
                                        MsgBox(i & "单元转换为空间梁格时节点号重合错！请检查输入数据。", , "桥梁参数有限元3D建模模块")
                                        Exit Function
                                    End If
                                Else
                                    JNodeJm0ks = JNodeJm0ks + 1
                                    Adspcross(JNodeJm0ks, 0) = XYZ_Ele.Node
                                    If KH <= JNodeQmxNodeDS And KH > NodeQMX Then
                                        Adspcross(JNodeJm0ks, 1) = KH
                                    Else
                                        Adspcross(JNodeJm0ks, 1) = -KH
                                    End If
                                End If
                            End If
                        End If
                    Next
                Next
                JNodeQmxNodeDS = XYZ_Ele.Node
            Next
            ' JNodeJm0 closes the non-deck node range and bounds the NODECLOSE3D searches of the
            ' end tie beams.
            JNodeJm0 = XYZ_Ele.Node
            For i = 1 To FJED
                If JEOR(i + JED, 10) <= JEND And JEOR(i + JED, 11) > JEND And JEOR(i + JED, 0) > 0 And JEOR(i + JED, 0) > 0 Then
                    '处理端部非桥面系与桥面系间系梁问题
                    If FQMXDYXXI(i, 1) > 1 And FQMXDYXXI(i, 2) > 0 Then
                        ' JH1 is spacing / tie height + 1 converted to Integer with rounding; 1.2
                        ' / 0.5 + 1 = 3.4 gives 3. Each of the FQMXDYXXI(i, 1) − 1 gaps between
                        ' rows gets JH1 segments.
                        JH1 = FQMXDYXXD(i, 1) / HXLCLXXD(FQMXDYXXI(i, 0), 3) + 1
                        XYZ_Ele.BeamGN = XYZ_Ele.BeamGN + 1
                        XYZ_Ele.BeamGroup(XYZ_Ele.BeamGN) = (FQMXDYXXI(i, 1) - 1) * JH1
                        XYZ_Ele.BeamGroupS(XYZ_Ele.BeamGN) = "第" & XYZ_Ele.BeamGN & "组梁单元（非桥面" & i & " 单元1端系梁)单元数:" & (FQMXDYXXI(i, 1) - 1) * JH1
                        jdds = (SXZ(JED + i, 1) + SXZ(JED + i, 2)) * 0.5
                        syj2 = (SXZ(JED + i, 3) + SXZ(JED + i, 4)) * 0.5 - LiMianZuoBiao_Z(jdds)
                        ' Gap JM starts at row JM's offset and advances by spacing / JH1, e.g. 0.4
                        ' for spacing 1.2 and JH1 = 3.
                        For JM = 1 To FQMXDYXXI(i, 1) - 1
                            syj = (-(FQMXDYXXI(i, 1) - 1)) * FQMXDYXXD(i, 1) / 2 + (JM - 1) * FQMXDYXXD(i, 1)
                            For j2 = 0 To JH1
                                AdddNode3D(XYZ_Ele)
                                XYZLXKJZBPYJS(jdds, syj, jdy1, Jdy2, JDY3, DTR)
                                XYZ_Ele.X(XYZ_Ele.Node) = jdy1
                                XYZ_Ele.Y(XYZ_Ele.Node) = Jdy2
                                XYZ_Ele.Z(XYZ_Ele.Node) = JDY3 + syj2
                                XYZ_Ele.Beam = XYZ_Ele.Beam + 1
                                XYZ_Ele.BeamN3(XYZ_Ele.Beam, 0) = XYZ_Ele.Node
                                XYZ_Ele.BeamN3(XYZ_Ele.Beam, 3) = JNodeStruNodeDS + FQMXDYXXI(i, 0)
                                ' The first point drops its fresh node for the node KH returned by
                                ' NODECLOSE3D. It then adds one orientation node 1 above, stored
                                ' as NodeStructure and shared by the rest of the gap.
                                If j2 = 0 Then
                                    SCSDBU = NODECLOSE3D(XYZ_Ele, XYZ_Ele.Node, NodeQMX, JNodeJm0, KH)
                                    XYZ_Ele.Node = XYZ_Ele.Node - 1
                                    XYZ_Ele.BeamN3(XYZ_Ele.Beam, 0) = KH
                                Else
                                    ' Later points close the previous segment at the new node.
                                    XYZ_Ele.BeamN3(XYZ_Ele.Beam - 1, 1) = XYZ_Ele.Node
                                    If XYZ_Ele.BeamN3(XYZ_Ele.Beam - 1, 1) = XYZ_Ele.BeamN3(XYZ_Ele.Beam - 1, 0) Then
                                        MsgBox(i & "号非桥面系单元系梁转换为空间梁格时节点号重合错！请检查输入数据。", , "桥梁参数有限元3D建模模块")
                                        Exit Function
                                    End If
                                End If
                                If j2 = 0 Then
                                    AdddNode3D(XYZ_Ele)
                                    XYZ_Ele.X(XYZ_Ele.Node) = jdy1
                                    XYZ_Ele.Y(XYZ_Ele.Node) = Jdy2
                                    XYZ_Ele.Z(XYZ_Ele.Node) = JDY3 + syj2 + 1
                                    XYZ_Ele.BeamN3(XYZ_Ele.Beam, 2) = XYZ_Ele.Node
                                    XYZ_Ele.Restrict(XYZ_Ele.Node) = -2
                                    NodeStructure = XYZ_Ele.Node
                                Else
                                    XYZ_Ele.BeamN3(XYZ_Ele.Beam, 2) = NodeStructure
                                End If
                                syj = syj + FQMXDYXXD(i, 1) / JH1
                            Next
                            ' The point made at j2 = JH1 lies on the next row, so its node and the
                            ' beam it opened are dropped. The previous segment then ends at the
                            ' node found there.
                            SCSDBU = NODECLOSE3D(XYZ_Ele, XYZ_Ele.Node, NodeQMX, JNodeJm0, KH)
                            XYZ_Ele.Node = XYZ_Ele.Node - 1
                            XYZ_Ele.Beam = XYZ_Ele.Beam - 1
                            XYZ_Ele.BeamN3(XYZ_Ele.Beam, 1) = KH
                            If XYZ_Ele.BeamN3(XYZ_Ele.Beam, 1) = XYZ_Ele.BeamN3(XYZ_Ele.Beam, 0) Then
                                MsgBox(i & "号非桥面系单元系梁转换为空间梁格时节点号重合错！请检查输入数据。", , "桥梁参数有限元3D建模模块")
                                Exit Function
                            End If
                        Next
                    End If
                End If
            Next

        End If
        ' JM0KH and JMK0 are the orientation nodes of the first beam and of the last deck beam;
        ' rigid arms pick one of them.
        JM0KH = XYZ_Ele.BeamN3(0, 2)
        JMK0 = XYZ_Ele.BeamN3(JDH, 2)
        NodeStructure = XYZ_Ele.Node
        ' TrussEleSet runs after all beam nodes exist and receives the queued pairs in Adspcross;
        ' a False result ends assembly.
        If TrussEleSet(Adspcross, XYZ_Ele) = False Then Exit Function
        ' jdds tracks the smallest EA, seeded with record 0, and JD0 the largest, with JB1 as its
        ' record. Any record with EA below 0.001 stops assembly.
        jdds = XYZ_Ele.BeamCJ(0).E * XYZ_Ele.BeamCJ(0).A
        JD0 = 0
        For i = 1 To XYZ_Ele.BeamCJN
            Cshcdu = XYZ_Ele.BeamCJ(i).E * XYZ_Ele.BeamCJ(i).A
            If Cshcdu < 0.001F Then MsgBox(i & "组梁单元轴向刚度太小，请检查数据！", , "桥梁参数有限元3D建模模块") : Exit Function
            If Cshcdu < jdds Then jdds = Cshcdu
            If Cshcdu > JD0 Then JD0 = Cshcdu : JB1 = i  '先求梁截面的最小值，由于实际梁是由软硬段组成的 ，只要有一段很软就会造成整体单元的不稳定,故先去掉不合理的
        Next
        ' A spread wider than 1000000 between largest and smallest EA asks the user. Yes scales E
        ' of the stiffest record so its EA becomes exactly 1000000 times the smallest; a minimum
        ' of 1000 and a maximum of 5000000000 multiply E by 0.2.
        If jdds * 1000000.0 < JD0 Then
            i = MsgBox(JB1 & "组梁单元轴向刚度太大，结构不稳定！请选择：自动调整弹模(Y)或退回自己修改参数(N)", vbYesNo, "桥梁参数有限元3D建模模块")
            If i = vbYes Then
                XYZ_Ele.BeamCJ(JB1).E = 1000000.0 * jdds / JD0 * XYZ_Ele.BeamCJ(JB1).E
            Else
                Exit Function
            End If
        End If
        ' Record 0 is capped the same way without asking, since every rigid arm uses it.
        Cshcdu = XYZ_Ele.BeamCJ(0).E * XYZ_Ele.BeamCJ(0).A
        If Cshcdu > 1000000.0 * jdds Then
            XYZ_Ele.BeamCJ(0).E = 1000000.0 * jdds / Cshcdu * XYZ_Ele.BeamCJ(0).E
        End If
        ' Each truss group 0..TrussGN must have |E·A| of at least 0.001.
        For i = 0 To XYZ_Ele.TrussGN
            Cshcdu = Math.Abs(XYZ_Ele.TrussGroupE(i) * XYZ_Ele.TrussGroupA(i))
            If Cshcdu < 0.001F Then MsgBox(i & "组桁架单元轴向刚度太小(EA=" & Format(Cshcdu, "0.00000") & ")，结构不稳定，请检查数据！", , "桥梁参数有限元3D建模模块") : Exit Function
            If Cshcdu < jdds Then jdds = Cshcdu
        Next
        KHXH = 0
        ' A positive Restrict value on a truss end node is read as the number of a linked node. If
        ' that node is restrained the truss node becomes restrained too; otherwise a rigid arm
        ' with section 0 joins them and the link is cleared to 0.
        If XYZ_Ele.Truss >= 0 Then
            For i = 0 To XYZ_Ele.Truss
                For j = 0 To 1
                    If j = 0 Then
                        YK = XYZ_Ele.TrussN1(i)
                    Else
                        YK = XYZ_Ele.TrussN2(i)
                    End If
                    If XYZ_Ele.Restrict(YK) > 0 Then
                        If XYZ_Ele.Restrict(XYZ_Ele.Restrict(YK)) = -1 Then
                            XYZ_Ele.Restrict(YK) = -1
                        Else
                            KHXH = KHXH + 1
                            XYZ_Ele.Beam = XYZ_Ele.Beam + 1
                            XYZ_Ele.BeamN3(XYZ_Ele.Beam, 0) = XYZ_Ele.Restrict(YK)
                            XYZ_Ele.BeamN3(XYZ_Ele.Beam, 1) = YK
                            XYZ_Ele.Restrict(XYZ_Ele.BeamN3(XYZ_Ele.Beam, 1)) = 0
                            ' The arm's orientation node is whichever of JM0KH and JMK0 lies
                            ' farther in plan from the node, with ties going to JMK0.
                            Cshcdu = Distance2D(XYZ_Ele.X(JMK0), XYZ_Ele.Y(JMK0), XYZ_Ele.X(XYZ_Ele.BeamN3(XYZ_Ele.Beam, 1)), XYZ_Ele.Y(XYZ_Ele.BeamN3(XYZ_Ele.Beam, 1)))
                            jdds = Distance2D(XYZ_Ele.X(JM0KH), XYZ_Ele.Y(JM0KH), XYZ_Ele.X(XYZ_Ele.BeamN3(XYZ_Ele.Beam, 1)), XYZ_Ele.Y(XYZ_Ele.BeamN3(XYZ_Ele.Beam, 1)))
                            If Cshcdu < jdds Then
                                XX1 = JM0KH
                            Else
                                XX1 = JMK0
                            End If
                            XYZ_Ele.BeamN3(XYZ_Ele.Beam, 2) = XX1
                            XYZ_Ele.BeamN3(XYZ_Ele.Beam, 3) = 0
                        End If
                    End If
                Next
            Next
        End If
        If JNodeJm0ks > 0 Then
            ' AddGB receives the queued pairs and the node and beam boundaries before each pair
            ' becomes a rigid arm with section 0 and the same orientation rule.
            AddGB(JNodeJm0ks, Adspcross, NodeQMX, JNodeQmxNodeDS, JDH, XYZ_Ele)
            For i = 1 To JNodeJm0ks
                KHXH = KHXH + 1
                XYZ_Ele.Beam = XYZ_Ele.Beam + 1
                XYZ_Ele.BeamN3(XYZ_Ele.Beam, 0) = Adspcross(i, 0)
                XYZ_Ele.BeamN3(XYZ_Ele.Beam, 1) = Adspcross(i, 1)
                Cshcdu = Distance2D(XYZ_Ele.X(JMK0), XYZ_Ele.Y(JMK0), XYZ_Ele.X(Adspcross(i, 1)), XYZ_Ele.Y(Adspcross(i, 1)))
                jdds = Distance2D(XYZ_Ele.X(JM0KH), XYZ_Ele.Y(JM0KH), XYZ_Ele.X(Adspcross(i, 1)), XYZ_Ele.Y(Adspcross(i, 1)))
                If Cshcdu < jdds Then
                    XX1 = JM0KH
                Else
                    XX1 = JMK0
                End If
                XYZ_Ele.BeamN3(XYZ_Ele.Beam, 2) = XX1
                XYZ_Ele.BeamN3(XYZ_Ele.Beam, 3) = 0
            Next
        End If
        ' Truss-link arms and queued arms share one group counted by KHXH.
        If KHXH > 0 Then
            XYZ_Ele.BeamGN = XYZ_Ele.BeamGN + 1
            XYZ_Ele.BeamGroup(XYZ_Ele.BeamGN) = KHXH
            XYZ_Ele.BeamGroupS(XYZ_Ele.BeamGN) = "第" & XYZ_Ele.BeamGN & "组梁单元（刚臂）单元数:" & KHXH
        End If
        ' Releases JiemianTX, SXZB and SXZB3 once assembly no longer reads them.
        Erase JiemianTX, SXZB, SXZB3

        If XYZ_Ele.BeamGN >= 0 Then
            ' Trims to the used sizes; BeamN3 is rebuilt below instead.
            ReDim Preserve XYZ_Ele.BeamGroup(XYZ_Ele.BeamGN)
            ReDim Preserve XYZ_Ele.BeamCJ(XYZ_Ele.BeamCJN)
            ReDim Preserve XYZ_Ele.BeamGroupS(XYZ_Ele.BeamGN)
            ReDim N03(XYZ_Ele.Beam, 3)
            KLLZ = -1
            JDH = -1
            ' Compaction walks BeamN3 in order, taking BeamGroup(i) rows per group, so the group
            ' counts must match the row order; HZGRX is the first row of the current group.
            For i = 0 To XYZ_Ele.BeamGN
                HZGRX = KLLZ + 1
                For j = 1 To XYZ_Ele.BeamGroup(i)
                    KLLZ = KLLZ + 1
                    If j > 1 Then
                        ' A beam with the same two end nodes, in either direction, as an earlier
                        ' beam of the same group is dropped; repeats across groups are kept.
                        For L = KLLZ - 1 To HZGRX Step -1
                            If (XYZ_Ele.BeamN3(KLLZ, 0) = XYZ_Ele.BeamN3(L, 0) And XYZ_Ele.BeamN3(KLLZ, 1) = XYZ_Ele.BeamN3(L, 1)) Or (XYZ_Ele.BeamN3(KLLZ, 0) = XYZ_Ele.BeamN3(L, 1) And XYZ_Ele.BeamN3(KLLZ, 1) = XYZ_Ele.BeamN3(L, 0)) Then
                                XYZ_Ele.BeamGroup(i) = XYZ_Ele.BeamGroup(i) - 1
                                GoTo line3
                            End If
                        Next
                    End If
                    '再判重合节点
                    If XYZ_Ele.BeamN3(KLLZ, 0) = XYZ_Ele.BeamN3(KLLZ, 1) Or XYZ_Ele.BeamN3(KLLZ, 0) = 0 Or XYZ_Ele.BeamN3(KLLZ, 1) = 0 Then
                        ' Beams with equal ends or an end at node 0 are dropped too.
                        XYZ_Ele.BeamGroup(i) = XYZ_Ele.BeamGroup(i) - 1
                    Else
                        ' A beam shorter than 0.005 is dropped. Survivors are copied in order to
                        ' N03, and every drop lowers its group count; a group of 3 whose second
                        ' beam repeats the first reversed ends with 2.
                        jdds = Distance3D(XYZ_Ele.X(XYZ_Ele.BeamN3(KLLZ, 0)), XYZ_Ele.Y(XYZ_Ele.BeamN3(KLLZ, 0)), XYZ_Ele.Z(XYZ_Ele.BeamN3(KLLZ, 0)), XYZ_Ele.X(XYZ_Ele.BeamN3(KLLZ, 1)), XYZ_Ele.Y(XYZ_Ele.BeamN3(KLLZ, 1)), XYZ_Ele.Z(XYZ_Ele.BeamN3(KLLZ, 1)))
                        If jdds < 0.005F Then
                            XYZ_Ele.BeamGroup(i) = XYZ_Ele.BeamGroup(i) - 1
                        Else
                            JDH = JDH + 1
                            For N1 = 0 To 3
                                N03(JDH, N1) = XYZ_Ele.BeamN3(KLLZ, N1)
                            Next
                        End If
                    End If
line3:
                Next
            Next
            ' Beam becomes the last kept index, -1 if nothing survived, and BeamN3 is replaced by
            ' the compacted table.
            XYZ_Ele.Beam = JDH
            ReDim XYZ_Ele.BeamN3(XYZ_Ele.Beam, 3)
            XYZ_Ele.BeamN3 = N03
        End If
        BeamEleSet = True
        Exit Function
line4:
        ' Reached only through the error handler, so the result stays False.
        MsgBox("提取梁单元信息时出错！请检查输入数据。", , "桥梁参数有限元3D建模模块")
    End Function
End Module
