''' <summary>
''' Edits the support-member records (constraint flags, station, height and node number per member)
''' in the XINXI grid and writes them into the shared arrays JLBR and SXZ, where the members occupy
''' SXZ rows JE0+1 to JE1. FormLoad fills the grid from those arrays. Enterexit validates the grid
''' and writes it back. HotKey dispatches the save, restore, row insert/delete, batch-edit and help
''' actions. BackupZC takes a private snapshot on load, on activation and after each save, and
''' RestoreZC puts it back when the user declines to save. is_Change_Data records unsaved edits, and
''' Deactivate and FormClosing ask about saving only while it is set.
''' </summary>
Public Class Zcgan
    ''' <summary>
    ''' Set by paste, insert, delete, count change and batch edit. Cleared only after a successful
    ''' save or after RestoreZC discards the edits.
    ''' </summary>
    Dim is_Change_Data As Boolean
    Private WithEvents CmsCopy As New ToolStripMenuItem
    Private WithEvents CmsPaste As New ToolStripMenuItem

    '初始化
    Private JLBRZ(,) As Integer
    ''' <summary>
    ''' These four fields hold the snapshot made by BackupZC: JLBZ and JE1Z keep the sizes, JLBRZ
    ''' and SXZZ keep the array contents.
    ''' </summary>
    Private JLBZ As Integer
    Private JE1Z As Integer
    Private SXZZ(,) As Single

    ''' <summary>
    ''' Each element ib..ie has two halves. A half's midpoint is averaged from one group of four SXZ
    ''' columns, and the smallest distance to (X, Y) is returned, with ii and jj set to that element
    ''' and half.
    ''' </summary>
    Public Function diselemin(ByRef X As Single, ByRef Y As Single, ByRef ib As Integer, ByRef ie As Integer, ByRef ii As Integer, ByRef jj As Integer) As Single
        Dim dis As Single
        Dim jiedian As Integer
        Dim danyuan As Integer
        Dim xtemp As Single
        Dim ytemp As Single
        ' Starting at 1000 means ii and jj keep their incoming values, and 1000 is returned, when
        ' no midpoint is closer than that.
        dis = 1000
        For jiedian = ib To ie
            For danyuan = 1 To 2
                ' For danyuan=1 the point averages columns 1 and 2 for x and columns 3 and 4 for
                ' y. For danyuan=2 it uses columns 5 and 6, and 7 and 8.
                xtemp = 0.5 * (SXZ(jiedian, 1 + 4 * (danyuan - 1)) + SXZ(jiedian, 2 + 4 * (danyuan - 1)))
                ytemp = 0.5 * (SXZ(jiedian, 3 + 4 * (danyuan - 1)) + SXZ(jiedian, 4 + 4 * (danyuan - 1)))
                xtemp = Math.Sqrt((xtemp - X) * (xtemp - X) + (ytemp - Y) * (ytemp - Y))
                ' The strict comparison keeps the first half found when two distances are equal.
                If dis > xtemp Then
                    ii = jiedian
                    jj = danyuan
                    dis = xtemp
                End If
            Next
        Next
        diselemin = dis
    End Function


    ''' <summary>
    ''' Falls back to a default pane set when no saved layout exists, resets the shared display
    ''' state, and re-snapshots before refilling the grid. Every activation therefore moves the
    ''' restore point to the current shared data.
    ''' </summary>
    Private Sub zcgan_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        If Not LoadDockLayout(Me.Name.ToString()) Then
            MainForm.UltraDockManager1.ControlPanes("截面1").Show()
            MainForm.UltraDockManager1.ControlPanes("结构立面").Show()
            MainForm.UltraDockManager1.ControlPanes("结构平面").Close()
            MainForm.UltraDockManager1.ControlPanes("截面2").Close()
        End If

        CurrentKJJM = 0
        YYL_YN = False
        GangJinShow = 0
        CaiLiaoShow = 0
        Currentrowindex = 0
        ZhiDianShow = 1
        HZGK = 0

        BZYDSHU = 0
        PictureNew = False
        SectWeb_YN = True
        FillYN = False
        SolidChange = False
        ReDim adjugN(0)
        SplitContainer3.SplitterDistance = Command3.Width + 10
        ' The backup must come before FormLoad so that a later restore matches what the grid
        ' shows.
        BackupZC()
        FormLoad()
    End Sub


    ''' <summary>
    ''' Deactivation cannot be cancelled. If the save fails validation, the edits stay in place and
    ''' the flag stays set.
    ''' </summary>
    Private Sub zcgan_Deactivate(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Deactivate
        SaveDocLayout(Me.Name.ToString())
        If is_Change_Data Then
            If MsgBox("是否保存支撑信息当前所做的修改?", MsgBoxStyle.YesNo, "桥梁荷载试验分析系统——BLT") = MsgBoxResult.Yes Then
                HotKey(Keys.E)
            Else
                RestoreZC()
                is_Change_Data = False
            End If
        End If
    End Sub

    Private Sub zcgan_FormClosing(ByVal sender As Object, ByVal e As Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If is_Change_Data Then
            If MsgBox("是否保存支撑信息当前所做的修改?", MsgBoxStyle.YesNo, "桥梁荷载试验分析系统——BLT") = MsgBoxResult.Yes Then
                HotKey(Keys.E)
                ' The save clears the flag only when Enterexit succeeds. A rejected save therefore
                ' keeps the form open.
                If is_Change_Data Then e.Cancel = True
            Else
                RestoreZC()
                is_Change_Data = False
            End If
        End If
    End Sub

    ''' <summary>
    ''' E with no modifier also saves. When changes are pending, the flag is copied to MainForm and
    ''' NodeMax is set to 5000.
    ''' </summary>
    Private Sub zcgan_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.Control And e.KeyCode = Keys.V Then
            is_Change_Data = True
            e.Handled = True
            CmsPasteDo()
        End If

        If e.Control And e.KeyCode = Keys.Insert Then
            is_Change_Data = True
            HotKey(Keys.I)
        End If
        If e.Control And e.KeyCode = Keys.Delete Then
            is_Change_Data = True
            HotKey(Keys.D)
        End If
        If e.KeyCode = Keys.F1 Then
            HotKey(Keys.F1)
        End If
        If e.KeyCode = Keys.E Then
            HotKey(Keys.E)
        End If
        MainForm.is_Change_Data = is_Change_Data
        If is_Change_Data Then NodeMax = 5000
    End Sub
 
    Private Sub ZcganLoad(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load

        ZhiDianShow = 1
        ZhiDianKJShow = 0
        BackupZC()
        FormLoad()
    End Sub


    ''' <summary>
    ''' Because of On Error Resume Next, a failing step is skipped silently. danyuanchang(i) holds
    ''' SXZ(i,5)-SXZ(i,1), and slot 0 keeps the largest value, starting from 0. For example, lengths
    ''' 2.5 and 4.0 leave danyuanchang(0)=4.0.
    ''' </summary>
    Private Sub FormLoad()
        On Error Resume Next
        Dim i As Integer
        ReDim danyuanchang(JED)
        For i = 1 To JED
            danyuanchang(i) = SXZ(i, 5) - SXZ(i, 1)
            If danyuanchang(i) > danyuanchang(0) Then danyuanchang(0) = danyuanchang(i)
        Next i

        XINXI.RowCount = JLB
        Text1.Text = JLB
        ' Grid row i maps to JLBR row i and SXZ row JE0+i. Column 7 shows the height minus
        ' LiMianZuoBiao_Z at the station, and Enterexit adds that value back.
        For i = 1 To JLB
            SetText(XINXI, i, 0, FORMATI(i, 2)) '编号
            SetText(XINXI, i, 1, JE0 + i) '累计单元号
            SetText(XINXI, i, 2, JLBR(i, 2)) '水平约束标志
            SetText(XINXI, i, 3, JLBR(i, 3)) '垂直约束标志
            SetText(XINXI, i, 4, JLBR(i, 4)) '转动约束标志
            SetText(XINXI, i, 5, JLBR(i, 5)) '横向约束标志
            SetText(XINXI, i, 6, Format(SXZ(JE0 + i, 1), "0.000")) '桩号
            SetText(XINXI, i, 7, Format(SXZ(JE0 + i, 3) - LiMianZuoBiao_Z(LXJH, SXZ(JE0 + i, 1)), "0.000")) '桥面距
            SetText(XINXI, i, 8, JLBR(i, 1)) '节点号

        Next i
        If JLB < 1 Then
            XIANSHU1 = 0
        Else
            MainForm.ReDraw()
        End If

        CmsCopy.Text = "将选定表格行列数据提取到剪贴板中"
        CmsPaste.Text = "将剪贴板数据粘帖到选定表格相应行列中"
        CmsRightMenu.Items.Add(CmsCopy)
        CmsRightMenu.Items.Add(CmsPaste)
    End Sub

    Private Sub CmdHELPClick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CmdHELP.Click
        HotKey(Keys.F1)
    End Sub

    ''' <summary>
    ''' Returns True only after the grid has been written to the shared arrays and every row has
    ''' passed the checks. Any runtime error jumps to L0 and returns False.
    ''' </summary>
    Private Function Enterexit() As Boolean
        Dim i As Integer, j As Integer
        Dim ygk_temp(,) As Single
        Dim Xzdian(,) As Single

        On Error GoTo L0
        Enterexit = False
        If XINXI.RowCount <> CInt(Text1.Text) Then
            MsgBox("支撑杆件元数与表格行数不符，请在支撑杆件元数按ENTER键使其生效！", MsgBoxStyle.OkOnly, "桥梁荷载试验分析系统——BLT")
            Text1.Focus()
            Exit Function
        End If
        ' ReDim without Preserve clears SXZ, so rows 1..JE0, which this form does not edit, are
        ' copied out here and copied back after the resize.
        ReDim ygk_temp(JE0, 8)
        For i = 1 To JE0
            For j = 1 To 8
                ygk_temp(i, j) = SXZ(i, j)
            Next j
        Next i
        JLB = CInt(Text1.Text)
        ReDim JLBR(JLB, 5)
        JE1 = JE0 + CInt(Text1.Text)
        ReDim SXZ(JE1, 8)
        For i = 1 To JE0
            For j = 1 To 8
                SXZ(i, j) = ygk_temp(i, j)
            Next j
        Next i
        For i = 1 To JLB
            For j = 2 To 5
                JLBR(i, j) = GetInt(XINXI, i, j)
            Next j
            SXZ(JE0 + i, 1) = GetFloat(XINXI, i, 6)
            ' Example: a grid value of 1.200 at a station where LiMianZuoBiao_Z returns 10.5
            ' stores 11.700, rounded to three decimals.
            SXZ(JE0 + i, 3) = CDbl(Format(GetFloat(XINXI, i, 7) + LiMianZuoBiao_Z(LXJH, SXZ(JE0 + i, 1)), "0.000"))
            JLBR(i, 1) = GetInt(XINXI, i, 8)
        Next i
        ReDim Xzdian(1, 1)

        Dim t_DYNO As Integer
        ' The node number typed in column 8 is replaced by the one that zhchjdh derives from
        ' Xzdian, and the grid is updated whenever the two differ.
        JDZBJS(Xzdian)

        For i = 1 To JLB
            t_DYNO = zhchjdh(i, Xzdian)
            If JLBR(i, 1) <> t_DYNO Then
                JLBR(i, 1) = t_DYNO
                SetText(XINXI, i, 8, JLBR(i, 1))
            End If

            ' A row passes when its four flags sum to at least 1. For example, 0,1,0,1 passes and
            ' 0,0,0,0 is rejected. On rejection the arrays already hold the new grid values.
            If JLBR(i, 2) + JLBR(i, 3) + JLBR(i, 4) + JLBR(i, 5) < 1 Then
                MsgBox("第" & i & "个支撑杆件无约束，请修改 ！", MsgBoxStyle.OkOnly, "桥梁荷载试验分析系统——BLT")
                Exit Function
            End If
        Next i
        If JLB < 1 Then
            XIANSHU1 = 0
        Else
            Call SectionChange()
        End If
        ' The result is set before SAVEBAK runs, so an error raised there shows the message but
        ' still returns True.
        Enterexit = True
        SAVEBAK()
        Exit Function
    L0:
        MsgBox("输入数据有误 !", MsgBoxStyle.OkOnly, "桥梁荷载试验分析系统——BLT")
        Exit Function
    End Function

    Private Sub OkClick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Ok.Click
        HotKey(Keys.E)
    End Sub

    ''' <summary>
    ''' Dispatches on key code. Code 0 is the batch edit, called from a double-click or Alt with col
    ''' and row already set.
    ''' </summary>
    Private Sub HotKey(ByRef KeyCode As Integer)
        Dim i As Integer
        If KeyCode = 0 Then
            On Error GoTo L0
            is_Change_Data = True
            ' Copies column col of every row into Ltemp for the XGL dialog. Values come back as
            ' integers for columns below 6 and with three decimals otherwise.
            ReDim Ltemp(row)
            For i = 0 To row - 1
                If ww = 4 Then Ltemp(i) = CDbl(GetText(XINXI, i + 1, col))
            Next i
            If ww = 4 Then
                CW = XINXI.Columns(col).HeaderCell.Value & "(平面支撑" & ZhiDianShow & ")"
            End If
            Dim TempXGL As New XGL
            TempXGL.ShowDialog()
            For i = 0 To row - 1
                If ww = 4 Then
                    If col < 6 Then
                        SetText(XINXI, i + 1, col, Format(Ltemp(i), "0"))
                    Else
                        SetText(XINXI, i + 1, col, Format(Ltemp(i), "0.000"))
                    End If
                End If
            Next i
            Label1.Focus()
            Exit Sub
L0:
            MsgBox("输入数据有误 !", MsgBoxStyle.OkOnly, "桥梁荷载试验分析系统——BLT")
            Exit Sub
        End If
        ' From here on, errors are ignored.
        On Error Resume Next
        If KeyCode = Keys.I Then
            is_Change_Data = True
            If ww = 4 Then
                AddGridline(XINXI)
                ' Renumbers column 1 upward from the first row. For example, 101 in row 0 gives
                ' row 3 the value 104.
                For i = 1 To XINXI.RowCount - 1
                    XINXI.Rows(i).Cells(1).Value = XINXI.Rows(0).Cells(1).Value + i
                Next i
                Label1.Focus()
                Text1.Text = CStr(XINXI.RowCount)
            End If
        End If
        If KeyCode = Keys.D Then
            is_Change_Data = True
            If ww = 4 Then
                DelGridline(XINXI)
                Label1.Focus()
                Text1.Text = CStr(XINXI.RowCount)
            End If
        End If

        If KeyCode = Keys.E Then
            ' After a successful save, the snapshot becomes the new restore point and ZhiDianShow
            ' is clamped to the remaining rows.
            If Enterexit() Then
                BackupZC()
                is_Change_Data = False
                If ZhiDianShow > XINXI.RowCount Then ZhiDianShow = XINXI.RowCount
                MainForm.ReDraw()
                MsgBox("当前页面数据已经保存 !", MsgBoxStyle.OkOnly, "桥梁荷载试验分析系统——BLT")
            End If
        End If

        If KeyCode = Keys.F Then
            If MsgBox("是否确定还原本页面数据？", MsgBoxStyle.YesNo, "桥梁荷载试验分析系统——BLT") = MsgBoxResult.No Then Exit Sub
            ' RestoreZC only changes the arrays, so FormLoad is needed to refill the grid.
            RestoreZC()
            FormLoad()
        End If
        If KeyCode = Keys.F1 Then
            Dim K As String
            ' The help file is expected next to the executable and opens at the keyword index.
            K = System.IO.Path.GetDirectoryName(Application.ExecutablePath) + "\BLT.chm"
            Help.ShowHelp(CmdHELP, K, HelpNavigator.KeywordIndex, "支撑杆件元信息")
        End If

    End Sub

    Private Sub XINXI_CellClick1(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles XINXI.CellClick
        On Error GoTo L0
        ' Selects the member as a 1-based row and shows its SXZ columns 1 and 3 as x and y. It
        ' records col and Currentrowindex for the later batch edit.
        ZhiDianShow = e.RowIndex + 1
        DanYuanShow = JE0 + ZhiDianShow
        MainForm.ToolStripStatusLabel.Text = CStr(DanYuanShow) & "单元坐标：x=" & Format(SXZ(DanYuanShow, 1), "0.000") & ",y=" & Format(SXZ(DanYuanShow, 3), "0.000")
        ZhiDianKJShow = 0
        ww = 4
        Call SectionChange()
        col = e.ColumnIndex
        Currentrowindex = e.RowIndex
        Exit Sub
L0:
        MsgBox("输入数据有误！", MsgBoxStyle.OkOnly, "桥梁荷载试验分析系统——BLT")
    End Sub

    Private Sub XINXI_CellDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles XINXI.CellDoubleClick
        ww = 4
        row = CInt(Text1.Text)
        ' Uses the column recorded by the preceding CellClick. Only columns 2 to 7 open the batch
        ' editor.
        If col > 1 And col < 8 Then
            HotKey(0)
        End If
    End Sub

    Private Sub XINXI_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles XINXI.GotFocus
        ww = 4
    End Sub

    Private Sub XINXI_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles XINXI.KeyDown
        ww = 4
        If e.Alt Then
            row = CInt(Text1.Text)
            ' Alt allows columns 2 to 6 only.
            If col > 1 And col < 7 Then
                HotKey(0)
            End If
        End If

        If e.KeyCode = Keys.Enter Then
            ' The result is ignored, so the flag and the snapshot stay unchanged.
            Enterexit()
        End If


    End Sub

    Private Sub XINXI_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles XINXI.KeyUp

        ' Keeps the selection in sync with arrow-key moves, as CellClick does, but redraws the
        ' main form instead of calling SectionChange.
        If e.KeyCode = Keys.Down Or e.KeyCode = Keys.Up Then
            ZhiDianShow = XINXI.CurrentRow.Index + 1
            DanYuanShow = JE0 + ZhiDianShow
            MainForm.ToolStripStatusLabel.Text = CStr(DanYuanShow) & "单元坐标：x=" & Format(SXZ(DanYuanShow, 1), "0.000") & ",y=" & Format(SXZ(DanYuanShow, 3), "0.000")
            ZhiDianKJShow = 0
            MainForm.ReDraw()
            col = (sender.CurrentCell).ColumnIndex
        End If
    End Sub

    Private Sub ZCHGJYXX_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ww = 5
    End Sub

    Private Sub CmsCopyClick(ByVal sender As Object, ByVal e As EventArgs) Handles CmsCopy.Click
        Dim dg As New Object
        If ww = 4 Then
            dg = XINXI
        End If
        ' dg is late-bound. It refers to the grid only when ww is 4.
        Clipboard.SetDataObject(dg.GetClipboardContent)
    End Sub

    Private Sub CmsPasteClick(ByVal sender As Object, ByVal e As EventArgs) Handles CmsPaste.Click
        is_Change_Data = True
        MainForm.is_Change_Data = is_Change_Data
        CmsPasteDo()
    End Sub

    ''' <summary>
    ''' Pastes clipboard text at the top-left corner of the selection, which is the smallest
    ''' selected row and smallest selected column. Rows are split on CR and cells on tab, and values
    ''' beyond the grid edges are dropped. They are checked only when Enterexit runs.
    ''' </summary>
    Private Sub CmsPasteDo()
        Dim s As String
        Dim d As Object
        s = Clipboard.GetText()
        Dim r, c As Integer
        Dim str() As String = s.Split(vbCr)
        d = New Object
        If ww = 4 Then d = XINXI
        ' For example, "1\t2\r\n3\t4\r\n" splits into "1\t2", "\n3\t4" and "\n". The lone trailing
        ' LF is dropped here, and the leading LF is trimmed below.
        If str(str.Length - 1) = vbLf Then
            ReDim Preserve str(str.Length - 2)
        End If
        If d.GetCellCount(DataGridViewElementStates.Selected) > 0 Then
            Dim rowmax As Integer = d.RowCount
            Dim colmax As Integer = d.ColumnCount
            Dim r0, r1 As Integer
            Dim c0, c1 As Integer
            r0 = rowmax
            c0 = colmax
            For r = 0 To d.SelectedCells.Count - 1
                If r0 > d.SelectedCells(r).RowIndex Then
                    r0 = d.SelectedCells(r).RowIndex
                End If
                If c0 > d.SelectedCells(r).ColumnIndex Then
                    c0 = d.SelectedCells(r).ColumnIndex
                End If
            Next
            Dim str_l() As String
            For r = 0 To str.Length - 1
                str_l = str(r).TrimStart(CChar(vbLf)).Split(vbTab)
                For c = 0 To str_l.Length - 1
                    If c + c0 < colmax And r + r0 < rowmax Then
                        d.Item(c + c0, r + r0).Value = str_l(c)
                    End If
                Next
            Next
        End If
    End Sub

    Private Sub Command1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Command1.Click
        HotKey(Keys.F)
    End Sub

    ''' <summary>
    ''' Copies SXZ columns 1 to 8 and JLBR columns 0 to 5 for rows from 1 upward. Row 0, and SXZ
    ''' column 0, are not kept.
    ''' </summary>
    Public Sub BackupZC()
        Dim i As Integer, j As Integer
        JE1Z = JE1
        ReDim SXZZ(JE1, 8)
        For i = 1 To JE1
            For j = 1 To 8
                SXZZ(i, j) = SXZ(i, j)
            Next j
        Next i
        JLBZ = JLB
        ReDim JLBRZ(JLB, 5)
        For i = 1 To JLB
            For j = 0 To 5
                JLBRZ(i, j) = JLBR(i, j)
            Next j
        Next i
    End Sub

    Public Sub RestoreZC()
        Dim i As Integer, j As Integer
        JE1 = JE1Z
        ' The ReDim resizes to the snapshot, so rows added since the backup disappear.
        ReDim SXZ(JE1, 8)
        For i = 1 To JE1
            For j = 1 To 8
                SXZ(i, j) = SXZZ(i, j)
            Next j
        Next i
        JLB = JLBZ
        ReDim JLBR(JLB, 5)
        For i = 1 To JLB
            For j = 0 To 5
                JLBR(i, j) = JLBRZ(i, j)
            Next j
        Next i
    End Sub

    Private Sub Text1_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Text1.KeyDown
        If e.KeyCode = Keys.Enter Then
            Dim i As Integer, j As Integer, NewRowNum As Integer
            If Not IsNumeric(Text1.Text) Then
                MsgBox("支撑杆件元数错，请调整 ！", MsgBoxStyle.OkOnly, "桥梁荷载试验分析系统——BLT")
                Text1.Focus()
                Exit Sub
            End If
            ' Accepts 2 to 2000 members. A smaller count truncates the grid rows.
            If CInt(Text1.Text) < 2 Or CInt(Text1.Text) > 2000 Then
                MsgBox("支撑杆件元数应大于 1 并小于 " & 2000 & "，请调整 ！", MsgBoxStyle.OkOnly, "桥梁荷载试验分析系统——BLT")
                Text1.Focus()
                Exit Sub
            End If
            XINXI.RowCount = CInt(Text1.Text)
            If JLB < CInt(Text1.Text) Then
                For i = JLB + 1 To CInt(Text1.Text)
                    NewRowNum = NewRowNum + 1
                    SetText(XINXI, i, 0, FORMATI(i, 2))
                    If JLB > 0 Then
                        ' New rows copy columns 2 to 8 from the last old row, with column 5 forced
                        ' to 1. For example, with JED+FJED+JSCB=120 and JLB=3, entering 5 numbers
                        ' rows 4 and 5 as 124 and 125.
                        SetText(XINXI, i, 1, (JED + FJED + JSCB + JLB + NewRowNum))  '累计单元号=JED + FJED + JSCB + JLB
                        For j = 2 To 8
                            If j = 5 Then
                                SetText(XINXI, i, j, 1)
                            Else
                                SetText(XINXI, i, j, GetText(XINXI, JLB, j))
                            End If
                        Next j
                    Else
                        SetText(XINXI, i, 1, (JED + FJED + JSCB + NewRowNum)) '累计单元号=JED + FJED + JSCB
                        SetText(XINXI, i, 2, 0) '水平约束标志
                        SetText(XINXI, i, 3, 1) '垂直约束标志
                        SetText(XINXI, i, 4, 0) '转动约束标志
                        SetText(XINXI, i, 5, 1) '横向约束标志
                        For j = 6 To 7
                            SetText(XINXI, i, j, FORMATI(0, "0.000"))
                        Next j
                        SetText(XINXI, i, 8, 1) '节点号
                    End If
                Next i
            End If
            Call Enterexit()
            ' The flag is set even when Enterexit rejects the data.
            is_Change_Data = True
        End If
    End Sub

    Private Sub Command3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Command3.Click
        MainForm.Showkjzc()
    End Sub
End Class
