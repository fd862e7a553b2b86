<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class yuyingli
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(yuyingli))
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.Command4 = New System.Windows.Forms.Button()
        Me.Command1 = New System.Windows.Forms.Button()
        Me.Button = New System.Windows.Forms.Button()
        Me.Ok = New System.Windows.Forms.Button()
        Me.GangJinZuShu = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Command2 = New System.Windows.Forms.Button()
        Me.SplitContainer2 = New System.Windows.Forms.SplitContainer()
        Me.GANJIN = New System.Windows.Forms.DataGridView()
        Me.CmsRightMenu = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.SplitContainer3 = New System.Windows.Forms.SplitContainer()
        Me.SplitContainer5 = New System.Windows.Forms.SplitContainer()
        Me.DuiCheng0 = New System.Windows.Forms.RadioButton()
        Me.DuiCheng1 = New System.Windows.Forms.RadioButton()
        Me.GJDXSHU = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.DAOXIAN2 = New System.Windows.Forms.DataGridView()
        Me.DataGridViewTextBoxColumn1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn2 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn3 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn4 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn5 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column9 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column7 = New System.Windows.Forms.DataGridViewComboBoxColumn()
        Me.SplitContainer4 = New System.Windows.Forms.SplitContainer()
        Me.CF1470 = New System.Windows.Forms.Button()
        Me.CF1570 = New System.Windows.Forms.Button()
        Me.CF1670 = New System.Windows.Forms.Button()
        Me.CF1770 = New System.Windows.Forms.Button()
        Me.CF1860 = New System.Windows.Forms.Button()
        Me.LIXUESHU = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.CR235 = New System.Windows.Forms.Button()
        Me.CHRB335 = New System.Windows.Forms.Button()
        Me.CHRB400 = New System.Windows.Forms.Button()
        Me.F540 = New System.Windows.Forms.Button()
        Me.F785 = New System.Windows.Forms.Button()
        Me.F930 = New System.Windows.Forms.Button()
        Me.LIXUE = New System.Windows.Forms.DataGridView()
        Me.Column6 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column10 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column8 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.Column1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column2 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column3 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column14 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column4 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column11 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column12 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column5 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column13 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        Me.SplitContainer2.Panel1.SuspendLayout()
        Me.SplitContainer2.Panel2.SuspendLayout()
        Me.SplitContainer2.SuspendLayout()
        CType(Me.GANJIN, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer3.Panel1.SuspendLayout()
        Me.SplitContainer3.Panel2.SuspendLayout()
        Me.SplitContainer3.SuspendLayout()
        Me.SplitContainer5.Panel1.SuspendLayout()
        Me.SplitContainer5.Panel2.SuspendLayout()
        Me.SplitContainer5.SuspendLayout()
        CType(Me.DAOXIAN2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer4.Panel1.SuspendLayout()
        Me.SplitContainer4.Panel2.SuspendLayout()
        Me.SplitContainer4.SuspendLayout()
        CType(Me.LIXUE, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
        Me.SplitContainer1.IsSplitterFixed = True
        Me.SplitContainer1.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer1.Name = "SplitContainer1"
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.BackColor = System.Drawing.SystemColors.Control
        Me.SplitContainer1.Panel1.Controls.Add(Me.Command4)
        Me.SplitContainer1.Panel1.Controls.Add(Me.Command1)
        Me.SplitContainer1.Panel1.Controls.Add(Me.Button)
        Me.SplitContainer1.Panel1.Controls.Add(Me.Ok)
        Me.SplitContainer1.Panel1.Controls.Add(Me.GangJinZuShu)
        Me.SplitContainer1.Panel1.Controls.Add(Me.Label5)
        Me.SplitContainer1.Panel1.Controls.Add(Me.Command2)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.SplitContainer2)
        Me.SplitContainer1.Size = New System.Drawing.Size(1265, 414)
        Me.SplitContainer1.SplitterDistance = 142
        Me.SplitContainer1.TabIndex = 0
        '
        'Command4
        '
        Me.Command4.Location = New System.Drawing.Point(12, 65)
        Me.Command4.Name = "Command4"
        Me.Command4.Size = New System.Drawing.Size(121, 28)
        Me.Command4.TabIndex = 20
        Me.Command4.Text = "删除指定钢筋(G)"
        Me.Command4.UseVisualStyleBackColor = True
        '
        'Command1
        '
        Me.Command1.Location = New System.Drawing.Point(12, 96)
        Me.Command1.Name = "Command1"
        Me.Command1.Size = New System.Drawing.Size(121, 28)
        Me.Command1.TabIndex = 19
        Me.Command1.Text = "还原(&I)"
        Me.Command1.UseVisualStyleBackColor = True
        '
        'Button
        '
        Me.Button.Location = New System.Drawing.Point(12, 154)
        Me.Button.Name = "Button"
        Me.Button.Size = New System.Drawing.Size(121, 28)
        Me.Button.TabIndex = 14
        Me.Button.Text = "帮助(F1)"
        Me.Button.UseVisualStyleBackColor = True
        '
        'Ok
        '
        Me.Ok.Location = New System.Drawing.Point(12, 125)
        Me.Ok.Name = "Ok"
        Me.Ok.Size = New System.Drawing.Size(121, 28)
        Me.Ok.TabIndex = 16
        Me.Ok.Text = "确定(E)"
        Me.Ok.UseVisualStyleBackColor = True
        '
        'GangJinZuShu
        '
        Me.GangJinZuShu.Location = New System.Drawing.Point(79, 2)
        Me.GangJinZuShu.Name = "GangJinZuShu"
        Me.GangJinZuShu.Size = New System.Drawing.Size(54, 21)
        Me.GangJinZuShu.TabIndex = 24
        Me.ToolTip1.SetToolTip(Me.GangJinZuShu, "修改本参数后按Enter键生效")
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(6, 5)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(53, 12)
        Me.Label5.TabIndex = 23
        Me.Label5.Text = "钢筋组数"
        '
        'Command2
        '
        Me.Command2.Location = New System.Drawing.Point(12, 36)
        Me.Command2.Name = "Command2"
        Me.Command2.Size = New System.Drawing.Size(121, 28)
        Me.Command2.TabIndex = 4
        Me.Command2.Text = "钢筋参数拷贝(&C)"
        Me.Command2.UseVisualStyleBackColor = True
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
        Me.SplitContainer2.Panel1.Controls.Add(Me.GANJIN)
        '
        'SplitContainer2.Panel2
        '
        Me.SplitContainer2.Panel2.Controls.Add(Me.SplitContainer3)
        Me.SplitContainer2.Panel2.Controls.Add(Me.Panel2)
        Me.SplitContainer2.Size = New System.Drawing.Size(1119, 414)
        Me.SplitContainer2.SplitterDistance = 673
        Me.SplitContainer2.TabIndex = 16
        '
        'GANJIN
        '
        Me.GANJIN.AllowUserToAddRows = False
        Me.GANJIN.AllowUserToResizeRows = False
        Me.GANJIN.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.GANJIN.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.GANJIN.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        Me.GANJIN.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Column1, Me.Column2, Me.Column3, Me.Column14, Me.Column4, Me.Column11, Me.Column12, Me.Column5, Me.Column13})
        Me.GANJIN.ContextMenuStrip = Me.CmsRightMenu
        Me.GANJIN.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GANJIN.Location = New System.Drawing.Point(0, 0)
        Me.GANJIN.Margin = New System.Windows.Forms.Padding(0)
        Me.GANJIN.Name = "GANJIN"
        Me.GANJIN.RowHeadersVisible = False
        Me.GANJIN.RowHeadersWidth = 4
        Me.GANJIN.RowTemplate.Height = 23
        Me.GANJIN.Size = New System.Drawing.Size(673, 414)
        Me.GANJIN.TabIndex = 23
        '
        'CmsRightMenu
        '
        Me.CmsRightMenu.Name = "cmsRightMenu"
        Me.CmsRightMenu.Size = New System.Drawing.Size(61, 4)
        '
        'SplitContainer3
        '
        Me.SplitContainer3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer3.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer3.Name = "SplitContainer3"
        Me.SplitContainer3.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer3.Panel1
        '
        Me.SplitContainer3.Panel1.Controls.Add(Me.SplitContainer5)
        '
        'SplitContainer3.Panel2
        '
        Me.SplitContainer3.Panel2.Controls.Add(Me.SplitContainer4)
        Me.SplitContainer3.Size = New System.Drawing.Size(442, 414)
        Me.SplitContainer3.SplitterDistance = 273
        Me.SplitContainer3.TabIndex = 2
        '
        'SplitContainer5
        '
        Me.SplitContainer5.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer5.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
        Me.SplitContainer5.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer5.Name = "SplitContainer5"
        Me.SplitContainer5.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer5.Panel1
        '
        Me.SplitContainer5.Panel1.BackColor = System.Drawing.SystemColors.Control
        Me.SplitContainer5.Panel1.Controls.Add(Me.DuiCheng0)
        Me.SplitContainer5.Panel1.Controls.Add(Me.DuiCheng1)
        Me.SplitContainer5.Panel1.Controls.Add(Me.GJDXSHU)
        Me.SplitContainer5.Panel1.Controls.Add(Me.Label4)
        '
        'SplitContainer5.Panel2
        '
        Me.SplitContainer5.Panel2.Controls.Add(Me.DAOXIAN2)
        Me.SplitContainer5.Size = New System.Drawing.Size(442, 273)
        Me.SplitContainer5.SplitterDistance = 32
        Me.SplitContainer5.TabIndex = 20
        '
        'DuiCheng0
        '
        Me.DuiCheng0.AutoSize = True
        Me.DuiCheng0.Location = New System.Drawing.Point(276, 9)
        Me.DuiCheng0.Name = "DuiCheng0"
        Me.DuiCheng0.Size = New System.Drawing.Size(83, 16)
        Me.DuiCheng0.TabIndex = 20
        Me.DuiCheng0.TabStop = True
        Me.DuiCheng0.Text = "横向不对称"
        Me.DuiCheng0.UseVisualStyleBackColor = True
        '
        'DuiCheng1
        '
        Me.DuiCheng1.AutoSize = True
        Me.DuiCheng1.Location = New System.Drawing.Point(173, 9)
        Me.DuiCheng1.Name = "DuiCheng1"
        Me.DuiCheng1.Size = New System.Drawing.Size(71, 16)
        Me.DuiCheng1.TabIndex = 19
        Me.DuiCheng1.TabStop = True
        Me.DuiCheng1.Text = "横向对称"
        Me.DuiCheng1.UseVisualStyleBackColor = True
        '
        'GJDXSHU
        '
        Me.GJDXSHU.Location = New System.Drawing.Point(116, 2)
        Me.GJDXSHU.Name = "GJDXSHU"
        Me.GJDXSHU.Size = New System.Drawing.Size(33, 21)
        Me.GJDXSHU.TabIndex = 18
        Me.ToolTip1.SetToolTip(Me.GJDXSHU, "修改本参数后按Enter键生效")
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(4, 6)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(77, 12)
        Me.Label4.TabIndex = 17
        Me.Label4.Text = "钢筋导线点数"
        '
        'DAOXIAN2
        '
        Me.DAOXIAN2.AllowUserToAddRows = False
        Me.DAOXIAN2.AllowUserToResizeRows = False
        Me.DAOXIAN2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.DAOXIAN2.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DAOXIAN2.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.DataGridViewTextBoxColumn1, Me.DataGridViewTextBoxColumn2, Me.DataGridViewTextBoxColumn3, Me.DataGridViewTextBoxColumn4, Me.DataGridViewTextBoxColumn5, Me.Column9, Me.Column7})
        Me.DAOXIAN2.ContextMenuStrip = Me.CmsRightMenu
        Me.DAOXIAN2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DAOXIAN2.Location = New System.Drawing.Point(0, 0)
        Me.DAOXIAN2.Name = "DAOXIAN2"
        Me.DAOXIAN2.RowHeadersVisible = False
        Me.DAOXIAN2.RowTemplate.Height = 23
        Me.DAOXIAN2.Size = New System.Drawing.Size(442, 237)
        Me.DAOXIAN2.TabIndex = 19
        '
        'DataGridViewTextBoxColumn1
        '
        Me.DataGridViewTextBoxColumn1.HeaderText = "编号"
        Me.DataGridViewTextBoxColumn1.Name = "DataGridViewTextBoxColumn1"
        Me.DataGridViewTextBoxColumn1.ReadOnly = True
        Me.DataGridViewTextBoxColumn1.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.DataGridViewTextBoxColumn1.Width = 50
        '
        'DataGridViewTextBoxColumn2
        '
        Me.DataGridViewTextBoxColumn2.HeaderText = "桩号(Y0)"
        Me.DataGridViewTextBoxColumn2.Name = "DataGridViewTextBoxColumn2"
        Me.DataGridViewTextBoxColumn2.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.DataGridViewTextBoxColumn2.Width = 80
        '
        'DataGridViewTextBoxColumn3
        '
        Me.DataGridViewTextBoxColumn3.HeaderText = "支距(X0)"
        Me.DataGridViewTextBoxColumn3.Name = "DataGridViewTextBoxColumn3"
        Me.DataGridViewTextBoxColumn3.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.DataGridViewTextBoxColumn3.Width = 80
        '
        'DataGridViewTextBoxColumn4
        '
        Me.DataGridViewTextBoxColumn4.HeaderText = "边距(dZ)"
        Me.DataGridViewTextBoxColumn4.Name = "DataGridViewTextBoxColumn4"
        Me.DataGridViewTextBoxColumn4.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.DataGridViewTextBoxColumn4.Width = 80
        '
        'DataGridViewTextBoxColumn5
        '
        Me.DataGridViewTextBoxColumn5.HeaderText = "半径R"
        Me.DataGridViewTextBoxColumn5.Name = "DataGridViewTextBoxColumn5"
        Me.DataGridViewTextBoxColumn5.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.DataGridViewTextBoxColumn5.Width = 70
        '
        'Column9
        '
        Me.Column9.HeaderText = "初应力"
        Me.Column9.Name = "Column9"
        Me.Column9.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Column9.Width = 70
        '
        'Column7
        '
        Me.Column7.HeaderText = "边位"
        Me.Column7.Items.AddRange(New Object() {"上缘", "下缘"})
        Me.Column7.Name = "Column7"
        Me.Column7.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.Column7.Width = 60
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
        Me.SplitContainer4.Panel1.BackColor = System.Drawing.SystemColors.Control
        Me.SplitContainer4.Panel1.Controls.Add(Me.CF1470)
        Me.SplitContainer4.Panel1.Controls.Add(Me.CF1570)
        Me.SplitContainer4.Panel1.Controls.Add(Me.CF1670)
        Me.SplitContainer4.Panel1.Controls.Add(Me.CF1770)
        Me.SplitContainer4.Panel1.Controls.Add(Me.CF1860)
        Me.SplitContainer4.Panel1.Controls.Add(Me.LIXUESHU)
        Me.SplitContainer4.Panel1.Controls.Add(Me.Label1)
        Me.SplitContainer4.Panel1.ForeColor = System.Drawing.SystemColors.ControlText
        '
        'SplitContainer4.Panel2
        '
        Me.SplitContainer4.Panel2.Controls.Add(Me.CR235)
        Me.SplitContainer4.Panel2.Controls.Add(Me.CHRB335)
        Me.SplitContainer4.Panel2.Controls.Add(Me.CHRB400)
        Me.SplitContainer4.Panel2.Controls.Add(Me.F540)
        Me.SplitContainer4.Panel2.Controls.Add(Me.F785)
        Me.SplitContainer4.Panel2.Controls.Add(Me.F930)
        Me.SplitContainer4.Panel2.Controls.Add(Me.LIXUE)
        Me.SplitContainer4.Size = New System.Drawing.Size(442, 137)
        Me.SplitContainer4.SplitterDistance = 32
        Me.SplitContainer4.TabIndex = 19
        '
        'CF1470
        '
        Me.CF1470.Location = New System.Drawing.Point(390, 2)
        Me.CF1470.Name = "CF1470"
        Me.CF1470.Size = New System.Drawing.Size(56, 21)
        Me.CF1470.TabIndex = 24
        Me.CF1470.Text = "f1470"
        Me.CF1470.UseVisualStyleBackColor = True
        '
        'CF1570
        '
        Me.CF1570.Location = New System.Drawing.Point(334, 3)
        Me.CF1570.Name = "CF1570"
        Me.CF1570.Size = New System.Drawing.Size(56, 21)
        Me.CF1570.TabIndex = 23
        Me.CF1570.Text = "f1570"
        Me.CF1570.UseVisualStyleBackColor = True
        '
        'CF1670
        '
        Me.CF1670.Location = New System.Drawing.Point(279, 3)
        Me.CF1670.Name = "CF1670"
        Me.CF1670.Size = New System.Drawing.Size(56, 21)
        Me.CF1670.TabIndex = 22
        Me.CF1670.Text = "f1670"
        Me.CF1670.UseVisualStyleBackColor = True
        '
        'CF1770
        '
        Me.CF1770.Location = New System.Drawing.Point(224, 3)
        Me.CF1770.Name = "CF1770"
        Me.CF1770.Size = New System.Drawing.Size(56, 21)
        Me.CF1770.TabIndex = 21
        Me.CF1770.Text = "f1770"
        Me.CF1770.UseVisualStyleBackColor = True
        '
        'CF1860
        '
        Me.CF1860.Location = New System.Drawing.Point(169, 3)
        Me.CF1860.Name = "CF1860"
        Me.CF1860.Size = New System.Drawing.Size(56, 21)
        Me.CF1860.TabIndex = 20
        Me.CF1860.Text = "f1860"
        Me.CF1860.UseVisualStyleBackColor = True
        '
        'LIXUESHU
        '
        Me.LIXUESHU.Location = New System.Drawing.Point(91, 1)
        Me.LIXUESHU.Name = "LIXUESHU"
        Me.LIXUESHU.Size = New System.Drawing.Size(33, 21)
        Me.LIXUESHU.TabIndex = 16
        Me.ToolTip1.SetToolTip(Me.LIXUESHU, "修改本参数后按Enter键生效")
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(4, 6)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(65, 12)
        Me.Label1.TabIndex = 15
        Me.Label1.Text = "力学类型数"
        '
        'CR235
        '
        Me.CR235.Location = New System.Drawing.Point(390, 43)
        Me.CR235.Name = "CR235"
        Me.CR235.Size = New System.Drawing.Size(56, 21)
        Me.CR235.TabIndex = 26
        Me.CR235.Text = "R235"
        Me.CR235.UseVisualStyleBackColor = True
        '
        'CHRB335
        '
        Me.CHRB335.Location = New System.Drawing.Point(390, 22)
        Me.CHRB335.Name = "CHRB335"
        Me.CHRB335.Size = New System.Drawing.Size(56, 21)
        Me.CHRB335.TabIndex = 25
        Me.CHRB335.Text = "HRB335"
        Me.CHRB335.UseVisualStyleBackColor = True
        '
        'CHRB400
        '
        Me.CHRB400.Location = New System.Drawing.Point(390, 1)
        Me.CHRB400.Name = "CHRB400"
        Me.CHRB400.Size = New System.Drawing.Size(56, 21)
        Me.CHRB400.TabIndex = 24
        Me.CHRB400.Text = "HRB400"
        Me.CHRB400.UseVisualStyleBackColor = True
        '
        'F540
        '
        Me.F540.Location = New System.Drawing.Point(335, 43)
        Me.F540.Name = "F540"
        Me.F540.Size = New System.Drawing.Size(56, 21)
        Me.F540.TabIndex = 23
        Me.F540.Text = "f540"
        Me.F540.UseVisualStyleBackColor = True
        '
        'F785
        '
        Me.F785.Location = New System.Drawing.Point(335, 22)
        Me.F785.Name = "F785"
        Me.F785.Size = New System.Drawing.Size(56, 21)
        Me.F785.TabIndex = 22
        Me.F785.Text = "f785"
        Me.F785.UseVisualStyleBackColor = True
        '
        'F930
        '
        Me.F930.Location = New System.Drawing.Point(335, 1)
        Me.F930.Name = "F930"
        Me.F930.Size = New System.Drawing.Size(56, 21)
        Me.F930.TabIndex = 21
        Me.F930.Text = "f930"
        Me.F930.UseVisualStyleBackColor = True
        '
        'LIXUE
        '
        Me.LIXUE.AllowUserToAddRows = False
        Me.LIXUE.AllowUserToResizeRows = False
        Me.LIXUE.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LIXUE.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.LIXUE.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Column6, Me.Column, Me.Column10, Me.Column8})
        Me.LIXUE.ContextMenuStrip = Me.CmsRightMenu
        Me.LIXUE.Dock = System.Windows.Forms.DockStyle.Left
        Me.LIXUE.Location = New System.Drawing.Point(0, 0)
        Me.LIXUE.Name = "LIXUE"
        Me.LIXUE.RowHeadersVisible = False
        Me.LIXUE.RowTemplate.Height = 23
        Me.LIXUE.Size = New System.Drawing.Size(326, 101)
        Me.LIXUE.TabIndex = 18
        '
        'Column6
        '
        Me.Column6.HeaderText = "编号"
        Me.Column6.Name = "Column6"
        Me.Column6.ReadOnly = True
        Me.Column6.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Column6.Width = 60
        '
        'Column
        '
        Me.Column.HeaderText = "孔道面积"
        Me.Column.Name = "Column"
        Me.Column.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Column.Width = 80
        '
        'Column10
        '
        Me.Column10.HeaderText = "钢筋面积"
        Me.Column10.Name = "Column10"
        Me.Column10.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Column10.Width = 80
        '
        'Column8
        '
        Me.Column8.HeaderText = "弹性模量"
        Me.Column8.Name = "Column8"
        Me.Column8.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Column8.Width = 80
        '
        'Panel2
        '
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel2.Location = New System.Drawing.Point(0, 0)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(442, 414)
        Me.Panel2.TabIndex = 1
        '
        'Column1
        '
        Me.Column1.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.Column1.HeaderText = "编号 "
        Me.Column1.Name = "Column1"
        Me.Column1.ReadOnly = True
        Me.Column1.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Column1.Width = 37
        '
        'Column2
        '
        Me.Column2.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.Column2.FillWeight = 80.0!
        Me.Column2.HeaderText = "力学类型"
        Me.Column2.Name = "Column2"
        Me.Column2.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Column2.Width = 59
        '
        'Column3
        '
        Me.Column3.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.Column3.FillWeight = 80.0!
        Me.Column3.HeaderText = "横向根数"
        Me.Column3.Name = "Column3"
        Me.Column3.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Column3.Width = 59
        '
        'Column14
        '
        Me.Column14.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.Column14.FillWeight = 80.0!
        Me.Column14.HeaderText = "纵向组数"
        Me.Column14.Name = "Column14"
        Me.Column14.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Column14.Width = 59
        '
        'Column4
        '
        Me.Column4.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.Column4.FillWeight = 80.0!
        Me.Column4.HeaderText = "横向间距"
        Me.Column4.Name = "Column4"
        Me.Column4.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Column4.Width = 59
        '
        'Column11
        '
        Me.Column11.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.Column11.FillWeight = 80.0!
        Me.Column11.HeaderText = "竖向间距"
        Me.Column11.Name = "Column11"
        Me.Column11.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Column11.Width = 59
        '
        'Column12
        '
        Me.Column12.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.Column12.FillWeight = 80.0!
        Me.Column12.HeaderText = "纵向间距"
        Me.Column12.Name = "Column12"
        Me.Column12.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Column12.Width = 59
        '
        'Column5
        '
        Me.Column5.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.Column5.FillWeight = 80.0!
        Me.Column5.HeaderText = "导线点数"
        Me.Column5.Name = "Column5"
        Me.Column5.ReadOnly = True
        Me.Column5.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Column5.Width = 59
        '
        'Column13
        '
        Me.Column13.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.Column13.HeaderText = "标记"
        Me.Column13.Name = "Column13"
        Me.Column13.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Column13.Width = 35
        '
        'yuyingli
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(1265, 414)
        Me.Controls.Add(Me.SplitContainer1)
        Me.Font = New System.Drawing.Font("SimSun", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "yuyingli"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "钢筋"
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel1.PerformLayout()
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        Me.SplitContainer1.ResumeLayout(False)
        Me.SplitContainer2.Panel1.ResumeLayout(False)
        Me.SplitContainer2.Panel2.ResumeLayout(False)
        Me.SplitContainer2.ResumeLayout(False)
        CType(Me.GANJIN, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer3.Panel1.ResumeLayout(False)
        Me.SplitContainer3.Panel2.ResumeLayout(False)
        Me.SplitContainer3.ResumeLayout(False)
        Me.SplitContainer5.Panel1.ResumeLayout(False)
        Me.SplitContainer5.Panel1.PerformLayout()
        Me.SplitContainer5.Panel2.ResumeLayout(False)
        Me.SplitContainer5.ResumeLayout(False)
        CType(Me.DAOXIAN2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer4.Panel1.ResumeLayout(False)
        Me.SplitContainer4.Panel1.PerformLayout()
        Me.SplitContainer4.Panel2.ResumeLayout(False)
        Me.SplitContainer4.ResumeLayout(False)
        CType(Me.LIXUE, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents SplitContainer2 As System.Windows.Forms.SplitContainer
    Friend WithEvents Command1 As System.Windows.Forms.Button
    Friend WithEvents Button As System.Windows.Forms.Button
    Friend WithEvents Ok As System.Windows.Forms.Button
    Friend WithEvents Command4 As System.Windows.Forms.Button
    Friend WithEvents DAOXIAN2 As System.Windows.Forms.DataGridView
    Friend WithEvents GangJinZuShu As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents GANJIN As System.Windows.Forms.DataGridView
    Friend WithEvents LIXUESHU As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents LIXUE As System.Windows.Forms.DataGridView
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents SplitContainer3 As System.Windows.Forms.SplitContainer
    Friend WithEvents SplitContainer4 As System.Windows.Forms.SplitContainer
    Friend WithEvents Command2 As System.Windows.Forms.Button
    Friend WithEvents GJDXSHU As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents CmsRightMenu As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents SplitContainer5 As System.Windows.Forms.SplitContainer
    Private WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents CF1470 As System.Windows.Forms.Button
    Friend WithEvents CF1570 As System.Windows.Forms.Button
    Friend WithEvents CF1670 As System.Windows.Forms.Button
    Friend WithEvents CF1770 As System.Windows.Forms.Button
    Friend WithEvents CF1860 As System.Windows.Forms.Button
    Friend WithEvents F540 As System.Windows.Forms.Button
    Friend WithEvents F785 As System.Windows.Forms.Button
    Friend WithEvents F930 As System.Windows.Forms.Button
    Friend WithEvents CR235 As System.Windows.Forms.Button
    Friend WithEvents CHRB335 As System.Windows.Forms.Button
    Friend WithEvents CHRB400 As System.Windows.Forms.Button
    Friend WithEvents DuiCheng0 As System.Windows.Forms.RadioButton
    Friend WithEvents DuiCheng1 As System.Windows.Forms.RadioButton
    Friend WithEvents Column6 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column10 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column8 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn1 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn2 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn3 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn4 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn5 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column9 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column7 As System.Windows.Forms.DataGridViewComboBoxColumn
    Friend WithEvents Column1 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column2 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column3 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column14 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column4 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column11 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column12 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column5 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column13 As System.Windows.Forms.DataGridViewTextBoxColumn
End Class
