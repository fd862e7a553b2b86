''' <summary>
''' 非桥面系单元信息（单元 JED+1 ～ JED+FJED）：与桥面系单元表 qiaomianxi 对应，
''' 编辑各单元的节点号、截面号、材料号、网格数 JEOR、端点坐标 SXZ 以及横向分段 FQMXDYXXI/FQMXDYXXD。
''' </summary>
Public Class Feiqiaomianxi
    Inherits System.Windows.Forms.Form

    Friend WithEvents FQMXDYXX As System.Windows.Forms.DataGridView
    Friend WithEvents Command3 As System.Windows.Forms.Button
    Friend WithEvents Command5 As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Dim is_Change_Data As Boolean

    Private Shared ReadOnly Heads() As String = {"单元号", "i节点", "j节点", "i端截面", "j端截面", "材料号", "网格数", _
        "i端X", "i端Y", "i端Z上", "i端Z下", "j端X", "j端Y", "j端Z上", "j端Z下", "横向分段数", "分段类型", "分段比例1", "分段比例2"}

    Public Sub New()
        Me.FQMXDYXX = New System.Windows.Forms.DataGridView
        Me.Command3 = New System.Windows.Forms.Button
        Me.Command5 = New System.Windows.Forms.Button
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label1.Dock = DockStyle.Top
        Me.Label1.Height = 24
        Me.FQMXDYXX.Dock = DockStyle.Fill
        Me.FQMXDYXX.AllowUserToAddRows = False
        Me.FQMXDYXX.ColumnCount = Heads.Length
        For i As Integer = 0 To Heads.Length - 1
            Me.FQMXDYXX.Columns(i).HeaderText = Heads(i)
        Next
        Me.FQMXDYXX.Columns(0).ReadOnly = True
        Dim p As New Panel
        p.Dock = DockStyle.Bottom
        p.Height = 34
        Me.Command3.Text = "确定(&E)"
        Me.Command3.Location = New Point(8, 5)
        Me.Command5.Text = "帮助"
        Me.Command5.Location = New Point(90, 5)
        p.Controls.AddRange(New Control() {Me.Command3, Me.Command5})
        Me.Controls.Add(Me.FQMXDYXX)
        Me.Controls.Add(p)
        Me.Controls.Add(Me.Label1)
        Me.KeyPreview = True
        Me.Name = "Feiqiaomianxi"
        Me.Text = "非桥面系单元信息"
        Me.ClientSize = New Size(900, 400)
    End Sub

    Public Sub FeiqiaomianxiLoad(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        DanYuanShow = JED + 1
        is_Change_Data = False
        FormLoad()
    End Sub

    Private Sub FormLoad()
        Dim k, j As Integer
        Label1.Text = "非桥面系单元数：" & FJED & "（单元 " & JED + 1 & " ～ " & JED + FJED & "）"
        FQMXDYXX.RowCount = Math.Max(FJED, 0)
        For k = 1 To FJED
            SetText(FQMXDYXX, k, 0, CStr(JED + k))
            For j = 1 To 6
                SetText(FQMXDYXX, k, j, CStr(JEOR(JED + k, j)))
            Next
            For j = 1 To 8
                SetText(FQMXDYXX, k, 6 + j, Format(SXZ(JED + k, j), "0.000"))
            Next
            SetText(FQMXDYXX, k, 15, CStr(FQMXDYXXI(k, 1)))
            SetText(FQMXDYXX, k, 16, CStr(FQMXDYXXI(k, 2)))
            SetText(FQMXDYXX, k, 17, Format(FQMXDYXXD(k, 1), "0.000"))
            SetText(FQMXDYXX, k, 18, Format(FQMXDYXXD(k, 2), "0.000"))
        Next
    End Sub

    ''' <summary>
    ''' 把表格写回 JEOR、SXZ、FQMXDYXXI/D；截面号、材料号越界时提示并返回 False。
    ''' </summary>
    Function Enterexit() As Boolean
        Dim k, j As Integer
        Enterexit = False
        On Error GoTo L0
        For k = 1 To FJED
            For j = 1 To 6
                JEOR(JED + k, j) = GetInt(FQMXDYXX, k, j)
            Next
            If JEOR(JED + k, 3) < 1 Or JEOR(JED + k, 3) > JS0 Or JEOR(JED + k, 4) < 1 Or JEOR(JED + k, 4) > JS0 Then
                MsgBox(CStr(JED + k) & "号单元截面号越界错，请调整  ！", MsgBoxStyle.OkOnly, "桥梁荷载试验分析系统——BLT")
                Exit Function
            End If
            If JEOR(JED + k, 5) < 1 Or JEOR(JED + k, 5) > JM0 Then
                MsgBox(CStr(JED + k) & "号单元材料号越界错，请调整 ！", MsgBoxStyle.OkOnly, "桥梁荷载试验分析系统——BLT")
                Exit Function
            End If
            For j = 1 To 8
                SXZ(JED + k, j) = GetFloat(FQMXDYXX, k, 6 + j)
            Next
            FQMXDYXXI(k, 1) = GetInt(FQMXDYXX, k, 15)
            FQMXDYXXI(k, 2) = GetInt(FQMXDYXX, k, 16)
            FQMXDYXXD(k, 1) = GetFloat(FQMXDYXX, k, 17)
            FQMXDYXXD(k, 2) = GetFloat(FQMXDYXX, k, 18)
        Next
        Enterexit = True
        is_Change_Data = False
        PictureNewPM = True
        PictureNew = True
        MainForm.ReDraw()
        BackupEle()
        READWRITE.SAVEBAK()
        Exit Function
L0:
        RestoreEle()
        MsgBox("输入数据有误 !", MsgBoxStyle.OkOnly, "桥梁荷载试验分析系统——BLT")
    End Function

    Private Sub FQMXDYXX_CellValueChanged(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs) Handles FQMXDYXX.CellValueChanged
        is_Change_Data = True
    End Sub

    Private Sub Command3_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Command3.Click
        If Enterexit() Then MsgBox("当前界面数据已经保存 !", MsgBoxStyle.OkOnly, "桥梁荷载试验分析系统——BLT")
    End Sub

    Private Sub Command5_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Command5.Click
        Help.ShowHelp(Command5, IO.Path.GetDirectoryName(Application.ExecutablePath) & "\BLT.chm", HelpNavigator.KeywordIndex, "非桥面系单元信息")
    End Sub

    Private Sub Feiqiaomianxi_Activated(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Activated
        If Not LoadDockLayout(Me.Name.ToString) Then
            MainForm.UltraDockManager1.ControlPanes.Item("结构立面").Show()
            MainForm.UltraDockManager1.ControlPanes.Item("结构平面").Show()
        End If
        DanYuanShow = JED + 1
        FormLoad()
        PictureNew = True
        PictureNewPM = True
        BackupEle()
        MainForm.ToolStripStatusLabel.Text = "非桥面系单元信息：修改后按「确定」保存。"
    End Sub

    Private Sub Feiqiaomianxi_Deactivate(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Deactivate
        SaveDocLayout(Me.Name.ToString)
        If is_Change_Data Then Enterexit()
    End Sub
End Class
