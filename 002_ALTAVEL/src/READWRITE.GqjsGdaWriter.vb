' Writes a fixed-layout text input file for a bridge analysis run to an already-open file number,
' taking its values from module-level model arrays, and adds two helpers. WRITEDATAGQJS_GDA emits
' the headers, member and support tables, and property blocks in a set order, one labelled line or
' group at a time. Before writing, it snapshots SSC, JVS and JBV0 and puts them back at the end,
' because CHANGELINETOBKD runs mid-way and the section rows are written after it. YXXCZ is a table
' interpolator, and GetPrivateFileString reads one key from an INI-style text file.
Option Strict Off
Option Explicit On
Imports System.Math
Imports EXCEL = Microsoft.Office.Interop.Excel '引用Microsoft Excel 9.0 Object library

Partial Module READWRITE

    ''' <summary>
    ''' zt = 0 writes a single-combination file aimed at the member and node picked by JTST(HZGK,
    ''' ...), and any other value covers all JE0 members. Returns True only after the restore at the
    ''' end; the early Exit Function paths return False and leave SSC, JVS and JBV0 as
    ''' CHANGELINETOBKD left them.
    ''' </summary>
    Function WRITEDATAGQJS_GDA(ByRef f As Integer, ByVal zt As Integer) As Boolean
        On Error Resume Next
        Dim dd1 As String, i As Integer, ik As Integer, iK1 As Integer
        Dim codb(,) As Single, Ji() As Integer, JBV00 As Integer
        ' The section-point table and per-section point counts are copied so they can be restored
        ' after writing; codb is sized from the current JBV0.
        ReDim codb(3, JBV0), Ji(JS0)
        For ik = 1 To JBV0
            For iK1 = 1 To 3
                codb(iK1, ik) = SSC(iK1, ik)
            Next
        Next
        For ik = 1 To JS0
            Ji(ik) = JVS(ik)
        Next
        JBV00 = JBV0
        WRITEDATAGQJS_GDA = False
        ' Only a factor strictly between 0 and 2 rescales column 3 of every material, e.g. 1.2
        ' turns 25 into 30; anything else is reset to 1. The scaling stays in SEG after the call.
        If ZZAQXS > 0 And ZZAQXS < 2 Then
            For i = 1 To JM0
                SEG(i, 3) = SEG(i, 3) * ZZAQXS
            Next
        Else
            ZZAQXS = 1.0
        End If

        ' Cuts the title at the first "ver"/"Ver", e.g. "Bridge A ver 2.1" (length 16, found at 10
        ' < 15) becomes "Bridge A ". With no match i ends at Len-1 and nothing is cut.
        For i = 1 To Len(DESCRIB) - 2
            If Mid(DESCRIB, i, 3) = "ver" Or Mid(DESCRIB, i, 3) = "Ver" Then Exit For
        Next
        If i < (Len(DESCRIB) - 1) Then DESCRIB = Mid(DESCRIB, 1, i - 1)
        ' Keeps at most 70 title characters before the 12-character suffix.
        DESCRIB = Mid(DESCRIB, 1, 70) + " Version V9L"
        PrintLine(f, filename + "  数据文件标题：" + DESCRIB)

        PrintLine(f, FORMATI(1, 5) & "   : 计算起始阶段号")
        PrintLine(f, FORMATI(2, 5) & "   : 计算终止阶段号")
        PrintLine(f, FORMATI(1, 5) & "   : 计算组合起始号")
        ' With zt = 0 only combination 1 is computed; otherwise one combination per member, 1 to
        ' JE0.
        If zt = 0 Then
            PrintLine(f, FORMATI(1, 5) & "   : 计算组合终止号")
        Else
            PrintLine(f, FORMATI(JE0, 5) & "   : 计算组合终止号")
        End If
        dd1 = ""
        ' Builds 23 two-column output flags that are all 0 except item 12 (forced to 3 on every
        ' pass, so it prints 3) and items 19 and 21.
        For i = 1 To 23
            JOUT(i) = 0
            If i = 19 Then JOUT(i) = 1
            If i = 21 Then
                For iK1 = JED + 1 To JED + FJED
                    For ik = 1 To JED
                        ' Item 21 drops to 0 as soon as any extra member (JED+1 to JED+FJED) joins
                        ' the same two nodes as a main deck member but has a smaller SXZ column 4;
                        ' the GoTo leaves both loops at once.
                        If JEOR(iK1, 1) = JEOR(ik, 1) And JEOR(iK1, 2) = JEOR(ik, 2) Then
                            If SXZ(iK1, 4) < SXZ(ik, 4) Then
                                JOUT(i) = 0
                                GoTo 200
                            End If
                        End If
                    Next
                Next
                JOUT(i) = 1
            End If
200:
            JOUT(12) = 3
            dd1 = dd1 & FORMATI(JOUT(i), 2)
            ' Adds a two-space gap after flags 5, 10, 15 and 20, because i/5 equals its rounded
            ' value only for multiples of 5.
            If i / 5 = CInt(i / 5) Then dd1 = dd1 & "  "
        Next
        dd1 = dd1 & "  :输出项控制信息"
        PrintLine(f, dd1)
        ' Structure form 6 is used whenever stay cables exist, and the cable block further down
        ' depends on it.
        If JSCB > 0 Then JGXS = 6 Else JGXS = 4
        PrintLine(f, FORMATI(JGXS, 5) & "   : 结构形式信息")
        PrintLine(f, FORMATI(2, 5) & "   : 施工方法信息")
        PrintLine(f, FORMATI(3, 5) & "   : 作用效应组合方案")
        PrintLine(f, FORMATI(JE0, 5) & "   : 杆件元数")

        PrintLine(f, FORMATI(JLB, 5) & "   : 支承杆件元数")
        ' The node count is the largest node number at either end of any member, e.g. members
        ' (1,2) and (2,5) give 5.
        JL0 = 0
        For i = 1 To JE0
            If JL0 < JEOR(i, 1) Then JL0 = JEOR(i, 1)
            If JL0 < JEOR(i, 2) Then JL0 = JEOR(i, 2)
        Next
        PrintLine(f, FORMATI(JL0, 5) & "   : 节点数")

        PrintLine(f, FORMATI(JED, 5) & "   : 桥面杆件元数")
        PrintLine(f, FORMATI(JS0, 5) & "   : 截面几何类型数")
        PrintLine(f, FORMATI(JM0, 5) & "   : 结构材料类型数")
        PrintLine(f, FORMATI(2, 5) & "   : 受力阶段数")
        PrintLine(f, FORMATI(0, 5) & "   : 节点刚域效应信息")
        PrintLine(f, FORMATI(0, 5) & "   : 内力及应力组合组数")
        PrintLine(f, FORMATI(0, 5) & "   : 预应力工作束数")
        PrintLine(f, FORMATI(0, 5) & "   : 工作束集合类型数")
        PrintLine(f, FORMATI(0, 5) & "   : 工作束力学类型数")
        PrintLine(f, FORMATI(0, 5) & "    : 束转折点数")
        PrintLine(f, FORMATI(0, 5) & "   : 计算预应力及收缩徐变信息")
        PrintLine(f, FORMATI(1, 5) & "    : 活载自动加载计算信息")
        ' Sets how many live-load displacement nodes are listed later: one (or none) in single
        ' mode depending on JTST column 4, or one per member otherwise.
        If zt = 0 Then
            If JTST(HZGK, 4) = 3 Or JTST(HZGK, 4) = 4 Then
                JLD0 = 1
            Else
                JLD0 = 0
            End If
        Else
            JLD0 = JE0
        End If
        PrintLine(f, FORMATI(JLD0, 5) & "    : 计算活载位移点数")
        PrintLine(f, FORMATI(JVET, 5) & "    : 活载横向分配系数沿跨径变化点数")

        PrintLine(f, FORMATI(JSCB, 5) & "    : 斜张桥斜拉索数")
        PrintLine(f, FORMATI(0, 5) & "    : 斜张桥调整索力")
        JSQFF = 0
        PrintLine(f, FORMATI(0, 5) & "    : 计算剪应力方法")
        PrintLine(f, FORMATI(1, 5) & "    : 计算单位制控制信息")
        PrintLine(f, FORMATR(ZZM, 12, 6), FORMATR(YXXJZQD, 12, 6), FORMATR(YXXJZZD, 12, 6) & "   : 支座摩阻系数" & "  影响线加载起点及终点坐标")
        ' Turns the local index in JTST column 2 into a global one by its group, e.g. group 1,
        ' index 3, JED = 10 gives 13. Group 3 lands past JE0, so no member row matches it and the
        ' support loop handles it instead.
        Dim limid As Integer
        limid = JTST(HZGK, 2)
        If JTST(HZGK, 1) = 1 Then limid += JED
        If JTST(HZGK, 1) = 2 Then limid += JED + FJED
        If JTST(HZGK, 1) = 3 Then limid += JE0
        For i = 1 To JE0
            dd1 = ""
            For ik = 1 To 5
                dd1 = dd1 & FORMATI(JEOR(i, ik), 5)
            Next ik

            For ik = 6 To 9
                dd1 = dd1 & FORMATI(0, 5)
            Next ik
            dd1 = dd1 & FORMATI(1, 5) & FORMATI(100, 5) & FORMATI(100, 5) '截面形式  几何类型  材料类型  
            For ik = 13 To 14
                dd1 = dd1 & FORMATI(0, 5)
            Next ik
            ' In single mode only the targeted member gets load-effect flag 1; in all-member mode
            ' every member does.
            If zt = 0 Then
                If limid = i Then
                    dd1 = dd1 & FORMATI(1, 5)  '系统荷载作用效应
                Else
                    dd1 = dd1 & FORMATI(0, 5)  '系统荷载作用效应
                End If
            Else
                dd1 = dd1 & FORMATI(1, 5)  '系统荷载作用效应
            End If
            dd1 = dd1 & FORMATI(2, 5)
            ' The last JSCB members are the cables and get flag 1.
            If i > JE0 - JSCB Then dd1 = dd1 & FORMATI(1, 5) Else dd1 = dd1 & FORMATI(0, 5)  '作用效应    活载横向分布沿线    支承

            If i = 1 Then dd1 = dd1 & FORMATI(CInt(CHJXSH), 5) ' 异形截面类型号
            If i = 2 Then dd1 = dd1 & FORMATI(CInt(CHJXSH2), 5) ' 异形截面类型号
            ' The span is written in tenths in a 5-wide field, so 999 m becomes 9990. Larger spans
            ' abort the write.
            If CJSKJ > 999 Then MsgBox("计算跨径有误，不能大于999米！", , "桥梁荷载试验分析系统——BLT") : Exit Function
            If i = 3 Then dd1 = dd1 & FORMATI(CInt(CJSKJ * 10), 5) ' 长度

            ' Rows 1 to 3 carry one extra value each, and every later row carries a 0 instead.
            If i > 3 Then dd1 = dd1 & FORMATI(0, 5)
            If i = 1 Then dd1 = dd1 & "   单元信息"
            PrintLine(f, dd1)
        Next i
        '    支承杆件元信息
        Dim codjid(1, 1) As Single
        JDZBJS(codjid)
        For i = 1 To JLB
            ' The first column of each support row is replaced with zhchjdh's result for that
            ' support and stored back into JLBR before it is printed.
            JLBR(i, 1) = zhchjdh(i, codjid)
            dd1 = ""
            For ik = 1 To 4
                dd1 = dd1 & FORMATI(JLBR(i, ik), 4)
            Next ik
            dd1 = dd1 & FORMATI(1, 5)
            dd1 = dd1 & FORMATI(10, 5)

            ' A support row gets 100 only when the load target is group 3 and its local index
            ' equals this support's number.
            If JTST(HZGK, 1) = 3 And i = JTST(HZGK, 2) Then
                dd1 = dd1 & FORMATI(100, 5)
            Else
                dd1 = dd1 & FORMATI(0, 5)
            End If
            If i = 1 Then dd1 = dd1 & "   支承杆件元信息"
            PrintLine(f, dd1)
        Next i
        ' Any failure here aborts before the point counts and section rows that follow are
        ' written.
        If Not CHANGELINETOBKD() Then Exit Function
        For i = 1 To JS0
            dd1 = ""
            dd1 = dd1 & FORMATI(JVS(i), 4)
            If i = 1 Then dd1 = dd1 & "   各类型截面变宽点数"
            PrintLine(f, dd1)
        Next i

        PrintLine(f, "    10  1500" & "   各时间大区的时间")
        dd1 = ""
        ik = 0
        For i = 1 To JE0
            dd1 = dd1 & FORMATI(8, 6)
            ik = ik + 1
            If ik = 10 Then
                ' Prints ten values per line. The last line is held back, even when it is full, so
                ' the label goes on it; e.g. 23 members give lines of 10, 10, then 3 plus the
                ' label.
                If i < JE0 Then PrintLine(f, dd1) : dd1 = ""
                ik = 0
            End If
            If i = JE0 Then
                dd1 = dd1 & "   各杆件元制作时间"
                PrintLine(f, dd1)
            End If
        Next i

        dd1 = "     0     0     0     0     0     0     0     0" & "   施工阶段"
        PrintLine(f, dd1)
        dd1 = "     0     0     0     0"
        PrintLine(f, dd1)
        dd1 = "   "
        ' Load grade values are joined with their default text form, not fixed-width fields.
        For i = 1 To 5
            dd1 = dd1 & JPQ(i) & "   "
        Next i
        dd1 = dd1 & "   活载等级信息"
        PrintLine(f, dd1)

        If JLD0 > 0 Then
            dd1 = ""
            If zt = 0 Then
                limid = JTST(HZGK, 2)
                If JTST(HZGK, 1) = 1 Then limid += JED
                If JTST(HZGK, 1) = 2 Then limid += JED + FJED
                ' Single mode resolves the target member as at the top (groups 1 and 2 only) and
                ' then takes its end node from the column named in JTST column 3. All-member mode
                ' lists each member's start node on one line.
                limid = JEOR(limid, JTST(HZGK, 3))
                dd1 = dd1 & FORMATI(limid, 6)
            Else
                For i = 1 To JE0
                    limid = JEOR(i, 1)
                    dd1 = dd1 & FORMATI(limid, 6)
                Next i
            End If
            dd1 = dd1 & "   需计算活载节点位移的节点号"
            PrintLine(f, dd1)
        End If

        PrintLine(f, "  1  1" & "    各阶段是否输出控制信息，0：否；1：是")
        For i = 1 To JBV0
            dd1 = ""
            For ik = 1 To 3
                dd1 = dd1 & FORMATR(SSC(ik, i), 15, 4)
            Next ik
            If i = 1 Then dd1 = dd1 & "   各截面变宽点信息"
            PrintLine(f, dd1)
        Next i

        For i = 1 To JED
            dd1 = ""
            For ik = 1 To 4
                dd1 = dd1 & FORMATR(1000.0, 15, 4)
            Next ik
            If i = 1 Then dd1 = dd1 & "   各桥面系单元截面翼缘计算宽度"
            PrintLine(f, dd1)
        Next i
        ' Section coordinates cover members and supports together, so there are JE0 + JLB rows of
        ' 8 values.
        JE1 = JE0 + JLB
        For i = 1 To JE1
            dd1 = ""
            For ik = 1 To 8
                dd1 = dd1 & FORMATR(SXZ(i, ik), 15, 4)
            Next ik
            If i = 1 Then dd1 = dd1 & "   各杆件元截面上下缘坐标"
            PrintLine(f, dd1)
        Next i
        For i = 1 To JM0
            dd1 = FORMATE(SEG(i, 1), 13, 5)
            For ik = 2 To 4
                dd1 = dd1 & FORMATE(SEG(i, ik), 13, 5)
            Next ik

            ' Each material line ends with a constant zero value and flag, written as literal
            ' text.
            dd1 = dd1 & "  0.00000e+00    0"
            If i = 1 Then dd1 = dd1 & "   各类型材料特性"
            PrintLine(f, dd1)
        Next i
        For i = 1 To JM0
            dd1 = ""
            For ik = 1 To 4
                dd1 = dd1 & FORMATR(0.000000, 15, 4)
            Next ik
            dd1 = dd1 & FORMATE(0.0, 13, 5)
            If i = 1 Then dd1 = dd1 & "   各类型材料混凝土收缩徐变特性"
            PrintLine(f, dd1)
        Next i
        If JVET > 0 Then
            For i = 1 To JVET
                dd1 = ""
                For ik = 1 To 5  '共五个
                    dd1 = dd1 & FORMATR(SETA1(i, ik), 15, 4)
                Next ik
                dd1 = dd1 & FORMATR(SXET1(i), 15, 4)
                If i = 1 Then dd1 = dd1 & "   横向分布系数沿纵向各变化点活载值"
                PrintLine(f, dd1)
            Next i
        End If
        If JPQ(3) > 0 Then
            For i = 1 To JPQ(3)
                dd1 = ""
                For ik = 1 To 2
                    dd1 = dd1 & FORMATR(SPXS(ik, i), 15, 4)
                Next ik
                If i = 1 Then dd1 = dd1 & "   特载各轴纵向描述"
                PrintLine(f, dd1)
            Next i
        End If
        If JPQ(1) = 30 Then
            For i = 1 To 13
                dd1 = FORMATR(SDPQ(i), 15, 4)
                If i = 1 Then dd1 = dd1 & "   任意车列纵向尺寸及轴重描述"
                PrintLine(f, dd1)
            Next i
        End If
        ' Because JGXS is 6 exactly when JSCB > 0, both conditions hold together, giving one
        ' zero-filled line per cable.
        If JGXS = 6 And JSCB > 0 Then
            For i = 1 To JSCB
                dd1 = ""
                dd1 = dd1 & FORMATR(0.0, 15, 4) & FORMATR(0.0, 15, 4) & FORMATR(0.0, 15, 4) '共三个
                If i = 1 Then dd1 = dd1 & "   斜张桥信息"
                PrintLine(f, dd1)
            Next i
        End If
        For i = 1 To JDRD
            dd1 = FORMATR(SDKD(i), 11, 6)
            If i = 1 Then dd1 = dd1 & "   各弹性支座的支承刚度"
            PrintLine(f, dd1)
        Next i
        If JSCB > 0 Then
            For i = 1 To JSCB
                dd1 = ""
                For ik = 1 To 2
                    dd1 = dd1 & FORMATR(0.0, 15, 4)
                Next ik
                If i = 1 Then dd1 = dd1 & "   斜拉索i，j端间距"
                PrintLine(f, dd1)
            Next i
        End If
        ' ReDim without Preserve clears SSC, which is then refilled from the snapshot at its saved
        ' size.
        ReDim SSC(3, JBV00)
        For i = 1 To JBV00
            For ik = 1 To 3
                SSC(ik, i) = codb(ik, i)
            Next
        Next

        For ik = 1 To JS0
            JVS(ik) = Ji(ik)
        Next

        JBV0 = JBV00
        WRITEDATAGQJS_GDA = True


    End Function

    ''' <summary>
    ''' Finds the first interval with X(i) &lt;= u &lt;= X(i+1) and interpolates linearly, e.g. X =
    ''' (0,10), Y = (2,4), u = 5 gives 3. Nearly equal end points give the mean of the two Y values.
    ''' If no interval matches, including when n &lt; 2, nothing is assigned and the result is 0.
    ''' </summary>
    Private Function YXXCZ(ByRef n As Integer, ByRef u As Single, ByRef X() As Single, ByRef Y() As Single) As Single
        On Error Resume Next
        Dim i As Integer
        For i = 1 To n - 1
            If (u >= X(i)) And (u <= X(i + 1)) Then
                If Abs(X(i + 1) - X(i)) > 0.000001 Then
                    YXXCZ = Y(i) + (Y(i + 1) - Y(i)) * (u - X(i)) / (X(i + 1) - X(i))
                Else
                    YXXCZ = 0.5 * (Y(i) + Y(i + 1))
                End If
                Exit Function
            End If
        Next
    End Function

    ''' <summary>
    ''' Returns the text after the first "=" on the first line that contains "key=" and comes after
    ''' a line containing "[section]". Both tests are substring matches, and the key search
    ''' continues past later section headers to the end of the file.
    ''' </summary>
    Function GetPrivateFileString(ByVal lpApplicationName As String, ByVal lpKeyName As String, ByVal lpFileName As String) As String
        On Error Resume Next
        Dim i, tempI As Integer
        Dim strTemp As String
        Dim strLength As Integer
        Dim hFile As Integer
        On Error GoTo 1
        hFile = FreeFile()
        FileOpen(hFile, lpFileName, OpenMode.Input)   '打开文件
        lpApplicationName = "[" + lpApplicationName + "]"    '整理条件
        lpKeyName = lpKeyName + "="   '整理条件
        ' The single-space default is set only once the file has opened; an error while opening
        ' goes straight to the close without it.
        GetPrivateFileString = " "    '默认为" "
        Do While Not EOF(hFile)    '如果不是文件的结尾
            strTemp = LineInput(hFile)    '读一行
            If InStr(strTemp, lpApplicationName) > 0 Then   '如果找到标题
                Do While Not EOF(hFile)     '不是文件尾
                    strTemp = LineInput(hFile)    '读一行紧跟在标题下面的行
                    If InStr(strTemp, lpKeyName) > 0 Then '如果该行含有要找的关键字
                        strLength = Len(strTemp)     '求该行的长度
                        For tempI = 1 To strLength    '到该行中寻找“=”  tempI记住它的索引
                            If Mid(strTemp, tempI, 1) = "=" Then Exit For
                        Next
                        ' For a line "Path=C:\x", tempI stops at 5 and the result is "C:\x".
                        GetPrivateFileString = Mid(strTemp, tempI + 1, strLength)    '把内容赋值给函数返回值
                        GoTo 1
                    End If
                Loop
            End If
        Loop
1:
        ' Every path, including errors after the file opens, ends here, so the file number is
        ' released.
        FileClose(hFile)  '关闭文件
    End Function

End Module
