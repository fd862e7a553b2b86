' Handles every toolbar and menu click on the main MDI form by switching on the clicked tool's
' Key, so a toolbar button and its menu twin (for example "保存" and "保存(S)") run parallel copies of
' the same steps. Most commands first check that a project is open by requiring OUTPath to be at
' least three characters long. They then either open an MDI child form, flip a shared display flag
' and redraw, or run a file action through shared helpers. The current file path is kept in
' filename and unsaved edits in is_Change_Data. Replacing a project always follows the same order:
' ask about saving, close the child forms with MyFormsClose, then open the new content.
Imports System.IO

Partial Public Class MainForm
    Inherits Form
#Region "主控调用和设置"

    ''' <summary>
    ''' Keys are matched exactly against the Chinese tool keys, including full-width letters in some
    ''' menu keys such as "(Ｌ)". A key with no matching Case, or with an empty Case, does nothing.
    ''' </summary>
    Private Sub UltraToolbarsManager1_ToolClick(sender As Object, e As Infragistics.Win.UltraWinToolbars.ToolClickEventArgs) Handles UltraToolbarsManager1.ToolClick
        ' Any statement that raises an error is skipped and execution goes on to the next one. For
        ' example, if SAVEDATA throws, is_Change_Data is still cleared on the following line. Keep
        ' this in mind when reordering steps.
        On Error Resume Next
        ' ret receives the MsgBox result, which is compared against vbYes, vbNo and vbCancel.
        Dim ret As Integer
        Dim mydxf As DXF_show
        Dim myhzjpg As HZFA_JPG
        Dim myjpg As JPG_show
        ' flags and myflags are locals, so they start at zero on every click. They are set to 1
        ' only when a progress display is started, so PROSTOP runs only to match that PROSTART.
        Dim xuanxiang, flags, fileCount As Integer
        Dim mydxf1 As DXF_show
        Dim myhzjpg1 As HZFA_JPG
        Dim myjpg1 As JPG_show
        Dim myflags As Integer
        Dim Sys_Path As String
        Dim FileName1 As String

        Select Case e.Tool.Key
            Case "新建"
                OpenDataNew()
            Case "打开"
                OpenDataFile()
            Case "预览打开"
                ' The save prompt appears only when a project is open and is_Change_Data is set.
                ' Yes saves and clears the flag. No discards the edits. Cancel leaves the whole
                ' command before any window is closed.
                If Len(OUTPath) > 3 Then
                    If is_Change_Data Then
                        ret = MsgBox("是否保存当前页面中的数据?", vbYesNoCancel, "桥梁荷载试验分析系统——BLT")
                        If ret = vbCancel Then Exit Sub
                        If ret = vbYes Then
                            SAVEDATA()
                            is_Change_Data = False
                        End If
                    End If
                End If
                ' Child forms are closed before the explorer opens, so no editor stays attached to
                ' the project being replaced.
                MyFormsClose()
                ' MdiParent must be assigned before Show so that the default form instance opens
                ' inside this window rather than as a top-level form.
                Explorer.MdiParent = Me
                Explorer.Show()
                ' AliveControls runs after Explorer.Show, so it acts once the explorer window
                ' exists.
                AliveControls()
            Case "新建(N)"
                OpenDataNew()
            Case "打开(O)"
                OpenDataFile()
            Case "预览打开(V)"
                If Len(OUTPath) > 3 Then
                    If is_Change_Data Then
                        ret = MsgBox("是否保存当前页面中的数据?", vbYesNoCancel, "桥梁荷载试验分析系统——BLT")
                        If ret = vbCancel Then Exit Sub
                        If ret = vbYes Then
                            SAVEDATA()
                            is_Change_Data = False
                        End If
                    End If
                End If
                MyFormsClose()
                Explorer.MdiParent = Me
                Explorer.Show()
            Case "保存(S)"
                ' Saving needs an open project. Without one, the filename below may not refer to
                ' anything yet.
                If Len(OUTPath) < 3 Then Exit Sub
                ' Forces a .BLT extension. For example, "D:\p\bridge.dat" becomes "D:\p\bridge.BLT".
                If InStr(1, filename, ".BLT", CompareMethod.Text) < 1 Then
                    filename = IO.Path.ChangeExtension(filename, ".BLT")
                End If
                ' The confirmation shows the possibly renamed path. Answering No leaves filename
                ' holding the .BLT form even though nothing was written.
                ret = MsgBox("是否确定要保存当前数据到文件(" + filename + ")中?", vbYesNo, "桥梁荷载试验分析系统——BLT")
                If ret = vbNo Then Exit Sub
                ' The length check guards SAVEDATA against an empty or near-empty filename, for
                ' example after ChangeExtension received nothing usable.
                If Len(filename) > 2 Then
                    SAVEDATA()
                    is_Change_Data = False
                    ' After a successful save the title bar is rebuilt from Vision and the saved
                    ' path, and the dirty flag is cleared, so the next switch will not prompt.
                    Me.Text = "桥梁荷载试验分析系统——BLT (" + Vision + ")（" + filename + "）"
                End If
            Case "保存"
                If Len(OUTPath) < 3 Then Exit Sub
                If InStr(1, filename, ".BLT", CompareMethod.Text) < 1 Then
                    filename = IO.Path.ChangeExtension(filename, ".BLT")
                End If
                ret = MsgBox("是否确定要保存当前数据到文件(" + filename + ")中?", vbYesNo, "桥梁荷载试验分析系统——BLT")
                If ret = vbNo Then Exit Sub
                If Len(filename) > 2 Then
                    SAVEDATA()
                    is_Change_Data = False
                    Me.Text = "桥梁荷载试验分析系统——BLT (" + Vision + ")（" + filename + "）"
                End If

            Case "DXF平面模型"
                If Len(OUTPath) < 3 Then Exit Sub
                ' Each click builds a new DXF_show and shows it modally, so the main window waits
                ' until the export dialog closes.
                mydxf = New DXF_show()
                mydxf.ShowDialog()
            Case "DXF空间模型"
                If Len(OUTPath) < 3 Then Exit Sub
                ConDXF3dmodel()
            Case "另存为"
                If Len(OUTPath) < 3 Then Exit Sub
                OpenSaveAsWrite()
            Case "JPG图形输出"
                If Len(OUTPath) < 3 Then
                    Exit Sub
                End If
                ' IsJGJPG chooses which JPG export dialog opens. When it is True, HZFA_JPG is
                ' used; otherwise JPG_show. Both are shown modally.
                If IsJGJPG Then
                    myhzjpg = New HZFA_JPG
                    myhzjpg.ShowDialog()
                Else
                    myjpg = New JPG_show
                    myjpg.ShowDialog()
                End If

            Case "软件设置"
                ' The settings and version windows need no open project, so they have no OUTPath
                ' guard.
                Options.MdiParent = Me
                Options.Show()
                Options.Focus()
            Case "版本信息"
                Welcome.MdiParent = Me
                Welcome.Show()
                Welcome.Focus()

            Case "使用说明"
                ' The help file is expected next to the executable. ShowHelp opens its keyword
                ' index at the entry "主控菜单".
                Dim helppath As String = IO.Path.GetDirectoryName(Application.ExecutablePath) + "\BLT.chm"
                Help.ShowHelp(Me, helppath, HelpNavigator.KeywordIndex, "主控菜单")

            Case "目录"
                ' A docked pane is toggled by its Closed state. A closed pane is shown, an open
                ' one is closed, and Exit Sub stops the second test from undoing the first.
                If UltraDockManager1.ControlPanes("目录").Closed = True Then
                    UltraDockManager1.ControlPanes("目录").Show()
                    Exit Sub
                End If
                If UltraDockManager1.ControlPanes("目录").Closed = False Then
                    UltraDockManager1.ControlPanes("目录").Close()
                    Exit Sub
                End If
            Case "状态栏"
                ' The status bar is toggled by its Visible property. Both branches leave the
                ' handler immediately.
                If StatusStrip.Visible = True Then
                    StatusStrip.Visible = False
                    Exit Sub
                Else
                    StatusStrip.Visible = True
                    Exit Sub
                End If
            Case "结构立面"
                If UltraDockManager1.ControlPanes("结构立面").Closed = True Then
                    UltraDockManager1.ControlPanes("结构立面").Show()
                    Exit Sub
                End If
                If UltraDockManager1.ControlPanes("结构立面").Closed = False Then
                    UltraDockManager1.ControlPanes("结构立面").Close()
                    Exit Sub
                End If
            Case "结构平面"
                If UltraDockManager1.ControlPanes("结构平面").Closed = True Then
                    UltraDockManager1.ControlPanes("结构平面").Show()
                    Exit Sub
                End If
                If UltraDockManager1.ControlPanes("结构平面").Closed = False Then
                    UltraDockManager1.ControlPanes("结构平面").Close()
                    Exit Sub
                End If
            Case "截面1"
                If UltraDockManager1.ControlPanes("截面1").Closed = True Then
                    ' The first section pane opens only when XIANSHU1 is greater than 1. At 1 or
                    ' below a click does nothing, whether the pane is closed or open.
                    If XIANSHU1 > 1 Then
                        UltraDockManager1.ControlPanes("截面1").Show()
                    End If
                    Exit Sub
                End If
                If XIANSHU1 > 1 Then
                    If UltraDockManager1.ControlPanes("截面1").Closed = False Then
                        UltraDockManager1.ControlPanes("截面1").Close()
                    End If
                End If
            Case "截面2"
                If UltraDockManager1.ControlPanes("截面2").Closed = True Then
                    If XIANSHU2 > 1 Then
                        UltraDockManager1.ControlPanes("截面2").Show()
                    End If
                    Exit Sub
                End If
                ' The same toggle is written as one condition for the second section pane. Because
                ' And does not short-circuit, both sides are always evaluated.
                If XIANSHU2 > 1 And UltraDockManager1.ControlPanes("截面2").Closed = False Then
                    UltraDockManager1.ControlPanes("截面2").Close()
                End If

            Case "单元编号"
                If Len(OUTPath) < 3 Then Exit Sub
                ' Flipping danyuanhao only changes a shared flag; ReDraw is what makes the display
                ' use it.
                danyuanhao = Not (danyuanhao)
                ReDraw()
            Case "节点编号"
                If Len(OUTPath) < 3 Then Exit Sub
                JIEDIAN = Not (JIEDIAN)
                ' Node numbering repaints both the elevation and plan picture controls through
                ' Invalidate rather than through ReDraw, so both redraw on their next paint.
                Me.Picture1.Invalidate()
                PicturePM.Invalidate()
            Case "钢筋显示"
                If Len(OUTPath) < 3 Then Exit Sub
                GANGSHU = Not (GANGSHU)
                ' YYL_YN is kept equal to GANGSHU, and SectionIni runs before ReDraw so the
                ' section data reflects the new setting before drawing.
                YYL_YN = GANGSHU
                SectionIni()
                ReDraw()
            Case "坐标轴和尺寸线"
                If Len(OUTPath) < 3 Then Exit Sub
                If XYZ_True = True Then
                    XYZ_True = False
                Else
                    XYZ_True = True
                End If
                ReDraw()
            Case "初始网格"
                If Len(OUTPath) < 3 Then Exit Sub
                ' The mesh toggles act only when SectWeb_YN is set or ZhiDianShow is positive;
                ' otherwise the click is ignored.
                If SectWeb_YN = True Or ZhiDianShow > 0 Then
                    FillYN = Not (FillYN)
                    ' The two mesh modes cannot both stay on. Example: with SolidChange on,
                    ' clicking here turns FillYN on, both are now True, and both reset to False,
                    ' so the click clears every mesh.
                    If FillYN = True And SolidChange = True Then
                        SolidChange = False
                        FillYN = False
                    End If
                    ' When ZhiDianShow is 0 the section is rebuilt with SectionIni; any other
                    ' value refreshes it through SectionChange instead.
                    If ZhiDianShow = 0 Then
                        SectionIni()
                    Else
                        SectionChange()
                    End If
                End If
            Case "细分网格"
                If Len(OUTPath) < 3 Then Exit Sub
                If SectWeb_YN = True Or ZhiDianShow > 0 Then
                    ' This mirrors the initial-mesh case with the roles swapped. Turning
                    ' SolidChange on while FillYN is on resets both flags to False.
                    SolidChange = Not (SolidChange)
                    If FillYN = True And SolidChange = True Then
                        SolidChange = False
                        FillYN = False
                    End If
                    If ZhiDianShow = 0 Then
                        SectionIni()
                    Else
                        SectionChange()
                    End If
                End If
            Case "截面组合"
                ' The section-combination flag has no OUTPath guard, so it can be toggled with no
                ' project open. It still calls SectionIni and ReDraw.
                SectZH_YN = Not (SectZH_YN)
                SectionIni()
                ReDraw()

            Case "桥面曲线"
                If Len(OUTPath) < 3 Then Exit Sub
                qiaomianquxian.MdiParent = Me
                qiaomianquxian.Show()
                qiaomianquxian.Focus()
            Case "材料"
                If Len(OUTPath) < 3 Then Exit Sub
                Jiegoucailiao.MdiParent = Me
                Jiegoucailiao.Show()
                Jiegoucailiao.Focus()
            Case "截面"
                If Len(OUTPath) < 3 Then Exit Sub
                ' The first section pane is forced open before the section editor is shown. This
                ' step runs without the XIANSHU1 check used by the pane toggle.
                UltraDockManager1.ControlPanes("截面1").Show()
                Jiemian.MdiParent = Me
                Jiemian.Show()
                Jiemian.Focus()
            Case "钢筋信息"
                If Len(OUTPath) < 3 Then Exit Sub
                yuyingli.MdiParent = Me
                yuyingli.Show()
                yuyingli.Focus()
            Case "桥面系"
                If Len(OUTPath) < 3 Then Exit Sub
                ' The wait cursor covers only the Show call on the default form instance, which
                ' may load the form on first use. It is reset once the form has focus.
                Me.Cursor = Cursors.WaitCursor
                qiaomianxi.MdiParent = Me
                qiaomianxi.Show()
                qiaomianxi.Focus()
                Me.Cursor = Cursors.Default
            Case "非桥面系"
                If Len(OUTPath) < 3 Then Exit Sub
                Me.Cursor = Cursors.WaitCursor
                Feiqiaomianxi.MdiParent = Me
                Feiqiaomianxi.Show()
                Feiqiaomianxi.Focus()
                Me.Cursor = Cursors.Default
            Case "拉索"
                If Len(OUTPath) < 3 Then Exit Sub
                Me.Cursor = Cursors.WaitCursor
                Lasuo.MdiParent = Me
                Lasuo.Show()
                Lasuo.Focus()
                Me.Cursor = Cursors.Default
            Case "支撑"
                If Len(OUTPath) < 3 Then Exit Sub
                Me.Cursor = Cursors.WaitCursor
                Zcgan.MdiParent = Me
                Zcgan.Show()
                Zcgan.Focus()
                Me.Cursor = Cursors.Default
            Case "结构三维预览"
                If Len(OUTPath) < 3 Then Exit Sub
                ' CheckJM must return True before the 3D preview is built; otherwise the command
                ' stops without opening anything.
                If CheckJM() = False Then
                    Exit Sub
                End If
                ' The progress display with code 101 starts only when the preview form is not
                ' already open. A second click only brings the existing window forward.
                If My.Application.OpenForms("Show3D_JD") Is Nothing Then
                    flags = 1
                    PROSTART(101)
                End If
                ' The status text is set before the form is shown, so it is visible while the
                ' preview loads.
                ToolStripStatusLabel.Text = "三维预览开始，请稍后！"
                If Len(OUTPath) < 3 Then Exit Sub
                Show3D_JD.MdiParent = Me
                Show3D_JD.Show()
                Show3D_JD.Focus()
                ' PROSTOP pairs with the PROSTART above. It runs only when this click started it,
                ' after the form has been shown.
                If flags = 1 Then
                    PROSTOP()
                    Me.Cursor = Cursors.Default
                End If
            Case "定义工况"
                If Len(OUTPath) < 3 Then Exit Sub
                GkDef.MdiParent = Me
                GkDef.Show()
                GkDef.Focus()
            Case "定义设计荷载"
                If Len(OUTPath) < 3 Then Exit Sub
                SJHezai.MdiParent = Me
                SJHezai.Show()
                SJHezai.Focus()
            Case "定义试验荷载"
                If Len(OUTPath) < 3 Then Exit Sub
                SYhezaiDef.MdiParent = Me
                SYhezaiDef.Show()
                SYhezaiDef.Focus()
            Case "试验荷载布置"
                If Len(OUTPath) < 3 Then Exit Sub
                HZ.MdiParent = Me
                HZ.Show()
                HZ.Focus()
            Case "测点布置"
                If Len(OUTPath) < 3 Then Exit Sub
                Me.Cursor = Cursors.WaitCursor
                Cedianbz.MdiParent = Me
                Cedianbz.Show()
                Cedianbz.Focus()
                Me.Cursor = Cursors.Default
            Case "积分区域"
                If Len(OUTPath) < 3 Then Exit Sub
                Me.Cursor = Cursors.WaitCursor
                JfQyBz.MdiParent = Me
                JfQyBz.Show()
                JfQyBz.Focus()
                Me.Cursor = Cursors.Default
            Case "结构计算"
                If Len(OUTPath) < 3 Then Exit Sub
                Kongzhi.MdiParent = Me
                Kongzhi.Show()
                Kongzhi.Focus()
            Case "结果查询"
                If Len(OUTPath) < 3 Then Exit Sub
                ' The results file name is the project path minus its last four characters plus
                ' ".out". Example: "D:\p\bridge.BLT" becomes "D:\p\bridge", then
                ' "D:\p\bridge.out".
                SAVEFILENAME = Strings.Left(filename, Len(filename) - 4)
                outfilename = SAVEFILENAME + ".out"
                ' Without an existing results file the viewer is not opened; the message asks the
                ' user to check that the computation produced it.
                If Not File.Exists(outfilename) Then
                    MsgBox("读计算结果文件有误！请检查计算结果文件（" & outfilename & "）是否存在？计算结果是否正确？", MsgBoxStyle.Exclamation, "桥梁荷载试验分析系统——BLT")
                    Exit Sub
                End If
                ' The progress code 103 and the wait cursor are used only while the results form
                ' is created for the first time. Later clicks reuse the open form.
                If My.Application.OpenForms("ShowResult3D") Is Nothing Then
                    flags = 1
                    Me.Cursor = Cursors.WaitCursor
                    PROSTART(103)
                End If
                ShowResult3D.MdiParent = Me
                ShowResult3D.Show()
                ShowResult3D.Focus()
                If flags = 1 Then
                    PROSTOP()
                    Me.Cursor = Cursors.Default
                End If
            Case "另存为(A)"
                If Len(OUTPath) < 3 Then Exit Sub
                OpenSaveAsWrite()
            Case "关闭(C)"
                ' Closing a project works only when one is open. Unlike the save commands,
                ' choosing Yes here calls SAVEDATA without clearing is_Change_Data.
                If Len(OUTPath) > 3 Then
                    If is_Change_Data Then
                        ret = MsgBox("是否保存当前页面中的数据?", vbYesNoCancel, "桥梁荷载试验分析系统——BLT")
                        If ret = vbCancel Then Exit Sub
                        If ret = vbYes Then SAVEDATA()
                    End If
                    ' The Data folder under Mypic_Path is created if it is missing, so the backup
                    ' path below always has a parent directory.
                    Sys_Path = Mypic_Path + "\Data"
                    If Not My.Computer.FileSystem.DirectoryExists(Sys_Path) Then
                        My.Computer.FileSystem.CreateDirectory(Sys_Path)
                    End If
                    Sys_Path = Sys_Path + "\BLTSAVEBAK.BLT"
                    ' Any earlier BLTSAVEBAK.BLT is deleted before SaveFile5 runs, so the previous
                    ' session's backup never remains.
                    If File.Exists(Sys_Path) Then
                        Kill(Sys_Path)
                    End If
                    ' The order matters: SaveFile5, then RYDOGCLOSE, then close the child forms,
                    ' then LockControls. The interface is locked only after everything tied to the
                    ' project has been shut.
                    SaveFile5()
                    RYDOGCLOSE()
                    MyFormsClose()
                    LockControls()
                End If

            Case "DXF平面模型(D)"
                If Len(OUTPath) < 3 Then Exit Sub
                mydxf1 = New DXF_show()
                mydxf1.ShowDialog()
            Case "DXF空间模型(K)"
                If Len(OUTPath) < 3 Then Exit Sub
                ConDXF3dmodel()
            Case "JPG图形输出(J)"
                If Len(OUTPath) < 3 Then
                    Exit Sub
                End If
                If IsJGJPG Then
                    myhzjpg1 = New HZFA_JPG
                    myhzjpg1.ShowDialog()
                Else
                    myjpg1 = New JPG_show
                    myjpg1.ShowDialog()
                End If
            Case "退出(E)"
                ' Only a Yes answer closes the main form. This prompt does not check
                ' is_Change_Data.
                ret = MsgBox("是否确定退出程序？", vbYesNo, "桥梁荷载试验分析系统——BLT")
                If ret = vbYes Then Me.Close()

            Case "file1"
                ' The recent-file entries ask about saving whenever a project is open, whatever
                ' is_Change_Data says. Cancel aborts before the new path is read.
                If Len(OUTPath) > 3 Then
                    ret = MsgBox("是否保存当前页面中的数据?", vbYesNoCancel, "桥梁荷载试验分析系统——BLT")
                    If ret = vbCancel Then Exit Sub
                    If ret = vbYes Then SAVEDATA()
                    MyFormsClose()
                End If
                ' Recent entry file1 is bound to tool index 53, and file2 to file5 to indexes 54
                ' to 57, so reordering the tools changes which path each entry opens.
                filename = Trim(Mid(UltraToolbarsManager1.Tools(53).SharedProps.Caption, 5))
                ' filename is overwritten before the existence check. If the file is missing, the
                ' message shows the path and filename keeps that missing path.
                If File.Exists(filename) Then
                    Open_filename()
                Else
                    MsgBox("目录无效：" + filename, MsgBoxStyle.Exclamation, "桥梁荷载试验分析系统——BLT")
                    Exit Sub
                End If
            Case "file2"
                If Len(OUTPath) > 3 Then
                    ret = MsgBox("是否保存当前页面中的数据?", vbYesNoCancel, "桥梁荷载试验分析系统——BLT")
                    If ret = vbCancel Then Exit Sub
                    If ret = vbYes Then SAVEDATA()
                    MyFormsClose()
                End If
                filename = Trim(Mid(UltraToolbarsManager1.Tools(54).SharedProps.Caption, 5))
                If File.Exists(filename) Then
                    Open_filename()
                Else
                    MsgBox("目录无效：" + filename, MsgBoxStyle.Exclamation, "桥梁荷载试验分析系统——BLT")
                    Exit Sub
                End If
            Case "file3"
                If Len(OUTPath) > 3 Then
                    ret = MsgBox("是否保存当前页面中的数据?", vbYesNoCancel, "桥梁荷载试验分析系统——BLT")
                    If ret = vbCancel Then Exit Sub
                    If ret = vbYes Then SAVEDATA()
                    MyFormsClose()
                End If
                filename = Trim(Mid(UltraToolbarsManager1.Tools(55).SharedProps.Caption, 5))
                If File.Exists(filename) Then
                    Open_filename()
                Else
                    MsgBox("目录无效：" + filename, MsgBoxStyle.Exclamation, "桥梁荷载试验分析系统——BLT")
                    Exit Sub
                End If
            Case "file4"
                If Len(OUTPath) > 3 Then
                    ret = MsgBox("是否保存当前页面中的数据?", vbYesNoCancel, "桥梁荷载试验分析系统——BLT")
                    If ret = vbCancel Then Exit Sub
                    If ret = vbYes Then SAVEDATA()
                    MyFormsClose()
                End If
                filename = Trim(Mid(UltraToolbarsManager1.Tools(56).SharedProps.Caption, 5))
                If File.Exists(filename) Then
                    Open_filename()
                Else
                    MsgBox("目录无效：" + filename, MsgBoxStyle.Exclamation, "桥梁荷载试验分析系统——BLT")
                    Exit Sub
                End If
            Case "file5"
                If Len(OUTPath) > 3 Then
                    ret = MsgBox("是否保存当前页面中的数据?", vbYesNoCancel, "桥梁荷载试验分析系统——BLT")
                    If ret = vbCancel Then Exit Sub
                    If ret = vbYes Then SAVEDATA()
                    MyFormsClose()
                End If
                filename = Trim(Mid(UltraToolbarsManager1.Tools(57).SharedProps.Caption, 5))
                If File.Exists(filename) Then
                    Open_filename()
                Else
                    MsgBox("目录无效：" + filename, MsgBoxStyle.Exclamation, "桥梁荷载试验分析系统——BLT")
                    Exit Sub
                End If

            ' These bridge-type menu keys are matched here so a click on them does nothing.
            Case "简支梁(J)"
            Case "连续梁(Ｌ)"

            Case "连续刚构(Ｇ)"
            Case "拱桥(Ａ)"
            Case "斜拉桥(Ｃ)"

            Case "悬索桥(Ｓ)"

            Case "目录(J)"
                If UltraDockManager1.ControlPanes("目录").Closed = True Then
                    UltraDockManager1.ControlPanes("目录").Show()
                    Exit Sub
                End If
                If UltraDockManager1.ControlPanes("目录").Closed = False Then
                    UltraDockManager1.ControlPanes("目录").Close()
                    Exit Sub
                End If
            Case "状态栏(Z)"
                If StatusStrip.Visible = True Then
                    StatusStrip.Visible = False
                    Exit Sub
                Else
                    StatusStrip.Visible = True
                    Exit Sub
                End If
            Case "结构立面(S)"
                If UltraDockManager1.ControlPanes("结构立面").Closed = True Then
                    UltraDockManager1.ControlPanes("结构立面").Show()
                    Exit Sub
                End If
                If UltraDockManager1.ControlPanes("结构立面").Closed = False Then
                    UltraDockManager1.ControlPanes("结构立面").Close()
                    Exit Sub
                End If
            Case "结构平面(P)"
                If UltraDockManager1.ControlPanes("结构平面").Closed = True Then
                    UltraDockManager1.ControlPanes("结构平面").Show()
                    Exit Sub
                End If
                If UltraDockManager1.ControlPanes("结构平面").Closed = False Then
                    UltraDockManager1.ControlPanes("结构平面").Close()
                    Exit Sub
                End If
            Case "截面1(1)"
                ' The menu version of the first section pane also requires an open project, which
                ' the toolbar key does not.
                If Len(OUTPath) < 3 Then Exit Sub
                If UltraDockManager1.ControlPanes("截面1").Closed = True Then
                    If XIANSHU1 > 1 Then
                        UltraDockManager1.ControlPanes("截面1").Show()
                    End If
                    Exit Sub
                End If
                If XIANSHU1 > 1 Then
                    If UltraDockManager1.ControlPanes("截面1").Closed = False Then
                        UltraDockManager1.ControlPanes("截面1").Close()
                    End If
                End If
            Case "截面2(2)"
                If UltraDockManager1.ControlPanes("截面2").Closed = True Then
                    If XIANSHU2 > 1 Then
                        UltraDockManager1.ControlPanes("截面2").Show()
                    End If
                    Exit Sub
                End If
                If XIANSHU2 > 1 And UltraDockManager1.ControlPanes("截面2").Closed = False Then
                    UltraDockManager1.ControlPanes("截面2").Close()
                End If
            Case "单元(E)"
                If Len(OUTPath) < 3 Then Exit Sub
                danyuanhao = Not (danyuanhao)
                ReDraw()
            Case "节点(N)"
                If Len(OUTPath) < 3 Then Exit Sub
                JIEDIAN = Not (JIEDIAN)
                Me.Picture1.Invalidate()
            Case "钢筋(B)"
                If Len(OUTPath) < 3 Then Exit Sub
                GANGSHU = Not (GANGSHU)
                YYL_YN = GANGSHU
                SectionIni()
                ReDraw()
            Case "坐标轴(Z)"
                If Len(OUTPath) < 3 Then Exit Sub
                If XYZ_True = True Then
                    XYZ_True = False
                Else
                    XYZ_True = True
                End If
                ReDraw()
            Case "初始网格(I)"
                If Len(OUTPath) < 3 Then Exit Sub
                If Len(OUTPath) < 3 Then Exit Sub
                ' The menu mesh toggles test only SectWeb_YN and always rebuild with SectionIni,
                ' whatever ZhiDianShow holds.
                If SectWeb_YN = True Then
                    FillYN = Not (FillYN)
                    If FillYN = True And SolidChange = True Then
                        SolidChange = False
                        FillYN = False
                    End If
                    SectionIni()
                End If
            Case "细分网格(F)"
                If Len(OUTPath) < 3 Then Exit Sub
                If SectWeb_YN = True Then
                    SolidChange = Not (SolidChange)
                    If FillYN = True And SolidChange = True Then
                        SolidChange = False
                        FillYN = False
                    End If
                    SectionIni()
                End If
            Case "截面组合(C)"
                SectZH_YN = Not (SectZH_YN)
                SectionIni()
                ReDraw()
            Case "快捷(Ｋ)"
                ' The shortcut menu flips the visibility of toolbars 0, 1 and 3 each on its own.
                ' Toolbar 2 is left as it is, and mixed states stay mixed.
                UltraToolbarsManager1.Toolbars(0).Visible = Not (UltraToolbarsManager1.Toolbars(0).Visible)
                UltraToolbarsManager1.Toolbars(1).Visible = Not (UltraToolbarsManager1.Toolbars(1).Visible)
                UltraToolbarsManager1.Toolbars(3).Visible = Not (UltraToolbarsManager1.Toolbars(3).Visible)
            Case "桥面曲线(X)"
                If Len(OUTPath) < 3 Then Exit Sub
                qiaomianquxian.MdiParent = Me
                qiaomianquxian.Show()
                qiaomianquxian.Focus()
            Case "材料信息(C)"
                If Len(OUTPath) < 3 Then Exit Sub
                Jiegoucailiao.MdiParent = Me
                Jiegoucailiao.Show()
                Jiegoucailiao.Focus()
            Case "截面信息(J)"
                If Len(OUTPath) < 3 Then Exit Sub
                Jiemian.MdiParent = Me
                Jiemian.Show()
                Jiemian.Focus()
            Case "钢筋信息(G)"
                If Len(OUTPath) < 3 Then Exit Sub
                yuyingli.MdiParent = Me
                yuyingli.Show()
                yuyingli.Focus()

            Case "桥面系单元(Q)"
                If Len(OUTPath) < 3 Then Exit Sub
                Me.Cursor = Cursors.WaitCursor
                qiaomianxi.MdiParent = Me
                qiaomianxi.Show()
                qiaomianxi.Focus()
                Me.Cursor = Cursors.Default
            Case "非桥面系单元(F)"
                If Len(OUTPath) < 3 Then Exit Sub
                Me.Cursor = Cursors.WaitCursor
                Feiqiaomianxi.MdiParent = Me
                Feiqiaomianxi.Show()
                Feiqiaomianxi.Focus()
                Me.Cursor = Cursors.Default
            Case "拉索(L)"
                If Len(OUTPath) < 3 Then Exit Sub
                Me.Cursor = Cursors.WaitCursor
                Lasuo.MdiParent = Me
                Lasuo.Show()
                Lasuo.Focus()
                Me.Cursor = Cursors.Default
            Case "支撑杆(Z)"
                If Len(OUTPath) < 3 Then Exit Sub
                Me.Cursor = Cursors.WaitCursor
                Zcgan.MdiParent = Me
                Zcgan.Show()
                Zcgan.Focus()
                Me.Cursor = Cursors.Default
            Case "结构三维预览(V)"
                If Len(OUTPath) < 3 Then Exit Sub
                If CheckJM() = False Then
                    Exit Sub
                End If
                If My.Application.OpenForms("Show3D_JD") Is Nothing Then
                    flags = 1
                    PROSTART(101)
                End If
                If Len(OUTPath) < 3 Then
                    Exit Sub
                End If

                Show3D_JD.MdiParent = Me
                Show3D_JD.Show()
                Show3D_JD.Focus()
                If flags = 1 Then
                    PROSTOP()
                    Me.Cursor = Cursors.Default
                End If
            Case "谱曲线参数(Q)"

            Case "定义工况(K)"
                If Len(OUTPath) < 3 Then Exit Sub
                GkDef.MdiParent = Me
                GkDef.Show()
                GkDef.Focus()
            Case "定义设计荷载(S)"
                If Len(OUTPath) < 3 Then Exit Sub
                SJHezai.MdiParent = Me
                SJHezai.Show()
                SJHezai.Focus()
            Case "定义试验荷载(H)"
                If Len(OUTPath) < 3 Then Exit Sub
                SYhezaiDef.MdiParent = Me
                SYhezaiDef.Show()
                SYhezaiDef.Focus()
            Case "试验荷载布置(T)"
                If Len(OUTPath) < 3 Then Exit Sub
                HZ.MdiParent = Me
                HZ.Show()
                HZ.Focus()
            Case "测点布置(P)"
                If Len(OUTPath) < 3 Then Exit Sub
                Me.Cursor = Cursors.WaitCursor
                Cedianbz.MdiParent = Me
                Cedianbz.Show()
                Cedianbz.Focus()
                Me.Cursor = Cursors.Default
            Case "积分区域(J)"
                If Len(OUTPath) < 3 Then Exit Sub
                Me.Cursor = Cursors.WaitCursor
                JfQyBz.MdiParent = Me
                JfQyBz.Show()
                JfQyBz.Focus()
                Me.Cursor = Cursors.Default
            Case "计算分析(A)"
                If Len(OUTPath) < 3 Then Exit Sub

                Kongzhi.MdiParent = Me
                Kongzhi.Show()
                Kongzhi.Focus()
            Case "结果查询(G)"
                ' This menu copy of the result query builds the same ".out" path but has no
                ' open-project check. It uses myflags instead of flags to pair PROSTART with
                ' PROSTOP.
                SAVEFILENAME = Strings.Left(filename, Len(filename) - 4)
                outfilename = SAVEFILENAME + ".out"
                If Not File.Exists(outfilename) Then
                    MsgBox("读计算结果文件有误！请检查计算结果文件（" & outfilename & "）是否存在？计算结果是否正确？", MsgBoxStyle.Exclamation, "桥梁荷载试验分析系统——BLT")
                    Exit Sub
                End If
                If My.Application.OpenForms("ShowResult3D") Is Nothing Then
                    myflags = 1
                    Me.Cursor = Cursors.WaitCursor
                    PROSTART(103)
                End If
                ShowResult3D.MdiParent = Me
                ShowResult3D.Show()
                ShowResult3D.Focus()
                If myflags = 1 Then
                    PROSTOP()
                    Me.Cursor = Cursors.Default
                End If
            Case "报告输出(F)"
                If Len(OUTPath) < 3 Then Exit Sub
                ' Both report keys open the same HZSYFA child form, each behind the open-project
                ' check.
                HZSYFA.MdiParent = Me
                HZSYFA.Show()
                HZSYFA.Focus()
            Case "报告输出"
                If Len(OUTPath) < 3 Then Exit Sub
                HZSYFA.MdiParent = Me
                HZSYFA.Show()
                HZSYFA.Focus()

            Case "荷载试验报告(B)"
            Case "软件设置(S)"
                Options.MdiParent = Me
                Options.Show()
                Options.Focus()
            Case "版本信息(A)"
                Welcome.MdiParent = Me
                Welcome.Show()
                Welcome.Focus()

            Case "使用说明(Ｂ)"
                Dim helppath As String = IO.Path.GetDirectoryName(Application.ExecutablePath) + "\BLT.chm"
                Help.ShowHelp(Me, helppath, HelpNavigator.KeywordIndex, "主控菜单")

            Case "软件升级(Ｕ)"
                ' The status label is set before Shell starts the external program, so the message
                ' stays up while the browser launches.
                ToolStripStatusLabel.Text = "正在打开示例软件公司桥梁CAD系列软件主页，请稍后"
                FileName1 = _
                    "C:\Program Files\Internet Explorer\IEXPLORE.EXE  http://www.vendor-site.example/Download/Pages/%e7%a8%8b%e5%ba%8f%e4%b8%8b%e8%bd%bd.aspx"
                ' Shell starts the fixed browser executable path with the page as its command-line
                ' argument and gives it normal focus. It does not wait for the browser to close.
                Shell(FileName1, vbNormalFocus)
            Case "访问论坛(F)"
                ToolStripStatusLabel.Text = "正在打开桥梁荷载试验分析系统软件社区论坛，请稍后"
                FileName1 = _
                    "C:\Program Files\Internet Explorer\IEXPLORE.EXE http://www.vendor-site.example/Club/"
                Shell(FileName1, vbNormalFocus)
        End Select
    End Sub
#End Region

End Class
