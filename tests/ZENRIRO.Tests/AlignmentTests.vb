Imports System.Reflection

' The plan/profile dialog (qiaomianquxian): a straight alignment with a flat profile, taken in by
' the dialog and used by the plan coordinates that the plan previews draw.
Public Class AlignmentTests

    ' 1000 m straight along x at elevation 10, entered through the dialog's own Enterexit as the
    ' first page of a session: no model has been built yet
    Friend Shared Function EnterStraightAlignment() As Boolean
        READWRITE.JE0 = 0 : READWRITE.JLB = 0 : READWRITE.SXZ = Nothing
        READWRITE.JS0 = 0 : READWRITE.JBV0 = 0 : ReDim READWRITE.JVS(0) : ReDim READWRITE.SSC(3, 0)
        Using f As New qiaomianquxian
            f.Show()
            f.Text1.Text = "2" : f.Text22.Text = "2"
            For Each t As Windows.Forms.TextBox In {f.Text2, f.Text3, f.Text4, f.Text5, f.Text6, f.Text7, f.Text8, f.Text9, f.Text10, f.Text11}
                t.Text = "1"
            Next
            f.Pingqvxian.RowCount = 2 : f.shuqvxian.RowCount = 2
            READWRITE.SetText(f.Pingqvxian, 1, 1, "0") : READWRITE.SetText(f.Pingqvxian, 1, 2, "0")
            READWRITE.SetText(f.Pingqvxian, 2, 1, "1000") : READWRITE.SetText(f.Pingqvxian, 2, 2, "0")
            For c As Integer = 3 To 5
                READWRITE.SetText(f.Pingqvxian, 1, c, "0") : READWRITE.SetText(f.Pingqvxian, 2, c, "0")
            Next
            READWRITE.SetText(f.shuqvxian, 1, 1, "0") : READWRITE.SetText(f.shuqvxian, 1, 2, "10") : READWRITE.SetText(f.shuqvxian, 1, 3, "0")
            READWRITE.SetText(f.shuqvxian, 2, 1, "1000") : READWRITE.SetText(f.shuqvxian, 2, 2, "10") : READWRITE.SetText(f.shuqvxian, 2, 3, "0")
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
