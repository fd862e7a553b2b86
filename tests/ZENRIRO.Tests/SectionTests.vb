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
                ' a thin-walled section (code below -10): one upright wall 0.1 thick at x = 1, 2 high
                ReDim Preserve READWRITE.JVS(3) : ReDim Preserve READWRITE.SSC(3, READWRITE.JBV0 + 2)
                READWRITE.SSC(1, READWRITE.JBV0 + 1) = 1 : READWRITE.SSC(2, READWRITE.JBV0 + 1) = 0 : READWRITE.SSC(3, READWRITE.JBV0 + 1) = 0.1
                READWRITE.SSC(1, READWRITE.JBV0 + 2) = 1 : READWRITE.SSC(2, READWRITE.JBV0 + 2) = 2 : READWRITE.SSC(3, READWRITE.JBV0 + 2) = -11
                READWRITE.JVS(3) = 2 : READWRITE.JBV0 += 2 : READWRITE.JS0 = 3
                DrawDXF.SectionCoordinate(3, 1)
                Assert.Equal(0.1, Drawpicture.TKY(0), 6)
                Assert.Equal(2.0, Drawpicture.TKZ(0), 6)
                ' a cable circle of radius 1, then of radius 2: the larger one is a new section
                Assert.Equal(4, JieMianData.ZhuLanJieMian(1))
                Assert.Equal(5, JieMianData.ZhuLanJieMian(2))
                Assert.Equal(4, JieMianData.ZhuLanJieMian(1))
                Directory.Delete(dir, True)
            End Sub)
    End Sub

    ' Element 1 from section 1 to section 2 in material 1, with the element tables that a
    ' torsion run backs up and puts back.
    Private Shared Sub OneElement()
        READWRITE.JED = 1 : READWRITE.FJED = 0 : READWRITE.QMXHXFDSHU = 1 : READWRITE.JM0 = 2
        READWRITE.JEOR = New Integer(1, 6) {} : READWRITE.SEG = New Double(2, 5) {}
        READWRITE.SXZ = New Double(2, 8) {} : READWRITE.JLBR = New Integer(1, 7) {}
        READWRITE.JE0 = 1 : READWRITE.JE1 = 2 : READWRITE.JSCB = 0 : READWRITE.JLB = 1
        READWRITE.JEOR(1, 3) = 1 : READWRITE.JEOR(1, 4) = 2 : READWRITE.JEOR(1, 5) = 1
    End Sub

    ' Grid member properties (LGXSECTION, segments not divided): a member tapering from a 0.2 m
    ' wall (section 1) to a 0.4 m one (section 2) takes the torsion constant of its mean
    ' inertias, 0.1347 and 0.2773 averaged to 0.206.
    <Fact>
    Public Sub TaperedGridMemberTorsionTakesBothEnds()
        UiThread.Run(
            Sub()
                READWRITE.JS0 = 2 : READWRITE.JBV0 = 4 : READWRITE.JVS = {0, 2, 2}
                READWRITE.SSC = New Double(3, 4) {}
                READWRITE.SSC(1, 2) = 2 : READWRITE.SSC(3, 1) = 0.2 : READWRITE.SSC(3, 2) = -11
                READWRITE.SSC(1, 4) = 2 : READWRITE.SSC(3, 3) = 0.4 : READWRITE.SSC(3, 4) = -11
                OneElement()
                Assert.True(DrawDXF.LGXSECTION(1, 0, 0, 0, 0, 0))
                Assert.Equal(0.6, READWRITE.KJLGXXD(1, 2), 3)
                Assert.Equal(0.206, READWRITE.KJLGXXD(1, 5), 3)
            End Sub)
    End Sub

    ' The same member with its segments divided (jd = 2, the grouping overload): the torsion
    ' constant comes from the divided segment model, 0.1347 for the 0.2 m wall that model takes.
    <Fact>
    Public Sub DividedGridMemberTorsionComesFromTheSegmentModel()
        UiThread.Run(
            Sub()
                READWRITE.JS0 = 2 : READWRITE.JBV0 = 4 : READWRITE.JVS = {0, 2, 2}
                READWRITE.SSC = New Double(3, 4) {}
                READWRITE.SSC(1, 2) = 2 : READWRITE.SSC(3, 1) = 0.2 : READWRITE.SSC(3, 2) = -11
                READWRITE.SSC(1, 4) = 2 : READWRITE.SSC(3, 3) = 0.4 : READWRITE.SSC(3, 4) = -11
                OneElement()
                READWRITE.Mypic_Path = Path.GetTempPath()
                Assert.True(DrawDXF.LGXSECTION(1, 2, 0, 0, 1, 0))
                Assert.Equal(0.1347, READWRITE.KJLGXXD(1, 5), 4)
                Assert.Equal(2, READWRITE.JEOR(1, 4))
            End Sub)
    End Sub

    ' A deck segment (span 1, one 1 m piece with a 0.1 m diaphragm at 0.2 m) whose member runs
    ' from a 2-point section to a 3-point one: its torsion cannot be worked out, and the segment
    ' model's material rows and counters are put back (row 2 kept its 7, JED its 1).
    <Fact>
    Public Sub DeckSegmentWithUnlikeEndSectionsLeavesTheModelAsItWas()
        UiThread.Run(
            Sub()
                READWRITE.JS0 = 2 : READWRITE.JBV0 = 5 : READWRITE.JVS = {0, 2, 3}
                READWRITE.SSC = New Double(3, 5) {}
                READWRITE.SSC(1, 2) = 2 : READWRITE.SSC(3, 1) = 0.2 : READWRITE.SSC(3, 2) = -11
                READWRITE.SSC(1, 4) = 1 : READWRITE.SSC(1, 5) = 2 : READWRITE.SSC(3, 3) = 0.4 : READWRITE.SSC(3, 4) = 0.4 : READWRITE.SSC(3, 5) = -11
                OneElement()
                READWRITE.SEG(1, 1) = 3 : READWRITE.SEG(2, 1) = 7 : READWRITE.SXZ(1, 5) = 1
                Dim kua() As JiaJingLiang.kuaInfo = JiaJingLiang.arrKua
                JiaJingLiang.arrKua = New JiaJingLiang.kuaInfo(1) {}
                JiaJingLiang.arrKua(1).youLiang = True : JiaJingLiang.arrKua(1).duanCount = 1
                JiaJingLiang.arrKua(1).arrHunningtu = New String(0, 6) {}
                JiaJingLiang.arrKua(1).arrHunningtu(0, 4) = "1" : JiaJingLiang.arrKua(1).arrHunningtu(0, 6) = "0.2#0.1"
                ZongTi.taCount = 0 : ZongTi.takuachangdu = {0.0} : ZongTi.arrMaoGuDian(0, 0) = 0
                Assert.False(DrawDXF.LGXSECTION(1, 2, 0, 0, 1))
                JiaJingLiang.arrKua = kua
                Assert.Contains("1 单元两端号截面不相似无法计算抗扭惯矩！请检查数据!", UiThread.Answered)
                Assert.Equal(7.0, READWRITE.SEG(2, 1))
                Assert.Equal(1, READWRITE.JED)
            End Sub)
    End Sub

    Private Shared Function Run(ByVal f As Jiemian, ByVal name As String, ByVal ParamArray args() As Object) As Object
        Return f.GetType().GetMethod(name, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(f, args)
    End Function

    ' The sections page as the first page of a session: the typed section count makes the
    ' sections, and after a feature-parameter section is added through 编辑特征参数截面 the page
    ' still takes 确定.
    <Fact>
    Public Sub SectionsAreMadeInAFreshSession()
        UiThread.Run(
            Sub()
                READWRITE.JS0 = 0 : READWRITE.JBV0 = 0 : READWRITE.JVS = Nothing : READWRITE.SSC = Nothing
                JieMianData.Issave = False : JieMianData.ACJS0 = 0 : JieMianData.ACJBV0 = 0
                Using f As New Jiemian
                    f.Show()
                    f.Text1.Text = "2"
                    Run(f, "Text1_KeyDown", f.Text1, New Windows.Forms.KeyEventArgs(Windows.Forms.Keys.Enter))
                    Assert.Equal(2, READWRITE.JS0)
                    Assert.Equal("2", f.Text7.Text)
                    Assert.True(CBool(Run(f, "Enterexit", True)))
                End Using
                READWRITE.JS0 = 0 : READWRITE.JBV0 = 0 : READWRITE.JVS = Nothing : READWRITE.SSC = Nothing
                Using f As New Jiemian
                    f.Show()
                    Dim drive As New Windows.Forms.Timer With {.Interval = 100}
                    AddHandler drive.Tick,
                        Sub()
                            For Each c As Windows.Forms.Form In Windows.Forms.Application.OpenForms
                                If TypeOf c Is changyongjiemian Then
                                    drive.Stop()
                                    CType(c, changyongjiemian).RadioButton1.Checked = True
                                    CType(c, changyongjiemian).tbtbpg1R.Text = "1"
                                    LayoutTests.Handler(c, "btn_Save_Click")
                                    c.Close()
                                    Exit For
                                End If
                            Next
                        End Sub
                    drive.Start()
                    LayoutTests.Handler(f, "Command8_Click")
                    drive.Dispose()
                    Assert.Equal(1, READWRITE.JS0)
                    Assert.Equal("1", f.Text7.Text)
                    Assert.True(CBool(Run(f, "Enterexit", True)))
                End Using
            End Sub)
    End Sub
End Class
