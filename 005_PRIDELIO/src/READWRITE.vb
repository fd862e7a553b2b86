''' <summary>
''' Loads a saved model from a text data file into shared module-level variables and arrays, and
''' supplies small string helpers used to parse such lines. OpenBLTSAVEBAK opens BLTSAVEBAK.BLT
''' under ALTAVEL_Path\Data, keeps its first line in filename and passes the open file number to
''' READDATAFILE. READDATAFILE walks the file in a fixed order. It takes scalars from fixed-width
''' line tails and reads counted tables with Input. It finds sections by label text or by a "#"
''' terminator line. Counts read early size the arrays and bound later loops, so the file's sections
''' must come in exactly the order the code reads them. The remaining functions split a line into
''' numbered tokens, take a value between two marker characters, or look up a key in a bracketed
''' section of a text file.
''' </summary>
Module READWRITE
    ''' <summary>
    ''' Returns True only when READDATAFILE succeeds. Any error, including a missing file, jumps to
    ''' the handler, which closes F and leaves the result False.
    ''' </summary>
    Public Function OpenBLTSAVEBAK() As Boolean
        Dim F, J1, N As Integer
        Dim STR1 As String

        On Error GoTo LineOpenError
        '--------------------------------------------------
        OpenBLTSAVEBAK = False
        F = FreeFile()
        STR1 = ALTAVEL_Path & "\Data\BLTSAVEBAK.BLT"
        FileOpen(F, STR1, OpenMode.Input)
        filename = LineInput(F)
        If Not READDATAFILE(F) Then GoTo LineOpenError
        FileClose(F)
        For J1 = 1 To Len(filename)
            If Mid(filename, J1, 1) = "\" Then N = J1
        Next

        OpenBLTSAVEBAK = True
        '--------------------------------------------------
        Exit Function
LineOpenError:
        '出错处理
        FileClose(F)
    End Function
    ''' <summary>
    ''' Reads from F, which the caller has already opened and positioned, and closes F itself on
    ''' success. On an error it returns False without closing F, so the caller must close it. Each
    ''' section fills module-level arrays, and the counts it reads both size those arrays and drive
    ''' later loops, so a count taken from the wrong line shifts every section after it.
    ''' </summary>
    Public Function READDATAFILE(ByRef F As Integer) As Boolean
        Dim Line1 As String
        Dim I, J1, N As Integer
        Dim KM() As Integer
        Dim X3() As Double
        Dim SCIP0(,) As Double
        Dim JYYL0() As Integer
        ReDim KM(20), X3(20)

        On Error GoTo LineOpenError
        '--------------------------------------------------
        READDATAFILE = False

        ' Lines are skipped until one contains JFDJ. The flag is the last two characters of that
        ' line, so a line ending in " 1" gives 1.
        Line1 = LineInput(F)
        Do Until InStr(Line1, "JFDJ") <> 0
            Line1 = LineInput(F)
        Loop
        N = Len(Line1)
        JFDJ_OpenSees = CInt(Mid(Line1, N - 1, 2))

        ' Each scalar sits at the right end of its own line in a field counted back from the last
        ' character: two characters for flags, five for counts, and eight, twelve or fifteen for
        ' reals. Values must therefore be right-aligned within that width.
        Line1 = LineInput(F) : N = Len(Line1) : JSFANGAN = CInt(Mid(Line1, N - 1, 2))
        Line1 = LineInput(F) : N = Len(Line1) : LISANFA = CInt(Mid(Line1, N - 1, 2))
        Line1 = LineInput(F) : N = Len(Line1) : SolidGJ = CInt(Mid(Line1, N - 1, 2))
        Line1 = LineInput(F) : N = Len(Line1) : FEIXIANXING = CInt(Mid(Line1, N - 1, 2))
        Line1 = LineInput(F) : N = Len(Line1) : ZIZHONG = CInt(Mid(Line1, N - 1, 2))
        Line1 = LineInput(F) : N = Len(Line1) : ShiYan = CInt(Mid(Line1, N - 1, 2))
        Line1 = LineInput(F) : N = Len(Line1) : ZhenXingNumber = CInt(Mid(Line1, N - 4, 5))
        Line1 = LineInput(F) : N = Len(Line1) : ZZAQXS = CDbl(Mid(Line1, N - 7, 8))
        Line1 = LineInput(F) : N = Len(Line1) : SHITIDYCC = CDbl(Mid(Line1, N - 7, 8))
        ' A zero or near-zero value (below 0.009) falls back to 1.0. SHITIDYCD follows the same
        ' rule.
        If SHITIDYCC < 0.009 Then SHITIDYCC = 1.0
        Line1 = LineInput(F) : N = Len(Line1) : SHITIDYCD = CDbl(Mid(Line1, N - 7, 8))
        If SHITIDYCD < 0.009 Then SHITIDYCD = 1.0

        Line1 = LineInput(F) : N = Len(Line1) : YXXJZBC = CDbl(Mid(Line1, N - 11, 12))
        Line1 = LineInput(F) : N = Len(Line1) : YXXJZQD = CDbl(Mid(Line1, N - 11, 12))

        Line1 = LineInput(F) : N = Len(Line1) : YXXJZZD = CDbl(Mid(Line1, N - 11, 12))
        Line1 = LineInput(F) : N = Len(Line1) : CHJXSH = CDbl(Mid(Line1, N - 11, 12))
        ' This line is optional. If it contains a "2" anywhere, it supplies CHJXSH2 and the next
        ' line supplies CJSKJ. Otherwise CHJXSH2 copies CHJXSH, CJSKJ is 0, and the line already
        ' read is the first one tested by the label search below.
        Line1 = LineInput(F)
        If InStr(Line1, "2") > 0 Then
            N = Len(Line1)
            CHJXSH2 = CDbl(Mid(Line1, N - 11, 12))
            Line1 = LineInput(F) : N = Len(Line1) : CJSKJ = CDbl(Mid(Line1, N - 11, 12))
        Else
            CHJXSH2 = CHJXSH : CJSKJ = 0.0
        End If
        Do Until InStr(Line1, "桥面竖曲线导线点数") <> 0
            Line1 = LineInput(F)
        Loop
        N = Len(Line1) : LXJH.dxdzs = CInt(Mid(Line1, N - 4, 5))
        ReDim LXJH.xzh(LXJH.dxdzs), LXJH.zgc(LXJH.dxdzs), LXJH.rbj(LXJH.dxdzs)
        Line1 = LineInput(F) : Line1 = LineInput(F)
        For J1 = 1 To LXJH.dxdzs
            ' The leading sequence number is read into N and discarded. Rows land in slots by
            ' reading order, not by that number; the same holds for the other Input loops.
            Input(F, N)
            Input(F, LXJH.xzh(J1)) : Input(F, LXJH.zgc(J1)) : Input(F, LXJH.rbj(J1))
        Next
        Line1 = LineInput(F) : Line1 = LineInput(F)
        N = Len(Line1) : LXJH.jdzs = CInt(Mid(Line1, N - 4, 5))
        ' RedimPingQuXiax is called only after jdzs is known and before the x, y, R, A1 and A2
        ' rows are stored.
        Line1 = LineInput(F) : Line1 = LineInput(F) : RedimPingQuXiax()
        For J1 = 1 To LXJH.jdzs
            Input(F, N) : Input(F, LXJH.x(J1)) : Input(F, LXJH.y(J1)) : Input(F, LXJH.R(J1))
            Input(F, LXJH.A1(J1)) : Input(F, LXJH.A2(J1))
        Next

        Line1 = LineInput(F) : Line1 = LineInput(F)
        N = Len(Line1) : LXJH.qmxqmjk = CDbl(Mid(Line1, N - 14, 15))
        Line1 = LineInput(F) : N = Len(Line1) : LXJH.qmxhp = CDbl(Mid(Line1, N - 14, 15))
        Line1 = LineInput(F) : N = Len(Line1) : LXJH.qmxfsch = CDbl(Mid(Line1, N - 14, 15))
        Line1 = LineInput(F) : N = Len(Line1) : LXJH.qmxfschrz = CDbl(Mid(Line1, N - 14, 15))
        Line1 = LineInput(F) : N = Len(Line1) : LXJH.qmxlqch = CDbl(Mid(Line1, N - 14, 15))
        Line1 = LineInput(F) : N = Len(Line1) : LXJH.qmxlqchrz = CDbl(Mid(Line1, N - 14, 15))
        Line1 = LineInput(F) : N = Len(Line1) : LXJH.qmxhulank = CDbl(Mid(Line1, N - 14, 15))
        Line1 = LineInput(F) : N = Len(Line1) : LXJH.qmxhulanz = CDbl(Mid(Line1, N - 14, 15))
        Line1 = LineInput(F) : Line1 = LineInput(F)
        N = Len(Line1) : LXJH.qmxdxhp = CInt(Mid(Line1, N - 4, 5))
        Line1 = LineInput(F) : N = Len(Line1) : QMXHXFDSHU = CInt(Mid(Line1, N - 4, 5))
        Line1 = LineInput(F) : N = Len(Line1) : QMXHXFDJU = CDbl(Mid(Line1, N - 7, 8))
        Line1 = LineInput(F) : N = Len(Line1) : QMXHXFDJG = CDbl(Mid(Line1, N - 7, 8))
        Line1 = LineInput(F) : N = Len(Line1) : ZLLDXJJD = CDbl(Mid(Line1, N - 7, 8))
        Line1 = LineInput(F) : N = Len(Line1) : LXJH.qmxqdpy = CDbl(Mid(Line1, N - 7, 8))
        Line1 = LineInput(F) : N = Len(Line1) : LXJH.qmxzdpy = CDbl(Mid(Line1, N - 7, 8))

        Line1 = LineInput(F) : Line1 = LineInput(F)
        Line1 = LineInput(F) : Line1 = LineInput(F)
        N = Len(Line1) : JED = CInt(Mid(Line1, N - 4, 5))
        Line1 = LineInput(F) : N = Len(Line1) : FJED = CInt(Mid(Line1, N - 4, 5))
        Line1 = LineInput(F) : N = Len(Line1) : JSCB = CInt(Mid(Line1, N - 4, 5))
        Line1 = LineInput(F) : N = Len(Line1) : JLB = CInt(Mid(Line1, N - 4, 5))
        ' For example, JED=10, FJED=2, JSCB=4 and JLB=3 give JE0=16 and JE1=19. The JLB rows of
        ' SXZ then occupy rows 17 to 19.
        JE0 = JED + FJED + JSCB : JE1 = JE0 + JLB
        ReDim JEOR(JE0, 6), SXZ(JE1, 8), SSCL(JSCB)
        JL0 = 0
        ' A row is stored only when its index lies in 1..JE0 and it has at least seven tokens (the
        ' index plus six values). JL0 ends as the largest value seen in columns 1 and 2.
        Do Until InStr(Line1, "#") <> 0
            ' str_IntAr_x consumes Line1 token by token and leaves it empty after a data row. On
            ' the "#" line the conversion fails before anything is removed, so Line1 still holds
            ' "#" for the loop test, and KM(1) becomes 0 so that line is not stored.
            Line1 = LineInput(F) : str_IntAr_x(Line1, KM, N) : J1 = KM(1)
            If J1 > 0 And J1 <= JE0 And N > 6 Then
                For I = 1 To 6 : JEOR(J1, I) = KM(I + 1) : Next
                If JEOR(J1, 1) > JL0 Then JL0 = JEOR(J1, 1)
                If JEOR(J1, 2) > JL0 Then JL0 = JEOR(J1, 2)
            End If
        Loop
        ' One line after the terminator is skipped. Each SXZ row then gives an index in 1..JE0
        ' followed by eight reals, and the loop stops on "#" in the same way as the loop above.
        Line1 = LineInput(F)
        Do Until InStr(Line1, "#") <> 0
            Line1 = LineInput(F) : str_DouAr_x(Line1, X3, N) : J1 = X3(1)
            If J1 > 0 And J1 <= JE0 Then
                For I = 1 To 8 : SXZ(J1, I) = X3(I + 1) : Next
                X3(1) = 0.0
            End If
        Loop

        ReDim QMXHLJM(JED, 1)
        ' If another section's label appears before this table's label, the table is treated as
        ' absent and QMXHLJM keeps the zeros from its ReDim.
        Do Until InStr(Line1, "序号 i端系梁 j端系梁") <> 0
            If InStr(Line1, "非桥面系单元横向信息") > 0 _
            Or InStr(Line1, "拉索单元张拉力及横向信息") > 0 _
            Or InStr(Line1, "支承杆件元信息") > 0 Then GoTo 50
            Line1 = LineInput(F)
        Loop
        For J1 = 1 To JED
            Input(F, N) : Input(F, QMXHLJM(J1, 0)) : Input(F, QMXHLJM(J1, 1))
        Next

50:     If FJED > 0 Then
            ' Each row starts with two integers that are discarded, followed by two integer values
            ' and two real values.
            ReDim FQMXDYXXI(FJED, 3), FQMXDYXXD(FJED, 2)
            Do Until InStr(Line1, "横向段数") <> 0
                Line1 = LineInput(F)
            Loop
            For J1 = 1 To FJED
                Input(F, N) : Input(F, N)
                For I = 1 To 2 : Input(F, FQMXDYXXI(J1, I)) : Next
                Input(F, FQMXDYXXD(J1, 1)) : Input(F, FQMXDYXXD(J1, 2))
            Next
        End If

        If JSCB > 0 Then
            ReDim LSDYXXI(JSCB), LSDYXXD(JSCB, 4)
            Do Until InStr(Line1, "索距") <> 0
                Line1 = LineInput(F)
            Loop
            For J1 = 1 To JSCB
                ' After two discarded integers, a row gives one integer, four reals and its SSCL
                ' value.
                Input(F, N) : Input(F, N) : Input(F, LSDYXXI(J1))
                For I = 1 To 4 : Input(F, LSDYXXD(J1, I)) : Next
                Input(F, SSCL(J1))
            Next
        End If

        If JLB > 0 Then
            ReDim JLBR(JLB, 5)
            ' Lines are read until one whose index equals JLB, so the last row must carry index
            ' JLB. Lines with an index outside 1..JLB are skipped.
            Do
                Line1 = LineInput(F) : str_DouAr_x(Line1, X3, N) : J1 = X3(1)
                If J1 > 0 And J1 <= JLB Then
                    ' N becomes the token count minus 8. After the index and one unused token come
                    ' 4+N integers, then the reals for SXZ columns 1 and 3. For example, 9 tokens
                    ' give N=1, JLBR columns 1..5 from X3(3..7), and SXZ from X3(8) and X3(9).
                    ' JLBR has five columns, so N can only be 0 or 1.
                    N = N - 8
                    For I = 1 To 4 + N
                        JLBR(J1, I) = CInt(X3(I + 2))
                    Next
                    SXZ(JE0 + J1, 1) = X3(7 + N)
                    SXZ(JE0 + J1, 3) = X3(8 + N)
                    X3(1) = 0.0
                End If
            Loop Until J1 = JLB
        End If

        Do Until InStr(Line1, "空间支撑杆件总数") <> 0
            Line1 = LineInput(F)
        Loop
        N = Len(Line1) : ZCHGJYZS = CInt(Mid(Line1, N - 4, 5)) : Line1 = LineInput(F)
        If ZCHGJYZS > 0 Then
            ReDim ZCHGJYXXI(ZCHGJYZS, 1) : ReDim ZCHGJYXXD(ZCHGJYZS, 6)

            Line1 = LineInput(F)
            ' If this line already shows the next section's label, the table is taken as empty and
            ' the count is reset to 0.
            If InStr(Line1, "系梁材料号") > 0 Then
                ZCHGJYZS = 0
            Else
                For J1 = 1 To ZCHGJYZS
                    Input(F, N) : Input(F, ZCHGJYXXI(J1, 1))
                    ' A type outside 1..3 ends the table early and jumps to the next section
                    ' search, leaving the later rows at zero.
                    If ZCHGJYXXI(J1, 1) < 1 Or ZCHGJYXXI(J1, 1) > 3 Then GoTo 100
                    For I = 1 To 6 : Input(F, ZCHGJYXXD(J1, I)) : Next
                Next
            End If
        End If

100:    Do Until InStr(Line1, "截面几何类型总数") <> 0
            Line1 = LineInput(F)
        Loop
        N = Len(Line1) : JS0 = CInt(Mid(Line1, N - 4, 5))
        ' SSCB is a fixed 20000-row buffer for the points of all sections. JBV0 counts them, and
        ' they are then copied into SSC, sized to exactly JBV0.
        ReDim JVS(JS0), SSCB(3, 20000) : JBV0 = 0
        Do Until InStr(Line1, "#") <> 0
            Line1 = LineInput(F)
            If InStr(Line1, "变宽点数") > 0 Then
                ' The section number comes from the first five characters of the line and the
                ' point count from the text after the full-width colon. A count of 3, for example,
                ' appends three rows to SSCB.
                J1 = CInt(Mid(Line1, 1, 5))
                JVS(J1) = str_int(Line1, "：", "") : Line1 = LineInput(F) : Line1 = LineInput(F)
                For I = 1 To JVS(J1)
                    Input(F, N) : JBV0 = JBV0 + 1
                    For N = 1 To 3 : Input(F, SSCB(N, JBV0)) : Next
                Next
            End If
        Loop
        ReDim SSC(3, JBV0)
        For I = 1 To JBV0 : For N = 1 To 3 : SSC(N, I) = SSCB(N, I) : Next : Next

        ' The member table is read only when LISANFA is 0. Otherwise a single line is skipped.
        If LISANFA = 0 Then
            Line1 = LineInput(F)
            Line1 = LineInput(F) : N = Len(Line1) : KJLGJM = CInt(Mid(Line1, N - 4, 5))
            Line1 = LineInput(F) : Line1 = LineInput(F)
            ReDim KJLGXXSTR(KJLGJM), KJLGXXI(KJLGJM, 2)
            ' Rows are indexed up to KJLGJM, so the table holds at least KJLGJM rows.
            ReDim KJLGXXD(Math.Max(KJLGJM, JED + FJED), 11)
            For J1 = 1 To KJLGJM
                Input(F, N) : Input(F, KJLGXXI(J1, 0)) : Input(F, KJLGXXI(J1, 1)) : Input(F, KJLGXXI(J1, 2))
                For I = 0 To 11
                    Input(F, KJLGXXD(J1, I))
                Next
                ' The text left after the numeric fields is read as a line and kept in KJLGXXSTR.
                KJLGXXSTR(J1) = LineInput(F)
            Next
            Line1 = LineInput(F) : Line1 = LineInput(F) : Line1 = LineInput(F)
        Else
            Line1 = LineInput(F)
        End If
        Line1 = LineInput(F) : N = Len(Line1) : JM0 = CInt(Mid(Line1, N - 4, 5))
        Line1 = LineInput(F) : Line1 = LineInput(F)
        ReDim SEG(JM0, 5)
        For J1 = 1 To JM0
            Input(F, N)
            For I = 1 To 4 : Input(F, SEG(J1, I)) : Next
        Next

        Do Until InStr(Line1, "钢筋总数：") <> 0
            Line1 = LineInput(F)
        Loop
        N = Len(Line1) : JC0 = CInt(Mid(Line1, N - 4, 5))
        If JC0 > 0 Then
            Line1 = LineInput(F) : Line1 = LineInput(F)
            ReDim yylpmcsR(JC0, 2)
            ReDim JTCN(JC0, 4), JNC0(JC0), yylSTR(JC0)
            ' SCIP0 and JYYL0 are 20000-row buffers. The point rows of all groups are appended in
            ' order and counted by JSIP, then copied into SCIP and JYYL of exactly JSIP rows.
            ReDim SCIP0(20000, 4), JYYL0(20000)

            For J1 = 1 To JC0
                Input(F, N) : Input(F, JTCN(J1, 2)) : Input(F, JTCN(J1, 4))
                ' The optional columns depend on the line read just before this loop. JTCN column
                ' 0 is read only if that line contains 纵向组数, and yylpmcsR column 2 only if it
                ' contains 纵向间距.
                If InStr(Line1, "纵向组数") > 0 Then Input(F, JTCN(J1, 0))
                Input(F, yylpmcsR(J1, 0)) : Input(F, yylpmcsR(J1, 1))
                If InStr(Line1, "纵向间距") > 0 Then Input(F, yylpmcsR(J1, 2))
                Input(F, JTCN(J1, 3))
            Next
            Line1 = LineInput(F) : Line1 = LineInput(F) : JSIP = 0
            For J1 = 1 To JC0
                Line1 = LineInput(F) : Line1 = LineInput(F) : N = Len(Line1)
                JNC0(J1) = CInt(Mid(Line1, N - 4, 5))
                yylSTR(J1) = LineInput(F)
                ' A missing or one-character group name becomes N followed by the group number, so
                ' group 3 gets N3.
                If Len(yylSTR(J1)) < 2 Then
                    yylSTR(J1) = "N" & CStr(J1)
                End If
                Line1 = LineInput(F)
                For I = 1 To JNC0(J1)
                    JSIP = JSIP + 1 : Input(F, N)
                    ' The first four values fill columns 1..4 and the fifth goes to column 0.
                    For N = 1 To 4 : Input(F, SCIP0(JSIP, N)) : Next
                    Input(F, SCIP0(JSIP, 0)) : Input(F, JYYL0(JSIP))
                Next
            Next
            ReDim SCIP(JSIP, 4), JYYL(JSIP)
            For I = 1 To JSIP
                For N = 0 To 4 : SCIP(I, N) = SCIP0(I, N) : Next : JYYL(I) = JYYL0(I)
            Next
        End If
        Line1 = LineInput(F) : Line1 = LineInput(F) : Line1 = LineInput(F) : Line1 = LineInput(F)
        N = Len(Line1) : JGSY = CInt(Mid(Line1, N - 4, 5))
        If JGSY > 0 Then
            ' Only columns 1..3 of SCAA are filled here.
            ReDim SCAA(JGSY, 12)
            Line1 = LineInput(F) : Line1 = LineInput(F)
            For J1 = 1 To JGSY
                Input(F, N)
                For N = 1 To 3 : Input(F, SCAA(J1, N)) : Next
            Next
        End If
        Line1 = LineInput(F) : Line1 = LineInput(F) : Line1 = LineInput(F) : Line1 = LineInput(F)
        N = Len(Line1) : QCLXZS = CInt(Mid(Line1, N - 4, 5))
        If QCLXZS > 0 Then
            ReDim QCLXD(QCLXZS, 10), QCLXI(QCLXZS)
            Line1 = LineInput(F) : Line1 = LineInput(F)
            For J1 = 1 To QCLXZS
                Input(F, N)
                For N = 1 To 10 : Input(F, QCLXD(J1, N)) : Next
                Input(F, QCLXI(J1))
            Next
        End If


        Line1 = LineInput(F) : Line1 = LineInput(F) : Line1 = LineInput(F) : Line1 = LineInput(F)
        N = Len(Line1) : HZGKZS = CInt(Mid(Line1, N - 4, 5))
        ReDim JZZLS(HZGKZS), QCHZS(HZGKZS)
        ' Each load case allows up to 500 rows per table, indexed first by row and then by case
        ' number.
        ReDim JZZLXXI(500, HZGKZS), JZZLXXD(500, 3, HZGKZS)
        ReDim QCHZXXI(500, 2, HZGKZS), QCHZXXD(500, 2, HZGKZS)
        ReDim HZGKXXS(HZGKZS)
        ' Each case starts at a line containing 工况. Meeting 设计荷载信息 first ends the loop early,
        ' leaving the remaining cases with zero counts.
        For I = 1 To HZGKZS
            Do
                Line1 = LineInput(F)
            Loop Until InStr(Line1, "设计荷载信息") > 0 _
                    Or InStr(Line1, "工况") > 0
            If InStr(Line1, "设计荷载信息") > 0 Then Exit For
            ' The line after the case label is kept as the case's description.
            HZGKXXS(I) = LineInput(F)
            Do Until InStr(Line1, "集中荷载总数") <> 0
                Line1 = LineInput(F)
            Loop
            N = Len(Line1) : JZZLS(I) = CInt(Mid(Line1, N - 4, 5))
            Line1 = LineInput(F) : N = Len(Line1) : QCHZS(I) = CInt(Mid(Line1, N - 4, 5))
            If JZZLS(I) > 0 Then
                Line1 = LineInput(F) : Line1 = LineInput(F) : Line1 = LineInput(F) : Line1 = LineInput(F)
                For J1 = 1 To JZZLS(I)
                    Input(F, N)
                    For N = 0 To 3 : Input(F, JZZLXXD(J1, N, I)) : Next
                    Input(F, JZZLXXI(J1, I))
                Next
            End If
            If QCHZS(I) > 0 Then
                Line1 = LineInput(F) : Line1 = LineInput(F) : Line1 = LineInput(F)
                For J1 = 1 To QCHZS(I)
                    Input(F, N)
                    For N = 1 To 2 : Input(F, QCHZXXI(J1, N, I)) : Next
                    For N = 1 To 2 : Input(F, QCHZXXD(J1, N, I)) : Next
                Next
            End If
        Next

        Do Until InStr(Line1, "汽车 挂车") <> 0
            Line1 = LineInput(F)
        Loop
        ' JPQ(1) equal to 30 adds the 13-value SDPQ block, and a positive JPQ(3) adds the SPXS
        ' table.
        Input(F, JPQ(1)) : Input(F, JPQ(2)) : Input(F, JPQ(3)) : Input(F, JPQ(4)) : Input(F, JPQ(5))

        If JPQ(1) = 30 Then
            ReDim SDPQ(13)
            Line1 = LineInput(F) : Line1 = LineInput(F) : Line1 = LineInput(F) : Line1 = LineInput(F)
            For N = 1 To 13 : Input(F, SDPQ(N)) : Next
        End If

        If JPQ(3) > 0 Then
            Line1 = LineInput(F) : Line1 = LineInput(F) : Line1 = LineInput(F) : Line1 = LineInput(F)
            ' JPQ(3) is overwritten by the row count after the full-width colon. If no number is
            ' there, str_int gives 0 and no rows are read.
            JPQ(3) = str_int(Line1, "：", "")
            ReDim SPXS(2, JPQ(3))
            Line1 = LineInput(F) : Line1 = LineInput(F)
            For J1 = 1 To JPQ(3)
                Input(F, N)
                For I = 1 To 2 : Input(F, SPXS(I, J1)) : Next
            Next
        End If

        ' JVET is taken from the text after the full-width colon. A line without a number gives 0
        ' and skips the table.
        Line1 = LineInput(F) : Line1 = LineInput(F) : JVET = str_int(Line1, "：", "")
        If JVET > 0 Then
            ReDim SXET1(JVET), SETA1(JVET, 5)
            Line1 = LineInput(F) : Line1 = LineInput(F)
            For J1 = 1 To JVET
                Input(F, N)
                For I = 1 To 5 : Input(F, SETA1(J1, I)) : Next
                Input(F, SXET1(J1))
            Next
        End If

        Line1 = LineInput(F) : Line1 = LineInput(F) : Line1 = LineInput(F)
        If HZGKZS > 0 Then
            ReDim JTST(HZGKZS, 4)
            Line1 = LineInput(F) : Line1 = LineInput(F)
            For I = 1 To HZGKZS
                Input(F, N)
                For N = 1 To 4 : Input(F, JTST(I, N)) : Next
                ' Out-of-range values are clamped. Column 2 below 1 becomes 1. Column 3 below 1
                ' becomes 1 and above 3 becomes 2, so 0 becomes 1, 4 becomes 2, and 3 stays 3.
                If JTST(I, 2) < 1 Then JTST(I, 2) = 1
                If JTST(I, 3) < 1 Then JTST(I, 3) = 1
                If JTST(I, 3) > 3 Then JTST(I, 3) = 2
            Next
        End If

        FileClose(F)

        READDATAFILE = True
        Exit Function
LineOpenError:
        '出错处理
    End Function
    ''' <summary>
    ''' Splits foc on commas, lowercase x, spaces, tabs, CR and LF, stores the tokens as reals in TD
    ''' from index 1, returns their count in J1 and writes 0 to TD(J1+1). For example, "5, 2.5x3"
    ''' gives 5, 2.5 and 3 with J1=3. foc is ByRef and is consumed. On a conversion error, the
    ''' tokens already stored remain, J1 counts them, and TD(J1+1) is 0.
    ''' </summary>
    Public Sub str_DouAr_x(ByRef foc As String, ByRef TD() As Double, ByRef J1 As Integer)
        Dim N, N1 As Integer
        Dim SHUJU As String
        On Error GoTo LineOpenError
        J1 = 0 : foc = Trim(foc)
        Do While Len(foc) > 0
            N1 = Len(foc)
            For N = 1 To N1
                SHUJU = Mid(foc, N, 1)
                If SHUJU = "," Or SHUJU = "x" Or SHUJU = " " Or SHUJU = Chr(13) Or SHUJU = Chr(10) Or SHUJU = Chr(9) Then Exit For
            Next
            If N > 1 Then
                J1 = J1 + 1 : TD(J1) = CDbl(Mid(foc, 1, N - 1))
            End If
            ' The loop ends when the separator is the last character. With no separator found, N
            ' reaches N1+1 and the remainder becomes empty, which also ends the loop.
            If N = N1 Then Exit Do
            foc = Trim(Mid(foc, N + 1, N1))
        Loop
        TD(J1 + 1) = 0.0
        Exit Sub
LineOpenError:
        TD(J1 + 1) = 0.0
        Exit Sub
    End Sub
    ''' <summary>
    ''' Tokenizes exactly as str_DouAr_x does, but converts each token with CInt, so a real token is
    ''' rounded to an integer and a non-numeric token ends the parse.
    ''' </summary>
    Public Sub str_IntAr_x(ByRef foc As String, ByRef TD() As Integer, ByRef J1 As Integer)
        Dim N, N1 As Integer
        Dim SHUJU As String
        On Error GoTo LineOpenError
        J1 = 0 : foc = Trim(foc)
        Do While Len(foc) > 0
            N1 = Len(foc)
            For N = 1 To N1
                SHUJU = Mid(foc, N, 1)
                If SHUJU = "," Or SHUJU = "x" Or SHUJU = " " Or SHUJU = Chr(13) Or SHUJU = Chr(10) Or SHUJU = Chr(9) Then Exit For
            Next
            If N > 1 Then
                J1 = J1 + 1 : TD(J1) = CInt(Mid(foc, 1, N - 1))
            End If
            If N = N1 Then Exit Do
            foc = Trim(Mid(foc, N + 1, N1))
        Loop
        TD(J1 + 1) = 0
        Exit Sub
LineOpenError:
        TD(J1 + 1) = 0
        Exit Sub
    End Sub
    ''' <summary>
    ''' Returns the 1-based position of the first character equal to str, or the length of CHRACTER
    ''' when none matches. For example, ("a:b", ":") gives 2 and ("abc", "z") gives 3. A str longer
    ''' than one character never matches.
    ''' </summary>
    Public Function kNstr(ByVal CHRACTER As String, ByVal str As String) As Integer
        Dim I, N As Integer
        N = Len(CHRACTER)
        For I = 1 To N
            If Mid(CHRACTER, I, 1) = str Then
                kNstr = I : Exit Function
            End If
        Next
        kNstr = N
    End Function
    ''' <summary>
    ''' Returns the text between the first str1 and the first str2, so ("a:12;b", ":", ";") gives
    ''' "12". The result is empty unless str2 comes after str1. A missing str2 counts as the last
    ''' character, which is then excluded.
    ''' </summary>
    Public Function str_str(ByVal CHRACTER As String, ByVal str1 As String, ByVal str2 As String) As String
        Dim N0, N1 As Integer
        N0 = kNstr(CHRACTER, str1) + 1 : N1 = kNstr(CHRACTER, str2)
        If N1 > N0 Then str_str = Mid(CHRACTER, N0, N1 - N0) Else str_str = ""
    End Function
    ''' <summary>
    ''' Converts the text after the first str1, up to but not including the first str2. With str2
    ''' empty, the text runs to the end: ("count：12", "：", "") gives N0=7, N1=9 and the result 12.
    ''' Any failure, including a missing str1, returns 0.
    ''' </summary>
    Public Function str_int(ByVal CHRACTER As String, ByVal str1 As String, ByVal str2 As String) As Integer
        Dim N0, N1 As Integer
        On Error GoTo LineOpenError
        N0 = kNstr(CHRACTER, str1) + 1 : N1 = kNstr(CHRACTER, str2)
        If str2 = "" Then N1 = N1 + 1
        str_int = CInt(Mid(CHRACTER, N0, N1 - N0))
        Exit Function
LineOpenError: str_int = 0
        Exit Function
    End Function
    ''' <summary>
    ''' Parses space-separated integers and a-b ranges into TD from index 1 and returns their count
    ''' in J1. For example, "3-5 8" yields 3, 4, 5 and 8 with J1=4. On an error, TD(J1+1) is set to
    ''' 0.
    ''' </summary>
    Public Sub str_IntAr(ByVal foc As String, ByRef TD() As Integer, ByRef J1 As Integer)
        Dim J, N0, N1, Kn As Integer
        Dim Strings As String
        On Error GoTo LineOpenError
        J1 = 0
        Do While Len(foc) > 0
            N0 = kNstr(foc, "-") : N1 = kNstr(foc, " ")
            ' N0 is the dash position and N1 the space position, each equal to the length when
            ' absent. N1 > N0 therefore means the leading token is a range: "3-5 8" gives N0=2,
            ' N1=4, J=3 and an upper bound of CInt("5 ")=5.
            If N1 > N0 Then
                J = CInt(Mid(foc, 1, N0 - 1)) : N0 = CInt(Mid(foc, N0 + 1, N1 - N0))
                For Kn = J To N0
                    J1 = J1 + 1 : TD(J1) = Kn
                Next
            ElseIf N1 > 0 Then
                If N1 = 1 And Mid(foc, 1, N1) = " " Then GoTo 10
                Kn = CInt(Mid(foc, 1, N1)) : J1 = J1 + 1 : TD(J1) = Kn
            End If
10:         N0 = Len(foc) + 1 : Strings = Trim(Mid(foc, N1 + 1, N0 - N1))
            foc = Strings
        Loop
        Exit Sub
LineOpenError: TD(J1 + 1) = 0
    End Sub

    ''' <summary>
    ''' Finds the first line containing "[section]", then the first later line containing "key=",
    ''' and returns everything after that line's first "=", untrimmed. Matching is by substring, and
    ''' the key search runs to the end of the file rather than stopping at the next section. If
    ''' nothing matches, the result is a single space. An error skips to the close and returns
    ''' whatever had been found so far.
    ''' </summary>
    Public Function GetPrivateFileString(ByVal lpApplicationName As String, ByVal lpKeyName As String, ByVal lpFileName As String) As String
        On Error Resume Next
        Dim n_count As Integer, n_line As Integer, n_char As Integer
        Dim s_string As String, s_fstring As String

        On Error GoTo LINE1
        n_count = FreeFile()
        FileOpen(n_count, lpFileName, OpenMode.Input)
        lpApplicationName = "[" & lpApplicationName & "]"
        lpKeyName = lpKeyName & "="
        s_fstring = " "
        Do While Not EOF(n_count)
            s_string = LineInput(n_count)
            If InStr(s_string, lpApplicationName) > 0 Then
                Do While Not EOF(n_count)
                    s_string = LineInput(n_count)
                    If InStr(s_string, lpKeyName) > 0 Then
                        n_line = Len(s_string)
                        For n_char = 1 To n_line
                            If Mid(s_string, n_char, 1) = "=" Then Exit For
                        Next
                        s_fstring = Mid(s_string, n_char + 1, n_line)
                        Exit Do
                    End If
                Loop
                Exit Do
            End If
        Loop
LINE1:
        FileClose(n_count)
        GetPrivateFileString = s_fstring
    End Function

    ''' <summary>
    ''' Converts the text after the first str1, up to the first str2 found in the remainder; with
    ''' str2 empty, it takes the whole remainder. For example, ("L=2.5m", "=", "m") gives N0=3,
    ''' remainder "2.5m", N1=3 and the result 2.5. If str2 is absent, the remainder's last character
    ''' is dropped, and any conversion failure returns 0.
    ''' </summary>
    Public Function str_Dou(ByVal CHRACTER As String, ByVal str1 As String, ByVal str2 As String) As Double
        Dim N0, N1 As Integer
        Dim STRING1 As String
        On Error GoTo LineOpenError
        N0 = kNstr(CHRACTER, str1) + 1 : STRING1 = Mid(CHRACTER, N0, Len(CHRACTER) - N0 + 1)
        N1 = kNstr(STRING1, str2) - 1
        If str2 = "" Then N1 = N1 + 1
        str_Dou = CDbl(Mid(STRING1, 1, N1))
        Exit Function
LineOpenError: str_Dou = 0.0
        Exit Function
    End Function


End Module
