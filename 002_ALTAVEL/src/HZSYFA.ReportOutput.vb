Imports System.IO
Partial Public Class HZSYFA
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' 快捷命令：1 输出荷载试验方案（HZBG = False）或荷载试验报告（HZBG = True）的 Word 文档，
    ''' 内容为 OutMap 生成的各图（立面、车辆布置、测点布置）、已有的结果云图及测点表；F1 帮助。
    ''' </summary>
    Private Sub HotKey(ByVal KeyCode As Integer)
        If KeyCode = Keys.F1 Then
            Help.ShowHelp(Me, Path.GetDirectoryName(Application.ExecutablePath) & "\BLT.chm", HelpNavigator.KeywordIndex, "荷载试验方案")
            Exit Sub
        End If
        If KeyCode <> 1 Then Exit Sub
        If Len(OUTPath) < 3 Then Exit Sub
        Dim title As String = If(HZBG, "荷载试验报告", "荷载试验方案")
        Cursor = Cursors.WaitCursor
        ' OutMap 把立面图、平面图放大后截图；填满停靠窗格的图框会被窗格拉回原尺寸，截图期间取消停靠。
        MainForm.Picture1.Dock = DockStyle.None
        MainForm.PicturePM.Dock = DockStyle.None
        Dim drawn As Boolean = OutMap()
        MainForm.Picture1.Dock = DockStyle.Fill
        MainForm.PicturePM.Dock = DockStyle.Fill
        If Not drawn Then
            Cursor = Cursors.Default
            MsgBox(title & "图形输出失败！", MsgBoxStyle.OkOnly, "桥梁荷载试验分析系统——BLT")
            Exit Sub
        End If
        Try
            newword()
            oDoc = oWord.Documents.Add()
            SetAlignment("center")
            SetFontSize(18)
            InsertText(Getnameofpath(filename) & title)
            InsertLineBreak(2)
            SetFontSize(12)
            For Each folder As String In New String() {"结构立面图", "车辆布置", "测点布置图", "结构应力云图(X向)", "结构位移云图"}
                Dim dir As String = Path.Combine(OUTPath, folder)
                If Not Directory.Exists(dir) Then Continue For
                SetAlignment("left")
                InsertText(folder)
                InsertLineBreak(1)
                SetAlignment("center")
                For Each pic As String In Directory.GetFiles(dir, "*.jpg")
                    InsertPic(pic)
                    InsertLineBreak(1)
                    InsertText(Path.GetFileNameWithoutExtension(pic))
                    InsertLineBreak(1)
                Next
            Next
            ' 测点表：与“导入实测数据”的试验数据表同列；报告填入导入的实测值和校验系数。
            If CDZS > 0 Then
                SetAlignment("left")
                InsertText("测点布置及结果")
                InsertLineBreak(1)
                oTable = oDoc.Tables.Add(oWord.Selection.Range, CDZS + 1, 12)
                Dim head() As String = {"编号", "名称", "工况", "类型", "桩号", "支距", "桥面距", "轴偏角", "水平角", "计算值", "实测值", "校验系数"}
                For j As Integer = 0 To 11
                    oTable.Cell(1, j + 1).Range.Text = head(j)
                Next
                For i As Integer = 1 To CDZS
                    Dim g As Integer = CedianXXG(i)
                    Dim cells() As String = {i, CedianXXS(i), g, If(CedianXXI(i) = 1, "应力", "位移"), CedianXXD(i, 0), GetCDZDJ(CedianXXD(i, 1), g, i), GetCDXYJ(CedianXXD(i, 2), g, i), GetCDZD(CedianXXD(i, 3)), GetCDSD(CedianXXD(i, 4)), Format(CedianRes(i), "0.000"), "", ""}
                    If HZBG Then
                        cells(10) = CeshiRes(i, 1) & ""
                        cells(11) = If(IsNumeric(Jiaoyan(i, 1)), Format(Jiaoyan(i, 1), "0.00"), "-")
                    End If
                    For j As Integer = 0 To 11
                        oTable.Cell(i + 1, j + 1).Range.Text = cells(j)
                    Next
                Next
            End If
            Dim docName As String = Path.Combine(OUTPath, Getnameofpath(filename) & title & ".docx")
            oDoc.SaveAs(docName)
            Cursor = Cursors.Default
            MsgBox(title & "已输出到 " & docName, MsgBoxStyle.OkOnly, "桥梁荷载试验分析系统——BLT")
        Catch ex As Exception
            Cursor = Cursors.Default
            MsgBox(title & "输出失败！" & ex.Message, MsgBoxStyle.OkOnly, "桥梁荷载试验分析系统——BLT")
        End Try
    End Sub
End Class
