' Reads a structured text file from the already-open file number F into the module's shared
' variables, one section after another in a fixed order. It first skips lines until one contains
' "JFDJ", then reads single-value header lines by cutting a fixed number of characters off each
' line's end. After that it reads tables, each announced by a count taken the same way and read
' value by value with Input. Counts read early, such as JED, FJED, JSCB, JLB, HZGKZS and LISANFA,
' decide how later sections are sized and whether they are read at all, so sections must appear in
' exactly this order. Before the spectral section, any read or conversion error returns False and
' leaves the last line read in DESCRIB. From the spectral section on, errors still close the file
' and return True.
Partial Module READWRITE

    Public Function READSBNA2010FILE(ByRef F As Integer) As Boolean
        'F. READ FILE TO ARRAY
        Dim STR As String, I As Integer, K As Integer, L As Integer, LL As Integer
        ' Scratch buffers for str_IntAr_x and str_DouAr_x, indexed 0 to 20. Slot 1 is used as the
        ' row index, and the L those calls set is used as the count of values on the line.
        Dim STRIAR(20) As Integer, STRDAR(20) As Double
        ' Local staging arrays for load points. They are filled up to a fixed capacity of 20000
        ' and later copied into SCIP and JYYL, which are sized to the exact count.
        Dim arrB(,) As Double, JYIP() As Integer
        Const DataBlockStr As String = "JFDJ"
        ' Any runtime error, including reading past end of file, jumps to label 1, so the result
        ' stays False.
        On Error GoTo 1

        ' The result becomes True only at label 200, after the whole file or its optional tail has
        ' been read.
        READSBNA2010FILE = False
        STR = LineInput(F)
        ' If the marker never appears, LineInput eventually reads past the end of the file and
        ' raises an error, which lands at label 1.
        Do While InStr(STR, DataBlockStr) = 0
            STR = LineInput(F)
        Loop
        L = Len(STR)
        ' Each flag value sits in the last two characters of its line, and Mid(STR, L - 1, 2)
        ' takes them. For a 30-character line, that is characters 29 and 30. A line shorter than 2
        ' characters gives a start below 1, so Mid raises an error. The string is converted
        ' implicitly to the target's type.
        JFDJ_OpenSees = Mid(STR, L - 1, 2) : STR = LineInput(F)
        L = Len(STR)
        JSFANGAN = Mid(STR, L - 1, 2) : STR = LineInput(F)
        L = Len(STR)
        LISANFA = Mid(STR, L - 1, 2) : STR = LineInput(F)
        L = Len(STR)
        Drawpicture.SolidGJ = Mid(STR, L - 1, 2) : STR = LineInput(F)
        L = Len(STR)
        FEIXIANXING = Mid(STR, L - 1, 2) : STR = LineInput(F)
        L = Len(STR)
        ZIZHONG = Mid(STR, L - 1, 2) : STR = LineInput(F)
        L = Len(STR)
        ShiYan = Mid(STR, L - 1, 2) : STR = LineInput(F)
        L = Len(STR)
        ' Field widths vary per line: 5 characters here, then 8, then 12. A value longer than its
        ' field would be cut on the left.
        ZhenXingNumber = Mid(STR, L - 4, 5) : STR = LineInput(F)
        L = Len(STR)
        ZZAQXS = Mid(STR, L - 7, 8) : STR = LineInput(F)
        L = Len(STR)
        SHITIDYCC = Mid(STR, L - 7, 8) : STR = LineInput(F)
        L = Len(STR)
        SHITIDYCD = Mid(STR, L - 7, 8) : STR = LineInput(F)
        L = Len(STR)
        YXXJZBC = Mid(STR, L - 11, 12) : STR = LineInput(F)
        L = Len(STR)
        YXXJZQD = Mid(STR, L - 11, 12) : STR = LineInput(F)
        L = Len(STR)
        YXXJZZD = Mid(STR, L - 11, 12) : STR = LineInput(F)
        L = Len(STR)
        ' No new line is read after CHJXSH, so the search below first tests this same line.
        CHJXSH = Mid(STR, L - 11, 12)

        '125 纵面线形
        Do While InStr(STR, "桥面竖曲线导线点数") = 0
            STR = LineInput(F)
        Loop
        ' Once the marker line is found, its last five characters give the number of points.
        L = Len(STR)
        LXJH.dxdzs = Mid(STR, L - 4, 5)
        ' Arrays run from 0 to the count. Rows 1 to dxdzs are filled, and index 0 is left
        ' untouched.
        ReDim LXJH.xzh(0 To LXJH.dxdzs)
        ReDim LXJH.zgc(0 To LXJH.dxdzs)
        ReDim LXJH.rbj(0 To LXJH.dxdzs)
        ' Two lines are skipped before the table.
        STR = LineInput(F)
        STR = LineInput(F)
        For I = 1 To LXJH.dxdzs
            ' L receives each row's leading serial number. It is discarded and never checked
            ' against I.
            Input(F, L)
            Input(F, LXJH.xzh(I))
            Input(F, LXJH.zgc(I))
            Input(F, LXJH.rbj(I))
        Next I
        STR = LineInput(F)
        STR = LineInput(F)
        L = Len(STR)
        LXJH.jdzs = Mid(STR, L - 4, 5)
        STR = LineInput(F)
        STR = LineInput(F)
        ' This call must come after LXJH.jdzs is read, because the loop below fills LXJH.x through
        ' LXJH.A2 for that many rows.
        Call RedimPingQuXiax()
        For I = 1 To LXJH.jdzs
            Input(F, L)
            Input(F, LXJH.x(I))
            Input(F, LXJH.y(I))
            Input(F, LXJH.R(I))
            Input(F, LXJH.A1(I))
            Input(F, LXJH.A2(I))
        Next I
        STR = LineInput(F)
        STR = LineInput(F)
        L = Len(STR)
        ' These eight header values use 15-character fields at line end.
        LXJH.qmxqmjk = Mid(STR, L - 14, 15)
        STR = LineInput(F)
        L = Len(STR)
        LXJH.qmxhp = Mid(STR, L - 14, 15)
        STR = LineInput(F)
        L = Len(STR)
        LXJH.qmxfsch = Mid(STR, L - 14, 15)
        STR = LineInput(F)
        L = Len(STR)
        LXJH.qmxfschrz = Mid(STR, L - 14, 15)
        STR = LineInput(F)
        L = Len(STR)
        LXJH.qmxlqch = Mid(STR, L - 14, 15)
        STR = LineInput(F)
        L = Len(STR)
        LXJH.qmxlqchrz = Mid(STR, L - 14, 15)
        STR = LineInput(F)
        L = Len(STR)
        LXJH.qmxhulank = Mid(STR, L - 14, 15)
        STR = LineInput(F)
        L = Len(STR)
        LXJH.qmxhulanz = Mid(STR, L - 14, 15)
        STR = LineInput(F)
        STR = LineInput(F)
        L = Len(STR)
        LXJH.qmxdxhp = Mid(STR, L - 4, 5)
        STR = LineInput(F)
        L = Len(STR)
        QMXHXFDSHU = Mid(STR, L - 4, 5)
        STR = LineInput(F)
        L = Len(STR)
        QMXHXFDJU = Mid(STR, L - 7, 8)
        STR = LineInput(F)
        L = Len(STR)
        QMXHXFDJG = Mid(STR, L - 7, 8)
        STR = LineInput(F)
        L = Len(STR)
        ZLLDXJJD = Mid(STR, L - 7, 8)
        STR = LineInput(F)
        L = Len(STR)
        LXJH.qmxqdpy = Mid(STR, L - 7, 8)
        STR = LineInput(F)
        L = Len(STR)
        LXJH.qmxzdpy = Mid(STR, L - 7, 8)

        '145 横断面
        STR = LineInput(F)
        ' Four lines are consumed, and the fourth stays in STR to supply JED.
        STR = LineInput(F)
        STR = LineInput(F)
        STR = LineInput(F)

        L = Len(STR)
        JED = Mid(STR, L - 4, 5) : STR = LineInput(F)
        L = Len(STR)
        FJED = Mid(STR, L - 4, 5) : STR = LineInput(F)
        L = Len(STR)
        JSCB = Mid(STR, L - 4, 5) : STR = LineInput(F)
        L = Len(STR)
        JLB = Mid(STR, L - 4, 5)
        ' JE0 counts all section rows and JE1 adds the JLB rows after them. For example, JED=10,
        ' FJED=2, JSCB=3 and JLB=4 give JE0=15 and JE1=19. The JLB loop later writes SXZ rows 16
        ' to 19 as JE0 + I.
        JE0 = JED + FJED + JSCB
        JE1 = JE0 + JLB
        ReDim JEOR(0 To JE0, 6), SXZ(0 To JE1, 8), SSCL(0 To JSCB)
        JL0 = 0 '主梁线肋加强线段编号
        ' The test checks the previously read line, so the line containing "#" is also parsed
        ' before the loop ends.
        Do While InStr(STR, "#") = 0
            STR = LineInput(F)
            Call str_IntAr_x(STR, STRIAR, L)
            I = STRIAR(1)
            ' A row is stored only if its index is between 1 and JE0 and the line has more than 6
            ' values. Other lines are ignored, and a repeated index overwrites the earlier row.
            If I > 0 And I <= JE0 And L > 6 Then
                For K = 1 To 6
                    JEOR(I, K) = STRIAR(K + 1)
                Next K
                ' JL0 ends up as the largest value seen in columns 1 and 2 of JEOR.
                If JEOR(I, 1) > JL0 Then JL0 = JEOR(I, 1)
                If JEOR(I, 2) > JL0 Then JL0 = JEOR(I, 2)
            End If
        Loop

        ' Moves past the "#" line so the next loop does not stop on it at once.
        STR = LineInput(F)
        '149 SXZ() 角点序号+3CORD+6RGB+衣服+线肋权数+11B+9=8+JLB
        Do While InStr(STR, "#") = 0
            STR = LineInput(F)
            Call str_DouAr_x(STR, STRDAR, L)
            I = STRDAR(1)
            ' Only rows 1 to JE0 are taken here. Rows above JE0 are filled by the JLB section.
            If I > 0 And I <= JE0 Then
                For K = 1 To 8
                    SXZ(I, K) = STRDAR(K + 1)
                Next K
                ' Clears the index so that, if the next parse leaves slot 1 unchanged, the same
                ' row is not written again.
                STRDAR(1) = 0
            End If
        Loop

        ' LISANFA was read as a two-character string, and this block runs only when it converts to
        ' False. The same flag guards the KJLG section further down.
        If LISANFA = False Then
            '151 箍筋层
            STR = LineInput(F) : STR = LineInput(F)
            L = Len(STR)
            QMXHLZS = Mid(STR, L - 4, 5)
            ' When the count is zero, the table header is not skipped, but the two lines after the
            ' block are still consumed.
            If QMXHLZS > 0 Then
                STR = LineInput(F) : STR = LineInput(F)
                ReDim QMXHLZH(0 To QMXHLZS), QMXHLCL(0 To QMXHLZS)
                For I = 1 To QMXHLZS
                    Input(F, L)
                    Input(F, QMXHLZH(I))
                    Input(F, QMXHLCL(I))
                Next I
            End If
            STR = LineInput(F) : STR = LineInput(F)
        End If
        '153 FQMXDYXXI(),FQMXDYXXD()
        If FJED > 0 Then
            ReDim FQMXDYXXI(FJED, 3), FQMXDYXXD(FJED, 2)
            STR = LineInput(F) : STR = LineInput(F)
            For I = 1 To FJED
                ' Each row starts with two fields that are read into L and dropped.
                Input(F, L) : Input(F, L)
                For K = 1 To 3
                    Input(F, FQMXDYXXI(I, K))
                Next K
                Input(F, FQMXDYXXD(I, 1)) : Input(F, FQMXDYXXD(I, 2))
            Next I
            STR = LineInput(F) : STR = LineInput(F)
        End If
        '155 JSCB LSDYXXI(),LSDYXXD(),SSCL()
        If JSCB > 0 Then
            ReDim LSDYXXI(JSCB, 3), LSDYXXD(JSCB, 4)
            STR = LineInput(F) : STR = LineInput(F)
            For I = 1 To JSCB
                Input(F, L) : Input(F, L)
                For K = 1 To 3
                    Input(F, LSDYXXI(I, K))
                Next K
                For K = 1 To 4
                    Input(F, LSDYXXD(I, K))
                Next K
                ' The last value on each row goes into SSCL, which was sized by JSCB back in the
                ' 145 section.
                Input(F, SSCL(I))
            Next I
        End If
        '160 JLB JLBR()
        If JLB > 0 Then
            ReDim JLBR(JLB, 5)
            '162 
            Do
                STR = LineInput(F)
                Call str_DouAr_x(STR, STRDAR, L)
                I = STRDAR(1)
                If I > 0 And I <= JLB Then
                    ' The last two parsed values go to SXZ columns 1 and 3 of row JE0 + I. With 9
                    ' values, L > 8 and JLBR takes values 3 to 7. With 8 values, JLBR takes values
                    ' 3 to 6, and values 7 and 8 are the ones just stored.
                    SXZ(JE0 + I, 1) = STRDAR(L - 1)
                    SXZ(JE0 + I, 3) = STRDAR(L)
                    If L > 8 Then
                        L = 5
                    Else
                        L = 4
                    End If
                    For K = 1 To L
                        JLBR(I, K) = STRDAR(K + 2)
                    Next K
                    STRDAR(1) = 0
                End If
                ' The loop ends only when a row numbered exactly JLB is read, so that row must be
                ' present, and it must be the last row of the section.
                If I = JLB Then Exit Do
            Loop
        End If '160 

        '200 SSC
        Do While InStr(STR, "空间支撑杆件总数") = 0
            STR = LineInput(F)
        Loop
        ' The count comes from the last five characters of the marker line.
        L = Len(STR)
        ZCHGJYZS = Mid(STR, L - 4, 5)
        STR = LineInput(F)
        ' When the count is zero, no table header is skipped and the arrays keep their earlier
        ' size.
        If ZCHGJYZS > 0 Then
            ReDim ZCHGJYXXI(ZCHGJYZS, 2), ZCHGJYXXD(ZCHGJYZS, 3)
            STR = LineInput(F)
            For I = 1 To ZCHGJYZS
                Input(F, L)
                For K = 1 To 2
                    Input(F, ZCHGJYXXI(I, K))
                Next K
                For K = 1 To 3
                    Input(F, ZCHGJYXXD(I, K))
                Next K
            Next I
        Else
            '202
        End If
        '202
        STR = LineInput(F) : STR = LineInput(F)
        STR = LineInput(F) : STR = LineInput(F)
        L = Len(STR)
        JS0 = Mid(STR, L - 4, 5)
        ReDim JVS(0 To JS0)
        ' SSCB holds at most 20000 entries across all groups. More than that raises an index
        ' error, which lands at label 1.
        ReDim SSCB(3, 20000)
        JBV0 = 0
        '210
        Do While InStr(STR, "#") = 0
            STR = LineInput(F)
            ' Only lines containing "变宽点数" start a group. Every other line is skipped until a line
            ' with "#".
            If InStr(STR, "变宽点数") > 0 Then
                ' The group number is the line's first five characters, and the point count is
                ' what str_int returns for this line with the full-width colon as its delimiter.
                I = Mid(STR, 1, 5)
                JVS(I) = str_int(STR, "：", "")

                STR = LineInput(F) : STR = LineInput(F)
                '212
                For L = 1 To JVS(I)
                    ' K receives the serial number and is then reused as the column loop variable.
                    Input(F, K)
                    JBV0 = JBV0 + 1
                    For K = 1 To 3 '******15/3 1.*****
                        Input(F, SSCB(K, JBV0))
                    Next K
                Next L
            End If
        Loop

        ' Copies the staged entries into SSC, sized exactly to the JBV0 entries read.
        ReDim SSC(3, JBV0)
        For L = 1 To JBV0
            For K = 1 To 3 '******15/3 2.*****
                SSC(K, L) = SSCB(K, L)  '4->3 -> 3->1 -> 1->3 -> 3->2 ->2->3 ->3->2
            Next K
        Next L

        If LISANFA = False Then
            '214 凯氏冷隔
            STR = LineInput(F) : STR = LineInput(F)
            L = Len(STR)
            KJLGJM = Mid(STR, L - 4, 5)
            STR = LineInput(F) : STR = LineInput(F)
            ' KJLGXXD gets at least JED + FJED rows even when KJLGJM is smaller, and columns 0 to
            ' 11 are filled per row.
            ReDim KJLGXXSTR(KJLGJM), KJLGXXI(KJLGJM, 2), KJLGXXD(Math.Max(KJLGJM, JED + FJED), 11)
            For I = 1 To KJLGJM
                Input(F, L) '14
                Input(F, KJLGXXI(I, 0))
                Input(F, KJLGXXI(I, 1))
                Input(F, KJLGXXI(I, 2))
                '14.5 816.2 792 7200 (mm) XYZ
                For K = 0 To 11
                    Input(F, KJLGXXD(I, K))
                Next K
                ' The rest of each row is kept as raw text.
                KJLGXXSTR(I) = LineInput(F)
            Next I
            STR = LineInput(F) : STR = LineInput(F) : STR = LineInput(F)
        Else
            STR = LineInput(F)
        End If
        '220
        STR = LineInput(F) 'XUYAO
        L = Len(STR) 'XUYAO
        JM0 = Mid(STR, L - 4, 5) 'XUYAO
        STR = LineInput(F) : STR = LineInput(F)
        ' SEG gets 5 columns, but only 1 to 4 are read here.
        ReDim SEG(JM0, 5)
        For I = 1 To JM0
            Input(F, L)
            For K = 1 To 4
                Input(F, SEG(I, K))
            Next K
        Next I
        '230
        STR = LineInput(F) : STR = LineInput(F)
        L = Len(STR)
        HXLCLZS = Mid(STR, L - 4, 5)
        ' With a zero count, the table and its header lines are absent from the file.
        If HXLCLZS > 0 Then
            STR = LineInput(F) : STR = LineInput(F)
            ReDim HXLCLXXD(HXLCLZS, 7)
            For I = 1 To HXLCLZS
                Input(F, L)
                For K = 1 To 7
                    Input(F, HXLCLXXD(I, K))
                Next K
            Next I
        End If '230

        STR = LineInput(F) : STR = LineInput(F)
        STR = LineInput(F) : STR = LineInput(F) '3?
        L = Len(STR)
        JC0 = Mid(STR, L - 4, 5)

        If JC0 > 0 Then
            STR = LineInput(F) : STR = LineInput(F)
            ReDim yylpmcsR(JC0, 2), JTCN(JC0, 8), JNC0(JC0)
            ' Staging arrays for load points: arrB holds columns 0 to 4 and JYIP holds one integer
            ' per point. Both are filled across all JC0 groups.
            ReDim yylSTR(JC0), arrB(20000, 4), JYIP(20000)
            For I = 1 To JC0
                Input(F, L)
                Input(F, JTCN(I, 2))
                Input(F, JTCN(I, 4))
                '10 VB paral
                If InStr(STR, "纵向组数") > 0 Then
                    Input(F, JTCN(I, 0))
                End If

                Input(F, yylpmcsR(I, 0))
                Input(F, yylpmcsR(I, 1))
                If InStr(STR, "纵向间距") > 0 Then
                    Input(F, yylpmcsR(I, 2))
                End If

                Input(F, JTCN(I, 3)) '6刺数
            Next I

            STR = LineInput(F)
            STR = LineInput(F)
            ' JSIP is a running total over all groups, so points from group 2 follow those of
            ' group 1 in arrB.
            JSIP = 0
            For I = 1 To JC0
                STR = LineInput(F) : STR = LineInput(F)
                L = Len(STR)
                ' Each group has its own point count in the last five characters of its second
                ' header line, followed by a text line kept in yylSTR.
                JNC0(I) = Mid(STR, L - 4, 5)
                yylSTR(I) = LineInput(F)
                STR = LineInput(F)
                '8
                For L = 1 To JNC0(I)
                    JSIP = JSIP + 1
                    Input(F, K)
                    For K = 1 To 4
                        Input(F, arrB(JSIP, K))
                        '9 XYZ
                    Next K
                    ' Column 0 is read after the four coordinate columns, so file order and column
                    ' order differ.
                    Input(F, arrB(JSIP, 0))
                    Input(F, JYIP(JSIP))
                    '11 STREL
                Next L
            Next I
            ' SCIP and JYYL are sized to the exact total, with row 0 unused.
            ReDim SCIP(JSIP, 4), JYYL(JSIP)
            For L = 1 To JSIP
                For K = 0 To 4
                    SCIP(L, K) = arrB(L, K)
                Next K
                JYYL(L) = JYIP(L)
            Next L
        End If

        '240'Steel Reinforcement Free
        STR = LineInput(F) : STR = LineInput(F)
        STR = LineInput(F) : STR = LineInput(F)
        '1001
        L = Len(STR)
        JGSY = Mid(STR, L - 4, 5)
        If JGSY > 0 Then
            ' SCAA gets 12 columns, but only 1 to 3 are filled from the file.
            ReDim SCAA(JGSY, 12)
            STR = LineInput(F) : STR = LineInput(F)
            For I = 1 To JGSY
                Input(F, L)
                For K = 1 To 3
                    Input(F, SCAA(I, K))
                Next K
            Next I
        End If
        '242
        STR = LineInput(F) : STR = LineInput(F)
        STR = LineInput(F) : STR = LineInput(F)
        L = Len(STR)
        QCLXZS = Mid(STR, L - 4, 5)
        If QCLXZS > 0 Then
            ReDim QCLXD(QCLXZS, 10), QCLXI(QCLXZS)
            STR = LineInput(F) : STR = LineInput(F)
            For I = 1 To QCLXZS
                Input(F, L)
                For K = 1 To 10
                    Input(F, QCLXD(I, K))
                Next K
                Input(F, QCLXI(I))
            Next I
        End If
        '250
        STR = LineInput(F) : STR = LineInput(F)
        STR = LineInput(F) : STR = LineInput(F)
        L = Len(STR)
        HZGKZS = Mid(STR, L - 4, 5)
        ReDim JZZLS(HZGKZS), QCHZS(HZGKZS)
        ' Each load case can hold at most 500 rows of either kind. A larger count raises an index
        ' error, which goes to label 1.
        ReDim JZZLXXI(500, HZGKZS), JZZLXXD(500, 3, HZGKZS)
        ReDim QCHZXXI(500, 2, HZGKZS), QCHZXXD(500, 2, HZGKZS)
        ReDim HZGKXXS(HZGKZS)
        For I = 1 To HZGKZS
            STR = LineInput(F) : STR = LineInput(F)
            ' Each case's description line is kept verbatim.
            HZGKXXS(I) = LineInput(F)

            STR = LineInput(F)
            L = Len(STR)
            JZZLS(I) = Mid(STR, L - 4, 5)
            STR = LineInput(F)
            L = Len(STR)
            QCHZS(I) = Mid(STR, L - 4, 5)

            ' The JZZLXXD table follows after four header lines, but the QCHZXXD table follows
            ' after only three.
            If JZZLS(I) > 0 Then
                STR = LineInput(F) : STR = LineInput(F)
                STR = LineInput(F) : STR = LineInput(F)
                For L = 1 To JZZLS(I)
                    Input(F, K)
                    Input(F, JZZLXXD(L, 0, I))
                    Input(F, JZZLXXD(L, 1, I))
                    Input(F, JZZLXXD(L, 2, I))
                    Input(F, JZZLXXD(L, 3, I))
                    Input(F, JZZLXXI(L, I))
                Next L
            End If

            If QCHZS(I) > 0 Then
                STR = LineInput(F) : STR = LineInput(F)
                STR = LineInput(F)
                For L = 1 To QCHZS(I)
                    Input(F, K)
                    Input(F, QCHZXXI(L, 1, I)) : Input(F, QCHZXXI(L, 2, I))
                    Input(F, QCHZXXD(L, 1, I)) : Input(F, QCHZXXD(L, 2, I))
                Next L
            End If
        Next I

        STR = LineInput(F) : STR = LineInput(F) : STR = LineInput(F)
        STR = LineInput(F) : STR = LineInput(F) : STR = LineInput(F)
        '260
        Input(F, JPQ(1)) : Input(F, JPQ(2)) : Input(F, JPQ(3))
        Input(F, JPQ(4)) : Input(F, JPQ(5))
        ' Only when JPQ(1) equals 30 does the file carry 13 extra values into SDPQ.
        If JPQ(1) = 30 Then
            ReDim SDPQ(13)
            STR = LineInput(F) : STR = LineInput(F) : STR = LineInput(F) : STR = LineInput(F)
            For I = 1 To 13
                Input(F, SDPQ(I))
            Next I
        End If
        If JPQ(3) > 0 Then
            STR = LineInput(F) : STR = LineInput(F) : STR = LineInput(F) : STR = LineInput(F)
            ' JPQ(3) is replaced by the count parsed from the header line, and that count sizes
            ' SPXS.
            JPQ(3) = str_int(STR, "：", "")
            ReDim SPXS(2, JPQ(3))
            STR = LineInput(F) : STR = LineInput(F)
            For L = 1 To JPQ(3)
                Input(F, K)
                For I = 1 To 2
                    Input(F, SPXS(I, L))
                Next I
            Next L
        End If

        STR = LineInput(F)
        '280
        STR = LineInput(F) : JVET = str_int(STR, "：", "")

        If JVET > 0 Then
            ReDim SXET1(JVET), SETA1(JVET, 5)
            STR = LineInput(F) : STR = LineInput(F)
            For L = 1 To JVET
                Input(F, K)
                For I = 1 To 5
                    Input(F, SETA1(L, I))
                Next I
                Input(F, SXET1(L))
            Next L
        End If

        STR = LineInput(F) : STR = LineInput(F)
        '290
        STR = LineInput(F)
        ' This table has one row per load case, so it reuses HZGKZS from the 250 section.
        If HZGKZS > 0 Then
            ReDim JTST(HZGKZS, 4)
            STR = LineInput(F) : STR = LineInput(F)
            For I = 1 To HZGKZS
                Input(F, K)
                For K = 1 To 4
                    Input(F, JTST(I, K))
                Next K
                ' Values are clamped as follows. Column 2 below 1 becomes 1. In column 3, 0
                ' becomes 1, 1 to 3 stay as they are, and 5 becomes 2.
                If JTST(I, 2) < 1 Then JTST(I, 2) = 1
                If JTST(I, 3) < 1 Then JTST(I, 3) = 1
                If JTST(I, 3) > 3 Then JTST(I, 3) = 2 '?阶钢筋
            Next I
        End If

        '300: '防崩筋
        STR = LineInput(F) : STR = LineInput(F)
        STR = LineInput(F) : STR = LineInput(F)
        L = Len(STR)
        CDZS = Mid(STR, L - 4, 5)
        ' These arrays are resized even when the count is zero, which clears any earlier contents.
        ReDim CedianXXD(CDZS, 4), CedianXXI(CDZS), CedianXXS(CDZS)
        If CDZS > 0 Then
            STR = LineInput(F) : STR = LineInput(F)
            For L = 1 To CDZS
                Input(F, K)
                For K = 0 To 4
                    Input(F, CedianXXD(L, K))
                Next K
                Input(F, CedianXXI(L))
                Input(F, CedianXXS(L))
            Next L
        End If

        STR = LineInput(F) : STR = LineInput(F)
        STR = LineInput(F) : STR = LineInput(F)
        L = Len(STR)
        JFQYZS = Mid(STR, L - 4, 5)

        If JFQYZS > 0 Then
            ReDim JFQYXXD(JFQYZS, 5), JFQYXXS(JFQYZS)
            STR = LineInput(F) : STR = LineInput(F)
            For I = 1 To JFQYZS
                ' kNstr gives a position in the line, and the text from two characters past it to
                ' the end becomes the row's label.
                STR = LineInput(F) : L = kNstr(STR, ",") : JFQYXXS(I) = Mid(STR, L + 2, Len(STR) - L)
                Call str_DouAr_x(STR, STRDAR, L)
                For K = 0 To 5
                    ' Parsed values 2 to 7 fill columns 0 to 5.
                    JFQYXXD(I, K) = STRDAR(K + 2)
                Next K
            Next I
        End If
        '350 CommonProperties

        On Error GoTo 200
        Do While (InStr(STR, "谱曲线条数") = 0)
            STR = LineInput(F)
        Loop
        L = Len(STR)
        I = Mid(STR, L - 4, 5)

        STR = LineInput(F)
        If I > 0 Then
            For K = 0 To I - 1
                STR = LineInput(F)
                ' Each spectrum field sits on its own line after a label line, which LineInput
                ' discards before each Input.
                Input(F, DefSpectral.storePuDat(K).PuName)
                Input(F, DefSpectral.storePuDat(K).IDlstIndex)
                STR = LineInput(F)
                Input(F, DefSpectral.storePuDat(K).fypLxXi)
                STR = LineInput(F)
                Input(F, DefSpectral.storePuDat(K).FacSoil)
                STR = LineInput(F)
                Input(F, DefSpectral.storePuDat(K).FacHoriSeim)
                STR = LineInput(F)
                Input(F, DefSpectral.storePuDat(K).FacImport)
                STR = LineInput(F)
                Input(F, DefSpectral.storePuDat(K).FacZongHe)
                STR = LineInput(F)
                Input(F, DefSpectral.storePuDat(K).DampRat)
                STR = LineInput(F)
                Input(F, DefSpectral.storePuDat(K).PsjBL)
                STR = LineInput(F)
                Input(F, DefSpectral.storePuDat(K).dirplus(1))
                STR = LineInput(F)
                Input(F, DefSpectral.storePuDat(K).dirplus(2))
                STR = LineInput(F)
                Input(F, DefSpectral.storePuDat(K).dirplus(3))
                STR = LineInput(F)
                Input(F, DefSpectral.storePuDat(K).PsjNum)
                STR = LineInput(F)
                STR = LineInput(F)
                ' PuPrd and PuVal are filled from index 1 up to PsjNum, and LL takes the discarded
                ' serial number.
                For L = 1 To DefSpectral.storePuDat(K).PsjNum
                    Input(F, LL)
                    Input(F, DefSpectral.storePuDat(K).PuPrd(L))
                    Input(F, DefSpectral.storePuDat(K).PuVal(L))
                Next L
            Next K
        End If
200:
        ' F is closed only on this path, both after normal completion and after an error in the
        ' spectral section.
        FileClose(F)
        READSBNA2010FILE = True
        Exit Function
1:
        ' Keeps the line being processed when the error occurred, so the caller can see where
        ' reading stopped. The result remains False.
        DESCRIB = STR
    End Function
End Module
