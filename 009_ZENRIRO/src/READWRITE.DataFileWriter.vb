' Writes the whole current model to the text file already open on file number F, as a fixed-layout
' data file with Chinese labels, reading every value from module-level counters and arrays.
' Sections come in a fixed order: control settings, alignment, element connectivity and
' coordinates, transverse details, supports, sections, materials, reinforcement, vehicles, load
' cases, design loads, measuring points, integration regions and the spectrum count. Many tables
' are written only when their count is positive or when LISANFA is 0, so any reader of this file
' must apply the same conditions. Two running cursors, JBV0 and JSIP, walk flat arrays of section
' points and reinforcement points in group order, and both are reset here before use. A runtime
' error jumps to OUT, shows a message and returns with the file partly written, and the routine
' neither opens nor closes F.
Partial Module READWRITE
    ''' <summary>
    ''' F must already be open for sequential output; it is passed ByRef but never reassigned here.
    ''' </summary>
    Public Sub WRITEDATAFILE2010(ByRef F As Integer)
        '写数据文件
        On Error GoTo OUT

        Dim j1 As Integer = 1
        Dim I, J, K As Integer
        Dim A As String
        '对主题DESCRIB进行处理
        For K = j1 To Len(DESCRIB) - 3
            If Mid(DESCRIB, K, 1) = "v" Or Mid(DESCRIB, K, 1) = "V" Then Exit For
        Next K
        ' The loop scans positions 1 to Len-3 for the first "v" or "V" and keeps only the text
        ' before it. Example: "Bridge v2.1" (11 characters) is scanned over positions 1 to 8, a
        ' "v" is found at 8, and DESCRIB becomes the first 7 characters. If no "v" is found, K
        ' ends at Len-2 and nothing is cut. The last three characters are never checked, and an
        ' empty title skips the loop and is left unchanged.
        If K <= Len(DESCRIB) - 3 Then
            DESCRIB = Mid(DESCRIB, 1, K - 1)
        End If
        ' Caps the title at 70 characters. Mid returns the whole string when it is shorter.
        DESCRIB = Mid(DESCRIB, 1, 70)

        PrintLine(F, "                   # 标题(SBNA2010) #" & version)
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
        ' These three entries are written as fixed literal values, not taken from model state.
        PrintLine(F, "    冲击系数2:   " & FORMATR(0.5, 12, 6))
        PrintLine(F, "    计算跨径 :   " & FORMATR(10, 12, 6))
        PrintLine(F, "    截面四边形连续(0：否；1：是) :   " & FORMATI(0, 2))
        PrintLine(F, " ")
        PrintLine(F, "             # 结构几何信息 #")
        PrintLine(F, " ")
        PrintLine(F, "    桥面竖曲线导线点数：" & FORMATI(LXJH.dxdzs, 5))
        PrintLine(F, " ")
        PrintLine(F, "  序号        桩号        高程        半径")
        ' Alignment arrays are read 1-based up to their counts, so a zero count writes only the
        ' headings.
        For I = 1 To LXJH.dxdzs
            PrintLine(F, FORMATI(I, 5) & FORMATR(LXJH.xzh(I), 12, 3) & FORMATR(LXJH.zgc(I), 12, 3) & FORMATR(LXJH.rbj(I), 12, 3))
        Next I
        PrintLine(F, " ")
        PrintLine(F, "    桥面平曲线导线点数：" & FORMATI(LXJH.jdzs, 5))
        PrintLine(F, " ")
        PrintLine(F, "   序号       X           Y           R           A1          A2")
        For I = 1 To LXJH.jdzs
            PrintLine(F, FORMATI(I, 5) & FORMATR(LXJH.x(I), 12, 3) & FORMATR(LXJH.y(I), 12, 3) & FORMATR(LXJH.R(I), 12, 3) & FORMATR(LXJH.A1(I), 12, 3) & FORMATR(LXJH.A2(I), 12, 3))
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
        ' Elements are numbered in blocks: deck elements 1..JED, then non-deck elements, then
        ' cables JE0-JSCB+1..JE0. Example: JE0=50, JED=30, JSCB=8 gives 12 non-deck elements.
        ' Plane supports follow as JE0+1..JE0+JLB.
        PrintLine(F, "    非桥面系单元总数  ：" & FORMATI(JE0 - JED - JSCB, 5))
        PrintLine(F, "    斜拉桥拉索单元总数：" & FORMATI(JSCB, 5))
        PrintLine(F, "    平面支承杆件总数  ：" & FORMATI(JLB, 5))
        PrintLine(F, " ")
        PrintLine(F, "单元号 i节点 j节点 i截面 j截面  材料    网格数")
        ' Each line holds the element number followed by JEOR columns 1 to 6, in header order.
        ' Column 6 is the mesh count that is checked below.
        For I = 1 To JE0
            A = FORMATI(I, 5)
            For J = 1 To 6
                ' The test does not depend on J, so a failing element exits on its first pass.
                ' Leaving here skips both the rest of the file and the error handler, so the file
                ' ends after the element lines already written. Elements up to JE0-JSCB are
                ' tested, and cables are not.
                If JEOR(I, 6) > 4 And I <= JE0 - JSCB Then
                    MsgBox("单元网格数不能超过4！", , TileName)
                    Exit Sub
                End If
                A = A & FORMATI(JEOR(I, J), 6)
            Next J
            ' Block markers are appended to the boundary rows. With JE0=50, JED=30 and JSCB=8, the
            ' markers fall on 1, 30, 31, 42, 43 and 50. With JED=1, the start and end markers
            ' share one line. With JSCB=0, the non-deck end marker lands on JE0.
            If I = 1 Then A = A & "   桥面系单元信息始"
            If I = JED Then A = A & "   桥面系单元信息完"
            If JE0 > JED And I = JED + 1 Then A = A & "   非桥面系单元信息始"
            If JE0 > JED And I = JE0 - JSCB Then A = A & "   非桥面系单元信息完"
            If JSCB > 0 And I = JE0 - JSCB + 1 Then A = A & "   拉索单元信息始"
            If JSCB > 0 And I = JE0 Then A = A & "   拉索单元信息完"
            PrintLine(F, A)
        Next I
        PrintLine(F, " ")
        PrintLine(F, "              # 单元坐标信息 # ")
        PrintLine(F, " ")
        PrintLine(F, " 单元    i端上缘x    i端下缘x    i端上缘y    i端下缘y    j端上缘x    j端下缘x    j端上缘y    j端下缘y")
        ' Eight SXZ coordinates are written per element, with the same block markers as the
        ' connectivity table.
        For I = 1 To JE0
            A = FORMATI(I, 5)
            For J = 1 To 8
                A = A & FORMATR(SXZ(I, J), 12, 3)
            Next J
            If I = 1 Then A = A & "   桥面系单元信息始"
            If I = JED Then A = A & "   桥面系单元信息完"
            If JE0 > JED And I = JED + 1 Then A = A & "   非桥面系单元信息始"
            If JE0 > JED And I = JE0 - JSCB Then A = A & "   非桥面系单元信息完"
            If JSCB > 0 And I = JE0 - JSCB + 1 Then A = A & "   拉索单元信息始"
            If JSCB > 0 And I = JE0 Then A = A & "   拉索单元信息完"
            PrintLine(F, A)
        Next I
        ' The deck cross-beam table exists only for the lattice discretisation (LISANFA=0). For
        ' solid elements it is omitted entirely.
        If LISANFA = 0 Then
            PrintLine(F, " ")
            PrintLine(F, "              # 桥面系单元横向信息 #")
            PrintLine(F, " ")
            PrintLine(F, "      桥面系单元横梁数：" & FORMATI(QMXHLZS, 5))
            If QMXHLZS > 0 Then
                PrintLine(F, " ")
                PrintLine(F, " 序号           桩号 材料号")
                For I = 1 To QMXHLZS
                    PrintLine(F, FORMATI(I, 5) & FORMATR(QMXHLZH(I), 15, 4) & FORMATI(QMXHLCL(I), 5))
                Next I
            End If
        End If

        If FJED > 0 Then
            PrintLine(F, " ")
            PrintLine(F, "              # 非桥面系单元横向信息 #")
            PrintLine(F, " ")
            PrintLine(F, " 序号   累计单元号 横向段数 i端系梁 j端系梁  i端间距     j端间距")
            For I = 1 To FJED
                A = FORMATI(I, 5) & FORMATI(JED + I, 11)
                For J = 1 To 3
                    A = A & FORMATI(FQMXDYXXI(I, J), 8)
                Next J
                A = A & FORMATR(FQMXDYXXD(I, 1), 12, 4)
                A = A & FORMATR(FQMXDYXXD(I, 2), 12, 4)
                PrintLine(F, A)
            Next I
        End If

        '拉索单元横向信息
        If JSCB > 0 Then
            PrintLine(F, " ")
            PrintLine(F, "              # 拉索单元张拉力及横向信息 #")
            PrintLine(F, " ")
            PrintLine(F, " 序号   累计单元号 横向段数 i端系梁 j端系梁  i端中距     j端中距     i端索距     j端索距        张拉力")
            For I = 1 To JSCB
                A = FORMATI(I, 5) & FORMATI(JE0 - JSCB + I, 11)
                For J = 1 To 3
                    A = A & FORMATI(LSDYXXI(I, J), 8)
                Next J
                For J = 1 To 4
                    A = A & FORMATR(LSDYXXD(I, J), 12, 4)
                Next J
                A = A & FORMATR(SSCL(I), 15, 4)
                PrintLine(F, A)
            Next I
        End If

        PrintLine(F, " ")
        PrintLine(F, "             # 支承杆件元信息 #")
        PrintLine(F, " ")
        PrintLine(F, "      平面支承杆件：")
        PrintLine(F, " ")
        ' The plane-support heading is always written, but the table only when JLB is positive.
        If JLB > 0 Then
            PrintLine(F, " 序号 累计单元号 约束节点  水平约束 垂直约束 转角约束 横向约束     桩号     桥面距")
            For I = 1 To JLB
                A = FORMATI(I, 5) & FORMATI(JE0 + I, 9)
                For J = 1 To 5
                    A = A & FORMATI(JLBR(I, J), 9)
                Next J
                ' The pile number and deck distance of each plane support come from SXZ rows
                ' beyond JE0, taken from columns 1 and 3.
                A = A & FORMATR(SXZ(JE0 + I, 1), 12, 3)
                A = A & FORMATR(SXZ(JE0 + I, 3), 12, 3)
                PrintLine(F, A)
            Next I
        End If
        PrintLine(F, " ")
        PrintLine(F, "      空间支撑杆件总数：" & FORMATI(ZCHGJYZS, 5))
        PrintLine(F, " ")
        If ZCHGJYZS > 0 Then
            PrintLine(F, " 序号    约束方向       桩号           支距         桥面距           长度           面积           弹模")
            For I = 1 To ZCHGJYZS
                A = FORMATI(I, 5)
                A = A & FORMATI(ZCHGJYXXI(I, 1), 10)
                For J = 1 To 5
                    A = A & FORMATR(ZCHGJYXXD(I, J), 15, 4)
                Next J
                ' After the loop above finishes, J equals 6, so this writes ZCHGJYXXD(I, 6) with
                ' no decimals. That value fills the modulus column named last in the header.
                A = A & FORMATR(ZCHGJYXXD(I, J), 15, 0)
                PrintLine(F, A)
            Next I
        End If

        PrintLine(F, " ")
        PrintLine(F, "             # 截面几何信息 #")
        PrintLine(F, " ")
        PrintLine(F, "     截面几何类型总数：" & FORMATI(JS0, 5))
        ' JBV0 is a running column index into SSC, where all sections are stored back to back.
        ' Example: JVS(1)=3 and JVS(2)=2 put section 1 in columns 1 to 3 and section 2 in columns
        ' 4 to 5. SSC is indexed (value, point), the reverse of most tables here.
        JBV0 = 0
        For J = 1 To JS0
            PrintLine(F, " ")
            PrintLine(F, FORMATI(J, 5) & " 号截面变宽点数：" & FORMATI(JVS(J), 5))
            PrintLine(F, " ")
            PrintLine(F, " 序号       宽度x       高度z      空心宽")
            For I = 1 To JVS(J)
                A = FORMATI(I, 5)
                JBV0 = JBV0 + 1
                For K = 1 To 3
                    A = A & FORMATR(SSC(K, JBV0), 12, 3)
                Next K
                PrintLine(F, A)
            Next I
        Next J
        If LISANFA = 0 Then
            PrintLine(F, " ")
            PrintLine(F, "             # 空间梁格截面几何信息 #")
            PrintLine(F, " ")
            PrintLine(F, "    空间梁格截面总数：" & FORMATI(KJLGJM, 5))
            PrintLine(F, " ")
            PrintLine(F, " 序号  分段数   截面号1  截面号2      截面高         型心高           面积     水平轴惯矩     垂直轴惯矩       抗扭惯矩          容重    横向分段间距       上缘宽度   上缘形心左距       下缘宽度   下缘形心左距 所属单元号")
            For I = 1 To KJLGJM
                ' Each lattice section row writes three integers (KJLGXXI indices 0 to 2), twelve
                ' reals (KJLGXXD indices 0 to 11) and the element-list text.
                A = FORMATI(I, 5) & FORMATI(KJLGXXI(I, 0), 8) & FORMATI(KJLGXXI(I, 1), 8) & FORMATI(KJLGXXI(I, 2), 8)
                For K = 0 To 11
                    A = A & FORMATR(KJLGXXD(I, K), 15, 6)
                Next K
                A = A & "   " & KJLGXXSTR(I)
                PrintLine(F, A)
            Next I
        End If

        PrintLine(F, " ")
        PrintLine(F, "             # 结构材料信息 #")
        PrintLine(F, " ")
        PrintLine(F, "     结构材料类型总数：" & FORMATI(JM0, 5))
        PrintLine(F, " ")
        PrintLine(F, "  编号 抗压弹模      抗弯弹模          容重    线膨胀系数")
        For I = 1 To JM0
            A = FORMATI(I, 5)
            For J = 1 To 4
                ' Material rows are written with FORMATE, unlike the geometry tables, which use
                ' FORMATR.
                A = A & FORMATE(SEG(I, J), 13, 5)
            Next J
            PrintLine(F, A)
        Next I

        PrintLine(F, " ")
        PrintLine(F, "      支撑杆/系梁材料总数：" & FORMATI(HXLCLZS, 5))
        If HXLCLZS > 0 Then
            PrintLine(F, " ")
            PrintLine(F, " 序号       弹性模量          容重    截面高/杆件长   面积/截面号 水平轴惯矩/截面距  垂直轴惯矩      抗扭惯矩")
            For I = 1 To HXLCLZS
                A = FORMATI(I, 5)
                For J = 1 To 7
                    A = A & FORMATE(HXLCLXXD(I, J), 15, 6)
                Next J
                PrintLine(F, A)
            Next I
        End If
        PrintLine(F, " ")
        PrintLine(F, "             # 钢筋控制信息 #")
        PrintLine(F, " ")
        PrintLine(F, "        钢筋总数：" & FORMATI(JC0, 5))
        If JC0 > 0 Then
            PrintLine(F, " ")
            PrintLine(F, "  组号  类型 横向根数 纵向组数  横向间距    竖向间距    纵向间距 横向对称（0：否；1：是）")
            For I = 1 To JC0
                A = FORMATI(I, 5)
                ' JTCN columns are written in the order 2, 4, 0, and then 3 after the three
                ' spacings, to match the header. Column 1 is not written.
                A = A & FORMATI(JTCN(I, 2), 6)
                A = A & FORMATI(JTCN(I, 4), 6)
                A = A & FORMATI(JTCN(I, 0), 9)
                A = A & FORMATR(yylpmcsR(I, 0), 12, 3)
                A = A & FORMATR(yylpmcsR(I, 1), 12, 3)
                A = A & FORMATR(yylpmcsR(I, 2), 12, 3)
                A = A & FORMATI(JTCN(I, 3), 6)
                PrintLine(F, A)
            Next I
            PrintLine(F, " ")
            PrintLine(F, "             # 钢筋几何信息 #")
            JSIP = 0
            For I = 1 To JC0
                PrintLine(F, " ")
                PrintLine(F, FORMATI(I, 5) & "  组钢筋导线点数：" & FORMATI(JNC0(I), 5))
                ' Each group's free-text line yylSTR(I) sits between its point count and the table
                ' header.
                PrintLine(F, yylSTR(I))
                PrintLine(F, " 点号        桩号        支距        边距        半径       初应力 边位(0：上缘;1：下缘)")
                For J = 1 To JNC0(I)
                    JSIP = JSIP + 1
                    A = FORMATI(J, 5)
                    For K = 1 To 4
                        A = A & FORMATR(SCIP(JSIP, K), 12, 3)
                    Next K
                    ' SCIP column 0 is written after columns 1 to 4, so it fills the
                    ' initial-stress column of the header. JYYL then supplies the edge flag.
                    A = A & FORMATR(SCIP(JSIP, 0), 12, 3)
                    A = A & FORMATI(JYYL(JSIP), 4)
                    PrintLine(F, A)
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
                A = FORMATI(I, 5)
                For J = 1 To 3
                    A = A & FORMATE(SCAA(I, J), 15, 5)
                Next J
                PrintLine(F, A)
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
                A = FORMATI(I, 5)
                For J = 1 To 10
                    A = A & FORMATR(QCLXD(I, J), 12, 4)
                Next J
                A = A & FORMATI(QCLXI(I), 8)
                PrintLine(F, A)
            Next I
        End If
        PrintLine(F, " ")
        PrintLine(F, "                # 荷载工况信息 # ")
        PrintLine(F, " ")
        PrintLine(F, "     荷载工况总数：" & FORMATI(HZGKZS, 5))
        For K = 1 To HZGKZS
            PrintLine(F, " ")
            PrintLine(F, "     工况 " & K)
            ' A stored description is used only if it is longer than one character after trimming,
            ' and it is cut to 80 characters. Otherwise a summary line built from the two load
            ' counts is written.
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
                    PrintLine(F, FORMATI(I, 5) & FORMATR(JZZLXXD(I, 0, K), 12, 4) & FORMATR(JZZLXXD(I, 1, K), 12, 4) & FORMATR(JZZLXXD(I, 2, K), 12, 4) & FORMATR(JZZLXXD(I, 3, K), 12, 3) & FORMATI(JZZLXXI(I, K), 5))
                Next I
            End If
            If QCHZS(K) > 0 Then
                PrintLine(F, " ")
                PrintLine(F, "      汽车荷载")
                PrintLine(F, "  序号 类型 方向    前轴桩号     支距")
                For I = 1 To QCHZS(K)
                    A = FORMATI(I, 5)
                    A = A & FORMATI(QCHZXXI(I, 1, K), 5)
                    A = A & FORMATI(QCHZXXI(I, 2, K), 5)
                    A = A & FORMATR(QCHZXXD(I, 1, K), 12, 4)
                    A = A & FORMATR(QCHZXXD(I, 2, K), 12, 4)
                    PrintLine(F, A)
                Next I
            End If
        Next K

        PrintLine(F, " ")
        PrintLine(F, "             # 设计荷载信息 #")
        PrintLine(F, " ")
        PrintLine(F, "            活载等级信息")
        PrintLine(F, " ")
        PrintLine(F, " 汽车 挂车 特载 满布人群 步道人群")
        PrintLine(F, FORMATL(JPQ(1), 5) & FORMATL(JPQ(2), 5) & FORMATL(JPQ(3), 5) & FORMATL(JPQ(4), 9) & FORMATL(JPQ(5), 9))
        ' The 13 SDPQ values (five axle weights and eight spacings, per the header) are written
        ' only when JPQ(1) equals 30.
        If JPQ(1) = 30 Then
            PrintLine(F, " ")
            PrintLine(F, "   任意车列纵向尺寸及轴重描述")
            PrintLine(F, " ")
            A = ""
            PrintLine(F, "     轴重1       轴重2       轴重3       轴重4       轴重5       轴距1       轴距2       轴距3       轴距4       轴距5       轴距6       轴距7       轴距8")
            For J = 1 To 13
                A = A & FORMATR(SDPQ(J), 12, 3)
            Next J
            PrintLine(F, A)
        End If
        ' JPQ(3) serves both as the switch for this table and as its number of axles. SPXS is
        ' indexed (column, axle).
        If JPQ(3) > 0 Then
            PrintLine(F, " ")
            PrintLine(F, "   特载各轴纵向描述")
            PrintLine(F, " ")
            PrintLine(F, "   特征轴数：" & JPQ(3))
            PrintLine(F, " ")
            PrintLine(F, " 序号      轴重      距离")
            For I = 1 To JPQ(3)
                A = FORMATI(I, 5)
                For J = 1 To 2
                    A = A & FORMATR(SPXS(J, I), 12, 3)
                Next J
                PrintLine(F, A)
            Next I
        End If
        PrintLine(F, " ")
        PrintLine(F, "     活载横向分配系数沿跨径变化点数：" & FORMATI(JVET, 5))
        If JVET > 0 Then
            PrintLine(F, " ")
            PrintLine(F, " 点号        汽车        挂车        特载    满布人群    步道人群        桩号")
            For I = 1 To JVET
                A = FORMATI(I, 5)
                For J = 1 To 5
                    A = A & FORMATR(SETA1(I, J), 12, 3)
                Next J
                A = A & FORMATR(SXET1(I), 12, 3)
                PrintLine(F, A)
            Next I
        End If
        ' 荷载效率法计算信息写入
        PrintLine(F, "")
        PrintLine(F, "      荷载效率计算内容：")
        PrintLine(F, "")
        ' One row is written per load case from JTST(K, 1..4). The wide field widths of 26 and 28
        ' line the numbers up under the long header labels.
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
                ' The measuring-point name follows the numeric fields after a comma, as free text.
                PrintLine(F, FORMATI(I, 5) & FORMATR(CedianXXD(I, 0), 12, 3) & FORMATR(CedianXXD(I, 1), 12, 3) & FORMATR(CedianXXD(I, 2), 12, 3) & FORMATR(CedianXXD(I, 3), 12, 3) & FORMATR(CedianXXD(I, 4), 12, 3) & FORMATI(CedianXXI(I), 5) & ", " & CedianXXS(I))
            Next I
        End If

        PrintLine(F, "")
        PrintLine(F, "               # 内力积分区域信息 # ")
        PrintLine(F, "")
        PrintLine(F, "    内力积分区域总数：" & FORMATI(JFQYZS, 5))
        If JFQYZS > 0 Then
            PrintLine(F, " ")
            PrintLine(F, "  序号      桩号1       桩号2       支距1       支距2     桥面距1     桥面距2      名称")
            For I = 1 To JFQYZS
                PrintLine(F, FORMATI(I, 5) & FORMATR(JFQYXXD(I, 0), 12, 3) & FORMATR(JFQYXXD(I, 1), 12, 3) & FORMATR(JFQYXXD(I, 2), 12, 3) & FORMATR(JFQYXXD(I, 3), 12, 3) & FORMATR(JFQYXXD(I, 4), 12, 3) & FORMATR(JFQYXXD(I, 5), 12, 3) & " , " & JFQYXXS(I))
            Next I
        End If

        PrintLine(F, " ")
        ' Only the number of stored spectrum curves is written here, not their data.
        PrintLine(F, "    谱曲线条数：" & FORMATI(DefSpectral.storePuDat.Count, 5))
        PrintLine(F, " ")
        ' This return keeps the normal path from falling into the error message below.
        Exit Sub
OUT:
        ' Any runtime error after the first statement lands here, for example an index past an
        ' array bound when a count exceeds its array. Lines already written stay in the file.
        MsgBox("备份文件时出错,请检查数据！", , TileName)
        Exit Sub
    End Sub
End Module
