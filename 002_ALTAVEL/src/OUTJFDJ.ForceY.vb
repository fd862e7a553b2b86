' Spreads one vertical force at point (xx, yy, zz) onto nearby nodes and appends the results to
' CSI, one row per entry: node index, code, value. FindNode4Y picks either two nodes or four
' nodes. With two nodes, the force is split between them by a lever rule in the X-Z plane. Free
' nodes may also get code 6 and code 4 rows. With four nodes, the force is first split between two
' sections, then split again within each section. kJ is advanced before each write, so it always
' indexes the last filled row.
Partial Module OUTJFDJ
    Public Sub AddForceY(ByRef kJ As Integer, ByVal xx As Single, ByVal yy As Single, ByVal zz As Single, ByVal Force As Single, ByRef XYZ_Ele As Object, ByRef CSI(,) As Integer)
        Dim distance As Single, Lw, dblForce As Integer
        Dim NN(3) As Integer, FF(3) As Single
        Dim Nn1(1), Nn2(1) As Single
        ' dblForce is an Integer, so the scaled force is rounded. For example, 0.0042 becomes 4,
        ' and the sub exits without adding any rows.
        dblForce = 1000 * Force
        If Math.Abs(dblForce) < 10 Then Exit Sub
        FindNode4Y(NN, xx, yy, zz, XYZ_Ele)
        ' NN(2) = -2 selects the two-node case; otherwise all four NN entries are used.
        If NN(2) = -2 Then
            For I = 0 To 1
                FF(I) = Distance3D(xx, yy, zz, XYZ_Ele.X(NN(I)), XYZ_Ele.Y(NN(I)), XYZ_Ele.Z(NN(I)))
                ' If the point lies within 0.005 of a node, that node takes the whole force in one
                ' row and the split is skipped.
                If FF(I) < 0.005 Then
                    kJ = kJ + 1
                    CSI(kJ, 0) = NN(I) : CSI(kJ, 1) = 2 : CSI(kJ, 2) = dblForce
                    GoTo endF
                End If
            Next
            distance = DianXianJu2(xx, zz, XYZ_Ele.X(NN(0)), XYZ_Ele.Z(NN(0)), XYZ_Ele.X(NN(1)), XYZ_Ele.Z(NN(1)), Nn1(0), Nn2(0))
            FF(0) = Distance2D(Nn1(0), Nn2(0), XYZ_Ele.X(NN(0)), XYZ_Ele.Z(NN(0)))
            FF(1) = Distance2D(Nn1(0), Nn2(0), XYZ_Ele.X(NN(1)), XYZ_Ele.Z(NN(1)))
            distance = FF(0) + FF(1)
            Lw = dblForce * FF(1) / distance
            If Math.Abs(Lw) > 10 Then
                kJ = kJ + 1
                CSI(kJ, 0) = NN(0) : CSI(kJ, 1) = 2 : CSI(kJ, 2) = Lw
                ' For a free node, X and Z offsets above 0.005 add code 6 and code 4 rows, each
                ' equal to the share times the offset.
                If XYZ_Ele.Free(NN(0)) Then
                    If Math.Abs(XYZ_Ele.X(NN(0)) - xx) > 0.005 Then
                        kJ = kJ + 1
                        CSI(kJ, 0) = NN(0) : CSI(kJ, 1) = 6 : CSI(kJ, 2) = Lw * (xx - XYZ_Ele.X(NN(0)))
                    End If
                    If Math.Abs(XYZ_Ele.Z(NN(0)) - zz) > 0.005 Then
                        kJ = kJ + 1
                        CSI(kJ, 0) = NN(0) : CSI(kJ, 1) = 4 : CSI(kJ, 2) = Lw * (XYZ_Ele.Z(NN(0)) - zz)
                    End If
                End If
            End If
            ' Taking the remainder keeps the two shares summing to dblForce before the threshold
            ' drops any small share.
            Lw = dblForce - Lw
            If Math.Abs(Lw) > 10 Then
                kJ = kJ + 1
                CSI(kJ, 0) = NN(1) : CSI(kJ, 1) = 2 : CSI(kJ, 2) = Lw
                If XYZ_Ele.Free(NN(1)) Then
                    If Math.Abs(XYZ_Ele.X(NN(1)) - xx) > 0.005 Then
                        kJ = kJ + 1
                        CSI(kJ, 0) = NN(1) : CSI(kJ, 1) = 6 : CSI(kJ, 2) = Lw * (xx - XYZ_Ele.X(NN(1)))
                    End If
                    If Math.Abs(XYZ_Ele.Z(NN(1)) - zz) > 0.005 Then
                        kJ = kJ + 1
                        CSI(kJ, 0) = NN(1) : CSI(kJ, 1) = 4 : CSI(kJ, 2) = Lw * (XYZ_Ele.Z(NN(1)) - zz)
                    End If
                End If
            End If
        Else
            distance = DianXianJu2(xx, zz, XYZ_Ele.X(NN(0)), XYZ_Ele.Z(NN(0)), XYZ_Ele.X(NN(1)), XYZ_Ele.Z(NN(1)), Nn1(0), Nn2(0))
            JiaoDian2Line(Nn1(1), Nn2(1), Nn1(0), Nn2(0), xx, zz, XYZ_Ele.X(NN(2)), XYZ_Ele.Z(NN(2)), XYZ_Ele.X(NN(3)), XYZ_Ele.Z(NN(3)))
            FF(0) = Distance2D(xx, zz, Nn1(0), Nn2(0))
            FF(1) = Distance2D(xx, zz, Nn1(1), Nn2(1))
            distance = FF(0) + FF(1)
            ' The section nearer the load point gets the larger part. CInt rounds FF(2), and FF(3)
            ' takes the rest.
            FF(2) = CInt(dblForce * FF(1) / distance)
            FF(3) = dblForce - FF(2)
            '断面1
            FF(0) = Distance2D(Nn1(0), Nn2(0), XYZ_Ele.X(NN(0)), XYZ_Ele.Z(NN(0)))
            FF(1) = Distance2D(Nn1(0), Nn2(0), XYZ_Ele.X(NN(1)), XYZ_Ele.Z(NN(1)))
            distance = FF(0) + FF(1)
            ' The same lever rule applies within the section, but this branch adds no code 6 or
            ' code 4 rows.
            Lw = FF(2) * FF(1) / distance
            If Math.Abs(Lw) > 10 Then
                kJ = kJ + 1
                CSI(kJ, 0) = NN(0) : CSI(kJ, 1) = 2 : CSI(kJ, 2) = Lw
            End If
            Lw = FF(2) - Lw
            If Math.Abs(Lw) > 10 Then
                kJ = kJ + 1
                CSI(kJ, 0) = NN(1) : CSI(kJ, 1) = 2 : CSI(kJ, 2) = Lw
            End If
            '断面2
            FF(0) = Distance2D(Nn1(1), Nn2(1), XYZ_Ele.X(NN(2)), XYZ_Ele.Z(NN(2)))
            FF(1) = Distance2D(Nn1(1), Nn2(1), XYZ_Ele.X(NN(3)), XYZ_Ele.Z(NN(3)))
            distance = FF(0) + FF(1)
            ' The second section splits FF(3) between NN(2) and NN(3) the same way.
            Lw = FF(3) * FF(1) / distance
            If Math.Abs(Lw) > 10 Then
                kJ = kJ + 1
                CSI(kJ, 0) = NN(2) : CSI(kJ, 1) = 2 : CSI(kJ, 2) = Lw
            End If
            Lw = FF(3) - Lw
            If Math.Abs(Lw) > 10 Then
                kJ = kJ + 1
                CSI(kJ, 0) = NN(3) : CSI(kJ, 1) = 2 : CSI(kJ, 2) = Lw
            End If
        End If
' CSI must have enough rows for every write, since kJ is never checked against its bounds.
endF:
    End Sub
End Module
