' Fills the form's input screens back from values already held in memory, so the user can go back
' a step and see earlier entries. It also handles a Ctrl+R key that resets the drawing view to its
' computed extents. The restore handlers only read the stored structures (leftLan, rightLan,
' arrMidLan, JiaJingLiang.arrOldKua, arrRecordKua and ZongTi) and write them into controls. Those
' structures must be filled before any button is pressed. The key handler shares key_code,
' Picture_No and the XminA/YminA/XmaxA/YmaxA extent arrays with the drawing code, keyed by picture
' number 0 to 3.
Partial Public Class SAMainForm
    Inherits System.Windows.Forms.Form

    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        '上一步,返回主梁吊杆参数
        '左侧梁
        ZLDGtbld1.Text = leftLan.d1
        ZLDGtbld2.Text = leftLan.d2
        ZLDGtblh1.Text = leftLan.h1
        ZLDGtblh2.Text = leftLan.h2
        ZLDGtblb.Text = leftLan.b
        ZLDGtbldiaoganbuzhi.Text = leftLan.diaoganbuzhi
        ' fIndex turns each stored material value into a combo-box position, so the combo's item
        ' order must match what fIndex returns.
        ZLDGcblzhulancailiao.SelectedIndex = fIndex(leftLan.zhulancailiao)
        ZLDGtblzhulanbanjing.Text = leftLan.zhulanbanjing
        ZLDGcbldiaogancailiao.SelectedIndex = fIndex(leftLan.diaogancailiao)
        ZLDGtbldiaoganbanjing.Text = leftLan.diaoganbanjing
        ZLDGtbldanyuanhuafen.Text = leftLan.danyuanhuafen
        If leftLan.exsitDiaogan = True Then ZLDGrbtnlyou.Checked = True Else ZLDGrbtnlwu.Checked = True
        '右侧梁
        ZLDGtbrd1.Text = rightLan.d1
        ZLDGtbrd2.Text = rightLan.d2
        ZLDGtbrh1.Text = rightLan.h1
        ZLDGtbrh2.Text = rightLan.h2
        ZLDGtbrb.Text = rightLan.b
        ZLDGtbrdiaoganbuzhi.Text = rightLan.diaoganbuzhi
        ZLDGcbrzhulancailiao.SelectedIndex = fIndex(rightLan.zhulancailiao)
        ZLDGtbrzhulanbanjing.Text = rightLan.zhulanbanjing
        ZLDGcbrdiaogancailiao.SelectedIndex = fIndex(rightLan.diaogancailiao)
        ZLDGtbrdiaoganbanjing.Text = rightLan.diaoganbanjing
        ZLDGtbrdanyuanhuafen.Text = rightLan.danyuanhuafen
        If rightLan.exsitDiaogan = True Then ZLDGrbtnryou.Checked = True Else ZLDGrbtnrwu.Checked = True
        '中间梁
        For i = 1 To arrMidLan.Length - 1
            Select Case i
                Case 1
                    ZLDGtbm1b1.Text = arrMidLan(i).b1
                    ZLDGtbm1b2.Text = arrMidLan(i).b2
                    ZLDGtbm1d1.Text = arrMidLan(i).d1
                    ZLDGtbm1d2.Text = arrMidLan(i).d2
                    ZLDGtbm1h1.Text = arrMidLan(i).h1
                    ZLDGtbm1h2.Text = arrMidLan(i).h2
                    ZLDGtbm1h3.Text = arrMidLan(i).h3
                    ZLDGtbm1s1.Text = arrMidLan(i).s1
                    ZLDGtbm1diaoganbuzhi.Text = arrMidLan(i).diaoganbuzhi
                    ZLDGcbm1zhulancailiao.SelectedIndex = fIndex(arrMidLan(i).zhulancailiao)
                    ZLDGtbm1zhulanbanjing.Text = arrMidLan(i).zhulanbanjing
                    ZLDGcbm1diaogancailiao.SelectedIndex = fIndex(arrMidLan(i).diaogancailiao)
                    ZLDGtbm1diaoganbanjing.Text = arrMidLan(i).diaoganbanjing
                    ' The combo's item order encodes the flag: index 0 means exsitkou is True and
                    ' index 1 means False.
                    If arrMidLan(i).exsitkou = True Then ZLDGcbm1kou.SelectedIndex = 0 Else ZLDGcbm1kou.SelectedIndex = 1
                    ZLDGcbm1koucailiao.SelectedIndex = fIndex(arrMidLan(i).koucailiao)
                    ZLDGtbm1koubanjing.Text = arrMidLan(i).koubanjing
                Case 2
                    ZLDGtbm2b1.Text = arrMidLan(i).b1
                    ZLDGtbm2b2.Text = arrMidLan(i).b2
                    ZLDGtbm2d1.Text = arrMidLan(i).d1
                    ZLDGtbm2d2.Text = arrMidLan(i).d2
                    ZLDGtbm2h1.Text = arrMidLan(i).h1
                    ZLDGtbm2h2.Text = arrMidLan(i).h2
                    ZLDGtbm2h3.Text = arrMidLan(i).h3
                    ZLDGtbm2s1.Text = arrMidLan(i).s1
                    ZLDGtbm2diaoganbuzhi.Text = arrMidLan(i).diaoganbuzhi
                    ZLDGcbm2zhulancailiao.SelectedIndex = fIndex(arrMidLan(i).zhulancailiao)
                    ZLDGtbm2zhulanbanjing.Text = arrMidLan(i).zhulanbanjing
                    ZLDGcbm2diaogancailiao.SelectedIndex = fIndex(arrMidLan(i).diaogancailiao)
                    ZLDGtbm2diaoganbanjing.Text = arrMidLan(i).diaoganbanjing
                    If arrMidLan(i).exsitkou = True Then ZLDGcbm2kou.SelectedIndex = 0 Else ZLDGcbm2kou.SelectedIndex = 1
                    ZLDGcbm2koucailiao.SelectedIndex = fIndex(arrMidLan(i).koucailiao)
                    ZLDGtbm2koubanjing.Text = arrMidLan(i).koubanjing
                Case 3
                    ZLDGtbm3b1.Text = arrMidLan(i).b1
                    ZLDGtbm3b2.Text = arrMidLan(i).b2
                    ZLDGtbm3d1.Text = arrMidLan(i).d1
                    ZLDGtbm3d2.Text = arrMidLan(i).d2
                    ZLDGtbm3h1.Text = arrMidLan(i).h1
                    ZLDGtbm3h2.Text = arrMidLan(i).h2
                    ZLDGtbm3h3.Text = arrMidLan(i).h3
                    ZLDGtbm3s1.Text = arrMidLan(i).s1
                    ZLDGtbm3diaoganbuzhi.Text = arrMidLan(i).diaoganbuzhi
                    ZLDGcbm3zhulancailiao.SelectedIndex = fIndex(arrMidLan(i).zhulancailiao)
                    ZLDGtbm3zhulanbanjing.Text = arrMidLan(i).zhulanbanjing
                    ZLDGcbm3diaogancailiao.SelectedIndex = fIndex(arrMidLan(i).diaogancailiao)
                    ZLDGtbm3diaoganbanjing.Text = arrMidLan(i).diaoganbanjing
                    If arrMidLan(i).exsitkou = True Then ZLDGcbm3kou.SelectedIndex = 0 Else ZLDGcbm3kou.SelectedIndex = 1
                    ZLDGcbm3koucailiao.SelectedIndex = fIndex(arrMidLan(i).koucailiao)
                    ZLDGtbm3koubanjing.Text = arrMidLan(i).koubanjing
                Case 4
                    ZLDGtbm4b1.Text = arrMidLan(i).b1
                    ZLDGtbm4b2.Text = arrMidLan(i).b2
                    ZLDGtbm4d1.Text = arrMidLan(i).d1
                    ZLDGtbm4d2.Text = arrMidLan(i).d2
                    ZLDGtbm4h1.Text = arrMidLan(i).h1
                    ZLDGtbm4h2.Text = arrMidLan(i).h2
                    ZLDGtbm4h3.Text = arrMidLan(i).h3
                    ZLDGtbm4s1.Text = arrMidLan(i).s1
                    ZLDGtbm4diaoganbuzhi.Text = arrMidLan(i).diaoganbuzhi
                    ZLDGcbm4zhulancailiao.SelectedIndex = fIndex(arrMidLan(i).zhulancailiao)
                    ZLDGtbm4zhulanbanjing.Text = arrMidLan(i).zhulanbanjing
                    ZLDGcbm4diaogancailiao.SelectedIndex = fIndex(arrMidLan(i).diaogancailiao)
                    ZLDGtbm4diaoganbanjing.Text = arrMidLan(i).diaoganbanjing
                    If arrMidLan(i).exsitkou = True Then ZLDGcbm4kou.SelectedIndex = 0 Else ZLDGcbm4kou.SelectedIndex = 1
                    ZLDGcbm4koucailiao.SelectedIndex = fIndex(arrMidLan(i).koucailiao)
                    ZLDGtbm4koubanjing.Text = arrMidLan(i).koubanjing
                Case 5
                    ZLDGtbm5b1.Text = arrMidLan(i).b1
                    ZLDGtbm5b2.Text = arrMidLan(i).b2
                    ZLDGtbm5d1.Text = arrMidLan(i).d1
                    ZLDGtbm5d2.Text = arrMidLan(i).d2
                    ZLDGtbm5h1.Text = arrMidLan(i).h1
                    ZLDGtbm5h2.Text = arrMidLan(i).h2
                    ZLDGtbm5h3.Text = arrMidLan(i).h3
                    ZLDGtbm5s1.Text = arrMidLan(i).s1
                    ZLDGtbm5diaoganbuzhi.Text = arrMidLan(i).diaoganbuzhi
                    ZLDGcbm5zhulancailiao.SelectedIndex = fIndex(arrMidLan(i).zhulancailiao)
                    ZLDGtbm5zhulanbanjing.Text = arrMidLan(i).zhulanbanjing
                    ZLDGcbm5diaogancailiao.SelectedIndex = fIndex(arrMidLan(i).diaogancailiao)
                    ZLDGtbm5diaoganbanjing.Text = arrMidLan(i).diaoganbanjing
                    If arrMidLan(i).exsitkou = True Then ZLDGcbm5kou.SelectedIndex = 0 Else ZLDGcbm5kou.SelectedIndex = 1
                    ZLDGcbm5koucailiao.SelectedIndex = fIndex(arrMidLan(i).koucailiao)
                    ZLDGtbm5koubanjing.Text = arrMidLan(i).koubanjing
            End Select
        Next
    End Sub
    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        Dim intKuashu As Integer
        ' CType throws if the combo text is not a whole number, and no error handler here catches
        ' it.
        intKuashu = CType(JJLcbKuashu.Text, Integer)
        ' The grid is cleared before the check, so a span that was never recorded leaves an empty
        ' grid instead of rows from the span shown before.
        JJLdgv1.Rows.Clear()
        '由维护到数组中的跨索引数据,恢复数据屏幕
        If arrRecordKua(intKuashu) = intKuashu Then
            huanyuankua(intKuashu)
        End If
    End Sub
    Private Sub huanyuankua(ByVal k As Integer)
        ' Every failing statement below is skipped silently, for example an index outside
        ' arrOldKua or a grid with fewer columns than arrHunningtu, so the screen can end up
        ' partly filled.
        On Error Resume Next
        ' On one line the Else branch runs both statements after it, so Exit Sub happens only when
        ' youLiang is False. The length and type fields are then left unchanged.
        If JiaJingLiang.arrOldKua(k).youLiang = True Then JJLcbYouliang.SelectedIndex = 0 Else JJLcbYouliang.SelectedIndex = 1 : Exit Sub
        JJLtbLiangduan.Text = JiaJingLiang.arrOldKua(k).duanCount
        JJLtbPianyijuli.Text = JiaJingLiang.arrOldKua(k).pianyijuli
        '分类型
        Select Case JiaJingLiang.arrOldKua(k).liangType
            Case 0
                JJLcbType.SelectedIndex = 0
                ' Setting RowCount first creates one grid row per segment, so the copy below
                ' writes arrHunningtu(row, column) straight into matching cells.
                JJLdgv1.RowCount = JiaJingLiang.arrOldKua(k).duanCount
                For si = 0 To JJLdgv1.RowCount - 1
                    For si1 = 0 To JJLdgv1.ColumnCount - 1
                        JJLdgv1.Rows(si).Cells(si1).Value = JiaJingLiang.arrOldKua(k).arrHunningtu(si, si1)
                    Next
                Next
            Case 1
                JJLcbType.SelectedIndex = 1
                ' The index is read again from the combo text instead of k. When called from
                ' Button3_Click both give the same span.
                JJLtbGangliangbuzhi.Text = JiaJingLiang.arrOldKua(CInt(JJLcbKuashu.Text)).gangliangbuzhi
        End Select
    End Sub
    Private Sub ztbtnReturn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ztbtnReturn.Click
        ' SelectedIndex is zero-based, so a taCount of 3 selects item 2.
        ZTcbTaCount.SelectedIndex = ZongTi.taCount - 1
        ZTtxtKuajingbuzhi.Text = ZongTi.kuaBuZhi
        ' Only the value 1 selects the first option of each pair, and every other value selects
        ' the second.
        If ZongTi.typeMaoGu = 1 Then ZTrbtnZiMao.Checked = True Else ZTrbtnDiMao.Checked = True
        If ZongTi.typeDuiChen = 1 Then ZTrbtnDuiChen.Checked = True Else ZTrbtnFeiDuiChen.Checked = True
        '设置锚固点
        For i = 0 To ZongTi.arrMaoGuDian.GetUpperBound(0)
            ZTdgv1.Rows(0).Cells(i).Value = ZongTi.arrMaoGuDian(i, 0)
            ZTdgv1.Rows(1).Cells(i).Value = ZongTi.arrMaoGuDian(i, 1)
            ZTdgv1.Rows(2).Cells(i).Value = ZongTi.arrMaoGuDian(i, 2)
        Next
    End Sub
    Private Sub MainForm_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        '控制按键, 加速视图;各种按键为 0,1,2,4,5,6这6位组成
        On Error Resume Next
        Dim shiftFlag As Integer
        Dim altFlag As Integer
        Dim ctrlFlag As Integer

        ' The modifiers are packed as bit flags, Shift 1, Ctrl 2 and Alt 4, so Ctrl+Shift gives
        ' key_code 3. The drawing code can read one number instead of three flags.
        shiftFlag = IIf(e.Shift, 1, 0)
        altFlag = IIf(e.Alt, 4, 0)
        ctrlFlag = IIf(e.Control, 2, 0)
        key_code = shiftFlag + altFlag + ctrlFlag
        '按下'Ctrl + R'时恢复初始大小
        If e.Control And e.KeyCode = Keys.R Then
            ' Each picture number has its own extent-computing routine that writes into its own
            ' slot of the XminA/YminA/XmaxA/YmaxA arrays. AdjustSIZE then fits TDpic1 to those
            ' extents, and Invalidate forces a repaint with them.
            If Picture_No = 0 Then
                SRSIZE(XminA(0), YminA(0), XmaxA(0), YmaxA(0))
                AdjustSIZE(TDpic1, XminA(0), YminA(0), XmaxA(0), YmaxA(0))
                TDpic1.Invalidate()
            End If
            If Picture_No = 1 Then
                SectSize(XIANSHU, JiemianTX, XminA(1), YminA(1), XmaxA(1), YmaxA(1))
                AdjustSIZE(TDpic1, XminA(1), YminA(1), XmaxA(1), YmaxA(1))
                TDpic1.Invalidate()
            End If
            If Picture_No = 2 Then
                SectSize(XIANSHU2, JiemianTX2, XminA(2), YminA(2), XmaxA(2), YmaxA(2))
                AdjustSIZE(TDpic1, XminA(2), YminA(2), XmaxA(2), YmaxA(2))
                TDpic1.Invalidate()
            End If
            If Picture_No = 3 Then       '主构件
                ' The extents for the main-member view are recomputed only when PictureNewPM is
                ' set. Otherwise the extents stored last time are reused.
                If PictureNewPM = True Then
                    PMSXZB()
                    PMSIZE(XminA(3), YminA(3), XmaxA(3), YmaxA(3))
                End If
                AdjustSIZE(TDpic1, XminA(3), YminA(3), XmaxA(3), YmaxA(3))
                TDpic1.Invalidate()
            End If
            ' key_code is cleared only after Ctrl+R. For other keys it keeps the modifier value
            ' until the next KeyDown, because KeyUp does nothing.
            key_code = 0
        End If
    End Sub
    Private Sub MainForm_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyUp
    End Sub
End Class
