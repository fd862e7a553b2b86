' Refines the quadrilateral meshes of an element's two end sections. The meshes are held in SXZB,
' indexed by section (0 or 1), quad number, and coordinates 1–8 as the x,y pairs of four corners,
' and JMK holds each section's quad count. SXZB_Ymax sets a subdivision count for one quad from
' its sides 2–3 and 1–4. ChaFenXB fills a sorted coordinate list so that gaps stay below
' SHITIDYCC. SectionWeb_BLX splits quads where a corner lies inside another quad's edge, and
' SectionWeb2_FQM re-cuts a saved mesh along the mesh lines of an element with the same end nodes,
' writing the result to SXZB3. SectionWeb_SBX merges quads at both ends of a section when their
' corners are collinear.
Imports System.Math

Partial Module SolidEle3D

    '*********** 确定单元每一个截面外边界上的点号 ***********
    Function SXZB_Ymax(ByRef M1 As Integer, ByVal JEOR6 As Integer) As Integer
        On Error Resume Next
        Dim Ymax As Single = -100000000.0
        Dim Y As Single
        Dim M, K, KS As Integer
        '*************** 求出ZM截面四边形边界的最大高度 *************
        For M = 0 To 1
            ' Measures side 2–3 and side 1–4 of quad M1 in each end section that has quads, and
            ' Ymax keeps the longest.
            If JMK(M) > 0 Then
                Y = Distance2D(SXZB(M, M1, 3), SXZB(M, M1, 4), SXZB(M, M1, 5), SXZB(M, M1, 6))
                If Ymax < Y Then Ymax = Y
                Y = Distance2D(SXZB(M, M1, 1), SXZB(M, M1, 2), SXZB(M, M1, 7), SXZB(M, M1, 8))
                If Ymax < Y Then Ymax = Y
            End If
        Next M
        ' CInt rounds rather than truncates, half to even: Ymax = 1.0 with SHITIDYCC = 0.3 gives
        ' CInt(3.33) + 1 = 4, while Ymax = 1.0 with 0.4 gives CInt(2.5) + 1 = 3. The stored count
        ' is then K times JEOR6.
        K = CInt(Ymax / SHITIDYCC) + 1
        JMK2(M1, 1) = K * JEOR6
        '*************** 同作剪力的截面高度一致
        For M = 1 To M1 - 1
            ' An earlier quad M shares an edge with M1 when its side 2–3 matches M1's side 1–4
            ' within 0.005 in section 0. Both then take the larger JMK2 count, so the shared edge
            ' is divided the same way on each side.
            If (Abs(SXZB(0, M1, 1) - SXZB(0, M, 3)) < 0.005 And _
                Abs(SXZB(0, M1, 2) - SXZB(0, M, 4)) < 0.005 And _
                Abs(SXZB(0, M1, 7) - SXZB(0, M, 5)) < 0.005 And _
                Abs(SXZB(0, M1, 8) - SXZB(0, M, 6)) < 0.005) Then
                If JMK2(M1, 1) < JMK2(M, 1) Then JMK2(M1, 1) = JMK2(M, 1) Else JMK2(M, 1) = JMK2(M1, 1)
            End If
        Next M
        ' Returns the unscaled K, not the JMK2 value that may have been raised above.
        Return K
    End Function

    ''' <summary>
    ''' Expects XB(1..L) in ascending order with spare slots after L, because each insertion shifts
    ''' the tail up by k slots. L is updated in place.
    ''' </summary>
    Public Sub ChaFenXB(ByRef L As Integer, ByRef XB() As Single)
        Dim i, j, k As Integer
        Dim n, m As Integer

10:     For i = 2 To L
            ' Example: a gap from 0 to 1.0 with SHITIDYCC = 0.3 gives Int(3.33) + 1 = 4. So k = 3
            ' points are inserted, at 0.25, 0.5 and 0.75.
            k = Int((XB(i) - XB(i - 1)) / SHITIDYCC) + 1
            ' After an insertion, a gap g is split into k0 = k + 1 pieces of g/k0, each below
            ' SHITIDYCC, so those pieces give k = 1 on later passes.
            If k > 1 Then
                k = k - 1
                For j = L To i Step -1
                    XB(j + k) = XB(j)
                Next j
                For m = 1 To k
                    ' XB(i + k) now holds the old XB(i), so the new points are spaced evenly
                    ' between XB(i - 1) and that value.
                    XB(i + m - 1) = CSng(XB(i - 1) + m / (k + 1) * (XB(i + k) - XB(i - 1)))
                Next m
                L = L + k
                ' Jumping to label 10 restarts the scan at i = 2 with the new L, since a For loop
                ' keeps the upper bound it started with.
                GoTo 10
            End If
        Next i
    End Sub

    ''' <summary>
    ''' Returns True once a full pass finds no corner lying inside another quad's edge. Returns
    ''' False, after a message, when the quad count passes twice its starting value or an error
    ''' occurs.
    ''' </summary>
    Public Function SectionWeb_BLX(ByVal i As Integer, ByVal NE As Integer) As Boolean 'True表示正常，False表示异常
        ' 消除翼板点的不连续点
        On Error GoTo 100
        Dim J As Integer
        Dim X1, YY1, D As Single
        Dim NBS1, NBS2 As Integer
        Dim M, N, P As Integer
        Dim XCJD, YCJD As Single

        Dim Pd As Boolean

        SectionWeb_BLX = False

        ' J is the working quad count passed to Sbx1_2. JMK(i) takes its value only on success,
        ' and the limit test compares J with the unchanged JMK(i).
        J = JMK(i)
N_Begin:
        Pd = False
        For NBS1 = 1 To J
            ' Odd NBS2 values step through the four corners (1,2), (3,4), (5,6) and (7,8) of quad
            ' NBS1.
            For NBS2 = 1 To 7 Step 2
                X1 = SXZB(i, NBS1, NBS2)
                YY1 = SXZB(i, NBS1, NBS2 + 1)
N_PED:
                For M = 1 To J
                    If NBS1 <> M And NBS1 - 1 <> M Then
                        For N = 1 To 7 Step 2
                            P = N + 2
                            ' Edges run 1→3, 3→5, 5→7 and 7→1, with P wrapping back to 1.
                            If P > 7 Then P = 1
                            '求出NBS1的点到M线段的垂足交点坐标
                            D = DianXianJu2(X1, YY1, SXZB(i, M, N), SXZB(i, M, N + 1), SXZB(i, M, P), SXZB(i, M, P + 1), XCJD, YCJD)
                            ' The corner is within 0.005 of the edge's line, and its foot lies
                            ' between the edge ends on both axes (each product ≤ 0), so the corner
                            ' touches edge N–P of quad M.
                            If D < 0.005 And (SXZB(i, M, N) - XCJD) * (SXZB(i, M, P) - XCJD) <= 0 And _
                               (SXZB(i, M, N + 1) - YCJD) * (SXZB(i, M, P + 1) - YCJD) <= 0 Then
                                D = Distance2D(X1, YY1, SXZB(i, M, N), SXZB(i, M, N + 1))
                                ' A corner that coincides with an end of the edge is a shared
                                ' vertex. Exit For leaves only the N loop and goes on to the next
                                ' quad M.
                                If D < 0.005 Then Exit For
                                D = Distance2D(X1, YY1, SXZB(i, M, P), SXZB(i, M, P + 1))
                                If D < 0.005 Then Exit For
                                ' Otherwise the corner lies inside the edge and quad M is split
                                ' there. NBS1 becomes M + 1 and the M loop restarts at N_PED, so
                                ' the exclusion test and the remaining corners now refer to quad M
                                ' + 1, and the loop bound uses the new J.
                                Sbx1_2(J, i, M, N, P, X1, YY1, SXZB) ' 以两个点中的一点为分界点，其前的连成一个断面点，另一个点放在后一个断面的最后
                                NBS1 = M + 1
                                Pd = True
                                GoTo N_PED
                            End If
                        Next N
                    End If
                Next M
            Next NBS2
            If J > 2 * JMK(i) Then GoTo 100
            ' A split during this quad's pass restarts the whole scan from quad 1, because the For
            ' bounds were fixed when each loop began.
            If Pd Then GoTo N_Begin
        Next NBS1
        JMK(i) = J
        Return True
100:
        MsgBox(NE & " 单元截面四边形细网格划分消除网格不连续点处理时出错，请检查截面数据 !", , "桥梁参数有限元3D建模模块")
    End Function

    ''' <summary>
    ''' Acts only for an element NE above JED whose two end nodes are both below JED + 2, and only
    ''' when an element m ≤ JED has the same two end nodes. Returns True, with the new mesh in
    ''' SXZB3, only through label 40. Every other exit returns False.
    ''' </summary>
    Public Function SectionWeb2_FQM(ByVal NE As Integer) As Boolean 'True表示正常，False表示异常
        ' 消除桥面系单元与非桥面系单元交接面处的锐角
        Dim JEDT(20000) As Single
        Dim SXZBT(,,) As Single
        Dim JM As Integer

        Dim i, m, j, p, k, mm, nn, jk, n1N, n2N, [iS], iE As Integer
        Dim D1, r2 As Single
        On Error GoTo 100
        SectionWeb2_FQM = True
        If NE > JED And JEOR(NE, 1) < JED + 2 And JEOR(NE, 2) < JED + 2 Then
            r2 = 0.005
            For m = 1 To JED
                If JEOR(NE, 1) = JEOR(m, 1) And JEOR(NE, 2) = JEOR(m, 2) Then
                    ' SXZBT keeps NE's current mesh, and both sections are copied using the quad
                    ' count of section 0.
                    jk = JMK(0)
                    ReDim SXZBT(1, jk, 8)
                    For p = 0 To 1
                        For i = 1 To jk
                            For j = 1 To 8
                                SXZBT(p, i, j) = SXZB(p, i, j)
                            Next j
                        Next i
                    Next p
                    ' After these calls SXZB is read as element m's mesh. If any call fails, label
                    ' 30 copies SXZBT back and resets both counts to jk.
                    ElementWeb0(m)
                    drawHDM(Nmax, row1, col1)
                    If Not SectionWeb0(0) Then GoTo 30
                    If Not SectionWeb_SJX(0, NE) Then GoTo 30
                    drawHDM(Qmax, row2, col2)
                    If Not SectionWeb0(1) Then GoTo 30
                    If Not SectionWeb_SJX(1, NE) Then GoTo 30

                    SectionWeb2J(m)
                    If (Abs(SXZ(NE, 4) - SXZ(m, 3)) < r2 _
                        And SXZ(NE, 3) - SXZ(m, 3) > r2) Then

                        For i = 0 To 1
                            j = 0
                            p = 0
                            For n1N = 1 To JMK(i)
                                For n2N = 2 To 4 Step 2
                                    ' Collects the x of corners 1 and 2 of m's quads whose y is
                                    ' within r2 of zero. After paixu and ChaFenXB these become the
                                    ' vertical cut positions.
                                    If Abs(SXZB(i, n1N, n2N)) < r2 Then
                                        j = j + 1
                                        JEDT(j) = SXZB(i, n1N, n2N - 1)
                                    End If
                                Next n2N
                            Next n1N
                            paixu(r2, j, JEDT)
                            ChaFenXB(j, JEDT)
                            ' Each saved quad keeps its left side (corners 1 and 4) and is cut at
                            ' every x that lies more than r2 inside (x1, x2), with y interpolated
                            ' along edges 1→2 and 4→3. Example: x1 = 0, x2 = 2, y1 = 1, y2 = 3 and
                            ' a cut at 0.5 give y = 1 + 0.25 × 2 = 1.5, and the next piece starts
                            ' from that cut.
                            For nn = 1 To jk
                                p = p + 1
                                SXZB3(i, p, 1) = SXZBT(i, nn, 1)
                                SXZB3(i, p, 2) = SXZBT(i, nn, 2)
                                SXZB3(i, p, 7) = SXZBT(i, nn, 7)
                                SXZB3(i, p, 8) = SXZBT(i, nn, 8)
                                For mm = 1 To j
                                    If JEDT(mm) - r2 > SXZBT(i, nn, 1) And JEDT(mm) + r2 < SXZBT(i, nn, 3) Then
                                        SXZB3(i, p, 3) = JEDT(mm)
                                        SXZB3(i, p, 4) = SXZBT(i, nn, 2) + (JEDT(mm) - SXZBT(i, nn, 1)) / (SXZBT(i, nn, 3) - SXZBT(i, nn, 1)) * (SXZBT(i, nn, 4) - SXZBT(i, nn, 2))
                                        SXZB3(i, p, 5) = JEDT(mm)
                                        SXZB3(i, p, 6) = SXZBT(i, nn, 8) + (JEDT(mm) - SXZBT(i, nn, 7)) / (SXZBT(i, nn, 5) - SXZBT(i, nn, 7)) * (SXZBT(i, nn, 6) - SXZBT(i, nn, 8))
                                        p = p + 1
                                        SXZB3(i, p, 1) = SXZB3(i, p - 1, 3)
                                        SXZB3(i, p, 2) = SXZB3(i, p - 1, 4)
                                        SXZB3(i, p, 7) = SXZB3(i, p - 1, 5)
                                        SXZB3(i, p, 8) = SXZB3(i, p - 1, 6)
                                    End If
                                Next mm
                                ' The last piece is closed with the original right side, corners 2
                                ' and 3.
                                SXZB3(i, p, 3) = SXZBT(i, nn, 3)
                                SXZB3(i, p, 4) = SXZBT(i, nn, 4)
                                SXZB3(i, p, 5) = SXZBT(i, nn, 5)
                                SXZB3(i, p, 6) = SXZBT(i, nn, 6)
                            Next nn
                            JMK(i) = p
                        Next i
                        GoTo 40
                    End If
                    ' In this second case every y of m's quads is collected and shifted by D1, the
                    ' difference between NE and m in SXZ entry 3 (section 0) or entry 7 (section
                    ' 1). The shifted values are the horizontal cut levels.
                    If SXZ(NE, 4) >= SXZ(m, 4) And SXZ(NE, 3) <= SXZ(m, 3) Then
                        For i = 0 To 1
                            j = 0
                            p = 0
                            For n1N = 1 To JMK(i)
                                For n2N = 2 To 8 Step 2
                                    j = j + 1
                                    JEDT(j) = SXZB(i, n1N, n2N)
                                Next n2N
                            Next n1N
                            paixu_d(r2, j, JEDT)
                            D1 = SXZ(NE, i * 4 + 3) - SXZ(m, i * 4 + 3)
                            For mm = 1 To j
                                JEDT(mm) = JEDT(mm) - D1
                            Next mm
                            For nn = 1 To jk
                                p = p + 1
                                SXZB3(i, p, 1) = SXZBT(i, nn, 1)
                                SXZB3(i, p, 2) = SXZBT(i, nn, 2)
                                SXZB3(i, p, 3) = SXZBT(i, nn, 3)
                                SXZB3(i, p, 4) = SXZBT(i, nn, 4)
                                For mm = 1 To j
                                    ' A level cuts the quad only when it lies strictly between the
                                    ' heights of corners 4 and 1 and of corners 3 and 2. Corners 4
                                    ' and 3 then move to that level, with x interpolated along the
                                    ' left and right sides.
                                    If JEDT(mm) - r2 > SXZBT(i, nn, 8) And JEDT(mm) + r2 < SXZBT(i, nn, 2) _
                                            And JEDT(mm) - r2 > SXZBT(i, nn, 6) And JEDT(mm) + r2 < SXZBT(i, nn, 4) Then
                                        SXZB3(i, p, 8) = JEDT(mm)
                                        SXZB3(i, p, 7) = SXZBT(i, nn, 1) + (JEDT(mm) - SXZBT(i, nn, 2)) / (SXZBT(i, nn, 8) - SXZBT(i, nn, 2)) * (SXZBT(i, nn, 7) - SXZBT(i, nn, 1))
                                        SXZB3(i, p, 6) = JEDT(mm)
                                        SXZB3(i, p, 5) = SXZBT(i, nn, 3) + (JEDT(mm) - SXZBT(i, nn, 4)) / (SXZBT(i, nn, 6) - SXZBT(i, nn, 4)) * (SXZBT(i, nn, 5) - SXZBT(i, nn, 3))
                                        ' A new piece starts only if CheckSBX accepts one cut
                                        ' point at the level plus D1. Otherwise the next cut or
                                        ' the closing corners overwrite this bottom edge, which
                                        ' drops the cut.
                                        If CheckSBX(SXZB3(i, p, 5), JEDT(mm) + D1, i, JMK(i), SXZB) Or CheckSBX(SXZB3(i, p, 7), JEDT(mm) + D1, i, JMK(i), SXZB) Then
                                            p = p + 1
                                            SXZB3(i, p, 1) = SXZB3(i, p - 1, 7)
                                            SXZB3(i, p, 2) = SXZB3(i, p - 1, 8)
                                            SXZB3(i, p, 3) = SXZB3(i, p - 1, 5)
                                            SXZB3(i, p, 4) = SXZB3(i, p - 1, 6)
                                        End If
                                    End If
                                Next mm
                                SXZB3(i, p, 5) = SXZBT(i, nn, 5)
                                SXZB3(i, p, 6) = SXZBT(i, nn, 6)
                                SXZB3(i, p, 7) = SXZBT(i, nn, 7)
                                SXZB3(i, p, 8) = SXZBT(i, nn, 8)
                            Next nn

                            ' The x of corners 1 and 2 of m's quads are then gathered, sorted and
                            ' filled in to give vertical cuts for the pieces now in SXZB3.
                            j = 0
                            For n1N = 1 To JMK(i)
                                j = j + 1
                                JEDT(j) = SXZB(i, n1N, 1)
                                j = j + 1
                                JEDT(j) = SXZB(i, n1N, 3)
                            Next n1N
                            paixu(r2, j, JEDT)
                            ChaFenXB(j, JEDT)
10:                         JM = p
                            ' An x strictly inside both the top and bottom spans of quad nn
                            ' appends the right part as quad p and shrinks quad nn to end at x.
                            ' Quads added in a pass are not tested against the later x values, so
                            ' passes repeat from label 10 until one adds nothing.
                            For mm = 1 To j
                                For nn = 1 To JM
                                    If JEDT(mm) - r2 > SXZB3(i, nn, 1) And JEDT(mm) + r2 < SXZB3(i, nn, 3) _
                                        And JEDT(mm) - r2 > SXZB3(i, nn, 7) And JEDT(mm) + r2 < SXZB3(i, nn, 5) Then
                                        p = p + 1
                                        SXZB3(i, p, 1) = JEDT(mm)
                                        SXZB3(i, p, 2) = SXZB3(i, nn, 2) + (JEDT(mm) - SXZB3(i, nn, 1)) / (SXZB3(i, nn, 3) - SXZB3(i, nn, 1)) * (SXZB3(i, nn, 4) - SXZB3(i, nn, 2))
                                        SXZB3(i, p, 7) = JEDT(mm)
                                        SXZB3(i, p, 8) = SXZB3(i, nn, 8) + (JEDT(mm) - SXZB3(i, nn, 7)) / (SXZB3(i, nn, 5) - SXZB3(i, nn, 7)) * (SXZB3(i, nn, 6) - SXZB3(i, nn, 8))
                                        SXZB3(i, p, 3) = SXZB3(i, nn, 3)
                                        SXZB3(i, p, 4) = SXZB3(i, nn, 4)
                                        SXZB3(i, p, 5) = SXZB3(i, nn, 5)
                                        SXZB3(i, p, 6) = SXZB3(i, nn, 6)
                                        SXZB3(i, nn, 3) = SXZB3(i, p, 1)
                                        SXZB3(i, nn, 4) = SXZB3(i, p, 2)
                                        SXZB3(i, nn, 5) = SXZB3(i, p, 7)
                                        SXZB3(i, nn, 6) = SXZB3(i, p, 8)
                                    End If
                                Next nn
                            Next mm
                            If JM < p Then GoTo 10

                            JMK(i) = p
                        Next i
                        GoTo 40
                    End If
30:                 For i = 0 To 1
                        For nn = 1 To jk
                            For mm = 1 To 8
                                SXZB(i, nn, mm) = SXZBT(i, nn, mm)
                            Next mm
                        Next nn
                    Next i
                    JMK(0) = jk
                    JMK(1) = jk
                    Exit For
                End If
            Next m
        End If
        Return False
40:
        ' Gives both sections the same count by copying the section with more quads over the other
        ' in SXZB3, with p as the source. Example: 5 quads in section 1 and 4 in section 0 give p
        ' = 1, and section 0 becomes a copy of section 1.
        If JMK(0) <> JMK(1) Then
            If JMK(0) < JMK(1) Then
                JMK(0) = JMK(1)
                p = 1
            Else
                JMK(1) = JMK(0)
                p = 0
            End If
            For j = 1 To JMK(1)
                For i = 1 To 8
                    SXZB3(1 - p, j, i) = SXZB3(p, j, i)
                Next i
            Next j
        End If
        Exit Function
100:    MsgBox(NE & " 单元截面四边形细网格划分非桥面系单元与桥面系单元交接处理时出错，请检查截面数据 !", , "桥梁参数有限元3D建模模块")
        SectionWeb2_FQM = False
    End Function

    Public Sub SectionWeb_SBX(ByVal NE As Integer)
        ' 消除翼板点的连续点
        On Error GoTo 100
        Dim i, n, k As Integer
        For i = 0 To 1
            ' Sections with three or fewer quads are skipped, because the end test reads quad
            ' JMK(i) - 2.
            If JMK(i) <= 3 Then GoTo 50
            ' When quad 1's corners 1 and 2 are collinear with quad 2's corner 2, and quad 2's
            ' corners 4 and 3 are collinear with quad 3's corner 3, quad 2 is removed. Quad 1
            ' takes quad 2's corner 2, quad 3 takes quad 2's corner 4, and the quads from 3 onward
            ' shift down one slot.
            If GongXian3D(SXZB(i, 1, 1), SXZB(i, 1, 2), SXZB(i, 1, 3), SXZB(i, 1, 4), SXZB(i, 2, 3), SXZB(i, 2, 4)) And _
               GongXian3D(SXZB(i, 2, 7), SXZB(i, 2, 8), SXZB(i, 2, 5), SXZB(i, 2, 6), SXZB(i, 3, 5), SXZB(i, 3, 6)) Then
                SXZB(i, 1, 3) = SXZB(i, 2, 3)
                SXZB(i, 1, 4) = SXZB(i, 2, 4)
                SXZB(i, 3, 7) = SXZB(i, 2, 7)
                SXZB(i, 3, 8) = SXZB(i, 2, 8)
                JMK(i) = JMK(i) - 1
                For n = 2 To JMK(i)
                    For k = 1 To 8
                        SXZB(i, n, k) = SXZB(i, n + 1, k)
                    Next k
                Next n
            End If
            ' The end test uses the count left by the start merge. On a match, quad JMK - 2 takes
            ' quad JMK's corner 4 as its corner 3, quad JMK - 1 takes quad JMK's corners 2 to 4,
            ' and the count drops by one.
            If GongXian3D(SXZB(i, JMK(i) - 1, 1), SXZB(i, JMK(i) - 1, 2), SXZB(i, JMK(i) - 1, 3), SXZB(i, JMK(i) - 1, 4), SXZB(i, JMK(i), 3), SXZB(i, JMK(i), 4)) And _
               GongXian3D(SXZB(i, JMK(i) - 2, 7), SXZB(i, JMK(i) - 2, 8), SXZB(i, JMK(i) - 2, 5), SXZB(i, JMK(i) - 2, 6), SXZB(i, JMK(i) - 1, 5), SXZB(i, JMK(i) - 1, 6)) Then
                SXZB(i, JMK(i) - 2, 5) = SXZB(i, JMK(i), 7)
                SXZB(i, JMK(i) - 2, 6) = SXZB(i, JMK(i), 8)
                For n = 3 To 8
                    SXZB(i, JMK(i) - 1, n) = SXZB(i, JMK(i), n)
                Next n
                JMK(i) = JMK(i) - 1
            End If
50:     Next i
        Exit Sub
100:    MsgBox(NE & " 单元四边形区域二级划分，合并左右端四角形区域时出错，请检查截面数据 !", , "桥梁参数有限元3D建模模块")
    End Sub

End Module
