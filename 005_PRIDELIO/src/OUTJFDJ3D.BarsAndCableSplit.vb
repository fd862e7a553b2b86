' Builds truss elements for a 3D solid-element model. ADDSTGJ turns each bar described in the
' shared module arrays into chains of nodes and trusses in XYZ_Ele, and LaSuoChaiFen splits the
' most recently added truss into several pieces with a sagged profile. ADDSTGJ walks the bars in
' order, using SumKN as the running row offset into SCIP. For every longitudinal group J and
' transverse bundle K it opens a truss group, collects points, then appends nodes and trusses.
' When JDYSYN is set, points come from mesh intersections found through JIEGOU_TRUE and JIAODIAN3D
' and carry four restraint indices each; otherwise they are the raw station coordinates.
' LaSuoChaiFen must run right after the truss it splits is added, because it always works on
' XYZ_Ele.Truss.
Imports Geometry
Partial Module OUTJFDJ3D
    ''' <summary>
    ''' Returns True once every bar has been processed. Any runtime error jumps to ErrABC, shows a
    ''' message and returns the False set at the start; this includes an index past the fixed bounds
    ''' of HX (500) or of HH, HH2 and HH3 (5000). YingLi3 and YingLiN are only passed on to GetGJYL.
    ''' </summary>
    Public Function ADDSTGJ(ByVal Ele_Node(,) As Integer, ByRef XYZ_Ele As mainprog3D.XYZ_Element, ByVal YingLi3(,,) As Single, ByVal YingLiN() As Integer) As Boolean
        Dim i, J, K, N, SingleSpringN As Integer
        Dim N1, N2, NNn, SumKN, TrussGroupN, TrussNNN As Integer
        Dim X1, Y1, Z1, X2, Y2, Z2, HFXLen, PointDis As Single
        Dim JudgeWZGX, JudgeWZGX1 As Single
        Dim AddJiPoint As Boolean
        Dim NO1, WangGeNum, WangGeNum1, WangGeNum2, MinNumNow, WZGX As Integer
        Dim JieDianArray(3) As Integer
        Dim FinishSpringLen As Single
        Dim HX() As Single
        Dim BSX, BSY, BSZ, BSX2, BSY2, BSZ2 As Single
        Dim HH(5000) As Single, HH3(5000) As Single, HH2(5000) As Single
        Dim TheCorner As List(Of Point3D)
        Dim JieDianList, JieDianList1, JieDianList2, JieDianList3 As List(Of Integer)
        Dim PObj As Point3D
        ReDim HX(500)
        On Error GoTo ErrABC
        N2 = XYZ_Ele.Truss
        NNn = XYZ_Ele.Node
        ADDSTGJ = False
        SumKN = 0
        TrussGroupN = 0
        ' Each pass handles one bar N1, whose stations occupy JNC0(N1) consecutive SCIP rows after
        ' SumKN.
        For N1 = 1 To JC0
            ' A bar whose first and last stations share the same SCIP column-1 value (within
            ' 0.005) takes the AddJiPoint = False path. That path meshes it by short straight
            ' steps and takes its stress from GetSXGJYL.
            If Math.Abs(SCIP(SumKN + 1, 1) - SCIP(SumKN + JNC0(N1), 1)) < 0.005 Then
                AddJiPoint = False
            Else
                AddJiPoint = True
            End If
            ' And binds tighter than Or, so a bar is built if it is active at stage JEND (starts
            ' at or before it, ends after it) with both counts above zero, or if AddJiPoint is
            ' False, whatever the stage.
            If JTCN(N1, 7) <= JEND And JTCN(N1, 8) > JEND And JTCN(N1, 0) > 0 And JTCN(N1, 4) > 0 Or AddJiPoint = False Then
                ' Column 1 of this bar's SCIP rows is shifted after each longitudinal group below,
                ' so the original values are saved in HX and put back once the bar is done.
                If JTCN(N1, 0) > 1 Then
                    For N = 1 To JNC0(N1)
                        HX(N) = SCIP(SumKN + N, 1)
                    Next
                End If
                For J = 1 To JTCN(N1, 0)
                    ' On failure the rest of this bar is skipped, and column 1 is restored before
                    ' advancing SumKN.
                    If Not yylzbjs3D(N1, SingleSpringN, HH, HH3, HH2) Then Exit For
                    ' Each transverse bundle K becomes its own truss group, with values from SCAA
                    ' row JTCN(N1, 2). E is scaled by 1000, and the Poisson ratio and expansion
                    ' coefficient are fixed.
                    For K = 1 To JTCN(N1, 4)
                        XYZ_Ele.TrussGN = XYZ_Ele.TrussGN + 1
                        AddTrussGroup(XYZ_Ele.TrussGN, XYZ_Ele)
                        XYZ_Ele.TrussGroupE(XYZ_Ele.TrussGN) = SCAA(JTCN(N1, 2), 3) * 1000
                        ' SCAA column 11 is applied only when the bar starts exactly at stage
                        ' JEND, or when JBGN is 0 and it started at or before JEND; otherwise the
                        ' group gets 0.
                        If JTCN(N1, 7) = JEND Or JBGN = 0 And JTCN(N1, 7) <= JEND Then
                            XYZ_Ele.TrussGroupD(XYZ_Ele.TrussGN) = SCAA(JTCN(N1, 2), 11)
                        Else
                            XYZ_Ele.TrussGroupD(XYZ_Ele.TrussGN) = 0
                        End If
                        XYZ_Ele.TrussGroupPR(XYZ_Ele.TrussGN) = 0.17
                        XYZ_Ele.TrussGroupTE(XYZ_Ele.TrussGN) = 0.000012
                        XYZ_Ele.TrussGroupA(XYZ_Ele.TrussGN) = SCAA(JTCN(N1, 2), 2)
                        ' Truss count before this bundle, so the group's element count can be
                        ' taken as a difference afterwards.
                        TrussNNN = XYZ_Ele.Truss
                        ' TheCorner and the four JieDianList lists are parallel: every Add and
                        ' RemoveAt below touches all five at one index. With JDYSYN off, only
                        ' TheCorner is filled.
                        TheCorner = New List(Of Point3D)
                        JieDianList = New List(Of Integer)
                        JieDianList1 = New List(Of Integer)
                        JieDianList2 = New List(Of Integer)
                        JieDianList3 = New List(Of Integer)
                        ' Lateral offset of bundle K at station i, with R = yylpmcsR(N1, 0). With
                        ' JTCN(N1, 3) = 1 bundles spread to both sides: for 5 bundles (5 \ 2 = 2),
                        ' K = 1..5 give 0, HH2+R, HH2+2R, -(HH2+R), -(HH2+2R). For 4 bundles they
                        ' give HH2, HH2+R, -HH2, -(HH2+R). Otherwise every bundle lies on one side
                        ' at HH2 + R(K-1).
                        For i = 1 To SingleSpringN
                            If JTCN(N1, 3) = 1 Then
                                If JTCN(N1, 4) Mod 2 = 1 Then
                                    If K = 1 Then
                                        FinishSpringLen = 0
                                    Else
                                        If K - 1 <= JTCN(N1, 4) \ 2 Then
                                            FinishSpringLen = HH2(i) + yylpmcsR(N1, 0) * (K - 1)
                                        Else
                                            FinishSpringLen = -(HH2(i) + yylpmcsR(N1, 0) * (K - JTCN(N1, 4) \ 2 - 1))
                                        End If
                                    End If
                                Else
                                    If K <= JTCN(N1, 4) \ 2 Then
                                        FinishSpringLen = HH2(i) + yylpmcsR(N1, 0) * (K - 1)
                                    Else
                                        FinishSpringLen = -(HH2(i) + yylpmcsR(N1, 0) * (K - JTCN(N1, 4) \ 2 - 1))
                                    End If
                                End If
                            Else
                                FinishSpringLen = HH2(i) + yylpmcsR(N1, 0) * (K - 1)
                            End If
                            ' Converts the along-position HH(i) and the offset into coordinates,
                            ' then moves Z2 by the gap between HH3(i) and the value
                            ' LiMianZuoBiao_Z gives at HH(i).
                            READWRITE3D.XYZLXKJZBPYJS(HH(i), FinishSpringLen, X2, Y2, Z2, HFXLen)
                            Z2 = Z2 + HH3(i) - READWRITE3D.LiMianZuoBiao_Z(HH(i))
                            If JDYSYN = True Then
                                If i > 1 Then
                                    ' From the second station on, each step handles the segment
                                    ' from the previous point (X1, Y1, Z1) to the current one (X2,
                                    ' Y2, Z2). JIEGOU_TRUE gets slots 0 and 1 of JieDianArray
                                    ' along with the previous station, and slot 0 is read right
                                    ' after. A slot 0 at or below JED selects the scan of ordinary
                                    ' elements; above JED it selects elements JED+1 to JED+FJED.
                                    JIEGOU_TRUE(JieDianArray(0), JieDianArray(1), HH(i - 1), HH3(i - 1))
                                    WangGeNum = JieDianArray(0)
                                    If JieDianArray(0) <= JED Then
                                        If AddJiPoint = True Then
                                            ' A nonzero slot 1 makes the segment start itself a
                                            ' candidate; a value of 2 first moves slot 0 to the
                                            ' next element number, then slot 1 is cleared.
                                            If JieDianArray(1) > 0 Then
                                                If JieDianArray(1) = 2 Then
                                                    JieDianArray(0) = JieDianArray(0) + 1
                                                End If
                                                JieDianArray(1) = 0
                                                If JIAODIAN3D(JieDianArray, X1, Y1, Z1, X2, Y2, Z2, AddJiPoint, Ele_Node, XYZ_Ele) Then
                                                    JieDianList.Add(JieDianArray(0))
                                                    JieDianList1.Add(JieDianArray(1))
                                                    JieDianList2.Add(JieDianArray(2))
                                                    JieDianList3.Add(JieDianArray(3))
                                                    TheCorner.Add(New Point3D(X1, Y1, Z1))
                                                End If
                                            End If
                                            For WangGeNum1 = WangGeNum To JED
                                                ' An element from the starting one onward is tried
                                                ' if its column-1 value is above HH(i-1) less 0.005,
                                                ' or its column-5 value is below HH(i) plus 0.005,
                                                ' or either segment end lies between those two
                                                ' values (product of differences not positive).
                                                If SXZ(WangGeNum1, 1) > HH(i - 1) - 0.005 Or SXZ(WangGeNum1, 5) < HH(i) + 0.005 Or (SXZ(WangGeNum1, 1) - HH(i - 1)) * (SXZ(WangGeNum1, 5) - HH(i - 1)) <= 0 Or (SXZ(WangGeNum1, 1) - HH(i)) * (SXZ(WangGeNum1, 5) - HH(i)) <= 0 Then
                                                    For WangGeNum2 = 1 To 2 * Ele_Node(WangGeNum1, 2)
                                                        JieDianArray(0) = WangGeNum1
                                                        JieDianArray(1) = WangGeNum2
                                                        ' Probe points split the span from column 1 to
                                                        ' column 5 into 2·Ele_Node(e, 2) equal parts. With
                                                        ' Ele_Node(e, 2) = 2 and bounds 10 and 14, the
                                                        ' probes sit at 11, 12, 13 and 14.
                                                        PointDis = SXZ(WangGeNum1, 1) + WangGeNum2 / 2 / Ele_Node(WangGeNum1, 2) * (SXZ(WangGeNum1, 5) - SXZ(WangGeNum1, 1))
                                                        ' A probe counts when it lies between the two
                                                        ' stations: the product of its distances to both
                                                        ' ends is negative, or positive but under 0.005 near
                                                        ' an end.
                                                        If (PointDis - HH(i - 1)) * (PointDis - HH(i)) < 0.005 Then
                                                            If JIAODIAN3D(JieDianArray, X1, Y1, Z1, X2, Y2, Z2, AddJiPoint, Ele_Node, XYZ_Ele) Then
                                                                JieDianList.Add(JieDianArray(0))
                                                                JieDianList1.Add(JieDianArray(1))
                                                                JieDianList2.Add(JieDianArray(2))
                                                                JieDianList3.Add(JieDianArray(3))
                                                                TheCorner.Add(New Point3D(X1, Y1, Z1))
                                                            End If
                                                        End If
                                                    Next
                                                End If
                                            Next
                                        Else
                                            ' On the AddJiPoint = False path, the segment is cut
                                            ' into steps about 0.1 long in the (HH, HH3) plane. A
                                            ' length of 0.34 gives CInt(3.4) = 3 steps. A length
                                            ' under 0.05 gives 0, so that segment yields no point.
                                            PointDis = Distance2D(HH(i - 1), HH3(i - 1), HH(i), HH3(i))
                                            WangGeNum2 = CInt(10 * PointDis)
                                            BSX = X1 : BSY = Y1 : BSZ = Z1
                                            NO1 = JieDianArray(0) : WangGeNum = JieDianArray(1)
                                            ' Each step restarts from the slots JIEGOU_TRUE
                                            ' returned and tests the sub-segment BS→BS2. The
                                            ' recorded point is the sub-segment start, and BS then
                                            ' moves on to BS2.
                                            For WangGeNum1 = 1 To WangGeNum2
                                                JieDianArray(0) = NO1
                                                JieDianArray(1) = WangGeNum
                                                BSX2 = X1 + WangGeNum1 / WangGeNum2 * (X2 - X1)
                                                BSY2 = Y1 + WangGeNum1 / WangGeNum2 * (Y2 - Y1)
                                                BSZ2 = Z1 + WangGeNum1 / WangGeNum2 * (Z2 - Z1)
                                                If JIAODIAN3D(JieDianArray, BSX, BSY, BSZ, BSX2, BSY2, BSZ2, AddJiPoint, Ele_Node, XYZ_Ele) Then
                                                    JieDianList.Add(JieDianArray(0))
                                                    JieDianList1.Add(JieDianArray(1))
                                                    JieDianList2.Add(JieDianArray(2))
                                                    JieDianList3.Add(JieDianArray(3))
                                                    TheCorner.Add(New Point3D(BSX, BSY, BSZ))
                                                End If
                                                BSX = BSX2 : BSY = BSY2 : BSZ = BSZ2
                                            Next
                                        End If
                                    Else
                                        For WangGeNum1 = JED + 1 To JED + FJED
                                            ' For elements above JED, each element's column pairs
                                            ' 1/5, 3/7, 2/6 and 4/8 are averaged and passed with
                                            ' the segment to JiaoDian2Line. HH(0) and HH3(0) are
                                            ' its first two arguments, and the next line tests
                                            ' them against the segment's range in both
                                            ' coordinates.
                                            READWRITE3D.JiaoDian2Line(HH(0), HH3(0), HH(i - 1), HH3(i - 1), HH(i), HH3(i), 0.5 * (SXZ(WangGeNum1, 1) + SXZ(WangGeNum1, 5)), 0.5 * (SXZ(WangGeNum1, 3) + SXZ(WangGeNum1, 7)), 0.5 * (SXZ(WangGeNum1, 2) + SXZ(WangGeNum1, 6)), 0.5 * (SXZ(WangGeNum1, 4) + SXZ(WangGeNum1, 8)))
                                            If (HH(0) - HH(i - 1)) * (HH(0) - HH(i)) < 0.005 And (HH3(0) - HH3(i - 1)) * (HH3(0) - HH3(i)) < 0.005 Then
                                                For WangGeNum2 = 0 To 2 * Ele_Node(WangGeNum1, 2)
                                                    JieDianArray(0) = WangGeNum1
                                                    JieDianArray(1) = WangGeNum2
                                                    ' Here every slot from 0 to 2·Ele_Node(e, 2) is
                                                    ' tried, and True is passed for AddJiPoint.
                                                    If JIAODIAN3D(JieDianArray, X1, Y1, Z1, X2, Y2, Z2, True, Ele_Node, XYZ_Ele) Then
                                                        JieDianList.Add(JieDianArray(0))
                                                        JieDianList1.Add(JieDianArray(1))
                                                        JieDianList2.Add(JieDianArray(2))
                                                        JieDianList3.Add(JieDianArray(3))
                                                        TheCorner.Add(New Point3D(X1, Y1, Z1))
                                                    End If
                                                Next
                                            End If
                                        Next
                                    End If
                                End If
                            Else
                                ' Without JDYSYN, each station's offset point is used directly,
                                ' including the first one.
                                TheCorner.Add(New Point3D(X2, Y2, Z2))
                            End If
                            ' The current point becomes the next segment's start. Before the first
                            ' station X1, Y1 and Z1 hold their initial zeros, which is why
                            ' segments begin at i > 1.
                            X1 = X2 : Y1 = Y2 : Z1 = Z2
                        Next
                        If JDYSYN = True Then
                            WangGeNum = 0
10:
                            ' Removes points closer than 0.005 to an earlier one from all five
                            ' lists together. After each removal, GoTo 10 restarts the scan from
                            ' the outer index where the match was found, since the later indices
                            ' have shifted.
                            For WangGeNum1 = WangGeNum To TheCorner.Count - 1
                                For WangGeNum2 = WangGeNum1 + 1 To TheCorner.Count - 1
                                    JudgeWZGX = TwoPointDis(TheCorner(WangGeNum2), TheCorner(WangGeNum1))
                                    If Math.Abs(JudgeWZGX) < 0.005 Then
                                        TheCorner.RemoveAt(WangGeNum2)
                                        JieDianList.RemoveAt(WangGeNum2)
                                        JieDianList1.RemoveAt(WangGeNum2)
                                        JieDianList2.RemoveAt(WangGeNum2)
                                        JieDianList3.RemoveAt(WangGeNum2)
                                        WangGeNum = WangGeNum1
                                        GoTo 10
                                    End If
                                Next
                            Next
                            PObj = New Point3D()
                            ' Selection sort of the points after index 0 by increasing distance
                            ' from TheCorner(0). Each pass finds the remaining point nearest point
                            ' 0 (not the previous point) and swaps it, with its list entries, into
                            ' position WangGeNum1 + 1. Point 0 never moves.
                            For WangGeNum1 = 0 To TheCorner.Count - 1
                                JudgeWZGX = 100000000
                                MinNumNow = WangGeNum1
                                For WangGeNum2 = WangGeNum1 + 1 To TheCorner.Count - 1
                                    JudgeWZGX1 = TwoPointDis(TheCorner(WangGeNum2), TheCorner(0))
                                    If JudgeWZGX1 < JudgeWZGX Then
                                        JudgeWZGX = JudgeWZGX1
                                        MinNumNow = WangGeNum2
                                    End If
                                Next
                                If MinNumNow > WangGeNum1 + 1 Then
                                    PObj = TheCorner(WangGeNum1 + 1)
                                    TheCorner(WangGeNum1 + 1) = TheCorner(MinNumNow)
                                    TheCorner(MinNumNow) = PObj
                                    WZGX = JieDianList(WangGeNum1 + 1)
                                    JieDianList(WangGeNum1 + 1) = JieDianList(MinNumNow)
                                    JieDianList(MinNumNow) = WZGX
                                    WZGX = JieDianList1(WangGeNum1 + 1)
                                    JieDianList1(WangGeNum1 + 1) = JieDianList1(MinNumNow)
                                    JieDianList1(MinNumNow) = WZGX
                                    WZGX = JieDianList2(WangGeNum1 + 1)
                                    JieDianList2(WangGeNum1 + 1) = JieDianList2(MinNumNow)
                                    JieDianList2(MinNumNow) = WZGX
                                    WZGX = JieDianList3(WangGeNum1 + 1)
                                    JieDianList3(WangGeNum1 + 1) = JieDianList3(MinNumNow)
                                    JieDianList3(MinNumNow) = WZGX
                                End If
                            Next
                        End If
                        ' A bundle with no points undoes its group counter, so the next bundle
                        ' reuses that group slot.
                        If TheCorner.Count < 1 Then
                            XYZ_Ele.TrussGN = XYZ_Ele.TrussGN - 1
                        Else
                            ' The first point always becomes a node. A later point adds a node,
                            ' plus a truss from the previous node, only if it is more than 0.05
                            ' from the last node added, so a run of close points yields one
                            ' element.
                            SolidEle3D.AdddNode3D(XYZ_Ele)
                            XYZ_Ele.X(XYZ_Ele.Node) = TheCorner(0).x
                            XYZ_Ele.Y(XYZ_Ele.Node) = TheCorner(0).y
                            XYZ_Ele.Z(XYZ_Ele.Node) = TheCorner(0).z
                            If JDYSYN = True Then
                                XYZ_Ele.Restrict(XYZ_Ele.Node) = JieDianList(0)
                                XYZ_Ele.Restrict1(XYZ_Ele.Node) = JieDianList1(0)
                                XYZ_Ele.Restrict2(XYZ_Ele.Node) = JieDianList2(0)
                                XYZ_Ele.Restrict3(XYZ_Ele.Node) = JieDianList3(0)
                            End If
                            PObj = TheCorner(0)
                            For i = 1 To TheCorner.Count - 1
                                PointDis = Distance3D(XYZ_Ele.X(XYZ_Ele.Node), XYZ_Ele.Y(XYZ_Ele.Node), XYZ_Ele.Z(XYZ_Ele.Node), TheCorner(i).x, TheCorner(i).y, TheCorner(i).z)
                                If PointDis > 0.05 Then
                                    TheCorner(0) = TheCorner(i)
                                    SolidEle3D.AdddNode3D(XYZ_Ele)
                                    XYZ_Ele.X(XYZ_Ele.Node) = TheCorner(i).x
                                    XYZ_Ele.Y(XYZ_Ele.Node) = TheCorner(i).y
                                    XYZ_Ele.Z(XYZ_Ele.Node) = TheCorner(i).z
                                    If JDYSYN = True Then
                                        XYZ_Ele.Restrict(XYZ_Ele.Node) = JieDianList(i)
                                        XYZ_Ele.Restrict1(XYZ_Ele.Node) = JieDianList1(i)
                                        XYZ_Ele.Restrict2(XYZ_Ele.Node) = JieDianList2(i)
                                        XYZ_Ele.Restrict3(XYZ_Ele.Node) = JieDianList3(i)
                                    End If
                                    XYZ_Ele.Truss = XYZ_Ele.Truss + 1
                                    AddTrussN(XYZ_Ele.Truss, XYZ_Ele)
                                    XYZ_Ele.TrussN1(XYZ_Ele.Truss) = XYZ_Ele.Node - 1
                                    XYZ_Ele.TrussN2(XYZ_Ele.Truss) = XYZ_Ele.Node
                                    If JDYSYN = True Then
                                        If AddJiPoint = True Then
                                            ' Stress is read at the truss midpoint: its straight
                                            ' distance from the first point PObj, plus HH(1), is
                                            ' passed to GetGJYL, and the result is divided by SCAA
                                            ' column 3. Bars outside the stage rule get 0. With
                                            ' JDYSYN off, TrussST is not set here.
                                            If JTCN(N1, 7) = JEND Or JBGN = 0 And JTCN(N1, 7) <= JEND Then
                                                X2 = 0.5 * (XYZ_Ele.X(XYZ_Ele.Node - 1) + TheCorner(i).x)
                                                Y2 = 0.5 * (XYZ_Ele.Y(XYZ_Ele.Node - 1) + TheCorner(i).y)
                                                Z2 = 0.5 * (XYZ_Ele.Z(XYZ_Ele.Node - 1) + TheCorner(i).z)
                                                PointDis = Distance3D(X2, Y2, Z2, PObj.x, PObj.y, PObj.z) + HH(1)
                                                XYZ_Ele.TrussST(XYZ_Ele.Truss) = READWRITE3D.GetGJYL(N1, PointDis, YingLi3, YingLiN) / SCAA(JTCN(N1, 2), 3)
                                            Else
                                                XYZ_Ele.TrussST(XYZ_Ele.Truss) = 0.0
                                            End If
                                        Else
                                            ' On the AddJiPoint = False path, every truss of bar
                                            ' N1 gets the same GetSXGJYL(N1) value.
                                            XYZ_Ele.TrussST(XYZ_Ele.Truss) = READWRITE3D.GetSXGJYL(N1)
                                        End If
                                    End If
                                End If
                            Next
                            ' The group's element count is the number of trusses added for this
                            ' bundle. The label records the running group number within this call,
                            ' bar N1, group J, bundle K and that count.
                            XYZ_Ele.TrussGroup(XYZ_Ele.TrussGN) = XYZ_Ele.Truss - TrussNNN
                            TrussGroupN = TrussGroupN + 1
                            XYZ_Ele.TrussGroupS(XYZ_Ele.TrussGN) = "第" & TrussGroupN & "组钢筋非线性单元（" & N1 & "号钢筋纵向第" & J & "组横向第" & K & "束钢筋单元数：" & XYZ_Ele.TrussGroup(XYZ_Ele.TrussGN) & "）"
                        End If
100:
                        ' After each bundle, every station height HH3 is shifted by yylpmcsR(N1,
                        ' 1), so the next bundle is laid one step further along that direction.
                        For i = 1 To SingleSpringN
                            HH3(i) = HH3(i) + yylpmcsR(N1, 1)
                        Next
                    Next
                    ' Between longitudinal groups, column 1 of the bar's SCIP rows is shifted by
                    ' yylpmcsR(N1, 2), so the next yylzbjs3D call sees moved stations.
                    If JTCN(N1, 0) > 1 Then
                        For N = 1 To JNC0(N1)
                            SCIP(SumKN + N, 1) = SCIP(SumKN + N, 1) + yylpmcsR(N1, 2)
                        Next
                    End If
                Next
                If JTCN(N1, 0) > 1 Then
                    For N = 1 To JNC0(N1)
                        SCIP(SumKN + N, 1) = HX(N)
                    Next
                End If
            End If
AA1:
            ' SumKN advances for every bar, built or skipped, keeping the SCIP row offset aligned
            ' with the next bar.
            SumKN = SumKN + JNC0(N1)
        Next
        Return True
ErrABC:
        MsgBox("实体单元模型钢筋坐标计算有误！请检查输入数据。", 0 + 0, "桥梁参数有限元3D建模模块")
    End Function
    ''' <summary>
    ''' Splits truss XYZ_Ele.Truss for entry i into JEOR(i, 0) trusses by inserting JEOR(i, 0) - 1
    ''' nodes. When the chord has horizontal extent, the inner nodes are lowered along a parabola.
    ''' </summary>
    Public Sub LaSuoChaiFen(ByVal i As Integer, ByVal A As Single, ByRef XYZ_Ele As mainprog3D.XYZ_Element)
        Dim CablF, CablLen, CablLen2, CablDX As Single, K, K2, K3 As Integer
        If JEOR(i, 0) < 2 Then Exit Sub
        ' TrussST is a divisor in the sag below, so a value under 0.000001 stops the split with a
        ' message showing the number i - JED - FJED.
        If XYZ_Ele.TrussST(XYZ_Ele.Truss) < 0.000001 Then
            MsgBox(i - JED - FJED & "号拉索单元由于索力太小无法按网格数（" & JEOR(i, 0) & "）拆分成！", 0 + 0, "桥梁参数有限元3D建模模块")
            Exit Sub
        End If
        ' CablLen2 is the chord's horizontal (X, Y) length. Below 0.005 the split stays straight
        ' and CablF is not used.
        K = XYZ_Ele.Truss : CablLen2 = Distance2D(XYZ_Ele.X(XYZ_Ele.TrussN1(K)), XYZ_Ele.Y(XYZ_Ele.TrussN1(K)), XYZ_Ele.X(XYZ_Ele.TrussN2(K)), XYZ_Ele.Y(XYZ_Ele.TrussN2(K)))
        K2 = JEOR(i, 0) - 1
        If CablLen2 > 0.005 Then
            CablLen = Distance3D(XYZ_Ele.X(XYZ_Ele.TrussN1(K)), XYZ_Ele.Y(XYZ_Ele.TrussN1(K)), XYZ_Ele.Z(XYZ_Ele.TrussN1(K)), XYZ_Ele.X(XYZ_Ele.TrussN2(K)), XYZ_Ele.Y(XYZ_Ele.TrussN2(K)), XYZ_Ele.Z(XYZ_Ele.TrussN2(K)))
            ' CablF ends as length × (length·A·SEG column 3 / 1000) / (TrussST·A·SEG column 2) /
            ' 8. This has the form of the parabolic mid-span sag w·L²/(8H), and A appears on both
            ' sides and cancels.
            CablF = CablLen * A * SEG(JEOR(i, 5), 3) / 1000
            CablDX = XYZ_Ele.TrussST(K) * A * SEG(JEOR(i, 5), 2)
            CablF = CablF * CablLen / CablDX / 8
        End If
        ' The original end node is copied to the last new truss before the loop, because the first
        ' pass overwrites TrussN2(K). Interpolation then reads the end from TrussN2(K + K2), while
        ' TrussN1(K) stays the start.
        AddTrussN(K + K2, XYZ_Ele) : XYZ_Ele.TrussN2(K + K2) = XYZ_Ele.TrussN2(K)
        For K3 = 1 To K2
            XYZ_Ele.TrussST(K + K3) = XYZ_Ele.TrussST(K)
            ' Inner nodes sit at K3/(K2+1) along the straight chord; JEOR = 3 gives K2 = 2 and
            ' nodes at 1/3 and 2/3.
            CablLen = K3 / (K2 + 1)
            SolidEle3D.AdddNode3D(XYZ_Ele)
            XYZ_Ele.X(XYZ_Ele.Node) = XYZ_Ele.X(XYZ_Ele.TrussN1(K)) + CablLen * (XYZ_Ele.X(XYZ_Ele.TrussN2(K + K2)) - XYZ_Ele.X(XYZ_Ele.TrussN1(K)))
            XYZ_Ele.Y(XYZ_Ele.Node) = XYZ_Ele.Y(XYZ_Ele.TrussN1(K)) + CablLen * (XYZ_Ele.Y(XYZ_Ele.TrussN2(K + K2)) - XYZ_Ele.Y(XYZ_Ele.TrussN1(K)))
            XYZ_Ele.Z(XYZ_Ele.Node) = XYZ_Ele.Z(XYZ_Ele.TrussN1(K)) + CablLen * (XYZ_Ele.Z(XYZ_Ele.TrussN2(K + K2)) - XYZ_Ele.Z(XYZ_Ele.TrussN1(K)))
            If CablLen2 > 0.005 Then
                CablLen = Distance2D(XYZ_Ele.X(XYZ_Ele.TrussN1(K)), XYZ_Ele.Y(XYZ_Ele.TrussN1(K)), XYZ_Ele.X(XYZ_Ele.Node), XYZ_Ele.Y(XYZ_Ele.Node))
                ' Sag at horizontal distance x from the start is 4f·x(L−x)/L², largest at
                ' mid-span. With f = 0.2 and L = 10, x = 5 gives 0.2 and x = 2.5 gives 0.15.
                CablLen = 4 * CablF * CablLen * (CablLen2 - CablLen) / CablLen2 / CablLen2
                XYZ_Ele.Z(XYZ_Ele.Node) = XYZ_Ele.Z(XYZ_Ele.Node) - CablLen
            End If
            ' Chains the pieces: truss K+K3−1 now ends at the new node and truss K+K3 starts
            ' there. For JEOR = 3 this gives start→n1, n1→n2 and n2→original end, each carrying
            ' the original TrussST.
            XYZ_Ele.TrussN2(K + K3 - 1) = XYZ_Ele.Node : XYZ_Ele.TrussN1(K + K3) = XYZ_Ele.Node
        Next
        XYZ_Ele.Truss = K + K2
    End Sub
End Module
