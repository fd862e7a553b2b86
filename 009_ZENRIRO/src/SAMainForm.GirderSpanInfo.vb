' Stores and restores per-span girder input on the main form, keeping each span's data in arrKua
' at the index shown in JJLcbKuashu. A mouse press on the span selector first runs saveJJLInfo for
' the span still displayed. Only if that passes is arrKua cloned into arrOldKua and, under
' symmetric layout, the span copied onto its partner at the far end. The later selection change
' clears the grid and calls showKua only for spans whose arrRecordKua entry matches their number,
' which saveJJLInfo writes as its last step. saveerr2 carries the save outcome from saveJJLInfo to
' the mouse handler.
Partial Public Class SAMainForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Validates the displayed span and copies it into arrKua. saveerr2 is False during the work
    ''' and becomes True only at the end, so any message-box exit leaves it False and leaves this
    ''' span's arrRecordKua entry at 0, which the selector handlers treat as unsaved.
    ''' </summary>
    Public Sub saveJJLInfo()
        saveerr2 = False    '保存过，则不能删除表格
        ' Clearing the record first means a span that was saved before but now fails validation is
        ' not shown again on reselection.
        arrRecordKua(CInt(JJLcbKuashu.Text)) = 0
        If JJLcbYouliang.SelectedIndex = 0 Then '跨有梁
            arrKua(CInt(JJLcbKuashu.Text)).youLiang = True
        Else
            arrKua(CInt(JJLcbKuashu.Text)).youLiang = False
            ' A span without a girder skips every check and goes straight to being marked as
            ' saved; its other fields in arrKua keep their previous values.
            GoTo 103
        End If

        Try
            arrKua(CInt(JJLcbKuashu.Text)).pianyijuli = Convert.ToDouble(JJLtbPianyijuli.Text)
        Catch ex As Exception
            MsgBox("偏移距离只能输入整数或小数!", vbOKOnly, Drawpicture.TileName) : Exit Sub
        End Try
        arrKua(CInt(JJLcbKuashu.Text)).liangType = JJLcbType.SelectedIndex  'SelectedIndex=0  混凝土类型梁
        Select Case JJLcbType.SelectedIndex
            Case 0  '混凝土梁
                Try
                    If JJLdgv1.Rows.Count = 0 Then
                        MsgBox("还没有生成表格", vbOKOnly, Drawpicture.TileName) : Exit Sub
                    Else
                        ' Each grid row is one segment, so the row count becomes the segment count
                        ' that showKua later uses to size the grid.
                        arrKua(CInt(JJLcbKuashu.Text)).duanCount = JJLdgv1.Rows.Count
                        Dim i As Integer
                        Dim j As Integer
                        Dim duanhaoString As String
                        Dim yvalue As Double
                        Dim geshiError As Integer
                        Dim nTotal As Double = 0

                        '横隔板布置的信息的字符检查
                        For j = 0 To JJLdgv1.RowCount - 1
                            For i = 0 To JJLdgv1.ColumnCount - 1
                                If JJLdgv1.Rows(j).Cells(i).Value = "" Then MsgBox("表格不能为空!", vbOKOnly, Drawpicture.TileName) : Exit Sub
                                If i = 1 Then
                                    If JJLdgv1.Rows(j).Cells(i).Value Is Nothing Then MsgBox("请选择材料号!") : Exit Sub
                                ElseIf i = 2 Or i = 3 Then
                                    Try
                                        geshiError = Convert.ToInt32(JJLdgv1.Rows(j).Cells(i).Value)
                                        ' Start and end section numbers must lie in 1..JS0, and
                                        ' the section must not be reported as 1 by
                                        ' JieMianData.JiSuanJieMianNeiYuan.
                                        If geshiError > JS0 Or geshiError <= 0 Then MsgBox("截面号只能在1~" & JS0 & "之间!", vbOKOnly, Drawpicture.TileName) : Exit Sub
                                        If JieMianData.JiSuanJieMianNeiYuan(geshiError) = 1 Then MsgBox("梁截面不符合要求，请更改!", vbOKOnly, Drawpicture.TileName) : Exit Sub
                                    Catch ex As Exception
                                        MsgBox("截面号只能输入整数!", vbOKOnly, Drawpicture.TileName) : Exit Sub
                                    End Try

                                ElseIf i = 5 Then
                                    Try

                                        geshiError = Convert.ToInt32(JJLdgv1.Rows(j).Cells(i).Value)
                                        ' Unlike columns 2 and 3, zero is accepted here to mean no
                                        ' diaphragm section.
                                        If geshiError > JS0 Or geshiError < 0 Then MsgBox("横隔板截面必须在1~" & JS0 & "之间!没有则为0", vbOKOnly, Drawpicture.TileName) : Exit Sub
                                        If JieMianData.JiSuanJieMianNeiYuan(geshiError) = 1 Then MsgBox("横隔板截面不符合要求，请更改!", vbOKOnly, Drawpicture.TileName) : Exit Sub
                                    Catch ex As Exception
                                        MsgBox("横隔板截面必须在1~" & JS0 & "之间!没有则为0", vbOKOnly, Drawpicture.TileName) : Exit Sub
                                    End Try

                                ElseIf i = 4 Then   '单元划分
                                    Try
                                        duanhaoString = JJLdgv1.Rows(j).Cells(i).Value.ToString
                                        Dim ii As Integer = 0
                                        Dim m As Integer = 0
                                        Dim l As Integer = Len(duanhaoString)
                                        Dim curstr() As String = duanhaoString.Split(",")
                                        Dim curgeban() As String
                                        For m = 0 To curstr.Length - 1
                                            If curstr(m).Contains("@") Then  '包含@，xx@yy
                                                ReDim curgeban(2)
                                                curgeban = curstr(m).Split("@")
                                                For ii = 0 To Convert.ToInt32(curgeban(0)) - 1
                                                    yvalue = Convert.ToDouble(curgeban(1))
                                                Next
                                            Else
                                                yvalue = Convert.ToDouble(curstr(m)) '单个长度
                                            End If
                                        Next
                                        ' Totals accumulate over all rows for the span-length
                                        ' check after the loop.
                                        nTotal = nTotal + strSum(duanhaoString)
                                    Catch ex As Exception
                                        MsgBox(CStr(j + 1) + "行单元划分输入格式或数据错误", vbOKOnly, Drawpicture.TileName) : Exit Sub
                                    End Try
                                ElseIf i = 6 Then
                                    Dim duanhaoString1 As String = JJLdgv1.Rows(j).Cells(i).Value
                                    If checkgeban(duanhaoString1) = False Then
                                        MsgBox("横隔板布置格式应为：2#0.2,3#0.1,...!") : Exit Sub
                                    End If
                                ElseIf i = 7 Then
                                    Try
                                        ' The value is converted only to prove it is numeric; the
                                        ' result is not kept.
                                        Dim zhongliang As Integer = CInt(Convert.ToDouble(JJLdgv1.Rows(j).Cells(i).Value))
                                    Catch ex As Exception
                                        MsgBox("单位长度重量只能输整数或小数!", vbOKOnly, Drawpicture.TileName) : Exit Sub
                                    End Try
                                End If
                                ' Each cell is stored as soon as it passes its column check, so
                                ' arrHunningtu is filled row by row while validation proceeds.
                                arrKua(CInt(JJLcbKuashu.Text)).arrHunningtu(j, i) = JJLdgv1.Rows(j).Cells(i).Value  '存数据
                            Next

                            ' Once a row's cells pass, compare checks its diaphragm layout in
                            ' column 6 against its element division in column 4.
                            If compare(JJLdgv1.Rows(j).Cells(4).Value, JJLdgv1.Rows(j).Cells(6).Value) = False Then
                                MsgBox("第" & CStr(j + 1) + "节段横隔板布置总长度不能大于单元划分总长度!") : Exit Sub
                            End If
                        Next
                        '同时每跨的单元格总长度不能大于总体布置的总体的此跨的长度
                        If nTotal > takuachangdu(CInt(JJLcbKuashu.Text)) * 1.0001 Then
                            MsgBox("第" & JJLcbKuashu.Text & "跨单元化分总长度不能大于总体布置信息中的第" & JJLcbKuashu.Text & "跨长度!") : Exit Sub
                        End If
                    End If
                Catch ex As Exception
                    MsgBox(ex.Message) : Exit Sub
                End Try
            Case 1  '钢梁
                ' A steel span can only be saved after all segment data for the bridge has been
                ' saved, as flagged by b_jieduanbaocun.
                If b_jieduanbaocun = False Then MsgBox("全桥钢箱梁类型节段信息没有全部保存，请检查!", vbOKOnly, Drawpicture.TileName) : Exit Sub

                ' For steel, the segment count is the number of entries in JJLcbBianhao, not a
                ' grid row count.
                arrKua(CInt(JJLcbKuashu.Text)).duanCount = JJLcbBianhao.Items.Count

                '钢梁布置信息检查
                Try
                    Dim qishiduanhao As Integer
                    Dim gebanNo2() As String
                    Dim ii As Integer = 0
                    Dim l As Integer

                    Dim gangliangbuzhi As String = JJLtbGangliangbuzhi.Text
                    Dim m As Integer = 0
                    Dim xzzdbz() As String
                    l = Len(gangliangbuzhi)
                    ' Each comma item is either a segment number or a@b, where a must be positive.
                    ' The plain number, or b, must equal one of 1..Count of JJLcbBianhao. With 3
                    ' entries, "2@3,1" passes, but "4" fails because all three comparisons differ
                    ' and mycnt reaches 3.
                    xzzdbz = gangliangbuzhi.Split(",")
                    For m = 0 To xzzdbz.Length - 1
                        If xzzdbz(m).Contains("@") Then  '包含@，xx@yy
                            gebanNo2 = xzzdbz(m).Split("@")
                            If gebanNo2.Length <> 2 Then MsgBox("本跨钢梁布置有误,请检查!", vbOKOnly, Drawpicture.TileName) : Exit Sub
                            qishiduanhao = Convert.ToInt32(gebanNo2(0))
                            If qishiduanhao <= 0 Then MsgBox("本跨钢梁布置输入有误，请检查!", vbOKOnly, Drawpicture.TileName) : Exit Sub
                            ' mycnt counts the entries that differ from the given number; it
                            ' equals the entry count only when the number matches none of them.
                            Dim mycnt As Integer = 0
                            For jj = 1 To JJLcbBianhao.Items.Count
                                If jj <> Convert.ToInt32(gebanNo2(1)) Then mycnt = mycnt + 1
                            Next
                            If mycnt = JJLcbBianhao.Items.Count Then MsgBox("本跨钢梁布置输入有误，请检查!", vbOKOnly, Drawpicture.TileName) : Exit Sub
                        Else
                            Dim mycnt As Integer = 0
                            For jj = 1 To JJLcbBianhao.Items.Count
                                If jj <> Convert.ToInt32(xzzdbz(m)) Then mycnt = mycnt + 1
                            Next
                            If mycnt = JJLcbBianhao.Items.Count Then MsgBox("本跨钢梁布置输入有误，请检查!", vbOKOnly, Drawpicture.TileName) : Exit Sub
                        End If
                    Next

                    arrKua(CInt(JJLcbKuashu.Text)).gangliangbuzhi = JJLtbGangliangbuzhi.Text
                Catch ex As Exception
                    ' Non-numeric parts make Convert.ToInt32 throw, which ends up here with the
                    ' same message.
                    MsgBox("本跨钢梁布置输入有误，请检查!", vbOKOnly, Drawpicture.TileName) : Exit Sub
                End Try
        End Select
103:
        ' Recording the span number marks the span as saved; JJLcbKuashu_SelectedIndexChanged
        ' checks this before calling showKua.
        arrRecordKua(CInt(JJLcbKuashu.Text)) = JJLcbKuashu.Text    '存储保存新的跨数
        saveerr2 = True   '保存过，则不能删除表格
    End Sub
    ''' <summary>
    ''' Rebuilds the span's controls from arrKua, then sets which controls may be edited from the
    ''' span number, taCount and typeDuiChen.
    ''' </summary>
    Private Sub showKua()
        Dim i As Integer
        Dim j As Integer
        If arrKua(CInt(JJLcbKuashu.Text)).youLiang = True Then  '跨有梁
            JJLcbYouliang.SelectedIndex = 0
        Else
            JJLcbYouliang.SelectedIndex = 1
            ' For a span without a girder, no stored fields are loaded and the code goes straight
            ' to setting control states.
            GoTo outt
        End If

        JJLtbLiangduan.Text = arrKua(CInt(JJLcbKuashu.Text)).duanCount
        JJLtbPianyijuli.Text = arrKua(CInt(JJLcbKuashu.Text)).pianyijuli
        Select Case arrKua(CInt(JJLcbKuashu.Text)).liangType
            Case 0  '混凝土梁
                JJLcbType.SelectedIndex = 0
                ' The grid is sized from duanCount, so the stored matrix is read back at the same
                ' row and column positions saveJJLInfo wrote it to.
                If arrKua(CInt(JJLcbKuashu.Text)).arrHunningtu Is Nothing Then JJLdgv1.RowCount = 0 Else JJLdgv1.RowCount = arrKua(CInt(JJLcbKuashu.Text)).duanCount
                For i = 0 To JJLdgv1.RowCount - 1
                    For j = 0 To JJLdgv1.ColumnCount - 1
                        JJLdgv1.Rows(i).Cells(j).Value = arrKua(CInt(JJLcbKuashu.Text)).arrHunningtu(i, j)
                    Next
                Next

            Case 1  '钢梁
                JJLcbType.SelectedIndex = 1
                JJLtbGangliangbuzhi.Text = arrKua(CInt(JJLcbKuashu.Text)).gangliangbuzhi
        End Select
outt:
        ' Under symmetric layout, spans past the middle are locked because they receive copies of
        ' earlier spans. "/" is floating division, so with taCount = 6 the limit is 3.5 and spans
        ' 4 and up are locked.
        If Convert.ToInt32(JJLcbKuashu.Text) > (taCount + 1) / 2 And typeDuiChen = 1 Then
            JJLtbc.Enabled = False
            JJLcbYouliang.Enabled = False
            JJLcbType.Enabled = False
            JJLtbPianyijuli.Enabled = False
            JJLtbLiangduan.Enabled = False
            JJLbtnExam.Enabled = False
            Button3.Enabled = False
            JJLcbYouliang.Enabled = False
        Else
            ' Span 1 without a girder enables only the girder choice and the two buttons, then
            ' returns. The other controls keep their previous state and the checks below are
            ' skipped.
            If Convert.ToInt32(JJLcbKuashu.Text) = 1 And arrKua(CInt(JJLcbKuashu.Text)).youLiang = False Then
                JJLbtnExam.Enabled = True
                Button3.Enabled = True
                JJLcbYouliang.Enabled = True
                Exit Sub
            Else
                JJLtbc.Enabled = True
                JJLcbYouliang.Enabled = True
                JJLcbType.Enabled = True
                JJLtbPianyijuli.Enabled = True
                JJLtbLiangduan.Enabled = True
                JJLbtnExam.Enabled = True
                Button3.Enabled = True
                JJLcbYouliang.Enabled = True
            End If
        End If

        ' JJLcbKuashu_MouseDown pairs span 1 with taCount+1, span 2 with taCount and span 3 with
        ' taCount-1. With taCount = 6, span 4 has no partner, so it is unlocked again after the
        ' check above locked it. The next two blocks do the same for span 2 when taCount = 2 and
        ' span 3 when taCount = 4.
        If Convert.ToInt32(JJLcbKuashu.Text) = 4 And typeDuiChen = 1 And taCount = 6 Then
            JJLtbc.Enabled = True
            JJLcbYouliang.Enabled = True
            JJLcbType.Enabled = True
            JJLtbPianyijuli.Enabled = True
            JJLtbLiangduan.Enabled = True
            JJLbtnExam.Enabled = True
            Button3.Enabled = True
            JJLcbYouliang.Enabled = True
        End If
        If Convert.ToInt32(JJLcbKuashu.Text) = 2 And typeDuiChen = 1 And taCount = 2 Then
            JJLtbc.Enabled = True
            JJLcbYouliang.Enabled = True
            JJLcbType.Enabled = True
            JJLtbPianyijuli.Enabled = True
            JJLtbLiangduan.Enabled = True
            JJLbtnExam.Enabled = True
            Button3.Enabled = True
            JJLcbYouliang.Enabled = True
        End If
        If Convert.ToInt32(JJLcbKuashu.Text) = 3 And typeDuiChen = 1 And taCount = 4 Then
            JJLtbc.Enabled = True
            JJLcbYouliang.Enabled = True
            JJLcbType.Enabled = True
            JJLtbPianyijuli.Enabled = True
            JJLtbLiangduan.Enabled = True
            JJLbtnExam.Enabled = True
            Button3.Enabled = True
            JJLcbYouliang.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' MouseDown fires while the selector still shows the current span, so this saves the span
    ''' being left before the selection changes. A failed save stops the handler before cloning or
    ''' mirroring.
    ''' </summary>
    Private Sub JJLcbKuashu_MouseDown(sender As Object, e As MouseEventArgs) Handles JJLcbKuashu.MouseDown
        saveJJLInfo()
        If saveerr2 = False Then Exit Sub

        arrOldKua = arrKua.Clone

        '旧跨赋值给新跨
        If typeDuiChen = 1 Then '对称布置
            If Convert.ToInt32(JJLcbKuashu.Text) <= (taCount + 1) / 2 Then
                If Convert.ToInt32(JJLcbKuashu.Text) = 1 Then
                    arrKua(taCount + 1) = arrKua(1)
                    arrRecordKua(taCount + 1) = taCount + 1
                ElseIf Convert.ToInt32(JJLcbKuashu.Text) = 2 Then
                    arrKua(taCount) = arrKua(2)
                    arrRecordKua(taCount) = taCount
                ElseIf Convert.ToInt32(JJLcbKuashu.Text) = 3 Then
                    arrKua(taCount - 1) = arrKua(3)
                    arrRecordKua(taCount - 1) = taCount - 1
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' The grid is cleared first so a span never saved shows empty; saved spans are refilled by
    ''' showKua.
    ''' </summary>
    Private Sub JJLcbKuashu_SelectedIndexChanged(sender As Object, e As EventArgs) Handles JJLcbKuashu.SelectedIndexChanged
        JJLdgv1.Rows.Clear()
        If arrRecordKua(Convert.ToInt32(JJLcbKuashu.Text)) = JJLcbKuashu.Text Then showKua()
    End Sub

End Class
