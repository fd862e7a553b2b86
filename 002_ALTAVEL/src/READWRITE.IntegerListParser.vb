' Splits foc on commas, "x", spaces, tabs or line breaks into TD from index 1, sets J1 to the
' count, marks the end with 0 and leaves foc consumed.
Partial Module READWRITE

    Public Sub str_IntAr_x(ByRef foc As String, ByRef TD() As Integer, ByRef J1 As Integer)
        Dim J, K As Integer, s As String
        On Error GoTo PuteBug
        J1 = 0
        foc = Trim(foc)
        Do Until Len(foc) <= 0
            K = Len(foc)
            For J = 1 To K
                s = Mid$(foc, J, 1)
                If s = "," Or s = "x" Or s = " " Or s = vbCr Or s = vbLf Or s = vbTab Then
                    Exit For ' we found the ',' string
                End If
            Next J
            ' For example, "3x4, 7" gives TD(1..3) = 3, 4, 7 and J1 = 3.
            If J > 1 Then TD(J1 + 1) = CInt(Mid$(foc, 1, J - 1)) : J1 += 1 ' read the string
            If J = K Then Exit Do
            foc = Trim(Mid(foc, J + 1, K))
        Loop
        TD(J1 + 1) = 0
        Exit Sub
PuteBug:
        ' If a conversion fails, the values read so far are kept and still end with 0.
        TD(J1 + 1) = 0

    End Sub


End Module
