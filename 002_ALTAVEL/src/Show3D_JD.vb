' Builds and shows a 3D view of a structural model, with its loads, in an OpenGL control. On load,
' FormLoad resets the control and the Bridge3DShow element. It fills the element through ShowModel
' when XYZ_Ele_JD already holds nodes, and otherwise through Assistance. It then draws the model
' and loads and sets a rotated starting camera. The toolbar and key handlers only change the view
' direction, shading, colours and mouse mode on the control. Closing sets XYZ_Ele_JD.Node back to
' 0, so the next opening takes the Assistance path unless new nodes are handed in.
Imports openglFramework
Imports openglFramework.OpenGLControl
Imports Geometry
Imports System.IO
Imports System.Math
Imports System.Data.SqlClient
Public Class Show3D_JD

#Region "Variables"

    ''' <summary>
    ''' Display element created in the constructor, filled by ShowModel or by Assistance, then drawn
    ''' in FormLoad.
    ''' </summary>
    Private curElement As Bridge3DShow

    ''' <summary>
    ''' f is the file number closed when the form closes; HZGK is the load case number passed to
    ''' ShowLoad.
    ''' </summary>
    Private f, HZGKZS, HZGK, NodeNumber As Integer

    Dim filename As String
    Dim daoxiandian_err As Boolean

    Dim isshowcellIndex As Boolean
    Dim isshownodeindex As Boolean
    Dim BeamDefine As New CellSet(0.001, 0.001, Color.Red, Color.Green, Color.Green, Color.Green, 1, True, False)

    Dim isshowRefer_nodeindex As Boolean

#End Region   '  end of "Variables" Region


#Region " Procedures "

    '构造函数
    Public Sub New()
        MyBase.New()
        '初始化
        InitializeComponent()
        isshowRefer_nodeindex = False
        isshownodeindex = False
        isshowcellIndex = False
        isshowcellIndex = False
        ' The element exists before Load fires, so FormLoad can call Initiate on it before any
        ' data is added.
        curElement = New Bridge3DShow()
    End Sub

    ''' <summary>
    ''' Maps a colour code to a colour: 1 Red, 2 Green, 3 Blue, 4 Gray, 5 Brown, and any other
    ''' value, including 0 or a negative, gives Black. ShowModel uses code 4, so solids are added in
    ''' Gray.
    ''' </summary>
    Public Function SetColor(ByVal MyColor As Integer) As Color

        SetColor = Color.Black
        If MyColor = 1 Then SetColor = Color.Red
        If MyColor = 2 Then SetColor = Color.Green
        If MyColor = 3 Then SetColor = Color.Blue
        If MyColor = 4 Then SetColor = Color.Gray
        If MyColor = 5 Then SetColor = Color.Brown
    End Function

#Region " Show Model"




    '
    ' 显示 网格
    ' 
    Private Function ShowModel() As Boolean
        ' With Resume Next, a runtime error in a statement moves on to the next statement, so
        ' failure is reported only by the two explicit exits that leave the result False.
        On Error Resume Next
        Dim success As Boolean, i, j, index, ki As Integer, Color As Color

        Dim myNode As Point3D
        ShowModel = False
        ' Node numbers are 1-based, running 1 to Node. The first node that AddNodeValue rejects
        ' stops the load, and later nodes are never added.
        For i = 1 To XYZ_Ele_JD.Node
            myNode = New Point3D(XYZ_Ele_JD.X(i), XYZ_Ele_JD.Y(i), XYZ_Ele_JD.Z(i))
            If Not curElement.AddNodeValue(i, myNode) Then
                MsgBox(CStr(i) & " 节点坐标错误!", MsgBoxStyle.OkOnly, "3D显示模块")
                Exit Function
            End If
        Next i
        ' The beam node total is read from XYZ_Ele, a different holder from the XYZ_Ele_JD node
        ' coordinates above.
        curElement.AddAllNodeNum("梁单元", XYZ_Ele.BeamNode)
        curElement.LISANFA = LISANFA
        ' 初始化
        ki = -1  ' 单元个数
        index = 0       ' Cell Set index
        Color = SetColor(4)

        ' Groups run 0 to SolidGN inclusive, and group i becomes series i+1. For example, with
        ' SolidGN=1, SolidGroup(0)=2 and SolidGroup(1)=3, series 1 holds rows 0–1 (ids 1,2) and
        ' series 2 holds rows 2–4 (ids 3,4,5).
        For i = 0 To XYZ_Ele_JD.SolidGN
            index = index + 1
            curElement.AddSolidSerie(index, "实体单元组" & CStr(i))
            For j = 1 To XYZ_Ele_JD.SolidGroup(i)
                ki = ki + 1
                ' Row ki supplies the eight corner node numbers, and ki+1 gives a 1-based element
                ' id that is unique across all groups.
                success = curElement.AddSolid((index), (ki) + 1, XYZ_Ele_JD.SolidN8(ki, 0), XYZ_Ele_JD.SolidN8(ki, 1), XYZ_Ele_JD.SolidN8(ki, 2), XYZ_Ele_JD.SolidN8(ki, 3), XYZ_Ele_JD.SolidN8(ki, 4), XYZ_Ele_JD.SolidN8(ki, 5), XYZ_Ele_JD.SolidN8(ki, 6), XYZ_Ele_JD.SolidN8(ki, 7), Color)
                If Not success Then
                    ' The message names the series index and the position j inside that group, not
                    ' the global element id.
                    MsgBox("实体单元" & CStr(index) & "组" & CStr(j) & "单元构造错误!", MsgBoxStyle.OkOnly, "3D显示模块")
                    Exit Function
                End If
            Next j
        Next i

        ' Reached only when no explicit exit was taken for a rejected node or solid.
        ShowModel = True
    End Function
#End Region


#Region " File Close when terminating program "
    ''' <summary>
    ''' Releases the file number and clears the handed-in node count before the form is disposed.
    ''' </summary>
    Private Sub Show3D_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing

        FileClose(f)
        ' A section mesh handed in by VarSection is shown once.
        XYZ_Ele_JD.Node = 0
        Dispose(True)

    End Sub
#End Region


#End Region   '  end of " Procedures " Region


#Region " Event Procedures "




#Region " Checkboxes "
#End Region


#Region " Form Load "

    ''' <summary>
    ''' All load work is delegated to FormLoad.
    ''' </summary>
    Private Sub Show3D_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        FormLoad()


    End Sub

    ''' <summary>
    ''' Order matters here: display flags first, then Initiate and clearing of labels and entities
    ''' before any data is added, then filling, drawing, loads and finally the camera.
    ''' </summary>
    Sub FormLoad()
        ' show UCS Icon
        Dim p As New Point3D

        OpenGLControlProfessional1.ShowUCSIcon = True
        OpenGLControlProfessional1.ShowLegend = False
        OpenGLControlProfessional1.ShowOrigin = False
        OpenGLControlProfessional1.ShowBoundingBox = False
        OpenGLControlProfessional1.ShowProgress = False
        OpenGLControlProfessional1.ShowLabels = True
        '关节显示
        OpenGLControlProfessional1.IsShowConstraints = True
        curElement.Initiate()

        OpenGLControlProfessional1.labels.Clear()
        OpenGLControlProfessional1.entities.Clear()
        ' Called before the element is filled, on both data paths.
        READWRITE.SAVEBAK()

        ' A positive node count means nodes were handed in and are read from the XYZ_Ele_JD
        ' arrays; otherwise the whole model is read through Assistance.
        If XYZ_Ele_JD.Node > 0 Then
            ' On failure nothing is drawn and the camera is left unchanged.
            If Not ShowModel() Then Exit Sub
        Else
            ' From the main window (结构三维预览) no section mesh is handed in: the whole model is
            ' read by the 3D display module, as for the 3D model picture (Assistance._3DMXOUT).
            Assistance.curElement = curElement
            ' OrElse runs Get3DMxData only after OpenBack succeeds. Either failure returns before
            ' anything is drawn.
            If Not Assistance.OpenBack() OrElse Not Assistance.Get3DMxData() Then Exit Sub
        End If


        '集中力---显示出荷载数值
        OpenGLControlProfessional1.IsShowLoadValue = True
        ' Draws the filled element onto the control, reporting progress on ProgressBar1.
        curElement.ShowModelWithoutResult(OpenGLControlProfessional1, ProgressBar1, Color.White, True, True)

        ' IsShowLoadValue is set just above, so the load values are drawn with the loads for case
        ' HZGK.
        curElement.ShowLoad(True, OpenGLControlProfessional1, HZGK)

        ' rotate back 
        OpenGLControlProfessional1.RotAxis = New Vector(0.7, 0.7, 0.2)
        OpenGLControlProfessional1.rotAngle = MU.degToRad(45)
        OpenGLControlProfessional1.UpdateCameraQuat(False)
        OpenGLControlProfessional1.UpdateModelSize(True)

        OpenGLControlProfessional1.Invalidate()


    End Sub




#End Region


#Region " Open GL Control Professional 1 "

    ''' <summary>
    ''' Besides F1 and Ctrl+R, every key press resets the zoom mouse mode. Ctrl selects drag zoom,
    ''' Shift selects window zoom, and any other key, F1 included, clears both, overriding a zoom
    ''' mode picked from the toolbar. Ctrl+R therefore also leaves drag zoom on.
    ''' </summary>
    Private Sub OpenGLControlProfessional1_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles OpenGLControlProfessional1.KeyDown
        Dim helpFile As String

        '打开帮助文档
        If e.KeyCode = Keys.F1 Then
            ' The help file is expected in the executable's directory and opens on its keyword
            ' index at the given entry.
            helpFile = System.IO.Path.GetDirectoryName(Application.ExecutablePath) & "\QLCP.chm"
            Help.ShowHelp(Me, helpFile, HelpNavigator.KeywordIndex, "主界面介绍")
        End If

        '   Ctrl+R 复位
        If e.KeyCode = Keys.R And e.Control Then
            If Not OpenGLControlProfessional1 Is Nothing Then
                OpenGLControlProfessional1.ZoomFit()
            End If
        End If

        If e.Control = True Then
            ' zoom with mouse (down+move)
            OpenGLControlProfessional1.ZoomButtonDown = True
            OpenGLControlProfessional1.ZoomWindowButtonDown = False
        ElseIf e.Shift = True Then
            ' with mouse (down+move)
            OpenGLControlProfessional1.ZoomWindowButtonDown = True
            OpenGLControlProfessional1.ZoomButtonDown = False
        Else
            OpenGLControlProfessional1.ZoomWindowButtonDown = False
            OpenGLControlProfessional1.ZoomButtonDown = False


        End If


    End Sub

    ''' <summary>
    ''' Makes this control's rendering context current before drawing, so the scene is drawn into
    ''' this control.
    ''' </summary>
    Private Sub OpenGLControlProfessional1_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles OpenGLControlProfessional1.Paint
        OpenGLControlProfessional1.MakeRenderingContextCurrent()
        OpenGLControlProfessional1.DrawScene(False, False)
    End Sub



#End Region

#Region " Toolbar1 "

#Region " Toolbar1 A-F "

    ''' <summary>
    ''' The handler names do not match their buttons; the Handles clause decides which button
    ''' triggers which preset view. Each handler calls one camera preset.
    ''' </summary>
    Private Sub ToolStripButton6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButtonT.Click
        If Not OpenGLControlProfessional1 Is Nothing Then
            OpenGLControlProfessional1.TopView()
        End If

    End Sub


    Private Sub ToolStripButton3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButtonU.Click
        If Not OpenGLControlProfessional1 Is Nothing Then
            OpenGLControlProfessional1.BottomView()
        End If
    End Sub


    Private Sub ToolStripButton1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButtonF.Click
        If Not OpenGLControlProfessional1 Is Nothing Then
            OpenGLControlProfessional1.FrontView()
        End If
    End Sub

    Private Sub ToolStripButton2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButtonB.Click
        If Not OpenGLControlProfessional1 Is Nothing Then
            OpenGLControlProfessional1.BackView()
        End If
    End Sub

    Private Sub ToolStripButton4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButtonL.Click
        If Not OpenGLControlProfessional1 Is Nothing Then
            OpenGLControlProfessional1.SideViewLeft()
        End If
    End Sub
    Private Sub ToolStripButton5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButtonR.Click
        If Not OpenGLControlProfessional1 Is Nothing Then
            OpenGLControlProfessional1.SideViewRight()
        End If
    End Sub

    Private Sub ToolStripButton7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButtonWN.Click
        If Not OpenGLControlProfessional1 Is Nothing Then
            OpenGLControlProfessional1.WNView()
        End If
    End Sub

    Private Sub ToolStripButton8_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButtonEN.Click
        If Not OpenGLControlProfessional1 Is Nothing Then
            OpenGLControlProfessional1.ENView()
        End If
    End Sub

    Private Sub ToolStripButton9_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButtonES.Click
        If Not OpenGLControlProfessional1 Is Nothing Then
            OpenGLControlProfessional1.ESView()
        End If
    End Sub

    Private Sub ToolStripButton10_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButtonWS.Click
        If Not OpenGLControlProfessional1 Is Nothing Then
            OpenGLControlProfessional1.WSView()
        End If
    End Sub

#End Region

#End Region

#Region " Toolbar 2 "

    Private Sub ToolStripButton30_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButtonHY.Click
        If Not OpenGLControlProfessional1 Is Nothing Then
            OpenGLControlProfessional1.ZoomFit()
        End If
    End Sub

    ''' <summary>
    ''' Top and bottom get the same colour, giving a flat background. The repaint also runs when the
    ''' dialog is cancelled.
    ''' </summary>
    Private Sub ToolStripButton22_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStripButtonBC.Click
        Dim myDialog As New ColorDialog()

        If myDialog.ShowDialog() = Windows.Forms.DialogResult.OK Then
            OpenGLControlProfessional1.backgroundTopColor = myDialog.Color
            OpenGLControlProfessional1.backgroundBottomColor = myDialog.Color
        End If
        OpenGLControlProfessional1.Invalidate()
    End Sub

    Private Sub ToolStripButton24_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButtonXK.Click
        If Not OpenGLControlProfessional1 Is Nothing Then
            OpenGLControlProfessional1.ShadingMode = openglFramework.OpenGLControl.shadingType.Wireframe

        End If
    End Sub

    Private Sub ToolStripButton11_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButtonYY.Click
        If Not OpenGLControlProfessional1 Is Nothing Then
            OpenGLControlProfessional1.ShadingMode = openglFramework.OpenGLControl.shadingType.Flat

        End If
    End Sub

    Private Sub ToolStripButton25_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButtonXY.Click
        If Not OpenGLControlProfessional1 Is Nothing Then
            OpenGLControlProfessional1.ShadingMode = openglFramework.OpenGLControl.shadingType.Smooth
        End If
    End Sub


    ''' <summary>
    ''' Only entities whose runtime type name is exactly openglFramework.Quads are recoloured. Other
    ''' entities, including types derived from Quads, keep their colours.
    ''' </summary>
    Private Sub ToolStripButton1_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButtonMC.Click
        Dim myDialog As New ColorDialog()


        If myDialog.ShowDialog() = Windows.Forms.DialogResult.OK Then
            Dim ent As EntityStandard
            For Each ent In OpenGLControlProfessional1.entities.Values
                If ent.GetType().FullName = "openglFramework.Quads" Then
                    ent.ChangeColor(myDialog.Color, Color.White)
                End If
            Next

            OpenGLControlProfessional1.Invalidate()
        End If


    End Sub

    ''' <summary>
    ''' Toggles the UCS icon and origin together and keeps the legend off. After FormLoad the icon
    ''' is on and the origin is off, so the first click turns both off.
    ''' </summary>
    Private Sub ToolStripButton7_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton7.Click

        If Not OpenGLControlProfessional1.ShowUCSIcon Then
            OpenGLControlProfessional1.ShowUCSIcon = True
            OpenGLControlProfessional1.ShowLegend = False
            OpenGLControlProfessional1.ShowOrigin = True
        Else
            OpenGLControlProfessional1.ShowUCSIcon = False
            OpenGLControlProfessional1.ShowLegend = False
            OpenGLControlProfessional1.ShowOrigin = False
        End If

        OpenGLControlProfessional1.Invalidate()
    End Sub

    ''' <summary>
    ''' Rotate mode, with pick selection also left on. The remaining mouse modes are cleared so only
    ''' one drag action applies.
    ''' </summary>
    Private Sub ToolStripButton1_Click_2(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton1.Click
        If OpenGLControlProfessional1 Is Nothing Then
            Return
        End If
        OpenGLControlProfessional1.RotateButtonDown = True
        OpenGLControlProfessional1.ZoomButtonDown = False
        OpenGLControlProfessional1.PanButtonDown = False
        OpenGLControlProfessional1.ZoomWindowButtonDown = False
        OpenGLControlProfessional1.SelectByPickButtonDown = True
        OpenGLControlProfessional1.SelectByBoxButtonDown = False

        OpenGLControlProfessional1.SetRotateCursor()
    End Sub

    Private Sub ToolStripButton2_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton2.Click
        If OpenGLControlProfessional1 Is Nothing Then
            Return
        End If

        OpenGLControlProfessional1.ZoomButtonDown = True
        OpenGLControlProfessional1.PanButtonDown = False
        OpenGLControlProfessional1.RotateButtonDown = False
        OpenGLControlProfessional1.ZoomWindowButtonDown = False
        OpenGLControlProfessional1.SelectByPickButtonDown = False
        OpenGLControlProfessional1.SelectByBoxButtonDown = False

        OpenGLControlProfessional1.SetZoomCursor()
    End Sub

    ''' <summary>
    ''' Window zoom mode. Every other mode is cleared, and the cursor is left as it was.
    ''' </summary>
    Private Sub ToolStripButton3_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton3.Click


        If OpenGLControlProfessional1 Is Nothing Then
            Return
        End If


        OpenGLControlProfessional1.ZoomButtonDown = False
        OpenGLControlProfessional1.PanButtonDown = False
        OpenGLControlProfessional1.RotateButtonDown = False
        OpenGLControlProfessional1.ZoomWindowButtonDown = True
        OpenGLControlProfessional1.SelectByPickButtonDown = False
        OpenGLControlProfessional1.SelectByBoxButtonDown = False


    End Sub


    ''' <summary>
    ''' Pan mode, with every other mouse mode cleared.
    ''' </summary>
    Private Sub ToolStripButton4_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton4.Click

        If OpenGLControlProfessional1 Is Nothing Then
            Return
        End If


        OpenGLControlProfessional1.RotateButtonDown = False
        OpenGLControlProfessional1.ZoomButtonDown = False
        OpenGLControlProfessional1.PanButtonDown = True
        OpenGLControlProfessional1.ZoomWindowButtonDown = False
        OpenGLControlProfessional1.SelectByPickButtonDown = False
        OpenGLControlProfessional1.SelectByBoxButtonDown = False
        OpenGLControlProfessional1.SetRotateCursor()
    End Sub

#End Region

#End Region

End Class
