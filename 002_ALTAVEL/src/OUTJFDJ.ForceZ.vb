' Distributes a vertical point force at plan position (xx, yy) onto the mesh nodes that FindNode4Z
' picks, appending rows to CSI and advancing kJ. Each row holds a node number, a code and an
' integer value in thousandths of Force. A load on a two-node edge is split between the two nodes
' by the lever rule, and free nodes also receive offset rows. Otherwise the load is split in two
' stages across four nodes. Each row is written at the pre-incremented kJ, so on return kJ indexes
' the last filled row.
Partial Module OUTJFDJ
    Public Sub AddForceZ(ByRef kJ As Integer, ByVal xx As Single, ByVal yy As Single, ByVal zz As Single, ByVal Force As Single, ByRef XYZ_Ele As Object, ByRef CSI(,) As Integer)
        Dim total As Single
        Dim nodes(3) As Integer
        Dim dist(3) As Single
        Dim share As Integer
        Dim footX(1) As Single
        Dim footY(1) As Single
        ' Force scaled by 1000 and rounded by CInt, which rounds halves to even. For example,
        ' 0.0123 gives 12 and is written, while 0.009 gives 9 and the sub writes nothing.
        Dim forceInt As Integer = CInt((1000.0! * Force))
        If (Math.Abs(forceInt) >= 10) Then
            ' Going by the checks below, nodes(0) = 0 means no node was found, nodes(2) = -2
            ' selects the two-node case, and any other value uses all four nodes.
            FindNode4Z(nodes, xx, yy, zz, XYZ_Ele)
            If (nodes(0) <> 0) Then
                If (nodes(2) = -2) Then
                    Dim nodeIdx As Integer = 0
                    ' Node 0 is tried first, then node 1. If the load lies within 0.005 in plan of
                    ' either node, that node takes the whole force and no splitting is done.
                    Do
                        dist(nodeIdx) = Distance2D(xx, yy, XYZ_Ele.X(nodes(nodeIdx)), XYZ_Ele.Y(nodes(nodeIdx)))
                        If (dist(nodeIdx) < 0.005!) Then
                            dist(1 - nodeIdx) = Distance2D(xx, yy, XYZ_Ele.X(nodes(1 - nodeIdx)), XYZ_Ele.Y(nodes(1 - nodeIdx)))
                            If (dist(1 - nodeIdx) < 0.005!) Then
                                ' Both nodes sit within 0.005 of the load in plan, so the one
                                ' whose Z is nearer zz is chosen. On a tie, node nodeIdx is kept.
                                If (Math.Abs((zz - XYZ_Ele.Z(nodes(nodeIdx)))) > Math.Abs((zz - XYZ_Ele.Z(nodes(1 - nodeIdx))))) Then
                                    kJ += 1
                                    CSI(kJ, 0) = nodes(1 - nodeIdx)
                                    CSI(kJ, 1) = 3
                                    CSI(kJ, 2) = forceInt
                                    GoTo Done
                                End If
                            End If
                            kJ += 1
                            CSI(kJ, 0) = nodes(nodeIdx)
                            CSI(kJ, 1) = 3
                            CSI(kJ, 2) = forceInt
                            GoTo Done
                        End If
                        nodeIdx = (nodeIdx + 1)
                    Loop While (nodeIdx <= 1)
                    total = DianXianJu2(xx, yy, XYZ_Ele.X(nodes(0)), XYZ_Ele.Y(nodes(0)), XYZ_Ele.X(nodes(1)), XYZ_Ele.Y(nodes(1)), footX(0), footY(0))
                    dist(0) = Distance2D(footX(0), footY(0), XYZ_Ele.X(nodes(0)), XYZ_Ele.Y(nodes(0)))
                    dist(1) = Distance2D(footX(0), footY(0), XYZ_Ele.X(nodes(1)), XYZ_Ele.Y(nodes(1)))
                    total = (dist(0) + dist(1))
                    ' Lever rule: node 0's share uses the distance to node 1. With forceInt 1000,
                    ' dist(0) 0.25 and dist(1) 0.75, node 0 gets 750 and node 1 gets 250.
                    share = CInt((forceInt * dist(1) / total))
                    ' Shares of magnitude 10 or less are not written. They are also not moved to
                    ' the other node.
                    If (Math.Abs(share) > 10) Then
                        kJ += 1
                        CSI(kJ, 0) = nodes(0)
                        CSI(kJ, 1) = 3
                        CSI(kJ, 2) = share
                        ' For a node whose Free flag is set, each plan offset over 0.005 adds a
                        ' row. Code 5 gets share times (node X minus xx), and code 4 gets share
                        ' times (yy minus node Y), with the sign order reversed.
                        If XYZ_Ele.Free(nodes(0)) Then
                            If (Math.Abs((XYZ_Ele.X(nodes(0)) - xx)) > 0.005!) Then
                                kJ += 1
                                CSI(kJ, 0) = nodes(0)
                                CSI(kJ, 1) = 5
                                CSI(kJ, 2) = (share * (XYZ_Ele.X(nodes(0)) - xx))
                            End If
                            If (Math.Abs((XYZ_Ele.Y(nodes(0)) - yy)) > 0.005!) Then
                                kJ += 1
                                CSI(kJ, 0) = nodes(0)
                                CSI(kJ, 1) = 4
                                CSI(kJ, 2) = (share * (yy - XYZ_Ele.Y(nodes(0))))
                            End If
                        End If
                    End If
                    ' The remainder is taken from the rounded first share, so the two shares
                    ' always sum to forceInt, even when the first was dropped.
                    share = (forceInt - share)
                    If (Math.Abs(share) > 10) Then
                        kJ += 1
                        CSI(kJ, 0) = nodes(1)
                        CSI(kJ, 1) = 3
                        CSI(kJ, 2) = share
                        If XYZ_Ele.Free(nodes(1)) Then
                            If (Math.Abs((XYZ_Ele.X(nodes(1)) - xx)) > 0.005!) Then
                                kJ += 1
                                CSI(kJ, 0) = nodes(1)
                                CSI(kJ, 1) = 5
                                CSI(kJ, 2) = (share * (XYZ_Ele.X(nodes(1)) - xx))
                            End If
                            If (Math.Abs((XYZ_Ele.Y(nodes(1)) - yy)) > 0.005!) Then
                                kJ += 1
                                CSI(kJ, 0) = nodes(1)
                                CSI(kJ, 1) = 4
                                CSI(kJ, 2) = (share * (yy - XYZ_Ele.Y(nodes(1))))
                            End If
                        End If
                    End If
                Else
                    total = DianXianJu2(xx, yy, XYZ_Ele.X(nodes(0)), XYZ_Ele.Y(nodes(0)), XYZ_Ele.X(nodes(1)), XYZ_Ele.Y(nodes(1)), footX(0), footY(0))
                    ' footX(1), footY(1) receives a point derived from the line through foot 0 and
                    ' the load point and from nodes 2 and 3.
                    JiaoDian2Line(footX(1), footY(1), footX(0), footY(0), xx, yy, XYZ_Ele.X(nodes(2)), XYZ_Ele.Y(nodes(2)), XYZ_Ele.X(nodes(3)), XYZ_Ele.Y(nodes(3)))
                    dist(0) = Distance2D(xx, yy, footX(0), footY(0))
                    dist(1) = Distance2D(xx, yy, footX(1), footY(1))
                    total = (dist(0) + dist(1))
                    ' First stage, using the lever rule between the two foot points. A load 0.3
                    ' from foot 0 and 0.7 from foot 1 sends 700 of 1000 toward nodes 0 and 1 and
                    ' 300 toward nodes 2 and 3.
                    dist(2) = CInt((forceInt * dist(1) / total))
                    dist(3) = (forceInt - dist(2))
                    dist(0) = Distance2D(footX(0), footY(0), XYZ_Ele.X(nodes(0)), XYZ_Ele.Y(nodes(0)))
                    dist(1) = Distance2D(footX(0), footY(0), XYZ_Ele.X(nodes(1)), XYZ_Ele.Y(nodes(1)))
                    total = (dist(0) + dist(1))
                    ' Second stage: each side's part is split between its two end nodes by the
                    ' same lever rule. This path writes only code 3 rows, with no offset rows.
                    share = CInt((dist(2) * dist(1) / total))
                    If (Math.Abs(share) > 10) Then
                        kJ += 1
                        CSI(kJ, 0) = nodes(0)
                        CSI(kJ, 1) = 3
                        CSI(kJ, 2) = share
                    End If
                    share = CInt((dist(2) - share))
                    If (Math.Abs(share) > 10) Then
                        kJ += 1
                        CSI(kJ, 0) = nodes(1)
                        CSI(kJ, 1) = 3
                        CSI(kJ, 2) = share
                    End If
                    dist(0) = Distance2D(footX(1), footY(1), XYZ_Ele.X(nodes(2)), XYZ_Ele.Y(nodes(2)))
                    dist(1) = Distance2D(footX(1), footY(1), XYZ_Ele.X(nodes(3)), XYZ_Ele.Y(nodes(3)))
                    total = (dist(0) + dist(1))
                    share = CInt((dist(3) * dist(1) / total))
                    If (Math.Abs(share) > 10) Then
                        kJ += 1
                        CSI(kJ, 0) = nodes(2)
                        CSI(kJ, 1) = 3
                        CSI(kJ, 2) = share
                    End If
                    share = CInt((dist(3) - share))
                    If (Math.Abs(share) > 10) Then
                        kJ += 1
                        CSI(kJ, 0) = nodes(3)
                        CSI(kJ, 1) = 3
                        CSI(kJ, 2) = share
                    End If
                End If
            End If
        End If
' Every branch that finishes, including the early single-node exits, ends here with kJ already
' advanced for the caller.
Done:
    End Sub

End Module
