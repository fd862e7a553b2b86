<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CopyGJ
    Inherits System.Windows.Forms.Form

    'Form 重写 Dispose，以清理组件列表。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Windows 窗体设计器所必需的
    Private components As System.ComponentModel.IContainer

    '注意: 以下过程是 Windows 窗体设计器所必需的
    '可以使用 Windows 窗体设计器修改它。
    '不要使用代码编辑器修改它。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(CopyGJ))
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.Text3 = New System.Windows.Forms.TextBox
        Me.Label6 = New System.Windows.Forms.Label
        Me.Text6 = New System.Windows.Forms.TextBox
        Me.Text1 = New System.Windows.Forms.TextBox
        Me.Option2 = New System.Windows.Forms.RadioButton
        Me.Option1 = New System.Windows.Forms.RadioButton
        Me.Text2 = New System.Windows.Forms.TextBox
        Me.Text4 = New System.Windows.Forms.TextBox
        Me.Text5 = New System.Windows.Forms.TextBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.Label8 = New System.Windows.Forms.Label
        Me.Command2 = New System.Windows.Forms.Button
        Me.Command1 = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(13, 60)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(97, 15)
        Me.Label5.TabIndex = 1
        Me.Label5.Text = "参考钢筋组号"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(15, 95)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(97, 15)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "目标钢筋组号"
        '
        'Text3
        '
        Me.Text3.Location = New System.Drawing.Point(116, 130)
        Me.Text3.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.Text3.Name = "Text3"
        Me.Text3.Size = New System.Drawing.Size(52, 25)
        Me.Text3.TabIndex = 6
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(28, 172)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(82, 15)
        Me.Label6.TabIndex = 3
        Me.Label6.Text = "桩号平移植"
        '
        'Text6
        '
        Me.Text6.Location = New System.Drawing.Point(117, 92)
        Me.Text6.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.Text6.Name = "Text6"
        Me.Text6.Size = New System.Drawing.Size(52, 25)
        Me.Text6.TabIndex = 5
        '
        'Text1
        '
        Me.Text1.Location = New System.Drawing.Point(117, 58)
        Me.Text1.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.Text1.Name = "Text1"
        Me.Text1.Size = New System.Drawing.Size(51, 25)
        Me.Text1.TabIndex = 4
        '
        'Option2
        '
        Me.Option2.AutoSize = True
        Me.Option2.Location = New System.Drawing.Point(109, 18)
        Me.Option2.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.Option2.Name = "Option2"
        Me.Option2.Size = New System.Drawing.Size(58, 19)
        Me.Option2.TabIndex = 8
        Me.Option2.TabStop = True
        Me.Option2.Text = "镜像"
        Me.Option2.UseVisualStyleBackColor = True
        '
        'Option1
        '
        Me.Option1.AutoSize = True
        Me.Option1.Location = New System.Drawing.Point(31, 18)
        Me.Option1.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.Option1.Name = "Option1"
        Me.Option1.Size = New System.Drawing.Size(58, 19)
        Me.Option1.TabIndex = 7
        Me.Option1.TabStop = True
        Me.Option1.Text = "平移"
        Me.Option1.UseVisualStyleBackColor = True
        '
        'Text2
        '
        Me.Text2.Location = New System.Drawing.Point(116, 168)
        Me.Text2.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.Text2.Name = "Text2"
        Me.Text2.Size = New System.Drawing.Size(51, 25)
        Me.Text2.TabIndex = 9
        '
        'Text4
        '
        Me.Text4.Location = New System.Drawing.Point(117, 205)
        Me.Text4.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.Text4.Name = "Text4"
        Me.Text4.Size = New System.Drawing.Size(51, 25)
        Me.Text4.TabIndex = 10
        '
        'Text5
        '
        Me.Text5.Location = New System.Drawing.Point(117, 239)
        Me.Text5.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.Text5.Name = "Text5"
        Me.Text5.Size = New System.Drawing.Size(51, 25)
        Me.Text5.TabIndex = 11
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(15, 132)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(97, 15)
        Me.Label3.TabIndex = 12
        Me.Label3.Text = "拷贝钢筋组数"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(15, 208)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(97, 15)
        Me.Label7.TabIndex = 13
        Me.Label7.Text = "桥面距竖移值"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(28, 242)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(82, 15)
        Me.Label8.TabIndex = 14
        Me.Label8.Text = "两端加长量"
        '
        'Command2
        '
        Me.Command2.Location = New System.Drawing.Point(13, 271)
        Me.Command2.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.Command2.Name = "Command2"
        Me.Command2.Size = New System.Drawing.Size(79, 26)
        Me.Command2.TabIndex = 16
        Me.Command2.Text = "取消(Q)"
        Me.Command2.UseVisualStyleBackColor = True
        '
        'Command1
        '
        Me.Command1.Location = New System.Drawing.Point(100, 271)
        Me.Command1.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.Command1.Name = "Command1"
        Me.Command1.Size = New System.Drawing.Size(72, 26)
        Me.Command1.TabIndex = 15
        Me.Command1.Text = "确定(E)"
        Me.Command1.UseVisualStyleBackColor = True
        '
        'CopyGJ
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 15.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(193, 309)
        Me.Controls.Add(Me.Command2)
        Me.Controls.Add(Me.Command1)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Text5)
        Me.Controls.Add(Me.Text4)
        Me.Controls.Add(Me.Text2)
        Me.Controls.Add(Me.Option2)
        Me.Controls.Add(Me.Option1)
        Me.Controls.Add(Me.Text3)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Text6)
        Me.Controls.Add(Me.Text1)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Label5)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "CopyGJ"
        Me.Text = "钢筋拷贝"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Text3 As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Text6 As System.Windows.Forms.TextBox
    Friend WithEvents Text1 As System.Windows.Forms.TextBox
    Friend WithEvents Option2 As System.Windows.Forms.RadioButton
    Friend WithEvents Option1 As System.Windows.Forms.RadioButton
    Friend WithEvents Text2 As System.Windows.Forms.TextBox
    Friend WithEvents Text4 As System.Windows.Forms.TextBox
    Friend WithEvents Text5 As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Command2 As System.Windows.Forms.Button
    Friend WithEvents Command1 As System.Windows.Forms.Button
End Class
