' Builds displacement-coordination rows that tie nodes of the XYZ_Element mesh to one, two or four
' master nodes of nearby solid or shell elements, with integer weights where 1000 means full
' weight. Work runs in three passes over the shared Restrict array. The first pass tries a
' two-node edge tie in solid elements, then in shell elements, and marks nodes that fail with -4.
' The second pass gives each -4 node an edge, single-node or four-node tie from solid elements.
' The third reduces four-node rows whose masters became tied and copies kept rows into
' NodeFunction. Because Restrict also marks slaves, results depend on node order.
Partial Module OUTJFDJ
    '------------------------------------------------------------------------
    '   设置节点协调函数信息
    '------------------------------------------------------------------------
    Public Function SetNodeFunction(ByRef XYZ_Ele As XYZ_Element) As Boolean
        '单元节点处理程序
        Dim tmpNodeFun(XYZ_Ele.Node, 8) As Integer, TmpNode(8) As Integer, CurrNod As Integer, RestrNod As Integer
        Dim i As Integer, j As Integer, k As Integer, kk As Integer, m As Integer, mm As Integer
        Dim SolidNod As Integer, ShellNod As Integer
        Dim SolidNod0 As Integer, ShellNod0 As Integer
        Dim MinDist As Double, TwoNodeDist As Double, midx As Integer
        Dim MinDist1 As Double, MinDist2 As Double, Dx As Double, Dy As Double, Dz As Double
        Dim isnod0 As Integer
        Dim lx2 As Double, R04main As Double

        ' Any runtime error jumps to OutError, which shows a message and leaves the result False.
        ' Changes already written to Restrict are not undone.
        On Error GoTo OutError
        SetNodeFunction = False

        XYZ_Ele.NodeFunctionNo = 0

        ' R04main is the search tolerance handed to QUYU3DSolid and QUYUSHELL and compared with
        ' edge distances. It can only grow, in the shell search, and the grown value carries into
        ' the second pass.
        R04main = 0.018
        '方法一：优先考虑两节点距离的单元节点
        '遍历节点进行判断：CurrNod号节点至节点RestrNod的距离
        '搜索分为两种状况：
        '1:先搜索实体单元，单元大致范围：MinDist!=4R0 ；
        '2:再搜索薄壳单元，单元大致范围：MinDist!=3R0
        i = 0
        ' Each tmpNodeFun row holds: column 0 the slave node, columns 1 and 2 the masters, and
        ' column 3 the weight or, in four-node rows, the negated third master. Column 4 holds the
        ' fourth master and columns 5 to 8 the four weights. Every append either ends the node's
        ' search or is undone, so each node adds at most one row and i never exceeds Node.
        For CurrNod = 1 To XYZ_Ele.Node
            Dx = XYZ_Ele.X(CurrNod) : Dy = XYZ_Ele.Y(CurrNod) : Dz = XYZ_Ele.Z(CurrNod)
            ' RestrNod is read once here because the shell search rewrites Restrict(CurrNod). The
            ' later shell-branch test uses this saved value.
            RestrNod = XYZ_Ele.Restrict(CurrNod)
            If RestrNod > 0 Then
                ' SolidNod0 starts at -1 and grows by each group's size, so isnod0 is a zero-based
                ' element index running across all groups.
                SolidNod0 = -1
                For j = 0 To XYZ_Ele.SolidGN
                    ' Groups whose name contains "系梁" are passed over, but their size is still
                    ' added at the label, so later groups keep aligned indexes.
                    If InStr(XYZ_Ele.SolidGroupS(j), "系梁") > 0 Then GoTo OutSolidNod0
                    For SolidNod = 1 To XYZ_Ele.SolidGroup(j)
                        isnod0 = SolidNod0 + SolidNod
                        If QUYU3DSolid(R04main, Dx, Dy, Dz, isnod0, XYZ_Ele) Then

                            '检查节点是否作为主节点被应用过，如果不是则继续
                            For kk = 0 To 11
                                ' Jumping to OutSolidNod0 leaves the whole group, not just this
                                ' element, so the remaining elements of the group are not tried.
                                If XYZ_Ele.SolidN8(isnod0, kk) = CurrNod Then GoTo OutSolidNod0
                            Next kk

                            ' The 12 columns form three rings of four (0-3, 4-7, 8-11), and the
                            ' search starts from the column holding RestrNod.
                            For kk = 0 To 11
                                If XYZ_Ele.SolidN8(isnod0, kk) = RestrNod Then
                                    If kk < 4 Then
                                        ' The candidates are the two ring neighbours, with
                                        ' wraparound, plus the column four rings away. For
                                        ' example, kk=3 gives 0, 2 and 11, and kk=9 gives 10, 8
                                        ' and 5.
                                        TmpNode(0) = kk + 1 : If TmpNode(0) > 3 Then TmpNode(0) = 0
                                        TmpNode(1) = kk - 1 : If TmpNode(1) < 0 Then TmpNode(1) = 3
                                        TmpNode(2) = kk + 8
                                    ElseIf kk < 8 Then
                                        TmpNode(0) = kk + 1 : If TmpNode(0) > 7 Then TmpNode(0) = 4
                                        TmpNode(1) = kk - 1 : If TmpNode(1) < 4 Then TmpNode(1) = 7
                                        TmpNode(2) = kk + 4
                                    Else
                                        TmpNode(0) = kk + 1 : If TmpNode(0) > 11 Then TmpNode(0) = 8
                                        TmpNode(1) = kk - 1 : If TmpNode(1) < 8 Then TmpNode(1) = 11
                                        TmpNode(2) = kk - 4

                                    End If
                                    ' The candidate whose edge with kk gives the smallest
                                    ' DianXianJu3D value wins. The value 1000 is only a starting
                                    ' value above any expected result.
                                    MinDist1 = 1000.0
                                    For m = 0 To 2
                                        MinDist2 = DianXianJu3D(Dx, Dy, Dz, XYZ_Ele.X(XYZ_Ele.SolidN8(isnod0, kk)), XYZ_Ele.Y(XYZ_Ele.SolidN8(isnod0, kk)), XYZ_Ele.Z(XYZ_Ele.SolidN8(isnod0, kk)), XYZ_Ele.X(XYZ_Ele.SolidN8(isnod0, TmpNode(m))), XYZ_Ele.Y(XYZ_Ele.SolidN8(isnod0, TmpNode(m))), XYZ_Ele.Z(XYZ_Ele.SolidN8(isnod0, TmpNode(m))))
                                        If MinDist2 < MinDist1 Then
                                            midx = TmpNode(m)
                                            MinDist1 = MinDist2
                                        End If
                                    Next m
                                    ' An end node that is already tied (positive) or marked (-4 or
                                    ' below) rejects the edge, and the jump also abandons the rest
                                    ' of this group.
                                    If XYZ_Ele.Restrict(XYZ_Ele.SolidN8(isnod0, kk)) > 0 OrElse XYZ_Ele.Restrict(XYZ_Ele.SolidN8(isnod0, midx)) > 0 OrElse XYZ_Ele.Restrict(XYZ_Ele.SolidN8(isnod0, kk)) <= -4 OrElse XYZ_Ele.Restrict(XYZ_Ele.SolidN8(isnod0, midx)) <= -4 Then GoTo OutSolidNod0

                                    i = i + 1
                                    tmpNodeFun(i, 0) = CurrNod   '新增的协调节点
                                    tmpNodeFun(i, 1) = XYZ_Ele.SolidN8(isnod0, kk) '系数主节点
                                    tmpNodeFun(i, 2) = XYZ_Ele.SolidN8(isnod0, midx)

                                    ' The weight is 1000 times TwoNodeDist over MinDist1 as they
                                    ' stand after TowNodeDis, and it is kept only when the ratio
                                    ' is below 1. For example, 0.3 and 1.2 give 250.
                                    TowNodeDis(MinDist1, TwoNodeDist, Dx, Dy, Dz, tmpNodeFun(i, 1), tmpNodeFun(i, 2), XYZ_Ele)
                                    If TwoNodeDist < MinDist1 Then
                                        tmpNodeFun(i, 3) = CInt(1000 * TwoNodeDist / MinDist1)
                                        ' Jumping to OutShellNod ends this node's work and skips
                                        ' both the shell search and the -4 mark, so the node never
                                        ' enters the second pass.
                                        GoTo OutShellNod
                                    Else
                                        ' The row is dropped and the scan continues with the
                                        ' remaining columns of this element.
                                        i = i - 1
                                    End If
                                End If
                                '至此检索系数主节点
                            Next kk

                        End If
                    Next SolidNod
OutSolidNod0:
                    SolidNod0 = SolidNod0 + XYZ_Ele.SolidGroup(j)
                Next j
            End If
            '至此实体单元检索完毕
            If RestrNod > 0 Or RestrNod = -4 Then
                ShellNod0 = -1
                For j = 0 To XYZ_Ele.ShellGN
                    If InStr(XYZ_Ele.ShellGroupS(j), "系梁") > 0 Then GoTo OutShellGroup
                    ' The tolerance is raised to 0.004 times ShellN4(0,0) whenever that is larger,
                    ' and it stays raised for all later nodes.
                    MinDist = 0.004 * XYZ_Ele.ShellN4(0, 0) : If R04main < MinDist Then R04main = MinDist

                    For ShellNod = 1 To XYZ_Ele.ShellGroup(j)
                        isnod0 = ShellNod0 + ShellNod

                        If QUYUSHELL(R04main, Dx, Dy, Dz, isnod0, XYZ_Ele) Then
                            ' Unlike the solid search, an element that contains CurrNod skips only
                            ' that element.
                            For kk = 1 To 4
                                If XYZ_Ele.ShellN4(isnod0, kk) = CurrNod Then GoTo OutShellNod0
                            Next kk
                            ' The first edge kk to mm (4 wraps to 1) under the tolerance is
                            ' chosen. If none qualifies, the For loop leaves kk at 5 and the test
                            ' below fails.
                            For kk = 1 To 4
                                mm = kk + 1 : If mm > 4 Then mm = 1
                                MinDist = DianXianJu3D(Dx, Dy, Dz, XYZ_Ele.X(XYZ_Ele.ShellN4(isnod0, kk)), XYZ_Ele.Y(XYZ_Ele.ShellN4(isnod0, kk)), XYZ_Ele.Z(XYZ_Ele.ShellN4(isnod0, kk)), XYZ_Ele.X(XYZ_Ele.ShellN4(isnod0, mm)), XYZ_Ele.Y(XYZ_Ele.ShellN4(isnod0, mm)), XYZ_Ele.Z(XYZ_Ele.ShellN4(isnod0, mm)))
                                If MinDist < R04main Then Exit For
                            Next kk

                            ' Both edge ends must have Restrict from -3 to 0, which excludes nodes
                            ' already tied or marked -4.
                            If kk < 5 AndAlso XYZ_Ele.Restrict(XYZ_Ele.ShellN4(isnod0, kk)) <= 0 AndAlso XYZ_Ele.Restrict(XYZ_Ele.ShellN4(isnod0, mm)) <= 0 AndAlso XYZ_Ele.Restrict(XYZ_Ele.ShellN4(isnod0, kk)) > -4 AndAlso XYZ_Ele.Restrict(XYZ_Ele.ShellN4(isnod0, mm)) > -4 Then
                                i = i + 1
                                tmpNodeFun(i, 0) = CurrNod
                                tmpNodeFun(i, 1) = XYZ_Ele.ShellN4(isnod0, kk)
                                tmpNodeFun(i, 2) = XYZ_Ele.ShellN4(isnod0, mm)

                                TowNodeDis(MinDist2, TwoNodeDist, Dx, Dy, Dz, tmpNodeFun(i, 1), tmpNodeFun(i, 2), XYZ_Ele)
                                ' CurrNod temporarily takes the first master's number. It is kept
                                ' on success and reset to 0 on failure. While set, the positive
                                ' value bars CurrNod from serving as a master for later nodes.
                                XYZ_Ele.Restrict(CurrNod) = tmpNodeFun(i, 1)

                                If TwoNodeDist < MinDist2 Then
                                    tmpNodeFun(i, 3) = CInt(1000 * TwoNodeDist / MinDist2)
                                    GoTo OutShellNod
                                Else
                                    ' As a fallback, a point within R04main of one master is tied
                                    ' to that node alone, with weight 1000 and no second master.
                                    For k = 1 To 2
                                        MinDist = Distance3D(Dx, Dy, Dz, XYZ_Ele.X(tmpNodeFun(i, k)), XYZ_Ele.Y(tmpNodeFun(i, k)), XYZ_Ele.Z(tmpNodeFun(i, k)))
                                        If MinDist < R04main Then
                                            tmpNodeFun(i, 1) = tmpNodeFun(i, k)
                                            tmpNodeFun(i, 2) = 0
                                            tmpNodeFun(i, 3) = 1000
                                            GoTo OutShellNod
                                        End If
                                    Next k
                                    i = i - 1   '不符合系数关系，放弃
                                    XYZ_Ele.Restrict(CurrNod) = 0
                                End If
                            End If
                        End If
OutShellNod0:
                    Next ShellNod

OutShellGroup:
                    ShellNod0 = ShellNod0 + XYZ_Ele.ShellGroup(j)
                Next j
                ' A node that found no tie gets -4. Later searches refuse it as a master, and the
                ' second pass picks it up.
                XYZ_Ele.Restrict(CurrNod) = -4 '单元连接边界，后面不再搜索
            End If
OutShellNod:
        Next CurrNod  '一次系数节点两节点节点的搜索完毕

        '输出结果。主节点与系数节点重合的系数关系将系数节点由0变为主节点编号
        For CurrNod = 1 To XYZ_Ele.Node
            ' The second pass handles only nodes left at -4 and searches solid elements alone.
            RestrNod = XYZ_Ele.Restrict(CurrNod)
            If RestrNod = -4 Then
                Dx = XYZ_Ele.X(CurrNod) : Dy = XYZ_Ele.Y(CurrNod) : Dz = XYZ_Ele.Z(CurrNod)
                ' No group is skipped here, and the index grows by one per element, matching the
                ' first pass's numbering.
                SolidNod0 = -1
                For j = 0 To XYZ_Ele.SolidGN
                    For SolidNod = 1 To XYZ_Ele.SolidGroup(j)
                        SolidNod0 = SolidNod0 + 1
                        If QUYU3DSolid(R04main, Dx, Dy, Dz, SolidNod0, XYZ_Ele) Then
                            ' The loop finds the element corner nearest to the point by
                            ' Distance3D. An element that contains CurrNod is skipped.
                            MinDist = 1000.0
                            For kk = 0 To 11
                                If XYZ_Ele.SolidN8(SolidNod0, kk) = CurrNod Then GoTo OutSolidNodFun
                                MinDist2 = Distance3D(Dx, Dy, Dz, XYZ_Ele.X(XYZ_Ele.SolidN8(SolidNod0, kk)), XYZ_Ele.Y(XYZ_Ele.SolidN8(SolidNod0, kk)), XYZ_Ele.Z(XYZ_Ele.SolidN8(SolidNod0, kk)))
                                If MinDist2 < MinDist Then
                                    MinDist = MinDist2
                                    TmpNode(0) = kk
                                End If
                            Next kk

                            kk = TmpNode(0)
                            ' Work continues only if the nearest corner is free (Restrict 0).
                            ' CurrNod then records that corner, which also bars it as a master
                            ' later.
                            If XYZ_Ele.Restrict(XYZ_Ele.SolidN8(SolidNod0, kk)) = 0 Then
                                XYZ_Ele.Restrict(CurrNod) = XYZ_Ele.SolidN8(SolidNod0, kk)
                                ' TmpNode(0) is the corner four rings away, and TmpNode(1..5)
                                ' walks kk's ring once round back to kk. For example, kk=2 gives
                                ' 10, 2, 3, 0, 1, 2. So m=1 tests the cross-ring edge and m=2..5
                                ' test the four ring edges.
                                If kk < 4 Then
                                    TmpNode(0) = kk + 8
                                    TmpNode(1) = kk
                                    For m = 2 To 5
                                        TmpNode(m) = TmpNode(m - 1) + 1 : If TmpNode(m) > 3 Then TmpNode(m) = 0
                                    Next m
                                ElseIf kk < 8 Then
                                    TmpNode(0) = kk + 4
                                    TmpNode(1) = kk
                                    For m = 2 To 5
                                        TmpNode(m) = TmpNode(m - 1) + 1 : If TmpNode(m) > 7 Then TmpNode(m) = 4
                                    Next m
                                Else
                                    TmpNode(0) = kk - 4
                                    TmpNode(1) = kk
                                    For m = 2 To 5
                                        TmpNode(m) = TmpNode(m - 1) + 1 : If TmpNode(m) > 11 Then TmpNode(m) = 8
                                    Next m
                                End If
                                i = i + 1
                                tmpNodeFun(i, 0) = CurrNod
                                MinDist = 1000.0
                                midx = 0
                                For m = 1 To 5
                                    ' Only edges whose two ends are both free are considered.
                                    If XYZ_Ele.Restrict(XYZ_Ele.SolidN8(SolidNod0, TmpNode(m))) = 0 And XYZ_Ele.Restrict(XYZ_Ele.SolidN8(SolidNod0, TmpNode(m - 1))) = 0 Then
                                        MinDist2 = DianXianJu3D(Dx, Dy, Dz, XYZ_Ele.X(XYZ_Ele.SolidN8(SolidNod0, TmpNode(m - 1))), XYZ_Ele.Y(XYZ_Ele.SolidN8(SolidNod0, TmpNode(m - 1))), XYZ_Ele.Z(XYZ_Ele.SolidN8(SolidNod0, TmpNode(m - 1))), XYZ_Ele.X(XYZ_Ele.SolidN8(SolidNod0, TmpNode(m))), XYZ_Ele.Y(XYZ_Ele.SolidN8(SolidNod0, TmpNode(m))), XYZ_Ele.Z(XYZ_Ele.SolidN8(SolidNod0, TmpNode(m))))

                                        ' A close edge gets a two-node weight as in the first
                                        ' pass. If the ratio is not below 1, the point is tied to
                                        ' the first end alone with weight 1000.
                                        If MinDist2 < R04main Then '1:新增加一个节点的关系节点的三点位移系数
                                            tmpNodeFun(i, 1) = XYZ_Ele.SolidN8(SolidNod0, TmpNode(m - 1))
                                            tmpNodeFun(i, 2) = XYZ_Ele.SolidN8(SolidNod0, TmpNode(m))

                                            TowNodeDis(MinDist2, TwoNodeDist, Dx, Dy, Dz, tmpNodeFun(i, 1), tmpNodeFun(i, 2), XYZ_Ele)
                                            If TwoNodeDist < MinDist2 Then
                                                If XYZ_Ele.Restrict(tmpNodeFun(i, 1)) = -4 Then XYZ_Ele.Restrict(tmpNodeFun(i, 1)) = 0
                                                If XYZ_Ele.Restrict(tmpNodeFun(i, 2)) = -4 Then XYZ_Ele.Restrict(tmpNodeFun(i, 2)) = 0
                                                tmpNodeFun(i, 3) = CInt(1000 * TwoNodeDist / MinDist2)
                                                GoTo OutNodeFun
                                            Else
                                                If XYZ_Ele.Restrict(tmpNodeFun(i, 1)) = -4 Then XYZ_Ele.Restrict(tmpNodeFun(i, 1)) = 0
                                                tmpNodeFun(i, 2) = 0
                                                tmpNodeFun(i, 3) = 1000
                                                GoTo OutNodeFun
                                            End If
                                        ElseIf MinDist2 < MinDist Then
                                            MinDist = MinDist2
                                            midx = m
                                        End If
                                    End If
                                Next m
                                ' When the nearest free edge lies on the ring, the four masters
                                ' are columns base to base+3, with base 0 for kk below 4 and 4
                                ' otherwise. For example, kk=6 gives columns 4 to 7.
                                If midx > 1 Then  '2:m=1,2,...,5
                                    If kk < 4 Then
                                        midx = 0
                                    Else
                                        midx = 4
                                    End If
                                    For m = 0 To 3
                                        tmpNodeFun(i, m + 1) = XYZ_Ele.SolidN8(SolidNod0, midx + m)
                                    Next m
                                Else '3:m=1 三节点共面12节点系数
                                    ' Otherwise the masters are the cross-ring corner and kk, plus
                                    ' the nearer ring neighbour of kk and that neighbour's
                                    ' partner. The partner's column is shifted by TmpNode(0)-kk.
                                    ' For example, kk=1 gives partner 9 and neighbours 2 and 0
                                    ' with a shift of 8; if 2 is nearer, columns 2 and 10 are
                                    ' added.
                                    tmpNodeFun(i, 1) = XYZ_Ele.SolidN8(SolidNod0, TmpNode(0))
                                    tmpNodeFun(i, 2) = XYZ_Ele.SolidN8(SolidNod0, TmpNode(1))

                                    MinDist2 = Distance3D(Dx, Dy, Dz, XYZ_Ele.X(XYZ_Ele.SolidN8(SolidNod0, TmpNode(2))), XYZ_Ele.Y(XYZ_Ele.SolidN8(SolidNod0, TmpNode(2))), XYZ_Ele.Z(XYZ_Ele.SolidN8(SolidNod0, TmpNode(2))))
                                    MinDist = Distance3D(Dx, Dy, Dz, XYZ_Ele.X(XYZ_Ele.SolidN8(SolidNod0, TmpNode(4))), XYZ_Ele.Y(XYZ_Ele.SolidN8(SolidNod0, TmpNode(4))), XYZ_Ele.Z(XYZ_Ele.SolidN8(SolidNod0, TmpNode(4))))
                                    If MinDist2 < MinDist Then
                                        tmpNodeFun(i, 3) = XYZ_Ele.SolidN8(SolidNod0, TmpNode(2))
                                        tmpNodeFun(i, 4) = XYZ_Ele.SolidN8(SolidNod0, TmpNode(2) + TmpNode(0) - kk)
                                    Else
                                        tmpNodeFun(i, 3) = XYZ_Ele.SolidN8(SolidNod0, TmpNode(4))
                                        tmpNodeFun(i, 4) = XYZ_Ele.SolidN8(SolidNod0, TmpNode(4) + TmpNode(0) - kk)
                                    End If

                                End If

                                ' The weights are inverse distances scaled to 1000. Distances 1,
                                ' 1, 2 and 4 sum to 8, giving ratios 8, 8, 4 and 2 with a total of
                                ' 22, so the weights are 364, 364, 182 and 91. Rounding means the
                                ' total need not be 1000.
                                lx2 = Distance3D(Dx, Dy, Dz, XYZ_Ele.X(tmpNodeFun(i, 1)), XYZ_Ele.Y(tmpNodeFun(i, 1)), XYZ_Ele.Z(tmpNodeFun(i, 1)))
                                MinDist1 = Distance3D(Dx, Dy, Dz, XYZ_Ele.X(tmpNodeFun(i, 2)), XYZ_Ele.Y(tmpNodeFun(i, 2)), XYZ_Ele.Z(tmpNodeFun(i, 2)))
                                MinDist2 = Distance3D(Dx, Dy, Dz, XYZ_Ele.X(tmpNodeFun(i, 3)), XYZ_Ele.Y(tmpNodeFun(i, 3)), XYZ_Ele.Z(tmpNodeFun(i, 3)))
                                TwoNodeDist = Distance3D(Dx, Dy, Dz, XYZ_Ele.X(tmpNodeFun(i, 4)), XYZ_Ele.Y(tmpNodeFun(i, 4)), XYZ_Ele.Z(tmpNodeFun(i, 4)))
                                MinDist = lx2 + MinDist1 + MinDist2 + TwoNodeDist
                                lx2 = MinDist / lx2 : MinDist1 = MinDist / MinDist1 : MinDist2 = MinDist / MinDist2 : TwoNodeDist = MinDist / TwoNodeDist
                                MinDist = lx2 + MinDist1 + MinDist2 + TwoNodeDist
                                tmpNodeFun(i, 5) = CInt(1000 * lx2 / MinDist)
                                tmpNodeFun(i, 6) = CInt(1000 * MinDist1 / MinDist)
                                tmpNodeFun(i, 7) = CInt(1000 * MinDist2 / MinDist)
                                tmpNodeFun(i, 8) = CInt(1000 * TwoNodeDist / MinDist)
                                ' A negative column 3 marks a four-node row, and the third master
                                ' is recovered as its negation.
                                tmpNodeFun(i, 3) = -tmpNodeFun(i, 3)

                                GoTo OutNodeFun
                            End If
                        End If
OutSolidNodFun:
                    Next SolidNod
                Next j
                ' If no solid element gave a tie, the node returns to 0.
                XYZ_Ele.Restrict(CurrNod) = 0
            End If
OutNodeFun:
        Next CurrNod
        ' NodeFunction rows 1 to i may be used, and m counts the rows actually kept.
        ReDim XYZ_Ele.NodeFunction(i, 8)
        m = 0
        For k = 1 To i
            ' Column 3 is an Integer, so these tests mean exactly 1000 or exactly 0. A weight of 0
            ' keeps only the second master.
            If tmpNodeFun(k, 3) >= 0 Then
                If Math.Abs(tmpNodeFun(k, 3) - 1000) < 0.001 Then  'if this function =1 only 1 node dispace can be used
                    tmpNodeFun(k, 2) = 0  ' special for geostudio
                ElseIf Math.Abs(tmpNodeFun(k, 3)) < 0.001 Then
                    tmpNodeFun(k, 1) = tmpNodeFun(k, 2)
                    tmpNodeFun(k, 2) = 0
                End If
            Else
                ' In a four-node row, only the first master found tied triggers a reduction. If no
                ' master is tied, the row stays four-node.
                For j = 1 To 4     '四个节点都是自由节点，内部连接已在前面处理完毕
                    If XYZ_Ele.Restrict(Math.Abs(tmpNodeFun(k, j))) > 0 Then
                        ' If the first master is tied and the third is free, the third takes its
                        ' place and brings its weight from column 7.
                        If XYZ_Ele.Restrict(tmpNodeFun(k, 1)) > 0 Then
                            If XYZ_Ele.Restrict(-tmpNodeFun(k, 3)) = 0 Then
                                tmpNodeFun(k, 1) = -tmpNodeFun(k, 3)
                                tmpNodeFun(k, 5) = tmpNodeFun(k, 7)
                            Else
                                GoTo Optional3Node
                            End If
                        End If
                        ' The two-node weight is 1000 times w5 over the sum of w5 and the second
                        ' master's weight. For example, 364 and 182 give 667.
                        If XYZ_Ele.Restrict(tmpNodeFun(k, 2)) = 0 Then
                            tmpNodeFun(k, 3) = CInt(1000 * tmpNodeFun(k, 5) / ((tmpNodeFun(k, 5) + tmpNodeFun(k, 6))))
                        ElseIf XYZ_Ele.Restrict(tmpNodeFun(k, 4)) = 0 Then
                            tmpNodeFun(k, 2) = tmpNodeFun(k, 4)
                            tmpNodeFun(k, 3) = CInt(1000 * tmpNodeFun(k, 5) / ((tmpNodeFun(k, 5) + tmpNodeFun(k, 8))))
                        End If
Optional3Node:
                        ' A column 3 that is still negative means no two-node reduction applied.
                        ' The first free master then takes weight 1000, and if none is free (kk
                        ' reaches 5) the row is dropped.
                        If tmpNodeFun(k, 3) < 0 Then
                            For kk = 1 To 4
                                If XYZ_Ele.Restrict(Math.Abs(tmpNodeFun(k, kk))) = 0 Then Exit For
                            Next kk
                            If kk >= 5 Then GoTo SkipNodeFun
                            tmpNodeFun(k, 1) = Math.Abs(tmpNodeFun(k, kk))
                            tmpNodeFun(k, 2) = 0
                            tmpNodeFun(k, 3) = 1000
                        End If
                        Exit For
                    End If
                Next j
            End If

            ' Kept rows are packed from 1 upward, so NodeFunctionNo below equals the number of
            ' rows copied.
            m = m + 1
            For kk = 0 To 8
                XYZ_Ele.NodeFunction(m, kk) = tmpNodeFun(k, kk)
            Next kk
SkipNodeFun:
        Next k

        XYZ_Ele.NodeFunctionNo = m

        SetNodeFunction = True
        Exit Function
' On error the message is shown and the function returns False. NodeFunctionNo keeps 0 unless the
' error came after it was set.
OutError:
        MsgBox("建立实体单元位移协调方程时出错！请检查输入数据。", MsgBoxStyle.OkOnly, "控制参数转换有限元模型模块")
    End Function

End Module
