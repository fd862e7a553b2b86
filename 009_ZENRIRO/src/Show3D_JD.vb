' Shows a finite-element model in a 3D OpenGL view inside a form and lets the user change how it
' is viewed. On load, FormLoad resets the view control and the element container curElement.
' ShowModel then reads nodes, supports, eight-node solids, four-node shells and point loads from
' the shared XYZ_Ele data into curElement. Only if that succeeds is the model handed to the
' control and an initial camera set. The toolbar and key handlers afterwards change the control's
' camera, shading, mouse mode, colors and labels without rereading XYZ_Ele.
Imports openglFramework
Imports System.Drawing.Drawing2D
Imports Geometry
Imports System.IO
Public Class Show3D_JD

#Region "Card 01 Units"
    ''' <summary>
    ''' Collects the nodes, constraints, element groups and loads built by ShowModel and later draws
    ''' them into the OpenGL control; FormLoad empties it with Initiate before each build.
    ''' </summary>
    Private curElement As New Bridge3DShow      'Profession Element
    ''' <summary>
    ''' File number released by FileClose when the form closes.
    ''' </summary>
    Private f As Integer      'File ID
    Private HZGKZS As Integer          '活载工况个数
    Private HZGK As Integer
    Private NodeNumber As Integer
    Private filename As String       '初始化bak文件
    Private daoxiandian_err As Boolean          '导线单元'
    ''' <summary>
    ''' The three label flags hold the current toggle state; each label button flips its own flag
    ''' and passes all of them on, so the other label kinds keep their visibility.
    ''' </summary>
    Private isshowcellIndex As Boolean = False
    Private isshownodeindex As Boolean = False
    Private BeamDefine As New CellSet       '用于存储细分单元上的结构内力线
    Private isshowRefer_nodeindex As Boolean = False           '显示参考节点节点名称
    ''' <summary>
    ''' Total count of solid and shell elements added by the last ShowModel run; loads are not
    ''' counted.
    ''' </summary>
    Public EN As Integer
    ''' <summary>
    ''' Node count taken from XYZ_Ele.Node in ShowModel; it is set before the nodes are added, so it
    ''' holds that count even if adding a node fails.
    ''' </summary>
    Public NM As Integer
#End Region


    ''' <summary>
    ''' Maps a color code to a drawing color: 1 red, 2 green, 3 blue, 4 gray, 5 brown; any other
    ''' value, including 0 or a negative one, gives black. ShowModel uses 3 for solids and 4 for
    ''' shells.
    ''' </summary>
    Function SetColor(ByVal MyColor As Integer) As System.Drawing.Color

        SetColor = System.Drawing.Color.Black

        If MyColor = 1 Then
            SetColor = System.Drawing.Color.Red
        End If

        If MyColor = 2 Then
            SetColor = System.Drawing.Color.Green
        End If

        If MyColor = 3 Then
            SetColor = System.Drawing.Color.Blue
        End If

        If MyColor = 4 Then
            SetColor = System.Drawing.Color.Gray
        End If

        If MyColor = 5 Then
            SetColor = System.Drawing.Color.Brown
        End If


    End Function

    Function ShowModel() As Boolean
        ' Runtime errors in this function are not raised; execution resumes with the next
        ' statement, so the result reflects only the explicit checks below.
        On Error Resume Next

        ' Starts as False so each early exit below reports failure; it becomes True only after all
        ' nodes, elements and loads have been added.
        ShowModel = False                           'FUNCTION SUCCESS ?
        Dim cellID As Integer
        Dim i, j, k As Integer
        Dim Mycolor As System.Drawing.Color
        Dim In_point3d As Point3D
        Dim CellGroupID As Integer = 0
        Dim CellNum As Integer = 0
        Dim NodeIndex As Integer = 0

        Dim isGood As Boolean = False

        ' IsGetData is set afterwards so that later calls skip GetModel and show the model
        ' already built.
        If Not IsGetData Then
            XYZ_Ele = Nothing
            SET3D.GetModel(False, 0, XYZ_Ele)
            IsGetData = True
        End If
        ' The previews build solid elements (LISANFA 1): the display labels them as such.
        curElement.LISANFA = LISANFA

        NM = XYZ_Ele.Node

        ' Nodes are numbered from 1, matching the one-based X, Y, Z and Restrict arrays;
        ' coordinates are narrowed to Single for the display point.
        For i = 1 To XYZ_Ele.Node
            In_point3d = New Point3D(CType(XYZ_Ele.X(i), Single), CType(XYZ_Ele.Y(i), Single), CType(XYZ_Ele.Z(i), Single))

            If Not (curElement.AddNodeValue(i, In_point3d)) Then
                MsgBox(i & " 节点坐标错误!", MsgBoxStyle.OkOnly, TileName)
                Exit Function
            End If
            ' A Restrict value of -1 marks a supported node, drawn as a constraint pointing along
            ' negative Z at the node's position; other values add nothing.
            If XYZ_Ele.Restrict(i) = -1 Then
                If Not curElement.AddConstraintValue(New Vector(0, 0, -1), In_point3d) Then
                    MsgBox(i & " 节点约束错误!", MsgBoxStyle.OkOnly, TileName)
                    Exit Function
                End If
            End If

        Next i


        ' cellID indexes SolidN8 rows from 0 and is not reset between groups, so the rows of all
        ' solid groups follow one another: with group sizes 2 and 3, group 0 uses rows 0 and 1 and
        ' group 1 uses rows 2 to 4.
        cellID = -1
        Mycolor = SetColor(3)


        ' The loop runs from 0 to SolidGN inclusive, so SolidGN + 1 groups are read; a group whose
        ' SolidGroup count is 0 still gets a series but no elements.
        For j = 0 To CType(XYZ_Ele.SolidGN, Integer)                                            ' 8-JiedianBanshiti

            ' CellGroupID is one counter shared by solid groups, shell groups and loads, so every
            ' series gets a distinct ID: with two solid groups and one shell group, the solids get
            ' 1 and 2, the shell group 3 and the first load 4.
            CellGroupID = CellGroupID + 1
            curElement.AddSolidSerie(CellGroupID, "实体单元组" & j)

            For k = 1 To CType(XYZ_Ele.SolidGroup(j), Integer)

                cellID += 1
                CellNum += 1
                ' NodeIndex is passed as the element number and, like CellNum, continues from the
                ' solids into the shells, so shells are numbered after the last solid.
                NodeIndex += 1
                ' Columns 0 to 7 of the SolidN8 row give the eight node numbers of the element.
                isGood = curElement.AddSolid(CellGroupID, NodeIndex, CType(XYZ_Ele.SolidN8(cellID, 0), Integer), CType(XYZ_Ele.SolidN8(cellID, 1), Integer), CType(XYZ_Ele.SolidN8(cellID, 2), Integer), CType(XYZ_Ele.SolidN8(cellID, 3), Integer), CType(XYZ_Ele.SolidN8(cellID, 4), Integer), CType(XYZ_Ele.SolidN8(cellID, 5), Integer), CType(XYZ_Ele.SolidN8(cellID, 6), Integer), CType(XYZ_Ele.SolidN8(cellID, 7), Integer), Mycolor)

                If Not (isGood) Then
                    MsgBox("实体单元" & j & "组" & k & "单元构造错误!", MsgBoxStyle.OkOnly, TileName)
                    ' Returns the result that is still False, leaving whatever was added so far in
                    ' curElement.
                    Return ShowModel
                End If
            Next k

        Next j

        ' Shell rows in ShellN4 are indexed from 0 on their own, so cellID restarts here while the
        ' group and element counters carry on.
        cellID = -1
        Mycolor = SetColor(4)


        For j = 0 To XYZ_Ele.ShellGN                                 ' 板壳单元

            CellGroupID = CellGroupID + 1
            curElement.AddSolidSerie(CellGroupID, "板壳单元组" & j)

            For k = 1 To CType(XYZ_Ele.ShellGroup(j), Integer)

                cellID += 1
                CellNum += 1
                NodeIndex += 1
                ' Columns 1 to 4 give the four node numbers, and column 0 is passed scaled by
                ' 0.001, so a stored 200 becomes 0.2.
                isGood = curElement.Addshell(CellGroupID, NodeIndex, CType(XYZ_Ele.ShellN4(cellID, 1), Integer), CType(XYZ_Ele.ShellN4(cellID, 2), Integer), CType(XYZ_Ele.ShellN4(cellID, 3), Integer), CType(XYZ_Ele.ShellN4(cellID, 4), Integer), XYZ_Ele.ShellN4(cellID, 0) * 0.001, Mycolor)
                If Not (isGood) Then
                    MsgBox("板壳单元" & j & "组" & k & "单元构造错误!", MsgBoxStyle.OkOnly, TileName)
                    Return ShowModel
                End If

            Next k

        Next j


        ' Set only once both element loops finish, so a failed element leaves EN at its earlier
        ' value.
        EN = CellNum


        ' Each point in JLDpt becomes its own load series, using the matching direction in JLDdir
        ' and the same JLvalue magnitude for all; with no points, no loads are added.
        For i = 0 To JLDpt.Count - 1
            CellGroupID = CellGroupID + 1
            curElement.AddLoadValue(CellGroupID, JLDdir(i), JLDpt(i), JLvalue, Color.Red, False)
        Next


        ShowModel = True

    End Function


    Private Sub Show3D_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        ' Releases the file number held in f as the form closes.
        FileClose(f)

    End Sub

    Private Sub Show3D_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        FormLoad()
    End Sub

    ''' <summary>
    ''' Builds the scene in order. It sets the display flags and clears curElement plus the
    ''' control's labels, entities and load labels, so nothing from an earlier build remains. It
    ''' then saves a backup through READWRITE.SAVEBAK and fills curElement with ShowModel. On
    ''' failure the empty first branch leaves the view blank.
    ''' </summary>
    Sub FormLoad()
        Dim In_point3d As New Point3D       '三维点
        OpenGLControlProfessional1.ShowUCSIcon = True                                               ' 设置显示UCS图标
        OpenGLControlProfessional1.ShowLegend = False                                               ' 屏蔽图例
        OpenGLControlProfessional1.ShowOrigin = False                                              ' 显示坐标原点
        OpenGLControlProfessional1.ShowBoundingBox = False                                   ' 显示边界盒子
        OpenGLControlProfessional1.ShowProgress = False                                           '  显示进度条

        OpenGLControlProfessional1.ShowLabels = True
        OpenGLControlProfessional1.IsShowConstraints = True

        curElement.Initiate()
        OpenGLControlProfessional1.labels.Clear()
        OpenGLControlProfessional1.entities.Clear()
        OpenGLControlProfessional1.loadLabels.Clear()
        READWRITE.SAVEBAK()

        If Not ShowModel() Then
        Else
            Me.OpenGLControlProfessional1.IsShowLoadValue = True
            curElement.ShowModelWithoutResult(OpenGLControlProfessional1, ProgressBar1, System.Drawing.Color.White)
            ' The starting view turns the camera 45 degrees about the axis (0.7, 0.7, 0.2);
            ' UpdateCameraQuat applies that rotation before the model size is updated and
            ' Invalidate repaints.
            OpenGLControlProfessional1.RotAxis = New Geometry.Vector(0.7, 0.7, 0.2)
            OpenGLControlProfessional1.rotAngle = MU.degToRad(45)
            OpenGLControlProfessional1.UpdateCameraQuat(False)      ' 更新视口
            OpenGLControlProfessional1.UpdateModelSize(True)
            OpenGLControlProfessional1.Invalidate()
        End If

    End Sub

#Region " OPenGL Events and Graphics "
    ''' <summary>
    ''' F1 opens the help file QLCP.chm from the executable's folder at its keyword index; Ctrl+R
    ''' fits the model to the window.
    ''' </summary>
    Private Sub OpenGLControlProfessional1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles OpenGLControlProfessional1.KeyDown

        Dim chmfile As String                                  '帮助文件路径

        If e.KeyCode = Keys.F1 Then
            chmfile = IO.Path.GetDirectoryName(Windows.Forms.Application.ExecutablePath) & "\QLCP.chm"    '取得QLCP.chm文件的全路径
            Help.ShowHelp(Me, chmfile, HelpNavigator.KeywordIndex, "主界面介绍")     '显示HELP帮助
        End If

        If e.KeyCode = Keys.R And e.Control = True Then                                 ' 刷新图形窗口
            If Not (OpenGLControlProfessional1 Is Nothing) Then
                OpenGLControlProfessional1.ZoomFit()                                            '调整视口以适合窗口
            End If
        End If


        ' Modifier keys pick the mouse mode on every key press: Ctrl turns on zoom, Shift turns on
        ' window zoom, and any other key turns both off, which also clears a zoom mode chosen on
        ' the toolbar. Ctrl+R therefore also leaves zoom mode on.
        If e.Control = True Then                                                                    ' 缩放
            OpenGLControlProfessional1.ZoomButtonDown = True
            OpenGLControlProfessional1.ZoomWindowButtonDown = False
        ElseIf e.Shift = True Then                                                                   ' 窗口放大
            OpenGLControlProfessional1.ZoomWindowButtonDown = True
            OpenGLControlProfessional1.ZoomButtonDown = False
        Else
            OpenGLControlProfessional1.ZoomWindowButtonDown = False
            OpenGLControlProfessional1.ZoomButtonDown = False
        End If

    End Sub

    Private Sub OpenGLControlProfessional1_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles OpenGLControlProfessional1.Paint
        ' The rendering context must be made current first, since OpenGL calls go to whichever
        ' context is current on the thread.
        OpenGLControlProfessional1.MakeRenderingContextCurrent()
        OpenGLControlProfessional1.DrawScene(False, False)
    End Sub
#End Region


#Region "Model View Controls"

    Private Sub ToolStripButton6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButtonT.Click ' 顶视图
        ' Each view button checks that the control exists before switching the camera to a fixed
        ' direction.
        If Not (OpenGLControlProfessional1 Is Nothing) Then
            OpenGLControlProfessional1.TopView()
        End If
    End Sub

    Private Sub ToolStripButton3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButtonU.Click
        If Not (OpenGLControlProfessional1 Is Nothing) Then
            OpenGLControlProfessional1.BottomView()
        End If
    End Sub

    Private Sub ToolStripButton1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButtonF.Click
        If Not (OpenGLControlProfessional1 Is Nothing) Then
            OpenGLControlProfessional1.FrontView()
        End If
    End Sub

    Private Sub ToolStripButton2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButtonB.Click
        If Not (OpenGLControlProfessional1 Is Nothing) Then
            OpenGLControlProfessional1.BackView()
        End If
    End Sub

    Private Sub ToolStripButton4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButtonL.Click
        If Not (OpenGLControlProfessional1 Is Nothing) Then
            OpenGLControlProfessional1.SideViewLeft()
        End If
    End Sub

    Private Sub ToolStripButton5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButtonR.Click
        If Not (OpenGLControlProfessional1 Is Nothing) Then
            OpenGLControlProfessional1.SideViewRight()
        End If
    End Sub

    Private Sub ToolStripButton7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButtonWN.Click
        If Not (OpenGLControlProfessional1 Is Nothing) Then
            OpenGLControlProfessional1.WNView()
        End If
    End Sub

    Private Sub ToolStripButton8_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButtonEN.Click
        If Not (OpenGLControlProfessional1 Is Nothing) Then
            OpenGLControlProfessional1.ENView()
        End If
    End Sub

    Private Sub ToolStripButton9_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButtonES.Click
        If Not (OpenGLControlProfessional1 Is Nothing) Then
            OpenGLControlProfessional1.ESView()
        End If
    End Sub

    Private Sub ToolStripButton10_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButtonWS.Click
        If Not (OpenGLControlProfessional1 Is Nothing) Then
            OpenGLControlProfessional1.WSView()
        End If
    End Sub

    Private Sub ToolStripButton30_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButtonHY.Click
        If Not (OpenGLControlProfessional1 Is Nothing) Then
            ' Sets the control's Isreplay flag before fitting the model to the window.
            OpenGLControlProfessional1.Isreplay = True
            OpenGLControlProfessional1.ZoomFit()
        End If
    End Sub

    Private Sub ToolStripButton22_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButtonBC.Click
        ' Top and bottom background colors get the same choice, giving a uniform background; the
        ' repaint happens even if the dialog is cancelled.
        Dim Mycolor As New ColorDialog()

        If Mycolor.ShowDialog() = Windows.Forms.DialogResult.OK Then
            OpenGLControlProfessional1.backgroundTopColor = Mycolor.Color
            OpenGLControlProfessional1.backgroundBottomColor = Mycolor.Color
        End If
        OpenGLControlProfessional1.Invalidate()

    End Sub

    Private Sub ToolStripButton24_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButtonXK.Click
        If Not (OpenGLControlProfessional1 Is Nothing) Then
            ' The three shading buttons switch the control between wireframe, flat and smooth
            ' rendering.
            OpenGLControlProfessional1.ShadingMode = OpenGLControl.shadingType.Wireframe
        End If
    End Sub

    Private Sub ToolStripButton11_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButtonYY.Click
        If Not (OpenGLControlProfessional1 Is Nothing) Then
            OpenGLControlProfessional1.ShadingMode = OpenGLControl.shadingType.Flat
        End If
    End Sub

    Private Sub ToolStripButton25_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButtonXY.Click
        If Not (OpenGLControlProfessional1 Is Nothing) Then
            OpenGLControlProfessional1.ShadingMode = OpenGLControl.shadingType.Smooth
        End If
    End Sub

    Private Sub ToolStripButton1_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButtonMC.Click
        Dim Mycolor As New ColorDialog()
        Dim EC As EntityStandard
        If Mycolor.ShowDialog() = Windows.Forms.DialogResult.OK Then
            For Each EC In OpenGLControlProfessional1.entities.Values
                ' Entities are matched by exact type name, so only openglFramework.Quads objects
                ' are recolored; derived types and other entity kinds keep their color.
                If EC.GetType().FullName = "openglFramework.Quads" Then
                    EC.ChangeColor(Mycolor.Color, Color.White)
                End If
            Next EC
            OpenGLControlProfessional1.Invalidate()
        End If
    End Sub

    Private Sub ToolStripButton7_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton7.Click
        ' Toggles the UCS icon and the origin together, keyed on the icon's current state; the
        ' legend stays hidden either way. ToolStripButton6 does the same.
        If OpenGLControlProfessional1.ShowUCSIcon = False Then
            OpenGLControlProfessional1.ShowUCSIcon = True       '显示立体坐标
            OpenGLControlProfessional1.ShowLegend = False
            OpenGLControlProfessional1.ShowOrigin = True
        Else
            OpenGLControlProfessional1.ShowUCSIcon = False
            OpenGLControlProfessional1.ShowLegend = False
            OpenGLControlProfessional1.ShowOrigin = False
        End If
        OpenGLControlProfessional1.Invalidate()
    End Sub

    Private Sub ToolStripButton1_Click_2(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton1.Click


        If OpenGLControlProfessional1 Is Nothing Then                                       ' 无模型打开时    
            Exit Sub
        End If
        ' Mouse modes exclude one another, so each mode button sets its own flag and clears the
        ' others; this one also turns on pick selection.
        OpenGLControlProfessional1.RotateButtonDown = True
        OpenGLControlProfessional1.ZoomButtonDown = False
        OpenGLControlProfessional1.PanButtonDown = False
        OpenGLControlProfessional1.ZoomWindowButtonDown = False
        OpenGLControlProfessional1.SelectByPickButtonDown = True
        OpenGLControlProfessional1.SelectByBoxButtonDown = False
        OpenGLControlProfessional1.SetRotateCursor()

    End Sub

    Private Sub ToolStripButton2_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton2.Click


        If OpenGLControlProfessional1 Is Nothing Then                                       ' 无模型打开时    
            Exit Sub
        End If
        OpenGLControlProfessional1.ZoomButtonDown = True
        OpenGLControlProfessional1.PanButtonDown = False
        OpenGLControlProfessional1.RotateButtonDown = False
        OpenGLControlProfessional1.ZoomWindowButtonDown = False
        OpenGLControlProfessional1.SelectByPickButtonDown = False
        OpenGLControlProfessional1.SelectByBoxButtonDown = False
        OpenGLControlProfessional1.SetZoomCursor()


    End Sub

    Private Sub ToolStripButton3_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton3.Click

        If OpenGLControlProfessional1 Is Nothing Then                                       ' 无模型打开时    
            Exit Sub
        End If
        OpenGLControlProfessional1.ZoomButtonDown = False
        OpenGLControlProfessional1.PanButtonDown = False
        OpenGLControlProfessional1.RotateButtonDown = False
        ' Window zoom sets no cursor, so the previous cursor remains.
        OpenGLControlProfessional1.ZoomWindowButtonDown = True
        OpenGLControlProfessional1.SelectByPickButtonDown = False
        OpenGLControlProfessional1.SelectByBoxButtonDown = False


    End Sub

    Private Sub ToolStripButton4_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton4.Click
        If OpenGLControlProfessional1 Is Nothing Then                                       ' 无模型打开时    
            Exit Sub
        End If
        OpenGLControlProfessional1.RotateButtonDown = False
        OpenGLControlProfessional1.ZoomButtonDown = False
        OpenGLControlProfessional1.PanButtonDown = True
        OpenGLControlProfessional1.ZoomWindowButtonDown = False
        OpenGLControlProfessional1.SelectByPickButtonDown = False
        OpenGLControlProfessional1.SelectByBoxButtonDown = False
        ' Pan mode reuses the rotate cursor.
        OpenGLControlProfessional1.SetRotateCursor()

    End Sub

    Private Sub ToolStripButtonDY_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButtonDY.Click
        isshowcellIndex = Not (isshowcellIndex)
        ' Passing both flags redraws cell and node labels together, so node labels keep their
        ' current visibility.
        curElement.Show_Node_Cell_Index(isshownodeindex, isshowcellIndex, OpenGLControlProfessional1, True)
        OpenGLControlProfessional1.Invalidate()
    End Sub

    Private Sub cellToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cellToolStripButton.Click
        Dim oneLable As openglFramework.Label
        Dim MyColor As New ColorDialog()
        If MyColor.ShowDialog = Windows.Forms.DialogResult.OK Then
            For Each oneLable In OpenGLControlProfessional1.labels.Values
                ' Only cell labels are recolored; the color is also stored in CellIDColor, but
                ' only when at least one cell label exists.
                If oneLable.leadType = openglFramework.Label.LeaderType.CELL Then
                    oneLable.LabelColor = MyColor.Color
                    curElement.CellIDColor = MyColor.Color
                End If
            Next
            OpenGLControlProfessional1.Invalidate()
        End If
    End Sub

    Private Sub ToolStripButtonJD_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButtonJD.Click
        isshownodeindex = Not (isshownodeindex)
        curElement.Show_Node_Cell_Index(isshownodeindex, isshowcellIndex, OpenGLControlProfessional1, True)
        OpenGLControlProfessional1.Invalidate()
    End Sub

    Private Sub nodeToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles nodeToolStripButton.Click
        Dim oneLable As openglFramework.Label
        Dim MyColor As New ColorDialog
        If MyColor.ShowDialog = Windows.Forms.DialogResult.OK Then
            For Each oneLable In OpenGLControlProfessional1.labels.Values
                ' Only node labels are recolored; NodeIDColor is updated only when at least one
                ' node label exists.
                If oneLable.leadType = openglFramework.Label.LeaderType.NODE Then
                    oneLable.LabelColor = MyColor.Color
                    curElement.NodeIDColor = MyColor.Color
                End If
            Next
            OpenGLControlProfessional1.Invalidate()
        End If
    End Sub

    Private Sub ToolStripButtonCDpt_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButtonCDpt.Click
        isshowRefer_nodeindex = Not (isshowRefer_nodeindex)
        ' Passes the reference-node flag with the node and cell flags so all three label kinds are
        ' redrawn together.
        curElement.Show_ReferNode_Node_Cell_Index(isshowRefer_nodeindex, isshownodeindex, isshowcellIndex, OpenGLControlProfessional1, True)
        OpenGLControlProfessional1.Invalidate()
    End Sub

    Private Sub ToolStripButton6_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton6.Click
        If OpenGLControlProfessional1.ShowUCSIcon = False Then
            OpenGLControlProfessional1.ShowUCSIcon = True       '显示立体坐标
            OpenGLControlProfessional1.ShowLegend = False
            OpenGLControlProfessional1.ShowOrigin = True
        Else
            OpenGLControlProfessional1.ShowUCSIcon = False
            OpenGLControlProfessional1.ShowLegend = False
            OpenGLControlProfessional1.ShowOrigin = False
        End If
        OpenGLControlProfessional1.Invalidate()
    End Sub

    Private Sub ToolStripButtonHZ_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButtonHZ.Click
        ' Shows or hides loads to match the button's checked state at the time of the click.
        curElement.ShowLoad(ToolStripButtonHZ.Checked, OpenGLControlProfessional1, 0)
        OpenGLControlProfessional1.Invalidate()
    End Sub

    Private Sub ToolStripButton8_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton8.Click
        ' Constraints and the UCS icon switch on and off together; the origin stays hidden in both
        ' branches.
        If OpenGLControlProfessional1.IsShowConstraints = False Then
            OpenGLControlProfessional1.ShowUCSIcon = True       '显示立体坐标
            OpenGLControlProfessional1.ShowLegend = False
            OpenGLControlProfessional1.ShowOrigin = False
            OpenGLControlProfessional1.IsShowConstraints = True
        Else
            OpenGLControlProfessional1.IsShowConstraints = False
            OpenGLControlProfessional1.ShowUCSIcon = False
            OpenGLControlProfessional1.ShowLegend = False
            OpenGLControlProfessional1.ShowOrigin = False
        End If
        OpenGLControlProfessional1.Invalidate()
    End Sub

#End Region
End Class
