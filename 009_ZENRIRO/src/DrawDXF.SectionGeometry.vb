' Computes cross-section properties (area, second moments, extents and centroid) for sections
' whose points are stored in the shared SSC table, and supplies small plane-geometry helpers.
' SectionCoordinate finds a section's points through JVS and LeiJi and chooses a thin-walled,
' multi-contour or solid-outline treatment. It then either integrates the wall segments itself or
' fills xbj1, ybj1 and XIANSHU before calling SectionCal. SectionCal reads those shared arrays and
' writes its results into Area, IXX, IYY, IZZ, TKY and TKZ at indices 0 and 1, so the outline must
' be filled first and the results read right after. ChangeSSC works the other way, turning target
' area, inertia, height, centroid and width values into a six-point outline written back into SSC.
Option Strict Off
Option Explicit On

Imports System.Math
Imports Geometry
Imports PRIDELIO
Imports GeometryPWB

Partial Module DrawDXF

    ''' <summary>
    ''' Results are left in Area(0), IXX(0), IYY(0), IZZ(0), TKZ and TKY. Hxfds also acts as a
    ''' switch: only the value 1 enables web replication in the multi-contour branch, and in the
    ''' solid branch it divides every half-width. A zero Hxfds is rewritten to 1 and, being ByRef,
    ''' stays 1 for the caller.
    ''' </summary>
    Public Sub SectionCoordinate(ByRef Jmhao As Integer, ByRef Hxfds As Integer)
        'Jmhao  - 截面号
        'hxfds  - 厚翼缘分段数
        On Error Resume Next
        Dim alpha, area1, area2, area3, area4, thetaz As Double
        Dim i, j, k, m, n, shust, shusp, shutg, shulk, ius As Integer
        Dim sumX, sumY, xMin, xMax, yMin, yMax, xc, yc As Double
        Dim x1, y1, x2, y2, xm, ym, thick, segLen, angle, iLong, iShort, thickX As Double
        If Jmhao < 1 Or Jmhao > JS0 Then
            MsgBox("截面号" & Jmhao & "超出范围(1-" & JS0 & ")，请检查输入数据。", MsgBoxStyle.OkOnly, TileName)
            Exit Sub
        End If
        'shutg=截面第一点序号，shust=截面最后一点序号
        shutg = LeiJi(Jmhao, JVS) + 1
        ' The section occupies JVS(Jmhao) consecutive SSC columns starting at shutg, so shust is
        ' its last column.
        shust = shutg + JVS(Jmhao) - 1
        ' The last point's third value selects the treatment: below -10 thin-walled segments, from
        ' -10 up to but excluding 0 a multi-contour section, and zero or above a solid outline
        ' built from widths.
        If SSC(3, shust) < 0 Then
            If SSC(3, shust) < -10 Then
                '薄壁截面：每两点为一段，SSC(3)为壁厚
                sumX = 0 : sumY = 0
                ' IXX(0) is reset here and never updated in this branch, so it stays 0 for
                ' thin-walled sections.
                Area(0) = 0 : IXX(0) = 0 : IYY(0) = 0 : IZZ(0) = 0
                yMax = -1000 : yMin = 1000 : yc = -1000 : xc = 1000 : xMax = -1000 : xMin = 1000
                For m = shutg To shust
                    ' Odd offsets from shutg close a segment, so points pair as first-second,
                    ' third-fourth and so on. A trailing unpaired point is ignored, and each
                    ' segment's thickness comes from the first point of its pair.
                    If (m - shutg) Mod 2 = 1 Then
                        x1 = SSC(1, m - 1)
                        y1 = SSC(2, m - 1)
                        thick = SSC(3, m - 1)
                        x2 = SSC(1, m)
                        y2 = SSC(2, m)
                        xm = 0.5 * (x1 + x2)
                        ym = 0.5 * (y1 + y2)
                        segLen = Sqrt((x2 - x1) * (x2 - x1) + (y2 - y1) * (y2 - y1))
                        ' Segment length times wall thickness gives the segment's area, which
                        ' weights its midpoint in the centroid sums.
                        segLen = segLen * thick
                        Area(0) = Area(0) + segLen
                        sumX = sumX + segLen * xm
                        sumY = sumY + segLen * ym
                        angle = Angle_p1_p2(x1, y1, x2, y2)
                        ' The half thickness is scaled by |cos(angle)| of the wall for the y extents
                        ' and by |sin(angle)| for the x extents.
                        thickX = 0.5 * thick * Abs(Sin(angle))
                        thick = 0.5 * thick * Abs(Cos(angle))
                        If yMin > y1 - thick Then yMin = y1 - thick
                        If yMin > y2 - thick Then yMin = y2 - thick
                        If yMax < y1 + thick Then yMax = y1 + thick
                        If yMax < y2 + thick Then yMax = y2 + thick
                        If xMin > x1 - thickX Then xMin = x1 - thickX
                        If xMin > x2 - thickX Then xMin = x2 - thickX
                        If xMax < x1 + thickX Then xMax = x1 + thickX
                        If xMax < x2 + thickX Then xMax = x2 + thickX
                    End If
                Next m
                ' Overall depth and width go to index 0 and the centroid y and x to index 1, the
                ' same slots SectionCal fills.
                TKZ(0) = yMax - yMin
                TKY(0) = xMax - xMin
                xc = sumX / Area(0)
                yc = sumY / Area(0)
                TKZ(1) = yc
                TKY(1) = xc
                For m = shutg To shust
                    If (m - shutg) Mod 2 = 1 Then
                        x1 = SSC(1, m - 1)
                        y1 = SSC(2, m - 1)
                        thick = SSC(3, m - 1)
                        x2 = SSC(1, m)
                        y2 = SSC(2, m)
                        xm = 0.5 * (x1 + x2)
                        ym = 0.5 * (y1 + y2)
                        segLen = Sqrt((x2 - x1) * (x2 - x1) + (y2 - y1) * (y2 - y1))
                        ' Each wall is treated as a thin rectangle: iLong is its second moment
                        ' about the axis across its length, and iShort is the one about the axis
                        ' along it.
                        iLong = segLen * segLen * segLen * thick / 12
                        iShort = segLen * thick * thick * thick / 12
                        ' The doubled angle feeds the rotation rule (I1+I2)/2 ± (I1−I2)/2·cos2θ. A
                        ' wall at angle 0 therefore contributes iLong to IZZ and iShort to IYY,
                        ' and a wall at a right angle contributes the reverse.
                        angle = 2 * Angle_p1_p2(x1, y1, x2, y2)
                        segLen = segLen * thick
                        ' The parallel-axis terms use the midpoint's x offset for IZZ and its y
                        ' offset for IYY. Both offsets are measured from the centroid found in the
                        ' first loop, which is why the two loops must run in this order.
                        IZZ(0) = IZZ(0) + segLen * (xm - xc) * (xm - xc) + 0.5 * (iLong + iShort + (iLong - iShort) * Cos(angle))
                        IYY(0) = IYY(0) + segLen * (ym - yc) * (ym - yc) + 0.5 * (iLong + iShort + (iShort - iLong) * Cos(angle))
                    End If
                Next m
            Else '身锥  'Surrounded Cone
                ' The arrays are sized to the section's full point count, the most any single
                ' contour can collect.
                ius = JVS(Jmhao)
                ReDim xbj1(ius)
                ReDim ybj1(ius)
                'shulk - 轮廓数，shusp - 腹板数
                If CInt(SSC(3, shutg)) > 1 And Hxfds = 1 Then shulk = CInt(-SSC(3, shust)) Else shulk = 1
                If Hxfds = 1 Then shusp = CInt(SSC(3, shutg)) Else shusp = 1
                area1 = 0 : area2 = 0 : area4 = 0 : area3 = 0
                For n = 1 To shulk
                    ius = 0
                    For m = shutg To shust
                        ' A point belongs to contour n when its third value is -n within 0.001.
                        ' The first three points always join contour 1.
                        If Abs(SSC(3, m) + n) < 0.001 Or (n = 1 And m - shutg < 3) Then
                            ius = ius + 1
                            xbj1(ius) = SSC(1, m)
                            ybj1(ius) = SSC(2, m)
                        End If
                    Next m

                    ' SectionCal reads the collected outline through XIANSHU, xbj1 and ybj1 and
                    ' overwrites Area(0), IXX(0), IYY(0) and IZZ(0). Each contour's results must
                    ' therefore be folded into the area1..area4 totals before the next pass.
                    XIANSHU = ius
                    SectionCal(Jmhao)
                    If shulk = 1 Then
                        area2 = area2 + IYY(0) * shusp
                        area4 = area4 + Area(0) * shusp
                        ' Identical webs are spaced by the second point's third value and centred
                        ' on zero. For example, shusp 3 with spacing 2 places them at -2, 0 and 2;
                        ' each adds Area·offset² to the IZZ total, while IYY simply scales by the
                        ' count.
                        thetaz = -0.5 * (shusp - 1) * SSC(3, shutg + 1)
                        For i = 1 To shusp
                            area3 = area3 + IZZ(0) + Area(0) * thetaz * thetaz
                            thetaz = thetaz + SSC(3, shutg + 1)
                        Next i
                        ' The IXX total is the sum of the IYY and IZZ totals, i.e. a polar moment.
                        area1 = area2 + area3
                    Else
                        ' Contour 1 fills the interior web positions 2..shusp-1, while contours 2
                        ' and 3 occupy the outer positions at ±0.5·(shusp−1)·spacing.
                        If n = 1 Then
                            If shusp = 1 Then
                                area1 = area1 + IXX(0)
                                area2 = area2 + IYY(0)
                                area3 = area3 + IZZ(0)
                                area4 = area4 + Area(0)
                            End If
                            If shusp > 2 Then
                                ' Example: shusp 4 with spacing 2 gives interior offsets -1 and
                                ' +1.
                                thetaz = -0.5 * (shusp - 3) * SSC(3, shutg + 1)
                                For i = 2 To shusp - 1
                                    area2 = area2 + IYY(0)
                                    area4 = area4 + Area(0)
                                    area3 = area3 + IZZ(0) + Area(0) * thetaz * thetaz
                                    thetaz = thetaz + SSC(3, shutg + 1)
                                Next i
                                area1 = area2 + area3
                            End If
                        Else
                            ' With two contours, the second one serves both outer positions,
                            ' mirrored by flipping the sign of the offset.
                            If shulk = 2 And shusp > 1 Then
                                thetaz = -0.5 * (shusp - 1) * SSC(3, shutg + 1)
                                For i = 1 To 2
                                    area3 = area3 + IZZ(0) + Area(0) * thetaz * thetaz
                                    thetaz = -thetaz
                                Next
                                area2 = area2 + IYY(0) * 2
                                area4 = area4 + Area(0) * 2
                                area1 = area2 + area3
                            End If
                            If shulk = 3 And shusp > 1 Then
                                ' With three contours, contour 2 takes the positive outer offset
                                ' and contour 3 the negative one.
                                If n = 2 Then
                                    thetaz = 0.5 * (shusp - 1) * SSC(3, shutg + 1)
                                Else
                                    thetaz = -0.5 * (shusp - 1) * SSC(3, shutg + 1)
                                End If
                                area1 = area1 + IXX(0)
                                area2 = area2 + IYY(0)
                                area3 = area3 + IZZ(0) + Area(0) * thetaz * thetaz
                                area4 = area4 + Area(0)
                                area1 = area2 + area3
                            End If
                        End If
                    End If
                Next n
                ' The combined totals replace SectionCal's last per-contour values, so callers see
                ' the whole section.
                IXX(0) = area1 : IYY(0) = area2 : IZZ(0) = area3 : Area(0) = area4
            End If
        Else
            ' Builds a right half-outline whose outer edge lies at (SSC(1)+SSC(3))/2 and whose
            ' inner edge lies at SSC(3)/2, at each height SSC(2).
            ius = JVS(Jmhao) * 5
            ReDim xbj1(ius)
            ReDim ybj1(ius)
            'First_point 2D rib之起始点
            i = 1
            ' The outline starts on the inner edge at height 0.
            xbj1(i) = SSC(3, shutg) / 2 : ybj1(i) = 0
            shusp = 0
            For j = shutg To shust
                i = i + 1
                xbj1(i) = (SSC(1, j) + SSC(3, j)) / 2 : ybj1(i) = SSC(2, j)
                ' Any third value above 0.01 means the outline returns down the inner edge in
                ' reverse order; otherwise it closes on the axis at the last height.
                If SSC(3, j) > 0.01 Then shusp = 1
            Next
            If shusp = 1 Then
                For j = shust To shutg Step -1
                    i = i + 1
                    xbj1(i) = SSC(3, j) / 2 : ybj1(i) = SSC(2, j)
                Next
            Else
                i = i + 1
                xbj1(i) = 0 : ybj1(i) = SSC(2, shust)
            End If
            If Hxfds = 0 Then Hxfds = 1
            ' Every half-width is divided by Hxfds; e.g. Hxfds 2 halves all x values.
            alpha = 1 / Hxfds
            For j = 1 To i
                xbj1(j) = alpha * xbj1(j)
            Next
            XIANSHU = i
            ' Each half-outline edge becomes two segments, one mirrored to negative x (i = -1) and
            ' one unchanged (i = 1), giving a full symmetric outline with twice as many segments.
            ReDim JiemianTX(XIANSHU * 2, 4)
            k = 0
            For j = 1 To XIANSHU - 1
                i = -1
                Do While i <= 1
                    k = k + 1
                    JiemianTX(k, 1) = i * xbj1(j)
                    JiemianTX(k, 2) = ybj1(j)
                    JiemianTX(k, 3) = i * xbj1(j + 1)
                    JiemianTX(k, 4) = ybj1(j + 1)
                    i = i + 2
                Loop
            Next j
            XIANSHU = k
            k = 0
            For j = 1 To XIANSHU
                ' Segments with both ends within 0.01 of the axis are dropped and the rest are
                ' compacted to the front of JiemianTX.
                If Abs(JiemianTX(j, 1)) < 0.01 And Abs(JiemianTX(j, 3)) < 0.01 Then
                Else
                    k = k + 1
                    For i = 1 To 4
                        JiemianTX(k, i) = JiemianTX(j, i)
                    Next i
                End If
            Next j
            XIANSHU = k
            Dim dxfDll As New MyDll
            ' CHANGEDXF2 receives the segment list with the section tables. The lines after it
            ' read a point list from SSC starting after column JBV0, with its count taken from
            ' JVS(JS0+1), and pass it to SectionCal.
            dxfDll.CHANGEDXF2(True, Jmhao, XIANSHU, JS0, JBV0, JVS, SSC, JiemianTX)
            ius = JVS(JS0 + 1)
            ReDim xbj1(ius)
            ReDim ybj1(ius)
            For i = 1 To ius
                xbj1(i) = SSC(1, JBV0 + i)
                ybj1(i) = SSC(2, JBV0 + i)
            Next i
            SectionCal(Jmhao)
        End If
    End Sub

    ''' <summary>
    ''' Integrates the polygon of XIANSHU points in xbj1 and ybj1 as a fan of triangles from point
    ''' 1, signed so that counterclockwise order gives positive area. It yields Area(0), IYY(0) from
    ''' y offsets, IZZ(0) from x offsets and a product term in IXX(0), all about the centroid.
    ''' TKZ(0) and TKY(0) receive the y and x extents, and TKZ(1) and TKY(1) the centroid y and x.
    ''' </summary>
    Public Sub SectionCal(ByRef Jmhao As Integer)
        ' Purpose  - Compute section properties
        On Error GoTo 10
        Dim delta As Double
        Dim ymhao As Integer
        Dim dxi, dyi, detal2, detal3 As Double
        Dim totali, totalt, totaly, totalz, prevy As Double
        Dim xd, yd, zc, yc, WULIX, WULIY, WULIXY, WULIYY, WULIZZ As Double
        'delta: triangular element area
        'XIANSHU:The number of boundarie's points
        totali = 0 : totaly = 0 : totalz = 0 : prevy = 0
        Area(0) = 0 : IXX(0) = 0 : IYY(0) = 0 : IZZ(0) = 0
        ' Index 0 starts as the running minimum and index 1 as the running maximum; after the
        ' loop, index 0 becomes the extent.
        TKZ(0) = 1000 : TKY(0) = 1000
        TKZ(1) = -1000 : TKY(1) = -1000
        'Compute min(TKY)(TKZ) ,max(TKY)(TKZ)
        For ymhao = 1 To XIANSHU
            If TKZ(0) > ybj1(ymhao) Then TKZ(0) = ybj1(ymhao)
            If TKZ(1) < ybj1(ymhao) Then TKZ(1) = ybj1(ymhao)
            If TKY(0) > xbj1(ymhao) Then TKY(0) = xbj1(ymhao)
            If TKY(1) < xbj1(ymhao) Then TKY(1) = xbj1(ymhao)
        Next ymhao
        ' Index 1 still holds the maximum here and is replaced by the centroid only if the area
        ' exceeds MINWUCHA.
        TKZ(0) = TKZ(1) - TKZ(0)
        TKY(0) = TKY(1) - TKY(0)
        'Compute area and area moment of Inertia of a section
        'The section is divided into parts with a point as vertex of each part.
        'Compute the characteristics of each part,
        'lastly, compute the characteritics of the section.
        '  x
        '  ^    2
        '  |3
        '-  \-\-\-
        '1|\1\1 \ \
        '  \1\1 \ \ \
        'o -\-\-\-\-\--y ->
        '    \ \ \ \ \
        '     \ \ \ \ \
        '      -\-\-\-\-
        '        \ \ \ \
        '         \ \ \ \(i)
        '          -\-\-\-
        For ymhao = 3 To XIANSHU
            ' WULIX and WULIY are the y offsets, and dxi and dyi the x offsets, of the edge's two
            ' points from point 1.
            WULIX = ybj1(ymhao - 1) - ybj1(1)
            dxi = xbj1(ymhao - 1) - xbj1(1)
            WULIY = ybj1(ymhao) - ybj1(1)
            dyi = xbj1(ymhao) - xbj1(1)
            'Compute area and moment of inertia
            delta = (WULIY * dxi - WULIX * dyi) / 2
            ' Triangles with area within MINWUCHA are skipped entirely.
            If Abs(delta) > MINWUCHA Then
                'these 5 formula are defined in the Hand_write book
                xd = (dxi + dyi) / 3     '->point(xmhao,ymhao) define a part
                yd = (WULIX + WULIY) / 3   '->centroid of part
                detal2 = xbj1(1) + xd    '->centroid of section
                detal3 = ybj1(1) + yd

                'Area moment of inertia of triangle
                WULIXY = delta * ((WULIX * dxi + WULIY * dyi) / 3 - xd * yd) / 4
                ' A triangle's second moment about point 1 is area·(a²+ab+b²)/6; subtracting
                ' area·centroid² moves it to the triangle's own centroid.
                WULIYY = delta * ((WULIX * WULIX + WULIX * WULIY + WULIY * WULIY) / 6 - yd * yd)
                WULIZZ = delta * ((dxi * dxi + dxi * dyi + dyi * dyi) / 6 - xd * xd)

                ' Running first moments: totali sums area times centroid y, and totaly sums area
                ' times centroid x.
                totali = totali + delta * detal3
                totaly = totaly + delta * detal2

                totalt = Area(0) + delta
                If Abs(totalt) > MINWUCHA Then
                    ' zc and yc are the combined centroid y and x after adding this triangle.
                    ' totalz and prevy held the previous centroid, so after subtraction they are
                    ' the shift from the new centroid to the old one.
                    zc = totali / totalt
                    yc = totaly / totalt
                    totalz = totalz - zc ' centroid locates on z
                    prevy = prevy - yc
                    yd = detal3 - zc
                    xd = detal2 - yc

                    ' Parallel-axis update: the old area's moments are moved by that shift and the
                    ' triangle's own moments by its offset, keeping all totals about the current
                    ' centroid. On the first triangle Area(0) is 0, so only the triangle counts.
                    IXX(0) = IXX(0) + Area(0) * totalz * prevy + delta * yd * xd + WULIXY
                    IYY(0) = IYY(0) + Area(0) * totalz * totalz + delta * yd * yd + WULIYY
                    IZZ(0) = IZZ(0) + Area(0) * prevy * prevy + delta * xd * xd + WULIZZ

                    ' The current centroid is kept so the next triangle's shift can be measured
                    ' from it.
                    prevy = yc
                    totalz = zc
                End If
                Area(0) = totalt
            End If
        Next ymhao
        If Area(0) > MINWUCHA Then
            TKZ(1) = totali / Area(0)
            TKY(1) = totaly / Area(0)
        End If
        ' Any runtime error jumps past this line to the same out-of-range message that
        ' SectionCoordinate shows.
        Exit Sub
10:     MsgBox("截面号" & Jmhao & "超出范围(1-" & JS0 & ")，请检查输入数据。", MsgBoxStyle.OkOnly, TileName)
    End Sub

    ''' <summary>
    ''' Tests whether point 0 lies in the quadrilateral with corners 1, 2, 3, 4 in that order. For
    ''' each pair of opposite sides (1-2 with 3-4, and 1-4 with 3-2), the summed distances from
    ''' point 0 to their lines, less 0.01, must not exceed the longer side of the other pair.
    ''' </summary>
    Public Function QUYU(ByVal x0 As Double, ByVal y0 As Double, ByVal x1 As Double, ByVal y1 As Double, ByVal x2 As Double, ByVal y2 As Double, ByVal x3 As Double, ByVal y3 As Double, ByVal x4 As Double, ByVal y4 As Double) As Boolean
        ' x0,y0 - 右支腿中心线上点
        ' x1,y1 - 右支腿横梁边上的点
        ' x2,y2 - 右第一根屋脊到横梁的交点
        ' x3,y3 - 左支腿中心线上点
        ' x4,y4 - 左支腿横梁边上点
        Dim Perimeter As Double
        Dim delta, MaxX, yy As Double
        Dim MinX As Double
        MaxX = Sqrt((x2 - x1) * (x2 - x1) + (y2 - y1) * (y2 - y1))
        Perimeter = Sqrt((x4 - x3) * (x4 - x3) + (y4 - y3) * (y4 - y3))
        ' Starting at -1e6 makes MinX the longer of sides 1-2 and 3-4, despite its name.
        MinX = -1000000.0#
        If MaxX > MinX Then MinX = MaxX
        If Perimeter > MinX Then MinX = Perimeter
        MaxX = Sqrt((x4 - x1) * (x4 - x1) + (y4 - y1) * (y4 - y1))
        Perimeter = Sqrt((x2 - x3) * (x2 - x3) + (y2 - y3) * (y2 - y3))
        ' yy becomes the longer of sides 1-4 and 2-3.
        yy = -1000000.0#
        If MaxX > yy Then yy = MaxX
        If Perimeter > yy Then yy = Perimeter
        ' Example: corners (1,0),(1,1),(0,1),(0,0) with point (0.5,0.5) give 0.99 against 1 on
        ' both tests, so the result is True. Point (2,0.5) gives 1+2−0.01 = 2.99 > 1, so the
        ' result is False.
        delta = DianXianJu(x0, y0, x1, y1, x2, y2) + DianXianJu(x0, y0, x3, y3, x4, y4) - 0.01
        MaxX = DianXianJu(x0, y0, x1, y1, x4, y4) + DianXianJu(x0, y0, x3, y3, x2, y2) - 0.01
        If delta > yy Or MaxX > MinX Then
            QUYU = False
        Else
            QUYU = True
        End If
    End Function

    ''' <summary>
    ''' Perpendicular distance from (x0,y0) to the infinite line through points 1 and 2, using dy·x
    ''' − dx·y + C = 0 with C chosen so point 1 satisfies it. Example: line (0,0)-(2,0) and point
    ''' (1,3) give |−6|/2 = 3.
    ''' </summary>
    Public Function DianXianJu(ByVal x0 As Double, ByVal y0 As Double, ByVal x1 As Double, ByVal y1 As Double, ByVal x2 As Double, ByVal y2 As Double) As Double
        ' (x1,y1),(x2,y2) - the vertex of a line
        ' (x0,y0) - Point
        Dim yy As Double
        Dim xx As Double
        yy = y2 - y1
        xx = x2 - x1
        Dim C As Double = y1 * xx - x1 * yy
        DianXianJu = Sqrt(yy * yy + xx * xx)
        ' Coincident endpoints define no direction, so the distance to point 1 is returned
        ' instead.
        If DianXianJu = 0 Then
            DianXianJu = Sqrt((x0 - x1) * (x0 - x1) + (y0 - y1) * (y0 - y1))
        Else
            DianXianJu = Abs(yy * x0 - xx * y0 + C) / DianXianJu
        End If
    End Function

    ''' <summary>
    ''' Returns the distance from (x0,y0) to the line through points 1 and 2 and writes the foot of
    ''' the perpendicular into X and Y.
    ''' </summary>
    Public Function DianXianJu2(ByVal x0 As Double, ByVal y0 As Double, ByVal x1 As Double, ByVal y1 As Double, ByVal x2 As Double, ByVal y2 As Double, ByRef X As Double, ByRef Y As Double) As Double
        On Error Resume Next
        Dim yy As Double
        Dim xx As Double
        Dim k As Double
        yy = y2 - y1
        xx = x2 - x1
        ' A rise under 0.01 counts as horizontal and a run under 0.01 as vertical, whatever the
        ' segment's length, and the foot is then taken straight across.
        If Abs(yy) < 0.01 Then
            DianXianJu2 = Abs(y0 - y1)
            Y = y1 : X = x0
        Else
            If Abs(xx) < 0.01 Then
                DianXianJu2 = Abs(x0 - x1)
                Y = y0 : X = x1
            Else
                k = yy / xx
                ' Intersects y = y1 + k(x − x1) with the perpendicular through point 0, whose
                ' slope is −1/k. Example: line (0,0)-(1,1) and point (2,0) give X = 1, Y = 1 and
                ' distance √2.
                X = (y0 - y1 + k * x1 + x0 / k) / (k + 1 / k)
                Y = y1 + k * (X - x1)
                DianXianJu2 = Sqrt((x0 - X) * (x0 - X) + (y0 - Y) * (y0 - Y))
            End If
        End If
    End Function

    ''' <summary>
    ''' Fits a six-point outline to height HH, area AA, second moment ii, centroid yy and top width
    ''' ww, writing it to SSC columns total+1..total+6 as width, height and 0. It tries a top-width
    ''' shape, then a centroid-matching shape, then a symmetric solid-web shape, then a rectangle.
    ''' The user is asked before each fallback, and answering No returns False without writing SSC.
    ''' </summary>
    Public Function ChangeSSC(ByVal total As Integer, ByVal HH As Double, ByVal AA As Double, ByVal ii As Double, ByVal yy As Double, ByVal ww As Double) As Boolean
        'hh 截面高度,aa 截面积，ii 惯性矩，yy 形心位置，ww 顶面宽度
        Dim clx, beta, bigt, smooth_level, smooth_residual, before_residual As Double
        Dim ro, theta, ycheck, ycheck2, yyzsl, dd As Double
        Dim time_of_interation As Integer
        ChangeSSC = False
        ' A near-zero second moment falls straight through to the rectangle at label 10.
        If ii < MINWUCHA Then
            '惯性矩为零时按矩形截面计算
        Else
            If yy > 0.001 And ww > 0.001 Then
                clx = 0.01 * HH
                beta = 0.875 * HH
                ' The centroid distance is measured from the other end here; it is flipped back
                ' before jumping to label 20.
                yy = HH - yy
                before_residual = 0

                ' Scans the top thickness clx upward in absolute steps of 0.001, starting at
                ' 0.01·HH. For each value, web width ro and bottom width theta follow from the
                ' area and centroid, and smooth_level is the remaining moment error. The scan
                ' stops at the first step where that error changes sign.
                Do
                    bigt = beta - clx
                    ro = (128 * AA * yy - 64 * ww * clx * clx) / 15 / HH - 8 * (AA - ww * clx)
                    ro = ro / ((7 * HH + 8 * clx) / 15 / HH - 1) / (7 * HH - 8 * clx)
                    theta = 8 * (AA - ww * clx - ro * bigt) / HH
                    'Moment of inertia
                    smooth_level = ww * clx * clx * clx / 12 + ww * clx * (yy - 0.5 * clx) * (yy - 0.5 * clx)
                    smooth_level = smooth_level + ro * bigt * bigt * bigt / 12 + ro * bigt * (0.4375 * HH + 0.5 * clx - yy) * (0.4375 * HH + 0.5 * clx - yy)
                    smooth_level = smooth_level + theta * HH * HH * HH / 6144 + theta * HH * (0.9375 * HH - yy) * (0.9375 * HH - yy) / 8 - ii
                    ' clx passing beta (0.875·HH) means no sign change was found.
                    If clx > beta Then
                        If MsgBox("截面特征值A、I、H、y比例失调无解！是否按不考虑截面顶面宽度B值情况再试？", MsgBoxStyle.YesNo, TileName) = MsgBoxResult.Yes Then yy = HH - yy : GoTo 20
                        Exit Function
                    End If
                    If before_residual = 0 Or before_residual * smooth_level > 0 Then
                        clx = clx + 1 / 1000
                        before_residual = smooth_level
                    Else
                        Exit Do
                    End If
                Loop
                ' A web or bottom width under 0.01 is also treated as having no solution.
                If ro < 0.01 Or theta < 0.01 Then
                    If MsgBox("截面特征值A、I、H、y比例失调无解！是否按不考虑截面顶面宽度B值情况再试？", MsgBoxStyle.YesNo, TileName) = MsgBoxResult.Yes Then yy = HH - yy : GoTo 20
                    Exit Function
                End If
                ' The final shape rises from height 0: a bottom of width theta up to HH/8, a web
                ' of width ro up to HH − clx, and a top of width ww up to HH.
                bigt = HH / 8
                beta = HH - clx
                '赋SSC新值
                SSC(1, total + 1) = theta
                SSC(2, total + 1) = 0
                SSC(3, total + 1) = 0
                SSC(1, total + 2) = theta
                SSC(2, total + 2) = bigt
                SSC(3, total + 2) = 0
                SSC(1, total + 3) = ro
                SSC(2, total + 3) = bigt
                SSC(3, total + 3) = 0
                SSC(1, total + 4) = ro
                SSC(2, total + 4) = beta
                SSC(3, total + 4) = 0
                SSC(1, total + 5) = ww
                SSC(2, total + 5) = beta
                SSC(3, total + 5) = 0
                SSC(1, total + 6) = ww
                SSC(2, total + 6) = HH
                SSC(3, total + 6) = 0

                ChangeSSC = True
                Exit Function
            End If
20:
            ' Fixed proportions: a bottom HH/8 of width clx, a web 6·HH/8 of width ro, and a top
            ' HH/8 of width theta. before_residual, smooth_level and smooth_residual are the
            ' second moments per unit width of these three parts about yy; e.g. the web's own term
            ' is (6HH/8)³/12 = 18·HH³/512.
            If yy > 0.0 Then    ' 考虑以腹板厚度为常数的弯度板结果
                beta = HH * HH
                theta = AA / HH
                time_of_interation = 0
                bigt = HH * HH * HH / 512
                before_residual = bigt / 12 + HH / 8 * (yy - HH / 16) * (yy - HH / 16)
                smooth_level = bigt * 18 + 3 * HH / 4 * (yy - HH / 2) * (yy - HH / 2)
                smooth_residual = bigt / 12 + HH / 8 * (yy - 15 * HH / 16) * (yy - 15 * HH / 16)
                Do
                    ' Solves the moment equation for ro after substituting clx = 8·AA/HH − 6·ro −
                    ' theta from the area. ycheck is yy minus the resulting centroid height,
                    ' HH²·(clx + 48·ro + 15·theta)/128/AA.
                    ro = (ii - 8 * AA * before_residual / HH - theta * (smooth_residual - before_residual)) / (smooth_level - 6 * before_residual)
                    clx = 8 * AA / HH - 6 * ro - theta
                    ycheck = yy - beta * (clx + 48 * ro + 15 * theta) / 128 / AA
                    time_of_interation = time_of_interation + 1
                    ' More than 1000 steps or any negative width counts as no solution; answering
                    ' Yes moves on to label 30.
                    If time_of_interation > 1000 Or clx < 0 Or ro < 0 Or theta < 0 Then
                        If MsgBox("截面特征值A、I、H、y比例失调无解！是否按不考虑截面形心位置y 值情况再试？", MsgBoxStyle.YesNo, TileName) = MsgBoxResult.Yes Then GoTo 30
                        Exit Function
                    End If
                    If Not (Abs(ycheck) > MINWUCHA) Then Exit Do
                    ' Secant step: theta is nudged by 0.001 and the centroid error recomputed.
                    ' theta is then moved back to where the straight line through the two errors
                    ' crosses zero.
                    theta = theta + 0.001
                    ro = (ii - 8 * AA * before_residual / HH - theta * (smooth_residual - before_residual)) / (smooth_level - 6 * before_residual)
                    clx = 8 * AA / HH - 6 * ro - theta
                    ycheck2 = yy - beta * (clx + 48 * ro + 15 * theta) / 128 / AA
                    theta = theta - 0.001 / (ycheck2 - ycheck) * ycheck - 0.001
                Loop
                bigt = HH / 8
                beta = 7 * HH / 8
                SSC(1, total + 1) = clx
                SSC(2, total + 1) = 0
                SSC(3, total + 1) = 0
                SSC(1, total + 2) = clx
                SSC(2, total + 2) = bigt
                SSC(3, total + 2) = 0
                SSC(1, total + 3) = ro
                SSC(2, total + 3) = bigt
                SSC(3, total + 3) = 0
                SSC(1, total + 4) = ro
                SSC(2, total + 4) = beta
                SSC(3, total + 4) = 0
                SSC(1, total + 5) = theta
                SSC(2, total + 5) = beta
                SSC(3, total + 5) = 0
                SSC(1, total + 6) = theta
                SSC(2, total + 6) = HH
                SSC(3, total + 6) = 0
                ChangeSSC = True
                Exit Function
            End If
30:
            '考虑用实体腹板替代空心截面
            clx = 0.3 * HH
            ' Symmetric shape: flanges of width beta and thickness clx at both ends, with a web of
            ' thickness dd between them. From I = beta·(HH³ − (HH−2clx)³)/12 + dd·(HH−2clx)³/12
            ' and A = 2·beta·clx + (HH−2clx)·dd, dd and beta are solved exactly for the current
            ' clx. yy and ww are not used.
            Do
                yyzsl = HH * HH * HH
                bigt = (HH - 2 * clx) * (HH - 2 * clx) * (HH - 2 * clx)
                dd = (AA * (yyzsl - bigt) - 24 * clx * ii) / ((HH - 2 * clx) * (yyzsl - bigt) - 2 * clx * bigt)
                beta = 0.5 * (AA - (HH - 2 * clx) * dd) / clx
                ' A negative web thickness shrinks the flanges by 0.6, and a negative flange width
                ' widens them by 1.2. Past 0.01·HH or half the height, the rectangle is offered
                ' instead.
                If dd < 0 Then
                    clx = 0.6 * clx
                    If clx < 0.01 * HH Then
                        If MsgBox("截面特征值，A、I、H 比例失调，是否等效为矩形截面？", MsgBoxStyle.YesNo, TileName) = MsgBoxResult.Yes Then GoTo 10
                        Exit Function
                    End If
                ElseIf beta < 0 Then
                    clx = 1.2 * clx
                    If 2 * clx > HH Then
                        If MsgBox("截面特征值，A、I、H 比例失调，是否等效为矩形截面？", MsgBoxStyle.YesNo, TileName) = MsgBoxResult.Yes Then GoTo 10
                        Exit Function
                    End If
                Else
                    Exit Do
                End If
            Loop
            'dd is the web's thickness
            SSC(1, total + 1) = beta
            SSC(2, total + 1) = 0
            SSC(3, total + 1) = 0
            SSC(1, total + 2) = beta
            SSC(2, total + 2) = clx
            SSC(3, total + 2) = 0
            SSC(1, total + 3) = dd
            SSC(2, total + 3) = clx
            SSC(3, total + 3) = 0
            SSC(1, total + 4) = dd
            SSC(2, total + 4) = HH - clx
            SSC(3, total + 4) = 0
            SSC(1, total + 5) = beta
            SSC(2, total + 5) = HH - clx
            SSC(3, total + 5) = 0
            SSC(1, total + 6) = beta
            SSC(2, total + 6) = HH
            SSC(3, total + 6) = 0
            ChangeSSC = True
            Exit Function
        End If
        '截面特征值，A、I、H 比例失调，等效为矩形截面计算
10:     beta = AA / HH
        SSC(1, total + 1) = beta
        SSC(2, total + 1) = 0
        SSC(3, total + 1) = 0
        SSC(1, total + 2) = beta
        SSC(2, total + 2) = HH
        SSC(3, total + 2) = 0
        SSC(1, total + 3) = beta
        SSC(2, total + 3) = HH
        SSC(3, total + 3) = 0
        SSC(1, total + 4) = beta
        SSC(2, total + 4) = HH
        SSC(3, total + 4) = 0
        SSC(1, total + 5) = beta
        SSC(2, total + 5) = HH
        SSC(3, total + 5) = 0
        SSC(1, total + 6) = beta
        SSC(2, total + 6) = HH
        SSC(3, total + 6) = 0
        ChangeSSC = True
    End Function

    Public Function Atn_angle3D(ByVal x1 As Double, ByVal y1 As Double, ByVal x2 As Double, ByVal y2 As Double, ByVal x3 As Double, ByVal y3 As Double) As Double
        If x1 <> x2 And y1 <> y2 And x3 <> x2 And y3 <> y2 Then
            Atn_angle3D = Abs(Atan((y1 - y2) / (x1 - x2)) - Atan((y3 - y2) / (x3 - x2)))
        Else
            Atn_angle3D = 0
        End If
    End Function

    ''' <summary>
    ''' Polar angle of p around center in [0, 2π): Atan gives (−π/2, π/2), points left of center add
    ''' π, and points below and to the right add 2π. For example, (−1,−1) gives 5π/4 and (1,−1)
    ''' gives 7π/4. Returns 0 when p shares either coordinate with center, including straight up,
    ''' left or down.
    ''' </summary>
    Public Function Atn_angle(ByVal center As Double(), ByVal p As Double()) As Double
        If p(0) <> center(0) And p(1) <> center(1) Then
            Atn_angle = Atan((p(1) - center(1)) / (p(0) - center(0)))
            If p(0) - center(0) < 0 Then Atn_angle = Atn_angle + pi
            If p(1) - center(1) < 0 And p(0) - center(0) > 0 Then Atn_angle = Atn_angle + 6.28318530718
        Else
            Atn_angle = 0
        End If
    End Function

    ''' <summary>
    ''' Empties the JLDpt and JLDdir collections and zeroes JLvalue.
    ''' </summary>
    Public Sub initialize()
        JLDpt.Clear()
        JLDdir.Clear()
        JLvalue = 0
    End Sub

End Module
