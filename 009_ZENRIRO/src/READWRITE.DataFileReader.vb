' Parses one fixed-layout text input file, already open as file number F, into variables and
' arrays declared outside this function, reading from top to bottom in a single pass. Scalar
' settings are cut from the right-hand end of labelled lines. Each table count sizes its arrays
' before the rows are read with Input. Sections are reached by skipping a fixed number of lines or
' by searching for a marker text, so they must appear in exactly the order read here. Flags and
' counts read early decide whether later sections are present, and the two error labels decide how
' failures are reported.
Partial Module READWRITE

    ''' <summary>
    ''' Returns True after the file has been closed at L0. Returns False from L1 with DESCRIB
    ''' holding the last line read, so a caller can show where parsing stopped.
    ''' </summary>
    Function READDATAFILE(ByRef F As Integer) As Boolean
        Dim s As String
        Dim i As Integer, j As Integer, k As Integer, kq As Integer
        ' ii and dd are scratch rows for the line parsers, indexed from 1. Each row is reused line
        ' after line.
        Dim ii() As Integer : ReDim ii(20)
        Dim dd() As Double : ReDim dd(20)
        Dim ok As Boolean
        Dim SCA(,) As Double
        Dim JTC() As Integer
        ' Every runtime error up to the spectrum section lands at L1, including a bad CInt/CDbl, a
        ' too-short line and an index beyond a fixed array.
        On Error GoTo L1
        ok = False
        s = LineInput(F)
        ' Any lines before the first line containing JFDJ are skipped. That line and the six lines
        ' after it each carry one flag.
        Do While InStr(s, "JFDJ") = 0 : s = LineInput(F) : Loop
        k = Len(s)
        ' The value is always right-aligned. For example, a 20-character line ending in " 1" gives
        ' k = 20, and Mid$(s, 19, 2) = " 1" gives 1. A line shorter than the field makes the start
        ' position less than 1, which raises an error and leads to L1.
        JFDJ_OpenSees = CInt(Mid$(s, k - 1, 2))
        s = LineInput(F) : k = Len(s) : JSFANGAN = CInt(Mid$(s, k - 1, 2))
        s = LineInput(F) : k = Len(s) : LISANFA = CInt(Mid$(s, k - 1, 2))
        s = LineInput(F) : k = Len(s) : SolidGJ = CInt(Mid$(s, k - 1, 2))
        s = LineInput(F) : k = Len(s) : FEIXIANXING = CInt(Mid$(s, k - 1, 2))
        s = LineInput(F) : k = Len(s) : ZIZHONG = CInt(Mid$(s, k - 1, 2))
        s = LineInput(F) : k = Len(s) : ShiYan = CInt(Mid$(s, k - 1, 2))
        ' This field is five characters wide, the width every count below uses. Real values use 8,
        ' 12 or 15 characters.
        s = LineInput(F) : k = Len(s) : ZhenXingNumber = CInt(Mid$(s, k - 4, 5))
        '**************************************************************************
        s = LineInput(F) : k = Len(s) : ZZAQXS = CDbl(Mid$(s, k - 7, 8))
        s = LineInput(F) : k = Len(s) : SHITIDYCC = CDbl(Mid$(s, k - 7, 8))
        s = LineInput(F) : k = Len(s) : SHITIDYCD = CDbl(Mid$(s, k - 7, 8))
        s = LineInput(F) : k = Len(s) : YXXJZBC = CDbl(Mid$(s, k - 11, 12))
        s = LineInput(F) : k = Len(s) : YXXJZQD = CDbl(Mid$(s, k - 11, 12))
        s = LineInput(F) : k = Len(s) : YXXJZZD = CDbl(Mid$(s, k - 11, 12))
        s = LineInput(F) : k = Len(s) : CHJXSH = CDbl(Mid$(s, k - 11, 12))

        '*******************************************************************************
        '       桥面竖曲线导线点数
        Do While InStr(s, "桥面竖曲线导线点数") = 0 : s = LineInput(F) : Loop
        ' The marker search starts from the line already held in s. The count read here sizes the
        ' three arrays that follow, and rows are stored from index 1.
        k = Len(s) : LXJH.dxdzs = CInt(Mid$(s, k - 4, 5))
        ReDim LXJH.xzh(LXJH.dxdzs)
        ReDim LXJH.zgc(LXJH.dxdzs)
        ReDim LXJH.rbj(LXJH.dxdzs)
        ' Two header lines are passed over before the rows.
        s = LineInput(F)
        s = LineInput(F)
        For i = 1 To LXJH.dxdzs
            ' Each row starts with its own sequence number, which is read into k and discarded.
            ' Rows are stored by loop order, not by that number.
            Input(F, k)
            Input(F, LXJH.xzh(i))
            Input(F, LXJH.zgc(i))
            Input(F, LXJH.rbj(i))
        Next i

        '*******************************************************************************
        '                                       桥面线形几何数据
        '*******************************************************************************
        '        桥面导线交点数
        s = LineInput(F)
        s = LineInput(F)
        k = Len(s)
        ' The intersection count is read before RedimPingQuXiax runs. The loop below then fills
        ' LXJH.x, y, R, A1 and A2 up to this count.
        LXJH.jdzs = CInt(Mid$(s, k - 4, 5))
        s = LineInput(F) : s = LineInput(F)
        RedimPingQuXiax()
        For i = 1 To LXJH.jdzs
            Input(F, k)
            Input(F, LXJH.x(i))
            Input(F, LXJH.y(i))
            Input(F, LXJH.R(i))
            Input(F, LXJH.A1(i))
            Input(F, LXJH.A2(i))
        Next i
        '*******************************************************************************
        '                                       桥面纵坡设计数据
        '*******************************************************************************
        '       桥面起点桩号
        s = LineInput(F)
        s = LineInput(F)
        k = Len(s)

        ' From here on, each profile value sits in the last 15 characters of its own line.
        LXJH.qmxqmjk = CDbl(Mid$(s, k - 14, 15))
        '       桥面起点标高
        s = LineInput(F)
        k = Len(s)
        LXJH.qmxhp = CDbl(Mid$(s, k - 14, 15))
        '       桥面第一点处桩号
        s = LineInput(F)
        k = Len(s) : LXJH.qmxfsch = CDbl(Mid$(s, k - 14, 15))
        '       桥面第一点处桩号（使用段）
        s = LineInput(F)
        k = Len(s) : LXJH.qmxfschrz = CDbl(Mid$(s, k - 14, 15))
        '       桥面末点桩号
        s = LineInput(F)
        k = Len(s) : LXJH.qmxlqch = CDbl(Mid$(s, k - 14, 15))
        '       桥面末点桩号（使用段）
        s = LineInput(F)
        k = Len(s) : LXJH.qmxlqchrz = CDbl(Mid$(s, k - 14, 15))
        '       桥面最大后竖曲线半径
        s = LineInput(F)
        k = Len(s) : LXJH.qmxhulank = CDbl(Mid$(s, k - 14, 15))
        '       桥面最大后竖曲线半径（使用段）
        s = LineInput(F)
        k = Len(s) : LXJH.qmxhulanz = CDbl(Mid$(s, k - 14, 15))
        '       桥面竖曲线变坡点数
        s = LineInput(F)
        s = LineInput(F)
        k = Len(s) : LXJH.qmxdxhp = CInt(Mid$(s, k - 4, 5))
        '         桥面后续坡段数
        s = LineInput(F)
        k = Len(s) : QMXHXFDSHU = CInt(Mid$(s, k - 4, 5))
        '         桥面后续坡段坡度
        s = LineInput(F)
        k = Len(s) : QMXHXFDJU = CDbl(Mid$(s, k - 7, 8))
        '         桥面后续坡段坡度（使用段）
        s = LineInput(F)
        k = Len(s) : QMXHXFDJG = CDbl(Mid$(s, k - 7, 8))
        '         桥梁侧边跨度
        s = LineInput(F)
        k = Len(s) : ZLLDXJJD = CDbl(Mid$(s, k - 7, 8))
        '       桥面起点段平缓
        s = LineInput(F)
        k = Len(s) : LXJH.qmxqdpy = CDbl(Mid$(s, k - 7, 8))
        '       桥面起点段平缓（使用段）
        s = LineInput(F)
        k = Len(s) : LXJH.qmxzdpy = CDbl(Mid$(s, k - 7, 8))
        ' Three lines are skipped to reach the segment-division counts.
        s = LineInput(F) : s = LineInput(F) : s = LineInput(F)
        '*******************************************************************************
        '                                       桥梁的节段划分
        '*******************************************************************************

        '         集点总数：JE0
        s = LineInput(F)
        k = Len(s) : JED = CInt(Mid$(s, k - 4, 5))
        '         控制集点总数：JE1
        s = LineInput(F)
        k = Len(s) : FJED = CInt(Mid$(s, k - 4, 5))
        '         设置层板的单元个数：JSCB
        s = LineInput(F)
        k = Len(s) : JSCB = CInt(Mid$(s, k - 4, 5))
        '         控量区的单元个数：JLB
        s = LineInput(F)
        k = Len(s) : JLB = CInt(Mid$(s, k - 4, 5))
        ' Worked example: JED = 40, FJED = 2 and JSCB = 3 give JE0 = 45. With JLB = 4, JE1 = 49.
        ' SXZ rows 1 to 45 come from the table below, and rows 46 to 49 come from the JLB section.
        JE0 = JED + FJED + JSCB
        JE1 = JE0 + JLB

        ReDim JEOR(JE0, 6)
        ReDim SXZ(JE1, 8)
        ReDim SSCL(JSCB)


        '***************************************************************
        'FemP(1)一般截面
        JL0 = 0
        ' Reads lines until one contains "#". The "#" line is also parsed before the loop ends, so
        ' header lines and the terminator pass through the same guard.
        Do While InStr(s, "#") = 0
            s = LineInput(F)
            str_IntAr_x(s, ii, k)
            j = ii(1)
            ' A line is kept only when its first integer is a row index from 1 to JE0 and k
            ' exceeds 6. Integers 2 to 7 become JEOR columns 1 to 6.
            If j > 0 And j <= JE0 And k > 6 Then
                For i = 1 To 6
                    JEOR(j, i) = ii(i + 1)
                Next i
                ' JL0 ends as the largest value found in JEOR columns 1 and 2 over all accepted
                ' rows. It stays 0 if no row is accepted.
                If JEOR(j, 1) > JL0 Then JL0 = JEOR(j, 1)
                If JEOR(j, 2) > JL0 Then JL0 = JEOR(j, 2)
            End If
        Loop

        ' Steps past the "#" line that ended the previous table, so the next loop does not stop at
        ' once.
        s = LineInput(F)
        Do While InStr(s, "#") = 0
            s = LineInput(F)
            str_DouAr_x(s, dd, k)
            j = CInt(dd(1))
            ' Only rows 1 to JE0 are filled here, with eight reals each, although SXZ has JE1
            ' rows.
            If j > 0 And j <= JE0 Then
                For i = 1 To 8
                    SXZ(j, i) = dd(i + 1)
                Next i
                ' Clearing dd(1) stops a stale row number from being reused if the next parse
                ' leaves dd(1) unchanged.
                dd(1) = 0
            End If
        Loop

        ' This load-line block exists in the file only when LISANFA is 0. Otherwise the reader
        ' moves straight to the next section.
        If LISANFA = 0 Then
            '*************************************************************************
            'FemP(2)  桥面线荷载参数
            '*************************************************************************
            '        桥面作用线荷载并排数
            s = LineInput(F)
            s = LineInput(F)
            k = Len(s) : QMXHLZS = CInt(Mid$(s, k - 4, 5))
            If QMXHLZS > 0 Then
                s = LineInput(F)
                s = LineInput(F)
                ReDim QMXHLZH(QMXHLZS)
                ReDim QMXHLCL(QMXHLZS)


                For i = 1 To QMXHLZS
                    Input(F, k)
                    Input(F, QMXHLZH(i))
                    Input(F, QMXHLCL(i))

                Next i

            End If

            s = LineInput(F) : s = LineInput(F)
        End If
        '*************************************************************************
        'FemP(3)全桥面集总单刚轮质量参数
        '*************************************************************************
        '          节中桥面强制位移的动力学信息数
        If FJED > 0 Then
            ' Each of the FJED rows holds two leading integers, both discarded into k, then three
            ' integers and two reals.
            ReDim FQMXDYXXI(FJED, 3)
            ReDim FQMXDYXXD(FJED, 2)
            s = LineInput(F)
            s = LineInput(F)
            For i = 1 To FJED
                Input(F, k)
                Input(F, k)
                For j = 1 To 3
                    Input(F, FQMXDYXXI(i, j))
                Next j
                Input(F, FQMXDYXXD(i, 1))
                Input(F, FQMXDYXXD(i, 2))
            Next i
            s = LineInput(F) : s = LineInput(F)
        End If

        ' Each of the JSCB rows holds three integers, four reals and one SSCL value in that order,
        ' again after two discarded leading integers.
        If JSCB > 0 Then
            ReDim LSDYXXI(JSCB, 3)
            ReDim LSDYXXD(JSCB, 4)
            s = LineInput(F) : s = LineInput(F)
            For i = 1 To JSCB
                Input(F, k)
                Input(F, k)
                For j = 1 To 3
                    Input(F, LSDYXXI(i, j))
                Next j
                For j = 1 To 4
                    Input(F, LSDYXXD(i, j))
                Next j
                Input(F, SSCL(i))
            Next i
        End If
        If JLB > 0 Then
            ReDim JLBR(JLB, 5)

            ' This loop has no line-count bound. It ends only after reading a row whose index
            ' equals JLB, so the last row of the table must be numbered JLB.
            Do
                s = LineInput(F)
                str_DouAr_x(s, dd, k)
                j = CInt(dd(1))

                If j > 0 And j <= JLB Then
                    ' The last two values on the line go to SXZ columns 1 and 3 of row JE0 + j.
                    ' The values from dd(3) onward go to JLBR.
                    SXZ(JE0 + j, 1) = dd(k - 1)
                    SXZ(JE0 + j, 3) = dd(k)
                    ' k is reused as a column count here. Worked example: 9 parsed values give
                    ' JLBR(j,1..5) = dd(3..7) and SXZ from dd(8) and dd(9). 8 values give
                    ' JLBR(j,1..4) = dd(3..6) and SXZ from dd(7) and dd(8).
                    If k > 8 Then
                        k = 5
                    Else
                        k = 4
                    End If
                    For i = 1 To k
                        JLBR(j, i) = CInt(dd(i + 2))
                    Next i
                    dd(1) = 0
                End If
                If j = JLB Then Exit Do
            Loop
        End If

        '*************************************************************************
        '                 FemS（1）
        '*************************************************************************
        '         空间支撑杆件总数
        Do While InStr(s, "空间支撑杆件总数") = 0 : s = LineInput(F) : Loop
        ' The marker search again starts from the line left in s by whichever section ran last.
        k = Len(s) : ZCHGJYZS = CInt(Mid$(s, k - 4, 5))
        s = LineInput(F)
        ' Each strut row holds a discarded number, two integers and three reals. With a zero count
        ' nothing is read and the arrays keep their earlier sizes.
        If ZCHGJYZS > 0 Then
            ReDim ZCHGJYXXI(ZCHGJYZS, 2)
            ReDim ZCHGJYXXD(ZCHGJYZS, 3)
            s = LineInput(F)
            For i = 1 To ZCHGJYZS
                Input(F, k)
                For j = 1 To 2
                    Input(F, ZCHGJYXXI(i, j))
                Next j
                For j = 1 To 3
                    Input(F, ZCHGJYXXD(i, j))
                Next j
            Next i
        Else

        End If

        '*************************************************************************
        '                 横梁段
        '*************************************************************************
        '         虚变宽点总数
        s = LineInput(F) : s = LineInput(F) : s = LineInput(F) : s = LineInput(F)
        ' After four lines, the JS0 count sizes JVS. SSCB is a fixed staging area of 20000 points,
        ' and more than that raises an error and leads to L1.
        k = Len(s) : JS0 = CInt(Mid$(s, k - 4, 5))
        ReDim JVS(JS0)
        ReDim SSCB(3, 20000)
        JBV0 = 0
        Do While InStr(s, "#") = 0
            s = LineInput(F)
            ' A block header holds its block index in its first five characters and its point
            ' count after the full-width colon. Its points are appended after those of earlier
            ' blocks.
            If InStr(s, "变宽点数") > 0 Then
                j = CInt(Mid$(s, 1, 5))
                JVS(j) = str_int(s, "：", "")
                s = LineInput(F)
                s = LineInput(F)
                For k = 1 To JVS(j)
                    Input(F, kq)
                    ' JBV0 is a running total across blocks. For example, blocks of 3 and 5 points
                    ' fill columns 1 to 3 and 4 to 8 of SSCB.
                    JBV0 = JBV0 + 1
                    For i = 1 To 3
                        Input(F, SSCB(i, JBV0))
                    Next i
                Next k
            End If

        Loop
        ' SSC is sized to exactly JBV0 columns, and the staged points are copied across so later
        ' code sees no unused columns.
        ReDim SSC(3, JBV0)

        For k = 1 To JBV0
            For i = 1 To 3
                SSC(i, k) = SSCB(i, k)
            Next i
        Next k
        '*************************************************************************
        '                 FemS（2）预加力作用结构单元编号
        '*************************************************************************
        '         空间单元预加力总数
        If LISANFA = 0 Then
            ' Like the load-line block, this prestress table appears in the file only when LISANFA
            ' is 0. Otherwise a single line is skipped.
            s = LineInput(F) : s = LineInput(F)
            k = Len(s) : KJLGJM = CInt(Mid$(s, k - 4, 5))
            s = LineInput(F)
            s = LineInput(F)
            ReDim KJLGXXSTR(KJLGJM)
            ReDim KJLGXXI(KJLGJM, 2)
            ' Rows are filled up to KJLGJM, and each table here is sized to that count.
            ' Each row carries twelve reals in columns 0 to 11.
            ReDim KJLGXXD(KJLGJM, 11)
            For i = 1 To KJLGJM
                Input(F, k)
                ' The three integers of a row go to columns 0 to 2, not 1 to 3 as in most other
                ' tables here.
                Input(F, KJLGXXI(i, 0))
                Input(F, KJLGXXI(i, 1))
                Input(F, KJLGXXI(i, 2))
                For j = 0 To 11
                    Input(F, KJLGXXD(i, j))
                Next j
                ' LineInput after the numeric fields takes the rest of the same row, so the
                ' description is the trailing text on that line.
                KJLGXXSTR(i) = LineInput(F) '预加力文字描述
            Next i
            s = LineInput(F) : s = LineInput(F) : s = LineInput(F)
        Else
            s = LineInput(F)
        End If
        '*************************************************************************
        'FemS（3） 混凝土段几何数据资料
        '*************************************************************************

        '         混凝土材料几何单元总数：JM0
        s = LineInput(F)
        k = Len(s) : JM0 = CInt(Mid$(s, k - 4, 5))
        s = LineInput(F) : s = LineInput(F)
        '                  集中质量单元楼号、控制集点1、控制集点2、单元长
        ReDim SEG(JM0, 5)
        For i = 1 To JM0
            Input(F, k)
            For j = 1 To 4
                Input(F, SEG(i, j))
            Next j
        Next i

        '*************************************************************************
        '            变截面楼层支模几何参数输入
        '*************************************************************************
        '         变化楼层支模总数：HXLCLZS
        s = LineInput(F) : s = LineInput(F)
        k = Len(s) : HXLCLZS = CInt(Mid$(s, k - 4, 5))
        If HXLCLZS > 0 Then
            s = LineInput(F)
            s = LineInput(F)
            ' Each of the HXLCLZS rows holds a discarded number followed by seven reals.
            ReDim HXLCLXXD(HXLCLZS, 7)
            For i = 1 To HXLCLZS
                Input(F, k)
                For j = 1 To 7
                    Input(F, HXLCLXXD(i, j))
                Next j
            Next i
        End If

        '*************************************************************************
        '        跨中悬臂梁单元号
        '*************************************************************************
        '         跨中悬臂梁的单元个数：JC0
        Do While InStr(s, "钢筋总数") = 0 : s = LineInput(F) : Loop
        ' The search for this marker skips any lines left between the previous section and this
        ' one.
        k = Len(s) : JC0 = CInt(Mid$(s, k - 4, 5))

        If JC0 > 0 Then
            s = LineInput(F) : s = LineInput(F)
            ' SCA and JTC are 20000-row staging arrays for every tendon point over all JC0 groups.
            ' They are copied into exactly sized SCIP and JYYL afterwards.
            ReDim yylpmcsR(JC0, 2)
            ReDim JTCN(JC0, 8)
            ReDim JNC0(JC0)
            ReDim yylSTR(JC0)
            ReDim SCA(20000, 4)
            ReDim JTC(20000)
            For i = 1 To JC0
                Input(F, k)
                Input(F, JTCN(i, 2))
                Input(F, JTCN(i, 4))
                ' s still holds the column-header line read just above. An optional column is read
                ' only when its title appears in that header, so both layouts parse with this one
                ' loop.
                If InStr(s, "纵向组数") > 0 Then
                    Input(F, JTCN(i, 0))
                End If
                Input(F, yylpmcsR(i, 0))
                Input(F, yylpmcsR(i, 1))
                If InStr(s, "纵向间距") > 0 Then
                    Input(F, yylpmcsR(i, 2))   '这是纵向间距
                End If
                Input(F, JTCN(i, 3))
            Next i
            s = LineInput(F) : s = LineInput(F)
            JSIP = 0
            ' Each group has two lines ending in its point count, a description line and one
            ' header line, then that many point rows.
            For i = 1 To JC0
                s = LineInput(F) : s = LineInput(F)
                k = Len(s) : JNC0(i) = CInt(Mid$(s, k - 4, 5))

                yylSTR(i) = LineInput(F) '  读出一行即钢束的文字描述
                s = LineInput(F)
                For kq = 1 To JNC0(i)
                    ' JSIP numbers points across all groups. For example, groups of 4 and 6 points
                    ' fill rows 1 to 4 and 5 to 10.
                    JSIP = JSIP + 1
                    Input(F, k)
                    For j = 1 To 4
                        Input(F, SCA(JSIP, j))
                    Next j
                    ' Column 0 is read after columns 1 to 4 on each row. The copy below moves
                    ' columns 0 to 4 together.
                    Input(F, SCA(JSIP, 0))
                    Input(F, JTC(JSIP))
                Next kq
            Next i
            ReDim SCIP(JSIP, 4)
            ReDim JYYL(JSIP)
            For kq = 1 To JSIP
                For j = 0 To 4
                    SCIP(kq, j) = SCA(kq, j)
                Next j
                JYYL(kq) = JTC(kq)
            Next kq

        End If
        '*************************************************************************
        '              钢束工程数量表
        '*************************************************************************
        '            钢束的束数目
        s = LineInput(F) : s = LineInput(F) : s = LineInput(F)
        s = LineInput(F)
        '       单束预估长与钢束时效坐标北（所属的节点）

        k = Len(s) : JGSY = CInt(Mid$(s, k - 4, 5))
        If JGSY > 0 Then
            ReDim SCAA(JGSY, 12)
            s = LineInput(F) : s = LineInput(F)
            For i = 1 To JGSY
                Input(F, k)
                For j = 1 To 3
                    Input(F, SCAA(i, j))
                Next j

            Next i
        End If
        '*************************************************************************
        '         墩的数据
        '*************************************************************************
        '       墩数目：QCLXZS

        s = LineInput(F) : s = LineInput(F) : s = LineInput(F) : s = LineInput(F)
        k = Len(s) : QCLXZS = CInt(Mid$(s, k - 4, 5))
        If QCLXZS > 0 Then
            ' Each of the QCLXZS rows holds a discarded number, ten reals and one integer.
            ReDim QCLXD(QCLXZS, 10)
            ReDim QCLXI(QCLXZS)
            s = LineInput(F) : s = LineInput(F)
            For i = 1 To QCLXZS
                Input(F, k)
                For j = 1 To 10
                    Input(F, QCLXD(i, j))
                Next j
                Input(F, QCLXI(i))
            Next i

        End If
        '*************************************************************************
        '            荷载工况组总数，每种工况总数
        '*************************************************************************
        '            荷载工况组总数
        s = LineInput(F) : s = LineInput(F) : s = LineInput(F) : s = LineInput(F)
        k = Len(s) : HZGKZS = CInt(Mid$(s, k - 4, 5))
        ReDim JZZLS(HZGKZS)
        ReDim QCHZS(HZGKZS)
        ' The load tables have room for 500 rows per group, with the group as the last index. A
        ' group with more than 500 point or vehicle loads raises an error and leads to L1.
        ReDim JZZLXXI(500, HZGKZS)
        ReDim JZZLXXD(500, 3, HZGKZS)
        ReDim QCHZXXI(500, 2, HZGKZS)
        ReDim QCHZXXD(500, 2, HZGKZS)
        ReDim HZGKXXS(HZGKZS)
        For j = 1 To HZGKZS
            s = LineInput(F) : s = LineInput(F)
            ' Each group has a description line followed by two count lines: point loads first,
            ' then vehicle loads.
            HZGKXXS(j) = LineInput(F)
            s = LineInput(F)
            k = Len(s) : JZZLS(j) = CInt(Mid$(s, k - 4, 5))
            s = LineInput(F)
            k = Len(s) : QCHZS(j) = CInt(Mid$(s, k - 4, 5))
            '*************************************************************************
            '                  集中力荷载信息
            '*************************************************************************

            If JZZLS(j) > 0 Then

                ' Point-load rows follow four header lines and hold four reals (columns 0 to 3)
                ' and then one integer.
                s = LineInput(F) : s = LineInput(F) : s = LineInput(F) : s = LineInput(F)
                For i = 1 To JZZLS(j)
                    Input(F, k)
                    Input(F, JZZLXXD(i, 0, j))
                    Input(F, JZZLXXD(i, 1, j))
                    Input(F, JZZLXXD(i, 2, j))
                    Input(F, JZZLXXD(i, 3, j))
                    Input(F, JZZLXXI(i, j))

                Next i
            End If
            If QCHZS(j) > 0 Then

                ' Vehicle-load rows follow three header lines and hold two integers and then two
                ' reals.
                s = LineInput(F) : s = LineInput(F) : s = LineInput(F)
                For i = 1 To QCHZS(j)
                    Input(F, k)
                    Input(F, QCHZXXI(i, 1, j))
                    Input(F, QCHZXXI(i, 2, j))
                    Input(F, QCHZXXD(i, 1, j))
                    Input(F, QCHZXXD(i, 2, j))

                Next i
            End If
        Next j
        '*************************************************************************
        '         节段预制力的信息资料
        '*************************************************************************
        s = LineInput(F) : s = LineInput(F) : s = LineInput(F) : s = LineInput(F)
        s = LineInput(F) : s = LineInput(F)
        ' Five control values are read in a row. JPQ(1) and JPQ(3) decide whether the two optional
        ' tables below are present.
        Input(F, JPQ(1))
        Input(F, JPQ(2))
        Input(F, JPQ(3))
        Input(F, JPQ(4))
        Input(F, JPQ(5))
        '  写入了以下的数据
        If JPQ(1) = 30 Then
            ReDim SDPQ(13)
            s = LineInput(F) : s = LineInput(F) : s = LineInput(F) : s = LineInput(F)
            For j = 1 To 13
                Input(F, SDPQ(j))
            Next j

        End If
        If JPQ(3) > 0 Then
            s = LineInput(F) : s = LineInput(F) : s = LineInput(F) : s = LineInput(F)
            ' The count in JPQ(3) is replaced by str_int's result on the table's own header line,
            ' and that result sizes SPXS.
            JPQ(3) = str_int(s, "：", "")
            ReDim SPXS(2, JPQ(3))
            s = LineInput(F) : s = LineInput(F)
            For k = 1 To JPQ(3)
                Input(F, kq)
                For j = 1 To 2
                    Input(F, SPXS(j, k))
                Next j
            Next k
            '*************************************************************************

        End If
        ' The count comes from the text after the full-width colon on the second line read here.
        s = LineInput(F) : s = LineInput(F) : JVET = str_int(s, "：", "")
        If JVET > 0 Then
            ReDim SXET1(JVET)
            ReDim SETA1(JVET, 5)
            s = LineInput(F) : s = LineInput(F)
            For k = 1 To JVET
                Input(F, kq)
                For j = 1 To 5
                    Input(F, SETA1(k, j))
                Next j
                Input(F, SXET1(k))
            Next k
        End If
        '*************************************************************************
        '         混凝土段强制能量计算过程控制变量
        '*************************************************************************
        s = LineInput(F) : s = LineInput(F) : s = LineInput(F)
        '                轴向、横向、立向3个数值
        If HZGKZS > 0 Then
            ReDim JTST(HZGKZS, 4)
            s = LineInput(F) : s = LineInput(F)
            For i = 1 To HZGKZS
                ' The row number is read into j, which the inner loop then reuses as its column
                ' counter.
                Input(F, j)
                For j = 1 To 4
                    Input(F, JTST(i, j))
                Next j
                ' Columns 2 and 3 are raised to at least 1. A column-3 value above 3 becomes 2, so
                ' 0 becomes 1, 3 stays 3 and 5 becomes 2.
                If JTST(i, 2) < 1 Then JTST(i, 2) = 1
                If JTST(i, 3) < 1 Then JTST(i, 3) = 1
                If JTST(i, 3) > 3 Then JTST(i, 3) = 2
            Next i

        End If

        '*************************************************************************
        '         测点定义参数
        '*************************************************************************
        s = LineInput(F) : s = LineInput(F) : s = LineInput(F) : s = LineInput(F)
        k = Len(s) : CDZS = CInt(Mid$(s, k - 4, 5))
        ' These arrays are resized even when CDZS is 0, which leaves a single element at index 0.
        ReDim CedianXXD(CDZS, 4)
        ReDim CedianXXI(CDZS)
        ReDim CedianXXS(CDZS)

        If CDZS > 0 Then
            s = LineInput(F) : s = LineInput(F)
            For k = 1 To CDZS
                Input(F, kq)
                For j = 0 To 4
                    Input(F, CedianXXD(k, j))
                Next j
                Input(F, CedianXXI(k))
                Input(F, CedianXXS(k))
            Next

        End If

        '*************************************************************************
        '           桥墩的分期浇筑数据
        '*************************************************************************
        s = LineInput(F) : s = LineInput(F) : s = LineInput(F) : s = LineInput(F)
        k = Len(s) : JFQYZS = CInt(Mid$(s, k - 4, 5))
        If JFQYZS > 0 Then
            ReDim JFQYXXD(JFQYZS, 5)
            ReDim JFQYXXS(JFQYZS)
            s = LineInput(F) : s = LineInput(F)
            For k = 1 To JFQYZS
                ' Each pour row is read as a whole line. The text and the numbers are then split
                ' from it by hand rather than with Input.
                s = LineInput(F)
                i = kNstr(s, ",")
                ' The description is taken from two characters past position i to the end of the
                ' line. Mid$ simply stops at the end of the string.
                JFQYXXS(k) = Mid$(s, i + 2, Len(s) - i)
                ' i is then reused for the value count. dd(2) to dd(7) become columns 0 to 5, and
                ' dd(1) is left out.
                str_DouAr_x(s, dd, i)
                For j = 0 To 5
                    JFQYXXD(k, j) = dd(j + 2)
                Next j
            Next k

        End If
        '*************************************************************************
        '         作用谱曲线
        '*************************************************************************
        On Error GoTo L0
        Do While InStr(s, "谱曲线条数") = 0 : s = LineInput(F) : Loop
        k = Len(s) : i = CInt(Mid$(s, k - 4, 5))
        s = LineInput(F)

        If i > 0 Then
            ' Spectra are stored from index 0, unlike the 1-based tables above, so i spectra fill
            ' storePuDat(0) to storePuDat(i - 1).
            Dim outSpectNum As Integer = i - 1

            For j = 0 To outSpectNum
                ' Each spectrum field follows its own label line, which is read into s and
                ' discarded.
                s = LineInput(F)
                Input(F, (storePuDat(j)).PuName)
                Input(F, (storePuDat(j)).IDlstIndex)
                s = LineInput(F)
                Input(F, (storePuDat(j)).fypLxXi)
                s = LineInput(F)
                Input(F, (storePuDat(j)).FacSoil)
                s = LineInput(F)
                Input(F, (storePuDat(j)).FacHoriSeim)
                s = LineInput(F)
                Input(F, (storePuDat(j)).FacImport)
                s = LineInput(F)
                Input(F, (storePuDat(j)).FacZongHe)
                s = LineInput(F)
                Input(F, (storePuDat(j)).DampRat)
                s = LineInput(F)
                Input(F, (storePuDat(j)).PsjBL)
                s = LineInput(F)
                Input(F, storePuDat(j).dirplus(1))
                s = LineInput(F)
                Input(F, storePuDat(j).dirplus(2))
                s = LineInput(F)
                Input(F, storePuDat(j).dirplus(3))
                s = LineInput(F)
                Input(F, (storePuDat(j)).PsjNum)
                s = LineInput(F)
                s = LineInput(F)
                ' PsjNum, read just above, sets how many period-value pairs follow. Each pair is
                ' preceded by a discarded row number.
                For k = 1 To storePuDat(j).PsjNum
                    Input(F, kq)
                    Input(F, storePuDat(j).PuPrd(k))
                    Input(F, storePuDat(j).PuVal(k))
                Next k
            Next j
        End If

L0:
200:    FileClose(F)
        ' Both a normal end and any error in the spectrum section arrive here, close the file and
        ' return True.
        READDATAFILE = True
        Exit Function
L1:
        ' The file is not closed here. DESCRIB receives the last line read, which locates the
        ' failing section.
        DESCRIB = s
        READDATAFILE = ok
    End Function

End Module
