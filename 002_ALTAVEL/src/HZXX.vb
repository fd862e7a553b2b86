' Partial form that moves vehicle, concentrated and uniform load entries between three grids and
' module-level arrays, one load case (HZGK) at a time. Enterexit checks the counts typed into
' Text1, Text2 and Text5 against the grid row counts. When Text3 asks for more cases it grows the
' per-case arrays, then copies the grid contents into the arrays for case HZGK and, when checking,
' calls SAVEHZXX. ChangeQC resizes the vehicle grid to the count in Text1 and fills new rows with
' defaults or with copies of the last existing row. Enterexit calls ChangeQC, ChangeJZL and
' ChangeJBHZ when not checking, so the grids match their counts before they are read. ChangeQC
' sets is_Change_Data and a completed Enterexit clears it.
Partial Public Class HZ

#Region "窗体变量及控件定义"


    Inherits System.Windows.Forms.Form

    Friend WithEvents Column1 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column2 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column3 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column4 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column5 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column6 As System.Windows.Forms.DataGridViewComboBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn1 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn5 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn2 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn3 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewComboBoxColumn1 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column16 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents 荷载类型 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column13 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column14 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column15 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Panel5 As System.Windows.Forms.Panel

    ''' <summary>
    ''' Labels for the concentrated-load direction column; Enterexit matches column 5 against
    ''' entries 1 to 3 and stores the matching index, so entry 0 is never matched.
    ''' </summary>
    Private lfx(3) As String
    ''' <summary>
    ''' The two labels for the vehicle direction column; ChangeQC writes cfx(0) into new rows, and
    ''' Enterexit stores 1 for a match on cfx(1) and -1 for a match on cfx(0).
    ''' </summary>
    Private cfx(1) As String
    Private J1 As Integer = JED + 2
    Private WithEvents CmsCopy As New System.Windows.Forms.ToolStripMenuItem
    Private WithEvents CmsPaste As New System.Windows.Forms.ToolStripMenuItem
    Private ZFPD As Boolean = False


#End Region

    Public Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' 保存数据是否更改了
    ''' </summary>
    ''' <remarks></remarks>
    Private Function Enterexit(ByVal [check] As Boolean) As Boolean
' Any conversion or indexing error, such as CInt on non-numeric text, jumps to LE, which shows a
' message and returns False. The function returns True only after all three grids have been read
' into the arrays.
On Error GoTo LE
        Enterexit = False
        Dim i As Integer, N As Integer, K As Integer
        Dim M As Integer
        Dim ZS() As Integer, ZB() As Integer, HZCS() As Integer
        Dim QCXX(,,) As Single, QCZB(,) As Integer, JBZB(,,) As Single, JBCS(,,) As Integer, JBXX(,,) As Single, JT(,) As Integer
        ' When a panel is disabled or its box is empty, M or N stays 0, so the vehicle or
        ' concentrated-load count for the current case is stored as 0 further down.
        If Panel1.Enabled = True Then
            If Text1.Text <> "" Then M = CInt(Text1.Text)
            If M < 0 Or M > 100 Then
                MsgBox("汽车荷载数 " & M & " 不得超出系统容许值范围 0 ～ " & 100 & "，请调整 ！", MsgBoxStyle.OkOnly, "桥梁荷载试验分析系统——BLT")
                Text1.Focus()
                Exit Function
            End If
            ' With check True a mismatch aborts so the user must press Enter in the count box;
            ' with check False the grid is resized first so the read loops below stay within its
            ' rows.
            If M <> QCHZXX.RowCount Then
                If [check] = True Then
                    MsgBox("汽车荷载车辆数与表格行数不符，请在汽车荷载车辆数按ENTER键使其生效！", MsgBoxStyle.Exclamation, "桥梁荷载试验分析系统——BLT")
                    Text1.Focus()
                    Exit Function
                Else
                    ChangeQC()
                End If

            End If
        End If
        If Panel2.Enabled = True Then
            If Text2.Text <> "" Then N = CInt(Text2.Text)
            If N < 0 Or N > 100 Then
                MsgBox("集中荷载数 " & N & " 不得超出系统容许值范围 0 ～ " & 100 & "，请调整 ！", MsgBoxStyle.OkOnly, "桥梁荷载试验分析系统——BLT")
                Text2.Focus()
                Exit Function
            End If
            If N <> JZZLXX.RowCount Then
                If [check] = True Then
                    MsgBox("集中荷载个数与表格行数不符，请在集中荷载个数按ENTER键使其生效！", MsgBoxStyle.Exclamation, "桥梁荷载试验分析系统——BLT")
                    Text2.Focus()
                    Exit Function
                Else
                    ChangeJZL()
                End If
            End If
        End If
        If Panel3.Enabled = True Then
            If Text5.Text <> "" Then K = CInt(Text5.Text)
            If K < 0 Or K > 100 Then
                MsgBox("均布荷载数 " & K & " 不得超出系统容许值范围 0 ～ " & 100 & "，请调整 ！", MsgBoxStyle.OkOnly, "桥梁荷载试验分析系统——BLT")
                Text5.Focus()
                Exit Function
            End If
            If K <> JBHZXX.RowCount Then
                If [check] = True Then
                    MsgBox("均布荷载个数与表格行数不符，请在均布荷载个数按ENTER键使其生效！", MsgBoxStyle.Exclamation, "桥梁荷载试验分析系统——BLT")
                    Text5.Focus()
                    Exit Function
                Else
                    ChangeJBHZ()
                End If
            End If
        End If
        Dim X As Integer, I1 As Integer, A1 As Integer
        ' Growing the number of cases: the per-case arrays are reallocated below without Preserve,
        ' so every existing case is first copied into temporaries and then copied back. The
        ' temporaries pair crosswise by name (ZB holds concentrated-load counts, ZS vehicle
        ' counts), but each value returns to the array it came from. A smaller case count skips
        ' this block, and the arrays keep their size.
        If HZGKZS < CInt(Text3.Text) Then
            ReDim ZS(HZGKZS), ZB(HZGKZS), HZCS(HZGKZS), QCXX(500, 3, HZGKZS), QCZB(500, HZGKZS)
            ReDim JBZB(500, 2, HZGKZS), JBCS(500, 2, HZGKZS), JBXX(500, 4, HZGKZS)
            ReDim JT(HZGKZS, 4)
            For X = 1 To HZGKZS
                ZB(X) = JZZLS(X)
                ZS(X) = QCHZS(X)
                HZCS(X) = JBHZZS(X)
                For i = 1 To ZB(X)
                    For i1 = 0 To 3
                        QCXX(i, i1, X) = JZZLXXD(i, i1, X)
                    Next i1
                    QCZB(i, X) = JZZLXXI(i, X)
                Next i
                For i = 1 To ZS(X)
                    For i1 = 0 To 2
                        JBCS(i, i1, X) = QCHZXXI(i, i1, X)
                        JBZB(i, i1, X) = QCHZXXD(i, i1, X)
                    Next i1
                Next i
                For i = 1 To HZCS(X)
                    For i1 = 0 To 4
                        JBXX(i, i1, X) = JBHZXXD(i, i1, X)
                    Next i1
                Next i
                For i1 = 0 To 4
                    JT(X, i1) = JTST(X, i1)
                Next
            Next
            If Text3.Text = "" Then Exit Function
            A1 = CInt(Text3.Text)
            ' These arrays come back zeroed, so the copy-back loop below must run before any grid
            ' data is stored; only HZGKXXS keeps its contents through Preserve. Going from 2 to 4
            ' cases keeps cases 1 and 2 and leaves cases 3 and 4 empty.
            ReDim JZZLS(A1), QCHZS(A1), JBHZZS(A1), JBHZXXD(100, 4, A1), JZZLXXI(100, A1), JZZLXXD(100, 3, A1), QCHZXXI(100, 2, A1), QCHZXXD(100, 2, A1), JTST(A1, 4)
            ReDim Preserve HZGKXXS(A1)
            For X = 1 To HZGKZS
                JZZLS(X) = ZB(X)
                QCHZS(X) = ZS(X)
                JBHZZS(X) = HZCS(X)
                For i = 1 To JZZLS(X)
                    For i1 = 0 To 3
                        JZZLXXD(i, i1, X) = QCXX(i, i1, X)
                    Next i1
                    JZZLXXI(i, X) = QCZB(i, X)
                Next i
                For i = 1 To QCHZS(X)
                    For i1 = 0 To 2
                        QCHZXXI(i, i1, X) = JBCS(i, i1, X)
                        QCHZXXD(i, i1, X) = JBZB(i, i1, X)
                    Next i1
                Next i
                For i = 1 To JBHZZS(X)
                    For i1 = 0 To 4
                        JBHZXXD(i, i1, X) = JBXX(i, i1, X)
                    Next i1
                Next i
                For i1 = 0 To 4
                    JTST(X, i1) = JT(X, i1)
                Next
            Next
        End If
        If Text3.Text = "" Then Exit Function
        ' Refills the case selector with 1 to HZGKZS and reselects the current case HZGK.
        If HZGKZS <> CInt(Text3.Text) Then
            HZGKZS = CInt(Text3.Text)
            jieduanhao.Items.Clear()
            For i = 1 To HZGKZS
                jieduanhao.Items.Add(CStr(i))
            Next
            jieduanhao.Text = CStr(HZGK)
        End If
        ' Grid columns 1 to 4 go to slots 0 to 3 of case HZGK, and the text in column 5 becomes
        ' its index in lfx; text that matches no label leaves the previous index.
        For i = 1 To N
            For i1 = 0 To 3
                JZZLXXD(i, i1, HZGK) = GetFloat(JZZLXX, i, i1 + 1)
            Next i1
            For i1 = 1 To 3
                If lfx(i1) = CStr(JZZLXX.Rows(i - 1).Cells(5).Value) Then JZZLXXI(i, HZGK) = i1
            Next
        Next i
        JZZLS(HZGK) = N
        ' Each vehicle type must lie in 1 to QCLXZS. With 3 types defined, a type of 4 stops here
        ' and returns False, after the concentrated loads have already been stored.
        For i = 1 To M
            QCHZXXI(i, 1, HZGK) = CInt(GetText(QCHZXX, i, 1))
            If QCHZXXI(i, 1, HZGK) < 1 Or QCHZXXI(i, 1, HZGK) > QCLXZS Then
                MsgBox(CStr(i) & "号汽车类型号越界，请按汽车类型信息钮调整 ！", MsgBoxStyle.OkOnly, "桥梁荷载试验分析系统——BLT")
                Exit Function
            End If
            ' Text that matches neither label leaves the previously stored direction.
            For i1 = 0 To 1
                If cfx(i1) = CStr(QCHZXX.Rows(i - 1).Cells(2).Value) Then
                    If i1 = 1 Then QCHZXXI(i, 2, HZGK) = i1 Else QCHZXXI(i, 2, HZGK) = -1
                End If
            Next
            QCHZXXD(i, 1, HZGK) = GetFloat(QCHZXX, i, 3)
            QCHZXXD(i, 2, HZGK) = GetFloat(QCHZXX, i, 4)
        Next i
        QCHZS(HZGK) = M
        If Text8.Text <> "" Then QCLS(HZGK) = CInt(Text8.Text)
        ' Runs only when vehicle types exist, and only after this case's vehicle rows and counts
        ' are stored.
        If QCLXZS > 0 Then getchelun()
        For i = 1 To K
            For i1 = 0 To 4
                JBHZXXD(i, i1, HZGK) = GetFloat(JBHZXX, i, i1 + 1)
            Next i1
        Next
        ' The uniform-load count comes from Text5 rather than K, and is stored only when the box
        ' is not empty.
        If Text5.Text <> "" Then JBHZZS(HZGK) = CInt(Text5.Text)
        ' Only a checked call saves through SAVEHZXX; an unchecked call updates the arrays and
        ' still clears is_Change_Data.
        If [check] Then SAVEHZXX()
        is_Change_Data = False
        Enterexit = True
        Exit Function
LE:     MsgBox("输入数据有误 !", , "桥梁荷载试验分析系统——BLT") : Exit Function
    End Function

    ''' <summary>
    ''' 选择项改变车辆荷载信息为-发生改变
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub ChangeQC()
        Dim i As Integer, X As Integer
        Dim I1 As Integer
        Dim JAN As Integer
        ' The data is marked changed before any check, even when the count turns out unchanged or
        ' conversion fails.
        is_Change_Data = True           '数据已经改变2009.1.22
On Error GoTo LE
        If Text1.Text <> "" Then
On Error GoTo LE
            ' JAN is the previous row count plus one; nothing below runs when the entered count
            ' equals the current row count.
            JAN = QCHZXX.RowCount + 1
            If JAN <> CInt(Text1.Text) + 1 Then
                ' Setting RowCount drops rows past the new count or appends blank rows, which the
                ' loops below fill.
                QCHZXX.RowCount = Text1.Text
                ' I1 is the smaller of the previous grid row count and the new count. For example,
                ' 3 rows and 5 entered gives I1 = 3, so rows 4 and 5 are filled.
                If JAN - 1 > CInt(Text1.Text) Then
                    I1 = CInt(Text1.Text)
                Else
                    I1 = JAN - 1
                End If
                ' The grid was empty before, or the count is 0. Each row gets its number, type 1,
                ' direction cfx(0), column 3 as YXXJZQD + 8 and column 4 as 0, both to three
                ' decimals.
                If I1 = 0 Then
                    For i = 1 To CInt(Text1.Text)
                        SetText(QCHZXX, i, 0, FORMATI(i, 2))
                        SetText(QCHZXX, i, 1, CStr(1))
                        ' The stored direction is reset to 0, so the following test always picks
                        ' cfx(0) for a new row.
                        QCHZXXI(i, 2, HZGK) = 0
                        If QCHZXXI(i, 2, HZGK) = 1 Then X = 1 Else X = 0
                        SetText(QCHZXX, i, 2, cfx(X))
                        SetText(QCHZXX, i, 3, Format(YXXJZQD + 8, "0.000"))
                        SetText(QCHZXX, i, 4, Format(0, "0.000"))
                    Next
                Else
                    ' Added rows copy the type and columns 3 and 4 from row I1, the last row that
                    ' already existed. When shrinking, this loop does not run because RowCount has
                    ' already removed the extra rows.
                    For i = I1 + 1 To CInt(Text1.Text)
                        SetText(QCHZXX, i, 0, FORMATI(i, 2))
                        SetText(QCHZXX, i, 1, CStr(GetText(QCHZXX, I1, 1)))
                        QCHZXXI(i, 2, HZGK) = 0
                        If QCHZXXI(i, 2, HZGK) = 1 Then X = 1 Else X = 0
                        SetText(QCHZXX, i, 2, cfx(X))
                        SetText(QCHZXX, i, 3, CStr(GetText(QCHZXX, I1, 3)))
                        SetText(QCHZXX, i, 4, CStr(GetText(QCHZXX, I1, 4)))
                    Next
                    If CInt(Text1.Text) < I1 Then
                        SetText(QCHZXX, CInt(Text1.Text), 0, FORMATI(CInt(Text1.Text), 5))
                        SetText(QCHZXX, CInt(Text1.Text), 1, CStr(QCHZXXI(CInt(Text1.Text), 1, HZGK)))
                        If QCHZXXI(CInt(Text1.Text), 2, HZGK) = 1 Then X = 0 Else QCHZXXI(CInt(Text1.Text), 2, HZGK) = -1 : X = 1
                        SetText(QCHZXX, CInt(Text1.Text), 2, cfx(X))
                        SetText(QCHZXX, CInt(Text1.Text), 3, Format(QCHZXXD(CInt(Text1.Text), 1, HZGK), "0.000"))
                        SetText(QCHZXX, CInt(Text1.Text), 4, Format(QCHZXXD(CInt(Text1.Text), 2, HZGK), "0.000"))
                    End If
                End If
            End If
        End If

        Exit Sub
' is_Change_Data stays True after an error here.
LE:     MsgBox("输入数据有误 !", , "桥梁荷载试验分析系统——BLT")
    End Sub

End Class
