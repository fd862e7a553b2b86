' Builds sampled 3D polylines along groups of SCIP vertices and links the end nodes of mesh
' elements. yylzbjs3D walks the vertices of one group. It keeps a vertex as is when its tangent
' length is tiny, and otherwise replaces it with a three-point curved transition sampled about
' every bj = 0.5 units into X, Y and Z. Y is LiMianZuoBiao_Z(x) minus the SCIP level. ldqx fills
' the (dx, dy) table that yylzbjs3D adds to Y through LAG2 on segments whose two ends both have
' JYYL = 1. JMNode collects end nodes of element ki, then the unshared end nodes of element i, and
' records in Restrict..Restrict3 which edge or face of ki each such node lies on.
Imports System.Math
Imports GeometryPWB

Partial Module mainprog3D

    '
    Public Function yylzbjs3D(ig As Integer, ByRef k As Integer, ByRef X() As Single, ByRef Y() As Single, ByRef Z() As Single) As Boolean
        Dim idx As Integer, jy As Integer, bj As Single, rip As Integer, lg As Integer, jd As Single, ya1() As Single, yd1() As Single, bchang As Single, ix As Integer, yb(3) As Single, dist As Single, ia As Integer, yd(3) As Single, yz(3) As Single
        ' Any run-time error, including an index outside X, Y, Z, ya1 or SCIP, ends the
        ' function at once, so False is returned after a failed step.
        On Error GoTo 199
        ' The offset tables are sized JED + 2*JNC0(ig) because ldqx stores, per flagged segment,
        ' its two end points plus SXZ stations. jy is the offset of group ig inside SCIP. rip
        ' starts at the Integer default 0, so ldqx returns rip as the entry count and fills
        ' indices 1..rip.
        yylzbjs3D = False : ReDim ya1(JED + 2 * JNC0(ig)) : ReDim yd1(JED + 2 * JNC0(ig)) : bj = 0.5 : jy = LeiJi(ig, JNC0)
        ' The first point sits WUCHA100 before the group's first vertex in X. Y is always stored
        ' as the LiMianZuoBiao_Z surface value minus the SCIP level.
        k = 1 : X(k) = SCIP(jy + 1, 1) - WUCHA100 : Y(k) = LiMianZuoBiao_Z(X(k)) - GetSCIP(jy + 1) : Z(k) = SCIP(jy + 1, 2) : ldqx(ig, rip, ya1, yd1)
        For lg = jy + 2 To jy + JNC0(ig) - 1
            ' jd is half the angle given by Tow_line3D_angle, and bchang is the tangent length
            ' R·tan(jd) with radius SCIP(lg,4). For example, R = 10 and jd = 60° give bchang ≈
            ' 17.32. dist is the length of the incoming segment.
            jd = 0.5 * Tow_line3D_angle(lg) : bchang = Abs(Tan(jd) * SCIP(lg, 4)) : dist = Distance3D(SCIP(lg, 1), SCIP(lg, 2), GetSCIP(lg), SCIP(lg - 1, 1), SCIP(lg - 1, 2), GetSCIP(lg - 1))
            ' When the tangent length is below tolerance, the vertex itself is emitted. The jump
            ' to 102 skips the curve.
            If bchang < WUCHA100 Then k = k + 1 : X(k) = SCIP(lg, 1) : Y(k) = LiMianZuoBiao_Z(X(k)) - GetSCIP(lg) : Z(k) = SCIP(lg, 2) : GoTo 102
            k = k + 1 : X(k) = SCIP(lg, 1) + bchang / dist * (SCIP(lg - 1, 1) - SCIP(lg, 1))
            Y(k) = LiMianZuoBiao_Z(X(k)) - (GetSCIP(lg) + bchang / dist * (GetSCIP(lg - 1) - GetSCIP(lg)))
            Z(k) = SCIP(lg, 2) + bchang / dist * (SCIP(lg - 1, 2) - SCIP(lg, 2))
            ' And binds tighter than Or, so this reads (dxdzs>2 Or jdzs>2 Or (rip>1 And both JYYL
            ' flags = 1)) And the point is off the first X.
            If (LXJH.dxdzs > 2 Or LXJH.jdzs > 2 Or rip > 1 And JYYL(lg - 1) = 1 And JYYL(lg) = 1) And Abs(X(k) - X(1)) > WUCHA100 Then
                ' The step count ia comes from Distance3D over the yb, yd, yz entries plus 1,
                ' divided by bj and rounded to Integer. A distance of 3.2 gives 4.2/0.5 = 8.4, so
                ' ia = 8. k is stepped back so the densified run ends exactly on the tangent point
                ' at ix = ia.
                yb(2) = X(k) : yb(1) = X(k - 1) : yz(2) = Z(k) : yz(1) = Z(k - 1) : k = k - 1 : ia = (Distance3D(yb(1), yd(1), yz(1), yb(2), yd(2), yz(2)) + 1) / bj
                For ix = 1 To ia : k = k + 1 : X(k) = yb(1) + ix * (yb(2) - yb(1)) / ia : Z(k) = yz(1) + ix * (yz(2) - yz(1)) / ia
                    ' GetSCIP is interpolated linearly in X along the segment. When the segment
                    ' has almost no X extent, the vertex level is used to avoid dividing by zero.
                    If Abs(SCIP(lg - 1, 1) - SCIP(lg, 1)) > WUCHA100 Then Y(k) = GetSCIP(lg) + (GetSCIP(lg - 1) - GetSCIP(lg)) * (X(k) - SCIP(lg, 1)) / (SCIP(lg - 1, 1) - SCIP(lg, 1)) Else Y(k) = GetSCIP(lg)
                    ' The LAG2 offset from the ldqx table is added only when both ends of the
                    ' segment have JYYL = 1.
                    Y(k) = LiMianZuoBiao_Z(X(k)) - Y(k) : If rip > 1 And JYYL(lg - 1) = 1 And JYYL(lg) = 1 Then Y(k) = Y(k) + LAG2(rip, X(k), ya1, yd1)
                Next
            End If
            ' Entry 1 of the three-point set is the start tangent point, the last point emitted.
            yb(1) = X(k) : yd(1) = Y(k) : yz(1) = Z(k)
            dist = Distance3D(SCIP(lg, 1), SCIP(lg, 2), GetSCIP(lg), SCIP(lg + 1, 1), SCIP(lg + 1, 2), GetSCIP(lg + 1))
            ' Entry 3 is the end tangent point, bchang forward from the vertex along the outgoing
            ' segment.
            yb(3) = SCIP(lg, 1) + bchang / dist * (SCIP(lg + 1, 1) - SCIP(lg, 1))
            yd(3) = LiMianZuoBiao_Z(yb(3)) - (GetSCIP(lg) + bchang / dist * (GetSCIP(lg + 1) - GetSCIP(lg)))
            yz(3) = SCIP(lg, 2) + bchang / dist * (SCIP(lg + 1, 2) - SCIP(lg, 2))
            ' The product is ≤ 0 only when yb(3) lies between ya1(1) and ya1(rip), so the offset
            ' is applied inside the table's X range only.
            If rip > 1 And (yb(3) - ya1(1)) * (yb(3) - ya1(rip)) <= 0 Then yd(3) = yd(3) + LAG2(rip, yb(3), ya1, yd1)
            ' The weights share the denominator R(1/cos − cos), so ds + dl = 1. With R = 10 and
            ' cos = 0.5, dist = 15, ds = 1/3 and dl = 2/3. The middle point therefore lies on the
            ' line from the chord midpoint to the vertex.
            dist = Abs(SCIP(lg, 4) * (1 / Cos(jd) - Cos(jd)))
            Dim ds As Single = Abs(SCIP(lg, 4) * (1 - Cos(jd))) / dist
            Dim dl As Single = Abs(SCIP(lg, 4) * (1 / Cos(jd) - 1)) / dist
            yb(2) = (yb(1) + yb(3)) / 2 * ds + SCIP(lg, 1) * dl
            yd(2) = (yd(1) + yd(3)) / 2 * ds + (LiMianZuoBiao_Z(yb(2)) - GetSCIP(lg)) * dl
            yz(2) = (yz(1) + yz(3)) / 2 * ds + SCIP(lg, 2) * dl
            ' The arc is sampled with the same step rule as the straight runs, ending on the end
            ' tangent point, which becomes the start of the next straight run.
            ia = (Distance3D(yb(1), yd(1), yz(1), yb(3), yd(3), yz(3)) + 1) / bj
            For ix = 1 To ia : k = k + 1 : X(k) = yb(1) + ix * (yb(3) - yb(1)) / ia : Z(k) = yz(1) + ix * (yz(3) - yz(1)) / ia
                ' Y is interpolated by LAGn through the three points, using X or Z as abscissa,
                ' whichever changes more over the arc. This keeps the abscissas distinct.
                If Abs(yb(3) - yb(1)) > Abs(yz(3) - yz(1)) Then Y(k) = LAGn(3, X(k), yb, yd)
                If Abs(yb(3) - yb(1)) <= Abs(yz(3) - yz(1)) Then Y(k) = LAGn(3, Z(k), yz, yd)
            Next

102:    Next : k = k + 1 : X(k) = SCIP(lg, 1) + WUCHA100 : Y(k) = LiMianZuoBiao_Z(X(k)) - GetSCIP(lg) : Z(k) = SCIP(lg, 2)
        ' The final straight run, from the last arc to the closing point, is densified under the
        ' same condition as inside the loop.
        If (LXJH.dxdzs > 2 Or LXJH.jdzs > 2 Or rip > 1 And JYYL(lg - 1) = 1 And JYYL(lg) = 1) And Abs(X(k) - X(1)) > WUCHA100 Then
            yb(2) = X(k) : yb(1) = X(k - 1) : yz(2) = Z(k) : yz(1) = Z(k - 1) : k = k - 1 : ia = (Distance3D(yb(1), yd(1), yz(1), yb(2), yd(2), yz(2)) + 1) / bj
            For ix = 1 To ia : k = k + 1 : X(k) = yb(1) + ix * (yb(2) - yb(1)) / ia : Z(k) = yz(1) + ix * (yz(2) - yz(1)) / ia
                If Abs(SCIP(lg - 1, 1) - SCIP(lg, 1)) > WUCHA100 Then Y(k) = GetSCIP(lg) + (GetSCIP(lg - 1) - GetSCIP(lg)) * (X(k) - SCIP(lg, 1)) / (SCIP(lg - 1, 1) - SCIP(lg, 1)) Else Y(k) = GetSCIP(lg)
                Y(k) = LiMianZuoBiao_Z(X(k)) - Y(k) : If rip > 1 And JYYL(lg - 1) = 1 And JYYL(lg) = 1 Then Y(k) = Y(k) + LAG2(rip, X(k), ya1, yd1)
            Next
        End If
        ' Reaching this line means every step ran without a run-time error.
        yylzbjs3D = True
        Exit Function
199:    yylzbjs3D = False
    End Function
    '
    Public Sub ldqx(ico As Integer, ByRef id As Integer, ByRef dx() As Single, ByRef dy() As Single)
        ' With Resume Next, a failing statement is skipped and the scan goes on, so a bad index
        ' can leave partial entries.
        On Error Resume Next
        Dim jy As Integer = LeiJi(ico, JNC0)
        ' Unlike the caller's loop, this one runs up to the last vertex, so the final segment is
        ' included.
        For lg = jy + 2 To jy + JNC0(ico)
            If JYYL(lg - 1) = 1 And JYYL(lg) = 1 Then
                ' Each flagged segment opens with its start X and zero offset. A vertex shared by
                ' two flagged segments is stored twice, both times with dy = 0.
                id = id + 1 : dx(id) = SCIP(lg - 1, 1) : dy(id) = 0
                For jed2 = 2 To JED
                    ' An SXZ station is taken only when it lies strictly inside the segment, more
                    ' than WUCHA100 from both ends. This needs the segment's X to increase.
                    If SCIP(lg - 1, 1) < SXZ(jed2, 1) - WUCHA100 And SCIP(lg, 1) > SXZ(jed2, 1) + WUCHA100 Then
                        ' dst is SXZ(jed2,4) plus SCIP column 3 interpolated linearly at the
                        ' station. dy0 is the surface value minus the interpolated SCIP level, so
                        ' dy is the gap between them.
                        Dim dst As Single = SXZ(jed2, 4) + SCIP(lg - 1, 3) + (SCIP(lg, 3) - SCIP(lg - 1, 3)) * (SXZ(jed2, 1) - SCIP(lg - 1, 1)) / (SCIP(lg, 1) - SCIP(lg - 1, 1))
                        Dim dy0 As Single = LiMianZuoBiao_Z(SXZ(jed2, 1)) - GetSCIP(lg - 1) - (GetSCIP(lg) - GetSCIP(lg - 1)) * _
                            (SXZ(jed2, 1) - SCIP(lg - 1, 1)) / (SCIP(lg, 1) - SCIP(lg - 1, 1))
                        id = id + 1 : dx(id) = SXZ(jed2, 1) : dy(id) = dst - dy0
                    End If
                Next : id = id + 1 : dx(id) = SCIP(lg, 1) : dy(id) = 0
            End If
        Next
    End Sub
    '
    Public Sub INISZBH(KN As Integer, ByRef K0() As Integer)
        ' K0 gets KN+1 entries mapping each index to itself.
        ReDim K0(KN) : For i As Integer = 0 To KN : K0(i) = i : Next
    End Sub
    '
    Public Sub JMNode(i As Integer, j As Integer, ki As Integer, kj As Integer, ByRef Ele_Node As Integer(,), ByRef XYZ_Ele As XYZ_Element)
        Dim sbx(4) As Integer, Restrict_dis(4) As Single, dx As Single, hjd1 As Integer, hjd2 As Integer, lg As Integer, jd1 As Integer, lg1 As Integer, lg2 As Integer, hjd As Integer, tjd As Integer, jd2 As Integer, i1 As Integer, jd As Integer, jys As Boolean, jys2 As Boolean, neicd As Integer, hjd3 As Integer, tjd3 As Integer, jd3 As Integer, jd4 As Integer, dndtr As List(Of Integer), wofulist As List(Of Integer)
        ' The solid groups are searched, then the shell groups, for the one whose number between
        ' the two marker characters equals ki. Groups carrying the marker text are numbered from
        ' JED, so JED is subtracted first. If no group matches, the Sub exits.
        dndtr = New List(Of Integer) : wofulist = New List(Of Integer) : dndtr.Clear() : For lg = 0 To XYZ_Ele.SolidGN
            If InStr(XYZ_Ele.SolidGroupS(lg), "非桥面系") > 0 Then neicd = JED Else neicd = 0
            lg1 = str_int(XYZ_Ele.SolidGroupS(lg), "第", "号")
            If lg1 = ki - neicd Then jys = True : GoTo 101
        Next : For lg = 0 To XYZ_Ele.ShellGN
            If InStr(XYZ_Ele.ShellGroupS(lg), "非桥面系") > 0 Then neicd = JED Else neicd = 0
            lg1 = str_int(XYZ_Ele.ShellGroupS(lg), "第", "号")
            If lg1 = ki - neicd Then jys = False : GoTo 101
        Next : Exit Sub

101:    If jys = True Then
            ' hjd is the group's element count integer-divided by Ele_Node(ki,2). For kj = 1 the
            ' first hjd elements are used with solid node columns 0..3; otherwise the last hjd
            ' elements are used with columns 4..7.
            hjd = XYZ_Ele.SolidGroup(lg) \ Ele_Node(ki, 2) : hjd1 = LeiJi0(lg, XYZ_Ele.SolidGroup)
            If kj = 1 Then hjd2 = hjd1 + 1 : tjd = hjd1 + hjd : jd1 = 0 : jd2 = 3 Else tjd = hjd1 + XYZ_Ele.SolidGroup(lg) : hjd2 = tjd - hjd + 1 : jd1 = 4 : jd2 = 7
            ' dndtr collects each distinct node of the chosen end, using a linear duplicate check.
            For lg1 = hjd2 To tjd
                For i1 = jd1 To jd2
                    For lg2 = 0 To dndtr.Count - 1
                        If XYZ_Ele.SolidN8(lg1, i1) = dndtr(lg2) Then GoTo 102
                    Next
                    dndtr.Add(XYZ_Ele.SolidN8(lg1, i1))
102:            Next
            Next
        Else
            hjd = XYZ_Ele.ShellGroup(lg) \ Ele_Node(ki, 2) : hjd1 = LeiJi0(lg, XYZ_Ele.ShellGroup)
            If kj = 1 Then hjd2 = hjd1 + 1 : tjd = hjd1 + hjd : jd1 = 1 : jd2 = 2 Else tjd = hjd1 + XYZ_Ele.ShellGroup(lg) : hjd2 = tjd - hjd + 1 : jd1 = 3 : jd2 = 4
            For lg1 = hjd2 To tjd
                For i1 = jd1 To jd2
                    For lg2 = 0 To dndtr.Count - 1
                        If XYZ_Ele.ShellN4(lg1, i1) = dndtr(lg2) Then GoTo 104
                    Next
                    dndtr.Add(XYZ_Ele.ShellN4(lg1, i1))
104:            Next
            Next
        End If
        ' Element i is located with the same group search. If it is missing, the Sub exits before
        ' any Restrict value changes.
        For lg = 0 To XYZ_Ele.SolidGN
            If InStr(XYZ_Ele.SolidGroupS(lg), "非桥面系") > 0 Then neicd = JED Else neicd = 0
            lg1 = str_int(XYZ_Ele.SolidGroupS(lg), "第", "号")
            If lg1 = i - neicd Then jys2 = True : GoTo 103
        Next : For lg = 0 To XYZ_Ele.ShellGN
            If InStr(XYZ_Ele.ShellGroupS(lg), "非桥面系") > 0 Then neicd = JED Else neicd = 0
            lg1 = str_int(XYZ_Ele.ShellGroupS(lg), "第", "号")
            If lg1 = i - neicd Then jys2 = False : GoTo 103
        Next : Exit Sub

103:    wofulist.Clear()
        If jys2 = True Then
            ' neicd is reused here as the per-end element count of element i.
            neicd = XYZ_Ele.SolidGroup(lg) \ Ele_Node(i, 2) : hjd1 = LeiJi0(lg, XYZ_Ele.SolidGroup)
            If j = 1 Then hjd3 = hjd1 + 1 : tjd3 = hjd1 + neicd : jd3 = 0 : jd4 = 3 Else tjd3 = hjd1 + XYZ_Ele.SolidGroup(lg) : hjd3 = tjd3 - neicd + 1 : jd3 = 4 : jd4 = 7
            For lg1 = hjd3 To tjd3
                For i1 = jd3 To jd4
                    For lg2 = 0 To dndtr.Count - 1
                        If XYZ_Ele.SolidN8(lg1, i1) = dndtr(lg2) Then GoTo 105
                    Next
                    ' wofulist keeps only nodes of i's end that are neither in dndtr nor already
                    ' listed, so each node is handled once.
                    For lg0 = 0 To wofulist.Count - 1
                        If XYZ_Ele.SolidN8(lg1, i1) = wofulist(lg0) Then GoTo 105
                    Next
                    wofulist.Add(XYZ_Ele.SolidN8(lg1, i1))
105:            Next
            Next
        Else
            neicd = XYZ_Ele.ShellGroup(lg) \ Ele_Node(i, 2) : hjd1 = LeiJi0(lg, XYZ_Ele.ShellGroup)
            If j = 1 Then hjd3 = hjd1 + 1 : tjd3 = hjd1 + neicd : jd3 = 1 : jd4 = 2 Else tjd3 = hjd1 + XYZ_Ele.ShellGroup(lg) : hjd3 = tjd3 - neicd + 1 : jd3 = 3 : jd4 = 4
            For lg1 = hjd3 To tjd3
                For i1 = jd3 To jd4
                    For lg2 = 0 To dndtr.Count - 1
                        If XYZ_Ele.ShellN4(lg1, i1) = dndtr(lg2) Then GoTo 106
                    Next
                    For lg0 = 0 To wofulist.Count - 1
                        If XYZ_Ele.ShellN4(lg1, i1) = wofulist(lg0) Then GoTo 106
                    Next
                    wofulist.Add(XYZ_Ele.ShellN4(lg1, i1))
106:            Next
            Next
        End If
        If jys = True Then
            For lg0 = 0 To wofulist.Count - 1
                For i1 = hjd2 To tjd
                    ' SETSBX fills sbx with the four face columns for end kj. QUYUS3DS decides
                    ' whether the node falls within that face of element i1.
                    Call SETSBX(kj, sbx) : Dim xq As Single = XYZ_Ele.X(wofulist(lg0)), yq As Single = XYZ_Ele.Y(wofulist(lg0)), zq As Single = XYZ_Ele.Z(wofulist(lg0))
                    If QUYUS3DS(xq, yq, zq, XYZ_Ele.SolidN8(i1, sbx(0)), XYZ_Ele.SolidN8(i1, sbx(1)), XYZ_Ele.SolidN8(i1, sbx(2)), XYZ_Ele.SolidN8(i1, sbx(3)), XYZ_Ele) = True Then
                        ' Restrict_dis holds the distances from the node to the four face corners.
                        For jd = 0 To 3 : Restrict_dis(jd) = Distance3D(XYZ_Ele.X(wofulist(lg0)), XYZ_Ele.Y(wofulist(lg0)), XYZ_Ele.Z(wofulist(lg0)), XYZ_Ele.X(XYZ_Ele.SolidN8(i1, sbx(jd))), XYZ_Ele.Y(XYZ_Ele.SolidN8(i1, sbx(jd))), XYZ_Ele.Z(XYZ_Ele.SolidN8(i1, sbx(jd)))) : Next
                        jd1 = 3
                        ' jd1 trails jd2, so the edges checked are 3-0, 0-1, 1-2 and 2-3. A node
                        ' lies on an edge when the edge length equals the sum of its two corner
                        ' distances within WUCHA100.
                        For jd2 = 0 To 3
                            dx = Distance3D(XYZ_Ele.X(XYZ_Ele.SolidN8(i1, sbx(jd1))), XYZ_Ele.Y(XYZ_Ele.SolidN8(i1, sbx(jd1))), XYZ_Ele.Z(XYZ_Ele.SolidN8(i1, sbx(jd1))), XYZ_Ele.X(XYZ_Ele.SolidN8(i1, sbx(jd2))), XYZ_Ele.Y(XYZ_Ele.SolidN8(i1, sbx(jd2))), XYZ_Ele.Z(XYZ_Ele.SolidN8(i1, sbx(jd2))))
                            If Abs(dx - Restrict_dis(jd1) - Restrict_dis(jd2)) < WUCHA100 Then
                                ' Only a node whose Restrict is still 0 is assigned, so the first
                                ' match wins. An edge hit records the two edge ends.
                                If XYZ_Ele.Restrict(wofulist(lg0)) = 0 Then XYZ_Ele.Restrict(wofulist(lg0)) = XYZ_Ele.SolidN8(i1, sbx(jd1)) : XYZ_Ele.Restrict1(wofulist(lg0)) = XYZ_Ele.SolidN8(i1, sbx(jd2))
                                GoTo 107
                            End If
                            jd1 = jd2
                        Next
                        ' Inside the face but on no edge, the node is tied to all four corners.
                        If XYZ_Ele.Restrict(wofulist(lg0)) = 0 Then XYZ_Ele.Restrict(wofulist(lg0)) = XYZ_Ele.SolidN8(i1, sbx(0)) : XYZ_Ele.Restrict1(wofulist(lg0)) = XYZ_Ele.SolidN8(i1, sbx(1)) : XYZ_Ele.Restrict2(wofulist(lg0)) = XYZ_Ele.SolidN8(i1, sbx(2)) : XYZ_Ele.Restrict3(wofulist(lg0)) = XYZ_Ele.SolidN8(i1, sbx(3))
                        ' Either outcome ends the search for this node. A node that matches no
                        ' face is left unchanged.
                        GoTo 107
                    End If
                Next

107:        Next
        Else
            For lg0 = 0 To wofulist.Count - 1
                For i1 = hjd2 To tjd
                    ' Restrict_dis(0) is the edge length between shell columns jd1 and jd2.
                    ' Entries 1 and 2 are the node's distances to those ends.
                    Restrict_dis(1) = Distance3D(XYZ_Ele.X(wofulist(lg0)), XYZ_Ele.Y(wofulist(lg0)), XYZ_Ele.Z(wofulist(lg0)), XYZ_Ele.X(XYZ_Ele.ShellN4(i1, jd1)), XYZ_Ele.Y(XYZ_Ele.ShellN4(i1, jd1)), XYZ_Ele.Z(XYZ_Ele.ShellN4(i1, jd1))) : Restrict_dis(2) = Distance3D(XYZ_Ele.X(wofulist(lg0)), XYZ_Ele.Y(wofulist(lg0)), XYZ_Ele.Z(wofulist(lg0)), XYZ_Ele.X(XYZ_Ele.ShellN4(i1, jd2)), XYZ_Ele.Y(XYZ_Ele.ShellN4(i1, jd2)), XYZ_Ele.Z(XYZ_Ele.ShellN4(i1, jd2))) : Restrict_dis(0) = Distance3D(XYZ_Ele.X(XYZ_Ele.ShellN4(i1, jd2)), XYZ_Ele.Y(XYZ_Ele.ShellN4(i1, jd2)), XYZ_Ele.Z(XYZ_Ele.ShellN4(i1, jd2)), XYZ_Ele.X(XYZ_Ele.ShellN4(i1, jd1)), XYZ_Ele.Y(XYZ_Ele.ShellN4(i1, jd1)), XYZ_Ele.Z(XYZ_Ele.ShellN4(i1, jd1)))
                    ' Equal lengths within WUCHA100 mean the node lies on the edge, so it is tied
                    ' to both edge nodes unless Restrict is already set.
                    If Abs(Restrict_dis(0) - Restrict_dis(1) - Restrict_dis(2)) < WUCHA100 Then
                        If XYZ_Ele.Restrict(wofulist(lg0)) = 0 Then XYZ_Ele.Restrict(wofulist(lg0)) = XYZ_Ele.ShellN4(i1, jd1) : XYZ_Ele.Restrict1(wofulist(lg0)) = XYZ_Ele.ShellN4(i1, jd2)
                        GoTo 108
                    End If
                Next
108:        Next
        End If
    End Sub
End Module
