Imports System.Math
''' <summary>
''' 读 DXF 文件中的截面几何信息：JieMianRead 把 DXF 中的直线、圆弧（arcSegments 段）、圆（circleSegments 段）
''' 读成截面线段 XIANSHU / JiemianTX，表格中可修改；“确定”按比例换算后以转折点方式存入截面号 Text5
''' （SET3D.CHANGEDXF2 写入 SSC、JVS），窗体以 OK 关闭。由 Jiemian（MainForm.ShowDxf）、Jiegoucailiao、VarSection 调用。
''' </summary>
Public Class Dxf
    Inherits System.Windows.Forms.Form

    Friend WithEvents JIEMIANBIAN As System.Windows.Forms.DataGridView
    Friend WithEvents Text1 As System.Windows.Forms.TextBox
    Friend WithEvents Text2 As System.Windows.Forms.TextBox
    Friend WithEvents Text4 As System.Windows.Forms.TextBox
    Friend WithEvents Text5 As System.Windows.Forms.TextBox
    Friend WithEvents Command1 As System.Windows.Forms.Button
    Friend WithEvents Command2 As System.Windows.Forms.Button
    Friend WithEvents Command3 As System.Windows.Forms.Button
    Friend WithEvents CommonDialog1Open As System.Windows.Forms.OpenFileDialog

    Public Sub New()
        JIEMIANBIAN = New DataGridView
        Text1 = New TextBox : Text2 = New TextBox : Text4 = New TextBox : Text5 = New TextBox
        Command1 = New Button : Command2 = New Button : Command3 = New Button
        CommonDialog1Open = New OpenFileDialog
        Dim top As New Panel
        top.Dock = DockStyle.Top
        top.Height = 64
        Dim x As Integer = 6
        For Each pair In New Object() {New Object() {"线段数", Text1}, New Object() {"比例", Text2}, New Object() {"底部中心", Text4}, New Object() {"截面号", Text5}}
            Dim l As New Label
            l.Text = pair(0)
            l.AutoSize = True
            l.Location = New Point(x, 10)
            Dim t As TextBox = pair(1)
            t.Location = New Point(x, 28)
            t.Width = 80
            top.Controls.Add(l)
            top.Controls.Add(t)
            x += 90
        Next
        Text1.ReadOnly = True
        Command3.Text = "读DXF(&Q)" : Command3.Location = New Point(x, 26)
        Command1.Text = "确定(&E)" : Command1.Location = New Point(x + 80, 26)
        Command2.Text = "帮助" : Command2.Location = New Point(x + 160, 26)
        top.Controls.AddRange(New Control() {Command3, Command1, Command2})
        JIEMIANBIAN.Dock = DockStyle.Fill
        JIEMIANBIAN.AllowUserToAddRows = False
        JIEMIANBIAN.ColumnCount = 5
        Dim heads() As String = {"线号", "X1", "Z1", "X2", "Z2"}
        For i As Integer = 0 To 4
            JIEMIANBIAN.Columns(i).HeaderText = heads(i)
        Next
        Controls.Add(JIEMIANBIAN)
        Controls.Add(top)
        KeyPreview = True
        Name = "Dxf"
        Text = "读DXF文件中的截面几何信息"
        ClientSize = New Size(620, 420)
    End Sub

    Private Sub Dxf_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        PictureNew = True
        FormLoad()
    End Sub

    ' 表格与参数：比例按坐标范围取 1、0.01 或 0.001；截面号读参考截面时为新截面 JS0 + 1。
    Private Sub FormLoad()
        Dim row As Integer, dmin As Double = 1000000.0#, dmax As Double = -1000000.0#
        Text1.Text = XIANSHU
        JIEMIANBIAN.RowCount = Math.Max(XIANSHU, 0)
        For row = 1 To XIANSHU
            SetText(JIEMIANBIAN, row, 0, CStr(row))
            For i As Integer = 1 To 4
                SetText(JIEMIANBIAN, row, i, Format(JiemianTX(row, i), "0.000"))
            Next
            dmin = Math.Min(dmin, Math.Min(JiemianTX(row, 1), JiemianTX(row, 3)))
            dmax = Math.Max(dmax, Math.Max(JiemianTX(row, 1), JiemianTX(row, 3)))
        Next
        If XIANSHU < 1 Then dmin = 0 : dmax = 0
        Text4.Text = Format(0.5 * (dmin + dmax), "0.000")
        If dmax - dmin < 100 Then
            Text2.Text = 1
        ElseIf dmax - dmin < 10000 Then
            Text2.Text = 0.01
        Else
            Text2.Text = 0.001
        End If
        If DxfSign Then Text5.Text = JS0 + 1 Else Text5.Text = JieMianShow
    End Sub

    Private Sub Command1_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Command1.Click
        HotKey(Asc("E"))
    End Sub

    Private Sub Command2_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Command2.Click
        HotKey(Keys.F1)
    End Sub

    Private Sub Command3_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Command3.Click
        HotKey(Asc("Q"))
    End Sub

    Private Sub HotKey(ByVal KeyCode As Integer)
        Dim row, i As Integer, C4, C5 As Double, jmh As Integer
        If KeyCode = Asc("Q") Then
            CommonDialog1Open.Filter = "AutoCAD图形文件 (*.dxf)|*.dxf"
            If CommonDialog1Open.ShowDialog() = DialogResult.OK Then
                JieMianRead(CommonDialog1Open.FileName, 6, 12)
                FormLoad()
            End If
        End If
        If KeyCode = Asc("E") Then
            On Error GoTo L0
            C4 = CDbl(Text2.Text) : C5 = CDbl(Text4.Text)
            jmh = CInt(Text5.Text)
            If jmh < 1 Or jmh > JS0 + 1 Then
                MsgBox("截面号" & jmh & "不在有效范围(1～" & JS0 + 1 & ")", 0, "桥梁荷载试验分析系统——BLT") : Exit Sub
            End If
            XIANSHU = JIEMIANBIAN.RowCount
            ReDim JiemianTX(XIANSHU, 4)
            For row = 1 To XIANSHU
                For i = 0 To 2 Step 2
                    JiemianTX(row, i + 1) = C4 * (GetFloat(JIEMIANBIAN, row, i + 1) - C5)
                    JiemianTX(row, i + 2) = C4 * GetFloat(JIEMIANBIAN, row, i + 2)
                Next
            Next
            JieMianShow = jmh
            SET3D.CHANGEDXF2(DxfSign, jmh, XIANSHU, JS0, JBV0, JVS, SSC, JiemianTX)
            PictureNew = True
            DialogResult = DialogResult.OK
            If Not Modal Then Close()
        End If
        If KeyCode = Keys.F1 Then
            Help.ShowHelp(Command2, IO.Path.GetDirectoryName(Application.ExecutablePath) & "\BLT.chm", HelpNavigator.KeywordIndex, "读DXF文件中的截面几何信息")
        End If
        Exit Sub
L0:
        MsgBox("输入数据有误 !", MsgBoxStyle.OkOnly, "桥梁荷载试验分析系统——BLT")
    End Sub

    ''' <summary>
    ''' 读 DXF：先读直线并判定截面所在平面（坐标绝对值和最小的轴舍去），再把圆分成 circleSegments 段、
    ''' 圆弧分成 arcSegments 段追加，结果存入 XIANSHU、JiemianTX(线, x1 z1 x2 z2)。
    ''' </summary>
    Sub JieMianRead(ByVal FileStr As String, ByVal arcSegments As Integer, ByVal circleSegments As Integer)
        Dim s As String, plane As String = "XZ", r, a0, a1, a2 As Double
        Dim i, j, n As Integer, x11, y11, z11 As Double
        Dim tx As New List(Of Double())
        Dim f As Integer = FreeFile()
        On Error GoTo L0
        FileOpen(f, FileStr, OpenMode.Input)
        Do Until EOF(f)
            s = LineInput(f)
            If Trim(s) = "EOF" Then Exit Do
            If Trim(s) = "LINE" Then
                For i = 1 To 20
                    s = LineInput(f)
                    If Trim(s) = "10" Then Exit For
                Next i
                Dim p(6) As Double
                p(1) = RREADLN(f) : j = RREADLN(f) : p(2) = RREADLN(f) : j = RREADLN(f)
                p(3) = RREADLN(f) : j = RREADLN(f) : p(4) = RREADLN(f) : j = RREADLN(f)
                p(5) = RREADLN(f) : j = RREADLN(f) : p(6) = RREADLN(f)
                tx.Add(p)
            End If
        Loop
        FileClose(f)
        x11 = 0 : y11 = 0 : z11 = 0
        For Each p In tx
            x11 += Abs(p(1)) + Abs(p(4)) : y11 += Abs(p(2)) + Abs(p(5)) : z11 += Abs(p(3)) + Abs(p(6))
        Next
        If y11 < x11 And y11 < z11 Then plane = "XZ" : For Each p In tx : p(2) = p(3) : p(3) = p(4) : p(4) = p(6) : Next
        If x11 < y11 And x11 < z11 Then plane = "YZ" : For Each p In tx : p(1) = p(2) : p(2) = p(3) : p(3) = p(5) : p(4) = p(6) : Next
        If z11 < y11 And z11 < x11 Then plane = "XY" : For Each p In tx : p(3) = p(4) : p(4) = p(5) : Next
        FileOpen(f, FileStr, OpenMode.Input)
        Do Until EOF(f)
            s = LineInput(f)
            If Trim(s) = "EOF" Then Exit Do
            If Trim(s) = "CIRCLE" Or Trim(s) = "ARC" Then
                Dim isArc As Boolean = (Trim(s) = "ARC")
                For i = 1 To 20
                    s = LineInput(f)
                    If Trim(s) = "10" Then Exit For
                Next i
                x11 = RREADLN(f) : j = RREADLN(f) : y11 = RREADLN(f) : j = RREADLN(f)
                z11 = RREADLN(f) : j = RREADLN(f) : r = RREADLN(f)
                If isArc Then
                    For i = 1 To 20
                        s = LineInput(f)
                        If Trim(s) = "50" Then Exit For
                    Next i
                    a1 = RREADLN(f) : j = RREADLN(f) : a2 = RREADLN(f)
                    If a2 < a1 Then a1 = a1 - 360
                    n = arcSegments
                Else
                    a1 = 0 : a2 = 360
                    n = circleSegments
                End If
                If plane = "XZ" Then y11 = z11
                If plane = "YZ" Then x11 = y11 : y11 = z11
                a0 = (a2 - a1) / n * 0.0174532925199433 : a1 = 0.0174532925199433 * a1 : a2 = 0.0174532925199433 * a2
                For i = 1 To n
                    Dim p(6) As Double
                    p(1) = x11 + r * Cos(a1) : p(2) = y11 + r * Sin(a1)
                    a1 = a1 + a0
                    If i = n Then a1 = a2
                    p(3) = x11 + r * Cos(a1) : p(4) = y11 + r * Sin(a1)
                    tx.Add(p)
                Next i
            End If
        Loop
        FileClose(f)
        XIANSHU = tx.Count
        ReDim JiemianTX(XIANSHU, 4)
        For i = 1 To XIANSHU
            For j = 1 To 4
                JiemianTX(i, j) = tx(i - 1)(j)
            Next
        Next
        Exit Sub
L0:
        FileClose(f)
        MsgBox("DXF文件数据有误 ！ 换一个文件再试 ！", 0, "桥梁荷载试验分析系统——BLT")
    End Sub
End Class
