' Draws a model in several PictureBox views, each indexed by ip with its own world window
' XminA/XmaxA/YminA/YmaxA, and handles the mouse work that moves and zooms those windows. Each
' primitive maps world points to pixels about the window centre with y flipped. Most primitives
' use one scale for both axes, the smaller of width/x-extent and height/y-extent. The _X_Y
' variants scale each axis on its own. DrawDIM, DrawSectZD1 and DrawZC build dimension lines and
' markers from these primitives, while ScreenToWorld inverts the single-scale mapping for mouse
' input. Mouse handlers rewrite the shared window arrays and XM0/YM0, then Invalidate so the Paint
' handler redraws with the new window.
Partial Public Class MainForm
    Inherits System.Windows.Forms.Form

    '************* 移动部分的变量 ************************************************
    '************* 鼠标事件变量 **************************************************
    '******************************************************************************************
    '沿圆弧绘制尺寸线 
    '输入参数：当前图号ip,画图地址p,线的起点x0,y0,起点到各交叉线距离dis(1-KDIM),旋转角度AN
    '******************************************************************************************
    Public Sub DrawDIM(ByVal ip As Integer, ByVal p As PictureBox, ByVal e As PaintEventArgs, ByVal KDIM As Integer, ByVal x0 As Single, ByVal y0 As Single, ByVal dis() As Single, ByVal AN As Single)
        ' Any runtime error, such as dis holding fewer than KDIM+1 entries, skips only the failing
        ' statement, so a partial dimension can still be drawn.
        On Error Resume Next
        If XYZ_True = False Then Exit Sub
        Dim i As Integer, II As Integer, th As Single, g2 As Single, g3 As Single, X_TXT As Single, Y_TXT As Single
        Dim TXT As String, G1 As Single, clr As Color
        Dim xr As Single, yr As Single, I0 As Integer
        Dim x1 As Single, y1 As Single, x2 As Single, y2 As Single
        xr = x0 : yr = y0
        ' Degrees to radians: the factor is pi/180, so AN = 90 gives th of about 1.5708.
        th = 1.745329251994935E-02 * AN '旋转角度
        ' Used below only as a radian offset added to th, tilting the short end strokes about 11.5
        ' degrees off the dimension direction.
        g2 = 0.2 '公差
        ' Converts the font size, read as pixels, into world units of the y axis and scales it by
        ' 1.5: font 9, y-extent 20, height 400 gives 1.5*9*20/400 = 0.675.
        G1 = 1.5 * p.Font.Size * Math.Abs(YminA(ip) - YmaxA(ip)) / p.Height '尺寸高度
        clr = Color.FromArgb(255, 0, 0) '尺寸颜色
        '绘出开始箭头----------------------------------------------------------
        x1 = x0 - 0.7 * G1 * Math.Sin(th)
        y1 = y0 + 0.7 * G1 * Math.Cos(th)
        Call pLine(ip, p, e, x1, y1, x1 + 1.2 * G1 * Math.Sin(th), y1 - 1.2 * G1 * Math.Cos(th), clr)
        '--------------------------------------------------------------------
        '第一层尺寸线----------------------------------------------------------
        For i = 1 To KDIM
            ' Entries not above 0.005*G1 are skipped entirely and do not advance the running start
            ' point xr, yr.
            If dis(i) > 0.005 * G1 Then
                x2 = xr + dis(i) * Math.Cos(th)
                y2 = yr + dis(i) * Math.Sin(th)
                I0 = 0
                g3 = dis(i)
                ' Merges the run of directly following entries equal to dis(i) into one label;
                ' with dis = 2,2,2,5 this gives I0 = 2, g3 = 6 and x2 advanced over all three
                ' segments. The comparison is exact Single equality.
                For II = i + 1 To KDIM
                    If dis(i) = dis(II) Then
                        I0 = I0 + 1
                        g3 = g3 + dis(II) '尺寸重合时排数
                        x2 = x2 + dis(II) * Math.Cos(th)
                        y2 = y2 + dis(II) * Math.Sin(th)
                    Else
                        Exit For
                    End If
                Next
                If I0 > 0 Then
                    ' Merged runs read as count×value, for example "3×2"; "0.##" drops trailing
                    ' zeros, so 2.50 shows as "2.5".
                    TXT = CStr(I0 + 1) & "×" & Format(dis(i), "0.##")  '尺寸重合时排字符
                Else
                    TXT = Format(dis(i), "0.##")
                End If
                ' AN over 45 forces this inline layout whatever the length; otherwise it is used
                ' once the merged length g3 exceeds 1.2*G1.
                If (g3 > 1.2 * G1 Or AN > 45) Then '尺寸太小时引出标注
                    ' Short stroke at the start, tilted by g2, followed by the main line from
                    ' start to end.
                    x1 = xr + 0.8 * G1 * Math.Cos(th + g2) : y1 = yr + 0.8 * G1 * Math.Sin(th + g2)
                    Call pLine(ip, p, e, xr, yr, x1, y1, clr)
                    Call pLine(ip, p, e, xr, yr, x2, y2, clr)
                    ' End tick with the same shape and offsets as the start tick.
                    x1 = x2 - 0.7 * G1 * Math.Sin(th)
                    y1 = y2 + 0.7 * G1 * Math.Cos(th)
                    Call pLine(ip, p, e, x1, y1, x1 + 1.2 * G1 * Math.Sin(th), y1 - 1.2 * G1 * Math.Cos(th), clr)
                    ' Matching tilted stroke at the end, pointing back toward the start.
                    x1 = x2 - 0.8 * G1 * Math.Cos(th + g2) : y1 = y2 - 0.8 * G1 * Math.Sin(th + g2)
                    Call pLine(ip, p, e, x2, y2, x1, y1, clr)
                    ' th below 0.005 means a near-horizontal line, so the text goes left of the
                    ' midpoint and one G1 up; any other angle shifts it right.
                    If th < 0.005 Then
                        X_TXT = 0.5 * (xr + x2) - 0.8 * G1
                        Y_TXT = 0.5 * (yr + y2) + G1
                    Else
                        X_TXT = 0.5 * (xr + x2) + 0.2 * G1
                        Y_TXT = 0.5 * (yr + y2) + 0.8 * G1
                    End If
                    '如果写不下数字，交替写数字
                    Call pString(ip, p, e, TXT, X_TXT, Y_TXT, Color.FromArgb(255, 0, 0))
                Else
                    '绘出起尺寸线----------------------------------------------------------
                    If (i = 1) Then
                        ' On the first segment only, a tilted stroke and a horizontal line are
                        ' drawn outward before the start point.
                        x1 = xr - 0.8 * G1 * Math.Cos(th + g2)
                        y1 = yr - 0.8 * G1 * Math.Sin(th + g2)
                        Call pLine(ip, p, e, xr, yr, x1, y1, clr)
                        Call pLine(ip, p, e, xr, yr, x1 - G1 * Math.Cos(th + g2), yr, clr)
                        x1 = 0.5 * (x1 + x2) - 0.2 * G1 * Math.Sin(th)
                        y1 = 0.5 * (y1 + y2) + 1.2 * G1 * Math.Cos(th)
                    End If
                    '绘出终尺寸线----------------------------------------------------------
                    If (i = KDIM) Then
                        ' On the last segment only, the same outward strokes are drawn beyond the
                        ' end point; the horizontal line stays at height y2.
                        x1 = x2 + 0.8 * G1 * Math.Cos(th + g2)
                        y1 = y2 + 0.8 * G1 * Math.Sin(th + g2)
                        Call pLine(ip, p, e, x2, y2, x1, y1, clr)
                        Call pLine(ip, p, e, x2, y2, x1 + G1 * Math.Cos(th + g2), y2, clr)
                        x1 = 0.5 * (x1 + x2) - 0.2 * G1 * Math.Sin(th)
                        y1 = 0.5 * (y1 + y2) + 1.2 * G1 * Math.Cos(th)
                    End If
                    '如果写不下数字，交替写数字
                    If th < 0.005 Then
                        ' In this short layout the text sits higher, 1.5*G1 for near-horizontal
                        ' lines, so it clears the outward strokes.
                        X_TXT = 0.5 * (xr + x2) - 0.8 * G1 : Y_TXT = 0.5 * (yr + y2) + 1.5 * G1
                    Else
                        X_TXT = 0.5 * (xr + x2) + 1.2 * G1 : Y_TXT = 0.5 * (yr + y2) + 0.8 * G1
                    End If
                    Call pString(ip, p, e, TXT, X_TXT, Y_TXT, Color.FromArgb(255, 0, 0))
                    ' Every segment in this layout closes with a perpendicular tick at its end.
                    x1 = x2 - 0.7 * G1 * Math.Sin(th)
                    y1 = y2 + 0.7 * G1 * Math.Cos(th)
                    Call pLine(ip, p, e, x1, y1, x1 + 1.2 * G1 * Math.Sin(th), y1 - 1.2 * G1 * Math.Cos(th), clr)
                End If
                ' The next segment starts where this one ended, chaining all segments along
                ' direction th.
                xr = x2 : yr = y2
                ' Jumps past the merged duplicates; the For step then adds one more, so with
                ' 2,2,2,5 the next index is 4.
                i = i + I0
            End If
        Next
    End Sub
    '按原始安全比例画线----------------------------------------------------------------------------------------------------------
    Private Sub pLine_X_Y(ByVal ip As Integer, ByVal p As PictureBox, ByVal e As PaintEventArgs, ByVal x1 As Single, ByVal y1 As Single, ByVal x2 As Single, ByVal y2 As Single, ByVal MyColor As Color)
        Dim RateX As Single, RateY As Single
        ' Each axis gets its own scale, so the window always fills the box and shapes stretch when
        ' the aspect ratios differ.
        RateX = p.Width / (XmaxA(ip) - XminA(ip))
        RateY = p.Height / (YmaxA(ip) - YminA(ip))
        x1 = 0.5 * p.Width + RateX * (x1 - 0.5 * (XmaxA(ip) + XminA(ip)))
        ' Minus sign because pixel y grows downward while world y grows upward.
        y1 = 0.5 * p.Height - RateY * (y1 - 0.5 * (YmaxA(ip) + YminA(ip)))
        x2 = 0.5 * p.Width + RateX * (x2 - 0.5 * (XmaxA(ip) + XminA(ip)))
        y2 = 0.5 * p.Height - RateY * (y2 - 0.5 * (YmaxA(ip) + YminA(ip)))
        Using pn As New Pen(MyColor)
            e.Graphics.DrawLine(pn, x1, y1, x2, y2)
        End Using
    End Sub
    '继续采用----按相同比例画直线，不按原始安全比例画线----------------------------------------------------------------------------------------------------------
    Private Sub pLine(ByVal ip As Integer, ByVal p As PictureBox, ByVal e As PaintEventArgs, ByVal x1 As Single, ByVal y1 As Single, ByVal x2 As Single, ByVal y2 As Single, ByVal MyColor As Color)
        Dim RateX As Single, RateY As Single
        RateX = p.Width / (XmaxA(ip) - XminA(ip))
        RateY = p.Height / (YmaxA(ip) - YminA(ip))
        ' Takes the smaller scale so both axes share it and the whole window fits: an 800x400 box
        ' with 40x40 extents uses 10 px per unit, showing 80 units across.
        If (RateX > RateY) Then RateX = RateY
        ' Stores the scale used in the shared field Huatubili as a side effect of every call.
        Huatubili = RateX
        x1 = 0.5 * p.Width + RateX * (x1 - 0.5 * (XmaxA(ip) + XminA(ip)))
        y1 = 0.5 * p.Height - RateX * (y1 - 0.5 * (YmaxA(ip) + YminA(ip)))
        x2 = 0.5 * p.Width + RateX * (x2 - 0.5 * (XmaxA(ip) + XminA(ip)))
        y2 = 0.5 * p.Height - RateX * (y2 - 0.5 * (YmaxA(ip) + YminA(ip)))
        Using pn As New Pen(MyColor)
            e.Graphics.DrawLine(pn, x1, y1, x2, y2)
        End Using
    End Sub
    '绘画弧线-------------------------------------------------------------------------------------------------------------------
    Public Sub pArc(ByVal ip As Integer, ByVal p As Control, ByVal e As PaintEventArgs, ByVal x1 As Single, ByVal y1 As Single, ByVal x2 As Single, ByVal y2 As Single, ByVal angle1 As Single, ByVal angle2 As Single)
        Dim RateX As Single, RateY As Single
        RateX = p.Width / (XmaxA(ip) - XminA(ip))
        RateY = p.Height / (YmaxA(ip) - YminA(ip))
        If (RateX > RateY) Then RateX = RateY
        x1 = 0.5 * p.Width + RateX * (x1 - 0.5 * (XmaxA(ip) + XminA(ip)))
        y1 = 0.5 * p.Height - RateX * (y1 - 0.5 * (YmaxA(ip) + YminA(ip)))
        ' x2 and y2 are the full width and height of the bounding box in world units; the box is
        ' centred on x1, y1. angle1 and angle2 are start and sweep angles in degrees for DrawArc.
        x2 = RateX * x2
        y2 = RateX * y2
        e.Graphics.DrawArc(New Pen(Color.Black), CSng(x1 - 0.5 * x2), CSng(y1 - 0.5 * y2), x2, y2, angle1, angle2)
    End Sub

    '绘画空心圆-------------------------------------------------------------------------------------------------------------------
    Private Sub pCircle(ByVal ip As Integer, ByRef p As PictureBox, ByVal e As PaintEventArgs, ByVal x1 As Single, ByVal y1 As Single, ByVal x2 As Single, ByVal y2 As Single, ByVal MyColor As Color)
        Dim RateX As Single, RateY As Single
        RateX = p.Width / (XmaxA(ip) - XminA(ip))
        RateY = p.Height / (YmaxA(ip) - YminA(ip))
        If (RateX > RateY) Then RateX = RateY
        x1 = 0.5 * p.Width + RateX * (x1 - 0.5 * (XmaxA(ip) + XminA(ip)))
        y1 = 0.5 * p.Height - RateX * (y1 - 0.5 * (YmaxA(ip) + YminA(ip)))
        ' x2 and y2 are full diameters, not radii; the ellipse is centred on x1, y1.
        x2 = RateX * x2
        y2 = RateX * y2
        Using pn As New Pen(MyColor)
            e.Graphics.DrawEllipse(pn, CSng(x1 - 0.5 * x2), CSng(y1 - 0.5 * y2), x2, y2)
        End Using
    End Sub
    '绘画实心圆-----------------------------------------------------------------------------------------------------------------
    Private Sub pFillcircle(ByVal ip As Integer, ByVal p As PictureBox, ByVal e As PaintEventArgs, ByVal x1 As Single, ByVal y1 As Single, ByVal x2 As Single, ByVal y2 As Single, ByVal MyColor As Color)
        Dim RateX As Single, RateY As Single
        RateX = p.Width / (XmaxA(ip) - XminA(ip))
        RateY = p.Height / (YmaxA(ip) - YminA(ip))
        If (RateX > RateY) Then RateX = RateY
        x1 = 0.5 * p.Width + RateX * (x1 - 0.5 * (XmaxA(ip) + XminA(ip)))
        y1 = 0.5 * p.Height - RateX * (y1 - 0.5 * (YmaxA(ip) + YminA(ip)))
        ' Same centring as pCircle; x2 by y2 is the filled ellipse's full size.
        x2 = RateX * x2
        y2 = RateX * y2
        Using br As New SolidBrush(MyColor)
            e.Graphics.FillEllipse(br, CSng(x1 - 0.5 * x2), CSng(y1 - 0.5 * y2), x2, y2)
        End Using
    End Sub
    '绘画实心正方形-----------------------------------------------------------------------------------------------------------------
    Private Sub pFillRectangle(ByVal ip As Integer, ByVal p As PictureBox, ByVal e As PaintEventArgs, ByVal x1 As Single, ByVal y1 As Single, ByVal x2 As Single, ByVal y2 As Single, ByVal MyColor As Color)
        Dim RateX As Single, RateY As Single
        RateX = p.Width / (XmaxA(ip) - XminA(ip))
        RateY = p.Height / (YmaxA(ip) - YminA(ip))
        If (RateX > RateY) Then RateX = RateY
        x1 = 0.5 * p.Width + RateX * (x1 - 0.5 * (XmaxA(ip) + XminA(ip)))
        y1 = 0.5 * p.Height - RateX * (y1 - 0.5 * (YmaxA(ip) + YminA(ip)))
        ' x1, y1 is the rectangle's centre, and x2 by y2 its full size.
        x2 = RateX * x2
        y2 = RateX * y2
        Using br As New SolidBrush(MyColor)
            e.Graphics.FillRectangle(br, CSng(x1 - 0.5 * x2), CSng(y1 - 0.5 * y2), x2, y2)
        End Using
    End Sub
    '绘画实心斜四边形：中心(x1,y1)，宽 x2，高 y2，两侧边与桥轴线成 angle 度（斜交角，90 度时即 pFillRectangle）
    Private Sub pFillRectangle2(ByVal ip As Integer, ByVal p As PictureBox, ByVal e As PaintEventArgs, ByVal x1 As Single, ByVal y1 As Single, ByVal x2 As Single, ByVal y2 As Single, ByVal angle As Single, ByVal MyColor As Color)
        Dim RateX As Single, RateY As Single, dx As Single
        RateX = p.Width / (XmaxA(ip) - XminA(ip))
        RateY = p.Height / (YmaxA(ip) - YminA(ip))
        If (RateX > RateY) Then RateX = RateY
        x1 = 0.5 * p.Width + RateX * (x1 - 0.5 * (XmaxA(ip) + XminA(ip)))
        y1 = 0.5 * p.Height - RateX * (y1 - 0.5 * (YmaxA(ip) + YminA(ip)))
        x2 = RateX * x2
        y2 = RateX * y2
        ' dx = half height / tan(angle) shifts the top edge right and the bottom edge left; y2 =
        ' 20 px at 45 degrees gives dx = 10. Within 1 degree of 0 or 90, dx stays 0 and the shape
        ' is the plain rectangle.
        If Math.Abs(angle - 90) > 1 And Math.Abs(angle) > 1 Then dx = 0.5 * y2 / Math.Tan(angle * 0.01745329)
        Using br As New SolidBrush(MyColor)
            e.Graphics.FillPolygon(br, New PointF() {New PointF(x1 - 0.5 * x2 + dx, y1 - 0.5 * y2), New PointF(x1 + 0.5 * x2 + dx, y1 - 0.5 * y2), New PointF(x1 + 0.5 * x2 - dx, y1 + 0.5 * y2), New PointF(x1 - 0.5 * x2 - dx, y1 + 0.5 * y2)})
        End Using
    End Sub
    '输出字符串----------------------------------------------------------------------------------------------------------------------
    Private Sub pString_X_Y(ByVal ip As Integer, ByRef p As PictureBox, ByVal e As PaintEventArgs, ByVal s As String, ByVal x1 As Single, ByVal y1 As Single, ByVal MyColor As Color)
        Dim RateX As Single, RateY As Single
        RateX = p.Width / (XmaxA(ip) - XminA(ip))
        RateY = p.Height / (YmaxA(ip) - YminA(ip))
        ' Axes scaled independently, as in pLine_X_Y; the point becomes the top-left of the text
        ' box.
        x1 = 0.5 * p.Width + RateX * (x1 - 0.5 * (XmaxA(ip) + XminA(ip)))
        y1 = 0.5 * p.Height - RateY * (y1 - 0.5 * (YmaxA(ip) + YminA(ip)))
        Using br As New SolidBrush(MyColor)
            e.Graphics.DrawString(s, p.Font, br, x1, y1)
        End Using
    End Sub
    '输出的汉字大小与尺寸都能随着窗口的变化而随时窗口的长宽等比例的变化----------------------------------------------
    Private Sub pString(ByVal ip As Integer, ByRef p As PictureBox, ByVal e As PaintEventArgs, ByVal s As String, ByVal x1 As Single, ByVal y1 As Single, ByVal MyColor As Color)
        Dim RateX As Single, RateY As Single
        RateX = p.Width / (XmaxA(ip) - XminA(ip))
        RateY = p.Height / (YmaxA(ip) - YminA(ip))
        If (RateX > RateY) Then RateX = RateY
        ' Uses the same single scale as pLine, so text stays aligned with lines; the text itself
        ' is drawn in p.Font at its set size.
        x1 = 0.5 * p.Width + RateX * (x1 - 0.5 * (XmaxA(ip) + XminA(ip)))
        y1 = 0.5 * p.Height - RateX * (y1 - 0.5 * (YmaxA(ip) + YminA(ip)))
        Using br As New SolidBrush(MyColor)
            e.Graphics.DrawString(s, p.Font, br, x1, y1)
        End Using
    End Sub
    '将屏幕坐标转为世界坐标-----------------------------------------------------------
    Private Sub ScreenToWorld(ByVal ip As Integer, ByVal p As PictureBox, ByRef x1 As Single, ByRef y1 As Single)
        Dim RateX As Single, RateY As Single
        RateX = p.Width / (XmaxA(ip) - XminA(ip))
        RateY = p.Height / (YmaxA(ip) - YminA(ip))
        ' Must apply the same smaller-scale rule as pLine so a clicked pixel maps back to the
        ' world point drawn there.
        If (RateX > RateY) Then RateX = RateY
        ' With an 800x400 box and 0..40 extents (10 px per unit), pixel (400,200) maps to (20,20)
        ' and pixel (500,100) maps to (30,30).
        x1 = 0.5 * (XmaxA(ip) + XminA(ip)) + (x1 - 0.5 * p.Width) / RateX
        y1 = 0.5 * (YmaxA(ip) + YminA(ip)) - (y1 - 0.5 * p.Height) / RateX
    End Sub
    '按比例画标界面真实直点截面，双层均画-----------------------------------------
    Public Sub DrawSectZD1(ByRef p As PictureBox, ByVal e As PaintEventArgs)
        On Error Resume Next  '实直点控制
        Dim i As Integer, IC As Integer, JIEDIANDH As Integer, ICOLR As Color, X5 As Single, Y5 As Single, X6 As Single, Y6 As Single
        Dim AH As Single
        ' Draws nothing while ZhiDianShow is 0 or less.
        If ZhiDianShow > 0 Then
            For i = 1 To ZCHGJYZS
                JIEDIANDH = ZCHGJYXXI(i, 1)
                IC = JE0 + ZhiDianShow
                X6 = ZCHGJYXXD(i, 1) : Y6 = LiMianZuoBiao_Z(LXJH, X6) + ZCHGJYXXD(i, 3)
                ' Only records whose x lies within 0.005 of the x stored in SXZ column 1 for
                ' element JE0+ZhiDianShow are drawn.
                If Math.Abs(X6 - SXZ(JE0 + ZhiDianShow, 1)) < 0.005 Then
                    If (i = ZhiDianKJShow) Then
                        ICOLR = Color.Blue
                    Else
                        ICOLR = Color.SeaGreen
                    End If
                    ' ZhiDianKJShow = 0 draws every matching record in sea green; otherwise only
                    ' record ZhiDianKJShow is drawn, in blue.
                    If (i = ZhiDianKJShow Or ZhiDianKJShow = 0) Then
                        X5 = ZCHGJYXXD(i, 2)
                        ' Height is the negated DianXianJu result for point X6, Y6 against element
                        ' ZhiDianDanYuan's coordinates.
                        Y5 = -DianXianJu(X6, Y6, SXZ(ZhiDianDanYuan, 1), SXZ(ZhiDianDanYuan, 3), SXZ(ZhiDianDanYuan, 5), SXZ(ZhiDianDanYuan, 7))
                        ' Marker size: the font size converted into view 1's y world units.
                        AH = p.Font.Size * Math.Abs(YminA(1) - YmaxA(1)) / p.Height
                        Call pFillcircle(1, p, e, X5, Y5, 0.6 * AH, 0.6 * AH, ICOLR)
                        If JIEDIANDH = 1 Then '"↗" 
                            Call pLine(1, p, e, X5, Y5, X5 + 1.4 * AH, Y5 + 1.4 * AH, ICOLR)
                            Call pLine(1, p, e, X5 + 0.7 * AH, Y5 + 2 * AH, X5 + 2 * AH, Y5 + 0.7 * AH, ICOLR)
                        End If
                        If JIEDIANDH = 2 Then ' "→"
                            ' Negating AH mirrors the horizontal marker to the left for points
                            ' with negative x; the later marker types are not drawn for this
                            ' record, since JIEDIANDH is 2.
                            If X5 < 0 Then AH = -AH
                            Call pLine(1, p, e, X5, Y5, X5 + 2 * AH, Y5, ICOLR)
                            Call pLine(1, p, e, X5 + 2 * AH, Y5 - AH, X5 + 2 * AH, Y5 + AH, ICOLR)
                        End If
                        If JIEDIANDH = 3 Then '"↓" 
                            Call pLine(1, p, e, X5, Y5, X5, Y5 - 2 * AH, ICOLR)
                            Call pLine(1, p, e, X5 - AH, Y5 - 2 * AH, X5 + AH, Y5 - 2 * AH, ICOLR)
                        End If
                        ' Codes above 3 get a second filled circle of diameter AH over the first
                        ' one of 0.6*AH.
                        If JIEDIANDH > 3 Then ' "空心圆"
                            Call pFillcircle(1, p, e, X5, Y5, AH, AH, ICOLR)
                        End If
                    End If
                End If
            Next
        End If
    End Sub
    '圆竖线画作
    Private Sub DrawZC(ByVal x1 As Single, ByVal y1 As Single, ByVal tag As Integer, ByVal p As PictureBox, ByVal e As PaintEventArgs, ByVal MyColor As Color)
        Dim i As Integer
        ' r is five pixels of box width in view 0's world units; all symbol parts are multiples of
        ' r.
        Dim r As Single = 5 * (XmaxA(0) - XminA(0)) / p.Width
        Dim r1 As Single = 0.8 * r
        Dim length As Single
        Dim length2 As Single = 2.5 * r

        If tag = 0 Then '向下
            Call pLine(0, p, e, x1, y1, x1, y1 - length2, MyColor)
            Call pFillcircle(0, p, e, x1, y1, r1, r1, MyColor)
            Call pFillcircle(0, p, e, x1, y1 - length2, r1, r1, MyColor)
            Call pLine(0, p, e, x1 - 2 * r, y1 - length2, x1 + 2 * r, y1 - length2, MyColor)
            For i = 1 To 5
                Call pLine(0, p, e, x1 - 3 * r + i * r, y1 - length2, x1 - 4 * r + i * r, y1 - 3.5 * r, MyColor)
            Next
        End If

        If tag = 1 Then
            ' tag 1: horizontal post that points left for points left of the x stored in SXZ
            ' column 1 for element JED\2+1, and right otherwise, with a vertical base and
            ' hatching.
            If x1 < SXZ(JED \ 2 + 1, 1) Then
                length = length2
            Else
                length = -length2
            End If
            Call pLine(0, p, e, x1, y1, x1 - length, y1, MyColor)
            Call pFillcircle(0, p, e, x1, y1, r1, r1, MyColor)
            Call pFillcircle(0, p, e, x1 - length, y1, r1, r1, MyColor)
            Call pLine(0, p, e, x1 - length, y1 + 2 * r, x1 - length, y1 - 2 * r, MyColor)
            For i = 1 To 5

                Call pLine(0, p, e, x1 - length, y1 - 3 * r + i * r, x1 - 1.4 * length, y1 - 4 * r + i * r, MyColor)
            Next
        End If
        If tag = 2 Then
            Call pFillRectangle(0, p, e, x1, y1 - 0.5 * r, 2 * r, r, MyColor)
            Call pLine(0, p, e, x1 - 3 * r, y1 - r, x1 + 3 * r, y1 - r, MyColor)
            For i = 1 To 7
                Call pLine(0, p, e, x1 - 4 * r + i * r, y1 - r, x1 - 5 * r + i * r, y1 - 2 * r, MyColor)
            Next
        End If
        If tag = 3 Then
            ' tag 3: filled dot inside a ring of diameter 2.5*r.
            Call pFillcircle(0, p, e, x1, y1, r1, r1, MyColor)
            Call pCircle(0, p, e, x1, y1, length2, length2, MyColor)
        End If
        If (danyuanhao = True Or JIEDIAN = True) Then '画坐标
            ' Coordinate label goes 13*r left of the point and 3*r below it, so it sits beside the
            ' symbol.
            Call pString(0, p, e, "(" & Format(x1, "0.000") & "," & Format(y1, "0.000") & ")", x1 - 13 * r, y1 - 3 * r, MyColor)
        End If

    End Sub

    Public Sub VewOpen()
        ' Acts only when OUTPath is longer than two characters. PictureNew forces the next paint
        ' to rebuild, and the grids and title are refreshed.
        If Len(OUTPath) > 2 Then
            PictureNew = True
            Picture1.Invalidate()
            Call SetAllDatagridview()
            Me.Text = "桥梁荷载试验分析系统——BLT(" & Vision & ")（" & filename & "）"
            daoxiandian_err = False
        End If
    End Sub
    '鼠标处理----------------------------------------------------------------------
    '鼠标点击-----------------------------------
    Private Sub Picture1_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Picture1.MouseClick
        ' pMouseMove rewrites the status label with live coordinates only while this marker text
        ' is present, so a click turns that display back on.
        ToolStripStatusLabel.Text = "鼠标位于"
    End Sub

    Private Sub Picture1_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Picture1.Resize
        ' Flags a rebuild, because the pixel scale depends on the box size.
        PictureNew = True
        sender.Invalidate()
    End Sub
    '鼠标按下
    Private Sub pMouseDown(ByVal ip As Integer, ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        Picture_No = ip 'Picture_No=0读取模型视图   Picture_No=1读取荷载试验加载图  Picture_No=2 读取计算结果
        If e.Button = Windows.Forms.MouseButtons.Left Then
            ' XM0/YM0 first take the pixel position, then ScreenToWorld converts them in place to
            ' the world point under the cursor; preEx/preEy keep the pixels.
            XM0(ip) = e.X  '记录原始点击处的工程坐标
            YM0(ip) = e.Y
            preEx = e.X  '记录原始点击处的坐标值（以便画临时线）
            preEy = e.Y
            ScreenToWorld(ip, sender, XM0(ip), YM0(ip))
        End If
    End Sub

    Private Sub Picture1_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Picture1.MouseDown
        On Error Resume Next
        ' Left-button presses are handled by pMouseDown; a right press also picks an element.
        Call pMouseDown(0, sender, e)
        If e.Button = Windows.Forms.MouseButtons.Right Then
            Dim DANYUANHAO As Integer
            Dim MinDistance, KDistance As Single, X1 As Single, Y1 As Single
            X1 = e.X : Y1 = e.Y
            preEx = e.X  '记录原始点击处的坐标值（以便画临时线）
            preEy = e.Y
            ScreenToWorld(0, sender, X1, Y1)
            Cedianbz.CeDianWeiZhi(X1, Y1)
            sender.Cursor = Cursors.Cross
            ' Large start value so the first distance found is always smaller.
            MinDistance = 100000
            DanYuanShow = 0
            ' First pass covers elements 1 to JE0-JSCB with JEOR column 6 strictly between 0 and
            ' 100. The first one whose QUYU region holds the point is selected, and the loop then
            ' stops; a hit on the already-shown element does not stop it.
            For DANYUANHAO = 1 To JE0 - JSCB '只对梁部寻找
                If JEOR(DANYUANHAO, 6) > 0 And JEOR(DANYUANHAO, 6) < 100 Then
                    If QUYU(X1, Y1, SXZ(DANYUANHAO, 1), SXZ(DANYUANHAO, 3), SXZ(DANYUANHAO, 5), SXZ(DANYUANHAO, 7), SXZ(DANYUANHAO, 6), SXZ(DANYUANHAO, 8), SXZ(DANYUANHAO, 2), SXZ(DANYUANHAO, 4)) = True Then
                        If Not (DanYuanShow = DANYUANHAO) Then
                            DanYuanShow = DANYUANHAO
                            sender.Invalidate()
                            Call SectionIni()
                            Exit For
                        End If
                    End If
                End If
            Next
            ' Second pass over the last JSCB elements selects the nearest by DianXianJu and runs
            ' after the first pass, so it can replace that choice. Each new pick redraws and calls
            ' SectionIni.
            For DANYUANHAO = JE0 - JSCB + 1 To JE0
                KDistance = DianXianJu(X1, Y1, SXZ(DANYUANHAO, 1), SXZ(DANYUANHAO, 3), SXZ(DANYUANHAO, 5), SXZ(DANYUANHAO, 7))
                If (KDistance < MinDistance) Then
                    If Not (DanYuanShow = DANYUANHAO) Then
                        MinDistance = KDistance
                        DanYuanShow = DANYUANHAO
                        sender.Invalidate()
                        Call SectionIni()
                    End If
                End If
            Next
            DANYUANHAO = DanYuanShow
            If DANYUANHAO > 0 And DANYUANHAO <= JE0 Then
                ' Status shows the element, its JEOR columns 1 and 2, and the midpoints of SXZ
                ' column pairs (1,2), (3,4), (5,6) and (7,8).
                ToolStripStatusLabel.Text = DANYUANHAO & "单元节点号：" & JEOR(DANYUANHAO, 1) & "," & JEOR(DANYUANHAO, 2) & ",坐标：x1=" & Format(0.5 * (SXZ(DANYUANHAO, 1) + SXZ(DANYUANHAO, 2)), "0.000") & ",y1=" & Format(0.5 * (SXZ(DANYUANHAO, 3) + SXZ(DANYUANHAO, 4)), "0.000") & ",x2=" & Format(0.5 * (SXZ(DANYUANHAO, 5) + SXZ(DANYUANHAO, 6)), "0.000") & ",y2=" & Format(0.5 * (SXZ(DANYUANHAO, 7) + SXZ(DANYUANHAO, 8)), "0.000")
            End If
        End If
    End Sub
    '鼠标移动
    Private Sub pMouseMove(ByVal ip As Integer, ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        Dim X0 As Single, Y0 As Single, dx As Single
        X0 = e.X : Y0 = e.Y
        curEx = e.X : curEy = e.Y

        ScreenToWorld(ip, sender, X0, Y0)
        ' Coordinates are written only while the label still holds the marker text set by a click.
        If InStr(ToolStripStatusLabel.Text, "鼠标位于") > 0 Then
            ToolStripStatusLabel.Text = "鼠标位于坐标：x1=" & Format(X0, "0.000") & ",y1=" & Format(Y0, "0.000")
        End If

        If e.Button = Windows.Forms.MouseButtons.Left = True Then
            sender.Cursor = Cursors.Cross
            '移动等比例缩放
            If X0 < XminA(ip) Or X0 > XmaxA(ip) Or Y0 < YminA(ip) Or Y0 > YmaxA(ip) Then
                sender.Cursor = Cursors.Cross
                Exit Sub
            End If
            is_mouse_move = True
            Select Case key_code
                Case 0  '移动
                    sender.Cursor = Cursors.SizeAll
                    ' Shifts the window by the world distance moved since the press. Because X0
                    ' comes from the old window, the grabbed point returns under the cursor: press
                    ' at x = 10, cursor now at 12, the window shifts by -2 and the cursor reads 10
                    ' again.
                    XminA(ip) = XminA(ip) - (X0 - XM0(ip))
                    XmaxA(ip) = XmaxA(ip) - (X0 - XM0(ip))
                    YminA(ip) = YminA(ip) - (Y0 - YM0(ip))
                    YmaxA(ip) = YmaxA(ip) - (Y0 - YM0(ip))
                Case 1   '画临时矩
                Case 2   '缩放
                    sender.Cursor = Cursors.SizeNS
                    ' Zoom step in world units from vertical drag; dragging up gives positive dx
                    ' and shrinks the window, which zooms in. It applies again on every move
                    ' event, so it keeps growing while the button is held.
                    dx = 0.005 * (Y0 - YM0(ip))
                    YminA(ip) = YminA(ip) + dx
                    YmaxA(ip) = YmaxA(ip) - dx
                    ' Scales the x step by the box's width/height ratio so both axes zoom alike:
                    ' on 800x400, dx = 0.05 becomes 0.1.
                    dx = dx / sender.Height * sender.Width
                    XminA(ip) = XminA(ip) + dx
                    XmaxA(ip) = XmaxA(ip) - dx
            End Select
            sender.Invalidate()
        End If
    End Sub

    Private Sub Picture1_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Picture1.MouseMove
        pMouseMove(0, sender, e)
    End Sub
    ''' <summary>
    ''' Sets view ip's window to the rectangle spanned by two points, sorting each axis so min is
    ''' below max. Point members are integers, so the extents are whole numbers. A zero-width or
    ''' zero-height span calls SRSIZE with the window arrays instead.
    ''' </summary>
    Public Sub QYSF(ByVal ip As Integer, ByVal C1 As Drawing.Point, ByVal C2 As Drawing.Point)
        Dim x As Single, y As Single
        XM0(ip) = C1.X : YM0(ip) = C1.Y
        x = C2.X : y = C2.Y
        If x < XM0(ip) Then
            XminA(ip) = x
            XmaxA(ip) = XM0(ip)
        ElseIf x = XM0(ip) Then
            Call SRSIZE(XminA(ip), YminA(ip), XmaxA(ip), YmaxA(ip))
        Else
            XminA(ip) = XM0(ip)
            XmaxA(ip) = x
        End If
        If y < YM0(ip) Then
            YminA(ip) = y
            YmaxA(ip) = YM0(ip)
        ElseIf y = YM0(ip) Then
            Call SRSIZE(XminA(ip), YminA(ip), XmaxA(ip), YmaxA(ip))
        Else
            YminA(ip) = YM0(ip)
            YmaxA(ip) = y
        End If
        ' Only view 0 is repainted here.
        If ip = 0 Then Picture1.Invalidate() '如果不抹去上一次的画面殘留, 就应该重画
    End Sub
End Class
