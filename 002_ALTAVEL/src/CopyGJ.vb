''' <summary>
''' Form that copies one or more consecutive reference groups onto target groups and refreshes the
''' matching rows of the yuyingli grid. Each copy is either shifted along the first coordinate or
''' mirrored about an axis value. Command1 and the E key run EnterExit through HotKey, which closes
''' the form only when EnterExit returns True; Command2 closes it directly. EnterExit edits shared
''' arrays: per-group tables (JTCN, JNC0, yylpmcsR, yylSTR) indexed 1..JC0, and a point table (SCIP,
''' JYYL) of JSIP rows. In that table each group's points are spliced as one contiguous block in
''' group order.
''' </summary>
Public Class CopyGJ
    Private Sub HotKey(ByVal KeyCode As Integer)

        On Error Resume Next

        If KeyCode = Keys.E Then
            If EnterExit() Then Me.Close()
            Exit Sub
        End If

        If KeyCode = Keys.Q Or KeyCode = Keys.Escape Then
            Me.Close()
        End If

    End Sub

    '返回值是True 退出
    Private Function EnterExit() As Boolean

        Dim a As Single, b As Single, c As Single, d As Single, d0 As Single
        Dim i As Integer, j As Integer, k As Integer, k0 As Integer

        Dim KX As Integer, GC As Integer, KT2 As Integer
        Dim JTCNS(JC0, 4) As Integer, JNC01(JC0) As Integer
        Dim yylpmcsRs(JC0, 2) As Single, yylSTRs(JC0) As String

        ' Under On Error Resume Next a failing statement is skipped rather than raised, so a bad
        ' index or conversion does not stop the copy midway.
        On Error Resume Next

        ' Every validation exit below leaves this False, so the form stays open for correction.
        EnterExit = False

        ' The per-group arrays are saved first because the ReDim calls further down (without
        ' Preserve) empty them; the grow branch restores rows 1..old JC0 from these copies.
        For i = 1 To JC0
            For j = 0 To 4
                JTCNS(i, j) = JTCN(i, j)
            Next j
            For j = 0 To 2
                yylpmcsRs(i, j) = yylpmcsR(i, j)
            Next j
            JNC01(i) = JNC0(i)
            yylSTRs(i) = yylSTR(i)
        Next i

        ' Text4 and Text5 are checked only in shift mode (Option1), because mirror mode never
        ' reads them.
        If Not (IsNumeric(Text1.Text) And IsNumeric(Text2.Text) And IsNumeric(Text3.Text) And IsNumeric(Text6.Text)) _
            Or (Option1.Checked And Not (IsNumeric(Text4.Text) And IsNumeric(Text5.Text))) Then
            MsgBox("输入数据错！", , "桥梁荷载试验分析系统——BLT")
            Exit Function
        End If

        KT2 = CInt(Text1.Text)
        If KT2 > JC0 Or KT2 < 0 Then
            MsgBox("参考钢筋组号错！", , "桥梁荷载试验分析系统——BLT")
            Exit Function
        End If

        GC = CInt(Text6.Text)
        a = CSng(Text2.Text)

        ' Walk the copy on a scratch count array first, so no group is changed unless every
        ' reference group has points.
        k = CInt(Text3.Text)
        ' Replaying the copies in order on a scratch copy of the counts catches chained overlaps.
        ' For example, with reference 1, target 2 and count 2, step 0 sets JNCT(2) from group 1,
        ' so step 1 checks group 1's count, just as the real loop will see it.
        Dim JNCT(Math.Max(JC0, GC + k - 1)) As Integer
        For i = 0 To JC0
            JNCT(i) = JNC0(i)
        Next i
        For i = 0 To k - 1
            If KT2 + i > UBound(JNCT) OrElse JNCT(KT2 + i) < 1 Then
                MsgBox(CStr(KT2 + i) & "号参考钢筋组导线点数为:" & CStr(If(KT2 + i > UBound(JNCT), 0, JNCT(KT2 + i))) & ",错！", , "桥梁荷载试验分析系统——BLT")
                Exit Function
            End If
            If GC + i >= 1 Then JNCT(GC + i) = JNCT(KT2 + i)
        Next i

        KX = yuyingli.GANJIN.RowCount() + 1

        ' If the last target GC+count-1 is past the grid's current rows, JC0 and the grid grow to
        ' that number. The old JC0 is kept in KX for the restore loop.
        If GC + CInt(Text3.Text) > KX Then

            KX = JC0
            JC0 = CInt(Text3.Text) + GC - 1
            yuyingli.GANJIN.RowCount = JC0
            yuyingli.GangJinZuShu.Text = CStr(JC0)


            ReDim JTCN(JC0, 4)
            ReDim JNC0(JC0)
            ReDim yylSTR(JC0)
            ReDim yylpmcsR(JC0, 2)


            For i = 1 To KX
                For j = 0 To 4
                    JTCN(i, j) = JTCNS(i, j)
                Next j
                For j = 0 To 2
                    yylpmcsR(i, j) = yylpmcsRs(i, j)
                Next j
                JNC0(i) = JNC01(i)
                yylSTR(i) = yylSTRs(i)
            Next i
        End If

        If GC > JC0 Or GC < 1 Then
            MsgBox("目标钢筋组号未选！", , "桥梁荷载试验分析系统——BLT")
            Exit Function
        End If

        ' Both numbers are lowered by one because the copy loop raises them at its start, so its
        ' first pass uses the numbers as entered.
        GC = GC - 1 : KT2 = KT2 - 1

        If GC < 0 Or GC > JC0 Then Exit Function

        For KX = 1 To CInt(Text3.Text)

            ' SCIP is snapshotted on every pass because the ReDim below clears it and JSIP changes
            ' after each copy.
            Dim SCIPS(JSIP, 4) As Single, JYYLS(JSIP) As Integer
            For i = 1 To JSIP
                For j = 0 To 4
                    SCIPS(i, j) = SCIP(i, j)
                Next j
                JYYLS(i) = JYYL(i)
            Next i

            GC = GC + 1 : KT2 = KT2 + 1
            If JNC0(KT2) < 1 Then
                MsgBox(CStr(KT2) & "号参考钢筋组导线点数为:" & CStr(JNC0(KT2)) & ",错！", , "桥梁荷载试验分析系统——BLT")
                Exit Function
            End If

            ' k and k0 are used as the number of rows that come before the target block and before
            ' the reference block.
            k = LeiJi(GC, JNC0)
            k0 = LeiJi(KT2, JNC0)


            ' The table's new size is the old size plus the reference group's point count minus
            ' the target group's point count.
            ReDim SCIP(JSIP + JNC0(KT2) - JNC0(GC), 4), JYYL(JSIP + JNC0(KT2) - JNC0(GC))

            For i = 1 To k
                For j = 1 To 4
                    SCIP(i, j) = SCIPS(i, j)
                Next j
                JYYL(i) = JYYLS(i)
            Next i


            If Option1.Checked = True Then
                c = CSng(Text4.Text)
                d = CSng(Text5.Text)
                ' d0 is the midpoint of the reference group's first and last first-coordinate
                ' values. Points below it move by a-d and the rest move by a+d.
                d0 = 0.5 * (SCIPS(k0 + 1, 1) + SCIPS(k0 + JNC0(KT2), 1))

                For i = 1 To JNC0(KT2)
                    If SCIPS(k0 + i, 1) < d0 Then
                        b = -1
                    Else
                        b = 1
                    End If
                    ' Example: first value 10, last value 20, so d0=15. With a=100 and d=2, a
                    ' point at 12 becomes 110 and a point at 18 becomes 120.
                    SCIP(k + i, 1) = SCIPS(k0 + i, 1) + a + b * d
                    SCIP(k + i, 2) = SCIPS(k0 + i, 2)
                    SCIP(k + i, 3) = SCIPS(k0 + i, 3) - c
                    SCIP(k + i, 4) = SCIPS(k0 + i, 4)
                    JYYL(k + i) = JYYLS(k0 + i)

                Next i

            Else
                For i = 1 To JNC0(KT2)
                    ' The mirror reverses point order and sets each value to 2a-x; with a=50, a
                    ' point at 30 becomes 70.
                    SCIP(k + i, 1) = 2 * a - SCIPS(k0 + JNC0(KT2) - i + 1, 1)
                    SCIP(k + i, 2) = SCIPS(k0 + JNC0(KT2) - i + 1, 2)
                    SCIP(k + i, 3) = SCIPS(k0 + JNC0(KT2) - i + 1, 3)
                    SCIP(k + i, 4) = SCIPS(k0 + JNC0(KT2) - i + 1, 4)
                    JYYL(k + i) = JYYLS(k0 + JNC0(KT2) - i + 1)

                Next i
            End If

            ' Rows after the old target block move by the change in block size. Only columns 1-4
            ' are copied here and in the head loop.
            For i = k + JNC0(KT2) + 1 To JSIP + JNC0(KT2) - JNC0(GC)
                For j = 1 To 4
                    SCIP(i, j) = SCIPS(i - JNC0(KT2) + JNC0(GC), j)
                Next j
                JYYL(i) = JYYLS(i - JNC0(KT2) + JNC0(GC))
            Next i

            ' JSIP and the target's count are updated only after the splice, because the index
            ' arithmetic above needs the old target count.
            JSIP = JSIP + JNC0(KT2) - JNC0(GC)

            JNC0(GC) = JNC0(KT2)

            For j = 0 To 4
                JTCN(GC, j) = JTCN(KT2, j)
            Next j

            yylpmcsR(GC, 0) = yylpmcsR(KT2, 0)
            yylpmcsR(GC, 1) = yylpmcsR(KT2, 1)
            yylpmcsR(GC, 2) = yylpmcsR(KT2, 2)
            yylSTR(GC) = yylSTR(KT2)


            ' Grid rows are zero-based, so group GC is row GC-1. The cells take JTCN in column
            ' order 2, 4, 0.
            yuyingli.GANJIN.Rows(GC - 1).Cells(0).Value = GC

            yuyingli.GANJIN.Rows(GC - 1).Cells(1).Value = JTCN(GC, 2)
            yuyingli.GANJIN.Rows(GC - 1).Cells(2).Value = JTCN(GC, 4)
            yuyingli.GANJIN.Rows(GC - 1).Cells(3).Value = JTCN(GC, 0)
            yuyingli.GANJIN.Rows(GC - 1).Cells(4).Value = Format(yylpmcsR(GC, 0), "0.000")
            yuyingli.GANJIN.Rows(GC - 1).Cells(5).Value = Format(yylpmcsR(GC, 1), "0.000")
            yuyingli.GANJIN.Rows(GC - 1).Cells(6).Value = Format(yylpmcsR(GC, 2), "0.000")
            yuyingli.GANJIN.Rows(GC - 1).Cells(7).Value = JNC0(GC)
            yuyingli.GANJIN.Rows(GC - 1).Cells(8).Value = yylSTR(GC)


            ' JTCN(GC,3) decides which of the two DuiCheng radio buttons is set.
            If JTCN(GC, 3) = 0 Then
                yuyingli.DuiCheng0.Checked = True
            Else
                yuyingli.DuiCheng1.Checked = True
            End If

        Next KX

        EnterExit = True

    End Function

    Private Sub Option1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Option1.CheckedChanged
        Label6.Text = "桩号平移值"
        Label7.Visible = True : Text4.Visible = True
        Label8.Visible = True : Text5.Visible = True
    End Sub

    Private Sub Option2_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Option2.CheckedChanged
        Label6.Text = "镜像轴桩号"
        Label7.Visible = False : Text4.Visible = False
        Label8.Visible = False : Text5.Visible = False
    End Sub

    Private Sub CopyGJ_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        ' Only E is forwarded from the keyboard; Q and Escape reach HotKey only through Command2,
        ' which passes Q.
        If e.KeyCode = Keys.E Then HotKey(Keys.E)
    End Sub

    Private Sub CopyGJ_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Text1.Text = "1"
        Text2.Text = "0"
        Text3.Text = "1"
        Text4.Text = "0"
        Text5.Text = "0"
        ' The target group defaults to GangJinShow; the reference defaults to group 1, count 1,
        ' shift mode.
        Text6.Text = CStr(GangJinShow)
        Option1.Checked = True

    End Sub

    Private Sub Command1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Command1.Click
        HotKey(Keys.E)
    End Sub

    Private Sub Command2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Command2.Click
        HotKey(Keys.Q)
    End Sub

End Class
