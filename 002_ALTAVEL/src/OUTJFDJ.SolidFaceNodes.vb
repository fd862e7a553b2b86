' Returns in kb the four local node indices of face ki of an eight-node solid: faces 0 and 1 take
' nodes 0–3 and 4–7, and faces 2–5 join them side by side.
Partial Module OUTJFDJ
    Sub Ele3D_BH(ByVal ki As Integer, ByRef kb() As Integer)
        ' kb needs at least four slots; a ki outside 0–5 leaves kb untouched.
        Select Case ki
            Case 0
                kb(0) = 0
                kb(1) = 1
                kb(2) = 2
                kb(3) = 3
            Case 1
                kb(0) = 4
                kb(1) = 5
                kb(2) = 6
                kb(3) = 7
            Case 2
                kb(0) = 0
                kb(1) = 1
                kb(2) = 5
                kb(3) = 4
            Case 3
                kb(0) = 1
                kb(1) = 2
                kb(2) = 6
                kb(3) = 5
            Case 4
                kb(0) = 2
                kb(1) = 3
                kb(2) = 7
                kb(3) = 6
            Case 5
                kb(0) = 0
                kb(1) = 3
                kb(2) = 7
                kb(3) = 4
        End Select
    End Sub

End Module
