''' <summary>
''' Dialog for editing a beam element's radius and color, kept in public fields. Load copies the
''' current fields into the text box and color button; OK parses the radius, stores it, sets IsDone
''' to True and closes, while Cancel sets IsDone to False and closes.
''' </summary>
Public Class CellSet

    '日期：2010-6-21

    '梁（杆）单元半径
    Public BeamWidth As Single = 0.01F

    '梁（杆）单元颜色
    Public BeamColor As Color = System.Drawing.Color.Red

    '设置姿态
    Public IsDone As Boolean


    '点击"确定"按钮
    Private Sub BtnSure_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnSure.Click
        '设置梁（杆）单元半径
        Dim bw As Single
        ' Unparsable text such as "abc" shows a message and keeps the form open with BeamWidth and
        ' IsDone unchanged; "0.02" parses to 0.02.
        If Not Single.TryParse(Me.TxtBeamCellRadius.Text, bw) Then
            MsgBox("输入数据有误 !", , Drawpicture.TileName)
            Exit Sub
        End If
        Me.BeamWidth = bw
        '设置完毕
        Me.IsDone = True
        '关闭窗口
        Me.Close()
    End Sub

    '点击"取消"按钮
    Private Sub BtnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnCancel.Click
        '没有设置姿态
        Me.IsDone = False
        '关闭窗口
        Me.Close()
    End Sub

    '点击"梁（杆）单元颜色"按钮
    Private Sub BtnBeamCellcolr_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnBeamCellcolr.Click
        '创建颜色对话框对象
        Dim cdlg As New ColorDialog()
        ' The chosen color is written to BeamColor at once, so a later Cancel leaves it changed.
        If cdlg.ShowDialog() = DialogResult.OK Then
            '设置按钮背景色
            Me.BtnBeamCellcolr.BackColor = cdlg.Color
            '设置单元颜色
            Me.BeamColor = Me.BtnBeamCellcolr.BackColor
        End If
    End Sub

    '窗体加载
    Private Sub CellSet_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        '设置初始值
        Me.TxtBeamCellRadius.Text = Me.BeamWidth
        ' The fields must be set before the form loads to prefill it.
        Me.BtnBeamCellcolr.BackColor = Me.BeamColor
    End Sub

End Class
