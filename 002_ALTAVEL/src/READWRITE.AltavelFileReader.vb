' Reads a model data file, already opened as file number F, section by section in a fixed order,
' filling module-level scalars and arrays that the rest of READWRITE shares. LineInput consumes
' whole lines and Input consumes comma-separated fields. Sections are found either by skipping a
' known number of header lines or by looping until a marker text appears. Each array is sized from
' a count read just before its table. Many scalars come from a fixed-width field at the end of
' their line, so the file's line order and field widths must match what the reader expects.
Option Strict Off
Option Explicit On
Imports System.Math
Imports VB = Microsoft.VisualBasic
Imports PRIDELIO
Imports System.Data.SqlClient
Imports System.Security.Cryptography


Partial Module READWRITE

#Region "读模型信息"

    ''' <summary>
    ''' F must already be open for input, and this function closes it on every path. Any conversion
    ''' error or read past end of file goes to the Catch. In that case the result stays False and
    ''' the line last read is kept in DESCRIB.
    ''' </summary>
    Function READALTAVELFILE(ByRef F As Integer) As Boolean
        ' QMXHB and QMXHF are reused buffers. After a row is parsed, slot 1 is treated as the row
        ' index and the values start at slot 2. QMXHF(0) also serves as a throwaway slot for
        ' header values that are not kept.
        Dim QMXHB(20) As Integer, QMXHF(20) As Single
        Dim I, J, N, ND As Integer
        Dim STR1 As String = ""
        ' JSC and SCL are staging buffers with 20000 rows, used because the total number of bars
        ' is only known after every group is read. Their contents are copied into JYYL and SCIP at
        ' the exact size.
        Dim JSC() As Integer
        Dim SCL(,) As Single

        Try
            ' Only the last statement of the Try sets True, so any exception leaves this False.
            READALTAVELFILE = False
            STR1 = LineInput(F)
            ' If no line contains this marker, LineInput eventually reads past end of file and the
            ' Catch handles it.
            While InStr(STR1, "JFDJ") = 0
                STR1 = LineInput(F)
            End While
            ND = Len(STR1)
            ' Mid(STR1, ND - 1, 2) takes the last two characters, so a line ending in " 1" gives
            ' CInt(" 1") = 1. A line shorter than two characters makes the start position 0, and
            ' Mid throws.
            JFDJ_OpenSees = CInt(Mid(STR1, ND - 1, 2))
            ' The next six flags are read from consecutive lines with no marker check, so they are
            ' matched by position alone.
            STR1 = LineInput(F)
            ND = Len(STR1)
            JSFANGAN = CInt(Mid(STR1, ND - 1, 2))
            STR1 = LineInput(F)
            ND = Len(STR1)
            LISANFA = CInt(Mid(STR1, ND - 1, 2))
            STR1 = LineInput(F)
            ND = Len(STR1)
            SolidGJ = CInt(Mid(STR1, ND - 1, 2))

            STR1 = LineInput(F)
            ND = Len(STR1)
            FEIXIANXING = CInt(Mid(STR1, ND - 1, 2))
            STR1 = LineInput(F)
            ND = Len(STR1)
            ZIZHONG = CInt(Mid(STR1, ND - 1, 2))
            STR1 = LineInput(F)
            ND = Len(STR1)
            ShiYan = CInt(Mid(STR1, ND - 1, 2))

            STR1 = LineInput(F)
            ND = Len(STR1)
            ' This takes the last five characters. For example, a line ending in "   12" yields
            ' 12.
            ZhenXingNumber = CInt(Mid(STR1, ND - 4, 5))

            STR1 = LineInput(F)
            ND = Len(STR1)
            ' These three lines end in an eight-character real field.
            ZZAQXS = CSng(Mid(STR1, ND - 7, 8))
            STR1 = LineInput(F)
            ND = Len(STR1)
            SHITIDYCC = CSng(Mid(STR1, ND - 7, 8))
            STR1 = LineInput(F)
            ND = Len(STR1)
            SHITIDYCD = CSng(Mid(STR1, ND - 7, 8))

            STR1 = LineInput(F)
            ND = Len(STR1)
            ' These lines end in a twelve-character real field.
            YXXJZBC = CSng(Mid(STR1, ND - 11, 12))
            STR1 = LineInput(F)
            ND = Len(STR1)
            YXXJZQD = CSng(Mid(STR1, ND - 11, 12))
            STR1 = LineInput(F)
            ND = Len(STR1)
            YXXJZZD = CSng(Mid(STR1, ND - 11, 12))

            STR1 = LineInput(F)
            ND = Len(STR1)
            CHJXSH = CSng(Mid(STR1, ND - 11, 12))
            STR1 = LineInput(F)
            ' A "2" anywhere in this line means two more values follow. Otherwise CHJXSH2 copies
            ' CHJXSH, CJSKJ becomes 0, and the current line goes on to the marker search below.
            If InStr(STR1, "2") > 0 Then
                ND = Len(STR1)
                CHJXSH2 = CSng(Mid(STR1, ND - 11, 12))
                STR1 = LineInput(F)
                ND = Len(STR1)
                CJSKJ = CSng(Mid(STR1, ND - 11, 12))
            Else
                CHJXSH2 = CHJXSH
                CJSKJ = 0
            End If


            ' The loop tests the line already held before reading more, so a line that holds the
            ' marker is not skipped.
            While InStr(STR1, "桥面竖曲线导线点数") = 0
                STR1 = LineInput(F)
            End While
            ND = Len(STR1)
            ' Each array gets dxdzs + 1 slots, and rows are stored at indices 1 to dxdzs. ReDim
            ' without Preserve clears any earlier contents.
            LXJH.dxdzs = CInt(Mid(STR1, ND - 4, 5))
            ReDim LXJH.xzh(LXJH.dxdzs)
            ReDim LXJH.zgc(LXJH.dxdzs)
            ReDim LXJH.rbj(LXJH.dxdzs)
            ' These two lines skip the table header before the rows.
            STR1 = LineInput(F)
            STR1 = LineInput(F)
            For I = 1 To LXJH.dxdzs
                ' The first field of each row is a sequence number, read into ND and discarded.
                Input(F, ND)
                Input(F, LXJH.xzh(I))
                Input(F, LXJH.zgc(I))
                Input(F, LXJH.rbj(I))
            Next I


            ' Two lines are consumed, and the second one carries the count of the next table in
            ' its last five characters.
            STR1 = LineInput(F)
            STR1 = LineInput(F)
            ND = Len(STR1)
            LXJH.jdzs = CInt(Mid(STR1, ND - 4, 5))
            STR1 = LineInput(F)
            STR1 = LineInput(F)
            ' The loop below writes LXJH.x, y, R, A1 and A2 up to index jdzs, so this call has to
            ' run after jdzs is set and before the rows are read.
            RedimPingQuXiax()
            For I = 1 To LXJH.jdzs
                Input(F, ND)
                Input(F, LXJH.x(I))
                Input(F, LXJH.y(I))
                Input(F, LXJH.R(I))
                Input(F, LXJH.A1(I))
                Input(F, LXJH.A2(I))
            Next I

            ' Eight lines whose last 15 characters are parsed into scratch slot QMXHF(0), each
            ' value overwriting the previous one. CSng still requires every value to be numeric,
            ' otherwise the Catch is reached.
            STR1 = LineInput(F)
            STR1 = LineInput(F)
            ND = Len(STR1)
            QMXHF(0) = CSng(Mid(STR1, ND - 14, 15))
            STR1 = LineInput(F)
            ND = Len(STR1)
            QMXHF(0) = CSng(Mid(STR1, ND - 14, 15))
            STR1 = LineInput(F)
            ND = Len(STR1)
            QMXHF(0) = CSng(Mid(STR1, ND - 14, 15))
            STR1 = LineInput(F)
            ND = Len(STR1)
            QMXHF(0) = CSng(Mid(STR1, ND - 14, 15))
            STR1 = LineInput(F)
            ND = Len(STR1)
            QMXHF(0) = CSng(Mid(STR1, ND - 14, 15))
            STR1 = LineInput(F)
            ND = Len(STR1)
            QMXHF(0) = CSng(Mid(STR1, ND - 14, 15))
            STR1 = LineInput(F)
            ND = Len(STR1)
            QMXHF(0) = CSng(Mid(STR1, ND - 14, 15))
            STR1 = LineInput(F)
            ND = Len(STR1)
            QMXHF(0) = CSng(Mid(STR1, ND - 14, 15))

            STR1 = LineInput(F)
            STR1 = LineInput(F)
            ND = Len(STR1)
            ' This integer field also lands in the scratch slot and is not kept.
            QMXHF(0) = CInt(Mid(STR1, ND - 4, 5))

            STR1 = LineInput(F)
            ND = Len(STR1)
            ' The count comes from a five-character tail, and the next line's value comes from an
            ' eight-character tail.
            QMXHXFDSHU = CInt(Mid(STR1, ND - 4, 5))
            STR1 = LineInput(F)
            ND = Len(STR1)
            QMXHXFDJU = CSng(Mid(STR1, ND - 7, 8))

            STR1 = LineInput(F)
            ND = Len(STR1)
            ' This value goes to scratch and is not kept.
            QMXHF(0) = CSng(Mid(STR1, ND - 7, 8))

            STR1 = LineInput(F)
            ND = Len(STR1)
            ' ZLLDXJJD is kept. The two lines after it are parsed into scratch.
            ZLLDXJJD = CSng(Mid(STR1, ND - 7, 8))
            STR1 = LineInput(F)
            ND = Len(STR1)

            QMXHF(0) = CSng(Mid(STR1, ND - 7, 8))
            STR1 = LineInput(F)
            ND = Len(STR1)

            QMXHF(0) = CSng(Mid(STR1, ND - 7, 8))

            ' Three lines are skipped, and the fourth carries JED.
            STR1 = LineInput(F)
            STR1 = LineInput(F)
            STR1 = LineInput(F)
            STR1 = LineInput(F)
            ND = Len(STR1)
            JED = CInt(Mid(STR1, ND - 4, 5))
            STR1 = LineInput(F)
            ND = Len(STR1)
            FJED = CInt(Mid(STR1, ND - 4, 5))
            STR1 = LineInput(F)
            ND = Len(STR1)
            JSCB = CInt(Mid(STR1, ND - 4, 5))
            STR1 = LineInput(F)
            ND = Len(STR1)
            JLB = CInt(Mid(STR1, ND - 4, 5))
            ' JE0 counts the three element kinds and JE1 adds JLB. For example, JED=10, FJED=2,
            ' JSCB=3 and JLB=4 give JE0=15 and JE1=19. Rows 16 to 19 of SXZ are then reserved for
            ' the JLB records filled at label LJLB.
            JE0 = JED + FJED + JSCB
            JE1 = JE0 + JLB
            ReDim JEOR(JE0, 6), SXZ(JE1, 8)
            ReDim SSCL(JSCB)
            ' JL0 ends up as the largest value found in columns 1 and 2 of any stored JEOR row.
            JL0 = 0

            ' This reads lines until one contains "#". A parsed line is stored only when its index
            ' is between 1 and JE0 and it yields more than six values, which filters out headers
            ' that do not match.
            While InStr(STR1, "#") = 0
                STR1 = LineInput(F)
                str_IntNo_x(STR1, QMXHB, ND)
                I = QMXHB(1)
                If I > 0 And I <= JE0 And ND > 6 Then
                    For J = 1 To 6
                        JEOR(I, J) = QMXHB(J + 1)
                    Next J
                    If JEOR(I, 1) > JL0 Then JL0 = JEOR(I, 1)
                    If JEOR(I, 2) > JL0 Then JL0 = JEOR(I, 2)
                End If
            End While
            ' One line is skipped before the second table. Each of its rows copies eight values
            ' into SXZ columns 1 to 8.
            STR1 = LineInput(F)
            While InStr(STR1, "#") = 0
                STR1 = LineInput(F)
                str_DouAr_x(STR1, QMXHF, ND)
                I = QMXHF(1)
                If I > 0 And I <= JE0 Then
                    For J = 1 To 8
                        SXZ(I, J) = QMXHF(J + 1)
                    Next J
                    ' Slot 1 is cleared after use, so a later line that leaves the slot unset
                    ' cannot reuse this row index.
                    QMXHF(1) = 0
                End If
            End While
            ReDim QMXHLJM(JED, 1)
            ' If one of the three later section markers shows up before this header, control jumps
            ' to label 50. QMXHLJM then stays all zeros.
            While InStr(STR1, "序号 i端系梁 j端系梁") = 0
                If InStr(STR1, "非桥面系单元横向信息") > 0 OrElse InStr(STR1, "拉索单元张拉力及横向信息") > 0 OrElse InStr(STR1, "支承杆件元信息") > 0 Then GoTo 50
                STR1 = LineInput(F)
            End While


            ' There is one row per element, holding a sequence number followed by two values.
            For I = 1 To JED
                Input(F, ND)
                Input(F, QMXHLJM(I, 0))
                Input(F, QMXHLJM(I, 1))
            Next I


50:         If FJED > 0 Then '非桥面系单元横向信息        
                ReDim FQMXDYXXI(FJED, 2), FQMXDYXXD(FJED, 2)
                While InStr(STR1, "横向段数") = 0
                    STR1 = LineInput(F)
                End While
                For I = 1 To FJED
                    Input(F, ND)
                    Input(F, ND)
                    For J = 1 To 2
                        Input(F, FQMXDYXXI(I, J))
                    Next J
                    ' If the header line found above contains this text, each row has an extra
                    ' column. It is consumed into J, which is free here because the inner loop has
                    ' finished.
                    If InStr(STR1, "j端系梁") > 0 Then Input(F, J)
                    Input(F, FQMXDYXXD(I, 1))
                    Input(F, FQMXDYXXD(I, 2))
                Next I
            End If
            ' With no JSCB elements, the cable table is absent and reading resumes at L888.
            If Not JSCB > 0 Then GoTo L888
            '拉索单元张拉力及横向配置信息
            ReDim LSDYXXI(JSCB), LSDYXXD(JSCB, 4)
            While InStr(STR1, "索距") = 0
                STR1 = LineInput(F)
            End While
            ' Each row has two leading fields that are discarded, one integer, four reals and the
            ' value stored into SSCL(I). SSCL was sized from JSCB earlier.
            For I = 1 To JSCB
                Input(F, ND)
                Input(F, ND)
                Input(F, LSDYXXI(I))
                For J = 1 To 4
                    Input(F, LSDYXXD(I, J))
                Next J
                Input(F, SSCL(I))
            Next I


' With JLB zero or negative, reading goes straight to the marker search at L1000.
L888:       If JLB <= 0 Then GoTo L1000
            '支承杆件元信息
            ReDim JLBR(JLB, 5)
' One line is parsed per pass.
LJLB:       STR1 = LineInput(F)
            str_DouAr_x(STR1, QMXHF, ND)
            I = QMXHF(1)
            If I > 0 And I <= JLB Then
                ' ND - 8 is the number of values beyond the basic eight. When ND=8, JLBR(I,1..4)
                ' gets QMXHF(3..6), and SXZ columns 1 and 3 get QMXHF(7) and QMXHF(8). When ND=9,
                ' JLBR(I,1..5) gets QMXHF(3..7), and SXZ gets QMXHF(8) and QMXHF(9).
                ND = ND - 8
                For J = 1 To 4 + ND
                    JLBR(I, J) = QMXHF(J + 2)
                Next J
                SXZ(JE0 + I, 1) = QMXHF(7 + ND)
                SXZ(JE0 + I, 3) = QMXHF(8 + ND)
                QMXHF(1) = 0
            End If
            ' The loop ends only when a parsed line has index JLB, so the row numbered JLB must
            ' come last. Without such a row, reading continues to end of file.
            If I <> JLB Then GoTo LJLB

L1000:      While InStr(STR1, "空间支撑杆件总数") = 0
                STR1 = LineInput(F)
            End While
            ND = Len(STR1)
            ' ZCHGJYZS is the count from the tail of this line, and the following line is skipped.
            ZCHGJYZS = CInt(Mid(STR1, ND - 4, 5))
            STR1 = LineInput(F)
            If ZCHGJYZS > 0 Then
                ReDim ZCHGJYXXI(ZCHGJYZS, 1), ZCHGJYXXD(ZCHGJYZS, 6)
                STR1 = LineInput(F)
                ' If the next table's header appears here instead of a row, the count is forced to
                ' 0. The arrays keep the size already allocated.
                If InStr(STR1, "系梁材料号") > 0 Then
                    ZCHGJYZS = 0
                Else
                    For I = 1 To ZCHGJYZS
                        STR1 = LineInput(F)
                        str_DouAr_x(STR1, QMXHF, ND)
                        ZCHGJYXXI(I, 1) = CInt(QMXHF(2))
                        ZCHGJYXXD(I, 1) = QMXHF(3)
                        ZCHGJYXXD(I, 2) = QMXHF(4)
                        ZCHGJYXXD(I, 3) = QMXHF(5)
                        ' A row with more than five parsed values supplies columns 4 to 6 itself.
                        If ND > 5 Then
                            ZCHGJYXXD(I, 4) = QMXHF(6)
                            ZCHGJYXXD(I, 5) = QMXHF(7)
                            ZCHGJYXXD(I, 6) = QMXHF(8)
                        Else
                            ' Otherwise defaults are used. Column 4 is 0.3 × (SXZ(1,3) −
                            ' SXZ(1,4)), taken from element 1. For example, values 2.0 and 0.5
                            ' give 0.45. Columns 5 and 6 become 1.0 and 1E8.
                            ZCHGJYXXD(I, 4) = 0.3 * (SXZ(1, 3) - SXZ(1, 4))
                            ZCHGJYXXD(I, 5) = 1.0#
                            ZCHGJYXXD(I, 6) = 100000000
                        End If
                    Next I
                End If
            End If


            ''''''''''''''''''''截面信息'''''''''''''''''''''''''''''''''''''''''''''''
100:        While InStr(STR1, "截面几何类型总数") = 0
                ' The search starts from the line already held, which may be the line read before
                ' the table above.
                STR1 = LineInput(F)
            End While
            ND = Len(STR1)
            JS0 = CInt(Mid(STR1, ND - 4, 5))
            ' JVS holds the point count for each section number. SSCB stages every point in up to
            ' 20000 columns, and JBV0 is the running total of points across all sections.
            ReDim JVS(JS0)
            ReDim SSCB(3, 20000)
            JBV0 = 0
            While InStr(STR1, "#") = 0
                STR1 = LineInput(F)
                If InStr(STR1, "变宽点数") > 0 Then
                    ' The section number is the first five characters of the line and must lie
                    ' between 0 and JS0. The point count is whatever str_int returns for the text
                    ' around the full-width colon.
                    I = CInt(Mid(STR1, 1, 5))
                    JVS(I) = str_int(STR1, "：", "")
                    STR1 = LineInput(F)

                    STR1 = LineInput(F)
                    ' ND first receives the discarded sequence number and is then reused as the
                    ' column index 1 to 3.
                    For J = 1 To JVS(I)
                        Input(F, ND)
                        JBV0 = JBV0 + 1
                        For ND = 1 To 3
                            Input(F, SSCB(ND, JBV0))
                        Next ND
                    Next J
                End If
            End While
            ' The staged points are copied into SSC at the exact count JBV0.
            ReDim SSC(3, JBV0)
            For J = 1 To JBV0
                For ND = 1 To 3
                    SSC(ND, J) = SSCB(ND, J)
                Next ND
            Next J

            '''''''''''''''''''''截面组合信息'''''''''''''''''''''''''''
            If LISANFA = 0 Then
                ' When LISANFA is 0, a grouped table follows, with its count on the second line.
                STR1 = LineInput(F)
                STR1 = LineInput(F)
                ND = Len(STR1)
                KJLGJM = CInt(Mid(STR1, ND - 4, 5))
                STR1 = LineInput(F)
                STR1 = LineInput(F)
                ' KJLGXXD is filled by group number, so it holds at least KJLGJM rows.
                ReDim KJLGXXSTR(KJLGJM), KJLGXXI(KJLGJM, 2), KJLGXXD(Math.Max(KJLGJM, JED + FJED), 11)
                ' Each row holds a sequence number, three integers and twelve reals. LineInput
                ' then takes the rest of that line as the group's text.
                For I = 1 To KJLGJM
                    Input(F, ND)
                    Input(F, KJLGXXI(I, 0))
                    Input(F, KJLGXXI(I, 1))
                    Input(F, KJLGXXI(I, 2))
                    For J = 0 To 11
                        Input(F, KJLGXXD(I, J))
                    Next J
                    KJLGXXSTR(I) = LineInput(F)
                Next I
                STR1 = LineInput(F)
                STR1 = LineInput(F)
                STR1 = LineInput(F)
            Else
                ' For any other LISANFA, one line is skipped and the table is left empty, but
                ' KJLGXXD is still sized for JED + FJED rows.
                STR1 = LineInput(F)
                KJLGJM = 0
                ReDim KJLGXXSTR(KJLGJM), KJLGXXI(KJLGJM, 2), KJLGXXD(JED + FJED, 11)
            End If


            '''''''''''''''''''''''节点坐标'''''''''''''''''''''''''''
            STR1 = LineInput(F)
            ' JM0 rows follow, each with a sequence number and four values. Column 5 of SEG is not
            ' filled here.
            ND = Len(STR1)
            JM0 = CInt(Mid(STR1, ND - 4, 5))
            STR1 = LineInput(F)
            STR1 = LineInput(F)
            ReDim SEG(JM0, 5)
            For I = 1 To JM0
                Input(F, ND)
                For J = 1 To 4
                    Input(F, SEG(I, J))
                Next J
            Next I

            While InStr(STR1, "钢筋总数：") = 0
                STR1 = LineInput(F)
            End While
            ND = Len(STR1)
            ' With no bars, both bar tables are skipped and reading resumes at L8000.
            JC0 = CInt(Mid(STR1, ND - 4, 5))
            If JC0 <= 0 Then GoTo L8000
            STR1 = LineInput(F)
            STR1 = LineInput(F)
            ReDim yylpmcsR(JC0, 2), JTCN(JC0, 4), JNC0(JC0), yylSTR(JC0)
            ReDim SCL(20000, 4), JSC(20000)
            For I = 1 To JC0
                Input(F, ND)
                Input(F, JTCN(I, 2))        '角标
                Input(F, JTCN(I, 4))        '钢筋级
                ' The optional columns are recognised from the header line held in STR1, so rows
                ' must match that header.
                If InStr(STR1, "纵向组数") > 0 Then Input(F, JTCN(I, 0))        '纵向组数
                Input(F, yylpmcsR(I, 0))        '组内根数
                Input(F, yylpmcsR(I, 1))        '组内间距
                If InStr(STR1, "纵向间距") > 0 Then Input(F, yylpmcsR(I, 2))        '纵向间距(相邻组)
                Input(F, JTCN(I, 3))        '张拉控制力
            Next I
            STR1 = LineInput(F)
            STR1 = LineInput(F)
            JSIP = 0
            For I = 1 To JC0
                ' Each group starts with two lines whose second one ends with the group's bar
                ' count. A name line follows. A name shorter than two characters is replaced by
                ' "N" and the group index, so group 3 becomes "N3".
                STR1 = LineInput(F)
                STR1 = LineInput(F)
                ND = Len(STR1)
                JNC0(I) = CInt(Mid(STR1, ND - 4, 5))
                yylSTR(I) = LineInput(F)
                If Len(yylSTR(I)) < 2 Then yylSTR(I) = "N" & I
                STR1 = LineInput(F)
                For ND = 1 To JNC0(I)
                    ' JSIP keeps counting across all groups, so the bars of group 2 follow those
                    ' of group 1 in SCL and JSC.
                    JSIP = JSIP + 1
                    Input(F, J)
                    For J = 1 To 4
                        Input(F, SCL(JSIP, J))
                    Next J
                    Input(F, SCL(JSIP, 0))      '保护层厚度
                    Input(F, JSC(JSIP))         '预应力(1)或普通(0)
                Next ND
            Next I
            ' The copy includes column 0, which holds the cover value, and the per-bar flag moves
            ' into JYYL.
            ReDim SCIP(JSIP, 4), JYYL(JSIP)
            For J = 1 To JSIP
                For ND = 0 To 4
                    SCIP(J, ND) = SCL(J, ND)
                Next ND
                JYYL(J) = JSC(J)
            Next J


' Three lines are skipped, and the fourth carries JGSY. Only columns 1 to 3 of SCAA are filled
' here.
L8000:      STR1 = LineInput(F)
            STR1 = LineInput(F)
            STR1 = LineInput(F)
            STR1 = LineInput(F)
            ND = Len(STR1)
            JGSY = CInt(Mid(STR1, ND - 4, 5))
            If JGSY > 0 Then
                ReDim SCAA(JGSY, 12)
                STR1 = LineInput(F)
                STR1 = LineInput(F)
                For I = 1 To JGSY
                    Input(F, J)
                    For J = 1 To 3
                        Input(F, SCAA(I, J))
                    Next J
                Next I
            End If

            STR1 = LineInput(F)
            STR1 = LineInput(F)
            STR1 = LineInput(F)
            STR1 = LineInput(F)
            ND = Len(STR1)
            ' Each of the QCLXZS rows gives ten reals plus one integer.
            QCLXZS = CInt(Mid(STR1, ND - 4, 5))
            If QCLXZS > 0 Then
                ReDim QCLXD(QCLXZS, 10), QCLXI(QCLXZS)
                STR1 = LineInput(F)
                STR1 = LineInput(F)
                For I = 1 To QCLXZS
                    Input(F, J)
                    For J = 1 To 10
                        Input(F, QCLXD(I, J))
                    Next J
                    Input(F, QCLXI(I))
                Next I
            End If
            STR1 = LineInput(F)
            STR1 = LineInput(F)
            STR1 = LineInput(F)
            STR1 = LineInput(F)
            ND = Len(STR1)
            ' HZGKZS is the number of load cases. The per-case load arrays have a fixed row
            ' dimension of 500, so each case holds at most 500 entries of each kind.
            HZGKZS = CInt(Mid(STR1, ND - 4, 5))

            ReDim JZZLS(HZGKZS), QCHZS(HZGKZS), JBHZZS(HZGKZS), QCLS(HZGKZS), SYHZ(HZGKZS)
            ReDim HHZXL(HZGKZS, 4), JBHZXXD(500, 4, HZGKZS)
            ReDim JZZLXXI(500, HZGKZS), JZZLXXD(500, 3, HZGKZS), QCHZXXI(500, 2, HZGKZS), QCHZXXD(500, 2, HZGKZS)
            ReDim HZGKXXS(HZGKZS), HZGKFS(HZGKZS), ZF(HZGKZS)
            ReDim XLBZ(HZGKZS), XLBZ1(HZGKZS)
            For J = 1 To HZGKZS
' This skips lines until one contains the case marker. If the design-load marker appears first,
' the case loop stops at L9998 and the remaining cases stay empty.
L7999:          STR1 = LineInput(F)

                If InStr(STR1, "设计荷载信息") > 0 Then GoTo L9998
                '车辆荷载信息
                If InStr(STR1, "工况") <= 0 Then GoTo L7999
                ' The line after the case marker is kept as the case's text.
                HZGKXXS(J) = LineInput(F)
                While InStr(STR1, "集中荷载总数") = 0
                    STR1 = LineInput(F)
                End While
                ND = Len(STR1)
                JZZLS(J) = CInt(Mid(STR1, ND - 4, 5))
                STR1 = LineInput(F)
                ND = Len(STR1)
                QCHZS(J) = CInt(Mid(STR1, ND - 4, 5))
                ' When both counts are positive, the second label assigned below overwrites this
                ' one.
                If JZZLS(J) > 0 Then
                    HZGKFS(J) = "其他荷载"
                    STR1 = LineInput(F)
                    STR1 = LineInput(F)
                    STR1 = LineInput(F)
                    STR1 = LineInput(F)
                    For I = 1 To JZZLS(J)
                        Input(F, ND)
                        Input(F, JZZLXXD(I, 0, J))
                        Input(F, JZZLXXD(I, 1, J))
                        Input(F, JZZLXXD(I, 2, J))
                        Input(F, JZZLXXD(I, 3, J))
                        Input(F, JZZLXXI(I, J))
                    Next I
                End If
                If QCHZS(J) > 0 Then
                    HZGKFS(J) = "车辆荷载"
                    STR1 = LineInput(F)
                    STR1 = LineInput(F)
                    STR1 = LineInput(F)
                    For I = 1 To QCHZS(J)
                        Input(F, ND)
                        Input(F, QCHZXXI(I, 1, J))
                        Input(F, QCHZXXI(I, 2, J))
                        Input(F, QCHZXXD(I, 1, J))
                        Input(F, QCHZXXD(I, 2, J))
                    Next I
                End If
            Next J
L9998:      While InStr(STR1, "汽车 挂车") = 0
                STR1 = LineInput(F)
            End While
            ' JPQ is not resized here, so it must already hold index 5. A first value of 30 adds a
            ' row of 13 values after four skipped lines.
            Input(F, JPQ(1))
            Input(F, JPQ(2))
            Input(F, JPQ(3))
            Input(F, JPQ(4))
            Input(F, JPQ(5))
            If JPQ(1) = 30 Then
                ReDim SDPQ(13)
                STR1 = LineInput(F)
                STR1 = LineInput(F)
                STR1 = LineInput(F)
                STR1 = LineInput(F)
                For I = 1 To 13
                    Input(F, SDPQ(I))
                Next I
            End If
            If JPQ(3) > 0 Then
                STR1 = LineInput(F)
                STR1 = LineInput(F)
                STR1 = LineInput(F)
                STR1 = LineInput(F)
                ' The count in JPQ(3) is replaced by the count parsed from the fourth line, and
                ' that value sizes SPXS.
                JPQ(3) = str_int(STR1, "：", "")
                ReDim SPXS(2, JPQ(3))
                STR1 = LineInput(F)
                STR1 = LineInput(F)
                For I = 1 To JPQ(3)
                    Input(F, ND)
                    For J = 1 To 2
                        Input(F, SPXS(J, I))
                    Next J
                Next I
            End If
            STR1 = LineInput(F)
            STR1 = LineInput(F)
            ' JVET comes from the second line and sizes the two arrays that follow.
            JVET = str_int(STR1, "：", "")
            If JVET > 0 Then
                ReDim SXET1(JVET), SETA1(JVET, 5)
                STR1 = LineInput(F)
                STR1 = LineInput(F)
                For I = 1 To JVET
                    Input(F, ND)
                    For J = 1 To 5
                        Input(F, SETA1(I, J))
                    Next J
                    Input(F, SXET1(I))
                Next I
            End If
            ''''''''''''以下为活载工况信息''''''''''''''''''''''''''''''''
            STR1 = LineInput(F)
            STR1 = LineInput(F)
            STR1 = LineInput(F)
            If HZGKZS > 0 Then
                ReDim JTST(HZGKZS, 4)
                STR1 = LineInput(F)
                STR1 = LineInput(F)
                For J = 1 To HZGKZS
                    Input(F, I)
                    For I = 1 To 4
                        Input(F, JTST(J, I))
                    Next I
                    ' Column 2 is raised to at least 1. Column 3 is clamped so that 0 becomes 1
                    ' and 5 becomes 2, while 3 stays 3.
                    If JTST(J, 2) < 1 Then JTST(J, 2) = 1
                    If JTST(J, 3) < 1 Then JTST(J, 3) = 1
                    If JTST(J, 3) > 3 Then JTST(J, 3) = 2

                Next J
            End If
            STR1 = LineInput(F)
            STR1 = LineInput(F)
            STR1 = LineInput(F)
            STR1 = LineInput(F)
            ND = Len(STR1)
            ' Every measuring point is assigned to case 1 through GKCD(1), and each point's group
            ' is set to 1.
            CDZS = CInt(Mid(STR1, ND - 4, 5))
            ReDim CedianXXD(CDZS, 4), CedianXXI(CDZS), CedianXXS(CDZS), CedianXXG(CDZS)
            ReDim GKCD(HZGKZS)
            If CDZS > 0 Then
                STR1 = LineInput(F)
                STR1 = LineInput(F)
                GKCD(1) = CDZS
                For I = 1 To CDZS
                    CedianXXG(I) = 1
                    STR1 = LineInput(F)
                    ND = kNstr(STR1, ",")
                    ' The label is the text that starts two characters past the position kNstr
                    ' returns for ",". The same line is then parsed again for its numbers.
                    CedianXXS(I) = Mid(STR1, ND + 2, Len(STR1) - ND)
                    str_DouAr_x(STR1, QMXHF, ND)
                    For J = 0 To 4
                        CedianXXD(I, J) = QMXHF(J + 2)
                    Next J
                    CedianXXI(I) = CInt(QMXHF(7))
                Next I
            End If
            ''''''''''''''''''''''''''''     防震梁位置 
            STR1 = LineInput(F)
            STR1 = LineInput(F)
            STR1 = LineInput(F)
            STR1 = LineInput(F)
            ND = Len(STR1)
            ' With no entries, reading resumes at the spectrum search. Each row keeps a label and
            ' six values from QMXHF(2..7).
            JFQYZS = CInt(Mid(STR1, ND - 4, 5))
            If JFQYZS <= 0 Then GoTo L9110
            ReDim JFQYXXD(JFQYZS, 5), JFQYXXS(JFQYZS)
            STR1 = LineInput(F)
            STR1 = LineInput(F)
            For I = 1 To JFQYZS
                STR1 = LineInput(F)
                ND = kNstr(STR1, ",")
                JFQYXXS(I) = Mid(STR1, ND + 2, Len(STR1) - ND)
                str_DouAr_x(STR1, QMXHF, ND)
                For J = 0 To 5
                    JFQYXXD(I, J) = QMXHF(J + 2)
                Next J
            Next I

L9110:      While InStr(STR1, "谱曲线条数") = 0
                STR1 = LineInput(F)
            End While
            ND = Len(STR1)
            ' Spectra are stored at indices 0 to N - 1. This function does not resize storePuDat,
            ' Times or Vals, so they must already be large enough.
            N = CInt(Mid(STR1, ND - 4, 5))
            STR1 = LineInput(F)
            If N > 0 Then
                For ND = 0 To N - 1
                    STR1 = LineInput(F)
                    Input(F, DefSpectral.storePuDat(ND).name)
                    Input(F, DefSpectral.storePuDat(ND).designSpectrumIndex)
                    STR1 = LineInput(F)
                    Input(F, DefSpectral.storePuDat(ND).spectrType)
                    STR1 = LineInput(F)
                    STR1 = LineInput(F)
                    Input(F, DefSpectral.storePuDat(ND).DampRat)
                    STR1 = LineInput(F)
                    Input(F, DefSpectral.storePuDat(ND).Ratio)
                    STR1 = LineInput(F)
                    Input(F, DefSpectral.storePuDat(ND).RatioDir(0))
                    STR1 = LineInput(F)
                    Input(F, DefSpectral.storePuDat(ND).RatioDir(1))
                    STR1 = LineInput(F)
                    Input(F, DefSpectral.storePuDat(ND).RatioDir(2))
                    STR1 = LineInput(F)
                    Input(F, DefSpectral.storePuDat(ND).NumPoints)
                    STR1 = LineInput(F)
                    STR1 = LineInput(F)
                    For I = 1 To DefSpectral.storePuDat(ND).NumPoints
                        Input(F, J)
                        Input(F, DefSpectral.storePuDat(ND).Times(I))
                        Input(F, DefSpectral.storePuDat(ND).Vals(I))
                    Next

                    ' Only spectra with designSpectrumIndex 0 have four more lines of values, each
                    ' value followed by a label line.
                    If DefSpectral.storePuDat(ND).designSpectrumIndex = 0 Then
                        Input(F, DefSpectral.storePuDat(ND).chnHW89.TypSoil)
                        STR1 = LineInput(F)
                        Input(F, DefSpectral.storePuDat(ND).chnHW89.FacHoriSeim)
                        STR1 = LineInput(F)
                        Input(F, DefSpectral.storePuDat(ND).chnHW89.FacImport)
                        STR1 = LineInput(F)
                        Input(F, DefSpectral.storePuDat(ND).chnHW89.FacZongHe)
                        STR1 = LineInput(F)
                    End If
                Next ND
            End If

200:        FileClose(F)
            READALTAVELFILE = True
        Catch ex As Exception
            ' DESCRIB keeps the last whole line read, which helps locate where parsing stopped.
            ' The function then returns False.
            FileClose(F)
            DESCRIB = STR1
            PROSTOP()
            MsgBox("数据文件有误！", VB.MsgBoxStyle.OkOnly, "桥梁荷载试验分析系统——BLT")
        End Try

    End Function

#End Region
  
End Module
