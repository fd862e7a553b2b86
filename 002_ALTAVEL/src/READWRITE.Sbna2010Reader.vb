' Reads one structural input text file, already open under file number F, from top to bottom and
' fills the module's global scalars and arrays. Scalar settings come from the right-hand end of
' labelled lines, while table rows are read field by field with Input. Each table is preceded by a
' count line, and that count sizes its arrays before they are filled. Because reading is strictly
' sequential, every skipped LineInput must match a header or separator line in the file. If any
' single line is off, every later value lands in the wrong variable. Errors before the
' response-spectrum section return False, but errors inside that section still count as success.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Partial Module READWRITE
	
    ''' <summary>
    ''' F must be a file number already opened for input. The result stays False unless control
    ''' reaches the closing label. On an error before the spectrum section, DESCRIB receives the
    ''' line last read in s, which shows where parsing stopped.
    ''' </summary>
    Function READSBNA2010FILE(ByRef F As Integer) As Boolean
        Dim s As String
        Dim i, j, k, NSpectr As Integer
        ' b holds integer fields and c holds real fields parsed from one line, indexes 0 to 20, so
        ' a parsed line can fill at most 20 positions starting at 1.
        Dim b(20) As Integer
        Dim c(20) As Single
        On Error GoTo 100
        READSBNA2010FILE = False
        s = LineInput(F)
        ' Any lines before the first line containing the JFDJ marker are skipped. The next seven
        ' flags are then read from seven consecutive lines in fixed order.
        Do Until InStr(s, "JFDJ") <> 0
            s = LineInput(F)
        Loop 
        j = Len(s)
        ' The value is the last two characters of the line. For example, a 20-character line gives
        ' Mid(s, 19, 2), so a value right-aligned in a two-character field is picked up whatever
        ' label text comes before it.
        JFDJ_OpenSees = Mid(s, j - 1, 2)
        s = LineInput(F)
        j = Len(s)
        JSFANGAN = Mid(s, j - 1, 2)
        s = LineInput(F)
        j = Len(s)
        LISANFA = Mid(s, j - 1, 2)
        s = LineInput(F)
        j = Len(s)
        SolidGJ = Mid(s, j - 1, 2)
        s = LineInput(F)
        j = Len(s)
        FEIXIANXING = Mid(s, j - 1, 2)
        s = LineInput(F)
        j = Len(s)
        ZIZHONG = Mid(s, j - 1, 2)
        s = LineInput(F)
        j = Len(s)

        ShiYan = Mid(s, j - 1, 2)
        s = LineInput(F)
        j = Len(s)

        ' Wider fields use the same right-end rule: 5 characters here, then 8 and 12 characters
        ' below, each taken with Mid(s, j - (w - 1), w).
        ZhenXingNumber = Mid(s, j - 4, 5)
        s = LineInput(F)
        j = Len(s)
        ZZAQXS = Mid(s, j - 7, 8)
        s = LineInput(F)
        j = Len(s)
        SHITIDYCC = Mid(s, j - 7, 8)
        s = LineInput(F)
        j = Len(s)
        SHITIDYCD = Mid(s, j - 7, 8)
        s = LineInput(F)
        j = Len(s)
        YXXJZBC = Mid(s, j - 11, 12)
        s = LineInput(F)
        j = Len(s)
        YXXJZQD = Mid(s, j - 11, 12)
        s = LineInput(F)
        j = Len(s)
        YXXJZZD = Mid(s, j - 11, 12)
        s = LineInput(F)
        j = Len(s)
        CHJXSH = Mid(s, j - 11, 12)
        s = LineInput(F)
        j = Len(s)
        ' This line is read only when it is longer than 11 characters, so a short line leaves
        ' CHJXSH2 with its previous value.
        If j > 11 Then CHJXSH2 = Mid(s, j - 11, 12)  '增加2是为了打印预应力张拉时候拱的碎片化方便
        s = LineInput(F)
        j = Len(s)
        ' Lines containing "#" are treated as separators rather than values, so CJSKJ and JMWGLX
        ' keep their prior values when the file has a separator here instead.
        If j > 11 And InStr(s, "#") = 0 Then CJSKJ = Mid(s, j - 11, 12)      '20110809增加程序本身的一些参数
        s = LineInput(F)
        j = Len(s)
        If j > 11 And InStr(s, "#") = 0 Then JMWGLX = Mid(s, j - 1, 2)       '20110809增加裸梁裸拱时候钢混界面的连接方式
        '读桥面导线点信息
        Do Until InStr(s, "桥面竖曲线导线点数") <> 0
            s = LineInput(F)
        Loop 
        j = Len(s)
        LXJH.dxdzs = Mid(s, j - 4, 5)
        ' The three arrays are sized by the point count and filled from index 1. Index 0 stays
        ' unused.
        ReDim LXJH.xzh(LXJH.dxdzs)
        ReDim LXJH.zgc(LXJH.dxdzs)
        ReDim LXJH.rbj(LXJH.dxdzs)
        s = LineInput(F) '竖曲线桩号            竖曲线高程           竖曲线加速
        s = LineInput(F)

        For i = 1 To LXJH.dxdzs
            ' The first field of each row is a row number. It is read into j only to move past it.
            Input(F, j)
            Input(F, LXJH.xzh(i))
            Input(F, LXJH.zgc(i))
            Input(F, LXJH.rbj(i))
        Next i
        s = LineInput(F)
        s = LineInput(F)    ' 竖曲线导线和平面线型导线的转化信息
        j = Len(s)

        LXJH.jdzs = Mid(s, j - 4, 5)

        s = LineInput(F)
        s = LineInput(F)  '平面线型的各交点坐标，
        RedimPingQuXiax()
        ' LXJH.x, y, R, A1 and A2 are filled for indexes 1 to jdzs, so the call just before this
        ' loop must leave them at least that large.
        For i = 1 To LXJH.jdzs
            Input(F, j)
            Input(F, LXJH.x(i))
            Input(F, LXJH.y(i))
            Input(F, LXJH.R(i))
            Input(F, LXJH.A1(i))
            Input(F, LXJH.A2(i))
        Next i

        s = LineInput(F)     '一般参数
        s = LineInput(F)      '梁端顶高程，梁端底高程
        j = Len(s)
        c(0) = Mid(s, j - 14, 15)
        s = LineInput(F)          '梁跨中顶高程、梁跨中底高程
        j = Len(s)
        c(0) = Mid(s, j - 14, 15)
        s = LineInput(F)           '施工顶高程、梁上弦杆计算线高程
        j = Len(s)
        c(0) = Mid(s, j - 14, 15)
        s = LineInput(F)           '施工底高程、梁下弦杆计算线高程
        j = Len(s)
        c(0) = Mid(s, j - 14, 15)
        s = LineInput(F)
        j = Len(s)
        c(0) = Mid(s, j - 14, 15)
        s = LineInput(F)
        j = Len(s)
        c(0) = Mid(s, j - 14, 15)
        s = LineInput(F)
        j = Len(s)
        c(0) = Mid(s, j - 14, 15)
        s = LineInput(F)
        j = Len(s)
        c(0) = Mid(s, j - 14, 15)

        '以上支撑杆件属性参数
        s = LineInput(F)
        s = LineInput(F)
        j = Len(s)
        c(0) = CInt(Mid(s, j - 4, 5))
        s = LineInput(F)
        j = Len(s)

        QMXHXFDSHU = Mid(s, j - 4, 5)
        s = LineInput(F)
        j = Len(s)
        QMXHXFDJU = Mid(s, j - 7, 8)
        s = LineInput(F)
        j = Len(s)
        c(0) = Mid(s, j - 7, 8)
        s = LineInput(F)
        j = Len(s)
        ZLLDXJJD = Mid(s, j - 7, 8)
        s = LineInput(F)
        j = Len(s)
        c(0) = Mid(s, j - 7, 8)
        s = LineInput(F)
        j = Len(s)
        c(0) = Mid(s, j - 7, 8)
        s = LineInput(F)           '开始边、结束边土单元个数
        s = LineInput(F)           '开始边、结束边土单元有理压力
        s = LineInput(F)           ' 开始边、结束边土修正抗力
        s = LineInput(F)
        j = Len(s)
        JED = Mid(s, j - 4, 5)
        s = LineInput(F)
        j = Len(s)
        FJED = Mid(s, j - 4, 5)
        s = LineInput(F)
        j = Len(s)
        JSCB = Mid(s, j - 4, 5)
        s = LineInput(F)
        j = Len(s)
        JLB = Mid(s, j - 4, 5)
        ' JE0 counts three groups of members, and JE1 adds the JLB group. For example, JED=4,
        ' FJED=2, JSCB=1 and JLB=3 give JE0=7 and JE1=10. The JLB rows then go into SXZ rows 8 to
        ' 10.
        JE0 = JED + FJED + JSCB    '修正的主拱肋个数 20080102   '原始主拱肋数目, 暂时未考虑过通常拱肋与超拱高拱肋总数
        JE1 = JE0 + JLB
        ReDim JEOR(JE0, 6)
        ReDim SXZ(JE1, 8)
        ReDim SSCL(JSCB)
        JL0 = 0
        ' Rows are read until a line containing "#" has been read. That last line is parsed as
        ' well, but it is stored only if its first field is a valid index.
        Do While InStr(s, "#") = 0 '控制一个空行止
            s = LineInput(F)
            str_IntNo_x(s, b, j)
            i = b(1)
            ' A row is stored only if its first field is an index from 1 to JE0 and the count set
            ' in j is above 6. Fields 2 to 7 then go to JEOR columns 1 to 6.
            If i > 0 And i <= JE0 And j > 6 Then
                k = 1
                Do
                    JEOR(i, k) = b(k + 1)
                    k = k + 1
                Loop Until k > 6

                ' JL0 ends as the largest value found in columns 1 and 2 over all stored rows.
                If JEOR(i, 1) > JL0 Then JL0 = JEOR(i, 1) '允许局部调整
                If JEOR(i, 2) > JL0 Then JL0 = JEOR(i, 2) '允许局部调整
            End If
        Loop 
        s = LineInput(F)

        ' The same read-until-"#" rule applies here. Each row with index 1 to JE0 copies eight
        ' real fields into SXZ columns 1 to 8.
        Do While InStr(s, "#") = 0
            s = LineInput(F)
            str_DouAr_x(s, c, j)
            i = c(1)
            If i > 0 And i <= JE0 Then
                k = 1
                Do
                    SXZ(i, k) = c(k + 1)
                    k = k + 1
                Loop Until k > 8
                ' The row index is cleared after use, so it cannot carry over into the parse of
                ' the next line.
                c(1) = 0
            End If
        Loop 

        ' LISANFA holds text from the file. With Option Strict Off it is converted for this
        ' numeric comparison, and the section below exists in the file only when the value is 0.
        If LISANFA = 0 Then
            s = LineInput(F)
            s = LineInput(F)
            j = Len(s)
            QMXHLZS = Mid(s, j - 4, 5)
            If QMXHLZS > 0 Then
                s = LineInput(F)
                s = LineInput(F)
                ReDim QMXHLZH(QMXHLZS)
                ReDim QMXHLCL(QMXHLZS)
                For i = 1 To QMXHLZS
                    Input(F, j)
                    Input(F, QMXHLZH(i))
                    Input(F, QMXHLCL(i))
                Next i
            End If

            s = LineInput(F)   '竖曲线有理平衡压力
            s = LineInput(F)

        End If

        If FJED > 0 Then
            ReDim FQMXDYXXI(FJED, 3)
            ReDim FQMXDYXXD(FJED, 2)
            s = LineInput(F)
            s = LineInput(F)

            For i = 1 To FJED
                ' Each row starts with two leading fields that are skipped. Three integers and two
                ' reals follow.
                Input(F, j)
                Input(F, j)
                For k = 1 To 3
                    Input(F, FQMXDYXXI(i, k))
                Next k
                Input(F, FQMXDYXXD(i, 1))
                Input(F, FQMXDYXXD(i, 2))
            Next i
            s = LineInput(F)
            s = LineInput(F)

        End If

        If JSCB > 0 Then
            ReDim LSDYXXI(JSCB)
            ReDim LSDYXXD(JSCB, 4)
            s = LineInput(F)
            s = LineInput(F)

            ' Each row has fields that are skipped at positions 1, 2, 4 and 5. The integer comes
            ' third, and four reals plus the SSCL value follow.
            For i = 1 To JSCB
                Input(F, j)
                Input(F, j)
                Input(F, LSDYXXI(i))
                Input(F, j)

                Input(F, j)
                For k = 1 To 4
                    Input(F, LSDYXXD(i, k))
                Next k
                Input(F, SSCL(i))
            Next i
        End If

        If JLB > 0 Then
            ReDim JLBR(JLB, 5)
            ' This loop has no separator test and stops only after reading the row whose index
            ' equals JLB. The file must therefore end this table with that row.
            Do 
                s = LineInput(F)
                str_DouAr_x(s, c, j)
                i = c(1)
                If i > 0 And i <= JLB Then
                    ' The last two fields on the line go into SXZ columns 1 and 3 of row JE0+i.
                    ' The fields from position 3 onward go to JLBR: five of them when the line has
                    ' more than 8 fields, otherwise four. For example, a 9-field row stores c(8)
                    ' and c(9) in SXZ and c(3) to c(7) in JLBR.
                    SXZ(JE0 + i, 1) = c(j - 1)
                    SXZ(JE0 + i, 3) = c(j)
                    If j > 8 Then
                        j = 5
                    Else
                        j = 4
                    End If
                    For k = 1 To j

                        JLBR(i, k) = c(k + 2)
                    Next k
                    c(1) = 0
                End If

            Loop Until i = JLB
        End If

        ' The search starts from the line already in s, so no line is read if s already contains
        ' the marker.
        Do While InStr(s, "空间支撑杆件总数") = 0
            s = LineInput(F)
        Loop 
        j = Len(s)
        ZCHGJYZS = Mid(s, j - 4, 5)
        s = LineInput(F) '编号     应用层数       单元属性号 
        If ZCHGJYZS > 0 Then
            ReDim ZCHGJYXXI(ZCHGJYZS, 2)
            ReDim ZCHGJYXXD(ZCHGJYZS, 6)
            s = LineInput(F)
            ' Only columns 1 to 3 of ZCHGJYXXD are read from each row.
            For i = 1 To ZCHGJYZS
                Input(F, j)
                For k = 1 To 2
                    Input(F, ZCHGJYXXI(i, k))
                Next k

                For k = 1 To 3
                    Input(F, ZCHGJYXXD(i, k))

                Next k
            Next i
        Else

            ' With no support members in the file, the default support data is set up by this call
            ' instead.
            Common.IniZchgj()
        End If

        s = LineInput(F)
        s = LineInput(F)
        s = LineInput(F)
        s = LineInput(F)
        j = Len(s)
        JS0 = Mid(s, j - 4, 5)
        ReDim JVS(JS0)
        ' SSCB is a staging buffer with columns up to 20000. Points from all span blocks are
        ' appended to it one after another.
        ReDim SSCB(3, 20000)
        JBV0 = 0
        ' Blocks are read until a "#" line. Lines without the marker text are skipped. Those with
        ' it give the span index from their first five characters and the point count from
        ' str_int.
        Do While InStr(s, "#") = 0  '当桥的跨数大于1时	
            s = LineInput(F)
            If InStr(s, "变宽点数") > 0 Then
                i = Mid(s, 1, 5)
                JVS(i) = str_int(s, "：", "")
                s = LineInput(F)
                s = LineInput(F) '读入变宽点信息
                For k = 1 To JVS(i)
                    Input(F, j)
                    JBV0 = JBV0 + 1

                    ' Using j as the inner loop variable here overwrites the value read just
                    ' before it, which is only a row number.
                    For j = 1 To 3
                        Input(F, SSCB(j, JBV0))
                    Next j

                Next k
            End If

        Loop 
        ' Only the JBV0 points actually read are copied into SSC, so its size matches the data and
        ' not the 20000-column buffer.
        ReDim SSC(3, JBV0)
        For k = 1 To JBV0
            For j = 1 To 3
                SSC(j, k) = SSCB(j, k)
            Next j
        Next k
        If LISANFA = 0 Then
            s = LineInput(F)
            s = LineInput(F)
            j = Len(s)
            KJLGJM = Mid(s, j - 4, 5)
            s = LineInput(F)
            s = LineInput(F)
            ReDim KJLGXXSTR(KJLGJM)
            ReDim KJLGXXI(KJLGJM, 2)
            ' Rows reach at least JED+FJED, so later code can index this table by those member
            ' counts even when fewer rows are read.
            ReDim KJLGXXD(Math.Max(KJLGJM, JED + FJED), 11)
            For i = 1 To KJLGJM
                Input(F, j)

                Input(F, KJLGXXI(i, 0))

                Input(F, KJLGXXI(i, 1))
                Input(F, KJLGXXI(i, 2))

                For k = 0 To 11
                    Input(F, KJLGXXD(i, k))
                Next k
                ' After the twelve reals, LineInput returns the rest of the same physical line, so
                ' any trailing text is kept as that row's string.
                KJLGXXSTR(i) = LineInput(F)
            Next i

            s = LineInput(F)
            s = LineInput(F)
            s = LineInput(F)
        Else
            ' When LISANFA is not 0, the file has no such table, and only one line stands in its
            ' place.
            s = LineInput(F)
        End If

        s = LineInput(F)
        j = Len(s)
        JM0 = Mid(s, j - 4, 5)
        s = LineInput(F)
        s = LineInput(F)
        ReDim SEG(JM0, 5)
        For i = 1 To JM0
            Input(F, j)
            For k = 1 To 4
                ' SEG columns 1 to 4 are filled from each row, and column 5 is not read.
                Input(F, SEG(i, k))
            Next k
        Next i

        s = LineInput(F)     '段落异性点的有理平衡压力代表值
        s = LineInput(F)     '############################
        j = Len(s)
        HXLCLZS = Mid(s, j - 4, 5)
        If HXLCLZS > 0 Then
            s = LineInput(F)
            s = LineInput(F)

            ReDim HXLCLXXD(HXLCLZS, 7)
            For i = 1 To HXLCLZS
                Input(F, j)
                For k = 1 To 7
                    Input(F, HXLCLXXD(i, k))
                Next k
            Next i
        End If

        s = LineInput(F)  '##################
        s = LineInput(F)        ' 迁出干计算             其他修正迁出干
        s = LineInput(F)        '编号   始节点号, 终节点号, 始终单元个数, 始终单元参数 
        s = LineInput(F)
        j = Len(s)
        JC0 = Mid(s, j - 4, 5)
        If JC0 > 0 Then
            s = LineInput(F)
            s = LineInput(F)
            ReDim yylpmcsR(JC0, 2)
            ReDim JTCN(JC0, 8)
            ReDim JNC0(JC0)
            ReDim yylSTR(JC0)
            ' These local buffers hold up to 20000 rows from all groups before the real number of
            ' rows is known.
            Dim yylpmcs(20000, 4) As Single '修改前的，先求最大数目的迁出干扶壁数
            Dim JYYL0(20000) As Integer '修改后的
            For i = 1 To JC0
                Input(F, j)

                Input(F, JTCN(i, 2)) '始节点号

                Input(F, JTCN(i, 4)) '终节点号
                ' The header line last read into s decides the row layout. The group-count and
                ' spacing columns are read only when their labels appear in that header, so files
                ' with or without those columns both parse.
                If InStr(s, "纵向组数") > 0 Then
                    Input(F, JTCN(i, 0)) '纵向组数
                End If

                Input(F, yylpmcsR(i, 0)) '始终号初始直径
                Input(F, yylpmcsR(i, 1)) '始终号终止直径

                If InStr(s, "纵向间距") > 0 Then
                    Input(F, yylpmcsR(i, 2)) '纵向间距
                End If
                Input(F, JTCN(i, 3)) '始终单元个数
            Next i
            s = LineInput(F) '迁出干计算的其他迁出干
            s = LineInput(F)
            ' JSIP is the running row number across all groups. Each group adds its own JNC0(i)
            ' rows, so the final JSIP is the total.
            JSIP = 0
            For i = 1 To JC0
                s = LineInput(F)

                s = LineInput(F)
                j = Len(s)

                JNC0(i) = Mid(s, j - 4, 5)

                yylSTR(i) = LineInput(F)
                s = LineInput(F)
                For j = 1 To JNC0(i)
                    JSIP = JSIP + 1
                    Input(F, k)
                    For k = 1 To 4
                        Input(F, yylpmcs(JSIP, k))
                    Next k
                    ' The fifth real on each row goes into column 0, after columns 1 to 4 are
                    ' filled from the first four.
                    Input(F, yylpmcs(JSIP, 0))

                    Input(F, JYYL0(JSIP))
                Next j
            Next i
            ' The staged rows 1 to JSIP, columns 0 to 4, are copied into arrays sized exactly to
            ' the total.
            ReDim SCIP(JSIP, 4)
            ReDim JYYL(JSIP)
            For k = 1 To JSIP '到此已求出总的桁架竖向的节点处的及所有的有理平衡压力
                For j = 0 To 4
                    SCIP(k, j) = yylpmcs(k, j)
                Next j
                JYYL(k) = JYYL0(k)
            Next k

        End If

        s = LineInput(F)
        s = LineInput(F)
        s = LineInput(F)
        s = LineInput(F)
        j = Len(s)
        JGSY = Mid(s, j - 4, 5)
        If JGSY > 0 Then
            ReDim SCAA(JGSY, 12)
            s = LineInput(F)
            s = LineInput(F)
            For i = 1 To JGSY
                ' k skips the row number here, and is then reused as the column loop variable.
                ' Only columns 1 to 3 of SCAA are read.
                Input(F, k)

                For k = 1 To 3
                    Input(F, SCAA(i, k))
                Next k
            Next i
        End If

        s = LineInput(F)      '平衡预应力
        s = LineInput(F)
        s = LineInput(F)
        s = LineInput(F)
        j = Len(s)
        QCLXZS = Mid(s, j - 4, 5)
        If QCLXZS > 0 Then
            ReDim QCLXD(QCLXZS, 10)
            ReDim QCLXI(QCLXZS)
            s = LineInput(F)
            s = LineInput(F)
            For i = 1 To QCLXZS
                Input(F, k)
                For k = 1 To 10
                    ' Each row carries ten reals followed by one integer.
                    Input(F, QCLXD(i, k))
                Next k
                Input(F, QCLXI(i))
            Next i
        End If
        s = LineInput(F)      '临时措施的张拉力
        s = LineInput(F)
        s = LineInput(F)
        s = LineInput(F)
        j = Len(s)
        HZGKZS = Mid(s, j - 4, 5)  '横撑个数
        ReDim JZZLS(HZGKZS)   '存放每个横撑的桁架支锚拉杆的总数
        ReDim QCHZS(HZGKZS)   '存放每个横撑的前厢坨栈数
        ReDim QCLS(HZGKZS)   '存放每个横撑的前厢力数
        ' Each per-brace table holds rows 1 to 100 in its first index, and the brace number is the
        ' last index. So no brace may list more than 100 tie rods or more than 100 of the second
        ' item.
        ReDim JZZLXXI(100, HZGKZS) '存放支锚拉杆信息的整型数
        ReDim JZZLXXD(100, 3, HZGKZS) '存放 支锚拉杆信息的实数
        ReDim QCHZXXI(100, 2, HZGKZS) '存放 前厢坨栈信息的整数
        ReDim QCHZXXD(100, 2, HZGKZS) '存放 前厢坨栈信息的实数
        ReDim HZGKXXS(HZGKZS) '存放横撑杆件信息的注释字符串
        ' Every brace block is read in the same order: separator, header, comment string, tie-rod
        ' count, second count, then each table only when its count is positive.
        For k = 1 To HZGKZS
            s = LineInput(F)
            s = LineInput(F) '横撑个数、桁架支锚拉杆个数、前厢坨栈个数
            HZGKXXS(k) = LineInput(F)
            s = LineInput(F)
            j = Len(s)
            JZZLS(k) = Mid(s, j - 4, 5) '每个横撑的桁架支锚拉杆的总数
            s = LineInput(F)
            j = Len(s)
            QCHZS(k) = Mid(s, j - 4, 5) '每个横撑的前厢坨栈的总数
            If JZZLS(k) > 0 Then
                s = LineInput(F)
                s = LineInput(F)
                s = LineInput(F)
                s = LineInput(F)
                For i = 1 To JZZLS(k)

                    Input(F, j)

                    ' Columns 0 to 3 of JZZLXXD receive four reals, and the integer that follows
                    ' goes into JZZLXXI.
                    Input(F, JZZLXXD(i, 0, k))

                    Input(F, JZZLXXD(i, 1, k))

                    Input(F, JZZLXXD(i, 2, k))

                    Input(F, JZZLXXD(i, 3, k))

                    Input(F, JZZLXXI(i, k))
                Next i
            End If
            If QCHZS(k) > 0 Then
                s = LineInput(F) '编号     迁出干节点号    实单元     单元属性号 纵向组数
                s = LineInput(F) '        纵向个数   厢埵纵向间距    横向间距
                s = LineInput(F)
                For i = 1 To QCHZS(k)

                    Input(F, j)

                    Input(F, QCHZXXI(i, 1, k))

                    Input(F, QCHZXXI(i, 2, k))

                    Input(F, QCHZXXD(i, 1, k))

                    Input(F, QCHZXXD(i, 2, k))
                Next i
            End If
        Next k
        s = LineInput(F)       '全部横撑杆的前厢力
        s = LineInput(F)       '横撑号  横撑的前厢力列表 
        s = LineInput(F)
        s = LineInput(F)
        s = LineInput(F)       '     内部支撑桁架与拱肋相连的平衡压力
        s = LineInput(F)
        ' The five JPQ values are read from the current position in order. JPQ(1) and JPQ(3) then
        ' decide whether the optional blocks below are present.
        Input(F, JPQ(1))

        Input(F, JPQ(2))

        Input(F, JPQ(3))  '未复制时刻2000版软件有。  改变了打印顺序

        Input(F, JPQ(4))

        Input(F, JPQ(5))

        ' The value 30 in JPQ(1) is the only case that adds a block of 13 values.
        If JPQ(1) = 30 Then
            ReDim SDPQ(13)
            s = LineInput(F)
            s = LineInput(F)
            s = LineInput(F)
            s = LineInput(F)
            For i = 1 To 13
                Input(F, SDPQ(i))
            Next i
        End If
        If JPQ(3) > 0 Then
            s = LineInput(F)
            s = LineInput(F)
            s = LineInput(F)  '  增加的压力个数
            s = LineInput(F)  '压力编号         压力值
            ' JPQ(3) first only marks the block as present. It is then replaced by the count
            ' parsed from this line, which sets the number of rows read.
            JPQ(3) = str_int(s, "：", "")    '增加压力的个数
            ReDim SPXS(2, JPQ(3))
            s = LineInput(F) '压力编号         增加的压力值
            s = LineInput(F)
            For i = 1 To JPQ(3)

                Input(F, j)
                For k = 1 To 2
                    Input(F, SPXS(k, i))
                Next k
            Next i
        End If
        s = LineInput(F)
        s = LineInput(F)    '下弦杆张拉力个数
        JVET = str_int(s, "：", "")
        If JVET > 0 Then
            ReDim SXET1(JVET)
            ReDim SETA1(JVET, 5)
            s = LineInput(F)   '编号  开始节点   终止节点   下弦杆段落号  
            s = LineInput(F)    '张拉力     纵向间距   (自动/闭合）
            For i = 1 To JVET

                Input(F, j)
                For k = 1 To 5
                    Input(F, SETA1(i, k))
                Next k
                Input(F, SXET1(i))
            Next i
        End If

        s = LineInput(F)     '张锚拉杆张拉力
        s = LineInput(F)     '编号   支锚拉杆编号  张拉力 
        s = LineInput(F)     '开始节点  终止节点  数量 纵向间距
        If HZGKZS > 0 Then
            ReDim JTST(HZGKZS, 4)
            s = LineInput(F)
            s = LineInput(F)
            For k = 1 To HZGKZS

                ' i only skips the row number before being reused as the column index for the four
                ' JTST values.
                Input(F, i)

                For i = 1 To 4
                    Input(F, JTST(k, i))
                Next i
                ' Columns 2 and 3 are forced to at least 1. Column 3 values above 3 become 2,
                ' while a value of exactly 3 is kept. For example, 0 becomes 1, 5 becomes 2, and 3
                ' stays 3.
                If JTST(k, 2) < 1 Then JTST(k, 2) = 1
                If JTST(k, 3) < 1 Then JTST(k, 3) = 1
                If JTST(k, 3) > 3 Then JTST(k, 3) = 2
            Next k
        End If

        s = LineInput(F)
        s = LineInput(F)
        s = LineInput(F) '侧点个数                 
        s = LineInput(F)
        j = Len(s)
        CDZS = Mid(s, j - 4, 5)
        ' These arrays are dimensioned even when the count is 0, so later code always finds them
        ' allocated.
        ReDim CedianXXD(CDZS, 4)
        ReDim CedianXXI(CDZS)
        ReDim CedianXXS(CDZS)
        If CDZS > 0 Then
            s = LineInput(F)
            s = LineInput(F)
            For i = 1 To CDZS

                Input(F, j)
                For k = 0 To 4
                    Input(F, CedianXXD(i, k))
                Next k
                Input(F, CedianXXI(i))

                Input(F, CedianXXS(i))
            Next i
        End If


        s = LineInput(F)  '计算分区个数
        s = LineInput(F)
        s = LineInput(F)
        s = LineInput(F)
        j = Len(s)
        JFQYZS = Mid(s, j - 4, 5)
        If JFQYZS > 0 Then
            ReDim JFQYXXD(JFQYZS, 5)
            ReDim JFQYXXS(JFQYZS)
            s = LineInput(F)
            s = LineInput(F)
            For i = 1 To JFQYZS
                s = LineInput(F)
                ' The text after the position returned by kNstr, skipping one more character, is
                ' kept as the region's label. The same line is then parsed numerically, and fields
                ' 2 to 7 go to JFQYXXD columns 0 to 5.
                j = kNstr(s, ",")

                JFQYXXS(i) = Mid(s, j + 2, Len(s) - j)
                str_DouAr_x(s, c, j)
                For k = 0 To 5
                    JFQYXXD(i, k) = c(k + 2)
                Next k
            Next i
        End If
        ' From here on, any read error jumps to closing the file and returning True. A file that
        ' ends before or inside the spectrum section is therefore still accepted.
        On Error GoTo 200 '阻尼曲线

        Do While InStr(s, "谱曲线条数") = 0
            s = LineInput(F)
        Loop 
        j = Len(s)
        NSpectr = Mid(s, j - 4, 5)
        s = LineInput(F)
        If NSpectr > 0 Then
            ' Curves are stored from index 0, while their points are stored from index 1 up to
            ' NumPoints.
            For j = 0 To NSpectr - 1

                s = LineInput(F)
                Input(F, storePuDat(j).name) '地点
                Input(F, storePuDat(j).designSpectrumIndex)  '依据
                s = LineInput(F)
                Input(F, storePuDat(j).spectrType) '谱类型

                s = LineInput(F)
                s = LineInput(F) '阻尼比
                Input(F, storePuDat(j).DampRat)

                s = LineInput(F)   '场地设计基本加速度
                Input(F, storePuDat(j).Ratio)

                s = LineInput(F)  '0° 
                Input(F, storePuDat(j).RatioDir(0))
                s = LineInput(F)  '90°
                Input(F, storePuDat(j).RatioDir(1))
                s = LineInput(F)  '180°
                Input(F, storePuDat(j).RatioDir(2))

                s = LineInput(F)  '点数
                Input(F, storePuDat(j).NumPoints)

                s = LineInput(F)
                s = LineInput(F)
                For i = 1 To storePuDat(j).NumPoints
                    Input(F, k)
                    Input(F, storePuDat(j).Times(i))
                    Input(F, storePuDat(j).Vals(i))
                Next i

                '########################处理华东89谱######################################
                If storePuDat(j).designSpectrumIndex = 0 Then
                    Input(F, storePuDat(j).chnHW89.TypSoil) '土类型1、岩石2、坚硬土3、中硬土4、中软土5、软弱土
                    s = LineInput(F)
                    Input(F, storePuDat(j).chnHW89.FacHoriSeim) '水平地震当量系数
                    s = LineInput(F)
                    Input(F, storePuDat(j).chnHW89.FacImport) '地震重要性修正系数 0.5 1 1.5
                    s = LineInput(F)
                    Input(F, storePuDat(j).chnHW89.FacZongHe) '综合影响系数C 0.25 0.25 0.25
                    s = LineInput(F)
                End If
                '##########################################################################################
            Next j
        End If

200:    FileClose(F) '关闭文件
        ' This result is reached after a complete read, and also through the label when an error
        ' occurs in the spectrum section.
        READSBNA2010FILE = True
        Exit Function
100:    DESCRIB = s

    End Function
End Module
