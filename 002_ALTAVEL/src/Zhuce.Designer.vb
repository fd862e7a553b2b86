<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Zhuce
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Zhuce))
        Me.tbPosition = New System.Windows.Forms.TextBox
        Me.label19 = New System.Windows.Forms.Label
        Me.tbEmail = New System.Windows.Forms.TextBox
        Me.tbDeparment = New System.Windows.Forms.TextBox
        Me.tbCompany = New System.Windows.Forms.TextBox
        Me.label18 = New System.Windows.Forms.Label
        Me.label17 = New System.Windows.Forms.Label
        Me.label16 = New System.Windows.Forms.Label
        Me.btRegister = New System.Windows.Forms.Button
        Me.tbTelephone = New System.Windows.Forms.TextBox
        Me.label5 = New System.Windows.Forms.Label
        Me.tbQQ = New System.Windows.Forms.TextBox
        Me.label6 = New System.Windows.Forms.Label
        Me.tbConfirmPwd = New System.Windows.Forms.TextBox
        Me.label7 = New System.Windows.Forms.Label
        Me.tbPwdNew = New System.Windows.Forms.TextBox
        Me.label8 = New System.Windows.Forms.Label
        Me.tbUserNameNew = New System.Windows.Forms.TextBox
        Me.label9 = New System.Windows.Forms.Label
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.Label13 = New System.Windows.Forms.Label
        Me.Label12 = New System.Windows.Forms.Label
        Me.Label11 = New System.Windows.Forms.Label
        Me.Label10 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.label20 = New System.Windows.Forms.Label
        Me.tbRealName = New System.Windows.Forms.TextBox
        Me.Button1 = New System.Windows.Forms.Button
        Me.Label14 = New System.Windows.Forms.Label
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'tbPosition
        '
        Me.tbPosition.Location = New System.Drawing.Point(74, 171)
        Me.tbPosition.Name = "tbPosition"
        Me.tbPosition.Size = New System.Drawing.Size(100, 21)
        Me.tbPosition.TabIndex = 39
        '
        'label19
        '
        Me.label19.AutoSize = True
        Me.label19.Location = New System.Drawing.Point(27, 174)
        Me.label19.Name = "label19"
        Me.label19.Size = New System.Drawing.Size(41, 12)
        Me.label19.TabIndex = 38
        Me.label19.Text = "职位："
        '
        'tbEmail
        '
        Me.tbEmail.Location = New System.Drawing.Point(74, 251)
        Me.tbEmail.Name = "tbEmail"
        Me.tbEmail.Size = New System.Drawing.Size(100, 21)
        Me.tbEmail.TabIndex = 37
        '
        'tbDeparment
        '
        Me.tbDeparment.Location = New System.Drawing.Point(74, 227)
        Me.tbDeparment.Name = "tbDeparment"
        Me.tbDeparment.Size = New System.Drawing.Size(100, 21)
        Me.tbDeparment.TabIndex = 36
        '
        'tbCompany
        '
        Me.tbCompany.Location = New System.Drawing.Point(74, 200)
        Me.tbCompany.Name = "tbCompany"
        Me.tbCompany.Size = New System.Drawing.Size(100, 21)
        Me.tbCompany.TabIndex = 35
        '
        'label18
        '
        Me.label18.AutoSize = True
        Me.label18.Location = New System.Drawing.Point(27, 254)
        Me.label18.Name = "label18"
        Me.label18.Size = New System.Drawing.Size(47, 12)
        Me.label18.TabIndex = 34
        Me.label18.Text = "Email："
        '
        'label17
        '
        Me.label17.AutoSize = True
        Me.label17.Location = New System.Drawing.Point(27, 227)
        Me.label17.Name = "label17"
        Me.label17.Size = New System.Drawing.Size(41, 12)
        Me.label17.TabIndex = 33
        Me.label17.Text = "部门："
        '
        'label16
        '
        Me.label16.AutoSize = True
        Me.label16.Location = New System.Drawing.Point(27, 203)
        Me.label16.Name = "label16"
        Me.label16.Size = New System.Drawing.Size(41, 12)
        Me.label16.TabIndex = 32
        Me.label16.Text = "单位："
        '
        'btRegister
        '
        Me.btRegister.Location = New System.Drawing.Point(38, 322)
        Me.btRegister.Name = "btRegister"
        Me.btRegister.Size = New System.Drawing.Size(64, 23)
        Me.btRegister.TabIndex = 31
        Me.btRegister.Text = "注册(&R)"
        Me.btRegister.UseVisualStyleBackColor = True
        '
        'tbTelephone
        '
        Me.tbTelephone.Location = New System.Drawing.Point(74, 148)
        Me.tbTelephone.Name = "tbTelephone"
        Me.tbTelephone.Size = New System.Drawing.Size(100, 21)
        Me.tbTelephone.TabIndex = 30
        '
        'label5
        '
        Me.label5.AutoSize = True
        Me.label5.Location = New System.Drawing.Point(27, 20)
        Me.label5.Name = "label5"
        Me.label5.Size = New System.Drawing.Size(41, 12)
        Me.label5.TabIndex = 21
        Me.label5.Text = "账号："
        '
        'tbQQ
        '
        Me.tbQQ.Location = New System.Drawing.Point(74, 121)
        Me.tbQQ.Name = "tbQQ"
        Me.tbQQ.Size = New System.Drawing.Size(100, 21)
        Me.tbQQ.TabIndex = 29
        '
        'label6
        '
        Me.label6.AutoSize = True
        Me.label6.Location = New System.Drawing.Point(27, 70)
        Me.label6.Name = "label6"
        Me.label6.Size = New System.Drawing.Size(41, 12)
        Me.label6.TabIndex = 22
        Me.label6.Text = "密码："
        '
        'tbConfirmPwd
        '
        Me.tbConfirmPwd.Location = New System.Drawing.Point(74, 94)
        Me.tbConfirmPwd.Name = "tbConfirmPwd"
        Me.tbConfirmPwd.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.tbConfirmPwd.Size = New System.Drawing.Size(100, 21)
        Me.tbConfirmPwd.TabIndex = 28
        '
        'label7
        '
        Me.label7.AutoSize = True
        Me.label7.Location = New System.Drawing.Point(3, 97)
        Me.label7.Name = "label7"
        Me.label7.Size = New System.Drawing.Size(65, 12)
        Me.label7.TabIndex = 23
        Me.label7.Text = "确认密码："
        '
        'tbPwdNew
        '
        Me.tbPwdNew.Location = New System.Drawing.Point(74, 67)
        Me.tbPwdNew.Name = "tbPwdNew"
        Me.tbPwdNew.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.tbPwdNew.Size = New System.Drawing.Size(100, 21)
        Me.tbPwdNew.TabIndex = 27
        '
        'label8
        '
        Me.label8.AutoSize = True
        Me.label8.Location = New System.Drawing.Point(39, 121)
        Me.label8.Name = "label8"
        Me.label8.Size = New System.Drawing.Size(29, 12)
        Me.label8.TabIndex = 24
        Me.label8.Text = "QQ："
        '
        'tbUserNameNew
        '
        Me.tbUserNameNew.Location = New System.Drawing.Point(74, 17)
        Me.tbUserNameNew.Name = "tbUserNameNew"
        Me.tbUserNameNew.Size = New System.Drawing.Size(100, 21)
        Me.tbUserNameNew.TabIndex = 26
        '
        'label9
        '
        Me.label9.AutoSize = True
        Me.label9.Location = New System.Drawing.Point(27, 148)
        Me.label9.Name = "label9"
        Me.label9.Size = New System.Drawing.Size(41, 12)
        Me.label9.TabIndex = 25
        Me.label9.Text = "手机："
        '
        'Panel1
        '
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Panel1.Controls.Add(Me.Label14)
        Me.Panel1.Controls.Add(Me.Label13)
        Me.Panel1.Controls.Add(Me.Label12)
        Me.Panel1.Controls.Add(Me.Label11)
        Me.Panel1.Controls.Add(Me.Label10)
        Me.Panel1.Controls.Add(Me.Label4)
        Me.Panel1.Controls.Add(Me.Label3)
        Me.Panel1.Controls.Add(Me.Label2)
        Me.Panel1.Controls.Add(Me.Label1)
        Me.Panel1.Controls.Add(Me.label6)
        Me.Panel1.Controls.Add(Me.label20)
        Me.Panel1.Controls.Add(Me.label9)
        Me.Panel1.Controls.Add(Me.tbRealName)
        Me.Panel1.Controls.Add(Me.tbUserNameNew)
        Me.Panel1.Controls.Add(Me.tbPosition)
        Me.Panel1.Controls.Add(Me.label8)
        Me.Panel1.Controls.Add(Me.label19)
        Me.Panel1.Controls.Add(Me.tbPwdNew)
        Me.Panel1.Controls.Add(Me.tbEmail)
        Me.Panel1.Controls.Add(Me.label7)
        Me.Panel1.Controls.Add(Me.tbDeparment)
        Me.Panel1.Controls.Add(Me.tbConfirmPwd)
        Me.Panel1.Controls.Add(Me.tbCompany)
        Me.Panel1.Controls.Add(Me.tbQQ)
        Me.Panel1.Controls.Add(Me.label18)
        Me.Panel1.Controls.Add(Me.label5)
        Me.Panel1.Controls.Add(Me.label17)
        Me.Panel1.Controls.Add(Me.tbTelephone)
        Me.Panel1.Controls.Add(Me.label16)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(225, 308)
        Me.Panel1.TabIndex = 42
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(174, 230)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(11, 12)
        Me.Label13.TabIndex = 49
        Me.Label13.Text = "*"
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(174, 203)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(11, 12)
        Me.Label12.TabIndex = 48
        Me.Label12.Text = "*"
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(174, 151)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(11, 12)
        Me.Label11.TabIndex = 47
        Me.Label11.Text = "*"
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(174, 98)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(11, 12)
        Me.Label10.TabIndex = 46
        Me.Label10.Text = "*"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(174, 74)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(11, 12)
        Me.Label4.TabIndex = 45
        Me.Label4.Text = "*"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(174, 51)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(11, 12)
        Me.Label3.TabIndex = 44
        Me.Label3.Text = "*"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(51, 288)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(95, 12)
        Me.Label2.TabIndex = 43
        Me.Label2.Text = "（""*""为必填项）"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(174, 23)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(11, 12)
        Me.Label1.TabIndex = 42
        Me.Label1.Text = "*"
        '
        'label20
        '
        Me.label20.AutoSize = True
        Me.label20.Location = New System.Drawing.Point(27, 47)
        Me.label20.Name = "label20"
        Me.label20.Size = New System.Drawing.Size(41, 12)
        Me.label20.TabIndex = 40
        Me.label20.Text = "真名："
        '
        'tbRealName
        '
        Me.tbRealName.Location = New System.Drawing.Point(74, 42)
        Me.tbRealName.Name = "tbRealName"
        Me.tbRealName.Size = New System.Drawing.Size(100, 21)
        Me.tbRealName.TabIndex = 41
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(123, 322)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(64, 23)
        Me.Button1.TabIndex = 43
        Me.Button1.Text = "取消(&C)"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(174, 254)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(11, 12)
        Me.Label14.TabIndex = 50
        Me.Label14.Text = "*"
        '
        'Zhuce
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(225, 352)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.btRegister)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Zhuce"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "注册"
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Private WithEvents tbPosition As System.Windows.Forms.TextBox
    Private WithEvents label19 As System.Windows.Forms.Label
    Private WithEvents tbEmail As System.Windows.Forms.TextBox
    Private WithEvents tbDeparment As System.Windows.Forms.TextBox
    Private WithEvents tbCompany As System.Windows.Forms.TextBox
    Private WithEvents label18 As System.Windows.Forms.Label
    Private WithEvents label17 As System.Windows.Forms.Label
    Private WithEvents label16 As System.Windows.Forms.Label
    Private WithEvents btRegister As System.Windows.Forms.Button
    Private WithEvents tbTelephone As System.Windows.Forms.TextBox
    Private WithEvents label5 As System.Windows.Forms.Label
    Private WithEvents tbQQ As System.Windows.Forms.TextBox
    Private WithEvents label6 As System.Windows.Forms.Label
    Private WithEvents tbConfirmPwd As System.Windows.Forms.TextBox
    Private WithEvents label7 As System.Windows.Forms.Label
    Private WithEvents tbPwdNew As System.Windows.Forms.TextBox
    Private WithEvents label8 As System.Windows.Forms.Label
    Private WithEvents tbUserNameNew As System.Windows.Forms.TextBox
    Private WithEvents label9 As System.Windows.Forms.Label
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Private WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Private WithEvents label20 As System.Windows.Forms.Label
    Private WithEvents tbRealName As System.Windows.Forms.TextBox
    Friend WithEvents Label14 As System.Windows.Forms.Label

End Class
