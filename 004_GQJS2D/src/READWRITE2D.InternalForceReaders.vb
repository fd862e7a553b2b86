' Reads a staged structural-analysis result text file into module-level arrays, and keeps a copy
' of a set of model arrays that can be put back later. ReadNEILI resets the result arrays and
' finds a construction stage or the operation stage in the open file. It then hands the reader to
' ReadSGJD or ReadSYJD. ReadSGJD fills YINGLI3, ZNEILI, LSYINGLI and weiyiduan, and uses the
' adjug1, adjug2 and adjugN flags to keep either the latest values or a running maximum or minimum
' across stages. BackupGJ copies the live arrays into the YYL-prefixed copies and RestoreGJ copies
' them back, so BackupGJ must run first. GetSCIPB interpolates a value from the SXZ segment table.
Option Strict Off
Option Explicit On
Partial Module READWRITE2D

    ''' <summary>
    ''' When JYYLB(ip) is zero, returns SCIPB(ip,3) unchanged. Otherwise it finds the SXZ row whose
    ''' span from column 1 to column 5 contains x = SCIPB(ip,1), linearly interpolates columns 3→7
    ''' and 4→8 at x, and returns their difference minus SCIPB(ip,3). Example: span 0 to 10 with
    ''' x=4, columns 3/7 = 2/7, columns 4/8 = 1/1 and SCIPB(ip,3)=0.5 give b=4, c=1 and a result of
    ''' 2.5.
    ''' </summary>
    Public Function GetSCIPB(ByVal JYYLB() As Integer, ByVal SCIPB(,) As Double, ByVal ip As Integer) As Double
        Dim a As Integer
        Dim b As Double, c As Double

        If JYYLB(ip) = 0 Then
            Return SCIPB(ip, 3)
        Else
            For a = 1 To JED
                ' The product is zero or negative only when x lies between the span's two ends,
                ' whichever end is larger; an x on an end shared by two rows matches the
                ' lower-numbered row first.
                If (SCIPB(ip, 1) - SXZ(a, 1)) * (SCIPB(ip, 1) - SXZ(a, 5)) <= 0 Then
                    b = SXZ(a, 3) + (SCIPB(ip, 1) - SXZ(a, 1)) / (SXZ(a, 5) - SXZ(a, 1)) * (SXZ(a, 7) - SXZ(a, 3))
                    c = SXZ(a, 4) + (SCIPB(ip, 1) - SXZ(a, 1)) / (SXZ(a, 5) - SXZ(a, 1)) * (SXZ(a, 8) - SXZ(a, 4))
                    Return b - c - SCIPB(ip, 3)
                End If
            Next a
            ' No span contained x, so the first or last row is chosen and the same formula
            ' extrapolates past that end of the table.
            If SCIPB(ip, 1) < SXZ(1, 1) Then a = 1
            If SCIPB(ip, 1) > SXZ(JED, 5) Then a = JED
            b = SXZ(a, 3) + (SCIPB(ip, 1) - SXZ(a, 1)) / (SXZ(a, 5) - SXZ(a, 1)) * (SXZ(a, 7) - SXZ(a, 3))
            c = SXZ(a, 4) + (SCIPB(ip, 1) - SXZ(a, 1)) / (SXZ(a, 5) - SXZ(a, 1)) * (SXZ(a, 8) - SXZ(a, 4))
            Return b - c - SCIPB(ip, 3)
        End If
    End Function

    ''' <summary>
    ''' Counts are restored first because the ReDims below size the live arrays from them, and ReDim
    ''' without Preserve discards the arrays' previous contents.
    ''' </summary>
    Public Sub RestoreGJ()
        Dim a As Integer, b As Integer

        JGSY = YYLJGSY
        JC0 = YYLJC0
        JSIP = YYLJSIP
        ReDim JTCN(JC0, 8)
        ReDim JNC0(JC0)
        ReDim yylSTR(JC0)
        ReDim yylpmcsR(JC0, 2)
        ReDim SCIP(JSIP, 4)
        ReDim SCAA(JGSY, 12)
        ReDim JYYL(JSIP)
        For a = 1 To JC0
            JNC0(a) = YYLJNC0(a)
            yylSTR(a) = YYLyylSTR(a)
            For b = 0 To 2
                yylpmcsR(a, b) = YYLyylpmcsR(a, b)
            Next b
            For b = 0 To 8
                JTCN(a, b) = YYLjtcn(a, b)
            Next b
        Next a
        For a = 1 To JSIP
            For b = 0 To 4
                SCIP(a, b) = YYLscip(a, b)
            Next b
            JYYL(a) = YYLJYYL(a)
        Next a
        ' Copies start at index 1, and SCAA column 0 is not copied, so row 0 of every array and
        ' SCAA column 0 come back at their default values.
        For a = 1 To JGSY
            For b = 1 To 12
                SCAA(a, b) = YYLscaa(a, b)
            Next b
        Next a
        JCV0 = JC0
    End Sub

    ''' <summary>
    ''' Snapshots JC0, JSIP, JGSY and their arrays into the YYL copies; RestoreGJ reads only these
    ''' copies, so it returns the state as of the latest call here.
    ''' </summary>
    Public Sub BackupGJ()
        Dim a As Integer, b As Integer

        ReDim YYLjtcn(JC0, 8)
        ReDim YYLJNC0(JC0)
        ReDim YYLyylSTR(JC0)
        ReDim YYLyylpmcsR(JC0, 2)
        ReDim YYLscip(JSIP, 4)
        ReDim YYLscaa(JGSY, 12)
        ReDim YYLJYYL(JSIP)
        YYLJGSY = JGSY
        YYLJC0 = JC0
        YYLJSIP = JSIP
        For a = 1 To JC0
            YYLJNC0(a) = JNC0(a)
            YYLyylSTR(a) = yylSTR(a)
            For b = 0 To 2
                YYLyylpmcsR(a, b) = yylpmcsR(a, b)
            Next b
            For b = 0 To 8
                YYLjtcn(a, b) = JTCN(a, b)
            Next b
        Next a
        For a = 1 To JSIP
            For b = 0 To 4
                YYLscip(a, b) = SCIP(a, b)
            Next b
            YYLJYYL(a) = JYYL(a)
        Next a
        For a = 1 To JGSY
            For b = 1 To 12
                YYLscaa(a, b) = SCAA(a, b)
            Next b
        Next a
    End Sub

    '*********************************************************************************
    '     读取施工阶段计算数据文件
    '     输入:文件代号 
    '                     jieduan：施工阶段计算结果输出的起始步数；
    '                     statics:=0只能读取类似“施工单元换手时内力代数和”的数据；
    '                        1代表取最大值，2代表取最小值；可用来读取包络图内力
    '              不取包络图内力时：1、2表示该数据的双单元
    '     调用子程序  数据文件       变量
    '       ReadSGJD   ?.Q_FN   *        YINGLI3
    '       ReadSYJD
    '
    '*********************************************************************************
        Public Function ReadNEILI(ByVal F As Integer, ByVal jieduan As Integer, ByVal statics As Integer) As Boolean
        Dim a As Integer, c As Integer

     

        Dim b As String
        Dim d As String, filespec As String, e As String
        Dim j As Integer
        Dim kk As Integer, pN As Short, nn As Integer
        ' The ReDims run under Resume Next, so a failing bound is ignored. They clear every result
        ' array and set all adjug flags to False, which makes the first stage read for each
        ' element overwrite values rather than compare them.
        On Error Resume Next
        ReadNEILI = False
        ReDim adjug1(JE1)
        ReDim adjug2(JE1)
        ReDim adjugN(JE1)
        ReDim jieduandanyuan(JE1)
        ReDim ZNEILI(JE1, 2, 4)
        ReDim YINGLI3(JE0 - JSCB, 2, 36)
        ReDim LSYINGLI(JSCB, 2, 1)
        ReDim weiyiduan(JL0, 3)

        On Error GoTo Err_Renamed
        ReadNEILI = True
        '如输入DrawJieduan<0,再运行此模块，验证对话框的模板文件名是否与计算
        '结果数据文件中的模板文件名一致。
        If DrawJieduan < 0 Then
            ' c ends at the last backslash before the final three characters, so d is the file
            ' name together with its leading backslash.
            For a = 1 To Len(filename) - 3
                If Mid(filename, a, 1) = "\" Then c = a
            Next a
            d = Mid(filename, c, Len(filename))
            ' The name must appear within 170 lines and before the load-information header;
            ' otherwise the read fails.
            For a = 1 To 170
                b = LineInput(F)
                If InStr(b, d) > 0 Then GoTo 1000
                If InStr(b, "结 构 荷 载 信 息") > 0 Then GoTo Err_Renamed
            Next
            GoTo Err_Renamed
1000:
            Do While InStr(b, "结 构 荷 载 信 息") = 0
                b = LineInput(F)
            Loop
            For a = 1 To 4
                b = LineInput(F)
            Next
            ' JEND comes from columns 9 to 13 of the fourth line after the header; three lines
            ' later, the same columns must equal JPRC.
            JEND = CInt(Mid(b, 9, 5))
            b = LineInput(F)
            b = LineInput(F)
            b = LineInput(F)
            c = CInt(Mid(b, 9, 5))
            If c <> JPRC Then GoTo Err_Renamed

            ' A construction-stage marker sets DrawJieduan from characters 18 to 20 and reads that
            ' stage; an operation-stage header goes to ReadSYJD. Reaching end of file falls
            ' through to label 1200 and returns True.
            Do While Not EOF(F)
                b = LineInput(F)
                If Left(Trim(b), 17) = "*************** 第" Then
                    DrawJieduan = CShort(Mid(Trim(b), 18, 3))
                    If Not ReadSGJD(F, statics) Then GoTo Err_Renamed
                    Exit Function
                End If
                e = Left(Trim(b), 21)
                If e = "************* 运 营 阶 段" Then
                    If Not ReadSYJD(F, jieduan, statics) Then GoTo Err_Renamed
                    Exit Function
                End If
            Loop
        ElseIf jieduan <= JST0 - 1 Then
            Do While Not EOF(F)
                b = LineInput(F)
                If Left(Trim(b), 17) = "*************** 第" Then
                    c = CShort(Mid(Trim(b), 18, 3))
                    ' And binds tighter than Or, so earlier stages are read only for envelopes
                    ' (statics 1 or 2), and the target stage is always read. Example: jieduan=3
                    ' with statics=1 reads stages 1, 2 and 3 and keeps maxima; with statics=0 it
                    ' reads only stage 3.
                    If c < jieduan And statics <> 0 Or c = jieduan Then
                        If Not ReadSGJD(F, statics) Then GoTo Err_Renamed
                        If c = jieduan Then Exit Function
                    End If
                End If
            Loop
            ' If the target stage never appears, True is still returned with whatever was read.
            Exit Function
        Else
            ' Later stages are looked up under the operation-stage header; a missing header is
            ' treated as an error.
            Do While Not EOF(F)
                d = LineInput(F)
                e = Left(Trim(d), 21)
                If e = "************* 运 营 阶 段" Then
                    If Not ReadSYJD(F, jieduan, statics) Then GoTo Err_Renamed
                    Exit Function
                End If
            Loop
            GoTo Err_Renamed
        End If

1200:
            ReadNEILI = True

            Exit Function

' Any read or conversion failure, or a False from ReadSGJD or ReadSYJD, ends here with a message.
Err_Renamed:


        ReadNEILI = False
        MsgBox("读结果文件时出错,结果文件与界面数据不匹配或没有生成输出文件，请退到功能菜单调整输出项重算一遍再试！")



    End Function

    '*********************************************************************************
    '     读取一个施工阶段的内力、位移等计算结果数据
    '     输入:文件代号 F
    '    statics:=0,只读ZNEILI,:=1,取最大ZNEILI,；:=2,取最小ZNEILI,；

    '
    '     用到的结构变量  YINGLI3, ZNEILI, LSYINGLI, weiyiduan
    '     调用子程序 str_DouAr_x
    '     在主程序READNEILI中使用
    '*********************************************************************************
    Function ReadSGJD(ByVal F As Integer, ByVal statics As Integer) As Boolean
        Const JZ As Integer = 20
        Dim a As Integer, JJJ As Integer, kk As Integer, k As Integer, j As Integer, pN As Short, nn As Integer
        Dim d As String, L1 As String, B1 As Double
        Dim par(JZ) As Double, tps As Short


        ' DanYuanShu counts the elements listed in jieduandanyuan; the internal-force block resets
        ' it, so that block's list overwrites the one built from the stress block.
        DanYuanShu = 0
        ReadSGJD = True

        On Error GoTo Err_
        Do While Not EOF(F)
            d = LineInput(F)
            If Mid(Trim(d), 25, 1) = "六" Then          '提取节点位移、内力数据
                d = LineInput(F)
                For kk = 1 To JE0 * 2
                    d = LineInput(F)            '# 层号 = 2      第   69 单元
                    If Len(d) < 10 Then Exit For
                    If Len(d) < 30 Then
                        a = CInt(Mid(Trim(d), 1, Len(Trim(d)) - 6))
                        If a > 0 And a <= JE0 - JSCB Then        '中性轴到上缘数据
                            ' For each of six points, the node number goes to slot 6(k-1)+1 and
                            ' five values go to slots 6(k-1)+2 to 6(k-1)+6, so one edge fills all
                            ' 36 slots. The label, the value after the node number and the two
                            ' trailing values are read and dropped. Example: k=2 uses slots 7 to
                            ' 12.
                            For k = 1 To 6
                                Input(F, L1)         '截面上缘
                                Input(F, YINGLI3(a, 1, 6 * (k - 1) + 1))            '节点号
                                Input(F, B1)        'X轴坐标
                                For j = 2 To 6
                                    Input(F, B1)        'X轴坐标
                                    ' statics 0, or the element's first read since ReadNEILI
                                    ' cleared the flags, overwrites the slot; statics 1 keeps the
                                    ' larger value and 2 keeps the smaller.
                                    If (statics = 0) Or adjug1(a) = False Then YINGLI3(a, 1, 6 * (k - 1) + j) = B1
                                    If (statics = 1) And (B1 > YINGLI3(a, 1, 6 * (k - 1) + j)) And adjug1(a) = True Then YINGLI3(a, 1, 6 * (k - 1) + j) = B1
                                    If (statics = 2) And (B1 < YINGLI3(a, 1, 6 * (k - 1) + j)) And adjug1(a) = True Then YINGLI3(a, 1, 6 * (k - 1) + j) = B1
                                Next j
                                Input(F, B1)        '中性轴至上缘距离
                                Input(F, B1)        '截面上缘面积
                            Next k
                            ' The flag is set only after all six points, so the comparisons take
                            ' effect from the next stage read onward.
                            adjug1(a) = True
                            d = LineInput(F)
                            For k = 1 To 6
                                Input(F, L1)         '截面下缘
                                Input(F, YINGLI3(a, 2, 6 * (k - 1) + 1))            '节点号
                                Input(F, B1)        'X轴坐标
                                For j = 2 To 6
                                    Input(F, B1)        'X轴坐标
                                    If (statics = 0) Or adjug2(a) = False Then YINGLI3(a, 2, 6 * (k - 1) + j) = B1
                                    If (statics = 1) And (B1 > YINGLI3(a, 2, 6 * (k - 1) + j)) And adjug2(a) = True Then YINGLI3(a, 2, 6 * (k - 1) + j) = B1
                                    If (statics = 2) And (B1 < YINGLI3(a, 2, 6 * (k - 1) + j)) And adjug2(a) = True Then YINGLI3(a, 2, 6 * (k - 1) + j) = B1
                                Next
                                Input(F, B1)        '中性轴至下缘距离
                                Input(F, B1)        '截面下缘面积
                            Next k
                            adjug2(a) = True
                            DanYuanShu = DanYuanShu + 1
                            jieduandanyuan(DanYuanShu) = a
                        End If
                    End If
                Next kk
            End If

            If Mid(Trim(d), 17, 4) = "累计内力" Then          '提取内力数据
                DanYuanShu = 0
                d = LineInput(F)
                ' Each element has two lines, one per end k. par(1) is the element number and
                ' par(2) is stored as read, while par(3) to par(5) go into slots 2 to 4 under the
                ' same overwrite/max/min rule.
                For kk = 1 To JE1 * 2
                    For k = 1 To 2
                        d = LineInput(F)
                        str_DouAr_x(d, par, tps)           '读一行数据存入par(),边读边判断有多少数据：tps向量长度
                        ' A line with fewer than three numbers, or an element number above JE0,
                        ' ends the whole stage read with True, so the later blocks of this stage
                        ' are not read.
                        If tps < 3 Then Exit Function    '此单元内力数据不全，所以退出子程序.
                        a = CInt(par(1))
                        If a > JE0 Then Exit Function
                        ' A negative number skips the rest of the element, so its flag and list
                        ' entry are not recorded.
                        If a < 0 Then GoTo 750

                        ZNEILI(a, k, 1) = par(2)
                        For j = 2 To 4
                            If (statics = 0) Or adjugN(a) = False Then ZNEILI(a, k, j) = par(j + 1)
                            If (statics = 1) And (par(j + 1) > ZNEILI(a, k, j)) And adjugN(a) = True Then ZNEILI(a, k, j) = par(j + 1)
                            If (statics = 2) And (par(j + 1) < ZNEILI(a, k, j)) And adjugN(a) = True Then ZNEILI(a, k, j) = par(j + 1)
                        Next j
                    Next k
                    adjugN(a) = True
                    DanYuanShu = DanYuanShu + 1
                    jieduandanyuan(DanYuanShu) = a
750:
                Next kk
            End If

            If JSCB > 0 Then                '提取施工阶段结束时梁在中性轴的内力.
                If Trim(d) = "单元号 节点号                      上缘                       下缘" Then
                    Do While Not EOF(F)
                        d = LineInput(F)
                        If Len(d) < 3 Then Exit Do
                        a = CInt(Mid(d, 1, 8))          ' 单元号
                        ' Only the last JSCB elements are kept, mapped to 1..JSCB; with JE0=100
                        ' and JSCB=5, element 98 goes to pN=3. Each kept element takes two lines,
                        ' upper edge then lower, and stores 28 characters from column 16.
                        If a > JE0 - JSCB Then
                            pN = a - JE0 + JSCB
                            LSYINGLI(pN, 1, 0) = Mid(d, 16, 28) ' 上缘
                            d = LineInput(F)
                            LSYINGLI(pN, 2, 0) = Mid(d, 16, 28) ' 下缘
                        End If
                    Loop
                End If
            End If

            If Mid(Trim(d), 19, 4) = "累计位移" Then          ' 提取位移数据:
                d = LineInput(F)
                ' Each entry is a node number followed by three displacement values. Reading stops
                ' at the first number outside 1..JL0, and then the stage loop ends as well.
                Do While Not EOF(F)
                    Input(F, a)         '节点号
                    If (0 < a) And (a <= JL0) Then
                        Input(F, weiyiduan(a, 1))
                        Input(F, weiyiduan(a, 2))
                        Input(F, weiyiduan(a, 3))
                    Else
                        Exit Do
                    End If

                Loop
                Exit Do
            End If
            ' This line marks the end of a stage's output.
            If Left(Trim(d), 6) = "阶段计算时间" Then
                Exit Function
            End If
        Loop
        Exit Function

Err_:
        ReadSGJD = False
        MsgBox("施工阶段计算结果数据没有生成输出文件，请退到功能菜单重新计算")

    End Function

  


End Module
