' Computes cross-section properties for section Jmhao from its rows in SSC. Results go to Area(0),
' IXX(0), IYY(0) and IZZ(0), with extents in TKZ(0)/TKY(0) and centroid values in TKZ(1)/TKY(1).
' SectionCoordinate picks one of three layouts by the third value of the section's last row: thin
' strips between point pairs, sub-outlines combined as spaced copies, or a symmetric half-outline
' mirrored into segments. The last two fill the shared xbj1/ybj1 arrays and call SectionCal, which
' sums triangles of that polygon. HeBingTrussNode passes a node to RestrictNode twice when two
' flags allow it.
Imports System.Math

Partial Module OUTJFDJ3D

    Public Sub SectionCoordinate(ByRef Jmhao As Integer, ByRef Hxfds As Integer)
        On Error Resume Next
        Dim s1, plxxx, plyyy, SS, ssJ1, ssJ2 As Single
        Dim dx1, dy1, dx2, dy2, dx3, dy3 As Single
        Dim k, k1, i, i1, n, p, q As Integer
        Dim zmin, zmax1, zmax2, ymin, ymax1, ymax2, YN, ZN As Single
        If Jmhao < 1 Or Jmhao > JS0 Then
            MsgBox("截面号" & Jmhao & "超出范围(1-" & JS0 & ")，请检查输入数据。", MsgBoxStyle.OkOnly, "桥梁参数有限元3D建模模块")
            Exit Sub
        End If
        ' Section Jmhao occupies SSC rows i to n: JVS(Jmhao) rows starting after LeiJi(Jmhao,
        ' JVS).
        i = LeiJi(Jmhao, JVS) + 1 : n = i + JVS(Jmhao) - 1
        ' A negative third value on the last row selects the strip layout (below -10) or the
        ' sub-shape layout (between -10 and 0); otherwise the half-outline layout runs.
        If SSC(3, n) < 0 Then '圆形截面设置
            If SSC(3, n) < -10 Then
                YN = 0 : ZN = 0 : Area(0) = 0 : IXX(0) = 0 : IYY(0) = 0 : IZZ(0) = 0
                zmax1 = -100000000.0 : zmin = 100000000.0 : zmax2 = -100000000.0 : ymin = 100000000.0 : ymax1 = 100000000.0 : ymax2 = -100000000.0
                For k = i To n
                    ' Rows pair up: each odd offset closes a strip begun on the previous row,
                    ' whose third value is the strip thickness, so strip area is the Distance2D
                    ' value of the two ends times that thickness.
                    If (k - i) Mod 2 = 1 Then
                        dy1 = SSC(1, k - 1) : dx1 = SSC(2, k - 1) : plxxx = SSC(3, k - 1)
                        dy2 = SSC(1, k) : dx2 = SSC(2, k)
                        dy3 = 0.5 * (dy1 + dy2) : dx3 = 0.5 * (dx1 + dx2)
                        s1 = Distance2D(dy1, dx1, dy2, dx2)
                        s1 = s1 * plxxx
                        Area(0) = Area(0) + s1
                        YN = YN + s1 * dy3 : ZN = ZN + s1 * dx3
                        ' Half the thickness is projected on each axis by the angle SS, so the
                        ' bounding box covers the strip's width and not only its centre line.
                        SS = Angle_p1_p2(dy1, dx1, dy2, dx2) : plyyy = 0.5 * plxxx * Abs(Sin(SS)) : plxxx = 0.5 * plxxx * Abs(Cos(SS))
                        If zmin > dx1 - plxxx Then zmin = dx1 - plxxx
                        If zmin > dx2 - plxxx Then zmin = dx2 - plxxx
                        If zmax1 < dx1 + plxxx Then zmax1 = dx1 + plxxx
                        If zmax1 < dx2 + plxxx Then zmax1 = dx2 + plxxx
                        If ymax1 > dy1 - plyyy Then ymax1 = dy1 - plyyy
                        If ymax1 > dy2 - plyyy Then ymax1 = dy2 - plyyy
                        If ymax2 < dy1 + plyyy Then ymax2 = dy1 + plyyy
                        If ymax2 < dy2 + plyyy Then ymax2 = dy2 + plyyy
                    End If
                Next
                ' ymax1 has tracked the smallest y here despite its name, so TKY(0) is the y
                ' extent and TKZ(0) the z extent.
                TKZ(0) = zmax1 - zmin : TKY(0) = ymax2 - ymax1
                ' ymin and zmax2 are reused to hold the centroid's y and z.
                ymin = YN / Area(0) : zmax2 = ZN / Area(0)
                TKZ(1) = zmax2 : TKY(1) = ymin
                For k = i To n
                    If (k - i) Mod 2 = 1 Then
                        dy1 = SSC(1, k - 1) : dx1 = SSC(2, k - 1) : plxxx = SSC(3, k - 1)
                        dy2 = SSC(1, k) : dx2 = SSC(2, k)
                        dy3 = 0.5 * (dy1 + dy2) : dx3 = 0.5 * (dx1 + dx2)
                        s1 = Distance2D(dy1, dx1, dy2, dx2)
                        ' ymax1 and ymax2 now hold the strip's own second moments, length³·t/12
                        ' and length·t³/12; the next lines rotate them by twice the angle and add
                        ' the parallel-axis term about the centroid. IXX(0) stays 0 in this
                        ' layout.
                        ymax1 = s1 * s1 * s1 * plxxx / 12 : ymax2 = s1 * plxxx * plxxx * plxxx / 12
                        SS = 2 * Angle_p1_p2(dy1, dx1, dy2, dx2) : s1 = s1 * plxxx
                        IZZ(0) = IZZ(0) + s1 * (dy3 - ymin) * (dy3 - ymin) + 0.5 * (ymax1 + ymax2 + (ymax1 - ymax2) * Cos(SS))
                        IYY(0) = IYY(0) + s1 * (dx3 - zmax2) * (dx3 - zmax2) + 0.5 * (ymax1 + ymax2 + (ymax2 - ymax1) * Cos(SS))
                    End If
                Next
            Else '短边计算时
                k = JVS(Jmhao)
                ReDim xbj1(k), ybj1(k)
                ' k1 is the number of sub-shapes, read from the last row only when Hxfds is 1 and
                ' the first row's value exceeds 1; i1 is the copy count, at least 1.
                If CInt(SSC(3, i)) > 1 And Hxfds = 1 Then k1 = -SSC(3, n) Else k1 = 1
                If Hxfds = 1 Then i1 = SSC(3, i) Else i1 = 1
                If i1 < 1 Then i1 = 1
                ssJ1 = 0 : ssJ2 = 0 : zmin = 0 : SS = 0
                For k = 1 To k1
                    p = 0
                    For q = i To n
                        ' Shape k gathers rows tagged -k; the first three rows always join shape
                        ' 1, since SSC(3,i) and SSC(3,i+1) carry the copy count and spacing.
                        If Abs(SSC(3, q) + k) < 0.001 Or (k = 1 And (q - i) < 3) Then
                            p = p + 1 : xbj1(p) = SSC(1, q) : ybj1(p) = SSC(2, q)
                        End If
                    Next
                    ' SectionCal overwrites Area(0) and the moments on every pass, so each result
                    ' is folded into ssJ1, ssJ2, SS and zmin before the next k.
                    SectionCal(Jmhao, p)
                    If k1 = 1 Then
                        ' Copies are centred on the axis: with i1=3 and spacing 2, the offsets are
                        ' -2, 0 and 2, each adding Area·offset² to the IZZ sum, while IYY and area
                        ' are simply multiplied.
                        ssJ2 = ssJ2 + IYY(0) * i1 : zmin = zmin + Area(0) * i1 : dx1 = -0.5 * (i1 - 1) * SSC(3, i + 1)
                        For q = 1 To i1
                            SS = SS + IZZ(0) + Area(0) * dx1 * dx1
                            dx1 = dx1 + SSC(3, i + 1)
                        Next
                        ssJ1 = ssJ2 + SS
                    Else
                        If k = 1 Then
                            If i1 = 1 Then ssJ1 = ssJ1 + IXX(0) : ssJ2 = ssJ2 + IYY(0) : SS = SS + IZZ(0) : zmin = zmin + Area(0)
                            ' With several shapes, shape 1 fills the i1-2 inner positions; e.g.
                            ' i1=4 with spacing 2 puts it at -1 and 1, leaving the outer slots to
                            ' other shapes.
                            If i1 > 2 Then
                                dx1 = -0.5 * (i1 - 3) * SSC(3, i + 1)
                                For q = 2 To i1 - 1
                                    ssJ2 = ssJ2 + IYY(0)
                                    zmin = zmin + Area(0)
                                    SS = SS + IZZ(0) + Area(0) * dx1 * dx1
                                    dx1 = dx1 + SSC(3, i + 1)
                                Next
                                ssJ1 = ssJ2 + SS
                            End If
                        Else
                            ' With two shapes, shape 2 is placed at both end positions
                            ' ±0.5·(i1-1)·spacing.
                            If k1 = 2 And i1 > 1 Then
                                dx1 = -0.5 * (i1 - 1) * SSC(3, i + 1)
                                For q = 1 To 2
                                    SS = SS + IZZ(0) + Area(0) * dx1 * dx1 : dx1 = -dx1
                                Next
                                ssJ2 = ssJ2 + IYY(0) * 2 : zmin = zmin + Area(0) * 2
                                ssJ1 = ssJ2 + SS
                            End If
                            If k1 = 3 And i1 > 1 Then
                                ' With three shapes, shape 2 takes the positive end and shape 3
                                ' the negative end.
                                If k = 2 Then dx1 = 0.5 * (i1 - 1) * SSC(3, i + 1) Else dx1 = -0.5 * (i1 - 1) * SSC(3, i + 1)
                                ssJ1 = ssJ1 + IXX(0) : ssJ2 = ssJ2 + IYY(0) : SS = SS + IZZ(0) + Area(0) * dx1 * dx1 : zmin = zmin + Area(0)
                                ssJ1 = ssJ2 + SS
                            End If
                        End If
                    End If
                Next
                ' TKZ and TKY keep the values left by the last SectionCal call.
                IXX(0) = ssJ1 : IYY(0) = ssJ2 : IZZ(0) = SS : Area(0) = zmin
            End If
        Else '常规设置
            k = 5 * JVS(Jmhao)
            ReDim xbj1(k), ybj1(k)
            ' The outline starts on the axis at half the first row's third value, then runs
            ' through points at half of SSC(1)+SSC(3) with height SSC(2).
            k = 1 : xbj1(k) = SSC(3, i) / 2 : ybj1(k) = 0 : k1 = 0
            For p = i To n
                k = k + 1 : xbj1(k) = (SSC(1, p) + SSC(3, p)) / 2 : ybj1(k) = SSC(2, p)
                ' Any third value above 0.005 makes the outline return in reverse along half those
                ' values; otherwise it closes back to x=0 at the last height.
                If SSC(3, p) > 0.005 Then k1 = 1
            Next
            If k1 = 1 Then
                For p = n To i Step -1
                    k = k + 1 : xbj1(k) = SSC(3, p) / 2 : ybj1(k) = SSC(2, p)
                Next
            Else
                k = k + 1 : xbj1(k) = 0 : ybj1(k) = SSC(2, n)
            End If
            ' Because Hxfds is ByRef, a caller passing 0 gets 1 back; all x values are divided by
            ' Hxfds.
            If Hxfds = 0 Then Hxfds = 1
            YN = 1 / Hxfds
            For p = 1 To k : xbj1(p) = YN * xbj1(p) : Next : XIANSHU = k
            ReDim JiemianTX(XIANSHU * 2, 4)
            k = 0
            ' Each consecutive point pair yields two segments, x negated and as is, stored as x1,
            ' y1, x2, y2, so k ends at 2·(XIANSHU-1).
            For q = 1 To XIANSHU - 1
                For p = -1 To 1 Step 2
                    k = k + 1
                    JiemianTX(k, 1) = p * xbj1(q) : JiemianTX(k, 2) = ybj1(q)
                    JiemianTX(k, 3) = p * xbj1(q + 1) : JiemianTX(k, 4) = ybj1(q + 1)
                Next
            Next
            XIANSHU = k : CHANGEDXF2M(True, Jmhao, XIANSHU, JS0, JBV0, JVS, SSC, JiemianTX)
            ' After CHANGEDXF2M, the polygon for SectionCal comes from the JVS(JS0+1) rows
            ' following JBV0.
            k = JVS(JS0 + 1) : ReDim xbj1(k), ybj1(k)
            For q = 1 To k
                xbj1(q) = SSC(1, JBV0 + q) : ybj1(q) = SSC(2, JBV0 + q)
            Next
            SectionCal(Jmhao, XIANSHU)
        End If
    End Sub

    Sub SectionCal(Jmhao As Integer, XIANSHU As Integer)
        On Error GoTo 1000
        Dim Syi, Syi2, plxxx, SS, JZA, F1, F2, F3, ACD, BCD As Single
        Dim DX, dx1, dy1, AC, BC As Single, k As Integer
        Dim zmin, zmax1, ymin, ymax1 As Single
        ' Minimum trackers start at 1e8 and maximum trackers at -1e8.
        AC = 0 : BC = 0 : ACD = 0 : BCD = 0 : Area(0) = 0 : IXX(0) = 0 : IYY(0) = 0 : IZZ(0) = 0 : TKZ(0) = 100000000.0
        TKY(0) = 100000000.0 : TKZ(1) = -100000000.0 : TKY(1) = -100000000.0
        For k = 1 To XIANSHU
            If TKZ(0) > ybj1(k) Then TKZ(0) = ybj1(k)
            If TKZ(1) < ybj1(k) Then TKZ(1) = ybj1(k)
            If TKY(0) > xbj1(k) Then TKY(0) = xbj1(k)
            If TKY(1) < xbj1(k) Then TKY(1) = xbj1(k)
        Next
        TKZ(0) = TKZ(1) - TKZ(0) : TKY(0) = TKY(1) - TKY(0)
        ' Triangles fan out from point 1. For points (0,0),(2,0),(2,1),(0,1) in xbj1/ybj1, k=3 and
        ' k=4 each give SS=1, for a total area of 2; the reverse order gives -2.
        For k = 3 To XIANSHU
            Syi2 = ybj1(k - 1) - ybj1(1) : DX = xbj1(k - 1) - xbj1(1)
            dy1 = ybj1(k) - ybj1(1) : dx1 = xbj1(k) - xbj1(1)
            SS = (dy1 * DX - Syi2 * dx1) / 2 : '面积单元计算
            ' Triangles of near-zero area are skipped.
            If Abs(SS) > 0.000001 Then
                JZA = (DX + dx1) / 3 : Syi = (Syi2 + dy1) / 3 : zmin = xbj1(1) + JZA : ymin = ybj1(1) + Syi
                F1 = SS * ((Syi2 * DX + dy1 * dx1) / 3 - JZA * Syi) / 4
                F2 = SS * ((Syi2 * Syi2 + Syi2 * dy1 + dy1 * dy1) / 6 - Syi * Syi)
                F3 = SS * ((DX * DX + DX * dx1 + dx1 * dx1) / 6 - JZA * JZA)
                ACD = ACD + SS * ymin : BCD = BCD + SS * zmin
                plxxx = Area(0) + SS
                If Abs(plxxx) > 0.000001 Then
                    ' AC and BC held the previous combined centroid, so subtracting the new one
                    ' gives the shift for the parallel-axis terms. IXX collects the mixed y·x
                    ' product, IYY the y terms and IZZ the x terms.
                    ymax1 = ACD / plxxx : zmax1 = BCD / plxxx : AC = AC - ymax1 : BC = BC - zmax1
                    Syi2 = ymin - ymax1 : JZA = zmin - zmax1
                    IXX(0) = IXX(0) + Area(0) * AC * BC + SS * Syi2 * JZA + F1
                    IYY(0) = IYY(0) + Area(0) * AC * AC + SS * Syi2 * Syi2 + F2
                    IZZ(0) = IZZ(0) + Area(0) * BC * BC + SS * JZA * JZA + F3
                    BC = zmax1 : AC = ymax1
                End If
                Area(0) = plxxx
            End If
        Next
        ' The centroid is stored only for a positive total area; otherwise TKZ(1) and TKY(1) keep
        ' the largest coordinates.
        If Area(0) > 0.000001 Then TKZ(1) = ACD / Area(0) : TKY(1) = BCD / Area(0)
        Exit Sub
1000:
        ' Any runtime error in this routine shows this message.
        MsgBox("截面号" & Jmhao & "超出范围(1-" & JS0 & ")，请检查输入数据。", MsgBoxStyle.OkOnly, "桥梁参数有限元3D建模模块")
    End Sub

    Public Sub HeBingTrussNode(kd As Integer, ki As Integer, Node As Integer, ByRef Ele_Node(,) As Integer, ByRef XYZ_Ele As XYZ_Element)
        On Error GoTo 1000
        ' Nothing happens unless JDYSYN is True and LISANFA is nonzero.
        If JDYSYN = False Or LISANFA = 0 Then Exit Sub
        ' RestrictNode runs first with False and then with True, on the same node and arrays.
        RestrictNode(False, Node, kd, ki, Ele_Node, XYZ_Ele)
        RestrictNode(True, Node, kd, ki, Ele_Node, XYZ_Ele)
        Exit Sub
1000:
        ' Any error from either RestrictNode call ends here with this message.
        MsgBox("单元节点合并时出错！请检查输入数据。", MsgBoxStyle.OkOnly, "桥梁参数有限元3D建模模块")
    End Sub
End Module
