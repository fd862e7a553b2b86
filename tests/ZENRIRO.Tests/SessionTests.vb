Imports System.Reflection
Imports System.Linq

' A small three-span bridge entered through the tabs' own handlers (a straight alignment, the
' example data of each tab, four rectangular sections), then the .SBA model file written and
' read back.
Public Class SessionTests

    Private Shared Sub Rect(ByVal w As Double, ByVal h As Double)
        Dim n As Integer = READWRITE.JBV0
        ReDim Preserve READWRITE.JVS(READWRITE.JS0 + 1)
        ReDim Preserve READWRITE.SSC(3, n + 5)
        READWRITE.JVS(READWRITE.JS0 + 1) = 5
        Dim xs() As Double = {-w / 2, -w / 2, w / 2, w / 2, -w / 2}, ys() As Double = {h, 0, 0, h, h}, cs() As Double = {2, 1, -1, -1, -1}
        For i As Integer = 0 To 4
            READWRITE.SSC(1, n + i + 1) = xs(i) : READWRITE.SSC(2, n + i + 1) = ys(i) : READWRITE.SSC(3, n + i + 1) = cs(i)
        Next
        READWRITE.JBV0 = n + 5 : READWRITE.JS0 += 1
    End Sub

    Friend Shared Function EnterBridge() As SAMainForm
        Dim f As New SAMainForm
        f.Show()
        AlignmentTests.EnterStraightAlignment()
        READWRITE.JS0 = 0 : READWRITE.JBV0 = 0 : ReDim READWRITE.JVS(0) : ReDim READWRITE.SSC(3, 0)
        Rect(2, 3) : Rect(3, 4) : Rect(20, 3) : Rect(20, 0.3)
        LayoutTests.Handler(f, "ZTbtnExam_Click") : LayoutTests.Handler(f, "ZTbtnSave_Click")
        For t As Integer = 1 To ZongTi.taCount
            f.TDcbTabianhao.SelectedIndex = t - 1
            LayoutTests.Handler(f, "TDbtnExam_Click") : LayoutTests.Handler(f, "TDbtnSave_Click")
        Next
        For k As Integer = 1 To ZongTi.taCount + 1
            f.JJLcbKuashu.SelectedIndex = k - 1
            LayoutTests.Handler(f, "JJLbtnExam_Click") : LayoutTests.Handler(f, "JJLbtnSave_Click")
        Next
        LayoutTests.Handler(f, "ZLDGbtnexam_Click") : LayoutTests.Handler(f, "ZLDGbtnSave_Click")
        Return f
    End Function

    <Fact>
    Public Sub ThreeSpanBridgeGivesTheSbaModelFile()
        UiThread.Run(
            Sub()
                Dim p As String = Path.Combine(Path.GetTempPath(), "zenriro-" & Guid.NewGuid().ToString("N") & ".SBA")
                Using f As SAMainForm = EnterBridge()
                    Assert.Equal("10@36", JiaJingLiang.arrKua(2).arrHunningtu(0, 4))
                    Assert.Equal("10@19", ZhuLanDiaoGan.leftLan.diaoganbuzhi)
                    Assert.True(CBool(LayoutTests.Field(f, "b_saveStrucInfo")))
                    Assert.True(f.CreateSbaFile(p))
                    ' the sections are put back after the model is built
                    Assert.Equal(4, READWRITE.JS0)
                    READWRITE.filename = p : READWRITE.JED = 0
                    f.GetType().GetMethod("Open_filename", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(f, Nothing)
                    Assert.True(READWRITE.JED > 0)
                    Assert.True(READWRITE.JEOR(READWRITE.JED, 2) > 0)
                    Assert.True(READWRITE.JSCB > 0)
                    ' towers, their cross-beams and the saddle elements stay between the lowest
                    ' tower base and the highest tower top
                    Dim lo As Double = Double.MaxValue, hi As Double = Double.MinValue
                    For t As Integer = 1 To ZongTi.taCount
                        lo = Math.Min(lo, TaDunData.arrTa(t).taDiBiaoGao)
                        hi = Math.Max(hi, TaDunData.arrTa(t).taDiBiaoGao + TaDunData.arrTa(t).H.Sum())
                    Next
                    For i As Integer = READWRITE.JED + 1 To READWRITE.JED + READWRITE.FJED
                        For Each c As Integer In {3, 4, 7, 8}
                            Assert.InRange(READWRITE.SXZ(i, c), lo, hi)
                        Next
                    Next
                End Using
                File.Delete(p)
            End Sub)
    End Sub

    <Fact>
    Public Sub TowerAndGirderPlanPreviewsHavePoints()
        UiThread.Run(
            Sub()
                Using f As SAMainForm = EnterBridge()
                    For Each h As String In {"Button1_Click", "jjlbtnpm_Click"}
                        LayoutTests.Handler(f, h)
                        f.PMSXZB()
                        Dim pm(,) As Double = LayoutTests.Field(f, "SXZBPM")
                        Assert.True(pm.GetLength(0) > 1)
                        For Each v As Double In pm
                            Assert.False(Double.IsNaN(v) Or Double.IsInfinity(v), h)
                        Next
                    Next
                End Using
            End Sub)
    End Sub

    ' The project file saved, then read into a new main window with the tabs' data gone, as after
    ' a restart: the model file it gives is the one given before the save.
    <Fact>
    Public Sub ProjectReadInANewSessionGivesTheSameSbaModelFile()
        UiThread.Run(
            Sub()
                Dim p As String = Path.Combine(Path.GetTempPath(), "zenriro-" & Guid.NewGuid().ToString("N"))
                Using f As SAMainForm = EnterBridge()
                    Assert.True(f.CreateSbaFile(p & "-1.SBA"))
                    f.SaveAstFile(p & ".ast")
                End Using
                ZongTi.kuaBuZhi = "" : TaDunData.arrTa = Nothing : JiaJingLiang.arrKua = Nothing : ZhuLanDiaoGan.arrMidLan = Nothing
                Using g As New SAMainForm
                    Assert.True(g.ReadAstFile(p & ".ast"))
                    Assert.True(g.CreateSbaFile(p & "-2.SBA"))
                End Using
                Assert.Equal(File.ReadAllText(p & "-1.SBA"), File.ReadAllText(p & "-2.SBA"))
                For Each e As String In {"-1.SBA", "-2.SBA", ".ast"}
                    File.Delete(p & e)
                Next
            End Sub)
    End Sub
End Class
