<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Gangliangjieduan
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
        Me.btnExam = New System.Windows.Forms.Button()
        Me.btnResite = New System.Windows.Forms.Button()
        Me.btnSave = New System.Windows.Forms.Button()
        Me.btnReturn = New System.Windows.Forms.Button()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.GLtbt4 = New System.Windows.Forms.TextBox()
        Me.GLtbt2 = New System.Windows.Forms.TextBox()
        Me.GLtbt1 = New System.Windows.Forms.TextBox()
        Me.GLtbt3 = New System.Windows.Forms.TextBox()
        Me.GLtbWDB = New System.Windows.Forms.TextBox()
        Me.GLtbZFBhoudu = New System.Windows.Forms.TextBox()
        Me.GLtbZFB = New System.Windows.Forms.TextBox()
        Me.GLtbDiB = New System.Windows.Forms.TextBox()
        Me.GLtbWFB = New System.Windows.Forms.TextBox()
        Me.GLtbDingB = New System.Windows.Forms.TextBox()
        Me.GLtbi1 = New System.Windows.Forms.TextBox()
        Me.GLtbaln = New System.Windows.Forms.TextBox()
        Me.GLtblt = New System.Windows.Forms.TextBox()
        Me.GLtbazn = New System.Windows.Forms.TextBox()
        Me.GLtbb2 = New System.Windows.Forms.TextBox()
        Me.GLtbb3 = New System.Windows.Forms.TextBox()
        Me.GLtbb1 = New System.Windows.Forms.TextBox()
        Me.GLtbh1 = New System.Windows.Forms.TextBox()
        Me.GLtbh2 = New System.Windows.Forms.TextBox()
        Me.cbtypes = New System.Windows.Forms.ComboBox()
        Me.btnglcopy = New System.Windows.Forms.Button()
        Me.lb1 = New System.Windows.Forms.Label()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnExam
        '
        Me.btnExam.Location = New System.Drawing.Point(426, 638)
        Me.btnExam.Name = "btnExam"
        Me.btnExam.Size = New System.Drawing.Size(75, 35)
        Me.btnExam.TabIndex = 1
        Me.btnExam.Text = "示例"
        Me.btnExam.UseVisualStyleBackColor = True
        '
        'btnResite
        '
        Me.btnResite.Location = New System.Drawing.Point(507, 638)
        Me.btnResite.Name = "btnResite"
        Me.btnResite.Size = New System.Drawing.Size(75, 35)
        Me.btnResite.TabIndex = 2
        Me.btnResite.Text = "重置"
        Me.btnResite.UseVisualStyleBackColor = True
        '
        'btnSave
        '
        Me.btnSave.Location = New System.Drawing.Point(588, 638)
        Me.btnSave.Name = "btnSave"
        Me.btnSave.Size = New System.Drawing.Size(75, 35)
        Me.btnSave.TabIndex = 3
        Me.btnSave.Text = "保存"
        Me.btnSave.UseVisualStyleBackColor = True
        '
        'btnReturn
        '
        Me.btnReturn.Location = New System.Drawing.Point(669, 638)
        Me.btnReturn.Name = "btnReturn"
        Me.btnReturn.Size = New System.Drawing.Size(75, 35)
        Me.btnReturn.TabIndex = 4
        Me.btnReturn.Text = "返回"
        Me.btnReturn.UseVisualStyleBackColor = True
        '
        'Panel1
        '
        Me.Panel1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel1.BackColor = System.Drawing.Color.White
        Me.Panel1.BackgroundImage = My.Resources.Resources.gangliang
        Me.Panel1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Panel1.Controls.Add(Me.GLtbt4)
        Me.Panel1.Controls.Add(Me.GLtbt2)
        Me.Panel1.Controls.Add(Me.GLtbt1)
        Me.Panel1.Controls.Add(Me.GLtbt3)
        Me.Panel1.Controls.Add(Me.GLtbWDB)
        Me.Panel1.Controls.Add(Me.GLtbZFBhoudu)
        Me.Panel1.Controls.Add(Me.GLtbZFB)
        Me.Panel1.Controls.Add(Me.GLtbDiB)
        Me.Panel1.Controls.Add(Me.GLtbWFB)
        Me.Panel1.Controls.Add(Me.GLtbDingB)
        Me.Panel1.Controls.Add(Me.GLtbi1)
        Me.Panel1.Controls.Add(Me.GLtbaln)
        Me.Panel1.Controls.Add(Me.GLtblt)
        Me.Panel1.Controls.Add(Me.GLtbazn)
        Me.Panel1.Controls.Add(Me.GLtbb2)
        Me.Panel1.Controls.Add(Me.GLtbb3)
        Me.Panel1.Controls.Add(Me.GLtbb1)
        Me.Panel1.Controls.Add(Me.GLtbh1)
        Me.Panel1.Controls.Add(Me.GLtbh2)
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(894, 632)
        Me.Panel1.TabIndex = 0
        '
        'GLtbt4
        '
        Me.GLtbt4.BackColor = System.Drawing.Color.PowderBlue
        Me.GLtbt4.Location = New System.Drawing.Point(85, 485)
        Me.GLtbt4.Name = "GLtbt4"
        Me.GLtbt4.Size = New System.Drawing.Size(30, 21)
        Me.GLtbt4.TabIndex = 19
        Me.GLtbt4.Text = "0.03"
        '
        'GLtbt2
        '
        Me.GLtbt2.BackColor = System.Drawing.Color.PowderBlue
        Me.GLtbt2.Location = New System.Drawing.Point(185, 506)
        Me.GLtbt2.Name = "GLtbt2"
        Me.GLtbt2.Size = New System.Drawing.Size(30, 21)
        Me.GLtbt2.TabIndex = 18
        Me.GLtbt2.Text = "0.04"
        '
        'GLtbt1
        '
        Me.GLtbt1.BackColor = System.Drawing.Color.PowderBlue
        Me.GLtbt1.Location = New System.Drawing.Point(219, 456)
        Me.GLtbt1.Name = "GLtbt1"
        Me.GLtbt1.Size = New System.Drawing.Size(30, 21)
        Me.GLtbt1.TabIndex = 17
        Me.GLtbt1.Text = "0.05"
        '
        'GLtbt3
        '
        Me.GLtbt3.BackColor = System.Drawing.Color.PowderBlue
        Me.GLtbt3.Location = New System.Drawing.Point(513, 423)
        Me.GLtbt3.Name = "GLtbt3"
        Me.GLtbt3.Size = New System.Drawing.Size(30, 21)
        Me.GLtbt3.TabIndex = 15
        Me.GLtbt3.Text = "0.03"
        '
        'GLtbWDB
        '
        Me.GLtbWDB.BackColor = System.Drawing.Color.PowderBlue
        Me.GLtbWDB.Location = New System.Drawing.Point(543, 485)
        Me.GLtbWDB.Name = "GLtbWDB"
        Me.GLtbWDB.Size = New System.Drawing.Size(148, 21)
        Me.GLtbWDB.TabIndex = 14
        Me.GLtbWDB.Text = "I,10,0.3,0.05,1"
        '
        'GLtbZFBhoudu
        '
        Me.GLtbZFBhoudu.BackColor = System.Drawing.Color.PowderBlue
        Me.GLtbZFBhoudu.Location = New System.Drawing.Point(351, 535)
        Me.GLtbZFBhoudu.Name = "GLtbZFBhoudu"
        Me.GLtbZFBhoudu.Size = New System.Drawing.Size(148, 21)
        Me.GLtbZFBhoudu.TabIndex = 13
        Me.GLtbZFBhoudu.Text = "0.01,0.02,0.025,0.03"
        '
        'GLtbZFB
        '
        Me.GLtbZFB.BackColor = System.Drawing.Color.PowderBlue
        Me.GLtbZFB.Location = New System.Drawing.Point(351, 588)
        Me.GLtbZFB.Name = "GLtbZFB"
        Me.GLtbZFB.Size = New System.Drawing.Size(192, 21)
        Me.GLtbZFB.TabIndex = 12
        Me.GLtbZFB.Text = "U,3,0.3,0.3,0.4,0.02,0.03,1"
        '
        'GLtbDiB
        '
        Me.GLtbDiB.BackColor = System.Drawing.Color.PowderBlue
        Me.GLtbDiB.Location = New System.Drawing.Point(22, 566)
        Me.GLtbDiB.Name = "GLtbDiB"
        Me.GLtbDiB.Size = New System.Drawing.Size(152, 21)
        Me.GLtbDiB.TabIndex = 11
        Me.GLtbDiB.Text = "L,10,0.5,0.3,0.04,0.05,0"
        '
        'GLtbWFB
        '
        Me.GLtbWFB.BackColor = System.Drawing.Color.PowderBlue
        Me.GLtbWFB.Location = New System.Drawing.Point(44, 385)
        Me.GLtbWFB.Name = "GLtbWFB"
        Me.GLtbWFB.Size = New System.Drawing.Size(148, 21)
        Me.GLtbWFB.TabIndex = 10
        Me.GLtbWFB.Text = "T,4,0.3,0.2,0.04,0.05,0"
        '
        'GLtbDingB
        '
        Me.GLtbDingB.BackColor = System.Drawing.Color.PowderBlue
        Me.GLtbDingB.Location = New System.Drawing.Point(359, 385)
        Me.GLtbDingB.Name = "GLtbDingB"
        Me.GLtbDingB.Size = New System.Drawing.Size(205, 21)
        Me.GLtbDingB.TabIndex = 9
        Me.GLtbDingB.Text = "U,12,0.3,0.3,0.5,0.02,0.03,0"
        '
        'GLtbi1
        '
        Me.GLtbi1.BackColor = System.Drawing.Color.PowderBlue
        Me.GLtbi1.Location = New System.Drawing.Point(295, 423)
        Me.GLtbi1.Name = "GLtbi1"
        Me.GLtbi1.Size = New System.Drawing.Size(25, 21)
        Me.GLtbi1.TabIndex = 8
        Me.GLtbi1.Text = "3"
        '
        'GLtbaln
        '
        Me.GLtbaln.BackColor = System.Drawing.Color.PowderBlue
        Me.GLtbaln.Location = New System.Drawing.Point(673, 103)
        Me.GLtbaln.Name = "GLtbaln"
        Me.GLtbaln.Size = New System.Drawing.Size(124, 21)
        Me.GLtbaln.TabIndex = 7
        Me.GLtbaln.Text = "5,5"
        '
        'GLtblt
        '
        Me.GLtblt.BackColor = System.Drawing.Color.PowderBlue
        Me.GLtblt.Location = New System.Drawing.Point(543, 103)
        Me.GLtblt.Name = "GLtblt"
        Me.GLtblt.Size = New System.Drawing.Size(45, 21)
        Me.GLtblt.TabIndex = 6
        Me.GLtblt.Text = "0.2"
        '
        'GLtbazn
        '
        Me.GLtbazn.BackColor = System.Drawing.Color.PowderBlue
        Me.GLtbazn.Location = New System.Drawing.Point(383, 297)
        Me.GLtbazn.Name = "GLtbazn"
        Me.GLtbazn.Size = New System.Drawing.Size(124, 21)
        Me.GLtbazn.TabIndex = 5
        Me.GLtbazn.Text = "3,4,2,4"
        '
        'GLtbb2
        '
        Me.GLtbb2.BackColor = System.Drawing.Color.PowderBlue
        Me.GLtbb2.Location = New System.Drawing.Point(219, 343)
        Me.GLtbb2.Name = "GLtbb2"
        Me.GLtbb2.Size = New System.Drawing.Size(67, 21)
        Me.GLtbb2.TabIndex = 4
        Me.GLtbb2.Text = "20.00"
        '
        'GLtbb3
        '
        Me.GLtbb3.BackColor = System.Drawing.Color.PowderBlue
        Me.GLtbb3.Location = New System.Drawing.Point(58, 343)
        Me.GLtbb3.Name = "GLtbb3"
        Me.GLtbb3.Size = New System.Drawing.Size(67, 21)
        Me.GLtbb3.TabIndex = 3
        Me.GLtbb3.Text = "6.00"
        '
        'GLtbb1
        '
        Me.GLtbb1.BackColor = System.Drawing.Color.PowderBlue
        Me.GLtbb1.Location = New System.Drawing.Point(275, 203)
        Me.GLtbb1.Name = "GLtbb1"
        Me.GLtbb1.Size = New System.Drawing.Size(67, 21)
        Me.GLtbb1.TabIndex = 2
        Me.GLtbb1.Text = "30.00"
        '
        'GLtbh1
        '
        Me.GLtbh1.BackColor = System.Drawing.Color.PowderBlue
        Me.GLtbh1.Location = New System.Drawing.Point(22, 254)
        Me.GLtbh1.Name = "GLtbh1"
        Me.GLtbh1.Size = New System.Drawing.Size(67, 21)
        Me.GLtbh1.TabIndex = 1
        Me.GLtbh1.Text = "1.50"
        '
        'GLtbh2
        '
        Me.GLtbh2.BackColor = System.Drawing.Color.PowderBlue
        Me.GLtbh2.Location = New System.Drawing.Point(22, 227)
        Me.GLtbh2.Name = "GLtbh2"
        Me.GLtbh2.Size = New System.Drawing.Size(67, 21)
        Me.GLtbh2.TabIndex = 0
        Me.GLtbh2.Text = "1.00"
        '
        'cbtypes
        '
        Me.cbtypes.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbtypes.FormattingEnabled = True
        Me.cbtypes.Location = New System.Drawing.Point(130, 648)
        Me.cbtypes.Name = "cbtypes"
        Me.cbtypes.Size = New System.Drawing.Size(53, 20)
        Me.cbtypes.TabIndex = 5
        '
        'btnglcopy
        '
        Me.btnglcopy.Location = New System.Drawing.Point(49, 638)
        Me.btnglcopy.Name = "btnglcopy"
        Me.btnglcopy.Size = New System.Drawing.Size(75, 35)
        Me.btnglcopy.TabIndex = 6
        Me.btnglcopy.Text = "复制"
        Me.btnglcopy.UseVisualStyleBackColor = True
        '
        'lb1
        '
        Me.lb1.AutoSize = True
        Me.lb1.Location = New System.Drawing.Point(189, 656)
        Me.lb1.Name = "lb1"
        Me.lb1.Size = New System.Drawing.Size(101, 12)
        Me.lb1.TabIndex = 7
        Me.lb1.Text = "类型参数到本类型"
        '
        'Gangliangjieduan
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(896, 680)
        Me.Controls.Add(Me.lb1)
        Me.Controls.Add(Me.btnglcopy)
        Me.Controls.Add(Me.cbtypes)
        Me.Controls.Add(Me.btnReturn)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.btnExam)
        Me.Controls.Add(Me.btnSave)
        Me.Controls.Add(Me.btnResite)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.Name = "Gangliangjieduan"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "钢梁节段描述参数示意"
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents btnExam As System.Windows.Forms.Button
    Friend WithEvents btnResite As System.Windows.Forms.Button
    Friend WithEvents btnSave As System.Windows.Forms.Button
    Friend WithEvents btnReturn As System.Windows.Forms.Button
    Friend WithEvents GLtbazn As System.Windows.Forms.TextBox
    Friend WithEvents GLtbb2 As System.Windows.Forms.TextBox
    Friend WithEvents GLtbb3 As System.Windows.Forms.TextBox
    Friend WithEvents GLtbb1 As System.Windows.Forms.TextBox
    Friend WithEvents GLtbh1 As System.Windows.Forms.TextBox
    Friend WithEvents GLtbh2 As System.Windows.Forms.TextBox
    Friend WithEvents GLtbaln As System.Windows.Forms.TextBox
    Friend WithEvents GLtblt As System.Windows.Forms.TextBox
    Friend WithEvents GLtbt4 As System.Windows.Forms.TextBox
    Friend WithEvents GLtbt2 As System.Windows.Forms.TextBox
    Friend WithEvents GLtbt1 As System.Windows.Forms.TextBox
    Friend WithEvents GLtbt3 As System.Windows.Forms.TextBox
    Friend WithEvents GLtbWDB As System.Windows.Forms.TextBox
    Friend WithEvents GLtbZFBhoudu As System.Windows.Forms.TextBox
    Friend WithEvents GLtbZFB As System.Windows.Forms.TextBox
    Friend WithEvents GLtbDiB As System.Windows.Forms.TextBox
    Friend WithEvents GLtbWFB As System.Windows.Forms.TextBox
    Friend WithEvents GLtbDingB As System.Windows.Forms.TextBox
    Friend WithEvents GLtbi1 As System.Windows.Forms.TextBox
    Friend WithEvents cbtypes As System.Windows.Forms.ComboBox
    Friend WithEvents btnglcopy As System.Windows.Forms.Button
    Friend WithEvents lb1 As System.Windows.Forms.Label
End Class
