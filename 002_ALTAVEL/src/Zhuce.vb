Imports System.Net
Imports System.Configuration
Imports System.Web.Configuration

Public Class Zhuce
    ''' <summary>
    ''' Passed with the adminUserPwd setting to Loadcheck.MD5Decrypt to get the admin password used
    ''' for the name check and the group assignment.
    ''' </summary>
    Dim key As String = "<decryption-key>"
    ''' <summary>
    ''' Read once when the form is created and set as UAppName on each registration this form sends.
    ''' </summary>
    Dim appName As String = WebConfigurationManager.AppSettings("appName")
    ''' <summary>
    ''' Checks the form, registers the account through the register service, then logs in as the
    ''' configured admin to check the name and add the user to the default group, and finally writes
    ''' contact details to a local file. Each failure shows a message and returns early.
    ''' </summary>
    Private sub btRegister_Click(sender As Object, e As EventArgs) Handles btRegister.Click
        ' Nothing is trimmed, so input made only of spaces passes these emptiness checks.
        If String.IsNullOrEmpty(tbUserNameNew.Text) Or String.IsNullOrEmpty(tbPwdNew.Text) Then
            MsgBox("请您输入用户名和密码！")
            Exit Sub
        End If

        If tbPwdNew.Text.Equals(tbConfirmPwd.Text) = False Then
            MsgBox("两次输入的密码不一致！")
            Exit Sub
        End If

        If String.IsNullOrEmpty(tbRealName.Text) Then
            MsgBox("请您输入真实姓名!")
            Exit Sub
        End If
        If String.IsNullOrEmpty(tbTelephone.Text) Then
            MsgBox("请您输入手机号码！")
            Exit Sub
        End If

        If String.IsNullOrEmpty(tbCompany.Text) Or String.IsNullOrEmpty(tbDeparment.Text) Then
            MsgBox("请您输入单位和部门！")
            Exit Sub
        End If
        If String.IsNullOrEmpty(tbEmail.Text) Then
            MsgBox("请您输入邮件地址！")
            Exit Sub
        End If
        ' InStr is 1-based and returns 0 when the character is absent, so this only requires an @
        ' somewhere; "x@" is accepted.
        If InStr(tbEmail.Text, "@") = 0 Then
            MsgBox("输入邮件地址有问题 ！")
            Exit Sub
        End If

        Dim objRegisterClient As New srRegister.RegisterClient
        Dim cook As CookieContainer
        Dim newUser As New SrRegister.CustomMembershipUser
        newUser.UAnswer = ""
        newUser.UQuestion = ""
        newUser.UQQ = tbQQ.Text
        newUser.UName = tbUserNameNew.Text
        newUser.UPwd = tbPwdNew.Text
        newUser.UPosition = tbPosition.Text
        newUser.UCompany = tbCompany.Text
        newUser.UDepartment = tbDeparment.Text
        newUser.UEmail = tbEmail.Text
        newUser.UTelephone = tbTelephone.Text
        newUser.UAppName = appName
        newUser.URealName = tbRealName.Text
        Dim result As String = ""
        Try
            result = objRegisterClient.RegisterUser(newUser)
        Catch ex As Exception
            MsgBox("无法连接到服务器，请检查网络连接！", MsgBoxStyle.OkOnly, "桥梁荷载试验分析系统——BLT")
            Exit Sub
        End Try

        cook = Nothing
        ' Any exception in this block is swallowed and flow falls through to the result check.
        ' That includes a failed admin login and a lookup that cannot find the name. Only a lookup
        ' that returns normally stops with the duplicate-name message.
        Try
            Dim authResult = Loadcheck.DoLogin(ConfigurationManager.AppSettings("adminUser").ToString, Loadcheck.MD5Decrypt(ConfigurationManager.AppSettings("adminUserPwd").ToString, key), cook)
            Dim userIfmClient As New srUserGroup.UserGroup
            userIfmClient.Url = ConfigurationManager.AppSettings("endpointAddress").ToString + "_vti_bin/UserGroup.asmx"
            ' Carries whatever cookies DoLogin left in cook; the group call below reuses the same
            ' container.
            userIfmClient.CookieContainer = cook
            ' The login name is the claims prefix plus the trimmed user name, while the group add
            ' below uses the untrimmed text.
            userIfmClient.GetUserInfo("i:0#.f|aspnetmembership|" + tbUserNameNew.Text.Trim)
            MsgBox("用户名已存在！", MsgBoxStyle.OkOnly, "桥梁荷载试验分析系统——BLT")
            Exit Sub
        Catch ex As Exception
        End Try
10:     If Integer.Parse(result) > 0 Then
            Try
                Dim ugManage As New srUserGroup.UserGroup
                ugManage.Url = ConfigurationManager.AppSettings("endpointAddress").ToString + "_vti_bin/UserGroup.asmx"
                ugManage.CookieContainer = cook
                ' The group name comes from defaultGroup, with the real name and email as display
                ' name and email and no notes. If this fails, the account stays registered but is
                ' not in the group.
                ugManage.AddUserToGroup(ConfigurationManager.AppSettings("defaultGroup").ToString, tbRealName.Text, "i:0#.f|aspnetmembership|" + tbUserNameNew.Text, tbEmail.Text, Nothing)
            Catch ex As Exception
                MsgBox("添加用户到组出错，请管理员手动添加！", MsgBoxStyle.OkOnly, "桥梁荷载试验分析系统——BLT")
                Exit Sub
            End Try

            MsgBox("注册完成！")
            ' Set before closing so a ShowDialog caller sees OK; the group-failure path exits
            ' without setting it.
            Me.DialogResult = Windows.Forms.DialogResult.OK

            Dim path As String
            path = mainprog.Mypic_Path + "\bltconfig.bmp"
            ' Each key name ends in a full-width colon that is part of the key, so any reader must
            ' use the same characters.
            READWRITE.WritePrivateFileString("Compatibility", "Unit_Name：", tbCompany.Text, path)
            READWRITE.WritePrivateFileString("Compatibility", "Group_Name：", tbDeparment.Text, path)
            READWRITE.WritePrivateFileString("Compatibility", "User_Name：", tbUserNameNew.Text, path)
            READWRITE.WritePrivateFileString("Compatibility", "Cell：", tbTelephone.Text, path)
            READWRITE.WritePrivateFileString("Compatibility", "EMAIL：", tbEmail.Text, path)
            Me.Close()
        Else
            ' Reached when the reply parses to zero or a negative number.
            MsgBox("注册失败！")
        End If

    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Me.Close()
    End Sub


End Class
