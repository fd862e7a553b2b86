' Joins the end nodes of members that meet in the finite-element model. HeBingNode sorts a pair of
' member ends into cases by the module-level tables JED, FJED, JEND, JEOR and SXZ, then hands each
' pair to JMNode or JMNodeCM, picked by the angle between the members. HeBingNodeB finds the mesh
' nodes on the end faces of two members and links the unshared nodes of one end to an edge or face
' of the other through the Restrict fields. HeBingNodeZ joins nodes that sit at the same point,
' and TZBH and Ele_NodeTL shift numbering tables. HeBingYN is shared with callers, and an end
' whose flag is set counts as merged.
Option Strict Off
Option Explicit On

Imports GeometryPWB

Partial Module mainprog3D

    ''' <summary>
    ''' Sorts the end pair (i, j) and (ki, kj) into one of four cases by whether each element index
    ''' is at most JED, then calls JMNode or JMNodeCM for it. The merge flags are set as it goes. i
    ''' and j are ByVal, so the neighbour step in the third case does not reach the caller. Any
    ''' runtime error jumps to label 1000 and shows a message; changes made before the error stay.
    ''' </summary>
    Public Sub HeBingNode(ByVal i As Integer, ByVal j As Integer, ByVal ki As Integer, ByVal kj As Integer, ByRef Ele_Node(,) As Integer, ByRef HeBingYN(,) As Boolean, ByRef XYZ_Ele As XYZ_Element)

        '单元节点合并 单元的I或J节点的合并
        'I节点与KI节点合并，常规节点编号查询
        'KI节点合并

        Dim JEJD(,) As Integer, ANGLE() As Single, JEN As Integer
        ' Each JEJD row holds an (element, end) pair and JEN is the last row used. 101 rows allow
        ' the seed end, ki and at most 99 more ends in the last case.
        ReDim JEJD(100, 1)
        ReDim ANGLE(100)
        Dim A() As Single, min As Single, imin As Integer, max As Integer, imax As Integer
        '在程序中断的行遇Runtime error时，程序将自动跳转到以行标号或行标签指明的那一行并在那里继续执行
        On Error GoTo 1000


        ' When both end columns of ki hold the same JEOR value, both ends of ki are flagged (3 -
        ' kj swaps end 1 and end 2) and ki is merged onto i whatever the other tests would say.
        If JEOR(ki, 1) = JEOR(ki, 2) Then
            HeBingYN(ki, kj) = True
            HeBingYN(ki, 3 - kj) = True
            Call JMNode(ki, kj, i, j, Ele_Node, XYZ_Ele)
            Exit Sub
        End If

        ' Both elements are at or below JED. The element with the larger Ele_Node column 0 goes
        ' first in the JMNode call. On a tie ki goes first.
        If i <= JED And ki <= JED Then
            If Ele_Node(i, 0) > Ele_Node(ki, 0) Then
                Call JMNode(i, j, ki, kj, Ele_Node, XYZ_Ele)
            Else
                Call JMNode(ki, kj, i, j, Ele_Node, XYZ_Ele)
            End If
            Exit Sub
        End If

        ' Only i is at or below JED. This branch acts only when ki's other end has a JEOR value
        ' above JED + 1. Otherwise control falls to the final Exit Sub with nothing flagged or
        ' merged.
        If i <= JED And ki > JED Then
            If JEOR(ki, 3 - kj) > JED + 1 Then '合并节点的另一端不是两道边梁相交处
                HeBingYN(ki, kj) = True

                ' The argument order swaps with the end. For j = 1 the SXZ columns 1, 3, 5, 7 are
                ' read, and for j = 2 the columns are 5, 7, 1, 3, so the same two points are given
                ' in reverse order.
                Angle(0) = Angle_p1_p2(SXZ(i, (j - 1) * 4 + 1), SXZ(i, (j - 1) * 4 + 3), SXZ(i, 5 - (j - 1) * 4), SXZ(i, 7 - (j - 1) * 4))
                Angle(1) = Angle_p1_p2(SXZ(ki, (kj - 1) * 4 + 1), SXZ(ki, (kj - 1) * 4 + 3), SXZ(ki, 5 - (kj - 1) * 4), SXZ(ki, 7 - (kj - 1) * 4))

                ' When the two angles differ by pi to within 0.2, JMNode is used. Any other angle
                ' takes the JMNodeCM path.
                If Math.Abs(Math.Abs(Angle(0) - Angle(1)) - pi) < 0.2 Then
                    Call JMNode(ki, kj, i, j, Ele_Node, XYZ_Ele)
                Else
                    ' On the JMNodeCM path ki is also joined to the neighbouring end of i's
                    ' adjacent element. End 1 of i pairs with end 2 of element i - 1, and end 2
                    ' pairs with end 1 of element i + 1.
                    Call JMNodeCM(ki, kj, i, j, Ele_Node, XYZ_Ele)

                    If j = 1 Then
                        i = i - 1
                        j = 2
                    Else
                        i = i + 1
                        j = 1
                    End If
                    ' The neighbour is used only while it stays in 1..JED. This skips i - 1 = 0
                    ' and any element past JED.
                    If i <= JED And i > 0 Then Call JMNodeCM(ki, kj, i, j, Ele_Node, XYZ_Ele)
                End If
                Exit Sub
            End If
        End If

        ' Both elements are above JED. Every other element end with the same JEOR value as (i, j)
        ' is gathered, and then each pair of gathered ends is merged.
        If i > JED And ki > JED Then
            JEJD(0, 0) = i
            JEJD(0, 1) = j
            JEJD(1, 0) = ki
            JEJD(1, 1) = kj
            JEN = 1

            ' The search starts after i and skips ki, which already sits in row 1. Rows at or
            ' below i are not searched.
            For js = i + 1 To JED + FJED
                If js <> ki Then
                    For jj = 1 To 2
                        ' An end qualifies when its JEOR value equals that of (i, j), JEOR column
                        ' 10 is at most JEND, column 11 is above JEND and column 0 is positive.
                        If JEOR(i, j) = JEOR(js, jj) And JEOR(js, 10) <= JEND And JEOR(js, 11) > JEND And JEOR(js, 0) > 0 Then
                            JEN += 1
                            JEJD(JEN, 0) = js
                            JEJD(JEN, 1) = jj
                        End If
                    Next
                End If
            Next
            ' A is resized to exactly JEN + 1 entries, one area per gathered end.
            ReDim A(JEN)
            For iz = 0 To JEN
                ' JEOR column end + 2 (3 for end 1, 4 for end 2) picks the section passed to
                ' SectionCoordinate. Area(0) is read right after that call.
                Call SectionCoordinate(JEOR(JEJD(iz, 0), JEJD(iz, 1) + 2), 1)
                A(iz) = Area(0)
                HeBingYN(JEJD(iz, 0), JEJD(iz, 1)) = True
            Next

            ' Every unordered pair (iz, jz) with iz < jz is visited once. With JEN = 2 that gives
            ' the pairs (0,1), (0,2) and (1,2). The iz <> jz test always holds here.
            For iz = 0 To JEN
                For jz = iz + 1 To JEN
                    If iz <> jz Then
                        ' imin gets the end with the strictly smaller area. On equal areas jz
                        ' becomes imin.
                        If A(iz) < A(jz) Then
                            imin = iz
                            imax = jz
                        Else
                            imax = iz
                            imin = jz
                        End If
                        ANGLE(0) = Angle_p1_p2(SXZ(JEJD(imin, 0), (JEJD(imin, 1) - 1) * 4 + 1), SXZ(JEJD(imin, 0), (JEJD(imin, 1) - 1) * 4 + 3), SXZ(JEJD(imin, 0), 5 - (JEJD(imin, 1) - 1) * 4), SXZ(JEJD(imin, 0), 7 - (JEJD(imin, 1) - 1) * 4))
                        ANGLE(1) = Angle_p1_p2(SXZ(JEJD(imax, 0), (JEJD(imax, 1) - 1) * 4 + 1), SXZ(JEJD(imax, 0), (JEJD(imax, 1) - 1) * 4 + 3), SXZ(JEJD(imax, 0), 5 - (JEJD(imax, 1) - 1) * 4), SXZ(JEJD(imax, 0), 7 - (JEJD(imax, 1) - 1) * 4))
                        ' Here the pair counts as in line when the angles differ by about pi or by
                        ' about 0, both within 0.2. The earlier single-pair case accepts only the
                        ' pi case.
                        If Math.Abs(Math.Abs(ANGLE(0) - ANGLE(1)) - pi) < 0.2 Or Math.Abs(ANGLE(0) - ANGLE(1)) < 0.2 Then
                            Call JMNode(JEJD(imin, 0), JEJD(imin, 1), JEJD(imax, 0), JEJD(imax, 1), Ele_Node, XYZ_Ele)
                        Else

                            ' Either way the smaller-area end is passed first and the larger
                            ' second.
                            Call JMNodeCM(JEJD(imin, 0), JEJD(imin, 1), JEJD(imax, 0), JEJD(imax, 1), Ele_Node, XYZ_Ele)

                        End If
                    End If
                Next
            Next
            Exit Sub
        End If

        ' Reached when i is above JED but ki is not, or when the third case's other-end test
        ' fails.
        Exit Sub

1000:
        ' The error handler only reports. The caller gets no status, and flags already set stay
        ' set.
        MsgBox("单元节点合并时出错！请检查输入数据。", MsgBoxStyle.OkOnly, "桥梁参数有限元3D建模模块")
    End Sub

    ''' <summary>
    ''' Builds four corner points for the end of each of the two members. It then collects the mesh
    ''' nodes of each end face whose face centroids fall within those corners. Each unshared node of
    ''' the second end is tied to an edge or to all four corners of a matching face of the first
    ''' end, through Restrict to Restrict3.
    ''' </summary>
    Public Sub HeBingNodeB(ByVal i As Integer, ByVal j As Integer, ByVal ki As Integer, ByVal kj As Integer, ByRef Ele_Node(,) As Integer, ByRef HeBingYN(,) As Boolean, ByRef XYZ_Ele As XYZ_Element)



        Dim JD(,) As Integer, A() As Single, Sjd(,,) As Single, ANGLE() As Single
        Dim min As Integer, max As Integer, L1 As Boolean, L2 As Boolean, id As Integer, SBX(4) As Integer, ss As Integer
        Dim S_I As List(Of Integer), S_J As List(Of Integer), X As Single, Y As Single, Z As Single, b As Single
        Dim L As Single, kdx As Single, sd1 As Integer, sd2 As Integer, nbb As Integer, mbb As Integer, qbb As Integer, rbb As Integer, a1 As Integer, a2 As Integer, b1 As Integer, b2 As Integer, endStation As Single, zOffset As Single
        Dim x1 As Single, y1 As Single, z1 As Single, m1 As Integer, m2 As Integer, m3 As Integer, m4 As Integer
        '在程序中断的行遇Runtime error时，程序将自动跳转到以行标号或行标签指明的那一行并在那里继续执行
        ReDim JD(1, 1)
        ReDim A(100)
        ReDim Sjd(1, 3, 2)
        ReDim ANGLE(4)
        S_I = New List(Of Integer)
        S_J = New List(Of Integer)
        On Error GoTo 1000

        ' Row 0 of JD is (i, j) and row 1 is (ki, kj). Sjd(member, corner, axis) uses the same
        ' member index.
        JD(0, 0) = i
        JD(0, 1) = j
        JD(1, 0) = ki
        JD(1, 1) = kj
        For jd1 = 0 To 1
            For jd2 = 0 To 1
                ' Each member end gets four corner points. Rows 0 and 1 lie at +L and -L at the
                ' first position, and rows 2 and 3 at the second. The position comes from column
                ' end+1, then end+5 (2 and 6 for end 1). zOffset is the offset of the stored Z from
                ' LiMianZuoBiao_Z at that position, and it is added back to each corner.
                endStation = SXZ(JD(jd1, 0), 4 * jd2 + JD(jd1, 1) + 1)
                zOffset = SXZ(JD(jd1, 0), 4 * jd2 + JD(jd1, 1) + 3) - LiMianZuoBiao_Z(endStation)

                ' The section drawn comes from JEOR column 3 for the first position and column 4
                ' for the second.
                Call drawHDM(0, JEOR(JD(jd1, 0), jd2 + 3), 0)
                ' L is half the value JieMianKuanDuL returns. The corners are offset by +L and -L
                ' through XYZLXKJZBPYJS.
                L = 0.5 * JieMianKuanDuL(1, b)
                Call XYZLXKJZBPYJS(endStation, L, X, Y, Z, b)

                Sjd(jd1, 2 * jd2, 0) = X
                Sjd(jd1, 2 * jd2, 1) = Y
                Sjd(jd1, 2 * jd2, 2) = Z + zOffset
                Call XYZLXKJZBPYJS(endStation, -L, X, Y, Z, b)
                Sjd(jd1, 2 * jd2 + 1, 0) = X
                Sjd(jd1, 2 * jd2 + 1, 1) = Y
                Sjd(jd1, 2 * jd2 + 1, 2) = Z + zOffset
            Next
        Next

        ' Both ends are flagged before any geometry test, so they stay flagged even if no node is
        ' linked.
        HeBingYN(i, j) = True
        HeBingYN(ki, kj) = True

        ' Each area uses corners 0, 1 and 2 only, taken at the member's two positions.
        A(0) = TriangleArea3D(Sjd(0, 0, 0), Sjd(0, 0, 1), Sjd(0, 0, 2), Sjd(0, 1, 0), Sjd(0, 1, 1), Sjd(0, 1, 2), Sjd(0, 2, 0), Sjd(0, 2, 1), Sjd(0, 2, 2))
        A(1) = TriangleArea3D(Sjd(1, 0, 0), Sjd(1, 0, 1), Sjd(1, 0, 2), Sjd(1, 1, 0), Sjd(1, 1, 1), Sjd(1, 1, 2), Sjd(1, 2, 0), Sjd(1, 2, 1), Sjd(1, 2, 2))

        ' min ends up indexing the member whose triangle area is larger, with member 1 on a tie.
        ' max is always the other index, 1 - min.
        If A(0) > A(1) Then
            min = 0
        Else
            min = 1
        End If

        max = 1 - min

        S_I.Clear()
        ' Solid groups are searched before shell groups. A label containing "非桥面系" is numbered
        ' after JED, so JED is subtracted before comparing with the element number. A label
        ' matching in both lists resolves to the solid group.
        For ss = 0 To XYZ_Ele.SolidGN
            If InStr(XYZ_Ele.SolidGroupS(ss), "非桥面系") > 0 Then
                id = JED
            Else
                id = 0
            End If
            ' str_int takes the number that appears between "第" and "号" in the group label.
            sd1 = str_int(XYZ_Ele.SolidGroupS(ss), "第", "号")
            If sd1 = JD(min, 0) - id Then
                L1 = True
                ' The jump keeps ss at the matched solid group index for the block at label 5.
                GoTo 5
            End If
        Next
        ' Reached only when no solid group matched. L1 is still False here, so the shell branch is
        ' taken even if no shell group matches either.
        For ss = 0 To XYZ_Ele.ShellGN
            If InStr(XYZ_Ele.ShellGroupS(ss), "非桥面系") > 0 Then
                id = JED
            Else
                id = 0
            End If
            sd1 = str_int(XYZ_Ele.ShellGroupS(ss), "第", "号")
            If sd1 = JD(min, 0) - id Then
                L1 = False
                Exit For
            End If
        Next

5:
        If L1 = True Then
            ' mbb and nbb hold the element range of the group. They and qbb/rbb must keep these
            ' values, because the internal merge pass below scans this same range.
            sd1 = LeiJi0(ss, XYZ_Ele.SolidGroup)
            mbb = sd1 + 1
            nbb = sd1 + XYZ_Ele.SolidGroup(ss)
            ' End 1 tests faces 4 and 5 and end 2 tests faces 6 and 7. SETSBX turns each face
            ' number into four SolidN8 column positions in SBX(0..3).
            If JD(min, 1) = 1 Then
                qbb = 4
                rbb = 5
            Else
                qbb = 6
                rbb = 7
            End If
            For js = mbb To nbb
                For jds = qbb To rbb
                    Call SETSBX(jds, SBX)
                    X = 0
                    Y = 0
                    Z = 0
                    For js1 = 0 To 3
                        X = X + XYZ_Ele.X(XYZ_Ele.SolidN8(js, SBX(js1)))
                        Y = Y + XYZ_Ele.Y(XYZ_Ele.SolidN8(js, SBX(js1)))
                        Z = Z + XYZ_Ele.Z(XYZ_Ele.SolidN8(js, SBX(js1)))
                    Next
                    X = X / 4
                    Y = Y / 4
                    Z = Z / 4
                    ' A face counts as lying on the end when its centroid falls in triangle 0-1-2
                    ' or triangle 1-2-3 of the corner points.
                    If TriQUYU3D(X, Y, Z, Sjd(min, 0, 0), Sjd(min, 0, 1), Sjd(min, 0, 2), Sjd(min, 1, 0), Sjd(min, 1, 1), Sjd(min, 1, 2), Sjd(min, 2, 0), Sjd(min, 2, 1), Sjd(min, 2, 2)) = True Or TriQUYU3D(X, Y, Z, Sjd(min, 2, 0), Sjd(min, 2, 1), Sjd(min, 2, 2), Sjd(min, 1, 0), Sjd(min, 1, 1), Sjd(min, 1, 2), Sjd(min, 3, 0), Sjd(min, 3, 1), Sjd(min, 3, 2)) = True Then
                        For k = 0 To 3
                            ' This scan keeps S_I free of duplicates. A node shared by two
                            ' matching faces is added once.
                            For k1 = 0 To S_I.Count - 1
                                If XYZ_Ele.SolidN8(js, SBX(k)) = S_I.Item(k1) Then
                                    GoTo 10
                                End If
                            Next
                            S_I.Add(XYZ_Ele.SolidN8(js, SBX(k)))
10:
                        Next
                    End If
                Next
            Next
        Else
            ' Shell elements have one face each, ShellN4 columns 1 to 4, so there is no
            ' face-number loop.
            sd1 = LeiJi0(ss, XYZ_Ele.ShellGroup)
            mbb = sd1 + 1
            nbb = sd1 + XYZ_Ele.ShellGroup(ss)
            For js = mbb To nbb
                X = 0
                Y = 0
                Z = 0
                For js1 = 1 To 4
                    X = X + XYZ_Ele.X(XYZ_Ele.ShellN4(js, js1))
                    Y = Y + XYZ_Ele.Y(XYZ_Ele.ShellN4(js, js1))
                    Z = Z + XYZ_Ele.Z(XYZ_Ele.ShellN4(js, js1))
                Next
                X = X / 4
                Y = Y / 4
                Z = Z / 4

                If TriQUYU3D(X, Y, Z, Sjd(min, 0, 0), Sjd(min, 0, 1), Sjd(min, 0, 2), Sjd(min, 1, 0), Sjd(min, 1, 1), Sjd(min, 1, 2), Sjd(min, 2, 0), Sjd(min, 2, 1), Sjd(min, 2, 2)) = True Or TriQUYU3D(X, Y, Z, Sjd(min, 2, 0), Sjd(min, 2, 1), Sjd(min, 2, 2), Sjd(min, 1, 0), Sjd(min, 1, 1), Sjd(min, 1, 2), Sjd(min, 3, 0), Sjd(min, 3, 1), Sjd(min, 3, 2)) = True Then
                    For k = 1 To 4
                        For k1 = 0 To S_I.Count - 1
                            If XYZ_Ele.ShellN4(js, k) = S_I.Item(k1) Then
                                GoTo 100
                            End If
                        Next
                        S_I.Add(XYZ_Ele.ShellN4(js, k))
100:
                    Next
                End If
            Next
        End If


        ' Same group lookup as above, now for the max member. Its result goes into L2 and ss.
        For ss = 0 To XYZ_Ele.SolidGN
            If InStr(XYZ_Ele.SolidGroupS(ss), "非桥面系") > 0 Then
                id = JED
            Else
                id = 0
            End If
            sd1 = str_int(XYZ_Ele.SolidGroupS(ss), "第", "号")
            If sd1 = JD(max, 0) - id Then
                L2 = True
                GoTo 50
            End If
        Next
        For ss = 0 To XYZ_Ele.ShellGN
            If InStr(XYZ_Ele.ShellGroupS(ss), "非桥面系") > 0 Then
                id = JED
            Else
                id = 0
            End If
            sd1 = str_int(XYZ_Ele.ShellGroupS(ss), "第", "号")
            If sd1 = JD(max, 0) - id Then
                L2 = False
                Exit For
            End If
        Next
50:
        ' S_J takes only nodes not already in S_I. A node lying on both end faces is left out of
        ' S_J, so only the unshared nodes of the max end get linked below.
        S_J.Clear()
        If L2 = True Then
            sd1 = LeiJi0(ss, XYZ_Ele.SolidGroup)

            ' a1/a2 and b1/b2 are used here instead of mbb/nbb/qbb/rbb, which must still describe
            ' the min member in the pass below.
            a1 = sd1 + 1
            a2 = sd1 + XYZ_Ele.SolidGroup(ss)
            If JD(max, 1) = 1 Then
                b1 = 4
                b2 = 5
            Else
                b1 = 6
                b2 = 7
            End If
            For js = a1 To a2
                For jds = b1 To b2
                    Call SETSBX(jds, SBX)
                    X = 0
                    Y = 0
                    Z = 0
                    For js1 = 0 To 3
                        X = X + XYZ_Ele.X(XYZ_Ele.SolidN8(js, SBX(js1)))
                        Y = Y + XYZ_Ele.Y(XYZ_Ele.SolidN8(js, SBX(js1)))
                        Z = Z + XYZ_Ele.Z(XYZ_Ele.SolidN8(js, SBX(js1)))
                    Next
                    X = X / 4
                    Y = Y / 4
                    Z = Z / 4
                    If TriQUYU3D(X, Y, Z, Sjd(max, 0, 0), Sjd(max, 0, 1), Sjd(max, 0, 2), Sjd(max, 1, 0), Sjd(max, 1, 1), Sjd(max, 1, 2), Sjd(max, 2, 0), Sjd(max, 2, 1), Sjd(max, 2, 2)) = True Or TriQUYU3D(X, Y, Z, Sjd(max, 2, 0), Sjd(max, 2, 1), Sjd(max, 2, 2), Sjd(max, 1, 0), Sjd(max, 1, 1), Sjd(max, 1, 2), Sjd(max, 3, 0), Sjd(max, 3, 1), Sjd(max, 3, 2)) = True Then
                        For k = 0 To 3
                            ' A node already in S_I is skipped before the duplicate check against
                            ' S_J.
                            For k1 = 0 To S_I.Count - 1
                                If XYZ_Ele.SolidN8(js, SBX(k)) = S_I.Item(k1) Then
                                    GoTo 20
                                End If
                            Next
                            For k1 = 0 To S_J.Count - 1
                                If XYZ_Ele.SolidN8(js, SBX(k)) = S_J.Item(k1) Then
                                    GoTo 20
                                End If
                            Next
                            S_J.Add(XYZ_Ele.SolidN8(js, SBX(k)))
20:
                        Next
                    End If
                Next
            Next
        Else
            ' Shell variant of the same collection, with the same S_I and S_J exclusions.
            sd1 = LeiJi0(ss, XYZ_Ele.ShellGroup)
            a1 = sd1 + 1
            a2 = sd1 + XYZ_Ele.ShellGroup(ss)
            For js = a1 To a2
                X = 0
                Y = 0
                Z = 0
                For js1 = 1 To 4
                    X = X + XYZ_Ele.X(XYZ_Ele.ShellN4(js, js1))
                    Y = Y + XYZ_Ele.Y(XYZ_Ele.ShellN4(js, js1))
                    Z = Z + XYZ_Ele.Z(XYZ_Ele.ShellN4(js, js1))
                Next
                X = X / 4
                Y = Y / 4
                Z = Z / 4

                If TriQUYU3D(X, Y, Z, Sjd(max, 0, 0), Sjd(max, 0, 1), Sjd(max, 0, 2), Sjd(max, 1, 0), Sjd(max, 1, 1), Sjd(max, 1, 2), Sjd(max, 2, 0), Sjd(max, 2, 1), Sjd(max, 2, 2)) = True Or TriQUYU3D(X, Y, Z, Sjd(max, 2, 0), Sjd(max, 2, 1), Sjd(max, 2, 2), Sjd(max, 1, 0), Sjd(max, 1, 1), Sjd(max, 1, 2), Sjd(max, 3, 0), Sjd(max, 3, 1), Sjd(max, 3, 2)) = True Then
                    For k = 1 To 4
                        For k1 = 0 To S_I.Count - 1
                            If XYZ_Ele.ShellN4(js, k) = S_I.Item(k1) Then
                                GoTo 200
                            End If
                        Next
                        For k1 = 0 To S_J.Count - 1
                            If XYZ_Ele.ShellN4(js, k) = S_J.Item(k1) Then
                                GoTo 200
                            End If
                        Next
                        S_J.Add(XYZ_Ele.ShellN4(js, k))
200:
                    Next
                End If
            Next
        End If


        '内部节点合并

        If L1 = True Then
            ' Internal node linking: each S_J node is tested against every end face of the min
            ' member again. The choice of solid or shell branch follows L1, the min member's type.
            For k = 0 To S_J.Count - 1
                For js = mbb To nbb
                    For jds = qbb To rbb
                        Call SETSBX(jds, SBX)
                        X = 0
                        Y = 0
                        Z = 0
                        For js1 = 0 To 3
                            X = X + XYZ_Ele.X(XYZ_Ele.SolidN8(js, SBX(js1)))
                            Y = Y + XYZ_Ele.Y(XYZ_Ele.SolidN8(js, SBX(js1)))
                            Z = Z + XYZ_Ele.Z(XYZ_Ele.SolidN8(js, SBX(js1)))
                        Next
                        X = X / 4
                        Y = Y / 4
                        Z = Z / 4
                        ' The face must still lie on the min end's corner triangles before the
                        ' node is tested against it.
                        If TriQUYU3D(X, Y, Z, Sjd(min, 0, 0), Sjd(min, 0, 1), Sjd(min, 0, 2), Sjd(min, 1, 0), Sjd(min, 1, 1), Sjd(min, 1, 2), Sjd(min, 2, 0), Sjd(min, 2, 1), Sjd(min, 2, 2)) = True Or TriQUYU3D(X, Y, Z, Sjd(min, 2, 0), Sjd(min, 2, 1), Sjd(min, 2, 2), Sjd(min, 1, 0), Sjd(min, 1, 1), Sjd(min, 1, 2), Sjd(min, 3, 0), Sjd(min, 3, 1), Sjd(min, 3, 2)) = True Then
                            x1 = XYZ_Ele.X(S_J.Item(k))
                            y1 = XYZ_Ele.Y(S_J.Item(k))
                            z1 = XYZ_Ele.Z(S_J.Item(k))
                            m1 = XYZ_Ele.SolidN8(js, SBX(0))
                            m2 = XYZ_Ele.SolidN8(js, SBX(1))
                            m3 = XYZ_Ele.SolidN8(js, SBX(2))
                            m4 = XYZ_Ele.SolidN8(js, SBX(3))
                            ' QUYUS3DS receives the node coordinates and the face's four node
                            ' numbers. Only when it returns True is the node tied to this face.
                            If QUYUS3DS(x1, y1, z1, m1, m2, m3, m4, XYZ_Ele) Then

                                ' ANGLE is reused here to hold the distances from the node to the
                                ' four face corners.
                                For k1 = 0 To 3
                                    ANGLE(k1) = Distance3D(XYZ_Ele.X(S_J.Item(k)), XYZ_Ele.Y(S_J.Item(k)), XYZ_Ele.Z(S_J.Item(k)), XYZ_Ele.X(XYZ_Ele.SolidN8(js, SBX(k1))), XYZ_Ele.Y(XYZ_Ele.SolidN8(js, SBX(k1))), XYZ_Ele.Z(XYZ_Ele.SolidN8(js, SBX(k1))))
                                Next
                                ' sd1 trails k1 by one corner, so the edges checked are (3,0),
                                ' (0,1), (1,2) and (2,3).
                                sd1 = 3
                                For k1 = 0 To 3
                                    kdx = Distance3D(XYZ_Ele.X(XYZ_Ele.SolidN8(js, SBX(sd1))), XYZ_Ele.Y(XYZ_Ele.SolidN8(js, SBX(sd1))), XYZ_Ele.Z(XYZ_Ele.SolidN8(js, SBX(sd1))), XYZ_Ele.X(XYZ_Ele.SolidN8(js, SBX(k1))), XYZ_Ele.Y(XYZ_Ele.SolidN8(js, SBX(k1))), XYZ_Ele.Z(XYZ_Ele.SolidN8(js, SBX(k1))))
                                    ' The node lies on an edge when the edge length equals the sum
                                    ' of its distances to the two ends, within WUCHA100. Example:
                                    ' edge length 2, distances 1.2 and 0.8 give 2 - 1.2 - 0.8 = 0,
                                    ' so the node is tied to that edge.
                                    If Math.Abs(kdx - ANGLE(sd1) - ANGLE(k1)) < WUCHA100 Then
                                        ' Restrict = 0 means not yet linked. The first link found
                                        ' for a node is kept, and later faces cannot overwrite it.
                                        If XYZ_Ele.Restrict(S_J.Item(k)) = 0 Then
                                            XYZ_Ele.Restrict(S_J.Item(k)) = XYZ_Ele.SolidN8(js, SBX(sd1))
                                            XYZ_Ele.Restrict1(S_J.Item(k)) = XYZ_Ele.SolidN8(js, SBX(k1))
                                        End If
                                        GoTo 30
                                    End If
                                    sd1 = k1
                                Next
                                ' No edge matched, so the node is tied to all four corners of the
                                ' face in SBX order.
                                If XYZ_Ele.Restrict(S_J.Item(k)) = 0 Then
                                    XYZ_Ele.Restrict(S_J.Item(k)) = XYZ_Ele.SolidN8(js, SBX(0))
                                    XYZ_Ele.Restrict1(S_J.Item(k)) = XYZ_Ele.SolidN8(js, SBX(1))
                                    XYZ_Ele.Restrict2(S_J.Item(k)) = XYZ_Ele.SolidN8(js, SBX(2))
                                    XYZ_Ele.Restrict3(S_J.Item(k)) = XYZ_Ele.SolidN8(js, SBX(3))
                                End If
                                ' GoTo 30 and this Exit For both leave only this element's face
                                ' loop. Later elements are still scanned for the same node, and
                                ' the Restrict guard keeps the first link.
                                Exit For
                            End If
                        End If
                    Next
30:
                Next
            Next

        Else
            ' Shell variant. mbb and nbb come from the shell branch of the min lookup.
            For k = 0 To S_J.Count - 1
                For js = mbb To nbb
                    X = 0
                    Y = 0
                    Z = 0
                    For js1 = 1 To 4
                        X = X + XYZ_Ele.X(XYZ_Ele.ShellN4(js, js1))
                        Y = Y + XYZ_Ele.Y(XYZ_Ele.ShellN4(js, js1))
                        Z = Z + XYZ_Ele.Z(XYZ_Ele.ShellN4(js, js1))
                    Next
                    X = X / 4
                    Y = Y / 4
                    Z = Z / 4

                    If TriQUYU3D(X, Y, Z, Sjd(min, 0, 0), Sjd(min, 0, 1), Sjd(min, 0, 2), Sjd(min, 1, 0), Sjd(min, 1, 1), Sjd(min, 1, 2), Sjd(min, 2, 0), Sjd(min, 2, 1), Sjd(min, 2, 2)) = True Or TriQUYU3D(X, Y, Z, Sjd(min, 2, 0), Sjd(min, 2, 1), Sjd(min, 2, 2), Sjd(min, 1, 0), Sjd(min, 1, 1), Sjd(min, 1, 2), Sjd(min, 3, 0), Sjd(min, 3, 1), Sjd(min, 3, 2)) = True Then
                        x1 = XYZ_Ele.X(S_J.Item(k))
                        y1 = XYZ_Ele.Y(S_J.Item(k))
                        z1 = XYZ_Ele.Z(S_J.Item(k))
                        m1 = XYZ_Ele.ShellN4(js, 1)
                        m2 = XYZ_Ele.ShellN4(js, 2)
                        m3 = XYZ_Ele.ShellN4(js, 3)
                        m4 = XYZ_Ele.ShellN4(js, 4)
                        If QUYUS3DS(x1, y1, z1, m1, m2, m3, m4, XYZ_Ele) Then

                            For k1 = 1 To 4
                                ANGLE(k1) = Distance3D(XYZ_Ele.X(S_J.Item(k)), XYZ_Ele.Y(S_J.Item(k)), XYZ_Ele.Z(S_J.Item(k)), XYZ_Ele.X(XYZ_Ele.ShellN4(js, k1)), XYZ_Ele.Y(XYZ_Ele.ShellN4(js, k1)), XYZ_Ele.Z(XYZ_Ele.ShellN4(js, k1)))
                            Next
                            ' Corner indices run 1 to 4 here, so the edges checked are (4,1),
                            ' (1,2), (2,3) and (3,4). ANGLE(4) fits because ANGLE was sized to 4.
                            sd1 = 4
                            For k1 = 1 To 4
                                kdx = Distance3D(XYZ_Ele.X(XYZ_Ele.ShellN4(js, sd1)), XYZ_Ele.Y(XYZ_Ele.ShellN4(js, sd1)), XYZ_Ele.Z(XYZ_Ele.ShellN4(js, sd1)), XYZ_Ele.X(XYZ_Ele.ShellN4(js, k1)), XYZ_Ele.Y(XYZ_Ele.ShellN4(js, k1)), XYZ_Ele.Z(XYZ_Ele.ShellN4(js, k1)))
                                If Math.Abs(kdx - ANGLE(sd1) - ANGLE(k1)) < WUCHA100 Then
                                    If XYZ_Ele.Restrict(S_J.Item(k)) = 0 Then
                                        XYZ_Ele.Restrict(S_J.Item(k)) = XYZ_Ele.ShellN4(js, sd1)
                                        XYZ_Ele.Restrict1(S_J.Item(k)) = XYZ_Ele.ShellN4(js, k1)
                                    End If
                                    GoTo 300
                                End If
                                sd1 = k1
                            Next
                            If XYZ_Ele.Restrict(S_J.Item(k)) = 0 Then
                                XYZ_Ele.Restrict(S_J.Item(k)) = XYZ_Ele.ShellN4(js, 4)
                                XYZ_Ele.Restrict1(S_J.Item(k)) = XYZ_Ele.ShellN4(js, 1)
                                XYZ_Ele.Restrict2(S_J.Item(k)) = XYZ_Ele.ShellN4(js, 2)
                                XYZ_Ele.Restrict3(S_J.Item(k)) = XYZ_Ele.ShellN4(js, 3)
                            End If
                            ' Unlike the solid branch, GoTo 300 and this Exit For both move
                            ' straight to the next S_J node.
                            Exit For
                        End If
                    End If
                Next
300:
            Next
        End If
        Exit Sub

1000:
        ' Same report-only handler as HeBingNode, and flags set before the error stay.
        MsgBox("单元节点合并时出错！请检查输入数据。", MsgBoxStyle.OkOnly, "桥梁参数有限元3D建模模块")
    End Sub

    ''' <summary>
    ''' Repeats until a full scan finds no two nodes closer than WUCHA100. Each close pair is passed
    ''' to DellNode with the higher index first.
    ''' </summary>
    Public Sub HeBingNodeZ(ByRef XYZ_Ele As XYZ_Element)
        '同位节点合并

        Dim L As Single, I As Integer, j As Integer, MHL As Integer
        On Error GoTo 1000
        ' MHL is the row the scan restarts from. Earlier rows were already compared with every
        ' later row and found no match, so they are not scanned again.
        MHL = 1
100:
        ' XYZ_Ele.Node is read again each time the scan restarts, after DellNode has run.
        For I = MHL To XYZ_Ele.Node
            For j = I + 1 To XYZ_Ele.Node
                L = Distance3D(XYZ_Ele.X(I), XYZ_Ele.Y(I), XYZ_Ele.Z(I), XYZ_Ele.X(j), _
                    XYZ_Ele.Y(j), XYZ_Ele.Z(j))
                If L < WUCHA100 Then

                    Call DellNode(j, I, XYZ_Ele)
                    MHL = I
                    GoTo 100
                End If
            Next
        Next

        Exit Sub
1000:
        ' Any error ends the merge and only shows a message.
        MsgBox("'同位节点合并时出错！请检查输入数据。", MsgBoxStyle.OkOnly, "桥梁参数有限元3D建模模块")
    End Sub

    ''' <summary>
    ''' Adds 1 to the counter in k0(0), then subtracts 1 from every entry k through kN + the new
    ''' k0(0). Example: k = 3, kN = 5, k0(0) = 0 gives k0(0) = 1 and entries 3 to 6 each lowered by
    ''' 1.
    ''' </summary>
    Public Sub TZBH(ByVal k As Integer, ByVal kN As Integer, ByRef k0() As Integer)

        k0(0) = k0(0) + 1
        For k1 = k To kN + k0(0)
            k0(k1) = k0(k1) - 1
        Next k1

    End Sub

    ''' <summary>
    ''' Lowers column 1 of Ele_Node by k0 for each element after kD, up to JED + FJED. A shift of
    ''' zero returns at once.
    ''' </summary>
    Public Sub Ele_NodeTL(ByVal kD As Integer, ByVal k0 As Integer, ByRef Ele_Node(,) As Integer)
        If k0 = 0 Then Exit Sub
        For JS = kD + 1 To JED + FJED
            Ele_Node(JS, 1) = Ele_Node(JS, 1) - k0
        Next
    End Sub


End Module
