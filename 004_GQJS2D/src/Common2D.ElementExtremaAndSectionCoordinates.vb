' Finds the largest or smallest result over a band of elements for plotting, formats numbers,
' tests whether a point falls in a plotting region, and builds section shapes and section
' properties from the point table SSC. The two extrema functions read only shared result arrays
' (YINGLI3, ZNEILI, weiyiduan, with positions from SXZ) and report the winning position through a
' ByRef argument. SectionCoordinate locates a section's points in SSC through JVS and branches on
' the third column of the section's last point. It then either integrates thin line segments
' itself or builds a polygon in xbj1/ybj1 (and mirrored segments in JiemianTX) for SectionCal.
' Results are left in the shared slot 0 of Area, IXX, IYY, IZZ and in TKY/TKZ.
Imports System.Math
Partial Module Common2D
    '计算系统参数
    '全局常量

    '=======各种类型数组===================
    Public Function danyuanmax2(ByVal W As Integer, ByVal k1 As Integer, ByVal k2 As Integer, ByRef Xmax As Double) As Double '求单元极值的函数
        ' Returns the maximum of result kind W over the listed elements whose numbers lie in
        ' k1..k2, and writes the position of the winning end into Xmax. On Error Resume Next means
        ' a statement that raises, such as an index outside an array, is skipped and the scan goes
        ' on.
        On Error Resume Next
        ' With no usable first element, the result is 0 and Xmax is left as the caller passed it.
        If jieduandanyuan(1) > JE0 Or jieduandanyuan(1) = 0 Then
            danyuanmax2 = 0
            Exit Function
        End If
        ' This caps the shared count DanYuanShu at JE1, and the cap stays in place after the call.
        If DanYuanShu > JE1 Then DanYuanShu = JE1
        ' W 1-6 pick a YINGLI3 column, W 7-9 pick ZNEILI columns 2-4, and W 10 picks
        ' displacements; any other W returns the default 0.
        Select Case W
            Case 1 '1为轴力
                ' The seed is end 1 of the first listed element, even if that element lies outside
                ' k1..k2. The result is therefore never below it, and Xmax changes only on a
                ' strictly larger value, so ties keep the earlier element.
                danyuanmax2 = YINGLI3(jieduandanyuan(1), 1, 1)
                For j = 1 To DanYuanShu
                    If jieduandanyuan(j) >= k1 And jieduandanyuan(j) <= k2 Then
                        For I = 1 To 2
                            ' Column 1 + 4*(I-1) of SXZ is column 1 for end 1 and column 5 for end
                            ' 2 of the element.
                            ' For axial force columns 1, 7, 13, 19, 25 and 31 of YINGLI3 are compared.
                            For k = 1 To 6
                                If danyuanmax2 < YINGLI3(jieduandanyuan(j), I, ((k - 1) * 6 + 1)) Then danyuanmax2 = YINGLI3(jieduandanyuan(j), I, ((k - 1) * 6 + 1)) : Xmax = SXZ(jieduandanyuan(j), (1 + 4 * (I - 1)))
                            Next
                        Next
                    End If
                Next
            Case 2 '2为My Sz方向
                ' The same scan as case 1, with columns offset by 2: for W=2 that is 2, 8, 14, 20,
                ' 26 and 32.
                danyuanmax2 = YINGLI3(jieduandanyuan(1), 1, 2)
                For j = 1 To DanYuanShu
                    If jieduandanyuan(j) >= k1 And jieduandanyuan(j) <= k2 Then
                        For I = 1 To 2
                            For k = 1 To 6
                                If danyuanmax2 < YINGLI3(jieduandanyuan(j), I, ((k - 1) * 6 + 2)) Then danyuanmax2 = YINGLI3(jieduandanyuan(j), I, ((k - 1) * 6 + 2)) : Xmax = SXZ(jieduandanyuan(j), (1 + 4 * (I - 1)))
                            Next
                        Next
                    End If
                Next
            Case 3
                danyuanmax2 = YINGLI3(jieduandanyuan(1), 1, 3)
                For j = 1 To DanYuanShu
                    If jieduandanyuan(j) >= k1 And jieduandanyuan(j) <= k2 Then
                        For I = 1 To 2
                            For k = 1 To 6
                                If danyuanmax2 < YINGLI3(jieduandanyuan(j), I, ((k - 1) * 6 + 3)) Then danyuanmax2 = YINGLI3(jieduandanyuan(j), I, ((k - 1) * 6 + 3)) : Xmax = SXZ(jieduandanyuan(j), (1 + 4 * (I - 1)))
                            Next
                        Next
                    End If
                Next
            Case 4
                danyuanmax2 = YINGLI3(jieduandanyuan(1), 1, 4)
                For j = 1 To DanYuanShu
                    If jieduandanyuan(j) >= k1 And jieduandanyuan(j) <= k2 Then
                        For I = 1 To 2
                            For k = 1 To 6
                                If danyuanmax2 < YINGLI3(jieduandanyuan(j), I, ((k - 1) * 6 + 4)) Then danyuanmax2 = YINGLI3(jieduandanyuan(j), I, ((k - 1) * 6 + 4)) : Xmax = SXZ(jieduandanyuan(j), (1 + 4 * (I - 1)))
                            Next
                        Next
                    End If
                Next
            Case 5
                danyuanmax2 = YINGLI3(jieduandanyuan(1), 1, 5)
                For j = 1 To DanYuanShu
                    If jieduandanyuan(j) >= k1 And jieduandanyuan(j) <= k2 Then
                        For I = 1 To 2
                            For k = 1 To 6
                                If danyuanmax2 < YINGLI3(jieduandanyuan(j), I, ((k - 1) * 6 + 5)) Then danyuanmax2 = YINGLI3(jieduandanyuan(j), I, ((k - 1) * 6 + 5)) : Xmax = SXZ(jieduandanyuan(j), (1 + 4 * (I - 1)))
                            Next
                        Next
                    End If
                Next
            Case 6
                danyuanmax2 = YINGLI3(jieduandanyuan(1), 1, 6)
                For j = 1 To DanYuanShu
                    If jieduandanyuan(j) >= k1 And jieduandanyuan(j) <= k2 Then
                        For I = 1 To 2
                            For k = 1 To 6
                                If danyuanmax2 < YINGLI3(jieduandanyuan(j), I, ((k - 1) * 6 + 6)) Then danyuanmax2 = YINGLI3(jieduandanyuan(j), I, ((k - 1) * 6 + 6)) : Xmax = SXZ(jieduandanyuan(j), (1 + 4 * (I - 1)))
                            Next
                        Next
                    End If
                Next
            Case 7
                ' For W 7-9 only one ZNEILI column is read per end (column W-5), so each element
                ' gives two candidates instead of twelve.
                danyuanmax2 = ZNEILI(jieduandanyuan(1), 1, 2)
                For j = 1 To DanYuanShu
                    If jieduandanyuan(j) >= k1 And jieduandanyuan(j) <= k2 Then
                        For I = 1 To 2
                            If danyuanmax2 < ZNEILI(jieduandanyuan(j), I, 2) Then danyuanmax2 = ZNEILI(jieduandanyuan(j), I, 2) : Xmax = SXZ(jieduandanyuan(j), (1 + 4 * (I - 1)))
                        Next
                    End If
                Next
            Case 8
                danyuanmax2 = ZNEILI(jieduandanyuan(1), 1, 3)
                For j = 1 To DanYuanShu
                    If jieduandanyuan(j) >= k1 And jieduandanyuan(j) <= k2 Then
                        For I = 1 To 2
                            If danyuanmax2 < ZNEILI(jieduandanyuan(j), I, 3) Then danyuanmax2 = ZNEILI(jieduandanyuan(j), I, 3) : Xmax = SXZ(jieduandanyuan(j), (1 + 4 * (I - 1)))
                        Next
                    End If
                Next
            Case 9
                danyuanmax2 = ZNEILI(jieduandanyuan(1), 1, 4)
                For j = 1 To DanYuanShu
                    If jieduandanyuan(j) >= k1 And jieduandanyuan(j) <= k2 Then
                        For I = 1 To 2
                            If danyuanmax2 < ZNEILI(jieduandanyuan(j), I, 4) Then danyuanmax2 = ZNEILI(jieduandanyuan(j), I, 4) : Xmax = SXZ(jieduandanyuan(j), (1 + 4 * (I - 1)))
                        Next
                    End If
                Next
            Case 10
                ' Case 10 does not use k1 and k2. It scans the JED rows of JEOR and reads
                ' weiyiduan through the element number in column 1.
                danyuanmax2 = weiyiduan(1, 2)
                For j = 1 To JED
                    ' A row counts when DrawJieduan lies in the half-open range from JEOR(j,10) up
                    ' to but not including JEOR(j,11).
                    If JEOR(j, 10) <= DrawJieduan And JEOR(j, 11) > DrawJieduan Then
                        For I = 1 To 2
                            If danyuanmax2 < weiyiduan(JEOR(j, 1), 2) Then danyuanmax2 = weiyiduan(JEOR(j, 1), 2) : Xmax = SXZ(jieduandanyuan(j), (1 + 4 * (I - 1)))
                        Next
                    End If
                Next
        End Select
    End Function
    ''' <summary>
    ''' Mirror of danyuanmax2 that keeps the smallest value and its position in Xmin. It uses the
    ''' same seeds, columns and case numbers, and the same strict comparison, so ties keep the first
    ''' value found.
    ''' </summary>
    Public Function danyuanmin2(ByVal W As Integer, ByVal k1 As Integer, ByVal k2 As Integer, ByRef Xmin As Double) As Double
        On Error Resume Next
        ' With no usable first element, the result is 0 and Xmin is not touched.
        If jieduandanyuan(1) > JE0 Or jieduandanyuan(1) = 0 Then
            danyuanmin2 = 0
            Exit Function
        End If
        ' DanYuanShu is used as it stands here; only danyuanmax2 caps it at JE1.
        Select Case W
            Case 1
                ' As in the max scan, the seed comes from end 1 of the first listed element,
                ' whether or not it lies in k1..k2.
                danyuanmin2 = YINGLI3(jieduandanyuan(1), 1, 1)
                For j = 1 To DanYuanShu
                    If jieduandanyuan(j) >= k1 And jieduandanyuan(j) <= k2 Then
                        For I = 1 To 2
                            For k = 1 To 6
                                If danyuanmin2 > YINGLI3(jieduandanyuan(j), I, ((k - 1) * 6 + 1)) Then danyuanmin2 = YINGLI3(jieduandanyuan(j), I, ((k - 1) * 6 + 1)) : Xmin = SXZ(jieduandanyuan(j), (1 + 4 * (I - 1)))
                            Next
                        Next
                    End If
                Next
            Case 2
                danyuanmin2 = YINGLI3(jieduandanyuan(1), 1, 2)
                For j = 1 To DanYuanShu
                    If jieduandanyuan(j) >= k1 And jieduandanyuan(j) <= k2 Then
                        For I = 1 To 2
                            For k = 1 To 6
                                If danyuanmin2 > YINGLI3(jieduandanyuan(j), I, ((k - 1) * 6 + 2)) Then danyuanmin2 = YINGLI3(jieduandanyuan(j), I, ((k - 1) * 6 + 2)) : Xmin = SXZ(jieduandanyuan(j), (1 + 4 * (I - 1)))
                            Next
                        Next
                    End If
                Next
            Case 3
                danyuanmin2 = YINGLI3(jieduandanyuan(1), 1, 3)
                For j = 1 To DanYuanShu
                    If jieduandanyuan(j) >= k1 And jieduandanyuan(j) <= k2 Then
                        For I = 1 To 2
                            For k = 1 To 6
                                If danyuanmin2 > YINGLI3(jieduandanyuan(j), I, ((k - 1) * 6 + 3)) Then danyuanmin2 = YINGLI3(jieduandanyuan(j), I, ((k - 1) * 6 + 3)) : Xmin = SXZ(jieduandanyuan(j), (1 + 4 * (I - 1)))
                            Next
                        Next
                    End If
                Next
            Case 4
                danyuanmin2 = YINGLI3(jieduandanyuan(1), 1, 4)
                For j = 1 To DanYuanShu
                    If jieduandanyuan(j) >= k1 And jieduandanyuan(j) <= k2 Then
                        For I = 1 To 2
                            For k = 1 To 6
                                If danyuanmin2 > YINGLI3(jieduandanyuan(j), I, ((k - 1) * 6 + 4)) Then danyuanmin2 = YINGLI3(jieduandanyuan(j), I, ((k - 1) * 6 + 4)) : Xmin = SXZ(jieduandanyuan(j), (1 + 4 * (I - 1)))
                            Next
                        Next
                    End If
                Next
            Case 5
                danyuanmin2 = YINGLI3(jieduandanyuan(1), 1, 5)
                For j = 1 To DanYuanShu
                    If jieduandanyuan(j) >= k1 And jieduandanyuan(j) <= k2 Then
                        For I = 1 To 2
                            For k = 1 To 6
                                If danyuanmin2 > YINGLI3(jieduandanyuan(j), I, ((k - 1) * 6 + 5)) Then danyuanmin2 = YINGLI3(jieduandanyuan(j), I, ((k - 1) * 6 + 5)) : Xmin = SXZ(jieduandanyuan(j), (1 + 4 * (I - 1)))
                            Next
                        Next
                    End If
                Next
            Case 6
                danyuanmin2 = YINGLI3(jieduandanyuan(1), 1, 6)
                For j = 1 To DanYuanShu
                    If jieduandanyuan(j) >= k1 And jieduandanyuan(j) <= k2 Then
                        For I = 1 To 2
                            For k = 1 To 6
                                If danyuanmin2 > YINGLI3(jieduandanyuan(j), I, ((k - 1) * 6 + 6)) Then danyuanmin2 = YINGLI3(jieduandanyuan(j), I, ((k - 1) * 6 + 6)) : Xmin = SXZ(jieduandanyuan(j), (1 + 4 * (I - 1)))
                            Next
                        Next
                    End If
                Next
            Case 7
                ' For W 7-9 each in-range element gives its two end values from ZNEILI column W-5.
                danyuanmin2 = ZNEILI(jieduandanyuan(1), 1, 2)
                For j = 1 To DanYuanShu
                    If jieduandanyuan(j) >= k1 And jieduandanyuan(j) <= k2 Then
                        For I = 1 To 2
                            If danyuanmin2 > ZNEILI(jieduandanyuan(j), I, 2) Then danyuanmin2 = ZNEILI(jieduandanyuan(j), I, 2) : Xmin = SXZ(jieduandanyuan(j), (1 + 4 * (I - 1)))
                        Next
                    End If
                Next
            Case 8
                danyuanmin2 = ZNEILI(jieduandanyuan(1), 1, 3)
                For j = 1 To DanYuanShu
                    If jieduandanyuan(j) >= k1 And jieduandanyuan(j) <= k2 Then
                        For I = 1 To 2
                            If danyuanmin2 > ZNEILI(jieduandanyuan(j), I, 3) Then danyuanmin2 = ZNEILI(jieduandanyuan(j), I, 3) : Xmin = SXZ(jieduandanyuan(j), (1 + 4 * (I - 1)))
                        Next
                    End If
                Next
            Case 9
                danyuanmin2 = ZNEILI(jieduandanyuan(1), 1, 4)
                For j = 1 To DanYuanShu
                    If jieduandanyuan(j) >= k1 And jieduandanyuan(j) <= k2 Then
                        For I = 1 To 2
                            If danyuanmin2 > ZNEILI(jieduandanyuan(j), I, 4) Then danyuanmin2 = ZNEILI(jieduandanyuan(j), I, 4) : Xmin = SXZ(jieduandanyuan(j), (1 + 4 * (I - 1)))
                        Next
                    End If
                Next
            Case 10
                ' The displacement minimum uses the same JEOR row filter on DrawJieduan as
                ' danyuanmax2, and likewise ignores k1 and k2.
                danyuanmin2 = weiyiduan(1, 2)
                For j = 1 To JED
                    If JEOR(j, 10) <= DrawJieduan And JEOR(j, 11) > DrawJieduan Then
                        For I = 1 To 2
                            If danyuanmin2 > weiyiduan(JEOR(j, 1), 2) Then danyuanmin2 = weiyiduan(JEOR(j, 1), 2) : Xmin = SXZ(jieduandanyuan(j), (1 + 4 * (I - 1)))
                        Next
                    End If
                Next
        End Select
    End Function
    ''' <summary>
    ''' Builds a fixed-decimal pattern of "0." plus N zeros. For example, N=3 gives "0.000", so
    ''' 3.14159 formats with three decimals and one leading digit at least.
    ''' </summary>
    Public Function FORMATRN(ByVal NUM As Double, ByVal N As Integer) As String
        Dim sCode As String
        sCode = "0" & "." & New String("0"c, N)
        FORMATRN = Format(NUM, sCode)
    End Function

    ''' <summary>
    ''' True when (x1, y1) lies inside region ip's box, widened in X by 10% of its width on each
    ''' side, with no margin in Y.
    ''' </summary>
    Public Function pQUYU(ByVal ip As Integer, ByVal x1 As Double, ByVal y1 As Double) As Boolean
        Dim ds As Double
        ' Example: XminA=0 and XmaxA=10 give ds=1, so the X test accepts -1..11.
        ds = 0.1 * (XmaxA(ip) - XminA(ip))
        ' A product of the two distances that is at most 0 means x1 lies between the bounds,
        ' including on them. With the box above, x1=10.5 gives 0.5*(-11.5) < 0, which is inside.
        ' With YminA=0 and YmaxA=5, y1=6 gives (-1)*(-6)=6 > 0, which is outside.
        If (XmaxA(ip) + ds - x1) * (XminA(ip) - ds - x1) <= 0 And _
            (YmaxA(ip) - y1) * (YminA(ip) - y1) <= 0 Then
            pQUYU = True
        Else
            pQUYU = False
        End If
    End Function
    ''' <summary>
    ''' Computes section Jmhao's properties into slot 0 of Area, IXX, IYY and IZZ. The third
    ''' coordinate of the last point chooses the method. Hxfds is a divisor or repeat switch, and a
    ''' 0 passed in is rewritten to 1.
    ''' </summary>
    Public Sub SectionCoordinate(ByRef Jmhao As Integer, ByRef Hxfds As Integer)
        On Error Resume Next
        '设定断面内力积分线
        '第一部分求断面常数
        Dim BBB As Integer, L1 As Integer
        Dim xx As Double, yy As Double, jg As Double, gg As Double
        Dim xj1 As Double, yj1 As Double
        Dim I As Integer, JJ As Integer
        Dim q1 As Double, q2 As Double, q3 As Double, h3 As Double, a As Double, hx As Double
        Dim x1 As Double, x2 As Double, y1 As Double, y2 As Double
        Dim Ymax1 As Double, Ymin1 As Double, Xcent As Double, Ycent As Double
        Dim q As Double, m As Integer, mx As Integer, mn As Integer, N As Integer
        ' An out-of-range section number only shows a message and leaves every shared result as it
        ' was.
        If Jmhao < 1 Or Jmhao > JS0 Then
            MsgBox("截面号" & Jmhao & "超出范围(1-" & JS0 & ")，请检查输入数据。", MsgBoxStyle.OkOnly, "公路桥梁结构设计系统——GQJS")
            Exit Sub
        End If
        '取得每个断面的点数KK时
        JJ = READWRITE2D.LeiJi(Jmhao, JVS) + 1
        ' The section's points run from SSC index JJ to L1. JJ comes from READWRITE2D.LeiJi plus
        ' 1, and JVS(Jmhao) gives the point count.
        L1 = JJ + JVS(Jmhao) - 1
        ' Negative values switch to thickness-based modes. Below -10 the section is integrated as
        ' thin line segments; -10 up to 0 selects grouped polygons.
        If SSC(3, L1) < 0 Then  '小于0时将编号最小的点作为厚度 负数大于10时不管厚度均匀与否，一定积分后平均处理
            ' Points are paired, (JJ, JJ+1), (JJ+2, JJ+3) and so on, and each pair is a strip
            ' whose thickness is the third coordinate of its first point. With an odd count, the
            ' last point is ignored.
            If SSC(3, L1) < -10 Then
                xj1 = 0
                yj1 = 0
                Area(0) = 0
                IXX(0) = 0
                IYY(0) = 0
                IZZ(0) = 0
                ' These starting extremes assume every coordinate, widened by half a thickness,
                ' lies within ±1000. Otherwise the bounds stay at these values.
                Ymax1 = -1000
                Ymin1 = 1000
                q1 = 1000
                q2 = -1000
                Ycent = -1000
                Xcent = 1000
                For BBB = JJ To L1
                    If (BBB - JJ) Mod 2 = 1 Then
                        x1 = SSC(1, BBB - 1)
                        y1 = SSC(2, BBB - 1)
                        jg = SSC(3, BBB - 1)
                        x2 = SSC(1, BBB)
                        y2 = SSC(2, BBB)
                        xx = 0.5 * (x1 + x2)
                        yy = 0.5 * (y1 + y2)
                        gg = Sqrt((x2 - x1) * (x2 - x1) + (y2 - y1) * (y2 - y1)) '面积
                        gg = gg * jg
                        Area(0) = Area(0) + gg
                        xj1 = xj1 + gg * xx '面积矩
                        yj1 = yj1 + gg * yy '面积矩
                        ' Half the thickness is projected onto the axes. A horizontal strip (a=0)
                        ' widens Y by t/2 and X not at all; a vertical strip does the reverse.
                        a = Angle_p1_p2(x1, y1, x2, y2)  '获取两点所连之线段与X轴正方向的夹角
                        hx = 0.5 * jg * Abs(Sin(a))
                        jg = 0.5 * jg * Abs(Cos(a)) '对Y坐标最大值的影响
                        If Ymin1 > y1 - jg Then Ymin1 = y1 - jg
                        If Ymin1 > y2 - jg Then Ymin1 = y2 - jg
                        If Ymax1 < y1 + jg Then Ymax1 = y1 + jg
                        If Ymax1 < y2 + jg Then Ymax1 = y2 + jg
                        If q1 > x1 - hx Then q1 = x1 - hx
                        If q1 > x2 - hx Then q1 = x2 - hx
                        If q2 < x1 + hx Then q2 = x1 + hx
                        If q2 < x2 + hx Then q2 = x2 + hx

                    End If
                Next BBB
                ' TKZ(0) is the overall Y extent and TKY(0) the X extent, both including half
                ' thicknesses.
                TKZ(0) = Ymax1 - Ymin1  'z方向的高 即Y方向的高
                TKY(0) = q2 - q1    'y方向的宽 即X方向的宽
                ' Centroid = first moment / area. If no strip has both length and thickness,
                ' Area(0) is 0 and Double division gives a non-finite centroid.
                Xcent = xj1 / Area(0) '断面X方向的形心坐标
                Ycent = yj1 / Area(0) '断面Y方向的形心坐标
                TKZ(1) = Ycent   '靠近Ymax的高度
                TKY(1) = Xcent   '靠近Xmax的宽度
                ' A second pass is needed because the parallel-axis terms use the centroid, which
                ' is known only after the first pass.
                For BBB = JJ To L1
                    If (BBB - JJ) Mod 2 = 1 Then
                        x1 = SSC(1, BBB - 1)
                        y1 = SSC(2, BBB - 1)
                        jg = SSC(3, BBB - 1)
                        x2 = SSC(1, BBB)
                        y2 = SSC(2, BBB)
                        xx = 0.5 * (x1 + x2)
                        yy = 0.5 * (y1 + y2)
                        gg = Sqrt((x2 - x1) * (x2 - x1) + (y2 - y1) * (y2 - y1)) '中点为圆心的转动惯量
                        ' q1 is the strip's inertia about its own axis across its length (L³t/12),
                        ' and q2 is the inertia about its length axis (Lt³/12).
                        q1 = gg * gg * gg * jg / 12
                        q2 = gg * jg * jg * jg / 12
                        ' The doubled angle feeds the rotation formula I = (Ia+Ib)/2 ±
                        ' (Ia-Ib)/2·cos 2a.
                        a = 2 * Angle_p1_p2(x1, y1, x2, y2)  '获取两点所连之线段与X轴正方向夹角的两倍 主要用于矩形惯性矩
                        gg = gg * jg '面积
                        '对以中点为圆心的X YY惯性矩的贡献
                        IZZ(0) = IZZ(0) + gg * (xx - Xcent) * (xx - Xcent) + 0.5 * (q1 + q2 + (q1 - q2) * Cos(a))
                        IYY(0) = IYY(0) + gg * (yy - Ycent) * (yy - Ycent) + 0.5 * (q1 + q2 + (q2 - q1) * Cos(a))
                    End If
                Next BBB
                ' This mode leaves IXX(0) at 0 and returns before the other branches run.
                Exit Sub
            Else  '= 面积大于0.001时将一个开口的所有区域按正负分开分成2个正多边形 这种计算方法正确
                ' In the grouped mode, points are split by their negative marker into pieces. Each
                ' piece's polygon goes through SectionCal, and copies of it are summed with
                ' parallel-axis shifts along one axis.
                N = JVS(Jmhao)
                ReDim xbj1(N)
                ReDim ybj1(N)
                ' Only when Hxfds is 1 and the first point's third coordinate rounds above 1 does
                ' the last point's marker give the piece count. For example, -3 gives three
                ' pieces; otherwise there is one piece.
                If CInt(SSC(3, JJ)) > 1 And Hxfds = 1 Then mn = CInt(-SSC(3, L1)) Else mn = 1
                ' The copy count mx is the rounded third coordinate of the first point, used only
                ' when Hxfds is 1. The spacing between copies is the third coordinate of the
                ' second point.
                If Hxfds = 1 Then mx = CInt(SSC(3, JJ)) Else mx = 1
                q = 0
                q3 = 0
                q2 = 0
                h3 = 0
                For I = 1 To mn  '将多个面积组合
                    N = 0
                    For BBB = JJ To L1 '将变高相同点分成一片 例如1-3 2-4
                        If Abs(SSC(3, BBB) + I) < ABS_3 Or (I = 1 And (BBB - JJ) < 3) Then  '厚度相同 并且保证第一个开口区域的正 不被工字型等断面影响
                            N = N + 1
                            xbj1(N) = SSC(1, BBB)
                            ybj1(N) = SSC(2, BBB)
                        End If
                    Next BBB
                    XIANSHU = N
                    ' The collected polygon of XIANSHU points is handed to SectionCal, whose
                    ' results are read back from Area(0), IXX(0), IYY(0) and IZZ(0).
                    SectionCal(Jmhao)
                    ' With one piece, mx equal copies are centred on 0. For example, mx=3 and
                    ' spacing 2 give offsets -2, 0 and 2, each adding Area·offset² to IZZ.
                    If mn = 1 Then  '均一厚
                        q3 = q3 + IYY(0) * mx '对Y轴的惯性矩的和
                        q2 = q2 + Area(0) * mx '总面积
                        ' The first offset is -0.5·(mx-1)·spacing, and each step adds one spacing,
                        ' so the copies end symmetric about 0.
                        x1 = -0.5 * (mx - 1) * SSC(3, JJ + 1)
                        For BBB = 1 To mx '对X轴的惯性矩的和
                            h3 = h3 + IZZ(0) + Area(0) * x1 * x1
                            x1 = x1 + SSC(3, JJ + 1)
                        Next BBB
                        q = q3 + h3
                    Else '钢筋厚
                        ' With several pieces, piece 1 fills the mx-2 inner positions. For
                        ' example, mx=4 and spacing 1 put piece 1 at ±0.5, and piece 2 then takes
                        ' ±1.5. With mx=2, piece 1 adds nothing.
                        If I = 1 Then
                            If mx = 1 Then
                                q = q + IXX(0)
                                q3 = q3 + IYY(0)
                                h3 = h3 + IZZ(0)
                                q2 = q2 + Area(0)
                            End If
                            If mx > 2 Then
                                x1 = -0.5 * (mx - 3) * SSC(3, JJ + 1)
                                For BBB = 2 To mx - 1 '对X轴的惯性矩的和
                                    q3 = q3 + IYY(0)
                                    q2 = q2 + Area(0)
                                    h3 = h3 + IZZ(0) + Area(0) * x1 * x1
                                    x1 = x1 + SSC(3, JJ + 1)
                                Next BBB
                                q = q3 + h3
                            End If
                        Else
                            ' For two pieces, piece 2 is placed twice, at the outer offsets
                            ' ±0.5·(mx-1)·spacing.
                            If mn = 2 And mx > 1 Then
                                x1 = -0.5 * (mx - 1) * SSC(3, JJ + 1)
                                For BBB = 1 To 2 '对X轴的惯性矩的和
                                    h3 = h3 + IZZ(0) + Area(0) * x1 * x1
                                    x1 = -x1
                                Next BBB
                                q3 = q3 + 2 * IYY(0)
                                q2 = q2 + 2 * Area(0)
                                q = q3 + h3
                            End If
                            ' For three pieces, piece 2 takes the positive outer offset and piece
                            ' 3 the negative one. q ends as q3+h3 because the later assignment
                            ' replaces the IXX sum. Any piece past the third adds nothing.
                            If mn = 3 And mx > 1 Then
                                If I = 2 Then
                                    x1 = 0.5 * (mx - 1) * SSC(3, JJ + 1)
                                Else
                                    x1 = -0.5 * (mx - 1) * SSC(3, JJ + 1)
                                End If
                                q = q + IXX(0)
                                q3 = q3 + IYY(0)
                                h3 = h3 + IZZ(0) + Area(0) * x1 * x1
                                q2 = q2 + Area(0)
                                q = q3 + h3
                            End If
                        End If
                    End If

                Next I
                ' The totals are copied back only after all pieces, because each SectionCal call
                ' overwrites slot 0.
                IXX(0) = q
                IYY(0) = q3
                IZZ(0) = h3
                Area(0) = q2
            End If
        Else '大于0时先将每片面积求出后 再求整体的 所有开口或闭口的断面面积亦可以计算
            ' In the non-negative mode, a half outline is built from the points, mirrored into
            ' segments, and passed to CHANGEDXF2. The section properties then come from the point
            ' set stored after the last section. The buffer of 5·JVS slots exceeds the 2·JVS+1
            ' points this branch writes.
            N = JVS(Jmhao) * 5  '每个断面的单元数=每个断面的节点数的5倍 含重复积分点
            ReDim xbj1(N)
            ReDim ybj1(N)
            N = 1
            ' The outline starts at half the first point's third coordinate with Y=0.
            xbj1(N) = SSC(3, JJ) / 2 '截面的坐标原点定于第一个点ys的一半
            ybj1(N) = 0
            mn = 0

            For BBB = JJ To L1
                N = N + 1
                ' Each X is half the sum of the first and third coordinates. For example, X=2 and
                ' a width of 0.5 give 1.25.
                xbj1(N) = (SSC(1, BBB) + SSC(3, BBB)) / 2
                ybj1(N) = SSC(2, BBB)
                ' Any width above WUCHA100 makes the outline return along the widths from the last
                ' point back to the first. Otherwise it closes at (0, last Y).
                If SSC(3, BBB) > WUCHA100 Then '如果有宽大于0.005的 就不为线断面
                    mn = 1
                End If
            Next BBB
            If mn = 1 Then '不为线断面的 宽从最后点到开始点加一遍
                For BBB = L1 To JJ Step -1
                    N = N + 1
                    xbj1(N) = SSC(3, BBB) / 2
                    ybj1(N) = SSC(2, BBB)
                Next BBB
            Else
                N = N + 1
                xbj1(N) = 0
                ybj1(N) = SSC(2, L1)
            End If
            ' A 0 divisor becomes 1, and the caller sees the 1 because Hxfds is passed ByRef.
            ' Every X is then divided by it, so Hxfds=2 halves the outline.
            If Hxfds = 0 Then Hxfds = 1
            jg = 1 / Hxfds
            For BBB = 1 To N
                xbj1(BBB) = jg * xbj1(BBB)
            Next BBB
            XIANSHU = N
            ' Each adjacent pair of points gives two segments, one at -X and one at +X. That makes
            ' 2·(XIANSHU-1) rows, which fit the 2·XIANSHU allocation.
            ReDim JiemianTX(XIANSHU * 2, 4)
            N = 0
            For BBB = 1 To XIANSHU - 1
                ' Columns 1-4 hold x1, y1, x2 and y2. The m=-1 row is the mirror of the m=+1 row
                ' about X=0.
                For m = -1 To 1 Step 2
                    N = N + 1
                    JiemianTX(N, 1) = m * xbj1(BBB)
                    JiemianTX(N, 2) = ybj1(BBB)
                    JiemianTX(N, 3) = m * xbj1(BBB + 1)
                    JiemianTX(N, 4) = ybj1(BBB + 1)
                Next
            Next BBB

            XIANSHU = N

            '开口的部分将在此变为闭口段面
            N = 0
            ' Segments with both ends within WUCHA100 of X=0 are dropped. Rows are packed forward
            ' in place, which is possible because the write index never passes the read index.
            For BBB = 1 To XIANSHU
                If Abs(JiemianTX(BBB, 1)) < WUCHA100 And Abs(JiemianTX(BBB, 3)) < WUCHA100 Then
                    '一个点
                Else
                    N = N + 1
                    For m = 1 To 4
                        JiemianTX(N, m) = JiemianTX(BBB, m)
                    Next m
                End If
            Next BBB
            XIANSHU = N

            ' CHANGEDXF2 receives the packed segments in JiemianTX and the count in XIANSHU.
            CHANGEDXF2(True, Jmhao)

            ' The polygon for SectionCal comes from the JVS(JS0+1) points stored in SSC after
            ' index JBV0, not from this section's own rows.
            N = JVS(JS0 + 1)
            ReDim xbj1(N)
            ReDim ybj1(N)
            For BBB = 1 To N

                xbj1(BBB) = SSC(1, JBV0 + BBB)
                ybj1(BBB) = SSC(2, JBV0 + BBB)

            Next BBB
            ' SectionCal's results in slot 0 are left as this mode's output.
            SectionCal(Jmhao)
        End If
    End Sub

End Module
