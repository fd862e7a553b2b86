<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SYhezaiDef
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(SYhezaiDef))
        Me.Picture1 = New System.Windows.Forms.PictureBox()
        Me.GuaChe120 = New System.Windows.Forms.Button()
        Me.QCLX = New System.Windows.Forms.DataGridView()
        Me.DataGridViewTextBoxColumn1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn2 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn3 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn4 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn5 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn6 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn7 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn8 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn9 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn10 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn11 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.GuaChe100 = New System.Windows.Forms.Button()
        Me.GuaChe80 = New System.Windows.Forms.Button()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.TextQCLX = New System.Windows.Forms.TextBox()
        Me.QiChe10 = New System.Windows.Forms.Button()
        Me.QiChe20C = New System.Windows.Forms.Button()
        Me.QiChe15 = New System.Windows.Forms.Button()
        Me.QiChe20Z = New System.Windows.Forms.Button()
        Me.QiChe20B = New System.Windows.Forms.Button()
        Me.Command1 = New System.Windows.Forms.Button()
        Me.Command8 = New System.Windows.Forms.Button()
        Me.Command11 = New System.Windows.Forms.Button()
        Me.Command6 = New System.Windows.Forms.Button()
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.SplitContainer2 = New System.Windows.Forms.SplitContainer()
        Me.SplitContainer3 = New System.Windows.Forms.SplitContainer()
        CType(Me.Picture1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.QCLX, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        Me.SplitContainer2.Panel1.SuspendLayout()
        Me.SplitContainer2.Panel2.SuspendLayout()
        Me.SplitContainer2.SuspendLayout()
        Me.SplitContainer3.Panel1.SuspendLayout()
        Me.SplitContainer3.Panel2.SuspendLayout()
        Me.SplitContainer3.SuspendLayout()
        Me.SuspendLayout()
        '
        'Picture1
        '
        Me.Picture1.BackColor = System.Drawing.SystemColors.Control
        Me.Picture1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Picture1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Picture1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Picture1.Image = CType(resources.GetObject("Picture1.Image"), System.Drawing.Image)
        Me.Picture1.Location = New System.Drawing.Point(0, 12)
        Me.Picture1.Name = "Picture1"
        Me.Picture1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Picture1.Size = New System.Drawing.Size(328, 117)
        Me.Picture1.TabIndex = 41
        Me.Picture1.TabStop = False
        '
        'GuaChe120
        '
        Me.GuaChe120.BackColor = System.Drawing.SystemColors.Control
        Me.GuaChe120.Cursor = System.Windows.Forms.Cursors.Default
        Me.GuaChe120.Font = New System.Drawing.Font("SimSun", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GuaChe120.ForeColor = System.Drawing.SystemColors.ControlText
        Me.GuaChe120.Location = New System.Drawing.Point(494, 3)
        Me.GuaChe120.Name = "GuaChe120"
        Me.GuaChe120.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.GuaChe120.Size = New System.Drawing.Size(65, 25)
        Me.GuaChe120.TabIndex = 50
        Me.GuaChe120.Text = "挂-120"
        Me.GuaChe120.UseVisualStyleBackColor = False
        '
        'QCLX
        '
        Me.QCLX.AllowUserToAddRows = False
        Me.QCLX.AllowUserToResizeRows = False
        Me.QCLX.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.QCLX.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        Me.QCLX.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.DataGridViewTextBoxColumn1, Me.DataGridViewTextBoxColumn2, Me.DataGridViewTextBoxColumn3, Me.DataGridViewTextBoxColumn4, Me.DataGridViewTextBoxColumn5, Me.DataGridViewTextBoxColumn6, Me.DataGridViewTextBoxColumn7, Me.DataGridViewTextBoxColumn8, Me.DataGridViewTextBoxColumn9, Me.DataGridViewTextBoxColumn10, Me.DataGridViewTextBoxColumn11, Me.Column1})
        Me.QCLX.Dock = System.Windows.Forms.DockStyle.Fill
        Me.QCLX.Location = New System.Drawing.Point(0, 0)
        Me.QCLX.Name = "QCLX"
        Me.QCLX.RowHeadersVisible = False
        Me.QCLX.RowTemplate.Height = 23
        Me.QCLX.Size = New System.Drawing.Size(788, 116)
        Me.QCLX.TabIndex = 45
        '
        'DataGridViewTextBoxColumn1
        '
        Me.DataGridViewTextBoxColumn1.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        Me.DataGridViewTextBoxColumn1.FillWeight = 80.0!
        Me.DataGridViewTextBoxColumn1.HeaderText = "编号"
        Me.DataGridViewTextBoxColumn1.Name = "DataGridViewTextBoxColumn1"
        Me.DataGridViewTextBoxColumn1.ReadOnly = True
        Me.DataGridViewTextBoxColumn1.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.DataGridViewTextBoxColumn1.Width = 53
        '
        'DataGridViewTextBoxColumn2
        '
        Me.DataGridViewTextBoxColumn2.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        Me.DataGridViewTextBoxColumn2.HeaderText = "轮距"
        Me.DataGridViewTextBoxColumn2.Name = "DataGridViewTextBoxColumn2"
        Me.DataGridViewTextBoxColumn2.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.DataGridViewTextBoxColumn2.Width = 67
        '
        'DataGridViewTextBoxColumn3
        '
        Me.DataGridViewTextBoxColumn3.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        Me.DataGridViewTextBoxColumn3.HeaderText = "前轴重g1"
        Me.DataGridViewTextBoxColumn3.Name = "DataGridViewTextBoxColumn3"
        Me.DataGridViewTextBoxColumn3.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.DataGridViewTextBoxColumn3.Width = 66
        '
        'DataGridViewTextBoxColumn4
        '
        Me.DataGridViewTextBoxColumn4.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        Me.DataGridViewTextBoxColumn4.HeaderText = "轴距d1"
        Me.DataGridViewTextBoxColumn4.Name = "DataGridViewTextBoxColumn4"
        Me.DataGridViewTextBoxColumn4.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.DataGridViewTextBoxColumn4.Width = 67
        '
        'DataGridViewTextBoxColumn5
        '
        Me.DataGridViewTextBoxColumn5.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        Me.DataGridViewTextBoxColumn5.HeaderText = "轴重g2"
        Me.DataGridViewTextBoxColumn5.Name = "DataGridViewTextBoxColumn5"
        Me.DataGridViewTextBoxColumn5.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.DataGridViewTextBoxColumn5.Width = 66
        '
        'DataGridViewTextBoxColumn6
        '
        Me.DataGridViewTextBoxColumn6.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        Me.DataGridViewTextBoxColumn6.HeaderText = "轴距d2"
        Me.DataGridViewTextBoxColumn6.Name = "DataGridViewTextBoxColumn6"
        Me.DataGridViewTextBoxColumn6.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.DataGridViewTextBoxColumn6.Width = 67
        '
        'DataGridViewTextBoxColumn7
        '
        Me.DataGridViewTextBoxColumn7.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        Me.DataGridViewTextBoxColumn7.HeaderText = "轴重g3"
        Me.DataGridViewTextBoxColumn7.Name = "DataGridViewTextBoxColumn7"
        Me.DataGridViewTextBoxColumn7.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.DataGridViewTextBoxColumn7.Width = 66
        '
        'DataGridViewTextBoxColumn8
        '
        Me.DataGridViewTextBoxColumn8.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        Me.DataGridViewTextBoxColumn8.HeaderText = "轴距d3"
        Me.DataGridViewTextBoxColumn8.Name = "DataGridViewTextBoxColumn8"
        Me.DataGridViewTextBoxColumn8.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.DataGridViewTextBoxColumn8.Width = 67
        '
        'DataGridViewTextBoxColumn9
        '
        Me.DataGridViewTextBoxColumn9.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        Me.DataGridViewTextBoxColumn9.HeaderText = "轴重g4"
        Me.DataGridViewTextBoxColumn9.Name = "DataGridViewTextBoxColumn9"
        Me.DataGridViewTextBoxColumn9.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.DataGridViewTextBoxColumn9.Width = 66
        '
        'DataGridViewTextBoxColumn10
        '
        Me.DataGridViewTextBoxColumn10.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        Me.DataGridViewTextBoxColumn10.HeaderText = "轴距d4"
        Me.DataGridViewTextBoxColumn10.Name = "DataGridViewTextBoxColumn10"
        Me.DataGridViewTextBoxColumn10.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.DataGridViewTextBoxColumn10.Width = 67
        '
        'DataGridViewTextBoxColumn11
        '
        Me.DataGridViewTextBoxColumn11.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        Me.DataGridViewTextBoxColumn11.HeaderText = "轴重g5"
        Me.DataGridViewTextBoxColumn11.Name = "DataGridViewTextBoxColumn11"
        Me.DataGridViewTextBoxColumn11.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.DataGridViewTextBoxColumn11.Width = 66
        '
        'Column1
        '
        Me.Column1.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        Me.Column1.HeaderText = "重量(T)"
        Me.Column1.Name = "Column1"
        Me.Column1.ReadOnly = True
        Me.Column1.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Column1.Width = 67
        '
        'GuaChe100
        '
        Me.GuaChe100.BackColor = System.Drawing.SystemColors.Control
        Me.GuaChe100.Cursor = System.Windows.Forms.Cursors.Default
        Me.GuaChe100.Font = New System.Drawing.Font("SimSun", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GuaChe100.ForeColor = System.Drawing.SystemColors.ControlText
        Me.GuaChe100.Location = New System.Drawing.Point(430, 3)
        Me.GuaChe100.Name = "GuaChe100"
        Me.GuaChe100.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.GuaChe100.Size = New System.Drawing.Size(64, 25)
        Me.GuaChe100.TabIndex = 51
        Me.GuaChe100.Text = "挂-100"
        Me.GuaChe100.UseVisualStyleBackColor = False
        '
        'GuaChe80
        '
        Me.GuaChe80.BackColor = System.Drawing.SystemColors.Control
        Me.GuaChe80.Cursor = System.Windows.Forms.Cursors.Default
        Me.GuaChe80.Font = New System.Drawing.Font("SimSun", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GuaChe80.ForeColor = System.Drawing.SystemColors.ControlText
        Me.GuaChe80.Location = New System.Drawing.Point(374, 3)
        Me.GuaChe80.Name = "GuaChe80"
        Me.GuaChe80.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.GuaChe80.Size = New System.Drawing.Size(58, 25)
        Me.GuaChe80.TabIndex = 52
        Me.GuaChe80.Text = "挂-80"
        Me.GuaChe80.UseVisualStyleBackColor = False
        '
        'Label4
        '
        Me.Label4.BackColor = System.Drawing.Color.Transparent
        Me.Label4.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label4.Font = New System.Drawing.Font("SimSun", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label4.Location = New System.Drawing.Point(6, 21)
        Me.Label4.Name = "Label4"
        Me.Label4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label4.Size = New System.Drawing.Size(66, 19)
        Me.Label4.TabIndex = 47
        Me.Label4.Text = "汽车类型数"
        '
        'TextQCLX
        '
        Me.TextQCLX.AcceptsReturn = True
        Me.TextQCLX.BackColor = System.Drawing.SystemColors.Window
        Me.TextQCLX.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TextQCLX.Font = New System.Drawing.Font("SimSun", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TextQCLX.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TextQCLX.Location = New System.Drawing.Point(75, 18)
        Me.TextQCLX.MaxLength = 0
        Me.TextQCLX.Name = "TextQCLX"
        Me.TextQCLX.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TextQCLX.Size = New System.Drawing.Size(41, 21)
        Me.TextQCLX.TabIndex = 43
        '
        'QiChe10
        '
        Me.QiChe10.BackColor = System.Drawing.SystemColors.Control
        Me.QiChe10.Cursor = System.Windows.Forms.Cursors.Default
        Me.QiChe10.Font = New System.Drawing.Font("SimSun", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.QiChe10.ForeColor = System.Drawing.SystemColors.ControlText
        Me.QiChe10.Location = New System.Drawing.Point(3, 3)
        Me.QiChe10.Name = "QiChe10"
        Me.QiChe10.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.QiChe10.Size = New System.Drawing.Size(69, 25)
        Me.QiChe10.TabIndex = 49
        Me.QiChe10.Text = "汽-10标"
        Me.QiChe10.UseVisualStyleBackColor = False
        '
        'QiChe20C
        '
        Me.QiChe20C.BackColor = System.Drawing.SystemColors.Control
        Me.QiChe20C.Cursor = System.Windows.Forms.Cursors.Default
        Me.QiChe20C.Font = New System.Drawing.Font("SimSun", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.QiChe20C.ForeColor = System.Drawing.SystemColors.ControlText
        Me.QiChe20C.Location = New System.Drawing.Point(284, 3)
        Me.QiChe20C.Name = "QiChe20C"
        Me.QiChe20C.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.QiChe20C.Size = New System.Drawing.Size(91, 25)
        Me.QiChe20C.TabIndex = 48
        Me.QiChe20C.Text = "汽-超20重"
        Me.QiChe20C.UseVisualStyleBackColor = False
        '
        'QiChe15
        '
        Me.QiChe15.BackColor = System.Drawing.SystemColors.Control
        Me.QiChe15.Cursor = System.Windows.Forms.Cursors.Default
        Me.QiChe15.Font = New System.Drawing.Font("SimSun", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.QiChe15.ForeColor = System.Drawing.SystemColors.ControlText
        Me.QiChe15.Location = New System.Drawing.Point(72, 3)
        Me.QiChe15.Name = "QiChe15"
        Me.QiChe15.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.QiChe15.Size = New System.Drawing.Size(71, 25)
        Me.QiChe15.TabIndex = 46
        Me.QiChe15.Text = "汽-15标"
        Me.QiChe15.UseVisualStyleBackColor = False
        '
        'QiChe20Z
        '
        Me.QiChe20Z.BackColor = System.Drawing.SystemColors.Control
        Me.QiChe20Z.Cursor = System.Windows.Forms.Cursors.Default
        Me.QiChe20Z.Font = New System.Drawing.Font("SimSun", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.QiChe20Z.ForeColor = System.Drawing.SystemColors.ControlText
        Me.QiChe20Z.Location = New System.Drawing.Point(214, 3)
        Me.QiChe20Z.Name = "QiChe20Z"
        Me.QiChe20Z.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.QiChe20Z.Size = New System.Drawing.Size(69, 25)
        Me.QiChe20Z.TabIndex = 44
        Me.QiChe20Z.Text = "汽-20重"
        Me.QiChe20Z.UseVisualStyleBackColor = False
        '
        'QiChe20B
        '
        Me.QiChe20B.BackColor = System.Drawing.SystemColors.Control
        Me.QiChe20B.Cursor = System.Windows.Forms.Cursors.Default
        Me.QiChe20B.Font = New System.Drawing.Font("SimSun", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.QiChe20B.ForeColor = System.Drawing.SystemColors.ControlText
        Me.QiChe20B.Location = New System.Drawing.Point(142, 3)
        Me.QiChe20B.Name = "QiChe20B"
        Me.QiChe20B.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.QiChe20B.Size = New System.Drawing.Size(73, 25)
        Me.QiChe20B.TabIndex = 42
        Me.QiChe20B.Text = "汽-20标"
        Me.QiChe20B.UseVisualStyleBackColor = False
        '
        'Command1
        '
        Me.Command1.Location = New System.Drawing.Point(8, 83)
        Me.Command1.Name = "Command1"
        Me.Command1.Size = New System.Drawing.Size(108, 28)
        Me.Command1.TabIndex = 58
        Me.Command1.Text = "还原(&I)"
        Me.Command1.UseVisualStyleBackColor = False
        '
        'Command8
        '
        Me.Command8.BackColor = System.Drawing.SystemColors.Control
        Me.Command8.Cursor = System.Windows.Forms.Cursors.Default
        Me.Command8.Font = New System.Drawing.Font("SimSun", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Command8.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Command8.Location = New System.Drawing.Point(8, 151)
        Me.Command8.Name = "Command8"
        Me.Command8.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Command8.Size = New System.Drawing.Size(108, 28)
        Me.Command8.TabIndex = 56
        Me.Command8.Text = "帮助(F1)"
        Me.Command8.UseVisualStyleBackColor = False
        '
        'Command11
        '
        Me.Command11.BackColor = System.Drawing.SystemColors.Control
        Me.Command11.Cursor = System.Windows.Forms.Cursors.Default
        Me.Command11.Font = New System.Drawing.Font("SimSun", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Command11.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Command11.Location = New System.Drawing.Point(8, 49)
        Me.Command11.Name = "Command11"
        Me.Command11.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Command11.Size = New System.Drawing.Size(108, 28)
        Me.Command11.TabIndex = 57
        Me.Command11.Text = "复制(F)"
        Me.Command11.UseVisualStyleBackColor = False
        '
        'Command6
        '
        Me.Command6.BackColor = System.Drawing.SystemColors.Control
        Me.Command6.Cursor = System.Windows.Forms.Cursors.Default
        Me.Command6.Font = New System.Drawing.Font("SimSun", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Command6.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Command6.Location = New System.Drawing.Point(8, 117)
        Me.Command6.Name = "Command6"
        Me.Command6.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Command6.Size = New System.Drawing.Size(108, 28)
        Me.Command6.TabIndex = 55
        Me.Command6.Text = "确定(E)"
        Me.Command6.UseVisualStyleBackColor = False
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
        Me.SplitContainer1.Panel1.Controls.Add(Me.Command1)
        Me.SplitContainer1.Panel1.Controls.Add(Me.Command6)
        Me.SplitContainer1.Panel1.Controls.Add(Me.Command11)
        Me.SplitContainer1.Panel1.Controls.Add(Me.Command8)
        Me.SplitContainer1.Panel1.Controls.Add(Me.Label4)
        Me.SplitContainer1.Panel1.Controls.Add(Me.TextQCLX)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.SplitContainer2)
        Me.SplitContainer1.Size = New System.Drawing.Size(954, 338)
        Me.SplitContainer1.SplitterDistance = 162
        Me.SplitContainer1.TabIndex = 60
        '
        'SplitContainer2
        '
        Me.SplitContainer2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer2.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
        Me.SplitContainer2.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer2.Name = "SplitContainer2"
        Me.SplitContainer2.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer2.Panel1
        '
        Me.SplitContainer2.Panel1.Controls.Add(Me.SplitContainer3)
        '
        'SplitContainer2.Panel2
        '
        Me.SplitContainer2.Panel2.Controls.Add(Me.Picture1)
        Me.SplitContainer2.Size = New System.Drawing.Size(788, 338)
        Me.SplitContainer2.SplitterDistance = 165
        Me.SplitContainer2.TabIndex = 53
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
        Me.SplitContainer3.Panel1.Controls.Add(Me.QiChe20B)
        Me.SplitContainer3.Panel1.Controls.Add(Me.GuaChe120)
        Me.SplitContainer3.Panel1.Controls.Add(Me.QiChe15)
        Me.SplitContainer3.Panel1.Controls.Add(Me.QiChe20Z)
        Me.SplitContainer3.Panel1.Controls.Add(Me.GuaChe80)
        Me.SplitContainer3.Panel1.Controls.Add(Me.QiChe10)
        Me.SplitContainer3.Panel1.Controls.Add(Me.QiChe20C)
        Me.SplitContainer3.Panel1.Controls.Add(Me.GuaChe100)
        '
        'SplitContainer3.Panel2
        '
        Me.SplitContainer3.Panel2.Controls.Add(Me.QCLX)
        Me.SplitContainer3.Size = New System.Drawing.Size(788, 165)
        Me.SplitContainer3.SplitterDistance = 45
        Me.SplitContainer3.TabIndex = 53
        '
        'SYhezaiDef
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(954, 338)
        Me.Controls.Add(Me.SplitContainer1)
        Me.Name = "SYhezaiDef"
        Me.Text = "定义试验荷载"
        CType(Me.Picture1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.QCLX, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel1.PerformLayout()
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        Me.SplitContainer1.ResumeLayout(False)
        Me.SplitContainer2.Panel1.ResumeLayout(False)
        Me.SplitContainer2.Panel2.ResumeLayout(False)
        Me.SplitContainer2.ResumeLayout(False)
        Me.SplitContainer3.Panel1.ResumeLayout(False)
        Me.SplitContainer3.Panel2.ResumeLayout(False)
        Me.SplitContainer3.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents Picture1 As System.Windows.Forms.PictureBox
    Public WithEvents GuaChe120 As System.Windows.Forms.Button
    Friend WithEvents QCLX As System.Windows.Forms.DataGridView
    Public WithEvents GuaChe100 As System.Windows.Forms.Button
    Public WithEvents GuaChe80 As System.Windows.Forms.Button
    Public WithEvents Label4 As System.Windows.Forms.Label
    Public WithEvents TextQCLX As System.Windows.Forms.TextBox
    Public WithEvents QiChe10 As System.Windows.Forms.Button
    Public WithEvents QiChe20C As System.Windows.Forms.Button
    Public WithEvents QiChe15 As System.Windows.Forms.Button
    Public WithEvents QiChe20Z As System.Windows.Forms.Button
    Public WithEvents QiChe20B As System.Windows.Forms.Button
    Friend WithEvents Command1 As System.Windows.Forms.Button
    Public WithEvents Command8 As System.Windows.Forms.Button
    Public WithEvents Command11 As System.Windows.Forms.Button
    Public WithEvents Command6 As System.Windows.Forms.Button
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents SplitContainer2 As System.Windows.Forms.SplitContainer
    Friend WithEvents SplitContainer3 As System.Windows.Forms.SplitContainer
    Friend WithEvents DataGridViewTextBoxColumn1 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn2 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn3 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn4 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn5 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn6 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn7 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn8 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn9 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn10 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn11 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column1 As System.Windows.Forms.DataGridViewTextBoxColumn
End Class
