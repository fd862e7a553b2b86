Imports System.Reflection

' The plan/profile dialog (qiaomianquxian): a straight alignment with a flat profile, taken in by
' the dialog and used by the plan coordinates that the plan previews draw.
Public Class AlignmentTests

    ' 1000 m straight along x at elevation 10, entered through the dialog's own Enterexit as the
    ' first page of a session: no model has been built yet
    Friend Shared Function EnterStraightAlignment() As Boolean
        Return EnterAlignment({"0,0,0", "1000,0,0"}, {"0,10,0", "1000,10,0"})
    End Function

    ' plan vertices "x,y,R" and profile points "station,elevation,R"; the plan starts at the
    ' profile's first station
    Friend Shared Function EnterAlignment(ByVal plan() As String, ByVal profile() As String) As Boolean
        READWRITE.JE0 = 0 : READWRITE.JLB = 0 : READWRITE.SXZ = Nothing
        READWRITE.JS0 = 0 : READWRITE.JBV0 = 0 : ReDim READWRITE.JVS(0) : ReDim READWRITE.SSC(3, 0)
        Using f As New qiaomianquxian
            f.Show()
            f.Text1.Text = CStr(plan.Length) : f.Text22.Text = CStr(profile.Length)
            For Each t As Windows.Forms.TextBox In {f.Text2, f.Text3, f.Text4, f.Text5, f.Text6, f.Text7, f.Text8, f.Text9, f.Text10, f.Text11}
                t.Text = "1"
            Next
            f.Pingqvxian.RowCount = plan.Length : f.shuqvxian.RowCount = profile.Length
            For r As Integer = 1 To plan.Length
                Dim v() As String = plan(r - 1).Split(","c)
                For c As Integer = 1 To 5
                    READWRITE.SetText(f.Pingqvxian, r, c, If(c <= 3, v(c - 1), "0"))
                Next
            Next
            For r As Integer = 1 To profile.Length
                Dim v() As String = profile(r - 1).Split(","c)
                For c As Integer = 1 To 3
                    READWRITE.SetText(f.shuqvxian, r, c, v(c - 1))
                Next
            Next
            Return CBool(f.GetType().GetMethod("Enterexit", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(f, Nothing))
        End Using
    End Function

    <Fact>
    Public Sub StraightAlignmentGivesPlanAndProfileCoordinates()
        UiThread.Run(
            Sub()
                Assert.True(EnterStraightAlignment())
                Dim x, y, a As Double
                ' centre line (the four-argument form the plan previews use) and 5 m to the right
                Drawpicture.PingMianZuoBiao_X_Y(x, y, a, 500)
                Assert.Equal(500.0, x, 6) : Assert.Equal(0.0, y, 6)
                Drawpicture.PingMianZuoBiao_X_Y(x, y, a, 500, 5)
                Assert.Equal(-5.0, y, 6)
                Assert.Equal(10.0, Drawpicture.LiMianZuoBiao_Z(READWRITE.LXJH, 500), 6)
            End Sub)
    End Sub
End Class
