''' <summary>
''' Edits the list of internal-force integration regions held in the shared arrays JFQYZS (count),
''' JFQYXXS (1-based names) and JFQYXXD (six numbers per region) through the grid JfqyXXB. Load
''' takes a snapshot with BackupJF, and Activated refills the grid through FormLoad. Enterexit
''' checks each row's midpoint against the structure elements, then writes the grid back and calls
''' SAVEBAK. Choosing a row runs JFChange, which finds the element under that region, fills BZYDS_xy
''' and redraws. Buttons and keys all go through HotKey by key code, and is_Change_Data decides
''' whether closing or deactivating must save or restore.
''' </summary>
Public Class JfQyBz
    ''' <summary>
    ''' Column of the last clicked cell or of the last Left/Right move; HotKey(0) edits this column.
    ''' </summary>
    Dim col As Integer
    ''' <summary>
    ''' Grid row last positioned by JFChange; clicks and arrow keys skip JFChange when the row has
    ''' not changed.
    ''' </summary>
    Dim coll As Integer
    ''' <summary>
    ''' Region count captured by BackupJF; RestoreJF resets JFQYZS to it.
    ''' </summary>
    Dim JFQYZS0 As Integer
    ''' <summary>
    ''' Set by grid keys, paste and row insert or delete, cleared by a successful Enterexit;
    ''' FormClosing and Deactivate act on it.
    ''' </summary>
    Dim is_Change_Data As Boolean
    Private WithEvents CmsCopy As New ToolStripMenuItem
    Private WithEvents CmsPaste As New ToolStripMenuItem
    ''' <summary>
    ''' Snapshot copies of JFQYXXS and JFQYXXD, with the same 1-based shape, filled by BackupJF.
    ''' </summary>
    Dim JFQYXXS0() As String
    Dim JFQYXXD0(,) As Single

    ''' <summary>
    ''' Shows the section and elevation panes, closes the plan and second-section panes, resets the
    ''' drawing flags and then rebuilds the grid from the shared arrays, so the grid matches JFQYXXS
    ''' and JFQYXXD on every activation.
    ''' </summary>
    Private Sub JfQybz_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        MainForm.UltraDockManager1.ControlPanes("截面1").Show()
        MainForm.UltraDockManager1.ControlPanes("结构立面").Show()
        MainForm.UltraDockManager1.ControlPanes("结构平面").Close()
        MainForm.UltraDockManager1.ControlPanes("截面2").Close()

        MainForm.ToolStripStatusLabel.Text = "本表格可与Excel数据交换。在本表选定行按Ctrl+Delete键可删除一个内力积分区域，按Ctrl+Insert键可增加一个内力积分区域。"

        GangJinShow = 0
        CaiLiaoShow = 0
        DanYuanShow = 0
        SectWeb_YN = False
        FillYN = False
        SolidChange = False
        PictureNew = True
        HZGK = 0
        YXX_YN = False
        BZYDSHU = -2
        PictureNew = True
        MainForm.ReDraw()
        mainprog.adjugN = New Boolean() {False}
        mainprog.ww = 102
        Call FormLoad()
    End Sub
    ''' <summary>
    ''' With unsaved changes, Yes runs the save path (HotKey(Keys.E) then Enterexit), and No copies
    ''' the snapshot taken at Load back into the shared arrays.
    ''' </summary>
    Private Sub JfQybz_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        '关闭窗口 0.X 还要求保存吗 ?
        MainForm.UltraDockManager1.ControlPanes("截面1").Close()
        MainForm.UltraDockManager1.ControlPanes("结构立面").Close()
        If is_Change_Data = True Then
            If MsgBox("是否保存内力积分区域布置信息当前所做的修改?", vbYesNo, "桥梁荷载试验分析系统——BLT") = vbYes Then
                Call HotKey(Keys.E)
            Else
                '用备份还原
                Call RestoreJF()

            End If
        End If

    End Sub
    ''' <summary>
    ''' Writes rows 0 to JFQYZS-1 from the 1-based arrays, putting the six numbers in columns 2 to 7
    ''' with three decimals. It then resets the drawing state and places region 1 through JFChange.
    ''' On Error Resume Next lets a failing cell assignment skip to the next statement.
    ''' </summary>
    Sub FormLoad()
        On Error Resume Next
        Dim i As Integer
        Dim j As Integer
        '--------------------------
        Text1.Text = JFQYZS
        JfqyXXB.RowCount = JFQYZS
        For i = 1 To JFQYZS
            JfqyXXB.Rows(i - 1).Cells(0).Value = Format(i, "0")
            ' Names shorter than three characters are replaced in the shared array itself, so an
            ' empty name or a name like "A1" in row 3 becomes "积分区域3".
            If Len(JFQYXXS(i)) < 3 Then
                JFQYXXS(i) = "积分区域" & i
            End If
            JfqyXXB.Rows(i - 1).Cells(1).Value = JFQYXXS(i)
            For j = 0 To 5
                JfqyXXB.Rows(i - 1).Cells(j + 2).Value = Format(JFQYXXD(i, j), "0.000")
            Next j
        Next i
        '------------------------------------
        BZYDSHU = -2
        ' Four points with two coordinates each; JFChange fills rows 0 and 1 with the two ends and
        ' rows 2 and 3 with the lateral values and signed offsets.
        ReDim BZYDS_xy(3, 1)
        BL = 1
        BL2 = 1 / 2
        row = 0
        MainForm.ToolStripStatusLabel.Text = "请在结构绘图区用鼠标右键选择内力积分区域位置"
        If JFQYZS > 0 Then
            i = 0
            JFChange(i)
            coll = i
            If coll < 0 Then coll = 0
        End If
    End Sub
    ''' <summary>
    ''' Enterexit runs first, so the grid is committed to the shared arrays before positioning. The
    ''' function scans elements 1 to JE0 and takes the first one for which QUYU returns True.
    ''' Otherwise it takes the nearest of the last JSCB elements by DianXianJu. It then sets row,
    ''' row1 and BZYDS_xy, calls SectionIni1 and redraws. It returns False when the region is
    ''' reported off the structure or ElementWeb0 fails.
    ''' </summary>
    Function JFChange(ByVal ijf As Integer) As Boolean
        On Error Resume Next
        Enterexit()
        Dim Xs As Single
        Dim Ys As Single
        Dim Zs As Single
        ' The region is located by its midpoint. For example, stations 10 and 14 give Xs = 12, and
        ' Ys is the elevation at Xs plus the mean of the two deck distances. Typed cells hold text,
        ' so each is converted before adding ("10" + "14" would join to "1014").
        Xs = 0.5 * (CSng(JfqyXXB.Item(2, ijf).Value) + CSng(JfqyXXB.Item(3, ijf).Value))
        Ys = LiMianZuoBiao_Z(LXJH, Xs) + 0.5 * (CSng(JfqyXXB.Item(6, ijf).Value) + CSng(JfqyXXB.Item(7, ijf).Value))
        Zs = 0.5 * (CSng(JfqyXXB.Item(4, ijf).Value) + CSng(JfqyXXB.Item(5, ijf).Value))
        Dim Jm As Single
        Dim Pe As Single
        Dim I1 As Integer
        Dim j6 As Integer = 0
        Dim ms As Single
        Dim dis As Single
        ' 100000 serves as the starting value for both running minimums.
        ms = 100000
        dis = 100000
        For I1 = 1 To JE0
            If QUYU(Xs, Ys, SXZ(I1, 1), SXZ(I1, 3), SXZ(I1, 5), SXZ(I1, 7), SXZ(I1, 6), SXZ(I1, 8), SXZ(I1, 2), SXZ(I1, 4)) = True Then
                j6 = I1
                Exit For
            End If
            ' dis keeps the smallest SXZ(I1,3)-SXZ(I1,4) among elements below JED, and is the
            ' threshold for the nearest-distance test.
            If (I1 < JED) And (dis > SXZ(I1, 3) - SXZ(I1, 4)) Then dis = SXZ(I1, 3) - SXZ(I1, 4)
            ' Only indices greater than JE0-JSCB compete on distance; with JE0 = 40 and JSCB = 5
            ' these are elements 36 to 40.
            If I1 > JE0 - JSCB Then
                Dim diss As Single
                diss = DianXianJu(Xs, Ys, SXZ(I1, 1), SXZ(I1, 3), SXZ(I1, 5), SXZ(I1, 7))
                If diss < ms Then
                    ms = diss
                    j6 = I1
                End If
            End If
        Next I1
        ' After Exit For, I1 stays at the matching element; after a full loop it is JE0+1. The
        ' message is shown when the nearest distance ms is larger than dis.
        If (ms > dis) And I1 > JE0 - JSCB Then
            MsgBox(CStr(ijf) & "号内力积分区域不在结构上 !", , "桥梁荷载试验分析系统——BLT")
            JFChange = False
            Exit Function
        End If
        ' row keeps the chosen element for ElementWeb0 and the status text; j6 is reused below as
        ' an end flag.
        row = j6
        Dim len1 As Single
        Dim len2 As Single
        ' Jm and Pe move along the line from point (SXZ 1, SXZ 3) to (SXZ 5, SXZ 7) in the ratio
        ' len1/len2. For example, len1 = 2, len2 = 8, SXZ(row,1) = 0 and SXZ(row,5) = 4 give Jm =
        ' 0 + 0.25 × 4 = 1.
        len1 = DianXianJu(Xs, Ys, SXZ(row, 1), SXZ(row, 3), SXZ(row, 2), SXZ(row, 4))
        len2 = DianXianJu(SXZ(row, 5), SXZ(row, 7), SXZ(row, 1), SXZ(row, 3), SXZ(row, 2), SXZ(row, 4))
        Jm = SXZ(row, 1) + len1 / len2 * (SXZ(row, 5) - SXZ(row, 1))
        Pe = SXZ(row, 3) + len1 / len2 * (SXZ(row, 7) - SXZ(row, 3))
        ' Whichever end line is closer sets the section number: the i end uses JEOR column 3 and
        ' j6 = 1, the j end uses column 4 and j6 = 2.
        If (DianXianJu(Xs, Ys, SXZ(j6, 1), SXZ(j6, 3), SXZ(j6, 2), SXZ(j6, 4))) < (DianXianJu(Xs, Ys, SXZ(j6, 5), SXZ(j6, 7), SXZ(j6, 6), SXZ(j6, 8))) Then
            row1 = JEOR(j6, 3)
            j6 = 1
        Else
            row1 = JEOR(j6, 4)
            j6 = 2
        End If

        ' When ElementWeb0 returns False, the function ends before drawing and returns False.
        If Not ElementWeb0(row) Then Exit Function
        ' The end elevations are LiMianZuoBiao_Z at each end station plus that end's offset from
        ' column 6 or 7.
        BZYDS_xy(0, 0) = JfqyXXB.Item(2, ijf).Value
        BZYDS_xy(0, 1) = LiMianZuoBiao_Z(LXJH, BZYDS_xy(0, 0)) + JfqyXXB.Item(6, ijf).Value
        BZYDS_xy(1, 0) = JfqyXXB.Item(3, ijf).Value
        BZYDS_xy(1, 1) = LiMianZuoBiao_Z(LXJH, BZYDS_xy(1, 0)) + JfqyXXB.Item(7, ijf).Value
        drawHDM(Qmax, row1, col2, Mi)

        BZYDS_xy(2, 0) = JfqyXXB.Item(4, ijf).Value
        BZYDS_xy(3, 0) = JfqyXXB.Item(5, ijf).Value

        ' The sign comes from whichever coordinate differs more. For an end at (12, 3) with Jm =
        ' 10 and Pe = 4, |2| > |−1| gives +1, so the offset is +√(4+1) ≈ 2.236.
        If Math.Abs(BZYDS_xy(0, 0) - Jm) > Math.Abs(BZYDS_xy(0, 1) - Pe) Then
            ms = Math.Sign(BZYDS_xy(0, 0) - Jm)
        Else
            ms = Math.Sign(BZYDS_xy(0, 1) - Pe)
        End If
        If Math.Abs(BZYDS_xy(1, 0) - Jm) > Math.Abs(BZYDS_xy(1, 1) - Pe) Then
            dis = Math.Sign(BZYDS_xy(1, 0) - Jm)
        Else
            dis = Math.Sign(BZYDS_xy(1, 1) - Pe)
        End If

        BZYDS_xy(2, 1) = ms * Math.Sqrt((BZYDS_xy(0, 0) - Jm) * (BZYDS_xy(0, 0) - Jm) + (BZYDS_xy(0, 1) - Pe) * (BZYDS_xy(0, 1) - Pe))
        BZYDS_xy(3, 1) = dis * Math.Sqrt((BZYDS_xy(1, 0) - Jm) * (BZYDS_xy(1, 0) - Jm) + (BZYDS_xy(1, 1) - Pe) * (BZYDS_xy(1, 1) - Pe))
        ' The i end passes Nmax to SectionIni1, and the j end passes Qmax.
        If j6 = 1 Then
            MainForm.SectionIni1(Nmax, col1)
        Else
            MainForm.SectionIni1(Qmax, col1)
        End If

        MainForm.ReDraw()
        JFChange = True
        If j6 = 1 Then
            MainForm.ToolStripStatusLabel.Text = coll + 1 & "号内力积分区域在" & row & "单元靠近i端处，其截面号为" & row1
        Else
            MainForm.ToolStripStatusLabel.Text = coll + 1 & " 号内力积分区域在 " & row & " 单元靠近 j 端处，其截面号为 " & row1
        End If

    End Function
    ''' <summary>
    ''' Currentrowindex supplies the region number shown in the HotKey(0) dialog caption. A header
    ''' click gives RowIndex −1, which clamps coll to 0.
    ''' </summary>
    Private Sub JfQyXXB_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles JfqyXXB.CellClick
        On Error Resume Next
        Currentrowindex = e.RowIndex

        Dim i As Integer
        i = e.RowIndex
        If coll <> i Then
            Call JFChange(i)

            MainForm.ReDraw()
            coll = i
            If coll < 0 Then coll = 0
        End If
        col = e.ColumnIndex
    End Sub

    ''' <summary>
    ''' A double-click in columns 1 to 11 opens the column editor through HotKey(0), with row2 taken
    ''' from the count box.
    ''' </summary>
    Private Sub JfQyXXB_CellDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles JfqyXXB.CellDoubleClick
        row = JfqyXXB.Rows.Count

        ww = 102
        If row2 <> row Or col2 <> col Then '数据有改变
            row2 = CInt(Text1.Text)
            If col > 0 And col < 12 Then
                Call HotKey(0)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Command3 saves (Keys.E), Command4 restores and reloads (Keys.F), and Command6 opens the copy
    ''' dialog (Keys.C).
    ''' </summary>
    Private Sub Command3Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Command3.Click
        HotKey(Keys.E)
    End Sub

    Private Sub Command4Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Command4.Click
        HotKey(Keys.F)
    End Sub
    Private Sub Command6Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Command6.Click
        HotKey(Keys.C)
    End Sub
    ''' <summary>
    ''' Key code 0 is not a real key; it selects the whole-column edit. The other codes are
    ''' distinct, so each call runs at most one branch.
    ''' </summary>
    Private Sub HotKey(ByVal KeyCode As Integer)
        Dim i As Integer
        Dim xglForm As XGL
        Dim copyForm As Copy
        Dim helpPath As String

        If KeyCode = 0 Then
            On Error GoTo 100

            ' Ltemp gets indices 0 to row2 and is shared with the XGL dialog, which edits the
            ' values in place.
            ReDim Ltemp(row2)

            ' The name column is not sent to XGL. Instead, once confirmed, row 1's name is copied
            ' into rows 2 to row2.
            If col = 1 Then
                If MsgBox("内力积分区域类型是否都与 1 内力积分区域相同，即：" & JfqyXXB.Rows(0).Cells(1).Value & " ?", vbYesNo, "桥梁荷载试验分析系统——BLT") = vbYes Then
                    For i = 2 To row2
                        JfqyXXB.Rows(i - 1).Cells(col).Value = JfqyXXB.Rows(0).Cells(1).Value
                    Next i
                End If
                Exit Sub
            End If

            For i = 0 To row2 - 1
                Ltemp(i) = JfqyXXB.Item(col, i).Value
            Next i
            CW = JfqyXXB.Columns(col).HeaderCell.Value & "(内力积分区域" & Currentrowindex + 1 & "）"

            xglForm = New XGL
            xglForm.ShowDialog()

            ' After the modal dialog closes, every row of the column is rewritten from Ltemp, so
            ' 12.5 becomes "12.500".
            For i = 1 To row2
                Call SetText(JfqyXXB, i, col, Format(Ltemp(i - 1), "0.000"))
            Next i
            Exit Sub
100:        MsgBox("输入数据有误！", MsgBoxStyle.OkOnly, "桥梁荷载试验分析系统——BLT")
            Exit Sub
        End If

        If KeyCode = Keys.C Then
            ' Grid data is committed before the copy dialog opens.
            Enterexit()
            copyForm = New Copy
            copyForm.ShowDialog()
        End If

        If KeyCode = Keys.I Then
            ' Text1 is reset to the new row count because Enterexit rejects the grid when the box
            ' and the row count differ.
            Call AddGridline(JfqyXXB)
            Label1.Focus()
            Text1.Text = JfqyXXB.RowCount
        End If

        If KeyCode = Keys.D Then
            Call DelGridline(JfqyXXB)
            Label1.Focus()
            Text1.Text = JfqyXXB.RowCount
        End If

        If KeyCode = Keys.E Then
            ' The message appears only when validation passes; Enterexit has already cleared
            ' is_Change_Data.
            If Enterexit() = True Then
                is_Change_Data = False
                MainForm.ReDraw()
                MsgBox("当前页面数据已经保存 !", MsgBoxStyle.OkOnly, "桥梁荷载试验分析系统——BLT")
            End If
        End If
        If KeyCode = Keys.F Then
            ' Reverts the shared arrays to the Load snapshot, then rebuilds the grid from them.
            Call RestoreJF()
            Call FormLoad()
        End If
        If KeyCode = Keys.F1 Then
            ' Opens BLT.chm next to the executable at the keyword index entry for this table.
            helpPath = IO.Path.GetDirectoryName(Application.ExecutablePath) + "\BLT.chm"
            Help.ShowHelp(Command5, helpPath, HelpNavigator.KeywordIndex, "内力积分区域信息")
        End If
    End Sub

    ''' <summary>
    ''' Validates and commits the grid. The count box must equal the grid row count. Each row's name
    ''' and six numbers are copied in, and its midpoint is tested the same way JFChange tests it.
    ''' JFQYZS, the flag and SAVEBAK change only after every row passes.
    ''' </summary>
    Private Function Enterexit() As Boolean
        On Error GoTo 100

        Dim xdj As Single
        Dim ydj As Single
        Dim mins As Single
        Dim mind As Single

        Enterexit = False

        Dim row3 As Integer
        row3 = CInt(Text1.Text)
        If row3 <> JfqyXXB.Rows.Count Then
            MsgBox("内力积分区域布置表的行数不正确。", MsgBoxStyle.Exclamation, "桥梁荷载试验分析系统——BLT")
            Exit Function
        End If

        row3 = CInt(Text1.Text)
        ' ReDim without Preserve clears the arrays, which is acceptable because rows 1 to row3 are
        ' all rewritten below.
        If row3 <> JFQYZS Then
            ReDim JFQYXXS(row3)
            ReDim JFQYXXD(row3, 5)
        End If

        Dim j As Integer
        Dim k As Integer

        For j = 1 To row3
            JFQYXXS(j) = JfqyXXB.Rows(j - 1).Cells(1).Value
            For k = 0 To 5
                ' Each cell is converted to Single on assignment; non-numeric text jumps to the
                ' error message.
                JFQYXXD(j, k) = JfqyXXB.Item(k + 2, j - 1).Value
            Next k
            mins = 100000
            mind = 100000

            xdj = 0.5 * (CSng(JfqyXXB.Item(2, j - 1).Value) + CSng(JfqyXXB.Item(3, j - 1).Value))
            ydj = LiMianZuoBiao_Z(LXJH, xdj) + 0.5 * (CSng(JfqyXXB.Item(6, j - 1).Value) + CSng(JfqyXXB.Item(7, j - 1).Value))
            For k = 1 To JE0
                If QUYU(xdj, ydj, SXZ(k, 1), SXZ(k, 3), SXZ(k, 5), SXZ(k, 7), SXZ(k, 6), SXZ(k, 8), SXZ(k, 2), SXZ(k, 4)) = True Then Exit For
                If (k < JED) And (mind > SXZ(k, 3) - SXZ(k, 4)) Then mind = SXZ(k, 3) - SXZ(k, 4)
                If k > JE0 - JSCB Then
                    Dim dis As Single
                    dis = DianXianJu(xdj, ydj, SXZ(k, 1), SXZ(k, 3), SXZ(k, 5), SXZ(k, 7))
                    If dis < mins Then mins = dis
                End If
            Next k
            ' A row passes when QUYU matched (Exit For leaves k ≤ JE0, such as k = 7 of 40) or
            ' when the nearest of the last JSCB elements is closer than mind. On a rejected row,
            ' earlier rows have already been written but JFQYZS is unchanged.
            If mins < mind Or k <= JE0 Then
            Else
                MsgBox(CStr(j) & "号内力积分区域不在结构上 !", MsgBoxStyle.OkOnly, "桥梁荷载试验分析系统——BLT")
                Exit Function
            End If
        Next j

        JFQYZS = row3
        is_Change_Data = False
        Enterexit = True
        Call SAVEBAK()
        Exit Function
100:    MsgBox("输入数据有误 !", MsgBoxStyle.OkOnly, "桥梁荷载试验分析系统——BLT")
        Exit Function
    End Function
    ''' <summary>
    ''' Performs the same grid fill as FormLoad, but without default names, resetting or
    ''' positioning.
    ''' </summary>
    Public Sub AddRow()
        Dim I As Integer
        '--------------------------
        Text1.Text = JFQYZS
        JfqyXXB.RowCount = JFQYZS
        For I = 1 To JFQYZS
            JfqyXXB.Rows(I - 1).Cells(0).Value = Format(I, "0")
            JfqyXXB.Rows(I - 1).Cells(1).Value = JFQYXXS(I)
            For j = 0 To 5
                JfqyXXB.Rows(I - 1).Cells(j + 2).Value = Format(JFQYXXD(I, j), "0.000")
            Next j
        Next I
    End Sub

    Private Sub JfQybz_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.Control And e.KeyCode = Windows.Forms.Keys.V Then
            is_Change_Data = True
            e.Handled = True
            CmsPasteDo()
        End If
        If e.KeyCode = Windows.Forms.Keys.F Then
            is_Change_Data = True
            Call HotKey(Keys.C)
        End If

        If e.KeyCode = Windows.Forms.Keys.E Then Call HotKey(Keys.E)
        If e.KeyCode = Windows.Forms.Keys.I Then Call HotKey(Keys.F)
        If e.Control And e.KeyCode = Windows.Forms.Keys.Insert Then
            is_Change_Data = True
            Call HotKey(Keys.I)
        End If
        If e.Control And e.KeyCode = Windows.Forms.Keys.Delete Then
            is_Change_Data = True
            Call HotKey(Keys.D)
        End If
        If e.KeyCode = Windows.Forms.Keys.F1 Then Call HotKey(Keys.F1)
        MainForm.is_Change_Data = Me.is_Change_Data
    End Sub

    Private Sub Command5Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Command5.Click
        Call HotKey(Keys.F1)
    End Sub

    ''' <summary>
    ''' Any key in the grid marks the data as changed; an Alt combination in columns 1 to 11 opens
    ''' the column editor.
    ''' </summary>
    Private Sub JfQyXXB_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles JfqyXXB.KeyDown
        On Error Resume Next
        row = JfqyXXB.Rows.Count
        is_Change_Data = True

        If e.Alt Then
            If row2 <> row Or col2 <> col Then '数据有改变
                row2 = CInt(Text1.Text)
                If col > 0 And col < 12 Then
                    If col > 0 And col < 12 Then Call HotKey(0)
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Up and Down reposition the drawing only when the row changed and is not row 0. Left and
    ''' Right update the column used by the editor.
    ''' </summary>
    Private Sub JfQyXXB_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles JfqyXXB.KeyUp

        If e.KeyCode = Keys.Down Or e.KeyCode = Keys.Up Then
            Dim i As Integer
            i = JfqyXXB.CurrentRow.Index
            If coll <> i And i > 0 Then '当用方向键盘切换桩点时
                Call JFChange(i)
                MainForm.ReDraw()
                coll = i
                If coll < 0 Then coll = 0
                Currentrowindex = coll
            End If
        End If
        If e.KeyCode = Keys.Right Or e.KeyCode = Keys.Left Then
            col = JfqyXXB.CurrentCell.ColumnIndex
        End If

    End Sub

    ''' <summary>
    ''' Every key is passed to HotKey first, so E, F, I, D, C and F1 act here too. Enter accepts
    ''' counts 0 to 499 and resizes the grid. It then fills the new rows and commits them through
    ''' Enterexit.
    ''' </summary>
    Private Sub Text1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Text1.KeyDown
        Call HotKey(e.KeyCode)
        is_Change_Data = True

        If e.KeyCode = Keys.Enter Then
            On Error GoTo 100
            Dim row1 As Integer
            If CInt(Text1.Text) < 0 Or CInt(Text1.Text) >= 500 Then
                MsgBox("内力积分区域数 " & CInt(Text1.Text) & " 不得超出系统容许值范围 1 ～ " & 500 & "，请调整 ！", , "桥梁荷载试验分析系统——BLT")
                Exit Sub
            End If

            Select Case Text1.Text
                Case Is <> ""
                    row1 = JfqyXXB.Rows.Count
                    If row1 <> CInt(Text1.Text) Then
                        JfqyXXB.RowCount = CInt(Text1.Text)
                        ' This local variable shadows the row2 that HotKey uses; it holds the
                        ' smaller of the old and new counts.
                        Dim row2 As Integer
                        If JFQYZS > CInt(Text1.Text) Then
                            row2 = CInt(Text1.Text)
                        Else
                            row2 = JFQYZS
                        End If

                        ' With no prior regions, new rows get default names, YXXJZQD in columns 2
                        ' and 3 and zeros in columns 4 to 7.
                        If row2 = 0 Then
                            Dim i As Integer, j As Integer
                            For i = 1 To CInt(Text1.Text)
                                JfqyXXB.Rows(i - 1).Cells(0).Value = Format(i, "0")
                                JfqyXXB.Rows(i - 1).Cells(1).Value = "积分区域" & i
                                JfqyXXB.Rows(i - 1).Cells(2).Value = YXXJZQD
                                JfqyXXB.Rows(i - 1).Cells(3).Value = YXXJZQD
                                For j = 4 To 7
                                    JfqyXXB.Rows(i - 1).Cells(j).Value = 0
                                Next j
                            Next i
                        Else
                            ' Otherwise, new rows copy the last kept row. With JFQYZS = 3 and a
                            ' new count of 5, rows 4 and 5 copy row 3's columns 2 to 7.
                            If CInt(Text1.Text) > row2 Then
                                Dim i As Integer, j As Integer
                                For i = row2 + 1 To CInt(Text1.Text)
                                    JfqyXXB.Rows(i - 1).Cells(0).Value = Format(i, "0")
                                    JfqyXXB.Rows(i - 1).Cells(1).Value = "积分区域" & i
                                    For j = 2 To 7
                                        JfqyXXB.Rows(i - 1).Cells(j).Value = JfqyXXB.Item(j, row2 - 1).Value
                                    Next j
                                Next i
                            End If
                        End If
                    End If
                    '--------------------------------------------------------------------------------
                    Call Enterexit()
            End Select
        End If
        Exit Sub
100:    MsgBox("输入数据有误 !", MsgBoxStyle.OkOnly, "桥梁荷载试验分析系统——BLT")
        Exit Sub
    End Sub

    ''' <summary>
    ''' Leaving the form commits pending edits; if validation fails, the flag stays set.
    ''' </summary>
    Private Sub JfQybz_Deactivate(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Deactivate
        '桩号、支距，支点距
        If is_Change_Data = True Then
            Call Enterexit()
        End If
    End Sub
    '支持表格的复制粘贴-----------------------------
    Private Sub CmsPasteClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmsPaste.Click
        CmsPasteDo()
    End Sub
    ''' <summary>
    ''' Splits the clipboard text on CR into rows and on tab into cells, and strips the LF left by
    ''' CRLF. The block is placed at the top-left selected cell, taking the smallest row and column
    ''' independently. Cells past the grid edges are skipped. With the top-left at column 3, row 2,
    ''' "1\t2\r\n3\t4" fills (3,2), (4,2), (3,3) and (4,3).
    ''' </summary>
    Private Sub CmsPasteDo()
        Dim i, j As Integer
        Dim lostr As String = Clipboard.GetText
        Dim DataArray As String() = lostr.Split(vbCr)
        With Me.JfqyXXB
            ' Nothing is pasted when no cell is selected.
            If .GetCellCount(DataGridViewElementStates.Selected) > 0 Then
                Dim iRowCount As Integer = .RowCount
                Dim iColCount As Integer = .ColumnCount
                Dim iRowStart As Integer = iRowCount
                Dim iColStart As Integer = iColCount
                For i = 0 To .SelectedCells.Count - 1
                    If iRowStart > .SelectedCells(i).RowIndex Then iRowStart = .SelectedCells(i).RowIndex
                    If iColStart > .SelectedCells(i).ColumnIndex Then iColStart = .SelectedCells(i).ColumnIndex
                Next
                Try
                    For i = 0 To DataArray.Length - 1 '所要添入的行
                        If Me.JfqyXXB.Rows.Count < DataArray.Length Then Me.JfqyXXB.Rows.Add()
                        Dim OneRow As String = DataArray(i)
                        Dim Element As String() = OneRow.Split(vbTab)
                        For j = 0 To Element.Length - 1 '所要添入的列
                            If Element(j).ToString.Contains(vbLf) Then Element(j) = Element(j).ToString.Replace(vbLf, "")
                            If j + iColStart < iColCount And i + iRowStart < iRowCount Then .Item(j + iColStart, i + iRowStart).Value = Element(j)
                        Next
                    Next
                Catch
                    ' Any exception during the paste shows this message with the grid's column
                    ' count.
                    MsgBox("输入错误" & vbCrLf & "选择的区域不匹配 " & JfqyXXB.ColumnCount, , "桥梁荷载试验分析系统——BLT")
                End Try
            End If
        End With
    End Sub
    ''' <summary>
    ''' Copies count, names and values into the form's snapshot; within this class it is called only
    ''' from Load.
    ''' </summary>
    Public Sub BackupJF()
        '在修改之前，先行备份--------------------------
        JFQYZS0 = JFQYZS
        ReDim JFQYXXS0(JFQYZS)
        ReDim JFQYXXD0(JFQYZS, 5)
        For k = 1 To JFQYZS
            JFQYXXS0(k) = JFQYXXS(k)
            For l = 0 To 5
                JFQYXXD0(k, l) = JFQYXXD(k, l)
            Next l
        Next k
    End Sub
    ''' <summary>
    ''' Recreates the shared arrays at the snapshot size and copies entries 1 to JFQYZS back.
    ''' </summary>
    Public Sub RestoreJF()
        JFQYZS = JFQYZS0
        ReDim JFQYXXS(JFQYZS)
        ReDim JFQYXXD(JFQYZS, 5)
        For k = 1 To JFQYZS
            JFQYXXS(k) = JFQYXXS0(k)
            For l = 0 To 5
                JFQYXXD(k, l) = JFQYXXD0(k, l)
            Next l
        Next k
    End Sub
    Private Sub JfQyBz_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Call BackupJF()
    End Sub

End Class
