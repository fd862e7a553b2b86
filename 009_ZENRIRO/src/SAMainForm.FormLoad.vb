' Fills the main form's controls from shared model state when the form loads, all inside one Load
' handler that runs from top to bottom. It stops at once when JS0 is not positive. Otherwise it
' leaves only the tpgZT tab visible, loads the tower count, span text, anchor grid and radio
' choices, and builds the tower-number and JJLcbBianhao lists. It expands the comma-separated span
' text kuaBuZhi into takuachangdu, copies each JiaJingLiang span into arrOldKua, and fills the
' record arrays with their own indices. It then copies leftLan, rightLan and up to five arrMidLan
' entries into text boxes and material combo boxes, and sets b_jieduanbaocun only if the whole
' handler finishes.
Imports System.Math
Imports BridgeCAD3D
Imports System.Drawing.Bitmap

Partial Public Class SAMainForm
    Inherits System.Windows.Forms.Form

    '***********************************窗体初始化过程***********************************


    Sub AstFormLoad() Handles Me.Load
        ' Guard: when JS0 is zero or negative, a message box with TileName as its caption is shown
        ' and the handler returns before any control is touched. In that case none of the flags
        ' set below are changed, including b_jieduanbaocun at the end.
        If JS0 <= 0 Then
            ' The message says that no section is available and asks for section information in
            ' the startup file. OkOnly gives the user nothing to choose, so the form stays open
            ' with its designer defaults.
            MsgBox("没有可用截面，请在启动文件中添加截面信息", MsgBoxStyle.OkOnly, TileName)
            Exit Sub

        End If
        LianGanChangTBX.Text = LanGanChang
        ' All four tab pages are taken out and only tpgZT is added back, so after a normal load
        ' the tab control shows the single tpgZT page. The other three pages stay as objects and
        ' can be added back later.
        TabControl1.TabPages.Remove(tpgZT)
        TabControl1.TabPages.Remove(tpgTD)
        TabControl1.TabPages.Remove(tpgJJL)
        TabControl1.TabPages.Remove(tpgZLDG)
        TabControl1.TabPages.Add(tpgZT)
        ' These four flags are set to True on every load that passes the JS0 guard, before any
        ' data is copied into the controls.
        b_tadunbuzhi = True
        b_jiajingliang = True
        b_zhulandiaogan = True
        b_saveStrucInfo = True

        ''''''''''''''''''''''''''塔的各种布置''''''''''''''''''''''''''''''''''''''''''''''
        ZTcbTaCount.SelectedIndex = (taCount) - 1
        ' The raw span layout text is shown as stored. The same kuaBuZhi string is parsed further
        ' down into takuachangdu.
        ZTtxtKuajingbuzhi.Text = kuaBuZhi
        '塔的锚固点和类型
        For i As Integer = 0 To 2
            For j As Integer = 0 To 1
                ZTdgv1.Rows(i).Cells(j).Value = arrMaoGuDian(j, i)
            Next
        Next
        ' Only a value of exactly 1 checks ZTrbtnZiMao. Every other value, including 0, checks
        ' ZTrbtnDiMao, so one of the two is always chosen.
        If typeMaoGu = 1 Then
            ZTrbtnZiMao.Checked = True
        Else
            ZTrbtnDiMao.Checked = True
        End If

        ' Same rule as above: 1 checks ZTrbtnDuiChen, and any other value checks ZTrbtnFeiDuiChen.
        If typeDuiChen = 1 Then
            ZTrbtnDuiChen.Checked = True
        Else
            ZTrbtnFeiDuiChen.Checked = True
        End If
        ' Slot 0 of arrRecordTa is skipped. Slot i is set to i only when
        ' TaDunData.arrTa(i).arrJieDuan exists, and the GoTo to label 102 works as a continue, so
        ' slots for towers without segments keep their earlier value. arrTa must have at least as
        ' many entries as arrRecordTa, or indexing it throws.
        For i As Integer = 1 To arrRecordTa.Length - 1
            If TaDunData.arrTa(i).arrJieDuan Is Nothing Then
                GoTo 102
            End If
            arrRecordTa(i) = i
102:
        Next

        '设置塔段布置中 的 塔编号
        TDcbTabianhao.Items.Clear()
        ' Items are the integers 1 to taCount, so item index n holds tower number n + 1. The list
        ' is cleared just above, so loading twice does not duplicate numbers.
        For i As Integer = 1 To taCount
            TDcbTabianhao.Items.Add(i)
        Next


        ' Needs taCount of at least 1. With an empty list, setting index 0 throws
        ' ArgumentOutOfRangeException. If the index changes, setting SelectedIndex raises the
        ' combo's SelectedIndexChanged event, so any handler for it runs here with only the state
        ' set so far.
        TDcbTabianhao.SelectedIndex = 0
        '塔段布置的 跨径划分
        Dim kuachangdu As String() = (kuaBuZhi.Split(","))
        ' k counts the expanded span entries written so far. It is reused below as the loop
        ' variable for the JiaJingLiang copy.
        Dim k As New Integer
        k = 0
        ' ReDim without Preserve discards earlier contents and gives taCount + 4 slots, indices 0
        ' to taCount + 3. Every expanded span entry must fit in that range.
        ReDim ZongTi.takuachangdu(0 To taCount + 3)

        ' Each comma-separated token yields one or more entries written at k, in order, so the
        ' array keeps the left-to-right order of kuaBuZhi.
        For i As Integer = 0 To kuachangdu.Length - 1

            ' A token of the form n@L stands for n spans of length L. For kuaBuZhi "2@30,50", the
            ' first token writes 30 into slots 0 and 1 and the second writes 50 into slot 2,
            ' leaving k at 3. The count before @ goes through Convert.ToInt32 outside any Try, so
            ' a non-numeric count throws and ends the load. A count of 0 writes nothing.
            If kuachangdu(i).Contains("@") Then
                For j As Integer = 1 To Convert.ToInt32(kuachangdu(i).Split("@")(0))
                    ' The text after @ is split out again on each pass and assigned as it stands.
                    ' Any conversion to the element type happens on this assignment, which has no
                    ' Try around it.
                    takuachangdu(k) = kuachangdu(i).Split("@")(1)
                    k = k + 1

                Next
            Else
                ' A plain token is stored as written. If the assignment throws, for instance when
                ' the text cannot be converted to the element type, the slot gets 0 instead. k
                ' still advances, so later entries stay in position.
                Try
                    takuachangdu(k) = kuachangdu(i)

                Catch ex As Exception
                    takuachangdu(k) = 0
                End Try

                k = k + 1
            End If
        Next

        '塔段布置加劲梁 定义旧截面k
        ReDim JiaJingLiang.arrOldKua(0 To JiaJingLiang.arrKua.Length - 1)

        ' Starting at 1 leaves arrOldKua(0) as the ReDim above created it. For each later span,
        ' six fields are assigned from arrKua into arrOldKua, and arrRecordKua(k) is set to k. The
        ' ReDim has already read arrKua.Length, so arrKua must exist before this loop, and
        ' arrRecordKua needs at least as many slots as arrKua.
        For k = 1 To JiaJingLiang.arrKua.Length - 1
            If JiaJingLiang.arrKua Is Nothing Then
                GoTo 103
            End If
            arrRecordKua(k) = k


            ' Fields are assigned one at a time. Any field of the span entry not listed in these
            ' six lines stays as the ReDim left it in arrOldKua.
            JiaJingLiang.arrOldKua(k).arrHunningtu = JiaJingLiang.arrKua(k).arrHunningtu
            JiaJingLiang.arrOldKua(k).duanCount = JiaJingLiang.arrKua(k).duanCount
            JiaJingLiang.arrOldKua(k).gangliangbuzhi = JiaJingLiang.arrKua(k).gangliangbuzhi
            JiaJingLiang.arrOldKua(k).liangType = JiaJingLiang.arrKua(k).liangType
            JiaJingLiang.arrOldKua(k).pianyijuli = JiaJingLiang.arrKua(k).pianyijuli
            JiaJingLiang.arrOldKua(k).youLiang = JiaJingLiang.arrKua(k).youLiang
103:
        Next

        ' An absent arrGangxiangID, or one with fewer than two entries (numbering here starts at
        ' slot 1), jumps to label 105. That skips the record array, the JJLcbBianhao list and
        ' cbCount, which then keep whatever values they had before.
        If GangXiangLiangData.arrGangxiangID Is Nothing Then
            GoTo 105
        End If
        If GangXiangLiangData.arrGangxiangID.Length < 2 Then
            GoTo 105
        End If

        ' ReDim Preserve resizes arrRecordGangxiangID to the length of arrGangxiangID and keeps
        ' the existing values in the slots that remain. The loop that follows then overwrites
        ' slots 1 onward with their own indices, leaving slot 0 untouched.
        ReDim Preserve arrRecordGangxiangID(0 To GangXiangLiangData.arrGangxiangID.Length - 1)
        For i As Integer = 1 To GangXiangLiangData.arrGangxiangID.Length - 1
            If GangXiangLiangData.arrGangxiangID Is Nothing Then
                GoTo 104
            End If
            arrRecordGangxiangID(i) = i
104:
        Next

        ' The list is cleared first and then holds the numbers 1 to Length - 1. For an
        ' arrGangxiangID of length 4, the items are 1, 2 and 3, and cbCount becomes 3.
        JJLcbBianhao.Items.Clear()

        For i As Integer = 1 To GangXiangLiangData.arrGangxiangID.Length - 1
            JJLcbBianhao.Items.Add(i)

        Next
        ' On this path the length check above guarantees at least one item, so index 0 is always
        ' valid here. Like the tower list, this can raise SelectedIndexChanged.
        JJLcbBianhao.SelectedIndex = 0
        ' cbCount equals arrGangxiangID.Length - 1 on this path. When the jump to 105 is taken,
        ' cbCount is left unchanged.
        cbCount = JJLcbBianhao.Items.Count

105:
        ' Reached on both paths. JJLcbKuashu is not filled in this handler, so it must already
        ' hold at least one item or this line throws. showKua runs only after the first entry is
        ' selected.
        JJLcbKuashu.SelectedIndex = 0
        showKua()
        ''''''''''''''''''''''''''''''''''''''''''''组合梁参数''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''

        ZLDGtbld1.Text = leftLan.d1
        ' Left-side values go into text boxes through the implicit string conversion of the Text
        ' assignment. No range or format check is made on load.
        ZLDGtbld2.Text = leftLan.d2
        ZLDGtblh1.Text = leftLan.h1
        ZLDGtblh2.Text = leftLan.h2
        ZLDGtblb.Text = leftLan.b
        ZLDGtbldiaoganbuzhi.Text = leftLan.diaoganbuzhi

        ' Material names map to fixed combo positions in this order: Q235, Q345, Q390, Q420,
        ' f1860, f1770, f1670, f1570, f1470, f930, f785, f540, at indices 0 to 11. For example,
        ' "f1860" selects index 4. The combo's item order must match this list. A name outside the
        ' list matches no Case and leaves the previous selection.
        Select Case leftLan.zhulancailiao
            Case ("Q235")
                ZLDGcblzhulancailiao.SelectedIndex = 0
            Case ("Q345")
                ZLDGcblzhulancailiao.SelectedIndex = 1
            Case ("Q390")
                ZLDGcblzhulancailiao.SelectedIndex = 2
            Case ("Q420")
                ZLDGcblzhulancailiao.SelectedIndex = 3
            Case ("f1860")
                ZLDGcblzhulancailiao.SelectedIndex = 4
            Case ("f1770")
                ZLDGcblzhulancailiao.SelectedIndex = 5
            Case ("f1670")
                ZLDGcblzhulancailiao.SelectedIndex = 6
            Case ("f1570")
                ZLDGcblzhulancailiao.SelectedIndex = 7
            Case ("f1470")
                ZLDGcblzhulancailiao.SelectedIndex = 8
            Case ("f930")
                ZLDGcblzhulancailiao.SelectedIndex = 9
            Case ("f785")
                ZLDGcblzhulancailiao.SelectedIndex = 10
            Case ("f540")
                ZLDGcblzhulancailiao.SelectedIndex = 11
        End Select
        ' The radius is shown between the two material combos, following the order used for the
        ' left-side fields.
        ZLDGtblzhulanbanjing.Text = leftLan.zhulanbanjing
        ' Uses the same twelve-name table, where "Q390" selects index 2. An unknown name leaves
        ' the combo as it was.
        Select Case leftLan.diaogancailiao
            Case ("Q235")
                ZLDGcbldiaogancailiao.SelectedIndex = 0
            Case ("Q345")
                ZLDGcbldiaogancailiao.SelectedIndex = 1
            Case ("Q390")
                ZLDGcbldiaogancailiao.SelectedIndex = 2
            Case ("Q420")
                ZLDGcbldiaogancailiao.SelectedIndex = 3
            Case ("f1860")
                ZLDGcbldiaogancailiao.SelectedIndex = 4
            Case ("f1770")
                ZLDGcbldiaogancailiao.SelectedIndex = 5
            Case ("f1670")
                ZLDGcbldiaogancailiao.SelectedIndex = 6
            Case ("f1570")
                ZLDGcbldiaogancailiao.SelectedIndex = 7
            Case ("f1470")
                ZLDGcbldiaogancailiao.SelectedIndex = 8
            Case ("f930")
                ZLDGcbldiaogancailiao.SelectedIndex = 9
            Case ("f785")
                ZLDGcbldiaogancailiao.SelectedIndex = 10
            Case ("f540")
                ZLDGcbldiaogancailiao.SelectedIndex = 11
        End Select
        ZLDGtbldiaoganbanjing.Text = leftLan.diaoganbanjing
        ZLDGtbldanyuanhuafen.Text = leftLan.danyuanhuafen
        ' True checks ZLDGrbtnlyou and False checks ZLDGrbtnlwu, so exactly one of the pair is set
        ' from exsitDiaogan.
        If leftLan.exsitDiaogan Then
            ZLDGrbtnlyou.Checked = True

        Else
            ZLDGrbtnlwu.Checked = True

        End If

        ' The right side mirrors the left field for field, into the ZLDG...r... controls, so any
        ' change to the left block needs the same change here.
        ZLDGtbrd1.Text = rightLan.d1
        ZLDGtbrd2.Text = rightLan.d2
        ZLDGtbrh1.Text = rightLan.h1
        ZLDGtbrh2.Text = rightLan.h2
        ZLDGtbrb.Text = rightLan.b
        ZLDGtbrdiaoganbuzhi.Text = rightLan.diaoganbuzhi

        ' Same material table as the left side. For example, "f540" gives index 11, and a name
        ' that is not listed leaves the selection unchanged.
        Select Case rightLan.zhulancailiao
            Case ("Q235")
                ZLDGcbrzhulancailiao.SelectedIndex = 0
            Case ("Q345")
                ZLDGcbrzhulancailiao.SelectedIndex = 1
            Case ("Q390")
                ZLDGcbrzhulancailiao.SelectedIndex = 2
            Case ("Q420")
                ZLDGcbrzhulancailiao.SelectedIndex = 3
            Case ("f1860")
                ZLDGcbrzhulancailiao.SelectedIndex = 4
            Case ("f1770")
                ZLDGcbrzhulancailiao.SelectedIndex = 5
            Case ("f1670")
                ZLDGcbrzhulancailiao.SelectedIndex = 6
            Case ("f1570")
                ZLDGcbrzhulancailiao.SelectedIndex = 7
            Case ("f1470")
                ZLDGcbrzhulancailiao.SelectedIndex = 8
            Case ("f930")
                ZLDGcbrzhulancailiao.SelectedIndex = 9
            Case ("f785")
                ZLDGcbrzhulancailiao.SelectedIndex = 10
            Case ("f540")
                ZLDGcbrzhulancailiao.SelectedIndex = 11
        End Select
        ZLDGtbrzhulanbanjing.Text = rightLan.zhulanbanjing
        ' Hanger material for the right side, using the same name-to-index table. "Q345" selects
        ' index 1.
        Select Case rightLan.diaogancailiao
            Case ("Q235")
                ZLDGcbrdiaogancailiao.SelectedIndex = 0
            Case ("Q345")
                ZLDGcbrdiaogancailiao.SelectedIndex = 1
            Case ("Q390")
                ZLDGcbrdiaogancailiao.SelectedIndex = 2
            Case ("Q420")
                ZLDGcbrdiaogancailiao.SelectedIndex = 3
            Case ("f1860")
                ZLDGcbrdiaogancailiao.SelectedIndex = 4
            Case ("f1770")
                ZLDGcbrdiaogancailiao.SelectedIndex = 5
            Case ("f1670")
                ZLDGcbrdiaogancailiao.SelectedIndex = 6
            Case ("f1570")
                ZLDGcbrdiaogancailiao.SelectedIndex = 7
            Case ("f1470")
                ZLDGcbrdiaogancailiao.SelectedIndex = 8
            Case ("f930")
                ZLDGcbrdiaogancailiao.SelectedIndex = 9
            Case ("f785")
                ZLDGcbrdiaogancailiao.SelectedIndex = 10
            Case ("f540")
                ZLDGcbrdiaogancailiao.SelectedIndex = 11
        End Select
        ZLDGtbrdiaoganbanjing.Text = rightLan.diaoganbanjing

        ZLDGtbrdanyuanhuafen.Text = rightLan.danyuanhuafen
        ' exsitDiaogan for the right side picks ZLDGrbtnryou when True and ZLDGrbtnrwu otherwise.
        If rightLan.exsitDiaogan Then
            ZLDGrbtnryou.Checked = True

        Else
            ZLDGrbtnrwu.Checked = True
        End If

        ' Slot 0 of arrMidLan is skipped, and only indices 1 to 5 have control sets below. With
        ' six or more entries, the extra ones match no Case and are not shown. With fewer than two
        ' entries, the loop body never runs.
        For i As Integer = 1 To arrMidLan.Length - 1
            ' Each Case writes one entry into its own numbered group of controls (m1 to m5). The
            ' five blocks are identical apart from the control names, so a change to one should be
            ' repeated in all of them.
            Select Case i
                Case (1)

                    ' First middle entry: eight dimension fields and the hanger layout text,
                    ' assigned as strings without checks.
                    ZLDGtbm1b1.Text = arrMidLan(i).b1
                    ZLDGtbm1b2.Text = arrMidLan(i).b2
                    ZLDGtbm1d1.Text = arrMidLan(i).d1
                    ZLDGtbm1d2.Text = arrMidLan(i).d2
                    ZLDGtbm1h1.Text = arrMidLan(i).h1
                    ZLDGtbm1h2.Text = arrMidLan(i).h2
                    ZLDGtbm1h3.Text = arrMidLan(i).h3
                    ZLDGtbm1s1.Text = arrMidLan(i).s1
                    ZLDGtbm1diaoganbuzhi.Text = arrMidLan(i).diaoganbuzhi

                    ' Same twelve-name table as the side blocks: "Q420" selects index 3, and an
                    ' unlisted name leaves ZLDGcbm1zhulancailiao unchanged.
                    Select Case arrMidLan(i).zhulancailiao
                        Case ("Q235")
                            ZLDGcbm1zhulancailiao.SelectedIndex = 0
                        Case ("Q345")
                            ZLDGcbm1zhulancailiao.SelectedIndex = 1
                        Case ("Q390")
                            ZLDGcbm1zhulancailiao.SelectedIndex = 2
                        Case ("Q420")
                            ZLDGcbm1zhulancailiao.SelectedIndex = 3
                        Case ("f1860")
                            ZLDGcbm1zhulancailiao.SelectedIndex = 4
                        Case ("f1770")
                            ZLDGcbm1zhulancailiao.SelectedIndex = 5
                        Case ("f1670")
                            ZLDGcbm1zhulancailiao.SelectedIndex = 6
                        Case ("f1570")
                            ZLDGcbm1zhulancailiao.SelectedIndex = 7
                        Case ("f1470")
                            ZLDGcbm1zhulancailiao.SelectedIndex = 8
                        Case ("f930")
                            ZLDGcbm1zhulancailiao.SelectedIndex = 9
                        Case ("f785")
                            ZLDGcbm1zhulancailiao.SelectedIndex = 10
                        Case ("f540")
                            ZLDGcbm1zhulancailiao.SelectedIndex = 11
                    End Select
                    ZLDGtbm1zhulanbanjing.Text = arrMidLan(i).zhulanbanjing
                    Select Case arrMidLan(i).diaogancailiao
                        Case ("Q235")
                            ZLDGcbm1diaogancailiao.SelectedIndex = 0
                        Case ("Q345")
                            ZLDGcbm1diaogancailiao.SelectedIndex = 1
                        Case ("Q390")
                            ZLDGcbm1diaogancailiao.SelectedIndex = 2
                        Case ("Q420")
                            ZLDGcbm1diaogancailiao.SelectedIndex = 3
                        Case ("f1860")
                            ZLDGcbm1diaogancailiao.SelectedIndex = 4
                        Case ("f1770")
                            ZLDGcbm1diaogancailiao.SelectedIndex = 5
                        Case ("f1670")
                            ZLDGcbm1diaogancailiao.SelectedIndex = 6
                        Case ("f1570")
                            ZLDGcbm1diaogancailiao.SelectedIndex = 7
                        Case ("f1470")
                            ZLDGcbm1diaogancailiao.SelectedIndex = 8
                        Case ("f930")
                            ZLDGcbm1diaogancailiao.SelectedIndex = 9
                        Case ("f785")
                            ZLDGcbm1diaogancailiao.SelectedIndex = 10
                        Case ("f540")
                            ZLDGcbm1diaogancailiao.SelectedIndex = 11
                    End Select
                    ZLDGtbm1diaoganbanjing.Text = arrMidLan(i).diaoganbanjing


                    ' exsitkou maps True to index 0 and False to index 1, so the kou combo must
                    ' list its yes-option first.
                    If arrMidLan(i).exsitkou Then
                        ZLDGcbm1kou.SelectedIndex = 0
                    Else

                        ZLDGcbm1kou.SelectedIndex = 1
                    End If

                    ' The kou material uses the same name-to-index table. Its selection is set
                    ' whether or not exsitkou is True.
                    Select Case arrMidLan(i).koucailiao
                        Case ("Q235")
                            ZLDGcbm1koucailiao.SelectedIndex = 0
                        Case ("Q345")
                            ZLDGcbm1koucailiao.SelectedIndex = 1
                        Case ("Q390")
                            ZLDGcbm1koucailiao.SelectedIndex = 2
                        Case ("Q420")
                            ZLDGcbm1koucailiao.SelectedIndex = 3
                        Case ("f1860")
                            ZLDGcbm1koucailiao.SelectedIndex = 4
                        Case ("f1770")
                            ZLDGcbm1koucailiao.SelectedIndex = 5
                        Case ("f1670")
                            ZLDGcbm1koucailiao.SelectedIndex = 6
                        Case ("f1570")
                            ZLDGcbm1koucailiao.SelectedIndex = 7
                        Case ("f1470")
                            ZLDGcbm1koucailiao.SelectedIndex = 8
                        Case ("f930")
                            ZLDGcbm1koucailiao.SelectedIndex = 9
                        Case ("f785")
                            ZLDGcbm1koucailiao.SelectedIndex = 10
                        Case ("f540")
                            ZLDGcbm1koucailiao.SelectedIndex = 11
                    End Select
                    ZLDGtbm1koubanjing.Text = arrMidLan(i).koubanjing

                Case (2)

                    ' Second middle entry, filled like the first but into the m2 controls.
                    ZLDGtbm2b1.Text = arrMidLan(i).b1
                    ZLDGtbm2b2.Text = arrMidLan(i).b2
                    ZLDGtbm2d1.Text = arrMidLan(i).d1
                    ZLDGtbm2d2.Text = arrMidLan(i).d2
                    ZLDGtbm2h1.Text = arrMidLan(i).h1
                    ZLDGtbm2h2.Text = arrMidLan(i).h2
                    ZLDGtbm2h3.Text = arrMidLan(i).h3
                    ZLDGtbm2s1.Text = arrMidLan(i).s1
                    ZLDGtbm2diaoganbuzhi.Text = arrMidLan(i).diaoganbuzhi
                    ' Name-to-index mapping as in m1. "f1770" selects index 5.
                    Select Case arrMidLan(i).zhulancailiao
                        Case ("Q235")
                            ZLDGcbm2zhulancailiao.SelectedIndex = 0
                        Case ("Q345")
                            ZLDGcbm2zhulancailiao.SelectedIndex = 1
                        Case ("Q390")
                            ZLDGcbm2zhulancailiao.SelectedIndex = 2
                        Case ("Q420")
                            ZLDGcbm2zhulancailiao.SelectedIndex = 3
                        Case ("f1860")
                            ZLDGcbm2zhulancailiao.SelectedIndex = 4
                        Case ("f1770")
                            ZLDGcbm2zhulancailiao.SelectedIndex = 5
                        Case ("f1670")
                            ZLDGcbm2zhulancailiao.SelectedIndex = 6
                        Case ("f1570")
                            ZLDGcbm2zhulancailiao.SelectedIndex = 7
                        Case ("f1470")
                            ZLDGcbm2zhulancailiao.SelectedIndex = 8
                        Case ("f930")
                            ZLDGcbm2zhulancailiao.SelectedIndex = 9
                        Case ("f785")
                            ZLDGcbm2zhulancailiao.SelectedIndex = 10
                        Case ("f540")
                            ZLDGcbm2zhulancailiao.SelectedIndex = 11
                    End Select
                    ZLDGtbm2zhulanbanjing.Text = arrMidLan(i).zhulanbanjing
                    Select Case arrMidLan(i).diaogancailiao
                        Case ("Q235")
                            ZLDGcbm2diaogancailiao.SelectedIndex = 0
                        Case ("Q345")
                            ZLDGcbm2diaogancailiao.SelectedIndex = 1
                        Case ("Q390")
                            ZLDGcbm2diaogancailiao.SelectedIndex = 2
                        Case ("Q420")
                            ZLDGcbm2diaogancailiao.SelectedIndex = 3
                        Case ("f1860")
                            ZLDGcbm2diaogancailiao.SelectedIndex = 4
                        Case ("f1770")
                            ZLDGcbm2diaogancailiao.SelectedIndex = 5
                        Case ("f1670")
                            ZLDGcbm2diaogancailiao.SelectedIndex = 6
                        Case ("f1570")
                            ZLDGcbm2diaogancailiao.SelectedIndex = 7
                        Case ("f1470")
                            ZLDGcbm2diaogancailiao.SelectedIndex = 8
                        Case ("f930")
                            ZLDGcbm2diaogancailiao.SelectedIndex = 9
                        Case ("f785")
                            ZLDGcbm2diaogancailiao.SelectedIndex = 10
                        Case ("f540")
                            ZLDGcbm2diaogancailiao.SelectedIndex = 11
                    End Select
                    ZLDGtbm2diaoganbanjing.Text = arrMidLan(i).diaoganbanjing


                    ' As for m1, True selects index 0 and False selects index 1.
                    If arrMidLan(i).exsitkou Then
                        ZLDGcbm2kou.SelectedIndex = 0
                    Else

                        ZLDGcbm2kou.SelectedIndex = 1
                    End If

                    ' The same table again. "f930" gives index 9.
                    Select Case arrMidLan(i).koucailiao
                        Case ("Q235")
                            ZLDGcbm2koucailiao.SelectedIndex = 0
                        Case ("Q345")
                            ZLDGcbm2koucailiao.SelectedIndex = 1
                        Case ("Q390")
                            ZLDGcbm2koucailiao.SelectedIndex = 2
                        Case ("Q420")
                            ZLDGcbm2koucailiao.SelectedIndex = 3
                        Case ("f1860")
                            ZLDGcbm2koucailiao.SelectedIndex = 4
                        Case ("f1770")
                            ZLDGcbm2koucailiao.SelectedIndex = 5
                        Case ("f1670")
                            ZLDGcbm2koucailiao.SelectedIndex = 6
                        Case ("f1570")
                            ZLDGcbm2koucailiao.SelectedIndex = 7
                        Case ("f1470")
                            ZLDGcbm2koucailiao.SelectedIndex = 8
                        Case ("f930")
                            ZLDGcbm2koucailiao.SelectedIndex = 9
                        Case ("f785")
                            ZLDGcbm2koucailiao.SelectedIndex = 10
                        Case ("f540")
                            ZLDGcbm2koucailiao.SelectedIndex = 11
                    End Select
                    ZLDGtbm2koubanjing.Text = arrMidLan(i).koubanjing

                Case (3)

                    ' Third middle entry, written into the m3 controls in the same field order.
                    ZLDGtbm3b1.Text = arrMidLan(i).b1
                    ZLDGtbm3b2.Text = arrMidLan(i).b2
                    ZLDGtbm3d1.Text = arrMidLan(i).d1
                    ZLDGtbm3d2.Text = arrMidLan(i).d2
                    ZLDGtbm3h1.Text = arrMidLan(i).h1
                    ZLDGtbm3h2.Text = arrMidLan(i).h2
                    ZLDGtbm3h3.Text = arrMidLan(i).h3
                    ZLDGtbm3s1.Text = arrMidLan(i).s1
                    ZLDGtbm3diaoganbuzhi.Text = arrMidLan(i).diaoganbuzhi
                    ' "f1670" selects index 6. An unlisted name keeps the earlier selection.
                    Select Case arrMidLan(i).zhulancailiao
                        Case ("Q235")
                            ZLDGcbm3zhulancailiao.SelectedIndex = 0
                        Case ("Q345")
                            ZLDGcbm3zhulancailiao.SelectedIndex = 1
                        Case ("Q390")
                            ZLDGcbm3zhulancailiao.SelectedIndex = 2
                        Case ("Q420")
                            ZLDGcbm3zhulancailiao.SelectedIndex = 3
                        Case ("f1860")
                            ZLDGcbm3zhulancailiao.SelectedIndex = 4
                        Case ("f1770")
                            ZLDGcbm3zhulancailiao.SelectedIndex = 5
                        Case ("f1670")
                            ZLDGcbm3zhulancailiao.SelectedIndex = 6
                        Case ("f1570")
                            ZLDGcbm3zhulancailiao.SelectedIndex = 7
                        Case ("f1470")
                            ZLDGcbm3zhulancailiao.SelectedIndex = 8
                        Case ("f930")
                            ZLDGcbm3zhulancailiao.SelectedIndex = 9
                        Case ("f785")
                            ZLDGcbm3zhulancailiao.SelectedIndex = 10
                        Case ("f540")
                            ZLDGcbm3zhulancailiao.SelectedIndex = 11
                    End Select
                    ZLDGtbm3zhulanbanjing.Text = arrMidLan(i).zhulanbanjing
                    Select Case arrMidLan(i).diaogancailiao
                        Case ("Q235")
                            ZLDGcbm3diaogancailiao.SelectedIndex = 0
                        Case ("Q345")
                            ZLDGcbm3diaogancailiao.SelectedIndex = 1
                        Case ("Q390")
                            ZLDGcbm3diaogancailiao.SelectedIndex = 2
                        Case ("Q420")
                            ZLDGcbm3diaogancailiao.SelectedIndex = 3
                        Case ("f1860")
                            ZLDGcbm3diaogancailiao.SelectedIndex = 4
                        Case ("f1770")
                            ZLDGcbm3diaogancailiao.SelectedIndex = 5
                        Case ("f1670")
                            ZLDGcbm3diaogancailiao.SelectedIndex = 6
                        Case ("f1570")
                            ZLDGcbm3diaogancailiao.SelectedIndex = 7
                        Case ("f1470")
                            ZLDGcbm3diaogancailiao.SelectedIndex = 8
                        Case ("f930")
                            ZLDGcbm3diaogancailiao.SelectedIndex = 9
                        Case ("f785")
                            ZLDGcbm3diaogancailiao.SelectedIndex = 10
                        Case ("f540")
                            ZLDGcbm3diaogancailiao.SelectedIndex = 11
                    End Select
                    ZLDGtbm3diaoganbanjing.Text = arrMidLan(i).diaoganbanjing


                    ' exsitkou for m3: True gives 0 and False gives 1.
                    If arrMidLan(i).exsitkou Then
                        ZLDGcbm3kou.SelectedIndex = 0
                    Else

                        ZLDGcbm3kou.SelectedIndex = 1
                    End If

                    ' "f785" selects index 10 here, as in every other material combo.
                    Select Case arrMidLan(i).koucailiao
                        Case ("Q235")
                            ZLDGcbm3koucailiao.SelectedIndex = 0
                        Case ("Q345")
                            ZLDGcbm3koucailiao.SelectedIndex = 1
                        Case ("Q390")
                            ZLDGcbm3koucailiao.SelectedIndex = 2
                        Case ("Q420")
                            ZLDGcbm3koucailiao.SelectedIndex = 3
                        Case ("f1860")
                            ZLDGcbm3koucailiao.SelectedIndex = 4
                        Case ("f1770")
                            ZLDGcbm3koucailiao.SelectedIndex = 5
                        Case ("f1670")
                            ZLDGcbm3koucailiao.SelectedIndex = 6
                        Case ("f1570")
                            ZLDGcbm3koucailiao.SelectedIndex = 7
                        Case ("f1470")
                            ZLDGcbm3koucailiao.SelectedIndex = 8
                        Case ("f930")
                            ZLDGcbm3koucailiao.SelectedIndex = 9
                        Case ("f785")
                            ZLDGcbm3koucailiao.SelectedIndex = 10
                        Case ("f540")
                            ZLDGcbm3koucailiao.SelectedIndex = 11
                    End Select
                    ZLDGtbm3koubanjing.Text = arrMidLan(i).koubanjing

                Case (4)

                    ' Fourth middle entry, written into the m4 controls.
                    ZLDGtbm4b1.Text = arrMidLan(i).b1
                    ZLDGtbm4b2.Text = arrMidLan(i).b2
                    ZLDGtbm4d1.Text = arrMidLan(i).d1
                    ZLDGtbm4d2.Text = arrMidLan(i).d2
                    ZLDGtbm4h1.Text = arrMidLan(i).h1
                    ZLDGtbm4h2.Text = arrMidLan(i).h2
                    ZLDGtbm4h3.Text = arrMidLan(i).h3
                    ZLDGtbm4s1.Text = arrMidLan(i).s1
                    ZLDGtbm4diaoganbuzhi.Text = arrMidLan(i).diaoganbuzhi
                    ' "f1570" selects index 7 under the shared table.
                    Select Case arrMidLan(i).zhulancailiao
                        Case ("Q235")
                            ZLDGcbm4zhulancailiao.SelectedIndex = 0
                        Case ("Q345")
                            ZLDGcbm4zhulancailiao.SelectedIndex = 1
                        Case ("Q390")
                            ZLDGcbm4zhulancailiao.SelectedIndex = 2
                        Case ("Q420")
                            ZLDGcbm4zhulancailiao.SelectedIndex = 3
                        Case ("f1860")
                            ZLDGcbm4zhulancailiao.SelectedIndex = 4
                        Case ("f1770")
                            ZLDGcbm4zhulancailiao.SelectedIndex = 5
                        Case ("f1670")
                            ZLDGcbm4zhulancailiao.SelectedIndex = 6
                        Case ("f1570")
                            ZLDGcbm4zhulancailiao.SelectedIndex = 7
                        Case ("f1470")
                            ZLDGcbm4zhulancailiao.SelectedIndex = 8
                        Case ("f930")
                            ZLDGcbm4zhulancailiao.SelectedIndex = 9
                        Case ("f785")
                            ZLDGcbm4zhulancailiao.SelectedIndex = 10
                        Case ("f540")
                            ZLDGcbm4zhulancailiao.SelectedIndex = 11
                    End Select
                    ZLDGtbm4zhulanbanjing.Text = arrMidLan(i).zhulanbanjing
                    Select Case arrMidLan(i).diaogancailiao
                        Case ("Q235")
                            ZLDGcbm4diaogancailiao.SelectedIndex = 0
                        Case ("Q345")
                            ZLDGcbm4diaogancailiao.SelectedIndex = 1
                        Case ("Q390")
                            ZLDGcbm4diaogancailiao.SelectedIndex = 2
                        Case ("Q420")
                            ZLDGcbm4diaogancailiao.SelectedIndex = 3
                        Case ("f1860")
                            ZLDGcbm4diaogancailiao.SelectedIndex = 4
                        Case ("f1770")
                            ZLDGcbm4diaogancailiao.SelectedIndex = 5
                        Case ("f1670")
                            ZLDGcbm4diaogancailiao.SelectedIndex = 6
                        Case ("f1570")
                            ZLDGcbm4diaogancailiao.SelectedIndex = 7
                        Case ("f1470")
                            ZLDGcbm4diaogancailiao.SelectedIndex = 8
                        Case ("f930")
                            ZLDGcbm4diaogancailiao.SelectedIndex = 9
                        Case ("f785")
                            ZLDGcbm4diaogancailiao.SelectedIndex = 10
                        Case ("f540")
                            ZLDGcbm4diaogancailiao.SelectedIndex = 11
                    End Select
                    ZLDGtbm4diaoganbanjing.Text = arrMidLan(i).diaoganbanjing


                    ' exsitkou for m4 follows the same 0 and 1 rule.
                    If arrMidLan(i).exsitkou Then
                        ZLDGcbm4kou.SelectedIndex = 0
                    Else

                        ZLDGcbm4kou.SelectedIndex = 1
                    End If

                    ' The kou material for m4 is looked up in the same table, where "Q235" selects
                    ' 0.
                    Select Case arrMidLan(i).koucailiao
                        Case ("Q235")
                            ZLDGcbm4koucailiao.SelectedIndex = 0
                        Case ("Q345")
                            ZLDGcbm4koucailiao.SelectedIndex = 1
                        Case ("Q390")
                            ZLDGcbm4koucailiao.SelectedIndex = 2
                        Case ("Q420")
                            ZLDGcbm4koucailiao.SelectedIndex = 3
                        Case ("f1860")
                            ZLDGcbm4koucailiao.SelectedIndex = 4
                        Case ("f1770")
                            ZLDGcbm4koucailiao.SelectedIndex = 5
                        Case ("f1670")
                            ZLDGcbm4koucailiao.SelectedIndex = 6
                        Case ("f1570")
                            ZLDGcbm4koucailiao.SelectedIndex = 7
                        Case ("f1470")
                            ZLDGcbm4koucailiao.SelectedIndex = 8
                        Case ("f930")
                            ZLDGcbm4koucailiao.SelectedIndex = 9
                        Case ("f785")
                            ZLDGcbm4koucailiao.SelectedIndex = 10
                        Case ("f540")
                            ZLDGcbm4koucailiao.SelectedIndex = 11
                    End Select
                    ZLDGtbm4koubanjing.Text = arrMidLan(i).koubanjing

                Case (5)

                    ' Fifth middle entry is the last one with controls. Any entry after it is
                    ' never shown.
                    ZLDGtbm5b1.Text = arrMidLan(i).b1
                    ZLDGtbm5b2.Text = arrMidLan(i).b2
                    ZLDGtbm5d1.Text = arrMidLan(i).d1
                    ZLDGtbm5d2.Text = arrMidLan(i).d2
                    ZLDGtbm5h1.Text = arrMidLan(i).h1
                    ZLDGtbm5h2.Text = arrMidLan(i).h2
                    ZLDGtbm5h3.Text = arrMidLan(i).h3
                    ZLDGtbm5s1.Text = arrMidLan(i).s1
                    ZLDGtbm5diaoganbuzhi.Text = arrMidLan(i).diaoganbuzhi
                    ' "f1470" selects index 8. A name outside the table keeps the earlier
                    ' selection.
                    Select Case arrMidLan(i).zhulancailiao
                        Case ("Q235")
                            ZLDGcbm5zhulancailiao.SelectedIndex = 0
                        Case ("Q345")
                            ZLDGcbm5zhulancailiao.SelectedIndex = 1
                        Case ("Q390")
                            ZLDGcbm5zhulancailiao.SelectedIndex = 2
                        Case ("Q420")
                            ZLDGcbm5zhulancailiao.SelectedIndex = 3
                        Case ("f1860")
                            ZLDGcbm5zhulancailiao.SelectedIndex = 4
                        Case ("f1770")
                            ZLDGcbm5zhulancailiao.SelectedIndex = 5
                        Case ("f1670")
                            ZLDGcbm5zhulancailiao.SelectedIndex = 6
                        Case ("f1570")
                            ZLDGcbm5zhulancailiao.SelectedIndex = 7
                        Case ("f1470")
                            ZLDGcbm5zhulancailiao.SelectedIndex = 8
                        Case ("f930")
                            ZLDGcbm5zhulancailiao.SelectedIndex = 9
                        Case ("f785")
                            ZLDGcbm5zhulancailiao.SelectedIndex = 10
                        Case ("f540")
                            ZLDGcbm5zhulancailiao.SelectedIndex = 11
                    End Select
                    ZLDGtbm5zhulanbanjing.Text = arrMidLan(i).zhulanbanjing
                    Select Case arrMidLan(i).diaogancailiao
                        Case ("Q235")
                            ZLDGcbm5diaogancailiao.SelectedIndex = 0
                        Case ("Q345")
                            ZLDGcbm5diaogancailiao.SelectedIndex = 1
                        Case ("Q390")
                            ZLDGcbm5diaogancailiao.SelectedIndex = 2
                        Case ("Q420")
                            ZLDGcbm5diaogancailiao.SelectedIndex = 3
                        Case ("f1860")
                            ZLDGcbm5diaogancailiao.SelectedIndex = 4
                        Case ("f1770")
                            ZLDGcbm5diaogancailiao.SelectedIndex = 5
                        Case ("f1670")
                            ZLDGcbm5diaogancailiao.SelectedIndex = 6
                        Case ("f1570")
                            ZLDGcbm5diaogancailiao.SelectedIndex = 7
                        Case ("f1470")
                            ZLDGcbm5diaogancailiao.SelectedIndex = 8
                        Case ("f930")
                            ZLDGcbm5diaogancailiao.SelectedIndex = 9
                        Case ("f785")
                            ZLDGcbm5diaogancailiao.SelectedIndex = 10
                        Case ("f540")
                            ZLDGcbm5diaogancailiao.SelectedIndex = 11
                    End Select
                    ZLDGtbm5diaoganbanjing.Text = arrMidLan(i).diaoganbanjing


                    ' exsitkou for m5: True gives 0 and False gives 1.
                    If arrMidLan(i).exsitkou Then
                        ZLDGcbm5kou.SelectedIndex = 0
                    Else

                        ZLDGcbm5kou.SelectedIndex = 1
                    End If

                    ' The kou material for m5 uses the shared table, like the other material
                    ' combos.
                    Select Case arrMidLan(i).koucailiao
                        Case ("Q235")
                            ZLDGcbm5koucailiao.SelectedIndex = 0
                        Case ("Q345")
                            ZLDGcbm5koucailiao.SelectedIndex = 1
                        Case ("Q390")
                            ZLDGcbm5koucailiao.SelectedIndex = 2
                        Case ("Q420")
                            ZLDGcbm5koucailiao.SelectedIndex = 3
                        Case ("f1860")
                            ZLDGcbm5koucailiao.SelectedIndex = 4
                        Case ("f1770")
                            ZLDGcbm5koucailiao.SelectedIndex = 5
                        Case ("f1670")
                            ZLDGcbm5koucailiao.SelectedIndex = 6
                        Case ("f1570")
                            ZLDGcbm5koucailiao.SelectedIndex = 7
                        Case ("f1470")
                            ZLDGcbm5koucailiao.SelectedIndex = 8
                        Case ("f930")
                            ZLDGcbm5koucailiao.SelectedIndex = 9
                        Case ("f785")
                            ZLDGcbm5koucailiao.SelectedIndex = 10
                        Case ("f540")
                            ZLDGcbm5koucailiao.SelectedIndex = 11
                    End Select
                    ZLDGtbm5koubanjing.Text = arrMidLan(i).koubanjing

            End Select
        Next

        ' Set only when the whole handler runs to the end. The early return on JS0, or any
        ' exception above, leaves b_jieduanbaocun as it was.
        b_jieduanbaocun = True
    End Sub

End Class
