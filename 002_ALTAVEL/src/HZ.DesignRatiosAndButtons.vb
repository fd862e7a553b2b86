' Checks a selected test load against the design loads for the current case HZGK. It sums the
' test-load effect along an influence line and compares it with design extremes: YZJS2 reads both
' the influence line and the extremes from the analysis output file, while YZJS uses arrays
' prepared by SYhzjs. Both set the shared flag tiao, and Button8_Click fills JTST for HZGK just
' long enough to run HZJS1 and repaint the main form. The other buttons forward to HotKey. The
' three grid click handlers record the selected row and trigger a redraw.
Option Strict Off
Option Explicit On

Partial Public Class HZ
    Inherits System.Windows.Forms.Form

#Region "成员变量"
#End Region
#Region "测试荷载作用下的工况计算"
    '计算试验荷载作用下的截面产生的效应值与设计值的比
    Private Sub YZJS2(ByVal ding As Integer, ByVal hzlxa1 As Integer)
        ' Reads the influence line of the current element and the extremes of the chosen design
        ' load type from the same file, then sums the test-load effect over that line. It sets
        ' tiao to whether the test-to-design ratio stays below 1.05.
        Dim cic, JBHZGK, zhuangtai1, NodeCur1, col0 As Integer
        Dim row0 As Integer, c0 As Single
        Dim jcarnm, ip, HZLX, JZ, SNode, ENode, FileNo, n1 As Integer
        Dim max0, min0, wnode As Integer, qc As Single, xdbcs As Integer
        Dim HZipt As Single, bb As Integer, x1 As Single
        Dim FileIn, FileT, FileW, FileOut As String
        On Error GoTo L1
        ' ReDim clears old contents; row SNode holds a position in column 0 and three effect
        ' values in columns 1 to 3.
        ReDim weiyiduan(J1, 3)
        ' The effect selector is zeroed here, and later it decides which column ybj1 takes.
        JTST(HZGK, 4) = 0
        Dim FileN As Integer
        FileN = FreeFile()
        Dim ini As String
        Dim FileOutp(3) As String
        FileIn = Mypic_Path & "\ElmeBex.bmp"
        ' The data folder comes from the Compatibility/WINHR_DATA entry of that file; only the
        ' .TMP output is opened below.
        ini = GetPrivateFileString("Compatibility", "WINHR_DATA", FileIn)
        FileOutp(0) = ini & "GQJSD1.INP"
        FileOutp(1) = ini & "GQJSD1.TMP"
        FileOutp(2) = ini & "GQJSD1.YXX"
        FileOutp(3) = ini & "GQJSD1.TXT"
        FileOpen(FileN, FileOutp(1), OpenMode.Input)
        ' Maxima start at zero; NI, Qi and Mi record the point that set each absolute maximum.
        Nmax = 0.0#
        Qmax = 0.0#
        Mmax = 0.0#
        While Not EOF(FileN)
            FileT = LineInput(FileN)
            ' After this header, the second following line holds the element number in columns 1
            ' to 10 and a count in columns 13 to 16.
            If InStr(FileT, "********* 内  力  影  响  线") > 0 Then
                FileT = LineInput(FileN)
                FileT = LineInput(FileN)
                NodeCur1 = CInt(Mid(FileT, 1, 10))
                If NodeCur1 = DQDANYUAN Then
                    n1 = CInt(Mid(FileT, 13, 4))
                    ' A section whose count is above 1 is skipped, and the search moves on to the
                    ' next header.
                    If n1 > 1 Then Continue While
                    FileT = LineInput(FileN)
                    SNode = 0
                    ' Points are read until the position reaches YXXJZZD within 0.005. Row 0 stays
                    ' the zero row from ReDim, so Node_yxx ends up as the number of points read.
                    While (weiyiduan(SNode, 0) < YXXJZZD - 0.005)
                        SNode = SNode + 1
                        wnode = IREAD(FileN)
                        weiyiduan(SNode, 0) = RREAD(FileN)
                        weiyiduan(SNode, 1) = RREAD(FileN)
                        weiyiduan(SNode, 2) = RREAD(FileN)
                        weiyiduan(SNode, 3) = RREAD(FileN)
                        qc = RREADLN(FileN)
                        ' Values are divided by a positive qc; for example, 120 with qc = 4
                        ' becomes 30. A qc of zero or less leaves the values as read.
                        If qc > 0 Then
                            weiyiduan(SNode, 1) = weiyiduan(SNode, 1) / qc
                            weiyiduan(SNode, 2) = weiyiduan(SNode, 2) / qc
                            weiyiduan(SNode, 3) = weiyiduan(SNode, 3) / qc
                        End If
                        If Math.Abs(weiyiduan(SNode, 1)) > Nmax Then Nmax = Math.Abs(weiyiduan(SNode, 1)) : NI = SNode
                        If Math.Abs(weiyiduan(SNode, 2)) > Qmax Then Qmax = Math.Abs(weiyiduan(SNode, 2)) : Qi = SNode
                        If Math.Abs(weiyiduan(SNode, 3)) > Mmax Then Mmax = Math.Abs(weiyiduan(SNode, 3)) : Mi = SNode
                    End While
                    Node_yxx = SNode
                    ' For element numbers above JE0, column 1 is overwritten with column 2 in
                    ' every row. Nmax and NI still hold the values found before this copy.
                    If NodeCur1 > JE0 Then
                        For NY = 0 To SNode
                            weiyiduan(NY, 1) = weiyiduan(NY, 2)
                        Next
                    End If
                    ' Only the first matching section is used, and the file stays positioned after
                    ' it so the design-value search continues from there.
                    Exit While
                End If
            End If
        End While
        ' xc(1) and xc(2) hold the largest and smallest design values; xc1 does the same for the
        ' vehicle part of the combined case. Both start at 0, so the maximum is never negative and
        ' the minimum never positive.
        Dim xc(2) As Single, xc1(2) As Single
        wnode = 0
        '************************计算最大正最大负
        While Not EOF(FileN)
            FileT = LineInput(FileN)
            ' The design load name for this case selects the block to look for, and JPQ(k) must be
            ' positive for that load to count.
            Select Case SJHZZR(HZGK, hzlxa1)
                Case "步道人群荷载"
                    '步道人群荷载
                    If Mid(FileT, 16, 6) = "步道人群荷载" And JPQ(5) > 0 Then
                        ' Two lines after the block title are skipped, then six lines alternate
                        ' between a value in columns 50 to 64 and one in columns 52 to 66. Each
                        ' value updates the extremes.
                        FileT = LineInput(FileN) : FileT = LineInput(FileN)
                        wnode = wnode + 1
                        For SNode = 1 To 3
                            FileT = LineInput(FileN)
                            c0 = CSng(Mid(FileT, 50, 15))
                            If xc(1) < c0 Then xc(1) = c0
                            If xc(2) > c0 Then xc(2) = c0

                            FileT = LineInput(FileN)
                            c0 = CSng(Mid(FileT, 52, 15))
                            If xc(1) < c0 Then xc(1) = c0
                            If xc(2) > c0 Then xc(2) = c0
                        Next SNode
                        ' Jumping to lj1 stops at the first matching block; if none is found,
                        ' reading goes to end of file and the extremes stay 0.
                        GoTo lj1
                    End If
                Case "汽车荷载"
                    '汽车荷载
                    If Mid(FileT, 16, 4) = "汽车荷载" And JPQ(1) > 0 Then
                        FileT = LineInput(FileN) : FileT = LineInput(FileN)
                        wnode = wnode + 1
                        For SNode = 1 To 3
                            FileT = LineInput(FileN)
                            c0 = CSng(Mid(FileT, 50, 15))
                            If xc(1) < c0 Then xc(1) = c0
                            If xc(2) > c0 Then xc(2) = c0

                            FileT = LineInput(FileN)
                            c0 = CSng(Mid(FileT, 52, 15))
                            If xc(1) < c0 Then xc(1) = c0
                            If xc(2) > c0 Then xc(2) = c0
                        Next SNode
                        GoTo lj1
                    End If
                Case "挂车荷载"
                    '挂车荷载
                    If Mid(FileT, 16, 4) = "挂车荷载" And JPQ(2) > 0 Then
                        FileT = LineInput(FileN) : FileT = LineInput(FileN)
                        wnode = wnode + 1
                        For SNode = 1 To 3
                            FileT = LineInput(FileN)
                            c0 = CSng(Mid(FileT, 50, 15))
                            If xc(1) < c0 Then xc(1) = c0
                            If xc(2) > c0 Then xc(2) = c0

                            FileT = LineInput(FileN)
                            c0 = CSng(Mid(FileT, 52, 15))
                            If xc(1) < c0 Then xc(1) = c0
                            If xc(2) > c0 Then xc(2) = c0
                        Next SNode
                        GoTo lj1
                    End If
                Case "特种车荷载"
                    '特种车荷载
                    If Mid(FileT, 16, 5) = "特种车荷载" And JPQ(3) > 0 Then
                        FileT = LineInput(FileN) : FileT = LineInput(FileN)
                        wnode = wnode + 1
                        For SNode = 1 To 3
                            FileT = LineInput(FileN)
                            c0 = CSng(Mid(FileT, 50, 15))
                            If xc(1) < c0 Then xc(1) = c0
                            If xc(2) > c0 Then xc(2) = c0

                            FileT = LineInput(FileN)
                            c0 = CSng(Mid(FileT, 52, 15))
                            If xc(1) < c0 Then xc(1) = c0
                            If xc(2) > c0 Then xc(2) = c0
                        Next SNode
                        GoTo lj1
                    End If
                Case "满布人群荷载"
                    '满布人群荷载
                    If Mid(FileT, 16, 6) = "满布人群荷载" And JPQ(4) > 0 Then
                        FileT = LineInput(FileN) : FileT = LineInput(FileN)
                        wnode = wnode + 1
                        For SNode = 1 To 3
                            FileT = LineInput(FileN)
                            c0 = CSng(Mid(FileT, 50, 15))
                            If xc(1) < c0 Then xc(1) = c0
                            If xc(2) > c0 Then xc(2) = c0

                            FileT = LineInput(FileN)
                            c0 = CSng(Mid(FileT, 52, 15))
                            If xc(1) < c0 Then xc(1) = c0
                            If xc(2) > c0 Then xc(2) = c0
                        Next SNode
                        GoTo lj1
                    End If
                Case "步道人群荷载+汽车荷载"
                    '步道人群荷载汽车荷载
                    If Mid(FileT, 16, 6) = "步道人群荷载" And JPQ(5) > 0 Then
                        FileT = LineInput(FileN) : FileT = LineInput(FileN)
                        wnode = wnode + 1
                        For SNode = 1 To 3
                            FileT = LineInput(FileN)
                            c0 = CSng(Mid(FileT, 50, 15))
                            If xc(1) < c0 Then xc(1) = c0
                            If xc(2) > c0 Then xc(2) = c0

                            FileT = LineInput(FileN)
                            c0 = CSng(Mid(FileT, 52, 15))
                            If xc(1) < c0 Then xc(1) = c0
                            If xc(2) > c0 Then xc(2) = c0
                        Next SNode
                    End If
                    If Mid(FileT, 16, 4) = "汽车荷载" And JPQ(1) > 0 Then
                        FileT = LineInput(FileN) : FileT = LineInput(FileN)
                        wnode = wnode + 1
                        For SNode = 1 To 3
                            FileT = LineInput(FileN)
                            c0 = CSng(Mid(FileT, 50, 15))
                            If xc1(1) < c0 Then xc1(1) = c0
                            If xc1(2) > c0 Then xc1(2) = c0

                            FileT = LineInput(FileN)
                            c0 = CSng(Mid(FileT, 52, 15))
                            If xc1(1) < c0 Then xc1(1) = c0
                            If xc1(2) > c0 Then xc1(2) = c0
                        Next SNode
                        GoTo lj1
                    End If
            End Select
        End While
lj1:
        ' For single load types xc1 is still 0, so this changes nothing; in the combined case a
        ' crowd maximum of 200 plus a vehicle maximum of 800 gives 1000.
        xc(1) = xc(1) + xc1(1)
        xc(2) = xc(2) + xc1(2)
        ' J1 counts rows 0 to Node_yxx, and the arrays are filled from index 1, so xbj1(1) is the
        ' zero row.
        J1 = Node_yxx + 1
        ReDim xbj1(J1 + 1), ybj1(J1 + 1)
        For i1 = 1 To J1
            xbj1(i1) = weiyiduan(i1 - 1, 0)
            ' The effect code picks the ordinate: 0 takes column 3, 1 takes column 2 and 2 takes
            ' column 1. Any other code leaves ybj1 at 0.
            If JTST(HZGK, 4) = 0 Then ybj1(i1) = weiyiduan(i1 - 1, 3)
            If JTST(HZGK, 4) = 1 Then ybj1(i1) = weiyiduan(i1 - 1, 2)
            If JTST(HZGK, 4) = 2 Then ybj1(i1) = weiyiduan(i1 - 1, 1)
        Next
        FileClose(FileN)
        ' From here on, errors are ignored: a failing statement is skipped and the sum goes on.
        On Error Resume Next
        c0 = 0.0#
        ' Each distributed load is sampled at unit steps from its start to its end position,
        ' adding ordinate × |column 3 − column 4| × negated column 0. For example, from 5 to 2 the
        ' step is −1 and x takes 5, 4, 3 and 2.
        For i1 = 1 To JBHZZS(ding)
            ' Equal start and end positions give step −1 and a single sample.
            If JBHZXXD(i1, 1, ding) < JBHZXXD(i1, 2, ding) Then bb = 1 Else bb = -1
            For x1 = JBHZXXD(i1, 1, ding) To JBHZXXD(i1, 2, ding) Step bb
                c0 = c0 + YXXCZ(J1, x1, xbj1, ybj1) * Math.Abs(JBHZXXD(i1, 3, ding) - JBHZXXD(i1, 4, ding)) * (-JBHZXXD(i1, 0, ding))
            Next
        Next
        For i1 = 1 To JZZLS(ding)
            '集中荷载
            If JZZLXXI(i1, ding) = 3 Then
                x1 = JZZLXXD(i1, 0, ding)
                c0 = c0 + YXXCZ(J1, x1, xbj1, ybj1) * (-JZZLXXD(i1, 3, ding))
            End If
        Next
        For i1 = 1 To QCHZS(ding)
            '车辆荷载的轴重
            x1 = QCHZXXD(i1, 1, ding)
            ' Axle 1 sits at the start position, and each later axle adds direction QCHZXXI(i1,2)
            ' × spacing QCLXD(type, 2·jj−1). With start 10, direction 1 and spacings 3 and 1.4,
            ' axles 2 and 3 land at 13 and 14.4. A zero-weight axle adds nothing but still shifts
            ' the position.
            For jj = 1 To 5
                If jj > 1 Then
                    x1 = x1 + QCHZXXI(i1, 2, ding) * QCLXD(QCHZXXI(i1, 1, ding), 2 * jj - 1)
                End If
                If Math.Abs(QCLXD(QCHZXXI(i1, 1, ding), 2 * jj)) > 0! Then
                    c0 = c0 + YXXCZ(J1, x1, xbj1, ybj1) * QCLXD(QCHZXXI(i1, 1, ding), 2 * jj)
                End If
            Next
        Next
        ' For effect code 3 the sum is scaled by 0.001.
        If JTST(HZGK, 4) = 3 Then c0 = 0.001 * c0
        ' The sum is divided by the design extreme of the same sign, so a negative sum over a
        ' negative minimum also gives a positive ratio.
        If c0 > 0 And xc(1) > 0 Then HZipt = c0 / xc(1)
        If c0 < 0 And xc(2) < 0 Then HZipt = c0 / xc(2)
        ' HZipt stays 0 when c0 is zero or the design extreme of its sign is 0, so such a case always passes. For example, c0
        ' = 950 against a maximum of 1000 gives 0.95, which is below the 1.05 limit.
        If HZipt < 1.05 Then
            tiao = True
        Else : tiao = False
        End If
        ' Exit Sub keeps the normal path from falling into L1.
        Exit Sub
L1:
        FileClose(FileN)
        MsgBox("输入数据有误！", , "桥梁试验荷载分析系统——BLT")
    End Sub
    ''' <summary>
    ''' Sums the test-load effect over xbj1, ybj1 and J1 as left by SYhzjs. It sets tiao to whether
    ''' the magnitude stays below 1.1 times each design value SJHZZ(HZGK, i).
    ''' </summary>
    Private Sub YZJS(ByVal ding As Integer)
        Dim cic, JBHZGK, node_sn, col0, node_jz As Integer
        Dim row0 As Integer
        Dim jcarnm, ip, HZLX, JZ, SNode, ENode, FileNo, n1 As Integer
        Dim max0, min0, wnode, qc As Integer, xc(2) As Single
        Dim HZ_xsl As Single, bb As Integer, x1 As Single
        Dim FileIn, FileT, FileW, FileOut As String
        Dim YJFNH As Single
        On Error GoTo L0
        ReDim weiyiduan(J1, 3)
        ' When SYhzjs returns False, nothing else runs and tiao keeps its earlier value.
        If Not SYhzjs() Then Exit Sub ''桥梁的试验荷载的计算 
        Dim c0 As Single
        c0 = 0.0#
        ' This is the same distributed, concentrated and axle summation as in YZJS2.
        For i1 = 1 To JBHZZS(ding)
            If JBHZXXD(i1, 1, ding) < JBHZXXD(i1, 2, ding) Then bb = 1 Else bb = -1
            For x1 = JBHZXXD(i1, 1, ding) To JBHZXXD(i1, 2, ding) Step bb
                c0 = c0 + YXXCZ(J1, x1, xbj1, ybj1) * Math.Abs(JBHZXXD(i1, 3, ding) - JBHZXXD(i1, 4, ding)) * (-JBHZXXD(i1, 0, ding))
            Next
        Next
        For i1 = 1 To JZZLS(ding)
            '集中荷载
            If JZZLXXI(i1, ding) = 3 Then
                x1 = JZZLXXD(i1, 0, ding)
                c0 = c0 + YXXCZ(J1, x1, xbj1, ybj1) * (-JZZLXXD(i1, 3, ding))
            End If
        Next
        For i1 = 1 To QCHZS(ding)
            '车辆荷载的轴重
            x1 = QCHZXXD(i1, 1, ding)
            For jj = 1 To 5
                If jj > 1 Then
                    x1 = x1 + QCHZXXI(i1, 2, ding) * QCLXD(QCHZXXI(i1, 1, ding), 2 * jj - 1)
                End If
                If Math.Abs(QCLXD(QCHZXXI(i1, 1, ding), 2 * jj)) > 0 Then
                    c0 = c0 + YXXCZ(J1, x1, xbj1, ybj1) * QCLXD(QCHZXXI(i1, 1, ding), 2 * jj)
                End If
            Next
        Next
        If JTST(HZGK, 4) = 3 Then c0 = 0.001 * c0
        ' Every design load type must pass; the first ratio of 1.1 or more sets tiao False and
        ' returns. For example, c0 = −1200 against 1000 gives 1.2 and fails. If SJHZLXS is below
        ' 1, tiao is left untouched.
        For i = 1 To SJHZLXS
            HZ_xsl = Math.Abs(c0 / SJHZZ(HZGK, i))
            If HZ_xsl < 1.1 Then
                tiao = True
            Else
                tiao = False
                Exit Sub
            End If
        Next
        Exit Sub
L0:
        MsgBox("输入数据有误！", , "桥梁试验荷载分析系统——BLT")
    End Sub
    ''' <summary>
    ''' Draws the section for the current case, choosing the element by JTST(HZGK,3). ADDFQMX is
    ''' added only when SectZH_YN is True. Errors in these calls are ignored, and the function
    ''' returns no value.
    ''' </summary>
    Private Function jieM()
        On Error Resume Next
        Dim xxx As Single, lllk As Integer
        ' Code 1 takes row1 from JEOR column 3 and draws element JTST(HZGK,2); any other code uses
        ' JEOR column 4 and draws DanYuanShow.
        If JTST(HZGK, 3) = 1 Then
            row1 = JEOR(JTST(HZGK, 2), 3)
            ElementWeb0((JTST(HZGK, 2))) : drawHDM(Nmax, row1, col1, Mi)
            If SectZH_YN = True Then
                lllk = col2
                xxx = Qmax
                lllk = row2
                ADDFQMX(DanYuanShow, 1)
            End If
        Else
            row1 = JEOR(JTST(HZGK, 2), 4)
            ElementWeb0(DanYuanShow) : drawHDM(Nmax, row1, col1, Mi)
            If SectZH_YN = True Then
                lllk = col2
                xxx = Qmax
                lllk = row2
                ADDFQMX(DanYuanShow, 1)
            End If
        End If
    End Function
#End Region
#Region "按钮事件"
    '“计算”
    Private Sub Button8_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button8.Click
        On Error GoTo lrj
        ' The user's choices go into JTST for HZGK only while HZJS1 runs and the pictures repaint;
        ' the saved values are put back on every exit after this point.
        Dim savedJtst1, savedJtst2, savedJtst3, savedJtst4, savedZF As Integer
        Dim bc As Boolean
        ReDim SJJSZ(4, 2)
        savedJtst1 = JTST(HZGK, 1) : savedJtst2 = JTST(HZGK, 2) : savedJtst3 = JTST(HZGK, 3)
        ' bc marks that the saved values exist, so the error handler restores them only after this
        ' line.
        savedJtst4 = JTST(HZGK, 4) : savedZF = ZF(HZGK) : bc = True
        ' An empty Text7 keeps the previous element number.
        If Text7.Text <> "" Then JTST1(HZGK, 2) = CInt(Text7.Text)
        ' Kind codes are 0 (checked against JED), 1 (FJED), 2 for cables (JSCB) and 3 for bracing
        ' (JLB). A later match overrides an earlier one, and an out-of-range number exits before
        ' JTST is changed.
        If Command5.SelectedIndex = 0 Then
            If JTST1(HZGK, 2) > JED Then MsgBox("桥面系单元超过范围！", , "桥梁荷载试验分析系统——BLT") : Exit Sub
            JTST1(HZGK, 1) = 0
        End If
        If Command5.SelectedIndex = 1 Then
            If JTST1(HZGK, 2) > FJED Then MsgBox("非桥面系单元超过范围！", , "桥梁荷载试验分析系统——BLT") : Exit Sub
            JTST1(HZGK, 1) = 1
        End If
        '拉索单元选定
        If InStr(Command5.Text, "拉索") > 0 Then
            If JTST1(HZGK, 2) > JSCB Then MsgBox("拉索单元超过范围！", , "桥梁荷载试验分析系统——BLT") : Exit Sub
            JTST1(HZGK, 1) = 2
        End If
        '支撑单元选定
        If InStr(Command5.Text, "支撑杆件") > 0 Then
            If JTST1(HZGK, 2) > JLB Then MsgBox("支撑单元超过范围！", , "桥梁荷载试验分析系统——BLT") : Exit Sub
            JTST1(HZGK, 1) = 3
        End If

        ' Any "1" in the text selects 1; anything else selects 2.
        If InStr(Command6.Text, "1") > 0 Then JTST1(HZGK, 3) = 1 Else JTST1(HZGK, 3) = 2

        ' Effect codes are 0 for moments (ZF 1 positive, 2 negative), 1 for shear, 2 for axial
        ' force or reaction, 3 for deflection and 4 for horizontal displacement. With no keyword
        ' match, the previous code stays.
        If InStr(Command7.Text, "正弯矩") > 0 Then JTST1(HZGK, 4) = 0 : ZF(HZGK) = 1
        If InStr(Command7.Text, "负弯矩") > 0 Then JTST1(HZGK, 4) = 0 : ZF(HZGK) = 2
        If InStr(Command7.Text, "剪力") > 0 Then JTST1(HZGK, 4) = 1
        If InStr(Command7.Text, "轴力") > 0 Or InStr(Command7.Text, "支反力") > 0 Then JTST1(HZGK, 4) = 2
        If InStr(Command7.Text, "挠度") > 0 Then JTST1(HZGK, 4) = 3
        If InStr(Command7.Text, "水平位移") > 0 Then JTST1(HZGK, 4) = 4
        ' Only after every range check passes are the choices copied into JTST.
        For i = 1 To 4
            JTST(HZGK, i) = JTST1(HZGK, i)
        Next
        If Enterexit(False) Then
            Me.Cursor = Cursors.WaitCursor
            '测试荷载效应组合
            If HZJS1() = False Then
                Me.Cursor = Cursors.Default
                JTST(HZGK, 1) = savedJtst1 : JTST(HZGK, 2) = savedJtst2 : JTST(HZGK, 3) = savedJtst3
                JTST(HZGK, 4) = savedJtst4 : ZF(HZGK) = savedZF
                Exit Sub
            End If

            YXX_YN = True

            ' Refresh repaints immediately, so both pictures are drawn while JTST still holds the
            ' new choices.
            MainForm.PicturePM.Refresh()
            MainForm.Picture1.Refresh()

        End If
        Me.Cursor = Cursors.Default

        ' The saved values are restored whether or not Enterexit allowed the calculation.
        JTST(HZGK, 1) = savedJtst1 : JTST(HZGK, 2) = savedJtst2 : JTST(HZGK, 3) = savedJtst3
        JTST(HZGK, 4) = savedJtst4 : ZF(HZGK) = savedZF
        Exit Sub
lrj:
        ' The restore happens only if the failure came after the values were saved.
        If bc Then JTST(HZGK, 1) = savedJtst1 : JTST(HZGK, 2) = savedJtst2 : JTST(HZGK, 3) = savedJtst3 : JTST(HZGK, 4) = savedJtst4 : ZF(HZGK) = savedZF
        MsgBox("输入数据有误！", , "桥梁试验荷载分析系统——BLT")
        Exit Sub
    End Sub
    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        ' The click handlers for Button3, Button1 and Button4 pass the character codes of C, F and
        ' E to HotKey; Button2 passes Keys.F1.
        HotKey(Asc("C"))
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        HotKey(Asc("F"))
    End Sub

    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        HotKey(Asc("E"))
    End Sub
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        '帮助
        HotKey(Keys.F1)
    End Sub

    ''' <summary>
    ''' The selected row's 1-based number goes into QCShow; for example, row index 0 gives 1.
    ''' Clicking the row already shown does nothing.
    ''' </summary>
    Private Sub QCHZXX_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles QCHZXX.CellClick
        ww = 302
        If QCShow <> e.RowIndex + 1 Then
            QCShow = e.RowIndex + 1
            Currentrowindex = e.RowIndex
            ' Clearing YXX_YN undoes the flag Button8 sets after a successful calculation, and
            ' both picture flags are set before the repaint.
            PictureNewPM = True : PictureNew = True : YXX_YN = False
            MainForm.PicturePM.Refresh() : MainForm.Picture1.Refresh()
        End If
    End Sub

    ''' <summary>
    ''' The concentrated-load grid stores its 1-based row in JZLShow and redraws through
    ''' MainForm.ReDraw, leaving the picture flags alone.
    ''' </summary>
    Private Sub JZZLXX_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles JZZLXX.CellClick
        ww = 301
        If JZLShow <> e.RowIndex + 1 Then
            JZLShow = e.RowIndex + 1
            Currentrowindex = e.RowIndex
            MainForm.ReDraw()
        End If

    End Sub

    ''' <summary>
    ''' The distributed-load grid does the same with JBshow.
    ''' </summary>
    Private Sub JBHZXX_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles JBHZXX.CellClick
        ww = 305
        If JBshow <> e.RowIndex + 1 Then
            JBshow = e.RowIndex + 1
            Currentrowindex = e.RowIndex
            MainForm.ReDraw()
        End If

    End Sub
#End Region
End Class
