''' <summary>
''' Declares shared state only: arrMaoGuDian is 2 by 3 (indices 0–1 and 0–2), and takuachangdu
''' starts unallocated.
''' </summary>
Module ZongTi
    Public arrMaoGuDian(1, 2) As Double
    Public taCount As Integer
    Public kuaBuZhi As String
    Public typeMaoGu As Integer
    Public typeDuiChen As Integer
    Public takuachangdu() As Double
    Public cbCount As Integer
    Public cbText As Integer
End Module
