Partial Class SAMainForm
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponentPart3()
        Dim DataGridViewCellStyle5 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.JJLtbpg2.Padding = New System.Windows.Forms.Padding(3)
        Me.JJLtbpg2.Size = New System.Drawing.Size(802, 349)
        Me.JJLtbpg2.TabIndex = 1
        Me.JJLtbpg2.Text = "混凝土梁"
        '
        'JJLdgv1
        '
        Me.JJLdgv1.AllowUserToAddRows = False
        Me.JJLdgv1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        DataGridViewCellStyle5.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle5.BackColor = System.Drawing.Color.PowderBlue
        DataGridViewCellStyle5.Font = New System.Drawing.Font("宋体", 12.0!)
        DataGridViewCellStyle5.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle5.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle5.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle5.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.JJLdgv1.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle5
        Me.JJLdgv1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.JJLdgv1.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Column1, Me.Column2, Me.Column3, Me.Column4, Me.Column5, Me.Column6, Me.Column7, Me.Column8})
        Me.JJLdgv1.ContextMenuStrip = Me.ContextMenuStrip1
        Me.JJLdgv1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.JJLdgv1.Location = New System.Drawing.Point(3, 3)
        Me.JJLdgv1.Name = "JJLdgv1"
        Me.JJLdgv1.RowHeadersVisible = False
        Me.JJLdgv1.RowTemplate.Height = 23
        Me.JJLdgv1.Size = New System.Drawing.Size(796, 343)
        Me.JJLdgv1.TabIndex = 6
        '
        'Column1
        '
        Me.Column1.HeaderText = "梁段"
        Me.Column1.Name = "Column1"
        Me.Column1.ReadOnly = True
        Me.Column1.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Column1.Width = 70
        '
        'Column2
        '
        Me.Column2.HeaderText = "材料号"
        Me.Column2.Items.AddRange(New Object() {"C15", "C20", "C25", "C35", "C40", "C45", "C50", "C55", "C60", "C65", "C70", "C75", "C80"})
        Me.Column2.Name = "Column2"
        Me.Column2.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.Column2.Width = 90
        '
        'Column3
        '
        Me.Column3.HeaderText = "i截面"
        Me.Column3.Name = "Column3"
        Me.Column3.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.Column3.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Column3.Width = 90
        '
        'Column4
        '
        Me.Column4.HeaderText = "j截面"
        Me.Column4.Name = "Column4"
        Me.Column4.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.Column4.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Column4.Width = 90
        '
        'Column5
        '
        Me.Column5.HeaderText = "单元划分"
        Me.Column5.Name = "Column5"
        Me.Column5.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'Column6
        '
        Me.Column6.FillWeight = 150.0!
        Me.Column6.HeaderText = "横隔板截面"
        Me.Column6.Name = "Column6"
        Me.Column6.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.Column6.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Column6.Width = 95
        '
        'Column7
        '
        Me.Column7.HeaderText = "横隔板布置"
        Me.Column7.Name = "Column7"
        Me.Column7.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Column7.Width = 250
        '
        'Column8
        '
        Me.Column8.HeaderText = "单位长度重量"
        Me.Column8.Name = "Column8"
        Me.Column8.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Column8.Width = 150
        '
        'Button3
        '
        Me.Button3.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.Button3.Location = New System.Drawing.Point(345, 7)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(51, 28)
        Me.Button3.TabIndex = 27
        Me.Button3.Text = "还原"
        Me.Button3.UseVisualStyleBackColor = False
        '
        'JJLbtnSave
        '
        Me.JJLbtnSave.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.JJLbtnSave.Location = New System.Drawing.Point(402, 7)
        Me.JJLbtnSave.Name = "JJLbtnSave"
        Me.JJLbtnSave.Size = New System.Drawing.Size(51, 28)
        Me.JJLbtnSave.TabIndex = 23
        Me.JJLbtnSave.Text = "确定"
        Me.JJLbtnSave.UseVisualStyleBackColor = False
        '
        'jjlbtnpm
        '
        Me.jjlbtnpm.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.jjlbtnpm.Location = New System.Drawing.Point(174, 7)
        Me.jjlbtnpm.Name = "jjlbtnpm"
        Me.jjlbtnpm.Size = New System.Drawing.Size(51, 28)
        Me.jjlbtnpm.TabIndex = 28
        Me.jjlbtnpm.Text = "平面"
        Me.jjlbtnpm.UseVisualStyleBackColor = False
        '
        'JJLbtnYulan
        '
        Me.JJLbtnYulan.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.JJLbtnYulan.Location = New System.Drawing.Point(8, 7)
        Me.JJLbtnYulan.Name = "JJLbtnYulan"
        Me.JJLbtnYulan.Size = New System.Drawing.Size(104, 28)
        Me.JJLbtnYulan.TabIndex = 39
        Me.JJLbtnYulan.Text = "预览当前跨梁"
        Me.JJLbtnYulan.UseVisualStyleBackColor = False
        '
        'JJLbtnqiaoXZ
        '
        Me.JJLbtnqiaoXZ.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.JJLbtnqiaoXZ.Location = New System.Drawing.Point(118, 7)
        Me.JJLbtnqiaoXZ.Name = "JJLbtnqiaoXZ"
        Me.JJLbtnqiaoXZ.Size = New System.Drawing.Size(51, 28)
        Me.JJLbtnqiaoXZ.TabIndex = 20
        Me.JJLbtnqiaoXZ.Text = "立面"
        Me.JJLbtnqiaoXZ.UseVisualStyleBackColor = False
        '
        'JJLbtnHelp
        '
        Me.JJLbtnHelp.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.JJLbtnHelp.Location = New System.Drawing.Point(288, 7)
        Me.JJLbtnHelp.Name = "JJLbtnHelp"
        Me.JJLbtnHelp.Size = New System.Drawing.Size(51, 28)
        Me.JJLbtnHelp.TabIndex = 22
        Me.JJLbtnHelp.Text = "帮助"
        Me.JJLbtnHelp.UseVisualStyleBackColor = False
        '
        'JJLbtnExam
        '
        Me.JJLbtnExam.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.JJLbtnExam.Location = New System.Drawing.Point(231, 7)
        Me.JJLbtnExam.Name = "JJLbtnExam"
        Me.JJLbtnExam.Size = New System.Drawing.Size(51, 28)
        Me.JJLbtnExam.TabIndex = 21
        Me.JJLbtnExam.Text = "示例"
        Me.JJLbtnExam.UseVisualStyleBackColor = False
        '
        'JJLlbyulan
        '
        Me.JJLlbyulan.AutoSize = True
        Me.JJLlbyulan.Location = New System.Drawing.Point(11, 9)
        Me.JJLlbyulan.Name = "JJLlbyulan"
        Me.JJLlbyulan.Size = New System.Drawing.Size(0, 16)
        Me.JJLlbyulan.TabIndex = 26
        '
        'JJLpic1
        '
        Me.JJLpic1.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.JJLpic1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.JJLpic1.Location = New System.Drawing.Point(0, 0)
        Me.JJLpic1.Name = "JJLpic1"
        Me.JJLpic1.Size = New System.Drawing.Size(812, 185)
        Me.JJLpic1.TabIndex = 25
        Me.JJLpic1.TabStop = False
        '
        'tpgZLDG
        '
        Me.tpgZLDG.BackColor = System.Drawing.Color.Transparent
        Me.tpgZLDG.Controls.Add(Me.SplitContainer4)
        Me.tpgZLDG.Location = New System.Drawing.Point(4, 25)
        Me.tpgZLDG.Name = "tpgZLDG"
        Me.tpgZLDG.Padding = New System.Windows.Forms.Padding(3)
        Me.tpgZLDG.Size = New System.Drawing.Size(820, 669)
        Me.tpgZLDG.TabIndex = 3
        Me.tpgZLDG.Text = "主揽吊杆布置信息"
        Me.tpgZLDG.UseVisualStyleBackColor = True
        '
        'SplitContainer4
        '
        Me.SplitContainer4.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.SplitContainer4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer4.Location = New System.Drawing.Point(3, 3)
        Me.SplitContainer4.Name = "SplitContainer4"
        Me.SplitContainer4.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer4.Panel1
        '
        Me.SplitContainer4.Panel1.Controls.Add(Me.ZLDGtabc)
        '
        'SplitContainer4.Panel2
        '
        Me.SplitContainer4.Panel2.Controls.Add(Me.SplitContainer5)
        Me.SplitContainer4.Panel2.Controls.Add(Me.ZLDGlbyulan)
        Me.SplitContainer4.Size = New System.Drawing.Size(814, 663)
        Me.SplitContainer4.SplitterDistance = 391
        Me.SplitContainer4.TabIndex = 1
        '
        'ZLDGtabc
        '
        Me.ZLDGtabc.Controls.Add(Me.ZLDGtbpgleft)
        Me.ZLDGtabc.Controls.Add(Me.ZLDGtbpgmid1)
        Me.ZLDGtabc.Controls.Add(Me.ZLDGtbpgmid2)
        Me.ZLDGtabc.Controls.Add(Me.ZLDGtbpgmid3)
        Me.ZLDGtabc.Controls.Add(Me.ZLDGtbpgmid4)
        Me.ZLDGtabc.Controls.Add(Me.ZLDGtbpgmid5)
        Me.ZLDGtabc.Controls.Add(Me.ZLDGtbpgright)
        Me.ZLDGtabc.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ZLDGtabc.Location = New System.Drawing.Point(0, 0)
        Me.ZLDGtabc.Name = "ZLDGtabc"
        Me.ZLDGtabc.SelectedIndex = 0
        Me.ZLDGtabc.Size = New System.Drawing.Size(812, 389)
        Me.ZLDGtabc.TabIndex = 0
        '
        'ZLDGtbpgleft
        '
        Me.ZLDGtbpgleft.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.ZLDGtbpgleft.Controls.Add(Me.ZLDGtbldanyuanhuafen)
        Me.ZLDGtbpgleft.Controls.Add(Me.Label72)
        Me.ZLDGtbpgleft.Controls.Add(Me.Label26)
        Me.ZLDGtbpgleft.Controls.Add(Me.ZLDGcblkuacopy)
        Me.ZLDGtbpgleft.Controls.Add(Me.ZLDGbtnlcopy)
        Me.ZLDGtbpgleft.Controls.Add(Me.ZLDGcbldiaogancailiao)
        Me.ZLDGtbpgleft.Controls.Add(Me.ZLDGtbldiaoganbanjing)
        Me.ZLDGtbpgleft.Controls.Add(Me.Label24)
        Me.ZLDGtbpgleft.Controls.Add(Me.Label25)
        Me.ZLDGtbpgleft.Controls.Add(Me.ZLDGcblzhulancailiao)
        Me.ZLDGtbpgleft.Controls.Add(Me.ZLDGtblzhulanbanjing)
        Me.ZLDGtbpgleft.Controls.Add(Me.Label23)
        Me.ZLDGtbpgleft.Controls.Add(Me.Label22)
        Me.ZLDGtbpgleft.Controls.Add(Me.ZLDGrbtnlwu)
        Me.ZLDGtbpgleft.Controls.Add(Me.ZLDGrbtnlyou)
        Me.ZLDGtbpgleft.Controls.Add(Me.ZLDGplleft)
        Me.ZLDGtbpgleft.Location = New System.Drawing.Point(4, 25)
        Me.ZLDGtbpgleft.Name = "ZLDGtbpgleft"
        Me.ZLDGtbpgleft.Padding = New System.Windows.Forms.Padding(3)
        Me.ZLDGtbpgleft.Size = New System.Drawing.Size(804, 360)
        Me.ZLDGtbpgleft.TabIndex = 1
        Me.ZLDGtbpgleft.Text = "左边跨"
        Me.ZLDGtbpgleft.UseVisualStyleBackColor = True
        '
        'ZLDGtbldanyuanhuafen
        '
        Me.ZLDGtbldanyuanhuafen.BackColor = System.Drawing.Color.PowderBlue
        Me.ZLDGtbldanyuanhuafen.Enabled = False
        Me.ZLDGtbldanyuanhuafen.Location = New System.Drawing.Point(720, 227)
        Me.ZLDGtbldanyuanhuafen.Name = "ZLDGtbldanyuanhuafen"
        Me.ZLDGtbldanyuanhuafen.Size = New System.Drawing.Size(58, 26)
        Me.ZLDGtbldanyuanhuafen.TabIndex = 15
        Me.ZLDGtbldanyuanhuafen.Text = "0"
        '
        'Label72
        '
        Me.Label72.AutoSize = True
        Me.Label72.Location = New System.Drawing.Point(635, 235)
        Me.Label72.Name = "Label72"
        Me.Label72.Size = New System.Drawing.Size(88, 16)
        Me.Label72.TabIndex = 14
        Me.Label72.Text = "单元划分数"
        '
        'Label26
        '
        Me.Label26.AutoSize = True
        Me.Label26.Location = New System.Drawing.Point(642, 321)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(136, 16)
        Me.Label26.TabIndex = 13
        Me.Label26.Text = "参数跨数据到本跨"
        '
        'ZLDGcblkuacopy
        '
        Me.ZLDGcblkuacopy.BackColor = System.Drawing.Color.PowderBlue
        Me.ZLDGcblkuacopy.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ZLDGcblkuacopy.FormattingEnabled = True
        Me.ZLDGcblkuacopy.Items.AddRange(New Object() {"右边跨"})
        Me.ZLDGcblkuacopy.Location = New System.Drawing.Point(719, 289)
        Me.ZLDGcblkuacopy.Name = "ZLDGcblkuacopy"
        Me.ZLDGcblkuacopy.Size = New System.Drawing.Size(59, 24)
        Me.ZLDGcblkuacopy.TabIndex = 12
        '
        'ZLDGbtnlcopy
        '
        Me.ZLDGbtnlcopy.Location = New System.Drawing.Point(650, 289)
        Me.ZLDGbtnlcopy.Name = "ZLDGbtnlcopy"
        Me.ZLDGbtnlcopy.Size = New System.Drawing.Size(51, 22)
        Me.ZLDGbtnlcopy.TabIndex = 11
        Me.ZLDGbtnlcopy.Text = "复制"
        Me.ZLDGbtnlcopy.UseVisualStyleBackColor = True
        '
        'ZLDGcbldiaogancailiao
        '
        Me.ZLDGcbldiaogancailiao.BackColor = System.Drawing.Color.PowderBlue
        Me.ZLDGcbldiaogancailiao.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ZLDGcbldiaogancailiao.FormattingEnabled = True
        Me.ZLDGcbldiaogancailiao.Items.AddRange(New Object() {"Q235", "Q345", "Q390", "Q420", "f1860", "f1770", "f1670", "f1570", "f1470", "f930", "f785", "f540"})
        Me.ZLDGcbldiaogancailiao.Location = New System.Drawing.Point(720, 150)
        Me.ZLDGcbldiaogancailiao.Name = "ZLDGcbldiaogancailiao"
        Me.ZLDGcbldiaogancailiao.Size = New System.Drawing.Size(58, 24)
        Me.ZLDGcbldiaogancailiao.TabIndex = 10
        '
        'ZLDGtbldiaoganbanjing
        '
        Me.ZLDGtbldiaoganbanjing.BackColor = System.Drawing.Color.PowderBlue
        Me.ZLDGtbldiaoganbanjing.Location = New System.Drawing.Point(720, 188)
        Me.ZLDGtbldiaoganbanjing.Name = "ZLDGtbldiaoganbanjing"
        Me.ZLDGtbldiaoganbanjing.Size = New System.Drawing.Size(58, 26)
        Me.ZLDGtbldiaoganbanjing.TabIndex = 9
        Me.ZLDGtbldiaoganbanjing.Text = "0"
        '
        'Label24
        '
        Me.Label24.AutoSize = True
        Me.Label24.Location = New System.Drawing.Point(649, 196)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(72, 16)
        Me.Label24.TabIndex = 8
        Me.Label24.Text = "吊杆半径"
        '
        'Label25
        '
        Me.Label25.AutoSize = True
        Me.Label25.Location = New System.Drawing.Point(650, 156)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(72, 16)
        Me.Label25.TabIndex = 7
        Me.Label25.Text = "吊杆材料"
        '
        'ZLDGcblzhulancailiao
        '
        Me.ZLDGcblzhulancailiao.BackColor = System.Drawing.Color.PowderBlue
        Me.ZLDGcblzhulancailiao.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ZLDGcblzhulancailiao.FormattingEnabled = True
        Me.ZLDGcblzhulancailiao.Items.AddRange(New Object() {"Q235", "Q345", "Q390", "Q420", "f1860", "f1770", "f1670", "f1570", "f1470", "f930", "f785", "f540"})
        Me.ZLDGcblzhulancailiao.Location = New System.Drawing.Point(720, 70)
        Me.ZLDGcblzhulancailiao.Name = "ZLDGcblzhulancailiao"
        Me.ZLDGcblzhulancailiao.Size = New System.Drawing.Size(58, 24)
        Me.ZLDGcblzhulancailiao.TabIndex = 6
        '
        'ZLDGtblzhulanbanjing
        '
        Me.ZLDGtblzhulanbanjing.BackColor = System.Drawing.Color.PowderBlue
        Me.ZLDGtblzhulanbanjing.Location = New System.Drawing.Point(720, 107)
        Me.ZLDGtblzhulanbanjing.Name = "ZLDGtblzhulanbanjing"
        Me.ZLDGtblzhulanbanjing.Size = New System.Drawing.Size(58, 26)
        Me.ZLDGtblzhulanbanjing.TabIndex = 5
        Me.ZLDGtblzhulanbanjing.Text = "0"
        '
        'Label23
        '
        Me.Label23.AutoSize = True
        Me.Label23.Location = New System.Drawing.Point(646, 113)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(72, 16)
        Me.Label23.TabIndex = 4
        Me.Label23.Text = "主缆半径"
        '
        'Label22
        '
        Me.Label22.AutoSize = True
        Me.Label22.Location = New System.Drawing.Point(648, 75)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(72, 16)
        Me.Label22.TabIndex = 3
        Me.Label22.Text = "主缆材料"
        '
        'ZLDGrbtnlwu
        '
        Me.ZLDGrbtnlwu.AutoSize = True
        Me.ZLDGrbtnlwu.Location = New System.Drawing.Point(654, 34)
        Me.ZLDGrbtnlwu.Name = "ZLDGrbtnlwu"
        Me.ZLDGrbtnlwu.Size = New System.Drawing.Size(74, 20)
        Me.ZLDGrbtnlwu.TabIndex = 2
        Me.ZLDGrbtnlwu.TabStop = True
        Me.ZLDGrbtnlwu.Text = "无吊杆"
        Me.ZLDGrbtnlwu.UseVisualStyleBackColor = True
        '
        'ZLDGrbtnlyou
        '
        Me.ZLDGrbtnlyou.AutoSize = True
        Me.ZLDGrbtnlyou.Checked = True
        Me.ZLDGrbtnlyou.Location = New System.Drawing.Point(655, 8)
        Me.ZLDGrbtnlyou.Name = "ZLDGrbtnlyou"
        Me.ZLDGrbtnlyou.Size = New System.Drawing.Size(74, 20)
        Me.ZLDGrbtnlyou.TabIndex = 1
        Me.ZLDGrbtnlyou.TabStop = True
        Me.ZLDGrbtnlyou.Text = "有吊杆"
        Me.ZLDGrbtnlyou.UseVisualStyleBackColor = True
        '
        'ZLDGplleft
        '
        Me.ZLDGplleft.BackColor = System.Drawing.SystemColors.Control
        Me.ZLDGplleft.BackgroundImage = My.Resources.Resources.leftkua
        Me.ZLDGplleft.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.ZLDGplleft.Controls.Add(Me.ZLDGtblh2)
        Me.ZLDGplleft.Controls.Add(Me.ZLDGtbld2)
        Me.ZLDGplleft.Controls.Add(Me.ZLDGtblb)
        Me.ZLDGplleft.Controls.Add(Me.ZLDGtbldiaoganbuzhi)
        Me.ZLDGplleft.Controls.Add(Me.ZLDGtbld1)
        Me.ZLDGplleft.Controls.Add(Me.ZLDGtblh1)
        Me.ZLDGplleft.Location = New System.Drawing.Point(3, 6)
        Me.ZLDGplleft.Name = "ZLDGplleft"
        Me.ZLDGplleft.Size = New System.Drawing.Size(627, 359)
        Me.ZLDGplleft.TabIndex = 0
        '
        'ZLDGtblh2
        '
        Me.ZLDGtblh2.BackColor = System.Drawing.Color.PowderBlue
        Me.ZLDGtblh2.Location = New System.Drawing.Point(514, 170)
        Me.ZLDGtblh2.Name = "ZLDGtblh2"
        Me.ZLDGtblh2.Size = New System.Drawing.Size(50, 26)
        Me.ZLDGtblh2.TabIndex = 6
        Me.ZLDGtblh2.Text = "0"
        '
        'ZLDGtbld2
        '
        Me.ZLDGtbld2.BackColor = System.Drawing.Color.PowderBlue
        Me.ZLDGtbld2.Location = New System.Drawing.Point(285, 32)
        Me.ZLDGtbld2.Name = "ZLDGtbld2"
        Me.ZLDGtbld2.Size = New System.Drawing.Size(50, 26)
        Me.ZLDGtbld2.TabIndex = 5
        Me.ZLDGtbld2.Text = "0"
        '
        'ZLDGtblb
        '
        Me.ZLDGtblb.BackColor = System.Drawing.Color.PowderBlue
        Me.ZLDGtblb.Location = New System.Drawing.Point(473, 3)
        Me.ZLDGtblb.Name = "ZLDGtblb"
        Me.ZLDGtblb.Size = New System.Drawing.Size(50, 26)
        Me.ZLDGtblb.TabIndex = 4
        Me.ZLDGtblb.Text = "0"
        '
        'ZLDGtbldiaoganbuzhi
        '
        Me.ZLDGtbldiaoganbuzhi.BackColor = System.Drawing.Color.PowderBlue
        Me.ZLDGtbldiaoganbuzhi.Location = New System.Drawing.Point(317, 312)
        Me.ZLDGtbldiaoganbuzhi.Name = "ZLDGtbldiaoganbuzhi"
        Me.ZLDGtbldiaoganbuzhi.Size = New System.Drawing.Size(150, 26)
        Me.ZLDGtbldiaoganbuzhi.TabIndex = 3
        Me.ZLDGtbldiaoganbuzhi.Text = "1"
        '
        'ZLDGtbld1
        '
        Me.ZLDGtbld1.BackColor = System.Drawing.Color.PowderBlue
        Me.ZLDGtbld1.Location = New System.Drawing.Point(191, 170)
        Me.ZLDGtbld1.Name = "ZLDGtbld1"
        Me.ZLDGtbld1.Size = New System.Drawing.Size(43, 26)
        Me.ZLDGtbld1.TabIndex = 2
        Me.ZLDGtbld1.Text = "0"
        '
        'ZLDGtblh1
        '
        Me.ZLDGtblh1.BackColor = System.Drawing.Color.PowderBlue
        Me.ZLDGtblh1.Location = New System.Drawing.Point(53, 203)
        Me.ZLDGtblh1.Name = "ZLDGtblh1"
        Me.ZLDGtblh1.Size = New System.Drawing.Size(40, 26)
        Me.ZLDGtblh1.TabIndex = 1
        Me.ZLDGtblh1.Text = "0"
        '
        'ZLDGtbpgmid1
        '
        Me.ZLDGtbpgmid1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.ZLDGtbpgmid1.Controls.Add(Me.Label7)
        Me.ZLDGtbpgmid1.Controls.Add(Me.ZLDGcbm1kuacopy)
        Me.ZLDGtbpgmid1.Controls.Add(Me.ZLDGbtnm1copy)
        Me.ZLDGtbpgmid1.Controls.Add(Me.ZLDGtbm1koubanjing)
        Me.ZLDGtbpgmid1.Controls.Add(Me.Label38)
        Me.ZLDGtbpgmid1.Controls.Add(Me.ZLDGcbm1koucailiao)
        Me.ZLDGtbpgmid1.Controls.Add(Me.Label37)
        Me.ZLDGtbpgmid1.Controls.Add(Me.ZLDGcbm1kou)
        Me.ZLDGtbpgmid1.Controls.Add(Me.Label36)
        Me.ZLDGtbpgmid1.Controls.Add(Me.ZLDGcbm1diaogancailiao)
        Me.ZLDGtbpgmid1.Controls.Add(Me.ZLDGtbm1diaoganbanjing)
        Me.ZLDGtbpgmid1.Controls.Add(Me.Label32)
        Me.ZLDGtbpgmid1.Controls.Add(Me.Label33)
        Me.ZLDGtbpgmid1.Controls.Add(Me.ZLDGcbm1zhulancailiao)
        Me.ZLDGtbpgmid1.Controls.Add(Me.ZLDGtbm1zhulanbanjing)
        Me.ZLDGtbpgmid1.Controls.Add(Me.Label34)
        Me.ZLDGtbpgmid1.Controls.Add(Me.Label35)
        Me.ZLDGtbpgmid1.Controls.Add(Me.ZLDGplmid1)
        Me.ZLDGtbpgmid1.Location = New System.Drawing.Point(4, 25)
        Me.ZLDGtbpgmid1.Name = "ZLDGtbpgmid1"
        Me.ZLDGtbpgmid1.Padding = New System.Windows.Forms.Padding(3)
        Me.ZLDGtbpgmid1.Size = New System.Drawing.Size(804, 360)
        Me.ZLDGtbpgmid1.TabIndex = 2
        Me.ZLDGtbpgmid1.Text = "第一主跨"
        Me.ZLDGtbpgmid1.UseVisualStyleBackColor = True
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(814, 335)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(136, 16)
        Me.Label7.TabIndex = 43
        Me.Label7.Text = "参数跨数据到本跨"
        '
        'ZLDGcbm1kuacopy
        '
        Me.ZLDGcbm1kuacopy.BackColor = System.Drawing.Color.PowderBlue
        Me.ZLDGcbm1kuacopy.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ZLDGcbm1kuacopy.FormattingEnabled = True
        Me.ZLDGcbm1kuacopy.Location = New System.Drawing.Point(883, 308)
        Me.ZLDGcbm1kuacopy.Name = "ZLDGcbm1kuacopy"
        Me.ZLDGcbm1kuacopy.Size = New System.Drawing.Size(52, 24)
        Me.ZLDGcbm1kuacopy.TabIndex = 40
        '
        'ZLDGbtnm1copy
        '
        Me.ZLDGbtnm1copy.Location = New System.Drawing.Point(807, 308)
        Me.ZLDGbtnm1copy.Name = "ZLDGbtnm1copy"
        Me.ZLDGbtnm1copy.Size = New System.Drawing.Size(51, 22)
        Me.ZLDGbtnm1copy.TabIndex = 39
        Me.ZLDGbtnm1copy.Text = "复制"
        Me.ZLDGbtnm1copy.UseVisualStyleBackColor = True
        '
        'ZLDGtbm1koubanjing
        '
        Me.ZLDGtbm1koubanjing.BackColor = System.Drawing.Color.PowderBlue
        Me.ZLDGtbm1koubanjing.Location = New System.Drawing.Point(890, 246)
        Me.ZLDGtbm1koubanjing.Name = "ZLDGtbm1koubanjing"
        Me.ZLDGtbm1koubanjing.Size = New System.Drawing.Size(52, 26)
        Me.ZLDGtbm1koubanjing.TabIndex = 38
        Me.ZLDGtbm1koubanjing.Text = "0"
        '
        'Label38
        '
        Me.Label38.AutoSize = True
        Me.Label38.Location = New System.Drawing.Point(801, 257)
        Me.Label38.Name = "Label38"
        Me.Label38.Size = New System.Drawing.Size(88, 16)
        Me.Label38.TabIndex = 37
        Me.Label38.Text = "中央扣半径"
        '
        'ZLDGcbm1koucailiao
        '
        Me.ZLDGcbm1koucailiao.BackColor = System.Drawing.Color.PowderBlue
        Me.ZLDGcbm1koucailiao.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ZLDGcbm1koucailiao.FormattingEnabled = True
        Me.ZLDGcbm1koucailiao.Items.AddRange(New Object() {"Q235", "Q345", "Q390", "Q420", "f1860", "f1770", "f1670", "f1570", "f1470", "f930", "f785", "f540"})
        Me.ZLDGcbm1koucailiao.Location = New System.Drawing.Point(890, 214)
        Me.ZLDGcbm1koucailiao.Name = "ZLDGcbm1koucailiao"
        Me.ZLDGcbm1koucailiao.Size = New System.Drawing.Size(52, 24)
        Me.ZLDGcbm1koucailiao.TabIndex = 36
        '
        'Label37
        '
        Me.Label37.AutoSize = True
        Me.Label37.Location = New System.Drawing.Point(801, 222)
        Me.Label37.Name = "Label37"
        Me.Label37.Size = New System.Drawing.Size(88, 16)
        Me.Label37.TabIndex = 35
        Me.Label37.Text = "中央扣材料"
        '
        'ZLDGcbm1kou
        '
        Me.ZLDGcbm1kou.BackColor = System.Drawing.Color.PowderBlue
        Me.ZLDGcbm1kou.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ZLDGcbm1kou.FormattingEnabled = True
        Me.ZLDGcbm1kou.Items.AddRange(New Object() {"有", "无"})
        Me.ZLDGcbm1kou.Location = New System.Drawing.Point(890, 174)
        Me.ZLDGcbm1kou.Name = "ZLDGcbm1kou"
        Me.ZLDGcbm1kou.Size = New System.Drawing.Size(52, 24)
        Me.ZLDGcbm1kou.TabIndex = 34
        '
        'Label36
        '
        Me.Label36.AutoSize = True
        Me.Label36.Location = New System.Drawing.Point(801, 182)
        Me.Label36.Name = "Label36"
        Me.Label36.Size = New System.Drawing.Size(88, 16)
        Me.Label36.TabIndex = 32
        Me.Label36.Text = "有无中央扣"
        '
        'ZLDGcbm1diaogancailiao
        '
        Me.ZLDGcbm1diaogancailiao.BackColor = System.Drawing.Color.PowderBlue
        Me.ZLDGcbm1diaogancailiao.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ZLDGcbm1diaogancailiao.FormattingEnabled = True
        Me.ZLDGcbm1diaogancailiao.Items.AddRange(New Object() {"Q235", "Q345", "Q390", "Q420", "f1860", "f1770", "f1670", "f1570", "f1470", "f930", "f785", "f540"})
        Me.ZLDGcbm1diaogancailiao.Location = New System.Drawing.Point(890, 91)
        Me.ZLDGcbm1diaogancailiao.Name = "ZLDGcbm1diaogancailiao"
        Me.ZLDGcbm1diaogancailiao.Size = New System.Drawing.Size(52, 24)
        Me.ZLDGcbm1diaogancailiao.TabIndex = 31
        '
        'ZLDGtbm1diaoganbanjing
        '
        Me.ZLDGtbm1diaoganbanjing.BackColor = System.Drawing.Color.PowderBlue
        Me.ZLDGtbm1diaoganbanjing.Location = New System.Drawing.Point(890, 130)
        Me.ZLDGtbm1diaoganbanjing.Name = "ZLDGtbm1diaoganbanjing"
        Me.ZLDGtbm1diaoganbanjing.Size = New System.Drawing.Size(52, 26)
        Me.ZLDGtbm1diaoganbanjing.TabIndex = 30
        Me.ZLDGtbm1diaoganbanjing.Text = "0"
        '
        'Label32
        '
        Me.Label32.AutoSize = True
        Me.Label32.Location = New System.Drawing.Point(814, 139)
        Me.Label32.Name = "Label32"
        Me.Label32.Size = New System.Drawing.Size(72, 16)
        Me.Label32.TabIndex = 29
        Me.Label32.Text = "吊杆半径"
        '
        'Label33
        '
        Me.Label33.AutoSize = True
        Me.Label33.Location = New System.Drawing.Point(814, 99)
        Me.Label33.Name = "Label33"
        Me.Label33.Size = New System.Drawing.Size(72, 16)
        Me.Label33.TabIndex = 28
        Me.Label33.Text = "吊杆材料"
        '
        'ZLDGcbm1zhulancailiao
        '
        Me.ZLDGcbm1zhulancailiao.BackColor = System.Drawing.Color.PowderBlue
        Me.ZLDGcbm1zhulancailiao.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ZLDGcbm1zhulancailiao.FormattingEnabled = True
        Me.ZLDGcbm1zhulancailiao.Items.AddRange(New Object() {"Q235", "Q345", "Q390", "Q420", "f1860", "f1770", "f1670", "f1570", "f1470", "f930", "f785", "f540"})
        Me.ZLDGcbm1zhulancailiao.Location = New System.Drawing.Point(890, 10)
        Me.ZLDGcbm1zhulancailiao.Name = "ZLDGcbm1zhulancailiao"
        Me.ZLDGcbm1zhulancailiao.Size = New System.Drawing.Size(52, 24)
        Me.ZLDGcbm1zhulancailiao.TabIndex = 27
        '
        'ZLDGtbm1zhulanbanjing
        '
        Me.ZLDGtbm1zhulanbanjing.BackColor = System.Drawing.Color.PowderBlue
        Me.ZLDGtbm1zhulanbanjing.Location = New System.Drawing.Point(890, 49)
        Me.ZLDGtbm1zhulanbanjing.Name = "ZLDGtbm1zhulanbanjing"
        Me.ZLDGtbm1zhulanbanjing.Size = New System.Drawing.Size(52, 26)
        Me.ZLDGtbm1zhulanbanjing.TabIndex = 26
        Me.ZLDGtbm1zhulanbanjing.Text = "0"
        '
        'Label34
        '
        Me.Label34.AutoSize = True
        Me.Label34.Location = New System.Drawing.Point(812, 58)
        Me.Label34.Name = "Label34"
        Me.Label34.Size = New System.Drawing.Size(72, 16)
        Me.Label34.TabIndex = 25
        Me.Label34.Text = "主缆半径"
        '
        'Label35
        '
        Me.Label35.AutoSize = True
        Me.Label35.Location = New System.Drawing.Point(812, 18)
        Me.Label35.Name = "Label35"
        Me.Label35.Size = New System.Drawing.Size(72, 16)
        Me.Label35.TabIndex = 24
        Me.Label35.Text = "主缆材料"
        '
        'ZLDGplmid1
        '
        Me.ZLDGplmid1.BackColor = System.Drawing.SystemColors.Control
        Me.ZLDGplmid1.BackgroundImage = My.Resources.Resources.midkua
        Me.ZLDGplmid1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.ZLDGplmid1.Controls.Add(Me.ZLDGtbm1h3)
        Me.ZLDGplmid1.Controls.Add(Me.ZLDGtbm1d1)
        Me.ZLDGplmid1.Controls.Add(Me.ZLDGtbm1h1)
        Me.ZLDGplmid1.Controls.Add(Me.ZLDGtbm1s1)
        Me.ZLDGplmid1.Controls.Add(Me.ZLDGtbm1diaoganbuzhi)
        Me.ZLDGplmid1.Controls.Add(Me.ZLDGtbm1h2)
        Me.ZLDGplmid1.Controls.Add(Me.ZLDGtbm1d2)
        Me.ZLDGplmid1.Controls.Add(Me.ZLDGtbm1b2)
        Me.ZLDGplmid1.Controls.Add(Me.ZLDGtbm1b1)
        Me.ZLDGplmid1.Location = New System.Drawing.Point(9, 6)
        Me.ZLDGplmid1.Name = "ZLDGplmid1"
        Me.ZLDGplmid1.Size = New System.Drawing.Size(757, 345)
        Me.ZLDGplmid1.TabIndex = 1
        '
        'ZLDGtbm1h3
        '
        Me.ZLDGtbm1h3.BackColor = System.Drawing.Color.PowderBlue
        Me.ZLDGtbm1h3.Location = New System.Drawing.Point(609, 133)
        Me.ZLDGtbm1h3.Name = "ZLDGtbm1h3"
        Me.ZLDGtbm1h3.Size = New System.Drawing.Size(41, 26)
        Me.ZLDGtbm1h3.TabIndex = 8
        Me.ZLDGtbm1h3.Text = "0"
        '
        'ZLDGtbm1d1
        '
        Me.ZLDGtbm1d1.BackColor = System.Drawing.Color.PowderBlue
        Me.ZLDGtbm1d1.Location = New System.Drawing.Point(463, 133)
        Me.ZLDGtbm1d1.Name = "ZLDGtbm1d1"
        Me.ZLDGtbm1d1.Size = New System.Drawing.Size(42, 26)
        Me.ZLDGtbm1d1.TabIndex = 7
        Me.ZLDGtbm1d1.Text = "0"
        '
        'ZLDGtbm1h1
        '
        Me.ZLDGtbm1h1.BackColor = System.Drawing.Color.PowderBlue
        Me.ZLDGtbm1h1.Location = New System.Drawing.Point(415, 196)
        Me.ZLDGtbm1h1.Name = "ZLDGtbm1h1"
        Me.ZLDGtbm1h1.Size = New System.Drawing.Size(36, 26)
        Me.ZLDGtbm1h1.TabIndex = 6
        Me.ZLDGtbm1h1.Text = "0"
        '
        'ZLDGtbm1s1
        '
        Me.ZLDGtbm1s1.BackColor = System.Drawing.Color.PowderBlue
        Me.ZLDGtbm1s1.Location = New System.Drawing.Point(299, 229)
        Me.ZLDGtbm1s1.Name = "ZLDGtbm1s1"
        Me.ZLDGtbm1s1.Size = New System.Drawing.Size(44, 26)
        Me.ZLDGtbm1s1.TabIndex = 5
        Me.ZLDGtbm1s1.Text = "0"
        '
        'ZLDGtbm1diaoganbuzhi
        '
        Me.ZLDGtbm1diaoganbuzhi.BackColor = System.Drawing.Color.PowderBlue
        Me.ZLDGtbm1diaoganbuzhi.Location = New System.Drawing.Point(446, 260)
        Me.ZLDGtbm1diaoganbuzhi.Name = "ZLDGtbm1diaoganbuzhi"
        Me.ZLDGtbm1diaoganbuzhi.Size = New System.Drawing.Size(189, 26)
        Me.ZLDGtbm1diaoganbuzhi.TabIndex = 4
        Me.ZLDGtbm1diaoganbuzhi.Text = "1"
        '
        'ZLDGtbm1h2
        '
        Me.ZLDGtbm1h2.BackColor = System.Drawing.Color.PowderBlue
        Me.ZLDGtbm1h2.Location = New System.Drawing.Point(146, 133)
        Me.ZLDGtbm1h2.Name = "ZLDGtbm1h2"
        Me.ZLDGtbm1h2.Size = New System.Drawing.Size(35, 26)
        Me.ZLDGtbm1h2.TabIndex = 3
        Me.ZLDGtbm1h2.Text = "0"
        '
        'ZLDGtbm1d2
        '
        Me.ZLDGtbm1d2.BackColor = System.Drawing.Color.PowderBlue
        Me.ZLDGtbm1d2.Location = New System.Drawing.Point(220, 22)
        Me.ZLDGtbm1d2.Name = "ZLDGtbm1d2"
        Me.ZLDGtbm1d2.Size = New System.Drawing.Size(34, 26)
        Me.ZLDGtbm1d2.TabIndex = 2
        Me.ZLDGtbm1d2.Text = "0"
        '
        'ZLDGtbm1b2
        '
        Me.ZLDGtbm1b2.BackColor = System.Drawing.Color.PowderBlue
        Me.ZLDGtbm1b2.Location = New System.Drawing.Point(670, 12)
        Me.ZLDGtbm1b2.Name = "ZLDGtbm1b2"
        Me.ZLDGtbm1b2.Size = New System.Drawing.Size(38, 26)
        Me.ZLDGtbm1b2.TabIndex = 1
        Me.ZLDGtbm1b2.Text = "0"
        '
        'ZLDGtbm1b1
        '
        Me.ZLDGtbm1b1.BackColor = System.Drawing.Color.PowderBlue
        Me.ZLDGtbm1b1.Location = New System.Drawing.Point(49, 9)
        Me.ZLDGtbm1b1.Name = "ZLDGtbm1b1"
        Me.ZLDGtbm1b1.Size = New System.Drawing.Size(39, 26)
        Me.ZLDGtbm1b1.TabIndex = 0
        Me.ZLDGtbm1b1.Text = "0"
        '
        'ZLDGtbpgmid2
        '
        Me.ZLDGtbpgmid2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.ZLDGtbpgmid2.Controls.Add(Me.Label39)
        Me.ZLDGtbpgmid2.Controls.Add(Me.ZLDGcbm2kuacopy)
        Me.ZLDGtbpgmid2.Controls.Add(Me.ZLDGbtnm2copy)
        Me.ZLDGtbpgmid2.Controls.Add(Me.ZLDGtbm2koubanjing)
        Me.ZLDGtbpgmid2.Controls.Add(Me.Label41)
        Me.ZLDGtbpgmid2.Controls.Add(Me.ZLDGcbm2koucailiao)
        Me.ZLDGtbpgmid2.Controls.Add(Me.Label42)
        Me.ZLDGtbpgmid2.Controls.Add(Me.ZLDGcbm2kou)
        Me.ZLDGtbpgmid2.Controls.Add(Me.Label43)
        Me.ZLDGtbpgmid2.Controls.Add(Me.ZLDGcbm2diaogancailiao)
        Me.ZLDGtbpgmid2.Controls.Add(Me.ZLDGtbm2diaoganbanjing)
        Me.ZLDGtbpgmid2.Controls.Add(Me.Label44)
        Me.ZLDGtbpgmid2.Controls.Add(Me.Label45)
        Me.ZLDGtbpgmid2.Controls.Add(Me.ZLDGcbm2zhulancailiao)
        Me.ZLDGtbpgmid2.Controls.Add(Me.ZLDGtbm2zhulanbanjing)
        Me.ZLDGtbpgmid2.Controls.Add(Me.Label46)
        Me.ZLDGtbpgmid2.Controls.Add(Me.Label47)
        Me.ZLDGtbpgmid2.Controls.Add(Me.Panel8)
        Me.ZLDGtbpgmid2.Location = New System.Drawing.Point(4, 25)
        Me.ZLDGtbpgmid2.Name = "ZLDGtbpgmid2"
        Me.ZLDGtbpgmid2.Padding = New System.Windows.Forms.Padding(3)
        Me.ZLDGtbpgmid2.Size = New System.Drawing.Size(804, 360)
        Me.ZLDGtbpgmid2.TabIndex = 3
        Me.ZLDGtbpgmid2.Text = "第二主跨"
        Me.ZLDGtbpgmid2.UseVisualStyleBackColor = True
        '
        'Label39
        '
        Me.Label39.AutoSize = True
        Me.Label39.Location = New System.Drawing.Point(814, 333)
        Me.Label39.Name = "Label39"
        Me.Label39.Size = New System.Drawing.Size(136, 16)
        Me.Label39.TabIndex = 60
        Me.Label39.Text = "参数跨数据到本跨"
        '
        'ZLDGcbm2kuacopy
        '
        Me.ZLDGcbm2kuacopy.BackColor = System.Drawing.Color.PowderBlue
        Me.ZLDGcbm2kuacopy.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ZLDGcbm2kuacopy.FormattingEnabled = True
        Me.ZLDGcbm2kuacopy.Items.AddRange(New Object() {"第一主跨", "第三主跨", "第四主跨", "第五主跨"})
        Me.ZLDGcbm2kuacopy.Location = New System.Drawing.Point(864, 305)
        Me.ZLDGcbm2kuacopy.Name = "ZLDGcbm2kuacopy"
        Me.ZLDGcbm2kuacopy.Size = New System.Drawing.Size(52, 24)
        Me.ZLDGcbm2kuacopy.TabIndex = 57
        '
        'ZLDGbtnm2copy
        '
        Me.ZLDGbtnm2copy.Location = New System.Drawing.Point(807, 305)
        Me.ZLDGbtnm2copy.Name = "ZLDGbtnm2copy"
        Me.ZLDGbtnm2copy.Size = New System.Drawing.Size(51, 22)
        Me.ZLDGbtnm2copy.TabIndex = 56
        Me.ZLDGbtnm2copy.Text = "复制"
        Me.ZLDGbtnm2copy.UseVisualStyleBackColor = True
        '
        'ZLDGtbm2koubanjing
        '
        Me.ZLDGtbm2koubanjing.BackColor = System.Drawing.Color.PowderBlue
        Me.ZLDGtbm2koubanjing.Location = New System.Drawing.Point(892, 246)
        Me.ZLDGtbm2koubanjing.Name = "ZLDGtbm2koubanjing"
        Me.ZLDGtbm2koubanjing.Size = New System.Drawing.Size(52, 26)
        Me.ZLDGtbm2koubanjing.TabIndex = 55
        Me.ZLDGtbm2koubanjing.Text = "0"
        '
        'Label41
        '
        Me.Label41.AutoSize = True
        Me.Label41.Location = New System.Drawing.Point(801, 256)
        Me.Label41.Name = "Label41"
        Me.Label41.Size = New System.Drawing.Size(88, 16)
        Me.Label41.TabIndex = 54
        Me.Label41.Text = "中央扣半径"
        '
        'ZLDGcbm2koucailiao
        '
        Me.ZLDGcbm2koucailiao.BackColor = System.Drawing.Color.PowderBlue
        Me.ZLDGcbm2koucailiao.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ZLDGcbm2koucailiao.FormattingEnabled = True
        Me.ZLDGcbm2koucailiao.Items.AddRange(New Object() {"Q235", "Q345", "Q390", "Q420", "f1860", "f1770", "f1670", "f1570", "f1470", "f930", "f785", "f540"})
        Me.ZLDGcbm2koucailiao.Location = New System.Drawing.Point(892, 213)
        Me.ZLDGcbm2koucailiao.Name = "ZLDGcbm2koucailiao"
        Me.ZLDGcbm2koucailiao.Size = New System.Drawing.Size(52, 24)
        Me.ZLDGcbm2koucailiao.TabIndex = 53
        '
        'Label42
        '
        Me.Label42.AutoSize = True
        Me.Label42.Location = New System.Drawing.Point(801, 221)
        Me.Label42.Name = "Label42"
        Me.Label42.Size = New System.Drawing.Size(88, 16)
        Me.Label42.TabIndex = 52
        Me.Label42.Text = "中央扣材料"
        '
        'ZLDGcbm2kou
        '
        Me.ZLDGcbm2kou.BackColor = System.Drawing.Color.PowderBlue
        Me.ZLDGcbm2kou.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ZLDGcbm2kou.FormattingEnabled = True
        Me.ZLDGcbm2kou.Items.AddRange(New Object() {"有", "无"})
        Me.ZLDGcbm2kou.Location = New System.Drawing.Point(892, 174)
        Me.ZLDGcbm2kou.Name = "ZLDGcbm2kou"
        Me.ZLDGcbm2kou.Size = New System.Drawing.Size(52, 24)
        Me.ZLDGcbm2kou.TabIndex = 51
        '
        'Label43
        '
        Me.Label43.AutoSize = True
        Me.Label43.Location = New System.Drawing.Point(801, 182)
        Me.Label43.Name = "Label43"
        Me.Label43.Size = New System.Drawing.Size(88, 16)
        Me.Label43.TabIndex = 50
        Me.Label43.Text = "有无中央扣"
        '
        'ZLDGcbm2diaogancailiao
        '
        Me.ZLDGcbm2diaogancailiao.BackColor = System.Drawing.Color.PowderBlue
        Me.ZLDGcbm2diaogancailiao.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ZLDGcbm2diaogancailiao.FormattingEnabled = True
        Me.ZLDGcbm2diaogancailiao.Items.AddRange(New Object() {"Q235", "Q345", "Q390", "Q420", "f1860", "f1770", "f1670", "f1570", "f1470", "f930", "f785", "f540"})
        Me.ZLDGcbm2diaogancailiao.Location = New System.Drawing.Point(892, 91)
        Me.ZLDGcbm2diaogancailiao.Name = "ZLDGcbm2diaogancailiao"
        Me.ZLDGcbm2diaogancailiao.Size = New System.Drawing.Size(52, 24)
        Me.ZLDGcbm2diaogancailiao.TabIndex = 49
        '
        'ZLDGtbm2diaoganbanjing
        '
        Me.ZLDGtbm2diaoganbanjing.BackColor = System.Drawing.Color.PowderBlue
        Me.ZLDGtbm2diaoganbanjing.Location = New System.Drawing.Point(892, 129)
        Me.ZLDGtbm2diaoganbanjing.Name = "ZLDGtbm2diaoganbanjing"
        Me.ZLDGtbm2diaoganbanjing.Size = New System.Drawing.Size(52, 26)
        Me.ZLDGtbm2diaoganbanjing.TabIndex = 48
        Me.ZLDGtbm2diaoganbanjing.Text = "0"
        '
        'Label44
        '
        Me.Label44.AutoSize = True
        Me.Label44.Location = New System.Drawing.Point(817, 139)
        Me.Label44.Name = "Label44"
        Me.Label44.Size = New System.Drawing.Size(72, 16)
        Me.Label44.TabIndex = 47
        Me.Label44.Text = "吊杆半径"
        '
        'Label45
        '
        Me.Label45.AutoSize = True
        Me.Label45.Location = New System.Drawing.Point(817, 99)
        Me.Label45.Name = "Label45"
        Me.Label45.Size = New System.Drawing.Size(72, 16)
        Me.Label45.TabIndex = 46
        Me.Label45.Text = "吊杆材料"
        '
        'ZLDGcbm2zhulancailiao
        '
        Me.ZLDGcbm2zhulancailiao.BackColor = System.Drawing.Color.PowderBlue
        Me.ZLDGcbm2zhulancailiao.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ZLDGcbm2zhulancailiao.FormattingEnabled = True
        Me.ZLDGcbm2zhulancailiao.Items.AddRange(New Object() {"Q235", "Q345", "Q390", "Q420", "f1860", "f1770", "f1670", "f1570", "f1470", "f930", "f785", "f540"})
        Me.ZLDGcbm2zhulancailiao.Location = New System.Drawing.Point(892, 10)
        Me.ZLDGcbm2zhulancailiao.Name = "ZLDGcbm2zhulancailiao"
        Me.ZLDGcbm2zhulancailiao.Size = New System.Drawing.Size(52, 24)
        Me.ZLDGcbm2zhulancailiao.TabIndex = 45
        '
        'ZLDGtbm2zhulanbanjing
        '
        Me.ZLDGtbm2zhulanbanjing.BackColor = System.Drawing.Color.PowderBlue
        Me.ZLDGtbm2zhulanbanjing.Location = New System.Drawing.Point(892, 48)
        Me.ZLDGtbm2zhulanbanjing.Name = "ZLDGtbm2zhulanbanjing"
        Me.ZLDGtbm2zhulanbanjing.Size = New System.Drawing.Size(52, 26)
        Me.ZLDGtbm2zhulanbanjing.TabIndex = 44
        Me.ZLDGtbm2zhulanbanjing.Text = "0"
        '
        'Label46
        '
        Me.Label46.AutoSize = True
        Me.Label46.Location = New System.Drawing.Point(814, 58)
        Me.Label46.Name = "Label46"
        Me.Label46.Size = New System.Drawing.Size(72, 16)
        Me.Label46.TabIndex = 43
        Me.Label46.Text = "主缆半径"
        '
        'Label47
        '
        Me.Label47.AutoSize = True
        Me.Label47.Location = New System.Drawing.Point(814, 18)
        Me.Label47.Name = "Label47"
        Me.Label47.Size = New System.Drawing.Size(72, 16)
        Me.Label47.TabIndex = 42
        Me.Label47.Text = "主缆材料"
        '
        'Panel8
        '
        Me.Panel8.BackColor = System.Drawing.SystemColors.Control
        Me.Panel8.BackgroundImage = My.Resources.Resources.midkua
        Me.Panel8.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Panel8.Controls.Add(Me.ZLDGtbm2h3)
        Me.Panel8.Controls.Add(Me.ZLDGtbm2d1)
        Me.Panel8.Controls.Add(Me.ZLDGtbm2h1)
        Me.Panel8.Controls.Add(Me.ZLDGtbm2s1)
        Me.Panel8.Controls.Add(Me.ZLDGtbm2diaoganbuzhi)
        Me.Panel8.Controls.Add(Me.ZLDGtbm2h2)
        Me.Panel8.Controls.Add(Me.ZLDGtbm2d2)
        Me.Panel8.Controls.Add(Me.ZLDGtbm2b2)
        Me.Panel8.Controls.Add(Me.ZLDGtbm2b1)
        Me.Panel8.Location = New System.Drawing.Point(10, 6)
        Me.Panel8.Name = "Panel8"
        Me.Panel8.Size = New System.Drawing.Size(757, 345)
        Me.Panel8.TabIndex = 2
        '
        'ZLDGtbm2h3
        '
        Me.ZLDGtbm2h3.BackColor = System.Drawing.Color.PowderBlue
        Me.ZLDGtbm2h3.Location = New System.Drawing.Point(608, 133)
        Me.ZLDGtbm2h3.Name = "ZLDGtbm2h3"
        Me.ZLDGtbm2h3.Size = New System.Drawing.Size(33, 26)
        Me.ZLDGtbm2h3.TabIndex = 8
        Me.ZLDGtbm2h3.Text = "0"
        '
        'ZLDGtbm2d1
        '
        Me.ZLDGtbm2d1.BackColor = System.Drawing.Color.PowderBlue
        Me.ZLDGtbm2d1.Location = New System.Drawing.Point(463, 133)
        Me.ZLDGtbm2d1.Name = "ZLDGtbm2d1"
        Me.ZLDGtbm2d1.Size = New System.Drawing.Size(33, 26)
        Me.ZLDGtbm2d1.TabIndex = 7
        Me.ZLDGtbm2d1.Text = "0"
        '
        'ZLDGtbm2h1
        '
        Me.ZLDGtbm2h1.BackColor = System.Drawing.Color.PowderBlue
        Me.ZLDGtbm2h1.Location = New System.Drawing.Point(419, 195)
        Me.ZLDGtbm2h1.Name = "ZLDGtbm2h1"
        Me.ZLDGtbm2h1.Size = New System.Drawing.Size(35, 26)
        Me.ZLDGtbm2h1.TabIndex = 6
        Me.ZLDGtbm2h1.Text = "0"
        '
        'ZLDGtbm2s1
        '
        Me.ZLDGtbm2s1.BackColor = System.Drawing.Color.PowderBlue
        Me.ZLDGtbm2s1.Location = New System.Drawing.Point(311, 228)
        Me.ZLDGtbm2s1.Name = "ZLDGtbm2s1"
        Me.ZLDGtbm2s1.Size = New System.Drawing.Size(34, 26)
        Me.ZLDGtbm2s1.TabIndex = 5
        Me.ZLDGtbm2s1.Text = "0"
        '
        'ZLDGtbm2diaoganbuzhi
        '
        Me.ZLDGtbm2diaoganbuzhi.BackColor = System.Drawing.Color.PowderBlue
        Me.ZLDGtbm2diaoganbuzhi.Location = New System.Drawing.Point(442, 259)
        Me.ZLDGtbm2diaoganbuzhi.Name = "ZLDGtbm2diaoganbuzhi"
    End Sub
End Class
