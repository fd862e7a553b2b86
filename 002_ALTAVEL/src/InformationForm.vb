''' <summary>
''' 用户通知窗口（Loadcheck.ZXDLoad 登录成功后显示服务器上的最新通知）：
''' Show(标题, 内容, 淡入毫秒, 停留毫秒, 淡出毫秒)，停留时间到后自动关闭。
''' </summary>
Public Class InformationForm
    Inherits System.Windows.Forms.Form

    Private WithEvents StayTimer As New System.Windows.Forms.Timer
    Private TextLabel As New System.Windows.Forms.Label

    Public Sub New()
        Me.FormBorderStyle = FormBorderStyle.FixedToolWindow
        Me.StartPosition = FormStartPosition.Manual
        Me.ShowInTaskbar = False
        Me.TopMost = True
        Me.Size = New Size(300, 160)
        TextLabel.Dock = DockStyle.Fill
        TextLabel.Padding = New Padding(8)
        Me.Controls.Add(TextLabel)
    End Sub

    Public Overloads Sub Show(ByVal title As String, ByVal text As String, ByVal showTime As Integer, ByVal stayTime As Integer, ByVal hideTime As Integer)
        Me.Text = title
        TextLabel.Text = text
        Dim wa As Rectangle = Screen.PrimaryScreen.WorkingArea
        Me.Location = New Point(wa.Right - Me.Width, wa.Bottom - Me.Height)
        StayTimer.Interval = Math.Max(1, showTime + stayTime + hideTime)
        StayTimer.Start()
        MyBase.Show()
    End Sub

    Private Sub StayTimer_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles StayTimer.Tick
        StayTimer.Stop()
        Me.Close()
    End Sub
End Class
