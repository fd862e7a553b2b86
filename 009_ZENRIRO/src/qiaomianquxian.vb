' Edits one parameter record, LXJH, through scalar text boxes, a plan-point grid (Pingqvxian) and
' a profile-point grid (shuqvxian). FormLoad fills the controls from LXJH and records it in LXJH0
' as the baseline. Enterexit validates the controls and writes them back into LXJH, then shifts
' SXZ by the difference between LiMianZuoBiao_Z on the new and baseline records, and finally makes
' LXJH the new baseline. Key presses set is_Change_Data, which FormClosing checks before offering
' to save. WW records which grid the copy and paste commands act on.
Option Strict Off
Option Explicit On
Partial Public Class qiaomianquxian
	Inherits System.Windows.Forms.Form
	
	''' <summary>
	''' Baseline record from the last load or successful commit: every failed commit restores LXJH
	''' from it, and SXZ is shifted relative to it.
	''' </summary>
	Private LXJH0 As READWRITE.LuXianJiHeCanShu
	''' <summary>
	''' Set by key presses in the form and in Text1 and Text22; cleared by a commit or by the Err1
	''' path.
	''' </summary>
	Private is_Change_Data As Boolean
	Private WithEvents CmsCopy As New System.Windows.Forms.ToolStripMenuItem
	Private WithEvents CmsPaste As New System.Windows.Forms.ToolStripMenuItem
	
	''' <summary>
	''' On Error Resume Next lets an error inside a branch pass silently. Keys.Q reloads the
	''' controls from LXJH, and KeyDown maps N to it.
	''' </summary>
	Private Sub HotKey(ByRef KeyCode As Integer)
        On Error Resume Next
        Dim sFileName As String

		Select Case KeyCode
			Case System.Windows.Forms.Keys.E 'E
                If Enterexit() Then
                    Me.Close()
                End If
			Case System.Windows.Forms.Keys.Q 'N 下一个桩设置　！
                Call FormLoad()
			Case System.Windows.Forms.Keys.F1 'F1
                ' The help file is looked for beside the executable and opened at its keyword
                ' index.
                sFileName = System.IO.Path.GetDirectoryName(System.Windows.Forms.Application.ExecutablePath) & "\ZENRIRO.chm"
                Help.ShowHelp(Command3, sFileName, HelpNavigator.KeywordIndex, "桥面曲线")
		End Select
	End Sub
	
    ''' <summary>
    ''' Returns True only when every check passes. LXJH is written as the checks proceed, so both
    ''' failure exits restore it from LXJH0.
    ''' </summary>
    Private Function Enterexit() As Boolean
        Dim jj As Integer
        Dim gridRowCount As Integer

        Enterexit = False

        On Error GoTo ErrorHandler

        ' Non-numeric text makes CInt raise an error, which jumps to ErrorHandler.
        If CInt(Text1.Text) < 2 Then
            MsgBox("平曲线线点数不能小于2 ！", MsgBoxStyle.OkOnly, TileName)
            Text1.Focus()
            Exit Function
        End If

        If CInt(Text22.Text) < 2 Then
            MsgBox("竖曲线线点数不能小于2 ！", MsgBoxStyle.OkOnly, TileName)
            Text22.Focus()
            Exit Function
        End If
        ' The grid row count only matches after Enter is pressed in Text1. For example, typing 5
        ' while the grid still has 4 rows fails here.
        gridRowCount = Pingqvxian.RowCount
        If gridRowCount <> CInt(Text1.Text) Then
            MsgBox("新导线点数未确定 ！", MsgBoxStyle.OkOnly, TileName)
            Text1.Focus()
            Exit Function
        End If

        ' The scalars are stored before the profile row check, so a later failure depends on Err1
        ' putting LXJH back.
        LXJH.jdzs = CInt(Text1.Text)

        LXJH.qmxqmjk = CDbl(Text2.Text)
        LXJH.qmxhp = CDbl(Text3.Text)
        LXJH.qmxhulank = CDbl(Text4.Text)
        LXJH.qmxhulanz = CDbl(Text5.Text)
        LXJH.qmxlqch = CDbl(Text6.Text)
        LXJH.qmxlqchrz = CDbl(Text7.Text)
        LXJH.qmxqdpy = CDbl(Text8.Text)
        LXJH.qmxfsch = CDbl(Text9.Text)
        LXJH.qmxfschrz = CDbl(Text10.Text)
        LXJH.qmxzdpy = CDbl(Text11.Text)

        If shuqvxian.RowCount <> CInt(Text22.Text) Then
            MsgBox("竖曲线导线点数与竖曲线表中行数不等错，请调整 ！", MsgBoxStyle.OkOnly, TileName)
            Text22.Focus()
            GoTo Err1
        End If

        RedimPingQuXiax()

        ' Grid rows and columns 1 to 5 are read 1-based. The radius check skips the first and last
        ' points, so only interior points need R of at least 0.01.
        For jj = 1 To LXJH.jdzs
            LXJH.x(jj) = GetFloat(Pingqvxian, jj, 1)
            LXJH.y(jj) = GetFloat(Pingqvxian, jj, 2)
            LXJH.R(jj) = GetFloat(Pingqvxian, jj, 3)
            LXJH.A1(jj) = GetFloat(Pingqvxian, jj, 4)
            LXJH.A2(jj) = GetFloat(Pingqvxian, jj, 5)

            If (jj > 1) And (jj < LXJH.jdzs) And (LXJH.R(jj) < 0.01) Then
                MsgBox("平曲线导线点" & CStr(jj) & "处半径R<=0错，请调整 ！", MsgBoxStyle.OkOnly, TileName)
                GoTo Err1
            End If
            If Math.Abs(LXJH.x(jj)) > 9999 Then
                MsgBox("平曲线导线点" & CStr(jj) & "处X坐标数值 > 9999超出有效范围请调整，请调整 ！", MsgBoxStyle.OkOnly, TileName)
                GoTo Err1
            End If
            If Math.Abs(LXJH.y(jj)) > 9999 Then
                MsgBox("平曲线导线点" & CStr(jj) & "处Y坐标数值 > 9999超出有效范围请调整，请调整 ！", MsgBoxStyle.OkOnly, TileName)
                GoTo Err1
            End If
        Next
        LXJH.dxdzs = CInt(Text22.Text)
        ReDim LXJH.xzh(LXJH.dxdzs)
        ReDim LXJH.zgc(LXJH.dxdzs)
        ReDim LXJH.rbj(LXJH.dxdzs)

        ' Stations must strictly increase: 0, 100, 100 fails at row 3. Elevations must lie within
        ' ±1000, and interior radii must be positive.
        For jj = 1 To LXJH.dxdzs
            LXJH.xzh(jj) = GetFloat(shuqvxian, jj, 1)
            LXJH.zgc(jj) = GetFloat(shuqvxian, jj, 2)
            LXJH.rbj(jj) = GetFloat(shuqvxian, jj, 3)

            If jj > 1 And LXJH.xzh(jj) <= LXJH.xzh(jj - 1) Then
                MsgBox("竖曲线导线点" & CStr(jj) & "处坐标Xi<=Xi-1错，请调整 ！", MsgBoxStyle.OkOnly, TileName)
                GoTo Err1
            End If
            If LXJH.zgc(jj) < -1000 Or LXJH.zgc(jj) > 1000 Then
                MsgBox("竖曲线导线点" & CStr(jj) & "处坐标Yi < -1000或Yi > 1000数值异常，请调整 ！", MsgBoxStyle.OkOnly, TileName)
                GoTo Err1
            End If
            If (jj > 1) And (jj < LXJH.dxdzs) And (LXJH.rbj(jj) <= 0) Then
                MsgBox("竖曲线导线点" & CStr(jj) & "处半径R<=0错，请调整 ！", MsgBoxStyle.OkOnly, TileName)
                GoTo Err1
            End If
            If Math.Abs(LXJH.xzh(jj)) > 9999 Then
                MsgBox("平曲线导线点" & CStr(jj) & "处桩号数值 > 9999超出有效范围请调整，请调整 ！", MsgBoxStyle.OkOnly, TileName)
                GoTo Err1
            End If
            If Math.Abs(LXJH.zgc(jj)) > 9999 Then
                MsgBox("平曲线导线点" & CStr(jj) & "处高程数值 > 9999超出有效范围请调整，请调整 ！", MsgBoxStyle.OkOnly, TileName)
                GoTo Err1
            End If
        Next

        ' The plan is set up once the profile is read: its first station starts the alignment.
        If Not IniPingQuXiax() Then GoTo Err1
        ' The returned value is overwritten at once by the next line. daoxiandian_err is tested
        ' right after, so this call serves as a check of the first station. Both end radii are
        ' then forced to 0.
        LXJH.rbj(1) = LiMianZuoBiao_Z(LXJH, LXJH.xzh(1))
        If daoxiandian_err Then GoTo Err1
        LXJH.rbj(1) = 0
        LXJH.rbj(LXJH.dxdzs) = 0

        ' Copy of SXZ kept so it can be restored if the user chooses to correct the data.
        Dim SXZ0 As Object = If(SXZ Is Nothing, Nothing, SXZ.Clone())
        ' For each row from 1 to JE0 + JLB, columns 3, 4, 7 and 8 are shifted by the
        ' new-minus-baseline LiMianZuoBiao_Z at the stations in columns 1, 2, 5 and 6. For
        ' example, if the baseline gives 10.0 and the new record gives 10.5 at the station in
        ' column 1, column 3 rises by 0.5.
        For jj = 1 To JE0 + JLB
            SXZ(jj, 3) = SXZ(jj, 3) + LiMianZuoBiao_Z(LXJH, SXZ(jj, 1)) - LiMianZuoBiao_Z(LXJH0, SXZ(jj, 1))
            SXZ(jj, 4) = SXZ(jj, 4) + LiMianZuoBiao_Z(LXJH, SXZ(jj, 2)) - LiMianZuoBiao_Z(LXJH0, SXZ(jj, 2))
            SXZ(jj, 7) = SXZ(jj, 7) + LiMianZuoBiao_Z(LXJH, SXZ(jj, 5)) - LiMianZuoBiao_Z(LXJH0, SXZ(jj, 5))
            SXZ(jj, 8) = SXZ(jj, 8) + LiMianZuoBiao_Z(LXJH, SXZ(jj, 6)) - LiMianZuoBiao_Z(LXJH0, SXZ(jj, 6))
        Next

        ' Answering Yes rolls back both SXZ and LXJH. Answering No commits anyway.
        If daoxiandian_err Then
            If MsgBox("桥面竖曲线数据有误，是否修改 ？", MsgBoxStyle.YesNo, TileName) = MsgBoxResult.Yes Then
                SXZ = SXZ0
                GoTo Err1
            End If
        End If
        ' Commit: flags a redraw, makes LXJH the baseline, clears the change flag and calls
        ' SAVEBAK.
        PictureNew = True
        LXJH0 = LXJH
        is_Change_Data = False
        Enterexit = True
        SAVEBAK()
        Exit Function
' A failed CInt or CDbl conversion lands here and returns False after restoring LXJH.
ErrorHandler:
        MsgBox("输入数据有误 !", MsgBoxStyle.OkOnly, TileName)
        LXJH = LXJH0
        Exit Function
' Unlike ErrorHandler, this exit also clears is_Change_Data. Both exits return False.
Err1:
        LXJH = LXJH0
        is_Change_Data = False
    End Function
	
    ''' <summary>
    ''' The button follows the same path as the E key: commit, then close on success.
    ''' </summary>
    Private Sub command1Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command1.Click
        Call HotKey(Keys.E)
	End Sub
	
    Private Sub Command3Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Command3.Click
        Call HotKey(Keys.F1)
    End Sub
	
    ''' <summary>
    ''' On Error Resume Next keeps one bad field from stopping the rest. A qmxdxhp of 1 selects
    ''' Option2 and any other value selects Option1. Column 0 of each grid gets the row number, and
    ''' values are shown to three decimals.
    ''' </summary>
    Private Sub FormLoad()
        On Error Resume Next

        Text1.Text = CStr(LXJH.jdzs)
        Text2.Text = CStr(LXJH.qmxqmjk)
        Text3.Text = CStr(LXJH.qmxhp)
        Text4.Text = CStr(LXJH.qmxhulank)
        Text5.Text = CStr(LXJH.qmxhulanz)
        Text6.Text = CStr(LXJH.qmxlqch)
        Text7.Text = CStr(LXJH.qmxlqchrz)
        Text8.Text = CStr(LXJH.qmxqdpy)
        Text9.Text = CStr(LXJH.qmxfsch)
        Text10.Text = CStr(LXJH.qmxfschrz)
        Text11.Text = CStr(LXJH.qmxzdpy)
        If LXJH.qmxdxhp = 1 Then
            Option2.Checked = True
        Else
            Option1.Checked = True
        End If
        Pingqvxian.RowCount = LXJH.jdzs
        For I As Integer = 1 To LXJH.jdzs
            SetText(Pingqvxian, I, 0, FORMATI(I, 5))
            SetText(Pingqvxian, I, 1, Format(LXJH.x(I), "0.000"))
            SetText(Pingqvxian, I, 2, Format(LXJH.y(I), "0.000"))
            SetText(Pingqvxian, I, 3, Format(LXJH.R(I), "0.000"))
            SetText(Pingqvxian, I, 4, Format(LXJH.A1(I), "0.000"))
            SetText(Pingqvxian, I, 5, Format(LXJH.A2(I), "0.000"))
        Next
        ' The baseline is taken before the profile grid is filled. Enterexit relies on it for
        ' restoring and for the SXZ shift.
        LXJH0 = LXJH
        Text22.Text = CStr(LXJH.dxdzs)
        shuqvxian.RowCount = LXJH.dxdzs
        shuqvxian.ColumnCount = 4
        For I As Integer = 1 To LXJH.dxdzs
            SetText(shuqvxian, I, 0, FORMATI(I, 5))
            SetText(shuqvxian, I, 1, Format(LXJH.xzh(I), "0.000"))
            SetText(shuqvxian, I, 2, Format(LXJH.zgc(I), "0.000"))
            SetText(shuqvxian, I, 3, Format(LXJH.rbj(I), "0.000"))
        Next


        CmsCopy.Text = "将选定表格行列数据提取到剪贴板中"
        CmsPaste.Text = "将剪贴板数据粘帖到选定表格相应行列中"
        CmsRightMenu.Items.Add(CmsCopy)
        CmsRightMenu.Items.Add(CmsPaste)
    End Sub
    ''' <summary>
    ''' Each activation resets these shared flags and counters to their defaults.
    ''' </summary>
    Private Sub qiaomianquxian_Activated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        HZGK = 0
        BZYDSHU = 0
        YXX_YN = False '显示显示原线信息缺省为'NO'
        SectWeb_YN = False 'SectWeb_YN's default is NO
        FillYN = False 'Fill_YN's default is NO
        SolidChange = False ' 断面线型变化检测标志

    End Sub
    Private Sub qiaomianquxian_ChangeUICues(ByVal sender As Object, ByVal e As System.Windows.Forms.UICuesEventArgs) Handles MyBase.ChangeUICues

    End Sub
    Private Sub qiaomianquxian_Deactivate(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Deactivate


    End Sub
    ''' <summary>
    ''' If the save is accepted but validation fails, closing is cancelled and the flag is kept, so
    ''' the next close asks again.
    ''' </summary>
    Private Sub qiaomianquxian_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        If is_Change_Data Then
            If MsgBox("是否保存桥面曲线信息当前所做的修改?", MsgBoxStyle.YesNo, TileName) = MsgBoxResult.Yes Then
                If Not Enterexit() Then
                    e.Cancel = True
                    is_Change_Data = True
                End If
            End If
        End If


    End Sub
    ''' <summary>
    ''' E commits and closes, N reloads, and Ctrl+V pastes into the grid chosen by WW. Any key,
    ''' including these, marks the data as changed.
    ''' </summary>
    Private Sub qiaomianquxian_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        If e.KeyCode = Keys.E Then HotKey(Keys.E)
        If e.KeyCode = Keys.F1 Then HotKey(Keys.F1)
        If e.KeyCode = Keys.N Then HotKey(Keys.Q)
        If e.Control And e.KeyCode = Keys.V Then
            CmsPasteDo()
        End If
        is_Change_Data = True
    End Sub
    Private Sub qiaomianquxianLoad(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Call FormLoad()

    End Sub
	
    ''' <summary>
    ''' The two options write 2 and 1 respectively, mirroring the mapping FormLoad reads.
    ''' </summary>
    Private Sub Option1_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Option1.CheckedChanged
        If eventSender.Checked Then LXJH.qmxdxhp = 2
	End Sub
	
    Private Sub Option2_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Option2.CheckedChanged
        If eventSender.Checked Then LXJH.qmxdxhp = 1
	End Sub
	
    ''' <summary>
    ''' On Enter, 0 or 2 to 499 points are accepted, while 1 and values of 500 or more are rejected.
    ''' For example, 3 sets 3 rows and numbers column 0 of each.
    ''' </summary>
    Private Sub Text1_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Text1.KeyDown
        Dim xz As Integer
        On Error Resume Next
        If e.KeyCode = Keys.Enter Then
            If Text1.Text = "" Then
                MsgBox("平曲线导线点数，请调整 ！", MsgBoxStyle.OkOnly, TileName)
                Text1.Focus() : Exit Sub
            End If
            If CInt(Text1.Text) < 0 Or CInt(Text1.Text) >= 500 Then
                MsgBox("平曲线导线点数 " & CInt(Text1.Text) & " 不得超出系统容许值范围 0 ～ " & 500 & "，请调整 ！", MsgBoxStyle.OkOnly, TileName) : Exit Sub
            ElseIf CInt(Text1.Text) = 1 Then
                MsgBox("平曲线导线点数不能为 1 !", MsgBoxStyle.OkOnly, TileName) : Exit Sub
            Else
                Pingqvxian.RowCount = CInt(Text1.Text)
                For xz = 1 To CInt(Text1.Text)
                    SetText(Pingqvxian, xz, 0, FORMATI(xz, 5))
                Next
            End If
        End If
        is_Change_Data = True
    End Sub
    ''' <summary>
    ''' Enter applies the profile point count.
    ''' </summary>
    Private Sub Text22_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Text22.KeyDown
        If e.KeyCode = Keys.Enter Then shuqvxianGetFocus()
        is_Change_Data = True
    End Sub
    ''' <summary>
    ''' Setting WW to 4 makes copy and paste target Pingqvxian until a shuqvxian cell is clicked.
    ''' The count must be 0 to 99. Only rows beyond the old dxdzs get a row number: with dxdzs 3,
    ''' entering 5 labels rows 4 and 5.
    ''' </summary>
    Private Sub shuqvxianGetFocus()
        If Text1.Text = "" Then
            MsgBox("桥面系单元数错，请调整 ！", MsgBoxStyle.OkOnly, TileName)
            Text1.Focus() : Exit Sub
        End If

        WW = 4

        On Error GoTo ErrorHandler
        If CInt(Text22.Text) < 0 Or CInt(Text22.Text) >= 100 Then
            MsgBox("桥面竖曲线控制点数 " & CInt(Text22.Text) & " 不得超出系统容许值范围 0 ～ " & 100 & "，请调整 ！", MsgBoxStyle.OkOnly, TileName) : Exit Sub
        End If
        shuqvxian.RowCount = CInt(Text22.Text)
        If CInt(Text22.Text) > LXJH.dxdzs Then
            For xz As Integer = LXJH.dxdzs + 1 To CInt(Text22.Text)
                SetText(shuqvxian, xz, 0, FORMATI(xz, 5))
            Next
        End If
        Exit Sub
ErrorHandler:
        MsgBox("桥面竖曲线数据有误 !", MsgBoxStyle.OkOnly, TileName)
    End Sub

    ''' <summary>
    ''' WW equal to 2 selects shuqvxian, and any other value selects Pingqvxian.
    ''' </summary>
    Private Sub CmsCopyClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmsCopy.Click
        Dim DataObj As Object
        If WW = 2 Then DataObj = shuqvxian Else DataObj = Pingqvxian
        Clipboard.SetDataObject(DataObj.GetClipboardContent)
    End Sub

    Private Sub CmsPasteClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmsPaste.Click
        CmsPasteDo()
    End Sub
    ''' <summary>
    ''' Pasting starts at SelectedCells(0), and cells falling outside the grid are dropped. For
    ''' example, two lines pasted at row index 4 of a 5-row grid fill row 4 only. Trimming trailing
    ''' CR and LF avoids an empty final row.
    ''' </summary>
    Private Sub CmsPasteDo()
        Dim DataObj As Object
        Dim Data As String = Clipboard.GetText
        Dim BeginRow As Integer
        Dim BeginColumn As Integer
        Dim EndRow As Integer
        Dim EndColumn As Integer
        ' Rows are split on line ends and cells on tab.
        Dim Rows() As String = Data.TrimEnd(ControlChars.Cr, ControlChars.Lf).Split(New String() {vbCrLf, vbCr, vbLf}, StringSplitOptions.None)
        Dim Columns() As String
        If WW = 2 Then DataObj = shuqvxian Else DataObj = Pingqvxian

        If DataObj.GetCellCount(DataGridViewElementStates.Selected) > 0 Then
            BeginRow = DataObj.SelectedCells(0).RowIndex
            BeginColumn = DataObj.SelectedCells(0).ColumnIndex
            EndRow = DataObj.RowCount
            EndColumn = DataObj.ColumnCount

            For J As Integer = 0 To Rows.Length - 1
                Columns = Rows(J).Split(vbTab)
                For I As Integer = 0 To Columns.Length - 1
                    If (BeginColumn + I) < EndColumn And (BeginRow + J) < EndRow Then
                        DataObj.Item(BeginColumn + I, BeginRow + J).Value = Columns(I)
                    End If
                Next
            Next
        End If
    End Sub

    ''' <summary>
    ''' Clicking cell content in either grid selects it as the copy and paste target.
    ''' </summary>
    Private Sub Pingqvxian_CellContentClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles Pingqvxian.CellContentClick
        WW = 1
    End Sub
    Private Sub shuqvxian_CellContentClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles shuqvxian.CellContentClick
        WW = 2
    End Sub

End Class
