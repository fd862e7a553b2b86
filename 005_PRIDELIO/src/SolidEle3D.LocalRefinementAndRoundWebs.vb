' Refines a meshed cross-section along its length, builds the quadrilateral cell pattern of a
' round section, and measures the shortest sampled element edge. SectionWebYuan writes quads into
' SXZB(IJ, cell, 1..8) as four (x, y) corner pairs and stores the cell count in JMK(IJ).
' SolEleSet2 reads JMK(0) as the number of elements per section layer. It expects the node arrays
' of XYZ_Ele to end with two sections of K1 nodes each, and the last JMK(0) element rows to hold
' the current layer. It inserts interpolated node levels between the two sections and stacks LL
' layers of shell or solid elements. EleMinLine then scans the finished arrays.
Option Strict Off
Option Explicit On

Partial Module SolidEle3D

    ''' <summary>
    ''' Returns True on success; any runtime error jumps to ERR_HAND, which shows a message and
    ''' returns False, leaving any arrays already grown or overwritten as they are.
    ''' </summary>
    Public Function SolEleSet2(ByVal NE As Integer, ByRef LL As Integer, ByVal K1 As Integer, ByRef Ele_Node(,) As Integer, ByRef XYZ_Ele As XYZ_Element) As Boolean


        '-----------------------------------------------------------------------
        '              实体单元局部加密划分2（贯穿法）
        '    输入：
        '          NE                 -单元序号
        '          K1                 -截面的节点数
        '          LL                 -加密层数
        '    输出：                   XYZ(*,3),Ele_Node(*,17)
        '          新增实体节点坐标  XYZ (*, *, *)
        '          新增实体单元      Ele_Node (*, *)
        '          加密的层数        LL
        '-----------------------------------------------------------------------
        On Error GoTo ERR_HAND

        Dim AA, DC, DL As Single
        Dim KKK, KK As Integer
        Dim K, I, N, QJM, J As Integer
        Dim ZBJIEMIAN As Boolean
        Dim BZ As Boolean


        SolEleSet2 = False

        '****************************************************
        '  先计算各加密单元的纵向加密系数
        '****************************************************
        If NE <= JED Then
            BZ = False

            ' The global flag is saved here and written back below, so ZBJIEMIANYN holds the value
            ' it had before the drawHDM and JieMianKuanDuL calls.
            ZBJIEMIAN = ZBJIEMIANYN

            N = Math.Abs(QMXHLJM(NE, 0))
            If N > 0 Then
                If Not ZBJIEMIAN Then
                    ' Forcing LL to at least 2 makes KKK at least 4, so the (KKK - 2) divisor in
                    ' the graded formula below is never zero when BZ is True.
                    If LL < 2 Then LL = 2

                    Ele_Node(NE, 2) = LL

                    ' AA is the element length, used to turn the distance DL into a fraction of
                    ' the length.
                    AA = SXZ(NE, 5) - SXZ(NE, 1)

                    drawHDM(0, N, 0)
                    DL = JieMianKuanDuL(1, DC)
                    BZ = True
                End If
            End If

            ZBJIEMIANYN = ZBJIEMIAN

        End If

        ' KKK counts node-level intervals between the two sections: one per layer for shells, two
        ' per layer for solids, which carry a middle node level.
        If (ZBJIEMIANYN) Then
            KKK = LL
        Else
            KKK = 2 * LL
        End If

        ' N is the offset just before the end section, and QJM is where that section moves so that
        ' KKK-1 interior levels fit in front of it; e.g. K1=4, Node=8, KKK=2 gives N=4 and QJM=8,
        ' so the end section moves from 5–8 to 9–12 and one interior level is written to 5–8.
        N = XYZ_Ele.Node - K1
        QJM = XYZ_Ele.Node + (KKK - 2) * K1

        ReDim Preserve XYZ_Ele.X(QJM + K1), XYZ_Ele.Y(QJM + K1), XYZ_Ele.Z(QJM + K1)

        ReDim Preserve XYZ_Ele.Restrict(QJM + K1), XYZ_Ele.Restrict1(QJM + K1), XYZ_Ele.Restrict2(QJM + K1), XYZ_Ele.Restrict3(QJM + K1)

        '*******************************************************
        '   先形成本单元第N=KKK级节点
        '*******************************************************
        For K = 1 To K1
            ' The end section must be copied first, because the interior levels written below
            ' reuse its old slots.
            XYZ_Ele.X(QJM + K) = XYZ_Ele.X(N + K)
            XYZ_Ele.Y(QJM + K) = XYZ_Ele.Y(N + K)
            XYZ_Ele.Z(QJM + K) = XYZ_Ele.Z(N + K)

            XYZ_Ele.Restrict(QJM + K) = XYZ_Ele.Restrict(N + K)
            XYZ_Ele.Restrict1(QJM + K) = XYZ_Ele.Restrict1(N + K)
            XYZ_Ele.Restrict2(QJM + K) = XYZ_Ele.Restrict2(N + K)
            XYZ_Ele.Restrict3(QJM + K) = XYZ_Ele.Restrict3(N + K)
        Next K

        ' Interior nodes are appended from here; after N is reduced by K1, N+J addresses the start
        ' section.
        XYZ_Ele.Node = N

        '****************************************************
        '  计算各中间节点均匀或不均匀的加密系数
        '****************************************************
        N = N - K1

        ' For an element past JED whose JEOR pair is adjacent and ends no later than JED+1, the
        ' coefficients are copied from element JEOR(NE,1), which is then at most JED.
        If (NE > JED) And (JEOR(NE, 2) - JEOR(NE, 1) = 1) And (JEOR(NE, 2) < JED + 2) Then
            For K = 1 To KKK - 1
                DYFDCD(NE, K) = DYFDCD(JEOR(NE, 1), K)
            Next K
        Else
            If ZBJIEMIANYN Then
                '*******************************************************
                '   计算E点起到F点的I类节点处的加密系数（等分）
                '*******************************************************
                For K = 1 To KKK - 1
                    ' Uniform spacing, e.g. KKK=4 gives 0.25, 0.5, 0.75.
                    DYFDCD(NE, K) = K / KKK
                Next K
            Else
                For K = 2 To KKK - 2 Step 2
                    If BZ Then
                        ' Even levels run linearly from DL/AA. With AA=10, DL=2 and KKK=6, level 2
                        ' is 0.2 and level 4 is (2 + 8·0.5)/10 = 0.6; the odd levels then come out
                        ' as midpoints, with 0.4 at level 3 and 0.8 at level 5.
                        DC = (DL + (AA - DL) * (K - 2) / (KKK - 2)) / AA
                    Else
                        DC = K / KKK
                    End If
                    DYFDCD(NE, K) = DC
                    ' At K=2 this averages with DYFDCD(NE,0), which this function does not set.
                    DYFDCD(NE, K - 1) = 0.5! * (DYFDCD(NE, K - 2) + DYFDCD(NE, K))
                Next K
                '现在推求最后一个I类节点处的加密系数
                DYFDCD(NE, KKK - 1) = 0.5! * (1.0! + DYFDCD(NE, KKK - 2))
            End If
        End If


        If ZBJIEMIANYN Then

            For K = 1 To KKK - 1
                DC = DYFDCD(NE, K)

                '******************************************************
                '     利用第N级节点与第N1处K1个节点计算新增节点的坐标
                '******************************************************
                For J = 1 To K1
                    XYZ_Ele.Node = XYZ_Ele.Node + 1
                    ' Linear interpolation between start node N+J and end node QJM+J at fraction
                    ' DC; a DC of 0 gives the start node and 1 gives the end node.
                    XYZ_Ele.X(XYZ_Ele.Node) = XYZ_Ele.X(N + J) _
                   + DC * (XYZ_Ele.X(QJM + J) - XYZ_Ele.X(N + J))
                    XYZ_Ele.Y(XYZ_Ele.Node) = XYZ_Ele.Y(N + J) _
                          + DC * (XYZ_Ele.Y(QJM + J) - XYZ_Ele.Y(N + J))
                    XYZ_Ele.Z(XYZ_Ele.Node) = XYZ_Ele.Z(N + J) _
                          + DC * (XYZ_Ele.Z(QJM + J) - XYZ_Ele.Z(N + J))
                Next J

            Next K


            '-------------------------------------------------------------
            '---新增实体单元
            '-------------------------------------------------------------
            XYZ_Ele.Node = XYZ_Ele.Node + K1

            '--------------------------------------------------------------
            '新增实体单元
            '--------------------------------------------------------------
            AddShellN4(XYZ_Ele.Shell + LL * JMK(0), XYZ_Ele)

            ' N indexes the layer of JMK(0) shells just before the new ones; those rows already
            ' hold their start-level nodes in columns 1 and 2.
            N = XYZ_Ele.Shell - JMK(0)
            QJM = N
            For K = 1 To LL
                For KK = 1 To JMK(0)
                    For I = 1 To 2
                        ' Columns 3 and 4 take the edge nodes from columns 2 and 1 in swapped
                        ' order, shifted up K levels (K1·K), closing each quad across the gap.
                        XYZ_Ele.ShellN4(QJM + KK, 2 + I) = XYZ_Ele.ShellN4(N + KK, 3 - I) + K1 * K
                    Next I
                Next KK

                ' Each further layer copies column 0 unchanged and shifts the bottom edge nodes by
                ' K levels, so its bottom edge matches the top of the layer below.
                If K < LL Then
                    QJM = QJM + JMK(0)
                    For KK = 1 To JMK(0)
                        XYZ_Ele.ShellN4(QJM + KK, 0) = XYZ_Ele.ShellN4(N + KK, 0)
                        For I = 1 To 2
                            XYZ_Ele.ShellN4(QJM + KK, I) = XYZ_Ele.ShellN4(N + KK, I) + K1 * K
                        Next I
                    Next KK
                End If
            Next K

            ' The element count is left at the end of the last layer written.
            XYZ_Ele.Shell = QJM + JMK(0)

        Else
            For K = 1 To KKK - 1
                DC = DYFDCD(NE, K)

                '******************************************************
                '     利用第N级节点与第N1处K1个节点计算新增节点的坐标
                '******************************************************
                For J = 1 To K1
                    XYZ_Ele.Node = XYZ_Ele.Node + 1
                    XYZ_Ele.X(XYZ_Ele.Node) = XYZ_Ele.X(N + J) _
                   + DC * (XYZ_Ele.X(QJM + J) - XYZ_Ele.X(N + J))
                    XYZ_Ele.Y(XYZ_Ele.Node) = XYZ_Ele.Y(N + J) _
                          + DC * (XYZ_Ele.Y(QJM + J) - XYZ_Ele.Y(N + J))
                    XYZ_Ele.Z(XYZ_Ele.Node) = XYZ_Ele.Z(N + J) _
                          + DC * (XYZ_Ele.Z(QJM + J) - XYZ_Ele.Z(N + J))
                Next J

            Next K


            '-------------------------------------------------------------
            '---新增实体单元
            '-------------------------------------------------------------
            XYZ_Ele.Node = XYZ_Ele.Node + K1

            '--------------------------------------------------------------
            '新增实体单元
            '--------------------------------------------------------------
            AddSolidN8(XYZ_Ele.Solid + LL * JMK(0), XYZ_Ele)

            N = XYZ_Ele.Solid - JMK(0)
            QJM = N
            For K = 1 To LL
                For KK = 1 To JMK(0)
                    For I = 0 To 3
                        ' In each solid layer, columns 0–3 are the bottom face, columns 8–11 sit
                        ' on the middle level (2K−1) and columns 4–7 sit on the top level (2K),
                        ' all offset from the base rows.
                        XYZ_Ele.SolidN8(QJM + KK, 8 + I) = XYZ_Ele.SolidN8(N + KK, I) + K1 * (2 * K - 1)
                    Next I
                Next KK

                For KK = 1 To JMK(0)
                    For I = 0 To 3
                        XYZ_Ele.SolidN8(QJM + KK, 4 + I) = XYZ_Ele.SolidN8(N + KK, I) + K1 * 2 * K
                    Next I
                Next KK

                If K < LL Then
                    QJM = QJM + JMK(0)
                    For KK = 1 To JMK(0)
                        For I = 0 To 3
                            ' The next layer's bottom face reuses this layer's top level 2K, so
                            ' adjacent layers share nodes.
                            XYZ_Ele.SolidN8(QJM + KK, I) = XYZ_Ele.SolidN8(N + KK, I) + K1 * 2 * K
                        Next I
                    Next KK
                End If
            Next K

            XYZ_Ele.Solid = QJM + JMK(0)
        End If

        SolEleSet2 = True
        Exit Function

ERR_HAND:
        MsgBox("实体单元加密划分时出错！请检查输入数据。", MsgBoxStyle.OkOnly, "控制参数转换有限元模型模块")

    End Function

    ''' <summary>
    ''' Builds the cell pattern for the section centred at (X0, Y0) and stores it under index IJ.
    ''' More than two crossings of the vertical line x = X0 with the outline give a single ring of
    ''' quads. Otherwise the result is a 48-cell disc built from one quarter and mirrored twice.
    ''' </summary>
    Public Sub SectionWebYuan(ByRef IJ As Integer, ByRef Y0 As Single, ByRef X0 As Single)

        Dim DL, DB, DL0 As Single
        Dim N, K, I, KK, N5 As Integer
        Dim AA() As Single
        Dim ZB, R1 As Single

        ReDim AA(10)

        On Error Resume Next

        N = 0
        For K = 1 To XIANSHU
            ' A segment counts when its x-ends straddle X0 and it is not near-vertical; AA
            ' collects the y where it crosses x = X0.
            If ((JiemianTX(K, 1) - X0) * (JiemianTX(K, 3) - X0) <= 0.0#) And (Math.Abs(JiemianTX(K, 1) - JiemianTX(K, 3)) > 0.005!) Then
                N = N + 1
                AA(N) = JiemianTX(K, 2) + (X0 - JiemianTX(K, 1)) / (JiemianTX(K, 3) - JiemianTX(K, 1)) * (JiemianTX(K, 4) - JiemianTX(K, 2))
            End If
        Next K

        ' paixu is handed the tolerance, the count and the list of crossings.
        paixu(0.005!, N, AA)

        DL = 0.0!
        DL0 = 100000000.0!

        ' The ring radii come from segment start points: DL is the farthest from the centre and
        ' DL0 the nearest.
        If N > 2 Then
            For K = 1 To XIANSHU
                DB = Distance2D(JiemianTX(K, 1), JiemianTX(K, 2), X0, Y0)
                If DB > DL Then
                    DL = DB
                End If
                If DB < DL0 Then
                    DL0 = DB
                End If
            Next K

            ' The estimate only picks between 12 and 24 cells: DL=10, DL0=5 gives 6 and so 12
            ' cells, while DL=10, DL0=8 gives 16 and so 24 cells.
            N = CInt(pi * DL / (DL - DL0))
            N5 = 1
            If N < 12 Then
                N = 12
            Else
                N = 24
            End If

            ' The angle steps clockwise from π, the leftmost point, with the outer edge as corners
            ' 1–2 and the inner edge as corners 7–8.
            ZB = -6.2831855! / N
            R1 = pi

            SXZB(IJ, N5, 1) = X0 - DL
            SXZB(IJ, N5, 2) = Y0
            SXZB(IJ, N5, 7) = X0 - DL0
            SXZB(IJ, N5, 8) = Y0
            For K = 1 To N - 1
                R1 = R1 + ZB
                SXZB(IJ, N5, 3) = X0 + DL * Math.Cos(R1)
                SXZB(IJ, N5, 4) = Y0 + DL * Math.Sin(R1)
                SXZB(IJ, N5, 5) = X0 + DL0 * Math.Cos(R1)
                SXZB(IJ, N5, 6) = Y0 + DL0 * Math.Sin(R1)

                N5 = N5 + 1
                ' Each cell starts where the previous one ended, so neighbours share exact
                ' coordinates.
                SXZB(IJ, N5, 1) = SXZB(IJ, N5 - 1, 3)
                SXZB(IJ, N5, 2) = SXZB(IJ, N5 - 1, 4)
                SXZB(IJ, N5, 7) = SXZB(IJ, N5 - 1, 5)
                SXZB(IJ, N5, 8) = SXZB(IJ, N5 - 1, 6)
            Next K
            ' The last cell closes on the exact start point rather than on an accumulated angle.
            SXZB(IJ, N5, 3) = X0 - DL
            SXZB(IJ, N5, 4) = Y0
            SXZB(IJ, N5, 5) = X0 - DL0
            SXZB(IJ, N5, 6) = Y0
        Else
            K = 1
            ' The disc radius is the distance from the centre to the start of the first outline
            ' segment.
            DL = Distance2D(JiemianTX(K, 1), JiemianTX(K, 2), X0, Y0)
            N = 64
            N5 = 1
            DL0 = 0.75 * DL
            ' The step is −π/8, so cells 1–4 form an outer band between 0.75 and 1 of the radius,
            ' from angle π to π/2.
            ZB = -0.3926991!
            R1 = pi

            '--  1

            SXZB(IJ, N5, 1) = X0 - DL
            SXZB(IJ, N5, 2) = Y0
            SXZB(IJ, N5, 7) = X0 - DL0
            SXZB(IJ, N5, 8) = Y0

            For K = 1 To 3
                R1 = R1 + ZB
                SXZB(IJ, N5, 3) = X0 + DL * Math.Cos(R1)
                SXZB(IJ, N5, 4) = Y0 + DL * Math.Sin(R1)
                SXZB(IJ, N5, 5) = X0 + DL0 * Math.Cos(R1)
                SXZB(IJ, N5, 6) = Y0 + DL0 * Math.Sin(R1)

                N5 = N5 + 1
                SXZB(IJ, N5, 1) = SXZB(IJ, N5 - 1, 3)
                SXZB(IJ, N5, 2) = SXZB(IJ, N5 - 1, 4)
                SXZB(IJ, N5, 7) = SXZB(IJ, N5 - 1, 5)
                SXZB(IJ, N5, 8) = SXZB(IJ, N5 - 1, 6)
            Next K

            R1 = R1 + ZB
            SXZB(IJ, N5, 3) = X0 + DL * Math.Cos(R1)
            SXZB(IJ, N5, 4) = Y0 + DL * Math.Sin(R1)
            SXZB(IJ, N5, 5) = X0 + DL0 * Math.Cos(R1)
            SXZB(IJ, N5, 6) = Y0 + DL0 * Math.Sin(R1)


            ' Cells 9–12 form the core quarter on a grid of 0.25 and 0.5 of the radius.
            K = 9
            DL0 = 0.25 * DL
            DL = DL0 + DL0

            SXZB(IJ, K, 3) = X0 - DL0
            SXZB(IJ, K, 4) = Y0 + DL0
            SXZB(IJ, K, 1) = X0 - DL
            SXZB(IJ, K, 2) = Y0 + DL0
            SXZB(IJ, K, 7) = X0 - DL
            SXZB(IJ, K, 8) = Y0
            SXZB(IJ, K, 5) = X0 - DL0
            SXZB(IJ, K, 6) = Y0

            K = 10
            SXZB(IJ, K, 3) = X0 - DL0
            SXZB(IJ, K, 4) = Y0 + DL
            ' The 1.8 factor places cell 10's outer corner diagonally at 0.45 of the radius.
            SXZB(IJ, K, 1) = X0 - 1.8 * DL0
            SXZB(IJ, K, 2) = Y0 + 1.8 * DL0
            SXZB(IJ, K, 7) = X0 - DL
            SXZB(IJ, K, 8) = Y0 + DL0
            SXZB(IJ, K, 5) = X0 - DL0
            SXZB(IJ, K, 6) = Y0 + DL0

            K = 11
            SXZB(IJ, K, 3) = X0
            SXZB(IJ, K, 4) = Y0 + DL
            SXZB(IJ, K, 1) = X0 - DL0
            SXZB(IJ, K, 2) = Y0 + DL
            SXZB(IJ, K, 7) = X0 - DL0
            SXZB(IJ, K, 8) = Y0 + DL0
            SXZB(IJ, K, 5) = X0
            SXZB(IJ, K, 6) = Y0 + DL0

            K = 12
            SXZB(IJ, K, 3) = X0
            SXZB(IJ, K, 4) = Y0 + DL0
            SXZB(IJ, K, 1) = X0 - DL0
            SXZB(IJ, K, 2) = Y0 + DL0
            SXZB(IJ, K, 7) = X0 - DL0
            SXZB(IJ, K, 8) = Y0
            SXZB(IJ, K, 5) = X0
            SXZB(IJ, K, 6) = Y0

            K = 5
            ' Cells 5–8 bridge the band's inner arc to the core edges, reusing corners already
            ' written so the meshes meet at shared points.
            SXZB(IJ, K, 5) = SXZB(IJ, 9, 1)
            SXZB(IJ, K, 6) = SXZB(IJ, 9, 2)
            SXZB(IJ, K, 1) = SXZB(IJ, 1, 7)
            SXZB(IJ, K, 2) = SXZB(IJ, 1, 8)
            SXZB(IJ, K, 3) = SXZB(IJ, 1, 5)
            SXZB(IJ, K, 4) = SXZB(IJ, 1, 6)
            SXZB(IJ, K, 7) = SXZB(IJ, 9, 7)
            SXZB(IJ, K, 8) = SXZB(IJ, 9, 8)


            K = 6
            SXZB(IJ, K, 5) = SXZB(IJ, 10, 1)
            SXZB(IJ, K, 6) = SXZB(IJ, 10, 2)
            SXZB(IJ, K, 1) = SXZB(IJ, 2, 7)
            SXZB(IJ, K, 2) = SXZB(IJ, 2, 8)
            SXZB(IJ, K, 3) = SXZB(IJ, 2, 5)
            SXZB(IJ, K, 4) = SXZB(IJ, 2, 6)
            SXZB(IJ, K, 7) = SXZB(IJ, 10, 7)
            SXZB(IJ, K, 8) = SXZB(IJ, 10, 8)

            K = 7
            SXZB(IJ, K, 1) = SXZB(IJ, 3, 7)
            SXZB(IJ, K, 2) = SXZB(IJ, 3, 8)
            SXZB(IJ, K, 3) = SXZB(IJ, 3, 5)
            SXZB(IJ, K, 4) = SXZB(IJ, 3, 6)
            SXZB(IJ, K, 5) = SXZB(IJ, 10, 3)
            SXZB(IJ, K, 6) = SXZB(IJ, 10, 4)
            SXZB(IJ, K, 7) = SXZB(IJ, 10, 1)
            SXZB(IJ, K, 8) = SXZB(IJ, 10, 2)

            K = 8
            SXZB(IJ, K, 3) = SXZB(IJ, 4, 5)
            SXZB(IJ, K, 4) = SXZB(IJ, 4, 6)
            SXZB(IJ, K, 1) = SXZB(IJ, 4, 7)
            SXZB(IJ, K, 2) = SXZB(IJ, 4, 8)
            SXZB(IJ, K, 5) = SXZB(IJ, 11, 3)
            SXZB(IJ, K, 6) = SXZB(IJ, 11, 4)
            SXZB(IJ, K, 7) = SXZB(IJ, 11, 1)
            SXZB(IJ, K, 8) = SXZB(IJ, 11, 2)

            N5 = 12
            For K = 1 To 12
                N5 = N5 + 1
                For KK = 0 To 2 Step 2
                    ' Cells 13–24 mirror 1–12 about x = X0; corners 1↔3 and 5↔7 are swapped so the
                    ' mirrored quad keeps the same turning direction.
                    SXZB(IJ, N5, 2 + KK) = SXZB(IJ, K, 4 - KK)
                    SXZB(IJ, N5, 1 + KK) = 2 * X0 - SXZB(IJ, K, 3 - KK)
                    SXZB(IJ, N5, 6 + KK) = SXZB(IJ, K, 8 - KK)
                    SXZB(IJ, N5, 5 + KK) = 2 * X0 - SXZB(IJ, K, 7 - KK)
                Next KK
            Next K

            For K = 1 To 24
                N5 = N5 + 1
                For I = 1 To 7 Step 2
                    ' Cells 25–48 mirror 1–24 about y = Y0, with corners 1↔7 and 3↔5 swapped for
                    ' the same reason.
                    SXZB(IJ, N5, I) = SXZB(IJ, K, 8 - I)
                    SXZB(IJ, N5, I + 1) = 2 * Y0 - SXZB(IJ, K, 9 - I)
                Next I
            Next K

        End If
100:
        ' The cell count, 48 for a disc or 12 or 24 for a ring; SolEleSet2 reads JMK(0) as the
        ' number of elements per layer.
        JMK(IJ) = N5
    End Sub

    ''' <summary>
    ''' Returns the shortest of the sampled edges, or 100000000 if none is shorter; rows are scanned
    ''' from 0 through the current count.
    ''' </summary>
    Public Function EleMinLine(ByRef XYZ_Ele As XYZ_Element) As Single

        Dim DB0 As Single

        Dim JJ As Integer
        Dim N, I As Integer

        Dim EleMin As Single

        EleMin = 100000000.0!

        '   实体单元
        JJ = 0
        For N = JJ To XYZ_Ele.Solid
            For I = 0 To 1
                DB0 = Distance3D(XYZ_Ele.X(XYZ_Ele.SolidN8(N, 0 + I)), XYZ_Ele.Y(XYZ_Ele.SolidN8(N, 0 + I)), XYZ_Ele.Z(XYZ_Ele.SolidN8(N, 0 + I)), XYZ_Ele.X(XYZ_Ele.SolidN8(N, 1 + I)), XYZ_Ele.Y(XYZ_Ele.SolidN8(N, 1 + I)), XYZ_Ele.Z(XYZ_Ele.SolidN8(N, 1 + I)))
                If DB0 < EleMin Then EleMin = DB0
            Next I
            ' Columns 0 and 8 are a bottom corner and its middle-level node, so this edge is half
            ' a layer long in the layout written by SolEleSet2.
            DB0 = Distance3D(XYZ_Ele.X(XYZ_Ele.SolidN8(N, 0)), XYZ_Ele.Y(XYZ_Ele.SolidN8(N, 0)), XYZ_Ele.Z(XYZ_Ele.SolidN8(N, 0)), XYZ_Ele.X(XYZ_Ele.SolidN8(N, 8)), XYZ_Ele.Y(XYZ_Ele.SolidN8(N, 8)), XYZ_Ele.Z(XYZ_Ele.SolidN8(N, 8)))
            If DB0 < EleMin Then EleMin = DB0
        Next N

        ' Shell rows sample the edges 1–2 and 2–3, which cross from the bottom edge to the upper
        ' level.
        For N = JJ To XYZ_Ele.Shell
            For I = 1 To 2
                DB0 = Distance3D(XYZ_Ele.X(XYZ_Ele.ShellN4(N, 0 + I)), XYZ_Ele.Y(XYZ_Ele.ShellN4(N, 0 + I)), XYZ_Ele.Z(XYZ_Ele.ShellN4(N, 0 + I)), XYZ_Ele.X(XYZ_Ele.ShellN4(N, 1 + I)), XYZ_Ele.Y(XYZ_Ele.ShellN4(N, 1 + I)), XYZ_Ele.Z(XYZ_Ele.ShellN4(N, 1 + I)))
                If DB0 < EleMin Then EleMin = DB0
            Next I
        Next N
        EleMinLine = EleMin
    End Function

End Module
