Imports System.IO
Partial Public Class HZSYFA
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' 快捷命令：1 输出荷载试验方案（HZBG = False）或荷载试验报告（HZBG = True）的 Word 文档，
    ''' 内容为 OutMap 生成的各图（立面、车辆布置、测点布置）及已有的结果云图；F1 帮助。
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
        If Not OutMap() Then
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
            Dim docName As String = Path.Combine(OUTPath, Getnameofpath(filename) & title & ".doc")
            oDoc.SaveAs(docName)
            Cursor = Cursors.Default
            MsgBox(title & "已输出到 " & docName, MsgBoxStyle.OkOnly, "桥梁荷载试验分析系统——BLT")
        Catch ex As Exception
            Cursor = Cursors.Default
            MsgBox(title & "输出失败！" & ex.Message, MsgBoxStyle.OkOnly, "桥梁荷载试验分析系统——BLT")
        End Try
    End Sub
End Class
