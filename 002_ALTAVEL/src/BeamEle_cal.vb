' Shows and edits a table of beam-grid cross-section properties held in shared arrays (KJLGJM
' rows, names in KJLGXXSTR, integers in KJLGXXI, twelve reals in KJLGXXD). FormLoad fills grid
' HXLCLXX from those arrays when the form loads, and again on activation while the grid has no
' unsaved edits. The R hotkey first recomputes the arrays through LGXSECTION and then refills the
' grid. Sure writes columns 4 to 15 back into KJLGXXD, refills the grid, redraws the main form and
' closes.
Imports System.Math

Public Class BeamEle_cal
     

    ''' <summary>
    ''' Set by CellBeginEdit and cleared by each refill, so that Activated does not overwrite values
    ''' the user has typed but not yet saved.
    ''' </summary>
    Private gridEdited As Boolean = False

    Private Sub Lgjmcs_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Lgjmcs.Click
        ' Sets the shared flag before the section recompute that the R hotkey triggers.
        mainprog.LGJM_YN = True
        HotKey(Keys.R)
    End Sub
    Private Sub FormLoad()
        Lgjmcs.Visible = True
        HXLCLXX.Visible = True
        TextBox1.Visible = True
        TextBox1.Text = "梁格截面数: " + CStr(KJLGJM)
        gridEdited = False
        HXLCLXX.RowCount = KJLGJM

        Dim i As Integer
        Dim j As Integer

        For i = 1 To KJLGJM
            SetText(HXLCLXX, i, 0, FORMATI(i, 2))
            SetText(HXLCLXX, i, 1, KJLGXXSTR(i))
            SetText(HXLCLXX, i, 2, FORMATI(KJLGXXI(i, 0), 4))
            SetText(HXLCLXX, i, 3, CStr(KJLGXXI(i, 1)) + " & " + CStr(KJLGXXI(i, 2)))

            For j = 4 To 15
                ' And binds tighter than Or, so scientific notation is used when a value lies
                ' between 1e-9 and 0.005, or exceeds 1e8. For example, 0.0012 shows as 1.200e-03
                ' and 0.5 shows as 0.5000; zero and negative values use the fixed format.
                If KJLGXXD(i, j - 4) < 0.005F And KJLGXXD(i, j - 4) > 1 / 1000000000 Or KJLGXXD(i, j - 4) > 100000000 Then
                    SetText(HXLCLXX, i, j, Format(KJLGXXD(i, j - 4), "0.000e+00"))
                Else
                    SetText(HXLCLXX, i, j, Format(KJLGXXD(i, j - 4), "0.0000"))
                End If

            Next
        Next

    End Sub
    

    Private Sub HotKey(ByRef KeyCode As Integer)
        ' Any error raised in the recompute or the help call is skipped, and execution continues
        ' with the next statement.
        On Error Resume Next

        ' Only Keys.R and Keys.F1 act; other codes do nothing.
        If KeyCode = Keys.R Then LGJMTXJS()
        If KeyCode = Keys.F1 Then
            ' The help file is expected to sit beside the executable and opens at the given
            ' keyword index entry.
            Dim path As String = System.IO.Path.GetDirectoryName(Application.ExecutablePath) & "\" & "BLT.chm"
            Help.ShowHelp(Button1, path, HelpNavigator.KeywordIndex, "梁格单元截面几何参数")
        End If
    End Sub
    ''' <summary>
    ''' Uses the same grid layout and number formatting as FormLoad, but the arrays are first
    ''' rebuilt, so any values typed into the grid are replaced.
    ''' </summary>
    Private Sub LGJMTXJS()   '通过“横截面总数目”及“横截面信息矩阵”计算梁格截面几何类型
        LGXSECTION()
        TextBox1.Text = "桥面系非桥面系单元横向分段后截面几何类型数: " + CStr(KJLGJM)
        gridEdited = False
        HXLCLXX.RowCount = KJLGJM

        Dim i As Integer
        Dim J As Integer

        For i = 1 To KJLGJM
            SetText(HXLCLXX, i, 0, FORMATI(i, 2))
            SetText(HXLCLXX, i, 1, KJLGXXSTR(i))
            SetText(HXLCLXX, i, 2, FORMATI(KJLGXXI(i, 0), 4))
            SetText(HXLCLXX, i, 3, CStr(KJLGXXI(i, 1)) + " & " + CStr(KJLGXXI(i, 2)))

            For J = 4 To 15
                If KJLGXXD(i, J - 4) < 0.005F And KJLGXXD(i, J - 4) > 1 / 1000000000 Or KJLGXXD(i, J - 4) > 100000000 Then
                    SetText(HXLCLXX, i, J, Format(KJLGXXD(i, J - 4), "0.000e+00"))
                Else
                    SetText(HXLCLXX, i, J, Format(KJLGXXD(i, J - 4), "0.0000"))
                End If
            Next
        Next
    End Sub

    
    
    Private Sub BeamEle_cal_Deactivate(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Deactivate

        SaveDocLayout(Me.Name.ToString)
    End Sub

    Private Sub BeamEle_cal_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        FormLoad()
    End Sub

    Private Sub Enterexit()
        ' When LISANFA is nonzero nothing is written back, and the refill that Sure performs next
        ' discards the grid edits.
        If LISANFA <> 0 Then Exit Sub

        Dim i As Integer
        Dim J As Integer

        For i = 1 To KJLGJM
            For J = 4 To 15
                ' Only the twelve real-valued columns are read back; the name and integer columns
                ' are display-only.
                KJLGXXD(i, J - 4) = GetFLOAT(HXLCLXX, i, J)
            Next
        Next
    End Sub

    Private Sub BeamEle_cal_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        ' The default pane arrangement applies only when no layout saved under this form's name,
        ' by Deactivate, can be loaded.
        If LoadDockLayout(Me.Name.ToString) = False Then
            MainForm.UltraDockManager1.ControlPanes("截面1").Show()
            MainForm.UltraDockManager1.ControlPanes("结构立面").Show()
            MainForm.UltraDockManager1.ControlPanes("结构平面").Close()
            MainForm.UltraDockManager1.ControlPanes("截面2").Close()
        End If

        SectWeb_YN = False
        FillYN = False
        SolidChange = False ' 开窗口时是否加载壳元
        YYL_YN = False
        DanYuanShow = 0
        GangJinShow = 0
        CaiLiaoShow = 0

        PictureNew = True
        PictureNewS1 = True
        ' Refills the grid from the stored values on activation only while the user has no
        ' unsaved grid edits.
        If Not gridEdited Then FormLoad()
        HZGK = 0
        YXX_YN = False
        row2 = 0
        MainForm.ReDraw()
        adjugN = New Boolean(0) {}
    End Sub

    Private Sub HXLCLXX_CellBeginEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellCancelEventArgs) Handles HXLCLXX.CellBeginEdit
        gridEdited = True
    End Sub

    Private Sub HXLCLXX_CellClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles HXLCLXX.CellClick
        ww = 2
        ' The array indexing is 1-based, so grid row 0 maps to section 1.
        CurrentKJJM = sender.CurrentRow.Index + 1
        MainForm.HxlclxxIni()
    End Sub

    Private Sub Sure_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Sure.Click
        ' Order matters: values are written back first, then the refill reloads the saved arrays
        ' and clears gridEdited before the main form redraws.
        Enterexit()
        FormLoad()
        MainForm.ReDraw()
        MsgBox("当前页面数据已经保存 !", MsgBoxStyle.OkOnly, "桥梁荷载试验分析系统——BLT")
        Me.Close()
    End Sub
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        HotKey(Keys.F1)
    End Sub


    Private Sub BeamEle_cal_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.F1 Then
            HotKey(Keys.F1)
        End If
    End Sub

   
  
  

   
End Class
