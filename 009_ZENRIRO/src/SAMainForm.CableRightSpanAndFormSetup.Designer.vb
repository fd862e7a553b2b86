Partial Class SAMainForm
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponentPart5()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(SAMainForm))
        Me.ZLDGcbrkuacopy.Size = New System.Drawing.Size(52, 24)
        Me.ZLDGcbrkuacopy.TabIndex = 26
        Me.ZLDGbtnrcopy.Location = New System.Drawing.Point(666, 280)
        Me.ZLDGbtnrcopy.Name = "ZLDGbtnrcopy"
        Me.ZLDGbtnrcopy.Size = New System.Drawing.Size(51, 22)
        Me.ZLDGbtnrcopy.TabIndex = 25
        Me.ZLDGbtnrcopy.Text = "复制"
        Me.ZLDGbtnrcopy.UseVisualStyleBackColor = True
        '
        'ZLDGcbrdiaogancailiao
        '
        Me.ZLDGcbrdiaogancailiao.BackColor = System.Drawing.Color.PowderBlue
        Me.ZLDGcbrdiaogancailiao.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ZLDGcbrdiaogancailiao.FormattingEnabled = True
        Me.ZLDGcbrdiaogancailiao.Items.AddRange(New Object() {"Q235", "Q345", "Q390", "Q420", "f1860", "f1770", "f1670", "f1570", "f1470", "f930", "f785", "f540"})
        Me.ZLDGcbrdiaogancailiao.Location = New System.Drawing.Point(720, 148)
        Me.ZLDGcbrdiaogancailiao.Name = "ZLDGcbrdiaogancailiao"
        Me.ZLDGcbrdiaogancailiao.Size = New System.Drawing.Size(55, 24)
        Me.ZLDGcbrdiaogancailiao.TabIndex = 23
        '
        'ZLDGtbrdiaoganbanjing
        '
        Me.ZLDGtbrdiaoganbanjing.BackColor = System.Drawing.Color.PowderBlue
        Me.ZLDGtbrdiaoganbanjing.Location = New System.Drawing.Point(723, 186)
        Me.ZLDGtbrdiaoganbanjing.Name = "ZLDGtbrdiaoganbanjing"
        Me.ZLDGtbrdiaoganbanjing.Size = New System.Drawing.Size(52, 26)
        Me.ZLDGtbrdiaoganbanjing.TabIndex = 22
        Me.ZLDGtbrdiaoganbanjing.Text = "0"
        '
        'Label28
        '
        Me.Label28.AutoSize = True
        Me.Label28.Location = New System.Drawing.Point(644, 192)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(72, 16)
        Me.Label28.TabIndex = 21
        Me.Label28.Text = "吊杆半径"
        '
        'Label29
        '
        Me.Label29.AutoSize = True
        Me.Label29.Location = New System.Drawing.Point(643, 155)
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New System.Drawing.Size(72, 16)
        Me.Label29.TabIndex = 20
        Me.Label29.Text = "吊杆材料"
        '
        'ZLDGcbrzhulancailiao
        '
        Me.ZLDGcbrzhulancailiao.BackColor = System.Drawing.Color.PowderBlue
        Me.ZLDGcbrzhulancailiao.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ZLDGcbrzhulancailiao.FormattingEnabled = True
        Me.ZLDGcbrzhulancailiao.Items.AddRange(New Object() {"Q235", "Q345", "Q390", "Q420", "f1860", "f1770", "f1670", "f1570", "f1470", "f930", "f785", "f540"})
        Me.ZLDGcbrzhulancailiao.Location = New System.Drawing.Point(718, 66)
        Me.ZLDGcbrzhulancailiao.Name = "ZLDGcbrzhulancailiao"
        Me.ZLDGcbrzhulancailiao.Size = New System.Drawing.Size(58, 24)
        Me.ZLDGcbrzhulancailiao.TabIndex = 19
        '
        'ZLDGtbrzhulanbanjing
        '
        Me.ZLDGtbrzhulanbanjing.BackColor = System.Drawing.Color.PowderBlue
        Me.ZLDGtbrzhulanbanjing.Location = New System.Drawing.Point(722, 105)
        Me.ZLDGtbrzhulanbanjing.Name = "ZLDGtbrzhulanbanjing"
        Me.ZLDGtbrzhulanbanjing.Size = New System.Drawing.Size(52, 26)
        Me.ZLDGtbrzhulanbanjing.TabIndex = 18
        Me.ZLDGtbrzhulanbanjing.Text = "0"
        '
        'Label30
        '
        Me.Label30.AutoSize = True
        Me.Label30.Location = New System.Drawing.Point(642, 114)
        Me.Label30.Name = "Label30"
        Me.Label30.Size = New System.Drawing.Size(72, 16)
        Me.Label30.TabIndex = 17
        Me.Label30.Text = "主缆半径"
        '
        'Label31
        '
        Me.Label31.AutoSize = True
        Me.Label31.Location = New System.Drawing.Point(642, 74)
        Me.Label31.Name = "Label31"
        Me.Label31.Size = New System.Drawing.Size(72, 16)
        Me.Label31.TabIndex = 16
        Me.Label31.Text = "主缆材料"
        '
        'ZLDGrbtnrwu
        '
        Me.ZLDGrbtnrwu.AutoSize = True
        Me.ZLDGrbtnrwu.Location = New System.Drawing.Point(640, 34)
        Me.ZLDGrbtnrwu.Name = "ZLDGrbtnrwu"
        Me.ZLDGrbtnrwu.Size = New System.Drawing.Size(74, 20)
        Me.ZLDGrbtnrwu.TabIndex = 15
        Me.ZLDGrbtnrwu.TabStop = True
        Me.ZLDGrbtnrwu.Text = "无吊杆"
        Me.ZLDGrbtnrwu.UseVisualStyleBackColor = True
        '
        'ZLDGrbtnryou
        '
        Me.ZLDGrbtnryou.AutoSize = True
        Me.ZLDGrbtnryou.BackColor = System.Drawing.Color.Transparent
        Me.ZLDGrbtnryou.Checked = True
        Me.ZLDGrbtnryou.Location = New System.Drawing.Point(640, 8)
        Me.ZLDGrbtnryou.Name = "ZLDGrbtnryou"
        Me.ZLDGrbtnryou.Size = New System.Drawing.Size(74, 20)
        Me.ZLDGrbtnryou.TabIndex = 14
        Me.ZLDGrbtnryou.TabStop = True
        Me.ZLDGrbtnryou.Text = "有吊杆"
        Me.ZLDGrbtnryou.UseVisualStyleBackColor = False
        '
        'ZLDGplright
        '
        Me.ZLDGplright.BackColor = System.Drawing.SystemColors.Control
        Me.ZLDGplright.BackgroundImage = My.Resources.Resources.rightkua
        Me.ZLDGplright.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.ZLDGplright.Controls.Add(Me.ZLDGtbrh2)
        Me.ZLDGplright.Controls.Add(Me.ZLDGtbrdiaoganbuzhi)
        Me.ZLDGplright.Controls.Add(Me.ZLDGtbrh1)
        Me.ZLDGplright.Controls.Add(Me.ZLDGtbrd1)
        Me.ZLDGplright.Controls.Add(Me.ZLDGtbrd2)
        Me.ZLDGplright.Controls.Add(Me.ZLDGtbrb)
        Me.ZLDGplright.Location = New System.Drawing.Point(6, 6)
        Me.ZLDGplright.Name = "ZLDGplright"
        Me.ZLDGplright.Size = New System.Drawing.Size(622, 365)
        Me.ZLDGplright.TabIndex = 1
        '
        'ZLDGtbrh2
        '
        Me.ZLDGtbrh2.BackColor = System.Drawing.Color.PowderBlue
        Me.ZLDGtbrh2.Location = New System.Drawing.Point(110, 161)
        Me.ZLDGtbrh2.Name = "ZLDGtbrh2"
        Me.ZLDGtbrh2.Size = New System.Drawing.Size(50, 26)
        Me.ZLDGtbrh2.TabIndex = 6
        Me.ZLDGtbrh2.Text = "0"
        '
        'ZLDGtbrdiaoganbuzhi
        '
        Me.ZLDGtbrdiaoganbuzhi.BackColor = System.Drawing.Color.PowderBlue
        Me.ZLDGtbrdiaoganbuzhi.Location = New System.Drawing.Point(383, 305)
        Me.ZLDGtbrdiaoganbuzhi.Name = "ZLDGtbrdiaoganbuzhi"
        Me.ZLDGtbrdiaoganbuzhi.Size = New System.Drawing.Size(150, 26)
        Me.ZLDGtbrdiaoganbuzhi.TabIndex = 5
        Me.ZLDGtbrdiaoganbuzhi.Text = "1"
        '
        'ZLDGtbrh1
        '
        Me.ZLDGtbrh1.BackColor = System.Drawing.Color.PowderBlue
        Me.ZLDGtbrh1.Location = New System.Drawing.Point(574, 191)
        Me.ZLDGtbrh1.Name = "ZLDGtbrh1"
        Me.ZLDGtbrh1.Size = New System.Drawing.Size(50, 26)
        Me.ZLDGtbrh1.TabIndex = 4
        Me.ZLDGtbrh1.Text = "0"
        '
        'ZLDGtbrd1
        '
        Me.ZLDGtbrd1.BackColor = System.Drawing.Color.PowderBlue
        Me.ZLDGtbrd1.Location = New System.Drawing.Point(512, 161)
        Me.ZLDGtbrd1.Name = "ZLDGtbrd1"
        Me.ZLDGtbrd1.Size = New System.Drawing.Size(50, 26)
        Me.ZLDGtbrd1.TabIndex = 3
        Me.ZLDGtbrd1.Text = "0"
        '
        'ZLDGtbrd2
        '
        Me.ZLDGtbrd2.BackColor = System.Drawing.Color.PowderBlue
        Me.ZLDGtbrd2.Location = New System.Drawing.Point(282, 21)
        Me.ZLDGtbrd2.Name = "ZLDGtbrd2"
        Me.ZLDGtbrd2.Size = New System.Drawing.Size(50, 26)
        Me.ZLDGtbrd2.TabIndex = 2
        Me.ZLDGtbrd2.Text = "0"
        '
        'ZLDGtbrb
        '
        Me.ZLDGtbrb.BackColor = System.Drawing.Color.PowderBlue
        Me.ZLDGtbrb.Location = New System.Drawing.Point(96, 3)
        Me.ZLDGtbrb.Name = "ZLDGtbrb"
        Me.ZLDGtbrb.Size = New System.Drawing.Size(50, 26)
        Me.ZLDGtbrb.TabIndex = 1
        Me.ZLDGtbrb.Text = "0"
        '
        'SplitContainer5
        '
        Me.SplitContainer5.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer5.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
        Me.SplitContainer5.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer5.Margin = New System.Windows.Forms.Padding(2)
        Me.SplitContainer5.Name = "SplitContainer5"
        Me.SplitContainer5.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer5.Panel1
        '
        Me.SplitContainer5.Panel1.Controls.Add(Me.ZLDGbtnSave)
        Me.SplitContainer5.Panel1.Controls.Add(Me.Button4)
        Me.SplitContainer5.Panel1.Controls.Add(Me.ZLDGbtnHelp)
        Me.SplitContainer5.Panel1.Controls.Add(Me.ZLDGbtnexam)
        Me.SplitContainer5.Panel1.Controls.Add(Me.ZLDGqiaoyulanXZ)
        Me.SplitContainer5.Panel1.Controls.Add(Me.Button5)
        '
        'SplitContainer5.Panel2
        '
        Me.SplitContainer5.Panel2.Controls.Add(Me.ZLDGpic1)
        Me.SplitContainer5.Size = New System.Drawing.Size(812, 266)
        Me.SplitContainer5.SplitterDistance = 41
        Me.SplitContainer5.SplitterWidth = 3
        Me.SplitContainer5.TabIndex = 12
        '
        'ZLDGbtnSave
        '
        Me.ZLDGbtnSave.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.ZLDGbtnSave.Location = New System.Drawing.Point(293, 10)
        Me.ZLDGbtnSave.Name = "ZLDGbtnSave"
        Me.ZLDGbtnSave.Size = New System.Drawing.Size(51, 28)
        Me.ZLDGbtnSave.TabIndex = 5
        Me.ZLDGbtnSave.Text = "确定"
        Me.ZLDGbtnSave.UseVisualStyleBackColor = False
        '
        'Button4
        '
        Me.Button4.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.Button4.Location = New System.Drawing.Point(236, 10)
        Me.Button4.Name = "Button4"
        Me.Button4.Size = New System.Drawing.Size(51, 28)
        Me.Button4.TabIndex = 10
        Me.Button4.Text = "还原"
        Me.Button4.UseVisualStyleBackColor = False
        '
        'ZLDGbtnHelp
        '
        Me.ZLDGbtnHelp.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.ZLDGbtnHelp.Location = New System.Drawing.Point(179, 10)
        Me.ZLDGbtnHelp.Name = "ZLDGbtnHelp"
        Me.ZLDGbtnHelp.Size = New System.Drawing.Size(51, 28)
        Me.ZLDGbtnHelp.TabIndex = 4
        Me.ZLDGbtnHelp.Text = "帮助"
        Me.ZLDGbtnHelp.UseVisualStyleBackColor = False
        '
        'ZLDGbtnexam
        '
        Me.ZLDGbtnexam.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.ZLDGbtnexam.Location = New System.Drawing.Point(122, 10)
        Me.ZLDGbtnexam.Name = "ZLDGbtnexam"
        Me.ZLDGbtnexam.Size = New System.Drawing.Size(51, 28)
        Me.ZLDGbtnexam.TabIndex = 3
        Me.ZLDGbtnexam.Text = "示例"
        Me.ZLDGbtnexam.UseVisualStyleBackColor = False
        '
        'ZLDGqiaoyulanXZ
        '
        Me.ZLDGqiaoyulanXZ.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.ZLDGqiaoyulanXZ.Location = New System.Drawing.Point(8, 10)
        Me.ZLDGqiaoyulanXZ.Name = "ZLDGqiaoyulanXZ"
        Me.ZLDGqiaoyulanXZ.Size = New System.Drawing.Size(51, 28)
        Me.ZLDGqiaoyulanXZ.TabIndex = 0
        Me.ZLDGqiaoyulanXZ.Text = "立面"
        Me.ZLDGqiaoyulanXZ.UseVisualStyleBackColor = False
        '
        'Button5
        '
        Me.Button5.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.Button5.Location = New System.Drawing.Point(65, 10)
        Me.Button5.Name = "Button5"
        Me.Button5.Size = New System.Drawing.Size(51, 28)
        Me.Button5.TabIndex = 11
        Me.Button5.Text = "平面"
        Me.Button5.UseVisualStyleBackColor = False
        '
        'ZLDGpic1
        '
        Me.ZLDGpic1.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.ZLDGpic1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ZLDGpic1.Location = New System.Drawing.Point(0, 0)
        Me.ZLDGpic1.Name = "ZLDGpic1"
        Me.ZLDGpic1.Size = New System.Drawing.Size(812, 222)
        Me.ZLDGpic1.TabIndex = 7
        Me.ZLDGpic1.TabStop = False
        '
        'ZLDGlbyulan
        '
        Me.ZLDGlbyulan.AutoSize = True
        Me.ZLDGlbyulan.Location = New System.Drawing.Point(16, 17)
        Me.ZLDGlbyulan.Name = "ZLDGlbyulan"
        Me.ZLDGlbyulan.Size = New System.Drawing.Size(0, 16)
        Me.ZLDGlbyulan.TabIndex = 9
        '
        'ZTHelpProvider1
        '
        Me.ZTHelpProvider1.HelpNamespace = ""
        '
        'SAMainForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(1028, 698)
        Me.Controls.Add(Me.SplitContainer1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "SAMainForm"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "悬索桥建模助手"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        Me.SplitContainer1.ResumeLayout(False)
        Me.TabControl1.ResumeLayout(False)
        Me.tpgZT.ResumeLayout(False)
        Me.tpgZT.PerformLayout()
        CType(Me.ZTdgv1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ZTgb2.ResumeLayout(False)
        Me.ZTgb2.PerformLayout()
        Me.ZTgb1.ResumeLayout(False)
        Me.ZTgb1.PerformLayout()
        Me.tpgTD.ResumeLayout(False)
        Me.TDSplitContainer2.Panel1.ResumeLayout(False)
        Me.TDSplitContainer2.Panel1.PerformLayout()
        Me.TDSplitContainer2.Panel2.ResumeLayout(False)
        Me.TDSplitContainer2.ResumeLayout(False)
        Me.TDtbcTa.ResumeLayout(False)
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
        CType(Me.TDdgv1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel3.ResumeLayout(False)
        Me.Panel3.PerformLayout()
        CType(Me.TDpic1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tpgJJL.ResumeLayout(False)
        Me.SplitContainer3.Panel1.ResumeLayout(False)
        Me.SplitContainer3.Panel2.ResumeLayout(False)
        Me.SplitContainer3.Panel2.PerformLayout()
        Me.SplitContainer3.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.SplitContainer2.Panel1.ResumeLayout(False)
        Me.SplitContainer2.Panel2.ResumeLayout(False)
        Me.SplitContainer2.ResumeLayout(False)
        Me.SplitContainer6.Panel1.ResumeLayout(False)
        Me.SplitContainer6.Panel1.PerformLayout()
        Me.SplitContainer6.Panel2.ResumeLayout(False)
        Me.SplitContainer6.ResumeLayout(False)
        Me.JJLtbc.ResumeLayout(False)
        Me.JJLtbpg1.ResumeLayout(False)
        Me.JJLtbpg1.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.JJLTableLayoutPanel1.ResumeLayout(False)
        Me.JJLTableLayoutPanel1.PerformLayout()
        Me.JJLtbpg2.ResumeLayout(False)
        CType(Me.JJLdgv1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.JJLpic1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tpgZLDG.ResumeLayout(False)
        Me.SplitContainer4.Panel1.ResumeLayout(False)
        Me.SplitContainer4.Panel2.ResumeLayout(False)
        Me.SplitContainer4.Panel2.PerformLayout()
        Me.SplitContainer4.ResumeLayout(False)
        Me.ZLDGtabc.ResumeLayout(False)
        Me.ZLDGtbpgleft.ResumeLayout(False)
        Me.ZLDGtbpgleft.PerformLayout()
        Me.ZLDGplleft.ResumeLayout(False)
        Me.ZLDGplleft.PerformLayout()
        Me.ZLDGtbpgmid1.ResumeLayout(False)
        Me.ZLDGtbpgmid1.PerformLayout()
        Me.ZLDGplmid1.ResumeLayout(False)
        Me.ZLDGplmid1.PerformLayout()
        Me.ZLDGtbpgmid2.ResumeLayout(False)
        Me.ZLDGtbpgmid2.PerformLayout()
        Me.Panel8.ResumeLayout(False)
        Me.Panel8.PerformLayout()
        Me.ZLDGtbpgmid3.ResumeLayout(False)
        Me.ZLDGtbpgmid3.PerformLayout()
        Me.Panel4.ResumeLayout(False)
        Me.Panel4.PerformLayout()
        Me.ZLDGtbpgmid4.ResumeLayout(False)
        Me.ZLDGtbpgmid4.PerformLayout()
        Me.Panel5.ResumeLayout(False)
        Me.Panel5.PerformLayout()
        Me.ZLDGtbpgmid5.ResumeLayout(False)
        Me.ZLDGtbpgmid5.PerformLayout()
        Me.Panel6.ResumeLayout(False)
        Me.Panel6.PerformLayout()
        Me.ZLDGtbpgright.ResumeLayout(False)
        Me.ZLDGtbpgright.PerformLayout()
        Me.ZLDGplright.ResumeLayout(False)
        Me.ZLDGplright.PerformLayout()
        Me.SplitContainer5.Panel1.ResumeLayout(False)
        Me.SplitContainer5.Panel2.ResumeLayout(False)
        Me.SplitContainer5.ResumeLayout(False)
        CType(Me.ZLDGpic1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
End Class
