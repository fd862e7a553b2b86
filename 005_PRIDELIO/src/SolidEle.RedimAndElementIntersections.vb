' Counts the shell or solid elements and element groups the current input will produce, sizes the
' XYZ_Element arrays from those counts, and supplies the node orderings and end-cut angles used
' when those elements are built. SolEleRedim reads the module arrays JEOR, SXZ, QMXHLJM, FQMXDYXXI
' and FQMXDYXXD in three passes (bar elements, cross-beam stiffeners, flange stiffeners), then
' cables, adding each to Shell or Solid according to ZBJIEMIANYN. Set_Alpha finds the angle at
' which an element end is cut. Where plates meet, it hands off to Two_Ele_Inter or Many_Ele_Inter,
' which return the new angle and point through ByRef parameters.
Partial Module SolidEle
#Region "模块中的变量"
#End Region
#Region "坐标（XYZ）单元组号内存分配(SolEleRedim)"
    ''' <summary>
    ''' Returns True only when every pass finishes and the arrays are sized. A too-short element, a
    ''' too-thin cross beam or an ElementWeb rejection shows a message and leaves False. Any runtime
    ''' error goes to the handler, which also leaves False.
    ''' </summary>
    Public Function SolEleRedim(ByRef XYZ_Ele As XYZ_Element) As Boolean
        Dim AA, BB, CC, L As Double, i, j, jk, jcd, jme, jmi, ij As Integer, xianyu As String
        On Error GoTo 100
        SolEleRedim = False
        ' Counters start at -1, so each final count is the upper bound of a zero-based array.
        XYZ_Ele.Shell = -1 : XYZ_Ele.Solid = -1 : XYZ_Ele.ShellGN = -1 : XYZ_Ele.SolidGN = -1
        For i = 1 To JE0 - JSCB
            If JEOR(i, 6) > 0 And JEOR(i, 6) < 5 Then
                ' Length of the first long side, from point (SXZ 1, SXZ 3) to (SXZ 5, SXZ 7). Each
                ' end j keeps its two corner points in columns j*4+1 to j*4+4.
                L = Distance2D(SXZ(i, 1), SXZ(i, 3), SXZ(i, 5), SXZ(i, 7))
                If L < 1 / 1000 Then
                    MsgBox(CStr(i) & "单元长度小于1mm错！请检查输入数据。", , "控制参数转换有限元模型模块")    '在对话框中显示数据
                    Exit Function
                End If
                ' An element whose two end nodes are equal and that lies past the first JED rows
                ' goes to SetHenggebanWeb and counts as one division.
                If JEOR(i, 1) = JEOR(i, 2) And i > JED Then      '横隔板腹板赋网格组号
                    SetHenggebanWeb(i, JE0 - JSCB)
                    j = 1
                Else                                             '其它单元
                    ' An element that matches the previous one in JEOR columns 3, 4 and 6 may
                    ' reuse that element's division count. This holds only when no cross-beam or
                    ' stiffener data touches it or its neighbours and its length is within 0.009
                    ' of AA. Otherwise it falls to label 10 and is divided afresh.
                    If JEOR(i, 3) = JEOR(i - 1, 3) And JEOR(i, 4) = JEOR(i - 1, 4) _
                        And JEOR(i, 6) = JEOR(i - 1, 6) Then
                        L = Distance2D(SXZ(i, 1), SXZ(i, 3), SXZ(i, 5), SXZ(i, 7))
                        If i <= JED Then
                            If Math.Abs(QMXHLJM(i, 0)) > 0 OrElse Math.Abs(QMXHLJM(i - 1, 0)) > 0 _
                                 OrElse (i < JED AndAlso Math.Abs(QMXHLJM(i + 1, 0)) > 0) Then GoTo 10
                        Else
                            If FQMXDYXXI(i - JED, 2) > 0 OrElse FQMXDYXXI(i - JED - 1, 2) > 0 _
                            OrElse (i < JED + FJED AndAlso FQMXDYXXI(i - JED + 1, 2) > 0) Then GoTo 10
                            ' For flange rows, a gap above 0.009 between the two FQMXDYXXD values
                            ' of this or the previous row also forces a fresh division.
                            If Math.Abs(FQMXDYXXD(i - JED, 1) - FQMXDYXXD(i - JED, 2)) > 0.009 Then GoTo 10
                            If Math.Abs(FQMXDYXXD(i - JED - 1, 1) - FQMXDYXXD(i - JED - 1, 2)) > 0.009 Then GoTo 10
                            If Math.Abs(FQMXDYXXD(i - JED - 1, 1) - FQMXDYXXD(i - JED, 2)) > 0.009 Then GoTo 10
                        End If
                        ' j and AA carry over from the previous iteration, so a match keeps that
                        ' element's j unchanged.
                        If Math.Abs(L - AA) < 9 / 1000 Then GoTo 20
                    End If
10:                 If ElementWeb(i) = False Then Call danyua1_2(i) : GoTo 100
                    AA = L  '赋网格组号
                    ' SXZB(0,0,0) is read here, before the later passes ReDim SXZB and discard its
                    ' contents.
                    L = AA / SXZB(0, 0, 0)
                    ' Adding 0.4 before the Integer assignment rounds the quotient mostly upward:
                    ' 2.3 gives 2.7, stored as 3, while 2.05 gives 2.45, stored as 2.
                    j = L / SHITIDYCD + 0.4
                    ' An interior deck element whose JEOR column 6 exceeds a positive value on
                    ' either neighbour gets at least two divisions.
                    If (i > 1 And i < JED) Then
                        If (JEOR(i, 6) > JEOR(i - 1, 6) And JEOR(i - 1, 6) > 0) _
                           Or (JEOR(i, 6) > JEOR(i + 1, 6) And JEOR(i + 1, 6) > 0) Then
                            If j < 2 Then j = 2
                        End If
                    End If
                    If j < 1 Then j = 1
                End If
                ' With fewer than three divisions, a cross-beam section on this element or the
                ' next raises the count to three. This happens when that section's SSC row 3
                ' entry, at the column from LeiJi, is above -9.
                If j < 3 Then
                    jk = 0
                    If i <= JED Then
                        jk = Math.Abs(QMXHLJM(i, 0))
                        If jk > 0 Then
                            jcd = LeiJi(jk, JVS) + 2
                            If SSC(3, jcd) > -9 AndAlso j < 3 Then j = 3
                        End If
                    End If
                    If i < JED Then
                        jk = Math.Abs(QMXHLJM(i + 1, 0))
                        If jk > 0 Then
                            jcd = LeiJi(jk, JVS) + 2
                            If SSC(3, jcd) > -9 AndAlso j < 3 Then j = 3
                        End If
                    End If
                    ' jk holds the next element's section when i < JED, otherwise this element's.
                    ' The section width from JieMianKuanDuL divided by the element's X extent must
                    ' reach 0.1. For example, 0.2 over 2.5 gives 0.08 and aborts with False.
                    If jk > 0 Then
                        L = SXZ(i, 5) - SXZ(i, 1)
                        AA = 0.0 : drawHDM(AA, jk, 0)
                        AA = JieMianKuanDuL(1, CC)
                        AA = AA / L
                        If AA < 0.1 Then
                            MsgBox(CStr(i) & "号桥面系单元系梁厚度与单元长度比值（" & _
                                   Format(AA, "0.###") & _
                                   "）太小！用实体单元模拟可能造成单元长宽比越界，建议改用板壳单元模拟。", , "控制参数转换有限元模型模块")
                            Exit Function
                        End If
                    End If
                End If
20:             If ZBJIEMIANYN Then
                    XYZ_Ele.ShellGN = XYZ_Ele.ShellGN + 1
                    XYZ_Ele.Shell = XYZ_Ele.Shell + j * JMK(0)
                Else
                    XYZ_Ele.SolidGN = XYZ_Ele.SolidGN + 1
                    XYZ_Ele.Solid = XYZ_Ele.Solid + j * JMK(0)
                End If
            End If
        Next i
        ' col1 and Nmax are shared module state, reset before each stiffener pass.
        col1 = 0 : Nmax = 0
        For i = 1 To JED   '系梁数
            If JEOR(i, 6) > 0 And QMXHLJM(i, 0) <> 0 Then
                jk = 0
                ' A negative section number counts XIANSHU*8 elements per unit of JEOR column 6,
                ' using the section of JEOR column 3. For example, XIANSHU 2 with column 6 equal
                ' to 3 gives 48.
                If QMXHLJM(i, 0) < 0 Then
                    drawHDM(0, JEOR(i, 3), 0)
                    jk = XIANSHU * 8 * JEOR(i, 6)
                Else
                    jmi = Math.Abs(QMXHLJM(i, 0))
                    drawHDM(0, jmi, 1)
                    ' ReDim without Preserve clears SXZB and resizes it for one section of
                    ' XIANSHU*8 points.
                    ReDim SXZB(1, XIANSHU * 8, 8) : col1 = 1
                    SectionWeb0(0)
                    JMK(1) = 0
                    ' SectionWeb2 runs with JEOR column 6 set to 2, and the original value is put
                    ' back straight after. This leaves the element's own setting unchanged for
                    ' later code.
                    jcd = JEOR(i, 6) : JEOR(i, 6) = 2
                    SectionWeb2(i)
                    JEOR(i, 6) = jcd
                    L = -0.001 * QMXHLJM(i, 1)
                    AA = JieMianKuanDuY(i, 1, L, 1, BB)                '竖加劲肋不计算的坐标
                    L = SXZ(i, 3) - SXZ(i, 4)    '系梁高度值
                    ' Twice the quotient (QMXHXFDJU minus the JieMianKuanDuY result, over the
                    ' height) plus one, rounded to Integer, then multiplied by JMK(0) and
                    ' QMXHXFDSHU-1. For example, 3 over a height of 1.5 gives 2*(2+1) = 6.
                    jk = 2 * ((QMXHXFDJU - AA) / L + 1)
                    jk = jk * JMK(0) * (QMXHXFDSHU - 1)
                End If
                If jk > 0 Then
                    If ZBJIEMIANYN Then
                        XYZ_Ele.ShellGN = XYZ_Ele.ShellGN + 1
                        XYZ_Ele.Shell = XYZ_Ele.Shell + jk
                    Else
                        XYZ_Ele.SolidGN = XYZ_Ele.SolidGN + 1
                        XYZ_Ele.Solid = XYZ_Ele.Solid + jk
                    End If
                End If
            End If
        Next i
        col1 = 0 : Nmax = 0
        ' The inner loop runs once, so only the first stiffener entry of each flange is counted. A
        ' flange counts only with an active element, FQMXDYXXI column 1 above 1 and a positive
        ' column 2.
        For i = 1 To FJED '翼缘数
            For ij = 1 To 1
                If JEOR(JED + i, 6) > 0 And FQMXDYXXI(i, 1) > 1 And FQMXDYXXI(i, 2) > 0 Then '加劲肋
                    jmi = FQMXDYXXI(i, ij + 1)
                    AA = 0.0 : drawHDM(AA, jmi, 1)
                    ReDim SXZB(1, XIANSHU * 8, 8) : col1 = 1
                    SectionWeb0(0)
                    JMK(1) = 0
                    SectionWeb2(JED + i)
                    AA = JieMianKuanDu(JED + i, ij, 1, 1, BB)
                    L = Distance2D(SXZ(JED + i, 1), SXZ(JED + i, 3), SXZ(JED + i, 2), SXZ(JED + i, 4))  '翼缘宽度值
                    ' Same formula as the cross-beam pass, but the divisor is the flange width
                    ' between the end-0 corner points. The rounded result is then multiplied by
                    ' JMK(0).
                    jk = 2 * ((FQMXDYXXD(i, ij) - AA) / L + 1)      '水平加劲均不计算的坐标
                    If ZBJIEMIANYN Then
                        XYZ_Ele.ShellGN = XYZ_Ele.ShellGN + 1
                        XYZ_Ele.Shell = XYZ_Ele.Shell + jk * JMK(0)
                    Else
                        XYZ_Ele.SolidGN = XYZ_Ele.SolidGN + 1
                        XYZ_Ele.Solid = XYZ_Ele.Solid + jk * JMK(0)
                    End If
                End If
            Next
        Next i
        If JC0 > 0 Then  '斜缆
            For i = 1 To JC0     '斜缆数
                ' A cable counts only when its yylSTR text has more than one character between
                ' full-width parentheses, or between ASCII ones when the full-width pair yields
                ' nothing. Each such cable adds four solid groups and JTCN(i,0)*(JTCN(i,4)+1)*100
                ' solid elements.
                xianyu = str_str(yylSTR(i), "（", "）")   '截取中间字符串
                If Len(xianyu) < 1 Then
                    xianyu = str_str(yylSTR(i), "(", ")")   '截取中间字符串
                End If
                If Len(xianyu) > 1 Then
                    XYZ_Ele.SolidGN = XYZ_Ele.SolidGN + 4
                    XYZ_Ele.Solid = XYZ_Ele.Solid + JTCN(i, 0) * (JTCN(i, 4) + 1) * 100
                End If
            Next i
        End If
        ' Arrays are sized only when something was counted. ShellN4 gets columns 0 to 4 per shell
        ' element, SolidN8 gets columns 0 to 11 per solid element, and each group array gets one
        ' slot per group.
        If XYZ_Ele.Shell >= 0 Then
            jme = 4
            ReDim XYZ_Ele.ShellN4(XYZ_Ele.Shell, jme)
            ReDim XYZ_Ele.ShellGroup(XYZ_Ele.ShellGN)
            ReDim XYZ_Ele.ShellGroupE(XYZ_Ele.ShellGN)
            ReDim XYZ_Ele.ShellGroupSE(XYZ_Ele.ShellGN)
            ReDim XYZ_Ele.ShellGroupD(XYZ_Ele.ShellGN)
            ReDim XYZ_Ele.ShellGroupPR(XYZ_Ele.ShellGN)
            ReDim XYZ_Ele.ShellGroupTE(XYZ_Ele.ShellGN)
            ReDim XYZ_Ele.ShellGroupS(XYZ_Ele.ShellGN)
        End If
        If XYZ_Ele.Solid >= 0 Then
            jme = 11
            ReDim XYZ_Ele.SolidN8(XYZ_Ele.Solid, jme)
            ReDim XYZ_Ele.SolidGroup(XYZ_Ele.SolidGN)
            ReDim XYZ_Ele.SolidGroupE(XYZ_Ele.SolidGN)
            ReDim XYZ_Ele.SolidGroupSE(XYZ_Ele.SolidGN)
            ReDim XYZ_Ele.SolidGroupD(XYZ_Ele.SolidGN)
            ReDim XYZ_Ele.SolidGroupPR(XYZ_Ele.SolidGN)
            ReDim XYZ_Ele.SolidGroupTE(XYZ_Ele.SolidGN)
            ReDim XYZ_Ele.SolidGroupS(XYZ_Ele.SolidGN)
        End If
        ' Truss arrays are sized by TrussEleRedim once the shell and solid arrays exist.
        Call TrussEleRedim(XYZ_Ele)
        SolEleRedim = True
        Exit Function
100:    MsgBox("建立实体单元网格数组时出错！请检查输入数据。", , "控制参数转换有限元模型模块")     '在对话框中显示数据
    End Function
#End Region
#Region "设定实体（3D）、板壳单元（4节点顺序逆时针）的节点排列方式(Ele3D_BH)"
    '槽形梁翼缘板标准方向默认逆时针
    Public Sub Ele3D_BH(ByVal ki As Integer, ByRef kb() As Integer)
        ' ki picks one of the six faces of an eight-node brick. Cases 0 and 1 are the faces of
        ' nodes 0-3 and 4-7, and cases 2 to 5 are the side faces joining them. Any other ki leaves
        ' kb untouched.
        Select Case ki
            Case 0
                kb(0) = 0 : kb(1) = 1 : kb(2) = 2 : kb(3) = 3
            Case 1
                kb(0) = 4 : kb(1) = 5 : kb(2) = 6 : kb(3) = 7
            Case 2
                kb(0) = 0 : kb(1) = 1 : kb(2) = 5 : kb(3) = 4
            Case 3
                kb(0) = 1 : kb(1) = 2 : kb(2) = 6 : kb(3) = 5
            Case 4
                kb(0) = 2 : kb(1) = 3 : kb(2) = 7 : kb(3) = 6
            Case 5
                kb(0) = 0 : kb(1) = 3 : kb(2) = 7 : kb(3) = 4
        End Select
    End Sub
#End Region
#Region "设定梁、杆单元（4节点排列方式）的节点排列方式(Ele_BH)"
    '槽形梁腹板标准方向默认顺时针
    Public Sub Ele_BH(ByVal ki As Integer, ByRef kb() As Integer)
        ' ki picks one edge of an element's quadrilateral as four SXZ column numbers, read as two
        ' points. Case 0 is the side through both ends' first corners, 1 the side through the
        ' second corners, 2 the end-0 edge and 3 the end-1 edge.
        Select Case ki
            Case 0
                kb(0) = 1 : kb(1) = 3 : kb(2) = 5 : kb(3) = 7
            Case 1
                kb(0) = 2 : kb(1) = 4 : kb(2) = 6 : kb(3) = 8
            Case 2
                kb(0) = 2 : kb(1) = 4 : kb(2) = 1 : kb(3) = 3
            Case 3
                kb(0) = 6 : kb(1) = 8 : kb(2) = 5 : kb(3) = 7
        End Select
    End Sub
#End Region
#Region "设定板壳单元坐标系与全局坐标系的夹角值(Set_Alpha)"
    ''' <summary>
    ''' Returns the cut angle at end j of element i and sets Xs, Ys to the cut's point. The defaults
    ''' are the end's own direction JBS and its first corner. Angle is written only where a new cut
    ''' is worked out, and a runtime error shows a message and returns JBS.
    ''' </summary>
    Public Function Set_Alpha(ByRef Angle As Double, ByRef Xs As Double, _
                              ByRef Ys As Double, ByRef YSYN As Boolean, ByRef QMXYN As Boolean, _
                              ByVal i As Integer, ByVal j As Integer, ByVal ki As Integer) As Double
        Dim Alpha(3) As Double
        Dim i1, j1, k1, jij(100), jje As Integer, kf(100) As Integer
        Dim xx(3), yy(3) As Double
        On Error GoTo 200
        ' JBS is the direction from the end's second corner to its first.
        Dim JBS As Double = Angle_p1_p2(SXZ(i, j * 4 + 2), SXZ(i, j * 4 + 4), SXZ(i, j * 4 + 1), SXZ(i, j * 4 + 3))
        Xs = SXZ(i, j * 4 + 1) : Ys = SXZ(i, j * 4 + 3)
        ' Elements whose both end nodes are at most JED+1 keep their own end direction.
        If JEOR(i, 1) < JED + 2 And JEOR(i, 2) < JED + 2 Then Set_Alpha = JBS : Exit Function
        If YSYN = True Then
            ' Midpoint of end j. With QMXYN the cut follows the centre line; otherwise it is set
            ' by flange elements sharing the end node.
            xx(0) = 0.5 * (SXZ(i, j * 4 + 1) + SXZ(i, j * 4 + 2))
            yy(0) = 0.5 * (SXZ(i, j * 4 + 3) + SXZ(i, j * 4 + 4))
            If QMXYN = True Then
                xx(1) = 0.5 * (SXZ(i, (1 - j) * 4 + 1) + SXZ(i, (1 - j) * 4 + 2))
                yy(1) = 0.5 * (SXZ(i, (1 - j) * 4 + 3) + SXZ(i, (1 - j) * 4 + 4))
                Alpha(1) = 1000
                ' Only deck elements ki-1 to ki+1, clamped to 1..JED, are searched. Each of their
                ' four edges is intersected with the centre line, and the hit that QUYU places
                ' inside that element and nearest the end-j midpoint is kept.
                If ki = 1 Then j1 = 1 Else j1 = ki - 1
                If ki = JED Then k1 = JED Else k1 = ki + 1
                For i1 = j1 To k1
                    ' The ByVal parameter j is reused as the edge counter; nothing later in this
                    ' branch reads it.
                    For j = 0 To 3
                        Ele_BH(j, jij)
                        JiaoDian2Line(xx(2), yy(2), xx(0), yy(0), xx(1), yy(1), SXZ(i1, jij(0)), SXZ(i1, jij(1)), SXZ(i1, jij(2)), SXZ(i1, jij(3)))
                        If QUYU(xx(2), yy(2), SXZ(i1, 1), SXZ(i1, 3), SXZ(i1, 5), SXZ(i1, 7), SXZ(i1, 6), SXZ(i1, 8), SXZ(i1, 2), SXZ(i1, 4)) Then
                            Alpha(0) = Distance2D(xx(0), yy(0), xx(2), yy(2))
                            If Alpha(1) > Alpha(0) Then
                                ' Writing k1 does not shorten the loop, since a For loop evaluates
                                ' its bounds once; afterwards i1 takes k1. If no hit lies inside
                                ' any element, jje stays 0 and k1 keeps its starting bound.
                                jje = j : k1 = i1 : Alpha(1) = Alpha(0)
                            End If
                        End If
                    Next
                Next i1 : i1 = k1
                Ele_BH(jje, jij)
                ' Both long sides of element i are intersected with the chosen edge. The angle
                ' then runs from the side-1 point to the side-0 point.
                JiaoDian2Line(Xs, Ys, SXZ(i, 1), SXZ(i, 3), SXZ(i, 5), SXZ(i, 7), SXZ(i1, jij(0)), SXZ(i1, jij(1)), SXZ(i1, jij(2)), SXZ(i1, jij(3)))
                JiaoDian2Line(xx(0), yy(0), SXZ(i, 2), SXZ(i, 4), SXZ(i, 6), SXZ(i, 8), SXZ(i1, jij(0)), SXZ(i1, jij(1)), SXZ(i1, jij(2)), SXZ(i1, jij(3)))
                Alpha(0) = Angle_p1_p2(xx(0), yy(0), Xs, Ys)
                Angle = Math.Abs(JBS - Alpha(0)) : Set_Alpha = Alpha(0) : Exit Function
            Else
                ' Flange branch: collect the other active flange elements that share end j's node.
                jje = 0
                For i1 = JED + 1 To JED + FJED
                    If i1 <> i And JEOR(i1, 6) > 0 Then
                        For j1 = 0 To 1
                            If JEOR(i, j + 1) = JEOR(i1, j1 + 1) Then
                                xx(1) = 0.5 * (SXZ(i1, j1 * 4 + 1) + SXZ(i1, j1 * 4 + 2))
                                yy(1) = 0.5 * (SXZ(i1, j1 * 4 + 3) + SXZ(i1, j1 * 4 + 4))
                                Alpha(1) = Distance2D(xx(0), yy(0), xx(1), yy(1))
                                Alpha(0) = Math.Abs(JBS - Angle_p1_p2(SXZ(i1, j1 * 4 + 2), SXZ(i1, j1 * 4 + 4), SXZ(i1, j1 * 4 + 1), SXZ(i1, j1 * 4 + 3)))
                                ' A direction gap just under pi or larger is reduced by pi, so
                                ' ends pointing opposite ways count as aligned.
                                If Alpha(0) > 3.13259265359 Then Alpha(0) = Alpha(0) - pi
                                ' An aligned neighbour whose end midpoint coincides within 0.009
                                ' means the plate continues, so JBS stands. Otherwise a neighbour
                                ' is listed only when its far node is above JED+1.
                                If Alpha(0) < 9 / 1000 And Alpha(1) < 9 / 1000 Then
                                    Set_Alpha = JBS
                                    Exit Function
                                ElseIf JEOR(i1, 2 - j1) > JED + 1 Then
                                    jje = jje + 1
                                    jij(jje) = i1
                                    kf(jje) = j1
                                End If
                            End If
                        Next j1
                    End If
                Next i1
                If jje = 1 Then
                    ' Parenthesised arguments go as copies. JBS, Angle, Xs and Ys are not
                    ' parenthesised, so a ByRef parameter such as Many_Ele_Inter's Set_Alpha
                    ' writes the new angle into JBS, which the function then returns.
                    Call Two_Ele_Inter((i), (j), (jij(1)), JBS, Angle, Xs, Ys)       '只有两个单元相交
                Else
                    ' Slot 0 holds element i itself, so kk = jje covers jje+1 plates; with no
                    ' neighbour listed, kk is 0. More than 100 neighbours raises an index error
                    ' caught by the handler.
                    jij(0) = i : kf(0) = j
                    Call Many_Ele_Inter((jje), (jij), (kf), JBS, Angle, Xs, Ys)       '三个或三个以上单元相交
                End If
            End If
        End If
        Set_Alpha = JBS : Exit Function
200:    MsgBox("计算单元轴线与端面夹角时出错！请检查输入数据。", , "控制参数转换有限元模型模块")     '在对话框中显示数据
        Set_Alpha = JBS
    End Function
#End Region
#Region "设定三个及三个以上板壳单元交接处的坐标系的夹角值(Many_Ele_Inter)"
    ''' <summary>
    ''' ki and kj list kk+1 element and end pairs, with entry 0 the element being cut. Set_Alpha
    ''' arrives as its current angle and leaves as the new one. Angle gets the change, and Xs, Ys
    ''' the cut point on its side 0.
    ''' </summary>
    Public Sub Many_Ele_Inter(ByVal kk As Integer, ByVal ki() As Integer, ByVal kj() As Integer, _
        ByRef Set_Alpha As Double, ByRef Angle As Double, ByRef Xs As Double, ByRef Ys As Double)
        Dim Alpha() As Double
        Dim xx() As Double
        Dim yy() As Double
        Dim bb, cc As Double
        Dim i, j, i1 As Integer
        On Error GoTo 200
        ' Arrays get at least five slots, because indices 3 and 4 serve as scratch points whatever
        ' kk is.
        If kk < 4 Then j = 4 Else j = kk
        ReDim Alpha(j), xx(j), yy(j)
        bb = 0
        For i = 0 To kk
            xx(2) = 0.5 * (SXZ(ki(i), kj(i) * 4 + 1) + SXZ(ki(i), kj(i) * 4 + 2))
            yy(2) = 0.5 * (SXZ(ki(i), kj(i) * 4 + 3) + SXZ(ki(i), kj(i) * 4 + 4))
            xx(3) = 0.5 * (SXZ(ki(i), (1 - kj(i)) * 4 + 1) + SXZ(ki(i), (1 - kj(i)) * 4 + 2))
            yy(3) = 0.5 * (SXZ(ki(i), (1 - kj(i)) * 4 + 3) + SXZ(ki(i), (1 - kj(i)) * 4 + 4))
            ' Direction from each joined end's midpoint to the far end's midpoint, folded below
            ' about pi and summed into Alpha(0).
            Alpha(i) = Angle_p1_p2(xx(2), yy(2), xx(3), yy(3))
            If Alpha(i) > 3.13259265359 Then Alpha(i) = Alpha(i) - pi
            bb = bb + Alpha(i) '单坐标系与x轴夹角之和
        Next i
        Alpha(0) = bb
        ' For three plates: if the two neighbours point nearly opposite (within 0.2 of pi) and
        ' their joint corners coincide within 0.009, the cut passes through side intersections. If
        ' the corners are apart, the general method runs instead.
        If kk = 2 Then  '设定在端部坐标系有突变的情况，主要用于两单元端部成转角形式交接的单元
            If Math.Abs(Math.Abs(Alpha(2) - Alpha(1)) - pi) < 0.2 Then
                cc = Distance2D(SXZ(ki(1), kj(1) * 4 + 1), SXZ(ki(1), kj(1) * 4 + 3), SXZ(ki(2), kj(2) * 4 + 1), SXZ(ki(2), kj(2) * 4 + 3))
                If cc > 9 / 1000 Then
                    GoTo 100
                End If
                xx(3) = 0.5 * (SXZ(ki(0), (1 - kj(0)) * 4 + 1) + SXZ(ki(0), (1 - kj(0)) * 4 + 2))
                yy(3) = 0.5 * (SXZ(ki(0), (1 - kj(0)) * 4 + 3) + SXZ(ki(0), (1 - kj(0)) * 4 + 4))
                ' Each long side j of element 0 is intersected with both long sides of both
                ' neighbours. The point nearest element 0's far-end midpoint is kept.
                For j = 0 To 1
                    bb = 1000
                    For i = 1 To 2
                        For i1 = 0 To 1
                            JiaoDian2Line(xx(4), yy(4), SXZ(ki(0), j + 1), SXZ(ki(0), j + 3), SXZ(ki(0), j + 5), SXZ(ki(0), j + 7), _
                                SXZ(ki(i), i1 + 1), SXZ(ki(i), i1 + 3), SXZ(ki(i), i1 + 5), SXZ(ki(i), i1 + 7))
                            cc = Distance2D(xx(4), yy(4), xx(3), yy(3))
                            If cc < bb Then bb = cc : xx(j) = xx(4) : yy(j) = yy(4)
                        Next i1
                    Next i
                Next j
                Alpha(0) = Angle_p1_p2(xx(1), yy(1), xx(0), yy(0))
                Angle = Alpha(0) - Set_Alpha : Set_Alpha = Alpha(0)
                Xs = xx(0) : Ys = yy(0) : Exit Sub
            End If
        End If
100:    Alpha(3) = Alpha(0) / (kk + 1) - pi_2
        bb = 0 : cc = 0
        For i = 0 To kk
            xx(i) = 0.5 * (SXZ(ki(i), kj(i) * 4 + 1) + SXZ(ki(i), kj(i) * 4 + 2))
            yy(i) = 0.5 * (SXZ(ki(i), kj(i) * 4 + 3) + SXZ(ki(i), kj(i) * 4 + 4))
            bb = bb + xx(i) : cc = cc + yy(i)
        Next i
        ' xx(3) and xx(4) are set only after the midpoint loop is summed, so when kk reaches 3 or
        ' 4, overwriting them loses nothing.
        xx(3) = bb / (kk + 1) : yy(3) = cc / (kk + 1)
        xx(4) = xx(3) + Math.Cos(Alpha(3))
        yy(4) = yy(3) + Math.Sin(Alpha(3))
        ' Element 0's long sides meet the cut line at Xs, Ys and at xx(0), yy(0). The new angle
        ' runs from the latter to the former.
        JiaoDian2Line(Xs, Ys, SXZ(ki(0), 1), SXZ(ki(0), 3), SXZ(ki(0), 5), SXZ(ki(0), 7), (xx(4)), (yy(4)), (xx(3)), (yy(3)))
        JiaoDian2Line(xx(0), yy(0), SXZ(ki(0), 2), SXZ(ki(0), 4), SXZ(ki(0), 6), SXZ(ki(0), 8), (xx(4)), (yy(4)), (xx(3)), (yy(3)))
        Alpha(0) = Angle_p1_p2(xx(0), yy(0), Xs, Ys)
        Angle = Alpha(0) - Set_Alpha : Set_Alpha = Alpha(0) : Exit Sub
200:    MsgBox("计算多个单元相交时出错！请检查输入数据。", , "控制参数转换有限元模型模块")     '在对话框中显示数据
    End Sub
#End Region
End Module
