' Writes 2D structure data to a file, and rebuilds a structural result file with load-combination
' force tables added. Both public entry points first run JIAMI, which checks keys in G10.sys and
' G10.log in the user's Documents folder. Get2DModel wraps WRITEDATAGQJS_GDA between BackupEle and
' RestoreEle, so element data is put back whether the write succeeds or fails. ZuHeNeiLi scans the
' result file named in VbArrays(1) and calls reader routines that fill shared module arrays. It
' copies the file into a temporary GQJSJ.OUT, appends the tables there, copies everything back
' over the result file, then deletes the temporary file and releases the large arrays.
Imports System.Math

Public Class MyDll2D
    ''' <summary>
    ''' Returns the value of WRITEDATAGQJS_GDA for the file named in VbArrays(0). It returns False,
    ''' the function's default, when JIAMI fails or an error reaches ErrEnd.
    ''' </summary>
    Public Function Get2DModel(ByVal VbArrays() As String) As Boolean
        On Error GoTo ErrEnd
        If JIAMI() = False Then Exit Function
        OpenBLTSAVEBAK()
        Dim bak As Boolean
        BackupEle()
        ' bak is set only after BackupEle finishes, so the error handler calls RestoreEle only
        ' when a backup exists. An error inside BackupEle itself restores nothing.
        bak = True
        Dim k1 As Integer
        k1 = FreeFile()
        FileOpen(k1, VbArrays(0), OpenMode.Output)
        Get2DModel = WRITEDATAGQJS_GDA(k1)
        ' Element data is restored before the output file is closed; the error path does the same.
        Call RestoreEle()
        FileClose(k1)
        Exit Function
ErrEnd:
        If bak Then Call RestoreEle()
        MsgBox("提取2D结构数据时出错！请与开发商联系？", MsgBoxStyle.OkCancel, "控制参数转换有限元模型模块")
        FileClose(k1)
    End Function

    ''' <summary>
    ''' Returns True only if all three checks pass: the File1 key in G10.sys has at least 3
    ''' characters, WINHR_Path in G10.log equals the Documents path plus a backslash, and
    ''' WINHR_GQJS10 converts to 1. A missing key or a failed CInt jumps to ErrEnd, shows a message
    ''' and leaves the result False. It also sets the shared File_Path.
    ''' </summary>
    Private Function JIAMI() As Boolean
        On Error GoTo ErrEnd
        Dim ss As String, str As String
        JIAMI = False
        File_Path = My.Computer.FileSystem.SpecialDirectories.MyDocuments
        ss = File_Path & "\G10.sys"
        str = GetPrivateFileString("Compatibility", "File1", ss)
        If Len(str) < 3 Then GoTo ErrEnd
        ss = File_Path & "\G10.log"
        str = GetPrivateFileString("Compatibility", "WINHR_Path", ss)
        If str <> (File_Path & "\") Then GoTo ErrEnd
        str = GetPrivateFileString("Compatibility", "WINHR_GQJS10", ss)
        If CInt(str) <> 1 Then GoTo ErrEnd
        Dim date1 As Integer
        date1 = CInt(GetPrivateFileString("Compatibility", "WINHR_Time0", ss))
        ' A WINHR_Time0 above 24210 only shows a message box; the return value is not changed.
        If date1 > 24210 Then
            MsgBox("软件三维建模模块过期不能使用，请与开发商联系获取授权！", MsgBoxStyle.OkCancel, "控制参数转换有限元模型模块")
        End If
        JIAMI = True
        Exit Function
ErrEnd:
        MsgBox("软件三维建模模块未经授权不能使用，请与开发商联系获取授权！", MsgBoxStyle.OkCancel, "控制参数转换有限元模型模块")
    End Function

    ''' <summary>
    ''' Sec0 is the number of seconds spent in earlier stages; it is added to this routine's own
    ''' time in the total printed at the end.
    ''' </summary>
    Public Sub ZuHeNeiLi(ByVal VbArrays() As String, ByVal Sec0%)
        Dim NM(1, 2) As Double
        Dim NM1(1, 17) As Double
        Dim iii%, jjj%
        Dim str1 As String
        Dim seconds1%, seconds2%, seconds%
        Dim k1%, k2%, k3%, k4%, ii%, jj%, j4%, kk%
        Dim loadFactor As Double, kxint As Boolean, kxint1 As Boolean

        ReDim ElementXX(JE0)
        ReDim ElementXX1(JE0)
        On Error GoTo ErrBack1
        If JIAMI() = False Then Exit Sub
        ZuheJiemian(True)
        ' The time is taken as seconds within the current hour; the wrap-around is handled when
        ' the elapsed time is computed.
        seconds1 = Minute(Now) * 60 + Second(Now)
        ii = 0
        jj = 0
        ' JNT(jjj) counts the consecutive JEBE rows that belong to group jjj. For example, JNT =
        ' {2,3} gives rows 1-2 to group 1 and rows 3-5 to group 2. Each group with at least one
        ' row where JEBE(row,3) > 2 is recorded once in jlwdzh, and ii ends as the number of
        ' groups recorded.
        For jjj = 1 To JYDS
            j4 = jj + 1
            For iii = j4 To jj + JNT(jjj)
                If JEBE(iii, 3) > 2 Then
                    jlwdzh(ii) = jjj
                    ii = ii + 1
                    Exit For
                End If
            Next iii
            jj = jj + JNT(jjj)
        Next jjj
        ' CENT_Z4 is resized only when at least one group was recorded; with ii = 0 the bound
        ' would be -1.
        If ii > 0 Then ReDim CENT_Z4(Sum, 1, ii - 1, 5)
        shiyongjieduan = True
        k4 = FreeFile()
        OUTFile = VbArrays(1)
        FileOpen(k4, OUTFile, OpenMode.Input)
        k3 = 0
        ' First pass over the file. After the matching heading and one skipped line, each line
        ' shorter than 28 characters gives an element number and a count. k3 becomes the largest
        ' count and sizes the third dimension of JMK3 and GJYL4. The scan stops at a line under 2
        ' characters or at an element number outside 1..JE0-JSCB.
        Do While Not EOF(k4)
            str1 = LineInput(k4)
            If InStr(str1, "每 个 截 面 通 过 纵 向 钢 筋") > 0 Then
                str1 = LineInput(k4)
                Do
                    str1 = LineInput(k4)
                    If Len(str1) < 2 Then Exit Do
                    If Len(str1) < 28 Then
                        jj = str_int(str1, " ", "单")
                        If jj < 1 Or jj > JE0 - JSCB Then Exit Do
                        j4 = str_int(str1, "过", "个")
                        If k3 < j4 Then k3 = j4
                    End If
                Loop
                Exit Do
            End If
        Loop
        FileClose(k4)
        ' The file is reopened so the readers below start from its first line.
        k4 = FreeFile()
        FileOpen(k4, OUTFile, OpenMode.Input)
        If (JPRC = 1 Or JPRC = 3) And Sum2 > 0 Then
            ReDim YINGLI4(Sum2, 1, 5, 5)
            ReDim YYLYL(Sum2, 1, 1)
            ReDim ZDNQM(JCO0, Sum2, 1, 2, 1, 2)
            ReDim JMK3(Sum2, 1, k3)
            ReDim GJYL4(Sum2, 1, k3, 1)
            ' These readers are called in this order on the same handle, k4. When HBFQMXDY is
            ' True, only ReadGJYL runs.
            If HBFQMXDY = False Then
                Call Read_Sec(k4, JST0 - 1)
                Call ReadGJYL(k4, JST0 - 1)
                Call Read6DYL(k4, JST0 - 1)
            Else
                Call ReadGJYL(k4, JST0 - 1)
            End If
            ' Short-term settings: vehicle factor 0.7, crowd factor 1, and a temperature factor of
            ' 1 for every group, lowered to 0.8 for groups recorded in jlwdzh.
            If JPRC = 1 Then
                QCHZXS = 0.7
                RQHZXS = 1
                For iii = 1 To JYDS
                    WDZYXS(iii) = 1
                Next iii
                For jj = 0 To ii - 1
                    WDZYXS(jlwdzh(jj)) = 0.8
                Next jj
            End If
        Else
            ' STRENGTH_M is sized only on this branch, which covers JPRC 0 and 2 (and 1 or 3 when
            ' Sum2 is 0). The strength table below needs it for JPRC 0 and 2. The file is reopened
            ' after ReadGJ so XiangYingReadNEILI also reads from the top.
            ReDim GJYL4(JED, 1, k3, 1)
            ReDim JMK3(JED, 1, k3)
            Call ReadGJ(k4)
            FileClose(k4)
            k4 = FreeFile()
            FileOpen(k4, OUTFile, OpenMode.Input)
            ReDim STRENGTH_M(JED, 1, 1)
        End If
        Call XiangYingReadNEILI(k4)
        FileClose(k4)
        k4 = FreeFile()
        FileOpen(k4, OUTFile, OpenMode.Input)
        ' ii ends at the last backslash, so OUTPath keeps the trailing separator. For example,
        ' "C:\a\r.out" gives ii = 5 and OUTPath = "C:\a\". With no backslash, OUTPath is empty.
        ii = 0
        For iii = 1 To Len(OUTFile)
            If Mid(OUTFile, iii, 1) = "\" Then ii = iii
        Next
        OUTPath = Mid(OUTFile, 1, ii)
        k1 = FreeFile()
        FileOpen(k1, OUTPath & "GQJSJ.OUT", OpenMode.Output)
        ' The whole existing result file is copied into the temporary file first; the combination
        ' tables are appended after it.
        Do While Not EOF(k4)
            str1 = LineInput(k4)
            PrintLine(k1, str1)
        Loop
        FileClose(k4)
        If JPRC = 1 Then
            str1 = "                   （汽车荷载系数：" & Format(QCHZXS, "0.00")
            str1 = str1 & "；人群荷载系数：" & Format(RQHZXS, "0.00")
            str1 = str1 & "；预应力系数：" & Format(YYLXS, "0.00") & "）"
            PrintLine(k1, " ")
            PrintLine(k1, "                    ********* 短     期     效     应     组     合 *********")
            PrintLine(k1, str1)
            If JYDS > 0 Then
                str1 = "              （温度系数1：" & Format(WDZYXS(1), "0.00")
                For iii = 2 To JYDS
                    str1 = str1 & "；温度系数" & iii & "：" & Format(WDZYXS(iii), "0.00")
                Next iii
                PrintLine(k1, (str1 & "）"))
            End If
        End If
' Target of the jump back from the long-term section, which reruns the scaling and the tables with
' new factors.
ErrBack2:
        ' Scales live-load forces in place: load case 0 by QCHZXS, and cases 3 and 4 by RQHZXS,
        ' but only for cases whose JPQ entry is non-zero. Because the scaling is in place, the
        ' second pass multiplies values that were already scaled.
        If JPRC = 1 Then
            For jj = 0 To 4
                If Abs(JPQ(jj + 1)) > 0 And (jj = 0 Or jj > 2) Then
                    If jj = 0 Then loadFactor = QCHZXS
                    If jj > 2 Then loadFactor = RQHZXS
                    For iii = 1 To JE1
                        For kk = 0 To 1
                            For j4 = 0 To 5
                                For ii = 0 To 2
                                    XYHZNEILI(iii, kk, jj, j4, ii) = loadFactor * XYHZNEILI(iii, kk, jj, j4, ii)
                                Next ii
                            Next j4
                        Next kk
                    Next iii
                End If
            Next jj
        End If
        PrintLine(k1, " ")
        PrintLine(k1, "                    ********* 组     合     内     力 *********")
        PrintLine(k1, " ")
        For jjj = 1 To JCO0
            PrintLine(k1, "  荷载组合" & FORMATI(jjj, 2))
            If JPRC = 0 Or JPRC = 2 Then
                PrintLine(k1, "  单元号  节点号          Nmax          Nmin          Vmax          Vmin          Mmax          Mmin  最大抗弯强度  最小抗弯强度       强度验算结论")
                For iii = 1 To JE0
                    ' An element is printed only when JEOR(iii,15) > 0 and JST0 lies in the stage
                    ' range JEOR(iii,10) <= JST0 < JEOR(iii,11).
                    If JEOR(iii, 15) > 0 And JEOR(iii, 10) <= JST0 And JEOR(iii, 11) > JST0 Then
                        For j4 = 1 To 2
                            For jj = 0 To 2
                                Call XYNQM(j4, jjj, jj, iii, NM)
                                ' The column is 2*jj + j4 - 1, so jj = 0, 1, 2 fill columns 0-1,
                                ' 2-3 and 4-5 (N, V, M max/min), matching the header. Row 0 and
                                ' row 1 are the element's two node entries.
                                NM1(0, 2 * jj + j4 - 1) = NM(0, jj)
                                NM1(1, 2 * jj + j4 - 1) = NM(1, jj)
                            Next jj
                        Next j4
                        For jj = 0 To 1
                            str1 = ""
                            CW = ""
                            ii = 0
                            For j4 = 0 To 5
                                str1 = str1 & FORMATR(NM1(jj, j4), 14, 2)
                            Next j4
                            ' Elements numbered above JED have no STRENGTH_M row, so only their
                            ' forces are printed.
                            If iii > JED Then GoTo A302
                            STRENGTH_M(iii, jj, 0) = STRENGTH_ELE(kxint1, True, iii, jj + 1, 1)
                            ' ii collects flags, 1 for the maximum-moment side and 2 for the
                            ' minimum side, so 3 means both. The flags pick the reinforcement
                            ' message below. A capacity with magnitude 0.001 or less makes kxint
                            ' True, whatever kxint1 holds.
                            If NM1(jj, 4) * NM1(jj, 5) < 0 Or (NM1(jj, 4) * NM1(jj, 5) >= 0 And NM1(jj, 4) > 0) Then
                                If Abs(STRENGTH_M(iii, jj, 0)) > 0.001 Then kxint = kxint1 Else kxint = True
                                If kxint = False Then ii = 1
                            Else
                                kxint = True
                            End If
                            STRENGTH_M(iii, jj, 1) = STRENGTH_ELE(kxint1, False, iii, jj + 1, -1)
                            If NM1(jj, 4) * NM1(jj, 5) < 0 Or (NM1(jj, 4) * NM1(jj, 5) >= 0 And NM1(jj, 4) < 0) Then
                                If Abs(STRENGTH_M(iii, jj, 1)) > 0.001 And kxint1 = False Then
                                    kxint = False
                                    ii = ii + 2
                                End If
                            End If
                            ' When both capacities are exactly zero, CW is appended instead of the
                            ' capacity columns.
                            If STRENGTH_M(iii, jj, 0) = 0 And STRENGTH_M(iii, jj, 1) = 0 Then
                                str1 = str1 & CW
                            Else
                                str1 = str1 & FORMATR(STRENGTH_M(iii, jj, 0), 14, 2) & FORMATR(STRENGTH_M(iii, jj, 1), 14, 2)
                                ' The check passes when the maximum capacity is at least Mmax
                                ' (column 4) and the minimum capacity is at most Mmin (column 5).
                                If STRENGTH_M(iii, jj, 0) >= NM1(jj, 4) And STRENGTH_M(iii, jj, 1) <= NM1(jj, 5) Then
                                    If kxint Then str1 = str1 & "    抗弯承载力符合规范要求且配筋率合适-OK!" Else str1 = str1 & "    抗弯承载力符合规范要求" & IIf(ii = 1, "但最大抗弯强度计算截面配筋过多-X?", "") & IIf(ii = 2, "但最小抗弯强度计算截面配筋过多-X?", "") & IIf(ii = 3, "但最大和最小抗弯强度计算截面配筋都过多-X?", "")
                                Else
                                    If STRENGTH_M(iii, jj, 0) < NM1(jj, 4) And STRENGTH_M(iii, jj, 1) > NM1(jj, 5) Then str1 = str1 & "    最大和最小抗弯承载力都不符合规范要求-X?" Else str1 = str1 & IIf(STRENGTH_M(iii, jj, 0) < NM1(jj, 4), "    最大抗弯承载力不符合规范要求-X?", "") & IIf(STRENGTH_M(iii, jj, 1) > NM1(jj, 5), "    最小抗弯承载力不符合规范要求-X?", "")
                                End If
                            End If
A302:
                            PrintLine(k1, FORMATI(iii, 6) & FORMATI(JEOR(iii, jj + 1), 8) & "  " & str1)
                        Next jj
                    End If
                Next iii
                ' Entries with JLBR(iii,7) > 99 are listed as element JE0+iii with only their
                ' first row.
                For iii = 1 To JLB
                    If JLBR(iii, 7) > 99 Then
                        For j4 = 1 To 2
                            For jj = 0 To 2
                                Call XYNQM(j4, jjj, jj, JE0 + iii, NM)
                                NM1(0, 2 * jj + j4 - 1) = NM(0, jj)
                            Next jj
                        Next j4
                        jj = 0
                        str1 = ""
                        For j4 = 0 To 5
                            str1 = str1 & FORMATR(NM1(jj, j4), 14, 2)
                        Next j4
                        PrintLine(k1, FORMATI(JE0 + iii, 6) & FORMATI(JLBR(iii, 1), 8) & "  " & str1)
                    End If
                Next iii
                PrintLine(k1, " ")
            Else
                ' The 18-column layout puts component ii at column 6*jj + 3*(j4-1) + ii, rotated
                ' to start at component jj. For example, jj = 1 and j4 = 1 fill columns 6-8 with
                ' V, M, N, so columns 7 and 8 print as M_Vmax and N_Vmax.
                PrintLine(k1, "  单元号  节点号        Nmax        Nmin        Vmax        Vmin        Mmax        Mmin      V_Nmax      M_Nmax      V_Nmin      M_Nmin      M_Vmax      N_Vmax      M_Vmin      N_Vmin      N_Mmax      V_Mmax      N_Mmin      V_Mmin")
                ' Sum is reset, then counts qualifying elements as the second index of ZDNQM. It
                ' is incremented before the element's loops, so the first qualifying element uses
                ' index 1.
                Sum = 0
                For iii = 1 To JE0
                    If JEOR(iii, 15) > 0 And (JEOR(iii, 16) = 0 Or JEOR(iii, 16) = 2) And JEOR(iii, 10) <= JST0 And JEOR(iii, 11) > JST0 Then Sum = Sum + 1
                    For jj = 0 To 2
                        For j4 = 1 To 2
                            Call XYNQM(j4, jjj, jj, iii, NM)
                            kk = jj
                            For ii = 0 To 2
                                NM1(0, 6 * jj + 3 * (j4 - 1) + ii) = NM(0, kk)
                                NM1(1, 6 * jj + 3 * (j4 - 1) + ii) = NM(1, kk)
                                If Sum2 > 0 And iii <= JE0 And JEOR(iii, 15) > 0 And (JEOR(iii, 16) = 0 Or JEOR(iii, 16) = 2) And JEOR(iii, 10) <= JST0 And JEOR(iii, 11) > JST0 Then
                                    ' Stores 0.001 times the combined value of unrotated component
                                    ' ii minus the matching XYJZNEILI entry.
                                    ZDNQM(jjj, Sum, 0, jj, j4 - 1, ii) = 0.001 * (NM(0, ii) - XYJZNEILI(iii, 0, 0, ii))
                                    ZDNQM(jjj, Sum, 1, jj, j4 - 1, ii) = 0.001 * (NM(1, ii) - XYJZNEILI(iii, 1, 0, ii))
                                End If
                                ' For element numbers above JE0-JSCB, kk is not rotated, so all
                                ' three columns hold component jj.
                                If iii <= JE0 - JSCB Then
                                    kk = kk + 1
                                    If kk > 2 Then kk = 0
                                End If
                            Next ii
                        Next j4
                    Next jj
                    If JEOR(iii, 15) > 0 And JEOR(iii, 10) <= JST0 And JEOR(iii, 11) > JST0 Then
                        For jj = 0 To 1
                            str1 = ""
                            For j4 = 0 To 15 Step 3
                                str1 = str1 & FORMATR(NM1(jj, j4), 12, 2)
                            Next j4
                            For j4 = 0 To 15 Step 3
                                str1 = str1 & FORMATR(NM1(jj, j4 + 1), 12, 2) & FORMATR(NM1(jj, j4 + 2), 12, 2)
                            Next j4
                            PrintLine(k1, FORMATI(iii, 6) & FORMATI(JEOR(iii, jj + 1), 8) & "  " & str1)
                        Next jj
                    End If
                Next iii
                For iii = 1 To JLB
                    If JLBR(iii, 7) > 99 Then
                        For jj = 0 To 2
                            For j4 = 1 To 2
                                Call XYNQM(j4, jjj, jj, JE0 + iii, NM)
                                kk = jj
                                For ii = 0 To 2
                                    NM1(0, 6 * jj + 3 * (j4 - 1) + ii) = NM(0, kk)
                                    kk = kk + 1
                                    If kk > 2 Then kk = 0
                                Next ii
                            Next j4
                        Next jj
                        str1 = ""
                        For j4 = 0 To 15 Step 3
                            str1 = str1 & FORMATR(NM1(0, j4), 12, 2)
                        Next j4
                        For j4 = 0 To 15 Step 3
                            str1 = str1 & FORMATR(NM1(0, j4 + 1), 12, 2) & FORMATR(NM1(0, j4 + 2), 12, 2)
                        Next j4
                        PrintLine(k1, FORMATI(JE0 + iii, 6) & FORMATI(JLBR(iii, 1), 8) & "  " & str1)
                    End If
                Next iii
                PrintLine(k1, " ")
            End If
        Next jjj
        If (JPRC = 1 Or JPRC = 3) And Sum2 > 0 Then
            Call zuheyingli4(k1, ZDNQM)
        End If
        ' Runs at most once: RQHZXS is set to 0.4 here, so the test fails when control returns
        ' after ErrBack2.
        If JPRC = 1 And RQHZXS > 0.95 Then
            PrintLine(k1, " ")
            PrintLine(k1, "                    ********* 长     期     效     应     组     合 *********")
            QCHZXS = 0.4
            RQHZXS = 0.4
            str1 = "                   （汽车荷载系数：" & Format(QCHZXS, "0.00")
            str1 = str1 & "；人群荷载系数：" & Format(RQHZXS, "0.00")
            str1 = str1 & "；预应力系数：" & Format(YYLXS, "0.00") & "）"
            PrintLine(k1, str1)
            If JYDS > 0 Then
                str1 = "              （温度系数1：" & Format(WDZYXS(1), "0.00")
                For iii = 2 To JYDS
                    str1 = str1 & "；温度系数" & iii & "：" & Format(WDZYXS(iii), "0.00")
                Next iii
                PrintLine(k1, (str1 & "）"))
            End If
            ' The factors apply on top of the short-term scaling: vehicle 0.7 × 0.571428571 ≈ 0.4,
            ' and crowd 1 × 0.4 = 0.4, matching the printed values.
            QCHZXS = 0.571428571
            GoTo ErrBack2
        End If
        PrintLine(k1, " ")
        PrintLine(k1, CSYXX(0))
        PrintLine(k1, CSYXX(1))
        PrintLine(k1, CSYXX(2))
        seconds2 = Minute(Now) * 60 + Second(Now)
        seconds1 = seconds2 - seconds1
        ' This corrects a run that crosses an hour boundary. For example, a start at 3590 s and an
        ' end at 10 s give -3580 + 3600 = 20. A run longer than an hour is not counted in full.
        If seconds1 < 0 Then seconds1 = 3600 + seconds1
        PrintLine(k1, "  运营阶段(活载)荷载组合计算时间:" & FORMATI(seconds1, 9) & "秒")
        PrintLine(k1, "              各个阶段总计算时间:" & FORMATI(seconds1 + Sec0, 9) & "秒")
        FileClose(k1)
        ' Both file numbers are reused after closing, so the temporary file is copied back over
        ' the original result file.
        FileOpen(k4, OUTPath & "GQJSJ.OUT", OpenMode.Input)
        FileOpen(k1, OUTFile, OpenMode.Output)
        Do While Not EOF(k4)
            str1 = LineInput(k4)
            PrintLine(k1, str1)
        Loop
        GoTo ErrBack
' Falls through to the same cleanup as a normal finish.
ErrBack1:
        MsgBox("读结果文件时出错不能进行活载组合！", MsgBoxStyle.OkOnly)
ErrBack:
        FileClose(k4)
        FileClose(k1)
        ' The temporary file is deleted on both the success and the error path.
        If System.IO.File.Exists(OUTPath & "GQJSJ.OUT") Then Kill(OUTPath & "GQJSJ.OUT")
        ' Releases the large shared arrays filled during this run.
        YINGLI4 = Nothing
        ZDNQM = Nothing
        STRENGTH_M = Nothing
        XYJZNEILI = Nothing
        kxint = Nothing
        CENT_Z4 = Nothing
        HIGH_Z3 = Nothing
    End Sub
End Class
