' Paints the load layout and a scaled influence-line chart onto picture boxes, and sets the status
' text from a licence check. DrawHZ works on the current case index HZGK. It draws numbered
' point-load symbols, rows of arrows for span loads, and axle groups with an outline for each
' in-range vehicle, placing each one on the deck line given by LiMianZuoBiao_Z(LXJH, x).
' DrawHzxlfx reads the tabulated curve weiyiduan and writes the plot range of drawing area 3 into
' XminA/XmaxA/YminA/YmaxA before it draws through the _X_Y helpers. GongnengCHECK writes and reads
' keys in a file under Mypic_Path and returns True only when every check passes.
Imports System.Text.Encoding
Imports System.IO.MemoryStream
Imports Word = Microsoft.Office.Interop.Word
Imports System.Math
Imports Excel = Microsoft.Office.Interop.Excel
Imports System.ServiceModel

Partial Public Class MainForm
    Inherits System.Windows.Forms.Form

    '绘制汽车荷载
    '即在图旁添加汽车荷载位置(顺车道方向)
    Public Sub DrawHZ(ByVal p As PictureBox, ByVal e As PaintEventArgs)

        '如果试验车辆数为零则无图

        If HZGK < 1 Or Not HZ_Show Then Exit Sub

        ' Available B/W colors
        Dim Color0 As Color
        ' Jdl is the base size unit for every symbol below and LxDd is a quarter of it. cs is
        ' reused: as a signed arrow length for point and span loads, and as the rear x end of each
        ' vehicle outline.
        Dim Dy, X0, Y0, x1, x2, Jdl, LxDd, cs As Single
        Dim i, k As Integer
        ' A Static local keeps its value between paint calls, so the same warning text is queued
        ' only once instead of on every repaint.
        Static lastHzMsg As String
        '荷载位置绘制在距桥面左侧x0=0.01*Xmax处
        '即长度Xmax的1%，H=0.1m的前方向处


        If QCHZS(HZGK) > 0 Then
            ' With vehicles present, the unit comes from QCLXD(0, 1). Otherwise it is 1% of the x
            ' range of drawing area 0; for example, Xmax 120 and Xmin 20 give Jdl = 1 and LxDd =
            ' 0.25.
            Jdl = QCLXD(0, 1)
        Else
            Jdl = 0.01 * (XmaxA(0) - XminA(0))    '统一用
        End If
        LxDd = 0.25 * Jdl

        '绘制集中荷载
        '集中荷载的位置表示与指向应根据正确值确定
        '由横坐标-汽车荷载轴距。纵坐标-汽车荷载轴数组成
        For i = 1 To JZZLS(HZGK)
            ' The item whose number equals JZLShow is drawn red. The others are black when CCBZTU
            ' is set and green otherwise; the span-load and vehicle loops use the same rule with
            ' JBshow and QCShow.
            If i = JZLShow Then
                Color0 = Color.FromArgb(255, 0, 0) 'vbRed
            Else
                If CCBZTU Then
                    Color0 = Color.FromArgb(0, 0, 0)
                Else
                    Color0 = Color.FromArgb(0, 255, 0)
                End If
            End If

            ' The x position comes from column 0, and the y position is the deck elevation at that
            ' x plus the offset in column 2.
            X0 = JZZLXXD(i, 0, HZGK)
            Y0 = LiMianZuoBiao_Z(LXJH, X0) + JZZLXXD(i, 2, HZGK)

            pString(0, p, e, CStr(i), X0, Y0, Color0)
            '集中荷载加载方向及大小的标示，加载方向用三角箭头表示
            '即y的其成0.3m处表示的是0.3m的集中荷载标示，但其大小
            '计算时可能不是0.3m，此时集中荷载计算位置应在实际桥
            '面处
            cs = Sign(JZZLXXD(i, 3, HZGK)) * Jdl
            '正集中荷载加载(向下-竖盘为上-下，横盘为左）
            If JZZLXXI(i, HZGK) = 1 Then
                ' Type 1 draws a horizontal shaft of length 3*Jdl on the side set by the sign of
                ' column 3, with two head lines ending LxDd above and below it. When column 3 is
                ' zero, cs is 0 and the shaft has zero length.
                pLine(0, p, e, X0, Y0, X0 - 3 * cs, Y0, Color0)
                pLine(0, p, e, X0, Y0, X0 - cs, Y0 - LxDd, Color0)
                pLine(0, p, e, X0, Y0, X0 - cs, Y0 + LxDd, Color0)

            End If
            '旋转向量(由于顺时针转180wst_Angle=3.14)
            If JZZLXXI(i, HZGK) = 2 Then
                ' Type 2 draws a circle with both size arguments set to 1.5*LxDd, so its size does
                ' not depend on the load value.
                pCircle(0, p, e, X0, Y0, 1.5 * LxDd, 1.5 * LxDd, Color0)
            End If
            '负集中荷载加载(向上-竖盘为下-上，横盘为右）
            If JZZLXXI(i, HZGK) = 3 Then
                ' Type 3 draws a vertical shaft. With Jdl = 1 and a positive value, the shaft runs
                ' from Y0 to Y0-3 and the head lines end at (X0∓0.25, Y0-1). Any type other than 1
                ' to 3 gets only its number label.
                pLine(0, p, e, X0, Y0, X0, Y0 - 3 * cs, Color0)
                pLine(0, p, e, X0, Y0, X0 - LxDd, Y0 - cs, Color0)
                pLine(0, p, e, X0, Y0, X0 + LxDd, Y0 - cs, Color0)

            End If

        Next

        '绘制局部荷载
        For i = 1 To JBHZZS(HZGK)
            If i = JBshow Then
                Color0 = Color.FromArgb(255, 0, 0) 'vbRed
            Else
                If CCBZTU Then
                    Color0 = Color.FromArgb(0, 0, 0)
                Else
                    Color0 = Color.FromArgb(0, 255, 0)
                End If
            End If


            ' The two ends come from columns 1 and 2. The arrow height is only the sign of column
            ' 0 times Huatubili, so the size of the load does not change the drawing.
            X0 = JBHZXXD(i, 1, HZGK)
            x1 = JBHZXXD(i, 2, HZGK)
            cs = Sign(JBHZXXD(i, 0, HZGK)) * Huatubili

            ' The label sits at the midpoint of the two ends, at the mean of the deck elevations
            ' there.
            pString(0, p, e, CStr(i), (X0 + x1) / 2, (LiMianZuoBiao_Z(LXJH, X0) + LiMianZuoBiao_Z(LXJH, x1)) / 2, Color0)
            ' The step sign follows the order of the ends, so the loop runs whichever end is
            ' larger. With X0 = 10 and x1 = 15, arrows fall at 10, 12 and 14, and equal ends give
            ' a single arrow.
            If X0 > x1 Then
                Dy = -2
            Else
                Dy = 2
            End If

            ' Each arrow starts at the deck elevation at its own x, so the row follows the deck
            ' profile instead of a straight line.
            For x2 = X0 To x1 Step Dy
                pLine(0, p, e, x2, LiMianZuoBiao_Z(LXJH, x2), x2, LiMianZuoBiao_Z(LXJH, x2) - cs, Color0)
                pLine(0, p, e, x2, LiMianZuoBiao_Z(LXJH, x2), x2 - LxDd, LiMianZuoBiao_Z(LXJH, x2) - 0.3 * cs, Color0)
                pLine(0, p, e, x2, LiMianZuoBiao_Z(LXJH, x2), x2 + LxDd, LiMianZuoBiao_Z(LXJH, x2) - 0.3 * cs, Color0)
            Next
            ' The tail line joins the two ends exactly, even when the last arrow stops short of x1
            ' because of the step of 2.
            pLine(0, p, e, X0, LiMianZuoBiao_Z(LXJH, X0) - cs, x1, LiMianZuoBiao_Z(LXJH, x1) - cs, Color0)
        Next

        '绘制汽车荷载

        For i = 1 To QCHZS(HZGK)

            '判断相应的汽车类型是否在容许值范围内
            If QCHZXXI(i, 1, HZGK) > QCLXZS Or QCHZXXI(i, 1, HZGK) < 1 Then
                ' The bad vehicle is skipped and the rest are still drawn. The message is shown
                ' after painting, once for each distinct text.
                Dim hzMsg As String = "第" & HZGK & " 工况第" & i & "个汽车类型超出容许值范围 1 ～ " & QCLXZS & "，请调整 ！"
                ' The message is compared with the last one queued, so a vehicle that stays
                ' invalid gives a single box, not one per repaint.
                If hzMsg <> lastHzMsg Then
                    lastHzMsg = hzMsg
                    ' BeginInvoke posts the modal box to run after the paint handler returns, so
                    ' painting is not blocked by it.
                    Me.BeginInvoke(New Action(Sub() MsgBox(hzMsg, MsgBoxStyle.OkOnly, "桥梁荷载试验分析系统——BLT")))
                End If
                ' A type index outside 1 to QCLXZS would be used as a QCLXD row below, so that
                ' vehicle is skipped and drawing goes on with the next one.
                Continue For

            End If

            If i = QCShow Then
                Color0 = Color.FromArgb(255, 0, 0) 'vbRed
            Else
                If CCBZTU Then
                    Color0 = Color.FromArgb(0, 0, 0)
                Else
                    Color0 = Color.FromArgb(0, 255, 0)
                End If
            End If

            ' Y0 is fixed at the deck elevation of the first axle, so every axle and the outline
            ' share one baseline. cs keeps the first axle x for the rear end of the outline.
            X0 = QCHZXXD(i, 1, HZGK)
            Y0 = LiMianZuoBiao_Z(LXJH, X0)
            cs = X0
            '绘制汽车轴
            For k = 1 To 5
                ' Each later axle is shifted by the spacing QCLXD(type, 2k-1) times the multiplier
                ' in column 2. Start 10, multiplier 1 and spacings 3 and 1.4 for k = 2 and 3 give
                ' axles at 10, 13 and 14.4.
                If k > 1 Then X0 = X0 + QCHZXXI(i, 2, HZGK) * QCLXD(QCHZXXI(i, 1, HZGK), 2 * k - 1)
                ' An axle is drawn only when its value QCLXD(type, 2k) is non-zero. The position
                ' still advances past zero axles, so the later axles keep their spacing.
                If Abs(QCLXD(QCHZXXI(i, 1, HZGK), 2 * k)) > 0.0 Then
                    ' Each axle is a shaft from Y0 to Y0+3*Jdl, with head lines meeting at Y0 and
                    ' a circle centred at Y0+Jdl.
                    pLine(0, p, e, X0, Y0, X0, Y0 + 3 * Jdl, Color0)
                    pLine(0, p, e, X0, Y0, X0 - LxDd, Y0 + Jdl, Color0)
                    pLine(0, p, e, X0, Y0, X0 + LxDd, Y0 + Jdl, Color0)
                    pCircle(0, p, e, X0, Y0 + Jdl, 2 * Jdl, 2 * Jdl, Color0)
                End If
            Next
            '绘制汽车荷载连接标识
            X0 = X0 + QCHZXXI(i, 2, HZGK) * 2 * Jdl
            ' Both ends of the outline are pushed out by 2*Jdl times the multiplier: X0 forward
            ' past the last axle position and cs back past the first.
            cs = cs - QCHZXXI(i, 2, HZGK) * 2 * Jdl
            ' These four lines form a closed box from Y0 to Y0+4*Jdl between the two pushed-out
            ' ends.
            pLine(0, p, e, X0, Y0, cs, Y0, Color0)
            ' The vehicle number is printed only when CCBZTU is off.
            If Not CCBZTU Then pString(0, p, e, CStr(i), X0, Y0, Color0)
            pLine(0, p, e, X0, Y0, X0, Y0 + 4 * Jdl, Color0)
            pLine(0, p, e, X0, Y0 + 4 * Jdl, cs, Y0 + 4 * Jdl, Color0)
            pLine(0, p, e, cs, Y0 + 4 * Jdl, cs, Y0, Color0)
            ' These three lines add a raised shape above the cs end. It slants up to Y0+7*Jdl,
            ' runs across to cs plus 6*Jdl times the multiplier, then drops back to the box top.
            pLine(0, p, e, cs, Y0 + 4 * Jdl, cs + QCHZXXI(i, 2, HZGK) * 2 * Jdl, Y0 + 7 * Jdl, Color0)
            pLine(0, p, e, cs + QCHZXXI(i, 2, HZGK) * 6 * Jdl, Y0 + 7 * Jdl, cs + QCHZXXI(i, 2, HZGK) * 2 * Jdl, Y0 + 7 * Jdl, Color0)
            pLine(0, p, e, cs + QCHZXXI(i, 2, HZGK) * 6 * Jdl, Y0 + 7 * Jdl, cs + QCHZXXI(i, 2, HZGK) * 6 * Jdl, Y0 + 4 * Jdl, Color0)

        Next

    End Sub

    '绘制曲面效应线形分析
    '按固定值在值范围内滑动，求得结构的效应轨迹线
    Private Sub DrawHzxlfx(ByRef p As PictureBox, ByVal e As PaintEventArgs)

        ' Any runtime error, such as an index beyond the bounds of weiyiduan, skips only the
        ' failing statement, and drawing continues with the next one.
        On Error Resume Next

        Dim Scale As Single
        Dim TextString As String

        ' Loop counters
        Dim i, DrawNodei As Integer
        ' Available B/W colors
        Dim Color0, Color, ColorHz As Color
        Dim x0dz, Ux, Uy, labelY As Single

        ' JTST(HZGK, 4) picks the chart. Values 0, 1 and 2 plot columns 3, 2 and 1 divided by
        ' Mmax, Qmax and Nmax. Values 3 and 4 plot column 2 or column 1 divided by Qmax, and any
        ' other value draws nothing.
        If JTST(HZGK, 4) < 3 Then
            '影响线按节点算画图函数
            DrawNodei = Node_yxx
            '将所在截面算s=xGhs(i, HZGK)上下偏0.05s的值
            Scale = 0.005 * (weiyiduan(DrawNodei, 0) - weiyiduan(1, 0))
            ' Scale is 0.5% of the x span of the curve. For a span of 0 to 40, Scale is 0.2 and
            ' the side margin x0dz is 1.0.
            x0dz = 5 * Scale
            Color = Color.FromArgb(255, 0, 0) 'vbRed
            ColorHz = Color
            '定义图片坐标PictureX和Y轴的最大最小值
            XminA(3) = weiyiduan(1, 0) - x0dz
            ' The y range is fixed at ±1.1, so the divided values fit only while they stay within
            ' that band.
            YmaxA(3) = 1.1
            XmaxA(3) = weiyiduan(DrawNodei, 0) + x0dz
            YminA(3) = -1.1
            '加载数字的小桥面位置
            labelY = 2 * Scale
            ' The 0.005 threshold keeps a zero or tiny maximum from being used as a divisor.
            ' Vertical lines mark the first node, the last node and node NI, and NI's x is printed
            ' with two decimals at height labelY.
            If JTST(HZGK, 4) = 2 And Nmax > 0.005 Then
                pLine_X_Y(3, p, e, weiyiduan(1, 0), weiyiduan(0, 1) / Nmax, weiyiduan(1, 0), 0, ColorHz)
                pLine_X_Y(3, p, e, weiyiduan(DrawNodei, 0), weiyiduan(0, 1) / Nmax, weiyiduan(DrawNodei, 0), 0, ColorHz)
                pLine_X_Y(3, p, e, weiyiduan(NI, 0), weiyiduan(NI, 1) / Nmax, weiyiduan(NI, 0), 0, ColorHz)
                Ux = weiyiduan(NI, 0) - 2 * Scale
                TextString = Format(weiyiduan(NI, 0), "0.00")
                pString_X_Y(3, p, e, TextString, Ux, labelY, Color.FromArgb(255, 0, 0))
            End If
            If JTST(HZGK, 4) = 1 And Qmax > 0.005 Then
                pLine_X_Y(3, p, e, weiyiduan(1, 0), weiyiduan(0, 2) / Qmax, weiyiduan(1, 0), 0, Color.FromArgb(255, 0, 0))
                pLine_X_Y(3, p, e, weiyiduan(DrawNodei, 0), weiyiduan(0, 2) / Qmax, weiyiduan(DrawNodei, 0), 0, Color.FromArgb(255, 0, 0))
                pLine_X_Y(3, p, e, weiyiduan(Qi, 0), weiyiduan(Qi, 2) / Qmax, weiyiduan(Qi, 0), 0, Color.FromArgb(255, 0, 0))
                Ux = weiyiduan(Qi, 0) - 2 * Scale
                TextString = Format(weiyiduan(Qi, 0), "0.00")
                pString_X_Y(3, p, e, TextString, Ux, labelY, Color.FromArgb(255, 0, 0))
            End If
            If JTST(HZGK, 4) = 0 And Mmax > 0.005 Then
                pLine_X_Y(3, p, e, weiyiduan(1, 0), weiyiduan(0, 3) / Mmax, weiyiduan(1, 0), 0, Color)
                pLine_X_Y(3, p, e, weiyiduan(DrawNodei, 0), weiyiduan(0, 3) / Mmax, weiyiduan(DrawNodei, 0), 0, Color)
                pLine_X_Y(3, p, e, weiyiduan(Mi, 0), weiyiduan(Mi, 3) / Mmax, weiyiduan(Mi, 0), 0, Color)
                Ux = weiyiduan(Mi, 0) - 2 * Scale
                TextString = Format(weiyiduan(Mi, 0), "0.00")
                pString_X_Y(3, p, e, TextString, Ux, labelY, Color.FromArgb(255, 0, 0))
            End If
            ' These lines form the vertical axis from -1 to 1.1 at the first node, with a
            ' triangular head at 1.1.
            pLine_X_Y(3, p, e, weiyiduan(1, 0), -1, weiyiduan(1, 0), 1.1, Color.FromArgb(255, 0, 0))
            pLine_X_Y(3, p, e, weiyiduan(1, 0) - 0.1 * Scale, 0.9, weiyiduan(1, 0), 1.1, Color.FromArgb(255, 0, 0))
            pLine_X_Y(3, p, e, weiyiduan(1, 0) - 0.1 * Scale, 0.9, weiyiduan(1, 0) + 0.1 * Scale, 0.9, Color.FromArgb(255, 0, 0))
            pLine_X_Y(3, p, e, weiyiduan(1, 0) + 0.1 * Scale, 0.9, weiyiduan(1, 0), 1.1, Color.FromArgb(255, 0, 0))
            Ux = weiyiduan(1, 0) + 0.3 * Scale
            Uy = 1    '将y值置于线段中间
            pString_X_Y(3, p, e, "影响量", Ux, Uy, Color.FromArgb(0, 0, 0))
            '图中的箭头指针写法，能改善其中的x轴坐标字符串标识
            pLine_X_Y(3, p, e, weiyiduan(1, 0) - 0.5 * Scale, 0, weiyiduan(DrawNodei, 0) + 0.9 * Scale, 0, Color.FromArgb(255, 0, 0))
            ' These three lines close the arrowhead at the right end of the x axis, which runs
            ' from half a Scale before the first node to 0.9*Scale past the last.
            pLine_X_Y(3, p, e, weiyiduan(DrawNodei, 0) + 0.5 * Scale, 0.05, weiyiduan(DrawNodei, 0) + 0.9 * Scale, 0, Color.FromArgb(255, 0, 0))
            pLine_X_Y(3, p, e, weiyiduan(DrawNodei, 0) + 0.5 * Scale, 0.05, weiyiduan(DrawNodei, 0) + 0.5 * Scale, -0.05, Color.FromArgb(255, 0, 0))
            pLine_X_Y(3, p, e, weiyiduan(DrawNodei, 0) + 0.5 * Scale, -0.05, weiyiduan(DrawNodei, 0) + 0.9 * Scale, 0, Color.FromArgb(255, 0, 0))
            Ux = weiyiduan(DrawNodei, 0) + 0.2 * Scale
            Uy = Scale
            pString_X_Y(3, p, e, "X", Ux + Scale, Uy, Color.FromArgb(0, 0, 0))

            ' The curve is drawn as straight segments between consecutive rows, starting from row
            ' 0.
            For i = 1 To DrawNodei
                If JTST(HZGK, 4) = 2 And Nmax > 0.005 Then pLine_X_Y(3, p, e, weiyiduan(i - 1, 0), weiyiduan(i - 1, 1) / Nmax, weiyiduan(i, 0), weiyiduan(i, 1) / Nmax, ColorHz)
                If JTST(HZGK, 4) = 1 And Qmax > 0.005 Then pLine_X_Y(3, p, e, weiyiduan(i - 1, 0), weiyiduan(i - 1, 2) / Qmax, weiyiduan(i, 0), weiyiduan(i, 2) / Qmax, Color.FromArgb(255, 0, 0))
                If JTST(HZGK, 4) = 0 And Mmax > 0.005 Then pLine_X_Y(3, p, e, weiyiduan(i - 1, 0), weiyiduan(i - 1, 3) / Mmax, weiyiduan(i, 0), weiyiduan(i, 3) / Mmax, Color)
            Next
            '逐组测点绘制测试曲线
            '以曲线形式反映其线性关系
            x0dz = weiyiduan(1, 0)
            ' There are 11 ticks spaced 10*Scale apart, so together they cover half of the span.
            ' For a span of 40 with Scale 0.2, ticks fall every 2 units from the first node over
            ' 20 units.
            For i = 1 To 11
                pLine_X_Y(3, p, e, x0dz, -0.05, x0dz, 0.1, Color.FromArgb(255, 0, 0))
                Ux = x0dz - 0.2 * Scale
                Uy = -0.005
                pString_X_Y(3, p, e, Format(x0dz, "0.0"), Ux, Uy, Color.FromArgb(0, 0, 0))
                x0dz = x0dz + 10 * Scale
            Next
            Exit Sub
        Else
            '用于绘制影响线包络图
            If JTST(HZGK, 4) = 3 Then
                ' Mode 3 runs only when Qmax is positive. It uses a margin of 3*Scale, draws the
                ' curve in green and starts its segments at row 1, so row 0 is not joined to the
                ' curve.
                If Qmax > 0 Then
                    DrawNodei = Node_yxx
                    Scale = 0.005 * (weiyiduan(DrawNodei, 0) - weiyiduan(1, 0))
                    x0dz = 5 * Scale
                    XminA(3) = weiyiduan(1, 0) - 3 * Scale
                    YmaxA(3) = 1.1
                    XmaxA(3) = weiyiduan(DrawNodei, 0) + 3 * Scale
                    YminA(3) = -1.1
                    pLine_X_Y(3, p, e, weiyiduan(1, 0), weiyiduan(0, 2) / Qmax, weiyiduan(1, 0), 0, Color.FromArgb(0, 255, 0))
                    pLine_X_Y(3, p, e, weiyiduan(DrawNodei, 0), weiyiduan(0, 2) / Qmax, weiyiduan(DrawNodei, 0), 0, Color.FromArgb(0, 255, 0))
                    pLine_X_Y(3, p, e, weiyiduan(Qi, 0), weiyiduan(Qi, 2) / Qmax, weiyiduan(Qi, 0), 0, Color.FromArgb(0, 255, 0))
                    Ux = weiyiduan(Qi, 0) - 2 * Scale
                    Uy = 2 * Scale
                    TextString = Format(weiyiduan(Qi, 0), "0.00")
                    pString_X_Y(3, p, e, TextString, Ux, Uy, Color.FromArgb(0, 255, 0))
                    pLine_X_Y(3, p, e, weiyiduan(1, 0), -1, weiyiduan(1, 0), 1.1, Color.FromArgb(255, 0, 0))
                    pLine_X_Y(3, p, e, weiyiduan(1, 0) - 0.1 * Scale, 0.9, weiyiduan(1, 0), 1.1, Color.FromArgb(255, 0, 0))
                    pLine_X_Y(3, p, e, weiyiduan(1, 0) - 0.1 * Scale, 0.9, weiyiduan(1, 0) + 0.1 * Scale, 0.9, Color.FromArgb(255, 0, 0))
                    pLine_X_Y(3, p, e, weiyiduan(1, 0) + 0.1 * Scale, 0.9, weiyiduan(1, 0), 1.1, Color.FromArgb(255, 0, 0))
                    Ux = weiyiduan(1, 0) + 0.3 * Scale
                    Uy = 1   '将y值置于线段中间
                    pString_X_Y(3, p, e, "影响量", Ux, Uy, Color.FromArgb(0, 0, 0))
                    '图中的箭头指针写法，能改善其中的x轴坐标字符串标识
                    pLine_X_Y(3, p, e, weiyiduan(1, 0) - 0.5 * Scale, 0, weiyiduan(DrawNodei, 0) + 0.9 * Scale, 0, Color.FromArgb(255, 0, 0))
                    pLine_X_Y(3, p, e, weiyiduan(DrawNodei, 0) + 0.5 * Scale, 0.05, weiyiduan(DrawNodei, 0) + 0.9 * Scale, 0, Color.FromArgb(255, 0, 0))
                    pLine_X_Y(3, p, e, weiyiduan(DrawNodei, 0) + 0.5 * Scale, 0.05, weiyiduan(DrawNodei, 0) + 0.5 * Scale, -0.05, Color.FromArgb(255, 0, 0))
                    pLine_X_Y(3, p, e, weiyiduan(DrawNodei, 0) + 0.5 * Scale, -0.05, weiyiduan(DrawNodei, 0) + 0.9 * Scale, 0, Color.FromArgb(255, 0, 0))
                    Ux = weiyiduan(DrawNodei, 0) + 0.2 * Scale
                    Uy = Scale
                    pString_X_Y(3, p, e, "X", Ux + Scale, Uy, Color.FromArgb(0, 0, 0))
                    For i = 2 To DrawNodei
                        pLine_X_Y(3, p, e, weiyiduan(i - 1, 0), weiyiduan(i - 1, 2) / Qmax, weiyiduan(i, 0), weiyiduan(i, 2) / Qmax, Color.FromArgb(0, 255, 0))
                    Next
                    '逐组测点绘制测试曲线，以曲线形式反映其线性关系
                    x0dz = weiyiduan(1, 0)
                    For i = 1 To 11
                        pLine_X_Y(3, p, e, x0dz, -0.05, x0dz, 0.1, Color.FromArgb(255, 0, 0))
                        Ux = x0dz - 0.2 * Scale
                        Uy = -0.005
                        pString_X_Y(3, p, e, Format(x0dz, "0.0"), Ux, Uy, Color.FromArgb(0, 0, 0))
                        x0dz = x0dz + 10 * Scale
                    Next
                End If

            ElseIf JTST(HZGK, 4) = 4 Then
                ' Mode 4 repeats mode 3 but plots column 1 divided by Qmax.
                If Qmax > 0 Then
                    DrawNodei = Node_yxx
                    Scale = 0.005 * (weiyiduan(DrawNodei, 0) - weiyiduan(1, 0))
                    x0dz = 5 * Scale
                    XminA(3) = weiyiduan(1, 0) - 3 * Scale
                    YmaxA(3) = 1.1
                    XmaxA(3) = weiyiduan(DrawNodei, 0) + 3 * Scale
                    YminA(3) = -1.1
                    pLine_X_Y(3, p, e, weiyiduan(1, 0), weiyiduan(0, 1) / Qmax, weiyiduan(1, 0), 0, Color.FromArgb(0, 255, 0))
                    pLine_X_Y(3, p, e, weiyiduan(DrawNodei, 0), weiyiduan(0, 1) / Qmax, weiyiduan(DrawNodei, 0), 0, Color.FromArgb(0, 255, 0))
                    pLine_X_Y(3, p, e, weiyiduan(Qi, 0), weiyiduan(Qi, 1) / Qmax, weiyiduan(Qi, 0), 0, Color.FromArgb(0, 255, 0))
                    Ux = weiyiduan(Qi, 0) - 2 * Scale
                    Uy = 2 * Scale
                    TextString = Format(weiyiduan(Qi, 0), "0.00")
                    pString_X_Y(3, p, e, TextString, Ux, Uy, Color.FromArgb(0, 255, 0))
                    pLine_X_Y(3, p, e, weiyiduan(1, 0), -1, weiyiduan(1, 0), 1.1, Color.FromArgb(255, 0, 0))
                    pLine_X_Y(3, p, e, weiyiduan(1, 0) - 0.1 * Scale, 0.9, weiyiduan(1, 0), 1.1, Color.FromArgb(255, 0, 0))
                    pLine_X_Y(3, p, e, weiyiduan(1, 0) - 0.1 * Scale, 0.9, weiyiduan(1, 0) + 0.1 * Scale, 0.9, Color.FromArgb(255, 0, 0))
                    pLine_X_Y(3, p, e, weiyiduan(1, 0) + 0.1 * Scale, 0.9, weiyiduan(1, 0), 1.1, Color.FromArgb(255, 0, 0))
                    Ux = weiyiduan(1, 0) + 0.3 * Scale
                    Uy = 1   '将y值置于线段中间
                    pString_X_Y(3, p, e, "影响量", Ux, Uy, Color.FromArgb(0, 0, 0))
                    '图中的箭头指针写法，能改善其中的x轴坐标字符串标识
                    pLine_X_Y(3, p, e, weiyiduan(1, 0) - 0.5 * Scale, 0, weiyiduan(DrawNodei, 0) + 0.9 * Scale, 0, Color.FromArgb(255, 0, 0))
                    pLine_X_Y(3, p, e, weiyiduan(DrawNodei, 0) + 0.5 * Scale, 0.05, weiyiduan(DrawNodei, 0) + 0.9 * Scale, 0, Color.FromArgb(255, 0, 0))
                    pLine_X_Y(3, p, e, weiyiduan(DrawNodei, 0) + 0.5 * Scale, 0.05, weiyiduan(DrawNodei, 0) + 0.5 * Scale, -0.05, Color.FromArgb(255, 0, 0))
                    pLine_X_Y(3, p, e, weiyiduan(DrawNodei, 0) + 0.5 * Scale, -0.05, weiyiduan(DrawNodei, 0) + 0.9 * Scale, 0, Color.FromArgb(255, 0, 0))
                    Ux = weiyiduan(DrawNodei, 0) + 0.2 * Scale
                    Uy = Scale
                    pString_X_Y(3, p, e, "X", Ux + Scale, Uy, Color.FromArgb(0, 0, 0))
                    For i = 2 To DrawNodei
                        pLine_X_Y(3, p, e, weiyiduan(i - 1, 0), weiyiduan(i - 1, 1) / Qmax, weiyiduan(i, 0), weiyiduan(i, 1) / Qmax, Color.FromArgb(0, 255, 0))
                    Next
                    '逐组测点绘制测试曲线
                    '以曲线形式反映其线性关系
                    x0dz = weiyiduan(1, 0)
                    For i = 1 To 11
                        pLine_X_Y(3, p, e, x0dz, -0.05, x0dz, 0.1, Color.FromArgb(255, 0, 0))
                        Ux = x0dz - 0.2 * Scale
                        Uy = -0.005
                        pString_X_Y(3, p, e, Format(x0dz, "0.0"), Ux, Uy, Color.FromArgb(0, 0, 0))
                        x0dz = x0dz + 10 * Scale
                    Next
                End If
            End If
            Exit Sub
        End If

    End Sub

    ''' <summary>
    ''' Resizing only sets PictureNewPM and requests a repaint, so any rebuild waits for the next
    ''' paint.
    ''' </summary>
    Private Sub PicturePM_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles PicturePM.Resize
        PictureNewPM = True
        PicturePM.Invalidate()
    End Sub

    '系统加密验证子过程

    Public Function GongnengCHECK() As Boolean
        ' Any runtime error jumps to L0, leaving the result False and showing the failure text.
        On Error GoTo L0
        Dim mystring As String, path0, n2, n5 As String, n3 As Integer
        GongnengCHECK = False
        n2 = Mypic_Path + "\ElmeBex.bmp"
        path0 = n2
        ' Year times 12 plus month counts months in a row, so each new month, including the change
        ' from December to January, raises the value by one.
        n3 = Year(Now()) * 12 + Month(Now())
        n5 = FORMATL(n3, 10)

        ' The month value is written before any check runs, so it is stored even when a later
        ' check fails.
        WritePrivateFileString("Compatibility", "WINHR_Time1", n5, n2)

        '加密验证过程
        If RYDOGOPEN2010(n2) = 1957 Then

            n2 = path0
            ' Both calls must return 1957 before the file values are compared.
            If RYDOGCHECK(n2) = 1957 Then
                n2 = path0
                '用注册函数进行检查，计算机状态与待计算的录像文件夹是否正确

                n5 = My.Computer.Name + "-" + My.Computer.Info.OSVersion + "-" + CStr(My.Computer.Info.TotalPhysicalMemory)
                ' Only the leading part of the stored value, as long as the current machine
                ' string, is compared, so extra trailing text in the file does not cause a
                ' mismatch.
                mystring = GetPrivateFileString("Compatibility", "WINHRIP28", n2)
                mystring = Mid(mystring, 1, Len(n5))
                If mystring = n5 Then

                    mystring = GetPrivateFileString("Compatibility", "WINHR_Cur", n2)
                    ' The stored folder must equal Mypic_Path with a trailing backslash, so a
                    ' value without the backslash fails.
                    If mystring = Mypic_Path + "\" Then
                        ToolStripStatusLabel.Text = "桥梁荷载试验分析系统——BLT" + " (" + "系统运行正常，可存储数据" + ")"
                        ' This is the only path that returns True, and Exit Function keeps it from
                        ' reaching the failure text below.
                        GongnengCHECK = True
                        Exit Function
                    End If
                End If

            End If

        End If

' Control reaches this label after an error or by falling through any check that fails.
L0:
        ToolStripStatusLabel.ForeColor = Color.Red
        ToolStripStatusLabel.Text = "桥梁荷载试验分析系统——BLT" + " (" + "系统授权有问题不能存储数据，请与开发商联系！" + ")"
        ' The window title repeats the failure text together with the Vision value.
        Me.Text = "桥梁荷载试验分析系统——BLT" + " (" + Vision + ") (" + "系统授权有问题不能存储数据，请与开发商联系！" + ")"
        ToolStripStatusLabel.ForeColor = Color.Black
    End Function


End Class
