' Builds the four-corner row table SXZB for member ij from the outline segments in JiemianTX. The
' x values of all segment ends (columns 1 and 3) become stations. At each station the heights
' where segments meet it (columns 2 and 4, interpolated) are collected and sorted into zd3. A row
' is opened at one station by writing its corner columns 1, 2, 7 and 8, and closed at a later
' station by writing columns 3 to 6, either directly or through SZXB_XYT. Which rows are closed,
' split or reopened depends on five things: the crossing count now (xian), at the two previous
' stations (p4, p3), and which gaps between crossings hold a vertical segment now (i1, i2, i3) and
' at the previous station (qi1, qi2, qi3). The final row count n24 goes to SZXB_XY23C and JMK(ij).
Partial Module SolidEle3D
    '处理变截面工字组合梁

    Public Function SectionWebFXL(ByVal ij As Integer) As Boolean
        'ij:正在计算的构件号
        Dim jd, kong23 As Integer
        ' jsi is set True only in the two-crossing branches below and is never cleared within a
        ' call. Once set, it turns off the three-row regrouping tried when n24 > 3 for every later
        ' station. su1 and su2 carry one-step hints between branches: su1 across stations, su2
        ' within the current station.
        Dim jsi, su1 As Boolean
        ' Holds the midpoint between the previous and current station. It is pushed below zd1(1)
        ' as a marker once any segment is found strictly spanning that midpoint.
        Dim tjian As Single
        ' p3 and p4 hold the crossing counts of stations j-2 and j-1, and xian holds the count at
        ' station j. n24 is the index of the last row written; openings increment it before
        ' writing, so the first opened row is row 1.
        Dim i, j, p3, xian, n24, p4 As Integer
        ' Segment numbers of the vertical segments lying on the current station, filled from index
        ' 1 up to kong12.
        Dim xh(10) As Integer
        ' jj takes the values 0 and 2 so that columns 1 and 3 of each segment are read. kong12
        ' counts vertical segments at the station. i1, i2 and i3 are vertical segments found in
        ' particular gaps of zd3.
        Dim jj, kong12, i1, i2, i3 As Integer
        ' Set when a four-crossing station is split into three closed rows or gets a middle row.
        ' It is read at the next four-crossing station to choose which rows to close and whether
        ' to open the extra middle row.
        Dim jsi4 As Boolean
        ' Copies of i1, i2 and i3 from the previous station that reached label 10. They tell the
        ' current station which gap previously held a vertical segment.
        Dim qi1, qi2, qi3 As Integer
        ' Starts True in every station handled by the p4 >= 3 branch. It is cleared only when row
        ' n24+1 has already been opened and closed there, so the later opening step must not write
        ' it again.
        Dim su2 As Boolean
        ' Station list: two entries per segment before sorting, indices 1 to jd, with index 0
        ' never written.
        Dim zd1(500) As Single
        ' ggc is the centre height of a vertical segment. yq is a height step used to share a span
        ' equally among rows.
        Dim ggc, yq As Single
        ' Crossing heights at the current station, indices 1 to xian.
        Dim zd3(10) As Single
        ' Crossing heights of the previous station that reached label 10. Later tests compare the
        ' current zd3 against them.
        Dim yq1(10) As Single
        ' A run-time error, such as an index past zd3(10), xh(10) or zd1(500), or zd3(xian -
        ' 1) when no segment meets a station, is skipped and execution goes on with the next
        ' statement. Input that would index past zd1(500), zd3(10) or xh(10) raises an exception
        ' instead of giving a partial table. The function name is never assigned, so it always
        ' returns False; results are only in SXZB and JMK.
        If 2 * XIANSHU > UBound(zd1) Then Throw New System.IndexOutOfRangeException()
        On Error Resume Next
        ' Re-creates adjugN with indices 0 to XIANSHU. ReDim without Preserve leaves every element
        ' at its default.
        ReDim adjugN(XIANSHU)
        '取有关x值，按大小排序，消除重复点
        For i = 1 To XIANSHU
            For jj = 0 To 2 Step 2
                jd = jd + 1
                zd1(jd) = JiemianTX(i, jj + 1)
            Next jj
        Next i
        ' Sorts and thins the stations with tolerance 0.005. Later steps rely on ascending order:
        ' they use zd1(j) - zd1(j-1) as a station spacing and zd1(1) - 0.005 as a value below
        ' every station.
        paixu(0.005, jd, zd1)
        ' All previous-station state starts at zero, so the first station is handled as having
        ' nothing before it.
        qi1 = 0
        qi2 = 0
        qi3 = 0
        p3 = 0
        p4 = 0
        n24 = 0
        jsi4 = False

        ' Each pass looks at one station: it gathers crossings, decides how to close open rows and
        ' open new ones, then shifts state at label 10 unless it leaves early.
        For j = 1 To jd
            ' The gap markers and counts are per station and must start empty, because the scan
            ' below only ever raises them.
            i1 = 0
            i2 = 0
            i3 = 0
            xian = 0
            kong12 = 0
            For i = 1 To XIANSHU
                ' Both x values lie within 0.005 of the station, so the segment stands on the
                ' station. Its two end heights both enter zd3, and xian rises by two for it.
                If Math.Abs(JiemianTX(i, 1) - zd1(j)) < 0.005F And Math.Abs(JiemianTX(i, 3) - zd1(j)) < 0.005F Then
                    kong12 = kong12 + 1
                    xh(kong12) = i '记录h1,h2等于zd1(j)的截面行号
                    xian = xian + 1
                    zd3(xian) = JiemianTX(i, 2)
                    xian = xian + 1
                    zd3(xian) = JiemianTX(i, 4)
                Else
                    ' The product is zero or negative when the station lies between the two ends,
                    ' ends included. Segments whose x values differ by no more than 0.005 are left
                    ' out here, so the division below never uses a near-zero width.
                    If (JiemianTX(i, 1) - zd1(j)) * (JiemianTX(i, 3) - zd1(j)) <= 0 And Math.Abs(JiemianTX(i, 1) - JiemianTX(i, 3)) > 0.005F Then
                        xian = xian + 1
                        ' Linear interpolation along the segment. For a segment from (0, 10) to
                        ' (4, 2) at station 1: 10 + (1 - 0) / (4 - 0) * (2 - 10) = 8.
                        zd3(xian) = JiemianTX(i, 2) + (zd1(j) - JiemianTX(i, 1)) / (JiemianTX(i, 3) - JiemianTX(i, 1)) * (JiemianTX(i, 4) - JiemianTX(i, 2))
                    End If
                End If
            Next i
            ' The counters are checked after the scan because On Error Resume Next would have
            ' skipped the out-of-range writes silently.
            If xian > UBound(zd3) Or kong12 > UBound(xh) Then
                ' Error trapping is switched off first; otherwise Resume Next would also swallow
                ' the Throw and execution would carry on with a short zd3.
                On Error GoTo 0
                Throw New System.IndexOutOfRangeException()
            End If
            ' Sorts the crossing heights with the same 0.005 tolerance used for the stations.
            ' Every branch below assumes zd3(1) and zd3(xian) are the outermost heights.
            paixu_d(0.005, xian, zd3)
            '从上向下赋点
            If j > 1 And j < jd And xian = 2 And p4 = 2 Then
                ' The midpoint between the two stations is tested, rather than either station, so
                ' that only segments crossing the span between them count.
                tjian = 0.5 * (zd1(j - 1) + zd1(j))
                For i = 1 To XIANSHU
                    If (JiemianTX(i, 1) - tjian) * (JiemianTX(i, 3) - tjian) < 0 Then
                        ' Drops tjian below every station so the test after the loop can tell that
                        ' some segment crossed the midpoint.
                        tjian = zd1(1) - 0.005F
                        Exit For
                    End If
                Next i
                ' When a segment crossed the midpoint, the open row is closed here and a new one
                ' is started.
                If tjian < zd1(1) Then '交于腹板
                    ' Closes row n24 with the two current heights as its far corners.
                    SXZB(ij, n24, 3) = zd1(j)
                    SXZB(ij, n24, 4) = zd3(1)
                    SXZB(ij, n24, 5) = zd1(j)
                    SXZB(ij, n24, 6) = zd3(2)
                    If (j < jd) Then
                        ' The new row index is reserved, and sbxqyjiaohuan1_3 receives it as the
                        ' first row and the just-closed row as the second.
                        n24 = n24 + 1
                        sbxqyjiaohuan1_3(SXZB, ij, n24, SXZB, ij, n24 - 1)
                    End If
                Else
                    ' When no segment crossed the midpoint, row n24 is not closed. Its opening
                    ' corners are moved to this station, and the opening from the previous station
                    ' is overwritten.
                    SXZB(ij, n24, 1) = zd1(j)
                    SXZB(ij, n24, 2) = zd3(1)
                    SXZB(ij, n24, 7) = zd1(j)
                    SXZB(ij, n24, 8) = zd3(2)
                End If
                xian = 2
            Else
                ' At the first station with two crossings and no vertical segment, two rows are
                ' opened. Each one has both opening corners on the same point.
                If j = 1 And xian = 2 And kong12 = 0 Then
                    For i = 1 To 2
                        n24 = n24 + 1
                        SXZB(ij, n24, 1) = zd1(j)
                        SXZB(ij, n24, 2) = zd3(i)
                        SXZB(ij, n24, 7) = zd1(j)
                        SXZB(ij, n24, 8) = zd3(i)
                    Next i
                    ' Setting xian to 4 makes label 10 record p4 = 4. The next station then takes
                    ' the four-crossing paths with the two rows just opened.
                    xian = 4
                Else
                    ' Handles the last station when it has two crossings and no vertical segment:
                    ' open rows are closed and the pass ends.
                    If j = jd And xian = 2 And kong12 = 0 Then
                        ' Applies when the station before the previous one had two crossings and
                        ' the previous one four.
                        If p3 = 2 And p4 = 4 Then
                            ' Rows n24-2 and n24 each close onto a single point, zd3(1) and zd3(2)
                            ' respectively.
                            SXZB(ij, n24 - 2, 3) = zd1(j)
                            SXZB(ij, n24 - 2, 4) = zd3(1)
                            SXZB(ij, n24 - 2, 5) = zd1(j)
                            SXZB(ij, n24 - 2, 6) = zd3(1)
                            SXZB(ij, n24, 3) = zd1(j)
                            SXZB(ij, n24, 4) = zd3(2)
                            SXZB(ij, n24, 5) = zd1(j)
                            SXZB(ij, n24, 6) = zd3(2)
                            ' sbxqyjiaohuan2 gets rows n24 and n24-1 before the count drops by
                            ' one.
                            sbxqyjiaohuan2(ij, n24, n24 - 1)
                            n24 = n24 - 1
                        Else
                            ' Otherwise the last two rows are closed. Row n24-1 collapses onto
                            ' zd3(1) and row n24 onto zd3(2).
                            For i = 1 To 2
                                SXZB(ij, n24 - 2 + i, 3) = zd1(j)
                                SXZB(ij, n24 - 2 + i, 4) = zd3(i)
                                SXZB(ij, n24 - 2 + i, 5) = zd1(j)
                                SXZB(ij, n24 - 2 + i, 6) = zd3(i)
                            Next i
                        End If
                        ' p4 is zeroed and the pass skips label 10. Since j = jd the loop then
                        ' ends, and neither after-loop trim (both need p4 = 4) applies.
                        p4 = 0
                        Continue For
                    Else
                        ' A single crossing at this station.
                        If xian = 1 Then
                            ' At the first station, or after another single crossing, a new row is
                            ' opened with both opening corners on that one point.
                            If j = 1 Or p4 = 1 Then
                                n24 = n24 + 1
                                SXZB(ij, n24, 1) = zd1(j)
                                SXZB(ij, n24, 2) = zd3(1)
                                SXZB(ij, n24, 7) = zd1(j)
                                SXZB(ij, n24, 8) = zd3(1)
                                ' Jumps to label 10 so the new row is recorded and none of the
                                ' multi-crossing handling runs.
                                GoTo 10
                            Else
                                ' After two crossings, row n24 is closed onto the single point.
                                ' Execution then falls through to the gap scan and reaches label
                                ' 10 with xian = 1.
                                If p4 = 2 Then
                                    SXZB(ij, n24, 3) = zd1(j)
                                    SXZB(ij, n24, 4) = zd3(1)
                                    SXZB(ij, n24, 5) = zd1(j)
                                    SXZB(ij, n24, 6) = zd3(1)
                                Else
                                    ' After three or more crossings, the count steps back one row
                                    ' and that row is closed onto the single point.
                                    n24 = n24 - 1
                                    SXZB(ij, n24, 3) = zd1(j)
                                    SXZB(ij, n24, 4) = zd3(1)
                                    SXZB(ij, n24, 5) = zd1(j)
                                    SXZB(ij, n24, 6) = zd3(1)
                                    ' Calls sbxqyjiaohuan1_1 on rows n24 and n24+1 when the point
                                    ' lies nearer the third or fourth old crossing than the first.
                                    ' Example: zd3(1) = 5, yq1(1) = 9, yq1(3) = 6, p4 = 3 gives
                                    ' |5-9| = 4 > |5-6| = 1, so the call is made.
                                    If (p4 = 3 And Math.Abs(zd3(1) - yq1(1)) > Math.Abs(zd3(1) - yq1(3))) Or (p4 = 4 And Math.Abs(zd3(1) - yq1(1)) > Math.Abs(zd3(1) - yq1(4))) Then
                                        sbxqyjiaohuan1_1(SXZB, ij, n24, SXZB, ij, n24 + 1)
                                    End If
                                    ' Skipping label 10 keeps p4, p3, qi1 to qi3 and yq1 at the
                                    ' values of the earlier station for the next pass.
                                    Continue For
                                End If
                            End If
                        End If
                        ' General case with two crossings at this station.
                        If xian = 2 Then
                            ' After a single crossing, row n24 is closed across both current
                            ' heights, so the row widens from one point to two.
                            If p4 = 1 Then
                                SXZB(ij, n24, 3) = zd1(j)
                                SXZB(ij, n24, 4) = zd3(1)
                                SXZB(ij, n24, 5) = zd1(j)
                                SXZB(ij, n24, 6) = zd3(2)
                            End If

                            ' And binds tighter than Or, so this reads (qi1 = 0 And qi2 = 0 And p4
                            ' > 0) Or p4 = 4. A previous four-crossing station always enters, even
                            ' with vertical segments.
                            If qi1 = 0 And qi2 = 0 And p4 > 0 Or p4 = 4 Then
                                ' The previous station had four crossings and a vertical segment
                                ' in its first or last gap.
                                If p4 = 4 And (qi1 > 0 Or qi2 > 0) Then
                                    If qi1 > 0 Or qi2 > 0 Then
                                        ' The vertical segment was only in the last gap of the
                                        ' previous station.
                                        If qi2 > 0 And qi1 = 0 Then
                                            If j = jd Then
                                                If qi2 > 0 Then
                                                    ' kong23 holds i3 from two stations back. When that
                                                    ' middle gap was filled, the rows sit one index
                                                    ' lower.
                                                    If kong23 > 0 Then
                                                        SZXB_XYT(zd1, zd3, ij, n24 - 2, 3, 5, j, 1)
                                                        n24 = n24 - 1
                                                    Else
                                                        SZXB_XYT(zd1, zd3, ij, n24 - 1, 3, 5, j, 1)
                                                    End If
                                                Else
                                                    SZXB_XYT(zd1, zd3, ij, n24 - 1, 3, 5, j, 3)
                                                End If
                                                ' p4 is set to 2 before leaving so that, with j = jd
                                                ' ending the loop, the after-loop trims that need p4
                                                ' = 4 do not remove rows.
                                                p4 = 2
                                                n24 = n24 - 1
                                                Continue For
                                            Else
                                                ' Before the last station, the third row from the
                                                ' top of the open set is closed from zd3 index 1.
                                                SZXB_XYT(zd1, zd3, ij, n24 - 2, 3, 5, j, 1)
                                            End If
                                        Else
                                            ' The previous first gap held a vertical segment. Row
                                            ' n24-1 is closed, then rows n24-2 and n24-1 go to
                                            ' sbxqyjiaohuan2.
                                            SZXB_XYT(zd1, zd3, ij, n24 - 1, 3, 5, j, 1)
                                            sbxqyjiaohuan2(ij, n24 - 2, n24 - 1)
                                        End If
                                        ' The count drops by two so the opening below writes over
                                        ' rows that did not continue, and jsi blocks the
                                        ' regrouping from now on.
                                        jsi = True
                                        n24 = n24 - 2
                                    End If
                                Else
                                    ' Tried only with more than three rows and while jsi is still
                                    ' False.
                                    If n24 > 3 And jsi = False Then
                                        ' Applies when stations j-2, j-1 and j have 4, 2 and 2
                                        ' crossings, and the current heights lie strictly inside
                                        ' the last closed rows by more than 0.005.
                                        If j < jd And p3 = 4 And p4 = 2 And zd3(1) - 0.005F > SXZB(ij, n24 - 3, 6) And zd3(2) + 0.005F < SXZB(ij, n24 - 1, 2) Then
                                            ' sbxqyjiaohuan1_3 is called for rows n24 to n24+2,
                                            ' each paired with the row three places earlier.
                                            For i = 0 To 2
                                                sbxqyjiaohuan1_3(SXZB, ij, n24 + i, SXZB, ij, n24 + i - 3)
                                            Next i
                                            ' The three rows are closed at this station so they
                                            ' run from zd3(1) down to zd3(2). Each inner corner
                                            ' reuses the opposite corner stored in the same row.
                                            SXZB(ij, n24, 3) = zd1(j)
                                            SXZB(ij, n24, 4) = zd3(1)
                                            SXZB(ij, n24, 5) = zd1(j)
                                            SXZB(ij, n24, 6) = SXZB(ij, n24, 8)
                                            n24 = n24 + 1
                                            SXZB(ij, n24, 3) = zd1(j)
                                            SXZB(ij, n24, 4) = SXZB(ij, n24, 2)
                                            SXZB(ij, n24, 5) = zd1(j)
                                            SXZB(ij, n24, 6) = SXZB(ij, n24, 8)
                                            n24 = n24 + 1
                                            SXZB(ij, n24, 3) = zd1(j)
                                            SXZB(ij, n24, 4) = SXZB(ij, n24, 2)
                                            SXZB(ij, n24, 5) = zd1(j)
                                            SXZB(ij, n24, 6) = zd3(2)
                                            If j = jd Then Exit For
                                            n24 = n24 + 1
                                            ' A single row is opened for the next station.
                                            SZXB_XYT(zd1, zd3, ij, n24, 1, 7, j, 1)
                                            ' p4 = 4 is set before label 10 so that p3 becomes 4
                                            ' there while p4 becomes 2. The next station then
                                            ' meets the same 4, 2 pattern.
                                            p4 = 4
                                            GoTo 10
                                        End If
                                    End If
                                    ' Splits the span between the two heights equally over the p4
                                    ' - 1 open rows, working down from row n24. With p4 = 3,
                                    ' zd3(1) = 10 and zd3(2) = 4, yq = 3: row n24 closes from 7 to
                                    ' 4 and row n24-1 from 10 to 7. With p4 = 1 the loop runs no
                                    ' times and the closure above stands.
                                    yq = (zd3(1) - zd3(2)) / (p4 - 1)
                                    For i = 1 To p4 - 1
                                        SXZB(ij, n24 - i + 1, 3) = zd1(j)
                                        SXZB(ij, n24 - i + 1, 4) = zd3(2) + yq * i
                                        SXZB(ij, n24 - i + 1, 5) = zd1(j)
                                        SXZB(ij, n24 - i + 1, 6) = zd3(2) + yq * (i - 1)
                                    Next i
                                End If
                            End If
                            ' The previous station had three crossings with a vertical segment in
                            ' its first gap.
                            If p4 = 3 And qi1 > 0 Then
                                ' The tolerance grows with station spacing. A spacing of 2 gives
                                ' 0.005 + 0.06 = 0.065.
                                If Math.Abs(yq1(1) - zd3(1)) < (0.005F + 0.03 * (zd1(j) - zd1(j - 1))) Then
                                    ' When the top height stayed put, row n24-1 closes from zd3(1)
                                    ' and row n24 down to zd3(2). Their shared edge reuses the
                                    ' stored opposite corners.
                                    SXZB(ij, n24 - 1, 3) = zd1(j)
                                    SXZB(ij, n24 - 1, 4) = zd3(1)
                                    SXZB(ij, n24 - 1, 5) = zd1(j)
                                    SXZB(ij, n24 - 1, 6) = SXZB(ij, n24 - 1, 8)
                                    SXZB(ij, n24, 3) = zd1(j)
                                    SXZB(ij, n24, 4) = SXZB(ij, n24, 2)
                                    SXZB(ij, n24, 5) = zd1(j)
                                    SXZB(ij, n24, 6) = zd3(2)
                                Else
                                    ' Otherwise only row n24 is closed, and when p3 > 2 it is
                                    ' passed with n24-1 to sbxqyjiaohuan2 and the count drops.
                                    SZXB_XYT(zd1, zd3, ij, n24, 3, 5, j, 1)
                                    If p3 > 2 Then
                                        sbxqyjiaohuan2(ij, n24, n24 - 1)
                                        n24 = n24 - 1
                                    End If
                                End If
                            End If
                            ' The previous station had three crossings with a vertical segment in
                            ' its last gap.
                            If p4 = 3 And qi2 > 0 Then
                                ' XianDuanYN is given the current and previous stations and the
                                ' third old height, and its result picks the split below.
                                If XianDuanYN(zd1(j), zd1(j - 1), yq1(3)) Then
                                    SXZB(ij, n24 - 1, 3) = zd1(j)
                                    SXZB(ij, n24 - 1, 4) = zd3(1)
                                    SXZB(ij, n24 - 1, 5) = zd1(j)
                                    ' Both rows close on the midpoint of the two heights. Heights
                                    ' 10 and 4 give a shared corner at 7.
                                    SXZB(ij, n24 - 1, 6) = 0.5 * (zd3(1) + zd3(2))
                                    SXZB(ij, n24, 3) = zd1(j)
                                    SXZB(ij, n24, 4) = SXZB(ij, n24 - 1, 6)
                                    SXZB(ij, n24, 5) = zd1(j)
                                    SXZB(ij, n24, 6) = zd3(2)
                                    ' When row n24 does not already end at yq1(3), its opening
                                    ' corners move to columns 1 and 2, and the opening is redrawn
                                    ' to (previous station, yq1(3)).
                                    If Math.Abs(SXZB(ij, n24, 8) - yq1(3)) > 0.005F Then
                                        SXZB(ij, n24, 1) = SXZB(ij, n24, 7)
                                        SXZB(ij, n24, 2) = SXZB(ij, n24, 8)
                                        SXZB(ij, n24, 7) = zd1(j - 1)
                                        SXZB(ij, n24, 8) = yq1(3)
                                    End If
                                Else
                                    ' su1 marks an extra row opened at the previous station, so
                                    ' the count steps back one before closing.
                                    If su1 = True Then n24 = n24 - 1
                                    SZXB_XYT(zd1, zd3, ij, n24, 3, 5, j, 1)
                                End If
                            End If
                            ' At the last station there is nothing to open. The jump to label 11
                            ' skips the state shift and the after-loop trims.
                            If j = jd Then
                                GoTo 11
                            Else
                                If j < jd Then
                                    ' Opens the row that the next station will close.
                                    n24 = n24 + 1
                                    SZXB_XYT(zd1, zd3, ij, n24, 1, 7, j, 1)
                                Else
                                    If p4 = 3 And qi2 > 0 Then
                                        SXZB(ij, n24, 5) = zd1(j)
                                        SXZB(ij, n24, 6) = yq1(2)
                                        SXZB(ij, n24 + 1, 1) = SXZB(ij, n24, 7)
                                        SXZB(ij, n24 + 1, 2) = SXZB(ij, n24, 8)
                                        SXZB(ij, n24 + 1, 3) = SXZB(ij, n24, 5)
                                        SXZB(ij, n24 + 1, 4) = SXZB(ij, n24, 6)
                                        n24 = n24 + 1

                                        SXZB(ij, n24, 5) = zd1(j)
                                        SXZB(ij, n24, 6) = zd3(2)
                                        SXZB(ij, n24, 7) = zd1(j - 1)
                                        SXZB(ij, n24, 8) = yq1(3)
                                    End If

                                End If
                            End If
                        Else
                            ' Runs for every count except two. It finds which gaps between
                            ' crossings contain the centre of a vertical segment on this station.
                            For i = 1 To kong12
                                ggc = 0.5 * (JiemianTX(xh(i), 2) + JiemianTX(xh(i), 4)) '截面中心点高程
                                ' Uses a strict product below zero, so a centre exactly at a
                                ' crossing height marks no gap. When several segments match, the
                                ' last one scanned wins.
                                If (ggc - zd3(1)) * (ggc - zd3(2)) < 0 Then
                                    i1 = xh(i)
                                End If
                                ' For xian = 3, i3 compares with zd3(2) twice, so the product is a
                                ' square and i3 stays 0. For xian = 4, i3 is the middle gap
                                ' between zd3(2) and zd3(3). For xian = 5 it spans zd3(2) to
                                ' zd3(4).
                                If (ggc - zd3(xian - 1)) * (ggc - zd3(xian)) < 0 Then
                                    i2 = xh(i)
                                End If
                                If (ggc - zd3(xian - 1)) * (ggc - zd3(2)) < 0 Then
                                    i3 = xh(i)
                                End If
                            Next i
                            ' Three crossings now, after a station that had some.
                            If xian = 3 And p4 > 0 Then
                                If p4 = 1 Then
                                    ' After a single crossing, the point is compared with the
                                    ' second current height to decide which current pair the
                                    ' existing row closes on.
                                    If yq1(1) < zd3(2) Then
                                        ' The old row closes on the lower pair. A collapsed row at
                                        ' zd3(1) and a row across zd3(2) to zd3(3) are opened.
                                        SXZB(ij, n24, 3) = zd1(j)
                                        SXZB(ij, n24, 4) = zd3(2)
                                        SXZB(ij, n24, 5) = zd1(j)
                                        SXZB(ij, n24, 6) = zd3(3)
                                        n24 = n24 + 1
                                        SXZB(ij, n24, 1) = zd1(j)
                                        SXZB(ij, n24, 2) = zd3(1)
                                        SXZB(ij, n24, 7) = zd1(j)
                                        SXZB(ij, n24, 8) = zd3(1)
                                        n24 = n24 + 1
                                        SXZB(ij, n24, 1) = zd1(j)
                                        SXZB(ij, n24, 2) = zd3(2)
                                        SXZB(ij, n24, 7) = zd1(j)
                                        SXZB(ij, n24, 8) = zd3(3)
                                    Else
                                        ' The old row closes on the upper pair. A row across
                                        ' zd3(1) to zd3(2) and a collapsed row at zd3(3) are
                                        ' opened.
                                        SXZB(ij, n24, 3) = zd1(j)
                                        SXZB(ij, n24, 4) = zd3(1)
                                        SXZB(ij, n24, 5) = zd1(j)
                                        SXZB(ij, n24, 6) = zd3(2)
                                        n24 = n24 + 1
                                        SXZB(ij, n24, 1) = zd1(j)
                                        SXZB(ij, n24, 2) = zd3(1)
                                        SXZB(ij, n24, 7) = zd1(j)
                                        SXZB(ij, n24, 8) = zd3(2)
                                        n24 = n24 + 1
                                        SXZB(ij, n24, 1) = zd1(j)
                                        SXZB(ij, n24, 2) = zd3(3)
                                        SXZB(ij, n24, 7) = zd1(j)
                                        SXZB(ij, n24, 8) = zd3(3)
                                    End If
                                    GoTo 10
                                Else
                                    ' Two crossings before, three now.
                                    If p4 = 2 Then
                                        If i1 = 0 And i2 = 0 Then
                                            ' At the second station, when the first height did not
                                            ' move, the existing row closes from index 1. A row
                                            ' and a collapsed row at zd3(3) are then opened.
                                            If j = 2 And Math.Abs(yq1(1) - zd3(1)) < 0.005F Then
                                                SZXB_XYT(zd1, zd3, ij, n24, 3, 5, j, 1)
                                                n24 = n24 + 1
                                                SZXB_XYT(zd1, zd3, ij, n24, 1, 7, j, 1)
                                                n24 = n24 + 1
                                                SXZB(ij, n24, 1) = zd1(j)
                                                SXZB(ij, n24, 2) = zd3(3)
                                                SXZB(ij, n24, 7) = zd1(j)
                                                SXZB(ij, n24, 8) = zd3(3)
                                                ' xian is raised to 4 so the next station sees p4 =
                                                ' 4 with the two rows just opened.
                                                xian = 4
                                                GoTo 10
                                            Else
                                                ' The mirror case: the second old height matches the
                                                ' new bottom height, so the closing and the first
                                                ' opening use index 2.
                                                If j = 2 And Math.Abs(yq1(2) - zd3(3)) < 0.005F Then
                                                    SZXB_XYT(zd1, zd3, ij, n24, 3, 5, j, 2)
                                                    n24 = n24 + 1
                                                    SXZB(ij, n24, 1) = zd1(j)
                                                    SXZB(ij, n24, 2) = zd3(1)
                                                    SXZB(ij, n24, 7) = zd1(j)
                                                    SXZB(ij, n24, 8) = zd3(1)
                                                    n24 = n24 + 1
                                                    SZXB_XYT(zd1, zd3, ij, n24, 1, 7, j, 2)
                                                    xian = 4
                                                    GoTo 10
                                                Else
                                                    ' Otherwise the open row is split at its opening
                                                    ' midpoint. With opening corners 10 and 4, row n24
                                                    ' keeps 10 to 7, and row n24+1 takes 7 to 4 from the
                                                    ' copied column 7 and 8 values.
                                                    SXZB(ij, n24 + 1, 7) = SXZB(ij, n24, 7)
                                                    SXZB(ij, n24 + 1, 8) = SXZB(ij, n24, 8)
                                                    SXZB(ij, n24, 8) = 0.5 * (SXZB(ij, n24, 2) + SXZB(ij, n24, 8))
                                                    SXZB(ij, n24 + 1, 1) = SXZB(ij, n24, 7)
                                                    SXZB(ij, n24 + 1, 2) = SXZB(ij, n24, 8)
                                                    ' Each half is closed on its own current pair, then
                                                    ' two rows are opened for the next station.
                                                    SZXB_XYT(zd1, zd3, ij, n24, 3, 5, j, 1)
                                                    SZXB_XYT(zd1, zd3, ij, n24 + 1, 3, 5, j, 2)
                                                    n24 = n24 + 2
                                                    SZXB_XYT(zd1, zd3, ij, n24, 1, 7, j, 1)
                                                    n24 = n24 + 1
                                                    SZXB_XYT(zd1, zd3, ij, n24, 1, 7, j, 2)
                                                End If
                                            End If
                                        Else
                                            ' A vertical segment sits in the first gap of the
                                            ' three current heights.
                                            If i1 > 0 Then
                                                ' Uses the same spacing-scaled tolerance as above to
                                                ' decide whether the top height stayed put.
                                                If Math.Abs(yq1(1) - zd3(1)) < (0.005F + 0.03 * (zd1(j) - zd1(j - 1))) Then
                                                    ' Row n24+1 is built from (previous station, zd3(2))
                                                    ' to the old bottom corner and closed on pair 2. Row
                                                    ' n24 is shortened so its opening ends at zd3(2).
                                                    SXZB(ij, n24 + 1, 1) = zd1(j - 1)
                                                    SXZB(ij, n24 + 1, 2) = zd3(2)
                                                    SXZB(ij, n24 + 1, 7) = SXZB(ij, n24, 7)
                                                    SXZB(ij, n24 + 1, 8) = SXZB(ij, n24, 8)
                                                    SZXB_XYT(zd1, zd3, ij, n24 + 1, 3, 5, j, 2)
                                                    SZXB_XYT(zd1, zd3, ij, n24, 3, 5, j, 1)
                                                    SXZB(ij, n24, 7) = zd1(j - 1)
                                                    SXZB(ij, n24, 8) = zd3(2)
                                                    ' jsi is set and the count moves past the extra row.
                                                    jsi = True
                                                    n24 = n24 + 1
                                                Else
                                                    ' Otherwise row n24 is closed on the lower pair and
                                                    ' a row on the upper pair is opened.
                                                    SZXB_XYT(zd1, zd3, ij, n24, 3, 5, j, 2)
                                                    n24 = n24 + 1
                                                    SZXB_XYT(zd1, zd3, ij, n24, 1, 7, j, 1)
                                                End If
                                                n24 = n24 + 1
                                                SZXB_XYT(zd1, zd3, ij, n24, 1, 7, j, 2)
                                            End If
                                            ' A vertical segment sits in the last gap of the three
                                            ' current heights.
                                            If i2 > 0 Then
                                                ' The stations are passed in the reverse order from
                                                ' the earlier XianDuanYN call, together with the
                                                ' third current height.
                                                If XianDuanYN(zd1(j - 1), zd1(j), zd3(3)) Then
                                                    SXZB(ij, n24 + 1, 1) = zd1(j - 1)
                                                    ' The new row n24+1 starts at the midpoint of the
                                                    ' two old heights. Row n24's opening is cut back to
                                                    ' that midpoint.
                                                    SXZB(ij, n24 + 1, 2) = 0.5 * (yq1(1) + yq1(2))
                                                    SXZB(ij, n24 + 1, 7) = zd1(j - 1)
                                                    SXZB(ij, n24 + 1, 8) = SXZB(ij, n24, 8)
                                                    SZXB_XYT(zd1, zd3, ij, n24 + 1, 3, 5, j, 2)
                                                    SZXB_XYT(zd1, zd3, ij, n24, 3, 5, j, 1)
                                                    SXZB(ij, n24, 7) = zd1(j - 1)
                                                    SXZB(ij, n24, 8) = SXZB(ij, n24 + 1, 2)
                                                    n24 = n24 + 1
                                                Else
                                                    SZXB_XYT(zd1, zd3, ij, n24, 3, 5, j, 1)
                                                End If
                                                n24 = n24 + 1
                                                SZXB_XYT(zd1, zd3, ij, n24, 1, 7, j, 1)
                                                ' When the second old height is not below zd3(2) by
                                                ' more than 0.005, a second row is opened and su1
                                                ' records it for the next station.
                                                If yq1(2) > zd3(2) - 0.005F Then
                                                    su1 = True
                                                    n24 = n24 + 1
                                                    SZXB_XYT(zd1, zd3, ij, n24, 1, 7, j, 2)
                                                Else
                                                    su1 = False
                                                End If
                                            End If
                                        End If
                                    Else
                                        ' su2 starts True here and decides at the opening step
                                        ' whether row n24+1 still needs writing.
                                        su2 = True
                                        ' Three crossings before.
                                        If p4 = 3 Then
                                            ' Reads (i1 = 0 And i2 = 0) Or (qi1 = 0 And qi2 = 0),
                                            ' because And binds tighter than Or.
                                            If i1 = 0 And i2 = 0 Or qi1 = 0 And qi2 = 0 Then
                                                ' At the station before the last, when the top
                                                ' height held, rows close on pair 1 and at zd3(3).
                                                ' One row is opened and xian is set to 2 for the
                                                ' final station.
                                                If j = jd - 1 And Math.Abs(yq1(1) - zd3(1)) < 0.005F Then
                                                    SZXB_XYT(zd1, zd3, ij, n24 - 1, 3, 5, j, 1)
                                                    SXZB(ij, n24, 3) = zd1(j)
                                                    SXZB(ij, n24, 4) = zd3(3)
                                                    SXZB(ij, n24, 5) = zd1(j)
                                                    SXZB(ij, n24, 6) = zd3(3)
                                                    n24 = n24 + 1
                                                    SZXB_XYT(zd1, zd3, ij, n24, 1, 7, j, 1)
                                                    xian = 2
                                                    GoTo 10
                                                Else
                                                    ' The mirror case for the bottom height holding: row
                                                    ' n24 closes on pair 2 and row n24-1 collapses at
                                                    ' zd3(1).
                                                    If j = jd - 1 And Math.Abs(yq1(3) - zd3(3)) < 0.005F Then
                                                        SZXB_XYT(zd1, zd3, ij, n24, 3, 5, j, 2)
                                                        SXZB(ij, n24 - 1, 3) = zd1(j)
                                                        SXZB(ij, n24 - 1, 4) = zd3(1)
                                                        SXZB(ij, n24 - 1, 5) = zd1(j)
                                                        SXZB(ij, n24 - 1, 6) = zd3(1)
                                                        n24 = n24 + 1
                                                        SZXB_XYT(zd1, zd3, ij, n24, 1, 7, j, 2)
                                                        xian = 2
                                                        GoTo 10
                                                    Else
                                                        ' Otherwise the two open rows close on pairs 1 and 2
                                                        ' in order.
                                                        SZXB_XYT(zd1, zd3, ij, n24 - 1, 3, 5, j, 1)
                                                        SZXB_XYT(zd1, zd3, ij, n24, 3, 5, j, 2)
                                                    End If
                                                End If
                                            End If
                                            ' A vertical segment in the first gap both before and
                                            ' now. Row n24-1 is closed only while jsi is False,
                                            ' because jsi means that row was already closed.
                                            If qi1 > 0 And i1 > 0 Then
                                                If jsi = False Then
                                                    SZXB_XYT(zd1, zd3, ij, n24 - 1, 3, 5, j, 1)
                                                End If
                                                SZXB_XYT(zd1, zd3, ij, n24, 3, 5, j, 2)
                                            End If

                                            ' A vertical segment in the last gap both before and
                                            ' now.
                                            If qi2 > 0 And i2 > 0 Then
                                                ' su1 from the previous station means two rows are
                                                ' open, so both are closed and the flag is spent.
                                                If su1 = True Then
                                                    su1 = False
                                                    SZXB_XYT(zd1, zd3, ij, n24 - 1, 3, 5, j, 1)
                                                    SZXB_XYT(zd1, zd3, ij, n24, 3, 5, j, 2)
                                                Else
                                                    ' Otherwise row n24 is closed on pair 1, and
                                                    ' sbxqyjiaohuan1_3 gets row n24+1 as first and row
                                                    ' n24 as second argument before the count moves up.
                                                    SZXB_XYT(zd1, zd3, ij, n24, 3, 5, j, 1)
                                                    sbxqyjiaohuan1_3(SXZB, ij, n24 + 1, SXZB, ij, n24)
                                                    n24 = n24 + 1
                                                End If
                                            End If
                                        End If

                                        ' Four crossings before, three now, with no vertical
                                        ' segments before.
                                        If p4 = 4 And qi1 = 0 And qi2 = 0 And qi3 = 0 Then
                                            ' The upper row closes on pair 1 only when zd3(2)
                                            ' stands above yq1(3) by more than 0.005. Otherwise it
                                            ' collapses onto zd3(1).
                                            If zd3(2) > yq1(3) + 0.005F Then
                                                SZXB_XYT(zd1, zd3, ij, n24 - 1, 3, 5, j, 1)
                                            Else
                                                SXZB(ij, n24 - 1, 3) = zd1(j)
                                                SXZB(ij, n24 - 1, 4) = zd3(1)
                                                SXZB(ij, n24 - 1, 5) = zd1(j)
                                                SXZB(ij, n24 - 1, 6) = zd3(1)
                                            End If
                                            ' The lower row closes on pair 2 only when zd3(2) is
                                            ' below yq1(2) by more than 0.005. Otherwise it
                                            ' collapses onto zd3(3).
                                            If zd3(2) < yq1(2) - 0.005F Then
                                                SZXB_XYT(zd1, zd3, ij, n24, 3, 5, j, 2)
                                            Else
                                                SXZB(ij, n24, 3) = zd1(j)
                                                SXZB(ij, n24, 4) = zd3(3)
                                                SXZB(ij, n24, 5) = zd1(j)
                                                SXZB(ij, n24, 6) = zd3(3)
                                            End If
                                        End If

                                        ' Four crossings before, with a vertical segment in the
                                        ' current first gap.
                                        If p4 = 4 And i1 > 0 Then
                                            ' When the top height held, a row n24+1 is built from
                                            ' row n24-2's opening down to zd3(2) and closed on
                                            ' pair 1. Row n24-2 is then restarted from its end,
                                            ' and su2 is cleared.
                                            If Math.Abs(yq1(1) - zd3(1)) < 0.005F + 0.03 * (zd1(j) - zd1(j - 1)) Then
                                                SXZB(ij, n24 + 1, 1) = SXZB(ij, n24 - 2, 1)
                                                SXZB(ij, n24 + 1, 2) = SXZB(ij, n24 - 2, 2)
                                                SXZB(ij, n24 + 1, 7) = SXZB(ij, n24 - 2, 7)
                                                SXZB(ij, n24 + 1, 8) = zd3(2)
                                                SZXB_XYT(zd1, zd3, ij, n24 + 1, 3, 5, j, 1)
                                                SXZB(ij, n24 - 2, 1) = SXZB(ij, n24 + 1, 7)
                                                SXZB(ij, n24 - 2, 2) = SXZB(ij, n24 + 1, 8)
                                                su2 = False
                                            End If
                                            ' Rows n24-2 to n24 are closed one after another from
                                            ' zd3(2) down to zd3(3), sharing their inner corners
                                            ' through columns 2 and 8.
                                            SXZB(ij, n24 - 2, 3) = zd1(j)
                                            SXZB(ij, n24 - 2, 4) = zd3(2)
                                            SXZB(ij, n24 - 2, 5) = zd1(j)
                                            SXZB(ij, n24 - 2, 6) = SXZB(ij, n24 - 2, 8)
                                            SXZB(ij, n24 - 1, 3) = zd1(j)
                                            SXZB(ij, n24 - 1, 4) = SXZB(ij, n24 - 1, 2)
                                            SXZB(ij, n24 - 1, 5) = zd1(j)
                                            SXZB(ij, n24 - 1, 6) = SXZB(ij, n24 - 1, 8)
                                            SXZB(ij, n24, 3) = zd1(j)
                                            SXZB(ij, n24, 4) = SXZB(ij, n24 - 1, 8)
                                            SXZB(ij, n24, 5) = zd1(j)
                                            SXZB(ij, n24, 6) = zd3(3)
                                        End If

                                        ' Four crossings before with a middle vertical segment,
                                        ' and a vertical segment in the last gap now.
                                        If p4 = 4 And qi3 > 0 And i2 > 0 Then
                                            SZXB_XYT(zd1, zd3, ij, n24 - 2, 3, 5, j, 1)
                                            SXZB(ij, n24 - 1, 3) = zd1(j)
                                            SXZB(ij, n24 - 1, 4) = zd3(2)
                                            SXZB(ij, n24 - 1, 5) = zd1(j)
                                            SXZB(ij, n24 - 1, 6) = SXZB(ij, n24 - 1, 8)
                                            SXZB(ij, n24, 3) = zd1(j)
                                            SXZB(ij, n24, 4) = SXZB(ij, n24, 2)
                                            SXZB(ij, n24, 5) = zd1(j)
                                            SXZB(ij, n24, 6) = zd3(3)
                                        End If

                                        ' Four crossings before with a middle vertical segment,
                                        ' and no vertical segment now. The current middle height
                                        ' decides which pair of rows shares its span by halves.
                                        If p4 = 4 And qi3 > 0 And i1 = 0 And i2 = 0 Then
                                            If zd3(2) < 0.5 * (yq1(2) + yq1(3)) Then '靠近上翼缘
                                                SXZB(ij, n24 - 2, 3) = zd1(j)
                                                SXZB(ij, n24 - 2, 4) = zd3(1)
                                                SXZB(ij, n24 - 2, 5) = zd1(j)
                                                SXZB(ij, n24 - 2, 6) = 0.5 * (zd3(1) + zd3(2))
                                                SXZB(ij, n24 - 1, 3) = zd1(j)
                                                SXZB(ij, n24 - 1, 4) = SXZB(ij, n24 - 2, 6)
                                                SXZB(ij, n24 - 1, 5) = zd1(j)
                                                SXZB(ij, n24 - 1, 6) = zd3(2)
                                                SZXB_XYT(zd1, zd3, ij, n24, 3, 5, j, 2)
                                            Else
                                                SZXB_XYT(zd1, zd3, ij, n24 - 2, 3, 5, j, 1) '靠近下翼缘
                                                SXZB(ij, n24 - 1, 3) = zd1(j)
                                                SXZB(ij, n24 - 1, 4) = SXZB(ij, n24, 6)
                                                SXZB(ij, n24 - 1, 5) = zd1(j)
                                                SXZB(ij, n24 - 1, 6) = 0.5 * (zd3(1) + zd3(2))
                                                SXZB(ij, n24, 3) = zd1(j)
                                                SXZB(ij, n24, 4) = SXZB(ij, n24 - 1, 6)
                                                SXZB(ij, n24, 5) = zd1(j)
                                                SXZB(ij, n24, 6) = zd3(2)
                                            End If
                                        End If

                                        ' Opens rows for the next station. After three crossings
                                        ' with a last-gap vertical segment, one row from index 1
                                        ' is opened.
                                        If (p4 = 3 And i2 > 0) Then
                                            n24 = n24 + 1
                                            SZXB_XYT(zd1, zd3, ij, n24, 1, 7, j, 1)
                                        Else
                                            If p4 = 4 Then
                                                ' A cleared su2 means row n24+1 is already written,
                                                ' so only the count moves.
                                                If su2 = True Then
                                                    n24 = n24 + 1
                                                    SZXB_XYT(zd1, zd3, ij, n24, 1, 7, j, 1)
                                                Else
                                                    n24 = n24 + 1
                                                End If

                                            End If
                                            ' Reads p4 = 3 And (qi1 > 0 Or (i1 = 0 And i2 = 0)).
                                            If (p4 = 3 And (qi1 > 0 Or i1 = 0 And i2 = 0)) Then
                                                n24 = n24 + 1
                                                SZXB_XYT(zd1, zd3, ij, n24, 1, 7, j, 1)
                                            End If
                                            ' Reads (Not (p4 = 4 And qi3 > 0 And i2 > 0)) Or i1 >
                                            ' 0. The row on pair 2 is skipped only in that
                                            ' four-crossing, last-gap case without a first-gap
                                            ' segment.
                                            If Not (p4 = 4 And qi3 > 0 And i2 > 0) Or i1 > 0 Then
                                                n24 = n24 + 1
                                                SZXB_XYT(zd1, zd3, ij, n24, 1, 7, j, 2)
                                            End If
                                        End If
                                    End If
                                End If
                            End If
                            ' Four crossings now.
                            If xian = 4 Then
                                If p4 > 0 Then
                                    If p4 = 2 Then
                                        ' After two crossings with a vertical segment now, row n24
                                        ' is closed from index 1, 3 or 2, depending on whether the
                                        ' last, first or both outer gaps are filled.
                                        If i1 > 0 Or i2 > 0 Then
                                            If i1 = 0 And i2 > 0 Then
                                                SZXB_XYT(zd1, zd3, ij, n24, 3, 5, j, 1)
                                                jsi4 = False
                                            End If
                                            If i1 > 0 And i2 = 0 Then
                                                SZXB_XYT(zd1, zd3, ij, n24, 3, 5, j, 3)
                                                jsi4 = False
                                            End If
                                            If i1 > 0 And i2 > 0 Then
                                                SZXB_XYT(zd1, zd3, ij, n24, 3, 5, j, 2)
                                                ' Both outer gaps filled, so jsi4 asks for the
                                                ' middle row to be opened below.
                                                jsi4 = True
                                            End If
                                        Else
                                            ' With no vertical segment, the old pair is split into
                                            ' three equal rows that close across the four current
                                            ' heights. Old heights 12 and 3 give yq = 3: rows run
                                            ' 12 to 9, 9 to 6 and 6 to 3 at the previous station.
                                            yq = (yq1(1) - yq1(2)) / 3
                                            For i = 0 To 2
                                                SXZB(ij, n24 + i, 1) = zd1(j - 1)
                                                SXZB(ij, n24 + i, 2) = yq1(1) - i * yq
                                                SXZB(ij, n24 + i, 7) = zd1(j - 1)
                                                SXZB(ij, n24 + i, 8) = yq1(1) - (i + 1) * yq

                                                SXZB(ij, n24 + i, 3) = zd1(j)
                                                SXZB(ij, n24 + i, 4) = zd3(i + 1)
                                                SXZB(ij, n24 + i, 5) = zd1(j)
                                                SXZB(ij, n24 + i, 6) = zd3(i + 2)
                                            Next i
                                            ' Three rows n24 to n24+2 were written, so the count
                                            ' moves by two.
                                            n24 = n24 + 2
                                            jsi4 = True
                                        End If
                                    End If
                                    ' Three crossings before with a first-gap vertical segment.
                                    If p4 = 3 And qi1 > 0 Then
                                        ' When the top height held, three rows close on pairs 1, 2
                                        ' and 3, and row n24 is rebuilt as the bridge over the new
                                        ' middle gap. su1 records the extra row.
                                        If Math.Abs(yq1(1) - zd3(1)) < 0.005F + 0.03 * (zd1(j) - zd1(j - 1)) Then
                                            SXZB(ij, n24 - 1, 3) = zd1(j)
                                            SXZB(ij, n24 - 1, 4) = zd3(1)
                                            SXZB(ij, n24 - 1, 5) = zd1(j)
                                            SXZB(ij, n24 - 1, 6) = SXZB(ij, n24 - 1, 8)
                                            SXZB(ij, n24 + 1, 1) = zd1(j - 1)
                                            SXZB(ij, n24 + 1, 2) = zd3(2)
                                            SXZB(ij, n24 + 1, 7) = zd1(j - 1)
                                            SXZB(ij, n24 + 1, 8) = zd3(3)
                                            SZXB_XYT(zd1, zd3, ij, n24 + 1, 3, 5, j, 2)
                                            SXZB(ij, n24 + 2, 1) = zd1(j - 1)
                                            SXZB(ij, n24 + 2, 2) = zd3(3)
                                            SXZB(ij, n24 + 2, 7) = SXZB(ij, n24, 7)
                                            SXZB(ij, n24 + 2, 8) = SXZB(ij, n24, 8)
                                            SZXB_XYT(zd1, zd3, ij, n24 + 2, 3, 5, j, 3)
                                            SXZB(ij, n24, 3) = zd1(j)
                                            SXZB(ij, n24, 4) = SXZB(ij, n24 - 1, 8)
                                            SXZB(ij, n24, 5) = zd1(j)
                                            SXZB(ij, n24, 6) = zd3(2)
                                            SXZB(ij, n24, 7) = zd1(j - 1)
                                            SXZB(ij, n24, 8) = zd3(2)
                                            n24 = n24 + 2
                                            jsi4 = False
                                            su1 = True
                                        Else
                                            ' Otherwise rows n24+1 and n24+2 are built below the
                                            ' old row and closed on pairs 2 and 3, and row n24 is
                                            ' cut back to zd3(2).
                                            SXZB(ij, n24 + 2, 1) = zd1(j - 1)
                                            SXZB(ij, n24 + 2, 2) = zd3(3)
                                            SXZB(ij, n24 + 2, 7) = SXZB(ij, n24, 7)
                                            SXZB(ij, n24 + 2, 8) = SXZB(ij, n24, 8)
                                            SZXB_XYT(zd1, zd3, ij, n24 + 2, 3, 5, j, 3)
                                            SXZB(ij, n24 + 1, 1) = zd1(j - 1)
                                            SXZB(ij, n24 + 1, 2) = zd3(2)
                                            SXZB(ij, n24 + 1, 7) = zd1(j - 1)
                                            SXZB(ij, n24 + 1, 8) = zd3(3)
                                            SZXB_XYT(zd1, zd3, ij, n24 + 1, 3, 5, j, 2)
                                            SZXB_XYT(zd1, zd3, ij, n24, 3, 5, j, 1)
                                            SXZB(ij, n24, 7) = zd1(j - 1)
                                            SXZB(ij, n24, 8) = zd3(2)
                                            n24 = n24 + 2
                                            jsi4 = False
                                        End If
                                    End If
                                    ' Three crossings before with a last-gap vertical segment. Row
                                    ' n24-1 closes on the upper pair, and sbxqyjiaohuan1_7 is
                                    ' applied twice while row n24+1 is set up to close at zd3(4).
                                    If p4 = 3 And qi2 > 0 Then
                                        SXZB(ij, n24 - 1, 3) = zd1(j)
                                        SXZB(ij, n24 - 1, 4) = zd3(1)
                                        SXZB(ij, n24 - 1, 5) = zd1(j)
                                        SXZB(ij, n24 - 1, 6) = zd3(2)
                                        sbxqyjiaohuan1_7(SXZB, ij, n24, SXZB, ij, n24 - 1)
                                        SXZB(ij, n24 + 1, 7) = SXZB(ij, n24, 7)
                                        SXZB(ij, n24 + 1, 8) = SXZB(ij, n24, 8)
                                        SXZB(ij, n24 + 1, 5) = zd1(j)
                                        SXZB(ij, n24 + 1, 6) = zd3(4)
                                        SXZB(ij, n24, 5) = zd1(j)
                                        SXZB(ij, n24, 6) = zd3(3)
                                        SXZB(ij, n24, 7) = zd1(j - 1)
                                        SXZB(ij, n24, 8) = zd3(3)
                                        sbxqyjiaohuan1_7(SXZB, ij, n24 + 1, SXZB, ij, n24)
                                        n24 = n24 + 1
                                    End If
                                    ' Three crossings before with no vertical segment.
                                    If p4 = 3 And qi1 = 0 And qi2 = 0 Then
                                        ' A middle vertical segment now adds a row. Which old row
                                        ' is halved depends on whether yq1(2) lies above the
                                        ' midpoint of zd3(2) and zd3(3).
                                        If i3 > 0 Then
                                            n24 = n24 + 1
                                            sbxqyjiaohuan2(ij, n24, n24 - 1)
                                            If yq1(2) < 0.5 * (zd3(2) + zd3(3)) Then
                                                SXZB(ij, n24 - 1, 1) = zd1(j - 1)
                                                SXZB(ij, n24 - 1, 2) = 0.5 * (yq1(1) + yq1(2))
                                                SXZB(ij, n24 - 2, 8) = SXZB(ij, n24 - 1, 2)
                                                sbxqyjiaohuan5_3(SXZB, ij, n24 - 1, SXZB, ij, n24)
                                            Else
                                                SXZB(ij, n24 - 1, 7) = zd1(j - 1)
                                                SXZB(ij, n24 - 1, 8) = 0.5 * (yq1(2) + yq1(3))
                                                sbxqyjiaohuan1_1(SXZB, ij, n24 - 1, SXZB, ij, n24)
                                                SXZB(ij, n24, 2) = SXZB(ij, n24 - 1, 8)
                                            End If
                                            ' All three rows are then closed from indexes 3, 2 and
                                            ' 1, from row n24 upward.
                                            SZXB_XYT(zd1, zd3, ij, n24, 3, 5, j, 3)
                                            SZXB_XYT(zd1, zd3, ij, n24 - 1, 3, 5, j, 2)
                                            SZXB_XYT(zd1, zd3, ij, n24 - 2, 3, 5, j, 1)
                                            jsi4 = True
                                        Else
                                            ' Without a middle segment, only the two existing rows
                                            ' are closed, on pairs 1 and 3.
                                            SZXB_XYT(zd1, zd3, ij, n24 - 1, 3, 5, j, 1)
                                            SZXB_XYT(zd1, zd3, ij, n24, 3, 5, j, 3)
                                        End If
                                    End If
                                    ' Four or more crossings before.
                                    If p4 > 3 Then
                                        ' A middle vertical segment both before and now.
                                        If p4 = 4 And i3 > 0 And qi3 > 0 Then
                                            ' jsi4 means three rows are open, so each closes on
                                            ' its own pair. Otherwise the rows at n24-2 or n24-1
                                            ' and n24 close on pairs 1 and 3.
                                            If jsi4 = True Then
                                                SZXB_XYT(zd1, zd3, ij, n24 - 2, 3, 5, j, 1)
                                                SZXB_XYT(zd1, zd3, ij, n24 - 1, 3, 5, j, 2)
                                                SZXB_XYT(zd1, zd3, ij, n24, 3, 5, j, 3)
                                                jsi4 = False
                                            Else
                                                ' When two crossings came before the previous
                                                ' station, sbxqyjiaohuan2 gets rows n24 and n24-1
                                                ' and the count drops by one.
                                                If p3 = 2 Then
                                                    SZXB_XYT(zd1, zd3, ij, n24 - 2, 3, 5, j, 1)
                                                    SZXB_XYT(zd1, zd3, ij, n24, 3, 5, j, 3)
                                                    sbxqyjiaohuan2(ij, n24, n24 - 1)
                                                    n24 = n24 - 1
                                                Else
                                                    SZXB_XYT(zd1, zd3, ij, n24 - 1, 3, 5, j, 1)
                                                    SZXB_XYT(zd1, zd3, ij, n24, 3, 5, j, 3)
                                                End If
                                                jsi4 = True
                                            End If
                                        Else
                                            ' Outer vertical segments before but no middle segment
                                            ' now.
                                            If p4 = 4 And (qi1 > 0 Or qi2 > 0) And i3 = 0 Then
                                                ' First-gap segment only: with i1 set, row n24
                                                ' closes on pair 3 and goes to sbxqyjiaohuan2 with
                                                ' n24-2 as the count drops by two.
                                                If qi1 > 0 And qi2 = 0 Then
                                                    If i1 > 0 Then
                                                        SZXB_XYT(zd1, zd3, ij, n24, 3, 5, j, 3)
                                                        sbxqyjiaohuan2(ij, n24, n24 - 2)
                                                        n24 = n24 - 2
                                                    Else
                                                        SZXB_XYT(zd1, zd3, ij, n24, 3, 5, j, 2)
                                                    End If
                                                End If
                                                If qi3 = 0 And qi2 > 0 Then
                                                    SZXB_XYT(zd1, zd3, ij, n24 - 1, 3, 5, j, 1)
                                                    SZXB_XYT(zd1, zd3, ij, n24, 3, 5, j, 3)
                                                End If
                                                If qi1 > 0 And qi2 > 0 Then
                                                    SZXB_XYT(zd1, zd3, ij, n24 - 2, 3, 5, j, 1)
                                                    SZXB_XYT(zd1, zd3, ij, n24 - 1, 3, 5, j, 2)
                                                    SZXB_XYT(zd1, zd3, ij, n24, 3, 5, j, 3)
                                                End If
                                            Else
                                                ' From the third station on, the previous-state
                                                ' combinations below are checked in turn. The first
                                                ' two stations always close row n24-1 on pair 1.
                                                If j > 2 Then
                                                    ' With five crossings before and an old top row
                                                    ' starting at or above zd3(1) - 0.005, rows n24-2
                                                    ' and n24-1 close from zd3(1) down to zd3(2).
                                                    If p4 = 5 And qi1 > 0 And SXZB(ij, n24 - 2, 2) > zd3(1) - 0.005F Then
                                                        SXZB(ij, n24 - 2, 3) = zd1(j)
                                                        SXZB(ij, n24 - 2, 4) = zd3(1)
                                                        SXZB(ij, n24 - 2, 5) = zd1(j)
                                                        SXZB(ij, n24 - 2, 6) = SXZB(ij, n24 - 2, 8)
                                                        SXZB(ij, n24 - 1, 3) = zd1(j)
                                                        SXZB(ij, n24 - 1, 4) = SXZB(ij, n24 - 2, 6)
                                                        SXZB(ij, n24 - 1, 5) = zd1(j)
                                                        SXZB(ij, n24 - 1, 6) = zd3(2)
                                                        jsi4 = False
                                                    Else
                                                        ' A middle segment before but no vertical segment
                                                        ' now. When p3 = 3 and jsi4 is clear, the existing
                                                        ' rows are kept. Otherwise row n24 is handed to
                                                        ' sbxqyjiaohuan2 and su1 records the shift.
                                                        If p4 = 4 And qi3 > 0 And i1 = 0 And i2 = 0 Then
                                                            If p3 = 3 And jsi4 = False Then
                                                                SZXB_XYT(zd1, zd3, ij, n24 - 1, 3, 5, j, 1)
                                                                SZXB_XYT(zd1, zd3, ij, n24, 3, 5, j, 3)
                                                            Else
                                                                SZXB_XYT(zd1, zd3, ij, n24 - 2, 3, 5, j, 1)
                                                                SZXB_XYT(zd1, zd3, ij, n24, 3, 5, j, 3)
                                                                sbxqyjiaohuan2(ij, n24, n24 - 1)
                                                                n24 = n24 - 1
                                                                su1 = True
                                                            End If
                                                            jsi4 = False
                                                        Else
                                                            ' No middle segment before and none in the outer
                                                            ' gaps now. A middle segment now together with a
                                                            ' first-gap segment before sends row n24 to
                                                            ' sbxqyjiaohuan2.
                                                            If p4 = 4 And qi3 = 0 And i1 = 0 And i2 = 0 Then
                                                                If i3 > 0 And qi1 > 0 Then
                                                                    SZXB_XYT(zd1, zd3, ij, n24 - 2, 3, 5, j, 1)
                                                                    SZXB_XYT(zd1, zd3, ij, n24, 3, 5, j, 3)
                                                                    sbxqyjiaohuan2(ij, n24, n24 - 1)
                                                                    n24 = n24 - 1
                                                                Else
                                                                    SZXB_XYT(zd1, zd3, ij, n24 - 1, 3, 5, j, 1)
                                                                    SZXB_XYT(zd1, zd3, ij, n24, 3, 5, j, 3)
                                                                End If
                                                            Else
                                                                ' A middle segment before with any outer segment now
                                                                ' also drops one row after closing.
                                                                If p4 = 4 And qi3 > 0 And (i1 > 0 Or i2 > 0) Then
                                                                    SZXB_XYT(zd1, zd3, ij, n24 - 2, 3, 5, j, 1)
                                                                    SZXB_XYT(zd1, zd3, ij, n24, 3, 5, j, 3)
                                                                    sbxqyjiaohuan2(ij, n24, n24 - 1)
                                                                    n24 = n24 - 1
                                                                Else
                                                                    SZXB_XYT(zd1, zd3, ij, n24 - 1, 3, 5, j, 1)
                                                                End If
                                                            End If
                                                        End If
                                                    End If
                                                Else
                                                    SZXB_XYT(zd1, zd3, ij, n24 - 1, 3, 5, j, 1)
                                                End If
                                                ' Reads Not ((p4 = 4 And i2 > 0 And qi2 > 0) Or (p4
                                                ' = 4 And qi3 > 0 And i1 = 0 And i2 = 0)). Row n24
                                                ' closes on pair 3 unless one of those holds. In
                                                ' that case the count drops instead, unless su1
                                                ' shows it already moved.
                                                If Not (p4 = 4 And i2 > 0 And qi2 > 0 Or p4 = 4 And qi3 > 0 And i1 = 0 And i2 = 0) Then
                                                    SZXB_XYT(zd1, zd3, ij, n24, 3, 5, j, 3)
                                                Else
                                                    If Not su1 Then
                                                        n24 = n24 - 1
                                                    End If
                                                End If
                                            End If
                                        End If
                                    End If
                                End If

                                ' Opening for the next station. After two crossings with only the
                                ' first gap filled, a single row on pair 2 is opened.
                                If xian = 4 And i1 > 0 And i2 = 0 And p4 = 2 Then
                                    n24 = n24 + 1
                                    SZXB_XYT(zd1, zd3, ij, n24, 1, 7, j, 2)
                                Else
                                    n24 = n24 + 1
                                    SZXB_XYT(zd1, zd3, ij, n24, 1, 7, j, 1)
                                    ' Reads jsi4 Or (p4 > 3 And i3 > 0) Or (p4 = 4 And i1 > 0) Or
                                    ' (p4 = 4 And i3 > 0 And j < 3). Only then is the middle row
                                    ' on pair 2 opened, and jsi4 is carried forward.
                                    If jsi4 Or p4 > 3 And i3 > 0 Or p4 = 4 And i1 > 0 Or p4 = 4 And i3 > 0 And j < 3 Then
                                        n24 = n24 + 1
                                        SZXB_XYT(zd1, zd3, ij, n24, 1, 7, j, 2)
                                        jsi4 = True
                                    End If
                                    n24 = n24 + 1
                                    SZXB_XYT(zd1, zd3, ij, n24, 1, 7, j, 3)
                                End If
                            End If

                            ' Five crossings now after four, with a first-gap vertical segment.
                            If p4 = 4 And xian = 5 And i1 > 0 Then
                                ' The old second row starting below zd3(1) by more than 0.005
                                ' decides whether the rows shift down (middle segment before) or
                                ' whether rows n24-1 and n24 close on pairs 2 and 4.
                                If SXZB(ij, n24 - 1, 2) < zd3(1) - 0.005F Then
                                    If qi3 > 0 Then
                                        SZXB_XYT(zd1, zd3, ij, n24 - 2, 3, 5, j, 2)
                                        SZXB_XYT(zd1, zd3, ij, n24, 3, 5, j, 4)
                                        sbxqyjiaohuan2(ij, n24, n24 - 1)

                                        SZXB_XYT(zd1, zd3, ij, n24, 1, 7, j, 1)
                                        n24 = n24 + 1
                                        SZXB_XYT(zd1, zd3, ij, n24, 1, 7, j, 2)
                                        n24 = n24 + 1
                                        SZXB_XYT(zd1, zd3, ij, n24, 1, 7, j, 4)
                                    Else
                                        SZXB_XYT(zd1, zd3, ij, n24 - 1, 3, 5, j, 2)
                                        SZXB_XYT(zd1, zd3, ij, n24, 3, 5, j, 4)
                                        ' The loop opens rows n24+1 and n24+2 on pairs 1 and 2,
                                        ' and the count moves by three so that the opening below
                                        ' lands after them.
                                        For i = 1 To 2
                                            SZXB_XYT(zd1, zd3, ij, n24 + i, 1, 7, j, i)
                                        Next i
                                        n24 = n24 + 3

                                    End If
                                Else
                                    ' Otherwise row n24 is duplicated into n24+1 and closed on
                                    ' pair 4. Row n24-1 is cut at (previous station, zd3(2)), and
                                    ' row n24 is chained from that corner and closed on pair 2.
                                    SXZB(ij, n24 + 1, 1) = SXZB(ij, n24, 1)
                                    SXZB(ij, n24 + 1, 2) = SXZB(ij, n24, 2)
                                    SXZB(ij, n24 + 1, 7) = SXZB(ij, n24, 7)
                                    SXZB(ij, n24 + 1, 8) = SXZB(ij, n24, 8)
                                    SZXB_XYT(zd1, zd3, ij, n24 + 1, 3, 5, j, 4)
                                    SXZB(ij, n24, 7) = SXZB(ij, n24 - 1, 7)
                                    SXZB(ij, n24, 8) = SXZB(ij, n24 - 1, 8)
                                    SZXB_XYT(zd1, zd3, ij, n24 - 1, 3, 5, j, 1)
                                    SXZB(ij, n24 - 1, 7) = zd1(j - 1)
                                    SXZB(ij, n24 - 1, 8) = zd3(2)
                                    SXZB(ij, n24, 1) = SXZB(ij, n24 - 1, 7)
                                    SXZB(ij, n24, 2) = SXZB(ij, n24 - 1, 8)
                                    SZXB_XYT(zd1, zd3, ij, n24, 3, 5, j, 2)
                                    n24 = n24 + 2
                                    SZXB_XYT(zd1, zd3, ij, n24, 1, 7, j, 2)
                                    n24 = n24 + 1
                                End If
                                ' Every path in this block ends by opening a row on pair 4.
                                SZXB_XYT(zd1, zd3, ij, n24, 1, 7, j, 4)
                            End If

                            ' Five crossings both before and now, with a first-gap vertical
                            ' segment in both.
                            If p4 = 5 And qi1 > 0 And xian = 5 And i1 > 0 Then
                                ' The loop counts down, so row n24-2 closes on pair 1 and row
                                ' n24-1 on pair 2.
                                For i = 2 To 1 Step -1
                                    SZXB_XYT(zd1, zd3, ij, n24 - i, 3, 5, j, 2 - i + 1)
                                Next i
                                SZXB_XYT(zd1, zd3, ij, n24, 3, 5, j, 4)
                                n24 = n24 + 1
                                SZXB_XYT(zd1, zd3, ij, n24, 1, 7, j, 2)
                                n24 = n24 + 1
                                SZXB_XYT(zd1, zd3, ij, n24, 1, 7, j, 4)
                            End If
                        End If
                    End If
                End If
            End If
10:
            ' The current station becomes the previous one. Paths that leave through Continue For
            ' never get here, so their state is not recorded.
            p3 = p4
            p4 = xian
            ' kong23 must take qi3 before qi3 is overwritten, so it keeps the middle-gap marker
            ' from two stations back.
            kong23 = qi3
            qi1 = i1
            qi2 = i2
            qi3 = i3
            ' Only indexes 1 to xian are copied. Higher yq1 entries keep values from earlier
            ' stations.
            For i = 1 To xian
                yq1(i) = zd3(i)
            Next i
        Next j
        ' Rows opened at the final station have no later station to close them. A final count of
        ' four removes two rows.
        If p4 = 4 Then
            n24 = n24 - 2
        End If
        ' qi1 now holds the final station's i1, so a first-gap vertical segment there removes one
        ' more row.
        If p4 = 4 And qi1 > 0 Then
            n24 = n24 - 1
        End If
11:
        ' Reached directly from the last station through GoTo 11 or after the loop ends. n24 is
        ' the final row count passed on with the sorted stations.
        SZXB_XY23C(zd1, ij, jd, n24)
        ' The row count for member ij is stored so that later readers of SXZB know how many rows
        ' are filled.
        JMK(ij) = n24
    End Function
End Module
