' Edits a grid of deck elements and writes it back into shared module arrays; each row holds node
' numbers, four integer properties, a length, a column-8 number and an offset. Activated backs up
' those arrays, and FormLoad fills the text boxes and grid from them. Enterexit checks the input,
' resizes JEOR, SXZ and QMXHLJM when the element count changes while keeping the elements stored
' after the deck, rebuilds station and elevation coordinates, moves other stored coordinates when
' the start station moves, and on success backs up and redraws. Buttons and most keys funnel into
' HotKey, several of whose actions call Enterexit first. is_Change_Data ties these together:
' Deactivate commits only when it is set, and closing asks whether to commit or restore the
' backup.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Public Class qiaomianxi
    Inherits System.Windows.Forms.Form
    ' 界面方面的变量
    Dim is_Change_Data As Boolean
    Private WithEvents CmsCopy As New System.Windows.Forms.ToolStripMenuItem
    Private WithEvents CmsPaste As New System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' Grid column last clicked or reached with Left/Right; HotKey(0) edits this column across all
    ''' rows.
    ''' </summary>
    Dim col As Integer
    ''' <summary>
    ''' Each button handler passes the same key code the keyboard path uses, so buttons and keys
    ''' share one action table in HotKey.
    ''' </summary>
    Private Sub CmdVarSecClick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CmdVarSec.Click
        HotKey(Keys.V)
    End Sub
    Private Sub Command11Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command11.Click
        HotKey(Keys.H)
    End Sub
    ''' <summary>
    ''' Returns False at the first failed check after showing a message. Returns True only after
    ''' every element passes, the coordinates are rebuilt, and the result is backed up and saved.
    ''' </summary>
    Function Enterexit() As Boolean
        '实体模型的输入整理确认
        '--------------------------------------
        Dim Sdel, S4, M4 As Single
        Dim J2, G0, J8, cs, n4, J9 As Integer
        Enterexit = False
        On Error GoTo L0
        If Len(Trim(Text1.Text)) < 1 Then
            MsgBox("单元数未确定 ！", MsgBoxStyle.OkOnly, "桥梁荷载试验分析系统——BLT")
            Exit Function
        End If

        J9 = CInt(Text1.Text)
        ' The test uses >=, so the accepted range is 1 to 1999, and 2000 itself is rejected.
        If J9 < 1 Or J9 >= 2000 Then
            MsgBox("桥面系单元数 " & J9 & " 不得超出系统容许值范围 1 ～ " & 2000 & "，请调整 ！", MsgBoxStyle.OkOnly, "桥梁荷载试验分析系统——BLT")
            Exit Function
        End If

        ' Grid rows are matched to the typed count before any row is read. Added rows copy columns
        ' 3 to 7 from the last existing row.
        If J9 <> danyuanxinxi.RowCount Then DanyuanxinxiChange()

        ZLLDXJJD = CDbl(Text13.Text)
        QMXHXFDSHU = CInt(Text9.Text)
        QMXHXFDJU = CDbl(Text10.Text)
        ' A count above 1 needs a nonzero spacing. A count of 0 or less is forced to 1, a single
        ' segment.
        If QMXHXFDSHU > 1 And QMXHXFDJU = 0 Then
            MsgBox("桥面系横向段数不能为0！", MsgBoxStyle.OkOnly, "桥梁荷载试验分析系统——BLT")
            Text10.Focus()
            Exit Function
        ElseIf QMXHXFDSHU < 1 Then
            QMXHXFDSHU = 1
        End If
        QMXLISANFA = 1
        If Text1.Text = "" Then
            MsgBox("桥面系单元数错，请调整 ！", MsgBoxStyle.OkOnly, "桥梁荷载试验分析系统——BLT")
            Text1.Focus()
            Exit Function
        End If

        ' ReDim without Preserve clears JEOR and SXZ, so every row past JED is refilled from
        ' JEORB2 and SXZB2 at index J2 - G0. For example, 10 elements becoming 12 gives G0 = 2,
        ' and old row 11 lands in row 13. Deck rows 1 to JED are filled by the loops below.
        If JED <> CInt(Text1.Text) Then   '当单元数发生变化时，重新定义JEOR,SXZ的维数，保留原有数据
            ReDim danyuanchang(CInt(Text1.Text))
            JED = CInt(Text1.Text)
            G0 = JED - JEDB
            JE0 = JE0 + G0
            JE1 = JE1 + G0
            ReDim JEOR(JE0, 6)
            ReDim SXZ(JE1, 8)
            ReDim QMXHLJM(JED, 1)
            For J2 = JED + 1 To JE0
                For J8 = 1 To 2
                    ' Node numbers above the smaller of JED and JEDB also move by G0, so non-deck
                    ' elements still point at the same nodes after deck nodes are added or removed.
                    ' Numbers at or below it are kept as they are.
                    If JEORB2(J2 - G0, J8) > Math.Min(JED, JEDB) Then
                        JEOR(J2, J8) = JEORB2(J2 - G0, J8) + G0
                    Else
                        JEOR(J2, J8) = JEORB2(J2 - G0, J8)
                    End If
                Next
                For J8 = 3 To 6
                    JEOR(J2, J8) = JEORB2(J2 - G0, J8)
                Next
            Next
            For J2 = JED + 1 To JE1
                For J8 = 1 To 8
                    SXZ(J2, J8) = SXZB2(J2 - G0, J8)
                Next
            Next
        End If

        ' Deck element J2 runs from node J2 to node J2 + 1, so deck nodes are numbered 1 to JED +
        ' 1 in order and grid columns 1 and 2 are not read back.
        For J2 = 1 To JED
            JEOR(J2, 1) = J2
            JEOR(J2, 2) = J2 + 1
            For J8 = 3 To 6
                JEOR(J2, J8) = READWRITE.GetInt(danyuanxinxi, J2, J8)
            Next
            danyuanchang(J2) = READWRITE.GetFloat(danyuanxinxi, J2, 7)
            QMXHLJM(J2, 0) = READWRITE.GetInt(danyuanxinxi, J2, 8)
            n4 = Math.Abs(QMXHLJM(J2, 0))
            If n4 > 0 And J2 = 1 Then
                Cursor = Cursors.Default
                MsgBox(CStr(J2) & "号桥面系单元i端不能设置系梁！" + _
                "建议调整到" & CStr(J2 + 1) & "号单元i端。", MsgBoxStyle.OkOnly, "桥梁荷载试验分析系统——BLT")
                Exit Function
            End If
            ' A value beyond ±JS0 opens the XLJM dialog, with dczX taken from this row's SXZ
            ' column 3 minus column 4. Afterwards this row and every later row holding the same
            ' value are rewritten to JS0 in the array and in grid column 8, so one dialog serves
            ' all rows sharing that value.
            If QMXHLJM(J2, 0) < -JS0 Or QMXHLJM(J2, 0) > JS0 Then
                dczX = SXZ(J2, 3) - SXZ(J2, 4)
                Dim tempXLJM As New XLJM
                tempXLJM.ShowDialog()
                For cs = J2 + 1 To JED
                    QMXHLJM(cs, 0) = READWRITE.GetInt(danyuanxinxi, cs, 8)
                    If QMXHLJM(cs, 0) = QMXHLJM(J2, 0) Then
                        QMXHLJM(cs, 0) = JS0
                        READWRITE.SettEXT(danyuanxinxi, cs, 8, CStr(QMXHLJM(cs, 0)))
                    End If
                Next
                QMXHLJM(J2, 0) = JS0
                READWRITE.SettEXT(danyuanxinxi, J2, 8, CStr(QMXHLJM(J2, 0)))
            End If
            ' This check only warns; it does not stop the routine.
            If Math.Abs(QMXHLJM(J2 - 1, 0)) > 0 And JEOR(J2, 6) <> JEOR(J2 - 1, 6) Then
                MsgBox(J2 & "号单元有系梁，但相邻单元网格数不同，无法建立实体有限元模型，请按调整  ！", MsgBoxStyle.OkOnly, "桥梁荷载试验分析系统——BLT")
            End If

            ' The offset is stored as an integer thousandth, so 0.125 becomes 125; FormLoad
            ' multiplies by 0.001 to display it again.
            QMXHLJM(J2, 1) = CInt(READWRITE.GetFloat(danyuanxinxi, J2, 9) * 1000.0!)   '系梁偏离桥面系 横坐标 毫米，正向
            If JEOR(J2, 3) < 1 Or JEOR(J2, 3) > JS0 Or JEOR(J2, 4) < 1 Or JEOR(J2, 4) > JS0 Then
                MsgBox(CStr(J2) & "号单元截面号越界错，请调整  ！", MsgBoxStyle.OkOnly, "桥梁荷载试验分析系统——BLT")
                Exit Function
            End If

            If JEOR(J2, 5) < 1 Or JEOR(J2, 5) > JM0 Then
                MsgBox(CStr(J2) & "号单元材料号越界错，请调整 ！", MsgBoxStyle.OkOnly, "桥梁荷载试验分析系统——BLT")
                Exit Function
            End If
            ' J8 = 3 and 4 handle the section at each end. When the last SSC row-3 entry of a
            ' section lies strictly between -10 and 0, the section takes the transverse count and
            ' spacing into entries cs+1 and cs+2.
            For J8 = 3 To 4
                cs = LeiJi(JEOR(J2, J8), JVS)
                If (SSC(3, cs + JVS(JEOR(J2, J8))) < 0.0# And SSC(3, cs + JVS(JEOR(J2, J8))) > -10.0#) Then
                    ' With more than 3 segments, the spread of SSC row-1 values must not exceed
                    ' the spacing. The spread is taken over the section's first two entries and
                    ' any entry whose row-3 value is within 0.005 of -1. For example, values 2.0
                    ' and 3.5 give 1.5, which is rejected when the spacing is 1.2. Sdel and M4
                    ' start at ±1000 as sentinels.
                    If QMXHXFDSHU > 3 Then
                        Sdel = 1000.0#
                        M4 = -1000.0#
                        For n4 = cs + 1 To cs + JVS(JEOR(J2, J8))
                            If n4 < cs + 3 Or Math.Abs(SSC(3, n4) + 1) < 0.005! Then
                                If Sdel > SSC(1, n4) Then Sdel = SSC(1, n4)
                                If M4 < SSC(1, n4) Then M4 = SSC(1, n4)
                            End If
                        Next
                        If M4 - Sdel > QMXHXFDJU Then
                            MsgBox(J2 & "号单元" & J8 - 2 & "端中梁宽度(" & Format(M4 - Sdel, "0.000") & ")大于桥面系横向分段间距(" & Format(QMXHXFDJU, "0.000") & ")，不合理请调整 ！", MsgBoxStyle.OkOnly, "桥梁荷载试验分析系统——BLT")
                            Exit Function
                        End If
                    End If
                    SSC(3, cs + 1) = QMXHXFDSHU
                    SSC(3, cs + 2) = QMXHXFDJU
                End If
            Next
        Next

        ' Stations chain end to end: each end is start plus length, and that end becomes the next
        ' start. For example, a start of 100 with lengths 20 and 30 gives 100–120 and 120–150.
        ' Columns 2 and 6 mirror columns 1 and 5.
        SXZ(1, 1) = CDbl(Text6.Text) '桥面系起始桩号
        SXZ(1, 2) = SXZ(1, 1)
        For J2 = 1 To JED - 1
            If JEOR(J2, 6) > 4 Then
                MsgBox(J2 & "单元网格数不能超过4！", MsgBoxStyle.OkOnly, "桥梁荷载试验分析系统——BLT")
                Exit Function
            ElseIf JEOR(J2, 6) * JEOR(J2 + 1, 6) > 0 And JEOR(J2, 6) <> JEOR(J2 + 1, 6) Then
                If JEOR(J2, 6) > JEOR(J2 + 1, 6) Then
                    J8 = CInt(JEOR(J2, 6) / JEOR(J2 + 1, 6))
                Else
                    J8 = CInt(JEOR(J2 + 1, 6) / JEOR(J2, 6))
                End If
                If J8 > 2 Then
                    MsgBox(J2 & "和" & J2 + 1 & "号单元网格数不同，相差倍数大于2，不合理 ！", MsgBoxStyle.OkOnly, "桥梁荷载试验分析系统——BLT")
                    Exit Function
                Else
                    If JEOR(J2, 6) > JEOR(J2 + 1, 6) Then
                        J8 = JEOR(J2, 6) Mod JEOR(J2 + 1, 6)
                    Else
                        J8 = JEOR(J2 + 1, 6) Mod JEOR(J2, 6)
                    End If
                    If J8 > 0 Then
                        MsgBox(J2 & "和" & J2 + 1 & "号单元网格数不同且互相不能整除 ！", MsgBoxStyle.OkOnly, "桥梁荷载试验分析系统——BLT")
                    End If
                End If
            End If
            SXZ(J2, 5) = SXZ(J2, 1) + danyuanchang(J2)
            SXZ(J2, 6) = SXZ(J2, 5)
            SXZ(J2 + 1, 1) = SXZ(J2, 5)
            SXZ(J2 + 1, 2) = SXZ(J2 + 1, 1)
        Next
        ' After the loop, J2 equals JED, including when JED is 1 and the loop body never runs.
        ' These lines therefore handle the last element.
        If JEOR(J2, 6) > 4 Then
            MsgBox(J2 & "单元网格数不能超过4！", MsgBoxStyle.OkOnly, "桥梁荷载试验分析系统——BLT")
            Exit Function
        End If
        SXZ(J2, 5) = SXZ(J2, 1) + danyuanchang(J2)    '桥面系末单元 x 坐标
        SXZ(J2, 6) = SXZ(J2, 5)

        ' labeh keeps, per section number, the TKZ(0) value left by SectionCoordinate. It is
        ' subtracted from the elevation at each end to fill columns 4 and 8.
        Dim labeh(JS0) As Single
        For J2 = 1 To JS0
            SectionCoordinate(J2, 1)
            labeh(J2) = TKZ(0)
        Next

        '变截面单元坐标转化
        For J2 = 1 To JED
            SXZ(J2, 3) = LiMianZuoBiao_Z(LXJH, SXZ(J2, 1))
            SXZ(J2, 4) = SXZ(J2, 3) - labeh(JEOR(J2, 3))
            SXZ(J2, 7) = LiMianZuoBiao_Z(LXJH, SXZ(J2, 5))
            SXZ(J2, 8) = SXZ(J2, 7) - labeh(JEOR(J2, 4))
        Next

        '计算平均段长
        S4 = 0.0#
        ' The step is JED - 1, so the loop visits only the first and last elements, for example 1
        ' and 5 when JED is 5. With one element the step is 1 and only element 1 is visited.
        If JED > 1 Then
            J8 = JED - 1
        Else
            J8 = 1
        End If
        For J8 = 1 To JED Step J8
            M4 = JieMianKuanDu(J8, 1, 2, 0, Sdel)
            If S4 < M4 Then S4 = M4
        Next
        '以上为没有斜交角度的情况
        S4 = SXZB2(1, 1) - SXZ(1, 1)
        If Math.Abs(S4) > 0.005! Then
            For J2 = 1 To QMXHLZS
                QMXHLZH(J2) = QMXHLZH(J2) - S4
            Next
            For J2 = JED + 1 To JE1
                SXZ(J2, 1) = SXZ(J2, 1) - S4
                SXZ(J2, 2) = SXZ(J2, 2) - S4
                SXZ(J2, 5) = SXZ(J2, 5) - S4
                SXZ(J2, 6) = SXZ(J2, 6) - S4
            Next
            For J2 = 1 To JSIP
                SCIP(J2, 1) = SCIP(J2, 1) - S4  '移动圆弧左右限的位置
            Next
            For J8 = 1 To HZGKZS
                For J2 = 1 To JZZLS(J8)
                    JZZLXXD(J2, 0, J8) = JZZLXXD(J2, 0, J8) - S4   '调整节点坐标
                Next
                For J2 = 1 To QCHZS(J8)
                    QCHZXXD(J2, 1, J8) = QCHZXXD(J2, 1, J8) - S4
                Next
            Next
        End If
        ' If the start and end together moved by more than 1, YXXJZQD and YXXJZZD are reset to the
        ' new deck limits.
        If Math.Abs(SXZB2(1, 1) - SXZ(1, 1)) + Math.Abs(SXZB2(JEDB, 5) - SXZ(JED, 5)) > 1 Then
            YXXJZQD = SXZ(1, 1)
            YXXJZZD = SXZ(JED, 5)
        End If
        ' Only deck rows are scanned, and they were numbered consecutively above, so JL0 ends as
        ' JED + 1.
        JL0 = 0   '全桥最大单元 号
        For J2 = 1 To JED
            For n4 = 1 To 2
                If JEOR(J2, n4) > JL0 Then JL0 = JEOR(J2, n4)
            Next
        Next
        ' Where element J2 + 1 has a nonzero column-8 value, drawHDM prepares that section, and S4
        ' becomes half of JieMianKuanDuL. Both elements beside the boundary must be at least 1.1
        ' times S4 long. For example, with S4 = 0.5, a length of 0.5 gives a ratio of 1.0 and is
        ' rejected, while 0.6 gives 1.2 and passes.
        For J2 = 1 To JED - 1
            n4 = Math.Abs(QMXHLJM(J2 + 1, 0))
            If n4 > 0 Then
                drawHDM(0.0F, n4, 0, 0)
                S4 = 0.5 * JieMianKuanDuL(1, M4)
                Sdel = SXZ(J2, 5) - SXZ(J2, 1)
                M4 = Sdel / S4
                If M4 < 1.1 Then
                    Cursor = Cursors.Default
                    MsgBox(J2 & "号桥面系单元长度（" & Format(Sdel, "0.###") & _
                           "）与系梁半厚度（" & Format(S4, "0.###") & _
                           "）的比值（" & Format(M4, "0.###") & "）太小，无法设置系梁！" & _
                           "建议调整单元长度或系梁宽度。", MsgBoxStyle.OkOnly, "控制参数转换有限元模型模块")
                    Exit Function
                End If
                Sdel = SXZ(J2 + 1, 5) - SXZ(J2 + 1, 1)
                M4 = Sdel / S4
                If M4 < 1.1 Then
                    Cursor = Cursors.Default
                    MsgBox(J2 + 1 & "号桥面系单元长度（" & Format(Sdel, "0.###") & _
                           "）与系梁半厚度（" & Format(S4, "0.###") & _
                           "）的比值（" & Format(M4, "0.###") & "）太小，无法设置系梁！" & _
                           "建议调整单元长度或系梁宽度。", MsgBoxStyle.OkOnly, "控制参数转换有限元模型模块")
                    Exit Function
                End If
            End If
        Next
        ' BackupEle here makes this validated state the one that RestoreEle returns to later.
        Enterexit = True
        PictureNewPM = True
        PictureNew = True
        MainForm.ReDraw()
        MainForm.SectionIni()
        BackupEle()
        READWRITE.SAVEBAK()
        Exit Function
' Runtime errors reach this point, such as CInt or CDbl on non-numeric text. RestoreEle reverts
' the arrays to the last backup.
L0:
        RestoreEle()
        MsgBox("输入数据有误 !", MsgBoxStyle.OkOnly, "桥梁荷载试验分析系统——BLT")
        Exit Function

    End Function
    Private Sub Command3Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command3.Click
        HotKey(Keys.E)
    End Sub
    Private Sub Command5Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Command5.Click
        HotKey(Keys.F1)
    End Sub
    Private Sub Command9Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command9.Click
        HotKey(Keys.C)
    End Sub
    ''' <summary>
    ''' Growing the grid fills the new rows with a formatted index, nodes J2 and J2 + 1, columns 3
    ''' to 7 copied from the old last row, and zeros in columns 8 and 9. Shrinking only drops rows
    ''' from the end. Errors are skipped by On Error Resume Next.
    ''' </summary>
    Private Sub DanyuanxinxiChange()
        Dim J2, J12, cs As Integer
        On Error Resume Next
        J12 = danyuanxinxi.RowCount
        danyuanxinxi.RowCount = CInt(Text1.Text)
        If J12 < CInt(Text1.Text) Then
            For J2 = J12 + 1 To CInt(Text1.Text)
                READWRITE.SettEXT(danyuanxinxi, J2, 0, Drawpicture.FORMATI(J2, 2))
                READWRITE.SettEXT(danyuanxinxi, J2, 1, CStr(J2))
                READWRITE.SettEXT(danyuanxinxi, J2, 2, CStr(J2 + 1))
                For cs = 3 To 7
                    READWRITE.SettEXT(danyuanxinxi, J2, cs, READWRITE.GetText(danyuanxinxi, J12, cs))
                Next
                READWRITE.SettEXT(danyuanxinxi, J2, 8, CStr(0))
                READWRITE.SettEXT(danyuanxinxi, J2, 9, Format(0, "0.000"))
            Next

        End If
    End Sub
    ''' <summary>
    ''' The four panes are shown only when no saved layout exists. BackupEle runs before FormLoad,
    ''' so HotKey(Keys.F) and a No on closing return to the data as it was when the form was
    ''' activated.
    ''' </summary>
    Private Sub qiaomianxi_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        If Not LoadDockLayout(Me.Name.ToString) Then
            MainForm.UltraDockManager1.ControlPanes.Item("截面1").Show()
            MainForm.UltraDockManager1.ControlPanes.Item("结构立面").Show()
            MainForm.UltraDockManager1.ControlPanes.Item("结构平面").Show()
            MainForm.UltraDockManager1.ControlPanes.Item("截面2").Show()
        End If
        Cursor = Cursors.WaitCursor
        SectWeb_YN = True
        FillYN = False
        SolidChange = False
        SolidChange = False
        FillYN = False
        CurrentKJJM = 0 '实体截面显示序号
        GangJinShow = 0
        CaiLiaoShow = 0
        Currentrowindex = 0
        Currentrowindex2 = 0
        ZhiDianShow = 0
        HZGK = 0   '桥面减力梁标志
        YXX_YN = False
        BZYDSHU = 0
        PictureNew = True
        PictureNewS1 = True
        PictureNewS2 = True
        PictureNewPM = True
        BackupEle()
        MainForm.ToolStripStatusLabel.Text = "本表格可与Excel数据交换。在本表选定行按Ctrl+Delete键可删除一个单元，按Ctrl+Insert键可增加一个单元。"
        FormLoad()
        ReDim adjugN(0)
        Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Commits only when something changed. If Enterexit fails, the flag stays set, so closing will
    ''' prompt again.
    ''' </summary>
    Private Sub qiaomianxi_Deactivate(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Deactivate
        SaveDocLayout(Me.Name.ToString)
        If is_Change_Data Then
            If Enterexit() Then
                READWRITE.SAVEBAK()
                is_Change_Data = False
            End If
        End If
    End Sub
    ''' <summary>
    ''' Yes goes through HotKey(Keys.E), which checks the data and backs it up. No restores the last
    ''' backup.
    ''' </summary>
    Private Sub qiaomianxi_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If is_Change_Data Then
            If MsgBox("是否保存桥面系信息当前所做的修改?", MsgBoxStyle.YesNo, "桥梁荷载试验分析系统——BLT") = MsgBoxResult.Yes Then
                HotKey(Keys.E)
                ' HotKey(Keys.E) clears the flag only when Enterexit succeeds, so a failed check
                ' cancels the close and keeps the form open.
                If is_Change_Data Then e.Cancel = True
            Else
                RestoreEle()
                is_Change_Data = False
            End If
            PictureNew = True
            PictureNewPM = True
            MainForm.ReDraw()
        End If
    End Sub


    Private Sub qiaomianxi_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Enter Then
            Enterexit()
            MainForm.ReDraw()
        End If
        If e.Control = True And e.KeyCode = Keys.V Then
            is_Change_Data = True
            e.Handled = True
            CmsPasteDo()
        End If
        If e.KeyCode = Keys.B Then
            is_Change_Data = True
            HotKey(Keys.V)
        End If

        If e.KeyCode = Keys.H Then
            is_Change_Data = True
            HotKey(Keys.H)
        End If

        If e.KeyCode = Keys.J Then
            HotKey(Keys.M)
        End If
        If e.KeyCode = Keys.F Then
            is_Change_Data = True
            HotKey(Keys.C)
        End If

        If e.KeyCode = Keys.E Then HotKey(Keys.E)
        If e.KeyCode = Keys.I Then HotKey(Keys.F)
        If e.Control = True And e.KeyCode = Keys.Insert Then
            is_Change_Data = True
            HotKey(Keys.I)
        End If
        If e.Control = True And e.KeyCode = Keys.Delete Then
            is_Change_Data = True
            HotKey(Keys.D)
        End If
        If e.KeyCode = Keys.F1 Then HotKey(Keys.F1)
        ' The flag is mirrored to MainForm after every key, and NodeMax is set to 5000 whenever it
        ' is set.
        MainForm.is_Change_Data = Me.is_Change_Data
        If is_Change_Data Then NodeMax = 5000
    End Sub
    Public Sub qiaomianxiLoad(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Cursor = Cursors.WaitCursor
        DanYuanShow = 1
        is_Change_Data = False
        SolidChange = False
        FillYN = False
        ' Sizes the left panel to the button width plus 25 pixels.
        SplitContainer1.SplitterDistance = Command9.Width + 25
        Cursor = Cursors.Default
    End Sub
    Private Sub FormLoad()
        Dim J2, cs As Integer
        On Error Resume Next
        If DanYuanShow < 1 Or DanYuanShow > JED Then DanYuanShow = 1
        ' If the LXJH data has fewer than 2 points or does not cover the deck from start to end, a
        ' Yes replaces it with two points 10 beyond each deck end. For example, a deck at 100–250
        ' gets xzh 90 and 260, and x 80 and 270. A No closes this form and opens the other editor
        ' instead.
        If LXJH.dxdzs < 2 Or SXZ(1, 1) < LXJH.xzh(1) Or SXZ(JED, 5) > LXJH.xzh(LXJH.dxdzs) Then
            If MsgBox("桥面曲线数据有误，请选择系统自动修改桥面曲线数据（Y）或转到桥面曲线信息界面修改（N）。", MsgBoxStyle.YesNo, "桥梁荷载试验分析系统——BLT") = MsgBoxResult.Yes Then
                LXJH.dxdzs = 2
                ReDim LXJH.xzh(LXJH.dxdzs)
                ReDim LXJH.zgc(LXJH.dxdzs)
                ReDim LXJH.rbj(LXJH.dxdzs)
                LXJH.xzh(1) = SXZ(1, 1) - 10
                ' The first element's column-3 elevation is reused only when it lies between -100
                ' and 10000; otherwise both levels default to 10.
                If SXZ(1, 3) > -100 And SXZ(1, 3) < 10000 Then
                    LXJH.zgc(1) = SXZ(1, 3)
                    LXJH.zgc(2) = SXZ(JED, 3)
                Else
                    LXJH.zgc(1) = 10
                    LXJH.zgc(2) = 10
                End If
                LXJH.rbj(1) = 0
                LXJH.xzh(2) = SXZ(JED, 5) + 10
                LXJH.rbj(2) = 0
                LXJH.jdzs = 2
                RedimPingQuXiax()
                LXJH.x(1) = LXJH.xzh(1) - 10
                LXJH.x(2) = LXJH.xzh(LXJH.dxdzs) + 10
            Else
                Close()
                MainForm.ShowQMQX()
            End If
        End If

        ' ReDim zeroes the array, so after the loop danyuanchang(0) holds the longest element
        ' length.
        ReDim danyuanchang(JED)
        ' Angles outside ±360 or with magnitude below 1 fall back to 90.
        If ZLLDXJJD < -360 Or ZLLDXJJD > 360 Or Math.Abs(ZLLDXJJD) < 1 Then ZLLDXJJD = 90.0#
        Text13.Text = CStr(ZLLDXJJD)
        If QMXLISANFA < 1 Or QMXLISANFA > 2 Then QMXLISANFA = 1
        Text9.Text = CStr(QMXHXFDSHU)
        If QMXHXFDJU < 0 Then QMXHXFDJU = 0
        Text10.Text = Format(QMXHXFDJU, "0.000")
        Text1.Text = CStr(JED)
        Text6.Text = CStr(SXZ(1, 1))

        danyuanxinxi.RowCount = JED
        For J2 = 1 To JED
            READWRITE.SettEXT(danyuanxinxi, J2, 0, Drawpicture.FORMATI(J2, 2))
            For cs = 1 To 6
                READWRITE.SettEXT(danyuanxinxi, J2, cs, CStr(JEOR(J2, cs)))
            Next
            danyuanchang(J2) = SXZ(J2, 5) - SXZ(J2, 1)
            If danyuanchang(J2) > danyuanchang(0) Then danyuanchang(0) = danyuanchang(J2)
            READWRITE.SettEXT(danyuanxinxi, J2, 7, Format(danyuanchang(J2), "0.000"))
            READWRITE.SettEXT(danyuanxinxi, J2, 8, CStr(QMXHLJM(J2, 0)))
            READWRITE.SettEXT(danyuanxinxi, J2, 9, Format(0.001 * CDbl(QMXHLJM(J2, 1)), "0.000"))
        Next
        MainForm.ReDraw()
        MainForm.SectionIni()
        CmsCopy.Text = "将选定表格行列数据提取到剪贴板中"
        CmsPaste.Text = "将剪贴板数据粘帖到选定表格相应行列中"
        CmsRightMenu.Items.Add(CmsCopy)
        CmsRightMenu.Items.Add(CmsPaste)

    End Sub

    ''' <summary>
    ''' KeyCode 0 is a bulk edit of column col. The loop copies rows 1 to row into Ltemp indexes 0
    ''' to row-1, lets XGL edit them, and writes them back with three decimals for columns 7 and 9
    ''' and as integers otherwise. That branch has its own error handler; the other branches skip
    ''' errors.
    ''' </summary>
    Private Sub HotKey(ByRef KeyCode As Integer)
        Dim num As Integer
        If KeyCode = 0 Then
            On Error GoTo L0
            Dim i As Integer
            ReDim Ltemp(row)
            For i = 0 To row - 1
                Ltemp(i) = CDbl(READWRITE.GetText(danyuanxinxi, i + 1, col))
            Next
            CW = danyuanxinxi.Columns(col).HeaderCell.Value & "(桥面系单元" & DanYuanShow & ")"
            Dim tempxgl As New XGL '定义窗体
            tempxgl.ShowDialog()
            For i = 0 To row - 1
                If col = 7 Or col = 9 Then
                    READWRITE.SettEXT(danyuanxinxi, i + 1, col, Format(Ltemp(i), "0.000"))
                Else
                    READWRITE.SettEXT(danyuanxinxi, i + 1, col, Format(Ltemp(i), "0"))
                End If
            Next
            Label1.Focus()
            Exit Sub
L0:
            MsgBox("输入数据有误 !", MsgBoxStyle.OkOnly, "桥梁荷载试验分析系统——BLT")
            Exit Sub
        End If
        On Error Resume Next
        If KeyCode = Keys.M Then  '形成桥面系铰缝连接实体单元
            ww = 1
            If Not Enterexit() Then Exit Sub
            num = FJED
            Dim tempjfpz As New JFPZ '定义窗体
            tempjfpz.ShowDialog()
            PictureNew = True
            PictureNewPM = True
            ' FJED changing across the JFPZ dialog means new elements were appended. The message
            ' gives their range, from num + 1 to FJED.
            If num <> FJED Then
                MsgBox("桥面系铰缝连接单元已经形成，存放在非桥面系" & num + 1 & "-" & FJED & " 单元，请查看非桥面系单元信息!", MsgBoxStyle.OkOnly, "桥梁荷载试验分析系统——BLT")
                MainForm.ShowFQMX()
            End If
            is_Change_Data = True
        ElseIf KeyCode = Keys.I Then
            ' Adding or deleting rows works only when ww is 2, which the grid click and key
            ' handlers set. Updating Text1 makes the next Enterexit resize the arrays.
            If ww = 2 Then
                READWRITE.AddGridline(danyuanxinxi)
                Label1.Focus()
                Text1.Text = CStr(danyuanxinxi.RowCount)
            End If
            Exit Sub
        ElseIf KeyCode = Keys.D Then
            If ww = 2 Then
                READWRITE.DelGridline(danyuanxinxi)
                Label1.Focus()
                Text1.Text = CStr(danyuanxinxi.RowCount)
            End If
        ElseIf KeyCode = Keys.C Then
            ww = 1
            If Enterexit() Then
                Dim tempfz As New Fuzhi '定义窗体
                tempfz.ShowDialog()
                PictureNew = True
                PictureNewPM = True
                FormLoad()
            Else
                Exit Sub
            End If
        ElseIf KeyCode = Keys.H Then
            Dim temphbdy As New Hbdy
            temphbdy.ShowDialog()
            PictureNew = True
            PictureNewPM = True
            FormLoad()
        ElseIf KeyCode = Keys.V Then
            If Enterexit() Then
                VarSection.MdiParent = MainForm
                VarSection.Show()
                VarSection.Focus()
                FormLoad()
            Else
                Exit Sub
            End If
        ElseIf KeyCode = Keys.E Then
            If Enterexit() Then
                is_Change_Data = False
                BackupEle()
                FormLoad()
                MainForm.ReDraw()
                MsgBox("当前页面数据已经保存 !", MsgBoxStyle.OkOnly, "桥梁荷载试验分析系统——BLT")
            Else
                Exit Sub
            End If
        ElseIf KeyCode = Keys.F Then
            If MsgBox("是否确定还原本页面数据？", MsgBoxStyle.YesNo, "桥梁荷载试验分析系统——BLT") = MsgBoxResult.No Then Exit Sub
            RestoreEle()
            PictureNew = True
            PictureNewPM = True
            FormLoad()

        ElseIf KeyCode = Keys.F1 Then
            Dim strHelpFile As String
            ' The help file is looked up beside the executable and opened at a keyword index
            ' entry.
            strHelpFile = System.IO.Path.GetDirectoryName(Application.ExecutablePath) + "\BLT.chm"
            Help.ShowHelp(Command5, strHelpFile, HelpNavigator.KeywordIndex, "桥面系单元信息")
        Else
            Exit Sub
        End If
    End Sub


    ''' <summary>
    ''' Marks the grid as the active target with ww = 2 and makes DanYuanShow the one-based element
    ''' number. The status bar shows each end as the average of its paired SXZ columns.
    ''' </summary>
    Private Sub danyuanxinxi_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles danyuanxinxi.CellClick
        On Error Resume Next
        ww = 2
        DanYuanShow = e.RowIndex + 1
        SolidChange = False
        FillYN = False
        MainForm.ToolStripStatusLabel.Text = DanYuanShow & "单元坐标：x1=" & Format(0.5 * (SXZ(DanYuanShow, 1) + SXZ(DanYuanShow, 2)), "0.000") & _
                                    ",y1=" & Format(0.5 * (SXZ(DanYuanShow, 3) + SXZ(DanYuanShow, 4)), "0.000") & _
                                    ",x2=" & Format(0.5 * (SXZ(DanYuanShow, 5) + SXZ(DanYuanShow, 6)), "0.000") & _
                                    ",y2=" & Format(0.5 * (SXZ(DanYuanShow, 7) + SXZ(DanYuanShow, 8)), "0.000")
        col = e.ColumnIndex
        Currentrowindex = e.RowIndex
        MainForm.SectionIni()
        MainForm.ReDraw()
    End Sub

    Private Sub danyuanxinxi_CellDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles danyuanxinxi.CellDoubleClick
        ww = 2
        ' row comes from Text1 rather than the grid's row count. Only columns 1 to 9 open the bulk
        ' editor.
        row = CInt(Text1.Text)
        If col > 0 And col < 10 Then HotKey(0)
    End Sub

    Private Sub danyuanxinxi_CellValueChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles danyuanxinxi.CellValueChanged
        ' Fires for programmatic fills such as FormLoad as well as user edits.
        ModelYN = True
    End Sub

    Private Sub danyuanxinxi_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles danyuanxinxi.KeyDown
        On Error Resume Next
        ww = 2
        If e.Alt Then
            row = CInt(Text1.Text)
            If col > 0 And col < 10 Then HotKey(0)
        End If
        ' Any key pressed in the grid marks the data as changed; Alt also opens the bulk editor
        ' for the current column.
        is_Change_Data = True
        MainForm.is_Change_Data = Me.is_Change_Data
    End Sub
    Private Sub danyuanxinxi_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles danyuanxinxi.KeyUp
        If (e.KeyCode = Keys.Down) Or (e.KeyCode = Keys.Up) Then
            DanYuanShow = sender.CurrentRow.Index + 1
            SolidChange = False
            FillYN = False
            MainForm.ToolStripStatusLabel.Text = DanYuanShow & "单元坐标：x1=" & Format(0.5 * (SXZ(DanYuanShow, 1) + SXZ(DanYuanShow, 2)), "0.000") & _
                                       ",y1=" & Format(0.5 * (SXZ(DanYuanShow, 3) + SXZ(DanYuanShow, 4)), "0.000") & _
                                       ",x2=" & Format(0.5 * (SXZ(DanYuanShow, 5) + SXZ(DanYuanShow, 6)), "0.000") & _
                                       ",y2=" & Format(0.5 * (SXZ(DanYuanShow, 7) + SXZ(DanYuanShow, 8)), "0.000")
            MainForm.SectionIni()
            MainForm.ReDraw()
        End If
        If (e.KeyCode = Keys.Right) Or (e.KeyCode = Keys.Left) Then
            col = sender.CurrentCell.ColumnIndex
        End If


    End Sub
    Private Sub CmsCopyClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmsCopy.Click
        Clipboard.SetDataObject(danyuanxinxi.GetClipboardContent)
    End Sub

    Private Sub CmsPasteClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmsPaste.Click
        is_Change_Data = True
        MainForm.is_Change_Data = Me.is_Change_Data
        CmsPasteDo()
    End Sub
    ''' <summary>
    ''' Splits clipboard text on CR, drops a final element that is only LF, trims the leading LF
    ''' from each line, and splits it on tabs. For example, "1\t2\r\n3\t4\r\n" gives two rows.
    ''' Values land from the top-left selected cell. Cells past the grid edge are ignored, and
    ''' nothing is pasted when no cell is selected.
    ''' </summary>
    Private Sub CmsPasteDo()
        Dim yu As String = Clipboard.GetText
        Dim RowAry() As String = yu.Split(ChrW(13))
        Dim cy As DataGridView = danyuanxinxi

        If RowAry(RowAry.Length - 1) = ChrW(10) Then ReDim Preserve RowAry(RowAry.Length - 2)
        If cy.GetCellCount(DataGridViewElementStates.Selected) > 0 Then
            Dim pasteRow As Integer
            Dim Row0 As Integer = cy.RowCount
            Dim Col0 As Integer = cy.ColumnCount
            Dim minrow As Integer = Row0
            Dim mincol As Integer = Col0

            '获取当前选定单元左上角坐标
            For Each cellItem As DataGridViewCell In cy.SelectedCells
                If minrow > cellItem.RowIndex Then
                    minrow = cellItem.RowIndex
                End If
                If mincol > cellItem.ColumnIndex Then
                    mincol = cellItem.ColumnIndex
                End If
            Next
            For pasteRow = 0 To RowAry.Length - 1
                Dim results() As String = RowAry(pasteRow).TrimStart(ChrW(10)).Split(ChrW(9))
                For j As Integer = 0 To results.Length - 1
                    If j + mincol < Col0 And pasteRow + minrow < Row0 Then
                        cy.Item(j + mincol, pasteRow + minrow).Value = results(j)
                    End If
                Next
            Next
        End If
    End Sub
    Private Sub QMXHLXX_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)
        If (e.KeyCode = Keys.Down) Or (e.KeyCode = Keys.Up) Then
            DanYuanShow = sender.CurrentRow.Index
        End If
        If (e.KeyCode = Keys.Right) Or (e.KeyCode = Keys.Left) Then
            col = sender.CurrentCell.ColumnIndex
        End If
    End Sub

    Private Sub Command2Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Command2.Click
        HotKey(Keys.F)
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        HotKey(Keys.M)
    End Sub

End Class
