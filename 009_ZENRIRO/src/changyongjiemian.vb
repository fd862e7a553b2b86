''' <summary>
''' Edits and previews up to seven kinds of standard cross-section, one per numbered section. Each
''' section is a column of the shared JieMianData.arrcyjm table: row 0 holds the shape type 1–7, row
''' 1 is zeroed on every save, and rows 2–13 hold that shape's parameters. Radio buttons pick the
''' shape and show its tab page. saveCYJM checks the inputs, writes the column and marks it in
''' arrRecordcyjm. The section combo saves on mouse down and reloads through showCYJM when the
''' selection changes. The preview button builds one section's outline and draws it in pic1. The
''' Save button needs every section filled, resets the READWRITE counters to the baseline recorded
''' at load, then appends every section's points through GetATSSC and GetSSC.
''' </summary>
Public Class changyongjiemian
    ''' <summary>
    ''' Set to False when saveCYJM starts and to True only after every check has passed and the
    ''' column is written. Preview and Save read it to stop when validation failed.
    ''' </summary>
    Private b_Save As Boolean = False
    ''' <summary>
    ''' Until the preview button sets this to True, pic1_Paint returns at once, so nothing is drawn
    ''' before a section has been built.
    ''' </summary>
    Private InCount As Boolean = False
    ''' <summary>
    ''' Number of sections, taken from TextBox1 at load and on Enter. btn_Save_Click copies it into
    ''' JieMianData.ACJS0.
    ''' </summary>
    Private TZJMS As Integer

    ''' <summary>
    ''' Removes all seven pages, then adds back only the requested one. The chosen shape's page ends
    ''' up as the only one of the seven in the tab control.
    ''' </summary>
    Private Sub jiemianShow(ByVal tbpg As TabPage)
        TabControl1.TabPages.Remove(tbpg1)
        TabControl1.TabPages.Remove(tbpg2)
        TabControl1.TabPages.Remove(tbpg3)
        TabControl1.TabPages.Remove(tbpg4)
        TabControl1.TabPages.Remove(tbpg5)
        TabControl1.TabPages.Remove(tbpg6)
        TabControl1.TabPages.Remove(tbpg7)
        TabControl1.TabPages.Add(tbpg)
    End Sub
    Private Sub changyongjiemian_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Starts with all seven shape pages hidden. A page appears only when a radio button's
        ' CheckedChanged handler calls jiemianShow.
        TabControl1.TabPages.Remove(tbpg1)
        TabControl1.TabPages.Remove(tbpg2)
        TabControl1.TabPages.Remove(tbpg3)
        TabControl1.TabPages.Remove(tbpg4)
        TabControl1.TabPages.Remove(tbpg5)
        TabControl1.TabPages.Remove(tbpg6)
        TabControl1.TabPages.Remove(tbpg7)
        Dim i As Integer
        ' When the last session was not saved with the Save button, the point and section counts
        ' appended earlier (ACJBV0, ACJS0) are taken off first. What remains is recorded as the
        ' baseline CSJBV0/CSJSO. For example, JBV0 = 120 with ACJBV0 = 40 gives a baseline of 80.
        If Not JieMianData.Issave Then
            READWRITE.JBV0 = READWRITE.JBV0 - JieMianData.ACJBV0
            READWRITE.JS0 = READWRITE.JS0 - JieMianData.ACJS0
            JieMianData.CSJBV0 = READWRITE.JBV0
            JieMianData.CSJSO = READWRITE.JS0
        End If
        ' ReDim Preserve cuts SSC's last dimension to JBV0 and JVS to JS0. Points and counts past
        ' the baseline are dropped, while earlier entries keep their values.
        ReDim Preserve READWRITE.SSC(3, READWRITE.JBV0)
        ReDim Preserve READWRITE.JVS(READWRITE.JS0)
        ' Shows the index the first section here would take, one past the current section count.
        TextBox2.Text = READWRITE.JS0 + 1
        ' Sizes the record array to the last column index of arrcyjm. Each index 1..n is set to
        ' itself, so every existing column counts as filled in btn_Save_Click and
        ' cbjiemianhao_SelectedIndexChanged.
        ReDim Preserve JieMianData.arrRecordcyjm(JieMianData.arrcyjm.GetUpperBound(1))
        For i = 1 To JieMianData.arrcyjm.GetUpperBound(1)
            JieMianData.arrRecordcyjm(i) = i
        Next
        ' Length > 2 means at least two columns, 1 and 2, exist. Example: an upper bound of 3
        ' gives length 4, combo items 1, 2, 3 and TextBox1 = "3". With fewer columns the combo and
        ' TextBox1 keep the values they already hold.
        If JieMianData.arrRecordcyjm.Length > 2 Then
            cbjiemianhao.Items.Clear()
            For i = 1 To JieMianData.arrRecordcyjm.Length - 1
                cbjiemianhao.Items.Add(i)
            Next
            TextBox1.Text = JieMianData.arrRecordcyjm.Length - 1
        End If
        ' Selecting the first item raises SelectedIndexChanged, which loads section 1 into the
        ' text boxes when it is marked filled.
        cbjiemianhao.SelectedIndex = 0
        InCount = False
        ' Reads TextBox1 whether it was set just above or kept its earlier text.
        TZJMS = CInt(TextBox1.Text)
    End Sub
    Private Sub RadioButton1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton1.CheckedChanged
        ' Shows page 1. saveCYJM stores this shape as type 1, with its radius in row 2.
        jiemianShow(tbpg1)
    End Sub
    Private Sub RadioButton2_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton2.CheckedChanged
        jiemianShow(tbpg2)
    End Sub
    Private Sub RadioButton3_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton3.CheckedChanged
        jiemianShow(tbpg3)
    End Sub
    Private Sub RadioButton4_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton4.CheckedChanged
        jiemianShow(tbpg4)
    End Sub
    Private Sub RadioButton5_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton5.CheckedChanged
        jiemianShow(tbpg5)
    End Sub
    Private Sub RadioButton6_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton6.CheckedChanged
        jiemianShow(tbpg6)
    End Sub
    Private Sub RadioButton7_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton7.CheckedChanged
        jiemianShow(tbpg7)
    End Sub
    Private Sub btn_reJiemian_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_reJiemian.Click
        ' Closes without saving. Values already written by saveCYJM stay in JieMianData.
        Me.Close()

    End Sub
    Private Sub TextBox1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox1.KeyDown
        ' Only the Enter key applies a new section count. Other keys fall through to the empty
        ' Else.
        If e.KeyCode = Keys.Enter Then
            Try
                ' A non-integer entry shows a message and exits before the dictionaries are
                ' touched.
                TZJMS = CInt(TextBox1.Text)
            Catch ex As Exception
                MsgBox("特征截面数输入有误!", , TileName)
                Exit Sub
            End Try
            ' dicTZJMhao maps a local section number to its overall index (number + CSJSO), and
            ' dicZJMhao maps it back. Example: CSJSO = 5 and TZJMS = 3 give 1→6, 2→7, 3→8.
            JieMianData.dicTZJMhao.Clear()
            JieMianData.dicZJMhao.Clear()
            Dim i As Integer

            For i = 1 To TZJMS

                JieMianData.dicTZJMhao.Add(i, i + JieMianData.CSJSO)
                JieMianData.dicZJMhao.Add(i + JieMianData.CSJSO, i)
                ' Items are appended to whatever the combo already lists. This loop alone does not
                ' clear it.
                cbjiemianhao.Items.Add(i)
            Next
            Try
                ' Runs after the dictionaries were filled. For 0 or a negative count the loop
                ' above ran zero times, so both dictionaries are already empty when this message
                ' shows.
                If TZJMS <= 0 Then
                    MsgBox("特征截面数只能是正整数!", , TileName)
                    Exit Sub
                End If
            Catch ex As Exception
                MsgBox("特征截面数输入有误!", , TileName)
                Exit Sub
            End Try
            ' The rebuild runs whenever the combo held items before the loop above. Those items
            ' plus the TZJMS just added exceed TZJMS: for example, 3 old items plus 4 added gives
            ' 7, which is not 4. The combo is then refilled with exactly 1..TZJMS.
            If TZJMS <> cbjiemianhao.Items.Count Then
                JieMianData.dicTZJMhao.Clear()
                JieMianData.dicZJMhao.Clear()
                cbjiemianhao.Items.Clear()
                For i = 1 To TZJMS
                    JieMianData.dicTZJMhao.Add(i, i + JieMianData.CSJSO)
                    JieMianData.dicZJMhao.Add(i + JieMianData.CSJSO, i)

                    cbjiemianhao.Items.Add(i)
                Next
                cbjiemianhao.SelectedIndex = 0

                ' ReDim Preserve may change only the last dimension, so the column count follows
                ' TZJMS while rows 0–13 and existing sections keep their values. Added columns and
                ' record entries keep default values until saveCYJM fills and marks them.
                ReDim Preserve JieMianData.arrcyjm(13, TZJMS)
                ReDim Preserve JieMianData.arrRecordcyjm(TZJMS)
            End If
        Else
        End If
    End Sub
    Private Sub cbjiemianhao_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles cbjiemianhao.MouseDown
        ' Saves the section still shown before the drop-down lets the user pick another, so the
        ' on-screen values are stored under the old number.
        saveCYJM()
    End Sub
    Public Sub saveCYJM()
        b_Save = False
        ' The column written is the number shown in the combo, so the combo's text must be a valid
        ' column index of arrcyjm.
        Dim icurjiemiannum As Integer = Convert.ToInt32(cbjiemianhao.Text)
        ' Row 1 is zeroed before any check, so it is reset even when validation then fails.
        JieMianData.arrcyjm(1, icurjiemiannum) = 0
        If RadioButton1.Checked Then
            Try
                If Convert.ToDouble(tbtbpg1R.Text) <= 0 Then
                    MsgBox("半径有误!", , TileName)
                    Exit Sub
                End If
            Catch ex As Exception
                MsgBox("半径有误!", , TileName)
                Exit Sub
            End Try
            ' Shape type codes 1–7 in row 0 choose both the page showCYJM restores and the builder
            ' the preview button calls.
            JieMianData.arrcyjm(0, icurjiemiannum) = 1
            JieMianData.arrcyjm(2, icurjiemiannum) = tbtbpg1R.Text
        ElseIf RadioButton2.Checked Then
            Try
                If Convert.ToDouble(tbtbpg2b1.Text) <= 0 Or Convert.ToDouble(tbtbpg2bt1.Text) <= 0 Then
                    MsgBox("b1或bt1输入有误!", , TileName)
                    Exit Sub
                End If
                ' The flange must be under half the width. With b1 = 10, bt1 = 5 is rejected
                ' because 5 >= 5, while 4.9 passes.
                If Convert.ToDouble(tbtbpg2bt1.Text) >= 0.5 * Convert.ToDouble(tbtbpg2b1.Text) Then
                    MsgBox("bt1必须小于b1一半!", , TileName)
                    Exit Sub
                End If

            Catch ex As Exception
                MsgBox("b1或bt1输入有误!", , TileName)
                Exit Sub
            End Try
            Try
                If Convert.ToDouble(tbtbpg2h1.Text) <= 0 Or Convert.ToDouble(tbtbpg2ht1.Text) <= 0 Then
                    MsgBox("h1或ht1输入有误!", , TileName)
                    Exit Sub
                End If
                If Convert.ToDouble(tbtbpg2ht1.Text) >= 0.5 * Convert.ToDouble(tbtbpg2h1.Text) Then
                    MsgBox("ht1必须小于h1一半!", , TileName)
                    Exit Sub
                End If
            Catch ex As Exception
                MsgBox("h1或ht1输入有误!", , TileName)
                Exit Sub
            End Try
            JieMianData.arrcyjm(0, icurjiemiannum) = 2
            JieMianData.arrcyjm(2, icurjiemiannum) = tbtbpg2b1.Text
            JieMianData.arrcyjm(3, icurjiemiannum) = tbtbpg2bt1.Text
            JieMianData.arrcyjm(4, icurjiemiannum) = tbtbpg2h1.Text
            JieMianData.arrcyjm(5, icurjiemiannum) = tbtbpg2ht1.Text
        ElseIf RadioButton3.Checked Then
            Try
                If Convert.ToDouble(tbtbpg3b1.Text) <= 0 Or Convert.ToDouble(tbtbpg3b2.Text) <= 0 Then
                    MsgBox("b1或b2输入有误!", , TileName)
                    Exit Sub
                End If
                ' Strict ordering: equal b1 and b2 are rejected as well.
                If Convert.ToDouble(tbtbpg3b1.Text) <= Convert.ToDouble(tbtbpg3b2.Text) Then
                    MsgBox("b1必须大于b2!", , TileName)
                    Exit Sub
                End If
            Catch ex As Exception
                MsgBox("b1或b2输入有误!", , TileName)
                Exit Sub
            End Try
            Try
                If Convert.ToDouble(tbtbpg3h.Text) <= 0 Then
                    MsgBox("h输入有误!", , TileName)
                    Exit Sub
                End If
            Catch ex As Exception
                MsgBox("h输入有误!", , TileName)
                Exit Sub
            End Try
            JieMianData.arrcyjm(0, icurjiemiannum) = 3
            JieMianData.arrcyjm(2, icurjiemiannum) = tbtbpg3b1.Text
            JieMianData.arrcyjm(3, icurjiemiannum) = tbtbpg3b2.Text
            JieMianData.arrcyjm(4, icurjiemiannum) = tbtbpg3h.Text
        ElseIf RadioButton4.Checked Then
            Try
                If Convert.ToDouble(tbtbpg4b1.Text) <= 0 Or Convert.ToDouble(tbtbpg4b2.Text) <= 0 Then
                    MsgBox("b1或b2输入有误!", , TileName)
                    Exit Sub
                End If
            Catch ex As Exception
                MsgBox("b1或b2输入有误!", , TileName)
                Exit Sub
            End Try
            Try
                If Convert.ToDouble(tbtbpg4bt1.Text) <= 0 Or Convert.ToDouble(tbtbpg4bt2.Text) <= 0 Then
                    MsgBox("bt1或bt2输入有误!", , TileName)
                    Exit Sub
                End If
            Catch ex As Exception
                MsgBox("bt1或bt2输入有误!", , TileName)
                Exit Sub
            End Try
            Try
                If Convert.ToDouble(tbtbpg4h1.Text) <= 0 Then
                    MsgBox("h1输入有误!", , TileName)
                    Exit Sub
                End If
            Catch ex As Exception
                MsgBox("h1输入有误!", , TileName)
                Exit Sub
            End Try
            Try
                If Convert.ToDouble(tbtbpg4ht1.Text) <= 0 Or Convert.ToDouble(tbtbpg4ht2.Text) <= 0 Then
                    MsgBox("ht1或ht2输入有误!", , TileName)
                    Exit Sub
                End If
            Catch ex As Exception
                MsgBox("ht1或ht2输入有误!", , TileName)
                Exit Sub
            End Try
            ' These comparisons sit outside Try. They can't throw, because each box they read was
            ' already parsed in the blocks above.
            If Convert.ToDouble(tbtbpg4bt1.Text) >= 0.5 * Convert.ToDouble(tbtbpg4b1.Text) Then
                MsgBox("bt1必须小于b1一半!", , TileName)
                Exit Sub
            End If
            If Convert.ToDouble(tbtbpg4ht1.Text) >= 0.5 * Convert.ToDouble(tbtbpg4h1.Text) Then
                MsgBox("ht1必须小于h1一半!", , TileName)
                Exit Sub
            End If
            ' Row layout for type 4: b1, b2, bt1, bt2, h1, ht1, ht2 in rows 2–8.
            JieMianData.arrcyjm(0, icurjiemiannum) = 4
            JieMianData.arrcyjm(2, icurjiemiannum) = tbtbpg4b1.Text
            JieMianData.arrcyjm(3, icurjiemiannum) = tbtbpg4b2.Text
            JieMianData.arrcyjm(4, icurjiemiannum) = tbtbpg4bt1.Text
            JieMianData.arrcyjm(5, icurjiemiannum) = tbtbpg4bt2.Text
            JieMianData.arrcyjm(6, icurjiemiannum) = tbtbpg4h1.Text
            JieMianData.arrcyjm(7, icurjiemiannum) = tbtbpg4ht1.Text
            JieMianData.arrcyjm(8, icurjiemiannum) = tbtbpg4ht2.Text
        ElseIf RadioButton5.Checked Then
            Try
                If Convert.ToDouble(tbtbpg5b1.Text) <= 0 Or Convert.ToDouble(tbtbpg5b2.Text) <= 0 _
                        Or Convert.ToDouble(tbtbpg5b3.Text) <= 0 Then
                    MsgBox("b1或b2或b3输入有误!", , TileName)
                    Exit Sub
                End If
            Catch ex As Exception
                MsgBox("b1或b2或b3输入有误!", , TileName)
                Exit Sub
            End Try
            Try
                If Convert.ToDouble(tbtbpg5h1.Text) <= 0 Or Convert.ToDouble(tbtbpg5h2.Text) <= 0 Then
                    MsgBox("h1或h2输入有误!", , TileName)
                    Exit Sub
                End If
            Catch ex As Exception
                MsgBox("h1或h2输入有误!", , TileName)
                Exit Sub
            End Try
            Try
                If Convert.ToDouble(tbtbpg5bt.Text) <= 0 Or Convert.ToDouble(tbtbpg5ht.Text) <= 0 Then
                    MsgBox("bt或ht输入有误!", , TileName)
                    Exit Sub
                End If
            Catch ex As Exception
                MsgBox("bt或ht输入有误!", , TileName)
                Exit Sub
            End Try
            ' Together these enforce b1 > b3 > b2 and h1 > h2. The reset values 20, 14, 10 and 12,
            ' 8 satisfy them.
            If Convert.ToDouble(tbtbpg5b1.Text) <= Convert.ToDouble(tbtbpg5b3.Text) Then
                MsgBox("b1必须大于b3!", , TileName)
                Exit Sub
            End If
            If Convert.ToDouble(tbtbpg5b3.Text) <= Convert.ToDouble(tbtbpg5b2.Text) Then
                MsgBox("b3必须大于b2!", , TileName)
                Exit Sub
            End If
            If Convert.ToDouble(tbtbpg5h1.Text) <= Convert.ToDouble(tbtbpg5h2.Text) Then
                MsgBox("h1必须大于h2!", , TileName)
                Exit Sub
            End If
            JieMianData.arrcyjm(0, icurjiemiannum) = 5
            JieMianData.arrcyjm(2, icurjiemiannum) = tbtbpg5b1.Text
            JieMianData.arrcyjm(3, icurjiemiannum) = tbtbpg5b2.Text
            JieMianData.arrcyjm(4, icurjiemiannum) = tbtbpg5b3.Text
            JieMianData.arrcyjm(5, icurjiemiannum) = tbtbpg5bt.Text
            JieMianData.arrcyjm(6, icurjiemiannum) = tbtbpg5h1.Text
            JieMianData.arrcyjm(7, icurjiemiannum) = tbtbpg5h2.Text
            JieMianData.arrcyjm(8, icurjiemiannum) = tbtbpg5ht.Text
        ElseIf RadioButton6.Checked Then
            Try
                If Convert.ToDouble(tbtbpg6a1.Text) <= 0 Or Convert.ToDouble(tbtbpg6a2.Text) <= 0 Then
                    MsgBox("a1或a2输入有误!", , TileName)
                    Exit Sub
                End If
            Catch ex As Exception
                MsgBox("a1或a2输入有误!", , TileName)
                Exit Sub
            End Try
            Try
                If Convert.ToDouble(tbtbpg6b1.Text) <= 0 Or Convert.ToDouble(tbtbpg6h1.Text) <= 0 Then
                    MsgBox("b1或h1输入有误!", , TileName)
                    Exit Sub
                End If
            Catch ex As Exception
                MsgBox("b1或h1输入有误!", , TileName)
                Exit Sub
            End Try
            Try
                If Convert.ToDouble(tbtbpg6t1.Text) <= 0 Or Convert.ToDouble(tbtbpg6t2.Text) <= 0 Then
                    MsgBox("t1或t2输入有误!", , TileName)
                    Exit Sub
                End If
            Catch ex As Exception
                MsgBox("t1或t2输入有误!", , TileName)
                Exit Sub
            End Try
            Try
                If Convert.ToDouble(tbtbpg6hl.Text) <= 0 Or Convert.ToDouble(tbtbpg6tl.Text) <= 0 Then
                    MsgBox("HL或TL输入有误!", , TileName)
                    Exit Sub
                End If
            Catch ex As Exception
                MsgBox("HL或TL输入有误!", , TileName)
                Exit Sub
            End Try
            ' Edge distances must leave room on both sides. For example, a1 = 1 needs b1 > 2.
            If Convert.ToDouble(tbtbpg6a1.Text) >= 0.5 * Convert.ToDouble(tbtbpg6b1.Text) Then
                MsgBox("a1必须小于b1一半!", , TileName)
                Exit Sub
            End If
            If Convert.ToDouble(tbtbpg6a2.Text) >= 0.5 * Convert.ToDouble(tbtbpg6h1.Text) Then
                MsgBox("a2必须小于h1一半!", , TileName)
                Exit Sub
            End If
            ' ln is a comma list whose items are either a length or count@length. This loop only
            ' parses each piece so bad text raises into the Catch, and the parsed values are
            ' discarded. A count of 0 or less makes the inner loop skip, leaving the part after @
            ' unparsed here.
            Try
                Dim ibt6lni As Integer
                Dim dbt6lnk As Double
                Dim ibt6ln1k As Integer
                Dim dbt6ln1k1 As Double
                Dim arrSTR() As String
                Dim str As String
                Dim strLen As Integer
                Dim strCount As Integer
                str = tbtbpg6ln.Text.Trim
                ibt6lni = 0
                strCount = 0
                strLen = Len(str)
                arrSTR = str.Split(",")
                For ibt6lni = 0 To arrSTR.Length - 1
                    If arrSTR(ibt6lni).Contains("@") Then
                        Dim arrSon() As String
                        arrSon = arrSTR(ibt6lni).Split("@")
                        ' Rejects pieces with more than one @, such as "1@2@3", which split into
                        ' three parts.
                        If arrSon.Length <> 2 Then
                            MsgBox("ln输入有误!", , TileName)
                            Exit Sub
                        End If
                        For ibt6ln1k = 0 To Convert.ToInt32(arrSon(0)) - 1
                            dbt6ln1k1 = Convert.ToDouble(arrSon(1))
                        Next
                    Else
                        dbt6lnk = Convert.ToDouble(arrSTR(ibt6lni))
                    End If
                Next
                ' The expanded ln total must lie within ±3% of b1 − 2·a1. With the reset values b1
                ' = 12 and a1 = 1 the target is 10, the window is 9.7–10.3, and "1,3@2,1,2" sums
                ' to 1+2+2+2+1+2 = 10.
                If strSum(str) < 0.97 * (Convert.ToDouble(tbtbpg6b1.Text) - 2 * Convert.ToDouble(tbtbpg6a1.Text)) _
                Or strSum(str) > 1.03 * (Convert.ToDouble(tbtbpg6b1.Text) - 2 * Convert.ToDouble(tbtbpg6a1.Text)) Then
                    MsgBox("ln总长度必须跟b1-2a1相等!", , TileName)
                    Exit Sub
                End If
            Catch ex As Exception
                MsgBox("ln输入有误!", , TileName)
                Exit Sub
            End Try

            ' Same parsing rules as ln, applied to sn.
            Try
                Dim ibt6sni As Integer
                Dim dbt6snk As Double
                Dim ibt6sn1k As Integer
                Dim dbt6sn1k1 As Double
                Dim arrSTRs() As String
                Dim strs As String
                Dim strsLen As Integer
                Dim strsCount As Integer
                strs = tbtbpg6sn.Text.Trim
                ibt6sni = 0
                strsCount = 0
                strsLen = Len(strs)
                arrSTRs = strs.Split(",")
                For ibt6sni = 0 To arrSTRs.Length - 1
                    If arrSTRs(ibt6sni).Contains("@") Then
                        Dim arrSons() As String
                        arrSons = arrSTRs(ibt6sni).Split("@")
                        If arrSons.Length <> 2 Then
                            MsgBox("sn输入有误!", , TileName)
                            Exit Sub
                        End If
                        For ibt6sn1k = 0 To Convert.ToInt32(arrSons(0)) - 1
                            dbt6sn1k1 = Convert.ToDouble(arrSons(1))
                        Next
                    Else
                        dbt6snk = Convert.ToDouble(arrSTRs(ibt6sni))
                    End If
                Next
                ' sn is checked against h1 − 2·a2. The reset values 6 − 2·0.5 = 5 and "2@1,3" =
                ' 1+1+3 = 5 pass.
                If strSum(strs) < 0.97 * (Convert.ToDouble(tbtbpg6h1.Text) - 2 * Convert.ToDouble(tbtbpg6a2.Text)) _
                Or strSum(strs) > 1.03 * (Convert.ToDouble(tbtbpg6h1.Text) - 2 * Convert.ToDouble(tbtbpg6a2.Text)) Then
                    MsgBox("sn总长度必须跟h1-2a2相等!", , TileName)
                    Exit Sub
                End If
            Catch ex As Exception
                MsgBox("sn输入有误!", , TileName)
                Exit Sub
            End Try
            JieMianData.arrcyjm(0, icurjiemiannum) = 6
            JieMianData.arrcyjm(2, icurjiemiannum) = tbtbpg6a1.Text
            JieMianData.arrcyjm(3, icurjiemiannum) = tbtbpg6a2.Text
            JieMianData.arrcyjm(4, icurjiemiannum) = tbtbpg6b1.Text
            JieMianData.arrcyjm(5, icurjiemiannum) = tbtbpg6h1.Text
            JieMianData.arrcyjm(6, icurjiemiannum) = tbtbpg6t1.Text
            JieMianData.arrcyjm(7, icurjiemiannum) = tbtbpg6t2.Text
            ' ln and sn are kept as trimmed strings, so strSum and the section builder can expand
            ' the count@length items again later.
            JieMianData.arrcyjm(8, icurjiemiannum) = tbtbpg6ln.Text.Trim
            JieMianData.arrcyjm(9, icurjiemiannum) = tbtbpg6sn.Text.Trim
            JieMianData.arrcyjm(10, icurjiemiannum) = tbtbpg6hl.Text
            JieMianData.arrcyjm(11, icurjiemiannum) = tbtbpg6tl.Text
        Else
            ' This branch handles RadioButton7 and also runs when no radio button is checked.
            Try
                If Convert.ToDouble(tbtbpg7b1.Text) <= 0 Or Convert.ToDouble(tbtbpg7b2.Text) <= 0 Then
                    MsgBox("b1或b2输入有误!", , TileName)
                    Exit Sub
                End If
            Catch ex As Exception
                MsgBox("b1或b2输入有误!", , TileName)
                Exit Sub
            End Try
            Try
                If Convert.ToDouble(tbtbpg7b3.Text) <= 0 Or Convert.ToDouble(tbtbpg7b4.Text) <= 0 Then
                    MsgBox("b3或b4输入有误!", , TileName)
                    Exit Sub
                End If
            Catch ex As Exception
                MsgBox("b3或b4输入有误!", , TileName)
                Exit Sub
            End Try
            Try
                If Convert.ToDouble(tbtbpg7h1.Text) <= 0 Or Convert.ToDouble(tbtbpg7h2.Text) <= 0 Then
                    MsgBox("h1或h2输入有误!", , TileName)
                    Exit Sub
                End If
            Catch ex As Exception
                MsgBox("h1或h2输入有误!", , TileName)
                Exit Sub
            End Try
            Try
                If Convert.ToDouble(tbtbpg7t1.Text) <= 0 Or Convert.ToDouble(tbtbpg7t2.Text) <= 0 _
                    Or Convert.ToDouble(tbtbpg7t3.Text) <= 0 Then
                    MsgBox("t1或t2或t3输入有误!", , TileName)
                    Exit Sub
                End If
            Catch ex As Exception
                MsgBox("t1或t2或t3输入有误!", , TileName)
                Exit Sub
            End Try
            Try
                If Convert.ToDouble(tbtbpg7t4.Text) <= 0 Or Convert.ToDouble(tbtbpg7t5.Text) <= 0 Then
                    MsgBox("t4或t5输入有误!", , TileName)
                    Exit Sub
                End If
            Catch ex As Exception
                MsgBox("t4或t5输入有误!", , TileName)
                Exit Sub
            End Try
            Try
                ' The slope must lie in 0–5 inclusive. Text that won't parse gets the same
                ' message.
                If Convert.ToDouble(tbtbpg7i.Text) < 0 Or Convert.ToDouble(tbtbpg7i.Text) > 5 Then
                    MsgBox("坡度应在0~5之间!", , TileName)
                    Exit Sub
                End If
            Catch ex As Exception
                MsgBox("坡度应在0~5之间!", , TileName)
                Exit Sub
            End Try
            ' When b4 is exactly half of b2, 0.05 is added before storing. For example, b2 = 20
            ' and b4 = 10 store 10.05. Rows 3 and 5 hold Double values, while the other rows of
            ' this shape hold the box text.
            If Convert.ToDouble(tbtbpg7b4.Text) = Convert.ToDouble(tbtbpg7b2.Text) / 2 Then
                JieMianData.arrcyjm(5, icurjiemiannum) = Convert.ToDouble(tbtbpg7b4.Text) + 0.05
            Else
                JieMianData.arrcyjm(5, icurjiemiannum) = Convert.ToDouble(tbtbpg7b4.Text)
            End If
            JieMianData.arrcyjm(0, icurjiemiannum) = 7
            JieMianData.arrcyjm(2, icurjiemiannum) = tbtbpg7b1.Text
            JieMianData.arrcyjm(3, icurjiemiannum) = Convert.ToDouble(tbtbpg7b2.Text)
            JieMianData.arrcyjm(4, icurjiemiannum) = tbtbpg7b3.Text
            JieMianData.arrcyjm(6, icurjiemiannum) = tbtbpg7h1.Text
            JieMianData.arrcyjm(7, icurjiemiannum) = tbtbpg7h2.Text
            JieMianData.arrcyjm(8, icurjiemiannum) = tbtbpg7t1.Text
            JieMianData.arrcyjm(9, icurjiemiannum) = tbtbpg7t2.Text
            JieMianData.arrcyjm(10, icurjiemiannum) = tbtbpg7t3.Text
            JieMianData.arrcyjm(11, icurjiemiannum) = tbtbpg7t4.Text
            JieMianData.arrcyjm(12, icurjiemiannum) = tbtbpg7t5.Text
            JieMianData.arrcyjm(13, icurjiemiannum) = tbtbpg7i.Text
        End If
        ' Marks the column as filled. btn_Save_Click and SelectedIndexChanged test for entry = its
        ' own number.
        JieMianData.arrRecordcyjm(icurjiemiannum) = icurjiemiannum
        b_Save = True
    End Sub
    ''' <summary>
    ''' Expands every count@value item into count copies of value, joined after a leading comma,
    ''' then adds the pieces up. Example: "1,3@2" builds ",1,2,2,2", which splits into "", 1, 2, 2,
    ''' 2. The loop starts at index 1 to skip that empty first piece, so the sum is 7. Conversion
    ''' errors are not caught here and reach the caller's Catch.
    ''' </summary>
    Private Function strSum(ByVal str As String) As Double
        Dim i1 As Integer
        Dim arrSTR() As String
        Dim re As String
        Dim arrStrre() As String
        Dim d1k As Integer
        Dim K1 As Integer
        Dim _strSum As Double
        _strSum = 0
        i1 = 0
        arrSTR = str.Split(",")
        re = ""
        For i1 = 0 To arrSTR.Length - 1
            If arrSTR(i1).Contains("@") Then
                Dim arrSon() As String
                arrSon = arrSTR(i1).Split("@")
                For d1k = 0 To Convert.ToInt32(arrSon(0)) - 1
                    re = re & "," & arrSon(1)
                Next
            Else
                re = re & "," & arrSTR(i1)
            End If
        Next
        arrStrre = re.Split(",")
        For K1 = 1 To arrStrre.Length - 1
            _strSum = _strSum + Convert.ToDouble(arrStrre(K1))
        Next
        Return _strSum
    End Function

    ''' <summary>
    ''' The shape type is read from the column named in the combo, and the values from column i.
    ''' Callers pass that same number. Setting a radio button's Checked also switches the visible
    ''' tab page through its CheckedChanged handler.
    ''' </summary>
    Sub showCYJM(ByVal i As Integer)
        Select Case JieMianData.arrcyjm(0, Convert.ToInt32(cbjiemianhao.Text))
            Case "1"
                RadioButton1.Checked = True
                tbtbpg1R.Text = JieMianData.arrcyjm(2, i)
            Case "2"
                RadioButton2.Checked = True
                tbtbpg2b1.Text = JieMianData.arrcyjm(2, i)
                tbtbpg2bt1.Text = JieMianData.arrcyjm(3, i)
                tbtbpg2h1.Text = JieMianData.arrcyjm(4, i)
                tbtbpg2ht1.Text = JieMianData.arrcyjm(5, i)
            Case "3"
                RadioButton3.Checked = True
                tbtbpg3b1.Text = JieMianData.arrcyjm(2, i)
                tbtbpg3b2.Text = JieMianData.arrcyjm(3, i)
                tbtbpg3h.Text = JieMianData.arrcyjm(4, i)
            Case "4"
                RadioButton4.Checked = True
                tbtbpg4b1.Text = JieMianData.arrcyjm(2, i)
                tbtbpg4b2.Text = JieMianData.arrcyjm(3, i)
                tbtbpg4bt1.Text = JieMianData.arrcyjm(4, i)
                tbtbpg4bt2.Text = JieMianData.arrcyjm(5, i)
                tbtbpg4h1.Text = JieMianData.arrcyjm(6, i)
                tbtbpg4ht1.Text = JieMianData.arrcyjm(7, i)
                tbtbpg4ht2.Text = JieMianData.arrcyjm(8, i)
            Case "5"
                RadioButton5.Checked = True
                tbtbpg5b1.Text = JieMianData.arrcyjm(2, i)
                tbtbpg5b2.Text = JieMianData.arrcyjm(3, i)
                tbtbpg5b3.Text = JieMianData.arrcyjm(4, i)
                tbtbpg5bt.Text = JieMianData.arrcyjm(5, i)
                tbtbpg5h1.Text = JieMianData.arrcyjm(6, i)
                tbtbpg5h2.Text = JieMianData.arrcyjm(7, i)
                tbtbpg5ht.Text = JieMianData.arrcyjm(8, i)
            Case "6"
                RadioButton6.Checked = True
                tbtbpg6a1.Text = JieMianData.arrcyjm(2, i)
                tbtbpg6a2.Text = JieMianData.arrcyjm(3, i)
                tbtbpg6b1.Text = JieMianData.arrcyjm(4, i)
                tbtbpg6h1.Text = JieMianData.arrcyjm(5, i)
                tbtbpg6t1.Text = JieMianData.arrcyjm(6, i)
                tbtbpg6t2.Text = JieMianData.arrcyjm(7, i)
                ' ln and sn come back as the trimmed strings saveCYJM stored.
                tbtbpg6ln.Text = JieMianData.arrcyjm(8, i)
                tbtbpg6sn.Text = JieMianData.arrcyjm(9, i)

                tbtbpg6hl.Text = JieMianData.arrcyjm(10, i)
                tbtbpg6tl.Text = JieMianData.arrcyjm(11, i)
            Case "7"
                RadioButton7.Checked = True
                tbtbpg7b1.Text = JieMianData.arrcyjm(2, i)
                tbtbpg7b2.Text = JieMianData.arrcyjm(3, i)
                tbtbpg7b3.Text = JieMianData.arrcyjm(4, i)
                tbtbpg7b4.Text = JieMianData.arrcyjm(5, i)
                tbtbpg7h1.Text = JieMianData.arrcyjm(6, i)
                tbtbpg7h2.Text = JieMianData.arrcyjm(7, i)
                tbtbpg7t1.Text = JieMianData.arrcyjm(8, i)
                tbtbpg7t2.Text = JieMianData.arrcyjm(9, i)
                tbtbpg7t3.Text = JieMianData.arrcyjm(10, i)
                tbtbpg7t4.Text = JieMianData.arrcyjm(11, i)
                tbtbpg7t5.Text = JieMianData.arrcyjm(12, i)
                tbtbpg7i.Text = JieMianData.arrcyjm(13, i)

        End Select
    End Sub
    Private Sub cbjiemianhao_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbjiemianhao.SelectedIndexChanged
        Dim par As Integer
        Dim dicZJMhaoo As Integer
        ' Restores the fields only when the chosen section is marked filled. Otherwise the boxes
        ' keep what they last showed.
        If JieMianData.arrRecordcyjm(Convert.ToInt32(cbjiemianhao.Text)) = cbjiemianhao.Text Then
            showCYJM(Convert.ToInt32(cbjiemianhao.Text))
        End If
        par = cbjiemianhao.Text
        ' When the dictionary is empty, TextBox2 keeps its earlier text. For a number not in it,
        ' TryGetValue leaves 0, which is then shown.
        If Not JieMianData.dicTZJMhao.Count = 0 Then

            JieMianData.dicTZJMhao.TryGetValue(par, dicZJMhaoo)
            TextBox2.Text = dicZJMhaoo
        End If
    End Sub
    Private Sub btn_jiemianBrowser_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_jiemianBrowser.Click
        Dim i As Integer
        Dim zhcssc As Double
        ' Fourteen slots, one per row of the arrcyjm column.
        ReDim JieMianData.jiemiancanshu(13)
        InCount = True
        ' Order matters: the copy call, then the save, build and draw, then CopyAstJiemianToSba at
        ' the end. Exiting on a failed save skips everything after this call, including the
        ' closing copy.
        JieMianData.CopySbaJiemianToAst()
        saveCYJM()
        If b_Save = False Then Exit Sub
        ' The builders for types 2–7 take the whole parameter array. Type 1 passes only the radius
        ' from row 2.
        For i = 0 To 13
            JieMianData.jiemiancanshu(i) = JieMianData.arrcyjm(i, CInt(cbjiemianhao.Text))
        Next
        Select Case CInt(JieMianData.arrcyjm(0, CInt(cbjiemianhao.Text)))
            Case 1
                zhcssc = Convert.ToDouble(JieMianData.arrcyjm(2, CInt(cbjiemianhao.Text)))
                JieMianData.yuanjiemian(zhcssc)
            Case 2
                JieMianData.jiemian2(JieMianData.jiemiancanshu)
            Case 3
                JieMianData.jiemian3(JieMianData.jiemiancanshu)
            Case 4
                JieMianData.jiemian4(JieMianData.jiemiancanshu)
            Case 5
                JieMianData.jiemian5(JieMianData.jiemiancanshu)
            Case 6
                JieMianData.jiemian6(JieMianData.jiemiancanshu)
            Case 7
                JieMianData.jiemian7(JieMianData.jiemiancanshu)
        End Select
        Dim zjmss As Integer
        ' The count returned by zhuijiajiemian becomes row1. The flags set here are read by
        ' SectionIni1 and by pic1_Paint, whose PictureNewS1 branch recomputes the bounds on the
        ' next left-button drag.
        zjmss = JieMianData.zhuijiajiemian(JieMianData.dianshu, JieMianData.ATSSC)
        DxfJM_True = False
        PictureNewS1 = True
        row1 = zjmss
        SectionIni1(pic1, 0, 1)
        pic1.Invalidate()
        JieMianData.CopyAstJiemianToSba()
    End Sub
    ''' <summary>
    ''' Walks the combo items in list order, rebuilds each section's outline and lets GetSSC append
    ''' it. The order of the items is therefore the order of the sections in SSC and JVS.
    ''' </summary>
    Private Sub GetATSSC()
        Dim cjiemianhao As String
        Dim i As Integer
        Dim zhcssc As Double
        ReDim JieMianData.jiemiancanshu(13)
        For Each cjiemianhao In cbjiemianhao.Items
            For i = 0 To 13
                JieMianData.jiemiancanshu(i) = JieMianData.arrcyjm(i, cjiemianhao)
            Next
            Select Case CInt(JieMianData.arrcyjm(0, CInt(cjiemianhao)))
                Case 1
                    zhcssc = Convert.ToDouble(JieMianData.arrcyjm(2, CInt(cjiemianhao)))
                    JieMianData.yuanjiemian(zhcssc)
                    GetSSC()
                Case 2
                    JieMianData.jiemian2(JieMianData.jiemiancanshu)
                    GetSSC()
                Case 3
                    JieMianData.jiemian3(JieMianData.jiemiancanshu)
                    GetSSC()
                Case 4
                    JieMianData.jiemian4(JieMianData.jiemiancanshu)
                    GetSSC()
                Case 5
                    JieMianData.jiemian5(JieMianData.jiemiancanshu)
                    GetSSC()
                Case 6
                    JieMianData.jiemian6(JieMianData.jiemiancanshu)
                    GetSSC()
                Case 7
                    JieMianData.jiemian7(JieMianData.jiemiancanshu)
                    GetSSC()
            End Select
        Next
    End Sub
    ''' <summary>
    ''' Appends the outline just built. JVS(JS0 + 1) gets its point count, and SSC rows 1–3 of
    ''' columns JBV0+1..JBV0+dianshu get ATSSC's rows 1–3. Example: JBV0 = 80 and dianshu = 12 fill
    ''' columns 81–92, leaving JBV0 = 92 and JS0 one higher.
    ''' </summary>
    Private Sub GetSSC()
        Dim A As Integer
        Dim B As Integer
        ReDim Preserve JVS(JS0 + 1)
        ReDim Preserve SSC(3, JBV0 + JieMianData.dianshu)
        JVS(JS0 + 1) = JieMianData.dianshu
        For A = 1 To JieMianData.dianshu + 1 - 1 Step 1
            For B = 1 To 3 Step 1
                SSC(B, JBV0 + A) = JieMianData.ATSSC(B, A)
            Next
        Next
        JBV0 = JBV0 + JieMianData.dianshu
        JS0 = JS0 + 1

        ' Totals the points appended this session so changyongjiemian_Load can take them off again
        ' when the work was not saved.
        JieMianData.ACJBV0 = JieMianData.ACJBV0 + JieMianData.dianshu
    End Sub
    Private Sub ReDraw()
        pic1.Invalidate()
    End Sub
    Private Sub pic1_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles pic1.Paint
        ' Drawing is off until the preview button has built a section.
        If Not InCount Then Exit Sub
        ' During a left-button drag, a rubber-band rectangle is drawn from the press point (preEx,
        ' preEy) to the current point.
        If key_code = vbKeyLButton And is_mouse_move Then
            If PictureNewS1 Then
                SectSize(XIANSHU1, JiemianTX1, XminA(1), YminA(1), XmaxA(1), YmaxA(1))
                AdjustSIZE(pic1, XminA(1), YminA(1), XmaxA(1), YmaxA(1))
                PictureNewS1 = False
            End If
            Using rbPen As New Pen(Color.FromArgb(0, 255, 255))
                ' DrawRectangle needs a top-left corner and positive sizes, so the four branches
                ' pick the smaller x and y as the corner. Example: press (50, 40) and current (20,
                ' 70) take the outer Else and then its Else, giving a 30×30 rectangle at (20, 40).
                If curEx - preEx > 0 Then
                    If curEy - preEy > 0 Then
                        e.Graphics.DrawRectangle(rbPen, preEx, preEy, curEx - preEx, curEy - preEy)
                    Else
                        e.Graphics.DrawRectangle(rbPen, preEx, curEy, curEx - preEx, preEy - curEy)
                    End If
                Else
                    If curEy - preEy < 0 Then
                        e.Graphics.DrawRectangle(rbPen, curEx, curEy, preEx - curEx, preEy - curEy)
                    Else
                        e.Graphics.DrawRectangle(rbPen, curEx, preEy, preEx - curEx, curEy - preEy)
                    End If
                End If
            End Using
        End If
        DrawSection1(pic1, e)
    End Sub
    Private Sub pic1_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles pic1.Resize
        ' Refits the current bounds to the new size and repaints.
        AdjustSIZE(pic1, XminA(1), YminA(1), XmaxA(1), YmaxA(1))
        pic1.Invalidate()
    End Sub

    Private Sub pic1_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pic1.MouseDown
        ' Index 1 selects pic1's slots in the shared XminA/YminA/XmaxA/YmaxA bound arrays.
        pMouseDown(1, sender, e)
    End Sub
    Private Sub pic1_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pic1.MouseMove
        pMouseMove(1, sender, e, Label4)
    End Sub
    Private Sub pic1_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pic1.MouseUp
        pMouseUp(1, sender, e)
    End Sub

    Private Sub btn_Save_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btn_Save.Click
        ' Saves the section on screen first. A failed check stops the whole save.
        saveCYJM()
        If b_Save = False Then Exit Sub
        Dim str As String
        Dim i As Integer
        str = ""
        ' Collects every section not yet marked. For example, sections 2 and 3 empty give "2,3,",
        ' and the message lists them.
        For i = 1 To JieMianData.arrRecordcyjm.Length - 1
            If Not JieMianData.arrRecordcyjm(i) = i Then str = str & i & ","
        Next
        If Not str = "" Then
            MsgBox(str & "号截面信息未填", , TileName)
            Exit Sub
        Else
            ' Records this session's section count and restarts the point total, which GetSSC then
            ' builds up again.
            JieMianData.ACJS0 = TZJMS
            JieMianData.ACJBV0 = 0
            ' Resets the counters to the baseline from load, so saving again replaces the appended
            ' sections instead of adding them a second time.
            READWRITE.JS0 = JieMianData.CSJSO
            READWRITE.JBV0 = JieMianData.CSJBV0
            GetATSSC()
            ' With Issave True, the next load keeps the appended data instead of taking it off.
            JieMianData.Issave = True
        End If
    End Sub

    Private Sub btnreset_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnreset.Click
        ' Fills the visible shape with default values that pass saveCYJM's checks. For example,
        ' shape 6's ln and sn match b1 − 2·a1 = 10 and h1 − 2·a2 = 5.
        If RadioButton1.Checked = True Then
            tbtbpg1R.Text = 10
        ElseIf RadioButton2.Checked Then
            tbtbpg2b1.Text = 10
            tbtbpg2h1.Text = 5
            tbtbpg2bt1.Text = 0.5
            tbtbpg2ht1.Text = 0.5
        ElseIf RadioButton3.Checked Then
            tbtbpg3b1.Text = 20
            tbtbpg3b2.Text = 16
            tbtbpg3h.Text = 12
        ElseIf RadioButton4.Checked Then
            tbtbpg4b1.Text = 20
            tbtbpg4b2.Text = 16
            tbtbpg4h1.Text = 16
            tbtbpg4bt1.Text = 1
            tbtbpg4bt2.Text = 1
            tbtbpg4ht1.Text = 1
            tbtbpg4ht2.Text = 1
        ElseIf RadioButton5.Checked Then
            tbtbpg5b1.Text = 20
            tbtbpg5b2.Text = 10
            tbtbpg5b3.Text = 14
            tbtbpg5bt.Text = 1
            tbtbpg5ht.Text = 1
            tbtbpg5h1.Text = 12
            tbtbpg5h2.Text = 8
        ElseIf RadioButton6.Checked Then
            tbtbpg6a1.Text = 1
            tbtbpg6a2.Text = 0.5
            tbtbpg6b1.Text = 12
            tbtbpg6h1.Text = 6
            tbtbpg6t1.Text = 0.04
            tbtbpg6t2.Text = 0.03

            tbtbpg6tl.Text = 0.02
            tbtbpg6ln.Text = "1,3@2,1,2"
            tbtbpg6sn.Text = "2@1,3"
            tbtbpg6hl.Text = 0.5
        Else
            tbtbpg7b1.Text = 30
            tbtbpg7b2.Text = 20
            tbtbpg7b3.Text = 5
            tbtbpg7b4.Text = 17
            tbtbpg7t1.Text = 0.05
            tbtbpg7t2.Text = 0.03
            tbtbpg7t3.Text = 0.03
            tbtbpg7t4.Text = 0.03
            tbtbpg7t5.Text = 0.03
            tbtbpg7h1.Text = 1.5
            tbtbpg7h2.Text = 1
            tbtbpg7i.Text = 3
        End If
    End Sub

    Private Sub changyongjiemian_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        ' Any error in this handler is skipped by jumping to the end.
        On Error GoTo NoNo
        Dim x1 As Integer
        Dim x2 As Integer
        Dim x3 As Integer
        If e.Shift Then x1 = 1 Else x1 = 0
        If e.Alt Then x2 = 4 Else x2 = 0
        If e.Control Then x3 = 2 Else x3 = 0
        ' key_code is a modifier bit mask: Shift = 1, Ctrl = 2, Alt = 4. For example, Ctrl+Shift
        ' gives 3.
        key_code = x1 + x2 + x3
        ' Ctrl+R refits the view to the bounds of the picture chosen by Picture_No (0, 1 or 2) and
        ' always redraws pic1. key_code is then cleared.
        If e.Control And e.KeyCode = Keys.R Then
            If Picture_No = 0 Then
                SRSIZE(XminA(0), YminA(0), XmaxA(0), YmaxA(0))
                AdjustSIZE(pic1, XminA(0), YminA(0), XmaxA(0), YmaxA(0))
                pic1.Invalidate()
            End If
            If Picture_No = 1 Then
                SectSize(XIANSHU1, JiemianTX1, XminA(1), YminA(1), XmaxA(1), YmaxA(1))
                AdjustSIZE(pic1, XminA(1), YminA(1), XmaxA(1), YmaxA(1))
                pic1.Invalidate()
            End If
            If Picture_No = 2 Then
                SectSize(XIANSHU2, JiemianTX2, XminA(2), YminA(2), XmaxA(2), YmaxA(2))
                AdjustSIZE(pic1, XminA(2), YminA(2), XmaxA(2), YmaxA(2))
                pic1.Invalidate()
            End If
            key_code = 0
        End If
NoNo:
    End Sub
    Private Sub changyongjiemian_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyUp
        Dim x1 As Integer
        Dim x2 As Integer
        Dim x3 As Integer
        If e.Shift Then x1 = 1 Else x1 = 0
        If e.Alt Then x2 = 4 Else x2 = 0
        If e.Control Then x3 = 2 Else x3 = 0
        ' Recomputing on key release drops the bits of modifiers no longer held.
        key_code = x1 + x2 + x3
    End Sub
    ''' <summary>
    ''' Ends a drag. The release point is converted to world coordinates and, for a left-button drag
    ''' with key_code = vbKeyLButton, becomes the new view bounds with the press point XM0/YM0.
    ''' </summary>
    Private Sub pMouseUp(ByVal ip As Integer, ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        Dim x As Double
        Dim y As Double
        is_mouse_move = False
        x = e.X
        y = e.Y
        ScreenToWorld(ip, sender, x, y)
        If e.Button = MouseButtons.Left And key_code = vbKeyLButton Then
            ' Puts the smaller coordinate in the minimum slot. For example, XM0 = 2 with a release
            ' at x = 7 gives Xmin 2 and Xmax 7. A release at the same x calls SRSIZE instead.
            If x < XM0(ip) Then
                XminA(ip) = x
                XmaxA(ip) = XM0(ip)
            ElseIf x = XM0(ip) Then
                SRSIZE(XminA(ip), YminA(ip), XmaxA(ip), YmaxA(ip))
            Else
                XminA(ip) = XM0(ip)
                XmaxA(ip) = x
            End If
            If y < YM0(ip) Then
                YminA(ip) = y
                YmaxA(ip) = YM0(ip)
            ElseIf y = YM0(ip) Then
                SRSIZE(XminA(ip), YminA(ip), XmaxA(ip), YmaxA(ip))
            Else
                YminA(ip) = YM0(ip)
                YmaxA(ip) = y
            End If
            ' Fits the new bounds to the control that raised the event and repaints it.
            AdjustSIZE(sender, XminA(ip), YminA(ip), XmaxA(ip), YmaxA(ip))
            sender.Invalidate()
        End If
    End Sub

    Private Sub SplitContainer1_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles SplitContainer1.KeyDown
        On Error GoTo NoNo
        Dim x1 As Integer
        Dim x2 As Integer
        Dim x3 As Integer
        If e.Shift Then x1 = 1 Else x1 = 0
        If e.Alt Then x2 = 4 Else x2 = 0
        If e.Control Then x3 = 2 Else x3 = 0
        ' Keeps the same modifier bit mask while focus is in the split container.
        key_code = x1 + x2 + x3
NoNo:
    End Sub

    Private Sub SplitContainer1_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles SplitContainer1.KeyUp
        Dim x1 As Integer
        Dim x2 As Integer
        Dim x3 As Integer
        If e.Shift Then x1 = 1 Else x1 = 0
        If e.Alt Then x2 = 4 Else x2 = 0
        If e.Control Then x3 = 2 Else x3 = 0
        key_code = x1 + x2 + x3
    End Sub

    Private Sub btnhelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnhelp.Click
        On Error GoTo NoNo
        Dim HelpFile As String
        HelpFile = Application.StartupPath & "\ZENRIRO.chm"
        ' Opens ZENRIRO.chm from the startup folder at the keyword "常用截面". On Error drops any
        ' failure, such as a missing file.
        Help.ShowHelp(btnhelp, HelpFile, HelpNavigator.KeywordIndex, "常用截面")
NoNo:
    End Sub

    Private Sub changyongjiemian_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
    End Sub
End Class
