' Builds the quadrilateral rows for one section, indexed ij, by sweeping the section's segments
' from left to right. The x of every segment end becomes a station. At each station the code finds
' the y values where segments cross it and opens or closes rows in SXZB(ij, row, 1 to 8): columns
' 1/2 and 7/8 hold corners at the station where a row starts, and columns 3/4 and 5/6 hold corners
' at the station where it ends. Which step runs depends on the crossing counts at this and earlier
' stations and on whether vertical segments bridge gaps between crossings, so that history is
' shifted forward at qq4 after each station. Afterwards SZXB_XY23C gets the stations and the final
' row count, which is also stored in JMK(ij).
Partial Module SolidEle

    ''' <summary>
    ''' Reads XIANSHU segments from JiemianTX(j, 1 to 4) as x1, y1, x2, y2 and writes rows of
    ''' SXZB(ij, ...) plus JMK(ij). The Boolean result is never assigned, so the caller always gets
    ''' the default False.
    ''' </summary>
    Function SectionWebFXL(ByVal ij As Int32) As Boolean
        Dim i As Int32
        Dim a As Double
        ' m collects the indexes of segments that lie vertically on the current station, and md
        ' counts them. md2 is the number of y values gathered in f1. md1 and md2 are reset for
        ' every station.
        Dim m(10) As Int32, md As Int32, md1 As Int32, md2 As Int32
        ' n1 and, later, md1 and n2 hold the index of a vertical segment at this station that
        ' bridges a particular gap between crossings. Zero means there is none.
        Dim j As Int32, n1 As Int32, n2 As Int32
        ' k keeps the nd value from two stations back. It is set at qq4 before nd is overwritten.
        Dim k As Int32
        ' n7 is the index of the last row touched in SXZB(ij, ...). It starts at 0 and ends as the
        ' row count.
        Dim n7 As Int32
        ' nd is the previous station's n2, that is, a vertical across a middle gap there.
        Dim nd As Int32
        ' n52 is the previous station's crossing count and n51 the count from the station before
        ' that. Both are shifted at qq4, and some branches overwrite them by hand.
        Dim n52 As Int32, n51 As Int32
        ' n6 is the previous station's n1: a vertical across that station's last gap.
        Dim n6 As Int32
        ' n9 is the previous station's md1: a vertical across that station's first gap.
        Dim n9 As Int32
        ' nd3 is only ever set to True within this call. Once set, it suppresses the three-row
        ' insert below and one of the closes in the three-crossing branch.
        Dim nd3 As Boolean
        ' Stations are stored from x(1). x(0) is never filled. nx counts the stored values.
        Dim x(500) As Double, nx As Int32 'n of section segments
        ' bz and x1 carry flags between stations about extra rows opened in a pass. tz is a step
        ' height used when a span is split evenly.
        Dim bz As Boolean, tz As Double, x1 As Boolean
        ' f1(1 to md2) holds the crossing ys at this station, and f1_1 is the copy from the
        ' previous station. f2 is a probe x between two stations.
        Dim f1(10) As Double, f2 As Double, f1_1(10) As Double
        ' k2 starts True in each pass through the non-three-crossing branch. It turns False when
        ' the n52 = 4 block below has already prepared row n7 + 1, so only the counter advances
        ' afterwards.
        Dim k2 As Boolean

        ' With On Error Resume Next a statement that raises is skipped and execution goes on.
        ' Input that would index past x(500), f1(10) or m(10) raises an exception instead of
        ' giving a partial outline. x takes two entries per section line, so more
        ' than 250 lines exceed it, and each vertical line at one position adds two values to f1.
        If 2 * XIANSHU > UBound(x) Then Throw New System.IndexOutOfRangeException()
        On Error Resume Next
        ' ReDim without Preserve drops any previous contents and leaves slots 0 to XIANSHU zeroed.
        ReDim adjugN(XIANSHU)
        ' Each segment adds the x of both its ends. j takes 0 and then 2, so columns 1 and 3 are
        ' read; a segment (2,5)-(8,5) adds 2 and 8.
        For i = 1 To XIANSHU
            j = 0
            Do While j <= 2
                nx = nx + 1
                x(nx) = JiemianTX(i, j + 1)
                j = j + 2
            Loop
        Next i
        '将剖面段水平线的xy排序
        paixu(0.009, nx, x)
        ' All history starts at zero, so at the first station every branch that needs n52 > 0 is
        ' skipped.
        n9 = 0 '试根据连接判别
        n6 = 0
        nd = 0
        n51 = 0
        n52 = 0
        n7 = 0
        bz = False
        '判断本楼层所在的各段，有4种情况，部分在本楼层，全在本楼层。
        For i = 1 To nx
            md1 = 0
            n1 = 0
            n2 = 0
            md2 = 0
            md = 0
            For j = 1 To XIANSHU
                ' A segment whose two ends both sit within 0.009 of the station counts as
                ' vertical. Both of its ys enter f1, and its index is saved in m for the gap tests
                ' below.
                If Math.Abs(JiemianTX(j, 1) - x(i)) < 0.009 And Math.Abs(JiemianTX(j, 3) - x(i)) < 0.009 Then
                    md = md + 1
                    m(md) = j
                    md2 = md2 + 1
                    f1(md2) = JiemianTX(j, 2)
                    md2 = md2 + 1
                    f1(md2) = JiemianTX(j, 4)
                ElseIf (JiemianTX(j, 1) - x(i)) * (JiemianTX(j, 3) - x(i)) <= 0 And Math.Abs(JiemianTX(j, 1) - JiemianTX(j, 3)) > 0.009 Then
                    md2 = md2 + 1
                    f1(md2) = JiemianTX(j, 2) + (x(i) - JiemianTX(j, 1)) / (JiemianTX(j, 3) - JiemianTX(j, 1)) * (JiemianTX(j, 4) - JiemianTX(j, 2))
                End If
            Next
            ' While Resume Next is active, writes past f1(10) or m(10) in the loop above are
            ' skipped, but md2 and md keep counting, so the overflow still shows here. Error
            ' trapping is switched off first so the Throw is not skipped too.
            If md2 > UBound(f1) Or md > UBound(m) Then
                On Error GoTo 0
                Throw New System.IndexOutOfRangeException()
            End If
            ' Later steps treat neighbouring entries of f1 as the edges of one gap, so the values
            ' are put in order by paixu_d before any use.
            paixu_d(0.009, md2, f1)
            '填补二级梁墙之间的空隙
            If i > 1 And i < nx And md2 = 2 And n52 = 2 Then
                ' f2 is the midpoint between the two stations. If any segment strictly crosses it,
                ' the code moves f2 below x(1) and uses that value as a flag that material
                ' continues between the stations.
                f2 = 0.5 * (x(i - 1) + x(i))
                For j = 1 To XIANSHU
                    If (JiemianTX(j, 1) - f2) * (JiemianTX(j, 3) - f2) < 0 Then
                        f2 = x(1) - 0.009
                        Exit For
                    End If
                Next
                ' Connected case: row n7 ends here at f1(1) and f1(2). Unless this is the last
                ' station, the next row is then filled by sbxqyjiaohuan1_3 from row n7.
                If f2 < x(1) Then
                    SXZB(ij, n7, 3) = x(i)
                    SXZB(ij, n7, 4) = f1(1)
                    SXZB(ij, n7, 5) = x(i)
                    SXZB(ij, n7, 6) = f1(2)
                    If i < nx Then
                        n7 = n7 + 1
                        sbxqyjiaohuan1_3(SXZB, ij, n7, SXZB, ij, n7 - 1)
                    End If
                Else
                    ' Gap case: nothing spans the midpoint, so row n7 is restarted at this station
                    ' by overwriting its start corners, and n7 does not advance.
                    SXZB(ij, n7, 1) = x(i)
                    SXZB(ij, n7, 2) = f1(1)
                    SXZB(ij, n7, 7) = x(i)
                    SXZB(ij, n7, 8) = f1(2)
                End If
                md2 = 2
            ElseIf i = 1 And md2 = 2 And md = 0 Then
                For j = 1 To md2
                    n7 = n7 + 1
                    SXZB(ij, n7, 1) = x(i)
                    SXZB(ij, n7, 2) = f1(j)
                    SXZB(ij, n7, 7) = x(i)
                    SXZB(ij, n7, 8) = f1(j)
                Next
                md2 = 4
            ElseIf i = nx And md2 = 2 And md = 0 Then
                ' When the previous two stations had 2 and then 4 crossings, rows n7-2 and n7 end
                ' at f1(1) and f1(2) respectively. Rows n7 and n7-1 then go to sbxqyjiaohuan2, and
                ' one row is dropped from the count.
                If n51 = 2 And n52 = 4 Then
                    SXZB(ij, n7 - 2, 3) = x(i)
                    SXZB(ij, n7 - 2, 4) = f1(1)
                    SXZB(ij, n7 - 2, 5) = x(i)
                    SXZB(ij, n7 - 2, 6) = f1(1)
                    SXZB(ij, n7, 3) = x(i)
                    SXZB(ij, n7, 4) = f1(2)
                    SXZB(ij, n7, 5) = x(i)
                    SXZB(ij, n7, 6) = f1(2)
                    sbxqyjiaohuan2(ij, n7, n7 - 1)
                    n7 = n7 - 1
                Else
                    ' Otherwise j = 1 ends row n7-1 at the point f1(1), and j = 2 ends row n7 at
                    ' the point f1(2).
                    For j = 1 To md2
                        SXZB(ij, n7 - 2 + j, 3) = x(i)
                        SXZB(ij, n7 - 2 + j, 4) = f1(j)
                        SXZB(ij, n7 - 2 + j, 5) = x(i)
                        SXZB(ij, n7 - 2 + j, 6) = f1(j)
                    Next
                End If
                ' Continue For skips qq4, and the loop ends because i = nx. With n52 cleared, the
                ' trims after the loop do not apply.
                n52 = 0
                Continue For
            Else
                ' This branch handles a single crossing at the station.
                If md2 = 1 Then
                    ' At the first station a row starts at one point. md2 is raised to 2 so the
                    ' next station sees a two-crossing predecessor.
                    If i = 1 Then
                        n7 = n7 + 1
                        SXZB(ij, n7, 1) = x(i)
                        SXZB(ij, n7, 2) = f1(1)
                        SXZB(ij, n7, 7) = x(i)
                        SXZB(ij, n7, 8) = f1(1)
                        md2 = 2
                        GoTo qq4
                    End If
                    ' At the last station, row n7 ends at the point. Continue For skips qq4, so
                    ' n52 keeps the previous station's count for the trims after the loop.
                    If i = nx Then
                        SXZB(ij, n7, 3) = x(i)
                        SXZB(ij, n7, 4) = f1(1)
                        SXZB(ij, n7, 5) = x(i)
                        SXZB(ij, n7, 6) = f1(1)
                        Continue For
                    End If
                End If
                If md2 = 2 Then
                    ' A previous single crossing means row n7 started at a point, and here it is
                    ' ended on the two crossings.
                    If n52 = 1 Then
                        SXZB(ij, n7, 3) = x(i)
                        SXZB(ij, n7, 4) = f1(1)
                        SXZB(ij, n7, 5) = x(i)
                        SXZB(ij, n7, 6) = f1(2)
                    End If
                    ' And binds tighter than Or, so this reads (n9 = 0 And n6 = 0 And n52 > 0) Or
                    ' n52 = 4.
                    If n9 = 0 And n6 = 0 And n52 > 0 Or n52 = 4 Then
                        ' This path covers a drop from four crossings to two where the previous
                        ' station had a vertical across its first or last gap.
                        If n52 = 4 And (n9 > 0 Or n6 > 0) Then
                            If n9 > 0 Or n6 > 0 Then
                                ' Here the vertical at the previous station bridged only its last
                                ' gap.
                                If n6 > 0 And n9 = 0 Then
                                    If i = nx Then
                                        If n6 > 0 Then
                                            ' k > 0 means a middle gap was bridged two stations
                                            ' back. In that case row n7-2, not n7-1, is ended here
                                            ' and one more row is dropped.
                                            If k > 0 Then
                                                SZXB_XYT(x, f1, ij, n7 - 2, 3, 5, i, 1)
                                                n7 = n7 - 1
                                            Else
                                                SZXB_XYT(x, f1, ij, n7 - 1, 3, 5, i, 1)
                                            End If
                                        Else
                                            SZXB_XYT(x, f1, ij, n7 - 1, 3, 5, i, 3)
                                        End If
                                        ' n52 is set by hand because Continue For bypasses qq4.
                                        ' The extra decrement removes the row opened for the
                                        ' following station, which does not exist.
                                        n52 = 2
                                        n7 = n7 - 1
                                        Continue For
                                    End If
                                    ' At an interior station, row n7-2 is ended here with the
                                    ' first two crossings.
                                    SZXB_XYT(x, f1, ij, n7 - 2, 3, 5, i, 1)
                                Else
                                    ' When the first gap was bridged, row n7-1 is ended here
                                    ' instead. Rows n7-2 and n7-1 are then passed to
                                    ' sbxqyjiaohuan2.
                                    SZXB_XYT(x, f1, ij, n7 - 1, 3, 5, i, 1)
                                    sbxqyjiaohuan2(ij, n7 - 2, n7 - 1)
                                End If
                                ' nd3 records this merge for the rest of the call, and the two
                                ' rows no longer in use are removed from the count.
                                nd3 = True
                                n7 = n7 - 2
                            End If
                        Else
                            If n7 > 3 And Not nd3 Then
                                ' The three-row insert applies after a 4 then 2 then 2 history,
                                ' when f1(1) lies more than 0.009 above row n7-3's column 6 and
                                ' f1(2) more than 0.009 below row n7-1's column 2.
                                If i < nx And n51 = 4 And n52 = 2 And f1(1) - 0.009 > SXZB(ij, n7 - 3, 6) And f1(2) + 0.009 < SXZB(ij, n7 - 1, 2) Then
                                    For j = 0 To 2
                                        ' Rows n7-3 to n7-1 are handed to sbxqyjiaohuan1_3
                                        ' pairwise with rows n7 to n7+2. Those three rows are then
                                        ' ended here: the first from f1(1), the last down to
                                        ' f1(2), and the middle one at its own start ys.
                                        sbxqyjiaohuan1_3(SXZB, ij, n7 + j, SXZB, ij, n7 - 3 + j)
                                    Next
                                    SXZB(ij, n7, 3) = x(i)
                                    SXZB(ij, n7, 4) = f1(1)
                                    SXZB(ij, n7, 5) = x(i)
                                    SXZB(ij, n7, 6) = SXZB(ij, n7, 8)
                                    n7 = n7 + 1
                                    SXZB(ij, n7, 3) = x(i)
                                    SXZB(ij, n7, 4) = SXZB(ij, n7, 2)
                                    SXZB(ij, n7, 5) = x(i)
                                    SXZB(ij, n7, 6) = SXZB(ij, n7, 8)
                                    n7 = n7 + 1
                                    SXZB(ij, n7, 3) = x(i)
                                    SXZB(ij, n7, 4) = SXZB(ij, n7, 2)
                                    SXZB(ij, n7, 5) = x(i)
                                    SXZB(ij, n7, 6) = f1(2)
                                    If i = nx Then Exit For
                                    n7 = n7 + 1
                                    ' A row is opened for the next station. n52 is forced to 4 so
                                    ' that qq4 copies 4 into n51 while n52 takes md2.
                                    SZXB_XYT(x, f1, ij, n7, 1, 7, i, 1)
                                    n52 = 4
                                    GoTo qq4
                                End If
                            End If
                            ' The span between the two crossings is split evenly over the last
                            ' n52-1 rows. Example: n52 = 3, f1(1) = 6, f1(2) = 0 gives tz = 3, so
                            ' row n7 ends at 3..0 and row n7-1 at 6..3. With n52 = 1 the loop runs
                            ' zero times.
                            tz = (f1(1) - f1(2)) / (n52 - 1)
                            For j = 1 To n52 - 1
                                SXZB(ij, n7 - j + 1, 3) = x(i)
                                SXZB(ij, n7 - j + 1, 4) = f1(2) + tz * j
                                SXZB(ij, n7 - j + 1, 5) = x(i)
                                SXZB(ij, n7 - j + 1, 6) = f1(2) + tz * (j - 1)
                            Next
                        End If
                    End If
                    '右侧2段第一个量跟随左侧的情况
                    If n52 = 3 And n9 > 0 Then
                        ' The tolerance grows with the station spacing: a spacing of 10 allows
                        ' 0.009 + 0.3 = 0.309. Within it, rows n7-1 and n7 end here at the
                        ' previous first-gap split, keeping their own start ys at the split.
                        If Math.Abs(f1_1(1) - f1(1)) < 0.009 + 0.03 * (x(i) - x(i - 1)) Then
                            SXZB(ij, n7 - 1, 3) = x(i)
                            SXZB(ij, n7 - 1, 4) = f1(1)
                            SXZB(ij, n7 - 1, 5) = x(i)
                            SXZB(ij, n7 - 1, 6) = SXZB(ij, n7 - 1, 8)
                            SXZB(ij, n7, 3) = x(i)
                            SXZB(ij, n7, 4) = SXZB(ij, n7, 2)
                            SXZB(ij, n7, 5) = x(i)
                            SXZB(ij, n7, 6) = f1(2)
                        Else
                            ' If the first crossing moved too far, row n7 is ended by SZXB_XYT
                            ' with f1 index 1. After a predecessor with more than two crossings,
                            ' rows n7 and n7-1 go to sbxqyjiaohuan2 and the count drops by one.
                            SZXB_XYT(x, f1, ij, n7, 3, 5, i, 1)
                            If n51 > 2 Then
                                sbxqyjiaohuan2(ij, n7, n7 - 1)
                                n7 = n7 - 1
                            End If
                        End If
                    End If
                    '连接状态判别
                    If n52 = 3 And n6 > 0 Then
                        ' When XianDuanYN accepts the previous third crossing, rows n7-1 and n7
                        ' end here on either side of the midpoint of f1(1) and f1(2); ys 6 and 0
                        ' split at 3.
                        If XianDuanYN(x(i), x(i - 1), f1_1(3)) Then
                            SXZB(ij, n7 - 1, 3) = x(i)
                            SXZB(ij, n7 - 1, 4) = f1(1)
                            SXZB(ij, n7 - 1, 5) = x(i)
                            SXZB(ij, n7 - 1, 6) = 0.5 * (f1(1) + f1(2))
                            SXZB(ij, n7, 3) = x(i)
                            SXZB(ij, n7, 4) = SXZB(ij, n7 - 1, 6)
                            SXZB(ij, n7, 5) = x(i)
                            SXZB(ij, n7, 6) = f1(2)
                            ' If row n7's column 8 is more than 0.009 from the previous third
                            ' crossing, its start corners are shifted: the old 7/8 becomes 1/2,
                            ' and 7/8 moves to that crossing at the previous station.
                            If Math.Abs(SXZB(ij, n7, 8) - f1_1(3)) > 0.009 Then
                                SXZB(ij, n7, 1) = SXZB(ij, n7, 7)
                                SXZB(ij, n7, 2) = SXZB(ij, n7, 8)
                                SXZB(ij, n7, 7) = x(i - 1)
                                SXZB(ij, n7, 8) = f1_1(3)
                            End If
                        Else
                            ' x1 set at an earlier station means an extra row was opened there, so
                            ' the count steps back before row n7 is ended.
                            If x1 Then n7 = n7 - 1
                            SZXB_XYT(x, f1, ij, n7, 3, 5, i, 1)
                        End If
                    End If
                    ' At the last station of the two-crossing case the trims after the loop are
                    ' skipped by jumping straight to qqw.
                    If i = nx Then GoTo qqw
                    If i < nx Then
                        ' The next row is opened at this station using SZXB_XYT on columns 1 and 7
                        ' with f1 index 1.
                        n7 = n7 + 1
                        SZXB_XYT(x, f1, ij, n7, 1, 7, i, 1)
                    ElseIf n52 = 3 And n6 > 0 Then
                        SXZB(ij, n7, 5) = x(i)
                        SXZB(ij, n7, 6) = f1_1(2)
                        SXZB(ij, n7 + 1, 1) = SXZB(ij, n7, 7)
                        SXZB(ij, n7 + 1, 2) = SXZB(ij, n7, 8)
                        SXZB(ij, n7 + 1, 3) = SXZB(ij, n7, 5)
                        SXZB(ij, n7 + 1, 4) = SXZB(ij, n7, 6)
                        n7 = n7 + 1
                        SXZB(ij, n7, 5) = x(i)
                        SXZB(ij, n7, 6) = f1(2)
                        SXZB(ij, n7, 7) = x(i - 1)
                        SXZB(ij, n7, 8) = f1_1(3)
                    End If
                Else
                    For j = 1 To md
                        ' a is the midpoint of a vertical segment. md1 is set when a lies strictly
                        ' within the first gap, n1 within the last gap, and n2 between f1(md2-1)
                        ' and f1(2). With md2 = 4, n2 is the middle gap; with md2 = 3 both bounds
                        ' are f1(2), the product is a square and n2 stays 0. If several verticals
                        ' match, the last one wins.
                        a = 0.5 * (JiemianTX(m(j), 2) + JiemianTX(m(j), 4))
                        If (a - f1(1)) * (a - f1(2)) < 0 Then md1 = m(j)
                        If (a - f1(md2 - 1)) * (a - f1(md2)) < 0 Then
                            n1 = m(j)
                        End If
                        If (a - f1(md2 - 1)) * (a - f1(2)) < 0 Then n2 = m(j)
                    Next
                    ' This branch handles three crossings after a station that had crossings.
                    If md2 = 3 And n52 > 0 Then
                        If n52 = 2 Then '梁墙先后的情况1
                            ' The previous station had two crossings and no vertical here bridges
                            ' either end gap.
                            If md1 = 0 And n1 = 0 Then
                                ' At the second station, when the first crossing is unchanged, row
                                ' n7 is ended here, a row is opened with f1 index 1, and a third
                                ' row starts at the single point f1(3). md2 = 4 makes the next
                                ' station see four.
                                If i = 2 And Math.Abs(f1_1(1) - f1(1)) < 0.009 Then
                                    '先相交后梁的情况
                                    SZXB_XYT(x, f1, ij, n7, 3, 5, i, 1)
                                    n7 = n7 + 1
                                    SZXB_XYT(x, f1, ij, n7, 1, 7, i, 1)
                                    n7 = n7 + 1
                                    SXZB(ij, n7, 1) = x(i)
                                    SXZB(ij, n7, 2) = f1(3)
                                    SXZB(ij, n7, 7) = x(i)
                                    SXZB(ij, n7, 8) = f1(3)
                                    md2 = 4
                                    GoTo qq4
                                ElseIf i = 2 And Math.Abs(f1_1(2) - f1(3)) < 0.009 Then
                                    '梁相交后墙的情况
                                    SZXB_XYT(x, f1, ij, n7, 3, 5, i, 2)
                                    n7 = n7 + 1
                                    SXZB(ij, n7, 1) = x(i)
                                    SXZB(ij, n7, 2) = f1(1)
                                    SXZB(ij, n7, 7) = x(i)
                                    SXZB(ij, n7, 8) = f1(1)
                                    n7 = n7 + 1
                                    SZXB_XYT(x, f1, ij, n7, 1, 7, i, 2)
                                    md2 = 4
                                    GoTo qq4
                                Else
                                    ' Otherwise row n7's start edge is halved: start ys 6 and 0
                                    ' become 6..3 for row n7 and 3..0 for row n7+1. Both rows end
                                    ' here with f1 indexes 1 and 2, and two rows are opened for
                                    ' the next station.
                                    SXZB(ij, n7 + 1, 7) = SXZB(ij, n7, 7)
                                    SXZB(ij, n7 + 1, 8) = SXZB(ij, n7, 8)
                                    SXZB(ij, n7, 8) = 0.5 * (SXZB(ij, n7, 2) + SXZB(ij, n7, 8))
                                    SXZB(ij, n7 + 1, 1) = SXZB(ij, n7, 7)
                                    SXZB(ij, n7 + 1, 2) = SXZB(ij, n7, 8)
                                    SZXB_XYT(x, f1, ij, n7, 3, 5, i, 1)
                                    SZXB_XYT(x, f1, ij, n7 + 1, 3, 5, i, 2)
                                    n7 = n7 + 2
                                    SZXB_XYT(x, f1, ij, n7, 1, 7, i, 1)
                                    n7 = n7 + 1
                                    SZXB_XYT(x, f1, ij, n7, 1, 7, i, 2)
                                End If
                            Else
                                '相交的情况且之前无墙
                                If md1 > 0 Then
                                    If Math.Abs(f1_1(1) - f1(1)) < 0.009 + 0.03 * (x(i) - x(i - 1)) Then
                                        ' Row n7+1 takes over row n7's lower start corner, and
                                        ' both rows then share (x(i-1), f1(2)). nd3 blocks a
                                        ' second close of row n7-1 in the n52 = 3 branch later.
                                        SXZB(ij, n7 + 1, 1) = x(i - 1)
                                        SXZB(ij, n7 + 1, 2) = f1(2)
                                        SXZB(ij, n7 + 1, 7) = SXZB(ij, n7, 7)
                                        SXZB(ij, n7 + 1, 8) = SXZB(ij, n7, 8)
                                        SZXB_XYT(x, f1, ij, n7 + 1, 3, 5, i, 2)
                                        SZXB_XYT(x, f1, ij, n7, 3, 5, i, 1)
                                        SXZB(ij, n7, 7) = x(i - 1)
                                        SXZB(ij, n7, 8) = f1(2)
                                        nd3 = True
                                        n7 = n7 + 1
                                    Else
                                        SZXB_XYT(x, f1, ij, n7, 3, 5, i, 2)
                                        n7 = n7 + 1
                                        SZXB_XYT(x, f1, ij, n7, 1, 7, i, 1)
                                    End If
                                    ' A second row is always opened with f1 index 2 in this
                                    ' branch.
                                    n7 = n7 + 1
                                    SZXB_XYT(x, f1, ij, n7, 1, 7, i, 2)
                                End If
                                ' n1 > 0 means a vertical here bridges the last gap.
                                If n1 > 0 Then
                                    ' When XianDuanYN accepts f1(3), row n7's start edge is split
                                    ' at the midpoint of the previous two crossings, and rows n7
                                    ' and n7+1 end on f1 indexes 1 and 2.
                                    If XianDuanYN(x(i - 1), x(i), f1(3)) Then
                                        SXZB(ij, n7 + 1, 1) = x(i - 1)
                                        SXZB(ij, n7 + 1, 2) = 0.5 * (f1_1(1) + f1_1(2))
                                        SXZB(ij, n7 + 1, 7) = x(i - 1)
                                        SXZB(ij, n7 + 1, 8) = SXZB(ij, n7, 8)
                                        SZXB_XYT(x, f1, ij, n7 + 1, 3, 5, i, 2)
                                        SZXB_XYT(x, f1, ij, n7, 3, 5, i, 1)
                                        SXZB(ij, n7, 7) = x(i - 1)
                                        SXZB(ij, n7, 8) = SXZB(ij, n7 + 1, 2)
                                        n7 = n7 + 1
                                    Else
                                        SZXB_XYT(x, f1, ij, n7, 3, 5, i, 1)
                                    End If
                                    n7 = n7 + 1
                                    SZXB_XYT(x, f1, ij, n7, 1, 7, i, 1)
                                    ' x1 tells the next station whether a second row was opened
                                    ' here.
                                    If f1_1(2) > f1(2) - 0.009 Then
                                        x1 = True
                                        n7 = n7 + 1
                                        SZXB_XYT(x, f1, ij, n7, 1, 7, i, 2)
                                    Else
                                        x1 = False
                                    End If
                                End If
                            End If
                        Else
                            k2 = True
                            If n52 = 3 Then
                                ' This reads (md1 = 0 And n1 = 0) Or (n9 = 0 And n6 = 0).
                                If md1 = 0 And n1 = 0 Or n9 = 0 And n6 = 0 Then
                                    '目的第1段与第2段相交
                                    If (i = nx - 1 And Math.Abs(f1_1(1) - f1(1)) < 0.009) Then
                                        ' At the station before the last, a matching first
                                        ' crossing ends rows n7-1 and n7 on f1 index 1 and the
                                        ' point f1(3), and one row is opened. md2 = 2 sets up the
                                        ' final two-crossing step.
                                        SZXB_XYT(x, f1, ij, n7 - 1, 3, 5, i, 1)
                                        SXZB(ij, n7, 3) = x(i)
                                        SXZB(ij, n7, 4) = f1(3)
                                        SXZB(ij, n7, 5) = x(i)
                                        SXZB(ij, n7, 6) = f1(3)
                                        n7 = n7 + 1
                                        SZXB_XYT(x, f1, ij, n7, 1, 7, i, 1)
                                        md2 = 2
                                        GoTo qq4
                                    ElseIf (i = nx - 1 And Math.Abs(f1_1(3) - f1(3)) < 0.009) Then
                                        ' This is the mirror of the case above, for a matching
                                        ' third crossing.
                                        SZXB_XYT(x, f1, ij, n7, 3, 5, i, 2)
                                        SXZB(ij, n7 - 1, 3) = x(i)
                                        SXZB(ij, n7 - 1, 4) = f1(1)
                                        SXZB(ij, n7 - 1, 5) = x(i)
                                        SXZB(ij, n7 - 1, 6) = f1(1)
                                        n7 = n7 + 1
                                        SZXB_XYT(x, f1, ij, n7, 1, 7, i, 2)
                                        md2 = 2
                                        GoTo qq4
                                    Else
                                        SZXB_XYT(x, f1, ij, n7 - 1, 3, 5, i, 1)
                                        SZXB_XYT(x, f1, ij, n7, 3, 5, i, 2)
                                    End If
                                End If
                                ' When a first-gap vertical persists across both stations, the top
                                ' rows end here; row n7-1 is skipped when nd3 shows it was already
                                ' ended.
                                If n9 > 0 And md1 > 0 Then
                                    If Not nd3 Then
                                        SZXB_XYT(x, f1, ij, n7 - 1, 3, 5, i, 1)
                                    End If
                                    SZXB_XYT(x, f1, ij, n7, 3, 5, i, 2)
                                End If
                                ' A persisting last-gap vertical ends two rows when x1 shows the
                                ' extra row exists. Otherwise one row is ended, rows n7+1 and n7
                                ' go to sbxqyjiaohuan1_3, and the count rises by one.
                                If n6 > 0 And n1 > 0 Then
                                    If x1 Then
                                        x1 = False
                                        SZXB_XYT(x, f1, ij, n7 - 1, 3, 5, i, 1)
                                        SZXB_XYT(x, f1, ij, n7, 3, 5, i, 2)
                                    Else
                                        SZXB_XYT(x, f1, ij, n7, 3, 5, i, 1)
                                        sbxqyjiaohuan1_3(SXZB, ij, n7 + 1, SXZB, ij, n7)
                                        n7 = n7 + 1
                                    End If
                                End If
                            End If
                            ' A predecessor with four crossings and no verticals ends rows n7-1
                            ' and n7 on f1 indexes 1 and 2.
                            If n52 = 4 And n9 = 0 And n6 = 0 And nd = 0 Then
                                SZXB_XYT(x, f1, ij, n7 - 1, 3, 5, i, 1)
                                SZXB_XYT(x, f1, ij, n7, 3, 5, i, 2)
                            End If
                            If n52 = 4 And md1 > 0 Then
                                ' Within the slope tolerance, row n7-2 is duplicated into n7+1 and
                                ' ended there, row n7-2's start is moved to n7+1's lower start
                                ' corner, and k2 notes that row n7+1 is already filled.
                                If Math.Abs(f1_1(1) - f1(1)) < 0.009 + 0.03 * (x(i) - x(i - 1)) Then
                                    SXZB(ij, n7 + 1, 1) = SXZB(ij, n7 - 2, 1)
                                    SXZB(ij, n7 + 1, 2) = SXZB(ij, n7 - 2, 2)
                                    SXZB(ij, n7 + 1, 7) = SXZB(ij, n7 - 2, 7)
                                    SXZB(ij, n7 + 1, 8) = f1(2)
                                    SZXB_XYT(x, f1, ij, n7 + 1, 3, 5, i, 1)
                                    SXZB(ij, n7 - 2, 1) = SXZB(ij, n7 + 1, 7)
                                    SXZB(ij, n7 - 2, 2) = SXZB(ij, n7 + 1, 8)
                                    k2 = False
                                End If
                                ' Rows n7-2 to n7 then end in sequence from f1(2) to f1(3). The
                                ' middle row keeps its own start ys.
                                SXZB(ij, n7 - 2, 3) = x(i)
                                SXZB(ij, n7 - 2, 4) = f1(2)
                                SXZB(ij, n7 - 2, 5) = x(i)
                                SXZB(ij, n7 - 2, 6) = SXZB(ij, n7 - 2, 8)
                                SXZB(ij, n7 - 1, 3) = x(i)
                                SXZB(ij, n7 - 1, 4) = SXZB(ij, n7 - 1, 2)
                                SXZB(ij, n7 - 1, 5) = x(i)
                                SXZB(ij, n7 - 1, 6) = SXZB(ij, n7 - 1, 8)
                                SXZB(ij, n7, 3) = x(i)
                                SXZB(ij, n7, 4) = SXZB(ij, n7 - 1, 8)
                                SXZB(ij, n7, 5) = x(i)
                                SXZB(ij, n7, 6) = f1(3)
                            End If
                            ' When the previous station had a middle-gap vertical and this one a
                            ' last-gap vertical, the three rows end from f1(1) down to f1(3).
                            If n52 = 4 And nd > 0 And n1 > 0 Then
                                SZXB_XYT(x, f1, ij, n7 - 2, 3, 5, i, 1)
                                SXZB(ij, n7 - 1, 3) = x(i)
                                SXZB(ij, n7 - 1, 4) = f1(2)
                                SXZB(ij, n7 - 1, 5) = x(i)
                                SXZB(ij, n7 - 1, 6) = SXZB(ij, n7 - 1, 8)
                                SXZB(ij, n7, 3) = x(i)
                                SXZB(ij, n7, 4) = SXZB(ij, n7, 2)
                                SXZB(ij, n7, 5) = x(i)
                                SXZB(ij, n7, 6) = f1(3)
                            End If
                            If n52 = 4 And nd > 0 And md1 = 0 And n1 = 0 Then
                                ' When the previous middle gap was bridged and nothing is bridged
                                ' here, f1(2) is compared with the midpoint of the previous middle
                                ' gap to decide which pair of rows divides the span between f1(1)
                                ' and f1(2).
                                If f1(2) < 0.5 * (f1_1(2) + f1_1(3)) Then
                                    SXZB(ij, n7 - 2, 3) = x(i)
                                    SXZB(ij, n7 - 2, 4) = f1(1)
                                    SXZB(ij, n7 - 2, 5) = x(i)
                                    SXZB(ij, n7 - 2, 6) = 0.5 * (f1(1) + f1(2))
                                    SXZB(ij, n7 - 1, 3) = x(i)
                                    SXZB(ij, n7 - 1, 4) = SXZB(ij, n7 - 2, 6)
                                    SXZB(ij, n7 - 1, 5) = x(i)
                                    SXZB(ij, n7 - 1, 6) = f1(2)
                                    SZXB_XYT(x, f1, ij, n7, 3, 5, i, 2)
                                Else
                                    SZXB_XYT(x, f1, ij, n7 - 2, 3, 5, i, 1)
                                    SXZB(ij, n7 - 1, 3) = x(i)
                                    SXZB(ij, n7 - 1, 4) = SXZB(ij, n7, 6)
                                    SXZB(ij, n7 - 1, 5) = x(i)
                                    SXZB(ij, n7 - 1, 6) = 0.5 * (f1(1) + f1(2))
                                    SXZB(ij, n7, 3) = x(i)
                                    SXZB(ij, n7, 4) = SXZB(ij, n7 - 1, 6)
                                    SXZB(ij, n7, 5) = x(i)
                                    SXZB(ij, n7, 6) = f1(2)
                                End If
                            End If
                            ' These steps open rows for the next station. How many depends on the
                            ' previous count and on which gaps were bridged.
                            If n52 = 3 And n1 > 0 Then
                                n7 = n7 + 1
                                SZXB_XYT(x, f1, ij, n7, 1, 7, i, 1)
                            Else
                                If n52 = 4 Then
                                    '本句为清理所加，写入前用1-7写可能会造成逻辑混乱，故采用直接加数的方法，已足29号测试
                                    If k2 Then
                                        n7 = n7 + 1
                                        SZXB_XYT(x, f1, ij, n7, 1, 7, i, 1)
                                    Else
                                        n7 = n7 + 1
                                    End If
                                End If
                                If n52 = 3 And (n9 > 0 Or md1 = 0 And n1 = 0) Then
                                    n7 = n7 + 1
                                    SZXB_XYT(x, f1, ij, n7, 1, 7, i, 1)
                                End If
                                ' Not applies only to the parenthesised test, so md1 > 0 alone is
                                ' enough to open the second row.
                                If Not (n52 = 4 And nd > 0 And n1 > 0) Or md1 > 0 Then
                                    n7 = n7 + 1
                                    SZXB_XYT(x, f1, ij, n7, 1, 7, i, 2)
                                End If
                            End If
                        End If
                    End If
                    ' This branch handles four crossings at the station.
                    If md2 = 4 Then
                        If n52 > 0 Then
                            If n52 = 2 Then
                                ' Coming from two crossings, the f1 index used for row n7 depends
                                ' on which end gap a vertical bridges here. bz records whether a
                                ' middle row must be opened.
                                If md1 > 0 Or n1 > 0 Then
                                    If md1 = 0 And n1 > 0 Then
                                        SZXB_XYT(x, f1, ij, n7, 3, 5, i, 1)
                                        bz = False
                                    End If
                                    If md1 > 0 And n1 = 0 Then
                                        SZXB_XYT(x, f1, ij, n7, 3, 5, i, 3)
                                        bz = False
                                    End If
                                    If md1 > 0 And n1 > 0 Then
                                        SZXB_XYT(x, f1, ij, n7, 3, 5, i, 2)
                                        bz = True
                                    End If
                                Else
                                    ' With no vertical, the previous edge is cut into three equal
                                    ' parts. Example: previous ys 9 and 0 give tz = 3 and rows
                                    ' starting 9..6, 6..3 and 3..0, ending at f1 pairs (1,2),
                                    ' (2,3) and (3,4).
                                    tz = (f1_1(1) - f1_1(2)) / 3
                                    For j = 0 To 2
                                        SXZB(ij, n7 + j, 1) = x(i - 1)
                                        SXZB(ij, n7 + j, 2) = f1_1(1) - j * tz
                                        SXZB(ij, n7 + j, 7) = x(i - 1)
                                        SXZB(ij, n7 + j, 8) = f1_1(1) - (j + 1) * tz
                                        SXZB(ij, n7 + j, 3) = x(i)
                                        SXZB(ij, n7 + j, 4) = f1(j + 1)
                                        SXZB(ij, n7 + j, 5) = x(i)
                                        SXZB(ij, n7 + j, 6) = f1(j + 2)
                                    Next
                                    n7 = n7 + 2
                                    bz = True
                                End If
                            End If
                            If n52 = 3 And n9 > 0 Then
                                ' Coming from three crossings with the previous first gap bridged,
                                ' the slope test decides whether row n7-1 ends alone at the top or
                                ' rows n7 to n7+2 are rebuilt to share the previous station's
                                ' f1(2) and f1(3) corners.
                                If Math.Abs(f1_1(1) - f1(1)) < 0.009 + 0.03 * (x(i) - x(i - 1)) Then
                                    SXZB(ij, n7 - 1, 3) = x(i)
                                    SXZB(ij, n7 - 1, 4) = f1(1)
                                    SXZB(ij, n7 - 1, 5) = x(i)
                                    SXZB(ij, n7 - 1, 6) = SXZB(ij, n7 - 1, 8)
                                    SXZB(ij, n7 + 1, 1) = x(i - 1)
                                    SXZB(ij, n7 + 1, 2) = f1(2)
                                    SXZB(ij, n7 + 1, 7) = x(i - 1)
                                    SXZB(ij, n7 + 1, 8) = f1(3)
                                    SZXB_XYT(x, f1, ij, n7 + 1, 3, 5, i, 2)
                                    SXZB(ij, n7 + 2, 1) = x(i - 1)
                                    SXZB(ij, n7 + 2, 2) = f1(3)
                                    SXZB(ij, n7 + 2, 7) = SXZB(ij, n7, 7)
                                    SXZB(ij, n7 + 2, 8) = SXZB(ij, n7, 8)
                                    SZXB_XYT(x, f1, ij, n7 + 2, 3, 5, i, 3)
                                    SXZB(ij, n7, 3) = x(i)
                                    SXZB(ij, n7, 4) = SXZB(ij, n7 - 1, 8)
                                    SXZB(ij, n7, 5) = x(i)
                                    SXZB(ij, n7, 6) = f1(2)
                                    SXZB(ij, n7, 7) = x(i - 1)
                                    SXZB(ij, n7, 8) = f1(2)
                                    n7 = n7 + 2
                                    bz = False
                                    x1 = True
                                Else
                                    SXZB(ij, n7 + 2, 1) = x(i - 1)
                                    SXZB(ij, n7 + 2, 2) = f1(3)
                                    SXZB(ij, n7 + 2, 7) = SXZB(ij, n7, 7)
                                    SXZB(ij, n7 + 2, 8) = SXZB(ij, n7, 8)
                                    SZXB_XYT(x, f1, ij, n7 + 2, 3, 5, i, 3)
                                    SXZB(ij, n7 + 1, 1) = x(i - 1)
                                    SXZB(ij, n7 + 1, 2) = f1(2)
                                    SXZB(ij, n7 + 1, 7) = x(i - 1)
                                    SXZB(ij, n7 + 1, 8) = f1(3)
                                    SZXB_XYT(x, f1, ij, n7 + 1, 3, 5, i, 2)
                                    SZXB_XYT(x, f1, ij, n7, 3, 5, i, 1)
                                    SXZB(ij, n7, 7) = x(i - 1)
                                    SXZB(ij, n7, 8) = f1(2)
                                    n7 = n7 + 2
                                    bz = False
                                End If
                            End If
                            If n52 = 3 And n6 > 0 Then
                                ' Coming from three crossings with the previous last gap bridged,
                                ' row n7-1 ends on f1(1)..f1(2), and rows n7 and n7+1 are
                                ' rearranged through sbxqyjiaohuan1_7 to end on f1(3) and f1(4).
                                SXZB(ij, n7 - 1, 3) = x(i)
                                SXZB(ij, n7 - 1, 4) = f1(1)
                                SXZB(ij, n7 - 1, 5) = x(i)
                                SXZB(ij, n7 - 1, 6) = f1(2)
                                sbxqyjiaohuan1_7(SXZB, ij, n7, SXZB, ij, n7 - 1)
                                SXZB(ij, n7 + 1, 7) = SXZB(ij, n7, 7)
                                SXZB(ij, n7 + 1, 8) = SXZB(ij, n7, 8)
                                SXZB(ij, n7 + 1, 5) = x(i)
                                SXZB(ij, n7 + 1, 6) = f1(4)
                                SXZB(ij, n7, 5) = x(i)
                                SXZB(ij, n7, 6) = f1(3)
                                SXZB(ij, n7, 7) = x(i - 1)
                                SXZB(ij, n7, 8) = f1(3)
                                sbxqyjiaohuan1_7(SXZB, ij, n7 + 1, SXZB, ij, n7)
                                n7 = n7 + 1
                            End If
                            If n52 = 3 And n9 = 0 And n6 = 0 Then
                                ' With no verticals before, a middle vertical here (n2) inserts a
                                ' row. f1_1(2) against the midpoint of f1(2) and f1(3) picks which
                                ' start corner the inserted row shares.
                                If n2 > 0 Then
                                    n7 = n7 + 1
                                    sbxqyjiaohuan2(ij, n7, n7 - 1)
                                    If f1_1(2) < 0.5 * (f1(2) + f1(3)) Then
                                        SXZB(ij, n7 - 1, 1) = x(i - 1)
                                        SXZB(ij, n7 - 1, 2) = 0.5 * (f1_1(1) + f1_1(2))
                                        SXZB(ij, n7 - 2, 8) = SXZB(ij, n7 - 1, 2)
                                        sbxqyjiaohuan5_3(SXZB, ij, n7 - 1, SXZB, ij, n7)
                                    Else
                                        SXZB(ij, n7 - 1, 7) = x(i - 1)
                                        SXZB(ij, n7 - 1, 8) = 0.5 * (f1_1(2) + f1_1(3))
                                        sbxqyjiaohuan1_1(SXZB, ij, n7 - 1, SXZB, ij, n7)
                                        SXZB(ij, n7, 2) = SXZB(ij, n7 - 1, 8)
                                    End If
                                    SZXB_XYT(x, f1, ij, n7, 3, 5, i, 3)
                                    SZXB_XYT(x, f1, ij, n7 - 1, 3, 5, i, 2)
                                    SZXB_XYT(x, f1, ij, n7 - 2, 3, 5, i, 1)
                                    bz = True
                                Else
                                    SZXB_XYT(x, f1, ij, n7 - 1, 3, 5, i, 1)
                                    SZXB_XYT(x, f1, ij, n7, 3, 5, i, 3)
                                End If
                            End If
                            If n52 > 3 Then
                                ' From four crossings, bz decides whether all three rows end here
                                ' or one row is merged away through sbxqyjiaohuan2.
                                If n52 = 4 And n2 > 0 And nd > 0 Then
                                    If bz Then
                                        SZXB_XYT(x, f1, ij, n7 - 2, 3, 5, i, 1)
                                        SZXB_XYT(x, f1, ij, n7 - 1, 3, 5, i, 2)
                                        SZXB_XYT(x, f1, ij, n7, 3, 5, i, 3)
                                        bz = False
                                    Else
                                        If n51 = 2 Then
                                            SZXB_XYT(x, f1, ij, n7 - 2, 3, 5, i, 1)
                                            SZXB_XYT(x, f1, ij, n7, 3, 5, i, 3)
                                            sbxqyjiaohuan2(ij, n7, n7 - 1)
                                            n7 = n7 - 1
                                        Else
                                            SZXB_XYT(x, f1, ij, n7 - 1, 3, 5, i, 1)
                                            SZXB_XYT(x, f1, ij, n7, 3, 5, i, 3)
                                        End If
                                        bz = True
                                    End If
                                ElseIf n52 = 4 And (n9 > 0 Or n6 > 0) And n2 = 0 Then
                                    If n9 > 0 And n6 = 0 Then
                                        If md1 > 0 Then
                                            SZXB_XYT(x, f1, ij, n7, 3, 5, i, 3)
                                            sbxqyjiaohuan2(ij, n7, n7 - 2)
                                            n7 = n7 - 2
                                        Else
                                            SZXB_XYT(x, f1, ij, n7, 3, 5, i, 2)
                                        End If
                                    End If
                                    If nd = 0 And n6 > 0 Then
                                        SZXB_XYT(x, f1, ij, n7 - 1, 3, 5, i, 1)
                                        SZXB_XYT(x, f1, ij, n7, 3, 5, i, 3)
                                    End If
                                    If n9 > 0 And n6 > 0 Then
                                        SZXB_XYT(x, f1, ij, n7 - 2, 3, 5, i, 1)
                                        SZXB_XYT(x, f1, ij, n7 - 1, 3, 5, i, 2)
                                        SZXB_XYT(x, f1, ij, n7, 3, 5, i, 3)
                                    End If
                                Else
                                    ' From the third station on, the branch is picked from the
                                    ' history flags. Before that, row n7-1 simply ends with f1
                                    ' index 1.
                                    If i > 2 Then
                                        If n52 = 5 And n9 > 0 And SXZB(ij, n7 - 2, 2) > f1(1) - 0.009 Then
                                            SXZB(ij, n7 - 2, 3) = x(i)
                                            SXZB(ij, n7 - 2, 4) = f1(1)
                                            SXZB(ij, n7 - 2, 5) = x(i)
                                            SXZB(ij, n7 - 2, 6) = SXZB(ij, n7 - 2, 8)
                                            SXZB(ij, n7 - 1, 3) = x(i)
                                            SXZB(ij, n7 - 1, 4) = SXZB(ij, n7 - 2, 6)
                                            SXZB(ij, n7 - 1, 5) = x(i)
                                            SXZB(ij, n7 - 1, 6) = f1(2)
                                            bz = False
                                        ElseIf n52 = 4 And nd > 0 And md1 = 0 And n1 = 0 Then
                                            If n51 = 3 And Not bz Then
                                                SZXB_XYT(x, f1, ij, n7 - 1, 3, 5, i, 1)
                                                SZXB_XYT(x, f1, ij, n7, 3, 5, i, 3)
                                            Else
                                                SZXB_XYT(x, f1, ij, n7 - 2, 3, 5, i, 1)
                                                SZXB_XYT(x, f1, ij, n7, 3, 5, i, 3)
                                                sbxqyjiaohuan2(ij, n7, n7 - 1)
                                                n7 = n7 - 1
                                                x1 = True
                                            End If
                                            bz = False
                                        ElseIf n52 = 4 And nd = 0 And md1 = 0 And n1 = 0 Then
                                            If n2 > 0 And n9 > 0 Then
                                                SZXB_XYT(x, f1, ij, n7 - 2, 3, 5, i, 1)
                                                SZXB_XYT(x, f1, ij, n7, 3, 5, i, 3)
                                                sbxqyjiaohuan2(ij, n7, n7 - 1)
                                                n7 = n7 - 1
                                            Else
                                                SZXB_XYT(x, f1, ij, n7 - 1, 3, 5, i, 1)
                                                SZXB_XYT(x, f1, ij, n7, 3, 5, i, 3)
                                            End If
                                        ElseIf n52 = 4 And nd > 0 And (md1 > 0 Or n1 > 0) Then
                                            SZXB_XYT(x, f1, ij, n7 - 2, 3, 5, i, 1)
                                            SZXB_XYT(x, f1, ij, n7, 3, 5, i, 3)
                                            sbxqyjiaohuan2(ij, n7, n7 - 1)
                                            n7 = n7 - 1
                                        Else
                                            SZXB_XYT(x, f1, ij, n7 - 1, 3, 5, i, 1)
                                        End If
                                    Else
                                        SZXB_XYT(x, f1, ij, n7 - 1, 3, 5, i, 1)
                                    End If
                                    ' This reads Not ((n52 = 4 And n1 > 0 And n6 > 0) Or (n52 = 4
                                    ' And nd > 0 And md1 = 0 And n1 = 0)). When it is false, the
                                    ' count drops unless x1 shows the extra row was kept.
                                    If Not (n52 = 4 And n1 > 0 And n6 > 0 Or n52 = 4 And nd > 0 And md1 = 0 And n1 = 0) Then
                                        SZXB_XYT(x, f1, ij, n7, 3, 5, i, 3)
                                    ElseIf Not x1 Then
                                        n7 = n7 - 1
                                    End If
                                End If
                            End If
                        End If
                        ' When only the first gap is bridged after two crossings, one row is
                        ' opened with f1 index 2. Otherwise rows with indexes 1 and 3 are opened,
                        ' plus index 2 when the test below holds.
                        If md2 = 4 And md1 > 0 And n1 = 0 And n52 = 2 Then
                            n7 = n7 + 1
                            SZXB_XYT(x, f1, ij, n7, 1, 7, i, 2)
                        Else
                            n7 = n7 + 1
                            SZXB_XYT(x, f1, ij, n7, 1, 7, i, 1)
                            ' This reads bz Or (n52 > 3 And n2 > 0) Or (n52 = 4 And md1 > 0) Or
                            ' (n52 = 4 And n2 > 0 And i < 3).
                            If bz Or n52 > 3 And n2 > 0 Or n52 = 4 And md1 > 0 Or n52 = 4 And n2 > 0 And i < 3 Then
                                n7 = n7 + 1
                                SZXB_XYT(x, f1, ij, n7, 1, 7, i, 2)
                                bz = True
                            End If
                            n7 = n7 + 1
                            SZXB_XYT(x, f1, ij, n7, 1, 7, i, 3)
                        End If
                    End If
                    ' This branch handles five crossings after four, with a first-gap vertical
                    ' here.
                    If n52 = 4 And md2 = 5 And md1 > 0 Then
                        ' If row n7-1 starts more than 0.009 below f1(1), the existing rows end on
                        ' f1 indexes 2 and 4 and new rows are opened. Otherwise row n7 is
                        ' duplicated and split so that rows end on indexes 1, 2 and 4.
                        If SXZB(ij, n7 - 1, 2) < f1(1) - 0.009 Then
                            If nd > 0 Then
                                SZXB_XYT(x, f1, ij, n7 - 2, 3, 5, i, 2)
                                SZXB_XYT(x, f1, ij, n7, 3, 5, i, 4)
                                sbxqyjiaohuan2(ij, n7, n7 - 1)
                                SZXB_XYT(x, f1, ij, n7, 1, 7, i, 1)
                                n7 = n7 + 1
                                SZXB_XYT(x, f1, ij, n7, 1, 7, i, 2)
                                n7 = n7 + 1
                                SZXB_XYT(x, f1, ij, n7, 1, 7, i, 4)
                            Else
                                SZXB_XYT(x, f1, ij, n7 - 1, 3, 5, i, 2)
                                SZXB_XYT(x, f1, ij, n7, 3, 5, i, 4)
                                For j = 1 To 2
                                    SZXB_XYT(x, f1, ij, n7 + j, 1, 7, i, j)
                                Next
                                n7 = n7 + 3
                            End If
                        Else
                            SXZB(ij, n7 + 1, 1) = SXZB(ij, n7, 1)
                            SXZB(ij, n7 + 1, 2) = SXZB(ij, n7, 2)
                            SXZB(ij, n7 + 1, 7) = SXZB(ij, n7, 7)
                            SXZB(ij, n7 + 1, 8) = SXZB(ij, n7, 8)
                            SZXB_XYT(x, f1, ij, n7 + 1, 3, 5, i, 4)
                            SXZB(ij, n7, 7) = SXZB(ij, n7 - 1, 7)
                            SXZB(ij, n7, 8) = SXZB(ij, n7 - 1, 8)
                            SZXB_XYT(x, f1, ij, n7 - 1, 3, 5, i, 1)
                            SXZB(ij, n7 - 1, 7) = x(i - 1)
                            SXZB(ij, n7 - 1, 8) = f1(2)
                            SXZB(ij, n7, 1) = SXZB(ij, n7 - 1, 7)
                            SXZB(ij, n7, 2) = SXZB(ij, n7 - 1, 8)
                            SZXB_XYT(x, f1, ij, n7, 3, 5, i, 2)
                            n7 = n7 + 2
                            SZXB_XYT(x, f1, ij, n7, 1, 7, i, 2)
                            n7 = n7 + 1
                        End If
                        SZXB_XYT(x, f1, ij, n7, 1, 7, i, 4)
                    End If
                    If n52 = 5 And n9 > 0 And md2 = 5 And md1 > 0 Then
                        For j = 2 To 1 Step -1
                            ' j = 2 ends row n7-2 with f1 index 1, and j = 1 ends row n7-1 with
                            ' index 2.
                            SZXB_XYT(x, f1, ij, n7 - j, 3, 5, i, 2 - j + 1)
                        Next
                        SZXB_XYT(x, f1, ij, n7, 3, 5, i, 4)
                        n7 = n7 + 1
                        SZXB_XYT(x, f1, ij, n7, 1, 7, i, 2)
                        n7 = n7 + 1
                        SZXB_XYT(x, f1, ij, n7, 1, 7, i, 4)
                    End If
                End If
            End If
' Reached by falling through or by GoTo; paths that use Continue For skip it. The order matters:
' n51 must read n52, and k must read nd, before those are overwritten.
qq4:
            n51 = n52
            n52 = md2
            k = nd
            n9 = md1
            n6 = n1
            nd = n2
            ' Only md2 values are copied. Entries above md2 keep ys from older stations.
            For j = 1 To md2
                f1_1(j) = f1(j)
            Next j
        Next
        ' Rows opened at the last station for a following one are dropped from the count: two
        ' rows, and one more when n9 > 0.
        If n52 = 4 Then
            n7 = n7 - 2
        End If
        If n52 = 4 And n9 > 0 Then
            n7 = n7 - 1 '说明最后1段为0
        End If
' The last station of the two-crossing case jumps here with n7 unchanged.
qqw:
        ' SZXB_XY23C receives the stations, their count and the final row count.
        SZXB_XY23C(x, ij, nx, n7)
        ' JMK(ij) keeps the number of rows built for this section.
        JMK(ij) = n7
    End Function

End Module
