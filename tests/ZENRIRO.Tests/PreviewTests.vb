Imports System.Reflection

' The 3D preview window (Show3D_JD): laid out from its resources, and its view buttons turn the
' camera. The model itself comes through PRIDELIO's licence-checked GetModel.
Public Class PreviewTests

    <Fact>
    Public Sub SouthWestButtonTurnsTheCameraToSouthWest()
        UiThread.Run(
            Sub()
                Using f As New Show3D_JD
                    Assert.Equal(Windows.Forms.DockStyle.Fill, f.OpenGLControlProfessional1.Dock)
                    f.GetType().GetMethod("ToolStripButton10_Click", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(f, {Nothing, EventArgs.Empty})
                    Dim axis As Geometry.Vector = f.OpenGLControlProfessional1.RotAxis
                    Assert.True(axis.x > 0.6 And axis.y < -0.6 And axis.z < 0)
                End Using
            End Sub)
    End Sub
End Class
