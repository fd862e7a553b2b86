<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Jiegoucailiao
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
	Public WithEvents C15 As System.Windows.Forms.Button
	Public WithEvents C20 As System.Windows.Forms.Button
	Public WithEvents C25 As System.Windows.Forms.Button
	Public WithEvents C30 As System.Windows.Forms.Button
	Public WithEvents C35 As System.Windows.Forms.Button
	Public WithEvents C40 As System.Windows.Forms.Button
	Public WithEvents C45 As System.Windows.Forms.Button
	Public WithEvents C50 As System.Windows.Forms.Button
	Public WithEvents C55 As System.Windows.Forms.Button
	Public WithEvents C60 As System.Windows.Forms.Button
	Public WithEvents C65 As System.Windows.Forms.Button
	Public WithEvents C70 As System.Windows.Forms.Button
	Public WithEvents C75 As System.Windows.Forms.Button
	Public WithEvents C80 As System.Windows.Forms.Button
	Public WithEvents Q235 As System.Windows.Forms.Button
	Public WithEvents Q345 As System.Windows.Forms.Button
	Public WithEvents Q390 As System.Windows.Forms.Button
	Public WithEvents Q420 As System.Windows.Forms.Button
	Public WithEvents XJ As System.Windows.Forms.Button
	Public WithEvents GJX As System.Windows.Forms.Button
	Public WithEvents Frame2 As System.Windows.Forms.GroupBox
	Public WithEvents Command3 As System.Windows.Forms.Button
	Public WithEvents Ok As System.Windows.Forms.Button
	Public WithEvents Text1 As System.Windows.Forms.TextBox
	Public WithEvents Label1 As System.Windows.Forms.Label
	'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Jiegoucailiao))
        Me.Frame2 = New System.Windows.Forms.GroupBox
        Me.C15 = New System.Windows.Forms.Button
        Me.Ok = New System.Windows.Forms.Button
        Me.C20 = New System.Windows.Forms.Button
        Me.Command3 = New System.Windows.Forms.Button
        Me.C25 = New System.Windows.Forms.Button
        Me.GJX = New System.Windows.Forms.Button
        Me.C75 = New System.Windows.Forms.Button
        Me.XJ = New System.Windows.Forms.Button
        Me.C30 = New System.Windows.Forms.Button
        Me.Q420 = New System.Windows.Forms.Button
        Me.C35 = New System.Windows.Forms.Button
        Me.Q390 = New System.Windows.Forms.Button
        Me.C40 = New System.Windows.Forms.Button
        Me.Q345 = New System.Windows.Forms.Button
        Me.C45 = New System.Windows.Forms.Button
        Me.Q235 = New System.Windows.Forms.Button
        Me.C50 = New System.Windows.Forms.Button
        Me.C55 = New System.Windows.Forms.Button
        Me.C60 = New System.Windows.Forms.Button
        Me.C80 = New System.Windows.Forms.Button
        Me.C70 = New System.Windows.Forms.Button
        Me.C65 = New System.Windows.Forms.Button
        Me.Text1 = New System.Windows.Forms.TextBox
        Me.CommonDialog1Open = New System.Windows.Forms.OpenFileDialog
        Me.Label1 = New System.Windows.Forms.Label
        Me.CmsRightMenu = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.yibancailiao = New System.Windows.Forms.DataGridView
        Me.Column1 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.Column2 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.Column3 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.SplitContainer3 = New System.Windows.Forms.SplitContainer
        Me.SplitContainer4 = New System.Windows.Forms.SplitContainer
        Me.Frame2.SuspendLayout()
        CType(Me.yibancailiao, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer3.Panel1.SuspendLayout()
        Me.SplitContainer3.Panel2.SuspendLayout()
        Me.SplitContainer3.SuspendLayout()
        Me.SplitContainer4.Panel1.SuspendLayout()
        Me.SplitContainer4.Panel2.SuspendLayout()
        Me.SplitContainer4.SuspendLayout()
        Me.SuspendLayout()
        '
        'Frame2
        '
        Me.Frame2.BackColor = System.Drawing.SystemColors.Control
        Me.Frame2.Controls.Add(Me.C15)
        Me.Frame2.Controls.Add(Me.Ok)
        Me.Frame2.Controls.Add(Me.C20)
        Me.Frame2.Controls.Add(Me.Command3)
        Me.Frame2.Controls.Add(Me.C25)
        Me.Frame2.Controls.Add(Me.GJX)
        Me.Frame2.Controls.Add(Me.C75)
        Me.Frame2.Controls.Add(Me.XJ)
        Me.Frame2.Controls.Add(Me.C30)
        Me.Frame2.Controls.Add(Me.Q420)
        Me.Frame2.Controls.Add(Me.C35)
        Me.Frame2.Controls.Add(Me.Q390)
        Me.Frame2.Controls.Add(Me.C40)
        Me.Frame2.Controls.Add(Me.Q345)
        Me.Frame2.Controls.Add(Me.C45)
        Me.Frame2.Controls.Add(Me.Q235)
        Me.Frame2.Controls.Add(Me.C50)
        Me.Frame2.Controls.Add(Me.C55)
        Me.Frame2.Controls.Add(Me.C60)
        Me.Frame2.Controls.Add(Me.C80)
        Me.Frame2.Controls.Add(Me.C70)
        Me.Frame2.Controls.Add(Me.C65)
        Me.Frame2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Frame2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame2.Location = New System.Drawing.Point(0, 0)
        Me.Frame2.Name = "Frame2"
        Me.Frame2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame2.Size = New System.Drawing.Size(715, 472)
        Me.Frame2.TabIndex = 10
        Me.Frame2.TabStop = False
        Me.Frame2.Text = "公桥规 JTG D62-2004材料参数"
        '
        'C15
        '
        Me.C15.BackColor = System.Drawing.SystemColors.Control
        Me.C15.Cursor = System.Windows.Forms.Cursors.Default
        Me.C15.ForeColor = System.Drawing.SystemColors.ControlText
        Me.C15.Location = New System.Drawing.Point(12, 21)
        Me.C15.Name = "C15"
        Me.C15.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.C15.Size = New System.Drawing.Size(48, 22)
        Me.C15.TabIndex = 30
        Me.C15.Text = "C15"
        Me.C15.UseVisualStyleBackColor = False
        '
        'Ok
        '
        Me.Ok.BackColor = System.Drawing.SystemColors.Control
        Me.Ok.Cursor = System.Windows.Forms.Cursors.Default
        Me.Ok.Font = New System.Drawing.Font("SimSun", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Ok.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Ok.Location = New System.Drawing.Point(12, 218)
        Me.Ok.Name = "Ok"
        Me.Ok.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Ok.Size = New System.Drawing.Size(68, 28)
        Me.Ok.TabIndex = 2
        Me.Ok.Text = "确定(E)"
        Me.Ok.UseVisualStyleBackColor = False
        '
        'C20
        '
        Me.C20.BackColor = System.Drawing.SystemColors.Control
        Me.C20.Cursor = System.Windows.Forms.Cursors.Default
        Me.C20.ForeColor = System.Drawing.SystemColors.ControlText
        Me.C20.Location = New System.Drawing.Point(59, 21)
        Me.C20.Name = "C20"
        Me.C20.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.C20.Size = New System.Drawing.Size(48, 22)
        Me.C20.TabIndex = 29
        Me.C20.Text = "C20"
        Me.C20.UseVisualStyleBackColor = False
        '
        'Command3
        '
        Me.Command3.BackColor = System.Drawing.SystemColors.Control
        Me.Command3.Cursor = System.Windows.Forms.Cursors.Default
        Me.Command3.Font = New System.Drawing.Font("SimSun", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Command3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Command3.Location = New System.Drawing.Point(86, 218)
        Me.Command3.Name = "Command3"
        Me.Command3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Command3.Size = New System.Drawing.Size(68, 28)
        Me.Command3.TabIndex = 0
        Me.Command3.Text = "帮助(F1)"
        Me.Command3.UseVisualStyleBackColor = False
        '
        'C25
        '
        Me.C25.BackColor = System.Drawing.SystemColors.Control
        Me.C25.Cursor = System.Windows.Forms.Cursors.Default
        Me.C25.ForeColor = System.Drawing.SystemColors.ControlText
        Me.C25.Location = New System.Drawing.Point(106, 21)
        Me.C25.Name = "C25"
        Me.C25.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.C25.Size = New System.Drawing.Size(48, 22)
        Me.C25.TabIndex = 28
        Me.C25.Text = "C25"
        Me.C25.UseVisualStyleBackColor = False
        '
        'GJX
        '
        Me.GJX.BackColor = System.Drawing.SystemColors.Control
        Me.GJX.Cursor = System.Windows.Forms.Cursors.Default
        Me.GJX.ForeColor = System.Drawing.SystemColors.ControlText
        Me.GJX.Location = New System.Drawing.Point(12, 186)
        Me.GJX.Name = "GJX"
        Me.GJX.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.GJX.Size = New System.Drawing.Size(48, 22)
        Me.GJX.TabIndex = 11
        Me.GJX.Text = "GJX"
        Me.GJX.UseVisualStyleBackColor = False
        '
        'C75
        '
        Me.C75.BackColor = System.Drawing.SystemColors.Control
        Me.C75.Cursor = System.Windows.Forms.Cursors.Default
        Me.C75.ForeColor = System.Drawing.SystemColors.ControlText
        Me.C75.Location = New System.Drawing.Point(12, 130)
        Me.C75.Name = "C75"
        Me.C75.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.C75.Size = New System.Drawing.Size(48, 22)
        Me.C75.TabIndex = 18
        Me.C75.Text = "C75"
        Me.C75.UseVisualStyleBackColor = False
        '
        'XJ
        '
        Me.XJ.BackColor = System.Drawing.SystemColors.Control
        Me.XJ.Cursor = System.Windows.Forms.Cursors.Default
        Me.XJ.ForeColor = System.Drawing.SystemColors.ControlText
        Me.XJ.Location = New System.Drawing.Point(60, 186)
        Me.XJ.Name = "XJ"
        Me.XJ.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.XJ.Size = New System.Drawing.Size(48, 22)
        Me.XJ.TabIndex = 12
        Me.XJ.Text = "XJ"
        Me.XJ.UseVisualStyleBackColor = False
        '
        'C30
        '
        Me.C30.BackColor = System.Drawing.SystemColors.Control
        Me.C30.Cursor = System.Windows.Forms.Cursors.Default
        Me.C30.ForeColor = System.Drawing.SystemColors.ControlText
        Me.C30.Location = New System.Drawing.Point(12, 48)
        Me.C30.Name = "C30"
        Me.C30.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.C30.Size = New System.Drawing.Size(48, 22)
        Me.C30.TabIndex = 27
        Me.C30.Text = "C30"
        Me.C30.UseVisualStyleBackColor = False
        '
        'Q420
        '
        Me.Q420.BackColor = System.Drawing.SystemColors.Control
        Me.Q420.Cursor = System.Windows.Forms.Cursors.Default
        Me.Q420.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Q420.Location = New System.Drawing.Point(106, 158)
        Me.Q420.Name = "Q420"
        Me.Q420.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Q420.Size = New System.Drawing.Size(48, 22)
        Me.Q420.TabIndex = 13
        Me.Q420.Text = "Q420"
        Me.Q420.UseVisualStyleBackColor = False
        '
        'C35
        '
        Me.C35.BackColor = System.Drawing.SystemColors.Control
        Me.C35.Cursor = System.Windows.Forms.Cursors.Default
        Me.C35.ForeColor = System.Drawing.SystemColors.ControlText
        Me.C35.Location = New System.Drawing.Point(59, 48)
        Me.C35.Name = "C35"
        Me.C35.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.C35.Size = New System.Drawing.Size(48, 22)
        Me.C35.TabIndex = 26
        Me.C35.Text = "C35"
        Me.C35.UseVisualStyleBackColor = False
        '
        'Q390
        '
        Me.Q390.BackColor = System.Drawing.SystemColors.Control
        Me.Q390.Cursor = System.Windows.Forms.Cursors.Default
        Me.Q390.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Q390.Location = New System.Drawing.Point(59, 158)
        Me.Q390.Name = "Q390"
        Me.Q390.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Q390.Size = New System.Drawing.Size(48, 22)
        Me.Q390.TabIndex = 14
        Me.Q390.Text = "Q390"
        Me.Q390.UseVisualStyleBackColor = False
        '
        'C40
        '
        Me.C40.BackColor = System.Drawing.SystemColors.Control
        Me.C40.Cursor = System.Windows.Forms.Cursors.Default
        Me.C40.ForeColor = System.Drawing.SystemColors.ControlText
        Me.C40.Location = New System.Drawing.Point(105, 48)
        Me.C40.Name = "C40"
        Me.C40.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.C40.Size = New System.Drawing.Size(48, 22)
        Me.C40.TabIndex = 25
        Me.C40.Text = "C40"
        Me.C40.UseVisualStyleBackColor = False
        '
        'Q345
        '
        Me.Q345.BackColor = System.Drawing.SystemColors.Control
        Me.Q345.Cursor = System.Windows.Forms.Cursors.Default
        Me.Q345.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Q345.Location = New System.Drawing.Point(12, 158)
        Me.Q345.Name = "Q345"
        Me.Q345.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Q345.Size = New System.Drawing.Size(48, 22)
        Me.Q345.TabIndex = 15
        Me.Q345.Text = "Q345"
        Me.Q345.UseVisualStyleBackColor = False
        '
        'C45
        '
        Me.C45.BackColor = System.Drawing.SystemColors.Control
        Me.C45.Cursor = System.Windows.Forms.Cursors.Default
        Me.C45.ForeColor = System.Drawing.SystemColors.ControlText
        Me.C45.Location = New System.Drawing.Point(12, 74)
        Me.C45.Name = "C45"
        Me.C45.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.C45.Size = New System.Drawing.Size(48, 22)
        Me.C45.TabIndex = 24
        Me.C45.Text = "C45"
        Me.C45.UseVisualStyleBackColor = False
        '
        'Q235
        '
        Me.Q235.BackColor = System.Drawing.SystemColors.Control
        Me.Q235.Cursor = System.Windows.Forms.Cursors.Default
        Me.Q235.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Q235.Location = New System.Drawing.Point(106, 130)
        Me.Q235.Name = "Q235"
        Me.Q235.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Q235.Size = New System.Drawing.Size(48, 22)
        Me.Q235.TabIndex = 16
        Me.Q235.Text = "Q235"
        Me.Q235.UseVisualStyleBackColor = False
        '
        'C50
        '
        Me.C50.BackColor = System.Drawing.SystemColors.Control
        Me.C50.Cursor = System.Windows.Forms.Cursors.Default
        Me.C50.ForeColor = System.Drawing.SystemColors.ControlText
        Me.C50.Location = New System.Drawing.Point(59, 75)
        Me.C50.Name = "C50"
        Me.C50.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.C50.Size = New System.Drawing.Size(48, 22)
        Me.C50.TabIndex = 23
        Me.C50.Text = "C50"
        Me.C50.UseVisualStyleBackColor = False
        '
        'C55
        '
        Me.C55.BackColor = System.Drawing.SystemColors.Control
        Me.C55.Cursor = System.Windows.Forms.Cursors.Default
        Me.C55.ForeColor = System.Drawing.SystemColors.ControlText
        Me.C55.Location = New System.Drawing.Point(105, 74)
        Me.C55.Name = "C55"
        Me.C55.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.C55.Size = New System.Drawing.Size(48, 22)
        Me.C55.TabIndex = 22
        Me.C55.Text = "C55"
        Me.C55.UseVisualStyleBackColor = False
        '
        'C60
        '
        Me.C60.BackColor = System.Drawing.SystemColors.Control
        Me.C60.Cursor = System.Windows.Forms.Cursors.Default
        Me.C60.ForeColor = System.Drawing.SystemColors.ControlText
        Me.C60.Location = New System.Drawing.Point(12, 102)
        Me.C60.Name = "C60"
        Me.C60.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.C60.Size = New System.Drawing.Size(48, 22)
        Me.C60.TabIndex = 21
        Me.C60.Text = "C60"
        Me.C60.UseVisualStyleBackColor = False
        '
        'C80
        '
        Me.C80.BackColor = System.Drawing.SystemColors.Control
        Me.C80.Cursor = System.Windows.Forms.Cursors.Default
        Me.C80.ForeColor = System.Drawing.SystemColors.ControlText
        Me.C80.Location = New System.Drawing.Point(60, 130)
        Me.C80.Name = "C80"
        Me.C80.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.C80.Size = New System.Drawing.Size(48, 22)
        Me.C80.TabIndex = 17
        Me.C80.Text = "C80"
        Me.C80.UseVisualStyleBackColor = False
        '
        'C70
        '
        Me.C70.BackColor = System.Drawing.SystemColors.Control
        Me.C70.Cursor = System.Windows.Forms.Cursors.Default
        Me.C70.ForeColor = System.Drawing.SystemColors.ControlText
        Me.C70.Location = New System.Drawing.Point(106, 102)
        Me.C70.Name = "C70"
        Me.C70.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.C70.Size = New System.Drawing.Size(48, 22)
        Me.C70.TabIndex = 19
        Me.C70.Text = "C70"
        Me.C70.UseVisualStyleBackColor = False
        '
        'C65
        '
        Me.C65.BackColor = System.Drawing.SystemColors.Control
        Me.C65.Cursor = System.Windows.Forms.Cursors.Default
        Me.C65.ForeColor = System.Drawing.SystemColors.ControlText
        Me.C65.Location = New System.Drawing.Point(59, 102)
        Me.C65.Name = "C65"
        Me.C65.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.C65.Size = New System.Drawing.Size(48, 22)
        Me.C65.TabIndex = 20
        Me.C65.Text = "C65"
        Me.C65.UseVisualStyleBackColor = False
        '
        'Text1
        '
        Me.Text1.AcceptsReturn = True
        Me.Text1.BackColor = System.Drawing.SystemColors.Window
        Me.Text1.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.Text1.Font = New System.Drawing.Font("SimSun", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Text1.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Text1.Location = New System.Drawing.Point(118, 3)
        Me.Text1.MaxLength = 0
        Me.Text1.Name = "Text1"
        Me.Text1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Text1.Size = New System.Drawing.Size(36, 21)
        Me.Text1.TabIndex = 3
        Me.Text1.Text = "text1"
        Me.ToolTip1.SetToolTip(Me.Text1, "修改本参数后按Enter键生效")
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label1.Font = New System.Drawing.Font("SimSun", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(13, 8)
        Me.Label1.Name = "Label1"
        Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label1.Size = New System.Drawing.Size(111, 15)
        Me.Label1.TabIndex = 5
        Me.Label1.Text = "结构材料类型数"
        '
        'CmsRightMenu
        '
        Me.CmsRightMenu.Name = "cmsRightMenu"
        Me.CmsRightMenu.Size = New System.Drawing.Size(61, 4)
        '
        'yibancailiao
        '
        Me.yibancailiao.AllowUserToAddRows = False
        Me.yibancailiao.AllowUserToResizeRows = False
        Me.yibancailiao.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.yibancailiao.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.yibancailiao.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        Me.yibancailiao.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Column1, Me.Column2, Me.Column3})
        Me.yibancailiao.ContextMenuStrip = Me.CmsRightMenu
        Me.yibancailiao.Dock = System.Windows.Forms.DockStyle.Fill
        Me.yibancailiao.Location = New System.Drawing.Point(0, 0)
        Me.yibancailiao.Name = "yibancailiao"
        Me.yibancailiao.RowHeadersVisible = False
        Me.yibancailiao.RowHeadersWidth = 4
        Me.yibancailiao.RowTemplate.Height = 23
        Me.yibancailiao.Size = New System.Drawing.Size(246, 439)
        Me.yibancailiao.TabIndex = 34
        '
        'Column1
        '
        Me.Column1.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        Me.Column1.FillWeight = 60.0!
        Me.Column1.HeaderText = "编号"
        Me.Column1.Name = "Column1"
        Me.Column1.ReadOnly = True
        Me.Column1.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Column1.Width = 56
        '
        'Column2
        '
        Me.Column2.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        Me.Column2.HeaderText = "弹性模量"
        Me.Column2.Name = "Column2"
        Me.Column2.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Column2.Width = 94
        '
        'Column3
        '
        Me.Column3.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        Me.Column3.HeaderText = "容重"
        Me.Column3.Name = "Column3"
        Me.Column3.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Column3.Width = 93
        '
        'SplitContainer3
        '
        Me.SplitContainer3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer3.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
        Me.SplitContainer3.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer3.Name = "SplitContainer3"
        '
        'SplitContainer3.Panel1
        '
        Me.SplitContainer3.Panel1.Controls.Add(Me.SplitContainer4)
        '
        'SplitContainer3.Panel2
        '
        Me.SplitContainer3.Panel2.Controls.Add(Me.Frame2)
        Me.SplitContainer3.Size = New System.Drawing.Size(965, 472)
        Me.SplitContainer3.SplitterDistance = 246
        Me.SplitContainer3.TabIndex = 0
        '
        'SplitContainer4
        '
        Me.SplitContainer4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer4.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
        Me.SplitContainer4.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer4.Name = "SplitContainer4"
        Me.SplitContainer4.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer4.Panel1
        '
        Me.SplitContainer4.Panel1.Controls.Add(Me.Text1)
        Me.SplitContainer4.Panel1.Controls.Add(Me.Label1)
        '
        'SplitContainer4.Panel2
        '
        Me.SplitContainer4.Panel2.Controls.Add(Me.yibancailiao)
        Me.SplitContainer4.Size = New System.Drawing.Size(246, 472)
        Me.SplitContainer4.SplitterDistance = 29
        Me.SplitContainer4.TabIndex = 35
        '
        'Jiegoucailiao
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(965, 472)
        Me.Controls.Add(Me.SplitContainer3)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Font = New System.Drawing.Font("SimSun", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(100, 103)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Jiegoucailiao"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.StartPosition = System.Windows.Forms.FormStartPosition.WindowsDefaultBounds
        Me.Text = "材料"
        Me.Frame2.ResumeLayout(False)
        CType(Me.yibancailiao, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer3.Panel1.ResumeLayout(False)
        Me.SplitContainer3.Panel2.ResumeLayout(False)
        Me.SplitContainer3.ResumeLayout(False)
        Me.SplitContainer4.Panel1.ResumeLayout(False)
        Me.SplitContainer4.Panel1.PerformLayout()
        Me.SplitContainer4.Panel2.ResumeLayout(False)
        Me.SplitContainer4.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents yibancailiao As System.Windows.Forms.DataGridView
    Friend WithEvents CmsRightMenu As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents SplitContainer3 As System.Windows.Forms.SplitContainer
    Friend WithEvents SplitContainer4 As System.Windows.Forms.SplitContainer
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents CommonDialog1Open As System.Windows.Forms.OpenFileDialog
    Friend WithEvents Column1 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column2 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column3 As System.Windows.Forms.DataGridViewTextBoxColumn
#End Region
End Class
