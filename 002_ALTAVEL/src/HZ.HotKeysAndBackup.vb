' Handles the keyboard shortcuts of the load-arrangement form and keeps a snapshot of all load
' data so the page can be reverted. HotKey branches on the key code and on mainprog.ww, which
' selects the active grid: 301 for JZZLXX, 302 for QCHZXX and 305 for JBHZXX. The E key saves the
' page and then calls BackupHZ, so the snapshot fields hold the last saved state. The F key calls
' RestoreHZ to copy that snapshot back into the shared arrays and then reloads the form.
Imports ALTAVEL.mainprog
Imports System.IO
Partial Public Class HZ
    Inherits System.Windows.Forms.Form

    Public WithEvents Label1 As System.Windows.Forms.Label
    Public WithEvents Button2 As System.Windows.Forms.Button

    Private Sub HotKey(ByRef KeyCode As Integer)
        is_Change_Data = True
        Dim i, j As Integer
        Dim XGL As XGL
        Dim Copy As Copy

        If KeyCode = 0 Then
            ' Any error in the column edit jumps to L0, which reports bad input and leaves without
            ' writing to the grid.
            On Error GoTo L0
            ' Ltemp holds one value per grid row at index row-1, so rows 1..row go to indices
            ' 0..row-1. Whatever XGL leaves in Ltemp is what gets written back below.
            ReDim Ltemp(row)
            If mainprog.ww = 301 Then
                ' Column 5 of grid 301 is not edited in the dialog. The user can copy row 1's
                ' value to every other row, for example with row=4 rows 2, 3 and 4 take row 1's
                ' code and lfx text.
                If mainprog.col = 5 Then
                    If MsgBox("方向是否都与集中荷载 1 相同，即：" & lfx(JZZLXXI(1, HZGK)) & " ?", MsgBoxStyle.YesNo, "桥梁荷载试验分析系统——BLT") = MsgBoxResult.Yes Then
                        For i = 2 To row
                            JZZLXXI(i, HZGK) = JZZLXXI(1, HZGK)
                            SetText(JZZLXX, i, col, lfx(JZZLXXI(i, HZGK)))
                        Next
                    End If
                    Exit Sub
                Else
                    For i = 1 To row
                        Ltemp(i - 1) = GetText(JZZLXX, i, col)
                    Next
                    ' CW is the grid's column header plus a load label and number, built before
                    ' the dialog opens.
                    CW = JZZLXX.Columns(col).HeaderCell.Value & "(集中荷载" & JZLShow & ")"
                End If
            End If
            If mainprog.ww = 302 Then
                Dim Qflag As Integer
                If mainprog.col = 2 Then
                    ' Any stored value other than 1 is shown through cfx as 0, both here and in
                    ' the copy loop below.
                    If mainprog.QCHZXXI(1, 2, HZGK) = 1 Then
                        Qflag = 1
                    Else
                        Qflag = 0
                    End If
                    If MsgBox("方向是否都与汽车荷载 1 相同，即：" & cfx(Qflag) & " ?", MsgBoxStyle.YesNo, "桥梁荷载试验分析系统——BLT") = MsgBoxResult.Yes Then
                        For i = 2 To row
                            mainprog.QCHZXXI(i, 2, HZGK) = mainprog.QCHZXXI(1, 2, HZGK)
                            If mainprog.QCHZXXI(i, 2, HZGK) = 1 Then
                                Qflag = 1
                            Else
                                Qflag = 0
                            End If
                            SetText(QCHZXX, i, col, cfx(Qflag))
                        Next
                    End If
                    Exit Sub
                Else
                    For i = 1 To row
                        Ltemp(i - 1) = GetText(QCHZXX, i, col)
                    Next i
                    CW = QCHZXX.Columns(col).HeaderCell.Value & "(汽车荷载" & QCShow & ")"
                End If
            End If
            If mainprog.ww = 305 Then
                For j = 1 To row
                    Ltemp(j - 1) = GetText(JBHZXX, j, col)
                Next j
                CW = JBHZXX.Columns(col).HeaderCell.Value & "(均布荷载" & JBshow & ")"
            End If

            XGL = New XGL
            XGL.ShowDialog()
            ' Writes the dialog's values back to the grid in order, rounding each one for display.
            For j = 1 To row
                If mainprog.ww = 301 Then
                    SetText(JZZLXX, j, col, Format(Ltemp(j - 1), "0.000"))
                End If
                ' Column 1 of QCHZXX is shown with no decimals, while the other columns show
                ' three, so 2.5 becomes "2.500" there.
                If mainprog.ww = 302 And mainprog.col = 1 Then
                    SetText(QCHZXX, j, col, Format(Ltemp(j - 1), "0"))
                End If
                If mainprog.ww = 302 And mainprog.col > 1 Then
                    SetText(QCHZXX, j, col, Format(Ltemp(j - 1), "0.000"))
                End If
                If mainprog.ww = 305 Then
                    SetText(JBHZXX, j, col, Format(Ltemp(j - 1), "0.000"))
                End If
            Next
            ' Puts back the saved cursor position so the column loop does not leave row and col
            ' pointing elsewhere.
            mainprog.row = mainprog.row2
            mainprog.col = mainprog.col2
            Label1.Focus()
            Exit Sub
L0:         MsgBox("输入数据有误 !", MsgBoxStyle.OkOnly, "桥梁荷载试验分析系统——BLT")
            Exit Sub
        End If
        ' From here on, errors are skipped silently, so a failing grid call leaves the row count
        ' text unchanged rather than raising.
        On Error Resume Next '添加热键新增行元素2004/02
        ' After adding or deleting a row, the matching count box is synced with the grid's new
        ' RowCount.
        If KeyCode = Keys.I Then
            If mainprog.ww = 301 Then
                AddGridline(JZZLXX)
                Label1.Focus()
                Text2.Text = JZZLXX.RowCount
            End If
            If mainprog.ww = 302 Then
                AddGridline(QCHZXX)
                Label1.Focus()
                Text1.Text = QCHZXX.RowCount
            End If
            If mainprog.ww = 305 Then
                AddGridline(JBHZXX)
                Label1.Focus()
                Text5.Text = JBHZXX.RowCount
            End If
        End If
        If KeyCode = Keys.D Then
            If mainprog.ww = 301 Then
                DelGridline(JZZLXX)
                Label1.Focus()
                Text2.Text = JZZLXX.RowCount
            End If
            If mainprog.ww = 302 Then
                DelGridline(QCHZXX)
                Label1.Focus()
                Text1.Text = QCHZXX.RowCount
            End If
            If mainprog.ww = 305 Then
                DelGridline(JBHZXX)
                Label1.Focus()
                Text5.Text = JBHZXX.RowCount
            End If
        End If
        If KeyCode = Keys.C Then
            ' Copying is only offered when ww lies between 301 and 303.
            If ww < 301 Or ww > 303 Then
                MsgBox("请选择需复制项目表!", MsgBoxStyle.OkOnly, "桥梁荷载试验分析系统——BLT")
                Exit Sub
            End If
            Copy = New Copy
            Copy.ShowDialog()
            ' The main form is redrawn only when Enterexit(False) returns True after the copy
            ' dialog.
            If Enterexit(False) Then My.Forms.MainForm.ReDraw()
        End If
        ' The saved cursor position is put back before saving. A snapshot is taken only when
        ' Enterexit(True) succeeds, so a later F key reverts to this save.
        If KeyCode = Keys.E Then
            mainprog.row = mainprog.row2
            mainprog.col = mainprog.col2
            If Enterexit(True) Then
                BackupHZ()
                My.Forms.MainForm.ReDraw()
                MsgBox("当前页面数据已经保存 !", MsgBoxStyle.OkOnly, "桥梁荷载试验分析系统——BLT")
            End If
        End If
        If KeyCode = Keys.F Then
            ' Answering No leaves the data untouched. Otherwise the snapshot replaces the live
            ' arrays and FormLoad rebuilds the page from them.
            If MsgBox("是否确定还原本页面数据？", MsgBoxStyle.YesNo, "桥梁荷载试验分析系统——BLT") = MsgBoxResult.No Then Exit Sub
            RestoreHZ()
            FormLoad()
        End If
        If KeyCode = Keys.F1 Then
            Dim HelpFile As String
            ' The help file is looked up next to the running executable.
            HelpFile = Path.GetDirectoryName(Application.ExecutablePath) & "\BLT.chm"
            Help.ShowHelp(Button2, HelpFile, HelpNavigator.KeywordIndex, "试验荷载布置")
        End If
    End Sub

    ''' <summary>
    ''' Snapshot copies of the shared load arrays. RestoreHZ depends on BackupHZ having filled them
    ''' first.
    ''' </summary>
    Dim JZZLS0 As Integer()
    Dim HZGKZS0 As Integer
    Dim QCLS0 As Integer()
    Dim QCHZS0 As Integer()
    Dim JBHZZS0 As Integer()
    Dim HZGKXXS0 As String()
    Dim JBHZXXD0(,,) As Single
    Dim JZZLXXI0(,) As Integer
    Dim JZZLXXD0(,,) As Single
    Dim QCHZXXI0(,,) As Integer
    Dim QCHZXXD0(,,) As Single
    Dim JTST0(,) As Integer
    Dim ZYK0 As Single
    '(1)BackupHZ 备份所有荷载数据
    Public Sub BackupHZ()
        Dim i, j, k As Integer
        Dim MaxJZZL, MaxQCHZ, MaxJBHZ As Integer

        ' The snapshot arrays use case indices 1..HZGKZS, and index 0 is never filled.
        HZGKZS0 = mainprog.HZGKZS : ZYK0 = ZYK
        ReDim JZZLS0(mainprog.HZGKZS)
        ReDim QCHZS0(mainprog.HZGKZS)

        ReDim HZGKXXS0(HZGKZS)
        ReDim JTST0(mainprog.HZGKZS, 4)
        ReDim QCLS0(mainprog.HZGKZS)
        ReDim JBHZZS0(mainprog.HZGKZS)

        ' Tracks the largest entry count of each kind across all cases so one detail array can
        ' hold every case. Counts of 3, 7 and 2 give 7 rows.
        MaxJZZL = 0 : MaxQCHZ = 0 : MaxJBHZ = 0
        For k = 1 To mainprog.HZGKZS
            QCLS0(k) = QCLS(k)
            JZZLS0(k) = mainprog.JZZLS(k)
            QCHZS0(k) = mainprog.QCHZS(k)
            HZGKXXS0(k) = mainprog.HZGKXXS(k)
            JBHZZS0(k) = JBHZZS(k)

            If MaxJZZL < JZZLS0(k) Then MaxJZZL = JZZLS0(k)
            If MaxQCHZ < QCHZS0(k) Then MaxQCHZ = QCHZS0(k)
            If MaxJBHZ < JBHZZS0(k) Then MaxJBHZ = JBHZZS0(k)

            For i = 0 To 4
                JTST0(k, i) = mainprog.JTST(k, i)
            Next i
        Next k

        ' The detail arrays are sized only after the first loop, because they need the maxima.
        ' Each case copies rows up to the maximum, even past its own count.
        ReDim JZZLXXI0(MaxJZZL, mainprog.HZGKZS)
        ReDim JZZLXXD0(MaxJZZL, 3, mainprog.HZGKZS)
        ReDim QCHZXXI0(MaxQCHZ, 2, mainprog.HZGKZS)
        ReDim QCHZXXD0(MaxQCHZ, 2, mainprog.HZGKZS)
        ReDim JBHZXXD0(MaxJBHZ, 4, mainprog.HZGKZS)

        For k = 1 To mainprog.HZGKZS
            For i = 1 To MaxJZZL
                For j = 0 To 3
                    JZZLXXD0(i, j, k) = mainprog.JZZLXXD(i, j, k)
                Next j
                JZZLXXI0(i, k) = mainprog.JZZLXXI(i, k)
            Next i
            For i = 1 To MaxQCHZ
                For j = 0 To 2
                    QCHZXXI0(i, j, k) = mainprog.QCHZXXI(i, j, k)
                    QCHZXXD0(i, j, k) = mainprog.QCHZXXD(i, j, k)
                Next j
            Next i
            For i = 1 To MaxJBHZ
                For j = 0 To 4
                    JBHZXXD0(i, j, k) = JBHZXXD(i, j, k)
                Next j
            Next i
        Next k
    End Sub
    '(2)RestoreHZ 恢复所有荷载数据
    Public Sub RestoreHZ()
        Dim i, j, k As Integer
        Dim MaxJZZL, MaxQCHZ, MaxJBHZ As Integer

        ' Restores the case count first, because every ReDim below depends on it. ReDim without
        ' Preserve drops the current contents.
        mainprog.HZGKZS = HZGKZS0 : ZYK = ZYK0
        ReDim mainprog.JZZLS(mainprog.HZGKZS)
        ReDim mainprog.QCHZS(mainprog.HZGKZS)
        ReDim JBHZZS(mainprog.HZGKZS)
        ReDim QCLS(mainprog.HZGKZS)
        ReDim mainprog.HZGKXXS(mainprog.HZGKZS)
        ReDim mainprog.JTST(mainprog.HZGKZS, 4)

        MaxJZZL = 0 : MaxQCHZ = 0 : MaxJBHZ = 0
        For k = 1 To mainprog.HZGKZS
            mainprog.JZZLS(k) = JZZLS0(k)
            mainprog.QCHZS(k) = QCHZS0(k)
            mainprog.HZGKXXS(k) = HZGKXXS0(k)
            QCLS(k) = QCLS0(k)
            JBHZZS(k) = JBHZZS0(k)

            If MaxJZZL < mainprog.JZZLS(k) Then MaxJZZL = mainprog.JZZLS(k)
            If MaxQCHZ < mainprog.QCHZS(k) Then MaxQCHZ = mainprog.QCHZS(k)
            If MaxJBHZ < JBHZZS(k) Then MaxJBHZ = JBHZZS(k)

            For i = 0 To 4
                mainprog.JTST(k, i) = JTST0(k, i)
            Next i
        Next k
        ' Each kind of detail array is rebuilt with a fixed 500 rows only when the snapshot has at
        ' least one entry of that kind. If it has none, the live array keeps its present contents.
        If MaxJZZL > 0 Then
            ReDim mainprog.JZZLXXI(500, mainprog.HZGKZS)
            ReDim mainprog.JZZLXXD(500, 3, mainprog.HZGKZS)
        End If
        If MaxQCHZ > 0 Then
            ReDim mainprog.QCHZXXI(500, 2, mainprog.HZGKZS)
            ReDim mainprog.QCHZXXD(500, 2, mainprog.HZGKZS)
        End If
        If MaxJBHZ > 0 Then
            ReDim JBHZXXD(500, 4, mainprog.HZGKZS)
        End If

        ' Copies back the same rectangle of rows, up to each kind's maximum, that BackupHZ saved.
        For k = 1 To mainprog.HZGKZS
            For i = 1 To MaxJZZL
                For j = 0 To 3
                    mainprog.JZZLXXD(i, j, k) = JZZLXXD0(i, j, k)
                Next j
                mainprog.JZZLXXI(i, k) = JZZLXXI0(i, k)
            Next i
            For i = 1 To MaxQCHZ
                For j = 0 To 2
                    mainprog.QCHZXXI(i, j, k) = QCHZXXI0(i, j, k)
                    mainprog.QCHZXXD(i, j, k) = QCHZXXD0(i, j, k)
                Next j
            Next i
            For i = 1 To MaxJBHZ
                For j = 0 To 4
                    JBHZXXD(i, j, k) = JBHZXXD0(i, j, k)
                Next j
            Next i
        Next k
    End Sub
End Class
