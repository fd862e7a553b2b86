' Holds the data structures and two geometry routines used when building a 3D bridge
' finite-element model from line drawings. RestrictNode takes a node that lies on a given element
' end and checks it against the faces of the matching solid group, or else the matching shell
' group. It then either merges the node into a coinciding corner or records in
' XYZ_Ele.Restrict..Restrict3 the corner nodes it must follow. CHANGEDXF2M turns the segments of a
' drawn cross-section into ordered turning points, optionally split into zones along the first
' coordinate. It writes those points into the shared SSC table, where row 1 holds x, row 2 holds y
' and row 3 holds a flag. JVS keeps the point count of each section and JBV0 the total, so both
' must stay in step with SSC after every call.
Partial Module mainprog3D
    ''' <summary>
    ''' Load-position record; its array fields start as Nothing and must be ReDimmed by whoever
    ''' fills them.
    ''' </summary>
    Structure LoadPosition '荷载作用位置
        Dim HZGKZS As Integer         '('作用于杆上
        Dim JZZLS() As Integer     '杆上荷载数
        Dim JZLCS(,) As Single     '杆上荷载离起点距离
        Dim QCHZS() As Integer         '起重荷载数
        Dim QCHZCS(,) As Single        '起重荷载作用节点号
        Dim QCHZZZ(,) As Single        '起重荷载作用节点力
    End Structure
    ''' <summary>
    ''' Route-geometry parameters; every array field is unsized here, so a filler must ReDim it
    ''' before indexing.
    ''' </summary>
    Structure LuXianJiHeCanShu
        ''' <summary>
        ''' 道心线个数
        ''' </summary>
        Public dxdzs As Integer
        ''' <summary>
        ''' 每条道心线的x值
        ''' </summary>
        Public xzh() As Single
        ''' <summary>
        ''' 道心线里程
        ''' </summary>
        Public zgc() As Single
        ''' <summary>
        ''' 道心线的弯道系数
        ''' </summary>
        Public rbj() As Single
        ''' <summary>
        ''' 节点总数
        ''' </summary>
        Public jdzs As Integer
        Public x() As Single
        Public y() As Single
        Public R() As Single
        ''' <summary>
        '''  起始角
        ''' </summary>
        Public A1() As Single
        ''' <summary>
        ''' 圆心角
        ''' </summary>
        Public A2() As Single
        ''' <summary>
        ''' 分段个数
        ''' </summary>
        Public fdzs As Integer
        ''' <summary>
        ''' 分段起点号
        ''' </summary>
        Public jj() As Single
        ''' <summary>
        ''' 分段的竖曲线凸点标高
        ''' </summary>
        Public zh() As Single
        ''' <summary>
        ''' 分段的竖曲线圆心坐标
        ''' </summary>
        Public zb(,) As Single
    End Structure
    ''' <summary>
    ''' Holds only scalar Single fields, so assigning one Beam_Element to another copies all values.
    ''' </summary>
    Structure Beam_Element  '输入的主梁单元结构
        Dim E As Single
        Dim SE As Single
        Dim D As Single
        Dim PR As Single
        Dim TE As Single
        Dim H As Single
        Dim Y As Single
        Dim W As Single
        Dim Wb As Single
        Dim X As Single
        Dim Xb As Single
        Dim A As Single
        Dim Jx As Single
        Dim Jy As Single
        Dim J0 As Single


    End Structure
    ''' <summary>
    ''' Its two 2D arrays start as Nothing; the count fields are not tied to their sizes by any code
    ''' shown here.
    ''' </summary>
    Structure Node_Force  '节点荷载（集中力）
        Dim HZGKZS As Integer
        Dim JZLZS As Integer
        Dim JZLCSI(,) As Integer
        Dim QCLSZS As Integer
        Dim QCHZCSI(,) As Integer
    End Structure
    '存放参数对象
    Public Class CDSBX
        ''' <summary>
        ''' Each list is created with the object, so a new CDSBX has empty, non-Nothing lists that
        ''' callers can Add to directly.
        ''' </summary>
        Public JMJJ As New List(Of Single)
        Public JMDS As New List(Of Integer) '截面顶数
        Public JMBH As New List(Of Integer) '截面的截面号，根据该号和桥梁位置参数调用相应的XDATA参数，从而取得线路里程和minz的数据。进而计算出差值
        Public JMWG As New List(Of Integer) 'W个截面，对应的坐标
        Public X1 As New List(Of Single)
        Public Y1 As New List(Of Single)
        Public X2 As New List(Of Single)
        Public Y2 As New List(Of Single)
        Public X3 As New List(Of Single)
        Public Y3 As New List(Of Single)
        Public X4 As New List(Of Single)
        Public Y4 As New List(Of Single)
    End Class
    ''' <summary>
    ''' Returns True only when Node coincides with an element corner and has been merged into it via
    ''' DellNode, or when an error occurs. Otherwise it returns False and may have filled
    ''' Restrict/Restrict1 (node on an edge) or Restrict..Restrict3 (node inside a face) with the
    ''' corner nodes that govern it.
    ''' </summary>
    Public Function RestrictNode(SIDEFACE As Boolean, ByVal Node As Integer, ByVal NE As Integer, ByVal ij As Integer, ByRef Ele_Node(,) As Integer, ByRef XYZ_Ele As XYZ_Element) As Boolean
        '节点Node在单元NE上，NE是ij位置上的第NE号单元
        '检查该点是否处于共面或共边上，如共边上，则锁定，仅输入Node或是Restrict(Node)=0
        '或是更新Node为共边上的I或J节点号，Restrict(Node)=I号或J号
        '如果是锁定，函数值为TRUE，不锁定为FALSE
        '注意：此函数处理有问题，DIST值大于一定值，并不代表与共边的I节点不共面，尤其是板结构。
        Dim CA, I1, JJ, IJK, NELB, NS, NSEND, I, J, K, NGV, L, II, PD As Integer
        Dim SBX(3) As Integer
        Dim DIST(3) As Single
        Dim DIS As Single
        '输入参数     节点号      单元ij第号位置
        On Error GoTo 1000
        ' Every path that finds no coinciding corner returns this False.
        RestrictNode = False
        '标记：该点   不考虑约束节点
        If SIDEFACE Then

        Else
            ' Unless a side face is being checked, nothing is done when node restraint is switched
            ' off or Node already has a restraint.
            If JDYSYN = False Then Exit Function
            If XYZ_Ele.Restrict(Node) > 0 Then Exit Function
        End If
        ' Finds the solid group whose number parsed from its name matches NE.
        For I1 = 0 To XYZ_Ele.SolidGN
            ' Names of groups marked as non-deck are numbered after the deck groups, so JED is
            ' subtracted before comparing with NE.
            If InStr(XYZ_Ele.SolidGroupS(I1), "非桥面系") > 0 Then
                II = JED
            Else
                II = 0
            End If
            ' NSEND is reused here as the group number taken from between "第" and "号".
            NSEND = str_int(XYZ_Ele.SolidGroupS(I1), "第", "号")
            If NSEND = NE - II Then
                ' CA is the offset that LeiJi0 gives for this group, so the group's elements are
                ' numbered CA+1 to CA+SolidGroup(I1).
                CA = LeiJi0(I1, XYZ_Ele.SolidGroup)
                ' Integer receiving a division rounds to nearest; e.g. 12 elements over an
                ' Ele_Node(NE,2) of 4 gives 3 elements in each end layer.
                NELB = XYZ_Ele.SolidGroup(I1) / Ele_Node(NE, 2)
                ' A zero in the ninth connectivity column of the group's first element marks it as
                ' a tetrahedron.
                If XYZ_Ele.SolidN8(CA + 1, 8) = 0 Then '四面体单元
                    PD = 7
                    'PD=7代表四面体单元
                Else
                    PD = 11
                End If
                ' Side faces scan the whole group (face codes 4–11 for bricks, 12–15 for
                ' tetrahedra). End faces scan only the first NELB elements with face 1 when ij=1,
                ' or the last NELB with face 2.
                If SIDEFACE Then
                    NS = CA + 1
                    NSEND = CA + XYZ_Ele.SolidGroup(I1)
                    If PD = 11 Then
                        IJK = 4
                        JJ = 11
                    Else
                        IJK = 12
                        JJ = 15
                    End If
                Else
                    If ij = 1 Then
                        NS = CA + 1
                        NSEND = CA + NELB
                        IJK = 1
                        JJ = 1
                    Else
                        NSEND = CA + XYZ_Ele.SolidGroup(I1)
                        NS = NSEND - NELB + 1
                        IJK = 2
                        JJ = 2
                    End If
                End If
                For I = NS To NSEND
                    For J = IJK To JJ
                        ' SETSBX fills SBX with the four local corner indices of face J, used to
                        ' index SolidN8 columns.
                        SETSBX(J, SBX)
                        ' Only a face that QUYUS3DS accepts for the node's coordinates is examined
                        ' further.
                        If QUYUS3DS(XYZ_Ele.X(Node), XYZ_Ele.Y(Node), XYZ_Ele.Z(Node), XYZ_Ele.SolidN8(I, SBX(0)), XYZ_Ele.SolidN8(I, SBX(1)), XYZ_Ele.SolidN8(I, SBX(2)), XYZ_Ele.SolidN8(I, SBX(3)), XYZ_Ele) Then
                            For L = 0 To 3
                                DIST(L) = Distance3D(XYZ_Ele.X(Node), XYZ_Ele.Y(Node), XYZ_Ele.Z(Node),
                                                 XYZ_Ele.X(XYZ_Ele.SolidN8(I, SBX(L))), XYZ_Ele.Y(XYZ_Ele.SolidN8(I, SBX(L))), XYZ_Ele.Z(XYZ_Ele.SolidN8(I, SBX(L))))
                                ' A corner within WUCHA100 of Node absorbs it; Restrict then
                                ' records the surviving corner node.
                                If DIST(L) < WUCHA100 Then
                                    Call DellNode(Node, XYZ_Ele.SolidN8(I, SBX(L)), XYZ_Ele)
                                    RestrictNode = True
                                    XYZ_Ele.Restrict(Node) = XYZ_Ele.SolidN8(I, SBX(L))
                                    Exit Function
                                End If
                            Next
                            '标记Node与I号节点共边
                            NGV = 3
                            ' NGV trails L, so the pairs tested are corners (3,0), (0,1), (1,2),
                            ' (2,3). The node is on an edge when the edge length equals the sum of
                            ' its distances to both ends; e.g. edge 2, distances 1 and 1 gives
                            ' |2-1-1|=0.
                            For L = 0 To 3
                                DIS = Distance3D(XYZ_Ele.X(XYZ_Ele.SolidN8(I, SBX(NGV))), XYZ_Ele.Y(XYZ_Ele.SolidN8(I, SBX(NGV))), XYZ_Ele.Z(XYZ_Ele.SolidN8(I, SBX(NGV))),
                                            XYZ_Ele.X(XYZ_Ele.SolidN8(I, SBX(L))), XYZ_Ele.Y(XYZ_Ele.SolidN8(I, SBX(L))), XYZ_Ele.Z(XYZ_Ele.SolidN8(I, SBX(L))))
                                If Math.Abs(DIS - DIST(NGV) - DIST(L)) < WUCHA100 Then
                                    XYZ_Ele.Restrict(Node) = XYZ_Ele.SolidN8(I, SBX(NGV))
                                    XYZ_Ele.Restrict1(Node) = XYZ_Ele.SolidN8(I, SBX(L))
                                    Exit Function
                                End If
                                NGV = L
                            Next
                            ' No corner or edge matched, so the node lies inside the face and all
                            ' four corners are recorded.
                            XYZ_Ele.Restrict(Node) = XYZ_Ele.SolidN8(I, SBX(0))
                            XYZ_Ele.Restrict1(Node) = XYZ_Ele.SolidN8(I, SBX(1))
                            XYZ_Ele.Restrict2(Node) = XYZ_Ele.SolidN8(I, SBX(2))
                            XYZ_Ele.Restrict3(Node) = XYZ_Ele.SolidN8(I, SBX(3))
                            Exit Function
                        End If
                    Next
                Next
                ' Once the matching solid group is found, shell groups are never searched, even if
                ' no face held the node.
                Exit Function
            End If
        Next
        ' Shells are only reached when no solid group matched NE. Here every element of the group
        ' is tested, with no region pre-check and no face-interior case.
        For I1 = 0 To XYZ_Ele.ShellGN
            If InStr(XYZ_Ele.ShellGroupS(I1), "非桥面系") > 0 Then
                II = JED
            Else
                II = 0
            End If
            NSEND = str_int(XYZ_Ele.ShellGroupS(I1), "第", "号")
            If NSEND = NE - II Then
                CA = LeiJi0(I1, XYZ_Ele.ShellGroup)
                NS = CA + 1
                NSEND = CA + XYZ_Ele.ShellGroup(I1)
                For I = NS To NSEND
                    For K = 0 To 3
                        DIST(K) = Distance3D(XYZ_Ele.X(Node), XYZ_Ele.Y(Node), XYZ_Ele.Z(Node),
                                XYZ_Ele.X(XYZ_Ele.ShellN4(I, K)), XYZ_Ele.Y(XYZ_Ele.ShellN4(I, K)), XYZ_Ele.Z(XYZ_Ele.ShellN4(I, K)))
                        If DIST(K) < WUCHA100 Then
                            Call DellNode(Node, XYZ_Ele.ShellN4(I, K), XYZ_Ele)
                            RestrictNode = True
                            XYZ_Ele.Restrict(Node) = XYZ_Ele.ShellN4(I, K)
                            Exit Function
                        End If
                    Next
                    '标记Node与I号节点共边
                    NGV = 3
                    ' Same edge test as for solids: a node on edge (NGV,K) is tied to those two
                    ' shell corners.
                    For K = 0 To 3
                        DIS = Distance3D(XYZ_Ele.X(XYZ_Ele.ShellN4(I, NGV)), XYZ_Ele.Y(XYZ_Ele.ShellN4(I, NGV)), XYZ_Ele.Z(XYZ_Ele.ShellN4(I, NGV)),
                                         XYZ_Ele.X(XYZ_Ele.ShellN4(I, K)), XYZ_Ele.Y(XYZ_Ele.ShellN4(I, K)), XYZ_Ele.Z(XYZ_Ele.ShellN4(I, K)))
                        If Math.Abs(DIS - DIST(NGV) - DIST(K)) < WUCHA100 Then
                            XYZ_Ele.Restrict(Node) = XYZ_Ele.ShellN4(I, NGV)
                            XYZ_Ele.Restrict1(Node) = XYZ_Ele.ShellN4(I, K)
                            Exit Function
                        End If
                        NGV = K
                    Next
                Next
                Exit Function
            End If
        Next
        ' Without a matching group, nothing is changed and False is returned.
        Exit Function
1000:   RestrictNode = True
        Exit Function
    End Function

    ''' <summary>
    ''' 将线段转换为转折点截面信息
    ''' </summary>
    ''' <param name="dxfsign">数据标记,一直录入1 </param>
    ''' <param name="JMH">截面号</param>
    ''' <param name="XIANSHU">线数</param>
    ''' <param name="JS0"></param>
    ''' <param name="JBV0"></param>
    ''' <param name="JVS"></param>
    ''' <param name="SSC"></param>
    ''' <param name="JiemianTX">截面投影线段</param>
    Public Sub CHANGEDXF2M(ByVal dxfsign As Boolean, ByVal JMH As Integer, ByRef XIANSHU As Integer, ByRef JS0 As Integer, ByRef JBV0 As Integer, ByRef JVS() As Integer, ByRef SSC(,) As Single, ByRef JiemianTX(,) As Single)
        Dim JMFQS, ZJ, I, J, K, L, IJL, II As Integer, LJID(10) As Integer
        Dim JMLS As Integer
        Dim ZNS, ZNSY, ZNSLJ, ZBA, ZBB As Integer
        Dim NG, DM, CC0, DS, DC, MJ As Single
        Dim PR(,,) As Single, lineBuffer(,) As Single, JJH As Integer, LSBBH(100) As Integer
        Dim SSC0(,) As Single
        Dim SBX1(1) As Single
        Dim SBX1Y(1) As Single
        Dim SBX2Y As Single
        Dim JMXSX() As Single, JMZHC() As Single '截面所加线数的值
        ReDim JMXSX(100), JMZHC(100)
        On Error GoTo ERR666
        ' Collinear pieces are merged and then JMFQ supplies the zone count JMFQS, the zone
        ' coordinates JMZHC and the reference segment LSBBH of each zone.
        Call HeBingGongXian2(WUCHA100, XIANSHU, JiemianTX)
        Call JMFQ(JMFQS, LSBBH, JMZHC, JMXSX, XIANSHU, JiemianTX)
100:    For I = 1 To XIANSHU
            For K = 1 To 3 Step 2
                For J = 1 To XIANSHU
                    If Not (I = J) Then
                        For L = 1 To 3 Step 2
                            If Math.Abs(JiemianTX(I, K) - JiemianTX(J, L)) < WUCHA100 And Math.Abs(JiemianTX(I, K + 1) - JiemianTX(J, L + 1)) < WUCHA100 Then
                                GoTo 139
                            End If
                        Next
                    End If
                Next
                '如果不符合条件，减少XIANSHU[所加线数],THEN
                XIANSHU = XIANSHU - 1
                For J = I To XIANSHU
                    For L = 1 To 4
                        JiemianTX(J, L) = JiemianTX(J + 1, L)
                    Next
                Next
                GoTo 100
139:        Next
        Next

        ' With several zones the user may choose zoned import (Yes) or a single whole section (No,
        ' via LINE300).
        If JMFQS > 1 Then
            If MsgBox("当前截面是按" & JMFQS & "区段导入（Y）还是按1个全截面导入（N）？", vbYesNo, "桥梁参数有限元3D建模模块") = vbNo Then
                GoTo LINE300
            End If
            ' Twice the rows leave room for the extra segments created when segments are split at
            ' zone boundaries.
            ReDim lineBuffer(2 * XIANSHU, 4)
            For I = 1 To XIANSHU
                For J = 0 To 4
                    lineBuffer(I, J) = JiemianTX(I, J)
                Next
            Next
10:         For J = 1 To JMFQS - 1
                DM = 0.5 * (JMZHC(J) + JMZHC(J + 1))  '当前分段与下段的界面坐标值
                For I = 1 To XIANSHU
                    If (lineBuffer(I, 1) - DM) * (lineBuffer(I, 3) - DM) < 0! Then
                        NG = lineBuffer(I, 2) + (DM - lineBuffer(I, 1)) / (lineBuffer(I, 3) - lineBuffer(I, 1)) * (lineBuffer(I, 4) - lineBuffer(I, 2))
                        ' After a split, the boundary loop restarts from the first boundary, since
                        ' rows and XIANSHU have changed.
                        If ChaiFenJiemianTX(I, DM, NG, XIANSHU, lineBuffer) Then
                            GoTo 10
                        End If
                    End If
                Next
            Next
            ReDim JiemianTX(XIANSHU, 4)
            For I = 1 To XIANSHU
                For J = 0 To 4
                    JiemianTX(I, J) = lineBuffer(I, J)
                Next
            Next
            ' PR holds at most three distinct zone outlines (indices 0–2), each a list of turning
            ' points with x in slot 0 and y in slot 1.
            ReDim lineBuffer(XIANSHU, 4), PR(2, XIANSHU, 1)
            DM = -100000000.0!
            ' JJH is the index of the last stored outline, so -1 means none yet; ZNSLJ sums the
            ' points of stored outlines.
            JJH = -1 : ZNSLJ = 0
            For J = 1 To JMFQS
                If J < JMFQS Then
                    ' Band upper limit is the boundary midpoint plus 0.001. Since DM is later set
                    ' to NG-0.002, a boundary at 5 gives bands ending at 5.001 and starting at
                    ' 4.999, so split points at exactly 5 fall inside both bands.
                    NG = 0.5 * (JMZHC(J) + JMZHC(J + 1)) + 0.001! '界面高度   上
                Else
                    NG = ABSMAX
                End If
                ZJ = 0
                For I = 1 To XIANSHU
                    ' Only segments with both ends strictly inside the band belong to this zone.
                    If (JiemianTX(I, 1) - DM) * (JiemianTX(I, 1) - NG) < 0! And (JiemianTX(I, 3) - DM) * (JiemianTX(I, 3) - NG) < 0! Then
                        '如果和平面相交，则求交点
                        ZJ = ZJ + 1
                        '如果和平面相交，而且属性未定，则求属性
                        For K = 1 To 4
                            lineBuffer(ZJ, K) = JiemianTX(I, K)
                        Next
                        ' ZNSY remembers where the zone's reference segment landed in the
                        ' compacted buffer, as the start for Line_ZZD.
                        If I = LSBBH(J) Then
                            ZNSY = ZJ
                        End If
                    End If
                Next
                ' Marks which segment ends (columns 1 and 3) are already paired with another end;
                ' each end pairs at most once.
                Dim lineEndJoined(ZJ, 3) As Boolean
                '线拓站登录否
                For I = 1 To ZJ
                    For K = 1 To 3 Step 2
                        If lineEndJoined(I, K) = False Then
                            For II = 1 To ZJ
                                If Not (II = I) Then
                                    For L = 1 To 3 Step 2
                                        If lineEndJoined(II, L) = False Then
                                            If Math.Abs(lineBuffer(I, K) - lineBuffer(II, L)) < WUCHA100 And Math.Abs(lineBuffer(I, K + 1) - lineBuffer(II, L + 1)) < WUCHA100 Then
                                                lineEndJoined(I, K) = True
                                                lineEndJoined(II, L) = True
                                                GoTo 149
                                            End If
                                        End If
                                    Next
                                End If
                            Next
149:                    End If
                    Next
                Next
                ' Open ends left after pairing are closed by a new segment to the nearest other
                ' open end, appended after the ZJ copied segments.
                ZNS = ZJ
                For I = 1 To ZJ
                    For K = 1 To 3 Step 2
                        If lineEndJoined(I, K) = False Then
                            DS = ABSMAX
                            For II = 1 To ZJ
                                If Not (II = I) Then
                                    For L = 1 To 3 Step 2
                                        If lineEndJoined(II, L) = False Then
                                            DC = Distance2D(lineBuffer(I, K), lineBuffer(I, K + 1), lineBuffer(II, L), lineBuffer(II, L + 1))
                                            If DS > DC Then
                                                DS = DC
                                                ZBA = II
                                                ZBB = L
                                            End If
                                        End If
                                    Next
                                End If
                            Next
                            ' Ends farther than 999 apart, or with no open partner, stay open.
                            If DS < 999.0# Then
                                ZNS = ZNS + 1
                                lineBuffer(ZNS, 1) = lineBuffer(I, K)
                                lineBuffer(ZNS, 2) = lineBuffer(I, K + 1)
                                lineBuffer(ZNS, 3) = lineBuffer(ZBA, ZBB)
                                lineBuffer(ZNS, 4) = lineBuffer(ZBA, ZBB + 1)
                                lineEndJoined(I, K) = True
                                lineEndJoined(ZBA, ZBB) = True
                            End If
                        End If
                    Next
                Next
                ' Line_ZZD orders the zone's segments into turning points in SBX1/SBX1Y; a failure
                ' ends with the error message.
                If Not (Line_ZZD(JMH, ZNS, ZNSY, lineBuffer, SBX1, SBX1Y)) Then GoTo ERR666
                ' A zone whose turning points match an already stored outline in count and every
                ' coordinate is not stored again.
                If J > 1 Then
                    For I = 0 To JJH
                        If LJID(I) = ZNS Then
                            For K = 1 To ZNS
                                If Math.Abs(PR(I, K, 0) - SBX1(K)) > WUCHA100 Then
                                    GoTo 150
                                End If
                                If Math.Abs(PR(I, K, 1) - SBX1Y(K)) > WUCHA100 Then
                                    GoTo 150
                                End If
                            Next
                            GoTo 200
                        End If
                    Next
                End If
150:            If J = JMFQS And LJID(0) = ZNS And JMFQS > 2 Then
                    ReDim xbj1(ZNS)
                    ReDim ybj1(ZNS)
                    For K = 1 To ZNS
                        xbj1(K) = SBX1(K)
                        ybj1(K) = SBX1Y(K)
                    Next
                    Call SectionCal(JMH, ZNS)
                    CC0 = Area(0)
                    For K = 1 To ZNS
                        xbj1(K) = PR(0, K, 0)
                        ybj1(K) = PR(0, K, 1)
                    Next
                    Call SectionCal(JMH, ZNS)
                    MJ = Area(0)

                    If Math.Abs(MJ - CC0) < WUCHA100 Then
                        JJH = 1
                        GoTo 200
                    End If
                End If
                JJH = JJH + 1
                ' More than three distinct outlines cannot be written, so the zoned import is
                ' abandoned for a single-section import.
                If JJH > 2 Then
                    GoTo LINE300
                End If
                LJID(JJH) = ZNS
                For K = 1 To ZNS
                    PR(JJH, K, 0) = SBX1(K)
                    PR(JJH, K, 1) = SBX1Y(K)
                Next
                ZNSLJ = ZNSLJ + ZNS
200:            DM = NG - 0.002!  '得到转折点的高程
            Next
            ' New section: SSC grows to hold the stored points and JVS gains one entry for it.
            If dxfsign Then
                JiemianTX(0, 0) = lineBuffer(0, 0)
                ReDim Preserve SSC(3, JBV0 + ZNSLJ + JMFQS)
                ReDim Preserve JVS(JS0 + 1)
                ZNSY = JBV0
                ' Two zones with two different outlines: the first outline is flagged -1 and the
                ' second -2.
                If JMFQS = 2 And JJH = 1 Then
                    For J = 0 To JJH
                        For I = 1 To LJID(J)
                            ZNSY = ZNSY + 1
                            SSC(1, ZNSY) = PR(J, I, 0)
                            SSC(2, ZNSY) = PR(J, I, 1)
                            If J = 0 Then
                                SSC(3, ZNSY) = -1
                            Else
                                SSC(3, ZNSY) = -2
                            End If
                        Next
                    Next
                Else
                    ' The main outline is outline 0 if only one was stored, else outline 1. With
                    ' two outlines the last computed points are added as -2. With three, outline 2
                    ' is flagged -2 and outline 0 is flagged -3.
                    If JJH = 0 Then
                        J = 0
                    Else
                        J = 1
                    End If
                    For I = 1 To LJID(J)
                        ZNSY = ZNSY + 1
                        SSC(1, ZNSY) = PR(J, I, 0)
                        SSC(2, ZNSY) = PR(J, I, 1)
                        SSC(3, ZNSY) = -1
                    Next
                    If JJH = 1 Then
                        For I = 1 To LJID(0)
                            ZNSY = ZNSY + 1
                            SSC(1, ZNSY) = SBX1(I)
                            SSC(2, ZNSY) = SBX1Y(I)
                            SSC(3, ZNSY) = -2
                        Next
                        IJL = -3
                    End If
                    If JJH = 2 Then
                        IJL = -2
                        For J = 2 To 0 Step -2
                            For I = 1 To LJID(J)
                                ZNSY = ZNSY + 1
                                SSC(1, ZNSY) = PR(J, I, 0)
                                SSC(2, ZNSY) = PR(J, I, 1)
                                SSC(3, ZNSY) = IJL
                            Next
                            IJL = -3
                        Next
                    End If
                End If
                ' The flag slots of the section's first two points are overwritten with the zone
                ' count and the first zone width; e.g. JMZHC 0 and 3 store 3.
                SSC(3, JBV0 + 1) = JMFQS   '记录分段数
                SSC(3, JBV0 + 2) = JMZHC(2) - JMZHC(1) '记录区段的起始里程
                JVS(JS0 + 1) = ZNSY - JBV0
            Else
                ' Replacement: the old table is saved, and LeiJi gives JMLS, the number of points
                ' before section JMH.
                ReDim SSC0(3, JBV0)
                For I = 1 To JBV0
                    For J = 1 To 3
                        SSC0(J, I) = SSC(J, I)
                    Next
                Next
                JMLS = LeiJi(JMH, JVS)
                ZNSY = ZNSLJ
                ' ZNSLJ becomes the change in point count, so later sections can be moved by that
                ' amount.
                ZNSLJ = ZNSLJ - JVS(JMH)
                ReDim SSC(3, JBV0 + ZNSLJ + JMFQS)
                For I = 1 To JMLS
                    For J = 1 To 3
                        SSC(J, I) = SSC0(J, I)
                    Next
                Next
                ' Points of the sections after JMH move up or down by ZNSLJ to follow the resized
                ' section.
                For I = JMLS + JVS(JMH) + 1 To JBV0
                    For J = 1 To 3
                        SSC(J, I + ZNSLJ) = SSC0(J, I)
                    Next
                Next
                JVS(JMH) = ZNSY
                JBV0 = JBV0 + ZNSLJ
                ZNSY = JMLS
                If JMFQS = 2 And JJH = 1 Then
                    For J = 0 To JJH
                        For I = 1 To LJID(J)
                            ZNSY = ZNSY + 1
                            SSC(1, ZNSY) = PR(J, I, 0)
                            SSC(2, ZNSY) = PR(J, I, 1)
                            If J = 0 Then
                                SSC(3, ZNSY) = -1
                            Else
                                SSC(3, ZNSY) = -2
                            End If
                        Next
                    Next
                Else
                    If JJH = 0 Then
                        J = 0
                    Else
                        J = 1
                    End If
                    For I = 1 To LJID(J)
                        ZNSY = ZNSY + 1
                        SSC(1, ZNSY) = PR(J, I, 0)
                        SSC(2, ZNSY) = PR(J, I, 1)
                        ' The first two flag slots are skipped because lines below store the zone
                        ' count and width there.
                        If ZNSY - JMLS > 2 Then
                            SSC(3, ZNSY) = -1
                        End If
                    Next
                    If JJH = 1 Then
                        For I = 1 To LJID(0)
                            ZNSY = ZNSY + 1
                            SSC(1, ZNSY) = SBX1(I)
                            SSC(2, ZNSY) = SBX1Y(I)
                            SSC(3, ZNSY) = -2
                        Next
                    End If
                    If JJH = 2 Then
                        IJL = -2
                        For J = 2 To 0 Step -2
                            For I = 1 To LJID(J)
                                ZNSY = ZNSY + 1
                                SSC(1, ZNSY) = PR(J, I, 0)
                                SSC(2, ZNSY) = PR(J, I, 1)
                                SSC(3, ZNSY) = IJL
                            Next
                            IJL = -3
                        Next
                    End If
                End If
                ' Same header layout as in the append path, placed at the start of section JMH.
                SSC(3, JMLS + 1) = JMFQS
                SSC(3, JMLS + 2) = JMZHC(2) - JMZHC(1)
            End If
            Exit Sub

LINE300:
            ' The single-section path treats no zone points as stored, so only its own counts
            ' change below.
            ZNSLJ = 0
        End If

        '相交判断
        '没有进入分段导入，或是只有1个分段；，则转折点直接取决于各线数的端点
        If Not Line_ZZD(JMH, XIANSHU, LSBBH(1), JiemianTX, SBX1, SBX1Y) Then GoTo ERR666
        DM = JMZHC(1) '记录转折点的高程
        If JMFQS > 1 Then
            ' With zones, the offset is taken relative to the middle of the outer zone values;
            ' e.g. JMZHC(1)=2 and JMZHC(JMFQS)=10 give DM = 2-6 = -4, added to every x.
            DM = DM - 0.5 * (JMZHC(1) + JMZHC(JMFQS)) '相对中心高度的相对高度
        End If
        ' Appended as a one-zone section: header slots hold 1 and 0 and each point is flagged -1.
        If dxfsign Then
            ReDim Preserve SSC(3, JBV0 + XIANSHU)
            ReDim Preserve JVS(JS0 + 1)
            ZNSY = JBV0
            For I = 1 To XIANSHU
                ZNSY = ZNSY + 1
                SSC(1, ZNSY) = SBX1(I) + DM
                SSC(2, ZNSY) = SBX1Y(I)
                SSC(3, ZNSY) = -1
            Next
            SSC(3, JBV0 + 1) = 1
            SSC(3, JBV0 + 2) = 0
            JVS(JS0 + 1) = ZNSY - JBV0
        Else
            ReDim SSC0(3, JBV0)
            For I = 1 To JBV0
                For J = 1 To 3
                    SSC0(J, I) = SSC(J, I)
                Next
            Next
            JMLS = LeiJi(JMH, JVS)
            ' The flag of the section's last point selects the role of the new points, as -1 main,
            ' -2 side beam or -3 left side beam.
            II = SSC(3, JMLS + JVS(JMH))
            ' A last point flagged -3 or outside -10..-1 leads to replacing the section as main
            ' outline without asking.
            If II = -3 Or II > -1 Or II < -10 Then  '是其他截面，第一个点独自出现，非桥面
                II = -1
            Else
                If II = -2 Then
                    If MsgBox("当前截面已有边梁，本次读入截面是否作为左边梁？", vbYesNo, "桥梁参数有限元3D建模模块") = vbYes Then
                        II = -3
                    Else
                        II = -1
                    End If
                Else
                    If MsgBox("本次读入截面是否作为当前截面边梁？", vbYesNo, "桥梁参数有限元3D建模模块") = vbYes Then
                        II = -2
                    End If
                End If
            End If
            '左边梁的特性
            If II < -1 Then
                '左边梁，插第一项
                SBX2Y = JVS(JMH)
                ' Side-beam input keeps every existing point and inserts the new ones after them;
                ' main input replaces the old points, with ZNSLJ as the net change.
                ZNSLJ = XIANSHU
            Else
                SBX2Y = 0
                ZNSLJ = XIANSHU - JVS(JMH)
            End If
            ' ReDim without Preserve clears SSC, so all kept values come back from SSC0.
            ReDim SSC(3, JBV0 + ZNSLJ)
            '基本截面添加
            For I = 1 To JMLS + SBX2Y
                For J = 1 To 3
                    SSC(J, I) = SSC0(J, I)
                Next
            Next
            '添加新加入的截面
            DS = ABSMAX
            ' DS and DC track the smallest and largest x of the new points, giving the side-beam
            ' width below.
            DC = -ABSMAX
            ZNSY = JMLS + SBX2Y
            For I = 1 To XIANSHU
                ZNSY = ZNSY + 1
                SSC(1, ZNSY) = SBX1(I) + DM
                SSC(2, ZNSY) = SBX1Y(I)
                SSC(3, ZNSY) = II
                If SBX1(I) < DS Then
                    DS = SBX1(I)
                End If
                If SBX1(I) > DC Then
                    DC = SBX1(I)
                End If
            Next
            ' The first point's flag slot keeps the highest role count present: 1 main, 2 with a
            ' side beam, 3 with a left side beam.
            If II = -1 And SSC(3, JMLS + 1) < 1 Then
                SSC(3, JMLS + 1) = 1
            End If
            If II = -2 And SSC(3, JMLS + 1) < 2 Then
                SSC(3, JMLS + 1) = 2
            End If
            If II = -3 And SSC(3, JMLS + 1) < 3 Then
                SSC(3, JMLS + 1) = 3
            End If
            ' Side-beam sections store their x extent in the second slot; main-only sections store
            ' 0.
            If II < -1 Then
                SSC(3, JMLS + 2) = DC - DS
            Else
                SSC(3, JMLS + 2) = 0
            End If
            '追加基本截面
            For I = JMLS + JVS(JMH) + 1 To JBV0
                ZNSY = ZNSY + 1
                For J = 1 To 3
                    SSC(J, ZNSY) = SSC0(J, I)
                Next
            Next
        End If
        ' In the append path ZNSLJ is still 0 here, so only the in-place paths change the
        ' counters.
        JVS(JMH) = JVS(JMH) + ZNSLJ
        JBV0 = JBV0 + ZNSLJ
        Exit Sub
' Any error, including a Line_ZZD failure, only shows a message. The values the ByRef arguments
' held at that moment are left as they are.
ERR666:
        MsgBox("将线段转换为转折点截面信息时出错？", vbOKCancel, "桥梁参数有限元3D建模模块")
    End Sub

End Module
