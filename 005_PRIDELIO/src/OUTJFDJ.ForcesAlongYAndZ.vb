' Turns a point force at a coordinate into integer load rows in the CSI table. There are two
' routines: one measures in the X-Z plane and writes force rows with code 2, the other measures in
' the X-Y plane and writes code 3. Each first gets either two nodes, marked by -2 in slot 2, or
' four nodes forming two lines. It then splits the force by the lever rule, either between two
' nodes or first between the two lines and then within each line. FindNode4Z supplies the nodes
' for the X-Y routine by scanning solid faces and shells, with fallbacks to whole solid, shell or
' beam node sets. Rows are appended from kJ+1 as node, code, value, and kJ ends on the last row
' written.
Partial Module OUTJFDJ

    ''' <summary>
    ''' Appends load rows for a force at (xx, yy, zz), using nodes from FindNode4Y and distances in
    ''' the X-Z plane. On entry kJ must index the last filled CSI row. CSI needs room for up to six
    ''' new rows in the two-node case and four in the four-node case.
    ''' </summary>
    Public Sub AddForceY(ByRef kJ As Integer, ByVal xx As Double, ByVal yy As Double, ByVal zz As Double, ByVal Force As Double, ByRef XYZ_Ele As XYZ_Element, ByRef CSI(,) As Integer)
        '节点荷载  取单元
        Dim N4(3) As Integer
        Dim FFij As Integer
        Dim ap, bp(3) As Double

        Dim FA As Integer
        Dim aa(1), bb(1) As Double
        ' Force is scaled by 1000 and held as an Integer, so every written value is in
        ' thousandths; for example, Force 2.5 gives FA 2500. A force of roughly under 0.01 in size
        ' is dropped by the next line.
        FA = 1000 * Force
        If Math.Abs(FA) < 10 Then Exit Sub

        ' N4 returns either two nodes with -2 in N4(2), or four nodes read as the line N4(0)-N4(1)
        ' and the line N4(2)-N4(3).
        Call FindNode4Y(N4, xx, yy, zz, XYZ_Ele)

        If N4(2) = -2 Then
            For FFij = 0 To 1
                ' A point within 0.009 in 3D of either node puts the whole force on that node as a
                ' single code 2 row, with no offset rows.
                bp(FFij) = Distance3D(xx, yy, zz, XYZ_Ele.X(N4(FFij)), XYZ_Ele.Y(N4(FFij)), XYZ_Ele.Z(N4(FFij)))
                If bp(FFij) < 0.009 Then
                    kJ = kJ + 1
                    CSI(kJ, 0) = N4(FFij)
                    CSI(kJ, 1) = 2
                    CSI(kJ, 2) = FA
                    Exit Sub
                End If
            Next
            '节点荷载加入荷载组
            ap = DianXianJu2(xx, zz, XYZ_Ele.X(N4(0)), XYZ_Ele.Z(N4(0)), XYZ_Ele.X(N4(1)), XYZ_Ele.Z(N4(1)), aa(0), bb(0))
            bp(0) = Distance2D(aa(0), bb(0), XYZ_Ele.X(N4(0)), XYZ_Ele.Z(N4(0)))
            bp(1) = Distance2D(aa(0), bb(0), XYZ_Ele.X(N4(1)), XYZ_Ele.Z(N4(1)))
            ap = bp(0) + bp(1)
            ' Lever rule: node 0 takes a share proportional to the distance to node 1. Example: FA
            ' 5000, bp(0) 1 and bp(1) 3 give ap 4, so node 0 gets 3750 and node 1 gets 1250.
            ' Assigning to the Integer FFij rounds the share.
            FFij = FA * bp(1) / ap
            ' A share of 10 or less in size writes no row, so the rows written can sum to less
            ' than FA.
            If Math.Abs(FFij) > 10 Then
                kJ = kJ + 1
                CSI(kJ, 0) = N4(0)
                CSI(kJ, 1) = 2
                CSI(kJ, 2) = FFij
                ' For a node flagged Free, the load's offset from the node adds extra rows. These
                ' are a code 6 row of share times the X offset and a code 4 row of share times the
                ' Z offset, each written only when that offset exceeds 0.009.
                If XYZ_Ele.Free(N4(0)) Then
                    If Math.Abs(XYZ_Ele.X(N4(0)) - xx) > 0.009 Then
                        kJ = kJ + 1
                        CSI(kJ, 0) = N4(0)
                        CSI(kJ, 1) = 6
                        CSI(kJ, 2) = FFij * (xx - XYZ_Ele.X(N4(0)))
                    End If
                    If Math.Abs(XYZ_Ele.Z(N4(0)) - zz) > 0.009 Then
                        kJ = kJ + 1
                        CSI(kJ, 0) = N4(0)
                        CSI(kJ, 1) = 4
                        CSI(kJ, 2) = FFij * (XYZ_Ele.Z(N4(0)) - zz)
                    End If

                End If
            End If
            ' Node 1 takes the remainder, so both shares add up to FA before the threshold drops
            ' either one.
            FFij = FA - FFij
            If Math.Abs(FFij) > 10 Then
                kJ = kJ + 1
                CSI(kJ, 0) = N4(1)
                CSI(kJ, 1) = 2
                CSI(kJ, 2) = FFij
                If XYZ_Ele.Free(N4(1)) Then
                    If Math.Abs(XYZ_Ele.X(N4(1)) - xx) > 0.009 Then
                        kJ = kJ + 1
                        CSI(kJ, 0) = N4(1)
                        CSI(kJ, 1) = 6
                        CSI(kJ, 2) = FFij * (xx - XYZ_Ele.X(N4(1)))
                    End If
                    If Math.Abs(XYZ_Ele.Z(N4(1)) - zz) > 0.009 Then
                        kJ = kJ + 1
                        CSI(kJ, 0) = N4(1)
                        CSI(kJ, 1) = 4
                        CSI(kJ, 2) = FFij * (XYZ_Ele.Z(N4(1)) - zz)
                    End If
                End If
            End If
        Else
            ' Four-node case. aa(0), bb(0) become the point on the first line. JiaoDian2Line is
            ' then given that point, the load point and the ends of N4(2)-N4(3), and aa(1), bb(1)
            ' are afterwards read as the matching point on the second line.
            ap = DianXianJu2(xx, zz, XYZ_Ele.X(N4(0)), XYZ_Ele.Z(N4(0)), XYZ_Ele.X(N4(1)), XYZ_Ele.Z(N4(1)), aa(0), bb(0))
            Call JiaoDian2Line(aa(1), bb(1), aa(0), bb(0), xx, zz, XYZ_Ele.X(N4(2)), XYZ_Ele.Z(N4(2)), XYZ_Ele.X(N4(3)), XYZ_Ele.Z(N4(3)))
            bp(0) = Distance2D(xx, zz, aa(0), bb(0))
            bp(1) = Distance2D(xx, zz, aa(1), bb(1))
            ap = bp(0) + bp(1)
            ' The force is first split between the two lines by the load point's distances to
            ' those two points. Example: distances 1 and 3 with FA 4000 give bp(2) 3000 for the
            ' first line and bp(3) 1000 for the second.
            bp(2) = CInt(FA * bp(1) / ap) '线上
            bp(3) = FA - bp(2)
            bp(0) = Distance2D(aa(0), bb(0), XYZ_Ele.X(N4(0)), XYZ_Ele.Z(N4(0)))
            bp(1) = Distance2D(aa(0), bb(0), XYZ_Ele.X(N4(1)), XYZ_Ele.Z(N4(1)))
            ap = bp(0) + bp(1)
            ' Each line's share is then split between its own two nodes by the same rule. This
            ' branch writes only force rows, with no offset rows.
            FFij = bp(2) * bp(1) / ap
            If Math.Abs(FFij) > 10 Then
                kJ = kJ + 1
                CSI(kJ, 0) = N4(0)
                CSI(kJ, 1) = 2
                CSI(kJ, 2) = FFij
            End If
            FFij = bp(2) - FFij
            If Math.Abs(FFij) > 10 Then
                kJ = kJ + 1
                CSI(kJ, 0) = N4(1)
                CSI(kJ, 1) = 2
                CSI(kJ, 2) = FFij
            End If

            ' Second line: bp(3) is split between N4(2) and N4(3) the same way.
            bp(0) = Distance2D(aa(1), bb(1), XYZ_Ele.X(N4(2)), XYZ_Ele.Z(N4(2)))
            bp(1) = Distance2D(aa(1), bb(1), XYZ_Ele.X(N4(3)), XYZ_Ele.Z(N4(3)))
            ap = bp(0) + bp(1)
            FFij = bp(3) * bp(1) / ap
            If Math.Abs(FFij) > 10 Then
                kJ = kJ + 1
                CSI(kJ, 0) = N4(2)
                CSI(kJ, 1) = 2
                CSI(kJ, 2) = FFij
            End If
            FFij = bp(3) - FFij
            If Math.Abs(FFij) > 10 Then
                kJ = kJ + 1
                CSI(kJ, 0) = N4(3)
                CSI(kJ, 1) = 2
                CSI(kJ, 2) = FFij
            End If
        End If
    End Sub

    ''' <summary>
    ''' Finds nodes to carry a load at (xx, yy, zz). It scans each solid face and each shell whose
    ''' four X-Y corners QUYU accepts together with the point, and keeps the edge with the smallest
    ''' 3D point-to-edge distance. An edge nearer than 0.009, a True from FindNode4BT, or the point
    ''' lying within 0.009 in X-Y of a found node ends with k4(2) = -2, with the edge in k4(0) and
    ''' k4(1). Otherwise k4 gets four nodes from the solid, the shell or the beam search.
    ''' </summary>
    Public Sub FindNode4Z(ByRef k4() As Integer, ByVal xx As Double, ByVal yy As Double, ByVal zz As Double, ByRef XYZ_Ele As XYZ_Element)
        Dim ap, bp, bp11, bp22 As Double
        Dim FFij, FFi, FFm, kp, NP(3) As Integer
        Dim n1, n2, EleType, EleNo, TT As Integer
        '寻找一个距离xx,yy,zz最近的单元 一个节点，再对周围的三至五个单元
        '依次检查 以节点和相邻节点计算距离 ，取最近的两个节点
        ap = 1000
        ' kp counts solid elements across all groups in turn, so the group sizes in SolidGroup
        ' must match the row order of SolidN8.
        kp = -1
        For FFij = 0 To XYZ_Ele.SolidGN
            For FFi = 1 To XYZ_Ele.SolidGroup(FFij)
                kp = kp + 1
                For FFm = 0 To 5
                    ' Ele3D_BH fills NP with the four corner slots of face FFm, which serve as the
                    ' second index into SolidN8.
                    Call SolidEle.Ele3D_BH(FFm, NP)

                    If QUYU(xx, yy, XYZ_Ele.X(XYZ_Ele.SolidN8(kp, NP(0))), XYZ_Ele.Y(XYZ_Ele.SolidN8(kp, NP(0))), XYZ_Ele.X(XYZ_Ele.SolidN8(kp, NP(1))), XYZ_Ele.Y(XYZ_Ele.SolidN8(kp, NP(1))), XYZ_Ele.X(XYZ_Ele.SolidN8(kp, NP(2))), XYZ_Ele.Y(XYZ_Ele.SolidN8(kp, NP(2))), XYZ_Ele.X(XYZ_Ele.SolidN8(kp, NP(3))), XYZ_Ele.Y(XYZ_Ele.SolidN8(kp, NP(3)))) Then
                        For n1 = 0 To 3
                            n2 = n1 + 1
                            If n2 > 3 Then n2 = 0
                            ' Edges whose two ends coincide in X-Y are skipped, so only edges with
                            ' horizontal extent can be chosen.
                            If Distance2D(XYZ_Ele.X(XYZ_Ele.SolidN8(kp, NP(n1))), XYZ_Ele.Y(XYZ_Ele.SolidN8(kp, NP(n1))), XYZ_Ele.X(XYZ_Ele.SolidN8(kp, NP(n2))), XYZ_Ele.Y(XYZ_Ele.SolidN8(kp, NP(n2)))) > 0.009 Then
                                bp = DianXianJu3D(xx, yy, zz, XYZ_Ele.X(XYZ_Ele.SolidN8(kp, NP(n1))), XYZ_Ele.Y(XYZ_Ele.SolidN8(kp, NP(n1))), XYZ_Ele.Z(XYZ_Ele.SolidN8(kp, NP(n1))), XYZ_Ele.X(XYZ_Ele.SolidN8(kp, NP(n2))), XYZ_Ele.Y(XYZ_Ele.SolidN8(kp, NP(n2))), XYZ_Ele.Z(XYZ_Ele.SolidN8(kp, NP(n2))))

                                If ap > bp Then
                                    ap = bp
                                    k4(0) = XYZ_Ele.SolidN8(kp, NP(n1))
                                    k4(1) = XYZ_Ele.SolidN8(kp, NP(n2))
                                    EleType = 0 '体单元
                                    EleNo = kp
                                    ' A distance under 0.009 puts the point on this edge, so the
                                    ' search stops with the two-node result.
                                    If ap < 0.009 Then GoTo Line101
                                End If
                            End If
                        Next
                    End If
                Next
            Next
        Next
        '板单元
        kp = -1
        For FFij = 0 To XYZ_Ele.ShellGN
            For FFi = 1 To XYZ_Ele.ShellGroup(FFij)
                kp = kp + 1
                If QUYU(xx, yy, XYZ_Ele.X(XYZ_Ele.ShellN4(kp, 1)), XYZ_Ele.Y(XYZ_Ele.ShellN4(kp, 1)), XYZ_Ele.X(XYZ_Ele.ShellN4(kp, 2)), XYZ_Ele.Y(XYZ_Ele.ShellN4(kp, 2)), XYZ_Ele.X(XYZ_Ele.ShellN4(kp, 3)), XYZ_Ele.Y(XYZ_Ele.ShellN4(kp, 3)), XYZ_Ele.X(XYZ_Ele.ShellN4(kp, 4)), XYZ_Ele.Y(XYZ_Ele.ShellN4(kp, 4))) Then
                    For n1 = 1 To 4
                        n2 = n1 + 1
                        If n2 > 4 Then n2 = 1
                        bp = DianXianJu3D(xx, yy, zz, XYZ_Ele.X(XYZ_Ele.ShellN4(kp, n1)), XYZ_Ele.Y(XYZ_Ele.ShellN4(kp, n1)), XYZ_Ele.Z(XYZ_Ele.ShellN4(kp, n1)), XYZ_Ele.X(XYZ_Ele.ShellN4(kp, n2)), XYZ_Ele.Y(XYZ_Ele.ShellN4(kp, n2)), XYZ_Ele.Z(XYZ_Ele.ShellN4(kp, n2)))
                        If ap > bp Then
                            ap = bp
                            k4(0) = XYZ_Ele.ShellN4(kp, n1)
                            k4(1) = XYZ_Ele.ShellN4(kp, n2)
                            EleType = 1 '壳
                            EleNo = kp
                            If ap < 0.009 Then GoTo Line101
                        End If
                    Next
                End If
            Next
        Next
        ' A True result falls through to Line101 and gives the two-node result.
        If FindNode4BT(EleType, EleNo, ap, k4, xx, yy, zz, XYZ_Ele) = True Then
        Else
            '剩余两个 到节点 太紧密的一点
            For n1 = 0 To 1
                ' If the point lies over either edge node in X-Y, the two-node result is kept.
                bp = Distance2D(xx, yy, XYZ_Ele.X(k4(n1)), XYZ_Ele.Y(k4(n1)))
                If bp < 0.009 Then GoTo Line101
            Next

            If EleType = 0 Then '体单元
                ' Fills k4(2) and then k4(3) from the chosen solid's eight nodes. Each pick is the
                ' node not already in k4(0..FFm) whose Z is closest to that of k4(0). The second
                ' pass also skips the node just stored in k4(2).
                For FFm = 1 To 2
                    ap = 1000
                    For n1 = 0 To 7
                        For kp = 0 To FFm
                            If XYZ_Ele.SolidN8(EleNo, n1) = k4(kp) Then
                                GoTo loop107
                            End If
                        Next
                        bp = Math.Abs(XYZ_Ele.Z(XYZ_Ele.SolidN8(EleNo, n1)) - XYZ_Ele.Z(k4(0)))
                        If ap > bp Then
                            ap = bp
                            k4(FFm + 1) = XYZ_Ele.SolidN8(EleNo, n1)
                        End If
loop107:
                    Next
                    If FFm = 2 Then
                        ' Leaves with four nodes, bypassing Line101 so that k4(2) stays a node.
                        Exit Sub
                    End If
                Next

            ElseIf EleType = 1 Then
                '板单元
                For n1 = 0 To 3
                    ' Shell case: the four corners are moved from slots 1-4 into k4(0..3).
                    k4(n1) = XYZ_Ele.ShellN4(EleNo, n1 + 1)
                Next
                Exit Sub

            ElseIf EleType = 2 Then
                '梁单元
                FFm = 2
                For FFij = 0 To XYZ_Ele.BeamGN
                    ' Only beam groups whose name contains the quoted text are searched.
                    If InStr(XYZ_Ele.BeamGroupS(FFij), "刚臂") > 0 Then
                        ap = 1000
                        ' kp starts one before the group's first element, so the kp + 1 in the
                        ' loop visits each element of the group.
                        kp = LeiJi0(FFij, XYZ_Ele.BeamGroup)
                        TT = kp
                        For FFi = 1 To XYZ_Ele.BeamGroup(FFij)
                            kp = kp + 1
                            ' Beams are ranked by the X-Y distance from the load point to their
                            ' midpoint. EleNo ends as the nearest beam and TT, in the next loop,
                            ' as the nearest other beam of the group.
                            bp11 = 0.5 * (XYZ_Ele.X(XYZ_Ele.BeamN3(kp, 0)) + XYZ_Ele.X(XYZ_Ele.BeamN3(kp, 1)))
                            bp22 = 0.5 * (XYZ_Ele.Y(XYZ_Ele.BeamN3(kp, 0)) + XYZ_Ele.Y(XYZ_Ele.BeamN3(kp, 1)))
                            bp = Distance2D(xx, yy, bp11, bp22)
                            If ap > bp Then
                                ap = bp
                                EleNo = kp
                            End If
                        Next
                        ap = 1000
                        kp = TT
                        For FFi = 1 To XYZ_Ele.BeamGroup(FFij)
                            kp = kp + 1
                            If kp <> EleNo Then
                                bp11 = 0.5 * (XYZ_Ele.X(XYZ_Ele.BeamN3(kp, 0)) + XYZ_Ele.X(XYZ_Ele.BeamN3(kp, 1)))
                                bp22 = 0.5 * (XYZ_Ele.Y(XYZ_Ele.BeamN3(kp, 0)) + XYZ_Ele.Y(XYZ_Ele.BeamN3(kp, 1)))
                                bp = Distance2D(xx, yy, bp11, bp22)
                                If ap > bp Then
                                    ap = bp
                                    TT = kp
                                End If
                            End If
                        Next
                        '先找一节点 再找另一节点
                        If QUYU(xx, yy, XYZ_Ele.X(XYZ_Ele.BeamN3(EleNo, 0)), XYZ_Ele.Y(XYZ_Ele.BeamN3(EleNo, 0)), XYZ_Ele.X(XYZ_Ele.BeamN3(EleNo, 1)), XYZ_Ele.Y(XYZ_Ele.BeamN3(EleNo, 1)), XYZ_Ele.X(XYZ_Ele.BeamN3(TT, 1)), XYZ_Ele.Y(XYZ_Ele.BeamN3(TT, 1)), XYZ_Ele.X(XYZ_Ele.BeamN3(TT, 0)), XYZ_Ele.Y(XYZ_Ele.BeamN3(TT, 0))) Then
                            k4(0) = XYZ_Ele.BeamN3(EleNo, 0)
                            k4(1) = XYZ_Ele.BeamN3(EleNo, 1)
                            k4(2) = XYZ_Ele.BeamN3(TT, 0)
                            k4(3) = XYZ_Ele.BeamN3(TT, 1)
                            FFm = 3 '梁
                        End If
                    End If
                Next
                ' With no group accepted and k4(3) still 0, the two-node marker is set; otherwise
                ' k4 is returned as it stands.
                If FFm = 2 Then
                    If k4(3) = 0 Then
                        k4(2) = -2
                        Exit Sub
                    End If
                End If
                Exit Sub
            End If
        End If

' Shared exit: k4(2) = -2 tells AddForceZ to use only k4(0) and k4(1).
Line101:
        k4(2) = -2
    End Sub

    ''' <summary>
    ''' Returns the index just before the first element of group k, where JN gives the element count
    ''' of each group: -1 plus the counts of groups 0 to k-1. Example: JN = {3, 4, 5} and k = 2 give
    ''' 6, so group 2 starts at element 7; k = 0 gives -1.
    ''' </summary>
    Function LeiJi0(ByVal k As Integer, ByVal JN() As Integer) As Integer

        Dim FFm As Integer

        LeiJi0 = -1

        For FFm = 0 To k - 1
            LeiJi0 = LeiJi0 + JN(FFm)
        Next

    End Function

    ''' <summary>
    ''' Same scheme as AddForceY but measured in the X-Y plane, with nodes from FindNode4Z and code
    ''' 3 on the force rows.
    ''' </summary>
    Public Sub AddForceZ(ByRef kJ As Integer, ByVal xx As Double, ByVal yy As Double, ByVal zz As Double, ByVal Force As Double, ByRef XYZ_Ele As XYZ_Element, ByRef CSI(,) As Integer)
        '节点荷载  取单元
        Dim N4(3) As Integer
        Dim FFij As Integer
        Dim ap, bp(3) As Double

        Dim FA As Integer
        Dim aa(1), bb(1) As Double
        FA = 1000 * Force
        If Math.Abs(FA) < 10 Then Exit Sub

        Call FindNode4Z(N4, xx, yy, zz, XYZ_Ele)

        ' A first node of 0 is treated as no result, and nothing is written.
        If N4(0) = 0 Then Exit Sub
        If N4(2) = -2 Then
            For FFij = 0 To 1
                ' When the point lies over a node in X-Y, the whole force goes to that node. If
                ' the other node also lies over the point and is nearer in Z, the force goes to
                ' the other node instead, which chooses between stacked nodes.
                bp(FFij) = Distance2D(xx, yy, XYZ_Ele.X(N4(FFij)), XYZ_Ele.Y(N4(FFij)))
                If bp(FFij) < 0.009 Then
                    bp(1 - FFij) = Distance2D(xx, yy, XYZ_Ele.X(N4(1 - FFij)), XYZ_Ele.Y(N4(1 - FFij)))
                    If bp(1 - FFij) < 0.009 AndAlso Math.Abs(zz - XYZ_Ele.Z(N4(FFij))) > Math.Abs(zz - XYZ_Ele.Z(N4(1 - FFij))) Then
                        kJ = kJ + 1
                        CSI(kJ, 0) = N4(1 - FFij)
                        CSI(kJ, 1) = 3
                        CSI(kJ, 2) = FA
                        Exit Sub
                    End If
                    kJ = kJ + 1
                    CSI(kJ, 0) = N4(FFij)
                    CSI(kJ, 1) = 3
                    CSI(kJ, 2) = FA
                    Exit Sub

                End If
            Next
            '节点荷载加入荷载组
            ap = DianXianJu2(xx, yy, XYZ_Ele.X(N4(0)), XYZ_Ele.Y(N4(0)), XYZ_Ele.X(N4(1)), XYZ_Ele.Y(N4(1)), aa(0), bb(0))
            bp(0) = Distance2D(aa(0), bb(0), XYZ_Ele.X(N4(0)), XYZ_Ele.Y(N4(0)))
            bp(1) = Distance2D(aa(0), bb(0), XYZ_Ele.X(N4(1)), XYZ_Ele.Y(N4(1)))
            ap = bp(0) + bp(1)
            FFij = FA * bp(1) / ap
            If Math.Abs(FFij) > 10 Then
                kJ = kJ + 1
                CSI(kJ, 0) = N4(0)
                CSI(kJ, 1) = 3
                CSI(kJ, 2) = FFij
                ' Offset rows for a Free node here: code 5 with share times (node X minus xx), and
                ' code 4 with share times (yy minus node Y). Each is written only when that offset
                ' exceeds 0.009.
                If XYZ_Ele.Free(N4(0)) Then
                    If Math.Abs(XYZ_Ele.X(N4(0)) - xx) > 0.009 Then
                        kJ = kJ + 1
                        CSI(kJ, 0) = N4(0)
                        CSI(kJ, 1) = 5
                        CSI(kJ, 2) = FFij * (XYZ_Ele.X(N4(0)) - xx)
                    End If
                    If Math.Abs(XYZ_Ele.Y(N4(0)) - yy) > 0.009 Then
                        kJ = kJ + 1
                        CSI(kJ, 0) = N4(0)
                        CSI(kJ, 1) = 4
                        CSI(kJ, 2) = FFij * (yy - XYZ_Ele.Y(N4(0)))
                    End If
                End If
            End If
            FFij = FA - FFij
            If Math.Abs(FFij) > 10 Then
                kJ = kJ + 1
                CSI(kJ, 0) = N4(1)
                CSI(kJ, 1) = 3
                CSI(kJ, 2) = FFij
                If XYZ_Ele.Free(N4(1)) Then
                    If Math.Abs(XYZ_Ele.X(N4(1)) - xx) > 0.009 Then
                        kJ = kJ + 1
                        CSI(kJ, 0) = N4(1)
                        CSI(kJ, 1) = 5
                        CSI(kJ, 2) = FFij * (XYZ_Ele.X(N4(1)) - xx)
                    End If
                    If Math.Abs(XYZ_Ele.Y(N4(1)) - yy) > 0.009 Then
                        kJ = kJ + 1
                        CSI(kJ, 0) = N4(1)
                        CSI(kJ, 1) = 4
                        CSI(kJ, 2) = FFij * (yy - XYZ_Ele.Y(N4(1)))
                    End If

                End If
            End If
        Else
            ' Four-node case as in AddForceY, with all distances in X-Y.
            ap = DianXianJu2(xx, yy, XYZ_Ele.X(N4(0)), XYZ_Ele.Y(N4(0)), XYZ_Ele.X(N4(1)), XYZ_Ele.Y(N4(1)), aa(0), bb(0))
            Call JiaoDian2Line(aa(1), bb(1), aa(0), bb(0), xx, yy, XYZ_Ele.X(N4(2)), XYZ_Ele.Y(N4(2)), XYZ_Ele.X(N4(3)), XYZ_Ele.Y(N4(3)))
            bp(0) = Distance2D(xx, yy, aa(0), bb(0))
            bp(1) = Distance2D(xx, yy, aa(1), bb(1))
            ap = bp(0) + bp(1)
            bp(2) = CInt(FA * bp(1) / ap) '线上
            bp(3) = FA - bp(2)
            bp(0) = Distance2D(aa(0), bb(0), XYZ_Ele.X(N4(0)), XYZ_Ele.Y(N4(0)))
            bp(1) = Distance2D(aa(0), bb(0), XYZ_Ele.X(N4(1)), XYZ_Ele.Y(N4(1)))
            ap = bp(0) + bp(1)
            FFij = bp(2) * bp(1) / ap
            If Math.Abs(FFij) > 10 Then
                kJ = kJ + 1
                CSI(kJ, 0) = N4(0)
                CSI(kJ, 1) = 3
                CSI(kJ, 2) = FFij
            End If
            FFij = bp(2) - FFij
            If Math.Abs(FFij) > 10 Then
                kJ = kJ + 1
                CSI(kJ, 0) = N4(1)
                CSI(kJ, 1) = 3
                CSI(kJ, 2) = FFij
            End If

            bp(0) = Distance2D(aa(1), bb(1), XYZ_Ele.X(N4(2)), XYZ_Ele.Y(N4(2)))
            bp(1) = Distance2D(aa(1), bb(1), XYZ_Ele.X(N4(3)), XYZ_Ele.Y(N4(3)))
            ap = bp(0) + bp(1)
            FFij = bp(3) * bp(1) / ap
            If Math.Abs(FFij) > 10 Then
                kJ = kJ + 1
                CSI(kJ, 0) = N4(2)
                CSI(kJ, 1) = 3
                CSI(kJ, 2) = FFij
            End If
            FFij = bp(3) - FFij
            If Math.Abs(FFij) > 10 Then
                kJ = kJ + 1
                CSI(kJ, 0) = N4(3)
                CSI(kJ, 1) = 3
                CSI(kJ, 2) = FFij
            End If
        End If
    End Sub

    ''' <summary>
    ''' Gives a span DD between N1 and N2 and the point's distance DK from N2 on the same measure.
    ''' That measure is the Z difference when the nodes differ in Z by more than 0.009, otherwise
    ''' the X-Y distance. Example: Z(N1) 3, Z(N2) 0 and ZZ 1 give DD 3 and DK 1.
    ''' </summary>
    Public Sub TowNodeDis(ByRef DD As Double, ByRef DK As Double, ByVal XX As Double, ByVal YY As Double, ByVal ZZ As Double, ByVal N1 As Integer, ByVal N2 As Integer, ByVal XYZ_Ele As XYZ_Element)
        If Math.Abs(XYZ_Ele.Z(N1) - XYZ_Ele.Z(N2)) > 0.009 Then
            DD = Math.Abs(XYZ_Ele.Z(N1) - XYZ_Ele.Z(N2))
            DK = Math.Abs(ZZ - XYZ_Ele.Z(N2))
        Else
            DD = Distance2D(XYZ_Ele.X(N2), XYZ_Ele.Y(N2), XYZ_Ele.X(N1), XYZ_Ele.Y(N1))
            DK = Distance2D(XX, YY, XYZ_Ele.X(N2), XYZ_Ele.Y(N2))
        End If
    End Sub
End Module
