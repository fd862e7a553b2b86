' Finds the beam or cable member nearest a 3D point and returns its two end nodes in k4, with kL
' set to 2 for a beam or 3 for a cable and kM set to its row. Beams are ranked by midpoint
' distance. Cables are tried only if the beam result fails the check after the beam loop. The
' function returns True only when it exits early on a match closer than 0.005.
Partial Module OUTJFDJ
    Function FindNode4BT(ByRef kL As Integer, ByRef kM As Integer, ByVal DD As Single, ByRef k4() As Integer, ByVal xx As Single, ByVal yy As Single, ByVal zz As Single, ByRef XYZ_Ele As Object) As Boolean
        Dim i As Single, j As Single, k As Single, q As Integer, L As Integer, a As Single, b As Single
        ' Set first so that each early Exit Function returns True.
        FindNode4BT = True
        Dim n As Integer = -1
        ' Every beam group, 0 to BeamGN, is scanned. n keeps counting across groups, so it is a
        ' flat row index into BeamN3.
        For q = 0 To XYZ_Ele.BeamGN
            For L = 1 To XYZ_Ele.BeamGroup(q)
                n = n + 1
                i = 0.5 * (XYZ_Ele.X(XYZ_Ele.BeamN3(n, 0)) + XYZ_Ele.X(XYZ_Ele.BeamN3(n, 1)))
                j = 0.5 * (XYZ_Ele.Y(XYZ_Ele.BeamN3(n, 0)) + XYZ_Ele.Y(XYZ_Ele.BeamN3(n, 1)))
                k = 0.5 * (XYZ_Ele.Z(XYZ_Ele.BeamN3(n, 0)) + XYZ_Ele.Z(XYZ_Ele.BeamN3(n, 1)))
                a = Distance3D(xx, yy, zz, i, j, k)
                ' DD is ByVal, so narrowing it here tightens later comparisons without changing
                ' the caller's value.
                If DD > a Then
                    DD = a
                    k4(0) = XYZ_Ele.BeamN3(n, 0)
                    k4(1) = XYZ_Ele.BeamN3(n, 1)
                    kL = 2 : kM = n
                    If DD < 5.0E-03 Then Exit Function
                End If
            Next L
        Next q
        b = JieMianKuanDu(1, 1, 0, 0, i)
        ' k4(1) > 0 means a node was stored, either by this loop or by the caller. If a beam is
        ' also closer than i, the search ends without trying cables.
        If k4(1) > 0 And DD < i Then
            FindNode4BT = False
        Else
            n = -1 : b = 1000.0
            For q = 0 To XYZ_Ele.TrussGN
                If InStr(XYZ_Ele.TrussGroupS(q), "拉索") > 0 Then
                    ' Each cable group sets its own tolerance, discarding earlier ones. For
                    ' example, TrussGroupA = 0.0004 gives DD = 0.02.
                    DD = System.Math.Sqrt(Math.Abs(XYZ_Ele.TrussGroupA(q)))
                    For L = 1 To XYZ_Ele.TrussGroup(q)
                        n = n + 1
                        i = 0.5 * (XYZ_Ele.X(XYZ_Ele.TrussN1(n)) + XYZ_Ele.X(XYZ_Ele.TrussN2(n)))
                        j = 0.5 * (XYZ_Ele.Y(XYZ_Ele.TrussN1(n)) + XYZ_Ele.Y(XYZ_Ele.TrussN2(n)))
                        k = 0.5 * (XYZ_Ele.Z(XYZ_Ele.TrussN1(n)) + XYZ_Ele.Z(XYZ_Ele.TrussN2(n)))
                        a = Distance3D(xx, yy, zz, i, j, k)
                        ' b is the nearest midpoint seen so far, so the point-to-line distance is
                        ' tested only for a new nearest midpoint.
                        If a < b Then
                            b = a
                            Dim X1 As Single, Y1 As Single, Z1 As Single, X2 As Single, Y2 As Single, Z2 As Single
                            X1 = xx : Y1 = yy : Z1 = zz : X2 = XYZ_Ele.X(XYZ_Ele.TrussN1(n)) : Y2 = XYZ_Ele.Y(XYZ_Ele.TrussN1(n)) : Z2 = XYZ_Ele.Z(XYZ_Ele.TrussN1(n))
                            Dim X3 As Single, Y3 As Single, Z3 As Single
                            X3 = XYZ_Ele.X(XYZ_Ele.TrussN2(n)) : Y3 = XYZ_Ele.Y(XYZ_Ele.TrussN2(n)) : Z3 = XYZ_Ele.Z(XYZ_Ele.TrussN2(n))
                            a = DianXianJu3D(X1, Y1, Z1, X2, Y2, Z2, X3, Y3, Z3)
                            If a < DD Then
                                DD = a
                                k4(0) = XYZ_Ele.TrussN1(n)
                                k4(1) = XYZ_Ele.TrussN2(n)
                                kL = 3 : kM = n
                                If DD < 5.0E-03 Then Exit Function
                            End If
                        End If
                    Next L
                Else
                    ' Skipped groups still advance n by their member count, keeping n aligned with
                    ' the TrussN1 and TrussN2 rows.
                    n = n + XYZ_Ele.TrussGroup(q)
                End If
            Next q
            ' k4, kL and kM may still hold an accepted match here.
            FindNode4BT = False
        End If
    End Function
End Module
