Imports System.Reflection
Imports System.Linq

' A small three-span bridge entered through the tabs' own handlers (a curved alignment, sloped
' at the ends, the example data of each tab, three rectangular sections and a hollow girder),
' then the .SBA model file written and read back.
Public Class SessionTests

    Private Shared Sub Rect(ByVal w As Double, ByVal h As Double)
        Dim s(3, 5) As Double
        Dim xs() As Double = {-w / 2, -w / 2, w / 2, w / 2, -w / 2}, ys() As Double = {h, 0, 0, h, h}, cs() As Double = {2, 1, -1, -1, -1}
        For i As Integer = 0 To 4
            s(1, i + 1) = xs(i) : s(2, i + 1) = ys(i) : s(3, i + 1) = cs(i)
        Next
        Append(5, s)
    End Sub

    ' the n points s(1..3, 1..n) as the next section
    Private Shared Sub Append(ByVal n As Integer, ByVal s(,) As Double)
        ReDim Preserve READWRITE.JVS(READWRITE.JS0 + 1)
        ReDim Preserve READWRITE.SSC(3, READWRITE.JBV0 + n)
        READWRITE.JVS(READWRITE.JS0 + 1) = n
        For i As Integer = 1 To n
            For c As Integer = 1 To 3
                READWRITE.SSC(c, READWRITE.JBV0 + i) = s(c, i)
            Next
        Next
        READWRITE.JBV0 += n : READWRITE.JS0 += 1
    End Sub

    Friend Shared Function EnterBridge() As SAMainForm
        Dim f As New SAMainForm
        f.Show()
        ' a new session's model title and discretisation
        READWRITE.DESCRIB = "" : READWRITE.LISANFA = 0
        ' from station 15 a straight, an R 2000 curve and a straight; level at 10 between the
        ' towers (stations 260 and 1340), falling 1 m to each end
        AlignmentTests.EnterAlignment({"0,0,0", "900,0,2000", "1700,300,0"}, {"15,9,0", "260,10,1", "1340,10,1", "1800,9,0"})
        READWRITE.JS0 = 0 : READWRITE.JBV0 = 0 : ReDim READWRITE.JVS(0) : ReDim READWRITE.SSC(3, 0)
        Rect(2, 3) : Rect(3, 4)
        ' the girder: the section page's 空心矩形 (type 4), 26 wide and 3 high
        JieMianData.jiemian4({"4", "0", "26", "24", "1", "1", "3", "0.3", "0.3"})
        Append(JieMianData.dianshu, JieMianData.ATSSC)
        Rect(20, 0.3)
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
                    ' each tower part rises in equal steps from the part below, the cross-beam X1
                    ' stands on the lower part's top and X2 on the tower top
                    Dim r As Integer = READWRITE.JED
                    Dim beams As New List(Of String), want As New List(Of String)
                    For t As Integer = 1 To ZongTi.taCount
                        Dim a As TaDunData.taInfo = TaDunData.arrTa(t), z As Double = a.taDiBiaoGao
                        For part As Integer = 0 To 1
                            Dim n As Integer = CInt(a.arrJieDuan(part, 4))
                            For j As Integer = 1 To n
                                r += 1
                                Assert.Equal(z + a.H(part) * j / n, READWRITE.SXZ(r, 7), 3)
                            Next
                            z += a.H(part)
                            want.Add(a.arrJieDuan(part + 2, 1) & "@" & z)
                        Next
                    Next
                    For i As Integer = 1 To READWRITE.FJED
                        If READWRITE.FQMXDYXXI(i, 2) > 0 Then beams.Add(READWRITE.FQMXDYXXI(i, 2) & "@" & READWRITE.SXZ(READWRITE.JED + i, 3))
                    Next
                    want.Sort() : beams.Sort()
                    Assert.Equal(want, beams)
                    ' the bearings at the two girder ends reach the girder's underside there
                    Dim ends As Integer = 0
                    For i As Integer = READWRITE.JED + 1 To READWRITE.JED + READWRITE.FJED
                        If READWRITE.JEOR(i, 2) = READWRITE.JEOR(1, 1) Then Assert.Equal(READWRITE.SXZ(1, 4), READWRITE.SXZ(i, 7), 3) : ends += 1
                        If READWRITE.JEOR(i, 2) = READWRITE.JEOR(READWRITE.JED, 2) Then Assert.Equal(READWRITE.SXZ(READWRITE.JED, 8), READWRITE.SXZ(i, 7), 3) : ends += 1
                    Next
                    Assert.Equal(2, ends)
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
                        ' along the curve each girder element is as long in plan as between its
                        ' stations, and each end as wide as the 26 m girder section
                        For jd As Integer = 1 To READWRITE.JED
                            Dim dx As Double = (pm(jd, 5) + pm(jd, 7) - pm(jd, 1) - pm(jd, 3)) / 2, dy As Double = (pm(jd, 6) + pm(jd, 8) - pm(jd, 2) - pm(jd, 4)) / 2
                            Assert.Equal(READWRITE.SXZ(jd, 5) - READWRITE.SXZ(jd, 1), Math.Sqrt(dx * dx + dy * dy), 0.01)
                            Assert.Equal(26.0, Math.Sqrt((pm(jd, 3) - pm(jd, 1)) ^ 2 + (pm(jd, 4) - pm(jd, 2)) ^ 2), 0.001)
                        Next
                    Next
                End Using
            End Sub)
    End Sub

    ' A plan preview and the tower's and girder's 3D previews (each closed as it opens), then the
    ' project file saved and read into a new main window with the tabs' data gone, as after a
    ' restart: the model file is the one given before the previews.
    <Fact>
    Public Sub ProjectReadInANewSessionGivesTheSameSbaModelFile()
        UiThread.Run(
            Sub()
                Dim p As String = Path.Combine(Path.GetTempPath(), "zenriro-" & Guid.NewGuid().ToString("N"))
                Using f As SAMainForm = EnterBridge()
                    Assert.True(f.CreateSbaFile(p & "-0.SBA"))
                    ' the girder's plan preview writes and reads back a model file of its own
                    LayoutTests.Handler(f, "jjlbtnpm_Click")
                    Dim shut As New Windows.Forms.Timer With {.Interval = 100}
                    AddHandler shut.Tick,
                        Sub()
                            For Each c As Windows.Forms.Form In Windows.Forms.Application.OpenForms
                                If TypeOf c Is Show3D_JD Then c.Close() : Exit For
                            Next
                        End Sub
                    shut.Start()
                    LayoutTests.Handler(f, "TDbtnTaDunYuLan_Click") : LayoutTests.Handler(f, "JJLbtnYulan_Click")
                    shut.Dispose()
                    Assert.True(f.CreateSbaFile(p & "-1.SBA"))
                    f.SaveAstFile(p & ".ast")
                End Using
                ZongTi.kuaBuZhi = "" : TaDunData.arrTa = Nothing : JiaJingLiang.arrKua = Nothing : ZhuLanDiaoGan.arrMidLan = Nothing
                Using g As New SAMainForm
                    Assert.True(g.ReadAstFile(p & ".ast"))
                    Assert.True(g.CreateSbaFile(p & "-2.SBA"))
                End Using
                Assert.Equal(File.ReadAllText(p & "-0.SBA"), File.ReadAllText(p & "-1.SBA"))
                Assert.Equal(File.ReadAllText(p & "-1.SBA"), File.ReadAllText(p & "-2.SBA"))
                For Each e As String In {"-0.SBA", "-1.SBA", "-2.SBA", ".ast"}
                    File.Delete(p & e)
                Next
            End Sub)
    End Sub
End Class
