Partial Class SAMainForm
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponentPart2()
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle5 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle6 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        '
        'tbM2b1
        '
        Me.tbM2b1.Size = New System.Drawing.Size(47, 19)
        Me.tbM2b1.TabIndex = 3
        Me.tbM2b1.Text = "0"
        '
        'tbM2b2
        '
        Me.tbM2b2.BackColor = System.Drawing.Color.PowderBlue
        Me.tbM2b2.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.tbM2b2.Location = New System.Drawing.Point(110, 234)
        Me.tbM2b2.Name = "tbM2b2"
        Me.tbM2b2.Size = New System.Drawing.Size(47, 19)
        Me.tbM2b2.TabIndex = 2
        Me.tbM2b2.Text = "0"
        '
        'tbM2b3
        '
        Me.tbM2b3.BackColor = System.Drawing.Color.PowderBlue
        Me.tbM2b3.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.tbM2b3.Location = New System.Drawing.Point(110, 39)
        Me.tbM2b3.Name = "tbM2b3"
        Me.tbM2b3.Size = New System.Drawing.Size(47, 19)
        Me.tbM2b3.TabIndex = 1
        Me.tbM2b3.Text = "0"
        '
        'tbpg3
        '
        Me.tbpg3.BackgroundImage = My.Resources.Resources.M3
        Me.tbpg3.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.tbpg3.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.tbpg3.Controls.Add(Me.tbM3h2)
        Me.tbpg3.Controls.Add(Me.tbM3h1)
        Me.tbpg3.Controls.Add(Me.tbM3b5)
        Me.tbpg3.Controls.Add(Me.tbM3b4)
        Me.tbpg3.Controls.Add(Me.tbM3b2)
        Me.tbpg3.Controls.Add(Me.tbM3b1)
        Me.tbpg3.Controls.Add(Me.tbM3b3)
        Me.tbpg3.Location = New System.Drawing.Point(4, 25)
        Me.tbpg3.Name = "tbpg3"
        Me.tbpg3.Padding = New System.Windows.Forms.Padding(3)
        Me.tbpg3.Size = New System.Drawing.Size(273, 402)
        Me.tbpg3.TabIndex = 2
        Me.tbpg3.Text = "门型塔3"
        Me.tbpg3.UseVisualStyleBackColor = True
        '
        'tbM3h2
        '
        Me.tbM3h2.BackColor = System.Drawing.Color.PowderBlue
        Me.tbM3h2.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.tbM3h2.Location = New System.Drawing.Point(226, 141)
        Me.tbM3h2.Name = "tbM3h2"
        Me.tbM3h2.Size = New System.Drawing.Size(49, 19)
        Me.tbM3h2.TabIndex = 8
        Me.tbM3h2.Text = "0"
        '
        'tbM3h1
        '
        Me.tbM3h1.BackColor = System.Drawing.Color.PowderBlue
        Me.tbM3h1.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.tbM3h1.Location = New System.Drawing.Point(226, 263)
        Me.tbM3h1.Name = "tbM3h1"
        Me.tbM3h1.Size = New System.Drawing.Size(45, 19)
        Me.tbM3h1.TabIndex = 7
        Me.tbM3h1.Text = "0"
        '
        'tbM3b5
        '
        Me.tbM3b5.BackColor = System.Drawing.Color.PowderBlue
        Me.tbM3b5.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.tbM3b5.Location = New System.Drawing.Point(6, 205)
        Me.tbM3b5.Name = "tbM3b5"
        Me.tbM3b5.Size = New System.Drawing.Size(47, 19)
        Me.tbM3b5.TabIndex = 6
        Me.tbM3b5.Text = "0"
        '
        'tbM3b4
        '
        Me.tbM3b4.BackColor = System.Drawing.Color.PowderBlue
        Me.tbM3b4.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.tbM3b4.Location = New System.Drawing.Point(196, 342)
        Me.tbM3b4.Name = "tbM3b4"
        Me.tbM3b4.Size = New System.Drawing.Size(47, 19)
        Me.tbM3b4.TabIndex = 5
        Me.tbM3b4.Text = "0"
        '
        'tbM3b2
        '
        Me.tbM3b2.BackColor = System.Drawing.Color.PowderBlue
        Me.tbM3b2.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.tbM3b2.Location = New System.Drawing.Point(101, 214)
        Me.tbM3b2.Name = "tbM3b2"
        Me.tbM3b2.Size = New System.Drawing.Size(47, 19)
        Me.tbM3b2.TabIndex = 4
        Me.tbM3b2.Text = "0"
        '
        'tbM3b1
        '
        Me.tbM3b1.BackColor = System.Drawing.Color.PowderBlue
        Me.tbM3b1.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.tbM3b1.Location = New System.Drawing.Point(84, 367)
        Me.tbM3b1.Name = "tbM3b1"
        Me.tbM3b1.Size = New System.Drawing.Size(47, 19)
        Me.tbM3b1.TabIndex = 3
        Me.tbM3b1.Text = "0"
        '
        'tbM3b3
        '
        Me.tbM3b3.BackColor = System.Drawing.Color.PowderBlue
        Me.tbM3b3.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.tbM3b3.Location = New System.Drawing.Point(101, 32)
        Me.tbM3b3.Name = "tbM3b3"
        Me.tbM3b3.Size = New System.Drawing.Size(47, 19)
        Me.tbM3b3.TabIndex = 2
        Me.tbM3b3.Text = "0"
        '
        'tbpg4
        '
        Me.tbpg4.BackgroundImage = My.Resources.Resources.A1
        Me.tbpg4.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.tbpg4.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.tbpg4.Controls.Add(Me.tbA1h2)
        Me.tbpg4.Controls.Add(Me.tbA1h1)
        Me.tbpg4.Controls.Add(Me.tbA1b1)
        Me.tbpg4.Controls.Add(Me.tbA1b2)
        Me.tbpg4.Location = New System.Drawing.Point(4, 25)
        Me.tbpg4.Name = "tbpg4"
        Me.tbpg4.Padding = New System.Windows.Forms.Padding(3)
        Me.tbpg4.Size = New System.Drawing.Size(273, 402)
        Me.tbpg4.TabIndex = 3
        Me.tbpg4.Text = "A型塔1"
        Me.tbpg4.UseVisualStyleBackColor = True
        '
        'tbA1h2
        '
        Me.tbA1h2.BackColor = System.Drawing.Color.PowderBlue
        Me.tbA1h2.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.tbA1h2.Location = New System.Drawing.Point(216, 127)
        Me.tbA1h2.Name = "tbA1h2"
        Me.tbA1h2.Size = New System.Drawing.Size(47, 19)
        Me.tbA1h2.TabIndex = 6
        Me.tbA1h2.Text = "0"
        '
        'tbA1h1
        '
        Me.tbA1h1.BackColor = System.Drawing.Color.PowderBlue
        Me.tbA1h1.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.tbA1h1.Location = New System.Drawing.Point(216, 274)
        Me.tbA1h1.Name = "tbA1h1"
        Me.tbA1h1.Size = New System.Drawing.Size(47, 19)
        Me.tbA1h1.TabIndex = 5
        Me.tbA1h1.Text = "0"
        '
        'tbA1b1
        '
        Me.tbA1b1.BackColor = System.Drawing.Color.PowderBlue
        Me.tbA1b1.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.tbA1b1.Location = New System.Drawing.Point(106, 350)
        Me.tbA1b1.Name = "tbA1b1"
        Me.tbA1b1.Size = New System.Drawing.Size(47, 19)
        Me.tbA1b1.TabIndex = 4
        Me.tbA1b1.Text = "0"
        '
        'tbA1b2
        '
        Me.tbA1b2.BackColor = System.Drawing.Color.PowderBlue
        Me.tbA1b2.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.tbA1b2.Location = New System.Drawing.Point(106, 218)
        Me.tbA1b2.Name = "tbA1b2"
        Me.tbA1b2.Size = New System.Drawing.Size(47, 19)
        Me.tbA1b2.TabIndex = 3
        Me.tbA1b2.Text = "0"
        '
        'tbpg5
        '
        Me.tbpg5.BackgroundImage = My.Resources.Resources.A2
        Me.tbpg5.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.tbpg5.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.tbpg5.Controls.Add(Me.tbA2b3)
        Me.tbpg5.Controls.Add(Me.tbA2h2)
        Me.tbpg5.Controls.Add(Me.tbA2h1)
        Me.tbpg5.Controls.Add(Me.tbA2b1)
        Me.tbpg5.Controls.Add(Me.tbA2b2)
        Me.tbpg5.Location = New System.Drawing.Point(4, 25)
        Me.tbpg5.Name = "tbpg5"
        Me.tbpg5.Padding = New System.Windows.Forms.Padding(3)
        Me.tbpg5.Size = New System.Drawing.Size(273, 402)
        Me.tbpg5.TabIndex = 4
        Me.tbpg5.Text = "A型塔2"
        Me.tbpg5.UseVisualStyleBackColor = True
        '
        'tbA2b3
        '
        Me.tbA2b3.BackColor = System.Drawing.Color.PowderBlue
        Me.tbA2b3.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.tbA2b3.Location = New System.Drawing.Point(184, 334)
        Me.tbA2b3.Name = "tbA2b3"
        Me.tbA2b3.Size = New System.Drawing.Size(47, 19)
        Me.tbA2b3.TabIndex = 7
        Me.tbA2b3.Text = "0"
        '
        'tbA2h2
        '
        Me.tbA2h2.BackColor = System.Drawing.Color.PowderBlue
        Me.tbA2h2.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.tbA2h2.Location = New System.Drawing.Point(216, 128)
        Me.tbA2h2.Name = "tbA2h2"
        Me.tbA2h2.Size = New System.Drawing.Size(47, 19)
        Me.tbA2h2.TabIndex = 6
        Me.tbA2h2.Text = "0"
        '
        'tbA2h1
        '
        Me.tbA2h1.BackColor = System.Drawing.Color.PowderBlue
        Me.tbA2h1.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.tbA2h1.Location = New System.Drawing.Point(216, 263)
        Me.tbA2h1.Name = "tbA2h1"
        Me.tbA2h1.Size = New System.Drawing.Size(47, 19)
        Me.tbA2h1.TabIndex = 5
        Me.tbA2h1.Text = "0"
        '
        'tbA2b1
        '
        Me.tbA2b1.BackColor = System.Drawing.Color.PowderBlue
        Me.tbA2b1.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.tbA2b1.Location = New System.Drawing.Point(77, 357)
        Me.tbA2b1.Name = "tbA2b1"
        Me.tbA2b1.Size = New System.Drawing.Size(47, 19)
        Me.tbA2b1.TabIndex = 4
        Me.tbA2b1.Text = "0"
        '
        'tbA2b2
        '
        Me.tbA2b2.BackColor = System.Drawing.Color.PowderBlue
        Me.tbA2b2.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.tbA2b2.Location = New System.Drawing.Point(92, 218)
        Me.tbA2b2.Name = "tbA2b2"
        Me.tbA2b2.Size = New System.Drawing.Size(47, 19)
        Me.tbA2b2.TabIndex = 3
        Me.tbA2b2.Text = "0"
        '
        'tbpg6
        '
        Me.tbpg6.BackgroundImage = My.Resources.Resources.A3
        Me.tbpg6.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.tbpg6.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.tbpg6.Controls.Add(Me.tbA3h3)
        Me.tbpg6.Controls.Add(Me.tbA3h2)
        Me.tbpg6.Controls.Add(Me.tbA3h1)
        Me.tbpg6.Controls.Add(Me.tbA3b2)
        Me.tbpg6.Controls.Add(Me.tbA3b1)
        Me.tbpg6.Location = New System.Drawing.Point(4, 25)
        Me.tbpg6.Name = "tbpg6"
        Me.tbpg6.Padding = New System.Windows.Forms.Padding(3)
        Me.tbpg6.Size = New System.Drawing.Size(273, 402)
        Me.tbpg6.TabIndex = 5
        Me.tbpg6.Text = "A型塔3"
        Me.tbpg6.UseVisualStyleBackColor = True
        '
        'tbA3h3
        '
        Me.tbA3h3.BackColor = System.Drawing.Color.PowderBlue
        Me.tbA3h3.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.tbA3h3.Location = New System.Drawing.Point(219, 115)
        Me.tbA3h3.Name = "tbA3h3"
        Me.tbA3h3.Size = New System.Drawing.Size(47, 19)
        Me.tbA3h3.TabIndex = 8
        Me.tbA3h3.Text = "0"
        '
        'tbA3h2
        '
        Me.tbA3h2.BackColor = System.Drawing.Color.PowderBlue
        Me.tbA3h2.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.tbA3h2.Location = New System.Drawing.Point(219, 239)
        Me.tbA3h2.Name = "tbA3h2"
        Me.tbA3h2.Size = New System.Drawing.Size(44, 19)
        Me.tbA3h2.TabIndex = 7
        Me.tbA3h2.Text = "0"
        '
        'tbA3h1
        '
        Me.tbA3h1.BackColor = System.Drawing.Color.PowderBlue
        Me.tbA3h1.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.tbA3h1.Location = New System.Drawing.Point(219, 284)
        Me.tbA3h1.Name = "tbA3h1"
        Me.tbA3h1.Size = New System.Drawing.Size(44, 19)
        Me.tbA3h1.TabIndex = 6
        Me.tbA3h1.Text = "0"
        '
        'tbA3b2
        '
        Me.tbA3b2.BackColor = System.Drawing.Color.PowderBlue
        Me.tbA3b2.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.tbA3b2.Location = New System.Drawing.Point(91, 206)
        Me.tbA3b2.Name = "tbA3b2"
        Me.tbA3b2.Size = New System.Drawing.Size(47, 19)
        Me.tbA3b2.TabIndex = 5
        Me.tbA3b2.Text = "0"
        '
        'tbA3b1
        '
        Me.tbA3b1.BackColor = System.Drawing.Color.PowderBlue
        Me.tbA3b1.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.tbA3b1.Location = New System.Drawing.Point(97, 344)
        Me.tbA3b1.Name = "tbA3b1"
        Me.tbA3b1.Size = New System.Drawing.Size(37, 19)
        Me.tbA3b1.TabIndex = 4
        Me.tbA3b1.Text = "0"
        '
        'TDbtnHelp
        '
        Me.TDbtnHelp.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.TDbtnHelp.Location = New System.Drawing.Point(130, 339)
        Me.TDbtnHelp.Name = "TDbtnHelp"
        Me.TDbtnHelp.Size = New System.Drawing.Size(51, 28)
        Me.TDbtnHelp.TabIndex = 90
        Me.TDbtnHelp.Text = "帮助"
        Me.TDbtnHelp.UseVisualStyleBackColor = False
        '
        'TDbtnTaDunYuLan
        '
        Me.TDbtnTaDunYuLan.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.TDbtnTaDunYuLan.Location = New System.Drawing.Point(358, 339)
        Me.TDbtnTaDunYuLan.Name = "TDbtnTaDunYuLan"
        Me.TDbtnTaDunYuLan.Size = New System.Drawing.Size(117, 28)
        Me.TDbtnTaDunYuLan.TabIndex = 86
        Me.TDbtnTaDunYuLan.Text = "塔墩形状预览"
        Me.TDbtnTaDunYuLan.UseVisualStyleBackColor = False
        '
        'TDbtnQuanqiao
        '
        Me.TDbtnQuanqiao.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.TDbtnQuanqiao.Location = New System.Drawing.Point(16, 339)
        Me.TDbtnQuanqiao.Name = "TDbtnQuanqiao"
        Me.TDbtnQuanqiao.Size = New System.Drawing.Size(51, 28)
        Me.TDbtnQuanqiao.TabIndex = 83
        Me.TDbtnQuanqiao.Text = "立面"
        Me.TDbtnQuanqiao.UseVisualStyleBackColor = False
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.Location = New System.Drawing.Point(264, 311)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(40, 16)
        Me.Label18.TabIndex = 82
        Me.Label18.Text = "号塔"
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Location = New System.Drawing.Point(123, 316)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(88, 16)
        Me.Label17.TabIndex = 80
        Me.Label17.Text = "号塔参数到"
        '
        'TDbtncp
        '
        Me.TDbtncp.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.TDbtncp.Location = New System.Drawing.Point(16, 305)
        Me.TDbtncp.Name = "TDbtncp"
        Me.TDbtncp.Size = New System.Drawing.Size(51, 28)
        Me.TDbtncp.TabIndex = 78
        Me.TDbtncp.Text = "复制"
        Me.TDbtncp.UseVisualStyleBackColor = False
        '
        'TDdgv1
        '
        Me.TDdgv1.AllowUserToAddRows = False
        Me.TDdgv1.BackgroundColor = System.Drawing.SystemColors.ControlLightLight
        Me.TDdgv1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.TDdgv1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.TDdgv1.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.ID, Me.iNum, Me.jNum, Me.cailiaoNum, Me.danyuan})
        Me.TDdgv1.ContextMenuStrip = Me.ContextMenuStrip1
        DataGridViewCellStyle4.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle4.BackColor = System.Drawing.Color.PowderBlue
        DataGridViewCellStyle4.Font = New System.Drawing.Font("宋体", 12.0!)
        DataGridViewCellStyle4.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle4.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle4.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle4.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.TDdgv1.DefaultCellStyle = DataGridViewCellStyle4
        Me.TDdgv1.Location = New System.Drawing.Point(16, 140)
        Me.TDdgv1.Name = "TDdgv1"
        DataGridViewCellStyle5.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle5.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle5.Font = New System.Drawing.Font("宋体", 12.0!)
        DataGridViewCellStyle5.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle5.NullValue = Nothing
        DataGridViewCellStyle5.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle5.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle5.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.TDdgv1.RowHeadersDefaultCellStyle = DataGridViewCellStyle5
        Me.TDdgv1.RowHeadersVisible = False
        Me.TDdgv1.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.AutoSizeToFirstHeader
        Me.TDdgv1.RowTemplate.Height = 23
        Me.TDdgv1.Size = New System.Drawing.Size(467, 153)
        Me.TDdgv1.TabIndex = 77
        '
        'ID
        '
        Me.ID.HeaderText = "节段编号"
        Me.ID.Name = "ID"
        Me.ID.ReadOnly = True
        Me.ID.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.ID.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'iNum
        '
        DataGridViewCellStyle6.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.iNum.DefaultCellStyle = DataGridViewCellStyle6
        Me.iNum.HeaderText = "i截面号"
        Me.iNum.Name = "iNum"
        Me.iNum.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.iNum.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.iNum.Width = 90
        '
        'jNum
        '
        Me.jNum.HeaderText = "j截面号"
        Me.jNum.Name = "jNum"
        Me.jNum.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.jNum.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.jNum.Width = 90
        '
        'cailiaoNum
        '
        Me.cailiaoNum.HeaderText = "材料号"
        Me.cailiaoNum.Items.AddRange(New Object() {"C15", "C20", "C25", "C35", "C40", "C45", "C50", "C55", "C60", "C65", "C70", "C75", "C80", "Q235", "Q345", "Q390", "Q420"})
        Me.cailiaoNum.Name = "cailiaoNum"
        Me.cailiaoNum.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.cailiaoNum.Width = 80
        '
        'danyuan
        '
        Me.danyuan.HeaderText = "划分个数"
        Me.danyuan.Name = "danyuan"
        Me.danyuan.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'TDrbtnA3
        '
        Me.TDrbtnA3.AutoSize = True
        Me.TDrbtnA3.Location = New System.Drawing.Point(184, 115)
        Me.TDrbtnA3.Name = "TDrbtnA3"
        Me.TDrbtnA3.Size = New System.Drawing.Size(74, 20)
        Me.TDrbtnA3.TabIndex = 76
        Me.TDrbtnA3.Text = "A型塔3"
        Me.TDrbtnA3.UseVisualStyleBackColor = True
        '
        'TDrbtnA2
        '
        Me.TDrbtnA2.AutoSize = True
        Me.TDrbtnA2.Location = New System.Drawing.Point(99, 115)
        Me.TDrbtnA2.Name = "TDrbtnA2"
        Me.TDrbtnA2.Size = New System.Drawing.Size(74, 20)
        Me.TDrbtnA2.TabIndex = 75
        Me.TDrbtnA2.Text = "A型塔2"
        Me.TDrbtnA2.UseVisualStyleBackColor = True
        '
        'TDrbtnA1
        '
        Me.TDrbtnA1.AutoSize = True
        Me.TDrbtnA1.Location = New System.Drawing.Point(16, 115)
        Me.TDrbtnA1.Name = "TDrbtnA1"
        Me.TDrbtnA1.Size = New System.Drawing.Size(74, 20)
        Me.TDrbtnA1.TabIndex = 74
        Me.TDrbtnA1.Text = "A型塔1"
        Me.TDrbtnA1.UseVisualStyleBackColor = True
        '
        'TDrbtnM3
        '
        Me.TDrbtnM3.AutoSize = True
        Me.TDrbtnM3.Location = New System.Drawing.Point(184, 91)
        Me.TDrbtnM3.Name = "TDrbtnM3"
        Me.TDrbtnM3.Size = New System.Drawing.Size(82, 20)
        Me.TDrbtnM3.TabIndex = 73
        Me.TDrbtnM3.Text = "门型塔3"
        Me.TDrbtnM3.UseVisualStyleBackColor = True
        '
        'TDrbtnM2
        '
        Me.TDrbtnM2.AutoSize = True
        Me.TDrbtnM2.Location = New System.Drawing.Point(99, 91)
        Me.TDrbtnM2.Name = "TDrbtnM2"
        Me.TDrbtnM2.Size = New System.Drawing.Size(82, 20)
        Me.TDrbtnM2.TabIndex = 72
        Me.TDrbtnM2.Text = "门型塔2"
        Me.TDrbtnM2.UseVisualStyleBackColor = True
        '
        'TDrbtnM1
        '
        Me.TDrbtnM1.AutoSize = True
        Me.TDrbtnM1.Location = New System.Drawing.Point(16, 91)
        Me.TDrbtnM1.Name = "TDrbtnM1"
        Me.TDrbtnM1.Size = New System.Drawing.Size(82, 20)
        Me.TDrbtnM1.TabIndex = 71
        Me.TDrbtnM1.Text = "门型塔1"
        Me.TDrbtnM1.UseVisualStyleBackColor = True
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(13, 64)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(104, 16)
        Me.Label4.TabIndex = 70
        Me.Label4.Text = "常用塔礅形式"
        '
        'TDtbZhongliang
        '
        Me.TDtbZhongliang.BackColor = System.Drawing.Color.PowderBlue
        Me.TDtbZhongliang.Location = New System.Drawing.Point(240, 36)
        Me.TDtbZhongliang.Name = "TDtbZhongliang"
        Me.TDtbZhongliang.Size = New System.Drawing.Size(50, 26)
        Me.TDtbZhongliang.TabIndex = 69
        Me.TDtbZhongliang.Text = "0"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(158, 47)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(88, 16)
        Me.Label1.TabIndex = 68
        Me.Label1.Text = "索鞍重量："
        '
        'TDtbBiaogao
        '
        Me.TDtbBiaogao.BackColor = System.Drawing.Color.PowderBlue
        Me.TDtbBiaogao.Location = New System.Drawing.Point(240, 7)
        Me.TDtbBiaogao.Name = "TDtbBiaogao"
        Me.TDtbBiaogao.Size = New System.Drawing.Size(50, 26)
        Me.TDtbBiaogao.TabIndex = 67
        Me.TDtbBiaogao.Text = "0"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(156, 16)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(88, 16)
        Me.Label5.TabIndex = 66
        Me.Label5.Text = "塔底标高："
        '
        'TDcbTabianhao
        '
        Me.TDcbTabianhao.BackColor = System.Drawing.Color.PowderBlue
        Me.TDcbTabianhao.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.TDcbTabianhao.FormattingEnabled = True
        Me.TDcbTabianhao.Location = New System.Drawing.Point(82, 8)
        Me.TDcbTabianhao.Name = "TDcbTabianhao"
        Me.TDcbTabianhao.Size = New System.Drawing.Size(55, 24)
        Me.TDcbTabianhao.TabIndex = 65
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(13, 16)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(72, 16)
        Me.Label6.TabIndex = 64
        Me.Label6.Text = "塔编号："
        '
        'Panel3
        '
        Me.Panel3.Controls.Add(Me.TDqiaoyulan)
        Me.Panel3.Controls.Add(Me.TDpic1)
        Me.Panel3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel3.Location = New System.Drawing.Point(0, 0)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(812, 179)
        Me.Panel3.TabIndex = 0
        '
        'TDqiaoyulan
        '
        Me.TDqiaoyulan.AutoSize = True
        Me.TDqiaoyulan.Location = New System.Drawing.Point(13, 13)
        Me.TDqiaoyulan.Name = "TDqiaoyulan"
        Me.TDqiaoyulan.Size = New System.Drawing.Size(0, 16)
        Me.TDqiaoyulan.TabIndex = 93
        '
        'TDpic1
        '
        Me.TDpic1.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.TDpic1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TDpic1.Location = New System.Drawing.Point(0, 0)
        Me.TDpic1.Name = "TDpic1"
        Me.TDpic1.Size = New System.Drawing.Size(812, 179)
        Me.TDpic1.TabIndex = 92
        Me.TDpic1.TabStop = False
        '
        'tpgJJL
        '
        Me.tpgJJL.BackColor = System.Drawing.Color.Transparent
        Me.tpgJJL.Controls.Add(Me.SplitContainer3)
        Me.tpgJJL.Location = New System.Drawing.Point(4, 25)
        Me.tpgJJL.Name = "tpgJJL"
        Me.tpgJJL.Padding = New System.Windows.Forms.Padding(3)
        Me.tpgJJL.Size = New System.Drawing.Size(820, 669)
        Me.tpgJJL.TabIndex = 2
        Me.tpgJJL.Text = "加劲梁布置信息"
        Me.tpgJJL.UseVisualStyleBackColor = True
        '
        'SplitContainer3
        '
        Me.SplitContainer3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.SplitContainer3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer3.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
        Me.SplitContainer3.Location = New System.Drawing.Point(3, 3)
        Me.SplitContainer3.Name = "SplitContainer3"
        Me.SplitContainer3.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer3.Panel1
        '
        Me.SplitContainer3.Panel1.Controls.Add(Me.Panel1)
        '
        'SplitContainer3.Panel2
        '
        Me.SplitContainer3.Panel2.Controls.Add(Me.JJLlbyulan)
        Me.SplitContainer3.Panel2.Controls.Add(Me.JJLpic1)
        Me.SplitContainer3.Size = New System.Drawing.Size(814, 663)
        Me.SplitContainer3.SplitterDistance = 472
        Me.SplitContainer3.TabIndex = 0
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.SplitContainer2)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(812, 470)
        Me.Panel1.TabIndex = 0
        '
        'SplitContainer2
        '
        Me.SplitContainer2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.SplitContainer2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer2.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
        Me.SplitContainer2.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer2.Name = "SplitContainer2"
        Me.SplitContainer2.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer2.Panel1
        '
        Me.SplitContainer2.Panel1.Controls.Add(Me.SplitContainer6)
        '
        'SplitContainer2.Panel2
        '
        Me.SplitContainer2.Panel2.Controls.Add(Me.Button3)
        Me.SplitContainer2.Panel2.Controls.Add(Me.JJLbtnSave)
        Me.SplitContainer2.Panel2.Controls.Add(Me.jjlbtnpm)
        Me.SplitContainer2.Panel2.Controls.Add(Me.JJLbtnYulan)
        Me.SplitContainer2.Panel2.Controls.Add(Me.JJLbtnqiaoXZ)
        Me.SplitContainer2.Panel2.Controls.Add(Me.JJLbtnHelp)
        Me.SplitContainer2.Panel2.Controls.Add(Me.JJLbtnExam)
        Me.SplitContainer2.Size = New System.Drawing.Size(812, 470)
        Me.SplitContainer2.SplitterDistance = 425
        Me.SplitContainer2.TabIndex = 0
        '
        'SplitContainer6
        '
        Me.SplitContainer6.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer6.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
        Me.SplitContainer6.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer6.Margin = New System.Windows.Forms.Padding(2)
        Me.SplitContainer6.Name = "SplitContainer6"
        Me.SplitContainer6.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer6.Panel1
        '
        Me.SplitContainer6.Panel1.Controls.Add(Me.JJLcbKuashu)
        Me.SplitContainer6.Panel1.Controls.Add(Me.Label21)
        Me.SplitContainer6.Panel1.Controls.Add(Me.JJLcbYouliang)
        Me.SplitContainer6.Panel1.Controls.Add(Me.Label20)
        Me.SplitContainer6.Panel1.Controls.Add(Me.JJLcbType)
        Me.SplitContainer6.Panel1.Controls.Add(Me.Label9)
        Me.SplitContainer6.Panel1.Controls.Add(Me.JJLtbLiangduan)
        Me.SplitContainer6.Panel1.Controls.Add(Me.JJLtbPianyijuli)
        Me.SplitContainer6.Panel1.Controls.Add(Me.Label8)
        '
        'SplitContainer6.Panel2
        '
        Me.SplitContainer6.Panel2.Controls.Add(Me.JJLtbc)
        Me.SplitContainer6.Size = New System.Drawing.Size(810, 423)
        Me.SplitContainer6.SplitterDistance = 42
        Me.SplitContainer6.SplitterWidth = 3
        Me.SplitContainer6.TabIndex = 40
        '
        'JJLcbKuashu
        '
        Me.JJLcbKuashu.BackColor = System.Drawing.Color.PowderBlue
        Me.JJLcbKuashu.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.JJLcbKuashu.FormattingEnabled = True
        Me.JJLcbKuashu.Location = New System.Drawing.Point(30, 3)
        Me.JJLcbKuashu.Name = "JJLcbKuashu"
        Me.JJLcbKuashu.Size = New System.Drawing.Size(39, 24)
        Me.JJLcbKuashu.TabIndex = 28
        '
        'Label21
        '
        Me.Label21.AutoSize = True
        Me.Label21.Location = New System.Drawing.Point(72, 10)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(24, 16)
        Me.Label21.TabIndex = 39
        Me.Label21.Text = "跨"
        '
        'JJLcbYouliang
        '
        Me.JJLcbYouliang.BackColor = System.Drawing.Color.PowderBlue
        Me.JJLcbYouliang.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.JJLcbYouliang.FormattingEnabled = True
        Me.JJLcbYouliang.Items.AddRange(New Object() {"有梁", "无梁"})
        Me.JJLcbYouliang.Location = New System.Drawing.Point(100, 3)
        Me.JJLcbYouliang.Name = "JJLcbYouliang"
        Me.JJLcbYouliang.Size = New System.Drawing.Size(64, 24)
        Me.JJLcbYouliang.TabIndex = 29
        '
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.Location = New System.Drawing.Point(0, 10)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(24, 16)
        Me.Label20.TabIndex = 38
        Me.Label20.Text = "第"
        '
        'JJLcbType
        '
        Me.JJLcbType.BackColor = System.Drawing.Color.PowderBlue
        Me.JJLcbType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.JJLcbType.FormattingEnabled = True
        Me.JJLcbType.Items.AddRange(New Object() {"混凝土梁", "钢箱梁"})
        Me.JJLcbType.Location = New System.Drawing.Point(169, 3)
        Me.JJLcbType.Name = "JJLcbType"
        Me.JJLcbType.Size = New System.Drawing.Size(89, 24)
        Me.JJLcbType.TabIndex = 30
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Font = New System.Drawing.Font("宋体", 10.0!)
        Me.Label9.Location = New System.Drawing.Point(262, 8)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(91, 14)
        Me.Label9.TabIndex = 31
        Me.Label9.Text = "起点偏移距离"
        '
        'JJLtbLiangduan
        '
        Me.JJLtbLiangduan.BackColor = System.Drawing.Color.PowderBlue
        Me.JJLtbLiangduan.Location = New System.Drawing.Point(526, 3)
        Me.JJLtbLiangduan.Name = "JJLtbLiangduan"
        Me.JJLtbLiangduan.Size = New System.Drawing.Size(54, 26)
        Me.JJLtbLiangduan.TabIndex = 34
        Me.JJLtbLiangduan.Text = "0"
        '
        'JJLtbPianyijuli
        '
        Me.JJLtbPianyijuli.BackColor = System.Drawing.Color.PowderBlue
        Me.JJLtbPianyijuli.Location = New System.Drawing.Point(359, 3)
        Me.JJLtbPianyijuli.Name = "JJLtbPianyijuli"
        Me.JJLtbPianyijuli.Size = New System.Drawing.Size(72, 26)
        Me.JJLtbPianyijuli.TabIndex = 32
        Me.JJLtbPianyijuli.Text = "0"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Font = New System.Drawing.Font("宋体", 10.0!)
        Me.Label8.Location = New System.Drawing.Point(443, 13)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(49, 14)
        Me.Label8.TabIndex = 33
        Me.Label8.Text = "节段数"
        '
        'JJLtbc
        '
        Me.JJLtbc.Controls.Add(Me.JJLtbpg1)
        Me.JJLtbc.Controls.Add(Me.JJLtbpg2)
        Me.JJLtbc.Dock = System.Windows.Forms.DockStyle.Fill
        Me.JJLtbc.Location = New System.Drawing.Point(0, 0)
        Me.JJLtbc.Name = "JJLtbc"
        Me.JJLtbc.SelectedIndex = 0
        Me.JJLtbc.Size = New System.Drawing.Size(810, 378)
        Me.JJLtbc.TabIndex = 37
        '
        'JJLtbpg1
        '
        Me.JJLtbpg1.BackColor = System.Drawing.SystemColors.Control
        Me.JJLtbpg1.Controls.Add(Me.Label64)
        Me.JJLtbpg1.Controls.Add(Me.GroupBox1)
        Me.JJLtbpg1.Controls.Add(Me.Label14)
        Me.JJLtbpg1.Controls.Add(Me.JJLtbGangliangbuzhi)
        Me.JJLtbpg1.Location = New System.Drawing.Point(4, 25)
        Me.JJLtbpg1.Name = "JJLtbpg1"
        Me.JJLtbpg1.Padding = New System.Windows.Forms.Padding(3)
        Me.JJLtbpg1.Size = New System.Drawing.Size(802, 349)
        Me.JJLtbpg1.TabIndex = 0
        Me.JJLtbpg1.Text = "钢箱梁"
        '
        'Label64
        '
        Me.Label64.AutoSize = True
        Me.Label64.Location = New System.Drawing.Point(269, 29)
        Me.Label64.Name = "Label64"
        Me.Label64.Size = New System.Drawing.Size(416, 16)
        Me.Label64.TabIndex = 10
        Me.Label64.Text = "格式如：10@1,20@2,30@3...,其中1,2,3表示节段类型编号"
        '
        'GroupBox1
        '
        Me.GroupBox1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox1.Controls.Add(Me.JJLbtnSaveJieduan)
        Me.GroupBox1.Controls.Add(Me.JJLTableLayoutPanel1)
        Me.GroupBox1.Controls.Add(Me.JJLtbZhongliang)
        Me.GroupBox1.Controls.Add(Me.JJLckjiemian)
        Me.GroupBox1.Controls.Add(Me.Label13)
        Me.GroupBox1.Controls.Add(Me.JJLbtnShuru)
        Me.GroupBox1.Controls.Add(Me.JJLtbName)
        Me.GroupBox1.Controls.Add(Me.Label10)
        Me.GroupBox1.Controls.Add(Me.JJLcbCailiaohao)
        Me.GroupBox1.Controls.Add(Me.Label11)
        Me.GroupBox1.Controls.Add(Me.JJLcbBianhao)
        Me.GroupBox1.Controls.Add(Me.Label12)
        Me.GroupBox1.Location = New System.Drawing.Point(19, 75)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(718, 223)
        Me.GroupBox1.TabIndex = 9
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "节段描述"
        '
        'JJLbtnSaveJieduan
        '
        Me.JJLbtnSaveJieduan.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.JJLbtnSaveJieduan.Location = New System.Drawing.Point(371, 103)
        Me.JJLbtnSaveJieduan.Name = "JJLbtnSaveJieduan"
        Me.JJLbtnSaveJieduan.Size = New System.Drawing.Size(92, 28)
        Me.JJLbtnSaveJieduan.TabIndex = 17
        Me.JJLbtnSaveJieduan.Text = "保存节段"
        Me.JJLbtnSaveJieduan.UseVisualStyleBackColor = False
        '
        'JJLTableLayoutPanel1
        '
        Me.JJLTableLayoutPanel1.CellBorderStyle = System.Windows.Forms.TableLayoutPanelCellBorderStyle.Outset
        Me.JJLTableLayoutPanel1.ColumnCount = 4
        Me.JJLTableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 35.24229!))
        Me.JJLTableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 64.75771!))
        Me.JJLTableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 125.0!))
        Me.JJLTableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 149.0!))
        Me.JJLTableLayoutPanel1.Controls.Add(Me.Label16, 1, 0)
        Me.JJLTableLayoutPanel1.Controls.Add(Me.JJLtbgebanbuzhi, 1, 1)
        Me.JJLTableLayoutPanel1.Controls.Add(Me.JJLgebanhoudu, 2, 1)
        Me.JJLTableLayoutPanel1.Controls.Add(Me.Label19, 2, 0)
        Me.JJLTableLayoutPanel1.Controls.Add(Me.JJLcbjiemianhao, 0, 1)
        Me.JJLTableLayoutPanel1.Controls.Add(Me.Label15, 0, 0)
        Me.JJLTableLayoutPanel1.Controls.Add(Me.HgbJM, 3, 0)
        Me.JJLTableLayoutPanel1.Controls.Add(Me.JJLHGBjiemianhao, 3, 1)
        Me.JJLTableLayoutPanel1.Location = New System.Drawing.Point(12, 134)
        Me.JJLTableLayoutPanel1.Name = "JJLTableLayoutPanel1"
        Me.JJLTableLayoutPanel1.RowCount = 2
        Me.JJLTableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 44.26229!))
        Me.JJLTableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 55.73771!))
        Me.JJLTableLayoutPanel1.Size = New System.Drawing.Size(451, 61)
        Me.JJLTableLayoutPanel1.TabIndex = 16
        '
        'Label16
        '
        Me.Label16.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label16.AutoSize = True
        Me.Label16.Location = New System.Drawing.Point(67, 7)
        Me.Label16.Margin = New System.Windows.Forms.Padding(5, 5, 3, 0)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(100, 19)
        Me.Label16.TabIndex = 11
        Me.Label16.Text = "横隔板布置"
        '
        'JJLtbgebanbuzhi
        '
        Me.JJLtbgebanbuzhi.BackColor = System.Drawing.Color.PowderBlue
        Me.JJLtbgebanbuzhi.Location = New System.Drawing.Point(65, 31)
        Me.JJLtbgebanbuzhi.Name = "JJLtbgebanbuzhi"
        Me.JJLtbgebanbuzhi.Size = New System.Drawing.Size(102, 26)
        Me.JJLtbgebanbuzhi.TabIndex = 14
        Me.JJLtbgebanbuzhi.Text = "5,5"
        '
        'JJLgebanhoudu
        '
        Me.JJLgebanhoudu.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.JJLgebanhoudu.BackColor = System.Drawing.Color.PowderBlue
        Me.JJLgebanhoudu.Location = New System.Drawing.Point(175, 31)
        Me.JJLgebanhoudu.Name = "JJLgebanhoudu"
        Me.JJLgebanhoudu.Size = New System.Drawing.Size(119, 26)
        Me.JJLgebanhoudu.TabIndex = 15
        Me.JJLgebanhoudu.Text = "0.03"
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.Location = New System.Drawing.Point(177, 7)
        Me.Label19.Margin = New System.Windows.Forms.Padding(5, 5, 0, 0)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(88, 16)
        Me.Label19.TabIndex = 12
        Me.Label19.Text = "横隔板厚度"
        Me.Label19.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'JJLcbjiemianhao
        '
        Me.JJLcbjiemianhao.BackColor = System.Drawing.Color.PowderBlue
        Me.JJLcbjiemianhao.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.JJLcbjiemianhao.FormattingEnabled = True
        Me.JJLcbjiemianhao.Items.AddRange(New Object() {"1", "2", "3", "4"})
        Me.JJLcbjiemianhao.Location = New System.Drawing.Point(7, 32)
        Me.JJLcbjiemianhao.Margin = New System.Windows.Forms.Padding(5, 4, 4, 4)
        Me.JJLcbjiemianhao.Name = "JJLcbjiemianhao"
        Me.JJLcbjiemianhao.Size = New System.Drawing.Size(49, 24)
        Me.JJLcbjiemianhao.TabIndex = 13
        '
        'Label15
        '
        Me.Label15.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(4, 7)
        Me.Label15.Margin = New System.Windows.Forms.Padding(2, 5, 3, 0)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(53, 19)
        Me.Label15.TabIndex = 10
        Me.Label15.Text = "截面编号"
        '
        'HgbJM
        '
        Me.HgbJM.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.HgbJM.AutoSize = True
        Me.HgbJM.Location = New System.Drawing.Point(304, 7)
        Me.HgbJM.Margin = New System.Windows.Forms.Padding(5, 5, 0, 0)
        Me.HgbJM.Name = "HgbJM"
        Me.HgbJM.Size = New System.Drawing.Size(145, 19)
        Me.HgbJM.TabIndex = 16
        Me.HgbJM.Text = "横隔板截面"
        '
        'JJLHGBjiemianhao
        '
        Me.JJLHGBjiemianhao.BackColor = System.Drawing.Color.PowderBlue
        Me.JJLHGBjiemianhao.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.JJLHGBjiemianhao.FormattingEnabled = True
        Me.JJLHGBjiemianhao.Location = New System.Drawing.Point(304, 32)
        Me.JJLHGBjiemianhao.Margin = New System.Windows.Forms.Padding(5, 4, 4, 4)
        Me.JJLHGBjiemianhao.Name = "JJLHGBjiemianhao"
        Me.JJLHGBjiemianhao.Size = New System.Drawing.Size(84, 24)
        Me.JJLHGBjiemianhao.TabIndex = 17
        '
        'JJLtbZhongliang
        '
        Me.JJLtbZhongliang.BackColor = System.Drawing.Color.PowderBlue
        Me.JJLtbZhongliang.Location = New System.Drawing.Point(330, 58)
        Me.JJLtbZhongliang.Name = "JJLtbZhongliang"
        Me.JJLtbZhongliang.Size = New System.Drawing.Size(130, 26)
        Me.JJLtbZhongliang.TabIndex = 8
        Me.JJLtbZhongliang.Text = "50.00"
        '
        'JJLckjiemian
        '
        Me.JJLckjiemian.AutoSize = True
        Me.JJLckjiemian.Location = New System.Drawing.Point(12, 108)
        Me.JJLckjiemian.Name = "JJLckjiemian"
        Me.JJLckjiemian.Size = New System.Drawing.Size(171, 20)
        Me.JJLckjiemian.TabIndex = 9
        Me.JJLckjiemian.Text = "用截面、横隔板描述"
        Me.JJLckjiemian.UseVisualStyleBackColor = True
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(216, 68)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(104, 16)
        Me.Label13.TabIndex = 7
        Me.Label13.Text = "单位长度重量"
        '
        'JJLbtnShuru
        '
        Me.JJLbtnShuru.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.JJLbtnShuru.Location = New System.Drawing.Point(189, 103)
        Me.JJLbtnShuru.Name = "JJLbtnShuru"
        Me.JJLbtnShuru.Size = New System.Drawing.Size(175, 28)
        Me.JJLbtnShuru.TabIndex = 6
        Me.JJLbtnShuru.Text = "节段参数示意及输入"
        Me.JJLbtnShuru.UseVisualStyleBackColor = False
        '
        'JJLtbName
        '
        Me.JJLtbName.BackColor = System.Drawing.Color.PowderBlue
        Me.JJLtbName.Location = New System.Drawing.Point(330, 24)
        Me.JJLtbName.Name = "JJLtbName"
        Me.JJLtbName.Size = New System.Drawing.Size(130, 26)
        Me.JJLtbName.TabIndex = 5
        Me.JJLtbName.Text = "梁段类型一"
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(248, 34)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(72, 16)
        Me.Label10.TabIndex = 4
        Me.Label10.Text = "节段名称"
        '
        'JJLcbCailiaohao
        '
        Me.JJLcbCailiaohao.BackColor = System.Drawing.Color.PowderBlue
        Me.JJLcbCailiaohao.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.JJLcbCailiaohao.FormattingEnabled = True
        Me.JJLcbCailiaohao.Items.AddRange(New Object() {"Q235", "Q345", "Q390", "Q420"})
        Me.JJLcbCailiaohao.Location = New System.Drawing.Point(79, 61)
        Me.JJLcbCailiaohao.Name = "JJLcbCailiaohao"
        Me.JJLcbCailiaohao.Size = New System.Drawing.Size(66, 24)
        Me.JJLcbCailiaohao.TabIndex = 3
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(9, 69)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(56, 16)
        Me.Label11.TabIndex = 2
        Me.Label11.Text = "材料号"
        '
        'JJLcbBianhao
        '
        Me.JJLcbBianhao.BackColor = System.Drawing.Color.PowderBlue
        Me.JJLcbBianhao.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.JJLcbBianhao.FormattingEnabled = True
        Me.JJLcbBianhao.Location = New System.Drawing.Point(79, 31)
        Me.JJLcbBianhao.Name = "JJLcbBianhao"
        Me.JJLcbBianhao.Size = New System.Drawing.Size(66, 24)
        Me.JJLcbBianhao.TabIndex = 1
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(10, 37)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(40, 16)
        Me.Label12.TabIndex = 0
        Me.Label12.Text = "编号"
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(22, 30)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(104, 16)
        Me.Label14.TabIndex = 5
        Me.Label14.Text = "本跨钢梁布置"
        '
        'JJLtbGangliangbuzhi
        '
        Me.JJLtbGangliangbuzhi.BackColor = System.Drawing.Color.PowderBlue
        Me.JJLtbGangliangbuzhi.Location = New System.Drawing.Point(132, 21)
        Me.JJLtbGangliangbuzhi.Name = "JJLtbGangliangbuzhi"
        Me.JJLtbGangliangbuzhi.Size = New System.Drawing.Size(130, 26)
        Me.JJLtbGangliangbuzhi.TabIndex = 6
        Me.JJLtbGangliangbuzhi.Text = "19@1"
        '
        'JJLtbpg2
        '
        Me.JJLtbpg2.BackColor = System.Drawing.SystemColors.Control
        Me.JJLtbpg2.Controls.Add(Me.JJLdgv1)
        Me.JJLtbpg2.Location = New System.Drawing.Point(4, 25)
        Me.JJLtbpg2.Name = "JJLtbpg2"

    End Sub

End Class
