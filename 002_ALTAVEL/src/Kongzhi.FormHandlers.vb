' Partial Public Class Kongzhi is a settings form that copies analysis options between its
' controls and program-wide globals and starts the analysis and export jobs. FormLoad fills the
' controls from the globals, and the option handlers keep JSFANGAN in step with the static and
' modal pair: -1 for neither, 0 for static only, 1 for modal only, 2 for both. Every button and
' shortcut key goes through HotKey with a character code. Its compute, ANSYS and save branches
' first call Enterexit, which checks the inputs and writes them back to the globals. The
' element-type clicks switch LISANFA between 0 and 1, and the radio buttons set jfdj_opensees,
' which the compute branch reads to choose a solver.
Partial Public Class Kongzhi
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Text1 holds SHITIDYCD and Label5 is its caption; both are shown only for plate models, and
    ''' Enterexit reads Text1 only when LISANFA &gt; 0.
    ''' </summary>
    Public WithEvents Text1 As System.Windows.Forms.TextBox
    Public WithEvents Label5 As System.Windows.Forms.Label
    ''' <summary>
    ''' Lgjmcs is visible only for the beam model (LISANFA = 0) and opens MainForm.ShowLGjmcs; kjzc
    ''' opens MainForm.Showkjzc after choosing ZhiDianShow.
    ''' </summary>
    Public WithEvents Lgjmcs As System.Windows.Forms.Button
    Public WithEvents kjzc As System.Windows.Forms.Button
    ''' <summary>
    ''' TextDJCC shows DAOJIAOCC with Label4 as its caption; at save, a value outside 0 to 1 is
    ''' replaced by 0.1.
    ''' </summary>
    Public WithEvents TextDJCC As System.Windows.Forms.TextBox
    Public WithEvents Label4 As System.Windows.Forms.Label

    Private Sub OptStatic_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles OptStatic.CheckedChanged
        ' eventSender is typed Object, so .Checked is late-bound; with On Error Resume Next a
        ' statement that fails is skipped.
        On Error Resume Next
        ' The four If blocks cover the four combinations of the two boxes, so exactly one of them
        ' runs on each change.
        If eventSender.Checked = True And OptModal.Checked = False Then
            JSFANGAN = 0
            ZIZHONG = 1
            ShiYan = 1
            txtNumMod.Visible = False
            Label1.Visible = False
        End If

        If eventSender.Checked = False And OptModal.Checked = True Then
            txtNumMod.Visible = True
            Label1.Visible = True
            JSFANGAN = 1
        End If

        ' With both boxes checked JSFANGAN becomes 2, and ZIZHONG and ShiYan are forced to 1 just
        ' as in the static-only case.
        If eventSender.Checked = True And OptModal.Checked = True Then
            txtNumMod.Visible = True
            Label1.Visible = True
            JSFANGAN = 2
            ZIZHONG = 1
            ShiYan = 1
        End If

        ' With neither box checked JSFANGAN becomes -1, and the compute branch of HotKey refuses
        ' to run while it has that value.
        If eventSender.Checked = False And OptModal.Checked = False Then
            JSFANGAN = -1
            txtNumMod.Visible = False
            Label1.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' Clearing OptStatic and OptModal raises their CheckedChanged handlers, which recompute
    ''' JSFANGAN from the new pair.
    ''' </summary>
    Private Sub OptSpect_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
        On Error Resume Next
        If eventSender.Checked Then
            txtNumMod.Visible = True
            Label1.Visible = True
            OptStatic.Checked = False
            OptModal.Checked = False
        End If
    End Sub

    ''' <summary>
    ''' Mirrors OptStatic_CheckedChanged with the roles swapped, so both handlers give the same
    ''' JSFANGAN for a given pair, whichever one fires last.
    ''' </summary>
    Private Sub OptModal_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles OptModal.CheckedChanged
        On Error Resume Next
        If eventSender.Checked = False And OptStatic.Checked = True Then
            JSFANGAN = 0
            ZIZHONG = 1
            ShiYan = 1
            txtNumMod.Visible = False
            Label1.Visible = False
        End If

        If eventSender.Checked = True And OptStatic.Checked = False Then
            txtNumMod.Visible = True
            Label1.Visible = True
            JSFANGAN = 1
        End If

        If eventSender.Checked = True And OptStatic.Checked = True Then
            JSFANGAN = 2
            ZIZHONG = 1
            ShiYan = 1
            txtNumMod.Visible = True
            Label1.Visible = True
        End If

        If eventSender.Checked = False And OptStatic.Checked = False Then
            JSFANGAN = -1
            txtNumMod.Visible = False
            Label1.Visible = False
        End If

    End Sub

    ''' <summary>
    ''' Returns True only if control reaches the end; any failed conversion jumps to Oh, which shows
    ''' a message and leaves the False set at the start.
    ''' </summary>
    Private Function Enterexit() As Boolean
        On Error GoTo Oh
        Enterexit = False

        If OptStatic.Checked = True And OptModal.Checked = False Then
            JSFANGAN = 0
            ZIZHONG = 1
            ShiYan = 1
        End If

        If OptModal.Checked = True And OptStatic.Checked = False Then
            ' A non-numeric entry raises an error and goes to Oh; a fractional one is rounded, so
            ' "5.6" gives 6.
            ZhenXingNumber = CType(txtNumMod.Text, Integer)
            ' A zero count shows a message and returns False; negative values pass this check.
            If ZhenXingNumber = 0 Then
                MsgBox("振型提取数输入有误！", MsgBoxStyle.OkOnly, "桥梁荷载试验分析系统——BLT")
                Exit Function
            End If
            ' The stored count keeps what was typed, while ZhenXingNumberbak has a floor of 8: 3
            ' gives 8, and 12 stays 12.
            If ZhenXingNumber < 8 Then
                ZhenXingNumberbak = 8
            Else
                ZhenXingNumberbak = ZhenXingNumber
            End If
            JSFANGAN = 1
        End If

        If OptModal.Checked = True And OptStatic.Checked = True Then
            JSFANGAN = 2
            ZIZHONG = 1
            ShiYan = 1
            ZhenXingNumber = CType(txtNumMod.Text, Integer)
            If ZhenXingNumber = 0 Then
                MsgBox("振型提取数输入有误！", MsgBoxStyle.OkOnly, "桥梁荷载试验分析系统——BLT")
                Exit Function
            End If
            If ZhenXingNumber < 8 Then
                ZhenXingNumberbak = 8
            Else
                ZhenXingNumberbak = ZhenXingNumber
            End If
        End If

        ' The neither case does not stop the save; Enterexit still returns True with JSFANGAN =
        ' -1.
        If OptModal.Checked = False And OptStatic.Checked = False Then JSFANGAN = -1

        ' These four globals are reset to fixed values on every successful pass, whatever the form
        ' shows.
        geomNonLin = 0
        DESCRIB = Text3.Text
        ZZAQXS = 1
        SolidGJ = 0

        ' Globals set above are already written, so a rejection in this plate branch leaves them
        ' changed while the function returns False.
        If LISANFA > 0 Then '板壳
            ' The check is done in Double before storing as Single: 0.05 is rejected, while 0.1 is
            ' accepted.
            If CType(Text2.Text, Double) >= 0.1 Then '板壳最小横向尺寸为0.1m
                SHITIDYCC = CType(Text2.Text, Single)
            Else
                MsgBox("单元横向尺寸不能小于0.1，请调整数据！", MsgBoxStyle.OkOnly, "桥梁荷载试验分析系统——BLT")
                Exit Function
            End If
            SHITIDYCD = CType(Text1.Text, Single)
            If CheckJDLX.Checked Then
                JMWGLX = 1
            Else
                JMWGLX = 0
            End If
            DAOJIAOCC = CType(TextDJCC.Text, Single)
            ' An out-of-range value is corrected without a message: 1.5 becomes 0.1, while 0 and 1
            ' are kept.
            If DAOJIAOCC < 0 Or DAOJIAOCC > 1 Then
                DAOJIAOCC = 0.1
            End If

        End If

        Enterexit = True
        Exit Function
Oh:
        MsgBox("数据有误,请检查数据 !", MsgBoxStyle.OkOnly, "桥梁荷载试验分析系统——BLT")

    End Function

    Private Sub kongzhi_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        ' If no saved layout is found under this form's name, the four named panes of the main
        ' dock manager are closed instead.
        If Not mainprog.LoadDockLayout(Me.Name.ToString) Then
            My.Forms.MainForm.UltraDockManager1.ControlPanes("截面1").Close()
            My.Forms.MainForm.UltraDockManager1.ControlPanes("结构立面").Close()
            My.Forms.MainForm.UltraDockManager1.ControlPanes("结构平面").Close()
            My.Forms.MainForm.UltraDockManager1.ControlPanes("截面2").Close()
        End If
    End Sub


    Private Sub Kongzhi_Deactivate(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Deactivate
        ' Saving on Deactivate lets the next Activated call restore the same pane layout.
        mainprog.SaveDocLayout(Me.Name.ToString)
    End Sub

    Private Sub kongzhi_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        ' Keys map to HotKey codes that do not always match the letter: J sends "C" (compute) and
        ' O sends "B" (OpenSees); HotKey has no branch for "S" or "P".
        If e.KeyCode = System.Windows.Forms.Keys.S Then
            HotKey(Asc("S"))
        End If
        If e.KeyCode = System.Windows.Forms.Keys.J Then
            HotKey(Asc("C"))
        End If
        If e.KeyCode = System.Windows.Forms.Keys.A Then
            HotKey(Asc("A"))
        End If
        If e.KeyCode = System.Windows.Forms.Keys.O Then
            HotKey(Asc("B"))
        End If
        If e.KeyCode = System.Windows.Forms.Keys.P Then
            HotKey(Asc("P"))
        End If
        If e.KeyCode = System.Windows.Forms.Keys.E Then
            HotKey(Asc("E"))
        End If
        If e.KeyCode = System.Windows.Forms.Keys.F1 Then
            HotKey(System.Windows.Forms.Keys.F1)
        End If
    End Sub
    ''' <summary>
    ''' Public so it can be called apart from Load; it copies the globals into the controls, the
    ''' reverse of Enterexit.
    ''' </summary>
    Public Sub FormLoad()
        '结果文件放在桥梁模型.MDB 文件所在目录作为缺省目录
        On Error Resume Next
        Text3.Text = Getnameofpath(filename)
        ' Only LISANFA = 0 counts as the beam model here; any other value, 1 to 3, shows the plate
        ' inputs.
        If LISANFA = 0 Then '空间梁格
            Label2.Visible = False
            Text2.Visible = False
            Label5.Visible = False
            Text1.Visible = False
            OptBeamEle.Checked = True
            Lgjmcs.Visible = True
            CheckJDLX.Visible = False
            Label4.Visible = False
            TextDJCC.Visible = False
        Else '板单元
            OptSolidEle.Checked = True
            Text1.Text = SHITIDYCD
            Text2.Text = SHITIDYCC
            TextDJCC.Text = DAOJIAOCC
            Label4.Visible = True
            TextDJCC.Visible = True
            Lgjmcs.Visible = False
            CheckJDLX.Visible = True
            If JMWGLX = 1 Then
                CheckJDLX.Checked = True
            Else
                CheckJDLX.Checked = False
            End If
        End If

        ' Setting Checked raises the option handlers, which rewrite JSFANGAN: for 2, OptStatic
        ' first gives 0, then OptModal makes it 2. For -1 the boxes keep their designer state.
        If JSFANGAN = 0 Then
            OptStatic.Checked = True
        ElseIf JSFANGAN = 1 Then
            OptModal.Checked = True
        ElseIf JSFANGAN = 2 Then
            OptStatic.Checked = True
            OptModal.Checked = True
        End If

        ' Shows the count as entered, not the floored ZhenXingNumberbak.
        txtNumMod.Text = CStr(ZhenXingNumber)
    End Sub

    ''' <summary>
    ''' Gives a display label for LISANFA 0 to 3 and an empty string otherwise; it is used only in
    ''' the confirmation prompts.
    ''' </summary>
    Private Function Fanname() As String
        Fanname = ""
        If LISANFA = 0 Then
            Fanname = "空间梁格"
        ElseIf LISANFA = 1 Then
            Fanname = "实体（板壳）模型"
        ElseIf LISANFA = 2 Then
            Fanname = "桥面壳＋梁"
        ElseIf LISANFA = 3 Then
            Fanname = "桥面壳＋实体"
        End If
    End Function

    ''' <summary>
    ''' The branches are separate Ifs, but the codes differ (C 67, A 65, B 66, E 69, F1 112), so at
    ''' most one runs. KeyCode is never assigned, so ByRef has no effect on callers.
    ''' </summary>
    Private Sub HotKey(ByRef KeyCode As Integer)
        On Error Resume Next
        If KeyCode = Asc("C") Then '计算分析
            If ZDCCMODE = False Then
                MsgBox("软件未获得授权或授权过期，请与开发商联系获得授权！", MsgBoxStyle.OkOnly, "桥梁荷载试验分析系统——BLT")
                Exit Sub
            End If
            ' In VNeiX 2 only QX values 0 or 1 let the compute branch go on; otherwise NoteStr is
            ' shown.
            If VNeiX = 2 Then
                If (QX = 1 Or QX = 0) = False Then
                    MsgBox(NoteStr, MsgBoxStyle.OkOnly, "桥梁荷载试验分析系统——BLT")
                    Exit Sub
                End If
            End If

            If JSFANGAN = -1 Then
                MsgBox("请选择计算分析类型！", MsgBoxStyle.OkOnly, "桥梁荷载试验分析系统——BLT")
                Exit Sub
            End If
            MainForm.ToolStripStatusLabel.Text = "计算分析开始，请稍后！"
            ' AndAlso short-circuits, so Enterexit runs, validates and writes the globals
            ' only when Yes is pressed.
            If MsgBox("离散方案为: " & Fanname() & "，是否进行有限元计算分析？", MsgBoxStyle.YesNo, "桥梁荷载试验分析系统——BLT") = MsgBoxResult.Yes AndAlso Enterexit() = True Then
                TH = Hour(Now)
                TI = Minute(Now)
                TJ = Second(Now)
                ' Seconds since midnight: 14:05:30 gives 14*3600 + 5*60 + 30 = 50730.
                sectim = TH * 3600 + TI * 60 + TJ
                PROSTART(102)
                ' If FEMMODEL returns False, control skips to label 300, which closes
                ' ShowResult3D.
                If FEMMODEL() = True Then
                    ' A jump to 100 happens when the node count is under NodeMax or shell elements
                    ' exist. Otherwise, at 200, VNeiX 2 stops with the node-limit message: NodeMax
                    ' 500, Node 800, ShellGN 0 stops there.
                    If XYZ_Ele.Node < NodeMax Or XYZ_Ele.ShellGN > 0 Then
                        GoTo 100
                    End If
200:
                    If VNeiX = 2 Then
                        PROSTOP()
                        MsgBox("计算节点数：" & XYZ_Ele.Node & "个，该版本为试用版，节点数限制" & NodeMax & "个，如要求解更大规模请联系版权单位！", MsgBoxStyle.OkOnly, "桥梁荷载试验分析系统——BLT")
                        Exit Sub
                    Else
                        ' Each value of jfdj_opensees runs at most one solver; a value other than
                        ' 1, 2 or 3 runs none and falls through to 300.
                        If jfdj_opensees = 3 Then
                            JFDJCAL()
                        End If
                        If jfdj_opensees = 1 Then
                            OPENSEESCAL()
                        End If
                        If jfdj_opensees = 2 Then
                            SIPESCSTATIC_MODE()
                        End If
                        GoTo 300
                    End If
100:
                    '正式版，非试验版
                    ' 结构计算
                    If jfdj_opensees = 3 Then
                        JFDJCAL()
                    End If
                    If jfdj_opensees = 1 Then
                        OPENSEESCAL()
                    End If
                    If jfdj_opensees = 2 Then
                        SIPESCSTATIC_MODE()
                    End If
                    ' On the normal path ShowResult3D is closed only if it is in OpenForms, and
                    ' then the sub returns before label 300.
                    If Not My.Application.OpenForms("ShowResult3D") Is Nothing Then
                        ShowResult3D.Close()
                    End If
                    Exit Sub '----结构计算结束
                End If
300:            '-----有限元模型建立不成功
                ShowResult3D.Close()
                Exit Sub
            End If
            '----按 Cancel
        End If

        ' Unlike compute, this branch checks QX for both VNeiX 1 and 2 and does not look at
        ' JSFANGAN.
        If KeyCode = Asc("A") Then '调用ANSYS计算
            If ZDCCMODE = False Then
                MsgBox("软件未获得授权或授权过期，请与开发商联系获得授权！", MsgBoxStyle.OkOnly, "桥梁荷载试验分析系统——BLT")
                Exit Sub
            End If
            If VNeiX = 2 Or VNeiX = 1 Then
                If (QX = 1 Or QX = 0) = False Then
                    MsgBox(NoteStr, MsgBoxStyle.OkOnly, "桥梁荷载试验分析系统——BLT")
                    Exit Sub
                End If
            End If
            MainForm.ToolStripStatusLabel.Text = "ANSYS数据转换开始，请稍后！"
            ' AndAlso short-circuits here too, so Enterexit runs only when the user answers Yes.
            If MsgBox("离散方案为: " & Fanname() & "，是否进行ANSYS数据转换？", MsgBoxStyle.YesNo, "桥梁荷载试验分析系统——BLT") = MsgBoxResult.Yes AndAlso Enterexit() = True Then
                PROSTART(104)
                ' Drops the last four characters of the model file name, its extension:
                ' "bridge.mdb" becomes "bridge_ANSYS.MAC".
                SAVEFILENAME = Strings.Left(filename, Len(filename) - 4)
                SAVEFILENAME = SAVEFILENAME & "_ANSYS.MAC"
                If Len(SAVEFILENAME) > 4 Then
                    Dim RNNF As Integer
                    ' FreeFile supplies an unused file number, and Output mode creates or
                    ' overwrites the .MAC file before ANSYSDAT writes to it.
                    RNNF = FreeFile()
                    FileOpen(RNNF, SAVEFILENAME, OpenMode.Output)
                    ANSYSDAT(RNNF)
                    FileClose(RNNF)
                Else
                    PROSTOP()
                    MsgBox("文件名错！", MsgBoxStyle.Exclamation, "桥梁荷载试验分析系统——BLT")
                    Exit Sub
                End If
                PROSTOP()
                MainForm.ToolStripStatusLabel.Text = "数据已转换到" & SAVEFILENAME & "文件中。数据转换完毕！"
                If MsgBox("数据已转换到" & SAVEFILENAME & "文件中。是否查阅？", MsgBoxStyle.YesNo, "桥梁荷载试验分析系统——BLT") = MsgBoxResult.Yes Then
                    ' The path is wrapped in quotes so that a name with spaces reaches Notepad as
                    ' one argument.
                    Shell("NotePad.EXE """ & SAVEFILENAME & """", AppWinStyle.NormalFocus)
                End If
            Else
                ' Clearing the status removes the start message set before the prompt when the
                ' user answers No or validation fails.
                MainForm.ToolStripStatusLabel.Text = ""
            End If
        End If

        ' This branch asks for no confirmation and does not call Enterexit, so the file is written
        ' from the globals as they stand.
        If KeyCode = Asc("B") Then '调用OPENSEES计算
            If ZDCCMODE = False Then
                MsgBox("软件未获得授权或授权过期，请与开发商联系获得授权！", MsgBoxStyle.OkOnly, "桥梁荷载试验分析系统——BLT")
                Exit Sub
            End If
            If VNeiX = 2 Or VNeiX = 1 Then
                If (QX = 1 Or QX = 0) = False Then
                    MsgBox(NoteStr, MsgBoxStyle.OkOnly, "桥梁荷载试验分析系统——BLT")
                    Exit Sub
                End If
            End If
            Cursor = Cursors.WaitCursor
            SAVEFILENAME = Strings.Left(filename, Len(filename) - 4)
            SAVEFILENAME = SAVEFILENAME & "_OPENSEES.tcl"
            If Len(SAVEFILENAME) > 4 Then
                Dim RNNF As Integer
                RNNF = FreeFile()
                FileOpen(RNNF, SAVEFILENAME, OpenMode.Output)
                ' openSeesDat is given both the open file number and the file name.
                OutOpenSees_new.openSeesDat(RNNF, SAVEFILENAME)
                FileClose(RNNF)
            Else
                Cursor = Cursors.Default
                MsgBox("文件名错！", MsgBoxStyle.Exclamation, "桥梁荷载试验分析系统——BLT")
                Exit Sub
            End If
            Cursor = Cursors.Default
            MsgBox("数据已转换到" & SAVEFILENAME & "文件中。数据转换完毕！", MsgBoxStyle.OkOnly, "桥梁荷载试验分析系统——BLT")
        End If

        If KeyCode = Asc("E") Then  '保存操作
            ' Save writes the form to the globals through Enterexit and then calls
            ' MainForm.ReDraw.
            If Enterexit() = True Then
                MainForm.ReDraw()
                MsgBox("当前界面数据已经保存 !", MsgBoxStyle.OkOnly, "桥梁荷载试验分析系统——BLT")
            End If
        End If

        If KeyCode = System.Windows.Forms.Keys.F1 Then
            Dim sPath As String
            Dim strTopic As String

            ' The help file is expected beside the executable, and the topic is looked up as a
            ' keyword with CmdHelp as the parent control.
            sPath = System.IO.Path.GetDirectoryName(Application.ExecutablePath) + "\BLT.chm"
            strTopic = "结构计算"
            Help.ShowHelp(CmdHelp, sPath, HelpNavigator.KeywordIndex, strTopic)

        End If
    End Sub

    ''' <summary>
    ''' Does the same as the O key, through HotKey's "B" branch.
    ''' </summary>
    Private Sub cmdOpenSees_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        HotKey(Asc("B"))
    End Sub

    Private Sub Kongzhi_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        FormLoad()
    End Sub

    Private Sub OptSolidEle_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OptSolidEle.Click
        On Error Resume Next
        CheckJDYS.Visible = True
        CheckJDYS.Checked = False
        Lgjmcs.Visible = False
        Me.kjzc.Visible = True
        CheckJDLX.Visible = True

        Label2.Visible = True
        Text2.Visible = True
        Label5.Visible = True
        Text1.Visible = True
        Label4.Visible = True
        TextDJCC.Visible = True
        ' Sets a floor of 0.005 on the stored size; 0.001 becomes 0.005 before it is shown.
        If SHITIDYCC < 0.005 Then SHITIDYCC = 0.005
        Text1.Text = SHITIDYCD
        Text2.Text = SHITIDYCC
        ' Overwrites the line above with three decimals: 0.1 shows as "0.100".
        Text2.Text = Format(SHITIDYCC, "0.000")

        ' The reset runs only on a change from another scheme, and any nonzero scheme becomes 1.
        ' Column 4 of rows 1 to HXLCLZS is kept within 1 to JS0 and column 5 is zeroed: with JS0 =
        ' 4, 0 and 7 become 4, while 3 stays.
        If LISANFA <> 1 Then
            LISANFA = 1
            For I = 1 To HXLCLZS
                If HXLCLXXD(I, 4) < 1 Or HXLCLXXD(I, 4) > JS0 Then HXLCLXXD(I, 4) = JS0
                HXLCLXXD(I, 5) = 0
            Next
        End If
    End Sub
    Private Sub OptBeamEle_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OptBeamEle.Click
        On Error Resume Next
        CheckJDYS.Visible = False
        CheckJDYS.Checked = False
        Lgjmcs.Visible = True
        Me.kjzc.Visible = True
        CheckJDLX.Visible = False

        Label2.Visible = False
        Text2.Visible = False

        Label5.Visible = False
        Text1.Visible = False
        Label4.Visible = False
        TextDJCC.Visible = False
        ' On a switch to the beam scheme, columns 4 to 7 of every HXLCLXXD row are reset to 10.
        If LISANFA <> 0 Then
            LISANFA = 0
            For I = 1 To HXLCLZS
                HXLCLXXD(I, 4) = 10
                HXLCLXXD(I, 5) = 10
                HXLCLXXD(I, 6) = 10
                HXLCLXXD(I, 7) = 10
            Next
        End If
    End Sub

    Private Sub Command4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Command4.Click
        HotKey(Asc("A"))
    End Sub

    Private Sub CmdCompute_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdCompute.Click
        HotKey(Asc("C"))
    End Sub

    Private Sub CmdOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdOk.Click
        HotKey(Asc("E"))
    End Sub

    Private Sub CmdHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdHelp.Click
        HotKey(System.Windows.Forms.Keys.F1)
    End Sub

    Private Sub Lgjmcs_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Lgjmcs.Click
        MainForm.ShowLGjmcs()
    End Sub

    Private Sub kjzc_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles kjzc.Click
        Dim Si As Single
        Dim Sj As Single
        If ZhiDianShow = 0 Then
            Sj = 1000
            For I = 1 To JLB
                Si = Math.Abs(ZCHGJYXXD(1, 1) - SXZ(JE0 + I, 1))
                ' The strict comparison keeps the first index on ties. Starting Sj at 1000 leaves
                ' ZhiDianShow at 0 if every distance is 1000 or more.
                If Sj > Si Then
                    Sj = Si
                    ZhiDianShow = I
                End If
            Next
        End If
        MainForm.Showkjzc()
    End Sub

    ''' <summary>
    ''' jfdj_opensees picks the solver in the compute branch: 1 OpenSees, 2 Sipesc, 3 JFDJ (32 or 64). Any
    ''' other value runs none.
    ''' </summary>
    Private Sub RadioB_OS_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles RadioB_OS.CheckedChanged
        ' Nothing is written on uncheck; the newly checked button's own handler sets the value.
        If RadioB_OS.Checked Then
            jfdj_opensees = 1
        End If
    End Sub

    Private Sub RadioB_JFDJ_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles RadioB_JFDJ.CheckedChanged, RadioB_JFDJ64.CheckedChanged
        ' Both JFDJ buttons map to 3, so jfdj_opensees alone does not tell them apart.
        If RadioB_JFDJ.Checked Or RadioB_JFDJ64.Checked Then
            jfdj_opensees = 3
        End If
    End Sub

    Private Sub RadioB_Sipesc_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioB_Sipesc.CheckedChanged
        If RadioB_Sipesc.Checked Then
            jfdj_opensees = 2
        End If
    End Sub

    Private Sub OptSolidEle_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OptSolidEle.CheckedChanged

    End Sub

    Private Sub OptBeamEle_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OptBeamEle.CheckedChanged

    End Sub
End Class
