''' <summary>
''' Builds a section outline as line segments in the shared JiemianTX array (rows of x1, y1, x2, y2,
''' count in XIANSHU) from the point table SSC, whose rows hold x, y and a third value the code uses
''' as an offset width and, when negative, as a marker (−1, −2, −3, −11). drawHDM chooses between
''' the plate builder ZheBanLine and the general builder lgxHDM and repeats the result over several
''' cells; ZBJIEMIANYN records which construction ran. JieMianKuanDu, JieMianKuanDuY and shixin then
''' measure or probe whatever outline was built last, so any call that rebuilds JiemianTX changes
''' what they see. JiaoDian2Line intersects two lines, and paixu/paixu_d sort and merge arrays from
''' index 1.
''' </summary>
Module DrawDXF
    '=================================================等效成宽扁箱形截面=====================
    Public Sub ZheBanLine(ByVal jmbh As Integer, ByVal i1 As Integer, ByVal i2 As Integer, ByVal QMXLF As Integer)
        ' Points i1..i2 are taken in pairs (i1, i1+1), (i1+2, i1+3) and so on, each pair a plate
        ' whose width is the third SSC value of its first point; each plate becomes two long edges
        ' offset by half that width along (−sin a, cos a), plus two end caps when QMXLF is 1.
        Dim i As Integer, j As Integer
        Dim a As Double, d2 As Double
        ' Capacity: at most four segments per pair and JVS/2 pairs, so 2·JVS rows suffice; 6
        ' points give 3 pairs and 12 segments.
        XIANSHU = JVS(jmbh) * 2
        ReDim JiemianTX(XIANSHU, 4)

        j = 0
        For i = i1 To i2
            ' Only odd offsets from i1 run the body, so i−1 is always the pair's first point; with
            ' an odd point count the last point is not used.
            If (i - i1) Mod 2 <> 1 Then GoTo 1000
            a = Angle_p1_p2(SSC(1, i - 1), SSC(2, i - 1), SSC(1, i), SSC(2, i))
            j = j + 1
            ' First long edge, both ends moved by +half-width along the normal; the next block
            ' moves them the opposite way.
            JiemianTX(j, 1) = SSC(1, i - 1) - 0.5 * Math.Sin(a) * SSC(3, i - 1)
            JiemianTX(j, 2) = SSC(2, i - 1) + 0.5 * Math.Cos(a) * SSC(3, i - 1)
            JiemianTX(j, 3) = SSC(1, i) - 0.5 * Math.Sin(a) * SSC(3, i - 1)
            JiemianTX(j, 4) = SSC(2, i) + 0.5 * Math.Cos(a) * SSC(3, i - 1)
            j = j + 1
            JiemianTX(j, 1) = SSC(1, i - 1) + 0.5 * Math.Sin(a) * SSC(3, i - 1)
            JiemianTX(j, 2) = SSC(2, i - 1) - 0.5 * Math.Cos(a) * SSC(3, i - 1)
            JiemianTX(j, 3) = SSC(1, i) + 0.5 * Math.Sin(a) * SSC(3, i - 1)
            JiemianTX(j, 4) = SSC(2, i) - 0.5 * Math.Cos(a) * SSC(3, i - 1)
            ' Caps join the two long edges across the first point and across the second point,
            ' closing each plate.
            If QMXLF = 1 Then
                j = j + 1
                JiemianTX(j, 1) = SSC(1, i - 1) + 0.5 * Math.Sin(a) * SSC(3, i - 1)
                JiemianTX(j, 2) = SSC(2, i - 1) - 0.5 * Math.Cos(a) * SSC(3, i - 1)
                JiemianTX(j, 3) = SSC(1, i - 1) - 0.5 * Math.Sin(a) * SSC(3, i - 1)
                JiemianTX(j, 4) = SSC(2, i - 1) + 0.5 * Math.Cos(a) * SSC(3, i - 1)

                j = j + 1
                JiemianTX(j, 1) = SSC(1, i) + 0.5 * Math.Sin(a) * SSC(3, i - 1)
                JiemianTX(j, 2) = SSC(2, i) - 0.5 * Math.Cos(a) * SSC(3, i - 1)
                JiemianTX(j, 3) = SSC(1, i) - 0.5 * Math.Sin(a) * SSC(3, i - 1)
                JiemianTX(j, 4) = SSC(2, i) + 0.5 * Math.Cos(a) * SSC(3, i - 1)

            End If
1000:
        Next i

        ' XIANSHU shrinks from the allocated capacity to the rows actually filled.
        XIANSHU = j
        ' Shift every y so the highest endpoint sits at 0; the running maximum starts at −1000.
        d2 = -1000.0#
        For i = 1 To XIANSHU
            If d2 < JiemianTX(i, 2) Then d2 = JiemianTX(i, 2)
            If d2 < JiemianTX(i, 4) Then d2 = JiemianTX(i, 4)
        Next
        For i = 1 To XIANSHU
            JiemianTX(i, 2) = JiemianTX(i, 2) - d2
            JiemianTX(i, 4) = JiemianTX(i, 4) - d2
        Next

    End Sub
    '==============================对等直腹板两侧翼缘========================================
    Public Sub drawHDM(ByRef X As Double, ByRef jmbh As Integer, ByRef hxfd As Integer)
        ' Plate sections (last third value ≈ −11) are built here with ZheBanLine and copied hxfd
        ' times; all others go to lgxHDM. X is ByRef and can be overwritten from the point table.
        Dim d2 As Double
        Dim i As Integer, j As Integer, k As Integer, v As Integer
        Dim w As Integer
        ' Any runtime error is skipped and execution continues at the next statement, so a failure
        ' leaves JiemianTX partly built rather than raising.
        On Error Resume Next
        w = hxfd
        ' j and k are used as the first and last SSC index of section jmbh, k = j + JVS(jmbh) − 1.
        j = LeiJi(jmbh, JVS) + 1
        k = j + JVS(jmbh) - 1

        If Math.Abs(SSC(3, k) + 11.0#) < 0.001 Then
            ZBJIEMIANYN = True
            ZheBanLine(jmbh, j, k, 1)
            If hxfd > 1 Then
                Dim TempTX(,) As Double
                Dim i3 As Integer
                Dim i1 As Integer, i2 As Integer
                ' TempTX holds hxfd copies; XIANSHU is still the single-copy count from
                ' ZheBanLine.
                ReDim TempTX(hxfd * XIANSHU, 4)
                If hxfd = 2 Then
                    d2 = 10000.0#
                    Dim d1 As Double
                    d1 = -10000.0#
                    For i = 1 To XIANSHU
                        If JiemianTX(i, 1) < d2 Then d2 = JiemianTX(i, 1)
                        If JiemianTX(i, 3) < d2 Then d2 = JiemianTX(i, 3)
                        If JiemianTX(i, 1) > d1 Then d1 = JiemianTX(i, 1)
                        If JiemianTX(i, 3) > d1 Then d1 = JiemianTX(i, 3)
                    Next

                    ' Two cells: the copy is shifted so its x-midpoint lands at X/2 and the first
                    ' copy is its mirror about x = 0. Extents −3..5 with X = 10 give a shift of 4,
                    ' copies 1..9 and −9..−1.
                    d2 = 0.5 * X - 0.5 * (d2 + d1)
                    w = XIANSHU
                    For i = 1 To XIANSHU
                        w = w + 1
                        TempTX(w, 1) = JiemianTX(i, 1) + d2
                        TempTX(w, 3) = JiemianTX(i, 3) + d2
                        TempTX(w, 2) = JiemianTX(i, 2)
                        TempTX(w, 4) = JiemianTX(i, 4)
                    Next i

                    w = 0
                    For i = 1 To XIANSHU
                        w = w + 1
                        TempTX(w, 1) = -TempTX(XIANSHU + i, 1)
                        TempTX(w, 3) = -TempTX(XIANSHU + i, 3)
                        TempTX(w, 2) = JiemianTX(i, 2)
                        TempTX(w, 4) = JiemianTX(i, 4)
                    Next i

                Else
                    w = 0
                    ' Three or more cells: copies start at −X(hxfd−1)/2 and step by X, centred
                    ' about 0; hxfd = 3, X = 10 gives −10, 0, 10.
                    d2 = -X * (hxfd - 1) / 2.0#
                    For i3 = 1 To hxfd
                        For i = 1 To XIANSHU
                            w = w + 1
                            TempTX(w, 1) = JiemianTX(i, 1) + d2
                            TempTX(w, 3) = JiemianTX(i, 3) + d2
                            TempTX(w, 2) = JiemianTX(i, 2)
                            TempTX(w, 4) = JiemianTX(i, 4)
                        Next i

                        d2 = d2 + X
                    Next i3
                End If
                ' With hxfd of 1 or less this block is skipped and the single ZheBanLine outline
                ' stays.
                XIANSHU = hxfd * XIANSHU
                ReDim JiemianTX(XIANSHU, 4)
                For i = 1 To XIANSHU
                    For i3 = 1 To 4
                        JiemianTX(i, i3) = TempTX(i, i3)
                    Next i3
                Next i
            End If

            ' Leaves with ZBJIEMIANYN still True and without calling HeBingGongXian, unlike the
            ' path below.
            Exit Sub
        End If
        ' With no cell count given, a negative last marker makes the section supply its own: the
        ' first point's third value (rounded, at least 1) is the count and the second point's
        ' third value becomes X, written back to the caller.
        If hxfd < 1 Then
            If SSC(3, k) < 0.0# Then
                w = CInt(SSC(3, j))
                If w < 1 Then
                    w = 1
                End If
                X = SSC(3, j + 1)
            Else
                w = 1
            End If
        End If
        ' Multi-cell or marked sections use w cells spaced X; otherwise one cell with spacing
        ' 1000.
        If hxfd > 1 Or SSC(3, k) < 0.0# Then
            lgxHDM(jmbh, w, 0, X, 1)
        Else
            d2 = 1000.0#
            lgxHDM(jmbh, 1, 0, d2, 1)
        End If
        ' Reset after lgxHDM, which only sets it True for −11 sections already handled above.
        ZBJIEMIANYN = False
        SolidEle.HeBingGongXian(XIANSHU, JiemianTX)
    End Sub


    Public Sub lgxHDM(ByVal jmbh As Integer, ByVal hxfds As Integer, ByVal hxfdbh As Integer, ByVal hxjj As Double,
                      ByVal QMXLF As Integer)
        ' With a negative marker on the last point, segments come straight from the point chain,
        ' sub-chains chosen per cell by the −1, −2, −3 markers; otherwise a symmetric outline is
        ' generated from half-widths. A non-zero hxfdbh builds only that cell, hxjj is the spacing
        ' of cell centres.
        Dim lh As Integer, lineNo As Integer, l3 As Integer, l4 As Integer
        Dim i As Integer
        Dim d3 As Double, d4 As Double
        Dim x0 As Double
        Dim x1 As Double, x2 As Double
        Dim y1 As Double, y2 As Double
        Dim z1 As Double, z2 As Double
        Dim Xzhong As Double
        Dim hxfdx As Double
        Dim ywsum As Integer
        Dim n_yd As Integer
        Dim Lqd As Integer, ldd As Integer
        Dim L_1 As Integer, l_2 As Integer
        Dim ii As Integer
        If hxfds < 1 Then hxfds = 1
        ' Capacity: eight segments per point per cell.
        XIANSHU = JVS(jmbh) * hxfds * 8
        ReDim JiemianTX(XIANSHU, 4)
        lh = LeiJi(jmbh, JVS) + 1
        n_yd = lh + JVS(jmbh) - 1
        Dim xp1 As Integer, yp1 As Integer
        ywsum = 0
        Dim bcfh As Integer
        Dim bchy As Double
        ' hxfdx is the current cell's centre, starting at −hxjj(hxfds−1)/2 so centres are
        ' symmetric about 0; 3 cells at spacing 4 give −4, 0, 4.
        hxfdx = -hxjj * (hxfds - 1) / 2.0#
        ZBJIEMIANYN = False
        If SSC(3, n_yd) < 0.0# Then
            If Math.Abs(SSC(3, n_yd) + 11.0#) < 0.001 Then
                ZheBanLine(jmbh, lh, n_yd, QMXLF)
                ' ywsum continues after the ZheBanLine rows so the filter below also processes
                ' them.
                ywsum = XIANSHU
                ZBJIEMIANYN = True
            Else

                For i = 1 To hxfds
                    ' Skipped cells still reach label 1000, which advances hxfdx.
                    If hxfdbh <> 0 And i <> hxfdbh Then GoTo 1000
                    ' x1 is the x sign; −1 mirrors the chain for the first cell in the −2 case.
                    x1 = 1.0#
                    ' Marker −1 on the last point: the whole chain, for every cell.
                    If Math.Abs(SSC(3, n_yd) + 1.0#) < 0.001 Then
                        Lqd = lh
                        ldd = n_yd
                    Else

                        ' Lqd becomes the first point after lh marked −2.
                        For ii = lh + 1 To n_yd
                            If Math.Abs(SSC(3, ii) + 2.0#) < 0.001 Then
                                Lqd = ii
                                Exit For
                            End If
                        Next

                        ' Interior cells, or a single cell, use the points before the −2 marker.
                        If (i > 1 And i < hxfds) Or (hxfds = 1) Then
                            ldd = Lqd - 1
                            Lqd = lh
                        ElseIf Math.Abs(SSC(3, n_yd) + 2.0#) < 0.001 Then
                            If i = 1 Then x1 = -1.0#
                            ldd = n_yd
                        Else

                            ' Otherwise ldd becomes the first point after Lqd marked −3; the first
                            ' cell uses from there to the end, the last cell the points between
                            ' the −2 and −3 markers.
                            For ii = Lqd + 1 To n_yd
                                If Math.Abs(SSC(3, ii) + 3.0#) < 0.001 Then
                                    ldd = ii
                                    Exit For
                                End If
                            Next

                            If i = 1 Then
                                Lqd = ldd
                                ldd = n_yd
                            Else
                                ldd = ldd - 1
                            End If
                        End If
                    End If
                    ' xp1 and yp1 record the start of the current sub-loop so the walk can tell
                    ' when the chain returns to it.
                    xp1 = Lqd
                    yp1 = Lqd

                    For L_1 = Lqd + 1 To ldd
                        ' When point L_1−1 coincides with the recorded start and is not next to
                        ' it, L_1 is advanced by one or two so the segment joining this loop to
                        ' the next is not emitted; changing L_1 changes the For iteration. A
                        ' difference of −1 between the third values at L_1 and L_1−2 steps back
                        ' one and makes L_1 the new start, otherwise the start becomes L_1−1.
                        If Math.Abs(SSC(1, xp1) - SSC(1, L_1 - 1)) < 0.001 And Math.Abs(SSC(2, xp1) - SSC(2, L_1 - 1)) < 0.001 And L_1 > xp1 + 1 Then
                            If xp1 = yp1 Then
                                L_1 = L_1 + 1
                            Else
                                L_1 = L_1 + 2
                            End If
                            If L_1 > ldd Then Exit For
                            If L_1 + 2 <= ldd Then
                                If Math.Abs(SSC(3, L_1) - SSC(3, L_1 - 2) + 1.0#) < 0.001 Then
                                    L_1 = L_1 - 1
                                    yp1 = L_1
                                    xp1 = yp1
                                Else
                                    xp1 = L_1 - 1
                                End If
                            End If
                        End If
                        ywsum = ywsum + 1
                        ' Each segment joins consecutive points, x multiplied by x1 and moved to
                        ' the cell centre.
                        JiemianTX(ywsum, 1) = hxfdx + x1 * SSC(1, L_1 - 1)
                        JiemianTX(ywsum, 2) = SSC(2, L_1 - 1)
                        JiemianTX(ywsum, 3) = hxfdx + x1 * SSC(1, L_1)
                        JiemianTX(ywsum, 4) = SSC(2, L_1)
                    Next

1000:
                    ' Two cells of a whole chain: the first cell is centred at hxjj/2 and mirrored
                    ' about 0 to make the second, then the loop ends; extents −3..5 with hxjj 10
                    ' shift by 4 to 1..9 and −9..−1.
                    If (hxfds = 2 And hxfdbh = 0 And Math.Abs(SSC(3, n_yd) + 1.0#) < 0.001) Then
                        L_1 = ywsum
                        d3 = 10000.0#
                        d4 = -10000.0#

                        For ii = 1 To L_1
                            If JiemianTX(ii, 1) < d3 Then d3 = JiemianTX(ii, 1)
                            If JiemianTX(ii, 3) < d3 Then d3 = JiemianTX(ii, 3)
                            If JiemianTX(ii, 1) > d4 Then d4 = JiemianTX(ii, 1)
                            If JiemianTX(ii, 3) > d4 Then d4 = JiemianTX(ii, 3)
                        Next

                        d3 = 0.5 * hxjj - 0.5 * (d3 + d4)

                        For ii = 1 To L_1
                            JiemianTX(ii, 1) = JiemianTX(ii, 1) + d3
                            JiemianTX(ii, 3) = JiemianTX(ii, 3) + d3
                        Next

                        For ii = 1 To L_1
                            ywsum = ywsum + 1
                            JiemianTX(ywsum, 1) = -JiemianTX(ii, 1)
                            JiemianTX(ywsum, 2) = JiemianTX(ii, 2)
                            JiemianTX(ywsum, 3) = -JiemianTX(ii, 3)
                            JiemianTX(ywsum, 4) = JiemianTX(ii, 4)
                        Next
                        Exit For
                    End If
                    hxfdx = hxfdx + hxjj
                Next
            End If
        Else
            ' x0 is the spacing used for clamping, reduced by QMXHXFDJG when xuanzhongdanyuan lies
            ' in 1..JED.
            x0 = hxjj
            If xuanzhongdanyuan > 0 And xuanzhongdanyuan <= JED Then
                x0 = x0 - QMXHXFDJG
            End If
            For l3 = 1 To hxfds

                If hxfdbh = 0 Or l3 = hxfdbh Then
                    ' bcfh counts this cell's right-half segments so the mirror loop can pair each
                    ' with its source.
                    bcfh = 0
                    If QMXLF = 1 Then
                        x1 = hxfdx + SSC(3, lh) / 2.0# / hxfds
                    Else
                        x1 = hxfdx
                    End If
                    y1 = 0.0#

                    ' Forward pass along the outer side: x = centre + (first value + third
                    ' value)/2/hxfds, the third value only when QMXLF = 1, at each point's y.
                    For l4 = lh To n_yd
                        ywsum = ywsum + 1
                        bcfh = bcfh + 1
                        If QMXLF = 1 Then
                            x2 = hxfdx + (SSC(1, l4) + SSC(3, l4)) / 2.0# / hxfds
                        Else
                            x2 = hxfdx + SSC(1, l4) / 2.0# / hxfds
                        End If
                        ' A half-width beyond half the spacing reaches the neighbour: interior
                        ' cells stop at the midpoint, end cells take the undivided half-width less
                        ' x0(hxfds−1)/2. Two cells, x0 = 10, first value 30, QMXLF = 0: cell 2 at
                        ' centre 5 has 7.5 > 5, so x2 = 5 + 15 − 5 = 15.
                        If x2 - hxfdx > x0 / 2.0# Then
                            If l3 > 1 And l3 < hxfds Then
                                x2 = hxfdx + x0 / 2.0#
                            Else
                                If QMXLF = 1 Then
                                    x2 = hxfdx + (SSC(1, l4) + SSC(3, l4)) / 2.0#
                                Else
                                    x2 = hxfdx + SSC(1, l4) / 2.0#
                                End If
                                x2 = x2 - x0 * (hxfds - 1) / 2.0#
                            End If
                        End If
                        y2 = SSC(2, l4)
                        JiemianTX(ywsum, 1) = x1
                        JiemianTX(ywsum, 2) = y1
                        JiemianTX(ywsum, 3) = x2
                        JiemianTX(ywsum, 4) = y2
                        x1 = x2
                        y1 = y2
                    Next l4

                    ' Backward pass from bottom to top along the inner side (third value/2/hxfds,
                    ' or the centre line), closing the half outline.
                    For l4 = n_yd To lh Step -1
                        ywsum = ywsum + 1
                        bcfh = bcfh + 1
                        If QMXLF = 1 Then
                            x2 = hxfdx + SSC(3, l4) / 2.0# / hxfds
                        Else
                            x2 = hxfdx
                        End If
                        y2 = SSC(2, l4)
                        JiemianTX(ywsum, 1) = x1
                        JiemianTX(ywsum, 2) = y1
                        JiemianTX(ywsum, 3) = x2
                        JiemianTX(ywsum, 4) = y2
                        x1 = x2
                        y1 = y2
                    Next l4

                    ' Each right-half segment is mirrored about the centre, but with several cells
                    ' points beyond half the spacing go to the boundary hxfdx − x0/2; in the
                    ' example cell 2's 15 maps to 0, so it spans 0..15.
                    For l4 = 1 To bcfh
                        ywsum = ywsum + 1
                        If JiemianTX(ywsum - bcfh, 1) - hxfdx > x0 / 2.0# And hxfds > 1 Then
                            JiemianTX(ywsum, 1) = hxfdx - x0 / 2.0#
                        Else
                            JiemianTX(ywsum, 1) = 2.0# * hxfdx - JiemianTX(ywsum - bcfh, 1)
                        End If
                        JiemianTX(ywsum, 2) = JiemianTX(ywsum - bcfh, 2)
                        If JiemianTX(ywsum - bcfh, 3) - hxfdx > x0 / 2.0# And hxfds > 1 Then
                            JiemianTX(ywsum, 3) = hxfdx - x0 / 2.0#
                        Else
                            JiemianTX(ywsum, 3) = 2.0# * hxfdx - JiemianTX(ywsum - bcfh, 3)
                        End If
                        JiemianTX(ywsum, 4) = JiemianTX(ywsum - bcfh, 4)
                    Next

                    ' The first cell is flipped about its centre so its clamped side faces the
                    ' next cell: cell 1 at −5 has 5 and −10, which become −15 and 0.
                    If l3 = 1 Then
                        For l4 = 1 To ywsum
                            JiemianTX(l4, 1) = 2.0# * hxfdx - JiemianTX(l4, 1)
                            JiemianTX(l4, 3) = 2.0# * hxfdx - JiemianTX(l4, 3)
                        Next
                    End If
                End If
                hxfdx = hxfdx + hxjj

            Next l3
        End If
        ' Compaction keeps only segments longer than 0.001 that do not lie on a vertical line at a
        ' cell centre or midpoint (step hxjj/2 when all cells are built, hxjj for one), moving
        ' kept rows to the front; 2 cells at spacing 10 drop lines at −5, 0 and 5.
        XIANSHU = 0
        For i = 1 To ywsum
            If Math.Sqrt((JiemianTX(i, 1) - JiemianTX(i, 3)) * (JiemianTX(i, 1) - JiemianTX(i, 3)) + (JiemianTX(i, 2) - JiemianTX(i, 4)) * (JiemianTX(i, 2) - JiemianTX(i, 4))) < 0.001 Then GoTo 2000

            hxfdx = -hxjj * (hxfds - 1) / 2.0#
            Dim j As Integer
            For l3 = 1 To 2 * hxfds - 1
                If Math.Abs(JiemianTX(i, 1) - hxfdx) < 0.001 And Math.Abs(JiemianTX(i, 3) - hxfdx) < 0.001 Then GoTo 2000
                If hxfdbh = 0 Then
                    hxfdx = hxfdx + 0.5 * hxjj
                Else
                    hxfdx = hxfdx + hxjj
                End If
            Next l3

            XIANSHU = XIANSHU + 1
            For j = 1 To 4
                JiemianTX(XIANSHU, j) = JiemianTX(i, j)
            Next
2000:
        Next i


        ' Same top-at-zero shift as in ZheBanLine.
        d4 = -1000.0#
        For lineNo = 1 To XIANSHU
            If d4 < JiemianTX(lineNo, 2) Then
                d4 = JiemianTX(lineNo, 2)
            End If

            If d4 < JiemianTX(lineNo, 4) Then
                d4 = JiemianTX(lineNo, 4)
            End If
        Next lineNo
        For lineNo = 1 To XIANSHU
            JiemianTX(lineNo, 2) = JiemianTX(lineNo, 2) - d4
            JiemianTX(lineNo, 4) = JiemianTX(lineNo, 4) - d4
        Next lineNo

    End Sub
    '===========================================计算截面宽度=============================================
    Public Function JieMianKuanDuY(ByRef NE As Integer, ByRef ij As Integer, ByRef Y0 As Double, ByRef hxfdbh As Integer, ByRef Angle As Double) As Double
        ' Width at height Y0 between the leftmost and rightmost segments that cross the outline's
        ' mid-height; Angle receives the left segment's horizontal run per unit height.
        Dim i As Integer, j As Integer, el As Integer, er As Integer
        Dim y3 As Double, y4 As Double, yyzh As Double

        Dim yzb8 As Boolean
        On Error Resume Next
        ' Saved and restored because the builders overwrite the shared flag.
        yzb8 = ZBJIEMIANYN
        ElementWeb0(NE)
        ' End ij = 1 uses row1, col1, Nmax, otherwise row2, col2, Qmax; drawHDM can overwrite Nmax
        ' or Qmax through its ByRef X.
        If hxfdbh = 0 Then
            If ij = 1 Then
                drawHDM(Nmax, row1, col1)
            Else
                drawHDM(Qmax, row2, col2)
            End If

        Else
            If ij = 1 Then lgxHDM(row1, col1, hxfdbh, Nmax, 1) Else lgxHDM(row2, col2, hxfdbh, Qmax, 1)


        End If
        y4 = 1000.0#
        y3 = -1000.0#
        For i = 1 To XIANSHU
            For j = 2 To 4 Step 2
                If y4 > JiemianTX(i, j) Then y4 = JiemianTX(i, j)
                If y3 < JiemianTX(i, j) Then y3 = JiemianTX(i, j)
            Next j
        Next i

        yyzh = 0.5 * (y3 + y4)
        y4 = 1000.0#
        y3 = -1000.0#

        For i = 1 To XIANSHU
            ' A segment qualifies when its ends lie on opposite sides of mid-height or on it;
            ' x1+x3, twice its x-midpoint, ranks it left to right.
            If (JiemianTX(i, 2) - yyzh) * (JiemianTX(i, 4) - yyzh) <= 0.0# Then
                If y4 > JiemianTX(i, 1) + JiemianTX(i, 3) Then
                    el = i
                    y4 = JiemianTX(i, 1) + JiemianTX(i, 3)
                End If
                If y3 < JiemianTX(i, 1) + JiemianTX(i, 3) Then
                    er = i
                    y3 = JiemianTX(i, 1) + JiemianTX(i, 3)
                End If
            End If
        Next i
        ' The chosen segments' lines are extended to Y0, so a Y0 outside their ends still yields a
        ' value.
        y4 = JiemianTX(el, 1) + (JiemianTX(el, 3) - JiemianTX(el, 1)) / (JiemianTX(el, 4) - JiemianTX(el, 2)) * (Y0 - JiemianTX(el, 2))
        y3 = JiemianTX(er, 1) + (JiemianTX(er, 3) - JiemianTX(er, 1)) / (JiemianTX(er, 4) - JiemianTX(er, 2)) * (Y0 - JiemianTX(er, 2))
        yyzh = y3 - y4

        If JiemianTX(el, 4) < JiemianTX(el, 2) Then
            Angle = (JiemianTX(el, 1) - JiemianTX(el, 3)) / (JiemianTX(el, 2) - JiemianTX(el, 4))
        Else
            Angle = (JiemianTX(el, 3) - JiemianTX(el, 1)) / (JiemianTX(el, 4) - JiemianTX(el, 2))

        End If

        ZBJIEMIANYN = yzb8
        JieMianKuanDuY = yyzh
        Exit Function
    End Function
    Public Function JieMianKuanDu(ByRef NE As Integer, ByRef ij As Integer, ByRef m As Integer, ByRef hxfdbh As Integer, ByRef Xmax As Double) As Double
        ' Rebuilds the outline for element NE, end ij, as above and returns its horizontal extent
        ' from JieMianKuanDuL; for whole sections ADDFQMX(NE, ij) is called between building and
        ' measuring.
        Dim yzb8 As Boolean
        On Error Resume Next
        yzb8 = ZBJIEMIANYN
        ElementWeb0(NE)
        If hxfdbh = 0 Then
            If ij = 1 Then
                drawHDM(Nmax, row1, col1)
            Else
                drawHDM(Qmax, row2, col2)

            End If
            ADDFQMX(NE, ij)
        Else
            If ij = 1 Then lgxHDM(row1, col1, hxfdbh, Nmax, 1) Else lgxHDM(row2, col2, hxfdbh, Qmax, 1)


        End If
        JieMianKuanDu = JieMianKuanDuL(m, Xmax)
        ZBJIEMIANYN = yzb8
    End Function

    Public Function JieMianKuanDuL(ByRef m As Integer, ByRef Xmax As Double) As Double
        ' m = 0 measures all endpoints, m = 1 only those in the lowest 30% of the height, any
        ' other m those in the top 30%; Xmax receives the rightmost qualifying x.
        Dim Y, ymax, ymin, Xmin As Double
        Dim i As Integer, j As Integer
        ymin = 1000.0#
        ymax = -1000.0#
        For i = 1 To XIANSHU
            For j = 0 To 2 Step 2
                If ymin > JiemianTX(i, 2 + j) Then ymin = JiemianTX(i, 2 + j)
                If ymax < JiemianTX(i, 2 + j) Then ymax = JiemianTX(i, 2 + j)
            Next
        Next i
        Xmin = Double.MaxValue
        Xmax = Double.MinValue

        If m = 0 Then
            For i = 1 To XIANSHU
                For j = 0 To 2 Step 2
                    If Xmin > JiemianTX(i, 1 + j) Then Xmin = JiemianTX(i, 1 + j)
                    If Xmax < JiemianTX(i, 1 + j) Then Xmax = JiemianTX(i, 1 + j)
                Next
            Next i
        ElseIf m = 1 Then
            ' With ymin −100 and ymax 0, m = 1 keeps y < −70 and the other branch keeps y > −30.
            Y = 0.7 * ymin + 0.3 * ymax
            For i = 1 To XIANSHU
                For j = 0 To 2 Step 2
                    If Xmin > JiemianTX(i, 1 + j) And JiemianTX(i, 2 + j) < Y Then Xmin = JiemianTX(i, 1 + j)
                    If Xmax < JiemianTX(i, 1 + j) And JiemianTX(i, 2 + j) < Y Then Xmax = JiemianTX(i, 1 + j)
                Next
            Next i
        Else
            Y = 0.3 * ymin + 0.7 * ymax

            For i = 1 To XIANSHU
                For j = 0 To 2 Step 2
                    If Xmin > JiemianTX(i, 1 + j) And JiemianTX(i, 2 + j) > Y Then Xmin = JiemianTX(i, 1 + j)
                    If Xmax < JiemianTX(i, 1 + j) And JiemianTX(i, 2 + j) > Y Then Xmax = JiemianTX(i, 1 + j)
                Next
            Next i

        End If
        ' With no qualifying endpoint Xmin stays above Xmax; the result is then −2000 and Xmax
        ' returns −1000.
        If Xmin > Xmax Then Xmin = 1000.0# : Xmax = -1000.0#
        JieMianKuanDuL = Xmax - Xmin
    End Function
    Public Sub JiaoDian2Line(ByRef X As Double, ByRef Y As Double, x1 As Double, y1 As Double, x2 As Double, Y2 As Double,
                      ByVal x3 As Double, ByVal y3 As Double, ByVal x4 As Double, ByVal y4 As Double)

        ' Intersects the unbounded line through (x1, y1)-(x2, Y2) with the one through (x3,
        ' y3)-(x4, y4); 0.009 is the tolerance for horizontal and vertical.
        Dim X20 As Double, k1 As Double, k2 As Double
        Dim x11 As Double, y11 As Double, x33 As Double, v33 As Double
        Dim x44 As Double, v44 As Double, ak As Double, bk As Double
        On Error Resume Next
        ' First line horizontal, second not: Y is its height and X is read off the second.
        If Math.Abs(Y2 - y1) < 0.009 And Math.Abs(y4 - y3) > 0.009 Then
            Y = y1
            X = x3 + (Y - y3) / (y4 - y3) * (x4 - x3)
            Exit Sub
        Else
            ' Second line vertical, first not: X = x3 and Y is read off the first.
            If Math.Abs(x4 - x3) < 0.009 And Math.Abs(x2 - x1) > 0.009 Then
                X = x3
                Y = y1 + (X - x1) / (x2 - x1) * (Y2 - y1)
                Exit Sub
            Else
                ' Both horizontal or both vertical: −99999 in both outputs marks no single
                ' crossing.
                If (Math.Abs(Y2 - y1) < 0.009 And Math.Abs(y4 - y3) < 0.009) Or (Math.Abs(x4 - x3) < 0.009 And Math.Abs(x2 - x1) < 0.009) Then
                    X = -99999.0#
                    Y = -99999.0#
                    Exit Sub
                End If
            End If
        End If

        ' First line as x = x1 + (y − y1)·X20, second as y = y3 + (x − x3)·k2; substituting gives
        ' the Y below. (0,0)-(2,2) with (0,2)-(2,0): X20 = 1, k2 = −1, Y = 2/2 = 1, X = 1. A
        ' vertical first line against a horizontal second also lands here with X20 = k2 = 0,
        ' giving (x1, y3).
        X20 = (x2 - x1) / (Y2 - y1)
        k2 = (y4 - y3) / (x4 - x3)
        ak = X20 * k2
        Y = (y3 + (x1 - x3) * k2 - y1 * ak) / (1.0# - ak)
        X = x1 + (Y - y1) * X20

    End Sub
    '-------------------------------------------------升序排列数组大小aa为两数相等的误差---------------------------
    Public Sub paixu_d(aa As Double, ByRef n As Integer, ByVal a() As Double)
        '按aa的指标升序排列,按降序输出
        Dim i As Integer
        ' Sorts and merges with paixu, then reverses elements 1..n so the unique values end up
        ' descending; the array is a reference, so the caller's elements change, and n returns the
        ' unique count.
        Dim k As Integer
        Dim p As Double

        paixu(aa, n, a)
        ' Swaps i with n + 1 − i; however n/2 is rounded for odd n, at most the middle element
        ' swaps with itself.
        For i = 1 To n / 2
            p = a(i)
            a(i) = a(n - 1 + 2 - i)
            a(n - 1 + 2 - i) = p
        Next

    End Sub
    Public Sub paixu(aa As Double, ByRef n As Integer, ByVal a() As Double)
        '按aa的指标升序排列
        Dim i As Integer
        ' Sorts a(1..n) ascending in place, index 0 unused, then merges values within aa of each
        ' other and returns the kept count in n.
        Dim k As Integer
        Dim p As Double

        If n < 2 Then Exit Sub
        On Error Resume Next
        ' Exchange sort: after pass i, a(i) holds the smallest of a(i..n).
        For i = 1 To n
            For k = i + 1 To n
                If a(i) > a(k) Then
                    p = a(k)
                    a(k) = a(i)
                    a(i) = p
                End If
            Next k
        Next i

        ' aa is passed ByVal, so this floor does not reach the caller.
        If aa < 0.000001 Then aa = 0.000001
        ' Each value is compared with the first value of its group, not its neighbour: with aa
        ' 0.001, 1.0, 1.0008, 1.0016 keep 1.0 and 1.0016.
        k = 1
        For i = 1 To n - 1
            If Math.Abs(a(k) - a(i + 1)) > aa Then
                k = k + 1
                a(k) = a(i + 1)
            End If
        Next

        ' The last group's kept value is raised to the overall maximum a(n).
        If a(k) < a(n) Then a(k) = a(n)
        n = k
    End Sub
    Public Function shixin(ByVal X As Double, ByVal Y As Double) As Boolean
        ' Collects the y at which each non-vertical segment crosses the vertical line through X,
        ' with room for 18 crossings.
        Dim yp(18) As Double
        Dim i As Integer, k As Integer
        Dim bz As Boolean
        bz = False
        k = 0
        For i = 1 To XIANSHU
            If (X - JiemianTX(i, 1)) * (X - JiemianTX(i, 3)) <= 0 And Math.Abs(JiemianTX(i, 3) - JiemianTX(i, 1)) > 0.001 Then
                k = k + 1
                yp(k) = JiemianTX(i, 2) + (X - JiemianTX(i, 1)) / (JiemianTX(i, 3) - JiemianTX(i, 1)) * (JiemianTX(i, 4) - JiemianTX(i, 2))
            End If
        Next
        ' Sorted and merged within 0.001, so an endpoint shared by two segments counts once.
        Call paixu(0.001, k, yp)
        ' More than two crossings: True unless Y lies between the second and third; crossings
        ' −100, −90, −10, 0 give False at Y = −50 and True at −95. Otherwise True only between the
        ' first two.
        If k > 2 Then
            If (Y > yp(2) - 0.001 And Y < yp(3) + 0.001) = False Then bz = True
        Else
            If (Y > yp(1) - 0.001 And Y < yp(2) + 0.001) = True Then bz = True
        End If
        shixin = bz
    End Function

End Module
