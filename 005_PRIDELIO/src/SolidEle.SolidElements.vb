' Converts a list of linear members into shell or solid finite elements and their node
' coordinates, working through shared module-level arrays. For each active member, cross-section
' corner points are deduplicated. Node layers are then placed at the member ends, or as one planar
' layer when both end ids match, and quads or hexahedra are wired between them; SolEleSet2 and
' SolEleSetXL take over the span. Afterwards nodes at shared member ends are merged, tie segments
' are built between repeated members above JED, nodes flagged -4 in JLBRB are resolved, truss
' elements are added and the element arrays are trimmed. MSZB records the first and last node of
' each member end's layer and is what the merge helpers read.
Option Strict Off
Option Explicit On

Imports System.Math

Partial Module SolidEle

    ''' <summary>
    ''' XYZ_Ele counts on entry only size the buffers and are then reset to -1. On return Shell,
    ''' Solid, ShellGN and SolidGN hold the last used index, so each is one less than the count, or
    ''' -1 when none exist.
    ''' </summary>
    Public Function SolEleSet(ByRef XYZ_Ele As XYZ_Element) As Boolean
        ' The handler sits after Return True, so only a raised error reaches it. It shows a
        ' message and the function ends unassigned, returning False, as every early Exit Function
        ' does.
        On Error GoTo Err2
        Dim AngleA, HengGeBanPoM, L1, L2, L3, dx, ZidingyiX, ZidingyiY As Double
        Dim Qx, Qy, QW, x1, y1, dy5, ACZJ, WZY, dlta1, dlta2, DXRL As Double
        Dim Linear_Number, M, JMC, JieDo1, JSDYJDSL, NODLJ0, BX As Integer
        Dim JKD, JKD2, JMS, EleNo, NODLJ, NSLJ, NDQ, NodeNumber1 As Integer
        Dim QMXZ1, QMXLJR, QMXDCM As Integer
        Dim I, J, K, J1, t, t1, ti, jt, tt, n, KD, jx, ir, W As Integer
        Dim ND4, ND4CEK, ND4DQ, ND4TD, ND4B1, JD1, JD2, ThiskJdo, CurrentKNo As Integer
        Dim JMLED, QMXDY As Boolean
        Dim MSZB(,,) As Integer
        Dim NodeMerged(,) As Boolean
        Dim ZBLM(,) As Integer
        Dim dblSXZY(,) As Double, dblSXZY2(,) As Double
        Dim JLBZY() As Integer, JMQX() As Integer
        Dim JMSD() As Double, JMSD2() As Double

        If SolEleRedim(XYZ_Ele) = False Then
            Exit Function
        End If
        ' JKD is the total member count: members 1..JED come first, then the rest. JMS allows 12
        ' nodes per entry-time shell or solid, plus two spare elements' worth, one per truss and
        ' slot 0. For example, 10 shells, 20 solids and 5 trusses give 32*12+5+1 = 390.
        JKD = JED + FJED
        JKD2 = 12
        JMS = (XYZ_Ele.Shell + XYZ_Ele.Solid + 2) * JKD2 + XYZ_Ele.Truss + 1
        ReDim Xyz(JMS, 2)
        ReDim JLBRB(JMS)
        ' MSZB(member, end, 0/1) holds the first and last node number of the layer at end 0 or 1.
        ' A pair of zeros marks an end that reuses the previous member's layer.
        ReDim MSZB(JKD, 1, 1)
        If IniPingQuXiax() = False Then
            Exit Function
        End If
        ' Counters start at -1 so the first increment gives index 0. The group start values stored
        ' below depend on this.
        XYZ_Ele.Shell = -1
        XYZ_Ele.Solid = -1
        XYZ_Ele.ShellGN = -1
        XYZ_Ele.SolidGN = -1
        XYZ_Ele.Beam = -1
        XYZ_Ele.BeamGN = -1
        XYZ_Ele.BeamCJN = -1
        NodeNumber = 0
        ' NODLJ, NSLJ and NDQ carry the previous member's final node count, layer size and cell
        ' count into the layer-sharing test at end 1.
        NODLJ = 0
        NSLJ = 0
        NDQ = 0
        For Linear_Number = 1 To JKD
            ' Only members whose JEOR column 6 is 1 to 4 are converted. Others still update the
            ' carry-over values at the bottom of the loop, with JieDo1 and JMK(0) left from the
            ' last converted member.
            If JEOR(Linear_Number, 6) > 0 And JEOR(Linear_Number, 6) < 5 Then
                dlta1 = Distance2D(SXZ(Linear_Number, 1), SXZ(Linear_Number, 3), SXZ(Linear_Number, 5), SXZ(Linear_Number, 7))
                ' A member shorter than 0.001 ends the conversion, and False is returned.
                If dlta1 < 0.001 Then
                    MsgBox(Linear_Number & "单元长度小于1mm错！请检查输入数据。", MsgBoxStyle.OkOnly, "控制参数转换有限元模型模块")
                    Exit Function
                End If

                ' A member matching the previous one in JEOR columns 3, 4 and 6, with a length
                ' equal to L1 within 0.009, jumps to label 100 and reuses the previous section
                ' data, JMC and M. The tests below send it to label 10 for a full recompute. That
                ' happens when this member or a neighbour has a nonzero QMXHLJM or FQMXDYXXI
                ' entry, or when the FQMXDYXXD pairs differ by more than 0.009.
                If JEOR(Linear_Number, 3) = JEOR(Linear_Number - 1, 3) And JEOR(Linear_Number, 4) = JEOR(Linear_Number - 1, 4) And JEOR(Linear_Number, 6) = JEOR(Linear_Number - 1, 6) Then
                    dlta1 = Distance2D(SXZ(Linear_Number, 1), SXZ(Linear_Number, 3), SXZ(Linear_Number, 5), SXZ(Linear_Number, 7))
                    If Linear_Number <= JED Then
                        If Abs(QMXHLJM(Linear_Number, 0)) > 0 OrElse Abs(QMXHLJM(Linear_Number - 1, 0)) > 0 OrElse (Linear_Number < JED AndAlso Abs(QMXHLJM(Linear_Number + 1, 0)) > 0) Then GoTo 10
                    Else
                        If FQMXDYXXI(Linear_Number - JED, 2) > 0 OrElse FQMXDYXXI(Linear_Number - JED - 1, 2) > 0 OrElse (Linear_Number < JED + FJED AndAlso FQMXDYXXI(Linear_Number - JED + 1, 2) > 0) Then GoTo 10
                        If Abs(FQMXDYXXD(Linear_Number - JED, 1) - FQMXDYXXD(Linear_Number - JED, 2)) > 0.009 Then GoTo 10
                        If Abs(FQMXDYXXD(Linear_Number - JED - 1, 1) - FQMXDYXXD(Linear_Number - JED - 1, 2)) > 0.009 Then GoTo 10
                        If Abs(FQMXDYXXD(Linear_Number - JED - 1, 1) - FQMXDYXXD(Linear_Number - JED, 2)) > 0.009 Then GoTo 10
                    End If
                    If Abs(dlta1 - L1) < 0.009 Then GoTo 100
10:
                End If
                ' Members above JED whose two end ids coincide get a single section (M = 0) and
                ' one segment. All others load two sections, one per end, through ElementWeb, and
                ' only these refresh L1.
                If JEOR(Linear_Number, 1) = JEOR(Linear_Number, 2) And Linear_Number > JED Then
                    SetHenggebanWeb(Linear_Number, JKD)
                    JMC = 1
                    M = 0
                Else
                    M = 1
                    If ElementWeb(Linear_Number) = False Then Exit Function
                    If JEOR(Linear_Number, 1) <> JEOR(Linear_Number, 2) Then
                        L1 = dlta1
                        dx = dlta1 / SXZB(0, 0, 0)
                        ' JMC is the segment count: the length in units of SXZB(0,0,0), divided by
                        ' SHITIDYCD. Adding 0.4 before CInt pushes most fractions up, so 2.3
                        ' becomes CInt(2.7) = 3, while 2.05 gives CInt(2.45) = 2.
                        JMC = CInt(dx / SHITIDYCD + 0.4)
                        If JMC < 1 Then JMC = 1
                        ' Interior members 2..JED-1 whose JEOR column 6 exceeds that of a positive
                        ' neighbour get at least two segments.
                        If Linear_Number > 1 And Linear_Number < JED Then
                            If (JEOR(Linear_Number, 6) > JEOR(Linear_Number - 1, 6) And JEOR(Linear_Number - 1, 6) > 0) Or (JEOR(Linear_Number, 6) > JEOR(Linear_Number + 1, 6) And JEOR(Linear_Number + 1, 6) > 0) Then
                                If JMC < 2 Then JMC = 2
                            End If
                        End If
                    End If
                    If JMC < 1 Then JMC = 1
                    ' Single-segment members up to JED are forced to two segments in one case.
                    ' That is when the QMXHLJM entry of this or the next member leads, through
                    ' LeiJi, to an SSC row-3 value above -9.
                    If JMC < 2 Then
                        If Linear_Number <= JED Then
                            QMXZ1 = Abs(QMXHLJM(Linear_Number, 0))
                            If QMXZ1 > 0 Then
                                t = LeiJi(QMXZ1, JVS) + 2
                                If SSC(3, t) > -9.0# And JMC < 2 Then JMC = 2
                            End If
                        End If
                        If Linear_Number < JED Then
                            QMXZ1 = Abs(QMXHLJM(Linear_Number + 1, 0))
                            If QMXZ1 > 0 Then
                                t = LeiJi(QMXZ1, JVS) + 2
                                If SSC(3, t) > -9.0# And JMC < 2 Then JMC = 2
                            End If
                        End If
                    End If
                End If

100:
                ' And binds tighter than Or, so this reads ZBJIEMIANYN Or (ends equal And member
                ' above JED); later tests use the same grouping. Shells use two corners per cell
                ' (NODLJ0 = 1), except in the equal-end case, which uses four like solids.
                If ZBJIEMIANYN Or JEOR(Linear_Number, 1) = JEOR(Linear_Number, 2) And Linear_Number > JED Then
                    If JEOR(Linear_Number, 1) = JEOR(Linear_Number, 2) Then
                        NODLJ0 = 3
                    Else
                        NODLJ0 = 1
                    End If
                    ' Each converted member opens a group whose start index is stored now and
                    ' turned into a count once its elements are added. E and SE are SEG column 2
                    ' scaled by 1000 and 400, with fixed values 0.2 and 0.00001 for the last two
                    ' properties.
                    XYZ_Ele.ShellGN = XYZ_Ele.ShellGN + 1
                    XYZ_Ele.ShellGroup(XYZ_Ele.ShellGN) = XYZ_Ele.Shell
                    XYZ_Ele.ShellGroupE(XYZ_Ele.ShellGN) = SEG(JEOR(Linear_Number, 5), 2) * 1000
                    XYZ_Ele.ShellGroupSE(XYZ_Ele.ShellGN) = SEG(JEOR(Linear_Number, 5), 2) * 400
                    XYZ_Ele.ShellGroupD(XYZ_Ele.ShellGN) = SEG(JEOR(Linear_Number, 5), 3)
                    XYZ_Ele.ShellGroupPR(XYZ_Ele.ShellGN) = 0.2
                    XYZ_Ele.ShellGroupTE(XYZ_Ele.ShellGN) = 0.00001
                Else
                    NODLJ0 = 3
                    XYZ_Ele.SolidGN = XYZ_Ele.SolidGN + 1
                    XYZ_Ele.SolidGroup(XYZ_Ele.SolidGN) = XYZ_Ele.Solid
                    XYZ_Ele.SolidGroupE(XYZ_Ele.SolidGN) = SEG(JEOR(Linear_Number, 5), 2) * 1000
                    XYZ_Ele.SolidGroupSE(XYZ_Ele.SolidGN) = SEG(JEOR(Linear_Number, 5), 2) * 400
                    XYZ_Ele.SolidGroupD(XYZ_Ele.SolidGN) = SEG(JEOR(Linear_Number, 5), 3)
                    XYZ_Ele.SolidGroupPR(XYZ_Ele.SolidGN) = 0.2
                    XYZ_Ele.SolidGroupTE(XYZ_Ele.SolidGN) = 0.00001
                End If
                ' The buffers hold four corners per cell for every cell plus one. ZBLM maps a cell
                ' and corner to a deduplicated point index.
                BX = 4 * NODLJ0 * (JMK(0) + 1)
                ReDim dblSXZY(1, BX)
                ReDim dblSXZY2(1, BX)
                ReDim JLBZY(BX)
                ReDim ZBLM(2 * (JMK(0) + 1), NODLJ0)
                ' Cell corners are merged when both coordinates agree within 0.009, so two quads
                ' sharing an edge give six points, not eight. Only the last section (J = M) fills
                ' ZBLM, so both end sections must have the same cell layout. JieDo1 ends as the
                ' point count of that section.
                For J = 0 To M
                    JieDo1 = 0
                    JSDYJDSL = 0
                    For I = 1 To JMK(J)
                        For ND4CEK = 0 To NODLJ0
                            For t1 = 1 To JieDo1
                                ' On a match the GoTo leaves t1 at the matching index, so ZBLM
                                ' points at the existing point.
                                If Abs(dblSXZY(J, t1) - SXZB(J, I, 2 * ND4CEK + 1)) < 0.009 And Abs(dblSXZY2(J, t1) - SXZB(J, I, 2 * ND4CEK + 2)) < 0.009 Then
                                    GoTo SkipNew1
                                End If
                            Next
                            JieDo1 = JieDo1 + 1
                            dblSXZY(J, JieDo1) = SXZB(J, I, 2 * ND4CEK + 1)
                            dblSXZY2(J, JieDo1) = SXZB(J, I, 2 * ND4CEK + 2)
                            t1 = JieDo1
SkipNew1:
                            If J = M Then
                                If ND4CEK = 0 Then JSDYJDSL = JSDYJDSL + 1
                                ZBLM(JSDYJDSL, ND4CEK) = t1
                            End If
                        Next
                    Next
                Next
                ' For equal end ids the section is laid out flat. Each point is offset from the
                ' member start at 90 degrees to the member, since AngleA adds pi_2, with its
                ' height taken relative to LiMianZuoBiao_Z. Both MSZB ends then name this single
                ' layer. Setting ZBJIEMIANYN here also sends every later member down the shell
                ' path.
                If JEOR(Linear_Number, 1) = JEOR(Linear_Number, 2) And Linear_Number > JED Then
                    ZBJIEMIANYN = True
                    AngleA = Angle_p1_p2(SXZ(Linear_Number, 1), SXZ(Linear_Number, 3), SXZ(Linear_Number, 5), SXZ(Linear_Number, 7)) + pi_2
                    For I = 1 To JieDo1
                        x1 = SXZ(Linear_Number, 1) + dblSXZY2(0, I) * Cos(AngleA)
                        ACZJ = dblSXZY(0, I)
                        y1 = SXZ(Linear_Number, 3) + dblSXZY2(0, I) * Sin(AngleA) - LiMianZuoBiao_Z(LXJH, x1)
                        XYZLXKJZBPYJS(x1, ACZJ, Qx, Qy, QW, dx)
                        NodeNumber = NodeNumber + 1
                        Xyz(NodeNumber, 0) = Qx
                        Xyz(NodeNumber, 1) = Qy
                        Xyz(NodeNumber, 2) = QW + y1
                        JLBZY(I) = NodeNumber
                    Next
                    For I = 1 To JMK(0)
                        EleNo = XYZ_Ele.Shell + I
                        ' Column 0 of ShellN4 stores a scaled integer. Here it is the member
                        ' length times 1000; in the two-end case it is SXZB(1,I,0) times 1000.
                        XYZ_Ele.ShellN4(EleNo, 0) = CInt(dlta1 * 1000)
                        For t1 = 1 To 4
                            XYZ_Ele.ShellN4(EleNo, t1) = JLBZY(ZBLM(I, t1 - 1))
                        Next
                    Next
                    MSZB(Linear_Number, 0, 0) = NodeNumber - JieDo1 + 1
                    MSZB(Linear_Number, 0, 1) = NodeNumber
                    MSZB(Linear_Number, 1, 0) = MSZB(Linear_Number, 0, 0)
                    MSZB(Linear_Number, 1, 1) = MSZB(Linear_Number, 0, 1)
                Else
                    For J = 1 To 2
                        ' For members above JED, the end layer is placed from ZidingyiX and
                        ' ZidingyiY along AngleA, as read after Set_Alpha. Offsets are divided by
                        ' Cos(HengGeBanPoM), which is reset to 0 first so that an untouched value
                        ' leaves them unscaled.
                        If Linear_Number > JED Then
                            JMLED = False
                            HengGeBanPoM = 0
                            If QMXDYTRUE(JEOR(Linear_Number, J), QMXLJR, QMXDCM) = True Then
                                JMLED = True
                                QMXDY = True
                            Else
                                QMXDY = False
                                If FQMXDYTRUES(Linear_Number, J, QMXLJR) = True Then JMLED = True
                            End If
                            AngleA = Set_Alpha(HengGeBanPoM, ZidingyiX, ZidingyiY, JMLED, QMXDY, Linear_Number, J - 1, QMXLJR)
                        End If
                        ' L3 and L2 compare 0.85 times the extent between SXZ columns 1,3 and 2,4
                        ' with that between 5,7 and 6,8. The 0.009 taken from L2 lets equal
                        ' extents pass: 10 and 10 give 8.5 > 8.491.
                        L3 = 0.85 * Distance2D(SXZ(Linear_Number, 1), SXZ(Linear_Number, 3), SXZ(Linear_Number, 2), SXZ(Linear_Number, 4))
                        L2 = 0.85 * Distance2D(SXZ(Linear_Number, 5), SXZ(Linear_Number, 7), SXZ(Linear_Number, 6), SXZ(Linear_Number, 8)) - 0.009
                        ' End 1 reuses the previous member's last layer, numbered NODLJ - NSLJ +
                        ' I, under several conditions. The end ids and JEOR columns 3/4 must link,
                        ' the cell counts match, end coordinates coincide within 0.009, the
                        ' previous member be active and L3 > L2. MSZB end 0 is then set to 0, 0.
                        If J = 1 And JEOR(Linear_Number, 1) = JEOR(Linear_Number - 1, 2) And NDQ = JMK(0) And JEOR(Linear_Number, 3) = JEOR(Linear_Number - 1, 4) And Abs(SXZ(Linear_Number, 1) - SXZ(Linear_Number - 1, 5)) < 0.009 And Abs(SXZ(Linear_Number, 3) - SXZ(Linear_Number - 1, 7)) < 0.009 And JEOR(Linear_Number - 1, 6) > 0 And L3 > L2 Then
                            For I = 1 To JieDo1
                                JLBZY(I) = NODLJ - NSLJ + I
                                If JLBRB(JLBZY(I)) = -4 Then JLBRB(NODLJ + I) = -4
                            Next
                            MSZB(Linear_Number, J - 1, 0) = 0
                            MSZB(Linear_Number, J - 1, 1) = 0
                        Else
                            For I = 1 To JieDo1
                                ' Members up to JED take x from SXZ column 1 or 5 for end 1 or 2.
                                ' They use the section coordinates directly as ACZJ and height.
                                If Linear_Number <= JED Then
                                    x1 = SXZ(Linear_Number, 4 * (J - 1) + 1)
                                    ACZJ = dblSXZY(J - 1, I)
                                    y1 = dblSXZY2(J - 1, I)
                                Else
                                    x1 = ZidingyiX + dblSXZY2(J - 1, I) * Cos(AngleA) / Cos(HengGeBanPoM)
                                    ACZJ = dblSXZY(J - 1, I)
                                    y1 = ZidingyiY + dblSXZY2(J - 1, I) * Sin(AngleA) / Cos(HengGeBanPoM) - LiMianZuoBiao_Z(LXJH, x1)
                                End If
                                XYZLXKJZBPYJS(x1, ACZJ, Qx, Qy, QW, dx)
                                NodeNumber = NodeNumber + 1
                                Xyz(NodeNumber, 0) = Qx
                                Xyz(NodeNumber, 1) = Qy
                                Xyz(NodeNumber, 2) = QW + y1
                                JLBZY(I) = NodeNumber
                                ' A node is flagged -4 when JMLED and QMXDY both hold and its
                                ' height lies between an SXZ difference taken from row QMXLJR and
                                ' 0.009. Flagged nodes are settled after AddChiBan.
                                If (JMLED And QMXDY) AndAlso (y1 < 0.009 And y1 > SXZ(QMXLJR, 4 * (J - 1) + 4) - SXZ(QMXLJR, 4 * (QMXDCM - 1) + 3) - 0.009) Then JLBRB(NodeNumber) = -4
                            Next
                            ' Only end 0 is written here. End 1 is written after SolEleSet2 has
                            ' added its nodes.
                            If J = 1 Then
                                MSZB(Linear_Number, J - 1, 0) = NodeNumber - JieDo1 + 1
                                MSZB(Linear_Number, J - 1, 1) = NodeNumber
                            End If
                        End If
                        ' Shells join one cell edge per end: nodes 1 and 2 from end 1, then 4 and
                        ' 3 from end 2, so the quad runs around its boundary. Solids take the
                        ' corners reversed (3 - K), with end 1 in slots 0-3 and end 2 in slots
                        ' 4-7.
                        For I = 1 To JMK(0)
                            If ZBJIEMIANYN = True Then
                                EleNo = XYZ_Ele.Shell + I
                                If J = 1 Then
                                    XYZ_Ele.ShellN4(EleNo, 0) = CInt(SXZB(1, I, 0) * 1000)
                                    XYZ_Ele.ShellN4(EleNo, 1) = JLBZY(ZBLM(I, 0))
                                    XYZ_Ele.ShellN4(EleNo, 2) = JLBZY(ZBLM(I, 1))
                                End If
                                If J = 2 Then
                                    XYZ_Ele.ShellN4(EleNo, 4) = JLBZY(ZBLM(I, 0))
                                    XYZ_Ele.ShellN4(EleNo, 3) = JLBZY(ZBLM(I, 1))
                                End If
                            Else
                                EleNo = XYZ_Ele.Solid + I
                                For K = 0 To 3
                                    If J = 1 Then XYZ_Ele.SolidN8(EleNo, K) = JLBZY(ZBLM(I, 3 - K))
                                    If J = 2 Then XYZ_Ele.SolidN8(EleNo, 4 + K) = JLBZY(ZBLM(I, 3 - K))
                                Next K
                            End If
                        Next
                    Next J
                End If
                ' Any element with two equal node numbers aborts with a message and returns False.
                ' Counts advance by JMK(0) only after the check passes.
                If ZBJIEMIANYN = True Or JEOR(Linear_Number, 1) = JEOR(Linear_Number, 2) And Linear_Number > JED Then
                    For I = 1 To JMK(0)
                        For J = 1 To 3
                            For K = J + 1 To 4
                                If XYZ_Ele.ShellN4(XYZ_Ele.Shell + I, J) = XYZ_Ele.ShellN4(XYZ_Ele.Shell + I, K) Then
                                    MsgBox(Linear_Number & "单元转换为板壳单元时空间节点号重合错！请检查输入数据。", MsgBoxStyle.OkOnly, "控制参数转换有限元模型模块")
                                    Exit Function
                                End If
                            Next K
                        Next J
                    Next I
                    XYZ_Ele.Shell = XYZ_Ele.Shell + JMK(0)
                Else
                    For I = 1 To JMK(0)
                        For J = 0 To 6
                            For K = J + 1 To 7
                                If XYZ_Ele.SolidN8(XYZ_Ele.Solid + I, J) = XYZ_Ele.SolidN8(XYZ_Ele.Solid + I, K) Then
                                    MsgBox(Linear_Number & "单元转换为实体单元时空间节点号重合错！请检查输入数据。", MsgBoxStyle.OkOnly, "控制参数转换有限元模型模块")
                                    Exit Function
                                End If
                            Next K
                        Next J
                    Next I
                    XYZ_Ele.Solid = XYZ_Ele.Solid + JMK(0)
                End If
                ' NodeNumber1 keeps the node count before SolEleSet2. The ranges below treat the
                ' two JieDo1 blocks before it as the end-1 and end-2 layers of this pass. The
                ' end-2 flag of -1 is moved onto the last JieDo1 nodes created.
                If JEOR(Linear_Number, 1) <> JEOR(Linear_Number, 2) Then
                    NodeNumber1 = NodeNumber
                    SolEleSet2(Linear_Number, JMC, JieDo1, XYZ_Ele)
                    If TRUEYUESHU(Linear_Number, 1) = True Then
                        For I = NodeNumber1 - 2 * JieDo1 + 1 To NodeNumber1 - JieDo1
                            JLBRB(I) = -1
                        Next
                    End If
                    If TRUEYUESHU(Linear_Number, 2) = True Then
                        For I = NodeNumber1 - JieDo1 + 1 To NodeNumber1
                            If JLBRB(I) = -1 Then JLBRB(I) = 0
                        Next
                        For I = NodeNumber - JieDo1 + 1 To NodeNumber
                            JLBRB(I) = -1
                        Next
                    End If
                End If
                ' End 1 of MSZB is set to the last JieDo1 nodes created for this member.
                MSZB(Linear_Number, 1, 0) = NodeNumber - JieDo1 + 1
                MSZB(Linear_Number, 1, 1) = NodeNumber
                If ZBJIEMIANYN = True Or JEOR(Linear_Number, 1) = JEOR(Linear_Number, 2) And Linear_Number > JED Then
                    ' The group entry changes from a start index to an element count. For example,
                    ' a start of 39 with Shell now 63 gives 24.
                    XYZ_Ele.ShellGroup(XYZ_Ele.ShellGN) = XYZ_Ele.Shell - XYZ_Ele.ShellGroup(XYZ_Ele.ShellGN)
                    If Linear_Number <= JED Then
                        XYZ_Ele.ShellGroupS(XYZ_Ele.ShellGN) = Linear_Number & "号桥面系线性单元组板壳单元数：" & CStr(XYZ_Ele.ShellGroup(XYZ_Ele.ShellGN))
                    Else
                        XYZ_Ele.ShellGroupS(XYZ_Ele.ShellGN) = Linear_Number - JED & "号非桥面系线性单元组板壳单元数：" & CStr(XYZ_Ele.ShellGroup(XYZ_Ele.ShellGN))
                    End If
                Else
                    XYZ_Ele.SolidGroup(XYZ_Ele.SolidGN) = XYZ_Ele.Solid - XYZ_Ele.SolidGroup(XYZ_Ele.SolidGN)
                    If Linear_Number <= JED Then
                        XYZ_Ele.SolidGroupS(XYZ_Ele.SolidGN) = Linear_Number & "号桥面系线性单元组实体单元数：" & CStr(XYZ_Ele.SolidGroup(XYZ_Ele.SolidGN))
                    Else
                        XYZ_Ele.SolidGroupS(XYZ_Ele.SolidGN) = Linear_Number - JED & "号非桥面系线性单元组实体单元数：" & CStr(XYZ_Ele.SolidGroup(XYZ_Ele.SolidGN))
                    End If
                End If
                SolEleSetXL(Linear_Number, XYZ_Ele, MSZB)
            End If
            ' NodeQMX marks the last node of members up to JED, and later node searches begin
            ' after it.
            If Linear_Number = JED Then
                NodeQMX = NodeNumber
            End If
            NODLJ = NodeNumber
            NSLJ = JieDo1
            NDQ = JMK(0)
        Next
        ' NodeStructure keeps the pre-merge node count so that slots freed by merging can be
        ' cleared.
        NodeStructure = NodeNumber
        ReDim NodeMerged(JKD, 1)
        ' Every pair of active members sharing an end id is merged. NodeMerged stops the same end
        ' of the later member from being merged twice.
        For I = 1 To JKD
            If JEOR(I, 6) > 0 Then
                For J = I + 1 To JKD
                    If JEOR(J, 6) > 0 Then
                        For t1 = 1 To 2
                            For J1 = 1 To 2
                                If JEOR(I, t1) = JEOR(J, J1) And NodeMerged(J, J1 - 1) = False Then
                                    HeBingNode(I, t1, J, J1, XYZ_Ele, MSZB, NodeMerged)
                                End If
                            Next
                        Next
                    End If
                Next
            End If
        Next
        If NodeStructure > NodeNumber Then
            For I = NodeNumber + 1 To NodeStructure
                JLBRB(I) = 0
            Next
        End If
        ' The -4 flag is dropped on nodes up to the last node of member 1's end-0 layer and on
        ' member JED's end-1 layer. This keeps the final -4 pass from touching them.
        For I = 1 To MSZB(1, 0, 1)
            If JLBRB(I) = -4 Then JLBRB(I) = 0
        Next
        For I = MSZB(JED, 1, 0) To MSZB(JED, 1, 1)
            If JLBRB(I) = -4 Then JLBRB(I) = 0
        Next
        NodeStructure = NodeNumber
        col1 = 0
        Nmax = 0
        ' Each active member above JED with an FQMXDYXXI count above 1 and a nonzero column 2 gets
        ' tie segments filling the gaps between its repeats. Only J = 1 runs.
        For I = JED + 1 To JED + FJED
            For J = 1 To 1
                If JEOR(I, 6) > 0 And FQMXDYXXI(I - JED, 1) > 1 And FQMXDYXXI(I - JED, J + 1) > 0 Then
                    ND4 = FQMXDYXXI(I - JED, J + 1)
                    ' SectionWeb0(0) fills SXZB slot 0, which is copied into slot 1 before
                    ' SectionWeb2(I) runs. dlta1 is the section width and L1 the extent between
                    ' SXZ columns 1,3 and 2,4.
                    DrawDXF.lgxHDM(ND4, 1, 0, 0.0, 1)
                    ReDim SXZB(1, XIANSHU * 8, 8)
                    col1 = 1
                    SectionWeb0(0)
                    For K = 1 To JMK(0)
                        For tt = 1 To 8
                            SXZB(1, K, tt) = SXZB(0, K, tt)
                        Next tt
                    Next K
                    JMK(1) = JMK(0)
                    SectionWeb2(I)
                    dlta1 = DrawDXF.JieMianKuanDu(I, J, 1, 1, dx)
                    L1 = Distance2D(SXZ(I, 1), SXZ(I, 3), SXZ(I, 2), SXZ(I, 4))
                    ' tt is the segment count per gap: twice the clear gap over L1, plus two.
                    ' Spacing 5, width 1 and L1 = 2 give CInt(2*(2+1)) = 6.
                    tt = CInt(2 * ((FQMXDYXXD(I - JED, J) - dlta1) / L1 + 1))
                    If ZBJIEMIANYN = True Then
                        NODLJ0 = 1
                        XYZ_Ele.ShellGN = XYZ_Ele.ShellGN + 1
                        XYZ_Ele.ShellGroup(XYZ_Ele.ShellGN) = tt * JMK(0)
                        XYZ_Ele.ShellGroupE(XYZ_Ele.ShellGN) = SEG(JEOR(I, 5), 2) * 1000
                        XYZ_Ele.ShellGroupSE(XYZ_Ele.ShellGN) = SEG(JEOR(I, 5), 2) * 400
                        XYZ_Ele.ShellGroupD(XYZ_Ele.ShellGN) = SEG(JEOR(I, 5), 3)
                        XYZ_Ele.ShellGroupPR(XYZ_Ele.ShellGN) = 0.2
                        XYZ_Ele.ShellGroupTE(XYZ_Ele.ShellGN) = 0.00001
                        XYZ_Ele.ShellGroupS(XYZ_Ele.ShellGN) = I - JED & "号非桥面系单元之间系梁线性单元组板壳单元数：" & tt * JMK(0)
                    Else
                        NODLJ0 = 3
                        XYZ_Ele.SolidGN = XYZ_Ele.SolidGN + 1
                        XYZ_Ele.SolidGroup(XYZ_Ele.SolidGN) = tt * JMK(0)
                        XYZ_Ele.SolidGroupE(XYZ_Ele.SolidGN) = SEG(JEOR(I, 5), 2) * 1000
                        XYZ_Ele.SolidGroupSE(XYZ_Ele.SolidGN) = SEG(JEOR(I, 5), 2) * 400
                        XYZ_Ele.SolidGroupD(XYZ_Ele.SolidGN) = SEG(JEOR(I, 5), 3)
                        XYZ_Ele.SolidGroupPR(XYZ_Ele.SolidGN) = 0.2
                        XYZ_Ele.SolidGroupTE(XYZ_Ele.SolidGN) = 0.00001
                        XYZ_Ele.SolidGroupS(XYZ_Ele.SolidGN) = I - JED & "号非桥面系单元之间系梁线性单元组实体单元数：" & tt * JMK(0)
                    End If
                    BX = 4 * NODLJ0 * (JMK(0) + 1)

                    ' This is the same corner deduplication as above, over section 0, with
                    ' CurrentKNo counting cells.
                    ReDim ZBLM(BX, NODLJ0)
                    ReDim JMQX(BX)
                    ReDim JMSD(BX)
                    ReDim JMSD2(BX)
                    ThiskJdo = 0
                    CurrentKNo = 0
                    For W = 1 To JMK(0)
                        For ND4CEK = 0 To NODLJ0
                            For t1 = 1 To ThiskJdo
                                If Abs(JMSD(t1) - SXZB(0, W, 2 * ND4CEK + 1)) < 0.009 And Abs(JMSD2(t1) - SXZB(0, W, 2 * ND4CEK + 2)) < 0.009 Then GoTo SkipNew2
                            Next
                            ThiskJdo = ThiskJdo + 1
                            JMSD(ThiskJdo) = SXZB(0, W, 2 * ND4CEK + 1)
                            JMSD2(ThiskJdo) = SXZB(0, W, 2 * ND4CEK + 2)
                            t1 = ThiskJdo
SkipNew2:
                            If ND4CEK = 0 Then CurrentKNo = CurrentKNo + 1
                            ZBLM(CurrentKNo, ND4CEK) = t1
                        Next
                    Next
                    ' x1 is the midpoint of SXZ columns 1 and 2. dx is half a segment because each
                    ' segment has three node layers: a gap of 4 with tt = 6 gives dx = 0.333. dy5
                    ' is the higher of SXZ columns 3 and 4, measured from LiMianZuoBiao_Z.
                    x1 = 0.5 * (SXZ(I, (J - 1) * 4 + 1) + SXZ(I, (J - 1) * 4 + 2))
                    dx = 0.5 * (FQMXDYXXD(I - JED, J) - dlta1) / tt
                    If SXZ(I, (J - 1) * 4 + 3) > SXZ(I, (J - 1) * 4 + 4) Then
                        dy5 = SXZ(I, (J - 1) * 4 + 3)
                    Else
                        dy5 = SXZ(I, (J - 1) * 4 + 4)
                    End If
                    dy5 = dy5 - LiMianZuoBiao_Z(LXJH, x1)
                    ' With exactly two repeats, dlta2 is the FQMXDYXXD difference over the SXZ
                    ' 3-to-7 height difference. It skews the first and last faces by each point's
                    ' height, and is 0 when the heights agree within 0.009.
                    If FQMXDYXXI(I - JED, 1) = 2 Then
                        If Abs(SXZ(I, 3) - SXZ(I, 7)) > 0.009 Then
                            dlta2 = 0.5 * (FQMXDYXXD(I - JED, 1) - FQMXDYXXD(I - JED, 2)) / (SXZ(I, 3) - SXZ(I, 7))
                        Else
                            dlta2 = 0
                        End If
                    End If

                    For n = 1 To FQMXDYXXI(I - JED, 1) - 1
                        ' Gaps are centred on zero and start at a near face. Three repeats at
                        ' spacing 5 and width 1 sit at -5, 0 and 5, giving gap starts of -4.5 and
                        ' 0.5.
                        ACZJ = 0 - (FQMXDYXXI(I - JED, 1) - 1) * FQMXDYXXD(I - JED, J) / 2 + (n - 1) * FQMXDYXXD(I - JED, J) + 0.5 * dlta1
                        For KD = 1 To tt
                            ND4DQ = NodeNumber
                            ' Layer 1 of each later segment reuses the previous layer 3, which is
                            ' the last ThiskJdo nodes. Solids put layers 1, 2 and 3 into slots
                            ' 0-3, 8-11 and 4-7. Shells write layer 1 and then overwrite slots 3-4
                            ' with layer 2 and then layer 3.
                            For jx = 1 To 3
                                If KD > 1 And jx = 1 Then
                                    For ir = 1 To ThiskJdo : JMQX(ir) = NodeNumber - ThiskJdo + ir : Next
                                Else
                                    For ir = 1 To ThiskJdo
                                        WZY = ACZJ
                                        If FQMXDYXXI(I - JED, 1) = 2 Then
                                            If jx = 1 And KD = 1 Then WZY = ACZJ - JMSD2(ir) * dlta2
                                            If jx = 3 And KD = tt Then WZY = ACZJ + JMSD2(ir) * dlta2
                                        End If
                                        XYZLXKJZBPYJS(x1 - JMSD(ir), WZY, Qx, Qy, QW, AngleA)
                                        NodeNumber = NodeNumber + 1
                                        Xyz(NodeNumber, 0) = Qx
                                        Xyz(NodeNumber, 1) = Qy
                                        Xyz(NodeNumber, 2) = QW + dy5 + JMSD2(ir)
                                        JMQX(ir) = NodeNumber
                                    Next ir
                                End If
                                For ir = 1 To JMK(0)
                                    If ZBJIEMIANYN = True Then
                                        EleNo = XYZ_Ele.Shell + ir
                                        If jx = 1 Then
                                            XYZ_Ele.ShellN4(EleNo, 0) = CInt(SXZB(1, ir, 0) * 1000)
                                            XYZ_Ele.ShellN4(EleNo, 1) = JMQX(ZBLM(ir, 0))
                                            XYZ_Ele.ShellN4(EleNo, 2) = JMQX(ZBLM(ir, 1))
                                        Else
                                            XYZ_Ele.ShellN4(EleNo, 4) = JMQX(ZBLM(ir, 0))
                                            XYZ_Ele.ShellN4(EleNo, 3) = JMQX(ZBLM(ir, 1))
                                        End If
                                    Else
                                        EleNo = XYZ_Ele.Solid + ir
                                        For K = 0 To 3
                                            If jx = 1 Then XYZ_Ele.SolidN8(EleNo, K) = JMQX(ZBLM(ir, 3 - K))
                                            If jx = 2 Then XYZ_Ele.SolidN8(EleNo, 8 + K) = JMQX(ZBLM(ir, 3 - K))
                                            If jx = 3 Then XYZ_Ele.SolidN8(EleNo, 4 + K) = JMQX(ZBLM(ir, 3 - K))
                                        Next K
                                    End If
                                Next ir
                                ' ACZJ advances only after layers 1 and 2, so each segment spans
                                ' 2*dx and the next one starts at its layer 3.
                                If jx < 3 Then ACZJ = ACZJ + dx
                                DXRL = 0.4 * dx
                                ' DellNodeK gets the first layer of the first segment and the last
                                ' layer of the last segment. It searches NodeQMX + 1 to
                                ' NodeStructure, using a 0.009 tolerance and DXRL = 0.4*dx. ND4TD
                                ' keeps the node count after the first call for HeBingNodeXL. When
                                ' tt > 1, layer 3 starts at ND4DQ + ThiskJdo + 1 because layer 1
                                ' adds no nodes.
                                If jx = 1 And KD = 1 Then
                                    DellNodeK(ND4DQ + 1, NodeNumber, NodeQMX + 1, NodeStructure, 0.009, DXRL, XYZ_Ele, MSZB)
                                    ND4TD = NodeNumber
                                End If
                                If jx = 3 And KD = tt Then DellNodeK(ND4DQ + ThiskJdo + 1, NodeNumber, NodeQMX + 1, NodeStructure, 0.009, DXRL, XYZ_Ele, MSZB)
                            Next
                            ' Solids are checked over slots 0-7 only.
                            If ZBJIEMIANYN = True Then
                                For ND4B1 = 1 To JMK(0)
                                    For JD1 = 1 To 3
                                        For JD2 = JD1 + 1 To 4
                                            If XYZ_Ele.ShellN4(XYZ_Ele.Shell + ND4B1, JD1) = XYZ_Ele.ShellN4(XYZ_Ele.Shell + ND4B1, JD2) Then
                                                MsgBox(I & "单元非桥面系单元系梁转换为板壳单元时空间节点号重合错！请检查输入数据。", MsgBoxStyle.OkOnly, "控制参数转换有限元模型模块")
                                                Exit Function
                                            End If
                                        Next JD2
                                    Next JD1
                                Next ND4B1
                                XYZ_Ele.Shell = XYZ_Ele.Shell + JMK(0)
                            Else
                                For ND4B1 = 1 To JMK(0)
                                    For JD1 = 0 To 6
                                        For JD2 = JD1 + 1 To 7
                                            If XYZ_Ele.SolidN8(XYZ_Ele.Solid + ND4B1, JD1) = XYZ_Ele.SolidN8(XYZ_Ele.Solid + ND4B1, JD2) Then
                                                MsgBox(I & "单元非桥面系单元系梁转换为实体单元时空间节点号重合错！请检查输入数据。", MsgBoxStyle.OkOnly, "控制参数转换有限元模型模块")
                                                Exit Function
                                            End If
                                        Next JD2
                                    Next JD1
                                Next ND4B1
                                XYZ_Ele.Solid = XYZ_Ele.Solid + JMK(0)
                            End If

                        Next KD
                    Next n
                    HeBingNodeXL(I, J, ND4TD, ND4DQ, dx, XYZ_Ele, MSZB)
                End If
            Next
        Next

        Call AddChiBan(XYZ_Ele)
        t = 0
        ' For bounds are fixed at entry. t counts DellNode calls, so ti = jt - t revisits the same
        ' slot after each deletion. A -4 node closer than 0.009 per NODECLOSE3DA is removed via
        ' DellNode with NODLJ; otherwise NODLJ replaces its flag.
        For jt = NodeQMX + 1 To NodeNumber
            ti = jt - t
            If JLBRB(ti) = -4 Then
                dx = NODECLOSE3DA(ti, 1, NodeQMX, NODLJ)
                If dx < 0.009 Then
                    DellNode(ti, NODLJ, XYZ_Ele, MSZB)
                    t = t + 1
                Else
                    JLBRB(ti) = NODLJ
                End If
            End If
        Next jt
        NodeStructure = NodeNumber
        ' A TrussEleSet failure returns False. The working arrays are released only after truss
        ' elements exist.
        If TrussEleSet(XYZ_Ele) = False Then Exit Function
        Erase Xyz
        Erase JLBRB
        Erase MSZB
        Erase ZBLM
        Erase JiemianTX
        Erase SXZB
        Erase SXZB3
        If XYZ_Ele.Shell >= 0 Then
            Dim ShellN4_dup(,) As Integer
            ReDim ShellN4_dup(XYZ_Ele.Shell, 4)
            For i = 0 To XYZ_Ele.Shell
                For j = 0 To 4
                    ShellN4_dup(i, j) = XYZ_Ele.ShellN4(i, j)
                Next j
            Next i
            ReDim XYZ_Ele.ShellN4(XYZ_Ele.Shell, 4)
            XYZ_Ele.ShellN4 = ShellN4_dup
            ReDim Preserve XYZ_Ele.ShellGroup(XYZ_Ele.ShellGN)
            ReDim Preserve XYZ_Ele.ShellGroupE(XYZ_Ele.ShellGN)
            ReDim Preserve XYZ_Ele.ShellGroupSE(XYZ_Ele.ShellGN)
            ReDim Preserve XYZ_Ele.ShellGroupD(XYZ_Ele.ShellGN)
            ReDim Preserve XYZ_Ele.ShellGroupPR(XYZ_Ele.ShellGN)
            ReDim Preserve XYZ_Ele.ShellGroupTE(XYZ_Ele.ShellGN)
            ReDim Preserve XYZ_Ele.ShellGroupS(XYZ_Ele.ShellGN)
        End If

        ' SolidN8 keeps twelve columns, with 8-11 holding the middle layer of tie segments.
        If XYZ_Ele.Solid >= 0 Then
            Dim SolidN8_z(,) As Integer
            ReDim SolidN8_z(XYZ_Ele.Solid, 11)
            For i = 0 To XYZ_Ele.Solid
                For j = 0 To 11
                    SolidN8_z(i, j) = XYZ_Ele.SolidN8(i, j)
                Next j
            Next i
            ReDim XYZ_Ele.SolidN8(XYZ_Ele.Solid, 11)
            XYZ_Ele.SolidN8 = SolidN8_z
            ReDim Preserve XYZ_Ele.SolidGroup(XYZ_Ele.SolidGN)
            ReDim Preserve XYZ_Ele.SolidGroupE(XYZ_Ele.SolidGN)
            ReDim Preserve XYZ_Ele.SolidGroupSE(XYZ_Ele.SolidGN)
            ReDim Preserve XYZ_Ele.SolidGroupD(XYZ_Ele.SolidGN)
            ReDim Preserve XYZ_Ele.SolidGroupPR(XYZ_Ele.SolidGN)
            ReDim Preserve XYZ_Ele.SolidGroupTE(XYZ_Ele.SolidGN)
            ReDim Preserve XYZ_Ele.SolidGroupS(XYZ_Ele.SolidGN)
        End If

        NodeUpdata(XYZ_Ele)
        Return True
Err2:
        MsgBox("实体单元坐标计算时出错！请检查输入数据。", MsgBoxStyle.OkOnly, "控制参数转换有限元模型模块")
    End Function

End Module
