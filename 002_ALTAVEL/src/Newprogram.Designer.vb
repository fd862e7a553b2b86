<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Newprogram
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Newprogram))
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Workfilename = New System.Windows.Forms.TextBox
        Me.Prgramname = New System.Windows.Forms.TextBox
        Me.ViewFile = New System.Windows.Forms.Button
        Me.Create = New System.Windows.Forms.Button
        Me.Cancel = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(11, 19)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(65, 12)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "工作目录："
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(11, 58)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(65, 12)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "项目名称："
        '
        'Workfilename
        '
        Me.Workfilename.Location = New System.Drawing.Point(82, 12)
        Me.Workfilename.Name = "Workfilename"
        Me.Workfilename.Size = New System.Drawing.Size(219, 21)
        Me.Workfilename.TabIndex = 2
        '
        'Prgramname
        '
        Me.Prgramname.Location = New System.Drawing.Point(82, 49)
        Me.Prgramname.Name = "Prgramname"
        Me.Prgramname.Size = New System.Drawing.Size(267, 21)
        Me.Prgramname.TabIndex = 3
        '
        'ViewFile
        '
        Me.ViewFile.Location = New System.Drawing.Point(307, 10)
        Me.ViewFile.Name = "ViewFile"
        Me.ViewFile.Size = New System.Drawing.Size(42, 23)
        Me.ViewFile.TabIndex = 4
        Me.ViewFile.Text = " ..."
        Me.ViewFile.UseVisualStyleBackColor = False
        '
        'Create
        '
        Me.Create.Location = New System.Drawing.Point(199, 81)
        Me.Create.Name = "Create"
        Me.Create.Size = New System.Drawing.Size(64, 25)
        Me.Create.TabIndex = 5
        Me.Create.Text = "创建"
        Me.Create.UseVisualStyleBackColor = False
        '
        'Cancel
        '
        Me.Cancel.Location = New System.Drawing.Point(285, 81)
        Me.Cancel.Name = "Cancel"
        Me.Cancel.Size = New System.Drawing.Size(64, 25)
        Me.Cancel.TabIndex = 6
        Me.Cancel.Text = "取消"
        Me.Cancel.UseVisualStyleBackColor = False
        '
        'Newprogram
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(367, 114)
        Me.Controls.Add(Me.Cancel)
        Me.Controls.Add(Me.Create)
        Me.Controls.Add(Me.ViewFile)
        Me.Controls.Add(Me.Prgramname)
        Me.Controls.Add(Me.Workfilename)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Newprogram"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "创建项目"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Workfilename As System.Windows.Forms.TextBox
    Friend WithEvents Prgramname As System.Windows.Forms.TextBox
    Friend WithEvents ViewFile As System.Windows.Forms.Button
    Friend WithEvents Create As System.Windows.Forms.Button
    Friend WithEvents Cancel As System.Windows.Forms.Button

End Class
