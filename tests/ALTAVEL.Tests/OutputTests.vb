Imports System.Drawing
Imports System.Windows.Forms

' JPG, DXF and contour outputs, run from the main window's commands
' behind the login: the window is shown without its Load, which asks for the login.
Public Class OutputTests
    Inherits MainFormTest

    Public Sub New()
        ALTAVEL.mainprog.MyDoc_Path = dir
        ALTAVEL.mainprog.IsJGJPG = False ' no design-load screen open (SJHezai sets it)
    End Sub

    Public Overrides Sub Dispose()
        f.Dispose()
        MyBase.Dispose()
    End Sub

    ' 新建 in the shown main window.
    Private Sub NewShownProject()
        NewProject()
        ShowWithoutLoad()
        Application.DoEvents()
    End Sub

    ' JPG图形输出 → JPG_show: the ticked elevation is saved as a JPEG of the view's size. With a
    ' load case shown (as 定义设计荷载 leaves it) the command goes to HZFA_JPG: the case's layout.
    <Fact>
    Public Sub JpgOutputSavesTheChosenViews()
        NewShownProject()
        drv.Answer(Of ALTAVEL.JPG_show)(
            Sub(d)
                d.LMT.Checked = True
                d.sure.PerformClick()
            End Sub)
        Click("JPG图形输出")
        Using img = Image.FromFile(Path.Combine(dir, "结构立面图.jpg"))
            Assert.Equal(Imaging.ImageFormat.Jpeg.Guid, img.RawFormat.Guid)
            Assert.Equal(f.Picture1.Size, img.Size)
        End Using
        Assert.Contains(drv.Messages, Function(m) m.Contains("结构立面图存放在"))

        ALTAVEL.mainprog.IsJGJPG = True
        ALTAVEL.mainprog.HZGK = 1
        drv.Answer(Of ALTAVEL.HZFA_JPG)(
            Sub(d)
                d.HZ_LMT.Checked = True
                d.Controls.Find("sure", True).OfType(Of Button)().Single().PerformClick()
            End Sub)
        Click("JPG图形输出")
        Using img = Image.FromFile(Path.Combine(dir, "工况1试验荷载布置立面图.jpg"))
            Assert.Equal(f.Picture1.Size, img.Size)
        End Using
        Assert.Contains(drv.Messages, Function(m) m.Contains("工况1试验荷载布置立面图: 存放在"))
    End Sub

    ' DXF平面模型 → DXF_show: the elevation is written as DXF, its layers and the deck's
    ' outline; DXF空间模型 (asked first) builds the FE model through the 3D modelling module,
    ' whose licence check refuses: no file then.
    <Fact>
    Public Sub DxfOutputWritesThePlanModel()
        NewShownProject()
        drv.Answer(Of ALTAVEL.DXF_show)(
            Sub(d)
                d.LMT.Checked = True
                d.sure.PerformClick()
            End Sub)
        Click("DXF平面模型")
        Dim dxf = File.ReadAllText(Path.Combine(dir, "BLT_结构立面离散图.dxf")).Replace(vbLf, " ")
        Assert.Contains("0 LAYER 2 桥面系 70 0 62 7", dxf)
        ' the 10 m span's top edge, and the ENTITIES section closed by EOF
        Assert.Contains("LINE 8 桥面系 10 10.000000 20 0.000000 30 0.000000 11 0.000000 21 0.000000", dxf)
        Assert.EndsWith("ENDSEC 0 EOF ", dxf)
        Click("DXF空间模型")
        Assert.False(File.Exists(Path.Combine(dir, "PRIDELIOModel.dxf")))
        Assert.Contains(drv.Messages, Function(m) m.Contains("三维建模模块未经授权"))
    End Sub

    ' 结果查询 → ShowResult3D: 云图设置 (YunTuDisplaySet) takes the deformed shape at factor 50
    ' back to the window; 抓图 renders the shown contour off the screen into the JPG chosen.
    <Fact>
    Public Sub ContourSettingsAndCaptureOfTheResultView()
        NewShownProject()
        AnalysisTests.WriteBrickResult(Path.Combine(dir, "bridge.out"))
        ALTAVEL.mainprog.LISANFA = 1
        ALTAVEL.mainprog.CDZS = 0
        ALTAVEL.Assistance.GKCD = New Integer(2) {}
        Click("结果查询")
        Dim r = ALTAVEL.My.MyProject.Forms.ShowResult3D
        Try
            drv.Answer(Of ALTAVEL.YunTuDisplaySet)(
                Sub(d)
                    d.RaBtnDeformation.Checked = True
                    d.txtIncreasefactor.Text = "50"
                    d.Controls.OfType(Of Button)().First(Function(b) b.Text = "确定").PerformClick()
                End Sub)
            r.ToolStripButtonBX.PerformClick()
            Assert.Equal(50.0!, ALTAVEL.Assistance.stressState.Increasefactor)
            Assert.Empty(drv.Messages)

            ' Mono's save dialog: the file name typed in the project folder and Save pressed
            Dim jpg = Path.Combine(dir, "cloud.jpg")
            r.SaveFileDialog1.InitialDirectory = dir
            drv.AnswerFileDialog("cloud.jpg")
            r.screencaptureButton.PerformClick()
            Using img = New Bitmap(jpg)
                Assert.Equal(r.ProgressBar.Size, img.Size)
                ' the model, coloured, on the view's background
                Assert.NotEqual(img.GetPixel(1, 1), img.GetPixel(img.Width \ 2, img.Height \ 2))
            End Using
        Finally
            r.Dispose()
        End Try
    End Sub
End Class
