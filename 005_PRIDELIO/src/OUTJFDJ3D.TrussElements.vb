' Builds the truss elements of the 3D model into XYZ_Ele for stage JEND. Cable elements come from
' the last JSCB rows of the JEOR table, support struts from the ZCHGJYXXI/ZCHGJYXXD tables, and
' optional extra elements from ADDLGGJ or ADDSTGJ. Cables are first numbered into groups in kls,
' then each group is emitted as a chain of two-node elements. Each end node is fixed, snapped onto
' an existing structure node, or tied to one through Restrict. Struts are grouped by identical
' property triples and their free nodes are merged afterwards; the shared counters XYZ_Ele.Truss,
' TrussGN and Node grow throughout, and HeBingNodeZ runs last.
Option Strict Off
Option Explicit On

Partial Module OUTJFDJ3D

    ''' <summary>
    ''' Returns True only when every section finishes; a coincident-node message, a failed
    ''' ADDLGGJ/ADDSTGJ call or any runtime error leaves the default False.
    ''' </summary>
    Public Function TrussEleSet(ByVal Ele_Node(,) As Integer, ByRef XYZ_Ele As XYZ_Element) As Boolean
        Dim DL1 As Single
        Dim Yss As Boolean, I As Integer, J As Integer, K As Integer, Y As Integer, L As Integer, L2 As Integer, L3 As Integer
        Dim X As Single, Y0 As Single, Z As Single, DL As Single, DL2 As Integer, BMDK As Integer
        Dim XX As Single, YY As Single, ZZ As Single, DD As Single
        Dim GCKHik(3) As Integer, CCHH(1) As String
        Dim IB As Integer, IC As Integer, ID As Integer
        Dim IBB3 As Integer, IB1 As Integer, IBB1 As Integer
        Dim BG As Integer
        Dim Istruct As Boolean
        Dim RSPP(,) As Single, JJZZ() As Integer
        Dim GJCZ(,,) As Single, GJcs() As Integer

        Dim LLs As Integer

        ' Any runtime error in the body, such as an index outside an array, jumps to the single
        ' message at the end.
        On Error GoTo TrussSetError
        L = JED + FJED
        Istruct = False
        ' Counters start at -1 so the first AddTrussN or AddTrussGroup call gets index 0, and
        ' group sizes can be taken as differences of the counter.
        XYZ_Ele.Truss = -1
        XYZ_Ele.TrussGN = -1
        TrussGroupB = -1
        TrussNB = -1

        '拉索
        If JSCB > 0 Then
            ' kls(0) counts the cable groups found so far; kls(n) holds the group number of local
            ' cable n and stays 0 for cables not active at JEND, so those join no group.
            ReDim kls(JSCB)
            kls(0) = 0
            For I = JE0 - JSCB + 1 To JE0
                ' A cable counts only when JEND lies from JEOR(I,10) up to but not including
                ' JEOR(I,11), and JEOR(I,0) is positive.
                If JEOR(I, 10) <= JEND And JEOR(I, 11) > JEND And JEOR(I, 0) > 0 Then
                    If kls(0) > 0 Then
                        ' DL1, half the cable's 2D length, is the gap tolerance for continuity; DL
                        ' is the change of direction from the previous row.
                        DL1 = 0.5 * Distance2D(SXZ(I, 1), SXZ(I, 3), SXZ(I, 5), SXZ(I, 7))
                        DL = System.Math.Abs(Angle_p1_p2(SXZ(I, 1), SXZ(I, 3), SXZ(I, 5), SXZ(I, 7)) - Angle_p1_p2(SXZ(I - 1, 1), SXZ(I - 1, 3), SXZ(I - 1, 5), SXZ(I - 1, 7)))

                        ' A new group starts when this cable does not continue from the previous
                        ' row's end (either coordinate off by more than DL1), when LSDYXXI, JEOR
                        ' column 3 or column 5 differs, when the direction turns by more than 0.2,
                        ' or when the start point satisfies JIEGOU_TRUE. Example: rows 1-3 joined
                        ' end to start with equal data form group 1; if row 4 starts far from row
                        ' 3's end it opens group 2.
                        If System.Math.Abs(SXZ(I, 1) - SXZ(I - 1, 5)) > DL1 Or System.Math.Abs(SXZ(I, 3) - SXZ(I - 1, 7)) > DL1 Or LSDYXXI(I - (JE0 - JSCB)) <> LSDYXXI(I - (JE0 - JSCB) - 1) Or JEOR(I, 3) <> JEOR(I - 1, 3) Or JEOR(I, 5) <> JEOR(I - 1, 5) Or DL > 0.2 Or JIEGOU_TRUE(L2, L3, SXZ(I, 1), SXZ(I, 3)) Then
                            kls(0) = kls(0) + 1
                        End If
                    Else
                        ' The first active cable opens group 1.
                        kls(0) = 1
                    End If
                    kls(I - (JE0 - JSCB)) = kls(0)
                End If
            Next
            ' SSCL(n) ends as the largest of 0 and SSCL2(n,1..3), because ReDim starts each entry
            ' at 0; all-negative values therefore give 0.
            ReDim SSCL(JSCB)
            For I = 1 To JSCB
                For J = 1 To 3
                    If SSCL(I) < SSCL2(I, J) Then
                        SSCL(I) = SSCL2(I, J)
                    End If
                Next
            Next

            ' Side labels used only in the group description text, indexed by IB.
            CCHH(0) = "左侧 "
            CCHH(1) = "右侧 "
            ID = 0
            ' DL2 remembers the element count at the end of the previous group, so each group's
            ' size is a difference.
            DL2 = XYZ_Ele.Truss
            For K = 1 To kls(0)
                ' LLs and Y become the lowest and highest local numbers carrying group K; each K
                ' up to kls(0) was assigned to at least one cable, so both are always set.
                LLs = JSCB
                Y = 1
                For I = 1 To JSCB
                    If kls(I) = K Then
                        If LLs > I Then LLs = I
                        If Y < I Then Y = I
                    End If
                Next I

                ' More than one strand: the cable becomes 2*L2 parallel strands, L2 rows on each
                ' side, and each strand is emitted as its own element group.
                If LSDYXXI(LLs) > 1 Then
                    ' With Option Strict Off the quotient is converted to Integer, e.g. 4 strands
                    ' give L2 = 2, two rows left and two right.
                    L2 = LSDYXXI(LLs) / 2
                    For IB = 0 To 1
                        For IC = 0 To L2 - 1
                            ' Walks the group's rows by global index; every row after the first
                            ' reuses the previous element's end node, so the elements of one
                            ' strand form a continuous chain.
                            For I = L + LLs To L + Y
                                If JEOR(I, 10) <= JEND And JEOR(I, 11) > JEND And JEOR(I, 0) > 0 Then
                                    Call SectionCoordinate(JEOR(I, 3), 1)
                                    For J = 1 To 2
                                        If J = 1 Then
                                            XYZ_Ele.Truss = XYZ_Ele.Truss + 1
                                            Call AddTrussN(XYZ_Ele.Truss, XYZ_Ele)
                                            If I = L + LLs And J = 1 Then
                                                Call AdddNode3D(XYZ_Ele)
                                                ' Y0 and X are midpoints of SXZ columns 1-2 and 3-4
                                                ' for the start end; the (J-1)*4 offset moves the
                                                ' end node to columns 5-8. Y0 feeds XYZLXKJZBPYJS
                                                ' and LiMianZuoBiao_Z, X feeds the elevation.
                                                Y0 = 0.5 * (SXZ(I, (J - 1) * 4 + 1) + SXZ(I, (J - 1) * 4 + 2))
                                                ' Transverse offset: IB picks -W/2 or +W/2 from the
                                                ' end's width (LSDYXXD column J), and rows of
                                                ' spacing S (column 2+J) are centred on it. Example
                                                ' W = 10, S = 0.4, 4 strands: left rows at -5.2 and
                                                ' -4.8, right rows at 4.8 and 5.2.
                                                Z = IB * LSDYXXD(I - L, J) - LSDYXXD(I - L, J) / 2 - 0.5 * LSDYXXD(I - L, 2 + J) * (LSDYXXI(LLs) / 2 - 1)
                                                Z = Z + IC * LSDYXXD(I - L, 2 + J)
                                                X = 0.5 * (SXZ(I, (J - 1) * 4 + 3) + SXZ(I, (J - 1) * 4 + 4))
                                                Call XYZLXKJZBPYJS(Y0, Z, XX, YY, ZZ, DD)
                                                XYZ_Ele.X(XYZ_Ele.Node) = XX
                                                XYZ_Ele.Y(XYZ_Ele.Node) = YY
                                                ' The elevation is ZZ shifted by X minus
                                                ' LiMianZuoBiao_Z at Y0, so only the difference
                                                ' between X and that reference moves the node.
                                                XYZ_Ele.Z(XYZ_Ele.Node) = ZZ + X - LiMianZuoBiao_Z(Y0)

                                                XYZ_Ele.TrussN1(XYZ_Ele.Truss) = XYZ_Ele.Node
                                                ' TRUEYUESHU marks the node fixed (-1); otherwise,
                                                ' where JIEGOU_TRUE holds, the nearest of nodes
                                                ' 1..NodeStructure is found, and one closer than
                                                ' 0.005 replaces the new node outright.
                                                If TRUEYUESHU(I, J) Then
                                                    XYZ_Ele.Restrict(XYZ_Ele.Node) = -1
                                                ElseIf JIEGOU_TRUE(IBB3, IB1, Y0, X) Then
                                                    DL = NODECLOSE3D(XYZ_Ele, XYZ_Ele.Node, 1, NodeStructure, BG)
                                                    If DL < 0.005F Then
                                                        ' Dropping the new node by decrementing Node works
                                                        ' because it is the last node added.
                                                        XYZ_Ele.Node = XYZ_Ele.Node - 1
                                                        XYZ_Ele.TrussN1(XYZ_Ele.Truss) = BG
                                                    Else
                                                        ' With LISANFA = 0 the node keeps its own number and
                                                        ' Restrict stores the nearest structure node BG;
                                                        ' otherwise HeBingTrussNode acts first and BG is
                                                        ' only the fallback when Restrict is still 0.
                                                        If LISANFA = 0 Then
                                                            XYZ_Ele.Restrict(XYZ_Ele.Node) = BG
                                                        Else
                                                            Call HeBingTrussNode(IBB3, IB1, XYZ_Ele.Node, Ele_Node, XYZ_Ele)
                                                            If XYZ_Ele.Restrict(XYZ_Ele.Node) = 0 Then XYZ_Ele.Restrict(XYZ_Ele.Node) = BG
                                                        End If
                                                    End If
                                                End If
                                            Else
                                                ' Chain continuation: the start node is the end node
                                                ' of the element made just before.
                                                XYZ_Ele.TrussN1(XYZ_Ele.Truss) = XYZ_Ele.TrussN2(XYZ_Ele.Truss - 1)
                                            End If
                                        Else
                                            Call AdddNode3D(XYZ_Ele)
                                            Y0 = 0.5 * (SXZ(I, (J - 1) * 4 + 1) + SXZ(I, (J - 1) * 4 + 2))
                                            Z = IB * LSDYXXD(I - L, J) - LSDYXXD(I - L, J) / 2 - 0.5 * LSDYXXD(I - L, 2 + J) * (LSDYXXI(LLs) / 2 - 1)
                                            Z = Z + IC * LSDYXXD(I - L, 2 + J)
                                            X = 0.5 * (SXZ(I, (J - 1) * 4 + 3) + SXZ(I, (J - 1) * 4 + 4))
                                            Call XYZLXKJZBPYJS(Y0, Z, XX, YY, ZZ, DD)
                                            XYZ_Ele.X(XYZ_Ele.Node) = XX
                                            XYZ_Ele.Y(XYZ_Ele.Node) = YY
                                            XYZ_Ele.Z(XYZ_Ele.Node) = ZZ + X - LiMianZuoBiao_Z(Y0)

                                            ' Initial strain is set only when SSCL exceeds 1 in
                                            ' magnitude and the cable either starts at JEND or
                                            ' JBGN is 0. It is SSCL / (Area(0) * SEG(..,2) *
                                            ' 1000), e.g. 1000 / (0.01 * 200 * 1000) = 0.5; using
                                            ' the whole Area(0) gives the same per-strand strain
                                            ' as splitting both force and area over 2*L2 strands.
                                            If System.Math.Abs(SSCL(I - L)) > 1 And (JEOR(I, 10) = JEND Or JBGN = 0) Then
                                                Yss = True
                                                XYZ_Ele.TrussST(XYZ_Ele.Truss) = SSCL(I - L) / Area(0) / SEG(JEOR(I, 5), 2) / 1000
                                            Else
                                                Yss = False
                                                XYZ_Ele.TrussST(XYZ_Ele.Truss) = 0
                                            End If
                                            XYZ_Ele.TrussN2(XYZ_Ele.Truss) = XYZ_Ele.Node

                                            If TRUEYUESHU(I, J) Then
                                                XYZ_Ele.Restrict(XYZ_Ele.Node) = -1
                                            ElseIf JIEGOU_TRUE(IBB3, IB1, Y0, X) Then
                                                DL = NODECLOSE3D(XYZ_Ele, XYZ_Ele.Node, 1, NodeStructure, BG)
                                                If DL < 0.005F Then
                                                    XYZ_Ele.Node = XYZ_Ele.Node - 1
                                                    XYZ_Ele.TrussN2(XYZ_Ele.Truss) = BG
                                                Else
                                                    If LISANFA = 0 Then
                                                        XYZ_Ele.Restrict(XYZ_Ele.Node) = BG
                                                    Else
                                                        Call HeBingTrussNode(IBB3, IB1, XYZ_Ele.Node, Ele_Node, XYZ_Ele)
                                                        If XYZ_Ele.Restrict(XYZ_Ele.Node) = 0 Then XYZ_Ele.Restrict(XYZ_Ele.Node) = BG
                                                    End If
                                                End If
                                            End If

                                            ' Both ends snapped onto the same existing node would
                                            ' give a zero-length element, so building stops and
                                            ' the function returns False.
                                            If XYZ_Ele.TrussN2(XYZ_Ele.Truss) = XYZ_Ele.TrussN1(XYZ_Ele.Truss) Then
                                                MsgBox(CStr(I) & "号拉索换为空间索时节点号重合错！请检查输入数据。", MsgBoxStyle.OkOnly, "桥梁参数有限元3D建模模块")
                                                Exit Function
                                            End If
                                        End If
                                    Next J
                                End If
                                ' Called for every row in the range, active or not, with the
                                ' per-strand area.
                                Call LaSuoChaiFen(I, Area(0) / (2 * L2), XYZ_Ele)
                            Next I
                            ' One group per strand (side IB, row IC); its size is the elements
                            ' made since DL2, e.g. a first group of 6 elements moves Truss from -1
                            ' to 5, giving 5 - (-1) = 6.
                            XYZ_Ele.TrussGN = XYZ_Ele.TrussGN + 1
                            Call AddTrussGroup(XYZ_Ele.TrussGN, XYZ_Ele)
                            XYZ_Ele.TrussGroup(XYZ_Ele.TrussGN) = XYZ_Ele.Truss - DL2
                            DL2 = XYZ_Ele.Truss
                            ' Group properties come from the group's first row L+LLs; E is SEG
                            ' column 2 times 1000, the same factor used in the strain.
                            XYZ_Ele.TrussGroupE(XYZ_Ele.TrussGN) = SEG(JEOR(L + LLs, 5), 2) * 1000
                            ' And binds tighter than Or: D is taken when column 1 equals JEND, or
                            ' when JBGN is 0 and the row has started by JEND.
                            If JEOR(L + LLs, 1) = JEND Or JBGN = 0 And JEOR(L + LLs, 10) <= JEND Then XYZ_Ele.TrussGroupD(XYZ_Ele.TrussGN) = SEG(JEOR(L + LLs, 5), 3) Else XYZ_Ele.TrussGroupD(XYZ_Ele.TrussGN) = 0
                            XYZ_Ele.TrussGroupPR(XYZ_Ele.TrussGN) = 0.17
                            XYZ_Ele.TrussGroupTE(XYZ_Ele.TrussGN) = 0.000012
                            XYZ_Ele.TrussGroupA(XYZ_Ele.TrussGN) = Area(0) / (2 * L2)
                            ID = ID + 1
                            ' Yss holds the value from the last element made, so the label's
                            ' linear or nonlinear tag follows that element.
                            If Yss Then
                                XYZ_Ele.TrussGroupS(XYZ_Ele.TrussGN) = "第" & ID & "组拉索单元非线性单元组(" & CCHH(IB) & IC + 1 & " 排" & LLs & "-" & Y & "号拉索单元）杆(索)单元数：" & XYZ_Ele.TrussGroup(XYZ_Ele.TrussGN)
                            Else
                                XYZ_Ele.TrussGroupS(XYZ_Ele.TrussGN) = "第" & ID & "组拉索单元线性单元组(" & CCHH(IB) & IC + 1 & " 排" & LLs & "-" & Y & "号拉索单元）杆(索)单元数：" & XYZ_Ele.TrussGroup(XYZ_Ele.TrussGN)
                            End If
                        Next IC
                    Next IB
                Else
                    ' A strand count below 1 is raised to 1 in the shared LSDYXXI array itself, so
                    ' later readers see the changed value.
                    If LSDYXXI(LLs) < 1 Then
                        LSDYXXI(LLs) = 1
                    End If
                    For I = L + LLs To L + Y
                        If JEOR(I, 10) <= JEND And JEOR(I, 11) > JEND And JEOR(I, 0) > 0 Then
                            Call SectionCoordinate(JEOR(I, 3), 1)
                            For J = 1 To 2
                                ' Single strand: the transverse offset is the end's LSDYXXD value
                                ' directly, column 1 at the start and column 2 at the end.
                                Z = LSDYXXD(I - L, J)
                                If J = 1 Then
                                    XYZ_Ele.Truss = XYZ_Ele.Truss + 1
                                    Call AddTrussN(XYZ_Ele.Truss, XYZ_Ele)
                                    If I = L + LLs And J = 1 Then
                                        Y0 = 0.5 * (SXZ(I, (J - 1) * 4 + 1) + SXZ(I, (J - 1) * 4 + 2))
                                        X = 0.5 * (SXZ(I, (J - 1) * 4 + 3) + SXZ(I, (J - 1) * 4 + 4))

                                        Call AdddNode3D(XYZ_Ele)
                                        Call XYZLXKJZBPYJS(Y0, Z, XX, YY, ZZ, DD)
                                        XYZ_Ele.X(XYZ_Ele.Node) = XX
                                        XYZ_Ele.Y(XYZ_Ele.Node) = YY
                                        XYZ_Ele.Z(XYZ_Ele.Node) = ZZ + X - LiMianZuoBiao_Z(Y0)

                                        XYZ_Ele.TrussN1(XYZ_Ele.Truss) = XYZ_Ele.Node
                                        If TRUEYUESHU(I, J) Then
                                            XYZ_Ele.Restrict(XYZ_Ele.Node) = -1
                                        ElseIf JIEGOU_TRUE(IBB3, IB1, Y0, X) Then
                                            DL = NODECLOSE3D(XYZ_Ele, XYZ_Ele.Node, 1, NodeStructure, BG)
                                            If DL < 0.005F Then
                                                XYZ_Ele.Node = XYZ_Ele.Node - 1
                                                XYZ_Ele.TrussN1(XYZ_Ele.Truss) = BG
                                            Else
                                                If LISANFA = 0 Then
                                                    XYZ_Ele.Restrict(XYZ_Ele.Node) = BG
                                                Else
                                                    Call HeBingTrussNode(IBB3, IB1, XYZ_Ele.Node, Ele_Node, XYZ_Ele)
                                                    If XYZ_Ele.Restrict(XYZ_Ele.Node) = 0 Then XYZ_Ele.Restrict(XYZ_Ele.Node) = BG
                                                End If
                                            End If
                                        End If
                                    Else
                                        XYZ_Ele.TrussN1(XYZ_Ele.Truss) = XYZ_Ele.TrussN2(XYZ_Ele.Truss - 1)
                                    End If
                                Else
                                    Y0 = 0.5 * (SXZ(I, (J - 1) * 4 + 1) + SXZ(I, (J - 1) * 4 + 2))
                                    X = 0.5 * (SXZ(I, (J - 1) * 4 + 3) + SXZ(I, (J - 1) * 4 + 4))

                                    Call AdddNode3D(XYZ_Ele)
                                    Call XYZLXKJZBPYJS(Y0, Z, XX, YY, ZZ, DD)
                                    XYZ_Ele.X(XYZ_Ele.Node) = XX
                                    XYZ_Ele.Y(XYZ_Ele.Node) = YY
                                    XYZ_Ele.Z(XYZ_Ele.Node) = ZZ + X - LiMianZuoBiao_Z(Y0)

                                    If System.Math.Abs(SSCL(I - L)) > 1 And (JEOR(I, 10) = JEND Or JBGN = 0) Then
                                        Yss = True
                                        XYZ_Ele.TrussST(XYZ_Ele.Truss) = SSCL(I - L) / Area(0) / SEG(JEOR(I, 5), 2) / 1000
                                    Else
                                        Yss = False
                                        XYZ_Ele.TrussST(XYZ_Ele.Truss) = 0
                                    End If
                                    XYZ_Ele.TrussN2(XYZ_Ele.Truss) = XYZ_Ele.Node

                                    If TRUEYUESHU(I, J) Then
                                        XYZ_Ele.Restrict(XYZ_Ele.Node) = -1
                                    ElseIf JIEGOU_TRUE(IBB3, IB1, Y0, X) Then
                                        DL = NODECLOSE3D(XYZ_Ele, XYZ_Ele.Node, 1, NodeStructure, BG)
                                        If DL < 0.005F Then
                                            XYZ_Ele.Node = XYZ_Ele.Node - 1
                                            XYZ_Ele.TrussN2(XYZ_Ele.Truss) = BG
                                        Else
                                            If LISANFA = 0 Then
                                                XYZ_Ele.Restrict(XYZ_Ele.Node) = BG
                                            Else
                                                Call HeBingTrussNode(IBB3, IB1, XYZ_Ele.Node, Ele_Node, XYZ_Ele)
                                                If XYZ_Ele.Restrict(XYZ_Ele.Node) = 0 Then XYZ_Ele.Restrict(XYZ_Ele.Node) = BG
                                            End If
                                        End If
                                    End If

                                    If XYZ_Ele.TrussN2(XYZ_Ele.Truss) = XYZ_Ele.TrussN1(XYZ_Ele.Truss) Then
                                        MsgBox(CStr(I) & "号拉索换为空间索时节点号重合错！请检查输入数据。", MsgBoxStyle.OkOnly, "桥梁参数有限元3D建模模块")
                                        Exit Function
                                    End If
                                End If
                            Next J
                        End If
                        ' The whole Area(0) is passed, as the cable is a single strand.
                        Call LaSuoChaiFen(I, Area(0), XYZ_Ele)
                    Next I
                    ' This branch makes one group per cable group K, against 2*L2 groups in the
                    ' multi-strand branch.
                    XYZ_Ele.TrussGN = XYZ_Ele.TrussGN + 1
                    Call AddTrussGroup(XYZ_Ele.TrussGN, XYZ_Ele)
                    XYZ_Ele.TrussGroup(XYZ_Ele.TrussGN) = XYZ_Ele.Truss - DL2
                    DL2 = XYZ_Ele.Truss
                    XYZ_Ele.TrussGroupE(XYZ_Ele.TrussGN) = SEG(JEOR(L + LLs, 5), 2) * 1000
                    If JEOR(L + LLs, 1) = JEND Or JBGN = 0 And JEOR(L + LLs, 10) <= JEND Then XYZ_Ele.TrussGroupD(XYZ_Ele.TrussGN) = SEG(JEOR(L + LLs, 5), 3) Else XYZ_Ele.TrussGroupD(XYZ_Ele.TrussGN) = 0
                    XYZ_Ele.TrussGroupPR(XYZ_Ele.TrussGN) = 0.17
                    XYZ_Ele.TrussGroupTE(XYZ_Ele.TrussGN) = 0.000012
                    XYZ_Ele.TrussGroupA(XYZ_Ele.TrussGN) = Area(0)
                    ID = ID + 1
                    If Yss Then
                        XYZ_Ele.TrussGroupS(XYZ_Ele.TrussGN) = "第" & ID & "组拉索单元非线性单元组(" & LLs & "-" & Y & "号拉索单元）杆(索)单元数：" & XYZ_Ele.TrussGroup(XYZ_Ele.TrussGN)
                    Else
                        XYZ_Ele.TrussGroupS(XYZ_Ele.TrussGN) = "第" & ID & "组拉索单元线性单元组(" & LLs & "-" & Y & "号拉索单元）杆(索)单元数：" & XYZ_Ele.TrussGroup(XYZ_Ele.TrussGN)
                    End If
                End If
            Next K
        End If

        '=================  支撑杆
        NodeStructure = XYZ_Ele.Node
        ' NodeStructure was just moved to include every cable node, so struts searching nodes
        ' 1..NodeStructure can attach to cables as well as the structure.
        If ZCHGJYZS > 0 Then
            ' RSPP holds each distinct property triple copied from ZCHGJYXXD columns 3-5, and JJZZ
            ' maps each strut to its triple number; inactive struts keep 0 and match no group.
            ReDim RSPP(ZCHGJYZS, 2), JJZZ(ZCHGJYZS)
            L2 = 0
            DL2 = XYZ_Ele.Truss
            For I = 1 To ZCHGJYZS
                If ZCHGJYXXI(I, 1) <= JEND And ZCHGJYXXI(I, 2) > JEND Then
                    For J = 1 To L2
                        ' A triple within 0.005 on all three values reuses that number: GoTo 100
                        ' leaves the loop with J still on the match, otherwise J takes the new
                        ' number. Example: two struts with (2, 0.05, 200) and one with (3, 0.05,
                        ' 200) give 2 groups.
                        If System.Math.Abs(RSPP(J, 0) - ZCHGJYXXD(I, 3)) < 0.005F And System.Math.Abs(RSPP(J, 1) - ZCHGJYXXD(I, 4)) < 0.005F And System.Math.Abs(RSPP(J, 2) - ZCHGJYXXD(I, 5)) < 0.005F Then GoTo 100
                    Next J
                    L2 = L2 + 1
                    For L3 = 0 To 2
                        RSPP(L2, L3) = ZCHGJYXXD(I, 3 + L3)
                    Next L3
                    J = L2
100:
                    JJZZ(I) = J
                End If
            Next I
            ' One group per distinct triple: column 2 times 1000 gives E, column 1 the area, and
            ' column 0 the distance between the strut's two nodes set below.
            For J = 1 To L2
                XYZ_Ele.TrussGN = XYZ_Ele.TrussGN + 1
                Call AddTrussGroup(XYZ_Ele.TrussGN, XYZ_Ele)
                XYZ_Ele.TrussGroupE(XYZ_Ele.TrussGN) = RSPP(J, 2) * 1000
                XYZ_Ele.TrussGroupD(XYZ_Ele.TrussGN) = 0.0
                XYZ_Ele.TrussGroupPR(XYZ_Ele.TrussGN) = 0.17
                XYZ_Ele.TrussGroupTE(XYZ_Ele.TrussGN) = 0.000012
                XYZ_Ele.TrussGroupA(XYZ_Ele.TrussGN) = RSPP(J, 1)
                I = XYZ_Ele.Truss
                For L2 = 1 To ZCHGJYZS
                    ' X is the first node's elevation: LiMianZuoBiao_Z at ZCHGJYXXD(L2,0) plus
                    ' column 2.
                    X = LiMianZuoBiao_Z(ZCHGJYXXD(L2, 0)) + ZCHGJYXXD(L2, 2)
                    ' Struts whose point fails JIEGOU_TRUE, or that belong to another triple
                    ' (inactive ones have 0), are skipped.
                    If Not JIEGOU_TRUE(IBB3, IBB1, ZCHGJYXXD(L2, 0), X) Then
                        GoTo 200
                    ElseIf JJZZ(L2) <> J Then
                        GoTo 200
                    End If
                    XYZ_Ele.Truss = XYZ_Ele.Truss + 1
                    Call AddTrussN(XYZ_Ele.Truss, XYZ_Ele)
                    Call XYZLXKJZBPYJS(ZCHGJYXXD(L2, 0), ZCHGJYXXD(L2, 1), XX, YY, ZZ, DD)
                    Call AdddNode3D(XYZ_Ele)
                    XYZ_Ele.X(XYZ_Ele.Node) = XX
                    XYZ_Ele.Y(XYZ_Ele.Node) = YY
                    XYZ_Ele.Z(XYZ_Ele.Node) = ZZ + ZCHGJYXXD(L2, 2)
                    BMDK = 0
                    ' The snap tolerance here is 0.01, twice the cables' 0.005; BMDK is cleared
                    ' before the search.
                    DL = NODECLOSE3D(XYZ_Ele, XYZ_Ele.Node, 1, NodeStructure, BMDK)
                    If DL < 0.01 Then
                        XYZ_Ele.Node = XYZ_Ele.Node - 1
                        XYZ_Ele.TrussN1(XYZ_Ele.Truss) = BMDK
                    Else
                        XYZ_Ele.TrussN1(XYZ_Ele.Truss) = XYZ_Ele.Node
                        If LISANFA = 0 Then
                            XYZ_Ele.Restrict(XYZ_Ele.Node) = BMDK
                        Else
                            ' In the non-zero LISANFA mode a strut whose node HeBingTrussNode
                            ' leaves with Restrict 0 is withdrawn: both counters step back and the
                            ' strut is skipped.
                            Call HeBingTrussNode(IBB3, IBB1, XYZ_Ele.Node, Ele_Node, XYZ_Ele)
                            If XYZ_Ele.Restrict(XYZ_Ele.Node) = 0 Then
                                XYZ_Ele.Truss = XYZ_Ele.Truss - 1
                                XYZ_Ele.Node = XYZ_Ele.Node - 1
                                GoTo 200
                            End If
                        End If
                        ' From here BMDK names the strut's first node, reused or new, and the
                        ' second node is built from it.
                        BMDK = XYZ_Ele.Node
                    End If
                    Call AdddNode3D(XYZ_Ele)
                    ' The second node of every strut is fixed.
                    XYZ_Ele.Restrict(XYZ_Ele.Node) = -1
                    ' Type 3 places the second node straight below by RSPP(J,0), e.g. first node
                    ' at Z = 12 with length 2 gives Z = 10; type 2 adds the length to the second
                    ' coordinate given to XYZLXKJZBPYJS, any other type to the first, keeping the
                    ' first node's elevation.
                    If ZCHGJYXXI(L2, 0) = 3 Then
                        XYZ_Ele.X(XYZ_Ele.Node) = XYZ_Ele.X(BMDK)
                        XYZ_Ele.Y(XYZ_Ele.Node) = XYZ_Ele.Y(BMDK)
                        XYZ_Ele.Z(XYZ_Ele.Node) = XYZ_Ele.Z(BMDK) - RSPP(J, 0)
                    Else
                        XYZ_Ele.Z(XYZ_Ele.Node) = XYZ_Ele.Z(BMDK)
                        If ZCHGJYXXI(L2, 0) = 2 Then
                            Y0 = ZCHGJYXXD(L2, 1) + RSPP(J, 0)
                            Call XYZLXKJZBPYJS(ZCHGJYXXD(L2, 0), Y0, XX, YY, ZZ, DD)
                        Else
                            X = ZCHGJYXXD(L2, 0) + RSPP(J, 0)
                            Call XYZLXKJZBPYJS(X, ZCHGJYXXD(L2, 1), XX, YY, ZZ, DD)
                        End If
                        XYZ_Ele.X(XYZ_Ele.Node) = XX
                        XYZ_Ele.Y(XYZ_Ele.Node) = YY
                    End If
                    XYZ_Ele.TrussN2(XYZ_Ele.Truss) = XYZ_Ele.Node
                    If XYZ_Ele.TrussN2(XYZ_Ele.Truss) = XYZ_Ele.TrussN1(XYZ_Ele.Truss) Then
                        MsgBox(CStr(L2) & "号支撑杆换为空间杆时节点号重合错！请检查输入数据。", MsgBoxStyle.OkOnly, "桥梁参数有限元3D建模模块")
                        Exit Function
                    End If
                    ' Struts carry no initial strain.
                    XYZ_Ele.TrussST(XYZ_Ele.Truss) = 0.0
200:            Next L2

                ' Merges duplicate free strut nodes: each non-fixed node from NodeStructure+2 on
                ' is compared with the strut nodes before it, and one closer than 0.005 to a
                ' different node is removed.
                For L2 = NodeStructure + 2 To XYZ_Ele.Node
                    If XYZ_Ele.Restrict(L2) <> -1 Then
                        DL = NODECLOSE3D(XYZ_Ele, L2, NodeStructure + 1, L2 - 1, BMDK)
                        If DL < 0.005F And BMDK <> L2 Then

                            ' Every element since DL2, across all strut groups made so far, is
                            ' renumbered: references to the removed node go to its match and
                            ' higher numbers shift down by one. Only N1 needs the redirect,
                            ' because each N2 was created fixed and fixed nodes are never removed
                            ' here.
                            For L3 = DL2 + 1 To XYZ_Ele.Truss
                                If XYZ_Ele.TrussN1(L3) = L2 Then XYZ_Ele.TrussN1(L3) = BMDK
                                If XYZ_Ele.TrussN1(L3) > L2 Then XYZ_Ele.TrussN1(L3) = XYZ_Ele.TrussN1(L3) - 1
                                If XYZ_Ele.TrussN2(L3) > L2 Then XYZ_Ele.TrussN2(L3) = XYZ_Ele.TrussN2(L3) - 1
                            Next L3
                            XYZ_Ele.Node = XYZ_Ele.Node - 1

                            ' Node data above the removed node moves down one slot, matching the
                            ' renumbering of the elements.
                            For L3 = L2 To XYZ_Ele.Node
                                XYZ_Ele.X(L3) = XYZ_Ele.X(L3 + 1)
                                XYZ_Ele.Y(L3) = XYZ_Ele.Y(L3 + 1)
                                XYZ_Ele.Z(L3) = XYZ_Ele.Z(L3 + 1)
                                XYZ_Ele.Restrict(L3) = XYZ_Ele.Restrict(L3 + 1)
                            Next L3
                        End If
                    End If
                Next L2
                ' The size is counted after the merge pass, which removes nodes but no elements.
                XYZ_Ele.TrussGroup(XYZ_Ele.TrussGN) = XYZ_Ele.Truss - I
                XYZ_Ele.TrussGroupS(XYZ_Ele.TrussGN) = "第" & J & "组支撑杆单元线性单元组杆(索)单元数：" & XYZ_Ele.TrussGroup(XYZ_Ele.TrussGN)
            Next J
        End If

        ' Extra elements are built only when JC0 > 0 and SolidGJ is 1; GJCZ gets 3 slots per unit
        ' of the largest JNC0 * JTCN(.,0) product, e.g. a largest product of 8 gives a middle
        ' bound of 24.
        If JC0 > 0 And SolidGJ = 1 Then
            J = 0
            For I = 1 To JC0
                If J < JNC0(I) * JTCN(I, 0) Then J = JNC0(I) * JTCN(I, 0)
            Next I
            ReDim GJCZ(JC0 - 1, 3 * J, 1), GJcs(JC0 - 1)
            Call ReadGJYL(GJCZ, GJcs)
            ' LISANFA selects ADDLGGJ or ADDSTGJ, the same mode switch used for node restraint
            ' above; a False result ends the function with False.
            If LISANFA = 0 Then
                If Not ADDLGGJ(XYZ_Ele, GJCZ, GJcs) Then Exit Function
            Else
                If Not ADDSTGJ(Ele_Node, XYZ_Ele, GJCZ, GJcs) Then Exit Function
            End If
        End If

        ' Runs only once all cable, strut and extra elements exist.
        Call HeBingNodeZ(XYZ_Ele)

        TrussEleSet = True
        Exit Function
' Reached only through On Error, so TrussEleSet stays False.
TrussSetError:
        MsgBox("索杆单元坐标计算有误！请检查输入数据。", MsgBoxStyle.OkOnly, "桥梁参数有限元3D建模模块")
    End Function

End Module
