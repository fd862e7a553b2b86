''' <summary>
''' Builds a spectrum curve sampled over a period axis. The axis starts at 0 and steps by 0.05 below
''' 1.0, then by 0.1. Each value is Spectrum_Val of the period times Fac. The soil type picks the
''' corner period (GetALF) and the decay exponent (GetBETA) that Spectrum_Val uses. Set NumPoints
''' before calling GetVals or GetTimes, because setting it resizes and clears both arrays, which use
''' indices 1 to NumPoints only.
''' </summary>
Public Class chnHW89
    Public Sub New()
        For i = 1 To _numPoints
            _Vals(i) = 0
            _Times(i) = 0
        Next
    End Sub
    Public Property NumPoints As Integer
        Get
            Return _numPoints
        End Get
        Set(ByVal value As Integer)
            _numPoints = value
            ' ReDim allocates NumPoints+1 zeroed slots, so the loops can use indices 1 to
            ' NumPoints.
            ReDim _Times(NumPoints)
            ReDim _Vals(NumPoints)
        End Set
    End Property
    Public Property GetTTimes As Single
        Get
            Return _TTimes
        End Get
        Set(ByVal value As Single)
            _TTimes = value
        End Set
    End Property
    Dim _Vals(60) As Single ' 定义相应值
    Dim _Times(60) As Single
    Dim _typSoil As Integer = 0
    Dim _facHoriSeim As Single = 0.2
    Dim _facImport As Single = 1.7
    Dim _facZongHe As Single = 0.35
    Dim _numPoints As Integer = 60
    Dim _TTimes As Single = 5

    Public Function GetVals() As Single()
        Dim DT As Single
        Dim Deta As Single
        For i = 1 To _numPoints
            ' Past _TTimes neither branch matches, so DT keeps the last step. The first point is
            ' period 0, and points 1 to 21 reach 1.0 in steps of 0.05. Point 22 is 1.1, so with 60
            ' points the last period is 4.9.
            If Deta >= 0 And Deta < 1.0 Then
                DT = 0.05
            ElseIf Deta >= 1.0 And Deta <= _TTimes Then
                DT = 0.1
            End If
            ' Rounding to two decimals stops float drift: a sum such as 0.9999 would otherwise
            ' keep the 0.05 step past 1.0.
            If i > 1 Then Deta = CSng(Math.Round(Deta + DT, 2))
            _Times(i) = Deta ' T 不断变化的量
            _Vals(i) = Me.Spectrum_Val(Deta) * Me.Fac
        Next
        Return _Vals
    End Function
    ''' <summary>
    ''' Uses the same stepping as GetVals but fills only the periods, not the values.
    ''' </summary>
    Public Function GetTimes() As Single()
        Dim DT As Single
        Dim Deta As Single
        For i = 1 To _numPoints
            If Deta >= 0 And Deta < 1.0 Then
                DT = 0.05
            ElseIf Deta >= 1.0 And Deta <= _TTimes Then
                DT = 0.1
            End If
            If i > 1 Then Deta = CSng(Math.Round(Deta + DT, 2))
            _Times(i) = Deta ' T 不断变化的量
        Next
        Return _Times
    End Function
    ''' <summary>
    ''' Soil types outside 0 to 3 fall back to the type-0 corner period.
    ''' </summary>
    Public Function GetALF() As Single
        If _typSoil = 0 Then
            Return 0.2
        ElseIf _typSoil = 1 Then
            Return 0.3
        ElseIf _typSoil = 2 Then
            Return 0.45
        ElseIf _typSoil = 3 Then
            Return 0.7
        Else
            Return 0.2
        End If
    End Function
    Public Function GetBETA() As Single
        If _typSoil = 0 Then
            Return 1
        ElseIf _typSoil = 1 Then
            Return 0.98
        ElseIf _typSoil = 2 Then
            Return 0.95
        ElseIf _typSoil = 3 Then
            Return 0.9
        Else
            Return 1
        End If
    End Function
    ''' <summary>
    ''' With the default factors this is 1.7 × 0.35 × 0.2 = 0.119.
    ''' </summary>
    Public Function Fac() As Single
        Return FacImport * FacZongHe * FacHoriSeim
    End Function
    Public Property TypSoil As Integer
        Get
            Return _typSoil
        End Get
        Set(ByVal value As Integer)
            ' Values that are zero or negative are stored as 0, and the factor setters below do
            ' the same, so Fac can become 0.
            If value > 0 Then
                _typSoil = value
            Else
                _typSoil = 0
            End If

        End Set
    End Property
    Public Property FacImport As Single
        Get
            Return _facImport
        End Get
        Set(ByVal value As Single)
            If value > 0 Then
                _facImport = value
            Else
                _facImport = 0
            End If

        End Set
    End Property
    Public Property FacZongHe As Single
        Get
            Return _facZongHe
        End Get
        Set(ByVal value As Single)
            If value > 0 Then
                _facZongHe = value
            Else
                _facZongHe = 0
            End If

        End Set
    End Property
    Public Property FacHoriSeim As Single
        Get
            Return _facHoriSeim
        End Get
        Set(ByVal value As Single)
            If value > 0 Then
                _facHoriSeim = value
            Else
                _facHoriSeim = 0
            End If

        End Set
    End Property
    Private Function Spectrum_Val(ByVal T As Single) As Single
        Dim Spectrum_value As Single
        Spectrum_value = 1.0
        ' The rising line meets the plateau: T=0 gives 1.0 and T=0.1 gives 2.25.
        If T <= 0.1 Then                                '周期为0.1之前的处理
            Spectrum_value = 1.0 + 12.5 * T
            Return Spectrum_value
        ElseIf T > 0.1 And T <= Me.GetALF Then          '周期为0.1,至特征周期的处理
            Spectrum_value = 2.25
            Return Spectrum_value
        ElseIf Me.GetALF < T Then                       '特征周期之后的处理
            ' Example for soil 0 at T=0.4: 2.25 × (0.2/0.4)^1 = 1.125. The result never drops
            ' below the 0.3 floor.
            Spectrum_value = 2.25 * ((Me.GetALF / T) ^ Me.GetBETA)
            If Spectrum_value < 0.3 Then
                Return 0.3
            Else
                Return Spectrum_value
            End If
        End If
        ' A period that matches no branch falls through and returns 1.0.
        Return Spectrum_value
    End Function
End Class
'--End 
