' Converts the line-segment section outline in JiemianTX into rows of variable-width points and
' writes them into the shared SSC table for section JMH. CHANGEDXF first splits the outline
' sideways into blocks at x positions that no segment spans. It then splits each block vertically
' where a horizontal band holds no material. For every distinct y level it computes a solid width,
' a void width and, where horizontal segments lie on that level, a second row at the same y. The
' blocks are summed into block 1 by y, and block 1's rows are either appended after the existing
' SSC rows or put in place of section JMH's rows; JVS(JMH) receives the final point count.
Partial Module Common2D

    '   存储相同的线段截面到 SSC 公共二维数组中

    Sub CHANGEDXF(ByVal dxfsign As Boolean, ByVal JMH As Integer)

        ' Fixed bounds: L and YY hold at most 20 blocks, fenkuai at most 10 vertical pieces per
        ' block and bianhao at most 100 x values per level; going past any of them raises an index
        ' error that lands at WRON4.
        Dim L(20) As Integer
        Dim fenkuai(10) As Integer
        Dim bianhao(100) As Integer
        Dim x1(1) As Double
        Dim ssc0(3, JBV0) As Double
        Dim YY(20) As Double
        ' Flag is indexed by segment in the level pass, then resized and reused to mark
        ' already-merged rows of block 1 in the block-merge pass.
        Dim Flag(XIANSHU) As Boolean
        Dim ZB() As Double
        Dim JiemianTX1() As Double
        Dim CC(,,) As Double
        Dim JVS1() As Integer
        Dim k, j, i, sk2, JMS, myk, n, sk, k1, jm, m, s, ck, N0, N1 As Integer
        Dim ZBM As Integer
        Dim Qh4, ZX As Double
        Dim y, t2, s3, s4, t, b, x, minx As Double


        ' Any runtime error, including an index past the fixed bounds, jumps to WRON4, and that
        ' path skips the JVS(JMH) update at the end.
        On Error GoTo WRON4
        ' JiemianTX and XIANSHU are read only after HeBingGongXian has run.
        HeBingGongXian()

        ReDim ZB(XIANSHU)

        ZBM = 0
        ' Collects the distinct x values (columns 1 and 3) of all segment ends, treating values
        ' within WUCHA100 as equal; after paixu, ZB(1..ZBM) holds them sorted.
        For k = 1 To XIANSHU
            For myk = 0 To 2 Step 2
                For sk2 = 1 To ZBM
                    If Math.Abs(ZB(sk2) - JiemianTX(k, myk + 1)) < WUCHA100 Then
                        GoTo 20
                    End If
                Next sk2
                ZBM = ZBM + 1
                ZB(ZBM) = JiemianTX(k, myk + 1)
20:
            Next myk
        Next k
        Call paixu(WUCHA100, ZBM, ZB)

        JMS = 0
        YY(0) = ZB(1) - WUCHA100
        ' A gap between consecutive x values becomes a block boundary when no segment's x-span
        ' strictly contains its midpoint. Example: segments spanning x 0..4 and 6..10 give 0, 4,
        ' 6, 10; midpoints 2 and 8 fall inside a segment, but 5 does not, so YY = {-tol, 5,
        ' 10+tol} and JMS = 2.
        For k = 1 To ZBM - 1
            Qh4 = 0.5 * (ZB(k) + ZB(k + 1))
            For sk2 = 1 To XIANSHU
                If (Qh4 - JiemianTX(sk2, 1)) * (Qh4 - JiemianTX(sk2, 3)) < 0 Then GoTo 10
            Next sk2
            JMS = JMS + 1
            YY(JMS) = Qh4
            ' The check runs after the increment, so JMS stops at 19 here and reaches at most 20
            ' with the closing entry, which keeps YY, L and CC's first index in range. Answering
            ' No returns before SSC or JVS is written.
            If JMS > 18 Then
                If MsgBox("截面横向分块大于 20 无法正常将线段截面转换为变宽点信息，是否继续？", MsgBoxStyle.YesNo, "控制参数转换有限元模型模块") = MsgBoxResult.No Then Exit Sub
                Exit For
            End If
10:
        Next k
        ' Closing entry just past the largest x, so YY(0..JMS) brackets all x values with JMS
        ' intervals.
        JMS = JMS + 1
        YY(JMS) = ZB(ZBM) + WUCHA100

        '   保存线段截面系数

        For k = 1 To JBV0
            For myk = 1 To 3
                ssc0(myk, k) = SSC(myk, k)
            Next myk
        Next


        ReDim ZB(XIANSHU)

        ZBM = 0
        ' Same deduplication for y values (columns 2 and 4); from here on ZB holds the sorted
        ' distinct y levels.
        For k = 1 To XIANSHU
            For myk = 2 To 4 Step 2
                For sk2 = 1 To ZBM
                    If Math.Abs(ZB(sk2) - JiemianTX(k, myk)) < WUCHA100 Then GoTo 30
                Next sk2
                ZBM = ZBM + 1
                ZB(ZBM) = JiemianTX(k, myk)
30:
            Next myk
        Next k

        Call paixu(WUCHA100, ZBM, ZB)

        '   建立起与有限元单位一致的截面信息
        ReDim CC(20, 2 * ZBM, 3)

        ' CC(jm, row, 1..3) holds width, y and void width for each output row of block jm;
        ' JiemianTX1 is scratch space for the x positions at one level.
        ReDim JiemianTX1(XIANSHU)
        For jm = 1 To JMS
            ck = 0
            fenkuai(0) = 0
            ' Scans each band between levels k and k+1, starting at k = 2, at its mid-height. If
            ' fewer than two non-horizontal segments of the block cross the band, or all the
            ' crossings share one x, the band has no span and level k ends a vertical piece,
            ' recorded in fenkuai.
            For k = 2 To ZBM - 1
                ZX = 0.5 * (ZB(k) + ZB(k + 1))
                N0 = 0
                For k1 = 1 To XIANSHU
                    If JiemianTX_iz(jm, k1, YY, JiemianTX) Then
                        If (ZX - JiemianTX(k1, 2)) * (ZX - JiemianTX(k1, 4)) < 0 And Math.Abs(JiemianTX(k1, 2) - JiemianTX(k1, 4)) > WUCHA100 Then
                            N0 = N0 + 1
                            ' Linear interpolation from end (col 3, col 4) toward end (col 1, col
                            ' 2). Example: ends (4,8) and (0,0) at ZX = 2 give Qh4 = 2/8 = 0.25
                            ' and x = 0 + 0.25*4 = 1.
                            Qh4 = (ZX - JiemianTX(k1, 4)) / (JiemianTX(k1, 2) - JiemianTX(k1, 4))
                            JiemianTX1(N0) = JiemianTX(k1, 3) + Qh4 * (JiemianTX(k1, 1) - JiemianTX(k1, 3))
                        End If
                    End If
                Next k1
                Call paixu(WUCHA100, N0, JiemianTX1)
                If N0 < 2 Or Math.Abs(JiemianTX1(N0) - JiemianTX1(1)) < WUCHA100 Then
                    ck = ck + 1
                    fenkuai(ck) = k
                End If
            Next k
            ' The last piece always closes at the top level ZBM, and fenkuai(0) = 0 makes the
            ' first piece start at level 1.
            ck = ck + 1
            fenkuai(ck) = ZBM
            ZX = 0.5 * (ZB(1) + ZB(ZBM))
            L(jm) = 0
            ' Each piece s covers levels fenkuai(s-1)+1 through fenkuai(s); rows are appended to
            ' CC(jm, ...) with L(jm) as the running count.
            For s = 1 To ck
                x1(0) = ZB(1)
                x1(1) = ZB(ZBM)
                For k = fenkuai(s - 1) + 1 To fenkuai(s)
                    N0 = 0
                    m = 0
                    s3 = 0
                    ' minx tracks the leftmost end of the horizontal segments on this level; an
                    ' end at or above 10000 leaves it unchanged.
                    minx = 10000
                    For k1 = 1 To XIANSHU
                        Flag(k1) = True
                    Next k1
                    For k1 = 1 To XIANSHU
                        ' For each horizontal segment lying on level ZB(k), its length adds to s3
                        ' and both end x values go into the list. Every other segment sharing an
                        ' end point with it is flagged off, so that end is not counted again
                        ' below.
                        If JiemianTX_iz(jm, k1, YY, JiemianTX) And Math.Abs(JiemianTX(k1, 4) - JiemianTX(k1, 2)) < WUCHA100 And Math.Abs(ZB(k) - JiemianTX(k1, 2)) < WUCHA100 Then
                            '   提取线段两端坐标信息
                            s3 = s3 + Math.Abs(JiemianTX(k1, 3) - JiemianTX(k1, 1))
                            '   线段截面数目
                            m = m + 1
                            If minx > JiemianTX(k1, 1) Then minx = JiemianTX(k1, 1)
                            If minx > JiemianTX(k1, 3) Then minx = JiemianTX(k1, 3)
                            '   存储线段截面端点坐标信息
                            N0 = N0 + 1
                            JiemianTX1(N0) = JiemianTX(k1, 1)
                            N0 = N0 + 1
                            JiemianTX1(N0) = JiemianTX(k1, 3)
                            '   标记具有相同信息的线段截面
                            Flag(k1) = False
                            '   将与该线段截面端点重合的线段截面剔除
                            For n = 1 To XIANSHU
                                If JiemianTX_iz(jm, n, YY, JiemianTX) Then
                                    If Not (n = k1) Then
                                        For i = 0 To 2 Step 2
                                            For j = 0 To 2 Step 2
                                                If (Math.Abs(JiemianTX(n, j + 1) - JiemianTX(k1, i + 1)) < WUCHA100 And Math.Abs(JiemianTX(n, j + 2) - JiemianTX(k1, i + 2)) < WUCHA100) Then Flag(n) = False
                                            Next j
                                        Next i
                                    End If
                                End If
                            Next n
                        End If
                    Next k1
                    For k1 = 1 To XIANSHU
                        ' Each remaining segment contributes one x. A segment that crosses the
                        ' level gives an interpolated crossing with bianhao 0. A segment with an
                        ' end on this level gives that end's x, with bianhao +1 when the other end
                        ' is higher and -1 when it is lower.
                        If JiemianTX_iz(jm, k1, YY, JiemianTX) And Flag(k1) Then
                            If (ZB(k) - JiemianTX(k1, 2)) * (ZB(k) - JiemianTX(k1, 4)) < 0 Then
                                N0 = N0 + 1
                                Qh4 = (ZB(k) - JiemianTX(k1, 4)) / (JiemianTX(k1, 2) - JiemianTX(k1, 4))
                                JiemianTX1(N0) = JiemianTX(k1, 3) + Qh4 * (JiemianTX(k1, 1) - JiemianTX(k1, 3))
                                Flag(k1) = False
                                bianhao(N0) = 0
                            Else
                                For i = 0 To 2 Step 2
                                    If Math.Abs(ZB(k) - JiemianTX(k1, 2 + i)) < WUCHA100 Then
                                        N0 = N0 + 1
                                        JiemianTX1(N0) = JiemianTX(k1, 1 + i)
                                        Flag(k1) = False
                                        If ZB(k) < JiemianTX(k1, 4 - i) Then
                                            bianhao(N0) = 1
                                        Else
                                            bianhao(N0) = -1
                                        End If
                                    End If
                                Next i
                            End If
                        End If
                    Next k1
                    L(jm) = 1 + L(jm)
                    ' Two ends at the same x whose bianhao values have the same nonzero sign are
                    ' both overwritten with the first entry's value before sorting.
                    For j = 1 To N0
                        For k1 = j + 1 To N0
                            If (Math.Abs(JiemianTX1(k1) - JiemianTX1(j)) < WUCHA100 And bianhao(j) * bianhao(k1) > 0) Then
                                JiemianTX1(j) = JiemianTX1(1)
                                JiemianTX1(k1) = JiemianTX1(1)
                            End If
                        Next k1
                    Next j
                    Call paixu(WUCHA100, N0, JiemianTX1)
                    s4 = 0
                    t = 0
                    b = 0
                    ' With fewer than four x values, one value gives a zero-width row, two give
                    ' the span, and three give the span less the horizontal length s3. On a level
                    ' strictly inside the piece that has horizontal segments, a second full-span
                    ' row at the same y is added. It goes after the reduced row below the
                    ' mid-height ZX and before it above ZX.
                    If N0 < 4 Then
                        If N0 = 1 Then
                            CC(jm, L(jm), 1) = 0
                            CC(jm, L(jm), 2) = ZB(k)
                            CC(jm, L(jm), 3) = 0
                        End If
                        If N0 = 2 Then
                            CC(jm, L(jm), 1) = JiemianTX1(2) - JiemianTX1(1)
                            CC(jm, L(jm), 2) = ZB(k)
                            CC(jm, L(jm), 3) = 0
                        End If
                        If N0 = 3 Then
                            If ZX < ZB(k) Then
                                CC(jm, L(jm), 1) = JiemianTX1(3) - JiemianTX1(1) - s3
                                CC(jm, L(jm), 2) = ZB(k)
                                CC(jm, L(jm), 3) = 0
                                If s3 > WUCHA100 And k > (fenkuai(s - 1) + 1) And k < fenkuai(s) Then
                                    L(jm) = L(jm) + 1
                                    CC(jm, L(jm), 1) = JiemianTX1(3) - JiemianTX1(1)
                                    CC(jm, L(jm), 2) = ZB(k)
                                    CC(jm, L(jm), 3) = 0
                                End If
                            Else
                                If s3 > WUCHA100 And k > (fenkuai(s - 1) + 1) And k < fenkuai(s) Then
                                    CC(jm, L(jm), 1) = JiemianTX1(3) - JiemianTX1(1)
                                    CC(jm, L(jm), 2) = ZB(k)
                                    CC(jm, L(jm), 3) = 0
                                    L(jm) = L(jm) + 1
                                End If
                                CC(jm, L(jm), 1) = JiemianTX1(3) - JiemianTX1(1) - s3
                                CC(jm, L(jm), 2) = ZB(k)
                                CC(jm, L(jm), 3) = 0
                            End If
                        End If
                    Else
                        ' x1(0) rises to the highest and x1(1) falls to the lowest level reaching
                        ' this branch within the piece; their midpoint becomes ZX for the
                        ' reordering below.
                        If x1(0) < ZB(k) Then x1(0) = ZB(k)
                        If x1(1) > ZB(k) Then x1(1) = ZB(k)
                        ' Walks the sorted x values as consecutive pairs: s4 sums the pair widths
                        ' (solid) and t sums the gaps between them (void), with shixin deciding
                        ' whether an interior stretch counts as void. Example with no horizontal
                        ' segment and x = 0, 2, 8, 10: m = 1 adds 2 to s4 and 6 to t, and m = 3
                        ' adds 2 to s4, giving width 4 and void 6.
                        For m = 1 To N0 - 1 Step 2
                            ' This branch applies when horizontal segments lie on an interior
                            ' level and the leftmost horizontal end is the first x; b collects the
                            ' void part that a horizontal segment bounds.
                            If s3 > WUCHA100 And Math.Abs(minx - JiemianTX1(1)) < WUCHA100 And k > (fenkuai(s - 1) + 1) And k < fenkuai(s) Then
                                '   假定单独的线段截面端点与其他连续的线段截面正好重合
                                If m > 1 And m < N0 - 1 Then
                                    Qh4 = 0.5 * (JiemianTX1(m + 2) + JiemianTX1(m + 1))
                                    If Not shixin(Qh4, ZB(k)) Then
                                        t = t + JiemianTX1(m + 2) - JiemianTX1(m)
                                        b = b + JiemianTX1(m + 2) - JiemianTX1(m + 1)
                                        GoTo 50
                                    End If
                                End If
                                If (m > 1 - N0 Mod 2 And m < N0 - 1) Then
                                    s4 = s4 + JiemianTX1(m + 2) - JiemianTX1(m + 1)
                                    If (Math.Abs(minx - JiemianTX1(1)) < WUCHA100 And N0 Mod 2 And m = 1) Then s4 = s4 + JiemianTX1(m + 1) - JiemianTX1(m)
                                    If m > 1 Then t = t + JiemianTX1(m + 1) - JiemianTX1(m)
                                Else
                                    If N0 = 4 Then
                                        s4 = JiemianTX1(3) - JiemianTX1(2)
                                        Exit For
                                    End If
                                    If N0 = 6 Then
                                        s4 = s4 + JiemianTX1(3) - JiemianTX1(1)
                                        t = t + JiemianTX1(4) - JiemianTX1(3)
                                        s4 = s4 + JiemianTX1(6) - JiemianTX1(4)
                                        Exit For
                                    End If
                                    If (N0 > 6 And N0 Mod 2 = 0 And m = 1) Then
                                        s4 = s4 + JiemianTX1(3) - JiemianTX1(2)
                                    End If
                                End If
                            Else
                                If m > 1 And m < N0 - 1 Then
                                    Qh4 = 0.5 * (JiemianTX1(m + 1) + JiemianTX1(m))
                                    If Not shixin(Qh4, ZB(k)) Then
                                        t = t + JiemianTX1(m + 2) - JiemianTX1(m)
                                        GoTo 50
                                    End If
                                End If
                                s4 = s4 + JiemianTX1(m + 1) - JiemianTX1(m)
                                If m < N0 - 1 - N0 Mod 2 Then
                                    t = t + JiemianTX1(m + 2) - JiemianTX1(m + 1)
                                End If
                            End If
50:
                        Next m
                        ' Four x values with a horizontal segment that does not start at the left
                        ' edge: s3 moves out of the solid total into the void.
                        If (minx > JiemianTX1(1) And s3 > WUCHA100 And N0 = 4 And s4 > s3 And Math.Abs(t - s3) > WUCHA100) Then s4 = s4 - s3 : t = s3 : b = 0
                        x = 0
                        '   控制断面与线段部分重叠处理
                        If (t > 0 And N0 > 4 And k > (fenkuai(s - 1) + 1) And k < fenkuai(s)) Then
                            n = N0 Mod 2
                            For i = 1 To XIANSHU
                                If JiemianTX_iz(jm, i, YY, JiemianTX) And Math.Abs(ZB(k) - JiemianTX(i, 2)) < WUCHA100 And Math.Abs(ZB(k) - JiemianTX(i, 4)) < WUCHA100 Then
                                    For j = 0 To 2 Step 2
                                        For m = 1 To N0 - n Step N0 - 1
                                            If Math.Abs(JiemianTX1(m) - JiemianTX(i, j + 1)) < WUCHA100 Then x = x + Math.Abs(JiemianTX(i, 3) - JiemianTX(i, 1))
                                        Next m
                                    Next j
                                End If
                            Next i
                            If s4 < x Then x = 0
                        End If
                        ' Row: solid width less the overlap x, the level y and the void t. When
                        ' horizontal segments sit on an interior level, a second row at the same y
                        ' adds s3 back, with b as its void.
                        CC(jm, L(jm), 1) = s4 - x
                        CC(jm, L(jm), 2) = ZB(k)
                        CC(jm, L(jm), 3) = t
                        If t > (s3 + WUCHA100) And s3 > WUCHA100 Then
                            b = t - s3 + x
                        End If
                        If s3 > WUCHA100 And k > (fenkuai(s - 1) + 1) And k < fenkuai(s) Then
                            L(jm) = L(jm) + 1
                            CC(jm, L(jm), 1) = s4 + s3 - x
                            CC(jm, L(jm), 2) = ZB(k)
                            CC(jm, L(jm), 3) = b
                        End If
                    End If
                Next k
                ' Post-pass over all rows of block jm so far. At each pair of rows with equal y,
                ' it swaps them when their order breaks the width trend from the previous row.
                ' Otherwise it orders them by void relative to ZX: smaller void first below ZX,
                ' larger first above.
                ZX = 0.5 * (x1(0) + x1(1))
                For k = 2 To L(jm) - 1
                    If Math.Abs(CC(jm, k, 2) - CC(jm, k + 1, 2)) < WUCHA100 Then
                        If Not ((CC(jm, k - 1, 1) > CC(jm, k, 1) And CC(jm, k, 1) > CC(jm, k + 1, 1)) Or (CC(jm, k + 1, 1) > CC(jm, k, 1) And CC(jm, k, 1) > CC(jm, k - 1, 1))) Then
                            If Math.Abs(CC(jm, k - 1, 1) - CC(jm, k + 1, 1)) < Math.Abs(CC(jm, k - 1, 1) - CC(jm, k, 1)) Or Math.Abs(CC(jm, k + 1, 3) - CC(jm, k - 1, 3)) < Math.Abs(CC(jm, k - 1, 3) - CC(jm, k, 3)) Then
                                Call exchange3(CC(jm, k, 1), CC(jm, k, 2), CC(jm, k, 3), CC(jm, k + 1, 1), CC(jm, k + 1, 2), CC(jm, k + 1, 3))
                            End If
                        Else
                            If k < (L(jm) - 1) Then
                                If Math.Abs(CC(jm, k - 1, 1) - CC(jm, k, 1)) > Math.Abs(CC(jm, k + 2, 1) - CC(jm, k, 1)) And Not ((CC(jm, k - 1, 3) > CC(jm, k, 3) And CC(jm, k, 3) > CC(jm, k + 1, 3)) Or (CC(jm, k + 1, 3) > CC(jm, k, 3) And CC(jm, k, 3) > CC(jm, k - 1, 3))) And Math.Abs(CC(jm, k - 1, 1) - CC(jm, k, 1)) > WUCHA100 And Math.Abs(CC(jm, k + 2, 1) - CC(jm, k + 1, 1)) > WUCHA100 Then
                                    Call exchange3(CC(jm, k, 1), CC(jm, k, 2), CC(jm, k, 3), CC(jm, k + 1, 1), CC(jm, k + 1, 2), CC(jm, k + 1, 3))
                                Else
                                    If (CC(jm, k, 2) < ZX And CC(jm, k, 3) > CC(jm, k + 1, 3)) Then
                                        Call exchange3(CC(jm, k, 1), CC(jm, k, 2), CC(jm, k, 3), CC(jm, k + 1, 1), CC(jm, k + 1, 2), CC(jm, k + 1, 3))
                                    End If
                                    If (CC(jm, k, 2) > ZX And CC(jm, k, 3) < CC(jm, k + 1, 3)) Then
                                        Call exchange3(CC(jm, k, 1), CC(jm, k, 2), CC(jm, k, 3), CC(jm, k + 1, 1), CC(jm, k + 1, 2), CC(jm, k + 1, 3))
                                    End If
                                End If
                            End If
                        End If
                    End If
                Next k
                ' Between pieces, two zero-width rows, one at the last level of this piece and one
                ' at the first level of the next, mark the empty band.
                If s < ck Then
                    L(jm) = L(jm) + 1
                    CC(jm, L(jm), 1) = 0 : CC(jm, L(jm), 2) = ZB(fenkuai(s)) : CC(jm, L(jm), 3) = 0
                    L(jm) = L(jm) + 1
                    CC(jm, L(jm), 1) = 0 : CC(jm, L(jm), 2) = ZB(fenkuai(s) + 1) : CC(jm, L(jm), 3) = 0
                End If
            Next s
            ' Turns any zero, nonzero, nonzero, zero run of widths into nonzero, zero, zero,
            ' nonzero by swapping each outer pair.
            If ck > 1 Then
                For k = 2 To L(jm) - 4
                    If (Math.Abs(CC(jm, k, 1)) < WUCHA100 And Math.Abs(CC(jm, k + 3, 1)) < WUCHA100 And Math.Abs(CC(jm, k + 1, 1)) > WUCHA100 And Math.Abs(CC(jm, k + 2, 1)) > WUCHA100) Then
                        Call exchange3(CC(jm, k, 1), CC(jm, k, 2), CC(jm, k, 3), CC(jm, k + 1, 1), CC(jm, k + 1, 2), CC(jm, k + 1, 3))
                        Call exchange3(CC(jm, k + 2, 1), CC(jm, k + 2, 2), CC(jm, k + 2, 3), CC(jm, k + 3, 1), CC(jm, k + 3, 2), CC(jm, k + 3, 3))
                    End If
                Next k
            End If
        Next jm
        ' Sums blocks 2..JMS into block 1 by y level. Flag marks block 1 rows already filled in
        ' this pass, and adjug1 marks block k1 rows already consumed as the second row of a same-y
        ' pair.
        For k1 = 2 To JMS
            ReDim Flag(2 * (L(1) + L(k1)))
            ReDim adjug1(2 * L(1))
            For myk = 1 To L(k1)
                If Not adjug1(myk) Then
                    For sk = 1 To L(1)
                        ' Same y: add width and void. When block 1 has a pair at this y, the
                        ' pair's second row also receives block k1's second row if k1 has a pair
                        ' too, or else the same row again.
                        If (Not Flag(sk) And Math.Abs(CC(k1, myk, 2) - CC(1, sk, 2)) < WUCHA100) Then
                            CC(1, sk, 1) = CC(1, sk, 1) + CC(k1, myk, 1)
                            CC(1, sk, 3) = CC(1, sk, 3) + CC(k1, myk, 3)
                            If Math.Abs(CC(1, sk + 1, 2) - CC(1, sk, 2)) < WUCHA100 Then
                                '   相邻两点在一线段截面上
                                If Math.Abs(CC(k1, myk + 1, 2) - CC(k1, myk, 2)) < WUCHA100 Then
                                    '   待融合点相邻点也在一线段截面上
                                    CC(1, sk + 1, 1) = CC(1, sk + 1, 1) + CC(k1, myk + 1, 1)
                                    CC(1, sk + 1, 3) = CC(1, sk + 1, 3) + CC(k1, myk + 1, 3)
                                    '   将点标记为已处理，不重复处理
                                    adjug1(myk + 1) = True
                                    Flag(sk + 1) = True
                                Else
                                    CC(1, sk + 1, 1) = CC(1, sk + 1, 1) + CC(k1, myk, 1)
                                    CC(1, sk + 1, 3) = CC(1, sk + 1, 3) + CC(k1, myk, 3)
                                    Flag(sk + 1) = True
                                End If
                            Else
                                '   相邻两点不在一线段截面上
                                If Math.Abs(CC(k1, myk + 1, 2) - CC(k1, myk, 2)) < WUCHA100 Then
                                    CC(1, sk, 1) = CC(1, sk, 1) + CC(k1, myk + 1, 1)
                                    CC(1, sk, 3) = CC(1, sk, 3) + CC(k1, myk + 1, 3)
                                    adjug1(myk + 1) = True
                                End If
                            End If
                            GoTo 60
                        End If
                    Next sk
                    ' When block 1 has no row at this y, a row is inserted between the bracketing
                    ' rows, valued as block 1 interpolated linearly plus block k1's value.
                    ' Example: block 1 width 10 at y 0 and 20 at y 10, with block k1 width 3 at y
                    ' 4, gives 10 + 1*4 + 3 = 17. A y outside block 1's range matches neither
                    ' search and adds nothing.
                    For sk = 1 To L(1)
                        If CC(k1, myk, 2) > CC(1, sk, 2) And CC(k1, myk, 2) < CC(1, sk + 1, 2) Then
                            ' Shifts rows sk+1..L(1) up one slot first, so the old upper bracket
                            ' sits at sk+2 when the interpolation reads it.
                            For sk2 = L(1) + 1 To sk + 2 Step -1
                                CC(1, sk2, 1) = CC(1, sk2 - 1, 1)
                                CC(1, sk2, 2) = CC(1, sk2 - 1, 2)
                                CC(1, sk2, 3) = CC(1, sk2 - 1, 3)
                            Next sk2
                            CC(1, sk + 1, 1) = CC(k1, myk, 1) + CC(1, sk, 1) + (CC(1, sk + 2, 1) - CC(1, sk, 1)) / (CC(1, sk + 2, 2) - CC(1, sk, 2)) * (CC(k1, myk, 2) - CC(1, sk, 2))
                            CC(1, sk + 1, 2) = CC(k1, myk, 2)
                            CC(1, sk + 1, 3) = CC(k1, myk, 3) + CC(1, sk, 3) + (CC(1, sk + 2, 3) - CC(1, sk, 3)) / (CC(1, sk + 2, 2) - CC(1, sk, 2)) * (CC(k1, myk, 2) - CC(1, sk, 2))
                            L(1) = L(1) + 1
                            GoTo 60
                        End If
                    Next sk
60:
                End If
            Next myk
        Next k1
        ' For each same-y pair in the merged rows, swaps width and void so that the first row of
        ' the pair is the one closer in width to the row before it.
        For k = 3 To L(1) - 1
            If Math.Abs(CC(1, k - 1, 2) - CC(1, k, 2)) < WUCHA100 Then
                If Math.Abs(CC(1, k - 2, 1) - CC(1, k - 1, 1)) > Math.Abs(CC(1, k - 2, 1) - CC(1, k, 1)) Then
                    t2 = CC(1, k, 1)
                    y = CC(1, k, 3)
                    CC(1, k, 1) = CC(1, k - 1, 1)
                    CC(1, k, 3) = CC(1, k - 1, 3)
                    CC(1, k - 1, 1) = t2
                    CC(1, k - 1, 3) = y
                End If
            End If
        Next k

        ' Append mode: the old rows are restored at 1..JBV0 and the merged rows follow, with y
        ' made relative to the first merged row, so the first new row has y 0.
        If dxfsign Then
            ReDim SSC(3, JBV0 + L(1))

            ReDim JVS1(JS0 + 1)

            row1 = JS0 + 1
            For k = 1 To JS0
                JVS1(k) = JVS(k)
            Next k

            For k = 1 To JBV0
                For m = 1 To 3
                    SSC(m, k) = ssc0(m, k)
                Next m
            Next k

            For k = JBV0 + 1 To JBV0 + L(1)
                SSC(1, k) = CC(1, k - JBV0, 1)
                SSC(2, k) = CC(1, k - JBV0, 2) - CC(1, 1, 2)
                SSC(3, k) = CC(1, k - JBV0, 3)
            Next k

        Else

            ' Replace mode: section JMH's JVS(JMH) old rows give way to L(1) new ones, and JBV0
            ' shifts by the difference j. Example: JVS(JMH) = 5, L(1) = 7 and JBV0 = 30 give j = 2
            ' and JBV0 = 32; rows after N1+L(1) are read from index k - 2, so old row N1+6 lands
            ' at N1+8.
            j = L(1) - JVS(JMH)
            JBV0 = JBV0 + j
            ReDim SSC(3, JBV0)

            ' N1, from READWRITE2D.LeiJi, sets how many leading rows are copied unchanged.
            N1 = READWRITE2D.LeiJi(JMH, JVS)

            For k = 1 To N1
                For m = 1 To 3
                    SSC(m, k) = ssc0(m, k)
                Next m
            Next k

            For k = N1 + 1 To N1 + L(1)
                SSC(1, k) = CC(1, k - N1, 1)
                SSC(2, k) = CC(1, k - N1, 2) - CC(1, 1, 2)
                SSC(3, k) = CC(1, k - N1, 3)
            Next k

            For k = N1 + L(1) + 1 To JBV0
                For m = 1 To 3
                    SSC(m, k) = ssc0(m, k - j)
                Next m
            Next k

        End If

        ' Recorded in both modes, after SSC has been rebuilt.
        JVS(JMH) = L(1)

        Exit Sub

WRON4:
        ' The handler only shows the message; anything already written to SSC or JBV0 stays as it
        ' is.
        MsgBox("将线段转换为变宽点截面信息时出错？", MsgBoxStyle.OkCancel, "控制参数转换有限元模型模块")

    End Sub

End Module
