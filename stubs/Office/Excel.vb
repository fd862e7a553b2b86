' Stand-in for Microsoft.Office.Interop.Excel (Excel driven over COM by 002_ALTAVEL's HZSYFA).
' There is no Excel here: a workbook is an NPOI workbook in memory. Workbooks.Open reads an
' .xls/.xlsx file, cells and ranges read and write NPOI cells (formulas are worked out by NPOI's
' evaluator when read), and Workbook.SaveAs writes the file. Visible/UserControl are plain
' properties: no window is shown.
Imports System.Runtime.InteropServices
Imports System.Text.RegularExpressions
Imports NPOI.SS.UserModel
Imports NPOI.SS.Util

Namespace Microsoft.Office.Interop.Excel

    Public Enum XlChartType
        xlLine = 4
        xlXYScatter = -4169
    End Enum

    Public Class Font
        Friend Owner As Range
        Public Property Bold As Object
            Get
                Return Owner.FirstCell().CellStyle.GetFont(Owner.Sheet.Workbook).IsBold
            End Get
            Set(value As Object)
                Owner.SetBold(CBool(value))
            End Set
        End Property
    End Class

    ''' <summary>A block of cells of one sheet (1-based rows and columns).</summary>
    Public Class Range
        Friend ReadOnly Sheet As ISheet
        Friend ReadOnly Row1, Col1, Row2, Col2 As Integer

        Friend Sub New(sheet As ISheet, row1 As Integer, col1 As Integer, row2 As Integer, col2 As Integer)
            Me.Sheet = sheet
            Me.Row1 = Math.Min(row1, row2) : Me.Row2 = Math.Max(row1, row2)
            Me.Col1 = Math.Min(col1, col2) : Me.Col2 = Math.Max(col1, col2)
            Font = New Font() With {.Owner = Me}
        End Sub

        Public ReadOnly Property Font As Font
        Public Property VerticalAlignment As Object

        ''' <summary>The cell at a row and column counted from this range's first cell.</summary>
        Default Public ReadOnly Property Item(RowIndex As Object, Optional ColumnIndex As Object = Nothing) As Range
            Get
                Dim r = Row1 + CInt(RowIndex) - 1
                Dim c = Col1 + If(ColumnIndex Is Nothing, 1, CInt(ColumnIndex)) - 1
                Return New Range(Sheet, r, c, r, c)
            End Get
        End Property

        Friend Function CellAt(row As Integer, col As Integer) As ICell
            Dim r = If(Sheet.GetRow(row - 1), Sheet.CreateRow(row - 1))
            Return If(r.GetCell(col - 1), r.CreateCell(col - 1))
        End Function

        Friend Function FirstCell() As ICell
            Return CellAt(Row1, Col1)
        End Function

        ''' <summary>One cell: its value; several: a 1-based two-dimensional array of values.</summary>
        Public Property Value As Object
            Get
                If Row1 = Row2 AndAlso Col1 = Col2 Then Return ReadCell(FirstCell())
                Dim result = CType(Array.CreateInstance(GetType(Object), New Integer() {Row2 - Row1 + 1, Col2 - Col1 + 1}, New Integer() {1, 1}), Object(,))
                For r = Row1 To Row2
                    For c = Col1 To Col2
                        result(r - Row1 + 1, c - Col1 + 1) = ReadCell(CellAt(r, c))
                    Next
                Next
                Return result
            End Get
            Set(value As Object)
                Dim arr = TryCast(value, Array)
                If arr IsNot Nothing AndAlso arr.Rank = 2 Then
                    Dim lr = arr.GetLowerBound(0), lc = arr.GetLowerBound(1)
                    For r = Row1 To Row2
                        For c = Col1 To Col2
                            Dim i = lr + r - Row1, j = lc + c - Col1
                            Dim v = If(i <= arr.GetUpperBound(0) AndAlso j <= arr.GetUpperBound(1), arr.GetValue(i, j), Nothing)
                            WriteCell(CellAt(r, c), v)
                        Next
                    Next
                Else
                    For r = Row1 To Row2
                        For c = Col1 To Col2
                            WriteCell(CellAt(r, c), value)
                        Next
                    Next
                End If
            End Set
        End Property

        ''' <summary>Sets a formula written for the first cell on every cell, its relative
        ''' references moved with the cell (as Excel does).</summary>
        Public Property Formula As Object
            Get
                Dim cell = FirstCell()
                Return If(cell.CellType = CellType.Formula, "=" & cell.CellFormula, ReadCell(cell))
            End Get
            Set(value As Object)
                Dim text = CStr(value)
                If Not text.StartsWith("=") Then
                    Me.Value = text
                    Exit Property
                End If
                For r = Row1 To Row2
                    For c = Col1 To Col2
                        CellAt(r, c).SetCellFormula(Shift(text.Substring(1), r - Row1, c - Col1))
                    Next
                Next
            End Set
        End Property

        Private Shared Function Shift(formula As String, dRow As Integer, dCol As Integer) As String
            Return Regex.Replace(formula, "(\$?)([A-Z]{1,3})(\$?)(\d+)",
                Function(m)
                    Dim col = m.Groups(2).Value
                    If m.Groups(1).Value = "" Then col = CellReference.ConvertNumToColString(CellReference.ConvertColStringToIndex(col) + dCol)
                    Dim row = CInt(m.Groups(4).Value)
                    If m.Groups(3).Value = "" Then row += dRow
                    Return m.Groups(1).Value & col & m.Groups(3).Value & row.ToString()
                End Function)
        End Function

        Private Function ReadCell(cell As ICell) As Object
            Dim type = cell.CellType
            If type = CellType.Formula Then
                Dim evaluated = Sheet.Workbook.GetCreationHelper().CreateFormulaEvaluator().Evaluate(cell)
                If evaluated Is Nothing Then Return Nothing
                Select Case evaluated.CellType
                    Case CellType.Numeric : Return evaluated.NumberValue
                    Case CellType.String : Return evaluated.StringValue
                    Case CellType.Boolean : Return evaluated.BooleanValue
                    Case CellType.Error : Return CInt(evaluated.ErrorValue)
                    Case Else : Return Nothing
                End Select
            End If
            Select Case type
                Case CellType.Numeric : Return cell.NumericCellValue
                Case CellType.String : Return cell.StringCellValue
                Case CellType.Boolean : Return cell.BooleanCellValue
                Case Else : Return Nothing
            End Select
        End Function

        Private Shared Sub WriteCell(cell As ICell, v As Object)
            If v Is Nothing Then
                cell.SetBlank()
            ElseIf TypeOf v Is String Then
                Dim s = CStr(v)
                Dim d As Double
                If s.StartsWith("=") Then
                    cell.SetCellFormula(s.Substring(1))
                ElseIf Double.TryParse(s, Globalization.NumberStyles.Float, Globalization.CultureInfo.InvariantCulture, d) Then
                    cell.SetCellValue(d)
                Else
                    cell.SetCellValue(s)
                End If
            ElseIf TypeOf v Is Boolean Then
                cell.SetCellValue(CBool(v))
            ElseIf TypeOf v Is DateTime Then
                cell.SetCellValue(CDate(v))
            ElseIf IsNumeric(v) Then
                cell.SetCellValue(CDbl(v))
            Else
                cell.SetCellValue(v.ToString())
            End If
        End Sub

        Friend Sub SetBold(bold As Boolean)
            Dim wb = Sheet.Workbook
            Dim font = wb.CreateFont()
            font.IsBold = bold
            Dim style = wb.CreateCellStyle()
            style.SetFont(font)
            For r = Row1 To Row2
                For c = Col1 To Col2
                    CellAt(r, c).CellStyle = style
                Next
            Next
        End Sub
    End Class

    ''' <summary>A sheet: Cells(r, c) and Range("A1", "B2") give its ranges.</summary>
    Public Class _Worksheet
        Friend ReadOnly Sheet As ISheet

        Friend Sub New(sheet As ISheet)
            Me.Sheet = sheet
        End Sub

        Public ReadOnly Property Name As String
            Get
                Return Sheet.SheetName
            End Get
        End Property

        Public ReadOnly Property Cells As Range
            Get
                Return New Range(Sheet, 1, 1, 1, 1)
            End Get
        End Property

        Public ReadOnly Property Range(Cell1 As Object, Optional Cell2 As Object = Nothing) As Range
            Get
                Dim a = ToCorner(Cell1)
                Dim b = If(Cell2 Is Nothing, a, ToCorner(Cell2))
                Return New Range(Sheet, a(0), a(1), b(0), b(1))
            End Get
        End Property

        Private Shared Function ToCorner(cell As Object) As Integer()
            Dim r = TryCast(cell, Range)
            If r IsNot Nothing Then Return New Integer() {r.Row1, r.Col1}
            Dim text = CStr(cell)
            If text.Contains(":") Then text = text.Substring(0, text.IndexOf(":"c))
            Dim ref As New CellReference(text.Replace("$", ""))
            Return New Integer() {ref.Row + 1, ref.Col + 1}
        End Function
    End Class

    Public Class Worksheet
        Inherits _Worksheet
        Friend Sub New(sheet As ISheet)
            MyBase.New(sheet)
        End Sub
    End Class

    Public Class Sheets
        Implements IEnumerable
        Private ReadOnly _book As IWorkbook

        Friend Sub New(book As IWorkbook)
            _book = book
        End Sub

        ''' <summary>The sheet by 1-based number or by name.</summary>
        Default Public ReadOnly Property Item(Index As Object) As Object
            Get
                If TypeOf Index Is String Then Return New Worksheet(_book.GetSheet(CStr(Index)))
                Return New Worksheet(_book.GetSheetAt(CInt(Index) - 1))
            End Get
        End Property

        Public ReadOnly Property Count As Integer
            Get
                Return _book.NumberOfSheets
            End Get
        End Property

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Dim list As New List(Of Worksheet)
            For i = 0 To _book.NumberOfSheets - 1
                list.Add(New Worksheet(_book.GetSheetAt(i)))
            Next
            Return list.GetEnumerator()
        End Function
    End Class

    Public Class _Workbook
        Friend ReadOnly Book As IWorkbook
        Friend FileName As String

        Friend Sub New(book As IWorkbook, fileName As String)
            Me.Book = book
            Me.FileName = fileName
        End Sub

        Public ReadOnly Property Worksheets As Sheets
            Get
                Return New Sheets(Book)
            End Get
        End Property

        Public ReadOnly Property Sheets As Sheets
            Get
                Return New Sheets(Book)
            End Get
        End Property

        ''' <summary>Writes the workbook (.xls when the name says so, else .xlsx).</summary>
        Public Sub SaveAs(Optional Filename As Object = Nothing, Optional FileFormat As Object = Nothing)
            Me.FileName = CStr(Filename)
            Save()
        End Sub

        Public Sub Save()
            Using stream As New FileStream(FileName, FileMode.Create, FileAccess.Write)
                Book.Write(stream)
            End Using
        End Sub

        Public Sub Close(Optional SaveChanges As Object = Nothing, Optional Filename As Object = Nothing, Optional RouteWorkbook As Object = Nothing)
            If SaveChanges IsNot Nothing AndAlso TypeOf SaveChanges Is Boolean AndAlso CBool(SaveChanges) Then
                If Filename IsNot Nothing Then Me.FileName = CStr(Filename)
                If Me.FileName IsNot Nothing Then Save()
            End If
        End Sub
    End Class

    Public Class Workbook
        Inherits _Workbook
        Friend Sub New(book As IWorkbook, fileName As String)
            MyBase.New(book, fileName)
        End Sub
    End Class

    Public Class Workbooks
        Friend ReadOnly List As New List(Of Workbook)

        ''' <summary>A new workbook with one empty sheet.</summary>
        Public Function Add(Optional Template As Object = Nothing) As Workbook
            Dim book As New NPOI.XSSF.UserModel.XSSFWorkbook()
            book.CreateSheet("Sheet1")
            Dim wb As New Workbook(book, Nothing)
            List.Add(wb)
            Return wb
        End Function

        ''' <summary>Reads an .xls or .xlsx file.</summary>
        Public Function Open(Filename As String, Optional UpdateLinks As Object = Nothing, Optional [ReadOnly] As Object = Nothing) As Workbook
            Dim book As IWorkbook
            Using stream As New FileStream(Filename, FileMode.Open, FileAccess.Read)
                book = WorkbookFactory.Create(stream)
            End Using
            Dim wb As New Workbook(book, Filename)
            List.Add(wb)
            Return wb
        End Function

        Public ReadOnly Property Count As Integer
            Get
                Return List.Count
            End Get
        End Property
    End Class

    ''' <summary>Excel itself: its open workbooks.</summary>
    <ProgId("Excel.Application")>
    Public Class Application
        Public ReadOnly Property Workbooks As New Workbooks()
        Public Property Visible As Boolean
        Public Property UserControl As Boolean
        Public Property DisplayAlerts As Boolean

        Public Sub Quit()
            Workbooks.List.Clear()
        End Sub
    End Class

End Namespace
