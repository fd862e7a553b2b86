' Writes the whole in-memory bridge test model to an already-open file number F as a labelled,
' fixed-width text file. The model covers control settings, alignment, elements, sections,
' materials, rebar, vehicles, load cases, design loads, measurement points and integration
' regions. The single routine WRITEDATABLTFILE2010 writes each block in a fixed order as a header,
' a count line and a table built with FORMATI/FORMATR/FORMATE/FORMATL, so anything reading the
' file must take the blocks in the same order. It neither opens nor closes F. It resets the shared
' counters JBV0 and JSIP, which are not declared here, to walk flat arrays that are split per
' section or rebar group by the counts JVS and JNC0. Any runtime error jumps to GSCWJCX and shows
' a message box, leaving the file partly written.
Partial Module READWRITE


    '************************数据文件存储子程序************************

    Sub WRITEDATABLTFILE2010(ByRef F As Integer)
        '保存数据文件
        On Error GoTo GSCWJCX
        Dim I, J, K, BH As Integer
        Dim ZFC As String
        Const W = 1
        For I = W To Len(DESCRIB) - 3
            If Mid(DESCRIB, I, 1) = "v" Or Mid(DESCRIB, I, 1) = "V" Then Exit For
        Next I
        ' Cut the description just before that letter. This changes DESCRIB itself, not only the
        ' saved text. A match at position 1 leaves it empty.
        If I <= Len(DESCRIB) - 3 Then DESCRIB = Mid(DESCRIB, 1, I - 1)
        ' Caps the description at 70 characters after any cut. The Trim on the next write then
        ' drops the trailing space left by a cut such as the one in the example above.
        DESCRIB = Mid(DESCRIB, 1, 70)
        PrintLine(F, "                   # 标题(ALTAVEL) #" & version)
        PrintLine(F, "    " & Trim(DESCRIB))
        PrintLine(F, " ")
        PrintLine(F, "             # 计算控制信息 # ")
        PrintLine(F, " ")
        PrintLine(F, "    计算核选择(1：OpenSees；3：JFDJ_Win32Dll；6：JFDJ_X64EXE)：" & FORMATI(JFDJ_OpenSees, 2))
        PrintLine(F, "    计算方案(0：静力分析;1：模态分析;2：谱分析;3：时程分析)：" & FORMATI(JSFANGAN, 2))
        PrintLine(F, "    离散方案(0:空间梁格 1:实体单元)：" & FORMATI(LISANFA, 2))
        PrintLine(F, "    实体单元包含钢筋(0:否 1:是)：    " & FORMATI(SolidGJ, 2))
        PrintLine(F, "    计算非线性   (0：不计；1：计算)：" & FORMATI(FEIXIANXING, 2))
        PrintLine(F, "    计算自重     (0：不计；1：计算)：" & FORMATI(ZIZHONG, 2))
        PrintLine(F, "    计算试验荷载 (0：不计；1：计算)：" & FORMATI(ShiYan, 2))
        PrintLine(F, "    提取模态数：  " & FORMATI(ZhenXingNumber, 5))
        PrintLine(F, "    自重系数：    " & FORMATR(ZZAQXS, 8, 3))
        PrintLine(F, "    实体单元横桥向最大尺寸：" & FORMATR(SHITIDYCC, 8, 3))
        PrintLine(F, "    实体单元最大长短边比例：" & FORMATR(SHITIDYCD, 8, 3))
        PrintLine(F, "    影响线加载步长    :" & FORMATR(YXXJZBC, 12, 6))
        PrintLine(F, "    影响线加载起点坐标:" & FORMATR(YXXJZQD, 12, 6))
        PrintLine(F, "    影响线加载终点坐标:" & FORMATR(YXXJZZD, 12, 6))
        PrintLine(F, "    冲击系数1:   " & FORMATR(CHJXSH, 12, 6))
        ' Impact factor 2, span and quadrilateral continuity are written as fixed literals,
        ' whatever the model holds.
        PrintLine(F, "    冲击系数2:   " & FORMATR(0.2, 12, 6))
        PrintLine(F, "    计算跨径 :   " & FORMATR(10, 12, 6))
        PrintLine(F, "    截面四边形连续(0：否；1：是) :   " & FORMATI(0, 2))
        PrintLine(F, " ")
        PrintLine(F, "             # 结构几何信息 #")
        PrintLine(F, " ")
        PrintLine(F, "    桥面竖曲线导线点数：" & FORMATI(LXJH.dxdzs, 5))
        PrintLine(F, " ")
        PrintLine(F, "  序号        桩号        高程        半径")

        ' Vertical-curve rows use 1-based indices up to LXJH.dxdzs. A count of zero writes the
        ' header and no rows.
        For BH = 1 To LXJH.dxdzs
            PrintLine(F, FORMATI(BH, 5) & FORMATR(LXJH.xzh(BH), 12, 3) & _
                                         FORMATR(LXJH.zgc(BH), 12, 3) & FORMATR(LXJH.rbj(BH), 12, 3))
        Next BH
        PrintLine(F, " ")

        PrintLine(F, "    桥面平曲线导线点数：" & FORMATI(LXJH.jdzs, 5))
        PrintLine(F, " ")
        PrintLine(F, "   序号       X           Y           R           A1          A2")

        For I = 1 To LXJH.jdzs
            PrintLine(F, FORMATI(I, 5) & FORMATR(LXJH.x(I), 12, 3) & _
                      FORMATR(LXJH.Y(I), 12, 3) & FORMATR(LXJH.R(I), 12, 3) & _
                      FORMATR(LXJH.A1(I), 12, 3) & FORMATR(LXJH.A2(I), 12, 3))
        Next I
        PrintLine(F, " ")
        PrintLine(F, "    桥面净宽：    " & FORMATR(LXJH.qmxqmjk, 15, 4))
        PrintLine(F, "    路拱横坡：    " & FORMATR(LXJH.qmxhp, 15, 4))
        PrintLine(F, "    防水层厚：    " & FORMATR(LXJH.qmxfsch, 15, 4))
        PrintLine(F, "    防水层容重：  " & FORMATR(LXJH.qmxfschrz, 15, 4))
        PrintLine(F, "    沥青层厚：    " & FORMATR(LXJH.qmxlqch, 15, 4))
        PrintLine(F, "    沥青层容重：  " & FORMATR(LXJH.qmxlqchrz, 15, 4))
        PrintLine(F, "    护栏宽：      " & FORMATR(LXJH.qmxhulank, 15, 4))
        PrintLine(F, "    护栏每米重：  " & FORMATR(LXJH.qmxhulanz, 15, 4))
        PrintLine(F, " ")
        PrintLine(F, "    桥面系单元取消顶面横坡：  " & FORMATI(LXJH.qmxdxhp, 5))
        PrintLine(F, "    桥面系单元横向分段数：    " & FORMATI(QMXHXFDSHU, 5))
        PrintLine(F, "    桥面系单元横向分段间距：  " & FORMATR(QMXHXFDJU, 8, 3))
        PrintLine(F, "    桥面系单元横向分段间隔：  " & FORMATR(QMXHXFDJG, 8, 3))
        PrintLine(F, "    桥面系单元梁端斜角：      " & FORMATR(ZLLDXJJD, 8, 3))
        PrintLine(F, "    桥面系单元起点中心偏移值：" & FORMATR(LXJH.qmxqdpy, 8, 3))
        PrintLine(F, "    桥面系单元终点中心偏移值：" & FORMATR(LXJH.qmxzdpy, 8, 3))
        PrintLine(F, " ")
        PrintLine(F, "              # 单元控制信息 # ")
        PrintLine(F, " ")
        PrintLine(F, "    桥面系单元总数    ：" & FORMATI(JED, 5))
        ' Element numbering is split into ranges: deck 1..JED, non-deck JED+1..JE0-JSCB, cables
        ' JE0-JSCB+1..JE0, and plane supports JE0+1..JE0+JLB. Example: JE0=50, JED=30, JSCB=8
        ' gives 12 non-deck elements.
        PrintLine(F, "    非桥面系单元总数  ：" & FORMATI(JE0 - JED - JSCB, 5))
        PrintLine(F, "    斜拉桥拉索单元总数：" & FORMATI(JSCB, 5))
        PrintLine(F, "    平面支承杆件总数  ：" & FORMATI(JLB, 5))
        PrintLine(F, " ")
        PrintLine(F, "单元号 i节点 j节点 i截面 j截面  材料    网格数")
        For I = 1 To JE0
            ZFC = FORMATI(I, 5)
            ' The six columns are i node, j node, i section, j section, material and mesh count,
            ' so JEOR(I, 6) is the mesh count. The limit test depends only on I, so it fires on
            ' the first column of an offending element.
            For J = 1 To 6
                ' Returning here leaves the file ending inside the element table and shows only
                ' this message, not the one at GSCWJCX. The check covers elements up to JE0 -
                ' JSCB.
                If JEOR(I, 6) > 4 And I <= JE0 - JSCB Then
                    MsgBox("单元网格数不能超过4！", , "桥梁荷载试验分析系统——BLT")
                    Exit Sub
                End If
                ZFC = ZFC & FORMATI(JEOR(I, J), 6)
            Next J
            ' Range markers go on the first and last line of each range. With JED=30, JE0=50 and
            ' JSCB=8, elements 1/30 get the deck markers, 31/42 the non-deck markers and 43/50 the
            ' cable markers. One line can carry more than one marker, for example when JED=1.
            If I = 1 Then ZFC = ZFC & "   桥面系单元信息始"
            If I = JED Then ZFC = ZFC & "   桥面系单元信息完"
            If JE0 > JED And I = JED + 1 Then ZFC = ZFC & "   非桥面系单元信息始"
            If JE0 > JED And I = JE0 - JSCB Then ZFC = ZFC & "   非桥面系单元信息完"
            If JSCB > 0 And I = JE0 - JSCB + 1 Then ZFC = ZFC & "   拉索单元信息始"
            If JSCB > 0 And I = JE0 Then ZFC = ZFC & "   拉索单元信息完"
            PrintLine(F, ZFC)
        Next I
        PrintLine(F, " ")
        PrintLine(F, "              # 单元坐标信息 # ")
        PrintLine(F, " ")
        PrintLine(F, " 单元    i端上缘x    i端下缘x    i端上缘y    i端下缘y    j端上缘x    j端下缘x    j端上缘y    j端下缘y")
        For I = 1 To JE0
            ZFC = FORMATI(I, 5)
            For J = 1 To 8
                ' The eight SXZ columns per element are the upper and lower x and y coordinates at
                ' the i end and then at the j end, in header order.
                ZFC = ZFC & FORMATR(SXZ(I, J), 12, 3)
            Next J
            If I = 1 Then ZFC = ZFC & "   桥面系单元信息始"
            If I = JED Then ZFC = ZFC & "   桥面系单元信息完"
            If JE0 > JED And I = JED + 1 Then ZFC = ZFC & "   非桥面系单元信息始"
            If JE0 > JED And I = JE0 - JSCB Then ZFC = ZFC & "   非桥面系单元信息完"
            If JSCB > 0 And I = JE0 - JSCB + 1 Then ZFC = ZFC & "   拉索单元信息始"
            If JSCB > 0 And I = JE0 Then ZFC = ZFC & "   拉索单元信息完"
            PrintLine(F, ZFC)
        Next I

        PrintLine(F, " ")
        PrintLine(F, "              # 桥面系单元横系梁信息 #")
        PrintLine(F, " ")
        PrintLine(F, " 序号 i端系梁 j端系梁")
        ' Every deck element gets a cross-beam row, and both beam numbers are always written as 0.
        For I = 1 To JED
            PrintLine(F, FORMATI(I, 5) & FORMATI(0, 5) & FORMATI(0, 5))
        Next I

        If FJED > 0 Then
            PrintLine(F, " ")
            PrintLine(F, "              # 非桥面系单元横向信息 #")
            PrintLine(F, " ")
            PrintLine(F, " 序号   累计单元号 横向段数 i端系梁  i端间距     j端间距")
            For I = 1 To FJED
                ZFC = FORMATI(I, 5) & FORMATI(JED + I, 11)
                For J = 1 To 2
                    ZFC = ZFC + FORMATI(FQMXDYXXI(I, J), 8)
                Next J
                ZFC = ZFC & FORMATR(FQMXDYXXD(I, 1), 12, 4)
                ZFC = ZFC & FORMATR(FQMXDYXXD(I, 2), 12, 4)
                PrintLine(F, ZFC)
            Next I
        End If

        If JSCB > 0 Then
            PrintLine(F, " ")
            PrintLine(F, "              # 拉索单元张拉力及横向信息 #")
            PrintLine(F, " ")
            PrintLine(F, " 序号   累计单元号 横向段数     j端中距     i端索距     j端索距        张拉力")
            For I = 1 To JSCB
                ' Cable rows map to the last JSCB elements. With JE0=50 and JSCB=8, row 1 is
                ' element 43 and row 8 is element 50.
                ZFC = FORMATI(I, 5) & FORMATI(JE0 - JSCB + I, 11)
                ZFC = ZFC + FORMATI(LSDYXXI(I, 1), 9)
                For J = 1 To 4
                    ZFC = ZFC & FORMATR(LSDYXXD(I, J), 12, 4)
                Next J
                ZFC = ZFC & FORMATR(SSCL(I), 15, 4)
                PrintLine(F, ZFC)
            Next I
        End If

        PrintLine(F, " ")
        PrintLine(F, "             # 支承杆件元信息 #")
        PrintLine(F, " ")
        PrintLine(F, "      平面支承杆件：")
        PrintLine(F, " ")
        If JLB > 0 Then
            PrintLine(F, " 序号 累计单元号 约束节点  水平约束 垂直约束 转角约束 横向约束     桩号     桥面距")
            For I = 1 To JLB
                ' Plane supports are numbered after all JE0 elements. Their station and deck
                ' distance come from SXZ rows beyond JE0, columns 1 and 3.
                ZFC = FORMATI(I, 5) & FORMATI(JE0 + I, 9)
                For J = 1 To 5
                    ZFC = ZFC & FORMATI(JLBR(I, J), 9)
                Next J
                ZFC = ZFC & FORMATR(SXZ(JE0 + I, 1), 12, 3)
                ZFC = ZFC & FORMATR(SXZ(JE0 + I, 3), 12, 3)
                PrintLine(F, ZFC)
            Next I
        End If

        PrintLine(F, " ")
        PrintLine(F, "      空间支撑杆件总数：" & FORMATI(ZCHGJYZS, 5))
        PrintLine(F, " ")
        If ZCHGJYZS > 0 Then
            PrintLine(F, " 序号    约束方向       桩号           支距         桥面距           长度           面积           弹模")
            For I = 1 To ZCHGJYZS
                ZFC = FORMATI(I, 5)
                ZFC = ZFC & FORMATI(ZCHGJYXXI(I, 1), 10)
                For J = 1 To 5
                    ZFC = ZFC & FORMATR(ZCHGJYXXD(I, J), 15, 4)
                Next J
                ' The loop above exits with J = 6, so this writes ZCHGJYXXD(I, 6), the modulus
                ' column, with no decimals.
                ZFC = ZFC & FORMATR(ZCHGJYXXD(I, J), 15, 0)
                PrintLine(F, ZFC)
            Next I
        End If

        PrintLine(F, " ")
        PrintLine(F, "             # 截面几何信息 #")
        PrintLine(F, " ")
        PrintLine(F, "     截面几何类型总数：" & FORMATI(JS0, 5))
        ' JBV0 is a running column index into SSC across all sections. With JVS = {3, 2}, section
        ' 1 uses columns 1-3 and section 2 uses columns 4-5. SSC is indexed (value, point), not
        ' (point, value).
        JBV0 = 0
        For I = 1 To JS0
            PrintLine(F, " ")
            PrintLine(F, FORMATI(I, 5) & " 号截面变宽点数：" & FORMATI(JVS(I), 5))
            PrintLine(F, " ")
            PrintLine(F, " 序号       宽度x       高度z      空心宽")
            For J = 1 To JVS(I)
                ZFC = FORMATI(J, 5)
                JBV0 = JBV0 + 1
                For K = 1 To 3
                    ZFC = ZFC & FORMATR(SSC(K, JBV0), 12, 4)
                Next K
                PrintLine(F, ZFC)
            Next J
        Next I
        '新程序-----从美化界面进入的，合并在上面
        If LISANFA = 0 Then
            PrintLine(F, " ")
            PrintLine(F, "             # 空间梁格截面几何信息 #")
            PrintLine(F, " ")
            PrintLine(F, "    空间梁格截面总数：" & FORMATI(KJLGJM, 5))
            PrintLine(F, " ")
            PrintLine(F, " 序号  分段数   截面号1  截面号2      截面高         型心高           面积     水平轴惯矩     垂直轴惯矩       抗扭惯矩          容重    横向分段间距       上缘宽度   上缘形心左距       下缘宽度   下缘形心左距 所属单元号")
            For I = 1 To KJLGJM
                ' The integer fields use indices 0-2 and the twelve real fields use indices 0-11.
                ' The reals get 9 decimals, and the owning-element text from KJLGXXSTR is appended
                ' last.
                ZFC = FORMATI(I, 5) & FORMATI(KJLGXXI(I, 0), 8) & FORMATI(KJLGXXI(I, 1), 8) & FORMATI(KJLGXXI(I, 2), 8)
                For J = 0 To 11
                    ZFC = ZFC + FORMATR(KJLGXXD(I, J), 15, 9)
                Next J
                ZFC = ZFC & "   " & KJLGXXSTR(I)
                PrintLine(F, ZFC)
            Next I
        End If
        '新程序-----从美化界面进入的，合并在上面

        PrintLine(F, " ")
        PrintLine(F, "             # 结构材料信息 #")
        PrintLine(F, " ")
        PrintLine(F, "     结构材料类型总数：" & FORMATI(JM0, 5))
        PrintLine(F, " ")
        PrintLine(F, "  编号 抗压弹模      抗弯弹模          容重    线膨胀系数")
        For I = 1 To JM0
            ZFC = FORMATI(I, 5)
            For J = 1 To 4
                ' Material constants go through FORMATE, not the FORMATR used by most other
                ' tables.
                ZFC = ZFC & FORMATE(SEG(I, J), 13, 5)
            Next J
            PrintLine(F, ZFC)
        Next I
        PrintLine(F, " ")
        PrintLine(F, "             # 钢筋控制信息 #")
        PrintLine(F, " ")
        PrintLine(F, "        钢筋总数：" & FORMATI(JC0, 5))
        If JC0 > 0 Then
            PrintLine(F, " ")
            PrintLine(F, "  组号  类型 横向根数 纵向组数  横向间距    竖向间距    纵向间距 横向对称（0：否；1：是）")
            ' The file column order differs from the array order. JTCN(I, 2), (I, 4) and (I, 0)
            ' come first, then the three yylpmcsR spacings, and JTCN(I, 3) comes last as the
            ' symmetry flag.
            For I = 1 To JC0
                ZFC = FORMATI(I, 5)
                ZFC = ZFC & FORMATI(JTCN(I, 2), 6)
                ZFC = ZFC & FORMATI(JTCN(I, 4), 6)
                ZFC = ZFC & FORMATI(JTCN(I, 0), 9)
                ZFC = ZFC & FORMATR(yylpmcsR(I, 0), 12, 3)
                ZFC = ZFC & FORMATR(yylpmcsR(I, 1), 12, 3)
                ZFC = ZFC & FORMATR(yylpmcsR(I, 2), 12, 3)
                ZFC = ZFC & FORMATI(JTCN(I, 3), 6)
                PrintLine(F, ZFC)
            Next I

            PrintLine(F, " ")
            PrintLine(F, "             # 钢筋几何信息 #")
            ' JSIP walks SCIP and JYYL continuously across groups, in the same way JBV0 walks SSC.
            ' It therefore assumes the groups' points are stored back to back in group order.
            JSIP = 0
            For I = 1 To JC0
                PrintLine(F, " ")
                PrintLine(F, FORMATI(I, 5) & "  组钢筋导线点数：" & FORMATI(JNC0(I), 5))
                PrintLine(F, yylSTR(I))
                PrintLine(F, " 点号        桩号        支距        边距        半径       初应力 边位(0：上缘;1：下缘)")
                For J = 1 To JNC0(I)
                    JSIP = JSIP + 1
                    ZFC = FORMATI(J, 5)
                    For K = 1 To 4
                        ZFC = ZFC & FORMATR(SCIP(JSIP, K), 12, 3)
                    Next K
                    ' Column 0, the initial stress, is written after columns 1-4 to match the
                    ' header order. The edge flag from JYYL closes the row.
                    ZFC = ZFC & FORMATR(SCIP(JSIP, 0), 12, 3)
                    ZFC = ZFC & FORMATI(JYYL(JSIP), 4)
                    PrintLine(F, ZFC)
                Next J
            Next I
        End If

        PrintLine(F, " ")
        PrintLine(F, "             # 钢筋材料信息 #")
        PrintLine(F, " ")
        PrintLine(F, "        钢筋力学类型总数：" & FORMATI(JGSY, 5))
        If JGSY > 0 Then
            PrintLine(F, " ")
            PrintLine(F, "  型号     孔道面积       钢筋面积       弹性模量")
            For I = 1 To JGSY
                ZFC = FORMATI(I, 5)
                For J = 1 To 3
                    ' Rebar material rows hold three values each, also written through FORMATE.
                    ZFC = ZFC & FORMATE(SCAA(I, J), 15, 5)
                Next J
                PrintLine(F, ZFC)
            Next I
        End If

        PrintLine(F, "")
        PrintLine(F, "               # 汽车信息 # ")

        PrintLine(F, "")
        PrintLine(F, "     汽车类型总数：" & FORMATI(QCLXZS, 5))
        If QCLXZS > 0 Then
            PrintLine(F, "")
            PrintLine(F, "   序号      轮距    前轴重g1      轴距d1      轴重g2      轴距d2      轴重g3      轴距d3      轴重g4      轴距d4      轴重g5 汽车轴数")
            For I = 1 To QCLXZS
                ZFC = FORMATI(I, 5)
                ' Ten reals per vehicle (wheel track, then alternating axle weights and spacings),
                ' followed by the axle count from QCLXI.
                For J = 1 To 10
                    ZFC = ZFC & FORMATR(QCLXD(I, J), 12, 4)
                Next J
                ZFC = ZFC & FORMATI(QCLXI(I), 8)
                PrintLine(F, ZFC)
            Next I
        End If

        PrintLine(F, " ")
        PrintLine(F, "                # 荷载工况信息 # ")
        PrintLine(F, " ")
        PrintLine(F, "     荷载工况总数：" & FORMATI(HZGKZS, 5))
        For K = 1 To HZGKZS
            PrintLine(F, " ")
            ' The case number is appended unformatted, so its width grows with the number of
            ' digits.
            PrintLine(F, "     工况 " & K)
            ' A stored description is used only when its trimmed length exceeds one character, and
            ' it is cut to 80. Otherwise the line summarises the case's point-load and vehicle
            ' counts.
            If Len(Trim(HZGKXXS(K))) > 1 Then
                PrintLine(F, Mid(Trim(HZGKXXS(K)), 1, 80))
            Else
                PrintLine(F, "   本工况集中荷载" & JZZLS(K) & "个；汽车荷载" & QCHZS(K) & "个")
            End If
            PrintLine(F, "     集中荷载总数：" & FORMATI(JZZLS(K), 5))
            PrintLine(F, "     汽车荷载总数：" & FORMATI(QCHZS(K), 5))
            If JZZLS(K) > 0 Then
                PrintLine(F, " ")
                PrintLine(F, "      集中荷载")
                PrintLine(F, " ")
                PrintLine(F, " 序号        桩号        支距      桥面距        量值 方向(1:顺桥；2:横桥；3:竖桥；)")
                For I = 1 To JZZLS(K)
                    ' Load data is kept per case in the third index K. Each point load has
                    ' station, offset, deck distance and magnitude, plus a direction code from
                    ' JZZLXXI.
                    PrintLine(F, FORMATI(I, 5) & FORMATR(JZZLXXD(I, 0, K), 12, 4) & FORMATR(JZZLXXD(I, 1, K), 12, 4) & _
                              FORMATR(JZZLXXD(I, 2, K), 12, 4) & FORMATR(JZZLXXD(I, 3, K), 12, 3) & _
                              FORMATI(JZZLXXI(I, K), 5))
                Next I
            End If
            If QCHZS(K) > 0 Then
                PrintLine(F, " ")
                PrintLine(F, "      汽车荷载")
                PrintLine(F, "  序号 类型 方向    前轴桩号     支距")
                For I = 1 To QCHZS(K)
                    ZFC = FORMATI(I, 5)
                    ' QCHZXXI gives the vehicle type and direction, and QCHZXXD gives the
                    ' front-axle station and offset, all for case K.
                    ZFC = ZFC & FORMATI(QCHZXXI(I, 1, K), 5)
                    ZFC = ZFC & FORMATI(QCHZXXI(I, 2, K), 5)
                    ZFC = ZFC & FORMATR(QCHZXXD(I, 1, K), 12, 4)
                    ZFC = ZFC & FORMATR(QCHZXXD(I, 2, K), 12, 4)
                    PrintLine(F, ZFC)
                Next I
            End If
        Next K

        PrintLine(F, " ")
        PrintLine(F, "             # 设计荷载信息 #")
        PrintLine(F, " ")
        PrintLine(F, "            活载等级信息")
        PrintLine(F, " ")
        PrintLine(F, " 汽车 挂车 特载 满布人群 步道人群")
        ' The five live-load grades share one line, with widths 5, 5, 5, 9 and 9 lining up under
        ' the header.
        PrintLine(F, FORMATL(JPQ(1), 5) & FORMATL(JPQ(2), 5) & _
                  FORMATL(JPQ(3), 5) & FORMATL(JPQ(4), 9) & _
                  FORMATL(JPQ(5), 9))
        ' A vehicle grade of 30 selects the custom vehicle. Its 13 SDPQ values, 5 axle weights and
        ' then 8 spacings, go on one line.
        If JPQ(1) = 30 Then
            PrintLine(F, " ")
            PrintLine(F, "   任意车列纵向尺寸及轴重描述")
            PrintLine(F, " ")
            ZFC = ""
            PrintLine(F, "     轴重1       轴重2       轴重3       轴重4       轴重5       轴距1       轴距2       轴距3       轴距4       轴距5       轴距6       轴距7       轴距8")
            For I = 1 To 13
                ZFC = ZFC & FORMATR(SDPQ(I), 12, 3)
            Next I
            PrintLine(F, ZFC)
        End If

        ' The special-load grade JPQ(3) is also the number of axles listed. SPXS is indexed
        ' (field, axle), with row 1 the weight and row 2 the distance.
        If JPQ(3) > 0 Then
            PrintLine(F, " ")
            PrintLine(F, "   特载各轴纵向描述")
            PrintLine(F, " ")
            PrintLine(F, "   特征轴数：" & JPQ(3))
            PrintLine(F, " ")
            PrintLine(F, " 序号      轴重      距离")
            For I = 1 To JPQ(3)
                ZFC = FORMATI(I, 5)
                For J = 1 To 2
                    ZFC = ZFC & FORMATR(SPXS(J, I), 12, 3)
                Next J
                PrintLine(F, ZFC)
            Next I
        End If

        PrintLine(F, " ")
        PrintLine(F, "     活载横向分配系数沿跨径变化点数：" & FORMATI(JVET, 5))
        If JVET > 0 Then
            PrintLine(F, " ")
            PrintLine(F, " 点号        汽车        挂车        特载    满布人群    步道人群        桩号")
            For I = 1 To JVET
                ZFC = FORMATI(I, 5)
                For J = 1 To 5
                    ' Each change point has five distribution factors in header order, followed by
                    ' its station from SXET1.
                    ZFC = ZFC & FORMATR(SETA1(I, J), 12, 3)
                Next J
                ZFC = ZFC & FORMATR(SXET1(I), 12, 3)
                PrintLine(F, ZFC)
            Next I
        End If

        PrintLine(F, "")
        PrintLine(F, "      荷载效率计算内容：")
        PrintLine(F, "")
        ' One row per load case. Widths 26 and 28 place the location and element codes under their
        ' long header captions.
        If HZGKZS > 0 Then
            PrintLine(F, " ")
            PrintLine(F, " 工况号  位置（0：桥面系；1：非桥面系;2:拉索；3：支撑） 单元号  端号  内容（0：弯矩；1：剪力或支反力;2:轴力；3：挠度）")
            For K = 1 To HZGKZS
                PrintLine(F, FORMATI(K, 5) & FORMATI(JTST(K, 1), 26) & FORMATI(JTST(K, 2), 28) & FORMATI(JTST(K, 3), 8) & FORMATI(JTST(K, 4), 6))
            Next K
        End If

        PrintLine(F, "")
        PrintLine(F, "               # 测点信息 # ")
        PrintLine(F, "")
        PrintLine(F, "    测点总数：" & FORMATI(CDZS, 5))
        If CDZS > 0 Then
            PrintLine(F, " ")
            PrintLine(F, "  序号       桩号        支距      桥面距      横向角      水平角 类型(1：应力；2：位移)")
            For I = 1 To CDZS
                ' Each point's free-text label from CedianXXS follows a comma after the
                ' fixed-width fields.
                PrintLine(F, FORMATI(I, 5) & FORMATR(CedianXXD(I, 0), 12, 3) & FORMATR(CedianXXD(I, 1), 12, 3) & _
                                             FORMATR(CedianXXD(I, 2), 12, 3) & FORMATR(CedianXXD(I, 3), 12, 3) & _
                                             FORMATR(CedianXXD(I, 4), 12, 3) & FORMATI(CedianXXI(I), 5) & ", " & CedianXXS(I))
            Next I
        End If
        '新程序-----内力积分区域信息
        PrintLine(F, "")
        PrintLine(F, "               # 内力积分区域信息 # ")
        PrintLine(F, "")
        PrintLine(F, "    内力积分区域总数：" & FORMATI(JFQYZS, 5))
        If JFQYZS > 0 Then
            PrintLine(F, " ")
            PrintLine(F, "  序号      桩号1       桩号2       支距1       支距2     桥面距1     桥面距2      名称")
            For I = 1 To JFQYZS
                ' Each region has two stations, two offsets and two deck distances, followed by
                ' its name after " , ".
                PrintLine(F, FORMATI(I, 5) & FORMATR(JFQYXXD(I, 0), 12, 3) & FORMATR(JFQYXXD(I, 1), 12, 3) & _
                                        FORMATR(JFQYXXD(I, 2), 12, 3) & FORMATR(JFQYXXD(I, 3), 12, 3) & _
                                         FORMATR(JFQYXXD(I, 4), 12, 3) & FORMATR(JFQYXXD(I, 5), 12, 3) & " , " & JFQYXXS(I))
            Next I
        End If
        ' Keeps a normal finish from falling into the error handler below.
        Exit Sub
GSCWJCX:
        ' Reached from any runtime error after the On Error statement, such as a bad file number
        ' or an array index out of range. Lines already written stay in the file.
        MsgBox("备份文件时出错,请检查数据！", , "桥梁荷载试验分析系统——BLT")
    End Sub

End Module
