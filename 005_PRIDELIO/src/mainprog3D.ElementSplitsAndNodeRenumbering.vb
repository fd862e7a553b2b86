' Splits rows of the arch model's face tables where crossing faces cut them, and keeps all
' row-indexed data in step. QMXYC scans the active rows and intersects their long edges with rows
' near a matched row. It hands each crossing to ADDQMXELE, which either snaps a side to the cut or
' inserts a new row after ki, shifting JEOR, SXZ, SBC, QMXHLJM and JLBR values by one; because
' indices move, QMXYC restarts its scan after each split. FQMXDTZ pairs a face with one running
' the opposite way and records their two cut segments in NE and XY. ADDSBXWG and SBXWGTRUE store
' and look up quad meshes in the flat SBXCD lists, DellNode deletes a node and renumbers the
' XYZ_Element data, and Ele_BH and TRUEYUESHU are small lookups on sides and JLBR rows.
Imports Bridge3DShow.Bridge3DShow
Partial Module mainprog3D

    '-----------拱形模型增加变量：QMXHLJM------------
    '拱形模型，已经找到的每道桥梁（弱桥）的所有相同弱信息的模型单元数量，



    Sub FQMXDTZ(ByVal KD As Integer, ByRef KN As Integer, ByRef NE(,) As Integer, _
                ByVal XY(,) As Single, ByRef QMXYN(,) As Boolean, ByVal ki() As Integer, _
                ByVal kj() As Integer)

        '输入参数KD,控制弱面的对数；
        '      XY,交叉面的交接线
        '      KN，NE交叉线的根数累计，及对应的两个三角形面的编号；
        '返回参数，KN, NE, XY

        '------------------------------------------------------
        'KD为控制拱形交叉面的对数 NE,KN为交叉点数 XY(,)为交点坐标,分别表示ex,sx xy,xy ex,xy  
        'QMXYN()QMXYN()是否已找到交叉面的查找标志
        'ki(),与当前面相交的弱面在结构面模型中的编号
        'kj(),ki()的面填充类型方向：0-正向；1-负向

        Dim JX, JXC, K0, K1, M, N As Integer
        ' Looks among ki(1..KD) for a face running opposite to ki(0) while another face runs
        ' across them, and for such a pair stores the two cut segments as a new row KN of NE and
        ' XY. Jdx/Jdy index 0 holds each raw line intersection, 1-2 the segment on the first face,
        ' and 3-4 the segment on the second.
        Dim L01, L02, Jdx(4), Jdy(4) As Single
        Dim AD(KD), SN As Single

        ' A row whose start and end x coincide has no extent along x, so no direction is measured;
        ' rows whose JEOR column 1 and 2 node numbers both fall below JED + 2 also make the sub
        ' return at once.
        If Math.Abs(SXZ(ki(0), 1) - SXZ(ki(0), 5)) < WUCHA100 Then Exit Sub
        If JEOR(ki(0), 1) < JED + 2 And JEOR(ki(0), 2) < JED + 2 Then Exit Sub

        ' SN is the angle tolerance in radians, used both for opposite directions (difference near
        ' pi) and for crossing ones (near pi_2 or pi + pi_2).
        SN = 0.2  '夹角等于180度
        For K0 = 0 To KD
            ' Columns 1-2 and 3-4 hold the x and y of the two points on a row's start side, and
            ' 5-8 those on its end side; kj = 1 swaps the sides, so AD runs from the filled side's
            ' midpoint to the other side's midpoint. Example: start x 0,0 and y 0,2 give a
            ' midpoint of (0,1).
            Jdx(2) = 0.5 * (SXZ(ki(K0), kj(K0) * 4 + 1) + SXZ(ki(K0), kj(K0) * 4 + 2))
            Jdy(2) = 0.5 * (SXZ(ki(K0), kj(K0) * 4 + 3) + SXZ(ki(K0), kj(K0) * 4 + 4))
            Jdx(3) = 0.5 * (SXZ(ki(K0), (1 - kj(K0)) * 4 + 1) + SXZ(ki(K0), (1 - kj(K0)) * 4 + 2))
            Jdy(3) = 0.5 * (SXZ(ki(K0), (1 - kj(K0)) * 4 + 3) + SXZ(ki(K0), (1 - kj(K0)) * 4 + 4))
            AD(K0) = Angle_p1_p2(Jdx(2), Jdy(2), Jdx(3), Jdy(3))      '角度
        Next

        JX = 0
        For K0 = 1 To KD
            ' Only the first K0 that passes this test is used; the sub returns after it whether or
            ' not both segments were found.
            If Math.Abs(Math.Abs(AD(0) - AD(K0)) - pi) < SN And (JEOR(ki(K0), 1) < JED + 2 And JEOR(ki(K0), 2) < JED + 2) = False Then
                For K1 = 1 To KD
                    ' If no other face runs across, K1 ends at KD + 1 and the search is dropped.
                    If K1 <> K0 And ((Math.Abs(AD(K1) - pi_2) < SN) Or (Math.Abs(AD(K1) - pi - pi_2) < SN)) Then Exit For
                Next
                If K1 > KD Then Exit Sub

                ' Face M acts as the cutter; its two long edges are the lines through columns
                ' K1+1/K1+3 and K1+5/K1+7.
                M = 3 - K0  '面的序号
                ' The first pass cuts ki(0) (N = 0) and writes Jdx/Jdy 1-2; JXC = 2 makes the
                ' second pass, on ki(K0), write 3-4.
                N = 0 : JXC = 0
                Do
                    ' Picks the long edge of face N whose filled-side corner lies nearer to a
                    ' corner of M: L01 measures to the first point, L02 to the second.
                    L01 = Distance2D(SXZ(ki(M), 5 - kj(M) * 4), SXZ(ki(M), 7 - kj(M) * 4), SXZ(ki(N), kj(N) * 4 + 1), SXZ(ki(N), kj(N) * 4 + 3))
                    L02 = Distance2D(SXZ(ki(M), 5 - kj(M) * 4), SXZ(ki(M), 7 - kj(M) * 4), SXZ(ki(N), kj(N) * 4 + 2), SXZ(ki(N), kj(N) * 4 + 4))
                    If L01 < L02 Then
                        For K1 = 0 To 1
                            '交点等于边的线与轴线交点/对称轴线
                            JiaoDian2Line(Jdx(0), Jdy(0), SXZ(ki(N), 1), SXZ(ki(N), 3), SXZ(ki(N), 5), SXZ(ki(N), 7), SXZ(ki(M), K1 + 1), SXZ(ki(M), K1 + 3), SXZ(ki(M), K1 + 5), SXZ(ki(M), K1 + 7))
                            '--求出与轴线该面的另一交接点
                            If DianXianJu(Jdx(0), Jdy(0), SXZ(ki(N), 1), SXZ(ki(N), 3), SXZ(ki(N), 2), SXZ(ki(N), 4)) < WUCHA100 Then Exit For
                            '----------与中线距离有效-------------------
                            If DianXianJu(Jdx(0), Jdy(0), SXZ(ki(N), 5), SXZ(ki(N), 7), SXZ(ki(N), 6), SXZ(ki(N), 8)) < WUCHA100 Then Exit For

                            ' The cut counts only when its x lies between the edge's start and end
                            ' x; the product is zero or negative exactly then.
                            If (Jdx(0) - SXZ(ki(N), 1)) * (Jdx(0) - SXZ(ki(N), 5)) <= 0 Then
                                Jdx(JXC + 1) = Jdx(0) : Jdy(JXC + 1) = Jdy(0)
                                ' L01 is reused as the fraction along the edge by x, and the same
                                ' fraction on the opposite edge gives the segment's other end.
                                ' Example: an edge from x 0 to 10 cut at x 4 gives 0.4, so the
                                ' partner point lies 40% of the way from columns 2/4 to 6/8.
                                L01 = (Jdx(0) - SXZ(ki(N), 1)) / (SXZ(ki(N), 5) - SXZ(ki(N), 1))
                                Jdx(JXC + 2) = SXZ(ki(N), 2) + L01 * (SXZ(ki(N), 6) - SXZ(ki(N), 2))
                                Jdy(JXC + 2) = SXZ(ki(N), 4) + L01 * (SXZ(ki(N), 8) - SXZ(ki(N), 4))
                                JX = JX + 1 : Exit For
                            End If
                        Next
                    Else
                        For K1 = 0 To 1
                            '交点等于边的线与轴线交点/对称轴线
                            JiaoDian2Line(Jdx(0), Jdy(0), SXZ(ki(N), 2), SXZ(ki(N), 4), SXZ(ki(N), 6), SXZ(ki(N), 8), SXZ(ki(M), K1 + 1), SXZ(ki(M), K1 + 3), SXZ(ki(M), K1 + 5), SXZ(ki(M), K1 + 7))
                            '--求出与轴线该面的另一交接点
                            If DianXianJu(Jdx(0), Jdy(0), SXZ(ki(N), 1), SXZ(ki(N), 3), SXZ(ki(N), 2), SXZ(ki(N), 4)) < WUCHA100 Then Exit For
                            '----------与中线距离有效-------------------
                            If DianXianJu(Jdx(0), Jdy(0), SXZ(ki(N), 5), SXZ(ki(N), 7), SXZ(ki(N), 6), SXZ(ki(N), 8)) < WUCHA100 Then Exit For

                            If (Jdx(0) - SXZ(ki(N), 2)) * (Jdx(0) - SXZ(ki(N), 6)) <= 0 Then
                                Jdx(JXC + 2) = Jdx(0) : Jdy(JXC + 2) = Jdy(0)
                                L01 = (Jdx(0) - SXZ(ki(N), 2)) / (SXZ(ki(N), 6) - SXZ(ki(N), 2))
                                Jdx(JXC + 1) = SXZ(ki(N), 1) + L01 * (SXZ(ki(N), 5) - SXZ(ki(N), 1))
                                Jdy(JXC + 1) = SXZ(ki(N), 3) + L01 * (SXZ(ki(N), 7) - SXZ(ki(N), 3))

                                ' On this branch JX counts only when the side widths in JEOR
                                ' columns 3 and 4 differ; the second end is then pulled toward the
                                ' first so that the segment has the side length L01.
                                If JEOR(ki(N), 3) <> JEOR(ki(N), 4) Then

                                    L01 = Distance2D(SXZ(ki(N), kj(N) * 4 + 1), SXZ(ki(N), kj(N) * 4 + 3), _
                                                   SXZ(ki(N), kj(N) * 4 + 2), SXZ(ki(N), kj(N) * 4 + 4))
                                    L02 = Distance2D(Jdx(JXC + 1), Jdy(JXC + 1), Jdx(JXC + 2), Jdy(JXC + 2))
                                    ' Moving by (1 - L01/L02) of the gap leaves L01/L02 of it, so
                                    ' the distance becomes exactly L01; for example, L01 = 2 and
                                    ' L02 = 5 move the point 60% of the way.
                                    Jdx(JXC + 2) = Jdx(JXC + 2) + (Jdx(JXC + 1) - Jdx(JXC + 2)) * (1 - L01 / L02)
                                    Jdy(JXC + 2) = Jdy(JXC + 2) + (Jdy(JXC + 1) - Jdy(JXC + 2)) * (1 - L01 / L02)
                                    JX = JX + 1 : Exit For
                                End If
                            End If
                        Next
                    End If

                    If N = 0 Then
                        JXC = 2 : N = K0
                    Else
                        Exit Do
                    End If
                Loop

                ' A row is written only after two counted cuts, one per face; XY stores the x pair
                ' and then the y pair of each segment.
                If JX = 2 Then
                    KN = KN + 1
                    NE(KN, 0) = ki(0) : NE(KN, 1) = kj(0)       '第一个面
                    NE(KN, 2) = ki(K0) : NE(KN, 3) = kj(K0)     '第二个面
                    XY(KN, 1) = Jdx(1) : XY(KN, 2) = Jdx(2)
                    XY(KN, 3) = Jdy(1) : XY(KN, 4) = Jdy(2)
                    XY(KN, 5) = Jdx(3) : XY(KN, 6) = Jdx(4)
                    XY(KN, 7) = Jdy(3) : XY(KN, 8) = Jdy(4)
                    ' NE column 4 marks the case where both entries name the same face.
                    If NE(KN, 0) = NE(KN, 2) Then
                        NE(KN, 4) = 1 '和单元数及积分点相关
                        If NE(KN, 0) = ki(0) Then
                            NE(KN, 2) = ki(K0) : NE(KN, 3) = kj(K0)
                        Else
                            NE(KN, 2) = ki(0) : NE(KN, 3) = kj(0)
                        End If
                    End If

                    ' Flags each face other than ki(0) in QMXYN by its face number and direction.
                    For K1 = 1 To KD
                        QMXYN(ki(K1), kj(K1)) = True
                    Next
                End If
                Exit Sub

            End If
        Next

    End Sub


    ''' <summary>
    ''' Scans rows JED + JDZ to JED + FJED that are active at step JEND (column 10 at or below it,
    ''' column 11 above) and where one node matches per QMXDYTRUE but the other does not. Where such
    ''' a row's long edge crosses a row near J1, ADDQMXELE splits that row.
    ''' </summary>
    Sub QMXYC()
        Dim JX As Boolean
        Dim XFJ, K0, J1, J2, K, K1, SN, JDZ, ZJE, ZJA, XFJA(8) As Integer
        Dim X(0, 8) As Single
        Dim XX(3), YY(3) As Single


        ' JDZ grows by one per split, which moves the first scanned row on.
        JDZ = 1
1:      JX = False

        For K0 = JED + JDZ To JED + FJED
            XFJ = LeiJi(JEOR(K0, 3), JVS) + 2   '前面判断了2D与3D转化
            '如果腹板弱信息有孔
            If JEOR(K0, 10) <= JEND And JEOR(K0, 11) > JEND And JEOR(K0, 0) > 0 And SSC(3, XFJ) > -10 Then
                For SN = 0 To 1
                    If QMXDYTRUE(JEOR(K0, SN + 1), J1, J2) = True And QMXDYTRUE(JEOR(K0, 2 - SN), J1, J2) = False Then
                        ' Rows whose SEG column 2 value is under a tenth of the matched row's
                        ' value are skipped.
                        If SEG(JEOR(K0, 5), 2) < 0.1 * SEG(JEOR(J1, 5), 2) Then Exit For '箍筋号
                        '按SN面开口,筛选相邻的面是否为交叉面
                        XX(1) = 0.5 * (SXZ(K0, (1 - SN) * 4 + 3) + SXZ(K0, (1 - SN) * 4 + 4))
                        If XX(1) < SXZ(J1, (J2 - 1) * 4 + 3) + WUCHA100 And XX(1) > SXZ(J1, (J2 - 1) * 4 + 4) - WUCHA100 Then Exit For
                        ' ZJE selects which long edge of the neighbouring rows is intersected.
                        If SXZ(J1, 4) < XX(1) Then ZJE = 0 Else ZJE = 1  '相交面上的方向，大的起点,如果面中线都小于XX(1)的话XX(2)值超过了面中线的范围
                        ' The rows searched run from J1 - 2 to J1 + 2, clamped to 1 and JED.
                        If J1 < 3 Then XFJA(1) = 1 Else XFJA(1) = J1 - 2
                        If J1 > JED - 2 Then XFJA(2) = JED Else XFJA(2) = J1 + 2
                        For K = 1 To 8
                            X(0, K) = SXZ(K0, K)
                        Next
                        ' YY(0), the matched side's first x, goes to ADDQMXELE as the point that
                        ' decides which side width the new row keeps.
                        YY(0) = SXZ(J1, (J2 - 1) * 4 + 1)
                        For K1 = 0 To 1
                            For ZJA = XFJA(1) To XFJA(2)
                                JiaoDian2Line(YY(2), XX(2), X(0, K1 + 1), X(0, K1 + 3), X(0, K1 + 5), X(0, K1 + 7), SXZ(ZJA, ZJE + 1), SXZ(ZJA, ZJE + 3), SXZ(ZJA, ZJE + 5), SXZ(ZJA, ZJE + 7))
                                ' Only an intersection whose x lies within row ZJA's start and end
                                ' x triggers a split, and the ZJA loop stops at the first such
                                ' row.
                                If (YY(2) - SXZ(ZJA, 1)) * (YY(2) - SXZ(ZJA, 5)) <= 0 Then
                                    If ADDQMXELE(ZJA, YY(2), YY(0)) Then
                                        XFJA(2) = XFJA(2) + 1 : JDZ = JDZ + 1 : JX = True
                                    End If
                                    Exit For
                                End If
                            Next
                        Next
                        ' Row indices are stale after a split, so the scan restarts from label 1
                        ' with JX cleared.
                        If JX Then GoTo 1
                    End If
                Next

            End If
        Next

    End Sub


    ''' <summary>
    ''' Splits row ki at x = X into rows ki and ki + 1 and shifts every row-indexed table to make
    ''' room; returns True only when a new row was inserted.
    ''' </summary>
    Function ADDQMXELE(ByVal ki As Integer, ByVal X As Single, ByVal XD As Single) As Boolean

        Dim JE, K, K0, K1 As Integer, JEORB(0 To JE0, 0 To 17) As Integer
        Dim SXZB(0 To JE1, 0 To 8) As Single, yColumnOffset As Single, SBCB(,) As Single

        ADDQMXELE = False

        ' A cut within 0.1 of an existing side only snaps that side, and the touching side of the
        ' neighbouring row, to X; no new row is made.
        If Math.Abs(SXZ(ki, 1) - X) < 0.1 Then
            SXZ(ki, 1) = X : SXZ(ki, 2) = X          '水平切面，一个面产生多个交接面
            If ki > 1 Then
                SXZ(ki - 1, 5) = X : SXZ(ki - 1, 6) = X
            End If
            Exit Function
        End If
        If Math.Abs(SXZ(ki, 5) - X) < 0.1 Then
            SXZ(ki, 5) = X : SXZ(ki, 6) = X
            If ki < JED Then
                SXZ(ki + 1, 1) = X : SXZ(ki + 1, 2) = X
            End If
            Exit Function
        End If

        ' Snapshots are needed because ReDim without Preserve clears JEOR and SXZ.
        For K0 = 1 To JE0
            For K = 0 To 17
                JEORB(K0, K) = JEOR(K0, K)
            Next
        Next
        For K0 = 1 To JE1
            For K = 1 To 8
                SXZB(K0, K) = SXZ(K0, K)
            Next
        Next
        '增加一个JEOR节点和SXZ节点
        ReDim JEOR(JE0 + 1, 17) : ReDim SXZ(JE1 + 1, 8)
        '增加一个交点和BH节点
        JED = JED + 1
        ReDim QMXHLJMB(JED, 1)
        ReDim SBCB(JED, 4)
        ' SBC and QMXHLJM get a copy of row ki at ki + 1, and later rows move up one. Example: ki
        ' = 3 with JED now 6 maps old rows 1-3 to 1-3, old row 3 again to 4, and old rows 4-5 to
        ' 5-6.
        For K0 = 1 To ki
            For K = 1 To 4
                SBCB(K0, K) = SBC(K0, K)
            Next
            QMXHLJMB(K0, 0) = QMXHLJM(K0, 0) : QMXHLJMB(K0, 1) = QMXHLJM(K0, 1)
        Next

        For K = 1 To 4
            SBCB(ki + 1, K) = SBC(ki, K)
        Next
        QMXHLJMB(ki + 1, 0) = QMXHLJM(ki, 0) : QMXHLJMB(ki + 1, 1) = QMXHLJM(ki, 1)

        For K0 = ki + 2 To JED
            For K = 1 To 4
                SBCB(K0, K) = SBC(K0 - 1, K)
            Next
            QMXHLJMB(K0, 0) = QMXHLJM(K0 - 1, 0) : QMXHLJMB(K0, 1) = QMXHLJM(K0 - 1, 1)
        Next

        ReDim SBC(JED, 4) : ReDim QMXHLJM(JED, 1)

        For K0 = 1 To JED
            For K = 1 To 4
                SBC(K0, K) = SBCB(K0, K)
            Next
            For K = 0 To 1
                QMXHLJM(K0, K) = QMXHLJMB(K0, K)
            Next
        Next

        ' Rows after ki move to K0 + 1, and their node numbers in columns 1 and 2 rise by one for
        ' the added node pair.
        For K0 = 1 To JE0
            If K0 > ki Then JE = K0 + 1 Else JE = K0
            For K = 0 To 17
                JEOR(JE, K) = JEORB(K0, K)
            Next
            If K0 > ki Then
                JEOR(JE, 1) = JEOR(JE, 1) + 1 : JEOR(JE, 2) = JEOR(JE, 2) + 1
            End If
        Next

        For K0 = 1 To JE1
            If K0 > ki Then JE = K0 + 1 Else JE = K0
            For K = 1 To 8
                SXZ(JE, K) = SXZB(K0, K)
            Next
        Next

        ' The new row takes node numbers one above those of row ki.
        JEOR(ki + 1, 0) = JEOR(ki, 0)
        JEOR(ki + 1, 1) = JEOR(ki, 1) + 1  '上口，下口
        JEOR(ki + 1, 2) = JEOR(ki, 2) + 1
        ' With equal widths both rows keep them; otherwise the rows take the width of the side
        ' nearer XD, and yColumnOffset keeps that side's gap between its two y values.
        If JEOR(ki, 3) = JEOR(ki, 4) Then ' 同一宽度分成两块
            JEOR(ki + 1, 4) = JEOR(ki, 4) : JEOR(ki + 1, 3) = JEOR(ki, 3)
            yColumnOffset = SXZ(ki, 3) - SXZ(ki, 4)
        Else  '多于两块
            If Math.Abs(SXZ(ki, 1) - XD) < Math.Abs(SXZ(ki, 5) - XD) Then
                JEOR(ki + 1, 3) = JEOR(ki, 3) : JEOR(ki + 1, 4) = JEOR(ki, 3)
                JEOR(ki, 4) = JEOR(ki, 3)
                yColumnOffset = SXZ(ki, 3) - SXZ(ki, 4)
            Else
                JEOR(ki + 1, 3) = JEOR(ki, 4) : JEOR(ki + 1, 4) = JEOR(ki, 4)
                yColumnOffset = SXZ(ki, 7) - SXZ(ki, 8)
            End If
        End If

        For K = 5 To 17
            JEOR(ki + 1, K) = JEORB(ki, K)
        Next
        For K = 5 To 8
            SXZ(ki + 1, K) = SXZ(ki, K)
        Next
        SXZ(ki, 5) = X : SXZ(ki, 6) = X
        ' The end y of the first point is interpolated along the edge toward the old end point.
        ' Example: x 0 to 10 and y 2 to 4 with X = 5 give 3; with an offset of 1 the second y
        ' becomes 2.
        SXZ(ki, 7) = SXZ(ki, 3) + (SXZ(ki, 7) - SXZ(ki, 3)) * (X - SXZ(ki, 1)) / (SXZ(ki + 1, 5) - SXZ(ki, 1))
        SXZ(ki, 8) = SXZ(ki, 7) - yColumnOffset
        ' The new row starts where row ki now ends, so the two rows share the cut side.
        For K = 5 To 8
            SXZ(ki + 1, K - 4) = SXZ(ki, K)
        Next

        For K0 = 1 To JLB
            ' JLBR column 1 values above ki rise by one, in step with the shifted rows.
            If JLBR(K0, 1) > ki Then JLBR(K0, 1) = JLBR(K0, 1) + 1  '跨在第JLBR次的梁也要加1
        Next

        ' The counts grow only after every copy has used the old bounds.
        JE0 = JE0 + 1 : JE1 = JE1 + 1 : JL0 = JL0 + 1        '全面屈服面的总面数,所有面的节点数，弱面数
        ' Rows after the element rows rebuild their two node references from the snapshot. They are
        ' raised only when above ki, which replaces the unconditional raise made earlier.
        For K0 = JED To JE0 - 1
            For K1 = 1 To 2
                If JEORB(K0, K1) <= ki Then
                    JEOR(K0 + 1, K1) = JEORB(K0, K1)
                Else
                    JEOR(K0 + 1, K1) = JEORB(K0, K1) + 1
                End If

            Next
        Next


        ADDQMXELE = True

    End Function

    ''' <summary>
    ''' Appends one cached record, holding key JJ, JD, JM and quad count JMK(i), then adds that many
    ''' quads of SXZB row i, in order, to the flat coordinate lists X1 through Y4.
    ''' </summary>
    Sub ADDSBXWG(ByVal JJ As Single, ByVal i As Integer, ByVal JM As Integer, ByVal JD As Integer, ByVal JMK() As Integer, ByVal SXZB(,,) As Single)
        Dim K As Integer
        '输入所记录的单元面信息，加入计数
        SBXCD.JMJJ.Add(JJ) : SBXCD.JMDS.Add(JD) : SBXCD.JMBH.Add(JM) : SBXCD.JMWG.Add(JMK(i))
        For K = 1 To JMK(i)
            SBXCD.X1.Add(SXZB(i, K, 1))
            SBXCD.Y1.Add(SXZB(i, K, 2))
            SBXCD.X2.Add(SXZB(i, K, 3))
            SBXCD.Y2.Add(SXZB(i, K, 4))
            SBXCD.X3.Add(SXZB(i, K, 5))
            SBXCD.Y3.Add(SXZB(i, K, 6))
            SBXCD.X4.Add(SXZB(i, K, 7))
            SBXCD.Y4.Add(SXZB(i, K, 8))
        Next
    End Sub

    ''' <summary>
    ''' Finds the first record with matching JM and JD and JJ within WUCHA100, then copies its quads
    ''' into SXZB row i and its count into JMK(i); arrays are references, so the caller sees these
    ''' writes despite ByVal. JKG adds up the quads of earlier records: counts 3 then 2 put the
    ''' second record at list positions 3 and 4.
    ''' </summary>
    Function SBXWGTRUE(ByVal JJ As Single, ByVal i As Integer, ByVal JM As Integer, ByVal JD As Integer, ByVal JMK() As Integer, ByVal SXZB(,,) As Single) As Boolean
        Dim K, K1, JKG As Integer
        SBXWGTRUE = False
        JKG = -1
        For K = 0 To SBXCD.JMBH.Count - 1
            If JM = SBXCD.JMBH(K) And JD = SBXCD.JMDS(K) And Math.Abs(JJ - SBXCD.JMJJ(K)) < WUCHA100 Then
                For K1 = 1 To SBXCD.JMWG(K)
                    JKG = JKG + 1
                    SXZB(i, K1, 1) = SBXCD.X1(JKG) : SXZB(i, K1, 2) = SBXCD.Y1(JKG)
                    SXZB(i, K1, 3) = SBXCD.X2(JKG) : SXZB(i, K1, 4) = SBXCD.Y2(JKG)
                    SXZB(i, K1, 5) = SBXCD.X3(JKG) : SXZB(i, K1, 6) = SBXCD.Y3(JKG)
                    SXZB(i, K1, 7) = SBXCD.X4(JKG) : SXZB(i, K1, 8) = SBXCD.Y4(JKG)
                Next
                JMK(i) = SBXCD.JMWG(K)
                SBXWGTRUE = True : Exit For
            Else
                JKG = JKG + SBXCD.JMWG(K)
            End If
        Next
    End Function

    '--------------调整节点编号、单元信息及约束信息---=---前介质，弱层，后介质---
    '根据节点编号KI，调整XYZ_Elements（整体刚度矩阵）中的单元信息约束信息
    Sub DellNode(ByVal ki As Integer, ByVal kj As Integer, ByRef XYZ_Ele As XYZ_Element)
        ' Deletes node ki: later nodes move down one place, stored node numbers above ki drop by
        ' one, and element references to ki are redirected to kj. kj is written as given, so it
        ' must be valid after the deletion; ki = 5 and kj = 3 turn 5 into 3 and 6 into 5.
        Dim i, j As Integer
        ' Any run-time error shows the message and returns, and the changes already made stay in
        ' place.
        On Error GoTo x0
        '----------节点信息-------------
        XYZ_Ele.Node = XYZ_Ele.Node - 1
        For i = ki To XYZ_Ele.Node
            XYZ_Ele.X(i) = XYZ_Ele.X(i + 1)
            XYZ_Ele.Y(i) = XYZ_Ele.Y(i + 1)
            XYZ_Ele.Z(i) = XYZ_Ele.Z(i + 1)
            XYZ_Ele.Restrict(i) = XYZ_Ele.Restrict(i + 1)
            XYZ_Ele.Restrict1(i) = XYZ_Ele.Restrict1(i + 1)
            XYZ_Ele.Restrict2(i) = XYZ_Ele.Restrict2(i + 1)
            XYZ_Ele.Restrict3(i) = XYZ_Ele.Restrict3(i + 1)
        Next

        '--------整体节点约束-------
        For i = 1 To XYZ_Ele.Node
            ' The Restrict arrays hold node numbers, so they are renumbered like the element
            ' references.
            If XYZ_Ele.Restrict(i) > ki Then XYZ_Ele.Restrict(i) = XYZ_Ele.Restrict(i) - 1
            If XYZ_Ele.Restrict1(i) > ki Then XYZ_Ele.Restrict1(i) = XYZ_Ele.Restrict1(i) - 1
            If XYZ_Ele.Restrict2(i) > ki Then XYZ_Ele.Restrict2(i) = XYZ_Ele.Restrict2(i) - 1
            If XYZ_Ele.Restrict3(i) > ki Then XYZ_Ele.Restrict3(i) = XYZ_Ele.Restrict3(i) - 1
        Next

        '------------以下调整单元信息和约束信息，单元信息不调整--------------
        For i = 0 To XYZ_Ele.Solid
            For j = 0 To 11
                If ki = XYZ_Ele.SolidN8(i, j) Then
                    XYZ_Ele.SolidN8(i, j) = kj
                Else
                    If ki < XYZ_Ele.SolidN8(i, j) Then XYZ_Ele.SolidN8(i, j) = XYZ_Ele.SolidN8(i, j) - 1
                End If
            Next
        Next

        For i = 0 To XYZ_Ele.Shell
            For j = 1 To 4
                If ki = XYZ_Ele.ShellN4(i, j) Then
                    XYZ_Ele.ShellN4(i, j) = kj
                Else
                    If ki < XYZ_Ele.ShellN4(i, j) Then XYZ_Ele.ShellN4(i, j) = XYZ_Ele.ShellN4(i, j) - 1
                End If
            Next
        Next

        For i = 0 To XYZ_Ele.Truss
            If ki = XYZ_Ele.TrussN1(i) Then
                XYZ_Ele.TrussN1(i) = kj
            Else
                If ki < XYZ_Ele.TrussN1(i) Then XYZ_Ele.TrussN1(i) = XYZ_Ele.TrussN1(i) - 1
            End If
            If ki = XYZ_Ele.TrussN2(i) Then
                XYZ_Ele.TrussN2(i) = kj
            Else
                If ki < XYZ_Ele.TrussN2(i) Then XYZ_Ele.TrussN2(i) = XYZ_Ele.TrussN2(i) - 1
            End If
        Next

        For i = 0 To XYZ_Ele.Beam
            For j = 0 To 2
                If ki = XYZ_Ele.BeamN3(i, j) Then
                    XYZ_Ele.BeamN3(i, j) = kj
                Else
                    If ki < XYZ_Ele.BeamN3(i, j) Then XYZ_Ele.BeamN3(i, j) = XYZ_Ele.BeamN3(i, j) - 1
                End If
            Next
        Next
        Exit Sub
x0:     MsgBox("调整节点编号和约束信息时出错！请检查输入数据。", 0, "桥梁参数有限元3D建模模块")
    End Sub
    '------------ele_BH()---------这个BH和方向已知。可作为一个通用函数---
    Sub Ele_BH(ByVal ki As Integer, ByRef kb() As Integer)

      ' Returns in kb the four SXZ columns for side code ki: 0 gives the edge through the first
      ' points, 1 the edge through the second points, 2 the start side and 3 the end side, with
      ' each point's x column before its y. Other codes leave kb unchanged.
      Select Case ki
        Case 0              '4从小到大排序
          kb(0) = 1 : kb(1) = 3 : kb(2) = 5 : kb(3) = 7
        Case 1
          kb(0) = 2 : kb(1) = 4 : kb(2) = 6 : kb(3) = 8
        Case 2
          kb(0) = 2 : kb(1) = 4 : kb(2) = 1 : kb(3) = 3
        Case 3
          kb(0) = 6 : kb(1) = 8 : kb(2) = 5 : kb(3) = 7
      End Select


    End Sub


    ''' <summary>
    ''' True when some JLBR row with a positive column 4 refers to the node in JEOR(ki, kJ) and is
    ''' active at step JEND (column 5 at or below it, column 6 above).
    ''' </summary>
    Function TRUEYUESHU(ByRef ki As Integer, ByRef kJ As Integer) As Boolean
        Dim K As Integer
        '约束单元

        On Error Resume Next
        TRUEYUESHU = False

        For K = 1 To JLB
            If JLBR(K, 4) > 0 And JLBR(K, 1) = JEOR(ki, kJ) And JLBR(K, 5) <= JEND And JLBR(K, 6) > JEND Then
                TRUEYUESHU = True : Exit Function
            End If
        Next

    End Function


End Module
