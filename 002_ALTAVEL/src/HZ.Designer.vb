<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class HZ
    Inherits System.Windows.Forms.Form

    '试验荷载布置窗体的设计器部分：控件字段在 HZ.vb、HZ.2/4/10/12.vb、HZXX.vb 中声明，此处声明其余控件并建立窗体。
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents Button4 As System.Windows.Forms.Button
    Friend WithEvents Button10 As System.Windows.Forms.Button
    Friend WithEvents ComboBox1 As System.Windows.Forms.ComboBox
    Friend WithEvents DataGridViewTextBoxColumn4 As System.Windows.Forms.DataGridViewTextBoxColumn
    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer
        Me.SplitContainer5 = New System.Windows.Forms.SplitContainer
        Me.GroupBox4 = New System.Windows.Forms.GroupBox
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.Panel3 = New System.Windows.Forms.Panel
        Me.Panel5 = New System.Windows.Forms.Panel
        Me.QCHZXX = New System.Windows.Forms.DataGridView
        Me.JZZLXX = New System.Windows.Forms.DataGridView
        Me.JBHZXX = New System.Windows.Forms.DataGridView
        Me.HZXLJG = New System.Windows.Forms.DataGridView
        Me.Column1 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.Column2 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.Column3 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.Column4 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.Column5 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.Column6 = New System.Windows.Forms.DataGridViewComboBoxColumn
        Me.DataGridViewTextBoxColumn1 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.DataGridViewTextBoxColumn5 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.DataGridViewComboBoxColumn1 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.DataGridViewTextBoxColumn2 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.DataGridViewTextBoxColumn3 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.Column16 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.荷载类型 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.Column13 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.Column14 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.Column15 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.DataGridViewTextBoxColumn4 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.jieduanhao = New System.Windows.Forms.ComboBox
        Me.Command5 = New System.Windows.Forms.ComboBox
        Me.Command6 = New System.Windows.Forms.ComboBox
        Me.Command7 = New System.Windows.Forms.ComboBox
        Me.PYFS = New System.Windows.Forms.ComboBox
        Me.PYLH = New System.Windows.Forms.ComboBox
        Me.ComboBox1 = New System.Windows.Forms.ComboBox
        Me.Text7 = New System.Windows.Forms.DomainUpDown
        Me.Text1 = New System.Windows.Forms.TextBox
        Me.Text2 = New System.Windows.Forms.TextBox
        Me.Text3 = New System.Windows.Forms.TextBox
        Me.Text4 = New System.Windows.Forms.TextBox
        Me.Text5 = New System.Windows.Forms.TextBox
        Me.Text6 = New System.Windows.Forms.TextBox
        Me.Text8 = New System.Windows.Forms.TextBox
        Me.TextBox1 = New System.Windows.Forms.TextBox
        Me.TextBox2 = New System.Windows.Forms.TextBox
        Me.TextBox3 = New System.Windows.Forms.TextBox
        Me.Button1 = New System.Windows.Forms.Button
        Me.Button2 = New System.Windows.Forms.Button
        Me.Button3 = New System.Windows.Forms.Button
        Me.Button4 = New System.Windows.Forms.Button
        Me.Button5 = New System.Windows.Forms.Button
        Me.Button6 = New System.Windows.Forms.Button
        Me.Button7 = New System.Windows.Forms.Button
        Me.Button8 = New System.Windows.Forms.Button
        Me.Button9 = New System.Windows.Forms.Button
        Me.Button10 = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'SplitContainer1：左侧按钮列，右侧输入区与表格
        '
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.SplitterDistance = 93
        Me.SplitContainer1.Panel2.Controls.Add(Me.SplitContainer5)
        Dim y As Integer = 6
        For Each b As Button In New Button() {Me.Button5, Me.Button9, Me.Button10, Me.Button3, Me.Button1, Me.Button4, Me.Button2}
            b.Location = New System.Drawing.Point(9, y)
            b.Size = New System.Drawing.Size(75, 25)
            Me.SplitContainer1.Panel1.Controls.Add(b)
            y += 31
        Next
        Me.Button5.Text = "自动布载"
        Me.Button9.Text = "车辆布载"
        Me.Button10.Text = "效率计算"
        Me.Button3.Text = "复制"
        Me.Button1.Text = "还原"
        Me.Button4.Text = "保存"
        Me.Button2.Text = "帮助"
        '
        'SplitContainer5：上方工况与截面设置，下方荷载表格
        '
        Me.SplitContainer5.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer5.Orientation = System.Windows.Forms.Orientation.Horizontal
        Me.SplitContainer5.SplitterDistance = 120
        Me.SplitContainer5.Panel1.Controls.Add(Me.GroupBox4)
        Me.SplitContainer5.Panel2.Controls.Add(Me.HZXLJG)
        Me.SplitContainer5.Panel2.Controls.Add(Me.Panel5)
        Me.GroupBox4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBox4.Text = "试验工况"
        Me.Label1.Text = "工况号 / 工况总数"
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(8, 22)
        Me.jieduanhao.Location = New System.Drawing.Point(120, 18)
        Me.jieduanhao.Size = New System.Drawing.Size(60, 20)
        Me.Text3.Location = New System.Drawing.Point(186, 18)
        Me.Text3.Size = New System.Drawing.Size(40, 21)
        Me.Text3.ReadOnly = True
        Me.Command5.Location = New System.Drawing.Point(240, 18)
        Me.Command5.Size = New System.Drawing.Size(90, 20)
        Me.Command5.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Command5.Items.AddRange(New Object() {"桥面系", "非桥面系", "拉索", "支撑杆件"})
        Me.Text7.Location = New System.Drawing.Point(336, 18)
        Me.Text7.Size = New System.Drawing.Size(60, 21)
        Me.Command6.Location = New System.Drawing.Point(402, 18)
        Me.Command6.Size = New System.Drawing.Size(70, 20)
        Me.Command6.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Command6.Items.AddRange(New Object() {"截面1", "截面2"})
        Me.Command7.Location = New System.Drawing.Point(478, 18)
        Me.Command7.Size = New System.Drawing.Size(80, 20)
        Me.Command7.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Label7.Text = "效率 / 控制值 / 布载方向"
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(8, 52)
        Me.Text4.Location = New System.Drawing.Point(160, 48)
        Me.Text4.Size = New System.Drawing.Size(60, 21)
        Me.TextBox1.Location = New System.Drawing.Point(226, 48)
        Me.TextBox1.Size = New System.Drawing.Size(60, 21)
        Me.TextBox2.Location = New System.Drawing.Point(292, 48)
        Me.TextBox2.Size = New System.Drawing.Size(60, 21)
        Me.TextBox3.Location = New System.Drawing.Point(358, 48)
        Me.TextBox3.Size = New System.Drawing.Size(60, 21)
        Me.ComboBox1.Location = New System.Drawing.Point(424, 48)
        Me.ComboBox1.Size = New System.Drawing.Size(60, 20)
        Me.ComboBox1.Items.AddRange(New Object() {"向前", "向后"})
        Me.ComboBox1.Text = "向后"
        Me.PYFS.Location = New System.Drawing.Point(8, 80)
        Me.PYFS.Size = New System.Drawing.Size(90, 20)
        Me.PYFS.Items.AddRange(New Object() {"整体平移", "逐排平移", "整体偏移"})
        Me.PYLH.Location = New System.Drawing.Point(104, 80)
        Me.PYLH.Size = New System.Drawing.Size(50, 20)
        Me.PYLH.Enabled = False
        Me.Text6.Location = New System.Drawing.Point(160, 80)
        Me.Text6.Size = New System.Drawing.Size(60, 21)
        Me.Button6.Text = "←"
        Me.Button6.Location = New System.Drawing.Point(226, 78)
        Me.Button6.Size = New System.Drawing.Size(30, 23)
        Me.Button7.Text = "→"
        Me.Button7.Location = New System.Drawing.Point(260, 78)
        Me.Button7.Size = New System.Drawing.Size(30, 23)
        Me.Button8.Text = "计算"
        Me.Button8.Location = New System.Drawing.Point(300, 78)
        Me.Button8.Size = New System.Drawing.Size(75, 25)
        Me.GroupBox4.Controls.AddRange(New Control() {Me.Label1, Me.jieduanhao, Me.Text3, Me.Command5, Me.Text7, Me.Command6, Me.Command7, Me.Label7, Me.Text4, Me.TextBox1, Me.TextBox2, Me.TextBox3, Me.ComboBox1, Me.PYFS, Me.PYLH, Me.Text6, Me.Button6, Me.Button7, Me.Button8})
        '
        'Panel5：汽车、集中、均布荷载三张表
        '
        Me.Panel5.Dock = System.Windows.Forms.DockStyle.Left
        Me.Panel5.Width = 560
        Me.Panel3.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel3.Height = 150
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel2.Height = 150
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel1.Height = 150
        Me.Panel5.Controls.AddRange(New Control() {Me.Panel3, Me.Panel2, Me.Panel1})
        SetGrid(Me.Panel1, Me.QCHZXX, "汽车荷载数 / 车列数", Me.Text1, Me.Text8, New DataGridViewColumn() {Me.DataGridViewTextBoxColumn1, Me.DataGridViewTextBoxColumn5, Me.DataGridViewComboBoxColumn1, Me.DataGridViewTextBoxColumn2, Me.DataGridViewTextBoxColumn3}, New String() {"编号", "车型", "方向", "纵向坐标(m)", "横向坐标(m)"})
        SetGrid(Me.Panel2, Me.JZZLXX, "集中荷载数", Me.Text2, Nothing, New DataGridViewColumn() {Me.Column1, Me.Column2, Me.Column3, Me.Column4, Me.Column5, Me.Column6}, New String() {"编号", "纵向坐标(m)", "横向坐标(m)", "竖向坐标(m)", "荷载(kN)", "方向"})
        Me.Column6.Items.AddRange(New Object() {"顺桥方向", "横桥方向", "竖桥方向"})
        SetGrid(Me.Panel3, Me.JBHZXX, "均布荷载数", Me.Text5, Nothing, New DataGridViewColumn() {Me.Column16, Me.荷载类型, Me.Column13, Me.Column14, Me.Column15, Me.DataGridViewTextBoxColumn4}, New String() {"编号", "荷载类型", "起点(m)", "终点(m)", "横向位置(m)", "集度(kN/m)"})
        Me.HZXLJG.Dock = System.Windows.Forms.DockStyle.Fill
        Me.HZXLJG.AllowUserToAddRows = False
        '
        'HZ
        '
        Me.ClientSize = New System.Drawing.Size(900, 600)
        Me.Controls.Add(Me.SplitContainer1)
        Me.KeyPreview = True
        Me.Name = "HZ"
        Me.Text = "试验荷载布置"
        Me.ResumeLayout(False)
    End Sub

    Private Sub SetGrid(ByVal p As Panel, ByVal g As DataGridView, ByVal caption As String, ByVal t1 As TextBox, ByVal t2 As TextBox, ByVal cols() As DataGridViewColumn, ByVal heads() As String)
        Dim l As New Label
        l.Text = caption
        l.AutoSize = True
        l.Location = New System.Drawing.Point(4, 6)
        p.Controls.Add(l)
        t1.Location = New System.Drawing.Point(140, 2)
        t1.Size = New System.Drawing.Size(50, 21)
        p.Controls.Add(t1)
        If t2 IsNot Nothing Then
            t2.Location = New System.Drawing.Point(196, 2)
            t2.Size = New System.Drawing.Size(50, 21)
            p.Controls.Add(t2)
        End If
        For i As Integer = 0 To cols.Length - 1
            cols(i).HeaderText = heads(i)
        Next
        g.Columns.AddRange(cols)
        g.AllowUserToAddRows = False
        g.Location = New System.Drawing.Point(0, 26)
        g.Size = New System.Drawing.Size(p.Width, p.Height - 26)
        g.Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right
        p.Controls.Add(g)
    End Sub
End Class
