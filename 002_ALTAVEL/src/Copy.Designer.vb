<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Copy
    Inherits System.Windows.Forms.Form

    'Form 重写 Dispose，以清理组件列表。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Windows 窗体设计器所必需的
    Private components As System.ComponentModel.IContainer

    '注意: 以下过程是 Windows 窗体设计器所必需的
    '可以使用 Windows 窗体设计器修改它。  
    '不要使用代码编辑器修改它。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Copy))
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.Text1 = New System.Windows.Forms.TextBox
        Me.Text2 = New System.Windows.Forms.TextBox
        Me.Text3 = New System.Windows.Forms.TextBox
        Me.Text4 = New System.Windows.Forms.TextBox
        Me.Option1 = New System.Windows.Forms.RadioButton
        Me.Option2 = New System.Windows.Forms.RadioButton
        Me.Command1 = New System.Windows.Forms.Button
        Me.Command2 = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(1, 31)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(83, 14)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "复制起点编号"
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(1, 57)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(83, 14)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "复制终点编号"
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(1, 83)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(83, 14)
        Me.Label3.TabIndex = 2
        Me.Label3.Text = "复制位置编号"
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(1, 109)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(83, 14)
        Me.Label4.TabIndex = 3
        Me.Label4.Text = "桩号平移值"
        '
        'Text1
        '
        Me.Text1.Location = New System.Drawing.Point(90, 28)
        Me.Text1.Name = "Text1"
        Me.Text1.Size = New System.Drawing.Size(36, 21)
        Me.Text1.TabIndex = 5
        '
        'Text2
        '
        Me.Text2.Location = New System.Drawing.Point(90, 54)
        Me.Text2.Name = "Text2"
        Me.Text2.Size = New System.Drawing.Size(36, 21)
        Me.Text2.TabIndex = 6
        '
        'Text3
        '
        Me.Text3.Location = New System.Drawing.Point(90, 80)
        Me.Text3.Name = "Text3"
        Me.Text3.Size = New System.Drawing.Size(36, 21)
        Me.Text3.TabIndex = 7
        '
        'Text4
        '
        Me.Text4.Location = New System.Drawing.Point(90, 106)
        Me.Text4.Name = "Text4"
        Me.Text4.Size = New System.Drawing.Size(36, 21)
        Me.Text4.TabIndex = 8
        '
        'Option1
        '
        Me.Option1.AutoSize = True
        Me.Option1.Location = New System.Drawing.Point(141, 12)
        Me.Option1.Name = "Option1"
        Me.Option1.Size = New System.Drawing.Size(47, 16)
        Me.Option1.TabIndex = 10
        Me.Option1.TabStop = True
        Me.Option1.Text = "平移"
        Me.Option1.UseVisualStyleBackColor = True
        '
        'Option2
        '
        Me.Option2.AutoSize = True
        Me.Option2.Location = New System.Drawing.Point(141, 42)
        Me.Option2.Name = "Option2"
        Me.Option2.Size = New System.Drawing.Size(47, 16)
        Me.Option2.TabIndex = 11
        Me.Option2.TabStop = True
        Me.Option2.Text = "镜像"
        Me.Option2.UseVisualStyleBackColor = True
        '
        'Command1
        '
        Me.Command1.Location = New System.Drawing.Point(132, 75)
        Me.Command1.Name = "Command1"
        Me.Command1.Size = New System.Drawing.Size(65, 21)
        Me.Command1.TabIndex = 12
        Me.Command1.Text = "确定(E)"
        Me.Command1.UseVisualStyleBackColor = True
        '
        'Command2
        '
        Me.Command2.Location = New System.Drawing.Point(132, 102)
        Me.Command2.Name = "Command2"
        Me.Command2.Size = New System.Drawing.Size(65, 21)
        Me.Command2.TabIndex = 13
        Me.Command2.Text = "取消(Q)"
        Me.Command2.UseVisualStyleBackColor = True
        '
        'Copy
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(208, 137)
        Me.Controls.Add(Me.Command2)
        Me.Controls.Add(Me.Command1)
        Me.Controls.Add(Me.Option2)
        Me.Controls.Add(Me.Option1)
        Me.Controls.Add(Me.Text4)
        Me.Controls.Add(Me.Text3)
        Me.Controls.Add(Me.Text2)
        Me.Controls.Add(Me.Text1)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Copy"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "复制平移"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Text1 As System.Windows.Forms.TextBox
    Friend WithEvents Text2 As System.Windows.Forms.TextBox
    Friend WithEvents Text3 As System.Windows.Forms.TextBox
    Friend WithEvents Text4 As System.Windows.Forms.TextBox
    Friend WithEvents Option1 As System.Windows.Forms.RadioButton
    Friend WithEvents Option2 As System.Windows.Forms.RadioButton
    Friend WithEvents Command1 As System.Windows.Forms.Button
    Friend WithEvents Command2 As System.Windows.Forms.Button
End Class
