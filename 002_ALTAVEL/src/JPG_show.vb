''' <summary>
''' A dialog for choosing which of four views to export as JPG. On load, each checkbox takes its
''' label from a MainForm dock pane's caption. A box is enabled only while the matching MainForm
''' control is visible, and it starts checked from the shared IsJPG flags. Confirming sets those
''' flags from boxes that are both checked and enabled, then calls mainprog.OUT_JGJPG, but only if
''' at least one flag is set. Every close, by confirm or cancel, then rewrites the flags from the
''' boxes' Checked state.
''' </summary>
Public Class JPG_show

    Private Sub sure_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles sure.Click
        If (JM1.Checked And JM1.Enabled) Then
            IsJPGJM1 = True
        Else
            IsJPGJM1 = False
        End If
        If (JM2.Checked And JM2.Enabled) Then
            IsJPGJM2 = True
        Else
            IsJPGJM2 = False
        End If
        If (LMT.Checked And LMT.Enabled) Then
            IsJPGLM = True
        Else
            IsJPGLM = False
        End If
        If (PMT.Checked And PMT.Enabled) Then
            IsJPGPM = True
        Else
            IsJPGPM = False
        End If

        ' With nothing selected the export is skipped and the dialog stays open, so the user can
        ' pick a view or cancel.
        If (IsJPGJM1 = True Or IsJPGJM2 = True Or IsJPGLM = True Or IsJPGPM = True) Then
            mainprog.OUT_JGJPG()
            Me.Close()
        End If
    End Sub

    Private Sub cancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cancel.Click
        Me.Close()
    End Sub

    Private Sub JPG_show_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The captions are looked up by pane key in MainForm.UltraDockManager1, so each checkbox
        ' shows the same title as its pane.
        JM2.Text = MainForm.UltraDockManager1.ControlPanes("截面2").Text()
        JM1.Text = MainForm.UltraDockManager1.ControlPanes("截面1").Text()
        LMT.Text = MainForm.UltraDockManager1.ControlPanes("结构立面").Text()
        PMT.Text = MainForm.UltraDockManager1.ControlPanes("结构平面").Text()


        ' A box can only be chosen when its view is currently shown on MainForm.
        If (MainForm.section1.Visible = True) Then
            JM1.Enabled = True
        Else
            JM1.Enabled = False
        End If
        If (MainForm.section2.Visible = True) Then
            JM2.Enabled = True
        Else
            JM2.Enabled = False
        End If


        If (MainForm.PicturePM.Visible = True) Then
            PMT.Enabled = True
        Else
            PMT.Enabled = False
        End If
        If (MainForm.Picture1.Visible = True) Then
            LMT.Enabled = True
        Else
            LMT.Enabled = False
        End If
        ' A saved choice is restored only for enabled boxes, so a disabled box never starts
        ' checked. The select handlers also change only enabled boxes, so Checked always implies
        ' Enabled.
        If (IsJPGJM1 = True And JM1.Enabled = True) Then
            JM1.Checked = True
        Else
            JM1.Checked = False
        End If
        If (IsJPGJM2 = True And JM2.Enabled = True) Then
            JM2.Checked = True
        Else
            JM2.Checked = False
        End If
        If (IsJPGLM = True And LMT.Enabled = True) Then
            LMT.Checked = True
        Else
            LMT.Checked = False
        End If
        If (IsJPGPM = True And PMT.Enabled = True) Then
            PMT.Checked = True
        Else
            PMT.Checked = False
        End If


    End Sub

    ''' <summary>
    ''' This runs after both confirm and cancel, so a cancelled dialog still remembers its ticks for
    ''' the next opening. After confirm it writes the same values sure_Click already set, because no
    ''' disabled box can be checked.
    ''' </summary>
    Private Sub JPG_show_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        If JM1.Checked Then
            IsJPGJM1 = True
        Else
            IsJPGJM1 = False
        End If
        If JM2.Checked Then
            IsJPGJM2 = True
        Else
            IsJPGJM2 = False
        End If
        If LMT.Checked Then
            IsJPGLM = True
        Else
            IsJPGLM = False
        End If
        If PMT.Checked Then
            IsJPGPM = True
        Else
            IsJPGPM = False
        End If
    End Sub

    ''' <summary>
    ''' Disabled boxes stay unchecked.
    ''' </summary>
    Private Sub select_all_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles select_all.Click
        If (JM1.Enabled = True) Then
            JM1.Checked = True
        End If
        If (JM2.Enabled = True) Then
            JM2.Checked = True
        End If
        If (LMT.Enabled = True) Then
            LMT.Checked = True
        End If
        If (PMT.Enabled = True) Then
            PMT.Checked = True
        End If
    End Sub

    ''' <summary>
    ''' Only enabled boxes are inverted. For example, a checked JM1 and an unchecked JM2 become
    ''' unchecked and checked, while a disabled LMT is left unchanged.
    ''' </summary>
    Private Sub con_select_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles con_select.Click
        If (JM1.Enabled = True) Then
            JM1.Checked = Not JM1.Checked
        End If
        If (JM2.Enabled = True) Then
            JM2.Checked = Not JM2.Checked
        End If
        If (LMT.Enabled = True) Then
            LMT.Checked = Not LMT.Checked
        End If
        If (PMT.Enabled = True) Then
            PMT.Checked = Not PMT.Checked
        End If
    End Sub
End Class
