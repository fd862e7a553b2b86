' Builds the tie-beam meshes that join members in a 3D finite element bridge model, emitting
' four-node shell elements when ZBJIEMIANYN is set and solid elements otherwise. Both routines
' take a meshed cross section from SXZB(0,,) with JMK(0) cells and merge corners whose coordinates
' agree within 0.005 into one node list plus a cell-to-corner index table. Each then opens a new
' element group carrying material values from SEG, places nodes through XYZLXKJZBPYJS and
' AdddNode3D, and fills connectivity. Nodes lying on supports are swapped for the node number
' RestrictNode leaves in XYZ_Ele.Restrict(Node+1). Repeated node numbers within an element are
' checked before the Shell or Solid counter is advanced, so new element rows sit just past those
' counters until then.
Imports System.Math

Partial Module SolidEle3D

    ''' <summary>
    ''' For non-deck member i (numbered after JED), fills each of the FQMXDYXXI(i-JED,1)-1 gaps with
    ''' NodeCs slices. Each slice places three node layers (ict 1 to 3) and writes JMK(0) elements,
    ''' and a later slice's first layer reuses the previous slice's third layer. Solids take layer 1
    ''' as corners 0-3, layer 3 as corners 4-7 and layer 2 as entries 8-11. Shells take layer 1 as
    ''' nodes 1-2, and layer 3 overwrites what layer 2 wrote in nodes 3-4.
    ''' </summary>
    Public Sub SolEleSetFXL(ByVal i As Integer, ByVal Ele_Node(,) As Integer, ByRef XYZ_Ele As XYZ_Element)
        '设置非桥面系实体单元第i单元间系梁单元坐标数据
        Dim ha As Single, dh As Single, yh As Single, zh As Single
        'ha为截面网格步长，dh为截面宽度，yh,zh为梁单元组节点坐标
        Dim xgzb0, ygzb0, zh0, xsxzb0, ysxzb0 As Single
        'xgzb0，ygzb0，zh0为坐标变换后x，y，z坐标，xsxzb0为变换前x坐标
        Dim hd As Single, xh0 As Single
        'hd为断面高度的一半，xh0为节点x坐标
        Dim dh2 As Single, dxz As Integer
        'dh2为桥面宽度方向单元尺寸
        Dim bRST As Boolean, TKJM As Integer, jcs As Integer
        Dim Angle1 As Single
        Dim NodeYtg(1, 5000) As Single, XMYtg(1, 5000) As Single
        'TargetEle()为节点号，JM(,)为截面网格各角点在节点表中的序号
        Dim JM(5000, 3) As Integer, TargetEle(5000) As Integer
        Dim jThyw As Integer
        Dim imytg As Integer, NodeCs As Integer, jmcs As Integer
        Dim ict, jct, kct, nyw, nyw1, wyw, iEle, jZZ As Integer

        On Error GoTo 100           '进入错误处理子程序，出错跳转

        ' TKJM ends as the last member in JED+1 to JED+FJED, other than i, that has an end at node
        ' JEOR(i,1) and runs roughly opposite to i (its direction differs from pi by under 0.5
        ' rad). It stays 0 when none matches, and later supplies fallback support nodes.
        TKJM = 0
        '寻找与该单元对称的虚单元
        For ict = JED + 1 To JED + FJED
            If ict <> i Then
                For jct = 1 To 2
                    If JEOR(ict, jct) = JEOR(i, 1) Then
                        ' For jct=1 the candidate's SXZ columns are read as 1,3,5,7 and for jct=2
                        ' as 5,7,1,3, so its direction is measured starting from the matching end.
                        ' Exit For leaves only the jct loop.
                        Angle1 = Angle_p1_p2(SXZ(i, 1), SXZ(i, 3), SXZ(i, 5), SXZ(i, 7)) _
                                - Angle_p1_p2(SXZ(ict, (jct - 1) * 4 + 1), SXZ(ict, (jct - 1) * 4 + 3), SXZ(ict, 5 - (jct - 1) * 4), SXZ(ict, 7 - (jct - 1) * 4))
                        If Abs(Angle1 - pi) < 0.5 Then
                            TKJM = ict    '该单元是一个虚单元，是对称单元。
                            Exit For
                        End If
                    End If
                Next jct
            End If
        Next ict
        ' The section for this member's material zone is loaded, meshed and reduced to cells; if
        ' the reduction fails, the routine returns before any group or node is created.
        jcs = FQMXDYXXI(i - JED, 2)                   '断面材料分区值
        Call lgxHDM(jcs, 1, 0, 0, 1)                  '读取断面信息
        hd = JIEMIANGAO() / 2                        '断面单元高度/2
        col1 = 1
        Call SectionWeb0(0)                          '生成断面网格信息，存在SXZB0(),JMK(0)中
        If SectionWeb_SJX(0, i) = False Then Exit Sub     '把断面网格信息简化为梁单元信息，存在SXZB(0,,),JMK(0)中
        ' Slot 1 of SXZB receives a copy of the cells so SectionWeb2 can transform it when
        ' SolidChange is set, while slot 0 keeps the corners used for node placement; shell
        ' thickness is later read from slot 1.
        For jct = 1 To JMK(0)
            For ict = 1 To 8
                SXZB(1, jct, ict) = SXZB(0, jct, ict)
            Next ict
        Next jct
        JMK(1) = JMK(0)
        If SolidChange Then If SectionWeb2(i) = False Then Exit Sub
        '注：SXZB(1,,)为变换后断面的信息
        dh = JieMianKuanDu(i, 1, 1, 1, ha)            '桥面单元宽度
        ' NodeCs rounds (spacing - dh) / plan length dh2 / 2 to an integer, with a floor of 1:
        ' spacing 3, dh 1 and dh2 0.5 give 2/0.5/2 = 2 slices per gap. kct is the total slice
        ' count, and each slice adds JMK(0) elements, so the group is sized kct*JMK(0).
        dh2 = Distance2D(SXZ(i, 1), SXZ(i, 3), SXZ(i, 2), SXZ(i, 4))
        NodeCs = CType((FQMXDYXXD(i - JED, 1) - dh) / dh2 / 2, Integer)
        If NodeCs < 1 Then NodeCs = 1
        kct = NodeCs * (FQMXDYXXI(i - JED, 1) - 1)                   '间系梁实体单元所在层数
        ' Modulus is SEG(...,2)*1000 and solid shear modulus SEG(...,2)*400. Density SEG(...,3) is
        ' stored only when JEOR(i,12) equals JEND or, with JBGN at 0, JEOR(i,10) is at most JEND;
        ' otherwise it is 0. jThyw sets which section corners per cell are indexed: 0-1 for
        ' shells, 0-3 for solids.
        If ZBJIEMIANYN Then
            jThyw = 1  '板壳单元号
            XYZ_Ele.ShellGN = XYZ_Ele.ShellGN + 1
            AddShellGroup(XYZ_Ele.ShellGN, XYZ_Ele)
            AddShellN4(XYZ_Ele.Shell + kct * JMK(0), XYZ_Ele)      '增加板壳单元数
            XYZ_Ele.ShellGroup(XYZ_Ele.ShellGN) = kct * JMK(0)
            XYZ_Ele.ShellGroupE(XYZ_Ele.ShellGN) = SEG(JEOR(i, 5), 2) * 1000
            '端部厚度WEB/DEG(JEOR(I,5),3)
            If JEOR(i, 12) = JEND Or (JBGN = 0 And JEOR(i, 10) <= JEND) Then
                XYZ_Ele.ShellGroupD(XYZ_Ele.ShellGN) = SEG(JEOR(i, 5), 3)
            Else
                XYZ_Ele.ShellGroupD(XYZ_Ele.ShellGN) = 0
            End If
            XYZ_Ele.ShellGroupPR(XYZ_Ele.ShellGN) = 0.2
            XYZ_Ele.ShellGroupTE(XYZ_Ele.ShellGN) = 0.00001 '仅为设置一个数值修改为1E-5
            XYZ_Ele.ShellGroupS(XYZ_Ele.ShellGN) = "第" & CStr(i - JED) & "号非桥面系单元之间系梁单元组板壳单元数：" & CStr(kct * JMK(0))
        Else
            jThyw = 3  '实体单元号
            XYZ_Ele.SolidGN = XYZ_Ele.SolidGN + 1
            AddSolidGroup(XYZ_Ele.SolidGN, XYZ_Ele)
            AddSolidN8(XYZ_Ele.Solid + kct * JMK(0), XYZ_Ele)      '增加实体单元数
            XYZ_Ele.SolidGroup(XYZ_Ele.SolidGN) = kct * JMK(0)
            XYZ_Ele.SolidGroupE(XYZ_Ele.SolidGN) = SEG(JEOR(i, 5), 2) * 1000
            XYZ_Ele.SolidGroupSE(XYZ_Ele.SolidGN) = SEG(JEOR(i, 5), 2) * 400
            If JEOR(i, 12) = JEND Or (JBGN = 0 And JEOR(i, 10) <= JEND) Then
                XYZ_Ele.SolidGroupD(XYZ_Ele.SolidGN) = SEG(JEOR(i, 5), 3)
            Else
                XYZ_Ele.SolidGroupD(XYZ_Ele.SolidGN) = 0
            End If
            XYZ_Ele.SolidGroupPR(XYZ_Ele.SolidGN) = 0.2
            XYZ_Ele.SolidGroupTE(XYZ_Ele.SolidGN) = 0.00001 '仅为设置一个数值修改为1E-5
            XYZ_Ele.SolidGroupS(XYZ_Ele.SolidGN) = "第" & CStr(i - JED) & "号非桥面系单元之间系梁单元组实体单元数：" & CStr(kct * JMK(0))
        End If
        ' Corner merge: each cell corner is compared with the unique list NodeYtg/XMYtg at 0.005
        ' tolerance; a match reuses that index, otherwise a new entry is appended. jmcs grows at
        ' corner 0, so it equals the cell number, and JM(cell, corner) points into the unique
        ' list.
        imytg = 0
        jmcs = 0                 '各层节点数
        '各层节点数
        For ict = 1 To JMK(0)
            nyw1 = ict
            '截面左右侧厚度层数
            For nyw = 0 To jThyw
                '寻找各层节点数和节点号
                For jct = 1 To imytg
                    '对于立面为2，虽然上下节点坐标相同但节点坐标号在内容存储时不同，三面体情况下
                    If (Abs(NodeYtg(0, jct) - SXZB(0, nyw1, 2 * nyw + 1)) < 0.005F And Abs(XMYtg(0, jct) - SXZB(0, nyw1, 2 * nyw + 2)) < 0.005F) Then GoTo Alte119
                Next jct
                imytg = imytg + 1
                NodeYtg(0, imytg) = SXZB(0, nyw1, 2 * nyw + 1)
                XMYtg(0, imytg) = SXZB(0, nyw1, 2 * nyw + 2)
                jct = imytg
Alte119:            If (nyw = 0) Then jmcs = jmcs + 1
                JM(jmcs, nyw) = jct
            Next nyw
        Next ict
        '判断是否为有竖直面的倒角,及倒角坡度与竖面宽成反比
        If FQMXDYXXI(i - JED, 1) = 2 And Abs(SXZ(i, 3) - SXZ(i, 7)) > 0.005F Then
            ' Angle1 is a chamfer slope, set only for two-member groups whose SXZ(i,3) and
            ' SXZ(i,7) differ: D1=4, D2=3 and a difference of 0.5 give 0.5*1/0.5 = 1. The end
            ' layers then shift x by minus or plus XMYtg*Angle1.
            Angle1 = 0.5 * (FQMXDYXXD(i - JED, 1) - FQMXDYXXD(i - JED, 2)) / (SXZ(i, 3) - SXZ(i, 7))
        Else
            Angle1 = 0.0
        End If
        zh = 0.5 * (SXZ(i, 1) + SXZ(i, 2))
        ' ha is the x step between layers. xh0 grows by ha after layers 1 and 2 only, so one slice
        ' spans 2*ha and NodeCs slices together span D1 - dh + dh2*Angle1. yh is the member's mid
        ' height less LiMianZuoBiao_Z at the mid plan position.
        ha = 0.5 * (FQMXDYXXD(i - JED, 1) - dh + dh2 * Angle1) / NodeCs
        yh = 0.5 * (SXZ(i, 3) + SXZ(i, 4))
        yh -= LiMianZuoBiao_Z(zh)
        For dxz = 1 To FQMXDYXXI(i - JED, 1) - 1
            ' Gap start: with three members, spacing 3, dh 1 and no chamfer, gap 1 starts at
            ' -3+0.5 = -2.5 and gap 2 at 0.5. xh0 is not reset between slices, so each slice
            ' begins where the previous slice's third layer was placed.
            xh0 = -(FQMXDYXXI(i - JED, 1) - 1) * FQMXDYXXD(i - JED, 1) / 2 + (dxz - 1) * _
                        FQMXDYXXD(i - JED, 1) + 0.5 * dh - 0.5 * dh2 * Angle1
            For nyw = 1 To NodeCs
                For ict = 1 To 3
                    ' The previous slice's third layer consists of the last imytg nodes added, so
                    ' their numbers are rebuilt from XYZ_Ele.Node instead of creating coincident
                    ' nodes.
                    If nyw > 1 And ict = 1 Then
                        For jct = 1 To imytg
                            TargetEle(jct) = XYZ_Ele.Node - imytg + jct
                        Next jct
                    Else
                        For jct = 1 To imytg
                            xsxzb0 = xh0
                            If FQMXDYXXI(i - JED, 1) = 2 Then
                                If ict = 1 And nyw = 1 Then
                                    xsxzb0 = xh0 - XMYtg(0, jct) * Angle1
                                End If
                                If ict = 3 And nyw = NodeCs Then
                                    xsxzb0 = xh0 + XMYtg(0, jct) * Angle1
                                End If
                            End If
                            ' Height combines the transformed zh0, the mid height yh, the
                            ' section's local y and half the section height hd.
                            XYZLXKJZBPYJS(zh - NodeYtg(0, jct), xsxzb0, xgzb0, ygzb0, zh0, ysxzb0)
                            AdddNode3D(XYZ_Ele)
                            XYZ_Ele.X(XYZ_Ele.Node) = xgzb0
                            XYZ_Ele.Y(XYZ_Ele.Node) = ygzb0
                            XYZ_Ele.Z(XYZ_Ele.Node) = zh0 + yh + XMYtg(0, jct) + hd
                            TargetEle(jct) = XYZ_Ele.Node
                            '节点号统计好后再转换为支座节点信息
                            '注：增加非桥面系单元支座信息
                            If ict = 1 And nyw = 1 Or (ict = 3 And nyw = NodeCs) Then
                                If ict < 3 Then
                                    jZZ = 1
                                Else
                                    jZZ = 2
                                End If
                                ' Only the first layer of the first slice and the third layer of
                                ' the last slice reach here. A node that RestrictNode accepts is
                                ' replaced by Restrict(Node+1). Otherwise, when Restrict(Node) is
                                ' 0 and a mirror member exists, the mirror's supports are tried.
                                bRST = RestrictNode(True, XYZ_Ele.Node, i, 1, Ele_Node, XYZ_Ele)
                                If bRST Then
                                    TargetEle(jct) = XYZ_Ele.Restrict(XYZ_Ele.Node + 1)
                                Else
                                    If XYZ_Ele.Restrict(XYZ_Ele.Node) = 0 And TKJM > 0 Then
                                        '取对称单元相应支座号
                                        bRST = RestrictNode(True, XYZ_Ele.Node, TKJM, 1, Ele_Node, XYZ_Ele)
                                        If bRST Then
                                            TargetEle(jct) = XYZ_Ele.Restrict(XYZ_Ele.Node + 1)
                                        End If
                                    End If
                                End If
                            End If
                        Next jct
                    End If
                    '=====================实体单元========================
                    For jct = 1 To JMK(0)
                        ' Element rows are numbered from the current Shell or Solid counter plus
                        ' the cell number, so all three layers of a slice write the same JMK(0)
                        ' rows until the counter advances at slice end.
                        If ZBJIEMIANYN Then
                            iEle = XYZ_Ele.Shell + jct
                            If ict = 1 Then
                                XYZ_Ele.ShellN4(iEle, 0) = SXZB(1, jct, 0) * 1000
                                XYZ_Ele.ShellN4(iEle, 1) = TargetEle(JM(jct, 0))
                                XYZ_Ele.ShellN4(iEle, 2) = TargetEle(JM(jct, 1))
                            Else
                                XYZ_Ele.ShellN4(iEle, 4) = TargetEle(JM(jct, 0))
                                XYZ_Ele.ShellN4(iEle, 3) = TargetEle(JM(jct, 1))
                            End If
                        Else
                            iEle = XYZ_Ele.Solid + jct
                            For kct = 0 To 3
                                ' Corner order is reversed (3-kct), so JM corner 3 becomes local
                                ' node 0.
                                If ict = 1 Then XYZ_Ele.SolidN8(iEle, kct) = TargetEle(JM(jct, 3 - kct))
                                If ict = 2 Then XYZ_Ele.SolidN8(iEle, 8 + kct) = TargetEle(JM(jct, 3 - kct))
                                If ict = 3 Then XYZ_Ele.SolidN8(iEle, 4 + kct) = TargetEle(JM(jct, 3 - kct))
                            Next kct
                        End If
                    Next jct
                    If ict < 3 Then xh0 = xh0 + ha
                Next ict

                ' With JDYSYN set, any element in this slice whose node list repeats a number
                ' stops the whole routine with a message, before the counter moves past the slice.
                If JDYSYN Then  '接点要素要求判断相连节点不重合
                    If ZBJIEMIANYN Then
                        '将单元的节点相同现象改为错误提示
                        For jct = 1 To JMK(0)
                            For wyw = 1 To 4
                                For ict = wyw + 1 To 4
                                    If XYZ_Ele.ShellN4(XYZ_Ele.Shell + jct, wyw) = XYZ_Ele.ShellN4(XYZ_Ele.Shell + jct, ict) Then
                                        MsgBox(CStr(i) & "单元非桥面系单元系梁转换为板壳单元时空间节点号重合错！请检查输入数据。", , "桥梁参数有限元3D建模模块")
                                        Exit Sub
                                    End If
                                Next ict
                            Next wyw
                        Next jct
                    Else
                        For jct = 1 To JMK(0)
                            For wyw = 0 To 7
                                For ict = wyw + 1 To 7
                                    If XYZ_Ele.SolidN8(XYZ_Ele.Solid + jct, wyw) = XYZ_Ele.SolidN8(XYZ_Ele.Solid + jct, ict) Then
                                        MsgBox(CStr(i) & "单元非桥面系单元系梁转换为实体单元时空间节点号重合错！请检查输入数据。", , "桥梁参数有限元3D建模模块")
                                        Exit Sub
                                    End If
                                Next ict
                            Next wyw
                        Next jct
                    End If
                End If

                ' Advancing the counter here commits the slice, so the next slice writes fresh
                ' rows.
                If ZBJIEMIANYN Then
                    XYZ_Ele.Shell = XYZ_Ele.Shell + JMK(0)
                Else
                    XYZ_Ele.Solid = XYZ_Ele.Solid + JMK(0)
                End If
            Next nyw
        Next dxz
        Exit Sub
100:
        ' Any runtime error in the routine lands here and is reported through a message box.
        MsgBox("非桥面系实体单元系梁坐标计算时出错！请检查输入数据。", , "桥梁参数有限元3D建模模块")
    End Sub

    ''' <summary>
    ''' For deck member i, SectionXL supplies the section cells and the thickness b0 along the
    ''' member. Nodes are placed on the plane at SXZ(i,1) and, for solids, also at SXZ(i,1)+b0. A
    ''' shell group thus holds one element per cell with thickness b0*1000, while a solid group
    ''' links the two planes.
    ''' </summary>
    Public Sub SolEleSetXL(ByVal i As Integer, ByVal Ele_Node(,) As Integer, ByRef XYZ_Ele As XYZ_Element)
        '设置桥面系实体单元第i单元间系梁单元坐标数据
        Dim TargetEleNode() As Integer, bTargetEle() As Boolean
        Dim myArr(,) As Integer, ShellY_Elex() As Single, ShellY_Eley() As Single
        Dim XL, bL, bWD, ysxzb0 As Single, NodeNum1 As Integer, bRST As Boolean
        Dim jct As Integer, ict As Integer, kct As Integer, JSDSL As Integer
        Dim TargetEleN As Single, tx As Single, ty As Single
        Dim Pdsyzb, x As Single
        Dim jThyw As Integer, b0 As Single
        Dim nyw As Integer, nyw1 As Integer, jct1 As Integer, jSR As Integer

        '桥面系实体单元
        Dim nodeXhd(80) As Single, nodeYhd(80) As Single
        Dim Node2Zhd(18) As Single
        Dim jcs(80) As Integer
        On Error GoTo 200
        If SectionXL(i, b0) = False Then Exit Sub
        '**************************************
        Dim JMYN As Boolean

        ' ZBJIEMIANYN is saved here and written back before the normal return.
        JMYN = ZBJIEMIANYN          '独立控制间系梁断面如何设置
        If ZBJIEMIANYN Then
            jThyw = 3
            '板壳单元号
            XYZ_Ele.ShellGN = XYZ_Ele.ShellGN + 1
            AddShellGroup(XYZ_Ele.ShellGN, XYZ_Ele)
            AddShellN4(XYZ_Ele.Shell + JMK(0), XYZ_Ele)      '增加板壳单元数
            XYZ_Ele.ShellGroup(XYZ_Ele.ShellGN) = JMK(0)
            XYZ_Ele.ShellGroupE(XYZ_Ele.ShellGN) = SEG(JEOR(i, 5), 2) * 1000
            '端部厚度WEB/DEG(L,3)
            If JEOR(i, 12) = JEND Or (JBGN = 0 And JEOR(i, 10) <= JEND) Then
                XYZ_Ele.ShellGroupD(XYZ_Ele.ShellGN) = SEG(JEOR(i, 5), 3)
            Else
                XYZ_Ele.ShellGroupD(XYZ_Ele.ShellGN) = 0
            End If
            XYZ_Ele.ShellGroupPR(XYZ_Ele.ShellGN) = 0.2
            XYZ_Ele.ShellGroupTE(XYZ_Ele.ShellGN) = 0.00001   '仅为设置一个数值修改为1E-5
            XYZ_Ele.ShellGroupS(XYZ_Ele.ShellGN) = "第" & CStr(i) & "号桥面系单元之间系梁单元组板壳单元数：" & CStr(JMK(0))
        Else
            jThyw = 3
            '实体单元号
            XYZ_Ele.SolidGN = XYZ_Ele.SolidGN + 1
            AddSolidGroup(XYZ_Ele.SolidGN, XYZ_Ele)
            XYZ_Ele.SolidGroup(XYZ_Ele.SolidGN) = JMK(0)
            XYZ_Ele.SolidGroupE(XYZ_Ele.SolidGN) = SEG(JEOR(i, 5), 2) * 1000
            XYZ_Ele.SolidGroupSE(XYZ_Ele.SolidGN) = SEG(JEOR(i, 5), 2) * 400
            '端部厚度WEB/DEG(L,3)
            If JEOR(i, 12) = JEND Or (JBGN = 0 And JEOR(i, 10) <= JEND) Then
                XYZ_Ele.SolidGroupD(XYZ_Ele.SolidGN) = SEG(JEOR(i, 5), 3)
            Else
                XYZ_Ele.SolidGroupD(XYZ_Ele.SolidGN) = 0
            End If
            XYZ_Ele.SolidGroupPR(XYZ_Ele.SolidGN) = 0.2
            XYZ_Ele.SolidGroupTE(XYZ_Ele.SolidGN) = 0.00001   '仅为设置一个数值修改为1E-5
            XYZ_Ele.SolidGroupS(XYZ_Ele.SolidGN) = "第" & CStr(i) & "号桥面系单元之间系梁单元组实体单元数：" & CStr(JMK(0))
        End If

        ' Arrays are sized to 4*jThyw*(JMK(0)+1), which exceeds the four corners each cell can
        ' add: JMK(0)=10 gives 132.
        ict = 4 * jThyw * (JMK(0) + 1)
        AddSolidN8(XYZ_Ele.Solid + ict, XYZ_Ele)
        ReDim myArr(ict, 3)
        ReDim TargetEleNode(ict), ShellY_Elex(ict), ShellY_Eley(ict)

        ' This is the same corner merge as for non-deck members, but with four corners per cell in
        ' both element kinds. JSDSL counts the unique corners, and myArr(cell, corner) indexes
        ' them.
        JSDSL = 0
        kct = 0                 '各层节点数
        '各层节点数
        For jct = 1 To JMK(0)
            nyw1 = jct
            '截面左右侧厚度层数
            For nyw = 0 To jThyw
                '寻找各层节点数和节点号
                For ict = 1 To JSDSL
                    '对于立面为2，虽然上下节点坐标相同但节点坐标号在内容存储时不同，三面体情况下
                    If (Abs(ShellY_Elex(ict) - SXZB(0, nyw1, 2 * nyw + 1)) < 0.005F And _
                            Abs(ShellY_Eley(ict) - SXZB(0, nyw1, 2 * nyw + 2)) < 0.005F) Then GoTo MR190
                Next ict
                JSDSL = JSDSL + 1
                '桥面平面图单元截面坐标的数组   面内单元坐标
                ShellY_Elex(JSDSL) = SXZB(0, nyw1, 2 * nyw + 1)
                ShellY_Eley(JSDSL) = SXZB(0, nyw1, 2 * nyw + 2)
                ict = JSDSL
MR190:              If (nyw = 0) Then kct = kct + 1
                myArr(kct, nyw) = ict
            Next nyw
        Next jct
        JiemianTX_TICHUJJLHB(XIANSHU0, JiemianTX0)
        ReDim bTargetEle(JSDSL)
        ' Pdsyzb is the support-matching tolerance, 0.4*SHITIDYCC capped at 0.01: SHITIDYCC 0.02
        ' gives 0.008, and 0.05 gives 0.01.
        If 0.4 * SHITIDYCC > 0.01 Then '计算偏离支座位移大小
            Pdsyzb = 0.01
        Else
            Pdsyzb = 0.4 * SHITIDYCC
        End If
        '桥面断面和支座结构拟合程度
        For jct = 1 To JSDSL             '桥面系板壳单元组节点计数: JSDSL
            For ict = 1 To XIANSHU0      'XIANSHU段数  JiemianTX0(段数,4)二维数组(线段的两节点坐标xh(1),yh(1), xh(2),yh(2))
                TargetEleN = DianXianJu2(ShellY_Elex(jct), ShellY_Eley(jct), JiemianTX0(ict, 1), _
                        JiemianTX0(ict, 2), JiemianTX0(ict, 3), JiemianTX0(ict, 4), tx, ty)      '求单元节点到两节点连线的距离
                ' A corner is flagged when its distance to a segment is under the tolerance and
                ' the foot point (tx,ty) lies between the segment's end coordinates on both axes;
                ' each product is nonpositive only in that case.
                If TargetEleN < Pdsyzb And (JiemianTX0(ict, 1) - tx) * (JiemianTX0(ict, 3) - tx) <= 0 And _
                        (JiemianTX0(ict, 2) - ty) * (JiemianTX0(ict, 4) - ty) <= 0 Then
                    bTargetEle(jct) = True              '原断面和支座线相交,替代
                End If
            Next ict
        Next jct
        NodeNum1 = XYZ_Ele.Node
        x = SXZ(i, 1)
        ' jct 0 is the front plane and jct 1 the plane shifted by b0; shells skip the second
        ' plane.
        For jct = 0 To 1
            If ZBJIEMIANYN And (jct > 0) Then
                '板壳单元只生成一排节点
            Else
                'X为纵向
                For ict = 1 To JSDSL
                    XYZLXKJZBPYJS(x + jct * b0, ShellY_Elex(ict), XL, bL, bWD, ysxzb0)
                    AdddNode3D(XYZ_Ele)
                    XYZ_Ele.X(XYZ_Ele.Node) = XL
                    XYZ_Ele.Y(XYZ_Ele.Node) = bL
                    XYZ_Ele.Z(XYZ_Ele.Node) = bWD + ShellY_Eley(ict)
                    TargetEleNode(ict) = XYZ_Ele.Node
                    ' Flagged corners are swapped for the restrained node when RestrictNode
                    ' accepts; unflagged corners keep the newly created node.
                    If bTargetEle(ict) Then              '原断面和支座线相交,替代
                        bRST = RestrictNode(True, XYZ_Ele.Node, i, 1, Ele_Node, XYZ_Ele)
                        If bRST Then
                            TargetEleNode(ict) = XYZ_Ele.Restrict(XYZ_Ele.Node + 1)
                        End If
                    End If
                Next ict
                '******实体单元
                If ZBJIEMIANYN Then
                    For ict = 1 To JMK(0)
                        kct = XYZ_Ele.Shell + ict                '单元号
                        XYZ_Ele.ShellN4(kct, 0) = b0 * 1000
                        XYZ_Ele.ShellN4(kct, 1) = TargetEleNode(myArr(ict, 0))
                        XYZ_Ele.ShellN4(kct, 2) = TargetEleNode(myArr(ict, 1))
                        XYZ_Ele.ShellN4(kct, 3) = TargetEleNode(myArr(ict, 2))
                        XYZ_Ele.ShellN4(kct, 4) = TargetEleNode(myArr(ict, 3))
                    Next ict
                Else
                    '间系梁实体单元
                    For ict = 1 To JMK(0)
                        kct = XYZ_Ele.Solid + ict                '单元号
                        For jSR = 0 To 3
                            If jct = 0 Then
                                XYZ_Ele.SolidN8(kct, jSR) = TargetEleNode(myArr(ict, 3 - jSR))
                            Else
                                XYZ_Ele.SolidN8(kct, 4 + jSR) = TargetEleNode(myArr(ict, 3 - jSR))
                            End If
                        Next jSR
                    Next ict
                End If
            End If
10:         Next jct

        ' Shell elements with a repeated node abort with a message, whereas solids with a repeated
        ' node are removed below.
        If ZBJIEMIANYN Then
            '(JMK(0)为间系梁折线段数)
            '间系梁单元判断相邻单元相同节点
            For ict = 1 To JMK(0)
                For jct = 1 To 4
                    For kct = jct + 1 To 4
                        '将单元的节点相同现象改为错误提示
                        If XYZ_Ele.ShellN4(XYZ_Ele.Shell + ict, jct) = XYZ_Ele.ShellN4(XYZ_Ele.Shell + ict, kct) Then
                            MsgBox(CStr(i) & "号桥面系单元系梁转换为板壳单元时空间节点号重合错！请检查输入数据。", , "桥梁参数有限元3D建模模块")
                            Exit Sub
                        End If
                    Next kct
                Next jct
            Next ict
            XYZ_Ele.Shell = XYZ_Ele.Shell + JMK(0)
        Else                 '判断实体单元的相邻单元是否重叠的判断
            ' Each solid with any repeated node is counted once, because GoTo 100 jumps to the
            ' next cell. Its number is stored in ascending order in jcs, and the group size is
            ' reduced by one.
            kct = 0    '计算将相连的重合节点
            For ict = 1 To JMK(0)
                For jct = 0 To 7
                    For jct1 = jct + 1 To 7
                        If XYZ_Ele.SolidN8(XYZ_Ele.Solid + ict, jct) = XYZ_Ele.SolidN8(XYZ_Ele.Solid + ict, jct1) Then
                            kct = kct + 1                     '重叠的单元数
                            jcs(kct) = XYZ_Ele.Solid + ict    '重叠的单元号
                            XYZ_Ele.SolidGroup(XYZ_Ele.SolidGN) = XYZ_Ele.SolidGroup(XYZ_Ele.SolidGN) - 1
                            GoTo 100
                        End If
                    Next jct1
                Next jct
100:            Next ict

            ' Removal shifts each later row up by the number of removals so far, copying all 12
            ' node columns. With JMK(0)=5 and Solid+2 degenerate, rows Solid+3..Solid+5 move to
            ' Solid+2..Solid+4 and the counter grows by 4.
            For ict = XYZ_Ele.Solid + 1 To XYZ_Ele.Solid + JMK(0)           '实体单元号
                For jct = 1 To kct
                    If ict = jcs(jct) Then
                        For jct1 = ict + 1 To XYZ_Ele.Solid + JMK(0)
                            For jSR = 0 To 11
                                XYZ_Ele.SolidN8(jct1 - jct, jSR) = XYZ_Ele.SolidN8(jct1 - jct + 1, jSR)
                            Next
                        Next jct1
                    End If
                Next jct
            Next ict
            XYZ_Ele.Solid = XYZ_Ele.Solid + JMK(0) - kct
        End If
        ZBJIEMIANYN = JMYN
        Exit Sub
200:
        ' Any runtime error in the routine lands here and is reported through a message box.
        MsgBox("桥面系实体单元系梁坐标计算时出错！请检查输入数据。", , "桥梁参数有限元3D建模模块")
    End Sub
End Module
