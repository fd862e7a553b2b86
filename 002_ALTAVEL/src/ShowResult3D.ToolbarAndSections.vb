' Handles the result form's toolbar, its section-query grid and its measure-point grid, on two
' OpenGL views. ProgressBar shows the model, keyed by integer entities. OpenGLDuanMian shows a cut
' section. The handlers share form state: stressState picks what is drawn, curElement builds
' geometry and labels, and the flags isshownodeindex, isshowcellIndex, isshowRefer_nodeindex,
' Showtype, Eletype and CDrow persist between clicks. Several handlers find entities by key
' 0..Count-1 and add new ones at key Count, so they rely on the main view's keys staying
' contiguous from zero.
Option Explicit On
Option Strict On

Imports openglFramework
Imports Geometry
Imports ALTAVEL.Assistance
Imports Bridge3DShow

Partial Public Class ShowResult3D
    Inherits System.Windows.Forms.Form

    '隐藏所有点和三角面
    Private Sub CPPF()
        ' Matches on the exact runtime type name, so subclasses of Point or TriangularFace are not
        ' hidden; the loop never removes entities, it only sets Visible.
        Dim elem As openglFramework.EntityStandard
        For Each elem In ProgressBar.entities.Values
            If elem.GetType().FullName = "openglFramework.Point" Then
                elem.Visible = False
                Continue For
            End If
            If elem.GetType().FullName = "openglFramework.TriangularFace" Then
                elem.Visible = False
                Continue For
            End If
        Next
    End Sub


    '找到第一个与pl相交的单元
    Private Function GetintersecCell(ByVal Celllist As Dictionary(Of Integer, openglFramework.Cell), ByVal pl As Geometry.Face) As openglFramework.Cell
        ' Walks keys 1..Count, so Celllist must be keyed contiguously from 1, or the lookup raises
        ' KeyNotFoundException. An empty dictionary returns Nothing, but a non-empty one with no
        ' intersecting cell returns a fresh empty Cell, so callers must handle both results.
        Dim i As Integer
        If Celllist.Count = 0 Then
            Return Nothing
        End If
        Dim cell As New openglFramework.Cell
        For i = 0 To Celllist.Count - 1 Step 1
            If Celllist(i + 1).IsCellIntersectofPlane(pl) Then
                cell = Celllist(i + 1)
                Exit For
            End If
        Next
        Return cell
    End Function

    '改变整个模型地尺寸后，重新设置其最佳观察视图
    Private Sub ShowRedult3D_MaximumSizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.MaximumSizeChanged
        ' Refits the main camera to the whole model when the form's maximum size changes; skipped
        ' before the view exists.
        If Not ProgressBar Is Nothing Then
            ProgressBar.ZoomFit()
        End If
    End Sub
    Private Sub DataGridViewJF_CellClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DataGridViewJF.CellClick
        Dim i As Integer
        ' A click on the header row gives RowIndex -1 and is ignored.
        If e.RowIndex < 0 Then Exit Sub
        ' Hides points and section triangles left over from an earlier query, so only the plane
        ' added below stays visible. ContainsKey guards against gaps in the key range.
        For i = 0 To ProgressBar.entities.Count - 1
            If (i >= ProgressBar.entities.Count) Then Exit For
            If ProgressBar.entities.ContainsKey(i) Then
                Dim elemtype As Type = ProgressBar.entities(i).GetType()
                If elemtype.FullName = "openglFramework.Point" Then
                    Dim groupentities As openglFramework.EntityStandard = CType(ProgressBar.entities(i), openglFramework.EntityStandard)
                    groupentities.Visible = False
                End If
                If elemtype.FullName = "openglFramework.TriangularFace" Then
                    Dim groupentities As openglFramework.EntityStandard = CType(ProgressBar.entities(i), openglFramework.EntityStandard)
                    groupentities.Visible = False
                End If
            End If
        Next

        ' Section view overlay: icon, legend and origin on; bounding box, progress and labels off.
        OpenGLDuanMian.ShowUCSIcon = True
        OpenGLDuanMian.ShowLegend = True
        OpenGLDuanMian.ShowOrigin = True
        OpenGLDuanMian.ShowBoundingBox = False
        OpenGLDuanMian.ShowProgress = False
        OpenGLDuanMian.ShowLabels = False

        Dim str() As String
        ' Time step 1 is the deadweight case; later steps are numbered from 1. For example,
        ' TimeStep 3 produces the caption "Cond 2".
        If stressState.TimeStep > 1 Then
            OpenGLDuanMian.TypeNote = stressState.AimStress.ToString + "(MPa)  Cond " + CType((stressState.TimeStep - 1), String) + "       " + Time + "       BLT_" + Vision
        Else
            OpenGLDuanMian.TypeNote = stressState.AimStress.ToString + "(MPa)  Deadweight       " + Time + "       BLT_" + Vision
        End If
        Dim Interestplane As Rectangular = New Rectangular
        ' Column 0 holds the region number (a query need not start at region 1); index + 1 is the
        ' ProfileInfor key and numbers the section in ProSection and in the error message.
        Dim index As Integer = CInt(DataGridViewJF.Rows(e.RowIndex).Cells(0).Value) - 1
        ' Stops quietly if the region has no stored plane or the stored plane is Nothing.
        If Not ProfileInfor.TryGetValue(index + 1, Interestplane) OrElse Interestplane Is Nothing Then Exit Sub
        ' Splits the four-cornered plane along the n1–n3 diagonal into two red triangles
        ' (n1,n2,n3) and (n3,n4,n1), so it can be drawn with triangle entities.
        Dim tp1 As New TriangularFace(Interestplane._n1, Interestplane._n2, Interestplane._n3, Color.Red)
        Dim tp2 As New TriangularFace(Interestplane._n3, Interestplane._n4, Interestplane._n1, Color.Red)

        ' Count is used as the next free key, which holds only while keys run 0..Count-1. If that
        ' key is already taken, the triangle is skipped rather than overwriting an entity.
        Dim len As Integer = ProgressBar.entities.Count
        If Not ProgressBar.entities.ContainsKey(len) Then ProgressBar.entities.Add(len, tp1)
        Dim len2 As Integer = ProgressBar.entities.Count
        If Not ProgressBar.entities.ContainsKey(len2) Then ProgressBar.entities.Add(len2, tp2)


        ' The plane triangles are already added at this point, so the plane stays shown in the
        ' main view even when the displacement-cloud or sectioning checks below exit.
        If (stressState.IsShowDisCloud = True) Then
            Beep()
            MsgBox("要想查看剖分截面云图，请选择应力云图选项！", MsgBoxStyle.OkOnly, "结果查询模块")
            Exit Sub
        End If
        ' ProSection builds the section into OpenGLDuanMian from the plane, the selected stress
        ' and the time step. False means the region could not be cut and nothing is shown.
        If curElement.ProSection(index + 1, Interestplane, stressState.AimStress, stressState.TimeStep, OpenGLDuanMian) = False Then
            Beep()
            MsgBox(CStr(index + 1) + "积分区域剖分错误!", MsgBoxStyle.OkOnly, "结果查询模块")
            Exit Sub
        End If
        ' Switches to the section tab, then resizes the section view to its new contents before
        ' both views repaint.
        TabControlTX.SelectTab(1)
        OpenGLDuanMian.UpdateModelSize(True)
        OpenGLDuanMian.Invalidate()
        ProgressBar.Invalidate()
    End Sub
    '设置梁单元显示宽度
    Private Sub ToolStripButtonGC_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButtonGC.Click
        ' The beam-definition dialog is reused with its colour controls hidden. Its height is cut
        ' to the OK button plus GroupBox1 plus a 60-pixel margin, so the hidden rows leave no gap.
        If BeamDefine Is Nothing Then Exit Sub
        BeamDefine.BeamCellcolr.Visible = False
        BeamDefine.BtnBeamCellcolr.Visible = False
        BeamDefine.Height = BeamDefine.BtnSure.Height + BeamDefine.GroupBox1.Height + 60
        BeamDefine.ShowDialog()
        ' The width is stored in stressState and then applied to whichever cloud is on screen:
        ' stress if IsShowStressCloud, otherwise displacement.
        If BeamDefine.IsDone = True Then
            stressState.BeamWidth = BeamDefine.BeamWidth
            If stressState.IsShowStressCloud = True Then
                curElement.SetBeamWidth_Stress(ProgressBar, BeamDefine.BeamWidth, BeamDefine.IsShowOriginal)
            Else
                curElement.SetBeamWidth_Displace(ProgressBar, BeamDefine.BeamWidth, BeamDefine.IsShowOriginal)
            End If

            ProgressBar.Invalidate()
        End If
    End Sub

    '选择背景色
    Private Sub ToolStripButton1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton1.Click
        Dim ColorDia As New ColorDialog
        If ColorDia.ShowDialog() = Windows.Forms.DialogResult.OK Then
            ' Setting both gradient ends to the same colour gives a solid background; the view
            ' repaints even if the dialog is cancelled.
            OpenGLDuanMian.backgroundTopColor = ColorDia.Color
            OpenGLDuanMian.backgroundBottomColor = ColorDia.Color
        End If
        OpenGLDuanMian.Invalidate()
    End Sub

    Private Sub ToolStripButton4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton4.Click
        If OpenGLDuanMian Is Nothing Then Exit Sub
        OpenGLDuanMian.ShadingMode = openglFramework.OpenGLControl.shadingType.Smooth
    End Sub
    Private Sub ToolStripButton5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton5.Click
        If OpenGLDuanMian Is Nothing Then Exit Sub
        OpenGLDuanMian.ShadingMode = openglFramework.OpenGLControl.shadingType.Wireframe
    End Sub
    Private Sub ToolStripButton6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton6.Click
        If OpenGLDuanMian Is Nothing Then Exit Sub
        OpenGLDuanMian.ShadingMode = openglFramework.OpenGLControl.shadingType.Flat
    End Sub
    Private Sub ToolStripButton8_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton8.Click
        If OpenGLDuanMian Is Nothing Then Exit Sub
        ' Interaction modes are exclusive: each mode button sets its own flag and clears the other
        ' five, so the control never sees two modes at once.
        OpenGLDuanMian.ZoomButtonDown = True
        OpenGLDuanMian.PanButtonDown = False
        OpenGLDuanMian.RotateButtonDown = False
        OpenGLDuanMian.ZoomWindowButtonDown = False
        OpenGLDuanMian.SelectByPickButtonDown = False
        OpenGLDuanMian.SelectByBoxButtonDown = False
        OpenGLDuanMian.SetZoomCursor()
    End Sub
    Private Sub ToolStripButton9_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton9.Click
        If OpenGLDuanMian Is Nothing Then Exit Sub
        OpenGLDuanMian.ZoomButtonDown = False
        OpenGLDuanMian.PanButtonDown = False
        OpenGLDuanMian.RotateButtonDown = False
        ' Window zoom leaves the cursor unchanged.
        OpenGLDuanMian.ZoomWindowButtonDown = True
        OpenGLDuanMian.SelectByPickButtonDown = False
        OpenGLDuanMian.SelectByBoxButtonDown = False
    End Sub
    Private Sub ToolStripButton10_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton10.Click
        If OpenGLDuanMian Is Nothing Then Exit Sub
        OpenGLDuanMian.RotateButtonDown = False
        OpenGLDuanMian.ZoomButtonDown = False
        OpenGLDuanMian.PanButtonDown = True
        OpenGLDuanMian.ZoomWindowButtonDown = False
        OpenGLDuanMian.SelectByPickButtonDown = False
        OpenGLDuanMian.SelectByBoxButtonDown = False
        OpenGLDuanMian.SetRotateCursor()
    End Sub
    Private Sub ToolStripButton3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton3.Click
        If OpenGLDuanMian Is Nothing Then Exit Sub
        OpenGLDuanMian.ZoomFit()
    End Sub

    Private Sub OpenGLDuanMian_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles OpenGLDuanMian.Paint

        ' With two OpenGL controls on one form, this view's rendering context must be current
        ' before drawing, or the GL calls would go to the other view's context.
        OpenGLDuanMian.MakeRenderingContextCurrent()
        OpenGLDuanMian.DrawScene(False, False)

    End Sub
    '节点号
    Private Sub ToolStripButtonJD_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButtonJD.Click
        ' Flips the flag first, then redraws all three label kinds with the current flags.
        ' Showtype 2 passes True and Showtype 1 passes False; for any other Showtype only the flag
        ' changes, and it takes effect on a later redraw.
        isshownodeindex = Not isshownodeindex
        If Showtype = 2 Then
            curElement.Show_ReferNode_Node_Cell_Index(isshowRefer_nodeindex, isshownodeindex, isshowcellIndex, ProgressBar, True)
        End If
        If Showtype = 1 Then
            curElement.Show_ReferNode_Node_Cell_Index(isshowRefer_nodeindex, isshownodeindex, isshowcellIndex, ProgressBar, False)
        End If
        ProgressBar.Invalidate()

    End Sub

    '单元标签切换
    Private Sub ToolStripButtonDY_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButtonDY.Click
        isshowcellIndex = Not isshowcellIndex
        If Showtype = 2 Then
            curElement.Show_ReferNode_Node_Cell_Index(isshowRefer_nodeindex, isshownodeindex, isshowcellIndex, ProgressBar, True)
        End If
        If Showtype = 1 Then
            curElement.Show_ReferNode_Node_Cell_Index(isshowRefer_nodeindex, isshownodeindex, isshowcellIndex, ProgressBar, False)
        End If

        ProgressBar.Invalidate()
    End Sub
    '参考标签显示切换
    Private Sub ToolStripButtonCDpt_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButtonCDpt.Click
        isshowRefer_nodeindex = Not isshowRefer_nodeindex
        If Showtype = 2 Then
            curElement.Show_ReferNode_Node_Cell_Index(isshowRefer_nodeindex, isshownodeindex, isshowcellIndex, ProgressBar, True)
        End If
        If Showtype = 1 Then
            curElement.Show_ReferNode_Node_Cell_Index(isshowRefer_nodeindex, isshownodeindex, isshowcellIndex, ProgressBar, False)
        End If
        ProgressBar.Invalidate()
    End Sub
    '节点标签颜色
    Private Sub ToolStripButtonJDC_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButtonJDC.Click
        Dim ColorDia As New ColorDialog
        If ColorDia.ShowDialog() = Windows.Forms.DialogResult.OK Then
            ' Recolours node labels and OTHERS labels alike. The colour is also stored in
            ' curElement.NodeIDColor, but only when at least one such label exists.
            For Each objj As openglFramework.Label In ProgressBar.labels.Values
                If objj.leadType = openglFramework.Label.LeaderType.NODE Or objj.leadType = openglFramework.Label.LeaderType.OTHERS Then
                    objj.LabelColor = ColorDia.Color
                    curElement.NodeIDColor = ColorDia.Color
                End If
            Next
            ProgressBar.Invalidate()
        End If
    End Sub
    '单元标签颜色
    Private Sub ToolStripButtonDYC_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButtonDYC.Click
        Dim ColorDia As New ColorDialog
        If ColorDia.ShowDialog() = Windows.Forms.DialogResult.OK Then
            For Each objj As openglFramework.Label In ProgressBar.labels.Values
                ' Only CELL labels are recoloured; CellIDColor is likewise set only when a cell
                ' label is found.
                If objj.leadType = openglFramework.Label.LeaderType.CELL Then
                    objj.LabelColor = ColorDia.Color
                    curElement.CellIDColor = ColorDia.Color
                End If
            Next
            ProgressBar.Invalidate()
        End If
    End Sub
    '坐标图标与图例显示切换
    Private Sub ToolStripButtonXYZ_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButtonXYZ.Click
        ' The same on/off state is applied to both views. Progress display and origin are turned
        ' off in either case.
        If ToolStripButtonXYZ.Checked = True Then
            ProgressBar.ShowUCSIcon = True
            ProgressBar.ShowLegend = True
            ProgressBar.ShowProgress = False
            ProgressBar.ShowOrigin = False
            OpenGLDuanMian.ShowUCSIcon = True
            OpenGLDuanMian.ShowLegend = True
            OpenGLDuanMian.ShowProgress = False
            OpenGLDuanMian.ShowOrigin = False
        Else
            ProgressBar.ShowUCSIcon = False
            ProgressBar.ShowLegend = False
            ProgressBar.ShowOrigin = False
            ProgressBar.ShowProgress = False
            OpenGLDuanMian.ShowUCSIcon = False
            OpenGLDuanMian.ShowLegend = False
            OpenGLDuanMian.ShowProgress = False
            OpenGLDuanMian.ShowOrigin = False
        End If
        ProgressBar.Invalidate()
        OpenGLDuanMian.Invalidate()
    End Sub

    '选取单元
    Private Sub SelectCellStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SelectCellStripButton.Click
        If ProgressBar Is Nothing Then Exit Sub
        ProgressBar.ZoomButtonDown = False
        ProgressBar.PanButtonDown = False
        ProgressBar.RotateButtonDown = False
        ProgressBar.ZoomWindowButtonDown = False
        ' Single-pick mode for the main view. Focus goes to the control so the next click lands
        ' there, and the hand cursor marks the mode.
        ProgressBar.SelectByPickButtonDown = True
        ProgressBar.SelectByBoxButtonDown = False
        ProgressBar.Focus()
        ProgressBar.SetHandCursor()
    End Sub

    Private Sub SelectCellsStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SelectCellsStripButton.Click
        If ProgressBar Is Nothing Then Exit Sub
        ProgressBar.ZoomButtonDown = False
        ProgressBar.PanButtonDown = False
        ProgressBar.RotateButtonDown = False
        ProgressBar.ZoomWindowButtonDown = False
        ProgressBar.SelectByPickButtonDown = False
        ' Box-select mode; unlike pick mode it sets no cursor.
        ProgressBar.SelectByBoxButtonDown = True
        ProgressBar.Focus()

    End Sub

    Private Sub ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem.Click
        Dim mainEnt As Entity
        Dim i As Integer
        Dim HightLengthlist As New List(Of Entity)
        Dim Idlist As New List(Of Integer)
        Dim str = ","
        ' Any runtime error in the loop, such as a failed cast, jumps to errorSR and shows a
        ' wrong-element message instead of throwing.
        On Error GoTo errorSR
        For Each mainEnt In ProgressBar.entities.Values
            If mainEnt.Selected Then
                HightLengthlist.Add(mainEnt)

                Dim DyNodeCount As String = mainEnt.GetType().FullName
                ' The combo text and Eletype follow the last selected entity that sets them, so a
                ' mixed selection reports one element kind only. Eletype codes are 1 beam, 2
                ' truss, 3 solid and 4 shell.
                Select Case DyNodeCount
                    Case "openglFramework.Quads"
                        Dim qud As openglFramework.Quads = CType(mainEnt, openglFramework.Quads)
                        Idlist.Add(qud.Cell.CellID)
                        ' A quad whose cell has fewer than 8 nodes is treated as a shell; 8 or
                        ' more nodes means a solid.
                        If qud.Cell.NodeList.Count < 8 Then
                            UltraComboEditor1.Text = "板壳单元"
                            Eletype = 4
                        Else
                            UltraComboEditor1.Text = "实体单元"
                            Eletype = 3
                        End If
                    Case "openglFramework.Line"
                        Dim lie As openglFramework.Line = CType(mainEnt, openglFramework.Line)
                        ' A Line or Group whose ElemType is neither beam nor truss still adds its
                        ' ID but leaves the type unchanged.
                        If lie.ElemType = openglFramework.ElementType.BEAM_ELEMENTS Then
                            Eletype = 1
                            UltraComboEditor1.Text = "梁单元"
                        End If
                        If lie.ElemType = openglFramework.ElementType.TRUSS_ELEMENTS Then
                            Eletype = 2
                            UltraComboEditor1.Text = "杆单元"
                        End If
                        Idlist.Add(lie.LineID)

                    Case "openglFramework.Group"
                        Dim Groupelem As openglFramework.Group = CType(mainEnt, openglFramework.Group)
                        If Groupelem.ElemType = openglFramework.ElementType.BEAM_ELEMENTS Then
                            Eletype = 1
                            UltraComboEditor1.Text = "梁单元"
                        End If
                        If Groupelem.ElemType = openglFramework.ElementType.TRUSS_ELEMENTS Then
                            Eletype = 2
                            UltraComboEditor1.Text = "杆单元"
                        End If
                        Idlist.Add(Groupelem.EntityID)
                End Select
            End If
        Next
        ' Builds a comma list. The first ID replaces the initial ",", then each later one is
        ' appended: IDs 5, 9, 12 give "5", then "5,9", then "5,9,12".
        For i = 0 To Idlist.Count - 1 Step 1

            If i > 0 Then
                str += "," + Idlist(i).ToString
            Else
                str = Idlist(i).ToString
            End If


        Next
        ' An empty selection clears the query box instead of leaving the bare initial ",".
        If Idlist.Count > 0 Then
            Me.TextBoxCX.Text = str
        Else
            Me.TextBoxCX.Text = ""
        End If
        Exit Sub
errorSR:    Beep()
        MsgBox("单元指定有误！", MsgBoxStyle.OkOnly, "结果查询模块")
    End Sub
    '测点信息
    Private Sub CD3Dchange(ByVal index As Integer, ByVal radius As Single, ByVal color As Color, ByVal visible As Boolean)
        Dim i As Integer
        ' Hides every sphere marker and every triangle face, including section-plane triangles
        ' added by the section grid. Entities are read by key 0..Count-1 with no ContainsKey
        ' check, so a missing key in that range raises.
        For i = 0 To ProgressBar.entities.Count - 1
            If (i >= ProgressBar.entities.Count) Then Exit For
            Dim elemtype As Type = ProgressBar.entities(i).GetType()
            Dim groupentities As openglFramework.EntityStandard = CType(ProgressBar.entities(i), openglFramework.EntityStandard)
            If elemtype.FullName = "openglFramework.TriangularFace" Then
                groupentities.Visible = False
            End If
            If elemtype.FullName = "openglFramework.Sphere" Then
                groupentities.Visible = False
            End If
        Next
        ' Index -1 or visible False means hide only; no new marker is drawn.
        If index = -1 OrElse Not visible Then Exit Sub
        ' The point's coordinates are read from columns 9, 10 and 11 of the clicked measure-point
        ' row.
        Dim x As Single = CSng(GetText(DataGridViewCD, index + 1, 9))
        Dim y As Single = CSng(GetText(DataGridViewCD, index + 1, 10))
        Dim z As Single = CSng(GetText(DataGridViewCD, index + 1, 11))
        ' An Increasefactor of 0 passes True as the last ShowCD3D argument, and any other value
        ' passes False.
        If stressState.Increasefactor = 0 Then
            curElement.ShowCD3D(ProgressBar, New Geometry.Point3D(x, y, z), radius, 6, 6, color, True)
        Else
            curElement.ShowCD3D(ProgressBar, New Geometry.Point3D(x, y, z), radius, 6, 6, color, False)
        End If
    End Sub

    Private Sub DataGridViewCD_CellClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DataGridViewCD.CellClick
        ' Errors here, such as an unparseable coordinate cell, are silently skipped.
        On Error Resume Next
        Dim i As Integer = e.RowIndex
        ' Redraws only when the clicked row differs from the last one. A header click (row -1)
        ' reaches CD3Dchange as a hide-only call.
        If CDrow <> i Then
            CD3Dchange(i, CD3D_Radius, CD3D_Color, True)
            CDrow = i
            If CDrow < 0 Then CDrow = 0
        End If
        ' CDrow ends as the clicked row, including -1, so the tab handler later redraws the same
        ' marker or hides it.
        CDrow = e.RowIndex
    End Sub

    Sub AddDY()
        ' Lists only the element kinds the model actually has, always in the order solid, beam,
        ' truss, shell.
        UltraComboEditor1.Items.Clear()
        If curElement.CellList.Count > 0 Then UltraComboEditor1.Items.Add("实体单元")
        If curElement.BeamList.Count > 0 Then UltraComboEditor1.Items.Add("梁单元")
        If curElement.TrussList.Count > 0 Then UltraComboEditor1.Items.Add("杆单元")
        If curElement.Shelllist.Count > 0 Then UltraComboEditor1.Items.Add("板壳单元")
    End Sub


    Private Sub TabControlJF_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TabControlJF.SelectedIndexChanged
        If TabControlJF.SelectedIndex > -1 Then
            ' The three per-element result tabs show the cell-selection buttons and refill the
            ' element-kind list, selecting its first entry.
            If TabControlJF.SelectedTab.Text = "查看指定单元节点计算结果" Or TabControlJF.SelectedTab.Text = "查看指定单元模态计算结果" Or TabControlJF.SelectedTab.Text = "查看指定单元屈曲分析计算结果" Then
                SelectCellStripButton.Visible = True
                SelectCellsStripButton.Visible = True
                AddDY()
                UltraComboEditor1.SelectedIndex = 0
            Else
                SelectCellStripButton.Visible = False
                SelectCellsStripButton.Visible = False
            End If

            ' The measure-point marker is shown only on its own tab. On any other tab it is hidden
            ' by passing visible False.
            If TabControlJF.SelectedTab.Text = "测点结果" Then
                CD3Dchange(CDrow, CD3D_Radius, CD3D_Color, True)
            Else
                CD3Dchange(CDrow, CD3D_Radius, CD3D_Color, False)
            End If
        End If
    End Sub

    Private Function GetEleshowType(ByVal str As String) As ElewshowType
        ' An empty string yields Nothing, which for an enum result is its zero value. Any other
        ' unmatched text falls to modal_show.
        If str = "" Then Return Nothing
        Select Case str
            Case "X_正应力云图"
                Return ElewshowType.X_stress
            Case "Y_正应力云图"
                Return ElewshowType.Y_stress
            Case "Z_正应力云图"
                Return ElewshowType.Z_stress
            Case "XY_剪应力云图"
                Return ElewshowType.XY_stress
            Case "YZ_剪应力云图"
                Return ElewshowType.YZ_stress
            Case "XZ_剪应力云图"
                Return ElewshowType.XZ_stress
            Case "最大主应力云图"
                Return ElewshowType.Max_mainStrs
            Case "最小主应力云图"
                Return ElewshowType.Min_mainStrs
            Case "位移云图"
                Return ElewshowType.Displace_show
            Case Else
                Return ElewshowType.modal_show
        End Select
    End Function

    Private Function GetBmshowType(ByVal str As String) As BmshowType
        ' Both an empty string and unmatched text return Nothing, i.e. the enum's zero value, not
        ' a separate "none" result.
        If str = "" Then Return Nothing
        Select Case str
            Case "X方向剪力"
                Return BmshowType.R_Force
            Case "Y方向剪力"
                Return BmshowType.S_Force
            Case "轴力"
                Return BmshowType.T_Force
            Case "绕X轴弯矩"
                Return BmshowType.R_Moment
            Case "绕Y轴弯矩"
                Return BmshowType.S_Moment
            Case "扭矩"
                Return BmshowType.T_Moment
            Case "位移云图"
                Return BmshowType.Displace_show
            Case "模态图"
                Return BmshowType.modal_show

        End Select
        Return Nothing
    End Function

End Class
