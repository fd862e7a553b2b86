''' <summary>
''' A form for editing a table of spatial-support rows. Each row's values live in the shared arrays
''' ZCHGJYXXI (one integer column) and ZCHGJYXXD (six numeric columns), which are 1-based with index
''' 0 unused. FormLoad copies the arrays into the ZCHGJYXX grid. Enterexit reads the grid back into
''' the arrays and checks every row against the element, section and support data, with a tolerance
''' of 0.005. HotKey is the one dispatcher behind every button and shortcut. BackupZC snapshots the
''' arrays into the ...B fields when the form loads and after each successful confirm, and RestoreZC
''' copies that snapshot back.
''' </summary>
Public Class kjzc
    ''' <summary>
    ''' Backup of the integer column. BackupZC fills it and RestoreZC reads it back.
    ''' </summary>
    Dim ZCHGJYXXIB(,) As Integer            '保存数组
    ''' <summary>
    ''' Row count that belongs with the backup arrays.
    ''' </summary>
    Dim ZCHGJYZSB As Integer
    ''' <summary>
    ''' Backup of the six numeric columns, indexed (row, 1..6) like ZCHGJYXXD.
    ''' </summary>
    Dim ZCHGJYXXDB(,) As Single
    ''' <summary>
    ''' Set by grid, text-box and row edits, and cleared after a successful confirm. It is mirrored
    ''' into MainForm.is_Change_Data and drives the save prompt in FormClosing.
    ''' </summary>
    Dim is_Change_Data As Boolean
    ''' <summary>
    ''' Grid column last clicked or reached with the arrow keys. The bulk editor in HotKey(0) edits
    ''' this column, and it opens only when col is between 1 and 8.
    ''' </summary>
    Dim col As Integer
    ''' <summary>
    ''' Runs the same automatic generation as Ctrl+S.
    ''' </summary>
    Private Sub Command3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Command3.Click
        HotKey(60)
    End Sub
    ''' <summary>
    ''' Returns True only when every row passes. Any failed check, a No answer or a runtime error
    ''' returns False, and the arrays keep whatever was already read from the grid.
    ''' </summary>
    Private Function Enterexit() As Boolean
        On Error GoTo ERRORHANDLE
        Dim yjlx0, yjlx1, yjlx2, yjlx3, yjlx4, yjlx5 As Single '临时
        Dim I, J, K, p As Integer
        Dim return_bool As Boolean
        Dim return_string As String
        Enterexit = False
        ' The row count typed in Text2 must match the grid, so Enter must be pressed in Text2
        ' first. Non-numeric text makes CInt throw, which lands in ERRORHANDLE.
        If CInt(Text2.Text) <> ZCHGJYXX.RowCount Then
            MsgBox("空间支撑杆件元数与表格行数不符，请在空间支撑杆件元数按ENTER键使其生效 ！", MsgBoxStyle.OkOnly, "桥梁荷载试验分析系统——BLT")
            Text2.Focus()
            Exit Function
        End If
        ZCHGJYZS = CInt(Text2.Text)
        ' ReDim discards the old contents. Grid column 1 goes to the integer array, and grid
        ' columns 2..7 go to ZCHGJYXXD(I, 1..6).
        ReDim ZCHGJYXXI(ZCHGJYZS, 1)
        ReDim ZCHGJYXXD(ZCHGJYZS, 6)
        For I = 1 To ZCHGJYZS
            ZCHGJYXXI(I, 1) = GetText(ZCHGJYXX, I, 1)
            For J = 1 To 6
                ZCHGJYXXD(I, J) = GetFloat(ZCHGJYXX, I, J + 1)
            Next J
        Next I


        ' A row passes this stage only if at least one of the JE0 entries in SXZ satisfies QUYU
        ' for it; flag_isinyuan records that.
        For I = 1 To ZCHGJYZS
            Dim flag_isinyuan As Boolean = False
            For J = 1 To JE0
                ' The check point uses column 1 as one coordinate, and column 3 plus
                ' LiMianZuoBiao_Z as the other, rounded to three decimals through Format before
                ' CSng.
                yjlx1 = CSng(Format(ZCHGJYXXD(I, 3) + LiMianZuoBiao_Z(LXJH, ZCHGJYXXD(I, 1)), "0.000"))
                ' DanYuanShow is reset to 0 on activation, and rows start at 1, so normally no row
                ' is excluded here.
                If (QUYU(ZCHGJYXXD(I, 1), yjlx1, SXZ(J, 1), SXZ(J, 3), SXZ(J, 5), SXZ(J, 7), SXZ(J, 6), SXZ(J, 8), SXZ(J, 2), SXZ(J, 4))) And DanYuanShow <> I Then
                    ' Distances from the point to the two ends of entry J, as given by SXZ columns
                    ' 1–4 and 5–8. The nearer end wins, must lie within 0.005, and supplies K from
                    ' JEOR column 3 or 4.
                    yjlx4 = DianXianJu(ZCHGJYXXD(I, 1), yjlx1, SXZ(J, 1), SXZ(J, 3), SXZ(J, 2), SXZ(J, 4))
                    yjlx5 = DianXianJu(ZCHGJYXXD(I, 1), yjlx1, SXZ(J, 5), SXZ(J, 7), SXZ(J, 6), SXZ(J, 8))
                    flag_isinyuan = True
                    If yjlx4 < yjlx5 Then
                        If yjlx4 > 0.005 Then
                            MsgBox(I & "号支点不在单元节点上，请核查输入数据 !", MsgBoxStyle.OkOnly, "桥梁荷载试验分析系统——BLT")
                            Exit Function
                        End If
                        K = JEOR(J, 3)
                    Else
                        If yjlx5 > 0.005 Then
                            MsgBox(I & "号支点不在单元节点上，请核查输入数据 !", MsgBoxStyle.OkOnly, "桥梁荷载试验分析系统——BLT")
                            Exit Function
                        End If
                        K = JEOR(J, 4)
                    End If
                    ' Only entries numbered up to JED get the height and station checks below.
                    If J <= JED Then
                        Call drawHDM(0, K, 1, 0)
                        ' Starting from 1000, this picks the line in JiemianTX with the smallest
                        ' sum of columns 2 and 4, skipping lines whose columns 1 and 3 differ by
                        ' 0.005 or less.
                        yjlx0 = 1000
                        For II = 1 To XIANSHU
                            If Math.Abs(JiemianTX(II, 3) - JiemianTX(II, 1)) > 0.005 Then
                                yjlx5 = JiemianTX(II, 2) + JiemianTX(II, 4)
                                If yjlx5 < yjlx0 Then
                                    yjlx0 = yjlx5
                                    p = II
                                End If
                            End If
                        Next II
                        ' Linear interpolation at ZCHGJYXXD(I,2). For example, a line from (0, -1)
                        ' to (2, -2) at x = 0.5 gives -1 + (-1)(0.5)/2 = -1.25.
                        yjlx0 = JiemianTX(p, 2) + (JiemianTX(p, 4) - JiemianTX(p, 2)) * (ZCHGJYXXD(I, 2) - JiemianTX(p, 1)) / (JiemianTX(p, 3) - JiemianTX(p, 1))
                        ' Yes adopts the computed value and flags a grid reload. No returns False
                        ' so the user can edit the row.
                        If Math.Abs(yjlx0 - ZCHGJYXXD(I, 3)) > 0.005 Then
                            return_string = I & "号支点桥面距(" & Format(ZCHGJYXXD(I, 3), "0.000") & ")与相应位置桥面系单元截面底边桥面距（" & Format(yjlx0, "0.000") & ")不符！请选择：采用系统计算值（Y），或退回界面自己修改（N）"
                            If MsgBox(return_string, MsgBoxStyle.YesNo, "桥梁荷载试验分析系统——BLT") = vbYes Then
                                ZCHGJYXXD(I, 3) = yjlx0
                                return_bool = True
                            Else
                                Exit Function
                            End If
                        End If
                        ' Finds the nearest of the JLB support rows, which are stored in SXZ after
                        ' the JE0 element rows, by column 1. K is reused as the counter here; its
                        ' JEOR value has already gone to drawHDM.
                        yjlx2 = 1000
                        For K = 1 To JLB
                            yjlx3 = Math.Abs(ZCHGJYXXD(I, 1) - SXZ(JE0 + K, 1))
                            If yjlx2 > yjlx3 Then
                                yjlx2 = yjlx3
                                ZhiDianShow = K
                            End If
                        Next K
                        ' Same Yes/No pattern: Yes snaps the row's column 1 to the nearest
                        ' support's value.
                        If Math.Abs(ZCHGJYXXD(I, 1) - SXZ(JE0 + ZhiDianShow, 1)) > 0.005 Then
                            return_string = I & "号支点桩号(" & Format(ZCHGJYXXD(I, 1), "0.000") & ")与相应的平面支撑桩号（" & Format(SXZ(JE0 + ZhiDianShow, 1), "0.000") & ")不符！是否修改？"
                            If MsgBox(return_string, MsgBoxStyle.YesNo, "桥梁荷载试验分析系统——BLT") = vbYes Then
                                ZCHGJYXXD(I, 1) = SXZ(JE0 + ZhiDianShow, 1)
                                return_bool = True
                            Else
                                Exit Function
                            End If
                        End If
                    End If
                End If
            Next J

            If flag_isinyuan = False Then
                MsgBox(I & "号支点不在单元截面上，请核查输入数据 !", MsgBoxStyle.OkOnly, "桥梁荷载试验分析系统——BLT")
                Exit Function
            End If
            ' Column 6, shown in exponent form in grid column 7, must be at least 100.
            If ZCHGJYXXD(I, 6) < 100 Then
                MsgBox(I & "号支撑弹性模型太小，请核查输入数据 !", MsgBoxStyle.OkOnly, "桥梁荷载试验分析系统——BLT")
                Exit Function
            End If
        Next I
        ' Reloads the grid only when a value was replaced, so the grid shows the adopted numbers.
        If return_bool = True Then
            FormLoad()
        End If
        Me.is_Change_Data = False
        Enterexit = True
        Call SAVEBAK()
        Exit Function
' Any runtime error in the checks ends here, and the function returns False.
ERRORHANDLE:
        MsgBox("输入数据有误 !", MsgBoxStyle.OkOnly, "桥梁荷载试验分析系统——BLT")
    End Function
    ''' <summary>
    ''' Codes 60 and 0 act as internal command numbers beside the Keys values. Everything after the
    ''' 0 branch runs with errors ignored.
    ''' </summary>
    Private Sub HotKey(ByRef KeyCode As Integer)
        Dim I, K As Integer
        Dim help_filepath As String
        If KeyCode = Keys.F Then
            If MsgBox("是否确定还原本页面数据？", MsgBoxStyle.YesNo, "桥梁荷载试验分析系统——BLT") = vbNo Then Exit Sub
            Call RestoreZC()
            FormLoad()
        End If
        ' Regenerates all rows with IniZchgj, then writes them to the grid using the same layout
        ' as FormLoad.
        If KeyCode = 60 Then '自动生成空间支撑
            Me.Cursor = Cursors.WaitCursor
            Call IniZchgj()
            Text2.Text = ZCHGJYZS
            ZCHGJYXX.RowCount = ZCHGJYZS
            For I = 1 To ZCHGJYZS
                Call SetText(ZCHGJYXX, I, 0, FORMATI(I, 2))
                Call SetText(ZCHGJYXX, I, 1, ZCHGJYXXI(I, 1))
                For K = 1 To 5
                    Call SetText(ZCHGJYXX, I, K + 1, Format(ZCHGJYXXD(I, K), "0.000"))
                Next K
                ' After the loop K is 6, so this writes ZCHGJYXXD(I,6) into grid column 7 in
                ' exponent format.
                Call SetText(ZCHGJYXX, I, K + 1, Format(ZCHGJYXXD(I, K), "0.0000e+00"))
            Next I
            Me.Cursor = Cursors.Default
            KJZC_YN = True
        End If

        ' Bulk edit of column col. It copies the first row cells into Ltemp, shows the XGL dialog
        ' modally, then writes Ltemp back. Column 1 is written as is, column 7 in exponent form,
        ' and other columns as 0.000.
        If KeyCode = 0 Then '单元格数值修改
            On Error GoTo ERRORHANDLE1
            is_Change_Data = True
            ReDim Ltemp(row)
            For I = 0 To row - 1
                If ww <> 4 Then
                    Ltemp(I) = GetText(ZCHGJYXX, I + 1, col)
                End If
            Next I
            If ww <> 4 Then
                CW = ZCHGJYXX.Columns(col).HeaderCell.Value & "(空间支撑" & ZhiDianKJShow & ")"
            End If
            Dim xgl_form As XGL = New XGL
            xgl_form.ShowDialog()
            For I = 0 To row - 1
                If ww <> 4 Then
                    If col = 1 Then
                        Call SetText(ZCHGJYXX, I + 1, col, Ltemp(I))
                    ElseIf col = 7 Then
                        Call SetText(ZCHGJYXX, I + 1, col, Format(Ltemp(I), "0.0000e+00"))
                    Else
                        Call SetText(ZCHGJYXX, I + 1, col, Format(Ltemp(I), "0.000"))
                    End If
                End If
            Next I
            Label1.Focus()
            Exit Sub
ERRORHANDLE1:
            MsgBox("输入数据有误 !", MsgBoxStyle.OkOnly, "桥梁荷载试验分析系统——BLT")
            Exit Sub
        End If
        On Error Resume Next
        If KeyCode = Keys.I Then
            is_Change_Data = True
            If ww = 5 Then
                Call AddGridline(ZCHGJYXX)
                Label1.Focus()
                ' Keeps Text2 equal to the new row count so the count check in Enterexit passes.
                Text2.Text = ZCHGJYXX.RowCount
            End If
        End If
        If KeyCode = Keys.D Then
            is_Change_Data = True
            If ww = 5 Then
                Call DelGridline(ZCHGJYXX)
                Label1.Focus()
                Text2.Text = ZCHGJYXX.RowCount
            End If
        End If
        ' Takes the backup only after validation succeeds, so the restore point always holds data
        ' that passed Enterexit.
        If KeyCode = Keys.E Then
            If Enterexit() Then
                Call BackupZC()
                is_Change_Data = False
                MainForm.ReDraw()
                MsgBox("当前页面数据已经保存 !", MsgBoxStyle.OkOnly, "桥梁荷载试验分析系统——BLT")
            End If
        End If
        If KeyCode = Keys.F1 Then
            ' The help file BLT.chm is expected beside the executable and opens at its keyword
            ' index.
            help_filepath = IO.Path.GetDirectoryName(Application.ExecutablePath) & "\BLT.chm"
            Help.ShowHelp(Me.CmdHELP, help_filepath, HelpNavigator.KeywordIndex, "支撑杆件元信息")
        End If
    End Sub
    Private Sub FormLoad()
        On Error Resume Next
        Dim I, K As Integer
        Text2.Text = ZCHGJYZS
        ZCHGJYXX.RowCount = ZCHGJYZS
        For I = 1 To ZCHGJYZS
            Call SetText(ZCHGJYXX, I, 0, FORMATI(I, 2))
            ' Clamps the integer column into 1..4 in the array itself. For example, 0 becomes 1
            ' and 7 becomes 4.
            If ZCHGJYXXI(I, 1) > 4 Then
                ZCHGJYXXI(I, 1) = 4
            End If
            If ZCHGJYXXI(I, 1) < 1 Then
                ZCHGJYXXI(I, 1) = 1
            End If
            Call SetText(ZCHGJYXX, I, 1, ZCHGJYXXI(I, 1))
            For K = 1 To 5
                Call SetText(ZCHGJYXX, I, K + 1, Format(ZCHGJYXXD(I, K), "0.000"))
            Next K
            Call SetText(ZCHGJYXX, I, K + 1, Format(ZCHGJYXXD(I, K), "0.0000e+00"))
        Next I


        ' danyuanchang(I) is SXZ column 5 minus column 1 for each of the JED entries, and index 0
        ' keeps the largest. For example, lengths 3.0, 5.5 and 4.0 give 5.5. Since ReDim starts
        ' index 0 at 0, it stays 0 when no length is positive.
        ReDim danyuanchang(JED)
        For I = 1 To JED
            danyuanchang(I) = SXZ(I, 5) - SXZ(I, 1)
            If danyuanchang(I) > danyuanchang(0) Then
                danyuanchang(0) = danyuanchang(I)
            End If
        Next I


        ' With no supports, XIANSHU1 is set to 0 and the section refresh and redraw are skipped.
        If JLB < 1 Then
            XIANSHU1 = 0
            Exit Sub
        End If
        Call SectionChange()
        MainForm.ReDraw()
    End Sub

    ''' <summary>
    ''' Sets ww to 5, which the insert, delete and CellValueChanged branches test. The selected row
    ''' is matched to a support by comparing grid column 2 with Zcgan.XINXI column 6 within 0.005,
    ''' and the last match wins. A header click gives RowIndex -1, so nothing, including col, is
    ''' updated.
    ''' </summary>
    Private Sub ZCHGJYXX_CellClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles ZCHGJYXX.CellClick
        On Error Resume Next
        ww = 5
        ZhiDianKJShow = e.RowIndex + 1
        Currentrowindex = e.RowIndex
        If ZhiDianKJShow > 0 Then
            For I = 1 To JLB
                If Math.Abs(GetFloat(ZCHGJYXX, ZhiDianKJShow, 2) - GetFloat(Zcgan.XINXI, I, 6)) < 0.005 Then
                    ZhiDianShow = I
                End If
            Next I
            Call SectionChange()
            col = e.ColumnIndex
        End If
    End Sub

    ''' <summary>
    ''' Opens the bulk editor for the last clicked column, with the row count taken from Text2.
    ''' </summary>
    Private Sub ZCHGJYXX_CellDoubleClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles ZCHGJYXX.CellDoubleClick
        ww = 5
        row = CInt(Text2.Text)
        If col > 0 And col < 9 Then
            HotKey(0)
        End If
    End Sub

    ''' <summary>
    ''' Alt together with any key also opens the bulk editor, and every keystroke marks the data as
    ''' changed.
    ''' </summary>
    Private Sub ZCHGJYXX_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles ZCHGJYXX.KeyDown
        ww = 5
        If e.Alt Then
            row = CInt(Text2.Text)
            If col > 0 And col < 9 Then
                HotKey(0)
            End If
        End If
        is_Change_Data = True
        MainForm.is_Change_Data = is_Change_Data
    End Sub

    ''' <summary>
    ''' KeyUp fires after the selection has moved, so CurrentRow is already the new row. This match
    ''' requires grid columns 2 and 4 to agree with XINXI columns 6 and 7.
    ''' </summary>
    Private Sub ZCHGJYXX_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles ZCHGJYXX.KeyUp
        If e.KeyCode = Keys.Down Or e.KeyCode = Keys.Up Then
            On Error Resume Next
            ZhiDianKJShow = ZCHGJYXX.CurrentRow.Index + 1
            If ZhiDianKJShow > 0 Then
                For I = 1 To JLB
                    If Math.Abs(GetFloat(ZCHGJYXX, ZhiDianKJShow, 2) - GetFloat(Zcgan.XINXI, I, 6)) < 0.005 And Math.Abs(GetFloat(ZCHGJYXX, ZhiDianKJShow, 4) - GetFloat(Zcgan.XINXI, I, 7)) < 0.005 Then
                        ZhiDianShow = I
                    End If
                Next I
                Call SectionChange()
                MainForm.ReDraw()
                col = sender.CurrentCell.ColumnIndex
            End If
        End If
    End Sub
    ''' <summary>
    ''' Shows the default panes when no saved layout exists, resets the shared display state, and
    ''' reloads the grid from the arrays on every activation.
    ''' </summary>
    Private Sub kjzc_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        If LoadDockLayout(Me.Name.ToString) = False Then
            MainForm.UltraDockManager1.ControlPanes("截面1").Show()
            MainForm.UltraDockManager1.ControlPanes("结构立面").Show()
            MainForm.UltraDockManager1.ControlPanes("结构平面").Close()
            MainForm.UltraDockManager1.ControlPanes("截面2").Close()
        End If
        CurrentKJJM = 0
        YYL_YN = False
        DanYuanShow = 0
        GangJinShow = 0
        CaiLiaoShow = 0
        Currentrowindex = 0
        HZGK = 0
        BZYDSHU = 0
        PictureNew = False
        SectWeb_YN = True
        FillYN = False
        SolidChange = False
        ReDim adjugN(0)
        SplitContainer1.SplitterDistance = Command3.Width + 5
        FormLoad()
    End Sub
    ''' <summary>
    ''' Copies the backup into the live arrays, including the row count. Callers must run FormLoad
    ''' afterwards to show it.
    ''' </summary>
    Public Sub RestoreZC()                   '复位
        Dim I, J As Integer
        ZCHGJYZS = ZCHGJYZSB
        ReDim ZCHGJYXXI(ZCHGJYZS, 1)
        ReDim ZCHGJYXXD(ZCHGJYZS, 6)
        For I = 1 To ZCHGJYZS
            For J = 1 To 1
                ZCHGJYXXI(I, J) = ZCHGJYXXIB(I, J)
            Next J
            For J = 1 To 6
                ZCHGJYXXD(I, J) = ZCHGJYXXDB(I, J)
            Next J
        Next I
    End Sub
    ''' <summary>
    ''' Called on Load and after a successful confirm.
    ''' </summary>
    Public Sub BackupZC()    '备份
        Dim I, J As Integer
        ZCHGJYZSB = ZCHGJYZS
        ReDim ZCHGJYXXIB(ZCHGJYZS, 1)
        ReDim ZCHGJYXXDB(ZCHGJYZS, 6)
        For I = 1 To ZCHGJYZS
            For J = 1 To 1
                ZCHGJYXXIB(I, J) = ZCHGJYXXI(I, J)
            Next J
            For J = 1 To 6
                ZCHGJYXXDB(I, J) = ZCHGJYXXD(I, J)
            Next J
        Next I
    End Sub

    Private Sub Ok_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Ok.Click
        HotKey(Keys.E)
    End Sub

    Private Sub CmdHELP_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdHELP.Click
        HotKey(Keys.F1)
    End Sub

    Private Sub kjzc_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown

        If e.Control = True And e.KeyCode = Keys.V Then
            is_Change_Data = True
            e.Handled = True
            CmsPasteDo()
        End If

        If e.Control = True And e.KeyCode = Keys.Insert Then  '插入新行
            is_Change_Data = True
            HotKey(Keys.I)
        End If

        If e.Control = True And e.KeyCode = Keys.Delete Then  '删除行
            is_Change_Data = True
            HotKey(Keys.D)
        End If

        If e.KeyCode = Keys.F1 Then  '帮助
            HotKey(Keys.F1)
        End If

        If e.Control = True And e.KeyCode = Keys.E Then  '确定
            HotKey(Keys.E)
        End If

        If e.KeyCode = Keys.I Then  '还原 
            is_Change_Data = True
            HotKey(Keys.F)
        End If
        If e.Control = True And e.KeyCode = Keys.S Then  '空间支撑自动计算 
            HotKey(60)
        End If

        MainForm.is_Change_Data = is_Change_Data
    End Sub

    ''' <summary>
    ''' Splits the clipboard text on CR into rows, drops a final lone LF, trims each row's leading
    ''' LF and splits it on tabs. Pasting starts at the smallest row and column among the selected
    ''' cells, and anything past the grid edge is skipped. For example, "1\t2\r\n3\t4\r\n" pasted at
    ''' row 2, column 3 fills rows 2–3 in columns 3–4.
    ''' </summary>
    Private Sub CmsPasteDo()
        Dim S As String
        S = Clipboard.GetText
        Dim aa() As String
        Dim r As Integer
        Dim c As Integer
        Dim maxr As Integer
        Dim maxc As Integer
        Dim Currentcols As Integer
        Dim CurrentRows As Integer
        Dim mydatagrid As Object
        aa = S.Split(CChar(vbCr))
        If aa(aa.Length - 1) = vbLf Then
            ReDim Preserve aa(aa.Length - 2)
        End If
        mydatagrid = New Object
        If ww <> 4 Then
            mydatagrid = ZCHGJYXX
        End If
        If mydatagrid.GetCellCount(DataGridViewElementStates.Selected) > 0 Then
            maxr = mydatagrid.RowCount
            maxc = mydatagrid.ColumnCount
            CurrentRows = maxr
            Currentcols = maxc
            For r = 0 To mydatagrid.SelectedCells.Count - 1
                If CurrentRows > mydatagrid.SelectedCells(r).RowIndex Then
                    CurrentRows = mydatagrid.SelectedCells(r).RowIndex
                End If
                If Currentcols > mydatagrid.SelectedCells(r).ColumnIndex Then
                    Currentcols = mydatagrid.SelectedCells(r).ColumnIndex
                End If
            Next
            For r = 0 To aa.Length - 1
                Dim a() As String
                a = aa(r).TrimStart(CChar(vbLf)).Split(CChar(vbTab))
                For c = 0 To a.Length - 1
                    If (c + Currentcols) < maxc And (r + CurrentRows) < maxr Then
                        mydatagrid.Item(c + Currentcols, r + CurrentRows).Value = a(c)
                    End If
                Next
            Next
        End If
    End Sub

    ''' <summary>
    ''' Accepts counts from 2 to 2000. New rows get their number and copy columns 1–4 from the last
    ''' existing row; for example, going from 3 to 5 rows copies row 3 into rows 4 and 5. Enterexit
    ''' then runs at once.
    ''' </summary>
    Private Sub Text2_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Text2.KeyDown
        is_Change_Data = True
        MainForm.is_Change_Data = is_Change_Data
        If e.KeyCode = Keys.Enter Then
            If Text2.Text = "" OrElse Not IsNumeric(Text2.Text) Then
                MsgBox("空间支撑杆件元数错，请调整 ！", MsgBoxStyle.OkOnly, "桥梁荷载试验分析系统——BLT")
                Text2.Focus()
                Exit Sub
            End If
            If CInt(Text2.Text) < 2 Or CInt(Text2.Text) > 2000 Then
                MsgBox("空间支撑杆件元数应大于 1 并小于 " & 2000 & "，请调整 ！", MsgBoxStyle.OkOnly, "桥梁荷载试验分析系统——BLT")
                Text2.Focus()
                Exit Sub
            End If
            ZCHGJYXX.RowCount = CInt(Text2.Text)
            If ZCHGJYZS < CInt(Text2.Text) Then
                For I = ZCHGJYZS + 1 To CInt(Text2.Text)
                    Call SetText(ZCHGJYXX, I, 0, FORMATI(I, 2))
                    If (ZCHGJYZS > 0) Then
                        For K = 1 To 4
                            Call SetText(ZCHGJYXX, I, K, GetText(ZCHGJYXX, ZCHGJYZS, K))
                        Next K
                    End If
                Next I
            End If
            Call Enterexit()
        End If


    End Sub

    Private Sub kjzc_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        ' Yes runs the confirm path; No closes without saving.
        If is_Change_Data Then
            If MsgBox("是否保存截面信息当前所做的修改?", MsgBoxStyle.YesNo, "桥梁荷载试验分析系统——BLT") = vbYes Then
                HotKey(Keys.E)
            End If
        End If
    End Sub

    Private Sub ZCHGJYXX_CellValueChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles ZCHGJYXX.CellValueChanged
        ' Edits made while ww is 5 clear jskjzc.
        If ww = 5 Then
            jskjzc = False
        End If
    End Sub

    Private Sub kjzc_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Sets the first restore point when the form loads.
        BackupZC()
    End Sub

    Private Sub Command1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Command1.Click
        HotKey(Keys.F)
    End Sub

    Private Sub kjzc_Deactivate(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Deactivate
        ' Clears the support selection and saves the layout that Activated later reloads.
        ZhiDianShow = 0
        SaveDocLayout(Me.Name.ToString)
    End Sub
End Class
