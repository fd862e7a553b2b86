' Computes cross-section properties and drawing geometry through module-level arrays rather than
' return values. SectionCoordinate reads a section's points from SSC and picks a thin-strip,
' repeated-polygon or mirrored-profile method from the last point's third value. It fills Area,
' IXX, IYY, IZZ, TKZ and TKY, calling SectionCal on any polygon placed in xbj1/ybj1 with XIANSHU
' as its point count. JieMianKuanDu draws an element's envelope diagram and then measures the
' horizontal extent of the segments in JiemianTX. yylzbjs3D turns a rebar's control points in SCIP
' into a densified 3D polyline with circular bends and records key point indices in Nk.
Option Strict Off
Option Explicit On
Imports ALTAVEL.mainprog
Imports ALTAVEL.Drawpicture
Imports Microsoft.Office.Core
Imports System.Drawing.Imaging.ImageFormat
Imports PRIDELIO
Partial Module Common
    ''' <summary>
    ''' When True, SectionCoordinate counts a repeated polygon once (ns = 1) instead of taking the
    ''' repeat count from the section's first point.
    ''' </summary>
    Public LGJS As Boolean
    ''' <summary>
    ''' Returns the horizontal span of the segments in JiemianTX after drawing the moment (ij = 1)
    ''' or shear diagram, with drawHDM when hxfdbh is 0 and lgxHDM otherwise. Each row holds x1, y1,
    ''' x2, y2, and both endpoints are tested; Xmax receives the rightmost qualifying x.
    ''' </summary>
    Function JieMianKuanDu(ByRef NE As Integer, ByRef ij As Integer, ByRef m As Integer, _
                           ByRef hxfdbh As Integer, ByRef Xmax As Single) As Single
        'NE:单元号，ij:弯矩(1)/剪力(2);m：找最大值（0）|找最大负值（1）|找最大正值（2）
        '返回值：树的宽度，Xmax：树最远端坐标
        On Error Resume Next
        Dim Jd2 As Integer
        Dim k, j As Integer
        Dim KB1 As Single
        Dim ss1, ss2, ss3 As Single
        Call ElementWeb0(NE) '读入该单元内力和节点号
        If hxfdbh = 0 Then
            If ij = 1 Then
                Call drawHDM(Nmax, row1, col1, Mi)
            Else   '剪力
                Call drawHDM(Qmax, row2, col2, Mi)
            End If '画内力包络图
        Else
            If ij = 1 Then
                Call lgxHDM(row1, col1, hxfdbh, Nmax, Mi)
            Else   '剪力
                Call lgxHDM(row2, col2, hxfdbh, Qmax, Mi)
            End If
        End If
        ' ss1 and ss2 become the lowest and highest y over all endpoints, starting from 1000 and
        ' -1000, so they stay at those bounds if every y lies beyond them.
        ss1 = 1000 : ss2 = -1000
        For j = 1 To XIANSHU
            For k = 0 To 2 Step 2
                If ss1 > JiemianTX(j, 2 + k) Then ss1 = JiemianTX(j, 2 + k)
                If ss2 < JiemianTX(j, 2 + k) Then ss2 = JiemianTX(j, 2 + k)
            Next
        Next
        ss3 = Single.MaxValue : Xmax = Single.MinValue
        ' With ZBJIEMIANYN set, only every fourth segment (1, 5, 9, ...) is scanned for x.
        If ZBJIEMIANYN Then
            j = 4
        Else
            j = 1
        End If

        ' m = 0 takes the span of every scanned endpoint, whatever its height.
        If m = 0 Then
            For k = 1 To XIANSHU Step j
                For Jd2 = 0 To 2 Step 2
                    If ss3 > JiemianTX(k, 1 + Jd2) Then ss3 = JiemianTX(k, 1 + Jd2)
                    If Xmax < JiemianTX(k, 1 + Jd2) Then Xmax = JiemianTX(k, 1 + Jd2)
                Next
            Next
        ElseIf m = 1 Then
            ' Only endpoints with y below KB1 count. With ss1 = -2 and ss2 = 8, KB1 = 1.0.
            KB1 = 0.7 * ss1 + 0.3 * ss2
            For k = 1 To XIANSHU Step j
                For Jd2 = 0 To 2 Step 2
                    If ss3 > JiemianTX(k, 1 + Jd2) And JiemianTX(k, 2 + Jd2) < KB1 Then ss3 = JiemianTX(k, 1 + Jd2)
                    If Xmax < JiemianTX(k, 1 + Jd2) And JiemianTX(k, 2 + Jd2) < KB1 Then Xmax = JiemianTX(k, 1 + Jd2)
                Next
            Next
        Else
            ' For m = 2 only endpoints above KB1 count; with ss1 = -2 and ss2 = 8, KB1 = -0.6 +
            ' 5.6 = 5.0.
            KB1 = 0.3 * ss1 + 0.7 * ss2
            For k = 1 To XIANSHU Step j
                For Jd2 = 0 To 2 Step 2
                    If ss3 > JiemianTX(k, 1 + Jd2) And JiemianTX(k, 2 + Jd2) > KB1 Then ss3 = JiemianTX(k, 1 + Jd2)  '横坐标
                    If Xmax < JiemianTX(k, 1 + Jd2) And JiemianTX(k, 2 + Jd2) > KB1 Then Xmax = JiemianTX(k, 1 + Jd2)
                Next
            Next
        End If
        ' If no endpoint qualifies, the width is -1000 - 1000 = -2000.
        If ss3 > Xmax Then ss3 = 1000 : Xmax = -1000
        JieMianKuanDu = Xmax - ss3
    End Function
    ''' <summary>
    ''' Works on section Jmhao, whose points in SSC start after those of all earlier sections (LeiJi
    ''' over JVS). Column 3 of the last point selects the method: below -10 thin strips, from -10 up
    ''' to 0 one or more polygons repeated across the width, otherwise a half profile mirrored about
    ''' x = 0.
    ''' </summary>
    Sub SectionCoordinate(ByRef Jmhao As Integer, ByRef Hxfds As Integer)
        On Error Resume Next
        Dim KB, KB1, KB2, KB3, ss1, ss2, ss3, ss4 As Single
        Dim ks1, ks2, ks3, ks4 As Integer
        Dim xin, yin, js1, js2, Mm, ns As Integer
        Dim Zx, Zy, ss, ax, ay, ac, acx, Sx, Sy, ang As Single
        If Jmhao < 1 Or Jmhao > JS0 Then
            MsgBox("截面号" & Jmhao & "超出范围(1-" & JS0 & ")，请检查输入数据。", MsgBoxStyle.OkOnly, "桥梁荷载试验分析系统——BLT")
            Exit Sub
        End If
        ks1 = LeiJi(Jmhao, JVS) + 1      '1号导线点
        ks2 = ks1 + JVS(Jmhao) - 1     'ks2--JVS(Jmhao)导线点对应的点数
        If SSC(3, ks2) < 0 Then
            If SSC(3, ks2) < -10 Then
                ' Strip branch: points pair up (first and second, third and fourth, ...) as the
                ' centre line of a strip whose thickness is column 3 of its first point. Area is
                ' length times thickness, and first moments use the midpoint; a strip from (0,0)
                ' to (4,0) with thickness 0.5 adds area 2 and Sx = 4.
                Sx = 0 : Sy = 0 : Area(0) = 0 : IXX(0) = 0 : IYY(0) = 0 : IZZ(0) = 0
                ss = -1000 : ss1 = 1000 : KB = -1000 : KB2 = 1000 : ss3 = 1000 : ss4 = -1000
                For xin = ks1 To ks2
                    If (xin - ks1) Mod 2 = 1 Then
                        ax = SSC(1, xin - 1) : ay = SSC(2, xin - 1) : ac = SSC(3, xin - 1)
                        KB1 = SSC(1, xin) : KB3 = SSC(2, xin) : Zx = 0.5 * (ax + KB1) : Zy = 0.5 * (ay + KB3)
                        ss2 = Math.Sqrt((KB1 - ax) * (KB1 - ax) + (KB3 - ay) * (KB3 - ay))
                        ss2 = ss2 * ac : Area(0) = Area(0) + ss2
                        Sx = Sx + ss2 * Zx : Sy = Sy + ss2 * Zy
                        ang = Angle_p1_p2(ax, ay, KB1, KB3)
                        ' The half thickness is split by the sine and cosine of the angle from
                        ' Angle_p1_p2 into an x part (acx) and a y part (ac), which widen the
                        ' bounding box past the centre line.
                        acx = 0.5 * ac * Math.Abs(Math.Sin(ang))
                        ac = 0.5 * ac * Math.Abs(Math.Cos(ang))
                        If ss1 > ay - ac Then ss1 = ay - ac
                        If ss1 > KB3 - ac Then ss1 = KB3 - ac
                        If ss < ay + ac Then ss = ay + ac
                        If ss < KB3 + ac Then ss = KB3 + ac
                        '求x向厚度
                        If ss3 > ax - acx Then ss3 = ax - acx
                        If ss3 > KB1 - acx Then ss3 = KB1 - acx
                        If ss4 < ax + acx Then ss4 = ax + acx
                        If ss4 < KB1 + acx Then ss4 = KB1 + acx
                    End If
                Next
                ' TKZ(0) is the box height and TKY(0) its width; TKZ(1) and TKY(1) take the y and
                ' x of the centroid.
                TKZ(0) = ss - ss1 : TKY(0) = ss4 - ss3
                KB2 = Sx / Area(0) : KB = Sy / Area(0)
                TKZ(1) = KB : TKY(1) = KB2 '求截面形心
                ' Second pass about that centroid: each strip's own moments along (L³t/12) and
                ' across (Lt³/12) its length are rotated by twice its angle, and area times
                ' distance² is added. IZZ(0) collects x distances and IYY(0) y distances. IXX(0)
                ' stays 0 in this branch.
                For xin = ks1 To ks2
                    If (xin - ks1) Mod 2 = 1 Then
                        ax = SSC(1, xin - 1) : ay = SSC(2, xin - 1) : ac = SSC(3, xin - 1)
                        KB1 = SSC(1, xin) : KB3 = SSC(2, xin) : Zx = 0.5 * (ax + KB1) : Zy = 0.5 * (ay + KB3)
                        ss2 = Math.Sqrt((KB1 - ax) * (KB1 - ax) + (KB3 - ay) * (KB3 - ay))
                        ss3 = ss2 * ss2 * ss2 * ac / 12 : ss4 = ss2 * ac * ac * ac / 12
                        ang = 2 * Angle_p1_p2(ax, ay, KB1, KB3) : ss2 = ss2 * ac
                        IZZ(0) = IZZ(0) + ss2 * (Zx - KB2) * (Zx - KB2) + 0.5 * (ss3 + ss4 + (ss3 - ss4) * Math.Cos(ang))       ' 求Ix
                        IYY(0) = IYY(0) + ss2 * (Zy - KB) * (Zy - KB) + 0.5 * (ss3 + ss4 + (ss4 - ss3) * Math.Cos(ang))  '求Iy
                    End If
                Next
            Else
                ' Column 3 of the first point is the repeat count and of the second the spacing s.
                ' When Hxfds = 1 and the count exceeds 1, minus column 3 of the last point gives
                ' the number of sub-contours Mm (-2 gives 2).
                ReDim xbj1(JVS(Jmhao)), ybj1(JVS(Jmhao))
                If CInt(SSC(3, ks1)) > 1 And Hxfds = 1 Then
                    Mm = -SSC(3, ks2)
                Else
                    Mm = 1
                End If
                If LGJS Then
                    ns = 1
                Else
                    If Hxfds = 1 Then
                        ns = SSC(3, ks1)
                    Else
                        ns = 1
                    End If
                End If
                ss = 0 : Zy = 0 : ss1 = 0 : KB = 0
                For yin = 1 To Mm
                    js1 = 0
                    For xin = ks1 To ks2
                        ' A point joins sub-contour yin when its column 3 equals -yin within
                        ' ABS_3. Because And binds tighter than Or, the first three points always
                        ' join sub-contour 1, as the first two carry count and spacing in column
                        ' 3.
                        If Math.Abs(SSC(3, xin) + yin) < ABS_3 Or yin = 1 And (xin - ks1) < 3 Then
                            js1 = js1 + 1
                            xbj1(js1) = SSC(1, xin) : ybj1(js1) = SSC(2, xin)
                        End If
                    Next
                    ' SectionCal reads the gathered points and leaves the values for one copy,
                    ' which the lines below scale to ns copies.
                    XIANSHU = js1
                    Call SectionCal(Jmhao)
                    ' Single contour: ns copies sit at offsets -(ns-1)s/2 to +(ns-1)s/2, so only
                    ' IZZ gets offset terms; ns = 3 and s = 2 give offsets -2, 0, 2 and IZZ =
                    ' 3·IZZ(0) + 8·Area(0). The first result, ss, is IYY + IZZ.
                    If Mm = 1 Then
                        Zy = Zy + IYY(0) * ns
                        ss1 = ss1 + Area(0) * ns     '求面积
                        Zx = -0.5 * (ns - 1) * SSC(3, ks1 + 1)
                        For xin = 1 To ns
                            KB = KB + IZZ(0) + Area(0) * Zx * Zx     ' 求Ix
                            Zx = Zx + SSC(3, ks1 + 1)
                        Next
                        ss = Zy + KB
                    Else
                        ' With several sub-contours, contour 1 fills the interior positions 2 to
                        ' ns-1, starting at -(ns-3)s/2. Nothing is added for it when ns = 2, and
                        ' with ns = 1 it is added once as is.
                        If yin = 1 Then
                            If ns = 1 Then
                                ss = ss + IXX(0) : Zy = Zy + IYY(0) : KB = KB + IZZ(0) : ss1 = ss1 + Area(0)
                            End If
                            If ns > 2 Then
                                Zx = -0.5 * (ns - 3) * SSC(3, ks1 + 1)
                                For xin = 2 To ns - 1
                                    Zy = Zy + IYY(0) : ss1 = ss1 + Area(0)
                                    KB = KB + IZZ(0) + Area(0) * Zx * Zx     ' 求Ix
                                    Zx = Zx + SSC(3, ks1 + 1)
                                Next
                                ss = Zy + KB
                            End If
                        Else
                            ' With Mm = 2, contour 2 takes both outer positions ±(ns-1)s/2; with
                            ' Mm = 3, contour 2 takes the plus side and contour 3 the minus side.
                            ' For ns = 4, s = 3 and Mm = 2, interior copies sit at ±1.5 and end
                            ' copies at ±4.5.
                            If Mm = 2 And ns > 1 Then
                                Zx = -0.5 * (ns - 1) * SSC(3, ks1 + 1)
                                For xin = 1 To 2
                                    KB = KB + IZZ(0) + Area(0) * Zx * Zx     ' 求Ix
                                    Zx = -Zx
                                Next
                                Zy = Zy + IYY(0) * 2 : ss1 = ss1 + Area(0) * 2
                                ss = Zy + KB
                            End If
                            If Mm = 3 And ns > 1 Then
                                If yin = 2 Then
                                    Zx = 0.5 * (ns - 1) * SSC(3, ks1 + 1)
                                Else
                                    Zx = -0.5 * (ns - 1) * SSC(3, ks1 + 1)
                                End If
                                ss = ss + IXX(0) : Zy = Zy + IYY(0) : KB = KB + IZZ(0) + Area(0) * Zx * Zx : ss1 = ss1 + Area(0)
                                ss = Zy + KB
                            End If
                        End If
                    End If
                Next
                ' TKZ and TKY keep what SectionCal left for the last sub-contour.
                IXX(0) = ss : IYY(0) = Zy : IZZ(0) = KB : Area(0) = ss1

            End If
        Else
            ' Profile branch: the half outline starts at x = column 3/2 of the first point, y = 0,
            ' then takes x = (column 1 + column 3)/2 for each point. If any column 3 exceeds 0.005
            ' it returns along x = column 3/2 in reverse order; otherwise it closes at x = 0. At
            ' most 2n + 1 points fit in JVS·5.
            ks4 = JVS(Jmhao) * 5
            ReDim xbj1(ks4), ybj1(ks4)
            ks4 = 1 : xbj1(ks4) = SSC(3, ks1) / 2 : ybj1(ks4) = 0 : js2 = 0
            For ks3 = ks1 To ks2
                ks4 = ks4 + 1
                xbj1(ks4) = (SSC(1, ks3) + SSC(3, ks3)) / 2
                ybj1(ks4) = SSC(2, ks3)
                If SSC(3, ks3) > 0.005F Then js2 = 1
            Next
            If js2 = 1 Then
                For ks3 = ks2 To ks1 Step -1
                    ks4 = ks4 + 1
                    xbj1(ks4) = SSC(3, ks3) / 2 : ybj1(ks4) = SSC(2, ks3)
                Next
            Else
                ks4 = ks4 + 1
                xbj1(ks4) = 0 : ybj1(ks4) = SSC(2, ks2)
            End If
            ' Hxfds is ByRef, so a caller's 0 becomes 1; x is then divided by it, so Hxfds = 2
            ' halves every half-width.
            If Hxfds = 0 Then Hxfds = 1
            ss = 1 / Hxfds
            For ks3 = 1 To ks4
                xbj1(ks3) = ss * xbj1(ks3)
            Next

            XIANSHU = ks4
            ' Each pair of neighbouring outline points gives two segments, one mirrored to
            ' negative x (js1 = -1) and one as is (js1 = 1).
            ReDim JiemianTX((XIANSHU * 2), 4)
            ks4 = 0
            For ks3 = 1 To XIANSHU - 1
                js1 = -1           '顺时针一圈，逆时针一圈偏移
                Do While js1 < 2
                    ks4 = ks4 + 1
                    JiemianTX(ks4, 1) = js1 * xbj1(ks3)
                    JiemianTX(ks4, 2) = ybj1(ks3)
                    JiemianTX(ks4, 3) = js1 * xbj1(ks3 + 1)
                    JiemianTX(ks4, 4) = ybj1(ks3 + 1)
                    js1 = js1 + 2
                Loop
            Next
            XIANSHU = ks4
            ks4 = 0
            ' Rows are compacted in place, with the write index ks4 never ahead of the read index
            ' ks3.
            For ks3 = 1 To XIANSHU
                If Not (Math.Abs(JiemianTX(ks3, 1)) < 0.005F And Math.Abs(JiemianTX(ks3, 3)) < 0.005F) Then
                    '去掉偏移后长度为0的实线段
                    ks4 = ks4 + 1
                    For js1 = 1 To 4
                        JiemianTX(ks4, js1) = JiemianTX(ks3, js1)
                    Next
                End If
            Next
            XIANSHU = ks4
            ' After CHANGEDXF2 the outline is read from SSC past index JBV0, JVS(JS0 + 1) points
            ' long. XIANSHU still holds the segment count when SectionCal runs.
            Dim xx As New PRIDELIO.MyDll3D
            Call xx.CHANGEDXF2(True, Jmhao, XIANSHU, JS0, JBV0, JVS, SSC, JiemianTX)
            ks4 = JVS(JS0 + 1)
            ReDim xbj1(ks4), ybj1(ks4)
            For ks3 = 1 To ks4
                xbj1(ks3) = SSC(1, JBV0 + ks3) : ybj1(ks3) = SSC(2, JBV0 + ks3)
            Next
            Call SectionCal(Jmhao)
        End If
    End Sub
    ''' <summary>
    ''' Finds area, centroid and second moments of the first XIANSHU points of xbj1/ybj1 by fanning
    ''' triangles (1, k-1, k) from point 1. Each triangle has signed area ic, positive for
    ''' counter-clockwise order; the unit square gives two triangles of 0.5. Any runtime error shows
    ''' the out-of-range message.
    ''' </summary>
    Sub SectionCal(ByRef Jmhao As Integer)
        On Error GoTo errorhere
        Dim KB, KB1, ss, ss1, ss2, ss3, ss4, ss5, ic, Ar As Single
        Dim Sx, Sy, xc, yc, xc1, yc1, dxx, dyy, dzz As Single
        Dim ks3 As Integer
        Sy = 0 : Sx = 0 : yc = 0 : xc = 0 : Area(0) = 0 : IXX(0) = 0 : IYY(0) = 0 : IZZ(0) = 0
        ' Slots 0 and 1 first track the minimum and maximum of y (TKZ) and x (TKY), seeded at
        ' ±1000, and slot 0 then becomes height and width.
        TKZ(0) = 1000 : TKY(0) = 1000 : TKZ(1) = -1000 : TKY(1) = -1000
        For ks3 = 1 To XIANSHU
            If TKZ(0) > ybj1(ks3) Then TKZ(0) = ybj1(ks3)
            If TKZ(1) < ybj1(ks3) Then TKZ(1) = ybj1(ks3)
            If TKY(0) > xbj1(ks3) Then TKY(0) = xbj1(ks3)
            If TKY(1) < xbj1(ks3) Then TKY(1) = xbj1(ks3)
        Next
        TKZ(0) = TKZ(1) - TKZ(0) : TKY(0) = TKY(1) - TKY(0)
        For ks3 = 3 To XIANSHU
            ss2 = ybj1(ks3 - 1) - ybj1(1) : ss = xbj1(ks3 - 1) - xbj1(1) : ss3 = ybj1(ks3) - ybj1(1) : KB = xbj1(ks3) - xbj1(1)
            ic = (ss3 * ss - ss2 * KB) / 2
            ' Triangles with |ic| at or below MINWUCHA are skipped. dyy, dzz and dxx are the
            ' triangle's y, x and product terms about its own centroid (ss1, ss5).
            If Math.Abs(ic) > MINWUCHA Then
                KB1 = (ss + KB) / 3 : ss4 = (ss2 + ss3) / 3 : ss1 = xbj1(1) + KB1 : ss5 = ybj1(1) + ss4
                dxx = ic * ((ss2 * ss + ss3 * KB) / 3 - KB1 * ss4) / 4
                dyy = ic * ((ss2 * ss2 + ss2 * ss3 + ss3 * ss3) / 6 - ss4 * ss4)
                dzz = ic * ((ss * ss + ss * KB + KB * KB) / 6 - KB1 * KB1)
                Sy = Sy + ic * ss5 : Sx = Sx + ic * ss1
                Ar = Area(0) + ic ' 求面积
                ' Moments stay about the running centroid of all triangles added so far. The old
                ' total shifts by the old centroid minus the new one, and the triangle by its own
                ' centroid minus the new one. A near-zero running area skips the merge, but
                ' Area(0) still takes the sum.
                If Math.Abs(Ar) > MINWUCHA Then
                    yc1 = Sy / Ar : xc1 = Sx / Ar
                    yc = yc - yc1 : xc = xc - xc1
                    ss4 = ss5 - yc1 : KB1 = ss1 - xc1
                    IXX(0) = IXX(0) + Area(0) * yc * xc + ic * ss4 * KB1 + dxx
                    IYY(0) = IYY(0) + Area(0) * yc * yc + ic * ss4 * ss4 + dyy
                    IZZ(0) = IZZ(0) + Area(0) * xc * xc + ic * KB1 * KB1 + dzz
                    xc = xc1 : yc = yc1
                End If
                Area(0) = Ar
            End If
        Next
        ' If the area is not above MINWUCHA, as for a clockwise outline, TKZ(1) and TKY(1) keep
        ' the maximum y and x instead of the centroid.
        If Area(0) > MINWUCHA Then
            TKZ(1) = Sy / Area(0) : TKY(1) = Sx / Area(0)
        End If
        Exit Sub
errorhere:
        MsgBox("截面号" & Jmhao & "超出范围(1-" & JS0 & ")，请检查输入数据。", MsgBoxStyle.OkOnly, "桥梁荷载试验分析系统——BLT")
    End Sub
    ''' <summary>
    ''' X, z and yyl come from SCIP columns 1, 2 and 0, and Y is LiMianZuoBiao_Z at X minus GetSCIP.
    ''' Each interior control point with a usable tangent becomes a bend sampled by three-point
    ''' interpolation. k ends at the last filled index, and Nk(0..NI) marks the start, bend points
    ''' and end. The output arrays must be sized by the caller.
    ''' </summary>
    Function yylzbjs3D(ByVal ig As Integer, ByRef k As Integer, ByRef X() As Single, ByRef Y() As Single, ByRef z() As Single, ByRef yyl() As Single, ByRef NI As Integer, ByRef Nk() As Integer) As Boolean
        Dim yita As Single, tanyita As Single
        Dim j As Integer, jj As Integer, ql As Integer
        Dim JC, EL As Integer
        Dim ds As Single, cc(), dd() As Single
        Dim bj(3), ld(3), cd(3), ld1(3) As Single
        Dim kb, kb1, kb2 As Single
        On Error Resume Next
        yylzbjs3D = False
        ReDim cc(JED + 2 * JNC0(ig)), dd(JED + 2 * JNC0(ig))
        EL = LeiJi(ig, JNC0)
        k = 1 : X(k) = SCIP(EL + 1, 1) : Y(k) = LiMianZuoBiao_Z(LXJH, X(k)) - GetSCIP(EL + 1) : z(k) = SCIP(EL + 1, 2) : yyl(k) = SCIP(EL + 1, 0)
        NI = 0 : Nk(NI) = k
        ' ldqx also sets jj; jj > 1 enables the LAG2 corrections below.
        Call ldqx(ig, jj, cc, dd)                  '增加影响线转折点的X坐标数组
        For JC = EL + 2 To EL + JNC0(ig) - 1
            ' The tangent length is |tan(angle/2)·SCIP(JC,4)|; a 90° turn with SCIP(JC,4) = 2
            ' gives 2, so the bend starts 2 units back along the incoming leg.
            yita = 0.5 * Tow_line3D_angle(JC) : tanyita = Math.Abs(Math.Tan(yita) * SCIP(JC, 4))
            ds = Distance3D(SCIP(JC, 1), SCIP(JC, 2), GetSCIP(JC), SCIP(JC - 1, 1), SCIP(JC - 1, 2), GetSCIP(JC - 1))
            If tanyita < 0.005F Or tanyita > ds Or ds < 0.005F Then      '防止出现切线长度大于上下导线点间距的情况。
                k = k + 1 : X(k) = SCIP(JC, 1) : Y(k) = LiMianZuoBiao_Z(LXJH, X(k)) - GetSCIP(JC) : z(k) = SCIP(JC, 2) : yyl(k) = SCIP(JC, 0)
                NI = NI + 1 : Nk(NI) = k
            Else
                ' Tangent-in point: each value moves tanyita/ds of the way from JC toward JC-1.
                k = k + 1 : X(k) = SCIP(JC, 1) + tanyita / ds * (SCIP(JC - 1, 1) - SCIP(JC, 1))
                Y(k) = LiMianZuoBiao_Z(LXJH, X(k)) - (GetSCIP(JC) + tanyita / ds * (GetSCIP(JC - 1) - GetSCIP(JC)))
                z(k) = SCIP(JC, 2) + tanyita / ds * (SCIP(JC - 1, 2) - SCIP(JC, 2))
                yyl(k) = SCIP(JC, 0) + tanyita / ds * (SCIP(JC - 1, 0) - SCIP(JC, 0))
                '求独立坐标系的下半坐标
                If (LXJH.dxdzs > 2 Or jj > 1 And JYYL(JC - 1) = 1 And JYYL(JC) = 1) And Math.Abs(X(k) - X(1)) > 0.005F Then
                    '求二次函数插值  y=ax^2+bx+c
                    bj(2) = yyl(k) : bj(1) = yyl(k - 1) : ld(2) = X(k) : ld(1) = X(k - 1) : cd(2) = z(k) : cd(1) = z(k - 1)
                    ' k steps back so the densified leg overwrites the point just written and ends
                    ' on it at j = ql. ql = 2·CInt(distance + 1), so a Distance3D of 3.2 gives 8
                    ' steps.
                    k = k - 1
                    ql = 2 * CInt(Distance3D(ld(1), ld1(1), cd(1), ld(2), ld1(2), cd(2)) + 1)
                    For j = 1 To ql
                        k = k + 1
                        X(k) = ld(1) + j * (ld(2) - ld(1)) / ql : z(k) = cd(1) + j * (cd(2) - cd(1)) / ql : yyl(k) = bj(1) + j * (bj(2) - bj(1)) / ql
                        ' GetSCIP is interpolated linearly along X between JC and JC-1, and
                        ' LiMianZuoBiao_Z is sampled at each new X.
                        Y(k) = GetSCIP(JC) + (GetSCIP(JC - 1) - GetSCIP(JC)) * (X(k) - SCIP(JC, 1)) / (SCIP(JC - 1, 1) - SCIP(JC, 1)) : Y(k) = LiMianZuoBiao_Z(LXJH, X(k)) - Y(k)
                        If jj > 1 And JYYL(JC - 1) = 1 And JYYL(JC) = 1 Then '在虚梁上的接头处，荷载立刻发生变化。
                            Y(k) = Y(k) + LAG2(jj, X(k), cc, dd)
                        End If
                    Next
                End If
                ' Nk records the tangent-in index, and slot 1 of ld/ld1/cd/bj becomes the first
                ' interpolation node.
                NI = NI + 1 : Nk(NI) = k
                ld(1) = X(k) : ld1(1) = Y(k) : cd(1) = z(k) : bj(1) = yyl(k)
                ds = Distance3D(SCIP(JC, 1), SCIP(JC, 2), GetSCIP(JC), SCIP(JC + 1, 1), SCIP(JC + 1, 2), GetSCIP(JC + 1))
                ' The outgoing leg must be longer than the tangent length. Otherwise the message
                ' is shown unless ww is 30, and False is returned with the points written so far
                ' left in the arrays.
                If tanyita > ds Or ds < 0.005F Then
                    If ww <> 30 Then
                        MsgBox(ig & "号钢筋" & JC - EL & "和" & JC - EL + 1 & "号导线点数据有误（两导线点间距太短或切线长度大于两导线点间距），请检查该钢筋数据。", MsgBoxStyle.OkOnly, "桥梁荷载试验分析系统——BLT")
                    End If
                    Return yylzbjs3D
                Else
                    ld(3) = SCIP(JC, 1) + tanyita / ds * (SCIP(JC + 1, 1) - SCIP(JC, 1))
                    ld1(3) = LiMianZuoBiao_Z(LXJH, ld(3)) - (GetSCIP(JC) + tanyita / ds * (GetSCIP(JC + 1) - GetSCIP(JC)))
                    cd(3) = SCIP(JC, 2) + tanyita / ds * (SCIP(JC + 1, 2) - SCIP(JC, 2))
                    bj(3) = SCIP(JC, 0) + tanyita / ds * (SCIP(JC + 1, 0) - SCIP(JC, 0))
                    If jj > 1 And (ld(3) - cc(1)) * (ld(3) - cc(jj)) <= 0 Then '在虚梁上的接头处，荷载立刻发生变化。
                        ld1(3) = ld1(3) + LAG2(jj, ld(3), cc, dd)
                    End If
                    ' kb + kb2 = 1, so the bend midpoint blends the chord midpoint with control
                    ' point JC; cos(yita) = 0.5 and SCIP(JC,4) = 1 give kb1 = 1.5, kb = 1/3 and
                    ' kb2 = 2/3.
                    kb1 = Math.Abs(SCIP(JC, 4) * (1 / Math.Cos(yita) - Math.Cos(yita)))   '两次曲线中点距离到直线的距离
                    kb = Math.Abs(SCIP(JC, 4) * (1 - Math.Cos(yita))) / kb1
                    kb2 = Math.Abs(SCIP(JC, 4) * (1 / Math.Cos(yita) - 1)) / kb1          '两次曲线中点到虚梁的距离
                    ld(2) = 0.5 * (ld(1) + ld(3)) * kb + SCIP(JC, 1) * kb2
                    ld1(2) = 0.5 * (ld1(1) + ld1(3)) * kb + (LiMianZuoBiao_Z(LXJH, ld(2)) - GetSCIP(JC)) * kb2
                    cd(2) = 0.5 * (cd(1) + cd(3)) * kb + SCIP(JC, 2) * kb2
                    bj(2) = 0.5 * (bj(1) + bj(3)) * kb + SCIP(JC, 0) * kb2
                    ql = 2 * CInt(Distance3D(ld(1), ld1(1), cd(1), ld(3), ld1(3), cd(3)) + 1)
                    ' The bend's mid and end indices, k + ql\2 and k + ql, are recorded before the
                    ' samples are written.
                    NI = NI + 1 : Nk(NI) = k + ql \ 2
                    NI = NI + 1 : Nk(NI) = k + ql
                    For j = 1 To ql
                        k = k + 1
                        X(k) = ld(1) + j * (ld(3) - ld(1)) / ql : z(k) = cd(1) + j * (cd(3) - cd(1)) / ql : yyl(k) = bj(1) + j * (bj(3) - bj(1)) / ql
                        ' Y is interpolated over X when the bend spans more in X than in z, and
                        ' over z otherwise.
                        If Math.Abs(ld(3) - ld(1)) > Math.Abs(cd(3) - cd(1)) Then
                            Y(k) = LAGn(3, X(k), ld, ld1)
                        Else
                            Y(k) = LAGn(3, z(k), cd, ld1)
                        End If
                    Next
                End If
            End If
        Next
        ' When JNC0(ig) is 2 or more, JC has left the loop as EL + JNC0(ig), the last control
        ' point; its final leg is densified like the inner ones.
        k = k + 1 : X(k) = SCIP(JC, 1) : Y(k) = LiMianZuoBiao_Z(LXJH, X(k)) - GetSCIP(JC) : z(k) = SCIP(JC, 2) : yyl(k) = SCIP(JC, 0)
        '求独立坐标系的下半坐标
        If (LXJH.dxdzs > 2 Or jj > 1 And JYYL(JC - 1) = 1 And JYYL(JC) = 1) And Math.Abs(X(k) - X(1)) > 0.005F Then
            '求二次函数插值  y=ax^2+bx+c
            bj(2) = yyl(k) : bj(1) = yyl(k - 1) : ld(2) = X(k) : ld(1) = X(k - 1) : cd(2) = z(k) : cd(1) = z(k - 1)
            k = k - 1
            ql = 2 * CInt(Distance3D(ld(1), ld1(1), cd(1), ld(2), ld1(2), cd(2)) + 1)
            For j = 1 To ql
                k = k + 1
                X(k) = ld(1) + j * (ld(2) - ld(1)) / ql : z(k) = cd(1) + j * (cd(2) - cd(1)) / ql : yyl(k) = bj(1) + j * (bj(2) - bj(1)) / ql
                Y(k) = GetSCIP(JC) + (GetSCIP(JC - 1) - GetSCIP(JC)) * (X(k) - SCIP(JC, 1)) / (SCIP(JC - 1, 1) - SCIP(JC, 1)) : Y(k) = LiMianZuoBiao_Z(LXJH, X(k)) - Y(k)
                If jj > 1 And JYYL(JC - 1) = 1 And JYYL(JC) = 1 Then '在虚梁上的接头处，荷载立刻发生变化。
                    Y(k) = Y(k) + LAG2(jj, X(k), cc, dd)
                End If
            Next
        End If
        NI = NI + 1 : Nk(NI) = k
        yylzbjs3D = True
    End Function

End Module
