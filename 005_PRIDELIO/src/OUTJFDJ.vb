' Computes cross-section properties (area, second-moment sums, extents and centroid) for a
' numbered section stored in rows of SSC, and sizes the truss member and group arrays of an
' XYZ_Element. SectionCoordinate finds the section's rows through LeiJi and JVS and picks one of
' three methods from the third value of the last row: thin-walled segments summed directly,
' several point loops each passed through SectionCal and combined as repeated copies, or a
' mirrored half outline passed to MyDll.CHANGEDXF2 before SectionCal. SectionCal reads its polygon
' from the shared xbj1, ybj1 and XIANSHU, so callers fill these first. It writes Area, IXX, IYY
' and IZZ at index 0, and TKZ and TKY at indexes 0 and 1. TrussEleRedim counts first, then
' allocates, and keeps per-element group numbers in kls.
Partial Module OUTJFDJ
    ''' <summary>
    ''' Group number of each of the last JSCB elements, with index 0 holding the number of groups
    ''' found; skipped elements stay 0 because ReDim clears the array.
    ''' </summary>
    Private kls() As Integer  'linshi sub
    ''' <summary>
    ''' Exchanges components 1 and 2 of entry (i1, i2) with components 3 and 4.
    ''' </summary>
    Public Sub ZuoBiaoJiaohuan(ByRef ZB(,,) As Double, ByRef i1 As Integer, ByRef i2 As Integer)
        On Error Resume Next
        Dim sij, skd As Double
        sij = ZB(i1, i2, 1) : skd = ZB(i1, i2, 2)
        ZB(i1, i2, 1) = ZB(i1, i2, 3) : ZB(i1, i2, 2) = ZB(i1, i2, 4) : ZB(i1, i2, 3) = sij : ZB(i1, i2, 4) = skd
    End Sub
    Public Sub SectionCoordinate(ByRef Jmhao As Integer, ByRef Hxfds As Integer)
        On Error Resume Next
        Dim Angle As Double
        Dim j, JmA, JmB, k1, K3, CchangeD As Integer
        Dim XXX1, XXX2, YYY1, YYY2 As Double
        Dim Dtotal, Dmin, Dmax As Double
        Dim kxi, mm1, mmx, pxi, DXXX, DYYY, zbj1, ybjS As Double
        Dim CArea, CDhao As Double
        Dim CNhao As Integer
        Dim DD1 As MyDll
        Dim TXSTR() As String
        If Jmhao < 1 Or Jmhao > JS0 Then
            TXSTR = New String() {"截面号", CStr(Jmhao), "超出范围(1-", CStr(JS0), ")，请检查输入数据。"}
            MsgBox(String.Concat(TXSTR), MsgBoxStyle.OkOnly, "控制参数转换有限元模型模块")
            Exit Sub
        End If
        ' The section's first row is LeiJi's result plus 1 and its row count is JVS(Jmhao); if
        ' LeiJi yields 10 and JVS(Jmhao) is 6, rows 11 to 16 are used.
        JmA = LeiJi(Jmhao, JVS) + 1
        JmB = JmA + JVS(Jmhao) - 1
        ' A third value of zero or more selects the half outline, -10 up to zero the multi-loop
        ' sum, and below -10 the thin-walled segment sum.
        If SSC(3, JmB) >= 0.0 Then GoTo l00002
        If SSC(3, JmB) >= -10.0 Then GoTo l00050
        zbj1 = 0.0 : ybjS = 0.0 : Area(0) = 0.0 : IXX(0) = 0.0 : IYY(0) = 0.0 : IZZ(0) = 0.0
        Dmax = -1000 : Dmin = +1000 : XXX2 = -1000 : XXX1 = +1000 : YYY2 = -1000 : YYY1 = +1000
        For k1 = JmA To JmB
            ' Rows are read in pairs: each odd offset from JmA ends a segment that starts on the
            ' row before, and that earlier row's third value is the wall thickness.
            If (k1 - JmA) Mod 2 <> 1 Then GoTo l00006
            kxi = SSC(1, k1 - 1) : DXXX = SSC(2, k1 - 1) : mm1 = SSC(3, k1 - 1)
            pxi = SSC(1, k1) : DYYY = SSC(2, k1)
            CArea = 0.5 * (kxi + pxi) : CDhao = 0.5 * (DXXX + DYYY)
            Dtotal = Distance2D(kxi, DXXX, pxi, DYYY)
            ' Segment area is length times thickness; the area-weighted midpoints summed in zbj1
            ' and ybjS give the centroid after the loop.
            Dtotal = Dtotal * mm1
            Area(0) = Area(0) + Dtotal : zbj1 = zbj1 + Dtotal * CArea : ybjS = ybjS + Dtotal * CDhao
            Angle = Angle_p1_p2(kxi, DXXX, pxi, DYYY)
            ' Half the thickness times |cos| of the segment angle widens the height extents, and
            ' times |sin| the width extents.
            mmx = 0.5 * mm1 * Math.Abs(Math.Sin(Angle))
            mm1 = 0.5 * mm1 * Math.Abs(Math.Cos(Angle))
            If Dmin > DXXX - mm1 Then Dmin = DXXX - mm1
            If Dmin > DYYY - mm1 Then Dmin = DYYY - mm1
            If XXX2 < DXXX + mm1 Then XXX2 = DXXX + mm1
            If XXX2 < DYYY + mm1 Then XXX2 = DYYY + mm1
            If YYY1 > kxi - mmx Then YYY1 = kxi - mmx
            If YYY1 > pxi - mmx Then YYY1 = pxi - mmx
            If YYY2 < kxi + mmx Then YYY2 = kxi + mmx
            If YYY2 < pxi + mmx Then YYY2 = pxi + mmx
l00006:
        Next k1
        ' Extents are stored before the next loop reuses YYY1 and YYY2 as scratch; TKZ spans the
        ' second coordinate and TKY the first, and the centroid follows the same split.
        TKZ(0) = XXX2 - Dmin : TKY(0) = YYY2 - YYY1
        zbj1 = zbj1 / Area(0) : ybjS = ybjS / Area(0) : TKZ(1) = ybjS : TKY(1) = zbj1
        For k1 = JmA To JmB
            If (k1 - JmA) Mod 2 <> 1 Then GoTo l00011
            kxi = SSC(1, k1 - 1) : DXXX = SSC(2, k1 - 1) : mm1 = SSC(3, k1 - 1)
            pxi = SSC(1, k1) : DYYY = SSC(2, k1)
            CArea = 0.5 * (kxi + pxi) : CDhao = 0.5 * (DXXX + DYYY)
            Dtotal = Distance2D(kxi, DXXX, pxi, DYYY)
            ' Own moments of the segment rectangle, L³t/12 and Lt³/12; for L 100 and t 10 these
            ' are 833333.3 and 8333.3.
            YYY1 = Dtotal * Dtotal * Dtotal * mm1 / 12.0 : YYY2 = Dtotal * mm1 * mm1 * mm1 / 12.0
            Angle = 2.0 * Angle_p1_p2(kxi, DXXX, pxi, DYYY)
            Dtotal = Dtotal * mm1
            ' Each segment adds area times squared midpoint offset, plus its own moments rotated
            ' through (I1+I2)/2 ± (I1−I2)/2·cos2θ; IZZ uses first-coordinate offsets, IYY
            ' second-coordinate ones, and IXX stays 0 here.
            IZZ(0) = IZZ(0) + Dtotal * (CArea - zbj1) * (CArea - zbj1) + 0.5 * (YYY1 + YYY2 + (YYY1 - YYY2) * Math.Cos(Angle))
            IYY(0) = IYY(0) + Dtotal * (CDhao - ybjS) * (CDhao - ybjS) + 0.5 * (YYY1 + YYY2 + (YYY2 - YYY1) * Math.Cos(Angle))
l00011:
        Next k1
        Exit Sub
l00050:
        CNhao = JVS(Jmhao)
        ReDim xbj1(0 To CNhao), ybj1(0 To CNhao)
        ' More than one loop is used only when the first row's third value exceeds 1 and Hxfds is
        ' 1; CchangeD is then the copy count, spaced by the second row's third value.
        If CInt(SSC(3, JmA)) > 1 And Hxfds = 1 Then
            K3 = -SSC(3, JmB)
        Else
            K3 = 1
        End If
        If Hxfds = 1 Then CchangeD = SSC(3, JmA) Else CchangeD = 1
        XXX1 = 0.0 : XXX2 = 0.0 : DXXX = 0.0 : DYYY = 0.0
        For j = 1 To K3
            CNhao = 0
            For k1 = JmA To JmB
                ' A row belongs to loop j when its third value is -j; the first three rows always
                ' join loop 1.
                If Math.Abs(SSC(3, k1) + j) < 0.001 Or (j = 1 And (k1 - JmA) < 3) Then
                    CNhao = CNhao + 1
                    xbj1(CNhao) = SSC(1, k1) : ybj1(CNhao) = SSC(2, k1)
                End If
            Next k1
            XIANSHU = CNhao
            ' SectionCal overwrites Area(0), IXX(0), IYY(0) and IZZ(0) on each pass, so totals
            ' build up in DXXX, XXX2, DYYY and XXX1 and are written back after the loop.
            Call SectionCal(Jmhao)
            If K3 = 1 Then
                XXX2 = XXX2 + IYY(0) * CchangeD : DXXX = DXXX + Area(0) * CchangeD
                ' Copies are centred on zero: 3 copies spaced 2 sit at -2, 0, 2, so DYYY gains
                ' 3·IZZ plus 8·Area by the parallel-axis rule.
                pxi = -0.5 * (CchangeD - 1) * SSC(3, JmA + 1)
                For k1 = 1 To CchangeD
                    DYYY = DYYY + IZZ(0) + Area(0) * pxi * pxi : pxi = pxi + SSC(3, JmA + 1)
                Next k1
                ' IXX(0) ends as the sum of the other two moments.
                XXX1 = XXX2 + DYYY
            Else
                If j = 1 Then
                    If CchangeD = 1 Then
                        XXX1 = XXX1 + IXX(0) : XXX2 = XXX2 + IYY(0) : DYYY = DYYY + IZZ(0) : DXXX = DXXX + Area(0)
                    End If
                    ' With several loops, loop 1 supplies inner copies 2 to n−1; for n 4 and
                    ' spacing 3 it sits at -1.5 and 1.5.
                    If CchangeD > 2 Then
                        pxi = -0.5 * (CchangeD - 3) * SSC(3, JmA + 1)
                        For k1 = 2 To CchangeD - 1
                            XXX2 = XXX2 + IYY(0) : DXXX = DXXX + Area(0) : DYYY = DYYY + IZZ(0) + Area(0) * pxi * pxi : pxi = pxi + SSC(3, JmA + 1)
                        Next k1
                        XXX1 = XXX2 + DYYY
                    End If
                Else
                    ' With two loops, loop 2 fills both ends at ±0.5(n−1)·spacing, giving -4.5 and
                    ' 4.5 in the n 4 example.
                    If K3 = 2 And CchangeD > 1 Then
                        pxi = -0.5 * (CchangeD - 1) * SSC(3, JmA + 1)
                        For k1 = 1 To 2
                            DYYY = DYYY + IZZ(0) + Area(0) * pxi * pxi : pxi = -pxi
                        Next k1
                        XXX2 = XXX2 + IYY(0) * 2 : DXXX = DXXX + Area(0) * 2 : XXX1 = XXX2 + DYYY
                    End If
                    ' With three loops, loop 2 takes the positive end and loop 3 the negative end.
                    If K3 = 3 And CchangeD > 1 Then
                        If j = 2 Then
                            pxi = 0.5 * (CchangeD - 1) * SSC(3, JmA + 1)
                        Else
                            pxi = -0.5 * (CchangeD - 1) * SSC(3, JmA + 1)
                        End If
                        XXX1 = XXX1 + IXX(0) : XXX2 = XXX2 + IYY(0) : DYYY = DYYY + IZZ(0) + Area(0) * pxi * pxi : DXXX = DXXX + Area(0) : XXX1 = XXX2 + DYYY
                    End If
                End If
            End If
        Next j
        IXX(0) = XXX1 : IYY(0) = XXX2 : IZZ(0) = DYYY : Area(0) = DXXX
        Exit Sub
l00002:
        CNhao = JVS(Jmhao) * 5 : ReDim xbj1(0 To CNhao), ybj1(0 To CNhao)
        ' The half outline starts at half the first row's third value with y 0, then takes half of
        ' first plus third value at each row's y.
        CNhao = 1 : xbj1(CNhao) = SSC(3, JmA) / 2.0 : ybj1(CNhao) = 0.0
        K3 = 0
        For k1 = JmA To JmB
            CNhao = CNhao + 1 : xbj1(CNhao) = (SSC(1, k1) + SSC(3, k1)) / 2.0 : ybj1(CNhao) = SSC(2, k1)
            ' Any third value above 0.009 sends the outline back through half the third values in
            ' reverse order; otherwise it closes at x 0 on the last row's height.
            If SSC(3, k1) > 0.009 Then K3 = 1
        Next k1
        If K3 = 1 Then
            For k1 = JmB To JmA Step -1
                CNhao = CNhao + 1 : xbj1(CNhao) = SSC(3, k1) / 2.0 : ybj1(CNhao) = SSC(2, k1)
            Next k1
        Else
            CNhao = CNhao + 1 : xbj1(CNhao) = 0.0 : ybj1(CNhao) = SSC(2, JmB)
        End If
        ' Hxfds is ByRef, so a 0 is also changed to 1 for the caller; x values are then divided by
        ' it.
        If Hxfds = 0 Then Hxfds = 1
        pxi = 1.0 / Hxfds
        For k1 = 1 To CNhao
            xbj1(k1) = pxi * xbj1(k1)
        Next k1
        XIANSHU = CNhao
        ReDim JiemianTX(0 To XIANSHU * 2, 0 To 4)
        CNhao = 0
        ' Each consecutive point pair gives two segments, one with x negated and one as is,
        ' mirroring the outline about x 0; rows hold x1, y1, x2, y2, and 5 points give 8 segments.
        For k1 = 1 To XIANSHU - 1
            j = -1
            Do
                CNhao = CNhao + 1
                JiemianTX(CNhao, 1) = j * xbj1(k1) : JiemianTX(CNhao, 2) = ybj1(k1)
                JiemianTX(CNhao, 3) = j * xbj1(k1 + 1) : JiemianTX(CNhao, 4) = ybj1(k1 + 1)
                j = j + 2
            Loop Until j > 1
        Next k1
        XIANSHU = CNhao
        DD1 = New MyDll
        Call DD1.CHANGEDXF2(True, Jmhao, XIANSHU, JS0, JBV0, JVS, SSC, JiemianTX)
        ' After CHANGEDXF2 the point count comes from JVS(JS0 + 1) and the points from SSC rows
        ' after JBV0, and SectionCal works on those.
        CNhao = JVS(JS0 + 1) : ReDim xbj1(0 To CNhao), ybj1(0 To CNhao)
        For k1 = 1 To CNhao
            xbj1(k1) = SSC(1, JBV0 + k1) : ybj1(k1) = SSC(2, JBV0 + k1)
        Next k1
        Call SectionCal(Jmhao)
    End Sub
    ''' <summary>
    ''' Properties of the polygon xbj1/ybj1 with XIANSHU points come from a fan of triangles from
    ''' point 1; signed areas count counterclockwise order as positive and let reentrant parts
    ''' subtract.
    ''' </summary>
    Public Sub SectionCal(ByRef Jmhao As Integer)
        On Error GoTo L0
        Dim Arb, ArbT, Cx, Cy As Double
        Dim i As Integer
        Dim IXX1, IYY1, IZZ1, Jclx As Double
        Dim Jclp As Double
        Dim jias, jiax, jias2, jiax2, JIAX3, JIAS3, DXXX, DYYY, XC, YC As Double
        Jclp = 0.0 : Jclx = 0.0 : Cy = 0.0 : Cx = 0.0
        Area(0) = 0.0 : IXX(0) = 0.0 : IYY(0) = 0.0 : IZZ(0) = 0.0
        TKZ(0) = +1000 : TKY(0) = +1000 : TKZ(1) = -1000 : TKY(1) = -1000
        For i = 1 To XIANSHU
            If TKZ(0) > ybj1(i) Then TKZ(0) = ybj1(i)
            If TKZ(1) < ybj1(i) Then TKZ(1) = ybj1(i)
            If TKY(0) > xbj1(i) Then TKY(0) = xbj1(i)
            If TKY(1) < xbj1(i) Then TKY(1) = xbj1(i)
        Next i
        ' The maxima left in TKZ(1) and TKY(1) are replaced by the centroid only when the total
        ' area is positive.
        TKZ(0) = TKZ(1) - TKZ(0) : TKY(0) = TKY(1) - TKY(0)
        For i = 3 To XIANSHU
            jias = ybj1(i - 1) - ybj1(1) : jiax = xbj1(i - 1) - xbj1(1) : jias2 = ybj1(i) - ybj1(1) : jiax2 = xbj1(i) - xbj1(1)
            ' Half the cross product of the edges from point 1; for the unit square
            ' (0,0),(1,0),(1,1),(0,1) both triangles give 0.5, with centroids (0.667,0.333) and
            ' (0.333,0.667), so the centroid is (0.5,0.5).
            Arb = (jias2 * jiax - jias * jiax2) / 2.0
            ' Triangles with area within 1e-6 are skipped, so collinear points add nothing.
            If Math.Abs(Arb) > 0.000001 Then
                JIAX3 = (jiax + jiax2) / 3.0 : JIAS3 = (jias + jias2) / 3.0
                DXXX = xbj1(1) + JIAX3 : DYYY = ybj1(1) + JIAS3
                IXX1 = Arb * ((jias * jiax + jias2 * jiax2) / 3.0 - JIAX3 * JIAS3) / 4.0
                ' Moments about the triangle's own centroid: area times (a²+ab+b²)/6 about point
                ' 1, minus area times the squared centroid offset; IYY1 uses y, IZZ1 x, and IXX1
                ' mixes both.
                IYY1 = Arb * ((jias * jias + jias * jias2 + jias2 * jias2) / 6.0 - JIAS3 * JIAS3)
                IZZ1 = Arb * ((jiax * jiax + jiax * jiax2 + jiax2 * jiax2) / 6.0 - JIAX3 * JIAX3)
                Jclp = Jclp + Arb * DYYY : Jclx = Jclx + Arb * DXXX
                ArbT = Area(0) + Arb
                If Math.Abs(ArbT) > 0.000001 Then
                    ' Cx and Cy become the old centroid's shift to the new one; the old total and
                    ' the triangle both get parallel-axis terms before the new centroid is kept
                    ' for the next pass.
                    YC = Jclp / ArbT : XC = Jclx / ArbT : Cy = Cy - YC : Cx = Cx - XC
                    JIAS3 = DYYY - YC : JIAX3 = DXXX - XC
                    IXX(0) = IXX(0) + Area(0) * Cy * Cx + Arb * JIAS3 * JIAX3 + IXX1
                    IYY(0) = IYY(0) + Area(0) * Cy * Cy + Arb * JIAS3 * JIAS3 + IYY1
                    IZZ(0) = IZZ(0) + Area(0) * Cx * Cx + Arb * JIAX3 * JIAX3 + IZZ1
                    Cx = XC : Cy = YC
                End If
                Area(0) = ArbT
            End If
        Next i
        If Area(0) > 0.000001 Then
            TKZ(1) = Jclp / Area(0) : TKY(1) = Jclx / Area(0)
        End If
        Exit Sub
' Any runtime error in the body ends here with SectionCoordinate's out-of-range text.
L0:
        Dim TXSTR() As String
        TXSTR = New String() {"截面号", CStr(Jmhao), "超出范围(1-", CStr(JS0), ")，请检查输入数据。"}
        MsgBox(String.Concat(TXSTR), MsgBoxStyle.OkOnly, "控制参数转换有限元模型模块")
    End Sub
    ''' <summary>
    ''' Truss and TrussGN start at -1 so each ends as an upper bound, giving exactly as many array
    ''' slots as items counted.
    ''' </summary>
    Public Sub TrussEleRedim(ByRef XYZ_Ele As XYZ_Element)
        On Error GoTo L1
        Dim i, j, k As Integer
        Dim dtotal, Angle As Double
        Dim XXYY(,) As Double, HSH() As Integer
        XYZ_Ele.Truss = -1 : XYZ_Ele.TrussGN = -1
        If ZCHGJYZS > 0 Then
            XYZ_Ele.Truss = XYZ_Ele.Truss + ZCHGJYZS
            ReDim XXYY(0 To ZCHGJYZS, 0 To 2), HSH(0 To ZCHGJYZS)
            j = 0
            For k = 1 To ZCHGJYZS
                For i = 1 To j
                    ' Members are grouped by the values in columns 4 to 6 of ZCHGJYXXD, equal
                    ' within 0.009; each distinct triple adds one group.
                    If Math.Abs(XXYY(i, 0) - ZCHGJYXXD(k, 4)) < 0.009 And Math.Abs(XXYY(i, 1) - ZCHGJYXXD(k, 5)) < 0.009 And Math.Abs(XXYY(i, 2) - ZCHGJYXXD(k, 6)) < 0.009 Then GoTo 100
                Next i
                ' Setting i to j leaves the new group's index in i for the shared line after the
                ' label.
                j = j + 1 : XXYY(j, 0) = ZCHGJYXXD(k, 4) : XXYY(j, 1) = ZCHGJYXXD(k, 5) : XXYY(j, 2) = ZCHGJYXXD(k, 6) : i = j
100:
                HSH(k) = i
            Next k
            XYZ_Ele.TrussGN = XYZ_Ele.TrussGN + j
        End If
        ReDim kls(0 To JSCB)
        If JSCB > 0 Then
            kls(0) = 0
            ' Only the last JSCB of the JE0 elements are scanned; those whose JEOR(k,6) is not
            ' positive are skipped.
            For k = JE0 - JSCB + 1 To JE0
                If JEOR(k, 6) <= 0 Then GoTo 200
                If kls(0) > 0 Then
                    dtotal = 0.5 * Distance2D(SXZ(k, 1), SXZ(k, 3), SXZ(k, 5), SXZ(k, 7))
                    Angle = Math.Abs(Angle_p1_p2(SXZ(k, 1), SXZ(k, 3), SXZ(k, 5), SXZ(k, 7)) - Angle_p1_p2(SXZ(k - 1, 1), SXZ(k - 1, 3), SXZ(k - 1, 5), SXZ(k - 1, 7)))
                    ' A new group starts when the start lies over half the length from the
                    ' previous end, when LSDYXXI, JEOR column 3 or 5 differs, or when direction
                    ' turns more than π/12; three joined collinear elements with LSDYXXI 2 and
                    ' JEOR(k,6) 1 form one group, adding 2 to TrussGN and 6 to Truss.
                    If Math.Abs(SXZ(k, 1) - SXZ(k - 1, 5)) > dtotal Or Math.Abs(SXZ(k, 3) - SXZ(k - 1, 7)) > dtotal Or LSDYXXI(k - (JE0 - JSCB)) <> LSDYXXI(k - (JE0 - JSCB) - 1) Or JEOR(k, 3) <> JEOR(k - 1, 3) Or JEOR(k, 5) <> JEOR(k - 1, 5) Or Angle > 0.26179938779914946 Then
                        XYZ_Ele.TrussGN = XYZ_Ele.TrussGN + LSDYXXI(k - (JE0 - JSCB)) * JEOR(k, 6) : kls(0) = kls(0) + 1
                    End If
                Else
                    kls(0) = 1 : XYZ_Ele.TrussGN = XYZ_Ele.TrussGN + LSDYXXI(k - (JE0 - JSCB)) * JEOR(k, 6)
                End If
                kls(k - (JE0 - JSCB)) = kls(0) : XYZ_Ele.Truss = XYZ_Ele.Truss + LSDYXXI(k - (JE0 - JSCB)) * JEOR(k, 6)
200:
            Next k
        End If
        If JC0 > 0 And SolidGJ = 1 Then
            For i = 1 To JC0
                XYZ_Ele.TrussGN = XYZ_Ele.TrussGN + JTCN(i, 4) * JTCN(i, 0)
                ' In solid mode each JC0 entry adds JTCN(i,4)·JTCN(i,0) groups, and that count
                ' times 2·(JE0 − JSCB + 1) members.
                XYZ_Ele.Truss = XYZ_Ele.Truss + JTCN(i, 4) * JTCN(i, 0) * (JE0 - JSCB + 1) * 2
            Next i
        End If
        ' A count still negative means nothing was found, so nothing is allocated.
        If XYZ_Ele.TrussGN < 0 Or XYZ_Ele.Truss < 0 Then Exit Sub
        ReDim XYZ_Ele.TrussGroup(0 To XYZ_Ele.TrussGN), XYZ_Ele.TrussGroupE(0 To XYZ_Ele.TrussGN), XYZ_Ele.TrussGroupD(0 To XYZ_Ele.TrussGN)
        ReDim XYZ_Ele.TrussGroupPR(0 To XYZ_Ele.TrussGN), XYZ_Ele.TrussGroupTE(0 To XYZ_Ele.TrussGN), XYZ_Ele.TrussGroupA(0 To XYZ_Ele.TrussGN)
        ReDim XYZ_Ele.TrussGroupS(0 To XYZ_Ele.TrussGN), XYZ_Ele.TrussN2(0 To XYZ_Ele.Truss, 0 To 1), XYZ_Ele.TrussST(0 To XYZ_Ele.Truss)
        If JSCB > 0 And kls(0) > 0 Then
            XYZ_Ele.TrussGroup(1) = kls(0) : For j = 1 To JSCB
                ' Group numbers of the scanned elements fill column 0 of TrussN2 from row ZCHGJYZS
                ' onward.
                XYZ_Ele.TrussN2(ZCHGJYZS + j - 1, 0) = kls(j)
            Next j
        End If
        Exit Sub
L1:
        MsgBox("索杆数据有误！请检查输入数据。", MsgBoxStyle.OkOnly, "控制参数转换有限元模型模块")
    End Sub
End Module
