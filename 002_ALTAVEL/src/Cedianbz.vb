Public Class Cedianbz
    ''' <summary>
    ''' Column index of the last clicked or arrowed-to grid cell; HotKey(0) uses it to choose which
    ''' column to batch edit and how to format the values.
    ''' </summary>
    Dim col As Integer
    ''' <summary>
    ''' Grid row last passed to CDChange by a click or an arrow key; the Activated handler sets it
    ''' to -1 so the first selection relocates its point.
    ''' </summary>
    Dim coll As Integer
    Dim cdx As Single, cdy As Single, cdz As Single
    ''' <summary>
    ''' Set by grid edits and editing keys, cleared by a successful save or a declined prompt; the
    ''' form's KeyDown handler copies it to MainForm.
    ''' </summary>
    Dim is_Change_Data As Boolean
    ''' <summary>
    ''' Both menu items get their captions and are appended to CmsRightMenu in FormLoad.
    ''' </summary>
    Private WithEvents CmsCopy As New System.Windows.Forms.ToolStripMenuItem
    Private WithEvents CmsPaste As New System.Windows.Forms.ToolStripMenuItem

    ''' <summary>
    ''' The *0 fields mirror the global point arrays; BackupCD fills them and RestoreCD and
    ''' Enterexit read from them, so they hold the state of the last backup.
    ''' </summary>
    Dim CedianXXI0() As Integer                    '测点的信息
    Dim CDZS0 As Integer                           '测点的信息
    Dim CedianXXG0() As Integer                    '测点的信息
    Dim CedianXXS0() As String                     '测点的信息
    Dim CedianXXD0(,) As Single                    '测点的信息
    Dim GKCD0() As Integer                        '工况测点数
    
    ''' <summary>
    ''' 选择测点的位置.
    ''' </summary>
    ''' <param name="x1">屏幕坐标X.</param>
    ''' <param name="y1">屏幕坐标Y.</param>
    ''' <remarks></remarks>
    Public Sub CeDianWeiZhi(ByVal x1 As Single, ByVal y1 As Single)
        ' Scans the four corners of every element, the SXZ column pairs (1,3), (2,4), (5,7) and
        ' (6,8), and keeps the corner nearest the picked point in BZYDS_xy(0,*). L starts at 1000,
        ' so only a corner nearer than that is taken; with none, jwz stays 0 and BZYDS_xy keeps
        ' its earlier values.
        Dim L As Single, L1 As Single, jwz As Integer
        L = 1000
        For i = 1 To JE0
            L1 = Drawpicture.Distance2D(x1, y1, SXZ(i, 1), SXZ(i, 3))
            If L > L1 Then
                L = L1
                jwz = i
                BZYDS_xy(0, 0) = SXZ(i, 1)
                BZYDS_xy(0, 1) = SXZ(i, 3)
            End If
            L1 = Drawpicture.Distance2D(x1, y1, SXZ(i, 2), SXZ(i, 4))
            If L > L1 Then
                L = L1
                jwz = i
                BZYDS_xy(0, 0) = SXZ(i, 2)
                BZYDS_xy(0, 1) = SXZ(i, 4)
            End If
            L1 = Drawpicture.Distance2D(x1, y1, SXZ(i, 5), SXZ(i, 7))
            If L > L1 Then
                L = L1
                jwz = i
                BZYDS_xy(0, 0) = SXZ(i, 5)
                BZYDS_xy(0, 1) = SXZ(i, 7)
            End If
            L1 = Drawpicture.Distance2D(x1, y1, SXZ(i, 6), SXZ(i, 8))
            If L > L1 Then
                L = L1
                jwz = i
                BZYDS_xy(0, 0) = SXZ(i, 6)
                BZYDS_xy(0, 1) = SXZ(i, 8)
            End If
        Next
        ' The height box shows the corner's y minus the deck elevation LiMianZuoBiao_Z at that x,
        ' the same relative height that CDChange adds back from column 5. Example: corner y 12.5
        ' and deck elevation 10.2 give 2.300.
        TextBox1.Text = Format(BZYDS_xy(0, 0), "0.000")
        TextBox2.Text = Format(BZYDS_xy(0, 1) - LiMianZuoBiao_Z(LXJH, BZYDS_xy(0, 0)), "0.000")
        '测点轴向方向
        BZYDS_xy(2, 1) = Drawpicture.Angle_p1_p2(SXZ(jwz, 1), SXZ(jwz, 3), SXZ(jwz, 5), SXZ(jwz, 7)) / JIAODU_HUDU
        TextBox3.Text = Format(BZYDS_xy(2, 1), "0.000")
    End Sub

    ''' <summary>
    ''' 每次打开测点布置清除所有数据.
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub cedianbz_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        ' When no saved dock layout exists for this form, a default set of panes is shown.
        If LoadDockLayout(Me.Name.ToString) = False Then
            MainForm.UltraDockManager1.ControlPanes("截面1").Show()
            MainForm.UltraDockManager1.ControlPanes("结构立面").Show()
            MainForm.UltraDockManager1.ControlPanes("结构平面").Show()
            MainForm.UltraDockManager1.ControlPanes("截面2").Close()
            MainForm.ToolStripStatusLabel.Text = "本表格可与Excel数据交换。在本表选定行按Ctrl+Delete键可删除一个测点，按Ctrl+Insert键可增加一个测点。"
        End If
        ' Turns off the other display modes and requests fresh drawings before the redraw below.
        GangJinShow = 0 : CaiLiaoShow = 0 : DanYuanShow = 0 : JieMianShow = 0 : ZhiDianShow = 0
        YYL_YN = False : SectWeb_YN = False : FillYN = False : SolidChange = False
        PictureNew = True : PictureNewS1 = True : PictureNewS2 = True
        ' The backup taken on activation is what a No in FormClosing or a restore returns to.
        BackupCD()
        If HZGKZS < 1 Then
            HZGK = 0
        End If
        YXX_YN = False
        If GKCD IsNot Nothing Then
            BZYDSHU = 1
        End If
        PictureNew = True
        Currentrowindex = 0
        MainForm.ReDraw()
        MainForm.ToolStripStatusLabel.Text = "本表格可与Excel数据交换。在本表选定行按Ctrl+Delete键可删除一个单元，按Ctrl+Insert键可增加一个单元。"
        ReDim adjugN(0)
        ww = 101
        ' With coll at -1, the first row selection is treated as a change of row and calls
        ' CDChange.
        coll = -1
        Call FormLoad()
        ' When this changes the index, SelectedIndexChanged refills the grid for the case named by
        ' the combo text and relocates the current row.
        GKCOMBOX.SelectedIndex = 0
    End Sub

    Private Sub cedianbz_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Yes saves through HotKey(Keys.E). No restores the last backup, so unsaved edits do not stay
        ' in the global arrays.
        If Me.is_Change_Data = True Then     '如果有改动，则询问是否保存
            If MsgBox("是否保存测点布置信息当前所做的修改?", MsgBoxStyle.YesNo, "桥梁荷载试验分析系统——BLT") = MsgBoxResult.Yes Then
                HotKey(Keys.E)
            Else
                RestoreCD()
                Me.is_Change_Data = False
            End If
        End If
    End Sub

    ''' <summary>
    ''' Fills the grid with the points of the first load case (HZGK 1, or 0 when none are defined),
    ''' picking them by CedianXXG, then sets up the combo and the context menu. On Error Resume Next
    ''' lets it carry on past any failing step.
    ''' </summary>
    Public Sub FormLoad()
        On Error Resume Next
        If HZGKZS < 1 Then
            HZGK = 0
        Else
            HZGK = 1
        End If
        ' LeiXing turns a type index into the column 2 text; Enterexit maps that text back with
        ' the same two entries.
        LeiXing(1) = "应力" : LeiXing(2) = "位移"
        If GKCD Is Nothing Then
            Exit Sub
        End If

        Text1.Text = GKCD(HZGK) '测点数入口值=
        CDBZXXB.RowCount = GKCD(HZGK)
        Dim d As Integer = 0
        For i = 1 To CDZS
            If CedianXXG(i) = HZGK Then
                d = d + 1
                SetText(CDBZXXB, d, 0, FORMATI(d, 5))
                ' A name shorter than three characters is replaced in the global array with 测点
                ' plus the global index, not the row number; for example the 7th global point
                ' shown in row 2 becomes 测点7.
                If Len(CedianXXS(i)) < 3 Then
                    CedianXXS(i) = "测点" & (i)
                End If
                SetText(CDBZXXB, d, 1, CedianXXS(i))
                SetText(CDBZXXB, d, 2, LeiXing(CedianXXI(i)))
                For j = 0 To 2
                    SetText(CDBZXXB, d, j + 3, Format(CedianXXD(i, j), "0.000"))
                Next
                SetText(CDBZXXB, d, 6, Format(CedianXXD(i, 3), "0"))
                SetText(CDBZXXB, d, 7, Format(CedianXXD(i, 4), "0"))
            End If
        Next
       
        ' Resets the marker state; BZYDS_xy later receives the located point's coordinates, offset
        ' and angles from CDChange or CeDianWeiZhi.
        BZYDSHU = 1 : ReDim BZYDS_xy(2, 1) : BL = 1 : BL2 = 0.5 : row = 0
        MainForm.ToolStripStatusLabel.Text = "请在结构绘图区用鼠标右键选择测点位置"
        ' CDChange(0) runs only when the case index is within GKCD and the case has at least one
        ' point.
        If HZGK <= GKCD.Length - 1 Then
            If GKCD(HZGK) > 0 Then
                CDChange(0)
            End If
        End If
        GKCOMBOX.Items.Clear()
        For i = 1 To HZGKZS
            GKCOMBOX.Items.Add(CStr(i))
        Next
        ' With no load cases the combo still gets a single 0 entry, so the SelectedIndex = 0 in
        ' Activated has an item to select.
        If HZGKZS < 1 Then
            GKCOMBOX.Items.Add(0)
        End If
        CmsCopy.Text = "将选定表格行列数据提取到剪贴板中"
        CmsPaste.Text = "将剪贴板数据粘帖到选定表格相应行列中"
        Me.CmsRightMenu.Items.Add(CmsCopy)
        Me.CmsRightMenu.Items.Add(CmsPaste)
    End Sub

    ''' <summary>
    ''' 由工况表格修改值求测点.
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub CDChange(ByVal icd As Integer)
        On Error Resume Next
        If CDBZXXB.RowCount < 1 Then
            Exit Sub
        End If
        Dim x0 As Single, y0 As Single, z0 As Single, x1 As Single, y1 As Single, h As Single, h0 As Single
        Dim d As Single, dmin As Single, rowmin As Integer = 0
        Dim i As Integer
        x0 = CDBZXXB.Item(3, icd).Value
        '桥面距
        y0 = CDBZXXB.Item(5, icd).Value + LiMianZuoBiao_Z(LXJH, x0)
        y0 = Format(y0, "0.000")
        z0 = CDBZXXB.Item(4, icd).Value
        d = 100000
        dmin = 100000
        ' Stops at the first element whose quadrilateral QUYU reports as containing the point.
        ' Otherwise dmin tracks the smallest SXZ(,3) - SXZ(,4) over elements below JED, and among
        ' the last JSCB elements d and rowmin track the one nearest by DianXianJu to its
        ' (1,3)-(5,7) edge.
        For i = 1 To JE0
            If QUYU(x0, y0, SXZ(i, 1), SXZ(i, 3), SXZ(i, 5), SXZ(i, 7), SXZ(i, 6), SXZ(i, 8), SXZ(i, 2), SXZ(i, 4)) = True Then
                rowmin = i : Exit For
            Else
                If (i < JED) And (dmin > (SXZ(i, 3) - SXZ(i, 4))) Then
                    dmin = SXZ(i, 3) - SXZ(i, 4)
                End If

                If i > JE0 - JSCB Then
                    h = DianXianJu(x0, y0, SXZ(i, 1), SXZ(i, 3), SXZ(i, 5), SXZ(i, 7))
                    If h < d Then
                        d = h : rowmin = i
                    End If
                End If
            End If
        Next

        ' After a For loop that runs to the end, i is JE0 + 1, so this holds only when no element
        ' contained the point; such a point farther than dmin from the last JSCB elements is
        ' rejected. Example: dmin 0.8 and nearest distance 1.2 give the message and leave the
        ' marker unchanged.
        If (d > dmin) And (i > JE0) Then
            If icd <> -1 Then
                MsgBox(icd + 1 & " 号测点不在结构上 !", , "桥梁荷载试验分析系统——BLT")
            End If
            Exit Sub
        End If
        row = rowmin

        ' h is the point's distance from the i-end edge (1,3)-(2,4) and h0 the distance of corner
        ' (5,7) from that edge, so h/h0 is the fraction along the element and (x1,y1) lies at that
        ' fraction on the (1,3)-(5,7) edge. Example: h 2, h0 8 and x from 10 to 18 give x1 = 12.
        h = DianXianJu(x0, y0, SXZ(row, 1), SXZ(row, 3), SXZ(row, 2), SXZ(row, 4))
        h0 = DianXianJu(SXZ(row, 5), SXZ(row, 7), SXZ(row, 1), SXZ(row, 3), SXZ(row, 2), SXZ(row, 4))
        x1 = SXZ(row, 1) + h / h0 * (SXZ(row, 5) - SXZ(row, 1))
        y1 = SXZ(row, 3) + h / h0 * (SXZ(row, 7) - SXZ(row, 3))

        ' rowmin is reused here as 1 when the point is nearer the i-end edge and 2 when it is
        ' nearer the j-end edge.
        If DianXianJu(x0, y0, SXZ(rowmin, 1), SXZ(rowmin, 3), SXZ(rowmin, 2), SXZ(rowmin, 4)) < DianXianJu(x0, y0, SXZ(rowmin, 5), SXZ(rowmin, 7), SXZ(rowmin, 6), SXZ(rowmin, 8)) Then
            rowmin = 1
        Else
            rowmin = 2
        End If
        ' The marker and section are updated only when ElementWeb0 returns True; at the j end the
        ' section number row2 replaces row1.
        If ElementWeb0(row) = True Then
            If rowmin = 2 Then
                row1 = row2
            End If
            BZYDS_xy(0, 0) = x0 : BZYDS_xy(0, 1) = y0
            ' BZYDS_xy(1,1) is the negated distance between the point and (x1,y1), its offset from
            ' the (1,3)-(5,7) edge.
            BZYDS_xy(1, 0) = z0 : BZYDS_xy(1, 1) = -Math.Sqrt((x0 - x1) * (x0 - x1) + (y0 - y1) * (y0 - y1))
            BZYDS_xy(2, 0) = CDBZXXB.Item(6, icd).Value : BZYDS_xy(2, 1) = CDBZXXB.Item(7, icd).Value
            
            ' The i end draws the section with Nmax and the j end with Qmax.
            If rowmin = 1 Then
                MainForm.SectionIni1(Nmax, col1)
            Else
                MainForm.SectionIni1(Qmax, col1)
            End If
            MainForm.ReDraw()
            If rowmin = 1 Then
                MainForm.ToolStripStatusLabel.Text = icd + 1 & "号测点在" & row & "单元靠近i端处，其截面号为" & row1
            Else
                MainForm.ToolStripStatusLabel.Text = icd + 1 & " 号测点在 " & row & " 单元靠近 j 端处，其截面号为 " & row2
            End If
        End If
    End Sub

    Private Sub CDBZXXB_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles CDBZXXB.CellClick
        On Error Resume Next
        Currentrowindex = e.RowIndex
        Dim r As Integer = e.RowIndex
        ' Only a change of row reruns CDChange; header clicks, with row -1, are ignored.
        If (coll <> r) And (r > -1) Then
            CDChange(r)
            MainForm.ReDraw()
            coll = r
            If coll < 0 Then
                coll = 0
            End If
        End If
        ' col is recorded even when the row is unchanged, so HotKey(0) acts on the clicked column.
        col = e.ColumnIndex
    End Sub

    Private Sub CDBZXXB_CellDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles CDBZXXB.CellDoubleClick
        ' row becomes the grid's row count. The batch edit opens when row2 differs from it or col2
        ' from col, and only for columns 1 to 7; row2 is first reset to the point count typed in
        ' Text1.
        row = CDBZXXB.Rows.Count : ww = 101
        If (row2 <> row) Or (col2 <> col) Then
            row2 = Text1.Text
            If col > 0 And col < 8 Then
                HotKey(0)
            End If
        End If
    End Sub

    
    Private Sub Command3Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Command3.Click '确定
        HotKey(Keys.E)
    End Sub

    Private Sub Command4Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Command4.Click '还原
        HotKey(Keys.F)
    End Sub

    Private Sub Command6Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Command6.Click
        HotKey(Keys.C)
    End Sub
    Private Sub HotKey(ByVal KeyCode As Integer)
        Dim i As Integer
        If KeyCode = 0 Then
            On Error GoTo L0
            ' Ltemp carries the column values to the XGL dialog and back; the L0 handler reports
            ' any failure, such as a value that cannot be converted.
            ReDim Ltemp(row2)
            If col = 2 Then
                ' The type column (2) and the name column (1) are handled by a yes/no prompt
                ' instead of the dialog and return early.
                If MsgBox("测点类型是否都与 1 测点相同，即：" & CDBZXXB.Rows.Item(0).Cells(2).Value & " ?", MsgBoxStyle.YesNo, "桥梁荷载试验分析系统——BLT") = MsgBoxResult.Yes Then
                    For i = 2 To row2
                        CDBZXXB.Rows.Item(i - 1).Cells(col).Value = CDBZXXB.Rows.Item(0).Cells(2).Value
                    Next
                End If
                Exit Sub
            ElseIf col = 1 Then
                If MsgBox("测点名称是按照顺序自动排序，即： 测点I ?", MsgBoxStyle.YesNo, "桥梁荷载试验分析系统——BLT") = MsgBoxResult.Yes Then
                    For i = 1 To row2
                        CDBZXXB.Rows.Item(i - 1).Cells(col).Value = "测点" & i
                    Next
                End If
                Exit Sub
            Else
                For i = 0 To row2 - 1
                    Ltemp(i) = CDBZXXB.Item(col, i).Value
                Next
            End If
            ' cw is the caption handed to XGL: the column header plus the current point number.
            cw = CDBZXXB.Columns.Item(col).HeaderCell.Value
            cw = cw & "(测点" & Currentrowindex + 1 & "）"


            Dim xgldg As New XGL
            xgldg.ShowDialog()
            Dim s1 As String
            ' Angle columns 6 and 7 are written as whole numbers and the others with three
            ' decimals, the same as FormLoad.
            If col = 7 Or col = 6 Then
                s1 = "0"
            Else
                s1 = "0.000"
            End If
            For i = 0 To row2 - 1
                ' Grid row i is addressed as i + 1, the same way FormLoad addresses rows through
                ' SetText.
                SetText(CDBZXXB, i + 1, col, Format(Ltemp(i), s1))
            Next
            Label1.Focus()
            Exit Sub
L0:         MsgBox("输入数据有误！", , "桥梁荷载试验分析系统——BLT")
            Exit Sub
        End If
        If KeyCode = Keys.C Then '复制
            ' The grid is written back through Enterexit(True) before the Copy dialog opens.
            Enterexit(True)
            Dim cp As New Copy
            cp.ShowDialog()
            
        End If
        
        If KeyCode = Keys.I Then '插入
            ' Text1 is synced with the new row count so that Enterexit's count check passes.
            AddGridline(CDBZXXB)
            Label1.Focus()
            Text1.Text = CDBZXXB.RowCount
            SetText(CDBZXXB, Currentrowindex + 1, 1, "测点" & CDBZXXB.RowCount) '重排号码
        End If
        If KeyCode = Keys.D Then '删除
            DelGridline(CDBZXXB)
            Label1.Focus()
            Text1.Text = CDBZXXB.RowCount
        End If

        If KeyCode = Keys.E Then  '确定
            ' A save needs Enterexit to succeed; BackupCD then makes the saved arrays the new
            ' restore point.
            If Enterexit(True) = True Then
                is_Change_Data = False
                BackupCD()
                MainForm.ReDraw()
                MsgBox("当前页面数据已经保存 !", , "桥梁荷载试验分析系统——BLT")
            End If
        End If
        If KeyCode = Keys.F Then '还原
            If MsgBox("是否确定还原测点布置？", MsgBoxStyle.YesNo, "桥梁荷载试验分析系统——BLT") = MsgBoxResult.No Then
                Exit Sub
            End If
            ' RestoreCD brings back the arrays from the last backup, and HYlaod refills the grid
            ' from them.
            RestoreCD()
            HYlaod()
        End If
        If KeyCode = Keys.F1 Then '112
            ' The help file BLT.chm is looked up beside the executable.
            Dim HelpTopic As String = System.IO.Path.GetDirectoryName(Application.ExecutablePath) & "\BLT.chm"
            Help.ShowHelp(Command5, HelpTopic, HelpNavigator.KeywordIndex, "测点布置信息")
        End If
    End Sub


    ''' <summary>
    ''' Refills the grid for the current HZGK like FormLoad, but writes cells through zero-based
    ''' Rows(d - 1) and leaves HZGK, the combo and the marker state alone.
    ''' </summary>
    Private Sub HYlaod()
        LeiXing(1) = "应力" : LeiXing(2) = "位移"

        If GKCD Is Nothing Then
            Exit Sub
        End If
        Text1.Text = GKCD(HZGK) '测点数入口值=
        CDBZXXB.RowCount = GKCD(HZGK) '表格行数
        Dim d As Integer = 0
        For i = 1 To CDZS
            If CedianXXG(i) = HZGK Then
                d = d + 1
                CDBZXXB.Rows(d - 1).Cells(0).Value = FORMATI(d, 5)
                If Len(CedianXXS(i)) < 3 Then
                    CedianXXS(i) = "测点" & (i)
                End If
                CDBZXXB.Rows(d - 1).Cells(1).Value = CedianXXS(i)
                CDBZXXB.Rows(d - 1).Cells(2).Value = LeiXing(CedianXXI(i))
                For j = 0 To 2
                    CDBZXXB.Rows(d - 1).Cells(j + 3).Value = Format(CedianXXD(i, j), "0.000")
                Next
                CDBZXXB.Rows(d - 1).Cells(6).Value = Format(CedianXXD(i, 3), "0")
                CDBZXXB.Rows(d - 1).Cells(7).Value = Format(CedianXXD(i, 4), "0")
            End If
        Next
        
    End Sub

    
    ''' <summary>
    ''' Rebuilds the global point arrays, with the grid's rows replacing the current load case's
    ''' block, and returns True on success. When Text1 and the row count differ, queding True
    ''' reports it and False resizes the grid through Text1KeyDown; both paths return False without
    ''' saving.
    ''' </summary>
    Private Function Enterexit(ByVal queding As Boolean) As Boolean   '取得所有参数
        On Error GoTo L1
        Dim i As Integer, j As Integer, cedianshu0 As Integer, cdBacked As Boolean
        Dim x0 As Single, y0 As Single, z0 As Single, x1 As Single, y1 As Single, h As Single
        enterexit = False
        HZGK = GKCOMBOX.Text
        Dim cdzf As Integer
        cdzf = Text1.Text
        If cdzf <> CDBZXXB.Rows.Count Then
            If queding = True Then
                MsgBox("测点数与表格行数不符，请在测点数按ENTER键使其生效！", , "桥梁荷载试验分析系统——BLT")
                Text1.Focus()
                Exit Function
            Else
                Text1KeyDown()
                Exit Function
            End If
        End If
        ' This backup is the source for every point outside the current case once the ReDim below
        ' has cleared the arrays.
        BackupCD()
        cdBacked = True
        ' cedianshu0 is the growth of this case, and every later point shifts by it. Example:
        ' GKCD(1..3) = 3, 4, 2, HZGK 2 and six rows give f = 3 and cedianshu0 = 2, and CDZS goes
        ' from 9 to 11; indices 1-3 come from the backup, 4-9 from rows 0-5, and 10-11 from backup
        ' 8-9.
        cedianshu0 = cdzf - GKCD(HZGK)
        ReDim CedianXXI(CDZS + cedianshu0), CedianXXS(CDZS + cedianshu0), CedianXXG(CDZS + cedianshu0), CedianXXD(CDZS + cedianshu0, 4)
        For i = 1 To CDZS + cedianshu0
            Dim f As Integer = 0
            ' f counts the points of load cases 1 to HZGK - 1, which places the block correctly
            ' when points are stored grouped by case in ascending order, as this method and
            ' Button4 store them.
            If HZGK > 1 Then
                For g = 1 To HZGK - 1
                    f = f + GKCD(g)
                Next
            End If
            If i < f + 1 Then
                CedianXXI(i) = CedianXXI0(i)
                CedianXXS(i) = CedianXXS0(i)
                CedianXXG(i) = CedianXXG0(i)
                For g = 0 To 4
                    CedianXXD(i, g) = CedianXXD0(i, g)
                Next
            End If
            If i > f And i < f + cdzf + 1 Then
                CedianXXS(i) = CDBZXXB.Rows(i - 1 - f).Cells(1).Value
                CedianXXG(i) = HZGK
                For ii = 1 To 2
                    ' A type text matching neither LeiXing entry leaves CedianXXI at the 0 set by
                    ' the ReDim.
                    If CDBZXXB.Rows(i - 1 - f).Cells(2).Value = LeiXing(ii) Then
                        CedianXXI(i) = ii
                    End If
                Next
                ' Grid columns 3 to 7 go to CedianXXD(,0) to CedianXXD(,4).
                For ii = 0 To 4
                    CedianXXD(i, ii) = CDBZXXB.Item(3 + ii, i - 1 - f).Value
                Next
            End If
            If i > f + cdzf Then
                CedianXXI(i) = CedianXXI0(i - cedianshu0)
                CedianXXS(i) = CedianXXS0(i - cedianshu0)
                CedianXXG(i) = CedianXXG0(i - cedianshu0)
                For g = 0 To 4
                    CedianXXD(i, g) = CedianXXD0(i - cedianshu0, g)
                Next
            End If
            Dim dmin As Single, d As Single
            dmin = 100000 : d = 100000
            ' Validation of this case's rows only warns: negative angles and off-structure points
            ' are still saved. The containment test is the same as in CDChange, and GoTo L0 skips
            ' the distance check for a point found inside an element.
            If i > f And i < f + cdzf + 1 Then '对属于HZGK工况的单元进行检查
                x0 = CDBZXXB.Item(3, i - 1 - f).Value
                y0 = CDBZXXB.Item(5, i - 1 - f).Value + LiMianZuoBiao_Z(LXJH, x0)
                y0 = Drawpicture.FORMATR(y0, 12, 3)

                If CDBZXXB.Item(6, i - 1 - f).Value < 0 Then
                    MsgBox(i - f & "号测点轴偏角不能小于0 !", , "桥梁荷载试验分析系统——BLT")
                End If
                If CDBZXXB.Item(7, i - 1 - f).Value < 0 Then
                    MsgBox(i - f & "号测点水平角不能小于0 !", , "桥梁荷载试验分析系统——BLT")
                End If
                For j = 1 To JE0
                    If QUYU(x0, y0, SXZ(j, 1), SXZ(j, 3), SXZ(j, 5), SXZ(j, 7), SXZ(j, 6), SXZ(j, 8), SXZ(j, 2), SXZ(j, 4)) = True Then
                        GoTo L0
                    Else
                        If (j < JED) And (dmin > (SXZ(j, 3) - SXZ(j, 4))) Then
                            dmin = SXZ(j, 3) - SXZ(j, 4)
                        End If
                        If j > JE0 - JSCB Then
                            h = DianXianJu(x0, y0, SXZ(j, 1), SXZ(j, 3), SXZ(j, 5), SXZ(j, 7))
                            If h < d Then
                                d = h
                            End If
                        End If
                    End If
                Next
                If d >= dmin Then
                    MsgBox(i - f & "号测点不在结构上 !", , "桥梁荷载试验分析系统——BLT")
                End If
            End If
L0:
        Next
        ' CDZS is recomputed as the sum of every GKCD entry from index 0 to HZGKZS.
        CDZS = 0
        GKCD(HZGK) = cdzf
        For i = 0 To HZGKZS
            CDZS = CDZS + GKCD(i)
        Next
        ' Backing up again makes the rebuilt arrays the restore point before SAVEBAK runs.
        BackupCD()
        is_Change_Data = False
        Enterexit = True
        SAVEBAK()
        Exit Function
' An error after the first backup restores the arrays from the latest backup before the message is
' shown.
L1:     If cdBacked Then RestoreCD()
        MsgBox("输入数据有误 !", , "桥梁荷载试验分析系统——BLT")
    End Function

    Private Sub cedianbz_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Enter Then
            ' Enter calls Enterexit(False): a changed count in Text1 resizes the grid, otherwise
            ' the grid is written back.
            Enterexit(False)
            MainForm.ReDraw()
        End If
        If e.Control = True And e.KeyCode = Keys.V Then
            Me.is_Change_Data = True
            e.Handled = True
            CmsPasteDo()
        End If
        If e.KeyCode = Keys.F Then '复制67
            Me.is_Change_Data = True
            HotKey(Keys.C)
        End If
        If e.KeyCode = Keys.E Then  ' 确定69
            HotKey(Keys.E)
        End If
        If e.KeyCode = Keys.I Then   ' 还原70
            Me.is_Change_Data = True
            HotKey(Keys.F)
        End If
        If e.Control = True And e.KeyCode = Keys.Insert Then '73
            Me.is_Change_Data = True
            HotKey(Keys.I)
        End If
        If e.Control = True And e.KeyCode = Keys.Delete Then '68
            Me.is_Change_Data = True
            HotKey(Keys.D)
        End If
        If e.KeyCode = Keys.F1 Then '112
            HotKey(Keys.F1)
        End If
        MainForm.is_Change_Data = Me.is_Change_Data
    End Sub

    Private Sub Command5Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Command5.Click '帮助
        HotKey(Keys.F1)
    End Sub

    Private Sub CDBZXXB_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CDBZXXB.KeyDown
        On Error Resume Next
        row = CDBZXXB.Rows.Count
        ' Alt together with any key opens the same batch edit as a double click.
        If e.Alt = True Then
            If (row2 <> row) Or (col2 <> col) Then
                row2 = Text1.Text
                If col > 0 And col < 8 Then
                    HotKey(0)
                End If
            End If
        End If
    End Sub

   
    Private Sub CDBZXXB_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CDBZXXB.KeyUp
        If e.KeyCode = Keys.Down Or e.KeyCode = Keys.Up Then
            ' Up and Down relocate the point of the newly current row as a click does, and also
            ' move Currentrowindex.
            Dim r As Integer = CDBZXXB.CurrentRow.Index
            If (coll <> r) Then
                CDChange(r)
                MainForm.ReDraw()
                coll = r
                If coll < 0 Then
                    coll = 0
                End If
                Currentrowindex = coll
            End If

        End If
        If e.KeyCode = Keys.Right Or e.KeyCode = Keys.Left Then
            col = CDBZXXB.CurrentCell.ColumnIndex
        End If
    End Sub

    ''' <summary>
    ''' Resizes the grid to the count typed in Text1 and refills it. Existing rows come from the
    ''' global arrays at offset f, new rows copy columns 2 to 7 of the last existing row, and a case
    ''' without points gets default displacement rows; nothing is written back until Enterexit.
    ''' </summary>
    Private Sub Text1KeyDown()
        Dim i As Integer, j As Integer, m As Integer, k As Integer, d As Integer
        is_Change_Data = True
        On Error GoTo L0
        Dim cd As Integer
        ' Counts from 0 to 499 pass; other numbers are refused here, and non-numeric text reaches
        ' the L0 handler.
        If CInt(Text1.Text) < 0 Or CInt(Text1.Text) >= 500 Then
            MsgBox("测点数 " & CInt(Text1.Text) & " 不得超出系统容许值范围 1 ～ " & 500 & "，请调整 ！", , "桥梁荷载试验分析系统——BLT")
            Exit Sub
        End If
        If Text1.Text <> "" Then
            Dim f As Integer = 0
            If HZGK > 1 Then
                For g = 1 To HZGK - 1
                    f = f + GKCD(g)
                Next
            End If
            cd = CDBZXXB.Rows.Count
            If cd <> CInt(Text1.Text) Then
                CDBZXXB.RowCount = Text1.Text
                ' k is the smaller of the stored and the typed count, the number of rows that keep
                ' their stored data.
                If GKCD(HZGK) > CInt(Text1.Text) Then
                    k = Text1.Text
                Else
                    k = GKCD(HZGK)
                End If
                ' Defaults for a case without points: type 位移, x from YXXJZQD, zeros in columns 4
                ' to 6 and a horizontal angle of 90.
                If k = 0 Then
                    For i = 1 To Text1.Text
                        CDBZXXB.Rows.Item(i - 1).Cells(0).Value = FORMATI(i, 2)
                        CDBZXXB.Rows.Item(i - 1).Cells(1).Value = "测点" + CStr(i)
                        CDBZXXB.Rows.Item(i - 1).Cells(2).Value = LeiXing(2)
                        CDBZXXB.Rows.Item(i - 1).Cells(3).Value = YXXJZQD
                        For j = 4 To 6
                            CDBZXXB.Rows.Item(i - 1).Cells(j).Value = 0
                        Next
                        CDBZXXB.Rows.Item(i - 1).Cells(7).Value = "90.00"
                    Next
                Else
                    ' Growing example: stored 3 and typed 5 fill rows 1-3 from global points f+1
                    ' to f+3, and rows 4 and 5 copy row 3's type, coordinates and angles under the
                    ' names 测点4 and 测点5.
                    If CInt(Text1.Text) > k Then
                        For i = 1 To GKCD(HZGK)
                            CDBZXXB.Rows.Item(i - 1).Cells(0).Value = FORMATI(i, 2)
                            CDBZXXB.Rows.Item(i - 1).Cells(1).Value = CedianXXS(i + f)
                            CDBZXXB.Rows.Item(i - 1).Cells(2).Value = LeiXing(CedianXXI(i + f))
                            For j = 0 To 4
                                CDBZXXB.Rows.Item(i - 1).Cells(j + 3).Value = Format(CedianXXD(i + f, j), "0.000")
                            Next
                        Next
                        For i = k + 1 To Text1.Text
                            CDBZXXB.Rows(i - 1).Cells(0).Value = FORMATI(i, 2)
                            CDBZXXB.Rows(i - 1).Cells(1).Value = "测点" & i

                            For j = 2 To 7
                                CDBZXXB.Rows(i - 1).Cells(j).Value = CDBZXXB.Rows(k - 1).Cells(j).Value
                            Next
                        Next

                    End If

                    ' Shrinking keeps the first d stored points; setting RowCount has already
                    ' removed the rows past d.
                    If CInt(Text1.Text) < GKCD(HZGK) Then
                        d = Text1.Text
                        For i = 1 To d
                            CDBZXXB.Rows.Item(i - 1).Cells(0).Value = FORMATI(i, 2)
                            CDBZXXB.Rows.Item(i - 1).Cells(1).Value = CedianXXS(i + f)
                            CDBZXXB.Rows.Item(i - 1).Cells(2).Value = LeiXing(CedianXXI(i + f))
                            For j = 0 To 4
                                CDBZXXB.Rows.Item(i - 1).Cells(j + 3).Value = Format(CedianXXD(i + f, j), "0.000")
                            Next
                        Next
                    End If
                End If
            End If
        End If
        Exit Sub
L0:     MsgBox("输入数据有误 !", , "桥梁荷载试验分析系统——BLT")
    End Sub


    ''' <summary>
    ''' Leaving the form saves its dock layout and asks about unsaved edits; unlike FormClosing, a
    ''' No here only clears the flag and leaves the arrays as they are.
    ''' </summary>
    Private Sub cedianbz_Deactivate(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Deactivate
        SaveDocLayout(Me.Name.ToString)
        BZYDSHU = 0
        If Me.is_Change_Data = True Then     '如果有改动，则询问是否保存
            If MsgBox("是否保存测点页面当前所做的修改?", MsgBoxStyle.YesNo, "桥梁荷载试验分析系统——BLT") = MsgBoxResult.Yes Then
                Enterexit(True)
            Else
                Me.is_Change_Data = False
            End If
        End If
    End Sub
    
    Private Sub CmsCopy_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmsCopy.Click
        Dim clip As System.Windows.Forms.DataObject
        ' GetClipboardContent returns the selected cells as tab-separated text, the form the paste
        ' below and spreadsheet programs read.
        clip = CDBZXXB.GetClipboardContent
        Clipboard.SetDataObject(clip)
    End Sub

    Private Sub CmsPasteClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmsPaste.Click
        CmsPasteDo()
    End Sub

    ''' <summary>
    ''' Pastes tab-separated clipboard text with its top-left at the selection's top-left. Lines are
    ''' split on CR, stray LF characters are stripped, and cells that fall outside the grid are
    ''' dropped.
    ''' </summary>
    Private Sub CmsPasteDo()
        Dim oDataGridView As DataGridView
        Dim nStartRowIndex As Integer
        Dim nStartColumnIndex As Integer
        Dim nColumnsCopyied As Integer
        Dim strColContentList As String()
        Dim strTemp As String
        Dim i As Integer, j As Integer
        Dim strTemp1 As String()
        strTemp = Clipboard.GetText
        strTemp1 = strTemp.Split(ControlChars.Cr)
        oDataGridView = Me.CDBZXXB
        ' A trailing line break leaves a last piece that is only LF, which is dropped so it does
        ' not overwrite a cell. Example: a TAB b CR LF c TAB d CR LF splits into three pieces, and
        ' the third is removed.
        If strTemp1(strTemp1.Length - 1) = vbLf Then
            ReDim Preserve strTemp1(strTemp1.Length - 2)
        End If
        If oDataGridView.GetCellCount(DataGridViewElementStates.Selected) > 0 Then
            Dim rowcount As Integer = oDataGridView.RowCount
            Dim colcount As Integer = oDataGridView.ColumnCount
            ' Starts from the row and column counts and lowers them to the smallest selected
            ' indices, so the anchor is the selection's top-left whatever order the cells were
            ' selected in.
            nStartRowIndex = rowcount
            nStartColumnIndex = colcount
            For i = 0 To oDataGridView.SelectedCells.Count - 1
                If (nStartRowIndex > (oDataGridView.SelectedCells(i).RowIndex)) Then
                    nStartRowIndex = oDataGridView.SelectedCells(i).RowIndex
                End If
                If (nStartColumnIndex > (oDataGridView.SelectedCells(i).ColumnIndex)) Then
                    nStartColumnIndex = oDataGridView.SelectedCells(i).ColumnIndex
                End If
            Next
            Try
                For i = 0 To strTemp1.Length - 1
                    strColContentList = strTemp1(i).Split(ControlChars.Tab)
                    For j = 0 To strColContentList.Length - 1
                        If strColContentList(j).ToString.Contains(vbLf) = True Then
                            strColContentList(j) = strColContentList(j).ToString.Replace(vbLf, "")
                        End If
                        ' Example: anchor column 6 in an 8-column grid; a three-cell line fills
                        ' columns 6 and 7 and drops its third cell.
                        If (j + nStartColumnIndex < colcount) And (i + nStartRowIndex < rowcount) Then
                            oDataGridView(j + nStartColumnIndex, i + nStartRowIndex).Value = strColContentList(j)
                        End If
                    Next
                Next
            Catch ex As Exception
                MsgBox("输入错误" & vbCrLf & "选择的区域不匹配 " & CDBZXXB.ColumnCount & "", , "桥梁荷载试验分析系统——BLT")
            End Try
            
        End If

    End Sub

    ''' <summary>
    ''' Copies the live point arrays into the *0 copies. Index 0 of the point arrays is not copied;
    ''' GKCD0(0) is.
    ''' </summary>
    Public Sub BackupCD()
        On Error Resume Next
        CDZS0 = CDZS
        ReDim CedianXXI0(CDZS), CedianXXS0(CDZS), CedianXXG0(CDZS), CedianXXD0(CDZS, 4), GKCD0(HZGKZS)
        For i = 1 To CDZS
            CedianXXI0(i) = CedianXXI(i)
            CedianXXS0(i) = CedianXXS(i)
            CedianXXG0(i) = CedianXXG(i)
            For j = 0 To 4
                CedianXXD0(i, j) = CedianXXD(i, j)
            Next
        Next
        For i = 0 To HZGKZS
            GKCD0(i) = GKCD(i)
        Next
    End Sub
    ''' <summary>
    ''' Inverse of BackupCD: resizes the live arrays to the backed-up count and copies the *0 values
    ''' back, with GKCD sized by the current HZGKZS.
    ''' </summary>
    Public Sub RestoreCD()
        On Error Resume Next
        CDZS = CDZS0
        ReDim CedianXXI(CDZS), CedianXXS(CDZS), CedianXXG(CDZS), CedianXXD(CDZS, 4), GKCD(HZGKZS)
        For i = 1 To CDZS
            CedianXXI(i) = CedianXXI0(i)
            CedianXXS(i) = CedianXXS0(i)
            CedianXXG(i) = CedianXXG0(i)
            For j = 0 To 4
                CedianXXD(i, j) = CedianXXD0(i, j)
            Next
        Next
        For i = 0 To HZGKZS
            GKCD(i) = GKCD0(i)
        Next
    End Sub

    ''' <summary>
    ''' Copies the location picked by CeDianWeiZhi into columns 3, 5 and 7 of the current row;
    ''' column 7 is the slot that CDChange reads into BZYDS_xy(2,1).
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        If CDBZXXB.Rows.Count > 0 Then
            CDBZXXB.Rows(Currentrowindex).Cells(3).Value = TextBox1.Text
            CDBZXXB.Rows(Currentrowindex).Cells(5).Value = TextBox2.Text
            CDBZXXB.Rows(Currentrowindex).Cells(7).Value = TextBox3.Text
        End If

    End Sub

    
    Private Sub CDBZXXB_CurrentCellDirtyStateChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CDBZXXB.CurrentCellDirtyStateChanged
        ' Committing at once makes CellValueChanged fire while the cell is still being edited, for
        ' example as soon as an entry is picked in the type column, instead of after the cell is
        ' left.
        If CDBZXXB.IsCurrentCellDirty = True Then
            Me.is_Change_Data = True
            CDBZXXB.CommitEdit(DataGridViewDataErrorContexts.Commit)
        End If
    End Sub

   
    
    Private Sub CDBZXXB_CellValueChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles CDBZXXB.CellValueChanged
        On Error Resume Next
        Dim r As Integer
        Dim c As Integer
        r = e.RowIndex
        c = e.ColumnIndex
        Dim s As String
        s = CDBZXXB.Rows(r).Cells(2).Value.ToString
        ' Acts only while is_Change_Data is set, which the dirty-state handler does on a user
        ' edit. Choosing 位移 also sets the horizontal angle to 90, the value auto placement uses.
        ' The row maps to global index f + r + 1, where f counts the points of earlier load cases.
        Dim f As Integer = 0
        ' Example: GKCD(1) = 3, HZGK 2 and row 1 give f = 3 and global index 5.
        For g As Integer = 1 To HZGK - 1
            f = f + GKCD(g)
        Next
        If c = 2 And s = "位移" And is_Change_Data = True Then
            CDBZXXB.Rows(r).Cells(7).Value = "90"
            Currentrowindex = r
            CedianXXI(f + Currentrowindex + 1) = 2
            MainForm.ReDraw()
        ElseIf c = 2 And s = "应力" And is_Change_Data = True Then
            Currentrowindex = r
            CedianXXI(f + Currentrowindex + 1) = 1
            MainForm.ReDraw()
        End If
    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        HotKey(Keys.I)
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        HotKey(Keys.D)
    End Sub

    Private Sub CalTheCD(ByVal kgID As Integer)
        If MsgBox("是否当前工况自动布置测点？", MsgBoxStyle.YesNo, "桥梁荷载试验分析系统——BLT") = MsgBoxResult.No Then
            Exit Sub
        End If

    End Sub

    ''' <summary>
    ''' Regenerates points for every load case: the arrays are cleared to a capacity of 500, and
    ''' CDJS appends each case's points in turn, so a case's points sit together in case order.
    ''' </summary>
    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click '全部工况自动布点
        Dim lx As String = ""
        If MsgBox("是否全部工自动布置测点？", MsgBoxStyle.YesNo, "桥梁荷载试验分析系统——BLT") = MsgBoxResult.No Then
            Exit Sub
        End If
        ' For VNeiX 1 or 2 the placement needs QX 0 or 1; other values show NoteStr and stop.
        If VNeiX = 2 Or VNeiX = 1 Then
            If QX = 1 Or QX = 0 Then
            Else
                MsgBox(NoteStr, , "桥梁荷载试验分析系统——BLT")
                Exit Sub
            End If
        End If
        If HZGKZS < 1 Then
            If MsgBox("未定义试验工况，是到转到工况定义界面修改？", MsgBoxStyle.YesNo, "桥梁荷载试验分析系统——BLT") = MsgBoxResult.Yes Then
                MainForm.ShowGKDF()
                Exit Sub
            End If
        Else
            If JTST Is Nothing Then
                Exit Sub
            End If
            ' ReDim without Preserve discards all previous points and counts. No backup is taken
            ' here, so RestoreCD returns to the last backup.
            ReDim CedianXXD(500, 4), CedianXXG(500), CedianXXI(500), CedianXXS(500), GKCD(HZGKZS)
            Try
                CDZS = 0
                CDBZXXB.Rows.Clear()
                CDBZXXB.Focus()
                Dim i As Integer, j As Integer, k As Integer
                For k = 1 To HZGKZS
                    HZGK = k
                    CDJS()
                    j = 0
                    ' CDJS has just appended GKCD(HZGK) points at the end, so this range is
                    ' exactly the current case's new block. JTST(HZGK,3) picks the element end: 1
                    ' averages SXZ columns 1 and 2 of element JTST(HZGK,2), and 2 averages columns
                    ' 5 and 6.
                    For i = CDZS - GKCD(HZGK) + 1 To CDZS
                        j = j + 1
                        CedianXXS(i) = "测点" & j
                        If JTST(HZGK, 3) = 1 Then
                            CedianXXD(i, 0) = (SXZ(JTST(HZGK, 2), 1) + SXZ(JTST(HZGK, 2), 2)) / 2
                        End If
                        If JTST(HZGK, 3) = 2 Then
                            CedianXXD(i, 0) = (SXZ(JTST(HZGK, 2), 5) + SXZ(JTST(HZGK, 2), 6)) / 2
                        End If
                        CedianXXD(i, 3) = 0
                        ' Only the points of the case shown in the combo become grid rows.
                        If CedianXXG(i) = CInt(GKCOMBOX.Text) Then
                            If CedianXXI(i) = 1 Then
                                lx = "应力"
                            End If
                            If CedianXXI(i) = 2 Then
                                lx = "位移"
                            End If
                            CDBZXXB.Rows.Add(j, CedianXXS(i), lx, Format(CedianXXD(i, 0), "0.000"), Format(CedianXXD(i, 1), "0.000"), Format(CedianXXD(i, 2), "0.000"), Format(CedianXXD(i, 3), "0"), Format(CedianXXD(i, 4), "0"))
                        End If

                    Next
                Next
                Text1.Text = GKCD(GKCOMBOX.Text)
                CDChange(0)
            Catch ex As Exception
                MsgBox("自动布点有误！", MsgBoxStyle.Exclamation, "桥梁荷载试验分析系统——BLT")
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Appends stress points (type 1, horizontal angle 0) for each of the col1 parts of the section
    ''' outline JiemianTX, whose XIANSHU lines are shared evenly between the parts. H1 is the part's
    ''' lowest line with a horizontal extent over 0.005, judged by the sum of its two y values; H3
    ''' and H2 are the nearest lines before and after it that are longer than 0.2.
    ''' </summary>
    Private Sub YLcdJS()  '应力测点计算
        Dim deltax As Single = 0.2
        On Error Resume Next
        Dim ddx As Single, xmax As Single, dmin As Single
        Dim H1(), H2(), H3() As Integer
        ReDim H1(col1), H2(col1), H3(col1)
        Dim i As Integer, j As Integer

        For j = 1 To col1 ' 决定填充的块集方案 HDH(1:4,i)
            dmin = 1000
            For i = (j - 1) * XIANSHU / col1 + 1 To j * XIANSHU / col1
                If (Math.Abs(JiemianTX(i, 3) - JiemianTX(i, 1)) > 0.005) And JiemianTX(i, 2) + JiemianTX(i, 4) <= dmin Then
                    dmin = JiemianTX(i, 2) + JiemianTX(i, 4) : H1(j) = i
                End If
            Next
            For i = H1(j) + 1 To j * XIANSHU / col1
                ddx = Drawpicture.Distance2D(JiemianTX(i, 1), JiemianTX(i, 2), JiemianTX(i, 3), JiemianTX(i, 4))
                If ddx > deltax Then H2(j) = i : Exit For
            Next
            For i = H1(j) - 1 To 1 + (j - 1) * XIANSHU / col1 Step -1
                ddx = Drawpicture.Distance2D(JiemianTX(i, 1), JiemianTX(i, 2), JiemianTX(i, 3), JiemianTX(i, 4))
                If ddx > deltax Then H3(j) = i : Exit For
            Next
            ' Two points on H3: its start point shifted 0.002 in x, and a point moved from its end
            ' by a quarter of the line's x and y extents.
            CDZS = CDZS + 2
            GKCD(HZGK) = GKCD(HZGK) + 2
            CedianXXD(CDZS - 1, 1) = JiemianTX(H3(j), 1) + 0.002
            CedianXXD(CDZS - 1, 2) = JiemianTX(H3(j), 2)
            CedianXXG(CDZS - 1) = HZGK : CedianXXI(CDZS - 1) = 1
            CedianXXD(CDZS - 1, 4) = 0
            CedianXXD(CDZS, 1) = JiemianTX(H3(j), 3) - Math.Abs(JiemianTX(H3(j), 3) - JiemianTX(H3(j), 1)) * 0.25 + 0.002
            CedianXXD(CDZS, 2) = JiemianTX(H3(j), 4) + Math.Abs(JiemianTX(H3(j), 4) - JiemianTX(H3(j), 2)) * 0.25
            CedianXXG(CDZS) = HZGK : CedianXXI(CDZS) = 1
            CedianXXD(CDZS, 4) = 0
            ' The number of points on H1 depends on its length: up to 1 gives one midpoint, up to
            ' 2 gives three (5%, middle, 95%), and longer gives five at 5%, 25%, 50%, 75% and 95%.
            ' Example: H1 from (0,0) to (3,0) gives x = 0.15, 0.75, 1.5, 2.25 and 2.85; the 5% and
            ' 95% points keep the y of the nearer end.
            xmax = Drawpicture.Distance2D(JiemianTX(H1(j), 1), JiemianTX(H1(j), 2), JiemianTX(H1(j), 3), JiemianTX(H1(j), 4))
            If xmax <= 1 Then
                CDZS = CDZS + 1
                GKCD(HZGK) = GKCD(HZGK) + 1
                CedianXXD(CDZS, 1) = (JiemianTX(H1(j), 3) + JiemianTX(H1(j), 1)) * 0.5
                CedianXXD(CDZS, 2) = (JiemianTX(H1(j), 4) + JiemianTX(H1(j), 2)) * 0.5
                CedianXXG(CDZS) = HZGK : CedianXXI(CDZS) = 1
                CedianXXD(CDZS, 4) = 0
            ElseIf xmax > 1 And xmax <= 2 Then
                CDZS = CDZS + 3
                GKCD(HZGK) = GKCD(HZGK) + 3
                CedianXXD(CDZS - 2, 1) = JiemianTX(H1(j), 1) * 0.95 + JiemianTX(H1(j), 3) * 0.05
                CedianXXD(CDZS - 2, 2) = JiemianTX(H1(j), 2)
                CedianXXG(CDZS - 2) = HZGK : CedianXXI(CDZS - 2) = 1
                CedianXXD(CDZS - 2, 4) = 0
                CedianXXD(CDZS - 1, 1) = (JiemianTX(H1(j), 3) + JiemianTX(H1(j), 1)) * 0.5
                CedianXXD(CDZS - 1, 2) = (JiemianTX(H1(j), 4) + JiemianTX(H1(j), 2)) * 0.5
                CedianXXG(CDZS - 1) = HZGK : CedianXXI(CDZS - 1) = 1
                CedianXXD(CDZS - 1, 4) = 0
                CedianXXD(CDZS, 1) = JiemianTX(H1(j), 3) * 0.95 + JiemianTX(H1(j), 1) * 0.05
                CedianXXD(CDZS, 2) = JiemianTX(H1(j), 4)
                CedianXXG(CDZS) = HZGK : CedianXXI(CDZS) = 1
                CedianXXD(CDZS, 4) = 0
            ElseIf xmax > 2 Then
                CDZS = CDZS + 5
                GKCD(HZGK) = GKCD(HZGK) + 5
                CedianXXD(CDZS - 4, 1) = JiemianTX(H1(j), 1) * 0.95 + JiemianTX(H1(j), 3) * 0.05
                CedianXXD(CDZS - 4, 2) = JiemianTX(H1(j), 2)
                CedianXXG(CDZS - 4) = HZGK : CedianXXI(CDZS - 4) = 1
                CedianXXD(CDZS - 4, 4) = 0
                CedianXXD(CDZS - 3, 1) = JiemianTX(H1(j), 1) * 0.75 + JiemianTX(H1(j), 3) * 0.25
                CedianXXD(CDZS - 3, 2) = JiemianTX(H1(j), 2) * 0.75 + JiemianTX(H1(j), 4) * 0.25
                CedianXXG(CDZS - 3) = HZGK : CedianXXI(CDZS - 3) = 1
                CedianXXD(CDZS - 3, 4) = 0
                CedianXXD(CDZS - 2, 1) = JiemianTX(H1(j), 1) * 0.5 + JiemianTX(H1(j), 3) * 0.5
                CedianXXD(CDZS - 2, 2) = JiemianTX(H1(j), 2) * 0.5 + JiemianTX(H1(j), 4) * 0.5
                CedianXXG(CDZS - 2) = HZGK : CedianXXI(CDZS - 2) = 1
                CedianXXD(CDZS - 2, 4) = 0
                CedianXXD(CDZS - 1, 1) = JiemianTX(H1(j), 1) * 0.25 + JiemianTX(H1(j), 3) * 0.75
                CedianXXD(CDZS - 1, 2) = JiemianTX(H1(j), 2) * 0.25 + JiemianTX(H1(j), 4) * 0.75
                CedianXXG(CDZS - 1) = HZGK : CedianXXI(CDZS - 1) = 1
                CedianXXD(CDZS - 1, 4) = 0
                CedianXXD(CDZS, 1) = JiemianTX(H1(j), 3) * 0.95 + JiemianTX(H1(j), 1) * 0.05
                CedianXXD(CDZS, 2) = JiemianTX(H1(j), 4)
                CedianXXG(CDZS) = HZGK : CedianXXI(CDZS) = 1
                CedianXXD(CDZS, 4) = 0
            End If
            ' Two points on H2: one a quarter of its extents from its start and one at its end
            ' point, both shifted -0.002 in x.
            CDZS = CDZS + 2
            GKCD(HZGK) = GKCD(HZGK) + 2
            CedianXXD(CDZS - 1, 1) = JiemianTX(H2(j), 1) + Math.Abs(JiemianTX(H2(j), 3) - JiemianTX(H2(j), 1)) * 0.25 - 0.002
            CedianXXD(CDZS - 1, 2) = JiemianTX(H2(j), 2) + Math.Abs(JiemianTX(H2(j), 4) - JiemianTX(H2(j), 2)) * 0.25
            CedianXXG(CDZS - 1) = HZGK : CedianXXI(CDZS - 1) = 1
            CedianXXD(CDZS - 1, 4) = 0
            CedianXXD(CDZS, 1) = JiemianTX(H2(j), 3) - 0.002
            CedianXXD(CDZS, 2) = JiemianTX(H2(j), 4)
            CedianXXG(CDZS) = HZGK : CedianXXI(CDZS) = 1
            CedianXXD(CDZS, 4) = 0
        Next
    End Sub
    ''' <summary>
    ''' Appends displacement points (type 2, horizontal angle 90) on each part's lowest line H1,
    ''' found as in YLcdJS: one at the midpoint when H1 is at most 5 long, otherwise two at 5% from
    ''' each end. Example: H1 from (0,-1) to (8,-1) gives x = 0.4 and 7.6.
    ''' </summary>
    Private Sub NDcdJs() '挠度测点计算
        Dim deltax As Single = 0.2
        On Error Resume Next
        Dim ddx As Single, xmax As Single, dmin As Single
        Dim H1(), H2(), H3() As Integer
        ReDim H1(col1), H2(col1), H3(col1)
        Dim i As Integer, j As Integer

        For j = 1 To col1 ' 决定填充的块集方案 HDH(1:4,i)
            dmin = 1000
            For i = (j - 1) * XIANSHU / col1 + 1 To j * XIANSHU / col1
                If (Math.Abs(JiemianTX(i, 3) - JiemianTX(i, 1)) > 0.005) And JiemianTX(i, 2) + JiemianTX(i, 4) <= dmin Then
                    dmin = JiemianTX(i, 2) + JiemianTX(i, 4) : H1(j) = i
                End If
            Next
            For i = H1(j) + 1 To j * XIANSHU / col1
                ddx = Drawpicture.Distance2D(JiemianTX(i, 1), JiemianTX(i, 2), JiemianTX(i, 3), JiemianTX(i, 4))
                If ddx > deltax Then H2(j) = i : Exit For
            Next
            For i = H1(j) - 1 To 1 + (j - 1) * XIANSHU / col1 Step -1
                ddx = Drawpicture.Distance2D(JiemianTX(i, 1), JiemianTX(i, 2), JiemianTX(i, 3), JiemianTX(i, 4))
                If ddx > deltax Then H3(j) = i : Exit For
            Next
            xmax = Drawpicture.Distance2D(JiemianTX(H1(j), 1), JiemianTX(H1(j), 2), JiemianTX(H1(j), 3), JiemianTX(H1(j), 4))
            If xmax <= 5 Then
                CDZS = CDZS + 1
                GKCD(HZGK) = GKCD(HZGK) + 1
                CedianXXD(CDZS, 1) = (JiemianTX(H1(j), 1) + JiemianTX(H1(j), 3)) * 0.5
                CedianXXD(CDZS, 2) = (JiemianTX(H1(j), 2) + JiemianTX(H1(j), 4)) * 0.5
                CedianXXG(CDZS) = HZGK : CedianXXI(CDZS) = 2
                CedianXXD(CDZS, 4) = 90
            Else
                CDZS = CDZS + 2
                GKCD(HZGK) = GKCD(HZGK) + 2
                CedianXXD(CDZS - 1, 1) = JiemianTX(H1(j), 1) * 0.95 + JiemianTX(H1(j), 3) * 0.05
                CedianXXD(CDZS - 1, 2) = JiemianTX(H1(j), 2)
                CedianXXG(CDZS - 1) = HZGK : CedianXXI(CDZS - 1) = 2
                CedianXXD(CDZS - 1, 4) = 90
                CedianXXD(CDZS, 1) = JiemianTX(H1(j), 3) * 0.95 + JiemianTX(H1(j), 1) * 0.05
                CedianXXD(CDZS, 2) = JiemianTX(H1(j), 4)
                CedianXXG(CDZS) = HZGK : CedianXXI(CDZS) = 2
                CedianXXD(CDZS, 4) = 90
            End If
        Next

    End Sub

    ''' <summary>
    ''' jieM runs first, and YLcdJS and NDcdJs then read JiemianTX, XIANSHU and col1. Stress points
    ''' are appended before displacement points, so each case's block lists its stress points first.
    ''' </summary>
    Private Sub CDJS()
        jieM()
        YLcdJS()
        NDcdJs()
    End Sub

    Private Function jieM()
        On Error Resume Next
        Dim d As Single, col0 As Integer, row0 As Integer
        ' JTST(HZGK,3) = 1 takes the section number from JEOR column 3 of element JTST(HZGK,2),
        ' and any other value takes it from column 4; the same drawing steps follow in both
        ' branches.
        If JTST(HZGK, 3) = 1 Then
            row1 = JEOR(JTST(HZGK, 2), 3)
            ElementWeb0(DanYuanShow)
            drawHDM(Nmax, row1, col1, Mi)
            If SectZH_YN = True Then
                col0 = col2 : d = Qmax : row0 = row2 : ADDFQMX(DanYuanShow, 1)
            End If
        Else
            row1 = JEOR(JTST(HZGK, 2), 4)
            ElementWeb0(DanYuanShow)
            drawHDM(Nmax, row1, col1, Mi)
            If SectZH_YN = True Then
                col0 = col2 : d = Qmax : row0 = row2 : ADDFQMX(DanYuanShow, 1)
            End If
        End If
    End Function

    ''' <summary>
    ''' Switching the load case reloads the grid from the global arrays for the new HZGK and
    ''' relocates the current row.
    ''' </summary>
    Private Sub ComboBox1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GKCOMBOX.SelectedIndexChanged
        Me.Cursor = Cursors.WaitCursor
        Dim d As Integer = 0
        Try
            Dim st As String
            HZGK = GKCOMBOX.Text
            ' RowCount follows GKCD only when the case index exists in it.
            If Assistance.GKCD.Count - 1 >= HZGK Then
                CDBZXXB.RowCount = Assistance.GKCD(HZGK)
            End If
            For i = 1 To CDZS
                If CedianXXG(i) = HZGK Then
                    d = d + 1
                    ' Any type other than 1 is shown as 位移.
                    If CedianXXI(i) = 1 Then
                        st = "应力"
                    Else
                        st = "位移"
                    End If
                    SetText(CDBZXXB, d, 0, FORMATI(d, 5))
                    SetText(CDBZXXB, d, 1, CedianXXS(i))
                    SetText(CDBZXXB, d, 2, st)
                    SetText(CDBZXXB, d, 3, Format(CedianXXD(i, 0), "0.000"))
                    SetText(CDBZXXB, d, 4, Format(CedianXXD(i, 1), "0.000"))
                    SetText(CDBZXXB, d, 5, Format(CedianXXD(i, 2), "0.000"))
                    SetText(CDBZXXB, d, 6, CedianXXD(i, 3))
                    SetText(CDBZXXB, d, 7, CedianXXD(i, 4))
                End If
            Next
            ' Text1 gets the number of points found for this case, which Enterexit later compares
            ' with the row count.
            Text1.Text = d
            ' The row index is brought back into the new grid's range before CDChange reads it.
            If Currentrowindex < 0 Or Currentrowindex >= CDBZXXB.RowCount Then
                Currentrowindex = 0
            End If
            CDChange(Currentrowindex)
            MainForm.ReDraw()
            Me.Cursor = Cursors.Default
        Catch ex As Exception
            Me.Cursor = Cursors.Default
            MsgBox("数据输入有误！", , "桥梁荷载试验分析系统——BLT")
        End Try
    End Sub
End Class
