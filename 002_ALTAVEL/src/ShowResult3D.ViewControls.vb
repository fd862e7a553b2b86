Partial Public Class ShowResult3D
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' 结果查询窗口打开时：读结果文件 outfilename 中的模型（节点、单元组、单元）显示在 ProgressBar 中，
    ''' 再选第一个查询项（有静力工况或屈曲振型时为第一项：X 向正应力，梁格为 X 方向剪力；否则为模态图），由它读第 1 步结果并着色。
    ''' </summary>
    Private Sub ShowResult3D_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        JEGDIS = New JIEGUODINFOR(Color.White, 0, 0)
        Try
            Blength = GetBlenth()
        Catch ex As Exception
            Blength = 0
        End Try
        Initialhcl()
        If Not Readoutlx() Then Exit Sub
        If Showtype = 1 Then
            If Not ReadEleandNodeinfor_OS() Then Exit Sub
        Else
            If Not ReadEleandNodeinfor_JFDJ() Then Exit Sub
        End If
        curElement.IsshowOrigianl = False
        Dim outpaths(2) As Integer
        outpaths(0) = 1
        outpaths(1) = 1
        ProgressBarinitil()
        curElement.ShowModelWithResult(ProgressBar, outpaths)
        ProgressBar.RotAxis = New Geometry.Vector(0.7!, 0.7!, 0.2!)
        ProgressBar.rotAngle = Geometry.MU.degToRad(45.0F)
        ProgressBar.UpdateCameraQuat(False)
        ProgressBar.UpdateModelSize(True)
        ProgressBar.MakeRenderingContextCurrent()
        ProgressBar.DrawScene(False, False)
        ProgressBar.ZoomFit()
        stressState.TimeStep = 1
        ' 新读入的模型：积分查询时剖分所查而尚未剖分的积分区域，默认查全部区域
        IsGetaimface = True
        LabelJFZS.Text = "积分区域总数:" & JFQYZS
        TextBoxJF.Text = "1-" & JFQYZS
        If LISANFA = 0 Then
            ' 梁格模型按梁端力（GetLiangGeAimshtress 的名称）、桁架单元（GetTrussAimstress）、位移与模态查询
            cboxAimstress.Items.Clear()
            cboxAimstress.Items.AddRange({"X方向剪力", "Y方向剪力", "轴力", "绕X轴弯矩", "绕Y轴弯矩", "扭矩"})
            If curElement.TrussList.Count > 0 Then cboxAimstress.Items.AddRange({"桁架单元轴力", "桁架单元应力", "桁架单元应变"})
            cboxAimstress.Items.AddRange({"位移云图", "模态图"})
        End If
        If GKZS > 0 Or QQZS > 0 Then cboxAimstress.SelectedIndex = 0 Else cboxAimstress.SelectedIndex = cboxAimstress.Items.Count - 1
    End Sub

    ''' <summary>
    ''' 结果显示前复位进度条 ProgressBar1（READOUTFILE 在逐工况出图前调用）。
    ''' </summary>
    Public Sub ProgressBarinitil()
        ProgressBar1.Minimum = 0
        ProgressBar1.Value = 0
    End Sub

#Region " 三维视图控件 ProgressBar（与 Show3D_JD 的 OpenGLControlProfessional1 相同的操作）"

    Private Sub ProgressBar_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles ProgressBar.KeyDown
        If e.KeyCode = Keys.F1 Then
            Help.ShowHelp(Me, System.IO.Path.GetDirectoryName(Application.ExecutablePath) & "\BLT.chm", HelpNavigator.KeywordIndex, "结果查询")
        End If
        '   Ctrl+R 复位
        If e.KeyCode = Keys.R And e.Control Then ProgressBar.ZoomFit()
        ' Ctrl 按住时拖动缩放，Shift 按住时窗口缩放
        ProgressBar.ZoomButtonDown = e.Control
        ProgressBar.ZoomWindowButtonDown = e.Shift And Not e.Control
    End Sub

    Private Sub ProgressBar_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles ProgressBar.KeyUp
        ' 松开 Ctrl / Shift 后退出相应的缩放方式
        If Not e.Control Then ProgressBar.ZoomButtonDown = False
        If Not e.Shift Then ProgressBar.ZoomWindowButtonDown = False
    End Sub

    Private Sub ProgressBar_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles ProgressBar.Paint
        ProgressBar.MakeRenderingContextCurrent()
        ProgressBar.DrawScene(False, False)
    End Sub

#End Region

#Region " 视图工具条 "

    Private Sub ToolStripButtonF_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ToolStripButtonF.Click
        ProgressBar.FrontView()
    End Sub

    Private Sub ToolStripButtonB_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ToolStripButtonB.Click
        ProgressBar.BackView()
    End Sub

    Private Sub ToolStripButtonT_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ToolStripButtonT.Click
        ProgressBar.TopView()
    End Sub

    Private Sub ToolStripButtonU_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ToolStripButtonU.Click
        ProgressBar.BottomView()
    End Sub

    Private Sub ToolStripButtonL_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ToolStripButtonL.Click
        ProgressBar.SideViewLeft()
    End Sub

    Private Sub ToolStripButtonR_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ToolStripButtonR.Click
        ProgressBar.SideViewRight()
    End Sub

    Private Sub ToolStripButtonWN_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ToolStripButtonWN.Click
        ProgressBar.WNView()
    End Sub

    Private Sub ToolStripButtonEN_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ToolStripButtonEN.Click
        ProgressBar.ENView()
    End Sub

    Private Sub ToolStripButtonES_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ToolStripButtonES.Click
        ProgressBar.ESView()
    End Sub

    Private Sub ToolStripButtonWS_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ToolStripButtonWS.Click
        ProgressBar.WSView()
    End Sub

    Private Sub ToolStripButtonHY_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ToolStripButtonHY.Click
        ProgressBar.ZoomFit()
    End Sub

    ' 鼠标操作方式：旋转 XZ、缩放 SF、选择 CX、平移 PY
    Private Sub SetMouseMode(ByVal rotate As Boolean, ByVal zoom As Boolean, ByVal pick As Boolean, ByVal pan As Boolean)
        ProgressBar.RotateButtonDown = rotate
        ProgressBar.ZoomButtonDown = zoom
        ProgressBar.PanButtonDown = pan
        ProgressBar.ZoomWindowButtonDown = False
        ProgressBar.SelectByPickButtonDown = pick
        ProgressBar.SelectByBoxButtonDown = False
    End Sub

    Private Sub ToolStripButtonXZ_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ToolStripButtonXZ.Click
        SetMouseMode(True, False, False, False)
        ProgressBar.SetRotateCursor()
    End Sub

    Private Sub ToolStripButtonSF_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ToolStripButtonSF.Click
        SetMouseMode(False, True, False, False)
        ProgressBar.SetZoomCursor()
    End Sub

    Private Sub ToolStripButtonCX_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ToolStripButtonCX.Click
        SetMouseMode(False, False, True, False)
    End Sub

    Private Sub ToolStripButtonPY_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ToolStripButtonPY.Click
        SetMouseMode(False, False, False, True)
        ProgressBar.SetRotateCursor()
    End Sub

#End Region
End Class
