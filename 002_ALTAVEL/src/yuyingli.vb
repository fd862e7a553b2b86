' A form that edits reinforcement groups held in shared arrays. GANJIN shows one row per group
' (JTCN, yylpmcsR, JNC0, yylSTR), DAOXIAN2 shows the points of the one group on show
' (GangJinShow), and LIXUE shows the SCAA rows. The points of all groups sit end to end in SCIP
' and JYYL, and group g occupies the slots after the offset LeiJi(g, JNC0) returns, so any change
' in a point count must shift the points of later groups. Grid edits stay in the grids until
' ChangeGangGin writes the shown group back, or until Enterexit writes and checks everything;
' is_Change_Data tracks edits that are still pending. The command buttons and many form shortcuts
' route through HotKey, whose branches pick the target grid from mainprog.ww (10, 20 or 30).
Imports System.IO
Imports mainprog
Public Class yuyingli
    ''' <summary>
    ''' Moves point ip's offset, SCIP(ip, 3), to the other reference edge and toggles JYYL(ip)
    ''' between 0 and 1. It finds the first element whose x range, SXZ columns 1 and 5, contains
    ''' SCIP(ip, 1). It interpolates the two edge heights there and sets the offset to their gap
    ''' minus the old offset. Running it twice restores the original value, because (I − J) − ((I −
    ''' J) − v) = v.
    ''' </summary>
    Public Sub ChangeSCIP(ip As Integer)
      '**************************************************************************************************************
      Dim ipz As Integer, AsixYI As Single, AsixYJ As Single
      For ipz = 1 To JED
          ' The product is zero or negative only when x lies between the element's two end x
          ' values, inclusive, in either order. For example, ends 10 and 20 with x = 12 give
          ' (2)(−8) = −16, so this element matches.
          If (SCIP(ip, 1) - SXZ(ipz, 1)) * (SCIP(ip, 1) - SXZ(ipz, 5)) <= 0 Then
              ' Linear interpolation. With ends 10 and 20 and x = 12 the fraction is 0.2, so
              ' column 3 = 0.5 and column 7 = 1.0 give AsixYI = 0.6. AsixYJ does the same with
              ' columns 4 and 8.
              AsixYI = SXZ(ipz, 3) + (SCIP(ip, 1) - SXZ(ipz, 1)) / (SXZ(ipz, 5) - SXZ(ipz, 1)) * (SXZ(ipz, 7) - SXZ(ipz, 3))
              AsixYJ = SXZ(ipz, 4) + (SCIP(ip, 1) - SXZ(ipz, 1)) / (SXZ(ipz, 5) - SXZ(ipz, 1)) * (SXZ(ipz, 8) - SXZ(ipz, 4))
              ' For example, AsixYI = 0.6, AsixYJ = −1.1 and an old offset of 0.1 give 1.7 − 0.1 =
              ' 1.6, now measured from the other edge.
              SCIP(ip, 3) = AsixYI - AsixYJ - SCIP(ip, 3)
              If JYYL(ip) = 0 Then JYYL(ip) = 1 Else JYYL(ip) = 0
              Exit Sub
          End If
      Next
      ' No element contained x, so the loop left ipz at JED + 1. A point before the first
      ' element's start, or past the last element's end, uses that end element, and the same
      ' formula extrapolates. For any other point ipz stays past JED and the method returns with
      ' nothing changed.
      If SCIP(ip, 1) < SXZ(1, 1) Then ipz = 1
      If SCIP(ip, 1) > SXZ(JED, 5) Then ipz = JED
      If ipz > JED Then Exit Sub
      AsixYI = SXZ(ipz, 3) + (SCIP(ip, 1) - SXZ(ipz, 1)) / (SXZ(ipz, 5) - SXZ(ipz, 1)) * (SXZ(ipz, 7) - SXZ(ipz, 3))
      AsixYJ = SXZ(ipz, 4) + (SCIP(ip, 1) - SXZ(ipz, 1)) / (SXZ(ipz, 5) - SXZ(ipz, 1)) * (SXZ(ipz, 8) - SXZ(ipz, 4))
      SCIP(ip, 3) = AsixYI - AsixYJ - SCIP(ip, 3)
      If JYYL(ip) = 0 Then JYYL(ip) = 1 Else JYYL(ip) = 0
    End Sub
   ''' <summary>
   ''' First writes the group on show (GangJinShow) back from its GANJIN row and the DAOXIAN2 grid
   ''' into the model arrays. Then, if ag &gt;= 0, it shows group ag + 1 (ag is a 0-based grid row).
   ''' It returns False after a message when a cell fails to convert or the typed point count is
   ''' refused. By then the arrays may already hold part of the grid's data.
   ''' </summary>
   Private Function ChangeGangGin(ByVal ag As Integer) As Boolean
        '**************************************************************************************************************
        On Error GoTo L0
        Dim j As Integer
        Dim k As Integer
        Dim ii As Integer
        Dim s2 As Integer
        ' Write-back runs only while a group is on show. Callers set GangJinShow to 0 first when
        ' the grids do not hold that group's edits, as FormLoad and the C branch of HotKey do.
        If GangJinShow > 0 And GangJinShow <= JC0 Then
            ' GANJIN row GangJinShow − 1 holds this group. Column 1 goes to JTCN(, 2), clamped to
            ' 1..JGSY, so with JGSY = 3 a typed 0 becomes 1 and a typed 7 becomes 3.
            JTCN(GangJinShow, 2) = CInt(GANJIN.Item(1, GangJinShow - 1).Value)
            If Not (JTCN(GangJinShow, 2) >= 1) Then JTCN(GangJinShow, 2) = 1
            If JTCN(GangJinShow, 2) > JGSY Then JTCN(GangJinShow, 2) = JGSY
            ' Columns 2 and 3 go to JTCN(, 4) and JTCN(, 0), columns 4..6 to yylpmcsR(, 0..2) and
            ' column 8 to yylSTR. Column 7, the point count, is not read here; the count this
            ' method uses is GJDXSHU.
            JTCN(GangJinShow, 4) = CInt(GANJIN.Item(2, GangJinShow - 1).Value)
            JTCN(GangJinShow, 0) = CInt(GANJIN.Item(3, GangJinShow - 1).Value)
            For k = 0 To 2
                yylpmcsR(GangJinShow, k) = CSng(GANJIN.Item(4 + k, GangJinShow - 1).Value)
            Next
            yylSTR(GangJinShow) = CStr(GANJIN.Item(8, GangJinShow - 1).Value)
            '判断当前工程导线点事否需要增加
            ii = LeiJi(GangJinShow, JNC0)
            ' ii is the slot just before this group's first point. When the typed count differs
            ' from JNC0, SCIP and JYYL are rebuilt so that this group's slice has the new length
            ' and the points of later groups shift by the difference.
            If CInt(GJDXSHU.Text) <> JNC0(GangJinShow) Then
                Dim ipp1(,) As Single
                Dim ipp2() As Integer, LeiJiS As Integer
                ' ipp1 and ipp2 snapshot every point, because the ReDim below clears SCIP and
                ' JYYL.
                ReDim ipp1(JSIP, 4), ipp2(JSIP)
                ' Resizes DAOXIAN2 to the new count before the slice is filled from it, so every
                ' slot has a grid row to read. A count it refuses leaves the group as it is.
                If Not GJDXSHUKeyDown() Then Exit Function
                For j = 1 To JSIP
                    For k = 0 To 4
                        ipp1(j, k) = SCIP(j, k)
                    Next
                    ipp2(j) = JYYL(j)
                Next
                ' LeiJiS is the signed change in point count. Example: groups of 2, 3 and 4 points
                ' (JSIP = 9), with group 2 on show (ii = 2) and its count 3 typed as 5, give
                ' LeiJiS = 2, and JSIP becomes 11.
                LeiJiS = CInt(GJDXSHU.Text) - JNC0(GangJinShow)
                JSIP = JSIP + LeiJiS
                ReDim SCIP(JSIP, 4), JYYL(JSIP)
                ' The points of earlier groups, slots 1..ii, keep their places.
                For j = 1 To ii
                    For k = 0 To 4
                        SCIP(j, k) = ipp1(j, k)
                    Next
                    JYYL(j) = ipp2(j)
                Next
                ' Later groups move by LeiJiS. In the example, slots 8..11 take old slots 6..9,
                ' and the group's own slots 3..7 stay empty until the loop below fills them from
                ' the grid. When the count shrinks, LeiJiS is negative and the copy reads from
                ' further down the old array.
                For j = ii + CInt(GJDXSHU.Text) + 1 To JSIP
                    For k = 0 To 4
                        SCIP(j, k) = ipp1(j - LeiJiS, k)
                    Next
                    JYYL(j) = ipp2(j - LeiJiS)
                Next
                JNC0(GangJinShow) = CInt(GJDXSHU.Text)
            End If
            ' Each grid row becomes one point: grid column 5 goes to SCIP(, 0) and columns 1..4 go
            ' to SCIP(, 1..4), the same layout DAOXIAN2Set writes.
            For j = ii + 1 To ii + JNC0(GangJinShow)
                SCIP(j, 0) = CSng(DAOXIAN2.Item(5, j - ii - 1).Value)
                For k = 1 To 4
                    SCIP(j, k) = CSng(DAOXIAN2.Item(k, j - ii - 1).Value)
                Next
                ' k becomes the index of the yylbw label that matches the text in column 6. If the
                ' text matches neither label, the loop leaves k at 2.
                For k = 0 To 1
                    If yylbw(k) = DAOXIAN2.Item(6, j - ii - 1).Value Then Exit For
                Next
                ' When the label differs from JYYL(j), including the case k = 2, the value just
                ' read from column 3 is taken as measured from the edge JYYL(j) held and is
                ' converted by ChangeSCIP, not merely relabelled.
                If JYYL(j) <> k Then ChangeSCIP(j)
                ' Keeps column 4 at a magnitude of 0.005 or more: both −0.001 and 0.002 become
                ' 0.005.
                If Math.Abs(SCIP(j, 4)) < 0.005 Then SCIP(j, 4) = 0.005
            Next
        End If
        ' ag is a 0-based GANJIN row, so row 0 shows group 1. DAOXIAN2Set refills the grid from
        ' SCIP, and in doing so it zeroes column 4 of the end points and raises inner values below
        ' 1 to 4.
        If ag >= 0 And JC0 > 0 Then
            GangJinShow = ag + 1
            s2 = JNC0(GangJinShow)
            If s2 < 0 Then s2 = 1
            ii = LeiJi(GangJinShow, JNC0)
            Call DAOXIAN2Set(ii, s2)
            GJDXSHU.Text = CStr(s2)
            Label4.Text = CStr(GangJinShow) & " 号钢筋导线点数"
            ' Resets the selected point to the first row, so ChangeDaoXianDian reads a row that
            ' exists in the new grid.
            Currentrowindex2 = 1
            ' Setting Checked raises the DuiCheng0 or DuiCheng1 CheckedChanged handler, which
            ' writes the same 0 or 1 back to JTCN(GangJinShow, 3) and redraws.
            If JTCN(GangJinShow, 3) = 0 Then
                DuiCheng0.Checked = True
            Else
                DuiCheng1.Checked = True
            End If
        End If
        ' Both normal endings, with or without a group to show, rebuild the section and redraw.
        MainForm.SectionIni()
        MainForm.ReDraw()
        ChangeGangGin = True
        Exit Function
L0:
        ChangeGangGin = False
        ' When a DAOXIAN2 cell fails to convert, j − ii is that point's 1-based number within the
        ' group.
        MsgBox("第" & GangJinShow & "号钢束导线点" & CStr(j - ii) & "数据有误 !", vbOKOnly, "桥梁荷载试验分析系统——BLT")
        Exit Function
    End Function
    ''' <summary>
    ''' Runs on every activation, not only the first. It shows the four main-window panes, resets
    ''' shared display state in mainprog, and then FormLoad refills all three grids from the arrays.
    ''' Deactivate runs Enterexit first when edits are pending, so edits it saves are already in the
    ''' arrays when this reload runs.
    ''' </summary>
    Private Sub yuyingli_Activated(sender As Object, e As EventArgs) Handles Me.Activated
        MainForm.UltraDockManager1.ControlPanes("截面1").Show()
        MainForm.UltraDockManager1.ControlPanes("结构立面").Show()
        MainForm.UltraDockManager1.ControlPanes("结构平面").Show()
        MainForm.UltraDockManager1.ControlPanes("截面2").Show()
        mainprog.SectWeb_YN = False
        mainprog.FillYN = False
        mainprog.SolidChange = False
        mainprog.CurrentKJJM = 0
        mainprog.DanYuanShow = 0
        ' FormLoad sets GangJinShow to 0 again before showing group 1, so no write-back happens
        ' during the reload.
        mainprog.GangJinShow = 1
        mainprog.CaiLiaoShow = 0
        mainprog.HZGK = 0
        mainprog.BZYDSHU = 0
        mainprog.PictureNew = True
        mainprog.PictureNewPM = True
        mainprog.PictureNewS1 = True
        mainprog.PictureNewS2 = True
        MainForm.ReDraw()
        MainForm.ToolStripStatusLabel.Text = "本表格可与Excel数据交换。在本表选定行按Ctrl+Delete键可删除一行，按Ctrl+Insert键可增加一行。"
        FormLoad()
        mainprog.YYL_YN = True
    End Sub
    ''' <summary>
    ''' Edge labels indexed by JYYL values: 0 maps to 上缘 (upper edge) and 1 to 下缘 (lower edge).
    ''' FormLoad fills them, and DAOXIAN2Set, ChangeGangGin and ChangeDaoXianDian read them, so
    ''' FormLoad has to run before those.
    ''' </summary>
    Dim yylbw(1) As String
    '**************************************************************************************************************
    Public Sub FormLoad()
        ' Fills the labels, the count boxes, LIXUE and GANJIN from the arrays. GANJIN columns 1..8
        ' hold JTCN(, 2), JTCN(, 4), JTCN(, 0), yylpmcsR(, 0..2), JNC0 and yylSTR, the same order
        ' ChangeGangGin and Enterexit read back.
        yylbw(0) = "上缘"
        yylbw(1) = "下缘"
        GangJinZuShu.Text = CStr(JC0)
        LIXUESHU.Text = CStr(JGSY)
        mainprog.YYL_YN = True
        mainprog.DanYuanShow = 1
        ' LIXUE row I − 1 shows SCAA(I, 1..3); SCAA row 0 is never shown.
        LIXUE.RowCount = JGSY
        Dim I As Integer
        For I = 1 To JGSY
            LIXUE.Rows(I - 1).Cells(0).Value = I
            LIXUE.Rows(I - 1).Cells(1).Value = Drawpicture.FORMATE(SCAA(I, 1), 8, 3)
            LIXUE.Rows(I - 1).Cells(2).Value = Drawpicture.FORMATE(SCAA(I, 2), 8, 3)
            LIXUE.Rows(I - 1).Cells(3).Value = Drawpicture.FORMATE(SCAA(I, 3), 8, 3)
        Next
        GANJIN.RowCount() = JC0
        If JC0 > 0 Then
            For I = 1 To JC0
                GANJIN.Rows(I - 1).Cells(0).Value = I
                GANJIN.Rows(I - 1).Cells(1).Value = JTCN(I, 2)
                GANJIN.Rows(I - 1).Cells(2).Value = JTCN(I, 4)
                GANJIN.Rows(I - 1).Cells(3).Value = JTCN(I, 0)
                GANJIN.Rows(I - 1).Cells(4).Value = Format(yylpmcsR(I, 0), "0.000")
                GANJIN.Rows(I - 1).Cells(5).Value = Format(yylpmcsR(I, 1), "0.000")
                GANJIN.Rows(I - 1).Cells(6).Value = Format(yylpmcsR(I, 2), "0.000")
                GANJIN.Rows(I - 1).Cells(7).Value = JNC0(I)
                GANJIN.Rows(I - 1).Cells(8).Value = yylSTR(I)
            Next
            ' Clearing GangJinShow makes ChangeGangGin skip its write-back, since the grids now
            ' hold the arrays' own values. It then shows group 1 in DAOXIAN2.
            GangJinShow = 0
            Call ChangeGangGin(0)
            MainForm.SectionIni()
        Else
            ' With no groups, DAOXIAN2 keeps whatever rows it had and only the point count and
            ' label are reset.
            GJDXSHU.Text = CStr(0)
            Label4.Text = "0 号钢束导线点数为"
        End If
        CmsCopy.Text = "将选定表格行列数据提取到剪贴板中"
        CmsPaste.Text = "将剪贴板数据粘帖到选定表格相应行列中"
        CmsRightMenu.Items.Add(CmsCopy)
        CmsRightMenu.Items.Add(CmsPaste)
        MainForm.ReDraw()
    End Sub
    Private Sub ChangeDaoXianDian()
        '**************************************************************************************************************
        If Currentrowindex2 >= 1 And Currentrowindex2 <= DAOXIAN2.RowCount Then
            ' Picks the element to show (mainprog.DanYuanShow) for the selected DAOXIAN2 row, then
            ' checks the edge label of every point. It does nothing while no row is selected,
            ' which is the state Deactivate leaves by setting Currentrowindex2 to 0.
            Dim AsixX As Single, AsisY As Single, Asix As Single
            AsixX = DAOXIAN2.Rows(Currentrowindex2 - 1).Cells(1).Value() + AsixX
            ' x comes from grid column 1. The height passed on is LiMianZuoBiao_Z(LXJH, x) minus
            ' the offset in column 3.
            AsisY = LiMianZuoBiao_Z(LXJH, AsixX) - DAOXIAN2.Rows(Currentrowindex2 - 1).Cells(3).Value()
            Dim ipz As Integer
            Dim ip As Integer = mainprog.DanYuanShow
            ' The first element, in the order 1..JE0, whose QUYU test passes becomes DanYuanShow.
            ' When none passes, DanYuanShow keeps its old value.
            For ipz = 1 To JE0
                If QUYU(AsixX, AsisY, SXZ(ipz, 1), SXZ(ipz, 3), SXZ(ipz, 5), SXZ(ipz, 7), SXZ(ipz, 6), SXZ(ipz, 8), SXZ(ipz, 2), SXZ(ipz, 4)) = True Then
                    Asix = DianXianJu(AsixX, AsisY, SXZ(ipz, 1), SXZ(ipz, 3), SXZ(ipz, 2), SXZ(ipz, 4))
                    Dim AsixY As Single = DianXianJu(AsixX, AsisY, SXZ(ipz, 6), SXZ(ipz, 7), SXZ(ipz, 6), SXZ(ipz, 8))
                    mainprog.DanYuanShow = ipz
                    ' When the second DianXianJu distance is under 0.005, the next element is
                    ' shown instead, unless this element is JED.
                    If AsixY < 0.005 And ipz < JED Then mainprog.DanYuanShow = mainprog.DanYuanShow + 1
                    Exit For
                End If
            Next
            ' SectionIni runs only when the shown element changed.
            If ip <> mainprog.DanYuanShow Then MainForm.SectionIni()
            Dim ii As Integer
            ii = Drawpicture.LeiJi(GangJinShow, JNC0)
            ' If a point's stored edge, yylbw(JYYL), differs from its grid column 6, the label was
            ' edited but not yet applied. Enterexit then writes back through ChangeGangGin and
            ' runs every other check, so a single call covers all points and the loop stops at the
            ' first mismatch.
            For ipz = ii + 1 To ii + JNC0(GangJinShow)
                If yylbw(JYYL(ipz)) <> DAOXIAN2.Item(6, ipz - ii - 1).Value Then
                    Call Enterexit()
                    Exit For
                End If
            Next
        End If
    End Sub
    ''' <summary>
    ''' Shows SCIP points total + 1 .. total + k in DAOXIAN2, one per row, where total is the
    ''' group's LeiJi offset and k its point count. It also writes to SCIP: a column 4 value below 1
    ''' becomes 4, and the group's first and last points get 0. Example: total = 5 and k = 3 fill
    ''' rows 0..2 from slots 6..8, zero SCIP(6, 4) and SCIP(8, 4), and turn SCIP(7, 4) = 0.5 into 4.
    ''' With k = 0 the grid is emptied.
    ''' </summary>
    Private Sub DAOXIAN2Set(ByVal total As Integer, ByVal k As Integer)
        '**************************************************************************************************************
        Dim s As Integer
        DAOXIAN2.RowCount = k
        For s = total + 1 To total + k
            DAOXIAN2.Rows(s - total - 1).Cells(0).Value = Format(s - total, "0")
            DAOXIAN2.Rows(s - total - 1).Cells(1).Value = Format(SCIP(s, 1), "0.000")
            DAOXIAN2.Rows(s - total - 1).Cells(2).Value = Format(SCIP(s, 2), "0.000")
            DAOXIAN2.Rows(s - total - 1).Cells(3).Value = Format(SCIP(s, 3), "0.000")
            If SCIP(s, 4) < 1 Then SCIP(s, 4) = 4
            If s = total + 1 Or s = total + k Then SCIP(s, 4) = 0
            DAOXIAN2.Rows(s - total - 1).Cells(4).Value = Format(SCIP(s, 4), "0.000")
            DAOXIAN2.Rows(s - total - 1).Cells(5).Value = Format(SCIP(s, 0), "0.000")
            ' Column 6 shows the label for JYYL(s), which must be 0 or 1 to index yylbw.
            DAOXIAN2.Rows(s - total - 1).Cells(6).Value = yylbw(JYYL(s))
        Next
        MainForm.ReDraw()
    End Sub
    ''' <summary>
    ''' Set by key handlers and by the resize routines when the grids may hold edits that are not
    ''' yet in the arrays. It is cleared by a successful save through Enterexit and by FormClosing.
    ''' Deactivate, FormClosing and yuyingli_KeyDown read it.
    ''' </summary>
    Dim is_Change_Data As Boolean
    ''' <summary>
    ''' Context-menu items for the grids, added to CmsRightMenu in FormLoad. Their Click handlers
    ''' act on the grid that mainprog.ww selects.
    ''' </summary>
    Private WithEvents CmsCopy As New System.Windows.Forms.ToolStripMenuItem
    Private WithEvents CmsPaste As New System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' Saves pending edits through Enterexit when the form loses focus, whatever Enterexit returns.
    ''' It then clears the selected point row, so ChangeDaoXianDian stays idle until a row is picked
    ''' again.
    ''' </summary>
    Private Sub yuyingli_Deactivate(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Deactivate
        If is_Change_Data Then
            Call Enterexit()
        End If
        Currentrowindex2 = 0
    End Sub
    '**************************************************************************************************************
    Private Sub yuyingli_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        '**************************************************************************************************************
        MainForm.UltraDockManager1.ControlPanes("截面1").Close()
        MainForm.UltraDockManager1.ControlPanes("结构立面").Close()
        MainForm.UltraDockManager1.ControlPanes("结构平面").Close()
        MainForm.UltraDockManager1.ControlPanes("截面2").Close()
        ' Yes saves through HotKey(Keys.E), the E branch, which also shows a saved message. No calls
        ' RestoreGJ. The close goes ahead either way.
        If is_Change_Data Then
            If MsgBox("是否保存钢筋信息当前所做的修改?", vbYesNo, "桥梁荷载试验分析系统——BLT") = vbYes Then
                Call HotKey(Keys.E)
            Else
                Call RestoreGJ()
            End If
            ' The flag is cleared after either answer, so nothing later treats these edits as
            ' pending.
            is_Change_Data = False
        End If
    End Sub
    ''' <summary>
    ''' Passes the key to HotKey, which acts only on the codes 0, G, I, D, C, F1, E and F, and then
    ''' marks the data as changed whatever the key was.
    ''' </summary>
    Private Sub Text1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)
        '**************************************************************************************************************
        HotKey(e.KeyCode)
        is_Change_Data = True
    End Sub
    Private Sub Text3_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)
        '**************************************************************************************************************
        HotKey(e.KeyCode)
        is_Change_Data = True
    End Sub
    Private Sub Text2_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)
        '**************************************************************************************************************
        HotKey(e.KeyCode)
        is_Change_Data = True
    End Sub
    '**************************************************************************************************************
    Private Sub Command2Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Command2.Click
        '**************************************************************************************************************
        Call HotKey(Keys.C)
    End Sub
    Private Sub HotKey(ByVal KeyCode As Integer)
        '**************************************************************************************************************
        Dim i, j As Integer
        Dim jh As Integer
        Dim xglForm As XGL
        Dim QuanPath As String
        If KeyCode = 0 Then
            ' Bulk edit. The values in column col of the first row rows are copied into Ltemp, the
            ' dialog runs modally, and Ltemp is then written back. mainprog.row, col and ww are
            ' set by the double-click or Alt+key handler that called this.
            On Error GoTo 10
            ReDim Ltemp(row)
            For i = 0 To row - 1
                If ww = 10 Then Ltemp(i) = GANJIN.Item(col, i).Value
                If ww = 20 Then Ltemp(i) = LIXUE.Item(col, i).Value
                If ww = 30 Then Ltemp(i) = DAOXIAN2.Item(col, i).Value
            Next i
            ' CW holds the caption: the column header plus the number of the group on show.
            If ww = 10 Then CW = GANJIN.Columns(col).HeaderCell.Value & "(钢筋" & GangJinShow & ")"
            If ww = 20 Then CW = LIXUE.Columns(col).HeaderCell.Value & "(钢筋" & GangJinShow & ")"
            If ww = 30 Then CW = DAOXIAN2.Columns(col).HeaderCell.Value & "(钢筋" & GangJinShow & ")"
            xglForm = New XGL
            xglForm.ShowDialog()
            For i = 0 To row - 1
                ' CInt runs on every value, even for columns written back with decimals. A value
                ' that cannot convert jumps to the message at label 10; rows already written keep
                ' their new values and later rows are left unchanged.
                j = CInt(Ltemp(i))
                ' Write-back formats: GANJIN columns below 4 and column 7 as integers, columns
                ' 4..6 with three decimals; LIXUE columns below 3 with six decimals, column 3 as
                ' an integer; DAOXIAN2 with three decimals. SetText is given i + 1 as the row.
                If (ww = 10) And (col < 4 Or col = 7) Then SetText(GANJIN, i + 1, col, CStr(j))
                If (ww = 10) And (col >= 4 And col < 7) Then SetText(GANJIN, i + 1, col, Format((Ltemp(i)), "0.000"))
                If (ww = 20) And col < 3 Then SetText(LIXUE, i + 1, col, Format((Ltemp(i)), "0.000000"))
                If (ww = 20) And (col = 3) Then SetText(LIXUE, i + 1, col, Format((Ltemp(i)), "0"))
                If (ww = 30) Then SetText(DAOXIAN2, i + 1, col, Format((Ltemp(i)), "0.000"))
            Next
            Exit Sub
10:         MsgBox("输入数据有误 !", vbExclamation, "桥梁荷载试验分析系统——BLT")
            Exit Sub
        End If
        If KeyCode = Asc("G") Then
            ' Deletes the group on show. Errors are ignored from here on, so each later step still
            ' runs after one fails.
            On Error Resume Next
            jh = GangJinShow
            Dim ii As Integer = LeiJi(jh, JNC0)
            ' Points after the group move up by its count. Example: counts 2, 3 and 2 (JSIP = 7),
            ' deleting group 2 (ii = 2): slots 6..7 move to 3..4 and JSIP becomes 4.
            For j = ii + JNC0(jh) + 1 To JSIP
                For i = 0 To 4
                    SCIP(j - JNC0(jh), i) = SCIP(j, i)
                Next
            Next
            JSIP = JSIP - JNC0(jh)
            ' The per-group rows after jh move up by one. The last row keeps its old values but
            ' falls outside the new JC0.
            For j = jh To JC0 - 1
                For i = 0 To 4
                    JTCN(j, i) = JTCN(j + 1, i)
                Next
                yylpmcsR(j, 0) = yylpmcsR(j + 1, 0)
                yylpmcsR(j, 1) = yylpmcsR(j + 1, 1)
                yylpmcsR(j, 2) = yylpmcsR(j + 1, 2)
                JNC0(j) = JNC0(j + 1)
                yylSTR(j) = yylSTR(j + 1)
            Next
            JC0 = JC0 - 1
            GangJinZuShu.Text = CStr(JC0)
            ' Wherever this form changes the group count, JCV0 is set to follow JC0.
            JCV0 = JC0
            ' GANJIN is rebuilt from the shifted arrays in the same column order FormLoad uses.
            GANJIN.RowCount = JC0
            For j = 1 To JC0
                GANJIN.Rows(j - 1).Cells(0).Value = j
                GANJIN.Rows(j - 1).Cells(1).Value = JTCN(j, 2)
                GANJIN.Rows(j - 1).Cells(2).Value = JTCN(j, 4)
                GANJIN.Rows(j - 1).Cells(3).Value = JTCN(j, 0)
                GANJIN.Rows(j - 1).Cells(4).Value = Format(yylpmcsR(j, 0), "0.000")
                GANJIN.Rows(j - 1).Cells(5).Value = Format(yylpmcsR(j, 1), "0.000")
                GANJIN.Rows(j - 1).Cells(6).Value = Format(yylpmcsR(j, 2), "0.000")
                GANJIN.Rows(j - 1).Cells(7).Value = JNC0(j)
                GANJIN.Rows(j - 1).Cells(8).Value = yylSTR(j)
            Next
            ' GangJinShow is unchanged, so DAOXIAN2 now shows the group that moved into the
            ' deleted group's slot.
            ii = Drawpicture.LeiJi(GangJinShow, JNC0)
            Call ChangeDaoXianDian()
            Call DAOXIAN2Set(ii, JNC0(GangJinShow))
        End If
        If KeyCode = Asc("I") Then
            ' Only the grid and its count box change here; the arrays are not resized. For
            ' DAOXIAN2, the new count reaches SCIP when ChangeGangGin next finds GJDXSHU different
            ' from JNC0. Focus moves to Label1, off the grid.
            If ww = 10 Then
                AddGridline(GANJIN)
                Label1.Focus()
                GangJinZuShu.Text = CStr(GANJIN.RowCount)
            End If
            If ww = 20 Then
                AddGridline(LIXUE)
                Label1.Focus()
                LIXUESHU.Text = CStr(LIXUE.RowCount)
            End If
            If ww = 30 Then
                AddGridline(DAOXIAN2)
                Label1.Focus()
                GJDXSHU.Text = CStr(DAOXIAN2.RowCount)
                ' Column 7 of the shown group's GANJIN row mirrors the new point count.
                GANJIN.Rows(GangJinShow - 1).Cells(7).Value = DAOXIAN2.RowCount
            End If
        End If
        If KeyCode = Asc("D") Then
            If ww = 10 Then
                DelGridline(GANJIN)
                Label1.Focus()
                GangJinZuShu.Text = CStr(GANJIN.RowCount)
            End If
            If ww = 20 Then
                DelGridline(LIXUE)
                Label1.Focus()
                LIXUESHU.Text = CStr(LIXUE.RowCount)
            End If
            If ww = 30 Then
                DelGridline(DAOXIAN2)
                Label1.Focus()
                GJDXSHU.Text = CStr(DAOXIAN2.RowCount)
                GANJIN.Rows(GangJinShow - 1).Cells(7).Value = DAOXIAN2.RowCount
            End If
        End If
        ' Opens CopyGJ without waiting for it. jh is assigned only in the G branch, so here it is
        ' 0 and ChangeGangGin gets −1. Because GangJinShow was cleared first, ChangeGangGin
        ' neither writes back nor shows a group; it only rebuilds the section and redraws.
        If KeyCode = Asc("C") Then
            CopyGJ.Show()
            mainprog.GangJinShow = 0
            If ChangeGangGin(jh - 1) = False Then Exit Sub
            MainForm.ReDraw()
        End If
        ' The help file is looked up next to the executable and opened at its keyword index.
        If KeyCode = Keys.F1 Then
            QuanPath = Path.GetDirectoryName(Application.ExecutablePath) + "\BLT.chm"
            Help.ShowHelp(Button, QuanPath, HelpNavigator.KeywordIndex, "钢筋信息")
            Exit Sub
        End If
        ' Enterexit writes and checks all grids. Only when it returns True is the flag cleared and
        ' the saved message shown.
        If KeyCode = Asc("E") Then
            If Enterexit() Then
                is_Change_Data = False
                MainForm.ReDraw()
                MsgBox("当前页面数据已经保存 !", vbOKOnly, "桥梁荷载试验分析系统——BLT")
            End If
        End If
        ' Calls RestoreGJ, then FormLoad rebuilds every grid from the arrays.
        If KeyCode = Asc("F") Then
            RestoreGJ()
            FormLoad()
        End If
    End Sub
    '**************************************************************************************************************
    Public Function Enterexit() As Boolean
        '**************************************************************************************************************
        Dim count, groupOffset, i, j, p, Valuei, Valuej, gjCount, ipz, side As Integer
        ' Writes every grid back into the arrays, checks the result and returns True on success.
        ' Order matters. First the group and material counts must match their grids; a mismatch
        ' runs the resize routine and returns False, so the next save sees the resized data. Then
        ' ChangeGangGin writes the shown group's points, LIXUE and every GANJIN row are copied,
        ' and each group's points are checked.
        Dim ARGz As Single
        Dim RASIP As Integer
        ' Ngongji(1) and Ngongji(2) carry two end distances to VarSection.JMNCCAL. ma holds values
        ' preset below and is passed along with them.
        Dim Ngongji(4) As Single
        Dim ARGx, ARGy, ARGh As Single
        Dim ma(7) As Single
        On Error GoTo 10
        ma(0) = 1 : ma(1) = 1 : ma(2) = 1 : ma(6) = 1
        Enterexit = False
        ' An empty count box stops the save with a message. A non-numeric one reaches the error
        ' message at label 10 through CInt.
        If Len(Trim(GangJinZuShu.Text)) < 1 Then
            MsgBox("钢筋数未确定 ！", vbOKOnly, "桥梁荷载试验分析系统——BLT")
            Exit Function
        End If
        count = CInt(GangJinZuShu.Text)
        ' A count that differs from GANJIN's row count is applied by GangJinZuShuKeyDown, and the
        ' save returns False.
        If GANJIN.RowCount <> count Then
            Call GangJinZuShuKeyDown()
            Exit Function
        End If
        gjCount = count
        If GangJinShow > 0 And GangJinShow <= count Then
            ' Writes the shown group's GANJIN row and points back. A cell that fails to convert,
            ' or a refused point count, ends the save here.
            If ChangeGangGin(GangJinShow - 1) = False Then Exit Function
        End If
        If Len(Trim(LIXUESHU.Text)) < 1 Then
            MsgBox("力学类型数未确定 ！", vbOKOnly, "桥梁荷载试验分析系统——BLT")
            Exit Function
        End If
        count = CInt(LIXUESHU.Text)
        If LIXUE.RowCount <> count Then
            Call LIXUESHUKeyDown()
            Exit Function
        End If
        ' The same rule LIXUESHUKeyDown enforces: while groups exist, there must be at least one
        ' material row.
        If count < 1 And gjCount > 0 Then
            MsgBox("钢筋数 > 0 时，力学类型数不应 < 1 ！", vbOKOnly, "桥梁荷载试验分析系统——BLT")
            Exit Function
        End If
        ' LIXUE columns 1..3 of row j − 1 become SCAA(j, 1..3). This includes rows LIXUESHUKeyDown
        ' added, which show copied values but hold zeros in SCAA until this copy runs.
        For j = 1 To JGSY
            For i = 1 To 3
                SCAA(j, i) = LIXUE.Item(i, j - 1).Value
            Next
        Next
        ' Every GANJIN row is read back with the same clamp as ChangeGangGin. JNC0 keeps its
        ' value, because point counts change only through GJDXSHU and the resize routines.
        For j = 1 To GangJinZuShu.Text
            JNC0(j) = JNC0(j)
            JTCN(j, 2) = CInt(GANJIN.Item(1, j - 1).Value)
            If JTCN(j, 2) < 1 Then JTCN(j, 2) = 1
            If JTCN(j, 2) > JGSY Then JTCN(j, 2) = JGSY
            JTCN(j, 4) = CInt(GANJIN.Item(2, j - 1).Value)
            JTCN(j, 0) = CInt(GANJIN.Item(3, j - 1).Value)
            yylpmcsR(j, 0) = CSng(GANJIN.Item(4, j - 1).Value)
            yylpmcsR(j, 1) = CSng(GANJIN.Item(5, j - 1).Value)
            yylpmcsR(j, 2) = CSng(GANJIN.Item(6, j - 1).Value)
            yylSTR(j) = CStr(GANJIN.Item(8, j - 1).Value)
            ' Names shorter than two characters get a default: an empty name in row 3 becomes N3.
            If Len(yylSTR(j)) < 2 Then yylSTR(j) = "N" & CStr(j)
            ' When JTCN(j, 3) = 1 (set by DuiCheng1), the count in JTCN(j, 4) must be even. A
            ' count of 5 stops the save with a message.
            If JTCN(j, 3) = 1 And (JTCN(j, 4) Mod 2) = 1 Then
                MsgBox(CStr(j) & "号钢筋根数不是偶数，不能按横向对称布置 !", vbOKOnly, "桥梁荷载试验分析系统——BLT")
                Exit Function
            End If
        Next
        JCV0 = JC0
        count = 0
        p = 0
        groupOffset = 0
        ' groupOffset is the index just before group j's first point. It advances by JNC0(j) at the end of
        ' each pass.
        For j = 1 To JC0
            ' CheckGangjinJH may delete points, which changes JNC0(j) and JSIP. groupOffset is
            ' advanced only after that, so it stays correct for later groups.
            If CheckGangjinJH(j) = False Then Exit Function
            ' The anchor check runs only when the group's first and last points differ by more
            ' than 0.005 in column 1.
            If Math.Abs(SCIP(groupOffset + 1, 1) - SCIP(groupOffset + JNC0(j), 1)) > 0.005 Then
                ' Step JNC0(j) − 1 visits only the first and last points: with 5 points, i = 1 and
                ' then i = 5.
                For i = 1 To JNC0(j) Step JNC0(j) - 1
                    ARGy = 0
                    ARGz = SCIP(groupOffset + i, 1)
                    ' Each of the JTCN(j, 0) repeats is checked at an x shifted by ARGy, which
                    ' grows by yylpmcsR(j, 2) per repeat. With 3 repeats and 0.2, the x values
                    ' checked are x, x + 0.2 and x + 0.4.
                    For ipz = 1 To JTCN(j, 0)
                        ' ARGh starts at 1000 so that any real distance replaces it. After the
                        ' search, ARGh < 999 means an element end was found.
                        ARGh = 1000
                        For RASIP = 1 To JED + FJED
                            ' side 0 uses SXZ columns 1..4 (end 1) and side 4 uses columns 5..8
                            ' (end 2). The nearest end found so far sets Valuej (the element) and
                            ' Valuei (the end).
                            For side = 0 To 4 Step 4
                                ARGx = LiMianZuoBiao_Z(LXJH, ARGz + ARGy) - GetSCIP(groupOffset + i)
                                If QUYU(ARGz + ARGy, ARGx, SXZ(RASIP, 1), SXZ(RASIP, 3), SXZ(RASIP, 5), SXZ(RASIP, 7), SXZ(RASIP, 6), SXZ(RASIP, 8), SXZ(RASIP, 2), SXZ(RASIP, 4)) = True Then
                                    ARGx = DianXianJu(ARGz + ARGy, ARGx, SXZ(RASIP, 1 + side), SXZ(RASIP, 3 + side), SXZ(RASIP, 2 + side), SXZ(RASIP, 4 + side))
                                    If ARGx < ARGh Then
                                        ARGh = ARGx
                                        Valuej = RASIP
                                        If side = 0 Then
                                            Valuei = 1
                                        Else
                                            Valuei = 2
                                        End If
                                        ' A distance under 0.1 accepts this anchor without asking
                                        ' and moves on to the next repeat.
                                        If ARGx < 0.1 Then GoTo L0
                                    End If
                                End If
                            Next
                        Next
                        If ARGh < 999 And Valuej > 0 Then
                            ' MsgBox returns vbYes (6), vbNo (7) or vbCancel (2), and the result
                            ' is stored in count. Yes passes the anchor's end distances to
                            ' JMNCCAL, No moves the anchor x onto the nearest end, and Cancel
                            ' leaves the anchor as it is.
                            count = MsgBox("第 " & j & " 号钢筋组锚固点 " & i & " 到最靠近的" & Valuej & "单元" & Valuei & "端距离=" & Format(ARGh, "0.0000") & "m > 0.1m不合理。请选择：由系统在锚固点自动增加单元端面(Y)/修改钢筋组锚固点桩号(N)/不修改本钢筋继续执行(取消)？", vbYesNoCancel, "桥梁荷载试验分析系统——BLT")
                            ' Cancels are counted. On the fourth one the user is asked whether to
                            ' continue: No jumps to label 1, which still finishes the save with
                            ' True, and Yes resets the count.
                            If count = 2 Then
                                p = p + 1
                                If p > 3 Then
                                    If MsgBox("已经执行3次(取消)，是否继续检查数据 !", vbYesNo, "桥梁荷载试验分析系统——BLT") <> vbYes Then GoTo 1
                                    p = 0
                                End If
                            Else
                                If count = 7 Then
                                    ' Moves the anchor to the end's x, taken from SXZ column 1 for
                                    ' end 1 or column 5 for end 2, minus ARGy so that the shifted
                                    ' repeat lands on the end. Example: an end at 20.0 with ARGy =
                                    ' 0.2 gives 19.8.
                                    SCIP(groupOffset + i, 1) = SXZ(Valuej, 1 + 4 * (Valuei - 1)) - ARGy
                                    ' The moved x is shown only when group j is the one GANJIN has
                                    ' selected (Currentrowindex + 1), in DAOXIAN2 row
                                    ' Currentrowindex2 − 1.
                                    If j = Currentrowindex + 1 Then DAOXIAN2.Item(1, Currentrowindex2 - 1).Value() = SCIP(groupOffset + i, 1)
                                End If
                                If count = 6 Then
                                    ' Distances from the anchor to both ends of element Valuej.
                                    ' ARGh is the distance to the nearer end and the other is
                                    ' measured here; Ngongji(1) gets end 1's distance and
                                    ' Ngongji(2) gets end 2's.
                                    ARGx = LiMianZuoBiao_Z(LXJH, SCIP(groupOffset + i, 1)) - GetSCIP(groupOffset + i)
                                    If Valuei = 1 Then
                                        Ngongji(1) = ARGh
                                        Ngongji(2) = DianXianJu(SCIP(groupOffset + i, 1), ARGx, SXZ(Valuej, 5), SXZ(Valuej, 7), SXZ(Valuej, 6), SXZ(Valuej, 8))
                                    Else
                                        Ngongji(2) = ARGh
                                        Ngongji(1) = DianXianJu(SCIP(groupOffset + i, 1), ARGx, SXZ(Valuej, 1), SXZ(Valuej, 3), SXZ(Valuej, 2), SXZ(Valuej, 4))
                                    End If
                                    VarSection.JMNCCAL(Valuej, 2, Ngongji, ma)
                                End If
                            End If
                        End If
' Reached after every repeat, whether it was accepted early, asked about or not prompted.
L0:                     ARGy = ARGy + yylpmcsR(j, 2)
                    Next
                Next
            End If
            groupOffset = groupOffset + JNC0(j)
        Next
1:      is_Change_Data = False
        ' Every path that reaches here returns True and then calls SAVEBAK.
        Enterexit = True
        '------------------以前版本兼容-------------------------------
        Call SAVEBAK()
        '-------------------------------------------------------------
        Exit Function
10:     MsgBox("输入数据有误 !", vbOKOnly, "桥梁荷载试验分析系统——BLT")
        Exit Function
    End Function
    '**************************************************************************************************************
    Function CheckGangjinJH(ByVal ARGi As Integer) As Boolean
        '**************************************************************************************************************
        On Error GoTo L0
        ' Checks the inner points of group ARGi, all but the first and last, and returns True when
        ' each one passes or the user keeps it. For each inner point, |tan(half-angle) × column 4|
        ' gives a length that must not exceed the straight distance back to the previous point.
        ' Example: SCIP(j, 4) = 4 and a half-angle of 0.1 give about 0.401, so a previous point
        ' 0.3 away prompts.
        Dim j, i, k, Value, p1 As Integer
        Dim Angle1, ARGlH, yd As Single
        Dim k0, ii As Integer
        CheckGangjinJH = False
L1:
        Dim daoxian() As String
        ' Control returns to label L1 after each deletion, and the scan restarts from the group's
        ' start because the deleted slot and every later index have shifted.
        ii = LeiJi(ARGi, JNC0)
        For j = ii + 2 To ii + JNC0(ARGi) - 1
            ' Column 4 of each inner point is raised to at least 4 in SCIP itself before it is
            ' used.
            If SCIP(j, 4) < 4 Then SCIP(j, 4) = 4
            Angle1 = Tow_line3D_angle(j) * 0.5
            ' Value starts as vbNo (7), so a point that passes the check is kept without a prompt.
            Value = 7
            If Math.Abs(Angle1) > 0.000001 Then  '角度不等于0的情况 
                ARGlH = Math.Abs(Math.Tan(Angle1) * SCIP(j, 4))        '折线长度
                ' Straight-line distance from the differences in column 1, column 2 and GetSCIP
                ' between this point and the previous one.
                yd = Math.Sqrt((SCIP(j, 1) - SCIP(j - 1, 1)) ^ 2 + (SCIP(j, 2) - SCIP(j - 1, 2)) ^ 2 + (GetSCIP(j) - GetSCIP(j - 1)) ^ 2)  '两点之间直线长度 
                If yd < ARGlH Then
                    daoxian = New String() {"第", CStr(ARGi), "号钢筋组导线点", CStr(j - ii - 1), "和", CStr(j - ii), "之间距离小于切线长度，删除本导线点(Y)，不删除本导线点(N)，退回修改导线点(取消)"}
                    Value = MsgBox(daoxian(0) & daoxian(1) & daoxian(2) & daoxian(3) & daoxian(4) & daoxian(5) & daoxian(6), vbYesNoCancel, "桥梁荷载试验分析系统——BLT")
                End If
            Else
                ' A half-angle of magnitude 0.000001 or less also prompts.
                daoxian = New String() {"第", CStr(ARGi), "号钢筋组导线点", CStr(j - ii), "点处导线夹角为 0 错，删除本导线点(Y)，不删除本导线点(N)，退回修改导线点(取消)"}
                Value = MsgBox(daoxian(0) & daoxian(1) & daoxian(2) & daoxian(3) & daoxian(4), vbYesNoCancel, "桥梁荷载试验分析系统——BLT")
            End If
            ' Yes deletes point j: later points in SCIP and JYYL move up one slot, JSIP and
            ' JNC0(ARGi) drop by one, and the grid and count boxes are refreshed.
            If Value = vbYes Then
                For p1 = j To JSIP - 1
                    For k0 = 0 To 4
                        SCIP(p1, k0) = SCIP(p1 + 1, k0)
                    Next
                    JYYL(p1) = JYYL(p1 + 1)
                Next
                JSIP = JSIP - 1
                JNC0(ARGi) = JNC0(ARGi) - 1
                Call DAOXIAN2Set(ii, JNC0(ARGi))
                GJDXSHU.Text = CStr(JNC0(ARGi))
                GANJIN.Rows(GangJinShow - 1).Cells(7).Value = CInt(GJDXSHU.Text)
                GoTo L1
            End If
            ' Cancel returns False, which makes Enterexit stop without saving.
            If Value = vbCancel Then Exit Function
        Next
        CheckGangjinJH = True
        Exit Function
L0:
        ' j − ii − 1 and j − ii are the 1-based numbers of the point pair within the group.
        Dim Daoxians() As String = {"第", CStr(ARGi), "号钢筋组导线点", CStr(j - ii - 1), "和", CStr(j - ii), "之间距数据有误"}
        MsgBox(Daoxians(0) & Daoxians(1) & Daoxians(2) & Daoxians(3) & Daoxians(4) & Daoxians(5) & Daoxians(6), vbOKOnly, "桥梁荷载试验分析系统——BLT")
        Exit Function
    End Function
    '**************************************************************************************************************
    Private Sub OkClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Ok.Click
        '**************************************************************************************************************
        Call HotKey(Keys.E)
    End Sub
    '*****************************************************************************************************************
    Private Sub Command4Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Command4.Click
        ' Deletes the group on show through the G branch of HotKey.
        Call HotKey(Keys.G)
    End Sub
    ''' <summary>
    ''' mainprog.col was set by the click that comes before a double click. Only columns 1..6 open
    ''' the bulk editor, with row set to the group count.
    ''' </summary>
    Private Sub GANJIN_CellDoubleClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles GANJIN.CellDoubleClick
        mainprog.ww = 10
        mainprog.row = CInt(GangJinZuShu.Text)
        If mainprog.col > 0 And mainprog.col < 7 Then HotKey(0)
    End Sub
    ''' <summary>
    ''' Bulk edit of point columns 1..5, over all DAOXIAN2 rows.
    ''' </summary>
    Private Sub DAOXIAN2_CellDoubleClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DAOXIAN2.CellDoubleClick
        mainprog.ww = 30
        mainprog.row = DAOXIAN2.RowCount
        mainprog.Currentrowindex = Currentrowindex2 - 1
        If mainprog.col > 0 And mainprog.col < 6 Then HotKey(0)
    End Sub
    ''' <summary>
    ''' Currentrowindex2 is 1-based, which is what ChangeDaoXianDian expects.
    ''' </summary>
    Private Sub DAOXIAN2_CellClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DAOXIAN2.CellClick
        '**************************************************************************************************************
        mainprog.ww = 30
        Currentrowindex2 = e.RowIndex + 1 : mainprog.col = e.ColumnIndex
        Call ChangeDaoXianDian()
        MainForm.ReDraw()
    End Sub
    ''' <summary>
    ''' Bulk edit of LIXUE columns 1..3.
    ''' </summary>
    Private Sub LIXUE_CellDoubleClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles LIXUE.CellDoubleClick
        mainprog.ww = 20
        mainprog.row = LIXUE.RowCount
        mainprog.Currentrowindex = e.RowIndex
        If mainprog.col > 0 And mainprog.col < 4 Then HotKey(0)
    End Sub
    ''' <summary>
    ''' For LIXUE, col2 holds the 0-based row, and YYLCL fills row col2 + 1 when a preset button is
    ''' pressed.
    ''' </summary>
    Private Sub LIXUE_CellClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles LIXUE.CellClick
        mainprog.col2 = e.RowIndex
        mainprog.col = e.ColumnIndex
    End Sub
    ''' <summary>
    ''' Writes the previous group back and shows the clicked one. If a cell fails to convert, the
    ''' element pick and the redraw are skipped.
    ''' </summary>
    Private Sub GANJIN_CellClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles GANJIN.CellClick
        mainprog.ww = 10
        mainprog.Currentrowindex = e.RowIndex
        mainprog.col = sender.CurrentCell.ColumnIndex
        If ChangeGangGin(mainprog.Currentrowindex) = False Then Exit Sub
        Call ChangeDaoXianDian()
        MainForm.ReDraw()
    End Sub
    Private Sub ButtonClick(ByVal sender As Object, ByVal e As EventArgs) Handles Button.Click
        Call HotKey(Keys.F1)
    End Sub
    ''' <summary>
    ''' Applies the typed material count to SCAA and LIXUE. Counts outside 0..99, or below 1 while
    ''' groups exist, are refused. SCAA is copied to QTEMP first because ReDim clears it. Growing
    ''' keeps the old rows and shows copies of the last old row in the new grid rows, while SCAA's
    ''' new rows stay zero until Enterexit copies the grid. Example: going from 2 to 4 shows row 2's
    ''' values in rows 3 and 4.
    ''' </summary>
    Private Sub LIXUESHUKeyDown()
        is_Change_Data = True
        On Error GoTo 10
        Dim ARGi, ARGJ As Integer
        Dim QTEMP(mainprog.JGSY, 3) As Single
        For ARGi = 1 To mainprog.JGSY
            For ARGJ = 1 To 3
                QTEMP(ARGi, ARGJ) = SCAA(ARGi, ARGJ)
            Next
        Next
        If CInt(LIXUESHU.Text) < 0 Or CInt(LIXUESHU.Text) >= 100 Then
            MsgBox("力学类型数 " & CInt(LIXUESHU.Text) & " 不得超出系统容许值范围 0 ～ " & 100 & "，请调整 ！", vbOKOnly, "桥梁荷载试验分析系统——BLT")
            Exit Sub
        End If
        If CInt(LIXUESHU.Text) < 1 And CInt(GangJinZuShu.Text) > 0 Then
            MsgBox("钢筋数 > 0 时，力学类型数不应 < 1 ！", vbOKOnly, "桥梁荷载试验分析系统——BLT")
            LIXUESHU.Focus()
            Exit Sub
        End If
        If CInt(LIXUESHU.Text) > mainprog.JGSY Then
            ReDim SCAA(CInt(LIXUESHU.Text), 3)
            LIXUE.RowCount() = CInt(LIXUESHU.Text)
            For ARGi = 1 To mainprog.JGSY
                For ARGJ = 1 To 3
                    SCAA(ARGi, ARGJ) = QTEMP(ARGi, ARGJ)
                Next
            Next
            For ARGi = 1 To mainprog.JGSY
                LIXUE.Rows(ARGi - 1).Cells(1).Value = Drawpicture.FORMATE(SCAA(ARGi, 1), 8, 3)
                LIXUE.Rows(ARGi - 1).Cells(2).Value = Drawpicture.FORMATE(SCAA(ARGi, 2), 8, 3)
                LIXUE.Rows(ARGi - 1).Cells(3).Value = Drawpicture.FORMATE(SCAA(ARGi, 3), 8, 3)
            Next
            For ARGi = mainprog.JGSY + 1 To CInt(LIXUESHU.Text)
                LIXUE.Rows(ARGi - 1).Cells(0).Value = ARGi
                LIXUE.Rows(ARGi - 1).Cells(1).Value = Drawpicture.FORMATE(SCAA(mainprog.JGSY, 1), 8, 3)
                LIXUE.Rows(ARGi - 1).Cells(2).Value = Drawpicture.FORMATE(SCAA(mainprog.JGSY, 2), 8, 3)
                LIXUE.Rows(ARGi - 1).Cells(3).Value = Drawpicture.FORMATE(SCAA(mainprog.JGSY, 3), 8, 3)
            Next
        End If
        If CInt(LIXUESHU.Text) < mainprog.JGSY Then
            ReDim SCAA(CInt(LIXUESHU.Text), 3)
            LIXUE.RowCount() = CInt(LIXUESHU.Text)
            For ARGi = 1 To CInt(LIXUESHU.Text)
                For ARGJ = 1 To 3
                    SCAA(ARGi, ARGJ) = QTEMP(ARGi, ARGJ)
                Next
            Next
            For ARGi = 1 To CInt(LIXUESHU.Text)
                LIXUE.Rows(ARGi - 1).Cells(0).Value = ARGi
                LIXUE.Rows(ARGi - 1).Cells(1).Value = Drawpicture.FORMATE(SCAA(ARGi, 1), 8, 3)
                LIXUE.Rows(ARGi - 1).Cells(2).Value = Drawpicture.FORMATE(SCAA(ARGi, 2), 8, 3)
                LIXUE.Rows(ARGi - 1).Cells(3).Value = Drawpicture.FORMATE(SCAA(ARGi, 3), 8, 3)
            Next
        End If
        ' JGSY is updated last, once the grid and the array both match the new count.
        mainprog.JGSY = CInt(LIXUESHU.Text)
        Exit Sub
10:     MsgBox("输入数据有误 !", vbOKOnly, "桥梁荷载试验分析系统——BLT")
    End Sub
    ''' <summary>
    ''' Alt with any key opens the bulk editor on the current GANJIN column. Every key marks the
    ''' data as changed.
    ''' </summary>
    Private Sub GANJIN_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles GANJIN.KeyDown
        mainprog.ww = 10
        If e.Alt = True Then
            mainprog.row = CInt(GangJinZuShu.Text)
            If mainprog.col > 0 And mainprog.col < 7 Then HotKey(0)
        End If
        is_Change_Data = True
    End Sub
    ''' <summary>
    ''' Handled on key up so that CurrentRow already reflects the arrow move. Up or Down switches
    ''' the shown group the same way a click does.
    ''' </summary>
    Private Sub GANJIN_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles GANJIN.KeyUp
        '*****************************************************************************************************************
        If e.KeyCode = Keys.Up Or e.KeyCode = Keys.Down Then
            mainprog.Currentrowindex = sender.CurrentRow.Index
            If ChangeGangGin(mainprog.Currentrowindex) = False Then Exit Sub
            Call ChangeDaoXianDian()
            MainForm.ReDraw()
        End If
        If e.KeyCode = Keys.Right Or e.KeyCode = Keys.Left Then
            mainprog.col = sender.CurrentCell.ColumnIndex
        End If
    End Sub
    ''' <summary>
    ''' Up or Down moves the selected point and picks its element again.
    ''' </summary>
    Private Sub DAOXIAN2_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DAOXIAN2.KeyUp
        '*****************************************************************************************************************
        If e.KeyCode = Keys.Up Or e.KeyCode = Keys.Down Then
            Currentrowindex2 = sender.CurrentRow.Index + 1
            Call ChangeDaoXianDian()
            MainForm.ReDraw()
        End If
        If e.KeyCode = Keys.Right Or e.KeyCode = Keys.Left Then
            mainprog.col = sender.CurrentCell.ColumnIndex
        End If
    End Sub
    ''' <summary>
    ''' Alt with any key opens the bulk editor on DAOXIAN2 columns 1..5. Every key marks the data as
    ''' changed.
    ''' </summary>
    Private Sub DAOXIAN2_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DAOXIAN2.KeyDown
        mainprog.ww = 30
        If e.Alt = True Then
            mainprog.row = DAOXIAN2.RowCount
            mainprog.Currentrowindex = Currentrowindex2 - 1
            If mainprog.col > 0 And mainprog.col < 6 Then HotKey(0)
        End If
        is_Change_Data = True
    End Sub
    ''' <summary>
    ''' Alt with any key opens the bulk editor on LIXUE columns 1..3. Every key marks the data as
    ''' changed.
    ''' </summary>
    Private Sub LIXUE_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles LIXUE.KeyDown
        mainprog.ww = 20
        If e.Alt = True Then
            mainprog.row = LIXUE.RowCount
            mainprog.Currentrowindex = sender.CurrentRow.Index
            If mainprog.col > 0 And mainprog.col < 4 Then HotKey(0)
        End If
        is_Change_Data = True
    End Sub
    ''' <summary>
    ''' Puts the selection of the grid that ww names on the clipboard, in the DataGridView's own
    ''' clipboard format.
    ''' </summary>
    Private Sub CmsCopyClick(ByVal sender As Object, ByVal e As EventArgs) Handles CmsCopy.Click
        Dim dgv As Object = Nothing
        If mainprog.ww = 10 Then dgv = GANJIN
        If mainprog.ww = 20 Then dgv = LIXUE
        If mainprog.ww = 30 Then dgv = DAOXIAN2
        If dgv <> Nothing Then Clipboard.SetDataObject(dgv.GetClipboardContent())
    End Sub
    Private Sub CmsPasteClick(ByVal sender As Object, ByVal e As EventArgs) Handles CmsPaste.Click
        CmsPasteDo()
    End Sub
    ''' <summary>
    ''' Pastes tab-separated clipboard text into the grid that ww names, starting at the first entry
    ''' of SelectedCells. Lines are split at CR and cells at tab; a final piece that is only LF is
    ''' dropped. Cells that fall outside the grid are skipped: anchored at row 3 of a 5-row grid,
    ''' four lines fill rows 3 and 4 and the rest are lost. Only the grid changes.
    ''' </summary>
    Private Sub CmsPasteDo()
        Dim ClipBoardStr As String
        Dim LineStrings() As String
        Dim CellStrings() As String
        Dim ss As Integer
        Dim ssCellStr As Integer
        Dim lineNo As Integer
        Dim columnNo As Integer
        Dim colCount As Integer
        Dim rowCount As Integer

        ClipBoardStr = Clipboard.GetText
        LineStrings = ClipBoardStr.Split(New Char(0) {ControlChars.Cr})
        Dim dgv As Object = Nothing

        If LineStrings(LineStrings.Length - 1) = ControlChars.Lf Then
            ReDim Preserve LineStrings(LineStrings.Length - 1 - 1)
        End If
        If mainprog.ww = 10 Then dgv = GANJIN
        If mainprog.ww = 20 Then dgv = LIXUE
        If mainprog.ww = 30 Then dgv = DAOXIAN2
        If dgv.GetCellCount(DataGridViewElementStates.Selected) > 0 Then
            columnNo = dgv.SelectedCells(0).ColumnIndex
            lineNo = dgv.SelectedCells(0).RowIndex
            rowCount = dgv.RowCount
            colCount = dgv.ColumnCount
            For ss = 0 To LineStrings.Length - 1
                CellStrings = LineStrings(ss).Split(New Char(0) {ControlChars.Tab})
                For ssCellStr = 0 To CellStrings.Length - 1
                    If (ssCellStr + columnNo < colCount) And (ss + lineNo < rowCount) Then dgv.Item(ssCellStr + columnNo, ss + lineNo).Value = CellStrings(ssCellStr)
                Next
            Next
        End If
    End Sub
    '*****************************************************************************************************************
    Private Sub yuyingli_Invalidated(ByVal sender As Object, ByVal e As System.Windows.Forms.InvalidateEventArgs) Handles Me.Invalidated
        '*****************************************************************************************************************
    End Sub
    Private Sub yuyingli_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        '*****************************************************************************************************************
        If e.KeyCode = Keys.Enter Then
            Enterexit()
            MainForm.ReDraw()
        End If
        If e.Control And e.KeyCode = Keys.Insert Then is_Change_Data = True : Call HotKey(Keys.I)
        If e.Control And e.KeyCode = Keys.Delete Then is_Change_Data = True : Call HotKey(Keys.D)
        If e.Control And e.KeyCode = Keys.V Then is_Change_Data = True : e.Handled = True : Call CmsPasteDo()
        If e.KeyCode = Keys.B Then is_Change_Data = True : Call HotKey(Keys.V)
        If e.KeyCode = Keys.H Then is_Change_Data = True : Call HotKey(Keys.H)
        If e.KeyCode = Keys.F Then is_Change_Data = True : Call HotKey(Keys.C)
        If e.KeyCode = Keys.E Then Call HotKey(Keys.E)
        If e.KeyCode = Keys.I Then Call HotKey(Keys.F)
        If e.Control And e.KeyCode = Keys.Insert Then is_Change_Data = True : Call HotKey(Keys.I)
        If e.Control And e.KeyCode = Keys.Delete Then is_Change_Data = True : Call HotKey(Keys.D)
        If e.KeyCode = Keys.F1 Then Call HotKey(Keys.F1)
        ' The main form's dirty flag is set from this form's flag after every key.
        MainForm.is_Change_Data = is_Change_Data
    End Sub
    ''' <summary>
    ''' Runs backupGJ once when the form loads, before the first Activated.
    ''' </summary>
    Private Sub yuyingliLoad(sender As Object, e As EventArgs) Handles MyBase.Load
        backupGJ()  '为了兼容传统钢筋备份
    End Sub
    '*****************************************************************************************************************
    Private Sub Command1Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Command1.Click
        '**********************************************************************************************************************************************************************************************************
        Call HotKey(Keys.F)
    End Sub
    ''' <summary>
    ''' Resizes DAOXIAN2 to the typed count, which must be 2..99, and returns True. Added rows copy
    ''' the last existing row. SCIP is not touched here; ChangeGangGin resizes it.
    ''' </summary>
    Private Function GJDXSHUKeyDown() As Boolean
        '*****************************************************************************************************************
        is_Change_Data = True
        On Error GoTo 10
        ' Allowed counts are 2..99. CDbl lets fractional text pass these tests, and CInt below
        ' rounds it, so 5.6 gives 6 rows.
        If CDbl(GJDXSHU.Text) < 0 Or CDbl(GJDXSHU.Text) >= 100 Then
            MsgBox("号钢筋导线点数 " & GJDXSHU.Text & " 不得超出系统容许值范围 0 ～ " & 100 & "，请调整 ！", vbOKOnly, "桥梁荷载试验分析系统——BLT")
            Exit Function
        End If
        If CDbl(GJDXSHU.Text) <= 1 Then
            MsgBox("平曲线导线点数应大于 1 !", vbOKOnly, "桥梁荷载试验分析系统——BLT")
            Exit Function
        End If
        Dim rowOld, r, c As Integer
        rowOld = DAOXIAN2.RowCount
        DAOXIAN2.RowCount = CInt(GJDXSHU.Text)
        If rowOld < CInt(GJDXSHU.Text) Then
            For r = rowOld + 1 To CInt(GJDXSHU.Text)
                ' New rows are numbered and copy columns 1..6 from row rowOld, the last row that
                ' existed before the resize.
                SetText(DAOXIAN2, r, 0, Format(r, "0"))
                For c = 1 To 6
                    SetText(DAOXIAN2, r, c, GetText(DAOXIAN2, rowOld, c))
                Next
            Next
        End If
        ' Column 7 of the shown group's GANJIN row mirrors the new count.
        GANJIN.Rows(GangJinShow - 1).Cells(7).Value = CInt(GJDXSHU.Text)
        GJDXSHUKeyDown = True
        Exit Function
10:     MsgBox("输入数据有误 !", vbOKOnly, "桥梁荷载试验分析系统——BLT")
    End Function
    '*****************************************************************************************************************
    Private Sub LIXUE_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles LIXUE.KeyUp
        '*****************************************************************************************************************
        If e.KeyCode = Keys.Up Or e.KeyCode = Keys.Down Then mainprog.col2 = sender.CurrentRow.Index
        If e.KeyCode = Keys.Right Or e.KeyCode = Keys.Left Then mainprog.col = sender.CurrentCell.ColumnIndex
    End Sub
    '*****************************************************************************************************************
    Private Sub GangJinZuShuKeyDown()
        '*****************************************************************************************************************
        On Error GoTo 10
        ' Applies the typed group count (0..1999) to GANJIN and to every per-group and per-point
        ' array, then shows the last group's points. The arrays are copied aside first because
        ' ReDim clears them. A count of 0 empties everything; growing from no groups creates
        ' two-point defaults; growing from existing groups copies the last group; shrinking keeps
        ' the first groups and their points.
        Dim mpWxcz(mainprog.JC0, 4) As Integer, n1(mainprog.JC0) As Integer, zbw As Object, ztemp(mainprog.JC0) As String, n, j, jgs1 As Integer, j1, j2, j3, i, ii, k As Integer, ARGz As Object
        Dim SCIP1(,) As Single, n2() As Integer, jgs As Integer
        ReDim mainprog.yylpmcsR1(mainprog.JC0, 2), SCIP1(mainprog.JSIP, 4), n2(mainprog.JSIP)
        jgs1 = GANJIN.Rows.Count
        If CInt(GangJinZuShu.Text) < 0 Or CInt(GangJinZuShu.Text) >= 2000 Then
            MsgBox("钢筋总数 " & CInt(GangJinZuShu.Text) & " 不得超出系统容许值范围 0 ～ " & 2000 & "，请调整 ！", vbOKOnly, "桥梁荷载试验分析系统——BLT")
            Exit Sub
        End If
        ' The rebuild runs only when GANJIN's row count differs from the typed count. The display
        ' of the last group at the end runs either way.
        If Not (jgs1 = CInt(GangJinZuShu.Text)) Then
            For n = 1 To JC0
                For j = 0 To 4
                    mpWxcz(n, j) = JTCN(n, j)
                Next
                For j = 0 To 2
                    mainprog.yylpmcsR1(n, j) = mainprog.yylpmcsR(n, j)
                Next
                n1(n) = JNC0(n)
                ztemp(n) = mainprog.yylSTR(n)
            Next
            For n = 1 To JSIP
                For j = 0 To 4
                    SCIP1(n, j) = SCIP(n, j)
                Next
                n2(n) = JYYL(n)
            Next
            GANJIN.RowCount() = CInt(GangJinZuShu.Text)
            ReDim JTCN(CInt(GangJinZuShu.Text), 4), JNC0(CInt(GangJinZuShu.Text)), mainprog.yylSTR(CInt(GangJinZuShu.Text)), mainprog.yylpmcsR(CInt(GangJinZuShu.Text), 2)
            jgs = 0
            ARGz = 0
            If CInt(GangJinZuShu.Text) = 0 Then
                DAOXIAN2.RowCount = 0
                Label4.Text = ""
                JSIP = 0 : JC0 = 0
                Exit Sub
            End If
            If CInt(GangJinZuShu.Text) > JC0 Then
                If JC0 < 1 Then
                    For n = 1 To CInt(GangJinZuShu.Text)
                        ' A default group has JTCN values 1, 1, 1, 0, 1, the name Nn, two points
                        ' and yylpmcsR(n, 0) = 0.1.
                        JTCN(n, 0) = 1 : JTCN(n, 1) = 1 : JTCN(n, 2) = 1 : JTCN(n, 3) = 0 : JTCN(n, 4) = 1 : mainprog.yylSTR(n) = "N" & CStr(n) : JNC0(n) = 2 : mainprog.yylpmcsR(n, 0) = 0.1
                        jgs = jgs + JNC0(n)
                    Next
                    ReDim SCIP(jgs, 4), JYYL(jgs)
                    ' Each pair of points runs from SXZ(1, 1) to SXZ(JED, 5) with column 3 =
                    ' −0.04. Three groups give the slot pairs (1, 2), (3, 4) and (5, 6).
                    For n = 1 To jgs Step 2
                        SCIP(n, 1) = SXZ(1, 1) : SCIP(n + 1, 1) = SXZ(JED, 5)
                        SCIP(n, 3) = -0.04 : SCIP(n + 1, 3) = -0.04
                        JYYL(n) = 0
                    Next
                    JSIP = jgs : JC0 = CInt(GangJinZuShu.Text)
                Else
                    For n = 1 To JC0
                        For j = 0 To 4
                            JTCN(n, j) = mpWxcz(n, j)
                        Next
                        For j = 0 To 2
                            mainprog.yylpmcsR(n, j) = mainprog.yylpmcsR1(n, j)
                        Next
                        JNC0(n) = n1(n) : mainprog.yylSTR(n) = ztemp(n)
                        jgs = jgs + JNC0(n)
                    Next
                    ' New groups copy the previous group's settings and point count, so every new
                    ' group matches the last old group.
                    For n = JC0 + 1 To CInt(GangJinZuShu.Text)
                        For j = 0 To 4
                            JTCN(n, j) = JTCN(n - 1, j)
                        Next
                        JNC0(n) = JNC0(n - 1) : mainprog.yylSTR(n) = "N" & CStr(n) : jgs = jgs + JNC0(n - 1)
                        For j = 0 To 2
                            mainprog.yylpmcsR(n, j) = mainprog.yylpmcsR(n - 1, j)
                        Next
                    Next
                    ReDim SCIP(jgs, 4), JYYL(jgs)
                    For n = 1 To JSIP
                        For j = 0 To 4
                            SCIP(n, j) = SCIP1(n, j)
                        Next
                        JYYL(n) = n2(n)
                    Next
                    ' Each new group appends a copy of the last old group's points, read from slot
                    ' j1 + 1 onward. Example: counts 3 and 4 (JSIP = 7) grown to 4 groups give j1
                    ' = 3; groups 3 and 4 each copy slots 4..7, and JSIP becomes 15.
                    jgs = JSIP : j1 = JSIP - JNC0(JC0)
                    For n = JC0 + 1 To CInt(GangJinZuShu.Text)
                        For i = 1 To JNC0(JC0)
                            jgs = jgs + 1
                            For j = 0 To 4
                                SCIP(jgs, j) = SCIP(j1 + i, j)
                            Next
                            JYYL(jgs) = n2(j1 + i)
                        Next
                    Next
                    JSIP = jgs
                End If
            End If
            ' Shrinking keeps the first groups. Their points are the first jgs slots, so the
            ' points of dropped groups are discarded.
            If CInt(GangJinZuShu.Text) < JC0 Then
                For n = 1 To CInt(GangJinZuShu.Text)
                    For j = 0 To 4
                        JTCN(n, j) = mpWxcz(n, j)
                    Next
                    For j = 0 To 2
                        mainprog.yylpmcsR(n, j) = mainprog.yylpmcsR1(n, j)
                    Next
                    JNC0(n) = n1(n) : mainprog.yylSTR(n) = ztemp(n)
                    jgs = jgs + JNC0(n)
                Next
                ReDim SCIP(jgs, 4), JYYL(jgs)
                For n = 1 To jgs
                    For j = 0 To 4
                        SCIP(n, j) = SCIP1(n, j)
                    Next
                    JYYL(n) = n2(n)
                Next
                JSIP = jgs
            End If
            JC0 = CInt(GangJinZuShu.Text) : JCV0 = JC0
            For n = 1 To CInt(GangJinZuShu.Text)
                GANJIN.Rows(n - 1).Cells(0).Value = n
                GANJIN.Rows(n - 1).Cells(1).Value = JTCN(n, 2)
                GANJIN.Rows(n - 1).Cells(2).Value = JTCN(n, 4)
                GANJIN.Rows(n - 1).Cells(3).Value = JTCN(n, 0)
                GANJIN.Rows(n - 1).Cells(4).Value = Format(mainprog.yylpmcsR(n, 0), "0.000")
                GANJIN.Rows(n - 1).Cells(5).Value = Format(mainprog.yylpmcsR(n, 1), "0.000")
                GANJIN.Rows(n - 1).Cells(6).Value = Format(mainprog.yylpmcsR(n, 2), "0.000")
                GANJIN.Rows(n - 1).Cells(7).Value = JNC0(n) : GANJIN.Rows(n - 1).Cells(8).Value = mainprog.yylSTR(n)
            Next
        End If
        ' The last group, JC0, is shown in DAOXIAN2 and becomes GangJinShow. Its points are
        ' written straight from SCIP, without DAOXIAN2Set's changes to column 4.
        Label4.Text = CStr(JC0) & "号钢束导线点数为" & CStr(JNC0(JC0))
        DAOXIAN2.RowCount = JNC0(JC0)
        GJDXSHU.Text = CStr(JNC0(JC0))
        zbw = Drawpicture.LeiJi(JC0, JNC0)
        For n = zbw + 1 To zbw + JNC0(JC0)
            DAOXIAN2.Rows(n - zbw - 1).Cells(0).Value = Format(n - zbw, "0")
            DAOXIAN2.Rows(n - zbw - 1).Cells(1).Value = Format(SCIP(n, 1), "0.000")
            DAOXIAN2.Rows(n - zbw - 1).Cells(2).Value = Format(SCIP(n, 2), "0.000")
            DAOXIAN2.Rows(n - zbw - 1).Cells(3).Value = Format(SCIP(n, 3), "0.000")
            DAOXIAN2.Rows(n - zbw - 1).Cells(4).Value = Format(SCIP(n, 4), "0.000")
            DAOXIAN2.Rows(n - zbw - 1).Cells(5).Value = Format(SCIP(n, 0), "0.000")
            DAOXIAN2.Rows(n - zbw - 1).Cells(6).Value = yylbw(JYYL(n))
        Next
        Currentrowindex = JC0 : GangJinShow = JC0
        MainForm.ReDraw()
        Exit Sub
10:     MsgBox("输入数据有误 !", vbOKOnly, "桥梁荷载试验分析系统——BLT")
    End Sub
    ''' <summary>
    ''' Writes three values into LIXUE row col2 + 1, where col2 is the 0-based row recorded by a
    ''' LIXUE click or arrow key. If no valid row is chosen, a message is shown instead. Only the
    ''' grid changes; SCAA takes the values when Enterexit copies LIXUE.
    ''' </summary>
    Private Sub YYLCL(ByVal F1 As Single, ByVal F2 As Single, ByVal F3 As Single)
        '*****************************************************************************************************************
        On Error Resume Next
        Dim q As Integer = col2 + 1
        If q < 1 Or q > LIXUE.RowCount Then
            MsgBox("请在材料参数表中选择要赋值的材料！", vbOKOnly, "桥梁荷载试验分析系统——BLT")
            Exit Sub
        End If
        SetText(LIXUE, q, 1, Drawpicture.FORMATE(F1, 8, 3))
        SetText(LIXUE, q, 2, Drawpicture.FORMATE(F2, 8, 3))
        SetText(LIXUE, q, 3, Drawpicture.FORMATE(F3, 8, 3))
    End Sub
    ''' <summary>
    ''' Each preset handler passes a fixed triple of values to YYLCL. The first two values are the
    ''' same in every handler; only the third varies.
    ''' </summary>
    Private Sub CF1470_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CF1470.Click
        Call YYLCL(0.000314159, 0.000314159, 195000)
    End Sub
    Private Sub CF1570_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CF1570.Click
        Call YYLCL(0.000314159, 0.000314159, 195000)
    End Sub
    Private Sub CF1670_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CF1670.Click
        Call YYLCL(0.000314159, 0.000314159, 205000)
    End Sub
    Private Sub CF1770_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CF1770.Click
        Call YYLCL(0.000314159, 0.000314159, 205000)
    End Sub
    Private Sub CF1860_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CF1860.Click
        Call YYLCL(0.000314159, 0.000314159, 195000)
    End Sub
    Private Sub F930_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles F930.Click
        Call YYLCL(0.000314159, 0.000314159, 200000)
    End Sub
    Private Sub F785_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles F785.Click
        Call YYLCL(0.000314159, 0.000314159, 200000)
    End Sub
    Private Sub F540_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles F540.Click
        Call YYLCL(0.000314159, 0.000314159, 200000)
    End Sub
    Private Sub CHRB400_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CHRB400.Click
        Call YYLCL(0.000314159, 0.000314159, 200000)
    End Sub
    Private Sub CHRB335_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CHRB335.Click
        Call YYLCL(0.000314159, 0.000314159, 200000)
    End Sub
    Private Sub CR235_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CR235.Click
        Call YYLCL(0.000314159, 0.000314159, 210000)
    End Sub
    ''' <summary>
    ''' Writes the layout flag JTCN(GangJinShow, 3): 0 here, 1 in DuiCheng1. For flag 1, Enterexit
    ''' requires an even count in JTCN(, 4). The JC0 guard skips the write when there are no groups.
    ''' </summary>
    Private Sub DuiCheng0_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles DuiCheng0.CheckedChanged
        If JC0 > 0 Then JTCN(GangJinShow, 3) = 0
        MainForm.ReDraw()
    End Sub
    Private Sub DuiCheng1_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles DuiCheng1.CheckedChanged
        If JC0 > 0 Then JTCN(GangJinShow, 3) = 1
        MainForm.ReDraw()
    End Sub
    Private Sub GANJIN_CellContentClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles GANJIN.CellContentClick

    End Sub
    Private Sub GJDXSHU_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GJDXSHU.TextChanged

    End Sub
    Private Sub DAOXIAN2_CellContentClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DAOXIAN2.CellContentClick

    End Sub
End Class
