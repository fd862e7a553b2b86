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
        Me.BeamCellcolr = New System.Windows.Forms.Label
        Me.BeamCellRadius = New System.Windows.Forms.Label
        Me.BtnBeamCellcolr = New System.Windows.Forms.Button
        Me.TxtBeamCellRadius = New System.Windows.Forms.TextBox
        Me.BtnSure = New System.Windows.Forms.Button
        Me.BtnCancel = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'BeamCellcolr
        '
        Me.BeamCellcolr.AutoSize = True
        Me.BeamCellcolr.Location = New System.Drawing.Point(10, 52)
        Me.BeamCellcolr.Name = "BeamCellcolr"
        Me.BeamCellcolr.Size = New System.Drawing.Size(113, 12)
        Me.BeamCellcolr.TabIndex = 1
        Me.BeamCellcolr.Text = "梁（杆）单元颜色："
        '
        'BeamCellRadius
        '
        Me.BeamCellRadius.AutoSize = True
        Me.BeamCellRadius.Location = New System.Drawing.Point(9, 91)
        Me.BeamCellRadius.Name = "BeamCellRadius"
        Me.BeamCellRadius.Size = New System.Drawing.Size(113, 12)
        Me.BeamCellRadius.TabIndex = 2
        Me.BeamCellRadius.Text = "梁（杆）单元半径："
        '
        'BtnBeamCellcolr
        '
        Me.BtnBeamCellcolr.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.BtnBeamCellcolr.Location = New System.Drawing.Point(128, 47)
        Me.BtnBeamCellcolr.Name = "BtnBeamCellcolr"
        Me.BtnBeamCellcolr.Size = New System.Drawing.Size(123, 23)
        Me.BtnBeamCellcolr.TabIndex = 3
        Me.BtnBeamCellcolr.UseVisualStyleBackColor = True
        '
        'TxtBeamCellRadius
        '
        Me.TxtBeamCellRadius.Location = New System.Drawing.Point(128, 88)
        Me.TxtBeamCellRadius.Name = "TxtBeamCellRadius"
        Me.TxtBeamCellRadius.Size = New System.Drawing.Size(123, 21)
        Me.TxtBeamCellRadius.TabIndex = 4
        Me.TxtBeamCellRadius.Tag = ""
        Me.TxtBeamCellRadius.Text = "0.00"
        '
        'BtnSure
        '
        Me.BtnSure.Location = New System.Drawing.Point(32, 135)
        Me.BtnSure.Name = "BtnSure"
        Me.BtnSure.Size = New System.Drawing.Size(70, 28)
        Me.BtnSure.TabIndex = 5
        Me.BtnSure.Text = "确定"
        Me.BtnSure.UseVisualStyleBackColor = True
        '
        'BtnCancel
        '
        Me.BtnCancel.Location = New System.Drawing.Point(147, 135)
        Me.BtnCancel.Name = "BtnCancel"
        Me.BtnCancel.Size = New System.Drawing.Size(70, 28)
        Me.BtnCancel.TabIndex = 6
        Me.BtnCancel.Text = "取消"
        Me.BtnCancel.UseVisualStyleBackColor = True
        '
        'CellSet
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(279, 184)
        Me.Controls.Add(Me.BtnCancel)
        Me.Controls.Add(Me.BtnSure)
        Me.Controls.Add(Me.TxtBeamCellRadius)
        Me.Controls.Add(Me.BtnBeamCellcolr)
        Me.Controls.Add(Me.BeamCellRadius)
        Me.Controls.Add(Me.BeamCellcolr)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "CellSet"
        Me.Text = "梁（杆）单元显示设定"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents BeamCellcolr As System.Windows.Forms.Label
    Friend WithEvents BeamCellRadius As System.Windows.Forms.Label
    Friend WithEvents BtnBeamCellcolr As System.Windows.Forms.Button
    Friend WithEvents TxtBeamCellRadius As System.Windows.Forms.TextBox
    Friend WithEvents BtnSure As System.Windows.Forms.Button
    Friend WithEvents BtnCancel As System.Windows.Forms.Button
End Class
