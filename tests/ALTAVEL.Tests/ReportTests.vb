Imports System.Windows.Forms
Imports NPOI.XWPF.UserModel

' The load-test report (报告输出: HZSYFA, its data-entry dialog Dialog2) and the calculation
' report (OUTJSS), run behind the login and dongle checks on the program's default MainForm
' without its Load. The Word and Excel files are read back with NPOI.
Public Class ReportTests
    Inherits MainFormTest

    ' The one-span default project with one case (moment at the j end of element 1), one 汽-20
    ' vehicle at 4.5 m and two displacement points of that case at 2 m and 5 m.
    Private Sub ModelWithCaseAndPoints()
        NewProject()
        Dim g = Open(Of ALTAVEL.GkDef)("定义工况")
        g.Text1.Text = "1"
        Key(g.Text1, Keys.Enter)
        Dim cells = g.GKDY.Rows(0).Cells
        cells(1).Value = "桥面系" : cells(2).Value = "1" : cells(3).Value = "2"
        cells(4).Value = "负弯矩" : cells(5).Value = "车辆荷载" : cells(6).Value = "支点负弯矩"
        Press(g.Command3)
        DefineVehicle()
        Dim h = Open(Of ALTAVEL.HZ)("试验荷载布置")
        h.Text1.Text = "1"
        Key(h, Keys.Enter)
        h.QCHZXX.Rows(0).Cells(3).Value = "4.5"
        Press(h.Button4)
        Dim c = Open(Of ALTAVEL.Cedianbz)("测点布置")
        c.GKCOMBOX.Text = "1"
        c.Text1.Text = "2"
        Key(c, Keys.Enter)
        c.CDBZXXB.Rows(0).Cells(3).Value = "2"
        c.CDBZXXB.Rows(1).Cells(3).Value = "5"
        Press(c.Command3)
        Assert.Equal(2, ALTAVEL.mainprog.CDZS)
        ' The plan pane's coordinates, as its first paint in the shown main window leaves them.
        ALTAVEL.Drawpicture.PMSXZB()
        drv.Messages.Clear()
    End Sub

    ' 报告输出 → 导入实测数据 (Button3): Dialog2 chooses an existing Excel sheet, which is opened;
    ' 生成试验报告 (Button6) reads its measured values (K) and check coefficients (L, =K/J) and
    ' writes the report: the figures and the point table with calculated and measured values.
    <Fact>
    Public Sub LoadTestReportTakesTheImportedMeasurements()
        ModelWithCaseAndPoints()
        ALTAVEL.mainprog.CedianRes = {0!, 2.0!, 4.0!}
        Dim pick = Path.Combine(dir, "实测.xlsx")
        Dim book As New NPOI.XSSF.UserModel.XSSFWorkbook()
        Dim sheet = book.CreateSheet("Sheet1")
        For r = 1 To 2
            Dim row = sheet.CreateRow(r)
            row.CreateCell(9).SetCellValue(2.0 * r)
            row.CreateCell(10).SetCellValue(1.5 * r)
            row.CreateCell(11).SetCellFormula("K" & (r + 1) & "/J" & (r + 1))
        Next
        Using s As New FileStream(pick, FileMode.Create)
            book.Write(s)
        End Using
        Dim report = Open(Of ALTAVEL.HZSYFA)("报告输出")
        ' Dialog2 takes an existing sheet; Mono's file dialog gets its path and Open is pressed
        drv.Answer(Of ALTAVEL.Dialog2)(Sub(d) d.OK_Button.PerformClick())
        drv.AnswerFileDialog(pick)
        Press(report.Button3)
        Press(report.Button6)
        Dim docName = Path.Combine(ALTAVEL.mainprog.OUTPath, "bridge荷载试验报告.docx")
        Assert.Contains("荷载试验报告已输出到 " & docName, drv.Messages)
        Using s = File.OpenRead(docName)
            Dim doc As New XWPFDocument(s)
            Assert.Equal("bridge荷载试验报告", doc.Paragraphs(0).Text)
            Assert.NotEmpty(doc.AllPictures)
            Dim t = doc.Tables(0)
            Assert.Equal({"编号", "名称", "工况", "类型", "桩号"}, t.GetRow(0).GetTableCells().Take(5).Select(Function(x) x.GetText()))
            Assert.Equal({"1", "位移", "5", "4.000", "3", "0.75"}, {2, 3, 4, 9, 10, 11}.Select(Function(i) t.GetRow(2).GetCell(i).GetText()))
        End Using
    End Sub

    ' 导入实测数据 → 生成试验数据表 first reads the results (READOUTFILE), which renders each load
    ' case's contours in the hidden result window for the report: each picture shows the model
    ' at a readable size (most of it off the background), coloured for its case.
    <Fact>
    Public Sub ReportContoursShowTheModelOfEachCase()
        AnalysisTests.WriteBrickResult(ResultTests.Project(dir), 2)
        Assert.True(ALTAVEL.Assistance.READOUTFILE())
        Dim pics = {1, 2}.Select(Function(c) New Drawing.Bitmap(Path.Combine(dir, "结构应力云图(X向)", "工况" & c & "应力云图(X向).jpg"))).ToArray()
        Dim bg = Drawing.Color.MidnightBlue, model = 0, differ = 0
        For x = 0 To pics(0).Width - 1
            For y = 0 To pics(0).Height - 1
                Dim a = pics(0).GetPixel(x, y), b = pics(1).GetPixel(x, y)
                If Math.Abs(CInt(a.R) - bg.R) + Math.Abs(CInt(a.G) - bg.G) + Math.Abs(CInt(a.B) - bg.B) > 60 Then model += 1
                If Math.Abs(CInt(a.R) - b.R) + Math.Abs(CInt(a.G) - b.G) + Math.Abs(CInt(a.B) - b.B) > 60 Then differ += 1
            Next
        Next
        Assert.True(pics(0).Width >= 400, pics(0).Size.ToString())
        Assert.True(model > pics(0).Width * pics(0).Height \ 4, model.ToString())
        Assert.True(differ > pics(0).Width * pics(0).Height \ 10, differ.ToString())
        For Each p In pics : p.Dispose() : Next
    End Sub

    ' 计算书 on the result window (Button_Word), answered Yes: the report holds the title, the
    ' result picture taken before and the measuring-point table as the point query (测点查询 of
    ' a stress point of load case 1 in the brick of ResultTests) filled it.
    <Fact>
    Public Sub CalculationReportHoldsPicturesAndPointResults()
        AnalysisTests.WriteBrickResult(ResultTests.Project(dir))
        ALTAVEL.mainprog.filename = dir & "\bridge.BLT"
        ALTAVEL.mainprog.CDZS = 1
        ALTAVEL.Assistance.GKCD = {0, 1}
        ALTAVEL.mainprog.CedianXXD = New Single(1, 4) {{0, 0, 0, 0, 0}, {0.5, -0.5, 0.5, 0, 0}}
        ALTAVEL.mainprog.CedianXXI = {0, 1} : ALTAVEL.mainprog.CedianXXG = {0, 1} : ALTAVEL.mainprog.CedianXXS = {"", "S1"}
        ALTAVEL.OUTJSS.ResultModel3D = Path.Combine(dir, "结果模型.jpg")
        Using b As New Drawing.Bitmap(40, 30)
            b.Save(ALTAVEL.OUTJSS.ResultModel3D, Drawing.Imaging.ImageFormat.Jpeg)
        End Using
        Dim r As New ALTAVEL.ShowResult3D
        Try
            r.Show()
            r.jieduanhao.SelectedIndex = 1
            Press(r.ButtonCD)
            r.Button_Word.PerformClick()
        Finally
            r.Dispose()
        End Try
        Assert.Equal({"是否导出计算书？"}, drv.Messages)
        Assert.Equal("计算书已导出！保存在：" & dir & "\bridge计算书.docx", f.ToolStripStatusLabel.Text)
        Using s = File.OpenRead(ALTAVEL.OUTJSS.oFilePath)
            Dim doc As New XWPFDocument(s)
            Assert.Contains("bridge计算书", doc.Paragraphs.Select(Function(p) p.Text))
            Assert.Contains("图1结果模型", doc.Paragraphs.Select(Function(p) p.Text))
            Assert.Single(doc.AllPictures)
            Assert.Equal({"S1", "-2.250", "应力"}, {1, 2, 3}.Select(Function(i) doc.Tables(0).GetRow(1).GetCell(i).GetText()))
        End Using
    End Sub

    ' The calculation report's table of the rows ticked in a grid's first column (OutSbTble):
    ' each ticked row gets its number in the first column and its values after it; an unticked
    ' row stays empty.
    <Fact>
    Public Sub CheckedRowsTableNumbersTheTickedRows()
        Dim g As New DataGridView With {.AllowUserToAddRows = False}
        g.Columns.Add(New DataGridViewCheckBoxColumn With {.HeaderText = "序号"})
        g.Columns.Add("name", "名称") : g.Columns.Add("value", "数值")
        g.Rows.Add(True, "S1", "1.5") : g.Rows.Add(False, "S2", "2.5") : g.Rows.Add(True, "S3", "3.5")
        Dim flags = Reflection.BindingFlags.Static Or Reflection.BindingFlags.NonPublic
        Dim word = CreateObject("Word.Application")
        Dim doc = word.Documents.Add()
        GetType(ALTAVEL.OUTJSS).GetField("oWordApplic", flags).SetValue(Nothing, word)
        GetType(ALTAVEL.OUTJSS).GetField("oDoc", flags).SetValue(Nothing, doc)
        GetType(ALTAVEL.OUTJSS).GetMethod("OutSbTble", flags).Invoke(Nothing, {g})
        doc.SaveAs(Path.Combine(dir, "table.docx"))
        Using s = File.OpenRead(Path.Combine(dir, "table.docx"))
            Dim t = New XWPFDocument(s).Tables(0)
            Assert.Equal({"序号", "名称", "数值"}, t.GetRow(0).GetTableCells().Select(Function(x) x.GetText()))
            Assert.Equal({"1", "S1", "1.5"}, t.GetRow(1).GetTableCells().Select(Function(x) x.GetText()))
            Assert.Equal({"", "", ""}, t.GetRow(2).GetTableCells().Select(Function(x) x.GetText()))
            Assert.Equal({"2", "S3", "3.5"}, t.GetRow(3).GetTableCells().Select(Function(x) x.GetText()))
        End Using
    End Sub
End Class
