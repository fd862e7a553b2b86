' Switches the 3D result form between buckling, modal, stress and displacement views, and
' integrates section forces over regions the user picks. UpdateStressAndDis and LIANFGE rebuild
' the step list in jieduanhao, set the shared Assistance read flags and one stressState display
' flag for the chosen view, and then select the entry for stressState.TimeStep. RemoveTables drops
' the TabPageCD, TabPageJF and TabPageDM pages for the buckling and modal views, and RestoreTables
' puts them back for load-case views. ButtonJF_Click asks SetCD_JF to write CD_JF_3D.dat, reads
' each requested region from it, integrates stresses across the region and fills DataGridViewJF.
Partial Public Class ShowResult3D
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' k picks the view: 0 for stress (or buckling when buckling modes exist), 1 for modal and 2
    ''' for displacement. With a positive LISANFAN the branches are tried in order, so k = 0 with
    ''' QQZS &gt; 0 shows buckling, not stress. If no branch matches, the list and flags stay as
    ''' they were and only Initial has run. A zero or negative LISANFAN passes k to LIANFGE.
    ''' </summary>
    Private Sub UpdateStressAndDis(ByVal LISANFAN As Integer, ByVal k As Integer)

        Assistance.stressState.Initial()
        If LISANFAN > 0 Then
            '显示应力云图
            If Assistance.QQZS > 0 And Assistance.Isshowshell = False And k = 0 Then
                Label12.Text = "屈曲:"
                jieduanhao.Items.Clear()
                ' Modes are numbered from 1, so mode i sits at list index i - 1, which matches the
                ' TimeStep - 1 selection below.
                For ii = 1 To Assistance.QQZS Step 1
                    jieduanhao.Items.Add(CStr(ii))
                Next ii
                RemoveTables()
                TabControlJF.TabPages(0).Text = "查看指定单元屈曲分析计算结果"
                TabControlTX.TabPages(0).Text = "屈曲云图"
                ' Only one of the four read flags is set here. The modal and load-case branches
                ' each set their own combination.
                Assistance.IsreadDis = False
                Assistance.IsreadModal = False
                Assistance.IsreadStress = False
                Assistance.IsreadBuck = True

                Assistance.stressState.IsShowBucklingCloud = True
                ' TimeStep must lie between 1 and QQZS. Outside that range the SelectedIndex
                ' assignment throws, because clearing Items has already emptied the list.
                jieduanhao.SelectedIndex = Assistance.stressState.TimeStep - 1

            ElseIf Assistance.Isshowshell = False And Assistance.MTZS > 0 And k = 1 Then

                Label12.Text = "模态："
                jieduanhao.Items.Clear()
                For ii = 1 To Assistance.MTZS Step 1
                    jieduanhao.Items.Add(CStr(ii))
                Next ii

                RemoveTables()
                TabControlJF.TabPages(0).Text = "查看指定单元模态计算结果"
                TabControlTX.TabPages(0).Text = "模态图"
                Assistance.IsreadDis = False
                Assistance.IsreadModal = True
                Assistance.IsreadStress = False
                Assistance.IsreadBuck = False


                Assistance.stressState.IsshowModal = True
                jieduanhao.SelectedIndex = Assistance.stressState.TimeStep - 1

            ElseIf Assistance.GKZS > 0 And Assistance.Isshowshell = False And k <> 1 Then

                ' Index 0 is self-weight and index i is load case i. With GKZS = 3 the list reads
                ' 自重荷载, 工况1, 工况2, and TimeStep 2 selects 工况1.
                Label12.Text = "查询:"
                jieduanhao.Items.Clear()
                jieduanhao.Items.Add("自重荷载")
                If Assistance.GKZS = 0 Then Exit Sub
                For ii = 2 To Assistance.GKZS Step 1
                    jieduanhao.Items.Add("工况" & CStr(ii - 1))
                Next ii

                RestoreTables()
                TabControlTX.TabPages(0).Text = "结构云图"
                Assistance.IsreadDis = True
                Assistance.IsreadModal = False
                Assistance.IsreadStress = True
                Assistance.IsreadBuck = False
                ' The stress component comes from the index selected in cboxAimstress before the
                ' cloud flag is raised.
                Assistance.stressState.GetAimstress(cboxAimstress.SelectedIndex, False)
                ' k = 0 raises the stress cloud and k = 2 raises the displacement cloud. Both
                ' share the same list and read flags.
                If k = 0 Then
                    Assistance.stressState.IsShowStressCloud = True
                ElseIf k = 2 Then
                    Assistance.stressState.IsShowDisCloud = True
                End If

                jieduanhao.SelectedIndex = Assistance.stressState.TimeStep - 1


            ElseIf Assistance.Isshowshell = True And Assistance.Showtype = 2 And k <> 1 Then
                ' Shell models reach this branch only when Showtype is 2. Unlike the branch above,
                ' GKZS = 0 exits here before the list is cleared, so the earlier entries remain.
                Label12.Text = "查询:"
                If Assistance.GKZS = 0 Then Exit Sub
                jieduanhao.Items.Clear()
                jieduanhao.Items.Add("自重荷载")
                For ii = 2 To Assistance.GKZS Step 1
                    jieduanhao.Items.Add("工况" & CStr(ii - 1))
                Next ii

                RestoreTables()
                TabControlTX.TabPages(0).Text = "结构云图"
                Assistance.IsreadDis = True
                Assistance.IsreadModal = False
                Assistance.IsreadStress = True
                Assistance.IsreadBuck = False
                Assistance.stressState.GetAimstress(cboxAimstress.SelectedIndex, False)
                If k = 0 Then
                    Assistance.stressState.IsShowStressCloud = True
                ElseIf k = 2 Then
                    Assistance.stressState.IsShowDisCloud = True
                End If

                jieduanhao.SelectedIndex = Assistance.stressState.TimeStep - 1
            End If

            ' Repaints the progress bar after any branch of the positive-LISANFAN path, including
            ' when no branch matched.
            ProgressBar.Invalidate()
        Else

            LIANFGE(k)

        End If

    End Sub
    ''' <summary>
    ''' Handles k without the buckling and shell checks. The stress case (k = 0) leaves Label12 and
    ''' the tab pages untouched.
    ''' </summary>
    Public Sub LIANFGE(ByVal k As Integer)
        If k = 0 Then
            If Assistance.GKZS > 0 Then
                '显示应力云图

                jieduanhao.Items.Clear()

                jieduanhao.Items.Add("自重荷载")
                For ii = 2 To Assistance.GKZS Step 1
                    jieduanhao.Items.Add("工况" & CStr(ii - 1))
                Next ii

                Assistance.IsreadDis = True
                Assistance.IsreadModal = False
                Assistance.IsreadStress = True
                Assistance.IsreadBuck = False
                ' The stress lookup is chosen by the combo's text, not its index. Any entry
                ' containing 桁架单元 goes to the truss lookup, and everything else goes to
                ' GetLiangGeAimshtress.
                If cboxAimstress.Text.Contains("桁架单元") Then
                    Assistance.stressState.GetTrussAimstress(cboxAimstress.Text)
                Else
                    Assistance.stressState.GetLiangGeAimshtress(cboxAimstress.Text)
                End If
                Assistance.stressState.IsShowStressCloud = True
                jieduanhao.SelectedIndex = Assistance.stressState.TimeStep - 1
            End If
        ElseIf k = 1 Then
            ' The modal case repeats the modal branch of UpdateStressAndDis, so the selection
            ' again needs TimeStep between 1 and MTZS.
            If Assistance.MTZS > 0 Then

                Label12.Text = "模态"
                jieduanhao.Items.Clear()
                If Assistance.MTZS = 0 Then Exit Sub
                For ii = 1 To Assistance.MTZS
                    jieduanhao.Items.Add(CStr(ii))
                Next ii
                RemoveTables()
                TabControlJF.TabPages(0).Text = "查看指定单元模态计算结果"
                TabControlTX.TabPages(0).Text = "模态图"
                Assistance.IsreadDis = False
                Assistance.IsreadModal = True
                Assistance.IsreadStress = False
                Assistance.IsreadBuck = False

                Assistance.stressState.IsshowModal = True

                jieduanhao.SelectedIndex = Assistance.stressState.TimeStep - 1
            End If

        ElseIf k = 2 Then
            jieduanhao.Items.Clear()
            Dim Maxstep As Integer
            ' With ANTYPE = 2 the displacement list is sized by the mode count, but its entries
            ' are still labelled as self-weight and load cases.
            If Assistance.ANTYPE = 2 Then
                Maxstep = Assistance.MTZS
            Else
                Maxstep = Assistance.GKZS
            End If


            jieduanhao.Items.Add("自重荷载")
            ' With Maxstep = 0 the list holds only the self-weight entry, and the method returns
            ' before any flag is set. With Maxstep = 1 the loop below adds nothing.
            If Maxstep = 0 Then Exit Sub
            For ii = 2 To Maxstep Step 1
                jieduanhao.Items.Add("工况" & CStr(ii - 1))
            Next ii

            Assistance.IsreadDis = True
            Assistance.IsreadModal = False
            Assistance.IsreadStress = True
            Assistance.IsreadBuck = False

            Assistance.stressState.IsShowDisCloud = True
            jieduanhao.SelectedIndex = Assistance.stressState.TimeStep - 1

        End If
    End Sub
    ''' <summary>
    ''' The Contains checks make repeated calls harmless, because a page already present is never
    ''' inserted twice.
    ''' </summary>
    Private Sub RestoreTables()

        Label12.Text = "查询："
        If Not (TabControlJF.TabPages.Contains(TabPageCD)) Then
            TabControlJF.TabPages.Insert(0, TabPageCD)
        End If
        ' TabPageJF goes in at index 1, right after TabPageCD, which the previous step guarantees
        ' is at index 0. Both this page and TabPageDM are handled only when mainprog.IsAddQYJF is
        ' set.
        If Not (TabControlJF.TabPages.Contains(TabPageJF)) And mainprog.IsAddQYJF Then
            TabControlJF.TabPages.Insert(1, TabPageJF)
        End If
        If Not (TabControlTX.TabPages.Contains(TabPageDM)) And mainprog.IsAddQYJF Then
            TabControlTX.TabPages.Add(TabPageDM)
        End If
    End Sub
    ''' <summary>
    ''' Mirrors RestoreTables: TabPageCD is always removed, and the other two pages are removed only
    ''' under mainprog.IsAddQYJF.
    ''' </summary>
    Private Sub RemoveTables()

        If TabControlJF.TabPages.Contains(TabPageCD) Then
            TabControlJF.TabPages.Remove(TabPageCD)
        End If
        If TabControlJF.TabPages.Contains(TabPageJF) And mainprog.IsAddQYJF Then
            TabControlJF.TabPages.Remove(TabPageJF)
        End If
        If TabControlTX.TabPages.Contains(TabPageDM) And mainprog.IsAddQYJF Then
            TabControlTX.TabPages.Remove(TabPageDM)
        End If
    End Sub

    ''' <summary>
    ''' Section force integration is refused for models that have beams or shells. For the remaining
    ''' models, stresses for the current TimeStep are loaded and the region IDs are parsed from
    ''' TextBoxJF. Each matching region in CD_JF_3D.dat then becomes one grid row and one
    ''' ProfileInfor entry.
    ''' </summary>
    Private Sub ButtonJF_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonJF.Click
        Dim NumberOfElements As Integer
        Dim JFelemID As Integer
        Dim Result(40) As Single
        Dim k As Integer, fileText As String
        Dim nR As Integer, row As Integer
        Dim Sx As Single, sy As Single, Sz As Single, Sxy As Single, Syz As Single, Szx As Single
        Dim arrint(4000) As Integer
        ' Any runtime error below jumps to errGoTo1, which closes the file and resets the cursor.
        On Error GoTo errGoTo1

        If Assistance.curElement.BeamList.Count > 0 Then Beep() : MsgBox("梁格体系不能进行截面内力查询！", MsgBoxStyle.OkOnly, "结果查询模块") : Exit Sub
        If Assistance.curElement.Shelllist.Count > 0 Then Beep() : MsgBox("板壳单元不能进行截面内力查询！", MsgBoxStyle.OkOnly, "结果查询模块") : Exit Sub


        '赋初值
        Assistance.IsreadDis = True
        Assistance.IsreadStress = True
        ' Result data and node stresses for the current step are loaded before integration,
        ' because SectionIntegral is given the same TimeStep.
        Assistance.ReadResultData(Assistance.stressState.TimeStep)
        Assistance.curElement.GetNodeStressByManyNodes(Assistance.stressState.TimeStep)
        ' The parsed IDs are read from arrint(1) to arrint(NumberOfElements) in the matching loop
        ' below, and the grid gets exactly one row per ID.
        Call str_IntNo(TextBoxJF.Text, arrint, NumberOfElements)
        DataGridViewJF.Visible = True
        If NumberOfElements <> 0 Then
            DataGridViewJF.RowCount = NumberOfElements
        Else
            Beep()
            MsgBox("未定义积分区域!", , "结果查询模块")
            Exit Sub
        End If

        ' ProfileInfor is rebuilt on every click, so only the regions from this query stay in it.
        ProfileInfor = New Dictionary(Of Integer, openglFramework.Rectangular)
        ' 积分区域按当前模型与路线写入 CD_JF_3D.dat（与测点查询相同）
        If Not SetCD_JF() Then Exit Sub


        fileText = " "
        F = FreeFile()
        FileOpen(F, OUTPath & "CD_JF_3D.dat", OpenMode.Input)
        row = -1
        nR = 0
        Me.Cursor = Cursors.WaitCursor
        Do Until EOF(F)
            fileText = LineInput(F)
            If InStr(fileText, "内力积分区域总数：") > 0 Then
                k = READWRITE.kNstr(fileText, "：") + 1
                ' Up to nine characters after the full-width colon are converted to the region
                ' count, and the next line is skipped.
                nR = Mid(fileText, k, 9)
                fileText = LineInput(F)
                ' Each region record holds an ID, 17 numbers in Result(0) to Result(16) and a
                ' trailing text field that is shown in column 1.
                For jj = 1 To nR
                    Input(F, JFelemID)
                    For ii = 0 To 16
                        Input(F, Result(ii))
                    Next
                    Input(F, fileText)
                    ' Each record is compared with every requested ID. Because Dictionary.Add
                    ' raises on a repeated key, listing the same ID twice ends in the error
                    ' handler.
                    For k = 1 To NumberOfElements
                        If (JFelemID = arrint(k)) Then
                            row = row + 1
                            ' Row indexes run from 0, and the grid has only NumberOfElements rows.
                            ' The 2000 cap stops reading altogether, not just the current region.
                            If (row > 2000) Then GoTo loopexit

                            DataGridViewJF.Rows(row).Cells(0).Value = JFelemID
                            DataGridViewJF.Rows(row).Cells(1).Value = fileText

                            ' Columns 8 to 10 show the vectors from Result(9..11) and
                            ' Result(12..14) and the point from Result(6..8). Columns 11 and 12
                            ' show Result(15) and Result(16), and columns 13 to 18 show
                            ' Result(0..5).
                            DataGridViewJF.Rows(row).Cells(8).Value = Format(Result(9), "0.000") & ", " & Format(Result(10), "0.000") & ", " & Format(Result(11), "0.000")

                            DataGridViewJF.Rows(row).Cells(9).Value = Format(Result(12), "0.000") & ", " & Format(Result(13), "0.000") & ", " & Format(Result(14), "0.000")

                            DataGridViewJF.Rows(row).Cells(10).Value = Format(Result(6), "0.000") & ", " & Format(Result(7), "0.000") & ", " & Format(Result(8), "0.000")

                            DataGridViewJF.Rows(row).Cells(11).Value = Format(Result(15), "0.000")
                            DataGridViewJF.Rows(row).Cells(12).Value = Format(Result(16), "0.000")

                            For ii = 0 To 5 Step 1
                                DataGridViewJF.Rows(row).Cells(ii + 13).Value = Format(Result(ii), "0.000")
                            Next ii

                            Dim pt As New Geometry.Point3D(Result(6), Result(7), Result(8))
                            Dim nodenormal As New Geometry.Vector(Result(9), Result(10), Result(11))
                            Dim prxz As New Geometry.Vector(Result(12), Result(13), Result(14))
                            ' The rectangle takes Result(16) before Result(15), while
                            ' SectionIntegral below takes them in the opposite order.
                            Dim rtg As New openglFramework.Rectangular(pt, prxz, nodenormal, Result(16), Result(15))
                            ProfileInfor.Add(JFelemID, rtg)
                            ' Cells inside the region are subdivided only when IsGetaimface is
                            ' set.
                            If IsGetaimface Then
                                Assistance.curElement.GetsubdivisionCells(JFelemID, rtg)
                            End If
                            ' The six integrated components come back through the ByRef arguments.
                            ' A False result stops the whole query, and any rows already filled
                            ' stay visible.
                            If Assistance.curElement.SectionIntegral(JFelemID, nodenormal, prxz, pt, Result(15), Result(16), Assistance.stressState.TimeStep, Sx, sy, Sz, Syz, Szx, Sxy) = False Then '水平y轴X竖直z轴Y,max,min,mean
                                Beep()
                                Me.Cursor = Cursors.Default

                                MsgBox(CStr(JFelemID) & "截面内力积分计算错误!", , "结果查询模块")
                                FileClose(F)
                                Exit Sub
                            End If
                            ' Columns 2 to 7 hold Sx, sy, Sz, Syz, Szx and Sxy, each passed
                            ' through FORMATR with arguments 12 and 2.
                            DataGridViewJF.Rows(row).Cells(2).Value = FORMATR(Sx, 12, 2)
                            DataGridViewJF.Rows(row).Cells(3).Value = FORMATR(sy, 12, 2)
                            DataGridViewJF.Rows(row).Cells(4).Value = FORMATR(Sz, 12, 2)
                            DataGridViewJF.Rows(row).Cells(5).Value = FORMATR(Syz, 12, 2)
                            DataGridViewJF.Rows(row).Cells(6).Value = FORMATR(Szx, 12, 2)
                            DataGridViewJF.Rows(row).Cells(7).Value = FORMATR(Sxy, 12, 2)
                        End If
                    Next
                Next
            End If
        Loop
' Reached either after the end of the file or through the row cap, and in both cases the file is
' closed and the cursor reset.
loopexit:
        FileClose(F)
        Me.Cursor = Cursors.Default
        Exit Sub
' Closes the file and resets the cursor, then reports the error.
errGoTo1:
        Beep()
        FileClose(F)
        Me.Cursor = Cursors.Default
        MsgBox("积分结果查看有误！", , "结果查询模块")
    End Sub
End Class
