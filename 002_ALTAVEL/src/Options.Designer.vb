<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Options
	Inherits System.Windows.Forms.Form
#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
		MyBase.New()
		'This call is required by the Windows Form Designer.
		InitializeComponent()
	End Sub
	'Form overrides dispose to clean up the component list.
	<System.Diagnostics.DebuggerNonUserCode()> Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
		If Disposing Then
			If Not components Is Nothing Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(Disposing)
	End Sub
	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer
	Public WithEvents TextBSF As System.Windows.Forms.TextBox
	Public WithEvents Command1 As System.Windows.Forms.Button
	Public WithEvents TextSQH As System.Windows.Forms.TextBox
	Public WithEvents Label4 As System.Windows.Forms.Label
	Public WithEvents Label3 As System.Windows.Forms.Label
	'ע意: 以下过程是 Windows 窗体设计器所必需的
	'可以使用 Windows 窗体设计器修改它。
	'不要使用代码编辑器修改它。
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
Me.components = New System.ComponentModel.Container
Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Options))
Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
Me.TextBSF = New System.Windows.Forms.TextBox
Me.Command1 = New System.Windows.Forms.Button
Me.TextSQH = New System.Windows.Forms.TextBox
Me.Label4 = New System.Windows.Forms.Label
Me.Label3 = New System.Windows.Forms.Label
Me.TextBSM = New System.Windows.Forms.TextBox
Me.Label5 = New System.Windows.Forms.Label
Me.TextBox1 = New System.Windows.Forms.TextBox
Me.Button1 = New System.Windows.Forms.Button
Me.Label1 = New System.Windows.Forms.Label
Me.Label2 = New System.Windows.Forms.Label
Me.User_Name = New System.Windows.Forms.TextBox
Me.Label6 = New System.Windows.Forms.Label
Me.Group_Name = New System.Windows.Forms.TextBox
Me.Unit_Name = New System.Windows.Forms.TextBox
Me.Cell = New System.Windows.Forms.TextBox
Me.Label7 = New System.Windows.Forms.Label
Me.EMAIL = New System.Windows.Forms.TextBox
Me.Label8 = New System.Windows.Forms.Label
Me.SuspendLayout()
'
'TextBSF
'
Me.TextBSF.AcceptsReturn = True
Me.TextBSF.BackColor = System.Drawing.SystemColors.Window
Me.TextBSF.Cursor = System.Windows.Forms.Cursors.IBeam
Me.TextBSF.Font = New System.Drawing.Font("SimSun", 9!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
Me.TextBSF.ForeColor = System.Drawing.SystemColors.WindowText
Me.TextBSF.Location = New System.Drawing.Point(119, 237)
Me.TextBSF.MaxLength = 0
Me.TextBSF.Multiline = True
Me.TextBSF.Name = "TextBSF"
Me.TextBSF.RightToLeft = System.Windows.Forms.RightToLeft.No
Me.TextBSF.Size = New System.Drawing.Size(254, 56)
Me.TextBSF.TabIndex = 7
Me.TextBSF.Text = "未获取本机标识！"
'
'Command1
'
Me.Command1.BackColor = System.Drawing.SystemColors.Control
Me.Command1.Cursor = System.Windows.Forms.Cursors.Default
Me.Command1.Font = New System.Drawing.Font("SimSun", 9!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
Me.Command1.ForeColor = System.Drawing.SystemColors.ControlText
Me.Command1.Location = New System.Drawing.Point(252, 333)
Me.Command1.Name = "Command1"
Me.Command1.RightToLeft = System.Windows.Forms.RightToLeft.No
Me.Command1.Size = New System.Drawing.Size(57, 28)
Me.Command1.TabIndex = 2
Me.Command1.Text = "授权"
Me.Command1.UseVisualStyleBackColor = False
'
'TextSQH
'
Me.TextSQH.AcceptsReturn = True
Me.TextSQH.BackColor = System.Drawing.SystemColors.Window
Me.TextSQH.Cursor = System.Windows.Forms.Cursors.IBeam
Me.TextSQH.Font = New System.Drawing.Font("SimSun", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
Me.TextSQH.ForeColor = System.Drawing.SystemColors.WindowText
Me.TextSQH.Location = New System.Drawing.Point(119, 333)
Me.TextSQH.MaxLength = 0
Me.TextSQH.Name = "TextSQH"
Me.TextSQH.RightToLeft = System.Windows.Forms.RightToLeft.No
Me.TextSQH.Size = New System.Drawing.Size(121, 26)
Me.TextSQH.TabIndex = 3
Me.TextSQH.Text = "未获取"
'
'Label4
'
Me.Label4.AutoSize = True
Me.Label4.BackColor = System.Drawing.Color.Transparent
Me.Label4.Cursor = System.Windows.Forms.Cursors.Default
Me.Label4.Font = New System.Drawing.Font("SimSun", 10.5!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
Me.Label4.ForeColor = System.Drawing.SystemColors.ControlText
Me.Label4.Location = New System.Drawing.Point(19, 338)
Me.Label4.Name = "Label4"
Me.Label4.RightToLeft = System.Windows.Forms.RightToLeft.No
Me.Label4.Size = New System.Drawing.Size(90, 14)
Me.Label4.TabIndex = 0
Me.Label4.Text = "本机授权号:"
'
'Label3
'
Me.Label3.AutoSize = True
Me.Label3.BackColor = System.Drawing.Color.Transparent
Me.Label3.Cursor = System.Windows.Forms.Cursors.Default
Me.Label3.Font = New System.Drawing.Font("SimSun", 10.5!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
Me.Label3.Location = New System.Drawing.Point(20, 305)
Me.Label3.Name = "Label3"
Me.Label3.RightToLeft = System.Windows.Forms.RightToLeft.No
Me.Label3.Size = New System.Drawing.Size(97, 14)
Me.Label3.TabIndex = 4
Me.Label3.Text = "本机识别码："
'
'TextBSM
'
Me.TextBSM.AcceptsReturn = True
Me.TextBSM.BackColor = System.Drawing.SystemColors.Window
Me.TextBSM.Cursor = System.Windows.Forms.Cursors.IBeam
Me.TextBSM.Font = New System.Drawing.Font("SimSun", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
Me.TextBSM.ForeColor = System.Drawing.SystemColors.WindowText
Me.TextBSM.Location = New System.Drawing.Point(119, 300)
Me.TextBSM.MaxLength = 0
Me.TextBSM.Name = "TextBSM"
Me.TextBSM.RightToLeft = System.Windows.Forms.RightToLeft.No
Me.TextBSM.Size = New System.Drawing.Size(121, 26)
Me.TextBSM.TabIndex = 11
Me.TextBSM.Text = "未获取"
'
'Label5
'
Me.Label5.AutoSize = True
Me.Label5.BackColor = System.Drawing.Color.Transparent
Me.Label5.Cursor = System.Windows.Forms.Cursors.Default
Me.Label5.Font = New System.Drawing.Font("SimSun", 10.5!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
Me.Label5.ForeColor = System.Drawing.SystemColors.ControlText
Me.Label5.Location = New System.Drawing.Point(20, 237)
Me.Label5.Name = "Label5"
Me.Label5.RightToLeft = System.Windows.Forms.RightToLeft.No
Me.Label5.Size = New System.Drawing.Size(97, 14)
Me.Label5.TabIndex = 12
Me.Label5.Text = "本机识别符："
'
'TextBox1
'
Me.TextBox1.Font = New System.Drawing.Font("SimSun", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
Me.TextBox1.Location = New System.Drawing.Point(22, 15)
Me.TextBox1.Multiline = True
Me.TextBox1.Name = "TextBox1"
Me.TextBox1.Size = New System.Drawing.Size(354, 86)
Me.TextBox1.TabIndex = 13
Me.TextBox1.Text = resources.GetString("TextBox1.Text")
'
'Button1
'
Me.Button1.BackColor = System.Drawing.SystemColors.Control
Me.Button1.Cursor = System.Windows.Forms.Cursors.Default
Me.Button1.Font = New System.Drawing.Font("SimSun", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
Me.Button1.ForeColor = System.Drawing.SystemColors.ControlText
Me.Button1.Location = New System.Drawing.Point(252, 204)
Me.Button1.Name = "Button1"
Me.Button1.RightToLeft = System.Windows.Forms.RightToLeft.No
Me.Button1.Size = New System.Drawing.Size(121, 28)
Me.Button1.TabIndex = 14
Me.Button1.Text = "获取本机标识"
Me.Button1.UseVisualStyleBackColor = False
'
'Label1
'
Me.Label1.AutoSize = True
Me.Label1.BackColor = System.Drawing.Color.Transparent
Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
Me.Label1.Font = New System.Drawing.Font("SimSun", 10.5!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
Me.Label1.Location = New System.Drawing.Point(26, 210)
Me.Label1.Name = "Label1"
Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
Me.Label1.Size = New System.Drawing.Size(82, 14)
Me.Label1.TabIndex = 15
Me.Label1.Text = "用户姓名："
'
'Label2
'
Me.Label2.AutoSize = True
Me.Label2.BackColor = System.Drawing.Color.Transparent
Me.Label2.Cursor = System.Windows.Forms.Cursors.Default
Me.Label2.Font = New System.Drawing.Font("SimSun", 10.5!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
Me.Label2.Location = New System.Drawing.Point(26, 112)
Me.Label2.Name = "Label2"
Me.Label2.RightToLeft = System.Windows.Forms.RightToLeft.No
Me.Label2.Size = New System.Drawing.Size(82, 14)
Me.Label2.TabIndex = 17
Me.Label2.Text = "单位名称："
'
'User_Name
'
Me.User_Name.AcceptsReturn = True
Me.User_Name.BackColor = System.Drawing.SystemColors.Window
Me.User_Name.Cursor = System.Windows.Forms.Cursors.IBeam
Me.User_Name.Font = New System.Drawing.Font("SimSun", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
Me.User_Name.ForeColor = System.Drawing.SystemColors.WindowText
Me.User_Name.Location = New System.Drawing.Point(119, 205)
Me.User_Name.MaxLength = 0
Me.User_Name.Name = "User_Name"
Me.User_Name.RightToLeft = System.Windows.Forms.RightToLeft.No
Me.User_Name.Size = New System.Drawing.Size(121, 26)
Me.User_Name.TabIndex = 20
'
'Label6
'
Me.Label6.AutoSize = True
Me.Label6.BackColor = System.Drawing.Color.Transparent
Me.Label6.Cursor = System.Windows.Forms.Cursors.Default
Me.Label6.Font = New System.Drawing.Font("SimSun", 10.5!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
Me.Label6.ForeColor = System.Drawing.SystemColors.ControlText
Me.Label6.Location = New System.Drawing.Point(26, 143)
Me.Label6.Name = "Label6"
Me.Label6.RightToLeft = System.Windows.Forms.RightToLeft.No
Me.Label6.Size = New System.Drawing.Size(142, 14)
Me.Label6.TabIndex = 19
Me.Label6.Text = "部门或项目组名称："
'
'Group_Name
'
Me.Group_Name.AcceptsReturn = True
Me.Group_Name.BackColor = System.Drawing.SystemColors.Window
Me.Group_Name.Cursor = System.Windows.Forms.Cursors.IBeam
Me.Group_Name.Font = New System.Drawing.Font("SimSun", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
Me.Group_Name.ForeColor = System.Drawing.SystemColors.WindowText
Me.Group_Name.Location = New System.Drawing.Point(161, 138)
Me.Group_Name.MaxLength = 0
Me.Group_Name.Name = "Group_Name"
Me.Group_Name.RightToLeft = System.Windows.Forms.RightToLeft.No
Me.Group_Name.Size = New System.Drawing.Size(212, 26)
Me.Group_Name.TabIndex = 22
'
'Unit_Name
'
Me.Unit_Name.AcceptsReturn = True
Me.Unit_Name.BackColor = System.Drawing.SystemColors.Window
Me.Unit_Name.Cursor = System.Windows.Forms.Cursors.IBeam
Me.Unit_Name.Font = New System.Drawing.Font("SimSun", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
Me.Unit_Name.ForeColor = System.Drawing.SystemColors.WindowText
Me.Unit_Name.Location = New System.Drawing.Point(107, 106)
Me.Unit_Name.MaxLength = 0
Me.Unit_Name.Name = "Unit_Name"
Me.Unit_Name.RightToLeft = System.Windows.Forms.RightToLeft.No
Me.Unit_Name.Size = New System.Drawing.Size(266, 26)
Me.Unit_Name.TabIndex = 21
'
'Cell
'
Me.Cell.AcceptsReturn = True
Me.Cell.BackColor = System.Drawing.SystemColors.Window
Me.Cell.Cursor = System.Windows.Forms.Cursors.IBeam
Me.Cell.Font = New System.Drawing.Font("SimSun", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
Me.Cell.ForeColor = System.Drawing.SystemColors.WindowText
Me.Cell.Location = New System.Drawing.Point(71, 170)
Me.Cell.MaxLength = 0
Me.Cell.Name = "Cell"
Me.Cell.RightToLeft = System.Windows.Forms.RightToLeft.No
Me.Cell.Size = New System.Drawing.Size(110, 26)
Me.Cell.TabIndex = 24
'
'Label7
'
Me.Label7.AutoSize = True
Me.Label7.BackColor = System.Drawing.Color.Transparent
Me.Label7.Cursor = System.Windows.Forms.Cursors.Default
Me.Label7.Font = New System.Drawing.Font("SimSun", 10.5!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
Me.Label7.ForeColor = System.Drawing.SystemColors.ControlText
Me.Label7.Location = New System.Drawing.Point(23, 174)
Me.Label7.Name = "Label7"
Me.Label7.RightToLeft = System.Windows.Forms.RightToLeft.No
Me.Label7.Size = New System.Drawing.Size(52, 14)
Me.Label7.TabIndex = 23
Me.Label7.Text = "手机："
'
'EMAIL
'
Me.EMAIL.AcceptsReturn = True
Me.EMAIL.BackColor = System.Drawing.SystemColors.Window
Me.EMAIL.Cursor = System.Windows.Forms.Cursors.IBeam
Me.EMAIL.Font = New System.Drawing.Font("SimSun", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
Me.EMAIL.ForeColor = System.Drawing.SystemColors.WindowText
Me.EMAIL.Location = New System.Drawing.Point(225, 172)
Me.EMAIL.MaxLength = 0
Me.EMAIL.Name = "EMAIL"
Me.EMAIL.RightToLeft = System.Windows.Forms.RightToLeft.No
Me.EMAIL.Size = New System.Drawing.Size(148, 26)
Me.EMAIL.TabIndex = 26
'
'Label8
'
Me.Label8.AutoSize = True
Me.Label8.BackColor = System.Drawing.Color.Transparent
Me.Label8.Cursor = System.Windows.Forms.Cursors.Default
Me.Label8.Font = New System.Drawing.Font("SimSun", 10.5!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
Me.Label8.ForeColor = System.Drawing.SystemColors.ControlText
Me.Label8.Location = New System.Drawing.Point(183, 176)
Me.Label8.Name = "Label8"
Me.Label8.RightToLeft = System.Windows.Forms.RightToLeft.No
Me.Label8.Size = New System.Drawing.Size(52, 14)
Me.Label8.TabIndex = 25
Me.Label8.Text = "邮件："
'
'Options
'
Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
Me.BackColor = System.Drawing.SystemColors.Control
Me.ClientSize = New System.Drawing.Size(426, 491)
Me.Controls.Add(Me.EMAIL)
Me.Controls.Add(Me.Label8)
Me.Controls.Add(Me.Cell)
Me.Controls.Add(Me.Label7)
Me.Controls.Add(Me.Group_Name)
Me.Controls.Add(Me.Unit_Name)
Me.Controls.Add(Me.User_Name)
Me.Controls.Add(Me.Label6)
Me.Controls.Add(Me.Label2)
Me.Controls.Add(Me.Label1)
Me.Controls.Add(Me.Button1)
Me.Controls.Add(Me.TextBox1)
Me.Controls.Add(Me.Label5)
Me.Controls.Add(Me.TextBSM)
Me.Controls.Add(Me.TextBSF)
Me.Controls.Add(Me.Command1)
Me.Controls.Add(Me.TextSQH)
Me.Controls.Add(Me.Label4)
Me.Controls.Add(Me.Label3)
Me.Cursor = System.Windows.Forms.Cursors.Default
Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
Me.KeyPreview = True
Me.Location = New System.Drawing.Point(3, 22)
Me.MaximizeBox = False
Me.MinimizeBox = False
Me.Name = "Options"
Me.RightToLeft = System.Windows.Forms.RightToLeft.No
Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
Me.Text = "软件设置"
Me.ResumeLayout(False)
Me.PerformLayout()

End Sub
    Public WithEvents TextBSM As System.Windows.Forms.TextBox
   Private WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Public WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Public WithEvents Button1 As System.Windows.Forms.Button
    Public WithEvents Label1 As System.Windows.Forms.Label
    Public WithEvents Label2 As System.Windows.Forms.Label
    Public WithEvents User_Name As System.Windows.Forms.TextBox
    Public WithEvents Label6 As System.Windows.Forms.Label
    Public WithEvents Group_Name As System.Windows.Forms.TextBox
    Public WithEvents Unit_Name As System.Windows.Forms.TextBox
    Public WithEvents Cell As System.Windows.Forms.TextBox
    Public WithEvents Label7 As System.Windows.Forms.Label
    Public WithEvents EMAIL As System.Windows.Forms.TextBox
    Public WithEvents Label8 As System.Windows.Forms.Label
#End Region
End Class
