' Reads LINE, CIRCLE and ARC entities from a DXF file into a shared table of 2-D segments
' (JiemianTX, count XIANSHU), shows them for editing in the JIEMIANBIAN grid, and draws a preview
' in section2 with dimensions, bars and axis markers. On load, FormLoad picks an option button
' from col, and OptionClick fills the grid and default scale fields. Key "Q" (Command3) opens a
' file, JieMianRead parses it, and FormLoad refreshes the form. Key "E" (Command1) reads the grid
' back and scales it. It then passes the segments to the PRIDELIO.MyDll routine chosen by the
' option buttons and closes the form. State is shared through module-level variables such as
' XIANSHU, JiemianTX, JiemianTX2, XIANSHU2, BZYDS_xy, col, col2 and key_code.
Imports PRIDELIO
Imports System.IO.Path
Imports System.Math

Public Class Dxf
    ''' <summary>
    ''' File number from FreeFile in JieMianRead; both passes over the same DXF file use it.
    ''' </summary>
    Dim f As Integer
    ''' <summary>
    ''' Makes DrawSection2 highlight one segment. BZYDSHU = -1 means draw a red line from
    ''' BZYDS_xy(1,*) to BZYDS_xy(2,*) instead of dots. The endpoints are grid row col2, columns 1
    ''' to 4.
    ''' </summary>
    Private Sub Section2_Point()
        On Error Resume Next
        BZYDSHU = -1
        ReDim BZYDS_xy(2, 1)
        BZYDS_xy(1, 0) = GetFloat(JIEMIANBIAN, col2, 1)
        BZYDS_xy(1, 1) = GetFloat(JIEMIANBIAN, col2, 2)
        BZYDS_xy(2, 0) = GetFloat(JIEMIANBIAN, col2, 3)
        BZYDS_xy(2, 1) = GetFloat(JIEMIANBIAN, col2, 4)
    End Sub
    ''' <summary>
    ''' The buttons go through HotKey so that clicks and keys share one path: Command1 is "E"
    ''' (accept), Command2 is F1 (help) and Command3 is "Q" (read a DXF file).
    ''' </summary>
    Private Sub command1Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles Command1.Click
        HotKey(Asc("E"))
    End Sub
    Private Sub Command2Click(ByVal sender As Object, ByVal e As EventArgs) Handles Command2.Click
        HotKey(Keys.F1)
    End Sub
    Private Sub Command3Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles Command3.Click
        HotKey(Asc("Q"))
    End Sub
    Private Sub dxf_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        On Error Resume Next
        ' Modifiers are packed as bits: Shift=1, Ctrl=2, Alt=4, so Shift+Alt gives 5.
        ' Section2_Paint draws the drag rectangle only when key_code is exactly 1.
        Dim key As Integer = 0, ctrl As Integer = 0, alt As Integer = 0
        If e.Shift = True Then key = 1
        If e.Alt = True Then alt = 4
        If e.Control = True Then ctrl = 2
        key_code = key + alt + ctrl

        If e.KeyCode = Keys.E Then
            HotKey(Asc("E"))
            Exit Sub
        End If
        If e.KeyCode = Keys.F1 Then
            HotKey(Keys.F1)
            Exit Sub
        End If

    End Sub
    ''' <summary>
    ''' Keeps the checkbox in step with XYZ_True, then picks the option from col: col &gt;= 0 gives
    ''' Option1, -10 &lt; col &lt; 0 gives Option2 and col &lt;= -10 gives Option3. For example, col
    ''' = -5 checks Option2.
    ''' </summary>
    Private Sub FormLoad()
        On Error Resume Next
        If XYZ_True Then
            CheckBox1.Checked = True
        Else
            CheckBox1.Checked = False
        End If

        PictureNew = True
        If col > -1 Then Option1.Checked = True
        If col < 0 Then
            If col > -10 Then
                Option2.Checked = True
            Else
                Option3.Checked = True
            End If
        End If
        ' OptionClick is called directly here, so the endpoint snapping done by Option1Click and
        ' Option2Click is not applied from this path.
        OptionClick()
        SectionIni2(section2)

    End Sub

    ''' <summary>
    ''' Draws the XIANSHU2 preview segments from JiemianTX2 in black. It then adds width and height
    ''' dimensions, any highlight, the bar circles and an axis marker, all in view 2 of the shared
    ''' drawing helpers.
    ''' </summary>
    Private Sub DrawSection2(ByVal p As PictureBox, ByVal e As System.Windows.Forms.PaintEventArgs)
        Dim th As Double
        Dim delta As Double
        Dim i As Integer
        Dim dim3(10) As Double, Nan As Double

        On Error Resume Next
        ' With no segments, nothing is drawn, not even markers or bars.
        If XIANSHU2 < 1 Then Exit Sub

        Dim dd As Color = Color.Black

        Dim xx1 As Double = 1000, Dys As Double
        Dim xx2 As Double = -1000
        Dim xx3 As Double = 1000
        Dim xx4 As Double = -1000
        Dim yy3 As Double = 1000
        Dim yy4 As Double = -1000
        ' yy3 and yy4 become the lowest and highest second coordinate over all endpoints; their
        ' midpoint Dys splits the shape into an upper and a lower half.
        For i = 1 To XIANSHU2
            pLine(2, p, e, JiemianTX2(i, 1), JiemianTX2(i, 2), JiemianTX2(i, 3), JiemianTX2(i, 4), dd)
            If yy3 > JiemianTX2(i, 2) Then yy3 = JiemianTX2(i, 2)
            If yy3 > JiemianTX2(i, 4) Then yy3 = JiemianTX2(i, 4)
            If yy4 < JiemianTX2(i, 2) Then yy4 = JiemianTX2(i, 2)
            If yy4 < JiemianTX2(i, 4) Then yy4 = JiemianTX2(i, 4)
        Next

        Dys = 0.5 * (yy3 + yy4)

        ' xx1 and xx4 are the leftmost and rightmost endpoint x above Dys; xx3 and xx2 are the
        ' same below it. For a 200 wide, 400 high rectangle from the origin, Dys=200, both widths
        ' are 200 and the height is 400.
        For i = 1 To XIANSHU2
            If JiemianTX2(i, 2) > Dys And xx1 > JiemianTX2(i, 1) Then xx1 = JiemianTX2(i, 1)
            If JiemianTX2(i, 4) > Dys And xx1 > JiemianTX2(i, 3) Then xx1 = JiemianTX2(i, 3)

            If JiemianTX2(i, 2) < Dys And xx3 > JiemianTX2(i, 1) Then xx3 = JiemianTX2(i, 1)
            If JiemianTX2(i, 4) < Dys And xx3 > JiemianTX2(i, 3) Then xx3 = JiemianTX2(i, 3)

            If JiemianTX2(i, 2) < Dys And xx2 < JiemianTX2(i, 1) Then xx2 = JiemianTX2(i, 1)
            If JiemianTX2(i, 4) < Dys And xx2 < JiemianTX2(i, 3) Then xx2 = JiemianTX2(i, 3)

            If JiemianTX2(i, 2) > Dys And xx4 < JiemianTX2(i, 1) Then xx4 = JiemianTX2(i, 1)
            If JiemianTX2(i, 4) > Dys And xx4 < JiemianTX2(i, 3) Then xx4 = JiemianTX2(i, 3)

        Next i

        ' delta is 2% of the view's x extent; for an extent of 500 it is 10. It sets the dimension
        ' offset, the marker size and the minimum bar radius, so all of them scale with the
        ' drawing.
        delta = 0.02 * (XmaxA(2) - XminA(2))
        dim3(1) = xx4 - xx1
        DrawDIM(2, p, e, 1, xx1, yy4 + delta, dim3, 0)
        dim3(1) = xx2 - xx3
        DrawDIM(2, p, e, 1, xx3, yy3 - delta, dim3, 0)
        ' The vertical dimension is placed right of whichever half reaches further right.
        If xx2 > xx4 Then xx4 = xx2
        dim3(1) = yy4 - yy3
        DrawDIM(2, p, e, 1, xx4 + delta, yy3, dim3, 90)
        dd = Color.Red
        ' BZYDSHU > 0 draws that many red dots at BZYDS_xy; -1, set by Section2_Point, draws the
        ' selected segment; 0, set on load, draws neither.
        If BZYDSHU > 0 Then
            For i = 1 To BZYDSHU
                pFillcircle(2, p, e, BZYDS_xy(i, 0), BZYDS_xy(i, 1), delta, delta, dd)
            Next
        End If
        If BZYDSHU = -1 Then pLine(2, p, e, BZYDS_xy(1, 0), BZYDS_xy(1, 1), BZYDS_xy(2, 0), BZYDS_xy(2, 1), dd)

        dd = Color.Green
        ' The section label appears only when row2 lies in 1..JS0.
        If row2 > 0 And row2 <= JS0 Then e.Graphics.DrawString("截面号" & CStr(row2), p.Font, New SolidBrush(dd), 5, 5)
        ' Bar groups are drawn only when adjugN2 holds more than JC0 elements.
        If adjugN2.Length > JC0 Then
            For i = 1 To JC0
                ' Every group is drawn when GANGSHU is set; otherwise only the group selected by
                ' GangJinShow is drawn, and that group is blue.
                If GANGSHU Or GangJinShow = i Then
                    If adjugN2(i, 1) Then
                        If SCAA(JTCN(i, 2), 2) > SCAA(JTCN(i, 2), 1) Then
                            ' The radius is the square root of 1.2732395447350788 times the larger
                            ' of the two SCAA values. For example, 100 gives about 11.28. Radii
                            ' below delta are raised to delta so that small bars stay visible.
                            Nan = Sqrt(1.2732395447350788 * SCAA(JTCN(i, 2), 2))
                        Else
                            Nan = Sqrt(1.2732395447350788 * SCAA(JTCN(i, 2), 1))
                        End If
                        If Nan < delta Then
                            xx1 = delta
                        Else
                            xx1 = Nan
                        End If

                        If GangJinShow = i Then
                            dd = Color.Blue
                        Else
                            dd = Color.Green
                        End If

                        th = zbj3(i, 1, 1)
                        Dys = zbj3(i, 0, 1)
                        Dim b As Integer = 0
                        ' When JTCN(i,3) = 1, the first half of the JTCN(i,4) positions are stored
                        ' in dim5. Position b beyond the half then copies position b-IA with its x
                        ' negated, so the second half mirrors the first about x = 0. With 4 bars,
                        ' bar 3 mirrors bar 1 and bar 4 mirrors bar 2. In other cases, positions
                        ' step from the zbj3 start by the yylpmcsR increments.
                        Dim dim5(1, JTCN(i, 4) \ 2) As Double, IA As Integer = JTCN(i, 4) \ 2
                        For b = 1 To JTCN(i, 4)
                            If JTCN(i, 3) = 1 Then
                                If b > IA Then
                                    th = -dim5(0, b - IA)
                                    Dys = dim5(1, b - IA)
                                Else
                                    dim5(0, b) = th : dim5(1, b) = Dys
                                End If
                            End If
                            pFillcircle(2, p, e, th, Dys, xx1, xx1, dd)
                            th = th + yylpmcsR(i, 0)
                            Dys = Dys + yylpmcsR(i, 1)
                        Next

                    End If
                End If
            Next
        End If
        dd = Color.Red
        ' With XYZ_True, a global X/Z marker is drawn at the origin and a larger Xe/Ze marker at
        ' (TKY(1), TKZ(1)-TKZ(0)). Otherwise X0/Z0 is drawn one section height (dim3(1) from the
        ' last dimension) below the origin.
        If XYZ_True Then
            drawZBZ(2, p, e, 0, 0, 3 * delta, 0, "X", "Z", dd)
            drawZBZ(2, p, e, TKY(1), TKZ(1) - TKZ(0), 5 * delta, 0, "Xe", "Ze", dd)
        Else
            drawZBZ(2, p, e, 0, -dim3(1), 3 * delta, 0, "X0", "Z0", dd)
        End If

    End Sub
    ''' <summary>
    ''' Runs after HeBingGongXian. Snaps each segment end to any endpoint of another segment within
    ''' 0.01, drops segments whose ends do not both connect, and shifts the result so the smallest x
    ''' and y become 0.
    ''' </summary>
    Sub JieMianLineTZ()
        Dim i As Integer, j As Integer
        ' This local JiemianTX2 is a scratch table; it hides the JiemianTX2 that the preview
        ' draws, so the preview data is not changed here.
        Dim JiemianTX2(,) As Double
        Dim k As Integer, m As Integer, idx(1) As Integer
        Dim Dxs As Double, Dys As Double, delta As Integer
        HeBingGongXian()
        ReDim JiemianTX2(XIANSHU, 4)
        m = 0
        For i = 1 To XIANSHU
            ' Row m is tentatively kept; if the segment is rejected below, m is decremented and
            ' the next segment overwrites that row, which compacts the kept rows.
            idx(0) = 0 : idx(1) = 0 : m = m + 1
            For k = 1 To 4 : JiemianTX2(m, k) = JiemianTX(i, k) : Next
            j = 0
            Do
                For k = 1 To XIANSHU
                    If i <> k Then
                        ' delta steps 0 and 2, comparing with the start (columns 1,2) and end
                        ' (columns 3,4) of segment k. Matches are copied in, so later comparisons
                        ' use the snapped point. idx counts matches at this segment's start and
                        ' end.
                        For delta = 0 To 2 Step 2
                            Dys = Sqrt((JiemianTX2(m, j + 1) - JiemianTX(k, delta + 1)) * (JiemianTX2(m, j + 1) - JiemianTX(k, delta + 1)) + (JiemianTX2(m, j + 2) - JiemianTX(k, delta + 2)) * (JiemianTX2(m, j + 2) - JiemianTX(k, delta + 2)))
                            If Dys < 0.01 Then
                                If j = 0 Then
                                    idx(0) = idx(0) + 1
                                Else
                                    idx(1) = idx(1) + 1
                                End If
                                JiemianTX2(m, j + 1) = JiemianTX(k, delta + 1)
                                JiemianTX2(m, j + 2) = JiemianTX(k, delta + 2)
                            End If
                        Next
                    End If
                Next
                j = j + 2
            Loop While j <= 2
            ' Kept only if both ends touch at least one other endpoint and not both ends touch
            ' several. Segments with a free end, such as the end pieces of an open chain, are
            ' dropped; each side of a closed polygon is kept.
            If idx(1) = 0 Or idx(0) = 0 Then m = m - 1
            If idx(1) > 1 And idx(0) > 1 Then m = m - 1
        Next i
        XIANSHU = m

        ' The 1.0E+20 start values let the first endpoint set the minima; the shift then puts the
        ' lowest-left corner at (0,0).
        Dxs = 1.0E+20 : Dys = 1.0E+20
        For i = 1 To XIANSHU
            If Dxs > JiemianTX2(i, 1) Then Dxs = JiemianTX2(i, 1)
            If Dys > JiemianTX2(i, 2) Then Dys = JiemianTX2(i, 2)
            If Dxs > JiemianTX2(i, 3) Then Dxs = JiemianTX2(i, 3)
            If Dys > JiemianTX2(i, 4) Then Dys = JiemianTX2(i, 4)
        Next
        For i = 1 To XIANSHU
            JiemianTX(i, 1) = JiemianTX2(i, 1) - Dxs
            JiemianTX(i, 2) = JiemianTX2(i, 2) - Dys
            JiemianTX(i, 3) = JiemianTX2(i, 3) - Dxs
            JiemianTX(i, 4) = JiemianTX2(i, 4) - Dys
        Next
    End Sub
    ''' <summary>
    ''' Writes one grid row per segment: a formatted row number, then both endpoints to three
    ''' decimals.
    ''' </summary>
    Private Sub SetJIEMIANBIAN()
        Dim row As Integer
        JIEMIANBIAN.RowCount = XIANSHU
        For row = 1 To XIANSHU
            SetText(JIEMIANBIAN, row, 0, FORMATI(row, 5))
            SetText(JIEMIANBIAN, row, 1, Format(JiemianTX(row, 1), "0.000"))
            SetText(JIEMIANBIAN, row, 2, Format(JiemianTX(row, 2), "0.000"))
            SetText(JIEMIANBIAN, row, 3, Format(JiemianTX(row, 3), "0.000"))
            SetText(JIEMIANBIAN, row, 4, Format(JiemianTX(row, 4), "0.000"))
        Next
    End Sub
    Private Sub Text1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Text1.KeyDown
        On Error Resume Next
        Dim row As Integer, i As Integer
        If e.KeyCode = Keys.Enter Then
            ' Conversion failures from here on jump to L1 and show the bad-input message.
            On Error GoTo L1
            ' Accepted counts are 0 to 1999.
            If CInt(Text1.Text) < 0 Or CInt(Text1.Text) >= 2000 Then
                MsgBox("线数 " & CInt(Text1.Text) & " 不得超出系统容许值范围 0 ～ " & 2000 & "，请调整 ！", 0, TileName) : Exit Sub
            End If

            ' These comparisons convert Text1.Text to a number. Growing the count shows the
            ' existing JiemianTX values in the new rows.
            If Text1.Text > XIANSHU Then
                XIANSHU = Text1.Text
                JIEMIANBIAN.RowCount = XIANSHU
                For row = 1 To XIANSHU
                    SetText(JIEMIANBIAN, row, 0, FORMATI(row, 5))
                    SetText(JIEMIANBIAN, row, 1, Format(JiemianTX(row, 1), "0.000"))
                    SetText(JIEMIANBIAN, row, 2, Format(JiemianTX(row, 2), "0.000"))
                    SetText(JIEMIANBIAN, row, 3, Format(JiemianTX(row, 3), "0.000"))
                    SetText(JIEMIANBIAN, row, 4, Format(JiemianTX(row, 4), "0.000"))
                Next
            End If
            ' Shrinking zeroes the removed rows in JiemianTX before the grid is cut back to the
            ' new count.
            If Text1.Text < XIANSHU Then
                For row = Text1.Text + 1 To XIANSHU
                    For i = 1 To 4
                        JiemianTX(row, i) = 0.0#
                    Next
                Next
                XIANSHU = Text1.Text
                JIEMIANBIAN.RowCount = XIANSHU
                For row = 1 To XIANSHU
                    SetText(JIEMIANBIAN, row, 0, FORMATI(row, 5))
                    SetText(JIEMIANBIAN, row, 1, Format(JiemianTX(row, 1), "0.000"))
                    SetText(JIEMIANBIAN, row, 2, Format(JiemianTX(row, 2), "0.000"))
                    SetText(JIEMIANBIAN, row, 3, Format(JiemianTX(row, 3), "0.000"))
                    SetText(JIEMIANBIAN, row, 4, Format(JiemianTX(row, 4), "0.000"))
                Next

            End If
        End If

        Exit Sub
L1:     MsgBox("输入数据有误 !", 0, TileName)
    End Sub
    Private Sub HotKey(ByRef KeyCode As Integer)
        On Error Resume Next
        Dim row As Integer
        Dim i, j As Integer
        Dim C4 As Double, C5 As Double, delta As Double
        Dim ans As MsgBoxResult

        If KeyCode = Asc("I") Then AddGridline(JIEMIANBIAN) : Label1.Focus() : Text1.Text = JIEMIANBIAN.RowCount
        If KeyCode = Asc("D") Then DelGridline(JIEMIANBIAN) : Label1.Focus() : Text1.Text = JIEMIANBIAN.RowCount
        ' Accept: XIANSHU comes from Text1 and C4 is the scale from Text2. C5 is the x shift from
        ' Text4 (0 under Option1), and delta is an extra x factor from Text3. The target section
        ' must lie in 1..JS0.
        If KeyCode = Asc("E") Then 'Click OK
            XIANSHU = CInt(Text1.Text)

            C4 = CDbl(Text2.Text) : If Option1.Checked Then C5 = 0.0 Else C5 = CDbl(Text4.Text)
            delta = CDbl(Text3.Text)

            JieMianShow = CInt(Text5.Text)
            If JieMianShow < 1 Or JieMianShow > JS0 Then
                MsgBox("截面号" & JieMianShow & "不在有效范围(1～" & JS0 & ")", 0, TileName) : Exit Sub
            End If
            ' The table is rebuilt from the grid, so edits made in the grid are what get
            ' converted.
            ReDim JiemianTX(XIANSHU, 4)
            For row = 1 To XIANSHU
                For i = 1 To 4
                    JiemianTX(row, i) = GetFloat(JIEMIANBIAN, row, i)
                Next
            Next
            ' x' = delta*C4*(x-C5) and z' = C4*z. With C4=0.01, C5=150 and delta=1, the point
            ' (250, 400) becomes (1, 4).
            For row = 1 To XIANSHU
                For i = 0 To 2 Step 2
                    JiemianTX(row, i + 1) = delta * C4 * (JiemianTX(row, i + 1) - C5)
                    JiemianTX(row, i + 2) = C4 * JiemianTX(row, i + 2)
                Next
            Next
            ' dxfsign is cleared before the conversion and set True only on the path that closes
            ' the form; the Exit Sub paths leave the form open.
            dxfsign = False
            If Option1.Checked Then
                Dim MyDll1 As PRIDELIO.MyDll = New PRIDELIO.MyDll
                MyDll1.CHANGEDXF(dxfsign, JieMianShow, XIANSHU, JS0, JBV0, JVS, SSC, JiemianTX)
            End If
            If Option2.Checked Then
                Dim MyDll2 As PRIDELIO.MyDll = New PRIDELIO.MyDll
                MyDll2.CHANGEDXF2(dxfsign, JieMianShow, XIANSHU, JS0, JBV0, JVS, SSC, JiemianTX)
            End If
            ' After CHANGEDXF3, a JVS value below 2 for the section prompts the user. Yes snaps
            ' the scaled segments with JieMianLineTZ and converts again with CHANGEDXF2; No
            ' returns to editing.
            If Option3.Checked Then
                Dim MyDll3 As PRIDELIO.MyDll = New PRIDELIO.MyDll
                MyDll3.CHANGEDXF3(dxfsign, JieMianShow, XIANSHU, JS0, JBV0, JVS, SSC, JiemianTX)
                If JVS(JieMianShow) < 2 Then
                    If MsgBox("截面号记存方式为折板时折板数为0，用转折点记存（Y）？退回调整数据（N）？", MsgBoxStyle.YesNo, TileName) = MsgBoxResult.Yes Then
                        JieMianLineTZ()
                        Dim MyDll4 As PRIDELIO.MyDll = New PRIDELIO.MyDll
                        MyDll4.CHANGEDXF2(dxfsign, JieMianShow, XIANSHU, JS0, JBV0, JVS, SSC, JiemianTX)
                    Else
                        Exit Sub
                    End If
                Else
                    ' Checks entries j+1 to j+JVS(JieMianShow), with j from LeiJi. An entry with
                    ' SSC(3,i) above 0.2 times SSC(2,j+2) prompts the user: if SSC(2,j+2) is 500,
                    ' any value above 100 does. Every answer leaves the loop, so at most one
                    ' prompt appears.
                    j = LeiJi(JieMianShow, JVS)
                    For i = j + 1 To j + JVS(JieMianShow)
                        If SSC(3, i) > 0.2 * SSC(2, j + 2) Then
                            ans = MsgBox("截面号记存方式为折板时折板折板厚度与截面高度比大于0.2不合理，用转折点记存（Y）？退回调整数据（N）？继续用折板方式记存（取消）？", MsgBoxStyle.YesNoCancel, TileName)

                            If ans = MsgBoxResult.Yes Then
                                JieMianLineTZ()
                                Dim MyDll5 As PRIDELIO.MyDll = New PRIDELIO.MyDll
                                MyDll5.CHANGEDXF2(dxfsign, JieMianShow, XIANSHU, JS0, JBV0, JVS, SSC, JiemianTX)
                                Exit For
                            End If
                            If ans = MsgBoxResult.No Then
                                Exit Sub
                            End If
                            If ans = MsgBoxResult.Cancel Then
                                Exit For
                            End If
                        End If
                    Next i
                End If
            End If
            dxfsign = True : DxfJM_True = True : Me.Close()
        End If
        ' JieMianData.flag is set even when the file dialog was cancelled.
        If KeyCode = Asc("Q") Then ReadDXF() : JieMianData.flag = True
        If KeyCode = Keys.F1 Then
            ' The help file SBNA.chm is looked up in the executable's folder and opened at the
            ' keyword index.
            Dim helpFilePath As String = System.IO.Path.GetDirectoryName(Windows.Forms.Application.ExecutablePath) & "\SBNA.chm"
            Help.ShowHelp(Me.Command2, helpFilePath, HelpNavigator.KeywordIndex, "读DXF文件中的截面几何信息")
        End If

    End Sub
    Private Sub ReadDXF()
        On Error Resume Next
        Dim FileStr As String
        CommonDialog1Open.Filter = "AutoCAD图形文件 (*.dxf)|*.dxf"
        CommonDialog1Open.CheckFileExists = True
        CommonDialog1Open.CheckPathExists = True
        CommonDialog1Open.ShowDialog()
        FileStr = CommonDialog1Open.FileName
        ' A cancelled dialog leaves FileName empty, so nothing is read or refreshed.
        If FileStr = "" Then Exit Sub
        JieMianRead(FileStr)
        ' FormLoad reapplies the options, grid, default fields and preview for the new segments.
        FormLoad()
    End Sub
    ''' <summary>
    ''' Makes two passes over the file. The first reads LINE endpoints and chooses the projection
    ''' plane; the second adds circles and arcs in that plane. Only columns 1 to 4 are copied to
    ''' JiemianTX at the end.
    ''' </summary>
    Sub JieMianRead(ByRef FileStr As String)
        Dim s As String, plane As String, r As Double, a0 As Double, a1 As Double, a2 As Double
        Dim i, j As Integer, k As Integer
        ' Holds up to 2000 segments in total, counting each line, 12 per circle and 6 per arc. An
        ' overflow is caught by L0, which restores XIANSHU.
        Dim JiemianTX3(2000, 6) As Double
        Dim xs0 As Integer = XIANSHU

        f = FreeFile()
        FileOpen(f, FileStr, OpenMode.Input)
        On Error GoTo L0

        plane = "XZ"
        ' The outer Do runs only once, because Exit Do follows the inner loop.
        Do Until f = -1
            XIANSHU = 0
            Do Until EOF(f)
                s = LineInput(f)
                If Trim(s) = "EOF" Then Exit Do
                ' After "LINE", up to 20 lines are skipped until the "10" group code. The RREADLN
                ' calls then alternate between values kept in columns 1 to 6 and values discarded
                ' into j.
                If Trim(s) = "LINE" Then
                    For i = 1 To 20
                        s = LineInput(f)
                        If Trim(s) = "10" Then Exit For
                    Next i
                    XIANSHU = XIANSHU + 1
                    JiemianTX3(XIANSHU, 1) = RREADLN(f) : j = RREADLN(f) : JiemianTX3(XIANSHU, 2) = RREADLN(f) : j = RREADLN(f)
                    JiemianTX3(XIANSHU, 3) = RREADLN(f) : j = RREADLN(f) : JiemianTX3(XIANSHU, 4) = RREADLN(f) : j = RREADLN(f)
                    JiemianTX3(XIANSHU, 5) = RREADLN(f) : j = RREADLN(f) : JiemianTX3(XIANSHU, 6) = RREADLN(f)
                End If
            Loop 'EOF
            Exit Do
        Loop
        Dim x11 As Double, y11 As Double, z11 As Double
        FileClose(f)
        x11 = 0 : y11 = 0 : z11 = 0
        ' Sums the absolute coordinates per axis; the axis with the smallest sum is the one
        ' dropped. For lines drawn with Y=0, y11 is smallest, so the plane is XZ and each row
        ' becomes (X1, Z1, X2, Z2).
        For i = 1 To XIANSHU
            x11 = x11 + Abs(JiemianTX3(i, 1)) + Abs(JiemianTX3(i, 4))
            y11 = y11 + Abs(JiemianTX3(i, 2)) + Abs(JiemianTX3(i, 5))
            z11 = z11 + Abs(JiemianTX3(i, 3)) + Abs(JiemianTX3(i, 6))
        Next
        ' The assignments run in an order that reads each source column before it is overwritten.
        ' If two sums tie for smallest, no branch runs, so plane stays "XZ" and the line columns
        ' are left as read.
        If y11 < x11 And y11 < z11 Then
            plane = "XZ"
            For i = 1 To XIANSHU
                JiemianTX3(i, 2) = JiemianTX3(i, 3) : JiemianTX3(i, 3) = JiemianTX3(i, 4) : JiemianTX3(i, 4) = JiemianTX3(i, 6)
            Next
        End If
        If x11 < y11 And x11 < z11 Then
            plane = "YZ"
            For i = 1 To XIANSHU
                JiemianTX3(i, 1) = JiemianTX3(i, 2) : JiemianTX3(i, 2) = JiemianTX3(i, 3) : JiemianTX3(i, 3) = JiemianTX3(i, 5) : JiemianTX3(i, 4) = JiemianTX3(i, 6)
            Next
        End If
        If z11 < y11 And z11 < x11 Then
            plane = "XY"
            For i = 1 To XIANSHU
                JiemianTX3(i, 3) = JiemianTX3(i, 4) : JiemianTX3(i, 4) = JiemianTX3(i, 5)
            Next
        End If
        FileOpen(f, FileStr, OpenMode.Input)
        Do Until f = -1 'Read data

            '---------------------------------------------------------------------------------
            Do Until EOF(f)
                s = LineInput(f)
                If Trim(s) = "EOF" Then Exit Do
                If Trim(s) = "CIRCLE" Then
                    For i = 1 To 20
                        s = LineInput(f)
                        If Trim(s) = "10" Then Exit For
                    Next i
                    x11 = RREADLN(f) : j = RREADLN(f) : y11 = RREADLN(f) : j = RREADLN(f)
                    z11 = RREADLN(f) : j = RREADLN(f) : r = RREADLN(f)
                    ' Circle and arc centres are projected the same way as the lines: XZ uses (x,
                    ' z), YZ uses (y, z) and XY keeps (x, y).
                    If plane = "XZ" Then y11 = z11
                    If plane = "YZ" Then x11 = y11 : y11 = z11
                    ' A circle becomes 12 chords. 12 steps of 0.523598776 add up to 6.2832
                    ' radians, so the last chord ends where the first began.
                    a2 = 0.523598776 : a1 = 0
                    For i = 1 To 12
                        XIANSHU = XIANSHU + 1
                        JiemianTX3(XIANSHU, 1) = x11 + r * Cos(a1)
                        JiemianTX3(XIANSHU, 2) = y11 + r * Sin(a1)
                        a1 = a1 + a2
                        JiemianTX3(XIANSHU, 3) = x11 + r * Cos(a1)
                        JiemianTX3(XIANSHU, 4) = y11 + r * Sin(a1)
                    Next i
                End If
                '-------------------------------------------------------------------------------
                If Trim(s) = "ARC" Then
                    For i = 1 To 20
                        s = LineInput(f)
                        If Trim(s) = "10" Then Exit For
                    Next i
                    x11 = RREADLN(f) : j = RREADLN(f) : y11 = RREADLN(f) : j = RREADLN(f)
                    z11 = RREADLN(f) : j = RREADLN(f) : r = RREADLN(f)

                    For i = 1 To 20
                        s = LineInput(f)
                        If Trim(s) = "50" Then Exit For
                    Next i
                    a1 = RREADLN(f) : j = RREADLN(f) : a2 = RREADLN(f)
                    If plane = "XZ" Then y11 = z11
                    If plane = "YZ" Then x11 = y11 : y11 = z11
                    ' If the end angle is below the start, the start is reduced by 360 so the
                    ' sweep is positive. From 300 to 60 it runs from -60 to 60 in six 20° chords.
                    If a2 < a1 Then a1 = a1 - 360
                    ' JIAODU_HUDU is π/180, converting degrees to radians.
                    a0 = (a2 - a1) / 6 * JIAODU_HUDU : a1 = JIAODU_HUDU * a1 : a2 = JIAODU_HUDU * a2
                    For i = 1 To 6
                        XIANSHU = XIANSHU + 1
                        JiemianTX3(XIANSHU, 1) = x11 + r * Cos(a1)
                        JiemianTX3(XIANSHU, 2) = y11 + r * Sin(a1)
                        a1 = a1 + a0
                        ' The last chord is forced to end exactly at the end angle, whatever
                        ' rounding the steps add.
                        If i = 6 Then a1 = a2
                        JiemianTX3(XIANSHU, 3) = x11 + r * Cos(a1)
                        JiemianTX3(XIANSHU, 4) = y11 + r * Sin(a1)
                    Next i
                End If
            Loop
            Exit Do
        Loop

        FileClose(f)
        j = 0
        ' JiemianTX is replaced only after both passes succeed; an error before this leaves the
        ' previous table untouched.
        ReDim JiemianTX(XIANSHU, 4)
        For i = 1 To XIANSHU : For k = 1 To 4 : JiemianTX(i, k) = JiemianTX3(i, k) : Next : Next

        Exit Sub
' Restores the segment count that was reset to 0 during parsing.
L0:     FileClose(f) : XIANSHU = xs0
        MsgBox("DXF文件数据有误 ！ 换一个文件再试 ！", 0, TileName)
    End Sub
    ''' <summary>
    ''' col2 is the 1-based grid row; the row is highlighted by reading its endpoints and
    ''' repainting.
    ''' </summary>
    Private Sub JIEMIANBIAN_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles JIEMIANBIAN.CellClick
        col2 = JIEMIANBIAN.CurrentRow.Index + 1
        Section2_Point()
        section2.Invalidate()
    End Sub

    Private Sub JIEMIANBIAN_CellContentClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles JIEMIANBIAN.CellContentClick

    End Sub

    Private Sub JIEMIANBIAN_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles JIEMIANBIAN.KeyUp
        If e.KeyCode = Keys.Down Or e.KeyCode = Keys.Up Then
            col2 = JIEMIANBIAN.CurrentRow.Index + 1
            Section2_Point()
            section2.Invalidate()
        End If
        ' Left/Right store the current column in col, which FormLoad later reads to choose the
        ' option button.
        If e.KeyCode = Keys.Right Or e.KeyCode = Keys.Left Then
            col = sender.CurrentCell.ColumnIndex
        End If
    End Sub

    ''' <summary>
    ''' Fills the grid and default fields. It finds the lowest z1+z2 over all segments, takes the x
    ''' range of the segments within 0.01 of that value, and puts its midpoint in Text4 as the
    ''' default shift. For a bottom edge from 0 to 3000, Text4 becomes 1500.000 and Text2 becomes
    ''' 0.01.
    ''' </summary>
    Public Sub OptionClick()
        On Error Resume Next
        Dim row As Integer
        Dim i As Integer
        Dim Dz As Double, Dmax As Double, Dmin As Double
        Text1.Text = XIANSHU : SetJIEMIANBIAN() : Label4.Visible = True : Text4.Visible = True : Dz = 1000000.0# : Dmin = 1000000.0# : Dmax = -1000000.0#
        For row = 1 To XIANSHU
            If JiemianTX(row, 2) + JiemianTX(row, 4) < Dz Then Dz = JiemianTX(row, 2) + JiemianTX(row, 4)
        Next row

        For row = 1 To XIANSHU
            If Abs(JiemianTX(row, 2) + JiemianTX(row, 4) - Dz) < 0.01 Then
                For i = 0 To 2 Step 2
                    If JiemianTX(row, i + 1) < Dmin Then Dmin = JiemianTX(row, i + 1)
                    If JiemianTX(row, i + 1) > Dmax Then Dmax = JiemianTX(row, i + 1)

                Next
            End If
        Next
        Dz = 0.5 * (Dmin + Dmax)
        Text4.Text = Format(Dz, "0.000")
        ' The default scale in Text2 follows that width: under 100 gives 1, under 10000 gives
        ' 0.01, otherwise 0.001. With no segments the width is negative, so the scale is 1.
        If Dmax - Dmin < 100 Then
            Text2.Text = 1
        Else
            If Dmax - Dmin < 10000 Then
                Text2.Text = 0.01
            Else
                Text2.Text = 0.001
            End If
        End If
        Text3.Text = 1
        ' After an accepted conversion, the section number defaults to JS0+1; otherwise it keeps
        ' JieMianShow.
        If dxfsign Then
            Text5.Text = JS0 + 1
        Else
            Text5.Text = JieMianShow
        End If
    End Sub
    ''' <summary>
    ''' Option3 keeps the segments as read; Option1 and Option2 snap and prune them first with
    ''' JieMianLineTZ.
    ''' </summary>
    Private Sub Option3Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles Option3.Click
        OptionClick()
        SectionIni2(section2)
    End Sub
    Private Sub Option2Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Option2.Click
        JieMianLineTZ()
        OptionClick()
        SectionIni2(section2)
    End Sub
    Private Sub Option1Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles Option1.Click
        On Error Resume Next
        JieMianLineTZ()
        OptionClick()
        ' The shift box is hidden because HotKey forces C5 to 0 under Option1.
        Label4.Visible = False
        Text4.Visible = False

        SectionIni2(section2)
    End Sub

    Private Sub Option2_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Option2.CheckedChanged

    End Sub

    ''' <summary>
    ''' Releasing a key recomputes key_code, so letting go of Shift ends the drag-rectangle state.
    ''' </summary>
    Private Sub Dxf_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyUp
        Dim key, ctrl, alt As Integer
        key = 0 : ctrl = 0 : alt = 0
        If e.Shift = True Then key = 1
        If e.Alt = True Then alt = 4
        If e.Control = True Then ctrl = 2
        key_code = key + alt + ctrl
    End Sub

    ''' <summary>
    ''' Resets the shared display selections before FormLoad; BZYDSHU=0 means no highlight until a
    ''' grid row is chosen.
    ''' </summary>
    Private Sub Dxf_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        SectWeb_YN = False
        FillYN = False
        SolidChange = False
        DanYuanShow = 0
        ZhiDianShow = 0
        GangJinShow = 0
        CaiLiaoShow = 0
        PictureNew = True
        HZGK = 0
        YXX_YN = False
        BZYDSHU = 0
        FormLoad()

    End Sub

    ''' <summary>
    ''' Recomputes the bounds of the preview segments and refits the view before repainting.
    ''' </summary>
    Private Sub section2_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles section2.Resize
        SectSize(XIANSHU2, JiemianTX2, XminA(2), YminA(2), XmaxA(2), YmaxA(2))
        AdjustSIZE(section2, XminA(2), YminA(2), XmaxA(2), YmaxA(2))
        section2.Invalidate()
    End Sub

    ''' <summary>
    ''' The mouse handlers pass view index 2, the same index DrawSection2 uses for drawing.
    ''' </summary>
    Private Sub section2_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles section2.MouseDown
        pMouseDown(2, sender, e)
    End Sub

    Private Sub section2_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles section2.MouseMove
        pMouseMove(2, sender, e, LabelP1)
    End Sub

    Private Sub section2_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles section2.MouseUp
        pMouseUp(2, sender, e)
    End Sub

    Private Sub Section2_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles section2.Paint
        ' The refit and the drag rectangle run only when OUTPath is longer than two characters;
        ' DrawSection2 always runs. PictureNewS2 makes the refit happen once.
        If Len(OUTPath) > 2 Then
            If PictureNewS2 Then
                SectSize(XIANSHU2, JiemianTX2, XminA(2), YminA(2), XmaxA(2), YmaxA(2))
                AdjustSIZE(section2, XminA(2), YminA(2), XmaxA(2), YmaxA(2))
                PictureNewS2 = False
            End If
            If key_code = 1 And is_mouse_move = True Then
                ' The corner is chosen from the drag direction so that the width and height passed
                ' are never negative. A drag from (100,100) to (40,160) draws from (40,100) with
                ' size 60×60.
                If curEx - preEx > 0 Then
                    If curEy - preEy > 0 Then
                        e.Graphics.DrawRectangle(Pens.Cyan, preEx, preEy, (curEx - preEx), (curEy - preEy))
                    Else
                        e.Graphics.DrawRectangle(Pens.Cyan, preEx, curEy, (curEx - preEx), (preEy - curEy))
                    End If

                Else
                    If curEy - preEy < 0 Then
                        e.Graphics.DrawRectangle(Pens.Cyan, curEx, curEy, (preEx - curEx), (preEy - curEy))
                    Else
                        e.Graphics.DrawRectangle(Pens.Cyan, curEx, preEy, (preEx - curEx), (curEy - preEy))
                    End If

                End If
            End If
        End If
        DrawSection2(section2, e)
    End Sub

    ''' <summary>
    ''' XYZ_True decides which axis marker DrawSection2 draws, so the view is repainted.
    ''' </summary>
    Private Sub CheckBox1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox1.CheckedChanged
        If CheckBox1.Checked Then
            XYZ_True = True
        Else
            XYZ_True = False
        End If
        section2.Invalidate()
    End Sub
    Private Sub Option1_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Option1.CheckedChanged

    End Sub

    Private Sub Option3_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Option3.CheckedChanged

    End Sub

End Class
