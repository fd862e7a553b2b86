''' <summary>
''' Holds module-wide response spectrum state: parallel time and value arrays whose used length is
''' ResponseSpectrum_Num, a drawing flag, and OutSpect records kept in storePuDat. DoubMax and
''' Doubmin scan the used part of an array to find its extremes.
''' </summary>
Module DefSpectral

    Public defItemdat As Integer
    Public maxNRS As Integer

    ''' <summary>
    ''' Indices run 0 to 90, but the scans begin at index 1.
    ''' </summary>
    Public ResponseSpectrum_Times(90) As Single
    Public ResponseSpectrum_Values(90) As Single
    Public ResponseSpectrum_Num As Integer


    Public draw_ResponseSpectrum As Boolean = False

    Public defListIndex As Integer
    Public fypLxXi As Integer


    ''' <summary>
    ''' Seeds with Darray(1), then compares indices 2 through ResponseSpectrum_Num. For values 3, 7,
    ''' 2 with a count of 3, the result is 7. With a count of 0 or 1, Darray(1) is returned
    ''' unchanged.
    ''' </summary>
    Public Function DoubMax(ByRef Darray() As Single) As Single
        On Error Resume Next
        DoubMax = Darray(1)
        For i As Integer = 2 To ResponseSpectrum_Num
            If Darray(i) > DoubMax Then DoubMax = Darray(i)
        Next i
    End Function

    ''' <summary>
    ''' Mirrors DoubMax but keeps the smaller value, so 3, 7, 2 gives 2.
    ''' </summary>
    Public Function Doubmin(ByRef Darray() As Single) As Single
        On Error Resume Next
        Doubmin = Darray(1)
        For i As Integer = 2 To ResponseSpectrum_Num
            If Darray(i) < Doubmin Then Doubmin = Darray(i)
        Next i
    End Function

    Public Structure OutSpect
        Dim PuName As String
        Dim IDlstIndex As Integer
        Dim fypLxXi As Integer
        Dim FacSoil As Integer
        Dim FacHoriSeim As Double
        Dim FacImport As Double
        Dim FacZongHe As Double
        Dim PuTyp As Integer
        Dim PsjNum As Integer
        Dim DampRat As Double
        Dim PsjBL As Double
        Dim dirplus() As Double
        Dim PuPrd() As Double
        Dim PuVal() As Double
    End Structure

    Public OutPuDat As OutSpect

    Public IDlstAdd As Integer
    Public IDcboIndex As Integer
    Public IDMOD As Integer

    ''' <summary>
    ''' The list starts with a capacity of 3 and grows as records are added.
    ''' </summary>
    Public storePuDat As List(Of OutSpect) = New List(Of OutSpect)(3)
    Public selectListIndex As Integer

End Module
