<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class GkDef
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
        Me.Command5 = New System.Windows.Forms.Button()
        Me.Command6 = New System.Windows.Forms.Button()
        Me.Command4 = New System.Windows.Forms.Button()
        Me.Command3 = New System.Windows.Forms.Button()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.ComboBox1 = New System.Windows.Forms.ComboBox()
        Me.ComboBox2 = New System.Windows.Forms.ComboBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Text1 = New System.Windows.Forms.TextBox()
        Me.GKDY = New System.Windows.Forms.DataGridView()
        Me.Column2 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column3 = New System.Windows.Forms.DataGridViewComboBoxColumn()
        Me.Column4 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column5 = New System.Windows.Forms.DataGridViewComboBoxColumn()
        Me.Column6 = New System.Windows.Forms.DataGridViewComboBoxColumn()
        Me.Column7 = New System.Windows.Forms.DataGridViewComboBoxColumn()
        Me.Column8 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.Del_Btn = New System.Windows.Forms.Button()
        Me.Insert_Btn = New System.Windows.Forms.Button()
        Me.SplitContainer2 = New System.Windows.Forms.SplitContainer()
        CType(Me.GKDY, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        Me.SplitContainer2.Panel1.SuspendLayout()
        Me.SplitContainer2.Panel2.SuspendLayout()
        Me.SplitContainer2.SuspendLayout()
        Me.SuspendLayout()
        '
        'Command5
        '
        Me.Command5.Location = New System.Drawing.Point(2, 233)
        Me.Command5.Name = "Command5"
        Me.Command5.Size = New System.Drawing.Size(108, 28)
        Me.Command5.TabIndex = 42
        Me.Command5.Text = "帮助(&F1)"
        Me.Command5.UseVisualStyleBackColor = False
        '
        'Command6
        '
        Me.Command6.Location = New System.Drawing.Point(3, 53)
        Me.Command6.Name = "Command6"
        Me.Command6.Size = New System.Drawing.Size(108, 28)
        Me.Command6.TabIndex = 39
        Me.Command6.Text = "复制(&F)"
        Me.Command6.UseVisualStyleBackColor = False
        '
        'Command4
        '
        Me.Command4.Location = New System.Drawing.Point(2, 89)
        Me.Command4.Name = "Command4"
        Me.Command4.Size = New System.Drawing.Size(108, 28)
        Me.Command4.TabIndex = 41
        Me.Command4.Text = "还原(&I)"
        Me.Command4.UseVisualStyleBackColor = False
        '
        'Command3
        '
        Me.Command3.Location = New System.Drawing.Point(3, 197)
        Me.Command3.Name = "Command3"
        Me.Command3.Size = New System.Drawing.Size(108, 28)
        Me.Command3.TabIndex = 40
        Me.Command3.Text = "确定(&E)"
        Me.Command3.UseVisualStyleBackColor = False
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(3, 17)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(108, 28)
        Me.Button1.TabIndex = 43
        Me.Button1.Text = "推荐工况(&T)"
        Me.Button1.UseVisualStyleBackColor = False
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(25, 17)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(54, 17)
        Me.Label1.TabIndex = 44
        Me.Label1.Text = "试验目的"
        '
        'ComboBox1
        '
        Me.ComboBox1.FormattingEnabled = True
        Me.ComboBox1.Items.AddRange(New Object() {"桥梁验收荷载试验", "桥梁鉴定荷载试验"})
        Me.ComboBox1.Location = New System.Drawing.Point(85, 15)
        Me.ComboBox1.Name = "ComboBox1"
        Me.ComboBox1.Size = New System.Drawing.Size(132, 20)
        Me.ComboBox1.TabIndex = 45
        '
        'ComboBox2
        '
        Me.ComboBox2.FormattingEnabled = True
        Me.ComboBox2.Items.AddRange(New Object() {"简支梁桥", "连续梁桥", "悬臂梁桥", "三铰拱桥", "两铰拱桥", "无铰拱桥", "T型刚构桥", "连续刚构桥", "悬索桥", "斜拉桥"})
        Me.ComboBox2.Location = New System.Drawing.Point(310, 12)
        Me.ComboBox2.Name = "ComboBox2"
        Me.ComboBox2.Size = New System.Drawing.Size(132, 20)
        Me.ComboBox2.TabIndex = 47
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(250, 14)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(54, 21)
        Me.Label2.TabIndex = 46
        Me.Label2.Text = "桥型选择"
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(488, 14)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(43, 21)
        Me.Label3.TabIndex = 48
        Me.Label3.Text = "工况数"
        '
        'Text1
        '
        Me.Text1.Location = New System.Drawing.Point(537, 11)
        Me.Text1.Name = "Text1"
        Me.Text1.Size = New System.Drawing.Size(45, 21)
        Me.Text1.TabIndex = 49
        Me.Text1.Text = "Text1"
        '
        'GKDY
        '
        Me.GKDY.AllowUserToAddRows = False
        Me.GKDY.AllowUserToResizeRows = False
        Me.GKDY.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        Me.GKDY.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Column2, Me.Column3, Me.Column4, Me.Column5, Me.Column6, Me.Column7, Me.Column8})
        Me.GKDY.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GKDY.ImeMode = System.Windows.Forms.ImeMode.[On]
        Me.GKDY.Location = New System.Drawing.Point(0, 0)
        Me.GKDY.Name = "GKDY"
        Me.GKDY.RowHeadersVisible = False
        Me.GKDY.RowTemplate.Height = 23
        Me.GKDY.Size = New System.Drawing.Size(786, 288)
        Me.GKDY.TabIndex = 52
        '
        'Column2
        '
        Me.Column2.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.Column2.FillWeight = 55.0!
        Me.Column2.HeaderText = "编号   "
        Me.Column2.Name = "Column2"
        Me.Column2.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.Column2.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Column2.Width = 48
        '
        'Column3
        '
        Me.Column3.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.Column3.FillWeight = 270.1364!
        Me.Column3.HeaderText = "测试部位    "
        Me.Column3.Items.AddRange(New Object() {"桥面系", "非桥面系", "拉索", "支撑杆件"})
        Me.Column3.Name = "Column3"
        Me.Column3.Width = 83
        '
        'Column4
        '
        Me.Column4.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.Column4.FillWeight = 16.49653!
        Me.Column4.HeaderText = "单元编号  "
        Me.Column4.Name = "Column4"
        Me.Column4.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Column4.Width = 71
        '
        'Column5
        '
        Me.Column5.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.Column5.FillWeight = 22.5408!
        Me.Column5.HeaderText = "单元端号  "
        Me.Column5.Items.AddRange(New Object() {"1", "2"})
        Me.Column5.Name = "Column5"
        Me.Column5.Width = 71
        '
        'Column6
        '
        Me.Column6.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.Column6.FillWeight = 22.5408!
        Me.Column6.HeaderText = "测试内容  "
        Me.Column6.Items.AddRange(New Object() {"正弯矩", "负弯矩", "剪力", "轴力", "挠度", "水平位移"})
        Me.Column6.Name = "Column6"
        Me.Column6.Width = 71
        '
        'Column7
        '
        Me.Column7.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.Column7.FillWeight = 22.5408!
        Me.Column7.HeaderText = "加载方式     "
        Me.Column7.Items.AddRange(New Object() {"车辆荷载", "其他荷载"})
        Me.Column7.Name = "Column7"
        Me.Column7.Width = 89
        '
        'Column8
        '
        Me.Column8.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.Column8.FillWeight = 56.352!
        Me.Column8.HeaderText = "工况描述                                 "
        Me.Column8.Name = "Column8"
        Me.Column8.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Column8.Width = 257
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
        Me.SplitContainer1.Panel1.Controls.Add(Me.Del_Btn)
        Me.SplitContainer1.Panel1.Controls.Add(Me.Insert_Btn)
        Me.SplitContainer1.Panel1.Controls.Add(Me.Command6)
        Me.SplitContainer1.Panel1.Controls.Add(Me.Command3)
        Me.SplitContainer1.Panel1.Controls.Add(Me.Command4)
        Me.SplitContainer1.Panel1.Controls.Add(Me.Command5)
        Me.SplitContainer1.Panel1.Controls.Add(Me.Button1)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.SplitContainer2)
        Me.SplitContainer1.Size = New System.Drawing.Size(935, 337)
        Me.SplitContainer1.SplitterDistance = 145
        Me.SplitContainer1.TabIndex = 53
        '
        'Del_Btn
        '
        Me.Del_Btn.Location = New System.Drawing.Point(3, 161)
        Me.Del_Btn.Name = "Del_Btn"
        Me.Del_Btn.Size = New System.Drawing.Size(108, 28)
        Me.Del_Btn.TabIndex = 45
        Me.Del_Btn.Text = "删除(&D)"
        Me.Del_Btn.UseVisualStyleBackColor = False
        '
        'Insert_Btn
        '
        Me.Insert_Btn.Location = New System.Drawing.Point(3, 125)
        Me.Insert_Btn.Name = "Insert_Btn"
        Me.Insert_Btn.Size = New System.Drawing.Size(108, 28)
        Me.Insert_Btn.TabIndex = 44
        Me.Insert_Btn.Text = "插入(&I)"
        Me.Insert_Btn.UseVisualStyleBackColor = False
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
        Me.SplitContainer2.Panel1.Controls.Add(Me.ComboBox2)
        Me.SplitContainer2.Panel1.Controls.Add(Me.Label1)
        Me.SplitContainer2.Panel1.Controls.Add(Me.Text1)
        Me.SplitContainer2.Panel1.Controls.Add(Me.ComboBox1)
        Me.SplitContainer2.Panel1.Controls.Add(Me.Label3)
        Me.SplitContainer2.Panel1.Controls.Add(Me.Label2)
        '
        'SplitContainer2.Panel2
        '
        Me.SplitContainer2.Panel2.Controls.Add(Me.GKDY)
        Me.SplitContainer2.Size = New System.Drawing.Size(786, 337)
        Me.SplitContainer2.SplitterDistance = 45
        Me.SplitContainer2.TabIndex = 0
        '
        'GkDef
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(935, 337)
        Me.Controls.Add(Me.SplitContainer1)
        Me.KeyPreview = True
        Me.Name = "GkDef"
        Me.Text = "定义工况"
        CType(Me.GKDY, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        Me.SplitContainer1.ResumeLayout(False)
        Me.SplitContainer2.Panel1.ResumeLayout(False)
        Me.SplitContainer2.Panel1.PerformLayout()
        Me.SplitContainer2.Panel2.ResumeLayout(False)
        Me.SplitContainer2.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Command5 As System.Windows.Forms.Button
    Friend WithEvents Command6 As System.Windows.Forms.Button
    Friend WithEvents Command4 As System.Windows.Forms.Button
    Friend WithEvents Command3 As System.Windows.Forms.Button
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents ComboBox1 As System.Windows.Forms.ComboBox
    Friend WithEvents ComboBox2 As System.Windows.Forms.ComboBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Text1 As System.Windows.Forms.TextBox
    Friend WithEvents GKDY As System.Windows.Forms.DataGridView
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents SplitContainer2 As System.Windows.Forms.SplitContainer
    Friend WithEvents Insert_Btn As System.Windows.Forms.Button
    Friend WithEvents Del_Btn As System.Windows.Forms.Button
    Friend WithEvents Column2 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column3 As System.Windows.Forms.DataGridViewComboBoxColumn
    Friend WithEvents Column4 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column5 As System.Windows.Forms.DataGridViewComboBoxColumn
    Friend WithEvents Column6 As System.Windows.Forms.DataGridViewComboBoxColumn
    Friend WithEvents Column7 As System.Windows.Forms.DataGridViewComboBoxColumn
    Friend WithEvents Column8 As System.Windows.Forms.DataGridViewTextBoxColumn
End Class
