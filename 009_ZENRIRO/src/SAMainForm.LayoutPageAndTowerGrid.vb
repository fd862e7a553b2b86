' Drives the layout page and the tower-foundation page of the main form. Picking a tower count
' sets taCount, resizes the shared arrays, refills the tower and span combo boxes and shows one
' middle tab per interior span. The save button parses the span string into takuachangdu and
' copies the anchor grid into arrMaoGuDian. It then checks the layout, sets typeMaoGu and
' typeDuiChen, and sets b_tadunbuzhi. The foundation radio buttons rebuild TDdgv1 and show one
' matching tab, and the copy button copies one tower's arrTa entry onto another. Save relies on
' taCount, so the count must be picked first.
Partial Public Class SAMainForm
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Fills the form with a sample case. Setting SelectedIndex raises SelectedIndexChanged when
    ''' the index changes, so taCount and the arrays are rebuilt before the span string is set. The
    ''' five spans fit the taCount + 3 rule in save only if index 1 holds a count of 2.
    ''' </summary>
    Private Sub ZTbtnExam_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ZTbtnExam.Click
        ZTcbTaCount.SelectedIndex = 1
        ZTtxtKuajingbuzhi.Text = "50,190,1080,190,50"

        ' Grid rows hold anchor values. Row 0 column 1 (1580) equals row 0 column 0 (20) plus the
        ' span total 50+190+1080+190+50 = 1560, which is the value save writes back there.
        For i As Integer = 0 To ZTdgv1.Rows.Count - 1
            Select Case i
                Case 0
                    ZTdgv1.Rows(i).Cells(0).Value = 20.0
                    ZTdgv1.Rows(i).Cells(1).Value = 1580.0
                Case 1
                    ZTdgv1.Rows(i).Cells(0).Value = 0.0
                    ZTdgv1.Rows(i).Cells(1).Value = 0.0
                Case 2
                    ZTdgv1.Rows(i).Cells(0).Value = 20.0
                    ZTdgv1.Rows(i).Cells(1).Value = 20.0
            End Select
        Next
        LianGanChangTBX.Text = "30"
        ' Setting Checked raises each radio button's CheckedChanged event.
        ZTrbtnDiMao.Checked = True
        ZTrbtnDuiChen.Checked = True
    End Sub

    ''' <summary>
    ''' Rebuilds every control and array whose size depends on the tower count. Items keep their
    ''' number, so item i sits at index i - 1.
    ''' </summary>
    Private Sub ZTcbTaCount_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ZTcbTaCount.SelectedIndexChanged
        ' arrRecordKua always has a fixed size of 8 elements, whatever the tower count.
        ReDim Preserve arrRecordKua(0 To 7)
        taCount = Integer.Parse(ZTcbTaCount.Text)

        cbfrom.Items.Clear()
        cbto.Items.Clear()
        ' Source and target tower lists for the copy button hold 1..taCount, the same indexes used
        ' into arrTa and arrRecordTa.
        For i As Integer = 1 To taCount
            cbfrom.Items.Add(i)
            cbto.Items.Add(i)
        Next
        cbfrom.SelectedIndex = 0
        cbto.SelectedIndex = 0

        JJLcbKuashu.Items.Clear()
        ' The span list holds one more entry than the tower count.
        For i As Integer = 1 To taCount + 1
            JJLcbKuashu.Items.Add(i)
        Next
        JJLcbKuashu.SelectedIndex = 0

        '当塔数less than 8时，注意redim 的大小
        ReDim Preserve arrKua(0 To taCount + 1)
        ' Preserve keeps existing tower data at indexes that still exist after the resize. Sizing
        ' arrTa and arrRecordTa to 0..taCount lets tower n live at index n.
        ReDim Preserve arrTa(0 To taCount)
        ReDim Preserve arrRecordTa(0 To taCount)
        ReDim Preserve arrMidLan(0 To taCount - 1)

        ' Each case removes all seven pages and then adds left, mid1..mid(taCount-1) and right, in
        ' that order. Add appends at the end, so removing first keeps the order fixed. Counts of 1
        ' to 6 towers are handled; any other count leaves the tabs as they were.
        Select Case taCount - 1
            Case 0
                ZLDGtabc.TabPages.Remove(ZLDGtbpgleft)
                ZLDGtabc.TabPages.Remove(ZLDGtbpgmid1)
                ZLDGtabc.TabPages.Remove(ZLDGtbpgmid2)
                ZLDGtabc.TabPages.Remove(ZLDGtbpgmid3)
                ZLDGtabc.TabPages.Remove(ZLDGtbpgmid4)
                ZLDGtabc.TabPages.Remove(ZLDGtbpgmid5)
                ZLDGtabc.TabPages.Remove(ZLDGtbpgright)
                ZLDGtabc.TabPages.Add(ZLDGtbpgleft)
                ZLDGtabc.TabPages.Add(ZLDGtbpgright)
                freer()
            Case 1
                ZLDGtabc.TabPages.Remove(ZLDGtbpgleft)
                ZLDGtabc.TabPages.Remove(ZLDGtbpgmid1)
                ZLDGtabc.TabPages.Remove(ZLDGtbpgmid2)
                ZLDGtabc.TabPages.Remove(ZLDGtbpgmid3)
                ZLDGtabc.TabPages.Remove(ZLDGtbpgmid4)
                ZLDGtabc.TabPages.Remove(ZLDGtbpgmid5)
                ZLDGtabc.TabPages.Remove(ZLDGtbpgright)
                ZLDGtabc.TabPages.Add(ZLDGtbpgleft)
                ZLDGtabc.TabPages.Add(ZLDGtbpgmid1)
                ZLDGtabc.TabPages.Add(ZLDGtbpgright)
                freer()
            Case 2
                ZLDGtabc.TabPages.Remove(ZLDGtbpgleft)
                ZLDGtabc.TabPages.Remove(ZLDGtbpgmid1)
                ZLDGtabc.TabPages.Remove(ZLDGtbpgmid2)
                ZLDGtabc.TabPages.Remove(ZLDGtbpgmid3)
                ZLDGtabc.TabPages.Remove(ZLDGtbpgmid4)
                ZLDGtabc.TabPages.Remove(ZLDGtbpgmid5)
                ZLDGtabc.TabPages.Remove(ZLDGtbpgright)
                ZLDGtabc.TabPages.Add(ZLDGtbpgleft)
                ZLDGtabc.TabPages.Add(ZLDGtbpgmid1)
                ZLDGtabc.TabPages.Add(ZLDGtbpgmid2)
                ZLDGtabc.TabPages.Add(ZLDGtbpgright)
                freer()
                freemid2()
            Case 3
                ZLDGtabc.TabPages.Remove(ZLDGtbpgleft)
                ZLDGtabc.TabPages.Remove(ZLDGtbpgmid1)
                ZLDGtabc.TabPages.Remove(ZLDGtbpgmid2)
                ZLDGtabc.TabPages.Remove(ZLDGtbpgmid3)
                ZLDGtabc.TabPages.Remove(ZLDGtbpgmid4)
                ZLDGtabc.TabPages.Remove(ZLDGtbpgmid5)
                ZLDGtabc.TabPages.Remove(ZLDGtbpgright)
                ZLDGtabc.TabPages.Add(ZLDGtbpgleft)
                ZLDGtabc.TabPages.Add(ZLDGtbpgmid1)
                ZLDGtabc.TabPages.Add(ZLDGtbpgmid2)
                ZLDGtabc.TabPages.Add(ZLDGtbpgmid3)
                ZLDGtabc.TabPages.Add(ZLDGtbpgright)
                freer()
                freemid2()
                freemid3()
            Case 4
                ZLDGtabc.TabPages.Remove(ZLDGtbpgleft)
                ZLDGtabc.TabPages.Remove(ZLDGtbpgmid1)
                ZLDGtabc.TabPages.Remove(ZLDGtbpgmid2)
                ZLDGtabc.TabPages.Remove(ZLDGtbpgmid3)
                ZLDGtabc.TabPages.Remove(ZLDGtbpgmid4)
                ZLDGtabc.TabPages.Remove(ZLDGtbpgmid5)
                ZLDGtabc.TabPages.Remove(ZLDGtbpgright)
                ZLDGtabc.TabPages.Add(ZLDGtbpgleft)
                ZLDGtabc.TabPages.Add(ZLDGtbpgmid1)
                ZLDGtabc.TabPages.Add(ZLDGtbpgmid2)
                ZLDGtabc.TabPages.Add(ZLDGtbpgmid3)
                ZLDGtabc.TabPages.Add(ZLDGtbpgmid4)
                ZLDGtabc.TabPages.Add(ZLDGtbpgright)
                freer()
                freemid2()
                freemid3()
                freemid4()
            Case 5
                ZLDGtabc.TabPages.Remove(ZLDGtbpgleft)
                ZLDGtabc.TabPages.Remove(ZLDGtbpgmid1)
                ZLDGtabc.TabPages.Remove(ZLDGtbpgmid2)
                ZLDGtabc.TabPages.Remove(ZLDGtbpgmid3)
                ZLDGtabc.TabPages.Remove(ZLDGtbpgmid4)
                ZLDGtabc.TabPages.Remove(ZLDGtbpgmid5)
                ZLDGtabc.TabPages.Remove(ZLDGtbpgright)
                ZLDGtabc.TabPages.Add(ZLDGtbpgleft)
                ZLDGtabc.TabPages.Add(ZLDGtbpgmid1)
                ZLDGtabc.TabPages.Add(ZLDGtbpgmid2)
                ZLDGtabc.TabPages.Add(ZLDGtbpgmid3)
                ZLDGtabc.TabPages.Add(ZLDGtbpgmid4)
                ZLDGtabc.TabPages.Add(ZLDGtbpgmid5)
                ZLDGtabc.TabPages.Add(ZLDGtbpgright)
                freer()
                freemid2()
                freemid3()
                freemid4()
                freemid5()
        End Select
    End Sub

    ''' <summary>
    ''' Only F1 is handled. It opens the help file next to the executable at the keyword index entry
    ''' for this page.
    ''' </summary>
    Private Sub HotKey(ByRef KeyCode As Integer)
        Dim path As String
        Select Case KeyCode
            Case Keys.F1
                path = IO.Path.GetDirectoryName(Application.ExecutablePath) + "\ZENRIRO.chm"
                Help.ShowHelp(ZTbtnHelp, path, HelpNavigator.KeywordIndex, "总体布置信息")
        End Select
    End Sub

    Private Sub ZTbtnHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ZTbtnHelp.Click
        ' Any failure to open the help file is ignored, so the click does nothing visible.
        On Error Resume Next
        Dim path As String = Application.StartupPath & "\ZENRIRO.chm"
        Help.ShowHelp(ZTbtnHelp, path, HelpNavigator.KeywordIndex, "总体布置信息")
    End Sub

    ''' <summary>
    ''' Checks the layout page and commits it to shared fields. Each failed check shows a message
    ''' and exits, so b_tadunbuzhi is set only when every check passes. Anything written before the
    ''' failing check stays written.
    ''' </summary>
    Private Sub ZTbtnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ZTbtnSave.Click
        Dim totalKuaJing As Double = 0
        ' Row 0 column 0 is the starting coordinate. An empty or non-numeric cell leaves it at 0.
        Double.TryParse(Convert.ToString(ZTdgv1.Rows(0).Cells(0).Value), totalKuaJing)
        Dim totalKuaBuZhi As Double = 0

        ' The tower number list is refilled before any validation, so it changes even when save
        ' fails.
        TDcbTabianhao.Items.Clear()
        For i As Integer = 1 To taCount
            TDcbTabianhao.Items.Add(i)
        Next
        TDcbTabianhao.SelectedIndex = 0

        If ZTtxtKuajingbuzhi.Text = "" Then
            MsgBox("跨径布置不能为空", , TileName)
            Exit Sub
        Else
            kuaBuZhi = ZTtxtKuajingbuzhi.Text
        End If

        Try
            ' takuachangdu gets taCount + 4 slots but must receive exactly taCount + 3 spans. The
            ' last slot stays 0 and adds nothing to the total.
            ReDim takuachangdu(0 To taCount + 3)
            Dim strBuZhi As String = kuaBuZhi
            Dim i As Integer = 0
            Dim j As Integer = 0
            Dim taLen As Integer = Len(strBuZhi)
            Dim arr1(), arr2() As String
            ' Entries are comma-separated. "n@L" expands to n spans of length L, so "50,3@40,50"
            ' gives 50,40,40,40,50. The first and last entries must be plain lengths.
            arr1 = strBuZhi.Split(",")
            If arr1(0).Contains("@") Or arr1(arr1.Length - 1).Contains("@") Then
                MsgBox("跨径布置错误!", , TileName)
                Exit Sub
            End If

            For i = 0 To arr1.Length - 1
                If arr1(i).Contains("@") Then
                    arr2 = arr1(i).Split("@")
                    If Convert.ToDouble(arr2(0)) <= 0 Or Convert.ToDouble(arr2(1)) <= 0 Then
                        MsgBox("跨径布置有误!", , TileName)
                        Exit Sub
                    End If
                    If arr2.Length <> 2 Then
                        MsgBox("跨径布置错误!", , TileName)
                        Exit Sub
                    End If
                    ' A non-integer count makes Convert.ToInt32 throw. Too many spans overrun the
                    ' array. Both land in the Catch below, which shows the format message.
                    For k As Integer = 0 To Convert.ToInt32(arr2(0)) - 1
                        takuachangdu(j) = Convert.ToDouble(arr2(1))
                        j += 1
                    Next
                Else
                    If Convert.ToDouble(arr1(i)) <= 0 Then
                        MsgBox("跨径布置有误!", , TileName)
                        Exit Sub
                    End If
                    takuachangdu(j) = Convert.ToDouble(arr1(i))
                    j = j + 1
                End If
            Next
            ' Example: "50,190,1080,190,50" yields j = 5, which passes only when taCount = 2.
            If j <> taCount + 3 Then
                MsgBox("塔数和跨径个数不匹配", , TileName)
                Exit Sub
            End If
        Catch ex As Exception
            MsgBox("跨径布置输入格式或数据错误", , TileName)
            Exit Sub
        End Try

        For i As Integer = 0 To takuachangdu.Length - 1
            totalKuaBuZhi += takuachangdu(i)
        Next
        ' Writes the derived end coordinate. With the sample data this is 20 + 1560 = 1580.
        ZTdgv1.Rows(0).Cells(1).Value = totalKuaBuZhi + totalKuaJing

        For i As Integer = 0 To ZTdgv1.Rows.Count - 1
            For j As Integer = 0 To ZTdgv1.ColumnCount - 1
                Try
                    ' Copies the grid into arrMaoGuDian transposed: column index first, row index
                    ' second. A blank cell throws on ToString and is reported as non-numeric.
                    arrMaoGuDian(j, i) = Convert.ToDouble(ZTdgv1.Rows(i).Cells(j).Value.ToString())
                Catch ex As Exception
                    MsgBox("锚固点坐标只能为数值！", , TileName)
                    Exit Sub
                End Try
            Next
        Next

        ' Row 2 values must both be positive. This assumes the grid has at least three rows.
        If Convert.ToDouble(ZTdgv1.Rows(2).Cells(0).Value) <= 0 Or Convert.ToDouble(ZTdgv1.Rows(2).Cells(1).Value) <= 0 Then
            MsgBox("锚固点横间距不能<=0!", , TileName)
            Exit Sub
        End If

        If Math.Abs(Convert.ToDouble(ZTdgv1.Rows(0).Cells(0).Value) - Convert.ToDouble(ZTdgv1.Rows(0).Cells(1).Value)) < strSum(ZTtxtKuajingbuzhi.Text) Then
            MsgBox("左右锚固点桩号距离一定要大于跨径布置总长度!", , TileName)
            Exit Sub
        End If

        ' typeMaoGu is 1 when ZTrbtnZiMao is checked. Otherwise it is 2, the offset box is
        ' enabled, and LanGanChang must parse to a positive value; unparsable text becomes 0 and
        ' is rejected.
        If ZTrbtnZiMao.Checked Then
            typeMaoGu = 1
            JJLtbPianyijuli.Enabled = False
        Else
            typeMaoGu = 2
            JJLtbPianyijuli.Enabled = True
            Dim lanGanChangValue As Double = 0
            Double.TryParse(LianGanChangTBX.Text, lanGanChangValue)
            LanGanChang = lanGanChangValue
            If LanGanChang <= 0 Then
                MsgBox("散索鞍长度不能<=0!", , TileName)
                Exit Sub
            End If
        End If

        If ZTrbtnDuiChen.Checked Then
            typeDuiChen = 1
        Else
            typeDuiChen = 2
        End If

        If typeDuiChen = 1 Then
            For i As Integer = 0 To taCount - 1
                ' Compares span i with its mirror at index taCount + 2 - i, the last filled slot,
                ' skipping the zero spare. For 50,190,1080,190,50: 50 vs 50, then 190 vs 190.
                If takuachangdu(i) <> takuachangdu(takuachangdu.Length - 2 - i) Then
                    MsgBox("跨径布置不对称，请选择非对称布置！", , TileName)
                    Exit Sub
                End If
            Next
        End If

        b_tadunbuzhi = True
        ' If no foundation type is chosen, M1 is checked by default. This raises its
        ' CheckedChanged and builds the four-row grid.
        If Not (TDrbtnM1.Checked Or TDrbtnM2.Checked Or TDrbtnM3.Checked Or TDrbtnA1.Checked Or TDrbtnA2.Checked Or TDrbtnA3.Checked) Then
            TDrbtnM1.Checked = True
        End If


    End Sub

    '-------------塔顿布置-----------------------------------------
    Private Sub TDbtncp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TDbtncp.Click
        ' Copies all stored foundation data of one tower to another. A non-numeric selection exits
        ' without a message.
        Dim cpFrom, cpTo As Integer
        Try
            cpFrom = Convert.ToInt32(cbfrom.Text)
            cpTo = Convert.ToInt32(cbto.Text)
        Catch ex As Exception
            Exit Sub
        End Try

        If cpFrom = cpTo Then
            MsgBox("源塔号和目标塔号相同不能复制", , TileName)
            Exit Sub
        End If

        ' arrRecordTa(n) holds n as text once tower n's data exists. The target is marked the same
        ' way afterwards, so it can be used as a copy source.
        If CDbl(arrRecordTa(cpFrom)) = cpFrom Then
            Dim up, left As Integer
            up = arrTa(cpFrom).arrJieDuan.GetUpperBound(0)
            left = arrTa(cpFrom).arrJieDuan.GetUpperBound(arrTa(cpFrom).arrJieDuan.Rank - 1)

            ' The target gets a new array with the source bounds and is filled element by element,
            ' so the two towers do not share one arrJieDuan.
            ReDim arrTa(cpTo).arrJieDuan(up, left)
            For i As Integer = 0 To up
                For j As Integer = 0 To left
                    arrTa(cpTo).arrJieDuan(i, j) = arrTa(cpFrom).arrJieDuan(i, j)
                Next
            Next

            arrTa(cpTo).id = cpTo
            arrTa(cpTo).taDiBiaoGao = arrTa(cpFrom).taDiBiaoGao
            arrTa(cpTo).suoZhongLiang = arrTa(cpFrom).suoZhongLiang
            arrTa(cpTo).typeTaDun = arrTa(cpFrom).typeTaDun

            ' B and H are sized to the source length, then filled with CopyTo, giving the target
            ' its own arrays.
            ReDim Preserve arrTa(cpTo).B(0 To arrTa(cpFrom).B.Length - 1)
            arrTa(cpFrom).B.CopyTo(arrTa(cpTo).B, 0)
            ReDim Preserve arrTa(cpTo).H(0 To arrTa(cpFrom).H.Length - 1)
            arrTa(cpFrom).H.CopyTo(arrTa(cpTo).H, 0)
        Else
            MsgBox("源塔信息不存在", , TileName)
            Exit Sub
        End If

        arrRecordTa(cpTo) = CStr(cpTo)
        showTadun()
        MsgBox(cpFrom & "号塔参数到" & cpTo & "号塔信息复制成功！", , TileName)
    End Sub

    ''' <summary>
    ''' Sets default values in every row: 1 in columns 1 and 2, "C15" in column 3. Errors are
    ''' ignored.
    ''' </summary>
    Private Sub TDdgv1datasource()
        On Error Resume Next
        For i As Integer = 0 To TDdgv1.RowCount - 1
            For j As Integer = 1 To 2
                TDdgv1.Rows.Item(i).Cells(j).Value = 1
            Next
            TDdgv1.Rows.Item(i).Cells(3).Value = "C15"
        Next
    End Sub

    ''' <summary>
    ''' Rebuilds TDdgv1 with num rows and shows only tbpg in TDtbcTa. When num is 5, the first three
    ''' rows are numbered and the rest are labelled X1, X2. Otherwise the first two are numbered, so
    ''' 4 rows give 1,2,X1,X2 and 3 rows give 1,2,X1. X rows get a locked grey 0 in column 4;
    ''' numbered rows get 1. Errors are ignored.
    ''' </summary>
    Private Sub setTDdgv(ByVal tbpg As TabPage, ByVal num As Integer)
        On Error Resume Next
        TDdgv1.Rows.Clear()

        For i As Integer = 1 To num
            TDdgv1.Rows.Add()
            If num = 5 Then
                If i <= 3 Then
                    TDdgv1.Rows.Item(i - 1).Cells(0).Value = i
                    TDdgv1.Rows.Item(i - 1).Cells(4).Value = "1"
                Else
                    TDdgv1.Rows.Item(i - 1).Cells(0).Value = "X" & CStr(i - 3)
                    TDdgv1.Rows.Item(i - 1).Cells(4).ReadOnly = True
                    TDdgv1.Rows.Item(i - 1).Cells(4).Style.BackColor = Color.Gray
                    TDdgv1.Rows.Item(i - 1).Cells(4).Value = "0"
                End If
            Else
                If i <= 2 Then
                    TDdgv1.Rows.Item(i - 1).Cells(0).Value = i
                    TDdgv1.Rows.Item(i - 1).Cells(4).Value = "1"
                Else
                    TDdgv1.Rows.Item(i - 1).Cells(0).Value = "X" & CStr(i - 2)
                    TDdgv1.Rows.Item(i - 1).Cells(4).ReadOnly = True
                    TDdgv1.Rows.Item(i - 1).Cells(4).Style.BackColor = Color.Gray
                    TDdgv1.Rows.Item(i - 1).Cells(4).Value = "0"
                End If
            End If
        Next
        TDdgv1datasource()

        TDtbcTa.TabPages.Remove(tbpg1)
        TDtbcTa.TabPages.Remove(tbpg2)
        TDtbcTa.TabPages.Remove(tbpg3)
        TDtbcTa.TabPages.Remove(tbpg4)
        TDtbcTa.TabPages.Remove(tbpg5)
        TDtbcTa.TabPages.Remove(tbpg6)
        TDtbcTa.TabPages.Add(tbpg)
    End Sub

    ''' <summary>
    ''' These handlers do not test Checked, so they also run when their button is being unchecked,
    ''' and each run rebuilds the grid and clears its rows. M1 and M2 use 4 rows, M3 and A3 use 5,
    ''' and A1 and A2 use 3.
    ''' </summary>
    Private Sub TDrbtnM1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TDrbtnM1.CheckedChanged
        setTDdgv(tbpg1, 4)
    End Sub

    Private Sub TDrbtnM2_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TDrbtnM2.CheckedChanged
        setTDdgv(tbpg2, 4)
    End Sub

    Private Sub TDrbtnM3_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TDrbtnM3.CheckedChanged
        setTDdgv(tbpg3, 5)
    End Sub

    Private Sub TDrbtnA1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TDrbtnA1.CheckedChanged
        setTDdgv(tbpg4, 3)
    End Sub

    Private Sub TDrbtnA2_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TDrbtnA2.CheckedChanged
        setTDdgv(tbpg5, 3)
    End Sub

    Private Sub TDrbtnA3_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TDrbtnA3.CheckedChanged
        setTDdgv(tbpg6, 5)
    End Sub

End Class
