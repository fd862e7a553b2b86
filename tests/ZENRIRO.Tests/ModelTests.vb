Imports System.Reflection
Imports System.Windows.Forms

' Steel-box girder segments: the girder tab makes the segment list, the segment dialog
' (Gangliangjieduan) takes the example segment and adds its plate section to the section store.
Public Class ModelTests

    <Fact>
    Public Sub SteelBoxSegmentBecomesAPlateSection()
        UiThread.Run(
            Sub()
                READWRITE.JS0 = 0 : READWRITE.JBV0 = 0
                ReDim READWRITE.JVS(0) : ReDim READWRITE.SSC(3, 0)
                Using f As New SAMainForm
                    LayoutTests.Handler(f, "ZTbtnExam_Click") : LayoutTests.Handler(f, "ZTbtnSave_Click")
                    f.JJLcbType.SelectedIndex = 1
                    f.JJLtbLiangduan.Text = "2"
                    f.GetType().GetMethod("JJLtbLiangduan_KeyDown", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(f, {f.JJLtbLiangduan, New KeyEventArgs(Keys.Enter)})
                    Using g As New Gangliangjieduan
                        g.Show()
                        LayoutTests.Handler(g, "btnExam_Click")
                        LayoutTests.Handler(g, "btnSave_Click")
                    End Using
                End Using
                ' top 30 wide with a 3 % crown, bottom 20, outer bottom plates 6 wide rising 1.5, outer
                ' webs 1 high, middle webs at 3, 7, 9 and 13 from the centre
                Dim js As Integer = CInt(GangXiangLiangData.arrGangxiangID(1).arrInfo(0))
                Assert.Equal(1, js)
                ' 2 top + 1 bottom + 2 outer bottom + 2 outer web + 8 middle web plates, two points each
                Assert.Equal(30, READWRITE.JVS(1))
                ' top plate: left edge, then the crown 0.45 above the edges, with its thickness t1
                Assert.Equal(-15.0, READWRITE.SSC(1, 1), 6)
                Assert.Equal(2.95, READWRITE.SSC(2, 2), 6)
                Assert.Equal(0.05, READWRITE.SSC(3, 1), 6)
                ' the last middle web stands at x = -13, on the outer bottom plate (y = 1.5 * 3 / 6)
                Assert.Equal(-13.0, READWRITE.SSC(1, 29), 6)
                Assert.Equal(0.75, READWRITE.SSC(2, 29), 6)
            End Sub)
    End Sub

    ' A steel-box segment saved, then given the weight -1 and saved again by the press on the
    ' segment list: the failed save takes back the segment's mark, so the save-all check no
    ' longer counts it as filled.
    <Fact>
    Public Sub FailedResaveTakesBackTheSegmentMark()
        UiThread.Run(
            Sub()
                Using f As New SAMainForm
                    LayoutTests.Handler(f, "ZTbtnExam_Click") : LayoutTests.Handler(f, "ZTbtnSave_Click")
                    f.JJLcbType.SelectedIndex = 1
                    f.JJLtbLiangduan.Text = "1"
                    f.GetType().GetMethod("JJLtbLiangduan_KeyDown", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(f, {f.JJLtbLiangduan, New KeyEventArgs(Keys.Enter)})
                    Using g As New Gangliangjieduan
                        g.Show()
                        LayoutTests.Handler(g, "btnExam_Click") : LayoutTests.Handler(g, "btnSave_Click")
                    End Using
                    Dim mark As Func(Of String) = Function() CType(LayoutTests.Field(f, "arrRecordGangxiangID"), String())(1)
                    Dim press As Action = Sub() f.GetType().GetMethod("JJLcbBianhao_MouseDown", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(f, {f.JJLcbBianhao, New MouseEventArgs(MouseButtons.Left, 1, 0, 0, 0)})
                    f.JJLtbName.Text = "S1" : f.JJLtbZhongliang.Text = "50"
                    press()
                    Assert.Equal("1", mark())
                    f.JJLtbZhongliang.Text = "-1"
                    press()
                    Assert.Equal("0", mark())
                End Using
            End Sub)
    End Sub
End Class
