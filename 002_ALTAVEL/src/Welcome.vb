''' <summary>
''' 欢迎窗体：启动时以 MDI 子窗体显示软件名称与版本（MainFormLoad、“欢迎”命令打开）。
''' </summary>
Public Class Welcome
    Inherits System.Windows.Forms.Form

    Friend WithEvents Label1 As System.Windows.Forms.Label

    Public Sub New()
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label1.Dock = DockStyle.Fill
        Me.Label1.TextAlign = ContentAlignment.MiddleCenter
        Me.Label1.Font = New Font(Me.Font.FontFamily, 14)
        Me.Controls.Add(Me.Label1)
        Me.Name = "Welcome"
        Me.Text = "欢迎"
        Me.ClientSize = New Size(480, 260)
        Label1.Text = "桥梁荷载试验分析系统——BLT" & vbCrLf & vbCrLf & "版本 " & Vision & "  (" & visionnum & ")"
    End Sub
End Class
