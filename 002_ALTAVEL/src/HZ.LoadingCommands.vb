' Runs automatic vehicle placement for bridge test load cases, either for the current case
' (Button5) or for every case (Button9). For each case, SYhzjs writes an input file and calls
' RunGQJS. It then reads one influence line from the resulting TMP file into weiyiduan and copies
' the chosen column into the curve xbj1/ybj1. ZWPX samples that curve through the interpolation in
' YXXCZ to pick up to 20 separated peak positions, and then a QJJS routine is called. HZGK is the
' shared case index, so it must be set before SYhzjs runs; ClearQC empties that case's vehicle
' tables first.
Imports VB = Microsoft.VisualBasic
Imports System.Windows.Forms
Imports Microsoft.Office.Interop
Partial Public Class HZ

    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Positions picked by ZWPX, in slots 1 to 20; a slot left at 0 means no position was found.
    ''' </summary>
    Private ZWSX() As Single
    ''' <summary>
    ''' Its text is parsed into ZYK on each run; a nonzero value selects QJJS1 or QJJS3.
    ''' </summary>
    Public WithEvents TextBox3 As System.Windows.Forms.TextBox

    ''' <summary>
    ''' Returns True only when the run and the read both finish. An exception closes the file, stops
    ''' the progress display and leaves the result False. JTST(HZGK,4) picks the curve: 0, 1 and 2
    ''' take columns 3, 2 and 1 of the internal-force table; 3 and 4 take columns 2 and 1 of the
    ''' deflection table.
    ''' </summary>
    Private Function SYhzjs() As Boolean
        '荷载效率系数计算程序
        Dim N As Integer, totallinearray As Integer, ii As Integer
        Dim cha5 As Single
        Dim linearray As String
        Dim NN, I As Integer
        Dim filename As String
        Dim infolder As String
        Dim szName() As String

        Try
            SYhzjs = False
            J1 = JED + 2
            ' ReDim zeroes every row, so row 0 holds x = 0, and each read loop first tests that
            ' zero against the end coordinate YXXJZZD.
            ReDim weiyiduan(J1, 3)
            ReDim ZNEILI(6)
            ReDim ZNEILISTR(6)
            ReDim xbj1(J1 + 1)
            ReDim ybj1(J1 + 1)

            ReDim szName(3)
            filename = Mypic_Path & "\ElmeBex.bmp"
            ' The folder read from the Compatibility/WINHR_DATA entry is joined directly to each
            ' file name, so it has to end with a path separator.
            infolder = GetPrivateFileString("Compatibility", "WINHR_DATA", filename)

            szName(0) = infolder & "GQJSD.INP" '定义INP文件,局部坐标系单元受力计算
            szName(1) = infolder & "GQJSD.TMP"     '定义TMP文件
            szName(2) = infolder & "GQJSD.YXX"     '定义YXX文件
            szName(3) = infolder & "GQJSD.TXT"     '定义TXT文件
            totallinearray = FreeFile()
            FileOpen(totallinearray, szName(0), OpenMode.Output)
            If (WRITEDATAGQJS_GDA(totallinearray, 0)) = False Then
                FileClose(totallinearray)
                MsgBox("影响线计算数据有误，检查相关数据后重新计算！" & Mid(Trim(mainprog.filename), 1, 60), 0 + 0, "桥梁荷载试验分析系统——BLT")
                Exit Function
            End If
            FileClose(totallinearray)
            ' RunGQJS gets all four names only after the input file is complete; its TMP output is
            ' parsed below.
            If (RunGQJS(szName)) = False Then Exit Function
            '/* 读内力影响线 */
            totallinearray = FreeFile()
            FileOpen(totallinearray, szName(1), OpenMode.Input)
            Nmax = 0#
            Qmax = 0#
            Mmax = 0#
            ' Types 3 and 4 need the deflection table, so the internal-force search is skipped.
            If JTST(HZGK, 4) >= 3 Then GoTo ReadDeflectionLine
            Do While EOF(totallinearray) = 0
                linearray = LineInput(totallinearray)
                If InStr(linearray, "********* 内  力  影  响  线") > 0 Then   '－－－λ－－－ 1
                    linearray = LineInput(totallinearray)  '跳过一行横行信息
                    linearray = LineInput(totallinearray)  '跳过一行列数信息
                    ' The section number sits in characters 13 to 16 of the column-info line. Only
                    ' the section equal to JTST(HZGK,3) is read; the outer loop passes over the
                    ' others.
                    N = CInt(Mid(linearray, 13, 4))
                    If N = JTST(HZGK, 3) Then                        '－－－λ－－－ 2
                        linearray = LineInput(totallinearray)
                        NN = 0
                        ' Rows are read until x reaches YXXJZZD, with 0.005 of tolerance for
                        ' rounding. If YXXJZZD is 0.005 or less, row 0 already ends the loop and
                        ' nothing is read.
                        Do While (weiyiduan(NN, 0) < YXXJZZD - 0.005F) '读文件
                            NN = NN + 1
                            ii = IREAD(totallinearray)
                            weiyiduan(NN, 0) = RREAD(totallinearray)
                            weiyiduan(NN, 1) = RREAD(totallinearray)
                            weiyiduan(NN, 2) = RREAD(totallinearray)
                            weiyiduan(NN, 3) = RREAD(totallinearray)
                            cha5 = RREADLN(totallinearray)
                            ' A positive last value divides the three effects, so 2.4 with 1.2
                            ' becomes 2.0. A zero or negative value leaves the effects as read.
                            If cha5 > 0.0F Then
                                weiyiduan(NN, 1) = (weiyiduan(NN, 1) / cha5)
                                weiyiduan(NN, 2) = (weiyiduan(NN, 2) / cha5)
                                weiyiduan(NN, 3) = (weiyiduan(NN, 3) / cha5)  '产生相对影响线
                            End If
                            ' Nmax, Qmax and Mmax keep each column's largest absolute ordinate,
                            ' and NI, Qi and Mi keep its row. A later equal value does not move
                            ' the index.
                            If Math.Abs(weiyiduan(NN, 1)) > Nmax Then
                                Nmax = Math.Abs(weiyiduan(NN, 1))
                                NI = NN
                            End If
                            If Math.Abs(weiyiduan(NN, 2)) > Qmax Then
                                Qmax = Math.Abs(weiyiduan(NN, 2))
                                Qi = NN
                            End If
                            If Math.Abs(weiyiduan(NN, 3)) > Mmax Then
                                Mmax = Math.Abs(weiyiduan(NN, 3))
                                Mi = NN
                            End If
                        Loop
                        Node_yxx = NN
                        Exit Do
                    End If
                End If
            Loop '—— λ——1
            ' With JTST(HZGK,1) = 3, column 2 overwrites column 1 for rows 0 to NN, so type 2
            ' below ends up copying column 2.
            If JTST(HZGK, 1) = 3 Then
                For I = 0 To NN
                    weiyiduan(I, 1) = weiyiduan(I, 2)
                Next
            End If
            GoTo LinesRead
ReadDeflectionLine:
            Do While EOF(totallinearray) = 0
                linearray = LineInput(totallinearray)
                If InStr(linearray, "********* 挠  度  影  响  线") > 0 Then
                    linearray = LineInput(totallinearray)  '跳过一行横行信息
                    linearray = LineInput(totallinearray)  '跳过一行列数信息
                    NN = 0
                    Do While (weiyiduan(NN, 0) < YXXJZZD - 0.005F) '读文件
                        NN = NN + 1
                        ii = IREAD(totallinearray)
                        weiyiduan(NN, 0) = RREAD(totallinearray)
                        weiyiduan(NN, 1) = RREAD(totallinearray)
                        weiyiduan(NN, 2) = RREAD(totallinearray)
                        weiyiduan(NN, 3) = RREADLN(totallinearray)
                        ' Only the column that this type copies later feeds Qmax and Qi; Nmax and
                        ' Mmax stay 0 on this path.
                        If JTST(HZGK, 4) = 3 Then If Math.Abs(weiyiduan(NN, 2)) > Qmax Then Qmax = Math.Abs(weiyiduan(NN, 2)) : Qi = NN
                        If JTST(HZGK, 4) = 4 Then If Math.Abs(weiyiduan(NN, 1)) > Qmax Then Qmax = Math.Abs(weiyiduan(NN, 1)) : Qi = NN
                    Loop
                    Node_yxx = NN
                    Exit Do
                End If
            Loop
LinesRead:
            ' The force branch copies row NN-1 into slot NN. Slot 1 therefore gets row 0 (x = 0),
            ' and J1 grows by one to keep the last row. The deflection branch copies row NN into
            ' slot NN. Both fill slots 1 to J1, as YXXCZ expects.
            If JTST(HZGK, 4) < 3 Then
                J1 = J1 + 1
                ReDim xbj1(J1 + 1)
                ReDim ybj1(J1 + 1)
                For NN = 1 To J1
                    xbj1(NN) = weiyiduan(NN - 1, 0)  '复制影响数据
                    If JTST(HZGK, 4) = 0 Then ybj1(NN) = weiyiduan(NN - 1, 3) '复制影响数据
                    If JTST(HZGK, 4) = 1 Then ybj1(NN) = weiyiduan(NN - 1, 2) '复制影响数据
                    If JTST(HZGK, 4) = 2 Then ybj1(NN) = weiyiduan(NN - 1, 1) '复制影响数据
                Next
            Else
                ReDim xbj1(J1 + 1)
                ReDim ybj1(J1 + 1)
                For NN = 1 To J1
                    xbj1(NN) = weiyiduan(NN, 0)  '复制影响数据
                    If JTST(HZGK, 4) = 3 Then ybj1(NN) = weiyiduan(NN, 2) '复制影响数据
                    If JTST(HZGK, 4) = 4 Then ybj1(NN) = weiyiduan(NN, 1) '复制影响数据
                Next
            End If

            FileClose(totallinearray)
            SYhzjs = True
            Exit Function
        Catch ex As Exception
            FileClose(totallinearray)
            PROSTOP()
            Me.Cursor = Cursors.Default
            MsgBox("影响线计算分析有误，检查相关数据后重新计算！", 48, "桥梁荷载试验分析系统——BLT")
        End Try
    End Function

    ''' <summary>
    ''' Takes the first segment with X(i) &lt;= u &lt;= X(i+1) and returns Y(i) + (Y(i+1) - Y(i)) *
    ''' (u - X(i)) / (X(i+1) - X(i)). For X = 0, 10, Y = 0, 2 and u = 5, it returns 1. A segment
    ''' narrower than 1e-6 gives the mean of its two ordinates. A u outside every segment gives 0.
    ''' </summary>
    Private Function YXXCZ(ByRef n As Integer, ByRef u As Single, ByRef X() As Single, ByRef Y() As Single) As Single
        On Error Resume Next
        ' u 传入内插点横坐标
        '  x(n),y(n)  传入横，纵坐标
        Dim i As Integer
        YXXCZ = 0

        For i = 1 To n - 1
            If u >= X(i) And u <= X(i + 1) Then
                If Math.Abs(X(i + 1) - X(i)) > 0.000001 Then YXXCZ = Y(i) + (Y(i + 1) - Y(i)) * (u - X(i)) / (X(i + 1) - X(i)) Else YXXCZ = 0.5 * (Y(i) + Y(i + 1))
                Exit Function
            End If
        Next

    End Function


    ''' <summary>
    ''' Processes load cases 1 to HZGKZS in turn, then switches back to the case named in
    ''' jieduanhao. After the confirmation, any error, such as non-numeric text in Text8 or TextBox1
    ''' to TextBox3, jumps to caldd.
    ''' </summary>
    Private Sub Button9_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button9.Click
        On Error Resume Next
        Dim MC As Integer
        Dim SECONDS1, SECONDS2, esec As Integer
        Dim jiduan As Integer
        Dim zdyx_M, zdyx_N As Single
        ' When VNeiX is 1 or 2, QX must be 0 or 1; otherwise NoteStr is shown and nothing runs.
        If VNeiX = 2 Or VNeiX = 1 Then If QX <> 1 And QX <> 0 Then MsgBox(NoteStr, 0, "桥梁荷载试验分析系统——BLT") : Exit Sub
        If HZGKZS < 1 Then
            If MsgBox("未定义试验工况，是到转到工况定义界面修改？", MsgBoxStyle.YesNo, "桥梁荷载试验分析系统——BLT") = 6 Then
                MainForm.ShowGKDF()
            End If
            Exit Sub
        End If

        If MsgBox("是否进行全部工况的自动布车计算？", MsgBoxStyle.YesNo, "桥梁荷载试验分析系统——BLT") = MsgBoxResult.No Then Exit Sub
        On Error GoTo caldd
        Me.Cursor = Cursors.WaitCursor
        MC = CInt(Me.Text8.Text)
        If MC < 1 Then
            Me.Cursor = Cursors.Default
            MsgBox("请输入最大车列数！", 0, "桥梁荷载试验分析系统——BLT")
            Exit Sub
        End If

        If SJHZLXS < 1 Then
            Me.Cursor = Cursors.Default
            MsgBox("设计荷载效应值未计算，请先计算设计荷载效应值，否则无法进行车辆荷载自动布置计算！", 0, "桥梁荷载试验分析系统——BLT")
            Exit Sub
        End If

        If QCLXD Is Nothing Then
            MsgBox("未定义试验荷载，请检查！", 0, "桥梁荷载试验分析系统——BLT")
            Me.Cursor = Cursors.Default
            Exit Sub
        End If

        ' MC columns of the first vehicle type, plus 1 between neighbouring columns, plus 1 more,
        ' must fit within SXZBPM(JED,2) - SXZBPM(JED,4). For example, MC = 3 and QCLXD(1,1) = 2.5
        ' need 7.5 + 2 + 1 = 10.5.
        If MC * QCLXD(1, 1) + (MC - 1) * 1 + 1.0F > SXZBPM(JED, 2) - SXZBPM(JED, 4) Then '考虑0.3m后轮的横向问题200712
            Me.Cursor = Cursors.Default
            MsgBox("横向最大车列数布置超过桥宽不合理，请调整！", 0, "桥梁荷载试验分析系统——BLT")
            Exit Sub
        End If

        PROSTART(108)
        ' Seconds since midnight; esec is the difference at the end.
        SECONDS1 = Now.Hour * 3600 + Now.Minute * 60 + Now.Second
        If Not (Assistance.SJHHZ_YXX_CAL()) Then
            PROSTOP()
            Me.Cursor = Cursors.Default
            MsgBox("计算有误！", 0, "桥梁荷载试验分析系统——BLT")
            Exit Sub
        End If


        ' Both values are captured once and written back after every SYhzjs call, so each case
        ' gets the same text.
        zdyx_M = CSng(Me.TextBox1.Text) : zdyx_N = CSng(Me.TextBox2.Text)
        For jiduan = 1 To HZGKZS '循环分析求影响线的每一个加载阶段
            ' SYhzjs, ZWPX and ClearQC all index their data by HZGK, so it is set first.
            HZGK = jiduan

            ZYK = CSng(Me.TextBox3.Text)
            ' ClearQC also zeroes QCLS, so it has to run before the column count is stored.
            ClearQC(HZGK)
            QCLS(HZGK) = MC

            tiao = False
            If Not (SYhzjs()) Then PROSTOP() : Me.Cursor = Cursors.Default : Exit Sub
            Me.TextBox1.Text = zdyx_M : Me.TextBox2.Text = zdyx_N
            ' Only JTST(HZGK,1) = 0 with ZF not equal to 2 calls QJJS or QJJS1 without ZWPX. Every
            ' other case fills ZWSX first and then calls QJJS2 or QJJS3. A nonzero ZYK chooses
            ' QJJS1 or QJJS3.
            If JTST(HZGK, 1) = 0 Then
                If ZF(HZGK) = 2 Then
                    'cldjz
                    Call ZWPX()
                    If ZYK <> 0 Then Call QJJS3() Else QJJS2()
                Else
                    If ZYK <> 0 Then Call QJJS1() Else Call QJJS()
                End If

            Else
                'cldqxfx
                Call ZWPX()
                If ZYK <> 0 Then Call QJJS3() Else QJJS2()
            End If
            YXX_YN = False
        Next jiduan

        PROSTOP()
        Me.Cursor = Cursors.Default
        ' HZGK goes back to the displayed case, and the text boxes show that case's XLBZ and
        ' XLBZ1.
        HZGK = CInt(Me.jieduanhao.Text)


        TextBox1.Text = XLBZ(HZGK) : TextBox2.Text = XLBZ1(HZGK) : Assistance.kzjmshow = True
        PictureNewPM = True
        MainForm.ReDraw()
        HZXLXX()
        formChange()

        MainForm.Focus()
        SECONDS2 = Now.Hour * 3600 + Now.Minute * 60 + Now.Second
        esec = SECONDS2 - SECONDS1
        MsgBox("全部工况智能布车计算完毕！用时" & CStr(esec) & "秒。", 0 + 0, "桥梁荷载试验分析系统——BLT")
        MainForm.ToolStripStatusLabel.Text = "全部工况智能布车计算完毕！用时" & CStr(esec) & "秒。"
        Exit Sub
caldd:
        PROSTOP()
        Me.Cursor = Cursors.Default
        MsgBox("数据输入有误！", 0 + 0, "桥梁荷载试验分析系统——BLT")
        Exit Sub
    End Sub

    ''' <summary>
    ''' Uses the same checks and routine choice as Button9, but only for the current HZGK. Here the
    ''' vehicle table is cleared before the design-load calculation, and CLPX sorts the result at
    ''' the end.
    ''' </summary>
    Private Sub Button5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button5.Click
        Dim MC As Integer
        Dim SECONDS1, SECONDS2, esec As Integer

        If VNeiX = 2 Or VNeiX = 1 Then If QX <> 1 And QX <> 0 Then MsgBox(NoteStr, 0, "桥梁荷载试验分析系统——BLT") : Exit Sub

        If HZGKZS < 1 Then
            ' Either answer ends the handler; Yes also opens the case definition screen.
            If MsgBox("未定义试验工况，是到转到工况定义界面修改？", MsgBoxStyle.YesNo, "桥梁荷载试验分析系统——BLT") = 6 Then MainForm.ShowGKDF() : Exit Sub
            Exit Sub
        End If

        If MsgBox("是否进行当前工况" & HZGK & " 的自动布车计算？", MsgBoxStyle.YesNo, "桥梁荷载试验分析系统——BLT") = MsgBoxResult.No Then Exit Sub
        On Error GoTo caldd
        Me.Cursor = Cursors.WaitCursor
        MC = CInt(Me.Text8.Text)
        If MC < 1 Then
            Me.Cursor = Cursors.Default
            MsgBox("请输入最大车列数！", 0 + 0, "桥梁荷载试验分析系统——BLT")
            Exit Sub
        End If

        If SJHZLXS < 1 Then
            Me.Cursor = Cursors.Default
            MsgBox("设计荷载效应值未计算，请先计算设计荷载效应值，否则无法进行车辆荷载自动布置计算！", 0, "桥梁荷载试验分析系统——BLT")
            Exit Sub
        End If

        If QCLXD Is Nothing Then
            MsgBox("未定义试验荷载，请检查！", 0, "桥梁荷载试验分析系统——BLT")
            Me.Cursor = Cursors.Default : Exit Sub
        End If

        If MC * QCLXD(1, 1) + (MC - 1) * 1 + 1 > SXZBPM(JED, 2) - SXZBPM(JED, 4) Then '考虑0.3m后轮的横向问题200712
            Me.Cursor = Cursors.Default
            MsgBox("横向最大车列数布置超过桥宽不合理，请调整！", 0, "桥梁荷载试验分析系统——BLT")
            Exit Sub
        End If
        ZYK = CSng(Me.TextBox3.Text)
        ClearQC(HZGK)
        QCLS(HZGK) = MC
        PROSTART(108)
        SECONDS1 = Now.Hour * 3600 + Now.Minute * 60 + Now.Second
        If Not (SJHHZ_YXX_CAL()) Then
            PROSTOP()
            Me.Cursor = Cursors.Default
            MsgBox("计算有误！", 0 + 0, "桥梁荷载试验分析系统——BLT")
            Exit Sub
        End If
        tiao = False
        If Not (SYhzjs()) Then PROSTOP() : Me.Cursor = Cursors.Default : Exit Sub

        If JTST(HZGK, 1) = 0 Then ' ‘－－－λ－－－ 1
            If ZF(HZGK) = 2 Then      '－－－λ－－－ 2
                'cldjz
                Call ZWPX()             '－－－λ－－－ 3
                If ZYK <> 0 Then Call QJJS3() Else Call QJJS2()
            Else
                If ZYK <> 0 Then Call QJJS1() Else QJJS()
            End If
        Else
            'cldqxfx
            ZWPX()
            If ZYK <> 0 Then Call QJJS3() Else QJJS2()
        End If
        kzjmshow = True : YXX_YN = False : PictureNewPM = True
        MainForm.ReDraw() : HZXLXX() '建立移动荷载
        ' The sort runs after HZXLXX, so HZXLXX works on the order left by the QJJS routines.
        CLPX(HZGK) '工况3荷载顺序应该与义修相同
        formChange()
        PROSTOP()
        Me.Cursor = Cursors.Default
        MainForm.Focus()
        SECONDS2 = Now.Hour * 3600 + Now.Minute * 60 + Now.Second
        esec = SECONDS2 - SECONDS1
        MsgBox("当前工况" & CStr(HZGK) & "智能布车计算完毕！用时" & CStr(esec) & "秒。", 0 + 0, "桥梁荷载试验分析系统——BLT")
        MainForm.ToolStripStatusLabel.Text = "当前工况" & CStr(HZGK) & "智能布车计算完毕！用时" & CStr(esec) & "秒。"
        Exit Sub
caldd:
        PROSTOP()
        Me.Cursor = Cursors.Default
        MsgBox("数据输入有误！", 0 + 0, "桥梁荷载试验分析系统——BLT")

    End Sub

    ''' <summary>
    ''' Exchange sort of vehicles 1 to QCHZS(Gk) into ascending QCHZXXD(.,1,Gk). Columns 1 and 2 of
    ''' both arrays move together, while column 0 stays in place. Values 5, 2, 3 become 2, 5, 3 and
    ''' then 2, 3, 5.
    ''' </summary>
    Private Sub CLPX(ByVal Gk As Integer)
        Dim I, J As Integer, TP As Integer, TD As Single
        For I = 1 To QCHZS(Gk)
            For J = I + 1 To QCHZS(Gk)
                If QCHZXXD(I, 1, Gk) > QCHZXXD(J, 1, Gk) Then
                    TP = QCHZXXI(I, 1, Gk)
                    QCHZXXI(I, 1, Gk) = QCHZXXI(J, 1, Gk)
                    QCHZXXI(J, 1, Gk) = TP
                    TP = QCHZXXI(I, 2, Gk)
                    QCHZXXI(I, 2, Gk) = QCHZXXI(J, 2, Gk)
                    QCHZXXI(J, 2, Gk) = TP
                    TD = QCHZXXD(I, 1, Gk)
                    QCHZXXD(I, 1, Gk) = QCHZXXD(J, 1, Gk)
                    QCHZXXD(J, 1, Gk) = TD
                    TD = QCHZXXD(I, 2, Gk)
                    QCHZXXD(I, 2, Gk) = QCHZXXD(J, 2, Gk)
                    QCHZXXD(J, 2, Gk) = TD
                End If
            Next J
        Next I
    End Sub

    ''' <summary>
    ''' Needs SYhzjs to have set J1, xbj1 and ybj1 for the current HZGK, and ZWSX is rebuilt from
    ''' scratch on every call.
    ''' </summary>
    Private Sub ZWPX()
        Dim Max1, ZXZ As Single
        Dim C(20) As Single
        Dim kaishi As Boolean
        Dim i, J, X As Integer
        QCC = 0
        ' QCC is the largest sum of QCLXD columns 3, 5, 7 and 9 over all vehicle types, and it
        ' widens the exclusion zone below.
        For i = 1 To QCLXZS '考虑前后车距偏大，因此前后中心距离考虑为车辆几何长度之和
            If QCC < QCLXD(i, 3) + QCLXD(i, 5) + QCLXD(i, 7) + QCLXD(i, 9) Then QCC = QCLXD(i, 3) + QCLXD(i, 5) + QCLXD(i, 7) + QCLXD(i, 9)    'QCLXD(i, 4)没用：最大后轮轮距
        Next i
        ReDim ZWSX(20)


        ' Max1 starts at 0 and ends as the design effect of largest magnitude; its sign picks the
        ' search. If every effect is 0, the negative search runs.
        For i = 1 To SJHZLXS '设计车辆荷载效应值 最不利控制值
            If Math.Abs(SJHZZ(HZGK, i)) > Math.Abs(Max1) Then       '最不利
                Max1 = SJHZZ(HZGK, i)
            End If
        Next

        ' In pass X, each node SXZ(i,1) is a candidate if its interpolated ordinate is below 0,
        ' strictly above C(X-1), and outside every earlier zone. The lowest candidate wins. So
        ' C(1) is the most negative ordinate and C(2) the next one far enough away; CInt rounds
        ' the stored position.
        If Max1 <= 0 Then
            C(0) = -100000.0#
            For X = 1 To 20
                For i = 1 To JED
                    kaishi = False
                    ZXZ = YXXCZ(J1, SXZ(i, 1), xbj1, ybj1)
                    If ZXZ > C(X - 1) Then
                        If X > 1 Then
                            For J = 1 To X - 1
                                ' QCC = 10 and ZWSX(1) = 20 exclude nodes strictly between 5.01
                                ' and 34.99.
                                If SXZ(i, 1) > ZWSX(J) - QCC - 4.99 And SXZ(i, 1) < ZWSX(J) + QCC + 4.99 Then kaishi = True : Exit For
                            Next J
                        End If
                        ' C(X) starts at 0, so once a pass finds nothing, every later pass also
                        ' finds nothing and the rest of ZWSX stays 0.
                        If kaishi = False Then If ZXZ < C(X) Then C(X) = ZXZ : ZWSX(X) = CInt(SXZ(i, 1))
                    End If
                Next i

            Next
        Else
            ' The positive search mirrors the negative one: the highest ordinates above 0, in
            ' descending order, with a QCC + 3.99 zone.
            C(0) = 100000.0#
            For X = 1 To 20
                For i = 1 To JED
                    kaishi = False
                    ZXZ = YXXCZ(J1, SXZ(i, 1), xbj1, ybj1)
                    If ZXZ < C(X - 1) Then
                        If X > 1 Then
                            For J = 1 To X - 1
                                If SXZ(i, 1) > ZWSX(J) - QCC - 3.99 And SXZ(i, 1) < ZWSX(J) + QCC + 3.99 Then kaishi = True : Exit For
                            Next J
                        End If
                        If kaishi = False Then If ZXZ > C(X) Then C(X) = ZXZ : ZWSX(X) = CInt(SXZ(i, 1))
                    End If
                Next i
            Next
        End If

    End Sub


    ''' <summary>
    ''' Zeroes columns 0 to 2 of both vehicle arrays for each vehicle of case k, then zeroes
    ''' QCHZS(k) and QCLS(k). If QCHZS was never allocated, nothing changes; other errors are
    ''' skipped by On Error Resume Next.
    ''' </summary>
    Private Sub ClearQC(ByVal k As Integer)
        On Error Resume Next
        Dim I, J As Integer
        If QCHZS Is Nothing Then Return
        For I = 1 To QCHZS(k)
            J = 0
            Do
                QCHZXXI(I, J, k) = 0
                QCHZXXD(I, J, k) = 0
                J = J + 1
            Loop Until J > 2
        Next

        QCHZS(k) = 0
        QCLS(k) = 0
    End Sub
End Class
