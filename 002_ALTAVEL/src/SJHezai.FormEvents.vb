' Fills the design-load form's controls from shared module-level values and handles its
' activation, deactivation and closing. On activation the form restores or rebuilds the dock
' layout, resets a set of shared flags and counters, asks the main form to redraw and then calls
' FormLoad. FormLoad clamps several stored values, derives CJSKJ when needed, fills the grids and
' combo boxes, and calls CJXSJS to set the impact-coefficient controls. Deactivation saves the
' layout and, when is_Change_Data is set, calls Enterexit(False) and SAVEBAK; closing offers to
' save through HotKey(Keys.E).
Partial Public Class SJHezai
    Inherits System.Windows.Forms.Form
    '《设计荷载》界面

#Region "车辆冲击系数计算 加宽影响线冲击系数"
    ''' <summary>
    ''' Chooses the coefficient mode from CHJXSH: 0 and 1 select combo entries 0 and 1 and hide the
    ''' four given-coefficient controls, and any value above 1 selects entry 2 and shows them.
    ''' Negative values and values strictly between 0 and 1 leave every control unchanged.
    ''' </summary>
    Private Sub CJXSJS()
        On Error Resume Next
        If Not CHJXSH = 0.0 Then GoTo 10
        ComboBoxCJXS.SelectedIndex = CHJXSH
        Label13.Visible = False
        Command9.Visible = False
        TextCJ1.Visible = False
        TextCJ2.Visible = False
        Exit Sub

10:
        If Not CHJXSH = 1.0 Then GoTo 20
        ComboBoxCJXS.SelectedIndex = CHJXSH
        Label13.Visible = False
        Command9.Visible = False
        TextCJ1.Visible = False
        TextCJ2.Visible = False
        Exit Sub

20:
        If Not CHJXSH > 1 Then Exit Sub
        ComboBoxCJXS.SelectedIndex = 2
        Label13.Visible = True
        Command9.Visible = True
        TextCJ1.Visible = True
        TextCJ2.Visible = True
        ' Both text boxes show value/1000 − 1, so a CHJXSH of 1250 displays as 0.250.
        TextCJ1.Text = Format(CHJXSH / 1000 - 1.0F, "0.000")
        TextCJ2.Text = Format(CHJXSH2 / 1000 - 1.0F, "0.000")
    End Sub
    Private Sub Command2Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
        CJXSJS()
    End Sub

    Private Sub Command5Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
    End Sub

    Private Sub Command6Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)

    End Sub
#End Region
    Private Sub Command7Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
    End Sub

    ''' <summary>
    ''' Routes the click through the shared HotKey handler with Keys.J.
    ''' </summary>
    Private Sub Command9Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command9.Click
        HotKey(Keys.J)
    End Sub

    ''' <summary>
    ''' Runs on every activation, so the shared state is reset and all controls are reloaded each
    ''' time the form regains focus.
    ''' </summary>
    Private Sub syjieduan_Activated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Activated


        IsJGJPG = True
        ' If no saved layout loads for this form name, a default arrangement is applied: both
        ' section panes are closed, and the elevation and plan panes are shown.
        If LoadDockLayout(Me.Name.ToString()) Then
        Else
            MainForm.UltraDockManager1.ControlPanes("截面1").Close()
            MainForm.UltraDockManager1.ControlPanes("结构立面").Show()
            MainForm.UltraDockManager1.ControlPanes("结构平面").Show()
            MainForm.UltraDockManager1.ControlPanes("截面2").Close()

        End If
        kzjmshow = True
        kzjmhao = 1
        SectWeb_YN = True
        FillYN = False
        SolidChange = False
        SolidChange = False
        FillYN = False
        ' HZGK must be 0 before FormLoad runs, because FormLoad indexes JTST(HZGK, …) with it.
        CurrentKJJM = 0
        GangJinShow = 0
        CaiLiaoShow = 0
        Currentrowindex = 0
        Currentrowindex2 = 0
        HZGK = 0
        YXX_YN = False
        BZYDSHU = 0

        PictureNew = True
        PictureNewS1 = True
        PictureNewS2 = True
        PictureNewPM = True
        MainForm.ToolStripStatusLabel.Text = "本表格可与Excel数据交换。在本表选定行按Ctrl+Delete键可删除一个单元，按Ctrl+Insert键可增加一个单元。"
        MainForm.ReDraw()


        ' Called last, after the shared state above has been reset.
        FormLoad()
    End Sub

    Private Sub syjieduan_Deactivate(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Deactivate
        ' Saves under the same form-name key that Activated loads from.
        SaveDocLayout(Me.Name.ToString())
        If is_Change_Data Then
            Enterexit(False)
            SAVEBAK()
        End If

        kzjmshow = False
        YXX_YN = False
        IsJGJPG = False

    End Sub

    ''' <summary>
    ''' The prompt appears only when is_Change_Data is set. e.Cancel is never set, so the form
    ''' closes whether the answer is Yes or No.
    ''' </summary>
    Private Sub syjieduan_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        If is_Change_Data Then
            If MsgBox("是否保存荷载效率信息当前所做的修改?", MsgBoxStyle.YesNo, "桥梁荷载试验分析系统——BLT") = MsgBoxResult.Yes Then
                HotKey(Keys.E)
            End If
        End If

    End Sub

    Private Sub FormLoad()


        ' The array has slots 0 to JLB. Slots 1 to JLB hold coordinates, and slot 0 is scratch for
        ' each gap in the loop below.
        Dim YXXSSD(JLB) As Single
        On Error Resume Next
        If Not (QCLXZS > 0) Then GoTo L10
        Call getchelun()
L10:
        ' Keeps JTST(HZGK, 3) within 1 to 2, so 0 becomes 1 and 3 becomes 2.
        If JTST(HZGK, 3) < 1 Then JTST(HZGK, 3) = 1
        If JTST(HZGK, 3) > 2 Then JTST(HZGK, 3) = 2

        If YXXJZQD < SXZ(1, 1) Then YXXJZQD = SXZ(1, 1)
        ' The end value is reset to SXZ(JED, 5) whenever it falls outside SXZ(1, 5) to SXZ(JED,
        ' 5).
        If YXXJZZD < SXZ(1, 5) Or YXXJZZD > SXZ(JED, 5) Then YXXJZZD = SXZ(JED, 5)
        Text7.Text = Format(YXXJZQD, "0.000")
        Text8.Text = Format(YXXJZZD, "0.000")
        Dim a As Integer, b As Integer
        Dim bhgs As Integer
        ' The span is only recomputed when CJSKJ is zero, negative or above 1000. A value above
        ' 1000 must also exceed the extent of the sorted coordinates, and more than one coordinate
        ' must remain after paixu.
        If Not (CJSKJ <= 0.0 Or CJSKJ > 1000.0) Then GoTo 600
        For a = 1 To JLB
            YXXSSD(a) = SXZ(JE0 + a, 1)
        Next a
        b = JLB
        Call paixu(5.0, b, YXXSSD)
        If Not (b > 1) Then GoTo 600
        If Not (CJSKJ <= 0.0 Or CJSKJ > YXXSSD(b) - YXXSSD(1)) Then GoTo 600

        ' Starting at −1000 lets the first gap replace it. The result is the largest gap between
        ' neighbouring sorted values, so 0, 20, 50, 60 gives gaps 20, 30 and 10, and CJSKJ becomes
        ' 30.
        CJSKJ = -1000.0
        For a = 1 To b - 1
            YXXSSD(0) = YXXSSD(a + 1) - YXXSSD(a)
            If CJSKJ < YXXSSD(0) Then CJSKJ = YXXSSD(0)
        Next a

600:
        TextKJ.Text = CJSKJ
        ZiZhongXS.Text = ZZAQXS
        ' The item order must match the indexes 0, 1 and 2 that CJXSJS selects, which is why the
        ' list is rebuilt before CJXSJS is called.
        ComboBoxCJXS.Items.Clear()
        ComboBoxCJXS.Items.Add("按影响线长度计算")
        ComboBoxCJXS.Items.Add("不计冲击系数")
        ComboBoxCJXS.Items.Add("给定冲击系数")
        Call CJXSJS()
        Text3.Text = JVET
        HXFBXS.RowCount = JVET

        ' Column 0 holds the row number, columns 1 to 5 hold SETA1(a, 1..5), and column 6 holds
        ' SXET1(a).
        For a = 1 To JVET
            Call SetText(HXFBXS, a, 0, a)
            For b = 1 To 5
                Call SetText(HXFBXS, a, b, SETA1(a, b))
            Next b
            Call SetText(HXFBXS, a, 6, SXET1(a))
        Next a
        ComboBoxCDHZ.Items.Clear()
        ComboBoxCDHZ.Items.Add("公路I级(15)")
        ComboBoxCDHZ.Items.Add("公路I级(04)")
        ComboBoxCDHZ.Items.Add("汽车超-20")
        ComboBoxCDHZ.Items.Add("汽车-20")
        ComboBoxCDHZ.Items.Add("汽车-15")
        ComboBoxCDHZ.Items.Add("城-A(P=140,q=22.5)")
        ComboBoxCDHZ.Items.Add("城-A(P=140,q=37.5)")
        ComboBoxCDHZ.Items.Add("城-A(P=300,q=10)")
        ComboBoxCDHZ.Items.Add("城-A(P=300,q=15)")
        ComboBoxCDHZ.Items.Add("城-B(P=130,q=19)")
        ComboBoxCDHZ.Items.Add("城-B(P=130,q=25)")
        ComboBoxCDHZ.Items.Add("城-B(P=160,q=9.5)")
        ComboBoxCDHZ.Items.Add("城-B(P=160,q=11)")
        ComboBoxCDHZ.Items.Add("ZK(P=4×200,q=64)")
        ComboBoxCDHZ.Items.Add("任意车列活载")
        ComboBoxCDHZ.Items.Add("无")
        ' Index 15 ("无") stays selected when JPQ(1) matches none of the codes. For example, JPQ(1)
        ' = 101 selects index 5.
        b = 15
        If JPQ(1) = 11 Then b = 0
        If JPQ(1) = 10 Then b = 1
        If JPQ(1) = 25 Then b = 2
        If JPQ(1) = 20 Then b = 3
        If JPQ(1) = 15 Then b = 4
        If JPQ(1) = 101 Then b = 5
        If JPQ(1) = 102 Then b = 6
        If JPQ(1) = 103 Then b = 7
        If JPQ(1) = 104 Then b = 8
        If JPQ(1) = 201 Then b = 9
        If JPQ(1) = 202 Then b = 10
        If JPQ(1) = 203 Then b = 11
        If JPQ(1) = 204 Then b = 12
        If JPQ(1) = 40 Then b = 13

        If JPQ(1) = 30 Then b = 14
        ComboBoxCDHZ.SelectedIndex = b

        ComboBoxCLHZ.Items.Clear()
        ComboBoxCLHZ.Items.Add("挂车-120")
        ComboBoxCLHZ.Items.Add("挂车-100")
        ComboBoxCLHZ.Items.Add("挂车- 80")
        ComboBoxCLHZ.Items.Add("公路I级车辆(55)")
        ComboBoxCLHZ.Items.Add("中-活载特种活载")
        ComboBoxCLHZ.Items.Add("中-活载普通活载")
        ComboBoxCLHZ.Items.Add("ZK特种活载")
        ComboBoxCLHZ.Items.Add("无")
        ' The same scheme applies here: an unmatched JPQ(2) keeps index 7, and JPQ(2) = 55 selects
        ' index 3.
        b = 7
        If JPQ(2) = 120 Then b = 0
        If JPQ(2) = 100 Then b = 1
        If JPQ(2) = 80 Then b = 2
        If JPQ(2) = 55 Then b = 3
        If JPQ(2) = 200 Then b = 4
        If JPQ(2) = 300 Then b = 5
        If JPQ(2) = 400 Then b = 6
        ComboBoxCLHZ.SelectedIndex = b
        TextTZ.Text = JPQ(3)
        TextMR.Text = JPQ(4)
        TextBR.Text = JPQ(5)
        ' Rebuilt on each load. Row 2 holds the unit suffixes that the SJHZ rows pick with JTST(a,
        ' 4), and the label in (1, 1) depends on whether JTST(HZGK, 1) is below 3.
        ReDim JTPSTR2(2, 4)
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
        If JTST(HZGK, 1) < 3 Then JTPSTR2(1, 1) = "  剪力" Else JTPSTR2(1, 1) = "  支反力"

        TeZai.RowCount = JPQ(3)
        ' Skips the fill when JPQ(3) is zero or negative.
        If Not (JPQ(3) > 0) Then GoTo 700
        For a = 1 To JPQ(3)
            Call SetText(TeZai, a, 0, FORMATI(a, 2))
            Call SetText(TeZai, a, 1, SPXS(1, a))
            Call SetText(TeZai, a, 2, SPXS(2, a))
        Next a
700:
        ' Adds one row for each non-Nothing SJHZZR(a, b). The last column joins the two-decimal
        ' value with its unit, so 12.5 with JTST(a, 4) = 0 gives "12.50kN.m".
        SJHZ.Rows.Clear()

        For a = 1 To HZGKZS
            For b = 1 To SJHZLXS
                bhgs = bhgs + 1
                If SJHZZR(a, b) Is Nothing Then
                Else
                    Me.SJHZ.Rows.Add(SJHZZR(a, b), RECSBW(JTST(a, 1)), a, JTST(a, 2), JTST(a, 3), String.Concat(Format(SJHZZ(a, b), "0.00"), JTPSTR2(2, JTST(a, 4))))
                End If
            Next b

        Next a
        row = -1
        col = -1

        ' Sets the captions of the copy and paste items before they are added to the right-click
        ' menu.
        CmsCopy.Text = "将选定表格行列数据提取到剪贴板中"
        CmsPaste.Text = "将剪贴板数据粘帖到选定表格相应行列中"

        Me.CmsRightMenu.Items.Add(CmsCopy)
        Me.CmsRightMenu.Items.Add(CmsPaste)

    End Sub
End Class
