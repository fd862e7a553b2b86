<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class YunTuDisplaySet
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(YunTuDisplaySet))
        Me.txtIncreasefactor = New System.Windows.Forms.TextBox()
        Me.label7 = New System.Windows.Forms.Label()
        Me.btncancel = New System.Windows.Forms.Button()
        Me.btnsure = New System.Windows.Forms.Button()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.RaBtnDeformation = New System.Windows.Forms.RadioButton()
        Me.RabtnStructrue = New System.Windows.Forms.RadioButton()
        Me.GroupBox2.SuspendLayout()
        Me.SuspendLayout()
        '
        'txtIncreasefactor
        '
        Me.txtIncreasefactor.Location = New System.Drawing.Point(66, 87)
        Me.txtIncreasefactor.Multiline = True
        Me.txtIncreasefactor.Name = "txtIncreasefactor"
        Me.txtIncreasefactor.Size = New System.Drawing.Size(73, 21)
        Me.txtIncreasefactor.TabIndex = 17
        Me.txtIncreasefactor.Text = "10"
        '
        'label7
        '
        Me.label7.AutoSize = True
        Me.label7.Location = New System.Drawing.Point(10, 90)
        Me.label7.Name = "label7"
        Me.label7.Size = New System.Drawing.Size(53, 12)
        Me.label7.TabIndex = 15
        Me.label7.Text = "放大系数"
        '
        'btncancel
        '
        Me.btncancel.Location = New System.Drawing.Point(105, 125)
        Me.btncancel.Name = "btncancel"
        Me.btncancel.Size = New System.Drawing.Size(64, 26)
        Me.btncancel.TabIndex = 12
        Me.btncancel.Text = "取消"
        Me.btncancel.UseVisualStyleBackColor = True
        '
        'btnsure
        '
        Me.btnsure.Location = New System.Drawing.Point(20, 125)
        Me.btnsure.Name = "btnsure"
        Me.btnsure.Size = New System.Drawing.Size(64, 26)
        Me.btnsure.TabIndex = 11
        Me.btnsure.Text = "确定"
        Me.btnsure.UseVisualStyleBackColor = True
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.RaBtnDeformation)
        Me.GroupBox2.Controls.Add(Me.RabtnStructrue)
        Me.GroupBox2.Location = New System.Drawing.Point(10, 10)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(159, 65)
        Me.GroupBox2.TabIndex = 13
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "形体"
        '
        'RaBtnDeformation
        '
        Me.RaBtnDeformation.AutoSize = True
        Me.RaBtnDeformation.Location = New System.Drawing.Point(82, 34)
        Me.RaBtnDeformation.Name = "RaBtnDeformation"
        Me.RaBtnDeformation.Size = New System.Drawing.Size(59, 16)
        Me.RaBtnDeformation.TabIndex = 1
        Me.RaBtnDeformation.Text = "变形体"
        Me.RaBtnDeformation.UseVisualStyleBackColor = True
        '
        'RabtnStructrue
        '
        Me.RabtnStructrue.AutoSize = True
        Me.RabtnStructrue.Checked = True
        Me.RabtnStructrue.Location = New System.Drawing.Point(10, 34)
        Me.RabtnStructrue.Name = "RabtnStructrue"
        Me.RabtnStructrue.Size = New System.Drawing.Size(71, 16)
        Me.RabtnStructrue.TabIndex = 0
        Me.RabtnStructrue.TabStop = True
        Me.RabtnStructrue.Text = "原结构体"
        Me.RabtnStructrue.UseVisualStyleBackColor = True
        '
        'YunTuDisplaySet
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(182, 163)
        Me.Controls.Add(Me.txtIncreasefactor)
        Me.Controls.Add(Me.label7)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.btncancel)
        Me.Controls.Add(Me.btnsure)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "YunTuDisplaySet"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "云图设置"
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Private WithEvents btncancel As System.Windows.Forms.Button
    Private WithEvents btnsure As System.Windows.Forms.Button
    Private WithEvents label7 As System.Windows.Forms.Label
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents RaBtnDeformation As System.Windows.Forms.RadioButton
    Friend WithEvents RabtnStructrue As System.Windows.Forms.RadioButton
    Friend WithEvents txtIncreasefactor As System.Windows.Forms.TextBox
End Class
