' Drives a 3D result view form: exporting a calculation report, screen capture, help, dock layout,
' editing the measuring-point grid and loading result files. The form tracks the selected grid row
' in CDrow. Keyboard navigation in the grid and the colour button both use that row to redraw the
' chosen 3D point. Two readers parse fixed-layout text files into curElement: one adds per-node
' displacement vectors, the other sets beam and truss dimensions. Display settings go through
' Tmp\JEGINFOR.INI, where SaveBack writes three lines via WRITEDATA and OpenBack reads the same
' three lines back, so the two layouts must change together.
Imports System.Text
Imports excel = Microsoft.Office.Interop.Excel
Imports Word = Microsoft.Office.Interop.Word
Imports Microsoft.Office.Core
Imports System.IO
Imports Infragistics.Win
Imports Infragistics.Win.UltraWinExplorerBar
Imports Infragistics.Win.UltraWinToolbars
Imports Geometry
Partial Public Class ShowResult3D
    Inherits System.Windows.Forms.Form

    '单元结果工具栏

    Private Function GetTrushowTpe(ByVal str As String) As TrushowType
        ' Trushow_Type is assigned only in a matching Case, so empty or unknown text returns the
        ' enum's default value.
        Dim Trushow_Type As TrushowType
        If str = "" Then Exit Function
        Select Case str
            Case "杆单元轴力"
                Trushow_Type = TrushowType.Force
            Case "杆单元应力"
                Trushow_Type = TrushowType.Stress
            Case "杆单元应变"
                Trushow_Type = TrushowType.Stress
            Case "位移云图"
                Trushow_Type = TrushowType.Displace_show
            Case "模态图"
                Trushow_Type = TrushowType.modal_show
        End Select
        Return Trushow_Type
    End Function

    Private Sub Button_Word_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_Word.Click
        ' The status text is set before the question, so it is already showing whether or not the
        ' user confirms; after the export, OFilePath is reported as the save location.
        MainForm.ToolStripStatusLabel.Text = "计算书开始导出，请稍后！"
        If MsgBox("是否导出计算书？", MsgBoxStyle.YesNo, "桥梁荷载试验分析系统——BLT") = MsgBoxResult.Yes Then
            OUTJSSDOC(Me)
            MainForm.ToolStripStatusLabel.Text = "计算书已导出！保存在：" & OFilePath
        Else
            MainForm.ToolStripStatusLabel.Text = "计算书没有导出！"
        End If
    End Sub

    '测点表


    Private Sub DataGridViewCD_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DataGridViewCD.KeyUp
        ' KeyUp fires after the grid has moved the current row, so the new index is compared with
        ' CDrow and the 3D point is redrawn only when the row actually changed.
        If (e.KeyCode = Keys.Down) Or (e.KeyCode = Keys.Up) Then
            Dim k As Integer = DataGridViewCD.CurrentRow.Index
            If CDrow <> k Then
                CD3Dchange(k, CD3D_Radius, CD3D_Color, True)
                CDrow = k
                If CDrow < 0 Then CDrow = 0
            End If
        End If
        ' Left and Right stay on the same row, so CDrow is only resynchronised with the current
        ' cell and nothing is redrawn.
        If (e.KeyCode = Keys.Right) Or (e.KeyCode = Keys.Left) Then
            CDrow = DataGridViewCD.CurrentCell.RowIndex
        End If
    End Sub

    Private Sub CD3Dbutton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CD3Dbutton.Click
        ' Any runtime error here, such as a failing conversion of the radius text, jumps to L0 and
        ' reports a colour-setting error.
        On Error GoTo L0
        Dim C = New ColorDialog
        If C.ShowDialog() = DialogResult.OK Then
            CD3Dbutton.BackColor = C.Color
            CD3D_Color = CD3Dbutton.BackColor
            CD3D_Radius = CD3D_TextBox.Text
            ' The colour and radius are stored before this check, so a refused redraw still keeps
            ' them for the next CD3Dchange call; points are redrawn only when Increasefactor is
            ' not positive.
            If stressState.Increasefactor > 0 Then
                MsgBox("要查看三维测点，请选择原结构！", vbInformation, "桥梁荷载试验分析系统——BLT")
                Exit Sub
            End If
            CD3Dchange(CDrow, CD3D_Radius, CD3D_Color, True)
        End If
        ' Keeps the normal path from falling through into the error handler.
        Exit Sub
L0:
        Beep()
        MsgBox("三维测点颜色设置有误!", vbInformation, "桥梁荷载试验分析系统——BLT")
    End Sub

    ''' <summary>
    ''' Self-weight maps to 1 and load case n to n+1, with n taken from characters 3–4. For example,
    ''' "工况05" gives 6. Otherwise, when MTZS or QQZS &gt; 0 (modes or buckling shapes), the whole
    ''' string must be numeric; anything else returns 0.
    ''' </summary>
    Private Function GetkgID(ByVal str As String) As Integer
        GetkgID = 0
        If InStr(str, "自重荷载") > 0 Then
            GetkgID = 1
        ElseIf InStr(str, "工况") > 0 Then
            ' CInt throws on a non-numeric pair rather than returning 0, so a malformed load-case
            ' name raises an exception to the caller.
            GetkgID = CInt(Mid(str, 3, 2)) + 1
        ElseIf MTZS > 0 Or QQZS > 0 Then
            GetkgID = CInt(str)
        Else
            Exit Function
        End If

    End Function

    Private Sub screencaptureButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles screencaptureButton.Click
        SaveFileDialog1.Filter = "(*.JPG)|*.JPG"
        SaveFileDialog1.FileName = ""
        SaveFileDialog1.RestoreDirectory = True
        ' The image itself is produced by ProgressBar.GetPictrue; with no ProgressBar the path is
        ' still stored in ResultModel3D, but nothing is saved and no message appears.
        If SaveFileDialog1.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
            ResultModel3D = SaveFileDialog1.FileName
            If Not ProgressBar Is Nothing Then
                ProgressBar.GetPictrue(ResultModel3D)
                MsgBox("计算结果模型图片抓取成功! 保存在" & ResultModel3D, MsgBoxStyle.Information, "桥梁荷载试验分析系统——BLT")
            End If
        End If

    End Sub
    
    Private Sub ShowResult3D_Activated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Activated
        ' With no saved layout for this form, the four section, elevation and plan panes are
        ' closed so they do not show in this view.
        If Not LoadDockLayout(Me.Name.ToString) Then
            MainForm.UltraDockManager1.ControlPanes.Item("截面1").Close()
            MainForm.UltraDockManager1.ControlPanes.Item("结构立面").Close()
            MainForm.UltraDockManager1.ControlPanes.Item("结构平面").Close()
            MainForm.UltraDockManager1.ControlPanes.Item("截面2").Close()
        End If
    End Sub
   
    Private Sub ToolStripButton2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton2.Click
        If Not ProgressBar Is Nothing Then ProgressBar.ZoomFit()
    End Sub
    Private Sub ShowResult3D_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.F1 Then
            Dim helpPath As String
            ' BLT.chm must sit beside the executable; F1 opens its keyword index at 结果查询.
            helpPath = System.IO.Path.GetDirectoryName(Application.ExecutablePath) & "\BLT.chm"
            Help.ShowHelp(Me, helpPath, HelpNavigator.KeywordIndex, "结果查询")
        End If
    End Sub
    ''' <summary>
    ''' Pastes tab-separated clipboard text into DataGridViewCD, anchored at the top-left of the
    ''' current selection. For example, with cells (row 2, col 1) and (row 3, col 2) selected, text
    ''' "a&lt;tab&gt;b&lt;CRLF&gt;c" puts a at row 2 col 1, b at row 2 col 2 and c at row 3 col 1.
    ''' </summary>
    Private Sub CmsPasteDo()
        Dim tsPaste As String = Clipboard.GetText

        Dim nRowIdx As Integer
        Dim nColIdx As Integer

        Dim nMinRowIdx As Integer
        Dim nMaxRowIdx As Integer
        Dim nMinColIdx As Integer
        Dim nMaxColIdx As Integer

        Dim tsRow As String()
        Dim tsRows As String()
        ' Declared without a type, so the member calls on ctrl below are late-bound.
        Dim ctrl

        ' The text is split on whole carriage return and line feed pairs; when the clipboard text
        ' ends with a line break, the last element is empty.
        tsRows = tsPaste.Split(New String() {vbCrLf}, StringSplitOptions.None)   '通过换行符对粘贴板中的文本进行分行
        ctrl = DataGridViewCD

        ' Empty clipboard text splits to one empty element, which this trims to a zero-length
        ' array, so nothing is pasted.
        If tsRows(tsRows.Length - 1) = "" Then
            '上一行语句以换行符分行后会在最后增加一个空元素，需要剔除
            ReDim Preserve tsRows(tsRows.Length - 2)
        End If

        If ctrl.GetCellCount(DataGridViewElementStates.Selected) > 0 Then

            nMaxRowIdx = ctrl.RowCount                   '设置变量为dataGridView行数
            nMaxColIdx = ctrl.ColumnCount                '设置变量为dataGridView列数

            ' Starting both minimums at the counts guarantees that any selected cell's index is
            ' smaller, so the loop finds the true top-left corner.
            nMinRowIdx = nMaxRowIdx                      '将nMinRowIdx赋值为nMaxRowIdx
            nMinColIdx = nMaxColIdx                      '将nMinColIdx赋值为nMaxColIdx

            '<-------下面示例代码获取用户选择区域的最上位置与最左位置的单元格随标-------->
            For nRowIdx = 0 To ctrl.SelectedCells.Count - 1      '选择区域内所有行进行循环    
                If nMinRowIdx > ctrl.SelectedCells(nRowIdx).RowIndex Then   '如果最小行号的值大于当前行号(用于获取最上面单元格)
                    nMinRowIdx = ctrl.SelectedCells(nRowIdx).RowIndex       '表示当前行号为最上面的单元格
                End If

                If nMinColIdx > ctrl.SelectedCells(nRowIdx).ColumnIndex Then '如果最小列号的值大于当前列号(用于获取最左面的单元格)
                    nMinColIdx = ctrl.SelectedCells(nRowIdx).ColumnIndex    '表示当前列号为最左面的单元格
                End If
            Next nRowIdx

            For nRowIdx = 0 To tsRows.Length - 1

                tsRow = tsRows(nRowIdx).Split(vbTab)

                For nColIdx = 0 To tsRow.Length - 1

                    ' Values that would land past the last row or column are dropped; the grid
                    ' gets no new rows for overflow.
                    If (nColIdx + nMinColIdx < nMaxColIdx And nRowIdx + nMinRowIdx < nMaxRowIdx) Then

                        ' DataGridView's Item indexer takes the column index first, then the row
                        ' index.
                        ctrl.Item(nColIdx + nMinColIdx, nRowIdx + nMinRowIdx).Value = tsRow(nColIdx)

                    End If
                Next
            Next
        End If
    End Sub
    '******************************************************读反应谱****************************************************
    Private Sub READSPECTRUM_JFDJ(ByVal Path As String) '读取节点反应谱分析结果

        ' Reads the file to its end. After a line containing the spaced SPECTRUM table header, the
        ' next displacement header starts data mode. Every later line is then parsed as node id
        ' followed by three components.
        Dim sreader As New IO.StreamReader(Path, System.Text.Encoding.Default()) '读取txt文件到内存
        Dim jid As Integer
        Dim Modalname As String = New String("")
        Dim i As Integer
        Dim d As Boolean
        Dim strs() As String
        Dim Done As Boolean
        Dim ModalID As Integer
        ' Vectors are stored under the key one past MTZS, after the keys used by the mode shapes.
        ModalID = MTZS + 1
        Do
            Try
                Modalname = sreader.ReadLine '节点与梯度数（8列）

                Modalname = proString(Modalname)
                If Not Modalname Is Nothing Then
                    Dim Node1 As New openglFramework.Node, x As Single, y As Single, z As Single

                    If Modalname.Contains("S P C T R U M T A B L E") Then
                        d = True

                    End If
                    ' The inner loop reads three lines: the first two are skipped, and the third
                    ' is parsed in this same pass as the first data row.
                    If Modalname.Contains("D I S P L A C E M E N T S") And d Then
                        i = 0
                        Do
                            Modalname = sreader.ReadLine '节点号，平动位移，转动位移
                            i = i + 1
                        Loop While i <= 2
                        Done = True

                    End If

                    If Done Then
                        ' Split on a single space gives empty fields for repeated spaces, which
                        ' would then fail conversion and end the read through the Catch.
                        strs = Split(Modalname, " ")
                        jid = Convert.ToInt32(strs(0))
                        curElement.NodeList.TryGetValue(jid, Node1)
                        x = Convert.ToDouble(strs(1))
                        y = Convert.ToDouble(strs(2))
                        z = Convert.ToDouble(strs(3))
                        ' An existing entry under the same key is kept, so the first value read
                        ' for a node wins.
                        If Not Node1.ModalValues.ContainsKey(ModalID) Then Node1.ModalValues.Add(ModalID, New Vector(x, y, z))


                    End If
                End If

            Catch ex As Exception
                ' Any read or parse failure stops progress via PROSTOP, reports it, and closes the
                ' reader before leaving.
                Beep()
                PROSTOP()
                MsgBox("反应谱数据读取有误！", vbInformation, "结果查询模块")
                sreader.Close()
                Exit Sub
            End Try
        Loop While Not Modalname Is Nothing
        sreader.Close()
    End Sub
    Private Function GetBlenth() As Single '计算加劲梁长
        ' Length is SXZ row JED column 5 minus SXZ row 1 column 1.
        Return SXZ(JED, 5) - SXZ(1, 1)
    End Function
    '*******************************************读笛卡尔梁杆单元型信息***************************************
    Sub READBEAMTRUSSIZE(ByVal spath As String)
        'BEAMWHZ
        Dim FN As Integer
        Dim a As String
        Dim S As Integer


        If System.IO.File.Exists(spath) Then



            FN = FreeFile()
            ' The first two lines are headers. Each beam block then has six lines whose first five
            ' characters key into BeamList, with the text from character 8 onward as the value, in
            ' the fixed order W, Height, Wb, Y, X, Xb.
            FileOpen(FN, spath, OpenMode.Input)
            a = LineInput(FN)
            a = LineInput(FN)
            ' Errors are trapped only after the header lines, so any failure from here on closes
            ' the file and jumps to L0.
            On Error GoTo L0
            ' Comparing a string with Nothing is also true for an empty string, so an empty second
            ' line skips all parsing.
            If a <> Nothing Then

                Do While InStr(a, "梁单元末") = 0

                    S = Len(a)
                    ' Mid clamps the length at the end of the string, so this always takes
                    ' character 8 through the end; for a 12-character line, Mid(a, 8, 7) returns
                    ' characters 8 to 12.
                    curElement.BeamList(Mid(a, 1, 5)).W = Mid(a, 8, S - 5)
                    a = LineInput(FN)
                    S = Len(a)
                    curElement.BeamList(Mid(a, 1, 5)).Height = Mid(a, 8, S - 5)
                    a = LineInput(FN)
                    S = Len(a)
                    curElement.BeamList(Mid(a, 1, 5)).Wb = Mid(a, 8, S - 5)
                    a = LineInput(FN)
                    S = Len(a)
                    curElement.BeamList(Mid(a, 1, 5)).Y = Mid(a, 8, S - 5)
                    a = LineInput(FN)
                    S = Len(a)
                    curElement.BeamList(Mid(a, 1, 5)).X = Mid(a, 8, S - 5)
                    a = LineInput(FN)
                    S = Len(a)
                    curElement.BeamList(Mid(a, 1, 5)).Xb = Mid(a, 8, S - 5)

                    ' When the line after a block holds 梁单元末, the next line is checked for 杆单元始 to
                    ' leave the loop. Otherwise one more line is read and the loop condition tests
                    ' that line.
                    a = LineInput(FN)
                    If InStr(a, "梁单元末") > 0 Then
                        a = LineInput(FN)
                        If InStr(a, "杆单元始") > 0 Then
                            Exit Do
                        End If
                        a = LineInput(FN)
                    End If
                Loop
                ' Skips the 杆单元始 line. Each following line gives one truss width, with the same
                ' end-marker handling, until a line holding 结束 follows 杆单元末.
                a = LineInput(FN)
                Do While InStr(a, "杆单元末") = 0
                    S = Len(a)
                    curElement.TrussList(Mid(a, 1, 5)).width = Mid(a, 8, S - 5)

                    a = LineInput(FN)
                    If InStr(a, "杆单元末") > 0 Then
                        a = LineInput(FN)
                        If InStr(a, "结束") > 0 Then
                            Exit Do
                        End If
                        a = LineInput(FN)
                    End If
                Loop

            End If

            FileClose(FN)
            Exit Sub

        End If
' Reached both when the file is missing and on any trapped error, and both cases show the same
' message.
L0:
        FileClose(FN)
        Beep()
        PROSTOP()

        MsgBox("梁杆单元尺寸文件不存在，请三维预览或重新计算！", MsgBoxStyle.OkOnly, "结果查询模块")

    End Sub

    Private Sub OpenBack()
        'NOTE从JEGINFOR.INI 中OPEN最后一次的结果数据及边界显示
        On Error Resume Next

        Dim iniLine As String
        Dim FN As Integer
        Dim Longth As Integer
        FN = FreeFile()
        Dim path As String = ALTAVEL_Path + "\Tmp"
        If Not My.Computer.FileSystem.DirectoryExists(path) Then
            My.Computer.FileSystem.CreateDirectory(path)
        End If
        path += "\JEGINFOR.INI"
        FileOpen(FN, path, OpenMode.Input)
        iniLine = LineInput(FN)

        Dim Bcolor As String
        Dim Bcolorss() As String
        Dim JEGDIS1 As JIEGUODINFOR
        If iniLine <> Nothing Then
            Longth = Len(iniLine)
            ' Drops the five-character label 背景颜色： and splits the rest into A, R, G and B; for
            ' example, "背景颜色：255 0 0 0" gives opaque black.
            Bcolor = Mid(iniLine, 6, Longth - 5)
            Bcolorss = Split(Bcolor, " ")
            JEGDIS1.BoundryColor = Color.FromArgb(CInt(Bcolorss(0)), CInt(Bcolorss(1)), CInt(Bcolorss(2)), CInt(Bcolorss(3)))


            iniLine = LineInput(FN)
            Longth = Len(iniLine)
            ' Only the last two characters are parsed, so a line ending in 03 gives 3.
            JEGDIS1.WYDISTYPE = CInt(Mid(iniLine, Longth - 1, 2))
            iniLine = LineInput(FN)
            Longth = Len(iniLine)
            JEGDIS1.LGDISTYPE = CInt(Mid(iniLine, Longth - 1, 2))
            JEGDIS = JEGDIS1

        End If
        FileClose(FN)
    End Sub
    Private Sub SaveBack()
        '保存JEGINFOR.INI 最后一次设定
        Dim FN As Integer
        FN = FreeFile()
        Dim path As String = ALTAVEL_Path + "\Tmp"
        If Not My.Computer.FileSystem.DirectoryExists(path) Then
            My.Computer.FileSystem.CreateDirectory(path)
        End If
        path += "\JEGINFOR.INI"
        ' Output mode truncates the file. The line order written by WRITEDATA must match the order
        ' OpenBack reads.
        FileOpen(FN, path, OpenMode.Output)


        '写3个数据节点：背景颜色；位移展示方式，梁结果展示模式
        WRITEDATA(FN) 'JEGDIS

        FileClose(FN)
    End Sub
    Private Sub WRITEDATA(ByRef f As Integer)
        With JEGDIS
            ' The label lengths matter: OpenBack strips a five-character prefix from this line and
            ' reads only the last two characters of the other two.
            PrintLine(f, "背景颜色：" & .BoundryColor.A.ToString & " " & .BoundryColor.R.ToString & " " & .BoundryColor.G.ToString & " " & .BoundryColor.B.ToString)
            PrintLine(f, "显示方式：" & FORMATI(.WYDISTYPE, 2))
            PrintLine(f, "梁格模型显示方式：" & FORMATI(.LGDISTYPE, 2))
        End With
    End Sub
    Private Sub UltraComboEditor1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UltraComboEditor1.SelectedIndexChanged
        ' zfl is shown only for 杆单元. Any unlisted text leaves Eletype unchanged and zfl hidden.
        zfl.Visible = False
        If UltraComboEditor1.Text = "实体单元" Then
            Eletype = 3
        ElseIf UltraComboEditor1.Text = "板壳单元" Then
            Eletype = 4
        ElseIf UltraComboEditor1.Text = "梁单元" Then
            Eletype = 1
        ElseIf UltraComboEditor1.Text = "杆单元" Then
            Eletype = 2
            zfl.Visible = True
        End If
    End Sub
    Private Sub CmsCopy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmsCopy.Click
        ' The copied content includes tab-separated text, which is the format CmsPasteDo splits
        ' when pasting back.
        System.Windows.Forms.Clipboard.SetDataObject(DataGridViewCD.GetClipboardContent())
    End Sub
    Private Sub CmsPaste_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmsPaste.Click
        CmsPasteDo()
    End Sub
End Class
