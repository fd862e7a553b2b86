' Reads a structural model text file already open on file number f and fills the module's shared
' arrays with elements, nodes, materials, section outlines, tendons, construction stages, boundary
' rows and service-stage loads. Each section is a Do loop that calls LineInput until its closing
' marker appears, so the file's sections must come in the order the code scans them. A marker that
' never appears reads past end of file, and the resulting exception jumps to the handler at label
' 75. After reading, the routine moves the connected flagged elements to the front, shifts all
' coordinates by the minimum x and z, builds the alignment LXJH from that element chain, and
' re-expresses element tops and tendon points against it. The success path and the error path both
' end in the shared defaults at label 80.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Partial Module READWRITE
    '   读建模处理文件
    Public Sub READDBSFILE(ByVal f As Integer)
        Dim n1(2000) As Integer
        ' Per element number, the integer read from columns 9-14 in the second pass over element
        ' rows. Together with a material code it forms the key used to reuse an entry in
        ' HNTBH/HNTLQ instead of adding a new one.
        Dim n2(2000) As Integer
        ' NoArr1(k) is the last row in SY0/ArrS that belongs to reference line k, so line k covers
        ' rows NoArr1(k-1)+1 to NoArr1(k), and NoArr1(0) stays 0. J3 counts the reference-line
        ' names stored in KJB.
        Dim NoArr1(100) As Integer, J3 As Integer
        Dim K1(1000) As Integer
        Dim Arr1(,) As Single
        Dim K7 As Integer, x, y, R1, i, j, k, k3, K2, kk2, K5, J4 As Integer, K4 As Integer
        ' l1 marks elements whose section block ends at "//附加截面" and that also carry the B1 flag.
        ' It feeds the range string CW.
        Dim st1 As String, stageTimeSum As Single, st2 As String, l1(2000) As Boolean
        ' B1 is true when columns 40-44 of an element's second-pass row are nonzero. Flagged
        ' elements are counted in JED and are the only candidates for the leading element chain.
        Dim B1(2000) As Boolean
        ' Relative-coordinate flag per section number, with index 0 for the left side and 1 for
        ' the right side. The free-polygon branch reads it as B3(k3, K2 - 3), where K2 is 3 for
        ' left and 4 for right.
        Dim B3(2000, 1) As Boolean
        ' Master/slave node pairs without duplicates. K4 counts the committed rows.
        Dim BJM(100, 1) As Integer
        Dim bjmi(100) As Integer
        ' Per tendon: origin x in column 0, origin z in column 1, and rotation angle in radians in
        ' column 2. These values place the tendon's local profile points in model coordinates.
        Dim ArrK(2000, 2) As Single
        Dim KJB(2000) As String
        ' Scratch array reused by nearly every block, for parsed fields, repeated values,
        ' per-traveller minima and sort input. A block must not rely on values a previous block
        ' left behind unless it set them itself.
        Dim ArrF(1000) As Single
        ' VL0 is the minimum start x and VX1 the minimum start or end z over all element rows.
        ' Both start at 10000 so the first real row replaces them; later each is lowered by 10 and
        ' subtracted as a global offset.
        Dim VL0 As Single, VL1 As Single
        ' SY1(s) is the height of section s, taken from TKZ(0) after Common.SectionCoordinate.
        ' ArrH(stage) is the cumulative time at the end of that stage.
        Dim SY1() As Single, ArrH() As Single, ArrS() As Single
        Dim VX0 As Single, VX1 As Single, VX2 As Single
        Dim SY0() As Single
        ' One row per traveller. Column 0 is a type flag, columns 1 and 2 the first and last
        ' element of its range, column 3 a sign flag for relative moves, and columns 4-6 node
        ' numbers used to measure lengths.
        Dim JE9(100, 6) As Integer
        ' JY(t) is the index of the reference line a tendon refers to. It is positive when matched
        ' in the first name field and negative when matched in the second.
        Dim JY(2000) As Integer
        ' Number of the last construction stage. Service-stage reading appends stages after it,
        ' and the comparison at the end of that section detects whether any were added.
        Dim JSTU As Integer
        '  读建模处理文件
        On Error GoTo 75
        ' Fixed capacities, for example 2000 element rows and 100 travellers. An index read from
        ' the file beyond these bounds raises an exception and ends reading through the handler.
        ReDim SEG(100, 5), HNTBH(100), HNTLQ(100)
        ReDim SCAA(2000, 12), JEOR(2000, 18), SXZ(2000, 8), JVS(1000)
        ReDim SSC(3, 20000), SSCL2(20000, 3)
        ReDim ArrH(500), JTPSTR(500), JTPQ(500, 4)
        ReDim STP1(2000, 5), SRYFP1(2000, 5), JQPS(1), SLF1(200, 4)
        ReDim JNT(5), JEBE(100, 3), sttb(100, 2), SETA1(1, 6), SXET1(1)
        ReDim JLBR(2000, 7), YdglXXI(100, 3), YdglXXD(100, 5), JiemianTX(1000, 4)
        ReDim JTCN(2000, 8), JNC0(2000)
        ReDim yylSTR(2000)
        ReDim SCIP(5000, 4), JYYL(5000)
        ReDim SCAA(1000, 12)
        ReDim SY0(2000), ArrS(2000)
        ' These shared counters are reset because they are module-level and every block below
        ' increments them from zero.
        QMXHXFDSHU = 1
        JED = 0
        JE0 = 0
        JSCB = 0
        JM0 = 0
        JST0 = 0
        JLB = 0
        JSZ1 = 0
        JRY1 = 0
        K4 = 0
        YdglZS = 0
        row1 = 0
        JS0 = 0
        JBV0 = 0
        JC0 = 0
        JGSY = 0
        JSIP = 0
        J3 = 0
        K7 = 0
        stageTimeSum = 0
        st1 = ""
        ' The description is built from characters 15 through i-2 of the title line, where i is
        ' what kNstr returns for ";". For example, with ";" at position 30, characters 15-28 are
        ' kept.
        Do While InStr(st1, "GEN.PrjTitle") = 0
            st1 = LineInput(f)
        Loop
        i = kNstr(st1, ";")
        DESCRIB = Mid(st1, 15, i - 16) & "    公路桥梁结构设计系统计算数据    " & Vision
        ' While scanning for the first section marker, the humidity code is taken from column 14
        ' of its line into HNTBH(0). At the end it selects the STCS(i,4) value for concrete
        ' materials.
        Do While InStr(st1, "//项目钢束参考线信息") = 0 And InStr(st1, "全局挂篮信息") = 0 And InStr(st1, "//单元信息") = 0
            st1 = LineInput(f)
            If InStr(st1, "//湿度类型") > 0 Then
                HNTBH(0) = Mid(st1, 14, 1)
            End If
        Loop
        ' Reference lines: three header lines are skipped, then names from columns 2-13 are
        ' collected until a line of length 1 or less.
        If InStr(st1, "//项目钢束参考线信息") > 0 Then
            st1 = LineInput(f)
            st1 = LineInput(f)
            st1 = LineInput(f)
            Do While Len(st1) > 1
                J3 = J3 + 1
                KJB(J3) = Trim(Mid(st1, 2, 12))
                st1 = LineInput(f)
            Loop
            R1 = 0
            K2 = 0
            K5 = 1
            Do While InStr(st1, "全局挂篮信息") = 0 And InStr(st1, "单元信息") = 0 And InStr(st1, "//单元信息") = 0
                st1 = LineInput(f)
                If InStr(st1, "GEN.RefLine[") > 0 Then
                    y = str_int(st1, "[", "]")
                    If y <> K5 Then
                        NoArr1(y - 1) = R1
                        K5 = y
                    End If
                    st1 = LineInput(f)
                    st1 = LineInput(f)
                    ' At most 30 points per reference line. A line containing "e" or of length 1
                    ' or less ends the list. x comes from columns 2-9 and the value from columns
                    ' 11-36.
                    For x = 1 To 30
                        st1 = LineInput(f)
                        If InStr(st1, "e") > 0 OrElse Len(st1) <= 1 Then Exit For
                        R1 = R1 + 1
                        SY0(R1) = DMid(st1, 2, 8)
                        ArrS(R1) = DMid(st1, 11, 26)
                    Next x
                End If
            Loop
            ' Closes the range of the last reference line, whose index is the y from the last
            ' header seen.
            NoArr1(y) = R1
        End If
        If InStr(st1, "全局挂篮信息") = 0 Then
            Do While InStr(st1, "//全局挂篮信息") = 0 And InStr(st1, "//单元信息") = 0
                st1 = LineInput(f)
            Loop
        End If
        ' One traveller per row until an empty line. The element list in columns 12-19 is expanded
        ' by str_IntNo, and only its first and last entries (x is the count) are kept as the
        ' range.
        If InStr(st1, "全局挂篮信息") > 0 Then
            st1 = LineInput(f)
            st1 = LineInput(f)
            st1 = LineInput(f)
            Do While Len(st1) > 0
                YdglZS = YdglZS + 1
                JE9(YdglZS, 0) = DMid(st1, 7, 4)
                JE9(YdglZS, 4) = DMid(st1, 21, 4)
                JE9(YdglZS, 5) = DMid(st1, 26, 5)
                JE9(YdglZS, 6) = DMid(st1, 32, 5)
                st2 = Trim(Mid(st1, 12, 8))
                str_IntNo(st2, bjmi, x)
                JE9(YdglZS, 1) = bjmi(1)
                JE9(YdglZS, 2) = bjmi(x)
                JE9(YdglZS, 3) = DMid(st1, 67, 14)
                YdglXXD(YdglZS, 1) = DMid(st1, 38, 9)
                YdglXXD(YdglZS, 2) = DMid(st1, 48, 9)
                YdglXXD(YdglZS, 5) = DMid(st1, 58, 9)
                st1 = LineInput(f)
            Loop
            ' The per-traveller event arrays are sized now that YdglZS is known. Each traveller
            ' holds up to 500 stage events and four load slots per event.
            ReDim YdglXXI2(YdglZS, 500), YdglXXD2(YdglZS, 500)
            ReDim YdglXXI3(YdglZS, 500, 4), YdglXXD3(YdglZS, 500, 4)
        End If
        If InStr(st1, "//单元信息") = 0 Then
            Do While InStr(st1, "//单元信息") = 0
                st1 = LineInput(f)
            Loop
        End If
        ' Element rows are the comma-separated lines with more than 7 fields: number, two nodes,
        ' start x, start z, end x, end z, type. Type 5 is counted in JSCB and flagged in
        ' JEOR(x,17). JEOR(x,16) becomes 1 for type 1, 2 for types above 3, and 0 otherwise.
        VL0 = 10000.0#
        VX1 = 10000.0#
        Do While InStr(st1, "//全预") = 0 And InStr(st1, "拉索材料") = 0    ' 读单元信息
            st1 = LineInput(f)
            str_DouAr(st1, ",", ArrF, y)
            If y > 7 Then
                x = ArrF(1)
                JEOR(x, 1) = ArrF(2)
                JEOR(x, 2) = ArrF(3)
                SXZ(x, 1) = ArrF(4)
                SXZ(x, 3) = ArrF(5)
                SXZ(x, 5) = ArrF(6)
                SXZ(x, 7) = ArrF(7)
                If VL0 > SXZ(x, 1) Then VL0 = SXZ(x, 1)
                If VX1 > SXZ(x, 3) Then VX1 = SXZ(x, 3)
                If VX1 > SXZ(x, 7) Then VX1 = SXZ(x, 7)
                i = ArrF(8)
                If i = 5 Then
                    JSCB = JSCB + 1
                    JEOR(x, 17) = 1
                End If
                JEOR(x, 16) = 0
                If i > 3 Then JEOR(x, 16) = 2
                If i = 1 Then JEOR(x, 16) = 1
                JE0 = JE0 + 1
            End If
        Loop
        ' For each traveller, ends inside its element range whose node matches JE9 columns 4-6
        ' give that end's x (column 1 for the start, column 5 for the end) in ArrF(4..6). Column 3
        ' of YdglXXD is then |x5-x6|, and column 4 is |x4-x5| for type 1.
        For i = 1 To YdglZS
            For j = JE9(i, 1) To JE9(i, 2)
                For J4 = 1 To 2
                    For x = 4 To 6
                        If JE9(i, x) = JEOR(j, J4) Then
                            ArrF(x) = SXZ(j, 4 * (J4 - 1) + 1)
                        End If
                    Next x
                Next J4
            Next j
            YdglXXD(i, 3) = Math.Abs(ArrF(5) - ArrF(6))
            If JE9(i, 0) = 1 Then
                YdglXXD(i, 4) = Math.Abs(ArrF(4) - ArrF(5))
            End If
        Next i
        ' Second pass over element rows. The 1-1999 check on the number in columns 2-7 keeps n2
        ' and B1 inside their 2000 bounds and skips header lines, whose leading field is not a
        ' positive number.
        Do While InStr(st1, "拉索材料") = 0 And InStr(st1, "特征系数") = 0
            st1 = LineInput(f)
            If IMid(st1, 2, 6) > 0 And IMid(st1, 2, 6) < 2000 Then
                x = IMid(st1, 2, 6)
                n2(x) = IMid(st1, 9, 6)
                B1(x) = (IMid(st1, 40, 5) <> 0)
                If B1(x) Then JED = JED + 1
            End If
        Loop
        ' Cable rows with a name in columns 9-32 get a rectangle that keeps the area read from
        ' columns 44-58 scaled by 0.001²: width 0.001·2√A and height 0.001·A/(2√A). For A=100 this
        ' gives 0.02 by 0.005, whose product is 0.0001. A non-positive area gets 0.2 by 0.1.
        If InStr(st1, "拉索材料") > 0 Then
            Do While InStr(st1, "截面材料") = 0 And InStr(st1, "特征系数") = 0
                st1 = LineInput(f)
                st2 = Trim(Mid(st1, 9, 24))
                If Len(st2) > 1 And IMid(st1, 2, 6) > 0 And IMid(st1, 2, 6) < 2000 Then
                    R1 = IMid(st1, 2, 6)
                    ArrF(0) = DMid(st1, 44, 15)
                    If ArrF(0) > 0 Then
                        ArrF(2) = 2 * Math.Sqrt(ArrF(0))
                        ArrF(3) = 0.001F * ArrF(0) / ArrF(2)
                        ArrF(2) = 0.001F * ArrF(2)
                    Else
                        ArrF(2) = 0.2
                        ArrF(3) = 0.1
                    End If
                    ' Each JiemianTX row is one outline segment (x1, y1, x2, y2) and XIANSHU is
                    ' the segment count. The four rows trace the closed rectangle before AddJM
                    ' registers it for element R1.
                    XIANSHU = 4
                    JiemianTX(1, 1) = 0.0#
                    JiemianTX(1, 2) = 0.0#
                    JiemianTX(1, 3) = ArrF(2)
                    JiemianTX(1, 4) = 0.0#
                    JiemianTX(2, 1) = ArrF(2)
                    JiemianTX(2, 2) = 0.0#
                    JiemianTX(2, 3) = ArrF(2)
                    JiemianTX(2, 4) = ArrF(3)
                    JiemianTX(3, 1) = 0.0#
                    JiemianTX(3, 2) = ArrF(3)
                    JiemianTX(3, 3) = ArrF(2)
                    JiemianTX(3, 4) = ArrF(3)
                    JiemianTX(4, 1) = 0.0#
                    JiemianTX(4, 2) = ArrF(3)
                    JiemianTX(4, 3) = 0.0#
                    JiemianTX(4, 4) = 0.0#
                    AddJM(R1, 4)
                    ' The material code is 1860 when the row contains "270" after column 1, and
                    ' 345 otherwise. An existing material with the same code and the same n2 is
                    ' reused; only an unmatched pair calls addCL, and JM0 then equals the new
                    ' entry's index.
                    If InStr(st1, "270") > 1 Then
                        x = 1860
                    Else
                        x = 345
                    End If
                    For i = 1 To JM0
                        If x = HNTBH(i) And n2(R1) = HNTLQ(i) Then
                            JEOR(R1, 5) = i
                            GoTo 5
                        End If
                    Next i
                    addCL(x, n2(R1))
                    JEOR(R1, 5) = JM0
5:
                End If
            Loop
        End If
        If InStr(st1, "//截面材料") = 0 Then
            Do While InStr(st1, "//截面材料") = 0
                st1 = LineInput(f)
            Loop
        End If
        ' Section materials: steel rows get code 345. Concrete rows take two digits from column 19
        ' after ":C" or from column 18 when "号" is present. The lookup-or-add step is the same as
        ' for cables.
        Do While InStr(st1, "//单元左截面的有效宽度") = 0
            st1 = LineInput(f)
            If InStr(st1, "混凝土") > 0 Or InStr(st1, "钢,") > 0 Then
                R1 = IMid(st1, 2, 6)
                If InStr(st1, "钢") > 0 Then
                    x = 345
                Else
                    If InStr(st1, ":C") > 0 Then
                        x = IMid(st1, 19, 2)
                    End If
                    If InStr(st1, "号") > 0 Then
                        x = IMid(st1, 18, 2)
                    End If
                End If
                For i = 1 To JM0
                    If x = HNTBH(i) And n2(R1) = HNTLQ(i) Then
                        JEOR(R1, 5) = i
                        GoTo 10
                    End If
                Next i
                addCL(x, n2(R1))
                JEOR(R1, 5) = JM0
10:
            End If
        Loop
        ' For each relative-coordinate table, "//左" selects side 0 and anything else side 1. Up to
        ' 25 rows of section number and flag follow, and a blank line ends the table early.
        Do While InStr(st1, "//钢束信息") = 0 And InStr(st1, "//施工阶段信息") = 0 And InStr(st1, "//End") = 0
            st1 = LineInput(f)
            If InStr(st1, "截面的坐标输入是否相对坐标输入") > 0 Then
                If InStr(st1, "//左") > 0 Then
                    R1 = 0
                Else
                    R1 = 1
                End If
                st1 = LineInput(f)
                st1 = LineInput(f)
                For i = 1 To 25
                    st1 = LineInput(f)
                    If Len(st1) < 1 Then Exit For
                    y = IMid(st1, 2, 6)
                    B3(y, R1) = (IMid(st1, 9, 12) <> 0)
                Next i
            End If
        Loop
        ' Tendon rows: the number comes before the first comma and the name from column 9 to the
        ' next comma, with "N"&number when blank. After one skipped field, the third field is
        ' matched against reference-line names for a positive JY and the fourth for a negative JY.
        ' When several names match, the last one wins.
        If InStr(st1, "//钢束信息") > 0 Then
            Do While InStr(st1, "参考点X") = 0
                st1 = LineInput(f)
                y = str_int(st1, " ", ",")
                If y <> 0 Then
                    kk2 = Len(st1)
                    st1 = Mid(st1, 9, kk2)
                    k3 = kNstr(st1, ",")
                    yylSTR(y) = Trim(Mid(st1, 1, k3 - 1))
                    If Len(yylSTR(y)) < 1 Then
                        yylSTR(y) = "N" & CStr(y)
                    End If
                    st1 = Mid(st1, k3 + 1, kk2)
                    k3 = kNstr(st1, ",")
                    st1 = Mid(st1, k3 + 1, kk2)
                    k3 = kNstr(st1, ",")
                    st2 = Mid(st1, 1, k3 - 1)
                    For x = 1 To J3
                        If InStr(st2, KJB(x)) > 0 Then
                            JY(y) = x
                        End If
                    Next x
                    st1 = Mid(st1, k3 + 1, kk2)
                    k3 = kNstr(st1, ";")
                    st2 = Mid(st1, 1, k3 - 1)
                    For x = 1 To J3
                        If InStr(st2, KJB(x)) > 0 Then
                            JY(y) = -x
                        End If
                    Next x
                    ' JC0 ends as the highest tendon number seen. The later loops walk tendons 1
                    ' to JC0.
                    If JC0 < y Then JC0 = y
                End If
            Loop
            Do While InStr(st1, "钢筋直径") = 0
                st1 = LineInput(f)
                y = str_int(st1, " ", ",")
                If y <> 0 Then
                    str_DouAr(st1, ",", ArrF, x)
                    ArrK(y, 0) = ArrF(2)
                    ArrK(y, 1) = ArrF(3)
                    ' The angle is converted from degrees to radians, so 90 becomes π/2.
                    ArrK(y, 2) = ArrF(4) * CSng(Math.PI / 180)
                End If
            Loop
            ' The three material sub-tables are handed row by row to addGJCL0, addGJCL1 and
            ' addGJCL2. Each table runs until the heading of the next one.
            Do While InStr(st1, "成孔方式") = 0     ' 读钢束材料信息
                st1 = LineInput(f)
                y = str_int(st1, " ", ",")
                If y <> 0 Then addGJCL0(y, st1)
            Loop
            Do While InStr(st1, "张拉控制力") = 0
                st1 = LineInput(f)
                y = str_int(st1, " ", ",")
                If y <> 0 Then addGJCL1(y, st1)
            Loop
            Do While InStr(st1, "//施工阶段信息") = 0
                st1 = LineInput(f)
                y = str_int(st1, " ", ",")
                If y <> 0 Then addGJCL2(y, st1)
            Loop
        End If
        ' Construction stages: the memo line sets the current stage JST0 from its [n] index and
        ' resets that stage's P and Q load counters. The other lines below assign items to JST0.
        Do While InStr(st1, "使用阶段信息") = 0 And InStr(st1, "单元几何信息") = 0 And InStr(st1, "钢束几何信息") = 0 And InStr(st1, "//End") = 0
            st1 = LineInput(f)
            '   读施工阶段信息
            If InStr(st1, "施工备忘描述") > 0 Then
                JST0 = str_int(st1, "[", "]")
                JTPSTR(JST0) = str_str(st1, "=", ";")
                JTPQ(JST0, 1) = 0
                JTPQ(JST0, 3) = 0
            End If
            ' Stage durations accumulate, so durations 10 and 15 give ArrH(1)=10 and ArrH(2)=25.
            If InStr(st1, "施工周期") > 0 Then
                stageTimeSum = stageTimeSum + str_int(st1, "=", ";")
                ArrH(JST0) = stageTimeSum
            End If
            ' Installed elements record the current stage in columns 10 and 12, and removed
            ' elements in column 11.
            If InStr(st1, "//安装杆件号") > 0 Then
                st2 = str_str(st1, "=", ";")
                str_IntNo(st2, bjmi, x)
                For i = 1 To x
                    JEOR(bjmi(i), 10) = JST0
                    JEOR(bjmi(i), 12) = JST0
                Next i
            End If
            If InStr(st1, "//拆除杆件") > 0 Then
                st2 = str_str(st1, "=", ";")
                str_IntNo(st2, bjmi, x)
                For i = 1 To x
                    JEOR(bjmi(i), 11) = JST0
                Next i
            End If
            ' Tendon events: column 7 is the tensioning stage, column 8 the removal stage, and
            ' column 1 the grouting stage.
            If InStr(st1, "//张拉钢束") > 0 Then
                st2 = str_str(st1, "=", ";")
                str_IntNo(st2, bjmi, x)
                For i = 1 To x
                    JTCN(bjmi(i), 7) = JST0
                Next i
            End If
            If InStr(st1, "//拆除钢束") > 0 Then
                st2 = str_str(st1, "=", ";")
                str_IntNo(st2, bjmi, x)
                For i = 1 To x
                    JTCN(bjmi(i), 8) = JST0
                Next i
            End If
            If InStr(st1, "//灌浆钢束") > 0 Then
                st2 = str_str(st1, "=", ";")
                str_IntNo(st2, bjmi, x)
                For i = 1 To x
                    JTCN(bjmi(i), 1) = JST0
                Next i
            End If
            ' Each boundary row has four 6-wide integers at columns 2, 9, 16 and 23. A row
            ' identical to a stored one only moves that row's column 6 to JST0+1. A new row is
            ' appended with start stage JST0, so a condition listed again in later stages keeps
            ' extending its end.
            If InStr(st1, "//边界约束信息") > 0 Then
                st1 = LineInput(f)
                st1 = LineInput(f)
                st1 = LineInput(f)
                Do While Len(st1) > 0
                    k3 = 2
                    For i = 1 To 4
                        bjmi(i) = IMid(st1, k3, 6)
                        k3 = k3 + 7
                    Next i
                    For i = 1 To JLB
                        For j = 1 To 4
                            If JLBR(i, j) <> bjmi(j) Then GoTo 20
                        Next j
                        JLBR(i, 6) = JST0 + 1
                        GoTo 30
20:
                    Next i
                    JLB = JLB + 1
                    For j = 1 To 4
                        JLBR(JLB, j) = bjmi(j)
                    Next j
                    JLBR(JLB, 5) = JST0
30:                 st1 = LineInput(f)
                Loop
            End If
            ' The candidate pair is written into slot K4+1 before comparing. It is committed by
            ' raising K4 only when no earlier row matches, otherwise the slot is overwritten next
            ' time.
            If InStr(st1, "//主从约束信息") > 0 Then
                st1 = LineInput(f)
                st1 = LineInput(f)
                st1 = LineInput(f)
                Do While Len(st1) > 0
                    x = K4 + 1
                    BJM(x, 0) = IMid(st1, 2, 8)
                    BJM(x, 1) = IMid(st1, 11, 8)
                    For i = 1 To K4
                        If BJM(x, 0) = BJM(i, 0) And BJM(x, 1) = BJM(i, 1) Then
                            GoTo 35
                        End If
                    Next i
                    K4 = x
35:                 st1 = LineInput(f)
                Loop
            End If
            ' Each element keeps up to three cable forces, stored negated in the first SSCL2 slot
            ' whose magnitude is below 1. A fourth force overwrites slot 3. A second force records
            ' its stage in JEOR(x,9) and a third in JEOR(x,8).
            If InStr(st1, "索力(KN)") > 1 Then
                st1 = LineInput(f)
                st1 = LineInput(f)
                Do While Len(st1) > 0
                    x = IMid(st1, 2, 8)
                    ArrF(0) = DMid(st1, 11, 12)
                    For i = 1 To 3
                        If Math.Abs(SSCL2(x, i)) < 1 Then Exit For
                    Next i
                    If i > 3 Then i = 3
                    SSCL2(x, i) = -ArrF(0)
                    If i > 1 Then
                        JEOR(x, 11 - i) = JST0
                    End If
                    st1 = LineInput(f)
                Loop
            End If
            ' The marker counts only when it starts past column 100. R1 keeps the list length and
            ' is tested again by the removal block. The position line after it expands tokens
            ' "n*v" into n copies of v, so "2*3.5" adds two entries of 3.5.
            If InStr(st1, "//安装挂篮编号") > 100 Then
                st2 = str_str(st1, "=", ";")
                R1 = Len(st2)
                If R1 > 0 Then
                    str_IntNo(st2, bjmi, K2)
                    st1 = LineInput(f)
                    st1 = LineInput(f)
                    st2 = LineInput(f)
                    ' K5 is read from the line after the positions. When it equals 1 the positions
                    ' are relative moves; otherwise they are absolute.
                    K5 = str_int(st2, "=", ";")
                    st2 = str_str(st1, "=", ";")
                    If Len(Trim(st2)) > 0 Then
                        K2 = 0
                        Do While Len(Trim(st2)) > 0
                            kk2 = kNstr(st2, "*")
                            x = kNstr(st2, " ")
                            If x > kk2 Then
                                k3 = IMid(st2, 1, kk2 - 1)
                                ArrF(0) = DMid(st2, kk2 + 1, x - kk2)
                                For i = 1 To k3
                                    K2 = K2 + 1
                                    ArrF(K2) = ArrF(0)
                                Next i
                            Else
                                ArrF(0) = DMid(st2, 1, x)
                                K2 = K2 + 1
                                ArrF(K2) = ArrF(0)
                            End If
                            kk2 = Len(st2) + 1
                            st2 = Trim(Mid(st2, x + 1, kk2 - x))
                        Loop
                    End If
                    ' The first event of a traveller stores the position as both event 1 and the
                    ' current position in slot 0. Later relative events, negated when JE9 column 3
                    ' is 1, are added to slot 0. Later absolute events store the change, so moving
                    ' from 5 to 8 stores 3 and sets slot 0 to 8.
                    For i = 1 To K2
                        If YdglXXI(bjmi(i), 1) = 0 Then
                            YdglXXI(bjmi(i), 1) = 1
                            YdglXXI2(bjmi(i), 1) = JST0
                            YdglXXD2(bjmi(i), 1) = ArrF(i)
                            YdglXXD2(bjmi(i), 0) = ArrF(i)
                        Else
                            YdglXXI(bjmi(i), 1) = YdglXXI(bjmi(i), 1) + 1
                            YdglXXI2(bjmi(i), YdglXXI(bjmi(i), 1)) = JST0
                            If K5 = 1 Then
                                If JE9(bjmi(i), 3) = 1 Then
                                    YdglXXD2(bjmi(i), YdglXXI(bjmi(i), 1)) = -ArrF(i)
                                Else
                                    YdglXXD2(bjmi(i), YdglXXI(bjmi(i), 1)) = ArrF(i)
                                End If
                                YdglXXD2(bjmi(i), 0) = YdglXXD2(bjmi(i), 0) + YdglXXD2(bjmi(i), YdglXXI(bjmi(i), 1))
                            Else
                                YdglXXD2(bjmi(i), YdglXXI(bjmi(i), 1)) = ArrF(i) - YdglXXD2(bjmi(i), 0)
                                YdglXXD2(bjmi(i), 0) = ArrF(i)
                            End If
                        End If
                    Next i
                End If
            End If
            ' A removal appends an event with zero move at the current stage for each listed
            ' traveller. The R1 < 2 test uses the install-list length left by the block above.
            If InStr(st1, "//本阶段拆除挂篮编号") > 100 And R1 < 2 Then
                st2 = str_str(st1, "=", ";")
                If Len(Trim(st2)) > 0 Then
                    str_IntNo(st2, bjmi, K2)
                    For i = 1 To K2
                        YdglXXI(bjmi(i), 1) = YdglXXI(bjmi(i), 1) + 1
                        YdglXXI2(bjmi(i), YdglXXI(bjmi(i), 1)) = JST0
                        YdglXXD2(bjmi(i), YdglXXI(bjmi(i), 1)) = 0.0#
                    Next i
                End If
            End If
            ' For each traveller, ArrF(j) ends as the smallest distance (starting from 1000)
            ' between its current position and the start x of any listed self-weight element. The
            ' value after "*" on the next line then goes into the first empty of four slots of the
            ' current event, for travellers whose YdglXXD(j,4) exceeds that distance.
            If InStr(st1, "//计自重单元号") > 0 Then
                st2 = str_str(st1, "=", ";")
                str_IntNo(st2, bjmi, K2)
                If K2 > 0 Then
                    For j = 1 To YdglZS
                        ArrF(j) = 1000
                    Next j
                    For i = 1 To K2
                        For j = 1 To YdglZS
                            If Math.Abs(SXZ(bjmi(i), 1) - YdglXXD2(j, 0)) < ArrF(j) Then
                                ArrF(j) = Math.Abs(SXZ(bjmi(i), 1) - YdglXXD2(j, 0))
                            End If
                        Next j
                    Next i
                    st1 = LineInput(f)
                    kk2 = kNstr(st1, "*")
                    x = kNstr(st1, ";")
                    ArrF(0) = DMid(st1, kk2 + 1, x - kk2 - 2)
                    For j = 1 To YdglZS
                        If YdglXXD(j, 4) > ArrF(j) Then
                            For x = 1 To 4
                                If Math.Abs(YdglXXD3(j, YdglXXI(j, 1), x)) < 0.005F Then Exit For
                            Next x
                            If x > 4 Then x = 4
                            YdglXXD3(j, YdglXXI(j, 1), x) = ArrF(0)
                            YdglXXI3(j, YdglXXI(j, 1), x) = JST0
                        End If
                    Next j
                End If
            End If
            '   读施工阶段荷载信息
            If InStr(st1, "].DLoad.P") > 0 Then
                st1 = LineInput(f)
                st1 = LineInput(f)
                st1 = LineInput(f)
                Do While Len(st1) > 0
                    JTPQ(JST0, 1) = JTPQ(JST0, 1) + 1
                    JSZ1 = JSZ1 + 1
                    STP1(JSZ1, 1) = DMid(st1, 15, 8)
                    STP1(JSZ1, 2) = DMid(st1, 24, 8)
                    If STP1(JSZ1, 2) > 0.001F Then
                        STP1(JSZ1, 2) = STP1(JSZ1, 2) * Math.Abs(SXZ(STP1(JSZ1, 1), 5) - SXZ(STP1(JSZ1, 1), 1))
                    End If
                    STP1(JSZ1, 3) = DMid(st1, 33, 10)
                    STP1(JSZ1, 4) = DMid(st1, 44, 10)
                    STP1(JSZ1, 5) = DMid(st1, 55, 10)
                    st1 = LineInput(f)
                Loop
            End If
            ' Q loads store one value from column 40 in columns 2 and 3 and one from column 29 in
            ' columns 4 and 5, so start and end are equal.
            If InStr(st1, "].DLoad.Q") > 0 Then
                st1 = LineInput(f)
                st1 = LineInput(f)
                st1 = LineInput(f)
                Do While Len(st1) > 0
                    JTPQ(JST0, 3) = JTPQ(JST0, 3) + 1
                    JRY1 = JRY1 + 1
                    SRYFP1(JRY1, 1) = DMid(st1, 2, 8)
                    SRYFP1(JRY1, 2) = DMid(st1, 40, 10)
                    SRYFP1(JRY1, 3) = SRYFP1(JRY1, 2)
                    SRYFP1(JRY1, 4) = DMid(st1, 29, 10)
                    SRYFP1(JRY1, 5) = SRYFP1(JRY1, 4)
                    st1 = LineInput(f)
                Loop
            End If
        Loop
        '   读施工阶段信息结束
        '    计算统计信息
        R1 = 0
        ' JE0B is the element count without traveller elements. For example, 50 elements and two
        ' traveller ranges of 3 give 44.
        For i = 1 To YdglZS
            R1 = R1 + JE9(i, 2) - JE9(i, 1) + 1
        Next i
        JE0B = JE0 - R1
        JSZS = 0
        JFBS = 0
        JQPZS = 0
        JYDS = 0
        JNNT = 0
        JNTV = 0
        JVET = 1
        JQPS(1) = 0
        JSTU = JST0
        ' Service stage: each "//收缩徐变天数" line appends a stage whose cumulative time adds the given
        ' days to the previous stage's time.
        Do While InStr(st1, "单元几何信息") = 0 And InStr(st1, "钢束几何信息") = 0 And InStr(st1, "//End") = 0
            st1 = LineInput(f)
            If InStr(st1, "//收缩徐变天数") > 0 Then
                JST0 = JST0 + 1
                ArrH(JST0) = ArrH(JST0 - 1) + str_int(st1, "=", ";")
            End If
            ' A nonzero temperature, negated for "//降温温度", adds one load case with JEBE row (1,
            ' JE0B, 2) and two sttb rows, (0, T) and (1, T).
            If InStr(st1, "温温度(度)") > 0 Then
                ArrF(0) = str_Dou(st1, "=", ";")
                If InStr(st1, "//降温温度") > 0 Then ArrF(0) = -ArrF(0)
                If ArrF(0) <> 0 Then
                    JYDS = JYDS + 1
                    JNNT = JNNT + 1
                    JNT(JYDS) = 1
                    JEBE(JNNT, 1) = 1
                    JEBE(JNNT, 2) = JE0B
                    JEBE(JNNT, 3) = 2
                    JNTV = JNTV + 1
                    sttb(JNTV, 1) = 0
                    sttb(JNTV, 2) = ArrF(0)
                    JNTV = JNTV + 1
                    sttb(JNTV, 1) = 1
                    sttb(JNTV, 2) = ArrF(0)
                End If
            End If
            ' Value pairs come from columns 24-37 and 39-46 of rows with a nonzero number. After
            ' the fifth line, a number different from the previous one stops reading. Type 2 with
            ' exactly two pairs a1,b1,a2,b2 is widened to four pairs (a1,b1), (a2,b1), (a2,b2),
            ' (0,b2).
            If InStr(st1, "USE.TT") > 0 Then
                R1 = 0
                y = str_int(st1, "=", ";")
                For i = 1 To 18
                    st1 = LineInput(f)
                    x = str_int(st1, " ", ",")
                    If i > 5 And x <> J4 Then Exit For
                    If x <> 0 Then
                        R1 = R1 + 1
                        ArrF(R1) = DMid(st1, 24, 14)
                        R1 = R1 + 1
                        ArrF(R1) = DMid(st1, 39, 8)
                        J4 = x
                    End If
                Next i
                JYDS = JYDS + 1
                JNNT = JNNT + 1
                JNT(JYDS) = 1
                JEBE(JNNT, 1) = 1
                JEBE(JNNT, 2) = JED
                JEBE(JNNT, 3) = R1 / 2
                If y = 2 And R1 = 4 Then
                    JEBE(JNNT, 3) = 4
                    ArrF(8) = ArrF(4)
                    ArrF(7) = 0.0#
                    ArrF(6) = ArrF(4)
                    ArrF(5) = ArrF(3)
                    ArrF(4) = ArrF(2)
                    R1 = 8
                End If
                ' Pairs are written to sttb from last to first. The first value is divided by 1000
                ' for type 1, negated and divided for type 2, and kept as is for type 3. With R1=4
                ' and type 1, the rows are (ArrF(3)/1000, ArrF(4)) then (ArrF(1)/1000, ArrF(2)).
                For i = 0 To R1 / 2 - 1
                    JNTV = JNTV + 1
                    If y = 1 Then
                        sttb(JNTV, 1) = ArrF(R1 - 2 * i - 1) / 1000
                    End If
                    If y = 2 Then
                        sttb(JNTV, 1) = -ArrF(R1 - 2 * i - 1) / 1000
                    End If
                    If y = 3 Then
                        sttb(JNTV, 1) = ArrF(R1 - 2 * i - 1)
                    End If
                    sttb(JNTV, 2) = ArrF(R1 - 2 * i)
                Next i
            End If
            ' Settlement rows: up to 28 lines, ending after the fourth line at any line shorter
            ' than 2. Rows with a nonzero node number add a node and three values to SLF1, and any
            ' row sets JQPZS to 1.
            If InStr(st1, "使用阶段不均匀沉降") > 0 Then
                For i = 1 To 28
                    st1 = LineInput(f)
                    x = str_int(st1, " ", ",")
                    If i > 4 And Len(st1) < 2 Then Exit For
                    If x <> 0 Then
                        JQPZS = 1
                        JQPS(1) = JQPS(1) + 1
                        SLF1(JQPS(1), 1) = x
                        SLF1(JQPS(1), 2) = DMid(st1, 11, 11)
                        SLF1(JQPS(1), 3) = DMid(st1, 23, 11)
                        SLF1(JQPS(1), 4) = DMid(st1, 35, 14)
                    End If
                Next i
            End If
            ' Vehicle type codes map to JPQ(1): below 3 gives 15, then 3→20, 4→25, 5→0, 6→103,
            ' 7→203, and above 7 gives 10.
            If InStr(st1, "//汽车荷载类型") > 0 Then
                y = str_int(st1, "=", ";")
                If y < 3 Then JPQ(1) = 15
                If y = 3 Then JPQ(1) = 20
                If y = 4 Then JPQ(1) = 25
                If y = 5 Then JPQ(1) = 0
                If y = 6 Then JPQ(1) = 103
                If y = 7 Then JPQ(1) = 203
                If y > 7 Then JPQ(1) = 10
            End If
            ' Trailer codes 1-4 map to 80, 100, 120 and 0. A nonzero "//是否计算中－活载" later overrides
            ' JPQ(2) with 300.
            If InStr(st1, "//挂车荷载类型") > 0 Then
                y = str_int(st1, "=", ";")
                If y = 1 Then JPQ(2) = 80
                If y = 2 Then JPQ(2) = 100
                If y = 3 Then JPQ(2) = 120
                If y = 4 Then JPQ(2) = 0
            End If
            If InStr(st1, "//是否计算中－活载") > 0 Then
                y = str_int(st1, "=", ";")
                If y <> 0 Then JPQ(2) = 300
            End If
            ' The crowd intensity is kept in ArrF(0), so it must appear before the width lines.
            ' Intensity 3 and width 2 give JPQ(4)=6000.
            If InStr(st1, "//人群荷载集度") > 0 Then ArrF(0) = str_Dou(st1, "=", ";")
            If InStr(st1, "//满人总宽") > 0 Then JPQ(4) = 1000 * ArrF(0) * str_Dou(st1, "=", ";")
            If InStr(st1, "//人行道宽度") > 0 Then JPQ(5) = 1000 * ArrF(0) * str_Dou(st1, "=", ";")
            If InStr(st1, "//桥梁特征计算跨径") > 0 Then CJSKJ = str_int(st1, "=", ";")
            ' The impact value is stored as 1000·(1+coefficient), so 0.2 becomes 1200. The next
            ' line copies it on every pass.
            If InStr(st1, "//自设定冲击系数") > 0 Then CHJXSH = 1000 * (1 + str_Dou(st1, "=", ";"))
            CHJXSH2 = CHJXSH
            If InStr(st1, "USE.L.C.Q") > 0 Then SETA1(1, 1) = str_Dou(st1, "=", ";")
            If InStr(st1, "USE.L.C.G") > 0 Then SETA1(1, 2) = str_Dou(st1, "=", ";")
            If InStr(st1, "USE.L.C.R") > 0 Then SETA1(1, 5) = str_Dou(st1, "=", ";")
            If InStr(st1, "USE.L.C.M") > 0 Then SETA1(1, 4) = str_Dou(st1, "=", ";")
        Loop
        '  读使用阶段信息结束
        If JST0 = JSTU Then
            JST0 = JST0 + 1
            ArrH(JST0) = ArrH(JST0 - 1)
        End If
        JTPQ(JST0, 1) = JSZS
        JTPQ(JST0, 2) = JFBS
        JTPQ(JST0, 3) = JQPZS
        JTPQ(JST0, 4) = JYDS
        JQQ1 = JQPS(1)
        Do While InStr(st1, "钢束几何信息") = 0 And InStr(st1, "//End") = 0
            st1 = LineInput(f)
40:         If InStr(st1, "截面几何参数信息") > 0 Then
                st2 = LineInput(f)
                R1 = IMid(st2, 2, 5)
                k3 = str_int(st1, "[", "]")
                If InStr(st1, "左") > 0 Then
                    K2 = 3
                Else
                    K2 = 4
                End If
                ' Code 15101 and every code outside the five handled below get the rectangle built
                ' from fields 2 and 3, each scaled by 0.001.
                If R1 = 15101 Or Not (R1 = 15105 Or R1 = 15122 Or R1 = 15127 Or R1 = 15128 Or R1 = 15131 Or R1 = 15139) Then
                    str_DouAr(st2, ",", ArrF, y)
                    For x = 2 To y
                        ArrF(x) = 0.001F * ArrF(x)
                    Next x
                    XIANSHU = 4
                    JiemianTX(1, 1) = 0.0#
                    JiemianTX(1, 2) = 0.0#
                    JiemianTX(1, 3) = ArrF(2)
                    JiemianTX(1, 4) = 0.0#
                    JiemianTX(2, 1) = ArrF(2)
                    JiemianTX(2, 2) = 0.0#
                    JiemianTX(2, 3) = ArrF(2)
                    JiemianTX(2, 4) = ArrF(3)
                    JiemianTX(3, 1) = 0.0#
                    JiemianTX(3, 2) = ArrF(3)
                    JiemianTX(3, 3) = ArrF(2)
                    JiemianTX(3, 4) = ArrF(3)
                    JiemianTX(4, 1) = 0.0#
                    JiemianTX(4, 2) = ArrF(3)
                    JiemianTX(4, 3) = 0.0#
                    JiemianTX(4, 4) = 0.0#
                    AddJM(k3, K2)
                End If
                ' Outline rows 1-4 form the outer rectangle. Rows 5-8 are the inner horizontal and
                ' vertical sides, and rows 9-12 join their ends as corner chamfers, giving a
                ' closed inner loop.
                If R1 = 15105 Then
                    str_DouAr(st2, ",", ArrF, y)
                    For x = 2 To y
                        ArrF(x) = 0.001F * ArrF(x)
                    Next x
                    XIANSHU = 12
                    JiemianTX(1, 1) = 0.0#
                    JiemianTX(1, 2) = 0.0#
                    JiemianTX(1, 3) = ArrF(2)
                    JiemianTX(1, 4) = 0.0#
                    JiemianTX(2, 1) = ArrF(2)
                    JiemianTX(2, 2) = 0.0#
                    JiemianTX(2, 3) = ArrF(2)
                    JiemianTX(2, 4) = ArrF(3)
                    JiemianTX(3, 1) = 0.0#
                    JiemianTX(3, 2) = ArrF(3)
                    JiemianTX(3, 3) = ArrF(2)
                    JiemianTX(3, 4) = ArrF(3)
                    JiemianTX(4, 1) = 0.0#
                    JiemianTX(4, 2) = ArrF(3)
                    JiemianTX(4, 3) = 0.0#
                    JiemianTX(4, 4) = 0.0#
                    JiemianTX(5, 1) = ArrF(6) + ArrF(10)
                    JiemianTX(5, 2) = ArrF(4)
                    JiemianTX(5, 3) = ArrF(2) - ArrF(7) - ArrF(10)
                    JiemianTX(5, 4) = ArrF(4)
                    JiemianTX(6, 1) = ArrF(6) + ArrF(8)
                    JiemianTX(6, 2) = ArrF(3) - ArrF(5)
                    JiemianTX(6, 3) = ArrF(2) - ArrF(7) - ArrF(8)
                    JiemianTX(6, 4) = ArrF(3) - ArrF(5)
                    JiemianTX(7, 1) = ArrF(6)
                    JiemianTX(7, 2) = ArrF(4) + ArrF(11)
                    JiemianTX(7, 3) = ArrF(6)
                    JiemianTX(7, 4) = ArrF(3) - ArrF(5) - ArrF(9)
                    JiemianTX(8, 1) = ArrF(2) - ArrF(7)
                    JiemianTX(8, 2) = ArrF(4) + ArrF(11)
                    JiemianTX(8, 3) = ArrF(2) - ArrF(7)
                    JiemianTX(8, 4) = ArrF(3) - ArrF(5) - ArrF(9)
                    JiemianTX(9, 1) = JiemianTX(5, 1)
                    JiemianTX(9, 2) = JiemianTX(5, 2)
                    JiemianTX(9, 3) = JiemianTX(7, 1)
                    JiemianTX(9, 4) = JiemianTX(7, 2)
                    JiemianTX(10, 1) = JiemianTX(6, 1)
                    JiemianTX(10, 2) = JiemianTX(6, 2)
                    JiemianTX(10, 3) = JiemianTX(7, 3)
                    JiemianTX(10, 4) = JiemianTX(7, 4)
                    JiemianTX(11, 1) = JiemianTX(5, 3)
                    JiemianTX(11, 2) = JiemianTX(5, 4)
                    JiemianTX(11, 3) = JiemianTX(8, 1)
                    JiemianTX(11, 4) = JiemianTX(8, 2)
                    JiemianTX(12, 1) = JiemianTX(6, 3)
                    JiemianTX(12, 2) = JiemianTX(6, 4)
                    JiemianTX(12, 3) = JiemianTX(8, 3)
                    JiemianTX(12, 4) = JiemianTX(8, 4)
                    AddJM(k3, K2)
                End If
                ' Only the end point of each row is set here; the loop below copies each previous
                ' end into the next start, so the 14 rows form one chain. Row 14 ends at the
                ' origin and closes it.
                If R1 = 15122 Then
                    str_DouAr(st2, ",", ArrF, y)
                    For x = 2 To y
                        ArrF(x) = 0.001F * ArrF(x)
                    Next x
                    XIANSHU = 14
                    JiemianTX(1, 1) = 0.0#
                    JiemianTX(1, 2) = 0.0#
                    JiemianTX(1, 3) = ArrF(3)
                    JiemianTX(1, 4) = 0.0#
                    JiemianTX(2, 3) = ArrF(3)
                    JiemianTX(2, 4) = ArrF(10)
                    JiemianTX(3, 3) = 0.5 * (ArrF(2) + ArrF(3))
                    JiemianTX(3, 4) = ArrF(10) + ArrF(12)
                    JiemianTX(4, 3) = JiemianTX(3, 3)
                    JiemianTX(4, 4) = ArrF(8) - ArrF(9) - ArrF(11)
                    JiemianTX(5, 3) = JiemianTX(3, 3) + ArrF(5)
                    JiemianTX(5, 4) = ArrF(8) - ArrF(9)
                    JiemianTX(6, 3) = JiemianTX(5, 3) + ArrF(7)
                    JiemianTX(6, 4) = JiemianTX(5, 4)
                    JiemianTX(7, 3) = JiemianTX(6, 3)
                    JiemianTX(7, 4) = ArrF(8)
                    JiemianTX(8, 3) = 0.5 * (ArrF(3) - ArrF(2)) - ArrF(4) - ArrF(6)
                    JiemianTX(8, 4) = ArrF(8)
                    JiemianTX(9, 3) = JiemianTX(8, 3)
                    JiemianTX(9, 4) = JiemianTX(5, 4)
                    JiemianTX(10, 3) = JiemianTX(8, 3) + ArrF(6)
                    JiemianTX(10, 4) = JiemianTX(5, 4)
                    JiemianTX(11, 3) = JiemianTX(10, 3) + ArrF(4)
                    JiemianTX(11, 4) = JiemianTX(4, 4)
                    JiemianTX(12, 3) = JiemianTX(11, 3)
                    JiemianTX(12, 4) = JiemianTX(3, 4)
                    JiemianTX(13, 3) = 0.0#
                    JiemianTX(13, 4) = ArrF(10)
                    JiemianTX(14, 3) = 0.0#
                    JiemianTX(14, 4) = 0.0#
                    For x = 2 To 14
                        JiemianTX(x, 1) = JiemianTX(x - 1, 3)
                        JiemianTX(x, 2) = JiemianTX(x - 1, 4)
                    Next x
                    AddJM(k3, K2)
                End If
                If R1 = 15127 Then
                    str_DouAr(st2, ",", ArrF, y)
                    For x = 2 To y
                        ArrF(x) = 0.001F * ArrF(x)
                    Next x
                    XIANSHU = 18
                    ' Fields 10 and 20 are averaged into field 10. Rows 1-10 chain from the origin
                    ' back to it, and rows 11-18 form a second loop whose last end equals row 11's
                    ' start.
                    ArrF(10) = 0.5 * (ArrF(10) + ArrF(20))
                    JiemianTX(1, 1) = 0.0#
                    JiemianTX(1, 2) = 0.0#
                    JiemianTX(1, 3) = ArrF(3)
                    JiemianTX(1, 4) = 0.0#
                    JiemianTX(2, 3) = ArrF(3)
                    JiemianTX(2, 4) = ArrF(10) - ArrF(13) - ArrF(15)
                    JiemianTX(3, 3) = JiemianTX(2, 3) + ArrF(5)
                    JiemianTX(3, 4) = JiemianTX(2, 4) + ArrF(15)
                    JiemianTX(4, 3) = JiemianTX(3, 3) + ArrF(7)
                    JiemianTX(4, 4) = ArrF(10) - ArrF(11)
                    JiemianTX(5, 3) = JiemianTX(4, 3)
                    JiemianTX(5, 4) = ArrF(10)
                    JiemianTX(6, 3) = -ArrF(4) - ArrF(6)
                    JiemianTX(6, 4) = ArrF(10)
                    JiemianTX(7, 3) = JiemianTX(6, 3)
                    JiemianTX(7, 4) = JiemianTX(6, 4) - ArrF(11)
                    JiemianTX(8, 3) = JiemianTX(7, 3) + ArrF(6)
                    JiemianTX(8, 4) = ArrF(10) - ArrF(12)
                    JiemianTX(9, 3) = JiemianTX(8, 3) + ArrF(4)
                    JiemianTX(9, 4) = JiemianTX(8, 4) - ArrF(14)
                    JiemianTX(10, 3) = 0.0#
                    JiemianTX(10, 4) = 0.0#
                    For x = 2 To 10
                        JiemianTX(x, 1) = JiemianTX(x - 1, 3)
                        JiemianTX(x, 2) = JiemianTX(x - 1, 4)
                    Next x
                    JiemianTX(11, 1) = ArrF(2) + ArrF(17)
                    JiemianTX(11, 2) = ArrF(9)
                    JiemianTX(11, 3) = ArrF(2)
                    JiemianTX(11, 4) = ArrF(9) + ArrF(19)
                    JiemianTX(12, 3) = ArrF(2)
                    JiemianTX(12, 4) = ArrF(10) - ArrF(8) - ArrF(18)
                    JiemianTX(13, 3) = ArrF(2) + ArrF(16)
                    JiemianTX(13, 4) = JiemianTX(12, 4) + ArrF(18)
                    JiemianTX(14, 3) = ArrF(3) - ArrF(2) - ArrF(16)
                    JiemianTX(14, 4) = ArrF(10) - ArrF(8)
                    JiemianTX(15, 3) = ArrF(3) - ArrF(2)
                    JiemianTX(15, 4) = JiemianTX(14, 4) - ArrF(18)
                    JiemianTX(16, 3) = ArrF(3) - ArrF(2)
                    JiemianTX(16, 4) = ArrF(9) + ArrF(19)
                    JiemianTX(17, 3) = ArrF(3) - ArrF(2) - ArrF(17)
                    JiemianTX(17, 4) = ArrF(9)
                    JiemianTX(18, 3) = ArrF(2) + ArrF(17)
                    JiemianTX(18, 4) = ArrF(9)
                    For x = 12 To 18
                        JiemianTX(x, 1) = JiemianTX(x - 1, 3)
                        JiemianTX(x, 2) = JiemianTX(x - 1, 4)
                    Next x
                    AddJM(k3, K2)
                End If
                If R1 = 15128 Then
                    str_DouAr(st2, ",", ArrF, y)
                    For x = 2 To y
                        ArrF(x) = 0.001F * ArrF(x)
                    Next x
                    XIANSHU = 26
                    ' Same pattern with fields 11 and 21 averaged. Rows 11-18 and 19-26 are two
                    ' separate inner loops, each closing on its own first start.
                    ArrF(11) = 0.5 * (ArrF(11) + ArrF(21))
                    JiemianTX(1, 1) = 0.0#
                    JiemianTX(1, 2) = 0.0#
                    JiemianTX(1, 3) = ArrF(4)
                    JiemianTX(1, 4) = 0.0#
                    JiemianTX(2, 3) = ArrF(4)
                    JiemianTX(2, 4) = ArrF(11) - ArrF(14) - ArrF(16)
                    JiemianTX(3, 3) = JiemianTX(2, 3) + ArrF(6)
                    JiemianTX(3, 4) = JiemianTX(2, 4) + ArrF(16)
                    JiemianTX(4, 3) = JiemianTX(3, 3) + ArrF(8)
                    JiemianTX(4, 4) = JiemianTX(3, 4) + ArrF(14) - ArrF(12)
                    JiemianTX(5, 3) = JiemianTX(4, 3)
                    JiemianTX(5, 4) = JiemianTX(4, 4) + ArrF(12)
                    JiemianTX(6, 3) = -ArrF(5) - ArrF(7)
                    JiemianTX(6, 4) = ArrF(11)
                    JiemianTX(7, 3) = JiemianTX(6, 3)
                    JiemianTX(7, 4) = JiemianTX(6, 4) - ArrF(12)
                    JiemianTX(8, 3) = JiemianTX(7, 3) + ArrF(7)
                    JiemianTX(8, 4) = JiemianTX(7, 4) - ArrF(13) + ArrF(12)
                    JiemianTX(9, 3) = JiemianTX(8, 3) + ArrF(5)
                    JiemianTX(9, 4) = JiemianTX(8, 4) - ArrF(15)
                    JiemianTX(10, 3) = 0.0#
                    JiemianTX(10, 4) = 0.0#
                    For x = 2 To 10
                        JiemianTX(x, 1) = JiemianTX(x - 1, 3)
                        JiemianTX(x, 2) = JiemianTX(x - 1, 4)
                    Next x
                    JiemianTX(11, 1) = ArrF(2) + ArrF(18)
                    JiemianTX(11, 2) = ArrF(10)
                    JiemianTX(11, 3) = ArrF(2)
                    JiemianTX(11, 4) = ArrF(10) + ArrF(20)
                    JiemianTX(12, 3) = ArrF(2)
                    JiemianTX(12, 4) = ArrF(11) - ArrF(9) - ArrF(19)
                    JiemianTX(13, 3) = ArrF(2) + ArrF(17)
                    JiemianTX(13, 4) = JiemianTX(12, 4) + ArrF(19)
                    JiemianTX(14, 3) = 0.5 * (ArrF(4) - ArrF(3)) - ArrF(17)
                    JiemianTX(14, 4) = ArrF(11) - ArrF(9)
                    JiemianTX(15, 3) = 0.5 * (ArrF(4) - ArrF(3))
                    JiemianTX(15, 4) = JiemianTX(14, 4) - ArrF(19)
                    JiemianTX(16, 3) = 0.5 * (ArrF(4) - ArrF(3))
                    JiemianTX(16, 4) = ArrF(10) + ArrF(20)
                    JiemianTX(17, 3) = 0.5 * (ArrF(4) - ArrF(3)) - ArrF(18)
                    JiemianTX(17, 4) = ArrF(10)
                    JiemianTX(18, 3) = ArrF(2) + ArrF(18)
                    JiemianTX(18, 4) = ArrF(10)
                    For x = 12 To 18
                        JiemianTX(x, 1) = JiemianTX(x - 1, 3)
                        JiemianTX(x, 2) = JiemianTX(x - 1, 4)
                    Next x
                    JiemianTX(19, 1) = ArrF(4) - ArrF(2) - ArrF(18)
                    JiemianTX(19, 2) = ArrF(10)
                    JiemianTX(19, 3) = ArrF(4) - ArrF(2)
                    JiemianTX(19, 4) = ArrF(10) + ArrF(20)
                    JiemianTX(20, 3) = ArrF(4) - ArrF(2)
                    JiemianTX(20, 4) = ArrF(11) - ArrF(9) - ArrF(19)
                    JiemianTX(21, 3) = ArrF(4) - ArrF(2) - ArrF(17)
                    JiemianTX(21, 4) = JiemianTX(12, 4) + ArrF(19)
                    JiemianTX(22, 3) = 0.5 * (ArrF(4) + ArrF(3)) + ArrF(17)
                    JiemianTX(22, 4) = ArrF(11) - ArrF(9)
                    JiemianTX(23, 3) = 0.5 * (ArrF(4) + ArrF(3))
                    JiemianTX(23, 4) = JiemianTX(22, 4) - ArrF(19)
                    JiemianTX(24, 3) = 0.5 * (ArrF(4) + ArrF(3))
                    JiemianTX(24, 4) = ArrF(10) + ArrF(20)
                    JiemianTX(25, 3) = 0.5 * (ArrF(4) + ArrF(3)) + ArrF(18)
                    JiemianTX(25, 4) = ArrF(10)
                    JiemianTX(26, 3) = ArrF(4) - ArrF(2) - ArrF(18)
                    JiemianTX(26, 4) = ArrF(10)
                    For x = 20 To 26
                        JiemianTX(x, 1) = JiemianTX(x - 1, 3)
                        JiemianTX(x, 2) = JiemianTX(x - 1, 4)
                    Next x
                    AddJM(k3, K2)
                End If
                If R1 = 15131 Then
                    str_DouAr(st2, ",", ArrF, y)
                    For x = 2 To y
                        ArrF(x) = 0.001F * ArrF(x)
                    Next x
                    XIANSHU = 18
                    ' In the inner loop, the x values of rows 11, 13 and 16 are interpolated along
                    ' the sloped sides at the heights given by fields 20 and 11-19-22. Row 16 is
                    ' set before row 15 because row 15 is derived from it.
                    ArrF(11) = 0.5 * (ArrF(11) + ArrF(12))
                    JiemianTX(1, 1) = 0.0#
                    JiemianTX(1, 2) = 0.0#
                    JiemianTX(1, 3) = ArrF(5)
                    JiemianTX(1, 4) = 0.0#
                    JiemianTX(2, 3) = ArrF(5) + ArrF(4)
                    JiemianTX(2, 4) = ArrF(11) - ArrF(14) - ArrF(16)
                    JiemianTX(3, 3) = JiemianTX(2, 3) + ArrF(7)
                    JiemianTX(3, 4) = JiemianTX(2, 4) + ArrF(16)
                    JiemianTX(4, 3) = JiemianTX(3, 3) + ArrF(9)
                    JiemianTX(4, 4) = ArrF(11) - ArrF(10)
                    JiemianTX(5, 3) = JiemianTX(4, 3)
                    JiemianTX(5, 4) = ArrF(11)
                    JiemianTX(6, 3) = -ArrF(6) - ArrF(8) - ArrF(3)
                    JiemianTX(6, 4) = ArrF(11)
                    JiemianTX(7, 3) = JiemianTX(6, 3)
                    JiemianTX(7, 4) = JiemianTX(6, 4) - ArrF(10)
                    JiemianTX(8, 3) = JiemianTX(7, 3) + ArrF(8)
                    JiemianTX(8, 4) = ArrF(11) - ArrF(13)
                    JiemianTX(9, 3) = JiemianTX(8, 3) + ArrF(6)
                    JiemianTX(9, 4) = JiemianTX(8, 4) - ArrF(15)
                    JiemianTX(10, 3) = 0.0#
                    JiemianTX(10, 4) = 0.0#
                    For x = 2 To 10
                        JiemianTX(x, 1) = JiemianTX(x - 1, 3)
                        JiemianTX(x, 2) = JiemianTX(x - 1, 4)
                    Next x
                    JiemianTX(11, 1) = ArrF(2) - ArrF(3) * ArrF(20) / (ArrF(11) - ArrF(13) - ArrF(15)) + ArrF(17)
                    JiemianTX(11, 3) = ArrF(5) - ArrF(2) + ArrF(4) * ArrF(20) / (ArrF(11) - ArrF(14) - ArrF(16)) - ArrF(17)
                    JiemianTX(11, 2) = ArrF(20)
                    JiemianTX(11, 4) = ArrF(20)
                    JiemianTX(12, 3) = JiemianTX(11, 3) + ArrF(17)
                    JiemianTX(12, 4) = ArrF(20) + ArrF(18)
                    JiemianTX(13, 3) = ArrF(5) - ArrF(2) + ArrF(4) * (ArrF(11) - ArrF(19) - ArrF(22)) / (ArrF(11) - ArrF(14) - ArrF(16))
                    JiemianTX(13, 4) = ArrF(11) - ArrF(19) - ArrF(22)
                    JiemianTX(14, 3) = JiemianTX(13, 3) - ArrF(21)
                    JiemianTX(14, 4) = ArrF(11) - ArrF(19)
                    JiemianTX(16, 3) = ArrF(2) - ArrF(3) * (ArrF(11) - ArrF(19) - ArrF(22)) / (ArrF(11) - ArrF(13) - ArrF(15))
                    JiemianTX(16, 4) = ArrF(11) - ArrF(19) - ArrF(22)
                    JiemianTX(15, 3) = JiemianTX(16, 3) + ArrF(21)
                    JiemianTX(15, 4) = ArrF(11) - ArrF(19)
                    JiemianTX(17, 3) = JiemianTX(11, 1) - ArrF(17)
                    JiemianTX(17, 4) = JiemianTX(11, 2) + ArrF(18)
                    JiemianTX(18, 3) = JiemianTX(11, 1)
                    JiemianTX(18, 4) = JiemianTX(11, 2)
                    For x = 12 To 18
                        JiemianTX(x, 1) = JiemianTX(x - 1, 3)
                        JiemianTX(x, 2) = JiemianTX(x - 1, 4)
                    Next x
                    AddJM(k3, K2)
                End If
                ' Free polygon: after each "[1],      [2]" header, the first row is an absolute
                ' start and later rows are ends, relative to the segment start when B3 is set. A
                ' blank line drops the segment already opened for it. A closing segment is added
                ' when the last end is more than 0.005 from the block's first start.
                If R1 = 15139 Then
                    XIANSHU = 0
                    Do While InStr(st1, "钢束几何信息") = 0 And InStr(st1, "//附加截面") = 0
                        st1 = LineInput(f)
                        ' A new section header inside this loop registers the current outline and
                        ' jumps to label 40 without reading, so that header is parsed next.
                        If InStr(st1, "截面几何参数信息") > 0 Then
                            AddJM(k3, K2)
                            GoTo 40
                        End If
                        If InStr(st1, "[1],      [2]") > 0 Then
                            y = 0
                            Do While Len(st1) > 0
                                If y = 0 Then
                                    st1 = LineInput(f)
                                    XIANSHU = XIANSHU + 1
                                    y = XIANSHU
                                    JiemianTX(XIANSHU, 1) = 0.001F * DMid(st1, 2, 9)
                                    JiemianTX(XIANSHU, 2) = 0.001F * DMid(st1, 12, 9)
                                Else
                                    XIANSHU = XIANSHU + 1
                                    JiemianTX(XIANSHU, 1) = JiemianTX(XIANSHU - 1, 3)
                                    JiemianTX(XIANSHU, 2) = JiemianTX(XIANSHU - 1, 4)
                                End If
                                st1 = LineInput(f)
                                If Len(st1) > 0 Then
                                    If B3(k3, K2 - 3) Then
                                        JiemianTX(XIANSHU, 3) = JiemianTX(XIANSHU, 1) + 0.001F * DMid(st1, 2, 9)
                                        JiemianTX(XIANSHU, 4) = JiemianTX(XIANSHU, 2) + 0.001F * DMid(st1, 12, 9)
                                    Else
                                        JiemianTX(XIANSHU, 3) = 0.001F * DMid(st1, 2, 9)
                                        JiemianTX(XIANSHU, 4) = 0.001F * DMid(st1, 12, 9)
                                    End If
                                Else : XIANSHU = XIANSHU - 1
                                End If
                            Loop
                            If Math.Abs(JiemianTX(XIANSHU, 3) - JiemianTX(y, 1)) > 0.005F Or Math.Abs(JiemianTX(XIANSHU, 4) - JiemianTX(y, 2)) > 0.005F Then
                                XIANSHU = XIANSHU + 1
                                JiemianTX(XIANSHU, 1) = JiemianTX(XIANSHU - 1, 3)
                                JiemianTX(XIANSHU, 2) = JiemianTX(XIANSHU - 1, 4)
                                JiemianTX(XIANSHU, 3) = JiemianTX(y, 1)
                                JiemianTX(XIANSHU, 4) = JiemianTX(y, 2)
                            End If
                        End If
                    Loop
                    If InStr(st1, "//附加截面") > 0 And B1(k3) Then
                        l1(k3) = True
                    End If
                    AddJM(k3, K2)
                End If
            End If
        Loop
        ' Builds CW from l1 marks among elements 1 to JED as "start-end," runs. With JED=10 and
        ' marks on 2, 3, 4 and 7, the result is "2-4,7-7,".
        st2 = ""
        K2 = 1
        For k3 = 1 To JED
            If l1(k3) Then
                If K2 = 1 Then
                    st2 = st2 & CStr(k3) & "-"
                    K2 = k3 + 1
                Else
                    If K2 > 1 And k3 = K2 And k3 < JED Then
                        K2 = k3 + 1
                    Else
                        st2 = st2 & CStr(k3) & ","
                        K2 = 1
                    End If
                End If
            ElseIf K2 > 1 Then
                st2 = st2 & CStr(k3 - 1) & ","
                K2 = 1
            End If
        Next k3
        If K2 > 1 Then st2 = st2 & CStr(JED) & ","
        CW = st2
        Do While InStr(st1, "//End") = 0
            st1 = LineInput(f)
            ' Each vertical profile point is rotated by the tendon angle θ and moved by its
            ' origin: X = x·cosθ − z·sinθ + x0, Z = x·sinθ + z·cosθ + z0. Points are appended to
            ' SCIP in file order. Later loops step through SCIP by JNC0 in tendon-number order, so
            ' profiles are taken in that order.
            If InStr(st1, "//钢束竖弯信息") > 0 Then
                R1 = str_int(st1, "[", "]")
                K2 = JSIP
                st1 = LineInput(f)
                st1 = LineInput(f)
                st1 = LineInput(f)
                Do While Len(st1) > 1
                    JSIP = JSIP + 1
                    str_DouAr(st1, ",", ArrF, y)
                    SCIP(JSIP, 1) = ArrF(1) * Math.Cos(ArrK(R1, 2)) - ArrF(2) * Math.Sin(ArrK(R1, 2)) + ArrK(R1, 0)
                    SCIP(JSIP, 3) = ArrF(1) * Math.Sin(ArrK(R1, 2)) + ArrF(2) * Math.Cos(ArrK(R1, 2)) + ArrK(R1, 1)
                    SCIP(JSIP, 4) = ArrF(3)
                    st1 = LineInput(f)
                Loop
                JNC0(R1) = JSIP - K2
            End If
        Loop
        ' The offsets are lowered by 10 so the smallest start x becomes 10 after subtraction. For
        ' example, a minimum of 250 gives VL0=240.
        VL0 = VL0 - 10
        VX1 = VX1 - 10
        ReDim SY1(JS0)
        For i = 1 To JS0
            Call Common.SectionCoordinate(i, 1)
            SY1(i) = TKZ(0)
        Next i
        R1 = 0
        ' A traveller whose last event is a nonzero move gets a closing zero event. Its stage is
        ' extrapolated linearly as 2·last − previous, so stages 4 and 6 give 8.
        For i = 1 To YdglZS
            If Math.Abs(YdglXXD2(i, YdglXXI(i, 1))) > 0.005F Then
                YdglXXI(i, 1) = YdglXXI(i, 1) + 1
                YdglXXD2(i, YdglXXI(i, 1)) = 0.0#
                YdglXXI2(i, YdglXXI(i, 1)) = 2 * YdglXXI2(i, YdglXXI(i, 1) - 1) - YdglXXI2(i, YdglXXI(i, 1) - 2)
            End If
            YdglXXI(i, 2) = JEOR(JE9(i, 1), 3)
            YdglXXI(i, 3) = JEOR(JE9(i, 1), 5)
            If JE9(i, 0) = 1 Then
                YdglXXD(i, 5) = -YdglXXD(i, 5) - SY1(YdglXXI(i, 2))
            Else
                YdglXXD(i, 5) = YdglXXD(i, 5) - SY1(YdglXXI(i, 2))
            End If
            ' All traveller element numbers are gathered and passed with tolerance 0.005 to
            ' Common.paixu. Ele_1 is then called on the resulting entries from the last to the
            ' first.
            For x = JE9(i, 1) To JE9(i, 2)
                R1 = R1 + 1
                ArrF(R1) = x
            Next x
            YdglXXD2(i, 1) = YdglXXD2(i, 1) - VL0
        Next i
        Common.paixu(0.005, R1, ArrF)
        For i = R1 To 1 Step -1
            x = ArrF(i)
            Ele_1(x)
        Next i
        ' Every element is shifted by the offsets, and the flagged element with the smallest start
        ' x is found to become number 1. An unset removal stage becomes JST0+10, past the last
        ' stage, and JL0 ends as the highest node number.
        VL1 = 10000.0
        JL0 = 0
        k3 = 1
        For x = 1 To JE0
            SXZ(x, 1) = SXZ(x, 1) - VL0
            SXZ(x, 3) = SXZ(x, 3) - VX1
            SXZ(x, 5) = SXZ(x, 5) - VL0
            SXZ(x, 7) = SXZ(x, 7) - VX1
            If B1(x) And VL1 > SXZ(x, 1) Then
                VL1 = SXZ(x, 1)
                k3 = x
            End If
            If JEOR(x, 11) = 0 Then JEOR(x, 11) = JST0 + 10
            If JL0 < JEOR(x, 1) Then JL0 = JEOR(x, 1)
            If JL0 < JEOR(x, 2) Then JL0 = JEOR(x, 2)
            JEOR(x, 15) = 1
        Next x
        ' Boundary rows still listed in the final or second-to-last stage are made open-ended.
        ' Rows whose end reaches JST0 also get 100 in column 7.
        For i = 1 To JLB
            If JLBR(i, 6) >= JST0 - 1 Then JLBR(i, 6) = JST0 + 10
            If JLBR(i, 6) >= JST0 Then JLBR(i, 7) = 100
        Next i
        If k3 <> 1 Then Call ChangeEle(k3, 1)
        '  重新排列杆件号
        R1 = 1
        ' Starting from element 1, the flagged later element whose start x lies closest to the
        ' current end x is moved to the next number. The chain stops when the best gap exceeds
        ' 0.01, and JED becomes its length.
        Do While R1 < JED
            VL1 = 10000
            For x = R1 + 1 To JE0
                If Math.Abs(SXZ(R1, 5) - SXZ(x, 1)) < VL1 And B1(x) Then
                    VL1 = Math.Abs(SXZ(R1, 5) - SXZ(x, 1))
                    k3 = x
                End If
            Next x
            If VL1 > 0.01F Then Exit Do
            If k3 <> R1 Then
                R1 = R1 + 1
                ChangeEle(k3, R1)
            End If
        Loop
        JED = R1
        ' Scanning down from the last element, each non-cable element is exchanged with the
        ' nearest lower cable element. The cable forces in the last JSCB rows of SSCL2 are then
        ' copied into rows 1 to JSCB.
        If JSCB > 0 Then
            For R1 = JE0 To JE0 - JSCB Step -1
                If JEOR(R1, 17) <> 1 Then
                    For x = R1 - 1 To JED Step -1
                        If JEOR(x, 17) = 1 Then
                            Call ChangeEle(R1, x)
                            Exit For
                        End If
                    Next x
                End If
            Next R1
            For x = 1 To JSCB
                For j = 1 To 3
                    SSCL2(x, j) = SSCL2(JE0 - JSCB + x, j)
                Next j
            Next x
        End If
        ' For chain elements, the bottom z at each end is the top z minus the height of that end's
        ' section.
        For i = 1 To JED
            SXZ(i, 2) = SXZ(i, 1)
            SXZ(i, 4) = SXZ(i, 3) - SY1(JEOR(i, 3))
            SXZ(i, 6) = SXZ(i, 5)
            SXZ(i, 8) = SXZ(i, 7) - SY1(JEOR(i, 4))
        Next i
        R1 = JS0
        y = JM0
        ' The other elements get top and bottom edges offset by half the section height across the
        ' direction VX0 returned by Drawpicture.Angle_p1_p2. x moves by ±0.5·sin·h and z by
        ' ±0.5·cos·h.
        For i = JED + 1 To JE0
            ArrF(1) = SXZ(i, 1)
            ArrF(2) = SXZ(i, 5)
            ArrF(3) = SXZ(i, 3)
            ArrF(4) = SXZ(i, 7)
            VX0 = Drawpicture.Angle_p1_p2(ArrF(1), ArrF(3), ArrF(2), ArrF(4))
            SXZ(i, 1) = ArrF(1) - 0.5 * Math.Sin(VX0) * SY1(JEOR(i, 3))
            SXZ(i, 2) = ArrF(1) + 0.5 * Math.Sin(VX0) * SY1(JEOR(i, 3))
            SXZ(i, 5) = ArrF(2) - 0.5 * Math.Sin(VX0) * SY1(JEOR(i, 4))
            SXZ(i, 6) = ArrF(2) + 0.5 * Math.Sin(VX0) * SY1(JEOR(i, 4))
            SXZ(i, 3) = ArrF(3) + 0.5 * Math.Cos(VX0) * SY1(JEOR(i, 3))
            SXZ(i, 4) = ArrF(3) - 0.5 * Math.Cos(VX0) * SY1(JEOR(i, 3))
            SXZ(i, 7) = ArrF(4) + 0.5 * Math.Cos(VX0) * SY1(JEOR(i, 4))
            SXZ(i, 8) = ArrF(4) - 0.5 * Math.Cos(VX0) * SY1(JEOR(i, 4))
            ' Ends without a section share one default section of two points, appended once at
            ' JS0+1 with its coordinates at SSC rows JBV0+1 and JBV0+2. The section is committed
            ' after the loop by raising JS0 and JBV0.
            For x = 3 To 4
                If JEOR(i, x) < 1 Then
                    If R1 = JS0 Then
                        R1 = JS0 + 1
                        JVS(R1) = 2
                        SSC(1, JBV0 + 1) = 0.1
                        SSC(2, JBV0 + 1) = 0.0#
                        SSC(3, JBV0 + 1) = 0.0#
                        SSC(1, JBV0 + 2) = 0.1
                        SSC(2, JBV0 + 2) = 0.1
                        SSC(3, JBV0 + 2) = 0.0#
                    End If
                    JEOR(i, x) = R1
                End If
            Next x
            ' Elements without a material share one default material with fixed constants,
            ' appended once as JM0+1.
            If JEOR(i, 5) < 1 Then
                If y = JM0 Then
                    y = JM0 + 1
                    SEG(y, 1) = 195000
                    SEG(y, 2) = 195000
                    SEG(y, 3) = 78.5
                    SEG(y, 4) = 0.000012
                    SEG(y, 5) = 1860
                    HNTBH(y) = 1260
                End If
                JEOR(i, 5) = y
            End If
        Next i
        If R1 > JS0 Then
            JS0 = R1
            JBV0 = JBV0 + JVS(R1)
        End If
        If y > JM0 Then JM0 = y
        ' FJED counts elements that are neither chain nor cable elements. JE1 adds the boundary
        ' rows to the element count.
        FJED = JE0 - JED - JSCB
        JE1 = JE0 + JLB
        R1 = 0
        ' Tendon point z is raised by LAG22 applied to the point's x over the matched reference
        ' line's rows NoArr1(k-1)+1 to NoArr1(k). The point is then shifted by the global offsets.
        ' Interior points with a third value below 0.005 get 4, and an unset tendon removal stage
        ' becomes JST0+10.
        For i = 1 To JC0
            If JY(i) > 0 Then
                For j = 1 To JNC0(i)
                    y = R1 + j
                    SCIP(y, 3) = SCIP(y, 3) + LAG22(NoArr1(JY(i) - 1) + 1, NoArr1(JY(i)), SCIP(y, 1), SY0, ArrS)
                Next j
            End If
            If JY(i) < 0 Then
                For j = 1 To JNC0(i)
                    y = R1 + j
                    SCIP(y, 3) = SCIP(y, 3) + LAG22(NoArr1(-JY(i) - 1) + 1, NoArr1(-JY(i)), SCIP(y, 1), SY0, ArrS)
                Next j
            End If
            For j = 1 To JNC0(i)
                y = R1 + j
                SCIP(y, 1) = SCIP(y, 1) - VL0
                SCIP(y, 3) = SCIP(y, 3) - VX1
                If j > 1 And j < JNC0(i) And SCIP(y, 4) < 0.005F Then SCIP(y, 4) = 4
            Next j
            R1 = R1 + JNC0(i)
            If JTCN(i, 8) = 0 Then JTCN(i, 8) = JST0 + 10
        Next i
        For i = 1 To JE0
            JEOR(i, 6) = 1
        Next i
        ReDim Arr1(1, 1)
        Drawpicture.JDZBJS(Arr1)
        ' Each boundary row is given its node's x from Arr1. Its z is the bottom z of the chain
        ' element end that shares the node, column 4 for a start and 8 for an end. When no chain
        ' element has the node, j ends past JED and the node's own z from Arr1 is used.
        For i = 1 To JLB
            R1 = JLBR(i, 1)
            SXZ(i + JE0, 1) = Arr1(R1, 1)
            For j = 1 To JED
                For k = 1 To 2
                    If R1 = JEOR(j, k) Then GoTo 60
                Next k
            Next j
60:
            If j <= JED Then
                SXZ(i + JE0, 3) = SXZ(j, 4 + 4 * (k - 1))
            Else : SXZ(i + JE0, 3) = Arr1(R1, 2)
            End If
        Next i
        ' When either node of a pair belongs to a chain element, the other node is replaced by
        ' that chain node in all non-chain elements. Otherwise the second node is replaced by the
        ' first.
        For i = 1 To K4
            For j = 1 To JED
                For k = 1 To 2
                    For x = 0 To 1
                        If BJM(i, x) = JEOR(j, k) Then
                            For R1 = JED + 1 To JE0
                                For y = 1 To 2
                                    If BJM(i, 1 - x) = JEOR(R1, y) Then JEOR(R1, y) = JEOR(j, k)
                                Next y
                            Next R1
                            GoTo 65
                        End If
                    Next x
                Next k
            Next j
            For R1 = JED + 1 To JE0
                For y = 1 To 2
                    If BJM(i, 1) = JEOR(R1, y) Then JEOR(R1, y) = BJM(i, 0)
                Next y
            Next R1
65:
        Next i
        ReDim STCS(JM0, 5)
        ' Concrete materials (code below 100) get STCS(i,4) from humidity codes 1-4 as 100, 80, 55
        ' or 30, and keep their code in column 2.
        For i = 1 To JM0
            If HNTBH(i) < 100 Then
                If HNTBH(0) = 1 Then STCS(i, 4) = 100
                If HNTBH(0) = 2 Then STCS(i, 4) = 80
                If HNTBH(0) = 3 Then STCS(i, 4) = 55
                If HNTBH(0) = 4 Then STCS(i, 4) = 30
                STCS(i, 2) = HNTBH(i)
            End If
        Next i
        ReDim yylpmcsI(JC0, 2), yylpmcsR(JC0, 2)
        ReDim yylpqxcsI(JC0)
        ReDim yylpmcsI(JC0, 2), yylpmcsR(JC0, 2)
        GoTo 80
75:
        ' This point is reached only through the error handler. One more line is read, unless the
        ' file has ended, before the message is shown, and this routine closes f only here.
        ' Execution then falls through into the defaults at label 80, which work on whatever was
        ' filled before the error.
        If Not EOF(f) Then st1 = LineInput(f)
        MsgBox("读文件时出错,请查本文件" & DESCRIB & "行的前一行数据！", MsgBoxStyle.OkOnly, "桥梁荷载试验分析系统--BLT  ")
        FileClose(f)
80: '   读建模处理文件结束
        ' Defaults applied after both a full read and an error. The impact values and the span
        ' read from the file are replaced here.
        CHJXSH = 1.0#
        CHJXSH2 = 1.0#
        CJSKJ = 0.0#
        ZZAQXS = 1.0#
        JPRC = 3
        YXXJZBC = 1.0#
        YXXJZQD = SXZ(1, 1)
        YXXJZZD = SXZ(JED, 5)
        JAUTO = 1
        JGXS = 4
        JXGF = 2
        JSTUB = 1
        For i = 1 To 23
            JOUT(i) = 1
        Next i
        JOUT(12) = 3
        ZZAQXS = 1.0#
        ' The last four characters of filename are dropped and ".dbs" is added, so "model.txt"
        ' becomes "model.dbs".
        SAVEFILENAME = Left(filename, Len(filename) - 4)
        SAVEFILENAME = SAVEFILENAME & ".dbs"
        filename = SAVEFILENAME
        ReDim PCMType(JGSY)
        QMXYXKDJS()
        If SHITIDYCC < 0.01 Then SHITIDYCC = 1.0#
        ' Non-chain and cable elements each get their own info arrays, with column or entry 1 set
        ' to 1.
        If FJED > 0 Then
            ReDim FQMXDYXXI(FJED, 3), FQMXDYXXD(FJED, 2)
            For i = 1 To FJED
                FQMXDYXXI(i, 1) = 1
            Next i
        End If
        If JSCB > 0 Then
            ReDim LSDYXXI(JSCB)
            ReDim LSDYXXD(JSCB, 4)
            For i = 1 To JSCB
                LSDYXXI(i) = 1
            Next i
        End If
        JSDWZ = 2
        JBGN = 1
        JEND = JST0
        JHZB = 1
        JHZE = JED
        JGXS = 4
        JXGF = 2
        JSTUB = 1
        JPRC = 3
        YXXJZBC = 1.0#
        YXXJZQD = SXZ(1, 1)
        YXXJZZD = SXZ(JED, 5)
        For i = 1 To 23
            JOUT(i) = 1
        Next i
        ' i stops at the first chain element for which Drawpicture.GongXian3D returns False for
        ' the previous start, this start and this end. When none does, the For loop leaves i at
        ' JED+1.
        For i = 2 To JED
            If Not Drawpicture.GongXian3D(SXZ(i - 1, 1), SXZ(i - 1, 3), SXZ(i, 1), SXZ(i, 3), SXZ(i, 5), SXZ(i, 7)) Then
                Exit For
            End If
        Next i
        If i >= JED Then
            LXJH.dxdzs = 2
            ReDim LXJH.xzh(LXJH.dxdzs), LXJH.zgc(LXJH.dxdzs)
            ReDim LXJH.rbj(LXJH.dxdzs)
            LXJH.xzh(1) = SXZ(1, 1) - 10
            LXJH.zgc(1) = SXZ(1, 3) + (SXZ(1, 7) - SXZ(1, 3)) / (SXZ(1, 5) - SXZ(1, 1)) _
            * (LXJH.xzh(1) - SXZ(1, 1))
            LXJH.rbj(1) = 0.0
            LXJH.xzh(2) = SXZ(JED, 1) + 10
            LXJH.zgc(2) = SXZ(JED, 3) + (SXZ(JED, 7) - SXZ(JED, 3)) / (SXZ(JED, 5) - SXZ(JED, 1)) _
            * (LXJH.xzh(2) - SXZ(JED, 1))
            LXJH.rbj(2) = 0.0
        Else
            LXJH.dxdzs = 3
            ReDim LXJH.xzh(LXJH.dxdzs), LXJH.zgc(LXJH.dxdzs)
            ReDim LXJH.rbj(LXJH.dxdzs)
            LXJH.xzh(1) = SXZ(1, 1) - 10
            LXJH.zgc(1) = SXZ(1, 3) + (SXZ(1, 7) - SXZ(1, 3)) / (SXZ(1, 5) - SXZ(1, 1)) _
            * (LXJH.xzh(1) - SXZ(1, 1))
            LXJH.rbj(1) = 0.0
            LXJH.xzh(3) = SXZ(JED, 1) + 10
            LXJH.zgc(3) = SXZ(JED, 3) + (SXZ(JED, 7) - SXZ(JED, 3)) / (SXZ(JED, 5) - SXZ(JED, 1)) _
            * (LXJH.xzh(3) - SXZ(JED, 1))
            LXJH.rbj(3) = 0.0
            For j = JED To 2 Step -1
                If Not Drawpicture.GongXian3D(SXZ(j - 1, 1), SXZ(j - 1, 3), SXZ(j, 1), SXZ(j, 3), SXZ(j, 5), SXZ(j, 7)) Then
                    Exit For
                End If
            Next j
            ' x is an Integer, so (i+j)/2 rounds to nearest with ties to even; i=3 and j=8 give 6.
            ' The middle point's offset is ArrF(0)·(1/cos(half angle difference) − 1) from
            ' Common.ARArc3D's three-point result.
            x = (i + j) / 2
            LXJH.xzh(2) = SXZ(x, 1)
            ArrF(3) = SXZ(i, 1)
            ArrF(4) = SXZ(i, 3)
            Call Common.ARArc3D(ArrF(1), ArrF(2), ArrF(0), ArrF(3), ArrF(4), SXZ(x, 1), SXZ(x, 3), SXZ(j, 1), SXZ(j, 3))
            ArrF(3) = 0.5 * Math.Abs(ArrF(1) - ArrF(2))
            LXJH.zgc(2) = SXZ(x, 3) + ArrF(0) * (1 / Math.Cos(ArrF(3)) - 1)
            ' Integer assignment rounds 0.95·ArrF(0)/10, and multiplying by 10 gives a multiple of
            ' 10. For ArrF(0)=523 this is 49.685, then 50, then 500.
            x = 0.95 * ArrF(0) / 10
            x = 10 * x
            LXJH.rbj(2) = x
        End If
        LXJH.jdzs = 2
        Drawpicture.RedimPingQuXiax()
        LXJH.x(1) = LXJH.xzh(1)
        LXJH.x(2) = LXJH.xzh(LXJH.dxdzs)
        ' Each tendon point's z becomes QMXY at its x minus its z, measured from the alignment
        ' instead of from the shifted model axis.
        For i = 1 To JSIP
            SCIP(i, 3) = QMXY(SCIP(i, 1)) - SCIP(i, 3)
        Next i
        ' Each chain element's top z is re-read from the alignment at its x. The bottom keeps the
        ' original top-to-bottom depth saved in VX1 and VX2.
        For i = 1 To JED
            VX1 = SXZ(i, 3) - SXZ(i, 4)
            VX2 = SXZ(i, 7) - SXZ(i, 8)
            SXZ(i, 3) = Drawpicture.LiMianZuoBiao_Z(LXJH, SXZ(i, 1))
            SXZ(i, 4) = SXZ(i, 3) - VX1
            SXZ(i, 7) = Drawpicture.LiMianZuoBiao_Z(LXJH, SXZ(i, 5))
            SXZ(i, 8) = SXZ(i, 7) - VX2
        Next i
        ' Points of tendons tied to the second reference-line field go through ChangeSCIP and are
        ' marked in JYYL.
        R1 = 0
        For i = 1 To JC0
            If JY(i) < 0 Then
                For j = 1 To JNC0(i)
                    y = R1 + j
                    ChangeSCIP(y)
                    JYYL(y) = 1
                Next j
            End If
            R1 = R1 + JNC0(i)
        Next i
        ' Every stage, including appended service stages, is enabled for output.
        ReDim ShuChuKZ(JST0)
        For i = 1 To JST0
            ShuChuKZ(i) = 1
        Next i
        ChangeGda()
    End Sub
End Module
