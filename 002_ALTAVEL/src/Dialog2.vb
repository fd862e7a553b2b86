''' <summary>
''' 试验数据录入方式对话框（HZSYFA 的“数据录入”）：从已有 Excel 表导入（Rexcelb），或生成试验数据表填写（Rsysjb）。
''' </summary>
Public Class Dialog2
    Inherits System.Windows.Forms.Form

    Friend WithEvents Rexcelb As System.Windows.Forms.RadioButton
    Friend WithEvents Rsysjb As System.Windows.Forms.RadioButton
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button

    Public Sub New()
        Me.Rexcelb = New System.Windows.Forms.RadioButton
        Me.Rsysjb = New System.Windows.Forms.RadioButton
        Me.OK_Button = New System.Windows.Forms.Button
        Me.Cancel_Button = New System.Windows.Forms.Button
        Me.Rexcelb.Text = "导入已有的 Excel 试验数据表"
        Me.Rexcelb.Location = New Point(20, 16)
        Me.Rexcelb.AutoSize = True
        Me.Rexcelb.Checked = True
        Me.Rsysjb.Text = "生成试验数据表并填写"
        Me.Rsysjb.Location = New Point(20, 44)
        Me.Rsysjb.AutoSize = True
        Me.OK_Button.Text = "确定"
        Me.OK_Button.DialogResult = DialogResult.OK
        Me.OK_Button.Location = New Point(60, 80)
        Me.Cancel_Button.Text = "取消"
        Me.Cancel_Button.DialogResult = DialogResult.Cancel
        Me.Cancel_Button.Location = New Point(150, 80)
        Me.Controls.AddRange(New Control() {Me.Rexcelb, Me.Rsysjb, Me.OK_Button, Me.Cancel_Button})
        Me.AcceptButton = Me.OK_Button
        Me.CancelButton = Me.Cancel_Button
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.ClientSize = New Size(280, 120)
        Me.Text = "试验数据录入方式"
    End Sub
End Class
