' For one load case chosen in the form, finds the bridge elements that the load placements reach
' and runs the YZJS2 check on each one in turn. The handler first runs SJHHZ_YXX_CAL. It saves the
' JTST row for the case, overwrites it for each element and restores it at the end. The flag tiao
' carries the outcome of YZJS2 back to this handler.
Imports Bridge3DShow
Imports PRIDELIO
Imports System.Data.SqlClient


Partial Public Class HZ
    Inherits System.Windows.Forms.Form


    Private Sub Button10_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button10.Click
        tiao = False
        PROSTART(108)
        If SJHHZ_YXX_CAL() = False Then
            PROSTOP()
            MsgBox("计算有误！", , "桥梁荷载试验分析系统——BLT")
            Exit Sub
        End If
        ' CInt throws on non-numeric text, so the box must hold an integer case number.
        HZGK = CInt(jieduanhao.Text)
        ' Zero means no load type is set. The loop keeps the J with the largest absolute SJHZZ.
        ' Because maxx starts at 0, all-zero values leave it at 0.
        If hzlxa(HZGK) = 0 Then
            Dim maxx As Single
            For J As Integer = 1 To SJHZLXS
                If Math.Abs(SJHZZ(HZGK, J)) > Math.Abs(maxx) Then
                    maxx = SJHZZ(HZGK, J)
                    hzlxa(HZGK) = J
                End If
            Next J
        End If


        Dim z1, z2, z3, z4 As Integer
        z1 = JTST(HZGK, 1)
        z2 = JTST(HZGK, 2)
        z3 = JTST(HZGK, 3)
        z4 = JTST(HZGK, 4)

        Dim maxd, mind As Single
        Dim x1, y1 As Single
        ' The ±10000 seeds find the lowest and highest position among the QCHZS load points.
        mind = 10000
        maxd = -10000
        For i As Integer = 1 To QCHZS(HZGK)
            If QCHZXXD(i, 1, HZGK) < mind Then
                mind = QCHZXXD(i, 1, HZGK)
            End If
            If QCHZXXD(i, 1, HZGK) > maxd Then
                maxd = QCHZXXD(i, 1, HZGK)
            End If
        Next
        x1 = mind
        y1 = maxd
        Dim ml, mr As Single
        ml = 10000 : mr = 10000
        ' Widens the range outward to the nearest SXZ positions from JE0+1 on. For example, min
        ' 12.5 and max 18 with positions 0, 10, 20, 30 give x1=10 and y1=20. Without a match, the
        ' raw extreme is kept.
        For i As Integer = 1 To JLB
            If SXZ(JE0 + i, 1) <= mind AndAlso mind - SXZ(JE0 + i, 1) < ml Then
                x1 = SXZ(JE0 + i, 1)
                ml = mind - SXZ(JE0 + i, 1)
            End If
            If SXZ(JE0 + i, 1) >= maxd AndAlso SXZ(JE0 + i, 1) - maxd < mr Then
                y1 = SXZ(JE0 + i, 1)
                mr = SXZ(JE0 + i, 1) - maxd
            End If
        Next
        Dim inSpan As Boolean = False
        For i As Integer = 2 To JED

            ' Selects each element whose span from column 1 to column 5 overlaps [x1, y1].
            If SXZ(i, 5) >= x1 And SXZ(i, 1) <= y1 Then
                inSpan = True
                DQDANYUAN = i
                JTST(HZGK, 1) = 0
                JTST(HZGK, 2) = DQDANYUAN
                JTST(HZGK, 3) = 1
                YZJS2(HZGK, hzlxa(HZGK))
                ' A False tiao after YZJS2 marks this element as over the limit and stops the scan
                ' at the first such element.
                If tiao = False Then
                    PROSTOP()
                    MsgBox("单元" & i & "超限", , "桥梁试验荷载分析系统——BLT")
                    Exit For
                End If
            End If
        Next
        If Not inSpan Then
            PROSTOP()
        End If
        If tiao = True Then
            PROSTOP()
            MsgBox("全桥单元无超限情况", , "桥梁试验荷载分析系统——BLT")
        End If
        ' Restores the saved row so the per-element settings do not stay in JTST.
        JTST(HZGK, 1) = z1
        JTST(HZGK, 2) = z2
        JTST(HZGK, 3) = z3
        JTST(HZGK, 4) = z4
        tiao = False
    End Sub
End Class
