''' <summary>
''' Edits a table of rows held in mainprog. The grid QCLX shows one row per entry, TextQCLX holds
''' the row count, and preset buttons fill the selected row. FormLoad copies mainprog.QCLXZS and
''' mainprog.QCLXD into the grid, and Enterexit copies the grid back and derives mainprog.QCLXI from
''' it. Activation loads the grid and takes a backup into Assistance: restore copies that backup
''' back, and save commits the grid and retakes the backup. is_Change_Data is set when a new count
''' is entered and cleared by a successful commit; while it is set, deactivation offers to commit
''' and call READWRITE.SAVEBAK.
''' </summary>
Public Class SYhezaiDef
    ''' <summary>
    ''' Set only by pressing Enter in TextQCLX, so edits made only in grid cells leave it False and
    ''' no save prompt appears on deactivation.
    ''' </summary>
    Public is_Change_Data As Boolean
    Private Sub TextQCLX_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextQCLX.KeyDown

        mainprog.ww = 303
        If e.KeyCode = Keys.Enter Then
            ' Setting the flag before the resize means the prompt on deactivation appears even if
            ' the entered text later fails to convert.
            is_Change_Data = True
            QCLXChange()
        End If

    End Sub
    Private Sub QCLXChange()
        Dim i As Integer, J As Integer
        ' The empty-text check runs under Resume Next; after it, a non-numeric count from CInt
        ' jumps to the message box instead.
        On Error Resume Next
        If TextQCLX.Text = "" Then Exit Sub
        On Error GoTo ERROR_handle
        ' If the grid already has the requested number of rows, nothing changes and existing row
        ' labels are kept.
        If (QCLX.RowCount + 1) = (CInt(TextQCLX.Text) + 1) Then Exit Sub
        QCLX.RowCount = CInt(TextQCLX.Text)
        Dim K As Integer
        ' K is the smaller of the stored count and the new count. For example, with QCLXZS = 3 and
        ' a new count of 5, K = 3 and rows 4 and 5 get the labels "4" and "5".
        K = If(mainprog.QCLXZS > CInt(TextQCLX.Text), CInt(TextQCLX.Text), mainprog.QCLXZS)

        For i = K + 1 To CInt(TextQCLX.Text)
            READWRITE.SetText(QCLX, i, 0, CStr(i))
        Next i
        Exit Sub
ERROR_handle:
        MsgBox("输入数据有误 !", vbOKOnly, "桥梁荷载试验分析系统——BLT")
        Exit Sub
    End Sub
    Private Sub QiChe20BClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles QiChe20B.Click
        Dim i As Integer, K As Integer
        On Error Resume Next
        ' Row numbers given to READWRITE are treated as one-based, so the grid's zero-based
        ' CurrentRow.Index is shifted by one. Resume Next keeps the click silent if any call
        ' fails.
        K = (QCLX.CurrentRow.Index + 1)
        READWRITE.SetText(QCLX, K, 1, 1.8)
        READWRITE.SetText(QCLX, K, 2, 70)
        READWRITE.SetText(QCLX, K, 3, 4)
        READWRITE.SetText(QCLX, K, 4, 130)
        For i = 5 To 10
            READWRITE.SetText(QCLX, K, i, 0)
        Next i
        ' Column 11 holds the sum of the even columns divided by 10, matching what FormLoad
        ' computes: (70 + 130) / 10 = 20.
        READWRITE.SetText(QCLX, K, 11, 20)
    End Sub

    Private Sub QiChe20ZClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles QiChe20Z.Click
        Dim i As Integer, K As Integer
        On Error Resume Next
        K = (QCLX.CurrentRow.Index + 1)
        READWRITE.SetText(QCLX, K, 1, 1.8)
        READWRITE.SetText(QCLX, K, 2, 60)
        READWRITE.SetText(QCLX, K, 3, 4)
        READWRITE.SetText(QCLX, K, 4, 120)
        READWRITE.SetText(QCLX, K, 5, 1.4)
        READWRITE.SetText(QCLX, K, 6, 120)
        For i = 7 To 10
            READWRITE.SetText(QCLX, K, i, 0)
        Next i
        ' Worked check: (60 + 120 + 120) / 10 = 30.
        READWRITE.SetText(QCLX, K, 11, 30)
    End Sub

    Private Sub QiChe20CClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles QiChe20C.Click
        On Error Resume Next
        Dim K As Integer
        K = (QCLX.CurrentRow.Index + 1)
        READWRITE.SetText(QCLX, K, 1, 1.8)
        READWRITE.SetText(QCLX, K, 2, 30)
        READWRITE.SetText(QCLX, K, 3, 3)
        READWRITE.SetText(QCLX, K, 4, 120)
        READWRITE.SetText(QCLX, K, 5, 1.4)
        READWRITE.SetText(QCLX, K, 6, 120)
        READWRITE.SetText(QCLX, K, 7, 7)
        READWRITE.SetText(QCLX, K, 8, 140)
        READWRITE.SetText(QCLX, K, 9, 1.4)
        READWRITE.SetText(QCLX, K, 10, 140)
        ' This preset fills all five pairs, so Enterexit sets QCLXI to 5 for this row. Column 11
        ' is (30 + 120 + 120 + 140 + 140) / 10 = 55.
        READWRITE.SetText(QCLX, K, 11, 55)
    End Sub

    Private Sub QiChe10Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles QiChe10.Click
        Dim i As Integer, K As Integer
        On Error Resume Next
        K = (QCLX.CurrentRow.Index + 1)
        READWRITE.SetText(QCLX, K, 1, 1.8)
        READWRITE.SetText(QCLX, K, 2, 30)
        READWRITE.SetText(QCLX, K, 3, 4)
        READWRITE.SetText(QCLX, K, 4, 70)
        For i = 5 To 10
            READWRITE.SetText(QCLX, K, i, 0)
        Next i
        READWRITE.SetText(QCLX, K, 11, 10)
    End Sub

    Private Sub GuaChe120Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GuaChe120.Click
        Dim i As Integer, K As Integer
        On Error Resume Next
        K = (QCLX.CurrentRow.Index + 1)
        READWRITE.SetText(QCLX, K, 1, 2.7)
        READWRITE.SetText(QCLX, K, 2, 300)
        READWRITE.SetText(QCLX, K, 3, 1.2)
        READWRITE.SetText(QCLX, K, 4, 300)
        READWRITE.SetText(QCLX, K, 5, 4)
        READWRITE.SetText(QCLX, K, 6, 300)
        READWRITE.SetText(QCLX, K, 7, 1.2)
        READWRITE.SetText(QCLX, K, 8, 300)
        For i = 9 To 10
            READWRITE.SetText(QCLX, K, i, 0)
        Next i
        ' Uses four pairs; the fifth pair is zeroed. Column 11 is (300 × 4) / 10 = 120.
        READWRITE.SetText(QCLX, K, 11, 120)
    End Sub

    Private Sub GuaChe100Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GuaChe100.Click
        Dim i As Integer, K As Integer
        On Error Resume Next
        K = (QCLX.CurrentRow.Index + 1)
        READWRITE.SetText(QCLX, K, 1, 2.7)
        READWRITE.SetText(QCLX, K, 2, 250)
        READWRITE.SetText(QCLX, K, 3, 1.2)
        READWRITE.SetText(QCLX, K, 4, 250)
        READWRITE.SetText(QCLX, K, 5, 4)
        READWRITE.SetText(QCLX, K, 6, 250)
        READWRITE.SetText(QCLX, K, 7, 1.2)
        READWRITE.SetText(QCLX, K, 8, 250)
        For i = 9 To 10
            READWRITE.SetText(QCLX, K, i, 0)
        Next i
        READWRITE.SetText(QCLX, K, 11, 100)
    End Sub

    Private Sub GuaChe80Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GuaChe80.Click
        Dim i As Integer, K As Integer
        On Error Resume Next
        K = (QCLX.CurrentRow.Index + 1)
        READWRITE.SetText(QCLX, K, 1, 2.7)
        READWRITE.SetText(QCLX, K, 2, 200)
        READWRITE.SetText(QCLX, K, 3, 1.2)
        READWRITE.SetText(QCLX, K, 4, 200)
        READWRITE.SetText(QCLX, K, 5, 4)
        READWRITE.SetText(QCLX, K, 6, 200)
        READWRITE.SetText(QCLX, K, 7, 1.2)
        READWRITE.SetText(QCLX, K, 8, 200)
        For i = 9 To 10
            READWRITE.SetText(QCLX, K, i, 0)
        Next i
        READWRITE.SetText(QCLX, K, 11, 80)
    End Sub

    Private Sub QiChe15Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles QiChe15.Click
        Dim i As Integer, K As Integer
        On Error Resume Next
        K = (QCLX.CurrentRow.Index + 1)
        READWRITE.SetText(QCLX, K, 1, 1.8)
        READWRITE.SetText(QCLX, K, 2, 50)
        READWRITE.SetText(QCLX, K, 3, 4)
        READWRITE.SetText(QCLX, K, 4, 100)
        For i = 5 To 10
            READWRITE.SetText(QCLX, K, i, 0)
        Next i
        READWRITE.SetText(QCLX, K, 11, 15)
    End Sub

    Private Sub Command6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Command6.Click
        HotKey(Keys.E)
    End Sub
    ''' <summary>
    ''' Single dispatcher shared by buttons and keys. C opens the Copy dialog and then commits. E
    ''' commits, reloads the grid, retakes the backup and confirms. F restores the backup and
    ''' reloads. F1 opens the help index.
    ''' </summary>
    Public Sub HotKey(ByRef KeyCode As Integer)
        On Error Resume Next
        If KeyCode = Keys.C Then
            Dim x As New Copy()
            x.ShowDialog()
            Call Enterexit()
        End If
        If KeyCode = Keys.E Then
            ' The reload and backup happen only when the commit succeeded, so a failed commit
            ' keeps the previous backup for F.
            If Enterexit() = True Then
                FormLoad()
                BackupSJHZ()
                MsgBox("当前页面数据已经保存 !", vbOKOnly, "桥梁荷载试验分析系统——BLT")
            End If
        End If
        If KeyCode = Keys.F Then
            ' Restore must come before FormLoad because FormLoad redraws the grid from mainprog.
            RestoreSJHZ()
            FormLoad()
        End If
        If KeyCode = Keys.F1 Then
            Dim helpfile As String = System.IO.Path.GetDirectoryName(Application.ExecutablePath) + "\BLT.chm"
            Help.ShowHelp(Command8, helpfile, HelpNavigator.KeywordIndex, "定义试验荷载")
        End If
    End Sub
    Private Function Enterexit() As Boolean
        Dim i As Integer, j As Integer
        Dim k As Integer
        ' Stays False if any conversion or read fails, because the handler exits without assigning
        ' it again.
        Enterexit = False
        On Error GoTo ERROR_handle
        k = CInt(TextQCLX.Text)
        ' Resizes the grid first so that rows 1..k exist before they are read.
        If k <> QCLX.RowCount Then
            QCLXChange()
        End If
        If k <> mainprog.QCLXZS Then
            ' ReDim without Preserve clears both arrays. The loops below refill columns 1 to 10 of
            ' QCLXD for every row; column 0 and row 0 stay unused.
            ReDim mainprog.QCLXD(0 To k, 0 To 10)
            ReDim mainprog.QCLXI(0 To k)
        End If
        For i = 1 To k
            For j = 1 To 10
                mainprog.QCLXD(i, j) = READWRITE.GetFloat(QCLX, i, j)
            Next j
        Next i
        mainprog.QCLXZS = k
        ' For each row, QCLXI gets the highest pair index j whose even column 2j is nonzero. For
        ' example, with loads only in columns 2, 4 and 6, QCLXI is 3.
        For i = 1 To mainprog.QCLXZS
            For j = 1 To 5
                If mainprog.QCLXD(i, 2 * j) <> 0 Then
                    mainprog.QCLXI(i) = j
                End If
            Next j
        Next i
        is_Change_Data = False
        ' Returns before the label, so the handler runs only when an error jumps to it.
        Return True
ERROR_handle:
        MsgBox("输入数据有误 !", vbOKOnly, "桥梁荷载试验分析系统——BLT")
        Exit Function
    End Function
    Public Sub FormLoad()
        Dim i As Integer
        Dim Row, column As Integer
        On Error Resume Next
        mainprog.ww = 303
        ' Setting the text from code does not raise KeyDown, so QCLXChange is not triggered here.
        TextQCLX.Text = CStr(mainprog.QCLXZS)

        QCLX.RowCount = mainprog.QCLXZS


        For i = 1 To mainprog.QCLXZS
            READWRITE.SetText(QCLX, i, 0, CStr(i))
            For Row = 1 To 10
                READWRITE.SetText(QCLX, i, Row, CStr(mainprog.QCLXD(i, Row)))
            Next
            ' Column 11 is not stored in QCLXD. It is recomputed on every load as the sum of
            ' columns 2, 4, 6, 8 and 10 divided by 10.
            READWRITE.SetText(QCLX, i, 11, CStr((mainprog.QCLXD(i, 2) + mainprog.QCLXD(i, 4) + mainprog.QCLXD(i, 6) + mainprog.QCLXD(i, 8) + mainprog.QCLXD(i, 10)) / 10))
        Next i
    End Sub
    Public Sub BackupSJHZ()
        Assistance.QCLXZSB = mainprog.QCLXZS
        ' The count and the array are copied as a pair. Clone gives the backup its own array, so
        ' later writes to QCLXD do not alter it. QCLXI is not backed up.
        Assistance.QCLXDB = If(mainprog.QCLXD Is Nothing, Nothing, mainprog.QCLXD.Clone())
    End Sub
    Public Sub RestoreSJHZ()
        mainprog.QCLXZS = Assistance.QCLXZSB
        ' Cloning again on restore keeps the backup intact for a second restore.
        mainprog.QCLXD = If(Assistance.QCLXDB Is Nothing, Nothing, Assistance.QCLXDB.Clone())
    End Sub
    Private Sub Command1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Command1.Click
        HotKey(Keys.F)
    End Sub

    Private Sub Command11_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Command11.Click
        HotKey(Keys.C)
    End Sub

    Private Sub SYhezaiDef_Activated(sender As Object, e As System.EventArgs) Handles MyBase.Activated
        If (mainprog.LoadDockLayout(Me.Name.ToString) = False) Then
            MainForm.UltraDockManager1.ControlPanes("截面1").Close()
            MainForm.UltraDockManager1.ControlPanes("结构立面").Show()
            MainForm.UltraDockManager1.ControlPanes("结构平面").Close()
            MainForm.UltraDockManager1.ControlPanes("截面2").Close()
        End If

        ' Sizes the panels from control dimensions so the buttons stay fully visible.
        SplitContainer1.SplitterDistance = Command8.Width + 11
        SplitContainer3.SplitterDistance = QiChe10.Height + 6

        ' Resets shared drawing and selection state in mainprog before MainForm.ReDraw uses it.
        mainprog.SectWeb_YN = True
        mainprog.FillYN = False
        mainprog.SolidChange = False
        mainprog.SolidChange = False
        mainprog.FillYN = False
        mainprog.CurrentKJJM = 0
        mainprog.GangJinShow = 0
        mainprog.CaiLiaoShow = 0
        mainprog.Currentrowindex = 0
        mainprog.Currentrowindex2 = 0
        mainprog.HZGK = 0
        mainprog.YXX_YN = False

        mainprog.BZYDSHU = 0
        mainprog.PictureNew = True
        mainprog.PictureNewS1 = True
        mainprog.PictureNewS2 = True
        mainprog.PictureNewPM = True
        MainForm.ReDraw()

        ' Loading and then backing up makes the activation-time data the target of a later
        ' restore.
        Me.FormLoad()
        Me.BackupSJHZ()
    End Sub

    Private Sub SYhezaiDef_Deactivate(sender As Object, e As System.EventArgs) Handles MyBase.Deactivate
        mainprog.SaveDocLayout(Me.Name.ToString)
        ' The layout is saved on every deactivation; the data prompt appears only when the flag is
        ' still set. Choosing No leaves the flag set, so the prompt returns next time.
        If is_Change_Data = True Then
            If MsgBox("是否保存当前页面修改？", vbYesNo, "桥梁荷载试验分析系统——BLT") = vbYes Then
                Call Enterexit()
                Call READWRITE.SAVEBAK()
            End If
        End If
    End Sub

    Private Sub SYhezaiDef_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        If e.KeyCode = Keys.F1 Then
            HotKey(Keys.F1)
        End If
    End Sub

    Private Sub Command8_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Command8.Click
        HotKey(Keys.F1)
    End Sub
End Class
