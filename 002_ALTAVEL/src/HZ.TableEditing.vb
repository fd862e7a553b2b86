' Partial form class that edits and moves coordinate data in three grids of records: QCHZXX (ww =
' 302, QCHZXXD), JZZLXX (ww = 301, JZZLXXD) and JBHZXX (ww = 305, JBHZXXD). It also fills and
' reads back the HZXLJG ratio table. Cell double-clicks and key releases in a grid set the shared
' ww, row, col and Currentrowindex, and every later shift, paste or hotkey acts on the grid that
' ww names. So the user must touch a grid before pressing Button6 or Button7. The shift routines
' edit arrays for the case HZGK, then call formChange, clear YXX_YN and redraw MainForm. For the
' 逐排平移 mode, HBCL, HBJZL and HBJBHZ build a list of distinct key values, and ZLPY finds the
' selected PYLH number in that list.
Partial Public Class HZ
    Inherits System.Windows.Forms.Form

    Public WithEvents PYLH As System.Windows.Forms.ComboBox
    Public WithEvents Button6 As System.Windows.Forms.Button
    Public WithEvents Button7 As System.Windows.Forms.Button

    ''' <summary>
    ''' Runs only when HZGKZS is positive. It writes SJHZLXS rows for case HZGK: the name in column
    ''' 0, the SYHZ and SJHZZ values with a unit suffix in columns 1 and 2, and their ratio in
    ''' column 3. On Error Resume Next skips any failing cell and moves on.
    ''' </summary>
    Public Sub HZXLXX() 'on Was段记录表 
        On Error Resume Next
        If HZGKZS > 0 Then
            HZXLJG.RowCount = SJHZLXS 'Was'时程序不保存记录数（已修改），会产生记录累加 
            For a = 1 To SJHZLXS
                SetText(HZXLJG, a, 0, SJHZZR(HZGK, a))
                SetText(HZXLJG, a, 1, Format(SYHZ(HZGK), "0.00") & JTPSTR2(2, JTST(HZGK, 4)))
                SetText(HZXLJG, a, 2, Format(SJHZZ(HZGK, a), "0.00") & JTPSTR2(2, JTST(HZGK, 4)))
                ' The zero check avoids dividing by zero. A zero SJHZZ shows "0.000" and stores 0.
                If SJHZZ(HZGK, a) <> 0 Then
                    SetText(HZXLJG, a, 3, Format(SYHZ(HZGK) / SJHZZ(HZGK, a), "0.000"))
                    ' The ratio is parsed back from its three-decimal text, so HHZXL holds the
                    ' same rounded value the grid shows. For example, SYHZ 12 and SJHZZ 10 give
                    ' "1.200", and HHZXL becomes 1.2.
                    HHZXL(HZGK, a) = CDbl(Format(SYHZ(HZGK) / SJHZZ(HZGK, a), "0.000"))
                Else
                    SetText(HZXLJG, a, 3, Format(0, "0.000"))
                    HHZXL(HZGK, a) = CDbl(Format(0, "0.000"))
                End If
            Next
        End If

    End Sub
    ''' <summary>
    ''' Copies HZXLJG back into the arrays, but only when all four header controls match the JTST
    ''' entries for HZGK. SJHZLXS is reset to the grid's current row count.
    ''' </summary>
    Public Sub SAVEHZXX() 'on Was段记录表

        On Error Resume Next
        If GETCSBW(Command5.Text) = JTST(HZGK, 1) And CInt(Text7.Text) = JTST(HZGK, 2) And CInt(Command6.Text) = JTST(HZGK, 3) And GETCSNR(Command7.Text, HZGK) = JTST(HZGK, 4) Then
            If HZXLJG.RowCount > 0 Then
                SJHZLXS = HZXLJG.RowCount
                For a = 1 To SJHZLXS
                    SJHZZR(HZGK, a) = GetText(HZXLJG, a, 0)
                    ' SYHZ holds one value per case, so each row overwrites it and the last row's
                    ' column 1 is what remains.
                    SYHZ(HZGK) = GetFloat(HZXLJG, a, 1)
                    SJHZZ(HZGK, a) = GetFloat(HZXLJG, a, 2)
                    HHZXL(HZGK, a) = GetFloat(HZXLJG, a, 3)
                Next
            End If
        End If

    End Sub

    ''' <summary>
    ''' Distinct key values for tables 302, 301 and 305, filled by HBCL, HBJZL and HBJBHZ. ZLPY
    ''' looks one up at index PYLH number minus one.
    ''' </summary>
    Dim Lvalues As List(Of Double) ' 临时定义的动态数组
    Dim Jvalues As List(Of Double)
    Dim Bvalues As List(Of Double)
    ''' <summary>
    ''' PYLH is enabled only in the 逐排平移 mode, and its numbers are rebuilt then for the active
    ''' table. The arrow captions become ↑ and ↓ for the offset mode and ← and → for the others.
    ''' </summary>
    Private Sub PYFS_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PYFS.SelectedIndexChanged
        On Error GoTo L0
        If PYFS.Text = "逐排平移" Then
            PYLH.Enabled = True
            If ww = 302 Then HBCL()
            If ww = 301 Then HBJZL()
            If ww = 305 Then HBJBHZ()
        Else
            PYLH.Enabled = False
        End If

        If PYFS.Text = "整体偏移" Then
            Button6.Text = "↑"
            Button7.Text = "↓"
        Else
            Button6.Text = "←"
            Button7.Text = "→"
        End If
        Exit Sub
L0:
        MsgBox("输入数据有误 !", , "桥梁荷载试验分析系统——BLT")
    End Sub
    ''' <summary>
    ''' Gathers column 1 of each JBHZXXD row for HZGK and keeps only the first occurrence of each
    ''' value, in the original order. PYLH is then filled with 1..N. For example, 0, 2.5, 0, 5
    ''' become [0, 2.5, 5], so PYLH shows 1, 2, 3, and 2 stands for 2.5.
    ''' </summary>
    Public Sub HBJBHZ()
        Bvalues = New List(Of Double)()
        '初始化集合
        PYLH.Items.Clear()
        For i As Integer = 1 To JBHZZS(HZGK)
            Bvalues.Add(JBHZXXD(i, 1, HZGK))
        Next
        ' 检测并删除重复的值  使用循环  
        For i As Integer = 0 To (Bvalues.Count - 1)
            ' A For loop reads its upper bound only once, so the list can shrink below it. The j <
            ' Count test keeps the index in range. After a removal, j -= 1 checks again the
            ' element that moved into slot j.
            For j As Integer = i + 1 To Bvalues.Count
                ' 检查是否j索引在有效范围内，且重复  
                If (j < Bvalues.Count AndAlso Bvalues(i) = Bvalues(j)) Then
                    Bvalues.RemoveAt(j) '删除第二次出现的值  
                    j -= 1 '因为删除了一个元素，所以j需要减1来重新检查
                End If
            Next
        Next
        For I = 0 To Bvalues.Count - 1
            PYLH.Items.Add(I + 1)
        Next
    End Sub
    Public Sub HBJZL()

        Jvalues = New List(Of Double)()
        '初始化集合
        PYLH.Items.Clear()
        ' This table takes its key from column 0, not column 1.
        For i As Integer = 1 To JZZLS(HZGK)
            Jvalues.Add(JZZLXXD(i, 0, HZGK))
        Next
        ' 检测并删除重复的值  使用循环  
        For i As Integer = 0 To (Jvalues.Count - 1)
            For j As Integer = i + 1 To Jvalues.Count
                ' 检查是否j索引在有效范围内，且重复  
                If (j < Jvalues.Count AndAlso Jvalues(i) = Jvalues(j)) Then
                    Jvalues.RemoveAt(j) '删除第二次出现的值  
                    j -= 1 '因为删除了一个元素，所以j需要减1来重新检查
                End If
            Next
        Next
        For I = 0 To Jvalues.Count - 1
            PYLH.Items.Add(I + 1)
        Next
    End Sub

    Public Sub HBCL()

        Lvalues = New List(Of Double)()
        '初始化集合
        PYLH.Items.Clear()
        For i As Integer = 1 To QCHZS(HZGK)
            Lvalues.Add(QCHZXXD(i, 1, HZGK))
        Next
        ' 检测并删除重复的值
        For i As Integer = 0 To (Lvalues.Count - 1)
            ' Same de-duplication as above. The bound is Count - 1, read once, so the j < Count
            ' test still guards against the shrinking list.
            For j As Integer = i + 1 To (Lvalues.Count - 1)
                ' 检查是否j索引在有效范围内，且重复  
                If (j < Lvalues.Count AndAlso Lvalues(i) = Lvalues(j)) Then
                    Lvalues.RemoveAt(j) '删除第二次出现的值  
                    j -= 1 '因为删除了一个元素，所以j需要减1来重新检查  
                End If
            Next
        Next
        For I = 0 To Lvalues.Count - 1
            PYLH.Items.Add(I + 1)
        Next

    End Sub


    ''' <summary>
    ''' Adds HYJL to the offset columns of every row of the active table: column 1 for 301, column 2
    ''' for 302, and columns 3 and 4 for 305. Repeated presses add up. On error the cursor is
    ''' restored before the message.
    ''' </summary>
    Public Sub ZTHY(ByVal HYJL As Single)
        On Error GoTo L0
        is_Change_Data = True
        Cursor = Cursors.WaitCursor
        If ww = 301 Then
            For I = 1 To JZZLS(HZGK)
                JZZLXXD(I, 1, HZGK) = JZZLXXD(I, 1, HZGK) + HYJL
            Next
        End If
        If ww = 302 Then
            For I = 1 To QCHZS(HZGK)
                QCHZXXD(I, 2, HZGK) = QCHZXXD(I, 2, HZGK) + HYJL
            Next
        End If
        If ww = 305 Then
            For R = 1 To JBHZZS(HZGK)
                ' Columns 3 and 4 have the offset added to them. Each press adds to the earlier
                ' offset.
                JBHZXXD(R, 3, HZGK) = JBHZXXD(R, 3, HZGK) + HYJL
                JBHZXXD(R, 4, HZGK) = JBHZXXD(R, 4, HZGK) + HYJL
            Next
        End If
        formChange()
        YXX_YN = False
        MainForm.ReDraw()
        Cursor = Cursors.Default
        Exit Sub
L0:
        Cursor = Cursors.Default
        MsgBox("输入数据有误 !", , "桥梁荷载试验分析系统——BLT")

    End Sub
    ''' <summary>
    ''' Adds PYJL to the key column of every row: column 0 for 301 and column 1 for 302. For 305 it
    ''' adds to both columns 1 and 2. For example, a key of 3.0 with PYJL 0.5 becomes 3.5. These are
    ''' the columns the HB* lists read, so the PYLH numbers still map to the same groups after a
    ''' whole shift.
    ''' </summary>
    Public Sub ZTPY(ByVal PYJL As Single)

        On Error GoTo L0

        is_Change_Data = True
        Cursor = Cursors.WaitCursor
        If ww = 301 Then
            For I = 1 To JZZLS(HZGK)
                JZZLXXD(I, 0, HZGK) = JZZLXXD(I, 0, HZGK) + PYJL
            Next
        End If
        If ww = 302 Then
            For I = 1 To QCHZS(HZGK)
                QCHZXXD(I, 1, HZGK) = QCHZXXD(I, 1, HZGK) + PYJL
            Next
        End If
        If ww = 305 Then
            For R = 1 To JBHZZS(HZGK)
                JBHZXXD(R, 1, HZGK) = JBHZXXD(R, 1, HZGK) + PYJL
                JBHZXXD(R, 2, HZGK) = JBHZXXD(R, 2, HZGK) + PYJL
            Next
        End If
        formChange()
        YXX_YN = False
        MainForm.ReDraw()
        Cursor = Cursors.Default
        Exit Sub
L0:
        Cursor = Cursors.Default
        MsgBox("输入数据有误 !", , "桥梁荷载试验分析系统——BLT")
    End Sub
    ''' <summary>
    ''' Rebuilds the distinct list first, so ZH - 1 indexes the current key values. It then shifts
    ''' only the rows whose key equals that value. For example, with Lvalues [0, 2.5, 5] and ZH = 2,
    ''' only rows keyed 2.5 move. A ZH outside the list raises an error, which goes to L0.
    ''' </summary>
    Public Sub ZLPY(ByVal PYJL As Single, ByVal ZH As Integer)

        On Error GoTo L0
        is_Change_Data = True
        Cursor = Cursors.WaitCursor
        If ww = 301 Then
            HBJZL()
            For I = 1 To JZZLS(HZGK)
                ' Matches exactly on Double. The key values come straight from this same column,
                ' so the comparison finds them.
                If JZZLXXD(I, 1 - 1, HZGK) = Jvalues(ZH - 1) Then
                    JZZLXXD(I, 1 - 1, HZGK) = JZZLXXD(I, 1 - 1, HZGK) + PYJL
                End If
            Next
        End If
        If ww = 302 Then
            HBCL()
            For I = 1 To QCHZS(HZGK)
                If QCHZXXD(I, 2 - 1, HZGK) = Lvalues(ZH - 1) Then
                    QCHZXXD(I, 2 - 1, HZGK) = QCHZXXD(I, 2 - 1, HZGK) + PYJL
                End If
            Next
        End If
        If ww = 305 Then
            HBJBHZ()
            For R = 1 To JBHZZS(HZGK)
                ' Rows for 305 are matched on column 1, but both columns 1 and 2 move, as in ZTPY.
                If JBHZXXD(R, 2 - 1, HZGK) = Bvalues(ZH - 1) Then
                    JBHZXXD(R, 1, HZGK) = JBHZXXD(R, 1, HZGK) + PYJL
                    JBHZXXD(R, 2, HZGK) = JBHZXXD(R, 2, HZGK) + PYJL
                End If
            Next
        End If
        formChange()
        YXX_YN = False
        MainForm.ReDraw()
        Cursor = Cursors.Default
        Exit Sub
L0:
        Cursor = Cursors.Default
        MsgBox("输入数据有误 !", , "桥梁荷载试验分析系统——BLT")
    End Sub

    ''' <summary>
    ''' Shifts by the positive amount in Text6. Text that is not numeric makes CDbl fail and jumps
    ''' to the message. PYLH.Text is converted to the Integer row number.
    ''' </summary>
    Private Sub Button7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button7.Click
        On Error GoTo L0
        If PYFS.Text = "" Then Beep() : MsgBox("请选择平移方式！", MsgBoxStyle.Exclamation, "桥梁荷载试验分析系统——BLT") : Exit Sub
        If PYFS.Text = "整体平移" Then
            ZTPY(CDbl(Text6.Text))
        End If
        If PYFS.Text = "整体偏移" Then
            ZTHY(CDbl(Text6.Text))
        End If
        If PYFS.Text = "逐排平移" Then
            If PYLH.Text = "" Then Beep() : MsgBox("请选择平移排号！", MsgBoxStyle.Exclamation, "桥梁荷载试验分析系统——BLT") : Exit Sub
            ZLPY(CDbl(Text6.Text), PYLH.Text)
        End If

        Exit Sub
L0:
        MsgBox("输入数据有误 !", , "桥梁荷载试验分析系统——BLT")
    End Sub
    Private Sub Button6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button6.Click
        On Error GoTo L0
        If PYFS.Text = "" Then Beep() : MsgBox("请选择平移方式！", MsgBoxStyle.Exclamation, "桥梁荷载试验分析系统——BLT") : Exit Sub
        If PYFS.Text = "整体平移" Then
            ' Unary minus on the Text6 string relies on implicit numeric conversion. Text that is
            ' not numeric raises an error, caught at L0.
            ZTPY(-Text6.Text)
        End If
        If PYFS.Text = "整体偏移" Then
            ZTHY(-Text6.Text)
        End If
        If PYFS.Text = "逐排平移" Then
            If PYLH.Text = "" Then Beep() : MsgBox("请选择平移排号！", MsgBoxStyle.Exclamation, "桥梁荷载试验分析系统——BLT") : Exit Sub
            ZLPY(-Text6.Text, PYLH.Text)
        End If
        Exit Sub
L0:
        MsgBox("输入数据有误 !", , "桥梁荷载试验分析系统——BLT")
    End Sub

    ''' <summary>
    ''' Saves the form layout and clears the show flags whenever the form loses focus.
    ''' </summary>
    Private Sub HZ_Deactivate(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Deactivate
        SaveDocLayout(Me.Name.ToString)
        kzjmshow = False
        HZ_Show = False
    End Sub
    '----------------------------------------------------------
    Private Sub QCHZXX_CellDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles QCHZXX.CellDoubleClick
        ' Records which grid and cell were hit, for later HotKey, paste and shift calls. Here
        ' Currentrowindex is the grid's 0-based row index. HotKey(0) runs only for columns 1 to 4.
        On Error Resume Next
        ww = 302
        row = Text1.Text
        Currentrowindex = e.RowIndex
        col = e.ColumnIndex
        If col > 0 And col < 5 Then
            HotKey(0)
        End If
    End Sub

    Private Sub JZZLXX_CellDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles JZZLXX.CellDoubleClick
        ' Same as the grid above, but for table 301. HotKey(0) runs for columns 1 to 5.
        On Error Resume Next
        ww = 301
        row = Text2.Text
        Currentrowindex = e.RowIndex
        col = e.ColumnIndex
        If col > 0 And col < 6 Then
            HotKey(0)
        End If
    End Sub


    Private Sub JBHZXX_CellDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles JBHZXX.CellDoubleClick
        ' Same for table 305, also with columns 1 to 5.
        On Error Resume Next
        ww = 305
        row = Text5.Text
        Currentrowindex = e.RowIndex
        col = e.ColumnIndex
        If col > 0 And col < 6 Then
            HotKey(0)
        End If
    End Sub

    '-----------------------------------------------------------------
    Private Sub HZ_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        ' Enter commits through Enterexit, then restores row and col from row2 and col2 before
        ' redrawing.
        If e.KeyCode = Keys.Enter Then
            Enterexit(False)
            row = row2 : col = col2 : MainForm.ReDraw()
        End If
        ' The F key is passed to HotKey as Keys.C and marks the data changed.
        If e.KeyCode = Keys.F Then
            is_Change_Data = True
            HotKey(Keys.C)
        End If
        If e.KeyCode = Keys.E Then
            HotKey(Keys.E)
        End If

        ' "=" binds tighter than And, so this tests Control together with KeyCode = V. Handled
        ' stops the grid's own paste from also running.
        If e.Control And e.KeyCode = Keys.V Then
            is_Change_Data = True
            e.Handled = True
            CmsPasteDo()
        End If
        If e.Control And e.KeyCode = Keys.Insert Then '插入行
            is_Change_Data = True
            HotKey(Keys.I)
        End If
        If e.Control And e.KeyCode = Keys.Delete Then '删除数据行 
            is_Change_Data = True
            HotKey(Keys.D)
        End If
        If e.KeyCode = Keys.F1 Then
            HotKey(Keys.F1)
        End If
        ' Copies the local changed flag to MainForm after every key, whichever branch ran.
        MainForm.is_Change_Data = is_Change_Data
    End Sub
    ''' <summary>
    ''' Pastes tab-separated clipboard text into the grid named by ww. The paste starts at the
    ''' smallest selected row and the smallest selected column, found separately. Nothing is pasted
    ''' when no cell is selected.
    ''' </summary>
    Private Sub CmsPasteDo()
        Dim rows As String()
        Dim lines As String() '定义数组
        Dim rowsTemp As String = "" '定义一个临时变量                  
        Dim ALLOW_Edit As Object = Nothing '编辑状态标记
        Dim theText As String = Clipboard.GetText()
        rows = theText.Split(ControlChars.Cr)
        ' Text ending in CR LF leaves a last piece of just LF after the split on CR, and that
        ' piece is dropped. For "1\t2\r\n3\t4\r\n", the pieces "1\t2" and "\n3\t4" remain.
        If rows(rows.Length - 1) = ControlChars.Lf Then
            ReDim Preserve rows(rows.Length - 2)
        End If
        If (ww = 301) Then
            ALLOW_Edit = JZZLXX
        End If
        If (ww = 302) Then
            ALLOW_Edit = QCHZXX
        End If
        If (ww = 305) Then
            ALLOW_Edit = JBHZXX
        End If
        If ALLOW_Edit.GetCellCount(DataGridViewElementStates.Selected) > 0 Then
            Dim icount As Integer
            Dim r1 As Integer
            Dim c1 As Integer
            r1 = ALLOW_Edit.RowCount
            c1 = ALLOW_Edit.ColumnCount
            ' Starting at RowCount and ColumnCount means any selected index is smaller and
            ' replaces them.
            Dim MINRow As Integer = r1
            Dim MINCol As Integer = c1
            icount = 0
            Do While icount <= ALLOW_Edit.SelectedCells.Count - 1
                If MINRow > ALLOW_Edit.SelectedCells(icount).RowIndex Then
                    MINRow = ALLOW_Edit.SelectedCells(icount).RowIndex
                End If
                If MINCol > ALLOW_Edit.SelectedCells(icount).ColumnIndex Then
                    MINCol = ALLOW_Edit.SelectedCells(icount).ColumnIndex
                End If
                icount = icount + 1
            Loop
            icount = 0
            Do While icount <= rows.Length - 1
                ' Each piece after the first begins with the LF left from CR LF, which is trimmed
                ' before the split on tab.
                rowsTemp = rows(icount).TrimStart(ControlChars.Lf)
                lines = rowsTemp.Split(ControlChars.Tab)
                Dim I1 As Integer = 0
                Do While I1 <= lines.Length - 1
                    ' Values that fall past the last row or column are dropped. No rows are added.
                    If ((I1 + MINCol < c1) And (icount + MINRow < r1)) Then
                        ALLOW_Edit.Item((I1 + MINCol), (icount + MINRow)).Value = lines(I1)
                    End If
                    I1 = I1 + 1
                Loop
                icount = icount + 1
            Loop
        End If
    End Sub

    Private Sub QCHZXX_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles QCHZXX.KeyUp
        ' Up or Down moves record a 1-based row number in Currentrowindex and QCShow, and redraw
        ' only when the row differs from coll1. Left or Right only updates col.
        ww = 302
        If e.KeyCode = Keys.Down Or e.KeyCode = Keys.Up Then
            Dim INUM As Integer = QCHZXX.CurrentRow.Index + 1
            If coll1 <> INUM Then
                coll1 = INUM
                If coll1 < 0 Then coll1 = 0
                Currentrowindex = coll1
                QCShow = coll1
                MainForm.ReDraw()
            End If
        End If
        If e.KeyCode = Keys.Right Or e.KeyCode = Keys.Left Then
            col = QCHZXX.CurrentCell.ColumnIndex
        End If
    End Sub

    Private Sub JZZLXX_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles JZZLXX.KeyUp
        ' Same row tracking for table 301, using coll2 and JZLShow.
        ww = 301
        If e.KeyCode = Keys.Down Or e.KeyCode = Keys.Up Then
            Dim INUM As Integer = JZZLXX.CurrentRow.Index + 1
            If coll2 <> INUM Then
                coll2 = INUM
                If coll2 < 0 Then coll2 = 0
                Currentrowindex = coll2
                JZLShow = coll2
                MainForm.ReDraw()
            End If
        End If
        If e.KeyCode = Keys.Right Or e.KeyCode = Keys.Left Then
            col = JZZLXX.CurrentCell.ColumnIndex
        End If
    End Sub

    Private Sub JBHZXX_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles JBHZXX.KeyUp
        ' Same row tracking for table 305, using coll3 and JBshow.
        ww = 305
        If e.KeyCode = Keys.Down Or e.KeyCode = Keys.Up Then
            Dim INUM As Integer = JBHZXX.CurrentRow.Index + 1
            If coll3 <> INUM Then
                coll3 = INUM
                If coll3 < 0 Then coll3 = 0
                Currentrowindex = coll3
                JBshow = coll3
                MainForm.ReDraw()
            End If
        End If
        If e.KeyCode = Keys.Right Or e.KeyCode = Keys.Left Then
            col = JBHZXX.CurrentCell.ColumnIndex
        End If
    End Sub
    ''' <summary>
    ''' Last row number seen per grid, starting at 0. It lets the KeyUp handlers skip redraws when
    ''' the row has not changed.
    ''' </summary>
    Dim coll1, coll2, coll3 As Integer

End Class
