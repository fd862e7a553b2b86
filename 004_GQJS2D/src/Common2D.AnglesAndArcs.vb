' Geometry helpers for cross-section work: deflection angles at polyline vertices, circles through
' three points, polar angles, a space-collapsing string routine, a triple swap and a
' point-in-section test. addSCIP scans the shared SXZ rows between two SCIP vertices and appends
' extra vertices to the caller's scipB, JYYLB and JNC0B arrays. It uses Tow_line3D_angle to trim
' the curve tangent lengths at each end, and Atn_angle3D and ARArc3D, which calls Atn_angle, to
' size the inserted points. The vertex and section routines read module state such as SCIP, SXZ,
' JiemianTX and the tolerances WUCHA100, MINWUCHA and ABS_3.
Partial Module Common2D
    '*************************断面****************************************************************

#Region "公共参数"

#End Region

#Region "公共子函数"
    '三级子程序

    Public Sub addSCIP(ByVal JC0B As Integer, ByRef JSIPB As Integer, ByVal k2 As Integer, ByVal JNC0B() As Integer, ByVal JYYLB() As Integer, ByVal scipB(,) As Double, ByVal y1 As Double)
        ' Acts only when SCIP vertices k2-1 and k2 are both flagged 1 in JYYL and differ in x.
        ' Each SXZ run whose column 7-8 difference departs from its column 3-4 difference yields
        ' an optional opening point, an optional tangent-intersection point and a closing point.
        ' Every append raises JSIPB and JNC0B(JC0B), sets JYYLB to 0, and interpolates column 2
        ' linearly between the two vertices.
        Dim JZ, i, JT As Integer
        Dim z3, zz1, CM As Double
        Dim x(3), Y(3), p, p2, y4 As Double
        Dim h2 As Double
        Dim L As Double

        '*****插入线位坡脚************
        If JYYL(k2 - 1) = 1 And JYYL(k2) = 1 And Math.Abs(SCIP(k2, 1) - SCIP(k2 - 1, 1)) > WUCHA100 Then
            ' The window starts just past vertex k2-1, pushed further by the tangent length
            ' |tan(half deflection)|·column 4 when that is set; a deflection of 0.2 rad and value
            ' 10 give 10·tan(0.1) ≈ 1.003.
            p2 = SCIP(k2 - 1, 1) + WUCHA100
            If SCIP(k2 - 1, 4) > WUCHA100 Then
                h2 = 0.5 * Tow_line3D_angle(k2 - 1)
                L = Math.Abs(Math.Tan(h2) * SCIP(k2 - 1, 4))
                p2 = p2 + L
            End If
            ' The window end is trimmed the same way back from vertex k2, so rows inside either
            ' end's curve are skipped.
            y4 = SCIP(k2, 1) - WUCHA100
            If SCIP(k2, 4) > WUCHA100 Then
                h2 = 0.5 * Tow_line3D_angle(k2)
                L = Math.Abs(Math.Tan(h2) * SCIP(k2, 4))
                y4 = y4 - L
            End If
            ' JZ is 0 while no run is open; otherwise it holds the SXZ row that opened the run.
            JZ = 0
            For i = 2 To JED
                If p2 < SXZ(i, 1) And y4 > SXZ(i, 1) Then
                    ' z3 is the row's column 4 plus SCIP column 3 interpolated linearly between
                    ' the two vertices at the row's x.
                    z3 = SXZ(i, 4) + SCIP(k2 - 1, 3) + (SCIP(k2, 3) - SCIP(k2 - 1, 3)) * (SXZ(i, 1) - SCIP(k2 - 1, 1)) / (SCIP(k2, 1) - SCIP(k2 - 1, 1))
                    CM = SXZ(i, 3) - SXZ(i, 4)
                    L = SXZ(i, 7) - SXZ(i, 8)  '中心线1般标注2侧坡度，故加此条件平均一下防止稍有凸起造成
                    If JZ = 0 And Math.Abs(L - CM) > WUCHA100 Then
                        ' An opening point is appended only when the previous row lies past vertex
                        ' k2-1; otherwise the arc starts at this row at height z3.
                        If SXZ(i - 1, 1) - WUCHA100 > SCIP(k2 - 1, 1) Then   '补4米设计线点 坡顶
                            JSIPB = JSIPB + 1
                            JNC0B(JC0B) = JNC0B(JC0B) + 1
                            JYYLB(JSIPB) = 0
                            scipB(JSIPB, 1) = SXZ(i, 1)
                            scipB(JSIPB, 2) = SCIP(k2 - 1, 2) + (SCIP(k2, 2) - SCIP(k2 - 1, 2)) * (scipB(JSIPB, 1) - SCIP(k2 - 1, 1)) / (SCIP(k2, 1) - SCIP(k2 - 1, 1))
                            scipB(JSIPB, 3) = LiMianZuoBiao_Z(LXJH, SXZ(i, 1)) - z3 - y1
                            h2 = 0.5 * Atn_angle3D(SXZ(i - 1, 1), SXZ(i - 1, 4), SXZ(i, 1), SXZ(i, 4), SXZ(i, 5), SXZ(i, 8))
                            ' Column 4 is the column 5 to column 1 offset over tan of half the
                            ' Atn_angle3D angle, capped at 4, with 4 for a near-zero tangent; the
                            ' Integer JT rounds it, so offset 1 and half-angle 0.3 rad give 3.23,
                            ' stored as 3.
                            If Math.Abs(Math.Tan(h2)) > WUCHA100 Then
                                JT = Math.Abs(SXZ(i, 5) - SXZ(i, 1)) / Math.Abs(Math.Tan(h2))
                            Else
                                JT = 4
                            End If
                            If JT > 4 Then JT = 4
                            scipB(JSIPB, 4) = JT

                            x(1) = SXZ(i, 5)
                            Y(1) = SXZ(i, 8) + SCIP(k2 - 1, 3) + (SCIP(k2, 3) - SCIP(k2 - 1, 3)) * (SXZ(i, 5) - SCIP(k2 - 1, 1)) / (SCIP(k2, 1) - SCIP(k2 - 1, 1))
                        Else
                            x(1) = SXZ(i, 1)
                            Y(1) = z3
                        End If
                        JZ = i
                    End If
                    ' JZ < i keeps the opening row from also closing the run in the same pass.
                    If JZ > 0 And JZ < i Then
                        ' The run closes at the first later row whose column 5 passes the window
                        ' end or whose two differences match again.
                        If SXZ(i, 5) > y4 Or Math.Abs(L - CM) < WUCHA100 Then  '补4米设计线点 坡脚
                            x(3) = SXZ(i, 1)
                            Y(3) = z3
                            ' The middle arc point uses the row halfway between opening and
                            ' closing rows; Integer assignment rounds to even, so rows 3 and 6
                            ' give 4.5, stored as 4.
                            JZ = (i + JZ) / 2
                            x(2) = SXZ(JZ, 1)
                            Y(2) = SXZ(JZ, 4) + SCIP(k2 - 1, 3) + (SCIP(k2, 3) - SCIP(k2 - 1, 3)) * (SXZ(JZ, 1) - SCIP(k2 - 1, 1)) / (SCIP(k2, 1) - SCIP(k2 - 1, 1))

                            h2 = 0.5 * Atn_angle3D(x(1), Y(1), x(2), Y(2), x(3), Y(3))
                            If h2 > WUCHA100 Then
                                ' ARArc3D turns h2 and zz1 into the arc's start and end angles, CM
                                ' into its radius and x(1), Y(1) into its centre.
                                Call ARArc3D(h2, zz1, CM, x(1), Y(1), x(2), Y(2), x(3), Y(3))
                                ' Radius over the cosine of half the swept angle is the distance
                                ' from the centre to where the end tangents meet, taken along the
                                ' mean angle; radius 20 and half-sweep 0.5 rad give 20/0.878 ≈
                                ' 22.8.
                                p = Math.Abs(h2 - zz1) / 2
                                If Math.Abs(Math.Cos(p)) > WUCHA100 Then
                                    CM = CM / Math.Cos(p)
                                End If
                                h2 = (h2 + zz1) / 2
                                JSIPB = JSIPB + 1
                                JNC0B(JC0B) = JNC0B(JC0B) + 1
                                JYYLB(JSIPB) = 0
                                scipB(JSIPB, 1) = x(1) + CM * Math.Cos(h2)
                                scipB(JSIPB, 2) = SCIP(k2 - 1, 2) + (SCIP(k2, 2) - SCIP(k2 - 1, 2)) * (scipB(JSIPB, 1) - SCIP(k2 - 1, 1)) / (SCIP(k2, 1) - SCIP(k2 - 1, 1))
                                scipB(JSIPB, 3) = LiMianZuoBiao_Z(LXJH, scipB(JSIPB, 1)) - Y(1) - CM * Math.Sin(h2) - y1

                                ' Column 4 becomes 95 percent of that distance rounded to a
                                ' multiple of 10: 22.8 gives 2.166, rounded to 2, then 20.
                                JT = 0.95 * CM / 10  '弧不用于边沟底部
                                JT = 10 * JT
                                scipB(JSIPB, 4) = JT
                            End If
                            ' The closing point is appended whether or not the arc point was, with
                            ' column 4 worked out as for the opening point.
                            JSIPB = JSIPB + 1
                            JNC0B(JC0B) = JNC0B(JC0B) + 1
                            JYYLB(JSIPB) = 0
                            scipB(JSIPB, 1) = x(3)
                            scipB(JSIPB, 2) = SCIP(k2 - 1, 2) + (SCIP(k2, 2) - SCIP(k2 - 1, 2)) * (scipB(JSIPB, 1) - SCIP(k2 - 1, 1)) / (SCIP(k2, 1) - SCIP(k2 - 1, 1))
                            scipB(JSIPB, 3) = LiMianZuoBiao_Z(LXJH, x(3)) - Y(3) - y1
                            h2 = 0.5 * Atn_angle3D(SXZ(i - 1, 1), SXZ(i - 1, 4), SXZ(i, 1), SXZ(i, 4), SXZ(i, 5), SXZ(i, 8))
                            If Math.Abs(Math.Tan(h2)) > WUCHA100 Then
                                JT = Math.Abs(SXZ(i, 5) - SXZ(i, 1)) / Math.Abs(Math.Tan(h2))
                            Else
                                JT = 4
                            End If
                            If JT > 4 Then JT = 4
                            scipB(JSIPB, 4) = JT
                            JZ = 0
                        End If
                    End If
                End If
            Next i
        End If
    End Sub

    Public Function Tow_line2D_angle(ByVal i As Integer) As Double
        ' Turning angle at vertex i in the plane of SCIP column 1 against GetSCIP: Angle_p1_p2 of
        ' the incoming segment minus that of the outgoing one, so vertex i needs neighbours on
        ' both sides.
        Return Angle_p1_p2(SCIP(i - 1, 1), GetSCIP(i - 1), SCIP(i, 1), GetSCIP(i)) - Angle_p1_p2(SCIP(i, 1), GetSCIP(i), SCIP(i + 1, 1), GetSCIP(i + 1))
    End Function

    Public Function Tow_line3D_angle(ByVal i As Integer) As Double
        On Error Resume Next
        ' Deflection at vertex i between 3D segments i-1→i and i→i+1, with x, y from SCIP columns
        ' 1-2 and z from GetSCIP; a segment shorter than MINWUCHA gives 0, and On Error Resume
        ' Next continues past any runtime error.
        Dim len1, len2, dz1, dz2 As Double
        Dim dx1 As Double = SCIP(i, 1) - SCIP(i - 1, 1)
        Dim dx2 As Double
        Dim dy1 As Double = SCIP(i, 2) - SCIP(i - 1, 2)
        dz1 = GetSCIP(i) - GetSCIP(i - 1)
        dx2 = SCIP(i + 1, 1) - SCIP(i, 1)
        Dim dy2 As Double = SCIP(i + 1, 2) - SCIP(i, 2)
        dz2 = GetSCIP(i + 1) - GetSCIP(i)
        len1 = Math.Sqrt(dx1 * dx1 + dy1 * dy1 + dz1 * dz1)
        len2 = Math.Sqrt(dx2 * dx2 + dy2 * dy2 + dz2 * dz2)
        If len1 < MINWUCHA Or len2 < MINWUCHA Then
            Tow_line3D_angle = 0
        Else
            ' len1 now holds the cosine; below MINWUCHA, an angle of about 90 degrees or more, the
            ' result is 0.
            len1 = (dx1 * dx2 + dy1 * dy2 + dz1 * dz2) / len1 / len2
            If len1 < MINWUCHA Or len2 < MINWUCHA Then
                Tow_line3D_angle = 0
                Exit Function
            End If
            ' The angle is atan(sqrt(1-c²)/c), within [0, π/2), and 0 when rounding puts c at 1 or
            ' above; directions (1,0,0) and (1,1,0) give c ≈ 0.707, tangent 1, angle π/4.
            If len1 < 1 Then
                len2 = Math.Sqrt(1 - len1 * len1)
                len1 = len2 / len1
            Else
                len1 = 0
            End If
            Tow_line3D_angle = Math.Atan(len1)
        End If
    End Function

    Public Function Atn_angle3D(ByVal x1 As Double, ByVal y1 As Double, ByVal x2 As Double, ByVal y2 As Double, ByVal x3 As Double, ByVal y3 As Double) As Double
        ' Absolute difference of the slope angles of the legs from (x2,y2) to (x1,y1) and to
        ' (x3,y3); any horizontal or vertical leg gives 0. Points (0,0), (1,1), (2,3) give slopes
        ' 1 and 2, so |0.785 - 1.107| ≈ 0.322.
        If x1 <> x2 And y1 <> y2 And x3 <> x2 And y3 <> y2 Then
            Return Math.Abs(Math.Atan((y1 - y2) / (x1 - x2)) - Math.Atan((y3 - y2) / (x3 - x2)))
        Else
            Return 0
        End If
    End Function

    Public Function Atn_angle(ByVal center() As Double, ByVal p() As Double) As Double
        ' Polar angle in [0, 2π): points left of the centre add π, points below and not left add
        ' 2π. A zero dx divides to infinity, so straight down gives 3π/2; offset (-1,-1) gives π/4
        ' + π = 5π/4.
        Dim ang As Double
        ' Only a point at the centre itself gives 0.
        If p(0) <> center(0) Or p(1) <> center(1) Then
            ang = Math.Atan((p(1) - center(1)) / (p(0) - center(0)))
            If p(0) - center(0) < 0 Then ang = ang + pi
            If p(1) - center(1) < 0 And p(0) - center(0) >= 0 Then ang = ang + 6.28318530718
        Else
            ang = 0
        End If
        Return ang
    End Function

    Public Sub ARArc3D(ByRef ang0 As Double, ByRef ang1 As Double, ByRef radius As Double, ByRef x1 As Double, ByRef y1 As Double, ByVal x2 As Double, ByVal y2 As Double, ByVal x3 As Double, ByVal y3 As Double)
        ' Circle through three points from the two perpendicular-bisector equations by Cramer's
        ' rule; det is twice the signed triangle area. When det is within 1e-10 times the
        ' first-to-last chord, the points count as collinear and no ByRef output changes.
        Dim dx12, dx23, dy12, dy23, c1, c2 As Double
        Dim center() As Double
        Dim det As Double
        Dim pStart(1) As Double
        Dim pEnd(1) As Double
        ReDim center(1)
        dx12 = x1 - x2
        dx23 = x2 - x3
        dy12 = y1 - y2
        dy23 = y2 - y3
        c1 = (x1 * x1 - x2 * x2 + y1 * y1 - y2 * y2) * 0.5
        c2 = (x2 * x2 - x3 * x3 + y2 * y2 - y3 * y3) * 0.5
        pStart(0) = x1
        pStart(1) = y1
        pEnd(0) = x3
        pEnd(1) = y3
        det = dx12 * dy23 - dx23 * dy12
        If Math.Abs(det) > Math.Sqrt((x3 - x1) * (x3 - x1) + (y3 - y1) * (y3 - y1)) * 0.0000000001 Then
            center(0) = (c1 * dy23 - c2 * dy12) / det
            center(1) = (dx12 * c2 - dx23 * c1) / det
            ' A positive cross product means a counterclockwise turn; otherwise the angles swap,
            ' so the arc runs counterclockwise from ang0 to ang1.
            If (x2 - x1) * (y3 - y2) - (x3 - x2) * (y2 - y1) > 0 Then
                ang0 = Atn_angle(center, pStart)
                ang1 = Atn_angle(center, pEnd)
            Else
                ang0 = Atn_angle(center, pEnd)
                ang1 = Atn_angle(center, pStart)
            End If
            ' The radius is measured before x1 and y1 are overwritten with the centre, which
            ' addSCIP reads back as x(1), Y(1).
            radius = Math.Sqrt((center(0) - x1) * (center(0) - x1) + (center(1) - y1) * (center(1) - y1))
            x1 = center(0)
            y1 = center(1)
        End If
    End Sub

    Public Function str_strDK(ByVal CHRACTER As String) As String
        ' Collapses each run of spaces to one space and drops trailing spaces, so "a  b " gives "a
        ' b"; Mid one past the end returns an empty string, ending the loop.
        Dim j, i As Integer
        Dim result As String = ""
        i = 0
        Do While i <= Len(CHRACTER)
            i = i + 1
            If Mid(CHRACTER, i, 1) = " " Then
                For j = i + 1 To Len(CHRACTER)
                    If Mid(CHRACTER, j, 1) <> " " Then
                        result = result & " " & Mid(CHRACTER, j, 1)
                        i = j
                        Exit For
                    End If
                Next j
            Else
                result = result & Mid(CHRACTER, i, 1)
            End If
        Loop
        Return result
    End Function

    Public Sub exchange3(ByRef a1 As Double, ByRef a2 As Double, ByRef a3 As Double, ByRef b1 As Double, ByRef b2 As Double, ByRef b3 As Double)
        ' Swaps the triple (a1,a2,a3) with (b1,b2,b3) through temporaries.
        Dim t1 As Double = b1
        Dim t2 As Double = b2
        Dim t3 As Double = b3
        b1 = a1
        b2 = a2
        b3 = a3
        a1 = t1
        a2 = t2
        a3 = t3
    End Sub

    Public Function shixin(ByVal X As Double, ByVal Y As Double) As Boolean
        ' Tests whether (X, Y) lies inside the outline whose segment ends are JiemianTX columns
        ' 1-4; each segment spanning X and wider than ABS_3 adds its height at X to ys, and paixu
        ' is applied to those n heights.
        Dim ys(18) As Double
        Dim i, n As Integer
        Dim inside As Boolean = False
        n = 0
        For i = 1 To XIANSHU
            ' The product is zero or negative only when X lies between the segment's two end x
            ' values, ends included.
            If (X - JiemianTX(i, 1)) * (X - JiemianTX(i, 3)) <= 0 And Math.Abs(JiemianTX(i, 3) - JiemianTX(i, 1)) > ABS_3 Then
                n = n + 1
                ys(n) = JiemianTX(i, 2) + (X - JiemianTX(i, 1)) / (JiemianTX(i, 3) - JiemianTX(i, 1)) * (JiemianTX(i, 4) - JiemianTX(i, 2))
            End If
        Next i
        paixu(ABS_3, n, ys)
        ' With more than two crossings, inside means Y lies between ys(1) and ys(n) but outside the
        ' band from ys(2) to ys(3). Otherwise Y must lie between ys(1) and ys(2). Both tests are
        ' widened by ABS_3.
        If n > 2 Then
            If Not (Y > ys(2) - ABS_3 And Y < ys(3) + ABS_3) And Y > ys(1) - ABS_3 And Y < ys(n) + ABS_3 Then inside = True
        Else
            If Y > ys(1) - ABS_3 And Y < ys(2) + ABS_3 Then inside = True
        End If
        Return inside
    End Function
#End Region

End Module
