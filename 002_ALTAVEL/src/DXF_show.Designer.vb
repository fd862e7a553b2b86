<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DXF_show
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(DXF_show))
        Me.JM_1 = New System.Windows.Forms.CheckBox
        Me.JM_2 = New System.Windows.Forms.CheckBox
        Me.LMT = New System.Windows.Forms.CheckBox
        Me.sure = New System.Windows.Forms.Button
        Me.cancel = New System.Windows.Forms.Button
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.select_all = New System.Windows.Forms.Button
        Me.con_select = New System.Windows.Forms.Button
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'JM_1
        '
        Me.JM_1.AutoSize = True
        Me.JM_1.Location = New System.Drawing.Point(6, 31)
        Me.JM_1.Name = "JM_1"
        Me.JM_1.Size = New System.Drawing.Size(54, 16)
        Me.JM_1.TabIndex = 0
        Me.JM_1.Text = "截面1"
        Me.JM_1.UseVisualStyleBackColor = True
        '
        'JM_2
        '
        Me.JM_2.AutoSize = True
        Me.JM_2.Location = New System.Drawing.Point(86, 31)
        Me.JM_2.Name = "JM_2"
        Me.JM_2.Size = New System.Drawing.Size(54, 16)
        Me.JM_2.TabIndex = 1
        Me.JM_2.Text = "截面2"
        Me.JM_2.UseVisualStyleBackColor = True
        '
        'LMT
        '
        Me.LMT.AutoSize = True
        Me.LMT.Location = New System.Drawing.Point(6, 66)
        Me.LMT.Name = "LMT"
        Me.LMT.Size = New System.Drawing.Size(108, 16)
        Me.LMT.TabIndex = 2
        Me.LMT.Text = "结构立面离散图"
        Me.LMT.UseVisualStyleBackColor = True
        '
        'sure
        '
        Me.sure.BackColor = System.Drawing.SystemColors.Control
        Me.sure.Cursor = System.Windows.Forms.Cursors.Default
        Me.sure.Font = New System.Drawing.Font("SimSun", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sure.ForeColor = System.Drawing.SystemColors.ControlText
        Me.sure.Location = New System.Drawing.Point(24, 126)
        Me.sure.Name = "sure"
        Me.sure.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.sure.Size = New System.Drawing.Size(60, 25)
        Me.sure.TabIndex = 4
        Me.sure.Text = "确定(E)"
        Me.sure.UseVisualStyleBackColor = False
        '
        'cancel
        '
        Me.cancel.BackColor = System.Drawing.SystemColors.Control
        Me.cancel.Cursor = System.Windows.Forms.Cursors.Default
        Me.cancel.Font = New System.Drawing.Font("SimSun", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cancel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cancel.Location = New System.Drawing.Point(140, 126)
        Me.cancel.Name = "cancel"
        Me.cancel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cancel.Size = New System.Drawing.Size(60, 25)
        Me.cancel.TabIndex = 5
        Me.cancel.Text = "取消(Q)"
        Me.cancel.UseVisualStyleBackColor = False
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.JM_1)
        Me.GroupBox1.Controls.Add(Me.JM_2)
        Me.GroupBox1.Controls.Add(Me.LMT)
        Me.GroupBox1.Location = New System.Drawing.Point(12, 12)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(159, 99)
        Me.GroupBox1.TabIndex = 6
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "DXF图形输出选择："
        '
        'select_all
        '
        Me.select_all.BackColor = System.Drawing.SystemColors.Control
        Me.select_all.Cursor = System.Windows.Forms.Cursors.Default
        Me.select_all.Font = New System.Drawing.Font("SimSun", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.select_all.ForeColor = System.Drawing.SystemColors.ControlText
        Me.select_all.Location = New System.Drawing.Point(173, 34)
        Me.select_all.Name = "select_all"
        Me.select_all.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.select_all.Size = New System.Drawing.Size(44, 25)
        Me.select_all.TabIndex = 5
        Me.select_all.Text = "全选"
        Me.select_all.UseVisualStyleBackColor = False
        '
        'con_select
        '
        Me.con_select.BackColor = System.Drawing.SystemColors.Control
        Me.con_select.Cursor = System.Windows.Forms.Cursors.Default
        Me.con_select.Font = New System.Drawing.Font("SimSun", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.con_select.ForeColor = System.Drawing.SystemColors.ControlText
        Me.con_select.Location = New System.Drawing.Point(173, 73)
        Me.con_select.Name = "con_select"
        Me.con_select.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.con_select.Size = New System.Drawing.Size(44, 25)
        Me.con_select.TabIndex = 6
        Me.con_select.Text = "反选"
        Me.con_select.UseVisualStyleBackColor = False
        '
        'DXF_show
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(229, 165)
        Me.Controls.Add(Me.select_all)
        Me.Controls.Add(Me.con_select)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.cancel)
        Me.Controls.Add(Me.sure)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "DXF_show"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "DXF图形输出选项"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents JM_1 As System.Windows.Forms.CheckBox
    Friend WithEvents JM_2 As System.Windows.Forms.CheckBox
    Friend WithEvents LMT As System.Windows.Forms.CheckBox
    Public WithEvents sure As System.Windows.Forms.Button
    Public WithEvents cancel As System.Windows.Forms.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Public WithEvents select_all As System.Windows.Forms.Button
    Public WithEvents con_select As System.Windows.Forms.Button
End Class
