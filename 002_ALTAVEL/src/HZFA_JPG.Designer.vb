<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class HZFA_JPG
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(HZFA_JPG))
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.HZ_LMT = New System.Windows.Forms.CheckBox
        Me.HZ_PMT = New System.Windows.Forms.CheckBox
        Me.HZ_YXX = New System.Windows.Forms.CheckBox
        Me.select_all = New System.Windows.Forms.Button
        Me.con_select = New System.Windows.Forms.Button
        Me.cancel = New System.Windows.Forms.Button
        Me.sure = New System.Windows.Forms.Button
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.HZ_YXX)
        Me.GroupBox1.Controls.Add(Me.HZ_PMT)
        Me.GroupBox1.Controls.Add(Me.HZ_LMT)
        Me.GroupBox1.Location = New System.Drawing.Point(12, 12)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(206, 146)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "荷载方案JPG输出选择："
        '
        'HZ_LMT
        '
        Me.HZ_LMT.AutoSize = True
        Me.HZ_LMT.Location = New System.Drawing.Point(19, 34)
        Me.HZ_LMT.Name = "HZ_LMT"
        Me.HZ_LMT.Size = New System.Drawing.Size(156, 16)
        Me.HZ_LMT.TabIndex = 0
        Me.HZ_LMT.Text = "当前试验荷载布置立面图"
        Me.HZ_LMT.UseVisualStyleBackColor = True
        '
        'HZ_PMT
        '
        Me.HZ_PMT.AutoSize = True
        Me.HZ_PMT.Location = New System.Drawing.Point(19, 71)
        Me.HZ_PMT.Name = "HZ_PMT"
        Me.HZ_PMT.Size = New System.Drawing.Size(156, 16)
        Me.HZ_PMT.TabIndex = 1
        Me.HZ_PMT.Text = "当前试验荷载布置平面图"
        Me.HZ_PMT.UseVisualStyleBackColor = True
        '
        'HZ_YXX
        '
        Me.HZ_YXX.AutoSize = True
        Me.HZ_YXX.Location = New System.Drawing.Point(19, 105)
        Me.HZ_YXX.Name = "HZ_YXX"
        Me.HZ_YXX.Size = New System.Drawing.Size(144, 16)
        Me.HZ_YXX.TabIndex = 2
        Me.HZ_YXX.Text = "当前位置影响线布置图"
        Me.HZ_YXX.UseVisualStyleBackColor = True
        '
        'select_all
        '
        Me.select_all.BackColor = System.Drawing.SystemColors.Control
        Me.select_all.Cursor = System.Windows.Forms.Cursors.Default
        Me.select_all.Font = New System.Drawing.Font("SimSun", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.select_all.ForeColor = System.Drawing.SystemColors.ControlText
        Me.select_all.Location = New System.Drawing.Point(224, 62)
        Me.select_all.Name = "select_all"
        Me.select_all.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.select_all.Size = New System.Drawing.Size(44, 25)
        Me.select_all.TabIndex = 9
        Me.select_all.Text = "全选"
        Me.select_all.UseVisualStyleBackColor = False
        '
        'con_select
        '
        Me.con_select.BackColor = System.Drawing.SystemColors.Control
        Me.con_select.Cursor = System.Windows.Forms.Cursors.Default
        Me.con_select.Font = New System.Drawing.Font("SimSun", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.con_select.ForeColor = System.Drawing.SystemColors.ControlText
        Me.con_select.Location = New System.Drawing.Point(224, 118)
        Me.con_select.Name = "con_select"
        Me.con_select.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.con_select.Size = New System.Drawing.Size(44, 25)
        Me.con_select.TabIndex = 10
        Me.con_select.Text = "反选"
        Me.con_select.UseVisualStyleBackColor = False
        '
        'cancel
        '
        Me.cancel.BackColor = System.Drawing.SystemColors.Control
        Me.cancel.Cursor = System.Windows.Forms.Cursors.Default
        Me.cancel.Font = New System.Drawing.Font("SimSun", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cancel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cancel.Location = New System.Drawing.Point(158, 164)
        Me.cancel.Name = "cancel"
        Me.cancel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cancel.Size = New System.Drawing.Size(60, 25)
        Me.cancel.TabIndex = 12
        Me.cancel.Text = "取消(Q)"
        Me.cancel.UseVisualStyleBackColor = False
        '
        'sure
        '
        Me.sure.BackColor = System.Drawing.SystemColors.Control
        Me.sure.Cursor = System.Windows.Forms.Cursors.Default
        Me.sure.Font = New System.Drawing.Font("SimSun", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sure.ForeColor = System.Drawing.SystemColors.ControlText
        Me.sure.Location = New System.Drawing.Point(42, 164)
        Me.sure.Name = "sure"
        Me.sure.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.sure.Size = New System.Drawing.Size(60, 25)
        Me.sure.TabIndex = 11
        Me.sure.Text = "确定(E)"
        Me.sure.UseVisualStyleBackColor = False
        '
        'HZFA_JPG
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(278, 199)
        Me.Controls.Add(Me.cancel)
        Me.Controls.Add(Me.sure)
        Me.Controls.Add(Me.select_all)
        Me.Controls.Add(Me.con_select)
        Me.Controls.Add(Me.GroupBox1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "HZFA_JPG"
        Me.Text = "荷载布置JPG图形输出选项"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents HZ_YXX As System.Windows.Forms.CheckBox
    Friend WithEvents HZ_PMT As System.Windows.Forms.CheckBox
    Friend WithEvents HZ_LMT As System.Windows.Forms.CheckBox
    Public WithEvents select_all As System.Windows.Forms.Button
    Public WithEvents con_select As System.Windows.Forms.Button
    Public WithEvents cancel As System.Windows.Forms.Button
    Public WithEvents sure As System.Windows.Forms.Button
End Class
