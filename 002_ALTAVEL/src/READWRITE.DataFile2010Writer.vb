' Writes the whole bridge model and its analysis settings as a labelled, column-aligned text data
' file to a file number that the caller has already opened. Sections follow a fixed order: title
' and description, analysis control flags, road alignment, element tables, section shapes,
' materials, reinforcement, vehicles, load cases, design and test loads, measuring points,
' integration regions and response spectra. Every value comes from module-level globals in the
' imported modules, and the counters JBV0 and JSIP are reset and advanced here as a side effect.
' Any runtime error jumps to a message box and returns with the file only partly written, and the
' caller still has to close it.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports System
Imports Microsoft.Office.Interop
Imports Bridge3DShow.GEODAT
Imports Bridge3DShow.Bldat3DS
Imports Bridge3DShow.ASSISTANCE
Imports Bridge3DShow.EBASDAT

Partial Module READWRITE

    ''' <summary>
    ''' F is only passed on to PrintLine and is never reassigned, so the caller must open it for
    ''' output beforehand and must close it afterwards.
    ''' </summary>
    Public Sub WRITEDATAFILE2010(ByRef F As Integer)
        ' A bad index anywhere below, such as a count larger than its array, lands in QERR rather
        ' than raising an error to the caller. Every line written up to that point stays in the
        ' file.
        On Error GoTo QERR
        Dim I As Integer
        Dim J As Integer
        Dim K As Integer
        Dim L As Integer
        Dim I0 As Integer = 1
        Dim I1 As Integer
        ' The search stops three characters before the end of the text. If no "v" or "V" is found,
        ' VB leaves I1 at Len-2, which fails the following test. A description shorter than four
        ' characters skips the loop with I1 = 1, which also fails the test, so short text is kept
        ' whole.
        For I1 = I0 To Len(DESCRIB) - 3
            If (Mid(DESCRIB, I1, 1) = "v") Or (Mid(DESCRIB, I1, 1) = "V") Then
                Exit For
            End If
        Next I1
        ' Truncates only when the letter sits at or before position Len-3. "Bridge v2 test data"
        ' (19 chars) finds "v" at 8 and keeps "Bridge ". "Overpass" finds "v" at 2 and keeps only
        ' "O". A leading "v" leaves an empty description.
        If I1 <= Len(DESCRIB) - 3 Then
            DESCRIB = Mid(DESCRIB, 1, I1 - 1)
        End If
        ' After the cut, the description is capped at 70 characters before it is trimmed and
        ' written on the second line of the file.
        DESCRIB = Mid(DESCRIB, 1, 70)

        ' The title line carries the program's Vision string. The description follows on its own
        ' line, indented by four spaces.
        PrintLine(F, "                   # 标题(ALTAVEL) #  " & mainprog.Vision)
        PrintLine(F, "    " & Trim(DESCRIB))
        PrintLine(F, " ")
        PrintLine(F, "             # 计算制信息 # ")
        PrintLine(F, " ")
        ' Each control flag is written after a label that lists its allowed codes. The number is
        ' formatted to width 2, or width 5 for the mode count, exactly as it is held in the
        ' globals, with no range check.
        PrintLine(F, "    计算核选择(1：OpenSees；3：JFDJ_Win32Dll；6：JFDJ_X64EXE)：" & FORMATI(JFDJ_OpenSees, 2))
        PrintLine(F, "    计算方案(0：静力分析;1：模态分析;2：静-动混合计算;3：时程分析)：" & FORMATI(JSFANGAN, 2))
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
        PrintLine(F, "    冲击系数2:   " & FORMATR(CHJXSH2, 12, 6))
        PrintLine(F, "    计算跨径 :   " & FORMATR(CJSKJ, 12, 6))
        PrintLine(F, "    截面四边形连续(0：否；1：是) :   " & FORMATI(JMWGLX, 2))
        PrintLine(F, " ")
        PrintLine(F, "             # 结构几何信息 #")
        PrintLine(F, " ")
        ' The vertical-curve table has one row per control point, 1 to LXJH.dxdzs: index, station,
        ' elevation and radius, each to three decimals. A count of zero writes only the header.
        PrintLine(F, "    桥面竖曲线导线点数：" & FORMATI(LXJH.dxdzs, 5))
        PrintLine(F, " ")
        PrintLine(F, "  序号        桩号        高程        半径")

        Dim iI As Integer
        For iI = 1 To LXJH.dxdzs
            PrintLine(F, FORMATI(iI, 5) & FORMATR(LXJH.xzh(iI), 12, 3) & FORMATR(LXJH.zgc(iI), 12, 3) & FORMATR(LXJH.rbj(iI), 12, 3))
        Next

        PrintLine(F, " ")
        PrintLine(F, "    桥面平曲线导线点数：" & FORMATI(LXJH.jdzs, 5))
        PrintLine(F, " ")
        PrintLine(F, "   序号       X           Y           R           A1          A2")
        ' The horizontal-curve table is written the same way from LXJH arrays 1 to jdzs, with five
        ' real columns: X, Y, R, A1 and A2.
        For iI = 1 To LXJH.jdzs
            PrintLine(F, FORMATI(iI, 5) & FORMATR(LXJH.x(iI), 12, 3) & FORMATR(LXJH.y(iI), 12, 3) & FORMATR(LXJH.R(iI), 12, 3) & FORMATR(LXJH.A1(iI), 12, 3) & FORMATR(LXJH.A2(iI), 12, 3))
        Next
        PrintLine(F, " ")
        ' These deck and paving fields are always written as the literal 0, whatever the model
        ' holds, so their rows keep their place in the layout without carrying any data.
        PrintLine(F, "    桥面净宽：    " & FORMATR(0, 15, 4))
        PrintLine(F, "    路拱横坡：    " & FORMATR(0, 15, 4))
        PrintLine(F, "    防水层厚：    " & FORMATR(0, 15, 4))
        PrintLine(F, "    防水层容重：  " & FORMATR(0, 15, 4))
        PrintLine(F, "    沥青层厚：    " & FORMATR(0, 15, 4))

        PrintLine(F, "    沥青层容重：  " & FORMATR(0, 15, 4))
        PrintLine(F, "    护栏宽：      " & FORMATR(0, 15, 4))
        PrintLine(F, "    护栏每米重：  " & FORMATR(0, 15, 4))
        PrintLine(F, " ")
        PrintLine(F, "    导角控制尺寸（0：不控制：一般0.0-1.0单位：m）：  " & FORMATR(DAOJIAOCC, 12, 6))

        ' Only the transverse segment count, segment spacing and beam-end skew come from globals.
        ' The gap and the two centre offsets are fixed zeros.
        PrintLine(F, "    桥面系单元横向分段数：    " & FORMATI(QMXHXFDSHU, 5))
        PrintLine(F, "    桥面系单元横向分段间距：  " & FORMATR(QMXHXFDJU, 8, 3))
        PrintLine(F, "    桥面系单元横向分段间隔：  " & FORMATR(0, 8, 3))
        PrintLine(F, "    桥面系单元梁端斜角：      " & FORMATR(ZLLDXJJD, 8, 3))
        PrintLine(F, "    桥面系单元起点中心偏移值：" & FORMATR(0, 8, 3))
        PrintLine(F, "    桥面系单元终点中心偏移值：" & FORMATR(0, 8, 3))

        PrintLine(F, " ")
        PrintLine(F, "              # 单元控制信息 # ")
        PrintLine(F, " ")
        ' Elements are numbered in three consecutive blocks: deck 1..JED, other members
        ' JED+1..JE0-JSCB, and cables JE0-JSCB+1..JE0. For example, JE0=20, JED=12 and JSCB=3 give
        ' deck 1–12, other members 13–17 and cables 18–20.
        PrintLine(F, "    桥面系单元总数    ：" & FORMATI(JED, 5))
        ' The non-deck count is derived rather than stored. With the example above it is 20-12-3 =
        ' 5.
        PrintLine(F, "    非桥面系单元总数  ：" & FORMATI(JE0 - JED - JSCB, 5))

        PrintLine(F, "    斜拉桥拉索单元总数：" & FORMATI(JSCB, 5))

        ' Planar supports are numbered after all JE0 elements, as JE0+1..JE0+JLB. The support
        ' table below and its SXZ rows rely on this numbering.
        PrintLine(F, "    平面支承杆件总数  ：" & FORMATI(JLB, 5))


        PrintLine(F, " ")
        PrintLine(F, "单元号 i节点 j节点 i截面 j截面  材料    网格数")

        ' Each row holds the element number followed by six JEOR columns, in header order: i node,
        ' j node, i section, j section, material and mesh count.
        For I = 1 To JE0
            Dim MM As String
            MM = FORMATI(I, 5)

            ' The limit applies to column 6, the mesh count. The test is repeated for every J, but
            ' it depends only on I, so the result is the same each time.
            For J = 1 To 6
                ' The check covers every non-cable element, up to and including JE0-JSCB. Exit Sub
                ' here bypasses QERR and leaves a partly written file with no error message.
                If (JEOR(I, 6) > 4) And (I <= JE0 - JSCB) Then
                    MsgBox("单元网格数不能超过4！", vbOKOnly, "桥梁荷载试验分析系统——BLT")
                    Exit Sub
                End If
                ' Each JEOR value is formatted to width 6 and appended to the element number,
                ' which has width 5.
                MM = MM + FORMATI(JEOR(I, J), 6)
            Next J
            ' Markers are added at the block boundaries worked out from JED, JE0 and JSCB. When
            ' two boundaries fall on the same element, as with JED = 1, both markers are appended
            ' to that one row.
            If I = 1 Then MM = MM + "   桥面系单元信息始"
            If I = JED Then MM = MM + "   桥面系单元信息完"
            If JE0 > JED And I = JED + 1 Then MM = MM + "   非桥面系单元信息始"
            If JE0 > JED And I = JE0 - JSCB Then MM = MM + "   非桥面系单元信息完"
            If JSCB > 0 And I = JE0 - JSCB + 1 Then MM = MM + "   拉索单元信息始"
            If JSCB > 0 And I = JE0 Then MM = MM + "   拉索单元信息完"
            PrintLine(F, MM)
        Next I

        PrintLine(F, " ")
        PrintLine(F, "              # 单元坐标信息 # ")
        PrintLine(F, " ")
        PrintLine(F, " 单元    i端上缘x    i端下缘x    i端上缘y    i端下缘y    j端上缘x    j端下缘x    j端上缘y    j端下缘y")

        ' The coordinate table uses the same element order and the same boundary markers. Each row
        ' holds eight SXZ values: top and bottom x and y at the i end, then at the j end.
        For I = 1 To JE0
            Dim MM As String
            MM = FORMATI(I, 5)

            For J = 1 To 8
                MM = MM & FORMATR(SXZ(I, J), 12, 3)
            Next J
            If I = 1 Then MM = MM + "   桥面系单元信息始"
            If I = JED Then MM = MM + "   桥面系单元信息完"
            If JE0 > JED And I = JED + 1 Then MM = MM + "   非桥面系单元信息始"
            If JE0 > JED And I = JE0 - JSCB Then MM = MM + "   非桥面系单元信息完"

            If JSCB > 0 And I = JE0 - JSCB + 1 Then MM = MM + "   拉索单元信息始"
            If JSCB > 0 And I = JE0 Then MM = MM + "   拉索单元信息完"

            PrintLine(F, MM)
        Next I

        PrintLine(F, " ")
        PrintLine(F, "              # 桥面系单元横系梁信息 #")
        PrintLine(F, " ")
        PrintLine(F, " 序号 i端系梁 j端系梁")
        ' One row for each deck element 1..JED. Column 0 of QMXHLJM is the i-end cross beam and
        ' column 1 is the j-end cross beam.
        For I = 1 To JED
            PrintLine(F, FORMATI(I, 5) & FORMATI(QMXHLJM(I, 0), 5) & FORMATI(QMXHLJM(I, 1), 5))
        Next
        If FJED > 0 Then
            PrintLine(F, " ")
            PrintLine(F, "              # 非桥面系单元横向信息 #")
            PrintLine(F, " ")
            PrintLine(F, " 序号   累计单元号 横向段数 i端系梁  i端间距     j端间距")
            For I = 1 To FJED
                Dim MM As String
                ' For example, with JED=12, row 1 is element 13. Two integer columns from
                ' FQMXDYXXI follow, then two spacings from FQMXDYXXD to four decimals.
                MM = FORMATI(I, 5) & FORMATI(JED + I, 11)
                For J = 1 To 2
                    MM = MM & FORMATI(FQMXDYXXI(I, J), 8)
                Next
                MM = MM & FORMATR(FQMXDYXXD(I, 1), 12, 4)
                MM = MM & FORMATR(FQMXDYXXD(I, 2), 12, 4)
                PrintLine(F, MM)
            Next I
        End If
        If JSCB > 0 Then
            PrintLine(F, " ")
            PrintLine(F, "              # 拉索单元张拉力及横向信息 #")
            PrintLine(F, " ")
            PrintLine(F, " 序号   累计单元号 横向段数     j端中距     i端索距     j端索距        张拉力")
            For I = 1 To JSCB
                Dim MM As String
                MM = FORMATI(I, 5) & FORMATI(JE0 - JSCB + I, 11)
                MM = MM & FORMATI(LSDYXXI(I), 9)
                For J = 1 To 4
                    MM = MM & FORMATR(LSDYXXD(I, J), 12, 4)
                Next
                MM = MM & FORMATR(SSCL(I), 15, 4)
                PrintLine(F, MM)
            Next I
        End If
        PrintLine(F, " ")
        PrintLine(F, "             # 支承杆件元信息 #")
        PrintLine(F, " ")
        '------平面支承杆件
        PrintLine(F, "      平面支承杆件：")
        PrintLine(F, " ")
        ' The planar support table is skipped entirely when JLB is zero, leaving only its heading.
        If JLB > 0 Then
            PrintLine(F, " 序号 累计单元号 约束节点  水平约束 垂直约束 转角约束 横向约束     桩号     桥面距")
            For I = 1 To JLB
                Dim MM As String
                ' Each support row holds five JLBR restraint codes: restrained node, then
                ' horizontal, vertical, rotation and transverse restraint.
                MM = FORMATI(I, 5) & FORMATI(JE0 + I, 9)
                For J = 1 To 5
                    MM = MM & FORMATI(JLBR(I, J), 9)
                Next
                MM = MM & FORMATR(SXZ(JE0 + I, 1), 12, 3)
                MM = MM & FORMATR(SXZ(JE0 + I, 3), 12, 3)
                PrintLine(F, MM)
            Next I
        End If
        '------空间支承杆件
        PrintLine(F, " ")
        ' Spatial supports are counted separately from the planar ones and are not numbered as
        ' elements. Each row gives a restraint direction code followed by six real values.
        PrintLine(F, "      空间支撑杆件总数：" & FORMATI(ZCHGJYZS, 5))
        PrintLine(F, " ")
        If ZCHGJYZS > 0 Then
            PrintLine(F, " 序号    约束方向       桩号           支距         桥面距           长度           面积           弹模")
            For I = 1 To ZCHGJYZS
                Dim MM As String
                MM = FORMATI(I, 5)
                MM = MM & FORMATI(ZCHGJYXXI(I, 1), 10)
                For J = 1 To 5
                    MM = MM & FORMATR(ZCHGJYXXD(I, J), 15, 4)
                Next
                ' When the loop ends, J has become 6, so this writes ZCHGJYXXD(I,6), the elastic
                ' modulus, with zero decimals in a 15-wide field.
                MM = MM & FORMATR(ZCHGJYXXD(I, J), 15, 0)
                PrintLine(F, MM)
            Next I

        End If
        PrintLine(F, " ")
        PrintLine(F, "             # 截面几何信息 #")
        PrintLine(F, " ")
        PrintLine(F, "     截面几何类型总数：" & FORMATI(JS0, 5))
        ' JBV0 runs across all sections, so section I's outline points sit in consecutive SSC
        ' columns after those of the earlier sections. For example, JVS(1)=3 and JVS(2)=2 use
        ' columns 1–3 and then 4–5. On exit, JBV0 holds the total point count.
        JBV0 = 0
        For I = 1 To JS0
            PrintLine(F, " ")
            PrintLine(F, FORMATI(I, 5) & " 号截面变宽点数：" & FORMATI(JVS(I), 5))
            PrintLine(F, " ")
            PrintLine(F, " 序号       宽度x       高度z      空心宽")
            ' SSC is indexed point-last: K = 1..3 selects width, height and hollow width for the
            ' running point JBV0.
            For J = 1 To JVS(I)
                Dim MM As String
                MM = FORMATI(J, 5)
                JBV0 = JBV0 + 1
                For K = 1 To 3
                    MM = MM & FORMATR(SSC(K, JBV0), 12, 3)
                Next

                PrintLine(F, MM)
            Next
        Next I
        ' The grillage section table is written only for discretisation mode 0. In solid-element
        ' mode the whole section is absent rather than written as empty.
        If LISANFA = 0 Then
            PrintLine(F, " ")
            PrintLine(F, "             # 空间梁格截面几何信息 #")
            PrintLine(F, " ")
            PrintLine(F, "    空间梁格截面总数：" & FORMATI(KJLGJM, 5))
            PrintLine(F, " ")
            PrintLine(F, " 序号  分段数   截面号1  截面号2      截面高         型心高           面积     水平轴惯矩     垂直轴惯矩       抗扭惯矩          容重    横向分段间距       上缘宽度   上缘形心左距       下缘宽度   下缘形心左距 所属单元号")
            Dim MM As String
            For I = 1 To KJLGJM
                ' Each row holds three KJLGXXI integers (segment count and two section numbers),
                ' twelve KJLGXXD reals to six decimals, and then the owning-element text
                ' KJLGXXSTR.
                MM = FORMATI(I, 5) & FORMATI(KJLGXXI(I, 0), 8) & FORMATI(KJLGXXI(I, 1), 8) & FORMATI(KJLGXXI(I, 2), 8)
                For J = 0 To 11
                    MM = MM & FORMATR(KJLGXXD(I, J), 15, 6)
                Next
                MM = MM & "   " & KJLGXXSTR(I)
                PrintLine(F, MM)
            Next I
        End If
        PrintLine(F, " ")
        PrintLine(F, "             # 结构材料信息 #")
        PrintLine(F, " ")
        PrintLine(F, "     结构材料类型总数：" & FORMATI(JM0, 5))
        PrintLine(F, " ")
        PrintLine(F, "  编号 抗压弹模      抗弯弹模          容重    线膨胀系数")
        For I = 1 To JM0
            Dim MM As String
            MM = FORMATI(I, 5)
            For J = 1 To 4
                ' The four material properties per row are compression modulus, bending modulus,
                ' unit weight and expansion coefficient. They go through FORMATE, whereas most
                ' other tables use FORMATR.
                MM = MM & FORMATE(SEG(I, J), 13, 5)
            Next
            PrintLine(F, MM)
        Next
        PrintLine(F, " ")
        PrintLine(F, "             # 钢筋控制信息 #")
        PrintLine(F, " ")
        PrintLine(F, "        钢筋总数：" & FORMATI(JC0, 5))
        If JC0 > 0 Then
            PrintLine(F, " ")
            PrintLine(F, "  组号  类型 横向根数 纵向组数  横向间距    竖向间距    纵向间距 横向对称（0：否；1：是）")
            For I = 1 To JC0
                Dim MM As String
                MM = FORMATI(I, 5)
                ' The JTCN columns are written in the order 2, 4, 0 and then 3, not in index
                ' order, so that they match the header: type, transverse count, longitudinal
                ' groups, three spacings, then the symmetry flag.
                MM = MM & FORMATI(JTCN(I, 2), 6)
                MM = MM & FORMATI(JTCN(I, 4), 6)
                MM = MM & FORMATI(JTCN(I, 0), 9)
                MM = MM & FORMATR(yylpmcsR(I, 0), 12, 3)
                MM = MM & FORMATR(yylpmcsR(I, 1), 12, 3)
                MM = MM & FORMATR(yylpmcsR(I, 2), 12, 3)
                MM = MM & FORMATI(JTCN(I, 3), 6)
                PrintLine(F, MM)
            Next
            PrintLine(F, " ")
            PrintLine(F, "             # 钢筋几何信息 #")
            ' JSIP is a running index across all reinforcement groups, like JBV0. Group I's
            ' JNC0(I) control points follow those of the earlier groups in SCIP and JYYL.
            JSIP = 0
            For I = 1 To JC0
                PrintLine(F, " ")
                PrintLine(F, FORMATI(I, 5) & "  组钢筋导线点数：" & FORMATI(JNC0(I), 5))
                PrintLine(F, yylSTR(I))
                PrintLine(F, " 点号        桩号        支距        边距        半径       初应力 边位(0：上缘;1：下缘)")
                ' Each group block starts with its point count and its yylSTR text line. The
                ' per-group point number J restarts at 1, while JSIP keeps counting.
                For J = 1 To JNC0(I)
                    JSIP = JSIP + 1
                    Dim MM As String
                    MM = FORMATI(J, 5)
                    For K = 1 To 4
                        MM = MM & FORMATR(SCIP(JSIP, K), 12, 3)
                    Next
                    ' Column 0 of SCIP, the initial stress, is written after columns 1–4 (station,
                    ' offset, edge distance and radius). The last column is the JYYL edge flag.
                    MM = MM & FORMATR(SCIP(JSIP, 0), 12, 3)
                    MM = MM & FORMATI(JYYL(JSIP), 4)
                    PrintLine(F, MM)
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
                Dim MM As String
                MM = FORMATI(I, 5)
                For J = 1 To 3
                    MM = MM & FORMATE(SCAA(I, J), 15, 5)
                Next
                PrintLine(F, MM)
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
                Dim MM As String
                MM = FORMATI(I, 5)
                For J = 1 To 10
                    MM = MM & FORMATR(QCLXD(I, J), 12, 4)
                Next
                MM = MM & FORMATI(QCLXI(I), 8)
                PrintLine(F, MM)
            Next I
        End If
        PrintLine(F, " ")
        PrintLine(F, "                # 荷载工况信息 # ")
        PrintLine(F, " ")
        PrintLine(F, "     荷载工况总数：" & FORMATI(HZGKZS, 5))
        ' Every per-case array uses L as its last index. Point loads, vehicle loads and
        ' distributed loads are each counted and listed per case.
        For L = 1 To HZGKZS
            PrintLine(F, " ")
            PrintLine(F, "     工况 " & CStr(L))
            ' A case description longer than one character after trimming is written, cut to 80
            ' characters. Otherwise a summary line is built from that case's load counts.
            If Len(Trim(HZGKXXS(L))) > 1 Then
                PrintLine(F, Mid(Trim(HZGKXXS(L)), 1, 80) & " 横向最大车辆列数:" & FORMATI(QCLS(L), 5) & " 辆")
            Else
                PrintLine(F, "   本工况集中荷载" & CStr(JZZLS(L)) & "个；汽车荷载" & CStr(QCHZS(L)) & "个；均布荷载" _
                          & CStr(JBHZZS(L)) & "个;" & "汽车荷载" & CStr(QCHZS(L)) & "个；横向最大车辆列数：" & FORMATI(QCLS(L), 5) & " 辆")
            End If
            PrintLine(F, "     集中荷载总数：" & FORMATI(JZZLS(L), 5))
            PrintLine(F, "     汽车荷载总数：" & FORMATI(QCHZS(L), 5))
            PrintLine(F, "     均布荷载总数：" & FORMATI(JBHZZS(L), 5))
            ' ZYK is a single global, so every case prints the same median width.
            PrintLine(F, "     中央分隔带宽度：" & FORMATR(ZYK, 5, 2))
            If JZZLS(L) > 0 Then
                PrintLine(F, " ")
                PrintLine(F, "      集中荷载")
                PrintLine(F, " ")
                PrintLine(F, " 序号        桩号        支距      桥面距        量值 方向(1:顺桥；2:横桥；3:竖桥；)")
                For I = 1 To JZZLS(L)

                    ' Each point load row holds the station, offset and deck distance from JZZLXXD
                    ' indices 0–2, the magnitude from index 3 at three decimals, and the direction
                    ' code from JZZLXXI.
                    PrintLine(F, FORMATI(I, 5) _
                              & FORMATR(JZZLXXD(I, 0, L), 12, 4) _
                              & FORMATR(JZZLXXD(I, 1, L), 12, 4) _
                              & FORMATR(JZZLXXD(I, 2, L), 12, 4) _
                              & FORMATR(JZZLXXD(I, 3, L), 12, 3) _
                              & FORMATI(JZZLXXI(I, L), 5))
                Next
            End If
            If QCHZS(L) > 0 Then
                PrintLine(F, " ")
                PrintLine(F, "      汽车荷载")
                PrintLine(F, "  序号 类型 方向    前轴桩号     支距")
                For I = 1 To QCHZS(L)

                    Dim MM As String
                    MM = FORMATI(I, 5)
                    ' Vehicle load rows hold two integer codes (type and direction) from QCHZXXI
                    ' and two reals (front axle station and offset) from QCHZXXD.
                    MM = MM & FORMATI(QCHZXXI(I, 1, L), 5)
                    MM = MM & FORMATI(QCHZXXI(I, 2, L), 5)
                    MM = MM & FORMATR(QCHZXXD(I, 1, L), 12, 4)
                    MM = MM & FORMATR(QCHZXXD(I, 2, L), 12, 4)
                    PrintLine(F, MM)
                Next
            End If
            If JBHZZS(L) > 0 Then
                PrintLine(F, " ")
                PrintLine(F, "      均布荷载")
                PrintLine(F, " ")
                PrintLine(F, " 序号        集度        起始桩号      终止桩号        左支距      右支距")
                For I = 1 To JBHZZS(L)

                    ' Distributed load rows hold five JBHZXXD values for indices 0–4: intensity,
                    ' start and end station, and left and right offset.
                    PrintLine(F, FORMATI(I, 5) _
                              & FORMATR(JBHZXXD(I, 0, L), 12, 4) _
                              & FORMATR(JBHZXXD(I, 1, L), 12, 4) _
                              & FORMATR(JBHZXXD(I, 2, L), 12, 4) _
                              & FORMATR(JBHZXXD(I, 3, L), 12, 4) _
                              & FORMATR(JBHZXXD(I, 4, L), 12, 4))
                Next
            End If
        Next
        PrintLine(F, " ")
        PrintLine(F, "             # 设计荷载信息 #")
        PrintLine(F, " ")
        PrintLine(F, "            活载等级信息")
        PrintLine(F, " ")
        PrintLine(F, " 汽车 挂车 特载 满布人群 步道人群")
        ' The five JPQ values are written with FORMATL. The last two columns are 9 wide so that
        ' they line up under the longer crowd labels.
        PrintLine(F, FORMATL(JPQ(1), 5) & FORMATL(JPQ(2), 5) & FORMATL(JPQ(3), 5) & FORMATL(JPQ(4), 9) & FORMATL(JPQ(5), 9))

        ' Only when JPQ(1) equals 30 is one extra line written with the thirteen SDPQ values: five
        ' axle loads, then eight spacings, as the header lists them.
        If JPQ(1) = 30 Then
            PrintLine(F, " ")
            PrintLine(F, "   任意车列纵向尺寸及轴重描述")
            PrintLine(F, " ")
            Dim MM As String
            MM = ""
            PrintLine(F, "     轴重1       轴重2       轴重3       轴重4       轴重5       轴距1       轴距2       轴距3       轴距4       轴距5       轴距6       轴距7       轴距8")
            For I = 1 To 13
                MM = MM & FORMATR(SDPQ(I), 12, 3)
            Next
            PrintLine(F, MM)
        End If
        ' JPQ(3) serves both as the switch and as the row count, so a positive value N writes N
        ' axle rows.
        If JPQ(3) > 0 Then
            PrintLine(F, "")
            PrintLine(F, "   特载各轴纵向描述")
            PrintLine(F, "")
            PrintLine(F, "   特征轴数：" & CStr(JPQ(3)))
            PrintLine(F, "")
            PrintLine(F, " 序号      轴重      距离")
            For I = 1 To JPQ(3)

                Dim MM As String
                MM = FORMATI(I, 5)
                For J = 1 To 2
                    ' SPXS is indexed value-first: row 1 is axle weight and row 2 is distance,
                    ' with the axle number in the second index.
                    MM = MM & FORMATR(SPXS(J, I), 12, 3)
                Next
                PrintLine(F, MM)
            Next
        End If
        PrintLine(F, "")
        PrintLine(F, "     活载横向分配系数沿跨径变化点数：" & FORMATI(JVET, 5))
        If JVET > 0 Then
            PrintLine(F, " ")
            PrintLine(F, " 点号        汽车        挂车        特载    满布人群    步道人群        桩号")
            ' Each variation point gives five distribution factors from SETA1 (vehicle, trailer,
            ' special, full crowd and walkway crowd) and then its station SXET1.
            For I = 1 To JVET
                Dim MM As String
                MM = FORMATI(I, 5)
                For J = 1 To 5
                    MM = MM & FORMATR(SETA1(I, J), 12, 3)
                Next
                MM = MM & FORMATR(SXET1(I), 12, 3)
                PrintLine(F, MM)
            Next
        End If

        PrintLine(F, "")
        PrintLine(F, "             # 试验荷载信息 #")
        PrintLine(F, "")

        PrintLine(F, " 试验目的(0:桥梁验收荷载试验 ;1:桥梁鉴定荷载试验)： " & CStr(SYMD))
        PrintLine(F, "")

        PrintLine(F, " 试验桥型(0:简支梁桥;1:连续梁桥;2:悬臂梁桥;3:三铰拱桥;4:两铰拱桥;5:无铰拱桥;6:T型刚构桥;7:连续刚构桥;8:悬索桥;9:斜拉桥):  " & CStr(QX))
        If HZGKZS > 0 Then
            PrintLine(F, "")
            PrintLine(F, " 序号   位置（0：桥面系；1：非桥面系;2:拉索；3：支撑） 单元编号  单元端号  内容（0：弯矩；1：剪力或支反力;2:轴力；3：挠度） 加载方式             工况描述         正负弯矩")
            For I = 1 To HZGKZS

                ' One test row per load case. Four JTST codes are written with wide fields to line
                ' up under the long header, followed by the loading method, the processed case
                ' description and the ZF sign value, separated by semicolons.
                PrintLine(F, FORMATI(I, 5) & FORMATI(JTST(I, 1), 26) & FORMATI(JTST(I, 2), 28) & FORMATI(JTST(I, 3), 10) & FORMATI(JTST(I, 4), 30) & "                         " & HZGKFS(I) & "; " & KNJS.proString(HZGKXXS(I)) & " ;" & CStr(ZF(I)))
            Next I
        End If
        PrintLine(F, "")
        PrintLine(F, "      设计荷载计算结果：")
        PrintLine(F, "")
        PrintLine(F, "设计荷载类型数：" & FORMATI(SJHZLXS, 5))
        PrintLine(F, "")
        If HZGKZS > 0 Then
            PrintLine(F, " 荷载类型     工况    单元   端号    荷载大小")
            ' Design results repeat for every case and every design load type, giving HZGKZS ×
            ' SJHZLXS lines. For example, 2 cases with 3 types give 6 lines.
            For I = 1 To HZGKZS
                For J = 1 To SJHZLXS
                    ' The element and end number come from JTST columns 2 and 3 of the case. The
                    ' value is formatted with the pattern "0.000", so it always shows three
                    ' decimals.
                    PrintLine(F, " " & SJHZZR(I, J) & FORMATI(I, 7) & FORMATI(JTST(I, 2), 8) & FORMATI(JTST(I, 3), 8) & "      " & Format(SJHZZ(I, J), "0.000"))
                Next
            Next
        End If
        PrintLine(F, "")
        PrintLine(F, "      荷载效率计算结果：")
        PrintLine(F, "")
        If HZGKZS > 0 Then
            PrintLine(F, " 荷载类型     试验理论值       设计值   荷载效率   效率上限    效率下限")
            For I = 1 To HZGKZS
                For J = 1 To SJHZLXS
                    ' The test theoretical value SYHZ and the two efficiency bounds XLBZ and XLBZ1
                    ' depend only on the case, so they repeat on each type row of that case. Only
                    ' the design value and the efficiency vary with J.
                    PrintLine(F, " " & SJHZZR(I, J) & FORMATR(SYHZ(I), 15, 3) & FORMATR(SJHZZ(I, J), 14, 3) & FORMATR(HHZXL(I, J), 8, 3) & FORMATR(XLBZ(I), 8, 3) & FORMATR(XLBZ1(I), 8, 3))
                Next
            Next
        End If
        PrintLine(F, "")
        PrintLine(F, "               # 测点信息 # ")
        PrintLine(F, "")
        PrintLine(F, "    测点总数：" & FORMATI(CDZS, 5))

        ' Points are grouped by load case. For each case, all CDZS points are scanned and a point
        ' is written when CedianXXG equals that case. The printed number is the global point
        ' index, not a per-case index.
        If CDZS > 0 Then
            For L = 1 To HZGKZS
                ' Case numbers above the upper bound of GKCD end the grouping early, so points
                ' assigned to those cases are not written. The same happens to points whose case
                ' is 0 or exceeds HZGKZS.
                If L > UBound(GKCD) Then Exit For
                PrintLine(F, "")
                PrintLine(F, "荷载工况：" & FORMATI(L, 5))
                PrintLine(F, "  序号       桩号        支距      桥面距      横向角      水平角 类型(1：应力；2：位移)")
                For I = 1 To CDZS
                    If CedianXXG(I) = L Then
                        PrintLine(F, FORMATI(I, 5) & FORMATR(CedianXXD(I, 0), 12, 3) & FORMATR(CedianXXD(I, 1), 12, 3) & FORMATR(CedianXXD(I, 2), 12, 3) & FORMATR(CedianXXD(I, 3), 12, 3) & FORMATR(CedianXXD(I, 4), 12, 3) & FORMATI(CedianXXI(I), 5) & ", " & CedianXXS(I))
                    End If
                Next I
            Next L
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
            Next
        End If
        PrintLine(F, "")
        ' storePuDat is zero-based, so curve KKL is labelled KKL+1. Its Vals and Times arrays are
        ' read from 1 to NumPoints.
        PrintLine(F, "    谱曲线条数：" & FORMATI(DefSpectral.storePuDat.Count, 5))
        PrintLine(F, "")
        Dim KKL As Integer
        Dim III As Integer
        For KKL = 0 To DefSpectral.storePuDat.Count - 1
            If True Then
                PrintLine(F, "谱曲线" & (KKL + 1) & "：")

                PrintLine(F, DefSpectral.storePuDat(KKL).name)
                PrintLine(F, FORMATI(DefSpectral.storePuDat(KKL).designSpectrumIndex, 5) & "  谱曲线标示：公路工程抗震规范谱 0; 用户自定义谱 1")
                PrintLine(F, FORMATI(DefSpectral.storePuDat(KKL).spectrType, 5) & "    反应谱类型指标")
                PrintLine(F, FORMATR(DefSpectral.storePuDat(KKL).DampRat, 10, 5) & "  反应谱阻尼")
                PrintLine(F, FORMATR(DefSpectral.storePuDat(KKL).Ratio, 10, 5) & "  反应谱比例")
                PrintLine(F, FORMATR(DefSpectral.storePuDat(KKL).RatioDir(0), 10, 5) & "  反应谱X向因子")
                PrintLine(F, FORMATR(DefSpectral.storePuDat(KKL).RatioDir(1), 10, 5) & "  反应谱Y向因子")
                PrintLine(F, FORMATR(DefSpectral.storePuDat(KKL).RatioDir(2), 10, 5) & "  反应谱Z向因子")
                PrintLine(F, FORMATI(DefSpectral.storePuDat(KKL).NumPoints, 5) & "  谱曲线数据点数")
                PrintLine(F, "  点号    谱周期      谱值")
                ' Each spectrum row writes the point number, then Vals(III) and then Times(III),
                ' each to five decimals.
                For III = 1 To DefSpectral.storePuDat(KKL).NumPoints
                    PrintLine(F, FORMATI(III, 5) & FORMATR(DefSpectral.storePuDat(KKL).Vals(III), 10, 5) & FORMATR(DefSpectral.storePuDat(KKL).Times(III), 10, 5))
                Next III
                ' Only curves with index 0 get the four extra chnHW89 lines: site type, horizontal
                ' seismic factor, importance factor and combined factor. Other curves stop after
                ' their point list.
                If DefSpectral.storePuDat(KKL).designSpectrumIndex = 0 Then
                    PrintLine(F, FORMATI(DefSpectral.storePuDat(KKL).chnHW89.TypSoil, 5) & "    场地类型")
                    PrintLine(F, FORMATR(DefSpectral.storePuDat(KKL).chnHW89.FacHoriSeim, 10, 5) & "    水平地震系数")
                    PrintLine(F, FORMATR(DefSpectral.storePuDat(KKL).chnHW89.FacImport, 10, 5) & "    重要性修正系数")
                    PrintLine(F, FORMATR(DefSpectral.storePuDat(KKL).chnHW89.FacZongHe, 10, 5) & "    综合影响系数")
                End If
            End If
        Next KKL

        ' The routine returns here so that a successful write does not fall through into the error
        ' message.
        Exit Sub
QERR:
        ' The error path does not close or remove the file, and it does not report which section
        ' failed.
        MsgBox("保存文件时出错,请检查数据！", vbOKOnly, "桥梁荷载试验分析系统——BLT")

    End Sub
End Module
