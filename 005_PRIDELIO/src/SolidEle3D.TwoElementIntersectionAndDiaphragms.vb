' Works out where adjacent solid or beam-segment elements meet and builds diaphragm cross-section
' geometry for the 3D bridge model. Two_Ele_Inter reads two elements' face coordinates from SXZ,
' intersects their side lines and updates a running web angle and reference point passed by
' reference. NENJ finds the element whose node 1 or 2 is element i's first node. SetHenggebanWeb
' works on shared module state (JiemianTX, XIANSHU, SXZB, JMK, ZBJIEMIANYN): while ZBJIEMIANYN is
' set it only shifts the stored section into local coordinates, otherwise it rebuilds the
' section's segment list and sets the flag again on success.
Option Strict Off
Option Explicit On

Imports System
Imports System.Math
Imports Microsoft.VisualBasic.ControlChars

Partial Module SolidEle3D

    ''' <summary>
    ''' Set_Alpha carries the current web angle in and the corrected one out, Angle receives the
    ''' change applied, and Xs, Ys carry a reference point in and the chosen point out; early exits
    ''' leave some or all of them untouched.
    ''' </summary>
    Sub Two_Ele_Inter(ByVal i1 As Integer, ByVal j1 As Integer, _
        ByVal i2 As Integer, ByRef Set_Alpha As Single, _
        ByRef Angle As Single, ByRef Xs As Single, _
        ByRef Ys As Single)
        Dim i, j As Integer
        Dim JB(0 To 4) As Single
        Dim Y(0 To 3) As Single
        Dim X(0 To 3) As Single
        '     先确定单元或梁段的j1面与i2单元+1面是否相连,j端面可为:1面,2面,3面
        If (JEOR(i1, j1 + 1) = JEOR(i2, 1)) Then
            j = 0
            GoTo Line11
        End If
        j = 1

Line11:     '  先看j1面和j+1面,若节点的i,j坐标完全相同,其腹板平行与X-Z坐标面
        If Abs(SXZ(i1, j1 * 4 + 3) - SXZ(i1, j1 * 4 + 4)) < 0.005F Then
            Exit Sub   '说明i1单元的j1面是平行与X-Z坐标面时不进行单元相交修正
        End If
        If Abs(SXZ(i2, j * 4 + 3) - SXZ(i2, j * 4 + 4)) < 0.005F Then
            Angle = -Set_Alpha
            Set_Alpha = 0
            Exit Sub   '说明i2单元的j+1面是平行与X-Z坐标面时，单元相交时，i1单元的j1面的腹板角度与i2单元+1面的腹板角度相同
        End If
        ' These X and Y values serve only the coincidence test below and are overwritten by the
        ' intersections afterwards.
        X(0) = 0.05 * (SXZ(i1, j1 * 4 + 1) + SXZ(i1, j1 * 4 + 3))
        Y(0) = 0.05 * (SXZ(i1, j1 * 4 + 3) + SXZ(i1, j1 * 4 + 4))
        X(1) = 0.05 * (SXZ(i2, j * 4 + 1) + SXZ(i2, j * 4 + 3))
        Y(1) = 0.05 * (SXZ(i2, j * 4 + 3) + SXZ(i2, j * 4 + 4))
        ' Faces starting at nearly the same point are treated as coincident: the new angle
        ' averages i2's face angle with the incoming one, and the point is the midpoint of their
        ' first coordinates; e.g. face angle 10 and incoming 20 give Set_Alpha 15 and Angle 5.
        If Abs(SXZ(i1, j1 * 4 + 1) - SXZ(i2, j * 4 + 1)) < 0.05 And _
            Abs(SXZ(i1, j1 * 4 + 2) - SXZ(i2, j * 4 + 2)) < 0.05 And _
            Abs(X(0) - X(1)) < 0.005F And Abs(Y(0) - Y(1)) < 0.005F Then
            JB(0) = Angle_p1_p2(SXZ(i2, j * 4 + 2), SXZ(i2, j * 4 + 4), _
                SXZ(i2, j * 4 + 1), SXZ(i2, j * 4 + 3))
            Set_Alpha = 0.5 * (JB(0) + Set_Alpha)
            Angle = Set_Alpha - JB(0)
            Xs = 0.5 * (SXZ(i1, j1 * 4 + 1) + SXZ(i2, j * 4 + 1))
            Ys = 0.5 * (SXZ(i1, j1 * 4 + 3) + SXZ(i2, j * 4 + 3))
            Exit Sub
        End If

        '此处 j=0表示i2单元+1的1面与i1单元的j1面相交，j=1表示i2单元+1的2面与i1单元的j1面相交
        JiaoDian2Line(X(0), Y(0), SXZ(i1, 1), SXZ(i1, 3), SXZ(i1, 5), _
             SXZ(i1, 7), SXZ(i2, 1), SXZ(i2, 3), SXZ(i2, 5), SXZ(i2, 7))
        ' Both coordinates below -99998 is JiaoDian2Line's error result; the routine then returns
        ' with Set_Alpha, Angle, Xs and Ys as they came in.
        If X(0) < -99998 And Y(0) < -99998 Then        ' ERROR '
            Exit Sub
        End If
        JiaoDian2Line(X(1), Y(1), SXZ(i1, 1), SXZ(i1, 3), SXZ(i1, 5), _
             SXZ(i1, 7), SXZ(i2, 2), SXZ(i2, 4), SXZ(i2, 6), SXZ(i2, 8))
        If X(1) < -99998 And Y(1) < -99998 Then        ' ERROR '
            Exit Sub
        End If

        JiaoDian2Line(X(2), Y(2), SXZ(i1, 2), SXZ(i1, 4), SXZ(i1, 6), _
             SXZ(i1, 8), SXZ(i2, 2), SXZ(i2, 4), SXZ(i2, 6), SXZ(i2, 8))
        If X(2) < -99998 And Y(2) < -99998 Then        ' ERROR '
            Exit Sub
        End If
        JiaoDian2Line(X(3), Y(3), SXZ(i1, 2), SXZ(i1, 4), SXZ(i1, 6), _
             SXZ(i1, 8), SXZ(i2, 1), SXZ(i2, 3), SXZ(i2, 5), SXZ(i2, 7))
        If X(3) < -99998 And Y(3) < -99998 Then        ' ERROR '
            Exit Sub
        End If

        ' Point 0 crosses i1's line through entries 1,3,5,7 with i2's matching line, point 1 the
        ' same i1 line with i2's line through 2,4,6,8, point 2 the two 2,4,6,8 lines, point 3 i1's
        ' 2,4,6,8 line with i2's 1,3,5,7 line; JB(0) is the angle of the line joining points 2 and
        ' 0, JB(1) of the line joining 3 and 1.
        JB(0) = Angle_p1_p2(X(2), Y(2), X(0), Y(0))
        JB(1) = Angle_p1_p2(X(3), Y(3), X(1), Y(1))
        '-----计算(X(0),Y(0)),(X(1),Y(1))到(X(i),Y(i))的横坐标距离------------------------
        JB(3) = Distance2D(Xs, Ys, X(0), Y(0))
        JB(4) = Distance2D(Xs, Ys, X(1), Y(1))
        ' The crossing nearer the incoming (Xs, Ys) wins; e.g. distances 0.2 and 0.8 pick point 0
        ' and JB(0). Angle becomes the turn from the old Set_Alpha, and Set_Alpha the new absolute
        ' angle.
        If JB(3) < JB(4) Then   '计算两个腹板间的交点
            Angle = JB(0) - Set_Alpha
            Set_Alpha = JB(0)
            Xs = X(0)    '    i2单元+1的1面与i1单元的j1面相交
            Ys = Y(0)
        Else
            Angle = JB(1) - Set_Alpha
            Set_Alpha = JB(1)
            Xs = X(1)
            Ys = Y(1)
        End If
        Exit Sub
    End Sub

    ''' <summary>
    ''' Scans elements 1 to JE0-JSCB except i; a later match overwrites an earlier one, so the
    ''' highest-numbered match is returned, and NE = NJ = 0 means none was found.
    ''' </summary>
    Sub NENJ(ByVal i As Integer, ByRef NE As Integer, ByRef NJ As Integer)
        Dim j, k As Integer
        NE = 0 : NJ = 0
        For k = 1 To JE0 - JSCB
            If i = k Then GoTo 21
            For j = 1 To 2
                If JEOR(i, 1) = JEOR(k, j) Then
                    NE = k
                    NJ = j
                End If
            Next j
21:     Next k
    End Sub

    ''' <summary>
    ''' JS = NJ - 1 selects which face of JE's coordinates and which stored section in SXZB and JMK
    ''' are used.
    ''' </summary>
    Sub SetHenggebanWeb(ByVal i As Integer, ByVal NE As Integer, ByVal NJ As Integer)
        Dim j, JE, JS, m, NP, p, NW As Integer
        Dim x1 As Single
        Dim DC As Single
        Dim DS As Single
        Dim DJ As Single
        Dim XP, YP As Single
        Dim JB As Integer
        Dim SX(0 To 1000) As Boolean
        Dim SXZB1(0 To 1000, 0 To 4) As Single
        Dim SXZC(,) As Single
        Dim CXB(,) As Boolean
        ' Any runtime error, including a row index past 1000 in SX or SXZB1, ends in the
        ' message at Line2.
        On Error GoTo Line2
        JE = NE : JS = NJ - 1
        If ElementWeb(JE) = False Then        'JE单元是板壳单元
            Exit Sub
        End If
        ' With ZBJIEMIANYN set, nothing is rebuilt: DS and DC become distances from JE's face
        ' point to two midpoints taken from element i's coordinates, and the copied section is
        ' shifted by them into local coordinates.
        If ZBJIEMIANYN Then
            JB = 0
            '截面减少时计算该横隔梁位置处桥的坐标偏心距
            '************************************************************
            x1 = 0.5 * (SXZ(i, 1) + SXZ(i, 5))
            DC = 0.5 * (SXZ(i, 3) + SXZ(i, 7))
            '理论坐标系：Y轴为通过单元对应的横梁截面中心
            '理论坐标系下的桥纵轴线(坐标为0,0)
            DS = Distance2D(SXZ(JE, 4 * JS + 1), SXZ(JE, 4 * JS + 3), x1, DC)
            '计算横隔梁对应单元轴线计算坐标DS
            DC = 0.5 * (SXZ(i, 4) + SXZ(i, 8))   '计算横隔梁板对应单元轴线计算坐标DC
            DC = Distance2D(SXZ(JE, 4 * JS + 1), SXZ(JE, 4 * JS + 3), x1, DC)
            '**************************************************************
            ReDim SXZC(0 To JMK(JS), 0 To 8)
            For j = 1 To JMK(0)
                For m = 0 To 8
                    SXZC(j, m) = SXZB(JS, j, m)
                Next m
            Next j
            '**************************************************************
            SectionXLZB(JE, JMK(JS), SXZC, -DS, -DC)      '计算桥梁横截面的局部坐标
            '*******************************************************
            ZBJIEMIANYN = True
            Exit Sub
        Else
            ' JB = 4 makes the JE loop below run twice, for offsets 0 and 4 of each SXZB row.
            NP = 4 : JB = NP
        End If
        Call ElementWeb0(i)
        Call drawHDM(Nmax, row1, col1)
        '*********************************************************
        '按腹板线长大原则重新排序，将不在横隔梁截面上的腹板删除
        YP = 100000000
        DC = -100000000
        ' JiemianTX is copied to SXZB1 because the ReDim below discards its contents; the old
        ' segments are then matched against and re-added.
        For j = 1 To XIANSHU
            For JE = 1 To 4
                SXZB1(j, JE) = JiemianTX(j, JE)
            Next JE
        Next j
        ReDim JiemianTX(2 * (JMK(JS) + XIANSHU), 4)
        NW = 0
        '最多能输出1000个腹板，NW为输出腹板数目
        For j = 1 To JMK(JS)   '循环控制第I号腹板（区分腹板）
            ' Only near-horizontal webs of section JS-1 are matched: the span between entries 1
            ' and 3 must exceed 0.01 and the span between 2 and 4 must stay under 0.3 times it;
            ' e.g. spans 1.0 and 0.2 pass, 1.0 and 0.4 are skipped.
            DC = Abs(SXZB(JS - 1, j, 1) - SXZB(JS - 1, j, 3))
            If DC <= 0.01F Then GoTo 10
            x1 = Abs(SXZB(JS - 1, j, 2) - SXZB(JS - 1, j, 4))
            If x1 >= 0.3 * DC Then GoTo 10
            For JE = 0 To JB Step 4   '循环找到两坐标点在的坐标位置, 0表示15点坐标，为1时表示2-6点垂直坐标
                x1 = 0.5 * (SXZB(JS - 1, j, JE + 1) + SXZB(JS - 1, j, JE + 3))
                DC = 0.5 * (SXZB(JS - 1, j, JE + 2) + SXZB(JS - 1, j, JE + 4))
                For m = 1 To XIANSHU  '循环找到第I号腹板的第m个小线段
                    ' 按坐标点求点到线段的垂直距离
                    DJ = DianXianJu2(x1, DC, SXZB1(m, 1), SXZB1(m, 2), SXZB1(m, 3), _
                                        SXZB1(m, 4), XP, YP)

                    ' A web is kept when its midpoint lies within 0.01 of segment m and the foot
                    ' point falls inside that segment's bounding box; the GoTo stops at the first
                    ' hit, so each web is added at most once and marks segment m as covered.
                    If DJ < 0.01F And (SXZB1(m, 1) - XP) * (SXZB1(m, 3) - XP) <= 0 _
                        And (SXZB1(m, 2) - YP) * (SXZB1(m, 4) - YP) <= 0 Then
                        '目的是判断点是否在小单元线段中
                        NW = NW + 1
                        For NP = 1 To 4
                            JiemianTX(NW, NP) = SXZB(JS - 1, j, JE + NP)
                        Next NP
                        SX(m) = True
                        GoTo 10
                        '以上程序的作用：寻找横隔梁上的每个单元腹板点（T形梁、肋板横隔梁）
                        '并将腹板按腹板线长大原则重新排序，将不在横隔梁截面上的腹板删除
                    End If
                Next m
            Next JE
10:     Next j
        '*************************************************************
        For j = 1 To XIANSHU
            ' Segments that no web landed on are appended after the matched webs, so matched webs
            ' always come first in JiemianTX.
            If SX(j) = False Then
                NW = NW + 1
                For NP = 1 To 4
                    JiemianTX(NW, NP) = SXZB1(j, NP)
                Next NP
            End If
        Next j
        XIANSHU = NW
Line88: '合并坐标相同的点：将横系梁的非共线节点耦合起来
        ' CXB(m, 0) and CXB(m, 1) flag the start and end point of segment m as joined; only
        ' segments present before merging are scanned, because the loop bound is fixed when the
        ' loop starts.
        ReDim CXB(0 To XIANSHU, 0 To 1)
        For m = 1 To XIANSHU
            For p = 0 To 2 Step 2
                DC = 100000000
                JB = 0 : NP = 0
                If CXB(m, p \ 2) Then GoTo Line77
                For j = 1 To XIANSHU
                    For JE = 0 To 2 Step 2
                        If m <> j And (CXB(j, JE \ 2) = False) Then
                            x1 = Distance2D(JiemianTX(m, p + 1), JiemianTX(m, p + 2), JiemianTX(j, JE + 1), JiemianTX(j, JE + 2))
                            ' An endpoint within 0.01 is snapped onto m's endpoint and both are
                            ' flagged, ending the search for this endpoint.
                            If x1 <= 0.01F Then
                                JiemianTX(j, JE + 1) = JiemianTX(m, p + 1)
                                JiemianTX(j, JE + 2) = JiemianTX(m, p + 2)
                                CXB(j, JE \ 2) = True
                                CXB(m, p \ 2) = True
                                GoTo Line77
                            End If
                            If x1 < DC Then
                                DC = x1
                                JB = j : NP = JE
                            End If
                        End If
                    Next JE
                Next j
                ' Without a coincident endpoint, a new segment links m's endpoint to the nearest
                ' free one; e.g. (0,0) with nearest (0.5,0) adds a 0.5-long link. JB stays 0 only
                ' when no other free endpoint exists.
                If JB > 0 Then
                    NW = NW + 1
                    JiemianTX(NW, 1) = JiemianTX(m, p + 1)
                    JiemianTX(NW, 2) = JiemianTX(m, p + 2)
                    JiemianTX(NW, 3) = JiemianTX(JB, NP + 1)
                    JiemianTX(NW, 4) = JiemianTX(JB, NP + 2)
                    CXB(JB, NP \ 2) = True
                    CXB(m, p \ 2) = True
                End If
Line77:     Next p
        Next m
        XIANSHU = NW
        Call SectionWebFXL(0)
        ' If SectionWeb_SJX fails, the routine returns with ZBJIEMIANYN still False; on success
        ' section 0 is copied into slot 1 of JMK and SXZB.
        If SectionWeb_SJX(0, i) = False Then
            Exit Sub
        Else
            ZBJIEMIANYN = False
            JMK(1) = JMK(0)
            For j = 1 To JMK(0)
                For m = 0 To 8
                    SXZB(1, j, m) = SXZB(0, j, m)
                Next m
            Next j
        End If
        If SolidChange Then Call SectionWeb2(i)   '寻找横隔梁对应的外方框的交点
        ' With the flag set, the next call takes the shortcut branch above instead of rebuilding.
        ZBJIEMIANYN = True
        Exit Sub
Line2:
        MsgBox(i & "单元板壳单元横隔板建模时出错！", vbOKOnly, "桥梁参数有限元3D建模模块")
    End Sub


End Module
