' Builds two-dimensional cross-section outlines for the bridge elements, measures their width, and
' supplies the plane geometry helpers those routines use. JieMianKuanDu first calls ElementWeb0,
' which copies one element's section number, piece count, spacing and flags into module-level
' variables. It then hands them to lgxHDM (or drawHDM) to fill the shared table JiemianTX, whose
' rows are segments x1, y1, x2, y2 and whose used length is XIANSHU. lgxHDM cuts the SSC point
' data into hxfds lateral pieces centred about x = 0 and shifts the result so its top is at y = 0,
' and only then is the table scanned for width. The remaining functions stand alone: a
' vertical-curve elevation, an interpolated height, and point, line, triangle and quadrilateral
' tests that build on one another.
Imports System.math
Partial Module Common2D
'2008.5.1
'常数
    Public Const pi As Double = 3.14159265359
'变截面，节段，横向力等模型

    '箱梁横向分段的原理，将大的梯形或矩形（截面）划分为小的梯形或矩形，每一个小的分为两个三角形
    '输出三角形的三个顶点的坐标，故称为离散三角法，比梁模型法多了一个三角形
    '横向分段最小距离hxjj，先计算划分的小段数，hxfds，再进行一一划分
    Public Sub lgxHDM(ByVal jmbh As Integer, ByVal hxfds As Integer, _
    ByVal hxfdbh As Integer, ByVal hxjj As Double, ByVal QMXLF As Integer)
        '横向划分的小段数
        '横向分段的段号，0-所有分段，其它-具体的one段号
        '已经转换成对真实梯形、箱梁的划分
        Dim jj1 As Double, jj2 As Double, jj3 As Double, a4 As Double
        ' 以“0”比较，否则结果为无穷大
        If hxfds < 1 Then hxfds = 1
        ' Reserves eight rows per section point per piece. The plate branch uses four (forward
        ' walk, return walk and the mirrored copy of both), and XIANSHU is reset to the real row
        ' count by the filtering pass at the end.
        XIANSHU = JVS(jmbh) * hxfds * 8
        ' Columns 1–2 hold a segment's start point and columns 3–4 its end point; row 0 is not
        ' used.
        ReDim JiemianTX(XIANSHU, 4)
        Dim s1 As Integer, e1 As Integer, K1 As Integer
        Dim ig As Integer, ix1 As Integer, ixe As Integer, fuhaodk As Integer
        Dim v As Double, xpianyi As Double, nn As Integer
        Dim ic1 As Integer, ic2 As Integer, ic As Integer, mi1 As Integer, mie As Integer
        Dim kmax As Double, hmax As Double, hh As Double
        '单元号码起止，循环变量，辅助标识
        Dim Xn As Double, Yn As Double, Xn1 As Double, Yn1 As Double

        ' s1..e1 are the SSC columns holding the points of section jmbh, starting one past the
        ' value READWRITE2D.LeiJi returns; K1 counts the rows written so far.
        s1 = READWRITE2D.LeiJi(jmbh, JVS) + 1
        e1 = s1 + JVS(jmbh) - 1
        K1 = 0
        'jmbh单梁计算
        xpianyi = -hxjj * (hxfds - 1) / 2
        ' xpianyi is the x of the current piece's centre. Starting at -hxjj*(hxfds-1)/2 keeps the
        ' pieces symmetric about 0, e.g. hxfds = 3 and hxjj = 2 give centres -2, 0 and 2. A
        ' negative third value on the last point selects this marker-driven branch.
        If SSC(3, e1) < 0 Then
            '箱梁
            If Abs(SSC(3, e1) + 11) < ABS_3 Then
                ' With the -11 marker the outline comes from ZheBanLine, and K1 is set to the full
                ' capacity so the filtering pass scans every row of JiemianTX.
                ZheBanLine(jmbh, s1, e1, 0)
                K1 = XIANSHU
            Else
                For ig = 1 To hxfds
                    If hxfdbh = 0 Or ig = hxfdbh Then
                        '所有段 或 指定某段
                        fuhaodk = 1
                        ' fuhaodk = -1 is used when the first piece reuses the last piece's
                        ' points, so its x values are mirrored to the left.
                        If Abs(SSC(3, e1) + 1) < ABS_3 Then
                            '断开的单元
                            ic1 = s1
                            ic2 = e1
                        Else
                            '求该节段所包含的单元
                            '(1)小分段的起始单元号
                            For ic = s1 + 1 To e1
                                If Abs(SSC(3, ic) + 2) < ABS_3 Then
                                    '断开的单元
                                    ic1 = ic
                                    Exit For
                                End If
                            Next ic
                            ' And binds tighter than Or, so this reads (interior piece) or (only
                            ' one piece). Such pieces use the points from s1 up to just before the
                            ' -2 marker.
                            If ig > 1 And ig < hxfds Or hxfds = 1 Then
                                '中间段
                                ic2 = ic1 - 1
                                ic1 = s1
                            Else
                                '求该节段所包含的单元
                                '(2)小分段的结束单元号
                                If Abs(SSC(3, e1) + 2) < ABS_3 Then
                                    '断开的单元
                                    If ig = 1 Then fuhaodk = -1
                                    ' When the last point itself carries the -2 marker, the first
                                    ' and last pieces share the range ic1..e1, and the first is
                                    ' mirrored.
                                    ic2 = e1
                                Else
                                    For ic = ic1 + 1 To e1
                                        ' Otherwise a -3 marker after ic1 splits the tail: the
                                        ' first piece takes ic2..e1 and the last piece takes
                                        ' ic1..ic2-1.
                                        If Abs(SSC(3, ic) + 3) < ABS_3 Then
                                            '断开的单元
                                            ic2 = ic
                                            Exit For
                                        End If
                                    Next ic
                                    If ig = 1 Then
                                        ic1 = ic2
                                        ic2 = e1
                                    Else
                                        ic2 = ic2 - 1
                                    End If
                                End If
                            End If
                        End If
                        mi1 = ic1
                        mie = ic1
                        ' Each pass writes the segment from point ic-1 to point ic. mi1 marks
                        ' where the current closed outline began, so that the stroke joining two
                        ' separate outlines can be skipped.
                        For ic = ic1 + 1 To ic2
                            ' Point ic-1 has returned to the outline start mi1 after at least one
                            ' segment, so ic is pushed past the duplicate node into the next
                            ' outline. VB allows changing the counter inside the loop, and Next
                            ' still adds one afterwards.
                            If Abs(SSC(1, mi1) - SSC(1, ic - 1)) < ABS_3 And _
                             Abs(SSC(2, mi1) - SSC(2, ic - 1)) < ABS_3 And _
                                              ic > mi1 + 1 Then
                                '修正小段，跳过重节点
                                If mi1 = mie Then
                                    ic = ic + 1
                                Else
                                    ic = ic + 2
                                End If
                                If ic > ic2 Then Exit For
                                If ic + 2 <= ic2 Then
                                    ' If the point two back carries a marker one greater than
                                    ' point ic, ic steps back one and the new outline starts
                                    ' there; otherwise the new start is ic-1.
                                    If Abs(SSC(3, ic) - SSC(3, ic - 2) + 1) < ABS_3 Then
                                        ic = ic - 1 : mie = ic : mi1 = mie
                                    Else
                                        mi1 = ic - 1
                                    End If
                                End If
                            End If

                            K1 = K1 + 1
                            '节段的四个点
                            JiemianTX(K1, 1) = xpianyi + fuhaodk * SSC(1, ic - 1)
                            JiemianTX(K1, 2) = SSC(2, ic - 1)
                            JiemianTX(K1, 3) = xpianyi + fuhaodk * SSC(1, ic)
                            JiemianTX(K1, 4) = SSC(2, ic)
                        Next ic
                    End If
                    ' The centre advances after every piece, drawn or not, so a single requested
                    ' piece (hxfdbh > 0) still lands at its own offset.
                    xpianyi = xpianyi + hxjj
                Next ig
            End If
        Else
            '板梁
            ' 分段长度
            jj1 = hxjj
            '取长点的长段
            If xuanzhongdanyuan > 0 And xuanzhongdanyuan <= JED Then jj1 = jj1 - QMXHXFDJG
            ' jj1 is the clear width of one piece. For a selected main element (1..JED, set by
            ' ElementWeb0), the gap QMXHXFDJG is subtracted from it.
            For ig = 1 To hxfds
                If hxfdbh = 0 Or ig = hxfdbh Then
                    '所有段 或 指定某段
                    nn = 0
                    ' Each piece is built as its right half (outer walk forward, inner walk back)
                    ' and then mirrored about xpianyi. With QMXLF = 1, SSC(3, ·) offsets both
                    ' walks; otherwise the inner walk runs along x = xpianyi.
                    If QMXLF = 1 Then
                        Xn = xpianyi + SSC(3, s1) / 2 / hxfds
                    Else
                        Xn = xpianyi
                    End If
                    Yn = 0#
                    For ic = s1 To e1
                        K1 = K1 + 1
                        nn = nn + 1
                        If QMXLF = 1 Then
                            ' The section half-width SSC(1, ic)/2 is shared among the hxfds
                            ' pieces.
                            Xn1 = xpianyi + (SSC(1, ic) + SSC(3, ic)) / 2 / hxfds
                        Else
                            Xn1 = xpianyi + SSC(1, ic) / 2 / hxfds
                        End If
                        ' Beyond half the clear width, interior pieces are clamped to their own
                        ' edge, while end pieces take the full half-width shifted back by
                        ' jj1*(hxfds-1)/2. Example with hxfds = 3, jj1 = 2, SSC(1) = 8: piece 2
                        ' gives 1.33 and is clamped to 1; piece 3 gives 2 + 4 - 2 = 4, the true
                        ' outer edge.
                        If Xn1 - xpianyi > jj1 / 2 Then
                            If ig > 1 And ig < hxfds Then
                                Xn1 = xpianyi + jj1 / 2
                            Else
                                '一样的点区分起点、终点，起点和终点的顺序不同
                                If QMXLF = 1 Then
                                    Xn1 = xpianyi + (SSC(1, ic) + SSC(3, ic)) / 2
                                Else
                                    Xn1 = xpianyi + SSC(1, ic) / 2
                                End If
                                Xn1 = Xn1 - jj1 * (hxfds - 1) / 2
                            End If
                        End If
                        Yn1 = SSC(2, ic)
                        JiemianTX(K1, 1) = Xn
                        JiemianTX(K1, 2) = Yn
                        JiemianTX(K1, 3) = Xn1
                        JiemianTX(K1, 4) = Yn1
                        Xn = Xn1
                        Yn = Yn1
                    Next ic

                    ' Return walk along the inner edge, from the last point back to the first.
                    For ic = e1 To s1 Step -1
                        K1 = K1 + 1
                        nn = nn + 1
                        If QMXLF = 1 Then
                            Xn1 = xpianyi + SSC(3, ic) / 2 / hxfds
                        Else
                            Xn1 = xpianyi + 0#
                        End If
                        Yn1 = SSC(2, ic)
                        JiemianTX(K1, 1) = Xn
                        JiemianTX(K1, 2) = Yn
                        JiemianTX(K1, 3) = Xn1
                        JiemianTX(K1, 4) = Yn1
                        Xn = Xn1
                        Yn = Yn1
                    Next ic

                    '20110515,负剪力
                    For ic = 1 To nn
                        ' Mirrors the nn rows just written about xpianyi. An x beyond xpianyi +
                        ' jj1/2, meaning an end piece's outer edge, maps instead to xpianyi -
                        ' jj1/2, which is the joint with the neighbouring piece. In the example,
                        ' piece 3's edge at 4 becomes 1, matching piece 2's right edge.
                        K1 = K1 + 1
                        If JiemianTX(K1 - nn, 1) - xpianyi > jj1 / 2 And hxfds > 1 Then
                            JiemianTX(K1, 1) = xpianyi - jj1 / 2
                        Else
                            JiemianTX(K1, 1) = -JiemianTX(K1 - nn, 1) + 2 * xpianyi
                        End If
                        JiemianTX(K1, 2) = JiemianTX(K1 - nn, 2)
                        If JiemianTX(K1 - nn, 3) - xpianyi > jj1 / 2 And hxfds > 1 Then
                            JiemianTX(K1, 3) = xpianyi - jj1 / 2
                        Else
                            JiemianTX(K1, 3) = -JiemianTX(K1 - nn, 3) + 2 * xpianyi
                        End If
                        JiemianTX(K1, 4) = JiemianTX(K1 - nn, 4)
                    Next ic
                    ' Piece 1 is flipped about its centre so its wide side faces left; at ig = 1
                    ' the table holds only this piece's rows. In the example its edge at 0 becomes
                    ' -4 and its joint at -3 becomes -1, so the pieces span -4..-1, -1..1 and
                    ' 1..4.
                    If ig = 1 Then
                        For ic = 1 To K1
                            JiemianTX(ic, 1) = 2 * xpianyi - JiemianTX(ic, 1)
                            JiemianTX(ic, 3) = 2 * xpianyi - JiemianTX(ic, 3)
                        Next ic
                    End If
                End If
                xpianyi = xpianyi + hxjj
            Next ig
        End If
        ' Kept rows are copied down over discarded ones. A row is dropped if it is shorter than
        ' ABS_3, or if it is vertical at one of 2*hxfds-1 positions from -hxjj*(hxfds-1)/2. Those
        ' positions are spaced hxjj/2 when all pieces are drawn (-2, -1, 0, 1, 2 in the example)
        ' and hxjj for one piece.
        XIANSHU = 0
        For ig = 1 To K1
            '取线段由 两个相同节点的节点 表示
            v = Sqrt((JiemianTX(ig, 1) - JiemianTX(ig, 3)) * (JiemianTX(ig, 1) - JiemianTX(ig, 3)) + (JiemianTX(ig, 2) - JiemianTX(ig, 4)) * (JiemianTX(ig, 2) - JiemianTX(ig, 4)))
            If v < ABS_3 Then GoTo lb1
            Xn = -hxjj * (hxfds - 1) / 2
            For ic = 1 To hxfds * 2 - 1
                If Abs(JiemianTX(ig, 1) - Xn) < ABS_3 And Abs(JiemianTX(ig, 3) - Xn) < ABS_3 Then GoTo lb1
                If hxfdbh = 0 Then Xn = Xn + 0.5 * hxjj Else Xn = Xn + hxjj
            Next ic
            XIANSHU = XIANSHU + 1
            For ic = 1 To 4
                JiemianTX(XIANSHU, ic) = JiemianTX(ig, ic)
            Next ic
lb1:
        Next ig
        ' Shifts y so the highest endpoint is 0. The search starts at -1000, so this assumes the
        ' outline lies above that level.
        hmax = -1000#
        For ic = 1 To XIANSHU
            If hmax < JiemianTX(ic, 2) Then
                hmax = JiemianTX(ic, 2)
            End If
            If hmax < JiemianTX(ic, 4) Then
                hmax = JiemianTX(ic, 4)
            End If
        Next ic
        For ic = 1 To XIANSHU
            JiemianTX(ic, 2) = JiemianTX(ic, 2) - hmax
            JiemianTX(ic, 4) = JiemianTX(ic, 4) - hmax
        Next ic
    End Sub

    ''' <summary>
    ''' Returns the horizontal extent of element NE's outline and passes its right-most x back
    ''' through Xmax. ij = 1 uses the row1/col1/Nmax set and any other value uses row2/col2/Qmax. m
    ''' = 0 measures every endpoint, m = 1 only the lower band, and other values only the upper
    ''' band.
    ''' </summary>
    Function JieMianKuanDu(ByRef NE As Integer, ByRef ij As Integer, ByRef m As Integer, ByRef hxfdbh As Integer, ByRef Xmax As Double) As Double
        '单元,N(M)Q-1 2 ,最大高点<...=0,0<,其它
        Dim nn As Integer, fd As Integer
        Dim ymax As Double, ymin As Double, X As Double
        Dim yy As Double

        On Error Resume Next
        ElementWeb0(NE)
        ' ElementWeb0 must run first, since it fills the variables read here. For lgxHDM these
        ' become the section number, piece count, spacing and QMXLF, and hxfdbh = 0 instead builds
        ' all pieces through drawHDM and ADDFQMX.
        If hxfdbh = 0 Then
            If ij = 1 Then
                drawHDM(Nmax, row1, col1, Mi)
            Else
                drawHDM(Qmax, row2, col2, Mi)
            End If
            ADDFQMX(NE, ij)
        Else
            If ij = 1 Then
                lgxHDM(row1, col1, hxfdbh, Nmax, Mi)
            Else
                lgxHDM(row2, col2, hxfdbh, Qmax, Mi)
            End If
        End If
        ' ymin and ymax cover both y columns (2 and 4) of every row, with fd stepping 0 then 2.
        ymax = -1000.0#
        ymin = 1000.0#
        For nn = 1 To XIANSHU
            fd = 0
            Do While fd <= 2
                If ymin > JiemianTX(nn, 2 + fd) Then
                    ymin = JiemianTX(nn, 2 + fd)
                End If
                If ymax < JiemianTX(nn, 2 + fd) Then
                    ymax = JiemianTX(nn, 2 + fd)
                End If
                fd = fd + 2
            Loop
        Next nn
        X = Double.MaxValue
        Xmax = Double.MinValue
        ' fd sets the row stride, every fourth row when ZBJIEMIANYN is set. A For loop evaluates
        ' its Step once, so reusing fd inside as a column offset does not change the stride.
        If ZBJIEMIANYN Then fd = 4 Else fd = 1
        If m = 0 Then
            For nn = 1 To XIANSHU Step fd
                fd = 0
                Do While fd <= 2
                    If X > JiemianTX(nn, 1 + fd) Then
                        X = JiemianTX(nn, 1 + fd)
                    End If
                    If Xmax < JiemianTX(nn, 1 + fd) Then
                        Xmax = JiemianTX(nn, 1 + fd)
                    End If
                    fd = fd + 2
                Loop
            Next nn
        Else
            If m = 1 Then
                ' After lgxHDM the top is at 0, so with ymin = -2 and ymax = 0 the threshold is
                ' -1.4, and only endpoints below it count.
                yy = 0.7 * ymin + 0.7 * ymax
                For nn = 1 To XIANSHU Step fd
                    fd = 0
                    Do While fd <= 2
                        If X > JiemianTX(nn, 1 + fd) And JiemianTX(nn, 2 + fd) < yy Then
                            X = JiemianTX(nn, 1 + fd)
                        End If
                        If Xmax < JiemianTX(nn, 1 + fd) And JiemianTX(nn, 2 + fd) < yy Then
                            Xmax = JiemianTX(nn, 1 + fd)
                        End If
                        fd = fd + 2
                    Loop
                Next nn
            Else
                ' The same example gives -0.6 here, and only endpoints above it count.
                yy = 0.3 * ymin + 0.7 * ymax
                For nn = 1 To XIANSHU Step fd
                    fd = 0
                    Do While fd <= 2
                        If X > JiemianTX(nn, 1 + fd) And JiemianTX(nn, 2 + fd) > yy Then
                            X = JiemianTX(nn, 1 + fd)
                        End If
                        If Xmax < JiemianTX(nn, 1 + fd) And JiemianTX(nn, 2 + fd) > yy Then
                            Xmax = JiemianTX(nn, 1 + fd)
                        End If
                        fd = fd + 2
                    Loop
                Next nn
            End If
        End If
        ' No endpoint qualified, which leaves the Double extremes in place; they are replaced so
        ' the result is -2000 and Xmax is -1000.
        If X > Xmax Then
            X = 1000.0#
            Xmax = -1000.0#
        End If
        JieMianKuanDu = Xmax - X
    End Function
    '//////////////////////////////////////////////////////////////////////////////////////////////////
    Function GongXian3D(ByVal x1 As Double, ByVal y1 As Double, ByVal x2 As Double, ByVal y2 As Double, ByVal x3 As Double, ByVal y3 As Double) As Boolean
        ' Twice the triangle's signed area compared against the absolute tolerance ABS_3; only x
        ' and y are used.
        If Abs((x1 - x2) * (y2 - y3) - (x2 - x3) * (y1 - y2)) < ABS_3 Then Return True Else Return False
    End Function
    ''' <summary>
    ''' The tolerance is scaled by |(x1-x2)(x2-x3)|, so it is relative to the x spans. The second
    ''' test accepts three nearly equal x values, a vertical line, without checking y.
    ''' </summary>
    Function GongXian3D1(ByVal x1 As Double, ByVal y1 As Double, ByVal x2 As Double, ByVal y2 As Double, ByVal x3 As Double, ByVal y3 As Double) As Boolean
        '三点共线，考虑误差
        '1。面积为 0
        If Abs((x1 - x2) * (y2 - y3) - (x2 - x3) * (y1 - y2)) <= WUCHA100 * Abs((x1 - x2) * (x2 - x3)) Then Return True
        '2某个点重合
        If Abs(x1 - x2) + Abs(x2 - x3) < WUCHA100 Then Return True
        Return False
    End Function

    ''' <summary>
    ''' Gives the elevation at station Xy on a vertical alignment. Grades run straight between dxdzs
    ''' vertices (stations xzh, elevations zgc), and each interior vertex is rounded with radius
    ''' rbj. daoxiandian_err records overlapping tangents or a runtime error.
    ''' </summary>
    Function LiMianZuoBiao_Z(ByVal lxjh As LuXianJiHeCanShu, ByVal Xy As Double) As Double
        Dim zzx(), qpcl(), Z_Z As Double, uz As Integer
        Dim fi1 As Double, FI2 As Double, fi3 As Double
        ReDim zzx(lxjh.dxdzs)
        ReDim qpcl(lxjh.dxdzs)
        On Error Resume Next
        daoxiandian_err = False
        ' End vertices have no curve, so their tangent length and offset are zero; this lets the
        ' overlap check at vertex 2 use qpcl(1).
        zzx(1) = 0
        qpcl(1) = 0
        zzx(lxjh.dxdzs) = 0
        qpcl(lxjh.dxdzs) = 0
        Z_Z = lxjh.zgc(1)
        On Error GoTo lb1
        For uz = 2 To lxjh.dxdzs - 1
            ' fi1 is the incoming grade and FI2 the outgoing grade. The tangent length is T =
            ' R*|fi1-FI2|/2 and zzx = ±T²/(2R). Example: grades 0.02 and -0.02 with R = 10000 give
            ' T = 200 and an offset of 2.
            fi1 = (lxjh.zgc(uz) - lxjh.zgc(uz - 1)) / (lxjh.xzh(uz) - lxjh.xzh(uz - 1))
            FI2 = (lxjh.zgc(uz) - lxjh.zgc(uz + 1)) / (lxjh.xzh(uz) - lxjh.xzh(uz + 1))
            fi3 = 0.5 * (fi1 - FI2)
            qpcl(uz) = Abs(fi3 * lxjh.rbj(uz))
            zzx(uz) = 0.5 * Sign(fi3) * qpcl(uz) * qpcl(uz) / lxjh.rbj(uz)
            ' Adjacent tangents must fit between their vertices, with a 0.1 allowance. A message
            ' is shown for each vertex that fails, and the calculation still continues.
            If (qpcl(uz) + qpcl(uz - 1) - (lxjh.xzh(uz) - lxjh.xzh(uz - 1))) > 0.1 Then
                daoxiandian_err = True
                MsgBox("第" & uz & "个竖曲线导线点处，切线重叠错！请修改数据！", , "公路桥梁结构设计系统——GQJS")
            End If
        Next uz
        If lxjh.xzh(lxjh.dxdzs) < lxjh.xzh(lxjh.dxdzs - 1) + qpcl(lxjh.dxdzs - 1) Then
            daoxiandian_err = True
        End If
        uz = 2
        ' Before the first curve, the first grade line from vertex 1 applies; after the last
        ' curve, the last grade line is extended from vertex dxdzs-1.
        If Xy <= lxjh.xzh(uz) - qpcl(uz) Then
            fi1 = (lxjh.zgc(uz) - lxjh.zgc(uz - 1)) / (lxjh.xzh(uz) - lxjh.xzh(uz - 1))
            Z_Z = lxjh.zgc(uz - 1) + (Xy - lxjh.xzh(uz - 1)) * fi1
        Else
            uz = lxjh.dxdzs - 1
            If Xy >= lxjh.xzh(uz) + qpcl(uz) Then
                FI2 = (lxjh.zgc(uz) - lxjh.zgc(uz + 1)) / (lxjh.xzh(uz) - lxjh.xzh(uz + 1))
                Z_Z = lxjh.zgc(uz) + (Xy - lxjh.xzh(uz)) * FI2
            Else
                ' Vertices are tested in order, so a station in the second half of curve uz-1 is
                ' caught there before vertex uz's straight-grade test could also match it.
                For uz = 2 To lxjh.dxdzs - 1
                    fi1 = (lxjh.zgc(uz) - lxjh.zgc(uz - 1)) / (lxjh.xzh(uz) - lxjh.xzh(uz - 1))
                    FI2 = (lxjh.zgc(uz) - lxjh.zgc(uz + 1)) / (lxjh.xzh(uz) - lxjh.xzh(uz + 1))
                    If Xy >= lxjh.xzh(uz - 1) And Xy <= lxjh.xzh(uz) - qpcl(uz) Then
                        Z_Z = lxjh.zgc(uz - 1) + (Xy - lxjh.xzh(uz - 1)) * fi1
                        Exit For
                        '圆弧起止
                    ElseIf Xy <= lxjh.xzh(uz) And Xy > lxjh.xzh(uz) - qpcl(uz) Then
                        ' First half of the curve: the incoming grade line minus s²/(2R), with s
                        ' measured from the curve start. The sign of zzx lowers a crest and raises
                        ' a sag. In the example, s = 200 at the vertex, giving 2 below zgc(uz).
                        Z_Z = lxjh.zgc(uz - 1) + (Xy - lxjh.xzh(uz - 1)) * fi1 - (0.5 * Sign(zzx(uz)) / lxjh.rbj(uz)) * (Xy - (lxjh.xzh(uz) - qpcl(uz))) * (Xy - (lxjh.xzh(uz) - qpcl(uz)))
                        Exit For
                        '圆弧中间部分
                    ElseIf Xy > lxjh.xzh(uz) And Xy < lxjh.xzh(uz) + qpcl(uz) Then
                        ' Second half: the outgoing grade line from the vertex, with s measured to
                        ' the curve end, so both halves meet at the vertex.
                        Z_Z = lxjh.zgc(uz) + (Xy - lxjh.xzh(uz)) * FI2 - (0.5 * Sign(zzx(uz)) / lxjh.rbj(uz)) * (Xy - (lxjh.xzh(uz) + qpcl(uz))) * (Xy - (lxjh.xzh(uz) + qpcl(uz)))
                        Exit For
                    End If
                Next uz
            End If
        End If
        LiMianZuoBiao_Z = Z_Z
        Exit Function
' Runtime errors after On Error GoTo land here, and the last computed value (zgc(1) if none) is
' returned with the flag set.
lb1:
        daoxiandian_err = True
        LiMianZuoBiao_Z = Z_Z
    End Function
    'ip公路线通过定位点的基础高度，用于空心墩单工况计算
    Function GetSCIP(ByVal ip As Integer) As Double
        ' If JYYL(ip) is 0, SCIP(ip, 3) is returned as is. Otherwise the element whose span
        ' SXZ(i,1)..SXZ(i,5) contains SCIP(ip,1) is found by a product of offsets ≤ 0. Columns 3→7
        ' and 4→8 are interpolated along it, and their difference minus SCIP(ip, 3) is returned.
        Dim je1 As Double, j As Double, je As Double
        Dim dy As Double, jd As Double
        Dim i As Integer
        If JYYL(ip) = 0 Then GetSCIP = SCIP(ip, 3) : Exit Function
        For i = 1 To JED
            If (SCIP(ip, 1) - SXZ(i, 1)) * (SCIP(ip, 1) - SXZ(i, 5)) <= 0 Then
                jd = SXZ(i, 3) + (SCIP(ip, 1) - SXZ(i, 1)) / (SXZ(i, 5) - SXZ(i, 1)) * (SXZ(i, 7) - SXZ(i, 3))
                dy = SXZ(i, 4) + (SCIP(ip, 1) - SXZ(i, 1)) / (SXZ(i, 5) - SXZ(i, 1)) * (SXZ(i, 8) - SXZ(i, 4))
                GetSCIP = jd - dy - SCIP(ip, 3)
                Exit Function
            End If
        Next i
        ' A point before the first element or past the last uses that end element, and the same
        ' formula then extrapolates.
        If SCIP(ip, 1) < SXZ(1, 1) Then i = 1
        If SCIP(ip, 1) > SXZ(JED, 5) Then i = JED
        jd = SXZ(i, 3) + (SCIP(ip, 1) - SXZ(i, 1)) / (SXZ(i, 5) - SXZ(i, 1)) * (SXZ(i, 7) - SXZ(i, 3))
        dy = SXZ(i, 4) + (SCIP(ip, 1) - SXZ(i, 1)) / (SXZ(i, 5) - SXZ(i, 1)) * (SXZ(i, 8) - SXZ(i, 4))
        GetSCIP = jd - dy - SCIP(ip, 3)
    End Function
    Function Distance2D(ByRef x1 As Double, ByRef y1 As Double, ByRef x2 As Double, ByRef y2 As Double) As Double
        Distance2D = Sqrt((x2 - x1) * (x2 - x1) + (y2 - y1) * (y2 - y1))
    End Function
    'p1->P2直线，以x正方向为0线，逆时针旋转
    Public Function Angle_p1_p2(ByVal x1 As Double, ByVal y1 As Double, ByVal x2 As Double, ByVal y2 As Double) As Double
        ' Gives the angle of p1→p2 in radians, counterclockwise from +x. Atan gives (-pi/2, pi/2)
        ' and pi is added when lx < 0, so results lie between -pi/2 and 3pi/2; e.g. (0,0)→(-1,-1)
        ' gives 5pi/4. Coincident points return 0, and vertical lines avoid dividing by lx.
        Dim ffi As Double, lx As Double, ly As Double
        Dim aa As Double

        ly = y2 - y1 : lx = x2 - x1
        If Abs(ly) < MINWUCHA And Abs(lx) < MINWUCHA Then
            ffi = 0 : GoTo lb111
        End If
        If ly > 0 And Abs(lx) < MINWUCHA Then ffi = pi_2 : GoTo lb111
        If ly < 0 And Abs(lx) < MINWUCHA Then ffi = -pi_2 : GoTo lb111
        ffi = Math.Atan(ly / lx)
        If lx < 0 Then
            ffi = pi + ffi
        End If
lb111:
        Angle_p1_p2 = ffi
    End Function
    'x0,y0是否在四边形(x1,y1),(x2,y2),(x3,y3),(x4,y4)内
    Function QUYU(ByVal x0 As Double, ByVal y0 As Double, ByVal x1 As Double, ByVal y1 As Double, _
       ByVal x2 As Double, ByVal y2 As Double, ByVal x3 As Double, ByVal y3 As Double, _
       ByVal x4 As Double, ByVal y4 As Double) As Boolean
        ' Splits the shape along the 1–3 diagonal into triangles 1-2-3 and 3-4-1. Vertices must
        ' therefore be given in order around the outline, with that diagonal inside it.
        If TriQUYU(x0, y0, x1, y1, x2, y2, x3, y3) Or TriQUYU(x0, y0, x3, y3, x4, y4, x1, y1) Then
            QUYU = True
        Else
            QUYU = False
        End If
    End Function
    '三角形(x0,y0),(x1,y1),(x2,y2)的面积
    Function triangleArea(ByVal x0 As Double, ByVal y0 As Double, ByVal x1 As Double, ByVal y1 As Double, _
     ByVal x2 As Double, ByVal y2 As Double) As Double
        ' Half the base |p1p2| times the height from p0 given by DianXianJu; a zero-length base
        ' gives 0.
        Dim jL As Double, distance As Double, L As Double
        L = DianXianJu(x0, y0, x1, y1, x2, y2)
        distance = Distance2D(x1, y1, x2, y2)
        triangleArea = 0.5 * distance * L
    End Function

    Function TriQUYU(ByVal x0 As Double, ByVal y0 As Double, ByVal x1 As Double, ByVal y1 As Double, _
     ByVal x2 As Double, ByVal y2 As Double, ByVal x3 As Double, ByVal y3 As Double) As Boolean
        Dim area As Double, area1 As Double, area2 As Double, area3 As Double
        ' The point is inside when the three sub-triangles it forms add up to the whole area
        ' within ABS_3; an outside point gives a larger sum.
        area1 = triangleArea(x0, y0, x2, y2, x3, y3)
        area2 = triangleArea(x0, y0, x1, y1, x3, y3)
        area3 = triangleArea(x0, y0, x1, y1, x2, y2)

        area = triangleArea(x1, y1, x2, y2, x3, y3)
        ' An exactly zero area falls back to onSegment for each side.
        If area = 0 Then
            If (onSegment(x2, y2, x3, y3, x0, y0)) Or (onSegment(x1, y1, x3, y3, x0, y0)) Or (onSegment(x1, y1, x2, y2, x0, y0)) Then TriQUYU = True Else TriQUYU = False
            Exit Function
        End If
        If Abs(area - area1 - area2 - area3) < ABS_3 Then
            TriQUYU = True
        Else
            TriQUYU = False
        End If
    End Function
    Function onSegment(ByVal p1x As Double, ByVal p1y As Double, ByVal p2x As Double, ByVal p2y As Double, ByVal x As Double, ByVal y As Double) As Boolean
        ' Inclusive bounding-box test; whether the point lies on the line itself is not checked.
        If x >= remin(p1x, p2x) And x <= remax(p1x, p2x) And y >= remin(p1y, p2y) And y <= remax(p1y, p2y) Then onSegment = True Else onSegment = False
    End Function
    Function remin(ByVal x1 As Double, ByVal x2 As Double) As Double
        If x1 > x2 Then remin = x2 Else remin = x1
    End Function
    Function remax(ByVal x1 As Double, ByVal x2 As Double) As Double
        If x1 < x2 Then remax = x2 Else remax = x1
    End Function
    '返回的是距离2004-9-4
    Function DianXianJu(ByVal x0 As Double, ByVal y0 As Double, ByVal x1 As Double, ByVal y1 As Double, ByVal x2 As Double, ByVal y2 As Double) As Double
        ' The line through p1 and p2 is written as A x - B y + C = 0, and the distance is |A x0 -
        ' B y0 + C|/sqrt(A²+B²). Example: line (0,0)-(2,0) and point (1,3) give 6/2 = 3. If p1 and
        ' p2 coincide, the distance to p1 is returned.
        Dim Aabc As Double, Babc As Double, Cabc As Double, JL As Double
        Aabc = y2 - y1
        Babc = x2 - x1
        Cabc = y1 * Babc - x1 * Aabc
        JL = Sqrt(Aabc * Aabc + Babc * Babc)
        If JL = 0 Then
            JL = Sqrt((x0 - x1) * (x0 - x1) + (y0 - y1) * (y0 - y1))
        Else
            JL = Abs(Aabc * x0 - Babc * y0 + Cabc) / JL
        End If
        DianXianJu = JL
    End Function
    ''' <summary>
    ''' Also returns the foot of the perpendicular in X, Y. Near-horizontal lines (tested first) and
    ''' near-vertical lines are handled directly. Otherwise X is where the line of slope k meets the
    ''' perpendicular of slope -1/k; e.g. line (0,0)-(1,1) and point (0,2) give X = 1, Y = 1,
    ''' distance √2.
    ''' </summary>
    Function DianXianJu2(ByVal x0 As Double, ByVal y0 As Double, ByVal x1 As Double, ByVal y1 As Double, ByVal x2 As Double, ByVal y2 As Double, ByRef X As Double, ByRef Y As Double) As Double
        '线上任意一点到直线的距离2006.2.17
        On Error Resume Next
        Dim Aabc As Double, Babc As Double, Cabc As Double, JL As Double, k As Double
        Aabc = y2 - y1
        Babc = x2 - x1
        If Abs(Aabc) < WUCHA100 Then
            JL = Abs(y0 - y1)
            Y = y1 : X = x0
            DianXianJu2 = JL
            Exit Function
        End If
        If Abs(Babc) < WUCHA100 Then
            JL = Abs(x0 - x1)
            Y = y0 : X = x1
            DianXianJu2 = JL
            Exit Function
        End If
        k = Aabc / Babc
        X = (y0 - y1 + k * x1 + x0 / k) / (k + 1 / k)
        Y = y1 + k * (X - x1)
        JL = Sqrt((x0 - X) * (x0 - X) + (y0 - Y) * (y0 - Y))
        DianXianJu2 = JL
    End Function
    ''根据单元号（NE)，得到某单元的数值，设置
    Function ElementWeb0(ByVal NE As Integer) As Boolean
        '某单元网格划分，截面号，层号
        On Error Resume Next
        ' Returns False without changes when NE is outside 1..JE0. Element ranges run one after
        ' another: 1..JED use the global QMX settings, then JED+1..JE0-JSCB use row NE-JED of the
        ' FQMXDYXX tables. The last JSCB elements use row NE-JE0+JSCB of the LSDYXX tables, which
        ' also set SJi and SJj.
        Dim hh As Integer
        hh = 0
        ElementWeb0 = False
        If NE < 1 Or NE > JE0 Then Exit Function
        row1 = JEOR(NE, 3)
        row2 = JEOR(NE, 4)
        ' lgxHDM reads xuanzhongdanyuan to decide whether to subtract the gap QMXHXFDJG.
        xuanzhongdanyuan = NE
        If NE <= JED Then
            col1 = QMXHXFDSHU
            col2 = QMXHXFDSHU
            Nmax = QMXHXFDJU
            Qmax = QMXHXFDJU
            Mi = QMXLISANFA
            ' Only main elements with two or more pieces can pass a Mi other than 1 to lgxHDM,
            ' where it arrives as QMXLF.
            If QMXHXFDSHU < 2 Then Mi = 1
        End If
        If NE > JED And NE <= JE0 - JSCB Then
            col1 = FQMXDYXXI(NE - JED, 1)
            col2 = FQMXDYXXI(NE - JED, 1)
            Nmax = FQMXDYXXD(NE - JED, 1)
            Qmax = FQMXDYXXD(NE - JED, 2)
            Mi = 1
        End If
        If NE > JE0 - JSCB Then
            col1 = LSDYXXI(NE - JE0 + JSCB)
            col2 = LSDYXXI(NE - JE0 + JSCB)
            Nmax = LSDYXXD(NE - JE0 + JSCB, 1)
            Qmax = LSDYXXD(NE - JE0 + JSCB, 2)
            Mi = 1
            SJi = LSDYXXD(NE - JE0 + JSCB, 3)
            SJj = LSDYXXD(NE - JE0 + JSCB, 4)
        End If
        ElementWeb0 = True
    End Function
End Module
