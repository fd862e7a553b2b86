' Computes properties of cross-sections and builds the outline lines used to draw them. SectionCal
' integrates a polygon given by the vertex arrays xbj1/ybj1. ChangeSSC writes six profile rows
' into SSC for an equivalent I-shaped or rectangular section with a given area and inertia.
' drawHDM picks a drawing path from the SSC rows of one section. It then either builds a plate
' outline in JiemianTX through ZheBanLine or calls lgxHDM and tidies the lines with
' HeBingGongXian. ADDFQMX calls drawHDM repeatedly and stacks the shifted outlines. XIANSHU is the
' line or vertex count all of these share.
Partial Module Common2D
    ''' <summary>
    ''' Exclusive upper bound on JEOR(k, 6) for an element to be stacked by ADDFQMX.
    ''' </summary>
    Public Const MAXJM0 As Integer = 100


    ''' <summary>
    ''' Reads XIANSHU vertices from xbj1/ybj1 (index 1 up). It leaves the area in Area(0) and the
    ''' accumulated second moments in IXX/IYY/IZZ(0). It leaves the spans in TKZ(0)/TKY(0) and the
    ''' centroid in TKZ(1)/TKY(1). Jmhao is used only in the error message.
    ''' </summary>
    Public Sub SectionCal(ByRef Jmhao As Integer)
        ' Any runtime error jumps to the message box below, which reports Jmhao as out of the
        ' range 1 to JS0.
        On Error GoTo 50
        '求任意多边形截面特性
        Dim t As Integer
        Dim xx As Double, yy As Double
        Dim u As Double, v As Double

        Dim ai As Double, ui As Double, ti As Double
        Dim aj As Double, cx As Double, cy As Double
        Dim aw As Double, ax0 As Double, ay0 As Double
        Dim ax As Double, ay As Double
        Dim Sx As Double, Sy As Double
        Dim Y2 As Double, y3 As Double


        '变量清零
        Sy = 0
        Sx = 0
        Y2 = 0
        y3 = 0
        Area(0) = 0
        IXX(0) = 0
        IYY(0) = 0
        IZZ(0) = 0
        ' Starting at ±1000 means the extents are only right when the vertex coordinates lie
        ' inside that range.
        TKZ(0) = 1000
        TKY(0) = 1000
        TKZ(1) = -1000
        TKY(1) = -1000

        For t = 1 To XIANSHU
            If TKZ(0) > ybj1(t) Then TKZ(0) = ybj1(t)
            If TKZ(1) < ybj1(t) Then TKZ(1) = ybj1(t)
            If TKY(0) > xbj1(t) Then TKY(0) = xbj1(t)
            If TKY(1) < xbj1(t) Then TKY(1) = xbj1(t)
        Next t
        ' From here index 0 holds the span (max − min) and index 1 still holds the maximum. Index
        ' 1 is replaced by the centroid below only when the area is positive.
        TKZ(0) = TKZ(1) - TKZ(0)
        TKY(0) = TKY(1) - TKY(0)

        '求截面的形心位置
        For t = 3 To XIANSHU
            ' Fan triangulation from vertex 1. Triangle (1, t−1, t) uses edge vectors taken
            ' relative to vertex 1, so a polygon needs at least 3 vertices to contribute anything.
            ax0 = ybj1(t - 1) - ybj1(1)
            ay0 = xbj1(t - 1) - xbj1(1)
            ax = ybj1(t) - ybj1(1)
            ay = xbj1(t) - xbj1(1)
            ' Signed area, positive for counter-clockwise order. Unit square
            ' (0,0),(1,0),(1,1),(0,1) with xbj1 = x: t=3 gives (1·1 − 0·1)/2 = 0.5 and t=4 gives
            ' (1·1 − 1·0)/2 = 0.5, so the total is 1. Degenerate triangles below MINWUCHA are
            ' skipped.
            aw = (ax * ay0 - ax0 * ay) / 2
            If Math.Abs(aw) > MINWUCHA Then
                xx = (ay0 + ay) / 3
                yy = (ax0 + ax) / 3
                u = xbj1(1) + xx
                v = ybj1(1) + yy
                ' Second moments of the triangle about its own centroid. ti is the mixed term, ui
                ' uses the ybj1 direction and ai uses the xbj1 direction.
                ti = aw * ((ax0 * ay0 + ax * ay) / 3 - xx * yy) / 4
                ui = aw * ((ax0 * ax0 + ax0 * ax + ax * ax) / 6 - yy * yy)
                ai = aw * ((ay0 * ay0 + ay0 * ay + ay * ay) / 6 - xx * xx)
                Sy = Sy + aw * v
                Sx = Sx + aw * u
                ' aj is the area after adding this triangle, and cx/cy are the new running
                ' centroid. Y2/y3 hold the previous centroid, so after the subtraction they are
                ' the shift from old to new.
                aj = Area(0) + aw
                If Math.Abs(aj) > MINWUCHA Then
                    cy = Sy / aj
                    cx = Sx / aj
                    Y2 = Y2 - cy
                    y3 = y3 - cx
                    yy = v - cy
                    xx = u - cx
                    ' Parallel-axis update. The area so far, Area(0), moves by the centroid shift,
                    ' and the new triangle moves from its centroid to the new centroid. For the
                    ' first triangle Area(0) is 0, so only the triangle's own terms count.
                    IXX(0) = IXX(0) + Area(0) * Y2 * y3 + aw * yy * xx + ti
                    IYY(0) = IYY(0) + Area(0) * Y2 * Y2 + aw * yy * yy + ui
                    IZZ(0) = IZZ(0) + Area(0) * y3 * y3 + aw * xx * xx + ai
                    y3 = cx
                    Y2 = cy
                End If
                ' Area(0) is updated only after the moment update, because that update needs the
                ' area before this triangle.
                Area(0) = aj
            End If
        Next t
        ' A clockwise vertex order gives a negative total area, so the centroid is not written and
        ' TKZ(1)/TKY(1) keep the maxima.
        If Area(0) > MINWUCHA Then
            TKZ(1) = Sy / Area(0)
            TKY(1) = Sx / Area(0)
        End If
        Exit Sub
50:     MsgBox("截面号" & Jmhao & "超出范围(1-" & JS0 & ")，请检查输入数据。", 0 + 0, "公路桥梁结构设计系统——GQJS")
    End Sub

    '根据截面的实际面积A 和截面惯性矩 I。建立假想等效工字截面，使其特性与实际截面的面积和惯性矩相等
    '建立假想等效矩形，使其特性与实际截面的面积和惯性矩相等
    Public Function ChangeSSC(ByVal total As Integer, ByVal HH As Double, ByVal AA As Double, ByVal ii As Double, ByVal yy As Double, ByVal ww As Double) As Boolean
        ' Fills rows total+1..total+6 of SSC. Column 1 is the width, column 2 the depth measured
        ' from the top (0 to HH), and column 3 is 0. HH is the height, AA the area, ii the
        ' inertia, yy the centroid depth from the top and ww a bottom width. Fallbacks go from a
        ' fixed-ww I-section to a free three-width I-section, then an equal-flange I-section, then
        ' a rectangle. Some steps ask the user before falling back.
        Dim aa1 As Double
        Dim b As Double
        Dim B1 As Double
        Dim h1 As Double
        Dim S0 As Double
        Dim F1 As Double
        Dim f2 As Double
        Dim i1 As Integer
        Dim k1 As Double
        Dim a0 As Double
        Dim c0 As Double
        Dim x1 As Double, h2 As Double
        Dim tf As Double, H3 As Double, Hw3 As Double
        Dim tw As Double, bf As Double

        ' Stays False only when the user answers No to a prompt. Every completed profile sets
        ' True.
        ChangeSSC = False

        '截面的惯性矩比较小时
        If ii < MINWUCHA Then GoTo 2

        ' First form: the bottom flange has the given width ww and an unknown thickness h1, the
        ' top flange is HH/8 thick, and the web fills the depth between them.
        If yy > ABS_3 And ww > ABS_3 Then
            '截面高度5%
            h1 = WUCHA100 * HH
            '根据0.875*HH确定，F(0.875HH)=0
            h2 = 0.875 * HH
            '截面顶面I形心距下缘高度
            yy = HH - yy
            '查找最佳解
            f2 = 0
            ' Sweeps h1 upward in steps of ABS_3. The loop stops at the first sign change of the
            ' inertia residual S0 between consecutive steps, or when S0 hits zero.
            Do
                aa1 = h2 - h1
                ' B1 (web) and b (top flange) are solved from the area and centroid equations for
                ' the current h1. yy here is measured from the bottom, so the top flange centroid
                ' sits at 15HH/16 and the web centroid at 0.4375HH + h1/2.
                B1 = ((128 * AA * yy - 64 * ww * h1 * h1) / 15 / HH - 8 * (AA - ww * h1)) / ((7 * HH + 8 * h1) / 15 / HH - 1) / (7 * HH - 8 * h1)
                b = 8 * (AA - ww * h1 - B1 * aa1) / HH
                S0 = ww * h1 * h1 * h1 / 12 + ww * h1 * (yy - 0.5 * h1) * (yy - 0.5 * h1) + B1 * aa1 * aa1 * aa1 / 12 + B1 * aa1 * (0.4375 * HH + 0.5 * h1 - yy) * (0.4375 * HH + 0.5 * h1 - yy) + b * HH * HH * HH / 6144 + b * HH * (0.9375 * HH - yy) * (0.9375 * HH - yy) / 8 - ii
                If h1 > h2 Then
                    If MsgBox("截面特征值A、I、H、y比例失调无解！是否按不考虑截面顶面宽度B值情况再试？", 4 + 0, "公路桥梁结构设计系统——GQJS") = MsgBoxResult.Yes Then
                        ' yy is put back to depth-from-top because label 1 measures it that way.
                        yy = HH - yy
                        GoTo 1
                    Else
                        GoTo 3
                    End If
                End If
                ' On the first pass f2 = 0, so the loop always takes at least one step before it
                ' can stop.
                If Not (f2 = 0 Or f2 * S0 > 0) Then Exit Do
                h1 = h1 + ABS_3
                f2 = S0
            Loop
            '查找到最佳解
            If B1 < WUCHA100 Or b < WUCHA100 Then
                If MsgBox("截面特征值A、I、H、y比例失调无解！是否按不考虑截面顶面宽度B值情况再试？", 4 + 0, "公路桥梁结构设计系统——GQJS") = MsgBoxResult.Yes Then
                    yy = HH - yy
                    GoTo 1
                Else
                    GoTo 3
                End If
            End If

            ' Profile from top to bottom: width b over 0..HH/8, web B1 over HH/8..HH−h1, then ww
            ' over HH−h1..HH.
            aa1 = HH / 8
            h2 = HH - h1
            'I形截面顶板宽
            SSC(1, total + 1) = b
            SSC(2, total + 1) = 0
            SSC(3, total + 1) = 0
            'I形截面顶板宽度（下标－5）倒角外侧
            SSC(1, total + 2) = b
            SSC(2, total + 2) = aa1
            SSC(3, total + 2) = 0
            'I形截面腹板厚度（下标－4）1/8高处
            SSC(1, total + 3) = B1
            SSC(2, total + 3) = aa1
            SSC(3, total + 3) = 0
            'I形截面腹板厚度（下标+0）7/8高处
            SSC(1, total + 4) = B1
            SSC(2, total + 4) = h2
            SSC(3, total + 4) = 0
            'I形截面底板厚度（下标+1）倒角外侧
            SSC(1, total + 5) = ww
            SSC(2, total + 5) = h2
            SSC(3, total + 5) = 0
            'I形截面底板厚度（下标+2）
            SSC(1, total + 6) = ww
            SSC(2, total + 6) = HH
            SSC(3, total + 6) = 0
            ChangeSSC = True
            GoTo 3
        End If
1:
        '翼缘板微元重力＋腹板厚度＝截面宽度B,截面面积 A 一定，设截面高度为方程
        If yy > 0 Then
            ' Second form: flanges of fixed thickness HH/8, top width a0, web B1, bottom width b.
            ' The search runs over b until the centroid depth matches yy.
            h1 = HH * HH
            b = AA / HH
            i1 = 0
            aa1 = HH * HH * HH / 512
            ' aa1 = (HH/8)³. S0, F1 and f2 are the inertias per unit width of the top flange, web
            ' and bottom flange about the depth yy. For F1, (3HH/4)³/12 = 18·aa1.
            S0 = aa1 / 12 + HH / 8 * (yy - HH / 16) * (yy - HH / 16)
            F1 = aa1 * 18 + 3 * HH / 4 * (yy - HH / 2) * (yy - HH / 2)
            f2 = aa1 / 12 + HH / 8 * (yy - 15 * HH / 16) * (yy - 15 * HH / 16)
            Do
                B1 = (ii - 8 * AA * S0 / HH - b * (f2 - S0)) / (F1 - 6 * S0)
                a0 = 8 * AA / HH - 6 * B1 - b
                ' c0 is yy minus the depth of the centroid. The first moments are a0·HH²/128,
                ' 48·B1·HH²/128 and 15·b·HH²/128, all divided by AA.
                c0 = yy - h1 * (a0 + 48 * B1 + 15 * b) / 128 / AA
                '求解第 i1次
                i1 = i1 + 1
                '个失调无解'
                If i1 > 1000 Or a0 < 0 Or B1 < 0 Or b < 0 Then
                    If MsgBox("截面特征值A、I、H、y比例失调无解！是否按不考虑截面形心位置y 值情况再试？", 4 + 0, "公路桥梁结构设计系统——GQJS") = MsgBoxResult.Yes Then
                        GoTo 31
                    Else
                        GoTo 3
                    End If
                End If
                If Not (Math.Abs(c0) > MINWUCHA) Then Exit Do
                ' Finite-difference Newton step. It evaluates the residual k1 at b + ABS_3, then
                ' sets b to b_old − ABS_3·c0/(k1 − c0). The extra −ABS_3 undoes the trial
                ' increment.
                b = b + ABS_3
                B1 = (ii - 8 * AA * S0 / HH - b * (f2 - S0)) / (F1 - 6 * S0)
                a0 = 8 * AA / HH - 6 * B1 - b
                k1 = yy - h1 * (a0 + 48 * B1 + 15 * b) / 128 / AA
                b = b - ABS_3 / (k1 - c0) * c0 - ABS_3
            Loop
            '求c和a的近似解'
            'I形截面顶板宽
            aa1 = HH / 8
            ' Profile: a0 over 0..HH/8, B1 over HH/8..7HH/8, b over 7HH/8..HH.
            h2 = 7 * HH / 8
            SSC(1, total + 1) = a0
            SSC(2, total + 1) = 0
            SSC(3, total + 1) = 0
            'I形截面顶板宽度（下标－5）倒角外侧
            SSC(1, total + 2) = a0
            SSC(2, total + 2) = aa1
            SSC(3, total + 2) = 0
            'I形截面腹板厚度（下标－4）1/8高处
            SSC(1, total + 3) = B1
            SSC(2, total + 3) = aa1
            SSC(3, total + 3) = 0
            'I形截面腹板厚度（下标+0）7/8高处
            SSC(1, total + 4) = B1
            SSC(2, total + 4) = h2
            SSC(3, total + 4) = 0
            'I形截面底板厚度（下标+1）倒角外侧
            SSC(1, total + 5) = b
            SSC(2, total + 5) = h2
            SSC(3, total + 5) = 0
            'I形截面底板厚度（下标+2）
            SSC(1, total + 6) = b
            SSC(2, total + 6) = HH
            SSC(3, total + 6) = 0
            ChangeSSC = True
            GoTo 3
        End If
31:
        '顶板和底板等厚的I形截面，翼缘厚度初值取0.3倍截面高度
        tf = 0.3 * HH
        Do
            ' Third form: a symmetric I-section with both flanges of thickness tf and width bf and
            ' a web of thickness tw. tw comes from I = bf·H³/12 − (bf − tw)·(H − 2tf)³/12 combined
            ' with A = 2·bf·tf + tw·(H − 2tf).
            H3 = HH * HH * HH
            Hw3 = (HH - 2 * tf) * (HH - 2 * tf) * (HH - 2 * tf)
            '腹板厚度
            tw = (AA * (H3 - Hw3) - 24 * tf * ii) / ((HH - 2 * tf) * (H3 - Hw3) - 2 * tf * Hw3)
            '翼缘宽度
            bf = 0.5 * (AA - (HH - 2 * tf) * tw) / tf
            ' A negative web means the flanges are too thick, so tf shrinks by the factor 0.6. The
            ' search stops asking at tf < 0.01·HH.
            If tw < 0 Then
                tf = 0.6 * tf
                If tf < 0.01 * HH Then
                    If MsgBox("截面特征值，A、I、H 比例失调，是否等效为矩形截面？", 4 + 0, "公路桥梁结构设计系统——GQJS") = MsgBoxResult.Yes Then
                        GoTo 2
                    Else
                        GoTo 3
                    End If
                End If
            Else
                ' A negative flange width means the flanges are too thin, so tf grows by the
                ' factor 1.2. It is bounded by the two flanges filling the whole height.
                If Not (bf < 0) Then Exit Do
                tf = 1.2 * tf
                If 2 * tf > HH Then
                    If MsgBox("截面特征值，A、I、H 比例失调，是否等效为矩形截面？", 4 + 0, "公路桥梁结构设计系统——GQJS") = MsgBoxResult.Yes Then
                        GoTo 2
                    Else
                        GoTo 3
                    End If
                End If
            End If
        Loop

        '设置截面数据
        'I形截面顶板宽
        SSC(1, total + 1) = bf
        ' Profile: bf over 0..tf, tw over tf..HH−tf, bf over HH−tf..HH.
        SSC(2, total + 1) = 0
        SSC(3, total + 1) = 0
        'I形截面顶板宽度（下标－5）倒角外侧
        SSC(1, total + 2) = bf
        SSC(2, total + 2) = tf
        SSC(3, total + 2) = 0
        'I形截面腹板厚度（下标－4）
        SSC(1, total + 3) = tw
        SSC(2, total + 3) = tf
        SSC(3, total + 3) = 0
        'I形截面腹板厚度（下标+0）
        SSC(1, total + 4) = tw
        SSC(2, total + 4) = HH - tf
        SSC(3, total + 4) = 0
        'I形截面底板厚度（下标+1）倒角外侧
        SSC(1, total + 5) = bf
        SSC(2, total + 5) = HH - tf
        SSC(3, total + 5) = 0
        'I形截面底板厚度（下标+2）
        SSC(1, total + 6) = bf
        SSC(2, total + 6) = HH
        SSC(3, total + 6) = 0
        ChangeSSC = True
        GoTo 3
2:
        '建立假想等效矩形，使其特性与实际截面的面积相等
        x1 = AA / HH
        ' Rectangle of width AA/HH. It keeps the area but ignores ii and yy. The first row is at
        ' depth 0 and the remaining five at HH.
        SSC(1, total + 1) = x1
        SSC(2, total + 1) = 0
        SSC(3, total + 1) = 0
        SSC(1, total + 2) = x1
        SSC(2, total + 2) = HH
        SSC(3, total + 2) = 0
        SSC(1, total + 3) = x1
        SSC(2, total + 3) = HH
        SSC(3, total + 3) = 0
        SSC(1, total + 4) = x1
        SSC(2, total + 4) = HH
        SSC(3, total + 4) = 0
        SSC(1, total + 5) = x1
        SSC(2, total + 5) = HH
        SSC(3, total + 5) = 0
        SSC(1, total + 6) = x1
        SSC(2, total + 6) = HH
        SSC(3, total + 6) = 0
        ChangeSSC = True
3:
    End Function


    Public Sub JiaoDiao2Line(ByRef X As Double, ByRef Y As Double, ByVal x1 As Double, ByVal y1 As Double, ByVal x2 As Double, ByVal Y2 As Double, ByVal x3 As Double, ByVal y3 As Double, ByVal x4 As Double, ByVal y4 As Double)
        ' Intersects the infinite lines through (x1,y1),(x2,Y2) and (x3,y3),(x4,y4). Both outputs
        ' −999 mark two parallel lines.
        On Error Resume Next
        ' A horizontal first line fixes Y = y1, and X is interpolated along the second line.
        If Math.Abs(Y2 - y1) < MINWUCHA And Math.Abs(y4 - y3) > MINWUCHA Then
            Y = y1
            X = x3 + (Y - y3) / (y4 - y3) * (x4 - x3)
        ElseIf Math.Abs(x4 - x3) < MINWUCHA And Math.Abs(x2 - x1) > MINWUCHA Then
            X = x3
            Y = y1 + (X - x1) / (x2 - x1) * (Y2 - y1)
        ElseIf (Math.Abs(Y2 - y1) < MINWUCHA And Math.Abs(y4 - y3) < MINWUCHA) Or (Math.Abs(x4 - x3) < MINWUCHA And Math.Abs(x2 - x1) < MINWUCHA) Then
            X = -999
            Y = -999
        Else
            Dim KK1 As Double, KK2 As Double, k As Double
            KK1 = (x2 - x1) / (Y2 - y1)
            KK2 = (y4 - y3) / (x4 - x3)
            k = KK1 * KK2
            ' KK1·KK2 = 1 means equal slopes. Example: lines (0,0)-(1,1) and (0,1)-(1,0) give k =
            ' −1, Y = 1/2 = 0.5 and X = 0.5.
            If Math.Abs(1 - k) < MINWUCHA Then
                X = -999
                Y = -999
            Else
                Y = (y3 + (x1 - x3) * KK2 - y1 * k) / (1 - k)
                X = x1 + (Y - y1) * KK1
            End If
        End If
    End Sub

    '对数组排序降序
    Public Sub paixu_d(ByVal aa As Double, ByRef n As Integer, ByVal a() As Double)
        ' Uses indices 1..n. n returns the count after de-duplication by paixu. The array argument
        ' is a reference type, so the caller sees the reordering.
        Dim k As Integer, i As Integer, temp As Double

        '调用排序函数，返回后进行降序排列
        Call paixu(aa, n, a)
        '如果降序排，则把排好序的数组逆序赋值
        For k = 1 To n \ 2
            ' Swapping k with n−k+1 for k up to n\2 reverses the order. An odd middle element
            ' stays in place.
            i = k
            temp = a(i)
            a(i) = a(n - i + 1) '将第k个元素的值放到倒数第k个中
            a(n - i + 1) = temp '将倒数第k个元素的值放到第k个中
        Next k
    End Sub

    '对数组排序升序，去除重复，返回唯一值
    Public Sub paixu(ByVal aa As Double, ByRef n As Integer, ByVal a() As Double)
        Dim i As Integer, j As Integer, k As Integer, temp As Double
        ' Fewer than two values need no sort and no de-duplication.
        If n < 2 Then
            Exit Sub
        End If
        On Error Resume Next
        '此循环语句会将从小到大排好序的数组返回
        For i = 1 To n
            ' Exchange sort on indices 1..n, ascending.
            For j = i + 1 To n
                If a(i) > a(j) Then
                    temp = a(j)
                    a(j) = a(i)
                    a(i) = temp
                End If
            Next j
        Next i
        ' A tolerance aa below MINWUCHA means sort only, and n is left unchanged.
        If aa < MINWUCHA Then Exit Sub
        '去除重复，返回唯一值
        k = 1
        For i = 1 To n - 1
            ' Each value is compared with the last value kept, not with its sorted neighbour.
            ' Example with aa = 0.001: 1, 1.0004, 2, 2.0003 keeps 1 and 2.
            If Math.Abs(a(k) - a(i + 1)) > aa Then '忽略小于可忽略精度的值
                k = k + 1
                a(k) = a(i + 1)
            End If
        Next i
        ' Raises the last kept value to the overall maximum. In the example this gives 1, 2.0003
        ' with n = 2.
        If a(k) < a(n) Then
            a(k) = a(n)
        End If
        n = k
    End Sub

    ''' <summary>
    ''' Takes the outline currently in JiemianTX and appends, for every matching element, that
    ''' element's own outline, moved vertically by the difference of SXZ column 3. NEQMX must be in
    ''' 1..JED. ij = 1 draws with the first argument set and any other value with the second.
    ''' </summary>
    Public Sub ADDFQMX(ByRef NEQMX As Integer, ByRef ij As Integer)
        '预处理最大内力点所在截面，使其截面边缘线过最大内力点。
        '采用后一组平截面过剪力自由面内一点的平行线偏移方法获得
        Dim k1 As Integer, lineCoord As Integer
        Dim k11 As Integer
        Dim nxs As Integer
        ' Scratch buffer for up to 1000 outline lines (rows 1..1000) of four coordinates.
        Dim JT0(1000, 4) As Double
        On Error Resume Next
        ' Set by drawHDM when the plate-outline path was taken. In that case no stacking is done.
        If ZBJIEMIANYN Then Exit Sub '合并轮廓线时,判断正标截面用到

        If NEQMX > 0 And NEQMX <= JED Then
            ' Keeps the starting outline first, because drawHDM below rebuilds JiemianTX and
            ' XIANSHU on each call.
            nxs = XIANSHU
            For k1 = 1 To XIANSHU
                For k11 = 1 To 4
                    JT0(k1, k11) = JiemianTX(k1, k11)
                Next k11
            Next k1
            For k1 = JED + 1 To JED + FJED '假定实体轮廓线按照总体系已编排好顺序了
                ' Only elements after JED whose JEOR(k1, 6) lies strictly between 0 and MAXJM0 are
                ' stacked. They must also match NEQMX in SXZ columns 1 and 5 within WUCHA100.
                If JEOR(k1, 6) > 0 And JEOR(k1, 6) < MAXJM0 Then
                    '剪力自由面内一二截面平行，截面尺寸不相等时。采用多数单元过大的小截面。过大小截面形心高度
                    If Math.Abs(SXZ(NEQMX, 1) - SXZ(k1, 1)) < WUCHA100 And Math.Abs(SXZ(NEQMX, 5) - SXZ(k1, 5)) < WUCHA100 Then
                        ElementWeb0(k1)
                        If ij = 1 Then
                            drawHDM(Nmax, row1, col1, Mi)
                        Else
                            drawHDM(Qmax, row2, col2, Mi)
                        End If
                        ' XIANSHU here is the line count just produced by drawHDM for element k1,
                        ' not the starting count.
                        For k11 = 1 To XIANSHU
                            nxs = nxs + 1
                            For lineCoord = 1 To 4
                                JT0(nxs, lineCoord) = JiemianTX(k11, lineCoord)
                            Next lineCoord
                            ' Only the y values (columns 2 and 4) move. Each line is shifted by
                            ' SXZ(k1, 3) − SXZ(NEQMX, 3).
                            JT0(nxs, 2) = JT0(nxs, 2) - SXZ(NEQMX, 3) + SXZ(k1, 3)
                            JT0(nxs, 4) = JT0(nxs, 4) - SXZ(NEQMX, 3) + SXZ(k1, 3)
                        Next k11
                    End If
                End If
            Next k1
            '把数据移回去
            XIANSHU = nxs
            ' ReDim clears JiemianTX before the collected lines are copied back, so JT0 is the
            ' only copy at this point.
            ReDim JiemianTX(XIANSHU * 2, 4)
            For k1 = 1 To XIANSHU
                For k11 = 1 To 4
                    JiemianTX(k1, k11) = JT0(k1, k11)
                Next k11
            Next k1
        End If
    End Sub

    ''' <summary>
    ''' Tidies JiemianTX in place in three steps: merging lines in a repeated pass, removing
    ''' zero-length lines, and snapping endpoints. Each row holds start (cols 1, 2) and end (cols 3,
    ''' 4).
    ''' </summary>
    Public Sub HeBingGongXian()
        Dim isw As Integer, jsw As Integer
        Dim k1 As Integer
        Dim n2 As Integer, k2 As Integer
        Dim SA As Integer, MH As Boolean
        Dim mhtz(2, 2) As Integer
        Dim df As Double
        Dim dff() As Double

        On Error Resume Next
        '消除平行线的线上孤立点，在对共线的进行合并

        ReDim dff(2)

110:    '按直线几何轮廓找到共线的直线，以端点自动找共线的直线, 位于同一条直线段的输入有顺序性，终点的x坐标不小于始点的x坐标。
        ' Kept lines are written back from row 1. The output row never passes isw, so rows not yet
        ' read are never overwritten.
        n2 = XIANSHU : XIANSHU = 0 : MH = False
        ' ReDim without Preserve resets every flag to False at the start of each pass.
        ReDim adjugN(n2)
        For isw = 1 To n2
            If adjugN(isw) Then GoTo 120
            ' k2 and k1 choose which endpoint is compared: 0 for the start columns and 2 for the
            ' end columns.
            For k2 = 0 To 2 Step 2
                For jsw = isw + 1 To n2
                    If adjugN(jsw) Then GoTo 140
                    For k1 = 0 To 2 Step 2
                        '第一种情况端点重合,规则是第二点抹到第一段的第三点上
                        If Math.Abs(JiemianTX(jsw, 1 + k1) - JiemianTX(isw, 1 + k2)) < WUCHA100 And Math.Abs(JiemianTX(isw, 2 + k2) - JiemianTX(jsw, 2 + k1)) < WUCHA100 Then
                            ' The same segment appears twice, in either direction. Both copies are
                            ' flagged and neither is written back, so an edge shared by two pieces
                            ' drops out.
                            If Math.Abs(JiemianTX(jsw, 3 - k1) - JiemianTX(isw, 3 - k2)) < WUCHA100 And Math.Abs(JiemianTX(isw, 4 - k2) - JiemianTX(jsw, 4 - k1)) < WUCHA100 Then
                                adjugN(isw) = True
                                adjugN(jsw) = True
                                GoTo 120
                            End If
                            ' The arguments are isw's far end, the shared point and jsw's far end.
                            If GongXian3D1(JiemianTX(isw, 3 - k2), JiemianTX(isw, 4 - k2), JiemianTX(isw, 1 + k2), JiemianTX(isw, 2 + k2), JiemianTX(jsw, 3 - k1), JiemianTX(jsw, 4 - k1)) Then
                                ' The far ends lie on opposite sides of the shared point in x and
                                ' in y. The two lines become one from far end to far end instead
                                ' of overlapping.
                                If ((JiemianTX(isw, 3 - k2) - JiemianTX(isw, 1 + k2)) * (JiemianTX(jsw, 3 - k1) - JiemianTX(isw, 1 + k2)) < WUCHA100) And ((JiemianTX(isw, 4 - k2) - JiemianTX(isw, 2 + k2)) * (JiemianTX(jsw, 4 - k1) - JiemianTX(isw, 2 + k2)) < WUCHA100) Then
                                    ' The merged line replaces isw, and jsw is flagged so it is
                                    ' skipped.
                                    XIANSHU = XIANSHU + 1
                                    JiemianTX(XIANSHU, 1) = JiemianTX(isw, 3 - k2)
                                    JiemianTX(XIANSHU, 2) = JiemianTX(isw, 4 - k2)
                                    JiemianTX(XIANSHU, 3) = JiemianTX(jsw, 3 - k1)
                                    JiemianTX(XIANSHU, 4) = JiemianTX(jsw, 4 - k1)
                                    adjugN(jsw) = True
                                    MH = True
                                    GoTo 120
                                End If
                            End If
                        End If
                    Next k1
140:
                Next jsw
            Next k2
            XIANSHU = XIANSHU + 1
            For k1 = 1 To 4
                JiemianTX(XIANSHU, k1) = JiemianTX(isw, k1)
            Next k1
120:
        Next isw
        ' Repeats the whole pass until a pass merges nothing, because a merged line may join
        ' another line.
        If MH Then GoTo 110
        ReDim adjugN(n2)
        n2 = XIANSHU : XIANSHU = 0
        For isw = 1 To n2
            If adjugN(isw) Then GoTo 160
            ' Lines shorter than WUCHA100 are removed. At most two neighbours touching the chosen
            ' end are collected in mhtz/dff.
            df = Math.Sqrt((JiemianTX(isw, 1) - JiemianTX(isw, 3)) * (JiemianTX(isw, 1) - JiemianTX(isw, 3)) + (JiemianTX(isw, 2) - JiemianTX(isw, 4)) * (JiemianTX(isw, 2) - JiemianTX(isw, 4)))
            If df < WUCHA100 Then
                SA = 0 : dff(1) = 0 : dff(2) = 0
                For jsw = 1 To n2
                    If adjugN(jsw) Or jsw = isw Then GoTo 170
                    For k2 = 0 To 2 Step 2
                        For k1 = 0 To 2 Step 2
                            If Math.Abs(JiemianTX(jsw, 1 + k1) - JiemianTX(isw, 1 + k2)) < WUCHA100 And Math.Abs(JiemianTX(isw, 2 + k2) - JiemianTX(jsw, 2 + k1)) < WUCHA100 Then
                                SA = SA + 1
                                mhtz(SA, 0) = jsw
                                mhtz(SA, 1) = k1
                                mhtz(SA, 2) = k2
                                dff(SA) = Math.Sqrt((JiemianTX(jsw, 1) - JiemianTX(jsw, 3)) * (JiemianTX(jsw, 1) - JiemianTX(jsw, 3)) + (JiemianTX(jsw, 2) - JiemianTX(jsw, 4)) * (JiemianTX(jsw, 2) - JiemianTX(jsw, 4)))
                                If SA = 2 Then GoTo 175
                            End If
                        Next k1
                    Next k2
170:            Next jsw
175:            If SA > 0 Then
                    ' The shorter neighbour is chosen, or the only one. Its touching end is moved
                    ' to the short line's other end, and the short line is dropped. A short line
                    ' with no neighbour is kept.
                    If dff(1) < dff(2) Or SA = 1 Then
                        jsw = mhtz(1, 0)
                        k1 = mhtz(1, 1)
                        k2 = mhtz(1, 2)
                    Else
                        jsw = mhtz(2, 0)
                        k1 = mhtz(2, 1)
                        k2 = mhtz(2, 2)
                    End If
                    JiemianTX(jsw, 1 + k1) = JiemianTX(isw, 3 - k2)
                    JiemianTX(jsw, 2 + k1) = JiemianTX(isw, 4 - k2)
                    adjugN(isw) = True
                    GoTo 160
                End If
            End If
            XIANSHU = XIANSHU + 1
            For k1 = 1 To 4
                JiemianTX(XIANSHU, k1) = JiemianTX(isw, k1)
            Next k1
160:    Next isw
        '添加逆序处理
        For isw = 1 To n2
            ' Each endpoint takes the exact coordinates of any endpoint within WUCHA100 in the
            ' same or a later row. Near-equal points become identical.
            For jsw = isw To n2
                For k2 = 0 To 2 Step 2
                    For k1 = 0 To 2 Step 2
                        If Math.Abs(JiemianTX(jsw, 1 + k1) - JiemianTX(isw, 1 + k2)) < WUCHA100 And Math.Abs(JiemianTX(isw, 2 + k2) - JiemianTX(jsw, 2 + k1)) < WUCHA100 Then
                            JiemianTX(isw, 1 + k2) = JiemianTX(jsw, 1 + k1)
                            JiemianTX(isw, 2 + k2) = JiemianTX(jsw, 2 + k1)
                        End If
                    Next k1
                Next k2
            Next jsw
        Next isw
    End Sub

    '生成单元计算的等代结构轮廓线，用于绘制正标结构内力图。
    Public Sub ZheBanLine(ByVal jmbh As Integer, ByVal i1 As Integer, ByVal i2 As Integer, ByVal QMXLF As Integer)
        ' Builds the outline of a plate section from SSC rows i1..i2. Rows pair up (i1, i1+1),
        ' (i1+2, i1+3) and so on. Each pair is a centreline segment, and SSC column 3 of its first
        ' row gives the thickness.
        Dim Count_c As Integer
        Dim q As Double, JMTXship As Integer
        Dim MXY As Double
        Dim h1 As Integer, h2 As Integer
        ' A pair gives 2 lines, or 4 with QMXLF = 1. With JVS(jmbh) rows this is at most
        ' 2·JVS(jmbh) lines, which the allocation covers.
        XIANSHU = JVS(jmbh) * 2
        ReDim JiemianTX(XIANSHU, 4)
        Count_c = 0
        For JMTXship = i1 To i2
            If (JMTXship - i1) Mod 2 = 1 Then
                q = Angle_p1_p2(SSC(1, JMTXship - 1), SSC(2, JMTXship - 1), SSC(1, JMTXship), SSC(2, JMTXship))
                '当前段实心的左边缘线
                Count_c = Count_c + 1
                ' Each end is shifted by half the thickness along (−sin q, cos q) for one edge and
                ' the opposite direction for the other. This direction is perpendicular to the
                ' angle q.
                JiemianTX(Count_c, 1) = SSC(1, JMTXship - 1) - 0.5 * Math.Sin(q) * SSC(3, JMTXship - 1)
                JiemianTX(Count_c, 2) = SSC(2, JMTXship - 1) + 0.5 * Math.Cos(q) * SSC(3, JMTXship - 1)
                JiemianTX(Count_c, 3) = SSC(1, JMTXship) - 0.5 * Math.Sin(q) * SSC(3, JMTXship - 1)
                JiemianTX(Count_c, 4) = SSC(2, JMTXship) + 0.5 * Math.Cos(q) * SSC(3, JMTXship - 1)
                '当前段实心的右边缘线
                Count_c = Count_c + 1
                JiemianTX(Count_c, 1) = SSC(1, JMTXship - 1) + 0.5 * Math.Sin(q) * SSC(3, JMTXship - 1)
                JiemianTX(Count_c, 2) = SSC(2, JMTXship - 1) - 0.5 * Math.Cos(q) * SSC(3, JMTXship - 1)
                JiemianTX(Count_c, 3) = SSC(1, JMTXship) + 0.5 * Math.Sin(q) * SSC(3, JMTXship - 1)
                JiemianTX(Count_c, 4) = SSC(2, JMTXship) - 0.5 * Math.Cos(q) * SSC(3, JMTXship - 1)
                '当前段的前边缘线
                If QMXLF = 1 Then '表示剪力自由面内主结截面
                    ' With QMXLF = 1 the two edges are closed by lines across both ends of the
                    ' segment.
                    Count_c = Count_c + 1
                    JiemianTX(Count_c, 1) = SSC(1, JMTXship - 1) + 0.5 * Math.Sin(q) * SSC(3, JMTXship - 1)
                    JiemianTX(Count_c, 2) = SSC(2, JMTXship - 1) - 0.5 * Math.Cos(q) * SSC(3, JMTXship - 1)
                    JiemianTX(Count_c, 3) = SSC(1, JMTXship - 1) - 0.5 * Math.Sin(q) * SSC(3, JMTXship - 1)
                    JiemianTX(Count_c, 4) = SSC(2, JMTXship - 1) + 0.5 * Math.Cos(q) * SSC(3, JMTXship - 1)
                    '当前段的后边缘线
                    Count_c = Count_c + 1
                    JiemianTX(Count_c, 1) = SSC(1, JMTXship) + 0.5 * Math.Sin(q) * SSC(3, JMTXship - 1)
                    JiemianTX(Count_c, 2) = SSC(2, JMTXship) - 0.5 * Math.Cos(q) * SSC(3, JMTXship - 1)
                    JiemianTX(Count_c, 3) = SSC(1, JMTXship) - 0.5 * Math.Sin(q) * SSC(3, JMTXship - 1)
                    JiemianTX(Count_c, 4) = SSC(2, JMTXship) + 0.5 * Math.Cos(q) * SSC(3, JMTXship - 1)

                End If
            End If
        Next JMTXship
        XIANSHU = Count_c
        ' Shifts all y values so the highest point becomes 0. Starting at −1000 assumes some y
        ' value lies above that.
        MXY = -1000
        For h1 = 1 To XIANSHU
            If MXY < JiemianTX(h1, 2) Then MXY = JiemianTX(h1, 2)
            If MXY < JiemianTX(h1, 4) Then MXY = JiemianTX(h1, 4)
        Next h1
        For h2 = 1 To XIANSHU
            JiemianTX(h2, 2) = JiemianTX(h2, 2) - MXY
            JiemianTX(h2, 4) = JiemianTX(h2, 4) - MXY
        Next h2
    End Sub

    '画单元分布弯矩图（广义弯矩关连关系式）
    Public Sub drawHDM(ByRef X As Double, ByRef jmbh As Integer, ByRef hxfd As Integer, ByRef QMXLF As Integer)
        ' Chooses how to draw section jmbh. SSC rows run from LeiJi(jmbh, JVS) + 1 for JVS(jmbh)
        ' rows. X is ByRef and can be overwritten from SSC.
        Dim Mx As Double
        Dim JMTXship As Integer
        Dim JMTXste As Integer
        Dim h1 As Integer

        On Error Resume Next
        '用实体截面形成边缘轮廓线
        h1 = hxfd
        JMTXship = READWRITE2D.LeiJi(jmbh, JVS) + 1 '总累加段数
        JMTXste = JMTXship + JVS(jmbh) - 1 '下标
        ' A last row whose column 3 is within ABS_3 of −11 selects the plate-outline path and sets
        ' ZBJIEMIANYN.
        If Math.Abs(SSC(3, JMTXste) + 11) < ABS_3 Then
            ZBJIEMIANYN = True
            If SolidChange Then Exit Sub
            ZheBanLine(jmbh, JMTXship, JMTXste, QMXLF)
        Else
            ' hxfd < 1 means the interval comes from the data. With a negative last column 3, h1
            ' is CInt of the first row's column 3, with banker's rounding and at least 1. X then
            ' comes from the second row.
            If hxfd < 1 Then
                If SSC(3, JMTXste) < 0 Then
                    h1 = CInt(SSC(3, JMTXship))
                    If h1 < 1 Then h1 = 1
                    X = SSC(3, JMTXship + 1)
                Else
                    h1 = 1
                End If
            End If
            ' Otherwise, with hxfd ≤ 1 and a non-negative last column 3, lgxHDM draws with
            ' interval 1 and the value 1000.
            If hxfd > 1 Or SSC(3, JMTXste) < 0 Then
                lgxHDM(jmbh, h1, 0, X, QMXLF) '隔几个截面画一个
            Else
                Mx = 1000
                lgxHDM(jmbh, 1, 0, Mx, QMXLF) '隔几个截面画一个，对正剪
            End If
            ' After lgxHDM the outline lines are merged and snapped. ZBJIEMIANYN is cleared so
            ' ADDFQMX will stack this section.
            ZBJIEMIANYN = False
            HeBingGongXian()
        End If
    End Sub

End Module
