' Tower/pier tab of the main form. It loads a pier record into the type radio buttons, dimension
' text boxes and section grid, and saves the tab back with validation. The pier combo shows a pier
' only once arrRecordTa marks it entered. Pressing the mouse on the combo first saves the current
' pier and, for symmetric bridges, copies it to its mirror pier. The whole-bridge button saves,
' builds and writes a temporary Quanqiao.SBA, opens it for drawing in TDpic1, then deletes it.
' Picture-box events go to shared mouse routines with mode 3 in preview and 0 otherwise.
Option Strict Off
Option Explicit On
Imports PRIDELIO
Imports GeometryPWB
Partial Public Class SAMainForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Fills the tab from taDunData.arrTa at the index parsed from the combo text. Type codes map
    ''' to radio buttons as 1=M1, 2=M2, 3=M3, 4=A1, 5=A2, 6=A3. The number of B and H boxes per type
    ''' matches the arrays that saveTadun builds, so a saved pier reads back into the same boxes.
    ''' </summary>
    Private Sub showTadun()
        Dim i, j, k As Integer
        ' Any failing step is skipped and the next line runs. This covers a non-numeric combo
        ' text, a B or H index past the array's end, or a grid row that does not exist.
        On Error Resume Next

        TDtbBiaogao.Text = taDunData.arrTa(Convert.ToInt32(TDcbTabianhao.Text)).taDiBiaoGao.ToString()

        TDtbZhongliang.Text = taDunData.arrTa(Convert.ToInt32(TDcbTabianhao.Text)).suoZhongLiang.ToString()

        Select Case taDunData.arrTa(Convert.ToInt32(TDcbTabianhao.Text)).typeTaDun
            Case 1
                TDrbtnM1.Checked = True
                ' j is the last grid row read back below. It is set per type as 3, 3, 4, 2, 2 and
                ' 4.
                j = 3
                tbM1b1.Text = taDunData.arrTa(Convert.ToInt32(TDcbTabianhao.Text)).B(0)
                tbM1b2.Text = taDunData.arrTa(Convert.ToInt32(TDcbTabianhao.Text)).B(1)
                tbM1b3.Text = taDunData.arrTa(Convert.ToInt32(TDcbTabianhao.Text)).B(2)
                tbM1h1.Text = taDunData.arrTa(Convert.ToInt32(TDcbTabianhao.Text)).H(0)
                tbM1h2.Text = taDunData.arrTa(Convert.ToInt32(TDcbTabianhao.Text)).H(1)

            Case 2
                TDrbtnM2.Checked = True
                j = 3
                tbM2b1.Text = taDunData.arrTa(Convert.ToInt32(TDcbTabianhao.Text)).B(0)
                tbM2b2.Text = taDunData.arrTa(Convert.ToInt32(TDcbTabianhao.Text)).B(1)
                tbM2b3.Text = taDunData.arrTa(Convert.ToInt32(TDcbTabianhao.Text)).B(2)
                tbM2b4.Text = taDunData.arrTa(Convert.ToInt32(TDcbTabianhao.Text)).B(3)
                tbM2h1.Text = taDunData.arrTa(Convert.ToInt32(TDcbTabianhao.Text)).H(0)
                tbM2h2.Text = taDunData.arrTa(Convert.ToInt32(TDcbTabianhao.Text)).H(1)

            Case 3
                TDrbtnM3.Checked = True
                j = 4
                tbM3b1.Text = taDunData.arrTa(Convert.ToInt32(TDcbTabianhao.Text)).B(0)
                tbM3b2.Text = taDunData.arrTa(Convert.ToInt32(TDcbTabianhao.Text)).B(1)
                tbM3b3.Text = taDunData.arrTa(Convert.ToInt32(TDcbTabianhao.Text)).B(2)
                tbM3b4.Text = taDunData.arrTa(Convert.ToInt32(TDcbTabianhao.Text)).B(3)
                tbM3b5.Text = taDunData.arrTa(Convert.ToInt32(TDcbTabianhao.Text)).B(4)
                tbM3h1.Text = taDunData.arrTa(Convert.ToInt32(TDcbTabianhao.Text)).H(0)
                tbM3h2.Text = taDunData.arrTa(Convert.ToInt32(TDcbTabianhao.Text)).H(1)

            Case 4
                TDrbtnA1.Checked = True
                j = 2
                tbA1b1.Text = taDunData.arrTa(Convert.ToInt32(TDcbTabianhao.Text)).B(0)
                tbA1b2.Text = taDunData.arrTa(Convert.ToInt32(TDcbTabianhao.Text)).B(1)
                tbA1h1.Text = taDunData.arrTa(Convert.ToInt32(TDcbTabianhao.Text)).H(0)
                tbA1h2.Text = taDunData.arrTa(Convert.ToInt32(TDcbTabianhao.Text)).H(1)

            Case 5
                TDrbtnA2.Checked = True
                j = 2
                tbA2b1.Text = taDunData.arrTa(Convert.ToInt32(TDcbTabianhao.Text)).B(0)
                tbA2b2.Text = taDunData.arrTa(Convert.ToInt32(TDcbTabianhao.Text)).B(1)
                tbA2b3.Text = taDunData.arrTa(Convert.ToInt32(TDcbTabianhao.Text)).B(2)
                tbA2h1.Text = taDunData.arrTa(Convert.ToInt32(TDcbTabianhao.Text)).H(0)
                tbA2h2.Text = taDunData.arrTa(Convert.ToInt32(TDcbTabianhao.Text)).H(1)

            Case 6
                TDrbtnA3.Checked = True
                j = 4
                tbA3b1.Text = taDunData.arrTa(Convert.ToInt32(TDcbTabianhao.Text)).B(0)
                tbA3b2.Text = taDunData.arrTa(Convert.ToInt32(TDcbTabianhao.Text)).B(1)
                tbA3h1.Text = taDunData.arrTa(Convert.ToInt32(TDcbTabianhao.Text)).H(0)
                tbA3h2.Text = taDunData.arrTa(Convert.ToInt32(TDcbTabianhao.Text)).H(1)
                tbA3h3.Text = taDunData.arrTa(Convert.ToInt32(TDcbTabianhao.Text)).H(2)
        End Select

        ' A pier that was never saved has no section array. The grid is then left as it is, and
        ' the enable/disable step at the end is skipped too.
        If taDunData.arrTa(Convert.ToInt32(TDcbTabianhao.Text)).arrJieDuan Is Nothing Then Exit Sub

        ' The range is taken once while i is still 0, so rows 0 to j are read, and cells 1 to 4 of
        ' each. For example, type 3 gives j = 4, so five rows are read. Cell 0, the row label, is
        ' not written back here.
        For k = i To j
            For i = 1 To 4
                TDdgv1.Rows.Item(k).Cells.Item(i).Value = taDunData.arrTa(Convert.ToInt32(TDcbTabianhao.Text)).arrJieDuan(k, i)
            Next
        Next

        ' On a symmetric bridge, piers past the midpoint are locked because they are filled by the
        ' mirror copy on save. The "/" is floating division. With taCount 5 the limit is 3, so
        ' piers 4 and 5 lock; with 6 it is 3.5, so piers 4 to 6 lock.
        If Convert.ToInt32(TDcbTabianhao.Text) > (ZongTi.taCount + 1) / 2 And ZongTi.typeDuiChen = 1 Then

            TDrbtnM1.Enabled = False
            TDrbtnM2.Enabled = False
            TDrbtnM3.Enabled = False
            TDrbtnA1.Enabled = False
            TDrbtnA2.Enabled = False
            TDrbtnA3.Enabled = False
            TDdgv1.Enabled = False
            TDtbcTa.Enabled = False
            TDtbBiaogao.Enabled = False
            TDtbZhongliang.Enabled = False
            TDbtnExam.Enabled = False
            Button2.Enabled = False
        Else
            TDrbtnM1.Enabled = True
            TDrbtnM2.Enabled = True
            TDrbtnM3.Enabled = True
            TDrbtnA1.Enabled = True
            TDrbtnA2.Enabled = True
            TDrbtnA3.Enabled = True
            TDdgv1.Enabled = True
            TDtbcTa.Enabled = True
            TDtbBiaogao.Enabled = True
            TDtbZhongliang.Enabled = True
            TDbtnExam.Enabled = True
            Button2.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Reverse of showTadun: stores the tower tab into TaDunData.arrTa and marks the tower as
    ''' entered; the mark is cleared first, so a failed save leaves the tower unmarked. saveerr
    ''' stays False when a value is missing or not a number.
    ''' </summary>
    Private Sub saveTadun()
        ' saveerr is shared state. Callers test it right after this call to decide whether to go
        ' on.
        Dim t As Integer, k As Integer, i As Integer
        Dim tbB() As TextBox = Nothing, tbH() As TextBox = Nothing
        saveerr = False
        Try
            t = Convert.ToInt32(TDcbTabianhao.Text)
            arrRecordTa(t) = 0
            ' Radio buttons are exclusive, so at most one of these lines applies. The arrays it
            ' picks give the B and H lengths used by the ReDim below.
            If TDrbtnM1.Checked Then arrTa(t).typeTaDun = 1 : tbB = {tbM1b1, tbM1b2, tbM1b3} : tbH = {tbM1h1, tbM1h2}
            If TDrbtnM2.Checked Then arrTa(t).typeTaDun = 2 : tbB = {tbM2b1, tbM2b2, tbM2b3, tbM2b4} : tbH = {tbM2h1, tbM2h2}
            If TDrbtnM3.Checked Then arrTa(t).typeTaDun = 3 : tbB = {tbM3b1, tbM3b2, tbM3b3, tbM3b4, tbM3b5} : tbH = {tbM3h1, tbM3h2}
            If TDrbtnA1.Checked Then arrTa(t).typeTaDun = 4 : tbB = {tbA1b1, tbA1b2} : tbH = {tbA1h1, tbA1h2}
            If TDrbtnA2.Checked Then arrTa(t).typeTaDun = 5 : tbB = {tbA2b1, tbA2b2, tbA2b3} : tbH = {tbA2h1, tbA2h2}
            If TDrbtnA3.Checked Then arrTa(t).typeTaDun = 6 : tbB = {tbA3b1, tbA3b2} : tbH = {tbA3h1, tbA3h2, tbA3h3}
            ' With no type checked, the user is prompted and the method leaves with saveerr False
            ' and the pier unmarked.
            If tbB Is Nothing Then MsgBox("请选择塔墩类型", , TileName) : Exit Sub
            arrTa(t).id = t
            arrTa(t).taDiBiaoGao = Convert.ToDouble(TDtbBiaogao.Text)
            arrTa(t).suoZhongLiang = Convert.ToDouble(TDtbZhongliang.Text)
            ReDim arrTa(t).B(tbB.Length - 1), arrTa(t).H(tbH.Length - 1)
            For k = 0 To tbB.Length - 1 : arrTa(t).B(k) = Convert.ToDouble(tbB(k).Text) : Next
            For k = 0 To tbH.Length - 1 : arrTa(t).H(k) = Convert.ToDouble(tbH(k).Text) : Next
            ' Every grid row is stored with five columns, all as strings, including the label
            ' column skipped by showTadun.
            ReDim arrTa(t).arrJieDuan(TDdgv1.RowCount - 1, 4)
            For k = 0 To TDdgv1.RowCount - 1
                For i = 0 To 4
                    arrTa(t).arrJieDuan(k, i) = CStr(TDdgv1.Rows(k).Cells(i).Value)
                    ' An empty cell stops the save. Values already written to arrTa(t) stay
                    ' changed, but the pier stays unmarked.
                    If arrTa(t).arrJieDuan(k, i) = "" Then MsgBox("表格不能为空!", , TileName) : Exit Sub
                Next
                For i = 1 To 2
                    ' Columns 1 and 2 must be integers from 1 to JS0. With JS0 = 10, a value of 11
                    ' or 0 is refused. A non-numeric value makes CInt throw and lands in the
                    ' Catch.
                    If CInt(arrTa(t).arrJieDuan(k, i)) < 1 Or CInt(arrTa(t).arrJieDuan(k, i)) > JS0 Then MsgBox("截面号只能在1~" & JS0 & "之间!", , TileName) : Exit Sub
                Next
            Next
        Catch ex As Exception
            ' Catches failures from any step above, such as a non-numeric pier number, dimension
            ' or section number.
            MsgBox("塔墩布置信息输入有误：" & ex.Message, , TileName)
            Exit Sub
        End Try
        ' The mark is the pier number as text. The combo handler compares it with the combo text,
        ' and the save button compares it with the index.
        arrRecordTa(t) = CStr(t)
        saveerr = True
    End Sub

    ''' <summary>
    ''' This runs before the drop-down changes the selection, so the pier still on screen is saved
    ''' under its own number.
    ''' </summary>
    Private Sub TDcbTabianhao_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TDcbTabianhao.MouseDown
        saveTadun()

        ' The mirror copy happens only after a save that passed every check.
        If saveerr = False Then Exit Sub
        If ZongTi.typeDuiChen = 1 Then
            ' Only piers in the first half are copied. taCount / 2 is floating, so with taCount 5
            ' piers 1 and 2 are copied and the middle pier 3 has no partner. A single pier copies
            ' nothing.
            If ZongTi.taCount > 1 And Convert.ToInt32(TDcbTabianhao.Text) <= ZongTi.taCount / 2 Then
                ' Pier n is copied to pier taCount + 1 - n, so pier 2 of 6 goes to pier 5. Piers
                ' past 3 take the general case, so pier 4 of 8 goes to pier 5.
                Select Case Convert.ToInt32(TDcbTabianhao.Text)
                    Case 1
                        CopyTaDun(Convert.ToInt32(TDcbTabianhao.Text), ZongTi.taCount)
                    Case 2
                        CopyTaDun(Convert.ToInt32(TDcbTabianhao.Text), ZongTi.taCount - 1)
                    Case 3
                        CopyTaDun(Convert.ToInt32(TDcbTabianhao.Text), ZongTi.taCount - 2)
                    Case Else
                        CopyTaDun(Convert.ToInt32(TDcbTabianhao.Text), ZongTi.taCount + 1 - Convert.ToInt32(TDcbTabianhao.Text))
                End Select
            End If
        End If
    End Sub

    ''' <summary>
    ''' Elevation and weight are reset to "0" before the lookup. An unentered pier therefore shows
    ''' zeros there, while the other boxes and the grid keep the previous pier's values. Index 0 of
    ''' arrRecordTa is never checked.
    ''' </summary>
    Private Sub TDcbTabianhao_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TDcbTabianhao.SelectedIndexChanged
        TDtbBiaogao.Text = "0"
        TDtbZhongliang.Text = "0"
        Dim i As Integer
        For i = 1 To arrRecordTa.Length - 1
            If arrRecordTa(i) = TDcbTabianhao.Text Then
                Call showTadun()
            End If
        Next i
    End Sub

    Private Sub TDbtnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TDbtnSave.Click
        Dim temp As String
        Dim i As Integer

        ' The current tab is saved before the completeness check, so the pier on screen counts as
        ' entered if its save passes.
        Call saveTadun()

        If saveerr = False Then Exit Sub

        temp = ""
        ' With Option Strict Off, the string mark is compared numerically with i. A cleared mark
        ' "0" or a different number lists the pier. For example, marks "1", "0", "3" give "2,".
        For i = 1 To arrRecordTa.Length - 1
            If arrRecordTa(i) <> i Then
                temp = temp & CStr(i) & ","
            End If
        Next i
        ' Once every pier is entered, b_jiajingliang is set and the two section-number combo
        ' handlers are run with Nothing arguments. Their combos are then moved to the first item.
        If temp = "" Then
            b_jiajingliang = True
            JJLcbjiemianhao_MouseDown(Nothing, Nothing) : JJLHGBjiemianhao_MouseDown(Nothing, Nothing)
            JJLcbjiemianhao.SelectedIndex = 0
            JJLHGBjiemianhao.SelectedIndex = 0
        Else
            MsgBox(temp & "号塔信息还未填", , TileName)
        End If
    End Sub

    ''' <summary>
    ''' Fills sample values for whichever type is checked. Grid rows start at index 1; the number of
    ''' rows per type is 4, 4, 5, 3, 3 and 5. The first two or three rows are labelled with their
    ''' row number and get 10 in the last column. The rest are labelled X1, X2 and get 0 there; for
    ''' type M3, rows 4 and 5 become X1 and X2. Row 0 is not touched.
    ''' </summary>
    Private Sub TDbtnExam_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TDbtnExam.Click
        Dim i, j, q, r, s, t As Integer

        TDtbBiaogao.Text = "-17"

        TDtbZhongliang.Text = "10"

        If TDrbtnM1.Checked Then
            tbM1b1.Text = "60"
            tbM1b2.Text = "40"
            tbM1b3.Text = "20"
            tbM1h1.Text = "30"
            tbM1h2.Text = "90"
            For i = 1 To 4
                If i <= 2 Then
                    SetText(TDdgv1, i, 0, CStr(i))
                    SetText(TDdgv1, i, 1, "2")
                    SetText(TDdgv1, i, 2, "2")
                    SetText(TDdgv1, i, 3, "C15")
                    SetText(TDdgv1, i, 4, "10")
                Else
                    SetText(TDdgv1, i, 0, "X" + CStr(i - 2))
                    SetText(TDdgv1, i, 1, "2")
                    SetText(TDdgv1, i, 2, "2")
                    SetText(TDdgv1, i, 3, "C15")
                    SetText(TDdgv1, i, 4, "0")
                End If
            Next
        ElseIf TDrbtnM2.Checked Then
            tbM2b1.Text = "60.00"
            tbM2b2.Text = "40.00"
            tbM2b3.Text = "25.00"
            tbM2b4.Text = "30.00"
            tbM2h1.Text = "40.00"
            tbM2h2.Text = "80.00"
            For j = 1 To 4
                If j <= 2 Then
                    SetText(TDdgv1, j, 0, CStr(j))
                    SetText(TDdgv1, j, 1, "2")
                    SetText(TDdgv1, j, 2, "2")
                    SetText(TDdgv1, j, 3, "C15")
                    SetText(TDdgv1, j, 4, "10")
                Else
                    SetText(TDdgv1, j, 0, "X" + CStr(j - 2))
                    SetText(TDdgv1, j, 1, "2")
                    SetText(TDdgv1, j, 2, "2")
                    SetText(TDdgv1, j, 3, "C15")
                    SetText(TDdgv1, j, 4, "0")
                End If
            Next
        ElseIf TDrbtnM3.Checked Then
            tbM3b1.Text = "60"
            tbM3b2.Text = "50"
            tbM3b3.Text = "40"
            tbM3b4.Text = "30"
            tbM3b5.Text = "30"
            tbM3h1.Text = "30"
            tbM3h2.Text = "90"
            For q = 1 To 5
                If q <= 3 Then
                    SetText(TDdgv1, q, 0, CStr(q))
                    SetText(TDdgv1, q, 1, "2")
                    SetText(TDdgv1, q, 2, "2")
                    SetText(TDdgv1, q, 3, "C15")
                    SetText(TDdgv1, q, 4, "10")
                Else
                    SetText(TDdgv1, q, 0, "X" + CStr(q - 3))
                    SetText(TDdgv1, q, 1, "2")
                    SetText(TDdgv1, q, 2, "2")
                    SetText(TDdgv1, q, 3, "C15")
                    SetText(TDdgv1, q, 4, "0")
                End If
            Next
        ElseIf TDrbtnA1.Checked Then
            tbA1b1.Text = "60"
            tbA1b2.Text = "30"
            tbA1h1.Text = "30"
            tbA1h2.Text = "90"
            For r = 1 To 3
                If r <= 2 Then
                    SetText(TDdgv1, r, 0, CStr(r))
                    SetText(TDdgv1, r, 1, "2")
                    SetText(TDdgv1, r, 2, "2")
                    SetText(TDdgv1, r, 3, "C15")
                    SetText(TDdgv1, r, 4, "10")
                Else
                    SetText(TDdgv1, r, 0, "X" + CStr(r - 2))
                    SetText(TDdgv1, r, 1, "2")
                    SetText(TDdgv1, r, 2, "2")
                    SetText(TDdgv1, r, 3, "C15")
                    SetText(TDdgv1, r, 4, "0")
                End If
            Next
        ElseIf TDrbtnA2.Checked Then
            tbA2b1.Text = "60"
            tbA2b2.Text = "30"
            tbA2b3.Text = "30"
            tbA2h1.Text = "30"
            tbA2h2.Text = "90"
            For s = 1 To 3
                If s <= 2 Then
                    SetText(TDdgv1, s, 0, CStr(s))
                    SetText(TDdgv1, s, 1, "2")
                    SetText(TDdgv1, s, 2, "2")
                    SetText(TDdgv1, s, 3, "C15")
                    SetText(TDdgv1, s, 4, "10")
                Else
                    SetText(TDdgv1, s, 0, "X" + CStr(s - 2))
                    SetText(TDdgv1, s, 1, "2")
                    SetText(TDdgv1, s, 2, "2")
                    SetText(TDdgv1, s, 3, "C15")
                    SetText(TDdgv1, s, 4, "0")
                End If

            Next
        ElseIf TDrbtnA3.Checked Then
            tbA3b1.Text = "20"
            tbA3b2.Text = "40"
            tbA3h1.Text = "20"
            tbA3h2.Text = "10"
            tbA3h3.Text = "90"
            For t = 1 To 5
                If t <= 3 Then
                    SetText(TDdgv1, t, 0, CStr(t))
                    SetText(TDdgv1, t, 1, "2")
                    SetText(TDdgv1, t, 2, "2")
                    SetText(TDdgv1, t, 3, "C15")
                    SetText(TDdgv1, t, 4, "10")
                Else
                    SetText(TDdgv1, t, 0, "X" + CStr(t - 3))
                    SetText(TDdgv1, t, 1, "2")
                    SetText(TDdgv1, t, 2, "2")
                    SetText(TDdgv1, t, 3, "C15")
                    SetText(TDdgv1, t, 4, "0")
                End If
            Next
        End If
    End Sub

    Private Sub TDbtnHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TDbtnHelp.Click
        Dim path As String = IO.Path.GetDirectoryName(Windows.Forms.Application.ExecutablePath) + "\ZENRIRO.chm"
        ' Opens ZENRIRO.chm from the executable's folder at the keyword-index entry for this tab.
        Help.ShowHelp(TDbtnHelp, path, HelpNavigator.KeywordIndex, "塔墩布置信息")
    End Sub

    ''' <summary>
    ''' The order matters: the pier is saved, sections are copied by CopySbaJiemianToAst,
    ''' AnalyticalSection runs, and the whole-bridge data is built. Only then is the file written,
    ''' reopened and drawn. CopyAstJiemianToSba at the end does the copy in the other direction.
    ''' </summary>
    Private Sub TDbtnQuanqiao_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TDbtnQuanqiao.Click
        Dim Filenum As Integer

        Call saveTadun()
        If saveerr = False Then Exit Sub

        Call CopySbaJiemianToAst()
        If AnalyticalSection() = False Then
            Exit Sub
        End If

        ' saveerr3 chooses which of the two builders produces the whole-bridge data.
        If saveerr3 Then
            If CreateTotalSBAinfo() = False Then
                Exit Sub
            End If
        Else
            If CreateTotalLiangSBAInfo() = False Then
                Exit Sub
            End If
        End If

        ' FreeFile gives a file number not in use. The file is written by WRITEDATAFILE2010 and
        ' closed before Open_filename reads it through the shared filename variable.
        Filenum = FreeFile()
        FileOpen(Filenum, Application.StartupPath + "\Quanqiao.SBA", OpenMode.Output, OpenAccess.Write)
        Call WRITEDATAFILE2010(Filenum)
        FileClose(Filenum)

        filename = Application.StartupPath + "\Quanqiao.SBA"

        Call Open_filename()

        ' Clearing yulanflag makes the picture-box handlers use mode 0, and PictureNew asks for a
        ' full redraw on the next paint.
        yulanflag = False
        PictureNew = True
        TDpic1.Invalidate()

        Call CopyAstJiemianToSba()
        ' The file is deleted once it has been opened, so it exists only while this handler runs.
        IO.File.Delete(Application.StartupPath + "\Quanqiao.SBA")
    End Sub


    ''' <summary>
    ''' In preview mode the resize sets PictureNewPM; otherwise it sets PictureNew. The matching
    ''' redraw is then requested by invalidating the picture box.
    ''' </summary>
    Private Sub TDpic1_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles TDpic1.Resize

        If yulanflag Then
            PictureNewPM = True
            sender.Invalidate()
        Else

            PictureNew = True
            sender.Invalidate()
        End If


    End Sub


    Private Sub TDpic1_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TDpic1.MouseDown
        Dim j As Integer
        Dim pmwx As Double
        Dim pmwy As Double
        Dim dis As Double
        Dim ymin As Double

        ' Mode 3 is passed in preview mode and 0 otherwise, the same choice the move and up
        ' handlers make.
        If yulanflag Then
            Call pMouseDown(3, sender, e)
        Else
            Call pMouseDown(0, sender, e)
        End If


        ' A right click also picks an element to highlight under the cursor.
        If e.Button = Windows.Forms.MouseButtons.Right Then
            pmwx = e.X
            pmwy = e.Y
            preEx = e.X
            preEy = e.Y

            ' After this call, pmwx and pmwy are used as world coordinates against SXZ.
            Call ScreenToWorld(0, sender, pmwx, pmwy)

            sender.Cursor = Cursors.Cross
            ymin = 100000
            DanYuanShow = 0
            ' The first JE0 - JSCB elements are hit-tested, but only those with JEOR(j, 6)
            ' strictly between 0 and 100. The first one containing the point becomes DanYuanShow,
            ' is redrawn, and the handler returns, so the nearest-element search below does not
            ' run.
            For j = 1 To JE0 - JSCB
                '单元高亮显示
                If JEOR(j, 6) > 0 And JEOR(j, 6) < 100 Then
                    If QUYU(pmwx, pmwy, SXZ(j, 1), SXZ(j, 3), SXZ(j, 5), SXZ(j, 7), _
                         SXZ(j, 6), SXZ(j, 8), SXZ(j, 2), SXZ(j, 4)) And DanYuanShow <> j Then
                        DanYuanShow = j
                        sender.Invalidate()
                        Exit Sub
                    End If
                End If

            Next j

            ' The last JSCB elements are searched by distance from the point to the segment given
            ' by SXZ columns 1, 3, 5 and 7. ymin starts at 100000, so any closer element
            ' qualifies. Each closer one replaces DanYuanShow and triggers a redraw.
            For j = JE0 - JSCB + 1 To JE0
                dis = DianXianJu(pmwx, pmwy, SXZ(j, 1), SXZ(j, 3), SXZ(j, 5), SXZ(j, 7))
                If dis < ymin And DanYuanShow <> j Then
                    ymin = dis
                    DanYuanShow = j
                    If InStr(TDqiaoyulan.Text, "SBNA") = 0 Then

                        ' Each coordinate shown is the midpoint of a pair of SXZ columns. For
                        ' example, SXZ(j,1) = 2 and SXZ(j,2) = 4 give x1 = 3.000. The text is not
                        ' replaced when it already contains "SBNA".
                        TDqiaoyulan.Text = CStr(j) + "单元坐标：x1=" + Format(0.5 * (SXZ(j, 1) + SXZ(j, 2)), "0.000") + ",y1=" + Format(0.5 * (SXZ(j, 3) + SXZ(j, 4)), "0.000") + ",x2=" + Format(0.5 * (SXZ(j, 5) + SXZ(j, 6)), "0.000") + ",y2=" + Format(0.5 * (SXZ(j, 7) + SXZ(j, 8)), "0.000")
                    End If
                    sender.Invalidate()
                End If
            Next j
        End If

    End Sub


    ''' <summary>
    ''' Mouse moves go to pMouseMove, which also gets TDqiaoyulan, with mode 3 in preview and 0
    ''' otherwise.
    ''' </summary>
    Private Sub TDpic1_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TDpic1.MouseMove

        If yulanflag Then
            Call pMouseMove(3, sender, e, TDqiaoyulan)
        Else
            Call pMouseMove(0, sender, e, TDqiaoyulan)
        End If

    End Sub

    ''' <summary>
    ''' Releases go to pMouseUp with the same mode choice as the down and move handlers.
    ''' </summary>
    Private Sub TDpic1_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TDpic1.MouseUp

        If yulanflag Then
            Call pMouseUp(3, sender, e)
        Else
            Call pMouseUp(0, sender, e)
        End If

    End Sub

End Class
