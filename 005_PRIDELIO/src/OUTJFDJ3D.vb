' Geometry helpers for a shape whose corner points are indexed 0 to 11. Two helpers measure the
' distance between two points and intersect a segment with a triangle. Three lookup tables map a
' case number to lists of those indices: SETSBX gives 15 four-point faces, and SETSJX gives 30
' triangles that split each face along a diagonal. SBXD_1 gives the face corner that each triangle
' leaves out. The same m selects a triangle in both SETSJX and SBXD_1, so those two tables must
' stay in step.
Imports Geometry
Imports openglFramework
Partial Module OUTJFDJ3D
    Public TrussNB As Integer
    Public TrussGroupB As Integer

    Private kls As Integer()
    '**********************************
    '求两点距离
    '**********************************
    Public Function TwoPointDis(ByVal p1 As Point3D, ByVal p2 As Point3D) As Single
        ' On null input it only shows a message box, and the function returns Single's default 0.
        ' Callers therefore see a zero distance for bad data. Or evaluates both tests, which is
        ' harmless since both are only Nothing checks.
        If (p1 Is Nothing Or p2 Is Nothing) Then
            MsgBox("节点坐标数据有误！")
        Else
            ' The length comes from openglFramework.Line.Getlength on the segment from p1 to p2.
            Dim freeLine As New openglFramework.Line(p1, p2)
            TwoPointDis = freeLine.Getlength()
        End If
    End Function

    '*************************************************
    '线面求交,有交点返回true,无交点返回false
    '交点坐标返回到intersection中.
    '*************************************************
    Public Function LineTriangInsert(ByVal tri As openglFramework.Triangle3D, ByVal line3D As openglFramework.Line, ByVal epsilon As Single,
                                         ByRef intersection As Point3D) As Boolean
        ' Möller–Trumbore style test. vect0 and vect1 are the triangle edges from P1, and the
        ' direction is line3D.normal. U and V are the barycentric weights of P2 and P3. T is the
        ' parameter along normal measured from _startPoint.
        Dim vect0, vect1, vect2 As Geometry.Vector
        vect0 = New Geometry.Vector(tri.P1.PosOrigin, tri.P2.PosOrigin)
        vect1 = New Geometry.Vector(tri.P1.PosOrigin, tri.P3.PosOrigin)
        Dim det As Single
        ' det is the scalar triple product of the two edges and the direction. It is zero when the
        ' direction is parallel to the triangle plane or the triangle is degenerate, and only an
        ' exact zero is rejected here.
        det = Geometry.Vector.Dot(Geometry.Vector.Cross(vect1, line3D.normal), vect0)
        If det = 0 Then Return False
        ' Storing the reciprocal lets U, V and T each be scaled with one multiplication. The sign
        ' of det cancels because every numerator uses the matching operand order.
        det = 1 / det

        vect2 = New Geometry.Vector(tri.P1.PosOrigin, line3D._startPoint)
        Dim U As Single
        U = det * Geometry.Vector.Dot(Geometry.Vector.Cross(vect1, line3D.normal), vect2)
        ' Values within epsilon of zero are snapped to 0, so a hit lying on an edge through P1
        ' still counts. No snapping is done near 1 for U or V.
        If Math.Abs(U) < epsilon Then U = 0
        If U < 0 Or U > 1 Then Return False
        Dim V As Single
        V = det * Geometry.Vector.Dot(Geometry.Vector.Cross(vect0, vect2), line3D.normal)
        If Math.Abs(V) < epsilon Then V = 0
        If V < 0 Or V > 1 Then Return False
        ' U + V above 1 means the point lies beyond edge P2–P3. The U + V < 0 test cannot fire
        ' after the two checks above.
        If U + V < 0 Or U + V > 1 Then Return False
        Dim T As Single
        T = det * Geometry.Vector.Dot(Geometry.Vector.Cross(vect0, vect2), vect1)
        ' T just outside [0, 1] by less than epsilon is snapped to the bound, so a segment that
        ' ends exactly on the triangle is still accepted.
        If T > 1 Then
            If T - 1 < epsilon Then T = 1
        End If
        If T < 0 Then
            If Math.Abs(T) < epsilon Then T = 0
        End If
        '判断是否在范围内
        If T > 1 Or T < 0 Then Return False

        ' Example, assuming each Vector(a, b) runs from a to b: triangle (0,0,0), (1,0,0),
        ' (0,1,0), start (0.25,0.25,1) and normal (0,0,-2). This gives det = -2, U = 0.25, V =
        ' 0.25 and T = 0.5, so the intersection is (0.25,0.25,0).
        intersection = line3D._startPoint + T * line3D.normal
        Return True
    End Function

    ''' <summary>
    ''' Fills N4(0..3) with the four point indices (0–11) of face m, for m from 1 to 15. Any other m
    ''' leaves N4 as it was. N4 must hold at least four elements.
    ''' </summary>
    Public Sub SETSBX(ByVal m As Integer, ByVal N4 As Integer())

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
        End Select
    End Sub

    ''' <summary>
    ''' Fills N3(0..2) with the indices of triangle m, for m from 1 to 30. Cases 2k−1 and 2k split
    ''' one SETSBX face along a diagonal, e.g. 1 and 2 split face 1 {0,1,2,3} along 0–2. Pairs are
    ''' not numbered in face order: 7 and 8 split face 10. Any other m leaves N3 unchanged.
    ''' </summary>
    Public Sub SETSJX(ByVal m As Integer, ByVal N3 As Integer())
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
            Case 23
                N3(0) = 0
                N3(1) = 1
                N3(2) = 4
            Case 24
                N3(0) = 1
                N3(1) = 5
                N3(2) = 4
            Case 25
                N3(0) = 0
                N3(1) = 4
                N3(2) = 3
            Case 26
                N3(0) = 4
                N3(1) = 3
                N3(2) = 7
            Case 27
                N3(0) = 3
                N3(1) = 2
                N3(2) = 7
            Case 28
                N3(0) = 2
                N3(1) = 6
                N3(2) = 7
            Case 29
                N3(0) = 1
                N3(1) = 2
                N3(2) = 5
            Case 30
                N3(0) = 2
                N3(1) = 5
                N3(2) = 6


        End Select
    End Sub

    ''' <summary>
    ''' For triangle m of SETSJX, returns the one corner of its parent face that the triangle omits.
    ''' For example, m = 1 is triangle (0,1,2) of face {0,1,2,3}, so the result is 3; m = 2 is
    ''' (0,3,2), giving 1. An m outside 1–30 returns Integer's default 0, which is also a real
    ''' result (cases 24 and 26).
    ''' </summary>
    Public Function SBXD_1(ByVal m As Integer) As Integer

        Select Case m
            Case 1
                SBXD_1 = 3

            Case 2
                SBXD_1 = 1
            Case 3
                SBXD_1 = 7
            Case 4
                SBXD_1 = 5
            Case 5
                SBXD_1 = 11
            Case 6
                SBXD_1 = 9
            Case 7
                SBXD_1 = 3
            Case 8
                SBXD_1 = 8
            Case 9
                SBXD_1 = 8
            Case 10
                SBXD_1 = 1
            Case 11
                SBXD_1 = 2
            Case 12
                SBXD_1 = 9
            Case 13
                SBXD_1 = 3
            Case 14
                SBXD_1 = 10
            Case 15
                SBXD_1 = 8
            Case 16
                SBXD_1 = 5
            Case 17
                SBXD_1 = 8
            Case 18
                SBXD_1 = 7
            Case 19
                SBXD_1 = 9
            Case 20
                SBXD_1 = 6
            Case 21
                SBXD_1 = 11
            Case 22
                SBXD_1 = 6
            Case 23
                SBXD_1 = 5
            Case 24
                SBXD_1 = 0
            Case 25
                SBXD_1 = 7
            Case 26
                SBXD_1 = 0
            Case 27
                SBXD_1 = 6
            Case 28
                SBXD_1 = 3
            Case 29
                SBXD_1 = 6
            Case 30
                ' Case 30 is triangle (2,5,6) of face {1,2,6,5}, so the corner left out is 1.
                SBXD_1 = 1

        End Select
    End Function
End Module
