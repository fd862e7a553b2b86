''' <summary>
''' A registration dialog that builds a machine identifier from the computer name, OS version,
''' physical memory and the user's unit, group, name, phone and email, shows it in TextBSF, and
''' stores the details in an INI-style file under Mypic_Path through WritePrivateFileString. On load
''' it reads back any saved details to prefill the form and, when VNeiX is 2, locks those fields.
''' Button1 runs GetInfo, which checks and saves the details and rebuilds the identifier. Command1
''' runs Enterexit, which checks the number typed in TextSQH and, on a match, writes the identifier,
''' number, month stamp and data folders before closing.
''' </summary>
Public Class Options


    ''' <summary>
    ''' Counts tries that passed field checks but whose number did not match. It starts at zero with
    ''' each new form instance and is never reset.
    ''' </summary>
    Private SQN As Integer
    ''' <summary>
    ''' On Error Resume Next means any failing call, such as a file write or folder creation, is
    ''' skipped and the next line still runs.
    ''' </summary>
    Private Sub Enterexit()
        On Error Resume Next
        ' The count is tested before validation. After four mismatched numbers, the fifth click
        ' shows the limit message. No Exit Sub follows the close call, so the checks below still
        ' run.
        If SQN > 3 Then
            MsgBox("授权号输入错误超过3次，程序将退出！", MsgBoxStyle.OkOnly, "桥梁荷载试验分析系统——BLT")
            MainForm.Close()
        End If
        ' These checks match those in GetInfo, but they exit before SQN is touched. Rejected input
        ' therefore never counts toward the limit.
        If Len(TextSQH.Text) < 2 Then
            MsgBox("输入新授权号错 ！", MsgBoxStyle.OkOnly, "桥梁荷载试验分析系统——BLT")
            Exit Sub
        ElseIf Len(Unit_Name.Text) < 3 Then
            MsgBox("输入单位名称有问题 ，长度不能小于3！", MsgBoxStyle.OkOnly, "桥梁荷载试验分析系统——BLT")
            Exit Sub
        ElseIf Len(Group_Name.Text) < 3 Then
            MsgBox("输入部门名称有问题，长度不能小于3！", MsgBoxStyle.OkOnly, "桥梁荷载试验分析系统——BLT")
            Exit Sub
        ElseIf Len(User_Name.Text) < 2 Then
            MsgBox("输入用户姓名有问题 ！长度不能小于2", MsgBoxStyle.OkOnly, "桥梁荷载试验分析系统——BLT")
            Exit Sub
        ElseIf Len(Cell.Text) < 9 Then
            MsgBox("输入手机号有问题 ！", MsgBoxStyle.OkOnly, "桥梁荷载试验分析系统——BLT")
            Exit Sub
        ElseIf InStr(EMAIL.Text, "@") = 0 Then
            MsgBox("输入邮件地址有问题 ！", MsgBoxStyle.OkOnly, "桥梁荷载试验分析系统——BLT")
            Exit Sub
        End If

        ' The path is copied and restored around the call, so the writes below always go to
        ' ElmeBex.bmp whatever the call leaves in sIniFile.
        Dim sIniFile As String = Mypic_Path & "\ElmeBex.bmp"
        Dim Thissavefile As String = sIniFile

        Call RYInitNetLock(29, TextSQH.Text, sIniFile)

        sIniFile = Thissavefile

        ' Only the exact text "1 ", with its trailing space, takes this branch. Any other text
        ' just raises SQN.
        If TextSQH.Text = "1 " Then
            MainForm.ToolStripStatusLabel.Text = "桥梁荷载试验分析系统——BLT (系统运行正常，可存储数据)"
            MainForm.Text = "桥梁荷载试验分析系统——BLT(系统运行正常，可存储数据)"
            ' TextBSF is written as it stands. It is not rebuilt here, so it holds whatever
            ' OptionsLoad or GetInfo last put in it.
            Call WritePrivateFileString("Compatibility", "WINHRIP28", TextBSF.Text, sIniFile)
            Call WritePrivateFileString("Compatibility", "WINHR_ALTAVEL", TextSQH.Text, sIniFile)
            ' Year times 12 plus month gives a running month count that grows by one each calendar
            ' month. FORMATL receives it with the argument 10.
            Call WritePrivateFileString("Compatibility", "WINHR_Time0", FORMATL(Year(Now) * 12 + Month(Now), 10), sIniFile)
            Call WritePrivateFileString("Compatibility", "WINHR_Cur", Mypic_Path & "\", sIniFile)
            Dim Bv_DataPath As String
            Bv_DataPath = MyDoc_Path & "\Data\"
            ' Each folder is created only if missing, so repeated runs are harmless. The path with
            ' its trailing backslash is then saved under its own key.
            If My.Computer.FileSystem.DirectoryExists(Bv_DataPath) = False Then
                My.Computer.FileSystem.CreateDirectory(Bv_DataPath)
            End If
            Call WritePrivateFileString("Compatibility", "WINHR_INI", Bv_DataPath, sIniFile)

            Bv_DataPath = MyDoc_Path & "\Tmp\"
            If My.Computer.FileSystem.DirectoryExists(Bv_DataPath) = False Then
                My.Computer.FileSystem.CreateDirectory(Bv_DataPath)
            End If
            Call WritePrivateFileString("Compatibility", "WINHR_DATA", Bv_DataPath, sIniFile)
            Bv_DataPath = ALTAVEL_Path & "\jfd\"
            If My.Computer.FileSystem.DirectoryExists(Bv_DataPath) = False Then
                My.Computer.FileSystem.CreateDirectory(Bv_DataPath)
            End If
            Call WritePrivateFileString("Compatibility", "WINHR_WIN", Bv_DataPath, sIniFile)


            ' The form closes before the MainForm.GongnengCHECK test. That test either sets
            ' ZDCCMODE or shows a reminder to restart.
            Call Me.Close()
            If MainForm.GongnengCHECK = True Then
                ZDCCMODE = True
            Else
                MsgBox("请注意：正式版授权插上加密锁，非正式版版授权取下加密锁，再重新启动BLT软件 ！", MsgBoxStyle.OkOnly, "桥梁荷载试验分析系统——BLT")
            End If
        Else
            SQN = SQN + 1
        End If
    End Sub

    ''' <summary>
    ''' The dialog closes whenever it loses activation, so it does not stay open behind the main
    ''' form.
    ''' </summary>
    Private Sub Options_Deactivate(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Deactivate
        Me.Close()
    End Sub

    Private Sub OptionsLoad(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        On Error Resume Next
        Dim Thissavefile As String = ""
        ' VNeiX 0 or 1 reads ElmeBex.bmp and 2 reads bltconfig.bmp. Any other value leaves the
        ' path empty.
        If VNeiX = 0 Or VNeiX = 1 Then
            Thissavefile = Mypic_Path & "\ElmeBex.bmp"
        ElseIf VNeiX = 2 Then
            Thissavefile = Mypic_Path & "\bltconfig.bmp"
        End If
        ' TextSQH is cleared on every load, so a number typed earlier never carries over.
        TextSQH.Text = ""
        Dim Str1, Str2 As String
        ' The machine part of the identifier comes from the live computer, not the file, so it
        ' reflects the current machine.
        Str2 = My.Computer.Name & "-" & My.Computer.Info.OSVersion & "-" & My.Computer.Info.TotalPhysicalMemory
        ' The keys end in a full-width colon. They must match GetInfo's write keys exactly or the
        ' reads come back with other values.
        Str1 = GetPrivateFileString("Compatibility", "Unit_Name：", Thissavefile) & "-"
        Str1 = Str1 & GetPrivateFileString("Compatibility", "Group_Name：", Thissavefile) & "-"
        Str1 = Str1 & GetPrivateFileString("Compatibility", "User_Name：", Thissavefile) & "-"
        Str1 = Str1 & GetPrivateFileString("Compatibility", "Cell：", Thissavefile) & "-"
        Str1 = Str1 & GetPrivateFileString("Compatibility", "EMAIL：", Thissavefile)
        ' VNeiX 0 adds "-z.", 1 adds "-j." and any other value adds "-s.", followed by visionnum.
        If VNeiX = 0 Then
            Str1 = Str1 & "-z."
        ElseIf VNeiX = 1 Then
            Str1 = Str1 & "-j."
        Else
            Str1 = Str1 & "-s."
        End If
        Str1 = Str1 & visionnum
        ' Str1 always holds four dashes plus the suffix, which is 7 characters plus the length of
        ' visionnum. With all five saved values empty, the prefill runs only if visionnum is
        ' longer than 8 characters.
        If Len(Str1) > 15 Then
            TextBSF.Text = Str2 & "(BLT-" & Str1 & ")"
            Unit_Name.Text = GetPrivateFileString("Compatibility", "Unit_Name：", Thissavefile)
            Group_Name.Text = GetPrivateFileString("Compatibility", "Group_Name：", Thissavefile)
            User_Name.Text = GetPrivateFileString("Compatibility", "User_Name：", Thissavefile)
            Cell.Text = GetPrivateFileString("Compatibility", "Cell：", Thissavefile)
            EMAIL.Text = GetPrivateFileString("Compatibility", "EMAIL：", Thissavefile)
            Str2 = "取得本机识别号"
            Call RYInitNetLock(0, Str2, Thissavefile)
            ' TextBSM gets the literal text, whereas GetInfo shows whatever Str2 holds after the
            ' same call.
            TextBSM.Text = "取得本机识别号"
        End If
        ' With VNeiX 2 the details can only come from the file. A failed check shows a message but
        ' leaves the form open with the fields disabled.
        If VNeiX = 2 Then
            Unit_Name.Enabled = False
            Group_Name.Enabled = False
            Cell.Enabled = False
            EMAIL.Enabled = False
            User_Name.Enabled = False
            Label1.Text = "用户账号："
            If Len(Unit_Name.Text) < 3 Then
                MsgBox("未获取单位名称信息，请退出软件返回到登录页面重新注册！", MsgBoxStyle.OkOnly, "桥梁荷载试验分析系统——BLT")
                Exit Sub
            ElseIf Len(Group_Name.Text) < 3 Then
                MsgBox("未获取部门名称信息，请退出软件返回到登录页面重新注册！", MsgBoxStyle.OkOnly, "桥梁荷载试验分析系统——BLT")
                Exit Sub
            ElseIf Len(User_Name.Text) < 2 Then
                MsgBox("未获取用户姓名信息，请退出软件返回到登录页面重新注册！", MsgBoxStyle.OkOnly, "桥梁荷载试验分析系统——BLT")
                Exit Sub
            ElseIf Len(Cell.Text) < 9 Then
                MsgBox("未获取手机号信息，请退出软件返回到登录页面重新注册！", MsgBoxStyle.OkOnly, "桥梁荷载试验分析系统——BLT")
                Exit Sub
            ElseIf InStr(EMAIL.Text, "@") = 0 Then
                MsgBox("未获邮件地址信息或输入有误，请退出软件返回到登录页面重新注册！", MsgBoxStyle.OkOnly, "桥梁荷载试验分析系统——BLT")
                Exit Sub
            End If
        End If
    End Sub

    ''' <summary>
    ''' Builds the machine identifier as
    ''' name-OS-memory(BLT-unit-group-user-cell-email-z|j|s.version) and saves the details and data
    ''' folders. It always writes ElmeBex.bmp, whatever the value of VNeiX.
    ''' </summary>
    Public Sub GetInfo()
        Dim Thissavefile As String = Mypic_Path & "\ElmeBex.bmp"
        Dim Str1, Str2 As String
        Try
            ' TextSQH is cleared before validation, so a rejected click still wipes any number
            ' typed there.
            TextSQH.Text = ""
            Str2 = My.Computer.Name & "-" & My.Computer.Info.OSVersion & "-" & My.Computer.Info.TotalPhysicalMemory
            ' Str1 takes the unit name before the checks run. If a check fails, the method returns
            ' without touching TextBSF or the file.
            Str1 = Unit_Name.Text & "-"
            If Len(Unit_Name.Text) < 3 Then
                MsgBox("输入单位名称有问题 ！", MsgBoxStyle.OkOnly, "桥梁荷载试验分析系统——BLT")
                Exit Sub
            ElseIf Len(Group_Name.Text) < 3 Then
                MsgBox("输入部门名称有问题 ！", MsgBoxStyle.OkOnly, "桥梁荷载试验分析系统——BLT")
                Exit Sub
            ElseIf Len(User_Name.Text) < 2 Then
                MsgBox("输入用户姓名有问题 ！", MsgBoxStyle.OkOnly, "桥梁荷载试验分析系统——BLT")
                Exit Sub
            ElseIf Len(Cell.Text) < 9 Then
                MsgBox("输入手机号有问题 ！", MsgBoxStyle.OkOnly, "桥梁荷载试验分析系统——BLT")
                Exit Sub
            ElseIf InStr(EMAIL.Text, "@") = 0 Then
                MsgBox("输入邮件地址有问题 ！", MsgBoxStyle.OkOnly, "桥梁荷载试验分析系统——BLT")
                Exit Sub
            End If
            Str1 = Str1 & Group_Name.Text & "-"
            Str1 = Str1 & User_Name.Text & "-"

            Str1 = Str1 & Cell.Text & "-"
            Str1 = Str1 & EMAIL.Text
            If VNeiX = 0 Then
                Str1 = Str1 & "-z."
            ElseIf VNeiX = 1 Then
                Str1 = Str1 & "-j."
            Else
                Str1 = Str1 & "-s."
            End If
            Str1 = Str1 & visionnum

            TextBSF.Text = Str2 & "(BLT-" & Str1 & ")"
            ' The same full-width-colon keys are read back by OptionsLoad on the next open.
            Call WritePrivateFileString("Compatibility", "Unit_Name：", Unit_Name.Text, Thissavefile)
            Call WritePrivateFileString("Compatibility", "Group_Name：", Group_Name.Text, Thissavefile)
            Call WritePrivateFileString("Compatibility", "User_Name：", User_Name.Text, Thissavefile)
            Call WritePrivateFileString("Compatibility", "Cell：", Cell.Text, Thissavefile)
            Call WritePrivateFileString("Compatibility", "EMAIL：", EMAIL.Text, Thissavefile)
            Call WritePrivateFileString("Compatibility", "WINHR_Cur", Mypic_Path & "\", Thissavefile)
            Dim Bv_DataPath As String
            Bv_DataPath = MyDoc_Path & "\Data\"
            If My.Computer.FileSystem.DirectoryExists(Bv_DataPath) = False Then
                My.Computer.FileSystem.CreateDirectory(Bv_DataPath)
            End If
            Call WritePrivateFileString("Compatibility", "WINHR_INI", Bv_DataPath, Thissavefile)
            Bv_DataPath = MyDoc_Path & "\Tmp\"
            If My.Computer.FileSystem.DirectoryExists(Bv_DataPath) = False Then
                My.Computer.FileSystem.CreateDirectory(Bv_DataPath)
            End If
            Call WritePrivateFileString("Compatibility", "WINHR_DATA", Bv_DataPath, Thissavefile)
            Bv_DataPath = ALTAVEL_Path & "\jfd\"
            If My.Computer.FileSystem.DirectoryExists(Bv_DataPath) = False Then
                My.Computer.FileSystem.CreateDirectory(Bv_DataPath)
            End If
            Call WritePrivateFileString("Compatibility", "WINHR_WIN", Bv_DataPath, Thissavefile)

            ' This call receives the file just written, so it runs after the details and folder
            ' keys are saved.
            Str2 = "取得本机识别号"
            Call RYInitNetLock(0, Str2, Thissavefile)
            TextBSM.Text = Str2
        Catch ex As Exception
            ' Any exception shows its message and stops the remaining writes, so the file may hold
            ' only part of the values.
            MsgBox(ex.Message, MsgBoxStyle.Exclamation, "桥梁荷载试验分析系统——BLT")
        End Try
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        '获取本机识别符
        Call GetInfo()
    End Sub

    Private Sub Command1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command1.Click
        ' Each click is one try and may raise SQN.
        Call Enterexit()
    End Sub
End Class
