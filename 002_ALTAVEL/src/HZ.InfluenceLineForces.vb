' Runs a bridge-grid solver for one selected load case (row HZGK of JTST) and extracts an
' influence line and the extreme load effects for each active load type from its text output.
' Sjhzjs1 writes GQJSD1.INP through WRITEDATAGQJS_GDA, hands all four GQJSD1 file names to
' Assistance.RunGQJS, and then parses GQJSD1.TMP by fixed character columns. Its results go into
' class-level state that other code reads: weiyiduan and Node_yxx hold the influence-line rows,
' Nmax/Qmax/Mmax with NI/Qi/Mi hold peaks, xbj1/ybj1 hold plot points, and SJHZLXS/SJJSZ/ZNEILISTR
' hold the per-load extremes. JTST(HZGK, 4) chooses the mode: values below 3 read an
' internal-force influence line for one section, while 3 and 4 read a deflection influence line
' instead.
Partial Public Class HZ
    Inherits Form

#Region "==========挠度影响线计算与绘制=========="

    ''' <summary>
    ''' Returns True only when the whole read finishes. It returns False if writing the input data
    ''' fails, if the solver run reports failure, or if any exception occurs while parsing.
    ''' </summary>
    Private Function Sjhzjs1() As Boolean
        Dim temp_min As Single
        Dim filenum As Integer, temp_current As String, sectionNo As Integer
        Dim JDS As Integer, i As Integer, JED1 As Integer
        Dim temp_n As Integer, temp_m As Integer
        Dim filename_1() As String, picture_filename As String
        Dim ex As Exception  ''捕捉异常
        Try
            ' Setting the result to False first means the Exit Function in the Catch block also
            ' returns False.
            Sjhzjs1 = False
            '本过程用于实测荷载效率计算,汽车荷载内力影响线计算
            JDS = JED + 2
            ' Columns of weiyiduan: 0 is the load position along the span, and 1 to 3 are the
            ' three influence values read for that position.
            ReDim weiyiduan(0 To JDS, 0 To 3)
            ' Slots 1 to 5 of ZNEILI and ZNEILISTR receive the extreme value and the name of each
            ' load type found, in file order. Slot 0 of ZNEILISTR gets a section tag at the end.
            ReDim ZNEILI(0 To 6), ZNEILISTR(0 To 6)
            ReDim xbj1(0 To JDS + 1), ybj1(0 To JDS + 1)
            filenum = FreeFile
            ReDim filename_1(0 To 3)

            ' The data directory is not fixed. It is read from the WINHR_DATA key in the
            ' Compatibility section of a private profile file stored beside the program pictures,
            ' and the GQJSD1 names are built on it.
            picture_filename = mainprog.Mypic_Path & "\ElmeBex.bmp"
            temp_current = READWRITE.GetPrivateFileString("Compatibility", "WINHR_DATA", picture_filename)
            ' Index 0 is the input written here and index 1 is the output parsed below. Indexes 2
            ' and 3 are only passed on to RunGQJS.
            filename_1(0) = temp_current & "GQJSD1.INP"
            filename_1(1) = temp_current & "GQJSD1.TMP"
            filename_1(2) = temp_current & "GQJSD1.YXX"
            filename_1(3) = temp_current & "GQJSD1.TXT"
            ''写钢桥计算数据
            FileOpen(filenum, filename_1(0), OpenMode.Output)
            ' Mode 0 is passed to the data writer. On failure the file is closed before the
            ' message is shown, and the message quotes at most the first 60 characters of the
            ' trimmed project file name.
            If WRITEDATAGQJS_GDA(filenum, 0) = False Then
                FileClose(filenum)
                MsgBox("影响线计算数据有误，无法绘制影响线图！检查相关数据后重新计算 ！" & Mid(Trim(mainprog.filename), 1, 60), MsgBoxStyle.OkOnly, "桥梁荷载试验分析系统——BLT")
                Return False
            End If

            FileClose(filenum)
            ''调用梁格计数成功,则搜索数据
            If Assistance.RunGQJS(filename_1) = False Then
                Return False
            End If
            ' A fresh handle is taken because the earlier one was released by FileClose.
            filenum = FreeFile
            FileOpen(filenum, filename_1(1), OpenMode.Input)

            '查找要求的移动荷载作用下的内力与影响线数据
            Nmax = 0
            Qmax = 0
            Mmax = 0
            ''根据判断采用挠度影响线代替轴力影响线
            If JTST(HZGK, 4) < 3 Then
                While EOF(filenum) = False
                    temp_current = LineInput(filenum)
                    If InStr(temp_current, "********* 内  力  影  响  线") > 0 Then
                        ' Two lines follow the header. The second one carries the section number
                        ' in characters 13 to 16.
                        temp_current = LineInput(filenum)
                        temp_current = LineInput(filenum)
                        sectionNo = CInt(Mid(temp_current, 13, 4))
                        ' Only the block for the section in JTST(HZGK, 3) is used. Other sections
                        ' are skipped until the next header is found. If no block matches, the
                        ' loop ends at EOF and the load scan below finds nothing, so temp_m stays
                        ' 0.
                        If sectionNo = JTST(HZGK, 3) Then
                            ' One more line is skipped before the numeric rows begin.
                            temp_current = LineInput(filenum)
                            JED1 = 0
                            ' The test is made on the row read last, so the row that reaches the
                            ' limit is kept. Example: YXXJZZD = 20 with rows at 5, 10, 15 and 20
                            ' gives JED1 = 4, because 20 < 19.995 is false. The 0.005 margin
                            ' absorbs rounding in the printed positions.
                            While weiyiduan(JED1, 0) < YXXJZZD - 0.005F '荷载沿桥跨的总长度必须小于中支点距离
                                JED1 = JED1 + 1
                                ' The leading integer of each row is read and then discarded. Only
                                ' the position and the three values are stored.
                                temp_n = IREAD(filenum)
                                weiyiduan(JED1, 0) = RREAD(filenum) '记录当前的位置
                                weiyiduan(JED1, 1) = RREAD(filenum)
                                weiyiduan(JED1, 2) = RREAD(filenum)
                                weiyiduan(JED1, 3) = RREAD(filenum)
                                ' The last number on the row ends the line and serves as a
                                ' divisor. The three values are divided by it only when it is
                                ' positive; if it is zero or negative, the raw values stay.
                                temp_min = RREADLN(filenum)
                                If temp_min > 0 Then
                                    weiyiduan(JED1, 1) = weiyiduan(JED1, 1) / temp_min
                                    weiyiduan(JED1, 2) = weiyiduan(JED1, 2) / temp_min
                                    weiyiduan(JED1, 3) = weiyiduan(JED1, 3) / temp_min
                                End If
                                ' Each column keeps its largest absolute value together with the
                                ' row where it occurs. Column 1 feeds Nmax/NI, column 2 feeds
                                ' Qmax/Qi, and column 3 feeds Mmax/Mi.
                                If Math.Abs(weiyiduan(JED1, 1)) > Nmax Then
                                    Nmax = Math.Abs(weiyiduan(JED1, 1))
                                    NI = JED1
                                End If
                                If Math.Abs(weiyiduan(JED1, 2)) > Qmax Then
                                    Qmax = Math.Abs(weiyiduan(JED1, 2))
                                    Qi = JED1
                                End If
                                If Math.Abs(weiyiduan(JED1, 3)) > Mmax Then
                                    Mmax = Math.Abs(weiyiduan(JED1, 3))
                                    Mi = JED1
                                End If
                            End While
                            ' Node_yxx records the last filled row. Rows after it keep the zeros
                            ' left by the ReDim.
                            Node_yxx = JED1
                            ' This leaves the outer scan with the file positioned just after the
                            ' influence rows, so the load-effect scan below continues from that
                            ' point and not from the top of the file.
                            Exit While
                        End If
                    End If
                End While
                ' When JTST(HZGK, 1) is 3, column 1 is overwritten with column 2 for rows 0 to
                ' JED1. This happens after the peak search, so Nmax and NI still describe the
                ' original column 1.
                If JTST(HZGK, 1) = 3 Then
                    For temp_n = 0 To JED1
                        weiyiduan(temp_n, 1) = weiyiduan(temp_n, 2)
                    Next
                End If
            Else
                While EOF(filenum) = False
                    temp_current = LineInput(filenum)
                    ' The first deflection influence block is taken without any section check, and
                    ' its rows are read with the same position limit as above.
                    If InStr(temp_current, "********* 挠  度  影  响  线") > 0 Then
                        ' Two lines are skipped here, one fewer than in the internal-force branch.
                        temp_current = LineInput(filenum)
                        temp_current = LineInput(filenum)
                        JED1 = 0
                        While weiyiduan(JED1, 0) < YXXJZZD - 0.005F '荷载沿桥跨的总长度必须小于中支点距离
                            JED1 = JED1 + 1
                            temp_n = IREAD(filenum)
                            weiyiduan(JED1, 0) = RREAD(filenum)
                            weiyiduan(JED1, 1) = RREAD(filenum)
                            weiyiduan(JED1, 2) = RREAD(filenum)
                            ' In this layout the fourth number ends the line and no divisor is
                            ' applied, so the values are stored as printed.
                            weiyiduan(JED1, 3) = RREADLN(filenum) '记录当前的位置
                            ''由于采用挠度影响线替换,则取两边的最大为所要求的值V, AS 
                            If JTST(HZGK, 4) = 3 Then ''加载于左边时
                                If Math.Abs(weiyiduan(JED1, 2)) > Qmax Then
                                    Qmax = Math.Abs(weiyiduan(JED1, 2))
                                    Qi = JED1
                                End If
                            End If
                            If JTST(HZGK, 4) = 4 Then ''加载于右边时
                                If Math.Abs(weiyiduan(JED1, 1)) > Qmax Then
                                    Qmax = Math.Abs(weiyiduan(JED1, 1))
                                    Qi = JED1
                                End If
                            End If
                        End While
                        ' As above, leaving this loop keeps the file position for the load scan
                        ' that follows.
                        Node_yxx = JED1
                        Exit While
                    End If
                End While
            End If

            ' The load-effect blocks are found by matching a load name at a fixed column. The
            ' column is 16 in internal-force mode and 20 in deflection mode.
            If JTST(HZGK, 4) < 3 Then
                temp_m = 0
                While EOF(filenum) = False
                    temp_current = LineInput(filenum)

                    ' The footway crowd block is used only when JPQ(5) is positive. Vehicle,
                    ' trailer, special-vehicle and full crowd loads are gated by JPQ(1) to JPQ(4)
                    ' in the same way.
                    If Mid(temp_current, 16, 6) = "步道人群荷载" And JPQ(5) > 0 Then
                        ' ZNEILISTR(1) holds the first load name collected. If that name is met
                        ' again, the scan has reached a repeat of the block set already read, so
                        ' it stops and each load type is counted once.
                        If ZNEILISTR(1) = "步道人群荷载" Then
                            Exit While   ''表示已经计算或者悬臂端
                        End If
                        ' Two lines after the name are skipped before the three pairs of data
                        ' lines.
                        temp_current = LineInput(filenum) '跳过两行
                        temp_current = LineInput(filenum)
                        ' Each matched block opens a new result slot. With all five load types
                        ' active, temp_m reaches 5, which is the top index of ZNEILI.
                        temp_m = temp_m + 1
                        ZNEILI(temp_m) = 0
                        ZNEILISTR(temp_m) = "步道人群荷载"
                        ''读荷载的内力数据
                        For i = 1 To 3
                            temp_current = LineInput(filenum)

                            ' Shear mode reads at column 20, moment mode at 35, and axial mode at
                            ' 50. Each field is 15 characters wide.
                            If JTST(HZGK, 4) = 2 Then
                                temp_min = CSng(CDbl(Mid(temp_current, 20, 15)))   '或20,15 ,,,,,,,   '取剪力
                            End If
                            If JTST(HZGK, 4) = 1 Then
                                temp_min = CSng(CDbl(Mid(temp_current, 35, 15)))   '或40,15    ''取弯矩
                            End If
                            If JTST(HZGK, 4) = 0 Then
                                temp_min = CSng(CDbl(Mid(temp_current, 50, 15)))  ''或50,15    ''取轴力
                            End If
                            ' For axial mode, ZF chooses a signed extreme starting from 0. ZF = 2
                            ' keeps the most negative value and ZF = 1 keeps the most positive.
                            ' Example: readings 3, -7 and 5 give -7 under ZF = 2 and 5 under ZF =
                            ' 1.
                            If JTST(HZGK, 4) = 0 Then
                                If ZF(HZGK) = 2 Then ''当计算t为max时      
                                    If ZNEILI(temp_m) > temp_min Then ZNEILI(temp_m) = temp_min
                                End If
                                If ZF(HZGK) = 1 Then
                                    If ZNEILI(temp_m) < temp_min Then ZNEILI(temp_m) = temp_min
                                End If
                            Else
                                If Math.Abs(ZNEILI(temp_m)) < Math.Abs(temp_min) Then ZNEILI(temp_m) = temp_min
                            End If

                            ' The second line of the pair uses the same rules with fields shifted
                            ' by two characters.
                            temp_current = LineInput(filenum) 'mark
                            ''读荷载的内力数据
                            If JTST(HZGK, 4) = 2 Then
                                temp_min = CSng(CDbl(Mid(temp_current, 22, 15)))   '或20,15 ,,,,,,,   '取剪力
                            End If
                            If JTST(HZGK, 4) = 1 Then
                                temp_min = CSng(CDbl(Mid(temp_current, 37, 15)))   '或40,15    ''取弯矩
                            End If
                            If JTST(HZGK, 4) = 0 Then
                                temp_min = CSng(CDbl(Mid(temp_current, 52, 15)))  ''或50,15    ''取轴力
                            End If
                            If JTST(HZGK, 4) = 0 Then
                                If ZF(HZGK) = 2 Then ''当计算t为max时      
                                    If ZNEILI(temp_m) > temp_min Then ZNEILI(temp_m) = temp_min
                                End If
                                If ZF(HZGK) = 1 Then
                                    If ZNEILI(temp_m) < temp_min Then ZNEILI(temp_m) = temp_min
                                End If
                            Else
                                If Math.Abs(ZNEILI(temp_m)) < Math.Abs(temp_min) Then ZNEILI(temp_m) = temp_min
                            End If
                        Next i '第i行
                    End If  'MID(TEMP_CURRENT
                    ''=========================
                    If Mid(temp_current, 16, 4) = "汽车荷载" And JPQ(1) > 0 Then
                        ' The same repeat-stop check applies when vehicle load was the first name
                        ' collected.
                        If ZNEILISTR(1) = "汽车荷载" Then
                            Exit While   ''表示已经计算或者悬臂端
                        End If
                        temp_current = LineInput(filenum) '跳过两行
                        temp_current = LineInput(filenum)
                        temp_m = temp_m + 1
                        ZNEILI(temp_m) = 0
                        ZNEILISTR(temp_m) = "汽车荷载"
                        ''读荷载的内力数据
                        For i = 1 To 3
                            temp_current = LineInput(filenum)

                            If JTST(HZGK, 4) = 2 Then
                                temp_min = CSng(CDbl(Mid(temp_current, 20, 15)))   '或20,15 ,,,,,,,   '取剪力
                            End If
                            If JTST(HZGK, 4) = 1 Then
                                temp_min = CSng(CDbl(Mid(temp_current, 35, 15)))   '或40,15    ''取弯矩
                            End If
                            If JTST(HZGK, 4) = 0 Then
                                temp_min = CSng(CDbl(Mid(temp_current, 50, 15)))  ''或50,15    ''取轴力
                            End If
                            If JTST(HZGK, 4) = 0 Then
                                If ZF(HZGK) = 2 Then ''当计算t为max时      
                                    If ZNEILI(temp_m) > temp_min Then ZNEILI(temp_m) = temp_min
                                End If
                                If ZF(HZGK) = 1 Then
                                    If ZNEILI(temp_m) < temp_min Then ZNEILI(temp_m) = temp_min
                                End If
                            Else
                                If Math.Abs(ZNEILI(temp_m)) < Math.Abs(temp_min) Then ZNEILI(temp_m) = temp_min
                            End If

                            temp_current = LineInput(filenum) 'mark
                            ''读荷载的内力数据
                            If JTST(HZGK, 4) = 2 Then
                                temp_min = CSng(CDbl(Mid(temp_current, 22, 15)))   '或20,15 ,,,,,,,   '取剪力
                            End If
                            If JTST(HZGK, 4) = 1 Then
                                temp_min = CSng(CDbl(Mid(temp_current, 37, 15)))   '或40,15    ''取弯矩
                            End If
                            If JTST(HZGK, 4) = 0 Then
                                temp_min = CSng(CDbl(Mid(temp_current, 52, 15)))  ''或50,15    ''取轴力
                            End If
                            If JTST(HZGK, 4) = 0 Then
                                If ZF(HZGK) = 2 Then ''当计算t为max时      
                                    If ZNEILI(temp_m) > temp_min Then ZNEILI(temp_m) = temp_min
                                End If
                                If ZF(HZGK) = 1 Then
                                    If ZNEILI(temp_m) < temp_min Then ZNEILI(temp_m) = temp_min
                                End If
                            Else
                                If Math.Abs(ZNEILI(temp_m)) < Math.Abs(temp_min) Then ZNEILI(temp_m) = temp_min
                            End If
                        Next i '第i行
                    End If  'MID(TEMP_CURRENT
                    ''=========================
                    If Mid(temp_current, 16, 4) = "挂车荷载" And JPQ(2) > 0 Then
                        If ZNEILISTR(1) = "挂车荷载" Then
                            Exit While   ''表示已经计算或者悬臂端
                        End If
                        temp_current = LineInput(filenum) '跳过两行
                        temp_current = LineInput(filenum)
                        temp_m = temp_m + 1
                        ZNEILI(temp_m) = 0
                        ZNEILISTR(temp_m) = "挂车荷载"
                        ''读荷载的内力数据
                        For i = 1 To 3
                            temp_current = LineInput(filenum)

                            If JTST(HZGK, 4) = 2 Then
                                temp_min = CSng(CDbl(Mid(temp_current, 20, 15)))   '或20,15 ,,,,,,,   '取剪力
                            End If
                            If JTST(HZGK, 4) = 1 Then
                                temp_min = CSng(CDbl(Mid(temp_current, 35, 15)))   '或40,15    ''取弯矩
                            End If
                            If JTST(HZGK, 4) = 0 Then
                                temp_min = CSng(CDbl(Mid(temp_current, 50, 15)))  ''或50,15    ''取轴力
                            End If
                            If JTST(HZGK, 4) = 0 Then
                                If ZF(HZGK) = 2 Then ''当计算t为max时      
                                    If ZNEILI(temp_m) > temp_min Then ZNEILI(temp_m) = temp_min
                                End If
                                If ZF(HZGK) = 1 Then
                                    If ZNEILI(temp_m) < temp_min Then ZNEILI(temp_m) = temp_min
                                End If
                            Else
                                If Math.Abs(ZNEILI(temp_m)) < Math.Abs(temp_min) Then ZNEILI(temp_m) = temp_min
                            End If

                            temp_current = LineInput(filenum) 'mark
                            ''读荷载的内力数据
                            If JTST(HZGK, 4) = 2 Then
                                temp_min = CSng(CDbl(Mid(temp_current, 22, 15)))   '或20,15 ,,,,,,,   '取剪力
                            End If
                            If JTST(HZGK, 4) = 1 Then
                                temp_min = CSng(CDbl(Mid(temp_current, 37, 15)))   '或40,15    ''取弯矩
                            End If
                            If JTST(HZGK, 4) = 0 Then
                                temp_min = CSng(CDbl(Mid(temp_current, 52, 15)))  ''或50,15    ''取轴力
                            End If
                            If JTST(HZGK, 4) = 0 Then
                                If ZF(HZGK) = 2 Then ''当计算t为max时      
                                    If ZNEILI(temp_m) > temp_min Then ZNEILI(temp_m) = temp_min
                                End If
                                If ZF(HZGK) = 1 Then
                                    If ZNEILI(temp_m) < temp_min Then ZNEILI(temp_m) = temp_min
                                End If
                            Else
                                If Math.Abs(ZNEILI(temp_m)) < Math.Abs(temp_min) Then ZNEILI(temp_m) = temp_min
                            End If
                        Next i '第i行
                    End If  'MID(TEMP_CURRENT
                    ' Special-vehicle block, gated by JPQ(3). Its name is five characters, so five
                    ' are compared.
                    If Mid(temp_current, 16, 5) = "特种车荷载" And JPQ(3) > 0 Then
                        If ZNEILISTR(1) = "特种车荷载" Then
                            Exit While   ''表示已经计算或者悬臂端
                        End If
                        temp_current = LineInput(filenum) '跳过两行
                        temp_current = LineInput(filenum)
                        temp_m = temp_m + 1
                        ZNEILI(temp_m) = 0
                        ZNEILISTR(temp_m) = "特种车荷载"
                        ''读荷载的内力数据
                        For i = 1 To 3
                            temp_current = LineInput(filenum)

                            If JTST(HZGK, 4) = 2 Then
                                temp_min = CSng(CDbl(Mid(temp_current, 20, 15)))   '或20,15 ,,,,,,,   '取剪力
                            End If
                            If JTST(HZGK, 4) = 1 Then
                                temp_min = CSng(CDbl(Mid(temp_current, 35, 15)))   '或40,15    ''取弯矩
                            End If
                            If JTST(HZGK, 4) = 0 Then
                                temp_min = CSng(CDbl(Mid(temp_current, 50, 15)))  ''或50,15    ''取轴力
                            End If
                            If JTST(HZGK, 4) = 0 Then
                                If ZF(HZGK) = 2 Then ''当计算t为max时      
                                    If ZNEILI(temp_m) > temp_min Then ZNEILI(temp_m) = temp_min
                                End If
                                If ZF(HZGK) = 1 Then
                                    If ZNEILI(temp_m) < temp_min Then ZNEILI(temp_m) = temp_min
                                End If
                            Else
                                If Math.Abs(ZNEILI(temp_m)) < Math.Abs(temp_min) Then ZNEILI(temp_m) = temp_min
                            End If

                            temp_current = LineInput(filenum) 'mark
                            ''读荷载的内力数据
                            If JTST(HZGK, 4) = 2 Then
                                temp_min = CSng(CDbl(Mid(temp_current, 22, 15)))   '或20,15 ,,,,,,,   '取剪力
                            End If
                            If JTST(HZGK, 4) = 1 Then
                                temp_min = CSng(CDbl(Mid(temp_current, 37, 15)))   '或40,15    ''取弯矩
                            End If
                            If JTST(HZGK, 4) = 0 Then
                                temp_min = CSng(CDbl(Mid(temp_current, 52, 15)))  ''或50,15    ''取轴力
                            End If
                            If JTST(HZGK, 4) = 0 Then
                                If ZF(HZGK) = 2 Then ''当计算t为max时      
                                    If ZNEILI(temp_m) > temp_min Then ZNEILI(temp_m) = temp_min
                                End If
                                If ZF(HZGK) = 1 Then
                                    If ZNEILI(temp_m) < temp_min Then ZNEILI(temp_m) = temp_min
                                End If
                            Else
                                If Math.Abs(ZNEILI(temp_m)) < Math.Abs(temp_min) Then ZNEILI(temp_m) = temp_min
                            End If
                        Next i '第i行
                    End If  'MID(TEMP_CURRENT
                    ''=========================
                    If Mid(temp_current, 16, 6) = "满布人群荷载" And JPQ(4) > 0 Then
                        If ZNEILISTR(1) = "满布人群荷载" Then
                            Exit While   ''表示已经计算或者悬臂端
                        End If
                        temp_current = LineInput(filenum) '跳过两行
                        temp_current = LineInput(filenum)
                        temp_m = temp_m + 1
                        ZNEILI(temp_m) = 0
                        ZNEILISTR(temp_m) = "满布人群荷载"
                        ''读荷载的内力数据
                        For i = 1 To 3
                            temp_current = LineInput(filenum)

                            If JTST(HZGK, 4) = 2 Then
                                temp_min = CSng(CDbl(Mid(temp_current, 20, 15)))   '或20,15 ,,,,,,,   '取剪力
                            End If
                            If JTST(HZGK, 4) = 1 Then
                                temp_min = CSng(CDbl(Mid(temp_current, 35, 15)))   '或40,15    ''取弯矩
                            End If
                            If JTST(HZGK, 4) = 0 Then
                                temp_min = CSng(CDbl(Mid(temp_current, 50, 15)))  ''或50,15    ''取轴力
                            End If
                            If JTST(HZGK, 4) = 0 Then
                                If ZF(HZGK) = 2 Then ''当计算t为max时      
                                    If ZNEILI(temp_m) > temp_min Then ZNEILI(temp_m) = temp_min
                                End If
                                If ZF(HZGK) = 1 Then
                                    If ZNEILI(temp_m) < temp_min Then ZNEILI(temp_m) = temp_min
                                End If
                            Else
                                If Math.Abs(ZNEILI(temp_m)) < Math.Abs(temp_min) Then ZNEILI(temp_m) = temp_min
                            End If

                            temp_current = LineInput(filenum) 'mark
                            ''读荷载的内力数据
                            If JTST(HZGK, 4) = 2 Then
                                temp_min = CSng(CDbl(Mid(temp_current, 22, 15)))   '或20,15 ,,,,,,,   '取剪力
                            End If
                            If JTST(HZGK, 4) = 1 Then
                                temp_min = CSng(CDbl(Mid(temp_current, 37, 15)))   '或40,15    ''取弯矩
                            End If
                            If JTST(HZGK, 4) = 0 Then
                                temp_min = CSng(CDbl(Mid(temp_current, 52, 15)))  ''或50,15    ''取轴力
                            End If
                            If JTST(HZGK, 4) = 0 Then
                                If ZF(HZGK) = 2 Then ''当计算t为max时      
                                    If ZNEILI(temp_m) > temp_min Then ZNEILI(temp_m) = temp_min
                                End If
                                If ZF(HZGK) = 1 Then
                                    If ZNEILI(temp_m) < temp_min Then ZNEILI(temp_m) = temp_min
                                End If
                            Else
                                If Math.Abs(ZNEILI(temp_m)) < Math.Abs(temp_min) Then ZNEILI(temp_m) = temp_min
                            End If
                        Next i '第i行
                    End If  'MID(TEMP_CURRENT
                End While
                ' Plot arrays are rebuilt with one more point than weiyiduan has rows. Point i
                ' takes row i - 1, so point 1 is row 0 at position 0. Example: JED = 10 gives rows
                ' 0 to 12, JDS = 13, and xbj1/ybj1 sized 0 to 14.
                JDS = JDS + 1
                ReDim xbj1(0 To JDS + 1), ybj1(0 To JDS + 1)
                For i = 1 To JDS
                    ' Rows after Node_yxx were never filled, so their points plot at position 0
                    ' with value 0.
                    xbj1(i) = weiyiduan(i - 1, 0)             '赋默认值??当荷载沿跨径分布长度超出了中支点位置时,这样取值显然不合理
                    ' The column chosen follows the mode: 0 takes column 3, 1 takes column 2, and
                    ' 2 takes column 1.
                    If JTST(HZGK, 4) = 0 Then
                        ybj1(i) = weiyiduan(i - 1, 3)         '取得求得的轴力影响线值
                    End If
                    If JTST(HZGK, 4) = 1 Then
                        ybj1(i) = weiyiduan(i - 1, 2)         '取得求得的弯矩影响线值
                    End If
                    If JTST(HZGK, 4) = 2 Then
                        ybj1(i) = weiyiduan(i - 1, 1)         '取得求得的剪力影响线值
                    End If
                Next i
            Else                                     ''采用挠度影响线替代时
                ' Deflection mode repeats the same block scan, but it matches names at column 20
                ' and reads only the deflection fields.
                temp_m = 0
                While EOF(filenum) = False
                    temp_current = LineInput(filenum) 'mark
                    If Mid(temp_current, 20, 6) = "步道人群荷载" And JPQ(5) > 0 Then
                        If ZNEILISTR(1) = "步道人群荷载" Then
                            Exit While   ''表示已经计算或者悬臂端
                        End If
                        temp_current = LineInput(filenum) '跳过两行
                        temp_current = LineInput(filenum)
                        temp_m = temp_m + 1
                        ZNEILI(temp_m) = 0
                        ZNEILISTR(temp_m) = "步道人群荷载"
                        ''读荷载的内力数据
                        For i = 1 To 3
                            temp_current = LineInput(filenum)
                            ''取挠度值  
                            If JTST(HZGK, 4) = 3 Then
                                temp_min = CSng(CDbl(Mid(temp_current, 35, 15)))   ''取挠度  
                            End If
                            If JTST(HZGK, 4) = 4 Then
                                temp_min = CSng(CDbl(Mid(temp_current, 20, 15))) ''取挠度  
                            End If
                            If Math.Abs(ZNEILI(temp_m)) < Math.Abs(temp_min) Then ZNEILI(temp_m) = temp_min

                            temp_current = LineInput(filenum) 'mark
                            ''取挠度值  
                            If JTST(HZGK, 4) = 3 Then
                                temp_min = CSng(CDbl(Mid(temp_current, 37, 15)))   ''取挠度  
                            End If
                            If JTST(HZGK, 4) = 4 Then
                                temp_min = CSng(CDbl(Mid(temp_current, 22, 15))) ''取挠度  
                            End If
                            If Math.Abs(ZNEILI(temp_m)) < Math.Abs(temp_min) Then ZNEILI(temp_m) = temp_min
                        Next i '第i行
                    End If  'MID(TEMP_CURRENT
                    ''=========================
                    If Mid(temp_current, 20, 4) = "汽车荷载" And JPQ(1) > 0 Then
                        If ZNEILISTR(1) = "汽车荷载" Then
                            Exit While   ''表示已经计算或者悬臂端
                        End If
                        temp_current = LineInput(filenum)
                        temp_current = LineInput(filenum)
                        temp_m = temp_m + 1
                        ZNEILI(temp_m) = 0
                        ZNEILISTR(temp_m) = "汽车荷载"
                        ''读荷载的内力数据
                        For i = 1 To 3
                            temp_current = LineInput(filenum)
                            ''取挠度值  
                            If JTST(HZGK, 4) = 3 Then
                                temp_min = CSng(CDbl(Mid(temp_current, 35, 15)))   ''取挠度  
                            End If
                            If JTST(HZGK, 4) = 4 Then
                                temp_min = CSng(CDbl(Mid(temp_current, 20, 15))) ''取挠度  
                            End If
                            If Math.Abs(ZNEILI(temp_m)) < Math.Abs(temp_min) Then ZNEILI(temp_m) = temp_min

                            temp_current = LineInput(filenum) 'mark
                            ''取挠度值  
                            If JTST(HZGK, 4) = 3 Then
                                temp_min = CSng(CDbl(Mid(temp_current, 37, 15)))   ''取挠度  
                            End If
                            If JTST(HZGK, 4) = 4 Then
                                temp_min = CSng(CDbl(Mid(temp_current, 22, 15))) ''取挠度  
                            End If
                            If Math.Abs(ZNEILI(temp_m)) < Math.Abs(temp_min) Then ZNEILI(temp_m) = temp_min
                        Next i '第i行
                    End If  'MID(TEMP_CURRENT
                    ''=========================
                    If Mid(temp_current, 20, 4) = "挂车荷载" And JPQ(2) > 0 Then
                        If ZNEILISTR(1) = "挂车荷载" Then
                            Exit While   ''表示已经计算或者悬臂端
                        End If
                        temp_current = LineInput(filenum)
                        temp_current = LineInput(filenum)
                        temp_m = temp_m + 1
                        ZNEILI(temp_m) = 0
                        ZNEILISTR(temp_m) = "挂车荷载"
                        ''读荷载的内力数据
                        For i = 1 To 3
                            temp_current = LineInput(filenum)
                            ''取挠度值  
                            If JTST(HZGK, 4) = 3 Then
                                temp_min = CSng(CDbl(Mid(temp_current, 35, 15)))   ''取挠度  
                            End If
                            If JTST(HZGK, 4) = 4 Then
                                temp_min = CSng(CDbl(Mid(temp_current, 20, 15))) ''取挠度  
                            End If
                            If Math.Abs(ZNEILI(temp_m)) < Math.Abs(temp_min) Then ZNEILI(temp_m) = temp_min

                            temp_current = LineInput(filenum) 'mark
                            ''取挠度值  
                            If JTST(HZGK, 4) = 3 Then
                                temp_min = CSng(CDbl(Mid(temp_current, 37, 15)))   ''取挠度  
                            End If
                            If JTST(HZGK, 4) = 4 Then
                                temp_min = CSng(CDbl(Mid(temp_current, 22, 15))) ''取挠度  
                            End If
                            If Math.Abs(ZNEILI(temp_m)) < Math.Abs(temp_min) Then ZNEILI(temp_m) = temp_min
                        Next i '第i行
                    End If  'MID(TEMP_CURRENT
                    ' Special-vehicle block in deflection mode.
                    If Mid(temp_current, 20, 5) = "特种车荷载" And JPQ(3) > 0 Then
                        If ZNEILISTR(1) = "特种车荷载" Then
                            Exit While   ''表示已经计算或者悬臂端
                        End If
                        temp_current = LineInput(filenum)
                        temp_current = LineInput(filenum)
                        temp_m = temp_m + 1
                        ZNEILI(temp_m) = 0
                        ZNEILISTR(temp_m) = "特种车荷载"
                        ''读荷载的内力数据
                        For i = 1 To 3
                            temp_current = LineInput(filenum)
                            ''取挠度值  
                            If JTST(HZGK, 4) = 3 Then
                                temp_min = CSng(CDbl(Mid(temp_current, 35, 15)))   ''取挠度  
                            End If
                            If JTST(HZGK, 4) = 4 Then
                                temp_min = CSng(CDbl(Mid(temp_current, 20, 15))) ''取挠度  
                            End If
                            If Math.Abs(ZNEILI(temp_m)) < Math.Abs(temp_min) Then ZNEILI(temp_m) = temp_min

                            temp_current = LineInput(filenum) 'mark
                            ''取挠度值  
                            If JTST(HZGK, 4) = 3 Then
                                temp_min = CSng(CDbl(Mid(temp_current, 37, 15)))   ''取挠度  
                            End If
                            If JTST(HZGK, 4) = 4 Then
                                temp_min = CSng(CDbl(Mid(temp_current, 22, 15))) ''取挠度  
                            End If
                            If Math.Abs(ZNEILI(temp_m)) < Math.Abs(temp_min) Then ZNEILI(temp_m) = temp_min
                        Next i '第i行
                    End If  'MID(TEMP_CURRENT
                    ' Full crowd-load block in deflection mode. It is the last name tested in each
                    ' pass.
                    If Mid(temp_current, 20, 6) = "满布人群荷载" And JPQ(4) > 0 Then
                        If ZNEILISTR(1) = "满布人群荷载" Then
                            Exit While   ''表示已经计算或者悬臂端
                        End If
                        temp_current = LineInput(filenum)
                        temp_current = LineInput(filenum)
                        temp_m = temp_m + 1
                        ZNEILI(temp_m) = 0
                        ZNEILISTR(temp_m) = "满布人群荷载"
                        ''读荷载的内力数据
                        For i = 1 To 3
                            temp_current = LineInput(filenum)
                            ''取挠度值  
                            If JTST(HZGK, 4) = 3 Then
                                temp_min = CSng(CDbl(Mid(temp_current, 35, 15)))   ''取挠度  
                            End If
                            If JTST(HZGK, 4) = 4 Then
                                temp_min = CSng(CDbl(Mid(temp_current, 20, 15))) ''取挠度  
                            End If
                            If Math.Abs(ZNEILI(temp_m)) < Math.Abs(temp_min) Then ZNEILI(temp_m) = temp_min

                            temp_current = LineInput(filenum) 'mark
                            ''取挠度值  
                            If JTST(HZGK, 4) = 3 Then
                                temp_min = CSng(CDbl(Mid(temp_current, 37, 15)))   ''取挠度  
                            End If
                            If JTST(HZGK, 4) = 4 Then
                                temp_min = CSng(CDbl(Mid(temp_current, 22, 15))) ''取挠度  
                            End If
                            If Math.Abs(ZNEILI(temp_m)) < Math.Abs(temp_min) Then ZNEILI(temp_m) = temp_min
                        Next i '第i行
                    End If  'MID(TEMP_CURRENT
                End While

                ' Here JDS is not increased and point i takes row i directly, rows 1 to JDS, so
                ' row 0 at position 0 is not plotted. Index 0 and index JDS + 1 of the plot arrays
                ' stay 0.
                ReDim xbj1(0 To JDS + 1), ybj1(0 To JDS + 1)
                For i = 1 To JDS
                    xbj1(i) = weiyiduan(i, 0)             '赋默认值??当荷载沿跨径分布长度超出了中支点位置时,这样取值显然不合理
                    ' Mode 3 plots column 2 and mode 4 plots column 1. These are the same columns
                    ' whose peaks were tracked into Qmax.
                    If JTST(HZGK, 4) = 3 Then
                        ybj1(i) = weiyiduan(i, 2)         '取得求得的轴力影响线值
                    End If
                    If JTST(HZGK, 4) = 4 Then
                        ybj1(i) = weiyiduan(i, 1)         '取得求得的剪力影响线值
                    End If
                Next i
            End If
            ' Slot 0 of ZNEILISTR records whether the selected section number was 1. Any other
            ' section number is stored as " 2".
            If JTST(HZGK, 3) = 1 Then
                ZNEILISTR(0) = " 1"
            Else
                ZNEILISTR(0) = " 2"
            End If
            ' SJHZLXS receives the number of load types collected, which may be 0. The loop below
            ' copies only slots 1 to temp_m into the first column of SJJSZ, so higher rows keep
            ' their earlier contents.
            SJHZLXS = temp_m  ''传出将要计算的结果值,,JED影响线节点数,JED1严格限制的节点数
            ''ZNEILI(X)中的X代表不同的荷载作用后的最大值,
            For i = 1 To temp_m
                SJJSZ(i, 1) = ZNEILI(i)
            Next i
            ' The file is closed only on the normal path. Errors go to the Catch block, which
            ' closes it there.
            FileClose(filenum)
        Catch ex
            FileClose(filenum)
            MsgBox("荷载效率计算有误！", MsgBoxStyle.Exclamation, "桥梁荷载试验分析系统——BLT")
            ' Exit Function returns the False set at the start, so a caller can tell that the
            ' results are incomplete.
            Exit Function
        End Try
        ' True is reached only after the output file has been fully scanned and closed.
        Sjhzjs1 = True
    End Function

#End Region

End Class
