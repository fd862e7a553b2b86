' Renumbers and merges mesh nodes held in an XYZ_Element and in module-level arrays. NodeUpdata
' scans the extra JEOR rows and calls NodeChange for each qualifying row. NodeChange gathers the
' node numbers above NodeQMX used by a chain of groups labelled 号非桥面系 and moves that block so it
' directly follows the highest node of the matching 号桥面系 group, remapping coordinates, Restrict
' values and element references through NodeTH. NodeQMX is shared state, and each NodeChange that
' moves a block raises it. HebingNodeFunction removes one node from XYZ_Ele, while DellNodeK and
' DellNode merge close nodes in the module-level Xyz, JLBRB and NodeNumber data and keep element
' and Ele_Node numbering in step.
Imports Microsoft.VisualBasic.FileIO.FileSystem
Partial Module SolidEle

    ''' <summary>
    ''' Scans the FJED rows stored after the first JED rows of JEOR. For a row whose column 6 is
    ''' positive, NodeChange is called with the first endpoint column (1, then 2) whose value is at
    ''' most JED+1, so each row triggers at most one call. Calls run in row order, and each can
    ''' raise NodeQMX, so later calls only collect nodes above the blocks already moved.
    ''' </summary>
    Public Sub NodeUpdata(ByRef XYZ_Ele As XYZ_Element)
        Dim i, j As Integer
        For i = 1 To FJED
            If JEOR(JED + i, 6) > 0 Then
                For j = 1 To 2
                    If JEOR(JED + i, j) <= JED + 1 Then
                        NodeChange(i, j, XYZ_Ele)
                        Exit For
                    End If
                Next j
            End If
        Next i
    End Sub
    ''' <summary>
    ''' Finds the group labelled with the endpoint node and 号桥面系, then follows connected JEOR rows
    ''' through their 号非桥面系 groups, collecting the range nMin..nMax of node numbers above NodeQMX.
    ''' That block is moved to sit right after ij, the highest node of the first group, and every
    ''' reference is remapped through NodeTH. Runtime errors jump to L1 and show a message instead
    ''' of propagating.
    ''' </summary>
    Public Sub NodeChange(ByVal iFN As Integer, ByVal jFD As Integer, ByRef XYZ_Ele As XYZ_Element)
        Dim iSol As Boolean
        Dim i, j, nMin, nMax, k, k0, N0, nJ As Integer
        Dim njh(2, 1) As Integer
        Dim Node0 As Integer
        Dim nNode, PD, l, j0, I0, ij As Integer
        Dim P2(,) As Double
        Dim Dist(,) As Integer
        On Error GoTo L1
        N0 = JEOR(JED + iFN, jFD)
        If N0 > JED + 1 Then
            N0 = N0 - 1
        End If
        If JEOR(N0, 6) < 1 Then
            Exit Sub
        End If
        ' InStr is a substring match, so the first group in index order whose name contains the
        ' label is used. Solid groups are searched before shell groups.
        For PD = 0 To XYZ_Ele.SolidGN
            If InStr(XYZ_Ele.SolidGroupS(PD), N0 & "号桥面系", CompareMethod.Binary) > 0 Then
                Exit For
            End If
        Next PD
        If PD > XYZ_Ele.SolidGN Then
            For PD = 0 To XYZ_Ele.ShellGN
                If InStr(XYZ_Ele.ShellGroupS(PD), N0 & "号桥面系", CompareMethod.Binary) > 0 Then
                    Exit For
                End If
            Next PD
            If PD > XYZ_Ele.ShellGN Then
                Exit Sub
            End If
            ' iSol is True for a shell match, so the branches below read ShellN4 columns 1..4.
            ' Otherwise nNode = 11 makes them read SolidN8 columns 0..11.
            iSol = True
        Else
            iSol = False
            nNode = 11
        End If
100:
        ' The walk starts with N0 set to the row's other endpoint and Node0 set to the row index.
        ' nMin and nMax start at sentinels, so if no qualifying node turns up, nMax - nMin is
        ' negative and the renumbering is skipped.
        N0 = JEOR(JED + iFN, 3 - jFD)
        nMax = 0
        nMin = 10000000
        nJ = -1
        k = 0
        Node0 = iFN
200:
        ' Each pass through label 200 handles one row Node0, using groups of the same kind as the
        ' deck group. nMin and nMax are not reset between passes, so the range spans every group
        ' visited. Nodes at or below NodeQMX are ignored.
        If iSol Then
            For l = 0 To XYZ_Ele.ShellGN
                If InStr(XYZ_Ele.ShellGroupS(l), Node0 & "号非桥面系", CompareMethod.Binary) > 0 Then
                    Exit For
                End If
            Next l
            If l > XYZ_Ele.ShellGN Then
                Exit Sub
            End If
            ' Elements are stored flat across groups. j starts from LeiJi0's value for group l and
            ' is incremented before use.
            j = LeiJi0(l, XYZ_Ele.ShellGroup)
            For i = 1 To XYZ_Ele.ShellGroup(l)
                j = j + 1
                For j0 = 1 To 4
                    If XYZ_Ele.ShellN4(j, j0) > NodeQMX And XYZ_Ele.ShellN4(j, j0) > nMax Then
                        nMax = XYZ_Ele.ShellN4(j, j0)
                    End If
                    If XYZ_Ele.ShellN4(j, j0) > NodeQMX And XYZ_Ele.ShellN4(j, j0) < nMin Then
                        nMin = XYZ_Ele.ShellN4(j, j0)
                    End If
                Next j0
            Next i
        Else
            For l = 0 To XYZ_Ele.SolidGN
                If InStr(XYZ_Ele.SolidGroupS(l), Node0 & "号非桥面系", CompareMethod.Binary) > 0 Then
                    Exit For
                End If
            Next l
            If l > XYZ_Ele.SolidGN Then
                Exit Sub
            End If
            j = LeiJi0(l, XYZ_Ele.SolidGroup)
            For i = 1 To XYZ_Ele.SolidGroup(l)
                j = j + 1
                For j0 = 0 To nNode
                    If XYZ_Ele.SolidN8(j, j0) > NodeQMX And XYZ_Ele.SolidN8(j, j0) > nMax Then
                        nMax = XYZ_Ele.SolidN8(j, j0)
                    End If
                    If XYZ_Ele.SolidN8(j, j0) > NodeQMX And XYZ_Ele.SolidN8(j, j0) < nMin Then
                        nMin = XYZ_Ele.SolidN8(j, j0)
                    End If
                Next j0
            Next i
        End If
        ' Looks for other active rows (column 6 positive, distinct endpoints) with an endpoint
        ' above JED+1 equal to N0. Each match stores its opposite endpoint and its row index in
        ' njh. The GoTo skips only that row's remaining endpoint, and scanning then continues with
        ' the next row.
        nJ = -1
        For j = 1 To FJED
            If j <> Node0 And JEOR(JED + j, 6) > 0 And JEOR(JED + j, 1) <> JEOR(JED + j, 2) Then
                For i = 1 To 2
                    If JEOR(JED + j, i) > JED + 1 And JEOR(JED + j, i) = N0 Then
                        nJ = nJ + 1
                        njh(nJ, 0) = JEOR(JED + j, 3 - i)
                        njh(nJ, 1) = j
                        If nJ = 1 Or k > 0 Then
                            GoTo 400
                        End If
                    End If
                Next i
            End If
400:
        Next j
        If nJ = 1 Then
            k = 1
        End If
        ' The walk continues from the first recorded match: its far endpoint becomes N0 and its
        ' row becomes Node0. When no row matches, the walk ends.
        If nJ >= 0 Then
            N0 = njh(0, 0)
            Node0 = njh(0, 1)
            GoTo 200
        Else
            If k = 100 Then
                N0 = njh(1, 0)
                Node0 = njh(1, 1)
                k = 2
                GoTo 200
            End If
        End If
        ij = 0
        j = nMax - nMin
        ' j+1 is the block size. For example, nMin=20 and nMax=24 give j=4, and NodeQMX grows by
        ' 5. A single-node range (j = 0) leaves the numbering unchanged.
        If j > 0 Then
            NodeQMX = NodeQMX + j + 1
            ' ij ends as the largest node number referenced by the deck group PD's elements, and
            ' the block is placed right after it.
            If iSol Then
                N0 = LeiJi0(PD, XYZ_Ele.ShellGroup)
                For I0 = 1 To XYZ_Ele.ShellGroup(PD)
                    N0 = N0 + 1
                    For j0 = 1 To 4
                        If XYZ_Ele.ShellN4(N0, j0) > ij Then
                            ij = XYZ_Ele.ShellN4(N0, j0)
                        End If
                    Next j0
                Next I0
            Else
                N0 = LeiJi0(PD, XYZ_Ele.SolidGroup)
                For I0 = 1 To XYZ_Ele.SolidGroup(PD)
                    N0 = N0 + 1
                    For j0 = 0 To nNode
                        If XYZ_Ele.SolidN8(N0, j0) > ij Then
                            ij = XYZ_Ele.SolidN8(N0, j0)
                        End If
                    Next j0
                Next I0
            End If
            ' P2 and Dist copy the block's coordinates and Restrict/Free values, indexed from 0,
            ' because the shift below overwrites those slots.
            ReDim P2(j, 2)
            ReDim Dist(j, 1)
            For Node0 = nMin To nMax
                k0 = Node0 - nMin
                P2(k0, 0) = XYZ_Ele.X(Node0)
                P2(k0, 1) = XYZ_Ele.Y(Node0)
                P2(k0, 2) = XYZ_Ele.Z(Node0)
                Dist(k0, 0) = XYZ_Ele.Restrict(Node0)
                Dist(k0, 1) = XYZ_Ele.Free(Node0)
            Next Node0
            ' Moves the nodes between ij and nMin up by j+1. The loop runs downward so each source
            ' is read before a higher slot overwrites it. With ij=10, nMin=20 and nMax=24, node 19
            ' moves to 24 and node 11 to 16; slot 15 briefly receives node 10 but is overwritten
            ' by the block next.
            For Node0 = nMax To ij + j + 1 Step -1
                k0 = Node0 - j - 1
                XYZ_Ele.X(Node0) = XYZ_Ele.X(k0)
                XYZ_Ele.Y(Node0) = XYZ_Ele.Y(k0)
                XYZ_Ele.Z(Node0) = XYZ_Ele.Z(k0)
                XYZ_Ele.Restrict(Node0) = XYZ_Ele.Restrict(k0)
                XYZ_Ele.Free(Node0) = XYZ_Ele.Free(k0)
            Next Node0
            ' In the example, saved nodes 20..24 land in 11..15.
            For Node0 = ij + 1 To ij + j + 1
                k0 = Node0 - ij - 1
                XYZ_Ele.X(Node0) = P2(k0, 0)
                XYZ_Ele.Y(Node0) = P2(k0, 1)
                XYZ_Ele.Z(Node0) = P2(k0, 2)
                XYZ_Ele.Restrict(Node0) = Dist(k0, 0)
                XYZ_Ele.Free(Node0) = Dist(k0, 1)
            Next Node0
            ' Restrict values are treated as node numbers and remapped, while Free values only
            ' travel with their nodes. Solid, shell and truss references follow with the same
            ' mapping, and nJ restarts at -1 for each flat, 0-based element array.
            For i = 1 To XYZ_Ele.Node
                XYZ_Ele.Restrict(i) = NodeTH(XYZ_Ele.Restrict(i), ij, nMin, nMax)
            Next i
            nJ = -1
            For i = 0 To XYZ_Ele.SolidGN
                For j = 1 To XYZ_Ele.SolidGroup(i)
                    nJ = nJ + 1
                    For k = 0 To 11
                        XYZ_Ele.SolidN8(nJ, k) = NodeTH(XYZ_Ele.SolidN8(nJ, k), ij, nMin, nMax)
                    Next k
                Next j
            Next i
            nJ = -1
            For i = 0 To XYZ_Ele.ShellGN
                For j = 1 To XYZ_Ele.ShellGroup(i)
                    nJ = nJ + 1
                    For k = 1 To 4
                        XYZ_Ele.ShellN4(nJ, k) = NodeTH(XYZ_Ele.ShellN4(nJ, k), ij, nMin, nMax)
                    Next k
                Next j
            Next i
            nJ = -1
            For i = 0 To XYZ_Ele.TrussGN
                For j = 1 To XYZ_Ele.TrussGroup(i)
                    nJ = nJ + 1
                    For k = 0 To 1
                        XYZ_Ele.TrussN2(nJ, k) = NodeTH(XYZ_Ele.TrussN2(nJ, k), ij, nMin, nMax)
                    Next k
                Next j
            Next i
        End If
        Exit Sub
L1:
        MsgBox("单元节点带宽优化时出错！请检查输入数据。", MsgBoxStyle.Information, "控制参数转换有限元模型模块")
    End Sub
    ''' <summary>
    ''' Maps a node number from before the move to its number after. Nodes strictly between NFZ and
    ''' NMin shift up by the block size, nodes in NMin..NMax are renumbered from NFZ+1, and all
    ''' others are unchanged. With NFZ=10, NMin=20 and NMax=24, 12 gives 17, 22 gives 13, and 30
    ''' stays 30. The mapping matches NodeChange's moves only when NFZ is below NMin.
    ''' </summary>
    Public Function NodeTH(ByRef Node As Integer, ByVal NFZ As Integer, ByVal NMin As Integer, ByVal NMax As Integer) As Integer
        If Node > NFZ And Node < NMin Then
            NodeTH = Node + NMax - NMin + 1
        ElseIf Node >= NMin And Node <= NMax Then
            NodeTH = Node - NMin + NFZ + 1
        Else
            NodeTH = Node
        End If
    End Function
    ''' <summary>
    ''' Removes node Node by shifting X, Y and Z down one slot and reducing the count, then rewrites
    ''' references in solid, shell, beam and truss elements. kM is given in the old numbering: a
    ''' reference to Node is first set to kM and then, like any reference above Node, reduced by
    ''' one. For example, Node=5 and kM=9 turn both 5 and 9 into 8, where old node 9 now sits.
    ''' </summary>
    Public Sub HebingNodeFunction(ByVal Node As Integer, ByVal kM As Integer, ByRef XYZ_Ele As XYZ_Element)
        Dim i, j, k, k0 As Integer
        For i = Node To XYZ_Ele.Node - 1
            XYZ_Ele.X(i) = XYZ_Ele.X(i + 1)
            XYZ_Ele.Y(i) = XYZ_Ele.Y(i + 1)
            XYZ_Ele.Z(i) = XYZ_Ele.Z(i + 1)
        Next i
        XYZ_Ele.Node = XYZ_Ele.Node - 1
        k0 = -1
        For i = 0 To XYZ_Ele.SolidGN
            For j = 1 To XYZ_Ele.SolidGroup(i)
                k0 = k0 + 1
                For k = 0 To 7
                    If XYZ_Ele.SolidN8(k0, k) = Node Then
                        XYZ_Ele.SolidN8(k0, k) = kM
                    End If
                    If XYZ_Ele.SolidN8(k0, k) > Node Then
                        XYZ_Ele.SolidN8(k0, k) = XYZ_Ele.SolidN8(k0, k) - 1
                    End If
                Next k
                For k = 8 To 11
                    If XYZ_Ele.SolidN8(k0, k) = Node Then
                        XYZ_Ele.SolidN8(k0, k) = kM
                    End If
                    If XYZ_Ele.SolidN8(k0, k) > Node Then
                        XYZ_Ele.SolidN8(k0, k) = XYZ_Ele.SolidN8(k0, k) - 1
                    End If
                Next k
            Next j
        Next i
        k0 = -1
        For i = 0 To XYZ_Ele.ShellGN
            For j = 1 To XYZ_Ele.ShellGroup(i)
                k0 = k0 + 1
                For k = 1 To 4
                    If XYZ_Ele.ShellN4(k0, k) = Node Then
                        XYZ_Ele.ShellN4(k0, k) = kM
                    End If
                    If XYZ_Ele.ShellN4(k0, k) > Node Then
                        XYZ_Ele.ShellN4(k0, k) = XYZ_Ele.ShellN4(k0, k) - 1
                    End If
                Next k
            Next j
        Next i
        k0 = -1
        For i = 0 To XYZ_Ele.BeamGN
            For j = 1 To XYZ_Ele.BeamGroup(i)
                k0 = k0 + 1
                For k = 0 To 2
                    If XYZ_Ele.BeamN3(k0, k) = Node Then
                        XYZ_Ele.BeamN3(k0, k) = kM
                    End If
                    If XYZ_Ele.BeamN3(k0, k) > Node Then
                        XYZ_Ele.BeamN3(k0, k) = XYZ_Ele.BeamN3(k0, k) - 1
                    End If
                Next k
            Next j
        Next i
        k0 = -1
        For i = 0 To XYZ_Ele.TrussGN
            For j = 1 To XYZ_Ele.TrussGroup(i)
                k0 = k0 + 1
                For k = 0 To 1
                    If XYZ_Ele.TrussN2(k0, k) = Node Then
                        XYZ_Ele.TrussN2(k0, k) = kM
                    End If
                    If XYZ_Ele.TrussN2(k0, k) > Node Then
                        XYZ_Ele.TrussN2(k0, k) = XYZ_Ele.TrussN2(k0, k) - 1
                    End If
                Next k
            Next j
        Next i
    End Sub

    ''' <summary>
    ''' For nodes k1..k2, NODECLOSE3DA is asked about candidates m1..m2, and the node is merged into
    ''' kmin when d4 is below WUCHA. j counts merges so far. Each DellNode shifts higher numbers
    ''' down by one, so i = k - j is the node's current number, and the candidate range shifts too
    ''' when it lies above k2.
    ''' </summary>
    Public Sub DellNodeK(ByVal k1 As Integer, ByVal k2 As Integer, ByVal m1 As Integer, ByVal m2 As Integer, ByVal WUCHA As Double, ByRef dE As Double, ByRef XYZ_Ele As XYZ_Element, ByRef Ele_Node(,,) As Integer)
        Dim i, j As Integer
        Dim k, m3, m4 As Integer
        Dim kmin As Integer
        Dim d4 As Double
        j = 0
        For k = k1 To k2
            i = k - j
            If m1 > k2 Then
                m3 = m1 - j
                m4 = m2 - j
            Else
                m3 = m1
                m4 = m2
            End If
            d4 = NODECLOSE3DA(i, m3, m4, kmin)
            If d4 < WUCHA Then
                DellNode(i, kmin, XYZ_Ele, Ele_Node)
                j = j + 1
            Else
                ' An unmerged node with no JLBRB entry links to kmin when d4 is below dE, or to
                ' kmin's own target if kmin already points elsewhere. If kmin points back to i,
                ' the entry stays 0. Otherwise the node gets the -4 marker.
                If JLBRB(i) = 0 Then
                    If d4 < dE Then
                        If JLBRB(kmin) = 0 Then
                            JLBRB(i) = kmin
                        ElseIf JLBRB(kmin) <> i Then
                            JLBRB(i) = JLBRB(kmin)
                        End If
                    Else
                        JLBRB(i) = -4
                    End If
                End If
            End If
        Next k
    End Sub
    ''' <summary>
    ''' Deletes node ki from Xyz and JLBRB and redirects element references from ki to kj. kj is
    ''' reduced first when it is above ki, because the removal shifts it down. For example, ki=5 and
    ''' kj=9 send references to 5 to 8, the new number of old node 9.
    ''' </summary>
    Public Sub DellNode(ByVal ki As Integer, ByVal kj As Integer, ByRef XYZ_Ele As XYZ_Element, ByRef Ele_Node(,,) As Integer)
        Dim i, j, k, k0 As Integer
        Dim l As Integer
        If kj > ki Then
            kj = kj - 1
        End If
        ' NodeQMX counts the placed nodes, so it drops only when a node at or below it is removed.
        If ki <= NodeQMX Then
            NodeQMX = NodeQMX - 1
        End If
        ' NodeNumber drops before the loop, so i+1 reaches the old last node and every row above
        ' ki moves down once.
        NodeNumber = NodeNumber - 1
        For i = ki To NodeNumber
            For j = 0 To 2
                Xyz(i, j) = Xyz(i + 1, j)
            Next j
            JLBRB(i) = JLBRB(i + 1)
        Next i
        ' JLBRB entries hold node numbers, so those above ki are reduced to follow the shift.
        For i = 1 To NodeNumber
            If JLBRB(i) > ki Then
                JLBRB(i) = JLBRB(i) - 1
            End If
        Next i
        k0 = -1
        For l = 0 To XYZ_Ele.SolidGN
            For j = 1 To XYZ_Ele.SolidGroup(l)
                k0 = k0 + 1
                For k = 0 To 11
                    If ki = XYZ_Ele.SolidN8(k0, k) Then
                        XYZ_Ele.SolidN8(k0, k) = kj
                    ElseIf ki < XYZ_Ele.SolidN8(k0, k) Then
                        XYZ_Ele.SolidN8(k0, k) = XYZ_Ele.SolidN8(k0, k) - 1
                    End If
                Next k
            Next j
        Next l
        k0 = -1
        For l = 0 To XYZ_Ele.ShellGN
            For j = 1 To XYZ_Ele.ShellGroup(l)
                k0 = k0 + 1
                For k = 1 To 4
                    If ki = XYZ_Ele.ShellN4(k0, k) Then
                        XYZ_Ele.ShellN4(k0, k) = kj
                    ElseIf ki < XYZ_Ele.ShellN4(k0, k) Then
                        XYZ_Ele.ShellN4(k0, k) = XYZ_Ele.ShellN4(k0, k) - 1
                    End If
                Next k
            Next j
        Next l
        ' Ele_Node entries for rows 1..JED+FJED are only reduced when above ki; they are not
        ' redirected to kj.
        For i = 1 To JED + FJED
            For j = 0 To 1
                For k = 0 To 1
                    If ki < Ele_Node(i, j, k) Then
                        Ele_Node(i, j, k) = Ele_Node(i, j, k) - 1
                    End If
                Next k
            Next j
        Next i
    End Sub
End Module
