<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class changyongjiemian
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
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.TextBox2 = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.TextBox1 = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.tbpg1 = New System.Windows.Forms.TabPage()
        Me.tbtbpg1R = New System.Windows.Forms.TextBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.tbpg2 = New System.Windows.Forms.TabPage()
        Me.tbtbpg2bt1 = New System.Windows.Forms.TextBox()
        Me.tbtbpg2ht1 = New System.Windows.Forms.TextBox()
        Me.tbtbpg2b1 = New System.Windows.Forms.TextBox()
        Me.tbtbpg2h1 = New System.Windows.Forms.TextBox()
        Me.tbpg3 = New System.Windows.Forms.TabPage()
        Me.tbtbpg3h = New System.Windows.Forms.TextBox()
        Me.tbtbpg3b2 = New System.Windows.Forms.TextBox()
        Me.tbtbpg3b1 = New System.Windows.Forms.TextBox()
        Me.tbpg4 = New System.Windows.Forms.TabPage()
        Me.tbtbpg4bt1 = New System.Windows.Forms.TextBox()
        Me.tbtbpg4ht1 = New System.Windows.Forms.TextBox()
        Me.tbtbpg4b1 = New System.Windows.Forms.TextBox()
        Me.tbtbpg4bt2 = New System.Windows.Forms.TextBox()
        Me.tbtbpg4b2 = New System.Windows.Forms.TextBox()
        Me.tbtbpg4ht2 = New System.Windows.Forms.TextBox()
        Me.tbtbpg4h1 = New System.Windows.Forms.TextBox()
        Me.tbpg5 = New System.Windows.Forms.TabPage()
        Me.tbtbpg5h2 = New System.Windows.Forms.TextBox()
        Me.tbtbpg5ht = New System.Windows.Forms.TextBox()
        Me.tbtbpg5bt = New System.Windows.Forms.TextBox()
        Me.tbtbpg5b2 = New System.Windows.Forms.TextBox()
        Me.tbtbpg5b3 = New System.Windows.Forms.TextBox()
        Me.tbtbpg5h1 = New System.Windows.Forms.TextBox()
        Me.tbtbpg5b1 = New System.Windows.Forms.TextBox()
        Me.tbpg6 = New System.Windows.Forms.TabPage()
        Me.tbtbpg6tl = New System.Windows.Forms.TextBox()
        Me.tbtbpg6hl = New System.Windows.Forms.TextBox()
        Me.tbtbpg6sn = New System.Windows.Forms.TextBox()
        Me.tbtbpg6ln = New System.Windows.Forms.TextBox()
        Me.tbtbpg6h1 = New System.Windows.Forms.TextBox()
        Me.tbtbpg6a2 = New System.Windows.Forms.TextBox()
        Me.tbtbpg6t2 = New System.Windows.Forms.TextBox()
        Me.tbtbpg6t1 = New System.Windows.Forms.TextBox()
        Me.tbtbpg6a1 = New System.Windows.Forms.TextBox()
        Me.tbtbpg6b1 = New System.Windows.Forms.TextBox()
        Me.tbpg7 = New System.Windows.Forms.TabPage()
        Me.tbtbpg7t5 = New System.Windows.Forms.TextBox()
        Me.tbtbpg7t4 = New System.Windows.Forms.TextBox()
        Me.tbtbpg7t3 = New System.Windows.Forms.TextBox()
        Me.tbtbpg7i = New System.Windows.Forms.TextBox()
        Me.tbtbpg7h2 = New System.Windows.Forms.TextBox()
        Me.tbtbpg7t2 = New System.Windows.Forms.TextBox()
        Me.tbtbpg7t1 = New System.Windows.Forms.TextBox()
        Me.tbtbpg7h1 = New System.Windows.Forms.TextBox()
        Me.tbtbpg7b2 = New System.Windows.Forms.TextBox()
        Me.tbtbpg7b3 = New System.Windows.Forms.TextBox()
        Me.tbtbpg7b4 = New System.Windows.Forms.TextBox()
        Me.tbtbpg7b1 = New System.Windows.Forms.TextBox()
        Me.cbjiemianhao = New System.Windows.Forms.ComboBox()
        Me.RadioButton7 = New System.Windows.Forms.RadioButton()
        Me.RadioButton6 = New System.Windows.Forms.RadioButton()
        Me.RadioButton5 = New System.Windows.Forms.RadioButton()
        Me.RadioButton4 = New System.Windows.Forms.RadioButton()
        Me.RadioButton3 = New System.Windows.Forms.RadioButton()
        Me.RadioButton2 = New System.Windows.Forms.RadioButton()
        Me.RadioButton1 = New System.Windows.Forms.RadioButton()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.btnhelp = New System.Windows.Forms.Button()
        Me.btnreset = New System.Windows.Forms.Button()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.btn_Save = New System.Windows.Forms.Button()
        Me.btn_jiemianBrowser = New System.Windows.Forms.Button()
        Me.pic1 = New System.Windows.Forms.PictureBox()
        Me.btn_reJiemian = New System.Windows.Forms.Button()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.tbpg1.SuspendLayout()
        Me.tbpg2.SuspendLayout()
        Me.tbpg3.SuspendLayout()
        Me.tbpg4.SuspendLayout()
        Me.tbpg5.SuspendLayout()
        Me.tbpg6.SuspendLayout()
        Me.tbpg7.SuspendLayout()
        CType(Me.pic1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer1.Name = "SplitContainer1"
        Me.SplitContainer1.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.TextBox2)
        Me.SplitContainer1.Panel1.Controls.Add(Me.Label2)
        Me.SplitContainer1.Panel1.Controls.Add(Me.TextBox1)
        Me.SplitContainer1.Panel1.Controls.Add(Me.Label3)
        Me.SplitContainer1.Panel1.Controls.Add(Me.TabControl1)
        Me.SplitContainer1.Panel1.Controls.Add(Me.cbjiemianhao)
        Me.SplitContainer1.Panel1.Controls.Add(Me.RadioButton7)
        Me.SplitContainer1.Panel1.Controls.Add(Me.RadioButton6)
        Me.SplitContainer1.Panel1.Controls.Add(Me.RadioButton5)
        Me.SplitContainer1.Panel1.Controls.Add(Me.RadioButton4)
        Me.SplitContainer1.Panel1.Controls.Add(Me.RadioButton3)
        Me.SplitContainer1.Panel1.Controls.Add(Me.RadioButton2)
        Me.SplitContainer1.Panel1.Controls.Add(Me.RadioButton1)
        Me.SplitContainer1.Panel1.Controls.Add(Me.Panel1)
        Me.SplitContainer1.Panel1.Controls.Add(Me.Label1)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.btnhelp)
        Me.SplitContainer1.Panel2.Controls.Add(Me.btnreset)
        Me.SplitContainer1.Panel2.Controls.Add(Me.Label4)
        Me.SplitContainer1.Panel2.Controls.Add(Me.btn_Save)
        Me.SplitContainer1.Panel2.Controls.Add(Me.btn_jiemianBrowser)
        Me.SplitContainer1.Panel2.Controls.Add(Me.pic1)
        Me.SplitContainer1.Panel2.Controls.Add(Me.btn_reJiemian)
        Me.SplitContainer1.Size = New System.Drawing.Size(994, 628)
        Me.SplitContainer1.SplitterDistance = 331
        Me.SplitContainer1.TabIndex = 0
        '
        'TextBox2
        '
        Me.TextBox2.BackColor = System.Drawing.Color.PowderBlue
        Me.TextBox2.Location = New System.Drawing.Point(424, 265)
        Me.TextBox2.Name = "TextBox2"
        Me.TextBox2.ReadOnly = True
        Me.TextBox2.Size = New System.Drawing.Size(55, 21)
        Me.TextBox2.TabIndex = 56
        Me.TextBox2.Text = "1"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(365, 274)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(53, 12)
        Me.Label2.TabIndex = 55
        Me.Label2.Text = "截面号："
        '
        'TextBox1
        '
        Me.TextBox1.BackColor = System.Drawing.Color.PowderBlue
        Me.TextBox1.Location = New System.Drawing.Point(425, 196)
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.Size = New System.Drawing.Size(55, 21)
        Me.TextBox1.TabIndex = 54
        Me.TextBox1.Text = "1"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(342, 205)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(77, 12)
        Me.Label3.TabIndex = 53
        Me.Label3.Text = "特征截面数："
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.tbpg1)
        Me.TabControl1.Controls.Add(Me.tbpg2)
        Me.TabControl1.Controls.Add(Me.tbpg3)
        Me.TabControl1.Controls.Add(Me.tbpg4)
        Me.TabControl1.Controls.Add(Me.tbpg5)
        Me.TabControl1.Controls.Add(Me.tbpg6)
        Me.TabControl1.Controls.Add(Me.tbpg7)
        Me.TabControl1.Location = New System.Drawing.Point(496, 12)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(486, 309)
        Me.TabControl1.TabIndex = 46
        '
        'tbpg1
        '
        Me.tbpg1.BackgroundImage = My.Resources.Resources.cyjm1
        Me.tbpg1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.tbpg1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.tbpg1.Controls.Add(Me.tbtbpg1R)
        Me.tbpg1.Controls.Add(Me.Label10)
        Me.tbpg1.Location = New System.Drawing.Point(4, 21)
        Me.tbpg1.Name = "tbpg1"
        Me.tbpg1.Padding = New System.Windows.Forms.Padding(3)
        Me.tbpg1.Size = New System.Drawing.Size(478, 284)
        Me.tbpg1.TabIndex = 0
        Me.tbpg1.Text = "圆形"
        Me.tbpg1.UseVisualStyleBackColor = True
        '
        'tbtbpg1R
        '
        Me.tbtbpg1R.BackColor = System.Drawing.Color.PowderBlue
        Me.tbtbpg1R.Location = New System.Drawing.Point(212, 230)
        Me.tbtbpg1R.Name = "tbtbpg1R"
        Me.tbtbpg1R.Size = New System.Drawing.Size(79, 21)
        Me.tbtbpg1R.TabIndex = 4
        Me.tbtbpg1R.Text = "10.00"
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(165, 239)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(41, 12)
        Me.Label10.TabIndex = 0
        Me.Label10.Text = "半径："
        '
        'tbpg2
        '
        Me.tbpg2.BackgroundImage = My.Resources.Resources.cyjm2
        Me.tbpg2.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.tbpg2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.tbpg2.Controls.Add(Me.tbtbpg2bt1)
        Me.tbpg2.Controls.Add(Me.tbtbpg2ht1)
        Me.tbpg2.Controls.Add(Me.tbtbpg2b1)
        Me.tbpg2.Controls.Add(Me.tbtbpg2h1)
        Me.tbpg2.Location = New System.Drawing.Point(4, 21)
        Me.tbpg2.Name = "tbpg2"
        Me.tbpg2.Padding = New System.Windows.Forms.Padding(3)
        Me.tbpg2.Size = New System.Drawing.Size(478, 284)
        Me.tbpg2.TabIndex = 1
        Me.tbpg2.Text = "矩形"
        Me.tbpg2.UseVisualStyleBackColor = True
        '
        'tbtbpg2bt1
        '
        Me.tbtbpg2bt1.BackColor = System.Drawing.Color.PowderBlue
        Me.tbtbpg2bt1.Location = New System.Drawing.Point(423, 6)
        Me.tbtbpg2bt1.Name = "tbtbpg2bt1"
        Me.tbtbpg2bt1.Size = New System.Drawing.Size(49, 21)
        Me.tbtbpg2bt1.TabIndex = 8
        Me.tbtbpg2bt1.Text = "0.5"
        '
        'tbtbpg2ht1
        '
        Me.tbtbpg2ht1.BackColor = System.Drawing.Color.PowderBlue
        Me.tbtbpg2ht1.Location = New System.Drawing.Point(387, 134)
        Me.tbtbpg2ht1.Name = "tbtbpg2ht1"
        Me.tbtbpg2ht1.Size = New System.Drawing.Size(49, 21)
        Me.tbtbpg2ht1.TabIndex = 7
        Me.tbtbpg2ht1.Text = "0.5"
        '
        'tbtbpg2b1
        '
        Me.tbtbpg2b1.BackColor = System.Drawing.Color.PowderBlue
        Me.tbtbpg2b1.Location = New System.Drawing.Point(205, 255)
        Me.tbtbpg2b1.Name = "tbtbpg2b1"
        Me.tbtbpg2b1.Size = New System.Drawing.Size(58, 21)
        Me.tbtbpg2b1.TabIndex = 6
        Me.tbtbpg2b1.Text = "10.00"
        '
        'tbtbpg2h1
        '
        Me.tbtbpg2h1.BackColor = System.Drawing.Color.PowderBlue
        Me.tbtbpg2h1.Location = New System.Drawing.Point(66, 134)
        Me.tbtbpg2h1.Name = "tbtbpg2h1"
        Me.tbtbpg2h1.Size = New System.Drawing.Size(43, 21)
        Me.tbtbpg2h1.TabIndex = 4
        Me.tbtbpg2h1.Text = "5.00"
        '
        'tbpg3
        '
        Me.tbpg3.BackgroundImage = My.Resources.Resources.cyjm3
        Me.tbpg3.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.tbpg3.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.tbpg3.Controls.Add(Me.tbtbpg3h)
        Me.tbpg3.Controls.Add(Me.tbtbpg3b2)
        Me.tbpg3.Controls.Add(Me.tbtbpg3b1)
        Me.tbpg3.Location = New System.Drawing.Point(4, 21)
        Me.tbpg3.Name = "tbpg3"
        Me.tbpg3.Padding = New System.Windows.Forms.Padding(3)
        Me.tbpg3.Size = New System.Drawing.Size(478, 284)
        Me.tbpg3.TabIndex = 2
        Me.tbpg3.Text = "圆端矩形"
        Me.tbpg3.UseVisualStyleBackColor = True
        '
        'tbtbpg3h
        '
        Me.tbtbpg3h.BackColor = System.Drawing.Color.PowderBlue
        Me.tbtbpg3h.Location = New System.Drawing.Point(368, 101)
        Me.tbtbpg3h.Name = "tbtbpg3h"
        Me.tbtbpg3h.Size = New System.Drawing.Size(52, 21)
        Me.tbtbpg3h.TabIndex = 7
        Me.tbtbpg3h.Text = "12.00"
        '
        'tbtbpg3b2
        '
        Me.tbtbpg3b2.BackColor = System.Drawing.Color.PowderBlue
        Me.tbtbpg3b2.Location = New System.Drawing.Point(169, 223)
        Me.tbtbpg3b2.Name = "tbtbpg3b2"
        Me.tbtbpg3b2.Size = New System.Drawing.Size(52, 21)
        Me.tbtbpg3b2.TabIndex = 6
        Me.tbtbpg3b2.Text = "16.00"
        '
        'tbtbpg3b1
        '
        Me.tbtbpg3b1.BackColor = System.Drawing.Color.PowderBlue
        Me.tbtbpg3b1.Location = New System.Drawing.Point(209, 82)
        Me.tbtbpg3b1.Name = "tbtbpg3b1"
        Me.tbtbpg3b1.Size = New System.Drawing.Size(52, 21)
        Me.tbtbpg3b1.TabIndex = 5
        Me.tbtbpg3b1.Text = "20.00"
        '
        'tbpg4
        '
        Me.tbpg4.BackgroundImage = My.Resources.Resources.cyjm4
        Me.tbpg4.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.tbpg4.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.tbpg4.Controls.Add(Me.tbtbpg4bt1)
        Me.tbpg4.Controls.Add(Me.tbtbpg4ht1)
        Me.tbpg4.Controls.Add(Me.tbtbpg4b1)
        Me.tbpg4.Controls.Add(Me.tbtbpg4bt2)
        Me.tbpg4.Controls.Add(Me.tbtbpg4b2)
        Me.tbpg4.Controls.Add(Me.tbtbpg4ht2)
        Me.tbpg4.Controls.Add(Me.tbtbpg4h1)
        Me.tbpg4.Location = New System.Drawing.Point(4, 21)
        Me.tbpg4.Name = "tbpg4"
        Me.tbpg4.Padding = New System.Windows.Forms.Padding(3)
        Me.tbpg4.Size = New System.Drawing.Size(478, 284)
        Me.tbpg4.TabIndex = 3
        Me.tbpg4.Text = "空心矩形"
        Me.tbpg4.UseVisualStyleBackColor = True
        '
        'tbtbpg4bt1
        '
        Me.tbtbpg4bt1.BackColor = System.Drawing.Color.PowderBlue
        Me.tbtbpg4bt1.Location = New System.Drawing.Point(406, 16)
        Me.tbtbpg4bt1.Name = "tbtbpg4bt1"
        Me.tbtbpg4bt1.Size = New System.Drawing.Size(52, 21)
        Me.tbtbpg4bt1.TabIndex = 12
        Me.tbtbpg4bt1.Text = "1.00"
        '
        'tbtbpg4ht1
        '
        Me.tbtbpg4ht1.BackColor = System.Drawing.Color.PowderBlue
        Me.tbtbpg4ht1.Location = New System.Drawing.Point(368, 132)
        Me.tbtbpg4ht1.Name = "tbtbpg4ht1"
        Me.tbtbpg4ht1.Size = New System.Drawing.Size(47, 21)
        Me.tbtbpg4ht1.TabIndex = 11
        Me.tbtbpg4ht1.Text = "1.00"
        '
        'tbtbpg4b1
        '
        Me.tbtbpg4b1.BackColor = System.Drawing.Color.PowderBlue
        Me.tbtbpg4b1.Location = New System.Drawing.Point(238, 230)
        Me.tbtbpg4b1.Name = "tbtbpg4b1"
        Me.tbtbpg4b1.Size = New System.Drawing.Size(46, 21)
        Me.tbtbpg4b1.TabIndex = 10
        Me.tbtbpg4b1.Text = "20.00"
        '
        'tbtbpg4bt2
        '
        Me.tbtbpg4bt2.BackColor = System.Drawing.Color.PowderBlue
        Me.tbtbpg4bt2.Location = New System.Drawing.Point(182, 85)
        Me.tbtbpg4bt2.Name = "tbtbpg4bt2"
        Me.tbtbpg4bt2.Size = New System.Drawing.Size(37, 21)
        Me.tbtbpg4bt2.TabIndex = 9
        Me.tbtbpg4bt2.Text = "1.00"
        '
        'tbtbpg4b2
        '
        Me.tbtbpg4b2.BackColor = System.Drawing.Color.PowderBlue
        Me.tbtbpg4b2.Location = New System.Drawing.Point(229, 132)
        Me.tbtbpg4b2.Name = "tbtbpg4b2"
        Me.tbtbpg4b2.Size = New System.Drawing.Size(46, 21)
        Me.tbtbpg4b2.TabIndex = 8
        Me.tbtbpg4b2.Text = "16.00"
        '
        'tbtbpg4ht2
        '
        Me.tbtbpg4ht2.BackColor = System.Drawing.Color.PowderBlue
        Me.tbtbpg4ht2.Location = New System.Drawing.Point(238, 85)
        Me.tbtbpg4ht2.Name = "tbtbpg4ht2"
        Me.tbtbpg4ht2.Size = New System.Drawing.Size(37, 21)
        Me.tbtbpg4ht2.TabIndex = 7
        Me.tbtbpg4ht2.Text = "1.00"
        '
        'tbtbpg4h1
        '
        Me.tbtbpg4h1.BackColor = System.Drawing.Color.PowderBlue
        Me.tbtbpg4h1.Location = New System.Drawing.Point(6, 154)
        Me.tbtbpg4h1.Name = "tbtbpg4h1"
        Me.tbtbpg4h1.Size = New System.Drawing.Size(40, 21)
        Me.tbtbpg4h1.TabIndex = 4
        Me.tbtbpg4h1.Text = "16.00"
        '
        'tbpg5
        '
        Me.tbpg5.BackgroundImage = My.Resources.Resources.cyjm5
        Me.tbpg5.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.tbpg5.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.tbpg5.Controls.Add(Me.tbtbpg5h2)
        Me.tbpg5.Controls.Add(Me.tbtbpg5ht)
        Me.tbpg5.Controls.Add(Me.tbtbpg5bt)
        Me.tbpg5.Controls.Add(Me.tbtbpg5b2)
        Me.tbpg5.Controls.Add(Me.tbtbpg5b3)
        Me.tbpg5.Controls.Add(Me.tbtbpg5h1)
        Me.tbpg5.Controls.Add(Me.tbtbpg5b1)
        Me.tbpg5.Location = New System.Drawing.Point(4, 21)
        Me.tbpg5.Name = "tbpg5"
        Me.tbpg5.Padding = New System.Windows.Forms.Padding(3)
        Me.tbpg5.Size = New System.Drawing.Size(478, 284)
        Me.tbpg5.TabIndex = 4
        Me.tbpg5.Text = "弧端空心矩形"
        Me.tbpg5.UseVisualStyleBackColor = True
        '
        'tbtbpg5h2
        '
        Me.tbtbpg5h2.BackColor = System.Drawing.Color.PowderBlue
        Me.tbtbpg5h2.Location = New System.Drawing.Point(424, 136)
        Me.tbtbpg5h2.Name = "tbtbpg5h2"
        Me.tbtbpg5h2.Size = New System.Drawing.Size(37, 21)
        Me.tbtbpg5h2.TabIndex = 14
        Me.tbtbpg5h2.Text = "8.00"
        '
        'tbtbpg5ht
        '
        Me.tbtbpg5ht.BackColor = System.Drawing.Color.PowderBlue
        Me.tbtbpg5ht.Location = New System.Drawing.Point(254, 89)
        Me.tbtbpg5ht.Name = "tbtbpg5ht"
        Me.tbtbpg5ht.Size = New System.Drawing.Size(37, 21)
        Me.tbtbpg5ht.TabIndex = 13
        Me.tbtbpg5ht.Text = "1.00"
        '
        'tbtbpg5bt
        '
        Me.tbtbpg5bt.BackColor = System.Drawing.Color.PowderBlue
        Me.tbtbpg5bt.Location = New System.Drawing.Point(197, 89)
        Me.tbtbpg5bt.Name = "tbtbpg5bt"
        Me.tbtbpg5bt.Size = New System.Drawing.Size(37, 21)
        Me.tbtbpg5bt.TabIndex = 12
        Me.tbtbpg5bt.Text = "1.00"
        '
        'tbtbpg5b2
        '
        Me.tbtbpg5b2.BackColor = System.Drawing.Color.PowderBlue
        Me.tbtbpg5b2.Location = New System.Drawing.Point(254, 136)
        Me.tbtbpg5b2.Name = "tbtbpg5b2"
        Me.tbtbpg5b2.Size = New System.Drawing.Size(37, 21)
        Me.tbtbpg5b2.TabIndex = 11
        Me.tbtbpg5b2.Text = "10.00"
        '
        'tbtbpg5b3
        '
        Me.tbtbpg5b3.BackColor = System.Drawing.Color.PowderBlue
        Me.tbtbpg5b3.Location = New System.Drawing.Point(254, 222)
        Me.tbtbpg5b3.Name = "tbtbpg5b3"
        Me.tbtbpg5b3.Size = New System.Drawing.Size(37, 21)
        Me.tbtbpg5b3.TabIndex = 10
        Me.tbtbpg5b3.Text = "14.00"
        '
        'tbtbpg5h1
        '
        Me.tbtbpg5h1.BackColor = System.Drawing.Color.PowderBlue
        Me.tbtbpg5h1.Location = New System.Drawing.Point(22, 158)
        Me.tbtbpg5h1.Name = "tbtbpg5h1"
        Me.tbtbpg5h1.Size = New System.Drawing.Size(37, 21)
        Me.tbtbpg5h1.TabIndex = 9
        Me.tbtbpg5h1.Text = "12.00"
        '
        'tbtbpg5b1
        '
        Me.tbtbpg5b1.BackColor = System.Drawing.Color.PowderBlue
        Me.tbtbpg5b1.Location = New System.Drawing.Point(254, 12)
        Me.tbtbpg5b1.Name = "tbtbpg5b1"
        Me.tbtbpg5b1.Size = New System.Drawing.Size(37, 21)
        Me.tbtbpg5b1.TabIndex = 8
        Me.tbtbpg5b1.Text = "20.00"
        '
        'tbpg6
        '
        Me.tbpg6.BackgroundImage = My.Resources.Resources.cyjm6
        Me.tbpg6.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.tbpg6.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.tbpg6.Controls.Add(Me.tbtbpg6tl)
        Me.tbpg6.Controls.Add(Me.tbtbpg6hl)
        Me.tbpg6.Controls.Add(Me.tbtbpg6sn)
        Me.tbpg6.Controls.Add(Me.tbtbpg6ln)
        Me.tbpg6.Controls.Add(Me.tbtbpg6h1)
        Me.tbpg6.Controls.Add(Me.tbtbpg6a2)
        Me.tbpg6.Controls.Add(Me.tbtbpg6t2)
        Me.tbpg6.Controls.Add(Me.tbtbpg6t1)
        Me.tbpg6.Controls.Add(Me.tbtbpg6a1)
        Me.tbpg6.Controls.Add(Me.tbtbpg6b1)
        Me.tbpg6.Location = New System.Drawing.Point(4, 21)
        Me.tbpg6.Name = "tbpg6"
        Me.tbpg6.Padding = New System.Windows.Forms.Padding(3)
        Me.tbpg6.Size = New System.Drawing.Size(478, 284)
        Me.tbpg6.TabIndex = 5
        Me.tbpg6.Text = "矩形钢箱"
        Me.tbpg6.UseVisualStyleBackColor = True
        '
        'tbtbpg6tl
        '
        Me.tbtbpg6tl.BackColor = System.Drawing.Color.PowderBlue
        Me.tbtbpg6tl.Location = New System.Drawing.Point(421, 147)
        Me.tbtbpg6tl.Name = "tbtbpg6tl"
        Me.tbtbpg6tl.Size = New System.Drawing.Size(37, 21)
        Me.tbtbpg6tl.TabIndex = 17
        Me.tbtbpg6tl.Text = "0.02"
        '
        'tbtbpg6hl
        '
        Me.tbtbpg6hl.BackColor = System.Drawing.Color.PowderBlue
        Me.tbtbpg6hl.Location = New System.Drawing.Point(356, 116)
        Me.tbtbpg6hl.Name = "tbtbpg6hl"
        Me.tbtbpg6hl.Size = New System.Drawing.Size(37, 21)
        Me.tbtbpg6hl.TabIndex = 16
        Me.tbtbpg6hl.Text = "0.50"
        '
        'tbtbpg6sn
        '
        Me.tbtbpg6sn.BackColor = System.Drawing.Color.PowderBlue
        Me.tbtbpg6sn.Location = New System.Drawing.Point(6, 200)
        Me.tbtbpg6sn.Name = "tbtbpg6sn"
        Me.tbtbpg6sn.Size = New System.Drawing.Size(74, 21)
        Me.tbtbpg6sn.TabIndex = 15
        Me.tbtbpg6sn.Text = "2@1,3"
        '
        'tbtbpg6ln
        '
        Me.tbtbpg6ln.BackColor = System.Drawing.Color.PowderBlue
        Me.tbtbpg6ln.Location = New System.Drawing.Point(91, 255)
        Me.tbtbpg6ln.Name = "tbtbpg6ln"
        Me.tbtbpg6ln.Size = New System.Drawing.Size(135, 21)
        Me.tbtbpg6ln.TabIndex = 14
        Me.tbtbpg6ln.Text = "1,3@2,1,2"
        '
        'tbtbpg6h1
        '
        Me.tbtbpg6h1.BackColor = System.Drawing.Color.PowderBlue
        Me.tbtbpg6h1.Location = New System.Drawing.Point(300, 131)
        Me.tbtbpg6h1.Name = "tbtbpg6h1"
        Me.tbtbpg6h1.Size = New System.Drawing.Size(37, 21)
        Me.tbtbpg6h1.TabIndex = 13
        Me.tbtbpg6h1.Text = "6.00"
        '
        'tbtbpg6a2
        '
        Me.tbtbpg6a2.BackColor = System.Drawing.Color.PowderBlue
        Me.tbtbpg6a2.Location = New System.Drawing.Point(275, 47)
        Me.tbtbpg6a2.Name = "tbtbpg6a2"
        Me.tbtbpg6a2.Size = New System.Drawing.Size(37, 21)
        Me.tbtbpg6a2.TabIndex = 12
        Me.tbtbpg6a2.Text = "0.5"
        '
        'tbtbpg6t2
        '
        Me.tbtbpg6t2.BackColor = System.Drawing.Color.PowderBlue
        Me.tbtbpg6t2.Location = New System.Drawing.Point(189, 175)
        Me.tbtbpg6t2.Name = "tbtbpg6t2"
        Me.tbtbpg6t2.Size = New System.Drawing.Size(37, 21)
        Me.tbtbpg6t2.TabIndex = 11
        Me.tbtbpg6t2.Text = "0.03"
        '
        'tbtbpg6t1
        '
        Me.tbtbpg6t1.BackColor = System.Drawing.Color.PowderBlue
        Me.tbtbpg6t1.Location = New System.Drawing.Point(130, 116)
        Me.tbtbpg6t1.Name = "tbtbpg6t1"
        Me.tbtbpg6t1.Size = New System.Drawing.Size(37, 21)
        Me.tbtbpg6t1.TabIndex = 10
        Me.tbtbpg6t1.Text = "0.04"
        '
        'tbtbpg6a1
        '
        Me.tbtbpg6a1.BackColor = System.Drawing.Color.PowderBlue
        Me.tbtbpg6a1.Location = New System.Drawing.Point(130, 47)
        Me.tbtbpg6a1.Name = "tbtbpg6a1"
        Me.tbtbpg6a1.Size = New System.Drawing.Size(37, 21)
        Me.tbtbpg6a1.TabIndex = 9
        Me.tbtbpg6a1.Text = "1"
        '
        'tbtbpg6b1
        '
        Me.tbtbpg6b1.BackColor = System.Drawing.Color.PowderBlue
        Me.tbtbpg6b1.Location = New System.Drawing.Point(169, 18)
        Me.tbtbpg6b1.Name = "tbtbpg6b1"
        Me.tbtbpg6b1.Size = New System.Drawing.Size(37, 21)
        Me.tbtbpg6b1.TabIndex = 8
        Me.tbtbpg6b1.Text = "12.00"
        '
        'tbpg7
        '
        Me.tbpg7.BackgroundImage = My.Resources.Resources.cyjm7
        Me.tbpg7.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.tbpg7.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.tbpg7.Controls.Add(Me.tbtbpg7t5)
        Me.tbpg7.Controls.Add(Me.tbtbpg7t4)
        Me.tbpg7.Controls.Add(Me.tbtbpg7t3)
        Me.tbpg7.Controls.Add(Me.tbtbpg7i)
        Me.tbpg7.Controls.Add(Me.tbtbpg7h2)
        Me.tbpg7.Controls.Add(Me.tbtbpg7t2)
        Me.tbpg7.Controls.Add(Me.tbtbpg7t1)
        Me.tbpg7.Controls.Add(Me.tbtbpg7h1)
        Me.tbpg7.Controls.Add(Me.tbtbpg7b2)
        Me.tbpg7.Controls.Add(Me.tbtbpg7b3)
        Me.tbpg7.Controls.Add(Me.tbtbpg7b4)
        Me.tbpg7.Controls.Add(Me.tbtbpg7b1)
        Me.tbpg7.Location = New System.Drawing.Point(4, 21)
        Me.tbpg7.Name = "tbpg7"
        Me.tbpg7.Padding = New System.Windows.Forms.Padding(3)
        Me.tbpg7.Size = New System.Drawing.Size(478, 284)
        Me.tbpg7.TabIndex = 6
        Me.tbpg7.Text = "薄板混凝土梁"
        Me.tbpg7.UseVisualStyleBackColor = True
        '
        'tbtbpg7t5
        '
        Me.tbtbpg7t5.BackColor = System.Drawing.Color.PowderBlue
        Me.tbtbpg7t5.Location = New System.Drawing.Point(435, 160)
        Me.tbtbpg7t5.Name = "tbtbpg7t5"
        Me.tbtbpg7t5.Size = New System.Drawing.Size(37, 21)
        Me.tbtbpg7t5.TabIndex = 19
        Me.tbtbpg7t5.Text = "0.03"
        '
        'tbtbpg7t4
        '
        Me.tbtbpg7t4.BackColor = System.Drawing.Color.PowderBlue
        Me.tbtbpg7t4.Location = New System.Drawing.Point(303, 195)
        Me.tbtbpg7t4.Name = "tbtbpg7t4"
        Me.tbtbpg7t4.Size = New System.Drawing.Size(37, 21)
        Me.tbtbpg7t4.TabIndex = 18
        Me.tbtbpg7t4.Text = "0.03"
        '
        'tbtbpg7t3
        '
        Me.tbtbpg7t3.BackColor = System.Drawing.Color.PowderBlue
        Me.tbtbpg7t3.Location = New System.Drawing.Point(394, 94)
        Me.tbtbpg7t3.Name = "tbtbpg7t3"
        Me.tbtbpg7t3.Size = New System.Drawing.Size(37, 21)
        Me.tbtbpg7t3.TabIndex = 17
        Me.tbtbpg7t3.Text = "0.03"
        '
        'tbtbpg7i
        '
        Me.tbtbpg7i.BackColor = System.Drawing.Color.PowderBlue
        Me.tbtbpg7i.Location = New System.Drawing.Point(272, 94)
        Me.tbtbpg7i.Name = "tbtbpg7i"
        Me.tbtbpg7i.Size = New System.Drawing.Size(37, 21)
        Me.tbtbpg7i.TabIndex = 16
        Me.tbtbpg7i.Text = "3"
        '
        'tbtbpg7h2
        '
        Me.tbtbpg7h2.BackColor = System.Drawing.Color.PowderBlue
        Me.tbtbpg7h2.Location = New System.Drawing.Point(3, 94)
        Me.tbtbpg7h2.Name = "tbtbpg7h2"
        Me.tbtbpg7h2.Size = New System.Drawing.Size(37, 21)
        Me.tbtbpg7h2.TabIndex = 15
        Me.tbtbpg7h2.Text = "1.00"
        '
        'tbtbpg7t2
        '
        Me.tbtbpg7t2.BackColor = System.Drawing.Color.PowderBlue
        Me.tbtbpg7t2.Location = New System.Drawing.Point(146, 133)
        Me.tbtbpg7t2.Name = "tbtbpg7t2"
        Me.tbtbpg7t2.Size = New System.Drawing.Size(37, 21)
        Me.tbtbpg7t2.TabIndex = 14
        Me.tbtbpg7t2.Text = "0.03"
        '
        'tbtbpg7t1
        '
        Me.tbtbpg7t1.BackColor = System.Drawing.Color.PowderBlue
        Me.tbtbpg7t1.Location = New System.Drawing.Point(78, 124)
        Me.tbtbpg7t1.Name = "tbtbpg7t1"
        Me.tbtbpg7t1.Size = New System.Drawing.Size(37, 21)
        Me.tbtbpg7t1.TabIndex = 13
        Me.tbtbpg7t1.Text = "0.05"
        '
        'tbtbpg7h1
        '
        Me.tbtbpg7h1.BackColor = System.Drawing.Color.PowderBlue
        Me.tbtbpg7h1.Location = New System.Drawing.Point(22, 160)
        Me.tbtbpg7h1.Name = "tbtbpg7h1"
        Me.tbtbpg7h1.Size = New System.Drawing.Size(37, 21)
        Me.tbtbpg7h1.TabIndex = 12
        Me.tbtbpg7h1.Text = "1.50"
        '
        'tbtbpg7b2
        '
        Me.tbtbpg7b2.BackColor = System.Drawing.Color.PowderBlue
        Me.tbtbpg7b2.Location = New System.Drawing.Point(227, 227)
        Me.tbtbpg7b2.Name = "tbtbpg7b2"
        Me.tbtbpg7b2.Size = New System.Drawing.Size(37, 21)
        Me.tbtbpg7b2.TabIndex = 11
        Me.tbtbpg7b2.Text = "20.00"
        '
        'tbtbpg7b3
        '
        Me.tbtbpg7b3.BackColor = System.Drawing.Color.PowderBlue
        Me.tbtbpg7b3.Location = New System.Drawing.Point(93, 227)
        Me.tbtbpg7b3.Name = "tbtbpg7b3"
        Me.tbtbpg7b3.Size = New System.Drawing.Size(37, 21)
        Me.tbtbpg7b3.TabIndex = 10
        Me.tbtbpg7b3.Text = "5.0"
        '
        'tbtbpg7b4
        '
        Me.tbtbpg7b4.BackColor = System.Drawing.Color.PowderBlue
        Me.tbtbpg7b4.Location = New System.Drawing.Point(201, 64)
        Me.tbtbpg7b4.Name = "tbtbpg7b4"
        Me.tbtbpg7b4.Size = New System.Drawing.Size(37, 21)
        Me.tbtbpg7b4.TabIndex = 9
        Me.tbtbpg7b4.Text = "17.00"
        '
        'tbtbpg7b1
        '
        Me.tbtbpg7b1.BackColor = System.Drawing.Color.PowderBlue
        Me.tbtbpg7b1.Location = New System.Drawing.Point(258, 28)
        Me.tbtbpg7b1.Name = "tbtbpg7b1"
        Me.tbtbpg7b1.Size = New System.Drawing.Size(37, 21)
        Me.tbtbpg7b1.TabIndex = 8
        Me.tbtbpg7b1.Text = "30.00"
        '
        'cbjiemianhao
        '
        Me.cbjiemianhao.BackColor = System.Drawing.Color.PowderBlue
        Me.cbjiemianhao.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbjiemianhao.FormattingEnabled = True
        Me.cbjiemianhao.Items.AddRange(New Object() {"1"})
        Me.cbjiemianhao.Location = New System.Drawing.Point(425, 230)
        Me.cbjiemianhao.Name = "cbjiemianhao"
        Me.cbjiemianhao.Size = New System.Drawing.Size(55, 20)
        Me.cbjiemianhao.TabIndex = 52
        '
        'RadioButton7
        '
        Me.RadioButton7.AutoSize = True
        Me.RadioButton7.Location = New System.Drawing.Point(344, 161)
        Me.RadioButton7.Name = "RadioButton7"
        Me.RadioButton7.Size = New System.Drawing.Size(113, 16)
        Me.RadioButton7.TabIndex = 45
        Me.RadioButton7.TabStop = True
        Me.RadioButton7.Text = "薄板混凝土梁(7)"
        Me.RadioButton7.UseVisualStyleBackColor = True
        '
        'RadioButton6
        '
        Me.RadioButton6.AutoSize = True
        Me.RadioButton6.Location = New System.Drawing.Point(344, 139)
        Me.RadioButton6.Name = "RadioButton6"
        Me.RadioButton6.Size = New System.Drawing.Size(89, 16)
        Me.RadioButton6.TabIndex = 44
        Me.RadioButton6.TabStop = True
        Me.RadioButton6.Text = "矩形钢箱(6)"
        Me.RadioButton6.UseVisualStyleBackColor = True
        '
        'RadioButton5
        '
        Me.RadioButton5.AutoSize = True
        Me.RadioButton5.Location = New System.Drawing.Point(344, 114)
        Me.RadioButton5.Name = "RadioButton5"
        Me.RadioButton5.Size = New System.Drawing.Size(113, 16)
        Me.RadioButton5.TabIndex = 43
        Me.RadioButton5.TabStop = True
        Me.RadioButton5.Text = "弧端空心矩形(5)"
        Me.RadioButton5.UseVisualStyleBackColor = True
        '
        'RadioButton4
        '
        Me.RadioButton4.AutoSize = True
        Me.RadioButton4.Location = New System.Drawing.Point(344, 92)
        Me.RadioButton4.Name = "RadioButton4"
        Me.RadioButton4.Size = New System.Drawing.Size(89, 16)
        Me.RadioButton4.TabIndex = 42
        Me.RadioButton4.TabStop = True
        Me.RadioButton4.Text = "空心矩形(4)"
        Me.RadioButton4.UseVisualStyleBackColor = True
        '
        'RadioButton3
        '
        Me.RadioButton3.AutoSize = True
        Me.RadioButton3.Location = New System.Drawing.Point(344, 70)
        Me.RadioButton3.Name = "RadioButton3"
        Me.RadioButton3.Size = New System.Drawing.Size(89, 16)
        Me.RadioButton3.TabIndex = 41
        Me.RadioButton3.TabStop = True
        Me.RadioButton3.Text = "圆端矩形(3)"
        Me.RadioButton3.UseVisualStyleBackColor = True
        '
        'RadioButton2
        '
        Me.RadioButton2.AutoSize = True
        Me.RadioButton2.Location = New System.Drawing.Point(344, 48)
        Me.RadioButton2.Name = "RadioButton2"
        Me.RadioButton2.Size = New System.Drawing.Size(65, 16)
        Me.RadioButton2.TabIndex = 40
        Me.RadioButton2.TabStop = True
        Me.RadioButton2.Text = "矩形(2)"
        Me.RadioButton2.UseVisualStyleBackColor = True
        '
        'RadioButton1
        '
        Me.RadioButton1.AutoSize = True
        Me.RadioButton1.Location = New System.Drawing.Point(344, 26)
        Me.RadioButton1.Name = "RadioButton1"
        Me.RadioButton1.Size = New System.Drawing.Size(65, 16)
        Me.RadioButton1.TabIndex = 39
        Me.RadioButton1.TabStop = True
        Me.RadioButton1.Text = "圆形(1)"
        Me.RadioButton1.UseVisualStyleBackColor = True
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.White
        Me.Panel1.BackgroundImage = My.Resources.Resources.cyjiemian
        Me.Panel1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Panel1.Location = New System.Drawing.Point(22, 12)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(300, 305)
        Me.Panel1.TabIndex = 38
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(342, 238)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(77, 12)
        Me.Label1.TabIndex = 34
        Me.Label1.Text = "特征截面号："
        '
        'btnhelp
        '
        Me.btnhelp.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.btnhelp.Location = New System.Drawing.Point(486, 11)
        Me.btnhelp.Name = "btnhelp"
        Me.btnhelp.Size = New System.Drawing.Size(93, 32)
        Me.btnhelp.TabIndex = 54
        Me.btnhelp.Text = "帮助"
        Me.btnhelp.UseVisualStyleBackColor = False
        '
        'btnreset
        '
        Me.btnreset.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.btnreset.Location = New System.Drawing.Point(387, 11)
        Me.btnreset.Name = "btnreset"
        Me.btnreset.Size = New System.Drawing.Size(93, 32)
        Me.btnreset.TabIndex = 53
        Me.btnreset.Text = "重置"
        Me.btnreset.UseVisualStyleBackColor = False
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(652, 21)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(41, 12)
        Me.Label4.TabIndex = 52
        Me.Label4.Text = "Label4"
        '
        'btn_Save
        '
        Me.btn_Save.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.btn_Save.Location = New System.Drawing.Point(136, 11)
        Me.btn_Save.Name = "btn_Save"
        Me.btn_Save.Size = New System.Drawing.Size(121, 32)
        Me.btn_Save.TabIndex = 49
        Me.btn_Save.Text = "保存"
        Me.btn_Save.UseVisualStyleBackColor = False
        '
        'btn_jiemianBrowser
        '
        Me.btn_jiemianBrowser.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.btn_jiemianBrowser.Location = New System.Drawing.Point(12, 11)
        Me.btn_jiemianBrowser.Name = "btn_jiemianBrowser"
        Me.btn_jiemianBrowser.Size = New System.Drawing.Size(118, 32)
        Me.btn_jiemianBrowser.TabIndex = 48
        Me.btn_jiemianBrowser.Text = "截面预览"
        Me.btn_jiemianBrowser.UseVisualStyleBackColor = False
        '
        'pic1
        '
        Me.pic1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pic1.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.pic1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pic1.Location = New System.Drawing.Point(12, 49)
        Me.pic1.Name = "pic1"
        Me.pic1.Size = New System.Drawing.Size(970, 232)
        Me.pic1.TabIndex = 47
        Me.pic1.TabStop = False
        '
        'btn_reJiemian
        '
        Me.btn_reJiemian.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.btn_reJiemian.Location = New System.Drawing.Point(269, 11)
        Me.btn_reJiemian.Name = "btn_reJiemian"
        Me.btn_reJiemian.Size = New System.Drawing.Size(112, 32)
        Me.btn_reJiemian.TabIndex = 50
        Me.btn_reJiemian.Text = "返回截面信息"
        Me.btn_reJiemian.UseVisualStyleBackColor = False
        '
        'changyongjiemian
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(994, 628)
        Me.Controls.Add(Me.SplitContainer1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.Name = "changyongjiemian"
        Me.Text = "特征参数截面输入"
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel1.PerformLayout()
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        Me.SplitContainer1.Panel2.PerformLayout()
        Me.SplitContainer1.ResumeLayout(False)
        Me.TabControl1.ResumeLayout(False)
        Me.tbpg1.ResumeLayout(False)
        Me.tbpg1.PerformLayout()
        Me.tbpg2.ResumeLayout(False)
        Me.tbpg2.PerformLayout()
        Me.tbpg3.ResumeLayout(False)
        Me.tbpg3.PerformLayout()
        Me.tbpg4.ResumeLayout(False)
        Me.tbpg4.PerformLayout()
        Me.tbpg5.ResumeLayout(False)
        Me.tbpg5.PerformLayout()
        Me.tbpg6.ResumeLayout(False)
        Me.tbpg6.PerformLayout()
        Me.tbpg7.ResumeLayout(False)
        Me.tbpg7.PerformLayout()
        CType(Me.pic1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents cbjiemianhao As System.Windows.Forms.ComboBox
    Friend WithEvents btn_jiemianBrowser As System.Windows.Forms.Button
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents tbpg1 As System.Windows.Forms.TabPage
    Friend WithEvents tbtbpg1R As System.Windows.Forms.TextBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents tbpg2 As System.Windows.Forms.TabPage
    Friend WithEvents tbtbpg2bt1 As System.Windows.Forms.TextBox
    Friend WithEvents tbtbpg2ht1 As System.Windows.Forms.TextBox
    Friend WithEvents tbtbpg2b1 As System.Windows.Forms.TextBox
    Friend WithEvents tbtbpg2h1 As System.Windows.Forms.TextBox
    Friend WithEvents tbpg3 As System.Windows.Forms.TabPage
    Friend WithEvents tbtbpg3h As System.Windows.Forms.TextBox
    Friend WithEvents tbtbpg3b2 As System.Windows.Forms.TextBox
    Friend WithEvents tbtbpg3b1 As System.Windows.Forms.TextBox
    Friend WithEvents tbpg4 As System.Windows.Forms.TabPage
    Friend WithEvents tbtbpg4bt1 As System.Windows.Forms.TextBox
    Friend WithEvents tbtbpg4ht1 As System.Windows.Forms.TextBox
    Friend WithEvents tbtbpg4b1 As System.Windows.Forms.TextBox
    Friend WithEvents tbtbpg4bt2 As System.Windows.Forms.TextBox
    Friend WithEvents tbtbpg4b2 As System.Windows.Forms.TextBox
    Friend WithEvents tbtbpg4ht2 As System.Windows.Forms.TextBox
    Friend WithEvents tbtbpg4h1 As System.Windows.Forms.TextBox
    Friend WithEvents tbpg5 As System.Windows.Forms.TabPage
    Friend WithEvents tbtbpg5h2 As System.Windows.Forms.TextBox
    Friend WithEvents tbtbpg5ht As System.Windows.Forms.TextBox
    Friend WithEvents tbtbpg5bt As System.Windows.Forms.TextBox
    Friend WithEvents tbtbpg5b2 As System.Windows.Forms.TextBox
    Friend WithEvents tbtbpg5b3 As System.Windows.Forms.TextBox
    Friend WithEvents tbtbpg5h1 As System.Windows.Forms.TextBox
    Friend WithEvents tbtbpg5b1 As System.Windows.Forms.TextBox
    Friend WithEvents tbpg6 As System.Windows.Forms.TabPage
    Friend WithEvents tbtbpg6tl As System.Windows.Forms.TextBox
    Friend WithEvents tbtbpg6hl As System.Windows.Forms.TextBox
    Friend WithEvents tbtbpg6sn As System.Windows.Forms.TextBox
    Friend WithEvents tbtbpg6ln As System.Windows.Forms.TextBox
    Friend WithEvents tbtbpg6h1 As System.Windows.Forms.TextBox
    Friend WithEvents tbtbpg6a2 As System.Windows.Forms.TextBox
    Friend WithEvents tbtbpg6t2 As System.Windows.Forms.TextBox
    Friend WithEvents tbtbpg6t1 As System.Windows.Forms.TextBox
    Friend WithEvents tbtbpg6a1 As System.Windows.Forms.TextBox
    Friend WithEvents tbtbpg6b1 As System.Windows.Forms.TextBox
    Friend WithEvents tbpg7 As System.Windows.Forms.TabPage
    Friend WithEvents tbtbpg7t5 As System.Windows.Forms.TextBox
    Friend WithEvents tbtbpg7t4 As System.Windows.Forms.TextBox
    Friend WithEvents tbtbpg7t3 As System.Windows.Forms.TextBox
    Friend WithEvents tbtbpg7i As System.Windows.Forms.TextBox
    Friend WithEvents tbtbpg7h2 As System.Windows.Forms.TextBox
    Friend WithEvents tbtbpg7t2 As System.Windows.Forms.TextBox
    Friend WithEvents tbtbpg7t1 As System.Windows.Forms.TextBox
    Friend WithEvents tbtbpg7h1 As System.Windows.Forms.TextBox
    Friend WithEvents tbtbpg7b2 As System.Windows.Forms.TextBox
    Friend WithEvents tbtbpg7b3 As System.Windows.Forms.TextBox
    Friend WithEvents tbtbpg7b4 As System.Windows.Forms.TextBox
    Friend WithEvents tbtbpg7b1 As System.Windows.Forms.TextBox
    Friend WithEvents RadioButton7 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton6 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton5 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton4 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton3 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton2 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton1 As System.Windows.Forms.RadioButton
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents btn_Save As System.Windows.Forms.Button
    Friend WithEvents pic1 As System.Windows.Forms.PictureBox
    Friend WithEvents btn_reJiemian As System.Windows.Forms.Button
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents btnreset As System.Windows.Forms.Button
    Friend WithEvents btnhelp As System.Windows.Forms.Button
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents TextBox2 As System.Windows.Forms.TextBox
End Class
