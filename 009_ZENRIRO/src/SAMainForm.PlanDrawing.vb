' Draws the plan view in view slot 3 and handles its zoom and preview actions. When PictureNewPM
' is set, the paint handler first runs PMSXZB to store each element's corner points in SXZBPM. It
' then runs PMSIZE to take their extents into XminA/YminA/XmaxA/YmaxA(3) and AdjustSIZE to fit the
' view, and after that DrawPM draws the view. All plan geometry uses one local frame, whose origin
' is the first start point and whose x axis runs toward the last end point, and changeXY maps
' points into it. pMouseUp completes a drag-zoom box, and the preview button prepares sections
' before it opens a modal 3D window.
Imports PRIDELIO
Imports System.Math
Imports System.Windows.Forms

Partial Public Class SAMainForm
    Inherits System.Windows.Forms.Form

#Region "桥墩图形"
    '----2014.3.11  墩身图形----
    Private Sub pMouseUp(ByVal ip As Integer, ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        On Error Resume Next
        ' Clearing this stops the paint handler from drawing the rubber-band rectangle on the next
        ' repaint.
        is_mouse_move = False
        Dim wx As Double, wy As Double
        wx = e.X : wy = e.Y
        ' Converts the release pixel to world coordinates of view ip in place, so it can be
        ' compared with XM0/YM0, the stored opposite corner.
        ScreenToWorld(ip, sender, wx, wy)

        If e.Button = Windows.Forms.MouseButtons.Left And key_code = 1 Then
            ' Orders the corners so the minimum is below the maximum: with XM0=10 and a release at
            ' x=4, XminA=4 and XmaxA=10. A release at exactly XM0 counts as a click and restores
            ' the full extents through SRSIZE instead of making a zero-width box.
            If wx < XM0(ip) Then
                XminA(ip) = wx
                XmaxA(ip) = XM0(ip)
            Else
                If wx = XM0(ip) Then
                    SRSIZE(XminA(ip), YminA(ip), XmaxA(ip), YmaxA(ip))
                Else
                    XminA(ip) = XM0(ip)
                    XmaxA(ip) = wx
                End If
            End If
            ' The same ordering is applied to y, with the same click rule.
            If wy < YM0(ip) Then
                YminA(ip) = wy
                YmaxA(ip) = YM0(ip)
            Else
                If wy = YM0(ip) Then
                    SRSIZE(XminA(ip), YminA(ip), XmaxA(ip), YmaxA(ip))
                Else
                    YminA(ip) = YM0(ip)
                    YmaxA(ip) = wy
                End If
            End If
            ' Fits the new window to the picture box, and the invalidate then repaints it with
            ' that window.
            AdjustSIZE(sender, XminA(ip), YminA(ip), XmaxA(ip), YmaxA(ip))
            sender.invalidate()
        End If

    End Sub
    ''' <summary>
    ''' Each item gets a world plan point first and is then passed through changeXY with the origin
    ''' and angle found below, so it lands in the same frame as the stored SXZBPM corners.
    ''' </summary>
    Public Sub DrawPM(ByVal p As PictureBox, ByVal e As System.Windows.Forms.PaintEventArgs)
        On Error Resume Next
        Dim x2 As Double, Y2 As Double, x1 As Double, Y1 As Double
        Dim jd As Integer, c As Color, j As Integer, k As Integer, i As Integer

        Dim disk As Double, rtz As Double, dt As Double, bj As Double, bz As Double
        Dim xs As Double, ys As Double, ang1 As Double
        Dim hw As Double, xp As Double, yp As Double
        Dim x0 As Double, Y0 As Double, ang0 As Double
        ' The ang0 these calls return is discarded, because the chord angle replaces it just
        ' below.
        PingMianZuoBiao_X_Y(x0, Y0, ang0, SXZ(1, 1))
        PingMianZuoBiao_X_Y(xs, ys, ang0, SXZ(JED, 5))

        ' This must match the frame PMSXZB used for SXZBPM, or the outlines and the overlays would
        ' not line up.
        ang0 = Angle_p1_p2(x0, Y0, xs, ys)

        c = Color.FromArgb(0, 0, 0)
        For jd = 1 To JED
            ' Corners 1–4 are the two edges of the start section and 5–8 those of the end section;
            ' the four lines draw both ends and both sides of the element outline.
            pLine(3, p, e, SXZBPM(jd, 1), SXZBPM(jd, 2), SXZBPM(jd, 3), SXZBPM(jd, 4), c)
            pLine(3, p, e, SXZBPM(jd, 5), SXZBPM(jd, 6), SXZBPM(jd, 7), SXZBPM(jd, 8), c)
            pLine(3, p, e, SXZBPM(jd, 1), SXZBPM(jd, 2), SXZBPM(jd, 5), SXZBPM(jd, 6), c)
            pLine(3, p, e, SXZBPM(jd, 7), SXZBPM(jd, 8), SXZBPM(jd, 3), SXZBPM(jd, 4), c)
            If (danyuanhao = True) Then
                ' The element number is placed at the average of its four corners.
                xs = (SXZBPM(jd, 1) + SXZBPM(jd, 3) + SXZBPM(jd, 5) + SXZBPM(jd, 7)) / 4.0
                ys = (SXZBPM(jd, 2) + SXZBPM(jd, 4) + SXZBPM(jd, 6) + SXZBPM(jd, 8)) / 4.0
                pString(3, p, e, jd, xs, ys, Color.FromArgb(255, 0, 0))
            End If
        Next
        ' Each beam mark reaches 0.6·LXJH.qmxqmjk to either side of the reference line.
        rtz = 0.6 * LXJH.qmxqmjk
        c = Color.FromArgb(0, 255, 0)
        '------绘制中心梁
        For j = 1 To JLB Step 1
            ' A mark is drawn only when the third JLBR column is positive.
            If JLBR(j, 3) > 0 Then
                '------下一节点
                PingMianZuoBiao_X_Y(xs, ys, ang1, SXZ(JE0 + j, 1), -rtz)

                changeXY(xs, ys, x0, Y0, ang0)

                PingMianZuoBiao_X_Y(x1, Y1, ang1, SXZ(JE0 + j, 1), rtz)
                changeXY(x1, Y1, x0, Y0, ang0)
                pLine(3, p, e, xs, ys, x1, Y1, c)

            End If
        Next j
        ' HZGK picks the active load case, and a value of zero or below skips every case overlay.
        If HZGK > 0 Then '绘制横隔梁
            c = Color.FromArgb(255, 0, 0)
            If JTST(HZGK, 1) < 3 Then
                ' Codes 1 and 2 shift the stored number by JED or JED+FJED to reach its SXZ row,
                ' and the result is capped at JE0.
                jd = JTST(HZGK, 2)
                If JTST(HZGK, 1) = 1 Then jd = jd + JED   '实际节点号
                If JTST(HZGK, 1) = 2 Then jd = jd + JED + FJED     '实际节点号 
                If jd > JE0 Then jd = JE0
                ' The marker station is the midpoint of either the start pair or the end pair of
                ' SXZ values.
                If JTST(HZGK, 3) = 1 Then
                    rtz = 0.5 * (SXZ(jd, 1) + SXZ(jd, 2))
                Else
                    rtz = 0.5 * (SXZ(jd, 5) + SXZ(jd, 6))
                End If

                PingMianZuoBiao_X_Y(xs, ys, ang1, rtz)

                changeXY(xs, ys, x0, Y0, ang0)

                ' The marker radius is 0.5 % of SXZ(JED,2)−SXZ(1,1), so it scales with the length.
                dt = 0.005 * (SXZ(JED, 2) - SXZ(1, 1))
                pFillCircle(3, p, e, xs, ys, dt, dt, c)

            Else
                ' Any other code takes the second column as a beam index capped at JLB and redraws
                ' that beam's mark in red.
                j = JTST(HZGK, 2)
                If j > JLB Then j = JLB
                If JLBR(j, 3) > 0 Then
                    rtz = 0.6 * LXJH.qmxqmjk
                    PingMianZuoBiao_X_Y(xs, ys, ang1, SXZ(JE0 + j, 1), -rtz)

                    changeXY(xs, ys, x0, Y0, ang0)

                    PingMianZuoBiao_X_Y(x1, Y1, ang1, SXZ(JE0 + j, 1), rtz)

                    changeXY(x1, Y1, x0, Y0, ang0)

                    pLine(3, p, e, xs, ys, x1, Y1, c)

                End If
            End If
            ' ZLLDXJJD is held at 90 while loads and vehicles are drawn. Under On Error Resume
            ' Next a failure inside still falls through to the restore below.
            Dim preZLLDXJJD As Double = ZLLDXJJD '临时存储调节线角度
            ZLLDXJJD = 90.0
            '---------绘制荷载
            c = Color.FromArgb(255, 0, 0)
            ' dt is the base symbol size, floored at 0.2, and it sizes load dots, arrows, wheel
            ' dots and outline margins.
            dt = QCLXD(0, 1)
            If dt < 0.2 Then dt = 0.2
            ' bj is the 15° spread of each arrow-head stroke.
            bj = 15.0 / 180.0 * PI
            For i = 1 To JZZLS(HZGK)
                PingMianZuoBiao_X_Y(xs, ys, ang1, JZZLXXD(i, 0, HZGK), JZZLXXD(i, 1, HZGK))
                ' The world point is kept because arrow ends are built from it before the frame
                ' change.
                xp = xs
                yp = ys

                changeXY(xs, ys, x0, Y0, ang0)

                pFillCircle(3, p, e, xs, ys, 0.5 * dt, 0.5 * dt, c)
                pString(3, p, e, i, xs, ys, c)
                ' Type 3 gets a ring around its dot instead of an arrow.
                If JZZLXXI(i, HZGK) = 3 Then   '垂直静荷载 如 个人
                    pCircle(3, p, e, xs, ys, dt, dt, c)
                Else
                    ' The arrow comes from the side opposite the sign of column 3. With dt=0.2 and
                    ' a positive value, rtz=−0.2, so the shaft runs 0.6 back along ang1+π and two
                    ' 0.2-long strokes leave the dot at ±15°. A zero value collapses the arrow
                    ' onto the dot, and type 2 first turns the direction by a right angle.
                    rtz = -Sign(JZZLXXD(i, 3, HZGK)) * dt
                    If JZZLXXI(i, HZGK) = 2 Then   '平行路面
                        ang1 = ang1 - pi_2
                    End If
                    x1 = xp + 3 * rtz * Cos(ang1)
                    Y1 = yp + 3 * rtz * Sin(ang1)

                    changeXY(x1, Y1, x0, Y0, ang0)

                    pLine(3, p, e, xs, ys, x1, Y1, c)
                    x1 = xp + rtz * Cos(ang1 - bj)
                    Y1 = yp + rtz * Sin(ang1 - bj)

                    changeXY(x1, Y1, x0, Y0, ang0)

                    pLine(3, p, e, xs, ys, x1, Y1, c)
                    x1 = xp + rtz * Cos(ang1 + bj)
                    Y1 = yp + rtz * Sin(ang1 + bj)

                    changeXY(x1, Y1, x0, Y0, ang0)

                    pLine(3, p, e, xs, ys, x1, Y1, c)
                End If
            Next i
            '---------绘制吊索 
            For i = 1 To QCHZS(HZGK)
                ' The vehicle's type column picks a QCLXD row, where column 1 is the full width,
                ' so hw is half of it.
                hw = QCLXD(QCHZXXI(i, 1, HZGK), 1) / 2.0
                rtz = QCHZXXD(i, 1, HZGK)
                c = Color.FromArgb(255, 0, 0)
                ' There are up to five axles. Odd columns from 3 upward are spacings, added in the
                ' direction set by QCHZXXI(i,2), and even columns are axle values. An axle whose
                ' value is zero draws nothing, but its spacing still advances the station.
                For k = 1 To 5
                    If k > 1 Then rtz = rtz + QCHZXXI(i, 2, HZGK) * QCLXD(QCHZXXI(i, 1, HZGK), 2 * k - 1)
                    If Abs(QCLXD(QCHZXXI(i, 1, HZGK), 2 * k)) > 0 Then
                        PingMianZuoBiao_X_Y(xs, ys, ang1, rtz, QCHZXXD(i, 2, HZGK))
                        ' Two wheel dots are placed hw to either side, perpendicular to ang1,
                        ' before the frame change.
                        x1 = xs - hw * Sin(ang1)
                        Y1 = ys + hw * Cos(ang1)

                        changeXY(x1, Y1, x0, Y0, ang0)

                        pFillCircle(3, p, e, x1, Y1, dt, dt, c)
                        x1 = xs + hw * Sin(ang1)
                        Y1 = ys - hw * Cos(ang1)

                        changeXY(x1, Y1, x0, Y0, ang0)

                        pFillCircle(3, p, e, x1, Y1, dt, dt, c)
                    End If
                Next k
                '----绘制吊索避让
                c = Color.FromArgb(0, 0, 255)
                ' rtz now holds the last axle station. The outline runs from 2·dt before the first
                ' axle to 2·dt past the last, signed by the direction, and extends dt beyond each
                ' wheel line sideways.
                bz = rtz
                rtz = QCHZXXD(i, 1, HZGK)

                bz = bz + 2 * QCHZXXI(i, 2, HZGK) * dt
                rtz = rtz - 2 * QCHZXXI(i, 2, HZGK) * dt
                ' The number goes at the far-end, minus-offset corner, and the four strokes below
                ' close the rectangle corner by corner.
                PingMianZuoBiao_X_Y(xs, ys, ang1, bz, QCHZXXD(i, 2, HZGK) - hw - dt)

                changeXY(xs, ys, x0, Y0, ang0)

                pString(3, p, e, i, xs, ys, c)

                PingMianZuoBiao_X_Y(x1, Y1, ang1, bz, QCHZXXD(i, 2, HZGK) + hw + dt)

                changeXY(x1, Y1, x0, Y0, ang0)

                pLine(3, p, e, xs, ys, x1, Y1, c)

                PingMianZuoBiao_X_Y(xs, ys, ang1, rtz, QCHZXXD(i, 2, HZGK) + hw + dt)

                changeXY(xs, ys, x0, Y0, ang0)

                pLine(3, p, e, xs, ys, x1, Y1, c)

                PingMianZuoBiao_X_Y(x1, Y1, ang1, rtz, QCHZXXD(i, 2, HZGK) - hw - dt)
                changeXY(x1, Y1, x0, Y0, ang0)

                pLine(3, p, e, xs, ys, x1, Y1, c)
                PingMianZuoBiao_X_Y(xs, ys, ang1, bz, QCHZXXD(i, 2, HZGK) - hw - dt)
                changeXY(xs, ys, x0, Y0, ang0)
                pLine(3, p, e, xs, ys, x1, Y1, c)

            Next i
            ZLLDXJJD = preZLLDXJJD '恢复调节线角度
        End If
        c = Color.Red
        ' disk is 1 % of the current plan-view width, so the axis glyphs and the station marker
        ' scale with the zoom window.
        disk = 0.01 * (XmaxA(3) - XminA(3))
        '---------绘制坐标---
        If (DanYuanShow > 0) And (DanYuanShow <= JED) Then
            PingMianZuoBiao_X_Y(xs, ys, ang1, SXZ(DanYuanShow, 1))
            changeXY(xs, ys, x0, Y0, ang0)
            drawZBZ(3, p, e, xs, ys, disk, ang1 - ang0 - pi_2, "X0", "Y0", c)   '横坐标
        End If

        '---------绘制坐标---
        x1 = 0.5 * (SXZ(JED, 5) + SXZ(1, 1))
        ' The global axis glyph sits at mid-length, offset by the middle element's start-edge y
        ' values, and is turned by −ang0, the reverse of the frame rotation.
        j = JED \ 2
        y1 = 0.5 * (SXZBPM(j, 2) + SXZBPM(j, 4))
        PingMianZuoBiao_X_Y(xs, ys, ang1, x1, y1)

        changeXY(xs, ys, x0, Y0, ang0)

        drawZBZ(3, p, e, xs, ys, 1.5 * disk, -ang0, "X", "Y", c)   '横坐标
        '-----------绘制全站仪---
        If BZYDSHU = 1 Then
            ' The single station point's position and bearing come from column 0 of BZYDS_xy. The
            ' bearing is scaled by JIAODU_HUDU, added to the local direction and shown as a blue
            ' tick 2·disk long.
            x1 = BZYDS_xy(0, 0)
            y1 = BZYDS_xy(1, 0)
            PingMianZuoBiao_X_Y(xs, ys, ang1, x1, y1)
            x1 = xs
            y1 = ys

            changeXY(xs, ys, x0, Y0, ang0)

            pFillCircle(3, p, e, xs, ys, disk, disk, Color.Green)  '绘制点
            ang1 = ang1 + BZYDS_xy(2, 0) * JIAODU_HUDU
            x1 = x1 + 2.0 * disk * Cos(ang1)
            y1 = y1 + 2.0 * disk * Sin(ang1)

            changeXY(x1, y1, x0, Y0, ang0)

            pLine(3, p, e, xs, ys, x1, y1, Color.Blue)
        End If
    End Sub
    ''' <summary>
    ''' Translates by (ya1,ya2) and then rotates by −ya3, overwriting the inputs. For example, (1,1)
    ''' with origin (0,0) and ya3=π/2 becomes (1,−1).
    ''' </summary>
    Public Sub changeXY(ByRef x2 As Double, ByRef Y2 As Double, ByVal ya1 As Double, ByVal ya2 As Double, ByVal ya3 As Double)
        On Error Resume Next
        Dim xx1 As Double, yy1 As Double, xx2 As Double, yy2 As Double

        xx2 = (x2 - ya1) * Cos(ya3) + (Y2 - ya2) * Sin(ya3)
        yy2 = (-(x2 - ya1) * Sin(ya3) + (Y2 - ya2) * Cos(ya3))

        x2 = xx2
        Y2 = yy2

    End Sub
    ''' <summary>
    ''' Returns the bounding box of all SXZBPM corners in the order xmin, ymin, xmax, ymax. The
    ''' ±100000 start values assume coordinates inside that range, and JED=0 leaves the box
    ''' inverted.
    ''' </summary>
    Public Sub PMSIZE(ByRef a1 As Double, ByRef a2 As Double, ByRef b1 As Double, ByRef b2 As Double)
        On Error Resume Next
        Dim jd As Integer, i As Integer
        a1 = 100000 : a2 = 100000
        b1 = -100000 : b2 = -100000
        For jd = 1 To JED
            ' i=1,3,5,7 walks the four x columns, and i+1 is the matching y column.
            For i = 1 To 7 Step 2
                If (a1 > SXZBPM(jd, i)) Then a1 = SXZBPM(jd, i)
                If (a2 > SXZBPM(jd, i + 1)) Then a2 = SXZBPM(jd, i + 1)
                If (b1 < SXZBPM(jd, i)) Then b1 = SXZBPM(jd, i)
                If (b2 < SXZBPM(jd, i + 1)) Then b2 = SXZBPM(jd, i + 1)
            Next i
        Next jd

    End Sub
    ''' <summary>
    ''' Fills SXZBPM with each element's corners in the same frame DrawPM uses. ReDim clears the
    ''' array first, so if IniPingQuXiax fails it stays all zero.
    ''' </summary>
    Public Sub PMSXZB()
        On Error Resume Next
        Dim x0 As Double, y0 As Double, Hc As Double
        Dim jd As Integer, i As Integer, js As Integer
        ReDim SXZBPM(JED, 8)
        If Not (IniPingQuXiax()) Then Exit Sub
        Dim x1 As Double, y1 As Double
        Dim ang As Double

        '======生成梁截面示意点坐标====
        PingMianZuoBiao_X_Y(x1, y1, Hc, SXZ(1, 1))
        PingMianZuoBiao_X_Y(x0, y0, Hc, SXZ(JED, 5))
        ' Hc is the chord angle from the first start point to the last end point. From here on, x0
        ' and y0 are only scratch values.
        Hc = Angle_p1_p2(x1, y1, x0, y0)
        For jd = 1 To JED
            ' i=0 writes the start section (SXZ column 1, side 1) into corners 1–4, and i=4 writes
            ' the end section (column 5, side 2) into corners 5–8.
            For i = 0 To 4 Step 4
                If i = 0 Then
                    js = 1
                Else
                    js = 2
                End If
                ' The edges go at −x0 and textPO−x0 from the reference line, using x0 as this call
                ' leaves it; for example, textPO=12 with x0=5 puts them at −5 and +7.
                Dim textPO As Double = JieMianKuanDu(jd, js, 2, 0, x0)
                PingMianZuoBiao_X_Y(SXZBPM(jd, 1 + i), SXZBPM(jd, 2 + i), ang, SXZ(jd, 1 + i), -x0)

                changeXY(SXZBPM(jd, 1 + i), SXZBPM(jd, 2 + i), x1, y1, Hc)

                PingMianZuoBiao_X_Y(SXZBPM(jd, 3 + i), SXZBPM(jd, 4 + i), ang, SXZ(jd, 1 + i), textPO - x0)

                changeXY(SXZBPM(jd, 3 + i), SXZBPM(jd, 4 + i), x1, y1, Hc)

            Next i
        Next jd
    End Sub
#End Region

    ''' <summary>
    ''' yulanflag picks the plan view (slot 3, DrawPM) or view slot 0 (DRAW). Each fits its extents
    ''' only once per new-data flag, so the user's zoom survives repaints, and nothing is drawn
    ''' until OUTPath is longer than two characters.
    ''' </summary>
    Private Sub TDpic1_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles TDpic1.Paint
        If yulanflag = True Then
            If Len(OUTPath) > 2 Then
                If PictureNewPM = True Then
                    PMSXZB()
                    PMSIZE(XminA(3), YminA(3), XmaxA(3), YmaxA(3))
                    AdjustSIZE(sender, XminA(3), YminA(3), XmaxA(3), YmaxA(3))
                    PictureNewPM = False
                End If
                ' During a left-drag zoom, the rubber band runs from the press point to the
                ' current point. The branches order the corners so DrawRectangle never gets a
                ' negative width or height.
                If key_code = 1 And is_mouse_move Then
                    Using zoomPen As New Pen(Color.FromArgb(0, 255, 255))
                    If curEx - preEx > 0 Then
                        If curEy - preEy > 0 Then
                            e.Graphics.DrawRectangle(zoomPen, preEx, preEy, curEx - preEx, curEy - preEy)
                        Else
                            e.Graphics.DrawRectangle(zoomPen, preEx, curEy, curEx - preEx, preEy - curEy)
                        End If
                    Else
                        If curEy - preEy < 0 Then
                            e.Graphics.DrawRectangle(zoomPen, curEx, curEy, preEx - curEx, preEy - curEy)
                        Else
                            e.Graphics.DrawRectangle(zoomPen, curEx, preEy, preEx - curEx, curEy - preEy)
                        End If
                    End If
                    End Using
                End If
                DrawPM(sender, e)
            End If
        Else
            If Len(OUTPath) > 2 Then
                If PictureNew = True Then
                    SRSIZE(XminA(0), YminA(0), XmaxA(0), YmaxA(0))
                    AdjustSIZE(TDpic1, XminA(0), YminA(0), XmaxA(0), YmaxA(0))
                    PictureNew = False
                End If
                ' This is the same rubber band as the plan view uses.
                If key_code = 1 And is_mouse_move Then
                    Using zoomPen As New Pen(Color.FromArgb(0, 255, 255))
                    If curEx - preEx > 0 Then
                        If curEy - preEy > 0 Then
                            e.Graphics.DrawRectangle(zoomPen, preEx, preEy, curEx - preEx, curEy - preEy)
                        Else
                            e.Graphics.DrawRectangle(zoomPen, preEx, curEy, curEx - preEx, preEy - curEy)
                        End If
                    Else
                        If curEy - preEy < 0 Then
                            e.Graphics.DrawRectangle(zoomPen, curEx, curEy, preEx - curEx, preEy - curEy)
                        Else
                            e.Graphics.DrawRectangle(zoomPen, curEx, preEy, preEx - curEx, curEy - preEy)
                        End If
                    End If
                    End Using
                End If
                DRAW(sender, e, DanYuanShow, ZhiDianShow, GangJinShow, CaiLiaoShow, JieMianShow)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Saves the form and prepares sections and the control unit for the chosen number, then shows
    ''' the 3D preview. LISANFA is saved first and restored both on failure and after the dialog.
    ''' </summary>
    Private Sub TDbtnTaDunYuLan_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TDbtnTaDunYuLan.Click

        saveTadun()
        ' If saveerr is False, nothing further runs.
        If saveerr = False Then
            Exit Sub
        End If
        Dim tt As Integer = Convert.ToInt32(TDcbTabianhao.Text)
        Call CopySbaJiemianToAst()
        If Not AnalyticalSection() Then Exit Sub    '利用CAD自动生成截面
        Dim backupFileNumber As Integer = FreeFile()
        ' Output mode truncates the backup file, which stays open only while
        ' CurrentTadunControlUnit runs and is closed on both outcomes.
        FileOpen(backupFileNumber, Application.StartupPath & "\ZHUSHOUBAK.SBA", OpenMode.Output)
        Dim lsf As Integer = LISANFA
        If Not CurrentTadunControlUnit(tt) Then FileClose(backupFileNumber) : LISANFA = lsf : Exit Sub
        FileClose(backupFileNumber)

        Dim frmDXF As Show3D_JD
        IsGetData = False
        frmDXF = New Show3D_JD
        frmDXF.Text = "桥墩三维预览"
        ' ShowDialog blocks, so section data is copied back only after the preview window closes.
        frmDXF.ShowDialog()
        Call CopyAstJiemianToSba()
        LISANFA = lsf
    End Sub

End Class
