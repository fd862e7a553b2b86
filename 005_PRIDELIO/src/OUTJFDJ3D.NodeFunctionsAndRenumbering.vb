' Builds displacement compatibility equations that tie each constrained node to up to four free
' master nodes with integer distance weights. It also drops equation terms that point at other
' constrained nodes, marks the nodes used by beam and shell elements, and renumbers nodes band by
' band along the model. All state is shared through the XYZ_Element passed by reference.
' SetNodeFunction fills NodeFunction and NodeFunctionNo, and NodeUpdata rewrites coordinates,
' restrictions and element connectivity through NodeTH. NodeUpdata does not translate
' NodeFunction, so equations built before a renumbering keep the old node numbers.
Partial Module OUTJFDJ3D
    '****************************************************************************************
    '说明:该子程序给出各方程式中各位移与DP(节点顺序编号)之间的关系式
    '--输出一个二维数组NodeFunction(NodeFunctionNo,9)，JD(I,0)表示节点号顺序编号
    '--输出一个变量NodeFunctionNo，表示该方程式总个数    *******

    Function SetNodeFunction(ByRef XYZ_Ele As XYZ_Element) As Boolean
        Dim i As Integer, J As Integer                  '---指示变量
        Dim NR As Integer                                   '---指示节点
        ' Rows are 1-based equation numbers: column 0 is the constrained node, columns 1–4 are up
        ' to four master nodes, columns 5–8 are their weights in thousandths, and column 9 is the
        ' term count. Each node yields at most one row, so Node rows are enough.
        Dim NodeFunction(XYZ_Ele.Node, 9) As Integer     '---JD(I,0)表示节点号编号（顺序编号）
        Dim NoNF As Integer                             '---指示方程个数
        Dim TJD() As Integer, TL As Integer, WW As Integer, JLS() As Integer, BBB(), bf() As Single
        Dim Total As Single
        ReDim TJD(4), JLS(3)
        ReDim bf(3), BBB(4)
        On Error GoTo NodeFunctionError
        ' If the error handler is reached, the result stays False and NodeFunctionNo stays 0.
        SetNodeFunction = False
        XYZ_Ele.NodeFunctionNo = 0
        NoNF = 0
        For NR = 1 To XYZ_Ele.Node
            ' A positive Restrict marks a node whose displacement follows other nodes, and
            ' Restrict plus Restrict1–3 hold those node numbers.
            If XYZ_Ele.Restrict(NR) > 0 Then
                JLS(0) = XYZ_Ele.Restrict(NR)
                JLS(1) = XYZ_Ele.Restrict1(NR)
                JLS(2) = XYZ_Ele.Restrict2(NR)
                JLS(3) = XYZ_Ele.Restrict3(NR)
                TL = -1
                For i = 0 To 3
                    If JLS(i) > 0 Then
                        ' A referenced node that is itself constrained is resolved one level
                        ' deeper through its own Restrict and Restrict1 entries. Longer chains are
                        ' not followed, and collection stops once four masters are found.
                        If XYZ_Ele.Restrict(JLS(i)) <= 0 Then
                            TL = TL + 1
                            TJD(TL) = JLS(i)
                            If TL = 3 Then Exit For
                        Else
                            If XYZ_Ele.Restrict(XYZ_Ele.Restrict(JLS(i))) <= 0 Then
                                TL = TL + 1
                                TJD(TL) = XYZ_Ele.Restrict(JLS(i))
                                If TL = 3 Then Exit For
                            End If
                            If XYZ_Ele.Restrict1(JLS(i)) > 0 AndAlso XYZ_Ele.Restrict(XYZ_Ele.Restrict1(JLS(i))) <= 0 Then
                                TL = TL + 1
                                TJD(TL) = XYZ_Ele.Restrict1(JLS(i))
                                If TL = 3 Then Exit For
                            End If
                        End If
                    End If
                Next i
                For i = 0 To TL
                    JLS(i) = TJD(i)
                Next i
                ' With no free master found, the node is released by setting Restrict to 0, and no
                ' equation row is made.
                If TL = -1 Then
                    XYZ_Ele.Restrict(NR) = 0
                Else
                    NoNF = NoNF + 1
                    NodeFunction(NoNF, 0) = NR
                    If TL = 0 Then
                        NodeFunction(NoNF, 1) = JLS(0)
                        NodeFunction(NoNF, 5) = 1000
                        NodeFunction(NoNF, 9) = 1
                    Else
                        Total = 0
                        NodeFunction(NoNF, 9) = TL + 1
                        For i = 0 To TL
                            NodeFunction(NoNF, i + 1) = JLS(i)
                            ' bf keeps the distances in master order, and BBB(1..WW) is a 1-based
                            ' copy that paixu reorders.
                            bf(i) = Distance3D(XYZ_Ele.X(NR), XYZ_Ele.Y(NR), XYZ_Ele.Z(NR), XYZ_Ele.X(JLS(i)), XYZ_Ele.Y(JLS(i)), XYZ_Ele.Z(JLS(i)))
                            Total = Total + bf(i)
                            BBB(i + 1) = bf(i)
                        Next i
                        WW = TL + 1
                        ' After paixu, each distance found at position J takes the value at
                        ' position WW−J+1, mirroring the ordering. For example, if paixu leaves
                        ' BBB ascending as 1, 3 (Total 4), distance 1 gets 1000*3/4=750 and
                        ' distance 3 gets 250, so the nearer master gets the larger share.
                        Call paixu(0.000001!, WW, BBB)
                        For i = 0 To TL
                            For J = 1 To WW
                                ' Matching is by value within the tolerance. Equal distances take
                                ' the first match, which gives them the same weight.
                                If Math.Abs(BBB(J) - bf(i)) < 0.000001! Then
                                    TJD(i) = WW - J
                                    Exit For
                                End If
                            Next J
                        Next i
                        For i = 0 To TL
                            ' CInt rounds each share, so the weights need not add to 1000. Three
                            ' equal distances give 333 each, for a total of 999.
                            NodeFunction(NoNF, 5 + i) = CInt(1000 * BBB(TJD(i) + 1) / Total)
                        Next i
                    End If
                End If
            End If
        Next NR
        ' Only rows 1..NoNF are copied, and row 0 is left unused.
        ReDim XYZ_Ele.NodeFunction(NoNF, 9)
        For i = 1 To NoNF
            For J = 0 To 9
                XYZ_Ele.NodeFunction(i, J) = NodeFunction(i, J)
            Next J
        Next i
        XYZ_Ele.NodeFunctionNo = NoNF
        SetNodeFunction = True
        Exit Function
NodeFunctionError:
        MsgBox("建立实体单元位移协调方程时出错！请检查输入数据。", MsgBoxStyle.OkOnly, "桥梁参数有限元3D建模模块")
    End Function
    ''' <summary>
    ''' Removes from equation i any master node that is already the constrained node of an earlier
    ''' output row 1..i-1. The removed weight is spread equally over the kept terms, and the result
    ''' is written as row kN+1. Returns True only when nothing was removed. NodeFunction is an
    ''' array, so the lowered count in column 9 is visible to the caller.
    ''' </summary>
    Function CheckNode(ByVal i As Integer, ByRef kN As Integer, ByVal kF As Integer, ByVal NodeFunction(,) As Integer, ByRef XYZ_Ele As XYZ_Element) As Boolean
        Dim j As Integer, kk As Integer
        Dim kc As Integer, ks As Integer
        Dim k(4) As Integer
        CheckNode = False
        kc = 0 : ks = 0
        ' k(0) keeps the original term count, read before the loop lowers column 9.
        k(0) = NodeFunction(kF, 9)
        For j = 1 To k(0)                                    '     判断第i个节点的方程式(第j个位移)的约束数为===========*******
            For kk = 1 To i - 1
                If NodeFunction(i, j) = XYZ_Ele.NodeFunction(kk, 0) Then            'XYZ_Ele.NodeFunction(KK,0)是已找到方程式的序号  *****
                    NodeFunction(i, 9) = NodeFunction(i, 9) - 1                         '---减少约束方程数
                    ks = ks + NodeFunction(i, j + 4)
                    GoTo CkN03
                End If
            Next kk
            kc = kc + 1 : k(kc) = j
CkN03:
        Next j
        'IF NodeFunction(I,0)=NodeFunction(Kf,0)的方程式再没有找到
        If NodeFunction(kF, 9) = 0 Then
        ElseIf k(0) > NodeFunction(kF, 9) Then          ' =========================================*******
            kN = kN + 1
            XYZ_Ele.NodeFunction(kN, 0) = NodeFunction(i, 0)           '---是新添加的方程式
            XYZ_Ele.NodeFunction(kN, 9) = NodeFunction(i, 9)
            ' Example: weights 500, 300 and 200 with the second master removed give ks=300 and
            ' kc=2, so each kept term gains 150, giving 650 and 350. When ks/kc is not whole, CInt
            ' can move the total off 1000.
            ks = CInt(ks / kc)
            For j = 1 To kc
                XYZ_Ele.NodeFunction(kN, j) = NodeFunction(i, k(j))      '--------把NodeFunction(i,k(j),1)为k(j)的位移加到方程个内
                XYZ_Ele.NodeFunction(kN, j + 4) = NodeFunction(i, k(j) + 4) + ks   '------------使K(J)位移的系数加上K(1)的位移系数，而K(1)位移已删除
            Next j
            ' Unused slots are zeroed so that earlier contents of row kN cannot survive as extra
            ' terms.
            For j = kc + 1 To 4          '      把方程式剩余的多项记录为0
                XYZ_Ele.NodeFunction(kN, j) = 0
                XYZ_Ele.NodeFunction(kN, j + 4) = 0
            Next j
        Else           'k(0) <= NodeFunction(Kf,0)的值则待方程删除
            CheckNode = True
        End If
    End Function
    Sub RedimFree(ByRef XYZ_Ele As XYZ_Element)
        Dim i As Integer, j As Integer, K As Integer, L1 As Integer, L2 As Integer
        ' ReDim resets every entry to False. Entries are indexed by node number, 1..Node.
        ReDim XYZ_Ele.Free(XYZ_Ele.Node)          '单元连接约束判断值
        If XYZ_Ele.BeamGN >= 0 Then
            K = -1
            L2 = -1
            For i = 0 To XYZ_Ele.BeamGN
                L1 = K + 1
                ' Beam elements are numbered one after another across groups, so K keeps counting
                ' through all groups. Only the first two BeamN3 columns are marked.
                For j = 1 To XYZ_Ele.BeamGroup(i)
                    K = K + 1
                    XYZ_Ele.Free(XYZ_Ele.BeamN3(K, 0)) = True
                    XYZ_Ele.Free(XYZ_Ele.BeamN3(K, 1)) = True
                Next j
            Next i
        End If
        If XYZ_Ele.Shell >= 0 Then
            For i = 0 To XYZ_Ele.Shell
                For j = 1 To 4
                    XYZ_Ele.Free(XYZ_Ele.ShellN4(i, j)) = True
                Next j
            Next i
        End If
    End Sub
    Sub NodeUpdata(ByRef XYZ_Ele As XYZ_Element)
        Dim i As Integer, NodeM As Integer, FreeNodeM As Integer
        ' NodeOLD maps a new number to its old number. NodeOLD(0) is never set and stays 0, so
        ' NodeTH maps a reference of 0 to 0.
        Dim NodeOLD(XYZ_Ele.Node) As Integer                 '是节点,指示节点号转换变还量
        Dim NewRe(XYZ_Ele.Node) As Integer, Re As Integer                         '节点
        Dim NewRe1(XYZ_Ele.Node) As Integer                 '节点约束号
        Dim NewRe2(XYZ_Ele.Node) As Integer
        Dim NewRe3(XYZ_Ele.Node) As Integer
        Dim yy(XYZ_Ele.Node, 2) As Single                   '是坐标
        Dim FreeNodeX(3), FreeNodeY(3) As Single
        Dim BL As Single, BH As Single, X1 As Single, Y1 As Single, y2 As Single
        Dim NodeFree(XYZ_Ele.Node) As Boolean          ' True)的节点进行重新编号
        On Error GoTo jdhxxx
        Call drawHDM(0, JEOR(1, 3), 0)
        BL = 0.6 * JieMianKuanDuL(0, Y1)
        Call drawHDM(0, JEOR(JED, 4), 0)
        BH = 0.6 * JieMianKuanDuL(0, Y1)
        ' BL is the half-width of each band: 0.6 times the larger of the two values JieMianKuanDuL
        ' gives after the two drawHDM calls.
        If BL < BH Then BL = BH
        ' The first band starts 100 below SXZ(1,1). Each later band starts 0.005 below the
        ' previous SXZ(i,1) and ends 0.005 past SXZ(i,5), so neighbouring bands can overlap.
        ' NodeFree keeps a node in the first band that catches it.
        Y1 = SXZ(1, 1) - 100 : NodeM = 0
        For i = 1 To JED
            y2 = SXZ(i, 5) + 0.005!
            Call PingMianZuoBiao_X_Y(FreeNodeX(0), FreeNodeY(0), X1, Y1, -BL)
            Call PingMianZuoBiao_X_Y(FreeNodeX(1), FreeNodeY(1), X1, Y1, BL)
            Call PingMianZuoBiao_X_Y(FreeNodeX(2), FreeNodeY(2), X1, y2, BL)
            Call PingMianZuoBiao_X_Y(FreeNodeX(3), FreeNodeY(3), X1, y2, -BL)
            For Re = 1 To XYZ_Ele.Node
                If NodeFree(Re) = False Then
                    ' New numbers follow band order, and within a band the original order is kept.
                    If QUYU(XYZ_Ele.X(Re), XYZ_Ele.Y(Re), FreeNodeX(0), FreeNodeY(0), FreeNodeX(1), FreeNodeY(1), FreeNodeX(2), FreeNodeY(2), FreeNodeX(3), FreeNodeY(3)) Then
                        NodeM = NodeM + 1
                        NodeFree(Re) = True
                        yy(NodeM, 0) = XYZ_Ele.X(Re)
                        yy(NodeM, 1) = XYZ_Ele.Y(Re)
                        yy(NodeM, 2) = XYZ_Ele.Z(Re)
                        NodeOLD(NodeM) = Re
                        NewRe(NodeM) = XYZ_Ele.Restrict(Re)
                        NewRe1(NodeM) = XYZ_Ele.Restrict1(Re)
                        NewRe2(NodeM) = XYZ_Ele.Restrict2(Re)
                        NewRe3(NodeM) = XYZ_Ele.Restrict3(Re)
                    End If
                End If
            Next Re
            Y1 = SXZ(i, 1) - 0.005!
        Next i

        ' Nodes outside every band are appended in their original order, so every node gets
        ' exactly one new number.
        If NodeM < XYZ_Ele.Node Then
            For Re = 1 To XYZ_Ele.Node
                If NodeFree(Re) = False Then
                    NodeM = NodeM + 1
                    NodeFree(Re) = True
                    yy(NodeM, 0) = XYZ_Ele.X(Re)
                    yy(NodeM, 1) = XYZ_Ele.Y(Re)
                    yy(NodeM, 2) = XYZ_Ele.Z(Re)
                    NodeOLD(NodeM) = Re
                    NewRe(NodeM) = XYZ_Ele.Restrict(Re)
                    NewRe1(NodeM) = XYZ_Ele.Restrict1(Re)
                    NewRe2(NodeM) = XYZ_Ele.Restrict2(Re)
                    NewRe3(NodeM) = XYZ_Ele.Restrict3(Re)
                End If
            Next Re
        End If
        For i = 1 To XYZ_Ele.Node
            XYZ_Ele.X(i) = yy(i, 0)
            XYZ_Ele.Y(i) = yy(i, 1)
            XYZ_Ele.Z(i) = yy(i, 2)
            ' A non-positive Restrict is copied unchanged along with Restrict1–3. A positive one
            ' has all four references translated.
            If NewRe(i) <= 0 Then
                XYZ_Ele.Restrict(i) = NewRe(i)
                XYZ_Ele.Restrict1(i) = NewRe1(i)
                XYZ_Ele.Restrict2(i) = NewRe2(i)
                XYZ_Ele.Restrict3(i) = NewRe3(i)
            Else
                XYZ_Ele.Restrict(i) = NodeTH(NewRe(i), XYZ_Ele.Node, NodeOLD)
                XYZ_Ele.Restrict1(i) = NodeTH(NewRe1(i), XYZ_Ele.Node, NodeOLD)
                XYZ_Ele.Restrict2(i) = NodeTH(NewRe2(i), XYZ_Ele.Node, NodeOLD)
                XYZ_Ele.Restrict3(i) = NodeTH(NewRe3(i), XYZ_Ele.Node, NodeOLD)
            End If
        Next i
        ' Beams are translated only when LISANFA is 0, and solids and shells only when it is
        ' positive. Trusses are always translated.
        If LISANFA = 0 Then               '离散无单元
            FreeNodeM = -1
            For NodeM = 0 To XYZ_Ele.BeamGN
                For i = 1 To XYZ_Ele.BeamGroup(NodeM)
                    FreeNodeM = FreeNodeM + 1
                    For Re = 0 To 2
                        XYZ_Ele.BeamN3(FreeNodeM, Re) = NodeTH(XYZ_Ele.BeamN3(FreeNodeM, Re), XYZ_Ele.Node, NodeOLD)
                    Next Re
                Next i
            Next NodeM
        End If
        FreeNodeM = -1
        For NodeM = 0 To XYZ_Ele.TrussGN
            For i = 1 To XYZ_Ele.TrussGroup(NodeM)
                FreeNodeM = FreeNodeM + 1
                XYZ_Ele.TrussN1(FreeNodeM) = NodeTH(XYZ_Ele.TrussN1(FreeNodeM), XYZ_Ele.Node, NodeOLD)
                XYZ_Ele.TrussN2(FreeNodeM) = NodeTH(XYZ_Ele.TrussN2(FreeNodeM), XYZ_Ele.Node, NodeOLD)
            Next i
        Next NodeM
        If LISANFA > 0 Then
            For FreeNodeM = 0 To XYZ_Ele.Solid
                For Re = 0 To 11
                    XYZ_Ele.SolidN8(FreeNodeM, Re) = NodeTH(XYZ_Ele.SolidN8(FreeNodeM, Re), XYZ_Ele.Node, NodeOLD)
                Next Re
            Next FreeNodeM
            For FreeNodeM = 0 To XYZ_Ele.Shell
                For Re = 1 To 4
                    XYZ_Ele.ShellN4(FreeNodeM, Re) = NodeTH(XYZ_Ele.ShellN4(FreeNodeM, Re), XYZ_Ele.Node, NodeOLD)
                Next Re
            Next FreeNodeM
        End If
        Exit Sub
jdhxxx:
        MsgBox("节点编号优化时出错！请检查输入数据。", MsgBoxStyle.OkOnly, "桥梁参数有限元3D建模模块")
    End Sub
    ''' <summary>
    ''' Performs a linear search for Node in JLBRB(0..NodeM) and returns its position. If Node is
    ''' absent, the loop ends with i = NodeM+1, and that value is returned. Each call may scan the
    ''' whole table.
    ''' </summary>
    Public Function NodeTH(ByRef Node As Integer, ByRef NodeM As Integer, ByVal JLBRB() As Integer) As Integer
        Dim i As Integer
        For i = 0 To NodeM
            If JLBRB(i) = Node Then GoTo JD01
        Next i
JD01:
        NodeTH = i
    End Function
End Module
