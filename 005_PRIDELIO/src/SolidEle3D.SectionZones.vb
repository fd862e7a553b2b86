' Divides a 2D section outline, held as segments x1, y1, x2, y2 in JiemianTX with count XIANSHU,
' into four-cornered elements stored in SXZB(ij, element, 1..8) as four x,y corner pairs, with the
' element count in JMK(ij). SectionWeb0 cuts the outline into vertical strips and rebuilds each
' strip's closed boundary. Each strip is then handled in one of four ways: treated as a circular
' pipe, turned by swapping x and y for the shape CheckJM_YALING accepts, meshed whole, or sliced
' into horizontal layers before SectionWebFXL meshes the pieces. AddSectionLine and Line_1_3 close
' open outlines and split sloped segments at layer levels. Elements from all strips collect in a
' local buffer and are copied into SXZB only at the end. CheckSBX tests whether a point is an
' element corner.
Partial Module SolidEle3D

    Function SectionWeb0(ByVal ij As Integer) As Boolean
        Dim JMY, i, J, k, DAOSHU, m, n, P, x3, JMEN, N1, N2, de As Integer, y1, x1, x2, y2, GCL, GCH, GCL1, GCH1 As Single
        ' YOUB holds distinct endpoint x values, YFB the strip edges, DMY the whole cut outline,
        ' DMY1 the current strip during layering, DMY2 the previous layer's crossing segments, and
        ' JMZBA1 the elements of every strip.
        Dim YOUB(1000), DENGY(200), YOUB1(200), DMY(,), DMY1(5000, 4), DMY2(,) As Single, SXZB2(200) As Integer
        Dim YFB(100), GW(8), W, y3, SA(10, 1) As Single, JMZBA1(5000, 8) As Single

        On Error GoTo err_
        ' Stays False unless the end is reached; the error handler also leaves it False.
        SectionWeb0 = False

        If ZBJIEMIANYN = True Then
            SectionWeb0 = SectionWebZHEBAN(ij)
            Exit Function
        End If

        ' Merging runs first, so every later use of XIANSHU refers to the merged outline; fewer
        ' than two segments cannot enclose an area.
        HeBingGongXian(0.005, XIANSHU, JiemianTX)
        HeBingDaoJiao(DAOJIAOCC, XIANSHU, JiemianTX)

        If XIANSHU < 2 Then Exit Function

        JMB(ij) = 0

        DAOSHU = 0

        ' Each distinct endpoint x is stored once, since a value within 0.005 of one already kept
        ' is skipped. After sorting, YOUB(1) and YOUB(DAOSHU) are the left and right extremes.
        For i = 1 To XIANSHU
            For J = 0 To 2 Step 2
                For m = 1 To DAOSHU '求出X,Y坐标
                    If (Math.Abs(YOUB(m) - JiemianTX(i, J + 1)) < 0.005) Then GoTo 1000
                Next
                DAOSHU = DAOSHU + 1
                YOUB(DAOSHU) = JiemianTX(i, J + 1)
1000:       Next J
        Next i

        paixu(0.005, DAOSHU, YOUB) '排序

        If ij = 0 Then
            JMY = col1
            W = Nmax
        Else
            JMY = col2
            W = Qmax
        End If

        If JMY < 1 Then JMY = 1

        ' The outer edges are the section extremes, and the JMY-1 inner edges are W apart and
        ' centred on x = 0. Example: JMY = 4 and W = 2 give inner edges -2, 0 and 2, while JMY = 2
        ' gives one inner edge at 0.
        YFB(0) = YOUB(1)  ' 密布点的内容在等间距里面布置
        If JMY > 1 Then
            YFB(1) = -W * (JMY - 2) / 2
            For P = 2 To JMY - 1
                YFB(P) = YFB(P - 1) + W
            Next
        End If

        YFB(JMY) = YOUB(DAOSHU)

        If JMY = 1 Then
            CheckJMHXFD(JMY, YFB, XIANSHU, JiemianTX) '检查截面宽度方向是否有一个不能再划分的单元
        End If

        ' Every segment that strictly crosses an inner edge is split there. The original keeps the
        ' part up to the crossing point, whose y is interpolated, and the rest is appended after
        ' XIANSHU. Example: (-1,0)-(1,4) cut at x = 0 gives (-1,0)-(0,2) and (0,2)-(1,4). An
        ' endpoint exactly on the edge gives a zero product and is not cut.
        For J = 1 To JMY - 1
            x3 = 0
            For i = 1 To XIANSHU
                If ((JiemianTX(i, 1) - YFB(J)) * (JiemianTX(i, 3) - YFB(J)) < 0) Then
                    x3 = x3 + 1
                    y3 = JiemianTX(i, 2) + (YFB(J) - JiemianTX(i, 1)) / (JiemianTX(i, 3) - JiemianTX(i, 1)) * (JiemianTX(i, 4) - JiemianTX(i, 2))

                    JiemianTX(XIANSHU + x3, 3) = JiemianTX(i, 3)
                    JiemianTX(XIANSHU + x3, 4) = JiemianTX(i, 4)
                    JiemianTX(XIANSHU + x3, 1) = YFB(J)
                    JiemianTX(XIANSHU + x3, 2) = y3

                    JiemianTX(i, 3) = YFB(J)
                    JiemianTX(i, 4) = y3

                    SA(x3, 0) = YFB(J)
                    SA(x3, 1) = y3
                End If
            Next

            ' Exactly two crossings mean the cut passes through one closed web, so a vertical
            ' segment joining both crossing points is added.
            If (x3 = 2) Then
                x3 = x3 + 1
                JiemianTX(XIANSHU + x3, 1) = SA(1, 0)
                JiemianTX(XIANSHU + x3, 2) = SA(1, 1)
                JiemianTX(XIANSHU + x3, 3) = SA(2, 0)
                JiemianTX(XIANSHU + x3, 4) = SA(2, 1)
            End If

            ' XIANSHU grows only after the loop over i, so pieces appended for this edge are
            ' tested against later edges only.
            XIANSHU = XIANSHU + x3
        Next

        DAOSHU = XIANSHU
        ' DMY keeps the full cut outline because JiemianTX is overwritten below with one strip at
        ' a time.
        ReDim DMY(DAOSHU, 4)
        ReDim DMY2(200, 4)

        For i = 1 To DAOSHU
            For J = 1 To 4
                DMY(i, J) = JiemianTX(i, J)
            Next
        Next

        ' Handles the strip between YFB(P-1) and YFB(P) and appends its elements to JMZBA1, with
        ' JMB(ij) as the running count.
        For P = 1 To JMY
            XIANSHU = 0
            For i = 1 To DAOSHU
                ' A segment belongs to the strip when its mid x lies inside the strip widened by
                ' 0.001. Vertical segments lying on either edge are skipped because those edges
                ' are rebuilt next.
                W = 0.5 * (DMY(i, 1) + DMY(i, 3))
                If Math.Abs(DMY(i, 1) - DMY(i, 3)) < 0.001 Then
                    If (W > YFB(P - 1) - 0.001) And ((W < YFB(P - 1) + 0.001)) Then GoTo 1001
                    If (W > YFB(P) - 0.001) And ((W < YFB(P) + 0.001)) Then GoTo 1001
                End If

                If (W > YFB(P - 1) - 0.001) And ((W < YFB(P) + 0.001)) Then
                    XIANSHU = XIANSHU + 1
                    For J = 1 To 4
                        JiemianTX(XIANSHU, J) = DMY(i, J)
                    Next
                End If
1001:       Next

            ' On each strip edge, the heights of the touching endpoints are sorted and joined in
            ' consecutive pairs into vertical segments. Example: heights 0, 1, 3 and 4 give
            ' segments 0-1 and 3-4. They are added only if N is the same after paixu as before.
            For N1 = P - 1 To P
                N = 0
                For i = 1 To XIANSHU
                    For J = 0 To 2 Step 2
                        If (Math.Abs(JiemianTX(i, J + 1) - YFB(N1)) < 0.005) Then
                            N = N + 1
                            GW(N) = JiemianTX(i, J + 2)
                        End If
                    Next
                Next

                i = N
                paixu(0.005, N, GW) '排序

                If (N = i) Then
                    For i = 1 To N Step 2
                        XIANSHU = XIANSHU + 1
                        JiemianTX(XIANSHU, 1) = YFB(N1)
                        JiemianTX(XIANSHU, 2) = GW(i)
                        JiemianTX(XIANSHU, 3) = YFB(N1)
                        JiemianTX(XIANSHU, 4) = GW(i + 1)
                    Next
                End If
            Next

            N = 0
            x1 = 100000000.0#
            x2 = -100000000.0#
            y1 = 100000000.0#
            y2 = -100000000.0#

            For i = 1 To XIANSHU
                For J = 0 To 2 Step 2
                    N = N + 1
                    If (x1 > JiemianTX(i, 1 + J)) Then x1 = JiemianTX(i, 1 + J)
                    If (x2 < JiemianTX(i, 1 + J)) Then x2 = JiemianTX(i, 1 + J)
                    If (y1 > JiemianTX(i, 2 + J)) Then y1 = JiemianTX(i, 2 + J)
                    If (y2 < JiemianTX(i, 2 + J)) Then y2 = JiemianTX(i, 2 + J)
                Next
            Next


            ' A strip with a square bounding box (within 0.005) and more than 11 segments is
            ' tested as a circle. The start points of segments 1 to 6 must lie within 0.5% of the
            ' same distance from the box centre. Example: radii 1.000 and 1.004 differ by 0.4% and
            ' pass.
            If ((Math.Abs(x2 - x1 - y2 + y1) < 0.005) And (XIANSHU > 11)) Then
                W = 0.5 * (x1 + x2)
                GCH = 0.5 * (y1 + y2)
                i = 1
                GCL = Distance2D(JiemianTX(i, 1), JiemianTX(i, 2), W, GCH)
                For i = 2 To 6
                    GCL1 = Distance2D(JiemianTX(i, 1), JiemianTX(i, 2), W, GCH)
                    If Math.Abs(GCL - GCL1) / GCL > 0.005 Then GoTo 1003
                Next
                ' SectionWebYuan gets the centre y (GCH) and x (W); its JMK(ij) elements are
                ' appended, and the jump skips to the next strip.
                SectionWebYuan(ij, GCH, W)  '认为是圆管
                For i = 1 To JMK(ij)
                    JMB(ij) = JMB(ij) + 1
                    For J = 1 To 8
                        JMZBA1(JMB(ij), J) = SXZB(ij, i, J)
                    Next
                Next
                GoTo 1002  '退出
            End If

1003:       If (CheckJM_YALING() = True) Then
                For k = 1 To XIANSHU
                    GCL = JiemianTX(k, 1)
                    GCL1 = JiemianTX(k, 2)
                    JiemianTX(k, 1) = GCL1
                    JiemianTX(k, 2) = GCL
                    GCL = JiemianTX(k, 3)
                    GCL1 = JiemianTX(k, 4)
                    JiemianTX(k, 3) = GCL1
                    JiemianTX(k, 4) = GCL
                Next
                SectionWebFXL(ij)
                ' Reading elements in reverse and reversing each 8-value row both swaps pairs back
                ' to x, y and reverses the corner order. The row is then rotated one corner.
                ' Example: (a1,b1,…,a4,b4) becomes corners (b3,a3), (b2,a2), (b1,a1), (b4,a4).
                For i = 1 To JMK(ij)
                    JMB(ij) = JMB(ij) + 1
                    For J = 1 To 8
                        JMZBA1(JMB(ij), J) = SXZB(ij, JMK(ij) - i + 1, 8 - J + 1)
                    Next
                    GCL = JMZBA1(JMB(ij), 1)
                    GCL1 = JMZBA1(JMB(ij), 2)
                    For J = 1 To 6
                        JMZBA1(JMB(ij), J) = JMZBA1(JMB(ij), J + 2)
                    Next
                    JMZBA1(JMB(ij), 7) = GCL
                    JMZBA1(JMB(ij), 8) = GCL1
                Next
            Else  '开始划分
                ' If CheckJMDDBan returns False, the strip is meshed whole. Otherwise it supplies
                ' JMEN and the level heights DENGY used for layering.
                If (CheckJMDDBan(JMEN, DENGY) = False) Then
                    SectionWebFXL(ij)
                    For i = 1 To JMK(ij)
                        JMB(ij) = JMB(ij) + 1
                        For J = 1 To 8
                            JMZBA1(JMB(ij), J) = SXZB(ij, i, J)
                        Next
                    Next
                    GoTo 1002
                End If
                '查找底边数组K3
                GCH1 = 100000000.0#
                GCL = 100000000.0#
                GCH = -100000000.0#
                For i = 1 To XIANSHU
                    For J = 1 To 4
                        DMY1(i, J) = JiemianTX(i, J)
                    Next J
                    If (GCH1 > DMY1(i, 2)) Then GCH1 = DMY1(i, 2)
                    If (GCH1 > DMY1(i, 4)) Then GCH1 = DMY1(i, 4)
                    If (GCL > DMY1(i, 1) + DMY1(i, 3)) Then
                        N1 = i
                        GCL = DMY1(i, 1) + DMY1(i, 3)
                    End If
                    If (GCH < DMY1(i, 1) + DMY1(i, 3)) Then
                        N2 = i
                        GCH = DMY1(i, 1) + DMY1(i, 3)
                    End If
                Next

                If (DMY1(N1, 2) < DMY1(N1, 4)) Then
                    GCL1 = DMY1(N1, 2)
                Else
                    GCL1 = DMY1(N1, 4)
                End If
                If (DMY1(N2, 2) < DMY1(N2, 4)) Then
                    y1 = DMY1(N2, 2)
                Else
                    y1 = DMY1(N2, 4)
                End If
                ' y1 is the lower of the two side segments' bottom ends. If it is above 0.7*GCH1
                ' yet below DENGY(1), DENGY(1) drops to 0.02 under it. Example: with GCH1 = -2 the
                ' threshold is -1.4, and y1 = -1.0 with DENGY(1) = -0.5 makes DENGY(1) = -1.02.
                If GCL1 < y1 Then y1 = GCL1

                If y1 > 0.7 * GCH1 Then '主要是为了保证在大小边不对称的时候 横隔梁对称位置在大边处
                    If y1 < DENGY(1) Then DENGY(1) = y1 - 0.02
                End If
                ' de counts the segments in DMY1 and is raised by Line_1_3 when it splits segments
                ' at the levels.
                de = XIANSHU
                Line_1_3(de, JMEN, DENGY, DMY1)  '依次从底边到上边水平线求出内容；
                N2 = 0
                ' Layer k lies between DENGY(k) and DENGY(k-1). Because N is reset on each pass,
                ' only odd layers collect crossing segments.
                For k = 1 To JMEN
                    N = 0
                    ' The test line is DENGY(1) on the first layer and the layer's mid-height
                    ' afterwards. Each segment touching it is recorded by index in SXZB2 and by
                    ' mid x in YOUB1.
                    If (k Mod 2) Then   '求出k行直线上的内容
                        If k = 1 Then
                            W = DENGY(k)
                        Else
                            W = 0.5 * (DENGY(k) + DENGY(k - 1))
                        End If

                        For i = 1 To de
                            If ((DMY1(i, 4) - W) * (DMY1(i, 2) - W) <= 0.0#) Then
                                N = N + 1
                                YOUB1(N) = 0.5 * (DMY1(i, 1) + DMY1(i, 3))
                                SXZB2(N) = i
                                ChangeJiemianTX(i, DMY1)
                            End If
                        Next
                        paixu(0.005, N, YOUB1)
                        ' After YOUB1 is sorted, SXZB2 is permuted to match it, using slot 0 as
                        ' swap space. Crossing segments then run left to right and can be paired.
                        For J = 1 To N
                            For m = J + 1 To N
                                If Math.Abs(YOUB1(J) - 0.5 * (DMY1(SXZB2(m), 1) + DMY1(SXZB2(m), 3))) < 0.005 Then '排序

                                    SXZB2(0) = SXZB2(J)
                                    SXZB2(J) = SXZB2(m)
                                    SXZB2(m) = SXZB2(0)
                                End If
                            Next
                        Next
                        CheckFuBanLine2(JMEN, DENGY, N, SXZB2, de, DMY1)
                        CheckFuBanLine(k, DENGY, N, SXZB2, de, DMY1)
                    End If

                    ' The layer gets every segment that does not cross the test line and has both
                    ' end heights between DENGY(k) and DENGY(k-1).
                    XIANSHU = 0
                    For i = 1 To de '进行单元的归类
                        For J = 1 To N
                            If i = SXZB2(J) Then GoTo 1004
                        Next
                        For J = 0 To 1
                            If (DMY1(i, J * 2 + 2) > DENGY(k - 1)) Or (DMY1(i, J * 2 + 2) < DENGY(k)) Then GoTo 1004
                        Next

                        XIANSHU = XIANSHU + 1
                        For J = 1 To 4
                            JiemianTX(XIANSHU, J) = DMY1(i, J)
                        Next
1004:               Next

                    ' The previous layer's crossing segments become closing lines that join the
                    ' second endpoints of each consecutive pair. On the first layer N2 is 0, so
                    ' none are added.
                    For i = 1 To N2 Step 2
                        XIANSHU = XIANSHU + 1
                        JiemianTX(XIANSHU, 1) = DMY2(i, 3)
                        JiemianTX(XIANSHU, 2) = DMY2(i, 4)
                        JiemianTX(XIANSHU, 3) = DMY2(i + 1, 3)
                        JiemianTX(XIANSHU, 4) = DMY2(i + 1, 4)
                    Next
                    ' Saves this layer's crossing segments for the next layer; after an even layer
                    ' N2 becomes 0.
                    N2 = N
                    For i = 1 To N
                        DMY2(i, 1) = DMY1(SXZB2(i), 1)
                        DMY2(i, 2) = DMY1(SXZB2(i), 2)
                        DMY2(i, 3) = DMY1(SXZB2(i), 3)
                        DMY2(i, 4) = DMY1(SXZB2(i), 4)
                    Next

                    ' JMK(ij) is reset, so a layer with one segment or none contributes only its
                    ' paired crossing elements.
                    AddSectionLine(XIANSHU, JiemianTX) '添加截面边线
                    JMK(ij) = 0
                    If (XIANSHU > 1) Then SectionWebFXL(ij)

                    ' Each consecutive pair of crossing segments forms one element directly.
                    ' Corners 1 and 4 are the left segment's start and end, and corners 2 and 3
                    ' are the right segment's.
                    If (N > 0) Then '加入已经归类的单元
                        For i = 1 To N Step 2
                            JMK(ij) = JMK(ij) + 1
                            SXZB(ij, JMK(ij), 1) = DMY1(SXZB2(i), 1)
                            SXZB(ij, JMK(ij), 2) = DMY1(SXZB2(i), 2)
                            SXZB(ij, JMK(ij), 7) = DMY1(SXZB2(i), 3)
                            SXZB(ij, JMK(ij), 8) = DMY1(SXZB2(i), 4)

                            SXZB(ij, JMK(ij), 3) = DMY1(SXZB2(i + 1), 1)
                            SXZB(ij, JMK(ij), 4) = DMY1(SXZB2(i + 1), 2)
                            SXZB(ij, JMK(ij), 5) = DMY1(SXZB2(i + 1), 3)
                            SXZB(ij, JMK(ij), 6) = DMY1(SXZB2(i + 1), 4)

                        Next
                    End If

                    For i = 1 To JMK(ij)
                        JMB(ij) = JMB(ij) + 1
                        For J = 1 To 8
                            JMZBA1(JMB(ij), J) = SXZB(ij, i, J)
                        Next
                    Next
                Next
            End If
1002:   Next
        ' SXZB(ij) is rewritten only now because it is read back after each call above as that
        ' call's output.
        JMK(ij) = JMB(ij)

        For k = 1 To JMB(ij)
            For J = 1 To 8
                SXZB(ij, k, J) = JMZBA1(k, J)
            Next
        Next
        SectionWeb0 = True
        Exit Function

' Any runtime error, including an index beyond an array bound, ends here with a message and a
' False result.
err_:   MsgBox("截面四边形区域划分有误？", vbExclamation, "桥梁参数有限元3D建模模块")
    End Function

    ''' <summary>
    ''' Closes an open outline by joining dangling endpoints with new segments, which are appended
    ''' to JiemianTX as XIANSHU rises.
    ''' </summary>
    Sub AddSectionLine(ByRef XIANSHU As Integer, ByRef JiemianTX(,) As Single) '添加截面边线
        Dim i, J, k, M2, j2, M1, k1 As Integer
        Dim x(200), y2(200) As Single, bz(200) As Boolean
        M2 = 0
        ' An endpoint is dangling when no other segment has an endpoint within 0.005 in both x and
        ' y.
        For i = 1 To XIANSHU
            For J = 0 To 1
                For j2 = 1 To XIANSHU
                    If i <> j2 Then
                        For k = 0 To 1
                            If ((Math.Abs(JiemianTX(i, J * 2 + 1) - JiemianTX(j2, k * 2 + 1)) < 0.005) And (Math.Abs(JiemianTX(i, J * 2 + 2) - JiemianTX(j2, k * 2 + 2)) < 0.005)) Then GoTo 2003
                        Next
                    End If
                Next
                M2 = M2 + 1
                x(M2) = JiemianTX(i, J * 2 + 1)
                y2(M2) = JiemianTX(i, J * 2 + 2)
2003:       Next
        Next

        ' The first pass joins dangling points with equal x into vertical segments, using each
        ' point once. Example: points (2,0), (2,3) and (5,1) give (2,0)-(2,3) and leave (5,1).
        M1 = 0
        For k1 = 1 To M2  '寻找不相关的边线
            If bz(k1) = False Then
                For k = 1 To M2
                    If k1 <> k And bz(k) = False Then
                        If (Math.Abs(x(k1) - x(k))) < 0.005 Then
                            M1 = M1 + 1
                            XIANSHU = XIANSHU + 1
                            JiemianTX(XIANSHU, 1) = x(k1)
                            JiemianTX(XIANSHU, 2) = y2(k1)
                            JiemianTX(XIANSHU, 3) = x(k)
                            JiemianTX(XIANSHU, 4) = y2(k)
                            bz(k1) = True
                            bz(k) = True
                            Exit For
                        End If
                    End If
                Next
            End If
        Next

        ' Each point still free is joined to its nearest free point. M1 counts every added
        ' segment, and the routine stops once M1 exceeds M2\2, so M2 = 5 allows at most 2.
        For k1 = 1 To M2
            If bz(k1) = False Then
                x(0) = 100000000.0#
                For k = 1 To M2
                    If (k1 <> k) And (bz(k) = False) Then
                        y2(0) = Distance2D(x(k1), y2(k1), x(k), y2(k))
                        If x(0) > y2(0) Then
                            x(0) = y2(0)
                            j2 = k
                        End If
                    End If
                Next

                M1 = M1 + 1
                If M1 > M2 \ 2 Then
                    Exit Sub
                End If
                XIANSHU = XIANSHU + 1
                JiemianTX(XIANSHU, 1) = x(k1)
                JiemianTX(XIANSHU, 2) = y2(k1)
                JiemianTX(XIANSHU, 3) = x(j2)
                JiemianTX(XIANSHU, 4) = y2(j2)
                bz(k1) = True
                bz(j2) = True
            End If
        Next
    End Sub

    ''' <summary>
    ''' Splits segments spanning two consecutive levels of yfb into three pieces so their joints
    ''' meet neighbouring shorter segments. l1 returns the new count, with the extra pieces
    ''' appended.
    ''' </summary>
    Sub Line_1_3(ByRef l1 As Integer, ByVal k3 As Integer, ByVal yfb() As Single, ByRef JiemianTX2(,) As Single)   ''求出1>->的节点数据
        Dim A, J, k, n As Integer
        Dim x_min(1) As Single, y_min(1) As Single, JD_b(2) As Single
        ' Fewer than three levels leave no inner level pair, so nothing changes.
        If k3 < 3 Then Exit Sub

        n = l1
        For A = 1 To l1
            For J = 2 To k3 - 1
                ' A segment qualifies when yfb(J-1) and yfb(J) both lie between its end heights,
                ' ends included.
                If (JiemianTX2(A, 4) - yfb(J - 1)) * (JiemianTX2(A, 2) - yfb(J - 1)) <= 0 And (JiemianTX2(A, 4) - yfb(J)) * (JiemianTX2(A, 2) - yfb(J)) <= 0 Then
                    ' x_min(0), y_min(0) is the higher endpoint. JD_b(0) is the segment's height
                    ' less 0.005, so the segment itself fails the shorter-than test below.
                    If JiemianTX2(A, 2) > JiemianTX2(A, 4) Then
                        x_min(0) = JiemianTX2(A, 1)
                        y_min(0) = JiemianTX2(A, 2)
                        x_min(1) = JiemianTX2(A, 3)
                        y_min(1) = JiemianTX2(A, 4)
                    Else
                        x_min(0) = JiemianTX2(A, 3)
                        y_min(0) = JiemianTX2(A, 4)
                        x_min(1) = JiemianTX2(A, 1)
                        y_min(1) = JiemianTX2(A, 2)
                    End If
                    JD_b(0) = y_min(0) - y_min(1) - 0.005
                    ' JD_b(1) is the lower end of the first shorter segment crossing yfb(J-1).
                    ' JD_b(2) is the upper end of the first shorter segment crossing yfb(J).
                    For k = 1 To l1
                        If (JiemianTX2(k, 4) - yfb(J - 1)) * (JiemianTX2(k, 2) - yfb(J - 1)) <= 0 And (Math.Abs(JiemianTX2(k, 4) - JiemianTX2(k, 2)) < JD_b(0)) Then
                            If JiemianTX2(k, 4) < JiemianTX2(k, 2) Then
                                JD_b(1) = JiemianTX2(k, 4)
                            Else
                                JD_b(1) = JiemianTX2(k, 2)
                            End If
                            Exit For
                        End If
                    Next
                    For k = 1 To l1
                        If (JiemianTX2(k, 4) - yfb(J)) * (JiemianTX2(k, 2) - yfb(J)) <= 0 And Math.Abs(JiemianTX2(k, 4) - JiemianTX2(k, 2)) < JD_b(0) Then
                            If JiemianTX2(k, 4) > JiemianTX2(k, 2) Then
                                JD_b(2) = JiemianTX2(k, 4)
                            Else
                                JD_b(2) = JiemianTX2(k, 2)
                            End If
                            Exit For
                        End If
                    Next
                    '求出第一个点（x1,y1)
                    JiemianTX2(A, 1) = x_min(0)
                    JiemianTX2(A, 2) = y_min(0)
                    JiemianTX2(A, 3) = x_min(0) + (x_min(1) - x_min(0)) / (y_min(1) - y_min(0)) * (JD_b(1) - y_min(0))
                    JiemianTX2(A, 4) = JD_b(1)
                    n = n + 1
                    JiemianTX2(n, 1) = JiemianTX2(A, 3)
                    JiemianTX2(n, 2) = JiemianTX2(A, 4)
                    JiemianTX2(n, 3) = x_min(0) + (x_min(1) - x_min(0)) / (y_min(1) - y_min(0)) * (JD_b(2) - y_min(0))
                    JiemianTX2(n, 4) = JD_b(2)
                    n = n + 1
                    JiemianTX2(n, 1) = JiemianTX2(n - 1, 3)
                    JiemianTX2(n, 2) = JiemianTX2(n - 1, 4)
                    JiemianTX2(n, 3) = x_min(1)
                    JiemianTX2(n, 4) = y_min(1)
                End If
            Next
        Next
        l1 = n
    End Sub

    ''' <summary>
    ''' Returns True once (X, Y) matches a corner of elements 1 to K4 of section ij within 0.005 in
    ''' both coordinates. It returns False otherwise, including when K4 is 0.
    ''' </summary>
    Function CheckSBX(ByVal X As Single, ByVal Y As Single, ByVal ij As Integer, ByVal K4 As Integer, ByVal SXZB(,,) As Single) As Boolean
        Dim J, k As Integer
        CheckSBX = True
        For J = 1 To K4
            ' k walks the x index of each corner pair: 1, 3, 5, 7.
            For k = 1 To 7 Step 2
                If (Math.Abs(SXZB(ij, J, k) - X) < 0.005) And (Math.Abs(SXZB(ij, J, k + 1) - Y) < 0.005) Then
                    Exit Function
                End If
            Next
        Next
        CheckSBX = False
    End Function
End Module
