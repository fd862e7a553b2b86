' Refines the quad meshes of one or two cross sections held in SXZB into a finer mesh. SXZB stores
' sections 0 and 1 with JMK(i) quads each, four corners per quad as x,y pairs in slots 1–8, and
' two points count as the same when they lie within 0.009. SectionWeb2 drives the work in order:
' it splits quads whose vertical sides meet a neighbour at different heights (ChaiFenSBX), merges
' quads that have a zero-length edge into a neighbour sharing their vertical side (HBSJX) and
' drops them, then subdivides every quad into SXZB3 with SectionWeb1 and copies the result back
' into SXZB. Section 1 takes part only while JMK(1) is nonzero, and it is subdivided with section
' 0's division counts. SectionWeb turns the quads in SXZB into a list of edges.
Partial Module SolidEle

    '合并三角形
    Sub HBSJX(ij%, i%, j%, k1%, ByRef KSJX%, ByRef SJXQY%())
        ' Merges quad i, which has a zero-length edge, into quad j, which shares its vertical side
        ' at corner slot k1 (1 or 3). The loop picks the first corner of i whose x differs from
        ' the x at slot k1 by more than 0.009, that is, the corner lying off that side, and that
        ' point then moves or reshapes j. SXZB here is the module array.
        Dim DX As Integer, KJX As Integer
        For DX = 1 To 7 Step 2
            If Math.Abs(SXZB(ij, i, DX) - SXZB(ij, i, k1)) > 0.009 Then Exit For
        Next DX

        ' Qj1 tests the off-side point with Drawpicture.GongXian3D1 against j's 1→3 edge (slots
        ' 1–4), and Qj2 tests it against j's 5→7 edge (slots 5–8). Which of the two holds decides
        ' which of j's corners move.
        Dim Qj1 As Boolean = Drawpicture.GongXian3D1(SXZB(ij, i, DX), SXZB(ij, i, DX + 1), SXZB(ij, j, 1), SXZB(ij, j, 2), SXZB(ij, j, 3), SXZB(ij, j, 4))
        Dim Qj2 As Boolean = Drawpicture.GongXian3D1(SXZB(ij, i, DX), SXZB(ij, i, DX + 1), SXZB(ij, j, 5), SXZB(ij, j, 6), SXZB(ij, j, 7), SXZB(ij, j, 8))

        ' When both hold, both corners at one end of j are moved onto the point: corners 1 and 7
        ' when the point came from slot 1 or 7 of i, corners 3 and 5 otherwise.
        If Qj1 And Qj2 Then
            If DX = 1 Or DX = 7 Then
                SXZB(ij, j, 1) = SXZB(ij, i, DX) : SXZB(ij, j, 2) = SXZB(ij, i, DX + 1)
                SXZB(ij, j, 7) = SXZB(ij, i, DX) : SXZB(ij, j, 8) = SXZB(ij, i, DX + 1)
            Else
                SXZB(ij, j, 3) = SXZB(ij, i, DX) : SXZB(ij, j, 4) = SXZB(ij, i, DX + 1)
                SXZB(ij, j, 5) = SXZB(ij, i, DX) : SXZB(ij, j, 6) = SXZB(ij, i, DX + 1)
            End If
        Else
            If Qj1 Then
                ' Only the 1→3 edge matched. The point replaces corner 1 if its x is below corner
                ' 1's x, otherwise it replaces corner 3.
                If SXZB(ij, i, DX) < SXZB(ij, j, 1) Then
                    SXZB(ij, j, 1) = SXZB(ij, i, DX) : SXZB(ij, j, 2) = SXZB(ij, i, DX + 1)
                Else
                    SXZB(ij, j, 3) = SXZB(ij, i, DX) : SXZB(ij, j, 4) = SXZB(ij, i, DX + 1)
                End If
            Else
                If Qj2 Then
                    ' Only the 5→7 edge matched. The point replaces corner 7 if its x is below
                    ' corner 7's x, otherwise it replaces corner 5.
                    If SXZB(ij, i, DX) < SXZB(ij, j, 7) Then
                        SXZB(ij, j, 7) = SXZB(ij, i, DX) : SXZB(ij, j, 8) = SXZB(ij, i, DX + 1)
                    Else
                        SXZB(ij, j, 5) = SXZB(ij, i, DX) : SXZB(ij, j, 6) = SXZB(ij, i, DX + 1)
                    End If
                Else
                    ' On neither line, i is kept and reshaped instead of deleted, so its entry in
                    ' the deletion list is zeroed; the count stays, so every other listed quad is
                    ' still deleted.
                    For KJX = 1 To KSJX
                        If SJXQY(KJX) = i Then
                            SJXQY(KJX) = 0 : Exit For
                        End If
                    Next KJX

                    ' If the point's y is nearer j's corner-1 y (slot 2) than its corner-7 y (slot
                    ' 8), j's 5→7 edge is halved, otherwise its 1→3 edge is. The x test then picks
                    ' which end of that edge moves to the midpoint, and i's corners are shifted so
                    ' that i takes the midpoint as a corner.
                    If Math.Abs(SXZB(ij, i, DX + 1) - SXZB(ij, j, 2)) < Math.Abs(SXZB(ij, i, DX + 1) - SXZB(ij, j, 8)) Then
                        If SXZB(ij, i, DX) < SXZB(ij, j, 7) Then
                            ' Example: j's corners 5 = (2,0) and 7 = (0,0) give a new corner 7 =
                            ' (1,0); i's old corner 5 moves into slot 7, and i's slot 5 becomes
                            ' (1,0).
                            SXZB(ij, j, 7) = 0.5 * (SXZB(ij, j, 5) + SXZB(ij, j, 7))
                            SXZB(ij, j, 8) = 0.5 * (SXZB(ij, j, 6) + SXZB(ij, j, 8))
                            SXZB(ij, i, 7) = SXZB(ij, i, 5) : SXZB(ij, i, 8) = SXZB(ij, i, 6)
                            SXZB(ij, i, 5) = SXZB(ij, j, 7) : SXZB(ij, i, 6) = SXZB(ij, j, 8)
                        Else
                            SXZB(ij, j, 5) = 0.5 * (SXZB(ij, j, 5) + SXZB(ij, j, 7))
                            SXZB(ij, j, 6) = 0.5 * (SXZB(ij, j, 6) + SXZB(ij, j, 8))
                            SXZB(ij, i, 5) = SXZB(ij, i, 7) : SXZB(ij, i, 6) = SXZB(ij, i, 8)
                            SXZB(ij, i, 7) = SXZB(ij, j, 5) : SXZB(ij, i, 8) = SXZB(ij, j, 6)
                        End If
                    Else
                        If SXZB(ij, i, DX) < SXZB(ij, j, 1) Then
                            SXZB(ij, j, 1) = 0.5 * (SXZB(ij, j, 1) + SXZB(ij, j, 3))
                            SXZB(ij, j, 2) = 0.5 * (SXZB(ij, j, 2) + SXZB(ij, j, 4))
                            SXZB(ij, i, 1) = SXZB(ij, i, 3) : SXZB(ij, i, 2) = SXZB(ij, i, 4)
                            SXZB(ij, i, 3) = SXZB(ij, j, 1) : SXZB(ij, i, 4) = SXZB(ij, j, 2)
                        Else
                            SXZB(ij, j, 3) = 0.5 * (SXZB(ij, j, 1) + SXZB(ij, j, 3))
                            SXZB(ij, j, 4) = 0.5 * (SXZB(ij, j, 2) + SXZB(ij, j, 4))
                            SXZB(ij, i, 3) = SXZB(ij, i, 1) : SXZB(ij, i, 4) = SXZB(ij, i, 2)
                            SXZB(ij, i, 1) = SXZB(ij, j, 3) : SXZB(ij, i, 2) = SXZB(ij, j, 4)
                        End If
                    End If
                End If
            End If
        End If
    End Sub

    '  采用插分截面方法
    Sub ChaiFenSBX(ByVal i%, ByVal j%, ByVal k%, ByVal y0#, ByRef SXZB As Double(,,), ByRef JMK As Integer())
        ' Splits quad j of section i in two at height y0 on its vertical side k (5 means side 3→5,
        ' 7 means side 1→7), and inserts the second half as quad j+1.
        Dim KS%, KD%, JD%, KD2%, k1%, k2%, k3%, gx#, gy#, JK%
        JD = JMK(i)
        ' Shifts quads JMK(i) down to j up one slot, walking from the end so that nothing is
        ' overwritten before it is copied. Afterwards j and j+1 hold the same corners and the
        ' count is one higher.
        For KS = JD To j Step -1
            For KD = 1 To 8
                SXZB(i, KS + 1, KD) = SXZB(i, KS, KD)
            Next
        Next
        JMK(i) = JMK(i) + 1

        k3 = 0
        ' k1 and k2 name the opposite side, which receives the second cut point (gx, gy). If that
        ' side has real height, the cut point is simply its midpoint.
        If k = 5 Then
            k1 = 1 : k2 = 7
            If Math.Abs(SXZB(i, j, 2) - SXZB(i, j, 8)) > 0.009 Then
                gx# = 0.5 * (SXZB(i, j, 1) + SXZB(i, j, 7))
                gy# = 0.5 * (SXZB(i, j, 2) + SXZB(i, j, 8))
            Else
                ' The opposite side has collapsed in y, so the cut is made level at y0. gx is
                ' where y = y0 crosses edge 1→3 when y0 lies strictly between that edge's end ys
                ' and the edge is not level, otherwise edge 7→5, and k3 records which edge was
                ' used. Example: corners 1 = (0,0) and 3 = (4,2) with y0 = 1 give gx = 0 + 1·4/2 =
                ' 2.
                gy# = y0
                If (SXZB(i, j, 2) - y0) * (SXZB(i, j, 4) - y0) < 0 And Math.Abs(SXZB(i, j, 4) - SXZB(i, j, 2)) > 0.009 Then
                    k3 = 7
                    gx = SXZB(i, j, 1) + (y0 - SXZB(i, j, 2)) * _
                            (SXZB(i, j, 3) - SXZB(i, j, 1)) / (SXZB(i, j, 4) - SXZB(i, j, 2))
                Else
                    k3 = 1
                    gx = SXZB(i, j, 7) + (y0 - SXZB(i, j, 8)) * _
                            (SXZB(i, j, 5) - SXZB(i, j, 7)) / (SXZB(i, j, 6) - SXZB(i, j, 8))
                End If
            End If
        Else
            k1 = 3 : k2 = 5
            If Math.Abs(SXZB(i, j, 4) - SXZB(i, j, 6)) > 0.009 Then
                gx# = 0.5 * (SXZB(i, j, 3) + SXZB(i, j, 5))
                gy# = 0.5 * (SXZB(i, j, 4) + SXZB(i, j, 6))
            Else
                ' This is the same choice for side 1→7: k3 = 5 means the crossing was taken on
                ' edge 1→3, and k3 = 3 means on edge 7→5.
                gy# = y0
                If (SXZB(i, j, 2) - y0) * (SXZB(i, j, 4) - y0) < 0 And Math.Abs(SXZB(i, j, 4) - SXZB(i, j, 2)) > 0.009 Then
                    k3 = 5
                    gx = SXZB(i, j, 1) + (y0 - SXZB(i, j, 2)) * _
                            (SXZB(i, j, 3) - SXZB(i, j, 1)) / (SXZB(i, j, 4) - SXZB(i, j, 2))
                Else
                    k3 = 3
                    gx = SXZB(i, j, 7) + (y0 - SXZB(i, j, 8)) * _
                            (SXZB(i, j, 5) - SXZB(i, j, 7)) / (SXZB(i, j, 6) - SXZB(i, j, 8))
                End If
            End If
        End If

        ' If another quad has a corner matching j's corner k1, and from it a vertical side whose
        ' far end has a y more than 0.009 above j's corner k2, gy is moved to that far end so the
        ' cut meets an existing node; gx is left unchanged. The fresh copy j+1 never triggers this
        ' because its y equals j's.
        For JK = 1 To JMK(i)
            If JK <> j Then
                For KD = 1 To 3 Step 2
                    If Math.Abs(SXZB(i, j, k1) - SXZB(i, JK, KD)) < 0.009 And _
                        Math.Abs(SXZB(i, j, k1 + 1) - SXZB(i, JK, KD + 1)) < 0.009 Then
                        If KD = 1 Then
                            KD2 = 7
                        Else
                            KD2 = 5
                        End If
                        If Math.Abs(SXZB(i, j, k1) - SXZB(i, JK, KD2)) < 0.009 And SXZB(i, j, k2 + 1) < SXZB(i, JK, KD2 + 1) - 0.009 Then
                            gy# = SXZB(i, JK, KD2 + 1)
                        End If
                    End If
                Next KD
            End If
        Next JK

        ' Side 3→5 is cut at y0: j keeps corner 3 and gets (x5, y0), while j+1 gets (x3, y0) and
        ' keeps corner 5, and both halves share (gx, gy) on side 1→7. With a collapsed opposite
        ' side, one half is closed by repeating a corner: k3 = 1 sets j+1's corner 7 equal to its
        ' corner 5, and k3 = 7 sets j's corner 1 equal to its corner 3.
        If k = 5 Then
            SXZB(i, j, 6) = y0#
            SXZB(i, j + 1, 4) = y0#
            SXZB(i, j, 7) = gx# : SXZB(i, j, 8) = gy#
            SXZB(i, j + 1, 1) = gx#
            SXZB(i, j + 1, 2) = gy#
            If k3 = 1 Then
                SXZB(i, j + 1, 7) = SXZB(i, j + 1, 5)
                SXZB(i, j + 1, 8) = SXZB(i, j + 1, 6)
            End If

            If k3 = 7 Then
                SXZB(i, j, 1) = SXZB(i, j, 3)
                SXZB(i, j, 2) = SXZB(i, j, 4)
            End If
        Else
            ' This mirrors the case above for side 1→7 cut at y0: the shared point lies on side
            ' 3→5, and k3 = 5 or k3 = 3 closes j or j+1.
            SXZB(i, j, 8) = y0#
            SXZB(i, j + 1, 2) = y0#
            SXZB(i, j, 5) = gx# : SXZB(i, j, 6) = gy#
            SXZB(i, j + 1, 3) = gx# : SXZB(i, j + 1, 4) = gy#
            If k3 = 5 Then
                SXZB(i, j, 3) = SXZB(i, j, 1) : SXZB(i, j, 4) = SXZB(i, j, 2)
            End If

            If k3 = 3 Then
                SXZB(i, j + 1, 5) = SXZB(i, j + 1, 7)
                SXZB(i, j + 1, 6) = SXZB(i, j + 1, 8)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Refines the sections of element NE in place and returns True on success. It returns False
    ''' when JEOR(NE, 6) is below 1 or when any runtime error occurs; an error also shows a message
    ''' box. On success SXZB holds the refined quads, JMK holds their count, and SXZB(0, 0, 0) holds
    ''' a mean side extent.
    ''' </summary>
    Function SectionWeb2(ByVal NE As Integer) As Boolean
        '//注://
        '1.JEOR(NE,6)是线单元截面的细分数
        '2.JMK(i)是截面多边形所控制节点号(整数)
        'NE----本单元号

        Dim L1 As Double, L2 As Double, L3 As Double, SCJD(0 To 100) As Integer
        Dim JL1 As Integer, JL As Integer, JK As Integer, JS0 As Integer
        Dim i As Integer, j As Integer, k As Integer, N1 As Integer, N2 As Integer, N3 As Integer
        Dim Jiemian1 As Integer, JS1 As Integer, N As Integer, DX As Integer, DX2 As Integer, KD As Integer, KD2 As Integer
        Dim Xigema1 As Double, Xigema2 As Double, TPD As Boolean, j0 As Integer, j1 As Integer, j2 As Integer
        Dim N11 As Integer, JJ1 As Integer, JJ2 As Integer, XA As Double, YA As Double, XU As Double, YU As Double
        Dim Jiemian2 As Integer, MD() As Boolean

        On Error GoTo ErrorLx

        SectionWeb2 = False
        If JEOR(NE, 6) < 1 Then Exit Function

        ' Both repair steps run only when ZBJIEMIANYN is False; otherwise subdivision starts from
        ' SXZB as it stands.
        If Not ZBJIEMIANYN Then
            For i = 0 To 1
                ' MD marks quads produced by a split so that they are not split again. It is sized
                ' from section 0's count doubled, and it is not cleared when the scan restarts at
                ' label 20.
                ReDim MD(0 To JMK(0) * 2)
20:
                For j = 1 To JMK(i)
                    If Not MD(j) Then
                        '第一步：寻找两条平行边长度不同的四边形，在短边端点处拆分
                        For DX = 1 To 3 Step 2
                            If DX = 1 Then DX2 = 7 Else DX2 = 5
                            '此边为竖直边且长度不为零
                            If Math.Abs(SXZB(i, j, DX) - SXZB(i, j, DX2)) < 0.009 And Math.Abs(SXZB(i, j, DX + 1) - SXZB(i, j, DX2 + 1)) > 0.009 Then
                                For k = 1 To JMK(i)
                                    If k <> j And Not MD(k) Then
                                        For KD = 1 To 3 Step 2
                                            ' Neighbour k has a corner at j's corner DX, and KD2
                                            ' is the other end of k's vertical side from that
                                            ' corner.
                                            If Math.Abs(SXZB(i, j, DX) - SXZB(i, k, KD)) < 0.009 And Math.Abs(SXZB(i, j, DX + 1) - SXZB(i, k, KD + 1)) < 0.009 Then
                                                If KD = 1 Then KD2 = 7 Else KD2 = 5
                                                '相邻边长度为零或两边重合时不拆分
                                                If Math.Abs(SXZB(i, k, KD + 1) - SXZB(i, k, KD2 + 1)) < 0.009 Then Exit For
                                                If Math.Abs(SXZB(i, j, DX2) - SXZB(i, k, KD2)) < 0.009 And _
                                                    Math.Abs(SXZB(i, j, DX2 + 1) - SXZB(i, k, KD2 + 1)) < 0.009 Then Exit For
                                                ' The quad whose far end has the smaller y is split
                                                ' at the other quad's far y, so both sides end
                                                ' level. For example, a far y of 5 on j and 3 on k
                                                ' splits k at y = 5. The scan then restarts from
                                                ' quad 1 because ChaiFenSBX has renumbered the quads
                                                ' after the split.
                                                If SXZB(i, j, DX2 + 1) > SXZB(i, k, KD2 + 1) Then
                                                    ChaiFenSBX(i, k, KD2, SXZB(i, j, DX2 + 1), SXZB, JMK)
                                                    MD(k) = True : MD(k + 1) = True : GoTo 20
                                                Else
                                                    ChaiFenSBX(i, j, DX2, SXZB(i, k, KD2 + 1), SXZB, JMK)
                                                    MD(j) = True : MD(j + 1) = True : GoTo 20
                                                End If
                                            End If
                                        Next KD
                                    End If
                                Next k
                            End If
                        Next DX
                    End If
                Next j
                If JMK(1) = 0 Then Exit For
            Next i

30:
            '第二步：寻找长度为零的边(沙漏形或三角形单元)，合并后去掉多余的四边形
            For i = 0 To 1
                ' Step 2 collects in SCJD every quad that has an edge shorter than 0.009, once per
                ' such edge, so a quad with two short edges is listed twice. More than 100 entries
                ' raises an index error, which ends in the handler.
                L1 = 10000 : JL1 = 0
                For j = 1 To JMK(i)
                    For N = 1 To 7 Step 2
                        If N < 6 Then
                            L2 = OUTJFDJ.Distance2D(SXZB(i, j, N), SXZB(i, j, N + 1), SXZB(i, j, N + 2), SXZB(i, j, N + 3))
                        Else
                            L2 = OUTJFDJ.Distance2D(SXZB(i, j, N), SXZB(i, j, N + 1), SXZB(i, j, 1), SXZB(i, j, 2))
                        End If
                        If L2 < L1 Then L1 = L2
                        If L2 < 0.009 Then JL1 = JL1 + 1 : SCJD(JL1) = j '选中边的两个值，必有一个值等于相邻的边的值
                    Next N
                Next j
                JS1 = JMK(i)
                '寻找与此四边形竖直边重合的另一个四边形
                For JL = 1 To JL1
                    ' For each listed quad, the loops look for its vertical side of nonzero height
                    ' and for another quad JK with a vertical side at the same x whose ends match
                    ' it in y within 0.009. HBSJX then merges the listed quad into JK, and label
                    ' 25 moves on to the next listed quad after the first merge.
                    N3 = SCJD(JL)
                    For N = 1 To 3 Step 2
                        If N = 1 Then N1 = 7 Else N1 = 5
                        If Math.Abs(SXZB(i, N3, N) - SXZB(i, N3, N1)) < 0.009 And _
                                Math.Abs(SXZB(i, N3, N + 1) - SXZB(i, N3, N1 + 1)) > 0.009 Then
                            Xigema1 = SXZB(i, N3, N)
                            For JK = 1 To JMK(i)
                                If JK <> N3 Then
                                    For N2 = 1 To 3 Step 2
                                        If N2 = 1 Then N11 = 7 Else N11 = 5
                                        Xigema2 = (SXZB(i, JK, N2 + 1) + SXZB(i, JK, N11 + 1)) / 2
                                        If Math.Abs(SXZB(i, JK, N2) - SXZB(i, JK, N11)) < 0.009 And _
                                            Math.Abs(SXZB(i, JK, N2 + 1) - SXZB(i, JK, N11 + 1)) > 0.009 And _
                                            (SXZB(i, N3, N + 1) - Xigema2) * (SXZB(i, N3, N1 + 1) - Xigema2) < 0 And _
                                            Math.Abs(SXZB(i, JK, N2) - Xigema1) < 0.009 And _
                                            Math.Abs(SXZB(i, JK, N2 + 1) - SXZB(i, N3, N + 1)) < 0.009 And _
                                                Math.Abs(SXZB(i, JK, N11 + 1) - SXZB(i, N3, N1 + 1)) < 0.009 Then
                                            Call HBSJX(i, N3, JK, N, JL1, SCJD)  '找的相同节点，沉余节点删除
                                            GoTo 25
                                        End If
                                    Next N2
                                End If
                            Next JK
                        End If
                    Next N
25:
                Next JL
                '去掉长度为零的边所在的四边形
                If JL1 > 0 Then
                    ' Compacts section i, keeping slots 0–8 of every quad not in SCJD; entries
                    ' that HBSJX set to 0 match no quad, so those quads stay. After section 1
                    ' shrinks, the jump to 30 restarts step 2 from section 0, and this repeats
                    ' until a pass over section 1 finds no short edge.
                    JS1 = 0
                    For j = 1 To JMK(i)
                        For k = 1 To JL1
                            If j = SCJD(k) Then GoTo 100
                        Next k
                        JS1 = JS1 + 1
                        For k = 0 To 8
                            SXZB(i, JS1, k) = SXZB(i, j, k)
                        Next k
100:
                    Next j
                    JMK(i) = JS1
                    If i = 1 Then GoTo 30
                End If
                If JMK(1) = 0 Then Exit For
            Next i

        End If
        '5.重新给定控制点JMK后再确定子截面线的条数
        ReDim xbj1(4), ybj1(4), JMK2(JMK(0), 2), SXZB3(1, 20000, 8)
        For j = 1 To JMK(0)
            ' Called for every section-0 quad with the element's JEOR(NE, 6) value before any quad
            ' is subdivided; the results land in Jiemian1 and Jiemian2.
            Jiemian1 = SBXSXBMAX(j, JEOR(NE, 6)) '上下边分段
            Jiemian2 = SBXZYBMAX(j, JEOR(NE, 6)) '左右边分段
        Next j
        ' k counts the refined quads over all of a section's quads and starts again at 0 for
        ' section 1. Both sections take their counts from section 0's JMK2 rows, so refined quad
        ' numbers line up between the two sections.
        For i = 0 To 1
            k = 0
            For j = 1 To JMK(0)
                SectionWeb1(i, j, k, JMK2(j, 2), JMK2(j, 1))
            Next j
            If JMK(1) = 0 Then Exit For
        Next i

        ' With SolidLX set, each corner of a refined quad j is tested against the edges of every
        ' other quad except j - 1. A corner that lies on such an edge, away from both of its ends,
        ' is handed to Sbx1_2 together with that quad.
        If SolidLX Then '精细化后求得的四边形个数为k
            JS0 = k
            For i = 0 To 1
                k = JS0
                j0 = 1
60:             TPD = False
                For j = j0 To k
                    For N = 1 To 8 Step 2
                        XA = SXZB3(i, j, N) : YA = SXZB3(i, j, N + 1)
40:                     For j2 = 1 To k
                            If j <> j2 And j - 1 <> j2 Then
                                For N2 = 1 To 8 Step 2
                                    N3 = N2 + 2
                                    If N3 > 7 Then N3 = 1
                                    L1 = DianXianJu2(XA, YA, SXZB3(i, j2, N2), SXZB3(i, j2, N2 + 1), _
                                                                    SXZB3(i, j2, N3), SXZB3(i, j2, N3 + 1), XU, YU)
                                    ' The foot (XU, YU) returned by DianXianJu2 must lie within
                                    ' the edge's x and y span. A corner that coincides with either
                                    ' end of the edge leaves the N2 loop for that quad.
                                    If L1 < 0.009 And (SXZB3(i, j2, N2) - XU) * (SXZB3(i, j2, N3) - XU) <= 0 And _
                                        (SXZB3(i, j2, N2 + 1) - YU) * (SXZB3(i, j2, N3 + 1) - YU) <= 0 Then
                                        L2 = OUTJFDJ.Distance2D(XA, YA, SXZB3(i, j2, N2), SXZB3(i, j2, N2 + 1))
                                        If L2 < 0.009 Then Exit For
                                        L3 = OUTJFDJ.Distance2D(XA, YA, SXZB3(i, j2, N3), SXZB3(i, j2, N3 + 1))
                                        If L3 < 0.009 Then Exit For
                                        Call Sbx1_2(k, i, j2, XA, YA, SXZB3)
                                        ' After Sbx1_2, j is set past j2 and the j2 loop restarts
                                        ' at label 40. TPD then sends the scan back to label 60,
                                        ' which starts again from j0.
                                        j = j2 + 1 : TPD = True
                                        GoTo 40
                                    End If
                                Next
                            End If
                        Next
                    Next
                    If TPD Then GoTo 60
                    j0 = j
                Next j
                If JMK(1) = 0 Then Exit For
            Next i
        Else
            ' Without SolidLX only section 0 is scanned, and a hit is only recorded in slot 0 of
            ' quad j1 in both sections as 5001 + (N - 1) \ 2; for example, corner slot 5 gives
            ' 5003. A later hit in the same quad overwrites the earlier code.
            i = 0
            For j1 = 1 To k
                For N = 1 To 8 Step 2
                    XA = SXZB3(i, j1, N) : YA = SXZB3(i, j1, N + 1)
                    For j2 = 1 To k
                        If j1 <> j2 And j1 - 1 <> j2 Then
                            For N2 = 1 To 8 Step 2
                                N3 = N2 + 2
                                If N3 > 7 Then N3 = 1
                                L1 = DianXianJu2(XA, YA, SXZB3(i, j2, N2), SXZB3(i, j2, N2 + 1), _
                                                                SXZB3(i, j2, N3), SXZB3(i, j2, N3 + 1), XU, YU)
                                If L1 < 0.009 And (SXZB3(i, j2, N2) - XU) * (SXZB3(i, j2, N3) - XU) <= 0 And _
                                    (SXZB3(i, j2, N2 + 1) - YU) * (SXZB3(i, j2, N3 + 1) - YU) <= 0 Then
                                    L2 = OUTJFDJ.Distance2D(XA, YA, SXZB3(i, j2, N2), SXZB3(i, j2, N2 + 1))
                                    If L2 < 0.009 Then Exit For
                                    L3 = OUTJFDJ.Distance2D(XA, YA, SXZB3(i, j2, N3), SXZB3(i, j2, N3 + 1))
                                    If L3 < 0.009 Then Exit For

                                    SXZB3(0, j1, 0) = 5001 + (N - 1) \ 2
                                    SXZB3(1, j1, 0) = SXZB3(0, j1, 0)
                                End If
                            Next
                        End If
                    Next
                Next
            Next
        End If
        ' SXZB is reallocated to exactly k quads and refilled from SXZB3, and JMK(1) stays 0 when
        ' there is no section 1.
        ReDim SXZB(1, k, 8) '原截面坐标不需要了
        '恢复控制点
        JMK(0) = k : If JMK(1) > 0 Then JMK(1) = k
        For i = 0 To 1
            For j2 = 1 To JMK(i)
                For k = 0 To 8
                    SXZB(i, j2, k) = SXZB3(i, j2, k)
                Next k
            Next j2
            If JMK(1) = 0 Then Exit For
        Next i
        SXZB(0, 0, 0) = 0.0#
        i = 0
        JJ1 = 0
        ' Samples at most nine section-0 quads by taking every JJ2-th one; 20 quads give JJ2 = 3,
        ' which samples quads 1, 4, …, 19, seven quads in all, so JJ1 = 14. Each sampled quad adds
        ' x3 − x1 plus y4 − y6, two signed side extents, so dividing by JJ1 gives their mean. With
        ' no quads JJ1 stays 0, and the Double division yields NaN.
        JJ2 = JMK(i) \ 9 + 1
        For k = 1 To JMK(i) Step JJ2
            SXZB(0, 0, 0) = SXZB(0, 0, 0) + SXZB(i, k, 3) - SXZB(i, k, 1) + _
                                                                SXZB(i, k, 4) - SXZB(i, k, 6)
            JJ1 = JJ1 + 2
        Next
        SXZB(0, 0, 0) = SXZB(0, 0, 0) / JJ1

        SectionWeb2 = True
        Exit Function
' Any runtime error above lands here, and the function then returns the False set at its start.
ErrorLx:
        MsgBox(" 截面四边形网格精细划分时数组越界 !", , "控制参数转换有限元模型模块")
        Exit Function
    End Function

    ''' <summary>
    ''' Appends a JM2 × JM1 grid of sub-quads of quad j in section i to SXZB3, starting after index
    ''' k and leaving k at the last quad written. JM2 divides sides 1→7 and 3→5, and JM1 divides
    ''' sides 1→3 and 7→5; for example, JM2 = 2 and JM1 = 3 add six quads.
    ''' </summary>
    Sub SectionWeb1(ByRef i As Integer, ByRef j As Integer, ByRef k As Integer, _
                                                       ByRef JM2 As Integer, ByRef JM1 As Integer)
        Dim L As Integer, LL As Integer
        On Error Resume Next
        ' Slots 1–2 of xbj1 and ybj1 hold the current strip's start line from corner 1 to corner
        ' 3, and slots 3–4 hold the next line, at fraction L / JM2 along sides 1→7 and 3→5.
        xbj1(1) = SXZB(i, j, 1) : xbj1(2) = SXZB(i, j, 3)
        ybj1(1) = SXZB(i, j, 2) : ybj1(2) = SXZB(i, j, 4)
        '将内部网格变成每个控制边的线分点进行一一连线
        For L = 1 To JM2
            xbj1(3) = SXZB(i, j, 1) + L / JM2 * _
                                                (SXZB(i, j, 7) - SXZB(i, j, 1))
            xbj1(4) = SXZB(i, j, 3) + L / JM2 * _
                                                (SXZB(i, j, 5) - SXZB(i, j, 3))
            ybj1(3) = SXZB(i, j, 2) + L / JM2 * _
                                                (SXZB(i, j, 8) - SXZB(i, j, 2))
            ybj1(4) = SXZB(i, j, 4) + L / JM2 * _
                                                (SXZB(i, j, 6) - SXZB(i, j, 4))
            For LL = 1 To JM1
                ' When both counts exceed 1, the four corner cells of the grid get codes 234, 134,
                ' 123 and 124 in slot 0, and every cell in an interior row or column gets 1234.
                ' Any other cell keeps what SXZB3 already holds, which is zero right after the
                ' ReDim in SectionWeb2.
                If LL = 1 Then
                    k = k + 1
                    SXZB3(i, k, 1) = xbj1(1) : SXZB3(i, k, 2) = ybj1(1)
                    SXZB3(i, k, 7) = xbj1(3) : SXZB3(i, k, 8) = ybj1(3)
                    If JM2 > 1 And JM1 > 1 Then
                        If L = 1 Then SXZB3(i, k, 0) = 234
                        If L = JM2 Then SXZB3(i, k, 0) = 123
                    End If
                ElseIf LL = JM1 Then
                    If JM2 > 1 And JM1 > 1 Then
                        If L = 1 Then SXZB3(i, k, 0) = 134
                        If L = JM2 Then SXZB3(i, k, 0) = 124
                    End If
                End If
                If (LL > 1 And LL < JM1) Or (L > 1 And L < JM2) Then
                    SXZB3(i, k, 0) = 1234
                End If

                ' Corners 3 and 5 sit at fraction LL / JM1 along the two lines. The next cell
                ' starts from them as its corners 1 and 7, so neighbouring cells in a strip share
                ' nodes exactly.
                SXZB3(i, k, 3) = xbj1(1) + LL / JM1 * (xbj1(2) - xbj1(1))
                SXZB3(i, k, 4) = ybj1(1) + LL / JM1 * (ybj1(2) - ybj1(1))

                SXZB3(i, k, 5) = xbj1(3) + LL / JM1 * (xbj1(4) - xbj1(3))
                SXZB3(i, k, 6) = ybj1(3) + LL / JM1 * (ybj1(4) - ybj1(3))

                '三维时加入线
                If LL < JM1 Then
                    k = k + 1
                    SXZB3(i, k, 1) = SXZB3(i, k - 1, 3) : SXZB3(i, k, 2) = SXZB3(i, k - 1, 4)
                    SXZB3(i, k, 7) = SXZB3(i, k - 1, 5) : SXZB3(i, k, 8) = SXZB3(i, k - 1, 6)
                End If
            Next LL
            ' The end line becomes the start line of the next strip.
            xbj1(1) = xbj1(3) : xbj1(2) = xbj1(4) : ybj1(1) = ybj1(3) : ybj1(2) = ybj1(4)
        Next L
    End Sub

    '将截面四边形的各边存入JiemianTX
    Sub SectionWeb(ByRef ij As Integer)
        ' Lists every quad of section ij as its four edges 1→3, 3→5, 5→7 and 7→1 in JiemianTX, one
        ' row per edge, with start x, y in columns 1–2 and end x, y in columns 3–4. XIANSHU ends
        ' at 4 × JMK(ij), and an edge shared by two quads appears once for each.
        Dim I As Integer, j As Integer

        On Error Resume Next
        XIANSHU = 4 * JMK(ij)
        ReDim JiemianTX(XIANSHU, 4)
        XIANSHU = 0
        For I = 1 To JMK(ij)
            For j = 1 To 8 Step 2
                XIANSHU = XIANSHU + 1
                JiemianTX(XIANSHU, 1) = SXZB(ij, I, j) : JiemianTX(XIANSHU, 2) = SXZB(ij, I, j + 1)
                ' The edge from corner 7 wraps round to corner 1.
                If j < 6 Then
                    JiemianTX(XIANSHU, 3) = SXZB(ij, I, j + 2) : JiemianTX(XIANSHU, 4) = SXZB(ij, I, j + 3)
                Else
                    JiemianTX(XIANSHU, 3) = SXZB(ij, I, 1) : JiemianTX(XIANSHU, 4) = SXZB(ij, I, 2)
                End If
            Next j
        Next I
    End Sub
End Module
