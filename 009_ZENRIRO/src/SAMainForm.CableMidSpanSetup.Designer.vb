Partial Class SAMainForm
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponentPart4()
        Me.ZLDGtbm2diaoganbuzhi.Size = New System.Drawing.Size(189, 26)
        Me.ZLDGtbm2diaoganbuzhi.TabIndex = 4
        Me.ZLDGtbm2diaoganbuzhi.Text = "1"
        '
        'ZLDGtbm2h2
        '
        Me.ZLDGtbm2h2.BackColor = System.Drawing.Color.PowderBlue
        Me.ZLDGtbm2h2.Location = New System.Drawing.Point(145, 147)
        Me.ZLDGtbm2h2.Name = "ZLDGtbm2h2"
        Me.ZLDGtbm2h2.Size = New System.Drawing.Size(33, 26)
        Me.ZLDGtbm2h2.TabIndex = 3
        Me.ZLDGtbm2h2.Text = "0"
        '
        'ZLDGtbm2d2
        '
        Me.ZLDGtbm2d2.BackColor = System.Drawing.Color.PowderBlue
        Me.ZLDGtbm2d2.Location = New System.Drawing.Point(220, 22)
        Me.ZLDGtbm2d2.Name = "ZLDGtbm2d2"
        Me.ZLDGtbm2d2.Size = New System.Drawing.Size(39, 26)
        Me.ZLDGtbm2d2.TabIndex = 2
        Me.ZLDGtbm2d2.Text = "0"
        '
        'ZLDGtbm2b2
        '
        Me.ZLDGtbm2b2.BackColor = System.Drawing.Color.PowderBlue
        Me.ZLDGtbm2b2.Location = New System.Drawing.Point(674, 9)
        Me.ZLDGtbm2b2.Name = "ZLDGtbm2b2"
        Me.ZLDGtbm2b2.Size = New System.Drawing.Size(34, 26)
        Me.ZLDGtbm2b2.TabIndex = 1
        Me.ZLDGtbm2b2.Text = "0"
        '
        'ZLDGtbm2b1
        '
        Me.ZLDGtbm2b1.BackColor = System.Drawing.Color.PowderBlue
        Me.ZLDGtbm2b1.Location = New System.Drawing.Point(49, 9)
        Me.ZLDGtbm2b1.Name = "ZLDGtbm2b1"
        Me.ZLDGtbm2b1.Size = New System.Drawing.Size(32, 26)
        Me.ZLDGtbm2b1.TabIndex = 0
        Me.ZLDGtbm2b1.Text = "0"
        '
        'ZLDGtbpgmid3
        '
        Me.ZLDGtbpgmid3.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.ZLDGtbpgmid3.Controls.Add(Me.Label27)
        Me.ZLDGtbpgmid3.Controls.Add(Me.ZLDGcbm3kuacopy)
        Me.ZLDGtbpgmid3.Controls.Add(Me.ZLDGbtnm3copy)
        Me.ZLDGtbpgmid3.Controls.Add(Me.ZLDGtbm3koubanjing)
        Me.ZLDGtbpgmid3.Controls.Add(Me.Label49)
        Me.ZLDGtbpgmid3.Controls.Add(Me.ZLDGcbm3koucailiao)
        Me.ZLDGtbpgmid3.Controls.Add(Me.Label50)
        Me.ZLDGtbpgmid3.Controls.Add(Me.ZLDGcbm3kou)
        Me.ZLDGtbpgmid3.Controls.Add(Me.Label51)
        Me.ZLDGtbpgmid3.Controls.Add(Me.ZLDGcbm3diaogancailiao)
        Me.ZLDGtbpgmid3.Controls.Add(Me.ZLDGtbm3diaoganbanjing)
        Me.ZLDGtbpgmid3.Controls.Add(Me.Label52)
        Me.ZLDGtbpgmid3.Controls.Add(Me.Label53)
        Me.ZLDGtbpgmid3.Controls.Add(Me.ZLDGcbm3zhulancailiao)
        Me.ZLDGtbpgmid3.Controls.Add(Me.ZLDGtbm3zhulanbanjing)
        Me.ZLDGtbpgmid3.Controls.Add(Me.Label54)
        Me.ZLDGtbpgmid3.Controls.Add(Me.Label55)
        Me.ZLDGtbpgmid3.Controls.Add(Me.Panel4)
        Me.ZLDGtbpgmid3.Location = New System.Drawing.Point(4, 25)
        Me.ZLDGtbpgmid3.Name = "ZLDGtbpgmid3"
        Me.ZLDGtbpgmid3.Padding = New System.Windows.Forms.Padding(3)
        Me.ZLDGtbpgmid3.Size = New System.Drawing.Size(804, 360)
        Me.ZLDGtbpgmid3.TabIndex = 4
        Me.ZLDGtbpgmid3.Text = "第三主跨"
        Me.ZLDGtbpgmid3.UseVisualStyleBackColor = True
        '
        'Label27
        '
        Me.Label27.AutoSize = True
        Me.Label27.Location = New System.Drawing.Point(818, 318)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(136, 16)
        Me.Label27.TabIndex = 61
        Me.Label27.Text = "参数跨数据到本跨"
        '
        'ZLDGcbm3kuacopy
        '
        Me.ZLDGcbm3kuacopy.BackColor = System.Drawing.Color.PowderBlue
        Me.ZLDGcbm3kuacopy.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ZLDGcbm3kuacopy.FormattingEnabled = True
        Me.ZLDGcbm3kuacopy.Items.AddRange(New Object() {"第一主跨", "第二主跨", "第四主跨", "第五主跨"})
        Me.ZLDGcbm3kuacopy.Location = New System.Drawing.Point(893, 291)
        Me.ZLDGcbm3kuacopy.Name = "ZLDGcbm3kuacopy"
        Me.ZLDGcbm3kuacopy.Size = New System.Drawing.Size(52, 24)
        Me.ZLDGcbm3kuacopy.TabIndex = 57
        '
        'ZLDGbtnm3copy
        '
        Me.ZLDGbtnm3copy.Location = New System.Drawing.Point(836, 291)
        Me.ZLDGbtnm3copy.Name = "ZLDGbtnm3copy"
        Me.ZLDGbtnm3copy.Size = New System.Drawing.Size(51, 22)
        Me.ZLDGbtnm3copy.TabIndex = 56
        Me.ZLDGbtnm3copy.Text = "复制"
        Me.ZLDGbtnm3copy.UseVisualStyleBackColor = True
        '
        'ZLDGtbm3koubanjing
        '
        Me.ZLDGtbm3koubanjing.BackColor = System.Drawing.Color.PowderBlue
        Me.ZLDGtbm3koubanjing.Location = New System.Drawing.Point(893, 234)
        Me.ZLDGtbm3koubanjing.Name = "ZLDGtbm3koubanjing"
        Me.ZLDGtbm3koubanjing.Size = New System.Drawing.Size(52, 26)
        Me.ZLDGtbm3koubanjing.TabIndex = 55
        Me.ZLDGtbm3koubanjing.Text = "0"
        '
        'Label49
        '
        Me.Label49.AutoSize = True
        Me.Label49.Location = New System.Drawing.Point(802, 244)
        Me.Label49.Name = "Label49"
        Me.Label49.Size = New System.Drawing.Size(88, 16)
        Me.Label49.TabIndex = 54
        Me.Label49.Text = "中央扣半径"
        '
        'ZLDGcbm3koucailiao
        '
        Me.ZLDGcbm3koucailiao.BackColor = System.Drawing.Color.PowderBlue
        Me.ZLDGcbm3koucailiao.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ZLDGcbm3koucailiao.FormattingEnabled = True
        Me.ZLDGcbm3koucailiao.Items.AddRange(New Object() {"Q235", "Q345", "Q390", "Q420", "f1860", "f1770", "f1670", "f1570", "f1470", "f930", "f785", "f540"})
        Me.ZLDGcbm3koucailiao.Location = New System.Drawing.Point(893, 202)
        Me.ZLDGcbm3koucailiao.Name = "ZLDGcbm3koucailiao"
        Me.ZLDGcbm3koucailiao.Size = New System.Drawing.Size(52, 24)
        Me.ZLDGcbm3koucailiao.TabIndex = 53
        '
        'Label50
        '
        Me.Label50.AutoSize = True
        Me.Label50.Location = New System.Drawing.Point(802, 210)
        Me.Label50.Name = "Label50"
        Me.Label50.Size = New System.Drawing.Size(88, 16)
        Me.Label50.TabIndex = 52
        Me.Label50.Text = "中央扣材料"
        '
        'ZLDGcbm3kou
        '
        Me.ZLDGcbm3kou.BackColor = System.Drawing.Color.PowderBlue
        Me.ZLDGcbm3kou.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ZLDGcbm3kou.FormattingEnabled = True
        Me.ZLDGcbm3kou.Items.AddRange(New Object() {"有", "无"})
        Me.ZLDGcbm3kou.Location = New System.Drawing.Point(893, 162)
        Me.ZLDGcbm3kou.Name = "ZLDGcbm3kou"
        Me.ZLDGcbm3kou.Size = New System.Drawing.Size(52, 24)
        Me.ZLDGcbm3kou.TabIndex = 51
        '
        'Label51
        '
        Me.Label51.AutoSize = True
        Me.Label51.Location = New System.Drawing.Point(802, 170)
        Me.Label51.Name = "Label51"
        Me.Label51.Size = New System.Drawing.Size(88, 16)
        Me.Label51.TabIndex = 50
        Me.Label51.Text = "有无中央扣"
        '
        'ZLDGcbm3diaogancailiao
        '
        Me.ZLDGcbm3diaogancailiao.BackColor = System.Drawing.Color.PowderBlue
        Me.ZLDGcbm3diaogancailiao.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ZLDGcbm3diaogancailiao.FormattingEnabled = True
        Me.ZLDGcbm3diaogancailiao.Items.AddRange(New Object() {"Q235", "Q345", "Q390", "Q420", "f1860", "f1770", "f1670", "f1570", "f1470", "f930", "f785", "f540"})
        Me.ZLDGcbm3diaogancailiao.Location = New System.Drawing.Point(893, 79)
        Me.ZLDGcbm3diaogancailiao.Name = "ZLDGcbm3diaogancailiao"
        Me.ZLDGcbm3diaogancailiao.Size = New System.Drawing.Size(52, 24)
        Me.ZLDGcbm3diaogancailiao.TabIndex = 49
        '
        'ZLDGtbm3diaoganbanjing
        '
        Me.ZLDGtbm3diaoganbanjing.BackColor = System.Drawing.Color.PowderBlue
        Me.ZLDGtbm3diaoganbanjing.Location = New System.Drawing.Point(893, 118)
        Me.ZLDGtbm3diaoganbanjing.Name = "ZLDGtbm3diaoganbanjing"
        Me.ZLDGtbm3diaoganbanjing.Size = New System.Drawing.Size(52, 26)
        Me.ZLDGtbm3diaoganbanjing.TabIndex = 48
        Me.ZLDGtbm3diaoganbanjing.Text = "0"
        '
        'Label52
        '
        Me.Label52.AutoSize = True
        Me.Label52.Location = New System.Drawing.Point(818, 127)
        Me.Label52.Name = "Label52"
        Me.Label52.Size = New System.Drawing.Size(72, 16)
        Me.Label52.TabIndex = 47
        Me.Label52.Text = "吊杆半径"
        '
        'Label53
        '
        Me.Label53.AutoSize = True
        Me.Label53.Location = New System.Drawing.Point(818, 87)
        Me.Label53.Name = "Label53"
        Me.Label53.Size = New System.Drawing.Size(72, 16)
        Me.Label53.TabIndex = 46
        Me.Label53.Text = "吊杆材料"
        '
        'ZLDGcbm3zhulancailiao
        '
        Me.ZLDGcbm3zhulancailiao.BackColor = System.Drawing.Color.PowderBlue
        Me.ZLDGcbm3zhulancailiao.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ZLDGcbm3zhulancailiao.FormattingEnabled = True
        Me.ZLDGcbm3zhulancailiao.Items.AddRange(New Object() {"Q235", "Q345", "Q390", "Q420", "f1860", "f1770", "f1670", "f1570", "f1470", "f930", "f785", "f540"})
        Me.ZLDGcbm3zhulancailiao.Location = New System.Drawing.Point(893, -2)
        Me.ZLDGcbm3zhulancailiao.Name = "ZLDGcbm3zhulancailiao"
        Me.ZLDGcbm3zhulancailiao.Size = New System.Drawing.Size(52, 24)
        Me.ZLDGcbm3zhulancailiao.TabIndex = 45
        '
        'ZLDGtbm3zhulanbanjing
        '
        Me.ZLDGtbm3zhulanbanjing.BackColor = System.Drawing.Color.PowderBlue
        Me.ZLDGtbm3zhulanbanjing.Location = New System.Drawing.Point(893, 36)
        Me.ZLDGtbm3zhulanbanjing.Name = "ZLDGtbm3zhulanbanjing"
        Me.ZLDGtbm3zhulanbanjing.Size = New System.Drawing.Size(52, 26)
        Me.ZLDGtbm3zhulanbanjing.TabIndex = 44
        Me.ZLDGtbm3zhulanbanjing.Text = "0"
        '
        'Label54
        '
        Me.Label54.AutoSize = True
        Me.Label54.Location = New System.Drawing.Point(815, 46)
        Me.Label54.Name = "Label54"
        Me.Label54.Size = New System.Drawing.Size(72, 16)
        Me.Label54.TabIndex = 43
        Me.Label54.Text = "主缆半径"
        '
        'Label55
        '
        Me.Label55.AutoSize = True
        Me.Label55.Location = New System.Drawing.Point(815, 6)
        Me.Label55.Name = "Label55"
        Me.Label55.Size = New System.Drawing.Size(72, 16)
        Me.Label55.TabIndex = 42
        Me.Label55.Text = "主缆材料"
        '
        'Panel4
        '
        Me.Panel4.BackColor = System.Drawing.SystemColors.Control
        Me.Panel4.BackgroundImage = Global.ZENRIRO.My.Resources.Resources.midkua
        Me.Panel4.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Panel4.Controls.Add(Me.ZLDGtbm3h3)
        Me.Panel4.Controls.Add(Me.ZLDGtbm3d1)
        Me.Panel4.Controls.Add(Me.ZLDGtbm3h1)
        Me.Panel4.Controls.Add(Me.ZLDGtbm3s1)
        Me.Panel4.Controls.Add(Me.ZLDGtbm3diaoganbuzhi)
        Me.Panel4.Controls.Add(Me.ZLDGtbm3h2)
        Me.Panel4.Controls.Add(Me.ZLDGtbm3d2)
        Me.Panel4.Controls.Add(Me.ZLDGtbm3b2)
        Me.Panel4.Controls.Add(Me.ZLDGtbm3b1)
        Me.Panel4.Location = New System.Drawing.Point(10, 6)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(757, 345)
        Me.Panel4.TabIndex = 2
        '
        'ZLDGtbm3h3
        '
        Me.ZLDGtbm3h3.BackColor = System.Drawing.Color.PowderBlue
        Me.ZLDGtbm3h3.Location = New System.Drawing.Point(607, 133)
        Me.ZLDGtbm3h3.Name = "ZLDGtbm3h3"
        Me.ZLDGtbm3h3.Size = New System.Drawing.Size(35, 26)
        Me.ZLDGtbm3h3.TabIndex = 8
        Me.ZLDGtbm3h3.Text = "0"
        '
        'ZLDGtbm3d1
        '
        Me.ZLDGtbm3d1.BackColor = System.Drawing.Color.PowderBlue
        Me.ZLDGtbm3d1.Location = New System.Drawing.Point(463, 133)
        Me.ZLDGtbm3d1.Name = "ZLDGtbm3d1"
        Me.ZLDGtbm3d1.Size = New System.Drawing.Size(32, 26)
        Me.ZLDGtbm3d1.TabIndex = 7
        Me.ZLDGtbm3d1.Text = "0"
        '
        'ZLDGtbm3h1
        '
        Me.ZLDGtbm3h1.BackColor = System.Drawing.Color.PowderBlue
        Me.ZLDGtbm3h1.Location = New System.Drawing.Point(418, 201)
        Me.ZLDGtbm3h1.Name = "ZLDGtbm3h1"
        Me.ZLDGtbm3h1.Size = New System.Drawing.Size(35, 26)
        Me.ZLDGtbm3h1.TabIndex = 6
        Me.ZLDGtbm3h1.Text = "0"
        '
        'ZLDGtbm3s1
        '
        Me.ZLDGtbm3s1.BackColor = System.Drawing.Color.PowderBlue
        Me.ZLDGtbm3s1.Location = New System.Drawing.Point(308, 228)
        Me.ZLDGtbm3s1.Name = "ZLDGtbm3s1"
        Me.ZLDGtbm3s1.Size = New System.Drawing.Size(36, 26)
        Me.ZLDGtbm3s1.TabIndex = 5
        Me.ZLDGtbm3s1.Text = "0"
        '
        'ZLDGtbm3diaoganbuzhi
        '
        Me.ZLDGtbm3diaoganbuzhi.BackColor = System.Drawing.Color.PowderBlue
        Me.ZLDGtbm3diaoganbuzhi.Location = New System.Drawing.Point(443, 256)
        Me.ZLDGtbm3diaoganbuzhi.Name = "ZLDGtbm3diaoganbuzhi"
        Me.ZLDGtbm3diaoganbuzhi.Size = New System.Drawing.Size(189, 26)
        Me.ZLDGtbm3diaoganbuzhi.TabIndex = 4
        Me.ZLDGtbm3diaoganbuzhi.Text = "1"
        '
        'ZLDGtbm3h2
        '
        Me.ZLDGtbm3h2.BackColor = System.Drawing.Color.PowderBlue
        Me.ZLDGtbm3h2.Location = New System.Drawing.Point(146, 133)
        Me.ZLDGtbm3h2.Name = "ZLDGtbm3h2"
        Me.ZLDGtbm3h2.Size = New System.Drawing.Size(31, 26)
        Me.ZLDGtbm3h2.TabIndex = 3
        Me.ZLDGtbm3h2.Text = "0"
        '
        'ZLDGtbm3d2
        '
        Me.ZLDGtbm3d2.BackColor = System.Drawing.Color.PowderBlue
        Me.ZLDGtbm3d2.Location = New System.Drawing.Point(220, 22)
        Me.ZLDGtbm3d2.Name = "ZLDGtbm3d2"
        Me.ZLDGtbm3d2.Size = New System.Drawing.Size(31, 26)
        Me.ZLDGtbm3d2.TabIndex = 2
        Me.ZLDGtbm3d2.Text = "0"
        '
        'ZLDGtbm3b2
        '
        Me.ZLDGtbm3b2.BackColor = System.Drawing.Color.PowderBlue
        Me.ZLDGtbm3b2.Location = New System.Drawing.Point(671, 13)
        Me.ZLDGtbm3b2.Name = "ZLDGtbm3b2"
        Me.ZLDGtbm3b2.Size = New System.Drawing.Size(31, 26)
        Me.ZLDGtbm3b2.TabIndex = 1
        Me.ZLDGtbm3b2.Text = "0"
        '
        'ZLDGtbm3b1
        '
        Me.ZLDGtbm3b1.BackColor = System.Drawing.Color.PowderBlue
        Me.ZLDGtbm3b1.Location = New System.Drawing.Point(49, 3)
        Me.ZLDGtbm3b1.Name = "ZLDGtbm3b1"
        Me.ZLDGtbm3b1.Size = New System.Drawing.Size(32, 26)
        Me.ZLDGtbm3b1.TabIndex = 0
        Me.ZLDGtbm3b1.Text = "0"
        '
        'ZLDGtbpgmid4
        '
        Me.ZLDGtbpgmid4.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.ZLDGtbpgmid4.Controls.Add(Me.Label40)
        Me.ZLDGtbpgmid4.Controls.Add(Me.ZLDGcbm4kuacopy)
        Me.ZLDGtbpgmid4.Controls.Add(Me.ZLDGbtnm4copy)
        Me.ZLDGtbpgmid4.Controls.Add(Me.ZLDGtbm4koubanjing)
        Me.ZLDGtbpgmid4.Controls.Add(Me.Label57)
        Me.ZLDGtbpgmid4.Controls.Add(Me.ZLDGcbm4koucailiao)
        Me.ZLDGtbpgmid4.Controls.Add(Me.Label58)
        Me.ZLDGtbpgmid4.Controls.Add(Me.ZLDGcbm4kou)
        Me.ZLDGtbpgmid4.Controls.Add(Me.Label59)
        Me.ZLDGtbpgmid4.Controls.Add(Me.ZLDGcbm4diaogancailiao)
        Me.ZLDGtbpgmid4.Controls.Add(Me.ZLDGtbm4diaoganbanjing)
        Me.ZLDGtbpgmid4.Controls.Add(Me.Label60)
        Me.ZLDGtbpgmid4.Controls.Add(Me.Label61)
        Me.ZLDGtbpgmid4.Controls.Add(Me.ZLDGcbm4zhulancailiao)
        Me.ZLDGtbpgmid4.Controls.Add(Me.ZLDGtbm4zhulanbanjing)
        Me.ZLDGtbpgmid4.Controls.Add(Me.Label62)
        Me.ZLDGtbpgmid4.Controls.Add(Me.Label63)
        Me.ZLDGtbpgmid4.Controls.Add(Me.Panel5)
        Me.ZLDGtbpgmid4.Location = New System.Drawing.Point(4, 25)
        Me.ZLDGtbpgmid4.Name = "ZLDGtbpgmid4"
        Me.ZLDGtbpgmid4.Padding = New System.Windows.Forms.Padding(3)
        Me.ZLDGtbpgmid4.Size = New System.Drawing.Size(804, 360)
        Me.ZLDGtbpgmid4.TabIndex = 5
        Me.ZLDGtbpgmid4.Text = "第四主跨"
        Me.ZLDGtbpgmid4.UseVisualStyleBackColor = True
        '
        'Label40
        '
        Me.Label40.AutoSize = True
        Me.Label40.Location = New System.Drawing.Point(817, 334)
        Me.Label40.Name = "Label40"
        Me.Label40.Size = New System.Drawing.Size(136, 16)
        Me.Label40.TabIndex = 61
        Me.Label40.Text = "参数跨数据到本跨"
        '
        'ZLDGcbm4kuacopy
        '
        Me.ZLDGcbm4kuacopy.BackColor = System.Drawing.Color.PowderBlue
        Me.ZLDGcbm4kuacopy.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ZLDGcbm4kuacopy.FormattingEnabled = True
        Me.ZLDGcbm4kuacopy.Items.AddRange(New Object() {"第一主跨", "第二主跨", "第三主跨", "第五主跨"})
        Me.ZLDGcbm4kuacopy.Location = New System.Drawing.Point(892, 307)
        Me.ZLDGcbm4kuacopy.Name = "ZLDGcbm4kuacopy"
        Me.ZLDGcbm4kuacopy.Size = New System.Drawing.Size(52, 24)
        Me.ZLDGcbm4kuacopy.TabIndex = 57
        '
        'ZLDGbtnm4copy
        '
        Me.ZLDGbtnm4copy.Location = New System.Drawing.Point(835, 307)
        Me.ZLDGbtnm4copy.Name = "ZLDGbtnm4copy"
        Me.ZLDGbtnm4copy.Size = New System.Drawing.Size(51, 22)
        Me.ZLDGbtnm4copy.TabIndex = 56
        Me.ZLDGbtnm4copy.Text = "复制"
        Me.ZLDGbtnm4copy.UseVisualStyleBackColor = True
        '
        'ZLDGtbm4koubanjing
        '
        Me.ZLDGtbm4koubanjing.BackColor = System.Drawing.Color.PowderBlue
        Me.ZLDGtbm4koubanjing.Location = New System.Drawing.Point(892, 246)
        Me.ZLDGtbm4koubanjing.Name = "ZLDGtbm4koubanjing"
        Me.ZLDGtbm4koubanjing.Size = New System.Drawing.Size(52, 26)
        Me.ZLDGtbm4koubanjing.TabIndex = 55
        Me.ZLDGtbm4koubanjing.Text = "0"
        '
        'Label57
        '
        Me.Label57.AutoSize = True
        Me.Label57.Location = New System.Drawing.Point(801, 257)
        Me.Label57.Name = "Label57"
        Me.Label57.Size = New System.Drawing.Size(88, 16)
        Me.Label57.TabIndex = 54
        Me.Label57.Text = "中央扣半径"
        '
        'ZLDGcbm4koucailiao
        '
        Me.ZLDGcbm4koucailiao.BackColor = System.Drawing.Color.PowderBlue
        Me.ZLDGcbm4koucailiao.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ZLDGcbm4koucailiao.FormattingEnabled = True
        Me.ZLDGcbm4koucailiao.Items.AddRange(New Object() {"Q235", "Q345", "Q390", "Q420", "f1860", "f1770", "f1670", "f1570", "f1470", "f930", "f785", "f540"})
        Me.ZLDGcbm4koucailiao.Location = New System.Drawing.Point(892, 214)
        Me.ZLDGcbm4koucailiao.Name = "ZLDGcbm4koucailiao"
        Me.ZLDGcbm4koucailiao.Size = New System.Drawing.Size(52, 24)
        Me.ZLDGcbm4koucailiao.TabIndex = 53
        '
        'Label58
        '
        Me.Label58.AutoSize = True
        Me.Label58.Location = New System.Drawing.Point(801, 222)
        Me.Label58.Name = "Label58"
        Me.Label58.Size = New System.Drawing.Size(88, 16)
        Me.Label58.TabIndex = 52
        Me.Label58.Text = "中央扣材料"
        '
        'ZLDGcbm4kou
        '
        Me.ZLDGcbm4kou.BackColor = System.Drawing.Color.PowderBlue
        Me.ZLDGcbm4kou.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ZLDGcbm4kou.FormattingEnabled = True
        Me.ZLDGcbm4kou.Items.AddRange(New Object() {"有", "无"})
        Me.ZLDGcbm4kou.Location = New System.Drawing.Point(892, 174)
        Me.ZLDGcbm4kou.Name = "ZLDGcbm4kou"
        Me.ZLDGcbm4kou.Size = New System.Drawing.Size(52, 24)
        Me.ZLDGcbm4kou.TabIndex = 51
        '
        'Label59
        '
        Me.Label59.AutoSize = True
        Me.Label59.Location = New System.Drawing.Point(801, 182)
        Me.Label59.Name = "Label59"
        Me.Label59.Size = New System.Drawing.Size(88, 16)
        Me.Label59.TabIndex = 50
        Me.Label59.Text = "有无中央扣"
        '
        'ZLDGcbm4diaogancailiao
        '
        Me.ZLDGcbm4diaogancailiao.BackColor = System.Drawing.Color.PowderBlue
        Me.ZLDGcbm4diaogancailiao.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ZLDGcbm4diaogancailiao.FormattingEnabled = True
        Me.ZLDGcbm4diaogancailiao.Items.AddRange(New Object() {"Q235", "Q345", "Q390", "Q420", "f1860", "f1770", "f1670", "f1570", "f1470", "f930", "f785", "f540"})
        Me.ZLDGcbm4diaogancailiao.Location = New System.Drawing.Point(892, 91)
        Me.ZLDGcbm4diaogancailiao.Name = "ZLDGcbm4diaogancailiao"
        Me.ZLDGcbm4diaogancailiao.Size = New System.Drawing.Size(52, 24)
        Me.ZLDGcbm4diaogancailiao.TabIndex = 49
        '
        'ZLDGtbm4diaoganbanjing
        '
        Me.ZLDGtbm4diaoganbanjing.BackColor = System.Drawing.Color.PowderBlue
        Me.ZLDGtbm4diaoganbanjing.Location = New System.Drawing.Point(892, 130)
        Me.ZLDGtbm4diaoganbanjing.Name = "ZLDGtbm4diaoganbanjing"
        Me.ZLDGtbm4diaoganbanjing.Size = New System.Drawing.Size(52, 26)
        Me.ZLDGtbm4diaoganbanjing.TabIndex = 48
        Me.ZLDGtbm4diaoganbanjing.Text = "0"
        '
        'Label60
        '
        Me.Label60.AutoSize = True
        Me.Label60.Location = New System.Drawing.Point(817, 139)
        Me.Label60.Name = "Label60"
        Me.Label60.Size = New System.Drawing.Size(72, 16)
        Me.Label60.TabIndex = 47
        Me.Label60.Text = "吊杆半径"
        '
        'Label61
        '
        Me.Label61.AutoSize = True
        Me.Label61.Location = New System.Drawing.Point(817, 99)
        Me.Label61.Name = "Label61"
        Me.Label61.Size = New System.Drawing.Size(72, 16)
        Me.Label61.TabIndex = 46
        Me.Label61.Text = "吊杆材料"
        '
        'ZLDGcbm4zhulancailiao
        '
        Me.ZLDGcbm4zhulancailiao.BackColor = System.Drawing.Color.PowderBlue
        Me.ZLDGcbm4zhulancailiao.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ZLDGcbm4zhulancailiao.FormattingEnabled = True
        Me.ZLDGcbm4zhulancailiao.Items.AddRange(New Object() {"Q235", "Q345", "Q390", "Q420", "f1860", "f1770", "f1670", "f1570", "f1470", "f930", "f785", "f540"})
        Me.ZLDGcbm4zhulancailiao.Location = New System.Drawing.Point(892, 10)
        Me.ZLDGcbm4zhulancailiao.Name = "ZLDGcbm4zhulancailiao"
        Me.ZLDGcbm4zhulancailiao.Size = New System.Drawing.Size(52, 24)
        Me.ZLDGcbm4zhulancailiao.TabIndex = 45
        '
        'ZLDGtbm4zhulanbanjing
        '
        Me.ZLDGtbm4zhulanbanjing.BackColor = System.Drawing.Color.PowderBlue
        Me.ZLDGtbm4zhulanbanjing.Location = New System.Drawing.Point(892, 49)
        Me.ZLDGtbm4zhulanbanjing.Name = "ZLDGtbm4zhulanbanjing"
        Me.ZLDGtbm4zhulanbanjing.Size = New System.Drawing.Size(52, 26)
        Me.ZLDGtbm4zhulanbanjing.TabIndex = 44
        Me.ZLDGtbm4zhulanbanjing.Text = "0"
        '
        'Label62
        '
        Me.Label62.AutoSize = True
        Me.Label62.Location = New System.Drawing.Point(814, 58)
        Me.Label62.Name = "Label62"
        Me.Label62.Size = New System.Drawing.Size(72, 16)
        Me.Label62.TabIndex = 43
        Me.Label62.Text = "主缆半径"
        '
        'Label63
        '
        Me.Label63.AutoSize = True
        Me.Label63.Location = New System.Drawing.Point(814, 18)
        Me.Label63.Name = "Label63"
        Me.Label63.Size = New System.Drawing.Size(72, 16)
        Me.Label63.TabIndex = 42
        Me.Label63.Text = "主缆材料"
        '
        'Panel5
        '
        Me.Panel5.BackColor = System.Drawing.SystemColors.Control
        Me.Panel5.BackgroundImage = Global.ZENRIRO.My.Resources.Resources.midkua
        Me.Panel5.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Panel5.Controls.Add(Me.ZLDGtbm4h3)
        Me.Panel5.Controls.Add(Me.ZLDGtbm4d1)
        Me.Panel5.Controls.Add(Me.ZLDGtbm4h1)
        Me.Panel5.Controls.Add(Me.ZLDGtbm4s1)
        Me.Panel5.Controls.Add(Me.ZLDGtbm4diaoganbuzhi)
        Me.Panel5.Controls.Add(Me.ZLDGtbm4h2)
        Me.Panel5.Controls.Add(Me.ZLDGtbm4d2)
        Me.Panel5.Controls.Add(Me.ZLDGtbm4b2)
        Me.Panel5.Controls.Add(Me.ZLDGtbm4b1)
        Me.Panel5.Location = New System.Drawing.Point(10, 6)
        Me.Panel5.Name = "Panel5"
        Me.Panel5.Size = New System.Drawing.Size(757, 345)
        Me.Panel5.TabIndex = 2
        '
        'ZLDGtbm4h3
        '
        Me.ZLDGtbm4h3.BackColor = System.Drawing.Color.PowderBlue
        Me.ZLDGtbm4h3.Location = New System.Drawing.Point(608, 133)
        Me.ZLDGtbm4h3.Name = "ZLDGtbm4h3"
        Me.ZLDGtbm4h3.Size = New System.Drawing.Size(32, 26)
        Me.ZLDGtbm4h3.TabIndex = 8
        Me.ZLDGtbm4h3.Text = "0"
        '
        'ZLDGtbm4d1
        '
        Me.ZLDGtbm4d1.BackColor = System.Drawing.Color.PowderBlue
        Me.ZLDGtbm4d1.Location = New System.Drawing.Point(463, 133)
        Me.ZLDGtbm4d1.Name = "ZLDGtbm4d1"
        Me.ZLDGtbm4d1.Size = New System.Drawing.Size(42, 26)
        Me.ZLDGtbm4d1.TabIndex = 7
        Me.ZLDGtbm4d1.Text = "0"
        '
        'ZLDGtbm4h1
        '
        Me.ZLDGtbm4h1.BackColor = System.Drawing.Color.PowderBlue
        Me.ZLDGtbm4h1.Location = New System.Drawing.Point(413, 195)
        Me.ZLDGtbm4h1.Name = "ZLDGtbm4h1"
        Me.ZLDGtbm4h1.Size = New System.Drawing.Size(38, 26)
        Me.ZLDGtbm4h1.TabIndex = 6
        Me.ZLDGtbm4h1.Text = "0"
        '
        'ZLDGtbm4s1
        '
        Me.ZLDGtbm4s1.BackColor = System.Drawing.Color.PowderBlue
        Me.ZLDGtbm4s1.Location = New System.Drawing.Point(306, 229)
        Me.ZLDGtbm4s1.Name = "ZLDGtbm4s1"
        Me.ZLDGtbm4s1.Size = New System.Drawing.Size(38, 26)
        Me.ZLDGtbm4s1.TabIndex = 5
        Me.ZLDGtbm4s1.Text = "0"
        '
        'ZLDGtbm4diaoganbuzhi
        '
        Me.ZLDGtbm4diaoganbuzhi.BackColor = System.Drawing.Color.PowderBlue
        Me.ZLDGtbm4diaoganbuzhi.Location = New System.Drawing.Point(441, 261)
        Me.ZLDGtbm4diaoganbuzhi.Name = "ZLDGtbm4diaoganbuzhi"
        Me.ZLDGtbm4diaoganbuzhi.Size = New System.Drawing.Size(189, 26)
        Me.ZLDGtbm4diaoganbuzhi.TabIndex = 4
        Me.ZLDGtbm4diaoganbuzhi.Text = "1"
        '
        'ZLDGtbm4h2
        '
        Me.ZLDGtbm4h2.BackColor = System.Drawing.Color.PowderBlue
        Me.ZLDGtbm4h2.Location = New System.Drawing.Point(151, 170)
        Me.ZLDGtbm4h2.Name = "ZLDGtbm4h2"
        Me.ZLDGtbm4h2.Size = New System.Drawing.Size(47, 26)
        Me.ZLDGtbm4h2.TabIndex = 3
        Me.ZLDGtbm4h2.Text = "0"
        '
        'ZLDGtbm4d2
        '
        Me.ZLDGtbm4d2.BackColor = System.Drawing.Color.PowderBlue
        Me.ZLDGtbm4d2.Location = New System.Drawing.Point(220, 22)
        Me.ZLDGtbm4d2.Name = "ZLDGtbm4d2"
        Me.ZLDGtbm4d2.Size = New System.Drawing.Size(36, 26)
        Me.ZLDGtbm4d2.TabIndex = 2
        Me.ZLDGtbm4d2.Text = "0"
        '
        'ZLDGtbm4b2
        '
        Me.ZLDGtbm4b2.BackColor = System.Drawing.Color.PowderBlue
        Me.ZLDGtbm4b2.Location = New System.Drawing.Point(672, 12)
        Me.ZLDGtbm4b2.Name = "ZLDGtbm4b2"
        Me.ZLDGtbm4b2.Size = New System.Drawing.Size(32, 26)
        Me.ZLDGtbm4b2.TabIndex = 1
        Me.ZLDGtbm4b2.Text = "0"
        '
        'ZLDGtbm4b1
        '
        Me.ZLDGtbm4b1.BackColor = System.Drawing.Color.PowderBlue
        Me.ZLDGtbm4b1.Location = New System.Drawing.Point(59, 4)
        Me.ZLDGtbm4b1.Name = "ZLDGtbm4b1"
        Me.ZLDGtbm4b1.Size = New System.Drawing.Size(32, 26)
        Me.ZLDGtbm4b1.TabIndex = 0
        Me.ZLDGtbm4b1.Text = "0"
        '
        'ZLDGtbpgmid5
        '
        Me.ZLDGtbpgmid5.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.ZLDGtbpgmid5.Controls.Add(Me.Label48)
        Me.ZLDGtbpgmid5.Controls.Add(Me.ZLDGcbm5kuacopy)
        Me.ZLDGtbpgmid5.Controls.Add(Me.ZLDGbtnm5copy)
        Me.ZLDGtbpgmid5.Controls.Add(Me.ZLDGtbm5koubanjing)
        Me.ZLDGtbpgmid5.Controls.Add(Me.Label65)
        Me.ZLDGtbpgmid5.Controls.Add(Me.ZLDGcbm5koucailiao)
        Me.ZLDGtbpgmid5.Controls.Add(Me.Label66)
        Me.ZLDGtbpgmid5.Controls.Add(Me.ZLDGcbm5kou)
        Me.ZLDGtbpgmid5.Controls.Add(Me.Label67)
        Me.ZLDGtbpgmid5.Controls.Add(Me.ZLDGcbm5diaogancailiao)
        Me.ZLDGtbpgmid5.Controls.Add(Me.ZLDGtbm5diaoganbanjing)
        Me.ZLDGtbpgmid5.Controls.Add(Me.Label68)
        Me.ZLDGtbpgmid5.Controls.Add(Me.Label69)
        Me.ZLDGtbpgmid5.Controls.Add(Me.ZLDGcbm5zhulancailiao)
        Me.ZLDGtbpgmid5.Controls.Add(Me.ZLDGtbm5zhulanbanjing)
        Me.ZLDGtbpgmid5.Controls.Add(Me.Label70)
        Me.ZLDGtbpgmid5.Controls.Add(Me.Label71)
        Me.ZLDGtbpgmid5.Controls.Add(Me.Panel6)
        Me.ZLDGtbpgmid5.Location = New System.Drawing.Point(4, 25)
        Me.ZLDGtbpgmid5.Name = "ZLDGtbpgmid5"
        Me.ZLDGtbpgmid5.Padding = New System.Windows.Forms.Padding(3)
        Me.ZLDGtbpgmid5.Size = New System.Drawing.Size(804, 360)
        Me.ZLDGtbpgmid5.TabIndex = 6
        Me.ZLDGtbpgmid5.Text = "第五主跨"
        Me.ZLDGtbpgmid5.UseVisualStyleBackColor = True
        '
        'Label48
        '
        Me.Label48.AutoSize = True
        Me.Label48.Location = New System.Drawing.Point(820, 325)
        Me.Label48.Name = "Label48"
        Me.Label48.Size = New System.Drawing.Size(136, 16)
        Me.Label48.TabIndex = 62
        Me.Label48.Text = "参数跨数据到本跨"
        '
        'ZLDGcbm5kuacopy
        '
        Me.ZLDGcbm5kuacopy.BackColor = System.Drawing.Color.PowderBlue
        Me.ZLDGcbm5kuacopy.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ZLDGcbm5kuacopy.FormattingEnabled = True
        Me.ZLDGcbm5kuacopy.Items.AddRange(New Object() {"第一主跨", "第二主跨", "第三主跨", "第四主跨"})
        Me.ZLDGcbm5kuacopy.Location = New System.Drawing.Point(898, 298)
        Me.ZLDGcbm5kuacopy.Name = "ZLDGcbm5kuacopy"
        Me.ZLDGcbm5kuacopy.Size = New System.Drawing.Size(52, 24)
        Me.ZLDGcbm5kuacopy.TabIndex = 57
        '
        'ZLDGbtnm5copy
        '
        Me.ZLDGbtnm5copy.Location = New System.Drawing.Point(841, 298)
        Me.ZLDGbtnm5copy.Name = "ZLDGbtnm5copy"
        Me.ZLDGbtnm5copy.Size = New System.Drawing.Size(51, 22)
        Me.ZLDGbtnm5copy.TabIndex = 56
        Me.ZLDGbtnm5copy.Text = "复制"
        Me.ZLDGbtnm5copy.UseVisualStyleBackColor = True
        '
        'ZLDGtbm5koubanjing
        '
        Me.ZLDGtbm5koubanjing.BackColor = System.Drawing.Color.PowderBlue
        Me.ZLDGtbm5koubanjing.Location = New System.Drawing.Point(898, 240)
        Me.ZLDGtbm5koubanjing.Name = "ZLDGtbm5koubanjing"
        Me.ZLDGtbm5koubanjing.Size = New System.Drawing.Size(52, 26)
        Me.ZLDGtbm5koubanjing.TabIndex = 55
        Me.ZLDGtbm5koubanjing.Text = "0"
        '
        'Label65
        '
        Me.Label65.AutoSize = True
        Me.Label65.Location = New System.Drawing.Point(807, 250)
        Me.Label65.Name = "Label65"
        Me.Label65.Size = New System.Drawing.Size(88, 16)
        Me.Label65.TabIndex = 54
        Me.Label65.Text = "中央扣半径"
        '
        'ZLDGcbm5koucailiao
        '
        Me.ZLDGcbm5koucailiao.BackColor = System.Drawing.Color.PowderBlue
        Me.ZLDGcbm5koucailiao.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ZLDGcbm5koucailiao.FormattingEnabled = True
        Me.ZLDGcbm5koucailiao.Items.AddRange(New Object() {"Q235", "Q345", "Q390", "Q420", "f1860", "f1770", "f1670", "f1570", "f1470", "f930", "f785", "f540"})
        Me.ZLDGcbm5koucailiao.Location = New System.Drawing.Point(898, 206)
        Me.ZLDGcbm5koucailiao.Name = "ZLDGcbm5koucailiao"
        Me.ZLDGcbm5koucailiao.Size = New System.Drawing.Size(52, 24)
        Me.ZLDGcbm5koucailiao.TabIndex = 53
        '
        'Label66
        '
        Me.Label66.AutoSize = True
        Me.Label66.Location = New System.Drawing.Point(807, 214)
        Me.Label66.Name = "Label66"
        Me.Label66.Size = New System.Drawing.Size(88, 16)
        Me.Label66.TabIndex = 52
        Me.Label66.Text = "中央扣材料"
        '
        'ZLDGcbm5kou
        '
        Me.ZLDGcbm5kou.BackColor = System.Drawing.Color.PowderBlue
        Me.ZLDGcbm5kou.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ZLDGcbm5kou.FormattingEnabled = True
        Me.ZLDGcbm5kou.Items.AddRange(New Object() {"有", "无"})
        Me.ZLDGcbm5kou.Location = New System.Drawing.Point(898, 168)
        Me.ZLDGcbm5kou.Name = "ZLDGcbm5kou"
        Me.ZLDGcbm5kou.Size = New System.Drawing.Size(52, 24)
        Me.ZLDGcbm5kou.TabIndex = 51
        '
        'Label67
        '
        Me.Label67.AutoSize = True
        Me.Label67.Location = New System.Drawing.Point(807, 176)
        Me.Label67.Name = "Label67"
        Me.Label67.Size = New System.Drawing.Size(88, 16)
        Me.Label67.TabIndex = 50
        Me.Label67.Text = "有无中央扣"
        '
        'ZLDGcbm5diaogancailiao
        '
        Me.ZLDGcbm5diaogancailiao.BackColor = System.Drawing.Color.PowderBlue
        Me.ZLDGcbm5diaogancailiao.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ZLDGcbm5diaogancailiao.FormattingEnabled = True
        Me.ZLDGcbm5diaogancailiao.Items.AddRange(New Object() {"Q235", "Q345", "Q390", "Q420", "f1860", "f1770", "f1670", "f1570", "f1470", "f930", "f785", "f540"})
        Me.ZLDGcbm5diaogancailiao.Location = New System.Drawing.Point(898, 85)
        Me.ZLDGcbm5diaogancailiao.Name = "ZLDGcbm5diaogancailiao"
        Me.ZLDGcbm5diaogancailiao.Size = New System.Drawing.Size(52, 24)
        Me.ZLDGcbm5diaogancailiao.TabIndex = 49
        '
        'ZLDGtbm5diaoganbanjing
        '
        Me.ZLDGtbm5diaoganbanjing.BackColor = System.Drawing.Color.PowderBlue
        Me.ZLDGtbm5diaoganbanjing.Location = New System.Drawing.Point(898, 122)
        Me.ZLDGtbm5diaoganbanjing.Name = "ZLDGtbm5diaoganbanjing"
        Me.ZLDGtbm5diaoganbanjing.Size = New System.Drawing.Size(52, 26)
        Me.ZLDGtbm5diaoganbanjing.TabIndex = 48
        Me.ZLDGtbm5diaoganbanjing.Text = "0"
        '
        'Label68
        '
        Me.Label68.AutoSize = True
        Me.Label68.Location = New System.Drawing.Point(823, 133)
        Me.Label68.Name = "Label68"
        Me.Label68.Size = New System.Drawing.Size(72, 16)
        Me.Label68.TabIndex = 47
        Me.Label68.Text = "吊杆半径"
        '
        'Label69
        '
        Me.Label69.AutoSize = True
        Me.Label69.Location = New System.Drawing.Point(823, 93)
        Me.Label69.Name = "Label69"
        Me.Label69.Size = New System.Drawing.Size(72, 16)
        Me.Label69.TabIndex = 46
        Me.Label69.Text = "吊杆材料"
        '
        'ZLDGcbm5zhulancailiao
        '
        Me.ZLDGcbm5zhulancailiao.BackColor = System.Drawing.Color.PowderBlue
        Me.ZLDGcbm5zhulancailiao.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ZLDGcbm5zhulancailiao.FormattingEnabled = True
        Me.ZLDGcbm5zhulancailiao.Items.AddRange(New Object() {"Q235", "Q345", "Q390", "Q420", "f1860", "f1770", "f1670", "f1570", "f1470", "f930", "f785", "f540"})
        Me.ZLDGcbm5zhulancailiao.Location = New System.Drawing.Point(898, 3)
        Me.ZLDGcbm5zhulancailiao.Name = "ZLDGcbm5zhulancailiao"
        Me.ZLDGcbm5zhulancailiao.Size = New System.Drawing.Size(52, 24)
        Me.ZLDGcbm5zhulancailiao.TabIndex = 45
        '
        'ZLDGtbm5zhulanbanjing
        '
        Me.ZLDGtbm5zhulanbanjing.BackColor = System.Drawing.Color.PowderBlue
        Me.ZLDGtbm5zhulanbanjing.Location = New System.Drawing.Point(898, 42)
        Me.ZLDGtbm5zhulanbanjing.Name = "ZLDGtbm5zhulanbanjing"
        Me.ZLDGtbm5zhulanbanjing.Size = New System.Drawing.Size(52, 26)
        Me.ZLDGtbm5zhulanbanjing.TabIndex = 44
        Me.ZLDGtbm5zhulanbanjing.Text = "0"
        '
        'Label70
        '
        Me.Label70.AutoSize = True
        Me.Label70.Location = New System.Drawing.Point(820, 51)
        Me.Label70.Name = "Label70"
        Me.Label70.Size = New System.Drawing.Size(72, 16)
        Me.Label70.TabIndex = 43
        Me.Label70.Text = "主缆半径"
        '
        'Label71
        '
        Me.Label71.AutoSize = True
        Me.Label71.Location = New System.Drawing.Point(820, 11)
        Me.Label71.Name = "Label71"
        Me.Label71.Size = New System.Drawing.Size(72, 16)
        Me.Label71.TabIndex = 42
        Me.Label71.Text = "主缆材料"
        '
        'Panel6
        '
        Me.Panel6.BackColor = System.Drawing.SystemColors.Control
        Me.Panel6.BackgroundImage = Global.ZENRIRO.My.Resources.Resources.midkua
        Me.Panel6.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Panel6.Controls.Add(Me.ZLDGtbm5h3)
        Me.Panel6.Controls.Add(Me.ZLDGtbm5d1)
        Me.Panel6.Controls.Add(Me.ZLDGtbm5h1)
        Me.Panel6.Controls.Add(Me.ZLDGtbm5s1)
        Me.Panel6.Controls.Add(Me.ZLDGtbm5diaoganbuzhi)
        Me.Panel6.Controls.Add(Me.ZLDGtbm5h2)
        Me.Panel6.Controls.Add(Me.ZLDGtbm5d2)
        Me.Panel6.Controls.Add(Me.ZLDGtbm5b2)
        Me.Panel6.Controls.Add(Me.ZLDGtbm5b1)
        Me.Panel6.Location = New System.Drawing.Point(10, 6)
        Me.Panel6.Name = "Panel6"
        Me.Panel6.Size = New System.Drawing.Size(757, 345)
        Me.Panel6.TabIndex = 2
        '
        'ZLDGtbm5h3
        '
        Me.ZLDGtbm5h3.BackColor = System.Drawing.Color.PowderBlue
        Me.ZLDGtbm5h3.Location = New System.Drawing.Point(609, 127)
        Me.ZLDGtbm5h3.Name = "ZLDGtbm5h3"
        Me.ZLDGtbm5h3.Size = New System.Drawing.Size(35, 26)
        Me.ZLDGtbm5h3.TabIndex = 8
        Me.ZLDGtbm5h3.Text = "0"
        '
        'ZLDGtbm5d1
        '
        Me.ZLDGtbm5d1.BackColor = System.Drawing.Color.PowderBlue
        Me.ZLDGtbm5d1.Location = New System.Drawing.Point(463, 127)
        Me.ZLDGtbm5d1.Name = "ZLDGtbm5d1"
        Me.ZLDGtbm5d1.Size = New System.Drawing.Size(36, 26)
        Me.ZLDGtbm5d1.TabIndex = 7
        Me.ZLDGtbm5d1.Text = "0"
        '
        'ZLDGtbm5h1
        '
        Me.ZLDGtbm5h1.BackColor = System.Drawing.Color.PowderBlue
        Me.ZLDGtbm5h1.Location = New System.Drawing.Point(419, 200)
        Me.ZLDGtbm5h1.Name = "ZLDGtbm5h1"
        Me.ZLDGtbm5h1.Size = New System.Drawing.Size(39, 26)
        Me.ZLDGtbm5h1.TabIndex = 6
        Me.ZLDGtbm5h1.Text = "0"
        '
        'ZLDGtbm5s1
        '
        Me.ZLDGtbm5s1.BackColor = System.Drawing.Color.PowderBlue
        Me.ZLDGtbm5s1.Location = New System.Drawing.Point(304, 234)
        Me.ZLDGtbm5s1.Name = "ZLDGtbm5s1"
        Me.ZLDGtbm5s1.Size = New System.Drawing.Size(38, 26)
        Me.ZLDGtbm5s1.TabIndex = 5
        Me.ZLDGtbm5s1.Text = "0"
        '
        'ZLDGtbm5diaoganbuzhi
        '
        Me.ZLDGtbm5diaoganbuzhi.BackColor = System.Drawing.Color.PowderBlue
        Me.ZLDGtbm5diaoganbuzhi.Location = New System.Drawing.Point(444, 257)
        Me.ZLDGtbm5diaoganbuzhi.Name = "ZLDGtbm5diaoganbuzhi"
        Me.ZLDGtbm5diaoganbuzhi.Size = New System.Drawing.Size(189, 26)
        Me.ZLDGtbm5diaoganbuzhi.TabIndex = 4
        Me.ZLDGtbm5diaoganbuzhi.Text = "1"
        '
        'ZLDGtbm5h2
        '
        Me.ZLDGtbm5h2.BackColor = System.Drawing.Color.PowderBlue
        Me.ZLDGtbm5h2.Location = New System.Drawing.Point(145, 137)
        Me.ZLDGtbm5h2.Name = "ZLDGtbm5h2"
        Me.ZLDGtbm5h2.Size = New System.Drawing.Size(34, 26)
        Me.ZLDGtbm5h2.TabIndex = 3
        Me.ZLDGtbm5h2.Text = "0"
        '
        'ZLDGtbm5d2
        '
        Me.ZLDGtbm5d2.BackColor = System.Drawing.Color.PowderBlue
        Me.ZLDGtbm5d2.Location = New System.Drawing.Point(220, 22)
        Me.ZLDGtbm5d2.Name = "ZLDGtbm5d2"
        Me.ZLDGtbm5d2.Size = New System.Drawing.Size(36, 26)
        Me.ZLDGtbm5d2.TabIndex = 2
        Me.ZLDGtbm5d2.Text = "0"
        '
        'ZLDGtbm5b2
        '
        Me.ZLDGtbm5b2.BackColor = System.Drawing.Color.PowderBlue
        Me.ZLDGtbm5b2.Location = New System.Drawing.Point(671, 22)
        Me.ZLDGtbm5b2.Name = "ZLDGtbm5b2"
        Me.ZLDGtbm5b2.Size = New System.Drawing.Size(34, 26)
        Me.ZLDGtbm5b2.TabIndex = 1
        Me.ZLDGtbm5b2.Text = "0"
        '
        'ZLDGtbm5b1
        '
        Me.ZLDGtbm5b1.BackColor = System.Drawing.Color.PowderBlue
        Me.ZLDGtbm5b1.Location = New System.Drawing.Point(49, 5)
        Me.ZLDGtbm5b1.Name = "ZLDGtbm5b1"
        Me.ZLDGtbm5b1.Size = New System.Drawing.Size(34, 26)
        Me.ZLDGtbm5b1.TabIndex = 0
        Me.ZLDGtbm5b1.Text = "0"
        '
        'ZLDGtbpgright
        '
        Me.ZLDGtbpgright.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.ZLDGtbpgright.Controls.Add(Me.Label56)
        Me.ZLDGtbpgright.Controls.Add(Me.ZLDGtbrdanyuanhuafen)
        Me.ZLDGtbpgright.Controls.Add(Me.Label73)
        Me.ZLDGtbpgright.Controls.Add(Me.ZLDGcbrkuacopy)
        Me.ZLDGtbpgright.Controls.Add(Me.ZLDGbtnrcopy)
        Me.ZLDGtbpgright.Controls.Add(Me.ZLDGcbrdiaogancailiao)
        Me.ZLDGtbpgright.Controls.Add(Me.ZLDGtbrdiaoganbanjing)
        Me.ZLDGtbpgright.Controls.Add(Me.Label28)
        Me.ZLDGtbpgright.Controls.Add(Me.Label29)
        Me.ZLDGtbpgright.Controls.Add(Me.ZLDGcbrzhulancailiao)
        Me.ZLDGtbpgright.Controls.Add(Me.ZLDGtbrzhulanbanjing)
        Me.ZLDGtbpgright.Controls.Add(Me.Label30)
        Me.ZLDGtbpgright.Controls.Add(Me.Label31)
        Me.ZLDGtbpgright.Controls.Add(Me.ZLDGrbtnrwu)
        Me.ZLDGtbpgright.Controls.Add(Me.ZLDGrbtnryou)
        Me.ZLDGtbpgright.Controls.Add(Me.ZLDGplright)
        Me.ZLDGtbpgright.Location = New System.Drawing.Point(4, 25)
        Me.ZLDGtbpgright.Name = "ZLDGtbpgright"
        Me.ZLDGtbpgright.Padding = New System.Windows.Forms.Padding(3)
        Me.ZLDGtbpgright.Size = New System.Drawing.Size(804, 360)
        Me.ZLDGtbpgright.TabIndex = 7
        Me.ZLDGtbpgright.Text = "右边跨"
        Me.ZLDGtbpgright.UseVisualStyleBackColor = True
        '
        'Label56
        '
        Me.Label56.AutoSize = True
        Me.Label56.Location = New System.Drawing.Point(663, 314)
        Me.Label56.Name = "Label56"
        Me.Label56.Size = New System.Drawing.Size(136, 16)
        Me.Label56.TabIndex = 62
        Me.Label56.Text = "参数跨数据到本跨"
        '
        'ZLDGtbrdanyuanhuafen
        '
        Me.ZLDGtbrdanyuanhuafen.BackColor = System.Drawing.Color.PowderBlue
        Me.ZLDGtbrdanyuanhuafen.Enabled = False
        Me.ZLDGtbrdanyuanhuafen.Location = New System.Drawing.Point(723, 222)
        Me.ZLDGtbrdanyuanhuafen.Name = "ZLDGtbrdanyuanhuafen"
        Me.ZLDGtbrdanyuanhuafen.Size = New System.Drawing.Size(52, 26)
        Me.ZLDGtbrdanyuanhuafen.TabIndex = 29
        Me.ZLDGtbrdanyuanhuafen.Text = "0"
        '
        'Label73
        '
        Me.Label73.AutoSize = True
        Me.Label73.Location = New System.Drawing.Point(634, 229)
        Me.Label73.Name = "Label73"
        Me.Label73.Size = New System.Drawing.Size(88, 16)
        Me.Label73.TabIndex = 28
        Me.Label73.Text = "单元划分数"
        '
        'ZLDGcbrkuacopy
        '
        Me.ZLDGcbrkuacopy.BackColor = System.Drawing.Color.PowderBlue
        Me.ZLDGcbrkuacopy.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ZLDGcbrkuacopy.FormattingEnabled = True
        Me.ZLDGcbrkuacopy.Items.AddRange(New Object() {"左边跨"})
        Me.ZLDGcbrkuacopy.Location = New System.Drawing.Point(723, 280)
        Me.ZLDGcbrkuacopy.Name = "ZLDGcbrkuacopy"
    End Sub
End Class
