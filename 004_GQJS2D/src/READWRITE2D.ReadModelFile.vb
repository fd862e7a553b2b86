' Parses one text model file, already opened by the caller as file number F, into the module's
' shared arrays and scalars in a single forward pass. The file is a series of sections. Each
' section is found by scanning lines until a marker phrase appears, then read from fixed character
' columns, through helpers such as str_int, str_DouAr_x and IREADLN, or with Input for delimited
' values. Counts read early (elements, members, materials, stages) size the arrays of later
' sections, so the sections must come in the order read here. Variable-length lists are gathered
' in large fixed buffers and then copied into exactly sized module arrays. A runtime error, or a
' plane-curve point count outside 2 to 99, ends in a message box, closes F and returns False;
' success returns True and leaves F open.
Partial Module READWRITE2D

    ''' <summary>
    ''' Returns True only when control reaches label L0. Every failure path goes through L1, which
    ''' leaves the result False.
    ''' </summary>
    Public Function READGQJS10FILE(ByRef F As Integer) As Boolean
        Dim K As Integer, I As Integer, j As Integer
        Dim K2 As Double
        Dim STR As String
        ' Integer scratch row for the element coordinate section. It holds indices 0 to 30, and
        ' the code reads up to index 19.
        Dim JRXH() As Integer = New Integer(30) {}
        Dim STT(,) As Double
        Dim PP(,) As Double
        Dim SCI(,) As Double, SRYFPB(,) As Double, SLFB(,) As Double, STTBB(,) As Double
        Dim JYYLB() As Integer
        Dim A3 As Integer
        ' Double scratch row reused by every column-parsed section. Each section tests STT1(1) as
        ' its row number.
        Dim STT1() As Double = New Double(20) {}

        ' Any runtime error from this point on jumps to L1. That includes a failed CInt/CDbl on a
        ' malformed field and reading past end of file.
        On Error GoTo L1
        READGQJS10FILE = False
        ' These group counters are set only if their headers appear in the load-group section.
        ' Zeroing them here keeps stale values from an earlier call out of JTPQ(JST0, …).
        JYDS = 0 : JQPZS = 0 : JFBS = 0 : JSZS = 0
        STR = " "
        ' Header block: lines may come in any order. Each key phrase found on a line is parsed by
        ' str_int or str_Dou with " " and "：" as arguments. Keys that never appear keep their
        ' previous module values.
        Do While InStr(STR, "输出项控制信息") = 0
            STR = LineInput(F)
            If InStr(STR, "起始阶段") > 0 Then JBGN = str_int(STR, " ", "：")
            If InStr(STR, "终止阶段") > 0 Then JEND = str_int(STR, " ", "：")
            If InStr(STR, "结构形式") > 0 Then JGXS = str_int(STR, " ", "：")
            If InStr(STR, "施工方法") > 0 Then JXGF = str_int(STR, " ", "：")
            If InStr(STR, "计算内容") > 0 Then JSYF = str_int(STR, " ", "：")
            ' JOUT(12) is set from the header, not from the option list below. A value of 4 later
            ' turns on the per-material table read at the JOUT(12) = 4 branch.
            If InStr(STR, "徐变系数") > 0 Then JOUT(12) = str_int(STR, " ", "：")
            If InStr(STR, "组合截面") > 0 Then JOUT(21) = str_int(STR, " ", "：")
            If InStr(STR, "剪应力计") > 0 Then JSQFF = str_int(STR, " ", "：")
            If InStr(STR, "作用效应") > 0 Then JPRC = str_int(STR, " ", "：")
            If InStr(STR, "安全等级") > 0 Then JGAQDJ = str_int(STR, " ", "：")
            If InStr(STR, "支座摩阻") > 0 Then ZZM = str_Dou(STR, " ", "：")
            If InStr(STR, "加载步长") > 0 Then YXXJZBC = str_Dou(STR, " ", "：")
            If InStr(STR, "起点桩号") > 0 Then YXXJZQD = str_Dou(STR, " ", "：")
            If InStr(STR, "终点桩号") > 0 Then YXXJZZD = str_Dou(STR, " ", "：")
            If InStr(STR, "预应力系") > 0 Then YYLXS = str_Dou(STR, " ", "：")
            If InStr(STR, "自重安全") > 0 Then ZZAQXS = str_Dou(STR, " ", "：")
        Loop
        ' Skips the line after the marker. The option values then follow one per IREADLN call.
        STR = LineInput(F)
        ' Option slots 1–11, 13, 17–19, 22 and 23 are read in this fixed order. Slots 12 and 21
        ' came from the header. Slots 14–16 and 20 are forced to 1 below rather than read.
        For I = 1 To 11
            JOUT(I) = IREADLN(F)
        Next
        JOUT(13) = IREADLN(F)
        JOUT(17) = IREADLN(F)
        JOUT(18) = IREADLN(F)
        JOUT(19) = IREADLN(F)
        JOUT(22) = IREADLN(F)
        JOUT(23) = IREADLN(F)
        JOUT(14) = 1
        JOUT(15) = 1
        JOUT(16) = 1
        JOUT(20) = 1

        Do While InStr(STR, "桥面竖曲线导线点数") = 0
            STR = LineInput(F)
        Loop
        ' The vertical-curve point count sits in columns 15–19 of the marker line. Arrays are
        ' sized to it and filled from index 1, so index 0 is unused.
        LXJH.dxdzs = CInt(Mid(STR, 15, 5))
        ReDim LXJH.xzh(LXJH.dxdzs)
        ReDim LXJH.zgc(LXJH.dxdzs)
        ReDim LXJH.rbj(LXJH.dxdzs)
        ' Two heading lines sit between the count and the data rows.
        STR = LineInput(F)
        STR = LineInput(F)
        For I = 1 To LXJH.dxdzs
            ' Each row starts with a serial number, which is read into K and thrown away.
            Input(F, K)
            Input(F, LXJH.xzh(I))
            Input(F, LXJH.zgc(I))
            Input(F, LXJH.rbj(I))
        Next

        ' Collects the deck-system element count JED, the cable count JSCB and the whole-bridge
        ' element count JE0. Later sections check element numbers against these bounds.
        Do While InStr(STR, "单元控制信息") = 0
            STR = LineInput(F)
            If InStr(STR, "桥面系") > 0 Then JED = str_int(STR, "：", "")
            If InStr(STR, "斜拉桥") > 0 Then JSCB = str_int(STR, "：", "")
            If InStr(STR, "全桥") > 0 Then JE0 = str_int(STR, "：", "")
        Loop
        ' Rows run up to JE0 + 2, so element numbers 1..JE0 fit with spare rows above. Columns
        ' 0–18 hold the per-element fields parsed below.
        ReDim JEOR(JE0 + 1 + 1, 18)

        ' K is reused here as a row capacity: the larger of JE0 + JED and MAXDANYUAN. For example,
        ' JE0 = 300, JED = 50 and MAXDANYUAN = 200 give 350 rows for SXZ.
        If (JE0 + JED) > MAXDANYUAN Then
            K = JE0 + JED
        Else
            K = MAXDANYUAN
        End If
        ReDim SXZ(K, 8)
        ReDim SBC(JED, 4)
        ReDim SSCL2(JSCB, 3)
        JL0 = 0
        ' The marker line that ends this loop is itself parsed too. The bounds test on the row
        ' number keeps such non-data lines out of JEOR.
        Do While InStr(STR, "单元坐标信息") = 0
            STR = LineInput(F)
            ' Parses the line's integers into JRXH. K, as left by str_IntAr_x, must exceed 17
            ' below before a row is taken.
            str_IntAr_x(STR, JRXH, K)
            I = JRXH(1)
            If I > 0 And I <= JE0 And K > 17 Then
                ' Fields 2–13 go to columns 1–12. Fields 14–18 then go to the same-numbered
                ' columns, so column 13 keeps the zero left by ReDim.
                For j = 1 To 12
                    JEOR(I, j) = JRXH(j + 1)
                Next
                For j = 14 To 18
                    JEOR(I, j) = JRXH(j)
                Next
                JEOR(I, 0) = JRXH(19) '梁段编号
                ' JL0 ends as the largest value found in columns 1 and 2 over all accepted
                ' elements.
                If JEOR(I, 1) > JL0 Then JL0 = JEOR(I, 1)
                If JEOR(I, 2) > JL0 Then JL0 = JEOR(I, 2)
            End If
        Loop
        Do While InStr(STR, "上下缘宽度信息") = 0
            STR = LineInput(F)
            ' Width data: field 1 is the element number and fields 2–9 go to SXZ columns 1–8. Rows
            ' outside 1..JE0 are ignored.
            str_DouAr_x(STR, STT1, K)
            I = CInt(STT1(1))
            If I > 0 And I <= JE0 Then
                For j = 1 To 8
                    SXZ(I, j) = STT1(j + 1)
                Next
                ' Clearing the row number means a later line that leaves STT1(1) unchanged is
                ' skipped, not written again over this row.
                STT1(1) = 0
            End If
        Loop

        ' Stops at either marker. If the cable grading table is absent, the member-count line ends
        ' this loop and the cable block below finds its marker at once.
        Do While InStr(STR, "拉索单元分级张拉") = 0 And InStr(STR, "支承杆件元总数") = 0
            STR = LineInput(F)
            str_DouAr_x(STR, STT1, K)
            I = CInt(STT1(1))
            If I > 0 And I <= JED Then
                For j = 1 To 4
                    SBC(I, j) = STT1(j + 1)
                Next
                STT1(1) = 0
            End If
        Loop

        If JSCB > 0 Then
            Do While InStr(STR, "支承杆件元总数") = 0
                STR = LineInput(F)
                str_DouAr_x(STR, STT1, K)
                I = CInt(STT1(1))
                If I > 0 And I <= JSCB Then
                    For j = 1 To 3
                        ' For cables, field 2 is skipped and fields 3–5 fill columns 1–3.
                        SSCL2(I, j) = STT1(j + 2)
                    Next
                    STT1(1) = 0
                End If
            Loop
        End If

        ' Reads the support-member total from the marker line that stopped the previous loop.
        JLB = str_int(STR, "：", "")
        ' Members take SXZ rows JE0+1..JE0+JLB, so SXZ is enlarged if needed. Its second dimension
        ' stays 8, and .NET arrays are row-major, so the flat Array.Copy puts every old row back
        ' at the same index.
        If JE0 + JLB > UBound(SXZ, 1) Then
            Dim SXZB As Array = SXZ
            ReDim SXZ(JE0 + JLB, 8)
            Array.Copy(SXZB, SXZ, SXZB.Length)
        End If
        ReDim JLBR(JLB, 7)
        ' JE1 is the combined count of elements and members.
        JE1 = JE0 + JLB
        Do While InStr(STR, "截面几何类型总数") = 0
            STR = LineInput(F)
            str_DouAr_x(STR, STT1, K)
            I = CInt(STT1(1))
            If I > 0 And I <= JLB Then
                For j = 1 To 4
                    ' Columns 1–4 take fields 3–6. After the loop j is 5, so column 0 takes field
                    ' 7, and columns 5–7 take fields 8–10.
                    JLBR(I, j) = CInt(STT1(j + 2))
                Next
                JLBR(I, 0) = CInt(STT1(j + 2))
                For j = 5 To 7
                    JLBR(I, j) = CInt(STT1(j + 3))
                Next
                ' Fields 11–14 go to the member's SXZ row in column order 1, 3, 4, 2.
                SXZ(JE0 + I, 1) = STT1(11)
                SXZ(JE0 + I, 3) = STT1(12)
                SXZ(JE0 + I, 4) = STT1(13)
                SXZ(JE0 + I, 2) = STT1(14)
                STT1(1) = 0
            End If
        Loop
        JS0 = str_int(STR, "：", "")
        ReDim JVS(JS0)
        ' Temporary buffer for all width-change points of all sections. Together they can hold at
        ' most 20000 points.
        ReDim SSCB(3, 20000)
        JBV0 = 0
        Do While InStr(STR, "结构材料类型总数") = 0
            STR = LineInput(F)
            If InStr(STR, "变宽点数") > 0 Then
                ' The section number sits in columns 1–5 of its header line. JVS(I) receives that
                ' section's point count.
                I = CInt(Mid(STR, 1, 5))
                JVS(I) = str_int(STR, "：", "")
                STR = LineInput(F)
                STR = LineInput(F)
                For j = 1 To JVS(I)
                    Input(F, K)
                    ' JBV0 is a running total across sections, so each section's points follow the
                    ' previous section's in SSCB and SSC.
                    JBV0 = JBV0 + 1
                    For K = 1 To 3
                        Input(F, SSCB(K, JBV0))
                    Next
                Next
            End If
        Loop
        ' Copies the JBV0 gathered points into an exactly sized array.
        ReDim SSC(3, JBV0)
        For j = 1 To JBV0
            For K = 1 To 3
                SSC(K, j) = SSCB(K, j)
            Next
        Next

        ' Material count, read from the marker that ended the section loop.
        JM0 = str_int(STR, "：", "")
        ReDim SEG(JM0, 5)
        ReDim HNTBH(JM0)
        ReDim HNTLQ(JM0)
        ReDim STCS(JM0, 5)
        STR = LineInput(F)
        STR = LineInput(F)
        ' Each material row: serial, 5 SEG values, HNTBH, 4 STCS values, STCS column 5, then
        ' HNTLQ.
        For I = 1 To JM0
            Input(F, K)
            For j = 1 To 5
                Input(F, SEG(I, j))
            Next
            Input(F, HNTBH(I))
            For j = 1 To 4
                Input(F, STCS(I, j))
            Next
            Input(F, STCS(I, 5))
            Input(F, HNTLQ(I))
        Next
        ' This table exists only when the header set JOUT(12) to 4. For each material, STCS(I, 1),
        ' read above, gives the number of rows that follow.
        If JOUT(12) = 4 Then
            ReDim GDHNTTM(JM0, 30)
            ReDim GDHNTSS(JM0, 2, 30)
            STR = LineInput(F)
            For I = 1 To JM0
                STR = LineInput(F)
                STR = LineInput(F)
                STR = LineInput(F)
                A3 = CInt(STCS(I, 1))
                For j = 1 To A3
                    Input(F, K)
                    ' Rows are stored from index 0, so a material with STCS(I, 1) = 3 fills
                    ' indices 0–2. The second dimension is 30, which caps a material at 31 rows.
                    Input(F, GDHNTTM(I, j - 1))
                    Input(F, GDHNTSS(I, 0, j - 1))
                    Input(F, GDHNTSS(I, 1, j - 1))
                    Input(F, GDHNTSS(I, 2, j - 1))
                Next
            Next
        End If

        '  读入钢筋信息
        Do While InStr(STR, "钢筋总数") = 0
            STR = LineInput(F)
        Loop
        ' Rebar count. Its arrays are sized even when it is zero, so later code can index row 0.
        JC0 = str_int(STR, "：", "")
        ReDim yylpmcsR(JC0, 2)
        ReDim JTCN(JC0, 8)
        ReDim JNC0(JC0)
        ReDim yylSTR(JC0)
        ' Buffers for all rebar polyline points of all bars, up to 20000, together with each
        ' point's type flag.
        ReDim SCI(20000, 4)
        ReDim JYYLB(20000)
        JSIP = 0
        If JC0 > 0 Then
            STR = LineInput(F)
            STR = LineInput(F)
            For I = 1 To JC0
                STR = LineInput(F)
                ' Rebar rows use fixed columns: six integer fields of width 6 or 10, then three
                ' 12-wide doubles from column 66. The bar name starts at column 107.
                JTCN(I, 2) = CInt(Mid(STR, 6, 6))
                JTCN(I, 4) = CInt(Mid(STR, 12, 10))
                JTCN(I, 0) = CInt(Mid(STR, 22, 10)) '钢筋编号
                JTCN(I, 7) = CInt(Mid(STR, 32, 6)) '节点编号
                JTCN(I, 1) = CInt(Mid(STR, 38, 6))
                JTCN(I, 8) = CInt(Mid(STR, 44, 6))
                JTCN(I, 5) = CInt(Mid(STR, 50, 6))
                JTCN(I, 3) = CInt(Mid(STR, 56, 10))
                yylpmcsR(I, 0) = CDbl(Mid(STR, 66, 12))
                yylpmcsR(I, 1) = CDbl(Mid(STR, 78, 12))
                yylpmcsR(I, 2) = CDbl(Mid(STR, 90, 12))
                K = Len(STR)
                ' Mid with length Len(STR) returns all the text from column 107 to the end of the
                ' line.
                STR = Mid(STR, 107, K)
                yylSTR(I) = Trim(STR)
                ' A blank name becomes "N" plus the bar's index, for example "N3" for the third
                ' bar.
                If Len(yylSTR(I)) < 1 Then yylSTR(I) = "N" & I '钢筋名称
            Next

            Do While InStr(STR, "钢筋力学类型总数") = 0
                STR = LineInput(F)
                If InStr(STR, "组钢筋导线点数") > 0 Then
                    ' The bar number is in columns 1–5, and JNC0 gets that bar's point count. JSIP
                    ' counts points across all bars, so the points are stored bar after bar.
                    I = CInt(Mid(STR, 1, 5))
                    JNC0(I) = str_int(STR, "：", "")
                    STR = LineInput(F)
                    For j = 1 To JNC0(I)
                        Input(F, K)
                        JSIP = JSIP + 1
                        For K = 1 To 4
                            Input(F, SCI(JSIP, K))
                        Next
                        Input(F, JYYLB(JSIP))
                    Next
                End If

            Loop
        End If
        ' Trims the point buffers to the JSIP points actually read.
        ReDim SCIP(JSIP, 4)
        ReDim JYYL(JSIP)
        For I = 1 To JSIP
            For K = 1 To 4
                SCIP(I, K) = SCI(I, K)
            Next
            JYYL(I) = JYYLB(I)
        Next

        ' If there were rebars, the previous loop already stopped on this marker and this loop
        ' does not run. If there were none, this loop finds the marker.
        Do While InStr(STR, "钢筋力学类型总数") = 0
            STR = LineInput(F)
        Loop
        JGSY = str_int(STR, "：", "")
        ReDim PCMType(JGSY)
        ReDim SCAA(JGSY, 12)
        If JGSY > 0 Then
            STR = LineInput(F)
            STR = LineInput(F)
            For I = 1 To JGSY
                Input(F, K)
                ' Each mechanical type row has a serial, 12 doubles in SCAA, then the PCMType
                ' value.
                For K = 1 To 12
                    Input(F, SCAA(I, K))
                Next
                Input(F, PCMType(I))
            Next
        End If
        '  读入受力阶段信息
        Do While InStr(STR, "受力阶段总数") = 0
            STR = LineInput(F)
        Loop
        ' Stage arrays are sized to JST0. The last stage is read apart from the others below.
        JST0 = str_int(STR, "：", "")
        ReDim JTPSTR(JST0)
        ReDim JTPQ(JST0, 4)
        ReDim ShuChuKZ(JST0)
        ReDim JTST1(JST0)
        If JXGF = 0 Then ReDim SLT(JST0)
        STR = LineInput(F)
        STR = LineInput(F)

        ' Stages 1..JST0-1 are fixed-column lines. When JXGF is 0, an extra 10-wide SLT field at
        ' column 15 pushes the output flag to column 25 and the text to column 34. Otherwise they
        ' sit at 15 and 24.
        For I = 1 To JST0 - 1
            STR = LineInput(F)
            K = Len(STR)
            JTST1(I) = CInt(Mid(STR, 6, 9))
            If JXGF = 0 Then
                SLT(I) = CDbl(Mid(STR, 15, 10))
                ShuChuKZ(I) = CInt(Mid(STR, 25, 9))
                JTPSTR(I) = Trim(Mid(STR, 34, K)) '阶段内容
            Else
                ShuChuKZ(I) = CInt(Mid(STR, 15, 9))
                JTPSTR(I) = Trim(Mid(STR, 24, K)) '阶段内容
            End If
        Next

        ' For the last stage, one line is skipped and only its JTST1 value is read.
        STR = LineInput(F)
        Input(F, JTST1(JST0))

        '  读入预加力、移动荷载、支座沉降、徐变和温度梯度
        ReDim STT(20000, 5)
        ReDim PP(1000, 2)
        ReDim SRYFPB(2000, 5)
        ReDim SLFB(1000, 4)

        JSZ1 = 0
        JBD1 = 0
        JRY1 = 0
        JQQ1 = 0


        Do While InStr(STR, "移动挂篮总数") = 0
            STR = LineInput(F)
            ' 1集中力
            If InStr(STR, "集中力荷载总数") > 0 Then

                ' Stage number from columns 1–5. JTPQ(stage, 1..4) records how many concentrated,
                ' deck, arbitrary and settlement entries that stage has.
                I = CInt(Mid(STR, 1, 5))
                JTPQ(I, 1) = str_int(STR, "：", "")
                STR = LineInput(F)
                STR = LineInput(F)
                For j = 1 To (JTPQ(I, 1))
                    JSZ1 = JSZ1 + 1
                    Input(F, K)
                    For K = 1 To 5
                        Input(F, STT(JSZ1, K))
                    Next
                Next
            End If
            ' 2 分布荷载
            If InStr(STR, "桥面分布荷载总数") > 0 Then

                I = CInt(Mid(STR, 1, 5))
                JTPQ(I, 2) = str_int(STR, "：", "")
                STR = LineInput(F)
                STR = LineInput(F)
                For j = 1 To JTPQ(I, 2)
                    JBD1 = JBD1 + 1
                    Input(F, K)
                    For K = 1 To 2
                        Input(F, PP(JBD1, K))
                    Next

                Next

            End If

            ' 3任意分布荷载
            If InStr(STR, "任意分布荷载总数") > 0 Then

                I = CInt(Mid(STR, 1, 5))
                JTPQ(I, 3) = str_int(STR, "：", "")
                STR = LineInput(F)
                STR = LineInput(F)
                For j = 1 To JTPQ(I, 3)
                    JRY1 = JRY1 + 1
                    Input(F, K)
                    For K = 1 To 5
                        Input(F, SRYFPB(JRY1, K))
                    Next

                Next

            End If

            ' 支座沉降
            If InStr(STR, "支座沉降荷载总数") > 0 Then

                I = CInt(Mid(STR, 1, 5))
                JTPQ(I, 4) = str_int(STR, "：", "")
                STR = LineInput(F)
                STR = LineInput(F)
                For j = 1 To JTPQ(I, 4)
                    JQQ1 = JQQ1 + 1
                    Input(F, K)
                    For K = 1 To 4
                        Input(F, SLFB(JQQ1, K))
                    Next

                Next
            End If

        Loop

        ' Moving hanger section: each hanger has 5 doubles and 3 integers. The first integer is
        ' its sub-row count.
        YdglZS = str_int(STR, "：", "")
        If YdglZS > 0 Then
            ReDim YdglXXI(YdglZS, 3)
            ReDim YdglXXD(YdglZS, 5)

            STR = LineInput(F)
            STR = LineInput(F)
            ' A3 becomes the largest sub-row count, used as the second dimension of the nested
            ' hanger arrays.
            A3 = 0
            For I = 1 To YdglZS
                Input(F, K)
                For j = 1 To 5
                    Input(F, YdglXXD(I, j))
                Next
                For j = 1 To 3
                    Input(F, YdglXXI(I, j))
                Next
                If A3 < YdglXXI(I, 1) Then A3 = YdglXXI(I, 1)
            Next
            ReDim YdglXXI2(YdglZS, A3), YdglXXD2(YdglZS, A3)
            ReDim YdglXXI3(YdglZS, A3, 4), YdglXXD3(YdglZS, A3, 4)

            ' Four heading lines come before each hanger's sub-rows. Each sub-row holds an integer
            ' and a double, then four integer/double pairs.
            For I = 1 To YdglZS
                STR = LineInput(F)
                STR = LineInput(F)
                STR = LineInput(F)
                STR = LineInput(F)
                For j = 1 To YdglXXI(I, 1)
                    Input(F, K)
                    Input(F, YdglXXI2(I, j))
                    Input(F, YdglXXD2(I, j))
                    For K = 1 To 4
                        Input(F, YdglXXI3(I, j, K))
                        Input(F, YdglXXD3(I, j, K))
                    Next
                Next
            Next

        End If
        ' Temperature buffers: STTBB holds value pairs for all groups, and JEBEB holds up to 100
        ' element rows (two fields plus a pair count).
        ReDim STTBB(1000, 2)
        ReDim JEBEB(100, 3)

        ' Load-group section, read until a line contains the vehicle marker. Each group type adds
        ' to the same buffers and counters as the stage loads.
        Do While InStr(STR, "汽车") = 0

            STR = LineInput(F)
            If InStr(STR, "集中荷载组数") > 0 Then
                JSZS = str_int(STR, "：", "")
                For I = 1 To JSZS
                    STR = LineInput(F)
                    STR = LineInput(F)
                    ' JNR, JNQ, JQPS and JNT are indexed by group number and are not resized here,
                    ' so they must already be large enough for the group counts.
                    JNR(I) = str_int(STR, "：", "")

                    If JNR(I) > 0 Then

                        STR = LineInput(F)
                        STR = LineInput(F)

                        For j = 1 To (JNR(I))
                            JSZ1 = JSZ1 + 1
                            Input(F, K)
                            For K = 1 To 5
                                Input(F, STT(JSZ1, K))
                            Next
                        Next
                    End If
                Next
            End If

            ' 分布荷载组数
            If InStr(STR, "分布荷载组数") > 0 Then
                JFBS = str_int(STR, "：", "")
                For I = 1 To JFBS


                    STR = LineInput(F)


                    STR = LineInput(F)
                    JNQ(I, 1) = str_int(STR, "：", "")
                    If JNQ(I, 1) > 0 Then

                        STR = LineInput(F)
                        STR = LineInput(F)
                        For j = 1 To JNQ(I, 1)

                            JBD1 = JBD1 + 1
                            Input(F, K)

                            For K = 1 To 2
                                Input(F, PP(JBD1, K))
                            Next

                        Next

                    End If
                    ' 任意分布荷载组数
                    STR = LineInput(F)
                    STR = LineInput(F)

                    JNQ(I, 2) = str_int(STR, "：", "")
                    If JNQ(I, 2) > 0 Then

                        STR = LineInput(F)
                        STR = LineInput(F)
                        For j = 1 To JNQ(I, 2)

                            JRY1 = JRY1 + 1
                            Input(F, K)

                            For K = 1 To 5
                                Input(F, SRYFPB(JRY1, K))
                            Next

                        Next

                    End If

                Next


            End If

            ' 支座沉降组数

            If InStr(STR, "支座沉降组数") > 0 Then
                JQPZS = str_int(STR, "：", "")
                If JQPZS > 0 Then
                    For I = 1 To JQPZS


                        STR = LineInput(F)

                        STR = LineInput(F)
                        JQPS(I) = str_int(STR, "：", "")
                        If JQPS(I) > 0 Then

                            STR = LineInput(F)
                            STR = LineInput(F)
                            For j = 1 To JQPS(I)
                                JQQ1 = JQQ1 + 1
                                Input(F, K)
                                For K = 1 To 4
                                    Input(F, SLFB(JQQ1, K))
                                Next

                            Next
                        End If
                    Next

                End If

            End If

            If InStr(STR, "温度变化组数") > 0 Then

                JYDS = str_int(STR, "：", "")
                ' JNNT is the offset of the current group's first element row in JEBEB. JNTV
                ' counts value pairs over all groups.
                JNNT = 0
                JNTV = 0
                If JYDS > 0 Then
                    For j = 1 To JYDS


                        STR = LineInput(F)

                        STR = LineInput(F)
                        JNT(j) = str_int(STR, "：", "")

                        STR = LineInput(F)
                        STR = LineInput(F)
                        ' First the element list: each row's two fields go to rows
                        ' JNNT+1..JNNT+JNT(j).
                        For I = 1 To JNT(j)
                            Input(F, K)
                            For K = 1 To 2
                                Input(F, JEBEB(JNNT + I, K))
                            Next

                        Next
                        For I = 1 To JNT(j)
                            STR = LineInput(F)

                            STR = LineInput(F)

                            ' Then, for each element, a header gives its number of value pairs.
                            ' That count is kept in column 3.
                            JEBEB(JNNT + I, 3) = str_int(STR, "：", "")
                            If JEBEB(JNNT + I, 3) > 0 Then

                                STR = LineInput(F)
                                STR = LineInput(F)
                                For K = 1 To JEBEB(JNNT + I, 3)
                                    ' The serial goes into K2 because K is the loop counter here,
                                    ' and reading into K would change the loop.
                                    Input(F, K2)

                                    JNTV = JNTV + 1
                                    For A3 = 1 To 2

                                        Input(F, STTBB(JNTV, A3))
                                    Next


                                Next

                            End If

                        Next

                        ' Moves the offset on: a first group with 2 elements fills rows 1–2, and
                        ' the next group starts at row 3.
                        JNNT = JNNT + JNT(j)
                    Next
                End If

            End If
        Loop
        ' Copies each buffer into exactly sized module arrays using the final counter values.
        ReDim STP1(JSZ1, 5)
        ReDim SEX1(JBD1, 2)
        ReDim SRYFP1(JRY1, 5)
        ReDim SLF1(JQQ1, 4)
        ReDim JEBE(JNNT, 3)
        ReDim sttb(JNTV, 2)
        ' Group totals are stored in the row of the last stage, JST0, next to the per-stage
        ' counts.
        JTPQ(JST0, 1) = JSZS
        JTPQ(JST0, 2) = JFBS
        JTPQ(JST0, 3) = JQPZS
        JTPQ(JST0, 4) = JYDS
        For I = 1 To JSZ1
            For K = 1 To 5
                STP1(I, K) = STT(I, K)
            Next
        Next
        For I = 1 To JBD1
            For K = 1 To 2
                SEX1(I, K) = PP(I, K)
            Next
        Next
        For I = 1 To JRY1
            For K = 1 To 5
                SRYFP1(I, K) = SRYFPB(I, K)
            Next
        Next
        For I = 1 To JQQ1
            For K = 1 To 4
                SLF1(I, K) = SLFB(I, K)
            Next
        Next
        For I = 1 To JNNT
            For K = 1 To 3
                JEBE(I, K) = JEBEB(I, K)
            Next
        Next
        For I = 1 To JNTV
            For A3 = 1 To 2
                sttb(I, A3) = STTBB(I, A3)
            Next
        Next
        ' Five vehicle-load parameters follow the vehicle marker line directly. JPQ(1) = 30 and
        ' JPQ(3) > 0 each trigger an extra table below.
        Input(F, JPQ(1))
        Input(F, JPQ(2))
        '中梁所占汽车荷载比例
        Input(F, JPQ(3))
        '汽车荷载特征轴数 若大于零在下方输入特征轴数
        Input(F, JPQ(4))
        '未用程序保留
        Input(F, JPQ(5))
        '未用程序保留



        If JPQ(1) = 30 Then '若允许输入特殊车列尺寸及轴重
            ' A custom vehicle has 13 values, read after the marker and two more lines.
            ReDim SDPQ(13)
            Do While InStr(STR, "任意车列纵向尺寸及轴重") = 0
                STR = LineInput(F)
            Loop
            STR = LineInput(F)


            STR = LineInput(F)

            For I = 1 To 13
                Input(F, SDPQ(I))
            Next

        End If


        If JPQ(3) > 0 Then
            Do While InStr(STR, "特征轴数") = 0
                STR = LineInput(F)
            Loop
            ' JPQ(3) is overwritten with the count on the table's own header, and that count sizes
            ' SPXS.
            JPQ(3) = str_int(STR, "：", "")
            ReDim SPXS(2, JPQ(3))
            STR = LineInput(F)

            STR = LineInput(F)

            For I = 1 To JPQ(3)
                Input(F, K)
                For j = 1 To 2
                    Input(F, SPXS(j, I))
                Next
            Next

        End If


        Do While InStr(STR, "活载横向分配系数沿跨径变化点数") = 0

            STR = LineInput(F)

        Loop

        ' Each transverse distribution point row has a serial and 6 doubles.
        JVET = str_int(STR, "：", "")
        If JVET > 0 Then
            ReDim SETA1(JVET, 6)
            STR = LineInput(F)

            STR = LineInput(F)

            For I = 1 To JVET
                Input(F, K)
                For j = 1 To 6
                    Input(F, SETA1(I, j))
                Next
            Next
        End If

        Do While InStr(STR, "计算活载位移点数") = 0

            STR = LineInput(F)

        Loop

        ' Node numbers for live-load displacement are read one per Input with no serial.
        JLD0 = str_int(STR, "：", "")
        If JLD0 > 0 Then
            ReDim JNDL0(JLD0)


            STR = LineInput(F)

            STR = LineInput(F)

            For j = 1 To JLD0
                Input(F, JNDL0(j))
            Next
        End If

        '输出选择组合数目  JCO0
        STR = LineInput(F)

        STR = LineInput(F)

        ' The combination count is on the second line after the displacement list. Each
        ' combination has a serial and 17 integers.
        JCO0 = str_int(STR, "：", "")
        If JCO0 > 0 Then
            ReDim JNCO(JCO0, 17)

            STR = LineInput(F)


            STR = LineInput(F)


            For I = 1 To JCO0
                Input(F, K)
                For j = 1 To 17
                    Input(F, JNCO(I, j))
                Next
            Next


        End If


        Do While InStr(STR, "离散方案") = 0
            STR = LineInput(F)
        Loop

        ' Analysis settings are right-aligned at the end of their lines, read with fixed widths of
        ' 2, 8, 12 or 5 characters. A line ending in " 1" gives LISANFA = 1.
        K = Len(STR)
        LISANFA = CInt(Mid(STR, K - 1, 2))
        STR = LineInput(F)

        K = Len(STR)
        SHITIDYCC = CDbl(Mid(STR, K - 7, 8))
        STR = LineInput(F)

        K = Len(STR)
        SHITIDYCD = CDbl(Mid(STR, K - 7, 8))
        STR = LineInput(F)
        K = Len(STR)
        JMWGLX = CInt(Mid(STR, K - 1, 2))
        ' Between JMWGLX and JSFANGAN there is one extra line that is skipped.
        STR = LineInput(F)
        STR = LineInput(F)
        K = Len(STR)
        JSFANGAN = CInt(Mid(STR, K - 1, 2))
        STR = LineInput(F)


        K = Len(STR)
        SolidGJ = CInt(Mid(STR, K - 1, 2))
        STR = LineInput(F)

        K = Len(STR)
        ZhenXingNumber = CInt(Mid(STR, K - 4, 5))

        STR = LineInput(F)

        K = Len(STR)
        CHJXSH = CDbl(Mid(STR, K - 11, 12))
        STR = LineInput(F)
        K = Len(STR)
        CHJXSH2 = CDbl(Mid(STR, K - 11, 12))
        STR = LineInput(F)
        K = Len(STR)
        CJSKJ = CDbl(Mid(STR, K - 11, 12))

        ' One heading line is skipped before the deck settings.
        STR = LineInput(F)

        STR = LineInput(F)

        K = Len(STR)
        LXJH.qmxdxhp = CInt(Mid(STR, K - 4, 5))
        STR = LineInput(F)

        K = Len(STR)
        QMXHXFDSHU = CInt(Mid(STR, K - 4, 5))
        STR = LineInput(F)

        K = Len(STR)
        QMXHXFDJU = CDbl(Mid(STR, K - 7, 8))
        STR = LineInput(F)

        K = Len(STR)
        ZLLDXJJD = CDbl(Mid(STR, K - 7, 8))

        Do While InStr(STR, "桥面平曲线导线点数") = 0
            STR = LineInput(F)
        Loop
        LXJH.jdzs = str_int(STR, "：", "")

        STR = LineInput(F)


        STR = LineInput(F)
        ' A plane-curve point count outside 2..99 is treated as a read error and sent to L1.
        If LXJH.jdzs < 2 Or LXJH.jdzs > 99 Then GoTo L1
        RedimPingQuXiax()
        For I = 1 To LXJH.jdzs
            Input(F, K)
            Input(F, LXJH.x(I))
            Input(F, LXJH.y(I))
            Input(F, LXJH.R(I))
            Input(F, LXJH.A1(I))
            Input(F, LXJH.A2(I))
        Next
        ReDim QMXHLJM(JED, 1)

        Do While InStr(STR, "序号 i端系梁") = 0
            STR = LineInput(F)
        Loop
        For I = 1 To JED
            Input(F, K)
            Input(F, QMXHLJM(I, 0))
            Input(F, QMXHLJM(I, 1))
        Next
        ' FJED counts the elements that are neither deck-system elements nor cables.
        FJED = JE0 - JSCB - JED
        If FJED > 0 Then
            ReDim FQMXDYXXI(FJED, 2)
            ReDim FQMXDYXXD(FJED, 2)

            Do While InStr(STR, "横向段数") = 0
                STR = LineInput(F)
            Loop

            For I = 1 To FJED
                Input(F, K)
                Input(F, FQMXDYXXI(I, 1))
                Input(F, FQMXDYXXI(I, 2))
                Input(F, FQMXDYXXD(I, 1))
                Input(F, FQMXDYXXD(I, 2))
            Next
        End If
        If JSCB > 0 Then

            ReDim LSDYXXI(JSCB)
            ReDim LSDYXXD(JSCB, 4)
            Do While InStr(STR, "索距") = 0
                STR = LineInput(F)
            Loop
            For I = 1 To JSCB
                Input(F, K)
                Input(F, LSDYXXI(I))
                For j = 1 To 4
                    Input(F, LSDYXXD(I, j))
                Next
            Next
        End If

        Do While InStr(STR, "空间支撑杆件总数") = 0
            STR = LineInput(F)
        Loop
        K = Len(STR)
        ZCHGJYZS = CInt(Mid(STR, K - 4, 5))
        If ZCHGJYZS > 0 Then
            ReDim ZCHGJYXXI(ZCHGJYZS, 2)
            ReDim ZCHGJYXXD(ZCHGJYZS, 5)
            STR = LineInput(F)
            STR = LineInput(F)
            For I = 1 To ZCHGJYZS
                Input(F, K)
                Input(F, ZCHGJYXXI(I, 0))
                ' Six doubles in columns 0–5 sit between the leading integer (column 0) and the
                ' two trailing integers.
                For j = 0 To 5
                    Input(F, ZCHGJYXXD(I, j))
                Next
                For j = 1 To 2
                    Input(F, ZCHGJYXXI(I, j))
                Next
            Next
        End If


        ' The grillage section is read only when LISANFA is 0. After the 12 doubles, the rest of
        ' the line is kept as text.
        If LISANFA = 0 Then
            Do While InStr(STR, "空间梁格截面总数") = 0
                STR = LineInput(F)
            Loop
            K = Len(STR)
            KJLGJM = CInt(Mid(STR, K - 4, 5))
            STR = LineInput(F)
            STR = LineInput(F)
            ReDim KJLGXXSTR(KJLGJM)
            ReDim KJLGXXI(KJLGJM, 2)
            ' Rows cover the larger of the section count and JED + FJED.
            ReDim KJLGXXD(Math.Max(KJLGJM, JED + FJED), 11)
            For I = 1 To KJLGJM
                Input(F, K)
                Input(F, KJLGXXI(I, 0))
                Input(F, KJLGXXI(I, 1))
                Input(F, KJLGXXI(I, 2))
                For j = 0 To 11
                    Input(F, KJLGXXD(I, j))
                Next
                KJLGXXSTR(I) = LineInput(F)
            Next
        End If


        Do While InStr(STR, "空间计算点总数") = 0
            STR = LineInput(F)
        Loop
        K = Len(STR)
        CDZS = CInt(Mid(STR, K - 4, 5))
        ReDim CedianXXD(CDZS, 4)
        ReDim CedianXXI(CDZS)
        ReDim CedianXXS(CDZS)
        If CDZS > 0 Then
            STR = LineInput(F)
            STR = LineInput(F)
            For I = 1 To CDZS
                STR = LineInput(F)
                ' K, as returned by kNstr for the comma, is used as a character position. The text
                ' from K + 2 on becomes the point's label. Fields 2–6 go to columns 0–4, and field
                ' 7 is the point's integer.
                K = kNstr(STR, ",")
                CedianXXS(I) = Mid(STR, K + 2, Len(STR) - K)
                str_DouAr_x(STR, STT1, K)
                For j = 0 To 4
                    CedianXXD(I, j) = STT1(j + 2)
                Next
                CedianXXI(I) = CInt(STT1(7))
            Next
        End If
        Do While InStr(STR, "区域总数") = 0
            STR = LineInput(F)
        Loop
        K = Len(STR)
        JFQYZS = CInt(Mid(STR, K - 4, 5))
        If JFQYZS > 0 Then
            ReDim JFQYXXD(JFQYZS, 5)
            ReDim JFQYXXS(JFQYZS)
            STR = LineInput(F)
            STR = LineInput(F)
            For I = 1 To JFQYZS
                STR = LineInput(F)
                K = kNstr(STR, ",")
                ' Same layout as the points: label after the comma position, then fields 2–7 into
                ' columns 0–5.
                JFQYXXS(I) = Mid(STR, K + 2, Len(STR) - K)
                str_DouAr_x(STR, STT1, K)
                For j = 0 To 5
                    JFQYXXD(I, j) = STT1(j + 2)
                Next
            Next
        End If


        Do While InStr(STR, "汽车类型数") = 0
            STR = LineInput(F)
        Loop
        K = Len(STR)
        QCLXZS = CInt(Mid(STR, K - 4, 5))
        If QCLXZS > 0 Then
            ReDim QCLXD(QCLXZS, 10)
            ReDim QCLXI(QCLXZS)
            STR = LineInput(F)
            STR = LineInput(F)
            For I = 1 To QCLXZS
                ' The serial goes into j, which the next loop then reuses as its counter.
                Input(F, j)
                For j = 1 To 10
                    Input(F, QCLXD(I, j))
                Next
                Input(F, QCLXI(I))
            Next
        End If

        ' One static load case per stage. Each case holds at most 500 concentrated and 500 vehicle
        ' entries, because the arrays have fixed first dimensions.
        HZGKZS = JST0
        ReDim JZZLS(HZGKZS), QCHZS(HZGKZS)
        ReDim JZZLXXI(500, HZGKZS)
        ReDim JZZLXXD(500, 3, HZGKZS)
        ReDim QCHZXXI(500, 2, HZGKZS), QCHZXXD(500, 2, HZGKZS)
        ReDim HZGKXXS(HZGKZS)
        Do While InStr(STR, "成桥静荷载信息") = 0
            STR = LineInput(F)
        Loop
        For I = 1 To HZGKZS
            Do
                STR = LineInput(F)
                ' Reaching the design-load marker before all cases are found ends parsing with
                ' success. The remaining cases keep their zero counts.
                If InStr(STR, "设计荷载信息") > 0 Then
                    GoTo L0
                ElseIf InStr(STR, "工况") > 0 Then
                    Exit Do
                End If
            Loop
            ' The line after the case marker is stored as the case description.
            HZGKXXS(I) = LineInput(F)
            Do While InStr(STR, "集中荷载总数") = 0
                STR = LineInput(F)
            Loop
            K = Len(STR)
            ' Both counts are the last five characters of consecutive lines.
            JZZLS(I) = CInt(Mid(STR, K - 4, 5))
            STR = LineInput(F)
            K = Len(STR)
            QCHZS(I) = CInt(Mid(STR, K - 4, 5))
            If JZZLS(I) > 0 Then
                STR = LineInput(F)
                STR = LineInput(F)
                STR = LineInput(F)
                STR = LineInput(F)
                For j = 1 To JZZLS(I)
                    Input(F, K)
                    Input(F, JZZLXXD(j, 0, I))
                    Input(F, JZZLXXD(j, 1, I))
                    Input(F, JZZLXXD(j, 2, I))
                    Input(F, JZZLXXD(j, 3, I))
                    Input(F, JZZLXXI(j, I))
                Next
            End If
            If QCHZS(I) > 0 Then
                STR = LineInput(F)
                STR = LineInput(F)
                STR = LineInput(F)
                For j = 1 To QCHZS(I)
                    Input(F, K)
                    Input(F, QCHZXXI(j, 1, I))
                    Input(F, QCHZXXI(j, 2, I))
                    Input(F, QCHZXXD(j, 1, I))
                    Input(F, QCHZXXD(j, 2, I))
                Next
            End If
        Next
' Success path. F stays open, and closing it is left to the caller.
L0:     READGQJS10FILE = True
        Exit Function
L1:
        ' Errors are suppressed here so the reporting steps below cannot trigger the handler
        ' again.
        On Error Resume Next
        ' Reads the line that follows where the failure happened; its text is quoted in the
        ' message.
        STR = LineInput(F)
        ' The message appears only when the module-level filename is longer than 2 characters. The
        ' file is closed in every case.
        If Len(filename) > 2 Then MsgBox("读文件（" & filename & "）时出错,请查文件（" & STR & "）所在行前数据！", MsgBoxStyle.Exclamation, "公路桥梁结构设计系统——GQJS")
        FileClose(F)
    End Function
End Module
