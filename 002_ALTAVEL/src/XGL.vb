''' <summary>
''' A dialog for editing a range of entries in the shared array Ltemp, driven by shared values set
''' elsewhere: row (entry count), Currentrowindex, ww and CW. On load it proposes a range from the
''' current entry to the last, seeds the start value from Ltemp and sets the step to 0. Confirming
''' either overwrites the range with an arithmetic sequence or adds the step to each existing entry,
''' then closes. Cancelling sets row to 0 before closing.
''' </summary>
Public Class XGL
#Region " 成员变量、成员属性 "

#End Region

#Region " 成员方法 "

    ''' <summary>
    ''' The text boxes hold 1-based numbers, converted here to 0-based and clamped to 0..row-1. For
    ''' example, with row=5, "0" and "9" give Cc=0 and d=4. If start ends up past end, neither loop
    ''' runs. The return value stays False on every path.
    ''' </summary>
    Private Function Enterexit() As Boolean
        Enterexit = False
        On Error GoTo Err_
        Dim J1, CJ As Single
        Dim Cc, d As Integer
        Cc = CInt(Text1.Text) - 1
        If Cc < 0 Then Cc = 0
        If Cc > row - 1 Then Cc = row - 1
        d = CInt(Text2.Text) - 1
        If d < 0 Then d = 0
        If d > row - 1 Then d = row - 1

        CJ = CSng(Text4.Text)

        ' Sequence mode: a start of 10, a step of 2 and the range 1..3 give Ltemp(0..2) = 10, 12,
        ' 14.
        If RadioButton1.Checked Then
            J1 = CSng(Text3.Text)
            Dim i As Integer

            For i = Cc To d
                Ltemp(i) = J1
                J1 = J1 + CJ
            Next i
        Else
            Dim i As Integer
            ' Offset mode adds the step to each existing value in the range.
            For i = Cc To d
                Ltemp(i) = Ltemp(i) + CJ
            Next i
        End If

        ' Closes only after a successful update and leaves row unchanged, unlike the cancel path.
        Me.Close()

        Exit Function

' Any bad number jumps here, leaves Ltemp untouched and keeps the dialog open.
Err_:
        MsgBox("输入数据有误！", , "桥梁荷载试验分析系统——BLT")
    End Function
    Private Sub HotKey(ByVal KeyCode As Integer)
        If KeyCode = Keys.E Then Enterexit()
        ' Cancel sets row to 0 before closing.
        If KeyCode = Keys.Q Or KeyCode = Keys.Escape Then row = 0 : Me.Close()
    End Sub
    Private Sub Command1Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Command1.Click
        Enterexit()
    End Sub

    Private Sub Command2Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Command2.Click
        HotKey(Keys.Q)
    End Sub

    Private Sub XGL_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        Dim KeyCode As Integer
        HotKey(KeyCode)
        ' E and Q are ignored while a text box has focus, so they can still be typed. Escape
        ' always cancels.
        If e.KeyCode = Keys.E AndAlso Not TypeOf Me.ActiveControl Is TextBoxBase Then Enterexit()
        If (e.KeyCode = Keys.Q AndAlso Not TypeOf Me.ActiveControl Is TextBoxBase) Or e.KeyCode = Keys.Escape Then row = 0 : Me.Close()
    End Sub

    Private Sub XGLLoad(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Lets the remaining defaults and labels be set even if reading Ltemp fails.
        On Error Resume Next

        Text1.Text = CStr(Currentrowindex + 1)
        Text2.Text = CStr(row)
        Text3.Text = CStr(Ltemp(Currentrowindex))
        Text4.Text = CStr(0)

        Label1.Text = "初始单元"
        Label2.Text = "终止单元"

        ' The "unit" wording above is the default. Each match on ww replaces it with the name of
        ' that kind of item.
        If ww = prgID_钢筋 Then
            Label1.Text = "初始钢筋"
            Label2.Text = "终止钢筋"
        End If

        If ww = prgID_钢筋类型 Then
            Label1.Text = "初始类型"
            Label2.Text = "终止类型"

        End If
        If ww = prgID_导线点坐标 Then
            Label1.Text = "初始导线点"
            Label2.Text = "终止导线点"

        End If
        If ww = prgID_测点布置 Then
            Label1.Text = "初始测点"
            Label2.Text = "终止测点"

        End If
        If ww = prgID_测区布置 Then
            Label1.Text = "初始区域"
            Label2.Text = "终止区域"

        End If
        If ww = prgID_集中荷载布置 Then
            Label1.Text = "初始集中力"
            Label2.Text = "终止集中力"

        End If
        If ww = prgID_移动荷载布置 Then
            Label1.Text = "初始车辆"
            Label2.Text = "终止车辆"

        End If
        If ww = prgID_均布荷载布置 Then
            Label1.Text = "初始均布荷载"
            Label2.Text = "终止均布荷载"

        End If

        Me.Text = Trim(CW)
    End Sub


#End Region

    ''' <summary>
    ''' Each label and text box hover handler sets the tooltip title to the trimmed form caption.
    ''' </summary>
    Private Sub Label1_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles Label1.MouseHover
        ToolTip1.ToolTipTitle = Trim(CW)
    End Sub

    Private Sub Label2_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles Label2.MouseHover
        ToolTip1.ToolTipTitle = Trim(CW)
    End Sub

    Private Sub Label3_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles Label3.MouseHover
        ToolTip1.ToolTipTitle = Trim(CW)
    End Sub

    Private Sub Label5_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles Label5.MouseHover
        ToolTip1.ToolTipTitle = Trim(CW)
    End Sub

    Private Sub Text1_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles Text1.MouseHover
        ToolTip1.ToolTipTitle = Trim(CW)
    End Sub

    Private Sub Text2_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles Text2.MouseHover
        ToolTip1.ToolTipTitle = Trim(CW)
    End Sub

    Private Sub Text3_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles Text3.MouseHover
        ToolTip1.ToolTipTitle = Trim(CW)
    End Sub

    Private Sub Text4_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles Text4.MouseHover
        ToolTip1.ToolTipTitle = Trim(CW)
    End Sub

End Class
