' The assistant's project file (*.ast): written, read back into the tabs, and a foreign file
' refused.
Public Class AstFileTests

    <Fact>
    Public Sub ProjectFileIsReadBackIntoTheTabs()
        UiThread.Run(
            Sub()
                Dim p As String = Path.Combine(Path.GetTempPath(), "zenriro-" & Guid.NewGuid().ToString("N") & ".ast")
                Using f As New SAMainForm
                    READWRITE.JS0 = 3
                    LayoutTests.Handler(f, "ZTbtnExam_Click")
                    LayoutTests.Handler(f, "ZTbtnSave_Click")
                    LayoutTests.Handler(f, "TDbtnExam_Click")
                    f.GetType().GetMethod("saveTadun", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(f, Nothing)
                    ' span 3 as a steel girder: the snapshot for "restore span" must keep that type
                    JiaJingLiang.arrKua(3).liangType = 1
                    f.SaveAstFile(p)
                End Using
                ZongTi.kuaBuZhi = "" : TaDunData.arrTa = Nothing : READWRITE.JS0 = 0
                Using g As New SAMainForm
                    Assert.True(g.ReadAstFile(p))
                    Assert.Equal(3, READWRITE.JS0)
                    Assert.Equal("50,190,1080,190,50", g.ZTtxtKuajingbuzhi.Text)
                    Assert.Equal(20.0, CDbl(g.ZTdgv1.Rows(2).Cells(1).Value))
                    Assert.Equal("C15", TaDunData.arrTa(1).arrJieDuan(0, 3))
                    Assert.Equal("60", g.tbM1b1.Text)
                    Assert.Equal(1, g.TabControl1.TabPages.Count)
                    Assert.Equal(1, JiaJingLiang.arrOldKua(3).liangType)
                End Using
                File.Delete(p)
            End Sub)
    End Sub

    <Fact>
    Public Sub OtherFileIsRefusedAndDataKept()
        UiThread.Run(
            Sub()
                Dim p As String = Path.GetTempFileName()
                File.WriteAllText(p, """JFDJ""" & vbCrLf)
                ZongTi.kuaBuZhi = "3@100"
                Using g As New SAMainForm
                    Assert.False(g.ReadAstFile(p))
                End Using
                File.Delete(p)
                Assert.Equal("3@100", ZongTi.kuaBuZhi)
            End Sub)
    End Sub
End Class
