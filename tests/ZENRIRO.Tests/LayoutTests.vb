Imports System.Reflection

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

' The overall layout tab and the tower tab of SAMainForm, driven through their own handlers with
' the example data the tabs offer (a three-span bridge: two towers, 50,190,1080,190,50).
Public Class LayoutTests

    Friend Shared Sub Handler(ByVal f As Object, ByVal name As String)
        f.GetType().GetMethod(name, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(f, {Nothing, EventArgs.Empty})
    End Sub

    Friend Shared Function Field(ByVal f As Object, ByVal name As String) As Object
        Return f.GetType().GetField(name, BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(f)
    End Function

    <Fact>
    Public Sub OverallLayoutSavesSpansAndOpensTheTowerStep()
        UiThread.Run(
            Sub()
                Using f As New SAMainForm
                    Handler(f, "ZTbtnExam_Click")
                    Handler(f, "ZTbtnSave_Click")
                    Assert.Equal(2, ZongTi.taCount)
                    Assert.Equal(1080.0, ZongTi.takuachangdu(2))
                    Assert.Equal(1580.0, CDbl(f.ZTdgv1.Rows(0).Cells(1).Value))
                    Assert.True(CBool(Field(f, "b_tadunbuzhi")))
                End Using
            End Sub)
    End Sub

    ' The hanger and girder pages' structure view, repainted to be rescaled (a member 100 long and
    ' 10 high in an 800 x 260 box, the tower page's box 400 x 460): the extents take the painted
    ' box's shape, 200 high for 800 wide, not the tower box's.
    <Fact>
    Public Sub StructureViewIsFittedToTheBoxPainted()
        UiThread.Run(
            Sub()
                Using f As New SAMainForm, bmp As New Drawing.Bitmap(800, 260), g As Drawing.Graphics = Drawing.Graphics.FromImage(bmp)
                    READWRITE.OUTPath = Path.GetTempPath() : READWRITE.JE0 = 1 : READWRITE.JE1 = 1
                    READWRITE.SXZ = New Double(1, 8) {} : READWRITE.SXZ(1, 5) = 100 : READWRITE.SXZ(1, 6) = 100 : READWRITE.SXZ(1, 7) = 10
                    f.TDpic1.Dock = Windows.Forms.DockStyle.None : f.TDpic1.Size = New Drawing.Size(400, 460)
                    For Each p As Windows.Forms.PictureBox In {f.ZLDGpic1, f.JJLpic1}
                        p.Dock = Windows.Forms.DockStyle.None : p.Size = New Drawing.Size(800, 260)
                        Drawpicture.PictureNew = True
                        f.GetType().GetMethod(p.Name & "_Paint", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(f, {p, New Windows.Forms.PaintEventArgs(g, New Drawing.Rectangle(0, 0, 800, 260))})
                        Assert.Equal(0.25, (Drawpicture.YmaxA(0) - Drawpicture.YminA(0)) / (Drawpicture.XmaxA(0) - Drawpicture.XminA(0)), 6)
                    Next
                End Using
            End Sub)
    End Sub

    <Fact>
    Public Sub TowerTabIsSavedAndShownBack()
        UiThread.Run(
            Sub()
                Using f As New SAMainForm
                    READWRITE.JS0 = 3
                    Handler(f, "ZTbtnExam_Click")
                    Handler(f, "ZTbtnSave_Click")
                    Handler(f, "TDbtnExam_Click")
                    f.GetType().GetMethod("saveTadun", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(f, Nothing)
                    Assert.True(CBool(Field(f, "saveerr")))
                    Assert.Equal(1, TaDunData.arrTa(1).typeTaDun)
                    Assert.Equal(-17.0, TaDunData.arrTa(1).taDiBiaoGao)
                    Assert.Equal(90.0, TaDunData.arrTa(1).H(1))
                    Assert.Equal("C15", TaDunData.arrTa(1).arrJieDuan(0, 3))
                    f.tbM1b1.Text = "0"
                    f.GetType().GetMethod("showTadun", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(f, Nothing)
                    Assert.Equal("60", f.tbM1b1.Text)
                    ' a failed save takes back the mark of a tower saved before
                    f.TDtbBiaogao.Text = "x"
                    f.GetType().GetMethod("saveTadun", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(f, Nothing)
                    Assert.NotEqual("1", CType(Field(f, "arrRecordTa"), String())(1))
                End Using
            End Sub)
    End Sub
End Class
