' Edits the route's horizontal-curve and vertical-curve control points, held in the shared LXJH
' structure, through the Pingqvxian and shuqvxian grids and the two count boxes Text1 and Text22.
' FormLoad copies LXJH into the grids and snapshots it into LXJH0. Enterexit reads the grids back,
' validates them, rebuilds the horizontal curve, shifts the SXZ table by how much LiMianZuoBiao_Z
' changes between the snapshot and the new data, then redraws and re-snapshots. is_Change_Data
' marks unapplied edits: key and paste handlers set it, a successful Enterexit clears it, and
' Deactivate and FormClosing check it to decide whether to apply. The copy/paste menu uses ww to
' choose which grid it works on.
Option Strict Off
Option Explicit On
Public Class qiaomianquxian
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Snapshot of LXJH taken on load and after each successful apply. Enterexit measures the SXZ
    ''' shift against it and copies it back into LXJH when validation fails.
    ''' </summary>
    Dim LXJH0 As LuXianJiHeCanShu  '路线几何参数LuXianJiHe后退
    ''' <summary>
    ''' True while the grids or count boxes hold edits that Enterexit has not yet applied to LXJH.
    ''' </summary>
    Dim is_Change_Data As Boolean
    Private WithEvents CmsCopy As New System.Windows.Forms.ToolStripMenuItem
    Private WithEvents CmsPaste As New System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' Shared dispatcher for the button and keys. E applies through Enterexit and clears the change
    ''' flag only when it returns True. Q reloads the grids from LXJH, dropping unapplied edits. F1
    ''' opens BLT.chm next to the executable at this form's keyword.
    ''' </summary>
    Private Sub HotKey(ByRef KeyCode As Integer)
        On Error Resume Next
        Dim str_Help As String
        If KeyCode = Asc("E") Then
            '按下Ctrl+E键
            If Enterexit() Then
                is_Change_Data = False
                MsgBox("当前页面数据已经保存 !", , "桥梁荷载试验分析系统——BLT")
            End If
        End If

        If KeyCode = Asc("Q") Then
            '按下 Q键
            FormLoad()
        End If

        If KeyCode = Keys.F1 Then
            '按下 F1键
            '如果Help.chm文件放在c:\windows目录下，可以直接用文件名调用，否则后面需要加路径。

            str_Help = System.IO.Path.GetDirectoryName(Application.ExecutablePath) & "\BLT.chm"
            Call Help.ShowHelp(Command3, str_Help, HelpNavigator.KeywordIndex, "桥面曲线")

        End If
    End Sub
    ''' <summary>
    ''' Returns True only when both grids pass every check and LXJH, SXZ and the snapshot have all
    ''' been updated.
    ''' </summary>
    Private Function Enterexit() As Boolean
        Dim Index As Integer
        Dim PingQuXianDianS_CS As Integer
        Dim ShuQuXianHangS_CS As Integer
        Dim ShuQuXianDianS_CS As Integer

        Enterexit = False
        ' A failed conversion jumps to errorhandle, which only shows a message. The validation
        ' checks below jump to errorhandle1 instead, which also copies LXJH0 back into LXJH.
        On Error GoTo errorhandle
        '平曲线数据保存
        If CInt(Text1.Text) < 2 Then
            MsgBox("平曲线线点数不能小于2 ！", , "桥梁荷载试验分析系统——BLT")
            Text1.Focus()
            Exit Function
        End If
        '竖曲线数据保存
        If CInt(Text22.Text) < 2 Then
            MsgBox("竖曲线线点数不能小于2 ！", , "桥梁荷载试验分析系统——BLT")
            Text22.Focus()
            Exit Function
        End If

        ' The grid must already have been resized with Enter in Text1. For example, if the box
        ' says 5 but the grid still has 4 rows, the apply is rejected.
        PingQuXianDianS_CS = Pingqvxian.RowCount
        If PingQuXianDianS_CS <> CInt(Text1.Text) Then
            MsgBox("新导线点数未确定 ！", , "桥梁荷载试验分析系统——BLT")
            Text1.Focus()
            Exit Function
        End If
        LXJH.jdzs = CInt(Text1.Text)
        ShuQuXianHangS_CS = shuqvxian.RowCount
        ShuQuXianDianS_CS = CInt(Text22.Text)
        If ShuQuXianHangS_CS <> ShuQuXianDianS_CS Then
            MsgBox("竖曲线导线点数与竖曲线表中行数不等错，请调整 ！", , "桥梁荷载试验分析系统——BLT")
            Text22.Focus()
            GoTo errorhandle1
        End If
        ' jdzs already holds the new count when RedimPingQuXiax is called, before any point is
        ' read from the grid.
        RedimPingQuXiax()

        For Index = 1 To LXJH.jdzs
            LXJH.x(Index) = GetFloat(Pingqvxian, Index, 1)
            LXJH.y(Index) = GetFloat(Pingqvxian, Index, 2)
            LXJH.r(Index) = GetFloat(Pingqvxian, Index, 3)
            LXJH.A1(Index) = GetFloat(Pingqvxian, Index, 4)
            LXJH.A2(Index) = GetFloat(Pingqvxian, Index, 5)
            ' Only interior points need a radius. The first and last points are exempt, so a
            ' radius of 0 at point 1 is accepted.
            If Index > 1 And Index < LXJH.jdzs And LXJH.r(Index) < 0.005F Then
                MsgBox("平曲线导线点" & CStr(Index) & "处半径R<=0错，请调整 ！", , "桥梁荷载试验分析系统——BLT")
                GoTo errorhandle1
            End If

            If System.Math.Abs(LXJH.x(Index)) > 9999 Then
                MsgBox("平曲线导线点" & CStr(Index) & "处X坐标数值 > 9999超出有效范围请调整，请调整 ！", , "桥梁荷载试验分析系统——BLT")
                GoTo errorhandle1
            End If
            If System.Math.Abs(LXJH.y(Index)) > 9999 Then
                MsgBox("平曲线导线点" & CStr(Index) & "处Y坐标数值 > 9999超出有效范围请调整，请调整 ！", , "桥梁荷载试验分析系统——BLT")
                GoTo errorhandle1
            End If
        Next Index
        ' A False result from IniPingQuXiax aborts the apply and restores LXJH from the snapshot.
        If IniPingQuXiax() = False Then GoTo errorhandle1
        '竖曲线数据保存
        LXJH.dxdzs = CType(Text22.Text, Integer)
        ' ReDim without Preserve clears the old vertical data. The loops use indices 1 to dxdzs
        ' only.
        ReDim LXJH.xzh(LXJH.dxdzs)
        ReDim LXJH.zgc(LXJH.dxdzs)
        ReDim LXJH.rbj(LXJH.dxdzs)
        For Index = 1 To LXJH.dxdzs
            LXJH.xzh(Index) = GetFloat(shuqvxian, Index, 1)
            LXJH.zgc(Index) = GetFloat(shuqvxian, Index, 2)
            LXJH.rbj(Index) = GetFloat(shuqvxian, Index, 3)
            ' Stations must rise strictly. For example, 0, 20, 20 fails at point 3.
            If Index > 1 And LXJH.xzh(Index) <= LXJH.xzh(Index - 1) Then
                MsgBox("竖曲线导线点" & CStr(Index) & "处坐标Xi<=Xi-1错，请调整 ！", , "桥梁荷载试验分析系统——BLT")
                GoTo errorhandle1
            End If
            If LXJH.zgc(Index) < -1000 Or LXJH.zgc(Index) > 1000 Then
                MsgBox("竖曲线导线点" & CStr(Index) & "处坐标Yi < -1000或Yi > 1000数值异常，请调整 ！", , "桥梁荷载试验分析系统——BLT")
                GoTo errorhandle1
            End If
            If Index > 1 And Index < LXJH.dxdzs And LXJH.rbj(Index) <= 0 Then
                MsgBox("竖曲线导线点" & CStr(Index) & "处半径R<=0错，请调整 ！", , "桥梁荷载试验分析系统——BLT")
                GoTo errorhandle1
            End If
            If System.Math.Abs(LXJH.xzh(Index)) > 9999 Then
                MsgBox("平曲线导线点" & CStr(Index) & "处桩号数值 > 9999超出有效范围请调整，请调整 ！", , "桥梁荷载试验分析系统——BLT")
                GoTo errorhandle1
            End If
            If System.Math.Abs(LXJH.zgc(Index)) > 9999 Then
                MsgBox("平曲线导线点" & CStr(Index) & "处高程数值 > 9999超出有效范围请调整，请调整 ！", , "桥梁荷载试验分析系统——BLT")
                GoTo errorhandle1
            End If

        Next Index
        If daoxiandian_err Then GoTo errorhandle1
        ' The end-point radii are forced to 0 whatever was typed into the grid.
        LXJH.rbj(1) = 0
        LXJH.rbj(LXJH.dxdzs) = 0
        '桥面系坐标变换
        For Index = 1 To JE0 + JLB

            ' Each value column is moved by the difference in LiMianZuoBiao_Z between the new and
            ' old geometry at its paired position column (1→3, 2→4, 5→7, 6→8). For example, if the
            ' function gives 12.40 under LXJH0 and 12.65 under LXJH, the column gains 0.25. LXJH0
            ' must still be the old geometry here, so it is replaced only after this loop.
            SXZ(Index, 3) = SXZ(Index, 3) + LiMianZuoBiao_Z(LXJH, SXZ(Index, 1)) - LiMianZuoBiao_Z(LXJH0, SXZ(Index, 1))
            SXZ(Index, 4) = SXZ(Index, 4) + LiMianZuoBiao_Z(LXJH, SXZ(Index, 2)) - LiMianZuoBiao_Z(LXJH0, SXZ(Index, 2))
            SXZ(Index, 7) = SXZ(Index, 7) + LiMianZuoBiao_Z(LXJH, SXZ(Index, 5)) - LiMianZuoBiao_Z(LXJH0, SXZ(Index, 5))
            SXZ(Index, 8) = SXZ(Index, 8) + LiMianZuoBiao_Z(LXJH, SXZ(Index, 6)) - LiMianZuoBiao_Z(LXJH0, SXZ(Index, 6))
            If daoxiandian_err Then Exit For
        Next Index

        ' If the flag was raised during the transform, RestoreEle is called. Answering Yes goes
        ' back to editing with LXJH restored; No continues the save.
        If daoxiandian_err Then
            RestoreEle()
            If MsgBox("桥面竖曲线数据有误，是否修改 ？", vbYesNo, "桥梁荷载试验分析系统——BLT") = vbYes Then GoTo errorhandle1
        End If
        ' Both flags make MainForm.ReDraw rebuild its pictures from the updated data.
        PictureNew = True
        PictureNewPM = True

        MainForm.ReDraw()
        ' The snapshot is replaced only after validation and the SXZ shift, so the next apply
        ' measures from this geometry.
        LXJH0 = LXJH
        is_Change_Data = False
        Enterexit = True
        SAVEBAK()
        Exit Function
errorhandle:
        MsgBox("输入数据有误 !", , "桥梁荷载试验分析系统——BLT")
        Exit Function
errorhandle1:
        LXJH = LXJH0
    End Function
    Private Sub command1Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command1.Click
        HotKey(Asc("E"))
    End Sub
    Private Sub Command3Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Command3.Click
        Dim str_Help As String '定义帮助文件的名字
        str_Help = System.IO.Path.GetDirectoryName(Application.ExecutablePath) & "\BLT.chm" '调用标准的帮助系统
        Call Help.ShowHelp(Command3, str_Help, HelpNavigator.KeywordIndex, "桥面曲线")

    End Sub
    ''' <summary>
    ''' Errors are ignored line by line. Values are shown with three decimals, and column 0 of each
    ''' grid holds the row number.
    ''' </summary>
    Private Sub FormLoad()
        On Error Resume Next
        Dim I As Integer
        '平曲线数据读入

        Text1.Text = CStr(LXJH.jdzs) '线点总数
        Pingqvxian.RowCount = LXJH.jdzs '准备平面导线点数行空间
        '平曲线数据读入
        For I = 1 To LXJH.jdzs '平面导线点数内循环,给平曲线点值
            SetText(Pingqvxian, I, 0, FORMATI(I, 2))
            SetText(Pingqvxian, I, 1, Format(LXJH.x(I), "0.000"))
            SetText(Pingqvxian, I, 2, Format(LXJH.y(I), "0.000"))
            SetText(Pingqvxian, I, 3, Format(LXJH.r(I), "0.000"))
            SetText(Pingqvxian, I, 4, Format(LXJH.A1(I), "0.000"))
            SetText(Pingqvxian, I, 5, Format(LXJH.A2(I), "0.000"))
        Next I
        ' Taken whenever the grids are refilled, so Q or re-activation resets the baseline to the
        ' current LXJH.
        LXJH0 = LXJH
        '竖曲线数据读入
        Text22.Text = CStr(LXJH.dxdzs) '桥面竖曲线导线点数
        shuqvxian.RowCount = LXJH.dxdzs '准备桥面竖曲线导线点数行空间
        shuqvxian.ColumnCount = 4 '竖曲线表

        For I = 1 To LXJH.dxdzs  '桥面竖曲线导线点数内循环,给桥面竖曲线点值

            SetText(shuqvxian, I, 0, FORMATI(I, 2))
            SetText(shuqvxian, I, 1, Format(LXJH.xzh(I), "0.000"))
            SetText(shuqvxian, I, 2, Format(LXJH.zgc(I), "0.000"))
            SetText(shuqvxian, I, 3, Format(LXJH.rbj(I), "0.000"))
        Next I

        ' Runs on every FormLoad call, adding the same two items to the context menu again.
        CmsCopy.Text = "将选定表格行列数据提取到剪贴板中"
        CmsPaste.Text = "将剪贴板数据粘帖到选定表格相应行列中"
        CmsRightMenu.Items.Add(CmsCopy)
        CmsRightMenu.Items.Add(CmsPaste)
    End Sub
    ''' <summary>
    ''' If no saved dock layout exists, a fixed set of panes is closed and shown. Several shared
    ''' display flags are reset, then the grids are reloaded from LXJH. Unapplied grid edits are
    ''' therefore replaced by LXJH on every activation.
    ''' </summary>
    Private Sub qiaomianquxian_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        If LoadDockLayout(Me.Name.ToString) = False Then
            '如果没有读停靠布局

            MainForm.UltraDockManager1.ControlPanes("截面1").Close()
            MainForm.UltraDockManager1.ControlPanes("结构立面").Show()
            MainForm.UltraDockManager1.ControlPanes("结构平面").Show()
            MainForm.UltraDockManager1.ControlPanes("截面2").Close()
        End If
        HZGK = 0
        BZYDSHU = 0
        YXX_YN = False
        SectWeb_YN = False
        FillYN = False
        SolidChange = False
        FormLoad()
        MainForm.ReDraw()
    End Sub
    ''' <summary>
    ''' Pending edits are applied when focus leaves. If Enterexit fails, LXJH is restored and the
    ''' next activation shows the restored data.
    ''' </summary>
    Private Sub qiaomianquxian_Deactivate(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Deactivate
        SaveDocLayout(Me.Name.ToString)
        If is_Change_Data Then
            Enterexit()
        End If
    End Sub
    ''' <summary>
    ''' If the apply fails validation, the close is cancelled so the edits stay on screen.
    ''' </summary>
    Private Sub qiaomianquxian_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        If is_Change_Data Then
            If MsgBox("是否保存桥面曲线信息当前所做的修改?", MsgBoxStyle.YesNo, "桥梁荷载试验分析系统——BLT") = MsgBoxResult.Yes Then
                HotKey(Asc("E"))
                If is_Change_Data Then e.Cancel = True
            End If
        End If

    End Sub
    Private Sub qiaomianquxian_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.E Then HotKey(Asc("E"))
        If e.KeyCode = Keys.F1 Then HotKey(Keys.F1)
        If e.KeyCode = Keys.N Then HotKey(Asc("Q"))
        ' Paste counts as an edit before it runs. Handled is set so no other handler processes the
        ' key.
        If e.Control And e.KeyCode = Keys.V Then
            is_Change_Data = True
            e.Handled = True
            CmsPasteDo()
        End If
        ' After every key, MainForm gets a copy of this form's change flag.
        MainForm.is_Change_Data = is_Change_Data
    End Sub
    Private Sub Text1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Text1.KeyDown
        On Error Resume Next
        Dim pointNo As Integer
        If e.KeyCode = Keys.Enter Then
            '如果按回车键
            '平曲线导线点数值赋值

            If Text1.Text = "" Then MsgBox("平曲线导线点数，请调整 ！", , "桥梁荷载试验分析系统——BLT") : Text1.Focus() : Exit Sub


            ' Accepts 0 to 499 and rejects exactly 1. Enterexit later also rejects 0.
            If CInt(Text1.Text) < 0 Or CInt(Text1.Text) >= 500 Then
                MsgBox("平曲线导线点数 " & CStr(CInt(Text1.Text)) & " 不得超出系统容许值范围 0 ～ " & CStr(500) & "，请调整 ！", , "桥梁荷载试验分析系统——BLT")
                Exit Sub
            End If
            If CInt(Text1.Text) = 1 Then
                MsgBox("平曲线导线点数不能为 1 !", , "桥梁荷载试验分析系统——BLT")
                Exit Sub
            End If

            ' Resizing keeps the values in the remaining rows and only renumbers column 0.
            Pingqvxian.RowCount = CInt(Text1.Text)
            '平曲线导线点数内循环,给平曲线点值
            '旧导线节点的值已在程序开始赋完
            For pointNo = 1 To CInt(Text1.Text) 'Text1.Tag,原为表中实际行数，可能是新值Text1.Text,或原始值LXJH0.jdzs
                SetText(Pingqvxian, pointNo, 0, FORMATI(pointNo, 2))
            Next pointNo
        End If
        ' Set on any key, not only Enter.
        is_Change_Data = True
    End Sub
    Private Sub Text22_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Text22.KeyDown
        If e.KeyCode = Keys.Enter Then shuqvxianGetFocus()
        is_Change_Data = True
    End Sub
    Private Sub shuqvxianGetFocus()

        If Text1.Text = "" Then
            MsgBox("桥面系单元数错，请调整 ！", , "桥梁荷载试验分析系统——BLT")
            Text1.Focus()
            Exit Sub
        End If

        ' Any value other than 2 sends copy and paste to the horizontal grid, so 4 leaves that
        ' choice on Pingqvxian.
        ww = 4
        On Error GoTo errorhandle
        Dim pointNo As Integer

        ' The error handler is active only from here on. The Text1 check above runs without it.
        If CInt(Text22.Text) < 0 Or CInt(Text22.Text) >= 100 Then
            MsgBox("桥面竖曲线控制点数 " & CStr(CInt(Text22.Text)) & " 不得超出系统容许值范围 0 ～ " & CStr(100) & "，请调整 ！", , "桥梁荷载试验分析系统——BLT")
            Exit Sub
        End If
        shuqvxian.RowCount = CInt(Text22.Text) '准备桥面竖曲线导线点数行空间

        For pointNo = 1 To CInt(Text22.Text) '桥面竖曲线导线点数内循环,给桥面竖曲线点值Text1.Tag,原为表中实际行数，可能是新值Text1.Text,或原始值LXJH0.jdzs
            SetText(shuqvxian, pointNo, 0, FORMATI(pointNo, 2))
        Next pointNo

        Exit Sub
errorhandle:  '错误处理
        MsgBox("桥面竖曲线数据有误 !", , "桥梁荷载试验分析系统——BLT")
    End Sub
    Private Sub CmsCopyClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmsCopy.Click
        Dim DataGrid As Object
        ' ww is set by cell clicks: 2 selects the vertical grid, any other value the horizontal
        ' grid.
        If ww = 2 Then
            DataGrid = shuqvxian
        Else
            DataGrid = Pingqvxian
        End If
        Clipboard.SetDataObject(DataGrid.GetClipboardContent)
    End Sub
    Private Sub CmsPasteClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmsPaste.Click
        CmsPasteDo()
    End Sub
    Private Sub CmsPasteDo()
        Dim DataGrid As Object
        Dim clipBoardString As String = Clipboard.GetText
        ' Lines are split on CR. Each piece after the first starts with the LF of a CRLF pair,
        ' which is trimmed below.
        Dim Lines As String() = clipBoardString.Split(ControlChars.Cr)
        Dim i, j, RowWindow, CloumnWindow As Integer
        Dim CountRows, Countcloums As Integer
        ' Text ending in CRLF leaves a final piece that is just LF, and that piece is dropped.
        If Lines(Lines.Length - 1) = ControlChars.Lf Then 'Excel 会拷贝最后一行空行
            ReDim Preserve Lines(Lines.Length - 2)
        End If
        If ww = 2 Then
            DataGrid = shuqvxian
        Else
            DataGrid = Pingqvxian
        End If
        If DataGrid.GetCellCount(DataGridViewElementStates.Selected) > 0 Then

            CountRows = DataGrid.RowCount
            Countcloums = DataGrid.ColumnCount
            RowWindow = CountRows
            CloumnWindow = Countcloums

            ' The paste anchor is the smallest row and the smallest column among the selected
            ' cells, taken separately. With nothing selected, nothing is pasted.
            For i = 0 To DataGrid.SelectedCells.Count - 1
                If RowWindow > DataGrid.SelectedCells(i).RowIndex Then
                    RowWindow = DataGrid.SelectedCells(i).RowIndex
                End If
                If CloumnWindow > DataGrid.SelectedCells(i).ColumnIndex Then
                    CloumnWindow = DataGrid.SelectedCells(i).ColumnIndex
                End If
            Next
            For j = 0 To Lines.Length - 1
                Dim Cells As String()
                Cells = Lines(j).TrimStart(ControlChars.Lf).Split(ControlChars.Tab)
                For i = 0 To Cells.Length - 1
                    ' Values that fall outside the grid are dropped. For example, a six-value line
                    ' anchored at column 1 of a six-column grid fills columns 1 to 5, and the
                    ' sixth value is skipped.
                    If i + CloumnWindow < Countcloums And j + RowWindow < CountRows Then
                        DataGrid.Item(i + CloumnWindow, j + RowWindow).Value = Cells(i)
                    End If
                Next
            Next
        End If
    End Sub
    Private Sub Pingqvxian_CellContentClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles Pingqvxian.CellContentClick
        ' Clicking a cell's content makes this grid the target for copy and paste.
        ww = 1
    End Sub
    Private Sub shuqvxian_CellContentClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles shuqvxian.CellContentClick
        ww = 2
    End Sub
    Private Sub Pingqvxian_CellValueChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles Pingqvxian.CellValueChanged
        ' Any cell change in either grid sets the shared ModelYN flag. This is separate from
        ' is_Change_Data.
        ModelYN = True
    End Sub

    Private Sub shuqvxian_CellValueChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles shuqvxian.CellValueChanged
        ModelYN = True
    End Sub

End Class
