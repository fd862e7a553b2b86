' Writes the in-memory bridge model to an already open text file as a labelled, column-formatted
' listing. It covers the title and control flags, then road alignment, elements and their
' coordinates, cross-sections, materials, reinforcement, vehicles, load cases, design loads,
' measuring points, integration regions and response spectra. WRITE3DDATA reads only shared
' module-level arrays and counts plus the DefSpectral store. It formats each value through
' FORMATI, FORMATR, FORMATE or Drawpicture.FORMATL and prints the sections in a fixed order that
' any reader of the file depends on. Element tables share one numbering: deck elements first, then
' other elements, then cables, with plane supports after JE0. Running counters walk flat arrays in
' step with per-item point counts.
Option Explicit On
Imports System.Math
Partial Module READWRITE

    ''' <summary>
    ''' f must already be an open file number that PrintLine can write to. It is copied into IF0 and
    ''' never reassigned, so the ByRef has no effect on the caller.
    ''' </summary>
    Public Sub WRITE3DDATA(ByRef f As Integer)
        ' Any runtime error jumps to ERR1, including an index past the end of an array whose count
        ' variable is larger than its filled size.
        On Error GoTo ERR1
        Dim ISTR As Long
        Dim IF0, J As Integer
        Dim I, IVJ, J1 As Integer
        Dim SSTR As String

        ' ISTR only sets the start of the title scan. IF0 is the file number used by every
        ' PrintLine below.
        ISTR = 1 : IF0 = f

        For I = ISTR To Len(DESCRIB) - 3
            If Mid$(DESCRIB, I, 1) = "v" Or Mid$(DESCRIB, I, 1) = "V" Then Exit For
        Next I

        ' Truncation happens only when a match was found, up to Len - 3. No match, or a title
        ' shorter than 4 characters leaves it whole. Example: "ABC V12345" (length 10) has V at 5,
        ' so the title becomes "ABC ". This changes the shared DESCRIB itself.
        If I <= Len(DESCRIB) - 3 Then DESCRIB = Mid$(DESCRIB, 1, I - 1)
        ' Caps the stored title at 70 characters. The Trim on the printed line then removes the
        ' trailing space left by the cut, so "ABC " prints as "ABC" after four spaces.
        DESCRIB = Mid$(DESCRIB, 1, 70)
        PrintLine(IF0, "                   # 标题(ALTAVEL) #  " + Vision)
        PrintLine(IF0, "    " + Trim(DESCRIB))
        PrintLine(IF0, " ") : PrintLine(IF0, "             # 计算制信息 # ") : PrintLine(IF0, " ")
        ' Each control flag is written as a bare number. The label in front lists the codes the
        ' value is expected to take, e.g. 1, 3 or 6 for the solver choice.
        PrintLine(IF0, "    计算核选择(1：OpenSees；3：JFDJ_Win32Dll；6：JFDJ_X64EXE)：" + FORMATI(JFDJ_OpenSees, 2))
        PrintLine(IF0, "    计算方案(0：静力分析;1：模态分析;2：谱分析;3：时程分析)：" + FORMATI(JSFANGAN, 2))
        PrintLine(IF0, "    离散方案(0:空间梁格 1:实体单元)：" + FORMATI(LISANFA, 2))
        PrintLine(IF0, "    实体单元包含钢筋(0:否 1:是)：    " + FORMATI(SolidGJ, 2))
        PrintLine(IF0, "    计算非线性   (0：不计；1：计算)：" + FORMATI(FEIXIANXING, 2))
        PrintLine(IF0, "    计算自重     (0：不计；1：计算)：" + FORMATI(ZIZHONG, 2))
        PrintLine(IF0, "    计算试验荷载 (0：不计；1：计算)：" + FORMATI(ShiYan, 2))
        PrintLine(IF0, "    提取模态数：  " + FORMATI(ZhenXingNumber, 5))
        PrintLine(IF0, "    自重系数：    " + FORMATR(ZZAQXS, 8, 3))
        PrintLine(IF0, "    实体单元横桥向最大尺寸：" + FORMATR(SHITIDYCC, 8, 3))
        PrintLine(IF0, "    实体单元最大长短边比例：" + FORMATR(SHITIDYCD, 8, 3))
        PrintLine(IF0, "    影响线加载步长    :" + FORMATR(YXXJZBC, 12, 6))
        PrintLine(IF0, "    影响线加载起点坐标:" + FORMATR(YXXJZQD, 12, 6))
        PrintLine(IF0, "    影响线加载终点坐标:" + FORMATR(YXXJZZD, 12, 6))
        PrintLine(IF0, "    冲击系数1:   " + FORMATR(CHJXSH, 12, 6))
        PrintLine(IF0, "    冲击系数2:   " + FORMATR(CHJXSH2, 12, 6))
        PrintLine(IF0, "    计算跨径 :   " + FORMATR(CJSKJ, 12, 6))
        PrintLine(IF0, "    截面四边形连续(0：否；1：是) :   " + FORMATI(JMWGLX, 2))
        PrintLine(IF0, " ")

        PrintLine(IF0, "             # 结构几何信息 #") : PrintLine(IF0, " ")
        ' Vertical curve points are printed 1 to LXJH.dxdzs with station, elevation and radius. A
        ' count of 0 leaves only the heading and column titles.
        PrintLine(IF0, "    桥面竖曲线导线点数：" + FORMATI(LXJH.dxdzs, 5)) : PrintLine(IF0, " ")
        PrintLine(IF0, "  序号        桩号        高程        半径")
        For I = 1 To LXJH.dxdzs
            PrintLine(IF0, FORMATI(I, 5) + FORMATR(LXJH.xzh(I), 12, 3) + FORMATR(LXJH.zgc(I), 12, 3) + FORMATR(LXJH.rbj(I), 12, 3))
        Next I
        PrintLine(IF0, " ")
        PrintLine(IF0, "    桥面平曲线导线点数：" + FORMATI(LXJH.jdzs, 5)) : PrintLine(IF0, " ")
        PrintLine(IF0, "   序号       X           Y           R           A1          A2")
        ' Horizontal curve points carry X, Y, R, A1 and A2 from the LXJH arrays, all at index I,
        ' so the five arrays must hold at least jdzs entries.
        For I = 1 To LXJH.jdzs
            PrintLine(IF0, FORMATI(I, 5) + FORMATR(LXJH.X(I), 12, 3) + FORMATR(LXJH.Y(I), 12, 3) + FORMATR(LXJH.R(I), 12, 3) + FORMATR(LXJH.A1(I), 12, 3) + FORMATR(LXJH.A2(I), 12, 3))
        Next I

        PrintLine(IF0, " ")
        ' These eight deck-surface fields are written as the constant 0.0 instead of from model
        ' data, so the section keeps its lines and layout.
        PrintLine(IF0, "    桥面净宽：    " + FORMATR(0.0F, 15, 4))
        PrintLine(IF0, "    路拱横坡：    " + FORMATR(0.0F, 15, 4))
        PrintLine(IF0, "    防水层厚：    " + FORMATR(0.0F, 15, 4))
        PrintLine(IF0, "    防水层容重：  " + FORMATR(0.0F, 15, 4))
        PrintLine(IF0, "    沥青层厚：    " + FORMATR(0.0F, 15, 4))
        PrintLine(IF0, "    沥青层容重：  " + FORMATR(0.0F, 15, 4))
        PrintLine(IF0, "    护栏宽：      " + FORMATR(0.0F, 15, 4))
        PrintLine(IF0, "    护栏每米重：  " + FORMATR(0.0F, 15, 4))

        PrintLine(IF0, " ")
        PrintLine(IF0, "    导角控制尺寸（0：不控制：一般0.0-1.0单位：m）：  " + FORMATR(DAOJIAOCC, 12, 6))
        PrintLine(IF0, "    桥面系单元横向分段数：    " + FORMATI(QMXHXFDSHU, 5))
        PrintLine(IF0, "    桥面系单元横向分段间距：  " + FORMATR(QMXHXFDJU, 8, 3))
        ' Spacing interval and the start and end centre offsets are also fixed at 0.0. Only the
        ' count, spacing and end skew angle come from the model.
        PrintLine(IF0, "    桥面系单元横向分段间隔：  " + FORMATR(0.0F, 8, 3))
        PrintLine(IF0, "    桥面系单元梁端斜角：      " + FORMATR(ZLLDXJJD, 8, 3))
        PrintLine(IF0, "    桥面系单元起点中心偏移值：" + FORMATR(0.0F, 8, 3))
        PrintLine(IF0, "    桥面系单元终点中心偏移值：" + FORMATR(0.0F, 8, 3))
        PrintLine(IF0, " ")
        PrintLine(IF0, "              # 单元控制信息 # ") : PrintLine(IF0, " ")
        PrintLine(IF0, "    桥面系单元总数    ：" + FORMATI(JED, 5))
        ' The non-deck count is derived, not stored. With JE0 = 120, JED = 80 and JSCB = 10 it
        ' prints 30, and those elements are numbered 81 to 110, with cables numbered 111 to 120.
        PrintLine(IF0, "    非桥面系单元总数  ：" + FORMATI(JE0 - JED - JSCB, 5))
        PrintLine(IF0, "    斜拉桥拉索单元总数：" + FORMATI(JSCB, 5))
        PrintLine(IF0, "    平面支承杆件总数  ：" + FORMATI(JLB, 5))
        PrintLine(IF0, " ")

        PrintLine(IF0, "单元号 i节点 j节点 i截面 j截面  材料    网格数")
        ' One row per element: its number, then JEOR columns 1 to 6 in header order, ending with
        ' the mesh count in column 6.
        For I = 1 To JE0
            SSTR = FORMATI(I, 5)
            For J = 1 To 6
                ' Stops the whole write for an element numbered up to JE0 - JSCB whose mesh count
                ' exceeds 4. Exit Sub bypasses ERR1, so PROSTOP is not called and the file keeps
                ' only the lines already printed. The check runs before any column of that row is
                ' added.
                If JEOR(I, 6) > 4 And I <= JE0 - JSCB Then MsgBox("单元网格数不能超过4！", MsgBoxStyle.OkOnly, "桥梁荷载试验分析系统——BLT") : Exit Sub
                SSTR = SSTR + FORMATI(JEOR(I, J), 6)
            Next J

            ' Boundary rows get a start or end tag for their group. In the 120/80/10 example, rows
            ' 1, 80, 81, 110, 111 and 120 are tagged. One row can collect two tags, e.g. row 1
            ' when JED = 1.
            If I = 1 Then SSTR = SSTR + "   桥面系单元信息始"
            If I = JED Then SSTR = SSTR + "   桥面系单元信息完"
            If JE0 > JED And I = JED + 1 Then SSTR = SSTR + "   非桥面系单元信息始"
            If JE0 > JED And I = JE0 - JSCB Then SSTR = SSTR + "   非桥面系单元信息完"
            If JSCB > 0 And I = JE0 - JSCB + 1 Then SSTR = SSTR + "   拉索单元信息始"
            If JSCB > 0 And I = JE0 Then SSTR = SSTR + "   拉索单元信息完"
            PrintLine(IF0, SSTR)
        Next I

        PrintLine(IF0, " ")
        PrintLine(IF0, "              # 单元坐标信息 # ")
        PrintLine(IF0, " ")
        PrintLine(IF0, " 单元    i端上缘x    i端下缘x    i端上缘y    i端下缘y    j端上缘x    j端下缘x    j端上缘y    j端下缘y")

        ' Eight SXZ columns per element, in the header order: upper and lower x, then upper and
        ' lower y, at the i end and then the j end. The same group tags as the element table are
        ' appended.
        For I = 1 To JE0
            SSTR = FORMATI(I, 5)
            For J = 1 To 8
                SSTR = SSTR + FORMATR(SXZ(I, J), 12, 3)
            Next J
            If I = 1 Then SSTR = SSTR + "   桥面系单元信息始"
            If I = JED Then SSTR = SSTR + "   桥面系单元信息完"
            If JE0 > JED And I = JED + 1 Then SSTR = SSTR + "   非桥面系单元信息始"
            If JE0 > JED And I = JE0 - JSCB Then SSTR = SSTR + "   非桥面系单元信息完"
            If JSCB > 0 And I = JE0 - JSCB + 1 Then SSTR = SSTR + "   拉索单元信息始"
            If JSCB > 0 And I = JE0 Then SSTR = SSTR + "   拉索单元信息完"
            PrintLine(IF0, SSTR)
        Next I

        PrintLine(IF0, " ")
        PrintLine(IF0, "              # 桥面系单元横系梁信息 #")
        PrintLine(IF0, " ")
        PrintLine(IF0, " 序号 i端系梁 j端系梁")
        ' Only deck elements 1 to JED get crossbeam entries. Column 0 of QMXHLJM is the i end and
        ' column 1 is the j end.
        For I = 1 To JED
            PrintLine(IF0, FORMATI(I, 5) + FORMATI(QMXHLJM(I, 0), 5) + FORMATI(QMXHLJM(I, 1), 5))
        Next I

        If FJED > 0 Then
            PrintLine(IF0, " ")
            PrintLine(IF0, "              # 非桥面系单元横向信息 #")
            PrintLine(IF0, " ")
            PrintLine(IF0, " 序号   累计单元号 横向段数 i端系梁  i端间距     j端间距")
            For I = 1 To FJED
                ' The cumulative element number assumes non-deck rows start right after the deck,
                ' so row 1 prints element JED + 1, e.g. 81.
                SSTR = FORMATI(I, 5) + FORMATI(JED + I, 11)
                For J = 1 To 2
                    SSTR = SSTR + FORMATI(FQMXDYXXI(I, J), 8)
                Next J
                SSTR = SSTR + FORMATR(FQMXDYXXD(I, 1), 12, 4)
                SSTR = SSTR + FORMATR(FQMXDYXXD(I, 2), 12, 4)
                PrintLine(IF0, SSTR)
            Next I
        End If

        If JSCB > 0 Then
            PrintLine(IF0, " ")
            PrintLine(IF0, "              # 拉索单元张拉力及横向信息 #")
            PrintLine(IF0, " ")
            PrintLine(IF0, " 序号   累计单元号 横向段数     j端中距     i端索距     j端索距        张拉力")
            For I = 1 To JSCB
                ' Cable rows are numbered from the tail of the element list: JE0 - JSCB + I, e.g.
                ' 111 to 120. LSDYXXD supplies four distances and SSCL the tension.
                SSTR = FORMATI(I, 5) + FORMATI(JE0 - JSCB + I, 11)
                SSTR = SSTR + FORMATI(LSDYXXI(I), 9)

                For J = 1 To 4
                    SSTR = SSTR + FORMATR(LSDYXXD(I, J), 12, 4)
                Next J
                SSTR = SSTR + FORMATR(SSCL(I), 15, 4)
                PrintLine(IF0, SSTR)
            Next I
        End If

        PrintLine(IF0, " ")
        PrintLine(IF0, "             # 支承杆件元信息 #")
        PrintLine(IF0, " ")
        PrintLine(IF0, "      平面支承杆件：")
        PrintLine(IF0, " ")

        If JLB > 0 Then
            PrintLine(IF0, " 序号 累计单元号 约束节点  水平约束 垂直约束 转角约束 横向约束     桩号     桥面距")
            For I = 1 To JLB
                ' Plane supports are numbered past the last element, JE0 + I. Their station and
                ' deck distance come from SXZ rows JE0 + 1 onward (columns 1 and 3), so SXZ must
                ' hold JE0 + JLB rows.
                SSTR = FORMATI(I, 5) + FORMATI(JE0 + I, 9)
                For J = 1 To 5 : SSTR = SSTR + FORMATI(JLBR(I, J), 9) : Next J
                SSTR = SSTR + FORMATR(SXZ(JE0 + I, 1), 12, 3)
                SSTR = SSTR + FORMATR(SXZ(JE0 + I, 3), 12, 3)
                PrintLine(IF0, SSTR)
            Next I
        End If

        PrintLine(IF0, " ")
        PrintLine(IF0, "      空间支撑杆件总数：" + FORMATI(ZCHGJYZS, 5))
        PrintLine(IF0, " ")
        If ZCHGJYZS > 0 Then
            PrintLine(IF0, " 序号    约束方向       桩号           支距         桥面距           长度           面积           弹模")
            For I = 1 To ZCHGJYZS
                SSTR = FORMATI(I, 5)
                SSTR = SSTR + FORMATI(ZCHGJYXXI(I, 1), 10)
                ' When this inner loop ends, J has advanced to 6. The next line therefore prints
                ' ZCHGJYXXD(I, 6), the elastic modulus column, with no decimals.
                For J = 1 To 5 : SSTR = SSTR + FORMATR(ZCHGJYXXD(I, J), 15, 4) : Next J
                SSTR = SSTR + FORMATR(ZCHGJYXXD(I, J), 15, 0)
                PrintLine(IF0, SSTR)
            Next I
        End If

        PrintLine(IF0, " ")
        PrintLine(IF0, "             # 截面几何信息 #")
        PrintLine(IF0, " ")
        PrintLine(IF0, "     截面几何类型总数：" + FORMATI(JS0, 5))
        ' JBV0 counts points across all sections, so SSC is one flat list in which section I's
        ' points follow those of earlier sections. With JVS = 3 and 2, section 1 reads SSC columns
        ' 1 to 3 and section 2 reads columns 4 and 5.
        JBV0 = 0
        For I = 1 To JS0
            PrintLine(IF0, " ")
            PrintLine(IF0, FORMATI(I, 5) + " 号截面变宽点数：" + FORMATI(JVS(I), 5))
            PrintLine(IF0, " ")
            PrintLine(IF0, " 序号       宽度x       高度z      空心宽")
            For IVJ = 1 To JVS(I)
                SSTR = FORMATI(IVJ, 5)
                JBV0 = JBV0 + 1
                ' SSC is indexed value-first: row 1 is width, row 2 is height and row 3 is hollow
                ' width, for point JBV0.
                For J = 1 To 3 : SSTR = SSTR + FORMATR(SSC(J, JBV0), 12, 3) : Next J
                PrintLine(IF0, SSTR)
            Next IVJ
        Next I

        ' The grillage section table exists only for the spatial grillage scheme (LISANFA = 0).
        ' For solid elements the section is left out entirely.
        If LISANFA = 0 Then
            PrintLine(IF0, " ")
            PrintLine(IF0, "             # 空间梁格截面几何信息 #")
            PrintLine(IF0, " ")
            PrintLine(IF0, "    空间梁格截面总数：" + FORMATI(KJLGJM, 5))
            PrintLine(IF0, " ")
            PrintLine(IF0, " 序号  分段数   截面号1  截面号2      截面高         型心高           面积     水平轴惯矩     垂直轴惯矩       抗扭惯矩          容重    横向分段间距       上缘宽度   上缘形心左距       下缘宽度   下缘形心左距 所属单元号")
            For I = 1 To KJLGJM
                ' Three integers lead each row (segment count and two section numbers), then
                ' twelve KJLGXXD reals from index 0. The KJLGXXSTR text is appended last as the
                ' owning elements.
                SSTR = FORMATI(I, 5) + FORMATI(KJLGXXI(I, 0), 8) + FORMATI(KJLGXXI(I, 1), 8) + FORMATI(KJLGXXI(I, 2), 8)
                For J = 0 To 11
                    SSTR = SSTR + FORMATR(KJLGXXD(I, J), 15, 6)
                Next J
                SSTR = SSTR + "   " + KJLGXXSTR(I)
                PrintLine(IF0, SSTR)
            Next I
        End If

        PrintLine(IF0, " ")
        PrintLine(IF0, "             # 结构材料信息 #")
        PrintLine(IF0, " ")
        PrintLine(IF0, "     结构材料类型总数：" + FORMATI(JM0, 5))
        PrintLine(IF0, " ")
        PrintLine(IF0, "  编号 抗压弹模      抗弯弹模          容重    线膨胀系数")
        For I = 1 To JM0
            SSTR = FORMATI(I, 5)
            For J = 1 To 4
                ' Each material row prints four SEG values through FORMATE with the same width and
                ' precision, unlike the FORMATR columns elsewhere.
                SSTR = SSTR + FORMATE(SEG(I, J), 13, 5)
            Next J
            PrintLine(IF0, SSTR)
        Next I

        PrintLine(IF0, " ")
        PrintLine(IF0, "             # 钢筋控制信息 #")
        PrintLine(IF0, " ")
        PrintLine(IF0, "        钢筋总数：" + FORMATI(JC0, 5))
        If JC0 > 0 Then
            PrintLine(IF0, " ")
            PrintLine(IF0, "  组号  类型 横向根数 纵向组数  横向间距    竖向间距    纵向间距 横向对称（0：否；1：是）")
            For I = 1 To JC0
                SSTR = FORMATI(I, 5)
                ' JTCN columns are read out of index order (2, 4, 0, then 3 after the spacings) to
                ' match the column titles. Changing the order shifts the file's columns.
                SSTR = SSTR + FORMATI(JTCN(I, 2), 6)
                SSTR = SSTR + FORMATI(JTCN(I, 4), 6)
                SSTR = SSTR + FORMATI(JTCN(I, 0), 9)
                SSTR = SSTR + FORMATR(yylpmcsR(I, 0), 12, 3)
                SSTR = SSTR + FORMATR(yylpmcsR(I, 1), 12, 3)
                SSTR = SSTR + FORMATR(yylpmcsR(I, 2), 12, 3)
                SSTR = SSTR + FORMATI(JTCN(I, 3), 6)
                PrintLine(IF0, SSTR)
            Next I
            PrintLine(IF0, " ")
            PrintLine(IF0, "             # 钢筋几何信息 #")
            ' JSIP runs over all groups, like JBV0 over sections. With JNC0 = 4 and 3, group 2
            ' reads SCIP rows 5 to 7.
            JSIP = 0
            For I = 1 To JC0
                PrintLine(IF0, " ")
                PrintLine(IF0, FORMATI(I, 5) + "  组钢筋导线点数：" + FORMATI(JNC0(I), 5))
                ' The group's free text from yylSTR is written as its own line between the point
                ' count and the column titles.
                PrintLine(IF0, yylSTR(I))
                PrintLine(IF0, " 点号        桩号        支距        边距        半径       初应力 边位(0：上缘;1：下缘)")
                For J = 1 To JNC0(I)
                    JSIP = JSIP + 1
                    SSTR = FORMATI(J, 5)
                    ' SCIP columns 1 to 4 come first, then column 0 is printed last as the initial
                    ' stress, followed by the JYYL edge flag for the same point.
                    For J1 = 1 To 4 : SSTR = SSTR + FORMATR(SCIP(JSIP, J1), 12, 3) : Next J1
                    SSTR = SSTR + FORMATR(SCIP(JSIP, 0), 12, 3)
                    SSTR = SSTR + FORMATI(JYYL(JSIP), 4)
                    PrintLine(IF0, SSTR)
                Next J
            Next I
        End If

        PrintLine(IF0, " ")
        PrintLine(IF0, "             # 钢筋材料信息 #")
        PrintLine(IF0, " ")
        PrintLine(IF0, "        钢筋力学类型总数：" + FORMATI(JGSY, 5))
        If JGSY > 0 Then
            PrintLine(IF0, " ")
            PrintLine(IF0, "  型号     孔道面积       钢筋面积       弹性模量")
            For I = 1 To JGSY
                SSTR = FORMATI(I, 5)
                ' Each rebar type prints three SCAA values: duct area, bar area and modulus.
                For J = 1 To 3 : SSTR = SSTR + FORMATE(SCAA(I, J), 15, 5) : Next J
                PrintLine(IF0, SSTR)
            Next I
        End If

        PrintLine(IF0, "")
        PrintLine(IF0, "               # 汽车信息 # ") : PrintLine(IF0, "")
        PrintLine(IF0, "     汽车类型总数：" + FORMATI(QCLXZS, 5))
        If QCLXZS > 0 Then
            PrintLine(IF0, "")
            PrintLine(IF0, "   序号      轮距    前轴重g1      轴距d1      轴重g2      轴距d2      轴重g3      轴距d3      轴重g4      轴距d4      轴重g5 汽车轴数")
            For I = 1 To QCLXZS
                SSTR = FORMATI(I, 5)
                ' QCLXD holds ten reals per vehicle type: track width, then axle loads alternating
                ' with axle spacings. QCLXI gives the axle count.
                For J = 1 To 10 : SSTR = SSTR + FORMATR(QCLXD(I, J), 12, 4) : Next J
                SSTR = SSTR + FORMATI(QCLXI(I), 8)
                PrintLine(IF0, SSTR)
            Next I
        End If

        PrintLine(IF0, " ")
        PrintLine(IF0, "                # 荷载工况信息 # ")

        PrintLine(IF0, " ")
        PrintLine(IF0, "     荷载工况总数：" + FORMATI(HZGKZS, 5))
        For J = 1 To HZGKZS
            PrintLine(IF0, " ")
            PrintLine(IF0, "     工况 " & CStr(J))
            ' A description longer than one character after trimming is printed, cut to 80
            ' characters. Otherwise a summary is built from the counts, and it uses JZZLS only,
            ' not JZZLS00.
            If Len(Trim(HZGKXXS(J))) > 1 Then
                PrintLine(IF0, Mid$(Trim(HZGKXXS(J)), 1, 80) & " 横向最大车辆列数:" & FORMATI(QCLS(J), 5) & " 辆")
            Else
                PrintLine(IF0, "   本工况集中荷载" + CStr(JZZLS(J)) + "个；汽车荷载" + CStr(QCHZS(J)) + "个；横向最大车辆列数：" & FORMATI(QCLS(J), 5) & " 辆")
            End If
            ' The printed concentrated-load total adds both lists, e.g. 2 + 3 = 5.
            PrintLine(IF0, "     集中荷载总数：" + FORMATI(JZZLS(J) + JZZLS00(J), 5))
            PrintLine(IF0, "     汽车荷载总数：" + FORMATI(QCHZS(J), 5))
            If JZZLS(J) > 0 Then
                PrintLine(IF0, " ")
                PrintLine(IF0, "      集中荷载")
                PrintLine(IF0, " ")
                PrintLine(IF0, " 序号        桩号        支距      桥面距        量值 方向(1:顺桥；2:横桥；3:竖桥；)")
                For I = 1 To JZZLS(J)
                    PrintLine(IF0, FORMATI(I, 5) + FORMATR(JZZLXXD(I, 0, J), 12, 4) + FORMATR(JZZLXXD(I, 1, J), 12, 4) + FORMATR(JZZLXXD(I, 2, J), 12, 4) + FORMATR(JZZLXXD(I, 3, J), 12, 3) + FORMATI(JZZLXXI(I, J), 5))
                Next I
            End If
            ' The second concentrated-load list continues the first list's numbering. With JZZLS =
            ' 2 and JZZLS00 = 3, rows are numbered 1, 2, then 3, 4, 5.
            If JZZLS00(J) > 0 Then
                ' The column titles are printed here only when the first list printed none, so
                ' they appear once per load case.
                If JZZLS(J) = 0 Then
                    PrintLine(IF0, " ")
                    PrintLine(IF0, "      集中荷载")
                    PrintLine(IF0, " ")
                    PrintLine(IF0, " 序号        桩号        支距      桥面距        量值 方向(1:顺桥；2:横桥；3:竖桥；)")
                End If
                For I = 1 To JZZLS00(J)
                    PrintLine(IF0, FORMATI(I + JZZLS(J), 5) + FORMATR(JZZLXXD00(I, 0, J), 12, 4) + FORMATR(JZZLXXD00(I, 1, J), 12, 4) + FORMATR(JZZLXXD00(I, 2, J), 12, 4) + FORMATR(JZZLXXD00(I, 3, J), 12, 3) + FORMATI(JZZLXXI00(I, J), 5))
                Next I
            End If
            If QCHZS(J) > 0 Then
                PrintLine(IF0, " ")
                PrintLine(IF0, "      汽车荷载")
                PrintLine(IF0, "  序号 类型 方向    前轴桩号     支距")
                For I = 1 To QCHZS(J)
                    SSTR = FORMATI(I, 5)
                    SSTR = SSTR + FORMATI(QCHZXXI(I, 1, J), 5)
                    SSTR = SSTR + FORMATI(QCHZXXI(I, 2, J), 5)
                    SSTR = SSTR + FORMATR(QCHZXXD(I, 1, J), 12, 4)
                    SSTR = SSTR + FORMATR(QCHZXXD(I, 2, J), 12, 4)
                    PrintLine(IF0, SSTR)
                Next I
            End If
        Next J

        PrintLine(IF0, " ")
        PrintLine(IF0, "             # 设计荷载信息 #")
        PrintLine(IF0, " ")
        PrintLine(IF0, "            活载等级信息")
        PrintLine(IF0, " ")
        PrintLine(IF0, " 汽车 挂车 特载 满布人群 步道人群")
        ' Five live-load grades from JPQ, formatted by Drawpicture.FORMATL. The last two fields
        ' are wider to sit under the longer crowd-load titles.
        PrintLine(IF0, Drawpicture.FORMATL(JPQ(1), 5) + Drawpicture.FORMATL(JPQ(2), 5) + Drawpicture.FORMATL(JPQ(3), 5) + Drawpicture.FORMATL(JPQ(4), 9) + Drawpicture.FORMATL(JPQ(5), 9))
        ' A vehicle grade of 30 adds an arbitrary-vehicle line: 13 SDPQ values, five axle loads
        ' followed by eight spacings.
        If JPQ(1) = 30 Then
            PrintLine(IF0, " ")
            PrintLine(IF0, "   任意车列纵向尺寸及轴重描述")
            PrintLine(IF0, " ")
            SSTR = ""
            PrintLine(IF0, "     轴重1       轴重2       轴重3       轴重4       轴重5       轴距1       轴距2       轴距3       轴距4       轴距5       轴距6       轴距7       轴距8")
            For J = 1 To 13
                SSTR = SSTR + FORMATR(SDPQ(J), 12, 3)
            Next J
            PrintLine(IF0, SSTR)
        End If

        ' JPQ(3) is both the special-load flag and its axle count. SPXS is indexed with the value
        ' first (1 load, 2 distance) and the axle second.
        If JPQ(3) > 0 Then
            PrintLine(IF0, " ")
            PrintLine(IF0, "   特载各轴纵向描述")
            PrintLine(IF0, " ")
            PrintLine(IF0, "   特征轴数：" & JPQ(3))
            PrintLine(IF0, " ")
            PrintLine(IF0, " 序号      轴重      距离")
            For I = 1 To JPQ(3)
                SSTR = FORMATI(I, 5)
                For J = 1 To 2 : SSTR = SSTR + FORMATR(SPXS(J, I), 12, 3) : Next J
                PrintLine(IF0, SSTR)
            Next I
        End If

        PrintLine(IF0, " ")
        PrintLine(IF0, "     活载横向分配系数沿跨径变化点数：" + FORMATI(JVET, 5))
        If JVET > 0 Then
            PrintLine(IF0, " ")
            PrintLine(IF0, " 点号        汽车        挂车        特载    满布人群    步道人群        桩号")
            For I = 1 To JVET
                SSTR = FORMATI(I, 5)
                ' Five distribution factors per point in the header's load order, then the station
                ' from SXET1.
                For J = 1 To 5 : SSTR = SSTR + FORMATR(SETA1(I, J), 12, 3) : Next J
                SSTR = SSTR + FORMATR(SXET1(I), 12, 3)
                PrintLine(IF0, SSTR)
            Next I
        End If

        PrintLine(IF0, "")
        PrintLine(IF0, "      荷载效率计算内容：")
        PrintLine(IF0, "")
        If HZGKZS > 0 Then
            PrintLine(IF0, " ")
            PrintLine(IF0, " 工况号  位置（0：桥面系；1：非桥面系;2:拉索；3：支撑） 单元号  端号  内容（0：弯矩；1：剪力或支反力;2:轴力；3：挠度）")
            For J = 1 To HZGKZS
                ' One load-efficiency row per load case from JTST columns 1 to 4: location,
                ' element, end and quantity, coded as in the title line.
                PrintLine(IF0, FORMATI(J, 5) + FORMATI(JTST(J, 1), 26) + FORMATI(JTST(J, 2), 28) + FORMATI(JTST(J, 3), 8) + FORMATI(JTST(J, 4), 6))
            Next J
        End If

        PrintLine(IF0, "")
        PrintLine(IF0, "               # 测点信息 # ")
        PrintLine(IF0, "")
        PrintLine(IF0, "    测点总数：" + FORMATI(CDZS, 5))
        If CDZS > 0 Then
            PrintLine(IF0, " ")
            PrintLine(IF0, "  序号       桩号        支距      桥面距      横向角      水平角 类型(1：应力；2：位移)")
            For I = 1 To CDZS
                ' Each point writes five CedianXXD reals (columns 0 to 4), its type code, then its
                ' name after a comma.
                PrintLine(IF0, FORMATI(I, 5) + FORMATR(CedianXXD(I, 0), 12, 3) + FORMATR(CedianXXD(I, 1), 12, 3) + FORMATR(CedianXXD(I, 2), 12, 3) + FORMATR(CedianXXD(I, 3), 12, 3) + FORMATR(CedianXXD(I, 4), 12, 3) + FORMATI(CedianXXI(I), 5) + ", " + CedianXXS(I))
            Next I
        End If

        PrintLine(IF0, "")
        PrintLine(IF0, "               # 内力积分区域信息 # ")
        PrintLine(IF0, "")
        PrintLine(IF0, "    内力积分区域总数：" + FORMATI(JFQYZS, 5))
        If JFQYZS > 0 Then
            PrintLine(IF0, " ")
            PrintLine(IF0, "  序号      桩号1       桩号2       支距1       支距2     桥面距1     桥面距2      名称")
            For I = 1 To JFQYZS
                ' A region is two stations, two offsets and two deck distances from JFQYXXD
                ' columns 0 to 5, followed by its name.
                PrintLine(IF0, FORMATI(I, 5) + FORMATR(JFQYXXD(I, 0), 12, 3) + FORMATR(JFQYXXD(I, 1), 12, 3) + FORMATR(JFQYXXD(I, 2), 12, 3) + FORMATR(JFQYXXD(I, 3), 12, 3) + FORMATR(JFQYXXD(I, 4), 12, 3) + FORMATR(JFQYXXD(I, 5), 12, 3) + " , " + JFQYXXS(I))
            Next I
        End If

        PrintLine(IF0, " ")
        PrintLine(IF0, "    谱曲线条数：" + FORMATI(DefSpectral.storePuDat.Count, 5))
        PrintLine(IF0, " ")
        For i = 0 To DefSpectral.storePuDat.Count - 1
            PrintLine(IF0, "谱曲线" + CStr(i + 1) + "：")
            PrintLine(IF0, DefSpectral.storePuDat(i).name)
            PrintLine(IF0, FORMATI(DefSpectral.storePuDat(i).designSpectrumIndex, 5) + "  谱曲线标示：公路工程抗震规范谱 0; 用户自定义谱 1")
            PrintLine(IF0, FORMATI(DefSpectral.storePuDat(i).spectrType, 5) + "    反应谱类型指标")
            PrintLine(IF0, FORMATR(DefSpectral.storePuDat(i).DampRat, 10, 5) + "  反应谱阻尼")
            PrintLine(IF0, FORMATR(DefSpectral.storePuDat(i).Ratio, 10, 5) + "  反应谱比例")
            PrintLine(IF0, FORMATR(DefSpectral.storePuDat(i).RatioDir(0), 10, 5) + "  反应谱X向因子")
            PrintLine(IF0, FORMATR(DefSpectral.storePuDat(i).RatioDir(1), 10, 5) + "  反应谱Y向因子")
            PrintLine(IF0, FORMATR(DefSpectral.storePuDat(i).RatioDir(2), 10, 5) + "  反应谱Z向因子")
            PrintLine(IF0, FORMATI(DefSpectral.storePuDat(i).NumPoints, 5) + "  谱曲线数据点数")
            PrintLine(IF0, "  点号    谱周期      谱值")
            ' Vals and Times are read from index 1 to NumPoints, so each spectrum's arrays must
            ' hold at least NumPoints + 1 slots.
            For j = 1 To DefSpectral.storePuDat(i).NumPoints
                PrintLine(IF0, FORMATI(j, 5) + FORMATR(DefSpectral.storePuDat(i).Vals(j), 10, 5) + FORMATR(DefSpectral.storePuDat(i).Times(j), 10, 5))
            Next
            ' The four extra site and seismic factors are written only for code spectra
            ' (designSpectrumIndex 0). User spectra end after their points.
            If DefSpectral.storePuDat(i).designSpectrumIndex = 0 Then
                PrintLine(IF0, FORMATI(DefSpectral.storePuDat(i).chnHW89.TypSoil, 5) + "    场地类型")
                PrintLine(IF0, FORMATR(DefSpectral.storePuDat(i).chnHW89.FacHoriSeim, 10, 5) + "    水平地震系数")
                PrintLine(IF0, FORMATR(DefSpectral.storePuDat(i).chnHW89.FacImport, 10, 5) + "    重要性修正系数")
                PrintLine(IF0, FORMATR(DefSpectral.storePuDat(i).chnHW89.FacZongHe, 10, 5) + "    综合影响系数")
            End If
        Next

        ' Keeps normal completion from falling into the error handler.
        Exit Sub
' On error, PROSTOP runs first and then a message is shown. There is no Resume, so the routine
' ends there, and lines already printed remain in the file.
ERR1:   PROSTOP()
        MsgBox("备份文件时出错,请检查数据！", MsgBoxStyle.OkOnly, "桥梁荷载试验分析系统——BLT")
    End Sub

End Module
