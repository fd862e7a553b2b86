''' <summary>
''' Dialog that lets the user choose three options with checkboxes and then runs OUT_HZJPG. The
''' shared flags IsJPGLM_HZ, isJPGPM_HZ and IsJPGYXX carry the choice between openings. Load copies
''' them into the boxes, and FormClosed copies the boxes back. Any close, including cancel,
''' therefore keeps the current check state.
''' </summary>
Public Class HZFA_JPG


    Private Sub sure_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles sure.Click
        IsJPGLM_HZ = HZ_LMT.Checked
        isJPGPM_HZ = HZ_PMT.Checked
        IsJPGYXX = HZ_YXX.Checked
        ' The flags are set first so the selection is in place when OUT_HZJPG runs.
        OUT_HZJPG()

        Me.Close()

    End Sub

    Private Sub cancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cancel.Click
        Me.Close()
    End Sub

    Private Sub select_all_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles select_all.Click
        HZ_LMT.Checked = True
        HZ_PMT.Checked = True
        HZ_YXX.Checked = True
    End Sub

    ''' <summary>
    ''' Inverts each box separately, so checked, unchecked, checked becomes unchecked, checked,
    ''' unchecked.
    ''' </summary>
    Private Sub con_select_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles con_select.Click
        HZ_LMT.Checked = Not (HZ_LMT.Checked)
        HZ_PMT.Checked = Not (HZ_PMT.Checked)
        HZ_YXX.Checked = Not (HZ_YXX.Checked)
    End Sub

    ''' <summary>
    ''' Only checks boxes; a False flag leaves its box in the designer default state.
    ''' </summary>
    Private Sub HZFA_JPG_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If IsJPGLM_HZ = True Then
            HZ_LMT.Checked = True
        End If
        If isJPGPM_HZ = True Then
            HZ_PMT.Checked = True
        End If
        If IsJPGYXX = True Then
            HZ_YXX.Checked = True
        End If
    End Sub

    Private Sub HZFA_JPG_FormClosed(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
        If HZ_LMT.Checked Then
            IsJPGLM_HZ = True
        Else
            IsJPGLM_HZ = False
        End If
        If HZ_PMT.Checked = True Then
            isJPGPM_HZ = True
        Else
            isJPGPM_HZ = False
        End If
        If HZ_YXX.Checked Then
            IsJPGYXX = True
        Else
            IsJPGYXX = False
        End If

    End Sub
End Class
