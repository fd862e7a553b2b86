' Supplies index tables and point tests for the module's geometry code. SETSBX and SETSJX write
' fixed groups of corner indices from 0 to 11 into a caller's array: four indices for a
' quadrilateral and three for a triangle. QUYU4D and JIEGOU_TRUE both pass a point and four corner
' coordinates to QUYU. JIEGOU_TRUE repeats that call over rows of SXZ and reports the first row
' that matches.
Imports ExpTreeLib
Partial Module lineandface
    ''' <summary>
    ''' Row 0 of xy is never read, so the caller must fill rows 1 to 4 with x in column 0 and y in
    ''' column 1. The function returns QUYU's result unchanged.
    ''' </summary>
    Function QUYU4D(ByVal xy0() As Single, ByVal xy(,) As Single) As Boolean
        QUYU4D = QUYU(xy0(0), xy0(1), xy(1, 0), xy(1, 1), xy(2, 0), xy(2, 1), xy(3, 0), xy(3, 1), xy(4, 0), xy(4, 1))
    End Function
    ''' <summary>
    ''' Arrays are reference types, so these writes reach the caller even though N4 is passed ByVal.
    ''' N4 needs at least four slots. For any m outside 1 to 17, nothing is written and N4 keeps its
    ''' previous contents.
    ''' </summary>
    Sub SETSBX(ByVal m As Integer, ByVal N4() As Integer)
        Select Case m
            Case 1
                N4(0) = 0
                N4(1) = 1
                N4(2) = 2
                N4(3) = 3
            Case 2
                N4(0) = 4
                N4(1) = 5
                N4(2) = 6
                N4(3) = 7
            Case 3
                N4(0) = 8
                N4(1) = 9
                N4(2) = 10
                N4(3) = 11

            Case 4
                N4(0) = 0
                N4(1) = 1
                N4(2) = 9
                N4(3) = 8
            Case 5
                N4(0) = 4
                N4(1) = 5
                N4(2) = 9
                N4(3) = 8
            Case 6
                N4(0) = 2
                N4(1) = 3
                N4(2) = 11
                N4(3) = 10
            Case 7
                N4(0) = 7
                N4(1) = 6
                N4(2) = 10
                N4(3) = 11
            Case 8
                N4(0) = 2
                N4(1) = 1
                N4(2) = 9
                N4(3) = 10
            Case 9
                N4(0) = 5
                N4(1) = 6
                N4(2) = 10
                N4(3) = 9
            Case 10
                N4(0) = 0
                N4(1) = 3
                N4(2) = 11
                N4(3) = 8
            Case 11
                N4(0) = 4
                N4(1) = 8
                N4(2) = 11
                N4(3) = 7

            Case 12
                N4(0) = 0
                N4(1) = 1
                N4(2) = 5
                N4(3) = 4
            Case 13
                N4(0) = 2
                N4(1) = 6
                N4(2) = 7
                N4(3) = 3
            Case 14
                N4(0) = 0
                N4(1) = 3
                N4(2) = 7
                N4(3) = 4
            Case 15
                N4(0) = 1
                N4(1) = 2
                N4(2) = 6
                N4(3) = 5

            ' Cases 16 and 17 write the same indices as cases 1 and 2.
            Case 16
                N4(0) = 0
                N4(1) = 1
                N4(2) = 2
                N4(3) = 3
            Case 17
                N4(0) = 4
                N4(1) = 5
                N4(2) = 6
                N4(3) = 7

        End Select
    End Sub
    ''' <summary>
    ''' N3 needs at least three slots, and m outside 1 to 22 leaves it untouched. Each odd case and
    ''' the even case after it share two indices, so the pair of triangles covers one SETSBX
    ''' quadrilateral. For example, case 9 gives {0,1,9} and case 10 gives {0,8,9}, which split
    ''' SETSBX case 4 {0,1,9,8} along the 0 to 9 diagonal.
    ''' </summary>
    Sub SETSJX(ByVal m As Integer, ByVal N3() As Integer)
        Select Case m
            Case 1
                N3(0) = 0
                N3(1) = 1
                N3(2) = 2
            Case 2
                N3(0) = 0
                N3(1) = 3
                N3(2) = 2
            Case 3
                N3(0) = 4
                N3(1) = 5
                N3(2) = 6
            Case 4
                N3(0) = 4
                N3(1) = 7
                N3(2) = 6

            Case 5
                N3(0) = 8
                N3(1) = 9
                N3(2) = 10
            Case 6
                N3(0) = 8
                N3(1) = 11
                N3(2) = 10
            Case 7
                N3(0) = 0
                N3(1) = 8
                N3(2) = 11
            Case 8
                N3(0) = 0
                N3(1) = 3
                N3(2) = 11

            Case 9
                N3(0) = 0
                N3(1) = 1
                N3(2) = 9
            Case 10
                N3(0) = 0
                N3(1) = 8
                N3(2) = 9
            Case 11
                N3(0) = 1
                N3(1) = 9
                N3(2) = 10
            Case 12
                N3(0) = 1
                N3(1) = 2
                N3(2) = 10

            Case 13
                N3(0) = 2
                N3(1) = 10
                N3(2) = 11
            Case 14
                N3(0) = 2
                N3(1) = 3
                N3(2) = 11
            Case 15
                N3(0) = 4
                N3(1) = 5
                N3(2) = 9
            Case 16
                N3(0) = 4
                N3(1) = 8
                N3(2) = 9

            Case 17
                N3(0) = 4
                N3(1) = 7
                N3(2) = 11
            Case 18
                N3(0) = 4
                N3(1) = 8
                N3(2) = 11
            Case 19
                N3(0) = 5
                N3(1) = 6
                N3(2) = 10
            Case 20
                N3(0) = 5
                N3(1) = 9
                N3(2) = 10

            Case 21
                N3(0) = 7
                N3(1) = 6
                N3(2) = 10
            Case 22
                N3(0) = 7
                N3(1) = 11
                N3(2) = 10
        End Select
    End Sub

    ''' <summary>
    ''' j is ByRef so the caller learns which row matched. On True it holds the first matching row.
    ''' On False the For loop leaves it at JED+FJED+1. If JED+FJED is below 1, the loop never runs
    ''' and the result is False.
    ''' </summary>
    Function JIEGOU_TRUE(ByRef j As Integer, ByVal X As Single, ByVal Y As Single) As Boolean
        For j = 1 To JED + FJED
            ' SXZ columns 1, 5, 6 and 2 go in QUYU's x positions, and columns 3, 7, 8 and 4 go in
            ' its y positions, in that corner order.
            If QUYU(X, Y, SXZ(j, 1), SXZ(j, 3), SXZ(j, 5), SXZ(j, 7), SXZ(j, 6), SXZ(j, 8), SXZ(j, 2), SXZ(j, 4)) Then
                JIEGOU_TRUE = True
                Exit Function
            End If
        Next
        JIEGOU_TRUE = False
    End Function
End Module
