' Parses an already opened sequential text data file, whose channel number is F, into the
' module-level arrays and scalars of READWRITE. It works section by section: header switches, road
' alignment, element connectivity and properties, cross-sections, rebar, vehicles, load cases,
' test and design results, measurement points and integration regions. Reading only moves forward.
' Sections are found by scanning for marker text with LineInput, fixed fields are cut from the
' right end of a line with Mid, and table rows are read field by field with Input. Counts read
' early (element totals, the case count HZGKZS, point counts) size the arrays that later sections
' fill, so the section order must match the file. The file is closed on both success and failure;
' the result is True only if the whole file was read without an exception.
Imports System.Math
Imports word = Microsoft.Office.Interop.Word
Imports BLTWORD = Microsoft.Office.Interop.Word
Partial Module READWRITE

    ''' <summary>
    ''' F must be a channel already opened for input. The function closes it on every path, so the
    ''' caller cannot read from it afterwards.
    ''' </summary>
    Public Function READALTAVELFILE2(ByRef F As Integer) As Boolean
        '注意F 指出了 打开的数据文件的通道号
        Dim H, G, IL As Integer
        Dim LEN2, II As Integer
        ' Scratch buffers for parsed rows, indices 0 to 20. The row tables below read values
        ' starting at index 1.
        Dim LIS(20) As Integer
        Dim RLIS(20) As Single
        Dim J As Integer '一个常用的循环参数
        Dim FLOAT1 As Single

        Dim REC As String '一个常用于存贮记录数据的字符型变量
        Dim isOK As Boolean
        REC = ""
        isOK = False
        '************************************************************
        Try
            ' Stays False until the first load-case header in the measurement-point section. After
            ' that, every non-empty line is parsed as a point row.
            Dim DaoJiaoTuiChuHouType As Boolean

            REC = LineInput(F)
            '数据文件头标识检查部分

            While (InStr(REC, "JFDJ") = 0)
                REC = LineInput(F)
            End While

            ' Fixed-width header fields sit at the right end of each line. Mid(REC, LEN2 - k + 1,
            ' k) keeps the last k characters, and the assignment converts them to the target's
            ' type. For a 20-character line, Mid(REC, 19, 2) takes characters 19 and 20.
            LEN2 = Len(REC)
            '计算机类型
            JFDJ_OpenSees = Mid(REC, LEN2 - 1, 2)

            REC = LineInput(F)
            LEN2 = Len(REC)
            JSFANGAN = Mid(REC, LEN2 - 1, 2)

            REC = LineInput(F)
            LEN2 = Len(REC)
            LISANFA = Mid(REC, LEN2 - 1, 2)

            REC = LineInput(F)
            LEN2 = Len(REC)
            SolidGJ = Mid(REC, LEN2 - 1, 2)

            REC = LineInput(F)
            LEN2 = Len(REC)
            FEIXIANXING = Mid(REC, LEN2 - 1, 2)

            REC = LineInput(F)
            LEN2 = Len(REC)
            ZIZHONG = Mid(REC, LEN2 - 1, 2)

            REC = LineInput(F)
            LEN2 = Len(REC)
            ShiYan = Mid(REC, LEN2 - 1, 2)

            REC = LineInput(F)
            LEN2 = Len(REC)
            ' Counts like this one come from the last five characters. The safety factor and the
            ' two following values use the last eight, and the group after them the last twelve.
            ZhenXingNumber = Mid(REC, LEN2 - 4, 5)
            '自重安全系数
            REC = LineInput(F)
            LEN2 = Len(REC)
            ZZAQXS = Mid(REC, LEN2 - 7, 8)

            REC = LineInput(F)
            LEN2 = Len(REC)
            SHITIDYCC = Mid(REC, LEN2 - 7, 8)

            REC = LineInput(F)
            LEN2 = Len(REC)
            SHITIDYCD = Mid(REC, LEN2 - 7, 8)

            REC = LineInput(F)
            LEN2 = Len(REC)
            YXXJZBC = Mid(REC, LEN2 - 11, 12)

            REC = LineInput(F)
            LEN2 = Len(REC)
            YXXJZQD = Mid(REC, LEN2 - 11, 12)

            REC = LineInput(F)
            LEN2 = Len(REC)
            YXXJZZD = Mid(REC, LEN2 - 11, 12)

            REC = LineInput(F)   '主梁架设后次数（CHJXSH）
            LEN2 = Len(REC)
            CHJXSH = Mid(REC, LEN2 - 11, 12)

            REC = LineInput(F)
            ' This line selects an optional two-line block. If it contains any character "2",
            ' CHJXSH2 is read from this line and CJSKJ from the next. Otherwise CHJXSH2 copies
            ' CHJXSH, CJSKJ is zero, and the line is not used further.
            If InStr(REC, "2") > 0 Then
                LEN2 = Len(REC)
                CHJXSH2 = Mid(REC, LEN2 - 11, 12) '第二种主梁架设后次数（CHJXSH2）

                REC = LineInput(F)
                LEN2 = Len(REC)
                CJSKJ = Mid(REC, LEN2 - 11, 12) '持久状况短期荷载主梁折减系数（CJSKJ）
            Else
                CHJXSH2 = CHJXSH
                CJSKJ = 0.0F
            End If

            ' JMWGLX always comes from a fresh line, whichever branch ran above.
            REC = LineInput(F)
            LEN2 = Len(REC)
            JMWGLX = Mid(REC, LEN2 - 1, 2)

            ' Lines are skipped until the vertical-curve point-count marker; the last five
            ' characters of that line give LXJH.dxdzs.
            While (InStr(REC, "桥面竖曲线导线点数") = 0)
                REC = LineInput(F)
            End While
            LEN2 = Len(REC)
            LXJH.dxdzs = Mid(REC, LEN2 - 4, 5)
            ' The three arrays get indices 0 to dxdzs. Rows fill 1 to dxdzs, and index 0 is not
            ' written here.
            ReDim LXJH.xzh(LXJH.dxdzs)
            ReDim LXJH.zgc(LXJH.dxdzs)
            ReDim LXJH.rbj(LXJH.dxdzs)
            REC = LineInput(F)
            REC = LineInput(F)

            ' Each row has four delimited fields. The first, a row number, lands in LEN2 and is
            ' discarded. With dxdzs = 0 the loop does not run.
            For IL = 1 To LXJH.dxdzs
                Input(F, LEN2) : Input(F, LXJH.xzh(IL))
                Input(F, LXJH.zgc(IL)) : Input(F, LXJH.rbj(IL))
            Next IL

            REC = LineInput(F)  ' ifDXT

            REC = LineInput(F)  ' 导线点数

            LEN2 = Len(REC)

            ' The alignment point count is cut from the last five characters of the second line
            ' after the vertical-curve table.
            LXJH.jdzs = Mid(REC, LEN2 - 4, 5)


            REC = LineInput(F) '段数
            REC = LineInput(F) '序号 坐标x(m) 坐标y(m)  半径r(m)  转角a1(度) 转角a2(度)

            ' Runs after LXJH.jdzs is known and before the loop writes LXJH.x, y, R, A1 and A2 for
            ' indices 1 to jdzs.
            Call RedimPingQuXiax()
            For IL = 1 To LXJH.jdzs

                Input(F, LEN2)
                Input(F, LXJH.x(IL))
                Input(F, LXJH.y(IL))
                Input(F, LXJH.R(IL))
                Input(F, LXJH.A1(IL))
                Input(F, LXJH.A2(IL))


            Next IL
            ' The load lines that follow are each read into RLIS(0), and each overwrites the one
            ' before. Only the file position carries forward from them.
            REC = LineInput(F)
            REC = LineInput(F)
            LEN2 = Len(REC)
            RLIS(0) = Mid(REC, LEN2 - 14, 15)

            REC = LineInput(F) ' 路面铺装平均荷载 klj
            LEN2 = Len(REC)
            RLIS(0) = Mid(REC, LEN2 - 14, 15)

            REC = LineInput(F) ' 路缘（护栏）板平均荷载 klq 
            LEN2 = Len(REC)
            RLIS(0) = Mid(REC, LEN2 - 14, 15)

            REC = LineInput(F) '墩身自重荷载
            LEN2 = Len(REC)
            RLIS(0) = Mid(REC, LEN2 - 14, 15)

            REC = LineInput(F) '竖向二期荷载：恒载1
            LEN2 = Len(REC)
            RLIS(0) = Mid(REC, LEN2 - 14, 15)

            REC = LineInput(F) '横向二期负载：恒载2
            LEN2 = Len(REC)
            RLIS(0) = Mid(REC, LEN2 - 14, 15)

            REC = LineInput(F) '桥面横坡变化点数：N  IFDPUD/角度单位： DIREK
            LEN2 = Len(REC)
            RLIS(0) = Mid(REC, LEN2 - 14, 15)

            REC = LineInput(F)
            LEN2 = Len(REC)
            RLIS(0) = Mid(REC, LEN2 - 14, 15)

            REC = LineInput(F)
            REC = LineInput(F) ' 导角    
            LEN2 = Len(REC)

            ' If the chamfer marker is absent, DAOJIAOCC falls back to 0.1; the line is consumed
            ' either way.
            If InStr(REC, "导角") > 0 Then
                DAOJIAOCC = Mid(REC, LEN2 - 11, 12)
            Else
                DAOJIAOCC = 0.1
            End If


            REC = LineInput(F) ' 桥面铺装荷载横向分段个数 QMXHXFDSHU 
            LEN2 = Len(REC)
            QMXHXFDSHU = Mid(REC, LEN2 - 4, 5)

            REC = LineInput(F)
            LEN2 = Len(REC)
            QMXHXFDJU = Mid(REC, LEN2 - 7, 8)

            REC = LineInput(F)
            LEN2 = Len(REC)
            RLIS(0) = Mid(REC, LEN2 - 7, 8)

            REC = LineInput(F)  '纵梁线荷载折减系数 ZLLDXJJD
            LEN2 = Len(REC)
            ZLLDXJJD = Mid(REC, LEN2 - 7, 8)

            REC = LineInput(F)
            LEN2 = Len(REC)
            RLIS(0) = Mid(REC, LEN2 - 7, 8)

            REC = LineInput(F)
            LEN2 = Len(REC)
            RLIS(0) = Mid(REC, LEN2 - 7, 8)

            REC = LineInput(F)
            REC = LineInput(F)
            REC = LineInput(F)

            '桥面单元数
            '最大节点号
            '结构类型数
            '结构系梁个数
            REC = LineInput(F)
            LEN2 = Len(REC)
            JED = Mid(REC, LEN2 - 4, 5)

            REC = LineInput(F)
            LEN2 = Len(REC)
            FJED = Mid(REC, LEN2 - 4, 5)
            REC = LineInput(F)
            LEN2 = Len(REC)
            JSCB = Mid(REC, LEN2 - 4, 5)

            REC = LineInput(F)
            LEN2 = Len(REC)
            JLB = Mid(REC, LEN2 - 4, 5)

            ' The first three counts share element numbers 1 to JE0, and the JLB rows follow up to
            ' JE1. For example, JED = 40, FJED = 10, JSCB = 8 and JLB = 5 give JE0 = 58 and JE1 =
            ' 63, so JLB row 2 uses SXZ row 60.
            JE0 = JED + FJED + JSCB
            JE1 = JE0 + JLB

            ' Column 0 of JEOR and SXZ is not written in this function. Element data sits in
            ' columns 1 to 6 and 1 to 8.
            ReDim JEOR(0 To JE0, 6)
            ReDim SXZ(0 To JE1, 8)
            ReDim SSCL(0 To JSCB)  '索距
            ' JL0 ends as the largest value found in the first two JEOR columns, starting from 0.
            JL0 = 0

            ' The "#" test comes before each read, so the line containing "#" is itself parsed
            ' before the loop stops. Rows are ignored when their first integer is outside 1 to
            ' JE0, or when str_IntNo_x leaves LEN2 at 6 or less.
            While (InStr(REC, "#") = 0)
                REC = LineInput(F)
                str_IntNo_x(REC, LIS, LEN2)
                II = LIS(1)
                If II > 0 And II <= JE0 And LEN2 > 6 Then
                    For J = 1 To 6
                        JEOR(II, J) = LIS(J + 1)
                    Next J
                    If JEOR(II, 1) > JL0 Then JL0 = JEOR(II, 1)
                    If JEOR(II, 2) > JL0 Then JL0 = JEOR(II, 2)
                End If
            End While

            ' One line is consumed between the two tables. The second table copies the eight
            ' values after the element number into SXZ, using the same 1 to JE0 range.
            REC = LineInput(F)
            While (InStr(REC, "#") = 0)
                REC = LineInput(F)
                str_DouAr_x(REC, RLIS, LEN2)

                II = CInt(RLIS(1))
                If II > 0 And II <= JE0 Then
                    For J = 1 To 8
                        SXZ(II, J) = RLIS(J + 1)
                    Next J
                    ' Clearing RLIS(1) after use keeps this element number from being matched
                    ' again if the next line leaves that slot untouched.
                    RLIS(1) = 0
                End If
            End While

            ReDim QMXHLJM(0 To JED, 1) '桥面系连结信息

            ' Searches for the connection-table header. If a marker of a later section appears
            ' first, the table is skipped, QMXHLJM stays all zero, and reading resumes at LL666
            ' with REC still on that marker.
            While InStr(REC, "序号 i端系梁 j端系梁") = 0
                If InStr(REC, "非桥面系单元横向信息") > 0 Then
                    GoTo LL666
                End If
                If InStr(REC, "拉索单元张拉力及横向信息") > 0 Then
                    GoTo LL666
                End If
                If InStr(REC, "支承杆件元信息") > 0 Then
                    GoTo LL666
                End If

                REC = LineInput(F)
            End While
            ' There is one row per element 1 to JED: a discarded row number, then the i-end and
            ' j-end values in columns 0 and 1.
            For II = 1 To JED
                Input(F, LEN2)
                Input(F, QMXHLJM(II, 0))
                Input(F, QMXHLJM(II, 1))
            Next II
LL666:
50:
            '读入桥面系横向信息
            If FJED > 0 Then
                ReDim FQMXDYXXI(0 To FJED, 2)
                ReDim FQMXDYXXD(0 To FJED, 2)

                While InStr(REC, "横向段数") = 0
                    REC = LineInput(F)
                End While
                For II = 1 To FJED
                    ' Each row starts with two discarded fields, followed by the two integer
                    ' values.
                    Input(F, LEN2) : Input(F, LEN2)
                    For J = 1 To 2
                        Input(F, FQMXDYXXI(II, J))
                    Next J
                    ' REC is still the header line found above, so the header decides whether
                    ' every row carries an extra j-end field. That field is read into J and not
                    ' kept.
                    If InStr(REC, "j端系梁") > 0 Then
                        Input(F, J)
                    End If

                    Input(F, FQMXDYXXD(II, 1)) : Input(F, FQMXDYXXD(II, 2))
                Next II

            End If
            If JSCB > 0 Then
                ReDim LSDYXXI(0 To JSCB)
                ReDim LSDYXXD(0 To JSCB, 4)

                While InStr(REC, "索距") = 0
                    REC = LineInput(F)
                End While
                ' Each row holds two discarded fields, one integer, four values, and then the
                ' spacing, which goes into SSCL.
                For II = 1 To JSCB
                    Input(F, LEN2) : Input(F, LEN2)
                    Input(F, LSDYXXI(II))
                    For J = 1 To 4
                        Input(F, LSDYXXD(II, J))
                    Next J
                    Input(F, SSCL(II))
                Next II
            End If
            If JLB > 0 Then
                ReDim JLBR(0 To JLB, 5)
                ' FORMAT(2F10.2,2I5,5X,3F10.1)
                While 1
                    REC = LineInput(F)
                    str_DouAr_x(REC, RLIS, LEN2)
                    II = CInt(RLIS(1))
                    If II > 0 And II <= JLB Then
                        ' LEN2 - 8 counts the extra columns. With LEN2 = 8, RLIS(3..6) go to JLBR
                        ' columns 1 to 4, and RLIS(7) and RLIS(8) go to SXZ columns 1 and 3. With
                        ' LEN2 = 9, five values are copied and the SXZ pair shifts to RLIS(8) and
                        ' RLIS(9).
                        LEN2 = LEN2 - 8
                        For J = 1 To 4 + LEN2
                            JLBR(II, J) = RLIS(J + 2)
                        Next J
                        SXZ(JE0 + II, 1) = RLIS(7 + LEN2) : SXZ(JE0 + II, 3) = RLIS(8 + LEN2)
                        RLIS(1) = 0
                    End If
                    If II = JLB Then Exit While
                End While
            End If
LL999:
            While InStr(REC, "空间支撑杆件总数") = 0
                REC = LineInput(F)
            End While
            LEN2 = Len(REC)
            ' Support-member count. The next line is consumed before the rows.
            ZCHGJYZS = Mid(REC, LEN2 - 4, 5)
            '读入截面类型信息
            REC = LineInput(F)

            If ZCHGJYZS > 0 Then

                ReDim ZCHGJYXXI(0 To ZCHGJYZS, 1)
                ReDim ZCHGJYXXD(0 To ZCHGJYZS, 6)
                ' FORMAT(3X,2I4　,5F10.2)
                REC = LineInput(F)
                ' If the first row line carries the tie-beam material header instead, the count is
                ' reset to 0 and no rows are read; the arrays stay at the size already given.
                If InStr(REC, "系梁材料号") > 0 Then
                    ZCHGJYZS = 0
                Else

                    For IL = 1 To ZCHGJYZS
                        REC = LineInput(F)
                        str_DouAr_x(REC, RLIS, LEN2)   '准备读入截面参数
                        ZCHGJYXXI(IL, 1) = RLIS(2)   '截面材料属性
                        ZCHGJYXXD(IL, 1) = RLIS(3)  '支座面积
                        ZCHGJYXXD(IL, 2) = RLIS(4)  '支座抗弯刚度EI
                        ZCHGJYXXD(IL, 3) = RLIS(5)  '支座抗弯刚度EI
                        ' Rows with more than five parsed values supply height and stiffness
                        ' directly. Shorter rows get a height of 0.3 × (SXZ(1,3) − SXZ(1,4)) from
                        ' element 1, for example 0.3 × (2.0 − 0.5) = 0.45, plus factor 1 and
                        ' stiffness 1E08.
                        If LEN2 > 5 Then
                            ZCHGJYXXD(IL, 4) = RLIS(6) '支座截面高
                            ZCHGJYXXD(IL, 5) = RLIS(7) '支座刚度系数
                            ZCHGJYXXD(IL, 6) = RLIS(8) '支座刚度 1E08
                        Else
                            ZCHGJYXXD(IL, 4) = 0.3 * (SXZ(1, 3) - SXZ(1, 4)) '支座截面高
                            ZCHGJYXXD(IL, 5) = 1 '支座刚度系数
                            ZCHGJYXXD(IL, 6) = 1.0E+08 '支座刚度 1E08
                        End If
                    Next IL
                End If

100:
            End If

LL1000:

            ' JS0 sizes JVS. SSCB is a fixed buffer of 20000 points, so the points of all sections
            ' together must fit in it.
            While InStr(REC, "截面几何类型总数") = 0
                REC = LineInput(F)

            End While

            LEN2 = Len(REC)
            JS0 = Mid(REC, LEN2 - 4, 5)
            ReDim JVS(0 To JS0) '全envl桥截面控制类型，变宽点数
            ReDim SSCB(0 To 3, 20000)       '顺时针截面顶板控制点读入中间数组
            JBV0 = 0                '读入数据时顶板总点数控制初值
            While InStr(REC, "#") = 0
                REC = LineInput(F)
                ' A section block starts with a line whose first five characters give the section
                ' number and whose point count comes from str_int. Two more lines are skipped
                ' before the point rows.
                If InStr(REC, "变宽点数") > 0 Then
                    II = Mid(REC, 1, 5)
                    JVS(II) = str_int(REC, "：", "")
                    REC = LineInput(F)
                    REC = LineInput(F)
                    For J = 1 To JVS(II)
                        Input(F, LEN2)
                        ' JBV0 keeps counting across sections, so points are stored back to back.
                        ' For example, sections with 4 and 6 points fill columns 1 to 4 and 5 to
                        ' 10.
                        JBV0 = JBV0 + 1
                        For LEN2 = 1 To 3
                            Input(F, SSCB(LEN2, JBV0))
                        Next LEN2
                    Next J
                End If
            End While
            ' SSC is sized to exactly JBV0 columns and filled from the buffer; LEN2 is reused as
            ' the coordinate index.
            ReDim SSC(0 To 3, JBV0)
            '
            For J = 1 To JBV0          '顶板总点数JBV0
                For LEN2 = 1 To 3        '顶板控制点坐标
                    SSC(LEN2, J) = SSCB(LEN2, J)
                Next LEN2
            Next J


            ' LISANFA holds the two characters read from the header and is compared numerically
            ' here. Only 0 reads the section table. Any other value skips one line and leaves the
            ' table empty with KJLGJM = 0.
            If LISANFA = 0 Then
                REC = LineInput(F)
                REC = LineInput(F)
                LEN2 = Len(REC)

                KJLGJM = Mid(REC, LEN2 - 4, 5)

                REC = LineInput(F)
                REC = LineInput(F)

                ReDim KJLGXXSTR(0 To KJLGJM)
                ReDim KJLGXXI(0 To KJLGJM, 2)
                ' Rows here are indexed by section number up to KJLGJM, and by element elsewhere.
                ReDim KJLGXXD(0 To Math.Max(KJLGJM, JED + FJED), 11)
                ' FORMAT(4(F5.0,2I4,3X))
                For II = 1 To KJLGJM
                    Input(F, LEN2)
                    Input(F, KJLGXXI(II, 0))
                    Input(F, KJLGXXI(II, 1))
                    Input(F, KJLGXXI(II, 2))
                    For J = 0 To 11

                        Input(F, KJLGXXD(II, J))
                    Next J
                    KJLGXXSTR(II) = LineInput(F)
                Next II
                REC = LineInput(F)
                REC = LineInput(F)
                REC = LineInput(F)
            Else
                REC = LineInput(F)
                KJLGJM = 0
                ReDim KJLGXXSTR(0 To KJLGJM)
                ReDim KJLGXXI(0 To KJLGJM, 2)
                ReDim KJLGXXD(0 To JED + FJED, 11)
            End If
            REC = LineInput(F)
            LEN2 = Len(REC)


            ' Segment count. SEG rows 1 to JM0 each receive four values after a discarded row
            ' number.
            JM0 = Mid(REC, LEN2 - 4, 5)

            REC = LineInput(F)
            REC = LineInput(F)

            ReDim SEG(JM0, 5)
            ' FORMAT(4(F5.0,2F10.2))
            For II = 1 To JM0
                Input(F, LEN2)
                For J = 1 To 4
                    Input(F, SEG(II, J))
                Next J
            Next II

            While InStr(REC, "钢筋总数：") = 0
                REC = LineInput(F)

            End While
            LEN2 = Len(REC)
            JC0 = Mid(REC, LEN2 - 4, 5)
            ' The rebar block runs only when JC0 is positive. Its temporary point buffers hold at
            ' most 20000 rows in total.
            If JC0 > 0 Then
                REC = LineInput(F)
                REC = LineInput(F)

                '钢筋信息格式
                'FORMAT(4(F5.0,3F10.2))
                ReDim yylpmcsR(0 To JC0, 2)  '读入钢筋中间变量
                ReDim JTCN(0 To JC0, 4)
                ReDim JNC0(0 To JC0)    '钢筋根数
                ReDim yylSTR(0 To JC0)
                Dim SCIPB(20000, 4) As Single
                Dim JYYLB(20000) As Integer

                ' REC is the column header read just before, so its text decides whether the
                ' group-count and spacing columns are present in every row.
                For II = 1 To JC0
                    Input(F, LEN2)
                    Input(F, JTCN(II, 2))
                    Input(F, JTCN(II, 4))
                    If InStr(REC, "纵向组数") > 0 Then Input(F, JTCN(II, 0))
                    Input(F, yylpmcsR(II, 0)) : Input(F, yylpmcsR(II, 1))
                    If InStr(REC, "纵向间距") > 0 Then Input(F, yylpmcsR(II, 2))
                    Input(F, JTCN(II, 3))
                Next II

                REC = LineInput(F)
                REC = LineInput(F)
                JSIP = 0
                ' For each bar, two lines are skipped and the point count is read from the last
                ' five characters. Then comes the name line, which is replaced by N plus the bar
                ' number (for example "N3") when shorter than two characters, and one more header
                ' line before the points.
                For II = 1 To JC0

                    REC = LineInput(F)
                    REC = LineInput(F)
                    LEN2 = Len(REC)
                    JNC0(II) = Mid(REC, LEN2 - 4, 5)
                    yylSTR(II) = LineInput(F)
                    If (Len(yylSTR(II))) < 2 Then
                        yylSTR(II) = "N" & CStr(II)
                    End If
                    REC = LineInput(F)
                    'FORMAT(3X,I2, 4F10.2/8X,F10.2)
                    'SCIP布置点数 JSIP
                    For LEN2 = 1 To JNC0(II)
                        ' JSIP counts points across all bars, so bars with 3 and 2 points fill
                        ' rows 1 to 3 and 4 to 5. The fifth value goes to column 0 and the
                        ' trailing integer to JYYLB.
                        JSIP = JSIP + 1
                        Input(F, J)

                        For J = 1 To 4   'SCIP五个数
                            Input(F, SCIPB(JSIP, J))
                        Next J
                        Input(F, SCIPB(JSIP, 0))
                        Input(F, JYYLB(JSIP))
                    Next LEN2
                Next II

                ' The buffers are copied into SCIP and JYYL, which are sized to exactly JSIP rows.
                ReDim SCIP(0 To JSIP, 4)
                ReDim JYYL(0 To JSIP)
                For J = 1 To JSIP
                    For LEN2 = 0 To 4
                        SCIP(J, LEN2) = SCIPB(J, LEN2)
                    Next LEN2
                    JYYL(J) = JYYLB(J)
                Next J
            End If
            REC = LineInput(F)
            REC = LineInput(F)
            REC = LineInput(F)
            REC = LineInput(F)

            LEN2 = Len(REC)
            ' JGSY comes from the fourth line read. When it is positive, each row gives three
            ' values to SCAA after a discarded number.
            JGSY = Mid(REC, LEN2 - 4, 5)

            If JGSY > 0 Then
                ReDim SCAA(0 To JGSY, 12)
                REC = LineInput(F)
                REC = LineInput(F)
                For II = 1 To JGSY
                    Input(F, J)
                    For J = 1 To 3
                        Input(F, SCAA(II, J))
                    Next J

                Next II

            End If


LLL11:
            While InStr(REC, "汽车信息") = 0
                REC = LineInput(F)
            End While
            REC = LineInput(F)
            REC = LineInput(F)
            LEN2 = Len(REC)
            ' The vehicle count is two lines after the marker. Each row holds a discarded number,
            ' ten values and one integer.
            QCLXZS = Mid(REC, LEN2 - 4, 5)
            If QCLXZS > 0 Then
                ReDim QCLXD(0 To QCLXZS, 10)
                ReDim QCLXI(0 To QCLXZS)
                REC = LineInput(F)
                REC = LineInput(F)
                For II = 1 To QCLXZS
                    Input(F, J)
                    For J = 1 To 10
                        Input(F, QCLXD(II, J))

                    Next J
                    Input(F, QCLXI(II))
                Next II

            End If

LL11:
            While InStr(REC, "荷载工况信息") = 0
                REC = LineInput(F)
            End While
            REC = LineInput(F)
            REC = LineInput(F)
            LEN2 = Len(REC)
            HZGKZS = Mid(REC, LEN2 - 4, 5)

            ReDim JZZLS(0 To HZGKZS)
            ReDim QCHZS(0 To HZGKZS)
            ReDim QCLS(0 To HZGKZS)
            ReDim JBHZZS(0 To HZGKZS)
            ' Per-case tables have 500 rows and a trailing case index, so no case may list more
            ' than 500 entries in any table.
            ReDim JBHZXXD(500, 0 To 4, 0 To HZGKZS)
            ReDim JZZLXXI(500, 0 To HZGKZS)
            ReDim JZZLXXD(500, 0 To 3, 0 To HZGKZS)

            ReDim QCHZXXI(500, 2, 0 To HZGKZS)
            ReDim QCHZXXD(500, 2, 0 To HZGKZS)

            For IL = 1 To HZGKZS
' Lines are scanned until one containing the case marker. If the design-load marker turns up
' first, control jumps to L13 and the remaining cases keep zero counts.
REC888:
                REC = LineInput(F)
                If InStr(REC, "设计荷载信息") > 0 Then
                    GoTo L13
                End If
                If InStr(REC, "工况") <= 0 Then
                    GoTo REC888
                End If

                REC = LineInput(F)

                LEN2 = Len(REC)
                ' QCLS takes five characters ending two before the line end, for example
                ' characters 24 to 28 of a 30-character line.
                QCLS(IL) = Mid(REC, LEN2 - 6, 5)

                While InStr(REC, "集中荷载总数") = 0
                    REC = LineInput(F)

                End While
                LEN2 = Len(REC)
                JZZLS(IL) = Mid(REC, LEN2 - 4, 5)

                REC = LineInput(F)
                LEN2 = Len(REC)

                QCHZS(IL) = Mid(REC, LEN2 - 4, 5)

                REC = LineInput(F)
                LEN2 = Len(REC)
                JBHZZS(IL) = Mid(REC, LEN2 - 4, 5)

                REC = LineInput(F)
                LEN2 = Len(REC)

                ' ZYK is a single scalar read once per case, so the last case's value is what
                ' remains.
                ZYK = Mid(REC, LEN2 - 4, 5)

                ' Each of the three tables is present only when its count is positive. They follow
                ' four, three and four header lines respectively.
                If JZZLS(IL) > 0 Then

                    REC = LineInput(F)
                    REC = LineInput(F)
                    REC = LineInput(F)
                    REC = LineInput(F)

                    ' FORMAT(4F10.1,I5)
                    For J = 1 To JZZLS(IL)
                        Input(F, LEN2)
                        Input(F, JZZLXXD(J, 0, IL))
                        Input(F, JZZLXXD(J, 1, IL))
                        Input(F, JZZLXXD(J, 2, IL))
                        Input(F, JZZLXXD(J, 3, IL))
                        Input(F, JZZLXXI(J, IL))

                    Next J
                End If
                If QCHZS(IL) > 0 Then
                    REC = LineInput(F)
                    REC = LineInput(F)
                    REC = LineInput(F)

                    For J = 1 To QCHZS(IL)
                        Input(F, LEN2)

                        Input(F, QCHZXXI(J, 1, IL))
                        Input(F, QCHZXXI(J, 2, IL))
                        Input(F, QCHZXXD(J, 1, IL))
                        Input(F, QCHZXXD(J, 2, IL))

                    Next J
                End If

                If JBHZZS(IL) > 0 Then
                    REC = LineInput(F)
                    REC = LineInput(F)
                    REC = LineInput(F)
                    REC = LineInput(F)
                    ' FORMAT(3X,I3, 5F8.1)
                    For J = 1 To JBHZZS(IL)
                        Input(F, LEN2)
                        Input(F, JBHZXXD(J, 0, IL))
                        Input(F, JBHZXXD(J, 1, IL))
                        Input(F, JBHZXXD(J, 2, IL))
                        Input(F, JBHZXXD(J, 3, IL))
                        Input(F, JBHZXXD(J, 4, IL))
                    Next J
                End If
            Next IL

L13:
            While InStr(REC, "汽车 挂车") = 0
                REC = LineInput(F)   ' "汽车 ",t8,"挂车"
            End While
            ' Five integers follow the marker. When JPQ(1) = 30, a 13-value SDPQ table follows
            ' after four lines.
            Input(F, JPQ(1))
            Input(F, JPQ(2))
            Input(F, JPQ(3))
            Input(F, JPQ(4))
            Input(F, JPQ(5))

            If JPQ(1) = 30 Then
                ReDim SDPQ(13)
                REC = LineInput(F)
                REC = LineInput(F)
                REC = LineInput(F)
                REC = LineInput(F)
                For II = 1 To 13
                    Input(F, SDPQ(II))
                Next II
            End If

            If JPQ(3) > 0 Then
                REC = LineInput(F)
                REC = LineInput(F)
                REC = LineInput(F)
                REC = LineInput(F)

                ' JPQ(3) acts only as a switch. Its value is replaced by the count on the fourth
                ' line below, which then sizes SPXS with two values per entry.
                JPQ(3) = str_int(REC, "：", "")

                ReDim SPXS(2, JPQ(3))
                REC = LineInput(F)
                REC = LineInput(F)
                'FORMAT(5X,F5.0,5X,2F10.3)
                For J = 1 To JPQ(3)

                    Input(F, LEN2) ':相应的集中荷载的编号
                    For IL = 1 To 2
                        Input(F, SPXS(IL, J)) ':相应的集中荷载的荷载值
                    Next IL

                Next J

            End If

            REC = LineInput(F) ' 主梁试验效率点个数

            REC = LineInput(F)   ' 加密后车轮总数

            ' JVET is the count on the second line. When it is positive, each wheel row gives five
            ' values to SETA1 and one to SXET1.
            JVET = str_int(REC, "：", "")

            If JVET > 0 Then
                ReDim SXET1(0 To JVET)       '汽车偏心控制
                ReDim SETA1(0 To JVET, 5)       '汽车偏心控制
                REC = LineInput(F)

                REC = LineInput(F)
                For J = 1 To JVET

                    Input(F, LEN2)
                    For IL = 1 To 5
                        Input(F, SETA1(J, IL))
                    Next IL
                    Input(F, SXET1(J))

                    'FORMAT(3X,F5.0,5F10.2)
                Next J
            End If

LL14:
            While InStr(REC, "试验荷载信息") = 0
                REC = LineInput(F)

            End While

            REC = LineInput(F)
            REC = LineInput(F)

            LEN2 = Len(REC)
            ' SYMD and QX each take only the last character of their line.
            SYMD = Mid(REC, LEN2, 1)

            REC = LineInput(F)
            REC = LineInput(F)

            LEN2 = Len(REC)
            QX = Mid(REC, LEN2, 1)
            REC = LineInput(F)

            REC = LineInput(F)
            If HZGKZS > 0 Then


                ReDim JTST(0 To HZGKZS, 4)
                ReDim HZGKFS(0 To HZGKZS)
                ReDim HZGKXXS(0 To HZGKZS)
                ReDim ZF(0 To HZGKZS)

                ' Each case row holds a discarded number and four JTST values, then one field read
                ' as text. That field goes through proString and is split on ";" when present,
                ' otherwise on spaces. Parts are stored only when there are more than two, and ZF
                ' only when the third part parses as an integer.
                For II = 1 To HZGKZS
                    Input(F, J)
                    For J = 1 To 4
                        Input(F, JTST(II, J))
                    Next J
                    Input(F, REC)
                    REC = proString(REC)

                    Dim strAry() As String
                    If REC.Contains(";") = True Then
                        strAry = REC.Split(";"c)
                    Else
                        strAry = REC.Split(" "c)
                    End If

                    If strAry.Length > 2 Then
                        HZGKFS(II) = strAry(0)
                        HZGKXXS(II) = strAry(1)
                        If Integer.TryParse(strAry(2), LEN2) Then ZF(II) = LEN2

                    End If
                Next II
            End If

L16:

            While InStr(REC, "设计荷载计算结果") = 0
                REC = LineInput(F)
            End While
            REC = LineInput(F)
            REC = LineInput(F)
            LEN2 = Len(REC)
            SJHZLXS = Mid(REC, LEN2 - 4, 5) '设计工况验算断面数目

            REC = LineInput(F)     '工况1：汽车工况    汽车    ;         3.0米车道车
            REC = LineInput(F) '断面号   扭矩(Fkn.m）     弯矩（Kn.m)   剪切(kn)

            ' Each case has SJHZLXS lines. The first token names the row and the fifth (index 4)
            ' is its value. Both arrays stop at column 4, so SJHZLXS must not exceed 4. A value
            ' that fails to parse leaves the entry at zero.
            If HZGKZS > 0 Then

                ReDim SJHZZ(0 To HZGKZS, 4) '设计内力
                ReDim SJHZZR(0 To HZGKZS, 4) '工况名称
                ReDim XLBZ(0 To HZGKZS) '主梁试验弯矩
                ReDim XLBZ1(0 To HZGKZS)

                For II = 1 To HZGKZS
                    For J = 1 To SJHZLXS
                        REC = LineInput(F)
                        REC = proString(REC)
                        SJHZZR(II, J) = REC.Split(" "c)(0)
                        If Double.TryParse(REC.Split(" "c)(4), FLOAT1) Then
                            SJHZZ(II, J) = FLOAT1
                        End If
                    Next J


                Next II
            End If

            '荷载效率计算结果
L18:

            While InStr(REC, "荷载效率计算结果") = 0
                REC = LineInput(F)
            End While
            REC = LineInput(F)
            REC = LineInput(F)

            '断面号 荷载效率 主梁试算 上、下划线弯矩(KN.M) (上划线效率/下划线效率）

            If HZGKZS > 0 Then


                ReDim HHZXL(0 To HZGKZS, 4)  '主梁荷载效率
                ReDim SYHZ(0 To HZGKZS)     ' 试验荷载


                ' Tokens 1, 4 and 5 go into per-case scalars, so the last section row of each case
                ' is what remains. Token 3 is stored per section.
                For II = 1 To HZGKZS
                    For J = 1 To SJHZLXS
                        REC = LineInput(F)
                        REC = proString(REC)

                        If Double.TryParse(REC.Split(" "c)(1), FLOAT1) Then SYHZ(II) = FLOAT1

                        If Double.TryParse(REC.Split(" "c)(3), FLOAT1) Then HHZXL(II, J) = FLOAT1
                        If Double.TryParse(REC.Split(" "c)(4), FLOAT1) Then XLBZ(II) = FLOAT1
                        If Double.TryParse(REC.Split(" "c)(5), FLOAT1) Then XLBZ1(II) = FLOAT1
                    Next J


                Next II
            End If


L20:

            While InStr(REC, "测点信息") = 0
                REC = LineInput(F)
            End While
            REC = LineInput(F)
            REC = LineInput(F)
            LEN2 = Len(REC)

            CDZS = Mid(REC, LEN2 - 4, 5)

            ReDim CedianXXD(0 To CDZS, 4)
            ReDim CedianXXI(0 To CDZS)
            ReDim CedianXXS(0 To CDZS)
            ReDim CedianXXG(0 To CDZS)
            ReDim GKCD(0 To HZGKZS)

            ' Point rows run until end of file or the integration-region marker. A case header
            ' resets G, takes H from up to nine characters after the colon, and skips one line;
            ' the line after that is the first data row.
            If CDZS > 0 Then
                IL = 0

                While Not EOF(F)
                    REC = LineInput(F)
                    If InStr(REC, "内力积分区域信息") > 0 Then Exit While

                    If InStr(REC, "荷载工况：") > 0 Then
                        G = 0
                        LEN2 = kNstr(REC, "：") + 1
                        H = Mid(REC, LEN2, 9)
                        REC = LineInput(F)
                        REC = LineInput(F)
                        DaoJiaoTuiChuHouType = True
                    End If

                    ' IL counts across all cases while G counts within the current case, so
                    ' GKCD(H) ends as that case's point count. Each row needs at least eight
                    ' tokens: tokens 1 to 5 are values, the first character of token 6 is an
                    ' integer, and token 7 is the name.
                    If (DaoJiaoTuiChuHouType = True) And REC <> "" Then
                        REC = proString(REC)
                        Dim Test() As String
                        Test = REC.Split(" "c)
                        G = G + 1
                        IL = IL + 1

                        GKCD(H) = G
                        CedianXXG(IL) = H
                        CedianXXS(IL) = Test(7)

                        If Double.TryParse(Test(1), FLOAT1) Then CedianXXD(IL, 0) = FLOAT1
                        If Double.TryParse(Test(2), FLOAT1) Then CedianXXD(IL, 1) = FLOAT1
                        If Double.TryParse(Test(3), FLOAT1) Then CedianXXD(IL, 2) = FLOAT1
                        If Double.TryParse(Test(4), FLOAT1) Then CedianXXD(IL, 3) = FLOAT1
                        If Double.TryParse(Test(5), FLOAT1) Then CedianXXD(IL, 4) = FLOAT1
                        If Integer.TryParse(Mid(Test(6), 1, 1), LEN2) Then CedianXXI(IL) = LEN2
                    End If

                End While
            End If
300:

L301:

            While InStr(REC, "内力积分区域总数") = 0
                REC = LineInput(F)
            End While
            LEN2 = Len(REC)
            JFQYZS = Mid(REC, LEN2 - 4, 5)
            If JFQYZS > 0 Then

                ReDim JFQYXXD(0 To JFQYZS, 5)
                ReDim JFQYXXS(0 To JFQYZS)
                REC = LineInput(F)
                REC = LineInput(F)
                '  FORMAT(1X,A9,2I5,A)
                For IL = 1 To JFQYZS
                    REC = LineInput(F)
                    ' The name starts two characters after the first comma, for example at
                    ' character 12 when the comma is at 10. Six values, RLIS(2) to RLIS(7), fill
                    ' columns 0 to 5.
                    LEN2 = kNstr(REC, ",")
                    JFQYXXS(IL) = Mid(REC, LEN2 + 2, Len(REC) - LEN2)
                    str_DouAr_x(REC, RLIS, LEN2)
                    For II = 0 To 5
                        JFQYXXD(IL, II) = RLIS(II + 2)
                    Next II
                Next IL
            End If
            ' FileClose takes an array of channel numbers. isOK becomes True only here, after
            ' every section was read without an exception.
            Dim a(0) As Integer
            a(0) = F
            FileClose(a)
            isOK = True

        Catch ex As Exception
            '数据文件有误的相关处理程序

            '关闭文件
            Dim a(0) As Integer
            a(0) = F
            FileClose(a)

            ' DESCRIB keeps the last line read, so the line where reading failed can be reported.
            DESCRIB = REC
            PROSTOP()
            MsgBox("数据文件有误！", MsgBoxStyle.OkOnly + MsgBoxStyle.DefaultButton1, "桥梁荷载试验分析系统——BLT")
        End Try
        Return isOK
    End Function

End Module
