' Loads a bridge model from an already opened text file into the module's shared globals, reading
' the file strictly top to bottom. Each section is found by scanning lines until a known Chinese
' header appears. The section's count is then taken from the text after the full-width colon, and
' its fixed-layout rows are read with Input or Mid. Lists whose totals are unknown until the end
' of a section are first gathered into large scratch arrays, then copied into arrays of exactly
' that size. A read error in the required part jumps to L2, which reports the failing lines and
' closes the file; an error in the trailing optional part jumps to L0, which applies defaults and
' returns normally.
Imports System.Math
Partial Module READWRITE
    ''' <summary>
    ''' F is the file number, already opened by the caller; the file is closed here only on the L2
    ''' error path, and stays open after a normal return.
    ''' </summary>
    Public Sub READGQJS97FILE(ByRef F As Integer)
        Dim I As Integer, J As Integer, JSTR As String, JO(20) As Integer, JO2(20) As Single   '桥梁接收数组
        Dim JT As Integer, SWTE As Single
        ' Scratch arrays sized generously before their counts are known; only their filled
        ' prefixes are copied into the global arrays.
        Dim SIP(,), SEX0(,), SLF0(,), SRYFP0(,), STP0(,), STTB0(,) As Single 'Auto
        Dim ISS0() As Integer      'Auto
        Dim JJ As Integer
        On Error GoTo L2         '当出错时跳转到L2处
        ' Service-stage group counts start at zero, because they are set only when their headers
        ' appear later in the file.
        JYDS = 0 : JQPZS = 0 : JFBS = 0 : JSZS = 0
10:     JSTR = " "
        ' Settings may come in any order before the output-control header; a keyword that is
        ' absent leaves its global unchanged.
        Do While InStr(JSTR, "输出项控制信息") = 0
            JSTR = LineInput(F)
            If InStr(JSTR, "起始阶段") > 0 Then JBGN = str_int(JSTR, " ", "：")
            If InStr(JSTR, "终止阶段") > 0 Then JEND = str_int(JSTR, " ", "：")
            If InStr(JSTR, "结构形式") > 0 Then JGXS = str_int(JSTR, " ", "：")
            If InStr(JSTR, "施工方法") > 0 Then JXGF = str_int(JSTR, " ", "：")
            If InStr(JSTR, "计算内容") > 0 Then JSYF = str_int(JSTR, " ", "：")
            If InStr(JSTR, "徐变系数") > 0 Then JOUT(12) = str_int(JSTR, " ", "：")
            If InStr(JSTR, "组合截面") > 0 Then JOUT(21) = str_int(JSTR, " ", "：")
            If InStr(JSTR, "剪应力计") > 0 Then JSQFF = str_int(JSTR, " ", "：")
            If InStr(JSTR, "作用效应") > 0 Then JPRC = str_int(JSTR, " ", "：")
            If InStr(JSTR, "安全等级") > 0 Then JGAQDJ = str_int(JSTR, " ", "：")
            If InStr(JSTR, "支座摩阻") > 0 Then ZZM = str_Dou(JSTR, " ", "：")
            If InStr(JSTR, "加载步长") > 0 Then YXXJZBC = str_Dou(JSTR, " ", "：")
            If InStr(JSTR, "起点桩号") > 0 Then YXXJZQD = str_Dou(JSTR, " ", "：")
            If InStr(JSTR, "终点桩号") > 0 Then YXXJZZD = str_Dou(JSTR, " ", "：")
            If InStr(JSTR, "汽车荷载") > 0 Then QCHZXS = str_Dou(JSTR, " ", "：")
            If InStr(JSTR, "人群荷载") > 0 Then RQHZXS = str_Dou(JSTR, " ", "：")
            If InStr(JSTR, "预应力系") > 0 Then SWTE = str_Dou(JSTR, " ", "：")
            ' This runs on every scanned line, not just the prestress line, so JCS ends up as 1000
            ' times the last SWTE parsed.
            JCS = 1000 * SWTE
            If InStr(JSTR, "自重安全") > 0 Then ZZAQXS = str_Dou(JSTR, " ", "：")
        Loop
        ' Skips the header line, then reads one integer per line into JOUT(1..11); the other
        ' output flags follow in the file order 13, 17, 18, 19, 22, 23.
        JSTR = LineInput(F) : For JT = 1 To 11 : JOUT(JT) = IREADLN(F) : Next
        JOUT(13) = IREADLN(F) : JOUT(17) = IREADLN(F) : JOUT(18) = IREADLN(F)
        JOUT(19) = IREADLN(F) : JOUT(22) = IREADLN(F) : JOUT(23) = IREADLN(F)
        JOUT(14) = 1 : JOUT(15) = 1 : JOUT(16) = 1 : JOUT(20) = 1
21:     Do While InStr(JSTR, "桥面竖曲线导线点数") = 0
            JSTR = LineInput(F)
        Loop
        ' The point count is taken from fixed columns 15 to 19 of the header line, not from the
        ' text after the colon.
        LXJH.dxdzs = CType(Mid(JSTR, 15, 5), Integer)
        ReDim LXJH.xzh(LXJH.dxdzs), LXJH.zgc(LXJH.dxdzs), LXJH.rbj(LXJH.dxdzs)
        JSTR = LineInput(F) : JSTR = LineInput(F)
        For JT = 1 To LXJH.dxdzs : Input(F, I) : Input(F, LXJH.xzh(JT))
            Input(F, LXJH.zgc(JT)) : Input(F, LXJH.rbj(JT)) : Next JT
22:     Do While InStr(JSTR, "单元控制信息") = 0
            JSTR = LineInput(F)
            If InStr(JSTR, "桥面系") > 0 Then JED = str_int(JSTR, "：", "")
            If InStr(JSTR, "斜拉桥") > 0 Then JSCB = str_int(JSTR, "：", "")
            If InStr(JSTR, "全桥") > 0 Then JE0 = str_int(JSTR, "：", "")
        Loop
        ' JEOR gets two extra rows, because rows 1 to 3 of column 18 are read back as global
        ' settings after the element table.
        ReDim JEOR(JE0 + 2, 18)
        ' SXZ gets at least 2000 rows. For example, JE0=1500 and JED=800 give 2300 rows, while
        ' JE0=100 and JED=50 give 2000.
        If JE0 + JED > 2000 Then I = JE0 + JED Else I = 2000
        ReDim SXZ(I, 8), SBC(JED, 4), SSCL2(JSCB, 3) : JL0 = 0
23:     Do While InStr(JSTR, "单元坐标信息") = 0
            JSTR = LineInput(F)
            ' Only lines with more than 17 integers and an element number inside 1..JE0 are
            ' stored. JO(2..13) fill columns 1 to 12, JO(14..18) fill columns 14 to 18, and column
            ' 13 is left unset.
            str_IntNo_x(JSTR, JO, I) : JT = JO(1)
            If JT > 0 And JT <= JE0 And I > 17 Then
                For J = 1 To 12 : JEOR(JT, J) = JO(J + 1) : Next
                For J = 14 To 18 : JEOR(JT, J) = JO(J) : Next J
                ' JL0 ends as the largest value found in columns 1 and 2 over all element rows.
                If JEOR(JT, 1) > JL0 Then JL0 = JEOR(JT, 1)
                If JEOR(JT, 2) > JL0 Then JL0 = JEOR(JT, 2)
            End If
        Loop
        CHJXSH = JEOR(1, 18) : CHJXSH2 = JEOR(2, 18) : CJSKJ = JEOR(3, 18)
24:     Do While InStr(JSTR, "上下缘宽度信息") = 0
            JSTR = LineInput(F)
            ' Width rows map JO2(2..9) to SXZ columns 1 to 8 of the element named in JO2(1).
            ' JO2(1) is cleared afterwards, so a line that leaves JO2 untouched is not stored
            ' again as the same element.
            str_DouAr_x(JSTR, JO2, I) : JT = CInt(JO2(1))
            If JT > 0 And JT <= JE0 Then
                For J = 1 To 8 : SXZ(JT, J) = JO2(J + 1) : Next
                JO2(1) = 0
            End If
        Loop
30:     Do While InStr(JSTR, "拉索单元分级张拉") = 0 And InStr(JSTR, "支承杆件元总数") = 0
            JSTR = LineInput(F)
            str_DouAr_x(JSTR, JO2, I) : JT = CInt(JO2(1))
            If JT > 0 And JT <= JED Then
                For J = 1 To 4 : SBC(JT, J) = JO2(J + 1) : Next
                JO2(1) = 0
            End If
        Loop
        ' When JSCB is positive, reading continues through the cable table up to the
        ' support-member header.
        If JSCB > 0 Then
31:         Do While InStr(JSTR, "支承杆件元总数") = 0
                JSTR = LineInput(F)
                str_DouAr_x(JSTR, JO2, I) : JT = CInt(JO2(1))
                If JT > 0 And JT <= JSCB Then
                    ' Cable rows skip JO2(2), so SSCL2 columns 1 to 3 come from JO2(3..5).
                    For J = 1 To 3 : SSCL2(JT, J) = JO2(J + 2) : Next
                    JO2(1) = 0
                End If
            Loop
        End If
        ' JSTR now holds the support-member header, so the count comes from that line; support
        ' elements are numbered after the main elements, which gives JE1.
        JLB = str_int(JSTR, "：", "")
32:     ReDim JLBR(JLB, 7) : JE1 = JE0 + JLB
        Do While InStr(JSTR, "截面几何类型总数") = 0
            JSTR = LineInput(F)
            str_DouAr_x(JSTR, JO2, I) : JT = CInt(JO2(1))
            If JT > 0 And JT <= JLB Then
                ' JLBR takes JO2(3..9). JO2(10..13) fill SXZ row JE0+JT in column order 1, 3, 4,
                ' 2, placing support sections after the JE0 element rows.
                For J = 1 To 7 : JLBR(JT, J) = JO2(J + 2) : Next
                SXZ(JE0 + JT, 1) = JO2(10) : SXZ(JE0 + JT, 3) = JO2(11)
                SXZ(JE0 + JT, 4) = JO2(12) : SXZ(JE0 + JT, 2) = JO2(13)
                JO2(1) = 0
            End If
        Loop
33:     JS0 = str_int(JSTR, "：", "") : ReDim JVS(JS0)
        ' Width points from every section type are appended to one list. With types holding 3 and
        ' 5 points, JBV0 reaches 8: rows 1 to 3 belong to the first type and rows 4 to 8 to the
        ' second.
        ReDim SSCB(3, 20000) : JBV0 = 0
        Do While InStr(JSTR, "结构材料类型总数") = 0
            JSTR = LineInput(F)
            If InStr(JSTR, "变宽点数") > 0 Then
                ' The type number comes from columns 1 to 5 of its header line and indexes JVS;
                ' JVS(JT) tells how many consecutive SSCB rows that type owns.
                JT = CType(Mid(JSTR, 1, 5), Integer)
                JVS(JT) = str_int(JSTR, "：", "")
                JSTR = LineInput(F) : JSTR = LineInput(F)
                For J = 1 To JVS(JT) : Input(F, I) : JBV0 = JBV0 + 1
                    For I = 1 To 3 : Input(F, SSCB(I, JBV0)) : Next
                Next
            End If
        Loop
        ReDim SSC(3, JBV0)
        For J = 1 To JBV0
            For I = 1 To 3 : SSC(I, J) = SSCB(I, J) : Next
        Next
34:     JM0 = str_int(JSTR, "：", "") : ReDim SEG(JM0, 5), HNTBH(JM0), HNTLQ(JM0), STCS(JM0, 5)
        JSTR = LineInput(F) : JSTR = LineInput(F)
        For JT = 1 To JM0 : Input(F, I)
            For J = 1 To 5 : Input(F, SEG(JT, J)) : Next
            Input(F, HNTBH(JT))
            For J = 1 To 4 : Input(F, STCS(JT, J)) : Next
            Input(F, STCS(JT, 5)) : Input(F, HNTLQ(JT))
        Next
35:     If JOUT(12) = 4 Then
            ReDim GDHNTTM(JM0, 30), GDHNTSS(JM0, 2, 30) : JSTR = LineInput(F)
            For JT = 1 To JM0 : JSTR = LineInput(F) : JSTR = LineInput(F)
                JSTR = LineInput(F) : JJ = STCS(JT, 1)
                For J = 1 To JJ : Input(F, I)
                    Input(F, GDHNTTM(JT, J - 1)) : Input(F, GDHNTSS(JT, 0, J - 1))
                    Input(F, GDHNTSS(JT, 1, J - 1)) : Input(F, GDHNTSS(JT, 2, J - 1))
                Next
            Next
        End If
36:     Do While InStr(JSTR, "钢筋总数") = 0
            JSTR = LineInput(F)
        Loop
        ' Tendon records are fixed-width. Six 6-character integers start at column 6 and fill JTCN
        ' columns 2, 4, 7, 1, 8, 5 in that order, followed by two 12-character reals at columns 42
        ' and 54 and a name from column 66 on.
        JC0 = str_int(JSTR, "：", "") : ReDim yylpmcsI(JC0, 2)
        ReDim yylpmcsR(JC0, 2), JTCN(JC0, 8), JNC0(JC0), yylSTR(JC0)
        ReDim SIP(20000, 4), ISS0(20000) : JSIP = 0
        If JC0 > 0 Then : JSTR = LineInput(F) : JSTR = LineInput(F)
            For JT = 1 To JC0
                JSTR = LineInput(F)
                JTCN(JT, 2) = CType(Mid(JSTR, 6, 6), Integer)
                JTCN(JT, 4) = CType(Mid(JSTR, 12, 6), Integer)
                JTCN(JT, 7) = CType(Mid(JSTR, 18, 6), Integer)
                JTCN(JT, 1) = CType(Mid(JSTR, 24, 6), Integer)
                JTCN(JT, 8) = CType(Mid(JSTR, 30, 6), Integer)
                JTCN(JT, 5) = CType(Mid(JSTR, 36, 6), Integer)
                yylpmcsR(JT, 0) = CDbl(Mid(JSTR, 42, 12))
                yylpmcsR(JT, 1) = CDbl(Mid(JSTR, 54, 12))
                I = Len(JSTR) : JSTR = Mid(JSTR, 66, I)
                yylSTR(JT) = Trim(JSTR)
                ' A blank name becomes N plus the tendon number, so tendon 7 is named N7.
                If Len(yylSTR(JT)) < 1 Then yylSTR(JT) = "N" & CStr(JT)
            Next JT
37:         Do While InStr(JSTR, "竖向预应力组数") = 0
                JSTR = LineInput(F)
                If InStr(JSTR, "组钢筋导线点数") > 0 Then
                    JT = CType(Mid(JSTR, 1, 5), Integer)
                    JNC0(JT) = str_int(JSTR, "：", "")
                    ' Three numbers are taken only from columns 26 to 49 of the following line,
                    ' and they are stored only if that slice yields at least one value.
                    JSTR = LineInput(F) : JSTR = Mid(JSTR, 26, 24) : str_DouAr_x(JSTR, JO2, I)
                    If I > 0 Then
                        JTCN(JT, 3) = JO2(1)
                        JTCN(JT, 0) = JO2(2)
                        yylpmcsR(JT, 2) = JO2(3)
                    End If
                    JSTR = LineInput(F)
                    For J = 1 To JNC0(JT) : Input(F, I) : JSIP = JSIP + 1
                        For I = 1 To 4 : Input(F, SIP(JSIP, I)) : Next
                        Input(F, ISS0(JSIP))
                    Next J
                End If
            Loop
        End If
        ReDim SCIP(JSIP, 4), JYYL(JSIP)
        For J = 1 To JSIP
            For I = 1 To 4 : SCIP(J, I) = SIP(J, I) : Next
            JYYL(J) = ISS0(J)
        Next
40:     Do While InStr(JSTR, "竖向预应力组数") = 0
            JSTR = LineInput(F)
        Loop
        ' Each vertical prestress row has a discarded index, then 3 integers and 4 reals.
        JC0S = str_int(JSTR, "：", "") : ReDim SXYYLI(JC0S, 3), SXYYLD(JC0S, 4)
        If JC0S > 0 Then : JSTR = LineInput(F) : JSTR = LineInput(F)
            For JT = 1 To JC0S
                Input(F, I)
                For J = 1 To 3 : Input(F, SXYYLI(JT, J)) : Next
                For J = 1 To 4 : Input(F, SXYYLD(JT, J)) : Next
            Next
        End If
41:     Do While InStr(JSTR, "钢筋力学类型总数") = 0
            JSTR = LineInput(F)
        Loop
        ' Each rebar type row has a discarded index, 12 values and a type code.
        JGSY = str_int(JSTR, "：", "") : ReDim PCMType(JGSY), SCAA(JGSY, 12)
        If JGSY > 0 Then : JSTR = LineInput(F) : JSTR = LineInput(F)
            For JT = 1 To JGSY
                Input(F, I)
                For J = 1 To 12 : Input(F, SCAA(JT, J)) : Next
                Input(F, PCMType(JT))
            Next
        End If
50:     Do While InStr(JSTR, "受力阶段总数") = 0
            JSTR = LineInput(F)
        Loop
        JST0 = str_int(JSTR, "：", "") : ReDim JTPSTR(JST0), JTPQ(JST0, 4)
        ' SLT is sized only for JXGF = 0, because only that layout carries a time column.
        ReDim ShuChuKZ(JST0), JTST1(JST0) : If JXGF = 0 Then ReDim SLT(JST0)
        JSTR = LineInput(F) : JSTR = LineInput(F)
        For J = 1 To JST0 - 1 : JSTR = LineInput(F) : I = Len(JSTR)
            JTST1(J) = CType(Mid(JSTR, 6, 9), Integer)
            If JXGF = 0 Then
                SLT(J) = CDbl(Mid(JSTR, 15, 10))
                ShuChuKZ(J) = CType(Mid(JSTR, 25, 9), Integer)
                JTPSTR(J) = Mid(JSTR, 34, I)
            Else '逆拆的2000年转换过来的文件
                ShuChuKZ(J) = CType(Mid(JSTR, 15, 9), Integer)
                JTPSTR(J) = Trim(Mid(JSTR, 24, I))  '不加 trim 则有空格
            End If
        Next J
        ' The last stage is the service stage, and only its JTST1 value is read from the line
        ' after a skipped line.
        JSTR = LineInput(F) : Input(F, JTST1(JST0))
        ReDim STP0(20000, 5), SEX0(1000, 2), SRYFP0(2000, 5), SLF0(1000, 4)
        ' These counters keep running through every construction stage, and later through the
        ' service-stage groups. As a result, STP1, SEX1, SRYFP1 and SLF1 hold all stage loads
        ' first, then service loads, in file order.
        JSZ1 = 0 : JBD1 = 0 : JRY1 = 0 : JQQ1 = 0
59:     Do While InStr(JSTR, "移动挂篮总数") = 0
            JSTR = LineInput(F)
            If InStr(JSTR, "集中力荷载总数") > 0 Then
                ' The stage number comes from columns 1 to 5, and JTPQ(JT,1..4) records how many
                ' rows of each load kind that stage appended.
                JT = CType(Mid(JSTR, 1, 5), Integer) : JTPQ(JT, 1) = str_int(JSTR, "：", "")
                JSTR = LineInput(F) : JSTR = LineInput(F)
                For J = 1 To JTPQ(JT, 1) : JSZ1 = JSZ1 + 1
                    Input(F, I) : For I = 1 To 5 : Input(F, STP0(JSZ1, I)) : Next
                Next
            End If
            If InStr(JSTR, "桥面分布荷载总数") > 0 Then
                JT = CType(Mid(JSTR, 1, 5), Integer) : JTPQ(JT, 2) = str_int(JSTR, "：", "")
                JSTR = LineInput(F) : JSTR = LineInput(F)
                For J = 1 To JTPQ(JT, 2) : JBD1 = JBD1 + 1
                    Input(F, I) : For I = 1 To 2 : Input(F, SEX0(JBD1, I)) : Next
                Next
            End If
            If InStr(JSTR, "任意分布荷载总数") > 0 Then
                JT = CType(Mid(JSTR, 1, 5), Integer) : JTPQ(JT, 3) = str_int(JSTR, "：", "")
                JSTR = LineInput(F) : JSTR = LineInput(F)
                For J = 1 To JTPQ(JT, 3) : JRY1 = JRY1 + 1
                    Input(F, I) : For I = 1 To 5 : Input(F, SRYFP0(JRY1, I)) : Next
                Next
            End If
            If InStr(JSTR, "支座沉降荷载总数") > 0 Then
                JT = CType(Mid(JSTR, 1, 5), Integer) : JTPQ(JT, 4) = str_int(JSTR, "：", "")
                JSTR = LineInput(F) : JSTR = LineInput(F)
                For J = 1 To JTPQ(JT, 4) : JQQ1 = JQQ1 + 1
                    Input(F, I) : For I = 1 To 4 : Input(F, SLF0(JQQ1, I)) : Next
                Next
            End If
        Loop
63:     YdglZS = str_int(JSTR, "：", "")
        If YdglZS > 0 Then
            ReDim YdglXXI(YdglZS, 3), YdglXXD(YdglZS, 5)
            ReDim YdglXXI2(YdglZS, 500), YdglXXD2(YdglZS, 500)
            ReDim YdglXXI3(YdglZS, 500, 4), YdglXXD3(YdglZS, 500, 4)
            JSTR = LineInput(F) : JSTR = LineInput(F)
            For JT = 1 To YdglZS : Input(F, I)
                For J = 1 To 5 : Input(F, YdglXXD(JT, J)) : Next
                For J = 2 To 3 : Input(F, YdglXXI(JT, J)) : Next
            Next
64:         Do While InStr(JSTR, "使用阶段信息") = 0
                JSTR = LineInput(F)
                If InStr(JSTR, "号挂篮移动次数") > 0 Then
                    ' Each movement stores one integer and one real, then four integer and real
                    ' pairs read alternately. Movements are indexed 1 to 500.
                    JT = CType(Mid(JSTR, 1, 5), Integer) : YdglXXI(JT, 1) = str_int(JSTR, "：", "")
                    If YdglXXI(JT, 1) > 0 Then : JSTR = LineInput(F) : JSTR = LineInput(F)
                        For J = 1 To YdglXXI(JT, 1) : Input(F, I)
                            Input(F, YdglXXI2(JT, J)) : Input(F, YdglXXD2(JT, J))
                            For I = 1 To 4 : Input(F, YdglXXI3(JT, J, I))
                                Input(F, YdglXXD3(JT, J, I))
                            Next
                        Next
                    End If
                End If
            Loop
        End If
66:     ReDim STTB0(1000, 2) : ReDim JEBEB(100, 3)
        Do While InStr(JSTR, "汽车") = 0
            JSTR = LineInput(F)
            If InStr(JSTR, "集中荷载组数") > 0 Then
                JSZS = str_int(JSTR, "：", "") : ReDim JNR(JSZS)
                For JT = 1 To JSZS : JSTR = LineInput(F) : JSTR = LineInput(F)
                    JNR(JT) = str_int(JSTR, "：", "")
                    If JNR(JT) > 0 Then
                        JSTR = LineInput(F) : JSTR = LineInput(F)
                        For J = 1 To JNR(JT) : JSZ1 = JSZ1 + 1 : Input(F, I)
                            For I = 1 To 5 : Input(F, STP0(JSZ1, I)) : Next
                        Next
                    End If
                Next
            End If
            If InStr(JSTR, "分布荷载组数") > 0 Then
                ' Each distributed group has two sub-tables: deck loads appended to SEX0, then
                ' arbitrary loads appended to SRYFP0. Their sizes go to JNQ columns 1 and 2.
                JFBS = str_int(JSTR, "：", "") : ReDim JNQ(JFBS, 2)
                For JT = 1 To JFBS : JSTR = LineInput(F) : JSTR = LineInput(F)
                    JNQ(JT, 1) = str_int(JSTR, "：", "")
                    If JNQ(JT, 1) > 0 Then
                        JSTR = LineInput(F) : JSTR = LineInput(F)
                        For J = 1 To JNQ(JT, 1) : JBD1 = JBD1 + 1 : Input(F, I)
                            For I = 1 To 2 : Input(F, SEX0(JBD1, I)) : Next
                        Next
                    End If
                    JSTR = LineInput(F) : JSTR = LineInput(F)
                    JNQ(JT, 2) = str_int(JSTR, "：", "")
                    If JNQ(JT, 2) > 0 Then
                        JSTR = LineInput(F) : JSTR = LineInput(F)
                        For J = 1 To JNQ(JT, 2) : JRY1 = JRY1 + 1 : Input(F, I)
                            For I = 1 To 5 : Input(F, SRYFP0(JRY1, I)) : Next
                        Next
                    End If
                Next
            End If
            If InStr(JSTR, "支座沉降组数") > 0 Then
                JQPZS = str_int(JSTR, "：", "") : ReDim JQPS(JQPZS)
                If JQPZS > 0 Then
                    For JT = 1 To JQPZS : JSTR = LineInput(F) : JSTR = LineInput(F)
                        JQPS(JT) = str_int(JSTR, "：", "")
                        If JQPS(JT) > 0 Then
                            JSTR = LineInput(F) : JSTR = LineInput(F)
                            For J = 1 To JQPS(JT) : JQQ1 = JQQ1 + 1 : Input(F, I)
                                For I = 1 To 4 : Input(F, SLF0(JQQ1, I)) : Next
                            Next
                        End If
                    Next
                End If
            End If
            If InStr(JSTR, "温度变化组数") > 0 Then
                ' JNNT counts temperature element rows across groups, and JNTV counts gradient
                ' points across all elements.
                JYDS = str_int(JSTR, "：", "") : ReDim JNT(JYDS) : JNNT = 0 : JNTV = 0
                If JYDS > 0 Then
                    For J = 1 To JYDS : JSTR = LineInput(F) : JSTR = LineInput(F)
                        JNT(J) = str_int(JSTR, "：", "")
                        JSTR = LineInput(F) : JSTR = LineInput(F) : WDZYXS(J) = str_Dou(JSTR, "：", "")
                        JSTR = LineInput(F) : JSTR = LineInput(F)
                        For JT = 1 To JNT(J) : Input(F, I)
                            ' Group J's elements occupy JEBEB rows JNNT+1 to JNNT+JNT(J); column 3
                            ' then receives each element's gradient point count.
                            For I = 1 To 2 : Input(F, JEBEB(JNNT + JT, I)) : Next
                        Next
                        For JT = 1 To JNT(J) : JSTR = LineInput(F) : JSTR = LineInput(F)
                            JEBEB(JNNT + JT, 3) = str_int(JSTR, "：", "")
                            If JEBEB(JNNT + JT, 3) > 0 Then
                                JSTR = LineInput(F) : JSTR = LineInput(F)
                                ' SWTE is reused here only to discard the leading number, since
                                ' JCS was already computed from it.
                                For I = 1 To JEBEB(JNNT + JT, 3) : Input(F, SWTE) : JNTV = JNTV + 1
                                    For JJ = 1 To 2 : Input(F, STTB0(JNTV, JJ)) : Next
                                Next
                            End If
                        Next JT
                        JNNT = JNNT + JNT(J)
                    Next
                End If
            End If
        Loop
69:     ReDim STP1(JSZ1, 5), SEX1(JBD1, 2), SRYFP1(JRY1, 5)
        ReDim SLF1(JQQ1, 4)
        ReDim JEBE(JNNT, 3) : ReDim sttb(JNTV, 2)
        ' Row JST0 of JTPQ holds the service-stage group counts, while rows 1 to JST0-1 hold
        ' per-stage load counts.
        JTPQ(JST0, 1) = JSZS : JTPQ(JST0, 2) = JFBS
        JTPQ(JST0, 3) = JQPZS : JTPQ(JST0, 4) = JYDS
        For J = 1 To JSZ1 : For I = 1 To 5 : STP1(J, I) = STP0(J, I) : Next I : Next
        For J = 1 To JBD1 : For I = 1 To 2 : SEX1(J, I) = SEX0(J, I) : Next I : Next
        For J = 1 To JRY1 : For I = 1 To 5 : SRYFP1(J, I) = SRYFP0(J, I) : Next I : Next
        For J = 1 To JQQ1 : For I = 1 To 4 : SLF1(J, I) = SLF0(J, I) : Next I : Next
        For J = 1 To JNNT : For I = 1 To 3 : JEBE(J, I) = JEBEB(J, I) : Next I : Next  '改为更好的方式，性能好
        For J = 1 To JNTV : For JJ = 1 To 2 : sttb(J, JJ) = STTB0(J, JJ) : Next JJ : Next
        ' JPQ(1) = 30 adds a 13-value table. When JPQ(3) is positive, it is then replaced by the
        ' row count read from that table's header.
        Input(F, JPQ(1)) : Input(F, JPQ(2)) : Input(F, JPQ(3)) : Input(F, JPQ(4)) : Input(F, JPQ(5))
        If JPQ(1) = 30 Then : ReDim SDPQ(13) : JSTR = LineInput(F) : JSTR = LineInput(F)
            JSTR = LineInput(F) : JSTR = LineInput(F) : For JT = 1 To 13 : Input(F, SDPQ(JT)) : Next JT
        End If
        If JPQ(3) > 0 Then : JSTR = LineInput(F) : JSTR = LineInput(F) : JSTR = LineInput(F) : JSTR = LineInput(F)
            JPQ(3) = str_int(JSTR, "：", "") : ReDim SPXS(2, JPQ(3)) : JSTR = LineInput(F)
            JSTR = LineInput(F) : For JT = 1 To JPQ(3) : Input(F, I) : For J = 1 To 2 : Input(F, SPXS(J, JT)) : Next
            Next JT
        End If
71:     JSTR = LineInput(F) : JSTR = LineInput(F) : JVET = str_int(JSTR, "：", "")
        If JVET > 0 Then
            ' SXET1 is only sized here; SETA1 receives six values per row.
            ReDim SETA1(JVET, 6), SXET1(JVET)
            JSTR = LineInput(F) : JSTR = LineInput(F) : For JT = 1 To JVET : Input(F, I)
                For J = 1 To 6 : Input(F, SETA1(JT, J)) : Next J
            Next JT
        End If
72:     JSTR = LineInput(F) : JSTR = LineInput(F) : JLD0 = str_int(JSTR, "：", "")
        If JLD0 > 0 Then : ReDim JNDL0(JLD0) : JSTR = LineInput(F) : JSTR = LineInput(F)
            For J = 1 To JLD0 : Input(F, JNDL0(J)) : Next J
        End If
74:     JSTR = LineInput(F) : JSTR = LineInput(F) : JCO0 = str_int(JSTR, "：", "")
        If JCO0 > 0 Then
            ReDim JNCO(JCO0, 17) : JSTR = LineInput(F) : JSTR = LineInput(F)
            For JT = 1 To JCO0 : Input(F, I) : For J = 1 To 17 : Input(F, JNCO(JT, J)) : Next : Next
        End If
77:     On Error GoTo L0
        Do While InStr(JSTR, "齿槽类型总数") = 0
            JSTR = LineInput(F)
            If InStr(JSTR, "对称性") > 0 Then duich = str_int(JSTR, " ", "：")
            If InStr(JSTR, "尺寸标注") > 0 Then chicunbz = str_int(JSTR, " ", "：")
            If InStr(JSTR, "尺寸小数位数") > 0 Then chicunwei = str_int(JSTR, " ", "：")
            If InStr(JSTR, "尺寸系数") > 0 Then chicunxs = str_Dou(JSTR, " ", "：")
            If InStr(JSTR, "绘图比例") > 0 Then htbl = str_Dou(JSTR, " ", "：")
            If InStr(JSTR, "字符高度") > 0 Then zfgd = str_Dou(JSTR, " ", "：")
        Loop
        chichaoshu = str_int(JSTR, "：", "")
        If chichaoshu > 0 Then
            ReDim chicaocsI(chichaoshu)
            ReDim chicaocsR(chichaoshu, 3)
            JSTR = LineInput(F) : JSTR = LineInput(F)
            For JT = 1 To chichaoshu
                Input(F, I)
                Input(F, chicaocsI(JT))
                For J = 1 To 3 : Input(F, chicaocsR(JT, J)) : Next J
            Next JT
        End If

78:     If JC0 > 0 Then : JSTR = LineInput(F) : JSTR = LineInput(F) : JSTR = LineInput(F) : JSTR = LineInput(F)
            For JT = 1 To JC0 : Input(F, I)
                For J = 1 To 2 : Input(F, yylpmcsI(JT, J)) : Next
            Next JT
        End If
79:     JSTR = LineInput(F) : JSTR = LineInput(F) : JSTR = LineInput(F) : JSTR = LineInput(F)
        JMTZS = str_int(JSTR, "：", "")
        If JMTZS > 0 Then
            ReDim JMTWZ(JMTZS)
            ReDim JMTFX(JMTZS)
            JSTR = LineInput(F) : JSTR = LineInput(F)
            For JT = 1 To JMTZS
                Input(F, I)
                Input(F, JMTWZ(JT))
                Input(F, JMTFX(JT))
            Next JT
        End If

80:     JSTR = LineInput(F) : JSTR = LineInput(F) : LDSHU = str_int(JSTR, "：", "")
        If LDSHU > 0 Then
            ReDim LDDYH(LDSHU)
            JSTR = LineInput(F) : JSTR = LineInput(F)
            For JT = 1 To LDSHU : Input(F, LDDYH(JT)) : Next JT
        End If

81:     Do While InStr(JSTR, "桥面平曲线导线点数") = 0
            JSTR = LineInput(F)
        Loop
        LXJH.jdzs = str_int(JSTR, "：", "") : JSTR = LineInput(F)
        ' A plane-curve point count outside 2..99 is sent to the error report even under the L0
        ' handler.
        JSTR = LineInput(F) : If LXJH.jdzs < 2 Or LXJH.jdzs > 99 Then GoTo L2
        RedimPingQuXiax()
        ' Each point row stores x, y, R, A1 and A2 at index JT after a discarded sequence number.
        For JT = 1 To LXJH.jdzs : Input(F, I) : Input(F, LXJH.x(JT))
            Input(F, LXJH.y(JT)) : Input(F, LXJH.R(JT))
            Input(F, LXJH.A1(JT)) : Input(F, LXJH.A2(JT))
        Next JT
        JSTR = LineInput(F) : JSTR = LineInput(F) : Input(F, DAOJIAOCC)
        ' Values above 1 are replaced by 0.1; for example 5 becomes 0.1, while 0.8 is kept.
        If DAOJIAOCC > 1 Then DAOJIAOCC = 0.1
' Both normal completion and optional-section errors arrive here. FJED is the remaining element
' count; for example, JE0=500, JSCB=20 and JED=300 give 180.
L0:     JAUTO = 1 : FJED = JE0 - JSCB - JED
        JFDJ_OpenSees = 3 : JSFANGAN = 0 : LISANFA = 1 : ZIZHONG = 1   '为了防止转换以前的文件
        ShiYan = 0 : ZhenXingNumber = 30 : SHITIDYCC = 2 : SHITIDYCD = 4
        Exit Sub
' The error path reads up to two lines past the failure to show in the message, guarding each read
' with EOF. It closes the file and returns without applying the L0 defaults.
L2:     DESCRIB = "" : JSTR = ""
        If Not EOF(F) Then DESCRIB = LineInput(F)
        If Not EOF(F) Then JSTR = LineInput(F)
        MsgBox("读文件时出错,请查本文件" & DESCRIB & "和" & JSTR & "行的前一行数据！", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "桥梁荷载试验分析系统——BLT")
        FileClose(F)
        If SHITIDYCC < 0.005 Then SHITIDYCC = 1
    End Sub
End Module
