' Builds and edits the quadrilateral cross-section meshes of a 3D element. ElementWeb0 loads the
' shared variables row1, row2, col1, col2, Nmax and Qmax. ElementWeb reads them to build the i-end
' mesh (SXZB slot 0) and the j-end mesh (slot 1), each quad stored as corners at columns 1-2, 3-4,
' 5-6 and 7-8. CheckFuBanLine and CheckFuBanLine2 choose and cut outline segments in JiemianTX,
' whose rows hold x1, y1, x2, y2 in columns 1 to 4. The remaining routines merge, split or copy
' quads and set edge division counts.
Partial Module SolidEle3D
    '********************壳元局部坐标系******************************* 
    '                        7      6       5  
    '                         ┏━━┳━━┓    |
    '                          ┣━━╋━━┫    |
    '                         ┗━━┻━━┛     \ j
    '                       0   8       4  ↓
    '                       -------Y-------
    '                        i
    '*************************************
    '***********************壳元及壳元截面网格划分**************************************************************************
    Sub CheckFuBanLine2(ByVal Kc As Integer, ByRef YFB() As Single, ByVal KF As Integer, ByRef NFB() As Integer, ByRef XIANSHU As Integer, ByRef JiemianTX(,) As Single)
        Dim ToL1, GaoJZ As Single
        Dim Tolerance As Single
        ' Tolerance is DAOJIAOCC, but never less than 0.005.
        If DAOJIAOCC < 0.005 Then
            Tolerance = 0.005!
        Else
            Tolerance = DAOJIAOCC
        End If
        GaoJZ = JIEMIANGAO()
        ' Cutting runs only when the first or last segment spans the full height JIEMIANGAO (y1 −
        ' y2 within tolerance). NFB needs at least two entries, because NFB(2) and NFB(KF − 1) are
        ' read.
        If Math.Abs(JiemianTX(NFB(1), 2) - JiemianTX(NFB(1), 4) - GaoJZ) < Tolerance Or _
            Math.Abs(JiemianTX(NFB(KF), 2) - JiemianTX(NFB(KF), 4) - GaoJZ) < Tolerance Then
            ' When NFB(2) ends at a larger y than NFB(1), NFB(1) is cut at that y: the part below
            ' becomes a new row XIANSHU. Example: NFB(1) runs from (0,2) to (1,0) and NFB(2) ends
            ' at y 0.5, so x = 0 + (0.5 − 2)/(0 − 2)·(1 − 0) = 0.75. The new row is
            ' (0.75,0.5)-(1,0) and NFB(1) becomes (0,2)-(0.75,0.5).
            If JiemianTX(NFB(2), 4) - JiemianTX(NFB(1), 4) > Tolerance Then
                XIANSHU = XIANSHU + 1
                JiemianTX(XIANSHU, 3) = JiemianTX(NFB(1), 3)
                JiemianTX(XIANSHU, 4) = JiemianTX(NFB(1), 4)
                JiemianTX(XIANSHU, 2) = JiemianTX(NFB(2), 4)
                JiemianTX(XIANSHU, 1) = JiemianTX(NFB(1), 1) + (JiemianTX(XIANSHU, 2) - JiemianTX(NFB(1), 2)) / (JiemianTX(NFB(1), 4) - JiemianTX(NFB(1), 2)) * (JiemianTX(NFB(1), 3) - JiemianTX(NFB(1), 1))
                ' NFB(1) is shortened only after the new row has copied its old end, so the two
                ' pieces meet at the cut.
                JiemianTX(NFB(1), 3) = JiemianTX(XIANSHU, 1) : JiemianTX(NFB(1), 4) = JiemianTX(XIANSHU, 2)
            End If
            ' The same cut is made at the start point: if NFB(1) starts above NFB(2)'s start y,
            ' the upper piece is split off and NFB(1) then begins at the cut.
            If JiemianTX(NFB(1), 2) - JiemianTX(NFB(2), 2) > Tolerance Then
                XIANSHU = XIANSHU + 1
                JiemianTX(XIANSHU, 1) = JiemianTX(NFB(1), 1)
                JiemianTX(XIANSHU, 2) = JiemianTX(NFB(1), 2)
                JiemianTX(XIANSHU, 4) = JiemianTX(NFB(2), 2)
                JiemianTX(XIANSHU, 3) = JiemianTX(NFB(1), 1) + (JiemianTX(XIANSHU, 4) - JiemianTX(NFB(1), 2)) / (JiemianTX(NFB(1), 4) - JiemianTX(NFB(1), 2)) * (JiemianTX(NFB(1), 3) - JiemianTX(NFB(1), 1))
                JiemianTX(NFB(1), 1) = JiemianTX(XIANSHU, 3) : JiemianTX(NFB(1), 2) = JiemianTX(XIANSHU, 4)
            End If
            ' The last segment NFB(KF) is trimmed the same way against NFB(KF − 1), first at the
            ' end y and then at the start y.
            If JiemianTX(NFB(KF - 1), 4) - JiemianTX(NFB(KF), 4) > Tolerance Then
                XIANSHU = XIANSHU + 1
                JiemianTX(XIANSHU, 3) = JiemianTX(NFB(KF), 3) : JiemianTX(XIANSHU, 4) = JiemianTX(NFB(KF), 4)
                JiemianTX(XIANSHU, 2) = JiemianTX(NFB(KF - 1), 4)
                JiemianTX(XIANSHU, 1) = JiemianTX(NFB(KF), 1) + (JiemianTX(XIANSHU, 2) - JiemianTX(NFB(KF), 2)) / (JiemianTX(NFB(KF), 4) - JiemianTX(NFB(KF), 2)) * (JiemianTX(NFB(KF), 3) - JiemianTX(NFB(KF), 1))
                JiemianTX(NFB(KF), 3) = JiemianTX(XIANSHU, 1) : JiemianTX(NFB(KF), 4) = JiemianTX(XIANSHU, 2)
            End If
            If JiemianTX(NFB(KF), 2) - JiemianTX(NFB(KF - 1), 2) > Tolerance Then
                XIANSHU = XIANSHU + 1
                JiemianTX(XIANSHU, 1) = JiemianTX(NFB(KF), 1) : JiemianTX(XIANSHU, 2) = JiemianTX(NFB(KF), 2)
                JiemianTX(XIANSHU, 4) = JiemianTX(NFB(KF - 1), 2)
                JiemianTX(XIANSHU, 3) = JiemianTX(NFB(KF), 1) + (JiemianTX(XIANSHU, 4) - JiemianTX(NFB(KF), 2)) / (JiemianTX(NFB(KF), 4) - JiemianTX(NFB(KF), 2)) * (JiemianTX(NFB(KF), 3) - JiemianTX(NFB(KF), 1))
                JiemianTX(NFB(KF), 1) = JiemianTX(XIANSHU, 3) : JiemianTX(NFB(KF), 2) = JiemianTX(XIANSHU, 4)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Swaps the first and last entries of NFB for taller rows from 1..XIANSHU that lie further
    ''' out, where any qualify. Nothing happens with fewer than two entries.
    ''' </summary>
    Sub CheckFuBanLine(ByVal Kc As Integer, ByRef YFB() As Single, ByVal KF As Integer, ByRef NFB() As Integer, ByRef XIANSHU As Integer, ByRef JiemianTX(,) As Single)
        Dim i, k2, k5, m As Integer, ToL1, Yi, Xi, Xmax, Xmin, Xsum As Single
        If KF < 2 Then Exit Sub
        ' First pass: finds the largest x (plus 0.005) that an NFB segment takes at height Yi. Yi
        ' then moves to that segment's mid height. Yi starts at 0, and each test uses the Yi left
        ' by the previous winner.
        Xmax = -100000000.0!
        For i = 1 To KF
            k2 = NFB(i)
            Xsum = 0.5! * (JiemianTX(k2, 2) + JiemianTX(k2, 4))
            ToL1 = JiemianTX(k2, 1) + (JiemianTX(k2, 3) - JiemianTX(k2, 1)) * (Yi - JiemianTX(k2, 2)) / (JiemianTX(k2, 4) - JiemianTX(k2, 2)) + 0.005!
            If ToL1 > Xmax Then
                Xmax = ToL1
                Yi = Xsum
            End If
        Next
        ' The second pass mirrors the first, tracking the smallest x minus 0.005 with Xi as the
        ' probe height.
        Xmin = 100000000.0!
        For i = 1 To KF
            k2 = NFB(i)
            Xsum = 0.5! * (JiemianTX(k2, 2) + JiemianTX(k2, 4))
            ToL1 = JiemianTX(k2, 1) + (JiemianTX(k2, 3) - JiemianTX(k2, 1)) * (Xi - JiemianTX(k2, 2)) / (JiemianTX(k2, 4) - JiemianTX(k2, 2)) - 0.005!
            If ToL1 < Xmin Then
                Xmin = ToL1
                Xi = Xsum
            End If
        Next
        ' A row that crosses height Xi to the left of Xmin and spans more height than the current
        ' NFB(1) replaces NFB(1). It is passed to ChangeJiemianTX and Xi goes to YFB(Kc). Later
        ' rows compare against the updated NFB(1).
        For k2 = 1 To XIANSHU
            ' A product of (Xi − y1) and (Xi − y2) at or below zero means Xi lies between the two
            ' end heights, ends included.
            If (Xi - JiemianTX(k2, 2)) * (Xi - JiemianTX(k2, 4)) <= 0 Then
                ToL1 = JiemianTX(k2, 1) + (JiemianTX(k2, 3) - JiemianTX(k2, 1)) * (Xi - JiemianTX(k2, 2)) / (JiemianTX(k2, 4) - JiemianTX(k2, 2))
                If ToL1 < Xmin And _
                    Math.Abs(JiemianTX(k2, 2) - JiemianTX(k2, 4)) > Math.Abs(JiemianTX(NFB(1), 2) - JiemianTX(NFB(1), 4)) Then
                    NFB(1) = k2
                    Call ChangeJiemianTX(k2, JiemianTX) : YFB(Kc) = Xi
                End If
            End If
            ' Mirror case on the right: a row crossing height Yi beyond Xmax and taller than
            ' NFB(KF) replaces NFB(KF); YFB is not written here.
            If (Yi - JiemianTX(k2, 2)) * (Yi - JiemianTX(k2, 4)) <= 0 Then
                ToL1 = JiemianTX(k2, 1) + (JiemianTX(k2, 3) - JiemianTX(k2, 1)) * (Yi - JiemianTX(k2, 2)) / (JiemianTX(k2, 4) - JiemianTX(k2, 2))
                If ToL1 > Xmax And _
                    Math.Abs(JiemianTX(k2, 2) - JiemianTX(k2, 4)) > Math.Abs(JiemianTX(NFB(KF), 2) - JiemianTX(NFB(KF), 4)) Then
                    NFB(KF) = k2 : Call ChangeJiemianTX(k2, JiemianTX)
                End If
            End If
        Next
    End Sub
    ''' <summary>
    ''' Fills the shared selection variables for element NE. It returns False only when NE is
    ''' outside 1..JE0.
    ''' </summary>
    Public Function ElementWeb0(ByVal NE As Integer) As Boolean
        ' With Resume Next, a failing lookup leaves the earlier values in place, and the result is
        ' still True once NE is in range.
        On Error Resume Next
        ElementWeb0 = False
        If NE < 1 Or NE > JE0 Then Exit Function
        row1 = JEOR(NE, 3) : row2 = JEOR(NE, 4) : xuanzhongdanyuan = NE
        ' Number ranges pick the table. Up to JED, QMXHXFDSHU and QMXHXFDJU are used. From JED + 1
        ' to JE0 − JSCB, the FQMXDYXX tables are read at row NE − JED. The last JSCB elements read
        ' the LSDYXX tables at row NE − JE0 + JSCB, so JE0 = 100, JSCB = 10, NE = 95 reads row 5.
        ' If ranges overlap, the later block wins.
        If NE <= JED Then col1 = QMXHXFDSHU : col2 = QMXHXFDSHU : Nmax = QMXHXFDJU : Qmax = QMXHXFDJU
        If NE > JED And NE <= JE0 - JSCB Then
            col1 = FQMXDYXXI(NE - JED, 1) : col2 = FQMXDYXXI(NE - JED, 1) : Nmax = FQMXDYXXD(NE - JED, 1) : Qmax = FQMXDYXXD(NE - JED, 2)
        End If
        If NE > JE0 - JSCB Then
            col1 = LSDYXXI(NE - JE0 + JSCB)
            col2 = LSDYXXI(NE - JE0 + JSCB)
            Nmax = LSDYXXD(NE - JE0 + JSCB, 1) : Qmax = LSDYXXD(NE - JE0 + JSCB, 2)
        End If
        If col1 < 1 Then col1 = 1
        If col2 < 1 Then col2 = 1
        ElementWeb0 = True
    End Function
    ''' <summary>
    ''' Builds both end meshes of element NE and checks that they can be joined. Any failed step,
    ''' count mismatch or run-time error returns False.
    ''' </summary>
    Function ElementWeb(ByRef NE As Integer) As Boolean
        On Error GoTo ElementWebErr
        Dim tt() As Integer
        Dim DYXX1, Ksm, DYCC2, Sbst, i, j As Integer
        Dim TL0, TL1 As Single
        Dim KX1(0 To 10, 0 To 1) As Integer
        ElementWeb = False
        ReDim tt(0 To JVS(row1))
        If ElementWeb0(NE) = False Then Exit Function
        ' When SBXWGTRUE returns False, slot 0 is drawn and meshed by SectionWeb0 and
        ' SectionWeb_SJX, then passed to ADDSBXWG with the same arguments. Slot 1 follows with
        ' Qmax, row2 and col2.
        If SBXWGTRUE(Nmax, 0, row1, col1, JMK, SXZB) = False Then
            Call drawHDM(Nmax, row1, col1)
            Call SectionWeb0(0)
            If SectionWeb_SJX(0, NE) = False Then Exit Function
            Call ADDSBXWG(Nmax, 0, row1, col1, JMK, SXZB)
        End If
        If SBXWGTRUE(Qmax, 1, row2, col2, JMK, SXZB) = False Then
            Call drawHDM(Qmax, row2, col2)
            Call SectionWeb0(1)
            If SectionWeb_SJX(1, NE) = False Then Exit Function
            Call ADDSBXWG(Qmax, 1, row2, col2, JMK, SXZB)
        End If
        ' Both ends need the same quad count JMK, because the thickness average below divides by
        ' JMK(0) for both ends.
        If JMK(0) <> JMK(1) Then MsgBox(NE & " 单元 i,j 端截面网格点数不匹配无法网格划分,请调整截面数据 !", MsgBoxStyle.OkOnly, "桥梁参数有限元3D建模模块") : Exit Function
        If SolidChange = True Then
            If SectionWeb2(NE) = False Then Exit Function
        End If
        ' The count check is repeated because SectionWeb2 runs between the two checks.
        If JMK(0) <> JMK(1) Then MsgBox(NE & " 单元 i,j 端截面网格点数不匹配无法网格划分,请调整截面数据 !", MsgBoxStyle.OkOnly, "桥梁参数有限元3D建模模块") : Exit Function
        ' For folded-plate sections, each quad is reduced to a midline, and its short side is kept
        ' as thickness in column 0.
        If ZBJIEMIANYN And JMK(0) > 0 Then
            If JVS(row1) <> JVS(row2) Then MsgBox(NE & " 单元 i,j端是折板截面，折板数不等无法离散为壳单元,请调整截面数据 !", MsgBoxStyle.OkOnly, "桥梁参数有限元3D建模模块") : Exit Function
            ' SXZB(0,0,0) is used to sum long-side lengths, so row 0 of slot 0 holds no quad.
            SXZB(0, 0, 0) = 0
            For j = 0 To 1
                For i = 1 To JMK(j)
                    TL0 = Distance2D(SXZB(j, i, 3), SXZB(j, i, 4), SXZB(j, i, 5), SXZB(j, i, 6))
                    TL1 = Distance2D(SXZB(j, i, 1), SXZB(j, i, 2), SXZB(j, i, 3), SXZB(j, i, 4))
                    ' TL1 is the edge from corner 1 to corner 2, and TL0 the edge from corner 2 to
                    ' corner 3; the shorter one is the thickness. Example: corners (0,0), (2,0),
                    ' (2,0.2), (0,0.2) give TL1 = 2 and TL0 = 0.2, so column 0 gets 0.2 and
                    ' columns 1 to 4 hold the midline (0,0.1)-(2,0.1).
                    If TL0 < TL1 Then
                        SXZB(j, i, 0) = TL0 : SXZB(0, 0, 0) = SXZB(0, 0, 0) + TL1
                        SXZB(j, i, 1) = 0.5 * (SXZB(j, i, 1) + SXZB(j, i, 7))
                        SXZB(j, i, 2) = 0.5 * (SXZB(j, i, 2) + SXZB(j, i, 8))
                        SXZB(j, i, 3) = 0.5 * (SXZB(j, i, 3) + SXZB(j, i, 5))
                        SXZB(j, i, 4) = 0.5 * (SXZB(j, i, 4) + SXZB(j, i, 6))
                    Else
                        SXZB(j, i, 0) = TL1 : SXZB(0, 0, 0) = SXZB(0, 0, 0) + TL0
                        SXZB(j, i, 1) = 0.5 * (SXZB(j, i, 1) + SXZB(j, i, 3))
                        SXZB(j, i, 2) = 0.5 * (SXZB(j, i, 2) + SXZB(j, i, 4))
                        SXZB(j, i, 3) = 0.5 * (SXZB(j, i, 5) + SXZB(j, i, 7))
                        SXZB(j, i, 4) = 0.5 * (SXZB(j, i, 6) + SXZB(j, i, 8))
                    End If
                Next
            Next
            ' The sum covers 2·JMK(0) quads across both ends, so dividing gives their mean
            ' long-side length.
            SXZB(0, 0, 0) = SXZB(0, 0, 0) / JMK(0) / 2
        End If
        ElementWeb = True
        Exit Function
ElementWebErr:
        ElementWeb = False
    End Function
    ''' <summary>
    ''' When a corner of quad J1 lies within DAOJIAOCC of (dx,dy), finds a quad sbz in 1..k that has
    ''' both (dx,dy) and that corner as corners. If sbz is also narrower than DAOJIAOCC, its
    ''' neighbours are stretched over it and it is removed, with k dropping by one. The result is
    ''' False in that case and True otherwise.
    ''' </summary>
    Private Function Sbx_Check_1(ByRef k As Integer, ByVal i As Integer, ByVal J1 As Integer, ByVal dx As Single, ByVal dy As Single, ByRef SXZB(,,) As Single) As Boolean
        Dim jp, j2, sbz, k7, m As Integer
        Dim w, w1 As Single
        Sbx_Check_1 = True
        For jp = 1 To 7 Step 2
            w = Distance2D(dx, dy, SXZB(i, J1, jp), SXZB(i, J1, jp + 1))
            If w < DAOJIAOCC Then
                sbz = 0
                For k7 = 1 To k
                    For j2 = 1 To 7 Step 2
                        ' Points match when both coordinates differ by less than 0.005. The jump
                        ' keeps m on sbz's corner that matches J1's corner.
                        If Math.Abs(dx - SXZB(i, k7, j2)) < 0.005! And _
                        Math.Abs(dy - SXZB(i, k7, j2 + 1)) < 0.005! Then
                            For m = 1 To 7 Step 2
                                If m <> j2 Then
                                    If Math.Abs(SXZB(i, J1, jp) - SXZB(i, k7, m)) < 0.005! And _
                                    Math.Abs(SXZB(i, J1, jp + 1) - SXZB(i, k7, m + 1)) < 0.005! Then
                                        sbz = k7 : GoTo sb100
                                    End If
                                End If
                            Next
                        End If
                    Next
                Next k7
sb100:
                If sbz > 0 Then
                    ' When m is 3 or 5, the width tested is the edge from corner 1 to corner 4;
                    ' when m is 1 or 7, it is the edge from corner 2 to corner 3.
                    If m > 1 And m < 7 Then
                        w = Distance2D(SXZB(i, sbz, 1), SXZB(i, sbz, 2), SXZB(i, sbz, 7), SXZB(i, sbz, 8))
                    Else
                        w = Distance2D(SXZB(i, sbz, 3), SXZB(i, sbz, 4), SXZB(i, sbz, 5), SXZB(i, sbz, 6))
                    End If
                    If w < DAOJIAOCC Then
                        For k7 = 1 To k
                            If k7 <> sbz Then
                                ' A neighbour whose corners 4 and 3 sit on sbz's corners 1 and 2
                                ' lies before sbz. It takes sbz's corner 3 or 4 and so spans sbz.
                                If Math.Abs(SXZB(i, k7, 7) - SXZB(i, sbz, 1)) < 0.005! And _
                                Math.Abs(SXZB(i, k7, 8) - SXZB(i, sbz, 2)) < 0.005! And _
                                Math.Abs(SXZB(i, k7, 5) - SXZB(i, sbz, 3)) < 0.005! And _
                                Math.Abs(SXZB(i, k7, 6) - SXZB(i, sbz, 4)) < 0.005! Then
                                    If m = 1 Or m = 5 Then SXZB(i, k7, 5) = SXZB(i, sbz, 5) : SXZB(i, k7, 6) = SXZB(i, sbz, 6) : Sbx_Check_1 = False
                                    If m = 3 Or m = 7 Then SXZB(i, k7, 7) = SXZB(i, sbz, 7) : SXZB(i, k7, 8) = SXZB(i, sbz, 8) : Sbx_Check_1 = False
                                End If
                                ' Mirror case: a neighbour whose corners 1 and 2 sit on sbz's
                                ' corners 4 and 3 takes sbz's corner 1 or 2.
                                If Math.Abs(SXZB(i, sbz, 7) - SXZB(i, k7, 1)) < 0.005! And _
                                Math.Abs(SXZB(i, sbz, 8) - SXZB(i, k7, 2)) < 0.005! And _
                                Math.Abs(SXZB(i, sbz, 5) - SXZB(i, k7, 3)) < 0.005! And _
                                Math.Abs(SXZB(i, sbz, 6) - SXZB(i, k7, 4)) < 0.005! Then
                                    If m = 1 Or m = 5 Then SXZB(i, k7, 1) = SXZB(i, sbz, 1) : SXZB(i, k7, 2) = SXZB(i, sbz, 2) : Sbx_Check_1 = False
                                    If m = 3 Or m = 7 Then SXZB(i, k7, 3) = SXZB(i, sbz, 3) : SXZB(i, k7, 4) = SXZB(i, sbz, 4) : Sbx_Check_1 = False
                                End If
                            End If
                        Next
                    End If
                End If
            End If
        Next jp
        ' Rows after sbz shift down by one, columns 1 to 8 only. sbz is the value left by the last
        ' corner tested.
        If Sbx_Check_1 = False Then
            k = k - 1
            For k7 = sbz To k
                For jp = 1 To 8
                    SXZB(i, k7, jp) = SXZB(i, k7 + 1, jp)
                Next jp
            Next k7
        End If
    End Function
    ''' <summary>
    ''' Cuts quad J1 at (xi,yi) on the edge starting at corner k1, straight across to the point at
    ''' the same fraction on the opposite edge. J1 keeps one part, and the other is built in row 0
    ''' and inserted at J1 + 1. k grows by one, and xi, yi return the point on the opposite edge.
    ''' </summary>
    Sub Sbx1_2(ByRef k As Integer, ByVal i As Integer, ByVal J1 As Integer, ByVal k1 As Integer, ByVal k2 As Integer, ByRef xi As Single, ByRef yi As Single, ByRef SXZB(,,) As Single)
        On Error Resume Next
        Dim TL1, TL2, x1, y1 As Single
        Dim j2 As Integer
        TL1 = Distance2D(xi, yi, SXZB(i, J1, k1), SXZB(i, J1, k1 + 1))
        TL2 = Distance2D(SXZB(i, J1, k1), SXZB(i, J1, k1 + 1), SXZB(i, J1, k2), SXZB(i, J1, k2 + 1))
        ' x1 is the fraction of the edge from corner k1 to the cut, and k2 now holds the count
        ' while k = 0 makes writes go to row 0. Example: an edge from (0,0) to (4,0) cut at (1,0)
        ' gives x1 = 0.25 and y1 = 0.75. The opposite point then lies 0.25 of the way from the
        ' corner facing k1.
        x1 = TL1 / TL2 : y1 = 1 - x1 : k2 = k : k = 0
        If k1 = 1 Then
            ' For k1 = 1, row 0 gets the cut as corner 1 and the opposite point as corner 4, plus
            ' J1's corners 2 and 3. J1's corners 2 and 3 then move to the two cut points.
            TL1 = x1 * SXZB(i, J1, 5) + y1 * SXZB(i, J1, 7)
            TL2 = x1 * SXZB(i, J1, 6) + y1 * SXZB(i, J1, 8)
            SXZB(i, k, 1) = xi : SXZB(i, k, 2) = yi : SXZB(i, k, 7) = TL1 : SXZB(i, k, 8) = TL2
            Call sbxqyjiaohuanK(SXZB, i, k, SXZB, i, J1, 3)
            Call sbxqyjiaohuan3_1(SXZB, i, J1, SXZB, i, k)
        End If
        ' The branches for k1 = 3, 5 and 7 follow the same pattern on the other edges. Each
        ' rewrites J1 only after row 0 has copied the corners it needs.
        If k1 = 3 Then
            TL1 = x1 * SXZB(i, J1, 7) + y1 * SXZB(i, J1, 1)
            TL2 = x1 * SXZB(i, J1, 8) + y1 * SXZB(i, J1, 2)
            SXZB(i, k, 3) = xi : SXZB(i, k, 4) = yi : SXZB(i, k, 1) = TL1 : SXZB(i, k, 2) = TL2
            Call sbxqyjiaohuanK(SXZB, i, k, SXZB, i, J1, 5)
            Call sbxqyjiaohuan5_3(SXZB, i, J1, SXZB, i, k)
        End If
        If k1 = 5 Then
            TL1 = x1 * SXZB(i, J1, 1) + y1 * SXZB(i, J1, 3)
            TL2 = x1 * SXZB(i, J1, 2) + y1 * SXZB(i, J1, 4)
            SXZB(i, k, 7) = xi : SXZB(i, k, 8) = yi : SXZB(i, k, 1) = TL1 : SXZB(i, k, 2) = TL2
            Call sbxqyjiaohuanK(SXZB, i, k, SXZB, i, J1, 3)
            Call sbxqyjiaohuan3_1(SXZB, i, J1, SXZB, i, k)
        End If
        If k1 = 7 Then
            TL1 = x1 * SXZB(i, J1, 3) + y1 * SXZB(i, J1, 5)
            TL2 = x1 * SXZB(i, J1, 4) + y1 * SXZB(i, J1, 6)
            SXZB(i, k, 1) = xi : SXZB(i, k, 2) = yi : SXZB(i, k, 3) = TL1 : SXZB(i, k, 4) = TL2
            Call sbxqyjiaohuanK(SXZB, i, k, SXZB, i, J1, 5)
            Call sbxqyjiaohuan5_3(SXZB, i, J1, SXZB, i, k)
        End If
        ' Rows above J1 move up one place, copying from the top down so no row is overwritten
        ' before it is copied. Row 0 then fills J1 + 1.
        k = k2 + 1
        For k1 = k To J1 + 2 Step -1
            For j2 = 0 To 8
                SXZB(i, k1, j2) = SXZB(i, k1 - 1, j2)
            Next j2
        Next k1
        For j2 = 0 To 8
            SXZB(i, J1 + 1, j2) = SXZB(i, 0, j2)
        Next j2
        xi = TL1 : yi = TL2
    End Sub
    ''' <summary>
    ''' Copies two consecutive corners (four columns from k) between rows; the calls here pass k = 3
    ''' or 5.
    ''' </summary>
    Sub sbxqyjiaohuanK(ByRef SB1(,,) As Single, ByRef i1 As Integer, ByRef i As Integer, ByRef SB2(,,) As Single, ByRef i2 As Integer, ByRef j As Integer, ByRef k As Integer)
        On Error Resume Next
        SB1(i1, i, k) = SB2(i2, j, k)
        SB1(i1, i, k + 1) = SB2(i2, j, k + 1)
        SB1(i1, i, k + 2) = SB2(i2, j, k + 2)
        SB1(i1, i, k + 3) = SB2(i2, j, k + 3)
    End Sub
    ''' <summary>
    ''' Sets the target's corners 2 and 3 to the source's corners 1 and 4.
    ''' </summary>
    Sub sbxqyjiaohuan3_1(ByRef SB1(,,) As Single, ByRef i1 As Integer, ByRef i As Integer, ByRef SB2(,,) As Single, ByRef i2 As Integer, ByRef j As Integer)
        On Error Resume Next
        SB1(i1, i, 3) = SB2(i2, j, 1)
        SB1(i1, i, 4) = SB2(i2, j, 2)
        SB1(i1, i, 5) = SB2(i2, j, 7)
        SB1(i1, i, 6) = SB2(i2, j, 8)
    End Sub
    ''' <summary>
    ''' Sets the target's corners 3 and 4 to the source's corners 2 and 1.
    ''' </summary>
    Sub sbxqyjiaohuan5_3(ByRef SB1(,,) As Single, ByRef i1 As Integer, ByRef i As Integer, ByRef SB2(,,) As Single, ByRef i2 As Integer, ByRef j As Integer)
        On Error Resume Next
        SB1(i1, i, 5) = SB2(i2, j, 3)
        SB1(i1, i, 6) = SB2(i2, j, 4)
        SB1(i1, i, 7) = SB2(i2, j, 1)
        SB1(i1, i, 8) = SB2(i2, j, 2)
    End Sub
    ''' <summary>
    ''' Sets the target's corners 1 and 4 to the source's corners 2 and 3.
    ''' </summary>
    Sub sbxqyjiaohuan1_3(ByRef SB1(,,) As Single, ByRef i1 As Integer, ByRef i As Integer, ByRef SB2(,,) As Single, ByRef i2 As Integer, ByRef j As Integer)
        On Error Resume Next
        SB1(i1, i, 1) = SB2(i2, j, 3)
        SB1(i1, i, 2) = SB2(i2, j, 4)
        SB1(i1, i, 7) = SB2(i2, j, 5)
        SB1(i1, i, 8) = SB2(i2, j, 6)
    End Sub
    ''' <summary>
    ''' Copies corners 1 and 4 unchanged.
    ''' </summary>
    Sub sbxqyjiaohuan1_1(ByRef SB1(,,) As Single, ByRef i1 As Integer, ByRef i As Integer, ByRef SB2(,,) As Single, ByRef i2 As Integer, ByRef j As Integer)
        On Error Resume Next
        SB1(i1, i, 1) = SB2(i2, j, 1)
        SB1(i1, i, 2) = SB2(i2, j, 2)
        SB1(i1, i, 7) = SB2(i2, j, 7)
        SB1(i1, i, 8) = SB2(i2, j, 8)
    End Sub
    ''' <summary>
    ''' Sets the target's corners 1 and 2 to the source's corners 4 and 3.
    ''' </summary>
    Sub sbxqyjiaohuan1_7(ByRef SB1(,,) As Single, ByRef i1 As Integer, ByRef i As Integer, ByRef SB2(,,) As Single, ByRef i2 As Integer, ByRef j As Integer)
        On Error Resume Next
        SB1(i1, i, 1) = SB2(i2, j, 7)
        SB1(i1, i, 2) = SB2(i2, j, 8)
        SB1(i1, i, 3) = SB2(i2, j, 5)
        SB1(i1, i, 4) = SB2(i2, j, 6)
    End Sub
    ''' <summary>
    ''' Swaps all four corners of quads i and j in slot ij of the shared SXZB; column 0 stays with
    ''' its row.
    ''' </summary>
    Sub sbxqyjiaohuan2(ByRef ij As Integer, ByRef i As Integer, ByRef j As Integer)
        On Error Resume Next
        Dim w As Single
        Dim i7 As Integer
        For i7 = 1 To 8
            w = SXZB(ij, i, i7) : SXZB(ij, i, i7) = SXZB(ij, j, i7) : SXZB(ij, j, i7) = w
        Next
    End Sub
    ''' <summary>
    ''' Sets JMK2(M1,0) to the division count of quad M1's edge from corner 1 to corner 2 times
    ''' JEOR6, and returns the unscaled count.
    ''' </summary>
    Function SXZB_Xmax(ByRef M1 As Integer, ByVal JEOR6 As Integer) As Integer
        On Error Resume Next
        Dim w As Single
        Dim k As Integer, w1 As Single
        ' When an earlier quad's corners 4 and 3 coincide with M1's corners 1 and 2, M1 shares
        ' that edge and reuses its count, and the function returns 0.
        For k = 1 To M1 - 1
            If Math.Abs(SXZB(0, M1, 1) - SXZB(0, k, 7)) < 0.005! And _
                Math.Abs(SXZB(0, M1, 2) - SXZB(0, k, 8)) < 0.005! And _
                Math.Abs(SXZB(0, M1, 3) - SXZB(0, k, 5)) < 0.005! And _
                Math.Abs(SXZB(0, M1, 4) - SXZB(0, k, 6)) < 0.005! Then
                JMK2(M1, 0) = JMK2(k, 0) : Exit Function
            End If
        Next
        w = Distance2D(SXZB(0, M1, 1), SXZB(0, M1, 2), SXZB(0, M1, 3), SXZB(0, M1, 4))
        ' When both ends have equal counts, the j-end edge is measured too and the longer length
        ' is used.
        If JMK(0) = JMK(1) Then
            w1 = Distance2D(SXZB(1, M1, 1), SXZB(1, M1, 2), SXZB(1, M1, 3), SXZB(1, M1, 4))
            If w < w1 Then w = w1
        End If
        ' Example: w = 1.2 and SHITIDYCC = 0.5 give CInt(2.4) + 1 = 3. CInt rounds halves to even,
        ' so a ratio of 2.5 gives 2 + 1.
        SXZB_Xmax = CInt(w / SHITIDYCC) + 1 : JMK2(M1, 0) = SXZB_Xmax * JEOR6
    End Function
End Module
