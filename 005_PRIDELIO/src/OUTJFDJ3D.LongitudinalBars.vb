' Adds longitudinal reinforcing bars to the 3D model in XYZ_Ele as chains of truss elements,
' drawing on shared module arrays (JTCN, SCIP, JNC0, SXZ, JEOR, SCAA, yylpmcsR) and the JEND/JBGN
' values. ADDLGGJ first finds where each qualifying bar's polyline from yylzbjs3D crosses the
' edges of the active elements. At those points it reads a height and an initial stress, and then
' places one node chain per transverse bundle. SCIP x-coordinates are shifted temporarily for each
' longitudinal repeat and are restored afterwards. Any runtime error shows a message and returns
' False, and elements already added stay in XYZ_Ele.
Partial Module OUTJFDJ3D
    Public Function ADDLGGJ(ByRef XYZ_Ele As XYZ_Element, ByVal YingLi3(,,) As Single, ByVal YingLiN() As Integer) As Boolean
        '设置纵向钢筋 中间+单元
        Dim NUMR As Integer, YYENQ(5000) As Single, YYR(5000) As Single, ZZR(5000) As Single, H As Integer, H1 As Integer, NUMR4 As Integer, XH() As Single
        Dim NUMY_N As Integer, YYBJS(,) As Single
        Dim TrussSN As Integer, TrussS As Integer, I3 As Integer, J6 As Integer, N1 As Integer, H3 As Integer, I4 As Integer
        Dim XXX As Single, XXX1 As Single, YYY1 As Single, ZINC As Single, ZINC2 As Single, ZHUANG() As String
        Dim YYC As Single, ZZC As Single, N5 As Integer, N6 As Integer
        XH = New Single(500) {}
        ZHUANG = New String(1) {}
        ' Any runtime error in the routine jumps to label 1.
        On Error GoTo 1
        ADDLGGJ = False
        NUMY_N = JED + FJED
        ' NUMR only sizes YYBJS here and is reused below as the bar index: each element gives at
        ' most two stored crossings, plus the unused row 0 that the first duplicate comparison
        ' reads.
        NUMR = 2 * NUMY_N + 2
        ReDim YYBJS(NUMR, 2)

        TrussSN = 0
        TrussS = 0
        ' TrussSN is the offset of bar NUMR's points in SCIP and advances by JNC0(NUMR) at label
        ' 100 even for bars that are skipped.
        For NUMR = 1 To JC0
            ' A bar is processed only when JEND lies in the range JTCN(,7) <= JEND < JTCN(,8) and
            ' its longitudinal count (column 0) and transverse count (column 4) are both positive.
            If JTCN(NUMR, 7) <= JEND And JTCN(NUMR, 8) > JEND And JTCN(NUMR, 0) > 0 And JTCN(NUMR, 4) > 0 Then
                ' Bars whose first and last SCIP x-coordinates differ by 0.005 or less are
                ' skipped.
                If Math.Abs(SCIP(TrussSN + 1, 1) - SCIP(TrussSN + JNC0(NUMR), 1)) > 0.005 Then
                    If JTCN(NUMR, 0) >= 1 Then
                        If JTCN(NUMR, 0) > 1 Then
                            ' XH keeps the original x-coordinates so they can be restored after
                            ' the per-group shifts below.
                            For J6 = 1 To JNC0(NUMR)
                                XH(J6) = SCIP(TrussSN + J6, 1)
                            Next
                        End If
                        For I3 = 1 To JTCN(NUMR, 0)
                            ' If no polyline can be built, the remaining longitudinal groups are
                            ' abandoned, but SCIP is still restored below.
                            If yylzbjs3D(NUMR, NUMR4, YYENQ, YYR, ZZR) = False Then Exit For
                            H1 = 0
                            For H = 1 To NUMY_N
                                If JEOR(H, 10) <= JEND And JEOR(H, 11) > JEND Then
                                    For H3 = 0 To 2
                                        ' Only H3 = 0 and H3 = 2 compute a new crossing. At H3 = 1
                                        ' the previous point is re-tested, and it is either not in
                                        ' the region or is dropped as a repeat.
                                        If H3 = 0 Then JiaoDian_2_GJ_DY(NUMR4, XXX1, YYY1, YYENQ, YYR, SXZ(H, 1), SXZ(H, 3), SXZ(H, 2), SXZ(H, 4))
                                        If H3 = 2 Then JiaoDian_2_GJ_DY(NUMR4, XXX1, YYY1, YYENQ, YYR, SXZ(H, 5), SXZ(H, 7), SXZ(H, 6), SXZ(H, 8))
                                        If QUYU(XXX1, YYY1, SXZ(H, 1), SXZ(H, 3), SXZ(H, 5), SXZ(H, 7), SXZ(H, 6), SXZ(H, 8), SXZ(H, 2), SXZ(H, 4)) = True Then
                                            ' A point is kept only if it differs by more than
                                            ' 0.005 in x or y from the last stored point, so only
                                            ' consecutive duplicates are removed.
                                            If Math.Abs(YYBJS(H1, 0) - XXX1) > 0.005 Or Math.Abs(YYBJS(H1, 1) - YYY1) > 0.005 Then
                                                H1 = H1 + 1
                                                YYBJS(H1, 0) = XXX1
                                                YYBJS(H1, 1) = YYY1
                                            End If
                                        End If
                                    Next
                                End If
                            Next

                            Dim gjylRR(H1) As Single
                            For H = 1 To H1
                                For H3 = 2 To NUMR4
                                    ' A negative or zero product means the crossing x lies between
                                    ' YYENQ(H3-1) and YYENQ(H3). For example, with YYENQ 0 and 10,
                                    ' ZZR 1 and 3, and x = 4, the height is 1 + 0.4*2 = 1.8.
                                    If (YYBJS(H, 0) - YYENQ(H3 - 1)) * (YYBJS(H, 0) - YYENQ(H3)) <= 0 Then
                                        YYBJS(H, 2) = ZZR(H3 - 1) + (YYBJS(H, 0) - YYENQ(H3 - 1)) / (YYENQ(H3) - YYENQ(H3 - 1)) * (ZZR(H3) - ZZR(H3 - 1))
                                        If H > 1 Then
                                            ' The stress for the element ending at crossing H is
                                            ' read at the midpoint of crossings H-1 and H.
                                            XXX = 0.5 * (YYBJS(H, 0) + YYBJS(H - 1, 0))
                                            ' The subtraction undoes the SCIP shift applied per
                                            ' longitudinal group, so the stress is read at the
                                            ' unshifted position.
                                            If I3 > 1 Then XXX = XXX - (I3 - 1) * yylpmcsR(NUMR, 2)
                                            gjylRR(H) = GetGJYL(NUMR, XXX, YingLi3, YingLiN) / (SCAA(JTCN(NUMR, 2), 3))
                                        End If
                                    End If
                                Next
                            Next

                            ' Each transverse bundle becomes its own truss group with fixed 0.17
                            ' and 0.000012 properties and SCAA-based values.
                            For I4 = 1 To JTCN(NUMR, 4)
                                XYZ_Ele.TrussGN = XYZ_Ele.TrussGN + 1
                                AddTrussGroup(XYZ_Ele.TrussGN, XYZ_Ele)
                                XYZ_Ele.TrussGroupE(XYZ_Ele.TrussGN) = SCAA(JTCN(NUMR, 2), 3) * 1000
                                ' The SCAA column 11 value and the initial stresses are applied
                                ' only when the bar starts at JEND, or when JBGN is 0 and the bar
                                ' has already started; otherwise they are 0.
                                If JTCN(NUMR, 7) = JEND Or (JBGN = 0 And JTCN(NUMR, 7) <= JEND) Then
                                    XYZ_Ele.TrussGroupD(XYZ_Ele.TrussGN) = SCAA(JTCN(NUMR, 2), 11)
                                Else
                                    XYZ_Ele.TrussGroupD(XYZ_Ele.TrussGN) = 0
                                End If
                                XYZ_Ele.TrussGroupPR(XYZ_Ele.TrussGN) = 0.17
                                XYZ_Ele.TrussGroupTE(XYZ_Ele.TrussGN) = 0.000012
                                XYZ_Ele.TrussGroupA(XYZ_Ele.TrussGN) = SCAA(JTCN(NUMR, 2), 2)
                                ' N5 records the truss count before this bundle, so that the group
                                ' size can be computed.
                                N5 = XYZ_Ele.Truss
                                For J6 = 1 To H1
                                    XXX = YYBJS(J6, 0)
                                    If JTCN(NUMR, 3) = 1 Then
                                        ' Symmetric layout with an odd count: bundle 1 sits at 0
                                        ' and the others split into +/- sides. With a count of 5
                                        ' and spacing s, the offsets are 0, z+s, z+2s, -(z+s),
                                        ' -(z+2s).
                                        If JTCN(NUMR, 4) Mod 2 = 1 Then
                                            If I4 = 1 Then
                                                YYC = 0
                                            Else
                                                If I4 - 1 <= JTCN(NUMR, 4) \ 2 Then
                                                    YYC = YYBJS(J6, 2) + yylpmcsR(NUMR, 0) * (I4 - 1)
                                                Else
                                                    YYC = -(YYBJS(J6, 2) + yylpmcsR(NUMR, 0) * (I4 - JTCN(NUMR, 4) \ 2 - 1))
                                                End If
                                            End If
                                        Else
                                            ' Symmetric layout with an even count: with a count of
                                            ' 4, the offsets are z, z+s, -z, -(z+s).
                                            If I4 <= JTCN(NUMR, 4) \ 2 Then
                                                YYC = YYBJS(J6, 2) + yylpmcsR(NUMR, 0) * (I4 - 1)
                                            Else
                                                YYC = -(YYBJS(J6, 2) + yylpmcsR(NUMR, 0) * (I4 - JTCN(NUMR, 4) \ 2 - 1))
                                            End If
                                        End If
                                    Else
                                        YYC = YYBJS(J6, 2) + yylpmcsR(NUMR, 0) * (I4 - 1)
                                    End If
                                    ZZC = YYBJS(J6, 1) - LiMianZuoBiao_Z(XXX) + yylpmcsR(NUMR, 1) * (I4 - 1)
                                    AdddNode3D(XYZ_Ele)
                                    ' XXX1 and YYY1 are reused here as outputs of the coordinate
                                    ' transform for the new node.
                                    XYZLXKJZBPYJS(XXX, YYC, XXX1, YYY1, ZINC, ZINC2)
                                    XYZ_Ele.X(XYZ_Ele.Node) = XXX1
                                    XYZ_Ele.Y(XYZ_Ele.Node) = YYY1
                                    XYZ_Ele.Z(XYZ_Ele.Node) = ZINC + ZZC
                                    XYZ_Ele.Truss = XYZ_Ele.Truss + 1
                                    AddTrussN(XYZ_Ele.Truss, XYZ_Ele)
                                    ' Every crossing opens a truss slot. The slot before it is the
                                    ' element actually completed, and it takes its start from the
                                    ' previous slot's end and its initial stress from gjylRR(J6).
                                    If J6 = 1 Then
                                        XYZ_Ele.TrussN1(XYZ_Ele.Truss) = XYZ_Ele.Node
                                        N6 = 1
                                    Else
                                        If N6 > 1 Then XYZ_Ele.TrussN1(XYZ_Ele.Truss - 1) = XYZ_Ele.TrussN2(XYZ_Ele.Truss - 2)
                                        XYZ_Ele.TrussN2(XYZ_Ele.Truss - 1) = XYZ_Ele.Node
                                        If JTCN(NUMR, 7) = JEND Or (JBGN = 0 And JTCN(NUMR, 7) <= JEND) Then
                                            XYZ_Ele.TrussST(XYZ_Ele.Truss - 1) = gjylRR(J6)
                                        Else
                                            XYZ_Ele.TrussST(XYZ_Ele.Truss - 1) = 0
                                        End If
                                        N6 = N6 + 1
                                    End If                                     'J6 = 1 THEN
                                    XXX = NODECLOSE3D(XYZ_Ele, XYZ_Ele.Node, 1, NodeStructure, N1)
                                    ' A new node closer than 0.005 to an existing one, as reported
                                    ' by NODECLOSE3D, is discarded, and node N1 is referenced
                                    ' instead.
                                    If XXX < 0.005 Then
                                        XYZ_Ele.Node = XYZ_Ele.Node - 1
                                        If J6 = 1 Then XYZ_Ele.TrussN1(XYZ_Ele.Truss) = N1 Else XYZ_Ele.TrussN2(XYZ_Ele.Truss - 1) = N1
                                    Else
                                        XYZ_Ele.Restrict(XYZ_Ele.Node) = N1
                                    End If
                                Next                                       'J6 = 1 TO H1
                                ' The last slot opened never receives an end node, so it is
                                ' removed. With H1 = 4 crossings, this leaves 3 elements.
                                If H1 > 0 Then XYZ_Ele.Truss = XYZ_Ele.Truss - 1
                                XYZ_Ele.TrussGroup(XYZ_Ele.TrussGN) = XYZ_Ele.Truss - N5
                                TrussS = TrussS + 1
                                ' The label reads "group TrussS of longitudinal-bar nonlinear
                                ' elements", followed by the bar number, longitudinal group,
                                ' transverse bundle and element count.
                                XYZ_Ele.TrussGroupS(XYZ_Ele.TrussGN) = "第" & TrussS & "组纵向钢筋非线性单元（" & NUMR & "号钢筋纵向第" & I3 & "组横向第" & I4 & "束钢筋单元数：" & XYZ_Ele.TrussGroup(XYZ_Ele.TrussGN) & "）"
                                ' The polyline arrays are shifted after each bundle. The
                                ' interpolated heights for this group were already stored in
                                ' YYBJS, so the offsets here come from the I4 multipliers.
                                For J6 = 1 To NUMR4
                                    ZZR(J6) = ZZR(J6) + yylpmcsR(NUMR, 0)
                                    YYR(J6) = YYR(J6) + yylpmcsR(NUMR, 1)
                                Next

                            Next

                            ' The bar is shifted in x by yylpmcsR(NUMR, 2) so that the next
                            ' yylzbjs3D call builds the next longitudinal group.
                            If JTCN(NUMR, 0) > 1 Then
                                For J6 = 1 To JNC0(NUMR)
                                    SCIP(TrussSN + J6, 1) = SCIP(TrussSN + J6, 1) + yylpmcsR(NUMR, 2)
                                Next
                            End If
                        Next
                    End If                     'JTCN(I,0)
                    ' The original x-coordinates are restored so that later uses of SCIP see the
                    ' unshifted bar.
                    If JTCN(NUMR, 0) > 1 Then
                        For J6 = 1 To JNC0(NUMR)
                            SCIP(TrussSN + J6, 1) = XH(J6)
                        Next
                    End If
                End If
            End If
100:        TrussSN = TrussSN + JNC0(NUMR)
        Next

        Return True
1:
        ' The message reports that the rebar coordinate calculation for the grillage model failed
        ' and asks the user to check the input data.
        MsgBox("梁格单元模型钢筋坐标计算有误！请检查输入数据。", MsgBoxStyle.OkOnly, "桥梁参数有限元3D建模模块")
        Return False
    End Function

End Module
