' Finds the element edge nearest a 3D point whose containing face, checked in the Y-Z plane, holds
' the point's Y and Z, and returns up to four node numbers through k4. Solids are searched first,
' then shells. Each search keeps one shared running minimum, so a later candidate replaces an
' earlier one only if it is strictly closer. FindNode4BT then gets the winning element and may end
' the search early. Otherwise the element type picks how k4(2) and k4(3) are filled. k4(2) = -2
' marks a result that holds only the edge pair.
Partial Module OUTJFDJ
    ''' <summary>
    ''' k4 must have at least four slots. XYZ_Ele is late-bound, so its members are resolved at run
    ''' time.
    ''' </summary>
    Sub FindNode4X(ByRef k4() As Integer, ByVal xx As Single, ByVal yy As Single, ByVal zz As Single, ByRef XYZ_Ele As Object)
        Dim i, j, k, m, n As Integer
        Dim t, ta(3) As Integer
        Dim EleType, EleNo As Integer
        Dim DMIN, D2 As Single
        ' t is a running element index across all groups. Group i holds SolidGroup(i) elements,
        ' and i runs up to SolidGN inclusive. DMIN starts at 1000, so an edge at distance 1000 or
        ' more is never recorded.
        t = -1
        DMIN = 1000
        For i = 0 To XYZ_Ele.SolidGN
            For j = 1 To XYZ_Ele.SolidGroup(i)
                t = t + 1
                For k = 0 To 5
                    ' Ele3D_BH fills ta with the four local node positions of face k, out of the
                    ' solid's eight nodes.
                    Ele3D_BH(k, ta)
                    If mainprog.QUYU(yy, zz, XYZ_Ele.Y(XYZ_Ele.SolidN8(t, ta(0))), XYZ_Ele.Z(XYZ_Ele.SolidN8(t, ta(0))), _
                            XYZ_Ele.Y(XYZ_Ele.SolidN8(t, ta(1))), XYZ_Ele.Z(XYZ_Ele.SolidN8(t, ta(1))), _
                            XYZ_Ele.Y(XYZ_Ele.SolidN8(t, ta(2))), XYZ_Ele.Z(XYZ_Ele.SolidN8(t, ta(2))), _
                            XYZ_Ele.Y(XYZ_Ele.SolidN8(t, ta(3))), XYZ_Ele.Z(XYZ_Ele.SolidN8(t, ta(3)))) Then
                        For m = 0 To 3
                            n = m + 1
                            If n > 3 Then n = 0
                            ' Edges whose Y-Z length is 0.005 or less are skipped. These are edges
                            ' that collapse in this projection.
                            If Drawpicture.Distance2D(XYZ_Ele.Y(XYZ_Ele.SolidN8(t, ta(m))), XYZ_Ele.Z(XYZ_Ele.SolidN8(t, ta(m))), _
                                         XYZ_Ele.Y(XYZ_Ele.SolidN8(t, ta(n))), XYZ_Ele.Z(XYZ_Ele.SolidN8(t, ta(n)))) > 0.005 Then
                                D2 = DianXianJu3D(xx, yy, zz, XYZ_Ele.X(XYZ_Ele.SolidN8(t, ta(m))), XYZ_Ele.Y(XYZ_Ele.SolidN8(t, ta(m))), XYZ_Ele.Z(XYZ_Ele.SolidN8(t, ta(m))), _
                                                            XYZ_Ele.X(XYZ_Ele.SolidN8(t, ta(n))), XYZ_Ele.Y(XYZ_Ele.SolidN8(t, ta(n))), XYZ_Ele.Z(XYZ_Ele.SolidN8(t, ta(n))))


                                If DMIN > D2 Then
                                    DMIN = D2
                                    k4(0) = XYZ_Ele.SolidN8(t, ta(m))
                                    k4(1) = XYZ_Ele.SolidN8(t, ta(n))
                                    EleType = 0
                                    EleNo = t
                                    ' A hit closer than 0.005 ends the whole search. Control jumps
                                    ' straight to the label that sets k4(2) = -2, skipping
                                    ' FindNode4BT and the fill-in steps.
                                    If DMIN < 0.005 Then GoTo 102
                                End If
                            End If
                        Next m
                    End If
                Next k
            Next j
        Next i
        ' Shell nodes are stored in columns 1 to 4, not 0 to 3. The edge loop wraps from 4 back to
        ' 1, and shells have no short-edge filter.
        t = -1
        For i = 0 To XYZ_Ele.ShellGN
            For j = 1 To XYZ_Ele.ShellGroup(i)
                t = t + 1
                If mainprog.QUYU(yy, zz, XYZ_Ele.Y(XYZ_Ele.ShellN4(t, 1)), XYZ_Ele.Z(XYZ_Ele.ShellN4(t, 1)), _
                             XYZ_Ele.Y(XYZ_Ele.ShellN4(t, 2)), XYZ_Ele.Z(XYZ_Ele.ShellN4(t, 2)), _
                             XYZ_Ele.Y(XYZ_Ele.ShellN4(t, 3)), XYZ_Ele.Z(XYZ_Ele.ShellN4(t, 3)), _
                             XYZ_Ele.Y(XYZ_Ele.ShellN4(t, 4)), XYZ_Ele.Z(XYZ_Ele.ShellN4(t, 4))) Then
                    For m = 1 To 4
                        k = m + 1
                        If k > 4 Then k = 1
                        D2 = DianXianJu3D(xx, yy, zz, XYZ_Ele.X(XYZ_Ele.ShellN4(t, m)), XYZ_Ele.Y(XYZ_Ele.ShellN4(t, m)), XYZ_Ele.Z(XYZ_Ele.ShellN4(t, m)), _
                                                      XYZ_Ele.X(XYZ_Ele.ShellN4(t, k)), XYZ_Ele.Y(XYZ_Ele.ShellN4(t, k)), XYZ_Ele.Z(XYZ_Ele.ShellN4(t, k)))


                        If DMIN > D2 Then
                            DMIN = D2
                            k4(0) = XYZ_Ele.ShellN4(t, m)
                            k4(1) = XYZ_Ele.ShellN4(t, k)
                            EleType = 1
                            EleNo = t
                            If DMIN < 0.005 Then GoTo 102
                        End If
                    Next m
                End If
            Next j
        Next i
        ' If nothing was recorded, EleType and EleNo keep their default of 0.
        If FindNode4BT(EleType, EleNo, DMIN, k4, xx, yy, zz, XYZ_Ele) Then GoTo 102
        If EleType = 0 Then
            For m = 1 To 2
                DMIN = 1000
                For j = 0 To 7
                    ' A node equal to any of k4(0) through k4(m) is skipped. For m = 1 this
                    ' excludes the edge pair; for m = 2 it also excludes the node just chosen.
                    For i = 0 To m
                        If XYZ_Ele.SolidN8(EleNo, j) = k4(i) Then GoTo 100
                    Next i
                    ' k4(2) and then k4(3) get the element's other nodes whose X is nearest that
                    ' of k4(0). For example, with k4(0) at X = 0 and other nodes at X = 0, 0, 1,
                    ' 1, the two X = 0 nodes are chosen.
                    D2 = Math.Abs(XYZ_Ele.X(XYZ_Ele.SolidN8(EleNo, j)) - XYZ_Ele.X(k4(0)))
                    If DMIN > D2 Then
                        DMIN = D2
                        k4(m + 1) = XYZ_Ele.SolidN8(EleNo, j)
                    End If
100:            Next j
                If m = 2 Then Exit Sub
            Next m
        ElseIf EleType = 1 Then
            ' The found edge is overwritten by all four shell nodes in stored order.
            For i = 0 To 3
                k4(i) = XYZ_Ele.ShellN4(EleNo, i + 1)
            Next i
            Exit Sub
        ElseIf EleType = 2 Then
            For m = 1 To 2
                DMIN = 1000
                t = -1
                For i = 0 To XYZ_Ele.BeamGN
                    For j = 1 To XYZ_Ele.BeamGroup(i)
                        t = t + 1
                        ' The beam numbered EleNo is never taken as a candidate.
                        If t = EleNo Then GoTo 30
                        D2 = Math.Abs(Drawpicture.Angle_p1_p2(XYZ_Ele.Y(k4(0)), XYZ_Ele.Z(k4(0)), XYZ_Ele.Y(k4(1)), XYZ_Ele.Z(k4(1))) - _
                        Drawpicture.Angle_p1_p2(XYZ_Ele.Y(XYZ_Ele.BeamN3(t, 0)), XYZ_Ele.Z(XYZ_Ele.BeamN3(t, 0)), XYZ_Ele.Y(XYZ_Ele.BeamN3(t, 1)), XYZ_Ele.Z(XYZ_Ele.BeamN3(t, 1))))
                        ' Only beams whose Y-Z direction differs from the k4(0)–k4(1) line by more
                        ' than 0.7853982 in Angle_p1_p2's measure count as crossing beams.
                        If D2 > 0.7853982 Then
                            For k = 0 To 1
                                For n = 1 To m
                                    ' The beam must touch one of k4(1) through k4(m), and its far
                                    ' end must not already be in k4(0) through k4(m).
                                    ' Array.IndexOf searches just those m+1 slots. The far end
                                    ' nearest the point in 3D is kept.
                                    If XYZ_Ele.BeamN3(t, k) = k4(n) AndAlso Array.IndexOf(k4, CInt(XYZ_Ele.BeamN3(t, 1 - k)), 0, m + 1) < 0 Then
                                        D2 = Drawpicture.Distance3D(xx, yy, zz, XYZ_Ele.X(XYZ_Ele.BeamN3(t, 1 - k)), XYZ_Ele.Y(XYZ_Ele.BeamN3(t, 1 - k)), XYZ_Ele.Z(XYZ_Ele.BeamN3(t, 1 - k)))
                                        If DMIN > D2 Then
                                            k4(m + 1) = XYZ_Ele.BeamN3(t, 1 - k)
                                            DMIN = D2
                                        End If
                                    End If
                                Next n
                            Next k
                        End If
30:                 Next j
                Next i
                If m = 2 Then
                    ' If no candidate was found, k4(3) keeps its prior value. A value of 0 is
                    ' treated as not found.
                    If k4(3) = 0 Then k4(2) = -2
                End If
            Next m
            Exit Sub

        End If
102:    k4(2) = -2
    End Sub


End Module
