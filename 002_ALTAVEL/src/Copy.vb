''' <summary>
''' Copies a block of rows in one of several data grids on other forms and inserts the copies just
''' after a chosen row. The grid may be extended to hold them, and a station value in each copy can
''' be shifted or mirrored. COPYLoad runs first. It uses the global selector ww to bind BiaoGe to a
''' grid, set the title and fill in default inputs. Enterexit then validates the four text boxes,
''' grows the grid if needed, and runs the copy loop for that same ww case. It also raises the owner
''' form's count box to the new last row. The button and key handlers all route to Enterexit or
''' Close through HotKey.
''' </summary>
Public Class Copy
    ''' <summary>
    ''' Grid bound in COPYLoad according to ww; Enterexit reads and writes it in place, so a ww
    ''' value that COPYLoad does not handle leaves it Nothing.
    ''' </summary>
    Dim BiaoGe As System.Windows.Forms.DataGridView
    ''' <summary>
    ''' The form closes once Enterexit returns, whether or not any rows were copied.
    ''' </summary>
    Private Sub Command1Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Command1.Click
        Call Enterexit()
        Me.Close()
    End Sub

    ''' <summary>
    ''' Text1 and Text2 hold the first and last source row numbers (1-based), Text3 holds the row
    ''' after which the copies go, and Text4 holds the offset or mirror-axis value.
    ''' </summary>
    Private Sub Enterexit()
        Dim YiKeShu As Single, BinCi1 As Integer
        Dim BinCi2 As Integer, ZuiZhongSi As Integer
        Dim I As Integer
        Dim FinallyNo As Integer, XianShi As Integer
        Dim QiShi As Integer, JieShu As Integer, BuChang As Integer
        Dim ZhuangHao As Single
        ' Text boxes convert implicitly, so non-numeric text is rejected before the conversion.
        If Not (IsNumeric(Text1.Text) And IsNumeric(Text2.Text) And IsNumeric(Text3.Text) And IsNumeric(Text4.Text)) Then
            MsgBox("输入数据有误！请输入数值", , "桥梁荷载试验分析系统——BLT")
            Exit Sub
        End If
        ' Implicit conversion rounds a fractional entry to the nearest integer before the range
        ' checks below.
        BinCi1 = Text1.Text
        BinCi2 = Text2.Text
        XianShi = Text3.Text
        YiKeShu = Text4.Text
        If BinCi1 > BiaoGe.RowCount Or BinCi1 < 1 Then
            MsgBox("输入数据有误！复制起点编号超出有效范围（" & 1 & "-" & BiaoGe.RowCount & "）", , "桥梁荷载试验分析系统——BLT")
            Exit Sub
        End If
        ' The end row may equal the start row, which copies a single row.
        If BinCi2 > BiaoGe.RowCount Or BinCi2 < BinCi1 Then
            MsgBox("输入数据有误！复制终点编号超出有效范围（" & BinCi1 & "-" & BiaoGe.RowCount & "）", , "桥梁荷载试验分析系统——BLT")

            Exit Sub
        End If
        If XianShi > BiaoGe.RowCount Or XianShi < 1 Then
            MsgBox("输入数据有误！复制位置编号超出有效范围（" & 1 & "-" & BiaoGe.RowCount & "）", , "桥梁荷载试验分析系统——BLT")
            Exit Sub
        End If
        ' This is the 1-based number of the last target row; for example, source rows 2 to 4
        ' placed after row 5 give FinallyNo = 5 + 4 - 2 + 1 = 8, so the targets are rows 6 to 8.
        FinallyNo = XianShi + BinCi2 - BinCi1 + 1
        ' When the target lies after the source start, rows are written from the last one back,
        ' so no source row is overwritten before it is read.
        If XianShi >= BinCi1 Then
            QiShi = FinallyNo
            JieShu = XianShi + 1
            BuChang = -1
        Else
            QiShi = XianShi + 1
            JieShu = FinallyNo
            BuChang = 1
        End If
        ' The grid grows only when the copies run past its current end; load-type cases 301 and
        ' 302 are capped at 100 rows, and the user is sent back to the count box on HZ.
        If FinallyNo > BiaoGe.RowCount Then
            If ww = 301 AndAlso (FinallyNo < 0 Or FinallyNo > 100) Then
                MsgBox("集中荷载数 " & FinallyNo & " 不得超出系统容许值范围 " & 1 & " ～ " & 100 & "，请调整 ！", , "桥梁荷载试验分析系统——BLT")
                HZ.Text2.Focus()
                Exit Sub
            ElseIf ww = 302 AndAlso (FinallyNo < 0 Or FinallyNo > 100) Then
                MsgBox("汽车荷载数 " & FinallyNo & " 不得超出系统容许值范围 " & 1 & " ～ " & 100 & "，请调整 ！", , "桥梁荷载试验分析系统——BLT")
                HZ.Text1.Focus()
                Exit Sub
            Else
                BiaoGe.RowCount = FinallyNo
            End If
        End If

        ' Only one ww case runs, and each uses the QiShi/JieShu/BuChang order chosen above, so
        ' overlapping source and target ranges stay correct.
        If ww = 301 Then
            ' The owner's count box is raised to the new last row but never lowered.
            If CInt(HZ.Text2.Text) < FinallyNo Then
                HZ.Text2.Text = FinallyNo
            End If
            For I = QiShi To JieShu Step BuChang
                ' Column 0 is renumbered to the target row, and the source row sits at 0-based
                ' index I - XianShi + BinCi1 - 2; for I = XianShi + 1 this is BinCi1 - 1, the
                ' first source row.
                BiaoGe.Rows(I - 1).Cells(0).Value = Format(I, "0")
                ZhuangHao = BiaoGe.Item(1, I - XianShi + BinCi1 - 2).Value
                ' With Option1 the value is shifted, so 12.5 with offset 3 becomes 15.500; with
                ' Option2 it is mirrored about the axis, so 12.5 with axis 10 becomes 7.500.
                If Option1.Checked Then
                    ZhuangHao = ZhuangHao + YiKeShu
                Else
                    ZhuangHao = 2 * YiKeShu - ZhuangHao
                End If
                BiaoGe.Rows(I - 1).Cells(1).Value = Format(ZhuangHao, "0.000")
                For ZuiZhongSi = 2 To 5
                    BiaoGe.Rows(I - 1).Cells(ZuiZhongSi).Value = BiaoGe.Item(ZuiZhongSi, I - XianShi + BinCi1 - 2).Value
                Next
            Next I
            ' Flags HZ that its grid data has changed; cases 303 and 304 do not set such a flag.
            HZ.is_Change_Data = True
        ElseIf ww = 305 Then
            If CInt(HZ.Text5.Text) < FinallyNo Then
                HZ.Text5.Text = FinallyNo
            End If
            For I = QiShi To JieShu Step BuChang
                BiaoGe.Rows(I - 1).Cells(0).Value = Format(I, "0")
                ZhuangHao = BiaoGe.Item(1, I - XianShi + BinCi1 - 2).Value
                If Option1.Checked Then
                    ZhuangHao = ZhuangHao + YiKeShu
                Else
                    ZhuangHao = 2 * YiKeShu - ZhuangHao
                End If
                BiaoGe.Rows(I - 1).Cells(1).Value = Format(ZhuangHao, "0.000")
                For ZuiZhongSi = 2 To 5
                    BiaoGe.Rows(I - 1).Cells(ZuiZhongSi).Value = BiaoGe.Item(ZuiZhongSi, I - XianShi + BinCi1 - 2).Value
                Next
            Next I
            HZ.is_Change_Data = True

        ElseIf ww = 302 Then
            ' In this case the station is in column 3, while columns 1, 2 and 4 are copied
            ' unchanged.
            If CInt(HZ.Text1.Text) < FinallyNo Then
                HZ.Text1.Text = FinallyNo
            End If
            For I = QiShi To JieShu Step BuChang
                BiaoGe.Rows(I - 1).Cells(0).Value = Format(I, "0")
                BiaoGe.Rows(I - 1).Cells(1).Value = BiaoGe.Item(1, I - XianShi + BinCi1 - 2).Value
                BiaoGe.Rows(I - 1).Cells(2).Value = BiaoGe.Item(2, I - XianShi + BinCi1 - 2).Value
                ZhuangHao = BiaoGe.Item(3, I - XianShi + BinCi1 - 2).Value
                If Option1.Checked Then
                    ZhuangHao = ZhuangHao + YiKeShu
                Else
                    ZhuangHao = 2 * YiKeShu - ZhuangHao
                End If
                BiaoGe.Rows(I - 1).Cells(3).Value = Format(ZhuangHao, "0.000")
                BiaoGe.Rows(I - 1).Cells(4).Value = BiaoGe.Item(4, I - XianShi + BinCi1 - 2).Value
                If ww = 4 Then BiaoGe.Rows(I - 1).Cells(5).Value = BiaoGe.Item(5, I - XianShi + BinCi1 - 2).Value
            Next I
            HZ.is_Change_Data = True

        ElseIf ww = 303 Then
            ' Cases 303 and 304 copy every data column as is; COPYLoad hides the offset inputs for
            ' them.
            If CInt(SYhezaiDef.TextQCLX.Text) < FinallyNo Then
                SYhezaiDef.TextQCLX.Text = FinallyNo
            End If
            For I = QiShi To JieShu Step BuChang
                BiaoGe.Rows(I - 1).Cells(0).Value = Format(I, "0")
                For ZuiZhongSi = 1 To 10
                    BiaoGe.Rows(I - 1).Cells(ZuiZhongSi).Value = BiaoGe.Item(ZuiZhongSi, I - XianShi + BinCi1 - 2).Value
                Next
            Next I

        ElseIf ww = 304 Then
            If CInt(GkDef.Text1.Text) < FinallyNo Then
                GkDef.Text1.Text = FinallyNo
            End If
            For I = QiShi To JieShu Step BuChang
                BiaoGe.Rows(I - 1).Cells(0).Value = Format(I, "0")
                For ZuiZhongSi = 1 To 6
                    BiaoGe.Rows(I - 1).Cells(ZuiZhongSi).Value = BiaoGe.Item(ZuiZhongSi, I - XianShi + BinCi1 - 2).Value
                Next
            Next I

        End If

        ' This block and the next run after the ww chain above; their ww values match none of its
        ' cases, so at most one copy still happens.
        If ww = 101 Then
            If CInt(Cedianbz.Text1.Text) < FinallyNo Then
                Cedianbz.Text1.Text = FinallyNo
            End If
            For I = QiShi To JieShu Step BuChang
                BiaoGe.Rows(I - 1).Cells(0).Value = Format(I, "0")
                ' Column 1 gets a new label built from the target row number instead of a copy of
                ' the source label.
                BiaoGe.Rows(I - 1).Cells(1).Value = "测点" & I
                BiaoGe.Rows(I - 1).Cells(2).Value = BiaoGe.Item(2, I - XianShi + BinCi1 - 2).Value
                ZhuangHao = BiaoGe.Item(3, I - XianShi + BinCi1 - 2).Value
                If Option1.Checked Then
                    ZhuangHao = ZhuangHao + YiKeShu
                Else
                    ZhuangHao = 2 * YiKeShu - ZhuangHao
                End If
                BiaoGe.Rows(I - 1).Cells(3).Value = Format(ZhuangHao, "0.000")
                For ZuiZhongSi = 4 To 7
                    BiaoGe.Rows(I - 1).Cells(ZuiZhongSi).Value = BiaoGe.Item(ZuiZhongSi, I - XianShi + BinCi1 - 2).Value
                Next
            Next I
        End If
        If ww = 102 Then
            If CInt(JfQyBz.Text1.Text) < FinallyNo Then
                JfQyBz.Text1.Text = FinallyNo
            End If
            For I = QiShi To JieShu Step BuChang
                BiaoGe.Rows(I - 1).Cells(0).Value = Format(I, "0")
                BiaoGe.Rows(I - 1).Cells(1).Value = BiaoGe.Item(1, I - XianShi + BinCi1 - 2).Value
                ' Columns 2 and 3 are both station values and get the same shift or mirror.
                For ZuiZhongSi = 2 To 3
                    ZhuangHao = BiaoGe.Item(ZuiZhongSi, I - XianShi + BinCi1 - 2).Value()
                    If Option1.Checked Then
                        ZhuangHao = ZhuangHao + YiKeShu
                    Else
                        ZhuangHao = 2 * YiKeShu - ZhuangHao
                    End If
                    BiaoGe.Rows(I - 1).Cells(ZuiZhongSi).Value = Format(ZhuangHao, "0.000")
                Next
                For ZuiZhongSi = 4 To 7
                    BiaoGe.Rows(I - 1).Cells(ZuiZhongSi).Value = BiaoGe.Item(ZuiZhongSi, I - XianShi + BinCi1 - 2).Value
                Next
            Next I
            Exit Sub
        End If
    End Sub

    Private Sub Command1_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Command1.KeyDown
        Call HotKey(e.KeyCode)
    End Sub
  
    ''' <summary>
    ''' E runs the copy and leaves the form open, so several copies can be made in a row; Q and
    ''' Escape close the form.
    ''' </summary>
    Private Sub HotKey(ByVal KeyCode As Integer)
        If KeyCode = Keys.E Then
            Call Enterexit()
        End If
        If KeyCode = Keys.Q Or KeyCode = Keys.Escape Then
            Me.Close()
        End If
    End Sub

    Private Sub Command2Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Command2.Click

        Call HotKey(Keys.Q)
    End Sub

    Private Sub Command2_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Command2.KeyDown
        Call HotKey(e.KeyCode)
    End Sub

    ''' <summary>
    ''' On the form itself only E is handled, and it does not close the form.
    ''' </summary>
    Private Sub COPY_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.E Then
            Call Enterexit()
        End If
    End Sub
    ''' <summary>
    ''' Option1 is checked first, so shift mode is the default.
    ''' </summary>
    Private Sub COPYLoad(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim TL As Integer
        Option1.Checked = True
        ' Each ww case picks the target grid and a row count TL taken from the owner data.
        If ww = 301 Then
            TL = JZZLS(HZGK)
            Me.Text = "集中荷载复制"
            BiaoGe = HZ.JZZLXX
        End If
        If ww = 305 Then
            TL = JBHZZS(HZGK)
            Me.Text = "均布荷载复制"
            BiaoGe = HZ.JBHZXX
        End If
        If ww = 302 Then
            TL = QCHZS(HZGK)
            Me.Text = "车辆荷载复制"
            BiaoGe = HZ.QCHZXX
        End If
        ' Vehicle and working-condition parameters have no station value, so the offset box, its
        ' label and both mode options are hidden.
        If ww = 303 Then
            TL = QCLXZS
            Me.Text = "汽车参数复制"
            Me.Text4.Visible = False
            Me.Label4.Visible = False
            Me.Option1.Visible = False
            Me.Option2.Visible = False
            BiaoGe = SYhezaiDef.QCLX
        End If
        If ww = 304 Then
            TL = HZGKZS
            Me.Text = "工况参数复制"
            Me.Text4.Visible = False
            Me.Label4.Visible = False
            Me.Option1.Visible = False
            Me.Option2.Visible = False
            BiaoGe = GkDef.GKDY
        End If
        If ww = 101 Then
            TL = GKCD(HZGK)
            Me.Text = "测点参数复制"
            BiaoGe = Cedianbz.CDBZXXB
        End If
        If ww = 102 Then
            TL = JFQYZS
            Me.Text = "内力积分参数复制"
            BiaoGe = JfQyBz.JfqyXXB
        End If
        ' The defaults copy rows 1 to TL and place them after row TL, which appends a duplicate of
        ' the whole table with a zero offset.
        Me.Text1.Text = 1
        Me.Text2.Text = TL
        Me.Text3.Text = TL
        Me.Text4.Text = 0
    End Sub

    Private Sub Option1_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Option1.KeyDown
        Dim KeyCode As Integer
        Call HotKey(e.KeyCode)
    End Sub

    ''' <summary>
    ''' The label follows the mode: with Option2 the Text4 value is read as the mirror-axis station.
    ''' </summary>
    Private Sub Option2_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Option2.CheckedChanged
        Label4.Text = "镜像轴桩号"
    End Sub

    Private Sub Option2_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Option2.KeyDown
        Dim keycode As Integer
        Call HotKey(e.KeyCode)
    End Sub

    Private Sub Text5_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs)
        Dim keycode As Integer
        Call HotKey(keycode)
    End Sub

    Private Sub Text1_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Text1.KeyDown
        Dim keycode As Integer
        Call HotKey(e.KeyCode)
    End Sub

    Private Sub Text2_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Text2.KeyDown
        Dim keycode As Integer
        Call HotKey(e.KeyCode)
    End Sub

    Private Sub Text3_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Text3.KeyDown
        Dim KeyCode As Integer
        Call HotKey(e.KeyCode)
    End Sub

    Private Sub Text4_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Text4.KeyDown
        Dim KeyCode As Integer
        Call HotKey(e.KeyCode)
    End Sub

    ''' <summary>
    ''' With Option1 the Text4 value is read as a station offset.
    ''' </summary>
    Private Sub Option1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Option1.CheckedChanged
        Label4.Text = "桩号平移值"
    End Sub
End Class
