' Shared state, drawing helpers and route geometry for a Windows Forms program that shows one
' model view (index 0) and two section views (indexes 1 and 2). Each view index has its own world
' window in XminA/XmaxA/YminA/YmaxA. The mouse handlers pan and zoom by rewriting that window and
' calling Invalidate. The paint routines DRAW, DrawSection1 and DrawSection2 then map world
' coordinates to pixels through pLine and its sibling helpers. The horizontal alignment must be
' sized with RedimPingQuXiax, filled, and built with IniPingQuXiax before PingMianZuoBiao_X_Y or
' XYZLXKJZBPYJS can locate a station. HeBingGongXian cleans the JiemianTX segment list that the
' section views copy.
Imports PRIDELIO
Imports GeometryPWB

Module Drawpicture

#Region "常数定义及对象生成"
    ''' <summary>
    ''' Angle constants used throughout. JIAODU_HUDU is pi/180 and turns degrees into radians, as
    ''' DrawDIM does with its AN argument and DRAW does with the heading stored in BZYDS_xy(2, 1).
    ''' </summary>
    Public Const pi As Double = 3.14159265359
    Public Const JIAODU_HUDU As Double = 0.0174532925199433
    Public Const pi_2 As Double = pi / 2
    Public Const pi_4 As Double = 0.785398163397448
    ''' <summary>
    ''' Tolerances. MINWUCHA treats near-zero deltas as zero in Angle_p1_p2. ABS_3 is used for
    ''' curve-angle checks, collinearity and coincident points. WUCHA100 serves both as a
    ''' coincidence distance and as a 1 % scale factor for padding, marker sizes and percent slopes.
    ''' </summary>
    Public Const MINWUCHA As Double = 0.000001
    Public Const ABS_3 As Double = 0.001
    Public Const WUCHA100 As Double = 0.01
    Public Const ABSMAX As Double = 100000000
    Public Const MAXJM0 As Integer = 100
    ''' <summary>
    ''' MAXROWS sizes the Iyr buffer that DRAW fills from a grid row's element list.
    ''' </summary>
    Public Const MAXROWS As Integer = 500
    Public Const MAXDANYUAN As Integer = 2000
    Public Const vbKeyLButton As Integer = 1
    Public DxfJM_True As Boolean
    Public PictureNew As Boolean
    Public PictureNewPM As Boolean
    Public PictureNewS1 As Boolean
    Public PictureNewS2 As Boolean

    ''' <summary>
    ''' World window for each view index 0..3. Every p* helper and ScreenToWorld divide by these
    ''' ranges, so each used view needs Xmax &gt; Xmin and Ymax &gt; Ymin before it is painted or
    ''' clicked.
    ''' </summary>
    Public XminA(3) As Double
    Public YminA(3) As Double
    Public XmaxA(3) As Double
    Public YmaxA(3) As Double
    ''' <summary>
    ''' Set by pMouseDown to the view index that was last pressed.
    ''' </summary>
    Public Picture_No As Integer
    Public currentrowindex As Integer
    ''' <summary>
    ''' Mouse mode read by pMouseMove and pMouseUp: 0 pans while dragging, 1 zooms to the rectangle
    ''' dragged once the button is released, and 2 zooms in or out as the pointer is dragged
    ''' vertically.
    ''' </summary>
    Public key_code As Integer
    Public preEx As Integer, preEy As Integer, curEx As Integer, curEy As Integer
    Public is_mouse_move As Boolean
    Public XYZ_True As Boolean
    Public DanYuanShow As Integer
    Public ZhiDianShow As Integer
    Public GangJinShow As Integer
    Public CaiLiaoShow As Integer
    Public JieMianShow As Integer
    Public BZYDSHU As Integer
    ''' <summary>
    ''' Marker points, one row per point, with column 0 as x and column 1 as y. A positive BZYDSHU
    ''' is a point count. The values -1 and -2 select the two-point and corner-pair drawing modes in
    ''' the paint routines.
    ''' </summary>
    Public BZYDS_xy(,) As Double
    Public XIANSHU As Integer
    Public XIANSHU1 As Integer
    Public XIANSHU2 As Integer
    Public adjug1() As Boolean
    Public adjug2() As Boolean
    Public adjugN() As Boolean
    Public adjugN2(,) As Boolean
    Public xbj1() As Double
    Public ybj1() As Double
    Public zbj1() As Double
    Public zbj2(,) As Double
    Public zbj3(,,) As Double
    Public HIGH_Z() As Double
    Public CENT_Z() As Double
    Public JiemianTX(,) As Double
    Public JiemianTX1(,) As Double
    Public JiemianTX2(,) As Double
    Public Nmax As Double
    Public Qmax As Double
    Public Mmax As Double
    Public NI As Integer
    Public Qi As Integer
    Public Mi As Integer
    Public xuanzhongdanyuan As Integer
    Public WW As Integer
    Public col As Integer
    Public row As Integer
    Public col1 As Integer
    Public row1 As Integer
    Public col2 As Integer
    Public row2 As Integer
    Public FillYN As Boolean
    Public dxfsign As Boolean
    Public ZBJIEMIANYN As Boolean
    Public JDWY_YN As Boolean
    Public Show3DShow As Boolean
    Public danyuanhao As Boolean
    Public JIEDIAN As Boolean
    Public GANGSHU As Boolean
    Public SolidChange As Boolean
    Public daoxiandian_err As Boolean
    Public YXX_YN As Boolean
    Public SectWeb_YN As Boolean
    Public YYL_YN As Boolean
    Public SolidGJ As Integer
    Public XianShimodel As Integer
    Public Area(1) As Double
    Public IZZ(1) As Double
    Public IYY(1) As Double
    Public TKZ(1) As Double
    Public TKY(1) As Double
    ''' <summary>
    ''' DrawSection2 reads TKY(1) and TKZ(1) - TKZ(0) as the origin of its second axis symbol.
    ''' </summary>
    Public THETA(1) As Double
    Public ISTRN(1) As Double
    Public IXX(1) As Double
    Public SOLIDYN As Boolean = True
    Public Solid12 As Boolean = False
    Public TileName As String = "悬索桥建模助手——SBNA"
#End Region
#Region "定义画图对象"
#Region "定义鼠标事件"
    ''' <summary>
    ''' World coordinates of the left-button press point for each view. pMouseMove measures drag
    ''' deltas from this point and pMouseUp uses it as one corner of the zoom rectangle.
    ''' </summary>
    Public XM0(3) As Double, YM0(3) As Double

    ''' <summary>
    ''' Finishes a zoom-rectangle drag in mode 1. The press and release points are sorted into min
    ''' and max on each axis, so the rectangle can be dragged in any direction. A release at exactly
    ''' the press x or y resets the window to the whole model through SRSIZE. If only x matches, the
    ''' y branch then overwrites the Y limits that SRSIZE just set. AdjustSIZE then pads the window
    ''' and fits it to the box shape.
    ''' </summary>
    Public Sub pMouseUp(ByVal ip As Integer, ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        is_mouse_move = False
        Dim x As Double = e.X
        Dim y As Double = e.Y
        ' The release point is converted with the current window, and must be, because XM0 and YM0
        ' were stored in world units by pMouseDown.
        ScreenToWorld(ip, sender, x, y)
        If ((e.Button = Windows.Forms.MouseButtons.Left) And (key_code = 1)) Then
            If (x < XM0(ip)) Then
                XminA(ip) = x
                XmaxA(ip) = XM0(ip)
            ElseIf (x = XM0(ip)) Then
                SRSIZE(XminA(ip), YminA(ip), XmaxA(ip), YmaxA(ip))
            Else
                XminA(ip) = XM0(ip)
                XmaxA(ip) = x
            End If
            If (y < YM0(ip)) Then
                YminA(ip) = y
                YmaxA(ip) = YM0(ip)
            ElseIf (y = YM0(ip)) Then
                SRSIZE(XminA(ip), YminA(ip), XmaxA(ip), YmaxA(ip))
            Else
                YminA(ip) = YM0(ip)
                YmaxA(ip) = y
            End If
            AdjustSIZE(sender, XminA(ip), YminA(ip), XmaxA(ip), YmaxA(ip))
            sender.Invalidate()
        End If
    End Sub
    ''' <summary>
    ''' Shows the world position under the pointer and, while the left button is held, pans or zooms
    ''' the view by editing the window in place. A press must come first, because XM0 and YM0 supply
    ''' the reference point.
    ''' </summary>
    Public Sub pMouseMove(ByVal ip As Integer, ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs, ByVal Label7 As Object)
        Dim x As Double = e.X
        Dim y As Double = e.Y
        curEx = e.X
        curEy = e.Y
        ScreenToWorld(ip, sender, x, y)
        ' The status label is only overwritten while its text does not contain "SBNA".
        If InStr(Label7.Text, "SBNA") = 0 Then
            Label7.Text = "鼠标位于坐标：x1=" + Format(x, "0.000") + ",y1=" + Format(y, "0.000")
        End If
        Dim wucha As Double
        If (e.Button = Windows.Forms.MouseButtons.Left) Then
            sender.Cursor = Cursors.Cross
            ' Drags that stray outside the current window change nothing.
            If ((x < XminA(ip)) Or (x > XmaxA(ip)) Or (y < YminA(ip)) Or (y > YmaxA(ip))) Then
                sender.Cursor = Cursors.Cross
                Exit Sub
            End If
            is_mouse_move = True
            Select Case key_code
                Case 0
                    sender.Cursor = Cursors.SizeAll
                    ' Pan: the window shifts opposite to the pointer's world offset from the press
                    ' point. Example: pressed at x = 10 and now at x = 12, so both X limits drop
                    ' by 2 and the content follows the pointer.
                    XminA(ip) = XminA(ip) - (x - XM0(ip))
                    XmaxA(ip) = XmaxA(ip) - (x - XM0(ip))
                    YminA(ip) = YminA(ip) - (y - YM0(ip))
                    YmaxA(ip) = YmaxA(ip) - (y - YM0(ip))
                ' Mode 1 does nothing while dragging; the rectangle is applied in pMouseUp.
                Case 1
                Case 2
                    sender.Cursor = Cursors.SizeNS
                    ' Zoom: 1 % of the vertical drag shrinks the Y range from both sides, and the
                    ' X range shrinks by the same amount scaled by the box width/height ratio.
                    ' Example: a 50-unit upward drag gives wucha 0.5, so Y loses 0.5 on each side,
                    ' and on a 400 x 200 box X loses 1.0 on each side. A downward drag gives a
                    ' negative wucha and widens the window.
                    wucha = WUCHA100 * (y - YM0(ip))
                    YminA(ip) = YminA(ip) + wucha
                    YmaxA(ip) = YmaxA(ip) - wucha
                    wucha = wucha / sender.Height * sender.Width
                    XminA(ip) = XminA(ip) + wucha
                    XmaxA(ip) = XmaxA(ip) - wucha
            End Select
            sender.Invalidate()
        End If
    End Sub

    ''' <summary>
    ''' Records the press point in pixels (preEx/preEy) and in world units (XM0/YM0) for the later
    ''' move and up events. Picture_No is updated for any button, but the anchor only for the left
    ''' one.
    ''' </summary>
    Public Sub pMouseDown(ByVal ip As Integer, ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        Picture_No = ip
        If (e.Button = Windows.Forms.MouseButtons.Left) Then
            XM0(ip) = e.X
            YM0(ip) = e.Y
            preEx = e.X
            preEy = e.Y
            ScreenToWorld(ip, sender, XM0(ip), YM0(ip))
        End If
    End Sub
#End Region

    Public Sub SectionIni1(ByVal section1 As PictureBox, ByVal x As Double, ByVal i1 As Integer)
        ' The outline is read from XIANSHU and JiemianTX as they stand after drawHDM returns, and
        ' copied into JiemianTX1 so view 1 keeps it.
        drawHDM(x, row1, i1, 1)
        XIANSHU1 = XIANSHU
        ReDim JiemianTX1(XIANSHU1, 4)
        For I As Integer = 1 To XIANSHU1
            For j As Integer = 1 To 4
                JiemianTX1(I, j) = JiemianTX(I, j)
            Next
        Next
        ' If XIANSHU1 is 0, SectSize leaves its ±10000 starting values and the window is inverted.
        SectSize(XIANSHU1, JiemianTX1, XminA(1), YminA(1), XmaxA(1), YmaxA(1))
        ' Adds 1 % headroom at the top and 2 % at the right, where DrawSection1 places its width
        ' dimension and its height dimension.
        YmaxA(1) = YmaxA(1) + WUCHA100 * (YmaxA(1) - YminA(1))
        XmaxA(1) = XmaxA(1) + 2 * WUCHA100 * (XmaxA(1) - XminA(1))
        AdjustSIZE(section1, XminA(1), YminA(1), XmaxA(1), YmaxA(1))
        section1.Invalidate()
    End Sub
    ''' <summary>
    ''' Same as SectionIni1 for view 2, except that no outline is built here. Whatever JiemianTX
    ''' holds at the time of the call is copied, so the caller must prepare it first.
    ''' </summary>
    Public Sub SectionIni2(ByVal section2 As PictureBox)
        XIANSHU2 = XIANSHU
        ReDim JiemianTX2(XIANSHU2, 4)
        For I As Integer = 1 To XIANSHU2
            For j As Integer = 1 To 4
                JiemianTX2(I, j) = JiemianTX(I, j)
            Next
        Next
        SectSize(XIANSHU2, JiemianTX2, XminA(2), YminA(2), XmaxA(2), YmaxA(2))
        YmaxA(2) = YmaxA(2) + WUCHA100 * (YmaxA(2) - YminA(2))
        XmaxA(2) = XmaxA(2) + 2 * WUCHA100 * (XmaxA(2) - XminA(2))
        AdjustSIZE(section2, XminA(2), YminA(2), XmaxA(2), YmaxA(2))
        section2.Invalidate()
    End Sub
    ''' <summary>
    ''' Draws a pair of axis arrows at (x0, y0): a small filled dot, a shaft of length SizeJ at
    ''' angle Jiaodu labelled XYZ1, then a second shaft rotated +90 degrees labelled XYZ2. The loop
    ''' relies on XYZ1 and XYZ2 being different strings; if they were equal, the test XYZ = XYZ1
    ''' would stay true and the loop would keep rotating.
    ''' </summary>
    Public Sub drawZBZ(ByVal ip As Integer, ByVal p As PictureBox, ByVal e As System.Windows.Forms.PaintEventArgs, ByVal x0 As Double, ByVal y0 As Double, ByVal SizeJ As Double, ByVal Jiaodu As Double, ByVal XYZ1 As String, ByVal XYZ2 As String, ByVal MyColor As Color)
        If Not XYZ_True Then Exit Sub
        Dim _x As Double = 0.26179938779914946
        Dim XYZ As String
        Dim l As Double
        Dim x1, y1, x2, y2 As Double
        XYZ = XYZ1
        ' The dot diameter is 10 % of SizeJ, and each arrowhead stroke is 25 % of SizeJ.
        l = WUCHA100 * 10 * SizeJ
        pFillcircle(ip, p, e, x0, y0, l, l, MyColor)
        l = WUCHA100 * 25 * SizeJ
        Do
            x1 = x0 + SizeJ * Math.Cos(Jiaodu)
            y1 = y0 + SizeJ * Math.Sin(Jiaodu)
            pLine(ip, p, e, x0, y0, x1, y1, MyColor)
            ' The label offset grows with the angle. At angle 0 the label sits on the tip. At pi/2
            ' it is shifted by 0.25 l in x and 0.5 l in y past the tip.
            x2 = x1 + 0.5 * l * Jiaodu / pi
            y2 = y1 + l * Jiaodu / pi
            pString(ip, p, e, XYZ, x2, y2, MyColor)

            ' The two arrowhead strokes run back from the tip at the shaft angle plus and minus
            ' the fixed offset _x.
            x2 = x1 - l * Math.Cos(Jiaodu + _x)
            y2 = y1 - l * Math.Sin(Jiaodu + _x)
            pLine(ip, p, e, x2, y2, x1, y1, MyColor)
            x2 = x1 - l * Math.Cos(Jiaodu - _x)
            y2 = y1 - l * Math.Sin(Jiaodu - _x)
            pLine(ip, p, e, x2, y2, x1, y1, MyColor)
            If XYZ = XYZ1 Then
                Jiaodu = Jiaodu + pi_2
                XYZ = XYZ2
            Else
                Exit Sub
            End If
        Loop
    End Sub
    ''' <summary>
    ''' Bounding box of the endpoints in rows 1..KJTX of JTX. The box starts at ±10000, so an empty
    ''' list leaves Xmin &gt; Xmax, and coordinates beyond ±10000 in magnitude do not move the
    ''' limits. On Error Resume Next skips any row that raises an error.
    ''' </summary>
    Public Sub SectSize(ByVal KJTX As Integer, ByRef JTX(,) As Double, ByRef Xmin As Double, ByRef Ymin As Double, ByRef Xmax As Double, ByRef Ymax As Double)
        Dim I As Integer

        Xmin = 10000 : Ymin = 10000 : Xmax = -10000 : Ymax = -10000
        On Error Resume Next
        If JTX Is Nothing Then Exit Sub

        For I = 1 To KJTX
            If Xmin > JTX(I, 1) Then Xmin = JTX(I, 1)
            If Ymin > JTX(I, 2) Then Ymin = JTX(I, 2)
            If Xmin > JTX(I, 3) Then Xmin = JTX(I, 3)
            If Ymin > JTX(I, 4) Then Ymin = JTX(I, 4)
            If Xmax < JTX(I, 1) Then Xmax = JTX(I, 1)
            If Ymax < JTX(I, 2) Then Ymax = JTX(I, 2)
            If Xmax < JTX(I, 3) Then Xmax = JTX(I, 3)
            If Ymax < JTX(I, 4) Then Ymax = JTX(I, 4)
        Next I

    End Sub
    ''' <summary>
    ''' Paints view 1: the section outline, three dimensions (top width, bottom width and overall
    ''' height), markers and the axis symbol. The halves are split at the mid-height dd between the
    ''' lowest and highest endpoint.
    ''' </summary>
    Public Sub DrawSection1(ByVal p As PictureBox, ByVal e As System.Windows.Forms.PaintEventArgs)

        Dim I As Integer, dis(10) As Double
        Dim MyColor As Color
        Dim width1, XdlX, XdlY As Double

        On Error Resume Next
        If XIANSHU1 < 1 Then Exit Sub
        MyColor = Color.Black
        Dim dd, STK, STKmin1, STKmin2, STKmax2 As Double
        STK = 1000
        STKmin1 = 1000 : XdlY = -1000 : XdlX = -1000
        STKmin2 = 1000 : STKmax2 = -1000
        For I = 1 To XIANSHU1
            pLine(1, p, e, JiemianTX1(I, 1), JiemianTX1(I, 2), JiemianTX1(I, 3), JiemianTX1(I, 4), MyColor)
            If STKmin2 > JiemianTX1(I, 2) Then STKmin2 = JiemianTX1(I, 2)
            If STKmin2 > JiemianTX1(I, 4) Then STKmin2 = JiemianTX1(I, 4)
            If STKmax2 < JiemianTX1(I, 2) Then STKmax2 = JiemianTX1(I, 2)
            If STKmax2 < JiemianTX1(I, 4) Then STKmax2 = JiemianTX1(I, 4)
        Next
        ' For endpoints above dd, STK and XdlX become the leftmost and rightmost x, giving the top
        ' width. Below dd, STKmin1 and XdlY do the same for the bottom width. All four start from
        ' ±1000 sentinels.
        dd = 0.5 * (STKmin2 + STKmax2)
        For I = 1 To XIANSHU1
            If JiemianTX1(I, 2) > dd And STK > JiemianTX1(I, 1) Then STK = JiemianTX1(I, 1)
            If JiemianTX1(I, 4) > dd And STK > JiemianTX1(I, 3) Then STK = JiemianTX1(I, 3)
            If JiemianTX1(I, 2) < dd And STKmin1 > JiemianTX1(I, 1) Then STKmin1 = JiemianTX1(I, 1)
            If JiemianTX1(I, 4) < dd And STKmin1 > JiemianTX1(I, 3) Then STKmin1 = JiemianTX1(I, 3)

            If JiemianTX1(I, 2) < dd And XdlY < JiemianTX1(I, 1) Then XdlY = JiemianTX1(I, 1)
            If JiemianTX1(I, 4) < dd And XdlY < JiemianTX1(I, 3) Then XdlY = JiemianTX1(I, 3)
            If JiemianTX1(I, 2) > dd And XdlX < JiemianTX1(I, 1) Then XdlX = JiemianTX1(I, 1)
            If JiemianTX1(I, 4) > dd And XdlX < JiemianTX1(I, 3) Then XdlX = JiemianTX1(I, 3)
        Next
        ' width1 is 10 pixels expressed in world units. Example: a window 20 units wide on a
        ' 400-pixel box gives 0.5. It sets both the offset of the dimension lines and the marker
        ' size.
        width1 = 10 * (XmaxA(1) - XminA(1)) / p.Width
        dis(1) = XdlX - STK : DrawDIM(1, p, e, 1, STK, STKmax2 + width1, dis, 0)
        dis(1) = XdlY - STKmin1 : DrawDIM(1, p, e, 1, STKmin1, STKmin2 - width1, dis, 0)
        ' The height dimension is placed just right of whichever half reaches further right.
        If XdlY > XdlX Then XdlX = XdlY
        dis(1) = STKmax2 - STKmin2 : DrawDIM(1, p, e, 1, XdlX + width1, STKmin2, dis, 90)
        MyColor = Color.Green
        ' The section number is only printed for rows 1..JS0, at fixed pixel position (5, 5)
        ' rather than in world coordinates.
        If row1 > 0 And row1 <= JS0 Then
            e.Graphics.DrawString("截面号" + CStr(row1), p.Font, New SolidBrush(MyColor), 5, 5)
        End If
        If BZYDSHU > 0 Then
            For I = 1 To BZYDSHU
                pFillcircle(1, p, e, BZYDS_xy(I, 0), BZYDS_xy(I, 1), width1, width1, MyColor)
            Next I
        End If
        ' Mode -1 draws point 1 and a line from it to point 2.
        If BZYDSHU = -1 Then
            pFillcircle(1, p, e, BZYDS_xy(1, 0), BZYDS_xy(1, 1), width1, width1, MyColor)
            pLine(1, p, e, BZYDS_xy(1, 0), BZYDS_xy(1, 1), BZYDS_xy(2, 0), BZYDS_xy(2, 1), MyColor)
        End If
        ' Mode -2 treats points 2 and 3 as opposite corners of an axis-aligned rectangle and marks
        ' all four corners.
        If BZYDSHU = -2 Then
            pLine(1, p, e, BZYDS_xy(2, 0), BZYDS_xy(2, 1), BZYDS_xy(3, 0), BZYDS_xy(2, 1), MyColor)
            pLine(1, p, e, BZYDS_xy(2, 0), BZYDS_xy(2, 1), BZYDS_xy(2, 0), BZYDS_xy(3, 1), MyColor)
            pLine(1, p, e, BZYDS_xy(3, 0), BZYDS_xy(3, 1), BZYDS_xy(3, 0), BZYDS_xy(2, 1), MyColor)
            pLine(1, p, e, BZYDS_xy(3, 0), BZYDS_xy(3, 1), BZYDS_xy(2, 0), BZYDS_xy(3, 1), MyColor)
            pFillcircle(1, p, e, BZYDS_xy(2, 0), BZYDS_xy(2, 1), width1, width1, MyColor)
            pFillcircle(1, p, e, BZYDS_xy(3, 0), BZYDS_xy(2, 1), width1, width1, MyColor)
            pFillcircle(1, p, e, BZYDS_xy(3, 0), BZYDS_xy(3, 1), width1, width1, MyColor)
            pFillcircle(1, p, e, BZYDS_xy(2, 0), BZYDS_xy(3, 1), width1, width1, MyColor)
        End If
        MyColor = Color.Red
        If XYZ_True Then drawZBZ(1, p, e, 0, 0, 3 * width1, 0, "X", "Z", MyColor)
    End Sub
    ''' <summary>
    ''' Same layout as DrawSection1 for view 2. The dimension offset width2 is computed as 2 % of
    ''' the view-1 window width, not from the width of the view-2 box.
    ''' </summary>
    Public Sub DrawSection2(ByVal p As PictureBox, ByVal e As System.Windows.Forms.PaintEventArgs)

        Dim I As Integer, dis(10) As Double
        Dim MyColor As Color
        Dim width2 As Double
        Dim XdlY, XdlX As Double
        On Error Resume Next
        If XIANSHU2 < 1 Then Exit Sub
        MyColor = Color.Black
        Dim dd, STK, STKmin1, STKmin2, STKmax2 As Double
        STK = 1000
        STKmin1 = 1000 : XdlY = -1000 : XdlX = -1000
        STKmin2 = 1000 : STKmax2 = -1000
        For I = 1 To XIANSHU2
            pLine(2, p, e, JiemianTX2(I, 1), JiemianTX2(I, 2), JiemianTX2(I, 3), JiemianTX2(I, 4), MyColor)
            If STKmin2 > JiemianTX2(I, 2) Then STKmin2 = JiemianTX2(I, 2)
            If STKmin2 > JiemianTX2(I, 4) Then STKmin2 = JiemianTX2(I, 4)
            If STKmax2 < JiemianTX2(I, 2) Then STKmax2 = JiemianTX2(I, 2)
            If STKmax2 < JiemianTX2(I, 4) Then STKmax2 = JiemianTX2(I, 4)
        Next
        dd = 0.5 * (STKmin2 + STKmax2)
        For I = 1 To XIANSHU2
            If JiemianTX2(I, 2) > dd And STK > JiemianTX2(I, 1) Then STK = JiemianTX2(I, 1)
            If JiemianTX2(I, 4) > dd And STK > JiemianTX2(I, 3) Then STK = JiemianTX2(I, 3)
            If JiemianTX2(I, 2) < dd And STKmin1 > JiemianTX2(I, 1) Then STKmin1 = JiemianTX2(I, 1)
            If JiemianTX2(I, 4) < dd And STKmin1 > JiemianTX2(I, 3) Then STKmin1 = JiemianTX2(I, 3)

            If JiemianTX2(I, 2) < dd And XdlY < JiemianTX2(I, 1) Then XdlY = JiemianTX2(I, 1)
            If JiemianTX2(I, 4) < dd And XdlY < JiemianTX2(I, 3) Then XdlY = JiemianTX2(I, 3)
            If JiemianTX2(I, 2) > dd And XdlX < JiemianTX2(I, 1) Then XdlX = JiemianTX2(I, 1)
            If JiemianTX2(I, 4) > dd And XdlX < JiemianTX2(I, 3) Then XdlX = JiemianTX2(I, 3)
        Next
        width2 = 0.02 * (XmaxA(1) - XminA(1))
        dis(1) = XdlX - STK : DrawDIM(2, p, e, 1, STK, STKmax2 + width2, dis, 0)
        dis(1) = XdlY - STKmin1 : DrawDIM(2, p, e, 1, STKmin1, STKmin2 - width2 * 3, dis, 0)
        If XdlY > XdlX Then XdlX = XdlY
        dis(1) = STKmax2 - STKmin2 : DrawDIM(2, p, e, 1, XdlX + width2, STKmin2, dis, 90)
        MyColor = Color.Green
        If row2 > 0 And row2 <= JS0 Then
            e.Graphics.DrawString("截面号" + CStr(row2), p.Font, New SolidBrush(MyColor), 5, 5)
        End If
        If BZYDSHU > 0 Then
            For I = 1 To BZYDSHU
                pFillcircle(2, p, e, BZYDS_xy(I, 0), BZYDS_xy(I, 1), width2, width2, MyColor)
            Next I
        End If
        If BZYDSHU = -1 Then
            pFillcircle(2, p, e, BZYDS_xy(1, 0), BZYDS_xy(1, 1), width2, width2, MyColor)
            pLine(2, p, e, BZYDS_xy(1, 0), BZYDS_xy(1, 1), BZYDS_xy(2, 0), BZYDS_xy(2, 1), MyColor)
        End If

        MyColor = Color.Red
        If XYZ_True Then
            drawZBZ(2, p, e, 0, 0, 3 * width2, 0, "X", "Z", MyColor)
            ' A second, larger axis pair labelled Xe/Ze is drawn at (TKY(1), TKZ(1) - TKZ(0)) next
            ' to the one at the origin.
            drawZBZ(2, p, e, TKY(1), TKZ(1) - TKZ(0), 5 * width2, 0, "Xe", "Ze", MyColor)
        Else
            ' At this point dis(1) still holds the section height from the last DrawDIM call, so
            ' the X0/Z0 symbol is placed that far below the origin.
            drawZBZ(2, p, e, 0, -dis(1), 3 * width2, 0, "X0", "Z0", MyColor)
        End If
    End Sub

    ''' <summary>
    ''' Pads the window by 8 % of its width on each side, then reshapes it so the world aspect
    ''' matches the box with 60 pixels of height held back. k1 is first the Y range that matches the
    ''' padded X range. When the data is flatter than that, Y is stretched about its centre.
    ''' Otherwise Y gets proportional padding and X is widened about its centre. Example: X 0..100
    ''' becomes -8..108. A 400 x 260 box needs a Y range of 116 * 200 / 400 = 58, so Y 0..20 becomes
    ''' -19..39.
    ''' </summary>
    Public Sub AdjustSIZE(ByRef p As Object, ByRef Xmin As Double, ByRef Ymin As Double, ByRef Xmax As Double, ByRef Ymax As Double)
        Dim kbdx As Double, x0 As Double, k1 As Double
        On Error GoTo ERR1
        kbdx = 0.08 * (Xmax - Xmin)
        Xmin = Xmin - kbdx : Xmax = Xmax + kbdx
        k1 = (Xmax - Xmin) * (p.Height - 60) / p.Width
        If ((Ymax - Ymin) < k1) Then
            k1 = k1 / (Ymax - Ymin)
            x0 = 0.5 * (Ymax + Ymin)
            Ymin = x0 - (x0 - Ymin) * k1
            Ymax = x0 - (x0 - Ymax) * k1
        Else
            k1 = k1 / (Ymax - Ymin)
            Ymin = Ymin - kbdx * k1 : Ymax = Ymax + kbdx * k1
            x0 = 0.5 * (Xmax + Xmin)
            Xmin = x0 - (x0 - Xmin) / k1
            Xmax = x0 - (x0 - Xmax) / k1
        End If
        Exit Sub
ERR1:
    End Sub

    ''' <summary>
    ''' Paints view 0. Each element is drawn as a quadrilateral from SXZ columns 1..8, where columns
    ''' 1..4 give one end edge (x1, x2, y1, y2) and 5..8 give the other. Then come labels, the
    ''' highlighted section, node numbers, supports, the overall dimension chains, markers and axis
    ''' symbols. The routine returns at once while daoxiandian_err is set.
    ''' </summary>
    Public Sub DRAW(ByVal p As PictureBox, ByVal e As System.Windows.Forms.PaintEventArgs, ByVal DrawDanYuan As Integer, ByVal DrawZhiDian As Integer, ByVal DrawGangjin As Integer, ByVal DrawCailiao As Integer, ByVal DrawJiemian As Integer)
        Dim Iyr(MAXROWS) As Integer
        Dim I, J, K, L, M As Integer, x1 As Double
        Dim MyColor As Color
        Dim d1 As Double
        Dim x, y, Sx As Double
        On Error Resume Next
        If daoxiandian_err Then Exit Sub

        ' Sx is 1 % of the window width and is used as the text offset, marker size and axis size
        ' in the rest of this routine.
        Sx = WUCHA100 * (XmaxA(0) - XminA(0))
        For I = 1 To JE0
            If JEOR(I, 6) <= 0 Then Continue For '横隔梁不显示
            MyColor = Color.FromArgb(0, 0, 0)
            ' With LISANFA = 0 and a grid row selected, the elements listed in that row's
            ' KJLGXXSTR text are drawn red. GoTo 10 stops the search at the first match. Otherwise
            ' the red elements are the one numbered DrawDanYuan and those whose JEOR(I, 5) equals
            ' DrawCailiao.
            If LISANFA = 0 And currentrowindex > 0 Then
                str_IntAr(KJLGXXSTR(currentrowindex), Iyr, L)
                For J = 1 To L
                    If I = Iyr(J) Then MyColor = Color.FromArgb(255, 0, 0) : GoTo 10
                Next J
            Else
                If (DrawDanYuan = I Or DrawCailiao = JEOR(I, 5)) Then
                    MyColor = Color.FromArgb(255, 0, 0)
                End If
            End If
10:
            pLine(0, p, e, SXZ(I, 1), SXZ(I, 3), SXZ(I, 2), SXZ(I, 4), MyColor)
            pLine(0, p, e, SXZ(I, 5), SXZ(I, 7), SXZ(I, 1), SXZ(I, 3), MyColor)
            pLine(0, p, e, SXZ(I, 5), SXZ(I, 7), SXZ(I, 6), SXZ(I, 8), MyColor)
            pLine(0, p, e, SXZ(I, 6), SXZ(I, 8), SXZ(I, 2), SXZ(I, 4), MyColor)
            If danyuanhao Or DrawDanYuan = I Then
                ' The number sits at the average of the four corners, shifted left and up by Sx so
                ' it does not cover the lines.
                x = 0.25 * (SXZ(I, 1) + SXZ(I, 2) + SXZ(I, 5) + SXZ(I, 6)) - Sx
                y = 0.25 * (SXZ(I, 3) + SXZ(I, 4) + SXZ(I, 7) + SXZ(I, 8)) + Sx

                pString(0, p, e, I, x, y, Color.FromArgb(255, 0, 0))
            End If
        Next
        If DrawJiemian > 0 And JDWY_YN = False Then
            MyColor = Color.FromArgb(255, 0, 0)
            For I = 1 To JE0
                For J = 0 To 1
                    ' JEOR(I, 3) and JEOR(I, 4) are compared with the chosen section number. J
                    ' picks which end edge, columns 1..4 or 5..8, is redrawn in red.
                    If JEOR(I, 3 + J) = DrawJiemian Then
                        pLine(0, p, e, SXZ(I, 1 + J * 4), SXZ(I, 3 + J * 4), SXZ(I, 2 + J * 4), SXZ(I, 4 + J * 4), MyColor)
                    End If
                Next J
            Next I
        End If
        If JIEDIAN And JDWY_YN = False Then
            ' Node L is labelled at the mean of the end-edge midpoints of every visible element
            ' that names it in JEOR(I, 1) or JEOR(I, 2). Example: a node shared by two elements is
            ' placed halfway between their two edge midpoints.
            For L = 1 To JL0
                x = 0
                y = 0
                K = 0
                For I = 1 To JE0
                    If JEOR(I, 6) <= 0 Then Continue For '横隔梁不显示
                    If JEOR(I, 1) = L Then
                        x = x + 0.5 * (SXZ(I, 1) + SXZ(I, 2))
                        y = y + 0.5 * (SXZ(I, 3) + SXZ(I, 4))
                        K = K + 1
                    End If
                    If JEOR(I, 2) = L Then
                        x = x + 0.5 * (SXZ(I, 6) + SXZ(I, 5))
                        y = y + 0.5 * (SXZ(I, 7) + SXZ(I, 8))
                        K = K + 1
                    End If
                Next I
                If K > 0 Then
                    x = x / K
                    y = y / K

                    pString(0, p, e, L, x - Sx, y + Sx, Color.FromArgb(0, 0, 255))
                End If
            Next L
        End If
        '画支承
        For I = 1 To JLB
            If I = DrawZhiDian Then
                MyColor = Color.FromArgb(255, 0, 0)
            Else
                MyColor = Color.FromArgb(0, 0, 255)
            End If
            y = SXZ(JE0 + I, 3)
            x = SXZ(JE0 + I, 1)
            If JLBR(I, 4) > 0 Then '固结
                DrawZC(x, y, 2, p, e, MyColor)
            Else
                If JLBR(I, 2) > 0 Then 'x方向
                    DrawZC(x, y, 1, p, e, MyColor)
                End If
                If JLBR(I, 3) > 0 Then 'y方向
                    DrawZC(x, y, 0, p, e, MyColor)
                End If
            End If
        Next I


        ' Stations for the horizontal dimension chain: the start x of element 1, the far-end x of
        ' element JED, and the x of each support that passes the JLBR(.,5)/JLBR(.,6) range test
        ' against L. M counts the entries.
        Dim JHJDML(JLB + 2) As Double
        JHJDML(1) = SXZ(1, 1)
        JHJDML(2) = SXZ(JED, 5)
        M = 2
        For I = JE0 + 1 To JE0 + JLB
            If ((JLBR(I - JE0, 5) <= L And JLBR(I - JE0, 6) > L)) Then
                M = M + 1 : JHJDML(M) = SXZ(I, 1)
            End If
        Next I
        ' 节点里程排序
        paixu(WUCHA100, M, JHJDML)
        ' y ends as the highest y on any element edge and JHJDGC as the lowest. JHJDML(0) records
        ' the x paired with that lowest y, since column K - 2 is the x that belongs to y column K.
        y = -10000
        Dim JHJDGC As Double
        JHJDGC = 10000
        For I = 1 To JE0
            For J = 0 To 1
                For K = 3 To 4
                    If y < SXZ(I, 4 * J + K) Then y = SXZ(I, 4 * J + K)
                    If JHJDGC > SXZ(I, 4 * J + K) Then JHJDGC = SXZ(I, 4 * J + K) : JHJDML(0) = SXZ(I, 4 * J + K - 2)
                Next K
            Next J
        Next I

        ' The first and last sorted stations are saved before the array is turned in place into
        ' consecutive gaps. Example: stations 0, 30 and 80 become gaps 30 and 50 in slots 1 and 2.
        x = JHJDML(1)
        x1 = JHJDML(M)
        For I = 2 To M
            JHJDML(I - 1) = JHJDML(I) - JHJDML(I - 1)
        Next I
        DrawDIM(0, p, e, M - 1, x, y + Sx, JHJDML, 0)
        ' x becomes the profile elevation at the lowest point's station. The test is true when
        ' that elevation lies above the midpoint between the lowest and highest points. Then a
        ' single overall height is dimensioned; otherwise it is split into lowest-to-profile and
        ' profile-to-top. Example: lowest 0, top 10 and profile 3 give the parts 3 and 7.
        x = LiMianZuoBiao_Z(LXJH, JHJDML(0))
        If JHJDGC - x < 0.5 * (JHJDGC - y) Then
            JHJDML(1) = y - JHJDGC
            DrawDIM(0, p, e, 1, x1 + Sx * 2, JHJDGC, JHJDML, 90)
        Else
            JHJDML(2) = y - x : JHJDML(1) = x - JHJDGC
            DrawDIM(0, p, e, 2, x1 + Sx * 2, JHJDGC, JHJDML, 90)
        End If

        MyColor = Color.Green
        If BZYDSHU > 0 Then
            ' Marker 0 is skipped when it lies within 0.01 of the origin (|x| + |y| ≤ 0.01). With
            ' a single marker, a blue heading line of length 2 * Sx is drawn at the angle in
            ' degrees held in BZYDS_xy(2, 1).
            If Math.Abs(BZYDS_xy(0, 0)) + Math.Abs(BZYDS_xy(0, 1)) > WUCHA100 Then pFillcircle(0, p, e, BZYDS_xy(0, 0), BZYDS_xy(0, 1), Sx, Sx, MyColor)
            If BZYDSHU = 1 Then
                x = BZYDS_xy(2, 1) * JIAODU_HUDU
                x1 = BZYDS_xy(0, 0) + 2 * Sx * Math.Cos(x)
                y = BZYDS_xy(0, 1) + 2 * Sx * Math.Sin(x)
                pLine(0, p, e, BZYDS_xy(0, 0), BZYDS_xy(0, 1), x1, y, Color.Blue)
            End If

        End If
        If BZYDSHU = -2 Then '所有标志点
            pLine(0, p, e, BZYDS_xy(0, 0), BZYDS_xy(0, 1), BZYDS_xy(1, 0), BZYDS_xy(1, 1), MyColor)
            pFillcircle(0, p, e, BZYDS_xy(0, 0), BZYDS_xy(0, 1), Sx, Sx, MyColor)
            pFillcircle(0, p, e, BZYDS_xy(1, 0), BZYDS_xy(1, 1), Sx, Sx, MyColor)
        End If
        MyColor = Color.Red
        If DrawDanYuan > 0 Then
            x = SXZ(DrawDanYuan, 2)
            y = SXZ(DrawDanYuan, 4)
            ' The local axes of the selected element sit at its (SXZ(.,2), SXZ(.,4)) corner. They
            ' are turned so the first axis is 90 degrees clockwise of the direction back toward
            ' the (SXZ(.,1), SXZ(.,3)) corner.
            d1 = Angle_p1_p2(x, y, SXZ(DrawDanYuan, 1), SXZ(DrawDanYuan, 3)) - pi_2
            drawZBZ(0, p, e, x, y, Sx * 2, d1, "Y0", "Z0", MyColor)
        End If
        ' The global axis symbol is centred between the chain's end stations, at the mid-height of
        ' element JED \ 2.
        x = 0.5 * (SXZ(JED, 5) + SXZ(1, 1))
        y = 0.5 * (SXZ(JED \ 2, 3) + SXZ(JED \ 2, 4))
        drawZBZ(0, p, e, x, y, Sx * 3, 0, "Zh", "Z", MyColor)
    End Sub

    ''' <summary>
    ''' Draws a chain of KDIM dimensions dis(1..KDIM) from (x0, y0) along the direction AN given in
    ''' degrees. Runs of equal consecutive values are merged into one "n×value" label. Nothing is
    ''' drawn while XYZ_True is off, so dimension display follows the axis-symbol flag.
    ''' </summary>
    Public Sub DrawDIM(ByVal ip As Integer, ByVal p As PictureBox, ByVal e As System.Windows.Forms.PaintEventArgs, ByVal KDIM As Integer, ByVal x0 As Double, ByVal y0 As Double, ByVal dis() As Double, ByVal AN As Double)
        Dim n1 As Integer, K As Integer, L As Integer
        Dim MyColor As Color, SHUCHU As String, Angle As Double, dd As Double, dd1 As Double, x1 As Double, y1 As Double
        Dim Wucha As Double, Xs As Double, ys As Double, Xy As Double, yy As Double
        On Error Resume Next
        If Not XYZ_True Then Exit Sub
        Xs = x0 : ys = y0
        Angle = JIAODU_HUDU * AN
        Wucha = 0.2

        ' dd is 1.5 font sizes converted to world units through the vertical scale of the view. It
        ' sets tick length, arrow size and text spacing.
        dd = 1.5 * p.Font.Size * Math.Abs(YminA(ip) - YmaxA(ip)) / p.Height
        MyColor = Color.FromArgb(255, 0, 0)

        x1 = x0 - 0.7 * dd * Math.Sin(Angle)
        y1 = y0 + 0.7 * dd * Math.Cos(Angle)

        ' This is the tick across the chain at its start point; each drawn dimension adds another
        ' tick at its end.
        pLine(ip, p, e, x1, y1, x1 + 1.2 * dd * Math.Sin(Angle), y1 - 1.2 * dd * Math.Cos(Angle), MyColor)
        For L = 1 To KDIM '对于每一个尺寸
            ' Gaps no larger than 1 % of dd are skipped entirely, and the chain position does not
            ' advance for them.
            If dis(L) > WUCHA100 * dd Then
                Xs = Xs + dis(L) * Math.Cos(Angle) : ys = ys + dis(L) * Math.Sin(Angle)
                n1 = 0
                dd1 = dis(L)
                ' Equal values must match exactly. Example: dis = 5, 5, 5, 2 gives n1 = 2, one
                ' label "3×5.000" spanning 15, and then L jumps so the loop resumes at the 2.
                For K = L + 1 To KDIM
                    If dis(L) = dis(K) Then : n1 = n1 + 1 : dd1 = dd1 + dis(K) : Xs = Xs + dis(K) * Math.Cos(Angle) : ys = ys + dis(K) * Math.Sin(Angle)
                    Else : Exit For
                    End If
                Next K
                If n1 > 0 Then
                    SHUCHU = CStr(n1 + 1) + "×" + Format(dis(L), "0.000")
                Else
                    SHUCHU = Format(dis(L), "0.000")
                End If
                ' And binds tighter than Or. Labels go inside the span with inward arrows when the
                ' span exceeds 1.2 dd and the text (length times dd) fits, or whenever the chain
                ' is steeper than 45 degrees. Otherwise the arrows and text go outside, and the
                ' outer leaders are drawn only at the first and last dimension.
                If dd1 > 1.2 * dd And Len(SHUCHU) * dd < dd1 Or AN > 45 Then
                    x1 = x0 + 0.8 * dd * Math.Cos(Angle + Wucha)
                    y1 = y0 + 0.8 * dd * Math.Sin(Angle + Wucha)

                    pLine(ip, p, e, x0, y0, x1, y1, MyColor)
                    pLine(ip, p, e, x0, y0, Xs, ys, MyColor)

                    x1 = Xs - 0.7 * dd * Math.Sin(Angle)
                    y1 = ys + 0.7 * dd * Math.Cos(Angle)
                    pLine(ip, p, e, x1, y1, x1 + 1.2 * dd * Math.Sin(Angle), y1 - 1.2 * dd * Math.Cos(Angle), MyColor)

                    x1 = Xs - 0.8 * dd * Math.Cos(Angle + Wucha) : y1 = ys - 0.8 * dd * Math.Sin(Angle + Wucha)
                    pLine(ip, p, e, Xs, ys, x1, y1, MyColor)
                    ' Angle < 0.01 is treated as a horizontal chain, whose text goes above and
                    ' left of the span centre. For other angles the text goes to the right of the
                    ' line.
                    If Angle < WUCHA100 Then
                        Xy = 0.5 * (x0 + Xs) - 1.5 * dd : yy = 0.5 * (y0 + ys) + dd
                    Else : Xy = 0.5 * (x0 + Xs) + 0.2 * dd : yy = 0.5 * (y0 + ys) + 0.8 * dd
                    End If
                    pString(ip, p, e, SHUCHU, Xy, yy, Color.FromArgb(255, 0, 0))
                Else
                    If L = 1 Then
                        x1 = x0 - 0.8 * dd * Math.Cos(Angle + Wucha) : y1 = y0 - 0.8 * dd * Math.Sin(Angle + Wucha)
                        pLine(ip, p, e, x0, y0, x1, y1, MyColor)
                        pLine(ip, p, e, x0, y0, x1 - dd * Math.Cos(Angle + Wucha), ys, MyColor)
                        x1 = 0.5 * (x1 + Xs) - 0.2 * dd * Math.Sin(Angle) : y1 = 0.5 * (y1 + ys) + 1.2 * dd * Math.Cos(Angle)
                    End If
                    If L = KDIM Then
                        x1 = Xs + 0.8 * dd * Math.Cos(Angle + Wucha) : y1 = ys + 0.8 * dd * Math.Sin(Angle + Wucha)
                        pLine(ip, p, e, Xs, ys, x1, y1, MyColor)
                        pLine(ip, p, e, Xs, ys, x1 + dd * Math.Cos(Angle + Wucha), ys, MyColor)
                        x1 = 0.5 * (x1 + Xs) - 0.2 * dd * Math.Sin(Angle) : y1 = 0.5 * (y1 + ys) + 1.2 * dd * Math.Cos(Angle)
                    End If
                    If Angle < WUCHA100 Then
                        Xy = 0.5 * (x0 + Xs) - 1.5 * dd : yy = 0.5 * (y0 + ys) + 1.5 * dd
                    Else : Xy = 0.5 * (x0 + Xs) + 1.2 * dd : yy = 0.5 * (y0 + ys) + 0.8 * dd
                    End If
                    pString(ip, p, e, SHUCHU, Xy, yy, Color.FromArgb(255, 0, 0))
                    x1 = Xs - 0.7 * dd * Math.Sin(Angle)
                    y1 = ys + 0.7 * dd * Math.Cos(Angle)
                    pLine(ip, p, e, x1, y1, x1 + 1.2 * dd * Math.Sin(Angle), y1 - 1.2 * dd * Math.Cos(Angle), MyColor)
                End If
                ' The next dimension starts where this one ended. L also skips the merged equal
                ' values, since changing the For counter inside the loop is allowed in VB.
                x0 = Xs
                y0 = ys
                L = L + n1
            End If
        Next L

    End Sub

    ''' <summary>
    ''' Unlike pLine, x and y use separate scales here, so the window is stretched to fill the box
    ''' and shapes are distorted.
    ''' </summary>
    Public Sub pLine_X_Y(ByVal ip As Integer, ByVal p As PictureBox, ByVal e As System.Windows.Forms.PaintEventArgs, ByVal x1 As Double, ByVal y1 As Double, ByVal x2 As Double, ByVal y2 As Double, ByVal MyColor As Color)
        Dim kx As Double, ky As Double
        kx = p.Width / (XmaxA(ip) - XminA(ip))
        ky = p.Height / (YmaxA(ip) - YminA(ip))
        x1 = 0.5 * p.Width + kx * (x1 - 0.5 * (XmaxA(ip) + XminA(ip)))
        y1 = 0.5 * p.Height - ky * (y1 - 0.5 * (YmaxA(ip) + YminA(ip)))
        x2 = 0.5 * p.Width + kx * (x2 - 0.5 * (XmaxA(ip) + XminA(ip)))
        y2 = 0.5 * p.Height - ky * (y2 - 0.5 * (YmaxA(ip) + YminA(ip)))

        e.Graphics.DrawLine(New Pen(MyColor), Convert.ToSingle(x1), Convert.ToSingle(y1), Convert.ToSingle(x2), Convert.ToSingle(y2))
    End Sub
    ''' <summary>
    ''' Maps world to pixels with one scale, the smaller of the x and y fits, so shapes keep their
    ''' proportions. The window centre lands on the box centre, and y is flipped because screen y
    ''' grows downward. Example: a window 0..100 by 0..50 on a 400 x 100 box uses scale 2, so (50,
    ''' 25) maps to (200, 50) and (0, 0) maps to (100, 100).
    ''' </summary>
    Public Sub pLine(ByVal ip As Integer, ByVal p As PictureBox, ByVal e As System.Windows.Forms.PaintEventArgs, ByVal x1 As Double, ByVal y1 As Double, ByVal x2 As Double, ByVal y2 As Double, ByVal MyColor As Color)
        Dim kx As Double, ky As Double
        kx = p.Width / (XmaxA(ip) - XminA(ip))
        ky = p.Height / (YmaxA(ip) - YminA(ip))
        If kx > ky Then kx = ky
        x1 = 0.5 * p.Width + kx * (x1 - 0.5 * (XmaxA(ip) + XminA(ip)))
        y1 = 0.5 * p.Height - kx * (y1 - 0.5 * (YmaxA(ip) + YminA(ip)))
        x2 = 0.5 * p.Width + kx * (x2 - 0.5 * (XmaxA(ip) + XminA(ip)))
        y2 = 0.5 * p.Height - kx * (y2 - 0.5 * (YmaxA(ip) + YminA(ip)))
        e.Graphics.DrawLine(New Pen(MyColor), Convert.ToSingle(x1), Convert.ToSingle(y1), Convert.ToSingle(x2), Convert.ToSingle(y2))
    End Sub
    ''' <summary>
    ''' Both coordinate pairs go through the position mapping before being handed to DrawArc's
    ''' rectangle arguments, and the pen is always black.
    ''' </summary>
    Public Sub pArc(ByVal ip As Integer, ByVal p As Control, ByVal e As System.Windows.Forms.PaintEventArgs, ByVal x1 As Double, ByVal y1 As Double, ByVal x2 As Double, ByVal y2 As Double, _
                   ByVal angle1 As Single, ByVal angle2 As Single)
        Dim kx As Double, ky As Double
        kx = p.Width / (XmaxA(ip) - XminA(ip))
        ky = p.Height / (YmaxA(ip) - YminA(ip))
        If kx > ky Then kx = ky
        x1 = 0.5 * p.Width + kx * (x1 - 0.5 * (XmaxA(ip) + XminA(ip)))
        y1 = 0.5 * p.Height - kx * (y1 - 0.5 * (YmaxA(ip) + YminA(ip)))
        x2 = 0.5 * p.Width + kx * (x2 - 0.5 * (XmaxA(ip) + XminA(ip)))
        y2 = 0.5 * p.Height - kx * (y2 - 0.5 * (YmaxA(ip) + YminA(ip)))
        e.Graphics.DrawArc(New Pen(Color.Black), Convert.ToSingle(x1), Convert.ToSingle(y1), Convert.ToSingle(x2), Convert.ToSingle(y2), Convert.ToSingle(angle1), Convert.ToSingle(angle2))
    End Sub
    ''' <summary>
    ''' x1 and y1 are the world centre. x2 and y2 are world diameters, so they are only scaled and
    ''' not shifted; the same holds in pFillcircle and pFillRectangle.
    ''' </summary>
    Public Sub pCircle(ByVal ip As Integer, ByRef p As PictureBox, ByVal e As System.Windows.Forms.PaintEventArgs, ByVal x1 As Double, ByVal y1 As Double, ByVal x2 As Double, ByVal y2 As Double, ByVal MyColor As Color)
        Dim kx As Double, ky As Double
        kx = p.Width / (XmaxA(ip) - XminA(ip))
        ky = p.Height / (YmaxA(ip) - YminA(ip))
        If kx > ky Then kx = ky
        x1 = 0.5 * p.Width + kx * (x1 - 0.5 * (XmaxA(ip) + XminA(ip)))
        y1 = 0.5 * p.Height - kx * (y1 - 0.5 * (YmaxA(ip) + YminA(ip)))
        x2 = kx * x2
        y2 = kx * y2
        e.Graphics.DrawEllipse(New Pen(MyColor), Convert.ToSingle(x1 - 0.5 * x2), Convert.ToSingle(y1 - 0.5 * y2), Convert.ToSingle(x2), Convert.ToSingle(y2))
    End Sub
    Public Sub pFillcircle(ByVal ip As Integer, ByVal p As PictureBox, ByVal e As System.Windows.Forms.PaintEventArgs, ByVal x1 As Double, ByVal y1 As Double, ByVal x2 As Double, ByVal y2 As Double, ByVal MyColor As Color)
        Dim kx As Double, ky As Double
        kx = p.Width / (XmaxA(ip) - XminA(ip))
        ky = p.Height / (YmaxA(ip) - YminA(ip))
        If kx > ky Then kx = ky
        x1 = 0.5 * p.Width + kx * (x1 - 0.5 * (XmaxA(ip) + XminA(ip)))
        y1 = 0.5 * p.Height - kx * (y1 - 0.5 * (YmaxA(ip) + YminA(ip)))
        x2 = kx * x2
        y2 = kx * y2
        e.Graphics.FillEllipse(New SolidBrush(MyColor), Convert.ToSingle(x1 - 0.5 * x2), Convert.ToSingle(y1 - 0.5 * y2), Convert.ToSingle(x2), Convert.ToSingle(y2))
    End Sub
    Public Sub pFillRectangle(ByVal ip As Integer, ByVal p As PictureBox, ByVal e As System.Windows.Forms.PaintEventArgs, ByVal x1 As Double, ByVal y1 As Double, ByVal x2 As Double, ByVal y2 As Double, ByVal MyColor As Color)
        Dim kx As Double, ky As Double
        kx = p.Width / (XmaxA(ip) - XminA(ip))
        ky = p.Height / (YmaxA(ip) - YminA(ip))
        If kx > ky Then kx = ky
        x1 = 0.5 * p.Width + kx * (x1 - 0.5 * (XmaxA(ip) + XminA(ip)))
        y1 = 0.5 * p.Height - kx * (y1 - 0.5 * (YmaxA(ip) + YminA(ip)))
        x2 = kx * x2
        y2 = kx * y2
        e.Graphics.FillRectangle(New SolidBrush(MyColor), Convert.ToSingle(x1 - 0.5 * x2), Convert.ToSingle(y1 - 0.5 * y2), Convert.ToSingle(x2), Convert.ToSingle(y2))
    End Sub
    ''' <summary>
    ''' The mapped point is the top-left corner of the text, drawn in the box's font. Callers in
    ''' DRAW pass integer numbers, which VB converts to strings.
    ''' </summary>
    Public Sub pString(ByVal ip As Integer, ByRef p As PictureBox, ByVal e As System.Windows.Forms.PaintEventArgs, ByVal s As String, ByVal x1 As Double, ByVal y1 As Double, ByVal MyColor As Color)
        Dim kx As Double, ky As Double
        Dim x As Single, y As Single
        kx = p.Width / (XmaxA(ip) - XminA(ip))
        ky = p.Height / (YmaxA(ip) - YminA(ip))
        If kx > ky Then kx = ky
        x1 = 0.5 * p.Width + kx * (x1 - 0.5 * (XmaxA(ip) + XminA(ip)))
        y1 = 0.5 * p.Height - kx * (y1 - 0.5 * (YmaxA(ip) + YminA(ip)))
        x = x1
        y = y1

        e.Graphics.DrawString(s, p.Font, New SolidBrush(MyColor), x, y)
    End Sub

    ''' <summary>
    ''' Inverse of the pLine mapping, using the same minimum scale, so a pixel under the pointer
    ''' turns into the world point drawn there. Example: in the pLine example, pixel (100, 100)
    ''' returns (0, 0).
    ''' </summary>
    Public Sub ScreenToWorld(ByVal ip As Integer, ByVal p As PictureBox, ByRef x1 As Double, ByRef y1 As Double)
        Dim kx As Double, ky As Double

        kx = p.Width / (XmaxA(ip) - XminA(ip))
        ky = p.Height / (YmaxA(ip) - YminA(ip))
        If kx > ky Then kx = ky

        x1 = 0.5 * (XmaxA(ip) + XminA(ip)) + (x1 - 0.5 * p.Width) / kx
        y1 = 0.5 * (YmaxA(ip) + YminA(ip)) - (y1 - 0.5 * p.Height) / kx
    End Sub
    ''' <summary>
    ''' Draws a support glyph at (x1, y1) in view 0, sized from 0.5 % of the view-0 window width.
    ''' Tag 0 is a vertical link down to a hatched base, tag 1 a horizontal link to a hatched wall,
    ''' and tag 2 a block on a hatched base.
    ''' </summary>
    Public Sub DrawZC(ByVal x1 As Double, ByVal y1 As Double, ByVal tag As Integer, ByVal p As PictureBox, ByVal e As System.Windows.Forms.PaintEventArgs, ByVal MyColor As Color)
        Dim I As Integer
        Dim sx As Single, Xx As Single, Sx1 As Single
        sx = 0.005 * (XmaxA(0) - XminA(0))
        Xx = 0.8 * sx
        Sx1 = 2.5 * sx
        If tag = 0 Then
            pLine(0, p, e, x1, y1, x1, y1 - Sx1, MyColor)
            pFillcircle(0, p, e, x1, y1, Xx, Xx, MyColor)
            pFillcircle(0, p, e, x1, y1 - Sx1, Xx, Xx, MyColor)
            pLine(0, p, e, x1 - 2 * sx, y1 - Sx1, x1 + 2 * sx, y1 - Sx1, MyColor)
            For I = 1 To 5
                pLine(0, p, e, x1 - 3 * sx + I * sx, y1 - Sx1, x1 - 4 * sx + I * sx, y1 - 3.5 * sx, MyColor)
            Next I
        End If
        'ying Xiang Fang xiang zhi Cheng
        If tag = 1 Then
            Dim dis As Single
            ' A support left of the start x of element JED \ 2 + 1 gets its link pointing further
            ' left, and one to the right gets it pointing right.
            If x1 < SXZ(JED \ 2 + 1, 1) Then
                dis = Sx1
            Else
                dis = -Sx1
            End If
            pLine(0, p, e, x1, y1, x1 - dis, y1, MyColor)
            pFillcircle(0, p, e, x1, y1, Xx, Xx, MyColor)
            pFillcircle(0, p, e, x1 - dis, y1, Xx, Xx, MyColor)
            pLine(0, p, e, x1 - dis, y1 + 2 * sx, x1 - dis, y1 - 2 * sx, MyColor)
            For I = 1 To 5
                pLine(0, p, e, x1 - dis, y1 - 3 * sx + I * sx, x1 - 1.4 * dis, y1 - 4 * sx + I * sx, MyColor)
            Next I
        End If
        ' Lian Jie Zhi Cheng
        If tag = 2 Then
            pFillRectangle(0, p, e, x1, y1 - 0.5 * sx, 2 * sx, sx, MyColor)
            pLine(0, p, e, x1 - 3 * sx, y1 - sx, x1 + 3 * sx, y1 - sx, MyColor)
            For I = 1 To 7
                pLine(0, p, e, x1 - 4 * sx + I * sx, y1 - sx, x1 - 5 * sx + I * sx, y1 - 2 * sx, MyColor)
            Next I
        End If
        ' The coordinates label is placed 13 sx left and 3 sx below the support point.
        If danyuanhao Or JIEDIAN Then pString(0, p, e, "(" + Format(x1, "0.000") + "," + Format(y1, "0.000") + ")", x1 - 13 * sx, y1 - 3 * sx, MyColor)

    End Sub
    ''' <summary>
    ''' Parses a list such as "1,3-5" into TD(1..J1) = 1, 3, 4, 5. Tokens are separated by commas or
    ''' spaces, and "a-b" expands to every integer from a to b. The caller must size TD for the
    ''' expanded count. On an error, J1 keeps the count parsed so far and TD(J1 + 1) is set to 0 as
    ''' a terminator.
    ''' </summary>
    Public Sub str_IntNo(ByVal foc As String, ByRef TD() As Integer, ByRef J1 As Integer)
        Dim I As Integer, k1 As Integer, J2 As Integer, J As Integer, M As Integer, K As String
        On Error GoTo 9
        J1 = 0
        J2 = 1 : J = 0
        foc = Trim(foc)
        While J <= Len(foc)
            J = J + 1
            K = Mid(foc, J, 1)
            If K = "," Or K = " " Then
                If J - J2 > 0 Then
                    J1 = J1 + 1
                    TD(J1) = CInt(Mid(foc, J2, J - J2))
                End If
                J2 = J + 1
            End If
            If J = Len(foc) Then
                If J - J2 > 0 Then
                    J1 = J1 + 1
                    TD(J1) = CInt(Mid(foc, J2, J - J2 + 1))
                End If
                Exit While
            End If
            If K = "-" Or K = "," Then
                If J - J2 > 0 Then
                    ' k1 is the range start; the inner loop then scans forward to the next
                    ' separator to find the range end.
                    k1 = CInt(Mid(foc, J2, J - J2))
                    J2 = J + 1
                    While J <= Len(foc)
                        J = J + 1
                        K = Mid(foc, J, 1)
                        If K = "," Or K = " " Then Exit While
                    End While
                    I = CInt(Mid(foc, J2, J - J2))
                    For M = k1 To I
                        J1 = J1 + 1
                        TD(J1) = M
                    Next M
                End If
                J2 = J + 1
            End If
        End While
        Exit Sub
9:      TD(J1 + 1) = 0
    End Sub
#End Region
#Region "初始化平曲线相关参数"
    ''' <summary>
    ''' Sizes the intersection-point arrays to jdzs. Input is 1-based, so index 0 is unused, and
    ''' this must run before the points and their R, A1 and A2 values are filled in.
    ''' </summary>
    Public Sub RedimPingQuXiax()
        ReDim LXJH.x(LXJH.jdzs), LXJH.y(LXJH.jdzs), _
        LXJH.R(LXJH.jdzs), LXJH.A1(LXJH.jdzs), LXJH.A2(LXJH.jdzs)
    End Sub
    Public Function IniPingQuXiax() As Boolean
        Dim A2() As Double, A() As Double, R() As Double, xy(,) As Double, bb As String, A1N As Double, A2N As Double
        Dim Beta As Double, X As Double, y As Double, p0 As Double, p1 As Double, deta As Double, k1 As Double
        Dim yx1 As Double, xy1 As Double, alpha As Double, dd As Double, xin1 As Double, xin2 As Double
        Dim N1, I, J As Integer
        On Error GoTo ERR1
        IniPingQuXiax = False
        '/*检查夹角是否等于或大于180度*/
        N1 = LXJH.jdzs - 1
        ' The input is copied into 0-based working arrays, so the intersection points that can be
        ' removed below drop out of the copy and not out of LXJH.
        ReDim xy(N1, 1), R(N1), A(N1), A2(N1)
        For I = 1 To LXJH.jdzs
            xy(I - 1, 0) = LXJH.x(I) : xy(I - 1, 1) = LXJH.y(I)
            R(I - 1) = LXJH.R(I) : A(I - 1) = LXJH.A1(I) : A2(I - 1) = LXJH.A2(I)
        Next I
        For I = 1 To N1 - 1
            ' The deflection at a point is the outgoing bearing minus the incoming bearing; a
            ' value of 0 within ABS_3 removes the point, shifting later rows down.
            dd = Angle_p1_p2(xy(I, 0), xy(I, 1), xy(I + 1, 0), xy(I + 1, 1)) - Angle_p1_p2(xy(I - 1, 0), xy(I - 1, 1), xy(I, 0), xy(I, 1))
            If Math.Abs(dd - pi) < ABS_3 Then
                bb = "第" + CStr(I + 1) + "个平曲线交点处，路线偏角等于180度错！"
                MsgBox(bb, MsgBoxStyle.OkOnly, TileName)
                Exit Function
            End If
            If Math.Abs(dd) < ABS_3 Then
                bb = "警告：第" + CStr(I + 1) + "个平曲线交点处路线偏角等于0度，被去掉！"
                MsgBox(bb, MsgBoxStyle.OkOnly, TileName)
                For J = I To N1 - 1
                    xy(J, 0) = xy(J + 1, 0) : xy(J, 1) = xy(J + 1, 1)
                    R(J) = R(J + 1) : A(J) = A(J + 1) : A2(J) = A2(J + 1)
                Next J
                N1 = N1 - 1
            End If
        Next I
        '/******************************/
        N1 = N1 - 1 '/*去掉小于0度和180度路线偏角的平曲线个数*/
        ' N1 is now the number of curves. Example: 4 points (start, two turning points, end) give
        ' 2 curves and fdzs = 10 key points: 0 is the start, 1..4 curve 1, 5..8 curve 2 and 9 the
        ' end.
        ReDim LXJH.jj(N1)
        LXJH.fdzs = 4 * N1 + 2 '/*导线点总数*/
        ReDim LXJH.zh(LXJH.fdzs), LXJH.zb(LXJH.fdzs, 1)
        LXJH.zh(0) = LXJH.xzh(1) : LXJH.zb(0, 0) = LXJH.x(1) : LXJH.zb(0, 1) = LXJH.y(1)
        LXJH.zb(LXJH.fdzs - 1, 0) = LXJH.x(LXJH.jdzs) : LXJH.zb(LXJH.fdzs - 1, 1) = LXJH.y(LXJH.jdzs)
        For I = 0 To N1 - 1
            yx1 = Angle_p1_p2(xy(I + 1, 0), xy(I + 1, 1), xy(I + 2, 0), xy(I + 2, 1)) '/*右夹角*/
            xy1 = Angle_p1_p2(xy(I, 0), xy(I, 1), xy(I + 1, 0), xy(I + 1, 1))  '/*左夹角 */
            LXJH.jj(I) = yx1 - xy1  '/*转角*/
            deta = Math.Abs(LXJH.jj(I))
            ' Wraps the bearing difference into the range -pi..pi. Example: bearings 170 and -170
            ' degrees give -340, which becomes +20, a 20-degree left turn.
            If deta > pi Then
                deta = 2 * pi - deta
                If LXJH.jj(I) > 0 Then
                    LXJH.jj(I) = -deta
                Else : LXJH.jj(I) = deta
                End If
            End If
            ' A²/R is the spiral length L, and L/(2R) is the angle the spiral turns through. y is
            ' the deflection left for the circular arc; a negative y means the two spirals need
            ' more angle than the point provides.
            A1N = A(I + 1) * A(I + 1) / R(I + 1) : A2N = A2(I + 1) * A2(I + 1) / R(I + 1)
            xy1 = 0.5 * A1N / R(I + 1) : yx1 = 0.5 * A2N / R(I + 1)
            y = deta - xy1 - yx1
            If y < 0 Then
                bb = "第" + CStr(I + 1) + "个平曲线交点处，缓和曲线重叠错！"
                MsgBox(bb, MsgBoxStyle.OkOnly, TileName)
                Exit Function
            End If

            ' p0 and X are the spiral-end coordinates along and across the incoming tangent (L -
            ' L³/40R² and L²/6R). Beta and xin1 add the arc chord 2R·sin(y/2), taken at the spiral
            ' angle plus half the arc angle.
            p0 = A1N - A1N * A1N * A1N / R(I + 1) / R(I + 1) / 40
            X = A1N * A1N / R(I + 1) / 6
            Beta = p0 + 2 * R(I + 1) * Math.Sin(0.5 * y) * Math.Cos(xy1 + 0.5 * y)
            xin1 = X + 2 * R(I + 1) * Math.Sin(0.5 * y) * Math.Sin(xy1 + 0.5 * y)
            p1 = A2N - A2N * A2N * A2N / R(I + 1) / R(I + 1) / 40
            xin2 = A2N * A2N / R(I + 1) / 6
            ' k1 and yx1 locate the exit-spiral end in the same local frame. Requiring that point
            ' to lie on the outgoing tangent gives the tangent length k1 - yx1/tan(deta) from
            ' spiral start to intersection point.
            k1 = Beta + p1 * Math.Cos(deta) + xin2 * Math.Sin(deta)
            yx1 = xin1 + p1 * Math.Sin(deta) - xin2 * Math.Cos(deta)
            xy1 = k1 - yx1 / Math.Tan(deta)  '/*切线长*/
            ' The straight before this curve runs from the previous key point (the route start or
            ' the previous exit-spiral end) toward the intersection point. Its length is that
            ' distance minus the tangent length.
            dd = Math.Sqrt((LXJH.zb(4 * I, 0) - xy(I + 1, 0)) * (LXJH.zb(4 * I, 0) - xy(I + 1, 0)) + (LXJH.zb(4 * I, 1) - xy(I + 1, 1)) * (LXJH.zb(4 * I, 1) - xy(I + 1, 1)))
            xy1 = dd - xy1
            If xy1 < 0 Then
                bb = "第" + CStr(I + 1) + "个平曲线交点前端直线段小于 0 错！"
                MsgBox(bb, MsgBoxStyle.OkOnly, TileName)
                Exit Function
            End If
            ChazhiBetweenTwoPOINT2D(xy1, LXJH.zb(4 * I + 1, 0), LXJH.zb(4 * I + 1, 1), LXJH.zb(4 * I, 0), LXJH.zb(4 * I, 1), xy(I + 1, 0), xy(I + 1, 1))
            ' Stations accumulate in order: straight, entry spiral L1, arc y·R, exit spiral L2.
            LXJH.zh(4 * I + 1) = LXJH.zh(4 * I) + xy1
            LXJH.zh(4 * I + 2) = LXJH.zh(4 * I + 1) + A1N
            LXJH.zh(4 * I + 3) = LXJH.zh(4 * I + 2) + y * R(I + 1)
            LXJH.zh(4 * I + 4) = LXJH.zh(4 * I + 3) + A2N
            deta = Angle_p1_p2(xy(I, 0), xy(I, 1), xy(I + 1, 0), xy(I + 1, 1))
            '/*交点处相邻两个直线段右上角夹角*/
            alpha = Math.Sign(LXJH.jj(I)) '/*得到平曲线的方向*/

            ' Local (along, across) offsets are turned by the incoming bearing. alpha flips the
            ' lateral sign, so left turns (positive jj) curve to the left.
            LXJH.zb(4 * I + 2, 0) = LXJH.zb(4 * I + 1, 0) + p0 * Math.Cos(deta) - alpha * X * Math.Sin(deta)
            LXJH.zb(4 * I + 2, 1) = LXJH.zb(4 * I + 1, 1) + p0 * Math.Sin(deta) + alpha * X * Math.Cos(deta)
            LXJH.zb(4 * I + 3, 0) = LXJH.zb(4 * I + 1, 0) + Beta * Math.Cos(deta) - alpha * xin1 * Math.Sin(deta)
            LXJH.zb(4 * I + 3, 1) = LXJH.zb(4 * I + 1, 1) + Beta * Math.Sin(deta) + alpha * xin1 * Math.Cos(deta)
            LXJH.zb(4 * I + 4, 0) = LXJH.zb(4 * I + 1, 0) + k1 * Math.Cos(deta) - alpha * yx1 * Math.Sin(deta)
            LXJH.zb(4 * I + 4, 1) = LXJH.zb(4 * I + 1, 1) + k1 * Math.Sin(deta) + alpha * yx1 * Math.Cos(deta)
        Next I
        ' The closing straight runs from the last exit-spiral end to the end point.
        LXJH.zh(LXJH.fdzs - 1) = LXJH.zh(LXJH.fdzs - 2) + Math.Sqrt((LXJH.zb(LXJH.fdzs - 2, 0) - LXJH.zb(LXJH.fdzs - 1, 0)) * (LXJH.zb(LXJH.fdzs - 2, 0) - LXJH.zb(LXJH.fdzs - 1, 0)) + (LXJH.zb(LXJH.fdzs - 2, 1) - LXJH.zb(LXJH.fdzs - 1, 1)) * (LXJH.zb(LXJH.fdzs - 2, 1) - LXJH.zb(LXJH.fdzs - 1, 1)))
        IniPingQuXiax = True
Exit0:
        Exit Function
ERR1:
        MsgBox("平曲线坐标计算参数初始化有误！", MsgBoxStyle.OkOnly, TileName)
        GoTo Exit0

    End Function
    ''' <summary>
    ''' Returns the point at distance x from p1 toward p2. x may be negative or longer than the
    ''' segment, which extrapolates. If the two points are closer than ABS_3, p1 itself is returned.
    ''' </summary>
    Public Sub ChazhiBetweenTwoPOINT2D(ByVal x As Double, ByRef px As Double, ByRef py As Double, ByVal p1x As Double, ByVal p1y As Double, ByVal p2x As Double, ByVal p2y As Double)
        Dim dd As Double
        dd = Math.Sqrt((p2x - p1x) * (p2x - p1x) + (p2y - p1y) * (p2y - p1y))
        If dd < ABS_3 Then : px = p1x : py = p1y : Exit Sub
        End If
        px = p1x + x / dd * (p2x - p1x) : py = p1y + x / dd * (p2y - p1y)
    End Sub
#End Region
#Region "平曲线坐标计算"
    ''' <summary>
    ''' Returns the plan position and bearing AA at station stake, shifted offset to the right of
    ''' the route direction. IniPingQuXiax must have built zh and zb first.
    ''' </summary>
    Public Sub PingMianZuoBiao_X_Y(ByRef xx As Double, ByRef YY As Double, ByRef AA As Double, ByVal stake As Double, Optional ByVal offset As Double = 0)
        Dim I As Integer, xy(0, 1) As Double, k As Integer, k3 As Integer
        Dim dd As Double, A As Double, A1 As Double, sign1 As Double, RN As Double
        Dim xin1 As Double, xin2 As Double
        If LXJH.jdzs < 0 Then Exit Sub
        ' Finds the key-point interval containing stake, with the end stations included. A stake
        ' before the start uses the first straight, and one past the end uses interval (jdzs - 2)
        ' * 4, the closing straight, so both extrapolate along a straight line.
        For I = 0 To LXJH.fdzs - 1
            If (stake - LXJH.zh(I)) * (stake - LXJH.zh(I + 1)) <= 0 Then GoTo 100
        Next
        If stake < LXJH.zh(0) Then
            I = 0
        Else : I = (LXJH.jdzs - 2) * 4
        End If
100:    k = I \ 4 : k3 = I - k * 4 : stake = stake - LXJH.zh(I) : dd = stake
        ' k is the curve number and k3 the part within it: 0 straight, 1 entry spiral, 2 arc, 3
        ' exit spiral. Curve k's input sits at index k + 2 of the 1-based LXJH arrays. With only
        ' two points there is no curve and sign1 stays 0.
        If LXJH.jdzs > 2 Then : sign1 = Math.Sign(LXJH.jj(k))
        End If
        Select Case k3
            Case 0
                ChazhiBetweenTwoPOINT2D(dd, xy(0, 0), xy(0, 1), LXJH.zb(I, 0), LXJH.zb(I, 1), LXJH.zb(I + 1, 0), LXJH.zb(I + 1, 1))
                A = Angle_p1_p2(LXJH.zb(I, 0), LXJH.zb(I, 1), LXJH.zb(I + 1, 0), LXJH.zb(I + 1, 1))
            ' Clothoid series with parameter A: x = l - l⁵/(40A⁴), y = l³/(6A²), and the tangent
            ' turns by l²/(2A²) from the spiral start bearing.
            Case 1
                A = Angle_p1_p2(LXJH.zb(I - 1, 0), LXJH.zb(I - 1, 1), LXJH.zb(I, 0), LXJH.zb(I, 1))
                xin1 = dd - dd ^ 5 / LXJH.A1(k + 2) ^ 4 / 40 : xin2 = dd ^ 3 / LXJH.A1(k + 2) ^ 2 / 6
                A1 = dd ^ 2 / LXJH.A1(k + 2) ^ 2 / 2
                xy(0, 0) = LXJH.zb(I, 0) + xin1 * Math.Cos(A) - sign1 * xin2 * Math.Sin(A) : xy(0, 1) = LXJH.zb(I, 1) + xin1 * Math.Sin(A) + sign1 * xin2 * Math.Cos(A)
                A = A + sign1 * A1
            ' The arc centre lies R·cos(half arc angle) from the chord midpoint, perpendicular to
            ' the chord. The bearing is then rotated from the arc start by stake/R, and the point
            ' is taken at radius R from the centre.
            Case 2
                xy(0, 0) = 0.5 * (LXJH.zb(I, 0) + LXJH.zb(I + 1, 0)) : xy(0, 1) = 0.5 * (LXJH.zb(I, 1) + LXJH.zb(I + 1, 1))
                A = Angle_p1_p2(LXJH.zb(I, 0), LXJH.zb(I, 1), LXJH.zb(I + 1, 0), LXJH.zb(I + 1, 1))
                A1 = (LXJH.zh(I + 1) - LXJH.zh(I)) / LXJH.R(k + 2) : RN = LXJH.R(k + 2) * Math.Cos(0.5 * A1)
                dd = xy(0, 0) - sign1 * RN * Math.Sin(A) : YY = xy(0, 1) + sign1 * RN * Math.Cos(A) : A = A - sign1 * (0.5 * A1 - stake / LXJH.R(k + 2))
                xy(0, 0) = dd + sign1 * LXJH.R(k + 2) * Math.Sin(A) : xy(0, 1) = YY - sign1 * LXJH.R(k + 2) * Math.Cos(A)
            ' The exit spiral is measured backward from its end, so the distance becomes L2 -
            ' stake and the spiral formulas are mirrored.
            Case 3
                A = Angle_p1_p2(LXJH.zb(I + 1, 0), LXJH.zb(I + 1, 1), LXJH.zb(I + 2, 0), LXJH.zb(I + 2, 1)) : stake = LXJH.A2(k + 2) ^ 2 / LXJH.R(k + 2) - stake
                xin1 = stake - stake ^ 5 / LXJH.A2(k + 2) ^ 4 / 40 : xin2 = stake ^ 3 / LXJH.A2(k + 2) ^ 2 / 6
                A1 = stake ^ 2 / LXJH.A2(k + 2) ^ 2 / 2
                xy(0, 0) = LXJH.zb(I + 1, 0) - xin1 * Math.Cos(A) - sign1 * xin2 * Math.Sin(A) : xy(0, 1) = LXJH.zb(I + 1, 1) - xin1 * Math.Sin(A) + sign1 * xin2 * Math.Cos(A)
                A = A - sign1 * A1

        End Select
        '中线坐标
        xx = xy(0, 0) + offset * Math.Sin(A) : YY = xy(0, 1) - offset * Math.Cos(A) : AA = A
        ' When ZLLDXJJD is more than 1 degree away from 90, the point also slides along the
        ' tangent by offset/tan(angle). Example: 60 degrees with offset 2 shifts it about 1.155.
        If Math.Abs(ZLLDXJJD - 90) > 1 Then : sign1 = ZLLDXJJD * JIAODU_HUDU : stake = offset / Math.Tan(sign1) : xx = xx + stake * Math.Cos(A) : YY = YY + stake * Math.Sin(A)
        End If
    End Sub
#End Region
#Region "立面线纵坐标计算"

    ''' <summary>
    ''' Elevation at station Xy on a vertical profile of dxdzs grade points (xzh, zgc) with a
    ''' parabolic curve of radius rbj at each interior point. Straight grades extend beyond the
    ''' first and last curves. The flag daoxiandian_err is cleared on entry and set when tangents
    ''' overlap or a calculation fails.
    ''' </summary>
    Public Function LiMianZuoBiao_Z(ByVal lxjh As LuXianJiHeCanShu, ByVal Xy As Double) As Double
        Dim Jiaodu() As Double, k1 As Double, I As Integer, b() As Double
        Dim lj1 As Double, dd As Double
        ReDim Jiaodu(lxjh.dxdzs), b(lxjh.dxdzs)
        On Error Resume Next
        daoxiandian_err = False
        Jiaodu(1) = 0 : b(1) = 0 : Jiaodu(lxjh.dxdzs) = 0 : b(lxjh.dxdzs) = 0
        On Error GoTo ERR1
        For I = 2 To lxjh.dxdzs - 1
            lj1 = (lxjh.zgc(I) - lxjh.zgc(I - 1)) / (lxjh.xzh(I) - lxjh.xzh(I - 1))
            k1 = (lxjh.zgc(I) - lxjh.zgc(I + 1)) / (lxjh.xzh(I) - lxjh.xzh(I + 1))
            dd = 0.5 * (lj1 - k1)
            ' b(I) is the tangent length, half the grade change times the radius. Only the sign of
            ' Jiaodu(I) is used below; it gives the curve direction. Example: grades +2 % and -2 %
            ' with R = 1000 give b = 20, and the profile at the grade point sits 20²/(2·1000) =
            ' 0.2 below it.
            b(I) = Math.Abs(dd * lxjh.rbj(I))
            Jiaodu(I) = 0.5 * Math.Sign(dd) * b(I) * b(I) / lxjh.rbj(I)
            If (b(I) + b(I - 1) > (lxjh.xzh(I) - lxjh.xzh(I - 1))) Then
                daoxiandian_err = True
                MsgBox("第" + CStr(I) + "个竖曲线导线点处，切线重叠错！请修改数据！", , TileName)
            End If
        Next I
        ' The final grade run must be at least as long as the last curve's tangent.
        If lxjh.xzh(lxjh.dxdzs) < lxjh.xzh(lxjh.dxdzs - 1) + b(lxjh.dxdzs - 1) Then daoxiandian_err = True
        I = 2
        If (Xy <= (lxjh.xzh(I) - b(I))) Then : lj1 = (lxjh.zgc(I) - lxjh.zgc(I - 1)) / (lxjh.xzh(I) - lxjh.xzh(I - 1))
            LiMianZuoBiao_Z = lxjh.zgc(I - 1) + (Xy - lxjh.xzh(I - 1)) * lj1
            Exit Function
        End If
        I = lxjh.dxdzs - 1
        If ((Xy >= (lxjh.xzh(I) + b(I)))) Then : k1 = (lxjh.zgc(I) - lxjh.zgc(I + 1)) / (lxjh.xzh(I) - lxjh.xzh(I + 1))
            LiMianZuoBiao_Z = lxjh.zgc(I) + (Xy - lxjh.xzh(I)) * k1
            Exit Function
        End If
        For I = 2 To lxjh.dxdzs - 1
            lj1 = (lxjh.zgc(I) - lxjh.zgc(I - 1)) / (lxjh.xzh(I) - lxjh.xzh(I - 1))
            k1 = (lxjh.zgc(I) - lxjh.zgc(I + 1)) / (lxjh.xzh(I) - lxjh.xzh(I + 1))
            If (((Xy >= lxjh.xzh(I - 1)) And (Xy <= (lxjh.xzh(I) - b(I))))) Then _
            LiMianZuoBiao_Z = lxjh.zgc(I - 1) + (Xy - lxjh.xzh(I - 1)) * lj1 : Exit Function
            If (((Xy <= lxjh.xzh(I) And (Xy > (lxjh.xzh(I) - b(I)))))) Then _
            LiMianZuoBiao_Z = lxjh.zgc(I - 1) + (Xy - lxjh.xzh(I - 1)) * lj1 - 0.5 * Math.Sign(Jiaodu(I)) / lxjh.rbj(I) * (Xy - (lxjh.xzh(I) - b(I))) * (Xy - (lxjh.xzh(I) - b(I))) : Exit Function
            If ((Xy > lxjh.xzh(I) And (Xy < (lxjh.xzh(I) + b(I))))) Then _
            LiMianZuoBiao_Z = lxjh.zgc(I) + (Xy - lxjh.xzh(I)) * k1 - 0.5 * Math.Sign(Jiaodu(I)) / lxjh.rbj(I) * (Xy - (lxjh.xzh(I) + b(I))) * (Xy - (lxjh.xzh(I) + b(I))) : Exit Function
        Next I
Exit0:
        Exit Function

' Errors here only set the flag; DRAW checks it and skips painting.
ERR1:
        daoxiandian_err = True
        GoTo Exit0

    End Function
#End Region
#Region "立体线空间坐标计算"
    ''' <summary>
    ''' 3D point at station stake. The lateral position PGC blends linearly from qmxqdpy at the
    ''' model start x SXZ(1, 1) to qmxzdpy at SXZ(JED, 5), plus offset, and is passed to the plan
    ''' calculation.
    ''' </summary>
    Public Sub XYZLXKJZBPYJS(ByVal stake As Double, ByVal offset As Double, ByRef xx As Double, ByRef YY As Double, ByRef ZZ As Double, ByRef alpha As Double)
        Dim PGC As Double
        PGC = offset + LXJH.qmxqdpy + (stake - SXZ(1, 1)) / (SXZ(JED, 5) - SXZ(1, 1)) * (LXJH.qmxzdpy - LXJH.qmxqdpy)
        Call PingMianZuoBiao_X_Y(xx, YY, alpha, stake, PGC)
        ' qmxhp is a percent slope, turned into a fraction by WUCHA100. With qmxdxhp = 1 the rise
        ' is |PGC| times the slope, the same on both sides. Otherwise it is measured from half of
        ' qmxqmjk. Example: a 2 % slope with PGC = -3.5 gives 0.07.
        If LXJH.qmxdxhp = 1 Then
            ZZ = WUCHA100 * LXJH.qmxhp * Math.Abs(PGC)
        Else : ZZ = WUCHA100 * LXJH.qmxhp * (0.5 * LXJH.qmxqmjk - PGC)
        End If
        ZZ = LiMianZuoBiao_Z(LXJH, stake) + ZZ '纵坐标 + "±腹板"的经距

    End Sub
#End Region

    ''' <summary>
    ''' Takes columns 3, 5, 7 and 9 of each QCLXD row and keeps the largest row total wc. Because
    ''' max1 is reset for every row, it ends as the smallest positive entry of the last row only.
    ''' The stored result is 8 % of wc capped at 30 % of that max1. Example: a single row 1.8, 0, 0,
    ''' 0 gives 0.144.
    ''' </summary>
    Public Sub getchelun() '用来计算车轮宽度
        Dim wc As Double, dd As Double, I As Integer, J As Integer, max1 As Double
        On Error Resume Next
        wc = 0
        For I = 1 To QCLXZS
            dd = 0
            max1 = 1000
            For J = 1 To 5
                If J > 1 Then
                    dd = dd + QCLXD(I, 2 * J - 1)
                    If max1 > QCLXD(I, 2 * J - 1) And QCLXD(I, 2 * J - 1) > 0 Then max1 = QCLXD(I, 2 * J - 1)
                End If
            Next
            If dd > wc Then wc = dd
        Next
        wc = WUCHA100 * 8 * wc : If wc > 0.3 * max1 Then wc = 0.3 * max1
        QCLXD(0, 1) = wc
    End Sub
    ''' <summary>
    ''' Smallest x (k = 1) or y (k = 2) over all element end-edge corners (x columns 1, 2, 5, 6; y
    ''' columns 3, 4, 7, 8) and the support rows JE0 + 1..JE1. Any other k returns 0.
    ''' </summary>
    Public Function MIN(ByVal k As Integer) As Double 'K=1为最小x坐标;2为y
        Dim I As Integer, J As Integer, v1 As Double
        On Error Resume Next
        If k = 1 Then
            v1 = SXZ(1, 1) '求三个顶点中x的最小值
            For I = 1 To JE0
                For J = 1 To 2
                    If SXZ(I, J) < v1 Then v1 = SXZ(I, J)
                Next J
                For J = 5 To 6
                    If SXZ(I, J) < v1 Then v1 = SXZ(I, J)
                Next J
            Next I

            For I = JE0 + 1 To JE1
                If SXZ(I, 1) < v1 Then v1 = SXZ(I, 1)
            Next I

        End If
        If k = 2 Then
            v1 = SXZ(1, 4) '求三个顶点中y的最小值
            For I = 1 To JE0
                For J = 3 To 4
                    If SXZ(I, J) < v1 Then v1 = SXZ(I, J)
                Next J
                For J = 7 To 8
                    If SXZ(I, J) < v1 Then v1 = SXZ(I, J)
                Next J
            Next I

            For I = JE0 + 1 To JE1
                If SXZ(I, 3) < v1 Then v1 = SXZ(I, 3)
            Next I
        End If
        MIN = v1
    End Function
    Public Function MAX(ByVal k As Integer) As Double 'K=1为x;2为y
        Dim I As Integer, J As Integer, v1 As Double
        On Error Resume Next
        If k = 1 Then
            v1 = SXZ(1, 1) '求三个顶点中x的最大值
            For I = 1 To JE0
                For J = 1 To 2
                    If SXZ(I, J) > v1 Then v1 = SXZ(I, J)
                Next J
                For J = 5 To 6
                    If SXZ(I, J) > v1 Then v1 = SXZ(I, J)
                Next J
            Next I

            For I = JE0 + 1 To JE1
                If SXZ(I, 1) > v1 Then v1 = SXZ(I, 1)
            Next I

        End If
        If k = 2 Then
            v1 = SXZ(1, 3) '求三个顶点中y的最大值
            For I = 1 To JE0
                For J = 3 To 4
                    If SXZ(I, J) > v1 Then v1 = SXZ(I, J)
                Next J
                For J = 7 To 8
                    If SXZ(I, J) > v1 Then v1 = SXZ(I, J)
                Next J
            Next I

            For I = JE0 + 1 To JE1
                If SXZ(I, 3) > v1 Then v1 = SXZ(I, 3)
            Next I
        End If
        MAX = v1
    End Function
    ''' <summary>
    ''' Whole-model extents; pMouseUp uses this to reset the zoom.
    ''' </summary>
    Public Sub SRSIZE(ByRef Xmin As Double, ByRef Ymin As Double, ByRef Xmax As Double, ByRef Ymax As Double)
        Xmin = MIN(1) : Ymin = MIN(2)
        Xmax = MAX(1) : Ymax = MAX(2)
    End Sub
    ''' <summary>
    ''' Lagrange interpolation through points X(1..n), Y(1..n), evaluated at u; the X values must be
    ''' distinct. Example: (0,0), (1,1), (2,4) at u = 3 gives 0 - 3 + 12 = 9.
    ''' </summary>
    Public Function LAGn(ByVal n As Integer, ByVal u As Double, ByVal X() As Double, ByVal Y() As Double) As Double
        Dim I, J As Integer, p As Double
        On Error Resume Next
        LAGn = 0
        For J = 1 To n
            p = 1
            For I = 1 To n
                If I <> J Then p = p * (u - X(I)) / (X(J) - X(I))
            Next I
            LAGn = LAGn + Y(J) * p
        Next J
    End Function
    ''' <summary>
    ''' Right-aligns Num in a field n wide; longer text is returned unchanged.
    ''' </summary>
    Public Function FORMATI(ByVal Num As Integer, ByVal n As Integer) As String
        Dim ss As String, jj As Integer
        ss = Format(Num)
        If Len(ss) < n Then : jj = Len(ss)
            ss = New String(" "c, n - jj) + ss
        End If
        FORMATI = ss
    End Function
    ''' <summary>
    ''' Same padding as FORMATI.
    ''' </summary>
    Public Function FORMATL(ByVal Num As Integer, ByVal n As Integer) As String
        Dim ss As String, jj As Integer
        ss = Format(Num)
        If Len(ss) < n Then : jj = Len(ss)
            ss = New String(" "c, n - jj) + ss
        End If
        FORMATL = ss
    End Function
    ''' <summary>
    ''' n fixed decimals, right-aligned to width m. Example: 3.14159 with m = 8 and n = 2 gives "
    ''' 3.14".
    ''' </summary>
    Public Function FORMATR(ByVal Num As Double, ByVal m As Integer, ByVal n As Integer) As String
        Dim ss As String, kk As String, jj As Integer
        kk = "0." + New String("0"c, n)
        ss = Format(Num, kk)
        If Len(ss) < m Then : jj = Len(ss)
            ss = New String(" "c, m - jj) + ss
        End If
        FORMATR = ss
    End Function
    ''' <summary>
    ''' Scientific notation with n decimals and a two-digit exponent, right-aligned to width m.
    ''' </summary>
    Public Function FORMATE(ByVal Num As Double, ByVal m As Integer, ByVal n As Integer) As String
        Dim ss As String, kk As String, jj As Integer
        kk = "0." + New String("0"c, n) + "e+00"
        ss = Format(Num, kk)
        If Len(ss) < m Then : jj = Len(ss)
            ss = New String(" "c, m - jj) + ss
        End If
        FORMATE = ss
    End Function
    ''' <summary>
    ''' Sum of JN(1..k-1), the count before item k. Example: JN = 3, 4, 5 and k = 3 give 7.
    ''' </summary>
    Public Function LeiJi(ByVal k As Integer, ByVal JN() As Integer) As Integer
        Dim I As Integer
        LeiJi = 0
        For I = 1 To k - 1
            LeiJi = LeiJi + JN(I)
        Next I
    End Function
    ''' <summary>
    ''' Removes the selected row by shifting the rows below it up one place. Only columns 1 and
    ''' after are moved, so column 0 keeps each row's number. The last row is then dropped.
    ''' </summary>
    Public Sub DelGridline(ByVal Grid As DataGridView)
        Dim n As Integer
        Dim i As Integer, j As Integer
        n = Grid.ColumnCount

        '删除一个单元
        If currentrowindex < 0 Then Exit Sub
        For i = currentrowindex To Grid.RowCount - 2
            For j = 1 To n - 1
                Grid.Rows(i).Cells(j).Value = Grid.Rows(i + 1).Cells(j).Value
            Next j
        Next i
        Grid.RowCount = Grid.RowCount - 1

    End Sub
    ''' <summary>
    ''' Appends a row, then shifts the rows after the selected row down by one. The selected row is
    ''' left duplicated in the row below it, which serves as the inserted row. The new last row is
    ''' numbered RowCount in column 0.
    ''' </summary>
    Public Sub AddGridline(ByVal Grid As DataGridView)
        Dim n As Integer
        Dim i As Integer, j As Integer
        n = Grid.ColumnCount : If currentrowindex < 0 Then Exit Sub
        Grid.RowCount = Grid.RowCount + 1
        For i = Grid.RowCount - 1 To currentrowindex + 1 Step -1
            For j = 1 To n - 1
                Grid.Rows(i).Cells(j).Value = Grid.Rows(i - 1).Cells(j).Value
            Next j
        Next i
        Grid.Rows(Grid.RowCount - 1).Cells(0).Value = Grid.RowCount
    End Sub
    ''' <summary>
    ''' Twice the signed triangle area of the three points, compared with the absolute limit ABS_3.
    ''' </summary>
    Public Function GongXian3D(ByVal x1 As Double, ByVal y1 As Double, ByVal x2 As Double, ByVal Y2 As Double, ByVal x3 As Double, ByVal y3 As Double) As Boolean
        '如果P1、p2、p3  共线,返回 TRUE; 否则返回  FALSE(局部坐标系)
        If Math.Abs((x1 - x2) * (Y2 - y3) - (x2 - x3) * (y1 - Y2)) < ABS_3 Then : GongXian3D = True
        Else : GongXian3D = False
        End If
    End Function
    ''' <summary>
    ''' The tolerance is relative: the cross product may be up to 1 % of |(x1 - x2)(x2 - x3)|.
    ''' Points with almost equal x, whose bound would shrink toward 0, count as collinear through
    ''' the second test.
    ''' </summary>
    Public Function GongXian3D1(ByVal x1 As Double, ByVal y1 As Double, ByVal x2 As Double, ByVal Y2 As Double, ByVal x3 As Double, ByVal y3 As Double) As Boolean
        '如果P1、p2、p3  共线,返回 TRUE; 否则返回  FALSE(局部坐标系)
        If Math.Abs((x1 - x2) * (Y2 - y3) - (x2 - x3) * (y1 - Y2)) <= WUCHA100 * Math.Abs((x1 - x2) * (x2 - x3)) Then : GongXian3D1 = True
        ElseIf (Math.Abs(x1 - x2) + Math.Abs(x2 - x3) < WUCHA100) Then : GongXian3D1 = True
        Else : GongXian3D1 = False
        End If
    End Function
    ''' <summary>
    ''' Bearing from point 1 to point 2 in radians. Points to the left with nonzero dy get pi added,
    ''' so results run from -pi/2 to 3pi/2, and callers that subtract two bearings must wrap the
    ''' difference. Coincident points return 0.
    ''' </summary>
    Public Function Angle_p1_p2(ByVal x1 As Double, ByVal y1 As Double, ByVal x2 As Double, ByVal Y2 As Double) As Double
        Dim JaoDu As Double
        Dim dx As Double, dy As Double
        dx = x2 - x1
        dy = Y2 - y1 : If Math.Abs(dy) < MINWUCHA And Math.Abs(dx) < MINWUCHA Then : JaoDu = 0
        Else
            If dy > 0 And Math.Abs(dx) < MINWUCHA Then : JaoDu = pi_2
            Else
                If dy < 0 And Math.Abs(dx) < MINWUCHA Then : JaoDu = -pi_2
                Else
                    JaoDu = Math.Atan(dy / dx)
                    If dy > 0 And dx < 0 Then : JaoDu = pi + JaoDu
                    Else
                        If dy < 0 And dx < 0 Then : JaoDu = pi + JaoDu
                        Else
                        End If
                    End If
                End If
            End If
        End If
        Angle_p1_p2 = JaoDu
    End Function
#Region "计算节点坐标 - JDZBJS()"
    ''' <summary>
    ''' Each node's coordinates are the mean of both corners of every end edge that names it, which
    ''' is why n grows by 2 per match. Elements up to JED count only when JEOR(J, 6) &gt; 0, and
    ''' those beyond JED always count. Nodes with no element get (0, 0).
    ''' </summary>
    Public Sub JDZBJS(ByVal jdxy(,) As Double)
        Dim I As Integer, J As Integer, n As Integer, K As Integer
        For I = 1 To JL0
            n = 0 : jdxy(I, 1) = 0 : jdxy(I, 2) = 0
            '/* 对于I号节点 */
            For J = 1 To JE0 - JSCB
                If ((J <= JED And JEOR(J, 6) > 0) Or J > JED) Then
                    For K = 1 To 2
                        If I = JEOR(J, K) Then
                            n = n + 2
                            jdxy(I, 1) = jdxy(I, 1) + SXZ(J, 1 + 4 * (K - 1)) + SXZ(J, 2 + 4 * (K - 1))
                            jdxy(I, 2) = jdxy(I, 2) + SXZ(J, 3 + 4 * (K - 1)) + SXZ(J, 4 + 4 * (K - 1))
                        End If
                    Next K
                End If
            Next J
            If n > 0 Then : jdxy(I, 1) = jdxy(I, 1) / n : jdxy(I, 2) = jdxy(I, 2) / n
            End If
        Next I
    End Sub
#End Region

#Region "几何拼接时可能用得到的函数"
    Public Sub HeBingGongXian()
        Dim Js1 As Integer, I As Integer, J As Integer, K As Integer, l As Integer, M As Integer, ia(2, 2) As Integer
        Dim bs As Boolean, lc1 As Double, ts(2) As Double
        On Error Resume Next
150:    Js1 = XIANSHU : XIANSHU = 0 : bs = False
        ' adjugN marks rows already consumed in this pass.
        ReDim adjugN(Js1)
        For I = 1 To Js1
            If (adjugN(I) = True) Then Continue For
            '扫描线段的每一个顶点
            For J = 0 To 2 Step 2
                For K = I + 1 To Js1
                    '寻找相邻的线段
                    If (adjugN(K) = True) Then Continue For

                    For l = 0 To 2 Step 2
                        If (Math.Abs(JiemianTX(K, 1 + l) - JiemianTX(I, 1 + J)) < WUCHA100) And _
                         (Math.Abs(JiemianTX(I, 2 + J) - JiemianTX(K, 2 + l)) < WUCHA100) Then
                            '线段一的第一点与线段二的第一点重合
                            If (Math.Abs(JiemianTX(K, 3 - l) - JiemianTX(I, 3 - J)) < WUCHA100) And _
                             (Math.Abs(JiemianTX(I, 4 - J) - JiemianTX(K, 4 - l)) < WUCHA100) Then
                                '两段重叠
                                adjugN(I) = True : adjugN(K) = True
                                ' Both ends match, so the two segments are identical and neither
                                ' is copied to the output.
                                GoTo 100
                            End If
                            '线段一的第二点与线段二是否构成直线
                            If (GongXian3D1(JiemianTX(I, 3 - J), JiemianTX(I, 4 - J), JiemianTX(I, 1 + J), JiemianTX(I, 2 + J), JiemianTX(K, 3 - l), JiemianTX(K, 4 - l)) = True) Then
                                '是直线，判断是否有重叠部份
                                If (((JiemianTX(I, 3 - J) - JiemianTX(I, 1 + J)) * (JiemianTX(K, 3 - l) - JiemianTX(I, 1 + J)) < WUCHA100) And ((JiemianTX(I, 4 - J) - JiemianTX(I, 2 + J)) * (JiemianTX(K, 4 - l) - JiemianTX(I, 2 + J)) < WUCHA100)) Then
                                    '重叠
                                    XIANSHU = XIANSHU + 1
                                    ' The merged segment runs from I's far end to K's far end and
                                    ' takes I's output slot. K is marked consumed, and bs forces
                                    ' another full pass so chains of three or more merge.
                                    JiemianTX(XIANSHU, 1) = JiemianTX(I, 3 - J)
                                    JiemianTX(XIANSHU, 2) = JiemianTX(I, 4 - J)
                                    JiemianTX(XIANSHU, 3) = JiemianTX(K, 3 - l)
                                    JiemianTX(XIANSHU, 4) = JiemianTX(K, 4 - l)
                                    adjugN(K) = True : bs = True : GoTo 100 '重构一遍
                                End If
                            End If
                        End If
                    Next l
                Next K
            Next J
            XIANSHU = XIANSHU + 1
            For l = 1 To 4
                JiemianTX(XIANSHU, l) = JiemianTX(I, l)
            Next l

100:    Next I
        If (bs = True) Then GoTo 150

        '短线补偿
        ReDim adjugN(Js1)

        Js1 = XIANSHU : XIANSHU = 0

        For I = 1 To Js1
            If (adjugN(I) = True) Then Continue For
            lc1 = Math.Sqrt((JiemianTX(I, 1) - JiemianTX(I, 3)) * (JiemianTX(I, 1) - JiemianTX(I, 3)) + (JiemianTX(I, 2) - JiemianTX(I, 4)) * (JiemianTX(I, 2) - JiemianTX(I, 4)))
            ' For a segment shorter than 0.01, up to two neighbours sharing one of its ends are
            ' recorded in ia as (row, end of neighbour, end of short segment), together with their
            ' lengths in ts.
            If (lc1 < WUCHA100) Then

                '拼接不完全
                M = 0 : ts(1) = 0 : ts(2) = 0

                For K = 1 To Js1 '寻找相邻的线段
                    If (adjugN(K) = False) And K <> I Then
                        For J = 0 To 2 Step 2
                            For l = 0 To 2 Step 2
                                If (Math.Abs(JiemianTX(K, 1 + l) - JiemianTX(I, 1 + J)) < WUCHA100) And _
                                    (Math.Abs(JiemianTX(I, 2 + J) - JiemianTX(K, 2 + l)) < WUCHA100) Then

                                    M = M + 1 : ia(M, 0) = K : ia(M, 1) = l : ia(M, 2) = J

                                    ts(M) = Math.Sqrt((JiemianTX(K, 1) - JiemianTX(K, 3)) * (JiemianTX(K, 1) - JiemianTX(K, 3)) + (JiemianTX(K, 2) - JiemianTX(K, 4)) * (JiemianTX(K, 2) - JiemianTX(K, 4)))
                                    If (M = 2) Then GoTo 184
                                End If
                            Next l
                        Next J
                    End If
                Next K
184:            If (M > 0) Then
                    '获取最逼近的相邻线段数
                    If ((ts(1) < ts(2)) Or (M = 1)) Then
                        ' The shorter neighbour is chosen, or the only one. Its touching end moves
                        ' to the short segment's opposite end, closing the gap, and the short
                        ' segment is dropped.
                        K = ia(1, 0) : l = ia(1, 1) : J = ia(1, 2)
                    Else
                        K = ia(2, 0) : l = ia(2, 1) : J = ia(2, 2)
                    End If
                    JiemianTX(K, 1 + l) = JiemianTX(I, 3 - J)
                    JiemianTX(K, 2 + l) = JiemianTX(I, 4 - J)
                    adjugN(I) = True
                    Continue For
                End If

            End If
            XIANSHU = XIANSHU + 1
            For l = 1 To 4
                JiemianTX(XIANSHU, l) = JiemianTX(I, l)
            Next l
        Next I

        '重新统一点坐标
        For I = 1 To Js1
            ' Each endpoint takes the exact coordinates of the last endpoint in rows I..Js1 that
            ' lies within 0.01 of it.
            For J = I To Js1
                For K = 0 To 2 Step 2
                    For l = 0 To 2 Step 2
                        If Math.Abs(JiemianTX(J, 1 + l) - JiemianTX(I, 1 + K)) < WUCHA100 And _
                          (Math.Abs(JiemianTX(I, 2 + K) - JiemianTX(J, 2 + l)) < WUCHA100) Then

                            JiemianTX(I, 1 + K) = JiemianTX(J, 1 + l) : JiemianTX(I, 2 + K) = JiemianTX(J, 2 + l)
                        End If
                    Next l
                Next K
            Next J
        Next I

    End Sub
#End Region

End Module
