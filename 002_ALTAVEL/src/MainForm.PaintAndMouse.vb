' Handles mouse and paint events for four drawing views: Picture1 uses index 0, section1 uses 1,
' section2 uses 2 and PicturePM uses 3. The same module also computes label anchor points from the
' coordinate tables. Each view's index selects its slot in the shared XminA/YminA/XmaxA/YmaxA
' extent arrays, and its mouse handlers forward to pMouseDown, pMouseMove and pMouseUp with that
' index. Each paint handler draws a rubber-band rectangle from preEx/preEy/curEx/curEy while
' key_code is 1 and is_mouse_move is set. A per-view "new" flag makes the next paint fit extents
' through SRSIZE, SectSize or PMSIZE and then AdjustSIZE, after which the flag is cleared.
Partial Public Class MainForm
    Inherits System.Windows.Forms.Form

#Region "平面图视图鼠标事件和Paint事件"
    ''' <summary>
    ''' Finishes a window-zoom drag on view ip. It clears is_mouse_move so later paints stop drawing
    ''' the band. On a left-button release in zoom mode (key_code 1), each axis's new extents span
    ''' from the stored XM0/YM0 to the release point, so min never exceeds max. Example: with
    ''' XM0=10, WX=4 gives XminA=4 and XmaxA=10, while WX=15 gives 10 and 15.
    ''' </summary>
    Private Sub pMouseUp(ByVal ip As Integer, ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        is_mouse_move = False
        Dim WX As Single
        Dim WY As Single
        WX = e.X
        WY = e.Y
        ' WX and WY start as pixel coordinates; the comparisons below treat them as world values
        ' in the same units as XM0 and YM0.
        ScreenToWorld(ip, sender, WX, WY)
        If e.Button = Windows.Forms.MouseButtons.Left And key_code = 1 Then
            If WX < XM0(ip) Then '从中心往左缩小
                XminA(ip) = WX
                XmaxA(ip) = XM0(ip)
            ElseIf WX = XM0(ip) Then
                ' If the release lies exactly on the press coordinate, the window would have zero
                ' width, so SRSIZE is called on the extents instead of building a degenerate
                ' range.
                SRSIZE(XminA(ip), YminA(ip), XmaxA(ip), YmaxA(ip))
            Else        '往右放大
                XminA(ip) = XM0(ip)
                XmaxA(ip) = WX
            End If
            If WY < YM0(ip) Then
                YminA(ip) = WY
                YmaxA(ip) = YM0(ip)
            ElseIf WY = YM0(ip) Then
                ' Same zero-height case for the Y axis.
                SRSIZE(XminA(ip), YminA(ip), XmaxA(ip), YmaxA(ip))
            Else
                YminA(ip) = YM0(ip)
                YmaxA(ip) = WY
            End If
            ' AdjustSIZE and the repaint run only inside the zoom branch. A right-button release,
            ' or any release outside zoom mode, only clears is_mouse_move.
            Call AdjustSIZE(sender, XminA(ip), YminA(ip), XmaxA(ip), YmaxA(ip))
            sender.Invalidate()
        End If
    End Sub
    ''' <summary>
    ''' The plan view uses extent slot 0.
    ''' </summary>
    Private Sub Picture1_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Picture1.MouseUp
        pMouseUp(0, sender, e)
    End Sub
    Private Sub Picture1_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Picture1.Paint
        ' Nothing, including the model drawing, is painted until OUTPath holds more than two
        ' characters.
        If Len(OUTPath) > 2 Then
            ' When PictureNew is set, the next paint fits the whole plan: SRSIZE fills the slot 0
            ' extents and AdjustSIZE fits them to Picture1. Clearing the flag keeps later paints
            ' at the user's zoom.
            If PictureNew Then
                SRSIZE(XminA(0), YminA(0), XmaxA(0), YmaxA(0))
                Call AdjustSIZE(Picture1, XminA(0), YminA(0), XmaxA(0), YmaxA(0))
                PictureNew = False
            End If
            If key_code = 1 And is_mouse_move = True Then
                ' The band pen is created and disposed on each paint.
                Using bandPen As New Pen(Color.FromArgb(0, 255, 255))
                ' DrawRectangle gets the corner with the smaller X and Y and a non-negative width
                ' and height, so the four branches choose the top-left corner by drag direction.
                ' Example: pre=(50,40) and cur=(20,10) take the third branch and draw at (20,10)
                ' with size 30 by 30. When curEx equals preEx, the outer Else runs and the width
                ' is zero.
                If curEx - preEx > 0 Then
                    If curEy - preEy > 0 Then
                        e.Graphics.DrawRectangle(bandPen, preEx, preEy, curEx - preEx, curEy - preEy)
                    Else
                        e.Graphics.DrawRectangle(bandPen, preEx, curEy, curEx - preEx, preEy - curEy)
                    End If
                Else
                    If curEy - preEy < 0 Then
                        e.Graphics.DrawRectangle(bandPen, curEx, curEy, preEx - curEx, preEy - curEy)
                    Else
                        e.Graphics.DrawRectangle(bandPen, curEx, preEy, preEx - curEx, curEy - preEy)
                    End If
                End If
                End Using
            End If
            ' The model is drawn over the band, and the five show flags pass the current display
            ' toggles.
            DRAW(sender, e, DanYuanShow, ZhiDianShow, GangJinShow, CaiLiaoShow, JieMianShow)
        End If
    End Sub
#End Region

#Region "截面图鼠标事件和Paint事件"
    Private Sub Section1_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles section1.Paint
        If Len(OUTPath) > 2 Then
            If PictureNewS1 Then
                ' Section extents come from XIANSHU1 and JiemianTX1 through SectSize into slot 1,
                ' then AdjustSIZE fits them to section1.
                SectSize(XIANSHU1, JiemianTX1, XminA(1), YminA(1), XmaxA(1), YmaxA(1))
                Call AdjustSIZE(section1, XminA(1), YminA(1), XmaxA(1), YmaxA(1))
                PictureNewS1 = False
            End If
            If key_code = 1 And is_mouse_move = True Then
                Using bandPen As New Pen(Color.FromArgb(0, 255, 255))
                If curEx - preEx > 0 Then
                    If curEy - preEy > 0 Then
                        e.Graphics.DrawRectangle(bandPen, preEx, preEy, curEx - preEx, curEy - preEy)
                    Else
                        e.Graphics.DrawRectangle(bandPen, preEx, curEy, curEx - preEx, preEy - curEy)
                    End If
                Else
                    If curEy - preEy < 0 Then
                        e.Graphics.DrawRectangle(bandPen, curEx, curEy, preEx - curEx, preEy - curEy)
                    Else
                        e.Graphics.DrawRectangle(bandPen, curEx, preEy, preEx - curEx, curEy - preEy)
                    End If
                End If
                End Using
            End If
        End If

        ' These three draw calls sit outside the OUTPath check, so they run on every paint of
        ' section1.
        DrawSection1(section1, e)
        DrawSectionBH1(section1, e)
        DrawSectZD1(section1, e)
    End Sub
    Private Sub Section2_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles section2.Paint
        If Len(OUTPath) > 2 Then
            If PictureNewS2 Then
                SectSize(XIANSHU2, JiemianTX2, XminA(2), YminA(2), XmaxA(2), YmaxA(2))
                Call AdjustSIZE(section2, XminA(2), YminA(2), XmaxA(2), YmaxA(2))
                PictureNewS2 = False
            End If
            If key_code = 1 And is_mouse_move = True Then
                Using bandPen As New Pen(Color.FromArgb(0, 255, 255))
                If curEx - preEx > 0 Then
                    If curEy - preEy > 0 Then
                        e.Graphics.DrawRectangle(bandPen, preEx, preEy, curEx - preEx, curEy - preEy)
                    Else
                        e.Graphics.DrawRectangle(bandPen, preEx, curEy, curEx - preEx, preEy - curEy)
                    End If
                Else
                    If curEy - preEy < 0 Then
                        e.Graphics.DrawRectangle(bandPen, curEx, curEy, preEx - curEx, preEy - curEy)
                    Else
                        e.Graphics.DrawRectangle(bandPen, curEx, preEy, preEx - curEx, curEy - preEy)
                    End If
                End If
                End Using
            End If
        End If
        ' Section 2 draws only the section and its labels; it has no call matching DrawSectZD1.
        DrawSection2(section2, e)
        DrawSectionBH2(section2, e)
    End Sub
    Private Sub section1_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles section1.Resize
        ' Every resize recomputes the slot 1 extents from scratch, so any zoom window set by
        ' dragging is replaced by the full section fit.
        SectSize(XIANSHU1, JiemianTX1, XminA(1), YminA(1), XmaxA(1), YmaxA(1))
        Call AdjustSIZE(section1, XminA(1), YminA(1), XmaxA(1), YmaxA(1))
        section1.Invalidate()
    End Sub
    Private Sub section1_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles section1.MouseDown
        pMouseDown(1, sender, e)
    End Sub
    Private Sub section1_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles section1.MouseMove
        pMouseMove(1, sender, e)
    End Sub
    Private Sub section1_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles section1.MouseUp
        pMouseUp(1, sender, e)
    End Sub

    Private Sub section2_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles section2.Resize
        ' Like the section1 resize, this discards any zoom held in slot 2.
        SectSize(XIANSHU2, JiemianTX2, XminA(2), YminA(2), XmaxA(2), YmaxA(2))
        Call AdjustSIZE(section2, XminA(2), YminA(2), XmaxA(2), YmaxA(2))
        section2.Invalidate()
    End Sub
    Private Sub section2_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles section2.MouseDown
        pMouseDown(2, sender, e)
    End Sub
    Private Sub section2_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles section2.MouseMove
        pMouseMove(2, sender, e)
    End Sub
    Private Sub section2_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles section2.MouseUp
        pMouseUp(2, sender, e)
    End Sub
#End Region

#Region "截面图鼠标事件和Paint事件"
    Private Sub PicturePM_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PicturePM.MouseClick
        ' A click only writes a fixed prefix to the status bar; no coordinates are added here.
        ToolStripStatusLabel.Text = "鼠标位于"
    End Sub
    Private Sub PicturePM_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PicturePM.MouseDown
        pMouseDown(3, sender, e)
    End Sub
    Private Sub PicturePM_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PicturePM.MouseMove
        pMouseMove(3, sender, e)
    End Sub
    Private Sub PicturePM_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PicturePM.MouseUp
        pMouseUp(3, sender, e)
    End Sub
    Private Sub PicturePM_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles PicturePM.Paint
        If Len(OUTPath) > 2 Then
            ' YXX_YN switches the pane between the load-efficiency drawing and the structural
            ' plan. The pane caption is reset on every paint so it matches whichever branch ran.
            ' The load-efficiency branch fits no extents and draws no band.
            If YXX_YN Then
                UltraDockManager1.ControlPanes("结构平面").Text = "荷载效率"
                DrawHzxlfx(sender, e)
            Else
                If PictureNewPM Then
                    ' When the plan is refit, PMSXZB runs before PMSIZE computes the slot 3
                    ' extents.
                    PMSXZB()
                    PMSIZE(XminA(3), YminA(3), XmaxA(3), YmaxA(3))
                    Call AdjustSIZE(sender, XminA(3), YminA(3), XmaxA(3), YmaxA(3))
                    PictureNewPM = False
                End If
                If key_code = 1 And is_mouse_move = True Then
                    Using bandPen As New Pen(Color.FromArgb(0, 255, 255))
                    If curEx - preEx > 0 Then
                        If curEy - preEy > 0 Then       '右下
                            e.Graphics.DrawRectangle(bandPen, preEx, preEy, curEx - preEx, curEy - preEy)
                        Else        '右上
                            e.Graphics.DrawRectangle(bandPen, preEx, curEy, curEx - preEx, preEy - curEy)
                        End If
                    Else
                        If curEy - preEy < 0 Then
                            e.Graphics.DrawRectangle(bandPen, curEx, curEy, preEx - curEx, preEy - curEy)
                        Else
                            e.Graphics.DrawRectangle(bandPen, curEx, preEy, preEx - curEx, curEy - preEy)
                        End If
                    End If
                    End Using
                End If
                UltraDockManager1.ControlPanes("结构平面").Text = "结构平面"
                DrawPM(sender, e)
            End If
        End If
    End Sub
#End Region

    ''' <summary>
    ''' For k 0, returns a midpoint and height from row n of SXZBPM. Columns m*4-3 and m*4-1 are
    ''' averaged for x1, and m*4-2 and m*4 for y1; h is col(m*4-2) minus col(m*4), signed. Example
    ''' for m=1: x1=(c1+c3)/2, y1=(c2+c4)/2, h=c2-c4. Any other k leaves the ByRef outputs as the
    ''' caller passed them.
    ''' </summary>
    Public Sub DRAWPMKZJM(ByVal k As Integer, ByVal n As Integer, ByVal m As Integer, ByRef x1 As Single, ByRef y1 As Single, ByRef h As Single)
        'k=节点/单元 n=节点/单元序号 m=局部坐标1，2，3,4
        Dim N1 As Integer
        Dim s As Integer
        Dim MaxValue As Single = 1.0E+06

        If k = 0 Then
            x1 = (SXZBPM(n, m * 4 - 3) + SXZBPM(n, m * 4 - 1)) / 2
            y1 = (SXZBPM(n, m * 4 - 2) + SXZBPM(n, m * 4)) / 2
            h = (SXZBPM(n, m * 4 - 2) - SXZBPM(n, m * 4))
        End If


    End Sub
    ''' <summary>
    ''' Gives the same outputs from SXZ, but each group of four columns holds the x pair first and
    ''' then the y pair. For m=2, x1 reads columns 5–6, y1 reads 7–8, and h=c7-c8. k picks the row:
    ''' n for 0, n+JED for 1, n+JED+FJED for 2 and JE0+n for 3. Other k values leave the outputs
    ''' untouched.
    ''' </summary>
    Public Sub DRAWKZJM(ByVal k As Integer, ByVal n As Integer, ByVal m As Integer, ByRef x1 As Single, ByRef y1 As Single, ByRef h As Single)
        'k=节点/单元 n=节点/单元序号 m=局部坐标1，2，3,4
        Dim N1 As Integer
        Dim s As Integer
        Dim MaxValue As Single = 1.0E+06


        If k = 0 Then
            x1 = (SXZ(n, m * 4 - 3) + SXZ(n, m * 4 - 2)) / 2
            y1 = (SXZ(n, m * 4 - 1) + SXZ(n, m * 4)) / 2
            ' For k 0 and 1, h is signed, so it is negative when the second y value is larger.
            h = (SXZ(n, m * 4 - 1) - SXZ(n, m * 4))
        ElseIf k = 1 Then
            x1 = (SXZ(n + JED, m * 4 - 3) + SXZ(n + JED, m * 4 - 2)) / 2
            y1 = (SXZ(n + JED, m * 4 - 1) + SXZ(n + JED, m * 4)) / 2
            h = (SXZ(n + JED, m * 4 - 1) - SXZ(n + JED, m * 4))
        ElseIf k = 2 Then
            x1 = 0
            y1 = 0

            ' The k 2 centre ignores m. It averages x over columns 1, 2, 5, 6 and y over columns
            ' 3, 4, 7, 8, each term divided by 4, which gives the mean of the first two column
            ' groups.
            For N1 = 0 To 1

                For s = 1 To 2
                    x1 = x1 + (SXZ(n + JED + FJED, N1 * 4 + s)) / 4
                Next
                For s = 3 To 4
                    y1 = y1 + (SXZ(n + JED + FJED, N1 * 4 + s)) / 4
                Next
            Next
            ' Only this branch takes h as an absolute value.
            h = Math.Abs(SXZ(n + JED + FJED, m * 4 - 1) - SXZ(n + JED + FJED, m * 4))
        ElseIf k = 3 Then   '拱的坐标
            ' k 3 reads a single point from columns 1 and 3 and reports zero height.
            x1 = SXZ(JE0 + n, 1)
            y1 = SXZ(JE0 + n, 3)
            h = 0
        End If

    End Sub


End Class
