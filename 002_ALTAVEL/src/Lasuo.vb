' Provides the editing page for cable elements, which are the last JSCB entries of the shared
' element arrays, so grid row n maps to element JE0 - JSCB + n. FormLoad copies JEOR, SXZ, SSCL,
' LSDYXXI and LSDYXXD into the LSDYXX grid. Enterexit validates the grid, writes it back and
' derives either the end coordinates or the end nodes, then calls BackupEle and SAVEBAK. HotKey
' routes the buttons and shortcut keys to committing, restoring, copying, bulk editing, adding and
' deleting rows. is_Change_Data is mirrored to MainForm, and it decides whether closing or
' deactivating the page prompts for a save or commits the data.
Option Strict Off
Option Explicit On

Imports System.Windows.Forms

Public Class Lasuo
    Private is_Change_Data As Boolean '标记是否改动过数据
    ''' <summary>
    ''' Both context-menu items are added to CmsRightMenu inside FormLoad, so they exist only after
    ''' the form has loaded.
    ''' </summary>
    Private WithEvents CmsCopy As New System.Windows.Forms.ToolStripMenuItem
    Private WithEvents CmsPaste As New System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' Grid column last recorded by CellClick or by Left/Right KeyUp. HotKey(0) uses it to pick the
    ''' column for bulk editing.
    ''' </summary>
    Private col As Integer

    Private Sub Command6Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command6.Click
        HotKey(Keys.C)
    End Sub

    Private Sub lasuo_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        ' The default pane arrangement is applied only when no saved layout exists for this form.
        If LoadDockLayout(Me.Name.ToString) = False Then
            MainForm.UltraDockManager1.ControlPanes("截面1").Show()
            MainForm.UltraDockManager1.ControlPanes("结构立面").Show()
            MainForm.UltraDockManager1.ControlPanes("结构平面").Close()
            MainForm.UltraDockManager1.ControlPanes("截面2").Show()
        End If

        ' Shows the first cable element. For example, JE0 = 120 and JSCB = 20 give element 101.
        ' With no cables it falls back to the last element, JE0.
        If JSCB > 0 Then
            DanYuanShow = JE0 - JSCB + 1
        Else
            DanYuanShow = JE0
        End If

        ' These shared display flags are reset so the drawings start fresh for this page.
        YYL_YN = False
        CurrentKJJM = 0
        GangJinShow = 0
        CaiLiaoShow = 0
        Currentrowindex = 0
        ZhiDianShow = 0
        HZGK = 0
        YXX_YN = False
        SectWeb_YN = False
        FillYN = False
        SolidChange = False

        ElementWeb0(DanYuanShow)
        MainForm.SectionIni()
        PictureNew = True
        PictureNewS1 = True
        PictureNewS2 = True
        PictureNewPM = True
        ' A snapshot is taken on activation, so RestoreEle later returns to the state the page was
        ' entered with.
        BackupEle()
        BZYDSHU = 0

        MainForm.ReDraw()
        MainForm.ToolStripStatusLabel.Text = "本表格可与Excel数据交换。在本表选定行按Ctrl+Delete键可删除一个单元，按Ctrl+Insert键可增加一个单元。"
        ReDim adjugN(0)

    End Sub

    Private Sub lasuo_Deactivate(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Deactivate
        SaveDocLayout(Me.Name.ToString)
        ' The flag is cleared only when Enterexit accepts the grid. If validation fails, the
        ' changes stay pending and are checked again on close.
        If is_Change_Data = True AndAlso Enterexit() Then
            SAVEBAK()
            is_Change_Data = False
        End If
    End Sub

    Private Sub lasuo_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If is_Change_Data = True Then
            If MsgBox("是否保存拉索信息当前所做的修改?", MsgBoxStyle.YesNo, "桥梁荷载试验分析系统——BLT") = MsgBoxResult.Yes Then
                ' HotKey(Keys.E) clears is_Change_Data only if Enterexit succeeds. A flag that is
                ' still set therefore means validation failed, and the close is cancelled so the
                ' user can correct the data.
                HotKey(Keys.E)   '保存当前页面输入的内容
                If is_Change_Data = True Then
                    e.Cancel = True
                    Exit Sub
                End If
            Else
                ' Declining the save puts back the arrays from the last BackupEle.
                RestoreEle()
                is_Change_Data = False
            End If
            PictureNew = True
            PictureNewPM = True
            MainForm.ReDraw()
        End If
    End Sub

    Private Sub lasuo_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Enter Then
            Call Enterexit()
            MainForm.ReDraw()
            MainForm.SectionIni()
        End If

        If e.Control And e.KeyCode = Keys.V Then
            is_Change_Data = True
            e.Handled = True
            CmsPasteDo()
        End If

        ' F / E / I / INSERT / DELETE / F1
        If e.KeyCode = Keys.F Then HotKey(Keys.C)
        If e.KeyCode = Keys.E Then
            HotKey(Keys.E)
        End If
        If e.KeyCode = Keys.I Then HotKey(Keys.F)
        If e.Control And e.KeyCode = Keys.Insert Then
            is_Change_Data = True
            HotKey(Keys.I)
        End If
        If e.Control And e.KeyCode = Keys.Delete Then
            is_Change_Data = True
            HotKey(Keys.D)
        End If
        If e.KeyCode = Keys.F1 Then HotKey(Keys.F1)

        MainForm.is_Change_Data = is_Change_Data
        ' NodeMax is raised to 5000 whenever this page holds unsaved changes.
        If is_Change_Data Then NodeMax = 5000
    End Sub

    Public Sub LasuoLoad(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        ' The splitter is placed 30 pixels past the width of the Ok button.
        SplitContainer1.SplitterDistance = Ok.Width + 30
        FormLoad()
    End Sub
    Private Sub FormLoad()
        Dim j, jI, JJ As Integer
        Dim XF(4), Y(4) As Single
        ' On Error Resume Next lets one bad value skip a single cell instead of aborting the whole
        ' fill.
        On Error Resume Next
        Option1.Checked = True
        LSDYXX.RowCount = JSCB
        Text1.Text = JSCB
        ' JJ is the count of elements before the cables. Grid row jI shows element JJ + jI.
        JJ = JE0 - JSCB
        If JSCB > 0 Then
            For jI = 1 To JSCB
                If LSDYXXI(jI) < 1 Then LSDYXXI(jI) = 1   '媒体号小于1自动变为1
                SetText(LSDYXX, jI, 0, FORMATI(jI, 2))
                ' Columns 1 and 2 show the two end nodes. Column 3 shows JEOR column 4, the
                ' section number, and column 4 shows the material number.
                LSDYXX.Rows(jI - 1).Cells(1).Value = CStr(JEOR(JJ + jI, 1))
                LSDYXX.Rows(jI - 1).Cells(2).Value = CStr(JEOR(JJ + jI, 2))
                LSDYXX.Rows(jI - 1).Cells(3).Value = CStr(JEOR(JJ + jI, 4))
                LSDYXX.Rows(jI - 1).Cells(4).Value = CStr(JEOR(JJ + jI, 5))
                LSDYXX.Rows(jI - 1).Cells(5).Value = Format(SSCL(jI), "0.00")
                SetText(LSDYXX, jI, 6, FORMATI(LSDYXXI(jI), 5))
                For j = 1 To 4
                    SetText(LSDYXX, jI, j + 6, Format(LSDYXXD(jI, j), "0.000"))
                Next j
                ' SXZ holds, for each element, the x pair in columns 1–2 and the height pair in
                ' columns 3–4 for the first end, and columns 5–8 for the second end. The grid
                ' shows the midpoint of each pair.
                XF(1) = 0.5 * (SXZ(JJ + jI, 1) + SXZ(JJ + jI, 2))
                XF(2) = 0.5 * (SXZ(JJ + jI, 5) + SXZ(JJ + jI, 6))
                ' Heights are shown relative to LiMianZuoBiao_Z at that x. Enterexit adds the same
                ' value back.
                Y(1) = 0.5 * (SXZ(JJ + jI, 3) + SXZ(JJ + jI, 4)) - LiMianZuoBiao_Z(LXJH, XF(1))
                Y(2) = 0.5 * (SXZ(JJ + jI, 7) + SXZ(JJ + jI, 8)) - LiMianZuoBiao_Z(LXJH, XF(2))
                LSDYXX.Rows(jI - 1).Cells(11).Value = Format(XF(1), "0.000")
                LSDYXX.Rows(jI - 1).Cells(12).Value = Format(Y(1), "0.000")
                LSDYXX.Rows(jI - 1).Cells(13).Value = Format(XF(2), "0.000")
                LSDYXX.Rows(jI - 1).Cells(14).Value = Format(Y(2), "0.000")
                LSDYXX.Rows(jI - 1).Cells(15).Value = CStr(JEOR(JJ + jI, 6))
                ' Column 16 shows the absolute element number, e.g. 101 for row 1 when JJ = 100.
                LSDYXX.Rows(jI - 1).Cells(16).Value = CStr(JJ + jI)

            Next jI
        End If

        CmsCopy.Text = "将选定表格行列数据提取到剪贴板中"
        CmsPaste.Text = "将剪贴板数据粘帖到选定表格相应行列中"

        CmsRightMenu.Items.Add(CmsCopy)
        CmsRightMenu.Items.Add(CmsPaste)
        MainForm.ReDraw()
        ElementWeb0(DanYuanShow)
        MainForm.SectionIni()
    End Sub
    Private Sub Command3Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command3.Click
        HotKey(Keys.F1)
    End Sub
    Private Function Enterexit() As Boolean
        Dim p2I, j2I, j1, j2, jI, j, J1J, k, k0 As Integer
        Dim dist, nodeDistance As Single
        Dim XY(,) As Single
        Dim Z0() As Single
        Dim fXY(4), Y(4), bb As Single
        ' The function returns True only after every check passes and the arrays are rewritten.
        ' Validation exits return False without restoring anything, while runtime errors jump to
        ' L0 and call RestoreEle.
        Enterexit = False
        On Error GoTo L0

        ReDim XY(1, 1)

        '****************************************************************
        If Len(Trim(Text1.Text)) < 1 Then
            MsgBox("拉索单元数错，请调整 ！", MsgBoxStyle.OkOnly, "桥梁荷载试验分析系统——BLT")
            Text1.Focus()
            Exit Function
        End If

        ' A changed count resizes the shared arrays first, so the loop below writes into arrays of
        ' the new size.
        If CInt(Text1.Text) <> JSCB Then
            Call DanyuanxinxiChange()
        End If
        J1J = JE0 - JSCB
        For jI = 1 To JSCB
            JEOR(J1J + jI, 1) = GetInt(LSDYXX, jI, 1)
            JEOR(J1J + jI, 2) = GetInt(LSDYXX, jI, 2)
            JEOR(J1J + jI, 4) = GetInt(LSDYXX, jI, 3)
            ' Both end sections, JEOR columns 3 and 4, are set from the single grid section
            ' column.
            JEOR(J1J + jI, 3) = JEOR(J1J + jI, 4)
            JEOR(J1J + jI, 5) = GetInt(LSDYXX, jI, 4)
            JEOR(J1J + jI, 6) = GetInt(LSDYXX, jI, 15)
            SSCL(jI) = GetFloat(LSDYXX, jI, 5)
            LSDYXXI(jI) = GetInt(LSDYXX, jI, 6)
            For j = 1 To 4
                LSDYXXD(jI, j) = GetFloat(LSDYXX, jI, j + 6)
            Next j
            ' Section numbers must lie in 1..JS0 and material numbers in 1..JM0. The first row
            ' that fails stops the commit and leaves the rows after it unread.
            If JEOR(J1J + jI, 3) < 1 Or JEOR(J1J + jI, 3) > JS0 Or JEOR(J1J + jI, 4) < 1 Or JEOR(J1J + jI, 4) > JS0 Then
                MsgBox(CStr(jI) & "号拉索单元截面号越界错，请调整  ！", MsgBoxStyle.OkOnly, "桥梁荷载试验分析系统——BLT")
                Exit Function
            End If
            If JEOR(J1J + jI, 5) < 1 Or JEOR(J1J + jI, 5) > JM0 Then
                MsgBox(CStr(jI) & "号拉索单元材料号越界错，请调整。", MsgBoxStyle.OkOnly, "桥梁荷载试验分析系统——BLT")
                Exit Function
            End If
        Next jI
        '***** 1、“控制结点”已输入，求索端坐标 *************************************
        If Option3.Checked = True Then
            For jI = 1 To JSCB
                ' 10000 is the "not found" sentinel. The `j < j1` test keeps the lowest-numbered
                ' element that matches, and p2I/j2I record whether the node was that element's
                ' start (0) or end (1).
                j1 = 10000 : j2 = 10000
                For j = 1 To J1J
                    If JEOR(J1J + jI, 1) = JEOR(j, 1) And j < j1 Then j1 = j : p2I = 0
                    If JEOR(J1J + jI, 1) = JEOR(j, 2) And j < j1 Then j1 = j : p2I = 1
                    If JEOR(J1J + jI, 2) = JEOR(j, 1) And j < j2 Then j2 = j : j2I = 0
                    If JEOR(J1J + jI, 2) = JEOR(j, 2) And j < j2 Then j2 = j : j2I = 1
                Next j

                If j1 = 10000 Or j2 = 10000 Then
                    If MsgBox("第" & CStr(jI) & "号拉索端节点不在结构上错。是否忽略此错继续执行 ?", MsgBoxStyle.YesNo, "桥梁荷载试验分析系统——BLT") <> MsgBoxResult.Yes Then Exit Function
                End If

                ' Elements 1..JED are treated as deck elements. When the first node lies on the
                ' deck, that point fixes the first end, and the second end comes from element j2.
                If j1 <= JED Then
                    SXZ(J1J + jI, 1) = SXZ(j1, 1 + p2I * 4)
                    SXZ(J1J + jI, 2) = SXZ(j1, 1 + p2I * 4)
                    SXZ(J1J + jI, 3) = SXZ(j1, 3 + p2I * 4)
                    SXZ(J1J + jI, 4) = SXZ(j1, 3 + p2I * 4)
                    If j2 <= JED Then
                        If MsgBox("第" & CStr(jI) & "号拉索端节点都在桥面系上错。是否忽略此错继续执行 ?", MsgBoxStyle.YesNo, "桥梁荷载试验分析系统——BLT") <> MsgBoxResult.Yes Then Exit Function
                    End If

                    ' The second end uses whichever of j2's two x edges is nearer in x to the
                    ' first end.
                    If Math.Abs(SXZ(J1J + jI, 1) - SXZ(j2, 1 + j2I * 4)) < Math.Abs(SXZ(J1J + jI, 1) - SXZ(j2, 2 + j2I * 4)) Then
                        SXZ(J1J + jI, 5) = SXZ(j2, 1 + j2I * 4)
                        SXZ(J1J + jI, 6) = SXZ(j2, 1 + j2I * 4)
                        SXZ(J1J + jI, 7) = SXZ(j2, 3 + j2I * 4)
                        SXZ(J1J + jI, 8) = SXZ(j2, 3 + j2I * 4)
                    Else
                        SXZ(J1J + jI, 5) = SXZ(j2, 2 + j2I * 4)
                        SXZ(J1J + jI, 6) = SXZ(j2, 2 + j2I * 4)
                        SXZ(J1J + jI, 7) = SXZ(j2, 4 + j2I * 4)
                        SXZ(J1J + jI, 8) = SXZ(j2, 4 + j2I * 4)
                    End If

                    ' If the first end's x lies strictly between j2's two edge x values (their
                    ' differences have opposite signs), the centre of j2's end is used instead.
                    ' For example, edges 4 and 6 with x = 5 give (5-4)(5-6) = -1 < 0, so x = 5 is
                    ' used.
                    If ((SXZ(J1J + jI, 1) - SXZ(j2, 1 + j2I * 4)) * _
                        (SXZ(J1J + jI, 1) - SXZ(j2, 2 + j2I * 4))) < 0 Then
                        SXZ(J1J + jI, 5) = 0.5 * (SXZ(j2, 1 + j2I * 4) + SXZ(j2, 2 + j2I * 4))
                        SXZ(J1J + jI, 6) = SXZ(J1J + jI, 5)
                        SXZ(J1J + jI, 7) = 0.5 * (SXZ(j2, 3 + j2I * 4) + SXZ(j2, 4 + j2I * 4))
                        SXZ(J1J + jI, 8) = SXZ(J1J + jI, 7)
                    End If
                End If

                ' This is the mirror case with the second node on the deck. If both nodes are on
                ' the deck and the user continues, this block runs last and its result wins.
                If j2 <= JED Then
                    SXZ(J1J + jI, 1) = SXZ(j2, 1 + j2I * 4)
                    SXZ(J1J + jI, 2) = SXZ(j2, 1 + j2I * 4)
                    SXZ(J1J + jI, 3) = SXZ(j2, 3 + j2I * 4)
                    SXZ(J1J + jI, 4) = SXZ(j2, 3 + j2I * 4)
                    If j1 <= JED Then
                        If MsgBox("第" & CStr(jI) & "号拉索端节点都在桥面系上错。是否忽略此错继续执行 ?", MsgBoxStyle.YesNo, "桥梁荷载试验分析系统——BLT") <> MsgBoxResult.Yes Then Exit Function
                    End If
                    If Math.Abs(SXZ(J1J + jI, 1) - SXZ(j1, 1 + p2I * 4)) < Math.Abs(SXZ(J1J + jI, 1) - SXZ(j1, 2 + p2I * 4)) Then
                        SXZ(J1J + jI, 5) = SXZ(j1, 1 + p2I * 4)
                        SXZ(J1J + jI, 6) = SXZ(j1, 1 + p2I * 4)
                        SXZ(J1J + jI, 7) = SXZ(j1, 3 + p2I * 4)
                        SXZ(J1J + jI, 8) = SXZ(j1, 3 + p2I * 4)
                    Else
                        SXZ(J1J + jI, 5) = SXZ(j1, 2 + p2I * 4)
                        SXZ(J1J + jI, 6) = SXZ(j1, 2 + p2I * 4)
                        SXZ(J1J + jI, 7) = SXZ(j1, 4 + p2I * 4)
                        SXZ(J1J + jI, 8) = SXZ(j1, 4 + p2I * 4)
                    End If
                    If ((SXZ(J1J + jI, 1) - SXZ(j1, 1 + p2I * 4)) * _
                        (SXZ(J1J + jI, 1) - SXZ(j1, 2 + p2I * 4))) < 0 Then
                        SXZ(J1J + jI, 5) = 0.5 * (SXZ(j1, 1 + p2I * 4) + SXZ(j1, 2 + p2I * 4))
                        SXZ(J1J + jI, 6) = SXZ(J1J + jI, 5)
                        SXZ(J1J + jI, 7) = 0.5 * (SXZ(j1, 3 + p2I * 4) + SXZ(j1, 4 + p2I * 4))
                        SXZ(J1J + jI, 8) = SXZ(J1J + jI, 7)
                    End If
                End If

                If j1 > JED And j2 > JED Then
                    If MsgBox("第" & CStr(jI) & "号拉索端节点都在非桥面系上错。是否忽略此错继续执行 ?", MsgBoxStyle.YesNo, "桥梁荷载试验分析系统——BLT") <> MsgBoxResult.Yes Then Exit Function
                End If
            Next jI
            '*************** 2、索端坐标已输入，求“控制结点”的号码 ******************
        Else
            ' Coordinate mode: x comes from columns 11 and 13, and absolute height is the grid
            ' value plus LiMianZuoBiao_Z. Both edge columns of each pair start equal and are
            ' spread apart later by the section offset.
            For jI = 1 To JSCB
                fXY(1) = GetFloat(LSDYXX, jI, 11) : fXY(2) = GetFloat(LSDYXX, jI, 13)  '用户输入
                Y(1) = GetFloat(LSDYXX, jI, 12) + LiMianZuoBiao_Z(LXJH, fXY(1))     '全面系坐标
                Y(2) = GetFloat(LSDYXX, jI, 14) + LiMianZuoBiao_Z(LXJH, fXY(2))
                SXZ(J1J + jI, 1) = fXY(1) : SXZ(J1J + jI, 2) = fXY(1) '5向+Z
                SXZ(J1J + jI, 5) = fXY(2) : SXZ(J1J + jI, 6) = fXY(2) '（XYZ坐标系）
                SXZ(J1J + jI, 3) = Y(1) : SXZ(J1J + jI, 4) = Y(1)    '3向+高程
                SXZ(J1J + jI, 7) = Y(2) : SXZ(J1J + jI, 8) = Y(2)    '（XYZ坐标系）
            Next jI

            ' With Option2, each end is snapped to the nearest node by plane distance over nodes
            ' 1..JL0, using the coordinates JDZBJS writes into XY. That node number replaces JEOR
            ' column 1 or 2.
            If Option2.Checked = True Then
                Call JDZBJS(XY)
                For jI = 1 To JSCB
                    For j = 0 To 1
                        dist = 9999999
                        For k = 1 To JL0
                            nodeDistance = Math.Sqrt((XY(k, 1) - SXZ(J1J + jI, 1 + j * 4)) * (XY(k, 1) - SXZ(J1J + jI, 1 + j * 4)) + _
                                (XY(k, 2) - SXZ(J1J + jI, 3 + j * 4)) * (XY(k, 2) - SXZ(J1J + jI, 3 + j * 4)))
                            If dist > nodeDistance Then
                                dist = nodeDistance : k0 = k
                            End If
                        Next k
                        JEOR(J1J + jI, 1 + j) = k0
                    Next j
                Next jI

            End If
        End If

        ' Z0 holds TKZ(0) from SectionCoordinate for every section, and it drives the edge offset
        ' below.
        ReDim Z0(JS0)
        For jI = 1 To JS0
            SectionCoordinate(jI, 1)
            Z0(jI) = TKZ(0)
        Next jI

        ' Each edge pair is moved half of Z0 to either side of the cable axis, perpendicular to
        ' the direction given by Angle_p1_p2. For example, bb = 0 and Z0 = 0.4 leave x unchanged
        ' and move the heights by +0.2 and -0.2.
        For jI = 1 To JSCB    '截面z坐标偏移
            bb = Angle_p1_p2(SXZ(J1J + jI, 1), SXZ(J1J + jI, 3), SXZ(J1J + jI, 5), SXZ(J1J + jI, 7))
            SXZ(J1J + jI, 1) = SXZ(J1J + jI, 1) - 0.5 * Math.Sin(bb) * Z0(JEOR(J1J + jI, 3))
            SXZ(J1J + jI, 2) = SXZ(J1J + jI, 2) + 0.5 * Math.Sin(bb) * Z0(JEOR(J1J + jI, 3))
            SXZ(J1J + jI, 3) = SXZ(J1J + jI, 3) + 0.5 * Math.Cos(bb) * Z0(JEOR(J1J + jI, 3))
            SXZ(J1J + jI, 4) = SXZ(J1J + jI, 4) - 0.5 * Math.Cos(bb) * Z0(JEOR(J1J + jI, 3))

            SXZ(J1J + jI, 5) = SXZ(J1J + jI, 5) - 0.5 * Math.Sin(bb) * Z0(JEOR(J1J + jI, 3))
            SXZ(J1J + jI, 6) = SXZ(J1J + jI, 6) + 0.5 * Math.Sin(bb) * Z0(JEOR(J1J + jI, 3))
            SXZ(J1J + jI, 7) = SXZ(J1J + jI, 7) + 0.5 * Math.Cos(bb) * Z0(JEOR(J1J + jI, 3))
            SXZ(J1J + jI, 8) = SXZ(J1J + jI, 8) - 0.5 * Math.Cos(bb) * Z0(JEOR(J1J + jI, 3))
        Next jI
        ' The accepted state becomes the new restore point before it is saved.
        BackupEle()

        Enterexit = True
        SAVEBAK()
        Exit Function
L0:
        ' Any runtime error in the commit rolls the arrays back to the last BackupEle.
        RestoreEle()
        MsgBox("输入数据有误 !", MsgBoxStyle.OkOnly, "桥梁荷载试验分析系统——BLT")
    End Function
    Private Sub OkClick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Ok.Click
        HotKey(Keys.E)
    End Sub
    Private Sub HotKey(ByRef KeyCode As Integer)
        ' Every action routed here marks the page as changed, including help and restore.
        is_Change_Data = True
        MainForm.is_Change_Data = is_Change_Data

        Dim I As Object
        Dim frmXgl As XGL
        Dim frmFuzhi As Fuzhi
        Dim str1 As String

        ' Code 0 opens the XGL bulk editor for column col across rows 1..row. Ltemp carries the
        ' values to the dialog and back, and CW and ww = 3 are set before it is shown.
        If KeyCode = 0 Then
            ReDim Ltemp(row)
            For I = 0 To row - 1
                Ltemp(I) = CDbl(GetText(LSDYXX, I + 1, col))
            Next
            CW = LSDYXX.Columns.Item(col).HeaderCell.Value & "(拉索单元" & (DanYuanShow - JE0 + JSCB) & ")"
            frmXgl = New XGL
            ww = 3

            frmXgl.ShowDialog()

            For I = 0 To row - 1
                ' Columns below 7 and columns 15 and 16 hold integers or plain values and are
                ' written back raw. Every other column is formatted to three decimals.
                If ((col < 7) Or (col = 15) Or (col = 16)) Then
                    SetText(LSDYXX, I + 1, col, CStr(Ltemp(I)))
                Else
                    SetText(LSDYXX, I + 1, col, Format(Ltemp(I), "0.000"))
                End If
            Next
            Label1.Focus()
            Exit Sub
        End If

        If KeyCode = Keys.I Then
            AddGridline(LSDYXX)
            Label1.Focus()
            ' Text1 follows the row count, so the next Enterexit sees the change and calls
            ' DanyuanxinxiChange.
            Text1.Text = LSDYXX.RowCount
        End If
        If KeyCode = Keys.D Then
            DelGridline(LSDYXX)
            Label1.Focus()
            Text1.Text = LSDYXX.RowCount
        End If

        If KeyCode = Keys.C Then '复制
            ' Copying needs valid committed data. The grid is reloaded afterwards because Fuzhi
            ' can change the arrays.
            If Enterexit() = False Then Exit Sub
            ww = 3
            frmFuzhi = New Fuzhi

            frmFuzhi.ShowDialog()

            PictureNew = True
            PictureNewPM = True
            FormLoad()
        End If

        If KeyCode = Keys.E Then   '确定
            ' On success the grid is reloaded from the arrays, which shows any derived nodes or
            ' coordinates, and the flag is cleared.
            If Enterexit() = True Then
                FormLoad()
                BackupEle()
                is_Change_Data = False
                MainForm.ReDraw()
                MsgBox("当前页面数据已经保存 !", MsgBoxStyle.OkOnly, "桥梁荷载试验分析系统——BLT")
            End If
        End If

        If KeyCode = Keys.F Then  '还原
            ' Answering No keeps the current data. Yes restores the last BackupEle state and
            ' reloads the grid.
            If MsgBox("是否确定还原本页面数据？", MsgBoxStyle.YesNo, "桥梁荷载试验分析系统——BLT") = MsgBoxResult.No Then Exit Sub
            RestoreEle()
            PictureNew = True
            PictureNewPM = True
            FormLoad()
        End If

        If KeyCode = Keys.F1 Then
            ' BLT.chm is looked up in the executable's folder and opened at the keyword index.
            str1 = System.IO.Path.GetDirectoryName(Application.ExecutablePath) + "\BLT.chm"
            Help.ShowHelp(Command3, str1, HelpNavigator.KeywordIndex, "拉索单元信息")   'KeyWord为拉索单元信息
        End If

    End Sub
    Private Sub DanyuanxinxiChange()
        On Error Resume Next
        Dim mm, I, k, LJC, J1N, J1, j As Integer
        Dim str(4) As String

        ' The new cable count must lie in 0..1999. Outside that range the arrays are left
        ' untouched.
        If CInt(Text1.Text) < 0 Or CInt(Text1.Text) >= 2000 Then
            str(0) = "非桥面系单元数 "
            str(1) = CStr(CInt(Text1.Text))
            str(2) = " 不得超出系统容许值范围 0 ～ "
            str(3) = CStr(2000)
            str(4) = "，请调整 ！"
            MsgBox(str(0) & str(1) & str(2) & str(3) & str(4), MsgBoxStyle.OkOnly, "桥梁荷载试验分析系统——BLT")
            Exit Sub
        End If
        ' For example, JE0 = 120, JSCB = 20 and a new count of 25 give J1N = 100 and LJC = 5, so
        ' JE0 becomes 125.
        J1N = JE0 - JSCB    '已输入的数据元数
        LJC = CInt(Text1.Text) - JSCB  '改变的数据元数
        JSCB = CInt(Text1.Text)
        JE0 = JE0 + LJC  '单元总数
        ' ReDim without Preserve clears these arrays. The elements before the cables are copied
        ' back from JEORB2 and SXZB2, and the cable rows are refilled from the grid by Enterexit.
        ReDim JEOR(JE0, 6) ' 重新确定控制结点数组大小
        ReDim SXZ(JE0 + JLB, 8)   '节点坐标
        ReDim SSCL(JSCB)
        ReDim LSDYXXI(JSCB)
        ReDim LSDYXXD(JSCB, 4)

        For J1 = 1 To J1N   ' 复制数据
            For j = 1 To 6
                JEOR(J1, j) = JEORB2(J1, j)
            Next j
        Next J1
        For J1 = 1 To J1N
            For j = 1 To 8
                SXZ(J1, j) = SXZB2(J1, j)
            Next j
        Next J1
        ' The last JLB SXZ rows follow the elements and are shifted by LJC, so they stay at the
        ' end.
        For J1 = JE1 - JLB + 1 To JE1
            For j = 1 To 8
                SXZ(J1 + LJC, j) = SXZB2(J1, j)
            Next j
        Next J1

        ' JE1 is kept equal to the new element count plus JLB.
        JE1 = JE0 + JLB
        '************************拉索工况表数据变化时，界面布置 2002.10.11*********************
        mm = LSDYXX.RowCount
        LSDYXX.RowCount = JSCB
        If mm < JSCB Then
            For I = mm + 1 To JSCB
                SetText(LSDYXX, I, 0, FORMATI(I, 5))
                SetText(LSDYXX, I, 1, JEOR(1, 2))
                SetText(LSDYXX, I, 2, JEOR(JED + 1, 1))
                SetText(LSDYXX, I, 5, Format(0, "0.000"))
                SetText(LSDYXX, I, 6, 1)
                For k = 3 To 4
                    SetText(LSDYXX, I, k, 1)
                Next k
                For k = 7 To 10
                    SetText(LSDYXX, I, k, 0)
                Next k
                SetText(LSDYXX, I, 11, Format(SXZ(1, 5), "0.000"))
                SetText(LSDYXX, I, 12, Format(SXZ(1, 7) - LiMianZuoBiao_Z(LXJH, SXZ(1, 5)), "0.000"))
                SetText(LSDYXX, I, 13, Format(SXZ(JED + 1, 1), "0.000"))
                SetText(LSDYXX, I, 14, Format(SXZ(JED + 1, 3) - LiMianZuoBiao_Z(LXJH, SXZ(JED + 1, 1)), "0.000"))
                SetText(LSDYXX, I, 15, 1)
                SetText(LSDYXX, I, 16, JED + FJED + I)
            Next I
        End If
        ' DanYuanShow is cleared because the previous element number may no longer point to a
        ' cable after resizing.
        DanYuanShow = 0
    End Sub

    Private Sub LSDYXX_CellClick1(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles LSDYXX.CellClick
        On Error Resume Next
        ' With no cable rows there is no element to show.
        If JSCB < 1 Then Exit Sub

        DanYuanShow = LSDYXX.CurrentRow.Index + JE0 - JSCB + 1

        ' The status bar shows the midpoint of each edge pair, matching what the grid displays
        ' before the height correction.
        MainForm.ToolStripStatusLabel.Text = CStr(DanYuanShow) & "单元坐标：" & _
        "x1=" & Format(0.5 * (SXZ(DanYuanShow, 1) + SXZ(DanYuanShow, 2)), "0.000") & _
        ",y1=" & Format(0.5 * (SXZ(DanYuanShow, 3) + SXZ(DanYuanShow, 4)), "0.000") & _
        ",x2=" & Format(0.5 * (SXZ(DanYuanShow, 5) + SXZ(DanYuanShow, 6)), "0.000") & _
        ",y2=" & Format(0.5 * (SXZ(DanYuanShow, 7) + SXZ(DanYuanShow, 8)), "0.000")

        col = e.ColumnIndex   '焦点所在列号
        Currentrowindex = e.RowIndex '焦点控件所在行号
        MainForm.ReDraw()

        ElementWeb0(DanYuanShow)
        MainForm.SectionIni()
    End Sub

    Private Sub LSDYXX_CellDoubleClick1(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles LSDYXX.CellDoubleClick
        ' row limits the bulk edit to the current cable count. col still holds the column recorded
        ' by the CellClick that precedes the double-click.
        row = CInt(Text1.Text)
        If col > 0 And col < 16 Then HotKey(0)
    End Sub

    Private Sub LSDYXX_CellValueChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles LSDYXX.CellValueChanged
        ' ModelYN is set on any cell edit, including values written by FormLoad and by pasting.
        ModelYN = True
    End Sub

    Private Sub LSDYXX_KeyDown1(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles LSDYXX.KeyDown
        ' Alt opens the bulk editor for the current column, the same as a double-click. Columns 0
        ' and 16 are excluded.
        If e.Alt Then  'Alt 键表示复制
            row = CInt(Text1.Text)
            If (col > 0 And col < 16) Then HotKey(0)
        End If
        is_Change_Data = True
        MainForm.is_Change_Data = is_Change_Data
    End Sub

    Private Sub LSDYXX_KeyUp1(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles LSDYXX.KeyUp
        ' KeyUp fires after the grid has already moved.
        If e.KeyCode = Keys.Down Or e.KeyCode = Keys.Up Then
            ' The selected row is converted to its element number the same way as in CellClick.
            DanYuanShow = sender.CurrentRow.Index + JE0 - JSCB + 1
            MainForm.ToolStripStatusLabel.Text = CStr(DanYuanShow) & "单元坐标：" & _
            "x1=" & Format(0.5 * (SXZ(DanYuanShow, 1) + SXZ(DanYuanShow, 2)), "0.000") & _
            ",y1=" & Format(0.5 * (SXZ(DanYuanShow, 3) + SXZ(DanYuanShow, 4)), "0.000") & _
            ",x2=" & Format(0.5 * (SXZ(DanYuanShow, 5) + SXZ(DanYuanShow, 6)), "0.000") & _
            ",y2=" & Format(0.5 * (SXZ(DanYuanShow, 7) + SXZ(DanYuanShow, 8)), "0.000")
            MainForm.ReDraw()
            ElementWeb0(DanYuanShow)
            MainForm.SectionIni()
        End If

        If e.KeyCode = Keys.Right Or e.KeyCode = Keys.Left Then
            col = sender.CurrentCell.ColumnIndex

        End If
    End Sub

    Private Sub Command2Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Command2.Click
        '复原
        HotKey(Keys.F)
    End Sub

    Private Sub CmsCopyClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmsCopy.Click
        ' Copies the selected cells in the grid's clipboard format, which Excel can paste.
        Clipboard.SetDataObject(LSDYXX.GetClipboardContent)
    End Sub

    Private Sub CmsPasteClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmsPaste.Click
        CmsPasteDo()
    End Sub

    Private Sub CmsPasteDo()
        Dim i, j As Integer
        Dim LinArray() As String
        Dim ClipBoardString As String
        Dim ClipBoardStringArray() As String
        Dim StartRow As Integer
        Dim StartCol As Integer
        ClipBoardString = Windows.Forms.Clipboard.GetText

        ' Splitting on CR leaves an LF at the start of each following line and a lone LF as the
        ' last item when the text ends with CRLF. That trailing item is removed here.
        ClipBoardStringArray = ClipBoardString.Split(vbCr)
        If ClipBoardStringArray(ClipBoardStringArray.Length - 1) = vbLf Then
            ReDim Preserve ClipBoardStringArray(ClipBoardStringArray.Length - 2)
        End If

        With LSDYXX
            ' Nothing is pasted when no cell is selected.
            If .GetCellCount(DataGridViewElementStates.Selected) > 0 Then
                Dim mostright, mostbottom As Integer
                mostbottom = .RowCount
                mostright = .ColumnCount
                StartRow = mostbottom
                StartCol = mostright

                'Calc the top and left of Selection
                For i = 0 To .SelectedCells.Count - 1
                    If StartRow > .SelectedCells.Item(i).RowIndex Then
                        StartRow = .SelectedCells.Item(i).RowIndex
                    End If
                    If StartCol > .SelectedCells.Item(i).ColumnIndex Then
                        StartCol = .SelectedCells.Item(i).ColumnIndex
                    End If
                Next
                ' Cells falling past the last row or column are skipped. For example,
                ' "1\t2\r\n3\t4\r\n" pasted at row 2, column 5 fills rows 2–3 and columns 5–6.
                For i = 0 To ClipBoardStringArray.Length - 1
                    LinArray = ClipBoardStringArray(i).TrimStart(ControlChars.Lf).Split(vbTab)
                    For j = 0 To LinArray.Length - 1
                        If ((j + StartCol < mostright) And (i + StartRow < mostbottom)) Then
                            .Item(j + StartCol, i + StartRow).Value = LinArray(j)
                        End If
                    Next j
                Next i
            End If
        End With
    End Sub
End Class
