<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CellSet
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(CellSet))
        Me.BtnSure = New System.Windows.Forms.Button
        Me.BtnCancel = New System.Windows.Forms.Button
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.LunK = New System.Windows.Forms.CheckBox
        Me.GangB = New System.Windows.Forms.CheckBox
        Me.TxtTrussCellRadius = New System.Windows.Forms.TextBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.TxtBeamCellRadius = New System.Windows.Forms.TextBox
        Me.BeamCellRadius = New System.Windows.Forms.Label
        Me.BtnBeamCellcolr = New System.Windows.Forms.Button
        Me.BeamCellcolr = New System.Windows.Forms.Label
        Me.BtnTrussCellcolr = New System.Windows.Forms.Button
        Me.Label2 = New System.Windows.Forms.Label
        Me.BtnGBcolr = New System.Windows.Forms.Button
        Me.Label3 = New System.Windows.Forms.Label
        Me.BtnLKcolr = New System.Windows.Forms.Button
        Me.Label4 = New System.Windows.Forms.Label
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'BtnSure
        '
        Me.BtnSure.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.BtnSure.Location = New System.Drawing.Point(22, 265)
        Me.BtnSure.Name = "BtnSure"
        Me.BtnSure.Size = New System.Drawing.Size(66, 20)
        Me.BtnSure.TabIndex = 5
        Me.BtnSure.Text = "确定(&E)"
        Me.BtnSure.UseVisualStyleBackColor = True
        '
        'BtnCancel
        '
        Me.BtnCancel.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.BtnCancel.Location = New System.Drawing.Point(142, 265)
        Me.BtnCancel.Name = "BtnCancel"
        Me.BtnCancel.Size = New System.Drawing.Size(66, 20)
        Me.BtnCancel.TabIndex = 6
        Me.BtnCancel.Text = "取消(&Q)"
        Me.BtnCancel.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.LunK)
        Me.GroupBox1.Controls.Add(Me.GangB)
        Me.GroupBox1.Controls.Add(Me.TxtTrussCellRadius)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.TxtBeamCellRadius)
        Me.GroupBox1.Controls.Add(Me.BeamCellRadius)
        Me.GroupBox1.Location = New System.Drawing.Point(2, 4)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(238, 120)
        Me.GroupBox1.TabIndex = 9
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "显示设置"
        '
        'LunK
        '
        Me.LunK.AutoSize = True
        Me.LunK.Location = New System.Drawing.Point(109, 31)
        Me.LunK.Name = "LunK"
        Me.LunK.Size = New System.Drawing.Size(108, 16)
        Me.LunK.TabIndex = 16
        Me.LunK.Text = "显示梁单元轮廓"
        Me.LunK.UseVisualStyleBackColor = True
        '
        'GangB
        '
        Me.GangB.AutoSize = True
        Me.GangB.Location = New System.Drawing.Point(12, 31)
        Me.GangB.Name = "GangB"
        Me.GangB.Size = New System.Drawing.Size(72, 16)
        Me.GangB.TabIndex = 15
        Me.GangB.Text = "显示刚臂"
        Me.GangB.UseVisualStyleBackColor = True
        '
        'TxtTrussCellRadius
        '
        Me.TxtTrussCellRadius.Location = New System.Drawing.Point(122, 92)
        Me.TxtTrussCellRadius.Name = "TxtTrussCellRadius"
        Me.TxtTrussCellRadius.Size = New System.Drawing.Size(100, 21)
        Me.TxtTrussCellRadius.TabIndex = 14
        Me.TxtTrussCellRadius.Tag = ""
        Me.TxtTrussCellRadius.Text = "0.001"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(10, 95)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(95, 12)
        Me.Label1.TabIndex = 13
        Me.Label1.Text = "杆单元直径：(m)"
        '
        'TxtBeamCellRadius
        '
        Me.TxtBeamCellRadius.Location = New System.Drawing.Point(122, 65)
        Me.TxtBeamCellRadius.Name = "TxtBeamCellRadius"
        Me.TxtBeamCellRadius.Size = New System.Drawing.Size(100, 21)
        Me.TxtBeamCellRadius.TabIndex = 10
        Me.TxtBeamCellRadius.Tag = ""
        Me.TxtBeamCellRadius.Text = "0.001"
        '
        'BeamCellRadius
        '
        Me.BeamCellRadius.AutoSize = True
        Me.BeamCellRadius.Location = New System.Drawing.Point(10, 68)
        Me.BeamCellRadius.Name = "BeamCellRadius"
        Me.BeamCellRadius.Size = New System.Drawing.Size(95, 12)
        Me.BeamCellRadius.TabIndex = 9
        Me.BeamCellRadius.Text = "梁单元边长：(m)"
        '
        'BtnBeamCellcolr
        '
        Me.BtnBeamCellcolr.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.BtnBeamCellcolr.Location = New System.Drawing.Point(124, 140)
        Me.BtnBeamCellcolr.Name = "BtnBeamCellcolr"
        Me.BtnBeamCellcolr.Size = New System.Drawing.Size(103, 23)
        Me.BtnBeamCellcolr.TabIndex = 11
        Me.BtnBeamCellcolr.UseVisualStyleBackColor = True
        '
        'BeamCellcolr
        '
        Me.BeamCellcolr.AutoSize = True
        Me.BeamCellcolr.Location = New System.Drawing.Point(12, 145)
        Me.BeamCellcolr.Name = "BeamCellcolr"
        Me.BeamCellcolr.Size = New System.Drawing.Size(77, 12)
        Me.BeamCellcolr.TabIndex = 10
        Me.BeamCellcolr.Text = "梁单元颜色："
        '
        'BtnTrussCellcolr
        '
        Me.BtnTrussCellcolr.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.BtnTrussCellcolr.Location = New System.Drawing.Point(124, 170)
        Me.BtnTrussCellcolr.Name = "BtnTrussCellcolr"
        Me.BtnTrussCellcolr.Size = New System.Drawing.Size(103, 23)
        Me.BtnTrussCellcolr.TabIndex = 13
        Me.BtnTrussCellcolr.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(12, 175)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(77, 12)
        Me.Label2.TabIndex = 12
        Me.Label2.Text = "杆单元颜色："
        '
        'BtnGBcolr
        '
        Me.BtnGBcolr.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.BtnGBcolr.Location = New System.Drawing.Point(124, 201)
        Me.BtnGBcolr.Name = "BtnGBcolr"
        Me.BtnGBcolr.Size = New System.Drawing.Size(103, 23)
        Me.BtnGBcolr.TabIndex = 15
        Me.BtnGBcolr.UseVisualStyleBackColor = True
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(12, 206)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(65, 12)
        Me.Label3.TabIndex = 14
        Me.Label3.Text = "刚臂颜色："
        '
        'BtnLKcolr
        '
        Me.BtnLKcolr.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.BtnLKcolr.Location = New System.Drawing.Point(124, 231)
        Me.BtnLKcolr.Name = "BtnLKcolr"
        Me.BtnLKcolr.Size = New System.Drawing.Size(103, 23)
        Me.BtnLKcolr.TabIndex = 17
        Me.BtnLKcolr.UseVisualStyleBackColor = True
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(12, 236)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(65, 12)
        Me.Label4.TabIndex = 16
        Me.Label4.Text = "轮廓颜色："
        '
        'CellSet
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(242, 294)
        Me.Controls.Add(Me.BtnLKcolr)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.BtnGBcolr)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.BtnTrussCellcolr)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.BtnBeamCellcolr)
        Me.Controls.Add(Me.BeamCellcolr)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.BtnCancel)
        Me.Controls.Add(Me.BtnSure)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "CellSet"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "梁（杆）单元显示设定"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents BtnSure As System.Windows.Forms.Button
    Friend WithEvents BtnCancel As System.Windows.Forms.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents TxtBeamCellRadius As System.Windows.Forms.TextBox
    Friend WithEvents BeamCellRadius As System.Windows.Forms.Label
    Friend WithEvents BtnBeamCellcolr As System.Windows.Forms.Button
    Friend WithEvents BeamCellcolr As System.Windows.Forms.Label
    Friend WithEvents TxtTrussCellRadius As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents BtnTrussCellcolr As System.Windows.Forms.Button
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents LunK As System.Windows.Forms.CheckBox
    Friend WithEvents GangB As System.Windows.Forms.CheckBox
    Friend WithEvents BtnGBcolr As System.Windows.Forms.Button
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents BtnLKcolr As System.Windows.Forms.Button
    Friend WithEvents Label4 As System.Windows.Forms.Label
End Class
