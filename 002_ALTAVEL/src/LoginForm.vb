' Implements a login dialog that requires a user name and password, copies them into LoadCheck and
' closes with DialogResult.OK only when LoadCheck.ZXDLoad returns True. The ymm checkbox sets the
' shared loadform flag and stores the credentials, so a later instance can prefill them on Load. A
' handler is attached to a system preference event in the constructor and detached in FormClosing.
Option Strict Off
Option Explicit On

Imports Microsoft.Win32

Public Class LoginForm

    Private Sub reset_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles reset.Click
        tbUserName.Clear()
        tbPwd.Clear()
        ymm.Checked = False
    End Sub

    Private Sub OK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles OK.Click
        ' Or evaluates both sides, and either empty field stops here before LoadCheck is touched.
        If String.IsNullOrEmpty(tbUserName.Text) Or String.IsNullOrEmpty(tbPwd.Text) Then
            MsgBox("请输入用户名和密码！", , "登录提示")
            Return
        Else
            LoadCheck.UserName = tbUserName.Text
            LoadCheck.UserPass = tbPwd.Text
            ' A failed check leaves the form open, though the typed values are already copied into
            ' LoadCheck.
            If LoadCheck.ZXDLoad = True Then
                Me.DialogResult = Windows.Forms.DialogResult.OK
                Me.Close()
            Else
                Return
            End If
        End If
    End Sub

    Private Sub btRegister_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btRegister.Click
        Using zhuces As New Zhuce
            zhuces.ShowDialog()
        End Using
    End Sub

    Private Sub showchek_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ymm.CheckedChanged
        If ymm.Checked Then
            If String.IsNullOrEmpty(tbUserName.Text) Or String.IsNullOrEmpty(tbPwd.Text) Then
                MsgBox("请输入用户名和密码！", , "登录提示")
                ' Unchecking raises this handler again, which takes the Else branch and sets
                ' loadform to 0.
                ymm.Checked = False
                Return
            Else
                loadform = 1
                LoadCheck.UserName = tbUserName.Text
                LoadCheck.UserPass = tbPwd.Text
            End If
        Else
            loadform = 0
        End If
    End Sub


    Public Sub New()

        ' 此调用是 Windows 窗体设计器所必需的。
        InitializeComponent()
        ' SystemEvents is static, so this subscription keeps the form referenced until FormClosing
        ' removes it.
        AddHandler SystemEvents.UserPreferenceChanged, AddressOf SystemEvents_UserPreferenceChangesEventHandler
        ' 在 InitializeComponent() 调用之后添加任何初始化。
    End Sub

    Private Sub SystemEvents_UserPreferenceChangesEventHandler(ByVal sender As Object, ByVal e As UserPreferenceChangedEventArgs)

        If e.Category = UserPreferenceCategory.Window Then
            Me.Font = SystemFonts.IconTitleFont
        End If
    End Sub

    Private Sub LoginForm_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs) Handles Me.FormClosing

        RemoveHandler SystemEvents.UserPreferenceChanged, AddressOf SystemEvents_UserPreferenceChangesEventHandler
    End Sub

    Private Sub LoginForm_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
        ' Setting ymm.Checked runs the checkbox handler again, which copies the same values back
        ' into LoadCheck.
        If loadform = 1 Then
            tbUserName.Text = LoadCheck.UserName
            tbPwd.Text = LoadCheck.UserPass
            ymm.Checked = True
        End If
    End Sub

End Class
