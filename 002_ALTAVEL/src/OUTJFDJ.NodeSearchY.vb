' Finds, for a point, the nearest element edge among solid faces and shell quads whose X-Z
' projection contains the point, then fills k4 with up to four node numbers. Solid faces are
' searched first and shells second, and both share one running minimum dMin, so a shell edge must
' beat the best solid edge. A distance under 0.005 ends the search at once. The element kind j and
' index k of the best edge then decide how the other slots of k4 are filled: nearest-in-Y solid
' nodes, the shell's four corners, or far ends of beams meeting the edge. A -2 in k4(2) flags an
' early or unfinished search.
Partial Module OUTJFDJ


    '-----------求节点之间的单元
    '起始点寻找型心靠近的节点，求之间的单元
    '通过点在单元里的情况，点和节点相同，点和单元棱相同三种情况锁定单元
    Public Sub FindNode4Y(ByRef k4() As Integer, ByVal xx As Single, ByVal yy As Single, ByVal zz As Single, ByRef XYZ_Ele As Object)
        Dim j, k As Integer
        Dim dMin As Single
        ' dMin starts at 1000, so an edge at 1000 or farther is never recorded and k4 keeps the
        ' caller's values.
        dMin = 1000
        Dim e, ii, g, j1, kk, n As Integer
        Dim N8(3) As Integer
        Dim dis1 As Single
        ' e counts elements across all groups, giving a 0-based global index, while SolidGroup(n)
        ' says how many elements group n holds.
        e = -1 'e表示单元     从零开始
        For n = 0 To XYZ_Ele.SolidGN '查找实体单元的最短距离
            For kk = 1 To XYZ_Ele.SolidGroup(n)
                e = e + 1
                For ii = 0 To 5
                    ' Ele3D_BH fills N8 with four local node positions for face ii; only faces
                    ' that QUYU accepts as containing (xx, zz) in X-Z are examined.
                    Ele3D_BH(ii, N8)
                    If QUYU(xx, zz, _
                        XYZ_Ele.X(XYZ_Ele.SolidN8(e, N8(0))), XYZ_Ele.Z(XYZ_Ele.SolidN8(e, N8(0))), _
                        XYZ_Ele.X(XYZ_Ele.SolidN8(e, N8(1))), XYZ_Ele.Z(XYZ_Ele.SolidN8(e, N8(1))), _
                        XYZ_Ele.X(XYZ_Ele.SolidN8(e, N8(2))), XYZ_Ele.Z(XYZ_Ele.SolidN8(e, N8(2))), _
                        XYZ_Ele.X(XYZ_Ele.SolidN8(e, N8(3))), XYZ_Ele.Z(XYZ_Ele.SolidN8(e, N8(3)))) Then
                        For g = 0 To 3
                            j1 = g + 1
                            If j1 > 3 Then j1 = 0
                            ' Edges shorter than 0.005 in X-Z are skipped, so collapsed face edges
                            ' never become candidates.
                            If Distance2D(XYZ_Ele.X(XYZ_Ele.SolidN8(e, N8(g))), XYZ_Ele.Z(XYZ_Ele.SolidN8(e, N8(g))), _
                                XYZ_Ele.X(XYZ_Ele.SolidN8(e, N8(j1))), XYZ_Ele.Z(XYZ_Ele.SolidN8(e, N8(j1)))) > 0.005F Then '点在四点形里
                                dis1 = DianXianJu3D(xx, yy, zz, _
                                XYZ_Ele.X(XYZ_Ele.SolidN8(e, N8(g))), XYZ_Ele.Y(XYZ_Ele.SolidN8(e, N8(g))), XYZ_Ele.Z(XYZ_Ele.SolidN8(e, N8(g))), _
                                XYZ_Ele.X(XYZ_Ele.SolidN8(e, N8(j1))), XYZ_Ele.Y(XYZ_Ele.SolidN8(e, N8(j1))), XYZ_Ele.Z(XYZ_Ele.SolidN8(e, N8(j1))))
                                If dMin > dis1 Then
                                    dMin = dis1
                                    k4(0) = XYZ_Ele.SolidN8(e, N8(g))
                                    k4(1) = XYZ_Ele.SolidN8(e, N8(j1))
                                    ' j = 0 marks a solid winner and k keeps its element index for
                                    ' the fill-in step below.
                                    j = 0
                                    k = e
                                    If dMin < 0.005F Then GoTo gou
                                End If
                            End If
                        Next
                    End If
                Next
            Next
        Next
        e = -1
        ' e restarts at -1 because shell elements are indexed separately; dMin is deliberately
        ' kept from the solid pass.
        For n = 0 To XYZ_Ele.ShellGN '查找壳单元的最短距离
            For kk = 1 To XYZ_Ele.ShellGroup(n)
                e = e + 1
                If QUYU(xx, zz, _
                    XYZ_Ele.X(XYZ_Ele.ShellN4(e, 1)), XYZ_Ele.Z(XYZ_Ele.ShellN4(e, 1)), _
                    XYZ_Ele.X(XYZ_Ele.ShellN4(e, 2)), XYZ_Ele.Z(XYZ_Ele.ShellN4(e, 2)), _
                    XYZ_Ele.X(XYZ_Ele.ShellN4(e, 3)), XYZ_Ele.Z(XYZ_Ele.ShellN4(e, 3)), _
                    XYZ_Ele.X(XYZ_Ele.ShellN4(e, 4)), XYZ_Ele.Z(XYZ_Ele.ShellN4(e, 4))) Then
                    ' Shell corners are 1-based, so the edge after corner 4 wraps back to 1.
                    For g = 1 To 4
                        ii = g + 1
                        If ii > 4 Then ii = 1
                        dis1 = DianXianJu3D(xx, yy, zz, _
                        XYZ_Ele.X(XYZ_Ele.ShellN4(e, g)), XYZ_Ele.Y(XYZ_Ele.ShellN4(e, g)), XYZ_Ele.Z(XYZ_Ele.ShellN4(e, g)), _
                        XYZ_Ele.X(XYZ_Ele.ShellN4(e, ii)), XYZ_Ele.Y(XYZ_Ele.ShellN4(e, ii)), XYZ_Ele.Z(XYZ_Ele.ShellN4(e, ii)))
                        If dMin > dis1 Then
                            dMin = dis1
                            k4(0) = XYZ_Ele.ShellN4(e, g)
                            k4(1) = XYZ_Ele.ShellN4(e, ii)
                            j = 1
                            k = e
                            If dMin < 0.005F Then GoTo gou
                        End If
                    Next
                End If
            Next
        Next
        ' If FindNode4BT returns True the search ends with the -2 flag; this method itself only
        ' sets j to 0 or 1, so the j = 2 case below can only come from that call.
        If FindNode4BT(j, k, dMin, k4, xx, yy, zz, XYZ_Ele) Then GoTo gou '没找节点
        If j = 0 Then '如果0,为实体
            For g = 1 To 2
                ' Each pass picks the unused node of solid k whose Y is closest to Y of k4(0):
                ' pass 1 fills k4(2), pass 2 fills k4(3). With Y(k4(0)) = 2.0 and free nodes at Y
                ' 2.0 and 2.5, the 2.0 node wins with difference 0.
                dMin = 1000 '需要与其他节点重新比较
                For kk = 0 To 7 '实体
                    ' Nodes already held in k4(0..g) are skipped so none is chosen twice.
                    For n = 0 To g
                        If XYZ_Ele.SolidN8(k, kk) = k4(n) Then GoTo nextNode
                    Next
                    dis1 = Math.Abs(XYZ_Ele.Y(XYZ_Ele.SolidN8(k, kk)) - XYZ_Ele.Y(k4(0)))
                    If dMin > dis1 Then
                        dMin = dis1
                        k4(g + 1) = XYZ_Ele.SolidN8(k, kk)
                    End If
nextNode:
                Next
                If g = 2 Then Exit Sub
            Next
        ElseIf j = 1 Then '壳
            ' A shell winner replaces the edge pair with all four shell corners in their stored
            ' order.
            For n = 0 To 3
                k4(n) = XYZ_Ele.ShellN4(k, n + 1)
            Next
            Exit Sub
        ElseIf j = 2 Then
            For g = 1 To 2
                dMin = 1000
                e = -1
                For n = 0 To XYZ_Ele.BeamGN
                    For kk = 1 To XYZ_Ele.BeamGroup(n)
                        e = e + 1
                        ' The beam k that gave the edge is not compared with itself.
                        If e = k Then Continue For
                        dis1 = Math.Abs(Angle_p1_p2(XYZ_Ele.X(k4(0)), XYZ_Ele.Z(k4(0)), XYZ_Ele.X(k4(1)), XYZ_Ele.Z(k4(1))) - _
                            Angle_p1_p2(XYZ_Ele.X(XYZ_Ele.BeamN3(e, 0)), XYZ_Ele.Z(XYZ_Ele.BeamN3(e, 0)), _
                            XYZ_Ele.X(XYZ_Ele.BeamN3(e, 1)), XYZ_Ele.Z(XYZ_Ele.BeamN3(e, 1))))
                        ' pi_4 rad is 45 degrees. Only beams whose X-Z direction turns more
                        ' than that are followed.
                        If dis1 > pi_4 Then '角度的差大于45度
                            For ii = 0 To 1
                                For j1 = 1 To g
                                    ' A beam qualifies when one end is an already chosen node
                                    ' k4(1..g) and its other end is not among k4(0..g); the
                                    ' qualifying far end nearest the point in 3D becomes k4(g+1).
                                    If XYZ_Ele.BeamN3(e, ii) = k4(j1) AndAlso Array.IndexOf(k4, CInt(XYZ_Ele.BeamN3(e, 1 - ii)), 0, g + 1) < 0 Then
                                        '找到重分节点的另一端
                                        dis1 = Distance3D(xx, yy, zz, XYZ_Ele.X(XYZ_Ele.BeamN3(e, 1 - ii)), _
                                            XYZ_Ele.Y(XYZ_Ele.BeamN3(e, 1 - ii)), XYZ_Ele.Z(XYZ_Ele.BeamN3(e, 1 - ii)))
                                        If dMin > dis1 Then
                                            k4(g + 1) = XYZ_Ele.BeamN3(e, 1 - ii)
                                            dMin = dis1
                                        End If
                                    End If
                                Next
                            Next
                        End If
                    Next
                Next
                If g = 2 Then
                    ' A zero left in k4(3) after pass 2 is read as no second beam found, and k4(2)
                    ' is then overwritten with -2.
                    If k4(3) = 0 Then '如果没找到下一个节点就将下一个节点定义为壳节点
                        k4(2) = -2 '定义下一个节点的编号
                    End If
                    Exit Sub
                End If
            Next
        End If
gou:
        ' Both near-zero early hits and a True from FindNode4BT land here; k4(3) keeps whatever it
        ' held before.
        k4(2) = -2
    End Sub

End Module
