' Builds the 3D solid and shell finite-element mesh for a bridge model from its line elements, and
' stores nodes, connectivity and group material data in an XYZ_Element structure. SolEleSet walks
' the deck elements (indices up to JED) and then the other elements (up to JED+FJED). For each
' active element it meshes the cross-section into patches, merges patch corners into section nodes
' and places two end faces of nodes in 3D. It links those faces as 8-node solids, or as 4-node
' shells when ZBJIEMIANYN is set or the element's two end nodes coincide. Per-element results go
' into JMNode, which later calls (SolEleSet2, node merging, SolEleSetXL, SolEleSetFXL, JMNodeXLCM,
' TrussEleSet) read to add layers, join touching elements and add more parts.
Imports System.Math
Partial Module SolidEle3D
    ''' <summary>
    ''' 实体单元设置  SolEleSet  true
    ''' </summary>

    Public Function SolEleSet(ByVal SolYN As Boolean, ByRef XYZ_Ele As mainprog3D.XYZ_Element) As Boolean
        Dim JMNode(,) As Integer
        ' Node4 maps each meshed patch (row) to its corner numbers in the deduplicated section
        ' node list. Its bounds are fixed at 5000, so a section with more patches or unique nodes
        ' raises an index error, which the error handler reports.
        Dim Node4(5000, 3) As Integer
        Dim NodeJie(5000) As Integer
        Dim m, I, L, IM, NODeY, NODeS, N4JS, LM, ALM, VertexNN, VertexN, NODeREAD, NODeNJ, LJS, NJS, N_Q, I_Qk As Integer
        Dim JG8, SinAlfa As Boolean
        Dim ALFA, alfa0, HLen, HLCS, X_Read, Y_Read, Z_Read, H0 As Single
        Dim Q_N, Q_K, X0, Y0, Z0, BHD, DX, DY, DZ, Ro, DIS, HouDu, CosAlfa As Single
        ' N4JW and N4JW2 hold the two in-section coordinates of each unique section node. Row 0 is
        ' the start section and row 1 the end section; the deduplication loop fills them.
        Dim N4JW(1, 5000) As Single
        Dim N4JW2(1, 5000) As Single
        Dim SovleSN As Boolean

        ' Every runtime error in the function, including an out-of-range index into the fixed-size
        ' work arrays, ends at SolEleSer and returns False.
        On Error GoTo SolEleEr
        SovleSN = False
        SBXCD = New mainprog3D.CDSBX
        Call mainprog3D.QMXYC()
        Call FQMXYC()
        Dim N_JED As Integer = JED + FJED
        Dim N_JED10 As Integer
        ' JMNode rows are element indices. Column 0 receives the node count per section, column 1
        ' the total node count after the element, and column 2 its layer count. Later code uses
        ' columns 0 and 1 to find an element's last face.
        ReDim JMNode(N_JED, 2)

        If Not IniPingQuXiax() Then Return SovleSN
        ' Counters start at -1. Each increment then gives index 0 to the first group, and Shell +
        ' IM (IM from 1) gives index 0 to the first shell or solid.
        XYZ_Ele.Shell = -1
        XYZ_Ele.Solid = -1
        XYZ_Ele.ShellGN = -1
        XYZ_Ele.SolidGN = -1
        If SolYN = True Then XYZ_Ele.Truss = -1
        SolidN8B = -1
        SolidGroupB = -1
        ShellN4B = -1
        ShellGroupB = -1
        ' With LISANFA = 1, beam data is dropped and node numbering restarts at zero. Otherwise
        ' the existing node count is kept in BeamNode, and solid nodes are added after the beam
        ' nodes.
        If LISANFA = 1 Then
            XYZ_Ele.Beam = -1
            XYZ_Ele.BeamGN = -1
            XYZ_Ele.BeamCJN = -1
            XYZ_Ele.Node = 0
        Else
            XYZ_Ele.BeamNode = XYZ_Ele.Node
        End If

        ' N_Q carries the previous iteration's JMK(0). Starting it at 0 keeps the first element
        ' from passing the face-reuse test unless JMK(0) is 0.
        N_Q = 0
        I = 1
        '********  循环  ****** 
        Do While I <= N_JED
            '  ********************  循环
            If JEOR(I, 10) <= JEND And JEOR(I, 11) > JEND And JEOR(I, 0) > 0 Then
                ' Plan length between the end points in SXZ columns 1,3 and 5,7. An element
                ' shorter than 0.001 stops the whole build with False.
                DY = OUTJFDJ3D.Distance2D(SXZ(I, 1), SXZ(I, 3), SXZ(I, 5), SXZ(I, 7))
                If DY < 0.001 Then
                    MsgBox(I & "单元长度小于1mm错！请检查输入数据。", MsgBoxStyle.OkOnly, "桥梁参数有限元3D建模模块")
                    Return SovleSN
                End If
                ' An element that continues the previous one, with equal JEOR columns 0, 3 and 4,
                ' may skip remeshing. Any section-change marker on it or its neighbours jumps to
                ' label 10 to mesh anew.
                If I > 1 And JEOR(I, 3) = JEOR(I - 1, 3) And JEOR(I, 4) = JEOR(I - 1, 4) And JEOR(I, 0) = JEOR(I - 1, 0) Then
                    If I <= JED Then
                        If System.Math.Abs(QMXHLJM(I, 0)) > 0 Then GoTo 10
                        If System.Math.Abs(QMXHLJM(I - 1, 0)) > 0 Then GoTo 10
                        If I < JED Then
                            If System.Math.Abs(QMXHLJM(I + 1, 0)) > 0 Then
                                GoTo 10
                            End If
                        End If
                    Else
                        ' For non-deck elements the markers are FQMXDYXXI column 2, or a gap above
                        ' 0.005 between per-end FQMXDYXXD values. The ends compared are those of
                        ' this element, of the previous element, and the previous start against
                        ' this end.
                        If FQMXDYXXI(I - JED, 2) > 0 Then GoTo 10
                        If FQMXDYXXI(I - JED - 1, 2) > 0 Then GoTo 10
                        If I < JED + FJED Then
                            If FQMXDYXXI(I - JED + 1, 2) > 0 Then GoTo 10
                        End If
                        If System.Math.Abs(FQMXDYXXD(I - JED, 1) - FQMXDYXXD(I - JED, 2)) > 0.005 Then GoTo 10
                        If System.Math.Abs(FQMXDYXXD(I - JED - 1, 1) - FQMXDYXXD(I - JED - 1, 2)) > 0.005 Then GoTo 10
                        If System.Math.Abs(FQMXDYXXD(I - JED - 1, 1) - FQMXDYXXD(I - JED, 2)) > 0.005 Then
                            GoTo 10
                        End If
                    End If
                    DY = OUTJFDJ3D.Distance2D(SXZ(I, 1), SXZ(I, 3), SXZ(I, 5), SXZ(I, 7))
                    ' When the length also matches HLCS within 0.005, the previous layer count is
                    ' copied. Control then jumps to label 100, reusing the section mesh (SXZB,
                    ' JMK) from the last meshing call unchanged.
                    If Math.Abs(DY - HLCS) < 0.005 Then
                        JMNode(I, 2) = JMNode(I - 1, 2)
                        GoTo 100
                    End If
                End If
10:
                '        *****************  划	网******************
                If JEOR(I, 1) = JEOR(I, 2) And I > JED Then
                    ' Elements with equal end nodes are meshed by NENJ and SetHenggebanWeb, then
                    ' handled with NJS = 0 and one layer. Only section row 0 is deduplicated, and
                    ' nodes are laid across the element line instead of at two ends.
                    NENJ(I, NJS, LJS)
                    If NJS > 0 Then SetHenggebanWeb(I, NJS, LJS)
                    NJS = 0
                    LJS = 1
                Else
                    ' Other elements mesh both end sections (rows 0 and 1) through ElementWeb; a
                    ' failed mesh aborts the build.
                    NJS = 1
                    If Not ElementWeb(I) Then
                        MsgBox(I & " 实体单元网格划分异常,请调整截面数据 !", MsgBoxStyle.OkOnly, "桥梁参数有限元3D建模模块")
                        Return SovleSN
                    End If
                    '    ***  分层  ***
                    If SolYN = True Then
                        ' Layer count is the length divided by SXZB(0,0,0) and by SHITIDYCD, plus
                        ' 0.4, through CInt. With SXZB(0,0,0)=1 and SHITIDYCD=4, a length of 12
                        ' gives CInt(3.4)=3 and a length of 10 gives CInt(2.9)=3.
                        HLCS = DY
                        DY = HLCS / SXZB(0, 0, 0)
                        LJS = CInt(DY / SHITIDYCD + 0.4)
                        ' A deck element next to an active deck element with a smaller JEOR column
                        ' 0 gets at least two layers.
                        If I > 1 And I < JED Then
                            If (JEOR(I, 0) > JEOR(I - 1, 0) And JEOR(I - 1, 10) <= JEND And JEOR(I - 1, 11) > JEND) Or (JEOR(I, 0) > JEOR(I + 1, 0) And JEOR(I + 1, 10) <= JEND And JEOR(I + 1, 11) > JEND) Then
                                If LJS < 2 Then LJS = 2
                            End If

                        End If
                        If LJS < 1 Then LJS = 1
                    End If
                End If
                ' Applies to single-layer deck elements outside shell mode whose next element
                ' carries a QMXHLJM section. The shared end is pulled back by 0.5 times the
                ' JieMianKuanDuL value of the section drawn by drawHDM. The non-deck pair with the
                ' same node numbers is moved to the same coordinate so both stay joined.
                If LJS = 1 And ZBJIEMIANYN = False Then
                    If I <= JED - 1 Then
                        IM = Abs(QMXHLJM(I + 1, 0))
                        If IM > 0 Then
                            alfa0 = 0
                            VertexN = 0
                            Call drawHDM(alfa0, IM, VertexN)
                            HLen = 0.5
                            VertexN = 1
                            HLCS = HLen * JieMianKuanDuL(VertexN, H0)
                            SXZ(I, 5) = SXZ(I, 5) - HLCS
                            SXZ(I + 1, 1) = SXZ(I, 5)
                            For IM1 = JED + 1 To JED + FJED
                                If JEOR(IM1, 1) < JED + 2 And JEOR(IM1, 2) < JED + 2 And JEOR(IM1, 2) - JEOR(IM1, 1) = 1 And JEOR(IM1, 0) > 0 Then
                                    If JEOR(I, 1) = JEOR(IM1, 1) And JEOR(I, 2) = JEOR(IM1, 2) And _
                                        JEOR(I + 1, 1) = JEOR(IM1 + 1, 1) And JEOR(I + 1, 2) = JEOR(IM1 + 1, 2) Then
                                        SXZ(IM1, 5) = SXZ(I, 5)
                                        SXZ(IM1, 6) = SXZ(I, 5)
                                        SXZ(IM1 + 1, 1) = SXZ(I, 5)
                                        SXZ(IM1 + 1, 2) = SXZ(I, 5)
                                        Exit For
                                    End If
                                End If
                            Next
                        End If
                    End If
                End If
                If LJS < 1 Then LJS = 1
                ' Layer counts below 1 are raised to 1 before being stored.
                JMNode(I, 2) = LJS
                ' A non-deck element spanning two consecutive nodes below JED+2 takes the layer
                ' count stored at the row numbered by its first node.
                If I > JED And JEOR(I, 2) - JEOR(I, 1) = 1 And JEOR(I, 2) < JED + 2 Then
                    JMNode(I, 2) = JMNode(JEOR(I, 1), 2)
                    LJS = JMNode(I, 2)
                End If
100:
                '    ***********  设置单元库  *********
                If ZBJIEMIANYN = True Or (JEOR(I, 1) = JEOR(I, 2) And I > JED) Then
                    ' VertexN is the last vertex pair read per patch. A value of 3 reads four
                    ' corners, for plate patches of equal-end elements. A value of 1 reads two
                    ' corners, for section lines that become shells stretched between the two end
                    ' faces.
                    If JEOR(I, 1) = JEOR(I, 2) Then
                        VertexN = 3
                    Else
                        VertexN = 1
                    End If
                    ' Capacity grows to hold JMK(0) patches per layer. ShellGroup briefly holds
                    ' the group's first element index and becomes a count once the element is
                    ' done. E is SEG column 2 times 1000. D takes SEG column 3 only when JEOR
                    ' column 12 equals JEND, or when JBGN = 0 and the element is active; otherwise
                    ' D is 0.
                    XYZ_Ele.ShellGN = XYZ_Ele.ShellGN + 1
                    AddShellN4(XYZ_Ele.Shell + JMK(0) * JMNode(I, 2), XYZ_Ele)
                    AddShellGroup(XYZ_Ele.ShellGN, XYZ_Ele)
                    XYZ_Ele.ShellGroup(XYZ_Ele.ShellGN) = XYZ_Ele.Shell
                    XYZ_Ele.ShellGroupE(XYZ_Ele.ShellGN) = SEG(JEOR(I, 5), 2) * 1000
                    If JEOR(I, 12) = JEND Or (JBGN = 0 And JEOR(I, 10) <= JEND) Then
                        XYZ_Ele.ShellGroupD(XYZ_Ele.ShellGN) = SEG(JEOR(I, 5), 3)
                    Else
                        XYZ_Ele.ShellGroupD(XYZ_Ele.ShellGN) = 0
                    End If
                    XYZ_Ele.ShellGroupPR(XYZ_Ele.ShellGN) = 0.2
                    XYZ_Ele.ShellGroupTE(XYZ_Ele.ShellGN) = 0.00001
                Else
                    ' Same group setup for solids, with SolidGroupSE set to 400 times SEG column
                    ' 2.
                    AddSolidN8(XYZ_Ele.Solid + JMK(0) * JMNode(I, 2), XYZ_Ele)
                    VertexN = 3
                    XYZ_Ele.SolidGN = XYZ_Ele.SolidGN + 1
                    AddSolidGroup(XYZ_Ele.SolidGN, XYZ_Ele)
                    XYZ_Ele.SolidGroup(XYZ_Ele.SolidGN) = XYZ_Ele.Solid
                    XYZ_Ele.SolidGroupE(XYZ_Ele.SolidGN) = SEG(JEOR(I, 5), 2) * 1000
                    XYZ_Ele.SolidGroupSE(XYZ_Ele.SolidGN) = SEG(JEOR(I, 5), 2) * 400
                    If JEOR(I, 12) = JEND Or (JBGN = 0 And JEOR(I, 10) <= JEND) Then
                        XYZ_Ele.SolidGroupD(XYZ_Ele.SolidGN) = SEG(JEOR(I, 5), 3)
                    Else
                        XYZ_Ele.SolidGroupD(XYZ_Ele.SolidGN) = 0
                    End If
                    XYZ_Ele.SolidGroupPR(XYZ_Ele.SolidGN) = 0.2
                    XYZ_Ele.SolidGroupTE(XYZ_Ele.SolidGN) = 0.00001

                End If
                ' Merges patch corners per section. Each corner is compared with the unique nodes
                ' found so far, within 0.005 in both coordinates. If the inner For ends without
                ' Exit For, VB leaves ALM at NODeS + 1, which marks a new node. Two quadrilateral
                ' patches sharing an edge give eight corners and six unique nodes.
                For L = 0 To NJS
                    NODeS = 0
                    NODeREAD = 0
                    For IM = 1 To JMK(L)
                        For LM = 0 To VertexN
                            For ALM = 1 To NODeS
                                If System.Math.Abs(N4JW(L, ALM) - SXZB(L, IM, 2 * LM + 1)) < 0.005 And _
                                    System.Math.Abs(N4JW2(L, ALM) - SXZB(L, IM, 2 * LM + 2)) < 0.005 Then
                                    Exit For
                                End If

                            Next
                            If ALM = NODeS + 1 Then
                                NODeS = NODeS + 1
                                N4JW(L, NODeS) = SXZB(L, IM, 2 * LM + 1)
                                N4JW2(L, NODeS) = SXZB(L, IM, 2 * LM + 2)
                                ALM = NODeS
                            End If
                            ' Connectivity is recorded only for the last section (row NJS), and
                            ' NODeS ends as that section's count. The same Node4 pattern then
                            ' indexes the NodeJie list of both faces.
                            If L = NJS Then
                                If LM = 0 Then
                                    NODeREAD = NODeREAD + 1
                                End If
                                Node4(NODeREAD, LM) = ALM
                            End If

                        Next

                    Next

                Next
                ' For equal-end elements, ZBJIEMIANYN is set. Each unique node is placed at the
                ' line's midpoint, shifted by its second coordinate along ALFA (line angle plus
                ' pi_2); its first coordinate goes in as Y. LiMianZuoBiao_Z is subtracted from Z0,
                ' and Z0 is added back onto the transformed Z.
                If JEOR(I, 1) = JEOR(I, 2) And I > JED Then
                    ZBJIEMIANYN = True
                    ALFA = Angle_p1_p2(SXZ(I, 1), SXZ(I, 3), SXZ(I, 5), SXZ(I, 7)) + pi_2
                    For ALM = 1 To NODeS
                        X0 = 0.5 * (SXZ(I, 1) + SXZ(I, 5)) + N4JW2(0, ALM) * Cos(ALFA)
                        Z0 = 0.5 * (SXZ(I, 3) + SXZ(I, 7)) + N4JW2(0, ALM) * Sin(ALFA) - LiMianZuoBiao_Z(X0)
                        Y0 = N4JW(0, ALM)
                        XYZLXKJZBPYJS(X0, Y0, X_Read, Y_Read, Z_Read, BHD)
                        AdddNode3D(XYZ_Ele)
                        XYZ_Ele.X(XYZ_Ele.Node) = X_Read
                        XYZ_Ele.Y(XYZ_Ele.Node) = Y_Read
                        XYZ_Ele.Z(XYZ_Ele.Node) = Z_Read + Z0
                        NodeJie(ALM) = XYZ_Ele.Node

                    Next
                    ' Each plate patch becomes one shell. Column 0 is DY times 1000, and columns 1
                    ' to 4 are the global numbers of its four corners.
                    For IM = 1 To JMK(0)
                        LM = XYZ_Ele.Shell + IM
                        XYZ_Ele.ShellN4(LM, 0) = DY * 1000
                        For L = 1 To 4
                            XYZ_Ele.ShellN4(LM, L) = NodeJie(Node4(IM, L - 1))
                        Next
                    Next
                Else
                    ' Two faces: L = 1 at the element start and L = 2 at its end.
                    For L = 1 To 2
                        If I > JED Then
                            JG8 = False
                            alfa0 = 0
                            ' For non-deck ends, JG8 and SinAlfa record whether QMXDYTRUE or
                            ' FQMXDYTRUES matched. Set_Alpha returns ALFA, the direction for
                            ' laying out section offsets at this face. The X0, Z0 and alfa0 passed
                            ' to it serve below as the face base point and the divisor angle.
                            If QMXDYTRUE(JEOR(I, L), ALM, NODeNJ) Then
                                JG8 = True
                                SinAlfa = True
                            Else
                                SinAlfa = False
                                If FQMXDYTRUES(I, L, ALM) = True Then
                                    JG8 = True
                                End If
                            End If
                            ALFA = Set_Alpha(alfa0, X0, Z0, JG8, SinAlfa, I, L - 1, ALM)
                        End If

                        ' The previous element's last face is reused at the start face when all of
                        ' these hold: it ends at the same node and point (within 0.005), JEOR
                        ' column 3 equals its column 4, its patch count N_Q matches, and it is
                        ' active. Node numbers are JMNode(I-1,1) - JMNode(I-1,0) + IM. An element
                        ' ending at node 120 with 20 section nodes gives nodes 101 to 120.
                        If L = 1 And JEOR(I, 1) = JEOR(I - 1, 2) And N_Q = JMK(0) And JEOR(I, 3) = JEOR(I - 1, 4) And _
                            Abs(SXZ(I, 1) - SXZ(I - 1, 5)) < 0.005 And Abs(SXZ(I, 3) - SXZ(I - 1, 7)) < 0.005 And _
                            JEOR(I - 1, 10) <= JEND And JEOR(I - 1, 11) > JEND Then
                            For IM = 1 To NODeS
                                NodeJie(IM) = JMNode(I - 1, 1) - JMNode(I - 1, 0) + IM
                            Next
                        Else
                            ' Otherwise new nodes are made. Deck faces use SXZ column 1 or 5 as
                            ' the position along the line, the first section coordinate as the
                            ' transverse value, and the second coordinate as the height added to
                            ' Z.
                            For IM = 1 To NODeS
                                If I <= JED Then
                                    HLCS = SXZ(I, 4 * (L - 1) + 1)
                                    X_Read = N4JW(L - 1, IM)
                                    Y_Read = N4JW2(L - 1, IM)
                                Else
                                    ' Non-deck faces project the second coordinate from X0 and Z0
                                    ' along ALFA, divided by Cos(alfa0). When FQMXDYXXI column 1
                                    ' is 1, the per-end FQMXDYXXD value shifts the first
                                    ' coordinate. The LiMianZuoBiao_Z value at HLCS is subtracted
                                    ' from the height.
                                    HLCS = X0 + N4JW2(L - 1, IM) * Cos(ALFA) / Cos(alfa0)
                                    X_Read = N4JW(L - 1, IM)
                                    If FQMXDYXXI(I - JED, 1) = 1 Then
                                        X_Read = X_Read + FQMXDYXXD(I - JED, L)
                                    End If
                                    Y_Read = Z0 + N4JW2(L - 1, IM) * Sin(ALFA) / Cos(alfa0) - LiMianZuoBiao_Z(HLCS)
                                End If

                                ' XYZLXKJZBPYJS maps the along-line position and transverse value
                                ' to 3D. Y gets DZ and Z adds the height, so NodeJie(IM) holds the
                                ' global number of section node IM.
                                XYZLXKJZBPYJS(HLCS, X_Read, DX, DZ, Z_Read, BHD)
                                AdddNode3D(XYZ_Ele)
                                XYZ_Ele.X(XYZ_Ele.Node) = DX
                                XYZ_Ele.Y(XYZ_Ele.Node) = DZ
                                XYZ_Ele.Z(XYZ_Ele.Node) = Z_Read + Y_Read

                                NodeJie(IM) = XYZ_Ele.Node

                            Next

                        End If
                        ' Shells take nodes 1-2 from the start face and 4-3 from the end face, so
                        ' the corners run around the strip; column 0 is SXZB(1,IM,0) times 1000.
                        ' Solids take corners 0-3 from the start face and 4-7 from the end face,
                        ' each read in reverse patch order.
                        For IM = 1 To JMK(0)
                            If ZBJIEMIANYN = True Then
                                LM = XYZ_Ele.Shell + IM
                                If L = 1 Then
                                    XYZ_Ele.ShellN4(LM, 0) = SXZB(1, IM, 0) * 1000
                                    XYZ_Ele.ShellN4(LM, 1) = NodeJie(Node4(IM, 0))
                                    XYZ_Ele.ShellN4(LM, 2) = NodeJie(Node4(IM, 1))
                                End If
                                If L = 2 Then
                                    XYZ_Ele.ShellN4(LM, 4) = NodeJie(Node4(IM, 0))
                                    XYZ_Ele.ShellN4(LM, 3) = NodeJie(Node4(IM, 1))
                                End If
                            Else
                                LM = XYZ_Ele.Solid + IM
                                For ALM = 0 To 3
                                    If L = 1 Then XYZ_Ele.SolidN8(LM, ALM) = NodeJie(Node4(IM, 3 - ALM))
                                    If L = 2 Then XYZ_Ele.SolidN8(LM, 4 + ALM) = NodeJie(Node4(IM, 3 - ALM))
                                Next
                            End If
                        Next
                    Next

                End If
                ' When JDYSYN and SolYN are set, an element with two equal corner node numbers
                ' aborts the build. The counter then advances by one layer of JMK(0) elements.
                If (ZBJIEMIANYN = True Or (JEOR(I, 1) = JEOR(I, 2) And I > JED)) Then
                    If JDYSYN = True And SolYN = True Then
                        For IM = 1 To JMK(0)
                            For L = 1 To 4
                                For ALM = L + 1 To 4
                                    If XYZ_Ele.ShellN4(XYZ_Ele.Shell + IM, L) = XYZ_Ele.ShellN4(XYZ_Ele.Shell + IM, ALM) Then
                                        MsgBox(I & "单元转换为板壳单元时空间节点号重合错！请检查输入数据。", MsgBoxStyle.OkOnly, "桥梁参数有限元3D建模模块")
                                        Return SovleSN
                                    End If
                                Next
                            Next
                        Next
                    End If
                    XYZ_Ele.Shell = XYZ_Ele.Shell + JMK(0)
                Else
                    If JDYSYN = True And SolYN = True Then
                        For IM = 1 To JMK(0)
                            For L = 0 To 7
                                For ALM = L + 1 To 7
                                    If XYZ_Ele.SolidN8(XYZ_Ele.Solid + IM, L) = XYZ_Ele.SolidN8(XYZ_Ele.Solid + IM, ALM) Then
                                        MsgBox(I & "单元转换为实体单元时空间节点号重合错！请检查输入数据。", MsgBoxStyle.OkOnly, "桥梁参数有限元3D建模模块")
                                        Return SovleSN
                                    End If
                                Next
                            Next
                        Next
                    End If
                    XYZ_Ele.Solid = XYZ_Ele.Solid + JMK(0)
                End If
                ' NODeY is the node count before SolEleSet2 adds to the element. For the start
                ' end, TRUEYUESHU flags the NODeS nodes preceding the last NODeS. For the far end,
                ' flags on the face ending at NODeY are cleared, and the last NODeS nodes after
                ' SolEleSet2 are flagged instead.
                If SolYN = True And JEOR(I, 1) <> JEOR(I, 2) Then
                    NODeY = XYZ_Ele.Node
                    If SolEleSet2(I, LJS, NODeS, JMNode, XYZ_Ele) = False Then
                        Return SovleSN
                    End If
                    If TRUEYUESHU(I, 1) Then
                        For IM = NODeY - 2 * NODeS + 1 To NODeY - NODeS
                            XYZ_Ele.Restrict(IM) = -1
                        Next
                    End If
                    If TRUEYUESHU(I, 2) Then
                        For IM = NODeY - NODeS + 1 To NODeY
                            If XYZ_Ele.Restrict(IM) = -1 Then
                                XYZ_Ele.Restrict(IM) = 0
                            End If
                        Next
                        For IM = XYZ_Ele.Node - NODeS + 1 To XYZ_Ele.Node
                            XYZ_Ele.Restrict(IM) = -1
                        Next
                    End If
                End If
                '    ******  记录单元数  ********
                If ZBJIEMIANYN = True Or (JEOR(I, 1) = JEOR(I, 2) And I > JED) Then
                    XYZ_Ele.ShellGroup(XYZ_Ele.ShellGN) = XYZ_Ele.Shell - XYZ_Ele.ShellGroup(XYZ_Ele.ShellGN)
                    If I <= JED Then
                        XYZ_Ele.ShellGroupS(XYZ_Ele.ShellGN) = "第" & I & "号桥面系单元组板壳单元数：" & XYZ_Ele.ShellGroup(XYZ_Ele.ShellGN)
                    Else
                        XYZ_Ele.ShellGroupS(XYZ_Ele.ShellGN) = "第" & I - JED & "号非桥面系单元组板壳单元数：" & XYZ_Ele.ShellGroup(XYZ_Ele.ShellGN)
                    End If
                Else
                    XYZ_Ele.SolidGroup(XYZ_Ele.SolidGN) = XYZ_Ele.Solid - XYZ_Ele.SolidGroup(XYZ_Ele.SolidGN)
                    If I <= JED Then
                        XYZ_Ele.SolidGroupS(XYZ_Ele.SolidGN) = "第" & I & "号桥面系单元组实体单元数：" & XYZ_Ele.SolidGroup(XYZ_Ele.SolidGN)
                    Else
                        XYZ_Ele.SolidGroupS(XYZ_Ele.SolidGN) = "第" & I - JED & "号非桥面系单元组实体单元数：" & XYZ_Ele.SolidGroup(XYZ_Ele.SolidGN)
                    End If
                End If
            End If
        '   *************  下一单元循环  ************           
            N_Q = JMK(0)
            ' This bookkeeping runs for every index, active or not. Inactive rows take the NODeS
            ' of the last processed element and the current node count.
            JMNode(I, 0) = NODeS
            JMNode(I, 1) = XYZ_Ele.Node
            I = I + 1
        Loop
        Dim IK, JK As Integer
        ' With LISANFA = 1, touching elements are merged. First pass: two active elements sharing
        ' an end node are merged once per end, tracked in JBy. Adjacent elements equal in JEOR
        ' column 0 and in the matching column L+2 are skipped, since they already share a face.
        If LISANFA = 1 Then
            Call HeBingNodeZ(XYZ_Ele)
            If JDYSYN = True Then
                Dim JBy(N_JED, 2) As Boolean
                ' 搜索附近节点进行合并
                For I = 1 To N_JED
                    If JEOR(I, 10) <= JEND And JEOR(I, 11) > JEND And JEOR(I, 0) > 0 Then
                        For I_Qk = I + 1 To N_JED
                            If JEOR(I_Qk, 10) <= JEND And JEOR(I_Qk, 11) > JEND And JEOR(I_Qk, 0) > 0 Then
                                For L = 1 To 2
                                    For LM = 1 To 2
                                        If JEOR(I, L) = JEOR(I_Qk, LM) Then
                                            If JBy(I_Qk, LM) = False Then
                                                If JEOR(I, L + 2) <> JEOR(I_Qk, LM + 2) Or JEOR(I, 0) <> JEOR(I_Qk, 0) Or Abs(I - I_Qk) > 1 Then
                                                    HeBingNode(I, L, I_Qk, LM, JMNode, JBy, XYZ_Ele)
                                                End If
                                            End If
                                        End If
                                    Next
                                Next
                            End If

                        Next
                    End If

                Next
                ' Second pass, non-deck elements: QUYU tests the midpoint of each side line (SXZ
                ' 1,3-5,7 and 2,4-6,8) against every other active element. DianXianJu picks that
                ' element's nearer side. HeBingNodeB merges only if the lines are parallel or
                ' opposite within 0.2 rad and that side is not yet merged (JBG).
                Dim JBG(N_JED, 1) As Boolean
                For I = JED + 1 To N_JED
                    If JEOR(I, 10) <= JEND And JEOR(I, 11) > JEND And JEOR(I, 0) > 0 Then
                        For I_Qk = 1 To N_JED
                            If I_Qk <> I And JEOR(I_Qk, 10) <= JEND And JEOR(I_Qk, 11) > JEND And JEOR(I_Qk, 0) > 0 Then
                                For L = 0 To 1
                                    X0 = 0.5 * (SXZ(I, L + 1) + SXZ(I, L + 5))
                                    Z0 = 0.5 * (SXZ(I, L + 3) + SXZ(I, L + 7))
                                    If QUYU(X0, Z0, SXZ(I_Qk, 1), SXZ(I_Qk, 3), SXZ(I_Qk, 5), SXZ(I_Qk, 7), _
                                            SXZ(I_Qk, 6), SXZ(I_Qk, 8), SXZ(I_Qk, 2), SXZ(I_Qk, 4)) Then
                                        Q_N = DianXianJu(X0, Z0, SXZ(I_Qk, 1), SXZ(I_Qk, 3), SXZ(I_Qk, 5), SXZ(I_Qk, 7))
                                        Q_K = DianXianJu(X0, Z0, SXZ(I_Qk, 2), SXZ(I_Qk, 4), SXZ(I_Qk, 6), SXZ(I_Qk, 8))
                                        If Q_N > Q_K Then
                                            LM = 1
                                        Else
                                            LM = 0
                                        End If
                                        alfa0 = Angle_p1_p2(SXZ(I, L + 1), SXZ(I, L + 3), SXZ(I, L + 5), SXZ(I, L + 7))
                                        ALFA = Angle_p1_p2(SXZ(I_Qk, LM + 1), SXZ(I_Qk, LM + 3), SXZ(I_Qk, LM + 5), SXZ(I_Qk, LM + 7))
                                        alfa0 = Abs(alfa0 - ALFA)
                                        If JBG(I_Qk, LM) = False And (alfa0 < 0.2 Or Abs(alfa0 - pi) < 0.2) Then
                                            HeBingNodeB(I, L, I_Qk, LM, JMNode, JBG, XYZ_Ele)
                                        End If
                                    End If
                                Next
                            End If
                        Next
                    End If
                Next

            End If
        End If
        ' NodeStructure is updated to the node count after each stage.
        NodeStructure = XYZ_Ele.Node

        ' SolEleSetXL runs for active deck elements from index 2 on.
        For I = 2 To JED
            If JEOR(I, 10) <= JEND And JEOR(I, 11) > JEND And JEOR(I, 0) > 0 Then
                SolEleSetXL(I, JMNode, XYZ_Ele)
            End If
        Next
        NodeStructure = XYZ_Ele.Node
        If SolYN = True Then
            Call AddChiBan(JMNode, XYZ_Ele)
        End If
        '设计跨范围内划分不均匀的支撑横断面单元
        N4JS = XYZ_Ele.SolidGN
        ' The group counts taken before SolEleSetFXL mark where its groups start, so the loops
        ' below visit only the groups it adds. VB evaluates For bounds once, so assigning VertexN
        ' inside the shell loop does not change that loop's range.
        VertexN = XYZ_Ele.ShellGN
        ' SolEleSetFXL handles active non-deck elements whose FQMXDYXXI column 1 exceeds 1 and
        ' whose column 2 is positive.
        For I = JED + 1 To JED + FJED
            If JEOR(I, 10) <= JEND And JEOR(I, 11) > JEND And JEOR(I, 0) > 0 And FQMXDYXXI(I - JED, 1) > 1 And FQMXDYXXI(I - JED, 2) > 0 Then
                SolEleSetFXL(I, JMNode, XYZ_Ele)
            End If
        Next
        'N4JS是实体单元的单元组数 VertexN是壳单元的单元组数
        If JDYSYN = True And LISANFA = 1 Then
            Dim KGD As Single
            Dim XW As String
            For L = N4JS + 1 To XYZ_Ele.SolidGN
                XW = XYZ_Ele.SolidGroupS(L)
                ' The parsed index selects the section in FQMXDYXXI column 2, and its
                ' JieMianKuanDuL value is compared with JieMianKuanDu at each end of every active
                ' non-deck element. JMNodeXLCM is called for ends below that value whose node
                ' number exceeds JED.
                I = str_int(XW, "第", "号")
                IM = FQMXDYXXI(I, 2)
                lgxHDM(IM, 1, 0, 0, 1)
                KGD = JieMianKuanDuL(0, H0)
                For I_Qk = JED + 1 To JED + FJED
                    If JEOR(I_Qk, 10) <= JEND And JEOR(I_Qk, 11) > JEND And JEOR(I_Qk, 0) > 0 Then
                        For JK = 1 To 2
                            HLCS = JieMianKuanDu(I_Qk, JK, 0, 1, H0)
                            If HLCS < KGD Then
                                If JEOR(I_Qk, JK) > JED Then
                                    JMNodeXLCM(L, I_Qk, JK, JMNode, XYZ_Ele)
                                End If
                            End If
                        Next
                    End If
                Next
            Next
            ' Same test for the added shell groups, with index 1 instead of 0 in both width calls.
            For L = VertexN + 1 To XYZ_Ele.ShellGN
                XW = XYZ_Ele.ShellGroupS(L)
                I = str_int(XW, "第", "号")
                IM = FQMXDYXXI(I, 2)
                lgxHDM(IM, 1, 0, 0, 1)
                IK = 1
                KGD = JieMianKuanDuL(IK, H0)
                For I_Qk = JED + 1 To JED + FJED
                    If JEOR(I_Qk, 10) <= JEND And JEOR(I_Qk, 11) > JEND And JEOR(I_Qk, 0) > 0 Then
                        For JK = 1 To 2
                            IK = 1
                            VertexN = 1
                            HLCS = JieMianKuanDu(I_Qk, JK, IK, VertexN, H0)
                            If HLCS < KGD Then
                                If JEOR(I_Qk, JK) > JED Then
                                    JMNodeXLCM(L, I_Qk, JK, JMNode, XYZ_Ele)
                                End If
                            End If
                        Next
                    End If
                Next
            Next
        End If
        NodeStructure = XYZ_Ele.Node
        '     **********  踞　 杆　单　元　****************
        If SolYN = True Then
            ' Truss elements are added only when SolYN is set; a failure returns False.
            If TrussEleSet(JMNode, XYZ_Ele) = False Then
                Return SovleSN
            End If
        End If
        Return True
' Reached only through On Error; the message is shown and False is returned.
SolEleEr:
        MsgBox("实体单元坐标计算时出错！请检查输入数据。", , "桥梁参数有限元3D建模模块")
        Return SovleSN
    End Function

 
End Module
