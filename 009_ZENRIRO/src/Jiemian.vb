' Edits the cross-section geometry kept in READWRITE: JS0 sections, JVS(i) points per section, and
' the three-column point table SSC with JBV0 rows. Each section's points follow the offset that
' DRAWPicture.LeiJi returns. The jieman grid lists sections with their point counts, biankuan
' shows the points of section DRAWPicture.JieMianShow, and ISTART holds that section's offset.
' Grid edits reach SSC only when JiemanChange, CopyJM or Enterexit resize the section's block and
' shift every later section by the change in count. Buttons and keys all go through HotKey, which
' dispatches copying, DXF import, output with optional top flattening, commit and restore.
Option Strict Off
Option Explicit On
Partial Public Class Jiemian
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Offset in SSC just before the first point of the shown section. BiankuanData and
    ''' Section1_Point set it, and Text1_KeyDown resets it to 0. The write-back code needs it to
    ''' still belong to the section being left, so it must not move before the grid is committed.
    ''' </summary>
    Private ISTART As Integer
    ''' <summary>
    ''' Row count of jieman as last seen by Refreshjieman, which is the only code that writes it.
    ''' </summary>
    Private JMS As Integer
    ''' <summary>
    ''' Set by most keystrokes and grid edits. It is cleared when Enterexit finishes or fails a
    ''' check, and before a DXF import. While it is set, Deactivate stores the grid counts and
    ''' FormClosing offers to commit.
    ''' </summary>
    Private is_Change_Data As Boolean
    ''' <summary>
    ''' Flattens a raised or sunken run of the outline in DRAWPicture.xbj1/ybj1 to its mean height
    ''' and shifts the other upper points by the same local amount. It then nudges the flattened
    ''' points until the area is back at its starting value. It returns True only when every stage
    ''' finishes. It returns False when the outline has no thickness at some x, when the run is
    ''' already level, or on any runtime error; any collinear points already removed stay removed.
    ''' </summary>
    Public Function Jmhoxz() As Boolean
        '
        '对虚框采用线性插值，使其中间的一段线变成一条直线
        '
        '虚框线指：一条线上的凸起或下凹的一段（带虚框的线）
        '
        Dim sx(), gjy, x1, xl1, xl2, xr1, y1, yr1, yr2, yl1, yl2 As Double
        Dim i, j, kkk, cjnum, i1, j1, kk1, jsxk0, jsxk, nl_xhx As Integer, yn As Boolean
        ' sxhx holds the run being flattened, with x in column 0 and y in column 1, from index 1
        ' up to 100 points. jnx keeps the outline indices of the points set to the mean height,
        ' and sy1 collects vertical crossing heights.
        Dim sxhx(100, 1) As Double
        Dim jnx(100) As Integer
        Dim sy1(100) As Double
        Dim a1, b1, b2 As Double
        '
        On Error GoTo 400
        ' Set first so that every early Exit Function and the error jump to label 400 report
        ' failure.
        Jmhoxz = False
        ' sx is sized before collinear points are removed, so it is never shorter than the trimmed
        ' outline.
        ReDim sx(DRAWPicture.XIANSHU)
100:    '
        ' Drops any middle point that GongXian3D flags together with its two neighbours. The rest
        ' of the list slides down one slot, and the scan restarts from the beginning after each
        ' removal.
        For i = 2 To DRAWPicture.XIANSHU - 1
            If DRAWPicture.GongXian3D(DRAWPicture.xbj1(i - 1), DRAWPicture.ybj1(i - 1), DRAWPicture.xbj1(i), DRAWPicture.ybj1(i), DRAWPicture.xbj1(i + 1), DRAWPicture.ybj1(i + 1)) = True Then
                For j1 = i To DRAWPicture.XIANSHU - 1
                    DRAWPicture.xbj1(j1) = DRAWPicture.xbj1(j1 + 1) : DRAWPicture.ybj1(j1) = DRAWPicture.ybj1(j1 + 1)
                Next j1
                DRAWPicture.XIANSHU = DRAWPicture.XIANSHU - 1
                GoTo 100
            End If
        Next i
        ' The x values are copied and sorted by paixu with a 0.01 tolerance; the thickness scan
        ' runs up to the count j handed to it.
        For i = 1 To DRAWPicture.XIANSHU : sx(i) = DRAWPicture.xbj1(i) : Next
        j = DRAWPicture.XIANSHU
        Call DrawDXF.paixu(0.01, j, sx)
        ' Thickness check. For the midpoint gjy of each pair of neighbouring sorted x values,
        ' every non-vertical segment spanning gjy adds a crossing height. After sorting, if the
        ' highest and lowest heights differ by less than 0.01, the outline has no thickness there
        ' and the function gives up. Example: horizontal edges at heights 0 and 2 from x = 1 to 3
        ' give gjy = 2 and a spread of 2, so the scan goes on.
        For i = 2 To j
            cjnum = 0
            gjy = 0.5 * (sx(i) + sx(i - 1))
            For i1 = 2 To DRAWPicture.XIANSHU
                If (gjy - DRAWPicture.xbj1(i1)) * (gjy - DRAWPicture.xbj1(i1 - 1)) <= 0 And Math.Abs(DRAWPicture.xbj1(i1) - DRAWPicture.xbj1(i1 - 1)) > 0.01 Then
                    cjnum = cjnum + 1
                    sy1(cjnum) = DRAWPicture.ybj1(i1 - 1) + (DRAWPicture.ybj1(i1) - DRAWPicture.ybj1(i1 - 1)) * (DRAWPicture.xbj1(i1) - gjy) / (DRAWPicture.xbj1(i1) - DRAWPicture.xbj1(i1 - 1))
                End If
            Next
            Call DrawDXF.paixu(0.01, cjnum, sy1)
            If sy1(cjnum) - sy1(1) < 0.01 Then Exit Function
        Next

        ' The starting values assume coordinates within ±1000. The first loop finds the height
        ' range from point 2 onward, and y1 becomes its middle. The second loop finds the smallest
        ' x (xl1) and largest x (xr1) among points above y1. a1 keeps the area before any change
        ' so that the end of the function can restore it. Example: heights 0 to 4 give y1 = 2, and
        ' only points above 2 set the x limits.
        y1 = -1000 : yr1 = 1000 : xl1 = 1000 : xr1 = -1000 : a1 = DRAWPicture.Area(0)
        '
        For i = 2 To DRAWPicture.XIANSHU
            If y1 < DRAWPicture.ybj1(i) Then y1 = DRAWPicture.ybj1(i)
            If yr1 > DRAWPicture.ybj1(i) Then yr1 = DRAWPicture.ybj1(i)
        Next
        y1 = 0.5 * (y1 + yr1)
        For i = 2 To DRAWPicture.XIANSHU
            If xl1 > DRAWPicture.xbj1(i) And y1 < DRAWPicture.ybj1(i) Then xl1 = DRAWPicture.xbj1(i)
            If xr1 < DRAWPicture.xbj1(i) And y1 < DRAWPicture.ybj1(i) Then xr1 = DRAWPicture.xbj1(i)
        Next

        ' Takes the first point at the left limit xl1 as the start of the run. If the segment
        ' arriving from the previous point is non-vertical, comes down from a higher point and is
        ' steeper than slope 0.3 in magnitude, the loop variable is stepped back so that the
        ' previous point starts the run instead. jsxk0 is never assigned, so the search begins at
        ' index 1.
        For i = jsxk0 + 1 To DRAWPicture.XIANSHU
            If Math.Abs(DRAWPicture.xbj1(i) - xl1) < 0.01 Then
                If Math.Abs(DRAWPicture.xbj1(i) - DRAWPicture.xbj1(i - 1)) > 0.01 _
                    And DRAWPicture.ybj1(i) < DRAWPicture.ybj1(i - 1) _
                    And Math.Abs((DRAWPicture.ybj1(i) - DRAWPicture.ybj1(i - 1)) / (DRAWPicture.xbj1(i) - DRAWPicture.xbj1(i - 1))) > 0.3 Then
                    i = i - 1
                End If
                jsxk = i
                Exit For
            End If
        Next
        ' Walks the indices downward from jsxk and collects each point whose x is at most xr1 +
        ' 0.01; points further right are passed over. The walk stops at a point lying at the right
        ' limit xr1. That point is dropped again if the step to the point visited just before it
        ' rises steeply (slope magnitude over 0.3).
        nl_xhx = 0
        i = jsxk
        Do
            If DRAWPicture.xbj1(i) < xr1 + 0.01 Then
                nl_xhx = nl_xhx + 1
                sxhx(nl_xhx, 0) = DRAWPicture.xbj1(i) : sxhx(nl_xhx, 1) = DRAWPicture.ybj1(i)
                If Math.Abs(DRAWPicture.xbj1(i) - xr1) < 0.01 Then
                    If Math.Abs(DRAWPicture.xbj1(i) - DRAWPicture.xbj1(i + 1)) > 0.01 _
                        And DRAWPicture.ybj1(i) < DRAWPicture.ybj1(i + 1) _
                        And Math.Abs((DRAWPicture.ybj1(i) - DRAWPicture.ybj1(i + 1)) / (DRAWPicture.xbj1(i) - DRAWPicture.xbj1(i + 1))) > 0.3 Then nl_xhx = nl_xhx - 1
                    Exit Do
                End If
            End If
            i = i - 1
            '
            If i = 0 Then
                If jsxk = 1 Then jsxk = 2
                For kkk = jsxk To DRAWPicture.XIANSHU
                    If Math.Abs(DRAWPicture.xbj1(kkk) - DRAWPicture.xbj1(1)) < 0.01 And Math.Abs(DRAWPicture.ybj1(kkk) - DRAWPicture.ybj1(1)) < 0.01 Then Exit For
                Next
                i = kkk - 1
            End If
        Loop
        ' Gives up when the run is already level. With fewer than 4 points, the first two heights
        ' must agree within 0.01. With 4 or more, the middle pair, the second point and the
        ' second-to-last must all agree; for 6 points that compares point 3 with points 4, 2 and
        ' 5.
        If (nl_xhx < 4 And Math.Abs(sxhx(1, 1) - sxhx(2, 1)) < 0.01) Or (nl_xhx > 3 And Math.Abs(sxhx(nl_xhx \ 2, 1) - sxhx(nl_xhx \ 2 + 1, 1)) < 0.01 And Math.Abs(sxhx(nl_xhx \ 2, 1) - sxhx(2, 1)) < 0.01 And Math.Abs(sxhx(nl_xhx \ 2, 1) - sxhx(nl_xhx - 1, 1)) < 0.01) Then Exit Function
        '
        yr1 = 0
        ' yr1 becomes the mean height of the run: the trapezoid-rule area under it divided by its
        ' x span. Example: (0,2), (1,4), (2,2) give 3 + 3 = 6 over a span of 2, so the mean is 3.
        For i = 1 To nl_xhx - 1
            yr1 = yr1 + 0.5 * (sxhx(i + 1, 0) - sxhx(i, 0)) * (sxhx(i + 1, 1) + sxhx(i, 1))
        Next
        yr1 = yr1 / (sxhx(nl_xhx, 0) - sxhx(1, 0))
        ' A point that matches a run point within 0.01 in x and y is set to the mean height, and
        ' its index goes into jnx for the area correction. GoTo 200 then skips the shifting below.
        cjnum = 0
        For i = 1 To DRAWPicture.XIANSHU
            For j = 1 To nl_xhx
                If Math.Abs(DRAWPicture.xbj1(i) - sxhx(j, 0)) <= 0.01 And Math.Abs(DRAWPicture.ybj1(i) - sxhx(j, 1)) <= 0.01 Then
                    DRAWPicture.ybj1(i) = yr1 : cjnum = cjnum + 1 : jnx(cjnum) = i : GoTo 200
                End If
            Next
            ' A point above y1 that is not on the run moves by the offset the run gets at its x.
            ' Left of the run it uses the first run point's offset, right of the run the last
            ' point's, and inside the run the linearly interpolated run height. The upper edge
            ' therefore keeps its distance from the flattened run, while points at or below y1
            ' stay where they are.
            If DRAWPicture.ybj1(i) > y1 Then
                If DRAWPicture.xbj1(i) < sxhx(1, 0) Then DRAWPicture.ybj1(i) = DRAWPicture.ybj1(i) - sxhx(1, 1) + yr1
                If DRAWPicture.xbj1(i) > sxhx(nl_xhx, 0) Then DRAWPicture.ybj1(i) = DRAWPicture.ybj1(i) - sxhx(nl_xhx, 1) + yr1
                For j = 2 To nl_xhx
                    If Math.Abs(sxhx(j, 0) - sxhx(j - 1, 0)) > 0.01 And (DRAWPicture.xbj1(i) - sxhx(j, 0)) * (DRAWPicture.xbj1(i) - sxhx(j - 1, 0)) <= 0 Then
                        xl1 = sxhx(j - 1, 1) + (DRAWPicture.xbj1(i) - sxhx(j - 1, 0)) * (sxhx(j, 1) - sxhx(j - 1, 1)) / (sxhx(j, 0) - sxhx(j - 1, 0))
                        DRAWPicture.ybj1(i) = DRAWPicture.ybj1(i) - xl1 + yr1
                    End If
                Next
            End If
200:    Next
        ' Area correction. SectionCal(1) recomputes Area(0). While the gap to a1 keeps its sign
        ' and fewer than 1000 steps have run, the flattened points move 0.001 up when the area is
        ' below a1 and down when it is above. The first pass always qualifies because yr2 starts
        ' at 0. xl1 remembers the area before each step. The loop ends on a match within 0.001, on
        ' a sign change, or at the step limit.
        kk1 = 0 : yr2 = 0
        Do
            Call DrawDXF.SectionCal(1)
            If Math.Abs(a1 - DRAWPicture.Area(0)) <= 0.001 Then
                Exit Do
            ElseIf kk1 < 1000 And (a1 - DRAWPicture.Area(0)) * yr2 >= 0 Then
                kk1 = kk1 + 1 : yr2 = a1 - DRAWPicture.Area(0) : xl1 = DRAWPicture.Area(0)
                For i = 1 To cjnum
                    DRAWPicture.ybj1(jnx(i)) = DRAWPicture.ybj1(jnx(i)) + System.Math.Sign(yr2) * 0.001
                Next
            Else
                Exit Do
            End If
        Loop
        ' After a sign change the last step may have overshot. If the area before it was closer to
        ' a1, one 0.001 step is taken back toward it and the section is recomputed.
        If Math.Abs(a1 - DRAWPicture.Area(0)) > Math.Abs(xl1 - a1) Then
            yr2 = xl1 - DRAWPicture.Area(0)
            For i = 1 To cjnum
                DRAWPicture.ybj1(jnx(i)) = DRAWPicture.ybj1(jnx(i)) + System.Math.Sign(yr2) * 0.001
            Next
            Call DrawDXF.SectionCal(1)
        End If
300:

        ' Final tidy-up. Removes points flagged by GongXian3D and points that coincide with the
        ' next point within 0.01, rescanning after each removal, and only then reports success.
        For i = 2 To DRAWPicture.XIANSHU - 1
            If DRAWPicture.GongXian3D(DRAWPicture.xbj1(i - 1), DRAWPicture.ybj1(i - 1), DRAWPicture.xbj1(i), DRAWPicture.ybj1(i), DRAWPicture.xbj1(i + 1), DRAWPicture.ybj1(i + 1)) = True _
                Or (Math.Abs(DRAWPicture.xbj1(i + 1) - DRAWPicture.xbj1(i)) < 0.01 And Math.Abs(DRAWPicture.ybj1(i + 1) - DRAWPicture.ybj1(i)) < 0.01) Then
                For j1 = i To DRAWPicture.XIANSHU - 1
                    DRAWPicture.xbj1(j1) = DRAWPicture.xbj1(j1 + 1)
                    DRAWPicture.ybj1(j1) = DRAWPicture.ybj1(j1 + 1)
                Next j1
                DRAWPicture.XIANSHU = DRAWPicture.XIANSHU - 1
                GoTo 300
            End If
        Next
        Jmhoxz = True
        Exit Function
400:
    End Function
    ''' <summary>
    ''' Decides whether section kch is a wide, low outline that stays nearly full height at
    ''' mid-width; OutputZB requires this before flattening. lgxHDM fills DRAWPicture.JiemianTX with
    ''' segments whose columns 1 and 3 are read as x and 2 and 4 as y. The code then gathers the
    ''' lowest y, the x range, the highest y, and the highest point where a non-vertical segment
    ''' crosses the vertical line at mid-width.
    ''' </summary>
    Public Function DmhoxzYN(ByVal kch As Integer) As Boolean
        Dim i As Integer, a1 As Double, yl1 As Double, yr1 As Double, xl1 As Double
        Dim xr1 As Double, yl2 As Double, j As Integer, xl2 As Double
        '
        Dim yll1 As Double, yrr1 As Double
        DmhoxzYN = False
        Call DrawDXF.lgxHDM(kch, 1, 0, 0.0#, 0)
        ' yrr1 ends as the lowest y over both ends of every segment.
        yrr1 = 10000
        For i = 1 To DRAWPicture.XIANSHU
            For j = 0 To 1
                If yrr1 > DRAWPicture.JiemianTX(i, j * 2 + 2) Then yrr1 = DRAWPicture.JiemianTX(i, j * 2 + 2)
            Next
        Next
        ' yr1 ends as the largest x and xl1 as the smallest; xr1 is then reused as the mid-width
        ' x.
        xr1 = 1000
        yr1 = -1000
        For i = 1 To DRAWPicture.XIANSHU
            For j = 0 To 2 Step 2
                If DRAWPicture.JiemianTX(i, j + 1) > yr1 Then yr1 = DRAWPicture.JiemianTX(i, j + 1)
                If DRAWPicture.JiemianTX(i, j + 1) < xr1 Then xr1 = DRAWPicture.JiemianTX(i, j + 1)
            Next
        Next
        xl1 = xr1
        xr1 = 0.5 * (xr1 + yr1)
        xl2 = -1000 : yl1 = -1000 : yl2 = -1000
        ' yl1 becomes the highest y. xl2 becomes the highest crossing at mid-width, found by
        ' linear interpolation along each segment that spans it.
        For i = 1 To DRAWPicture.XIANSHU
            For j = 0 To 2 Step 2
                If DRAWPicture.JiemianTX(i, j + 2) > yl1 Then yl1 = DRAWPicture.JiemianTX(i, j + 2)
            Next
            '
            If (DRAWPicture.JiemianTX(i, 1) - xr1) * (DRAWPicture.JiemianTX(i, 3) - xr1) <= 0 And Math.Abs(DRAWPicture.JiemianTX(i, 3) - DRAWPicture.JiemianTX(i, 1)) > 0.001 Then
                yl2 = DRAWPicture.JiemianTX(i, 2) + (DRAWPicture.JiemianTX(i, 4) - DRAWPicture.JiemianTX(i, 2)) * (xr1 - DRAWPicture.JiemianTX(i, 1)) / (DRAWPicture.JiemianTX(i, 3) - DRAWPicture.JiemianTX(i, 1))
                If xl2 < yl2 Then xl2 = yl2
            End If
        Next

        ' Returns False when the height exceeds the width minus 0.02 or there are fewer than 8
        ' segments. Otherwise it returns True only if the mid-width crossing reaches 75% of the
        ' height above the lowest point. Example: lowest 0, highest 2, width 10: a crossing at 1.6
        ' passes and one at 1.4 fails.
        If yl1 - yrr1 > yr1 - xl1 - 0.02 Or DRAWPicture.XIANSHU < 8 Then
        Else
            If xl2 - yrr1 < 0.75 * (yl1 - yrr1) Then Exit Function
            DmhoxzYN = True
        End If


    End Function
    ''' <summary>
    ''' Copies the points of the section numbered in Text2 into the shown section. BiankuanData
    ''' loads the source section into the grid and points ISTART at it. ISTART is then reset to the
    ''' shown section's offset, and the grid rows overwrite that section's block in SSC, which grows
    ''' or shrinks as in Enterexit. The copied count also goes into the shown section's jieman row
    ''' and into Text7.
    ''' </summary>
    Private Sub CopyJM()

        '
        Dim biankuan2, i, jvs0, j As Integer, pointCountDiff As Integer, ssch(,) As Double
        '
On Error Resume Next
        DRAWPicture.row2 = Text2.Text
        ' The source number must lie between 1 and JS0.
        If DRAWPicture.row2 > READWRITE.JS0 Or DRAWPicture.row2 < 1 Then
            MsgBox("参考截面号错 ！", , DRAWPicture.TileName) : Exit Sub
        End If
        ' A count cell of 1 marks a section shown as a single parameter row (see BiankuanData).
        ' Replacing that section lowers JieMianData.ACJS0 by one.
        If CInt(jieman.Rows(DRAWPicture.JieMianShow - 1).Cells(1).Value) = 1 Then JieMianData.ACJS0 = JieMianData.ACJS0 - 1
        biankuan2 = jieman.Rows(DRAWPicture.row2 - 1).Cells(1).Value
        Call READWRITE.SetText(jieman, DRAWPicture.JieMianShow, 1, biankuan2)
        '
        Text7.Text = biankuan2
        Call BiankuanData(DRAWPicture.row2)
        ISTART = DRAWPicture.LeiJi(DRAWPicture.JieMianShow, READWRITE.JVS)

        ' Example of growth: a shown section of 3 points at offset 10 receiving 5 points gives a
        ' difference of 2. JBV0 rises by 2, later points move up two slots working from the end
        ' down, and grid rows 1 to 5 land in slots 11 to 15.
        If biankuan2 > READWRITE.JVS(DRAWPicture.JieMianShow) Then
            pointCountDiff = biankuan2 - READWRITE.JVS(DRAWPicture.JieMianShow)
            READWRITE.JBV0 = READWRITE.JBV0 + pointCountDiff
            ReDim Preserve READWRITE.SSC(3, READWRITE.JBV0)
            For j = READWRITE.JBV0 To ISTART + biankuan2 + 1 Step -1
                READWRITE.SSC(1, j) = READWRITE.SSC(1, j - pointCountDiff)
                READWRITE.SSC(2, j) = READWRITE.SSC(2, j - pointCountDiff)
                READWRITE.SSC(3, j) = READWRITE.SSC(3, j - pointCountDiff)
            Next
            For j = 1 To biankuan2
                READWRITE.SSC(1, ISTART + j) = READWRITE.GetFloat(biankuan, j, 1)
                READWRITE.SSC(2, ISTART + j) = READWRITE.GetFloat(biankuan, j, 2)
                READWRITE.SSC(3, ISTART + j) = READWRITE.GetFloat(biankuan, j, 3)
            Next
            READWRITE.JVS(DRAWPicture.JieMianShow) = biankuan2
        Else
            pointCountDiff = READWRITE.JVS(DRAWPicture.JieMianShow) - biankuan2
            READWRITE.JBV0 = READWRITE.JBV0 - pointCountDiff
            For j = 1 To biankuan2
                READWRITE.SSC(1, ISTART + j) = READWRITE.GetFloat(biankuan, j, 1)
                READWRITE.SSC(2, ISTART + j) = READWRITE.GetFloat(biankuan, j, 2)
                READWRITE.SSC(3, ISTART + j) = READWRITE.GetFloat(biankuan, j, 3)
            Next

            For j = ISTART + biankuan2 + 1 To READWRITE.JBV0
                READWRITE.SSC(1, j) = READWRITE.SSC(1, j + pointCountDiff)
                READWRITE.SSC(2, j) = READWRITE.SSC(2, j + pointCountDiff)
                READWRITE.SSC(3, j) = READWRITE.SSC(3, j + pointCountDiff)
            Next
            READWRITE.JVS(DRAWPicture.JieMianShow) = biankuan2
        End If
        ' row1 tells SectionIni1 which section to draw.
        DRAWPicture.row1 = DRAWPicture.JieMianShow : Call DRAWPicture.SectionIni1(section1, 0, 1)
    End Sub
    ''' <summary>
    ''' The Copy button routes through HotKey like the T key.
    ''' </summary>
    Private Sub command1Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command1.Click
        Call HotKey(Keys.C)
    End Sub
    ''' <summary>
    ''' The flag is cleared before the DXF dialog. After the dialog, HotKey(F) reloads the section
    ''' from SSC only if the flag comes back True; otherwise it just restores the counts in jieman.
    ''' </summary>
    Private Sub Command4Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command4.Click
        JieMianData.flag = False
        Call HotKey(Keys.F)
    End Sub
    ''' <summary>
    ''' Commits the grid, optionally flattens the top of the outline, and writes the shown section's
    ''' coordinates and geometric properties to QLJC_JM.str in READWRITE.OUTPath, also showing them
    ''' in TextBox. Flattening is tried only for sections that pass the tests below and DmhoxzYN.
    ''' The flattened polyline then replaces DRAWPicture.JiemianTX with one segment per consecutive
    ''' pair of points.
    ''' </summary>
    Private Sub OutputZB()
        Dim i, i1, i2 As Integer, zty3 As Double, j, j1, j2 As Integer, zx_dx, slqdxqsk0, rcs_bkdkjc, mytk_bkdkjc As Boolean
        Dim bkd_endzfs, bkd_qsfszfs, jdq_slq As Integer
        Dim zdsz As Double
        On Error Resume Next
        ' Enterexit(False) writes the grid into SSC and stops before the negative-area repair and
        ' duplicate merge; its False result is expected and ignored. It sets LXJH.qmxdxhp to 0 at
        ' its start, so the qmxdxhp test below passes after it.
        Call Enterexit(False)
        bkd_endzfs = biankuan.RowCount
        ' rcs_bkdkjc is set when the third value at the SSC index equal to the grid row count is
        ' -11 within 0.001. Elsewhere in this form, -11 in that column selects the thickness/mark
        ' layout.
        If Math.Abs(READWRITE.SSC(3, bkd_endzfs) + 11) < 0.001 Then
            rcs_bkdkjc = True
        Else
            rcs_bkdkjc = False
        End If
        ' Cells(2) of the last and first rows is the second value column. Flattening needs the
        ' last row's value to be -1 and the first row's to be below 2.
        bkd_endzfs = biankuan.Rows(bkd_endzfs - 1).Cells(2).Value '特征参数截面的端点数
        bkd_qsfszfs = biankuan.Rows(0).Cells(2).Value '端点数之和/
        If READWRITE.LXJH.qmxdxhp = 0 And bkd_endzfs = -1 And bkd_qsfszfs < 2 And Not rcs_bkdkjc Then

            If DmhoxzYN(DRAWPicture.JieMianShow) Then
                Call DrawDXF.SectionCoordinate(DRAWPicture.JieMianShow, 1)
                ' On success the XIANSHU points become XIANSHU - 1 segments. HeBingGongXian runs
                ' whether or not flattening succeeded.
                If Jmhoxz() Then
                    For i = 1 To DRAWPicture.XIANSHU - 1
                        DRAWPicture.JiemianTX(i, 1) = DRAWPicture.xbj1(i) : DRAWPicture.JiemianTX(i, 2) = DRAWPicture.ybj1(i)
                        DRAWPicture.JiemianTX(i, 3) = DRAWPicture.xbj1(i + 1) : DRAWPicture.JiemianTX(i, 4) = DRAWPicture.ybj1(i + 1)
                    Next
                    DRAWPicture.XIANSHU = DRAWPicture.XIANSHU - 1
                End If
                Call DRAWPicture.HeBingGongXian()
            End If
        Else


            Call DrawDXF.SectionCoordinate(DRAWPicture.JieMianShow, 1)
            Call DrawDXF.drawHDM(0.0#, DRAWPicture.JieMianShow, DRAWPicture.col1, 1)
        End If

        '计算舰船几何信息表
        j2 = FreeFile()
        FileOpen(j2, READWRITE.OUTPath & "QLJC_JM.str", OpenMode.Output)
        ' SectionCoordinate is called again just before writing; the point list and properties
        ' below are read after this call.
        Call DrawDXF.SectionCoordinate(DRAWPicture.JieMianShow, 1)


        '20060807把舰体信息表输出到QLJC_JM.STR中，方便以后查询
        PrintLine(j2, " QLJC数据文件：" & READWRITE.SAVEFILENAME & " 中的 " & DRAWPicture.JieMianShow & " 号截面                                     Version 3.0")
        ' The second line holds the point count followed by the fixed fields "1 0 0.0". Each point
        ' line gives x to 5 decimals and y minus TKZ(1) to 3 decimals, both 13 characters wide.
        PrintLine(j2, DRAWPicture.XIANSHU & "  1  0  0.0")

        zty3 = DRAWPicture.TKZ(1)
        For i = 1 To DRAWPicture.XIANSHU
            PrintLine(j2, DRAWPicture.FORMATR(DRAWPicture.xbj1(i), 13, 5), _
                DRAWPicture.FORMATR(DRAWPicture.ybj1(i) - zty3, 13, 3))
        Next
        ' The perimeter is the sum of the lengths of all JiemianTX segments. Theoretical thickness
        ' is reported as 2 × area / perimeter; for example, area 10 and perimeter 40 give 0.5. A
        ' zero perimeter would divide by zero.
        zdsz = 0
        For i = 1 To DRAWPicture.XIANSHU
            zdsz = zdsz + Math.Sqrt((DRAWPicture.JiemianTX(i, 1) - DRAWPicture.JiemianTX(i, 3)) ^ 2 + _
                (DRAWPicture.JiemianTX(i, 2) - DRAWPicture.JiemianTX(i, 4)) ^ 2)
        Next

        ' Eight "  0  " lines separate the point list from the property report.
        For i = 1 To 8 '增加空行，便以可视化设计
            PrintLine(j2, "  0  ")
        Next
        PrintLine(j2, " 截面几何特性计算结果：")
        PrintLine(j2, "        面积 " & DRAWPicture.FORMATE(DRAWPicture.Area(0), 11, 5) & _
        "        周边长度" & DRAWPicture.FORMATR(zdsz, 9, 5) & _
        "        理论厚度" & DRAWPicture.FORMATR(2 * DRAWPicture.Area(0) / zdsz, 9, 5))
        PrintLine(j2, "        X 轴抗弯惯性矩 " & DRAWPicture.FORMATE(DRAWPicture.IYY(0), 11, 5) & _
        "  Z 轴抗弯惯性矩 " & DRAWPicture.FORMATE(DRAWPicture.IZZ(0), 11, 5))
        PrintLine(j2, "        高度 " & DRAWPicture.FORMATR(DRAWPicture.TKZ(0), 7, 3) & _
        "          形心到 X 轴距离 " & DRAWPicture.FORMATR(DRAWPicture.TKZ(1), 7, 3))
        PrintLine(j2, "        宽度 " & DRAWPicture.FORMATR(DRAWPicture.TKY(0), 7, 3) & _
        "          形心到 Y 轴距离 " & DRAWPicture.FORMATR(DRAWPicture.TKY(1), 7, 3))
        TextBox.Visible = True
        ' The box gives the X-axis distance as TKZ(0) - TKZ(1), while the file line above prints
        ' TKZ(1) itself.
        TextBox.Text() = "截面几何计算结果：面积 " & DRAWPicture.FORMATE(DRAWPicture.Area(0), 11, 5) & _
        "  X 轴抗弯惯性矩 " & DRAWPicture.FORMATE(DRAWPicture.IYY(0), 11, 5) & _
        "          Z 轴抗弯惯性矩 " & DRAWPicture.FORMATE(DRAWPicture.IZZ(0), 11, 5) & _
        "          形心到 X 轴距离 " & DRAWPicture.FORMATR(DRAWPicture.TKZ(0) - DRAWPicture.TKZ(1), 7, 3) & _
        "            形心到 Z 轴距离 " & DRAWPicture.FORMATR(DRAWPicture.TKY(1), 7, 3) & _
        "            周边长度" & DRAWPicture.FORMATR(zdsz, 9, 5) & _
        "  高度 " & DRAWPicture.FORMATR(DRAWPicture.TKZ(0), 7, 3) & _
        "     理论厚度" & DRAWPicture.FORMATR(2 * DRAWPicture.Area(0) / zdsz, 9, 5) & _
        "  宽度 " & DRAWPicture.FORMATR(DRAWPicture.TKY(0), 7, 3)


        FileClose(j2)
        DRAWPicture.row1 = DRAWPicture.JieMianShow
        ' Sets the same axis flag that CheckBox1 toggles, then repaints the drawing.
        DRAWPicture.XYZ_True = True
        section1.Invalidate()
        Exit Sub
    End Sub
    Private Sub Command5Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command5.Click
        Call HotKey(Keys.P)
    End Sub
    ''' <summary>
    ''' Replaces the shown section with six points produced by DrawDXF.ChangeSSC from Text3, Text4,
    ''' Text5, Text6 and Text17. All of SSC is first copied to ssch. SSC is then reallocated to the
    ''' new total, the earlier sections are copied back, and the later ones return shifted by 6
    ''' minus the old count. Conversion errors in the boxes reach the message at label 100.
    ''' </summary>
    Private Sub Command6Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command6.Click
        Dim i, j, jbv0, pointCountDiff As Integer, ssch(3, READWRITE.JBV0) As Double
        Dim jm_aihy_hxx As Double, jm_aihy_gdd As Double, jm_aihy_lyjj As Double

        Dim ym_jm_aihy As Integer, jm_aihy_zfsh As Double
        Dim jm_aihy_kxkd As Double
        On Error GoTo 100
        jm_aihy_gdd = Text3.Text : jm_aihy_hxx = Text4.Text : jm_aihy_lyjj = Text5.Text
        jm_aihy_kxkd = Text6.Text : jm_aihy_zfsh = Text17.Text
        ' Rejects input when the product of the three main values is zero or negative.
        If jm_aihy_hxx * jm_aihy_lyjj * jm_aihy_gdd <= 0 Then
            MsgBox("截面特征值有误，A、I、H不能小于等于 0 !", , DRAWPicture.TileName) : Exit Sub
        Else
            For j = 1 To READWRITE.JBV0
                For i = 1 To 3
                    ssch(i, j) = READWRITE.SSC(i, j)
                Next
            Next
            ym_jm_aihy = 6 '变宽点数
            '保存原截面数据
            pointCountDiff = ym_jm_aihy - READWRITE.JVS(DRAWPicture.JieMianShow)
            READWRITE.JBV0 = READWRITE.JBV0 + pointCountDiff
            ' ReDim without Preserve clears SSC. The sections before this one are copied back from
            ' ssch, ChangeSSC fills the 6 points after jbv0, and later sections return shifted by
            ' pointCountDiff.
            ReDim READWRITE.SSC(3, READWRITE.JBV0)
            jbv0 = DRAWPicture.LeiJi(DRAWPicture.JieMianShow, READWRITE.JVS)
            For j = 1 To jbv0
                For i = 1 To 3
                    READWRITE.SSC(i, j) = ssch(i, j)
                Next
            Next
            ' Only when ChangeSSC succeeds are later sections read back from ssch at j -
            ' pointCountDiff and the count set to 6.
            If DrawDXF.ChangeSSC(jbv0, jm_aihy_gdd, jm_aihy_hxx, jm_aihy_lyjj, jm_aihy_kxkd, jm_aihy_zfsh) Then
                For j = jbv0 + ym_jm_aihy + 1 To READWRITE.JBV0
                    For i = 1 To 3
                        READWRITE.SSC(i, j) = ssch(i, j - pointCountDiff)
                    Next
                Next
                READWRITE.JVS(DRAWPicture.JieMianShow) = ym_jm_aihy '变宽点数
            Else
                ' On failure the snapshot is copied back up to the adjusted JBV0, and the
                ' section's count in JVS is left unchanged.
                For j = 1 To READWRITE.JBV0
                    For i = 1 To 3
                        READWRITE.SSC(i, j) = ssch(i, j)
                    Next
                Next
            End If
        End If

        ' Refreshes the count cell, the point grid, the drawing and Text7 from the updated data.
        Call READWRITE.SetText(jieman, DRAWPicture.JieMianShow, 1, READWRITE.JVS(DRAWPicture.JieMianShow)) '1:jieman,2:lunkuan
        Call BiankuanData(DRAWPicture.JieMianShow)
        DRAWPicture.row1 = DRAWPicture.JieMianShow
        Call DRAWPicture.SectionIni1(section1, 0, 1)
        Text7.Text = READWRITE.JVS(DRAWPicture.JieMianShow)
        Exit Sub
100:    MsgBox("输入数据有误 !", , DRAWPicture.TileName)
    End Sub

    ''' <summary>
    ''' Pending edits only refresh NewJVS through SaveData; no points are written to SSC here.
    ''' </summary>
    Private Sub jiemian_Deactivate(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Deactivate
        If is_Change_Data = True Then Call SaveData()
    End Sub
    ''' <summary>
    ''' Answering Yes runs the same full commit and close as the Ok button.
    ''' </summary>
    Private Sub jiemian_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If is_Change_Data = True Then
            If MsgBox("是否保存截面信息当前所做的修改?", MsgBoxStyle.YesNo, DRAWPicture.TileName) = MsgBoxResult.Yes Then
                Call HotKey(Keys.E)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds the form from shared data. It sets the section count, default values for the
    ''' parametric inputs used by Command6, and one jieman row per section. Counts come from
    ''' JieMianData.NewJVS when JieMianData.Issave is set, otherwise from READWRITE.JVS. SaveData
    ''' then snapshots those counts and the shown section is loaded. The reset and restore keys run
    ''' this again.
    ''' </summary>
    Private Sub FormLoad()
        Dim i As Integer
        On Error Resume Next
        Text1.Text = READWRITE.JS0
        DRAWPicture.row2 = 1
        Text2.Text = DRAWPicture.row2
        Text3.Text = 1
        Text4.Text = 12
        Text5.Text = 1
        Text6.Text = 0.5
        Text17.Text = 12
        jieman.ColumnCount = 2
        jieman.RowCount = READWRITE.JS0
        For i = 1 To READWRITE.JS0
            Call READWRITE.SetText(jieman, i, 0, DRAWPicture.FORMATI(i, 5))
            If JieMianData.Issave Then
                Call READWRITE.SetText(jieman, i, 1, JieMianData.NewJVS(i))

            Else
                Call READWRITE.SetText(jieman, i, 1, READWRITE.JVS(i))

            End If
        Next
        jieman.RowCount = READWRITE.JS0
        Call SaveData()
        Label2.Text = DRAWPicture.JieMianShow & "号截面点数"
        Text7.Text = READWRITE.JVS(DRAWPicture.JieMianShow)
        DRAWPicture.row1 = DRAWPicture.JieMianShow
        Call BiankuanData(DRAWPicture.JieMianShow)
        Call DRAWPicture.SectionIni1(section1, 0, 1)

        CmsCopy.Text = "将选定表格行列数据提取到剪贴板中"
        CmsPaste.Text = "将剪贴板数据粘帖到选定表格相应行列中"
        CmsRightMenu.Items.Add(Me.CmsCopy)
        CmsRightMenu.Items.Add(Me.CmsPaste)

    End Sub
    ''' <summary>
    ''' Reallocates NewJVS and stores the numeric count column for rows 1 to RowCount; index 0 stays
    ''' unused.
    ''' </summary>
    Private Sub SaveData()
        Dim rw As Integer
        ReDim JieMianData.NewJVS(jieman.RowCount)
        For rw = 1 To jieman.RowCount
            JieMianData.NewJVS(rw) = READWRITE.GetFloat(jieman, rw, 1)
        Next
    End Sub
    ''' <summary>
    ''' Syncs jieman after the common-sections dialog. Rows whose count cell is not 1 take their
    ''' count from JVS. Each section beyond the existing rows is added with count 1, which marks a
    ''' single parameter row. Text1, Text7 and the point grid are then refreshed.
    ''' </summary>
    Public Sub Refreshjieman()
        Dim i As Integer

        JMS = jieman.RowCount

        For i = 1 To JMS
            If CInt(jieman.Rows(i - 1).Cells(1).Value) <> 1 Then
                jieman.Rows(i - 1).Cells(1).Value = CStr(READWRITE.JVS(i))

            End If
        Next

        For i = JMS + 1 To READWRITE.JS0
            jieman.Rows.Add(DRAWPicture.FORMATI(i, 5), CStr(1))
        Next
        JMS = jieman.RowCount
        Text1.Text = jieman.RowCount
        Text7.Text = jieman.Rows(DRAWPicture.JieMianShow - 1).Cells(1).Value
        Call BiankuanData(DRAWPicture.JieMianShow)

    End Sub
    Private Sub command7Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command7.Click
        Call HotKey(Keys.F1)
    End Sub
    ''' <summary>
    ''' Commits the point grid to SSC and, when endyn is True, also validates and compacts all
    ''' sections. It first checks that Text7, Text1 and the shown section's count cell agree with
    ''' the grids; a mismatch shows a message and returns False. Full mode then repairs sections
    ''' with negative area, merges identical sections, and renumbers references in READWRITE.JEOR.
    ''' It returns True only after a full run, which ends with READWRITE.SAVEBAK.
    ''' </summary>
    Private Function Enterexit(ByVal endyn As Boolean) As Boolean
        Dim i, j, k, jk, i11, js, pointCountDiff As Integer, zhi As Double, JBV0_B As Integer, ssch(,) As Double
        Dim istt, jsk1, jsk2, i2, j2, k2 As Integer
        On Error GoTo 1000
        Enterexit = False
        '检查
        READWRITE.LXJH.qmxdxhp = 0 '特征参数截面数据要重新计算
        i = Text7.Text
        If i <> biankuan.RowCount Then
            is_Change_Data = False
            MsgBox("变宽点信息表格行数不正确！", , DRAWPicture.TileName)
            Text7.Focus()
            Exit Function
        End If
        jk = Text1.Text
        If jk <> jieman.RowCount Then
            is_Change_Data = False
            MsgBox("截面几何类型数未确定 ！", , DRAWPicture.TileName) : Text1.Focus() : Exit Function
        End If
        i11 = READWRITE.GetInt(jieman, DRAWPicture.JieMianShow, 1)
        If i11 <> biankuan.RowCount Then MsgBox("变宽点信息表格行数不正确 ！", , DRAWPicture.TileName) : Exit Function
        '
        If JieMianData.ACJS0 > 0 Then
            jk = READWRITE.JVS(DRAWPicture.JieMianShow)
        Else
            jk = biankuan.RowCount
        End If

        If jk > READWRITE.JVS(DRAWPicture.JieMianShow) Then
            pointCountDiff = jk - READWRITE.JVS(DRAWPicture.JieMianShow)
            READWRITE.JBV0 = READWRITE.JBV0 + pointCountDiff
            ReDim Preserve READWRITE.SSC(3, READWRITE.JBV0)
            ' When growing, the tail is shifted up by pointCountDiff, walking down from the new end. Each
            ' source slot j - pointCountDiff is therefore read before anything is written over it; walking
            ' upward would copy values that have already moved.
            For j = READWRITE.JBV0 To ISTART + jk + 1 Step -1
                READWRITE.SSC(1, j) = READWRITE.SSC(1, j - pointCountDiff)
                READWRITE.SSC(2, j) = READWRITE.SSC(2, j - pointCountDiff)
                READWRITE.SSC(3, j) = READWRITE.SSC(3, j - pointCountDiff)
            Next
            For j = 1 To jk
                READWRITE.SSC(1, ISTART + j) = READWRITE.GetFloat(biankuan, j, 1)
                READWRITE.SSC(2, ISTART + j) = READWRITE.GetFloat(biankuan, j, 2)
                READWRITE.SSC(3, ISTART + j) = READWRITE.GetFloat(biankuan, j, 3)
            Next
            READWRITE.JVS(DRAWPicture.JieMianShow) = jk
        Else
            pointCountDiff = READWRITE.JVS(DRAWPicture.JieMianShow) - jk
            READWRITE.JBV0 = READWRITE.JBV0 - pointCountDiff
            ' A count cell of 1 skips the point write-back for the shown section.
            If jieman.Rows(DRAWPicture.JieMianShow - 1).Cells(1).Value <> 1 Then '1:jieman,2:lunkuan
                For j = 1 To jk
                    READWRITE.SSC(1, ISTART + j) = READWRITE.GetFloat(biankuan, j, 1)
                    READWRITE.SSC(2, ISTART + j) = READWRITE.GetFloat(biankuan, j, 2)
                    READWRITE.SSC(3, ISTART + j) = READWRITE.GetFloat(biankuan, j, 3)
                Next
                ' When shrinking, the grid rows are written first. Then the tail slides down by
                ' pointCountDiff, walking upward, which is the safe direction for a downward move. SSC keeps
                ' its old upper bound, and slots past the new JBV0 are left as they were.
                For j = ISTART + jk + 1 To READWRITE.JBV0
                    READWRITE.SSC(1, j) = READWRITE.SSC(1, j + pointCountDiff)
                    READWRITE.SSC(2, j) = READWRITE.SSC(2, j + pointCountDiff)
                    READWRITE.SSC(3, j) = READWRITE.SSC(3, j + pointCountDiff)
                Next
                READWRITE.JVS(DRAWPicture.JieMianShow) = jk
            End If
        End If

        ' In commit-only mode the function returns False even though SSC is already updated.
        If endyn = False Then Exit Function
        ' Negative-area repair. With n = JVS(i), points 1 to n-1 become the old points n-1 down to
        ' 1, and point n repeats the new first point. A closed ring A,B,C,A thus becomes C,B,A,C,
        ' reversing the winding. Only x and y change; the third column stays as it was.
        For i = 1 To READWRITE.JS0
            Call DrawDXF.SectionCoordinate(i, 1)
            If DRAWPicture.Area(0) < 0 Then
                If MsgBox(i & "截面计算面积为负，数据有误！是否由系统自动修改 ？", MsgBoxStyle.YesNo, DRAWPicture.TileName) = MsgBoxResult.Yes Then
                    ReDim DRAWPicture.xbj1(READWRITE.JVS(i)), DRAWPicture.ybj1(READWRITE.JVS(i))
                    istt = DRAWPicture.LeiJi(i, READWRITE.JVS)

                    For k = 1 To READWRITE.JVS(i)
                        DRAWPicture.xbj1(k) = READWRITE.SSC(1, istt + k) : DRAWPicture.ybj1(k) = READWRITE.SSC(2, istt + k)
                    Next
                    For k = 1 To READWRITE.JVS(i) - 1
                        READWRITE.SSC(1, istt + k) = DRAWPicture.xbj1(READWRITE.JVS(i) - k) : READWRITE.SSC(2, istt + k) = DRAWPicture.ybj1(READWRITE.JVS(i) - k)
                    Next
                    READWRITE.SSC(1, istt + k) = DRAWPicture.xbj1(READWRITE.JVS(i) - 1) : READWRITE.SSC(2, istt + k) = DRAWPicture.ybj1(READWRITE.JVS(i) - 1)
                End If

            End If
        Next

        '重复截面信息AND合并  2003.09.18 加上空心梯形的符号系统
        j = 1 : k = 0
        ' adjug2 marks sections already merged into an earlier one. SSCB and JVSB collect the kept
        ' sections in order.
        ReDim DRAWPicture.adjug2(READWRITE.JS0)
        ReDim READWRITE.SSCB(3, READWRITE.JBV0), READWRITE.JVSB(READWRITE.JS0)

        For i = 1 To READWRITE.JS0
            If Not DRAWPicture.adjug2(i) Then
                jsk1 = DRAWPicture.LeiJi(i, READWRITE.JVS)
                ' Later sections with the same point count are compared in order, value by value
                ' within 0.001 over all three columns. A difference jumps straight to label 100. A
                ' matching section is marked, and JEOR references to it in columns 3 and 4 become
                ' the new number j.
                For i2 = i + 1 To READWRITE.JS0

                    If READWRITE.JVS(i2) = READWRITE.JVS(i) Then
                        jsk2 = DRAWPicture.LeiJi(i2, READWRITE.JVS)
                        For j2 = 1 To READWRITE.JVS(i)
                            For k2 = 1 To 3
                                If Math.Abs(READWRITE.SSC(k2, jsk2 + j2) - READWRITE.SSC(k2, jsk1 + j2)) > 0.001 Then GoTo 100
                            Next
                        Next
                        DRAWPicture.adjug2(i2) = True

                        For j2 = 1 To READWRITE.JE0
                            For k2 = 3 To 4
                                If READWRITE.JEOR(j2, k2) = i2 Then READWRITE.JEOR(j2, k2) = j
                            Next
                        Next
                    End If
                Next

100:            If k <= jsk1 Then
                    For j2 = 1 To READWRITE.JVS(i)
                        For k2 = 1 To 3
                            READWRITE.SSCB(k2, k + j2) = READWRITE.SSC(k2, jsk1 + j2)
                        Next
                    Next
                    '修改第三类几何数据辅助表JE0R(CT+4),CT=CS1(1,孔序号)+CS1(4,已定义孔点群数)
                    For j2 = 1 To READWRITE.JE0
                        For k2 = 3 To 4
                            If READWRITE.JEOR(j2, k2) = i Then READWRITE.JEOR(j2, k2) = j
                        Next
                    Next
                    READWRITE.JVSB(j) = READWRITE.JVS(i)
                End If
                j = j + 1 : k = k + READWRITE.JVS(i)
            End If

200:    Next

        ' j - 1 is the number of kept sections. SSC and JVS are replaced by the compacted copies
        ' only when something merged. Example: counts 4, 6, 4 where the third section equals the
        ' first leave 2 sections and 10 points.
        j = j - 1
        If j < READWRITE.JS0 Then
            READWRITE.JBV0 = k : READWRITE.JS0 = j
            ReDim READWRITE.SSC(3, READWRITE.JBV0), READWRITE.JVS(READWRITE.JS0) '区域内孔
            For i = 1 To READWRITE.JS0
                READWRITE.JVS(i) = READWRITE.JVSB(i)
            Next
            For i = 1 To READWRITE.JBV0
                For j = 1 To 3
                    READWRITE.SSC(j, i) = READWRITE.SSCB(j, i)
                Next
            Next
        End If
        is_Change_Data = False
        Enterexit = True
        READWRITE.SAVEBAK()
        Exit Function
1000:   is_Change_Data = False
        MsgBox("输入数据有误 !", , DRAWPicture.TileName)
        Exit Function
    End Function
    Private Sub OkClick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Ok.Click
        Call HotKey(Keys.E)

    End Sub
    ''' <summary>
    ''' Pressing Enter applies a new section count from Text1. Growing appends two points per new
    ''' section to SSC, (1,0,0) and (1,1,0), with a count of 2 each. Shrinking keeps SSC as it is
    ''' and recomputes JBV0 as the sum of the remaining counts. The jieman rows are rebuilt, and the
    ''' form returns to section 1 with ISTART 0.
    ''' </summary>
    Private Sub Text1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Text1.KeyDown
        Dim i, j As Integer
        Dim odd As String
        Dim numdkx As Integer
        On Error GoTo 100
        is_Change_Data = True
        If e.KeyCode = System.Windows.Forms.Keys.Enter Then
            ' Values outside 0 to 499 are refused here, and a value below 1 is refused below.
            If CInt(Text1.Text) < 0 Or CInt(Text1.Text) >= 500 Then
                odd = "截面几何类型数 " & CInt(Text1.Text) & " 不得超出系统容许值范围 0 ～ " & 500 & "，请调整 ！"
                MsgBox(odd, , DRAWPicture.TileName)
                Exit Sub
            End If
            j = Text1.Text
            If j <> READWRITE.JS0 Then
                If j < 1 Then
                    MsgBox("几何截面类型数至少应为1!", , DRAWPicture.TileName)
                    Exit Sub
                End If
                ReDim Preserve READWRITE.JVS(j)
                If j > READWRITE.JS0 Then
                    ' Example: JS0 3, JBV0 20 and a new count of 5 extend SSC to 24 slots, with
                    ' section 4 at 21–22 and section 5 at 23–24.
                    ReDim Preserve READWRITE.SSC(3, READWRITE.JBV0 + 2 * (j - READWRITE.JS0))
                    For i = READWRITE.JS0 + 1 To j
                        READWRITE.JVS(i) = 2
                        READWRITE.SSC(1, READWRITE.JBV0 + 2 * (i - READWRITE.JS0) - 1) = 1
                        READWRITE.SSC(2, READWRITE.JBV0 + 2 * (i - READWRITE.JS0) - 1) = 0
                        READWRITE.SSC(3, READWRITE.JBV0 + 2 * (i - READWRITE.JS0) - 1) = 0
                        READWRITE.SSC(1, READWRITE.JBV0 + 2 * (i - READWRITE.JS0)) = 1
                        READWRITE.SSC(2, READWRITE.JBV0 + 2 * (i - READWRITE.JS0)) = 1
                        READWRITE.SSC(3, READWRITE.JBV0 + 2 * (i - READWRITE.JS0)) = 0
                    Next
                    READWRITE.JBV0 = READWRITE.JBV0 + 2 * (j - READWRITE.JS0)
                Else
                    READWRITE.JBV0 = 0
                    For i = 1 To j
                        READWRITE.JBV0 = READWRITE.JBV0 + READWRITE.JVS(i)
                    Next
                End If
                READWRITE.JS0 = j
                jieman.RowCount = READWRITE.JS0
                For i = 1 To READWRITE.JS0 '几何截面类型数
                    Call READWRITE.SetText(jieman, i, 0, DRAWPicture.FORMATI(i, 5))
                    ' Rows whose count cell is 1 keep that marker; others show the stored count.
                    If jieman.Rows(i - 1).Cells(1).Value = 1 Then
                        Call READWRITE.SetText(jieman, i, 1, 1)
                    Else
                        Call READWRITE.SetText(jieman, i, 1, READWRITE.JVS(i))
                    End If

                Next
                DRAWPicture.JieMianShow = 1 : ISTART = 0
                Label2.Text = DRAWPicture.JieMianShow & "号截面点数"
                Text7.Text = READWRITE.JVS(DRAWPicture.JieMianShow)
                Call BiankuanData(DRAWPicture.JieMianShow)
                DRAWPicture.row1 = DRAWPicture.JieMianShow
                Call DRAWPicture.SectionIni1(section1, 0, 1)

                Call SaveData()
            End If
        End If
        Exit Sub
100:    MsgBox("输入数据有误 !", , DRAWPicture.TileName)
    End Sub
    Private Sub ReDraw()
        section1.Invalidate()
    End Sub
    Private Sub HotKey(ByRef KeyCode As Integer)
        Dim sectionNumber As Integer
        Dim helpFilePath As String
        Dim i, j, rw As Integer

        On Error Resume Next
        ' After adding or deleting a row, Text7 and the shown section's count cell are set to the
        ' grid's row count, as Enterexit requires.
        If KeyCode = Keys.I And DRAWPicture.WW = 1 Then Call DRAWPicture.AddGridline(biankuan) : Label1.Focus() : Text7.Text = biankuan.RowCount : jieman.Rows(DRAWPicture.JieMianShow - 1).Cells(1).Value = CInt(Text7.Text)
        If KeyCode = Keys.D And DRAWPicture.WW = 1 Then Call DRAWPicture.DelGridline(biankuan) : Label1.Focus() : Text7.Text = biankuan.RowCount : jieman.Rows(DRAWPicture.JieMianShow - 1).Cells(1).Value = CInt(Text7.Text)


        ' After the dialog, Refreshjieman adds any new sections, and the row selected in jieman
        ' becomes the shown section.
        If KeyCode = 20 Then
            Dim frm As New changyongjiemian
            frm.ShowDialog()
            Call Refreshjieman()
            sectionNumber = jieman.CurrentRow.Index + 1
            DRAWPicture.JieMianShow = sectionNumber
            DRAWPicture.row1 = DRAWPicture.JieMianShow
            Call DRAWPicture.SectionIni1(section1, 0, 1)
            Call ReDraw()


        End If
        ' A backup is saved with SAVEBAK before the DXF dialog. Afterwards NewJVS snapshots the
        ' count column, and JieMianData.flag decides between restoring those counts in jieman and
        ' reloading the shown section through DrawDxfJM.
        If KeyCode = System.Windows.Forms.Keys.F Then
            DRAWPicture.col = -11
            is_Change_Data = False '点dxf不管是否改动，均存储原值，并可恢复
            Call READWRITE.SAVEBAK()
            DRAWPicture.dxfsign = False
            Dim dxfFrm As New Dxf
            dxfFrm.ShowDialog()


            '把最后保存的截面名序号保存好，到下次打开jiemian.frx，重新赋值
            ReDim JieMianData.NewJVS(jieman.RowCount)
            For rw = 1 To jieman.RowCount
                JieMianData.NewJVS(rw) = READWRITE.GetFloat(jieman, rw, 1)
            Next
            If JieMianData.flag = False Then
                For rw = 1 To READWRITE.JS0 '几何截面类型数
                    Call READWRITE.SetText(jieman, rw, 0, DRAWPicture.FORMATI(rw, 5))
                    Call READWRITE.SetText(jieman, rw, 1, JieMianData.NewJVS(rw))
                Next
            Else
                Call Me.DrawDxfJM()
            End If

        End If
        If KeyCode = System.Windows.Forms.Keys.R Then '还原、复位
            READWRITE.KJLGJM = 0
            Call FormLoad()
            Exit Sub
        End If

        If KeyCode = System.Windows.Forms.Keys.C Then '拷贝
            Call CopyJM()
            Exit Sub
        End If
        If KeyCode = System.Windows.Forms.Keys.P Then '计算并输出STR文件
            Call OutputZB()
            Exit Sub
        End If
        If KeyCode = System.Windows.Forms.Keys.F1 Then '帮助
            ' The help file is looked up next to the executable and opened at a keyword.
            helpFilePath = System.IO.Path.GetDirectoryName(Application.ExecutablePath) & "\ZENRIRO.chm"
            Help.ShowHelp(Command7, helpFilePath, HelpNavigator.KeywordIndex, "截面几何类型信息")
            Exit Sub
        End If
        If KeyCode = System.Windows.Forms.Keys.E Then '确定
            ' The form closes only when the full commit succeeds; the counts are saved first.
            If Enterexit(True) = True Then Call SaveData() : Close()
            Exit Sub
        End If
        ' Restores the counts and points captured in Jiemian_Load, then rebuilds the form.
        If KeyCode = System.Windows.Forms.Keys.Z Then
            ReDim READWRITE.JVS(JMJS0)

            ReDim READWRITE.SSC(3, JMJBV0)

            READWRITE.JS0 = JMJS0
            READWRITE.JBV0 = JMJBV0

            For i = 1 To READWRITE.JS0
                READWRITE.JVS(i) = JMJVS(i)

            Next

            For i = 1 To 3
                For j = 1 To READWRITE.JBV0
                    READWRITE.SSC(i, j) = JMSSC(i, j)
                Next

            Next
            Call Me.FormLoad()
        End If

    End Sub
    ''' <summary>
    ''' Reloads the shown section from SSC after a DXF import. It sets the count cell, grid size and
    ''' Text7 from JVS and writes each point to four decimals. It then picks headers by the last
    ''' point's marker and redraws. Like CopyJM, it lowers ACJS0 when the count cell was 1.
    ''' </summary>
    Public Sub DrawDxfJM()
        Dim sectionOffset, i, j, k As Integer
        On Error GoTo 100

        If CInt(jieman.Rows(DRAWPicture.JieMianShow - 1).Cells(1).Value) = 1 Then JieMianData.ACJS0 = JieMianData.ACJS0 - 1

        Call READWRITE.SetText(jieman, DRAWPicture.JieMianShow, 1, READWRITE.JVS(DRAWPicture.JieMianShow))
        biankuan.RowCount = READWRITE.JVS(DRAWPicture.JieMianShow)
        Text7.Text = READWRITE.JVS(DRAWPicture.JieMianShow)
        Label2.Text = DRAWPicture.JieMianShow & " 号截面点数"
        sectionOffset = DRAWPicture.LeiJi(DRAWPicture.JieMianShow, READWRITE.JVS)
        For i = sectionOffset + 1 To sectionOffset + READWRITE.JVS(DRAWPicture.JieMianShow)
            Call READWRITE.SetText(biankuan, i - sectionOffset, 0, DRAWPicture.FORMATI(i - sectionOffset, 5))
            For j = 1 To 3
                Call READWRITE.SetText(biankuan, i - sectionOffset, j, Format(READWRITE.SSC(j, i), "0.0000"))
            Next
        Next
        ' A negative third value on the last point selects the X0/Y0 headers: -11 gives the
        ' thickness/mark label, any other negative the segments/spacing/mark label. Zero or
        ' positive selects width, height and hollow width.
        If READWRITE.SSC(3, ISTART + READWRITE.JVS(DRAWPicture.JieMianShow)) < 0 Then
            If Math.Abs(READWRITE.SSC(3, ISTART + READWRITE.JVS(DRAWPicture.JieMianShow)) + 11) < 0.01 Then
                biankuan.Columns(1).HeaderText = "X0"
                biankuan.Columns(2).HeaderText = "Y0"
                biankuan.Columns(3).HeaderText = "板厚/标记"
            Else
                biankuan.Columns(1).HeaderText = "X0"
                biankuan.Columns(2).HeaderText = "Y0"
                biankuan.Columns(3).HeaderText = "段数/间距/标记"
            End If

        Else
            biankuan.Columns(1).HeaderText = "宽度"
            biankuan.Columns(2).HeaderText = "高度"
            biankuan.Columns(3).HeaderText = "空心宽度"
        End If

        DRAWPicture.row1 = DRAWPicture.JieMianShow
        Call DRAWPicture.SectionIni1(section1, 0, 1)

        Exit Sub
100:    MsgBox("输入数据有误 !", , DRAWPicture.TileName)
    End Sub
    ''' <summary>
    ''' Marks the selected grid point or points in the drawing through DRAWPicture.BZYDSHU and
    ''' BZYDS_xy, with x in column 0 and y in column 1 from row 1. What gets marked depends on the
    ''' last point's third-column marker, the same test that chooses the headers.
    ''' </summary>
    Private Sub Section1_Point()
        On Error Resume Next
        Dim half_n, i1, i2, i4, i As Integer, col3_mcdtzhi, bzx As Double

        If DRAWPicture.JieMianShow <= 0 Then Exit Sub

        ' ISTART is recomputed here. i2 is the section's last point, and i1 is the selected point.
        ISTART = DRAWPicture.LeiJi(DRAWPicture.JieMianShow, READWRITE.JVS)
        i2 = ISTART + READWRITE.JVS(DRAWPicture.JieMianShow)
        i4 = biankuan.CurrentRow.Index + 1
        i1 = ISTART + i4

        If READWRITE.SSC(3, i2) < 0 Then
            If Math.Abs(READWRITE.SSC(3, i2) + 11) < 0.001 Then
                '截面点信息
                col3_mcdtzhi = -1000
                For i = ISTART + 1 To i2
                    If col3_mcdtzhi < READWRITE.SSC(2, i) Then col3_mcdtzhi = READWRITE.SSC(2, i)
                Next
                DRAWPicture.BZYDSHU = 1 - 2

                ReDim DRAWPicture.BZYDS_xy(2, 1)
                If i4 Mod 2 = 0 Then
                    DRAWPicture.BZYDS_xy(1, 0) = READWRITE.SSC(1, i1) : DRAWPicture.BZYDS_xy(1, 1) = READWRITE.SSC(2, i1) - col3_mcdtzhi
                    DRAWPicture.BZYDS_xy(2, 0) = READWRITE.SSC(1, i1 - 1) : DRAWPicture.BZYDS_xy(2, 1) = READWRITE.SSC(2, i1 - 1) - col3_mcdtzhi
                Else
                    DRAWPicture.BZYDS_xy(1, 0) = READWRITE.SSC(1, i1) : DRAWPicture.BZYDS_xy(1, 1) = READWRITE.SSC(2, i1) - col3_mcdtzhi
                    DRAWPicture.BZYDS_xy(2, 0) = READWRITE.SSC(1, i1 + 1) : DRAWPicture.BZYDS_xy(2, 1) = READWRITE.SSC(2, i1 + 1) - col3_mcdtzhi
                End If
            Else
                ' Other negative markers give a single mark at the point's x, with height measured
                ' from the last point. When the last point carries -2 or -3, a selected point
                ' whose third value is below -1 gets no mark and no redraw.
                DRAWPicture.BZYDSHU = 1

                ReDim DRAWPicture.BZYDS_xy(1, 1)
                bzx = READWRITE.SSC(1, i1)

                half_n = 1
                If (Math.Abs(READWRITE.SSC(3, i1) + 1) < 0.001 Or DRAWPicture.col < 3) And half_n Mod 2 = 0 Then bzx = bzx + 0.5 * READWRITE.SSC(3, ISTART + 2)
                If Math.Abs(READWRITE.SSC(3, i2) + 2) < 0.001 Then
                    If (half_n = 2 And (Math.Abs(READWRITE.SSC(3, i1) + 1) < 0.001 Or DRAWPicture.col < 3)) Or (half_n = 1 And -READWRITE.SSC(3, i1) > 1) Then Exit Sub
                    If Math.Abs(READWRITE.SSC(3, i1) + 2) < 0.001 Then bzx = bzx + 0.5 * (half_n - 1) * READWRITE.SSC(3, ISTART + 2)
                End If
                If Math.Abs(READWRITE.SSC(3, i2) + 3) < 0.001 Then
                    If (half_n = 2 And (Math.Abs(READWRITE.SSC(3, i1) + 1) < 0.001 Or DRAWPicture.col < 3)) Or (half_n = 1 And -READWRITE.SSC(3, i1) > 1) Then Exit Sub
                    If Math.Abs(READWRITE.SSC(3, i1) + 2) < 0.001 Then bzx = bzx + 0.5 * (half_n - 1) * READWRITE.SSC(3, ISTART + 2)
                    If Math.Abs(READWRITE.SSC(3, i1) + 3) < 0.001 Then bzx = bzx - 0.5 * (half_n - 1) * READWRITE.SSC(3, ISTART + 2)
                End If
                DRAWPicture.BZYDS_xy(1, 0) = bzx
                DRAWPicture.BZYDS_xy(1, 1) = READWRITE.SSC(2, i1) - READWRITE.SSC(2, i2)
            End If
        Else
            ' Width layout: marks at ±(width + hollow)/2, plus ±hollow/2 when the hollow exceeds
            ' 0.01, all at the point's height relative to the last point. Example: width 4 and
            ' hollow 2 give marks at x = ±3 and ±1.
            DRAWPicture.BZYDSHU = 2

            ReDim DRAWPicture.BZYDS_xy(4, 1)
            DRAWPicture.BZYDS_xy(1, 0) = -(READWRITE.SSC(1, i1) + READWRITE.SSC(3, i1)) * 0.5 : DRAWPicture.BZYDS_xy(1, 1) = READWRITE.SSC(2, i1) - READWRITE.SSC(2, i2)
            DRAWPicture.BZYDS_xy(2, 0) = (READWRITE.SSC(1, i1) + READWRITE.SSC(3, i1)) * 0.5 : DRAWPicture.BZYDS_xy(2, 1) = READWRITE.SSC(2, i1) - READWRITE.SSC(2, i2)
            If READWRITE.SSC(3, i1) > 0.01 Then
                DRAWPicture.BZYDSHU = 4
                DRAWPicture.BZYDS_xy(3, 0) = -READWRITE.SSC(3, i1) * 0.5 : DRAWPicture.BZYDS_xy(3, 1) = READWRITE.SSC(2, i1) - READWRITE.SSC(2, i2)
                DRAWPicture.BZYDS_xy(4, 0) = READWRITE.SSC(3, i1) * 0.5 : DRAWPicture.BZYDS_xy(4, 1) = READWRITE.SSC(2, i1) - READWRITE.SSC(2, i2)
            End If
        End If
        Call ReDraw()
    End Sub
    ''' <summary>
    ''' Switches the shown section to row. If the target's count cell is not 1 and differs from JVS,
    ''' it stops with a message. Otherwise it writes the current grid into the block of the section
    ''' being left, using the old JieMianShow and ISTART as Enterexit does. Only then does it move
    ''' JieMianShow and reload the grid, which also moves ISTART. Swapping these steps would write
    ''' the old grid into the new section.
    ''' </summary>
    Private Sub JiemanChange(ByVal row As Integer)
        Dim j, biankuan2, i, jvs0, pointCountDiff As Integer

        On Error Resume Next
        ' Clears the point mark and hides the results box before anything else.
        DRAWPicture.currentrowindex = 0
        TextBox.Visible = False
        If DRAWPicture.JieMianShow = row Then Exit Sub
        DRAWPicture.BZYDSHU = 0
        Label2.Text = row & " 号截面点数"
        If CInt(jieman.Rows(row - 1).Cells(1).Value) = 1 Then
            Text7.Text = jieman.Rows(row - 1).Cells(1).Value
        Else
            Text7.Text = READWRITE.JVS(row)
            If CInt(jieman.Rows(row - 1).Cells(1).Value) <> READWRITE.JVS(row) Then
                MsgBox("变宽点信息表格行数不正确.", , DRAWPicture.TileName)
                Exit Sub
            End If
        End If

        ' The write-back is skipped when the shown section number lies beyond JS0.
        If DRAWPicture.JieMianShow <= READWRITE.JS0 Then
            If JieMianData.ACJS0 > 0 Then
                biankuan2 = READWRITE.JVS(DRAWPicture.JieMianShow)
            Else
                biankuan2 = biankuan.RowCount
            End If
            If biankuan2 > READWRITE.JVS(DRAWPicture.JieMianShow) Then
                pointCountDiff = biankuan2 - READWRITE.JVS(DRAWPicture.JieMianShow)
                READWRITE.JBV0 = READWRITE.JBV0 + pointCountDiff
                ReDim Preserve READWRITE.SSC(3, READWRITE.JBV0)
                For j = READWRITE.JBV0 To ISTART + biankuan2 + 1 Step -1
                    READWRITE.SSC(1, j) = READWRITE.SSC(1, j - pointCountDiff)
                    READWRITE.SSC(2, j) = READWRITE.SSC(2, j - pointCountDiff)
                    READWRITE.SSC(3, j) = READWRITE.SSC(3, j - pointCountDiff)
                Next
                For j = 1 To biankuan2
                    READWRITE.SSC(1, ISTART + j) = READWRITE.GetFloat(biankuan, j, 1)
                    READWRITE.SSC(2, ISTART + j) = READWRITE.GetFloat(biankuan, j, 2)
                    READWRITE.SSC(3, ISTART + j) = READWRITE.GetFloat(biankuan, j, 3)
                Next
                READWRITE.JVS(DRAWPicture.JieMianShow) = biankuan2
            Else
                pointCountDiff = READWRITE.JVS(DRAWPicture.JieMianShow) - biankuan2
                READWRITE.JBV0 = READWRITE.JBV0 - pointCountDiff
                If jieman.Rows(DRAWPicture.JieMianShow - 1).Cells(1).Value <> 1 Then '1:jieman,2:lunkuan
                    For j = 1 To biankuan2
                        READWRITE.SSC(1, ISTART + j) = READWRITE.GetFloat(biankuan, j, 1)
                        READWRITE.SSC(2, ISTART + j) = READWRITE.GetFloat(biankuan, j, 2)
                        READWRITE.SSC(3, ISTART + j) = READWRITE.GetFloat(biankuan, j, 3)
                    Next
                    For j = ISTART + biankuan2 + 1 To READWRITE.JBV0
                        READWRITE.SSC(1, j) = READWRITE.SSC(1, j + pointCountDiff)
                        READWRITE.SSC(2, j) = READWRITE.SSC(2, j + pointCountDiff)
                        READWRITE.SSC(3, j) = READWRITE.SSC(3, j + pointCountDiff)
                    Next
                    READWRITE.JVS(DRAWPicture.JieMianShow) = biankuan2
                End If
            End If
        End If


        DRAWPicture.JieMianShow = row
        Call BiankuanData(DRAWPicture.JieMianShow)
        DRAWPicture.row1 = DRAWPicture.JieMianShow
        Call DRAWPicture.SectionIni1(section1, 0, 1)
        Call ReDraw()
    End Sub
    ''' <summary>
    ''' A JieMianShow beyond JS0 is clamped and the click is ignored. Otherwise row2 records the
    ''' clicked row before switching.
    ''' </summary>
    Private Sub jieman_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles jieman.CellClick
        Dim t As Integer
        If DRAWPicture.JieMianShow > READWRITE.JS0 Then DRAWPicture.JieMianShow = READWRITE.JS0 : Exit Sub
        t = jieman.CurrentRow.Index + 1
        DRAWPicture.row2 = t
        If t > 0 Then Call JiemanChange(t)
    End Sub
    ''' <summary>
    ''' Up and Down arrows in the section list switch sections like a click.
    ''' </summary>
    Private Sub jieman_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles jieman.KeyUp
        Dim t As Integer
        If e.KeyCode = Keys.Down Or e.KeyCode = Keys.Up Then
            On Error Resume Next
            If DRAWPicture.JieMianShow > READWRITE.JS0 Then DRAWPicture.JieMianShow = READWRITE.JS0 : Exit Sub
            t = jieman.CurrentRow.Index + 1

            If t > 0 Then Call JiemanChange(t)
        End If
    End Sub
    ''' <summary>
    ''' Clicking or arrowing in the point grid updates the point mark.
    ''' </summary>
    Private Sub biankuan_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles biankuan.CellClick
        Call Section1_Point()
    End Sub
    Private Sub biankuan_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles biankuan.KeyUp
        If e.KeyCode = Keys.Down Or e.KeyCode = Keys.Up Then
            Call Section1_Point()
        End If
    End Sub
    ''' <summary>
    ''' Pressing Enter resizes the point grid to the count in Text7, which must be 0 to 1999. New
    ''' rows are numbered and copy columns 1–3 of the previous last row; going from 5 to 8 rows
    ''' fills rows 6–8 with row 5's values. The count cell follows, but SSC changes only when the
    ''' grid is committed.
    ''' </summary>
    Private Sub Text7_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Text7.KeyDown
        Dim odd As String
        Dim i, j, k As Integer
        On Error Resume Next
        is_Change_Data = True
        If e.KeyCode = Keys.Enter Then
            If Text7.Text = "" Then
                MsgBox("点数错，请调整 ！", , DRAWPicture.TileName)
                Text7.Focus()
                Exit Sub
            End If
            If CInt(Text7.Text) < 0 Or CInt(Text7.Text) >= 2000 Then
                odd = "点数 " & CInt(Text7.Text) & " 不得超出系统容许值范围 0 ～ " & 2000 & "，请调整 ！"
                MsgBox(odd, , DRAWPicture.TileName)
                Exit Sub

            End If
            i = biankuan.RowCount
            biankuan.RowCount = Text7.Text

            If i < CInt(Text7.Text) Then
                For j = i + 1 To CInt(Text7.Text)
                    Call READWRITE.SetText(biankuan, j, 0, DRAWPicture.FORMATI(j, 5))
                    For k = 1 To 3
                        Call READWRITE.SetText(biankuan, j, k, READWRITE.GetText(biankuan, i, k))
                    Next
                Next
            End If

            jieman.Rows(DRAWPicture.JieMianShow - 1).Cells(1).Value = CInt(Text7.Text)
            Exit Sub

        End If

    End Sub
    Private Sub Text7_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Text7.TextChanged
        is_Change_Data = True
    End Sub
    Private Sub Command2Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Command2.Click
        Call HotKey(Keys.Z)
    End Sub
    ''' <summary>
    ''' Any key in the point grid enables Ctrl+Insert and Ctrl+Delete row edits and marks the data
    ''' as changed.
    ''' </summary>
    Private Sub biankuan_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles biankuan.KeyDown
        DRAWPicture.WW = 1 : is_Change_Data = True

    End Sub
    Private Sub LGJMClick(ByVal sender As Object, ByVal e As System.EventArgs)
        Call HotKey(Keys.R)
    End Sub
    ''' <summary>
    ''' FormLoad gives these items their captions and adds them to CmsRightMenu.
    ''' </summary>
    Private WithEvents CmsCopy As New ToolStripMenuItem
    Private WithEvents CmsPaste As New ToolStripMenuItem
    ''' <summary>
    ''' Pastes clipboard text into the point grid. The text is split into lines with vbNewLine and
    ''' into cells at tabs. Text cell (r, c) goes to the grid cell offset by r rows and c columns
    ''' from the first entry in SelectedCells, and anything past the last row or column is dropped.
    ''' Nothing happens without a selected cell. The grid is reached late-bound through an Object
    ''' variable.
    ''' </summary>
    Private Sub CmsPasteDo()
        Dim clipText As String = System.Windows.Forms.Clipboard.GetText
        Dim datas = clipText.Split(vbNewLine)
        Dim grid As Object = biankuan
        With grid
            If .GetCellCount(DataGridViewElementStates.Selected) > 0 Then
                Dim startrow As Integer = .SelectedCells(0).RowIndex
                Dim startcol As Integer = .SelectedCells(0).ColumnIndex
                Dim iMaxRow As Integer = .RowCount
                Dim iMaxCol As Integer = .ColumnCount


                For row As Integer = 0 To datas.Length - 1
                    Dim loopdata = datas(row).Split(ControlChars.Tab)
                    For col As Integer = 0 To loopdata.Length - 1
                        If col + startcol < iMaxCol And row + startrow < iMaxRow Then
                            .Item(col + startcol, row + startrow).Value = loopdata(col)
                        End If
                    Next

                Next
            End If
        End With
    End Sub
    ''' <summary>
    ''' Copy of JS0, SSC, JBV0 and JVS taken in Jiemian_Load and restored by HotKey(Z).
    ''' </summary>
    Dim JMJS0 As Integer
    Dim JMSSC(,) As Double
    Dim JMJBV0 As Integer
    Dim JMJVS() As Integer
    ''' <summary>
    ''' The snapshot for HotKey(Keys.Z) is taken here, before FormLoad or any edit.
    ''' </summary>
    Private Sub Jiemian_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim i, j As Integer
        ' Both snapshots are sized from the current counts and copied 1-based, matching how SSC
        ' and JVS are indexed; the form then starts at section 1.
        ReDim JMJVS(READWRITE.JS0)
        ReDim JMSSC(3, READWRITE.JBV0)
        On Error Resume Next
        JMJS0 = READWRITE.JS0
        JMJBV0 = READWRITE.JBV0
        For i = 1 To READWRITE.JS0
            JMJVS(i) = READWRITE.JVS(i)
        Next
        For i = 1 To 3
            For j = 1 To READWRITE.JBV0
                JMSSC(i, j) = READWRITE.SSC(i, j)
            Next
        Next
        DRAWPicture.JieMianShow = 1
        Call FormLoad()
    End Sub
    ''' <summary>
    ''' Fills the point grid for section JM and points ISTART at that section's offset. A count cell
    ''' of 1 produces one row holding 1, 0, 0 and the number dicZJMhao maps JM to, which is 0 when
    ''' JM is absent because TryGetValue leaves its output at the default. Otherwise there is one
    ''' row per point, to four decimals. Headers follow Text7 first, so callers set Text7
    ''' beforehand, and then the last point's marker.
    ''' </summary>
    Sub BiankuanData(ByVal JM As Integer)
        Dim i, myk64 As Integer
        biankuan.Rows.Clear() : ISTART = DRAWPicture.LeiJi(JM, READWRITE.JVS)
        If CInt(jieman.Rows(JM - 1).Cells(1).Value) = 1 Then
            JieMianData.dicZJMhao.TryGetValue(JM, myk64)
            biankuan.Rows.Add(DRAWPicture.FORMATI(1, 5), DRAWPicture.FORMATI(0, 5), DRAWPicture.FORMATI(0, 5), DRAWPicture.FORMATI(myk64, 5))
        Else
            '取SSC()数组数据赋值于Bankuan

            For i = 1 To READWRITE.JVS(JM)
                biankuan.Rows.Add(DRAWPicture.FORMATI(i, 5), Format(READWRITE.SSC(1, ISTART + i), "0.0000"), Format(READWRITE.SSC(2, ISTART + i), "0.0000"), Format(READWRITE.SSC(3, ISTART + i), "0.0000"))

            Next
        End If

        If CInt(Text7.Text) = 1 Then
            biankuan.Columns(1).HeaderText = " "
            biankuan.Columns(2).HeaderText = "特征参数"
            biankuan.Columns(3).HeaderText = "截面编号"
        Else

            If READWRITE.SSC(3, ISTART + READWRITE.JVS(JM)) < 0 Then
                If Math.Abs(READWRITE.SSC(3, ISTART + READWRITE.JVS(JM)) + 11) < 0.01 Then
                    biankuan.Columns(1).HeaderText = "X0"
                    biankuan.Columns(2).HeaderText = "Y0"
                    biankuan.Columns(3).HeaderText = "板厚/标记"
                Else
                    biankuan.Columns(1).HeaderText = "X0"
                    biankuan.Columns(2).HeaderText = "Y0"
                    biankuan.Columns(3).HeaderText = "段数/间距/标记"
                End If
            Else
                biankuan.Columns(1).HeaderText = "宽度"
                biankuan.Columns(2).HeaderText = "高度"
                biankuan.Columns(3).HeaderText = "空心宽度"
            End If
        End If
    End Sub
    ''' <summary>
    ''' While only Shift is held (key_code 1) and the mouse moves, draws a cyan rectangle between
    ''' the press point (preEx, preEy) and the current point (curEx, curEy). The four branches pick
    ''' the top-left corner so that DrawRectangle gets a positive width and height; a press at
    ''' (50,40) with the current point at (20,70) draws at (20,40) with size 30×30. The section is
    ''' always drawn last.
    ''' </summary>
    Private Sub Section1_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles section1.Paint
        If DRAWPicture.key_code = 1 And DRAWPicture.is_mouse_move Then
            ' The first such paint after PictureNewS1 is set refits the view to JiemianTX1.
            If DRAWPicture.PictureNewS1 Then
                DRAWPicture.SectSize(DRAWPicture.XIANSHU1, DRAWPicture.JiemianTX1, DRAWPicture.XminA(1), DRAWPicture.YminA(1), DRAWPicture.XmaxA(1), DRAWPicture.YmaxA(1))
                DRAWPicture.AdjustSIZE(section1, DRAWPicture.XminA(1), DRAWPicture.YminA(1), DRAWPicture.XmaxA(1), DRAWPicture.YmaxA(1))
                DRAWPicture.PictureNewS1 = False
            End If


            If DRAWPicture.curEx - DRAWPicture.preEx > 0 Then
                If DRAWPicture.curEy - DRAWPicture.preEy > 0 Then
                    e.Graphics.DrawRectangle(Pens.Cyan, DRAWPicture.preEx, DRAWPicture.preEy, DRAWPicture.curEx - DRAWPicture.preEx, DRAWPicture.curEy - DRAWPicture.preEy)
                Else
                    e.Graphics.DrawRectangle(Pens.Cyan, DRAWPicture.preEx, DRAWPicture.curEy, DRAWPicture.curEx - DRAWPicture.preEx, DRAWPicture.preEy - DRAWPicture.curEy)

                End If
            Else
                If DRAWPicture.curEy - DRAWPicture.preEy < 0 Then
                    e.Graphics.DrawRectangle(Pens.Cyan, DRAWPicture.curEx, DRAWPicture.curEy, DRAWPicture.preEx - DRAWPicture.curEx, DRAWPicture.preEy - DRAWPicture.curEy)
                Else
                    e.Graphics.DrawRectangle(Pens.Cyan, DRAWPicture.curEx, DRAWPicture.preEy, DRAWPicture.preEx - DRAWPicture.curEx, DRAWPicture.curEy - DRAWPicture.preEy)

                End If

            End If

        End If
        Call DRAWPicture.DrawSection1(section1, e)
    End Sub
    ''' <summary>
    ''' Refits the view to the current segments in JiemianTX and repaints.
    ''' </summary>
    Private Sub section1_Resize(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles section1.Resize
        Call DRAWPicture.SectSize(DRAWPicture.XIANSHU, DRAWPicture.JiemianTX, DRAWPicture.XminA(1), DRAWPicture.YminA(1), DRAWPicture.XmaxA(1), DRAWPicture.YmaxA(1))
        Call DRAWPicture.AdjustSIZE(section1, DRAWPicture.XminA(1), DRAWPicture.YminA(1), DRAWPicture.XmaxA(1), DRAWPicture.YmaxA(1))
        section1.Invalidate()
    End Sub
    Private Sub section1_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles section1.MouseDown
        Call DRAWPicture.pMouseDown(1, sender, e)
    End Sub
    Private Sub section1_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles section1.MouseMove
        Call DRAWPicture.pMouseMove(1, sender, e, LabelP1)
    End Sub
    Private Sub section1_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles section1.MouseUp
        Call DRAWPicture.pMouseUp(1, sender, e)
    End Sub

    ''' <summary>
    ''' Turns the axis display on or off and repaints.
    ''' </summary>
    Private Sub CheckBox1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox1.CheckedChanged
        If CheckBox1.Checked Then
            DRAWPicture.XYZ_True = True
        Else
            DRAWPicture.XYZ_True = False
        End If
        section1.Invalidate()
    End Sub
    Private Sub jiemian_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        On Error Resume Next

        Dim shiftFlag As Integer = If(e.Shift = True, 1, 0)
        Dim altFlag As Integer = If(e.Alt = True, 4, 0)
        Dim ctrlFlag As Integer = If(e.Control = True, 2, 0)

        DRAWPicture.key_code = shiftFlag + altFlag + ctrlFlag
        If e.Control And e.KeyCode = Keys.V Then CmsPasteDo()

        If e.KeyCode = Keys.B Then

            HotKey(20)
        End If
        If e.KeyCode = Keys.E Then HotKey(Keys.E)       '确定
        If e.KeyCode = Keys.R Then HotKey(Keys.P)
        If e.KeyCode = Keys.F1 Then HotKey(Keys.F1)
        If e.KeyCode = Keys.F Then HotKey(Keys.F)
        If e.KeyCode = Keys.J Then HotKey(Keys.J)
        If e.KeyCode = Keys.L Then HotKey(Keys.R)
        If e.KeyCode = Keys.T Then HotKey(Keys.C)
        If e.KeyCode = Keys.Z Then HotKey(Keys.Z)
        If e.Control And e.KeyCode = Keys.Insert Then
            HotKey(Keys.I)
        End If
        If e.Control And e.KeyCode = Keys.Delete Then
            HotKey(Keys.D)
        End If


        '
        If e.Control = True And e.KeyCode = Keys.R Then
            If DRAWPicture.Picture_No = 1 Then
                DRAWPicture.SectSize(DRAWPicture.XIANSHU1, DRAWPicture.JiemianTX1, DRAWPicture.XminA(1), DRAWPicture.YminA(1), DRAWPicture.XmaxA(1), DRAWPicture.YmaxA(1))
                DRAWPicture.AdjustSIZE(section1, DRAWPicture.XminA(1), DRAWPicture.YminA(1), DRAWPicture.XmaxA(1), DRAWPicture.YmaxA(1))
                section1.Invalidate()
            End If
            DRAWPicture.key_code = 0
        End If
        is_Change_Data = True
    End Sub

    ''' <summary>
    ''' Recomputes key_code from the modifiers still held, which ends the Shift selection rectangle
    ''' once Shift is released.
    ''' </summary>
    Private Sub Jiemian_KeyUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyUp

        Dim shiftFlag As Integer = If(e.Shift = True, 1, 0)
        Dim altFlag As Integer = If(e.Alt = True, 4, 0)
        Dim ctrlFlag As Integer = If(e.Control = True, 2, 0)

        DRAWPicture.key_code = shiftFlag + altFlag + ctrlFlag

    End Sub

    ''' <summary>
    ''' Clears the point mark when focus leaves the form.
    ''' </summary>
    Private Sub jiemian_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Leave
        DRAWPicture.BZYDSHU = 0
    End Sub

    ''' <summary>
    ''' Same as the B key: opens the common-sections dialog.
    ''' </summary>
    Private Sub Command8_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Command8.Click
        Call Me.HotKey(20)
    End Sub
End Class
