' Calculates design load values for the case indexed by mainprog.HZGK: it writes a solver input
' file, runs the influence-line calculation through RunGQJS, and parses that run's fixed-column
' text output back into shared mainprog arrays and the SJHZ table. Control splits on JTST(HZGK,4):
' below 3 it reads the internal-force influence-line section, 3 or more the deflection section,
' and each path then scans the per-load summaries further down the same open file before both meet
' at LOOPF. Influence-line points go to weiyiduan and then xbj1/ybj1, and the governing value of
' each enabled load type goes to ZNEILI/ZNEILISTR and then SJHZZ, SJHZZR and SJHZ rows. JED, HZGK,
' JTST, JPQ, YXXJZZD and ZF must be set before the call, and True is returned only when every
' stage completes.
Imports ALTAVEL.Assistance


Partial Public Class SJHezai
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Returns False on every early exit: input-write failure, solver failure, the structural-error
    ''' marker, or an exception. Only the full path through LOOPF sets True.
    ''' </summary>
    Private Function Sjhzjs() As Boolean
        Dim i As Integer
        Dim ii As Integer
        Dim Kx As Integer
        Dim kp As Integer
        Dim KP2 As Integer
        Dim w As Single

        Dim R As String
        Dim j As Integer
        Dim n As Integer
        Dim fpath(), rk3 As String
        Dim RenvetiaPath As String


        Try
            Sjhzjs = False
            ' n = JED + 2 rows (0..n) are reserved for influence-line points. For example, JED =
            ' 10 gives weiyiduan rows 0..12 with four columns: the abscissa in column 0 and three
            ' values in columns 1-3.
            n = mainprog.JED + 2
            ' A fresh ReDim zeroes row 0. The read loops rely on weiyiduan(0,0) = 0 to start, and
            ' row 0 stays as an all-zero starting point.
            ReDim mainprog.weiyiduan(n, 3)


            ' Slots 1..6 hold one governing value and name per load type found. Slot 0 of
            ' ZNEILISTR is written separately at LOOPF.
            ReDim mainprog.ZNEILI(6)
            ReDim mainprog.ZNEILISTR(6)
            ReDim mainprog.xbj1(n + 1)
            ReDim mainprog.ybj1(n + 1)

            ' One file number is reused for the input file and then, after closing, for the solver
            ' output. FileClose(j) in every error path depends on j still naming the currently
            ' open file.
            j = FileSystem.FreeFile()
            ReDim fpath(3)
            rk3 = mainprog.Mypic_Path + "\ElmeBex.bmp"
            ' The data directory is read from the Compatibility/WINHR_DATA entry stored in the
            ' file at rk3. File names are appended directly with no separator, so the stored value
            ' must already end with one.
            RenvetiaPath = GetPrivateFileString("Compatibility", "WINHR_DATA", rk3)
            ' Index 0 is the input written here, index 1 is the output parsed below, and indices 2
            ' and 3 are passed to RunGQJS but not read in this method.
            fpath(0) = RenvetiaPath + "GQJSD.INP"

            fpath(1) = RenvetiaPath + "GQJSD.TMP"
            fpath(2) = RenvetiaPath + "GQJSD.YXX"
            fpath(3) = RenvetiaPath + "GQJSD.TXT"
            FileOpen(j, fpath(0), OpenMode.Output)
            ' If writing the input fails, control goes to LOOPI, which closes the file and reports
            ' the error. The function then falls through to LOOPH and returns False.
            If READWRITE.WRITEDATAGQJS_GDA(j, 0) = False Then GoTo LOOPI

            ' The input must be closed before RunGQJS runs, so the solver sees the complete file.
            FileClose(j)

            ' If the solver run fails, the input file has already been closed, so LOOPH needs no
            ' cleanup.
            If RunGQJS(fpath) = False Then GoTo LOOPH


            j = FreeFile()
            FileOpen(j, fpath(1), OpenMode.Input)

            ' The three running maxima are reset on every call. Otherwise values from an earlier
            ' case would survive, because the comparisons below only replace a value when a new
            ' one is larger.
            mainprog.Nmax = 0
            mainprog.Qmax = 0
            mainprog.Mmax = 0

            ' Cases 3 and above want deflection lines, not internal-force lines, so the
            ' internal-force scan is skipped entirely.
            If mainprog.JTST(mainprog.HZGK, 4) >= 3 Then GoTo LOOPD
            Do While Not EOF(j)
                R = LineInput(j)
                ' Finds the internal-force influence-line section header. The two following lines
                ' are skipped to reach the line that carries the section's number.
                If InStr(R, "********* 内  力  影  响  线") > 0 Then
                    R = LineInput(j)
                    R = LineInput(j)
                    ' The section number is the four characters starting at column 13. CInt throws
                    ' if they are not numeric, which lands in the Catch block.
                    Kx = CInt(Mid(R, 13, 4))

                    ' Only the section whose number equals JTST(HZGK,3) is read. For any other
                    ' section the scan continues with the next line, so several sections may pass
                    ' before a match.
                    If Kx = mainprog.JTST(mainprog.HZGK, 3) Then
                        R = LineInput(j)
                        kp = 0

                        ' Reads point rows until the last stored abscissa reaches YXXJZZD, with a
                        ' 0.005 tolerance against rounding. Each row goes into the next index,
                        ' starting at 1. The first test sees row 0, whose abscissa is 0, so at
                        ' least one row is read whenever YXXJZZD exceeds 0.005.
                        Do While mainprog.weiyiduan(kp, 0) < mainprog.YXXJZZD - 0.005F
                            kp = kp + 1
                            ' The leading integer field only moves the read position; its value in
                            ' ii is overwritten before ii is used again.
                            ii = IREAD(j)
                            mainprog.weiyiduan(kp, 0) = RREAD(j)
                            mainprog.weiyiduan(kp, 1) = RREAD(j)
                            mainprog.weiyiduan(kp, 2) = RREAD(j)
                            mainprog.weiyiduan(kp, 3) = RREAD(j)
                            ' The fifth field on the row scales the three values. When it is
                            ' positive they are divided by it (for example 12.0/4.0 stores 3.0);
                            ' zero or negative leaves them unscaled.
                            w = RREADLN(j)

                            If w > 0 Then
                                mainprog.weiyiduan(kp, 1) = mainprog.weiyiduan(kp, 1) / w
                                mainprog.weiyiduan(kp, 2) = mainprog.weiyiduan(kp, 2) / w
                                mainprog.weiyiduan(kp, 3) = mainprog.weiyiduan(kp, 3) / w
                            End If

                            ' Nmax, Qmax and Mmax track the largest absolute value in columns 1, 2
                            ' and 3. NI, Qi and Mi keep the row where each was found. Ties keep
                            ' the earlier row because the test is strict.
                            If Math.Abs(mainprog.weiyiduan(kp, 1)) > mainprog.Nmax Then
                                mainprog.Nmax = Math.Abs(mainprog.weiyiduan(kp, 1))
                                mainprog.NI = kp
                            End If

                            If Math.Abs(mainprog.weiyiduan(kp, 2)) > mainprog.Qmax Then
                                mainprog.Qmax = Math.Abs(mainprog.weiyiduan(kp, 2))
                                mainprog.Qi = kp
                            End If

                            If Math.Abs(mainprog.weiyiduan(kp, 3)) > mainprog.Mmax Then
                                mainprog.Mmax = Math.Abs(mainprog.weiyiduan(kp, 3))
                                mainprog.Mi = kp
                            End If

                        Loop
                        ' Node_yxx records the last row index filled, which is the point count
                        ' excluding row 0.
                        mainprog.Node_yxx = kp

                        ' Leaves the scan right after the matching section, so the file stays
                        ' positioned for the load summaries read at LOOPG.
                        Exit Do
                    End If
                End If

                ' This test runs on whatever line R currently holds. When the solver reports that
                ' the structure cannot be solved, processing stops via PROSTOP and a message lists
                ' the usual input causes.
                If R.Contains("结构静不定产生原因") Then
                    FileClose(j)
                    mainprog.PROSTOP()
                    MsgBox("结构静不定！请检查数据， 结构静不定产生原因：1 水平和垂直约束不够;2 单元节点编号有误;3 几何及材料信息有误；4 多余铰接端。", , "桥梁荷载试验分析系统——BLT")
                    GoTo LOOPH
                End If
            Loop

            ' When JTST(HZGK,1) is 3, column 1 of every stored point, including row 0, is
            ' overwritten with column 2 before the plotting copy.
            If mainprog.JTST(mainprog.HZGK, 1) <> 3 Then GoTo LOOPG
            For i = 0 To kp
                mainprog.weiyiduan(i, 1) = mainprog.weiyiduan(i, 2)
            Next i
            GoTo LOOPG

' Deflection path: the same point-reading scheme applies, but values are not scaled and only one
' running maximum is kept.
LOOPD:

            Do While Not EOF(j)
                R = LineInput(j)
                ' The deflection section has no section-number check, so the first such header in
                ' the file is used. The two lines after it are skipped.
                If InStr(R, "********* 挠  度  影  响  线") > 0 Then
                    R = LineInput(j)
                    R = LineInput(j)
                    kp = 0
                    ' The stop condition is the same as in the internal-force loop. Here the last
                    ' value comes from RREADLN because the row has no trailing scale field.
                    Do While mainprog.weiyiduan(kp, 0) < mainprog.YXXJZZD - 0.005F
                        kp = kp + 1
                        ii = IREAD(j)
                        mainprog.weiyiduan(kp, 0) = RREAD(j)
                        mainprog.weiyiduan(kp, 1) = RREAD(j)
                        mainprog.weiyiduan(kp, 2) = RREAD(j)
                        mainprog.weiyiduan(kp, 3) = RREADLN(j)
                        ' Case 3 tracks the largest absolute value of column 2 and case 4 tracks
                        ' column 1. Both reuse Qmax/Qi; Nmax and Mmax stay at the zero set above.
                        If mainprog.JTST(mainprog.HZGK, 4) = 3 Then
                            If Math.Abs(mainprog.weiyiduan(kp, 2)) > mainprog.Qmax Then
                                mainprog.Qmax = Math.Abs(mainprog.weiyiduan(kp, 2))
                                mainprog.Qi = kp
                            End If
                        End If
                        If mainprog.JTST(mainprog.HZGK, 4) = 4 Then
                            If Math.Abs(mainprog.weiyiduan(kp, 1)) > mainprog.Qmax Then
                                mainprog.Qmax = Math.Abs(mainprog.weiyiduan(kp, 1))
                                mainprog.Qi = kp
                            End If
                        End If
                    Loop
                    mainprog.Node_yxx = kp
                    Exit Do
                End If

                If R.Contains("结构静不定产生原因") Then
                    FileClose(j)
                    mainprog.PROSTOP()
                    MsgBox("结构静不定！请检查数据，结构静不定产生原因：1 水平和垂直约束不够;2 单元节点编号有误;3 几何及材料信息有误；4 多余铰接端。", , "桥梁荷载试验分析系统——BLT")
                    GoTo LOOPH
                End If
            Loop

LOOPG:
            ' Deflection cases jump to LOOPA, whose summary lines put the load name at column 20
            ' rather than 16 and take values from different columns.
            If mainprog.JTST(mainprog.HZGK, 4) >= 3 Then GoTo LOOPA
            ' ii counts the load types collected into ZNEILI/ZNEILISTR, and it becomes the row
            ' count at LOOPF.
            ii = 0

            Do While Not EOF(j)
                R = LineInput(j)
                ' A summary block starts with its load name at column 16 and is read only if that
                ' type is enabled in JPQ (index 5 here). These five checks test the same R one
                ' after another, so after a block is consumed the later checks see its last value
                ' line rather than a fresh header.
                If StrComp(Mid(R, 16, 6), "步道人群荷载", 0) = 0 And mainprog.JPQ(5) > 0 Then
                    ' If the name equals the first type already collected, the summaries have
                    ' started to repeat, so the scan ends. This keeps each type to one slot.
                    If StrComp(mainprog.ZNEILISTR(1), "步道人群荷载", 0) = 0 Then
                        Exit Do
                    Else
                        ' Two lines after the header are skipped. Then the slot starts at 0, so
                        ' the envelope below only keeps a value that beats zero in the chosen
                        ' direction.
                        R = LineInput(j)
                        R = LineInput(j)
                        ii = ii + 1
                        mainprog.ZNEILI(ii) = 0
                        mainprog.ZNEILISTR(ii) = "步道人群荷载"
                        ' Each block has three pairs of lines. The value column depends on
                        ' JTST(HZGK,4): 2 uses column 20, 1 uses 35 and 0 uses 50 on the first
                        ' line. The second line of each pair is shifted right by 2 characters.
                        For kp = 1 To 3
                            R = LineInput(j)

                            If mainprog.JTST(mainprog.HZGK, 4) = 2 Then
                                w = CDbl(Mid(R, 20, 15))
                            End If

                            If mainprog.JTST(mainprog.HZGK, 4) = 1 Then
                                w = CDbl(Mid(R, 35, 15))
                            End If

                            If mainprog.JTST(mainprog.HZGK, 4) = 0 Then
                                w = CDbl(Mid(R, 50, 15))
                            End If

                            ' Case 0 keeps a signed extreme: the minimum when ZF(HZGK) is 2,
                            ' otherwise the maximum. For example, values 3.2, -5.1, 4.0 give -5.1
                            ' with ZF = 2 and 4.0 otherwise; all-positive values with ZF = 2 leave
                            ' 0.
                            If mainprog.JTST(mainprog.HZGK, 4) = 0 Then
                                If ZF(mainprog.HZGK) = 2 Then
                                    If mainprog.ZNEILI(ii) > w Then mainprog.ZNEILI(ii) = w
                                Else
                                    If mainprog.ZNEILI(ii) < w Then mainprog.ZNEILI(ii) = w
                                End If
                            Else
                                ' Cases 1 and 2 keep the value with the largest magnitude but keep
                                ' its sign. For example, 3.2, -5.1, 4.0 give -5.1.
                                If Math.Abs(mainprog.ZNEILI(ii)) < Math.Abs(w) Then mainprog.ZNEILI(ii) = w
                            End If

                            ' The second line of the pair is parsed and enveloped the same way
                            ' into the same slot, so one slot holds the extreme of all six lines.
                            R = LineInput(j)

                            If mainprog.JTST(mainprog.HZGK, 4) = 2 Then
                                w = CDbl(Mid(R, 22, 15))
                            End If

                            If mainprog.JTST(mainprog.HZGK, 4) = 1 Then
                                w = CDbl(Mid(R, 37, 15))
                            End If

                            If mainprog.JTST(mainprog.HZGK, 4) = 0 Then
                                w = CDbl(Mid(R, 52, 15))
                            End If

                            If mainprog.JTST(mainprog.HZGK, 4) = 0 Then
                                If ZF(mainprog.HZGK) = 2 Then
                                    If mainprog.ZNEILI(ii) > w Then mainprog.ZNEILI(ii) = w
                                Else
                                    If mainprog.ZNEILI(ii) < w Then mainprog.ZNEILI(ii) = w
                                End If
                            Else
                                If Math.Abs(mainprog.ZNEILI(ii)) < Math.Abs(w) Then mainprog.ZNEILI(ii) = w
                            End If
                        Next kp
                    End If
                End If

                ' The vehicle-load block uses JPQ(1) and the same line layout and envelope rules
                ' as the block above.
                If StrComp(Mid(R, 16, 4), "汽车荷载", 0) = 0 And mainprog.JPQ(1) > 0 Then
                    If StrComp(mainprog.ZNEILISTR(1), "汽车荷载", 0) = 0 Then
                        Exit Do
                    Else
                        R = LineInput(j)
                        R = LineInput(j)
                        ii = ii + 1
                        mainprog.ZNEILI(ii) = 0
                        mainprog.ZNEILISTR(ii) = "汽车荷载"
                        For kp = 1 To 3
                            R = LineInput(j)

                            If mainprog.JTST(mainprog.HZGK, 4) = 2 Then
                                w = CDbl(Mid(R, 20, 15))
                            End If

                            If mainprog.JTST(mainprog.HZGK, 4) = 1 Then
                                w = CDbl(Mid(R, 35, 15))
                            End If

                            If mainprog.JTST(mainprog.HZGK, 4) = 0 Then
                                w = CDbl(Mid(R, 50, 15))
                            End If

                            If mainprog.JTST(mainprog.HZGK, 4) = 0 Then
                                If ZF(mainprog.HZGK) = 2 Then
                                    If mainprog.ZNEILI(ii) > w Then mainprog.ZNEILI(ii) = w
                                Else
                                    If mainprog.ZNEILI(ii) < w Then mainprog.ZNEILI(ii) = w
                                End If
                            Else
                                If Math.Abs(mainprog.ZNEILI(ii)) < Math.Abs(w) Then mainprog.ZNEILI(ii) = w
                            End If

                            R = LineInput(j)

                            If mainprog.JTST(mainprog.HZGK, 4) = 2 Then
                                w = CDbl(Mid(R, 22, 15))
                            End If

                            If mainprog.JTST(mainprog.HZGK, 4) = 1 Then
                                w = CDbl(Mid(R, 37, 15))
                            End If

                            If mainprog.JTST(mainprog.HZGK, 4) = 0 Then
                                w = CDbl(Mid(R, 52, 15))
                            End If

                            If mainprog.JTST(mainprog.HZGK, 4) = 0 Then
                                If ZF(mainprog.HZGK) = 2 Then
                                    If mainprog.ZNEILI(ii) > w Then mainprog.ZNEILI(ii) = w
                                Else
                                    If mainprog.ZNEILI(ii) < w Then mainprog.ZNEILI(ii) = w
                                End If
                            Else
                                If Math.Abs(mainprog.ZNEILI(ii)) < Math.Abs(w) Then mainprog.ZNEILI(ii) = w
                            End If
                        Next kp
                    End If
                End If

                ' The trailer-load block is enabled by JPQ(2).
                If StrComp(Mid(R, 16, 4), "挂车荷载", 0) = 0 And mainprog.JPQ(2) > 0 Then
                    If StrComp(mainprog.ZNEILISTR(1), "挂车荷载", 0) = 0 Then
                        Exit Do
                    Else
                        R = LineInput(j)
                        R = LineInput(j)
                        ii = ii + 1
                        mainprog.ZNEILI(ii) = 0
                        mainprog.ZNEILISTR(ii) = "挂车荷载"
                        For kp = 1 To 3
                            R = LineInput(j)

                            If mainprog.JTST(mainprog.HZGK, 4) = 2 Then
                                w = CDbl(Mid(R, 20, 15))
                            End If

                            If mainprog.JTST(mainprog.HZGK, 4) = 1 Then
                                w = CDbl(Mid(R, 35, 15))
                            End If

                            If mainprog.JTST(mainprog.HZGK, 4) = 0 Then
                                w = CDbl(Mid(R, 50, 15))
                            End If

                            If mainprog.JTST(mainprog.HZGK, 4) = 0 Then
                                If ZF(mainprog.HZGK) = 2 Then
                                    If mainprog.ZNEILI(ii) > w Then mainprog.ZNEILI(ii) = w
                                Else
                                    If mainprog.ZNEILI(ii) < w Then mainprog.ZNEILI(ii) = w
                                End If
                            Else
                                If Math.Abs(mainprog.ZNEILI(ii)) < Math.Abs(w) Then mainprog.ZNEILI(ii) = w
                            End If

                            R = LineInput(j)

                            If mainprog.JTST(mainprog.HZGK, 4) = 2 Then
                                w = CDbl(Mid(R, 22, 15))
                            End If

                            If mainprog.JTST(mainprog.HZGK, 4) = 1 Then
                                w = CDbl(Mid(R, 37, 15))
                            End If

                            If mainprog.JTST(mainprog.HZGK, 4) = 0 Then
                                w = CDbl(Mid(R, 52, 15))
                            End If

                            If mainprog.JTST(mainprog.HZGK, 4) = 0 Then
                                If ZF(mainprog.HZGK) = 2 Then
                                    If mainprog.ZNEILI(ii) > w Then mainprog.ZNEILI(ii) = w
                                Else
                                    If mainprog.ZNEILI(ii) < w Then mainprog.ZNEILI(ii) = w
                                End If
                            Else
                                If Math.Abs(mainprog.ZNEILI(ii)) < Math.Abs(w) Then mainprog.ZNEILI(ii) = w
                            End If
                        Next kp
                    End If
                End If

                ' The special-vehicle block is enabled by JPQ(3). Its name is five characters
                ' wide, so Mid takes 5 characters.
                If StrComp(Mid(R, 16, 5), "特种车荷载", 0) = 0 And mainprog.JPQ(3) > 0 Then
                    If StrComp(mainprog.ZNEILISTR(1), "特种车荷载", 0) = 0 Then
                        Exit Do
                    Else
                        R = LineInput(j)
                        R = LineInput(j)
                        ii = ii + 1
                        mainprog.ZNEILI(ii) = 0
                        mainprog.ZNEILISTR(ii) = "特种车荷载"
                        For kp = 1 To 3
                            R = LineInput(j)

                            If mainprog.JTST(mainprog.HZGK, 4) = 2 Then
                                w = CDbl(Mid(R, 20, 15))
                            End If

                            If mainprog.JTST(mainprog.HZGK, 4) = 1 Then
                                w = CDbl(Mid(R, 35, 15))
                            End If

                            If mainprog.JTST(mainprog.HZGK, 4) = 0 Then
                                w = CDbl(Mid(R, 50, 15))
                            End If

                            If mainprog.JTST(mainprog.HZGK, 4) = 0 Then
                                If ZF(mainprog.HZGK) = 2 Then
                                    If mainprog.ZNEILI(ii) > w Then mainprog.ZNEILI(ii) = w
                                Else
                                    If mainprog.ZNEILI(ii) < w Then mainprog.ZNEILI(ii) = w
                                End If
                            Else
                                If Math.Abs(mainprog.ZNEILI(ii)) < Math.Abs(w) Then mainprog.ZNEILI(ii) = w
                            End If

                            R = LineInput(j)

                            If mainprog.JTST(mainprog.HZGK, 4) = 2 Then
                                w = CDbl(Mid(R, 22, 15))
                            End If

                            If mainprog.JTST(mainprog.HZGK, 4) = 1 Then
                                w = CDbl(Mid(R, 37, 15))
                            End If

                            If mainprog.JTST(mainprog.HZGK, 4) = 0 Then
                                w = CDbl(Mid(R, 52, 15))
                            End If

                            If mainprog.JTST(mainprog.HZGK, 4) = 0 Then
                                If ZF(mainprog.HZGK) = 2 Then
                                    If mainprog.ZNEILI(ii) > w Then mainprog.ZNEILI(ii) = w
                                Else
                                    If mainprog.ZNEILI(ii) < w Then mainprog.ZNEILI(ii) = w
                                End If
                            Else
                                If Math.Abs(mainprog.ZNEILI(ii)) < Math.Abs(w) Then mainprog.ZNEILI(ii) = w
                            End If
                        Next kp
                    End If
                End If

                ' The full-crowd block is enabled by JPQ(4).
                If StrComp(Mid(R, 16, 6), "满布人群荷载", 0) = 0 And mainprog.JPQ(4) > 0 Then
                    If StrComp(mainprog.ZNEILISTR(1), "满布人群荷载", 0) = 0 Then
                        Exit Do
                    Else
                        R = LineInput(j)
                        R = LineInput(j)
                        ii = ii + 1
                        mainprog.ZNEILI(ii) = 0
                        mainprog.ZNEILISTR(ii) = "满布人群荷载"
                        For kp = 1 To 3
                            R = LineInput(j)

                            If mainprog.JTST(mainprog.HZGK, 4) = 2 Then
                                w = CDbl(Mid(R, 20, 15))
                            End If

                            If mainprog.JTST(mainprog.HZGK, 4) = 1 Then
                                w = CDbl(Mid(R, 35, 15))
                            End If

                            If mainprog.JTST(mainprog.HZGK, 4) = 0 Then
                                w = CDbl(Mid(R, 50, 15))
                            End If

                            If mainprog.JTST(mainprog.HZGK, 4) = 0 Then
                                If ZF(mainprog.HZGK) = 2 Then
                                    If mainprog.ZNEILI(ii) > w Then mainprog.ZNEILI(ii) = w
                                Else
                                    If mainprog.ZNEILI(ii) < w Then mainprog.ZNEILI(ii) = w
                                End If
                            Else
                                If Math.Abs(mainprog.ZNEILI(ii)) < Math.Abs(w) Then mainprog.ZNEILI(ii) = w
                            End If

                            R = LineInput(j)

                            If mainprog.JTST(mainprog.HZGK, 4) = 2 Then
                                w = CDbl(Mid(R, 22, 15))
                            End If

                            If mainprog.JTST(mainprog.HZGK, 4) = 1 Then
                                w = CDbl(Mid(R, 37, 15))
                            End If

                            If mainprog.JTST(mainprog.HZGK, 4) = 0 Then
                                w = CDbl(Mid(R, 52, 15))
                            End If

                            If mainprog.JTST(mainprog.HZGK, 4) = 0 Then
                                If ZF(mainprog.HZGK) = 2 Then
                                    If mainprog.ZNEILI(ii) > w Then mainprog.ZNEILI(ii) = w
                                Else
                                    If mainprog.ZNEILI(ii) < w Then mainprog.ZNEILI(ii) = w
                                End If
                            Else
                                If Math.Abs(mainprog.ZNEILI(ii)) < Math.Abs(w) Then mainprog.ZNEILI(ii) = w
                            End If
                        Next kp
                    End If
                End If
                ' The structural-error check is repeated inside the summary scan because the
                ' solver may report it after the influence-line section.
                If R.Contains("结构静不定产生原因") Then
                    FileClose(j)
                    mainprog.PROSTOP()
                    MsgBox("结构静不定！请检查数据，结构静不定产生原因：1 水平和垂直约束不够;2 单元节点编号有误;3 几何及材料信息有误；4 多余铰接端。", , "桥梁荷载试验分析系统——BLT")
                    GoTo LOOPH
                End If
            Loop

            ' n grows by one so that row 0 is plotted too. xbj1/ybj1 index kp maps to weiyiduan
            ' row kp-1. For example, JED = 10 gives n = 13, and xbj1(1..13) is filled from rows
            ' 0..12.
            n = n + 1
            ReDim mainprog.xbj1(n + 1)
            ReDim mainprog.ybj1(n + 1)
            For kp = 1 To n
                mainprog.xbj1(kp) = mainprog.weiyiduan(kp - 1, 0)
                ' The plotted column follows the case: 0 takes column 3, 1 takes column 2, and 2
                ' takes column 1. No case other than 0-2 reaches this loop.
                If mainprog.JTST(mainprog.HZGK, 4) = 0 Then mainprog.ybj1(kp) = mainprog.weiyiduan(kp - 1, 3)
                If mainprog.JTST(mainprog.HZGK, 4) = 1 Then mainprog.ybj1(kp) = mainprog.weiyiduan(kp - 1, 2)
                If mainprog.JTST(mainprog.HZGK, 4) = 2 Then mainprog.ybj1(kp) = mainprog.weiyiduan(kp - 1, 1)
            Next kp
            GoTo LOOPF

' The deflection cases read summaries with the same block structure, but the name is at column 20
' and the envelope is always by largest magnitude, with no use of ZF.
LOOPA:
            ii = 0

            Do While Not EOF(j)
                R = LineInput(j)
                If StrComp(Mid(R, 20, 6), "步道人群荷载", 0) = 0 And mainprog.JPQ(5) > 0 Then
                    If StrComp(mainprog.ZNEILISTR(1), "步道人群荷载", 0) = 0 Then
                        Exit Do
                    Else
                        R = LineInput(j)
                        R = LineInput(j)
                        ii = ii + 1
                        mainprog.ZNEILI(ii) = 0
                        mainprog.ZNEILISTR(ii) = "步道人群荷载"
                        For kp = 1 To 3
                            R = LineInput(j)

                            ' Case 3 reads column 35 and case 4 reads column 20, with the second
                            ' line of each pair shifted by 2. These are the reverse of the
                            ' internal-force cases 1 and 2.
                            If mainprog.JTST(mainprog.HZGK, 4) = 3 Then
                                w = CDbl(Mid(R, 35, 15))
                            End If

                            If mainprog.JTST(mainprog.HZGK, 4) = 4 Then
                                w = CDbl(Mid(R, 20, 15))
                            End If

                            ' Keeps the value with the largest magnitude and its sign, starting
                            ' from the 0 set for the slot.
                            If Math.Abs(mainprog.ZNEILI(ii)) < Math.Abs(w) Then mainprog.ZNEILI(ii) = w
                            R = LineInput(j)

                            If mainprog.JTST(mainprog.HZGK, 4) = 3 Then
                                w = CDbl(Mid(R, 37, 15))
                            End If

                            If mainprog.JTST(mainprog.HZGK, 4) = 4 Then
                                w = CDbl(Mid(R, 22, 15))
                            End If

                            If Math.Abs(mainprog.ZNEILI(ii)) < Math.Abs(w) Then mainprog.ZNEILI(ii) = w
                        Next kp
                    End If
                End If

                If StrComp(Mid(R, 20, 4), "汽车荷载", 0) = 0 And mainprog.JPQ(1) > 0 Then
                    If StrComp(mainprog.ZNEILISTR(1), "汽车荷载", 0) = 0 Then
                        Exit Do
                    Else
                        R = LineInput(j)
                        R = LineInput(j)
                        ii = ii + 1
                        mainprog.ZNEILI(ii) = 0
                        mainprog.ZNEILISTR(ii) = "汽车荷载"
                        For kp = 1 To 3
                            R = LineInput(j)

                            If mainprog.JTST(mainprog.HZGK, 4) = 3 Then
                                w = CDbl(Mid(R, 35, 15))
                            End If

                            If mainprog.JTST(mainprog.HZGK, 4) = 4 Then
                                w = CDbl(Mid(R, 20, 15))
                            End If

                            If Math.Abs(mainprog.ZNEILI(ii)) < Math.Abs(w) Then mainprog.ZNEILI(ii) = w
                            R = LineInput(j)

                            If mainprog.JTST(mainprog.HZGK, 4) = 3 Then
                                w = CDbl(Mid(R, 37, 15))
                            End If

                            If mainprog.JTST(mainprog.HZGK, 4) = 4 Then
                                w = CDbl(Mid(R, 22, 15))
                            End If

                            If Math.Abs(mainprog.ZNEILI(ii)) < Math.Abs(w) Then mainprog.ZNEILI(ii) = w
                        Next kp
                    End If
                End If

                If StrComp(Mid(R, 20, 4), "挂车荷载", 0) = 0 And mainprog.JPQ(2) > 0 Then
                    If StrComp(mainprog.ZNEILISTR(1), "挂车荷载", 0) = 0 Then
                        Exit Do
                    Else
                        R = LineInput(j)
                        R = LineInput(j)
                        ii = ii + 1
                        mainprog.ZNEILI(ii) = 0
                        mainprog.ZNEILISTR(ii) = "挂车荷载"
                        For kp = 1 To 3
                            R = LineInput(j)

                            If mainprog.JTST(mainprog.HZGK, 4) = 3 Then
                                w = CDbl(Mid(R, 35, 15))
                            End If

                            If mainprog.JTST(mainprog.HZGK, 4) = 4 Then
                                w = CDbl(Mid(R, 20, 15))
                            End If

                            If Math.Abs(mainprog.ZNEILI(ii)) < Math.Abs(w) Then mainprog.ZNEILI(ii) = w
                            R = LineInput(j)

                            If mainprog.JTST(mainprog.HZGK, 4) = 3 Then
                                w = CDbl(Mid(R, 37, 15))
                            End If

                            If mainprog.JTST(mainprog.HZGK, 4) = 4 Then
                                w = CDbl(Mid(R, 22, 15))
                            End If

                            If Math.Abs(mainprog.ZNEILI(ii)) < Math.Abs(w) Then mainprog.ZNEILI(ii) = w
                        Next kp
                    End If
                End If

                If StrComp(Mid(R, 20, 5), "特种车荷载", 0) = 0 And mainprog.JPQ(3) > 0 Then
                    If StrComp(mainprog.ZNEILISTR(1), "特种车荷载", 0) = 0 Then
                        Exit Do
                    Else
                        R = LineInput(j)
                        R = LineInput(j)
                        ii = ii + 1
                        mainprog.ZNEILI(ii) = 0
                        mainprog.ZNEILISTR(ii) = "特种车荷载"
                        For kp = 1 To 3
                            R = LineInput(j)

                            If mainprog.JTST(mainprog.HZGK, 4) = 3 Then
                                w = CDbl(Mid(R, 35, 15))
                            End If

                            If mainprog.JTST(mainprog.HZGK, 4) = 4 Then
                                w = CDbl(Mid(R, 20, 15))
                            End If

                            If Math.Abs(mainprog.ZNEILI(ii)) < Math.Abs(w) Then mainprog.ZNEILI(ii) = w
                            R = LineInput(j)

                            If mainprog.JTST(mainprog.HZGK, 4) = 3 Then
                                w = CDbl(Mid(R, 37, 15))
                            End If

                            If mainprog.JTST(mainprog.HZGK, 4) = 4 Then
                                w = CDbl(Mid(R, 22, 15))
                            End If

                            If Math.Abs(mainprog.ZNEILI(ii)) < Math.Abs(w) Then mainprog.ZNEILI(ii) = w
                        Next kp
                    End If
                End If

                If StrComp(Mid(R, 20, 6), "满布人群荷载", 0) = 0 And mainprog.JPQ(4) > 0 Then
                    If StrComp(mainprog.ZNEILISTR(1), "满布人群荷载", 0) = 0 Then
                        Exit Do
                    Else
                        R = LineInput(j)
                        R = LineInput(j)
                        ii = ii + 1
                        mainprog.ZNEILI(ii) = 0
                        mainprog.ZNEILISTR(ii) = "满布人群荷载"
                        For kp = 1 To 3
                            R = LineInput(j)

                            If mainprog.JTST(mainprog.HZGK, 4) = 3 Then
                                w = CDbl(Mid(R, 35, 15))
                            End If

                            If mainprog.JTST(mainprog.HZGK, 4) = 4 Then
                                w = CDbl(Mid(R, 20, 15))
                            End If

                            If Math.Abs(mainprog.ZNEILI(ii)) < Math.Abs(w) Then mainprog.ZNEILI(ii) = w
                            R = LineInput(j)

                            If mainprog.JTST(mainprog.HZGK, 4) = 3 Then
                                w = CDbl(Mid(R, 37, 15))
                            End If

                            If mainprog.JTST(mainprog.HZGK, 4) = 4 Then
                                w = CDbl(Mid(R, 22, 15))
                            End If

                            If Math.Abs(mainprog.ZNEILI(ii)) < Math.Abs(w) Then mainprog.ZNEILI(ii) = w
                        Next kp
                    End If
                End If
                If R.Contains("结构静不定产生原因") Then
                    FileClose(j)
                    mainprog.PROSTOP()
                    MsgBox("结构静不定！请检查数据，结构静不定产生原因：1 水平和垂直约束不够;2 单元节点编号有误;3 几何及材料信息有误；4 多余铰接端。", , "桥梁荷载试验分析系统——BLT")
                    GoTo LOOPH
                End If
            Loop

            ' n is not incremented here, so rows 1..JED+2 map straight to indices 1..n and row 0
            ' is not copied.
            ReDim mainprog.xbj1(n + 1)
            ReDim mainprog.ybj1(n + 1)

            For kp = 1 To n
                mainprog.xbj1(kp) = mainprog.weiyiduan(kp, 0)

                ' Case 3 plots column 2 and case 4 plots column 1. These are the same columns
                ' their Qmax tracking used.
                If mainprog.JTST(mainprog.HZGK, 4) = 3 Then
                    mainprog.ybj1(kp) = mainprog.weiyiduan(kp, 2)
                End If

                If mainprog.JTST(mainprog.HZGK, 4) = 4 Then
                    mainprog.ybj1(kp) = mainprog.weiyiduan(kp, 1)
                End If
            Next kp

LOOPF:
            ' Slot 0 of ZNEILISTR is a label: " 1" when JTST(HZGK,3) is 1, otherwise " 2". It does
            ' not depend on which read path ran.
            If mainprog.JTST(mainprog.HZGK, 3) = 1 Then
                mainprog.ZNEILISTR(0) = " 1"
            Else
                mainprog.ZNEILISTR(0) = " 2"
            End If
            ' SJHZLXS starts as the number of collected types and drops by one for each merged
            ' pair.
            SJHZLXS = ii
            ' Each load type becomes one table row, except that sidewalk crowd immediately
            ' followed by vehicle load is merged into one row.
            For kp = 1 To ii
                ' KP2 starts at 0 on each call, so results for this case are stored from column 1
                ' of SJHZZ/SJHZZR in output-row order.
                KP2 = KP2 + 1
                '--------迭加设计荷载----参数
                If StrComp(mainprog.ZNEILISTR(kp), "步道人群荷载", 0) = 0 And StrComp(mainprog.ZNEILISTR(kp + 1), "汽车荷载", 0) = 0 Then
                    ' The merged value is the plain sum of the two enveloped values. For example,
                    ' 2.0 and 15.5 give 17.5, shown as "17.50" followed by the unit text from
                    ' JTPSTR2 for this case.
                    SJHZZ(mainprog.HZGK, KP2) = mainprog.ZNEILI(kp) + mainprog.ZNEILI(kp + 1)
                    SJHZZR(mainprog.HZGK, KP2) = "步道人群荷载+汽车荷载"
                    SJHZ.Rows.Add({"步道人群荷载+汽车荷载", RECSBW(mainprog.JTST(mainprog.HZGK, 1)),
                                    mainprog.HZGK, mainprog.JTST(mainprog.HZGK, 2), mainprog.JTST(mainprog.HZGK, 3),
                        Format(SJHZZ(mainprog.HZGK, KP2), "0.00") + mainprog.JTPSTR2(2, mainprog.JTST(mainprog.HZGK, 4))})
                    ' Advancing kp inside the For loop skips the vehicle slot, which was already
                    ' merged.
                    kp = kp + 1
                    SJHZLXS = SJHZLXS - 1
                Else
                    ' Any other type is copied unchanged into the next result column and its own
                    ' table row.
                    SJHZZ(mainprog.HZGK, KP2) = mainprog.ZNEILI(kp)
                    SJHZZR(mainprog.HZGK, KP2) = mainprog.ZNEILISTR(kp)
                    SJHZ.Rows.Add({mainprog.ZNEILISTR(kp), RECSBW(mainprog.JTST(mainprog.HZGK, 1)),
                                    mainprog.HZGK, mainprog.JTST(mainprog.HZGK, 2), mainprog.JTST(mainprog.HZGK, 3),
                        Format(SJHZZ(mainprog.HZGK, KP2), "0.00") + mainprog.JTPSTR2(2, mainprog.JTST(mainprog.HZGK, 4))})
                End If
            Next kp
            ' The output file is closed only after all parsing. Every other exit closes it itself,
            ' except the RunGQJS failure, where it was never opened.
            FileClose(j)
            ' This is the only point that returns True.
            Sjhzjs = True
            Exit Function
' Reached only from the input-write failure. It reports the error with the first 60 characters of
' the current file name and then falls through to LOOPH with the result still False.
LOOPI:
            FileClose(j)
            MsgBox("影响线计算数据有误，检查相关数据后重新计算！" & Mid(Trim(mainprog.filename), 1, 60), , "桥梁荷载试验分析系统——BLT")
        Catch ex As Exception
            ' Any runtime error, such as CDbl or CInt on a malformed field, stops processing and
            ' reports the case number. The result stays False.
            FileClose(j)
            mainprog.PROSTOP()
            MsgBox("第" & CStr(mainprog.HZGK) & "工况设计荷载值计算有误，检查相关数据后重新计算！", MsgBoxStyle.Exclamation, "桥梁荷载试验分析系统——BLT")
        End Try
' This is the common exit for all failure paths. The return value is whatever Sjhzjs holds at that
' point.
LOOPH:

    End Function


End Class
