' Validates and stores the design-load input of the SJHezai form, and dispatches its hot keys.
' Enterexit is the central step: it reads the grids and boxes, checks them, and writes the results
' into shared Mainprog fields. The Enter key, the OK button and several hot keys all run through
' it. Text3_KeyDown resizes the distribution-factor grid that Enterexit later requires to match
' Text3. The J key computes frequencies and impact coefficients and can then hand off to
' ShowModelZX, which replays mode shapes through DongLi_JDweiyi and MainForm.ReDraw.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports System.Data.OleDb
Imports System.IO
Imports System.Windows.Forms
Imports ALTAVEL.READWRITE
Imports ALTAVEL.Common
Partial Public Class SJHezai
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Returns True only after every check passes and all stores finish. Fields are written as
    ''' checks proceed, so a failure partway through still leaves the earlier Mainprog fields
    ''' changed. For example, ZZAQXS is stored before its range check. The check flag turns on the
    ''' row-count test and the nonzero-load test.
    ''' </summary>
    Private Function Enterexit(ByVal check As Boolean) As Boolean
        Dim i, j, n As Integer, K() As Integer, Kk(,) As Integer, q() As Integer, p() As Integer


        ' If either coordinate box still contains "Text", the function returns False without
        ' showing any message.
        If InStr(Text7.Text, "Text") > 0 Or InStr(Text8.Text, "Text") > 0 Then
            Exit Function
        End If

        ReDim K(Mainprog.JSZS)



        ' From here on, any conversion or index error jumps to L0 and the result stays False.
        On Error GoTo L0
        ' The rows are read once before SETA1 changes, so a typing slip leaves the design load as
        ' it was.
        For i = 1 To Mainprog.JVET
            For j = 1 To 6 : GetFloat(HXFBXS, i, j) : Next j
        Next i
        ReDim Mainprog.SETA1(Mainprog.JVET, 6)
        For i = 1 To Mainprog.JVET
            For j = 1 To 6
                Mainprog.SETA1(i, j) = GetFloat(HXFBXS, i, j)
            Next j
        Next i

        ' Maps the combo index to the JPQ(1) code, for example index 13 to 40. Any index outside
        ' 0-15, such as -1 when nothing is selected, leaves JPQ(1) unchanged.
        n = ComboBoxCDHZ.SelectedIndex
        If n = 15 Then Mainprog.JPQ(1) = 0
        If (n = 0) Then Mainprog.JPQ(1) = 11
        If (n = 1) Then Mainprog.JPQ(1) = 10
        If (n = 2) Then Mainprog.JPQ(1) = 25
        If (n = 3) Then Mainprog.JPQ(1) = 20
        If (n = 4) Then Mainprog.JPQ(1) = 15
        If (n = 5) Then Mainprog.JPQ(1) = 101
        If (n = 6) Then Mainprog.JPQ(1) = 102
        If (n = 7) Then Mainprog.JPQ(1) = 103
        If (n = 8) Then Mainprog.JPQ(1) = 104
        If (n = 9) Then Mainprog.JPQ(1) = 201
        If (n = 10) Then Mainprog.JPQ(1) = 202
        If (n = 11) Then Mainprog.JPQ(1) = 203
        If (n = 12) Then Mainprog.JPQ(1) = 204
        If (n = 13) Then Mainprog.JPQ(1) = 40
        If (n = 14) Then Mainprog.JPQ(1) = 30

        ' Maps the index to JPQ(2) the same way, for 0-7 only. Index 7 gives 0, which the test
        ' near the end rejects when JPQ(1) is also 0.
        n = ComboBoxCLHZ.SelectedIndex
        If n = 7 Then Mainprog.JPQ(2) = 0
        If n = 6 Then Mainprog.JPQ(2) = 400
        If (n = 0) Then Mainprog.JPQ(2) = 120
        If (n = 1) Then Mainprog.JPQ(2) = 100
        If (n = 2) Then Mainprog.JPQ(2) = 80
        If (n = 3) Then Mainprog.JPQ(2) = 55
        If (n = 4) Then Mainprog.JPQ(2) = 200
        If (n = 5) Then Mainprog.JPQ(2) = 300


        ' Option Strict is off, so these boxes convert implicitly; non-numeric text raises an
        ' error and goes to L0.
        Mainprog.JPQ(3) = TextTZ.Text
        Mainprog.JPQ(4) = TextMR.Text
        Mainprog.JPQ(5) = TextBR.Text


        ' Resizes the grid to JPQ(3) rows first, then reads columns 1 and 2 of each row into
        ' SPXS(1,i) and SPXS(2,i).
        If (((Mainprog.JPQ(3)) > 0 And (TeZai.Visible = True))) Then
            With TeZai
                TeZai.RowCount = (Mainprog.JPQ(3))
                ReDim Mainprog.SPXS(2, Mainprog.JPQ(3))
                For i = 1 To (Mainprog.JPQ(3))
                    Mainprog.SPXS(1, i) = GetFloat(TeZai, i, 1)
                    Mainprog.SPXS(2, i) = GetFloat(TeZai, i, 2)
                Next i
            End With
        End If

        ' Code 30 shows the extra grid and writes SDPQ(1..13) into row 1, columns 0-12. The block
        ' near the end reads those cells back.
        If (Mainprog.JPQ(1) = 30) Then
            Label9.Visible = True
            RYCHELIE.Visible = True
            qc10.Visible = True
            qcc20.Visible = True
            EN.Visible = True
            AASHTO.Visible = True
            For i = 1 To 13
                SetText(RYCHELIE, 1, i - 1, CStr(Mainprog.SDPQ(i)))
            Next i
        Else
            Label9.Visible = False
            RYCHELIE.Visible = False
            qc10.Visible = False
            qcc20.Visible = False
            EN.Visible = False
            AASHTO.Visible = False
        End If



        Mainprog.ZZAQXS = CDbl(ZiZhongXS.Text)
        If (Mainprog.ZZAQXS < 0.9 Or Mainprog.ZZAQXS > 1.4) Then
            Call MsgBox("自重系数=" & Format(Mainprog.ZZAQXS, "0.00") + "，数值异常，应为0.9-1.4请查使用阶段信息框！", MsgBoxStyle.OkOnly)
            Exit Function
        End If
        Mainprog.CJSKJ = CDbl(TextKJ.Text)
        ' This only ever shows the grid; a count of 0 never hides it here.
        If (CInt(TextTZ.Text) > 0) Then

            TeZai.Visible = True
            Label10.Visible = True
        End If

        ' A zero CHJXSH cannot be combined with code 10 or with any code above 100.
        If (Mainprog.CHJXSH = 0.0! And (Mainprog.JPQ(1) = 10 Or Mainprog.JPQ(1) > 100)) Then
            Call MsgBox("数据有误，公路I级和城市桥梁汽车荷载不能按按影响线长度计算冲击系数，请在使用阶段信息中修改冲击系数 !", MsgBoxStyle.OkOnly, "桥梁荷载试验分析系统——BLT")
            Exit Function
        End If

        '2019-02-06 更新
        If (Mainprog.CHJXSH > 1) Then
            '输入冲击系数进行判断
            If (CDbl(TextCJ1.Text) > 10.0 Or CDbl(TextCJ1.Text) < 0.0) Then
                Call MsgBox("输入数据有误,冲击系数1应大于 0.0 并小于 10.0 !", MsgBoxStyle.OkOnly, "桥梁荷载试验分析系统——BLT")
                Exit Function
            End If
            '输入冲击系数2进行判断
            If (CDbl(TextCJ2.Text) > 10.0 Or CDbl(TextCJ2.Text) < 0.0) Then
                Call MsgBox("输入数据有误,冲击系数2应大于 0.0 并小于 10.0 !", MsgBoxStyle.OkOnly, "桥梁荷载试验分析系统——BLT")
                Exit Function
            End If
            ' Stores (1 + coefficient) × 1000; for example, 0.25 in TextCJ1 gives 1250. The result
            ' is at least 1000, so the block after the row-count check runs as well and recomputes
            ' the same values from the same boxes.
            Mainprog.CHJXSH = (1.0 + CDbl(TextCJ1.Text)) * 1000.0
            Mainprog.CHJXSH2 = (1 + CDbl(TextCJ2.Text)) * 1000.0
        End If

        If (check = True) Then
            ' The count must be at least 1 and equal to the grid's row count. Text3_KeyDown sets
            ' that row count when Enter is pressed in Text3.
            If ((CInt(Text3.Text) <> HXFBXS.RowCount)) Or CInt(Text3.Text) < 1 Then
                Call MsgBox("荷载系数变化点数尚未确定。", MsgBoxStyle.Exclamation, "桥梁荷载试验分析系统——BLT")
                Text3.Focus()
                Exit Function
            End If
        End If

        If (Mainprog.CHJXSH > 1.0) Then
            '输入冲击系数进行判断
            If (CDbl(TextCJ1.Text) > 10.0 Or CDbl(TextCJ1.Text) < 0.0) Then
                Call MsgBox("输入数据有误,冲击系数1应大于 0.0 并小于 10.0 !", MsgBoxStyle.OkOnly, "桥梁荷载试验分析系统——BLT")
                Exit Function
            End If
            '输入冲击系数2进行判断
            If (CDbl(TextCJ2.Text) > 10.0 Or CDbl(TextCJ2.Text) < 0.0) Then
                Call MsgBox("输入数据有误,冲击系数2应大于 0.0 并小于 10.0 !", MsgBoxStyle.OkOnly, "桥梁荷载试验分析系统——BLT")
                Exit Function
            End If
            Mainprog.CHJXSH = (1.0 + CDbl(TextCJ1.Text)) * 1000.0
            Mainprog.CHJXSH2 = (1 + CDbl(TextCJ2.Text)) * 1000.0
        End If

        ' A start equal to the end is accepted; only a start greater than the end is rejected.
        If (CDbl(Text7.Text) > CDbl(Text8.Text)) Then
            Call MsgBox("影响线加载起点坐标应小于影响线加载终点坐标 ！", MsgBoxStyle.Exclamation, "桥梁荷载试验分析系统——BLT")
            Text7.Focus()
            Exit Function
        End If

        ' Clamps both coordinates into the range from SXZ(1,1) to SXZ(JED,5) and writes the
        ' clamped value back into the box before storing it.
        If (CDbl(Text7.Text) < Mainprog.SXZ(1, 1)) Then Text7.Text = CStr(Mainprog.SXZ(1, 1))
        If (CDbl(Text8.Text) > Mainprog.SXZ(Mainprog.JED, 5)) Then Text8.Text = CStr(Mainprog.SXZ(Mainprog.JED, 5))

        Mainprog.YXXJZQD = (CDbl(Text7.Text))
        Mainprog.YXXJZZD = (CDbl(Text8.Text))

        For j = 1 To Mainprog.JSZS
            K(j) = Mainprog.JNR(j)
        Next j

        ReDim Kk(Mainprog.JFBS, 2)
        For i = 1 To Mainprog.JFBS
            For j = 1 To 2
                Kk(i, j) = Kk(i, j)
            Next j
        Next i

        ReDim q(Mainprog.JQPZS)
        For i = 1 To Mainprog.JQPZS
            q(i) = Mainprog.JQPS(i)
        Next i

        ReDim p(Mainprog.JYDS)
        For i = 1 To Mainprog.JYDS
            p(i) = Mainprog.JNT(i)
        Next i

        ' Rejects the input only when checking is on and both load codes are 0.
        If (check) And (Mainprog.JPQ(1) = 0 And Mainprog.JPQ(2) = 0) Then
            Call MsgBox("设计活载输入有误，请核对数据！", MsgBoxStyle.OkOnly, "桥梁荷载试验分析系统——BLT")
            Exit Function
        End If

        ' Columns 1-5 are rewritten and column 6 goes to SXET1. SETA1(i,6) keeps the value from
        ' the first read.
        For i = 1 To Mainprog.JVET
            For j = 1 To 5
                Mainprog.SETA1(i, j) = GetFloat(HXFBXS, i, j)
            Next j
            Mainprog.SXET1(i) = GetFloat(HXFBXS, i, (6))
        Next i


        ' An empty cell counts as 0; other non-numeric text goes to L0.
        If (Mainprog.JPQ(1) = 30 And RYCHELIE.Visible = True) Then
            ReDim Mainprog.SDPQ(13)
            For i = 1 To 13
                If GetText(RYCHELIE, 1, i - 1) = "" Then
                    Mainprog.SDPQ(i) = 0
                Else
                    Mainprog.SDPQ(i) = GetFloat(RYCHELIE, 1, i - 1)
                End If
            Next i
        End If
        If (Mainprog.JPQ(3) > 0 And TeZai.Visible = True) Then
            With TeZai
                TeZai.RowCount = (Mainprog.JPQ(3))
                ReDim Mainprog.SPXS(2, Mainprog.JPQ(3))
                For i = 1 To (Mainprog.JPQ(3))
                    Mainprog.SPXS(1, i) = GetFloat(TeZai, i, 1)
                    Mainprog.SPXS(2, i) = GetFloat(TeZai, i, 2)
                Next i
            End With
        End If


        ' Only a full pass clears the change flag; HotKey relies on the True result before it
        ' redraws.
        is_Change_Data = False
        Enterexit = True
        Exit Function

L0:
        Call MsgBox("输入数据有误 !", MsgBoxStyle.OkOnly, "桥梁荷载试验分析系统——BLT")
        Exit Function


    End Function
    Private Sub jieduanhao_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
    End Sub
    Private Sub jieduanhaoChange()
    End Sub

    ''' <summary>
    ''' Sends the button through HotKey with the E code, so clicking and pressing E save by the same
    ''' path.
    ''' </summary>
    Private Sub OkClick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
        Dim Key As Integer
        ' 回车处理
        Key = System.Windows.Forms.Keys.E : HotKey(Key)
    End Sub

    ''' <summary>
    ''' Any key marks the data as changed. Enter tries a save, which clears the flag on success, and
    ''' the final flag is then copied to MainForm. Errors are ignored.
    ''' </summary>
    Private Sub Text1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)
        On Error Resume Next
        is_Change_Data = True
        If e.KeyCode = Keys.Return Then
            Call Enterexit(True)
        End If
        MainForm.is_Change_Data = is_Change_Data

    End Sub


    ''' <summary>
    ''' On Enter, resizes the grid and the SETA1/SXET1 arrays to the count typed in Text3 and keeps
    ''' the rows that already exist.
    ''' </summary>
    Private Sub Text3_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Text3.KeyDown
        On Error Resume Next
        Dim i, j As Integer

        is_Change_Data = True
        MainForm.is_Change_Data = is_Change_Data

        ' These copies are sized by JVET on entry, so they hold exactly the old rows.
        Dim tempTemp(mainprog.JVET, 5) As Single
        Dim tempTempTemp(mainprog.JVET) As Single


        If e.KeyCode = Keys.Return Then
            ' Counts from 0 to 99 are accepted.
            If CInt(Text3.Text) < 0 Or CInt(Text3.Text) >= 100 Then
                Call MsgBox("活载横向分布系数变化点数 " & CStr(CInt(Text3.Text)) & " 不得超出系统容许值范围 0 ～ " & CStr(100) & "，请调整 ！", MsgBoxStyle.OkOnly, "桥梁荷载试验分析系统——BLT")
                Exit Sub
            End If

            For i = 1 To mainprog.JVET
                For j = 1 To 5
                    mainprog.SETA1(i, j) = GetFloat(HXFBXS, i, j)
                Next
                mainprog.SXET1(i) = GetFloat(HXFBXS, i, 6)
            Next


            For i = 1 To mainprog.JVET
                For j = 1 To 5
                    tempTemp(i, j) = mainprog.SETA1(i, j)
                Next
                tempTempTemp(i) = mainprog.SXET1(i)
            Next


            ' Growing, for example from 3 to 5 rows: rows 1-3 are restored, and rows 4 and 5 copy
            ' row 3 in the grid only. Their array entries stay 0 until Enterexit reads the grid
            ' again.
            If mainprog.JVET < CInt(Text3.Text) Then
                ReDim mainprog.SETA1(CInt(Text3.Text), 5)
                ReDim mainprog.SXET1(CInt(Text3.Text))
                HXFBXS.RowCount = CInt(Text3.Text)
                For i = 1 To mainprog.JVET

                    For j = 1 To 5
                        mainprog.SETA1(i, j) = tempTemp(i, j)
                    Next
                    mainprog.SXET1(i) = tempTempTemp(i)
                Next

                For i = 1 To mainprog.JVET
                    ' Only this branch renumbers column 0.
                    SetText(HXFBXS, i, 0, CStr(i))
                    For j = 1 To 5
                        SetText(HXFBXS, i, j, CStr(mainprog.SETA1(i, j)))
                    Next
                    SetText(HXFBXS, i, 6, CStr(mainprog.SXET1(i)))
                Next
                For i = mainprog.JVET + 1 To CInt(Text3.Text)
                    SetText(HXFBXS, i, 0, CStr(i))
                    For j = 1 To 5
                        SetText(HXFBXS, i, j, CStr(mainprog.SETA1(mainprog.JVET, j)))
                    Next
                    SetText(HXFBXS, i, 6, CStr(mainprog.SXET1(mainprog.JVET)))
                Next

            End If

            ' Shrinking keeps the arrays at the old size and cuts only the grid's row count. The
            ' rows past the new count stay in the arrays.
            If mainprog.JVET > CInt(Text3.Text) Then
                ReDim mainprog.SETA1(mainprog.JVET, 5)
                ReDim mainprog.SXET1(mainprog.JVET)
                HXFBXS.RowCount = CInt(Text3.Text)
                For i = 1 To CInt(Text3.Text)
                    For j = 1 To 5
                        mainprog.SETA1(i, j) = tempTemp(i, j)
                    Next
                    mainprog.SXET1(i) = tempTempTemp(i)
                Next

                For i = 1 To CInt(Text3.Text)
                    For j = 1 To 5
                        SetText(HXFBXS, i, j, CStr(mainprog.SETA1(i, j)))
                    Next
                    SetText(HXFBXS, i, 6, CStr(mainprog.SXET1(i)))
                Next
            End If


            ' JVET takes the new count even when it equals the old one. A count of 0 is stored,
            ' but Enterexit with checking later rejects it.
            mainprog.JVET = CInt(Text3.Text)
        End If
    End Sub

    ''' <summary>
    ''' Dispatches one key code to its action. On Error Resume Next makes any failing statement fall
    ''' through to the next one.
    ''' </summary>
    Private Sub HotKey(ByRef KeyCode As Integer)
        On Error Resume Next
        Dim T As String
        Dim i, Hz As Integer
        Dim CJXS1, CJXS2, f1, f2 As Single

        If (KeyCode = System.Windows.Forms.Keys.E) Then
            If (Enterexit(True) = True) Then
                is_Change_Data = False
                MainForm.ReDraw()
                Call MsgBox("当前页面数据已经保存 !", MsgBoxStyle.OkOnly, "桥梁荷载试验分析系统——BLT")
            End If
        End If



        If (KeyCode = Keys.F1) Then   '帮助
            ' Opens BLT.chm from the executable's folder at the keyword-index entry for this page.
            T = Path.GetDirectoryName(Application.ExecutablePath) & "\BLT.chm"

            Help.ShowHelp(CmdHELP, T, HelpNavigator.KeywordIndex, "定义设计荷载")
        End If

        ' Key code 60 exports through yxx_dxf.
        If (KeyCode = 60) Then
            Call yxx_dxf()
        End If
        If (KeyCode = Keys.C) Then Call CJXSJS()
        If (KeyCode = System.Windows.Forms.Keys.H) Then
            ' With no test cases defined, the user can jump to case definition; either way the
            ' handler stops here.
            If mainprog.HZGKZS < 1 Then
                If MsgBox("未定义试验工况，是到转到工况定义界面修改？", MsgBoxStyle.YesNo, "桥梁荷载试验分析系统——BLT") = MsgBoxResult.Yes Then
                    MainForm.ShowGKDF()
                End If
                Exit Sub
            End If

            ' These arrays are reallocated before validation, so they are cleared even when
            ' Enterexit then fails.
            ReDim Assistance.SJHZZ(mainprog.HZGKZS, 4)
            ReDim Assistance.SJHZZR(mainprog.HZGKZS, 4)
            ReDim Assistance.QQSJHZ(mainprog.JED, 4, 4, 2)
            ReDim Assistance.HHZXL(mainprog.HZGKZS, 4)

            If (Enterexit(True)) Then
                ' prostart(111) and prostop bracket the per-case loop; the SJHZ rows are cleared
                ' before the first case.
                Call mainprog.prostart(111)
                SJHZ.Rows.Clear()
                For Hz = 1 To mainprog.HZGKZS
                    ' HZGK holds the current case number and is reset to 0 afterwards. A failing
                    ' case ends the loop, and prostop and that reset still run.
                    mainprog.HZGK = Hz
                    If Not Sjhzjs() Then
                        Exit For
                    End If
                Next Hz
                Call mainprog.prostop()
            End If
            ' HZGK is reset to 0 also when validation failed and the loop never ran.
            mainprog.HZGK = 0
        End If


        If (KeyCode = Keys.J) Then

            ' Returns both frequencies and both coefficients through its arguments.
            JGCHJIXSHJS(f1, f2, CJXS1, CJXS2)
            ' A zero fundamental frequency or a zero first coefficient counts as a failed
            ' calculation.
            If CJXS1 = 0 Or f1 = 0 Then
                MsgBox("本桥结构基频计算有误，请检查结构数据是否静定，结构计算是否正常", MsgBoxStyle.OkOnly, "桥梁荷载试验分析系统——BLT")
                Exit Sub
            End If
            If MsgBox("按公桥规 JTG D60-2004 4.3.2 冲击系数计算本桥结构基频为：" + Format(f1, "0.000") _
                      + "Hz,冲击系数1为：" + Format(CJXS1, "0.000") + "；二阶频率为：" + Format(f2, "0.000") _
                      + "Hz,，冲击系数2为：" + Format(CJXS2, "0.000") + "是否采用？", MsgBoxStyle.YesNo, "桥梁荷载试验分析系统——BLT") = MsgBoxResult.Yes Then
                ' Writes the coefficients with three decimals; they reach CHJXSH only when
                ' Enterexit runs later.
                TextCJ1.Text = Format(CJXS1, "0.000")
                TextCJ2.Text = Format(CJXS2, "0.000")
                If MsgBox("是否查看振型图 ？", MsgBoxStyle.YesNo, "桥梁荷载试验分析系统——BLT") = MsgBoxResult.Yes Then
                    Call ShowModelZX()
                End If
            End If

        End If
    End Sub

    ''' <summary>
    ''' Reads one mode shape from the open file f into JDWY, as x in column 0 and y in column 1. It
    ''' then scales all nodes by a common factor for drawing. Returns False if reading fails.
    ''' </summary>
    Function DongLi_JDweiyi(ByVal f As Integer, ByVal k As Integer) As Boolean
        'f 为数据文件号 k为振型 mainprog.JDWY 动力计算节点位移
        Dim tempStr As String
        Dim Tem(20), ymax(1), ymin(1) As Single, MZX, jiedian As Integer
        On Error GoTo L1
        DongLi_JDweiyi = False
        ' Nodes that are absent from the mode block keep 0 displacement.
        ReDim mainprog.JDWY(mainprog.NodeNumber, 1)
        ' ymax holds the minimum and maximum of x, and ymin holds those of y. They start at 1000
        ' and -1000.
        ymax(0) = 1000
        ymax(1) = -1000
        ymin(0) = 1000
        ymin(1) = -1000
        ' Reads onward from the file's current position. A header's mode number comes from
        ' characters 30-33.
        Do While Not EOF(f)
            tempStr = LineInput(f) '1
            If InStr(tempStr, "M O D E  S H A P E") > 0 Then
                MZX = CInt(Mid(tempStr, 30, 4))
                If k = MZX Then
                    ' Skips the five lines that follow a matching header.
                    For jiedian = 1 To 5
                        tempStr = LineInput(f)  '2-6
                    Next jiedian
                    Do While Not EOF(f)
                        tempStr = LineInput(f) '7
                        ' A line shorter than two characters ends the mode block.
                        If Len(tempStr) < 2 Then GoTo L0
                        Call str_DouAr_x(tempStr, Tem, MZX)
                        jiedian = CInt(Tem(1))  '节点号
                        ' Node numbers outside 1..NodeNumber are ignored.
                        If jiedian > 0 And jiedian <= mainprog.NodeNumber Then

                            mainprog.JDWY(jiedian, 0) = Tem(2)  'x方向
                            mainprog.JDWY(jiedian, 1) = Tem(4)  'Y方向

                            If mainprog.JDWY(jiedian, 0) < ymax(0) Then ymax(0) = mainprog.JDWY(jiedian, 0)
                            If mainprog.JDWY(jiedian, 0) > ymax(1) Then ymax(1) = mainprog.JDWY(jiedian, 0)
                            If mainprog.JDWY(jiedian, 1) < ymin(0) Then ymin(0) = mainprog.JDWY(jiedian, 1)
                            If mainprog.JDWY(jiedian, 1) > ymin(1) Then ymin(1) = mainprog.JDWY(jiedian, 1)
                        End If
                    Loop
                End If
            End If
        Loop
L0:
        ' Uses the component with the wider range. For example, a span from SXZ(1,1)=0 to
        ' SXZ(JED,2)=100, a y range from -0.5 to 0.5 and an x range of 0.2 give 0.1 × 100 / 1 =
        ' 10. After scaling, the y spread is one tenth of the span.
        If (Math.Abs(ymin(1) - ymin(0)) > Math.Abs(ymax(1) - ymax(0))) Then
            Tem(0) = 0.1 * Math.Abs((mainprog.SXZ(mainprog.JED, 2) - mainprog.SXZ(1, 1)) / (ymin(1) - ymin(0)))  'y
        Else
            Tem(0) = 0.1 * Math.Abs((mainprog.SXZ(mainprog.JED, 2) - mainprog.SXZ(1, 1)) / (ymax(1) - ymax(0)))  'x
        End If
        For jiedian = 1 To mainprog.NodeNumber
            mainprog.JDWY(jiedian, 0) = mainprog.JDWY(jiedian, 0) * Tem(0)
            mainprog.JDWY(jiedian, 1) = mainprog.JDWY(jiedian, 1) * Tem(0)
        Next

        DongLi_JDweiyi = True
        Exit Function
' The error message path leaves the result False.
L1:
        Call MsgBox("提取动力计算节点位移时出错！", MsgBoxStyle.OkOnly, "桥梁荷载试验分析系统——BLT")
    End Function


    ''' <summary>
    ''' Shows mode shapes one at a time until the user declines or the mode count is reached. It
    ''' draws each shape through JDWY and MainForm.ReDraw.
    ''' </summary>
    Sub ShowModelZX()
        Dim iHandle As Integer
        Dim tempStr As String
        Dim tempPathStr As String
        On Error Resume Next
        ' Overwrites jieduan with the mode count and does not restore it.
        mainprog.jieduan = mainprog.ZhenXingNumber
        iHandle = FreeFile()
        tempPathStr = mainprog.Mypic_Path & "\ElmeBex.bmp"
        ' The value read from that file is used as the directory prefix for QLJCJ.out.
        tempStr = READWRITE.GetPrivateFileString("Compatibility", "WINHR_DATA", tempPathStr)
        Dim i As Integer
        FileOpen(iHandle, tempStr & "QLJCJ.out", OpenMode.Input)
        ' The file is opened once and read forward. Mode i can be found only if it appears after
        ' mode i-1 in the file.
        For i = 1 To mainprog.jieduan
            Me.Cursor = Cursors.WaitCursor
            mainprog.JDWY_YN = DongLi_JDweiyi(iHandle, i)
            MainForm.ReDraw()
            Me.Cursor = Cursors.Default
            If MsgBox(i & "振型图已显示，是否继续显示下一振型？", MsgBoxStyle.YesNo, "桥梁荷载试验分析系统——BLT") = MsgBoxResult.No Then Exit For
        Next
        FileClose(iHandle)
        ' Clears the flag that each pass set from the parse result.
        mainprog.JDWY_YN = False
    End Sub
End Class
