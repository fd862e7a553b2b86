' Snaps the end nodes of truss members onto other elements in 3D. For each member after the first
' KTruss, an end node with a positive Restrict entry is extended one unit past its end along the
' member line. JIAODIAN3D then tests the segment from that extended point to the opposite end
' against the element described in ICol. When that succeeds, the node's Restrict fields and
' coordinates are overwritten. The N1 end is handled before the N2 end, so the N2 line is built
' from N1 as already moved.
Partial Module OUTJFDJ3D
    ''' <summary>
    ''' XYZ_Ele is typed Object, so each member access on it is late-bound and resolved at run time.
    ''' Rows of Ele_Node are indexed by the node's Restrict value.
    ''' </summary>
    Sub TRUSSYS(ByVal KTruss As Integer, ByVal Ele_Node(,) As Integer, ByVal XYZ_Ele As Object)
        Dim i As Integer
        Dim ICol(3) As Integer
        Dim Ktruss1 As Integer = Ktruss + 1
        Dim inum As Integer = XYZ_Ele.Truss

        Dim RX1, RY1, RZ1 As Single

        ' Members 1 to KTruss are skipped. If KTruss is at least XYZ_Ele.Truss, the loop body
        ' never runs.
        For i = Ktruss1 To inum
            If XYZ_Ele.Restrict(XYZ_Ele.TrussN1(i)) > 0 Then
                ICol(0) = XYZ_Ele.Restrict(XYZ_Ele.TrussN1(i))

                ' ICol(1) is derived from Restrict1: 1 gives 0, 2 gives twice Ele_Node(ICol(0),
                ' 2), and 0 gives Ele_Node(ICol(0), 2). Any other value leaves ICol(1) as the
                ' previous end left it.
                If XYZ_Ele.Restrict1(XYZ_Ele.TrussN1(i)) = 1 Then
                    ICol(1) = 0
                End If
                If XYZ_Ele.Restrict1(XYZ_Ele.TrussN1(i)) = 2 Then
                    ICol(1) = 2 * Ele_Node(ICol(0), 2)
                End If

                If XYZ_Ele.Restrict1(XYZ_Ele.TrussN1(i)) = 0 Then
                    ICol(1) = Ele_Node(ICol(0), 2)
                End If

                ' X is the stepping axis when |dx| is larger than |dz|, otherwise Z, so ties go to
                ' Z. Y is only interpolated.
                If Math.Abs(XYZ_Ele.X(XYZ_Ele.TrussN2(i)) - XYZ_Ele.X(XYZ_Ele.TrussN1(i))) > Math.Abs(XYZ_Ele.Z(XYZ_Ele.TrussN2(i)) - XYZ_Ele.Z(XYZ_Ele.TrussN1(i))) Then
                    ' This steps one unit along the chosen axis away from N2, then interpolates
                    ' the other two coordinates on the member line. Example: N1 (0,0,0) and N2
                    ' (10,5,2) give RX1 = -1, RY1 = -0.5, RZ1 = -0.2.
                    RX1 = XYZ_Ele.X(XYZ_Ele.TrussN1(i)) - Math.Sign(XYZ_Ele.X(XYZ_Ele.TrussN2(i)) - XYZ_Ele.X(XYZ_Ele.TrussN1(i)))
                    RY1 = XYZ_Ele.Y(XYZ_Ele.TrussN1(i)) + (RX1 - XYZ_Ele.X(XYZ_Ele.TrussN1(i))) / (XYZ_Ele.X(XYZ_Ele.TrussN2(i)) - XYZ_Ele.X(XYZ_Ele.TrussN1(i))) * (XYZ_Ele.Y(XYZ_Ele.TrussN2(i)) - XYZ_Ele.Y(XYZ_Ele.TrussN1(i)))
                    RZ1 = XYZ_Ele.Z(XYZ_Ele.TrussN1(i)) + (RX1 - XYZ_Ele.X(XYZ_Ele.TrussN1(i))) / (XYZ_Ele.X(XYZ_Ele.TrussN2(i)) - XYZ_Ele.X(XYZ_Ele.TrussN1(i))) * (XYZ_Ele.Z(XYZ_Ele.TrussN2(i)) - XYZ_Ele.Z(XYZ_Ele.TrussN1(i)))
                Else
                    RZ1 = XYZ_Ele.Z(XYZ_Ele.TrussN1(i)) - Math.Sign(XYZ_Ele.Z(XYZ_Ele.TrussN2(i)) - XYZ_Ele.Z(XYZ_Ele.TrussN1(i)))
                    RY1 = XYZ_Ele.Y(XYZ_Ele.TrussN1(i)) + (RZ1 - XYZ_Ele.Z(XYZ_Ele.TrussN1(i))) / (XYZ_Ele.Z(XYZ_Ele.TrussN2(i)) - XYZ_Ele.Z(XYZ_Ele.TrussN1(i))) * (XYZ_Ele.Y(XYZ_Ele.TrussN2(i)) - XYZ_Ele.Y(XYZ_Ele.TrussN1(i)))
                    RX1 = XYZ_Ele.X(XYZ_Ele.TrussN1(i)) + (RZ1 - XYZ_Ele.Z(XYZ_Ele.TrussN1(i))) / (XYZ_Ele.Z(XYZ_Ele.TrussN2(i)) - XYZ_Ele.Z(XYZ_Ele.TrussN1(i))) * (XYZ_Ele.X(XYZ_Ele.TrussN2(i)) - XYZ_Ele.X(XYZ_Ele.TrussN1(i)))
                End If

                ' The segment from the extended point to N2 therefore passes through N1. ICol is
                ' an array, so JIAODIAN3D works on the same elements that are copied back below.
                ' ICol(2) and ICol(3) are not set in this loop before the call.
                If JIAODIAN3D(ICol, RX1, RY1, RZ1, XYZ_Ele.X(XYZ_Ele.TrussN2(i)), XYZ_Ele.Y(XYZ_Ele.TrussN2(i)), XYZ_Ele.Z(XYZ_Ele.TrussN2(i)), True, Ele_Node, XYZ_Ele) Then
                    ' On success the node takes ICol and RX1, RY1, RZ1 as they stand after the
                    ' call. On failure the node keeps its old restriction and position.
                    XYZ_Ele.Restrict(XYZ_Ele.TrussN1(i)) = ICol(0)
                    XYZ_Ele.Restrict1(XYZ_Ele.TrussN1(i)) = ICol(1)
                    XYZ_Ele.Restrict2(XYZ_Ele.TrussN1(i)) = ICol(2)
                    XYZ_Ele.Restrict3(XYZ_Ele.TrussN1(i)) = ICol(3)
                    XYZ_Ele.X(XYZ_Ele.TrussN1(i)) = RX1
                    XYZ_Ele.Y(XYZ_Ele.TrussN1(i)) = RY1
                    XYZ_Ele.Z(XYZ_Ele.TrussN1(i)) = RZ1
                End If
            End If

            ' The N2 end mirrors the N1 end: the extension goes one unit past N2, away from N1. It
            ' uses N1's coordinates after any change made above.
            If XYZ_Ele.Restrict(XYZ_Ele.TrussN2(i)) > 0 Then
                ICol(0) = XYZ_Ele.Restrict(XYZ_Ele.TrussN2(i))

                If XYZ_Ele.Restrict1(XYZ_Ele.TrussN2(i)) = 1 Then
                    ICol(1) = 0
                End If
                If XYZ_Ele.Restrict1(XYZ_Ele.TrussN2(i)) = 2 Then
                    ICol(1) = 2 * Ele_Node(ICol(0), 2)
                End If

                If XYZ_Ele.Restrict1(XYZ_Ele.TrussN2(i)) = 0 Then
                    ICol(1) = Ele_Node(ICol(0), 2)
                End If

                If Math.Abs(XYZ_Ele.X(XYZ_Ele.TrussN2(i)) - XYZ_Ele.X(XYZ_Ele.TrussN1(i))) > Math.Abs(XYZ_Ele.Z(XYZ_Ele.TrussN2(i)) - XYZ_Ele.Z(XYZ_Ele.TrussN1(i))) Then
                    RX1 = XYZ_Ele.X(XYZ_Ele.TrussN2(i)) - Math.Sign(XYZ_Ele.X(XYZ_Ele.TrussN1(i)) - XYZ_Ele.X(XYZ_Ele.TrussN2(i)))
                    RY1 = XYZ_Ele.Y(XYZ_Ele.TrussN2(i)) + (RX1 - XYZ_Ele.X(XYZ_Ele.TrussN2(i))) / (XYZ_Ele.X(XYZ_Ele.TrussN1(i)) - XYZ_Ele.X(XYZ_Ele.TrussN2(i))) * (XYZ_Ele.Y(XYZ_Ele.TrussN1(i)) - XYZ_Ele.Y(XYZ_Ele.TrussN2(i)))
                    RZ1 = XYZ_Ele.Z(XYZ_Ele.TrussN2(i)) + (RX1 - XYZ_Ele.X(XYZ_Ele.TrussN2(i))) / (XYZ_Ele.X(XYZ_Ele.TrussN1(i)) - XYZ_Ele.X(XYZ_Ele.TrussN2(i))) * (XYZ_Ele.Z(XYZ_Ele.TrussN1(i)) - XYZ_Ele.Z(XYZ_Ele.TrussN2(i)))
                Else
                    RZ1 = XYZ_Ele.Z(XYZ_Ele.TrussN2(i)) - Math.Sign(XYZ_Ele.Z(XYZ_Ele.TrussN1(i)) - XYZ_Ele.Z(XYZ_Ele.TrussN2(i)))
                    RY1 = XYZ_Ele.Y(XYZ_Ele.TrussN2(i)) + (RZ1 - XYZ_Ele.Z(XYZ_Ele.TrussN2(i))) / (XYZ_Ele.Z(XYZ_Ele.TrussN1(i)) - XYZ_Ele.Z(XYZ_Ele.TrussN2(i))) * (XYZ_Ele.Y(XYZ_Ele.TrussN1(i)) - XYZ_Ele.Y(XYZ_Ele.TrussN2(i)))
                    RX1 = XYZ_Ele.X(XYZ_Ele.TrussN2(i)) + (RZ1 - XYZ_Ele.Z(XYZ_Ele.TrussN2(i))) / (XYZ_Ele.Z(XYZ_Ele.TrussN1(i)) - XYZ_Ele.Z(XYZ_Ele.TrussN2(i))) * (XYZ_Ele.X(XYZ_Ele.TrussN1(i)) - XYZ_Ele.X(XYZ_Ele.TrussN2(i)))
                End If

                If JIAODIAN3D(ICol, RX1, RY1, RZ1, XYZ_Ele.X(XYZ_Ele.TrussN1(i)), XYZ_Ele.Y(XYZ_Ele.TrussN1(i)), XYZ_Ele.Z(XYZ_Ele.TrussN1(i)), True, Ele_Node, XYZ_Ele) Then
                    XYZ_Ele.Restrict(XYZ_Ele.TrussN2(i)) = ICol(0)
                    XYZ_Ele.Restrict1(XYZ_Ele.TrussN2(i)) = ICol(1)
                    XYZ_Ele.Restrict2(XYZ_Ele.TrussN2(i)) = ICol(2)
                    XYZ_Ele.Restrict3(XYZ_Ele.TrussN2(i)) = ICol(3)
                    XYZ_Ele.X(XYZ_Ele.TrussN2(i)) = RX1
                    XYZ_Ele.Y(XYZ_Ele.TrussN2(i)) = RY1
                    XYZ_Ele.Z(XYZ_Ele.TrussN2(i)) = RZ1
                End If
            End If
        Next

    End Sub
End Module
