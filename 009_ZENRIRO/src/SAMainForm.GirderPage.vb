' Handles the girder page of the main form: steel box girder segment data is entered, checked and
' shown here, the segment grid for the other layout mode is sized, and the whole-bridge build is
' run. Segment data lives in GangXiangLiangData.arrGangxiangID, indexed by the number shown in
' JJLcbBianhao. arrRecordGangxiangID marks which numbers have passed saveGXLInfo. The number combo
' saves on mouse-down and loads on selection change, so leaving a segment stores it and entering
' one reloads it. A count entered in JJLtbLiangduan sizes either the grid or the segment arrays,
' and it must be set before any segment can be saved. Save buttons check the marks and set flags
' that later steps read, and the whole-bridge button writes a temporary SBA file, reads it back
' for drawing and deletes it.
Option Explicit On

Imports System.Math
Imports System.IO
Partial Public Class SAMainForm
    Inherits Form

    '保存梁段信息
    Public Sub saveGXLInfo()
        ' The flag starts false so callers such as JJLbtnSaveJieduan_Click see a failure on every
        ' early exit; only the last line of the method sets it true.
        b_saveGXLInfo = False

        ' Both combos must be filled first: the segment number indexes the data arrays, and an
        ' empty combo would make CInt fail on empty text.
        If JJLcbBianhao.Items.Count = 0 Then
            MsgBox("没有可用编号，请输入梁段数回车生成梁段数!", vbOKOnly, drawpicture.TileName)
            Exit Sub
        End If

        If JJLcbKuashu.Items.Count = 0 Then
            MsgBox("没有跨数!", vbOKOnly, drawpicture.TileName)
            Exit Sub
        End If


        ' Fields are written one by one before later checks run, so a failed save can leave some
        ' of them changed. Only the mark, cleared here and set again at the end, records the
        ' segment as complete.
        arrRecordGangxiangID(CInt(JJLcbBianhao.Text)) = 0
        GangXiangLiangData.arrGangxiangID(CInt(JJLcbBianhao.Text)).cailiaoid = JJLcbCailiaohao.Text

        If JJLtbName.Text = "" Then
            MsgBox("梁段名称不能为空!", vbOKOnly, drawpicture.TileName)
            Exit Sub
        Else
            GangXiangLiangData.arrGangxiangID(CInt(JJLcbBianhao.Text)).Name = JJLtbName.Text
        End If

        Try
            GangXiangLiangData.arrGangxiangID(CInt(JJLcbBianhao.Text)).danweizhong = Convert.ToDouble(JJLtbZhongliang.Text)
            If Convert.ToDouble(JJLtbZhongliang.Text) <= 0 Then
                MsgBox("单位长度重量必须大于0!", vbOKOnly, drawpicture.TileName)
                Exit Sub
            End If
        Catch ex As Exception
            MsgBox("单位长度重量格式输入有误!", vbOKOnly, drawpicture.TileName)
            Exit Sub
        End Try

        If JJLckjiemian.Checked = True Then
            GangXiangLiangData.arrGangxiangID(CInt(JJLcbBianhao.Text)).b_introtype = True
            ' The girder section must exist and JiSuanJieMianNeiYuan must return 1 for it, while
            ' the diaphragm section checked further down must return something other than 1, so
            ' one section number cannot pass for both roles.
            If JJLcbjiemianhao.Text = "" OrElse JieMianData.JiSuanJieMianNeiYuan(Convert.ToInt32(JJLcbjiemianhao.Text)) <> 1 Then
                MsgBox("梁截面不符合要求，请更改!", vbOKOnly, drawpicture.TileName)
                Exit Sub
            End If
            GangXiangLiangData.arrGangxiangID(CInt(JJLcbBianhao.Text)).arrInfo(0) = JJLcbjiemianhao.Text
            If JJLtbgebanbuzhi.Text = "" Then
                MsgBox("横隔板布置不能为空!", vbOKOnly, drawpicture.TileName)
                Exit Sub
            End If
            Dim strbuzhi As String
            Dim tempnumber As Integer
            Dim tempcount As Integer
            Dim cnt As Integer
            Dim tstrbuzhi() As String
            Dim tempHGBbuzhi1 As Integer
            Dim g As Integer
            Dim tempbuzhi As String()
            Dim tempHGBbuzhi2 As Double
            Try
                strbuzhi = JJLtbgebanbuzhi.Text
                tempnumber = 0
                tempHGBbuzhi1 = 0
                tempcount = Len(strbuzhi)
                tstrbuzhi = strbuzhi.Split(","c)
                For g = 0 To tstrbuzhi.Length - 1
                    If tstrbuzhi(g).Contains("@") Then
                        tempbuzhi = tstrbuzhi(g).Split("@"c)
                        If tempbuzhi.Length <> 2 Then
                            MsgBox("钢箱梁横隔板布置格式输入错误!", vbOKOnly, drawpicture.TileName)
                            Exit Sub
                        End If
                        ' A count of zero or less skips this loop, so the distance part of such a
                        ' token is never converted.
                        For cnt = 0 To Convert.ToInt32(tempbuzhi(0)) - 1
                            tempHGBbuzhi2 = Convert.ToDouble(tempbuzhi(1))

                        Next
                    Else
                        tempHGBbuzhi2 = Convert.ToDouble(tstrbuzhi(g))
                    End If

                Next
            Catch ex As Exception
                MsgBox("钢箱梁横隔板布置格式输入错误!", vbOKOnly, drawpicture.TileName)
                Exit Sub
            End Try

            If JJLgebanhoudu.Text = "" Then
                MsgBox("横隔板厚度不能为空!", vbOKOnly, drawpicture.TileName)
                Exit Sub
            End If

            Dim JJLtempHGBhoudu As Double
            Try
                JJLtempHGBhoudu = Convert.ToDouble(JJLgebanhoudu.Text)
            Catch ex As Exception
                MsgBox("横隔板厚度只能是数值!", vbOKOnly, drawpicture.TileName)
                Exit Sub
            End Try

            ' The layout and thickness are stored as the text entered, once both have passed their
            ' checks.
            GangXiangLiangData.arrGangxiangID(CInt(JJLcbBianhao.Text)).arrInfo(1) = JJLtbgebanbuzhi.Text
            GangXiangLiangData.arrGangxiangID(CInt(JJLcbBianhao.Text)).arrInfo(2) = JJLgebanhoudu.Text


            If JJLHGBjiemianhao.Text = "" OrElse JieMianData.JiSuanJieMianNeiYuan(Convert.ToInt32(JJLHGBjiemianhao.Text)) = 1 Then
                MsgBox("横隔板截面不符合要求，请更改!", vbOKOnly, drawpicture.TileName)
                Exit Sub
            End If
            GangXiangLiangData.arrGangxiangID(CInt(JJLcbBianhao.Text)).arrInfo(3) = JJLHGBjiemianhao.Text


        Else
            ' Without the section check box, the segment needs a section number greater than zero
            ' already in arrInfo(0), set before this save; this branch writes nothing to arrInfo.
            GangXiangLiangData.arrGangxiangID(CInt(JJLcbBianhao.Text)).b_introtype = False
            If GangXiangLiangData.arrGangxiangID(CInt(JJLcbBianhao.Text)).arrInfo(0) <= 0 Then
                MsgBox("请先生成钢箱梁截面或用截面横隔板描述!", vbOKOnly, drawpicture.TileName)
                Exit Sub
            End If

        End If
        ' The mark now equals its own index, and that equality is what JJLbtnSaveJieduan_Click and
        ' the selection handler test for.
        arrRecordGangxiangID(CInt(JJLcbBianhao.Text)) = JJLcbBianhao.Text
        b_saveGXLInfo = True

    End Sub

    '显示梁段信息
    Private Sub showGXLInfo()
        ' With Resume Next, a failing line is skipped and the rest still runs, so a missing or
        ' out-of-range stored value leaves that control as it was.
        On Error Resume Next
        ' The stored grade text is mapped to a list position; a grade not in the table gives 0,
        ' the first entry.
        JJLcbCailiaohao.SelectedIndex = gxlcailiaoID(GangXiangLiangData.arrGangxiangID(CInt(JJLcbBianhao.Text)).cailiaoid)
        JJLtbName.Text = GangXiangLiangData.arrGangxiangID(CInt(JJLcbBianhao.Text)).Name
        JJLtbZhongliang.Text = GangXiangLiangData.arrGangxiangID(CInt(JJLcbBianhao.Text)).danweizhong
        If GangXiangLiangData.arrGangxiangID(CInt(JJLcbBianhao.Text)).b_introtype = True Then
            JJLckjiemian.Checked = True
            ' Section numbers are stored 1-based and the combo lists them from 1, so the index is
            ' one less: section 3 selects index 2.
            JJLcbjiemianhao.SelectedIndex = Convert.ToInt32(GangXiangLiangData.arrGangxiangID(CInt(JJLcbBianhao.Text)).arrInfo(0) - 1)
            JJLtbgebanbuzhi.Text = GangXiangLiangData.arrGangxiangID(CInt(JJLcbBianhao.Text)).arrInfo(1)
            JJLgebanhoudu.Text = GangXiangLiangData.arrGangxiangID(CInt(JJLcbBianhao.Text)).arrInfo(2)
            JJLHGBjiemianhao.SelectedIndex = Convert.ToInt32(GangXiangLiangData.arrGangxiangID(CInt(JJLcbBianhao.Text)).arrInfo(3) - 1)
        Else
            JJLckjiemian.Checked = False
        End If

    End Sub
    '获取梁段的材料代码
    Private Function gxlcailiaoID(ByVal id As String) As Integer
        ' Each of the four known grades maps to a fixed position that must match the order of
        ' items in JJLcbCailiaohao.
        gxlcailiaoID = 0
        Select Case id
            Case "Q235"
                gxlcailiaoID = 0
            Case "Q345"
                gxlcailiaoID = 1
            Case "Q390"
                gxlcailiaoID = 2
            Case "Q420"
                gxlcailiaoID = 3
        End Select
        Return gxlcailiaoID
    End Function

    '保存梁段信息
    Private Sub JJLcbBianhao_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles JJLcbBianhao.MouseDown
        ' Mouse-down fires before the dropdown changes the selection, so the segment being left is
        ' saved under its own number; an invalid entry only shows a message and leaves its mark
        ' cleared.
        saveGXLInfo()

    End Sub

    '显示梁段信息
    Private Sub JJLcbBianhao_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles JJLcbBianhao.SelectedIndexChanged

        ' Only the name is cleared. An unsaved segment therefore shows a blank name, while the
        ' other fields keep the values of the last segment shown.
        JJLtbName.Text = ""


        ' A segment is loaded only if its mark equals its number, meaning its last save finished.
        If arrRecordGangxiangID(CInt(JJLcbBianhao.Text)) = JJLcbBianhao.Text Then
            showGXLInfo()
        End If

        ZongTi.cbText = CInt(JJLcbBianhao.Text)

    End Sub


    '保存钢梁类型信息
    Private Sub JJLbtnSaveJieduan_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles JJLbtnSaveJieduan.Click
        ' The current segment is saved first, and then every number from 1 to the item count is
        ' checked. With 3 segments where only 1 and 3 are marked, the message lists "2,".
        If JJLcbBianhao.Items.Count <= 0 Then
            MsgBox("请增加钢梁类型数", vbOKOnly, drawpicture.TileName)
            Exit Sub
        End If

        Dim strError As String
        b_jieduanbaocun = False

        saveGXLInfo()
        If b_saveGXLInfo = False Then
            Exit Sub
        End If

        strError = ""

        For i As Integer = 1 To JJLcbBianhao.Items.Count
            If arrRecordGangxiangID(i) <> i Then
                strError = strError & i & ","
            End If
        Next

        If strError <> "" Then
            MsgBox("钢箱梁的梁段" & strError & "未填写!", vbOKOnly, drawpicture.TileName)
        Else
            MsgBox("全桥钢箱梁节段信息保存成功!", vbOKOnly, drawpicture.TileName)
            ' Both flags are set only when every segment is marked; any gap leaves b_jieduanbaocun
            ' false, as cleared above.
            b_jieduanbaocun = True
            b_changetypecount = True
        End If

    End Sub


    Private Sub JJLbtnHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles JJLbtnHelp.Click
        Dim strHelpFile As String
        ' The help file is looked up beside the executable and opened at its keyword index for
        ' this page's topic.
        strHelpFile = Path.GetDirectoryName(Application.ExecutablePath) & "\ZENRIRO.chm"
        Help.ShowHelp(JJLbtnHelp, strHelpFile, HelpNavigator.KeywordIndex, "加劲梁布置信息")
    End Sub

    '下拉列表框布置方式的选择
    Private Sub JJLcbType_SelectedIndexChanged_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles JJLcbType.SelectedIndexChanged
        ' Both pages are removed and then one is added back, so only one page is shown: mode 0
        ' shows JJLtbpg2 with a segment count, and any other mode shows JJLtbpg1 with a count of
        ' segment types.
        If JJLcbType.SelectedIndex = 0 Then
            Label8.Text = "节段数"
            JJLtbc.TabPages.Remove(JJLtbpg1)
            JJLtbc.TabPages.Remove(JJLtbpg2)
            JJLtbc.TabPages.Add(JJLtbpg2)

        Else
            Label8.Text = "节段类型数"
            JJLtbc.TabPages.Remove(JJLtbpg1)
            JJLtbc.TabPages.Remove(JJLtbpg2)
            JJLtbc.TabPages.Add(JJLtbpg1)

        End If
    End Sub

    '下拉列表框左右布置方式的选择
    Private Sub JJLcbYouliang_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles JJLcbYouliang.SelectedIndexChanged
        ' Index 0 enables layout input. Any other choice forces the layout type back to 0, which
        ' fires the tab handler above, then empties the grid, sets the count to 0 and disables the
        ' inputs.
        If JJLcbYouliang.SelectedIndex = 0 Then
            JJLcbType.Enabled = True
            JJLtbPianyijuli.Enabled = True
            JJLtbLiangduan.Enabled = True
            JJLtbc.Enabled = True
        Else
            JJLcbType.SelectedIndex = 0
            JJLdgv1.Rows.Clear()
            JJLtbLiangduan.Text = 0
            JJLcbType.Enabled = False
            JJLtbPianyijuli.Enabled = False
            JJLtbLiangduan.Enabled = False
            JJLtbc.Enabled = False
        End If
    End Sub


    '梁段文本框的键盘按下信息事件
    Private Sub JJLtbLiangduan_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles JJLtbLiangduan.KeyDown
        Dim i As Integer

        ' Only Enter applies the count, which must be from 1 to 100. A non-integer entry, or a
        ' span count that is not a number, ends in the Catch message.
        If e.KeyCode = Keys.Enter Then
            Dim nuRow As Integer
            Dim iuRow As Integer
            Dim JJL_LD As Integer
            Try
                JJL_LD = Convert.ToInt32(JJLtbLiangduan.Text)
                If JJL_LD <= 0 Or JJL_LD > 100 Then
                    MsgBox("节段数只能在1~100之间!", vbOKOnly, drawpicture.TileName)
                    Exit Sub
                End If

                If JJLcbType.SelectedIndex = 0 Then
                    nuRow = JJLdgv1.RowCount
                    ' An empty grid gets JJL_LD numbered rows with "0" in columns 1 to 7.
                    If nuRow = 0 Then
                        For i = 1 To JJL_LD
                            JJLdgv1.Rows.Add()
                            JJLdgv1.Rows(i - 1).Cells(0).Value() = i
                            READWRITE.SetText(JJLdgv1, i, 0, i)
                            READWRITE.SetText(JJLdgv1, i, 1, "0")
                            READWRITE.SetText(JJLdgv1, i, 2, "0")
                            READWRITE.SetText(JJLdgv1, i, 3, "0")
                            READWRITE.SetText(JJLdgv1, i, 4, "0")
                            READWRITE.SetText(JJLdgv1, i, 5, "0")
                            READWRITE.SetText(JJLdgv1, i, 6, "0")
                            READWRITE.SetText(JJLdgv1, i, 7, "0")
                        Next
                        ReDim JiaJingLiang.arrKua(CInt(JJLcbKuashu.Text)).arrHunningtu(JJL_LD - 1, 7)
                    Else
                        ' When the grid grows, each new row copies the row above it. Going from 2
                        ' rows to 4, row 3 copies row 2 and row 4 copies row 3.
                        If JJL_LD > nuRow Then
                            For iuRow = nuRow + 1 To JJL_LD
                                JJLdgv1.Rows.Add()
                                JJLdgv1.Rows(iuRow - 1).Cells(0).Value() = iuRow
                                READWRITE.SetText(JJLdgv1, iuRow, 0, iuRow)
                                READWRITE.SetText(JJLdgv1, iuRow, 1, JJLdgv1.Rows(iuRow - 2).Cells(1).Value.ToString)
                                READWRITE.SetText(JJLdgv1, iuRow, 2, JJLdgv1.Rows(iuRow - 2).Cells(2).Value.ToString)
                                READWRITE.SetText(JJLdgv1, iuRow, 3, JJLdgv1.Rows(iuRow - 2).Cells(3).Value.ToString)
                                READWRITE.SetText(JJLdgv1, iuRow, 4, JJLdgv1.Rows(iuRow - 2).Cells(4).Value.ToString)
                                READWRITE.SetText(JJLdgv1, iuRow, 5, JJLdgv1.Rows(iuRow - 2).Cells(5).Value.ToString)
                                READWRITE.SetText(JJLdgv1, iuRow, 6, JJLdgv1.Rows(iuRow - 2).Cells(6).Value.ToString)
                                READWRITE.SetText(JJLdgv1, iuRow, 7, JJLdgv1.Rows(iuRow - 2).Cells(7).Value.ToString)
                            Next
                        ElseIf JJL_LD = nuRow Then
                            Return
                        Else
                            ' Rows are removed from the end. Going from 5 rows to 3 removes index
                            ' 4 and then index 3.
                            For i = 1 To nuRow - JJL_LD
                                JJLdgv1.Rows.RemoveAt(nuRow - i)
                            Next
                        End If
                        ' ReDim without Preserve drops this span's earlier contents and gives one
                        ' row per segment by 8 columns, matching the grid.
                        ReDim JiaJingLiang.arrKua(CInt(JJLcbKuashu.Text)).arrHunningtu(JJL_LD - 1, 7)
                    End If

                Else
                    ' Preserve keeps data for numbers still in range when the type count changes;
                    ' index 0 is never used, because numbers run from 1 to JJL_LD.
                    ReDim Preserve arrRecordGangxiangID(JJL_LD)
                    ReDim Preserve GangXiangLiangData.arrGangxiangID(JJL_LD)
                    ReDim Preserve GangXiangLiangData.arrDaiLeiGangLiang(JJL_LD)
                    JJLcbBianhao.Items.Clear()

                    For j As Integer = 1 To JJL_LD
                        JJLcbBianhao.Items.Add(j)

                        '梁段信息数组的初始化
                        ReDim Preserve GangXiangLiangData.arrGangxiangID(j).arrInfo(3)

                    Next
                    ' Selecting index 0 fires the selection handler, which loads segment 1 if it
                    ' is marked.
                    JJLcbBianhao.SelectedIndex = 0
                    ZongTi.cbCount = JJLcbBianhao.Items.Count
                    ZongTi.cbText = 1

                End If

            Catch ex As Exception
                MsgBox("节段数输入格式不正确!", vbOKOnly, drawpicture.TileName)
                Exit Sub
            End Try

        End If


    End Sub


    '选择梁类型时，截面号的处理
    Private Sub JJLckjiemian_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles JJLckjiemian.CheckedChanged
        Dim tjiemian As Integer
        Dim tHGBjiemian As Integer


        ' The current selections are kept so they can be restored after both section lists are
        ' rebuilt from 1 to READWRITE.JS0; an index that is now out of range leaves the rebuilt
        ' list unselected.
        tjiemian = JJLcbjiemianhao.SelectedIndex
        tHGBjiemian = JJLHGBjiemianhao.SelectedIndex

        Dim js As Integer
        Dim jHGBjiemian As Integer

        If READWRITE.JS0 > 0 Then
            JJLcbjiemianhao.Items.Clear()
            For js = 1 To READWRITE.JS0
                JJLcbjiemianhao.Items.Add(js)
            Next
            If tjiemian < JJLcbjiemianhao.Items.Count Then JJLcbjiemianhao.SelectedIndex = tjiemian

            JJLHGBjiemianhao.Items.Clear()
            For jHGBjiemian = 1 To READWRITE.JS0
                JJLHGBjiemianhao.Items.Add(jHGBjiemian)
            Next
            If tHGBjiemian < JJLHGBjiemianhao.Items.Count Then JJLHGBjiemianhao.SelectedIndex = tHGBjiemian

        Else
            ' With no sections defined, the handler returns before the controls below are toggled.
            MsgBox("没有截面号!", vbOKOnly, drawpicture.TileName)
            Exit Sub
        End If


        ' Checked means the segment is described by its section and diaphragm fields in the panel;
        ' unchecked means the separate input dialog is used instead.
        If JJLckjiemian.Checked = True Then
            JJLbtnShuru.Enabled = False
            JJLTableLayoutPanel1.Enabled = True
        Else
            JJLbtnShuru.Enabled = True
            JJLTableLayoutPanel1.Enabled = False
        End If
        ' Any change of description mode means the full save must be repeated.
        b_jieduanbaocun = False

    End Sub


    Private Sub JJLbtnShuru_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles JJLbtnShuru.Click
        ' Any error while creating or showing the dialog gives the message asking for the type
        ' count first.
        On Error GoTo error1
        Dim gangliangjieduan1 As Gangliangjieduan

        gangliangjieduan1 = New Gangliangjieduan
        gangliangjieduan1.ShowDialog()
        Exit Sub

error1:
        MsgBox("请先确定梁类型数 !", vbOKOnly, drawpicture.TileName)
    End Sub

    '测试输入数据
    Private Sub JJLbtnExam_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles JJLbtnExam.Click
        ' Fills the grid with three rows of sample values in layout mode 0; columns 4 and 6 get
        ' different samples when the span count is 2.
        Dim JJL_LD As Integer
        Dim i1 As Integer

        JJLcbYouliang.SelectedIndex = 0

        JJLtbPianyijuli.Text = 0
        JJLtbLiangduan.Text = 3
        JJLcbType.SelectedIndex = 0

        JJL_LD = Convert.ToInt32(JJLtbLiangduan.Text)

        JJLdgv1.Rows.Clear()

        For i1 = 1 To JJL_LD
            JJLdgv1.Rows.Add()
            JJLdgv1.Rows(i1 - 1).Cells(0).Value() = i1
            READWRITE.SetText(JJLdgv1, i1, 0, i1)
            READWRITE.SetText(JJLdgv1, i1, 1, "C20")
            READWRITE.SetText(JJLdgv1, i1, 2, "3")
            READWRITE.SetText(JJLdgv1, i1, 3, "3")
            If CDbl(JJLcbKuashu.Text) = 2 Then
                READWRITE.SetText(JJLdgv1, i1, 4, "10@36")
                READWRITE.SetText(JJLdgv1, i1, 6, "40#0.2,50#0.3,90#0.4,90#0.3,90#0.4")
            Else
                READWRITE.SetText(JJLdgv1, i1, 4, "2@31.6")
                READWRITE.SetText(JJLdgv1, i1, 6, "2#0.2,30#0.3,30#0.4")
            End If
            READWRITE.SetText(JJLdgv1, i1, 5, "4")
            READWRITE.SetText(JJLdgv1, i1, 7, "50.00")
        Next
        ReDim JiaJingLiang.arrKua(CInt(JJLcbKuashu.Text)).arrHunningtu(JJL_LD - 1, 7)
    End Sub


    '钢箱梁信息保存
    Private Sub JJLbtnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles JJLbtnSave.Click
        Dim i1 As Integer
        Dim strError As String
        ' The material combos are reset first, then saveJJLInfo sets saveerr2, and a false value
        ' stops the save here.
        ReValue()
        saveJJLInfo()
        If saveerr2 = False Then Exit Sub

        If ZongTi.typeDuiChen = 1 Then
            showKua()
        End If

        ' Clone makes a new array holding the same elements (a shallow copy), kept as the previous
        ' span data.
        JiaJingLiang.arrOldKua = JiaJingLiang.arrKua.Clone
        strError = ""

        ' There are taCount + 1 spans: with taCount = 2, spans 1 to 3 must all be marked before
        ' b_zhulandiaogan is set.
        For i1 = 1 To ZongTi.taCount + 1
            If arrRecordKua(i1) <> i1 Then
                strError = strError & i1 & ","
            End If
        Next

        If strError = "" Then
            b_zhulandiaogan = True
        Else
            MsgBox(strError & "跨信息还未填", vbOKOnly, drawpicture.TileName)
        End If

    End Sub


    Public Sub ReValue()
        ' Resume Next lets the remaining combos be reset even when one has no items and setting
        ' its index 0 throws.
        On Error Resume Next

        ZLDGcblzhulancailiao.SelectedIndex = 0
        ZLDGcbldiaogancailiao.SelectedIndex = 0
        ZLDGcblkuacopy.SelectedIndex = 0


        ZLDGcbm1zhulancailiao.SelectedIndex = 0
        ZLDGcbm1diaogancailiao.SelectedIndex = 0
        ZLDGcbm1koucailiao.SelectedIndex = 0


        ZLDGcbm2zhulancailiao.SelectedIndex = 0
        ZLDGcbm2diaogancailiao.SelectedIndex = 0
        ZLDGcbm2koucailiao.SelectedIndex = 0


        ZLDGcbm3zhulancailiao.SelectedIndex = 0
        ZLDGcbm3diaogancailiao.SelectedIndex = 0
        ZLDGcbm3koucailiao.SelectedIndex = 0


        ZLDGcbm4zhulancailiao.SelectedIndex = 0
        ZLDGcbm4diaogancailiao.SelectedIndex = 0
        ZLDGcbm4koucailiao.SelectedIndex = 0


        ZLDGcbm5zhulancailiao.SelectedIndex = 0
        ZLDGcbm5diaogancailiao.SelectedIndex = 0
        ZLDGcbm5koucailiao.SelectedIndex = 0

        ZLDGcbrzhulancailiao.SelectedIndex = 0
        ZLDGcbrdiaogancailiao.SelectedIndex = 0
        ZLDGcbrkuacopy.SelectedIndex = 0

    End Sub

    '钢梁布置类型选择
    Private Sub JJLcbType_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' In layout mode 0 the grid is shown; in any other mode it is hidden.
        If JJLcbType.SelectedIndex = 0 Then
            JJLdgv1.Visible = True
        Else
            JJLdgv1.Visible = False
        End If
    End Sub

    '全桥选择按扭
    Private Sub JJLbtnqiaoXZ_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles JJLbtnqiaoXZ.Click
        Dim i As Integer

        ' Span data must save before sections are copied and analysed, and any failing step exits
        ' early, which also skips the copy back at the end.
        saveJJLInfo()
        If saveerr2 = False Then Exit Sub
        i = Convert.ToInt32(JJLcbKuashu.Text)

        Call JieMianData.CopySbaJiemianToAst()

        If JieMianData.AnalyticalSection() = False Then
            Exit Sub
        End If

        ' saveerr3 chooses which builder produces the whole-bridge structure data.
        If saveerr3 = True Then
            If CreateSBAStructure.CreateTotalSBAinfo() = False Then
                Exit Sub
            End If
        Else
            If UnitContrInfo.CreateTotalLiangSBAInfo() = False Then
                Exit Sub
            End If

        End If

        Dim filenumber As Integer
        ' FreeFile returns an unused file number. The file must be closed before OPEN_FILENAME
        ' reads it back through READWRITE.filename.
        filenumber = FreeFile()

        FileOpen(filenumber, Application.StartupPath & "\Quanqiao.SBA", OpenMode.Output, OpenAccess.Write)

        Call READWRITE.WRITEDATAFILE2010(filenumber)

        Dim filename1(0) As Integer
        filename1(0) = filenumber
        FileClose(filename1)


        READWRITE.filename = Application.StartupPath & "\Quanqiao.SBA"
        OPEN_FILENAME()
        ' The preview flag is cleared and a new drawing is requested, and Invalidate makes the
        ' picture box repaint from the data just read.
        yulanflag = False
        drawpicture.PictureNew = True
        JJLpic1.Invalidate()


        ' Sections are copied back and the temporary file is deleted once reading is done.
        Call JieMianData.CopyAstJiemianToSba()
        File.Delete(Application.StartupPath & "\Quanqiao.SBA")


    End Sub

End Class
