' Splits a list of numbers separated by commas, x, spaces, tabs or line breaks into a 1-based
' Single or Integer array, returns the count in J1, and writes 0 after the last value. foc is
' ByRef and is left trimmed or consumed.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports System.Convert
Imports Microsoft.VisualBasic.DateAndTime
Imports Microsoft.Office.Interop.Word.WdUnderline
Partial Module READWRITE
    Public Sub str_DouAr_x(ByRef foc As String, ByRef TD() As Single, ByRef J1 As Integer)

        'from a string such as   i,j,k     make TD[%]=i, TD[%+1]=j,  TD[%+2]=k

        Dim ma, kk As Integer
        Dim kk2 As String

        ' A failed conversion or an index past the array bound jumps to L0, keeping the values
        ' already stored.
        On Error GoTo L0
        J1 = 0
        foc = VB.Trim(foc)

        Do While Len(foc) > 0
            ma = Len(foc)
                ' If no separator is found, kk ends at ma+1 and the whole rest becomes one token.
                For kk = 1 To ma
                    kk2 = Mid(foc, kk, 1)
                    If kk2 = "," Or kk2 = "x" Or kk2 = " " Or kk2 = vbCr Or kk2 = vbLf Or kk2 = vbTab Then Exit For
                Next
                ' kk = 1 means the text starts with a separator, as with doubled separators, so
                ' nothing is stored.
                If kk > 1 Then
                    J1 = J1 + 1
                    ' For example, "3,4x5" gives TD(1)=3, TD(2)=4, TD(3)=5, J1=3 and TD(4)=0.
                    TD(J1) = CDbl(Mid(foc, 1, kk - 1))
                End If
                If kk = ma Then Exit Do
                foc = VB.Trim(Mid(foc, kk + 1, ma))
        Loop
        TD(J1 + 1) = 0
        Exit Sub
L0:
        TD(J1 + 1) = 0
    End Sub
    Public Sub str_IntNo_x(ByRef foc As String, ByRef TD() As Integer, ByRef J1 As Integer)
        '/* from a string such as   i,j,k     make TD[%]=i, TD[%+1]=j,  TD[%+2]=k    */
        Dim ma, kk As Integer
        Dim kk2 As String
        On Error GoTo L0
        J1 = 0
        foc = VB.Trim(foc)
        Do While Len(foc) > 0
            ma = Len(foc)

                For kk = 1 To ma
                    kk2 = Mid(foc, kk, 1)
                    If kk2 = "," Or kk2 = "x" Or kk2 = " " Or kk2 = vbCr Or kk2 = vbLf Or kk2 = vbTab Then Exit For
                Next
                If kk > 1 Then
                    J1 = J1 + 1
                    ' CInt rounds half to even, so "2.5" stores 2.
                    TD(J1) = CInt(Mid(foc, 1, kk - 1))
                End If
                If kk = ma Then Exit Do
                foc = VB.Trim(Mid(foc, kk + 1, ma))
        Loop
        TD(J1 + 1) = 0
        Exit Sub
L0:
        TD(J1 + 1) = 0
    End Sub
End Module
