' Writes a Word calculation report through COM automation and manages the JPEG figures placed in
' it. OUTLMJPG, OUTPMJPG and OUTYXXJPG capture the main form's picture boxes to JPEG files under
' OUTPath and record their paths per load case, while ReadJPG refills those paths by scanning
' OUTPath. OUTJSSDOC starts Word, keeps it in oWordApplic and oDoc, and drives the formatting
' helpers. The helpers all act on that shared selection, so they only work while its document is
' open. OutJPGinitial must run before ReadJPG or the capture functions, because those functions
' use the dictionaries.
Imports Microsoft.Office.Interop
Imports Microsoft.Office.Interop.Word
Imports System.Collections.Generic
Imports System.Data.OleDb
Imports System.Drawing.Image
Imports System.IO
Imports System.Runtime.InteropServices

Module OUTJSS
    Dim oWordApplic As Word.Application
    Dim oDoc As Word.Document
    Dim oRange As Word.Range
    Public JSSINFOR As JSSJG
    Public Structure JSSJG
        Dim IsGK As Boolean
        Dim IsSYFN As Boolean
        Dim IsCD As Boolean
        Dim IsQYJF As Boolean
        Dim IsZDDYJG As Boolean
    End Structure
    ''' <summary>
    ''' Keyed by load-case number, valued by full JPEG path; each add is guarded by ContainsKey, so
    ''' the first path stored for a case is kept.
    ''' </summary>
    Public LMJPG As Dictionary(Of Integer, String)
    Public PMJPG As Dictionary(Of Integer, String)
    Public YXXJPG As Dictionary(Of Integer, String)
    Public oFilePath As String
    ''' <summary>
    ''' Single structure drawings found by ReadJPG; OutJPGinitial clears only LMPATH, so PMPATH and
    ''' HDMPATH keep their earlier values.
    ''' </summary>
    Public LMPATH, PMPATH, HDMPATH As String
    Public Bkn, Tkn, Skn, Hkn, Jkn, Qkn As Integer
    Public Model3DJPG, ResultModel3D As String
    ''' <summary>
    ''' Replaces the three dictionaries with empty ones. It is required before ReadJPG or the
    ''' capture functions, which otherwise call ContainsKey on Nothing.
    ''' </summary>
    Public Sub OutJPGinitial()
        LMJPG = New Dictionary(Of Integer, String)
        PMJPG = New Dictionary(Of Integer, String)
        YXXJPG = New Dictionary(Of Integer, String)
        LMPATH = ""
    End Sub
    ''' <summary>
    ''' Deletes every .jpg under OUTPath, subfolders included. The dictionaries and path fields are
    ''' not cleared, but OUTJSSDOC skips paths whose file no longer exists.
    ''' </summary>
    Public Sub DelJPG()
        Dim di As New DirectoryInfo(OUTPath)
        Dim fif As FileInfo() = di.GetFiles("*.jpg", SearchOption.AllDirectories)
        For i As Integer = 0 To fif.Length - 1
            File.Delete(fif(i).FullName)
        Next
    End Sub
    ''' <summary>
    ''' Rebuilds the figure paths from the JPEG files under OUTPath. One path can match several
    ''' patterns, and for the three structure drawings the last file GetFiles returns wins.
    ''' </summary>
    Public Sub ReadJPG()
        Dim di As New DirectoryInfo(OUTPath)
        Dim fif As FileInfo() = di.GetFiles("*.jpg", SearchOption.AllDirectories)
        For i As Integer = 0 To fif.Length - 1
            Dim path As String = fif(i).FullName
            If path.Contains("结构立面图") Then
                LMPATH = path
            End If
            If path.Contains("结构平面图") Then
                PMPATH = path
            End If
            If path.Contains("结构横断面图") Then
                HDMPATH = path
            End If
            Dim num1, num2, num3 As Integer

            If path.Contains("试验荷载布置立面图") Then
                ' The key is the third space-separated piece of the whole path, directory
                ' included, converted implicitly to Integer; with fewer pieces or a non-numeric
                ' piece this throws. C:\out\a 1 2 x.jpg gives key 2.
                num1 = path.Split(New Char() {" "c})(2)
                If Not LMJPG.ContainsKey(num1) Then
                    LMJPG.Add(num1, path)
                End If
            End If

            If path.Contains("试验荷载布置平面图") Then
                num2 = path.Split(New Char() {" "c})(2)
                If Not PMJPG.ContainsKey(num2) Then
                    PMJPG.Add(num2, path)
                End If
            End If
            If path.Contains("影响线图") Then
                num3 = path.Split(New Char() {" "c})(2)
                If Not YXXJPG.ContainsKey(num3) Then
                    YXXJPG.Add(num3, path)
                End If
            End If
        Next

    End Sub
    ''' <summary>
    ''' Joins the current year, month and day with the 年, 月 and 日 markers, without zero padding, and
    ''' ends with vbCr so the typed date closes its paragraph; OUTJSSDOC therefore asks SetParagraph
    ''' for no extra break.
    ''' </summary>
    Private Function GetReportData() As String
        Dim str(5) As String
        str(0) = System.DateTime.Now.Year.ToString()
        str(1) = " 年 "
        str(2) = System.DateTime.Now.Month.ToString()
        str(3) = " 月 "
        str(4) = System.DateTime.Now.Day.ToString()
        str(5) = " 日 " & vbCr
        Return str(0) + str(1) + str(2) + str(3) + str(4) + str(5)
    End Function
    ''' <summary>
    ''' j ends at the last slash or backslash, and the result is what follows it minus the final
    ''' four characters. For C:\a\bridge.dat, length 15 and j = 5, so Mid(path, 6, 6) gives bridge.
    ''' A path shorter than four characters gives a negative length and Mid throws.
    ''' </summary>
    Function Getnameofpath(ByVal Path As String) As String
        Dim i As Integer, j As Integer
        For i = 1 To Len(Path)
            If Mid(Path, i, 1) = "\" Or Mid(Path, i, 1) = "/" Then j = i

        Next
        Getnameofpath = Mid(Path, j + 1, Len(Path) - 4 - j)
    End Function
    ''' <summary>
    ''' Types the caption 图n plus Text as its own paragraph. DissableStyle runs first so formatting
    ''' from earlier text does not carry over, and an empty Style matches no case in SetStyle.
    ''' </summary>
    Private Sub SetPicTile(ByVal num As Integer, ByVal Text As String, ByRef Alignment As String, ByRef FontSize As Integer, ByVal Style As String)
        Dim pic As String
        DissableStyle()
        SetAlignment(Alignment)
        SetFontSize(FontSize)
        SetStyle(Style)
        pic = "图" + num.ToString + Text
        InsertText(pic)
        InsertLineBreak()
    End Sub
    ''' <summary>
    ''' Same sequence as SetPicTile with the table prefix 表, giving captions such as 表1测点计算结果.
    ''' </summary>
    Private Sub SetTabTile(ByVal num As Integer, ByVal Text As String, ByRef Alignment As String, ByRef FontSize As Integer, ByVal Style As String)
        Dim pic As String
        DissableStyle()
        SetAlignment(Alignment)
        SetFontSize(FontSize)
        SetStyle(Style)
        pic = "表" + num.ToString + Text
        InsertText(pic)
        InsertLineBreak()
    End Sub
    Private Sub SetTile(ByVal Num As String, ByVal Text As String, ByRef Alignment As String, ByRef FontSize As Integer)
        Dim pic As String
        DissableStyle()
        SetAlignment(Alignment)
        SetFontSize(FontSize)

        pic = Num.ToString + Text
        InsertText(pic)
        InsertLineBreak()
    End Sub
    ''' <summary>
    ''' FontSize arrives as a String and is converted implicitly for SetFontSize; a LineBreak of 0
    ''' adds no paragraph.
    ''' </summary>
    Private Sub SetParagraph(ByVal Text As String, ByVal Alignment As String, ByVal FontSize As String, ByVal Linespace As Single, ByVal LineBreak As Integer)
        DissableStyle()
        SetAlignment(Alignment)
        SetFontSize(FontSize)
        SetparaLinespace(Linespace)
        InsertText(Text)
        InsertLineBreak(LineBreak)

    End Sub

    ''' <summary>
    ''' The first grid column is a check box, and only checked rows are filled, although the Word
    ''' table has a row for every grid row plus the header. Column 1 gets a running number, so
    ''' checked, unchecked, checked rows fill Word rows 2 and 4 with the numbers 1 and 2, and row 3
    ''' stays empty.
    ''' </summary>
    Private Sub OutSbTble(ByVal Table As DataGridView)
        Dim i As Integer = 1
        Dim j As Integer
        Dim ii As Integer
        Dim Nt As Integer = 0
        Dim Nth As Integer = Table.Rows.Count + 1
        Dim Ntc As Integer = Table.Columns.Count
        Dim Contstr As String
        Dim tableaninimate As Word.Table = oDoc.Tables.Add(oWordApplic.Selection.Range, Nth, Ntc)
        For j = 0 To Table.Columns.Count - 1
            Nt = Nt + 1
            tableaninimate.Cell(1, Nt).Range.InsertAfter(Table.Columns(j).HeaderText)
        Next
        For Each row As DataGridViewRow In Table.Rows
            i = i + 1
            Nt = 1
            ' Grid column j + 1 goes to Word column Nt = j + 2; a Nothing cell in a checked row
            ' throws on ToString.
            For j = 0 To Table.Columns.Count - 2
                Nt = Nt + 1
                If row.Cells(0).Value = True Then
                    If j = 0 Then ii = ii + 1
                    Contstr = row.Cells(j + 1).Value.ToString
                    tableaninimate.Cell(i, Nt).Range.InsertAfter(Contstr)
                    ' ii advances and is written only on the first column pass, so each checked
                    ' row is numbered once.
                    If j = 0 Then tableaninimate.Cell(i, 1).Range.InsertAfter(ii)
                End If
            Next
        Next
        ' Formatting comes after the content: 9 pt text, single borders, and the header row reset
        ' to plain.
        tableaninimate.Range.Font.Size = 9.0!
        tableaninimate.Borders.InsideLineStyle = Word.WdLineStyle.wdLineStyleSingle
        tableaninimate.Borders.OutsideLineStyle = Word.WdLineStyle.wdLineStyleSingle
        tableaninimate.AllowAutoFit = True
        tableaninimate.ApplyStyleFirstColumn = True
        tableaninimate.ApplyStyleHeadingRows = True
        tableaninimate.Rows.Item(1).Range.Font.Bold = False
        tableaninimate.Rows.Item(1).Range.Font.Italic = False
    End Sub
    ''' <summary>
    ''' Copies every grid row under a header row, leaving Nothing cells empty. The For Each loops
    ''' cast each column to DataGridViewTextBoxColumn, so any other column type throws
    ''' InvalidCastException.
    ''' </summary>
    Private Sub OutTable(ByVal Table As DataGridView)
        Dim i As Integer = 1
        Dim j As Integer = 0
        Dim Nth As Integer = Table.Rows.Count + 1
        Dim Ntc As Integer = Table.Columns.Count
        Dim Contstr As String
        Dim tableaninimate As Word.Table = oDoc.Tables.Add(oWordApplic.Selection.Range, Nth, Ntc)
        For Each col As DataGridViewTextBoxColumn In Table.Columns
            j = j + 1
            tableaninimate.Cell(1, j).Range.InsertAfter(col.HeaderText)
        Next
        For Each row As DataGridViewRow In Table.Rows
            i = i + 1
            j = 0
            For Each col As DataGridViewTextBoxColumn In Table.Columns
                j = j + 1
                If row.Cells(col.Index).Value IsNot Nothing Then
                    Contstr = row.Cells(col.Index).Value.ToString
                    tableaninimate.Cell(i, j).Range.InsertAfter(Contstr)
                End If
            Next
        Next
        tableaninimate.Range.Font.Size = 9.0!
        tableaninimate.Borders.InsideLineStyle = Word.WdLineStyle.wdLineStyleSingle
        tableaninimate.Borders.OutsideLineStyle = Word.WdLineStyle.wdLineStyleSingle
        tableaninimate.AllowAutoFit = True
        tableaninimate.ApplyStyleFirstColumn = True
        tableaninimate.ApplyStyleHeadingRows = True
        tableaninimate.Rows.Item(1).Range.Font.Bold = False
        tableaninimate.Rows.Item(1).Range.Font.Italic = False
    End Sub
    Public Function OUTYXXJPG(ByVal n As Integer, ByRef isout As Boolean) As String
        Dim outbit As Bitmap
        Dim OutFN As String
        OUTYXXJPG = ""
        ' Captures only when the flag is on, n equals the current case HZGK and is positive, and
        ' YXX_YN is set. Otherwise it returns "" and leaves isout as it was, since isout is only
        ' ever set True.
        If IsJPGYXX And HZGK = n And n > 0 And YXX_YN Then
            ' OUTPath is joined directly, so it must end with a separator; the name carries HZGK,
            ' JTST(HZGK, 2), the end letter from GeTDH and the JTPSTR2 text.
            OutFN = OUTPath + "工况" & HZGK & "的第" & JTST(HZGK, 2) & "单元" & GeTDH(JTST(HZGK, 3)) & "端" & JTPSTR2(1, JTST(HZGK, 4)) & "影响线图.jpg"
            outbit = New Bitmap(MainForm.PicturePM.Width, MainForm.PicturePM.Height)
            MainForm.PicturePM.DrawToBitmap(outbit, New Rectangle(0, 0, outbit.Width, outbit.Height))
            SaveJPG(outbit, OutFN)
            If Not YXXJPG.ContainsKey(HZGK) Then
                YXXJPG.Add(HZGK, OutFN)
            End If
            OUTYXXJPG = "工况" & HZGK & "的第" & JTST(HZGK, 2) & "单元" & GeTDH(JTST(HZGK, 3)) & "端" & JTPSTR2(1, JTST(HZGK, 4)) & "影响线图: 存放在" & OutFN
            isout = True
        End If
    End Function
    Private Function GeTDH(ByVal n As Integer) As String
        If n = 1 Then
            Return "i"
        Else
            Return "j"
        End If
    End Function
    Public Function OUTLMJPG(ByVal n As Integer, ByRef isout As Boolean) As String
        Dim outbit As Bitmap
        Dim OutFN As String
        OUTLMJPG = ""
        ' Captures Picture1 only when the elevation flag is on and n is the current positive case
        ' HZGK; the returned message ends with a comma and a space.
        If IsJPGLM_HZ And HZGK = n And n > 0 Then
            OutFN = OUTPath & "工况" & HZGK & "试验荷载布置立面图.jpg"
            If HZGK = n Then
                outbit = New Bitmap(MainForm.Picture1.Width, MainForm.Picture1.Height)
                MainForm.Picture1.DrawToBitmap(outbit, New Rectangle(0, 0, outbit.Width, outbit.Height))

                SaveJPG(outbit, OutFN)
                If Not LMJPG.ContainsKey(HZGK) Then
                    LMJPG.Add(HZGK, OutFN)
                End If

                OUTLMJPG = "工况" & (HZGK) & "试验荷载布置立面图: 存放在" & OutFN & ", "
                isout = True
            End If

        End If
    End Function
    Public Function OUTPMJPG(ByVal n As Integer, ByRef isout As Boolean) As String
        Dim outbit As Bitmap
        Dim OutFN As String
        OUTPMJPG = ""
        ' Requires YXX_YN off while OUTYXXJPG requires it on, so for one setting of YXX_YN only
        ' one of the two writes a file from PicturePM.
        If isJPGPM_HZ And HZGK = n And Not YXX_YN And n > 0 Then
            OutFN = OUTPath + "工况" & HZGK & "试验荷载布置平面图.jpg"
            outbit = New Bitmap(MainForm.PicturePM.Width, MainForm.PicturePM.Height)
            MainForm.PicturePM.DrawToBitmap(outbit, New Rectangle(0, 0, outbit.Width, outbit.Height))
            SaveJPG(outbit, OutFN)
            If Not PMJPG.ContainsKey(HZGK) Then
                PMJPG.Add(HZGK, OutFN)
            End If

            OUTPMJPG = "工况" & (HZGK) & "试验荷载布置平面图: 存放在" & OutFN & ", "
            isout = True
        End If
    End Function
    ''' <summary>
    ''' 输出计算书（结果窗口的“计算书”）：页眉、标题和日期，已输出的结构图、试验荷载布置图、影响线图和
    ''' 三维模型图，结果窗口的测点表和积分区域表；存为 OUTPath 下的“项目名计算书.docx”（oFilePath）。
    ''' </summary>
    Public Sub OUTJSSDOC(ByVal frm As ShowResult3D)
        ' Figure numbers follow the order of pics: the three structure drawings, the two 3D model
        ' images, then the elevation, plan and influence-line dictionaries in their enumeration
        ' order.
        Dim pics As New List(Of String)
        Dim n As Integer = 0
        oWordApplic = CreateObject("Word.Application")
        oDoc = oWordApplic.Documents.Add()
        SetYemei()
        ' SetYemei leaves the selection in the page header; without switching back, the title and
        ' all content would be typed into the header.
        oWordApplic.ActiveWindow.View.SeekView = WdSeekView.wdSeekMainDocument
        SetParagraph(Getnameofpath(filename) & "计算书", "center", 18, 1.5, 1)
        SetParagraph(GetReportData(), "center", 12, 1.5, 0)
        pics.AddRange(New String() {LMPATH, PMPATH, HDMPATH, Model3DJPG, ResultModel3D})
        For Each jpg As Dictionary(Of Integer, String) In New Dictionary(Of Integer, String)() {LMJPG, PMJPG, YXXJPG}
            If jpg IsNot Nothing Then pics.AddRange(jpg.Values)
        Next
        SetTile("一、", "结构及试验荷载布置图", "left", 14)
        For Each pic As String In pics
            ' In VB a Nothing string equals "", so unset fields such as Model3DJPG are skipped
            ' along with missing files. n counts only the pictures actually inserted, which keeps
            ' figure numbers consecutive.
            If pic = "" OrElse Not File.Exists(pic) Then Continue For
            n = n + 1
            SetAlignment("center")
            InsertPic(pic)
            InsertLineBreak()
            SetPicTile(n, Path.GetFileNameWithoutExtension(pic), "center", 10, "")
        Next
        SetTile("二、", "计算结果", "left", 14)
        SetTabTile(1, "测点计算结果", "center", 10, "")
        OutTable(frm.DataGridViewCD)
        InsertLineBreak()
        SetTabTile(2, "区域积分结果", "center", 10, "")
        OutTable(frm.DataGridViewJF)
        ' The report name is Getnameofpath(filename) plus 计算书.docx, kept in oFilePath.
        oFilePath = OUTPath & Getnameofpath(filename) & "计算书.docx"
        oDoc.SaveAs(oFilePath)
        oDoc.Close()
        oWordApplic.Quit()
    End Sub
    ''' <summary>
    ''' Saves a picture as JPEG through System.IO, which maps the program's backslashed paths under
    ''' Mono (MONO_IOMAP); Image.Save(path) hands the path to libgdiplus unmapped.
    ''' </summary>
    Public Sub SaveJPG(ByVal picture As Image, ByVal fileName As String)
        Using s As New IO.FileStream(fileName, IO.FileMode.Create)
            picture.Save(s, System.Drawing.Imaging.ImageFormat.Jpeg)
        End Using
    End Sub
    Public Sub InsertText(ByVal text As String)
        oWordApplic.Selection.TypeText(text)
    End Sub
    Public Sub InsertLineBreak()
        oWordApplic.Selection.TypeParagraph()
    End Sub
    Private Sub SetYemei()
        ' Types the header text at 5 pt, right aligned, in the primary page header; the caller
        ' must seek back to the main document afterwards.
        oWordApplic.ActiveWindow.View.Type = Microsoft.Office.Interop.Word.WdViewType.wdOutlineView
        oWordApplic.Selection.ParagraphFormat.Alignment = WdParagraphAlignment.wdAlignParagraphRight
        oWordApplic.ActiveWindow.View.SeekView = Microsoft.Office.Interop.Word.WdSeekView.wdSeekPrimaryHeader
        oWordApplic.ActiveWindow.ActivePane.Selection.Font.Size = 5
        oWordApplic.ActiveWindow.ActivePane.Selection.InsertAfter("**桥梁荷载试验报告")
    End Sub
    Public Sub InsertSpaces(ByVal Spaces As Integer)
        Dim i As Integer

        ' Runs from 0 to Spaces inclusive, so InsertSpaces(2) types three spaces.
        For i = 0 To Spaces
            oWordApplic.Selection.TypeText(" ")
        Next i
    End Sub
    Public Sub InsertLineBreak(ByVal lines As Integer)
        Dim i As Integer

        For i = 1 To lines
            oWordApplic.Selection.TypeParagraph()
        Next i
    End Sub
    Public Sub SetAlignment(ByVal strType As String)
        Select Case strType
            Case "center"
                oWordApplic.Selection.ParagraphFormat.Alignment = _
                WdParagraphAlignment.wdAlignParagraphCenter
            Case "left"
                oWordApplic.Selection.ParagraphFormat.Alignment = _
                WdParagraphAlignment.wdAlignParagraphLeft
            Case "right"
                oWordApplic.Selection.ParagraphFormat.Alignment = _
                WdParagraphAlignment.wdAlignParagraphRight
            Case "justify"
                oWordApplic.Selection.ParagraphFormat.Alignment = _
                WdParagraphAlignment.wdAlignParagraphJustify
        End Select
    End Sub
    Public Sub SetStyle(ByVal strFont As String)
        ' Only the five listed values act; any other string, including "", changes nothing.
        Select Case strFont
            Case "bold"
                oWordApplic.Selection.Font.Bold = 1
            Case "italic"
                oWordApplic.Selection.Font.Italic = 1
            Case "underlined"
                oWordApplic.Selection.Font.Underline = WdUnderline.wdUnderlineThick
            Case "no_underlined"
                oWordApplic.Selection.Font.Underline = WdUnderline.wdUnderlineNone
            Case "unbold"
                oWordApplic.Selection.Font.Bold = False
        End Select
    End Sub
    ''' <summary>
    ''' Resets alignment, bold, italic and font before each heading, caption or paragraph. Size and
    ''' underline are not reset, so callers set the size themselves.
    ''' </summary>
    Public Sub DissableStyle()
        oWordApplic.Selection.ParagraphFormat.Alignment = _
            WdParagraphAlignment.wdAlignParagraphLeft
        oWordApplic.Selection.Font.Bold = False
        oWordApplic.Selection.Font.Italic = False
        oWordApplic.Selection.ParagraphFormat.LineSpacing = 1.5
        oWordApplic.Selection.Font.Name = "宋体"
    End Sub
    Public Sub SetparaLinespace(ByVal LineSpace As Single)
        ' Any value other than 1.5 or 1 selects the multiple rule, which keeps the LineSpacing set
        ' in DissableStyle.
        If LineSpace = 1.5 Then
            oWordApplic.Selection.ParagraphFormat.LineSpacingRule = WdLineSpacing.wdLineSpace1pt5
        ElseIf LineSpace = 1 Then
            oWordApplic.Selection.ParagraphFormat.LineSpacingRule = WdLineSpacing.wdLineSpaceSingle
        Else
            oWordApplic.Selection.ParagraphFormat.LineSpacingRule = WdLineSpacing.wdLineSpaceMultiple
        End If

    End Sub
    Public Sub Setparastype(ByVal ZFS As Integer)

        oWordApplic.Selection.ParagraphFormat.CharacterUnitFirstLineIndent = ZFS

    End Sub
    Public Sub SetFontSize(ByVal nSize As Integer)
        oWordApplic.Selection.Font.Size = nSize
    End Sub
    Public Sub InsertPageBreak()
        Dim unit As Integer = Word.WdBreakType.wdPageBreak
        oWordApplic.Selection.InsertBreak(unit)
    End Sub
    Public Sub InsertJIE()
        Dim unit As Integer = Word.WdBreakType.wdSectionBreakNextPage
        oWordApplic.Selection.InsertBreak(unit)
    End Sub
    Public Sub GotoBookMark(ByVal strBookMark As String)
        Dim unit As Integer
        Dim count As Object = Reflection.Missing.Value

        ' Move the insertion point to the location
        ' of the bookmark.
        unit = Word.WdGoToItem.wdGoToBookmark
        oWordApplic.Selection.GoTo(unit, count, _
            count, strBookMark)
    End Sub
    Public Function BookMarkExist(ByVal strBookMark As String) As Boolean
        Return oDoc.Bookmarks.Exists(strBookMark)
    End Function
    Public Sub GotoTheEnd()
        Dim unit As Integer
        Dim count As Object = Reflection.Missing.Value

        ' Move to the end.
        unit = Word.WdUnits.wdStory
        oWordApplic.Selection.EndKey(unit, count)
    End Sub
    Public Sub GotoTheBegining()
        Dim unit As Integer
        Dim count As Object = Reflection.Missing.Value

        ' Move to the beginning.
        unit = Word.WdUnits.wdStory
        oWordApplic.Selection.HomeKey(unit, count)
    End Sub
    Public Sub GotoRightCell()
        Dim unit As Integer
        Dim count As Object = Reflection.Missing.Value
        unit = Word.WdUnits.wdCell

        ' Move to the right table cell.
        oWordApplic.Selection.MoveRight(unit, count, count)
    End Sub
    Public Sub GotoLeftCell()
        Dim unit As Integer
        Dim count As Object = Reflection.Missing.Value
        unit = Word.WdUnits.wdCell

        ' Move to the left table cell.
        oWordApplic.Selection.MoveLeft(unit, count, count)
    End Sub
    Public Sub GotoDownCell()
        Dim unit As Integer
        Dim count As Object = Reflection.Missing.Value
        unit = Word.WdUnits.wdCell

        ' Move to the down table cell.
        oWordApplic.Selection.MoveDown(unit, count, count)
    End Sub
    Public Sub GotoUpCell()
        Dim unit As Integer
        Dim count As Object = Reflection.Missing.Value
        unit = Word.WdUnits.wdCell

        ' Move to the up table cell.
        oWordApplic.Selection.MoveUp(unit, count, count)
    End Sub
    ''' <summary>
    ''' LinkToFile False and SaveWithDocument True embed the image, so the report does not depend on
    ''' the JPEG staying on disk; the Missing range places it at the selection.
    ''' </summary>
    Public Sub InsertPic(ByVal FileName As String)
        Dim empty As Object = Reflection.Missing.Value
        Dim templateFileName As Object = False
        Dim myTemplate As Object = True

        ' Insert a picture at the selection.
        oWordApplic.Selection.InlineShapes.AddPicture(FileName, templateFileName, _
            myTemplate, empty)
    End Sub

End Module
