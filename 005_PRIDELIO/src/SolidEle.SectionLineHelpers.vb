' Cleans up and classifies the 2D outline of a cross-section held in JiemianTX, where row i is one
' segment with columns 1,2 as its first point and 3,4 as its second, and XIANSHU is the live row
' count. HeBingGongXian merges duplicate, collinear and zero-length segments in place.
' SectionWebZHEBAN then copies the rows, four at a time, into the per-section SXZB table.
' SZXB_XY23C and SZXB_XYT reconcile or write SXZB points directly. CheckJM_YALING and CheckJMDDBan
' classify the shape by slicing it with horizontal or vertical lines. Points count as equal when
' they lie within 0.009 in each coordinate.
Partial Module SolidEle
    ''' <summary>
    ''' Copies two endpoints of JiemianTX row kJ, read from columns J1,J1+1 and j2,j2+1, into SXZB
    ''' section ij, row ki, at columns i1,i1+1 and i2,i2+1; passing the source columns swapped
    ''' reverses the segment, which SectionWebZHEBAN uses to order segments by x.
    ''' </summary>
    Sub SXZB_JiemianTX(ByVal ij As Integer, ByVal ki As Integer, ByVal i1 As Integer, ByVal i2 As Integer, _
                      ByVal kJ As Integer, ByVal J1 As Integer, ByVal j2 As Integer)
        ' Under On Error Resume Next, an index outside either array skips only that assignment and
        ' the remaining ones still run.
        On Error Resume Next
        SXZB(ij, ki, i1) = JiemianTX(kJ, J1)
        SXZB(ij, ki, i1 + 1) = JiemianTX(kJ, J1 + 1)
        SXZB(ij, ki, i2) = JiemianTX(kJ, j2)
        SXZB(ij, ki, i2 + 1) = JiemianTX(kJ, j2 + 1)
    End Sub
    ''' <summary>
    ''' Makes z values agree among SXZB rows 1..k4 of section ij at each interior station
    ''' xt(2)..xt(k1-1); columns 1,2 and 3,4 hold a row's first and second point, and 5..8 a further
    ''' point pair.
    ''' </summary>
    Sub SZXB_XY23C(ByVal xt() As Double, ByVal ij As Integer, ByVal k1 As Integer, ByVal k4 As Integer)
        Dim k5, k As Integer, N1, N2, JJ1, JJ2 As Integer, Z1, Z2 As Double
        '检查上下弦杆首尾点坐标相等的处理
        For k5 = 2 To k1 - 1 '杆件数目
            ' N1, JJ2 and Z1 describe rows whose first point lies on the station (count, highest
            ' row index, highest z); N2, JJ1 and Z2 do the same for second points. The -1000 start
            ' lets any real z replace it.
            N1 = 0 : JJ1 = 0 : N2 = 0 : JJ2 = 0 : Z1 = -1000.0# : Z2 = -1000.0#
            For k = 1 To k4
                If Math.Abs(SXZB(ij, k, 1) - xt(k5)) < 0.009 Then
                    If JJ2 < k Then JJ2 = k
                    N1 += 1
                    If Z1 < SXZB(ij, k, 2) Then Z1 = SXZB(ij, k, 2)
                End If
                If Math.Abs(SXZB(ij, k, 3) - xt(k5)) < 0.009 Then
                    If JJ1 < k Then JJ1 = k
                    N2 += 1
                    If Z2 < SXZB(ij, k, 4) Then Z2 = SXZB(ij, k, 4)
                End If
            Next
            ' Only when the highest z on both sides matches are the two sides treated as the same
            ' joint.
            If Math.Abs(Z1 - Z2) < 0.009 Then
                If N2 = N1 Then
                    ' With equal counts, rows are paired backwards from the highest matching
                    ' indices; a pair differing by more than 0.009 gets the average, so 2.000 and
                    ' 2.010 both become 2.005.
                    For k = 0 To N2 - 1
                        If Math.Abs(SXZB(ij, JJ2 - k, 2) - SXZB(ij, JJ1 - k, 4)) > 0.009 Then
                            SXZB(ij, JJ2 - k, 2) = 0.5 * (SXZB(ij, JJ2 - k, 2) + SXZB(ij, JJ1 - k, 4))
                            SXZB(ij, JJ1 - k, 4) = SXZB(ij, JJ2 - k, 2)
                        End If
                    Next
                End If
                ' With a 2-against-3 split, the last row's z on the smaller side is compared with
                ' columns 2 and 8 (or 4 and 6) of the other side's next-to-last row. The closer
                ' column is set to it, together with the partner column in the last row.
                If (N2 = 2 And N1 = 3) Or (N2 = 3 And N1 = 2) Then
                    If N2 = 2 Then
                        If Math.Abs(SXZB(ij, JJ1, 4) - SXZB(ij, JJ2 - 1, 2)) < Math.Abs(SXZB(ij, JJ1, 4) - SXZB(ij, JJ2 - 1, 8)) Then
                            SXZB(ij, JJ2 - 1, 2) = SXZB(ij, JJ1, 4) : SXZB(ij, JJ2, 8) = SXZB(ij, JJ1, 4)
                        Else
                            SXZB(ij, JJ2 - 1, 8) = SXZB(ij, JJ1, 4) : SXZB(ij, JJ2, 2) = SXZB(ij, JJ1, 4)
                        End If
                    Else
                        If Math.Abs(SXZB(ij, JJ2, 2) - SXZB(ij, JJ1 - 1, 4)) < Math.Abs(SXZB(ij, JJ2, 2) - SXZB(ij, JJ1 - 1, 6)) Then
                            SXZB(ij, JJ1 - 1, 4) = SXZB(ij, JJ2, 2) : SXZB(ij, JJ1, 6) = SXZB(ij, JJ2, 2)
                        Else
                            SXZB(ij, JJ1 - 1, 6) = SXZB(ij, JJ2, 2) : SXZB(ij, JJ1, 4) = SXZB(ij, JJ2, 2)
                        End If
                    End If
                End If
            End If
        Next k5
    End Sub
    ''' <summary>
    ''' Writes a vertical segment into SXZB row k4: both points take x = xt(kx), the first gets
    ''' yt(ky) and the second yt(ky+1).
    ''' </summary>
    Sub SZXB_XYT(ByVal xt() As Double, ByVal yt() As Double, ByVal ij As Integer, ByVal k4 As Integer, ByVal k1 As Integer, ByVal k2 As Integer, ByVal kx As Integer, ByVal ky As Integer)
        SXZB(ij, k4, k1) = xt(kx)
        SXZB(ij, k4, k1 + 1) = yt(ky)
        SXZB(ij, k4, k2) = xt(kx)
        SXZB(ij, k4, k2 + 1) = yt(ky + 1)
    End Sub
    ''' <summary>
    ''' True only when exactly one row in 1..k, other than j1 and j2, has an endpoint matching row
    ''' j1's first point (columns 1,2) within 0.009 in both coordinates; zero or several matches
    ''' give False.
    ''' </summary>
    Function OnlyOneLine(ByVal j1 As Integer, ByVal j2 As Integer, ByVal k As Integer, ByVal JiemianTX(,) As Double) As Boolean
        Dim i, k3, m As Integer
        m = 0
        For i = 1 To k
            If i <> j1 And i <> j2 Then
                For k3 = 0 To 2 Step 2
                    If Math.Abs(JiemianTX(j1, 1) - JiemianTX(i, 1 + k3)) < 0.009 _
                        And Math.Abs(JiemianTX(j1, 2) - JiemianTX(i, 2 + k3)) < 0.009 Then
                        m += 1
                    End If
                Next
            End If
        Next
        If m = 1 Then
            OnlyOneLine = True
        Else
            OnlyOneLine = False
        End If
    End Function
    ''' <summary>
    ''' Works in three phases: fuse duplicate and collinear end-to-end segments, fold zero-length
    ''' segments into a neighbour, then snap near-equal endpoints together. Surviving rows are
    ''' compacted to the front and XIANSHU is updated; adjugN marks rows already consumed.
    ''' </summary>
    Sub HeBingGongXian(ByRef XIANSHU As Integer, ByRef JiemianTX(,) As Double)
        Dim i, j, j2, k, k1, k2 As Integer, GongX(2, 2) As Integer, H1 As Boolean, G1, G2(), H As Double
        On Error Resume Next
L1:
        ' Each pass rereads k rows and rewrites survivors from row 1. XIANSHU never exceeds i, so
        ' a copy only overwrites rows already read.
        k = XIANSHU : XIANSHU = 0 : H1 = False
        ReDim adjugN(k) : ReDim G2(2)
        For i = 1 To k
            If Not adjugN(i) Then
                For j2 = 0 To 2 Step 2
                    For j = i + 1 To k
                        If Not adjugN(j) Then
                            For k2 = 0 To 2 Step 2
                                ' j2 and k2 select the endpoint (0 = columns 1,2; 2 = columns
                                ' 3,4), and 3-j2, 4-j2 then address the other end of row i.
                                If Math.Abs(JiemianTX(j, 1 + k2) - JiemianTX(i, 1 + j2)) < 0.009 _
                                    And Math.Abs(JiemianTX(i, 2 + j2) - JiemianTX(j, 2 + k2)) < 0.009 Then '端部,头尾相接重合
                                    If Math.Abs(JiemianTX(j, 3 - k2) - JiemianTX(i, 3 - j2)) < 0.009 _
                                        And Math.Abs(JiemianTX(i, 4 - j2) - JiemianTX(j, 4 - k2)) < 0.009 Then '两线完全重合,删除
                                        ' A duplicate drops row i; row j is dropped too unless
                                        ' OnlyOneLine reports exactly one other segment touching
                                        ' j's first point.
                                        adjugN(i) = True
                                        If Not OnlyOneLine(j, i, k, JiemianTX) Then adjugN(j) = True
                                        GoTo L2
                                    Else
                                        G1 = GongXian3D1(JiemianTX(i, 3 - j2), JiemianTX(i, 4 - j2), JiemianTX(i, 1 + j2), JiemianTX(i, 2 + j2), _
                                                                     JiemianTX(j, 3 - k2), JiemianTX(j, 4 - k2))
                                        If G1 Then '端部,两线重合
                                            ' Both products must stay below 0.009, so the far ends
                                            ' lie on opposite sides of the shared point (or level
                                            ' with it) and the segments extend rather than
                                            ' overlap. Example: (0,0)-(1,0) and (1,0)-(3,0) share
                                            ' (1,0); the products -1*2 and 0*0 pass, giving
                                            ' (0,0)-(3,0).
                                            If (JiemianTX(i, 3 - j2) - JiemianTX(i, 1 + j2)) * (JiemianTX(j, 3 - k2) - JiemianTX(i, 1 + j2)) < 0.009 _
                                                And (JiemianTX(i, 4 - j2) - JiemianTX(i, 2 + j2)) * (JiemianTX(j, 4 - k2) - JiemianTX(i, 2 + j2)) < 0.009 Then
                                                XIANSHU += 1
                                                JiemianTX(XIANSHU, 1) = JiemianTX(i, 3 - j2) : JiemianTX(XIANSHU, 2) = JiemianTX(i, 4 - j2)
                                                JiemianTX(XIANSHU, 3) = JiemianTX(j, 3 - k2) : JiemianTX(XIANSHU, 4) = JiemianTX(j, 4 - k2)
                                                ' Any merge sets H1 so the whole pass repeats from
                                                ' L1, because the new longer segment may merge
                                                ' again.
                                                adjugN(j) = True : H1 = True : GoTo L2
                                            End If
                                        End If
                                    End If
                                End If
                            Next
                        End If
                    Next
                Next
                ' Row i found no partner and is kept unchanged.
                XIANSHU += 1
                For j = 1 To 4
                    JiemianTX(XIANSHU, j) = JiemianTX(i, j)
                Next j
                End If
L2:
        Next i
        If H1 Then GoTo L1
        ' In the second phase, a segment shorter than 0.009 is removed and one neighbour touching
        ' it is stretched to its other end, so the outline stays connected.
        ReDim adjugN(k) : k1 = XIANSHU : XIANSHU = 0
        For i = 1 To k1
            If adjugN(i) Then GoTo L3
            H = Distance2D(JiemianTX(i, 1), JiemianTX(i, 2), JiemianTX(i, 3), JiemianTX(i, 4))
            If H < 0.009 Then
                k = 0 : G2(1) = 0.0# : G2(2) = 0.0#
                For j = 1 To k1
                    If Not adjugN(j) And j <> i Then
                        For j2 = 0 To 2 Step 2
                            For k2 = 0 To 2 Step 2
                                If Math.Abs(JiemianTX(j, 1 + k2) - JiemianTX(i, 1 + j2)) < 0.009 _
                                        And Math.Abs(JiemianTX(i, 2 + j2) - JiemianTX(j, 2 + k2)) < 0.009 Then '端部,头尾相接重合
                                    ' At most two touching neighbours are recorded, with their
                                    ' lengths in G2; the search stops at the second one.
                                    k += 1 : GongX(k, 0) = j : GongX(k, 1) = k2 : GongX(k, 2) = j2
                                    G2(k) = Distance2D(JiemianTX(j, 1), JiemianTX(j, 2), JiemianTX(j, 3), JiemianTX(j, 4))
                                    If k = 2 Then GoTo L4
                                End If
                            Next
                        Next
                    End If
                Next
L4:
                If k > 0 Then
                    ' The shorter neighbour is chosen, or the only one when k = 1; its touching
                    ' endpoint is moved to the far end of row i.
                    If G2(1) < G2(2) Or k = 1 Then
                        j = GongX(1, 0) : k2 = GongX(1, 1) : j2 = GongX(1, 2)
                    Else
                        j = GongX(2, 0) : k2 = GongX(2, 1) : j2 = GongX(2, 2)
                    End If
                    JiemianTX(j, 1 + k2) = JiemianTX(i, 3 - j2) : JiemianTX(j, 2 + k2) = JiemianTX(i, 4 - j2)
                    adjugN(i) = True
                    GoTo L3
                End If
            End If
            XIANSHU += 1
            For j = 1 To 4
                JiemianTX(XIANSHU, j) = JiemianTX(i, j)
            Next j
L3:
        Next i
        ' The final pass runs over the first k1 rows. Whenever endpoints of rows i and j (j from i
        ' onward) lie within 0.009, row i's endpoint takes row j's exact coordinates, so later
        ' equality tests line up.
        For i = 1 To k1
            For j = i To k1
                For j2 = 0 To 2 Step 2
                    For k2 = 0 To 2 Step 2
                        If Math.Abs(JiemianTX(j, 1 + k2) - JiemianTX(i, 1 + j2)) < 0.009 _
                                And Math.Abs(JiemianTX(i, 2 + j2) - JiemianTX(j, 2 + k2)) < 0.009 Then '端部,头尾相接重合
                            JiemianTX(i, 1 + j2) = JiemianTX(j, 1 + k2)
                            JiemianTX(i, 2 + j2) = JiemianTX(j, 2 + k2)
                        End If
                    Next
                Next
            Next j
        Next i
    End Sub
    ''' <summary>
    ''' Builds the SXZB rows of section ij from JiemianTX in blocks of four rows, one SXZB row per
    ''' block, stores the block count in JMK(ij) and returns True at the end.
    ''' </summary>
    Function SectionWebZHEBAN(ByVal ij As Integer) As Boolean
        Dim j, j1, k, k1 As Integer, z1, Z2 As Double
        On Error Resume Next
        SectionWebZHEBAN = False : k1 = 0
        For j = 1 To XIANSHU Step 4
            ' Compares the mean z of the block's first two rows. If they differ by more than
            ' 0.001, the higher becomes j1 and the lower k; otherwise the same test is made on
            ' rows three and four. Example: means of 5 and 0 make row j the upper one.
            k1 += 1 : z1 = JiemianTX(j, 2) + JiemianTX(j, 4) : Z2 = JiemianTX(j + 1, 2) + JiemianTX(j + 1, 4)
            z1 = 0.5 * z1 : Z2 = 0.5 * Z2 : k = j + 1
            If Math.Abs(z1 - Z2) > 0.001 Then
                If z1 > Z2 Then
                    j1 = j : k = j + 1
                Else
                    j1 = j + 1 : k = j
                End If
            Else
                z1 = JiemianTX(j + 2, 2) + JiemianTX(j + 2, 4)
                Z2 = JiemianTX(j + 3, 2) + JiemianTX(j + 3, 4) : z1 = 0.5 * z1 : Z2 = 0.5 * Z2
                If z1 > Z2 Then
                    j1 = j + 2 : k = j + 3
                Else
                    j1 = j + 3 : k = j + 2
                End If
            End If
            ' The upper row goes into columns 1..4 with ascending x and the lower row into 5..8
            ' with descending x, so the four points run round the block in one direction.
            If JiemianTX(j1, 1) < JiemianTX(j1, 3) Then
                SXZB_JiemianTX(ij, k1, 1, 3, j1, 1, 3)
            Else
                SXZB_JiemianTX(ij, k1, 1, 3, j1, 3, 1)
            End If
            If JiemianTX(k, 1) > JiemianTX(k, 3) Then
                SXZB_JiemianTX(ij, k1, 5, 7, k, 1, 3)
            Else
                SXZB_JiemianTX(ij, k1, 5, 7, k, 3, 1)
            End If
        Next
        JMK(ij) = k1 : SectionWebZHEBAN = True
    End Function

    ''' <summary>
    ''' Slices the outline with horizontal lines at endpoint z values. Returns True only when every
    ''' slice crosses at most two segments and the crossing width dips below a neighbouring slice at
    ''' least twice.
    ''' </summary>
    Function CheckJM_YALING() As Boolean
        Dim k3, i, j, k1 As Integer, ZZ1(), ZZ2(), k() As Double
        ReDim ZZ1(XIANSHU), ZZ2(2 * XIANSHU), k(2 * XIANSHU) : CheckJM_YALING = False
        For i = 1 To XIANSHU
            For j = 0 To 1
                ZZ2(2 * i - 1 + j) = JiemianTX(i, j * 2 + 2)
            Next
        Next
        ' paixu is given the 0.009 tolerance and k3; k3 afterwards bounds the slice loop.
        k3 = 2 * XIANSHU : paixu(0.009, k3, ZZ2)
        ZZ2(0) = -1000.0# : ZZ1(0) = 1000.0#
        For j = 1 To k3
            k1 = 0
            For i = 1 To XIANSHU
                ' A segment counts when the level lies within its z range (product of offsets ≤ 0)
                ' and the segment is not horizontal. Its x is interpolated linearly: (0,0)-(2,4)
                ' at z = 1 gives 0.5.
                If (JiemianTX(i, 2) - ZZ2(j)) * (JiemianTX(i, 4) - ZZ2(j)) <= 0.0# And Math.Abs(JiemianTX(i, 4) - JiemianTX(i, 2)) > 0.009 Then
                    k1 += 1 : ZZ1(k1) = JiemianTX(i, 1) + (ZZ2(j) - JiemianTX(i, 2)) / (JiemianTX(i, 4) - JiemianTX(i, 2)) * (JiemianTX(i, 3) - JiemianTX(i, 1))
                End If
            Next
            paixu(0.009, k1, ZZ1)
            ' More than two crossings at any level returns False at once.
            If k1 > 2 Then Exit Function '不正常
            k(j) = Math.Abs(ZZ1(2) - ZZ1(1))
        Next
        k1 = 0 '必须有两个峰值
        If k3 > 2 Then
            ' Each interior width smaller than a neighbour by more than 0.009 adds one, so widths
            ' 4, 2, 4 add two and already pass.
            For j = 2 To k3 - 1
                If k(j) < k(j - 1) - 0.009 Then k1 += 1
                If k(j) < k(j + 1) - 0.009 Then k1 += 1
            Next
        End If
        If k1 >= 2 Then CheckJM_YALING = True
    End Function

    ''' <summary>
    ''' Slices the outline with vertical lines at interior endpoint x values and keeps in YFB the z
    ''' crossings of the slice with the most crossings. From these it builds band limits, and k3
    ''' returns the band count.
    ''' </summary>
    Function CheckJMDDBan(ByRef k3 As Integer, ByRef YFB() As Double) As Boolean
        Dim k1, i, i1, j, i3, k() As Integer, ZZ1(), ZZ2() As Double
        Dim k2, k2x As Double
        ReDim k(80), ZZ1(2 * XIANSHU), ZZ2(XIANSHU)
        CheckJMDDBan = False : k3 = 0
        For i = 1 To XIANSHU
            For j = 1 To 3 Step 2
                ZZ1(2 * (i - 1) + (j + 1) \ 2) = JiemianTX(i, j)
            Next
        Next
        i = 2 * XIANSHU : paixu(0.009, i, ZZ1) : k2 = ZZ1(1) : k2x = ZZ1(i)
        For i1 = 2 To i - 1
            k1 = 0
            For j = 1 To XIANSHU
                If (JiemianTX(j, 1) - ZZ1(i1)) * (JiemianTX(j, 3) - ZZ1(i1)) <= 0.0# And Math.Abs(JiemianTX(j, 3) - JiemianTX(j, 1)) > 0.009 Then
                    k1 += 1 : ZZ2(k1) = JiemianTX(j, 2) + (ZZ1(i1) - JiemianTX(j, 1)) / (JiemianTX(j, 3) - JiemianTX(j, 1)) * (JiemianTX(j, 4) - JiemianTX(j, 2))
                End If
            Next
            paixu(0.009, k1, ZZ2)
            ' A slice replaces the stored one when it has more crossings, or the same number with
            ' a z span wider by more than 0.009.
            If k1 > k3 Or Math.Abs(ZZ2(k1) - ZZ2(1)) > Math.Abs(YFB(k3) - YFB(1)) + 0.009 Then
                If k1 >= k3 Then
                    k3 = k1 : For j = 1 To k3 : YFB(j) = ZZ2(j) : Next
                End If
            End If
        Next
        ' More than three crossings are required; fewer leave the result False.
        If k3 > 3 Then
            paixu_d(0.009, k3, YFB)
            ' Midpoints of consecutive crossing pairs are taken, skipping the first crossing, and
            ' also the second when k3 is odd. k3 = 6 averages pairs (2,3) and (4,5); k3 = 5
            ' averages only (3,4).
            j = k3 Mod 2 + 2 : i3 = 0
            For i = j To k3 - 1 Step 2
                i3 += 1 : YFB(i3) = 0.5 * (YFB(i) + YFB(i + 1))
            Next
            ' YFB(0) ends 0.009 above the highest endpoint z and YFB(i3) 0.009 below the lowest,
            ' enclosing the midpoints.
            i3 += 1 : YFB(0) = -1000.0# : YFB(i3) = 1000.0#
            For j = 1 To XIANSHU
                For i = 2 To 4 Step 2
                    If YFB(0) < JiemianTX(j, i) Then YFB(0) = JiemianTX(j, i)
                    If YFB(i3) > JiemianTX(j, i) Then YFB(i3) = JiemianTX(j, i)
                Next
            Next
            YFB(0) += 0.009 : YFB(i3) -= 0.009 : k3 = i3
            ' With a single midpoint, at least four segments must span its z; otherwise the
            ' function returns False.
            If k3 = 2 Then '第一点存在面外弦杆
                k1 = 0
                For j = 1 To XIANSHU
                    If (JiemianTX(j, 2) - YFB(1)) * (JiemianTX(j, 4) - YFB(1)) <= 0.0# Then k1 += 1
                Next
                If k1 < 4 Then Exit Function
            End If
            CheckJMDDBan = True
        End If
    End Function

End Module
