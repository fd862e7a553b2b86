' Refines the quadrilateral cells of a bridge cross-section and trims element end faces where
' elements meet in plan. SectionWeb2 and SectionWeb2J size the per-quad division table JMK2. They
' then have SectionWeb1 write sub-quads for each of the two section layers into the scratch array
' SXZB3, copy them back over SXZB and update the JMK counts, so SXZB3 must be filled before the
' copy-back. SectionWeb flattens the current quads of one layer into a segment list. Set_Alpha
' starts from an end face's own angle and, depending on its flags and neighbours, trims it against
' one neighbour's edge, through Two_Ele_Inter, or through Many_Ele_Inter. Quads keep four corners
' as x,y pairs in slots 1-8 with a flag in slot 0; element ends keep x in slots j*4+1..2 and y in
' slots j*4+3..4.
Imports PRIDELIO.SolidEle3D

Partial Module SolidEle3D

    ''' <summary>
    ''' Returns False when JEOR(NE,0) is below 1 or when an error reaches the message at label 100.
    ''' Otherwise it returns True, with SXZB(0,0,0) holding a sampled mean edge span.
    ''' </summary>
    Function SectionWeb2(ByVal NE As Integer) As Boolean
        '第二种网格密度划分截面四边形网格算法（单精度计算，内存占用算法）
        Dim DX As Single, dy As Single
        Dim i As Integer, j As Integer, ny As Integer, nx0 As Integer, ny0 As Integer
        Dim IR As Integer '第二次截面划分密度调整的影响面积
        Dim K As Integer
        ' Holds up to 5000 sub-quads per layer. SectionWeb1 resumes past failed writes, so a count
        ' beyond this capacity only raises an error in the copy-back loop, which then lands on the
        ' message.
        ReDim SXZB3(1, 5000, 8)
        On Error GoTo 100
        SectionWeb2 = False
        If JEOR(NE, 0) < 1 Then Exit Function '四边形单元
        If ZBJIEMIANYN = False Then
            ' When SectionWeb2_FQM returns True, the generic subdivision is skipped and SXZB3 is
            ' copied back using the current JMK counts.
            If SectionWeb2_FQM(NE) = True Then GoTo 150
        End If
        '截面网格划分
        ReDim JMK2(JMK(0), 1)
        ' K has not been assigned yet, so it is 0 and layer 0 quads are measured. DX runs from
        ' corner 2 to corner 1 and dy from corner 2 to corner 3. The element density JEOR(NE,0)
        ' goes to SXZB_Xmax when DX is longer, otherwise to SXZB_Ymax, and the other call gets 1.
        If ZBJIEMIANYN = True Then
            For j = 1 To JMK(0)
                DX = Distance2D(SXZB(K, j, 3), SXZB(K, j, 4), SXZB(K, j, 1), SXZB(K, j, 2))
                dy = Distance2D(SXZB(K, j, 3), SXZB(K, j, 4), SXZB(K, j, 5), SXZB(K, j, 6))
                If DX > dy Then
                    ny0 = SXZB_Xmax(j, JEOR(NE, 0))
                    nx0 = SXZB_Ymax(j, 1)
                Else
                    ny0 = SXZB_Xmax(j, 1)
                    nx0 = SXZB_Ymax(j, JEOR(NE, 0))
                End If
            Next j
        Else
            For j = 1 To JMK(0)
                ny0 = SXZB_Xmax(j, JEOR(NE, 0))
                nx0 = SXZB_Ymax(j, JEOR(NE, 0))
            Next j
        End If
        ' Both layers use JMK2 indexed by quad number, so quad j of layer 1 is split exactly like
        ' quad j of layer 0. IR restarts at 0 for each layer and ends as that layer's new quad
        ' count.
        For K = 0 To 1
            IR = 0
            For j = 1 To JMK(K)
                Call SectionWeb1(K, j, IR, JMK2(j, 1), JMK2(j, 0))
            Next j
            JMK(K) = IR
            ' Layer 1 is refined only if it has quads; with JMK(1) below 1 the loop stops after
            ' layer 0.
            If JMK(1) < 1 Then
                Exit For
            End If
        Next K
150:    For K = 0 To 1
            ' Copies refined quads, including flag slot 0, over the originals; entries beyond the
            ' new JMK counts are left as they were.
            For j = 1 To JMK(K)
                For i = 0 To 8
                    SXZB(K, j, i) = SXZB3(K, j, i)
                Next i
            Next j
        Next K
200:    SXZB(0, 0, 0) = 0
        K = 0
        ' Samples about nine quads. With JMK(0)=20, IR=3 and j runs 1,4,…,19, which gives seven
        ' samples and ny=14.
        ny = 0 : IR = JMK(0) \ 9 + 1
        For j = 1 To JMK(0) Step IR
            ' Each sample adds the x span between corners 1 and 2 and the y span between corners 2
            ' and 3. Since ny grows by 2 per sample, the quotient is the mean span, stored in the
            ' unused index 0 of the quad table.
            SXZB(0, 0, 0) = SXZB(0, 0, 0) + Math.Abs(SXZB(K, j, 3) - SXZB(K, j, 1)) + Math.Abs(SXZB(K, j, 4) - SXZB(K, j, 6))
            ny = ny + 2
        Next j
        SXZB(0, 0, 0) = SXZB(0, 0, 0) / ny
        Return True
100:    MsgBox(NE & " 单元截面四边形细网格划分时出错，请检查截面数据 !", , "桥梁参数有限元3D建模模块")
    End Function
    ''' <summary>
    ''' Finer variant: its scratch holds 10000 quads per layer, it refuses to run when ZBJIEMIANYN
    ''' is set, and it passes the element density to both SXZB_Xmax and SXZB_Ymax.
    ''' </summary>
    Function SectionWeb2J(ByVal NE As Integer) As Boolean
        '第二种网格密度划分截面四边形网格算法（内存占用算法）精细划分
        Dim i As Integer, j As Integer, k As Integer, nx0 As Integer, ny0 As Integer
        Dim IR As Integer '第二次截面划分密度调整的影响面积
        Dim JXL(1000) As Integer
        ReDim SXZB3(1, 10000, 8)
        Dim SL(20000) As Single
        On Error GoTo 100
        SectionWeb2J = False
        If JEOR(NE, 0) < 1 Or ZBJIEMIANYN = True Then Exit Function
        ReDim JMK2(JMK(0), 1)
        '截面网格划分
        For j = 1 To JMK(0)
            nx0 = SXZB_Xmax(j, JEOR(NE, 0))
            ny0 = SXZB_Ymax(j, JEOR(NE, 0))
        Next j
        For k = 0 To 1
            IR = 0
            ' Both layers iterate over JMK(0) quads with the same JMK2 counts, so they yield the
            ' same number of sub-quads. That is why the single IR left after the loop serves as
            ' the count for both layers.
            For j = 1 To JMK(0)
                Call SectionWeb1(k, j, IR, JMK2(j, 1), JMK2(j, 0))
            Next j
            If JMK(1) = 0 Then Exit For
        Next k
        ' If layer 1 was empty, the loop exited after layer 0 and JMK(1) stays 0.
        JMK(0) = IR : If JMK(1) > 0 Then JMK(1) = IR
        For k = 0 To 1
            For j = 1 To JMK(k)
                For i = 0 To 8
                    SXZB(k, j, i) = SXZB3(k, j, i)
                Next i
            Next j
        Next k
        Return True
100:    MsgBox(" 截面四边形网格精细划分时数组越界 !", , "桥梁参数有限元3D建模模块")
    End Function

    ''' <summary>
    ''' Splits quad j of layer i into JM2 strips along the edges 1→4 and 2→3, and each strip into
    ''' JM1 cells. Cells are written to SXZB3 from index k+1 onward, and k is left at the last cell.
    ''' Cells keep the parent's corner order, and a zero count in either direction writes nothing.
    ''' </summary>
    Sub SectionWeb1(ByRef i As Integer, ByRef j As Integer, ByRef k As Integer, ByRef JM2 As Integer, ByRef JM1 As Integer)
        '截面四边形网格划分
        Dim p As Integer, n As Integer
        Dim X1(4) As Single, Y1(4) As Single
        On Error Resume Next
        X1(1) = SXZB(i, j, 1)
        X1(2) = SXZB(i, j, 3)
        Y1(1) = SXZB(i, j, 2)
        Y1(2) = SXZB(i, j, 4)
        For p = 1 To JM2
            ' X1(3),Y1(3) and X1(4),Y1(4) are the strip's far ends at fraction p/JM2 along edges
            ' 1→4 and 2→3, while X1(1),X1(2) still hold the near ends.
            X1(3) = SXZB(i, j, 1) + p / JM2 * (SXZB(i, j, 7) - SXZB(i, j, 1))
            X1(4) = SXZB(i, j, 3) + p / JM2 * (SXZB(i, j, 5) - SXZB(i, j, 3))
            Y1(3) = SXZB(i, j, 2) + p / JM2 * (SXZB(i, j, 8) - SXZB(i, j, 2))
            Y1(4) = SXZB(i, j, 4) + p / JM2 * (SXZB(i, j, 6) - SXZB(i, j, 4))
            For n = 1 To JM1
                If n = 1 Then
                    k = k + 1
                    SXZB3(i, k, 1) = X1(1) : SXZB3(i, k, 2) = Y1(1)
                    SXZB3(i, k, 7) = X1(3) : SXZB3(i, k, 8) = Y1(3)
                    ' When both counts exceed 1, only the four corner cells get three-digit flags.
                    ' For JM2=2 and JM1=3, strip 1 gets 234, 1234, 134 and strip 2 gets 123, 1234,
                    ' 124. With a count of 1, the end cells keep whatever slot 0 held, which is
                    ' zero after the caller's ReDim.
                    If JM2 > 1 And JM1 > 1 Then
                        If p = 1 Then SXZB3(i, k, 0) = 234
                        If p = JM2 Then SXZB3(i, k, 0) = 123
                    End If
                ElseIf n = JM1 Then
                    If JM2 > 1 And JM1 > 1 Then
                        If p = 1 Then SXZB3(i, k, 0) = 134
                        If p = JM2 Then SXZB3(i, k, 0) = 124
                    End If
                End If
                If (n > 1 And n < JM1) Or (p > 1 And p < JM2) Then SXZB3(i, k, 0) = 1234
                ' Cell corners 2 and 3 lie at fraction n/JM1 across the strip, from the 1→4 side
                ' toward the 2→3 side.
                SXZB3(i, k, 3) = X1(1) + n / JM1 * (X1(2) - X1(1))
                SXZB3(i, k, 4) = Y1(1) + n / JM1 * (Y1(2) - Y1(1))
                SXZB3(i, k, 5) = X1(3) + n / JM1 * (X1(4) - X1(3))
                SXZB3(i, k, 6) = Y1(3) + n / JM1 * (Y1(4) - Y1(3))
                ' Before the last cell, the next slot is opened and seeded with this cell's
                ' corners 2 and 3 as its corners 1 and 4, so neighbouring cells share an edge
                ' exactly.
                If n < JM1 Then
                    k = k + 1
                    SXZB3(i, k, 1) = SXZB3(i, k - 1, 3)
                    SXZB3(i, k, 2) = SXZB3(i, k - 1, 4)
                    SXZB3(i, k, 7) = SXZB3(i, k - 1, 5)
                    SXZB3(i, k, 8) = SXZB3(i, k - 1, 6)
                End If
            Next n
            ' The far ends become the near ends of the next strip.
            X1(1) = X1(3) : X1(2) = X1(4) : Y1(1) = Y1(3) : Y1(2) = Y1(4)
        Next p
    End Sub
    ''' <summary>
    ''' Rebuilds JiemianTX as four segments per quad of layer ij: 1→2, 2→3, 3→4, and 4→1 through the
    ''' wrap at n=7. Edges shared by neighbouring quads appear twice, and XIANSHU ends at 4*JMK(ij).
    ''' </summary>
    Sub SectionWeb(ByRef ij As Integer)
        Dim p As Integer, n As Integer
        On Error Resume Next
        XIANSHU = 4 * JMK(ij)
        ReDim JiemianTX(XIANSHU, 4)
        XIANSHU = 0
        For p = 1 To JMK(ij)
            n = 1
            Do
                XIANSHU = XIANSHU + 1
                JiemianTX(XIANSHU, 1) = SXZB(ij, p, n)
                JiemianTX(XIANSHU, 2) = SXZB(ij, p, n + 1)
                If n < 6 Then
                    JiemianTX(XIANSHU, 3) = SXZB(ij, p, n + 2)
                    JiemianTX(XIANSHU, 4) = SXZB(ij, p, n + 3)
                Else
                    JiemianTX(XIANSHU, 3) = SXZB(ij, p, 1)
                    JiemianTX(XIANSHU, 4) = SXZB(ij, p, 2)
                End If
                n = n + 2
            Loop Until n > 8
        Next p
    End Sub
    ''' <summary>
    ''' Returns the angle of end face j of element i, taken from its second point (slots +2,+4) to
    ''' its first (+1,+3), and sets Xs,Ys to that first point; every early exit keeps these
    ''' defaults. Where a cut is computed here, Xs,Ys and the result describe the trimmed face, and
    ''' Angle gets the absolute change.
    ''' </summary>
    Function Set_Alpha(ByRef Angle As Single, ByRef Xs As Single, ByRef Ys As Single, ByRef YSYN As Boolean, ByRef QMXYN As Boolean, ByVal i As Integer, ByVal j As Integer, ByVal ki As Integer) As Single
        '对不与i单元的j端面相连的个邻近单元寻找夹角最小的单元
        Dim RCY2(100) As Integer, RCY3(100) As Integer
        Dim JSQ1 As Integer, JSQ As Integer
        Dim Alpha() As Single, XC(3) As Single, YC(3) As Single, Ni As Integer, l As Integer, K As Integer
        Dim KB As Integer
        ReDim Alpha(3)
        On Error GoTo 200
        Set_Alpha = Angle_p1_p2(SXZ(i, j * 4 + 2), SXZ(i, j * 4 + 4), SXZ(i, j * 4 + 1), SXZ(i, j * 4 + 3))
        Xs = SXZ(i, j * 4 + 1) : Ys = SXZ(i, j * 4 + 3)
        If JEOR(i, 1) < JED + 2 And JEOR(i, 2) < JED + 2 Then Exit Function
        JSQ = LeiJi(JEOR(i, 3), JVS) + 2
        If SSC(3, JSQ) < -10 And QMXYN Then Exit Function
        ' Without YSYN nothing is trimmed.
        If YSYN = True Then
            XC(0) = 0.5 * (SXZ(i, j * 4 + 1) + SXZ(i, j * 4 + 2))
            YC(0) = 0.5 * (SXZ(i, j * 4 + 3) + SXZ(i, j * 4 + 4))
            '如果ND与N位于单元同一大致平面，即有与单元相交的任一面。应减小。
            '将缺省的直接相交面放到前面。
            If QMXYN = True Then
                YC(1) = 0.5 * (SXZ(i, (1 - j) * 4 + 3) + SXZ(i, (1 - j) * 4 + 4))
                ' Ni picks the end of neighbour ki whose first x is nearer to this face's first x.
                If Math.Abs(SXZ(i, j * 4 + 1) - SXZ(ki, 1)) < Math.Abs(SXZ(i, j * 4 + 1) - SXZ(ki, 5)) Then Ni = 0 Else Ni = 1
                ' Each product is below 0.005 when ki's chosen end straddles that y level, within
                ' tolerance. Straddling both face-midpoint levels hands index Ni+2 to Ele_BH.
                If (SXZ(ki, 4 * Ni + 3) - YC(0)) * (SXZ(ki, 4 * Ni + 4) - YC(0)) < 0.005 And (SXZ(ki, 4 * Ni + 3) - YC(1)) * (SXZ(ki, 4 * Ni + 4) - YC(1)) < 0.005 Then
                    KB = ki : Ni = Ni + 2
                Else
                    If SXZ(ki, 3) < YC(1) Then
                        KB = ki : Ni = 0
                    Else
                        XC(1) = 0.5 * (SXZ(i, (1 - j) * 4 + 1) + SXZ(i, (1 - j) * 4 + 2))
                        Alpha(1) = 1.0E+8
                        ' Searches neighbours ki-2 to ki+2, clipped to 1..JED; with ki=2 and
                        ' JED=10 that is elements 1 to 4.
                        If ki < 3 Then l = 1 Else l = ki - 2
                        If ki > JED - 2 Then K = JED Else K = ki + 2
                        Ni = 0 : KB = 0
                        For JSQ = l To K
                            For JSQ1 = 1 To 3
                                Call Ele_BH(JSQ1, RCY2)
                                ' Intersects the axis through both face midpoints with each
                                ' candidate segment, and a point inside the segment's bounding box
                                ' counts as a hit. A hit on index 1 jumps to the side-line search
                                ' at label 150.
                                Call JiaoDian2Line(XC(2), YC(2), XC(0), YC(0), XC(1), YC(1), SXZ(JSQ, RCY2(0)), SXZ(JSQ, RCY2(1)), SXZ(JSQ, RCY2(2)), SXZ(JSQ, RCY2(3)))
                                If (XC(2) - SXZ(JSQ, RCY2(0))) * (XC(2) - SXZ(JSQ, RCY2(2))) <= 0 And (YC(2) - SXZ(JSQ, RCY2(1))) * (YC(2) - SXZ(JSQ, RCY2(3))) <= 0 Then
                                    If JSQ1 = 1 Then GoTo 150
                                    ' Hits on indices 2 and 3 count only if both y values of this
                                    ' face fall within the segment's y range, and the one nearest
                                    ' the face midpoint wins.
                                    If (SXZ(i, j * 4 + 3) + 0.005 - SXZ(JSQ, RCY2(1))) * (SXZ(i, j * 4 + 3) - SXZ(JSQ, RCY2(3))) <= 0 And (SXZ(i, j * 4 + 4) + 0.005 - SXZ(JSQ, RCY2(1))) * (SXZ(i, j * 4 + 4) - SXZ(JSQ, RCY2(3))) <= 0 Then
                                        Alpha(0) = Distance2D(XC(0), YC(0), XC(2), YC(2))
                                        If Alpha(1) > Alpha(0) Then Ni = JSQ1 : KB = JSQ : Alpha(1) = Alpha(0)
                                    End If
                                End If
                            Next JSQ1
                        Next JSQ
                        ' No acceptable segment means no trim.
                        If Ni = 0 And KB = 0 Then Exit Function
                    End If
                End If
                Call Ele_BH(Ni, RCY2)
                ' Intersecting the element's two long sides (points 1,3-5,7 and 2,4-6,8) with KB's
                ' segment gives the new face ends: Xs,Ys on the first side and XC(0),YC(0) on the
                ' second.
                Call JiaoDian2Line(Xs, Ys, SXZ(i, 1), SXZ(i, 3), SXZ(i, 5), SXZ(i, 7), SXZ(KB, RCY2(0)), SXZ(KB, RCY2(1)), SXZ(KB, RCY2(2)), SXZ(KB, RCY2(3)))
                Call JiaoDian2Line(XC(0), YC(0), SXZ(i, 2), SXZ(i, 4), SXZ(i, 6), SXZ(i, 8), SXZ(KB, RCY2(0)), SXZ(KB, RCY2(1)), SXZ(KB, RCY2(2)), SXZ(KB, RCY2(3)))
                Alpha(0) = Angle_p1_p2(XC(0), YC(0), Xs, Ys)
                Angle = Math.Abs(Set_Alpha - Alpha(0))
                Return Alpha(0)
            End If
            Ni = 0
            ' Collects elements JED+1..JED+FJED, other than i, that pass the JEOR filter and share
            ' this end's node, recording the matching end in RCY3.
            For JSQ = JED + 1 To JED + FJED
                If JSQ <> i And JEOR(JSQ, 10) <= JEND And JEOR(JSQ, 11) > JEND And JEOR(JSQ, 0) > 0 Then
                    For l = 0 To 1
                        If JEOR(i, j + 1) = JEOR(JSQ, l + 1) Then
                            XC(1) = 0.5 * (SXZ(JSQ, l * 4 + 1) + SXZ(JSQ, l * 4 + 2))
                            YC(1) = 0.5 * (SXZ(JSQ, l * 4 + 3) + SXZ(JSQ, l * 4 + 4))
                            Alpha(1) = Distance2D(XC(0), YC(0), XC(1), YC(1))
                            Alpha(0) = Math.Abs(Set_Alpha - Angle_p1_p2(SXZ(JSQ, l * 4 + 2), SXZ(JSQ, l * 4 + 4), SXZ(JSQ, l * 4 + 1), SXZ(JSQ, l * 4 + 3)))
                            ' Folds a difference near π back toward 0, so faces pointing opposite
                            ' ways count as parallel.
                            If Alpha(0) > 3.1365926 Then Alpha(0) = Alpha(0) - 3.1415927
                            ' A face within 0.0873 rad (5°) in angle and 0.005 in midpoint
                            ' position is treated as a plain two-element joint, and whatever
                            ' Set_Alpha holds after Two_Ele_Inter is returned.
                            If Alpha(0) < 0.08726646 And Alpha(1) < 0.005 Then Call Two_Ele_Inter(i, j, JSQ, Set_Alpha, Angle, Xs, Ys) : Return Set_Alpha
                            ' Candidates meeting this condition are skipped; all others are
                            ' appended.
                            If JEOR(JSQ, 2 - l) > JED + 1 And Math.Abs(SXZ(JSQ, 1) - SXZ(JSQ, 5)) < 0.005 _
                                And Math.Abs(FQMXDYXXD(JSQ - JED, 2 - l) - FQMXDYXXD(i - JED, j)) > 0.005 Then
                            Else
                                Ni = Ni + 1 : RCY2(Ni) = JSQ : RCY3(Ni) = l
                            End If
100:
                        End If
                    Next l
                End If
            Next JSQ
            If Ni = 0 Then Exit Function
            If Ni = 1 Then
                Alpha(0) = Set_Alpha - Angle_p1_p2(SXZ(RCY2(1), RCY3(1) * 4 + 2), SXZ(RCY2(1), RCY3(1) * 4 + 4), SXZ(RCY2(1), RCY3(1) * 4 + 1), SXZ(RCY2(1), RCY3(1) * 4 + 3))
                ' Reduces the difference to 0..π/2. A difference of 2.0 rad becomes 0.43 rad,
                ' which is under 45°, so Two_Ele_Inter runs; 1.0 rad stays 1.0 and nothing is
                ' trimmed.
                Alpha(0) = Math.Abs(Alpha(0)) : Do While Alpha(0) > 1.5707964 : Alpha(0) = Alpha(0) - 1.5707964 : Loop
                If Math.Abs(Alpha(0)) < 45 * Math.PI / 180 Then Call Two_Ele_Inter(i, j, RCY2(1), Set_Alpha, Angle, Xs, Ys)
            Else
                ' Slot 0 carries this element and end, so Many_Ele_Inter uses it as the reference
                ' element.
                RCY2(0) = i : RCY3(0) = j
                Call Many_Ele_Inter(QMXYN, Ni, RCY2, RCY3, Set_Alpha, Angle, Xs, Ys)
            End If
        End If
        Exit Function
150:    For JSQ1 = 0 To 1
            ' l and K still hold the window set before the jump. For each long side of element i,
            ' the first neighbour whose second long side it crosses inside that neighbour's quad
            ' gives the point: Xs,Ys for the first side, XC(3),YC(3) for the second.
            For JSQ = l To K
                Call JiaoDian2Line(XC(2), YC(2), SXZ(i, JSQ1 + 1), SXZ(i, JSQ1 + 3), SXZ(i, JSQ1 + 5), SXZ(i, JSQ1 + 7), SXZ(JSQ, 2), SXZ(JSQ, 4), SXZ(JSQ, 6), SXZ(JSQ, 8))
                If QUYU(XC(2), YC(2), SXZ(JSQ, 1), SXZ(JSQ, 3), SXZ(JSQ, 5), SXZ(JSQ, 7), SXZ(JSQ, 6), SXZ(JSQ, 8), SXZ(JSQ, 2), SXZ(JSQ, 4)) = True Then
                    If JSQ1 = 0 Then
                        Xs = XC(2) : Ys = YC(2)
                    Else
                        XC(3) = XC(2) : YC(3) = YC(2)
                    End If
                    Exit For
                End If
            Next JSQ
        Next JSQ1
        Alpha(0) = Angle_p1_p2(XC(3), YC(3), Xs, Ys)
        Angle = Math.Abs(Set_Alpha - Alpha(0))
        Return Alpha(0)
200:    MsgBox("计算单元轴线与端面夹角时出错！请检查输入数据。", , "桥梁参数有限元3D建模模块")
    End Function
    ''' <summary>
    ''' Trims reference element ki(0) at a joint of kk+1 elements, each meeting it at end kj(n).
    ''' Arrays get at least five slots because indices 3 and 4 serve as scratch. An early Exit Sub
    ''' leaves the outputs unchanged.
    ''' </summary>
    Sub Many_Ele_Inter(ByRef QMXYN As Boolean, ByVal kk As Integer, ByVal ki() As Integer, ByVal kj() As Integer, ByRef Set_Alpha As Single, ByRef Angle As Single, ByRef Xs As Single, ByRef Ys As Single)
        Dim Asi() As Single, Angle_Sum As Single, XC() As Single, YC() As Single, Ni As Integer
        Dim kk1 As Integer, YBZ As Boolean, K As Integer, ASY As Single, ACZ As Single, d As Integer
        Dim QMAW As Single
        On Error GoTo 200
        kk1 = kk : If kk1 < 4 Then kk1 = 4
        ReDim Asi(kk1), XC(kk1), YC(kk1)
        Dim QMAWX(kk1, 1) As Single
        Angle_Sum = 0 : YBZ = False : QMAW = 0.2
        For Ni = 0 To kk
            XC(2) = 0.5 * (SXZ(ki(Ni), kj(Ni) * 4 + 1) + SXZ(ki(Ni), kj(Ni) * 4 + 2))
            YC(2) = 0.5 * (SXZ(ki(Ni), kj(Ni) * 4 + 3) + SXZ(ki(Ni), kj(Ni) * 4 + 4))
            XC(3) = 0.5 * (SXZ(ki(Ni), (1 - kj(Ni)) * 4 + 1) + SXZ(ki(Ni), (1 - kj(Ni)) * 4 + 2))
            YC(3) = 0.5 * (SXZ(ki(Ni), (1 - kj(Ni)) * 4 + 3) + SXZ(ki(Ni), (1 - kj(Ni)) * 4 + 4))
            ' Asi(n) is the axis direction from element n's joint-end midpoint to its far-end
            ' midpoint.
            Asi(Ni) = Angle_p1_p2(XC(2), YC(2), XC(3), YC(3))
            QMAWX(Ni, 0) = XC(2) : QMAWX(Ni, 1) = YC(2)
            ' YBZ flags any axis within 0.1 rad of π/2.
            If Math.Abs(Asi(Ni) - Math.PI / 2) < 0.1 Then YBZ = True
            Angle_Sum = Angle_Sum + Asi(Ni)
        Next Ni
        For Ni = 1 To kk
            ' A neighbour whose axis runs nearly opposite the reference axis continues it straight
            ' through, so the joint is handled as two elements.
            If Math.Abs(Math.Abs(Asi(0) - Asi(Ni)) - Math.PI) < QMAW Then
                Call Two_Ele_Inter(ki(0), kj(0), ki(Ni), Set_Alpha, Angle, Xs, Ys)
                Exit Sub
            End If
        Next Ni
        For Ni = 1 To kk
            For K = Ni + 1 To kk
                ' Two neighbours pointing opposite ways form a through line. If Asi(d) is within
                ' QMAW of π/2 or 3π/2, the long side of ki(K) whose end point lies nearer the
                ' reference element's far end becomes the cutting line; otherwise nothing is
                ' trimmed.
                If Math.Abs(Math.Abs(Asi(Ni) - Asi(K)) - Math.PI) < 0.2 Then
                    If Math.Abs(Asi(d) - Math.PI / 2) < QMAW Or Math.Abs(Asi(d) - Math.PI - Math.PI / 2) < QMAW Then
                        QMXYN = True
                        ' Slots 5-kj*4 and 7-kj*4 hold the first point of the reference element's
                        ' far end; Angle_Sum is reused as a distance.
                        Angle_Sum = Distance2D(SXZ(ki(0), 5 - kj(0) * 4), SXZ(ki(0), 7 - kj(0) * 4), SXZ(ki(K), kj(K) * 4 + 1), SXZ(ki(K), kj(K) * 4 + 3))
                        ACZ = Distance2D(SXZ(ki(0), 5 - kj(0) * 4), SXZ(ki(0), 7 - kj(0) * 4), SXZ(ki(K), kj(K) * 4 + 2), SXZ(ki(K), kj(K) * 4 + 4))
                        If Angle_Sum < ACZ Then
                            XC(3) = SXZ(ki(K), 1) : YC(3) = SXZ(ki(K), 3)
                            XC(4) = SXZ(ki(K), 5) : YC(4) = SXZ(ki(K), 7)
                        Else
                            XC(3) = SXZ(ki(K), 2) : YC(3) = SXZ(ki(K), 4)
                            XC(4) = SXZ(ki(K), 6) : YC(4) = SXZ(ki(K), 8)
                        End If
                        GoTo 150
                    Else
                        Exit Sub
                    End If
                End If
            Next K
        Next Ni
        ' Without a through line, the cut is horizontal (angle 0) when some axis is near vertical,
        ' and QMXYN is set if the reference axis is not. Otherwise the cut is perpendicular to the
        ' mean axis: axes 1.0, 1.2 and 1.4 give 1.2-π/2, about -0.37 rad.
        If YBZ = True Then
            Asi(3) = 0 : If Math.Abs(Asi(0) - Math.PI / 2) > 0.1 Then QMXYN = True
        Else : Asi(3) = (Angle_Sum) / (kk + 1) - Math.PI / 2
        End If
100:    Angle_Sum = 0
        ASY = 0
        ' The cutting line passes through the centroid of the joint-end midpoints, with a second
        ' point one unit along the chosen direction. XC(3) and XC(4) are set after this loop, so a
        ' kk of 3 or more cannot disturb them.
        For Ni = 0 To kk
            XC(Ni) = 0.5 * (SXZ(ki(Ni), kj(Ni) * 4 + 1) + SXZ(ki(Ni), kj(Ni) * 4 + 2))
            YC(Ni) = 0.5 * (SXZ(ki(Ni), kj(Ni) * 4 + 3) + SXZ(ki(Ni), kj(Ni) * 4 + 4))
            Angle_Sum = Angle_Sum + XC(Ni)
            ASY = ASY + YC(Ni)
        Next Ni
        XC(3) = Angle_Sum / (kk + 1)
        YC(3) = ASY / (kk + 1)
        XC(4) = XC(3) + Math.Cos(Asi(3))
        YC(4) = YC(3) + Math.Sin(Asi(3))
150:    Call JiaoDian2Line(Xs, Ys, SXZ(ki(0), 1), SXZ(ki(0), 3), SXZ(ki(0), 5), SXZ(ki(0), 7), XC(4), YC(4), XC(3), YC(3))
        ' With the previous call, this intersects the reference element's two long sides with the
        ' cutting line, giving the new face ends Xs,Ys and XC(0),YC(0).
        Call JiaoDian2Line(XC(0), YC(0), SXZ(ki(0), 2), SXZ(ki(0), 4), SXZ(ki(0), 6), SXZ(ki(0), 8), XC(4), YC(4), XC(3), YC(3))
        Asi(0) = Angle_p1_p2(XC(0), YC(0), Xs, Ys)
        ' Angle is signed here (new minus old), whereas Set_Alpha's own branches store an absolute
        ' difference.
        Angle = Asi(0) - Set_Alpha
        Set_Alpha = Asi(0)
        Exit Sub
200:    MsgBox("计算多个单元相交时出错！请检查输入数据。", , "桥梁参数有限元3D建模模块")
    End Sub
End Module
