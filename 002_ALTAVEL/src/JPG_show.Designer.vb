<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class JPG_show
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(JPG_show))
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.PMT = New System.Windows.Forms.CheckBox()
        Me.LMT = New System.Windows.Forms.CheckBox()
        Me.JM2 = New System.Windows.Forms.CheckBox()
        Me.JM1 = New System.Windows.Forms.CheckBox()
        Me.select_all = New System.Windows.Forms.Button()
        Me.con_select = New System.Windows.Forms.Button()
        Me.cancel = New System.Windows.Forms.Button()
        Me.sure = New System.Windows.Forms.Button()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.PMT)
        Me.GroupBox1.Controls.Add(Me.LMT)
        Me.GroupBox1.Controls.Add(Me.JM2)
        Me.GroupBox1.Controls.Add(Me.JM1)
        Me.GroupBox1.Location = New System.Drawing.Point(12, 12)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(198, 108)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "结构JPG图形输出选择："
        '
        'PMT
        '
        Me.PMT.AutoSize = True
        Me.PMT.Location = New System.Drawing.Point(91, 69)
        Me.PMT.Name = "PMT"
        Me.PMT.Size = New System.Drawing.Size(84, 16)
        Me.PMT.TabIndex = 3
        Me.PMT.Text = "结构平面图"
        Me.PMT.UseVisualStyleBackColor = True
        '
        'LMT
        '
        Me.LMT.AutoSize = True
        Me.LMT.Location = New System.Drawing.Point(91, 33)
        Me.LMT.Name = "LMT"
        Me.LMT.Size = New System.Drawing.Size(84, 16)
        Me.LMT.TabIndex = 2
        Me.LMT.Text = "结构立面图"
        Me.LMT.UseVisualStyleBackColor = True
        '
        'JM2
        '
        Me.JM2.AutoSize = True
        Me.JM2.Location = New System.Drawing.Point(6, 69)
        Me.JM2.Name = "JM2"
        Me.JM2.Size = New System.Drawing.Size(66, 16)
        Me.JM2.TabIndex = 1
        Me.JM2.Text = "2号截面"
        Me.JM2.UseVisualStyleBackColor = True
        '
        'JM1
        '
        Me.JM1.AutoSize = True
        Me.JM1.Location = New System.Drawing.Point(6, 33)
        Me.JM1.Name = "JM1"
        Me.JM1.Size = New System.Drawing.Size(66, 16)
        Me.JM1.TabIndex = 0
        Me.JM1.Text = "1号截面"
        Me.JM1.UseVisualStyleBackColor = True
        '
        'select_all
        '
        Me.select_all.BackColor = System.Drawing.SystemColors.Control
        Me.select_all.Cursor = System.Windows.Forms.Cursors.Default
        Me.select_all.Font = New System.Drawing.Font("SimSun", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.select_all.ForeColor = System.Drawing.SystemColors.ControlText
        Me.select_all.Location = New System.Drawing.Point(216, 36)
        Me.select_all.Name = "select_all"
        Me.select_all.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.select_all.Size = New System.Drawing.Size(44, 25)
        Me.select_all.TabIndex = 7
        Me.select_all.Text = "全选"
        Me.select_all.UseVisualStyleBackColor = False
        '
        'con_select
        '
        Me.con_select.BackColor = System.Drawing.SystemColors.Control
        Me.con_select.Cursor = System.Windows.Forms.Cursors.Default
        Me.con_select.Font = New System.Drawing.Font("SimSun", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.con_select.ForeColor = System.Drawing.SystemColors.ControlText
        Me.con_select.Location = New System.Drawing.Point(216, 75)
        Me.con_select.Name = "con_select"
        Me.con_select.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.con_select.Size = New System.Drawing.Size(44, 25)
        Me.con_select.TabIndex = 8
        Me.con_select.Text = "反选"
        Me.con_select.UseVisualStyleBackColor = False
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
        Me.cancel.TabIndex = 10
        Me.cancel.Text = "取消(Q)"
        Me.cancel.UseVisualStyleBackColor = False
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
        Me.sure.TabIndex = 9
        Me.sure.Text = "确定(E)"
        Me.sure.UseVisualStyleBackColor = False
        '
        'JPG_show
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(267, 163)
        Me.Controls.Add(Me.cancel)
        Me.Controls.Add(Me.sure)
        Me.Controls.Add(Me.select_all)
        Me.Controls.Add(Me.con_select)
        Me.Controls.Add(Me.GroupBox1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "JPG_show"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "JPG图形输出选项"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents PMT As System.Windows.Forms.CheckBox
    Friend WithEvents LMT As System.Windows.Forms.CheckBox
    Friend WithEvents JM2 As System.Windows.Forms.CheckBox
    Friend WithEvents JM1 As System.Windows.Forms.CheckBox
    Public WithEvents select_all As System.Windows.Forms.Button
    Public WithEvents con_select As System.Windows.Forms.Button
    Public WithEvents cancel As System.Windows.Forms.Button
    Public WithEvents sure As System.Windows.Forms.Button
End Class
