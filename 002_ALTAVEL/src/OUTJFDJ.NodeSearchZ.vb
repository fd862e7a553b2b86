' Finds the element edge that a point, given in plan with an elevation, lies on or is nearest to,
' and returns its node numbers in k4. Solid faces and shell elements whose plan quadrilateral
' contains the point are tested edge by edge with DianXianJu3D. The smallest distance is kept,
' with the element kind in j and the element index in k. FindNode4BT then receives that state, and
' k4 is completed to four nodes from the chosen solid, shell or pair of beams. Ending with -2 in
' k4(2) flags that only the first two entries are set.
Imports System.Data.OleDb
Imports System.Math
Partial Module OUTJFDJ
    Public Sub FindNode4Z(ByRef k4() As Integer, ByVal xx As Single, ByVal yy As Single, ByVal zz As Single, ByRef XYZ_Ele As Object)
        Dim j, k As Integer
        Dim dd1, b As Single
        Dim jdj1, jds1, jh1, n1, jm1, n9 As Integer
        Dim BH(3) As Integer
        ' dd1 holds the best distance so far; starting at 1000 means an edge farther away than
        ' that is never recorded.
        dd1 = 1000
        ' kk counts elements across all solid groups, so with group sizes 3 and 2 it runs 0 to 4
        ' and indexes SolidN8 directly.
        Dim kk As Integer = -1
        Dim beamMidX, beamMidY As Single
        For jds1 = 0 To XYZ_Ele.SolidGN
            For jdj1 = 1 To XYZ_Ele.SolidGroup(jds1)
                kk = kk + 1
                For n1 = 0 To 5
                    ' Ele3D_BH fills BH with the four local corner numbers of face n1, which
                    ' SolidN8 maps to global nodes.
                    Ele3D_BH(n1, BH)
                    ' Only faces whose plan quadrilateral, using X and Y alone, contains the point
                    ' are examined.
                    If QUYU(xx, yy, XYZ_Ele.X(XYZ_Ele.SolidN8(kk, BH(0))), _
                            XYZ_Ele.Y(XYZ_Ele.SolidN8(kk, BH(0))), XYZ_Ele.X(XYZ_Ele.SolidN8(kk, BH(1))), _
                            XYZ_Ele.Y(XYZ_Ele.SolidN8(kk, BH(1))), XYZ_Ele.X(XYZ_Ele.SolidN8(kk, BH(2))), _
                            XYZ_Ele.Y(XYZ_Ele.SolidN8(kk, BH(2))), XYZ_Ele.X(XYZ_Ele.SolidN8(kk, BH(3))), _
                            XYZ_Ele.Y(XYZ_Ele.SolidN8(kk, BH(3)))) = True Then
                        For jh1 = 0 To 3
                            ' jm1 wraps so the four edges close the face: for jh1 = 3 the edge
                            ' runs from corner 3 back to corner 0.
                            jm1 = jh1 + 1
                            If jm1 > 3 Then jm1 = 0
                            ' Edges shorter than 0.005 in plan, such as vertical edges of a solid,
                            ' are skipped because they cover no plan length.
                            If Distance2D(XYZ_Ele.X(XYZ_Ele.SolidN8(kk, BH(jh1))), _
                                          XYZ_Ele.Y(XYZ_Ele.SolidN8(kk, BH(jh1))), _
                                          XYZ_Ele.X(XYZ_Ele.SolidN8(kk, BH(jm1))), _
                                          XYZ_Ele.Y(XYZ_Ele.SolidN8(kk, BH(jm1)))) > 0.005F Then
                                b = DianXianJu3D(xx, yy, zz, _
                                                 XYZ_Ele.X(XYZ_Ele.SolidN8(kk, BH(jh1))), _
                                                 XYZ_Ele.Y(XYZ_Ele.SolidN8(kk, BH(jh1))), _
                                                 XYZ_Ele.Z(XYZ_Ele.SolidN8(kk, BH(jh1))), _
                                                 XYZ_Ele.X(XYZ_Ele.SolidN8(kk, BH(jm1))), _
                                                 XYZ_Ele.Y(XYZ_Ele.SolidN8(kk, BH(jm1))), _
                                                 XYZ_Ele.Z(XYZ_Ele.SolidN8(kk, BH(jm1))))
                                ' The strict comparison keeps the first of equal distances; j = 0
                                ' records a solid, and k records its index for the completion
                                ' step.
                                If dd1 > b Then
                                    dd1 = b
                                    k4(0) = XYZ_Ele.SolidN8(kk, BH(jh1))
                                    k4(1) = XYZ_Ele.SolidN8(kk, BH(jm1))
                                    j = 0 : k = kk
                                    ' Within 0.005 the point counts as lying on the edge, and the
                                    ' search stops with the -2 flag.
                                    If dd1 < 0.005F Then GoTo 1
                                End If
                            End If
                        Next
                    End If
                Next
            Next
        Next
        kk = -1
        ' Shells repeat the search with nodes ShellN4(kk, 1 to 4), starting from the best solid
        ' distance, so a shell replaces the solid only when it is strictly closer.
        For jds1 = 0 To XYZ_Ele.ShellGN
            For jdj1 = 1 To XYZ_Ele.ShellGroup(jds1)
                kk = kk + 1
                If QUYU(xx, yy, XYZ_Ele.X(XYZ_Ele.ShellN4(kk, 1)), _
                        XYZ_Ele.Y(XYZ_Ele.ShellN4(kk, 1)), XYZ_Ele.X(XYZ_Ele.ShellN4(kk, 2)), _
                        XYZ_Ele.Y(XYZ_Ele.ShellN4(kk, 2)), XYZ_Ele.X(XYZ_Ele.ShellN4(kk, 3)), _
                        XYZ_Ele.Y(XYZ_Ele.ShellN4(kk, 3)), XYZ_Ele.X(XYZ_Ele.ShellN4(kk, 4)), _
                        XYZ_Ele.Y(XYZ_Ele.ShellN4(kk, 4))) = True Then
                    For jh1 = 1 To 4
                        jm1 = jh1 + 1
                        ' For jh1 = 4 the edge closes back to node 1.
                        If jm1 > 4 Then jm1 = 1
                        b = DianXianJu3D(xx, yy, zz, _
                                         XYZ_Ele.X(XYZ_Ele.ShellN4(kk, jh1)), _
                                         XYZ_Ele.Y(XYZ_Ele.ShellN4(kk, jh1)), _
                                         XYZ_Ele.Z(XYZ_Ele.ShellN4(kk, jh1)), _
                                         XYZ_Ele.X(XYZ_Ele.ShellN4(kk, jm1)), _
                                         XYZ_Ele.Y(XYZ_Ele.ShellN4(kk, jm1)), _
                                         XYZ_Ele.Z(XYZ_Ele.ShellN4(kk, jm1)))
                        If dd1 > b Then
                            dd1 = b
                            k4(0) = XYZ_Ele.ShellN4(kk, jh1)
                            k4(1) = XYZ_Ele.ShellN4(kk, jm1)
                            j = 1 : k = kk
                            If dd1 < 0.005F Then GoTo 1
                        End If
                    Next
                End If
            Next
        Next
        ' FindNode4BT receives the current best edge, element kind and index; a True result ends
        ' with the -2 flag.
        If FindNode4BT(j, k, dd1, k4, xx, yy, zz, XYZ_Ele) = True Then GoTo 1
        ' If either edge node lies within 0.005 of the point in plan, the point is taken as
        ' sitting at that node and the -2 flag is set.
        For jh1 = 0 To 1
            b = Distance2D(xx, yy, XYZ_Ele.X(k4(jh1)), XYZ_Ele.Y(k4(jh1)))
            If b < 0.005F Then GoTo 1
        Next
        ' For a solid, the third and fourth nodes are the element's remaining corners closest in Z
        ' to k4(0). The pass with n1 = 1 skips k4(0) and k4(1) to fill k4(2); the pass with n1 = 2
        ' skips k4(0) to k4(2) to fill k4(3).
        If j = 0 Then
            n1 = 1
            Do
                dd1 = 1000
                For jh1 = 0 To 7
                    For jds1 = 0 To n1
                        ' GoTo 7 jumps to the Next of the corner loop, skipping a corner already
                        ' chosen.
                        If XYZ_Ele.SolidN8(k, jh1) = k4(jds1) Then GoTo 7
                    Next
                    b = Abs(XYZ_Ele.Z(XYZ_Ele.SolidN8(k, jh1)) - XYZ_Ele.Z(k4(0)))
                    If dd1 > b Then
                        dd1 = b
                        k4(n1 + 1) = XYZ_Ele.SolidN8(k, jh1)
                    End If
7:              Next
                If n1 = 2 Then Exit Sub
                n1 = n1 + 1
            Loop
        ElseIf j = 1 Then
            ' For a shell, all four element nodes replace k4 in element order.
            For jds1 = 0 To 3
                k4(jds1) = XYZ_Ele.ShellN4(k, jds1 + 1)
            Next
            Exit Sub
        ElseIf j = 2 Then
            ' n1 stays 2 unless a pair of beams encloses the point.
            n1 = 2
            For jds1 = 0 To XYZ_Ele.BeamGN
                ' Only beam groups whose name contains the marker text are searched; kk starts at
                ' the value from LeiJi0 and is incremented before each use.
                If InStr(XYZ_Ele.BeamGroupS(jds1), "刚臂") > 0 Then
                    dd1 = 1000
                    kk = LeiJi0(jds1, XYZ_Ele.BeamGroup)
                    n9 = kk
                    For jdj1 = 1 To XYZ_Ele.BeamGroup(jds1)
                        kk = kk + 1
                        beamMidX = 0.5 * (XYZ_Ele.X(XYZ_Ele.BeamN3(kk, 0)) + XYZ_Ele.X(XYZ_Ele.BeamN3(kk, 1)))
                        beamMidY = 0.5 * (XYZ_Ele.Y(XYZ_Ele.BeamN3(kk, 0)) + XYZ_Ele.Y(XYZ_Ele.BeamN3(kk, 1)))
                        b = Distance2D(xx, yy, beamMidX, beamMidY)
                        If dd1 > b Then
                            dd1 = b
                            k = kk
                        End If
                    Next
                    ' A second pass finds the beam, other than k, whose midpoint is next closest,
                    ' and leaves its index in n9.
                    dd1 = 1000
                    kk = n9
                    For jdj1 = 1 To XYZ_Ele.BeamGroup(jds1)
                        kk = kk + 1
                        If kk <> k Then
                            beamMidX = 0.5 * (XYZ_Ele.X(XYZ_Ele.BeamN3(kk, 0)) + XYZ_Ele.X(XYZ_Ele.BeamN3(kk, 1)))
                            beamMidY = 0.5 * (XYZ_Ele.Y(XYZ_Ele.BeamN3(kk, 0)) + XYZ_Ele.Y(XYZ_Ele.BeamN3(kk, 1)))
                            b = Distance2D(xx, yy, beamMidX, beamMidY)
                            If dd1 > b Then
                                dd1 = b
                                n9 = kk
                            End If
                        End If
                    Next
                    ' The two beams form the quadrilateral k end 0, k end 1, n9 end 1, n9 end 0.
                    ' Reversing n9's ends keeps the corners in order around the boundary when both
                    ' beams point the same way.
                    If QUYU(xx, yy, XYZ_Ele.X(XYZ_Ele.BeamN3(k, 0)), _
                            XYZ_Ele.Y(XYZ_Ele.BeamN3(k, 0)), XYZ_Ele.X(XYZ_Ele.BeamN3(k, 1)), _
                            XYZ_Ele.Y(XYZ_Ele.BeamN3(k, 1)), XYZ_Ele.X(XYZ_Ele.BeamN3(n9, 1)), _
                            XYZ_Ele.Y(XYZ_Ele.BeamN3(n9, 1)), XYZ_Ele.X(XYZ_Ele.BeamN3(n9, 0)), _
                            XYZ_Ele.Y(XYZ_Ele.BeamN3(n9, 0))) = True Then
                        k4(0) = XYZ_Ele.BeamN3(k, 0)
                        k4(1) = XYZ_Ele.BeamN3(k, 1)
                        k4(2) = XYZ_Ele.BeamN3(n9, 0)
                        k4(3) = XYZ_Ele.BeamN3(n9, 1)
                        n1 = 3
                    End If
                End If
            Next
            ' Without an enclosing pair, a nonzero k4(3) already present is returned as it is;
            ' otherwise the -2 flag is set.
            If n1 = 2 Then
                If k4(3) <> 0 Then Exit Sub
                k4(2) = -2
            End If
            Exit Sub
        End If
1:      k4(2) = -2
    End Sub
End Module
