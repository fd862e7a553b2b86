' Edits the bridge model's material table, a three-column grid that mirrors rows 1 to JM0 of
' mainprog.SEG, and writes it back. FormLoad fills the grid from SEG, and the preset buttons write
' fixed values into the selected row. Enterexit copies the grid back into SEG and, on a full save,
' merges materials whose values match, renumbering the material column of JEOR to suit. Cell
' clicks and arrow keys store the selected row in CaiLiaoShow, which the preset buttons need
' first. is_Change_Data tracks unsaved edits so that closing or leaving the form can offer to
' save.
Option Strict Off
Option Explicit On
Imports System.IO
Public Class Jiegoucailiao

	''' <summary>
	''' Set true by paste, row insert or delete, and any key in Text1. Cleared on activation, after
	''' a save through HotKey, or when the user declines to save.
	''' </summary>
	Private is_Change_Data As Boolean

    ''' <summary>
    ''' Only F1 and F3 reach the grid: F1 goes to column 1 in scientific form and F3 to column 2
    ''' with three decimals. For example, C30 writes 3.0000e+04 and 25.500 into the selected row.
    ''' </summary>
    Private Sub CLFZH(ByRef FN As Integer, ByRef F1 As Single, ByRef f2 As Single, ByRef F3 As Single, ByRef F4 As Single, ByRef F5 As Single)
        On Error Resume Next

        FN = f2
        F4 = F5
        Dim icailiao As Integer = CaiLiaoShow
        ' CaiLiaoShow is the 1-based row number stored by the grid's click and arrow handlers.
        ' Deactivate sets it to 0, so a preset clicked before any row is selected is refused here.
        If icailiao < 1 Or icailiao > Text1.Text Then
            MsgBox("请先点击材料编号，然后再选择材料参数！", , "桥梁荷载试验分析系统——BLT")
            Exit Sub
        End If
        READWRITE.SetText(yibancailiao, icailiao, 1, Format(F1, "0.0000e+00"))
        READWRITE.SetText(yibancailiao, icailiao, 2, Format(F3, "0.000"))

    End Sub
    Private Sub C15Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles C15.Click
        CLFZH(15, 22000, 22000, 24, 0.00001, 6.9)
    End Sub
    Private Sub C20Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles C20.Click
        CLFZH(20, 25500, 25500, 24.5, 0.00001, 9.2)
    End Sub
    Private Sub C25Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles C25.Click
        CLFZH(25, 28000, 28000, 25, 0.00001, 11.5)
    End Sub
    Private Sub C30Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles C30.Click
        CLFZH(30, 30000, 30000, 25.5, 0.00001, 13.8)
    End Sub
    Private Sub C35Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles C35.Click
        CLFZH(35, 31500, 31500, 26, 0.00001, 16.1)
    End Sub
    Private Sub C40Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles C40.Click
        CLFZH(40, 32500, 32500, 26, 0.00001, 18.4)
    End Sub
    Private Sub C45Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles C45.Click
        CLFZH(45, 33500, 33500, 26, 0.00001, 20.5)
    End Sub
    Private Sub C50Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles C50.Click
        CLFZH(50, 34500, 34500, 26, 0.00001, 22.4)
    End Sub
    Private Sub C55Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles C55.Click
        CLFZH(55, 35500, 35500, 26, 0.00001, 24.4)
    End Sub
    Private Sub C60Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles C60.Click
        CLFZH(60, 36000, 36000, 26, 0.00001, 26.5)
    End Sub
    Private Sub C65Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles C65.Click
        CLFZH(65, 36500, 36500, 26, 0.00001, 28.5)
    End Sub
    Private Sub C70Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles C70.Click
        CLFZH(70, 37000, 37000, 26, 0.00001, 30.5)
    End Sub
    Private Sub C75Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles C75.Click
        CLFZH(75, 37500, 37500, 26, 0.00001, 32.4)
    End Sub
    Private Sub C80Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles C80.Click
        CLFZH(80, 38000, 38000, 26, 0.00001, 34.6)
    End Sub
    Private Sub CLSClick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles GJX.Click
        CLFZH(1860, 195000, 195000, 78.5, 0.000012, 1260)
    End Sub
    Private Sub Q235Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Q235.Click
        CLFZH(235, 206000, 206000, 78.5, 0.000012, 215)
    End Sub
    Private Sub Q345Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Q345.Click
        CLFZH(345, 206000, 206000, 78.5, 0.000012, 310)
    End Sub
    Private Sub Q390Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Q390.Click
        CLFZH(390, 206000, 206000, 78.5, 0.000012, 350)
    End Sub
    Private Sub Q420Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Q420.Click
        CLFZH(420, 206000, 206000, 78.5, 0.000012, 380)
    End Sub
    Private Sub XJClick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles XJ.Click
        CLFZH(0, 2000, 2000, 0, 0.00001, 10)
    End Sub
    Private Sub Command2Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
        HotKey(Keys.F)
    End Sub
    ''' <summary>
    ''' Rebuilds the grid from SEG. Column 0 gets the material number, column 1 gets SEG(i,2) and
    ''' column 2 gets SEG(i,3), so unsaved grid edits are discarded.
    ''' </summary>
    Private Sub FormLoad()
        On Error Resume Next

        Text1.Text = mainprog.JM0
        yibancailiao.RowCount = mainprog.JM0
        yibancailiao.ColumnCount = 3
        CmsCopy.Text = "将选定表格行列数据提取到剪贴板中"
        CmsPaste.Text = "将剪贴板数据粘帖到选定表格相应行列中"
        CmsRightMenu.Items.Add(CmsCopy)
        CmsRightMenu.Items.Add(CmsPaste)

        Dim i As Integer
        For i = 1 To mainprog.JM0
            READWRITE.SetText(yibancailiao, i, 0, Drawpicture.FORMATI(i, 2))
            READWRITE.SetText(yibancailiao, i, 1, Format(mainprog.SEG(i, 2), "0.0000e+00"))
            READWRITE.SetText(yibancailiao, i, 2, Format(mainprog.SEG(i, 3), "0.000"))
        Next i
    End Sub
    ''' <summary>
    ''' Each activation resets the shared drawing flags to the material view, then redraws and
    ''' reloads the grid. This happens before is_Change_Data is cleared, so the form always starts
    ''' from what SEG holds.
    ''' </summary>
    Private Sub jiegoucailiao_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        '---------获得焦点后，在dock中的位置 2009.2------------------
        If Not mainprog.LoadDockLayout(Me.Name.ToString) Then
            MainForm.UltraDockManager1.ControlPanes("截面1").Close()
            MainForm.UltraDockManager1.ControlPanes("结构立面").Show()
            MainForm.UltraDockManager1.ControlPanes("结构平面").Close()
            MainForm.UltraDockManager1.ControlPanes("截面2").Close()
        End If
        '-----------------------------------------------------------
        mainprog.SectWeb_YN = False
        mainprog.FillYN = False
        mainprog.SolidChange = False
        mainprog.HZGK = 0
        mainprog.YXX_YN = False
        mainprog.BZYDSHU = 0
        mainprog.YYL_YN = False
        mainprog.DanYuanShow = 0
        mainprog.GangJinShow = 0
        mainprog.Currentrowindex = 0
        ' A value of 1 makes the first material the selected one for both the drawing and the
        ' preset buttons.
        mainprog.CaiLiaoShow = 1
        mainprog.PictureNew = True
        MainForm.ReDraw()
        FormLoad()
        ReDim mainprog.adjugN(0)
        is_Change_Data = False
    End Sub
    ''' <summary>
    ''' Returns True once SEG holds the grid values. With endyn false it stops there. With endyn
    ''' true it also merges duplicate materials and calls SAVEBAK.
    ''' </summary>
    Private Function Enterexit(ByVal endyn As Boolean) As Boolean
        On Error GoTo wwww

        Enterexit = False
        Dim i As Integer
        Dim J0 As Integer
        J0 = Text1.Text
        ' Text1 must match the grid's row count. Row insert and delete keep the two in step; a
        ' count typed without Enter does not.
        If J0 <> yibancailiao.RowCount Then
            MsgBox("材料信息表的行数不正确。", MsgBoxStyle.Exclamation, "桥梁荷载试验分析系统——BLT")
            Text1.Focus()
            Exit Function
        End If
        ' The rows are read once before SEG changes, so a typing slip leaves the materials as
        ' they were.
        For i = 1 To J0
            READWRITE.GetFloat(yibancailiao, i, 1) : READWRITE.GetFloat(yibancailiao, i, 2)
        Next i
        If J0 <> mainprog.JM0 Then
            ' ReDim without Preserve zeroes SEG, so this runs only after the check pass above has
            ' succeeded.
            ReDim mainprog.SEG(J0, 5)
        End If
        For i = 1 To J0
            mainprog.SEG(i, 2) = READWRITE.GetFloat(yibancailiao, i, 1)
            mainprog.SEG(i, 3) = READWRITE.GetFloat(yibancailiao, i, 2)
            ' Column 1 is kept equal to column 2.
            mainprog.SEG(i, 1) = mainprog.SEG(i, 2)
        Next i
        mainprog.JM0 = J0
        Enterexit = True
        If Not endyn Then Exit Function
        ' adjug2(j) marks material j as absorbed into an earlier one. adjug2(0) records that the
        ' user has agreed to merge, so only the first matching pair prompts.
        ReDim mainprog.adjug2(mainprog.JM0)
        Dim izz(mainprog.JM0, 4) As Single
        Dim j As Integer
        Dim jj As Integer
        Dim jto As Integer
        jto = 1
        ' jto is the next compacted number. Take materials 1, 2 and 3 where 3 matches 1. Elements
        ' using 3 or 1 become 1, elements using 2 stay 2, and JM0 drops to 2.
        For j = 1 To mainprog.JM0
            If Not mainprog.adjug2(j) Then
                For jj = j + 1 To mainprog.JM0
                    ' Two materials match when both the column-1 value and the column-2 value
                    ' differ by less than 0.005.
                    If Math.Abs(mainprog.SEG(jj, 2) - mainprog.SEG(j, 2)) < 0.005 And Math.Abs(mainprog.SEG(jj, 3) - mainprog.SEG(j, 3)) < 0.005 Then
                        If Not mainprog.adjug2(0) Then
                            If MsgBox("材料 " & j & " 与材料 " & jj & "相同是否合并?", MsgBoxStyle.YesNo, "桥梁荷载试验分析系统——BLT") = MsgBoxResult.No Then
                                ' Answering No leaves at once, so SAVEBAK is not called.
                                Exit Function
                            Else
                                mainprog.adjug2(0) = True
                            End If
                        End If
                        mainprog.adjug2(jj) = True
                        Dim ii As Integer
                        For ii = 1 To mainprog.JE0
                            ' JEOR(ii,5) holds the material number of element ii.
                            If mainprog.JEOR(ii, 5) = jj Then
                                mainprog.JEOR(ii, 5) = jto
                            End If
                        Next ii
                    End If
                Next jj
                ' Only SEG columns 1 to 4 are carried into izz, so column 5 of the rebuilt SEG is
                ' zero.
                For jj = 1 To 4
                    izz(jto, jj) = mainprog.SEG(j, jj)
                Next jj
                Dim ii_2 As Integer
                For ii_2 = 1 To mainprog.JE0
                    If mainprog.JEOR(ii_2, 5) = j Then
                        mainprog.JEOR(ii_2, 5) = jto
                    End If
                Next ii_2
                jto = jto + 1
            End If
        Next j
        jto = jto - 1
        ' SEG is rebuilt and the grid reloaded only when at least one merge happened.
        If jto < mainprog.JM0 Then
            ReDim mainprog.SEG(jto, 5)
            mainprog.JM0 = jto
            For j = 1 To mainprog.JM0
                For jj = 1 To 4
                    mainprog.SEG(j, jj) = izz(j, jj)
                Next jj
            Next j
            FormLoad()
        End If
        READWRITE.SAVEBAK()
        Exit Function
' Any runtime error lands here, including a cell that GetFloat cannot read.
wwww:
        MsgBox("输入数据有误 !", MsgBoxStyle.OkOnly, "桥梁荷载试验分析系统——BLT")
        Exit Function
    End Function
	Private Sub Command3Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Command3.Click
		HotKey(Keys.F1)
	End Sub

	Private Sub jiegoucailiao_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
		' Ctrl+V is handled here so the paste fills the cells cell by cell and also marks the data
		' changed.
		If e.Control And e.KeyCode = Keys.V Then
			is_Change_Data = True
			e.Handled = True
			CmsPasteDo()
		End If
		' E saves even without a modifier key.
		If e.KeyCode = Keys.E Then
            HotKey(Keys.E)
		End If
        If e.KeyCode = Keys.F1 Then
            HotKey(Keys.F1)
        End If
        If e.Control And e.KeyCode = Keys.Insert Then   '增加行1格
            is_Change_Data = True
            HotKey(Keys.I)
        End If
        If e.Control And e.KeyCode = Keys.Delete Then    '删除行1格
            is_Change_Data = True
            HotKey(Keys.D)
        End If
        ' The flag is copied to MainForm after every key, whichever branch ran.
        MainForm.is_Change_Data = is_Change_Data
    End Sub

    Private Sub OkClick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Ok.Click
        HotKey(Keys.E)
    End Sub
    ''' <summary>
    ''' Every key marks the data changed. Only Enter applies the new count, which is accepted in the
    ''' range 1 to 99.
    ''' </summary>
    Private Sub Text1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Text1.KeyDown
        On Error Resume Next

        Dim i, J0, JJ0 As Integer
        is_Change_Data = True
        If e.KeyCode = Keys.Enter Then
            On Error GoTo wwww
            If CInt(Text1.Text) < 1 Or CInt(Text1.Text) >= 100 Then
                MsgBox("结构材料类型数 " & CInt(Text1.Text) & " 不得超出系统容许值范围 " & 1 & " ～ " & 100 & "，请调整 ！", MsgBoxStyle.OkOnly, "桥梁荷载试验分析系统——BLT")
                Exit Sub
            End If

            J0 = CInt(Text1.Text)
            JJ0 = yibancailiao.RowCount
            yibancailiao.RowCount = J0
            ' Growing copies the last existing row into each new row; for example, going from 3 to
            ' 5 rows fills rows 4 and 5 with row 3's values. Shrinking simply drops the rows at
            ' the end.
            If JJ0 < J0 Then
                For i = JJ0 + 1 To J0
                    READWRITE.SetText(yibancailiao, i, 0, Drawpicture.FORMATI(i, 2))
                    READWRITE.SetText(yibancailiao, i, 1, READWRITE.GetText(yibancailiao, JJ0, 1))
                    READWRITE.SetText(yibancailiao, i, 2, READWRITE.GetText(yibancailiao, JJ0, 2))
                Next i
            End If
        End If
        Exit Sub
wwww:
        MsgBox("输入数据有误 !", MsgBoxStyle.OkOnly, "桥梁荷载试验分析系统——BLT")
	End Sub
	Private Sub HotKey(ByRef KeyCode As Integer)
		On Error Resume Next

		' A save merges duplicates, redraws with the new SEG, and clears the unsaved flag only if
		' Enterexit succeeds.
		If KeyCode = Keys.E Then
			If Enterexit(True) Then
                MainForm.ReDraw()
				is_Change_Data = False
				MsgBox("当前页面数据已经保存 !", MsgBoxStyle.OkOnly, "桥梁荷载试验分析系统——BLT")
			End If
		End If
		If KeyCode = Keys.I Then
			' ww is 10 only after a click in this grid, so insert and delete act on it alone.
			' Text1 is then resynced so that Enterexit's row-count check passes.
			If ww = 10 Then
				READWRITE.AddGridline(yibancailiao)
				Label1.Focus()
				Text1.Text = CStr(yibancailiao.RowCount)
			End If
		End If
		If KeyCode = Keys.D Then
			If ww = 10 Then
				READWRITE.DelGridline(yibancailiao)
				Label1.Focus()
				Text1.Text = CStr(yibancailiao.RowCount)
			End If
		End If
		' Q reloads from SEG and throws away grid edits.
		If KeyCode = Keys.Q Then
			FormLoad()
		End If

		If KeyCode = Keys.F1 Then
            ' The help file is expected beside the executable and opens at its index entry for
            ' this page.
            Dim helpfilestr As String = Path.GetDirectoryName(Application.ExecutablePath) & "\BLT.chm"
            Help.ShowHelp(Command3, helpfilestr, HelpNavigator.KeywordIndex, "结构材料信息")
		End If

	End Sub
	Private Sub ReadDXF()
		On Error Resume Next

		Dim boms As Dxf = New Dxf
		CommonDialog1Open.Filter = "*.dxf|*.dxf"
		CommonDialog1Open.CheckFileExists = True
		CommonDialog1Open.CheckPathExists = True
		CommonDialog1Open.ShowDialog()
		Dim fileopen As String = CommonDialog1Open.FileName
		' A cancelled dialog leaves FileName empty, so nothing is read.
		If fileopen <> "" Then
			boms.JieMianRead(fileopen, 6, 12)
		End If
	End Sub

    ''' <summary>
    ''' The grid column last reached by a click or by the left and right arrow keys.
    ''' </summary>
    Dim col As Integer
	Private Sub yibancailiao_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles yibancailiao.CellClick
		ww = 10
        ' The stored number is one more than the row index, matching the range check in CLFZH.
        CaiLiaoShow = e.RowIndex + 1
        col = e.ColumnIndex   '1代表第一列
        Currentrowindex = e.RowIndex
        MainForm.ReDraw()
	End Sub

    ''' <summary>
    ''' On KeyUp the current row has already moved, so the new row is the one shown. sender is
    ''' late-bound under Option Strict Off.
    ''' </summary>
    Private Sub yibancailiao_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles yibancailiao.KeyUp
        If e.KeyCode = Keys.Down Or e.KeyCode = Keys.Up Then
            CaiLiaoShow = sender.CurrentRow.Index + 1
            MainForm.ReDraw()
        End If
        If e.KeyCode = Keys.Right Or e.KeyCode = Keys.Left Then
            col = sender.CurrentCell.ColumnIndex
        End If
    End Sub
	Private WithEvents CmsCopy As New ToolStripMenuItem
	Private Sub CmsCopyClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmsCopy.Click
		'将鼠标选中的区域数据复制到剪帖板
		Dim row As Object = yibancailiao
		' Only the selected cells are copied, in the grid's own clipboard format.
		Clipboard.SetDataObject(row.GetClipboardContent)
	End Sub
	Private WithEvents CmsPaste As New ToolStripMenuItem
	Private Sub CmsPasteClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmsPaste.Click
		is_Change_Data = True
		MainForm.is_Change_Data = is_Change_Data
		CmsPasteDo()
	End Sub
	''' <summary>
	''' Rows are split on CR with any leading LF trimmed, so CRLF text works, and cells are split on
	''' tabs. The block is anchored at SelectedCells(0), and values falling outside the grid are
	''' dropped. For example, "1\t2\r\n3\t4" pasted at row 0, column 1 fills (0,1), (0,2), (1,1) and
	''' (1,2).
	''' </summary>
	Private Sub CmsPasteDo()
		'将剪帖板数据选择区域行列一个一个地写入表格中
		Dim obj As Object
		Dim str As String = Clipboard.GetText
		Dim rows() As String = str.Split(ControlChars.Cr)
		obj = yibancailiao

		If obj.GetCellCount(DataGridViewElementStates.Selected) > 0 Then
			Dim rowIndex As Integer = obj.SelectedCells(0).RowIndex
			Dim colIndex As Integer = obj.SelectedCells(0).ColumnIndex
			Dim rmax As Integer = obj.RowCount
			Dim cmax As Integer = obj.ColumnCount
			For r = 0 To rows.Length - 1
				Dim cells() As String = rows(r).TrimStart(ControlChars.Lf).Split(ControlChars.Tab)
				For c = 0 To cells.Length - 1
					If c + colIndex < cmax And r + rowIndex < rmax Then
						obj.Item(c + colIndex, r + rowIndex).Value = cells(c)
					End If
				Next
			Next
		End If
	End Sub

	Private Sub HXLCLXX_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs)
		' Any value other than 10 blocks row insert and delete in HotKey.
		ww = 20
	End Sub

	Private Sub HXLCLXX_CellContentClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs)

	End Sub

	Private Sub jiegoucailiao_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Leave

	End Sub
	Private Sub SplitContainer3_Panel2_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles SplitContainer3.Panel2.Paint

	End Sub
	''' <summary>
	''' Yes saves through HotKey, with merging, a redraw and the confirmation message.
	''' </summary>
	Private Sub jiegoucailiao_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
		If is_Change_Data Then
            If MsgBox("是否保存材料信息当前所做的修改?", MsgBoxStyle.YesNo, "桥梁荷载试验分析系统——BLT") = MsgBoxResult.Yes Then
                HotKey(Keys.E)
			Else
				is_Change_Data = False
			End If
		End If
	End Sub
	Private Sub jiegoucailiao_Deactivate(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Deactivate
		mainprog.SaveDocLayout(Me.Name.ToString)
		' Zero makes CLFZH refuse presets until a row is clicked again.
		mainprog.CaiLiaoShow = 0
		If is_Change_Data Then
            If MsgBox("是否保存材料信息当前所做的修改?", MsgBoxStyle.YesNo, "桥梁荷载试验分析系统——BLT") = MsgBoxResult.Yes Then
                ' This calls Enterexit directly, without HotKey's redraw, message or clearing of
                ' is_Change_Data.
                Enterexit(True)
			Else
				is_Change_Data = False
			End If
		End If
	End Sub
End Class
