' Routes button clicks to HotKey, tracks which grid row and column are selected, and toggles input
' panels from combo selections. Moving to a grid row by click or arrow key copies that row's
' column-2 text into kzjmhao and redraws MainForm. The impact-coefficient combo sets CHJXSH and
' CHJXSH2, then calls CJXSJS.
Partial Public Class SJHezai
    Inherits System.Windows.Forms.Form

    Private Sub Ok_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Ok.Click
        HotKey(Asc("E"))
    End Sub

    Private Sub CmdHELP_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdHELP.Click
        HotKey(Keys.F1)
    End Sub

    Private Sub SJHZ_CellClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles SJHZ.CellClick
        ' Any error below is skipped, and execution continues with the next statement.
        On Error Resume Next

        ' Header clicks report row -1 and are ignored.
        If e.RowIndex > -1 Then
            ' The grid's row index is zero-based while GetText takes 1-based rows, so the first
            ' row (index 0) reads row 1, column 2.
            kzjmhao = GetText(SJHZ, SJHZ.CurrentRow.Index + 1, 2) 'hh
            MainForm.ReDraw()
        End If

    End Sub
    
    Private Sub SJHZ_KeyUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles SJHZ.KeyUp
        If e.KeyCode = Keys.Up Or e.KeyCode = Keys.Down Then
            Dim j As Integer
            j = SJHZ.CurrentRow.Index
            ' col holds the last row handled, so the redraw happens only when the row actually
            ' changed.
            If col <> j Then
                kzjmhao = GetText(SJHZ, j + 1, 2) 'hh
                MainForm.ReDraw()
                col = j
                If col < 0 Then col = 0
            End If
        End If
        If e.KeyCode = Keys.Right Or e.KeyCode = Keys.Left Then
            ' Left and right arrows only record the current column in col1.
            col1 = SJHZ.CurrentCell.ColumnIndex
        End If
    End Sub

    Private Sub ComboBoxCDHZ_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBoxCDHZ.SelectedIndexChanged
        Dim i As Integer
        i = ComboBoxCDHZ.SelectedIndex
        ' Only entry 14 shows the extra panel and its one-row grid of 13 cells.
        If i = 14 Then
            Label9.Visible = True
            RYCHELIE.Visible = True
            qc10.Visible = True
            qcc20.Visible = True
            EN.Visible = True
            AASHTO.Visible = True
            RYCHELIE.RowCount = 1
            ' When JPQ(1) is 30, SDPQ(1) to SDPQ(13) fill columns 0 to 12; otherwise every cell is
            ' set to 0.
            If JPQ(1) = 30 Then
                For j As Integer = 1 To 13
                    SetText(RYCHELIE, 1, j - 1, SDPQ(j))
                Next
            Else
                For j As Integer = 1 To 13
                    SetText(RYCHELIE, 1, j - 1, 0)
                Next j
            End If
        Else
            Label9.Visible = False
            RYCHELIE.Visible = False
            qc10.Visible = False
            qcc20.Visible = False
            EN.Visible = False
            AASHTO.Visible = False
        End If
    End Sub



    Private Sub ComboBoxCJXS_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBoxCJXS.SelectedIndexChanged
        If ComboBoxCJXS.Text = "按影响线长度计算" Then
            CHJXSH = 0
        End If

        If ComboBoxCJXS.Text = "不计冲击系数" Then
            CHJXSH = 1
        End If

        If ComboBoxCJXS.Text = "给定冲击系数" Then
            ' CHJXSH 0 and 1 mark the other two modes, so a given coefficient is kept at 1000 or
            ' more, defaulting to 1100.
            If CHJXSH < 1000 Then
                CHJXSH = 1100 '给定冲击系数默认值(程序控制)
            End If
            If CHJXSH2 < 1000 Then
                CHJXSH2 = 1100 '给定冲击系数默认值(程序控制)
            End If
        End If
        ' This runs on every selection change, even when the text matches none of the three
        ' options.
        CJXSJS()

    End Sub

End Class
