Partial Class SJHezai
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(SJHezai))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.TeZai = New System.Windows.Forms.DataGridView()
        Me.Column13 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column14 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column15 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.RYCHELIE = New System.Windows.Forms.DataGridView()
        Me.Column16 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column17 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column18 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column19 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column20 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column21 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column22 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column23 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column24 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column25 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column26 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column27 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column28 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.CmsRightMenu = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.SplitContainer3 = New System.Windows.Forms.SplitContainer()
        Me.SplitContainer2 = New System.Windows.Forms.SplitContainer()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.ComboBoxCJXS = New System.Windows.Forms.ComboBox()
        Me.TextTZ = New System.Windows.Forms.TextBox()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.TextBR = New System.Windows.Forms.TextBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.TextCJ2 = New System.Windows.Forms.TextBox()
        Me.TextMR = New System.Windows.Forms.TextBox()
        Me.ComboBoxCLHZ = New System.Windows.Forms.ComboBox()
        Me.TextCJ1 = New System.Windows.Forms.TextBox()
        Me.ComboBoxCDHZ = New System.Windows.Forms.ComboBox()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.TextKJ = New System.Windows.Forms.TextBox()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Text8 = New System.Windows.Forms.TextBox()
        Me.Text7 = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Command9 = New System.Windows.Forms.Button()
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.SplitContainer5 = New System.Windows.Forms.SplitContainer()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Text3 = New System.Windows.Forms.TextBox()
        Me.ZiZhongXS = New System.Windows.Forms.TextBox()
        Me.HXFBXS = New System.Windows.Forms.DataGridView()
        Me.DataGridViewTextBoxColumn1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn2 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn3 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn4 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column10 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column11 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column12 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Ok = New System.Windows.Forms.Button()
        Me.CmdHELP = New System.Windows.Forms.Button()
        Me.SplitContainer4 = New System.Windows.Forms.SplitContainer()
        Me.AASHTO = New System.Windows.Forms.Button()
        Me.EN = New System.Windows.Forms.Button()
        Me.qcc20 = New System.Windows.Forms.Button()
        Me.qc10 = New System.Windows.Forms.Button()
        Me.SJHZ = New System.Windows.Forms.DataGridView()
        Me.Column6 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column29 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.工况 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column7 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column8 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column9 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        CType(Me.TeZai, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RYCHELIE, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer3.Panel1.SuspendLayout()
        Me.SplitContainer3.Panel2.SuspendLayout()
        Me.SplitContainer3.SuspendLayout()
        Me.SplitContainer2.Panel1.SuspendLayout()
        Me.SplitContainer2.Panel2.SuspendLayout()
        Me.SplitContainer2.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        Me.SplitContainer5.Panel1.SuspendLayout()
        Me.SplitContainer5.Panel2.SuspendLayout()
        Me.SplitContainer5.SuspendLayout()
        CType(Me.HXFBXS, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer4.Panel1.SuspendLayout()
        Me.SplitContainer4.Panel2.SuspendLayout()
        Me.SplitContainer4.SuspendLayout()
        CType(Me.SJHZ, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Label10
        '
        Me.Label10.BackColor = System.Drawing.SystemColors.Control
        Me.Label10.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label10.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label10.Location = New System.Drawing.Point(267, 10)
        Me.Label10.Name = "Label10"
        Me.Label10.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label10.Size = New System.Drawing.Size(112, 17)
        Me.Label10.TabIndex = 13
        Me.Label10.Text = "特种车辆活载信息"
        Me.Label10.Visible = False
        '
        'Label9
        '
        Me.Label9.BackColor = System.Drawing.SystemColors.Control
        Me.Label9.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label9.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label9.Location = New System.Drawing.Point(2, 86)
        Me.Label9.Name = "Label9"
        Me.Label9.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label9.Size = New System.Drawing.Size(103, 17)
        Me.Label9.TabIndex = 15
        Me.Label9.Text = "任意车列活载信息"
        Me.Label9.Visible = False
        '
        'TeZai
        '
        Me.TeZai.AllowUserToAddRows = False
        Me.TeZai.AllowUserToResizeRows = False
        Me.TeZai.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.TeZai.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.TeZai.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Column13, Me.Column14, Me.Column15})
        Me.TeZai.Location = New System.Drawing.Point(388, 10)
        Me.TeZai.Name = "TeZai"
        Me.TeZai.RowHeadersVisible = False
        Me.TeZai.RowTemplate.Height = 23
        Me.TeZai.Size = New System.Drawing.Size(289, 91)
        Me.TeZai.TabIndex = 35
        Me.TeZai.Visible = False
        '
        'Column13
        '
        Me.Column13.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        Me.Column13.FillWeight = 75.0!
        Me.Column13.HeaderText = "编号"
        Me.Column13.Name = "Column13"
        Me.Column13.ReadOnly = True
        Me.Column13.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Column13.Width = 81
        '
        'Column14
        '
        Me.Column14.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        Me.Column14.FillWeight = 90.0!
        Me.Column14.HeaderText = "轴重"
        Me.Column14.Name = "Column14"
        Me.Column14.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Column14.Width = 97
        '
        'Column15
        '
        Me.Column15.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        Me.Column15.HeaderText = "距离"
        Me.Column15.Name = "Column15"
        Me.Column15.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Column15.Width = 108
        '
        'RYCHELIE
        '
        Me.RYCHELIE.AllowUserToAddRows = False
        Me.RYCHELIE.AllowUserToResizeRows = False
        Me.RYCHELIE.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.RYCHELIE.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.RYCHELIE.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Column16, Me.Column17, Me.Column18, Me.Column19, Me.Column20, Me.Column21, Me.Column22, Me.Column23, Me.Column24, Me.Column25, Me.Column26, Me.Column27, Me.Column28})
        Me.RYCHELIE.Location = New System.Drawing.Point(0, 107)
        Me.RYCHELIE.Name = "RYCHELIE"
        Me.RYCHELIE.RowHeadersVisible = False
        Me.RYCHELIE.RowTemplate.Height = 23
        Me.RYCHELIE.Size = New System.Drawing.Size(677, 43)
        Me.RYCHELIE.TabIndex = 36
        Me.RYCHELIE.Visible = False
        '
        'Column16
        '
        Me.Column16.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        Me.Column16.HeaderText = "轴重1"
        Me.Column16.Name = "Column16"
        Me.Column16.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Column16.Width = 52
        '
        'Column17
        '
        Me.Column17.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        Me.Column17.HeaderText = "轴重2"
        Me.Column17.Name = "Column17"
        Me.Column17.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Column17.Width = 52
        '
        'Column18
        '
        Me.Column18.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        Me.Column18.HeaderText = "轴重3"
        Me.Column18.Name = "Column18"
        Me.Column18.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Column18.Width = 52
        '
        'Column19
        '
        Me.Column19.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        Me.Column19.HeaderText = "轴重4"
        Me.Column19.Name = "Column19"
        Me.Column19.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Column19.Width = 51
        '
        'Column20
        '
        Me.Column20.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        Me.Column20.HeaderText = "轴重5"
        Me.Column20.Name = "Column20"
        Me.Column20.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Column20.Width = 52
        '
        'Column21
        '
        Me.Column21.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        Me.Column21.HeaderText = "轴距1"
        Me.Column21.Name = "Column21"
        Me.Column21.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Column21.Width = 52
        '
        'Column22
        '
        Me.Column22.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        Me.Column22.HeaderText = "轴距2"
        Me.Column22.Name = "Column22"
        Me.Column22.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Column22.Width = 52
        '
        'Column23
        '
        Me.Column23.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        Me.Column23.HeaderText = "轴距3"
        Me.Column23.Name = "Column23"
        Me.Column23.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Column23.Width = 52
        '
        'Column24
        '
        Me.Column24.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        Me.Column24.HeaderText = "轴距4"
        Me.Column24.Name = "Column24"
        Me.Column24.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Column24.Width = 52
        '
        'Column25
        '
        Me.Column25.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        Me.Column25.HeaderText = "轴距5"
        Me.Column25.Name = "Column25"
        Me.Column25.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Column25.Width = 51
        '
        'Column26
        '
        Me.Column26.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        Me.Column26.HeaderText = "轴距6"
        Me.Column26.Name = "Column26"
        Me.Column26.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Column26.Width = 52
        '
        'Column27
        '
        Me.Column27.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        Me.Column27.HeaderText = "轴距7"
        Me.Column27.Name = "Column27"
        Me.Column27.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Column27.Width = 52
        '
        'Column28
        '
        Me.Column28.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        Me.Column28.HeaderText = "轴距8"
        Me.Column28.Name = "Column28"
        Me.Column28.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Column28.Width = 52
        '
        'CmsRightMenu
        '
        Me.CmsRightMenu.Name = "cmsRightMenu"
        Me.CmsRightMenu.Size = New System.Drawing.Size(61, 4)
        '
        'SplitContainer3
        '
        Me.SplitContainer3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer3.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
        Me.SplitContainer3.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer3.Name = "SplitContainer3"
        Me.SplitContainer3.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer3.Panel1
        '
        Me.SplitContainer3.Panel1.Controls.Add(Me.SplitContainer2)
        '
        'SplitContainer3.Panel2
        '
        Me.SplitContainer3.Panel2.Controls.Add(Me.SplitContainer4)
        Me.SplitContainer3.Size = New System.Drawing.Size(1144, 351)
        Me.SplitContainer3.SplitterDistance = 192
        Me.SplitContainer3.TabIndex = 59
        '
        'SplitContainer2
        '
        Me.SplitContainer2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer2.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
        Me.SplitContainer2.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer2.Name = "SplitContainer2"
        '
        'SplitContainer2.Panel1
        '
        Me.SplitContainer2.Panel1.Controls.Add(Me.Label13)
        Me.SplitContainer2.Panel1.Controls.Add(Me.Label20)
        Me.SplitContainer2.Panel1.Controls.Add(Me.Label19)
        Me.SplitContainer2.Panel1.Controls.Add(Me.Label1)
        Me.SplitContainer2.Panel1.Controls.Add(Me.Label18)
        Me.SplitContainer2.Panel1.Controls.Add(Me.ComboBoxCJXS)
        Me.SplitContainer2.Panel1.Controls.Add(Me.TextTZ)
        Me.SplitContainer2.Panel1.Controls.Add(Me.Label17)
        Me.SplitContainer2.Panel1.Controls.Add(Me.TextBR)
        Me.SplitContainer2.Panel1.Controls.Add(Me.Label11)
        Me.SplitContainer2.Panel1.Controls.Add(Me.TextCJ2)
        Me.SplitContainer2.Panel1.Controls.Add(Me.TextMR)
        Me.SplitContainer2.Panel1.Controls.Add(Me.ComboBoxCLHZ)
        Me.SplitContainer2.Panel1.Controls.Add(Me.TextCJ1)
        Me.SplitContainer2.Panel1.Controls.Add(Me.ComboBoxCDHZ)
        Me.SplitContainer2.Panel1.Controls.Add(Me.Label14)
        Me.SplitContainer2.Panel1.Controls.Add(Me.TextKJ)
        Me.SplitContainer2.Panel1.Controls.Add(Me.GroupBox1)
        Me.SplitContainer2.Panel1.Controls.Add(Me.Command9)
        '
        'SplitContainer2.Panel2
        '
        Me.SplitContainer2.Panel2.Controls.Add(Me.SplitContainer1)
        Me.SplitContainer2.Size = New System.Drawing.Size(1144, 192)
        Me.SplitContainer2.SplitterDistance = 456
        Me.SplitContainer2.TabIndex = 58
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.BackColor = System.Drawing.SystemColors.Control
        Me.Label13.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label13.Font = New System.Drawing.Font("SimSun", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label13.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label13.Location = New System.Drawing.Point(16, 88)
        Me.Label13.Name = "Label13"
        Me.Label13.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label13.Size = New System.Drawing.Size(59, 12)
        Me.Label13.TabIndex = 122
        Me.Label13.Text = "冲击系数2"
        '
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.BackColor = System.Drawing.SystemColors.Control
        Me.Label20.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label20.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label20.Location = New System.Drawing.Point(199, 156)
        Me.Label20.Name = "Label20"
        Me.Label20.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label20.Size = New System.Drawing.Size(53, 12)
        Me.Label20.TabIndex = 121
        Me.Label20.Text = "车辆荷载"
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.BackColor = System.Drawing.SystemColors.Control
        Me.Label19.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label19.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label19.Location = New System.Drawing.Point(197, 123)
        Me.Label19.Name = "Label19"
        Me.Label19.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label19.Size = New System.Drawing.Size(53, 12)
        Me.Label19.TabIndex = 120
        Me.Label19.Text = "车道荷载"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.BackColor = System.Drawing.SystemColors.Control
        Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label1.Font = New System.Drawing.Font("SimSun", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(16, 55)
        Me.Label1.Name = "Label1"
        Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label1.Size = New System.Drawing.Size(59, 12)
        Me.Label1.TabIndex = 115
        Me.Label1.Text = "冲击系数1"
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.BackColor = System.Drawing.SystemColors.Control
        Me.Label18.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label18.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label18.Location = New System.Drawing.Point(348, 55)
        Me.Label18.Name = "Label18"
        Me.Label18.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label18.Size = New System.Drawing.Size(29, 12)
        Me.Label18.TabIndex = 119
        Me.Label18.Text = "特载"
        '
        'ComboBoxCJXS
        '
        Me.ComboBoxCJXS.BackColor = System.Drawing.Color.White
        Me.ComboBoxCJXS.Cursor = System.Windows.Forms.Cursors.Default
        Me.ComboBoxCJXS.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxCJXS.Font = New System.Drawing.Font("SimSun", 9.0!)
        Me.ComboBoxCJXS.ForeColor = System.Drawing.SystemColors.WindowText
        Me.ComboBoxCJXS.Location = New System.Drawing.Point(19, 151)
        Me.ComboBoxCJXS.Margin = New System.Windows.Forms.Padding(5)
        Me.ComboBoxCJXS.Name = "ComboBoxCJXS"
        Me.ComboBoxCJXS.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ComboBoxCJXS.Size = New System.Drawing.Size(168, 20)
        Me.ComboBoxCJXS.TabIndex = 110
        '
        'TextTZ
        '
        Me.TextTZ.AcceptsReturn = True
        Me.TextTZ.BackColor = System.Drawing.SystemColors.Window
        Me.TextTZ.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TextTZ.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TextTZ.Location = New System.Drawing.Point(391, 50)
        Me.TextTZ.MaxLength = 0
        Me.TextTZ.Name = "TextTZ"
        Me.TextTZ.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TextTZ.Size = New System.Drawing.Size(48, 21)
        Me.TextTZ.TabIndex = 118
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.BackColor = System.Drawing.SystemColors.Control
        Me.Label17.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label17.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label17.Location = New System.Drawing.Point(321, 88)
        Me.Label17.Name = "Label17"
        Me.Label17.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label17.Size = New System.Drawing.Size(53, 12)
        Me.Label17.TabIndex = 117
        Me.Label17.Text = "布道人群"
        '
        'TextBR
        '
        Me.TextBR.AcceptsReturn = True
        Me.TextBR.BackColor = System.Drawing.SystemColors.Window
        Me.TextBR.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TextBR.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TextBR.Location = New System.Drawing.Point(391, 83)
        Me.TextBR.MaxLength = 0
        Me.TextBR.Name = "TextBR"
        Me.TextBR.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TextBR.Size = New System.Drawing.Size(48, 21)
        Me.TextBR.TabIndex = 116
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.BackColor = System.Drawing.SystemColors.Control
        Me.Label11.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label11.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label11.Location = New System.Drawing.Point(197, 88)
        Me.Label11.Name = "Label11"
        Me.Label11.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label11.Size = New System.Drawing.Size(53, 12)
        Me.Label11.TabIndex = 114
        Me.Label11.Text = "满布人群"
        '
        'TextCJ2
        '
        Me.TextCJ2.AcceptsReturn = True
        Me.TextCJ2.BackColor = System.Drawing.SystemColors.Window
        Me.TextCJ2.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TextCJ2.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TextCJ2.Location = New System.Drawing.Point(97, 83)
        Me.TextCJ2.MaxLength = 0
        Me.TextCJ2.Name = "TextCJ2"
        Me.TextCJ2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TextCJ2.Size = New System.Drawing.Size(48, 21)
        Me.TextCJ2.TabIndex = 107
        '
        'TextMR
        '
        Me.TextMR.AcceptsReturn = True
        Me.TextMR.BackColor = System.Drawing.SystemColors.Window
        Me.TextMR.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TextMR.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TextMR.Location = New System.Drawing.Point(267, 83)
        Me.TextMR.MaxLength = 0
        Me.TextMR.Name = "TextMR"
        Me.TextMR.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TextMR.Size = New System.Drawing.Size(48, 21)
        Me.TextMR.TabIndex = 113
        '
        'ComboBoxCLHZ
        '
        Me.ComboBoxCLHZ.BackColor = System.Drawing.Color.White
        Me.ComboBoxCLHZ.Cursor = System.Windows.Forms.Cursors.Default
        Me.ComboBoxCLHZ.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxCLHZ.Font = New System.Drawing.Font("SimSun", 9.0!)
        Me.ComboBoxCLHZ.ForeColor = System.Drawing.SystemColors.WindowText
        Me.ComboBoxCLHZ.Location = New System.Drawing.Point(270, 151)
        Me.ComboBoxCLHZ.Margin = New System.Windows.Forms.Padding(5)
        Me.ComboBoxCLHZ.Name = "ComboBoxCLHZ"
        Me.ComboBoxCLHZ.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ComboBoxCLHZ.Size = New System.Drawing.Size(168, 20)
        Me.ComboBoxCLHZ.TabIndex = 112
        '
        'TextCJ1
        '
        Me.TextCJ1.AcceptsReturn = True
        Me.TextCJ1.BackColor = System.Drawing.SystemColors.Window
        Me.TextCJ1.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TextCJ1.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TextCJ1.Location = New System.Drawing.Point(97, 50)
        Me.TextCJ1.MaxLength = 0
        Me.TextCJ1.Name = "TextCJ1"
        Me.TextCJ1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TextCJ1.Size = New System.Drawing.Size(48, 21)
        Me.TextCJ1.TabIndex = 106
        '
        'ComboBoxCDHZ
        '
        Me.ComboBoxCDHZ.BackColor = System.Drawing.Color.White
        Me.ComboBoxCDHZ.Cursor = System.Windows.Forms.Cursors.Default
        Me.ComboBoxCDHZ.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxCDHZ.Font = New System.Drawing.Font("SimSun", 9.0!)
        Me.ComboBoxCDHZ.ForeColor = System.Drawing.SystemColors.WindowText
        Me.ComboBoxCDHZ.Location = New System.Drawing.Point(270, 119)
        Me.ComboBoxCDHZ.Margin = New System.Windows.Forms.Padding(5)
        Me.ComboBoxCDHZ.Name = "ComboBoxCDHZ"
        Me.ComboBoxCDHZ.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ComboBoxCDHZ.Size = New System.Drawing.Size(168, 20)
        Me.ComboBoxCDHZ.TabIndex = 111
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.BackColor = System.Drawing.SystemColors.Control
        Me.Label14.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label14.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label14.Location = New System.Drawing.Point(199, 55)
        Me.Label14.Name = "Label14"
        Me.Label14.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label14.Size = New System.Drawing.Size(53, 12)
        Me.Label14.TabIndex = 109
        Me.Label14.Text = "计算跨径"
        '
        'TextKJ
        '
        Me.TextKJ.AcceptsReturn = True
        Me.TextKJ.BackColor = System.Drawing.SystemColors.Window
        Me.TextKJ.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TextKJ.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TextKJ.Location = New System.Drawing.Point(267, 50)
        Me.TextKJ.MaxLength = 0
        Me.TextKJ.Name = "TextKJ"
        Me.TextKJ.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TextKJ.Size = New System.Drawing.Size(48, 21)
        Me.TextKJ.TabIndex = 108
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Text8)
        Me.GroupBox1.Controls.Add(Me.Text7)
        Me.GroupBox1.Controls.Add(Me.Label5)
        Me.GroupBox1.Controls.Add(Me.Label7)
        Me.GroupBox1.ForeColor = System.Drawing.SystemColors.MenuText
        Me.GroupBox1.Location = New System.Drawing.Point(7, 3)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(359, 42)
        Me.GroupBox1.TabIndex = 63
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "汽车影响线"
        '
        'Text8
        '
        Me.Text8.AcceptsReturn = True
        Me.Text8.BackColor = System.Drawing.SystemColors.Window
        Me.Text8.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.Text8.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Text8.Location = New System.Drawing.Point(304, 16)
        Me.Text8.MaxLength = 0
        Me.Text8.Name = "Text8"
        Me.Text8.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Text8.Size = New System.Drawing.Size(49, 21)
        Me.Text8.TabIndex = 19
        Me.Text8.Text = "Text8"
        '
        'Text7
        '
        Me.Text7.AcceptsReturn = True
        Me.Text7.BackColor = System.Drawing.SystemColors.Window
        Me.Text7.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.Text7.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Text7.Location = New System.Drawing.Point(148, 13)
        Me.Text7.MaxLength = 0
        Me.Text7.Name = "Text7"
        Me.Text7.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Text7.Size = New System.Drawing.Size(41, 21)
        Me.Text7.TabIndex = 18
        Me.Text7.Text = "Text7"
        '
        'Label5
        '
        Me.Label5.BackColor = System.Drawing.SystemColors.Control
        Me.Label5.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label5.Location = New System.Drawing.Point(8, 19)
        Me.Label5.Name = "Label5"
        Me.Label5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label5.Size = New System.Drawing.Size(153, 17)
        Me.Label5.TabIndex = 16
        Me.Label5.Text = "加载范围：起点桩号(Y0)"
        '
        'Label7
        '
        Me.Label7.BackColor = System.Drawing.SystemColors.Control
        Me.Label7.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label7.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label7.Location = New System.Drawing.Point(228, 19)
        Me.Label7.Name = "Label7"
        Me.Label7.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label7.Size = New System.Drawing.Size(80, 17)
        Me.Label7.TabIndex = 17
        Me.Label7.Text = "终点桩号(Y1)"
        '
        'Command9
        '
        Me.Command9.BackColor = System.Drawing.SystemColors.Control
        Me.Command9.Cursor = System.Windows.Forms.Cursors.Default
        Me.Command9.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Command9.Location = New System.Drawing.Point(19, 120)
        Me.Command9.Name = "Command9"
        Me.Command9.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Command9.Size = New System.Drawing.Size(168, 23)
        Me.Command9.TabIndex = 62
        Me.Command9.Text = "按公桥规JTG-D60计算"
        Me.Command9.UseVisualStyleBackColor = False
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
        Me.SplitContainer1.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer1.Name = "SplitContainer1"
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.SplitContainer5)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.Button1)
        Me.SplitContainer1.Panel2.Controls.Add(Me.Ok)
        Me.SplitContainer1.Panel2.Controls.Add(Me.CmdHELP)
        Me.SplitContainer1.Size = New System.Drawing.Size(684, 192)
        Me.SplitContainer1.SplitterDistance = 503
        Me.SplitContainer1.TabIndex = 86
        '
        'SplitContainer5
        '
        Me.SplitContainer5.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer5.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer5.Name = "SplitContainer5"
        Me.SplitContainer5.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer5.Panel1
        '
        Me.SplitContainer5.Panel1.Controls.Add(Me.Label8)
        Me.SplitContainer5.Panel1.Controls.Add(Me.Label4)
        Me.SplitContainer5.Panel1.Controls.Add(Me.Text3)
        Me.SplitContainer5.Panel1.Controls.Add(Me.ZiZhongXS)
        '
        'SplitContainer5.Panel2
        '
        Me.SplitContainer5.Panel2.Controls.Add(Me.HXFBXS)
        Me.SplitContainer5.Size = New System.Drawing.Size(503, 192)
        Me.SplitContainer5.SplitterDistance = 32
        Me.SplitContainer5.TabIndex = 86
        '
        'Label8
        '
        Me.Label8.BackColor = System.Drawing.SystemColors.Control
        Me.Label8.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label8.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label8.Location = New System.Drawing.Point(5, 5)
        Me.Label8.Name = "Label8"
        Me.Label8.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label8.Size = New System.Drawing.Size(103, 18)
        Me.Label8.TabIndex = 82
        Me.Label8.Text = "荷载系数变化点数"
        '
        'Label4
        '
        Me.Label4.BackColor = System.Drawing.SystemColors.Control
        Me.Label4.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label4.Font = New System.Drawing.Font("SimSun", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label4.Location = New System.Drawing.Point(166, 7)
        Me.Label4.Name = "Label4"
        Me.Label4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label4.Size = New System.Drawing.Size(59, 18)
        Me.Label4.TabIndex = 85
        Me.Label4.Text = "自重系数"
        Me.Label4.Visible = False
        '
        'Text3
        '
        Me.Text3.AcceptsReturn = True
        Me.Text3.BackColor = System.Drawing.SystemColors.Window
        Me.Text3.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.Text3.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Text3.Location = New System.Drawing.Point(109, 2)
        Me.Text3.MaxLength = 0
        Me.Text3.Name = "Text3"
        Me.Text3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Text3.Size = New System.Drawing.Size(33, 21)
        Me.Text3.TabIndex = 81
        Me.Text3.Text = "Text3"
        '
        'ZiZhongXS
        '
        Me.ZiZhongXS.AcceptsReturn = True
        Me.ZiZhongXS.BackColor = System.Drawing.SystemColors.Window
        Me.ZiZhongXS.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.ZiZhongXS.ForeColor = System.Drawing.SystemColors.WindowText
        Me.ZiZhongXS.Location = New System.Drawing.Point(231, 3)
        Me.ZiZhongXS.MaxLength = 0
        Me.ZiZhongXS.Name = "ZiZhongXS"
        Me.ZiZhongXS.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ZiZhongXS.Size = New System.Drawing.Size(41, 21)
        Me.ZiZhongXS.TabIndex = 84
        Me.ZiZhongXS.Text = "1"
        Me.ZiZhongXS.Visible = False
        '
        'HXFBXS
        '
        Me.HXFBXS.AllowUserToAddRows = False
        Me.HXFBXS.AllowUserToResizeRows = False
        Me.HXFBXS.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.HXFBXS.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.HXFBXS.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.DataGridViewTextBoxColumn1, Me.DataGridViewTextBoxColumn2, Me.DataGridViewTextBoxColumn3, Me.DataGridViewTextBoxColumn4, Me.Column10, Me.Column11, Me.Column12})
        Me.HXFBXS.Dock = System.Windows.Forms.DockStyle.Fill
        Me.HXFBXS.Location = New System.Drawing.Point(0, 0)
        Me.HXFBXS.Name = "HXFBXS"
        Me.HXFBXS.RowHeadersVisible = False
        Me.HXFBXS.RowTemplate.Height = 23
        Me.HXFBXS.Size = New System.Drawing.Size(503, 156)
        Me.HXFBXS.TabIndex = 83
        '
        'DataGridViewTextBoxColumn1
        '
        Me.DataGridViewTextBoxColumn1.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.DataGridViewTextBoxColumn1.FillWeight = 60.0!
        Me.DataGridViewTextBoxColumn1.HeaderText = "编号  "
        Me.DataGridViewTextBoxColumn1.Name = "DataGridViewTextBoxColumn1"
        Me.DataGridViewTextBoxColumn1.ReadOnly = True
        Me.DataGridViewTextBoxColumn1.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'DataGridViewTextBoxColumn2
        '
        Me.DataGridViewTextBoxColumn2.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.DataGridViewTextBoxColumn2.FillWeight = 90.0!
        Me.DataGridViewTextBoxColumn2.HeaderText = "汽车   "
        Me.DataGridViewTextBoxColumn2.Name = "DataGridViewTextBoxColumn2"
        Me.DataGridViewTextBoxColumn2.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'DataGridViewTextBoxColumn3
        '
        Me.DataGridViewTextBoxColumn3.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.DataGridViewTextBoxColumn3.FillWeight = 90.0!
        Me.DataGridViewTextBoxColumn3.HeaderText = "挂车   "
        Me.DataGridViewTextBoxColumn3.Name = "DataGridViewTextBoxColumn3"
        Me.DataGridViewTextBoxColumn3.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'DataGridViewTextBoxColumn4
        '
        Me.DataGridViewTextBoxColumn4.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.DataGridViewTextBoxColumn4.FillWeight = 80.0!
        Me.DataGridViewTextBoxColumn4.HeaderText = "特载   "
        Me.DataGridViewTextBoxColumn4.Name = "DataGridViewTextBoxColumn4"
        Me.DataGridViewTextBoxColumn4.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'Column10
        '
        Me.Column10.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.Column10.FillWeight = 90.0!
        Me.Column10.HeaderText = "满布人群  "
        Me.Column10.Name = "Column10"
        Me.Column10.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'Column11
        '
        Me.Column11.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.Column11.FillWeight = 90.0!
        Me.Column11.HeaderText = "布道人群  "
        Me.Column11.Name = "Column11"
        Me.Column11.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'Column12
        '
        Me.Column12.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.Column12.FillWeight = 140.0!
        Me.Column12.HeaderText = "桩号(Y0)   "
        Me.Column12.Name = "Column12"
        Me.Column12.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(8, 65)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(129, 28)
        Me.Button1.TabIndex = 68
        Me.Button1.Text = "计算设计荷载(&J)"
        Me.Button1.UseVisualStyleBackColor = False
        '
        'Ok
        '
        Me.Ok.BackColor = System.Drawing.SystemColors.Control
        Me.Ok.Cursor = System.Windows.Forms.Cursors.Default
        Me.Ok.Font = New System.Drawing.Font("SimSun", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Ok.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Ok.Location = New System.Drawing.Point(8, 100)
        Me.Ok.Name = "Ok"
        Me.Ok.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Ok.Size = New System.Drawing.Size(129, 28)
        Me.Ok.TabIndex = 6
        Me.Ok.Text = "确定(E)"
        Me.Ok.UseVisualStyleBackColor = False
        '
        'CmdHELP
        '
        Me.CmdHELP.BackColor = System.Drawing.SystemColors.Control
        Me.CmdHELP.Cursor = System.Windows.Forms.Cursors.Default
        Me.CmdHELP.Font = New System.Drawing.Font("SimSun", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmdHELP.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CmdHELP.Location = New System.Drawing.Point(8, 134)
        Me.CmdHELP.Name = "CmdHELP"
        Me.CmdHELP.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CmdHELP.Size = New System.Drawing.Size(129, 28)
        Me.CmdHELP.TabIndex = 5
        Me.CmdHELP.Text = "帮助(F1)"
        Me.CmdHELP.UseVisualStyleBackColor = False
        '
        'SplitContainer4
        '
        Me.SplitContainer4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer4.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
        Me.SplitContainer4.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer4.Name = "SplitContainer4"
        '
        'SplitContainer4.Panel1
        '
        Me.SplitContainer4.Panel1.Controls.Add(Me.Label10)
        Me.SplitContainer4.Panel1.Controls.Add(Me.TeZai)
        Me.SplitContainer4.Panel1.Controls.Add(Me.AASHTO)
        Me.SplitContainer4.Panel1.Controls.Add(Me.Label9)
        Me.SplitContainer4.Panel1.Controls.Add(Me.RYCHELIE)
        Me.SplitContainer4.Panel1.Controls.Add(Me.EN)
        Me.SplitContainer4.Panel1.Controls.Add(Me.qcc20)
        Me.SplitContainer4.Panel1.Controls.Add(Me.qc10)
        '
        'SplitContainer4.Panel2
        '
        Me.SplitContainer4.Panel2.Controls.Add(Me.SJHZ)
        Me.SplitContainer4.Size = New System.Drawing.Size(1144, 155)
        Me.SplitContainer4.SplitterDistance = 682
        Me.SplitContainer4.TabIndex = 89
        '
        'AASHTO
        '
        Me.AASHTO.BackColor = System.Drawing.SystemColors.Control
        Me.AASHTO.Cursor = System.Windows.Forms.Cursors.Default
        Me.AASHTO.ForeColor = System.Drawing.SystemColors.ControlText
        Me.AASHTO.Location = New System.Drawing.Point(313, 81)
        Me.AASHTO.Name = "AASHTO"
        Me.AASHTO.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.AASHTO.Size = New System.Drawing.Size(69, 22)
        Me.AASHTO.TabIndex = 75
        Me.AASHTO.Tag = ""
        Me.AASHTO.Text = "AASHTO"
        Me.AASHTO.UseVisualStyleBackColor = False
        Me.AASHTO.Visible = False
        '
        'EN
        '
        Me.EN.BackColor = System.Drawing.SystemColors.Control
        Me.EN.Cursor = System.Windows.Forms.Cursors.Default
        Me.EN.ForeColor = System.Drawing.SystemColors.ControlText
        Me.EN.Location = New System.Drawing.Point(238, 81)
        Me.EN.Name = "EN"
        Me.EN.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.EN.Size = New System.Drawing.Size(69, 22)
        Me.EN.TabIndex = 74
        Me.EN.Tag = ""
        Me.EN.Text = "EN1-2"
        Me.EN.UseVisualStyleBackColor = False
        Me.EN.Visible = False
        '
        'qcc20
        '
        Me.qcc20.BackColor = System.Drawing.SystemColors.Control
        Me.qcc20.Cursor = System.Windows.Forms.Cursors.Default
        Me.qcc20.ForeColor = System.Drawing.SystemColors.ControlText
        Me.qcc20.Location = New System.Drawing.Point(166, 81)
        Me.qcc20.Name = "qcc20"
        Me.qcc20.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.qcc20.Size = New System.Drawing.Size(69, 22)
        Me.qcc20.TabIndex = 72
        Me.qcc20.Text = "汽超-20"
        Me.qcc20.UseVisualStyleBackColor = False
        Me.qcc20.Visible = False
        '
        'qc10
        '
        Me.qc10.BackColor = System.Drawing.SystemColors.Control
        Me.qc10.Cursor = System.Windows.Forms.Cursors.Default
        Me.qc10.ForeColor = System.Drawing.SystemColors.ControlText
        Me.qc10.Location = New System.Drawing.Point(110, 81)
        Me.qc10.Name = "qc10"
        Me.qc10.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.qc10.Size = New System.Drawing.Size(54, 22)
        Me.qc10.TabIndex = 73
        Me.qc10.Text = "汽-10"
        Me.qc10.UseVisualStyleBackColor = False
        Me.qc10.Visible = False
        '
        'SJHZ
        '
        Me.SJHZ.AllowUserToAddRows = False
        Me.SJHZ.AllowUserToResizeRows = False
        Me.SJHZ.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.SJHZ.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Column6, Me.Column29, Me.工况, Me.Column7, Me.Column8, Me.Column9})
        Me.SJHZ.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SJHZ.Location = New System.Drawing.Point(0, 0)
        Me.SJHZ.Name = "SJHZ"
        Me.SJHZ.RowHeadersVisible = False
        Me.SJHZ.RowHeadersWidth = 4
        Me.SJHZ.RowTemplate.Height = 23
        Me.SJHZ.Size = New System.Drawing.Size(458, 155)
        Me.SJHZ.TabIndex = 71
        '
        'Column6
        '
        Me.Column6.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.Column6.FillWeight = 60.48693!
        Me.Column6.HeaderText = "荷载类型   "
        Me.Column6.Name = "Column6"
        Me.Column6.ReadOnly = True
        Me.Column6.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Column6.Width = 77
        '
        'Column29
        '
        Me.Column29.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.Column29.FillWeight = 64.99577!
        Me.Column29.HeaderText = "测试部位   "
        Me.Column29.Name = "Column29"
        Me.Column29.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Column29.Width = 77
        '
        '工况
        '
        Me.工况.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.工况.FillWeight = 33.17767!
        Me.工况.HeaderText = "工况   "
        Me.工况.Name = "工况"
        Me.工况.ReadOnly = True
        Me.工况.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.工况.Width = 48
        '
        'Column7
        '
        Me.Column7.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.Column7.FillWeight = 54.79658!
        Me.Column7.HeaderText = "单元编号  "
        Me.Column7.Name = "Column7"
        Me.Column7.ReadOnly = True
        Me.Column7.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Column7.Width = 71
        '
        'Column8
        '
        Me.Column8.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.Column8.FillWeight = 50.0!
        Me.Column8.HeaderText = "单元端号  "
        Me.Column8.Name = "Column8"
        Me.Column8.ReadOnly = True
        Me.Column8.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Column8.Width = 71
        '
        'Column9
        '
        Me.Column9.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.Column9.FillWeight = 68.61081!
        Me.Column9.HeaderText = "设计效应值     "
        Me.Column9.Name = "Column9"
        Me.Column9.ReadOnly = True
        Me.Column9.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Column9.Width = 101
        '
        'SJHezai
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(1144, 351)
        Me.Controls.Add(Me.SplitContainer3)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Font = New System.Drawing.Font("SimSun", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(73, 103)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "SJHezai"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "定义设计荷载"
        CType(Me.TeZai, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RYCHELIE, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer3.Panel1.ResumeLayout(False)
        Me.SplitContainer3.Panel2.ResumeLayout(False)
        Me.SplitContainer3.ResumeLayout(False)
        Me.SplitContainer2.Panel1.ResumeLayout(False)
        Me.SplitContainer2.Panel1.PerformLayout()
        Me.SplitContainer2.Panel2.ResumeLayout(False)
        Me.SplitContainer2.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        Me.SplitContainer1.ResumeLayout(False)
        Me.SplitContainer5.Panel1.ResumeLayout(False)
        Me.SplitContainer5.Panel1.PerformLayout()
        Me.SplitContainer5.Panel2.ResumeLayout(False)
        Me.SplitContainer5.ResumeLayout(False)
        CType(Me.HXFBXS, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer4.Panel1.ResumeLayout(False)
        Me.SplitContainer4.Panel2.ResumeLayout(False)
        Me.SplitContainer4.ResumeLayout(False)
        CType(Me.SJHZ, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
End Class
