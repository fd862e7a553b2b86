' Edits bridge cross-sections. The jieman grid lists each section with its point count, and the
' biankuan grid shows the points of the selected section. Every section's points are stored end to
' end in the shared SSC array, three values per point, with per-section counts in JVS, JS0
' sections and JBV0 points in all. Switching section writes the biankuan grid back into SSC at
' offset ISTART, which BiankuanData sets, so ISTART must match the section the grid shows. Buttons
' and Ctrl shortcuts all go through HotKey; saving runs Enterexit, which writes back, fixes
' negative areas, merges identical sections, then snapshots the data with JMdatabak for later
' restore.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports System.IO
Public Class Jiemian
    ''' <summary>
    ''' Count of SSC points stored before the section currently shown in biankuan, taken from LeiJi;
    ''' BiankuanData and Section1_Point set it, and the write-back in Enterexit and JiemanChange
    ''' places the grid's rows at ISTART+1 onward.
    ''' </summary>
    Dim ISTART As Integer
    ''' <summary>
    ''' Snapshot of JVS, SSC, JS0 and JBV0 taken by JMdatabak after load and after each successful
    ''' save; HotKey(Keys.Z) copies it back to undo edits since then.
    ''' </summary>
    Dim JMJVS() As Integer
    Dim JMSSC(,) As Single
    Dim JMJS0, JMJBV0 As Integer
    ''' <summary>
    ''' True once the user edits the tables; closing asks to save while it is set, and deactivation
    ''' writes the grid back into SSC.
    ''' </summary>
    Dim is_Change_Data As Boolean
    Private WithEvents CmsCopy As New System.Windows.Forms.ToolStripMenuItem
    Private WithEvents CmsPaste As New System.Windows.Forms.ToolStripMenuItem

    ''' <summary>
    ''' Passed to lgxHDM and tested in Section1_Point; the DXF command sets it to -11.
    ''' </summary>
    Dim col As Integer
    ''' <summary>
    ''' Replaces the current section's points with those of the reference section typed in Text2,
    ''' rebuilding SSC in three parts: the sections before, the reference points read from the
    ''' biankuan grid, then the sections after.
    ''' </summary>
    Private Sub CopyJM()
        On Error Resume Next

        row2 = CInt(Text2.Text)
        If row2 > JS0 Or row2 < 1 Then
            MsgBox("参考截面号错 ！", MsgBoxStyle.OkOnly, "桥梁荷载试验分析系统——BLT")
            Exit Sub
        End If
        Dim L, K As Integer

        Dim I, JIESHU As Integer
        Dim JVSt As Integer
        ' Point count of the reference section as the jieman grid shows it; jieman rows are
        ' zero-based here, while SetText and GetFloat take one-based rows.
        JIESHU = jieman.Rows(row2 - 1).Cells(1).Value
        SetText(jieman, JieMianShow, 1, JIESHU)
        ' Loads the reference section into biankuan so its rows can be read back below; this also
        ' moves ISTART to that section until FormLoad reloads the current one.
        Call BiankuanData(row2)
        Text7.Text = JIESHU
        ' Change in total point count, e.g. current section 4 points, reference 6, so L = 2 and
        ' JBV0 grows by 2.
        L = JIESHU - JVS(JieMianShow)
        Dim NSSC(3, JBV0) As Single

        ' Array assignment copies only the reference, but the ReDim below allocates a new SSC, so
        ' NSSC keeps the old data.
        NSSC = SSC
        JBV0 = JBV0 + L
        ReDim SSC(3, JBV0)
        K = 0

        For I = 1 To JieMianShow - 1
            For JVSt = 1 To JVS(I)
                K = K + 1
                SSC(1, K) = NSSC(1, K)
                SSC(2, K) = NSSC(2, K)
                SSC(3, K) = NSSC(3, K)
            Next JVSt
        Next I
        For I = 1 To JIESHU
            SSC(1, K + I) = GetFloat(biankuan, I, 1)
            SSC(2, K + I) = GetFloat(biankuan, I, 2)
            SSC(3, K + I) = GetFloat(biankuan, I, 3)
        Next I
        ' L now indexes the old array just past the current section's old points, so later
        ' sections are read from their old positions while K writes them at shifted ones.
        L = K + JVS(JieMianShow)
        K = K + JIESHU
        For I = JieMianShow + 1 To JS0
            For JVSt = 1 To JVS(I)
                K = K + 1
                L = L + 1
                SSC(1, K) = NSSC(1, L)
                SSC(2, K) = NSSC(2, L)
                SSC(3, K) = NSSC(3, L)
            Next JVSt
        Next I
        ' JVS must be updated only after the copy, because the loops above use the old count to
        ' find the old positions of later sections.
        JVS(JieMianShow) = JIESHU
        FormLoad()
    End Sub
    Private Sub command1Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command1.Click
        HotKey(Keys.C)
    End Sub

    Private Sub Command4Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command4.Click
        HotKey(Keys.F)
    End Sub

    ''' <summary>
    ''' Shows the current section's area, moments of inertia, centroid, perimeter, height, width and
    ''' theoretical thickness in TextBox.
    ''' </summary>
    Private Sub OutputZB()
        On Error Resume Next

        Dim JIESHU As Integer
        Dim Circumference As Single

        ' Writes pending grid edits into SSC without the save-time checks, so the figures reflect
        ' what is on screen.
        Call Enterexit(False)
        Call SectionCoordinate(JieMianShow, 1)
        Circumference = 0
        ' Perimeter is the sum of segment lengths, each row of JiemianTX holding a start point in
        ' columns 1–2 and an end point in columns 3–4; a 3-4-5 segment adds 5.
        For JIESHU = 1 To XIANSHU
            Circumference = Circumference + Math.Sqrt((JiemianTX(JIESHU, 1) - JiemianTX(JIESHU, 3)) * _
                            (JiemianTX(JIESHU, 1) - JiemianTX(JIESHU, 3)) + (JiemianTX(JIESHU, 2) - _
                            JiemianTX(JIESHU, 4)) * (JiemianTX(JIESHU, 2) - JiemianTX(JIESHU, 4)))
        Next
        TextBox.Visible = True
        TextBox.Text = "截面几何计算结果：" + System.Environment.NewLine + _
                            "面积=" + FORMATE(Area(0), 11, 5) + "；" + System.Environment.NewLine + _
                            "X 轴抗弯惯性矩=" + FORMATE(IYY(0), 11, 5) + "； " + System.Environment.NewLine + _
                            "Z 轴抗弯惯性矩=" + FORMATE(IZZ(0), 11, 5) + "；" + System.Environment.NewLine + _
                            "形心 Yc=" + FORMATR(TKZ(1), 7, 3) + "；" + System.Environment.NewLine + _
                            "形心 Xc=" + FORMATR(TKY(1), 7, 3) + "；" + System.Environment.NewLine + _
                            "周边长度=" + FORMATR(Circumference, 9, 5) + "；" + System.Environment.NewLine + _
                            "高度=" + FORMATR(TKZ(0), 7, 3) + "；" + System.Environment.NewLine + _
                            "理论厚度=" + FORMATR(2 * Area(0) / Circumference, 9, 5) + "；" + System.Environment.NewLine + _
                            "宽度=" + FORMATR(TKY(0), 7, 3)
        row1 = JieMianShow
        MainForm.SectionIni1(0, -1)
        Exit Sub
    End Sub


    Private Sub Command5Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command5.Click
        HotKey(Keys.P)
    End Sub
    Private Sub Command6Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
        Dim A, I, H As Single
        Dim CC, AI As Single
        Dim LP As Integer
        Dim X As Integer
        Dim j, L As Integer
        Dim NSSC(3, JBV0) As Single
        Dim Lj As Integer
        On Error GoTo L0
        If A * I * H <= 0 Then
            MsgBox("截面特征值有误，A、I、H不能小于等于 0 !", MsgBoxStyle.OkOnly, "桥梁荷载试验分析系统——BLT")
            Exit Sub
        End If
        For LP = 1 To JBV0
            For j = 1 To 3
                NSSC(j, LP) = SSC(j, LP)
            Next j
        Next LP
        ' Resizes the current section to L = 6 points; X is the shift applied to every later
        ' point, e.g. 4 old points give X = 2.
        L = 6
        X = L - JVS(JieMianShow)
        JBV0 = JBV0 + X
        ReDim SSC(3, JBV0)
        Lj = LeiJi(JieMianShow, JVS)
        For LP = 1 To Lj
            For j = 1 To 3
                SSC(j, LP) = NSSC(j, LP)
            Next j
        Next LP
        ' When ChangeSSC fails, the old data is copied back unshifted.
        If ChangeSSC(Lj, H, A, I, CC, AI) Then

            For LP = Lj + L + 1 To JBV0
                For j = 1 To 3
                    SSC(j, LP) = NSSC(j, LP - X)
                Next j
            Next LP
            JVS(JieMianShow) = L

        Else
            For LP = 1 To JBV0
                For j = 1 To 3
                    SSC(j, LP) = NSSC(j, LP)
                Next j
            Next LP
        End If
        SetText(jieman, JieMianShow, 1, JVS(JieMianShow))
        Call BiankuanData(JieMianShow)
        row1 = JieMianShow
        MainForm.SectionIni1(0, -1)
        Text7.Text = JVS(JieMianShow)
        Exit Sub
L0:
        MsgBox("输入数据有误 !", MsgBoxStyle.OkOnly, "桥梁荷载试验分析系统——BLT")
    End Sub

    ''' <summary>
    ''' Each activation resets the drawing flags, reloads the grids from SSC and keeps the change
    ''' flag.
    ''' </summary>
    Private Sub jiemian_Activated(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Activated
        ' When no saved dock layout exists, the section and elevation panes are shown and the plan
        ' and second-section panes closed.
        If Not LoadDockLayout(Name.ToString) Then
            MainForm.UltraDockManager1.ControlPanes("截面1").Show()
            MainForm.UltraDockManager1.ControlPanes("结构立面").Show()
            MainForm.UltraDockManager1.ControlPanes("结构平面").Close()
            MainForm.UltraDockManager1.ControlPanes("截面2").Close()
        End If
        SectWeb_YN = False
        FillYN = False
        SolidChange = False
        YYL_YN = False
        SectZH_YN = False
        GangJinShow = Nothing
        CaiLiaoShow = 0
        ZhiDianShow = 0
        PictureNew = True
        PictureNewS1 = True
        xuanzhongdanyuan = 0
        FormLoad()
        HZGK = 0
        YXX_YN = False
        row2 = 0
        MainForm.ReDraw()
        TextBox.Visible = False

        ' Clears adjugN, the form's last reset before drawing resumes.
        ReDim adjugN(0)
    End Sub

    Private Sub jiemian_Deactivate(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Deactivate

        SaveDocLayout(Name.ToString)
        If is_Change_Data Then
            ' Syncs grid edits into SSC before leaving, without validation or merging.
            Enterexit(False)
        End If
        ' JieMianShow is cleared while the form is inactive; FormLoad brings back the stored
        ' section when it finds JieMianShow at 0.
        JieMianShowbak = JieMianShow
        JieMianShow = Nothing

    End Sub

    Private Sub jiemian_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        If is_Change_Data Then
            If MsgBox("是否保存截面信息当前所做的修改?", MsgBoxStyle.YesNo, "桥梁荷载试验分析系统——BLT") = MsgBoxResult.Yes Then
                ' Saving runs Enterexit(True); if the flag is still set afterwards the save did
                ' not finish, so the close is cancelled to keep the edits.
                HotKey(Keys.E)
                If is_Change_Data Then e.Cancel = True
            Else
                RestoreEle()
                is_Change_Data = False
            End If
        End If
    End Sub

    ''' <summary>
    ''' With KeyPreview set, the form sees these keys before the focused control. Letter keys fire
    ''' only with Ctrl held.
    ''' </summary>
    Private Sub jiemian_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        If e.Control And e.KeyCode = Keys.V Then
            ' The paste goes into the biankuan grid only, and the form handles it so the grid does
            ' not paste as well.
            is_Change_Data = True
            e.Handled = True
            CmsPasteDo()
        End If
        If e.Control And e.KeyCode = Keys.Z Then
            HotKey(Keys.Q)
        End If
        If e.Control And e.KeyCode = Keys.E Then
            HotKey(Keys.E)
        End If
        If e.Control And e.KeyCode = Keys.I Then
            HotKey(Keys.Z)
        End If
        If e.KeyCode = Keys.F1 Then
            HotKey(Keys.F1)
        End If
        If e.Control And e.KeyCode = Keys.F Then
            HotKey(Keys.F)
        End If
        If e.Control And e.KeyCode = Keys.J Then
            HotKey(Keys.J)
        End If
        If e.Control And e.KeyCode = Keys.L Then
            HotKey(Keys.R)
        End If
        If e.Control And e.KeyCode = Keys.T Then
            HotKey(Keys.C)
        End If
        If e.Control And e.KeyCode = Keys.O Then
            HotKey(Keys.P)
        End If
        ' Ctrl+Insert and Ctrl+Delete add or remove a biankuan row; HotKey acts on them only when
        ' biankuan was the last grid typed in.
        If e.Control And e.KeyCode = Keys.Insert Then
            is_Change_Data = True
            HotKey(Keys.I)
        End If
        If e.Control And e.KeyCode = Keys.Delete Then
            is_Change_Data = True
            HotKey(Keys.D)
        End If
        '----保存修改状态到外壳
        MainForm.is_Change_Data = is_Change_Data


    End Sub
    Private Sub jiemian_Leave(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Leave
        ' Leaving the form clears the highlight-point count, so MainForm draws no highlighted
        ' points.
        BZYDSHU = 0
    End Sub

    ''' <summary>
    ''' Refreshes both grids and the count boxes from JS0, JVS and SSC, and redraws the section.
    ''' </summary>
    Private Sub FormLoad()
        On Error Resume Next

        Text1.Text = JS0
        row2 = 1
        Text2.Text = row2
        ' Restores the section that was shown before the form was deactivated.
        If JieMianShowbak > 0 And JieMianShow = 0 Then
            JieMianShow = JieMianShowbak
        End If
        ' Fills biankuan and sets ISTART for the section shown; later write-backs depend on this.
        Call BiankuanData(JieMianShow)

        jieman.ColumnCount = 2
        jieman.RowCount = JS0
        Dim I As Integer
        For I = 1 To JS0
            SetText(jieman, I, 0, FORMATI(I, 2))
            SetText(jieman, I, 1, JVS(I))
        Next I
        Label2.Text = JieMianShow & " 号截面点数"
        Text7.Text = JVS(JieMianShow)

        row1 = JieMianShow
        MainForm.SectionIni1(0, -1)
        CmsCopy.Text = "将选定表格行列数据提取到剪贴板中"
        CmsPaste.Text = "将剪贴板数据粘帖到选定表格相应行列中"
        ' These items are added again on each FormLoad call.
        CmsRightMenu.Items.Add(CmsCopy)
        CmsRightMenu.Items.Add(CmsPaste)
    End Sub

    Private Sub command7Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command7.Click
        HotKey(Keys.F1)
    End Sub

    ''' <summary>
    ''' Writes the biankuan grid back into SSC for the current section. With endyn True it goes on
    ''' to fix sections with negative area, merge identical sections, renumber references and
    ''' recompute element heights. Returns True only after a completed save.
    ''' </summary>
    Private Function Enterexit(ByVal endyn As Boolean) As Boolean

        On Error GoTo L2

        Dim NBR As Integer, JJ As Integer
        Dim I, J, R As Integer, C As Integer
        Dim A As Integer, ISTND() As Single


        J = CInt(Text1.Text)
        ' A section count typed in Text1 but not yet applied is applied first and the save stops,
        ' so the user must save again.
        If J <> jieman.RowCount Then
            ChangeJM()
            Return (False)
        End If
        ' The grid's row count must equal the point count given for the section in jieman, or the
        ' write-back would misplace later sections.
        If GetInt(jieman, JieMianShow, 1) <> biankuan.RowCount Then
            MsgBox("变宽点信息表格行数不正确 ！", MsgBoxStyle.OkOnly, "桥梁荷载试验分析系统——BLT")
            Return (False)
        End If

        C = biankuan.RowCount '该截面类型段数
        If C > JVS(JieMianShow) Then
            NBR = C - JVS(JieMianShow)
            JBV0 = JBV0 + NBR
            ReDim Preserve SSC(3, JBV0)
            ' Shifts every later point up by NBR, working from the end so no source value is
            ' overwritten before it moves. Example: ISTART 10, 4 old points, 6 rows: NBR = 2 and
            ' points from 15 move to 17 onward.
            For I = JBV0 To ISTART + C + 1 Step -1
                SSC(1, I) = SSC(1, I - NBR)
                SSC(2, I) = SSC(2, I - NBR)
                SSC(3, I) = SSC(3, I - NBR)
            Next I
            For I = 1 To C
                SSC(1, ISTART + I) = GetFloat(biankuan, I, 1)
                SSC(2, ISTART + I) = GetFloat(biankuan, I, 2)
                SSC(3, ISTART + I) = GetFloat(biankuan, I, 3)
            Next I
            JVS(JieMianShow) = C
        Else
            ' When shrinking, the section's rows are written first and the later points then shift
            ' down by NBR; SSC keeps its old length, so entries past the new JBV0 are left over.
            NBR = JVS(JieMianShow) - C
            JBV0 = JBV0 - NBR
            For I = 1 To C
                SSC(1, ISTART + I) = GetFloat(biankuan, I, 1)
                SSC(2, ISTART + I) = GetFloat(biankuan, I, 2)
                SSC(3, ISTART + I) = GetFloat(biankuan, I, 3)
            Next I
            For I = ISTART + C + 1 To JBV0
                SSC(1, I) = SSC(1, I + NBR)
                SSC(2, I) = SSC(2, I + NBR)
                SSC(3, I) = SSC(3, I + NBR)
            Next I
            JVS(JieMianShow) = C
        End If

        ' Without endyn only the write-back is done and False is returned, which is all OutputZB
        ' and Deactivate need.
        If Not endyn Then Return (False)

        CHANGE_BKD_ZZD()

        For I = 1 To JS0

            SectionCoordinate(I, 1)
            ' A negative computed area is taken to mean the points run in the wrong direction; on
            ' Yes, the first JVS(I)-1 points are rewritten in reverse order from a copy in
            ' xbj1/ybj1.
            If Area(0) < 0 Then
                If MsgBox(I & "截面计算面积为负，数据有误！是否由系统自动修改 ？", MsgBoxStyle.YesNo, "桥梁荷载试验分析系统——BLT") = MsgBoxResult.Yes Then
                    ReDim xbj1(JVS(I)), ybj1(JVS(I))
                    JJ = LeiJi(I, JVS)
                    For J = 1 To JVS(I)
                        xbj1(J) = SSC(1, JJ + J)
                        ybj1(J) = SSC(2, JJ + J)
                    Next J
                    For J = 1 To JVS(I) - 1
                        SSC(1, JJ + J) = xbj1(JVS(I) - J)
                        SSC(2, JJ + J) = ybj1(JVS(I) - J)
                    Next J
                    SSC(1, JJ + J) = xbj1(JVS(I) - 1)
                    SSC(2, JJ + J) = ybj1(JVS(I) - 1)
                End If
            End If
        Next I

        '求需要删除的截面序列
        Dim JLBH As Integer
        ' JLBH is the new number given to each kept section, counted up from 1 in order, and NBR
        ' is the running count of points kept, which is also where the next kept section starts in
        ' SSCB.
        JLBH = 1

        NBR = 0
        ReDim adjug2(JS0), SSCB(3, JBV0), JVSB(JS0)

        For I = 1 To JS0
            If Not adjug2(I) Then
                JJ = LeiJi(I, JVS)
                For R = I + 1 To JS0
                    ' Sections count as identical only when their point counts match and every
                    ' value of every point differs by at most 0.001; the first difference jumps to
                    ' the next R.
                    If JVS(R) = JVS(I) Then
                        A = LeiJi(R, JVS)
                        For C = 1 To JVS(I)
                            For J = 1 To 3
                                If Math.Abs(SSC(J, A + C) - SSC(J, JJ + C)) > 0.001 Then
                                    GoTo 100
                                End If
                            Next J
                        Next C

                        If Not adjug2(0) Then
                            If MsgBox("截面 " & I & " 与截面 " & R & "相同是否合并?", MsgBoxStyle.YesNo, "桥梁荷载试验分析系统——BLT") = MsgBoxResult.No Then
                                ' Declining jumps to L1, so no compaction is done and the section
                                ' list keeps its length.
                                GoTo L1
                            End If
                            adjug2(0) = True
                        End If
                        adjug2(R) = True
                        ' References to merged section R in element table JEOR (columns 3 and 4),
                        ' FQMXDYXXI column 2 and QMXHLJM column 0 are switched to the kept
                        ' section's new number; QMXHLJM keeps its sign.
                        For J = 1 To JE0
                            For C = 3 To 4
                                If JEOR(J, C) = R Then JEOR(J, C) = JLBH
                            Next C
                        Next J
                        For J = 1 To FJED
                            If FQMXDYXXI(J, 2) = R Then FQMXDYXXI(J, 2) = JLBH
                        Next J
                        For J = 1 To JED
                            If Math.Abs(QMXHLJM(J, 0)) = R Then
                                If QMXHLJM(J, 0) > 0 Then
                                    QMXHLJM(J, 0) = JLBH
                                Else
                                    QMXHLJM(J, 0) = -JLBH
                                End If
                            End If
                        Next J
                    End If
100:            Next R
                If NBR <= JJ Then
                    For C = 1 To JVS(I)
                        For J = 1 To 3
                            SSCB(J, NBR + C) = SSC(J, JJ + C)
                        Next J
                    Next C
                    For J = 1 To JE0
                        For C = 3 To 4
                            If JEOR(J, C) = I Then
                                JEOR(J, C) = JLBH
                            End If
                        Next
                    Next J
                    For J = 1 To FJED
                        If FQMXDYXXI(J, 2) = I Then
                            FQMXDYXXI(J, 2) = JLBH
                        End If
                    Next J
                    For J = 1 To JED
                        If Math.Abs(QMXHLJM(J, 0)) = I Then
                            If QMXHLJM(J, 0) > 0 Then
                                QMXHLJM(J, 0) = JLBH
                            Else
                                QMXHLJM(J, 0) = -JLBH
                            End If
                        End If
                    Next
                    JVSB(JLBH) = JVS(I)
                End If
                JLBH = JLBH + 1
                NBR = NBR + JVS(I)
            End If
200:    Next I

        JLBH = JLBH - 1
        ' SSC and JVS are replaced by the compacted copies only when at least one section was
        ' merged.
        If JLBH < JS0 Then
            JBV0 = NBR
            JS0 = JLBH
            ReDim SSC(3, JBV0), JVS(JS0)
            For I = 1 To JS0
                JVS(I) = JVSB(I)
            Next I
            For I = 1 To JBV0
                For J = 1 To 3
                    SSC(J, I) = SSCB(J, I)
                Next J
            Next I
        End If
L1:
300:    is_Change_Data = False
        ' Holds the height TKZ(0) of each section from SectionCoordinate.
        ReDim ISTND(JS0)
        For I = 1 To JS0
            SectionCoordinate(I, 1)
            ISTND(I) = TKZ(0)
        Next I

        ' For each element, columns 3 and 7 of SXZ get the elevation from LiMianZuoBiao_Z at the
        ' positions in columns 1 and 5, and columns 4 and 8 get that elevation less the height of
        ' the section at the element's start (JEOR column 3) and end (column 4).
        For I = 1 To JED
            SXZ(I, 3) = LiMianZuoBiao_Z(LXJH, SXZ(I, 1))
            SXZ(I, 4) = SXZ(I, 3) - ISTND(JEOR(I, 3))
            SXZ(I, 7) = LiMianZuoBiao_Z(LXJH, SXZ(I, 5))
            SXZ(I, 8) = SXZ(I, 7) - ISTND(JEOR(I, 4))
        Next
        Enterexit = True
        ' SAVEBAK is called only after the save succeeds; the error handler below skips it.
        SAVEBAK()

        If adjug2(0) Then '截面合并操作
            ' Section numbers changed after a merge, so the form reloads showing section 1.
            JieMianShow = 1
            FormLoad()
        End If

        Return (Enterexit)
L2:
        MsgBox("输入数据有误 !", MsgBoxStyle.OkOnly, "桥梁荷载试验分析系统——BLT")
        ' Enterexit is still False here unless the error came after it was set.
        Return (Enterexit)
    End Function

    Private Sub OkClick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Ok.Click
        HotKey(Keys.E)
    End Sub

    Private Sub Text1_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Text1.KeyDown
        If e.KeyCode = Keys.Enter Then
            Call ChangeJM()
        End If
    End Sub
    ''' <summary>
    ''' Applies the section count typed in Text1, which must be 1 to 499. New sections get two
    ''' default points (1,0,0) and (1,1,0); a smaller count drops the last sections and sums the
    ''' remaining point counts into JBV0.
    ''' </summary>
    Sub ChangeJM()
        On Error GoTo L0

        Dim I, J As Integer
        is_Change_Data = True
        If CInt(Text1.Text) < 1 Or CInt(Text1.Text) >= 500 Then
            MsgBox("截面几何类型数 " & CInt(Text1.Text) & " 不得超出系统容许值范围 1 ～ " & 500 & "，请调整 ！", MsgBoxStyle.OkOnly, "桥梁荷载试验分析系统——BLT")
            Exit Sub
        End If
        J = CInt(Text1.Text)
        If J <> JS0 Then
            ' The view goes back to section 1 with ISTART 0, which is always section 1's offset.
            JieMianShow = 1
            ISTART = 0
            Call BiankuanData(JieMianShow)
            Label2.Text = JieMianShow & " 号截面点数"
            Text7.Text = JVS(JieMianShow)
            row1 = JieMianShow
            row2 = JieMianShow
            MainForm.SectionIni1(0, -1)
            If J < 1 Then
                MsgBox("几何截面类型数至少应为1!", MsgBoxStyle.OkOnly, "桥梁荷载试验分析系统——BLT")
            Else

                ReDim Preserve JVS(J)
                If J > JS0 Then
                    ' Example: JS0 3, JBV0 20, J 5: SSC grows to 24 and sections 4 and 5 take
                    ' points 21–22 and 23–24.
                    ReDim Preserve SSC(3, JBV0 + 2 * (J - JS0))

                    For I = JS0 + 1 To J
                        JVS(I) = 2
                        SSC(1, JBV0 + 2 * (I - JS0) - 1) = 1
                        SSC(2, JBV0 + 2 * (I - JS0) - 1) = 0
                        SSC(3, JBV0 + 2 * (I - JS0) - 1) = 0
                        SSC(1, JBV0 + 2 * (I - JS0)) = 1
                        SSC(2, JBV0 + 2 * (I - JS0)) = 1
                        SSC(3, JBV0 + 2 * (I - JS0)) = 0
                    Next I
                    JBV0 = JBV0 + 2 * (J - JS0)
                Else
                    JBV0 = 0
                    For I = 1 To J
                        JBV0 = JBV0 + JVS(I)
                    Next I
                End If
                JS0 = J

                jieman.RowCount = JS0
                For I = 1 To JS0
                    SetText(jieman, I, 0, FORMATI(I, 2))
                    SetText(jieman, I, 1, JVS(I))
                Next
            End If
        End If
        Exit Sub
L0:
        MsgBox("输入数据有误 !", MsgBoxStyle.OkOnly, "桥梁荷载试验分析系统——BLT")
    End Sub
    ''' <summary>
    ''' Runs every command of the form; buttons and keyboard shortcuts pass a Keys code.
    ''' </summary>
    Private Sub HotKey(ByRef KeyCode As Integer)
        On Error Resume Next

        If KeyCode = Keys.C Then
            Call CopyJM()
        End If
        ' Row delete and insert act only when ww is 1, which biankuan_KeyDown sets; afterwards the
        ' jieman count cell follows the new row count.
        If KeyCode = Keys.D And ww = 1 Then
            Call DelGridline(biankuan)
            Label1.Focus()
            Text7.Text = biankuan.RowCount
            jieman.Rows(JieMianShow - 1).Cells(1).Value = CInt(Text7.Text)

        End If
        If KeyCode = Keys.F Then  '在产生的图像文件中查找，导入DXF后显示
            ' Clears the dirty flag and the DXF flag before MainForm.ShowDxf takes over the
            ' drawing.
            col = -11
            is_Change_Data = False
            DxfSign = False
            MainForm.ShowDxf()
        End If
        If KeyCode = Keys.I And ww = 1 Then '添加行
            Call AddGridline(biankuan)
            Label1.Focus()
            Text7.Text = biankuan.RowCount
            jieman.Rows(JieMianShow - 1).Cells(1).Value = CInt(Text7.Text)
        End If

        If KeyCode = Keys.J Then
            Dim SelectedKjjm As Integer = CurrentKJJM
            ' CurrentKJJM comes from the row picked in the HXLCLXX grid and must lie in 1..KJLGJM.
            If SelectedKjjm < 1 Or SelectedKjjm > KJLGJM Then
                MsgBox("请在表格中选择计算那个截面的抗扭惯矩!", MsgBoxStyle.OkOnly, "桥梁荷载试验分析系统——BLT")
                Exit Sub
            End If
            ReDim SXZB(2, XIANSHU * 4, 8)
            ReDim JMK(1)
            ' The local is reused: before lgxHDM it holds 2 when col1 exceeds 1 and 1 otherwise,
            ' after it holds ten times JMK(0), which sizes the result arrays.
            If col1 > 1 Then
                SelectedKjjm = 2
            Else
                SelectedKjjm = 1
            End If
            Call lgxHDM(col, col1, SelectedKjjm, Nmax, Mi)
            SelectedKjjm = 10 * JMK(0)
            ReDim Xyz(SelectedKjjm * 11, 2), ElementXX(10), Ele821(SelectedKjjm, 12)
        End If

        If KeyCode = Keys.P Then
            OutputZB()
        End If
        If KeyCode = Keys.Q Then
            ' The section data may change in this dialog, so the grids are reloaded and the
            ' drawing redrawn afterwards.
            Call ZebanJH.ShowDialog()
            is_Change_Data = False
            FormLoad()
            MainForm.ReDraw()
        End If
        If KeyCode = Keys.F1 Then
            Dim HelpFile As String = Path.GetDirectoryName(Application.ExecutablePath) + "\BLT.chm"
            Help.ShowHelp(Command7, HelpFile, HelpNavigator.KeywordIndex, "截面信息")
            Exit Sub
        End If

        If KeyCode = Keys.E Then
            ' After a successful save the snapshot is renewed, so a later restore returns to this
            ' saved state.
            If Enterexit(True) = True Then
                Call Section1_Point()
                is_Change_Data = False
                FormLoad()
                MainForm.ReDraw()
                JMdatabak()
                MsgBox("当前页面数据已经保存 !", MsgBoxStyle.OkOnly, "桥梁荷载试验分析系统——BLT")
            End If
        End If
        If KeyCode = Keys.Z Then
            Dim I, J As Integer
            ' Restores the snapshot taken by JMdatabak, dropping every change to SSC and JVS made
            ' since then.
            ReDim JVS(JMJS0), SSC(3, JMJBV0)
            JS0 = JMJS0
            JBV0 = JMJBV0
            For I = 1 To JS0
                JVS(I) = JMJVS(I)
            Next I
            For J = 1 To 3
                For I = 1 To JBV0
                    SSC(J, I) = JMSSC(J, I)
                Next I
            Next J
            FormLoad()
        End If
    End Sub

    ''' <summary>
    ''' Refills biankuan from SSC for the current section, for use once DXF data has been written
    ''' into SSC.
    ''' </summary>
    Sub DrawDxfJM()
        On Error GoTo L0

        Call SetText(jieman, JieMianShow, 1, JVS(JieMianShow))
        biankuan.RowCount = JVS(JieMianShow)
        Text7.Text = JVS(JieMianShow)
        Label2.Text = JieMianShow & " 号截面点数"
        Dim K, I, L As Integer

        K = LeiJi(JieMianShow, JVS)

        For I = K + 1 To K + JVS(JieMianShow)
            SetText(biankuan, I - K, 0, FORMATI(I - K, 5))
            For L = 1 To 3
                SetText(biankuan, I - K, L, Format(SSC(L, I), "0.0000"))
            Next L
        Next I

        ' The third value of a section's last point selects the table layout: -11 within 0.005
        ' gives X0/Y0 with plate thickness, any other negative gives X0/Y0 with segment count and
        ' spacing, and non-negative gives width, height and hollow width.
        If SSC(3, ISTART + JVS(JieMianShow)) < 0 Then
            If Math.Abs(SSC(3, ISTART + JVS(JieMianShow)) + 11) < 0.005 Then
                biankuan.Columns(1).HeaderText = "X0"
                biankuan.Columns(2).HeaderText = "Y0"
                biankuan.Columns(3).HeaderText = "板厚/标记"
            Else
                biankuan.Columns(1).HeaderText = "X0"
                biankuan.Columns(2).HeaderText = "Y0"
                biankuan.Columns(3).HeaderText = "段数/间距/标记"
            End If
        Else
            biankuan.Columns(1).HeaderText = "宽度"
            biankuan.Columns(2).HeaderText = "高度"
            biankuan.Columns(3).HeaderText = "空心宽度"

        End If

        row1 = JieMianShow
        MainForm.SectionIni1(0, -1)
        Exit Sub

L0:
        MsgBox("输入数据有误 !", MsgBoxStyle.OkOnly, "桥梁荷载试验分析系统——BLT")
    End Sub

    ''' <summary>
    ''' Works out the points to highlight for the selected biankuan row, stores them in BZYDS_xy
    ''' with their count or mode in BZYDSHU, and redraws.
    ''' </summary>
    Private Sub Section1_Point()
        On Error Resume Next
        If JieMianShow <= 0 Then Exit Sub
        Dim I, J, R As Integer
        Dim A As Single
        Currentrowindex = 0
        ' Recomputes ISTART here, so a row click always finds the shown section's points.
        ISTART = LeiJi(JieMianShow, JVS)
        J = ISTART + JVS(JieMianShow)
        R = biankuan.CurrentRow.Index + 1
        I = ISTART + R
        '        x0y0

        If SSC(3, J) < 0 Then
            If Math.Abs(SSC(3, J) + 11) < 0.001 Then
                ' In -11 mode Y is measured from the highest point (A starts at -1000 so any real
                ' Y replaces it), and rows pair 1–2, 3–4 and so on, so the selected row's partner
                ' is the previous row on even rows and the next row on odd rows.
                A = -1000
                Dim NBR As Integer
                For NBR = ISTART + 1 To J
                    If A < SSC(2, NBR) Then A = SSC(2, NBR)
                Next NBR
                BZYDSHU = -1
                ReDim BZYDS_xy(2, 1)
                If R Mod 2 = 0 Then
                    BZYDS_xy(1, 0) = SSC(1, I)
                    BZYDS_xy(1, 1) = SSC(2, I) - A
                    BZYDS_xy(2, 0) = SSC(1, I - 1)
                    BZYDS_xy(2, 1) = SSC(2, I - 1) - A
                Else
                    BZYDS_xy(1, 0) = SSC(1, I)
                    BZYDS_xy(1, 1) = SSC(2, I) - A
                    BZYDS_xy(2, 0) = SSC(1, I + 1)
                    BZYDS_xy(2, 1) = SSC(2, I + 1) - A
                End If
            Else
                BZYDSHU = 1
                ReDim BZYDS_xy(1, 1)
                A = SSC(1, I)
                Dim NB As Integer
                ' In the other negative mode the first point's third value is read as the count NB
                ' and the second point's third value as the spacing; the X of the point is moved
                ' by half-multiples of that spacing depending on the row's code (-1, -2 or -3) and
                ' the section's code.
                NB = SSC(3, ISTART + 1)
                '搜索两腹板之间跨中点点的坐标
                If (Math.Abs(SSC(3, I) + 1) < 0.001 Or col < 3) And NB Mod 2 = 0 Then
                    A = A + 0.5 * SSC(3, ISTART + 2)
                End If
                If Math.Abs(SSC(3, J) + 2) < 0.001 Then
                    ' For these row codes no highlight point is stored, and the routine returns
                    ' before redrawing.
                    If NB = 2 And (Math.Abs(SSC(3, I) + 1) < 0.001 Or col < 3) Or NB = 1 And -SSC(3, I) > 1 Then
                        Exit Sub
                    ElseIf Math.Abs(SSC(3, I) + 2) < 0.001 Then
                        A = A + 0.5 * (NB - 1) * SSC(3, ISTART + 2)
                    End If
                End If
                If Math.Abs(SSC(3, J) + 3) < 0.001 Then
                    If NB = 2 And (Math.Abs(SSC(3, I) + 1) < 0.001 Or col < 3) Or NB = 1 And -SSC(3, I) > 1 Then
                        Exit Sub
                    ElseIf Math.Abs(SSC(3, I) + 2) < 0.001 Then
                        If NB Mod 2 = 0 Then
                            A = A + 0.5 * (NB - 2) * SSC(3, ISTART + 2)
                        Else
                            A = A + 0.5 * (NB - 1) * SSC(3, ISTART + 2)
                        End If
                    End If
                    If Math.Abs(SSC(3, I) + 3) < 0.001 Then
                        If NB Mod 2 = 0 Then
                            A = A - 0.5 * NB * SSC(3, ISTART + 2)
                        Else
                            A = A - 0.5 * (NB - 1) * SSC(3, ISTART + 2)
                        End If
                    End If
                End If
                BZYDS_xy(1, 0) = A
                BZYDS_xy(1, 1) = SSC(2, I)
            End If

        Else
            BZYDSHU = 2
            ReDim BZYDS_xy(4, 1)
            ' In width/height mode the outer points lie at ±(width + hollow width)/2, e.g. width 2
            ' and hollow 1 give ±1.5, at a height measured from the last point's height.
            BZYDS_xy(1, 0) = -(SSC(1, I) + SSC(3, I)) * 0.5
            BZYDS_xy(1, 1) = SSC(2, I) - SSC(2, J)
            BZYDS_xy(2, 0) = (SSC(1, I) + SSC(3, I)) * 0.5
            BZYDS_xy(2, 1) = SSC(2, I) - SSC(2, J)
            ' A hollow width above 0.005 adds the inner edges at ±hollow/2, here ±0.5, making four
            ' points.
            If SSC(3, I) > 0.005 Then
                BZYDSHU = 4
                BZYDS_xy(3, 0) = -SSC(3, I) * 0.5
                BZYDS_xy(3, 1) = SSC(2, I) - SSC(2, J)
                BZYDS_xy(4, 0) = SSC(3, I) * 0.5
                BZYDS_xy(4, 1) = SSC(2, I) - SSC(2, J)
            End If
        End If

        MainForm.ReDraw()
    End Sub

    Private Sub jieman_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles jieman.CellClick
        If LISANFA = 0 Then
            MainForm.UltraDockManager1.ControlPanes("截面2").Close()
        End If
        ' JieMianShow can exceed JS0 after the section count was cut, so it is clamped and the
        ' click is ignored.
        If JieMianShow > JS0 Then
            JieMianShow = JS0
            Exit Sub
        End If
        Dim Row As Integer = jieman.CurrentRow.Index + 1
        If Row <= 0 Then Exit Sub
        Call JiemanChange(Row)
    End Sub
    Private Sub jieman_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles jieman.KeyUp
        If e.KeyCode = Keys.Down Or e.KeyCode = Keys.Up Then
            On Error Resume Next

            If JieMianShow > JS0 Then
                JieMianShow = JS0
                Exit Sub
            End If
            Dim Row As Integer = jieman.CurrentRow.Index + 1
            If Row <= 0 Then Exit Sub
            Call JiemanChange(Row)
        End If
    End Sub
    ''' <summary>
    ''' Moves to section row: first writes the grid back into the section shown, with the same grow
    ''' and shrink shifting as Enterexit, then loads the new section. Nothing happens when the row
    ''' is already shown.
    ''' </summary>
    Private Sub JiemanChange(ByVal row As Integer)
        On Error Resume Next
        CurrentKJJM = 0
        TextBox.Visible = False
        If JieMianShow <> row Then
            BZYDSHU = 0

            Label2.Text = row & " 号截面点数"
            Text7.Text = JVS(row)
            ' Stops before any write-back if the jieman count cell of the target row disagrees
            ' with JVS.
            If CInt(jieman.Rows(row - 1).Cells(1).Value) <> JVS(row) Then
                MsgBox("变宽点信息表格行数不正确.", MsgBoxStyle.OkOnly, "桥梁荷载试验分析系统——BLT")
                Exit Sub
            End If

            Dim I As Integer, J As Integer
            ' The write-back uses ISTART from the last BiankuanData call, so it lands in the
            ' section the grid was loaded from.
            If JieMianShow <= JS0 Then
                Dim AI As Integer
                J = biankuan.RowCount '该截面类型段数
                If J > JVS(JieMianShow) Then
                    AI = J - JVS(JieMianShow)
                    JBV0 = JBV0 + AI
                    ReDim Preserve SSC(3, JBV0)
                    For I = JBV0 To ISTART + J + 1 Step -1
                        SSC(1, I) = SSC(1, I - AI)
                        SSC(2, I) = SSC(2, I - AI)
                        SSC(3, I) = SSC(3, I - AI)
                    Next I
                    For I = 1 To J
                        SSC(1, ISTART + I) = GetFloat(biankuan, I, 1)
                        SSC(2, ISTART + I) = GetFloat(biankuan, I, 2)
                        SSC(3, ISTART + I) = GetFloat(biankuan, I, 3)
                    Next I
                    JVS(JieMianShow) = J
                Else
                    AI = JVS(JieMianShow) - J
                    JBV0 = JBV0 - AI
                    For I = 1 To J
                        SSC(1, ISTART + I) = GetFloat(biankuan, I, 1)
                        SSC(2, ISTART + I) = GetFloat(biankuan, I, 2)
                        SSC(3, ISTART + I) = GetFloat(biankuan, I, 3)
                    Next I
                    For I = ISTART + J + 1 To JBV0
                        SSC(1, I) = SSC(1, I + AI)
                        SSC(2, I) = SSC(2, I + AI)
                        SSC(3, I) = SSC(3, I + AI)
                    Next I
                    JVS(JieMianShow) = J
                End If
            End If
            ' JieMianShow changes only after the write-back, which needs the old section's offset
            ' and count.
            JieMianShow = row
            Call BiankuanData(JieMianShow)
            row1 = JieMianShow
            row2 = JieMianShow
            MainForm.SectionIni1(0, -1)
            MainForm.ReDraw()
        End If
    End Sub
    Private Sub biankuan_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles biankuan.CellClick
        If LISANFA = 0 Then
            MainForm.UltraDockManager1.ControlPanes("截面2").Close()
        End If
        Call Section1_Point()
    End Sub
    Private Sub biankuan_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles biankuan.KeyUp
        If e.KeyCode = Keys.Down Or e.KeyCode = Keys.Up Then
            Call Section1_Point()
        End If
    End Sub
    ''' <summary>
    ''' Every key marks the data as changed; Enter resizes the biankuan grid to the count in Text7,
    ''' which must be 0 to 1999.
    ''' </summary>
    Private Sub Text7_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Text7.KeyDown
        On Error Resume Next
        Dim I, J, K As Integer
        is_Change_Data = True
        If e.KeyCode = Keys.Enter Then
            If Text7.Text = "" Then
                MsgBox("点数错，请调整 ！", MsgBoxStyle.OkOnly, "桥梁荷载试验分析系统——BLT")
                Text7.Focus()
                Exit Sub
            End If

            If CInt(Text7.Text) < 0 Or CInt(Text7.Text) >= 2000 Then
                MsgBox("点数 " & CInt(Text7.Text) & " 不得超出系统容许值范围 0 ～ " & 2000 & "，请调整 ！", MsgBoxStyle.OkOnly, "桥梁荷载试验分析系统——BLT")
                Exit Sub
            End If
            J = biankuan.RowCount
            biankuan.RowCount = CInt(Text7.Text)
            ' New rows copy the values of the former last row, e.g. 4 rows grown to 6 fill rows 5
            ' and 6 from row 4.
            If J < CInt(Text7.Text) Then
                For I = J + 1 To CInt(Text7.Text)
                    SetText(biankuan, I, 0, FORMATI(I, 5))
                    For K = 1 To 3
                        SetText(biankuan, I, K, GetText(biankuan, J, K))
                    Next K
                Next I
            End If

            ' Only the grid and the jieman cell change here; SSC and JVS take the new count at the
            ' next write-back.
            jieman.Rows(JieMianShow - 1).Cells(1).Value = CInt(Text7.Text)
        End If
    End Sub

    Private Sub Command2Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Command2.Click
        HotKey(Keys.Z)
    End Sub

    Private Sub HXLCLXX_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs)

        ' ww = 2 marks the HXLCLXX grid as active, which turns off the biankuan row insert and
        ' delete commands.
        ww = 2
        CurrentKJJM = sender.CurrentRow.Index + 1
        MainForm.HxlclxxIni()
    End Sub

    Private Sub HXLCLXX_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)
        ww = 2
        is_Change_Data = True
    End Sub

    Private Sub HXLCLXX_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)
        If e.KeyCode = Keys.Down Or e.KeyCode = Keys.Up Then
            CurrentKJJM = sender.CurrentRow.Index + 1
            MainForm.HxlclxxIni()
        End If
    End Sub

    Private Sub biankuan_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles biankuan.KeyDown
        ' Marks biankuan as the grid last typed in, enabling the row insert and delete commands.
        ww = 1
        is_Change_Data = True
    End Sub

    Private Sub LGJMClick(ByVal sender As Object, ByVal e As EventArgs)
        HotKey(Keys.R)
    End Sub
    Private Sub KangNiuClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles KangNiu.Click
        HotKey(Keys.J)
    End Sub
    ''' <summary>
    ''' Pastes tab-separated clipboard text into biankuan from the top-left selected cell, dropping
    ''' values that fall outside the grid.
    ''' </summary>
    Private Sub CmsPasteDo()
        Dim cellValues As String = Clipboard.GetText '获取剪切板中的数据
        ' Splitting on CR alone leaves each later row starting with LF, which TrimStart removes
        ' below; trailing text "\n" after the final CR is dropped as an empty row.
        Dim r() As String = cellValues.Split(ControlChars.Cr)
        Dim gv As Object
        Dim i, j As Integer
        Dim t() As String
        Dim x, y As Integer
        Dim m, n As Integer
        gv = biankuan

        '在粘帖行缺最后一行时删除最后一行
        If r(r.Length - 1) = ControlChars.Lf Then ReDim Preserve r(r.Length - 2)
        If gv.GetCellCount(DataGridViewElementStates.Selected) > 0 Then
            x = gv.RowCount
            y = gv.ColumnCount
            ' Start values are the grid's sizes so the loop finds the smallest selected row and
            ' column, e.g. cells (row 2, col 1) and (row 3, col 2) give top-left (2,1).
            j = x
            i = y
            For m = 0 To gv.SelectedCells.Count - 1 '如果选定区域超过一行时
                If j > gv.SelectedCells(m).RowIndex Then
                    j = gv.SelectedCells(m).RowIndex
                End If
                If i > gv.SelectedCells(m).ColumnIndex Then
                    i = gv.SelectedCells(m).ColumnIndex
                End If
            Next
            For m = 0 To r.Length - 1  '粘帖到单元格且为1行时
                Dim s As String = r(m).TrimStart(ControlChars.Lf)
                t = s.Split(ControlChars.Tab)
                For n = 0 To t.Length - 1
                    ' Example: top-left (2,1) and "1\t2" then "3\t4" write 1 and 2 into row 2,
                    ' columns 1–2, and 3 and 4 into row 3.
                    If n + i < y And m + j < x Then
                        gv.Item(n + i, m + j).Value = t(n)
                    End If
                Next
            Next

        End If
    End Sub


    Private Sub Jiemian_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The snapshot is taken before anything is shown, so a restore goes back to the data as
        ' loaded.
        JMdatabak()
        JieMianShow = 1
        FormLoad()
    End Sub
    Public Sub JMdatabak()
        Dim I, J As Integer
        ReDim JMJVS(JS0), JMSSC(3, JBV0)
        JMJS0 = JS0
        JMJBV0 = JBV0
        For I = 1 To JS0
            JMJVS(I) = JVS(I)
        Next I

        For J = 1 To 3
            For I = 1 To JBV0
                JMSSC(J, I) = SSC(J, I)
            Next I
        Next J
    End Sub
    '根据截面号列出截面选点数据
    Public Sub BiankuanData(ByVal JM As Integer)
        ' Rebuilds biankuan for section JM and sets ISTART to its offset, which later write-backs
        ' use.
        biankuan.Rows.Clear()


        Dim I As Integer
        Dim ISL As String
        ISTART = LeiJi(JM, JVS)
        For I = 1 To JVS(JM)
            ' Only the first point's third value is formatted as a whole number, and only in the
            ' negative non -11 mode, where it holds the segment count.
            If I = 1 Then
                If SSC(3, ISTART + JVS(JM)) < 0 Then
                    If Math.Abs(SSC(3, ISTART + JVS(JM)) + 11) < 0.005 Then
                        ISL = "0.0000"
                    Else
                        ISL = "0"
                    End If
                Else
                    ISL = "0.0000"
                End If
            Else
                ISL = "0.0000"
            End If

            biankuan.Rows.Add(FORMATI(I, 2), Format(SSC(1, ISTART + I), "0.0000"), Format(SSC(2, ISTART + I), "0.0000"), Format(SSC(3, ISTART + I), ISL))
        Next


        If SSC(3, ISTART + JVS(JM)) < 0 Then
            If Math.Abs(SSC(3, ISTART + JVS(JM)) + 11) < 0.005 Then
                biankuan.Columns(1).HeaderText = "X0"
                biankuan.Columns(2).HeaderText = "Y0"
                biankuan.Columns(3).HeaderText = "板厚/标记"
            Else
                biankuan.Columns(1).HeaderText = "X0"
                biankuan.Columns(2).HeaderText = "Y0"
                biankuan.Columns(3).HeaderText = "段数/间距/标记"
            End If
        Else
            biankuan.Columns(1).HeaderText = "宽度"
            biankuan.Columns(2).HeaderText = "高度"
            biankuan.Columns(3).HeaderText = "空心宽度"

        End If

    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        HotKey(Keys.Q)

    End Sub

    Private Sub Text1_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Text1.TextChanged

    End Sub
End Class
