' Handles the 3D result window's toolbar, load-step selector, stress-type selector and
' measuring-point query, and reads node coordinates and element groups from a text result file
' into Assistance.curElement. The form and the element model share state through
' Assistance.stressState: TimeStep selects the load step or mode, Increasefactor is the
' deformation scale, and the IsShow* flags pick which cloud is drawn. Changing the step runs
' UpdateGk, which reads that step's results, clears the old extrema, derives an automatic scale
' unless the user has fixed one (isscal), and then redraws. LISANFA > 0 sends redraws through the
' UpdateQLJCModel* calls, and any other value sends them through LiangGeResult. Every caption
' written to ProgressBar.TypeNote labels step 1 as Deadweight and step n as "Cond n-1".
Imports excel1 = Microsoft.Office.Interop.Excel
Imports word = Microsoft.Office.Interop.Word
Imports Geometry
Partial Public Class ShowResult3D
    Inherits System.Windows.Forms.Form

#Region "变量定义"
#End Region

#Region "视图窗口处理函数"
    ''' <summary>
    ''' Lets the user set the deformation scale in the cloud settings dialog and then redraws
    ''' whichever cloud is active with the new factor; nothing is redrawn if the dialog ends without
    ''' IsDone.
    ''' </summary>
    Private Sub ToolStripButtonBX_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButtonBX.Click
        '云图显示设置
        yuntuset = New YunTuDisplaySet
        yuntuset.ShowDialog()
        If yuntuset.IsDone Then
            Assistance.stressState.Increasefactor = yuntuset.exportdata.Increasefactor
            ' Marks the scale as user-chosen so that UpdateGk keeps it on later step changes
            ' instead of replacing it with the automatic value.
            isscal = True
            If Assistance.stressState.IsshowModal Then '当前是振型云图
                Assistance.curElement.UpdateQLJCModelWithModal(ProgressBar, Assistance.stressState.TimeStep, Assistance.stressState.Increasefactor, ProgressBar1)
            ElseIf Assistance.stressState.IsShowStressCloud Then '应力应变显示
                ' Built the same way as Assistance.ST in cboxAimstress_SelectedIndexChanged:
                ' element 0 is 0 for Showtype 1 and 1 for Showtype 2 (it stays 0 for any other
                ' Showtype), and element 1 is the chosen stress index.
                Dim stFlags(2) As Integer
                If Showtype = 1 Then stFlags(0) = 0
                If Showtype = 2 Then stFlags(0) = 1
                stFlags(1) = cboxAimstress.SelectedIndex
                If LISANFA > 0 Then
                    Assistance.curElement.UpdateQLJCModelWithStress(ProgressBar, Assistance.stressState.TimeStep, Assistance.stressState.Increasefactor, Assistance.stressState.AimStress, openglFramework.BeamForceType.None, openglFramework.TrussForceType.None, stFlags, ProgressBar1, Assistance.Isaddzz)
                Else
                    Assistance.curElement.UpdateLingGeModeWithStress(ProgressBar, Assistance.stressState.TimeStep, Assistance.stressState.Increasefactor, Assistance.stressState.BeamAimStress, Assistance.stressState.TrussAimStess, ProgressBar1, Assistance.Isaddzz, isshowbeam)
                End If
            ElseIf Assistance.stressState.IsShowDisCloud Then
                Assistance.curElement.UpdateQLJCModelWithDisplace(ProgressBar, Assistance.stressState.TimeStep, Assistance.stressState.Increasefactor, ProgressBar1, Assistance.Isaddzz)
            ElseIf Assistance.stressState.IsShowBucklingCloud Then '稳定云图
                Assistance.curElement.UpdateQLJCModelWithBuckling(ProgressBar, Assistance.stressState.TimeStep, Assistance.stressState.Increasefactor, ProgressBar1)
            End If
            ' The measuring-point markers get a True flag only for a positive scale, so a factor
            ' of 0 passes False.
            If Assistance.stressState.Increasefactor > 0 Then
                CD3Dchange(CDrow, CD3D_Radius, CD3D_Color, True)
            Else
                CD3Dchange(CDrow, CD3D_Radius, CD3D_Color, False)
            End If
        End If
        ProgressBar.Invalidate()
    End Sub
    ''' <summary>
    ''' 更改边框颜色
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub ToolStripButtonBC_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButtonBC.Click
        ' A colour dialog opened here; on OK its colour sets both the top and bottom background
        ' colours, which gives a flat background.
        Dim Bpform As New ColorDialog
        If Bpform.ShowDialog = Windows.Forms.DialogResult.OK Then
            ProgressBar.backgroundTopColor = Bpform.Color
            ProgressBar.backgroundBottomColor = Bpform.Color
        End If
        JEGDIS.BoundryColor = Bpform.Color
        ProgressBar.Invalidate()
    End Sub

    Private Sub ToolStripButtonXK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButtonXK.Click
        If Not ProgressBar Is Nothing Then
            ' Three buttons each set one shading mode (wireframe, flat, hidden line), and each
            ' checks that the view control exists first.
            ProgressBar.ShadingMode = openglFramework.OpenGLControl.shadingType.Wireframe
        End If
    End Sub

    Private Sub ToolStripButtonYY_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButtonYY.Click
        If Not ProgressBar Is Nothing Then
            ProgressBar.ShadingMode = openglFramework.OpenGLControl.shadingType.Flat
        End If
    End Sub

    Private Sub ToolStripButtonXY_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButtonXY.Click
        If Not ProgressBar Is Nothing Then
            ProgressBar.ShadingMode = openglFramework.OpenGLControl.shadingType.HiddenLine
        End If
    End Sub
#End Region

#Region "应力"
    Private Sub jieduanhao_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles jieduanhao.SelectedIndexChanged
        ' Any runtime error in this handler, such as a failed step parse or a bad count lookup,
        ' jumps to the message at label 200.
        On Error GoTo 200
        Assistance.stressState.TimeStep = GetkgID(jieduanhao.Text)
        ' Clears the Isaddzz flag on both Assistance and the element model so that a newly
        ' selected step starts from the plain result.
        Assistance.Isaddzz = False
        Assistance.curElement.Isaddzz = False
        Dim mODALWS As Integer
        If IsreadModal = False Then
            ' GKCD holds point counts indexed by TimeStep - 1, and the length check guards that
            ' index; mODALWS stays 0 when modal data was read or the step is past the array.
            If GKCD.Length > stressState.TimeStep - 1 Then
                mODALWS = GKCD(stressState.TimeStep - 1)
            End If
        End If
        If Assistance.stressState.TimeStep < 2 Then
            LabelCDZS.Text = "测点总数:" & CDZS
            ' Caps the default query range at 2000 points; e.g. 350 points gives "1-350", while
            ' 2000 or 2500 points gives "1-2000".
            If CDZS < 2000 Then
                TextBoxCD.Text = "1-" & CDZS
            Else
                TextBoxCD.Text = "1-2000"
            End If
        Else
            LabelCDZS.Text = "测点总数:" & mODALWS
            If mODALWS < 2000 Then
                TextBoxCD.Text = "1-" & mODALWS
            Else
                TextBoxCD.Text = "1-2000"
            End If
        End If
        Me.Cursor = Cursors.WaitCursor
        UpdateGk(Assistance.stressState.TimeStep, LISANFA)
        Me.Cursor = Cursors.Default
        Exit Sub
200:
        MsgBox("测点数据有误！", , "桥梁荷载试验分析系统——BLT")
    End Sub
    ''' <summary>
    ''' Runs only when TimeStep matches the selector's index + 1, so a step set from elsewhere that
    ''' disagrees with the selector only triggers a repaint. Results are read first, then stresses
    ''' if wanted, then the displacement and stress extrema are reset before the scale is found and
    ''' the view drawn.
    ''' </summary>
    Private Sub UpdateGk(ByRef K As Integer, ByVal LISANFAN As Integer)
        If Assistance.stressState.TimeStep = jieduanhao.SelectedIndex + 1 Then
            ReadResultData(K)
            If Assistance.IsreadStress Then
                YLMP(K)
            End If
            Assistance.curElement.initialDis()
            ' 极值只取本步（否则前一步的极值留在色带范围内）
            Assistance.curElement.initialExtreStress()
            Dim fator As Single
            If Assistance.stressState.IsShowBucklingCloud Then
                ' 屈曲振型没有节点位移：极值由 UpdateQLJCModelWithBuckling 自取，自动比例为 0
            ElseIf Assistance.stressState.IsshowModal = False Then
                ' Getwyjz (displacement) or GetModaljz (mode shape) fills fator; a False result
                ' leaves without drawing or invalidating.
                If Not Assistance.curElement.Getwyjz(fator, Assistance.stressState.TimeStep) Then Exit Sub
            Else
                If Not Assistance.curElement.GetModaljz(fator, Assistance.stressState.TimeStep) Then Exit Sub
            End If
            If Not isscal Then '未经比例调整
                If fator = 0 Then
                    Assistance.stressState.Increasefactor = 0
                Else
                    ' Scales the largest value to one twentieth of Blength and rounds to two
                    ' decimals; e.g. Blength 30 and fator 0.7 give 30 / 14 = 2.142857, stored as
                    ' 2.14.
                    Assistance.stressState.Increasefactor = CDbl(Format(CSng(Blength / (20 * fator)), "0.00"))
                End If
            End If
            If LISANFA > 0 Then '离散法
                ' With Isshowshell set, only the stress cloud is drawn in this block; the modal
                ' and buckling branches apply only when it is False.
                If Isshowshell = False Then
                    If Assistance.stressState.IsShowStressCloud Then
                        Assistance.curElement.UpdateQLJCModelWithStress(ProgressBar, Assistance.stressState.TimeStep, Assistance.stressState.Increasefactor, Assistance.stressState.AimStress, openglFramework.BeamForceType.None, openglFramework.TrussForceType.None, Assistance.ST, ProgressBar1, Assistance.Isaddzz)
                        If Assistance.stressState.TimeStep > 1 Then
                            ProgressBar.TypeNote = Assistance.stressState.AimStress.ToString & "(MPa)  Cond " & Assistance.stressState.TimeStep - 1 & "       " & Assistance.Time & "       BLT_" & Vision
                        Else
                            ProgressBar.TypeNote = Assistance.stressState.AimStress.ToString & "(MPa)  Deadweight       " & Assistance.Time & "       BLT_" & Vision
                        End If
                    ElseIf Assistance.stressState.IsshowModal Then
                        Assistance.curElement.UpdateQLJCModelWithModal(ProgressBar, Assistance.stressState.TimeStep, Assistance.stressState.Increasefactor, ProgressBar1)
                        ' The caption shows the mode number and Assistance.MTPL for that mode to
                        ' three decimals, e.g. 1.23456 shows as 1.235.
                        ProgressBar.TypeNote = "Modal Type=" & Assistance.stressState.TimeStep & "  F=" & Format(Assistance.MTPL(Assistance.stressState.TimeStep), "0.000") & "       " & Assistance.Time & "       BLT_" & Vision
                    ElseIf Assistance.stressState.IsShowBucklingCloud Then
                        Assistance.curElement.UpdateQLJCModelWithBuckling(ProgressBar, Assistance.stressState.TimeStep, Assistance.stressState.Increasefactor, ProgressBar1)
                        ProgressBar.TypeNote = "Buckling Type=" & Assistance.stressState.TimeStep & "       " & Assistance.Time & "       BLT_" & Vision
                    End If
                Else
                    If Assistance.stressState.IsShowStressCloud Then
                        Assistance.curElement.UpdateQLJCModelWithStress(ProgressBar, Assistance.stressState.TimeStep, Assistance.stressState.Increasefactor, Assistance.stressState.AimStress, openglFramework.BeamForceType.None, openglFramework.TrussForceType.None, Assistance.ST, ProgressBar1, Assistance.Isaddzz)
                        If Assistance.stressState.TimeStep > 1 Then
                            ProgressBar.TypeNote = Assistance.stressState.AimStress.ToString & "(MPa)  Cond " & Assistance.stressState.TimeStep - 1 & "       " & Assistance.Time & "       BLT_" & Vision
                        Else
                            ProgressBar.TypeNote = Assistance.stressState.AimStress.ToString & "(MPa)  Deadweight       " & Assistance.Time & "       BLT_" & Vision
                        End If
                    End If
                End If
                ' Checked after the stress and modal branches rather than as part of that chain,
                ' so a displacement cloud is drawn whether or not Isshowshell is set.
                If Assistance.stressState.IsShowDisCloud Then
                    Assistance.curElement.UpdateQLJCModelWithDisplace(ProgressBar, Assistance.stressState.TimeStep, Assistance.stressState.Increasefactor, ProgressBar1, Assistance.Isaddzz)
                    If Assistance.stressState.TimeStep > 1 Then
                        ProgressBar.TypeNote = "Displace(mm)  Cond " & Assistance.stressState.TimeStep - 1 & "       " & Assistance.Time & "       BLT_" & Vision
                    Else
                        ProgressBar.TypeNote = "Displace(mm)  Deadweight        " & Assistance.Time & "       BLT_" & Vision
                    End If
                End If
            Else
                LiangGeResult() '梁格
            End If
        End If
        ProgressBar.Invalidate()
    End Sub
    ''' <summary>
    ''' 梁格
    ''' </summary>
    ''' <remarks></remarks>
    Sub LiangGeResult()
        ' Redraws the active cloud through UpdateLingGeModeWithStress and the shared modal and
        ' displacement updates, then writes the caption.
        If Assistance.stressState.IsShowStressCloud Then
            Dim s As String
            ' Any selection containing 桁架单元 draws truss values, and all others draw beam values;
            ' only the 桁架单元应变 entry drops the "(MPa)" unit from the caption.
            If cboxAimstress.Text.Contains("桁架单元") Then
                isshowbeam = False
                If cboxAimstress.Text = "桁架单元应变" Then
                    s = Assistance.stressState.TrussAimStess.ToString
                Else
                    s = Assistance.stressState.TrussAimStess.ToString + "(MPa)"
                End If
            Else
                isshowbeam = True
                s = Assistance.stressState.BeamAimStress.ToString + "(MPa)"
            End If
            Assistance.curElement.UpdateLingGeModeWithStress(ProgressBar, Assistance.stressState.TimeStep, Assistance.stressState.Increasefactor, Assistance.stressState.BeamAimStress, Assistance.stressState.TrussAimStess, ProgressBar1, Assistance.Isaddzz, isshowbeam)
            If Assistance.stressState.TimeStep > 1 Then
                ProgressBar.TypeNote = s + "  Cond " & Assistance.stressState.TimeStep - 1 & "       " & Assistance.Time & "       BLT_" & Vision
            Else
                ProgressBar.TypeNote = s + "  Deadweight       " & Assistance.Time & "       BLT_" & Vision
            End If
        ElseIf Assistance.stressState.IsshowModal Then
            Assistance.curElement.UpdateQLJCModelWithModal(ProgressBar, Assistance.stressState.TimeStep, Assistance.stressState.Increasefactor, ProgressBar1)
            ProgressBar.TypeNote = "Modal Type=" & Assistance.stressState.TimeStep & "  F=" & Format(Assistance.MTPL(Assistance.stressState.TimeStep), "0.000") & "       " & Assistance.Time & "       BLT_" & Vision
        ElseIf Assistance.stressState.IsShowDisCloud Then
            Assistance.curElement.UpdateQLJCModelWithDisplace(ProgressBar, Assistance.stressState.TimeStep, Assistance.stressState.Increasefactor, ProgressBar1, Assistance.Isaddzz)
            If Assistance.stressState.TimeStep > 1 Then
                ProgressBar.TypeNote = "Displace(mm)  Cond " & Assistance.stressState.TimeStep - 1 & "       " & Assistance.Time & "       BLT_" & Vision
            Else
                ProgressBar.TypeNote = "Displace(mm)  Deadweight        " & Assistance.Time & "       BLT_" & Vision
            End If
        End If
    End Sub
    '读节点坐标信息
    Private Sub NodesReadOUTFile(ByVal Spath As String)
        ' Scans the file line by line for the date and time headers and then the GENERATED NODAL
        ' DATA block, adding each node's id and coordinates to curElement.
        Dim BeijingjuStr() As String
        Dim n As Integer
        Dim k As Integer
        Dim sline As String
        Dim sf As IO.StreamReader
        Dim read1start As Boolean = True 'READ datatype start line
        sf = New IO.StreamReader(Spath, System.Text.Encoding.Default)
        On Error GoTo 200
l0:     sline = sf.ReadLine()
        sline = proString(sline)
        If sline.Contains("计算日期") Then
            ' The date and time lines are split on single spaces, and tokens 2 to 4 are joined
            ' into Assistance.Time as "a-b-c" followed by " d:e:f".
            BeijingjuStr = Split(sline, " ")
            Assistance.Time = BeijingjuStr(2) & "-" & BeijingjuStr(3) & "-" & BeijingjuStr(4)
        End If
        If sline.Contains("计算时间") Then
            BeijingjuStr = Split(sline, " ")
            Assistance.Time = Assistance.Time + " " & BeijingjuStr(2) & ":" & BeijingjuStr(3) & ":" & BeijingjuStr(4)
        End If

        ' In VB, comparing a string with Nothing using = is also true for an empty string, so
        ' blank lines before the block skip straight to l1 and return to l0 while read1start is
        ' still True.
        If (sline = Nothing) Then GoTo l1
        If sline.Contains("GENERATED NODAL DATA") = True Then
            ' Clearing read1start makes l1 fall through to closing the file once the node block
            ' has been read.
            read1start = False
L3:         sline = sf.ReadLine
            sline = proString(sline)
            If sline.Equals("") Then
                ' k counts blank lines inside the block: rows after the second blank line are node
                ' rows, and a third blank line makes k = 3, which ends the inner loop.
                k = k + 1
            End If
            If k = 2 And sline <> "" Then '读节点
                BeijingjuStr = Split(sline, " ")
                Dim Idd As Integer
                Idd = Convert.ToInt32(BeijingjuStr(0))
                Dim pts As Geometry.Point3D
                ' Each node row's field 0 is the node id and fields 14 to 16 are its X, Y and Z
                ' coordinates.
                pts = New Geometry.Point3D(Convert.ToSingle(BeijingjuStr(14)), Convert.ToSingle(BeijingjuStr(15)), Convert.ToSingle(BeijingjuStr(16)))
                curElement.AddNodeValue(Idd, pts)
            End If
            If k <= 2 And sline IsNot Nothing Then GoTo L3
        End If

l1:     If read1start = True Then GoTo l0

        sf.Close()
        Exit Sub
200:    Beep()
        PROSTOP()
        MsgBox("节点坐标信息读取有误！", , "结果查询模块")
        ' A failed read clears IsReadsucc, which cboxAimstress_SelectedIndexChanged checks before
        ' redrawing anything.
        Assistance.IsReadsucc = False
        sf.Close()
    End Sub
    ''' <summary>
    ''' Reads the whole file and registers one element group for every line that carries the
    ''' element-group marker.
    ''' </summary>
    Private Sub ReadSolidserie(ByVal Spath As String)
        Dim sf As IO.StreamReader
        Dim idd As Integer
        Dim k As Integer
        Dim sline As String
        sf = New IO.StreamReader(Spath, System.Text.Encoding.Default)
        On Error GoTo 90

l0:     sline = sf.ReadLine()
        ' The end of the file ends the scan.
        If (sline Is Nothing) Then GoTo l1
        If sline.Contains("E L E M E N T   G R O U P ........................... =") Then
            k = READWRITE.kNstr(sline, "=") + 1
            ' Takes the 9 characters starting one past the position READWRITE.kNstr returns for
            ' "=", and converts them to Integer by assigning them to idd.
            idd = Mid(sline, k, 9)
            curElement.AddSolidSerie(idd, "单元组  " & idd.ToString)
        End If
        GoTo l0
l1:     sf.Close()
        Exit Sub
90:     Beep()
        PROSTOP()
        MsgBox("单元组信息有误！", , "结果查询模块")
        sf.Close()
        Exit Sub
    End Sub
#End Region

#Region "取出最大最小的相应力值"
    ''' <summary>
    ''' Maps the stress type to the matching member of _stressMax and _stressMin; any type not
    ''' listed, including a new enum value, falls through to q.
    ''' </summary>
    Private Sub GetMaxandMinvalue(ByVal sType As openglFramework.StressType, ByRef maxstress As Single, ByRef minstress As Single)
        Select Case sType
            Case openglFramework.StressType.X_STRESS
                maxstress = _stressMax.Sgmx
                minstress = _stressMin.Sgmx
            Case openglFramework.StressType.Y_STRESS
                maxstress = _stressMax.Sgmy
                minstress = _stressMin.Sgmy
            Case openglFramework.StressType.Z_STRESS
                maxstress = _stressMax.Sgmz
                minstress = _stressMin.Sgmz
            Case openglFramework.StressType.XY_SHEAR
                maxstress = _stressMax.Txy
                minstress = _stressMin.Txy
            Case openglFramework.StressType.XZ_SHEAR
                maxstress = _stressMax.Tzx
                minstress = _stressMin.Tzx
            Case openglFramework.StressType.YZ_SHEAR
                maxstress = _stressMax.Tyz
                minstress = _stressMin.Tyz
            Case openglFramework.StressType.AVER_NORMAL_STRESS
                maxstress = _stressMax.p
                minstress = _stressMin.p
            Case openglFramework.StressType.PRIN_1_ST
                maxstress = _stressMax.Principal_1st
                minstress = _stressMin.Principal_1st
            Case openglFramework.StressType.PRIN_2_ST
                maxstress = _stressMax.Principal_2nd
                minstress = _stressMin.Principal_2nd
            Case openglFramework.StressType.PRIN_3_ST
                maxstress = _stressMax.Principal_3rd
                minstress = _stressMin.Principal_3rd
            Case Else
                maxstress = _stressMax.q
                minstress = _stressMin.q
        End Select
    End Sub
#End Region

    '测点查询
    Private Sub ButtonCD_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonCD.Click
        Try
            Me.Cursor = Cursors.WaitCursor
            ' Sizes the result array to CDZS before SetCD_JF and CDJS fill it for the current
            ' step; entries 1 to CDZS are used below.
            ReDim CedianRes(CDZS)
            If Not SetCD_JF() Then Exit Sub
            CDJS(stressState.TimeStep)
            Dim k As Integer = stressState.TimeStep - 1
            ' Step 1 (k = 0) uses the overall count CDZS, and later steps use GKCD(k), with the
            ' same 2000-point cap as in the step selector.
            If k < 1 Then
                LabelCDZS.Text = "测点总数:" & CDZS
                If CDZS < 2000 Then
                    TextBoxCD.Text = "1-" & CDZS
                Else
                    TextBoxCD.Text = "1-2000"
                End If
            Else
                LabelCDZS.Text = "测点总数:" & GKCD(k)
                If GKCD(k) < 2000 Then
                    TextBoxCD.Text = "1-" & GKCD(k)
                Else
                    TextBoxCD.Text = "1-2000"
                End If
            End If
            DataGridViewCD.Visible = True
            DataGridViewCD.Rows.Clear()
            ' 类型列的名称，与测点布置窗口相同
            LeiXing(1) = "应力" : LeiXing(2) = "位移"
            For i As Integer = 1 To CDZS
                ' A point is listed when its CedianXXG equals the current condition (TimeStep -
                ' 1); at step 1 the ElseIf lists every point whatever its CedianXXG.
                If CedianXXG(i) = stressState.TimeStep - 1 Then
                    ' Each result is shown to three decimals, and CedianXXI(i) picks the type
                    ' label, 1 for stress and 2 for displacement.
                    DataGridViewCD.Rows.Add(i, CedianXXS(i), Format(CedianRes(i), "0." & New String("0", 3)), LeiXing(CedianXXI(i)), CedianXXD(i, 0), CedianXXD(i, 1), CedianXXD(i, 2), CedianXXD(i, 3), CedianXXD(i, 4), pt(i).x, pt(i).y, pt(i).z)
                ElseIf stressState.TimeStep = 1 Then
                    DataGridViewCD.Rows.Add(i, CedianXXS(i), Format(CedianRes(i), "0." & New String("0", 3)), LeiXing(CedianXXI(i)), CedianXXD(i, 0), CedianXXD(i, 1), CedianXXD(i, 2), CedianXXD(i, 3), CedianXXD(i, 4), pt(i).x, pt(i).y, pt(i).z)
                End If
            Next
            Me.Cursor = Cursors.Default
        Catch ex As Exception
            Beep()
            Me.Cursor = Cursors.Default
            MsgBox("测点查询有误！", , "结果查询模块")
            FileClose(f)
        End Try
    End Sub

    Private Sub cboxAimstress_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboxAimstress.SelectedIndexChanged
        ' Does nothing until a file has been read successfully.
        If IsReadsucc Then
            If Showtype = 1 Then ST(0) = 0
            If Showtype = 2 Then ST(0) = 1
            ' Assistance.ST is the flag pair that UpdateGk passes to the stress update.
            ST(1) = cboxAimstress.SelectedIndex
            Dim xlb As Integer
            If cboxAimstress.Text = "模态图" Then
                xlb = 1
                ' The modal view always restarts at mode 1 (xlb = 1), and other views reset
                ' TimeStep to 1 if it is past GKZS.
                Assistance.stressState.TimeStep = 1
            Else
                If stressState.TimeStep > GKZS Then Assistance.stressState.TimeStep = 1
            End If
            If cboxAimstress.Text = "位移云图" Then
                xlb = 2
            End If
            ' xlb is 1 for the modal view, 2 for the displacement cloud and 0 for every other
            ' entry.
            UpdateStressAndDis(LISANFA, xlb)
        End If
    End Sub
End Class
