' Stand-in for Microsoft.Office.Interop.Word (Word driven over COM by 002_ALTAVEL's HZSYFA and
' OUTJSS). There is no Word here: the document is kept in memory as paragraphs of text runs,
' pictures, tables and page breaks, typed through the Selection at the end of the document, and
' Document.SaveAs writes it as a Word (OOXML) file with NPOI. Members the program only sets are
' plain properties.
Imports System.Runtime.InteropServices
Imports NPOI.XWPF.UserModel

Namespace Microsoft.Office.Interop.Word

    Public Enum WdUnits
        wdCharacter = 1
        wdWord = 2
        wdSentence = 3
        wdParagraph = 4
        wdLine = 5
        wdStory = 6
        wdCell = 12
    End Enum

    Public Enum WdBreakType
        wdSectionBreakNextPage = 2
        wdSectionBreakContinuous = 3
        wdPageBreak = 7
        wdLineBreak = 6
    End Enum

    Public Enum WdParagraphAlignment
        wdAlignParagraphLeft = 0
        wdAlignParagraphCenter = 1
        wdAlignParagraphRight = 2
        wdAlignParagraphJustify = 3
    End Enum

    Public Enum WdLineSpacing
        wdLineSpaceSingle = 0
        wdLineSpace1pt5 = 1
        wdLineSpaceDouble = 2
        wdLineSpaceMultiple = 5
    End Enum

    Public Enum WdUnderline
        wdUnderlineNone = 0
        wdUnderlineSingle = 1
        wdUnderlineThick = 6
    End Enum

    Public Enum WdLineStyle
        wdLineStyleNone = 0
        wdLineStyleSingle = 1
    End Enum

    Public Enum WdGoToItem
        wdGoToBookmark = -1
        wdGoToPage = 1
    End Enum

    Public Enum WdSeekView
        wdSeekMainDocument = 0
        wdSeekPrimaryHeader = 1
        wdSeekCurrentPageHeader = 9
    End Enum

    Public Enum WdViewType
        wdNormalView = 1
        wdOutlineView = 2
        wdPrintView = 3
    End Enum

    Public Enum WdHeaderFooterIndex
        wdHeaderFooterPrimary = 1
        wdHeaderFooterFirstPage = 2
        wdHeaderFooterEvenPages = 3
    End Enum

    Public Enum WdPageNumberStyle
        wdPageNumberStyleArabic = 0
        wdPageNumberStyleUppercaseRoman = 1
    End Enum

    Public Enum WdPageNumberAlignment
        wdAlignPageNumberLeft = 0
        wdAlignPageNumberCenter = 1
        wdAlignPageNumberRight = 2
    End Enum

    Public Enum WdRelativeHorizontalPosition
        wdRelativeHorizontalPositionMargin = 0
        wdRelativeHorizontalPositionPage = 1
    End Enum

    Public Enum WdRelativeVerticalPosition
        wdRelativeVerticalPositionMargin = 0
        wdRelativeVerticalPositionPage = 1
    End Enum

    Public Enum WdShapePosition
        wdShapeCenter = -999995
    End Enum

    Public Enum WdWrapSideType
        wdWrapBoth = 0
    End Enum

    Public Enum WdWrapType
        wdWrapNone = 3
    End Enum

    ''' <summary>Character formatting; the Selection's font applies to the text typed next.</summary>
    Public Class Font
        Public Property Bold As Integer
        Public Property Italic As Integer
        Public Property Subscript As Integer
        Public Property Size As Single = 10.5F
        Public Property Name As String = ""
        Public Property Underline As WdUnderline

        Friend Function Copy() As Font
            Return DirectCast(MemberwiseClone(), Font)
        End Function
    End Class

    ''' <summary>Paragraph formatting; the Selection's applies to its paragraph and the ones typed after.</summary>
    Public Class ParagraphFormat
        Friend Owner As Selection
        Private _alignment As WdParagraphAlignment

        Public Property Alignment As WdParagraphAlignment
            Get
                Return _alignment
            End Get
            Set(value As WdParagraphAlignment)
                _alignment = value
                If Owner IsNot Nothing Then Owner.CurrentParagraph().Alignment = value
            End Set
        End Property

        Public Property LineSpacing As Single = 12
        Public Property LineSpacingRule As WdLineSpacing
        Public Property CharacterUnitFirstLineIndent As Single
    End Class

    ''' <summary>One paragraph of the document: runs of text or pictures with one alignment.</summary>
    Friend Class DocParagraph
        Public Alignment As WdParagraphAlignment
        Public ReadOnly Runs As New List(Of DocRun)
    End Class

    Friend Class DocRun
        Public Text As String
        Public Font As Font
        Public PictureFile As String
    End Class

    ''' <summary>A page or section break between paragraphs.</summary>
    Friend Class DocBreak
    End Class

    ''' <summary>A stretch of text: a table cell, a header or the selection.</summary>
    Public Class Range
        Private ReadOnly _parts As New List(Of String)
        Friend Selection As Selection

        Public ReadOnly Property Font As New Font()
        Public ReadOnly Property Paragraphs As New Paragraphs()

        Public Property Text As String
            Get
                Return String.Concat(_parts)
            End Get
            Set(value As String)
                _parts.Clear()
                _parts.Add(value)
            End Set
        End Property

        Public Sub InsertAfter(Text As String)
            If Selection IsNot Nothing Then
                Selection.TypeText(Text)
            Else
                _parts.Add(Text)
            End If
        End Sub

        Public Sub [Select]()
        End Sub
    End Class

    Public Class Paragraphs
        Public Property Alignment As WdParagraphAlignment
    End Class

    Public Class Paragraph
        Public ReadOnly Property Range As New Range()
    End Class

    Public Class Bookmarks
        Friend ReadOnly Names As New List(Of String)
        Public Property ShowHidden As Boolean

        Public Function Exists(Name As String) As Boolean
            Return Names.Contains(Name)
        End Function
    End Class

    Public Class InlineShapes
        Friend Owner As Selection

        ''' <summary>Puts the picture file into the current paragraph (always embedded).</summary>
        Public Function AddPicture(FileName As String, Optional LinkToFile As Object = Nothing,
                                   Optional SaveWithDocument As Object = Nothing, Optional Range As Object = Nothing) As Object
            Owner.CurrentParagraph().Runs.Add(New DocRun With {.PictureFile = FileName})
            Return Nothing
        End Function
    End Class

    ''' <summary>The insertion point: it stands at the end of the document (or in the header when
    ''' the view is on the header) and types there.</summary>
    Public Class Selection
        Friend Document As Document
        Private _paragraph As DocParagraph

        Friend Sub New(document As Document)
            Me.Document = document
            ParagraphFormat = New ParagraphFormat() With {.Owner = Me}
            InlineShapes = New InlineShapes() With {.Owner = Me}
            Range = New Range() With {.Selection = Me}
        End Sub

        Public Property Font As New Font()
        Public ReadOnly Property ParagraphFormat As ParagraphFormat
        Public ReadOnly Property InlineShapes As InlineShapes
        Public ReadOnly Property Range As Range
        Public ReadOnly Property Bookmarks As New Bookmarks()

        Friend Function CurrentParagraph() As DocParagraph
            If _paragraph Is Nothing Then
                _paragraph = New DocParagraph With {.Alignment = ParagraphFormat.Alignment}
                If Document.InHeader Then Document.Header.Add(_paragraph) Else Document.Body.Add(_paragraph)
            End If
            Return _paragraph
        End Function

        Public Sub TypeText(Text As String)
            CurrentParagraph().Runs.Add(New DocRun With {.Text = Text, .Font = Font.Copy()})
        End Sub

        Public Sub InsertAfter(Text As String)
            TypeText(Text)
        End Sub

        ''' <summary>Ends the paragraph; an empty one stays as a blank line.</summary>
        Public Sub TypeParagraph()
            CurrentParagraph()
            _paragraph = Nothing
        End Sub

        Public Sub InsertBreak(Optional Type As Object = Nothing)
            Dim kind = If(Type Is Nothing OrElse TypeOf Type Is System.Reflection.Missing, CInt(WdBreakType.wdPageBreak), CInt(Type))
            If kind = WdBreakType.wdLineBreak Then
                TypeText(vbLf)
                Exit Sub
            End If
            _paragraph = Nothing
            Document.Body.Add(New DocBreak())
        End Sub

        ''' <summary>Starts a new paragraph when the view changes between body and header.</summary>
        Friend Sub Detach()
            _paragraph = Nothing
        End Sub

        ' The insertion point stays at the end of the story: the moves the program makes before
        ' typing (to the end, to a bookmark) leave it there.
        Public Function [GoTo](Optional What As Object = Nothing, Optional Which As Object = Nothing,
                               Optional Count As Object = Nothing, Optional Name As Object = Nothing) As Range
            Return Range
        End Function

        Public Function EndKey(Optional Unit As Object = Nothing, Optional Extend As Object = Nothing) As Integer
            Return 0
        End Function

        Public Function HomeKey(Optional Unit As Object = Nothing, Optional Extend As Object = Nothing) As Integer
            Return 0
        End Function

        Public Function MoveRight(Optional Unit As Object = Nothing, Optional Count As Object = Nothing, Optional Extend As Object = Nothing) As Integer
            Return 0
        End Function

        Public Function MoveLeft(Optional Unit As Object = Nothing, Optional Count As Object = Nothing, Optional Extend As Object = Nothing) As Integer
            Return 0
        End Function

        Public Function MoveDown(Optional Unit As Object = Nothing, Optional Count As Object = Nothing, Optional Extend As Object = Nothing) As Integer
            Return 0
        End Function

        Public Function MoveUp(Optional Unit As Object = Nothing, Optional Count As Object = Nothing, Optional Extend As Object = Nothing) As Integer
            Return 0
        End Function
    End Class

    Public Class View
        Friend Document As Document
        Public Property Type As WdViewType

        Public Property SeekView As WdSeekView
            Get
                Return If(Document IsNot Nothing AndAlso Document.InHeader, WdSeekView.wdSeekPrimaryHeader, WdSeekView.wdSeekMainDocument)
            End Get
            Set(value As WdSeekView)
                If Document Is Nothing Then Exit Property
                Document.InHeader = value <> WdSeekView.wdSeekMainDocument
                Document.Selection.Detach()
            End Set
        End Property
    End Class

    Public Class Pane
        Friend Document As Document
        Public ReadOnly Property View As New View()

        Public ReadOnly Property Selection As Selection
            Get
                Return Document.Selection
            End Get
        End Property
    End Class

    Public Class Window
        Public ReadOnly Property View As New View()
        Public ReadOnly Property ActivePane As New Pane()

        Friend Sub New(document As Document)
            View.Document = document
            ActivePane.Document = document
            ActivePane.View.Document = document
        End Sub
    End Class

    Public Class Borders
        Public Property InsideLineStyle As WdLineStyle
        Public Property OutsideLineStyle As WdLineStyle
    End Class

    Public Class Cell
        Public ReadOnly Property Range As New Range()
    End Class

    Public Class Row
        Public ReadOnly Property Range As New Range()
    End Class

    Public Class Rows
        Friend ReadOnly List As New List(Of Row)

        Default Public ReadOnly Property Item(Index As Integer) As Row
            Get
                Return List(Index - 1)
            End Get
        End Property

        Public ReadOnly Property Count As Integer
            Get
                Return List.Count
            End Get
        End Property
    End Class

    ''' <summary>A table of text cells (1-based rows and columns).</summary>
    Public Class Table
        Private ReadOnly _cells As Cell(,)

        Friend Sub New(rows As Integer, columns As Integer)
            ReDim _cells(rows - 1, columns - 1)
            For r = 0 To rows - 1
                For c = 0 To columns - 1
                    _cells(r, c) = New Cell()
                Next
                Me.Rows.List.Add(New Row())
            Next
        End Sub

        Public Function Cell(Row As Integer, Column As Integer) As Cell
            Return _cells(Row - 1, Column - 1)
        End Function

        Friend ReadOnly Property RowCount As Integer
            Get
                Return _cells.GetLength(0)
            End Get
        End Property

        Friend ReadOnly Property ColumnCount As Integer
            Get
                Return _cells.GetLength(1)
            End Get
        End Property

        Public ReadOnly Property Range As New Range()
        Public ReadOnly Property Borders As New Borders()
        Public ReadOnly Property Rows As New Rows()
        Public Property AllowAutoFit As Boolean
        Public Property ApplyStyleFirstColumn As Boolean
        Public Property ApplyStyleHeadingRows As Boolean
    End Class

    Public Class Tables
        Friend Document As Document

        ''' <summary>Adds a table after the text typed so far; typing goes on after it.</summary>
        Public Function Add(Range As Range, NumRows As Integer, NumColumns As Integer,
                            Optional DefaultTableBehavior As Object = Nothing, Optional AutoFitBehavior As Object = Nothing) As Table
            Dim table As New Table(NumRows, NumColumns)
            Document.Selection.Detach()
            Document.Body.Add(table)
            Return table
        End Function
    End Class

    Public Class PageSetup
        Public Property DifferentFirstPageHeaderFooter As Boolean
    End Class

    Public Class PageNumbers
        Public Property NumberStyle As WdPageNumberStyle
        Public Property IncludeChapterNumber As Boolean
        Public Property RestartNumberingAtSection As Boolean
        Public Property StartingNumber As Integer

        Public Function Add(Optional PageNumberAlignment As Object = Nothing, Optional FirstPage As Object = Nothing) As Object
            Return Nothing
        End Function
    End Class

    Public Class ColorFormat
        Public Property RGB As Integer
    End Class

    Public Class FillFormat
        Public Property Visible As Core.MsoTriState
        Public ReadOnly Property ForeColor As New ColorFormat()
        Public Property Transparency As Single
        Public Sub Solid()
        End Sub
    End Class

    Public Class LineFormat
        Public Property Visible As Core.MsoTriState
    End Class

    Public Class TextEffectFormat
        Public Property NormalizedHeight As Core.MsoTriState
    End Class

    Public Class WrapFormat
        Public Property AllowOverlap As Integer
        Public Property Side As WdWrapSideType
        Public Property Type As WdWrapType
    End Class

    ''' <summary>A text-effect shape (the watermark); saved as the document's watermark text.</summary>
    Public Class Shape
        Friend Text As String
        Public Property Name As String
        Public ReadOnly Property TextEffect As New TextEffectFormat()
        Public ReadOnly Property Line As New LineFormat()
        Public ReadOnly Property Fill As New FillFormat()
        Public ReadOnly Property WrapFormat As New WrapFormat()
        Public Property Rotation As Single
        Public Property LockAspectRatio As Core.MsoTriState
        Public Property Height As Single
        Public Property Width As Single
        Public Property RelativeHorizontalPosition As WdRelativeHorizontalPosition
        Public Property RelativeVerticalPosition As WdRelativeVerticalPosition
        Public Property Left As Single
        Public Property Top As Single
        Public Sub ZOrder(ZOrderCmd As Core.MsoZOrderCmd)
        End Sub
    End Class

    Public Class Shapes
        Friend Document As Document

        Public Function AddTextEffect(PresetTextEffect As Core.MsoPresetTextEffect, Text As String, FontName As String,
                                      FontSize As Single, FontBold As Core.MsoTriState, FontItalic As Core.MsoTriState,
                                      Left As Single, Top As Single, Optional Anchor As Object = Nothing) As Shape
            Document.Watermark = Text
            Return New Shape With {.Text = Text}
        End Function
    End Class

    ''' <summary>The header of a section; its text is saved as the document header.</summary>
    Public Class HeaderFooter
        Friend Document As Document
        Public ReadOnly Property Range As New Range()
        Public ReadOnly Property PageNumbers As New PageNumbers()

        Public ReadOnly Property Shapes As Shapes
            Get
                Return New Shapes() With {.Document = Document}
            End Get
        End Property
    End Class

    Public Class HeadersFooters
        Implements IEnumerable
        Friend ReadOnly Primary As HeaderFooter

        Friend Sub New(document As Document)
            Primary = New HeaderFooter() With {.Document = document}
        End Sub

        Default Public ReadOnly Property Item(Index As WdHeaderFooterIndex) As HeaderFooter
            Get
                Return Primary
            End Get
        End Property

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return New HeaderFooter() {Primary}.GetEnumerator()
        End Function
    End Class

    Public Class Section
        Public ReadOnly Property PageSetup As New PageSetup()
        Public ReadOnly Property Headers As HeadersFooters
        Public ReadOnly Property Range As New Range()

        Friend Sub New(document As Document)
            Headers = New HeadersFooters(document)
        End Sub
    End Class

    ''' <summary>The sections of a document: this document has one.</summary>
    Public Class Sections
        Implements IEnumerable
        Private ReadOnly _list As New List(Of Section)

        Friend Sub New(document As Document)
            _list.Add(New Section(document))
        End Sub

        Default Public ReadOnly Property Item(Index As Integer) As Section
            Get
                Return _list(Math.Max(0, Math.Min(Index - 1, _list.Count - 1)))
            End Get
        End Property

        Public ReadOnly Property Count As Integer
            Get
                Return _list.Count
            End Get
        End Property

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return _list.GetEnumerator()
        End Function
    End Class

    ''' <summary>A document in memory; SaveAs writes it with NPOI.</summary>
    Public Class Document
        Friend ReadOnly Body As New List(Of Object)
        Friend ReadOnly Header As New List(Of Object)
        Friend InHeader As Boolean
        Friend Watermark As String
        Friend ReadOnly Selection As Selection

        Friend Sub New()
            Selection = New Selection(Me)
            ActiveWindow = New Window(Me)
            Sections = New Sections(Me)
            Tables = New Tables() With {.Document = Me}
        End Sub

        Public ReadOnly Property ActiveWindow As Window
        Public ReadOnly Property Sections As Sections
        Public ReadOnly Property Tables As Tables
        Public ReadOnly Property Bookmarks As New Bookmarks()

        Public Sub Activate()
        End Sub

        Public Sub Close(Optional SaveChanges As Object = Nothing, Optional OriginalFormat As Object = Nothing, Optional RouteDocument As Object = Nothing)
        End Sub

        ''' <summary>Writes the document as an OOXML Word file under the given name.</summary>
        Public Sub SaveAs(FileName As Object, Optional FileFormat As Object = Nothing)
            DocxWriter.Write(Me, CStr(FileName))
        End Sub
    End Class

    Public Class Documents
        Friend Application As Application

        ''' <summary>A new empty document (a template file is not read).</summary>
        Public Function Add(Optional Template As Object = Nothing, Optional NewTemplate As Object = Nothing,
                            Optional DocumentType As Object = Nothing, Optional Visible As Object = Nothing) As Document
            Dim doc As New Document()
            Application.ActiveDocument = doc
            Return doc
        End Function
    End Class

    ''' <summary>Word itself; Selection and ActiveWindow are those of the active document.</summary>
    <ProgId("Word.Application")>
    Public Class Application
        Public Sub New()
            Documents = New Documents() With {.Application = Me}
        End Sub

        Public ReadOnly Property Documents As Documents
        Public Property Visible As Boolean
        Public Property ActiveDocument As Document

        Public ReadOnly Property Selection As Selection
            Get
                Return ActiveDocument.Selection
            End Get
        End Property

        Public ReadOnly Property ActiveWindow As Window
            Get
                Return ActiveDocument.ActiveWindow
            End Get
        End Property

        Public Sub Quit(Optional SaveChanges As Object = Nothing, Optional OriginalFormat As Object = Nothing, Optional RouteDocument As Object = Nothing)
        End Sub
    End Class

    ''' <summary>Writes a Document with NPOI's XWPF.</summary>
    Friend Module DocxWriter
        Friend Sub Write(doc As Document, fileName As String)
            Dim xdoc As New XWPFDocument()
            For Each block In doc.Body
                If TypeOf block Is DocParagraph Then
                    WriteParagraph(xdoc.CreateParagraph(), DirectCast(block, DocParagraph))
                ElseIf TypeOf block Is Table Then
                    WriteTable(xdoc, DirectCast(block, Table))
                ElseIf TypeOf block Is DocBreak Then
                    xdoc.CreateParagraph().CreateRun().AddBreak(BreakType.PAGE)
                End If
            Next
            Dim policy = xdoc.CreateHeaderFooterPolicy()
            Dim headerText = String.Join(vbLf, HeaderLines(doc))
            If headerText <> "" Then
                Dim header = policy.CreateHeader(NPOI.XWPF.Model.XWPFHeaderFooterPolicy.DEFAULT)
                header.CreateParagraph().CreateRun().SetText(headerText)
            End If
            If Not String.IsNullOrEmpty(doc.Watermark) Then policy.CreateWatermark(doc.Watermark)
            Using stream As New FileStream(fileName, FileMode.Create, FileAccess.Write)
                xdoc.Write(stream)
            End Using
        End Sub

        Private Function HeaderLines(doc As Document) As List(Of String)
            Dim lines As New List(Of String)
            For Each block In doc.Header
                Dim p = TryCast(block, DocParagraph)
                If p Is Nothing Then Continue For
                Dim sb As New Text.StringBuilder()
                For Each r In p.Runs
                    sb.Append(r.Text)
                Next
                If sb.Length > 0 Then lines.Add(sb.ToString())
            Next
            For Each s As Section In doc.Sections
                If s.Headers.Primary.Range.Text <> "" Then lines.Add(s.Headers.Primary.Range.Text)
            Next
            Return lines
        End Function

        Private Sub WriteParagraph(p As XWPFParagraph, para As DocParagraph)
            Select Case para.Alignment
                Case WdParagraphAlignment.wdAlignParagraphCenter : p.Alignment = ParagraphAlignment.CENTER
                Case WdParagraphAlignment.wdAlignParagraphRight : p.Alignment = ParagraphAlignment.RIGHT
                Case WdParagraphAlignment.wdAlignParagraphJustify : p.Alignment = ParagraphAlignment.BOTH
                Case Else : p.Alignment = ParagraphAlignment.LEFT
            End Select
            For Each r In para.Runs
                Dim run = p.CreateRun()
                If r.PictureFile IsNot Nothing Then
                    AddPicture(run, r.PictureFile)
                    Continue For
                End If
                Dim lines = r.Text.Replace(vbCr, vbLf).Split(ChrW(10))
                For i = 0 To lines.Length - 1
                    If i > 0 Then run.AddBreak()
                    run.AppendText(lines(i))
                Next
                run.IsBold = r.Font.Bold <> 0
                run.IsItalic = r.Font.Italic <> 0
                If r.Font.Size > 0 Then run.FontSize = r.Font.Size
                If r.Font.Name <> "" Then run.FontFamily = r.Font.Name
                If r.Font.Underline <> WdUnderline.wdUnderlineNone Then run.Underline = UnderlinePatterns.Single
                If r.Font.Subscript <> 0 Then run.Subscript = VerticalAlign.SUBSCRIPT
            Next
        End Sub

        ''' <summary>Embeds a picture at its size, shrunk to a 15 cm wide page when wider.</summary>
        Private Sub AddPicture(run As XWPFRun, fileName As String)
            Dim widthPx, heightPx As Integer
            ' Read through System.IO, which maps Windows paths under Mono (MONO_IOMAP); FromFile does not.
            Using s As New FileStream(fileName, FileMode.Open, FileAccess.Read), img = System.Drawing.Image.FromStream(s)
                widthPx = img.Width
                heightPx = img.Height
            End Using
            Dim widthEmu = CLng(widthPx) * 9525L, heightEmu = CLng(heightPx) * 9525L
            Const maxWidthEmu As Long = 5400000L
            If widthEmu > maxWidthEmu Then
                heightEmu = heightEmu * maxWidthEmu \ widthEmu
                widthEmu = maxWidthEmu
            End If
            Dim ext = Path.GetExtension(fileName).ToLowerInvariant()
            Dim kind = If(ext = ".png", PictureType.PNG, If(ext = ".bmp", PictureType.BMP, PictureType.JPEG))
            Using stream As New FileStream(fileName, FileMode.Open, FileAccess.Read)
                run.AddPicture(stream, CInt(kind), Path.GetFileName(fileName), CInt(widthEmu), CInt(heightEmu))
            End Using
        End Sub

        Private Sub WriteTable(xdoc As XWPFDocument, table As Table)
            Dim xt = xdoc.CreateTable(table.RowCount, table.ColumnCount)
            For r = 1 To table.RowCount
                For c = 1 To table.ColumnCount
                    xt.GetRow(r - 1).GetCell(c - 1).SetText(table.Cell(r, c).Range.Text)
                Next
            Next
        End Sub
    End Module

End Namespace
