' Builds quadrilateral cells for the regions between the web lines of a section outline. Each cell
' is a row of Singles holding four (x, y) corners in columns 1–8. SectionXL4 meshes one four-sided
' region from four boundary point lists into a grid of such cells. SectionXL finds the web lines
' crossing a cut depth, traces a closed outline for each gap between paired webs into
' mainprog3D.JiemianTX, lets the SectionWeb routines mesh it, and gathers all gaps' cells into
' mainprog3D.SXZB slots 0 and 1; the ZBJIEMIANYN flag can hand this work to SectionXLZB instead.
' SBXQY0 and SBXQY then move corners of cells flagged by TriQUYU along an edge, using one
' algorithm on different arrays.
Partial Module SolidEle3D

    ''' <summary>
    ''' Fills SXZB row by row with (L2 - 1) * (L0 - 1) cells. The first row's near edge comes from
    ''' curve 1, the last row's far edge from curve 0, and inner far edges are interpolated straight
    ''' across from curve 2 to curve 3 at point j. For example, L0 = 4 and L2 = 3 give three cells
    ''' per row, two rows and JM4 = 6. A runtime error shows a message box and returns False.
    ''' </summary>
    Public Function SectionXL4(ByRef JM4 As Integer, ByRef L0 As Integer, ByRef L1 As Integer, ByRef L2 As Integer, ByRef L3 As Integer, ByRef x0() As Single, ByRef y0() As Single, ByRef x1() As Single, ByRef y1() As Single, ByRef x2() As Single, ByRef y2() As Single, ByRef x3() As Single, ByRef y3() As Single, ByRef SXZB(,) As Single) As Boolean
        On Error GoTo L4
        Dim j, i, c As Integer
        Dim tyerr As Boolean = False
        ' When SolidChange is set, each of the four boundary lists goes through SectionXLZB2
        ' before use.
        If mainprog3D.SolidChange Then
            SectionXLZB2(L0, x0, y0)
            SectionXLZB2(L1, x1, y1)
            SectionXLZB2(L2, x2, y2)
            SectionXLZB2(L3, x3, y3)
        End If

        c = 0
        ' ZBDCF is called only when opposite curves differ in point count, with the smaller count
        ' first. The loops below then index curve 1 over curve 0's range (points 1 to L0) and
        ' curves 2 and 3 over curve 2's range.
        If L0 < L1 Then ZBDCF(L0, L1, x0, y0)
        If L0 > L1 Then ZBDCF(L1, L0, x1, y1)
        If L2 < L3 Then ZBDCF(L2, L3, x2, y2)
        If L2 > L3 Then ZBDCF(L3, L2, x3, y3)
        ' j is the row (2..L2, so L2 - 1 rows) and i is the column (L0 - 1 cells per row). c
        ' numbers the cells row by row, so c - L0 + 1 is the same column in the previous row.
        For j = 2 To L2
            For i = 1 To L0 - 1
                c = c + 1
                If j = 2 Then
                    ' Corners run around the cell: corner 1 (cols 1–2) and corner 3 (cols 3–4) lie
                    ' on the near edge at points i and i + 1; corner 5 (cols 5–6) and corner 7
                    ' (cols 7–8) lie on the far edge at points i + 1 and i. SBXQY pairs 1–3 and
                    ' 5–7 as opposite edges.
                    SXZB(c, 1) = x1(i)
                    SXZB(c, 2) = y1(i)
                    SXZB(c, 3) = x1(i + 1)
                    SXZB(c, 4) = y1(i + 1)
                Else
                    ' Reusing the previous row's far corners makes neighbouring rows share exact
                    ' vertices instead of recomputing them.
                    SXZB(c, 1) = SXZB(c - L0 + 1, 7)
                    SXZB(c, 2) = SXZB(c - L0 + 1, 8)
                    SXZB(c, 3) = SXZB(c - L0 + 1, 5)
                    SXZB(c, 4) = SXZB(c - L0 + 1, 6)
                End If
                If j = L2 Then
                    SXZB(c, 7) = x0(i)
                    SXZB(c, 8) = y0(i)
                    SXZB(c, 5) = x0(i + 1)
                    SXZB(c, 6) = y0(i + 1)
                Else
                    ' The corners sit at fractions (i - 1)/(L0 - 1) and i/(L0 - 1) of the way from
                    ' curve 2 to curve 3. With L0 = 5 and i = 2 that is a quarter and a half. The
                    ' / operator divides in floating point, so the fraction is not truncated.
                    SXZB(c, 7) = x2(j) + (i - 1) / (L0 - 1) * (x3(j) - x2(j))
                    SXZB(c, 8) = y2(j) + (i - 1) / (L0 - 1) * (y3(j) - y2(j))
                    SXZB(c, 5) = x2(j) + i / (L0 - 1) * (x3(j) - x2(j))
                    SXZB(c, 6) = y2(j) + i / (L0 - 1) * (y3(j) - y2(j))
                End If
            Next
        Next

        ' JM4 is set only on the success path.
        JM4 = c

        Return True
L4:
        MsgBox("由腹板分隔系梁区域周边控制点坐标形成四边形区域时出错！请检查输入数据。", MsgBoxStyle.OkOnly, "桥梁参数有限元3D建模模块")
        Return tyerr
    End Function


    ''' <summary>
    ''' Meshes the gaps between webs at section NE. It returns False without a message when NE
    ''' exceeds JED, when QMXHLJM(NE, 0) is zero, or when a helper fails; a runtime error shows a
    ''' message and returns False. DB receives half the width reported by JieMianKuanDuL for the
    ''' section loaded from the absolute value of QMXHLJM(NE, 0).
    ''' </summary>
    Public Function SectionXL(ByVal NE As Integer, ByRef DB As Single) As Boolean
        ' KL0, Xt and hdm hold up to 80 crossing web lines; YY holds the crossing levels of one
        ' gap.
        Dim KL0(80) As Integer
        Dim Xt(80) As Single
        Dim hdm(80) As Single
        Dim YY(18) As Single
        On Error GoTo L8
        Dim tyerr As Boolean = False
        Dim xl0 As Single
        Dim LM1, j0, k0 As Integer
        Dim DB1 As Single

        If NE > mainprog3D.JED Then Return tyerr
        If mainprog3D.QMXHLJM(NE, 0) = 0 Then Return tyerr

        READWRITE3D.drawHDM(0.0#, mainprog3D.JEOR(NE, 3), 0)

        ' The current outline is copied into JiemianTX0 with its count in XIANSHU0, and every
        ' search below reads this copy while JiemianTX is rebuilt for each gap. JJXS marks copied
        ' lines already used in a traced outline.
        mainprog3D.XIANSHU0 = mainprog3D.XIANSHU
        Dim JJXS(mainprog3D.XIANSHU) As Boolean
        ReDim mainprog3D.JiemianTX0(mainprog3D.XIANSHU0, 4)
        For i = 1 To mainprog3D.XIANSHU0
            For j = 1 To 4
                mainprog3D.JiemianTX0(i, j) = mainprog3D.JiemianTX(i, j)
            Next j
        Next i
        If Not ElementWeb(NE) Then Return tyerr
        ' The cells ElementWeb left in SXZB slot 0 are kept in SXZB0, with their count in JM02,
        ' for SectionXLZB or SectionWeb2XL.
        Dim SXZB0(JMK(0), 8) As Single
        For i = 1 To JMK(0)
            For j = 0 To 8
                SXZB0(i, j) = mainprog3D.SXZB(0, i, j)
            Next
        Next
        Dim JM02 As Integer = JMK(0)
        ' ZBJIEMIANYN is saved before lgxHDM and restored after it. Its saved value decides
        ' whether SectionXLZB takes over.
        Dim BX0 As Boolean = mainprog3D.ZBJIEMIANYN
        mainprog3D.col1 = 0
        mainprog3D.Nmax = 0
        Dim LM0 As Integer = System.Math.Abs(mainprog3D.QMXHLJM(NE, 0))
        READWRITE3D.lgxHDM(LM0, 1, 0, 0.0!, 0)
        DB = 0.5 * READWRITE3D.JieMianKuanDuL(1, xl0)
        mainprog3D.ZBJIEMIANYN = BX0
        Dim xl2 As Single = 1.0E+08

        Dim hdmddd As Single, xl1 As Integer

        ' xl2 starts as the lowest endpoint y of the outline present after lgxHDM and is then
        ' shifted by CB0, which is QMXHLJM(NE, 1) times -0.001. For example, 300 gives CB0 = -0.3.
        For i = 1 To mainprog3D.XIANSHU
            For j = 2 To 4 Step 2
                If xl2 > mainprog3D.JiemianTX(i, j) Then xl2 = mainprog3D.JiemianTX(i, j)
            Next j
        Next i
        Dim CB0 As Single = -0.001 * mainprog3D.QMXHLJM(NE, 1)
        xl2 = CB0 + xl2
        If BX0 Then Return SectionXLZB(NE, JM02, SXZB0, CB0, xl2)
        ' On the tracing path the cut depth is raised to at least SXZ(NE, 4) - SXZ(NE, 3). It is
        ' then snapped to the nearest endpoint y in JiemianTX0, so the 0.005 comparisons below can
        ' hit real vertices.
        hdmddd = mainprog3D.SXZ(NE, 4) - mainprog3D.SXZ(NE, 3)
        If xl2 < hdmddd Then xl2 = hdmddd
        Dim tb As Single = 1.0E+08
        For i = 1 To mainprog3D.XIANSHU0
            For j = 2 To 4 Step 2
                hdmddd = System.Math.Abs(xl2 - mainprog3D.JiemianTX0(i, j))
                If hdmddd < tb Then
                    xl0 = mainprog3D.JiemianTX0(i, j)
                    tb = hdmddd
                End If
            Next j
        Next i
        xl2 = xl0
        ' CBX is the mid-height between CB0 and the cut. A line counts as a web when it straddles
        ' CBX and |dy| > |dx|. Xt receives its x at height xl2 by linear interpolation, and hdm
        ' keeps an unsorted copy so each sorted x can be traced back to its line index in KL0.
        Dim CBX As Single = 0.5 * (CB0 + xl2)
        xl1 = 0
        For i = 1 To mainprog3D.XIANSHU0
            If (mainprog3D.JiemianTX0(i, 2) - CBX) * (mainprog3D.JiemianTX0(i, 4) - CBX) <= 0 And System.Math.Abs(mainprog3D.JiemianTX0(i, 4) - mainprog3D.JiemianTX0(i, 2)) > System.Math.Abs(mainprog3D.JiemianTX0(i, 3) - mainprog3D.JiemianTX0(i, 1)) Then
                xl1 = xl1 + 1
                KL0(xl1) = i
                Xt(xl1) = mainprog3D.JiemianTX0(i, 1) + (mainprog3D.JiemianTX0(i, 3) - mainprog3D.JiemianTX0(i, 1)) * (xl2 - mainprog3D.JiemianTX0(i, 2)) / (mainprog3D.JiemianTX0(i, 4) - mainprog3D.JiemianTX0(i, 2))
                hdm(xl1) = Xt(xl1)
            End If
        Next i
        ' After paixu with tolerance 0.02, Xt is used as ordered. Gaps are taken between Xt(2) and
        ' Xt(3), Xt(4) and Xt(5), and so on.
        READWRITE3D.paixu(0.02!, xl1, Xt)
        ' The gap loop runs only when xl1 is at least 3. With fewer crossings the function returns
        ' False unless QMXHXFDSHU is 2 or more; in that case no gap is meshed and SXZB ends with
        ' zero cells.
        If xl1 < 3 And mainprog3D.QMXHXFDSHU < 2 Then Return tyerr
        Dim SXZB1(mainprog3D.QMXHXFDSHU * mainprog3D.XIANSHU0 * 10, 8) As Single

        Dim d As Integer = 0
        ' Each pass meshes one gap between Xt(i) and Xt(i + 1), with xl0 as its mid x.
        For i = 2 To xl1 - 1 Step 2
            xl0 = 0.5 * (Xt(i) + Xt(i + 1))
            Dim zd As Integer = 0
            ' zd counts the outline lines spanning x = xl0 and selects the tracing case below (4,
            ' 2 or 0). YY holds at most 18 entries.
            For j = 1 To mainprog3D.XIANSHU0
                If (mainprog3D.JiemianTX0(j, 1) - xl0) * (mainprog3D.JiemianTX0(j, 3) - xl0) <= 0 Then
                    zd = zd + 1
                    If System.Math.Abs(mainprog3D.JiemianTX0(j, 1) - xl0) < System.Math.Abs(mainprog3D.JiemianTX0(j, 3) - xl0) Then
                        YY(zd) = mainprog3D.JiemianTX0(j, 2)
                    Else
                        YY(zd) = mainprog3D.JiemianTX0(j, 4)
                    End If
                End If
            Next j
            READWRITE3D.paixu(0.02!, zd, YY)
            ' Three levels (a slab with a step on the centre line) close as two: the zd = 3 closing
            ' below joins the two chains of the zd = 0 case at their k0.
            If zd = 3 Then zd = 2
            ReDim mainprog3D.JiemianTX(mainprog3D.XIANSHU0, 4)

            For j = 1 To xl1
                ' LM0 and LM1 are the outline lines of the left and right web, found by matching
                ' hdm within 0.005.
                If System.Math.Abs(hdm(j) - Xt(i)) < 5.0E-03 Then LM0 = KL0(j)
                If System.Math.Abs(hdm(j) - Xt(i + 1)) < 5.0E-03 Then LM1 = KL0(j)
            Next
            Dim k2 As Integer = 1, k1 As Integer
            For k1 = 1 To 4
                mainprog3D.JiemianTX(k2, k1) = mainprog3D.JiemianTX0(LM0, k1)
            Next
            ' The new outline starts with the left web line. ExChangeJiemianTX is called when its
            ' column 2 exceeds column 4, and tracing continues from columns 3–4 of the last line.
            If mainprog3D.JiemianTX(k2, 2) > mainprog3D.JiemianTX(k2, 4) Then READWRITE3D.ExChangeJiemianTX(k2, mainprog3D.JiemianTX)
            JJXS(LM0) = True
            ' With four levels and a positive QMXHLJM(NE, 0), unused lines are chained end to end.
            ' A line whose either end matches the last end within 0.005 is appended with that end
            ' first, and the scan restarts. The chain stops when nothing matches, and no closing
            ' line is added.
            If zd = 4 Then
                If mainprog3D.QMXHLJM(NE, 0) > 0 Then
L0:                 For j = 1 To mainprog3D.XIANSHU0
                        If Not JJXS(j) Then
                            For k1 = 1 To 4 Step 2
                                If Not j = LM0 Then
                                    If System.Math.Abs(mainprog3D.JiemianTX0(j, k1) - mainprog3D.JiemianTX(k2, 3)) <= 5.0E-03 And System.Math.Abs(mainprog3D.JiemianTX0(j, k1 + 1) - mainprog3D.JiemianTX(k2, 4)) < 5.0E-03 Then
                                        If j = LM0 Then
                                            JJXS(j) = True
                                            GoTo L4
                                        Else
                                            k2 = k2 + 1
                                            mainprog3D.JiemianTX(k2, 1) = mainprog3D.JiemianTX0(j, k1)
                                            mainprog3D.JiemianTX(k2, 2) = mainprog3D.JiemianTX0(j, k1 + 1)
                                            mainprog3D.JiemianTX(k2, 3) = mainprog3D.JiemianTX0(j, 4 - k1)
                                            mainprog3D.JiemianTX(k2, 4) = mainprog3D.JiemianTX0(j, 5 - k1)
                                            JJXS(j) = True
                                            GoTo L0
                                        End If
                                    End If
                                End If
                            Next k1
                        End If
                    Next j
                End If
                GoTo L3
            End If
            ' CBX becomes the midpoint between the previous crossing and the left web, and DB1 is
            ' its mirror about xl0. For example, Xt = 0, 2, 4 at i - 1, i and i + 1 give CBX = 1,
            ' xl0 = 3 and DB1 = 5.
            CBX = 0.5 * (Xt(i - 1) + Xt(i))
            DB1 = CBX + 2.0! * (xl0 - CBX)
            ' If the left web's lower end is above the cut, the trace first walks down. Slot k2 is
            ' overwritten by a line sharing its lower end whose other end is lower still, until an
            ' end within 0.005 of xl2 is reached. j0 holds the line just left so it is not taken
            ' back.
            If mainprog3D.JiemianTX(k2, 2) > xl2 + 5.0E-03 Then
                JJXS(LM0) = False
                j0 = 0
L1:             For j = 1 To mainprog3D.XIANSHU0
                    If Not j0 = j Then
                        For k1 = 1 To 4 Step 2
                            If System.Math.Abs(mainprog3D.JiemianTX0(j, k1) - mainprog3D.JiemianTX(k2, 1)) <= 5.0E-03 And System.Math.Abs(mainprog3D.JiemianTX0(j, k1 + 1) - mainprog3D.JiemianTX(k2, 2)) < 5.0E-03 And mainprog3D.JiemianTX0(j, 5 - k1) < mainprog3D.JiemianTX(k2, 2) Then
                                j0 = 1
                                Do While j0 <= 4
                                    mainprog3D.JiemianTX(k2, j0) = mainprog3D.JiemianTX0(j, j0)
                                    j0 = j0 + 1
                                Loop
                                If mainprog3D.JiemianTX(k2, 2) > mainprog3D.JiemianTX(k2, 4) Then READWRITE3D.ExChangeJiemianTX(k2, mainprog3D.JiemianTX)
                                If mainprog3D.JiemianTX(k2, 2) <= xl2 + 5.0E-03 Then
                                    LM0 = j
                                    JJXS(LM0) = True
                                    GoTo L2
                                Else
                                    j0 = j
                                    GoTo L1
                                End If
                            End If
                        Next k1
                    End If
                Next
            End If
' Upward trace from the last line's far end. A matching unused line is appended only if its far x
' exceeds CBX (or is below DB1 when zd = 3), and only if it is LM1 or its far y lies between CB0
' and xl2. Appending LM1 ends the trace.
L2:         For j = 1 To mainprog3D.XIANSHU0
                If Not JJXS(j) Then
                    For k1 = 1 To 4 Step 2
                        If System.Math.Abs(mainprog3D.JiemianTX0(j, k1) - mainprog3D.JiemianTX(k2, 3)) <= 5.0E-03 And System.Math.Abs(mainprog3D.JiemianTX0(j, k1 + 1) - mainprog3D.JiemianTX(k2, 4)) < 5.0E-03 Then
                            If (zd < 3 And mainprog3D.JiemianTX0(j, 4 - k1) > CBX Or zd = 3 And mainprog3D.JiemianTX0(j, 4 - k1) < DB1) And (j = LM1 Or (mainprog3D.JiemianTX0(j, 5 - k1) - CB0) * (mainprog3D.JiemianTX0(j, 5 - k1) - xl2) <= 0) Then
                                k2 = k2 + 1
                                mainprog3D.JiemianTX(k2, 1) = mainprog3D.JiemianTX0(j, k1)
                                mainprog3D.JiemianTX(k2, 2) = mainprog3D.JiemianTX0(j, k1 + 1)
                                mainprog3D.JiemianTX(k2, 3) = mainprog3D.JiemianTX0(j, 4 - k1)
                                mainprog3D.JiemianTX(k2, 4) = mainprog3D.JiemianTX0(j, 5 - k1)
                                JJXS(j) = True
                                If j = LM1 Then
                                    GoTo L4
                                Else
                                    GoTo L2
                                End If
                            End If
                        End If
                    Next k1
                End If
            Next
L3:
L4:         If zd = 3 Then
                k2 = k2 + 1
                mainprog3D.JiemianTX(k2, 0) = -1.0!
                mainprog3D.JiemianTX(k2, 1) = mainprog3D.JiemianTX(k0, 3)
                mainprog3D.JiemianTX(k2, 2) = mainprog3D.JiemianTX(k0, 4)
                mainprog3D.JiemianTX(k2, 3) = mainprog3D.JiemianTX(k2 - 1, 3)
                mainprog3D.JiemianTX(k2, 4) = mainprog3D.JiemianTX(k2 - 1, 4)
                k2 = k2 + 1
                mainprog3D.JiemianTX(k2, 0) = -1.0!
                mainprog3D.JiemianTX(k2, 1) = mainprog3D.JiemianTX(1, 1)
                mainprog3D.JiemianTX(k2, 2) = mainprog3D.JiemianTX(1, 2)
                mainprog3D.JiemianTX(k2, 3) = mainprog3D.JiemianTX(k0 + 1, 1)
                mainprog3D.JiemianTX(k2, 4) = mainprog3D.JiemianTX(k0 + 1, 2)
            ElseIf zd = 2 Then
                k2 = k2 + 1
                If mainprog3D.JiemianTX(k2 - 1, 4) > mainprog3D.JiemianTX(1, 2) + 5.0E-03 Then
                    k2 = k2 - 1

L5:                 For j = 1 To mainprog3D.XIANSHU0
                        If Not JJXS(j) Then
                            For k1 = 1 To 4 Step 2
                                If System.Math.Abs(mainprog3D.JiemianTX0(j, k1) - mainprog3D.JiemianTX(k2, 3)) <= 5.0E-03 And System.Math.Abs(mainprog3D.JiemianTX0(j, k1 + 1) - mainprog3D.JiemianTX(k2, 4)) < 5.0E-03 Then
                                    If (zd < 3 And mainprog3D.JiemianTX0(j, 4 - k1) > CBX Or zd = 3 And mainprog3D.JiemianTX0(j, 4 - k1) < DB1) And (j = LM1 Or (mainprog3D.JiemianTX0(j, 5 - k1) - CB0) * (mainprog3D.JiemianTX0(j, 5 - k1) - xl2) <= 0) Then
                                        k2 = k2 + 1
                                        mainprog3D.JiemianTX(k2, 1) = mainprog3D.JiemianTX0(j, k1)
                                        mainprog3D.JiemianTX(k2, 2) = mainprog3D.JiemianTX0(j, k1 + 1)
                                        mainprog3D.JiemianTX(k2, 3) = mainprog3D.JiemianTX0(j, 4 - k1)
                                        mainprog3D.JiemianTX(k2, 4) = mainprog3D.JiemianTX0(j, 5 - k1)
                                        JJXS(j) = True
                                        If mainprog3D.JiemianTX(k2, 4) < (mainprog3D.JiemianTX(1, 2) + 5.0E-03) Then
                                            GoTo L6
                                        Else
                                            GoTo L5
                                        End If
                                    End If
                                End If
                            Next k1
                        End If
                    Next j
L6:                 k2 = k2 + 1
                End If
                mainprog3D.JiemianTX(k2, 0) = -1.0!
                mainprog3D.JiemianTX(k2, 1) = mainprog3D.JiemianTX(1, 1)
                mainprog3D.JiemianTX(k2, 2) = mainprog3D.JiemianTX(1, 2)
                mainprog3D.JiemianTX(k2, 3) = mainprog3D.JiemianTX(k2 - 1, 3)
                mainprog3D.JiemianTX(k2, 4) = mainprog3D.JiemianTX(k2 - 1, 4)
            End If
            ' k0 marks the end of the first chain and zd becomes 3. A second chain starts from the
            ' right web LM1, walks down to the cut if needed without the lower-end test used
            ' above, and returns to L2 to be traced up.
            If zd = 0 Then
                k0 = k2
                zd = 3
                k2 = k2 + 1
                For k1 = 1 To 4
                    mainprog3D.JiemianTX(k2, k1) = mainprog3D.JiemianTX0(LM1, k1)
                Next
                If mainprog3D.JiemianTX(k2, 2) > mainprog3D.JiemianTX(k2, 4) Then READWRITE3D.ExChangeJiemianTX(k2, mainprog3D.JiemianTX)
                If mainprog3D.JiemianTX(k2, 2) > xl2 + 5.0E-03 Then
                    j0 = 0
L7:                 For j = 1 To mainprog3D.XIANSHU0
                        If Not j0 = j Then
                            For k1 = 1 To 4 Step 2
                                If System.Math.Abs(mainprog3D.JiemianTX0(j, k1) - mainprog3D.JiemianTX(k2, 1)) <= 5.0E-03 And System.Math.Abs(mainprog3D.JiemianTX0(j, k1 + 1) - mainprog3D.JiemianTX(k2, 2)) < 5.0E-03 Then
                                    j0 = 1
                                    Do While j0 <= 4
                                        mainprog3D.JiemianTX(k2, j0) = mainprog3D.JiemianTX0(j, j0)
                                        j0 = j0 + 1
                                    Loop
                                    If mainprog3D.JiemianTX(k2, 2) > mainprog3D.JiemianTX(k2, 4) Then READWRITE3D.ExChangeJiemianTX(k2, mainprog3D.JiemianTX)
                                    If mainprog3D.JiemianTX(k2, 2) <= xl2 + 5.0E-03 Then
                                        LM1 = j
                                        JJXS(LM1) = True
                                        GoTo L2
                                    Else
                                        j0 = j
                                        GoTo L7
                                    End If
                                End If
                            Next k1
                        End If
                    Next
                Else
                    JJXS(LM1) = True
                    GoTo L2
                End If
            End If

            ' The traced outline replaces JiemianTX and XIANSHU. It is meshed into SXZB slot 0,
            ' which is copied to slot 1 before SectionWeb_SBX and then adjusted by SBXQY0.
            mainprog3D.XIANSHU = k2

            READWRITE3D.HeBingDaoJiao(mainprog3D.DAOJIAOCC, mainprog3D.XIANSHU, mainprog3D.JiemianTX)
            JMK(0) = 0
            JMK(1) = -1
            SectionWebFXL(0)
            If Not SectionWeb_SJX(0, NE) Then Return tyerr
            For LM0 = 1 To JMK(0)
                For k1 = 0 To 8
                    mainprog3D.SXZB(1, LM0, k1) = mainprog3D.SXZB(0, LM0, k1)
                Next k1
            Next LM0
            JMK(1) = JMK(0)
            SectionWeb_SBX(NE)
            Call SBXQY0()
            If mainprog3D.SolidChange Then
                If Not SectionWeb2XL(NE, JM02, SXZB0) Then Return tyerr
            End If
            ' This gap's cells are appended to SXZB1; d is the running total across gaps.
            For LM0 = 1 To JMK(0)
                d = d + 1
                For k1 = 0 To 8
                    SXZB1(d, k1) = mainprog3D.SXZB(0, LM0, k1)
                Next
            Next
        Next i
        ' The gathered cells get the SBXQY pass when SolidChange is set. They are then written to
        ' both SXZB slots with JMK(0) = JMK(1) = d.
        If mainprog3D.SolidChange Then Call SBXQY(d, SXZB1)
        JMK(0) = d
        JMK(1) = d
        For j = 0 To 1
            For i = 1 To JMK(0)
                For k = 0 To 8
                    mainprog3D.SXZB(j, i, k) = SXZB1(i, k)
                Next
            Next
        Next
        Return True
L8:
        MsgBox("形成转折点截面系梁四边形时出错！请检查输入数据。", MsgBoxStyle.OkOnly, "桥梁参数有限元3D建模模块")
        Return tyerr
    End Function
    ''' <summary>
    ''' Applies the corner adjustment in place to the JMK(0) cells of mainprog3D.SXZB slot 0.
    ''' </summary>
    Public Sub SBXQY0()
        Dim i0, i1, i2, i3 As Integer
        For k = 1 To JMK(0)
            ' i walks corners 1, 3, 5 and 7 (x columns, with y in i + 1). i1, i2 and i3 are the
            ' next three corners around the cell, wrapping from 7 to 1, and TriQUYU receives the
            ' four corners starting at i.
            For i = 1 To 7 Step 2
                i1 = i + 2
                If i1 > 7 Then i1 = 1
                i2 = i1 + 2
                If i2 > 7 Then i2 = 1
                i3 = i2 + 2
                If i3 > 7 Then i3 = 1
                i0 = i - 2
                If i0 < 1 Then i0 = 7
                ' When TriQUYU is True, the corner paired with i on the opposite edge moves along
                ' that edge to corner i's x. Corners 1 and 3 move corners 7 and 5 along edge 5–7;
                ' corners 5 and 7 move corners 3 and 1 along edge 1–3. The new y is read from the
                ' edge line before x changes.
                If mainprog3D.TriQUYU(mainprog3D.SXZB(0, k, i), mainprog3D.SXZB(0, k, i + 1), mainprog3D.SXZB(0, k, i1), mainprog3D.SXZB(0, k, i1 + 1), mainprog3D.SXZB(0, k, i2), mainprog3D.SXZB(0, k, i2 + 1), mainprog3D.SXZB(0, k, i3), mainprog3D.SXZB(0, k, i3 + 1)) Then
                    If i = 1 Then
                        ' For example, corners 5 = (4, 2) and 7 = (1, 3) with corner 1 at x = 0
                        ' give y8 = 3 + (1 - 0) * (2 - 3) / (1 - 4) ≈ 3.333, the point on edge 5–7
                        ' at x = 0.
                        mainprog3D.SXZB(0, k, 8) = mainprog3D.SXZB(0, k, 8) + (mainprog3D.SXZB(0, k, 7) - mainprog3D.SXZB(0, k, i)) * (mainprog3D.SXZB(0, k, 6) - mainprog3D.SXZB(0, k, 8)) / (mainprog3D.SXZB(0, k, 7) - mainprog3D.SXZB(0, k, 5))
                        mainprog3D.SXZB(0, k, 7) = mainprog3D.SXZB(0, k, i)
                    End If
                    If i = 3 Then
                        mainprog3D.SXZB(0, k, 6) = mainprog3D.SXZB(0, k, 8) + (mainprog3D.SXZB(0, k, 7) - mainprog3D.SXZB(0, k, i)) * (mainprog3D.SXZB(0, k, 6) - mainprog3D.SXZB(0, k, 8)) / (mainprog3D.SXZB(0, k, 7) - mainprog3D.SXZB(0, k, 5))
                        mainprog3D.SXZB(0, k, 5) = mainprog3D.SXZB(0, k, i)
                    End If
                    If i = 5 Then
                        mainprog3D.SXZB(0, k, 4) = mainprog3D.SXZB(0, k, 4) + (mainprog3D.SXZB(0, k, 3) - mainprog3D.SXZB(0, k, i)) * (mainprog3D.SXZB(0, k, 2) - mainprog3D.SXZB(0, k, 4)) / (mainprog3D.SXZB(0, k, 3) - mainprog3D.SXZB(0, k, 1))
                        mainprog3D.SXZB(0, k, 3) = mainprog3D.SXZB(0, k, i)
                    End If
                    If i = 7 Then
                        mainprog3D.SXZB(0, k, 2) = mainprog3D.SXZB(0, k, 4) + (mainprog3D.SXZB(0, k, 3) - mainprog3D.SXZB(0, k, i)) * (mainprog3D.SXZB(0, k, 2) - mainprog3D.SXZB(0, k, 4)) / (mainprog3D.SXZB(0, k, 3) - mainprog3D.SXZB(0, k, 1))
                        mainprog3D.SXZB(0, k, 1) = mainprog3D.SXZB(0, k, i)
                    End If
                End If
            Next i
        Next k
    End Sub

    ''' <summary>
    ''' Applies the corner adjustment described for SBXQY0 to rows 1 to JMKB of SXZBA, edited in
    ''' place.
    ''' </summary>
    Public Sub SBXQY(ByRef JMKB As Integer, ByRef SXZBA(,) As Single)
        Dim i0, i1, i2, i3 As Integer
        For k = 1 To JMKB
            For i = 1 To 7 Step 2
                i1 = i + 2
                If i1 > 7 Then i1 = 1
                i2 = i1 + 2
                If i2 > 7 Then i2 = 1
                i3 = i2 + 2
                If i3 > 7 Then i3 = 1
                i0 = i - 2
                If i0 < 1 Then i0 = 7
                ' Corners are tested in the order 1, 3, 5, 7, so a later TriQUYU test sees the
                ' moves made for earlier corners of the same cell.
                If mainprog3D.TriQUYU(SXZBA(k, i), SXZBA(k, i + 1), SXZBA(k, i1), SXZBA(k, i1 + 1), SXZBA(k, i2), SXZBA(k, i2 + 1), SXZBA(k, i3), SXZBA(k, i3 + 1)) Then
                    If i = 1 Then
                        SXZBA(k, 8) = SXZBA(k, 8) + (SXZBA(k, 7) - SXZBA(k, i)) * (SXZBA(k, 6) - SXZBA(k, 8)) / (SXZBA(k, 7) - SXZBA(k, 5))
                        SXZBA(k, 7) = SXZBA(k, i)
                    End If
                    If i = 3 Then
                        SXZBA(k, 6) = SXZBA(k, 8) + (SXZBA(k, 7) - SXZBA(k, i)) * (SXZBA(k, 6) - SXZBA(k, 8)) / (SXZBA(k, 7) - SXZBA(k, 5))
                        SXZBA(k, 5) = SXZBA(k, i)
                    End If
                    If i = 5 Then
                        SXZBA(k, 4) = SXZBA(k, 4) + (SXZBA(k, 3) - SXZBA(k, i)) * (SXZBA(k, 2) - SXZBA(k, 4)) / (SXZBA(k, 3) - SXZBA(k, 1))
                        SXZBA(k, 3) = SXZBA(k, i)
                    End If
                    If i = 7 Then
                        SXZBA(k, 2) = SXZBA(k, 4) + (SXZBA(k, 3) - SXZBA(k, i)) * (SXZBA(k, 2) - SXZBA(k, 4)) / (SXZBA(k, 3) - SXZBA(k, 1))
                        SXZBA(k, 1) = SXZBA(k, i)
                    End If
                End If
            Next i
        Next k
    End Sub

End Module
