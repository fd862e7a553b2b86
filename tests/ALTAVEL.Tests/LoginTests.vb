Imports System.Diagnostics
Imports System.Net.Sockets

' The login behind LoginForm (Loadcheck.ZXDLoad): DoLogin asks the sign-in service, LoginBehavior
' the register service. Both run against the sign-in stand-in (stubs/SignIn), which refuses.
Public Class LoginTests
    Implements IDisposable

    Private ReadOnly server As Process

    Public Sub New()
        Dim dir As DirectoryInfo = New DirectoryInfo(AppDomain.CurrentDomain.BaseDirectory)
        Dim script As String = Nothing
        Do While dir IsNot Nothing AndAlso script Is Nothing
            Dim p As String = Path.Combine(dir.FullName, "stubs", "SignIn", "signin_server.py")
            If File.Exists(p) Then script = p
            dir = dir.Parent
        Loop
        server = Process.Start(New ProcessStartInfo("python3", """" & script & """ 8732") With {.UseShellExecute = False})
        For i As Integer = 1 To 50
            Try
                Using c As New TcpClient("127.0.0.1", 8732)
                    Exit For
                End Using
            Catch ex As SocketException
                Threading.Thread.Sleep(100)
            End Try
        Next
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        If Not server.HasExited Then server.Kill()
        server.Dispose()
    End Sub

    ' The calls behind LoginForm: Loadcheck.DoLogin's Authentication.Login and LoginBehavior's
    ' RegisterClient.UserLoginBehavior, at the addresses ALTAVEL's config gives. (Under Mono the
    ' first My.Settings read switches the test host to its own config file, so the addresses are
    ' read first and handed on, as DoLogin does with Url.)
    <Fact>
    Public Sub SignInServiceRefusesTheAccount()
        Dim endpoint As String = Configuration.ConfigurationManager.AppSettings("endpointAddress")
        Assert.Equal("http://127.0.0.1:8732/", endpoint)
        Assert.False(server.HasExited)
        Dim authSvc As New ALTAVEL.srAuthentication.Authentication()
        authSvc.Url = endpoint + "_vti_bin/Authentication.asmx"
        authSvc.CookieContainer = New Net.CookieContainer()
        Dim result = authSvc.Login("user", "password")
        Assert.Equal(ALTAVEL.srAuthentication.LoginErrorCode.PasswordNotMatch, result.ErrorCode)
        Dim register As New ALTAVEL.srRegister.RegisterClient(New ServiceModel.BasicHttpBinding(), New ServiceModel.EndpointAddress(endpoint + "RegisterService/Register.svc"))
        Assert.Equal("0", register.UserLoginBehavior("user", "ALTAVEL"))
    End Sub
End Class
