' Reads and writes DataGridView cells by one-based row number and zero-based column index, and
' declares a structure of counts and Double arrays. Option Strict Off lets the helpers convert
' each cell's Object value to Double, Integer or String implicitly; with it on they would not
' compile.
Option Strict Off
Option Explicit On
Partial Module READWRITE

    ''' <summary>
    ''' The arrays are declared without a size, so each must be ReDim'd before any element is used.
    ''' </summary>
    Structure LuXianJiHeCanShu
        Dim dxdzs As Integer
        Dim xzh() As Double
        Dim zgc() As Double
        Dim rbj() As Double

        Dim jdzs As Integer
        Dim x() As Double
        Dim y() As Double
        Dim R() As Double
        Dim A1() As Double
        Dim A2() As Double

        Dim qmxqmjk As Double
        Dim qmxhp As Double
        Dim qmxdxhp As Integer
        Dim qmxfsch As Double
        Dim qmxfschrz As Double
        Dim qmxlqch As Double
        Dim qmxlqchrz As Double
        Dim qmxhulank As Double
        Dim qmxhulanz As Double
        Dim qmxqdpy As Double
        Dim qmxzdpy As Double

        Dim fdzs As Integer
        Dim jj() As Double
        Dim zh() As Double
        Dim zb(,) As Double
    End Structure

    ''' <summary>
    ''' Row i is one-based, so i = 1 reads grid row 0. Cell text that is not numeric raises an
    ''' invalid-cast error at runtime.
    ''' </summary>
    Public Function GetFloat(ByVal eventSender As System.Windows.Forms.DataGridView, ByVal i As Integer, ByVal j As Integer) As Double
        GetFloat = eventSender.Rows(i - 1).Cells(j).Value
    End Function
    Public Function GetInt(ByVal eventSender As System.Windows.Forms.DataGridView, ByVal i As Integer, ByVal j As Integer) As Integer
        GetInt = eventSender.Rows(i - 1).Cells(j).Value
    End Function

    Public Function GetText(ByVal eventSender As System.Windows.Forms.DataGridView, ByVal i As Integer, ByVal j As Integer) As String
        GetText = eventSender.Rows(i - 1).Cells(j).Value
    End Function

    ''' <summary>
    ''' The value is stored as a String, so a later GetFloat converts it back.
    ''' </summary>
    Public Sub SetText(ByVal eventSender As System.Windows.Forms.DataGridView, ByVal i As Integer, ByVal j As Integer, ByVal s As String)
        eventSender.Rows(i - 1).Cells(j).Value = s
    End Sub


End Module
