' Handles the main window's start-up, shutdown and data files: it reads display settings and the
' five recent files from a profile, asks for a login, offers to recover a backup left by an
' earlier run, and opens a data file named on the command line or chosen in a dialog. All file
' paths go through the shared field filename, which a caller sets before Open_filename runs;
' Open_filename derives OUTPath and SAVEFILENAME from it. Every profile read and write uses the
' same path, Mypic_Path & "\ElmeBex.bmp", section "Compatibility". SaveFile5 runs after a file is
' opened, recovered or saved, so the current file goes to the top of the recent list.
Imports RebarReinforce
Imports RebarInstance
Imports System.IO
Imports Geometry
Imports Bridge3DShow
Imports ExpTreeLib
Imports Microsoft.Office.Interop

Partial Public Class MainForm
    Inherits System.Windows.Forms.Form

    Sub SectionIni2()
        ' Copies the first XIANSHU rows of JiemianTX, columns 1 to 4, into JiemianTX2. Indexes are
        ' 1-based, so row 0 and column 0 stay unused. ReDim throws away what JiemianTX2 held
        ' before.
        XIANSHU2 = XIANSHU
        ReDim JiemianTX2(XIANSHU2, 4)
        For I = 1 To XIANSHU2
            For J = 1 To 4
                JiemianTX2(I, J) = JiemianTX(I, J)
            Next
        Next
        ' Extents are computed from the new copy before AdjustSIZE fits section2 to them;
        ' Invalidate then repaints. Ctrl+R runs the same sequence for Picture_No 2.
        SectSize(XIANSHU2, JiemianTX2, XminA(2), YminA(2), XmaxA(2), YmaxA(2))
        AdjustSIZE(section2, XminA(2), YminA(2), XmaxA(2), YmaxA(2))
        section2.Invalidate()
    End Sub
    Sub ShowDxf()
        ' Each Show method here follows one pattern: make the form an MDI child of this window,
        ' show it, then give it focus.
        Dxf.MdiParent = Me
        Dxf.Show()
        Dxf.Focus()
    End Sub
    Sub ShowLGjmcs()
        BeamEle_cal.MdiParent = Me
        BeamEle_cal.Show()
        BeamEle_cal.Focus()
    End Sub
    Sub Showkjzc()
        kjzc.MdiParent = Me
        kjzc.Show()
        kjzc.Focus()
    End Sub
    Sub ShowQMQX()
        qiaomianquxian.MdiParent = Me
        qiaomianquxian.Show()
        qiaomianquxian.Focus()
    End Sub
    Sub ShowGKDF()
        GkDef.MdiParent = Me
        GkDef.Show()
        GkDef.Focus()
    End Sub
    Sub ShowSJHezai()
        SJHezai.MdiParent = Me
        SJHezai.Show()
        SJHezai.Focus()
    End Sub
    Sub ShowFQMX()
        Feiqiaomianxi.MdiParent = Me
        Feiqiaomianxi.Show()
        Feiqiaomianxi.Focus()
    End Sub
    Private Sub MainForm_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' The layout is saved under the name of the last form in the open-forms collection, before
        ' the toolbar layout.
        SaveDocLayout(My.Application.OpenForms.Item(My.Application.OpenForms.Count - 1).Name.ToString)
        SaveToolbarLayout()
        ' An OUTPath shorter than 3 characters means no file was opened, so the window closes
        ' without asking to save. Otherwise a False from checkSave cancels the close.
        If Len(OUTPath) < 3 Then Exit Sub
        If Not checkSave() Then
            e.Cancel = True
        Else
            Me.Dispose()
        End If
    End Sub
    Public Sub SaveFile5() '关闭程序时将文件名转存到记录文件中
        Dim biao As String
        Dim ic, J As Integer
        Dim FL, recentFiles(4) As String
        'SAVE FILENAME TO PROFILE "[Compatibility]" File1, File2, File3, File4, File5, ToolStripStatusLabe
        On Error Resume Next
        ' Files whose path contains "SAVEBAK" are the recovery backup and are never recorded as
        ' recent.
        If Len(filename) > 3 And InStr(filename, "SAVEBAK") = 0 Then
            FL = Mypic_Path & "\ElmeBex.bmp"
            BIAO = GetPrivateFileString("Compatibility", "File1", FL)
            ' Only entries whose file still exists are kept; missing files leave an empty slot.
            If IO.File.Exists(BIAO) Then recentFiles(0) = BIAO
            BIAO = GetPrivateFileString("Compatibility", "File2", FL)
            If IO.File.Exists(BIAO) Then recentFiles(1) = BIAO
            BIAO = GetPrivateFileString("Compatibility", "File3", FL)
            If IO.File.Exists(BIAO) Then recentFiles(2) = BIAO
            BIAO = GetPrivateFileString("Compatibility", "File4", FL)
            If IO.File.Exists(BIAO) Then recentFiles(3) = BIAO
            BIAO = GetPrivateFileString("Compatibility", "File5", FL)
            If IO.File.Exists(BIAO) Then recentFiles(4) = BIAO
            Dim j1 As Integer = -1
            ' Compacts to the front the entries that are not the current file and are longer than
            ' 3 characters, and drops a repeat of the entry just before it. Example: stored A, B,
            ' cur, C, D with filename cur gives A, B, C, D and j1 = 3.
            For ic = 0 To 4
                If recentFiles(ic) <> filename And Len(recentFiles(ic)) > 3 Then
                    j1 = j1 + 1
                    recentFiles(j1) = recentFiles(ic)
                    If j1 > 0 Then If recentFiles(j1 - 1) = recentFiles(j1) Then j1 = j1 - 1
                End If
            Next
            ' Shifts everything down one slot to free slot 0, so a fifth kept entry falls off the
            ' end. Example: A, B, C, D, E becomes A, A, B, C, D.
            For ic = 4 To 1 Step -1
                recentFiles(ic) = recentFiles(ic - 1)
            Next
            ' Blanks the slots past the last kept entry so stale values are not written back.
            ' Example: two kept entries (j1 = 1) blank slots 3 and 4. Start-up hides any entry of
            ' 3 characters or fewer after trimming.
            For ic = j1 + 2 To 4
                recentFiles(ic) = " "
            Next
            recentFiles(0) = filename
            WritePrivateFileString("Compatibility", "File1", recentFiles(0), FL)
            WritePrivateFileString("Compatibility", "File2", recentFiles(1), FL)
            WritePrivateFileString("Compatibility", "File3", recentFiles(2), FL)
            WritePrivateFileString("Compatibility", "File4", recentFiles(3), FL)
            WritePrivateFileString("Compatibility", "File5", recentFiles(4), FL)
            ' A visible status bar is stored as 0 and a hidden one as 1, matching how MainFormLoad
            ' reads the value back.
            If StatusStrip.Visible Then ToolStripStatusLabeID = 0 Else ToolStripStatusLabeID = 1
            WritePrivateFileString("Compatibility", "ToolStripStatusLabe", ToolStripStatusLabeID, FL)
        End If
    End Sub
    Private Sub MainForm_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        On Error Resume Next
        ' Packs the modifier keys as bit flags: Shift 1, Control 2, Alt 4. Example: Ctrl+Shift
        ' gives 3.
        key_code = If(e.Shift, 1, 0) + If(e.Alt, 4, 0) + If(e.Control, 2, 0)
        ' Ctrl+R refits the view chosen by Picture_No (0 to 3): it recomputes that view's extents
        ' into slot Picture_No of XminA through YmaxA, fits the picture box to them and repaints
        ' it.
        If e.Control And e.KeyCode = Keys.R Then
            If Picture_No = 0 Then
                SRSIZE(XminA(0), YminA(0), XmaxA(0), YmaxA(0))
                AdjustSIZE(Picture1, XminA(0), YminA(0), XmaxA(0), YmaxA(0))
                Picture1.Invalidate()
            End If
            If Picture_No = 1 Then
                SectSize(XIANSHU1, JiemianTX1, XminA(1), YminA(1), XmaxA(1), YmaxA(1))
                AdjustSIZE(section1, XminA(1), YminA(1), XmaxA(1), YmaxA(1))
                section1.Invalidate()
            End If
            If Picture_No = 2 Then
                SectSize(XIANSHU2, JiemianTX2, XminA(2), YminA(2), XmaxA(2), YmaxA(2))
                AdjustSIZE(section2, XminA(2), YminA(2), XmaxA(2), YmaxA(2))
                section2.Invalidate()
            End If
            If Picture_No = 3 Then
                ' When the plan view needs rebuilding, PMSXZB runs before its extents are
                ' measured.
                If PictureNewPM Then
                    PMSXZB()
                    PMSIZE(XminA(3), YminA(3), XmaxA(3), YmaxA(3))
                End If
                PMSIZE(XminA(3), YminA(3), XmaxA(3), YmaxA(3))
                AdjustSIZE(PicturePM, XminA(3), YminA(3), XmaxA(3), YmaxA(3))
                PicturePM.Invalidate()
            End If
            ' Cleared because the handler has consumed the modifiers of the Ctrl+R press.
            key_code = 0
        End If


    End Sub
    Private Sub MainForm_KeyUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyUp
        ' Recomputed on release so key_code reflects only the modifiers still held.
        key_code = If(e.Shift, 1, 0) + If(e.Alt, 4, 0) + If(e.Control, 2, 0)

    End Sub
    ''' <summary>
    ''' True only when the login dialog closes with OK; any other close counts as a failed login.
    ''' </summary>
    Private Function LoginF() As Boolean

        Dim login As New LoginForm()
        login.ShowDialog()

        If login.DialogResult = Windows.Forms.DialogResult.OK Then

            Return True
        Else
            Return False


        End If


    End Function

    Private Sub AddModelass()
        ' The group is inserted at index 0, so the Groups(0) items below go into this new group.
        UltraExplorerBar1.Groups.Insert(0, "建模助手", "建模助手")
        If IsAddAss Then
            UltraExplorerBar1.Groups(0).Items.Add("拱桥", "拱桥").Settings.AppearancesSmall.Appearance.Image = My.Resources.拱桥
            UltraExplorerBar1.Groups(0).Items.Add("悬索桥", "悬索桥").Settings.AppearancesSmall.Appearance.Image = My.Resources.悬索桥2
        End If
        If isAddBeam Then
            UltraExplorerBar1.Groups(0).Items.Add("梁桥", "梁桥").Settings.AppearancesSmall.Appearance.Image = My.Resources.连续梁
        End If
    End Sub
    Private Sub MainFormLoad(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Dim biao, FILENAME1, FILENAME2, A, B As String,  PICTURE_N As Integer '打开文件
        Dim FL As String, XS As Integer
        ' Any error jumps to label 100 at the end, skipping every later start-up step.
        On Error GoTo 100

        ' VersionIntial sets all four feature flags to False and VNeiX to 2, which decides the
        ' next two checks and the login branch.
        VersionIntial()

        If IsAddAss Or isAddBeam Then
            AddModelass()
        End If
        If Not IsAddQYJF Then
            UltraExplorerBar1.Groups("计算信息").Items("积分区域").Settings.Enabled = Infragistics.Win.DefaultableBoolean.False
        End If
        Me.is_Change_Data = True
        Mypic_Path = My.Computer.FileSystem.SpecialDirectories.MyPictures
        ALTAVEL_Path = Application.StartupPath
        MyDoc_Path = My.Computer.FileSystem.SpecialDirectories.MyDocuments
        OutJPGinitial()
        ToolStripStatusLabel.Text = "请选择打开文件或新建！"
        XYZ_True = True
        jdwy_YN = False
        biao = " "
        FL = Mypic_Path & "\ElmeBex.bmp"
        FILENAME2 = FL

        ' FL is reset from FILENAME2 afterwards, so later profile reads use the same path whatever
        ' this call does with its arguments.
        RYInitNetLock(29, biao, FL)
        FL = FILENAME2
        DanYuanShow = 0 : GangJinShow = 0 : CaiLiaoShow = 0
        FillYN = False
        ' The saved toolbar layout is loaded only when no recovery backup exists.
        If Not IO.File.Exists(Mypic_Path & "\Data\BLTSAVEBAK.BLT") Then LoadToolbarLayout()
        biao = GetPrivateFileString("Compatibility", "ToolStripStatusLabe", FL)
        If Len(Trim(biao)) > 0 Then ToolStripStatusLabeID = biao
        If ToolStripStatusLabeID = 0 Then
            StatusStrip.Visible = True
        Else
            StatusStrip.Visible = False
        End If
        biao = GetPrivateFileString("Compatibility", "File1", FL)
        biao = Trim(biao)
        If Len(Trim(biao)) > 3 Then
            ' Tools 53 to 57 are the recent-file entries. Each caption is "&n" plus three spaces
            ' before the path, and an entry of 3 characters or fewer is hidden.
            UltraToolbarsManager1.Tools(53).SharedProps.Caption = "&1   " & biao
        Else
            UltraToolbarsManager1.Tools(53).SharedProps.Visible = False

        End If
        biao = GetPrivateFileString("Compatibility", "File2", FL)
        biao = Trim(biao)
        If Len(Trim(biao)) > 3 Then
            UltraToolbarsManager1.Tools(54).SharedProps.Caption = "&2   " & biao
        Else
            UltraToolbarsManager1.Tools(54).SharedProps.Visible = False
        End If
        biao = GetPrivateFileString("Compatibility", "File3", FL)
        biao = Trim(biao)
        If Len(Trim(biao)) > 3 Then
            UltraToolbarsManager1.Tools(55).SharedProps.Caption = "&3   " & biao
        Else
            UltraToolbarsManager1.Tools(55).SharedProps.Visible = False

        End If
        biao = GetPrivateFileString("Compatibility", "File4", FL)
        biao = Trim(biao)
        If Len(Trim(biao)) > 3 Then
            UltraToolbarsManager1.Tools(56).SharedProps.Caption = "&4   " & biao
        Else
            UltraToolbarsManager1.Tools(56).SharedProps.Visible = False

        End If
        biao = GetPrivateFileString("Compatibility", "File5", FL)
        biao = Trim(biao)
        If Len(Trim(biao)) > 3 Then
            UltraToolbarsManager1.Tools(57).SharedProps.Caption = "&5   " & biao
        Else
            UltraToolbarsManager1.Tools(57).SharedProps.Visible = False

        End If

        Welcome.MdiParent = Me
        Welcome.Show()
        ZDCCMODE = GongnengCHECK()
        LoadDockLayout("welcome")
        CloseControls()
        LockControls()

        ' Because VersionIntial sets VNeiX to 2, a login is required here. A failed login locks
        ' all controls and ends start-up before backup recovery or command-line opening.
        If VNeiX = 2 Then

            Loadcheck.Laodcheck()
            If Not LoginF() Then
                LockAllControls()
                MsgBox("登录失败！无法使用本程序，请检查用户名和密码或网络连接是否正确！", MsgBoxStyle.OkOnly, "桥梁荷载试验分析系统——BLT")
                Exit Sub
            End If
        End If

        f = FreeFile()
        A = Mypic_Path & "\Data"
        If Not My.Computer.FileSystem.DirectoryExists(A) Then
            My.Computer.FileSystem.CreateDirectory(A)
        End If
        ' The backup holds the path of the file being edited on its first line, followed by data
        ' that READALTAVELFILE2 reads. Only a True result from that read leads to the recovery
        ' prompt.
        A = A & "\BLTSAVEBAK.BLT"
        If IO.File.Exists(A) Then
            FileOpen(f, A, OpenMode.Input)
            DESCRIB = LineInput(f)
            If READALTAVELFILE2(f) Then
                If MsgBox("上次执行ALTAVEL时异常退出，恢复上次修改的数据（Y）？重新打开新数据（N）？", MsgBoxStyle.YesNo, "桥梁荷载试验分析系统——BLT") = MsgBoxResult.Yes Then
                    FileClose(f)
                    filename = DESCRIB
                    SAVEFILENAME = filename
                    For I = 1 To Len(filename)
                        If Mid(filename, I, 1) = "\" Or Mid(filename, I, 1) = "/" Then XS = I
                    Next
                    ' Keep everything up to the last backslash or slash. Example: "D:\a\b.BLT" gives XS=5
                    ' and OUTPath "D:\a\".
                    OUTPath = Mid(filename, 1, XS)
                    PictureNew = True
                    ' The backup's data is kept: the views and title are set as Open_filename sets
                    ' them, without reading the saved file over it.
                    VewOpen()
                    qiaomianxi.MdiParent = Me
                    qiaomianxi.Show()
                    AliveControls()
                Else
                    ' Choosing No discards the backup, so recovery is not offered again; it is
                    ' closed first, as an open file cannot be deleted.
                    FileClose(f)
                    If IO.File.Exists(A) Then
                        Kill(A)
                    End If
                    Laodname()
                End If
                ' Both answers end start-up here: the file opened or recovered is recorded as
                ' recent, and the command-line handling below is skipped.
                SaveFile5()
                FileClose(f)
                Exit Sub
            End If
        End If
        FileClose(f)
        ' Reached when there is no backup or it could not be read.
        UltraToolbarsManager1.Toolbars(2).Tools(1).SharedProps.Visible = False
        Laodname()        '从命令行读取数据
        biao = ""
        Dim CMDS() As String
        CMDS = Environment.GetCommandLineArgs()
        If CMDS.Length = 2 Then
            biao = CMDS(1)
        End If
        ' InStr is case-sensitive here, so only the all-lowercase or all-uppercase extension
        ' matches. A mixed-case ".Blt" is not opened by this step.
        If InStr(biao, ".blt") > 0 Or InStr(biao, ".BLT") > 0 Then
            filename = biao
            Open_filename()
        End If
100:
    End Sub
    Private Sub VersionIntial()
        Vision = "V2.0.2"
        VNeiX = 2
        NoteStr = "此版本为试用版，该模块仅支持简支梁和连续梁桥，技术支持请联系版权单位！"
        ' The suffix of visionnum follows VNeiX: 2 gives "_S", 0 "_Z" and 1 "_J".
        If VNeiX = 2 Then visionnum = "4.0.00715_S"
        If VNeiX = 0 Then visionnum = "4.0.00715_Z"
        If VNeiX = 1 Then visionnum = "4.0.00715_J"

        IsAddswmy = False : IsAddAss = False : isAddBeam = False : IsAddQYJF = False
    End Sub
    Private Sub Laodname()
        ' The first argument after the program path, quoted or not, is the file to open.
        Dim MyString() As String = System.Environment.GetCommandLineArgs()

        If MyString.Length > 1 Then
            ReadText(MyString(1))
        End If
    End Sub
    Private Sub ReadText(ByVal PathFileName As String)
        '调用文件名称
        filename = PathFileName
        ' Open_filename reads the shared field, so filename must be set before the call.
        Open_filename()
    End Sub
    Private Sub OpenSaveAsWrite()
        Dim newFileName As String

        On Error GoTo On100
On100:

        ' Without a current file the dialog starts in My Documents with no suggested name.
        If Len(filename) < 3 Then
            SaveFileDialog1.InitialDirectory = My.Computer.FileSystem.SpecialDirectories.MyDocuments
        Else
            If InStr(1, filename, ".BLT", CompareMethod.Text) < 1 Then
                ' Any other extension is replaced. Example: "D:\a.qjc" becomes "D:\a.BLT".
                filename = IO.Path.ChangeExtension(filename, ".BLT")
            End If
            ' The dialog starts in the file's folder, the text up to the last backslash or slash.
            SaveFileDialog1.InitialDirectory = Mid(filename, 1, Math.Max(InStrRev(filename, "\"), InStrRev(filename, "/")))
            SaveFileDialog1.FileName = Getnameofpath(filename)
        End If
        SaveFileDialog1.Filter = "ALTAVEL数据文件 (*.BLT)|*.BLT|所有类型文件 (*.*)|*.*"
        ' On OK, filename is recorded in the recent list before SAVEDATA writes the data. Clearing
        ' is_Change_Data then marks the data as saved, and the title shows the new path.
        If SaveFileDialog1.ShowDialog(Me) = DialogResult.OK Then
            newFileName = SaveFileDialog1.FileName
            If Len(newFileName) > 2 Then
                filename = newFileName


                SaveFile5()
                SAVEDATA()
                Me.is_Change_Data = False
                Me.Text = "桥梁荷载试验分析系统——BLT (" & Vision & ")（" & filename & "）"
                SAVEFILENAME = filename
                ' Moves each recent caption down one place. Mid from character 5 skips "&n" plus
                ' two of the spaces, and Trim removes the third. Example: "&1   D:\a.BLT" becomes
                ' "&2   D:\a.BLT". Slot 53 is then overwritten with the saved file.
                For I = 57 To 53 Step (-1)
                    UltraToolbarsManager1.Tools(I).SharedProps.Caption = "&" & (I - 52).ToString & "   " & Trim(Mid(UltraToolbarsManager1.Tools(I - 1).SharedProps.Caption, 5))
                Next
                UltraToolbarsManager1.Tools(53).SharedProps.Caption = "&1   " & Trim(filename)
            End If
        End If
    End Sub
    Private Sub OpenDataFile()
        Dim biao, FL, filterText As String
        Dim XS As Integer, I As Integer, YN As Integer
        Dim FileOpen As New OpenFileDialog()
        ' An error in the setup steps jumps to cut, so the dialog is still offered.
        On Error GoTo cut
        If Len(OUTPath) > 3 Then
            ' MsgBox returns 2 for Cancel, 6 for Yes and 7 for No. Cancel leaves everything as it
            ' is; Yes saves first, and both Yes and No close the open data forms.
            YN = MsgBox("是否保存当前页面中的数据?", MsgBoxStyle.YesNoCancel, "桥梁荷载试验分析系统——BLT")
            If YN = 2 Then Exit Sub
            If YN = 6 Then SAVEDATA()
            MyFormsClose()
        End If
        UltraDockManager1.ControlPanes("截面1").Close()
        UltraDockManager1.ControlPanes("结构平面").Close()
        UltraDockManager1.ControlPanes("截面2").Close()

        daoxiandian_err = False

        FL = Mypic_Path + "\ElmeBex.bmp"
        ' FilePath is written by Open_filename each time a file is found, so the dialog starts in
        ' the folder of the last file opened.
        biao = GetPrivateFileString("Compatibility", "FilePath", FL)
        If Len(Trim(biao)) > 3 Then
            filename = biao

        End If
        For I = 1 To Len(filename)
            If Mid(filename, I, 1) = "\" Or Mid(filename, I, 1) = "/" Then XS = I
        Next
        ' Cut the last path to its folder for the dialog. With neither XS stays 0, the result
        ' is empty, and the dialog starts in My Documents.
        filename = Mid(filename, 1, XS)

cut:

        If Len(filename) < 3 Then
            FileOpen.InitialDirectory = My.Computer.FileSystem.SpecialDirectories.MyDocuments
        Else

            FileOpen.InitialDirectory = filename
        End If
        ' Several formats can be chosen. Open_filename receives the chosen path whatever its
        ' extension, and READDATAFILE reads it.
        filterText = "ALTAVEL数据文件 (*.BLT)|*.BLT|QLJC数据文件 (*.qjc)|*.qjc|GQJS数据文件 (*.gda)|*.gda"
        filterText = filterText & "|桥梁博士脚本文件 (*.dbs)|*.dbs|QJX数据文件 (*.QJX)|*.QJX|SBCC软件输出文件 (SBCCW.OUT)|SBCCW.OUT"
        filterText = filterText & "|SBNA数据文件 (*.sba)|*.sba"
        FileOpen.Filter = filterText
        If FileOpen.ShowDialog(Me) = DialogResult.OK Then
            filename = FileOpen.FileName
            Open_filename()
        End If
    End Sub
    Private Sub Open_filename()
        Dim f As Integer, I As Integer, XS As Integer
        Dim biao As String
        Dim ex As Exception
        Try
            f = FreeFile()
            ' Every exit below, including the missing-file branch and the Catch, calls PROSTOP to
            ' end what PROSTART began.
            PROSTART(107)


            If Len(filename) > 3 Then

                SAVEFILENAME = filename
                For I = 1 To Len(filename)
                    If Mid(filename, I, 1) = "\" Or Mid(filename, I, 1) = "/" Then XS = I
                Next

                ' OUTPath and SAVEFILENAME are set before the file is checked for existence, so a
                ' missing file still changes them.
                OUTPath = Mid(filename, 1, XS)
                If System.IO.File.Exists(filename) Then
                    biao = Mypic_Path + "\ElmeBex.bmp"
                    ' The path is stored before reading, so a file that fails to read is still the
                    ' starting folder next time.
                    WritePrivateFileString("Compatibility", "FilePath", filename, biao)

                    FileOpen(f, filename, OpenMode.Input)

                    READDATAFILE(f)

                    FileClose(f)

                    JGJS = 0              ' 改变3D 模型计数

                    VewOpen()
                Else
                    PROSTOP()
                    MsgBox("数据文件不存在：" & filename & ",请检查数据！", MsgBoxStyle.OkOnly, "桥梁荷载试验分析系统——BLT")
                    Exit Sub
                End If
                ToolStripStatusLabel.Text = "请选择要处理的数据或执行指令！"
                ' The bridge view is shown only when JED is positive.
                If Not JED <= 0 Then
                    PictureNew = True
                    qiaomianxi.MdiParent = Me
                    qiaomianxi.Show()
                    qiaomianxi.Focus()
                End If
                ' Only a file that was read reaches this call and goes to the top of the recent
                ' list.
                SaveFile5()

            End If


            ' Runs even when filename is 3 characters or shorter and nothing was opened.
            AliveControls()

            PROSTOP()
            Me.Cursor = Cursors.Default
        Catch ex
            ' Closes the file number opened above so a failed read does not leave it open.
            FileClose(f)
            PROSTOP()
            MsgBox("文件有误，请您检查！", MsgBoxStyle.OkOnly, "桥梁荷载试验分析系统——BLT")
            Exit Sub
        End Try
    End Sub
    Sub keep(ByVal k As Integer)
        Dim secondStart As Integer, secondNow As Integer
        ' Busy-waits until k seconds pass, using Second(Now), which runs from 0 to 59. The loop
        ' never yields, so the window does not repaint while it waits.
        secondStart = Second(Now)
        Do While Not secondNow - secondStart >= k
            secondNow = Second(Now)
            ' Handles the minute wrap by moving the start back 60. Example: start 58 and k = 3; at
            ' second 0 the start becomes -2, and at second 1 the difference is 3 and the loop
            ' ends.
            If secondNow < secondStart Then secondStart = secondStart - 60
        Loop
    End Sub
End Class
