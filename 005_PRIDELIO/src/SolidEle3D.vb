' Generates solid elements for each deck element from the point groups stored in SCIP. ChiBan runs
' per element. It visits each active group whose end segment crosses the element midpoint, and
' through ChiBanSBX it collects quadrilateral outlines at both element ends into a per-end table.
' After each group, ChiBanSbx2 subdivides quads so the two ends gain equal counts. AddChiBan then
' merges coincident corners, places three layers of nodes, and writes 12-slot connectivity into a
' new solid group for the element. ChiBan shifts the x values in SCIP while it works and puts them
' back before it returns.
Imports PRIDELIO.mainprog3D
Partial Module SolidEle3D
    Public DYFDCD(2000, 100) As Single
    Public JMB(2) As Integer
    Public JMK(1) As Integer
    Public SolidN8B, SolidGroupB As Integer
    Public ShellN4B, ShellGroupB As Integer
    ''' <summary>
    ''' Builds one solid group per element that yields quads. The end-0 and end-1 outlines from
    ''' ChiBan are joined through a midpoint layer, and each quad becomes one solid.
    ''' </summary>
    Sub AddChiBan(ByVal Ele_Node(,) As Integer, ByRef XYZ_Ele As XYZ_Element)
        On Error GoTo L1
        If SolidGJ <> 1 Then Exit Sub
        Dim NumRebarAll As Integer = 0
        For ij = 1 To JGSY : NumRebarAll += PCMType(ij) : Next
        If SolidGJ < 1 Then Exit Sub
        ' The saved group count is restored by the error handler. Nodes and solids already added
        ' before a failure stay in place.
        Dim SolidNG0 As Integer = XYZ_Ele.SolidGN
        Dim Node_CDBJ(80) As Integer
        Dim SolidN8_CB() As Integer = Nothing
        Dim SXZDXS(,,) As Single = Nothing
        For i = 1 To JED
            ChiBan(i, SolidN8_CB, SXZDXS)
            ' ChiBan sets both counts to zero when the ends disagree or an error occurs, so such
            ' elements get no group.
            If SolidN8_CB(0) > 0 Then
                XYZ_Ele.SolidGN += 1 : AddSolidGroup(XYZ_Ele.SolidGN, XYZ_Ele)
                XYZ_Ele.SolidGroup(XYZ_Ele.SolidGN) = SolidN8_CB(0)
                XYZ_Ele.SolidGroupE(XYZ_Ele.SolidGN) = SEG(JEOR(i, 5), 2) * 1000
                XYZ_Ele.SolidGroupSE(XYZ_Ele.SolidGN) = SEG(JEOR(i, 5), 2) * 400
                ' VB And binds tighter than Or, so the test reads JEOR(i,12)=JEND Or (JBGN=0 And
                ' JEOR(i,10)<=JEND).
                If JEOR(i, 12) = JEND Or JBGN = 0 And JEOR(i, 10) <= JEND Then XYZ_Ele.SolidGroupD(XYZ_Ele.SolidGN) = SEG(JEOR(i, 5), 3) Else XYZ_Ele.SolidGroupD(XYZ_Ele.SolidGN) = 0
                XYZ_Ele.SolidGroupPR(XYZ_Ele.SolidGN) = 0.2 : XYZ_Ele.SolidGroupTE(XYZ_Ele.SolidGN) = 0.00001
                XYZ_Ele.SolidGroupS(XYZ_Ele.SolidGN) = "第" & i & "号桥面系单元的预应力钢筋锚固齿板单元组实体单元数：" & SolidN8_CB(0)
                Dim JM1 As Integer = SolidN8_CB(0)
                ' Solid storage is grown by the quad count first. The tripled JM1 only sizes the
                ' scratch arrays below.
                AddSolidN8(XYZ_Ele.Solid + JM1, XYZ_Ele) : JM1 *= 3
                Dim JMSX(JM1, 3) As Integer, NODE1(JM1) As Integer, XCB(1, JM1), YCB(1, JM1) As Single
                Dim XXN, LMN As Integer
                ' Corners are deduplicated per end. Only the last pass (end 1) keeps its XXN and
                ' JMSX, so the layer loop assumes both ends list their unique corners in the same
                ' order.
                For j = 0 To 1
                    XXN = 0 : LMN = 0
                    For j1 = 1 To SolidN8_CB(0)
                        For k = 0 To 3
                            Dim XLN As Integer
                            For j2 = 1 To XXN
                                ' Two corners count as the same point when both coordinates differ
                                ' by less than 0.005. On a match, the GoTo skips appending a new
                                ' point.
                                If Math.Abs(XCB(j, j2) - SXZDXS(j, j1, 2 * k + 1)) < 0.005F And Math.Abs(YCB(j, j2) - SXZDXS(j, j1, 2 * k + 2)) < 0.005F Then XLN = j2 : GoTo LN0
                            Next
                            XXN += 1 : XCB(j, XXN) = SXZDXS(j, j1, 2 * k + 1) : YCB(j, XXN) = SXZDXS(j, j1, 2 * k + 2) : XLN = XXN
' LMN advances on each quad's first corner, so JMSX(LMN,k) maps corner k of quad LMN to a unique
' point index.
LN0:                        If k = 0 Then LMN += 1
                            JMSX(LMN, k) = XLN
                        Next
                    Next
                Next
                Dim XSNZ, YSNZ, ZSNZ, ZSNZ1 As Single, JMJD0 As Integer
                ' Layers use the factor (j-1)/2 = 0, 0.5, 1. For example, with SXZ(i,1)=10 and
                ' SXZ(i,5)=14 the layers sit at x 10, 12 and 14, and Y offsets are blended between
                ' the two ends the same way.
                For j = 1 To 3
                    For j1 = 1 To XXN
                        XSNZ = SXZ(i, 1) + (j - 1) / 2 * (SXZ(i, 5) - SXZ(i, 1))
                        ZSNZ = XCB(0, j1) + (j - 1) / 2 * (XCB(1, j1) - XCB(0, j1))
                        XYZLXKJZBPYJS(XSNZ, ZSNZ, XSNZ, YSNZ, ZSNZ, ZSNZ1)
                        AdddNode3D(XYZ_Ele) : XYZ_Ele.X(XYZ_Ele.Node) = XSNZ : XYZ_Ele.Y(XYZ_Ele.Node) = YSNZ
                        XYZ_Ele.Z(XYZ_Ele.Node) = ZSNZ + YCB(0, j1) + (j - 1) / 2 * (YCB(1, j1) - YCB(0, j1))
                        ' Layers 1 and 2 test corners against the flagged edges of end 0, and
                        ' layer 3 tests against end 1.
                        If j < 3 Then JMJD0 = 0 Else JMJD0 = 1
                        If CBJJXN(JMJD0, XCB(JMJD0, j1), YCB(JMJD0, j1), SolidN8_CB, SXZDXS) Then
                            ZSNZ = NODECLOSE3D(XYZ_Ele, XYZ_Ele.Node, 1, NodeStructure, JMJD0)
                            ' When an existing node lies within 0.02, the node just added is
                            ' removed and JMJD0 from the NODECLOSE3D call is used instead, so the
                            ' solid connects to existing structure nodes.
                            If ZSNZ < 0.02 Then XYZ_Ele.Node -= 1 : NODE1(j1) = JMJD0 Else NODE1(j1) = XYZ_Ele.Node
                        Else
                            NODE1(j1) = XYZ_Ele.Node
                        End If
                    Next
                    ' Slots 0–3 take layer 1, slots 4–7 layer 3 and slots 8–11 the midpoint layer,
                    ' each with corner order reversed (3-j2).
                    For j1 = 1 To SolidN8_CB(0)
                        JMJD0 = XYZ_Ele.Solid + j1
                        For j2 = 0 To 3
                            If j = 1 Then XYZ_Ele.SolidN8(JMJD0, j2) = NODE1(JMSX(j1, 3 - j2))
                            If j = 2 Then XYZ_Ele.SolidN8(JMJD0, 8 + j2) = NODE1(JMSX(j1, 3 - j2))
                            If j = 3 Then XYZ_Ele.SolidN8(JMJD0, 4 + j2) = NODE1(JMSX(j1, 3 - j2))
                        Next
                    Next
                Next
                ' Solid advances only after all three layers are written, because the slot indices
                ' above use Solid plus j1.
                XYZ_Ele.Solid += SolidN8_CB(0)
            End If
        Next
        Exit Sub
L1:     MsgBox("生成齿板实体单元时出错！请检查输入数据。", MsgBoxStyle.OkOnly, "桥梁参数有限元3D建模模块")
        XYZ_Ele.SolidGN = SolidNG0
    End Sub
    ''' <summary>
    ''' Returns True when (X,Y) matches, within 0.005, either end of the edge that a quad's flag in
    ''' column 0 selects on end ij. Flags outside 1–4 match nothing.
    ''' </summary>
    Function CBJJXN(ByVal ij As Integer, ByVal X As Single, ByVal Y As Single, ByRef JMKS() As Integer, ByRef SXZBS(,,) As Single) As Boolean
        For j As Integer = 1 To JMKS(ij)
            For j1 As Integer = 1 To 4
                If j1 = CInt(SXZBS(ij, j, 0)) Then
                    Dim j2 As Integer = 2 * (j1 - 1)
                    For j3 As Integer = 1 To 3 Step 2
                        ' Edge 4 wraps back to corner 1. For example, with flag 4 the first end is
                        ' read from columns 7–8 and, after j2 becomes -2, the second end from
                        ' columns 1–2.
                        If j1 = 4 And j3 = 3 Then j2 = -2
                        If Math.Abs(SXZBS(ij, j, j2 + j3) - X) < 0.005F And Math.Abs(SXZBS(ij, j, j2 + j3 + 1) - Y) < 0.005F Then Return True
                    Next
                End If
            Next
        Next
        Return False
    End Function
    ''' <summary>
    ''' Fills JMKS(0/1) with quad counts and SXZBS(end, quad, 0..8) with a flag plus four (x,y)
    ''' corners for the two ends of element NE.
    ''' </summary>
    Sub ChiBan(ByVal NE As Integer, ByRef JMKS() As Integer, ByRef SXZBS(,,) As Single)
        On Error GoTo L1
        Dim N As Integer, X0, SIN_S, COS_S, XD, YD, XN, XY_JXN, ZD, ZDN(1) As Single
        Dim JIE(1), JD, JK As Integer, XYD(1) As Single, ZPX(1) As Single
        Dim XY_M As Integer, HFN As Integer
        Dim XYS_JXN(500), ZDBJ(5000), ZS(5000), XNBJ(5000), XCB(100, 4) As Single, SHEN, N_SBX2 As Integer
        ' Fresh arrays are allocated on each call, which limits the table to 100 quads per end.
        SXZBS = New Single(1, 100, 8) {} : ReDim JMKS(1)
        JIE(0) = 0 : JIE(1) = 0 : JMKS(0) = 0 : JMKS(1) = 0
        ' X0 is the midpoint of the element's two end x values. Only segments spanning it
        ' contribute.
        X0 = 0.5 * (SXZ(NE, 1) + SXZ(NE, 5))
        N = 0
        For i = 1 To JC0
            ' A group whose first and last points share an x value is skipped.
            If Math.Abs(SCIP(N + 1, 1) - SCIP(N + JNC0(i), 1)) < 0.005F Then GoTo LN2
            ' Only groups whose JTCN(i,7)..JTCN(i,8) window holds JEND, with JEND strictly below
            ' the upper bound, are used.
            If JTCN(i, 7) <= JEND And JTCN(i, 8) > JEND Then
                ' These x values are backed up because the repetition loop below shifts them. LN2
                ' restores them.
                If JTCN(i, 0) > 1 Then
                    For j1 = 1 To JNC0(i)
                        XYS_JXN(j1) = SCIP(N + j1, 1)
                    Next
                    HFN = JNC0(i)
                End If
                If PCMType(JTCN(i, 2)) > 1 Then
                    SIN_S = yylpmcsR(i, 0) : COS_S = 0.001 * PCMType(JTCN(i, 2)) : XY_JXN = 0
                    For m As Integer = 1 To JTCN(i, 0)
                        ' Step JNC0(i)-1 visits only the first and last points. For example,
                        ' JNC0=6 gives j1 = 1 and 6, each paired with its inner neighbour.
                        For j1 = 1 To JNC0(i) Step JNC0(i) - 1
                            XYD(0) = SCIP(N + j1, 1) + XY_JXN : ZDN(0) = -GetSCIP(N + j1) : ZPX(0) = SCIP(N + j1, 2)
                            If j1 = 1 Then JD = 1 Else JD = -1
                            XYD(1) = SCIP(N + j1 + JD, 1) + XY_JXN : ZDN(1) = -GetSCIP(N + j1 + JD) : ZPX(1) = SCIP(N + j1 + JD, 2)
                            If (XYD(0) - X0) * (XYD(1) - X0) <= 0 Then
                                ElementWeb0(NE)
                                If ZDN(1) > ZDN(0) Then YD = -COS_S Else YD = COS_S
                                For j2 As Integer = 0 To 1
                                    XD = SXZ(NE, j2 * 4 + 1)
                                    If Math.Abs(XYD(0) - XD) < 0.005F Then
                                        JK = 0 : ZD = ZDN(0) : XN = ZPX(0)
                                    Else
                                        JK = 1
                                        If (XYD(0) - XD) * (XYD(1) - XD) <= 0 Then
                                            ' Linear interpolation along the segment. For example,
                                            ' XYD = 0 and 2, XD = 0.5, ZDN = -1 and -3 gives ZD =
                                            ' -1 + 0.25·(-2) = -1.5.
                                            ZD = ZDN(0) + (XD - XYD(0)) / (XYD(1) - XYD(0)) * (ZDN(1) - ZDN(0))
                                            XN = ZPX(0) + (XD - XYD(0)) / (XYD(1) - XYD(0)) * (ZPX(1) - ZPX(0))
                                        Else
                                            ' When XD lies outside the segment, ZD and XN come
                                            ' from LAG2 over the yylzbjs3D arrays instead. Failing
                                            ' that lookup skips the group.
                                            If Not yylzbjs3D(i, SHEN, ZS, ZDBJ, XNBJ) Then GoTo LN2
                                            ZD = LAG2(SHEN, XD, ZS, ZDBJ) - LiMianZuoBiao_Z(XD) : XN = LAG2(SHEN, XD, ZS, XNBJ)
                                        End If
                                    End If
                                    If j2 = 0 Then drawHDM(Nmax, row1, col1) Else drawHDM(Qmax, row2, col2)
                                    ' The backed-up x values are restored before this early exit,
                                    ' since LN2 is bypassed.
                                    If ZBJIEMIANYN Then
                                        For j3 As Integer = 1 To HFN : SCIP(N + j3, 1) = XYS_JXN(j3) : Next
                                        Exit Sub
                                    End If
                                    If JTCN(i, 3) = 1 Then
                                        ' This case makes two ChiBanSBX calls, at XN and then at
                                        ' -XN, giving mirrored outlines.
                                        XY_M = CInt(JTCN(i, 4) / 2) : XN += (JTCN(i, 4) - 2) * SIN_S / 4 : ChiBanSBX(j2, JK, XY_M, SIN_S, XD, XN, ZD, COS_S, YD, N_SBX2, XCB, JMKS, SXZBS) : XN = -XN
                                    Else
                                        XN = SCIP(N + j1, 2) + (JTCN(i, 4) - 1) * SIN_S / 2 : XY_M = JTCN(i, 4)
                                    End If
                                    ChiBanSBX(j2, JK, XY_M, SIN_S, XD, XN, ZD, COS_S, YD, N_SBX2, XCB, JMKS, SXZBS)
                                    If JK < 0 Then GoTo LN2
                                Next
                                ' JIE holds the per-end counts at the last checkpoint, so
                                ' ChiBanSbx2 only reconciles quads added by this group.
                                ChiBanSbx2(JTCN(i, 3), JIE, JMKS, SXZBS)
                            End If
                        Next
                        If JTCN(i, 0) = 1 Then XY_JXN += yylpmcsR(i, 2)
                        ' Each repetition shifts the group's x values by yylpmcsR(i,2).
                        If JTCN(i, 0) > 1 Then
                            For j1 = 1 To JNC0(i)
                                SCIP(N + j1, 1) += yylpmcsR(i, 2)
                            Next
                        End If
                    Next
                End If
            End If
' HFN is reset to 0 so that a group without a backup restores nothing.
LN2:        For j3 As Integer = 1 To HFN : SCIP(N + j3, 1) = XYS_JXN(j3) : Next
            N += JNC0(i) : HFN = 0
        Next
        ' Both ends must end with equal quad counts, or the element gets none.
        If JMKS(0) <> JMKS(1) Then JMKS(0) = 0 : JMKS(1) = 0 : Exit Sub
        Exit Sub
L1:     MsgBox("提取钢筋齿板数据时出错！请与开发着联系？", MsgBoxStyle.OkCancel, "桥梁参数有限元3D建模模块")
        For j3 As Integer = 1 To HFN : SCIP(N + j3, 1) = XYS_JXN(j3) : Next
        JMKS(0) = 0 : JMKS(1) = 0
    End Sub
    ''' <summary>
    ''' Balances quads added on each end since checkpoint JMB, either by discarding them, splitting
    ''' them into strips or halving the widest pair, then moves the checkpoint.
    ''' </summary>
    Sub ChiBanSbx2(ByVal n As Integer, ByRef JMB() As Integer, ByRef JMKS() As Integer, ByRef SXZBS(,,) As Single)
        On Error GoTo L1
        Dim j, K0, JD, K1 As Integer, XN, YN, SIN_S As Single, QHY0 As Boolean, SBX4(4), QSX(,) As Single
        If n = 1 Then n = 2 Else n = 1
        ' j is the end with fewer quads. On a tie, j is end 1.
        If JMKS(0) < JMKS(1) Then j = 0 Else j = 1
        If JMKS(0) - JMB(0) = JMKS(1) - JMB(1) Then
            ' Equal additions are discarded when they equal the flipped n, and kept otherwise.
            If n = JMKS(0) - JMB(0) Then
                JMKS(0) = JMB(0) : JMKS(1) = JMB(1)
            Else
                JMB(0) = JMKS(0) : JMB(1) = JMKS(1)
            End If
        Else
            If n = JMKS(j) - JMB(j) Then
                ' Each quad is copied to SXZB. If corner 1's y is not above corner 4's, the
                ' corners are reversed (1↔4, 2↔3), and the quad's flag is cleared.
                For j1 = 1 To n : If SXZBS(j, JMB(j) + j1, 2) - SXZBS(j, JMB(j) + j1, 8) > 0 Then
                        For j2 = 0 To 8 : SXZB(0, j1, j2) = SXZBS(j, JMB(j) + j1, j2) : Next
                    Else
                        For j2 = 0 To 1 : SXZB(0, j1, 1 + j2) = SXZBS(j, JMB(j) + j1, 7 + j2) : SXZB(0, j1, 3 + j2) = SXZBS(j, JMB(j) + j1, 5 + j2)
                            SXZB(0, j1, 5 + j2) = SXZBS(j, JMB(j) + j1, 3 + j2) : SXZB(0, j1, 7 + j2) = SXZBS(j, JMB(j) + j1, 1 + j2) : Next
                    End If
                    SXZBS(j, JMB(j) + j1, 0) = 0 : Next j1
                ' JD is the number of pieces each quad on end j must become to match the other
                ' end.
                JD = (JMKS(1 - j) - JMB(1 - j)) / n : JMKS(j) = JMB(j)
                For j1 = 1 To n : JMKS(j) += 1 : K0 = JMKS(j)
                    XN = 0.5 * (SXZB(0, j1, 1) + SXZB(0, j1, 7)) : YN = 0.5 * (SXZB(0, j1, 2) + SXZB(0, j1, 8))
                    SXZBS(j, K0, 1) = SXZB(0, j1, 1) : SXZBS(j, K0, 2) = SXZB(0, j1, 2) : SXZBS(j, K0, 7) = XN : SXZBS(j, K0, 8) = YN
                    SXZBS(j, K0 + 1, 1) = XN : SXZBS(j, K0 + 1, 2) = YN : SXZBS(j, K0 + 1, 7) = SXZB(0, j1, 7) : SXZBS(j, K0 + 1, 8) = SXZB(0, j1, 8)
                    XN = 0.5 * (SXZB(0, j1, 3) + SXZB(0, j1, 5)) : YN = 0.5 * (SXZB(0, j1, 4) + SXZB(0, j1, 6))
                    SXZBS(j, K0 + JD - 2, 3) = SXZB(0, j1, 3) : SXZBS(j, K0 + JD - 2, 4) = SXZB(0, j1, 4) : SXZBS(j, K0 + JD - 2, 5) = XN : SXZBS(j, K0 + JD - 2, 6) = YN
                    SXZBS(j, K0 + JD - 1, 3) = XN : SXZBS(j, K0 + JD - 1, 4) = YN : SXZBS(j, K0 + JD - 1, 5) = SXZB(0, j1, 5) : SXZBS(j, K0 + JD - 1, 6) = SXZB(0, j1, 6)
                    K1 = K0 + JD - 2
                    ' For example, with JD=4 the quad becomes rows K0..K0+3. The loop runs once at
                    ' fraction 0.5, setting the inner corners of rows K0 and K0+1, which rows K0+2
                    ' and K0+3 reuse as their start corners.
                    For j2 = 2 To JD - 2 Step 2 : For j3 = 0 To 1 : XN = CSng(j2 / JD)
                            SXZBS(j, JMKS(j) + j3, 3) = SXZBS(j, K0 + j3, 1) + (SXZBS(j, K1 + j3, 3) - SXZBS(j, K0 + j3, 1)) * XN
                            SXZBS(j, JMKS(j) + j3, 4) = SXZBS(j, K0 + j3, 2) + (SXZBS(j, K1 + j3, 4) - SXZBS(j, K0 + j3, 2)) * XN
                            SXZBS(j, JMKS(j) + j3, 5) = SXZBS(j, K0 + j3, 7) + (SXZBS(j, K1 + j3, 5) - SXZBS(j, K0 + j3, 7)) * XN
                            SXZBS(j, JMKS(j) + j3, 6) = SXZBS(j, K0 + j3, 8) + (SXZBS(j, K1 + j3, 6) - SXZBS(j, K0 + j3, 8)) * XN
                            SXZBS(j, JMKS(j) + j3 + 2, 1) = SXZBS(j, JMKS(j) + j3, 3) : SXZBS(j, JMKS(j) + j3 + 2, 2) = SXZBS(j, JMKS(j) + j3, 4)
                            SXZBS(j, JMKS(j) + j3 + 2, 7) = SXZBS(j, JMKS(j) + j3, 5) : SXZBS(j, JMKS(j) + j3 + 2, 8) = SXZBS(j, JMKS(j) + j3, 6)
                        Next j3 : JMKS(j) += 2 : Next j2 : JMKS(j) += 1 : Next j1
            Else
100:            SIN_S = 0 : QHY0 = True
                ' Among every second quad, the pair whose first edge spans the widest x is found.
                ' The 0.005 margin keeps the earlier of near-equal pairs.
                For j1 = JMB(j) + 1 To JMKS(j) Step 2 : SBX4(0) = Math.Abs(SXZBS(j, j1, 3) - SXZBS(j, j1, 1)) : If SBX4(0) > SIN_S + 0.005F Then SIN_S = SBX4(0) : K0 = j1
                Next j1
200:            ReDim QSX(JMKS(j) - K0, 8)
                For j1 = K0 To JMKS(j) : For j2 = 0 To 8
                        QSX(j1 - K0, j2) = SXZBS(j, j1, j2)
                    Next : Next
                ' Each quad of the pair is split at the midpoints of its corner-1/2 and corner-4/3
                ' edges. The second halves go into two new rows after the pair.
                For j1 = 0 To 1 : For j2 = 0 To 1
                        SBX4(j2) = 0.5 * (SXZBS(j, K0 + j1, 1 + j2) + SXZBS(j, K0 + j1, 3 + j2))
                        SBX4(2 + j2) = 0.5 * (SXZBS(j, K0 + j1, 7 + j2) + SXZBS(j, K0 + j1, 5 + j2))
                    Next
                    For j2 = 0 To 1
                        SXZBS(j, K0 + j1, 3 + j2) = SBX4(j2) : SXZBS(j, K0 + j1, 5 + j2) = SBX4(2 + j2)
                        SXZBS(j, K0 + j1 + 2, 1 + j2) = SBX4(j2) : SXZBS(j, K0 + j1 + 2, 7 + j2) = SBX4(2 + j2)
                    Next
                    For j2 = 0 To 1 : SXZBS(j, K0 + j1 + 2, 3 + j2) = QSX(j1, 3 + j2) : SXZBS(j, K0 + j1 + 2, 5 + j2) = QSX(j1, 5 + j2) : Next
                Next
                ' Later rows, copied from QSX, move down two places to make room.
                For j1 = K0 + 2 To JMKS(j) : For j2 = 0 To 8 : SXZBS(j, j1 + 2, j2) = QSX(j1 - K0, j2) : Next : Next
                ' The split repeats until the counts match. When n=2, the mirror pair comes next,
                ' for example JMB=0, JMKS=6, K0=1 gives K0=5. After that the widest pair is
                ' searched for again.
                JMKS(j) += 2 : If JMKS(j) < JMKS(1 - j) Then If n = 2 And QHY0 Then QHY0 = False : K0 = JMB(j) + JMKS(j) - K0 : GoTo 200 Else GoTo 100
            End If
        End If
        ' The checkpoint moves to the current counts, so the next group is balanced on its own
        ' additions only.
        JMB(0) = JMKS(0) : JMB(1) = JMKS(1)
        Exit Sub
L1:     MsgBox("提取钢筋齿板数据时出错！请与开发着联系？", MsgBoxStyle.OkCancel, "桥梁参数有限元3D建模模块")
    End Sub
End Module
