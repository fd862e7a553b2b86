''' <summary>
''' Lets the user choose which of up to three drawings to export to DXF, and keeps that choice in
''' the shared flags IsJM1, IsJM2 and IsLM between openings. On load, each check box is enabled only
''' when its matching MainForm view is visible, then pre-checked from the flags. Confirming sets the
''' flags, runs SetDXFSection before drawSGJD, and closes the form. Closing by any route writes the
''' flags back from the boxes.
''' </summary>
Public Class DXF_show

    Private Sub sure_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles sure.Click
        ' A box counts only if it is both checked and enabled, so a stale check on an unavailable
        ' view is ignored.
        If JM_1.Checked And JM_1.Enabled Then IsJM1 = True Else IsJM1 = False
        If JM_2.Checked And JM_2.Enabled Then IsJM2 = True Else IsJM2 = False
        If LMT.Checked And LMT.Enabled Then IsLM = True Else IsLM = False

        ' With nothing selected, the form stays open and no file work is done.
        If IsJM1 Or IsJM2 Or IsLM Then 'DXF函数
            ' Cleared before drawing; they are joined after OUTPath in the message below.
            stuff1 = "" : stuff2 = "" : stuff3 = ""
            SetDXFSection() '定位，判断空格数
            drawSGJD() '绘图
            MsgBox("图绘制完，请用AutoCAD打开" & OUTPath & stuff1 & stuff2 & stuff3 & " 文件察看！", MsgBoxStyle.OkOnly, "桥梁荷载试验分析系统——BLT")
            Me.Close()

        End If
    End Sub

    Private Sub cancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cancel.Click
        Me.Close()
    End Sub

    Private Sub DXF_show_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        If MainForm.Picture1.Visible = True Then
            LMT.Enabled = True
        Else
            LMT.Enabled = False
        End If
        If MainForm.section1.Visible = True Then
            JM_1.Enabled = True
        Else
            JM_1.Enabled = False
        End If
        If MainForm.section2.Visible = True Then
            JM_2.Enabled = True
        Else
            JM_2.Enabled = False
        End If
        ' Restores the last choice only where that view is still available.
        If IsJM1 = True And JM_1.Enabled = True Then JM_1.Checked = True
        If IsJM2 = True And JM_2.Enabled = True Then JM_2.Checked = True
        If IsLM = True And LMT.Enabled = True Then LMT.Checked = True
    End Sub

    Private Sub select_all_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles select_all.Click
        If JM_1.Enabled = True Then JM_1.Checked = True
        If JM_2.Enabled = True Then JM_2.Checked = True
        If LMT.Enabled = True Then LMT.Checked = True
    End Sub

    Private Sub con_select_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles con_select.Click
        ' Inverts only the available boxes; disabled ones keep their state.
        If JM_1.Enabled = True Then JM_1.Checked = Not JM_1.Checked
        If JM_2.Enabled = True Then JM_2.Checked = Not JM_2.Checked
        If LMT.Enabled = True Then LMT.Checked = Not LMT.Checked
    End Sub

    Private Sub DXF_show_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        ' Also runs after sure_Click, so it overwrites the flags using Checked alone.
        If JM_1.Checked = True Then IsJM1 = True Else IsJM1 = False
        If JM_2.Checked = True Then IsJM2 = True Else IsJM2 = False
        If LMT.Checked = True Then IsLM = True Else IsLM = False
    End Sub
End Class
