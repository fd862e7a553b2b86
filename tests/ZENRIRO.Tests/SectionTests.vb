Imports System.Reflection

' The sections dialog (Jiemian): section properties of the shown section, written to QLJC_JM.str.
Public Class SectionTests

    <Fact>
    Public Sub SectionPropertiesAreWrittenToQljcJm()
        UiThread.Run(
            Sub()
                Dim dir As String = Path.Combine(Path.GetTempPath(), "zenriro-" & Guid.NewGuid().ToString("N"))
                Directory.CreateDirectory(dir)
                READWRITE.OUTPath = dir & Path.DirectorySeparatorChar
                READWRITE.JS0 = 0 : READWRITE.JBV0 = 0 : ReDim READWRITE.JVS(0) : ReDim READWRITE.SSC(3, 0)
                ' a 1 x 1 and a 2 x 1 rectangle, as addaonecmjiemian and addaonecmjiemian2 store them
                JieMianData.addaonecmjiemian()
                JieMianData.addaonecmjiemian2()
                Using f As New Jiemian
                    f.Show()
                    Drawpicture.JieMianShow = 2
                    f.GetType().GetMethod("OutputZB", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(f, Nothing)
                    ' the first point's code 2 repeats the 2 x 1 outline as two webs
                    Assert.Equal(4.0, Drawpicture.Area(0), 3)
                    Assert.Contains("截面几何特性计算结果", File.ReadAllText(Path.Combine(dir, "QLJC_JM.str")))
                    Assert.Contains("面积", f.TextBox.Text)
                End Using
                Directory.Delete(dir, True)
            End Sub)
    End Sub
End Class
