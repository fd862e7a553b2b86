' Parses one structural-model input text file, opened under a VB file number, into the module's
' shared global arrays and counters. The file is read strictly from top to bottom. For each
' section it skips lines until a known heading substring appears, takes a count from that heading
' line, then reads that many records, either with free-format Input or by slicing fixed columns
' with Mid. Several load tables collect into large local staging arrays under running totals and
' are copied into exactly sized globals near the end, so later sections can append to totals that
' earlier sections started. Any run-time error, including reaching end of file before a heading is
' found, jumps to one handler that reports the next line and closes the file.
Partial Module READWRITE
    ''' <summary>
    ''' Reads everything from the current position of file F, which must already be open for input.
    ''' On success it returns True and leaves F open. On any failure it closes F and returns False.
    ''' Sections must appear in the order coded here, because each heading search starts from
    ''' wherever the previous section stopped.
    ''' </summary>
    Function READGQJS10FILE(ByRef F As Integer) As Boolean
        Dim NN As Integer
        Dim XXX As Single
        Dim i As Integer, I0 As Integer, j As Integer

        Dim STR As String
        Dim LLN(20) As Integer
        Dim JT() As Single
        ReDim JT(20)
        Dim TTM2 As Integer,
        GZHTL(,) As Single,
        JSTTL(,) As Single
        Dim GDHTL(,) As Single
        Dim YBDA1(,) As Single
        Dim GJT(,) As Single
        Dim GJI() As Integer
        Dim SSTT(,) As Single
        Dim Ret As Boolean
        ' Every While loop that hunts for a heading ends only by finding it. A missing heading
        ' therefore runs LineInput past end of file, raises an error and lands in ReadError
        ' instead of looping forever.
        On Error GoTo ReadError
        ' Ret is never set to True. The success path returns True directly, so the handler always
        ' returns False.
        Ret = False
        ' These group counts are zeroed because they are written into the last stage row of JTPQ
        ' even when their group sections are absent from the file.
        JYDS = 0
        JQPZS = 0
        JFBS = 0
        JSZS = 0
        ' STR is seeded with a value that cannot contain the heading, so the loop body runs at
        ' least once.
        STR = " "
        ' The header keys may come in any order. Each line is tested against every key after it is
        ' read, so a key on the heading line itself is also picked up. Lines that match no key are
        ' ignored.
        While InStr(STR, "输出项控制信息") = 0
            STR = LineInput(F)
            If InStr(STR, "起始阶段") > 0 Then JBGN = str_int(STR, " ", "：")
            If InStr(STR, "终止阶段") > 0 Then JEND = str_int(STR, " ", "：")
            If InStr(STR, "结构形式") > 0 Then JGXS = str_int(STR, " ", "：")
            If InStr(STR, "施工方法") > 0 Then JXGF = str_int(STR, " ", "：")
            If InStr(STR, "计算内容") > 0 Then JSYF = str_int(STR, " ", "：")
            If InStr(STR, "徐变系数") > 0 Then JOUT(12) = str_int(STR, " ", "：")
            If InStr(STR, "组合截面") > 0 Then JOUT(21) = str_int(STR, " ", "：")
            If InStr(STR, "剪应力计") > 0 Then JSQFF = str_int(STR, " ", "：")
            If InStr(STR, "作用效应") > 0 Then JPRC = str_int(STR, " ", "：")
            If InStr(STR, "安全等级") > 0 Then JGAQDJ = str_int(STR, " ", "：")
            If InStr(STR, "支座摩阻") > 0 Then ZZM = str_Dou(STR, " ", "：")
            If InStr(STR, "加载步长") > 0 Then YXXJZBC = str_Dou(STR, " ", "：")
            If InStr(STR, "起点桩号") > 0 Then YXXJZQD = str_Dou(STR, " ", "：")
            If InStr(STR, "终点桩号") > 0 Then YXXJZZD = str_Dou(STR, " ", "：")
            If InStr(STR, "自重安全") > 0 Then ZZAQXS = str_Dou(STR, " ", "：")
        End While
        ' This skips the line right after the output-control heading. The output flags then follow
        ' in a fixed order as individual values.
        STR = LineInput(F)
        For i = 1 To 11
            JOUT(i) = IREADLN(F)
        Next
        JOUT(13) = IREADLN(F)
        JOUT(17) = IREADLN(F)
        JOUT(18) = IREADLN(F)
        JOUT(19) = IREADLN(F)
        JOUT(22) = IREADLN(F)
        JOUT(23) = IREADLN(F)
        ' These four output flags are forced on rather than read. Flags 12 and 21 come from the
        ' header keys above.
        JOUT(14) = 1
        JOUT(15) = 1
        JOUT(16) = 1
        JOUT(20) = 1
        While InStr(STR, "桥面竖曲线导线点数") = 0
            STR = LineInput(F)
        End While
        ' The point count sits in fixed columns 15 to 19 of the heading line and is converted
        ' implicitly. For example, a count of 4 there sizes the three arrays to indexes 0 to 4 and
        ' then reads rows 1 to 4.
        LXJH.dxdzs = Mid(STR, 15, 5)
        ReDim LXJH.xzh(LXJH.dxdzs)
        ReDim LXJH.zgc(LXJH.dxdzs)
        ReDim LXJH.rbj(LXJH.dxdzs)
        STR = LineInput(F)
        STR = LineInput(F)
        For i = 1 To LXJH.dxdzs
            ' Each row starts with a sequence number that is read into NN and discarded. Only the
            ' values after it are kept.
            Input(F, NN)
            Input(F, LXJH.xzh(i))
            Input(F, LXJH.zgc(i))
            Input(F, LXJH.rbj(i))
        Next
        While InStr(STR, "单元控制信息") = 0
            STR = LineInput(F)
            If InStr(STR, "桥面系") > 0 Then JED = str_int(STR, "：", "")
            If InStr(STR, "斜拉桥") > 0 Then JSCB = str_int(STR, "：", "")
            If InStr(STR, "全桥") > 0 Then JE0 = str_int(STR, "：", "")
        End While
        ' JEOR gets two spare rows beyond JE0, so rows 1 to 3 (read below for column 18) exist
        ' whenever JE0 is at least 1.
        ReDim JEOR(JE0 + 2, 18)
        ' SXZ rows past JE0 are later filled for the support members, so its row bound is JE0+JED
        ' with a floor of 2000. For example, JE0=100 and JED=50 give 2000, while JE0=1500 and
        ' JED=800 give 2300.
        If JE0 + JED > 2000 Then NN = JE0 + JED Else NN = 2000
        ReDim SXZ(NN, 8)
        ReDim SBC(JED, 4)
        ReDim SSCL2(JSCB, 3)
        JL0 = 0
        While InStr(STR, "单元坐标信息") = 0
            STR = LineInput(F)
            ' Only lines whose first integer is a valid element index and that yield more than 17
            ' values are stored, which skips headings and blank lines.
            str_IntAr_x(STR, LLN, NN)
            i = LLN(1)
            If i > 0 And i <= JE0 And NN > 17 Then
                For j = 1 To 12
                    JEOR(i, j) = LLN(j + 1)
                Next
                ' LLN(13) feeds column 12 in the loop above, so columns 14 to 18 are copied at
                ' matching indexes and column 13 of JEOR stays zero.
                For j = 14 To 18
                    JEOR(i, j) = LLN(j)
                Next
                ' JL0 ends as the largest value found in the first two columns over all elements.
                If JEOR(i, 1) > JL0 Then JL0 = JEOR(i, 1)
                If JEOR(i, 2) > JL0 Then JL0 = JEOR(i, 2)
            End If
        End While
        ' These three values are provisional. They are overwritten from the fixed-column block
        ' read after the discrete-scheme heading.
        CHJXSH = JEOR(1, 18)
        CHJXSH2 = JEOR(2, 18)
        CJSKJ = JEOR(3, 18)
        While InStr(STR, "上下缘宽度信息") = 0
            STR = LineInput(F)
            str_DouAr_x(STR, JT, NN)
            i = JT(1)
            If i > 0 And i <= JE0 Then
                For j = 1 To 8
                    SXZ(i, j) = JT(j + 1)
                Next j
                ' The index is cleared after use so that a following line that does not reset
                ' JT(1) cannot write the same row again from stale values.
                JT(1) = 0
            End If
        End While
        ' This table ends at whichever of two headings comes first. If JSCB is positive, the next
        ' loop continues through the cable table until the support-member total.
        While InStr(STR, "拉索单元分级张拉") = 0 And InStr(STR, "支承杆件元总数") = 0
            STR = LineInput(F)
            str_DouAr_x(STR, JT, NN)
            i = JT(1)
            If i > 0 And i <= JED Then
                For j = 1 To 4
                    SBC(i, j) = JT(j + 1)
                Next j
                JT(1) = 0
            End If
        End While
        If JSCB > 0 Then
            While InStr(STR, "支承杆件元总数") = 0
                STR = LineInput(F)
                str_DouAr_x(STR, JT, NN)
                i = JT(1)
                If i > 0 And i <= JSCB Then
                    For j = 1 To 3
                        ' For these rows the second parsed value is skipped, and values 3 to 5
                        ' become columns 1 to 3.
                        SSCL2(i, j) = JT(j + 2)
                    Next j
                    JT(1) = 0
                End If
            End While
        End If

        ' STR still holds the heading line that ended the previous loop, so the support-member
        ' count is parsed from it. JE1 numbers the support members after all JE0 elements.
        JLB = str_int(STR, "：", "")
        ReDim JLBR(JLB, 7)
        JE1 = JE0 + JLB
        While InStr(STR, "截面几何类型总数") = 0
            STR = LineInput(F)
            str_DouAr_x(STR, JT, NN)
            i = JT(1)
            If i > 0 And i <= JLB Then
                For j = 1 To 4
                    JLBR(i, j) = JT(j + 2)
                Next j
                ' After the loop above, j has its exit value 5, so column 0 receives JT(7). Values
                ' 8 to 10 then fill columns 5 to 7.
                JLBR(i, 0) = JT(j + 2)
                For j = 5 To 7
                    JLBR(i, j) = JT(j + 3)
                Next j
                ' Each support member also gets SXZ row JE0+i. Values 11 to 14 go to columns 1, 3,
                ' 4, 2 in that order.
                SXZ(JE0 + i, 1) = JT(11)
                SXZ(JE0 + i, 3) = JT(12)
                SXZ(JE0 + i, 4) = JT(13)
                SXZ(JE0 + i, 2) = JT(14)
                JT(1) = 0
            End If
        End While
        JS0 = str_int(STR, "：", "")
        ReDim JVS(JS0)
        ' SSCB is a staging buffer of fixed width 20000. Points from every section type are
        ' appended one after another under the running total JBV0, and the total is copied into
        ' the exactly sized SSC after the loop.
        ReDim SSCB(3, 20000)
        JBV0 = 0
        While InStr(STR, "结构材料类型总数") = 0
            STR = LineInput(F)
            If InStr(STR, "变宽点数") > 0 Then
                ' The section type number is taken from the first five characters of the heading
                ' line and converted implicitly.
                i = Mid(STR, 1, 5)
                JVS(i) = str_int(STR, "：", "")
                STR = LineInput(F)
                STR = LineInput(F)
                For j = 1 To JVS(i)
                    Input(F, NN)
                    JBV0 = JBV0 + 1
                    ' NN held the discarded row number and is reused here as the loop counter over
                    ' the three values of each point.
                    For NN = 1 To 3
                        Input(F, SSCB(NN, JBV0))
                    Next
                Next j
            End If
        End While
        ReDim SSC(3, JBV0)
        For j = 1 To JBV0
            For NN = 1 To 3
                SSC(NN, j) = SSCB(NN, j)
            Next
        Next
        JM0 = str_int(STR, "：", "")
        ReDim SEG(JM0, 5)
        ReDim HNTBH(JM0)
        ReDim HNTLQ(JM0)
        ReDim STCS(JM0, 5)
        STR = LineInput(F)
        STR = LineInput(F)
        ' Each material row holds a sequence number and then 12 values in a fixed order: 5 for
        ' SEG, 1 for HNTBH, 5 for STCS and 1 for HNTLQ.
        For i = 1 To JM0
            Input(F, NN)
            For j = 1 To 5
                Input(F, SEG(i, j))
            Next
            Input(F, HNTBH(i))
            For j = 1 To 4
                Input(F, STCS(i, j))
            Next
            Input(F, STCS(i, 5))
            Input(F, HNTLQ(i))
        Next
        ' Only creep option 4 carries per-material tables. Each table has STCS(i,1) rows, stored
        ' zero-based from index 0, so at most 31 rows fit. Three lines precede each table.
        If JOUT(12) = 4 Then
            ReDim GDHNTTM(JM0, 30)
            ReDim GDHNTSS(JM0, 2, 30)
            STR = LineInput(F)
            For i = 1 To JM0
                STR = LineInput(F)
                STR = LineInput(F)
                STR = LineInput(F)
                TTM2 = STCS(i, 1)
                For j = 1 To TTM2
                    Input(F, NN)
                    Input(F, GDHNTTM(i, j - 1))
                    Input(F, GDHNTSS(i, 0, j - 1))
                    Input(F, GDHNTSS(i, 1, j - 1))
                    Input(F, GDHNTSS(i, 2, j - 1))
                Next
            Next
        End If
        While InStr(STR, "钢筋总数") = 0
            STR = LineInput(F)
        End While
        JC0 = str_int(STR, "：", "")
        ReDim yylpmcsR(JC0, 2)
        ReDim JTCN(JC0, 8)
        ReDim JNC0(JC0)
        ReDim yylSTR(JC0)
        ' GJT and GJI stage rebar points under the running total JSIP across all rebar groups.
        ' Their 20000-row bound limits the total number of points.
        ReDim GJT(20000, 4)
        ReDim GJI(20000)
        JSIP = 0
        If JC0 > 0 Then
            STR = LineInput(F)
            STR = LineInput(F)
            For i = 1 To JC0
                STR = LineInput(F)
                ' The rebar table is fixed-width, so each field is cut by column position and
                ' converted implicitly into JTCN. The column order in the file does not follow the
                ' JTCN index order.
                JTCN(i, 2) = Mid(STR, 6, 6)
                JTCN(i, 4) = Mid(STR, 12, 10)
                JTCN(i, 0) = Mid(STR, 22, 10)
                JTCN(i, 7) = Mid(STR, 32, 6)
                JTCN(i, 1) = Mid(STR, 38, 6)
                JTCN(i, 8) = Mid(STR, 44, 6)
                JTCN(i, 5) = Mid(STR, 50, 6)
                JTCN(i, 3) = Mid(STR, 56, 10)

                yylpmcsR(i, 0) = Mid(STR, 66, 12)
                yylpmcsR(i, 1) = Mid(STR, 78, 12)
                yylpmcsR(i, 2) = Mid(STR, 90, 12)

                NN = Len(STR)
                ' Everything from column 107 to the end of the line is the rebar's name. A blank
                ' name becomes "N" followed by the index, for example "N3" for the third rebar.
                STR = Mid(STR, 107, NN)
                yylSTR(i) = Trim(STR)
                If Len(yylSTR(i)) < 1 Then yylSTR(i) = "N" & i

            Next

            While InStr(STR, "钢筋力学类型总数") = 0
                STR = LineInput(F)
                If InStr(STR, "组钢筋导线点数") > 0 Then
                    ' The rebar group number comes from the first five characters of the group
                    ' heading. Its point count comes from the same line.
                    i = Mid(STR, 1, 5)
                    JNC0(i) = str_int(STR, "：", "")
                    STR = LineInput(F)
                    For j = 1 To JNC0(i)
                        Input(F, NN)
                        JSIP = JSIP + 1
                        For NN = 1 To 4
                            Input(F, GJT(JSIP, NN))
                        Next
                        Input(F, GJI(JSIP))
                    Next
                End If
            End While
        End If
        ' The trimmed copies are sized by the total point count. When there are no rebars, JSIP
        ' stays 0, so both arrays end up holding only index 0.
        ReDim SCIP(JSIP, 4)
        ReDim JYYL(JSIP)
        For j = 1 To JSIP
            For NN = 1 To 4
                SCIP(j, NN) = GJT(j, NN)
            Next
            JYYL(j) = GJI(j)
        Next
        ' When rebars were read, STR already holds this heading and the loop body does not run.
        While InStr(STR, "钢筋力学类型总数") = 0
            STR = LineInput(F)
        End While
        JGSY = str_int(STR, "：", "")
        ReDim PCMType(JGSY)
        ReDim SCAA(JGSY, 12)
        If JGSY > 0 Then
            STR = LineInput(F)
            STR = LineInput(F)
            For i = 1 To JGSY
                Input(F, NN)
                For j = 1 To 12
                    Input(F, SCAA(i, j))
                Next j
                Input(F, PCMType(i))
            Next
        End If
        While InStr(STR, "受力阶段总数") = 0
            STR = LineInput(F)
        End While
        JST0 = str_int(STR, "：", "")
        ReDim JTPSTR(JST0)
        ReDim JTPQ(JST0, 4)
        ReDim ShuChuKZ(JST0)
        ReDim JTST1(JST0)
        ' SLT exists only when JXGF is 0, and in that case the stage rows carry an extra
        ' 10-character column.
        If JXGF = 0 Then ReDim SLT(JST0)
        STR = LineInput(F)
        STR = LineInput(F)
        For i = 1 To JST0 - 1
            STR = LineInput(F)
            NN = Len(STR)
            ' Stage rows 1 to JST0-1 are fixed-width. With JXGF=0 the layout is name at column 6,
            ' SLT at 15, output control at 25 and text from 34. Otherwise output control is at 15
            ' and text starts at 24.
            JTST1(i) = Mid(STR, 6, 9)
            If JXGF = 0 Then
                SLT(i) = Mid(STR, 15, 10)
                ShuChuKZ(i) = Mid(STR, 25, 9)
                JTPSTR(i) = Trim(Mid(STR, 34, NN))
            Else
                ShuChuKZ(i) = Mid(STR, 15, 9)
                JTPSTR(i) = Trim(Mid(STR, 24, NN))
            End If
        Next
        ' The last stage has no row of its own. After skipping one line, only its first field is
        ' read, as free-format input.
        STR = LineInput(F)
        Input(F, JTST1(JST0))

        ' These staging arrays have fixed capacities. Their counters are not reset by the
        ' load-group section below, so stage loads occupy the first rows and group loads are
        ' appended after them.
        ReDim GZHTL(20000, 5)
        ReDim GDHTL(1000, 2)
        ReDim YBDA1(2000, 5)
        ReDim JSTTL(1000, 4)
        JSZ1 = 0
        JBD1 = 0
        JRY1 = 0
        JQQ1 = 0
        While InStr(STR, "移动挂篮总数") = 0
            STR = LineInput(F)
            If InStr(STR, "集中力荷载总数") > 0 Then
                ' The stage number in the first five characters selects the JTPQ row. Columns 1 to
                ' 4 hold that stage's counts of the four load kinds.
                i = Mid(STR, 1, 5)
                JTPQ(i, 1) = str_int(STR, "：", "")
                STR = LineInput(F)
                STR = LineInput(F)
                For j = 1 To JTPQ(i, 1)
                    JSZ1 = JSZ1 + 1
                    Input(F, NN)
                    For NN = 1 To 5
                        Input(F, GZHTL(JSZ1, NN))
                    Next
                Next
            End If
            If InStr(STR, "桥面分布荷载总数") > 0 Then
                i = Mid(STR, 1, 5)
                JTPQ(i, 2) = str_int(STR, "：", "")
                STR = LineInput(F)
                STR = LineInput(F)
                For j = 1 To JTPQ(i, 2)
                    JBD1 = JBD1 + 1
                    Input(F, NN)
                    For NN = 1 To 2
                        Input(F, GDHTL(JBD1, NN))
                    Next
                Next
            End If
            If InStr(STR, "任意分布荷载总数") > 0 Then
                i = Mid(STR, 1, 5)
                JTPQ(i, 3) = str_int(STR, "：", "")
                STR = LineInput(F)
                STR = LineInput(F)
                For j = 1 To JTPQ(i, 3)
                    JRY1 = JRY1 + 1
                    Input(F, NN)
                    For NN = 1 To 5
                        Input(F, YBDA1(JRY1, NN))
                    Next
                Next
            End If
            If InStr(STR, "支座沉降荷载总数") > 0 Then
                i = Mid(STR, 1, 5)
                JTPQ(i, 4) = str_int(STR, "：", "")
                STR = LineInput(F)
                STR = LineInput(F)
                For j = 1 To JTPQ(i, 4)
                    JQQ1 = JQQ1 + 1
                    Input(F, NN)
                    For NN = 1 To 4
                        Input(F, JSTTL(JQQ1, NN))
                    Next
                Next
            End If
        End While
        YdglZS = str_int(STR, "：", "")
        If YdglZS > 0 Then
            ReDim YdglXXI(YdglZS, 3)
            ReDim YdglXXD(YdglZS, 5)
            STR = LineInput(F)
            STR = LineInput(F)
            ' i0 collects the largest per-hanger row count and sizes the second dimension of the
            ' nested hanger tables.
            i0 = 0
            For i = 1 To YdglZS
                Input(F, NN)
                For j = 1 To 5
                    Input(F, YdglXXD(i, j))
                Next
                For j = 1 To 3
                    Input(F, YdglXXI(i, j))
                Next
                If i0 < YdglXXI(i, 1) Then i0 = YdglXXI(i, 1)
            Next
            ReDim YdglXXI2(YdglZS, i0)
            ReDim YdglXXD2(YdglZS, i0)
            ReDim YdglXXI3(YdglZS, i0, 4)
            ReDim YdglXXD3(YdglZS, i0, 4)
            ' Each hanger's sub-table follows four skipped lines. Each row holds an integer and a
            ' double, then four integer/double pairs read alternately.
            For i = 1 To YdglZS
                STR = LineInput(F)
                STR = LineInput(F)
                STR = LineInput(F)
                STR = LineInput(F)
                For j = 1 To YdglXXI(i, 1)
                    Input(F, NN)
                    Input(F, YdglXXI2(i, j))
                    Input(F, YdglXXD2(i, j))
                    For NN = 1 To 4
                        Input(F, YdglXXI3(i, j, NN))
                        Input(F, YdglXXD3(i, j, NN))
                    Next
                Next
            Next
        End If
        ' SSTT and JEBEB also have fixed capacities. The loop below runs until a line containing
        ' the vehicle-load word, handling whichever group sections appear on the way.
        ReDim SSTT(1000, 2)
        ReDim JEBEB(100, 3)
        While InStr(STR, "汽车") = 0
            STR = LineInput(F)
            If InStr(STR, "集中荷载组数") > 0 Then
                JSZS = str_int(STR, "：", "")
                ReDim JNR(JSZS)
                For i = 1 To JSZS
                    STR = LineInput(F)
                    STR = LineInput(F)
                    JNR(i) = str_int(STR, "：", "")
                    If JNR(i) > 0 Then
                        STR = LineInput(F)
                        STR = LineInput(F)
                        For j = 1 To JNR(i)
                            ' Group loads continue the counters left by the stage loads. For
                            ' example, 12 stage point loads followed by a group of 3 fill rows 13
                            ' to 15.
                            JSZ1 = JSZ1 + 1
                            Input(F, NN)
                            For NN = 1 To 5
                                Input(F, GZHTL(JSZ1, NN))
                            Next
                        Next
                    End If
                Next
            End If
            If InStr(STR, "分布荷载组数") > 0 Then
                JFBS = str_int(STR, "：", "")
                ReDim JNQ(JFBS, 2)
                ' Each distributed-load group carries two sub-lists, deck loads and arbitrary
                ' loads, and each sub-list has its own count line two lines down.
                For i = 1 To JFBS
                    STR = LineInput(F)
                    STR = LineInput(F)
                    JNQ(i, 1) = str_int(STR, "：", "")
                    If JNQ(i, 1) > 0 Then
                        STR = LineInput(F)
                        STR = LineInput(F)
                        For j = 1 To JNQ(i, 1)
                            JBD1 = JBD1 + 1
                            Input(F, NN)
                            For NN = 1 To 2
                                Input(F, GDHTL(JBD1, NN))
                            Next
                        Next
                    End If
                    STR = LineInput(F)
                    STR = LineInput(F)
                    JNQ(i, 2) = str_int(STR, "：", "")
                    If JNQ(i, 2) > 0 Then
                        STR = LineInput(F)
                        STR = LineInput(F)
                        For j = 1 To JNQ(i, 2)
                            JRY1 = JRY1 + 1
                            Input(F, NN)
                            For NN = 1 To 5
                                Input(F, YBDA1(JRY1, NN))
                            Next
                        Next
                    End If
                Next
            End If
            If InStr(STR, "支座沉降组数") > 0 Then
                JQPZS = str_int(STR, "：", "")
                ReDim JQPS(JQPZS)
                If JQPZS > 0 Then
                    For i = 1 To JQPZS
                        STR = LineInput(F)
                        STR = LineInput(F)
                        JQPS(i) = str_int(STR, "：", "")
                        If JQPS(i) > 0 Then
                            STR = LineInput(F)
                            STR = LineInput(F)
                            For j = 1 To JQPS(i)
                                JQQ1 = JQQ1 + 1
                                Input(F, NN)
                                For NN = 1 To 4
                                    Input(F, JSTTL(JQQ1, NN))
                                Next
                            Next
                        End If
                    Next
                End If
            End If
            If InStr(STR, "温度变化组数") > 0 Then
                JYDS = str_int(STR, "：", "")
                ReDim JNT(JYDS)
                ' JNNT offsets each temperature group into JEBEB, and JNTV counts value pairs
                ' across all groups. For example, if group 1 has 2 items (rows 1 to 2), group 2
                ' starts writing at row 3.
                JNNT = 0 : JNTV = 0
                If JYDS > 0 Then
                    For i = 1 To JYDS
                        STR = LineInput(F)
                        STR = LineInput(F)
                        JNT(i) = str_int(STR, "：", "")
                        STR = LineInput(F)
                        STR = LineInput(F)
                        For TTM2 = 1 To JNT(i)
                            Input(F, NN)
                            For NN = 1 To 2
                                Input(F, JEBEB(JNNT + TTM2, NN))
                            Next
                        Next
                        For TTM2 = 1 To JNT(i)
                            STR = LineInput(F)
                            STR = LineInput(F)
                            ' Each temperature item from the list just read then gets its own
                            ' count line, stored in column 3, followed by that many value pairs
                            ' appended to SSTT.
                            JEBEB(JNNT + TTM2, 3) = str_int(STR, "：", "")
                            If JEBEB(JNNT + TTM2, 3) > 0 Then
                                STR = LineInput(F)
                                STR = LineInput(F)
                                For j = 1 To JEBEB(JNNT + TTM2, 3)
                                    ' The leading sequence number is discarded into a Single here.
                                    Input(F, XXX)
                                    JNTV = JNTV + 1
                                    For NN = 1 To 2
                                        Input(F, SSTT(JNTV, NN))
                                    Next
                                Next
                            End If
                        Next
                        JNNT = JNNT + JNT(i)
                    Next
                End If
            End If
        End While
        ' The final arrays are sized by the accumulated totals and filled from the staging arrays
        ' below. With a zero total, each ends up holding only index 0.
        ReDim STP1(JSZ1, 5)
        ReDim SEX1(JBD1, 2)
        ReDim SRYFP1(JRY1, 5)
        ReDim SLF1(JQQ1, 4)
        ReDim JEBE(JNNT, 3)
        ReDim sttb(JNTV, 2)
        ' The row for the last stage is overwritten with the group counts, replacing any per-stage
        ' counts that were read into it.
        JTPQ(JST0, 1) = JSZS
        JTPQ(JST0, 2) = JFBS
        JTPQ(JST0, 3) = JQPZS
        JTPQ(JST0, 4) = JYDS
        For i = 1 To JSZ1
            For NN = 1 To 5
                STP1(i, NN) = GZHTL(i, NN)
            Next
        Next
        For i = 1 To JBD1
            For NN = 1 To 2
                SEX1(i, NN) = GDHTL(i, NN)
            Next
        Next
        For i = 1 To JRY1
            For NN = 1 To 5
                SRYFP1(i, NN) = YBDA1(i, NN)
            Next
        Next
        For i = 1 To JQQ1
            For NN = 1 To 4
                SLF1(i, NN) = JSTTL(i, NN)
            Next
        Next
        For i = 1 To JNNT
            For NN = 1 To 3
                JEBE(i, NN) = JEBEB(i, NN)
            Next
        Next
        For i = 1 To JNTV
            For NN = 1 To 2
                sttb(i, NN) = SSTT(i, NN)
            Next
        Next
        ' The five vehicle-load parameters are read free-format right after the line that ended
        ' the group loop.
        Input(F, JPQ(1))
        Input(F, JPQ(2))
        Input(F, JPQ(3))
        Input(F, JPQ(4))
        Input(F, JPQ(5))

        If JPQ(1) = 30 Then   '若采用简化的公路-Ⅱ 车道荷载纵向布置
            ReDim SDPQ(13)
            While InStr(STR, "任意车列纵向尺寸及轴重") = 0
                STR = LineInput(F)
            End While
            STR = LineInput(F)
            STR = LineInput(F)
            For i = 1 To 13
                Input(F, SDPQ(i))
            Next i
        End If
        If JPQ(3) > 0 Then
            While InStr(STR, "特征轴数") = 0
                STR = LineInput(F)
            End While
            ' JPQ(3) is only a switch on entry. It is replaced by the axle count from the heading,
            ' which then sizes SPXS.
            JPQ(3) = str_int(STR, "：", "")
            ReDim SPXS(2, JPQ(3))
            STR = LineInput(F)
            STR = LineInput(F)
            For i = 1 To JPQ(3)
                Input(F, NN)
                For j = 1 To 2
                    Input(F, SPXS(j, i))
                Next
            Next
        End If
        While InStr(STR, "活载横向分配系数沿跨径变化点数") = 0
            STR = LineInput(F)
        End While
        JVET = str_int(STR, "：", "")
        If JVET > 0 Then
            ReDim SETA1(JVET, 6)
            ReDim SXET1(JVET)
            STR = LineInput(F)
            STR = LineInput(F)
            For i = 1 To JVET
                Input(F, NN)
                For j = 1 To 6
                    Input(F, SETA1(i, j))
                Next j
            Next
        End If
        While InStr(STR, "计算活载位移点数") = 0
            STR = LineInput(F)
        End While
        JLD0 = str_int(STR, "：", "")
        If JLD0 > 0 Then
            ReDim JNDL0(JLD0)
            STR = LineInput(F)
            STR = LineInput(F)
            ' These rows carry no sequence number. Each value read is stored directly.
            For i = 1 To JLD0
                Input(F, JNDL0(i))
            Next
        End If
        ' The count for the next table sits on the second line after the previous data.
        STR = LineInput(F)
        STR = LineInput(F)
        JCO0 = str_int(STR, "：", "")
        If JCO0 > 0 Then
            ReDim JNCO(JCO0, 17)
            STR = LineInput(F)
            STR = LineInput(F)
            For i = 1 To JCO0
                Input(F, NN)
                For j = 1 To 17
                    Input(F, JNCO(i, j))
                Next
            Next
        End If
        While InStr(STR, "离散方案") = 0
            STR = LineInput(F)
        End While
        ' From here each value is taken from the right-hand end of consecutive lines by a fixed
        ' width. Extra or missing lines therefore shift every later value, and a line shorter than
        ' the width raises an error. For example, a line ending in " 1" gives LISANFA the
        ' two-character text " 1".
        NN = Len(STR)
        LISANFA = Mid(STR, NN - 1, 2)
        STR = LineInput(F)
        NN = Len(STR)
        SHITIDYCC = Mid(STR, NN - 7, 8)
        STR = LineInput(F)
        NN = Len(STR)
        SHITIDYCD = Mid(STR, NN - 7, 8)
        STR = LineInput(F)
        NN = Len(STR)
        JMWGLX = Mid(STR, NN - 1, 2)
        STR = LineInput(F)
        STR = LineInput(F)
        NN = Len(STR)
        JSFANGAN = Mid(STR, NN - 1, 2)
        STR = LineInput(F)
        NN = Len(STR)
        SolidGJ = Mid(STR, NN - 1, 2)
        STR = LineInput(F)
        NN = Len(STR)
        ZhenXingNumber = Mid(STR, NN - 4, 5)
        STR = LineInput(F)
        NN = Len(STR)
        CHJXSH = Mid(STR, NN - 11, 12)
        STR = LineInput(F)
        NN = Len(STR)
        CHJXSH2 = Mid(STR, NN - 11, 12)
        STR = LineInput(F)
        NN = Len(STR)
        CJSKJ = Mid(STR, NN - 11, 12)
        STR = LineInput(F)
        STR = LineInput(F)
        NN = Len(STR)
        DAOJIAOCC = Mid(STR, NN - 4, 5)
        STR = LineInput(F)
        NN = Len(STR)
        QMXHXFDSHU = Mid(STR, NN - 4, 5)
        STR = LineInput(F)
        NN = Len(STR)
        QMXHXFDJU = Mid(STR, NN - 7, 8)
        STR = LineInput(F)
        NN = Len(STR)
        ZLLDXJJD = Mid(STR, NN - 7, 8)

        While InStr(STR, "桥面平曲线导线点数") = 0
            STR = LineInput(F)
        End While
        LXJH.jdzs = str_int(STR, "：", "")
        STR = LineInput(F)
        STR = LineInput(F)
        ' A plane-curve point count outside 2 to 99 is treated as a read error, so the function
        ' returns False.
        If LXJH.jdzs < 2 Or LXJH.jdzs > 99 Then GoTo ReadError
        ' This call is made only after the count has been checked, and before the point arrays are
        ' filled.
        Call RedimPingQuXiax()

        For i = 1 To LXJH.jdzs
            Input(F, NN)
            Input(F, LXJH.x(i))
            Input(F, LXJH.y(i))
            Input(F, LXJH.R(i))
            Input(F, LXJH.A1(i))
            Input(F, LXJH.A2(i))
        Next
        ReDim QMXHLJM(JED, 1)
        While InStr(STR, "序号 i端系梁") = 0
            STR = LineInput(F)
        End While
        For j = 1 To JED
            Input(F, NN)
            Input(F, QMXHLJM(j, 0))
            Input(F, QMXHLJM(j, 1))
        Next
        ' The count of elements that are neither deck nor cable elements is derived, not read. For
        ' example, JE0=120, JSCB=20 and JED=80 give 20.
        FJED = JE0 - JSCB - JED
        If FJED > 0 Then
            ReDim FQMXDYXXI(FJED, 2)
            ReDim FQMXDYXXD(FJED, 2)
            While InStr(STR, "横向段数") = 0
                STR = LineInput(F)
            End While
            For j = 1 To FJED
                Input(F, NN)
                Input(F, FQMXDYXXI(j, 1))   '单元横向分段数
                Input(F, FQMXDYXXI(j, 2))
                Input(F, FQMXDYXXD(j, 1))   '单元横向分段比例
                Input(F, FQMXDYXXD(j, 2))
            Next
        End If

        If JSCB > 0 Then
            'JSCB 按照斜拉桥计算，
            ReDim LSDYXXI(JSCB)
            ReDim LSDYXXD(JSCB, 4)
            While InStr(STR, "索距") = 0
                STR = LineInput(F)
            End While
            For i = 1 To JSCB
                Input(F, NN)
                Input(F, LSDYXXI(i))
                For NN = 1 To 4
                    Input(F, LSDYXXD(i, NN))
                Next
            Next
        End If

        While InStr(STR, "空间支撑杆件总数") = 0
            STR = LineInput(F)
        End While
        NN = Len(STR)
        ' The count is the last five characters of the heading line. The next line is always
        ' skipped.
        ZCHGJYZS = Mid(STR, NN - 4, 5)
        STR = LineInput(F)
        If ZCHGJYZS > 0 Then
            ReDim ZCHGJYXXI(ZCHGJYZS, 1)
            ReDim ZCHGJYXXD(ZCHGJYZS, 6)
            STR = LineInput(F)
            ' When the line after that already shows the beam-material heading, the member table
            ' is treated as absent and the count is set to 0.
            If InStr(STR, "系梁材料号") > 0 Then
                ZCHGJYZS = 0
            Else
                For i = 1 To ZCHGJYZS
                    Input(F, NN)
                    Input(F, ZCHGJYXXI(i, 1))
                    ' A type code outside 1 to 3 stops the table at that row. Earlier rows stay
                    ' filled and the count keeps the value read from the heading.
                    If ZCHGJYXXI(i, 1) < 1 Or ZCHGJYXXI(i, 1) > 3 Then
                        GoTo 100
                    End If
                    For NN = 1 To 6
                        Input(F, ZCHGJYXXD(i, NN))
                    Next
                Next
            End If
100:
        End If
        If LISANFA = 0 Then
            STR = LineInput(F)
            STR = LineInput(F)
            STR = LineInput(F)
            STR = LineInput(F)
            NN = Len(STR)
            KJLGJM = Mid(STR, NN - 4, 5)
            STR = LineInput(F)
            STR = LineInput(F)
            ReDim KJLGXXSTR(KJLGJM)
            ReDim KJLGXXI(KJLGJM, 2)
            ' KJLGXXD is sized for at least JED+FJED rows, even when fewer members are listed.
            ReDim KJLGXXD(Math.Max(KJLGJM, JED + FJED), 11)
            For i = 1 To KJLGJM
                Input(F, NN)
                Input(F, KJLGXXI(i, 0)) '梁杆内力单元号
                Input(F, KJLGXXI(i, 1)) '方向i，1为X向；2为Y向；3为Z向
                Input(F, KJLGXXI(i, 2)) '杆件号
                For NN = 0 To 11
                    Input(F, KJLGXXD(i, NN))
                Next
                ' After the 15 numeric fields, the rest of the row is kept as that member's text.
                KJLGXXSTR(i) = LineInput(F)
            Next
            STR = LineInput(F)
            STR = LineInput(F)
            STR = LineInput(F)
        Else
            STR = LineInput(F)
        End If

        While InStr(STR, "空间计算点总数") = 0
            STR = LineInput(F)
        End While
        NN = Len(STR)
        CDZS = Mid(STR, NN - 4, 5)
        ReDim CedianXXD(CDZS, 4)
        ReDim CedianXXI(CDZS)
        ReDim CedianXXS(CDZS)
        If CDZS > 0 Then
            STR = LineInput(F)
            STR = LineInput(F)
            For i = 1 To CDZS
                STR = LineInput(F)
                ' The label is the text from two characters past the position kNstr returns. The
                ' parsed numbers 2 to 6 and 7 become the point's values and its integer code.
                NN = kNstr(STR, ",")
                CedianXXS(i) = Mid(STR, NN + 2, Len(STR) - NN)
                str_DouAr_x(STR, JT, NN)
                For j = 0 To 4
                    CedianXXD(i, j) = JT(j + 2)
                Next j
                CedianXXI(i) = JT(7)
            Next i
        End If
        While InStr(STR, "区域总数") = 0
            STR = LineInput(F)
        End While
        NN = Len(STR)
        JFQYZS = Mid(STR, NN - 4, 5)
        If JFQYZS > 0 Then
            ReDim JFQYXXD(JFQYZS, 5)
            ReDim JFQYXXS(JFQYZS)
            STR = LineInput(F)
            STR = LineInput(F)
            For i = 1 To JFQYZS
                STR = LineInput(F)
                NN = kNstr(STR, ",")
                JFQYXXS(i) = Mid(STR, NN + 2, Len(STR) - NN)
                str_DouAr_x(STR, JT, NN)
                For j = 0 To 5
                    JFQYXXD(i, j) = JT(j + 2)
                Next j
            Next i
        End If
        STR = LineInput(F)
        STR = LineInput(F)
        STR = LineInput(F)
        STR = LineInput(F)
        NN = Len(STR)
        ' The vehicle-type count is the last five characters of the fourth line after the region
        ' table.
        QCLXZS = Mid(STR, NN - 4, 5)
        If QCLXZS > 0 Then
            ReDim QCLXD(QCLXZS, 10)
            ReDim QCLXI(QCLXZS)
            STR = LineInput(F)
            STR = LineInput(F)
            For i = 1 To QCLXZS
                ' The sequence number is read into j and then overwritten by the loop that
                ' follows.
                Input(F, j)
                For j = 1 To 10
                    Input(F, QCLXD(i, j))
                Next
                Input(F, QCLXI(i))
            Next
        End If
        STR = LineInput(F)
        STR = LineInput(F)
        ' There is one possible load case per stage, each holding up to 500 point and 500 vehicle
        ' entries. Case i is stored in the last dimension.
        HZGKZS = JST0
        ReDim JZZLS(HZGKZS), QCHZS(HZGKZS)
        ReDim JZZLXXI(500, HZGKZS)
        ReDim JZZLXXD(500, 3, HZGKZS)
        ReDim QCHZXXI(500, 2, HZGKZS)
        ReDim QCHZXXD(500, 2, HZGKZS)
        ReDim HZGKXXS(HZGKZS)
        For i = 1 To HZGKZS
            Do
                STR = LineInput(F)
                ' The design-load heading ends all case reading, even if fewer than JST0 cases
                ' were found. Lines with neither word are skipped. A case starts at a line
                ' containing the case word, and the line after it is its description.
                If InStr(STR, "设计荷载信息") > 0 Then
                    Exit For
                ElseIf InStr(STR, "工况") > 0 Then
                    HZGKXXS(i) = LineInput(F)
                    While InStr(STR, "集中荷载总数") = 0
                        STR = LineInput(F)
                    End While
                    NN = Len(STR)
                    JZZLS(i) = Mid(STR, NN - 4, 5)
                    STR = LineInput(F)
                    NN = Len(STR)
                    ' The vehicle count is on the line right after the point-load count. Both are
                    ' the last five characters of their lines.
                    QCHZS(i) = Mid(STR, NN - 4, 5)
                    If JZZLS(i) > 0 Then
                        STR = LineInput(F)
                        STR = LineInput(F)
                        STR = LineInput(F)
                        STR = LineInput(F)
                        For j = 1 To JZZLS(i)
                            Input(F, NN)
                            For NN = 0 To 3
                                Input(F, JZZLXXD(j, NN, i))
                            Next
                            Input(F, JZZLXXI(j, i))
                        Next
                    End If
                    If QCHZS(i) > 0 Then
                        STR = LineInput(F)
                        STR = LineInput(F)
                        STR = LineInput(F)
                        For j = 1 To QCHZS(i)
                            Input(F, NN)
                            For NN = 1 To 2
                                Input(F, QCHZXXI(j, NN, i))
                            Next
                            For NN = 1 To 2
                                Input(F, QCHZXXD(j, NN, i))
                            Next
                        Next
                    End If
                    Exit Do
                End If
            Loop
        Next
        Return True
ReadError:
        ' The line shown to the user is the one after the point where reading failed, or the last
        ' line read when the file has ended, which helps locate the bad data.
        If Not EOF(F) Then STR = LineInput(F)
        ' The message is shown only when filename is longer than two characters. The file is
        ' closed in either case.
        If Len(filename) > 2 Then MsgBox("读文件（" & filename & "）时出错,请查文件（" & STR & "）所在行前数据！", MsgBoxStyle.Exclamation, "桥梁荷载试验分析系统——BLT")
        FileClose(F)
        Return Ret
    End Function

End Module
