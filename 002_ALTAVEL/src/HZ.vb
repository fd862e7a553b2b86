' Holds the load-case form where the user picks a load case, edits its vehicle, concentrated-force
' and distributed-load tables, and chooses the member type, measured quantity and row used for
' load shifting. Activation restores the dock layout and sets shared display flags, then FormLoad
' rebuilds the label tables and the case list. Picking a case stores it in the shared HZGK. It
' then clears the tables for that case's load type, reloads the selectors through Hzxllaod and
' refills the grids through formChange. ChangeJZL and ChangeJBHZ resize the grids when a count box
' changes. New rows are filled by copying the last kept row.
Partial Public Class HZ
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Set to True by ChangeJZL and ChangeJBHZ, and reset to False on every FormLoad, so it shows
    ''' whether a row count was edited since the form was last loaded.
    ''' </summary>
    Public is_Change_Data As Boolean
    ''' <summary>
    ''' Re-dimensioned to HZGKZS+1 elements at the end of each FormLoad; nothing else here reads or
    ''' writes it.
    ''' </summary>
    Dim hzlxa() As Int32
    ''' <summary>
    ''' Per-case selector codes indexed (case, column): column 1 holds the member type from
    ''' Command5, column 3 the side from Command6, and column 4 the quantity from Command7. FormLoad
    ''' re-dimensions it without Preserve, so earlier picks are cleared each time the form is
    ''' activated.
    ''' </summary>
    Dim JTST1(,) As Int32

    Public WithEvents Text4 As System.Windows.Forms.TextBox
    Public WithEvents jieduanhao As System.Windows.Forms.ComboBox
    Public WithEvents Text3 As System.Windows.Forms.TextBox
    Public WithEvents Button5 As System.Windows.Forms.Button
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Public WithEvents Label7 As System.Windows.Forms.Label
    Public WithEvents PYFS As System.Windows.Forms.ComboBox
    Public WithEvents Text6 As System.Windows.Forms.TextBox
    Friend WithEvents Button8 As System.Windows.Forms.Button
    Friend WithEvents JBHZXX As System.Windows.Forms.DataGridView
    Public WithEvents Text5 As System.Windows.Forms.TextBox
    Friend WithEvents JZZLXX As System.Windows.Forms.DataGridView
    Public WithEvents Text2 As System.Windows.Forms.TextBox
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents QCHZXX As System.Windows.Forms.DataGridView
    Public WithEvents Text1 As System.Windows.Forms.TextBox
    Friend WithEvents SplitContainer5 As System.Windows.Forms.SplitContainer
    Public WithEvents Text8 As System.Windows.Forms.TextBox
    Public WithEvents TextBox1 As System.Windows.Forms.TextBox
    Public WithEvents Button9 As System.Windows.Forms.Button
    Public WithEvents TextBox2 As System.Windows.Forms.TextBox
    Friend WithEvents Command5 As System.Windows.Forms.ComboBox
    Friend WithEvents Command6 As System.Windows.Forms.ComboBox
    Friend WithEvents Command7 As System.Windows.Forms.ComboBox
    Friend WithEvents Text7 As System.Windows.Forms.DomainUpDown

    ''' <summary>
    ''' Resizes the concentrated-force grid to the count typed in Text2. Rows that already existed
    ''' for the case (up to JZZLS) are kept, and rows beyond them copy the last kept row. For
    ''' example, with JZZLS=3 and Text2=5, jj=3 and rows 4 and 5 copy row 3. When the count shrinks,
    ''' jj equals the new count, the copy loop is empty, and setting RowCount alone trims the grid.
    ''' </summary>
    Public Sub ChangeJZL()
        On Error Resume Next
        ' The flag is set under Resume Next before the real handler is installed, so it is raised
        ' even when the text later fails CInt.
        is_Change_Data = True

        On Error GoTo ErrLabel

        If Text2.Text = "" Then Exit Sub
        If JZZLXX.RowCount + 1 = CInt(Text2.Text) + 1 Then
            Exit Sub
        End If
        JZZLXX.RowCount = CInt(Text2.Text)
        Dim j, jj As Integer
        If JZZLS(HZGK) > CInt(Text2.Text) Then
            jj = CInt(Text2.Text)
        Else
            jj = JZZLS(HZGK)
        End If
        ' The case has no saved rows, so every row gets defaults: column 1 is YXXJZQD+1 (10 gives
        ' "11.000"), the three force columns are zero, and the direction is index 1, which
        ' FormLoad labels along the bridge.
        If jj = 0 Then
            For j = 1 To CInt(Text2.Text)
                SetText(JZZLXX, j, 0, FORMATI(j, 2))
                SetText(JZZLXX, j, 1, Format(YXXJZQD + 1, "0.000"))
                SetText(JZZLXX, j, 2, Format(0, "0.000"))
                SetText(JZZLXX, j, 3, Format(0, "0.000"))
                SetText(JZZLXX, j, 4, Format(0, "0.000"))
                SetText(JZZLXX, j, 5, lfx(1))
                ' Keeps the direction index array in step with the grid text, so formChange later
                ' redraws the same label.
                JZZLXXI(j, HZGK) = 1
            Next
        Else
            For j = jj + 1 To CInt(Text2.Text)
                SetText(JZZLXX, j, 0, FORMATI(j, 2))
                SetText(JZZLXX, j, 1, GetText(JZZLXX, jj, 1))
                SetText(JZZLXX, j, 2, GetText(JZZLXX, jj, 2))
                SetText(JZZLXX, j, 3, GetText(JZZLXX, jj, 3))
                SetText(JZZLXX, j, 4, GetText(JZZLXX, jj, 4))
                SetText(JZZLXX, j, 5, GetText(JZZLXX, jj, 5))
                JZZLXXI(j, HZGK) = JZZLXXI(jj, HZGK)
            Next
            If CInt(Text2.Text) < jj Then
                SetText(JZZLXX, CInt(Text2.Text), 0, FORMATI(CInt(Text2.Text), 5))
                For j = 0 To 3
                    SetText(JZZLXX, CInt(Text2.Text), j + 1, Format(JZZLXXD(CInt(Text2.Text), j, HZGK), "0.000"))
                Next
                If JZZLXXI(CInt(Text2.Text), HZGK) < 1 Or JZZLXXI(CInt(Text2.Text), HZGK) > 3 Then JZZLXXI(CInt(Text2.Text), HZGK) = 1
                SetText(JZZLXX, CInt(Text2.Text), 5, lfx(JZZLXXI(CInt(Text2.Text), HZGK)))
            End If
        End If
        Exit Sub
ErrLabel:
        MsgBox("输入数据有误 !", , "桥梁荷载试验分析系统——BLT")
    End Sub
    ''' <summary>
    ''' Same resize logic as ChangeJZL for the distributed-load grid counted in Text5. Here all five
    ''' value columns default to zero and there is no direction index to keep in step.
    ''' </summary>
    Public Sub ChangeJBHZ()
        On Error Resume Next
        is_Change_Data = True

        On Error GoTo ErrLabel

        If Text5.Text = "" Then Exit Sub
        If JBHZXX.RowCount + 1 = CInt(Text5.Text) + 1 Then Exit Sub

        JBHZXX.RowCount = CInt(Text5.Text)
        Dim j, jj As Integer
        If JBHZZS(HZGK) > CInt(Text5.Text) Then
            jj = CInt(Text5.Text)
        Else
            jj = JBHZZS(HZGK)
        End If
        If jj = 0 Then
            For j = 1 To CInt(Text5.Text)
                SetText(JBHZXX, j, 0, FORMATI(j, 2))
                SetText(JBHZXX, j, 1, Format(0, "0.000"))
                SetText(JBHZXX, j, 2, Format(0, "0.000"))
                SetText(JBHZXX, j, 3, Format(0, "0.000"))
                SetText(JBHZXX, j, 4, Format(0, "0.000"))
                SetText(JBHZXX, j, 5, Format(0, "0.000"))
            Next
        Else
            For j = jj + 1 To CInt(Text5.Text)
                SetText(JBHZXX, j, 0, FORMATI(j, 2))
                SetText(JBHZXX, j, 1, GetText(JBHZXX, jj, 1))
                SetText(JBHZXX, j, 2, GetText(JBHZXX, jj, 2))
                SetText(JBHZXX, j, 3, GetText(JBHZXX, jj, 3))
                SetText(JBHZXX, j, 4, GetText(JBHZXX, jj, 4))
                SetText(JBHZXX, j, 5, GetText(JBHZXX, jj, 5))
            Next
            If CInt(Text5.Text) < jj Then
                SetText(JBHZXX, CInt(Text5.Text), 0, FORMATI(CInt(Text5.Text), 5))
                For j = 0 To 4
                    SetText(JBHZXX, CInt(Text5.Text), j + 1, Format(JBHZXXD(CInt(Text5.Text), j, HZGK), "0.000"))
                Next
            End If
        End If
        Exit Sub
ErrLabel:
        MsgBox("输入数据有误 !", , "桥梁荷载试验分析系统——BLT")
    End Sub

    ''' <summary>
    ''' Each index 0 to 3 refills the quantity list and the row range for that member type, then
    ''' records the index as the type code in JTST1 column 1. JTST1 must already have been sized by
    ''' FormLoad; otherwise the store fails silently under Resume Next.
    ''' </summary>
    Private Sub Command5_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Command5.SelectedIndexChanged
        On Error Resume Next
        If Command5.SelectedIndex = 0 Then
            Call Qmx()
            JTST1(HZGK, 1) = 0
        End If
        If Command5.SelectedIndex = 1 Then
            Call Fqmx()
            JTST1(HZGK, 1) = 1
        End If
        If Command5.SelectedIndex = 2 Then
            Call Lsuo()
            JTST1(HZGK, 1) = 2
        End If
        If Command5.SelectedIndex = 3 Then
            Call Zhic()
            JTST1(HZGK, 1) = 3
        End If
    End Sub
    ''' <summary>
    ''' Refills Command7 with the five quantities offered for this member type, and lets Text7 step
    ''' through 1 to JED.
    ''' </summary>
    Private Sub Qmx()
        Dim n As Integer
        Command7.Items.Clear()
        Command7.Items.Add("正弯矩")
        Command7.Items.Add("负弯矩")
        Command7.Items.Add("轴力")
        Command7.Items.Add("剪力")
        Command7.Items.Add("挠度")
        Text7.Items.Clear()
        For n = 1 To JED
            Text7.Items.Add(n)
        Next
    End Sub
    ''' <summary>
    ''' Like Qmx but adds horizontal displacement and limits Text7 to 1..FJED.
    ''' </summary>
    Private Sub Fqmx()
        Dim n As Integer
        Command7.Items.Clear()
        Command7.Items.Add("正弯矩")
        Command7.Items.Add("负弯矩")
        Command7.Items.Add("轴力")
        Command7.Items.Add("剪力")
        Command7.Items.Add("挠度")
        Command7.Items.Add("水平位移")
        Text7.Items.Clear()
        For n = 1 To FJED
            Text7.Items.Add(n)
        Next
    End Sub
    ''' <summary>
    ''' Same five quantities as Qmx, with Text7 bounded by JSCB.
    ''' </summary>
    Private Sub Lsuo()
        Dim n As Integer
        Command7.Items.Clear()
        Command7.Items.Add("正弯矩")
        Command7.Items.Add("负弯矩")
        Command7.Items.Add("轴力")
        Command7.Items.Add("剪力")
        Command7.Items.Add("挠度")
        Text7.Items.Clear()
        For n = 1 To JSCB
            Text7.Items.Add(n)
        Next
    End Sub
    ''' <summary>
    ''' Support members offer only axial force, and Text7 is bounded by JLB.
    ''' </summary>
    Private Sub Zhic()
        Dim n As Integer
        Command7.Items.Clear()
        Command7.Items.Add("轴力")
        Text7.Items.Clear()
        For n = 1 To JLB
            Text7.Items.Add(n)
        Next
    End Sub

    ''' <summary>
    ''' Matches by substring on the combo text, so " 1" and " 2" written by Hzxllaod both match. If
    ''' a text contained both digits, the later test would leave 2.
    ''' </summary>
    Private Sub Command6_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Command6.SelectedIndexChanged
        On Error Resume Next
        If InStr(Command6.Text, "1") > 0 Then
            JTST1(HZGK, 3) = 1
        End If
        If InStr(Command6.Text, "2") > 0 Then
            JTST1(HZGK, 3) = 2
        End If
    End Sub
    ''' <summary>
    ''' Maps the quantity label to a code in JTST1 column 4: bending 0, shear 1, axial force or
    ''' support reaction 2, deflection 3, horizontal displacement 4. Each label matches one test, so
    ''' the order of the tests does not change the result.
    ''' </summary>
    Private Sub Command7_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Command7.SelectedIndexChanged
        On Error Resume Next
        If InStr(Command7.Text, "弯矩") > 0 Then
            JTST1(HZGK, 4) = 0
        End If
        If InStr(Command7.Text, "轴力") > 0 Or InStr(Command7.Text, "支反力") > 0 Then
            JTST1(HZGK, 4) = 2
        End If
        If InStr(Command7.Text, "挠度") > 0 Then
            JTST1(HZGK, 4) = 3
        End If
        If InStr(Command7.Text, "剪力") > 0 Then
            JTST1(HZGK, 4) = 1
        End If
        If InStr(Command7.Text, "水平位移") > 0 Then
            JTST1(HZGK, 4) = 4
        End If
    End Sub

    ''' <summary>
    ''' Vehicle-load layout: the two buttons and Panel1 are enabled, and Panel2 and Panel3 are
    ''' disabled; QTHZENBLE is the exact inverse.
    ''' </summary>
    Private Sub CLHZENBLE()
        Me.Button9.Enabled = True
        Me.Button5.Enabled = True
        Me.Panel1.Enabled = True
        Me.Panel2.Enabled = False
        Me.Panel3.Enabled = False
    End Sub

    Private Sub QTHZENBLE()
        Me.Button9.Enabled = False
        Me.Button5.Enabled = False
        Me.Panel1.Enabled = False
        Me.Panel2.Enabled = True
        Me.Panel3.Enabled = True
    End Sub


    ''' <summary>
    ''' Parses the chosen case number into the shared HZGK; a non-numeric entry jumps to the
    ''' handler, which also restores the cursor. The limits come from XLBZ/XLBZ1 unless XLBZ is
    ''' zero, in which case 0.95 and 1.05 are shown.
    ''' </summary>
    Private Sub dangqianGK_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles jieduanhao.SelectedIndexChanged
        On Error GoTo ErrLabel
        HZGK = CInt(jieduanhao.Text)
        If XLBZ(HZGK) <> 0 Then
            TextBox1.Text = XLBZ(HZGK)
            TextBox2.Text = XLBZ1(HZGK)
        Else
            TextBox1.Text = 0.95
            TextBox2.Text = 1.05
        End If

        kzjmshow = True
        kzjmhao = HZGK
        ' With no case types loaded, only the limits are refreshed; the tables are left as they
        ' are.
        If HZGKFS Is Nothing Then
        Else
            Me.Cursor = Cursors.WaitCursor

            ' A vehicle load clears the concentrated and distributed tables and enables the
            ' vehicle panel. Any other load clears the vehicle table and enables the other panels.
            ' Unmatched types change nothing here.
            Select Case HZGKFS(HZGK)
                Case "车辆荷载"
                    ClearJZL(HZGK)
                    ClearJBHZ(HZGK)
                    Me.CLHZENBLE()
                    GroupBox4.Text = "车辆平移"
                    Label7.Text = "平移排号"
                Case "其他荷载"
                    ClearQC(HZGK)
                    Me.QTHZENBLE()
                    GroupBox4.Text = "集中/均布荷载平移"
                    Label7.Text = "荷载编号"
            End Select

            ' The selectors are reloaded before the grids are refilled and the main view is
            ' redrawn, so the redraw uses the new case.
            Call Hzxllaod()   ' 加载荷载信息
            formChange()      '  数据变动后，更新显示窗
            HZXLXX()
            YXX_YN = False
            MainForm.ReDraw()
            Me.Cursor = Cursors.Default
        End If
        Exit Sub
ErrLabel:
        Me.Cursor = Cursors.Default
        MsgBox("输入数据有误 !", , "桥梁荷载试验分析系统——BLT")
    End Sub

    ''' <summary>
    ''' Each count box writes its own code to the shared ww on any key: Text1 gives 302, Text2 gives
    ''' 301 and Text5 gives 305. Activation resets it to 302.
    ''' </summary>
    Private Sub Text1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Text1.KeyDown
        ww = 302
    End Sub

    Private Sub Text2_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Text2.KeyDown
        ww = 301
    End Sub

    Private Sub TextBox1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Text5.KeyDown
        ww = 305
    End Sub
    ''' <summary>
    ''' When no saved dock layout loads, the elevation and plan panes are shown and both section
    ''' panes are closed. Splitter positions then follow the button sizes, so the buttons stay
    ''' visible.
    ''' </summary>
    Private Sub HZ_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        If LoadDockLayout(Me.Name.ToString) = False Then
            MainForm.UltraDockManager1.ControlPanes.Item("截面1").Close()
            MainForm.UltraDockManager1.ControlPanes.Item("结构立面").Show()
            MainForm.UltraDockManager1.ControlPanes.Item("结构平面").Show()
            MainForm.UltraDockManager1.ControlPanes.Item("截面2").Close()
        End If
        SplitContainer1.SplitterDistance = Button5.Width + 18
        SplitContainer5.SplitterDistance = Button8.Height + Button8.Location.Y + 5
        MainForm.ToolStripStatusLabel.Text = "本表格可与Excel数据交换。在本表选定行按Ctrl+Delete键可删除一行，按Ctrl+Insert键可增加一行。"

        kzjmshow = True
        PictureNew = True            '改变图形
        PictureNewPM = True          '改变图形
        SectWeb_YN = False
        FillYN = False
        SolidChange = False
        HZ_Show = True
        GangJinShow = 0
        CaiLiaoShow = 0
        ' This assignment replaces the status text set a few lines above, so this is the text that
        ' stays.
        MainForm.ToolStripStatusLabel.Text = "本表格可与Excel数据交换。在本表选定行按Ctrl+Delete键可删除一个单元，按Ctrl+Insert键可增加一个单元。"
        MainForm.ReDraw()
        YXX_YN = False
        ww = 302
        ' FormLoad runs on every activation, not just once, so its resets happen each time the
        ' form gains focus.
        If HZGK < 1 Then HZGK = 1

        Call FormLoad()
    End Sub
    Private Sub FormLoad()
        On Error Resume Next

        ' Row 0 holds member-type labels, row 1 quantity labels and row 2 units. Entry (1,1) is
        ' filled below according to the current case.
        ReDim JTPSTR2(2, 4)
        ReDim JTST1(HZGKZS, 4)
        JTPSTR2(0, 0) = "  桥面系"
        JTPSTR2(0, 1) = "  非桥面系"
        JTPSTR2(0, 2) = "  拉索"
        JTPSTR2(0, 3) = "  支撑杆件"
        JTPSTR2(1, 0) = "  弯矩"
        JTPSTR2(1, 2) = "  轴力"
        JTPSTR2(1, 3) = "  挠度"
        JTPSTR2(2, 0) = "kN.m"
        JTPSTR2(2, 1) = "kN"
        JTPSTR2(2, 2) = "kN"
        JTPSTR2(2, 3) = "mm"
        JTPSTR2(2, 4) = "mm"
        lfx(1) = "顺桥方向"
        lfx(2) = "横桥方向"
        lfx(3) = "竖桥方向"
        cfx(0) = "向前"
        cfx(1) = "向后"
        Text3.Text = HZGKZS

        ' Clamps the case number into 1..HZGKZS before it indexes any per-case array.
        If HZGK < 1 Then
            HZGK = 1
        ElseIf HZGK > HZGKZS Then
            HZGK = HZGKZS
        End If
        ' Member types below 3 use shear for the second quantity label; support members (type 3)
        ' use support reaction.
        If JTST(HZGK, 1) < 3 Then
            JTPSTR2(1, 1) = "  剪力"
        Else
            JTPSTR2(1, 1) = "  支反力"
        End If
        PictureNew = True            '改变图形
        PictureNewPM = True          '改变图形
        is_Change_Data = False
        jieduanhao.Items.Clear()
        Dim i As Integer
        For i = 1 To HZGKZS
            jieduanhao.Items.Add(i)
        Next
        ' Shows the current case in the selector after the list has been refilled with 1..HZGKZS.
        jieduanhao.Text = HZGK
        PYFS.SelectedIndex = 0
        CmsCopy.Text = "将选定表格行列数据提取到剪贴板中"
        CmsPaste.Text = "将剪贴板数据粘帖到选定表格相应行列中"

        ' Wheel positions are computed only when vehicle load types exist.
        If QCLXZS > 0 Then getchelun()   '  确定车轮位置

        Call BackupHZ()
        If XLBZ(HZGK) <> 0 Then
            TextBox1.Text = XLBZ(HZGK)
            TextBox2.Text = XLBZ1(HZGK)
        Else
            TextBox1.Text = "0.95"
            TextBox2.Text = "1.05"
        End If
        ReDim hzlxa(HZGKZS)

    End Sub

    ''' <summary>
    ''' Clamps the stored side to 1 or 2 and writes it back, then shows it with a leading space to
    ''' match the Command6 items. Member type and quantity labels come from RECSBW and RECSNR, and
    ''' Text7 shows the stored row from column 2.
    ''' </summary>
    Public Sub Hzxllaod()
        '选择 工况 后要加载的信息
        '选择截面桥面系，非桥面系，拉索，支撑
        If JTST(HZGK, 3) < 1 Then JTST(HZGK, 3) = 1
        If JTST(HZGK, 3) > 2 Then JTST(HZGK, 3) = 2

        If 1 = JTST(HZGK, 3) Then
            Command6.Text = " 1"
        Else
            Command6.Text = " 2"
        End If

        Command5.Text = RECSBW(JTST(HZGK, 1))
        '选择测值
        Command7.Text = RECSNR(JTST(HZGK, 4), HZGK)
        Text7.Text = JTST(HZGK, 2)   '第几排
        Text6.Text = "0"


    End Sub

    ''' <summary>
    ''' Maps the distance between the outermost wheel rows to a lane count. For n=1 the bands are
    ''' 3.5 wide from 7: ds=12 falls in 10.5..14, giving 3. For n=2 the bands are 7 wide (the first
    ''' runs 6..14) and give even counts: ds=12 gives 2. Values outside the bands, or any other n,
    ''' return the Integer default 0.
    ''' </summary>
    Private Function CDS(ByVal ds As Single, ByVal n As Integer) As Integer
        '根据最外两排纵桥向车轮间距计算横向车列数，可以推广使用
        '双列单排
        '双行单列
        '双行双列
        '双列双排

        If n = 1 Then
            If ds < 7 Then
                CDS = 1
            ElseIf ds >= 7 And ds < 10.5 Then
                CDS = 2
            ElseIf ds >= 10.5 And ds < 14 Then
                CDS = 3
            ElseIf ds >= 14 And ds < 17.5 Then
                CDS = 4
            ElseIf ds >= 17.5 And ds < 21 Then
                CDS = 5
            ElseIf ds >= 21 And ds < 24.5 Then
                CDS = 6
            ElseIf ds >= 24.5 And ds < 28 Then
                CDS = 7
            ElseIf ds >= 28 And ds < 31.5 Then
                CDS = 8
            End If
        End If
        If n = 2 Then
            If ds >= 6 And ds < 14 Then
                CDS = 2
            ElseIf ds >= 14 And ds < 21 Then
                CDS = 4
            ElseIf ds >= 21 And ds < 28 Then
                CDS = 6
            ElseIf ds >= 28 And ds < 35 Then
                CDS = 8
            End If
        End If
    End Function

    ''' <summary>
    ''' Refills the count boxes and the three grids from the shared per-case arrays. It exits early
    ''' if any count array has not been allocated, and the grid row counts come from the text boxes
    ''' it has just filled.
    ''' </summary>
    Sub formChange()
        On Error Resume Next
        '数据变动后，更新显示窗

        If QCHZS Is Nothing Then Exit Sub
        If JZZLS Is Nothing Then Exit Sub
        If JBHZZS Is Nothing Then Exit Sub

        ' Shows at most the first 80 characters of the trimmed case description.
        Text4.Text = Mid(Trim(HZGKXXS(HZGK)), 1, 80)
        Text1.Text = QCHZS(HZGK)
        Text2.Text = JZZLS(HZGK)
        Text5.Text = JBHZZS(HZGK)
        ' A missing lane count borrows case 1's value. If that is still below 1, the count is
        ' derived with CDS from the width between SXZBPM columns 6 and 8 at JED. For example, a
        ' width of 12 shows 3.
        If QCLS(HZGK) < 1 Then QCLS(HZGK) = QCLS(1)
        Text8.Text = QCLS(HZGK)
        If Text8.Text < 1 Then
            Text8.Text = CStr(CDS(SXZBPM(JED, 6) - SXZBPM(JED, 8), 1))
        End If

        Dim j As Integer
        JZZLXX.RowCount = CInt(Text2.Text)
        For j = 1 To CInt(Text2.Text)
            SetText(JZZLXX, j, 0, FORMATI(j, 2))
            SetText(JZZLXX, j, 1, Format(JZZLXXD(j, 0, HZGK), "0.000"))
            SetText(JZZLXX, j, 2, Format(JZZLXXD(j, 1, HZGK), "0.000"))
            SetText(JZZLXX, j, 3, Format(JZZLXXD(j, 2, HZGK), "0.000"))
            SetText(JZZLXX, j, 4, Format(JZZLXXD(j, 3, HZGK), "0.000"))
            SetText(JZZLXX, j, 5, lfx(JZZLXXI(j, HZGK)))
        Next


        Dim i As Integer
        Dim j1 As Integer, j2 As Integer
        QCHZXX.RowCount = CInt(Text1.Text)
        For j1 = 1 To CInt(Text1.Text)
            SetText(QCHZXX, j1, 0, FORMATI(j1, 2))
            SetText(QCHZXX, j1, 1, QCHZXXI(j1, 1, HZGK))
            ' Only a stored 1 selects the second direction label; any other value falls back to
            ' the first.
            If QCHZXXI(j1, 2, HZGK) = 1 Then
                i = 1
            Else
                i = 0
            End If

            SetText(QCHZXX, j1, 2, cfx(i))
            SetText(QCHZXX, j1, 3, Format(QCHZXXD(j1, 1, HZGK), "0.000"))
            SetText(QCHZXX, j1, 4, Format(QCHZXXD(j1, 2, HZGK), "0.000"))

        Next j1


        '车荷载信息表

        '集中/均布荷载表
        JBHZXX.RowCount = CInt(Text5.Text)
        ' Grid columns 1 to 5 map to JBHZXXD indices 0 to 4 for the current case.
        For j1 = 1 To CInt(Text5.Text)
            SetText(JBHZXX, j1, 0, FORMATI(j1, 2))
            For j2 = 1 To 5
                SetText(JBHZXX, j1, j2, Format(JBHZXXD(j1, j2 - 1, HZGK), "0.000"))
            Next
        Next j1

    End Sub


End Class
