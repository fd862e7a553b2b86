' Writes the bridge model's element definitions into an open text file and handles this form's
' buttons and key shortcuts. LGXELEMENT writes up to four element groups in a fixed order: support
' members from ZCHI2, deck elements (the first JED rows of JEOR), non-deck elements (the next FJED
' rows) and cable elements (the last JSCB rows). In the two beam groups, elements whose two
' end-section numbers match, in either order, share one property record. That record is averaged
' from two SectionCoordinate calls, which leave their results in Area(0), IXX(0), IYY(0), IZZ(0)
' and TKZ. The key handler resizes the TeZai grid, and the preset buttons fill row 1 of RYCHELIE
' with fixed values.
Imports System.Math
Partial Public Class SJHezai
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' f is the file number passed to every PrintLine, and On Error Resume Next skips any failing
    ''' statement while writing continues.
    ''' </summary>
    Private Sub LGXELEMENT(ByRef f As Integer)
        On Error Resume Next
        ReDim HIGH_Z(JE0), CENT_Z(JE0)
        Dim i, j, jj, k As Integer
        Dim roh, d, x, y As Single
        PrintLine(f, " ")
        ' The support group is written only when ZCHZS is positive, and each member's two node
        ' numbers come from columns 1 and 2 of ZCHI2.
        If ZCHZS > 0 Then
            PrintLine(f, "   1" & FORMATI(ZCHZS, 4) & "           0                           0           1" & FORMATI(1, 4) & "                  " & "支撑杆件单元(线性单元组 1)")
            PrintLine(f, FORMATI(1, 5) & FORMATE(100.0, 10, 4))
            PrintLine(f, FORMATE(2.0E+08, 10, 4))
            For j = 1 To ZCHZS
                PrintLine(f, FORMATI(j, 5) & FORMATI(0, 5) & FORMATI(1, 5) & FORMATI(1, 5) & "    0")
                PrintLine(f, FORMATI(ZCHI2(j, 1), 5) & FORMATI(ZCHI2(j, 2), 5))
            Next j
        End If
        ' GRPNO maps each deck element to a property group number, and tt counts the distinct
        ' groups.
        Dim GRPNO(JED + QMXHLZS) As Integer
        Dim tt, GRPNUM As Integer
        tt = 0
        For i = 1 To JED
            For j = 1 To i - 1
                ' A match reuses the earlier group and jumps to 100, which skips the tt increment;
                ' for example, section pairs (3,5), (5,3) and (3,6) give groups 1, 1 and 2 with tt
                ' = 2.
                If JEOR(i, 3) = JEOR(j, 3) And JEOR(i, 4) = JEOR(j, 4) Or JEOR(i, 3) = JEOR(j, 4) And JEOR(i, 4) = JEOR(j, 3) Then GRPNO(i) = GRPNO(j) : GoTo 100
            Next j
            tt = tt + 1 : GRPNO(i) = tt
100:    Next i

        ' The header carries the element count JED and the group count tt found above.
        PrintLine(f, "   4" & FORMATI(JED, 4) & "           1                           0           1" & FORMATI(tt, 4) & "                  " & "桥面系单元(线性单元组)")
        tt = 0
        For i = 1 To JED
            ' Groups are numbered in order of first appearance, so GRPNO(i) exceeds tt exactly at
            ' the first element of each new group, and one property record is written per group.
            If GRPNO(i) > tt Then
                tt = tt + 1
                SectionCoordinate(JEOR(i, 3), 1)
                ' Slot 0 is copied into slot 1 because the next SectionCoordinate call overwrites
                ' slot 0.
                Area(1) = Area(0) : IXX(1) = IXX(0) : IYY(1) = IYY(0) : IZZ(1) = IZZ(0) : HIGH_Z(i) = TKZ(0) : CENT_Z(i) = TKZ(1)

                SectionCoordinate(JEOR(i, 4), 1)
                ' Area, IYY, IZZ and the TKZ values are averaged over the two end sections, for
                ' example areas 0.8 and 1.2 give 1.0, but IXX(1) is set to the sum IZZ(1) +
                ' IYY(1).
                Area(1) = 0.5 * (Area(0) + Area(1)) : IYY(1) = 0.5 * (IYY(0) + IYY(1)) : IZZ(1) = 0.5 * (IZZ(0) + IZZ(1)) : IXX(1) = IZZ(1) + IYY(1) : HIGH_Z(i) = 0.5 * (TKZ(0) + HIGH_Z(i)) : CENT_Z(i) = 0.5 * (TKZ(1) + CENT_Z(i))
                ' The value is column 3 of the SEG row chosen by JEOR column 5, divided by 9810.
                roh = SEG(JEOR(i, 5), 3) / 9810.0F
                ' An averaged area below 0.0001 shows a message naming both sections and returns,
                ' leaving the file only partly written.
                If Area(1) < 0.0001 Then MsgBox(JEOR(i, 3) & " 号截面和 " & JEOR(i, 4) & "号截面几何特性计算有误！请检查数据!", MsgBoxStyle.OkOnly, "桥梁荷载试验分析系统——BLT") : Return
                PrintLine(f, FORMATI(tt, 5) & FORMATR(SEG(JEOR(i, 5), 2), 10, 0) & FORMATR(0.17, 10, 3) & FORMATR(roh, 10, 6))
                PrintLine(f, FORMATE(IXX(1), 10, 4) & FORMATE(IZZ(1), 10, 4) & FORMATE(IYY(1), 10, 4) & FORMATE(Area(1), 10, 4) & FORMATR(0.0, 10, 3) & FORMATR(0.0, 10, 3))

            End If
        Next i
        tt = 0
        For i = 1 To JED
            tt = tt + 1
            ' Each element line holds its sequence number, its two end nodes from JEOR columns 1
            ' and 2, NodeNumber and its group.
            PrintLine(f, FORMATI(tt, 5) & FORMATI(JEOR(i, 1), 5) & FORMATI(JEOR(i, 2), 5) & FORMATL(NodeNumber, 5) & FORMATI(GRPNO(i), 5) & "    1")
        Next i

        ReDim GRPNO(FJED)
        tt = 0
        ' The same grouping is applied to the non-deck elements, offset by JED into JEOR, and
        ' group numbers restart at 1.
        For i = 1 To FJED
            GRPNO(i) = 1
            For j = 1 To i - 1
                If JEOR(JED + i, 3) = JEOR(JED + j, 3) And JEOR(JED + i, 4) = JEOR(JED + j, 4) Or JEOR(JED + i, 3) = JEOR(JED + j, 4) And JEOR(JED + i, 4) = JEOR(JED + j, 3) Then GRPNO(i) = GRPNO(j) : GoTo 200
            Next j
            tt = tt + 1 : GRPNO(i) = tt
200:    Next i


        ' This block repeats the deck steps for the non-deck rows, without the area check.
        If FJED > 0 Then
            PrintLine(f, "   4" & FORMATI(FJED, 4) & "           1                           0           1" & FORMATI(tt, 4) & "                  " & "非桥面系单元(线性单元组)")
            tt = 0
            For i = 1 To FJED
                If GRPNO(i) > tt Then
                    tt = tt + 1
                    SectionCoordinate(JEOR(JED + i, 3), 1)
                    Area(1) = Area(0) : IXX(1) = IXX(0) : IYY(1) = IYY(0) : IZZ(1) = IZZ(0) : HIGH_Z(i) = TKZ(0) : CENT_Z(i) = TKZ(1)
                    SectionCoordinate(JEOR(JED + i, 4), 1)
                    Area(1) = 0.5 * (Area(0) + Area(1)) : IYY(1) = 0.5 * (IYY(0) + IYY(1)) : IZZ(1) = 0.5 * (IZZ(0) + IZZ(1)) : IXX(1) = IZZ(1) + IYY(1) : HIGH_Z(i) = 0.5 * (TKZ(0) + HIGH_Z(i)) : CENT_Z(i) = 0.5 * (TKZ(1) + CENT_Z(i))
                    PrintLine(f, FORMATI(tt, 5) & FORMATR(SEG(JEOR(JED + i, 5), 2), 10, 0) & FORMATR(0.17, 10, 3) & FORMATR(SEG(JEOR(JED + i, 5), 3) / 9810.0F, 10, 6))
                    PrintLine(f, FORMATE(IXX(1), 10, 4) & FORMATE(IZZ(1), 10, 4) & FORMATE(IYY(1), 10, 4) & FORMATE(Area(1), 10, 4) & FORMATR(0.0, 10, 3) & FORMATR(0.0, 10, 3))
                End If
            Next i
            tt = 0
            For i = 1 To FJED
                tt = tt + 1
                PrintLine(f, FORMATI(tt, 5) & FORMATI(JEOR(JED + i, 1), 5) & FORMATI(JEOR(JED + i, 2), 5) & FORMATL(NodeNumber, 5) & FORMATI(GRPNO(i), 5) & "    1")
            Next i
        End If


        If JSCB > 0 Then
            ' Each cable is its own group, so JSCB is written as both the element count and the
            ' group count.
            PrintLine(f, "   1" & FORMATI(JSCB, 4) & "   2       0                           0   0       1" & FORMATI(JSCB, 4) & "                  " & "拉索单元(非线性单元组)")
            tt = 0
            ' For cables, CENT_Z stores each section area and HIGH_Z stores SEG column 2, and both
            ' are read back in the second loop.
            ReDim CENT_Z(JSCB), HIGH_Z(JSCB)
            For i = 1 To JSCB
                SectionCoordinate(JEOR(JED + FJED + i, 3), 1)
                tt = tt + 1
                CENT_Z(tt) = Area(0)
                If (Area(0) < 0.0001) Then MsgBox(JEOR(JED + FJED + i, 3) & " 号截面和 " & JEOR(JED + FJED + i, 3) & "号截面几何特性计算有误！请检查数据!", MsgBoxStyle.OkOnly, "桥梁荷载试验分析系统——BLT") : Return
                ' If any property is below 0.005, the area is printed with 7 decimals instead of 3
                ' so that small values do not round away.
                If Area(0) < 0.005F Or IXX(0) < 0.005F Or IYY(0) < 0.005F Or IZZ(0) < 0.005F Then
                    PrintLine(f, FORMATI(tt, 5) & FORMATR(Area(0), 10, 7) & FORMATR(SEG(JEOR(JED + FJED + i, 5), 3) / 9810.0F, 10, 6))
                Else
                    PrintLine(f, FORMATI(tt, 5) & FORMATR(Area(0), 10, 3) & FORMATR(SEG(JEOR(JED + FJED + i, 5), 3) / 9810.0F, 10, 6))
                End If
                ' When the ratio falls below 0.005 it becomes 1.0, which also keeps the cube
                ' divisor below away from zero.
                roh = 0.001F * SSCL(i) / Area(0)
                If roh < 0.005F Then roh = 1.0
                d = SEG(JEOR(JED + FJED + i, 5), 2)
                ' x is the difference of SXZ columns 1 and 5 and y is the difference from LSDYXXD,
                ' combined as a hypotenuse; for example, 30 and 40 give 50.
                x = SXZ(JED + FJED + i, 1) - SXZ(JED + FJED + i, 5)
                y = LSDYXXD(i, 1) - LSDYXXD(i, 2)
                x = Sqrt(x * x + y * y)
                y = 0.001F * SEG(JEOR(JED + FJED + i, 5), 3)
                ' d is divided by 1 + d·y²·x²/(12·roh³); when that added term equals 1, d is
                ' halved.
                d = d / (1.0F + d * y * y * x * x / 12 / roh / roh / roh)
                PrintLine(f, FORMATR(d, 10, 0))
                HIGH_Z(tt) = SEG(JEOR(JED + FJED + i, 5), 2)
            Next i
            tt = 0
            For i = 1 To JSCB
                tt = tt + 1
                ' This ratio divides by the area and the SEG column 2 value saved in the first
                ' cable loop.
                roh = 0.001F * SSCL(i) / CENT_Z(tt) / HIGH_Z(tt)
                PrintLine(f, FORMATI(tt, 5) & FORMATI(0, 5) & FORMATI(1, 5) & FORMATI(tt, 5) & "    0" & FORMATR(roh, 10, 5))
                PrintLine(f, FORMATI(JEOR(JED + FJED + i, 1), 5) & FORMATI(JEOR(JED + FJED + i, 2), 5))
            Next i

        End If
    End Sub
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click

        ' The button behaves like the H shortcut.
        HotKey(Keys.H)
    End Sub

    Private Sub syjieduan_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyUp
        On Error Resume Next
        Dim i, j As Integer
        ' Enter commits the input through Enterexit(False) and then sizes TeZai to JPQ(3) rows.
        If e.KeyCode = Keys.Enter Then
            Enterexit(False)
            ' Only when JPQ(3) is positive and larger than the previous count JPQB(3) are rows
            ' rewritten. If the previous count is positive, rows from JPQB(3) onward copy columns
            ' 1 and 2 of row JPQB(3). If it is 0, every row is reset to zeros. Shrinking leaves
            ' the remaining rows as they are.
            TeZai.RowCount = JPQ(3) : If JPQ(3) > 0 Then ReDim SPXS(2, JPQ(3)) : Label10.Visible = True : TeZai.Visible = True : If JPQB(3) < (JPQ(3)) Then If JPQB(3) > 0 Then For i = JPQB(3) To JPQ(3) : SetText(TeZai, i, 0, FORMATI(i, 2)) : SetText(TeZai, i, 1, GetFloat(TeZai, JPQB(3), 1)) : SetText(TeZai, i, 2, GetFloat(TeZai, JPQB(3), 2)) : Next Else For i = 1 To JPQ(3) : SetText(TeZai, i, 0, FORMATI(i, 2)) : SetText(TeZai, i, 1, 0) : SetText(TeZai, i, 2, 0) : Next
            ' The count is kept so that the next Enter can tell whether the grid grew.
            JPQB(3) = JPQ(3)
            ' When JPQ(1) is 30, the preset buttons and RYCHELIE are shown and SDPQ is reallocated
            ' with indices 0 to 13. Otherwise they are hidden.
            If JPQ(1) = 30 Then Label9.Visible = True : RYCHELIE.Visible = True : qc10.Visible = True : qcc20.Visible = True : EN.Visible = True : AASHTO.Visible = True : ReDim SDPQ(13) Else qc10.Visible = False : qcc20.Visible = False : EN.Visible = False : AASHTO.Visible = False : Label9.Visible = False : RYCHELIE.Visible = False
            MainForm.ReDraw()
        End If

        If e.KeyCode = Keys.D Then HotKey(Keys.D)
        If e.KeyCode = Keys.E Then HotKey(Keys.E)
        If e.KeyCode = Keys.H Then HotKey(Keys.H)

        If e.KeyCode = Keys.F1 Then HotKey(Keys.F1)

        ' J calls HotKey with Keys.C, and O passes the number 60.
        If e.KeyCode = Keys.J Then HotKey(Keys.C)
        If e.KeyCode = Keys.O Then HotKey(60)
    End Sub
    Private Sub qc10_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles qc10.Click
        On Error Resume Next
        ' The preset is written only if the grid has at least one row, and it fills columns 0 to
        ' 12 of row 1.
        If RYCHELIE.RowCount > 0 Then
            SetText(RYCHELIE, 1, 0, 30)
            SetText(RYCHELIE, 1, 1, 70)
            SetText(RYCHELIE, 1, 2, 50)
            SetText(RYCHELIE, 1, 3, 50)
            SetText(RYCHELIE, 1, 4, 0)
            SetText(RYCHELIE, 1, 5, 0)
            SetText(RYCHELIE, 1, 6, 0)
            SetText(RYCHELIE, 1, 7, 4)
            SetText(RYCHELIE, 1, 8, 4)
            SetText(RYCHELIE, 1, 9, 15)
            SetText(RYCHELIE, 1, 10, 0)
            SetText(RYCHELIE, 1, 11, 15)
            SetText(RYCHELIE, 1, 12, 5)
        End If
    End Sub

    Private Sub qcc20_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles qcc20.Click
        On Error Resume Next
        ' The same 13 columns of row 1 are filled with a different fixed set.
        If RYCHELIE.RowCount > 0 Then
            SetText(RYCHELIE, 1, 0, 70)
            SetText(RYCHELIE, 1, 1, 130)
            SetText(RYCHELIE, 1, 2, 30)
            SetText(RYCHELIE, 1, 3, 120)
            SetText(RYCHELIE, 1, 4, 140)
            SetText(RYCHELIE, 1, 5, 1.4)
            SetText(RYCHELIE, 1, 6, 1.4)
            SetText(RYCHELIE, 1, 7, 4)
            SetText(RYCHELIE, 1, 8, 3)
            SetText(RYCHELIE, 1, 9, 15)
            SetText(RYCHELIE, 1, 10, 7)
            SetText(RYCHELIE, 1, 11, 10)
            SetText(RYCHELIE, 1, 12, 10)

        End If
    End Sub

    Private Sub EN_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EN.Click
        On Error Resume Next
        ' The same 13 columns of row 1 are filled with another fixed set.
        If RYCHELIE.RowCount > 0 Then
            SetText(RYCHELIE, 1, 0, 9)
            SetText(RYCHELIE, 1, 1, 9)
            SetText(RYCHELIE, 1, 2, 300)
            SetText(RYCHELIE, 1, 3, 150)
            SetText(RYCHELIE, 1, 4, 0)
            SetText(RYCHELIE, 1, 5, 0)
            SetText(RYCHELIE, 1, 6, 0)
            SetText(RYCHELIE, 1, 7, 1)
            SetText(RYCHELIE, 1, 8, 1.2)
            SetText(RYCHELIE, 1, 9, 1)
            SetText(RYCHELIE, 1, 10, 0)
            SetText(RYCHELIE, 1, 11, 1)
            SetText(RYCHELIE, 1, 12, 1)
        End If
    End Sub

    Private Sub AASHTO_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AASHTO.Click
        On Error Resume Next
        ' The same 13 columns of row 1 are filled with another fixed set.
        If RYCHELIE.RowCount > 0 Then
            SetText(RYCHELIE, 1, 0, 9.3)
            SetText(RYCHELIE, 1, 1, 9.3)
            SetText(RYCHELIE, 1, 2, 9.3)
            SetText(RYCHELIE, 1, 3, 4.65)
            SetText(RYCHELIE, 1, 4, 0)
            SetText(RYCHELIE, 1, 5, 0)
            SetText(RYCHELIE, 1, 6, 0)
            SetText(RYCHELIE, 1, 7, 1)
            SetText(RYCHELIE, 1, 8, 1)
            SetText(RYCHELIE, 1, 9, 1)
            SetText(RYCHELIE, 1, 10, 0)
            SetText(RYCHELIE, 1, 11, 1)
            SetText(RYCHELIE, 1, 12, 1)
        End If
    End Sub
End Class
