' Ties the nodes of one group's layer face to the element faces of another group by recording, for
' each node, the corner nodes that enclose it. Both routines first find a group by matching the
' number that str_int reads from its label (between 第 and 号) against a unit number, shifted by JED
' when the label contains 非桥面系. They then gather distinct node numbers from the first or last band
' of that group's elements. Each gathered node is tested against the four-corner faces of the
' other group's elements with QUYUS3DS. A node lying on an edge gets the two edge ends in Restrict
' and Restrict1; otherwise all four corners go into Restrict through Restrict3. A Restrict of 0
' marks an untied node, and every write is guarded by that check, so ties made earlier are kept.
Imports GeometryPWB.PreProcessor_Diagnosis.DataCheck
Imports GeometryPWB.Ribbon3D.mainprog3D2006
Imports Bridge3DShow.ReadINFORMATION

Partial Friend Module mainprog3D

    ''' <summary>
    ''' Finds the group numbered ki, trying solid groups before shell groups. It gathers the
    ''' distinct nodes of that group's first band (kj = 1) or last band of elements and ties each
    ''' one to the faces of group i. Group i is used directly as an array index, whereas ki is
    ''' matched against label numbers.
    ''' </summary>
    Sub JMNodeXLCM(ByVal i As Integer, ByVal ki As Integer, ByVal kj As Integer, ByRef Ele_Node(,) As Integer, ByRef XYZ_Ele As XYZ_Element) '寻找面的节点
        Dim j, k, l, m, ii As Integer
        Dim y(4), zs, JG, d1, d2 As Integer
        Dim d(4), JL As Single
        Dim JDSOLID As Boolean
        ' Holds distinct node numbers; duplicates are kept out by the linear scans before each
        ' Add.
        Dim JieDNum As New List(Of Integer)
        JieDNum.Clear()
        ' The loop runs to SolidGN inclusive, so SolidGN is the last valid index, not a count.
        ' Leaving by GoTo keeps j at the matching group's index, which the code after label 10
        ' relies on.
        For j = 0 To XYZ_Ele.SolidGN
            If InStr(XYZ_Ele.SolidGroupS(j), "非桥面系") > 0 Then
                ' Labels containing 非桥面系 are numbered offset by JED, so ki is shifted back before
                ' comparing; if JED were 50, ki = 53 would match a label numbered 3.
                JG = JED
            Else
                JG = 0
            End If
            zs = str_int(XYZ_Ele.SolidGroupS(j), "第", "号")
            If zs = ki - JG Then '立面所在单元号
                JDSOLID = True
                GoTo 10
            End If
        Next
        For j = 0 To XYZ_Ele.ShellGN
            If InStr(XYZ_Ele.ShellGroupS(j), "非桥面系") > 0 Then
                JG = JED
            Else
                JG = 0
            End If
            zs = str_int(XYZ_Ele.ShellGroupS(j), "第", "号")
            If zs = ki - JG Then '立面所在单元号
                JDSOLID = False
                GoTo 10
            End If
        Next
        ' No solid or shell group carries number ki, so nothing is collected and no node is
        ' changed.
        Exit Sub
10:
        If JDSOLID = True Then '实体单元 
            ' k is the element count of one band: the group size divided, truncating, by
            ' Ele_Node(ki, 2). Example: 40 elements with Ele_Node(ki, 2) = 4 give k = 10. With l =
            ' 100, kj = 1 takes elements 101..110 and columns 0..3, and any other kj takes
            ' elements 131..140 and columns 4..7.
            k = XYZ_Ele.SolidGroup(j) \ Ele_Node(ki, 2)
            l = LeiJi0(j, XYZ_Ele.SolidGroup)
            If kj = 1 Then
                m = l + 1
                ii = l + k
                d1 = 0 : d2 = 3
            Else
                ii = l + XYZ_Ele.SolidGroup(j)
                m = ii - k + 1
                d1 = 4 : d2 = 7
            End If
            ' VB evaluates For limits once on entry, so reusing k and ii as inner loop variables
            ' below does not alter the element range or the column range.
            For l = m To ii
                For k = d1 To d2
                    For ii = 0 To JieDNum.Count - 1
                        If XYZ_Ele.SolidN8(l, k) = JieDNum(ii) Then
                            ' Skips the Add when the node is already listed.
                            GoTo 20
                        End If
                    Next
                    JieDNum.Add(XYZ_Ele.SolidN8(l, k))
20:             Next
            Next
        Else
            ' Shell elements use ShellN4 columns 1 to 4. The first band contributes columns 1 and
            ' 2, and the last band contributes columns 3 and 4.
            k = XYZ_Ele.ShellGroup(j) \ Ele_Node(ki, 2)
            l = LeiJi0(j, XYZ_Ele.ShellGroup)
            If kj = 1 Then
                m = l + 1
                ii = l + k
                d1 = 1 : d2 = 2
            Else
                ii = l + XYZ_Ele.ShellGroup(j)
                m = ii - k + 1
                d1 = 3 : d2 = 4
            End If
            For l = m To ii
                For k = d1 To d2
                    For ii = 0 To JieDNum.Count - 1
                        If XYZ_Ele.ShellN4(l, k) = JieDNum(ii) Then
                            GoTo 40
                        End If
                    Next
                    JieDNum.Add(XYZ_Ele.ShellN4(l, k))
40:             Next
            Next
        End If
        '*******************************分离节点*********************************
        If InStr(XYZ_Ele.SolidGroupS(i), "实体") > 0 Then
            ' The branch is chosen by whether group i's solid label contains 实体. Its elements span
            ' LeiJi0(i, ...) + 1 through that value plus the group size.
            For ii = 0 To JieDNum.Count - 1
                j = LeiJi0(i, XYZ_Ele.SolidGroup)
                For l = j + 1 To j + XYZ_Ele.SolidGroup(i)
                    For kj = 4 To 11
                        ' SETSBX(kj, y) supplies the four SolidN8 columns used as the corners of
                        ' face kj; faces 4 to 11 are tried in turn.
                        SETSBX(kj, y)
                        ' Only the first element face for which QUYUS3DS holds is used; both exits
                        ' below jump to label 60, which moves on to the next node.
                        If QUYUS3DS(XYZ_Ele.X(JieDNum(ii)), XYZ_Ele.Y(JieDNum(ii)), XYZ_Ele.Z(JieDNum(ii)), XYZ_Ele.SolidN8(l, y(0)), XYZ_Ele.SolidN8(l, y(1)), XYZ_Ele.SolidN8(l, y(2)), XYZ_Ele.SolidN8(l, y(3)), XYZ_Ele) Then
                            For zs = 0 To 3
                                ' d(0..3) holds the node's distance to each face corner, for the
                                ' edge test below.
                                d(zs) = Distance3D(XYZ_Ele.X(JieDNum(ii)), XYZ_Ele.Y(JieDNum(ii)), XYZ_Ele.Z(JieDNum(ii)), XYZ_Ele.X(XYZ_Ele.SolidN8(l, y(zs))), XYZ_Ele.Y(XYZ_Ele.SolidN8(l, y(zs))), XYZ_Ele.Z(XYZ_Ele.SolidN8(l, y(zs))))
                            Next
                            ' Edges are walked as corner pairs (3,0), (0,1), (1,2), (2,3), with k
                            ' trailing zs. A node on an edge makes the edge length equal the sum
                            ' of its distances to both ends, within WUCHA100. Example: corners 4
                            ' apart with the node 1 and 3 away give |4 − 1 − 3| = 0, so that edge
                            ' matches.
                            k = 3
                            For zs = 0 To 3
                                JL = Distance3D(XYZ_Ele.X(XYZ_Ele.SolidN8(l, y(k))), XYZ_Ele.Y(XYZ_Ele.SolidN8(l, y(k))), XYZ_Ele.Z(XYZ_Ele.SolidN8(l, y(k))), XYZ_Ele.X(XYZ_Ele.SolidN8(l, y(zs))), XYZ_Ele.Y(XYZ_Ele.SolidN8(l, y(zs))), XYZ_Ele.Z(XYZ_Ele.SolidN8(l, y(zs))))
                                If Math.Abs(JL - d(k) - d(zs)) < WUCHA100 Then
                                    ' Only an untied node is written; an edge hit stores the two
                                    ' ends and leaves Restrict2 and Restrict3 as they were.
                                    If XYZ_Ele.Restrict(JieDNum(ii)) = 0 Then
                                        XYZ_Ele.Restrict(JieDNum(ii)) = XYZ_Ele.SolidN8(l, y(k))
                                        XYZ_Ele.Restrict1(JieDNum(ii)) = XYZ_Ele.SolidN8(l, y(zs))
                                    End If
                                    GoTo 60
                                End If
                                k = zs
                            Next
                            ' No edge matched, so the node is treated as inside the face and all
                            ' four corners are stored in y order.
                            If XYZ_Ele.Restrict(JieDNum(ii)) = 0 Then
                                XYZ_Ele.Restrict(JieDNum(ii)) = XYZ_Ele.SolidN8(l, y(0))
                                XYZ_Ele.Restrict1(JieDNum(ii)) = XYZ_Ele.SolidN8(l, y(1))
                                XYZ_Ele.Restrict2(JieDNum(ii)) = XYZ_Ele.SolidN8(l, y(2))
                                XYZ_Ele.Restrict3(JieDNum(ii)) = XYZ_Ele.SolidN8(l, y(3))
                            End If
                            GoTo 60
                        End If
                    Next
                Next
60:         Next
        Else
            ' For shells, each element of group i is tested as a quad formed directly from ShellN4
            ' columns 1 to 4, without SETSBX.
            For ii = 0 To JieDNum.Count - 1
                j = LeiJi0(i, XYZ_Ele.ShellGroup)
                For l = j + 1 To j + XYZ_Ele.ShellGroup(i)
                    If QUYUS3DS(XYZ_Ele.X(JieDNum(ii)), XYZ_Ele.Y(JieDNum(ii)), XYZ_Ele.Z(JieDNum(ii)), XYZ_Ele.ShellN4(l, 1), XYZ_Ele.ShellN4(l, 2), XYZ_Ele.ShellN4(l, 3), XYZ_Ele.ShellN4(l, 4), XYZ_Ele) Then
                        For zs = 1 To 4
                            d(zs) = Distance3D(XYZ_Ele.X(JieDNum(ii)), XYZ_Ele.Y(JieDNum(ii)), XYZ_Ele.Z(JieDNum(ii)), XYZ_Ele.X(XYZ_Ele.ShellN4(l, zs)), XYZ_Ele.Y(XYZ_Ele.ShellN4(l, zs)), XYZ_Ele.Z(XYZ_Ele.ShellN4(l, zs)))
                        Next
                        ' Edge pairs here are (4,1), (1,2), (2,3), (3,4), which is why d is filled
                        ' at indices 1 to 4.
                        k = 4
                        For zs = 1 To 4
                            JL = Distance3D(XYZ_Ele.X(XYZ_Ele.ShellN4(l, k)), XYZ_Ele.Y(XYZ_Ele.ShellN4(l, k)), XYZ_Ele.Z(XYZ_Ele.ShellN4(l, k)), XYZ_Ele.X(XYZ_Ele.ShellN4(l, zs)), XYZ_Ele.Y(XYZ_Ele.ShellN4(l, zs)), XYZ_Ele.Z(XYZ_Ele.ShellN4(l, zs)))
                            If Math.Abs(JL - d(k) - d(zs)) < WUCHA100 Then
                                If XYZ_Ele.Restrict(JieDNum(ii)) = 0 Then
                                    XYZ_Ele.Restrict(JieDNum(ii)) = XYZ_Ele.ShellN4(l, k)
                                    XYZ_Ele.Restrict1(JieDNum(ii)) = XYZ_Ele.ShellN4(l, zs)
                                End If
                                GoTo 80
                            End If
                            k = zs
                        Next
                        If XYZ_Ele.Restrict(JieDNum(ii)) = 0 Then
                            ' The corner order 4, 1, 2, 3 starts at the same corner as the edge
                            ' walk.
                            XYZ_Ele.Restrict(JieDNum(ii)) = XYZ_Ele.ShellN4(l, 4)
                            XYZ_Ele.Restrict1(JieDNum(ii)) = XYZ_Ele.ShellN4(l, 1)
                            XYZ_Ele.Restrict2(JieDNum(ii)) = XYZ_Ele.ShellN4(l, 2)
                            XYZ_Ele.Restrict3(JieDNum(ii)) = XYZ_Ele.ShellN4(l, 3)
                        End If
                        GoTo 80
                    End If
                Next
80:         Next
        End If
    End Sub

    ''' <summary>
    ''' Collects every distinct node on the faces of the group numbered ki. It then takes the first
    ''' band (j = 1) or last band of the group numbered i and keeps only band nodes not already in
    ''' that set. Those nodes are tied to the ki group's faces by the same edge-or-interior rule as
    ''' JMNodeXLCM. Here both i and ki are matched against label numbers, and the incoming kj is
    ''' overwritten as a loop variable.
    ''' </summary>
    Sub JMNodeCM(ByVal i As Integer, ByVal j As Integer, ByVal ki As Integer, ByVal kj As Integer, ByRef Ele_Node(,) As Integer, ByRef XYZ_Ele As XYZ_Element) '寻找立面上下的面和节点
        Dim k, l, m, n, m1, m2, n2, ii As Integer
        Dim y(4), zs, JG, d1, d2 As Integer
        Dim d(4), JL As Single
        Dim JDSOLID, JDSOLID2 As Boolean
        ' With As New, each variable gets its own list: JieDNum for the ki group's nodes and
        ' JieDTNum for band nodes absent from it.
        Dim JieDNum, JieDTNum As New List(Of Integer)
        JieDNum.Clear()
        For k = 0 To XYZ_Ele.SolidGN
            If InStr(XYZ_Ele.SolidGroupS(k), "非桥面系") > 0 Then
                JG = JED
            Else
                JG = 0
            End If
            zs = str_int(XYZ_Ele.SolidGroupS(k), "第", "号")
            If zs = ki - JG Then '立面所在单元号
                JDSOLID = True
                GoTo 90
            End If
        Next
        For k = 0 To XYZ_Ele.ShellGN
            If InStr(XYZ_Ele.ShellGroupS(k), "非桥面系") > 0 Then
                JG = JED
            Else
                JG = 0
            End If
            zs = str_int(XYZ_Ele.ShellGroupS(k), "第", "号")
            If zs = ki - JG Then '立面所在单元号
                JDSOLID = False
                GoTo 90
            End If
        Next
        ' No group carries number ki, so the routine ends without changes.
        Exit Sub
90:
        If JDSOLID = True Then '实体单元 
            ' m and n keep the ki group's element range. The final tying step reuses them, so they
            ' must not be reassigned in between.
            l = LeiJi0(k, XYZ_Ele.SolidGroup)
            m = l + 1
            n = l + XYZ_Ele.SolidGroup(k)
            For l = m To n
                ' All faces from SETSBX 4 to 11 are visited, so JieDNum gathers every node on
                ' those faces rather than one band.
                For m1 = 4 To 11
                    SETSBX(m1, y)
                    For JG = 0 To 3
                        For zs = 0 To JieDNum.Count - 1
                            If XYZ_Ele.SolidN8(l, y(JG)) = JieDNum(zs) Then
                                GoTo 100
                            End If
                        Next
                        JieDNum.Add(XYZ_Ele.SolidN8(l, y(JG)))
100:                Next
                Next
            Next
        Else
            l = LeiJi0(k, XYZ_Ele.ShellGroup)
            m = l + 1
            n = l + XYZ_Ele.ShellGroup(k)
            For l = m To n
                ' Every shell corner, columns 1 to 4, is gathered.
                For m1 = 1 To 4
                    For zs = 0 To JieDNum.Count - 1
                        If XYZ_Ele.ShellN4(l, m1) = JieDNum(zs) Then
                            GoTo 120
                        End If
                    Next
                    JieDNum.Add(XYZ_Ele.ShellN4(l, m1))
120:            Next
            Next
        End If
        ' This second lookup reuses k, which ends at group i's index after the GoTo; JG is reused
        ' for the offset.
        For k = 0 To XYZ_Ele.SolidGN
            If InStr(XYZ_Ele.SolidGroupS(k), "非桥面系") > 0 Then
                JG = JED
            Else
                JG = 0
            End If
            zs = str_int(XYZ_Ele.SolidGroupS(k), "第", "号")
            If zs = i - JG Then '立面所在单元号
                JDSOLID2 = True
                GoTo 130
            End If
        Next
        For k = 0 To XYZ_Ele.ShellGN
            If InStr(XYZ_Ele.ShellGroupS(k), "非桥面系") > 0 Then
                JG = JED
            Else
                JG = 0
            End If
            zs = str_int(XYZ_Ele.ShellGroupS(k), "第", "号")
            If zs = i - JG Then '立面所在单元号
                JDSOLID2 = False
                GoTo 130
            End If
        Next
        ' If i matches no group, the gathered set is discarded and no node changes.
        Exit Sub
130:
        JieDTNum.Clear()
        If JDSOLID2 = True Then '实体单元 
            ' The band size is rounded by CInt here, while the shell branch truncates with \; the
            ' two agree when the group size is a multiple of Ele_Node(i, 2). Example: 30 elements
            ' over 4 give 7.5, which CInt makes 8 and \ makes 7.
            JG = CInt(XYZ_Ele.SolidGroup(k) / Ele_Node(i, 2))
            l = LeiJi0(k, XYZ_Ele.SolidGroup)
            If j = 1 Then
                m2 = l + 1
                n2 = l + JG
                d1 = 0 : d2 = 3
            Else
                n2 = l + XYZ_Ele.SolidGroup(k)
                m2 = n2 - JG + 1
                d1 = 4 : d2 = 7
            End If
            For l = m2 To n2
                For kj = d1 To d2
                    For ii = 0 To JieDNum.Count - 1
                        If XYZ_Ele.SolidN8(l, kj) = JieDNum(ii) Then
                            GoTo 140
                        End If
                    Next
                    ' Nodes already on the ki group are skipped, so only band nodes not shared
                    ' with it get tied.
                    For m1 = 0 To JieDTNum.Count - 1
                        If XYZ_Ele.SolidN8(l, kj) = JieDTNum(m1) Then
                            GoTo 140
                        End If
                    Next
                    JieDTNum.Add(XYZ_Ele.SolidN8(l, kj))
140:            Next
            Next
        Else
            JG = XYZ_Ele.ShellGroup(k) \ Ele_Node(i, 2)
            l = LeiJi0(k, XYZ_Ele.ShellGroup)
            If j = 1 Then
                m2 = l + 1
                n2 = l + JG
                d1 = 1 : d2 = 2
            Else
                n2 = l + XYZ_Ele.ShellGroup(k)
                m2 = n2 - JG + 1
                d1 = 3 : d2 = 4
            End If
            For l = m2 To n2
                For kj = d1 To d2
                    For ii = 0 To JieDNum.Count - 1
                        If XYZ_Ele.ShellN4(l, kj) = JieDNum(ii) Then
                            GoTo 160
                        End If
                    Next
                    For m1 = 0 To JieDTNum.Count - 1
                        If XYZ_Ele.ShellN4(l, kj) = JieDTNum(m1) Then
                            GoTo 160
                        End If
                    Next
                    JieDTNum.Add(XYZ_Ele.ShellN4(l, kj))
160:            Next
            Next
        End If
        '*******************************检测立面上下的面是否有重合的节点，并分离重合的节点********************************       
        If JDSOLID = True Then '立面是实体单元 
            ' The test runs over elements m to n of the ki group, and the branch follows JDSOLID
            ' (the ki group's type), not JDSOLID2.
            For m1 = 0 To JieDTNum.Count - 1
                For l = m To n
                    For zs = 4 To 11
                        SETSBX(zs, y)
                        If QUYUS3DS(XYZ_Ele.X(JieDTNum(m1)), XYZ_Ele.Y(JieDTNum(m1)), XYZ_Ele.Z(JieDTNum(m1)), XYZ_Ele.SolidN8(l, y(0)), XYZ_Ele.SolidN8(l, y(1)), XYZ_Ele.SolidN8(l, y(2)), XYZ_Ele.SolidN8(l, y(3)), XYZ_Ele) Then
                            For JG = 0 To 3
                                d(JG) = Distance3D(XYZ_Ele.X(JieDTNum(m1)), XYZ_Ele.Y(JieDTNum(m1)), XYZ_Ele.Z(JieDTNum(m1)), XYZ_Ele.X(XYZ_Ele.SolidN8(l, y(JG))), XYZ_Ele.Y(XYZ_Ele.SolidN8(l, y(JG))), XYZ_Ele.Z(XYZ_Ele.SolidN8(l, y(JG))))
                            Next
                            ' Same edge walk as in JMNodeXLCM: pairs (3,0), (0,1), (1,2), (2,3),
                            ' matching when the edge length equals the sum of the node's distances
                            ' to its two ends.
                            k = 3
                            For JG = 0 To 3
                                JL = Distance3D(XYZ_Ele.X(XYZ_Ele.SolidN8(l, y(k))), XYZ_Ele.Y(XYZ_Ele.SolidN8(l, y(k))), XYZ_Ele.Z(XYZ_Ele.SolidN8(l, y(k))), XYZ_Ele.X(XYZ_Ele.SolidN8(l, y(JG))), XYZ_Ele.Y(XYZ_Ele.SolidN8(l, y(JG))), XYZ_Ele.Z(XYZ_Ele.SolidN8(l, y(JG))))
                                If Math.Abs(JL - d(k) - d(JG)) < WUCHA100 Then
                                    If XYZ_Ele.Restrict(JieDTNum(m1)) = 0 Then
                                        XYZ_Ele.Restrict(JieDTNum(m1)) = XYZ_Ele.SolidN8(l, y(k))
                                        XYZ_Ele.Restrict1(JieDTNum(m1)) = XYZ_Ele.SolidN8(l, y(JG))
                                    End If
                                    ' The first face the node falls in ends the search for that
                                    ' node, whether or not it was already tied.
                                    GoTo 180
                                End If
                                k = JG
                            Next
                            If XYZ_Ele.Restrict(JieDTNum(m1)) = 0 Then
                                XYZ_Ele.Restrict(JieDTNum(m1)) = XYZ_Ele.SolidN8(l, y(0))
                                XYZ_Ele.Restrict1(JieDTNum(m1)) = XYZ_Ele.SolidN8(l, y(1))
                                XYZ_Ele.Restrict2(JieDTNum(m1)) = XYZ_Ele.SolidN8(l, y(2))
                                XYZ_Ele.Restrict3(JieDTNum(m1)) = XYZ_Ele.SolidN8(l, y(3))
                            End If
                            GoTo 180
                        End If
                    Next
                Next
180:        Next
        Else
            For m1 = 0 To JieDTNum.Count - 1
                For l = m To n
                    ' Shell faces are the ShellN4 quads of the ki group's elements m to n.
                    If QUYUS3DS(XYZ_Ele.X(JieDTNum(m1)), XYZ_Ele.Y(JieDTNum(m1)), XYZ_Ele.Z(JieDTNum(m1)), XYZ_Ele.ShellN4(l, 1), XYZ_Ele.ShellN4(l, 2), XYZ_Ele.ShellN4(l, 3), XYZ_Ele.ShellN4(l, 4), XYZ_Ele) Then
                        For JG = 1 To 4
                            d(JG) = Distance3D(XYZ_Ele.X(JieDTNum(m1)), XYZ_Ele.Y(JieDTNum(m1)), XYZ_Ele.Z(JieDTNum(m1)), XYZ_Ele.X(XYZ_Ele.ShellN4(l, JG)), XYZ_Ele.Y(XYZ_Ele.ShellN4(l, JG)), XYZ_Ele.Z(XYZ_Ele.ShellN4(l, JG)))
                        Next
                        k = 4
                        For JG = 1 To 4
                            JL = Distance3D(XYZ_Ele.X(XYZ_Ele.ShellN4(l, k)), XYZ_Ele.Y(XYZ_Ele.ShellN4(l, k)), XYZ_Ele.Z(XYZ_Ele.ShellN4(l, k)), XYZ_Ele.X(XYZ_Ele.ShellN4(l, JG)), XYZ_Ele.Y(XYZ_Ele.ShellN4(l, JG)), XYZ_Ele.Z(XYZ_Ele.ShellN4(l, JG)))
                            If Math.Abs(JL - d(k) - d(JG)) < WUCHA100 Then
                                If XYZ_Ele.Restrict(JieDTNum(m1)) = 0 Then
                                    XYZ_Ele.Restrict(JieDTNum(m1)) = XYZ_Ele.ShellN4(l, k)
                                    XYZ_Ele.Restrict1(JieDTNum(m1)) = XYZ_Ele.ShellN4(l, JG)
                                End If
                                GoTo 200
                            End If
                            k = JG
                        Next
                        ' No edge matched, so the node is treated as interior and takes all four
                        ' corners, starting from column 4.
                        If XYZ_Ele.Restrict(JieDTNum(m1)) = 0 Then
                            XYZ_Ele.Restrict(JieDTNum(m1)) = XYZ_Ele.ShellN4(l, 4)
                            XYZ_Ele.Restrict1(JieDTNum(m1)) = XYZ_Ele.ShellN4(l, 1)
                            XYZ_Ele.Restrict2(JieDTNum(m1)) = XYZ_Ele.ShellN4(l, 2)
                            XYZ_Ele.Restrict3(JieDTNum(m1)) = XYZ_Ele.ShellN4(l, 3)
                        End If
                        GoTo 200
                    End If
                Next
200:        Next
        End If
    End Sub

End Module
