' Provides a file-browsing form in which a folder tree fills a list of data files, filtered by the
' extension pattern in a combo box; clicking or keying through that list loads the chosen file
' into shared program state. After the list is filled, a background STA thread looks up each
' item's shell icon and posts it back through BeginInvoke. The shared reset event Event1 shows
' when that thread is running, so later tree or list changes wait for it to finish. A left click
' or an arrow key previews a file through Fileclick, while Enter or a double click opens it
' through ShowGong and then closes the form.
Option Explicit On
Imports ExpTreeLib
Imports System.IO
Imports System
Imports Microsoft.VisualBasic
Public Class Explorer
    ' <summary>
    '  Contains the folder tree and a list view of the data files.
    ' </summary>
    Dim testTime As DateTime
    ''' <summary>
    ''' Path of the list item last clicked or keyed. Fileclick and ShowGong read this field rather
    ''' than their argument, so callers set it first.
    ''' </summary>
    Dim str_path As String
    ''' <summary>
    ''' Starts signaled so the first wait passes at once. LoadLV1Images resets it and DoLoadLv sets
    ''' it again, so a wait blocks only while an icon thread runs. Being Shared, every instance of
    ''' the form uses this one event.
    ''' </summary>
    Private Shared Event1 As New System.Threading.ManualResetEvent(True)

    Private Sub CmdExitClick(ByVal sender As Object, ByVal e As EventArgs)
        mnuExitClick(sender, e)
    End Sub 'CmdExitClick

    Private Sub mnuExitClick(ByVal sender As Object, ByVal e As EventArgs)
        Me.Close()
    End Sub
    ''' <summary>
    ''' Reattaches the system image lists each time the list becomes visible, once with True and
    ''' once with False as the second argument.
    ''' </summary>
    Private Sub lv1_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lv1.VisibleChanged
        If lv1.Visible Then
            SystemImageListManager.SetListViewImageList(Me.lv1, True, False)
            SystemImageListManager.SetListViewImageList(Me.lv1, False, False)
        End If
    End Sub
    Private Sub FrmExplorerLike_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        ' When no saved layout exists under this form's name, a fixed arrangement is used instead:
        ' one pane is shown and three are closed.
        If LoadDockLayout(Me.Name.ToString) = False Then
            MainForm.UltraDockManager1.ControlPanes("截面1").Close()
            MainForm.UltraDockManager1.ControlPanes("结构立面").Show()
            MainForm.UltraDockManager1.ControlPanes("结构平面").Close()
            MainForm.UltraDockManager1.ControlPanes("截面2").Close()
        End If
        ' Shared display flags are reset on every activation, so MainForm.ReDraw starts from a
        ' fresh drawing state.
        DanYuanShow = JED + 1
        ZhiDianShow = 0
        GangJinShow = 0
        CaiLiaoShow = 0
        PictureNew = True
        SectWeb_YN = False
        FillYN = False
        SolidChange = False
        HZGK = 0
        YXX_YN = False
        BZYDSHU = 0
        MainForm.ReDraw()
        ' ReDim without Preserve drops the array's contents and leaves a single element at index
        ' 0.
        ReDim adjugN(0)
    End Sub

    Private Sub Explorer_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
        ' Saves under the same form-name key that LoadDockLayout reads in the Activated handler.
        SaveDocLayout(Me.Name.ToString)
    End Sub
    Private Sub FrmExplorerLike_DragLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.DragLeave
        ' The length test skips the reload when no data file name is held. On a read error the
        ' handle is closed and SaveFile5 is skipped.
        If Len(filename) > 1 Then
            f = FreeFile()
            Try
                FileOpen(f, filename, OpenMode.Input)
                READDATAFILE(f)
                FileClose(f)
                MainForm.SaveFile5()
            Catch ex As Exception
                FileClose(f)
            End Try
        End If
    End Sub
    Private Sub FrmExplorerLike_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Lets the form close even if the file cannot be read, because each failing step is
        ' skipped and the rest still run.
        On Error Resume Next
        If Len(filename) > 1 Then
            f = FreeFile()
            FileOpen(f, filename, OpenMode.Input)
            READDATAFILE(f)
            FileClose(f)
            MainForm.SaveFile5()
        End If
    End Sub
    Private Sub FrmExplorerLike_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.F1 Then
            Dim str As String
            ' The help file is expected beside the executable and is opened at its keyword index.
            str = System.IO.Path.GetDirectoryName(System.Windows.Forms.Application.ExecutablePath) + "\BLT.chm"
            Help.ShowHelp(Me, str, HelpNavigator.KeywordIndex, "文件信息")
        End If
    End Sub
    Private Sub Form1Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        ' Reads the last file path from the ini file in the program folder and opens the tree at
        ' that file's folder.
        Dim IniFileStr As String = ALTAVEL_Path + "\ALTAVEL.ini"
        Dim I, lastSlashPos As Integer
        Dim StrRW, KK As String
        If File.Exists(IniFileStr) Then
            StrRW = GetPrivateFileString("Compatibility", "File1", IniFileStr)
            ' Find the last backslash or slash so only the folder part is kept, e.g. "C:\Data\a.gda" gives
            ' "C:\Data\". With neither, lastSlashPos stays 0, KK is empty and nothing is expanded.
            For I = 1 To Len(StrRW)
                If Mid(StrRW, I, 1) = "\" Or Mid(StrRW, I, 1) = "/" Then lastSlashPos = I
            Next
            KK = Mid(StrRW, 1, lastSlashPos)
            If Directory.Exists(KK) Then ExpTree1.ExpandANode(KK)
        End If
    End Sub
    ''' <summary>
    ''' Runs on each tree selection. For the My Computer node only subfolders are gathered, so the
    ''' list ends up empty. For any other node the files are filtered by the combo box pattern.
    ''' </summary>
    Private Sub AfterNodeSelect(ByVal pathName As String, ByVal CSI As CShItem) Handles ExpTree1.ExpTreeNodeSelected
        Dim csiCol1 As ArrayList = New ArrayList
        Dim csiCol2 As ArrayList = New ArrayList
        Dim csiColFiles As ArrayList = New ArrayList
        If CSI.DisplayName.Equals(CShItem.strMyComputer) Then
            csiCol1 = CSI.GetDirectories(True)
        Else
            csiCol1 = CSI.GetDirectories(True)

            csiColFiles = CSI.GetFiles()
            If ComboBox1.Text <> "*.*" Then
                For Each Csi_temp As CShItem In csiColFiles
                    ' Substring(1) drops the leading asterisk, so a pattern such as "*.dat"
                    ' matches any path ending in ".dat", ignoring case.
                    If Csi_temp.Path.ToLower.EndsWith(ComboBox1.Text.ToLower.Substring(1)) Then
                        csiCol2.Add(Csi_temp)
                    End If
                Next
            Else
                csiCol2 = csiColFiles
            End If
        End If
        Dim upper As Integer = csiCol2.Count
        ' Waits for any earlier icon thread to finish, so that thread is not walking lv1.Items
        ' while they are cleared and refilled below.
        Event1.WaitOne()
        If upper > 0 Then
            csiCol1.Sort()
            csiCol2.Sort()
            Dim csiCol As ArrayList = New ArrayList(upper)
            csiCol.AddRange(csiCol2)
            Me.lv1.BeginUpdate()
            Me.lv1.Items.Clear()
            For Each csiItem As CShItem In csiCol
                Dim li As ListViewItem = New ListViewItem(csiItem.DisplayName)
                With li
                    If (csiItem.IsDisk = False) And (csiItem.IsFileSystem = True) And (csiItem.IsFolder = False) Then
                        ' Sizes above 1024 bytes are shown in KB, e.g. 3072 bytes becomes "3 KB".
                        ' Exactly 1024 stays in bytes as "1024 Bytes".
                        If csiItem.Length > 1024 Then
                            .SubItems.Add(Format(csiItem.Length / 1024, "#,### KB"))
                        Else
                            .SubItems.Add(Format(csiItem.Length, "##0 Bytes"))
                        End If
                    Else
                        .SubItems.Add("")
                    End If
                    .SubItems.Add(csiItem.TypeName)
                    If csiItem.IsDisk = True Then
                        .SubItems.Add("")
                    Else
                        If csiItem.LastWriteTime = testTime Then
                            .SubItems.Add("")
                        Else
                            .SubItems.Add(csiItem.LastWriteTime)
                        End If
                    End If
                    ' The CShItem is kept in Tag so the mouse and key handlers and DoLoadLv can
                    ' read it back.
                    .Tag = csiItem

                End With
                Me.lv1.Items.Add(li)
            Next
            Me.lv1.EndUpdate()
            ' Icons are filled in on another thread after EndUpdate, so the list shows before the
            ' shell lookups finish.
            LoadLV1Images()
        Else
            Me.lv1.Items.Clear()
        End If
        ' My Computer is not written to the ini file.
        If CSI.DisplayName.Equals(CShItem.strMyComputer) Then
            Exit Sub
        End If
        Dim IniFileStr As String = My.Computer.FileSystem.SpecialDirectories.MyDocuments + "\ALTAVEL.ini"
        ' Stores the selected folder under the Compatibility/Path key of an ini file in My
        ' Documents.
        WritePrivateFileString("Compatibility", "Path", CSI.Path, IniFileStr)
    End Sub
    Private Sub CmdRefreshClick(ByVal sender As Object, ByVal e As System.EventArgs)
        If Not (Me.ExpTree1.SelectedItem Is Nothing) Then
            Me.ExpTree1.RefreshTree(Nothing)
        End If
    End Sub
    Private Sub LoadLV1Images()
        Dim loadThread As System.Threading.Thread
        Dim ts As System.Threading.ThreadStart = New System.Threading.ThreadStart(AddressOf Me.DoLoadLv)
        loadThread = New System.Threading.Thread(ts)
        ' The worker uses a single-threaded apartment, the model that shell calls require.
        loadThread.SetApartmentState(System.Threading.ApartmentState.STA)
        ' Resets the event before Start, so a wait that runs right after Start already blocks.
        Event1.Reset()
        loadThread.Start()
    End Sub
    Private Sub DoLoadLv()
        Try
            If lv1.Items.Count = 0 Then Exit Sub
            Dim li As ListViewItem
            For Each li In lv1.Items
                Dim item As ListViewItem = li
                Dim idx As Integer = SystemImageListManager.GetIconIndex(li.Tag, False)
                ' Copying into item and idx gives each lambda its own values. BeginInvoke queues
                ' the change without waiting, so this loop never blocks on a UI thread that is
                ' itself waiting on Event1.
                lv1.BeginInvoke(New MethodInvoker(Sub() item.ImageIndex = idx))
            Next
        Finally
            ' Signals the event in Finally, so waiters are released even after an early exit or an
            ' exception.
            Event1.Set()
        End Try
    End Sub
    ''' <summary>
    ''' Fills the list with the files in strDir that match strExtend, looking up each icon on the
    ''' calling thread, so Event1 plays no part here.
    ''' </summary>
    Private Sub ShowFiles(ByVal strDir As String, ByVal strExtend As String)
        Dim csiCol1 As ArrayList = New ArrayList
        Dim csiColFiles As ArrayList = New ArrayList
        Dim csi As CShItem = New CShItem(strDir)
        csiColFiles = csi.GetFiles(strDir, strExtend)
        For Each Csi_temp As CShItem In csiColFiles
            Dim _temp As CShItem = New CShItem(Csi_temp.Path)
            csiCol1.Add(_temp)
        Next
        Me.lv1.BeginUpdate()
        Me.lv1.Items.Clear()
        For Each fileItem As CShItem In csiColFiles
            Dim li As ListViewItem = New ListViewItem(fileItem.DisplayName)
            With li
                If (fileItem.IsDisk = False) And (fileItem.IsFileSystem = True) And (fileItem.IsFolder = False) Then
                    If fileItem.Length > 1024 Then
                        .SubItems.Add(Format(fileItem.Length / 1024, "#,### KB"))
                    Else
                        .SubItems.Add(Format(fileItem.Length, "##0 Bytes"))
                    End If
                Else
                    .SubItems.Add("")
                End If
                .SubItems.Add(fileItem.TypeName)
                If fileItem.IsDisk = True Then
                    .SubItems.Add("")
                Else
                    If fileItem.LastWriteTime = testTime Then
                        .SubItems.Add("")
                    Else
                        .SubItems.Add(fileItem.LastWriteTime)
                    End If
                End If
                .ImageIndex = SystemImageListManager.GetIconIndex(fileItem)
                .Tag = fileItem
            End With
            Me.lv1.Items.Add(li)
        Next
        Me.lv1.EndUpdate()
    End Sub
    Private Sub CmdExpandTestClick(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim str_path As String = "E:\Projects\Sample\MAIN"
        Me.ExpTree1.ExpandANode(str_path)
    End Sub
    Private Sub lv1_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs)

    End Sub
    Private Sub ComboBox1_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox1.SelectedIndexChanged
        If Not (Me.ExpTree1.SelectedItem Is Nothing) Then
            Me.ExpTree1.RefreshTree(Nothing)
        End If
        lv1.Refresh()
    End Sub
    Private Sub lv1_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lv1.MouseUp
        On Error Resume Next
        ' The click must land on an item and something must be selected. The first selected item
        ' is then used, which is not necessarily the one under the pointer.
        Dim li As ListViewItem = lv1.GetItemAt(e.X, e.Y)
        If IsNothing(li) Then
            Exit Sub
        End If
        If IsNothing(lv1.SelectedItems) OrElse lv1.SelectedItems.Count < 1 Then
            Exit Sub
        End If

        Dim csi As CShItem = CType(lv1.SelectedItems(0).Tag, CShItem)
        If csi.IsFolder Then
            If e.Button = Windows.Forms.MouseButtons.Right Then
                ' A right click makes the folder the tree root, and a left click expands it; both
                ' wait first so a running icon thread is not disturbed.
                Event1.WaitOne()
                ExpTree1.RootItem = csi
            ElseIf e.Button = Windows.Forms.MouseButtons.Left Then
                Event1.WaitOne()
                ExpTree1.ExpandANode(csi)
            End If
        Else
            If e.Button = Windows.Forms.MouseButtons.Left Then
                ' str_path is set first because Fileclick copies str_path, not its argument, into
                ' filename.
                str_path = csi.Path
                Fileclick(str_path)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Loads a data file for preview: it reads the file, stores OUTPath and redraws the main form.
    ''' The file's last four characters are then replaced, so "C:\d\a.gda" becomes "C:\d\a.BLT". Any
    ''' error jumps to label 100, which closes the handle and shows a message.
    ''' </summary>
    Public Sub Fileclick(ByVal PathStr As String)
        Dim ispiz As Integer
        f = FreeFile()
        On Error GoTo 100
        If PathStr <> "" Then
            FileOpen(f, PathStr, OpenMode.Input)
            filename = str_path
            READDATAFILE(f)
            FileClose(f)

            OUTPath = PathStr
            PictureNew = True
            MainForm.ReDraw()
            ispiz = Len(filename)
            filename = Mid(filename, 1, ispiz - 4) + ".BLT"
        Else
            MsgBox("没有文件可供选择 ！", vbOKOnly, "桥梁荷载试验分析系统——BLT")
        End If
        ' Leaves before the error label, so a successful load shows no message.
        Exit Sub
100:
        FileClose(f)
        MsgBox("数据文件错，请另选其它文件 ！", vbOKOnly, "桥梁荷载试验分析系统——BLT")
    End Sub

    ''' <summary>
    ''' Opens the file at str_path as the working data set. It sets filename and SAVEFILENAME, reads
    ''' the data and clears JGJS, then shows qiaomianxi as an MDI child of MainForm. Errors go to
    ''' L0, which closes the handle and shows a message.
    ''' </summary>
    Private Sub ShowGong()
        Dim j As Integer
        On Error GoTo L0

        Dim ifhzg As Integer
        f = FreeFile()
        If str_path <> "" Then
            filename = str_path
            SAVEFILENAME = filename
            FileOpen(f, filename, OpenMode.Input)
            READDATAFILE(f)
            FileClose(f)
            JGJS = 0

            For ifhzg = 1 To Len(filename)
                If Mid(filename, ifhzg, 1) = "\" Or Mid(filename, ifhzg, 1) = "/" Then j = ifhzg
            Next
            ' OUTPath keeps the folder with its trailing slash, e.g. "C:\d\" from "C:\d\a.gda".
            OUTPath = Mid(filename, 1, j)

            MainForm.VewOpen()
            qiaomianxi.MdiParent = MainForm
            qiaomianxi.Show()
            ' The form is hidden here; the Enter and double-click handlers close it right after
            ' ShowGong returns.
            Me.Hide()
            MainForm.AliveControls()
        Else
            MsgBox("没有文件可供选择 ！", vbOKOnly, "桥梁荷载试验分析系统——BLT")
        End If
        Exit Sub
L0:
        FileClose(f)
        MsgBox("数据文件错，请另选其它文件 ！", vbOKOnly, "桥梁荷载试验分析系统——BLT")
    End Sub

    Private Sub lv1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles lv1.KeyDown
        If e.KeyCode = Keys.Enter Then
            ' Closing raises FormClosing, which reads the file named by filename again and calls
            ' SaveFile5.
            ShowGong()
            Me.Close()
        End If
    End Sub
    Private Sub lv1_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles lv1.KeyUp
        ' Arrow keys preview the newly selected item. A folder is first made the tree root, and
        ' Fileclick then still runs on its path.
        If e.KeyCode = Keys.Down Or e.KeyCode = Keys.Up Then
            If Not IsNothing(lv1.SelectedItems) Then
                If lv1.SelectedItems.Count < 1 Then
                    Exit Sub
                End If
                Dim csi As CShItem = CType(lv1.SelectedItems(0).Tag, CShItem)
                If csi.IsFolder Then
                    Event1.WaitOne()
                    ExpTree1.RootItem = csi
                End If
                str_path = csi.Path
                Fileclick(str_path)
            End If
        End If
    End Sub
    Private Sub lv1_MouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lv1.MouseDoubleClick
        ' Opens the file and closes the form, the same as pressing Enter in the list.
        ShowGong()
        Me.Close()
    End Sub

    Private Sub lv1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lv1.SelectedIndexChanged

    End Sub

    Private Sub Picture1Click(ByVal sender As Object, ByVal e As EventArgs)

    End Sub
End Class
