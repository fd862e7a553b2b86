' Drives the girder preview picture box on the main form. Resize and mouse events are passed to
' shared pan/zoom helpers with mode 3 when yulanflag is set and mode 0 otherwise; resize only
' marks the active view stale. Paint recomputes the view bounds when that stale flag is set, draws
' the cyan drag box, then draws either the plan or the element view. A right click selects an
' element into DanYuanShow for the next paint. The preview button saves and checks the form, then
' opens a 3D segment dialog with LISANFA forced to 1.
Imports BRIDGE3DSHOW.Bridge3DShow_OCX
Partial Public Class SAMainForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' 碰到边框后,重画图形,适应窗口大小
    ''' </summary>
    Private Sub JJLpic1_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles JJLpic1.Resize
        ' Only sets the stale flag and invalidates; Paint does the bounds work once per repaint.
        If yulanflag = True Then
            PictureNewPM = True
            sender.Invalidate()
        Else
            PictureNew = True
            sender.Invalidate()
        End If
    End Sub

    ''' <summary>
    ''' 鼠标选择单元
    ''' </summary>
    Private Sub JJLpic1_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles JJLpic1.MouseDown
        Dim NumX As Integer
        Dim Lx, Ly, p1, p2, p3, p4, pa As Double
        If yulanflag = True Then
            ' Mode 3 matches the XminA(3) bounds slot used by the plan preview in Paint; mode 0
            ' matches slot 0.
            pMouseDown(3, sender, e)
        Else
            pMouseDown(0, sender, e)
        End If
        If e.Button = MouseButtons.Right Then
            'p已经在光标起始点定位过了
            p1 = e.X
            p2 = e.Y
            preEx = e.X
            preEy = e.Y
            ' Converts the click from pixels to world coordinates in place, so the tests below
            ' compare against SXZ world values.
            ScreenToWorld(0, sender, p1, p2)
            sender.Cursor = Cursors.Cross
            ' Starts large so the first segment distance becomes the nearest candidate.
            pa = 100000
            DanYuanShow = 0
            '先判断点在点线集里,再判断点在单元里
            '点在点线集里
            For NumX = 1 To JE0 - JSCB
                ' First pass covers elements 1 to JE0-JSCB, testing only those whose JEOR(NumX,6)
                ' lies strictly between 0 and 100; the first region containing the point wins and
                ' ends the handler.
                If JEOR(NumX, 6) > 0 And JEOR(NumX, 6) < 100 Then
                    If DrawDXF.QUYU(p1, p2, SXZ(NumX, 1), SXZ(NumX, 3), SXZ(NumX, 5), SXZ(NumX, 7), SXZ(NumX, 6), SXZ(NumX, 8), SXZ(NumX, 2), SXZ(NumX, 4)) = True And DanYuanShow <> NumX Then
                        DanYuanShow = NumX
                        sender.Invalidate()
                        Exit Sub
                    End If
                End If
            Next
            '点在节段单元里
            For NumX = JE0 - JSCB + 1 To JE0
                ' Second pass covers the last JSCB elements and keeps the one nearest by
                ' point-to-line distance, updating DanYuanShow on each improvement.
                Lx = DianXianJu(p1, p2, SXZ(NumX, 1), SXZ(NumX, 3), SXZ(NumX, 5), SXZ(NumX, 7))
                If Lx < pa And DanYuanShow <> NumX Then
                    pa = Lx
                    DanYuanShow = NumX
                    If InStr(JJLlbyulan.Text, "SBNA") = 0 Then
                        ' Shows averaged endpoints, e.g. x1 is the mean of SXZ(NumX,1) and
                        ' SXZ(NumX,2); skipped when the label text contains "SBNA".
                        JJLlbyulan.Text = NumX & "单元坐标：x1=" & Format(0.5 * (SXZ(NumX, 1) + SXZ(NumX, 2)), "0.000") & ",y1=" & Format(0.5 * (SXZ(NumX, 3) + SXZ(NumX, 4)), "0.000") & ",x2=" & Format(0.5 * (SXZ(NumX, 5) + SXZ(NumX, 6)), "0.000") & ",y2=" & Format(0.5 * (SXZ(NumX, 7) + SXZ(NumX, 8)), "0.000")
                    End If
                    sender.Invalidate()
                End If
            Next
        End If
    End Sub

    Private Sub JJLpic1_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles JJLpic1.MouseMove
        If yulanflag = True Then
            pMouseMove(3, sender, e, JJLlbyulan)
        Else
            pMouseMove(0, sender, e, JJLlbyulan)
        End If

    End Sub

    Private Sub JJLpic1_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles JJLpic1.MouseUp
        If yulanflag = True Then
            pMouseUp(3, sender, e)
        Else
            pMouseUp(0, sender, e)
        End If
    End Sub

    Private Sub JJLpic1_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles JJLpic1.Paint

        If yulanflag = True Then
            ' Nothing is drawn until OUTPath has more than two characters.
            If Microsoft.VisualBasic.Len(OUTPath) > 2 Then
                If PictureNewPM = True Then
                    ' PMSXZB and PMSIZE compute plan extents into slot 3, AdjustSIZE fits them to
                    ' the control; clearing the flag stops later paints redoing it.
                    PMSXZB()
                    PMSIZE(XminA(3), YminA(3), XmaxA(3), YmaxA(3))
                    AdjustSIZE(sender, XminA(3), YminA(3), XmaxA(3), YmaxA(3))
                    PictureNewPM = False
                End If
                ' During a key_code 1 drag, the four branches order the corners so width and
                ' height are non-negative, e.g. pre (50,40) and cur (20,10) give a 30 by 30 box at
                ' (20,10).
                If key_code = 1 And is_mouse_move = True Then
                    If (curEx - preEx) > 0 Then
                        If (curEy - preEy) > 0 Then
                            e.Graphics.DrawRectangle(Pens.Cyan, preEx, preEy, curEx - preEx, curEy - preEy)
                        Else
                            e.Graphics.DrawRectangle(Pens.Cyan, preEx, curEy, curEx - preEx, preEy - curEy)
                        End If
                    ElseIf (curEy - preEy) < 0 Then
                        e.Graphics.DrawRectangle(Pens.Cyan, curEx, curEy, preEx - curEx, preEy - curEy)
                    Else
                        e.Graphics.DrawRectangle(Pens.Cyan, curEx, preEy, preEx - curEx, curEy - preEy)
                    End If
                End If
                DrawPM(sender, e)
            End If
        Else
            If Microsoft.VisualBasic.Len(OUTPath) > 2 Then
                If PictureNew = True Then
                    ' The normal view uses slot 0 and SRSIZE, with no PMSXZB step.
                    SRSIZE(XminA(0), YminA(0), XmaxA(0), YmaxA(0))
                    AdjustSIZE(sender, XminA(0), YminA(0), XmaxA(0), YmaxA(0))
                    PictureNew = False
                End If
                If key_code = 1 And is_mouse_move = True Then
                    If (curEx - preEx) > 0 Then
                        If (curEy - preEy) > 0 Then
                            e.Graphics.DrawRectangle(Pens.Cyan, preEx, preEy, curEx - preEx, curEy - preEy)
                        Else
                            e.Graphics.DrawRectangle(Pens.Cyan, preEx, curEy, curEx - preEx, preEy - curEy)
                        End If
                    ElseIf (curEy - preEy) < 0 Then
                        e.Graphics.DrawRectangle(Pens.Cyan, curEx, curEy, preEx - curEx, preEy - curEy)
                    Else
                        e.Graphics.DrawRectangle(Pens.Cyan, curEx, preEy, preEx - curEx, curEy - preEy)
                    End If
                End If
                ' Passes the right-click selection and display options, so the chosen element is
                ' drawn here.
                DRAW(sender, e, DanYuanShow, ZhiDianShow, GangJinShow, CaiLiaoShow, JieMianShow)
            End If
        End If

    End Sub

    Private Sub JJLbtnYulan_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles JJLbtnYulan.Click
        Dim aa As Integer
        Dim Show3D_JD1 As Show3D_JD
        ' Index 1 of JJLcbYouliang turns the preview off.
        If JJLcbYouliang.SelectedIndex = 1 Then
            Exit Sub
        End If
        Call saveJJLInfo()  '保存基本信息
        If saveerr2 = False Then
            Exit Sub
        End If
        ' Convert.ToInt32 throws if the span count text is not an integer.
        aa = Convert.ToInt32(JJLcbKuashu.Text)
        CopySbaJiemianToAst()   '将当前SBA中的界面信息复制到AST中
        If AnalyticalSection() = False Then
            Exit Sub
        End If
        CurrentLiangControlUnit(aa)  '根据界面上选择,调整控制单元，用于砼徐变计算
        Dim lsf As Integer = LISANFA
        ' ShowDialog is modal, so the saved LISANFA value is restored only after the dialog
        ' closes.
        LISANFA = 1
        f = FreeFile()
        ' Opening for output and closing at once leaves ZHUSHOUBAK.SBA empty.
        FileOpen(f, (Application.StartupPath & "\ZHUSHOUBAK.SBA"), OpenMode.Output, OpenAccess.Write)
        FileClose(f)
        IsGetData = False
        Show3D_JD1 = New Show3D_JD
        Show3D_JD1.Text = "内插梁节段预览"
        Show3D_JD1.ShowDialog()
        LISANFA = lsf
        ' Reverses the earlier CopySbaJiemianToAst once the dialog is done.
        Call CopyAstJiemianToSba()
    End Sub

    ''' <summary>
    ''' 用户求算数表达式的值
    ''' </summary>
    ''' <returns>返回表达式的结果</returns>
    Private Function strSum(ByVal str As String) As Double
        Dim a() As String, i As Integer
        Dim b() As String
        Dim d As String

        strSum = 0

        i = 0
        ' With Resume Next, a token that fails to convert skips its addition and adds nothing.
        On Error Resume Next
        b = str.Split(",")
        d = ""
        For i = 0 To b.Length - 1
            If b(i).Contains("@") Then
                Dim c() As String = b(i).Split("@")
                For j As Integer = 0 To Convert.ToInt32(c(0)) - 1
                    d = d & "," & c(1)
                Next
            Else
                d = d & "," & b(i)
            End If
        Next
        a = d.Split(",")

        ' Starts at 1 because d begins with a comma, so a(0) is empty.
        For i = 1 To a.Length - 1
            strSum = strSum + Convert.ToDouble(a(i))
        Next

    End Function

End Class
