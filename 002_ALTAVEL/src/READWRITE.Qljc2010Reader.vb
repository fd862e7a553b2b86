' Reads one model input text file, already opened by the caller under file number F, into the
' module's shared variables and arrays, section by section in the order the file lays them out.
' Header values come from a fixed-width field at the right end of a line read with LineInput.
' Tables are read value by value with Input, and marker text found with InStr lets the reader skip
' forward to a section. Counts read early size the arrays filled later, so the steps cannot be
' reordered. Before the point-data sections, any error ends the read with False and the offending
' line in DESCRIB; after that, an error closes the file and still returns True.
Option Strict Off
Option Explicit On
Partial Module READWRITE
    ''' <summary>
    ''' Returns True once the file is read and closed, or False when an error occurs before the
    ''' handler switches, leaving any partly filled globals as they are. F is the number of an
    ''' already open file, and each read advances its position.
    ''' </summary>
    Function READQLJC2010FILE(ByRef F As Integer) As Boolean
        Dim str As String
        Dim l, k, w, IJK As Integer
        Dim TS() As Integer
        Dim ST() As Single
        ' TS and ST are scratch buffers with slots 0 to 20, used by the line parsers and for
        ' throwaway values.
        ReDim TS(20), ST(20)
        ' Any failure from here jumps to label 4, including a bad conversion or reading past the
        ' end of the file.
        On Error GoTo 4
        ' Set first so the jump to label 4 returns False; only the normal end and label 3 return
        ' True.
        READQLJC2010FILE = False
        str = LineInput(F)
        ' Skips leading lines until the first one containing "JFDJ". The lines after it follow in
        ' a fixed order, each with its value right-aligned in its last characters.
        Do While InStr(str, "JFDJ") = 0
            str = LineInput(F)
        Loop
        l = Len(str)
        ' Mid from l - 1 with length 2 takes the last two characters, so a line ending in " 1"
        ' gives 1. A line shorter than two characters makes Mid fail and ends the read through
        ' label 4.
        JFDJ_OpenSees = CInt(Mid(str, l - 1, 2))
        str = LineInput(F)
        l = Len(str)
        JSFANGAN = CInt(Mid(str, l - 1, 2))
        str = LineInput(F)
        l = Len(str)
        LISANFA = CInt(Mid(str, l - 1, 2))
        str = LineInput(F)
        l = Len(str)
        SolidGJ = CInt(Mid(str, l - 1, 2))
        str = LineInput(F)
        l = Len(str)
        FEIXIANXING = CInt(Mid(str, l - 1, 2))
        str = LineInput(F)
        l = Len(str)
        ZIZHONG = CInt(Mid(str, l - 1, 2))
        str = LineInput(F)
        l = Len(str)
        ShiYan = CInt(Mid(str, l - 1, 2))
        str = LineInput(F)
        l = Len(str)
        ' Field widths depend on the value: five characters for integers like this one, and eight
        ' or twelve for the Single values below.
        ZhenXingNumber = CInt(Mid(str, l - 4, 5))
        str = LineInput(F)
        l = Len(str)
        ZZAQXS = CSng(Mid(str, l - 7, 8))
        str = LineInput(F)
        l = Len(str)
        SHITIDYCC = CSng(Mid(str, l - 7, 8))
        str = LineInput(F)
        l = Len(str)
        SHITIDYCD = CSng(Mid(str, l - 7, 8))
        str = LineInput(F)
        l = Len(str)
        YXXJZBC = CSng(Mid(str, l - 11, 12))
        str = LineInput(F)
        l = Len(str)
        YXXJZQD = CSng(Mid(str, l - 11, 12))
        str = LineInput(F)
        l = Len(str)
        YXXJZZD = CSng(Mid(str, l - 11, 12))
        str = LineInput(F)
        l = Len(str)
        CHJXSH = CSng(Mid(str, l - 11, 12))
        str = LineInput(F)
        ' The line after CHJXSH is optional. If it contains the character "2" anywhere, it and the
        ' next line supply CHJXSH2 and CJSKJ; otherwise that line stays in str and the search
        ' below starts from it.
        If InStr(str, "2") > 0 Then
            l = Len(str)
            CHJXSH2 = CSng(Mid(str, l - 11, 12))
            str = LineInput(F)
            l = Len(str)
            CJSKJ = CSng(Mid(str, l - 11, 12))
        Else
            ' Without the optional lines, CHJXSH2 falls back to CHJXSH and CJSKJ to 0.
            CHJXSH2 = CHJXSH
            CJSKJ = 0
        End If
        Do While InStr(str, "桥面竖曲线导线点数") = 0
            str = LineInput(F)
        Loop
        l = Len(str)
        LXJH.dxdzs = CInt(Mid(str, l - 4, 5))
        ' Arrays are sized to the count and filled from index 1, so index 0 stays unused. Two
        ' lines are skipped before the rows.
        ReDim LXJH.xzh(LXJH.dxdzs), LXJH.zgc(LXJH.dxdzs), LXJH.rbj(LXJH.dxdzs)
        str = LineInput(F)
        str = LineInput(F)
        For k = 1 To LXJH.dxdzs
            ' Each row begins with its own row number, which is read into l and discarded.
            Input(F, l)
            Input(F, LXJH.xzh(k))
            Input(F, LXJH.zgc(k))
            Input(F, LXJH.rbj(k))
        Next k
        str = LineInput(F)
        str = LineInput(F)
        l = Len(str)
        LXJH.jdzs = CInt(Mid(str, l - 4, 5))
        str = LineInput(F)
        str = LineInput(F)
        ' Called only after jdzs is known, and before the rows below store into LXJH.x, y, R, A1
        ' and A2.
        RedimPingQuXiax()
        For k = 1 To LXJH.jdzs
            Input(F, l)
            Input(F, LXJH.x(k))
            Input(F, LXJH.y(k))
            Input(F, LXJH.R(k))
            Input(F, LXJH.A1(k))
            Input(F, LXJH.A2(k))
        Next k

        str = LineInput(F)
        str = LineInput(F)
        l = Len(str)
        ' These eight fields, and the later ones stored in ST(0), are converted and then
        ' overwritten. They advance the read position and must still parse, or the read ends
        ' through label 4.
        ST(0) = CSng(Mid(str, l - 14, 15))
        str = LineInput(F)
        l = Len(str)
        ST(0) = CSng(Mid(str, l - 14, 15))
        str = LineInput(F)
        l = Len(str)
        ST(0) = CSng(Mid(str, l - 14, 15))
        str = LineInput(F)
        l = Len(str)
        ST(0) = CSng(Mid(str, l - 14, 15))
        str = LineInput(F)
        l = Len(str)
        ST(0) = CSng(Mid(str, l - 14, 15))
        str = LineInput(F)
        l = Len(str)
        ST(0) = CSng(Mid(str, l - 14, 15))
        str = LineInput(F)
        l = Len(str)
        ST(0) = CSng(Mid(str, l - 14, 15))
        str = LineInput(F)
        l = Len(str)
        ST(0) = CSng(Mid(str, l - 14, 15))
        str = LineInput(F)
        str = LineInput(F)
        l = Len(str)
        ST(0) = CInt(Mid(str, l - 4, 5))
        str = LineInput(F)
        l = Len(str)
        QMXHXFDSHU = CInt(Mid(str, l - 4, 5))
        str = LineInput(F)
        l = Len(str)
        QMXHXFDJU = CSng(Mid(str, l - 7, 8))
        str = LineInput(F)
        l = Len(str)
        ST(0) = CSng(Mid(str, l - 7, 8))
        str = LineInput(F)
        l = Len(str)
        ZLLDXJJD = CSng(Mid(str, l - 7, 8))
        str = LineInput(F)
        l = Len(str)
        ST(0) = CSng(Mid(str, l - 7, 8))
        str = LineInput(F)
        l = Len(str)
        ST(0) = CSng(Mid(str, l - 7, 8))
        str = LineInput(F)
        str = LineInput(F)
        str = LineInput(F)
        str = LineInput(F)
        l = Len(str)
        JED = CInt(Mid(str, l - 4, 5))
        str = LineInput(F)
        l = Len(str)
        FJED = CInt(Mid(str, l - 4, 5))
        str = LineInput(F)
        l = Len(str)
        JSCB = CInt(Mid(str, l - 4, 5))
        str = LineInput(F)
        l = Len(str)
        JLB = CInt(Mid(str, l - 4, 5))
        ' Element counts combine. With JED 10, FJED 2, JSCB 3 and JLB 4, JE0 is 15 and JE1 is 19,
        ' so SXZ rows 16 to 19 are left for the JLB rows filled later.
        JE0 = JED + FJED + JSCB
        JE1 = JE0 + JLB

        ReDim JEOR(JE0, 6) 'JILU NODE MEMBER R'
        ReDim SXZ(JE1, 8)
        ReDim SSCL(JSCB) 'LSD JIEDIAN NO'
        JL0 = 0
        ' Reads lines until one contains "#", parsing each one including the "#" line itself. A
        ' row is kept only when its first integer is a row number from 1 to JE0 and l exceeds 6.
        ' JL0 ends as the largest value seen in the first two columns, or 0.
        Do While InStr(str, "#") = 0
            str = LineInput(F)
            str_IntNo_x(str, TS, l)
            k = TS(1)
            If k > 0 And k <= JE0 And l > 6 Then
                For w = 1 To 6
                    JEOR(k, w) = TS(w + 1)
                Next w
                If JEOR(k, 1) > JL0 Then JL0 = JEOR(k, 1)
                If JEOR(k, 2) > JL0 Then JL0 = JEOR(k, 2)
            End If
        Loop
        ' The line right after the first "#" line is skipped. The second table then runs to the
        ' next "#" line and fills eight SXZ columns from the values after the row number.
        str = LineInput(F)
        Do While InStr(str, "#") = 0
            str = LineInput(F)
            str_DouAr_x(str, ST, l)
            k = ST(1)
            ' Only rows 1 to JE0 are taken here, although SXZ has JE1 rows; the rest come from the
            ' JLB table.
            If k > 0 And k <= JE0 Then
                For w = 1 To 8
                    SXZ(k, w) = ST(w + 1)
                Next w
                ST(1) = 0
            End If
        Loop

        ' The support block and the lines around it are read only when LISANFA is 0.
        If LISANFA = 0 Then
            str = LineInput(F) '组合支座'
            str = LineInput(F)
            l = Len(str)
            QMXHLZS = CInt(Mid(str, l - 4, 5))
            If QMXHLZS > 0 Then
                str = LineInput(F)
                str = LineInput(F)
                ReDim QMXHLZH(QMXHLZS), QMXHLCL(QMXHLZS)
                For k = 1 To QMXHLZS
                    Input(F, l)
                    Input(F, QMXHLZH(k))
                    Input(F, QMXHLCL(k))
                Next k
            End If
            str = LineInput(F)
            str = LineInput(F)
        End If
        ' Each FJED row holds two leading integers that are discarded, then three integers and two
        ' reals.
        If FJED > 0 Then
            ReDim FQMXDYXXI(FJED, 3), FQMXDYXXD(FJED, 2)
            Do While InStr(str, "横向段数") = 0
                str = LineInput(F)
            Loop
            For k = 1 To FJED
                Input(F, l)
                Input(F, l)
                For w = 1 To 3
                    Input(F, FQMXDYXXI(k, w))
                Next w
                Input(F, FQMXDYXXD(k, 1))
                Input(F, FQMXDYXXD(k, 2))
            Next k
            str = LineInput(F)
            str = LineInput(F)
        End If
        If JSCB > 0 Then
            ' Each JSCB row alternates skipped and kept values: two skipped, one integer, two
            ' skipped, four reals into LSDYXXD, then the SSCL entry.
            ReDim LSDYXXI(JSCB), LSDYXXD(JSCB, 4)
            str = LineInput(F)
            str = LineInput(F)
            For k = 1 To JSCB
                Input(F, l)
                Input(F, l)
                Input(F, LSDYXXI(k))
                Input(F, l)
                Input(F, l)
                For w = 1 To 4
                    Input(F, LSDYXXD(k, w))
                Next w
                Input(F, SSCL(k))
            Next k
        End If
        If JLB > 0 Then
            ReDim JLBR(JLB, 5)
            ' Lines are read until the row numbered JLB has been parsed. Lines whose first value
            ' is outside 1 to JLB are passed over, so the table must end with row JLB.
            Do
                '纵向板带、横向条板、虚拟铰（纵向位移约束结点对）'
                str = LineInput(F)
                str_DouAr_x(str, ST, l)
                k = ST(1)
                If k > 0 And k <= JLB Then
                    ' The row width shifts the columns by l - 8. With l at 8, ST(3) to ST(6) go to
                    ' JLBR columns 1 to 4, and ST(7) and ST(8) go to SXZ. With l at 9, ST(3) to
                    ' ST(7) fill columns 1 to 5, and ST(8) and ST(9) go to SXZ.
                    l = l - 8
                    For w = 1 To 4 + l
                        JLBR(k, w) = ST(w + 2)
                    Next w
                    ' These rows land in SXZ rows JE0 + 1 to JE1, after the element rows.
                    SXZ(JE0 + k, 1) = ST(7 + l) : SXZ(JE0 + k, 3) = ST(8 + l)
                    ST(1) = 0
                End If
            Loop While k <> JLB
        End If
        Do While InStr(str, "空间支撑杆件总数") = 0
            str = LineInput(F)
        Loop
        l = Len(str)
        ZCHGJYZS = CInt(Mid(str, l - 4, 5))
        str = LineInput(F)
        If ZCHGJYZS > 0 Then
            ' Only the first three of the six real columns are read here.
            ReDim ZCHGJYXXI(ZCHGJYZS, 2), ZCHGJYXXD(ZCHGJYZS, 6)
            str = LineInput(F)
            For k = 1 To ZCHGJYZS
                Input(F, l)
                For w = 1 To 2
                    Input(F, ZCHGJYXXI(k, w))
                Next w
                For w = 1 To 3
                    Input(F, ZCHGJYXXD(k, w))
                Next w
            Next k
        End If
        str = LineInput(F)
        str = LineInput(F)
        str = LineInput(F)
        str = LineInput(F)
        l = Len(str)
        JS0 = CInt(Mid(str, l - 4, 5))
        ReDim JVS(JS0)
        ' SSCB is a fixed buffer of 20000 columns shared by all blocks. If the running total JBV0
        ' passes 20000, an index error ends the read through label 4.
        ReDim SSCB(3, 20000)
        JBV0 = 0
        Do While InStr(str, "#") = 0
            str = LineInput(F)
            ' A block header carries its block number in its first five characters and its point
            ' count after the full-width colon. Two lines follow before its rows, and each row's
            ' three values are appended after the points of earlier blocks.
            If InStr(str, "变宽点数") > 0 Then
                k = CInt(Mid(str, 1, 5))
                JVS(k) = str_int(str, "：", "")
                str = LineInput(F)
                str = LineInput(F)
                For w = 1 To JVS(k)
                    Input(F, l)
                    JBV0 = JBV0 + 1
                    For l = 1 To 3
                        Input(F, SSCB(l, JBV0))
                    Next l
                Next w
            End If
        Loop

        ' SSC is the exact-size copy: two blocks of 3 and 4 points give JBV0 = 7 and SSC columns 1
        ' to 7.
        ReDim SSC(3, JBV0)
        For w = 1 To JBV0
            For l = 1 To 3
                SSC(l, w) = SSCB(l, w)
            Next l
        Next w

        If LISANFA = 0 Then
            str = LineInput(F)
            str = LineInput(F)
            l = Len(str)
            KJLGJM = CInt(Mid(str, l - 4, 5))
            str = LineInput(F)
            str = LineInput(F)
            ' KJLGXXD gets at least JED + FJED rows even when fewer members are listed, so it can
            ' be indexed by element number.
            ReDim KJLGXXSTR(KJLGJM), KJLGXXI(KJLGJM, 2), KJLGXXD(Math.Max(KJLGJM, JED + FJED), 11)
            For k = 1 To KJLGJM
                Input(F, l)
                Input(F, KJLGXXI(k, 0))
                Input(F, KJLGXXI(k, 1))
                Input(F, KJLGXXI(k, 2))
                For w = 0 To 11
                    Input(F, KJLGXXD(k, w))
                Next w
                ' After the twelve numbers, the rest of the same row is kept as the member's text.
                KJLGXXSTR(k) = LineInput(F)
            Next k
            str = LineInput(F)
            str = LineInput(F)
            str = LineInput(F)
        Else
            ' When LISANFA is not 0, the member block is absent and one line is skipped instead.
            str = LineInput(F)
        End If
        str = LineInput(F)
        l = Len(str)
        JM0 = CInt(Mid(str, l - 4, 5))
        str = LineInput(F)
        str = LineInput(F)
        ' SEG rows hold four values, in columns 1 to 4.
        ReDim SEG(JM0, 5)
        For k = 1 To JM0
            Input(F, l)
            For w = 1 To 4
                Input(F, SEG(k, w))
            Next w
        Next k
        str = LineInput(F)
        str = LineInput(F)
        l = Len(str)
        HXLCLZS = CInt(Mid(str, l - 4, 5))
        If HXLCLZS > 0 Then
            str = LineInput(F)
            str = LineInput(F)
            ReDim HXLCLXXD(HXLCLZS, 7)
            For k = 1 To HXLCLZS
                Input(F, l)
                For w = 1 To 7
                    Input(F, HXLCLXXD(k, w))
                Next w
            Next k
        End If
        str = LineInput(F)
        str = LineInput(F)
        str = LineInput(F)
        str = LineInput(F)
        l = Len(str)
        JC0 = CInt(Mid(str, l - 4, 5))
        If JC0 > 0 Then
            str = LineInput(F)
            str = LineInput(F)
            ReDim yylpmcsR(JC0, 2), JTCN(JC0, 4), JNC0(JC0), yylSTR(JC0)
            ' JSS and SJSC are local buffers for all blocks together. JSIP counts rows across
            ' blocks, and a total above 20000 raises an error that ends the read through label 4.
            Dim JSS(20000) As Integer
            Dim SJSC(20000, 4) As Single
            For k = 1 To JC0
                Input(F, l)
                Input(F, JTCN(k, 2))  '横向联系的纵梁片数'
                Input(F, JTCN(k, 4))  '每块板的纵向位置'
                ' The optional columns follow the header line last read. JTCN(k, 0) is present
                ' only if that header contains "纵向组数", and yylpmcsR(k, 2) only if it contains
                ' "纵向间距".
                If InStr(str, "纵向组数") > 0 Then Input(F, JTCN(k, 0))  '每块板的纵向组数'
                Input(F, yylpmcsR(k, 0)) '横向布置第一片纵向的位置'
                Input(F, yylpmcsR(k, 1)) '横向布置最后一片纵向的位置'
                If InStr(str, "纵向间距") > 0 Then Input(F, yylpmcsR(k, 2)) '每块板的纵向位置'
                Input(F, JTCN(k, 3))  '每个纵向连接板的长度'
            Next k
            str = LineInput(F)
            str = LineInput(F)
            JSIP = 0
            For k = 1 To JC0
                str = LineInput(F)
                str = LineInput(F)
                l = Len(str)
                ' Each block gives its row count in the last five characters of its second line. A
                ' name line and one skipped line follow.
                JNC0(k) = CInt(Mid(str, l - 4, 5)) '每块板的纵梁编号范围与JNC0(K)片纵梁'
                yylSTR(k) = LineInput(F)
                ' A name shorter than two characters is replaced by "N" and the block number, such
                ' as "N3".
                If Len(yylSTR(k)) < 2 Then yylSTR(k) = "N" & k
                str = LineInput(F)
                For w = 1 To JNC0(k)
                    JSIP = JSIP + 1
                    Input(F, l)
                    For l = 1 To 4
                        Input(F, SJSC(JSIP, l))
                    Next l
                    Input(F, SJSC(JSIP, 0))  '单元间距
                    Input(F, JSS(JSIP))      '与'
                Next w
            Next k
            ' SCIP and JYYL are exact-size copies of the JSIP rows gathered above, with SCIP
            ' keeping columns 0 to 4.
            ReDim SCIP(JSIP, 4), JYYL(JSIP)
            For w = 1 To JSIP
                For l = 0 To 4
                    SCIP(w, l) = SJSC(w, l)
                Next l
                JYYL(w) = JSS(w)
            Next w
        End If
        str = LineInput(F)
        str = LineInput(F)
        str = LineInput(F)
        str = LineInput(F)
        l = Len(str)
        JGSY = CInt(Mid(str, l - 4, 5))
        If JGSY > 0 Then
            ' SCAA has twelve columns, but only 1 to 3 are read here.
            ReDim SCAA(JGSY, 12)
            str = LineInput(F)
            str = LineInput(F)
            For k = 1 To JGSY
                Input(F, l)
                For w = 1 To 3
                    Input(F, SCAA(k, w))
                Next w
            Next k
        End If
        str = LineInput(F)
        str = LineInput(F)
        str = LineInput(F)
        str = LineInput(F)
        l = Len(str)
        QCLXZS = CInt(Mid(str, l - 4, 5))
        If QCLXZS > 0 Then
            ReDim QCLXD(QCLXZS, 10), QCLXI(QCLXZS)
            str = LineInput(F)
            str = LineInput(F)
            For k = 1 To QCLXZS
                Input(F, l)
                For w = 1 To 10
                    Input(F, QCLXD(k, w))
                Next w
                Input(F, QCLXI(k))
            Next k
        End If
        str = LineInput(F)
        str = LineInput(F)
        str = LineInput(F)
        str = LineInput(F)
        l = Len(str)
        HZGKZS = CInt(Mid(str, l - 4, 5))
        ' Per-case tables hold at most 100 loads of each kind in their first index. A case with
        ' more raises an index error that ends the read through label 4.
        ReDim JZZLS(HZGKZS), QCHZS(HZGKZS)
        ReDim JZZLXXI(100, HZGKZS), JZZLXXD(100, 3, HZGKZS)
        ReDim QCHZXXI(100, 2, HZGKZS), QCHZXXD(100, 2, HZGKZS), HZGKXXS(HZGKZS)
        For w = 1 To HZGKZS
            Do
                str = LineInput(F)
                ' If the marker "设计荷载信息" appears before a case header, the remaining cases are
                ' skipped and keep the zero counts from the ReDim above.
                If InStr(str, "设计荷载信息") > 0 Then GoTo 2
                If InStr(str, "工况") > 0 Then
                    ' The line after a case header becomes that case's text.
                    HZGKXXS(w) = LineInput(F)
                    Exit Do
                End If
            Loop
            '共线、分布、索网车道荷载信息'
            Do While InStr(str, "集中荷载总数") = 0 : str = LineInput(F) : Loop
            ' The second count, QCHZS, is on the line directly after the one the search found.
            l = Len(str)
            JZZLS(w) = CInt(Mid(str, l - 4, 5)) '集中荷载个数'
            str = LineInput(F)
            l = Len(str)
            QCHZS(w) = CInt(Mid(str, l - 4, 5))
            If JZZLS(w) > 0 Then
                str = LineInput(F)
                str = LineInput(F)
                str = LineInput(F)
                str = LineInput(F)
                For k = 1 To JZZLS(w)
                    Input(F, l)
                    Input(F, JZZLXXD(k, 0, w))
                    Input(F, JZZLXXD(k, 1, w))
                    Input(F, JZZLXXD(k, 2, w))
                    Input(F, JZZLXXD(k, 3, w))
                    Input(F, JZZLXXI(k, w))
                Next k
            End If
            If QCHZS(w) > 0 Then   '不计温度效应！！ＳＤＡ程序'
                str = LineInput(F)
                str = LineInput(F)
                str = LineInput(F)
                For k = 1 To QCHZS(w)
                    Input(F, l)
                    Input(F, QCHZXXI(k, 1, w))
                    Input(F, QCHZXXI(k, 2, w))
                    Input(F, QCHZXXD(k, 1, w))
                    Input(F, QCHZXXD(k, 2, w))
                Next k
            End If
        Next w
2:      '车辆类型'
        Do While InStr(str, "汽车 挂车") = 0 : str = LineInput(F) : Loop
        Input(F, JPQ(1))
        Input(F, JPQ(2))
        Input(F, JPQ(3))
        Input(F, JPQ(4))
        Input(F, JPQ(5))
        ' The 13 extra values are present only when the first value equals 30.
        If JPQ(1) = 30 Then
            ReDim SDPQ(13)
            str = LineInput(F)
            str = LineInput(F)
            str = LineInput(F)
            str = LineInput(F)
            For l = 1 To 13
                Input(F, SDPQ(l))
            Next l
        End If

        If JPQ(3) > 0 Then
            str = LineInput(F)
            str = LineInput(F)
            str = LineInput(F)
            str = LineInput(F)
            ' The count read above is replaced by the one after the full-width colon on the fourth
            ' line, and that count sizes SPXS.
            JPQ(3) = str_int(str, "：", "")
            ReDim SPXS(2, JPQ(3))
            str = LineInput(F)
            str = LineInput(F)
            For k = 1 To JPQ(3)
                Input(F, l)
                For w = 1 To 2
                    Input(F, SPXS(w, k))
                Next w
            Next k
        End If

        str = LineInput(F)
        str = LineInput(F)
        JVET = str_int(str, "：", "")
        If JVET > 0 Then
            ReDim SXET1(JVET), SETA1(JVET, 5)
            str = LineInput(F)
            str = LineInput(F)
            For k = 1 To JVET
                Input(F, l)
                For w = 1 To 5
                    Input(F, SETA1(k, w))
                Next w
                Input(F, SXET1(k))
            Next k
        End If

        str = LineInput(F)
        str = LineInput(F)
        str = LineInput(F)
        If HZGKZS > 0 Then
            ReDim JTST(HZGKZS, 4)
            str = LineInput(F)
            str = LineInput(F)
            For k = 1 To HZGKZS
                ' The row number is read into w and then overwritten by the loop.
                Input(F, w)
                For w = 1 To 4
                    Input(F, JTST(k, w))
                Next w
                ' Columns 2 and 3 are forced into range. A 0 becomes 1 in either column; in column
                ' 3, a 5 becomes 2 and a 3 stays 3.
                If JTST(k, 2) < 1 Then JTST(k, 2) = 1
                If JTST(k, 3) < 1 Then JTST(k, 3) = 1
                If JTST(k, 3) > 3 Then JTST(k, 3) = 2
            Next k
        End If
        ' From here on, errors jump to label 3, which closes the file and returns True, so the
        ' remaining sections may be absent or cut short.
        On Error GoTo 3
        str = LineInput(F)
        str = LineInput(F)
        str = LineInput(F)
        str = LineInput(F)
        l = Len(str)
        CDZS = CInt(Mid(str, l - 4, 5))
        ' The arrays are sized even when CDZS is 0.
        ReDim CedianXXD(CDZS, 4), CedianXXI(CDZS), CedianXXS(CDZS)
        If CDZS > 0 Then
            str = LineInput(F)
            str = LineInput(F)
            For k = 1 To CDZS
                str = LineInput(F)
                ' The point name starts two characters past the position kNstr returns for ",".
                ' The numbers on the same line are then parsed: ST(2) to ST(6) go to columns 0 to
                ' 4, and ST(7) goes to CedianXXI.
                l = kNstr(str, ",")
                CedianXXS(k) = Mid(str, l + 2, Len(str) - l)
                str_DouAr_x(str, ST, l)
                For w = 0 To 4
                    CedianXXD(k, w) = ST(w + 2)
                Next w
                CedianXXI(k) = ST(7)
            Next k
        End If

        str = LineInput(F)
        str = LineInput(F)
        str = LineInput(F)
        str = LineInput(F)
        l = Len(str)
        JFQYZS = CInt(Mid(str, l - 4, 5))
        If JFQYZS > 0 Then
            ReDim JFQYXXD(JFQYZS, 5), JFQYXXS(JFQYZS)
            str = LineInput(F)
            str = LineInput(F)
            For k = 1 To JFQYZS
                str = LineInput(F)
                l = kNstr(str, ",")
                JFQYXXS(k) = Mid(str, l + 2, Len(str) - l)
                ' Same layout as the point rows, but with six values, ST(2) to ST(7), and no
                ' integer column.
                str_DouAr_x(str, ST, l)
                For w = 0 To 5
                    JFQYXXD(k, w) = ST(w + 2)
                Next w
            Next k
        End If

        ' The search skips any lines between the previous section and the spectrum count.
        Do While InStr(str, "谱曲线条数") = 0
            str = LineInput(F)
        Loop
        l = Len(str)
        IJK = CInt(Mid(str, l - 4, 5))
        str = LineInput(F)

        If IJK > 0 Then

            ' Spectra are stored from index 0, unlike the other tables. Within each spectrum,
            ' points are stored from index 1, and a point number before each time and value pair
            ' is discarded.
            For l = 0 To IJK - 1
                str = LineInput(F)
                Input(F, DefSpectral.storePuDat(l).name)
                Input(F, DefSpectral.storePuDat(l).designSpectrumIndex) '1 为地震反应谱 0 为通用反应谱
                str = LineInput(F)
                Input(F, DefSpectral.storePuDat(l).spectrType)
                str = LineInput(F)
                str = LineInput(F)
                Input(F, DefSpectral.storePuDat(l).DampRat)
                str = LineInput(F)
                Input(F, DefSpectral.storePuDat(l).Ratio)
                str = LineInput(F)
                Input(F, DefSpectral.storePuDat(l).RatioDir(0))
                str = LineInput(F)
                Input(F, DefSpectral.storePuDat(l).RatioDir(1))
                str = LineInput(F)
                Input(F, DefSpectral.storePuDat(l).RatioDir(2))
                str = LineInput(F)
                Input(F, DefSpectral.storePuDat(l).NumPoints)
                str = LineInput(F)
                str = LineInput(F)
                For k = 1 To DefSpectral.storePuDat(l).NumPoints
                    Input(F, w)
                    Input(F, DefSpectral.storePuDat(l).Times(k))
                    Input(F, DefSpectral.storePuDat(l).Vals(k))
                Next k
                ' The four chnHW89 factors follow the points only when designSpectrumIndex is 0,
                ' each after one skipped line.
                If DefSpectral.storePuDat(l).designSpectrumIndex = 0 Then
                    Input(F, DefSpectral.storePuDat(l).chnHW89.TypSoil)
                    str = LineInput(F)
                    Input(F, DefSpectral.storePuDat(l).chnHW89.FacHoriSeim)
                    str = LineInput(F)
                    Input(F, DefSpectral.storePuDat(l).chnHW89.FacImport)
                    str = LineInput(F)
                    Input(F, DefSpectral.storePuDat(l).chnHW89.FacZongHe)
                    str = LineInput(F)
                End If

            Next
        End If
3:
200:
        ' Reached after the last section, or from any error after the handler switch.
        FileClose(F)
        Return True
4:      '直接跳出！'
        ' The line being processed when the error happened is kept in DESCRIB, and the function
        ' returns the False set at the start.
        DESCRIB = str
        Exit Function

    End Function
End Module
