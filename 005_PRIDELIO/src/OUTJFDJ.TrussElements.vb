' Generates the bar and cable elements of a finite-element model, appending new nodes to the
' shared Xyz and JLBRB tables through the running NodeNumber counter. TrussEleSet fills XYZ_Ele in
' three stages: cable groups built from the JEOR/SXZ rows after offset N, support bars read from
' ZCHGJYXXD, and, when JC0 > 0 and SolidGJ = 1, reinforcement bars traced from SCIP point sets. It
' then drops elements whose two ends coincide or lie too close together, and compacts the element
' arrays. Finally it copies every node into XYZ_Ele and marks the nodes used by shell and beam
' elements, so those elements must already be in XYZ_Ele. The truss and group arrays are written
' by index and trimmed afterwards, so they must be allocated large enough before the call.
Partial Module OUTJFDJ

    ''' <summary>
    ''' Returns True when it completes. It returns the default False in two cases: a
    ''' node-coincidence check shows a message and exits early, leaving XYZ_Ele partly filled, or a
    ''' runtime error jumps to label 900. The truss stages run only if both Truss and TrussGN are
    ''' non-negative on entry. The node copy at the end runs in either case, and node numbering
    ''' carries on from the current global NodeNumber.
    ''' </summary>
    Public Function TrussEleSet(ByRef XYZ_Ele As XYZ_Element) As Boolean

        Dim FeixianXS As Boolean
        Dim ISB, X, RestrictB As Integer
        Dim I, J, K, N, ISS As Integer
        Dim T, Y As Integer
        Dim DW, XX, YY As Double
        Dim FLRB(1) As String
        Dim ZZ, DL As Double
        Dim xh(,) As Integer
        Dim LieShu, SSC As Integer
        Dim SLK As String
        Dim AX11, AY11, AZ11 As Double
        Dim ILS, K1, J2, KS, H, ISC, JDS As Integer
        Dim DOXSYJS, X1, Y1, Z, DW1 As Double
        Dim zbz(,) As Double, PDNum() As Integer
        Dim JCJD_XB1(), JCJD_Yb1(), JCJD_zb1(), JCJD_Xb2(), PCSBXDZBX() As Double
        Dim PCSCZBJS1(), PCSCZBJS2(), PCSCZBJS3(), PCSCZBJS4(), SCJDXD() As Double

        ' Any runtime error sends control to label 900, including an index past the end of a
        ' presized array. It shows one general message and returns False.
        On Error GoTo 900

        If XYZ_Ele.TrussGN >= 0 And XYZ_Ele.Truss >= 0 Then
            ' Cable rows start at N + 1 in the SXZ and JEOR tables. The cable's own index I - N is
            ' used for the per-cable tables LSDYXXD and SSCL.
            N = JED + FJED
            ' Both counters restart at -1 so that the first increment gives index 0, and the entry
            ' values are discarded.
            XYZ_Ele.Truss = -1
            XYZ_Ele.TrussGN = -1
            If JSCB > 0 And kls(0) > 0 Then
                FLRB(0) = "左侧 " : FLRB(1) = "右侧 "
                K = 0
                ' Merge radius for cable end nodes: twice the planar distance that Distance2D
                ' gives for the first cable row. An end node is replaced by an existing node only
                ' when NODECLOSE3D finds one closer than this.
                DW = 2 * Distance2D(SXZ(N + 1, 1), SXZ(N + 1, 3), SXZ(N + 1, 2), SXZ(N + 1, 4))
                ' Y holds the element count at the start of the current group, so each group's
                ' size is Truss - Y.
                Y = XYZ_Ele.Truss
                ' For each group number T, the inner loop finds the lowest (J) and highest (X)
                ' cable index with kls(I) = T. For example, kls(1..4) = 1,1,2,1 gives J = 1 and X
                ' = 4 when T = 1. Every cable between J and X is then processed, including those
                ' in another group. If no cable matches, J stays JSCB and X stays 1, and a group
                ' entry is still appended.
                For T = 1 To kls(0)
                    J = JSCB
                    X = 1
                    For I = 1 To JSCB
                        If kls(I) = T Then
                            If J > I Then
                                J = I
                            End If
                            If X < I Then
                                X = I
                            End If
                        End If
                    Next I
                    ' With more than one row, the cable is split into ISB rows on each of two
                    ' sides (ILS 0 and 1), giving 2*ISB groups that each take Area(0)/(2*ISB). ISB
                    ' comes from a division assigned to an Integer, so 4 gives 2, and an odd value
                    ' such as 3 gives 1.5, which rounds to 2.
                    If LSDYXXI(J) > 1 Then
                        ISB = LSDYXXI(J) / 2
                        For ILS = 0 To 1
                            For K1 = 0 To ISB - 1
                                For I = N + J To N + X
                                    ' Only rows with JEOR(I, 6) > 0 create nodes and elements.
                                    ' LaSuoChaiFen below is still called for every row in the
                                    ' range.
                                    If JEOR(I, 6) > 0 Then
                                        SectionCoordinate(JEOR(I, 3), 1)
                                        ' J2 = 1 handles the start end and J2 = 2 the far end.
                                        ' Each active row adds exactly one element, created in the
                                        ' J2 = 1 pass.
                                        For J2 = 1 To 2
                                            If J2 = 1 Then
                                                XYZ_Ele.Truss = XYZ_Ele.Truss + 1
                                                ' Only the first row of the range creates a start
                                                ' node. Later rows reuse the previous element's end
                                                ' node, so the rows form one connected chain.
                                                If I = N + J And J2 = 1 Then
                                                    NodeNumber = NodeNumber + 1
                                                    ' The start end uses SXZ columns 1,2 (plan position)
                                                    ' and 3,4 (height); the far end uses columns 5,6 and
                                                    ' 7,8. XX is the mean plan position. DL is the mean
                                                    ' height minus LiMianZuoBiao_Z at XX, and it is
                                                    ' added to the Z that XYZLXKJZBPYJS returns.
                                                    XX = 0.5 * (SXZ(I, (J2 - 1) * 4 + 1) + SXZ(I, (J2 - 1) * 4 + 2))
                                                    ' Transverse offset of this row. With side width 2,
                                                    ' row spacing 0.4 and LSDYXXI(J) = 4, side 0 gives
                                                    ' -1 - 0.2 = -1.2 and then -0.8, and side 1 gives
                                                    ' 0.8 and then 1.2. The rows are spaced 0.4 apart
                                                    ' and centred on ±1.
                                                    YY = ILS * LSDYXXD(I - N, J2) - LSDYXXD(I - N, J2) / 2 - 0.5 * LSDYXXD(I - N, 2 + J2) * ((LSDYXXI(J) / 2) - 1)
                                                    YY = YY + K1 * LSDYXXD(I - N, 2 + J2)
                                                    DL = 0.5 * (SXZ(I, (J2 - 1) * 4 + 3) + SXZ(I, (J2 - 1) * 4 + 4)) - LiMianZuoBiao_Z(LXJH, XX)
                                                    XYZLXKJZBPYJS(XX, YY, AX11, AY11, AZ11, DW1)
                                                    X1 = AX11
                                                    Y1 = AY11
                                                    Z = AZ11 + DL
                                                    Xyz(NodeNumber, 0) = X1
                                                    Xyz(NodeNumber, 1) = Y1
                                                    Xyz(NodeNumber, 2) = Z
                                                    ' RestrictB starts at 1 before the classification
                                                    ' tests, since QMXDYTRUE and the NODECLOSE calls
                                                    ' write the chosen node into it.
                                                    RestrictB = 1
                                                    ' There are four outcomes. TRUEYUESHU keeps a new
                                                    ' node marked -1. QMXDYTRUE or FQMXDYTRUE searches
                                                    ' one of two node ranges and merges only within DW.
                                                    ' LSDYTRUE always merges with the nearest node from
                                                    ' NodeStructure onward. Otherwise the new node is
                                                    ' kept. A merge takes the provisional node back by
                                                    ' decrementing NodeNumber.
                                                    If TRUEYUESHU(I, J2) Then
                                                        JLBRB(NodeNumber) = -1
                                                        XYZ_Ele.TrussN2(XYZ_Ele.Truss, 0) = NodeNumber
                                                    ElseIf QMXDYTRUE(JEOR(I, J2), ISS, RestrictB) Or FQMXDYTRUE(I, J2, ISS) Then
                                                        If FQMXDYTRUE(I, J2, ISS) Then
                                                            DOXSYJS = NODECLOSE3D(NodeNumber, NodeQMX + 1, NodeStructure, RestrictB)
                                                        Else
                                                            DOXSYJS = NODECLOSE3D(NodeNumber, 1, NodeQMX, RestrictB)
                                                        End If
                                                        ' Inside the merge radius, the new node is discarded
                                                        ' and the element uses the nearest node returned in
                                                        ' RestrictB. Outside it, the node is kept and JLBRB
                                                        ' records that nearest node.
                                                        If DOXSYJS < DW Then
                                                            NodeNumber = NodeNumber - 1
                                                            XYZ_Ele.TrussN2(XYZ_Ele.Truss, 0) = RestrictB
                                                        Else
                                                            XYZ_Ele.TrussN2(XYZ_Ele.Truss, 0) = NodeNumber
                                                            JLBRB(NodeNumber) = RestrictB
                                                        End If
                                                    ElseIf LSDYTRUE(JEOR(I, J2), I) Then
                                                        DOXSYJS = NODECLOSE3DA(NodeNumber, NodeStructure, NodeNumber - 1, RestrictB)
                                                        NodeNumber = NodeNumber - 1
                                                        XYZ_Ele.TrussN2(XYZ_Ele.Truss, 0) = RestrictB
                                                    Else
                                                        XYZ_Ele.TrussN2(XYZ_Ele.Truss, 0) = NodeNumber
                                                    End If
                                                Else
                                                    XYZ_Ele.TrussN2(XYZ_Ele.Truss, 0) = XYZ_Ele.TrussN2(XYZ_Ele.Truss - 1, 1)
                                                End If
                                            Else
                                                ' The far end always creates a node. Only the last
                                                ' row of the range (checked below) may merge it with
                                                ' an existing node; intermediate far-end nodes stay
                                                ' new and become the next row's start.
                                                NodeNumber = NodeNumber + 1
                                                XX = 0.5 * (SXZ(I, (J2 - 1) * 4 + 1) + SXZ(I, (J2 - 1) * 4 + 2))
                                                YY = ILS * LSDYXXD(I - N, J2) - LSDYXXD(I - N, J2) / 2 - 0.5 * LSDYXXD(I - N, 2 + J2) * ((LSDYXXI(J) / 2) - 1)
                                                YY = YY + K1 * LSDYXXD(I - N, 2 + J2)
                                                DL = 0.5 * (SXZ(I, (J2 - 1) * 4 + 3) + SXZ(I, (J2 - 1) * 4 + 4)) - LiMianZuoBiao_Z(LXJH, XX)
                                                XYZLXKJZBPYJS(XX, YY, AX11, AY11, AZ11, DW1)
                                                X1 = AX11
                                                Y1 = AY11
                                                Z = AZ11 + DL
                                                Xyz(NodeNumber, 0) = X1
                                                Xyz(NodeNumber, 1) = Y1
                                                Xyz(NodeNumber, 2) = Z
                                                ' A pretension of magnitude above 1 marks the
                                                ' element nonlinear and stores SSCL / Area(0) /
                                                ' SEG(...,2) / 1000. For example, 500 / 0.01 / 200 /
                                                ' 1000 gives 0.25. FeixianXS ends up reflecting only
                                                ' the last active row, and it selects the group
                                                ' label.
                                                If Math.Abs(SSCL(I - N)) > 1 Then
                                                    FeixianXS = True
                                                    XYZ_Ele.TrussST(XYZ_Ele.Truss) = SSCL(I - N) / Area(0) / SEG(JEOR(I, 5), 2) / 1000
                                                Else
                                                    FeixianXS = False
                                                    XYZ_Ele.TrussST(XYZ_Ele.Truss) = 0
                                                End If
                                                XYZ_Ele.TrussN2(XYZ_Ele.Truss, 1) = NodeNumber
                                                If I = N + X And J2 = 2 Then
                                                    RestrictB = 1
                                                    If TRUEYUESHU(I, J2) Then
                                                        JLBRB(NodeNumber) = -1
                                                        XYZ_Ele.TrussN2(XYZ_Ele.Truss, 1) = NodeNumber
                                                    ElseIf QMXDYTRUE(JEOR(I, J2), ISS, RestrictB) Or FQMXDYTRUE(I, J2, ISS) Then
                                                        If FQMXDYTRUE(I, J2, ISS) Then
                                                            DOXSYJS = NODECLOSE3D(NodeNumber, NodeQMX + 1, NodeStructure, RestrictB)
                                                        Else
                                                            DOXSYJS = NODECLOSE3D(NodeNumber, 1, NodeQMX, RestrictB)
                                                        End If
                                                        If DOXSYJS < DW Then
                                                            NodeNumber = NodeNumber - 1
                                                            XYZ_Ele.TrussN2(XYZ_Ele.Truss, 1) = RestrictB
                                                        Else
                                                            XYZ_Ele.TrussN2(XYZ_Ele.Truss, 1) = NodeNumber
                                                            JLBRB(NodeNumber) = RestrictB
                                                        End If
                                                    ElseIf LSDYTRUE(JEOR(I, J2), I) Then
                                                        DOXSYJS = NODECLOSE3DA(NodeNumber, NodeStructure, NodeNumber - 1, RestrictB)
                                                        NodeNumber = NodeNumber - 1
                                                        XYZ_Ele.TrussN2(XYZ_Ele.Truss, 1) = RestrictB
                                                    Else
                                                        XYZ_Ele.TrussN2(XYZ_Ele.Truss, 1) = NodeNumber
                                                    End If
                                                End If
                                                ' If both ends resolve to the same node, the
                                                ' function reports the cable number and stops,
                                                ' returning False.
                                                If XYZ_Ele.TrussN2(XYZ_Ele.Truss, 1) = XYZ_Ele.TrussN2(XYZ_Ele.Truss, 0) Then
                                                    MsgBox(I & "号拉索换为空间索时节点号重合错！请检查输入数据。", MsgBoxStyle.OkOnly, "控制参数转换有限元模型模块")
                                                    Exit Function
                                                End If
                                            End If
                                        Next J2
                                    End If
                                    ' Called once for every row in the range, active or not. Each
                                    ' call is given the area share used by this group.
                                    LaSuoChaiFen(I, Area(0) / (2 * ISB), XYZ_Ele)
                                Next I
                                ' Closes one group per side and row pair. Its stiffness and the
                                ' value stored in TrussGroupD come from the section of the first
                                ' cable in the range (JEOR(N + J, 5)). Its area is the split
                                ' share; for example, Area(0) = 0.012 with ISB = 2 gives 0.003.
                                XYZ_Ele.TrussGN = XYZ_Ele.TrussGN + 1
                                XYZ_Ele.TrussGroup(XYZ_Ele.TrussGN) = XYZ_Ele.Truss - Y
                                Y = XYZ_Ele.Truss
                                XYZ_Ele.TrussGroupE(XYZ_Ele.TrussGN) = SEG(JEOR(N + J, 5), 2) * 1000
                                XYZ_Ele.TrussGroupD(XYZ_Ele.TrussGN) = SEG(JEOR(N + J, 5), 3)
                                XYZ_Ele.TrussGroupPR(XYZ_Ele.TrussGN) = 0.17
                                XYZ_Ele.TrussGroupTE(XYZ_Ele.TrussGN) = 0.000012
                                XYZ_Ele.TrussGroupA(XYZ_Ele.TrussGN) = Area(0) / (2 * ISB)
                                ' K numbers the group labels continuously across all cable groups.
                                K = K + 1
                                If FeixianXS = True Then
                                    XYZ_Ele.TrussGroupS(XYZ_Ele.TrussGN) = K & "组拉索单元非线性单元组(" & FLRB(ILS) & (K1 + 1) & " 排" & J & "-" & X & "号拉索单元）杆(索)单元数：" & XYZ_Ele.TrussGroup(XYZ_Ele.TrussGN)
                                Else
                                    XYZ_Ele.TrussGroupS(XYZ_Ele.TrussGN) = K & "组拉索单元线性单元组(" & FLRB(ILS) & (K1 + 1) & " 排" & J & "-" & X & "号拉索单元）杆(索)单元数：" & XYZ_Ele.TrussGroup(XYZ_Ele.TrussGN)
                                End If
                            Next K1
                        Next ILS
                    Else
                        ' Single-row path. A row count below 1 is written back as 1 in the shared
                        ' LSDYXXI table, and the nodes lie on the centreline (YY = 0).
                        If LSDYXXI(J) < 1 Then LSDYXXI(J) = 1

                        YY = 0
                        For I = N + J To N + X
                            If JEOR(I, 6) > 0 Then
                                SectionCoordinate(JEOR(I, 3), 1)
                                For J2 = 1 To 2
                                    If J2 = 1 Then
                                        XYZ_Ele.Truss = XYZ_Ele.Truss + 1
                                        If I = N + J And J2 = 1 Then
                                            XX = 0.5 * (SXZ(I, (J2 - 1) * 4 + 1) + SXZ(I, (J2 - 1) * 4 + 2))
                                            DL = 0.5 * (SXZ(I, (J2 - 1) * 4 + 3) + SXZ(I, (J2 - 1) * 4 + 4)) - LiMianZuoBiao_Z(LXJH, XX)
                                            NodeNumber = NodeNumber + 1
                                            XYZLXKJZBPYJS(XX, YY, AX11, AY11, AZ11, DW1)
                                            X1 = AX11
                                            Y1 = AY11
                                            Z = AZ11 + DL
                                            Xyz(NodeNumber, 0) = X1
                                            Xyz(NodeNumber, 1) = Y1
                                            Xyz(NodeNumber, 2) = Z
                                            RestrictB = 1
                                            If TRUEYUESHU(I, J2) Then
                                                JLBRB(NodeNumber) = -1
                                                XYZ_Ele.TrussN2(XYZ_Ele.Truss, 0) = NodeNumber
                                            ElseIf QMXDYTRUE(JEOR(I, J2), ISS, RestrictB) Or FQMXDYTRUE(I, J2, ISS) Then
                                                If FQMXDYTRUE(I, J2, ISS) Then
                                                    DOXSYJS = NODECLOSE3D(NodeNumber, NodeQMX + 1, NodeStructure, RestrictB)
                                                Else
                                                    DOXSYJS = NODECLOSE3D(NodeNumber, 1, NodeQMX, RestrictB)
                                                End If
                                                If DOXSYJS < DW Then
                                                    NodeNumber = NodeNumber - 1
                                                    XYZ_Ele.TrussN2(XYZ_Ele.Truss, 0) = RestrictB
                                                Else
                                                    XYZ_Ele.TrussN2(XYZ_Ele.Truss, 0) = NodeNumber
                                                    JLBRB(NodeNumber) = RestrictB
                                                End If
                                            Else
                                                DOXSYJS = NODECLOSE3D(NodeNumber, NodeStructure, NodeNumber - 1, RestrictB)
                                                NodeNumber = NodeNumber - 1
                                                XYZ_Ele.TrussN2(XYZ_Ele.Truss, 0) = RestrictB
                                            End If
                                        Else
                                            XYZ_Ele.TrussN2(XYZ_Ele.Truss, 0) = XYZ_Ele.TrussN2(XYZ_Ele.Truss - 1, 1)
                                        End If
                                    Else
                                        XX = 0.5 * (SXZ(I, (J2 - 1) * 4 + 1) + SXZ(I, (J2 - 1) * 4 + 2))
                                        DL = 0.5 * (SXZ(I, (J2 - 1) * 4 + 3) + SXZ(I, (J2 - 1) * 4 + 4)) - LiMianZuoBiao_Z(LXJH, XX)
                                        NodeNumber = NodeNumber + 1
                                        XYZLXKJZBPYJS(XX, YY, AX11, AY11, AZ11, DW1)
                                        X1 = AX11
                                        Y1 = AY11
                                        Z = AZ11 + DL
                                        Xyz(NodeNumber, 0) = X1
                                        Xyz(NodeNumber, 1) = Y1
                                        Xyz(NodeNumber, 2) = Z
                                        If Math.Abs(SSCL(I - N)) > 1 Then
                                            FeixianXS = True
                                            XYZ_Ele.TrussST(XYZ_Ele.Truss) = SSCL(I - N) / Area(0) / SEG(JEOR(I, 5), 2) / 1000
                                        Else
                                            FeixianXS = False
                                            XYZ_Ele.TrussST(XYZ_Ele.Truss) = 0
                                        End If
                                        XYZ_Ele.TrussN2(XYZ_Ele.Truss, 1) = NodeNumber
                                        If I = N + X And J2 = 2 Then
                                            RestrictB = 1
                                            If TRUEYUESHU(I, J2) Then
                                                JLBRB(NodeNumber) = -1
                                                XYZ_Ele.TrussN2(XYZ_Ele.Truss, 1) = NodeNumber
                                            ElseIf QMXDYTRUE(JEOR(I, J2), ISS, RestrictB) Or FQMXDYTRUE(I, J2, ISS) Then
                                                If FQMXDYTRUE(I, J2, ISS) Then
                                                    DOXSYJS = NODECLOSE3D(NodeNumber, NodeQMX + 1, NodeStructure, RestrictB)
                                                Else
                                                    DOXSYJS = NODECLOSE3D(NodeNumber, 1, NodeQMX, RestrictB)
                                                End If
                                                If DOXSYJS < DW Then
                                                    NodeNumber = NodeNumber - 1
                                                    XYZ_Ele.TrussN2(XYZ_Ele.Truss, 1) = RestrictB
                                                Else
                                                    XYZ_Ele.TrussN2(XYZ_Ele.Truss, 1) = NodeNumber
                                                    JLBRB(NodeNumber) = RestrictB
                                                End If
                                            Else
                                                DOXSYJS = NODECLOSE3D(NodeNumber, NodeStructure, NodeNumber - 1, RestrictB)
                                                NodeNumber = NodeNumber - 1
                                                XYZ_Ele.TrussN2(XYZ_Ele.Truss, 1) = RestrictB
                                            End If
                                        End If
                                        If XYZ_Ele.TrussN2(XYZ_Ele.Truss, 1) = XYZ_Ele.TrussN2(XYZ_Ele.Truss, 0) Then
                                            MsgBox(I & "号拉索换为空间索时节点号重合错！请检查输入数据。", MsgBoxStyle.OkOnly, "控制参数转换有限元模型模块")
                                            Exit Function
                                        End If
                                    End If
                                Next J2
                            End If
                            ' The single-row group passes the whole Area(0) to LaSuoChaiFen and
                            ' stores it as the group area.
                            LaSuoChaiFen(I, Area(0), XYZ_Ele)
                        Next I
                        XYZ_Ele.TrussGN = XYZ_Ele.TrussGN + 1
                        XYZ_Ele.TrussGroup(XYZ_Ele.TrussGN) = XYZ_Ele.Truss - Y
                        Y = XYZ_Ele.Truss
                        XYZ_Ele.TrussGroupE(XYZ_Ele.TrussGN) = SEG(JEOR(N + J, 5), 2) * 1000
                        XYZ_Ele.TrussGroupD(XYZ_Ele.TrussGN) = SEG(JEOR(N + J, 5), 3)
                        XYZ_Ele.TrussGroupPR(XYZ_Ele.TrussGN) = 0.17
                        XYZ_Ele.TrussGroupTE(XYZ_Ele.TrussGN) = 0.000012
                        XYZ_Ele.TrussGroupA(XYZ_Ele.TrussGN) = Area(0)
                        K = K + 1
                        If FeixianXS = True Then
                            XYZ_Ele.TrussGroupS(XYZ_Ele.TrussGN) = K & "组拉索单元非线性单元组(" & J & "-" & X & "号拉索单元）杆(索)单元数：" & XYZ_Ele.TrussGroup(XYZ_Ele.TrussGN)
                        Else
                            XYZ_Ele.TrussGroupS(XYZ_Ele.TrussGN) = K & "组拉索单元线性单元组(" & J & "-" & X & "号拉索单元）杆(索)单元数：" & XYZ_Ele.TrussGroup(XYZ_Ele.TrussGN)
                        End If
                    End If
                Next T
            End If

            ' Support bars are grouped by their property triple in columns 4 to 6. Within 0.009 on
            ' all three counts as the same type. For example, rows (0.5, 0.01, 200), (0.5, 0.01,
            ' 200) and (0.8, 0.02, 200) give SSC = 2 and PDNum = 1, 1, 2.
            If ZCHGJYZS > 0 Then
                ReDim zbz(ZCHGJYZS, 2), PDNum(ZCHGJYZS)
                SSC = 0
                ' Records the node count before any support node is added, so support start nodes
                ' only merge with nodes that existed before this stage.
                YY = NodeNumber
                For I = 1 To ZCHGJYZS
                    For J = 1 To SSC
                        If Math.Abs(zbz(J, 0) - ZCHGJYXXD(I, 4)) < 0.009 And Math.Abs(zbz(J, 1) - ZCHGJYXXD(I, 5)) < 0.009 And Math.Abs(zbz(J, 2) - ZCHGJYXXD(I, 6)) < 0.009 Then GoTo 100
                    Next J
                    SSC = SSC + 1
                    For K = 0 To 2
                        zbz(SSC, K) = ZCHGJYXXD(I, 4 + K)
                    Next K
                    J = SSC
100:
                    PDNum(I) = J
                Next I
                ' One group per distinct type. Column 2 of the triple feeds TrussGroupE (scaled by
                ' 1000), column 1 gives the area, and column 0 is the bar length used to place the
                ' second node.
                For T = 1 To SSC
                    XYZ_Ele.TrussGN = XYZ_Ele.TrussGN + 1
                    XYZ_Ele.TrussGroupE(XYZ_Ele.TrussGN) = zbz(T, 2) * 1000
                    XYZ_Ele.TrussGroupD(XYZ_Ele.TrussGN) = 0
                    XYZ_Ele.TrussGroupPR(XYZ_Ele.TrussGN) = 0.17
                    XYZ_Ele.TrussGroupTE(XYZ_Ele.TrussGN) = 0.000012
                    XYZ_Ele.TrussGroupA(XYZ_Ele.TrussGN) = zbz(T, 1)
                    LieShu = XYZ_Ele.Truss
                    For I = 1 To ZCHGJYZS
                        If PDNum(I) = T Then
                            XYZ_Ele.Truss = XYZ_Ele.Truss + 1
                            ' The first node comes from plan coordinates in columns 1 and 2, with
                            ' the column 3 height added to the surface Z.
                            XYZLXKJZBPYJS(ZCHGJYXXD(I, 1), ZCHGJYXXD(I, 2), AX11, AY11, AZ11, DW1)
                            X1 = AX11
                            Y1 = AY11
                            NodeNumber = NodeNumber + 1
                            Xyz(NodeNumber, 0) = X1
                            Xyz(NodeNumber, 1) = Y1
                            Z = AZ11 + ZCHGJYXXD(I, 3)
                            Xyz(NodeNumber, 2) = Z
                            RestrictB = 1
                            ' The start node merges with any earlier node within 0.009. When it is
                            ' kept, RestrictB is set to the new node, so the far node is always
                            ' placed from the actual start node's coordinates.
                            DOXSYJS = NODECLOSE3DA(NodeNumber, 1, YY, RestrictB)
                            If DOXSYJS < 0.009 Then
                                NodeNumber = NodeNumber - 1
                                XYZ_Ele.TrussN2(XYZ_Ele.Truss, 0) = RestrictB
                            Else
                                XYZ_Ele.TrussN2(XYZ_Ele.Truss, 0) = NodeNumber
                                JLBRB(NodeNumber) = RestrictB
                                RestrictB = NodeNumber
                            End If
                            ' The far node is always new and is marked -1 in JLBRB.
                            NodeNumber = NodeNumber + 1
                            JLBRB(NodeNumber) = -1
                            ' ZCHGJYXXI(I, 1) picks the direction. Type 3 drops straight down by
                            ' the length (Z 10 with length 1.5 gives 8.5). Type 2 shifts the
                            ' second plan coordinate and any other value shifts the first, both
                            ' keeping the start node's Z.
                            If ZCHGJYXXI(I, 1) = 3 Then
                                Xyz(NodeNumber, 0) = Xyz(RestrictB, 0)
                                Xyz(NodeNumber, 1) = Xyz(RestrictB, 1)
                                Xyz(NodeNumber, 2) = Xyz(RestrictB, 2) - zbz(T, 0)
                            Else
                                Xyz(NodeNumber, 2) = Xyz(RestrictB, 2)
                                If ZCHGJYXXI(I, 1) = 2 Then
                                    ZZ = ZCHGJYXXD(I, 2) + zbz(T, 0)
                                    XYZLXKJZBPYJS(ZCHGJYXXD(I, 1), ZZ, AX11, AY11, AZ11, DW1)
                                    X1 = AX11
                                    Y1 = AY11
                                Else
                                    XX = ZCHGJYXXD(I, 1) + zbz(T, 0)
                                    XYZLXKJZBPYJS(XX, ZCHGJYXXD(I, 2), AX11, AY11, AZ11, DW1)
                                    X1 = AX11
                                    Y1 = AY11
                                End If
                                Xyz(NodeNumber, 0) = X1
                                Xyz(NodeNumber, 1) = Y1
                            End If
                            XYZ_Ele.TrussN2(XYZ_Ele.Truss, 1) = NodeNumber
                            If XYZ_Ele.TrussN2(XYZ_Ele.Truss, 1) = XYZ_Ele.TrussN2(XYZ_Ele.Truss, 0) Then
                                MsgBox(I & "号支撑杆换为空间杆时节点号重合错！请检查输入数据。", MsgBoxStyle.OkOnly, "控制参数转换有限元模型模块")
                                Exit Function
                            End If
                            ' Support bars never carry an initial value in TrussST.
                            XYZ_Ele.TrussST(XYZ_Ele.Truss) = 0
                        End If
                    Next I
                    XYZ_Ele.TrussGroup(XYZ_Ele.TrussGN) = XYZ_Ele.Truss - LieShu
                    XYZ_Ele.TrussGroupS(XYZ_Ele.TrussGN) = T & "组支撑杆单元线性单元组杆(索)单元数：" & XYZ_Ele.TrussGroup(XYZ_Ele.TrussGN)
                Next T
            End If

            '钢拱架钢筋处理===========================
            If JC0 > 0 And SolidGJ = 1 Then
                J = 0
                K = 0
                For T = 1 To JC0

                    If J < JTCN(T, 4) Then J = JTCN(T, 4)
                Next
                If J < 1 Then J = 1
                ' The intersection buffers are sized from N. Row 0 is never filled and is the
                ' first comparison target for the duplicate test further down.
                I = 2 * N + 2
                ReDim zbz(I, 2), PDNum(I)
                ' ISC is the offset of rebar T's points in SCIP. It advances by JNC0(T) for every
                ' bar, including bars skipped through label 500.
                ISC = 0
                For T = 1 To JC0
                    ' If the first and last points share column 1 within 0.009, the bar is handled
                    ' as straight along the second direction. Otherwise it goes through the curved
                    ' intersection path.
                    If System.Math.Abs(SCIP(ISC + 1, 1) - SCIP(ISC + JNC0(T), 1)) < 0.009 Then
                        '第一方向直线钢筋============================
                        If LISANFA > 0 Then
                            ' The point count is twice the span in column 2 plus 8. For example, a
                            ' span of 12.3 gives 32.6, which the Integer assignment rounds to 33.
                            ISS = System.Math.Abs(SCIP(ISC + 1, 2) - SCIP(ISC + JNC0(T), 2)) * 2 + 8
                            ReDim JCJD_XB1(ISS), JCJD_Yb1(ISS), JCJD_zb1(ISS), JCJD_Xb2(ISS)
                            ' Column 1 of SCIP is shifted in place for each layer, so it is saved
                            ' here for restoring after the layer loop.
                            ReDim PCSBXDZBX(JNC0(T))
                            If JTCN(T, 0) > 1 Then
                                For X = 1 To JNC0(T)
                                    PCSBXDZBX(X) = SCIP(ISC + X, 1)
                                Next
                            End If
                            ' JTCN(T, 0) layers. A layer whose first point fails QMXDYTRUE_X adds
                            ' nothing but is still shifted by yylpmcsR(T, 2).
                            For KS = 1 To JTCN(T, 0)
                                DOXSYJS = SCIP(ISC + 1, 1)
                                If QMXDYTRUE_X(DOXSYJS) Then
                                    ' If yylzbjs3D cannot produce the point arrays, the remaining
                                    ' layers are skipped. The saved coordinates are still restored
                                    ' below.
                                    If yylzbjs3D(T, ISS, JCJD_XB1, JCJD_zb1, JCJD_Xb2, JCJD_Yb1) = False Then Exit For
                                    ' JTCN(T, 4) bundles per layer, each forming its own group of
                                    ' ISS - 1 elements.
                                    For J2 = 1 To JTCN(T, 4)
                                        XYZ_Ele.TrussGN = XYZ_Ele.TrussGN + 1
                                        XYZ_Ele.TrussGroup(XYZ_Ele.TrussGN) = ISS - 1
                                        XYZ_Ele.TrussGroupE(XYZ_Ele.TrussGN) = SCAA(JTCN(T, 2), 3) * 1000
                                        XYZ_Ele.TrussGroupD(XYZ_Ele.TrussGN) = 0
                                        XYZ_Ele.TrussGroupPR(XYZ_Ele.TrussGN) = 0.17
                                        XYZ_Ele.TrussGroupTE(XYZ_Ele.TrussGN) = 0.000012
                                        XYZ_Ele.TrussGroupA(XYZ_Ele.TrussGN) = SCAA(JTCN(T, 2), 2)
                                        K = K + 1
                                        XYZ_Ele.TrussGroupS(XYZ_Ele.TrussGN) = K & "组钢筋单元非线性单元组(" & T & "号钢筋" & J2 & "束钢筋单元数:" & (ISS - 1) & "）杆(索)单元数：" & XYZ_Ele.TrussGroup(XYZ_Ele.TrussGN)
                                        For I = 1 To ISS
                                            NodeNumber = NodeNumber + 1
                                            ' When JTCN(T, 3) = 1, the first half of the bundles
                                            ' step outward by yylpmcsR(T, 0) and the second half
                                            ' mirror them. With 4 bundles, spacing 0.2 and base b,
                                            ' the offsets are b, b + 0.2, -b and -(b + 0.2).
                                            If JTCN(T, 3) = 1 Then
                                                If 2 * J2 <= JTCN(T, 4) Then
                                                    ZZ = JCJD_Xb2(I) + yylpmcsR(T, 0) * (J2 - 1)
                                                Else
                                                    ZZ = -(JCJD_Xb2(I) + yylpmcsR(T, 0) * (J2 - JTCN(T, 4) \ 2 - 1))
                                                End If
                                            Else
                                                ZZ = JCJD_Xb2(I) + yylpmcsR(T, 0) * (J2 - 1)
                                            End If
                                            PingMianZuoBiao_X_Y(AX11, AY11, DW1, JCJD_XB1(I), ZZ)
                                            X1 = AX11
                                            Y1 = AY11
                                            Xyz(NodeNumber, 0) = X1
                                            Xyz(NodeNumber, 1) = Y1
                                            Xyz(NodeNumber, 2) = JCJD_zb1(I)
                                            ' The chain is built one point ahead: every point adds
                                            ' an element, and a later point closes the previous
                                            ' one. With 3 points, elements t and t + 1 get (p1,
                                            ' p2) and (p2, p3), and the extra pending element is
                                            ' removed by the decrement after the loop.
                                            XYZ_Ele.Truss = XYZ_Ele.Truss + 1
                                            If 1 = I Then
                                                XYZ_Ele.TrussN2(XYZ_Ele.Truss, 0) = NodeNumber
                                            Else
                                                If I > 2 Then XYZ_Ele.TrussN2(XYZ_Ele.Truss - 1, 0) = XYZ_Ele.TrussN2(XYZ_Ele.Truss - 2, 1)
                                                XYZ_Ele.TrussN2(XYZ_Ele.Truss - 1, 1) = NodeNumber
                                            End If
                                            ' Any node within 0.009 among the first NodeStructure
                                            ' nodes replaces the new point, at whichever element
                                            ' end that point was just written to.
                                            DOXSYJS = NODECLOSE3D(NodeNumber, 1, NodeStructure, RestrictB)
                                            If DOXSYJS < 0.009 Then
                                                NodeNumber = NodeNumber - 1
                                                If 1 = I Then
                                                    XYZ_Ele.TrussN2(XYZ_Ele.Truss, 0) = RestrictB
                                                Else
                                                    XYZ_Ele.TrussN2(XYZ_Ele.Truss - 1, 1) = RestrictB
                                                End If
                                            Else
                                                JLBRB(NodeNumber) = RestrictB
                                            End If
                                        Next I
                                        XYZ_Ele.Truss = XYZ_Ele.Truss - 1
                                        ' Each bundle raises the heights by yylpmcsR(T, 1), so
                                        ' bundle n sits (n - 1) steps above the first.
                                        For I = 1 To ISS
                                            JCJD_zb1(I) = JCJD_zb1(I) + yylpmcsR(T, 1)
                                        Next
                                    Next J2
                                End If
                                If JTCN(T, 0) > 1 Then
                                    For X = 1 To JNC0(T)
                                        SCIP(ISC + X, 1) = SCIP(ISC + X, 1) + yylpmcsR(T, 2)
                                    Next X
                                End If
                            Next KS
                            If JTCN(T, 0) > 1 Then
                                For X = 1 To JNC0(T)
                                    SCIP(ISC + X, 1) = PCSBXDZBX(X)
                                Next X
                            End If
                        End If

                    Else
                        If JTCN(T, 0) < 1 Then GoTo 500
                        ' The point budget scales with the number of SCIP points and twice the
                        ' rounded plan extent of SXZ. For example, 3 points over an extent of 40
                        ' give 2 * 80 + 8 = 168.
                        ISS = (JNC0(T) - 1) * CInt((SXZ(JED, 5) - SXZ(1, 1)) * 2) + 8

                        ReDim PCSCZBJS1(ISS), PCSCZBJS2(ISS), PCSCZBJS3(ISS), PCSCZBJS4(ISS)
                        ReDim SCJDXD(JNC0(T))
                        DW = 0
                        SLK = yylSTR(T)
                        ' The inset used in the QUYU test is twice the number str_Dou extracts
                        ' between "H" and "m", and only when the bar text contains both
                        ' characters; otherwise it is 0.
                        If InStr(SLK, "m") > 0 And InStr(SLK, "H") > 0 Then DW = 2 * str_Dou(SLK, "H", "m")
                        If JTCN(T, 0) > 1 Then
                            For X = 1 To JNC0(T)
                                SCJDXD(X) = SCIP(ISC + X, 1)
                            Next X
                        End If

                        For KS = 1 To JTCN(T, 0)

                            If yylzbjs3D(T, ISS, PCSCZBJS1, PCSCZBJS2, PCSCZBJS3, PCSCZBJS4) = False Then Exit For
                            JDS = 0
                            ' For each active row, the bar polyline is intersected with the row's
                            ' start edge, mid-line and end edge. A point is kept if QUYU places it
                            ' inside the row's quadrilateral, inset by DW. The duplicate test
                            ' compares only against the last kept point.
                            For J = 1 To N
                                If JEOR(J, 6) > 0 Then
                                    For H = 0 To 2
                                        If H = 0 Then JiaoDian_2_GJ_DY(ISS, XX, YY, PCSCZBJS1, PCSCZBJS2, SXZ(J, 1), SXZ(J, 3), SXZ(J, 2), SXZ(J, 4))
                                        If H = 1 Then JiaoDian_2_GJ_DY(ISS, XX, YY, PCSCZBJS1, PCSCZBJS2, 0.5 * (SXZ(J, 1) + SXZ(J, 5)), 0.5 * (SXZ(J, 3) + SXZ(J, 7)), 0.5 * (SXZ(J, 2) + SXZ(J, 6)), 0.5 * (SXZ(J, 4) + SXZ(J, 8)))
                                        If H = 2 Then JiaoDian_2_GJ_DY(ISS, XX, YY, PCSCZBJS1, PCSCZBJS2, SXZ(J, 5), SXZ(J, 7), SXZ(J, 6), SXZ(J, 8))
                                        If QUYU(XX, YY, SXZ(J, 1), SXZ(J, 3) + DW, SXZ(J, 5), SXZ(J, 7) + DW, SXZ(J, 6), SXZ(J, 8) - DW, SXZ(J, 2), SXZ(J, 4) - DW) = True Then
                                            If Math.Abs(zbz(JDS, 0) - XX) > 0.009 Or Math.Abs(zbz(JDS, 1) - YY) > 0.009 Then
                                                JDS = JDS + 1
                                                zbz(JDS, 0) = XX
                                                zbz(JDS, 1) = YY
                                                PDNum(JDS) = JEOR(J, 6)
                                                ' An active point that follows an inactive one marks
                                                ' that previous point active as well, so the chain
                                                ' starts one point earlier.
                                                If PDNum(JDS) > 0 And PDNum(JDS - 1) < 1 Then
                                                    PDNum(JDS - 1) = 1
                                                End If
                                            End If
                                        End If
                                    Next H
                                End If
                            Next
                            ' The height of each active point is linearly interpolated from
                            ' PCSCZBJS3 along whichever polyline coordinate spans more. For x = 11
                            ' between 10 and 12 with heights 0.5 and 0.9, the result is 0.7. If
                            ' several segments bracket the point, the last one wins.
                            For I = 1 To JDS
                                If PDNum(I) > 0 Then
                                    If Math.Abs(PCSCZBJS1(ISS) - PCSCZBJS1(1)) > Math.Abs(PCSCZBJS2(ISS) - PCSCZBJS2(1)) Then
                                        For J = 2 To ISS
                                            If (zbz(I, 0) - PCSCZBJS1(J - 1)) * (zbz(I, 0) - PCSCZBJS1(J)) <= 0 Then zbz(I, 2) = PCSCZBJS3(J - 1) + (zbz(I, 0) - PCSCZBJS1(J - 1)) / (PCSCZBJS1(J) - PCSCZBJS1(J - 1)) * (PCSCZBJS3(J) - PCSCZBJS3(J - 1))
                                        Next J
                                    Else
                                        For J = 2 To ISS
                                            If (zbz(I, 1) - PCSCZBJS2(J - 1)) * (zbz(I, 1) - PCSCZBJS2(J)) <= 0 Then zbz(I, 2) = PCSCZBJS3(J - 1) + (zbz(I, 1) - PCSCZBJS2(J - 1)) / (PCSCZBJS2(J) - PCSCZBJS2(J - 1)) * (PCSCZBJS3(J) - PCSCZBJS3(J - 1))
                                        Next J
                                    End If
                                End If
                            Next I

                            For J = 1 To JTCN(T, 4)
                                XYZ_Ele.TrussGN = XYZ_Ele.TrussGN + 1
                                XYZ_Ele.TrussGroupE(XYZ_Ele.TrussGN) = SCAA(JTCN(T, 2), 3) * 1000
                                XYZ_Ele.TrussGroupD(XYZ_Ele.TrussGN) = 0
                                XYZ_Ele.TrussGroupPR(XYZ_Ele.TrussGN) = 0.17
                                XYZ_Ele.TrussGroupTE(XYZ_Ele.TrussGN) = 0.000012
                                XYZ_Ele.TrussGroupA(XYZ_Ele.TrussGN) = SCAA(JTCN(T, 2), 2)
                                K = K + 1
                                ' The label shows JDS - 1 as the bar count, while the group's
                                ' element count is set after the loop.
                                XYZ_Ele.TrussGroupS(XYZ_Ele.TrussGN) = K & "组钢筋单元非线性单元组(" & T & "号钢筋" & J & "束钢筋单元数:" & (JDS - 1) & "）杆(索)单元数：" & XYZ_Ele.TrussGroup(XYZ_Ele.TrussGN)
                                SSC = XYZ_Ele.Truss
                                For I = 1 To JDS
                                    If PDNum(I) > 0 Then
                                        XX = zbz(I, 0)
                                        If JTCN(T, 3) = 1 Then
                                            If 2 * J <= JTCN(T, 4) Then
                                                YY = zbz(I, 2) + yylpmcsR(T, 0) * (J - 1)
                                            Else
                                                YY = -(zbz(I, 2) + yylpmcsR(T, 0) * (J - JTCN(T, 4) \ 2 - 1))
                                            End If
                                        Else
                                            YY = zbz(I, 2) + yylpmcsR(T, 0) * (J - 1)
                                        End If
                                        ' DW now holds the point's height above LiMianZuoBiao_Z
                                        ' plus the bundle's vertical step. It is added to the Z
                                        ' that XYZLXKJZBPYJS returns.
                                        DW = zbz(I, 1) - LiMianZuoBiao_Z(LXJH, XX) + yylpmcsR(T, 1) * (J - 1)
                                        NodeNumber = NodeNumber + 1
                                        XYZLXKJZBPYJS(XX, YY, AX11, AY11, AZ11, DW1)
                                        X1 = AX11
                                        Y1 = AY11
                                        Z = AZ11 + DW
                                        Xyz(NodeNumber, 0) = X1
                                        Xyz(NodeNumber, 1) = Y1
                                        Xyz(NodeNumber, 2) = Z
                                        XYZ_Ele.Truss = XYZ_Ele.Truss + 1
                                        ' A chain restarts at the first point or after an inactive
                                        ' point. X counts the points in the current run, so the
                                        ' previous end node is copied forward only from the third
                                        ' point of a run onward.
                                        If 1 = I Or PDNum(I - 1) < 1 Then
                                            XYZ_Ele.TrussN2(XYZ_Ele.Truss, 0) = NodeNumber
                                            X = 1
                                        Else
                                            If X > 1 Then XYZ_Ele.TrussN2(XYZ_Ele.Truss - 1, 0) = XYZ_Ele.TrussN2(XYZ_Ele.Truss - 2, 1)
                                            XYZ_Ele.TrussN2(XYZ_Ele.Truss - 1, 1) = NodeNumber
                                            X = X + 1
                                        End If
                                        DOXSYJS = NODECLOSE3D(NodeNumber, 1, NodeStructure, RestrictB)
                                        If DOXSYJS < 0.009 Then
                                            NodeNumber = NodeNumber - 1
                                            If 1 = I Then
                                                XYZ_Ele.TrussN2(XYZ_Ele.Truss, 0) = RestrictB
                                            Else
                                                XYZ_Ele.TrussN2(XYZ_Ele.Truss - 1, 1) = RestrictB
                                            End If
                                        Else
                                            JLBRB(NodeNumber) = RestrictB
                                        End If
                                    End If
                                Next I
                                ' Removes the pending element left by the look-ahead chaining,
                                ' then sets the group size from the count taken before this
                                ' bundle.
                                XYZ_Ele.Truss = XYZ_Ele.Truss - 1
                                XYZ_Ele.TrussGroup(XYZ_Ele.TrussGN) = XYZ_Ele.Truss - SSC
                                For I = 1 To ISS
                                    PCSCZBJS3(I) = PCSCZBJS3(I) + yylpmcsR(T, 0)
                                    PCSCZBJS2(I) = PCSCZBJS2(I) + yylpmcsR(T, 1)
                                Next
                            Next J
                            If JTCN(T, 0) > 1 Then
                                For X = 1 To JNC0(T)
                                    SCIP(ISC + X, 1) = SCIP(ISC + X, 1) + yylpmcsR(T, 2)
                                Next X
                            End If
                        Next KS
                        ' Restores the SCIP column 1 values that the layer shifts changed, so
                        ' later calls see the input values.
                        If JTCN(T, 0) > 1 Then
                            For X = 1 To JNC0(T)
                                SCIP(ISC + X, 1) = SCJDXD(X)
                            Next X
                        End If
                    End If
500:
                    ISC = ISC + JNC0(T)
                Next T
            End If
            ' Shrinks the group arrays to the groups actually created. If no group exists (TrussGN
            ' = -1), they become empty.
            ReDim Preserve XYZ_Ele.TrussGroup(XYZ_Ele.TrussGN), XYZ_Ele.TrussGroupE(XYZ_Ele.TrussGN), XYZ_Ele.TrussGroupD(XYZ_Ele.TrussGN), XYZ_Ele.TrussGroupPR(XYZ_Ele.TrussGN), XYZ_Ele.TrussGroupTE(XYZ_Ele.TrussGN), XYZ_Ele.TrussGroupS(XYZ_Ele.TrussGN)
            ReDim Preserve XYZ_Ele.TrussST(XYZ_Ele.Truss)
            ' Surviving elements are copied into xh in order, and each group's count is lowered
            ' for every element dropped from it.
            ReDim xh(XYZ_Ele.Truss, 1)
            T = -1
            ISB = -1
            For I = 0 To XYZ_Ele.TrussGN
                For J = 1 To XYZ_Ele.TrussGroup(I)
                    T = T + 1
                    ' An element is dropped if its ends are the same node or if it is shorter than
                    ' 0.009. A message is shown for each one, but processing continues.
                    DW = Distance3D(Xyz(XYZ_Ele.TrussN2(T, 0), 0), Xyz(XYZ_Ele.TrussN2(T, 0), 1), Xyz(XYZ_Ele.TrussN2(T, 0), 2), Xyz(XYZ_Ele.TrussN2(T, 1), 0), Xyz(XYZ_Ele.TrussN2(T, 1), 1), Xyz(XYZ_Ele.TrussN2(T, 1), 2))
                    If XYZ_Ele.TrussN2(T, 0) = XYZ_Ele.TrussN2(T, 1) Or DW < 0.009 Then
                        MsgBox(XYZ_Ele.TrussGroupS(I) & "，其中第" & J & "个单元两端节点号(" & XYZ_Ele.TrussN2(T, 0) & "," & XYZ_Ele.TrussN2(T, 1) & ")相同或单元长度小于1cm错！请检查输入数据。", MsgBoxStyle.OkOnly, "控制参数转换有限元模型模块")
                        XYZ_Ele.TrussGroup(I) = XYZ_Ele.TrussGroup(I) - 1
                    Else
                        ISB = ISB + 1
                        ' ISB never exceeds T, so compacting TrussST in place always reads an
                        ' entry before it can be overwritten.
                        XYZ_Ele.TrussST(ISB) = XYZ_Ele.TrussST(T)
                        For K = 0 To 1
                            xh(ISB, K) = XYZ_Ele.TrussN2(T, K)
                        Next K
                    End If
                Next J
            Next I
            ' Truss becomes the last surviving index (-1 if none survive), and TrussN2 is replaced
            ' by the compacted copy.
            XYZ_Ele.Truss = ISB
            ReDim Preserve XYZ_Ele.TrussST(XYZ_Ele.Truss)
            ReDim XYZ_Ele.TrussN2(XYZ_Ele.Truss, 1)
            XYZ_Ele.TrussN2 = xh
        End If

        ' Node output runs even when the truss stages were skipped, and covers every node created
        ' so far by any stage.
        XYZ_Ele.Node = NodeNumber
        ' The arrays are sized NodeNumber + 1 because nodes are numbered from 1; index 0 is left
        ' at its default.
        ReDim XYZ_Ele.X(NodeNumber), XYZ_Ele.Y(NodeNumber), XYZ_Ele.Z(NodeNumber), XYZ_Ele.Free(NodeNumber), XYZ_Ele.Restrict(NodeNumber)

        ' Free is set True for shell corners and, when BeamGN >= 0, for beam ends. Nodes used
        ' only by truss elements keep the default False.
        If XYZ_Ele.Shell >= 0 Then
            ' Each shell uses its four corner nodes in columns 1 to 4, for shell indices 0 to
            ' Shell.
            For I = 0 To XYZ_Ele.Shell
                For J = 1 To 4
                    XYZ_Ele.Free(XYZ_Ele.ShellN4(I, J)) = True
                Next J
            Next I
        End If

        If XYZ_Ele.BeamGN >= 0 Then
            ' Beams are walked group by group, with T as the running beam index and BeamGroup(I)
            ' giving the number of beams in each group.
            T = -1
            Y = -1
            For I = 0 To XYZ_Ele.BeamGN
                ISS = T + 1
                For J = 1 To XYZ_Ele.BeamGroup(I)
                    T = T + 1
                    XYZ_Ele.Free(XYZ_Ele.BeamN3(T, 0)) = True
                    XYZ_Ele.Free(XYZ_Ele.BeamN3(T, 1)) = True
                Next J
            Next I
        End If

        ' Copies the shared coordinates, and copies into Restrict the JLBRB values written above,
        ' where -1 marks a node kept as new and other values record the nearest node.
        For I = 1 To NodeNumber
            XYZ_Ele.X(I) = Xyz(I, 0)
            XYZ_Ele.Y(I) = Xyz(I, 1)
            XYZ_Ele.Z(I) = Xyz(I, 2)
            XYZ_Ele.Restrict(I) = JLBRB(I)
        Next I

        TrussEleSet = True
        Exit Function
900:
        MsgBox("索杆单元坐标计算有误！请检查输入数据。", MsgBoxStyle.OkOnly, "控制参数转换有限元模型模块")
    End Function

End Module
