' Converts a bar's control points into finite-element connection points and adjusts the section
' line table for cover elements. yylzbjs3D walks the bar's control points in SCIP. At each corner
' it computes a tangent length, rounds the corner with an interpolated arc, and splits straight
' legs into evenly spaced points. ldqx builds a table of (dx, dy) offsets along unbroken legs, and
' LAG2 interpolates it linearly to shift Y values. ADDFQMX appends shifted copies of the JiemianTX
' lines, XianDuanYN tests a point against those lines, and JiaoDian_2_GJ_DY intersects a segment
' with a polyline. All of them share the module-level arrays SCIP, JNC0, JYYL, SXZ and JiemianTX
' with the count XIANSHU.
Partial Module SolidEle
    Public SBXQU As Double(,,)   ' 构造钢筋(N,y,z,yy,yyl)
    Public JMB(2) As Integer
    Public JMK(1) As Integer

    '求两线段的交点,只适用i1点右侧的线去找
    Public Sub JiaoDian_2_GJ_DY(ByVal i1 As Integer, ByRef X As Double, ByRef Y As Double, ByVal x1() As Double, ByVal y1() As Double, ByVal x3 As Double, ByVal y3 As Double, ByVal x4 As Double, ByVal y4 As Double)
        Dim ss As Integer
        ' X and Y keep -99999 when no polyline segment brackets the midpoint, so callers can
        ' detect "no intersection".
        X = -99999
        Y = -99999
        ' The search axis is whichever of x or y changes more between vertex 1 and vertex i1. This
        ' keeps the bracketing test from working on a nearly constant coordinate.
        If Math.Abs(x1(i1) - x1(1)) > Math.Abs(y1(i1) - y1(1)) Then
            Dim xMid As Double
            xMid = 0.5 * (x3 + x4)
            For ss = 2 To i1
                ' A product of zero or less means the midpoint lies between the two vertices,
                ' inclusive. Only the first such segment is intersected.
                If (xMid - x1(ss - 1)) * (xMid - x1(ss)) <= 0 Then
                    Call DrawDXF.JiaoDian2Line(X, Y, x1(ss - 1), y1(ss - 1), x1(ss), y1(ss), x3, y3, x4, y4)
                    Exit For
                End If
            Next ss
        Else
            Dim yMid As Double
            yMid = 0.5 * (y3 + y4)
            For ss = 2 To i1
                If (yMid - y1(ss - 1)) * (yMid - y1(ss)) <= 0 Then
                    Call DrawDXF.JiaoDian2Line(X, Y, x1(ss - 1), y1(ss - 1), x1(ss), y1(ss), x3, y3, x4, y4)
                    Exit For
                End If
            Next ss
        End If
    End Sub

    '求三维有限元模型连接点坐标与有限元局部坐标系,适用于最后一段钢筋切线长度为钢筋长度一半情况 
    Public Function yylzbjs3D(ByVal ig As Integer, ByRef k As Integer, ByRef X As Double(), ByRef Y As Double(), ByRef z As Double(), ByRef yyl As Double()) As Boolean
        Dim h, j As Integer
        Dim f, g As Integer
        Dim dd(0 To 3) As Double
        Dim xx(0 To 3) As Double
        Dim yy(0 To 3) As Double
        Dim gj As Double
        Dim l1, l2, ll As Double
        Dim dx(), dy() As Double
        Dim zz(0 To 3) As Double
        Dim bz As Boolean
        ' On bad corner data the function returns False with k and the arrays partly filled. It
        ' returns True only after the last control point is written, and k is then the count of
        ' points stored from index 1.
        On Error Resume Next
        bz = False
        ReDim dx(0 To JED + 2 * JNC0(ig))
        ReDim dy(0 To JED + 2 * JNC0(ig))
        ' ss is the offset of this bar's first control point in SCIP, so the bar uses rows ss+1 to
        ' ss+JNC0(ig).
        Dim ss As Integer = Drawpicture.LeiJi(ig, JNC0)
        k = 1
        X(k) = SCIP(ss + 1, 1)
        Y(k) = Drawpicture.LiMianZuoBiao_Z(LXJH, X(k)) - GetSCIP(ss + 1)
        z(k) = SCIP(ss + 1, 2)
        yyl(k) = SCIP(ss + 1, 0)
        ' ldqx sets j to the number of entries written to dx and dy. When j > 1, Y values on
        ' unbroken legs are shifted by LAG2 over that table.
        Call ldqx(ig, j, dx, dy)
        For h = ss + 2 To ss + JNC0(ig) - 1
            Dim aa As Double = 0.5 * Drawpicture.Tow_line3D_angle(h)
            ' gj is the tangent length |tan(half angle) * SCIP(h,4)|. For a half angle of 45° it
            ' equals SCIP(h,4).
            gj = Math.Abs(Math.Tan(aa) * SCIP(h, 4))
            l1 = Distance3D(SCIP(h, 1), SCIP(h, 2), GetSCIP(h), SCIP(h - 1, 1), SCIP(h - 1, 2), GetSCIP(h - 1))
            ' The tangent must fit on the leg to the previous point, and legs shorter than 0.009
            ' are rejected. The message is suppressed when ww is 30.
            If gj > l1 Or l1 < 9 / 1000 Then
                If ww <> 30 Then
                    MsgBox(ig & "号钢筋" & h - ss & "和" & h - ss - 1 & "号导线点数据有误（两导线点间距太短或切线长度大于两导线点间距），请检查该钢筋数据。", , "控制参数转换有限元模型模块")
                End If
                Return bz
            End If
            ' Below 0.009 the corner is not rounded and the control point is appended at the next
            ' k.
            If gj < 9 / 1000 Then
                k = k + 1
                X(k) = SCIP(h, 1)
                Y(k) = Drawpicture.LiMianZuoBiao_Z(LXJH, X(k)) - GetSCIP(h)
                z(k) = SCIP(h, 2)
                yyl(k) = SCIP(h, 0)
            Else
                k = k + 1
                ' The tangent-in point lies a fraction gj/l1 of the way from h back toward h-1.
                ' With gj = 0.5 and l1 = 2, it sits a quarter of the way along.
                X(k) = SCIP(h, 1) + gj / l1 * (SCIP(h - 1, 1) - SCIP(h, 1))
                Y(k) = Drawpicture.LiMianZuoBiao_Z(LXJH, X(k)) - (GetSCIP(h) + gj / l1 * (GetSCIP(h - 1) - GetSCIP(h)))
                z(k) = SCIP(h, 2) + gj / l1 * (SCIP(h - 1, 2) - SCIP(h, 2))
                yyl(k) = SCIP(h, 0) + gj / l1 * (SCIP(h - 1, 0) - SCIP(h, 0))
                ' The straight leg is re-split when there are more than two design points or the
                ' leg is unbroken, but not when the new point is within 0.009 of the start in x.
                ' The last point k is rewritten as the first of f new points.
                If (LXJH.dxdzs > 2 Or j > 1 And JYYL(h - 1) = 1 And JYYL(h) = 1) And Math.Abs(X(k) - X(1)) > 9 / 1000 Then
                    dd(2) = yyl(k)
                    dd(1) = yyl(k - 1)
                    xx(2) = X(k)
                    xx(1) = X(k - 1)
                    zz(2) = z(k)
                    zz(1) = z(k - 1)
                    k = k - 1
                    ' f is twice the rounded 3D length plus one. A length of 2.3 gives CInt(3.3) =
                    ' 3, so f = 6.
                    f = 2 * CInt(Distance3D(xx(1), yy(1), zz(1), xx(2), yy(2), zz(2)) + 1)
                    For g = 1 To f
                        k = k + 1
                        X(k) = xx(1) + g * (xx(2) - xx(1)) / f
                        z(k) = zz(1) + g * (zz(2) - zz(1)) / f
                        yyl(k) = dd(1) + g * (dd(2) - dd(1)) / f
                        Y(k) = GetSCIP(h) + (GetSCIP(h - 1) - GetSCIP(h)) * (X(k) - SCIP(h, 1)) / (SCIP(h - 1, 1) - SCIP(h, 1))
                        Y(k) = Drawpicture.LiMianZuoBiao_Z(LXJH, X(k)) - Y(k)
                        If j > 1 And JYYL(h - 1) = 1 And JYYL(h) = 1 Then
                            Y(k) = Y(k) + LAG2(j, X(k), dx, dy)
                        End If
                    Next g
                End If
                ' The tangent-in point becomes the first of the three arc support points xx, yy,
                ' zz.
                xx(1) = X(k)
                yy(1) = Y(k)
                zz(1) = z(k)
                dd(1) = yyl(k)
                l1 = Distance3D(SCIP(h, 1), SCIP(h, 2), GetSCIP(h), SCIP(h + 1, 1), SCIP(h + 1, 2), GetSCIP(h + 1))
                If gj > l1 Or l1 < 9 / 1000 Then
                    If ww <> 30 Then
                        MsgBox(ig & "号钢筋" & h - ss & "和" & h - ss + 1 & "号导线点数据有误（两导线点间距太短或切线长度大于两导线点间距），请检查该钢筋数据。", , "控制参数转换有限元模型模块")
                    End If
                    Return bz
                End If
                ' The tangent-out point lies gj along the next leg, so the next leg must also be
                ' at least gj long.
                xx(3) = SCIP(h, 1) + gj / l1 * (SCIP(h + 1, 1) - SCIP(h, 1))
                yy(3) = Drawpicture.LiMianZuoBiao_Z(LXJH, xx(3)) - (GetSCIP(h) + gj / l1 * (GetSCIP(h + 1) - GetSCIP(h)))
                zz(3) = SCIP(h, 2) + gj / l1 * (SCIP(h + 1, 2) - SCIP(h, 2))
                dd(3) = SCIP(h, 0) + gj / l1 * (SCIP(h + 1, 0) - SCIP(h, 0))
                If j > 1 And (xx(3) - dx(1)) * (xx(3) - dx(j)) <= 0 Then
                    yy(3) = yy(3) + LAG2(j, xx(3), dx, dy)
                End If
                ' l2 and ll always sum to 1. With cos(aa) = 0.5, l2 = 1/3 and ll = 2/3, so the
                ' middle support point is 1/3 chord midpoint plus 2/3 corner vertex.
                l1 = Math.Abs(SCIP(h, 4) * (1 / Math.Cos(aa) - Math.Cos(aa)))
                l2 = Math.Abs(SCIP(h, 4) * (1 - Math.Cos(aa))) / l1
                ll = Math.Abs(SCIP(h, 4) * (1 / Math.Cos(aa) - 1)) / l1
                xx(2) = 0.5 * (xx(1) + xx(3)) * l2 + SCIP(h, 1) * ll
                yy(2) = 0.5 * (yy(1) + yy(3)) * l2 + (Drawpicture.LiMianZuoBiao_Z(LXJH, xx(2)) - GetSCIP(h)) * ll
                zz(2) = 0.5 * (zz(1) + zz(3)) * l2 + SCIP(h, 2) * ll
                dd(2) = 0.5 * (dd(1) + dd(3)) * l2 + SCIP(h, 0) * ll
                ' The arc is split into f steps from the tangent-in point to the tangent-out
                ' point. The last step lands exactly on xx(3).
                f = 2 * CInt(Distance3D(xx(1), yy(1), zz(1), xx(3), yy(3), zz(3)) + 1)
                For g = 1 To f
                    k = k + 1
                    X(k) = xx(1) + g * (xx(3) - xx(1)) / f
                    z(k) = zz(1) + g * (zz(3) - zz(1)) / f
                    yyl(k) = dd(1) + g * (dd(3) - dd(1)) / f
                    ' Y is taken from a 3-point interpolation over whichever of x or z spans more.
                    ' This avoids interpolating over a nearly constant coordinate.
                    If Math.Abs(xx(3) - xx(1)) > Math.Abs(zz(3) - zz(1)) Then
                        Y(k) = Drawpicture.LAGn(3, X(k), xx, yy)
                    Else
                        Y(k) = Drawpicture.LAGn(3, z(k), zz, yy)
                    End If
                Next g
            End If
        Next h
        ' After the loop h equals ss + JNC0(ig), which is the bar's last control point, so it is
        ' appended as the end node.
        k = k + 1
        X(k) = SCIP(h, 1)
        Y(k) = Drawpicture.LiMianZuoBiao_Z(LXJH, X(k)) - GetSCIP(h)
        z(k) = SCIP(h, 2)
        yyl(k) = SCIP(h, 0)
        If (LXJH.dxdzs > 2 Or j > 1 And JYYL(h - 1) = 1 And JYYL(h) = 1) And Math.Abs(X(k) - X(1)) > 9 / 1000 Then
            dd(2) = yyl(k)
            dd(1) = yyl(k - 1)
            xx(2) = X(k)
            xx(1) = X(k - 1)
            zz(2) = z(k)
            zz(1) = z(k - 1)
            k = k - 1
            f = 2 * CInt(Distance3D(xx(1), yy(1), zz(1), xx(2), yy(2), zz(2)) + 1)
            For g = 1 To f
                k = k + 1
                X(k) = xx(1) + g * (xx(2) - xx(1)) / f
                z(k) = zz(1) + g * (zz(2) - zz(1)) / f
                yyl(k) = dd(1) + g * (dd(2) - dd(1)) / f
                Y(k) = GetSCIP(h) + (GetSCIP(h - 1) - GetSCIP(h)) * (X(k) - SCIP(h, 1)) / (SCIP(h - 1, 1) - SCIP(h, 1))
                Y(k) = Drawpicture.LiMianZuoBiao_Z(LXJH, X(k)) - Y(k)
                If j > 1 And JYYL(h - 1) = 1 And JYYL(h) = 1 Then
                    Y(k) = Y(k) + LAG2(j, X(k), dx, dy)
                End If
            Next g
        End If
        bz = True
        Return bz
    End Function

    ''' <summary>
    ''' The function finds the first interval of X(1..n) that contains u and is wider than 0.009,
    ''' then interpolates Y linearly. It returns 0 if no interval contains u.
    ''' </summary>
    Public Function LAG2(ByVal n As Integer, ByVal u As Double, ByVal X As Double(), ByVal Y As Double()) As Double
        On Error Resume Next
        Dim i As Integer
        Dim rtn As Double = 0
        For i = 2 To n
            ' For example, with X = (0, 2), Y = (1, 3) and u = 0.5, the result is 1 + 2 * 0.5 / 2
            ' = 1.5.
            If (u - X(i - 1)) * (u - X(i)) <= 0 And Math.Abs(X(i) - X(i - 1)) > 0.009 Then
                rtn = Y(i - 1) + (Y(i) - Y(i - 1)) * (u - X(i - 1)) / (X(i) - X(i - 1)) : Exit For
            End If
        Next i
        Return rtn
    End Function

    '钢筋从NEQMX号单元开始切割,第ij次切割,变更钢筋有限元模型连接点号
    Public Sub ADDFQMX(ByRef NEQMX As Integer, ByRef ij As Integer)
        Dim zz As Integer, tsZZ As Integer, TXW(0 To 1000, 0 To 4) As Double
        On Error Resume Next
        ' Only reinforcement elements 1 to JED are accepted; any other number leaves the table
        ' unchanged.
        If NEQMX <= 0 Or NEQMX > JED Then Exit Sub


        Dim srcLine As Integer
        Dim lineCount, coordCol, coverEle As Integer
        lineCount = XIANSHU                  '  用于重新计算连接点数
        ' TXW starts as a copy of the current lines, and shifted copies are appended after row
        ' XIANSHU.
        For tsZZ = 1 To XIANSHU                '  将原连接单元信息读入临时数组
            For zz = 1 To 4
                TXW(tsZZ, zz) = JiemianTX(tsZZ, zz)
            Next zz
        Next tsZZ
        For coverEle = JED + 1 To JED + FJED     '  第2层循环，考虑单元号 

            ' A cover element qualifies only if its type in column 6 is between 1 and 99 and its
            ' columns 1 and 5 match NEQMX within 0.009.
            If JEOR(coverEle, 6) <= 0 Or JEOR(coverEle, 6) >= 100 Then Continue For
            If Math.Abs(SXZ(NEQMX, 1) - SXZ(coverEle, 1)) >= 9 / 1000 Then Continue For        '利用横坐标寻找形心位于钢筋左边或右边的保护层单元
            If Math.Abs(SXZ(NEQMX, 5) - SXZ(coverEle, 5)) >= 9 / 1000 Then Continue For
            Call ElementWeb0(coverEle)                      ' 构造切割单元的子单元 
            ' On the first cut (ij = 1) the section is drawn with Nmax, row1 and col1. On later
            ' cuts it is drawn with Qmax, row2 and col2.
            If ij = 1 Then
                Call DrawDXF.drawHDM(Nmax, row1, col1)
            Else
                Call DrawDXF.drawHDM(Qmax, row2, col2)
            End If
            '修改钢筋有限元连接点号和坐标
            For srcLine = 1 To XIANSHU                ' 第三层循环
                lineCount = lineCount + 1

                For coordCol = 1 To 4
                    TXW(lineCount, coordCol) = JiemianTX(srcLine, coordCol)  '连接点号和坐标有可能需要修改
                Next coordCol
                ' Only y values move, by SXZ(coverEle,3) - SXZ(NEQMX,3): from 1.2 to 0.5 lowers each by
                ' 0.7.
                TXW(lineCount, 2) = TXW(lineCount, 2) - SXZ(NEQMX, 3) + SXZ(coverEle, 3)
                TXW(lineCount, 4) = TXW(lineCount, 4) - SXZ(NEQMX, 3) + SXZ(coverEle, 3)
            Next srcLine
        Next coverEle

        XIANSHU = lineCount
        ' The array is redimmed without Preserve, so it is refilled from TXW. Rows above the new
        ' XIANSHU stay zero.
        ReDim JiemianTX(0 To XIANSHU * 2, 0 To 4)
        For tsZZ = 1 To XIANSHU
            For zz = 1 To 4
                JiemianTX(tsZZ, zz) = TXW(tsZZ, zz)
            Next zz
        Next tsZZ

    End Sub

    '求连续钢筋断裂分割后线段的左下角坐标,当只有一段时，形成一个线段的左下角坐标
    '此程序应用到了第二层，IE没有进行调整的情形。
    Public Sub ldqx(ByVal ico As Integer, ByRef id As Integer, ByRef dx As Double(), ByRef dy As Double())
        ' ico为钢筋号，id为钢筋断裂后段数，
        On Error Resume Next
        Dim ss As Integer
        ' The loop covers consecutive control-point pairs of bar ico, and id continues counting
        ' from its incoming value.
        ss = Drawpicture.LeiJi(ico, JNC0)
        For ig = ss + 2 To ss + JNC0(ico)
            ' Only unbroken legs, where both ends have JYYL set to 1, add entries. Each entry ties
            ' an x value to an offset dy.
            If JYYL(ig - 1) = 1 And JYYL(ig) = 1 Then
                '说明不是断裂点
                id = id + 1
                dx(id) = SCIP(ig - 1, 1)
                dy(id) = 0
                Dim xj, yj As Double
                For j = 2 To JED
                    ' An element contributes an entry only if its centroid x lies inside the leg
                    ' by more than 0.009 on each side. This assumes the leg runs toward increasing
                    ' x.
                    If SCIP(ig - 1, 1) < SXZ(j, 1) - 9 / 1000 And SCIP(ig, 1) > SXZ(j, 1) + 9 / 1000 Then
                        xj = SXZ(j, 4) + SCIP(ig - 1, 3) + (SCIP(ig, 3) - SCIP(ig - 1, 3)) * (SXZ(j, 1) - SCIP(ig - 1, 1)) / (SCIP(ig, 1) - SCIP(ig - 1, 1))
                        yj = Drawpicture.LiMianZuoBiao_Z(LXJH, SXZ(j, 1)) - GetSCIP(ig - 1) - (GetSCIP(ig) - GetSCIP(ig - 1)) * (SXZ(j, 1) - SCIP(ig - 1, 1)) / (SCIP(ig, 1) - SCIP(ig - 1, 1))
                        id = id + 1
                        dx(id) = SXZ(j, 1)
                        ' dy is the difference between two values at the element x: SXZ(j,4) plus
                        ' the interpolated SCIP column 3, and the leg's interpolated Y position.
                        dy(id) = xj - yj
                    End If
                Next j
                ' Each leg ends with a zero offset at its far control point, so LAG2 gives no
                ' shift at the leg's ends.
                id = id + 1
                dx(id) = SCIP(ig, 1)
                dy(id) = 0
            End If
        Next ig
    End Sub

    '圆线段与线段是否有交点，有返回TRUE,否则返回FALSE
    Public Function XianDuanYN(ByVal x0 As Double, ByVal xk As Double, ByVal yk As Double) As Boolean
        Dim ss, f1 As Integer
        XianDuanYN = False
        ' x0 is replaced by the midpoint between x0 and xk, and this midpoint is the x position
        ' tested against each line.
        x0 = 0.5 * (x0 + xk)
        f1 = 0
        For ss = 1 To XIANSHU
            ' f1 counts the lines whose x range contains the midpoint.
            If (JiemianTX(ss, 1) - x0) * (JiemianTX(ss, 3) - x0) <= 0 Then
                f1 = f1 + 1
                ' The result is True as soon as a spanning line has an endpoint within 0.009 of
                ' (xk, yk).
                If Math.Abs(JiemianTX(ss, 1) - xk) < 9 / 1000 And Math.Abs(JiemianTX(ss, 2) - yk) < 9 / 1000 Or Math.Abs(JiemianTX(ss, 3) - xk) < 9 / 1000 And Math.Abs(JiemianTX(ss, 4) - yk) < 9 / 1000 Then
                    XianDuanYN = True
                    Exit For
                End If
            End If
        Next ss
        ' If fewer than two lines span the midpoint, the result is also True.
        If f1 < 2 Then
            XianDuanYN = True
        End If
    End Function

End Module
