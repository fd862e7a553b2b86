' Geometric helpers over node coordinates read from X, Y and Z arrays indexed by node number: a
' point-in-triangle test for three nodes, a zero-based offset from per-group counts, and the
' separation of two nodes either along Z or in plan. The functions share no state and need no call
' order.
Imports System.Math
Imports Geometry.Vector
Imports System.Delegate
Imports Geometry
Partial Module OUTJFDJ3D

    Public Function QUYUSJX(ByVal xx As Single, ByVal yy As Single, ByVal zz As Single, ByVal k1 As Int32, ByVal k2 As Int32, _
                             ByVal k3 As Int32, ByRef XYZ_Ele As Object) As Boolean
        Dim d12, d23, d13, cta1 As Single
        Dim p1, p2, p3 As Point3D
        Dim v12, v23, v13 As Geometry.Vector
        Dim face1 As Face
        Dim aa As Point3D
        Dim ab, bc, ca As Vector
        Dim pto As List(Of Point3D)
        Dim pav, pbv, pcv, v1234 As Vector
        Dim QD As Boolean = False

        d12 = Distance3D(XYZ_Ele.X(k1), XYZ_Ele.Y(k1), XYZ_Ele.Z(k1), XYZ_Ele.X(k2), XYZ_Ele.Y(k2), XYZ_Ele.Z(k2))

        ' Exit Function leaves the result False, so any two nodes closer than 0.005 count as a
        ' degenerate triangle.
        If (d12 < 0.005F) Then Exit Function

        d23 = Distance3D(XYZ_Ele.X(k1), XYZ_Ele.Y(k1), XYZ_Ele.Z(k1), XYZ_Ele.X(k3), XYZ_Ele.Y(k3), XYZ_Ele.Z(k3))

        If (d23 < 0.005F) Then Exit Function

        d13 = Distance3D(XYZ_Ele.X(k3), XYZ_Ele.Y(k3), XYZ_Ele.Z(k3), XYZ_Ele.X(k2), XYZ_Ele.Y(k2), XYZ_Ele.Z(k2))

        If (d13 < 0.005F) Then Exit Function
        p1 = New Point3D(xx, yy, zz)
        p2 = New Point3D(XYZ_Ele.X(k1), XYZ_Ele.Y(k1), XYZ_Ele.Z(k1))
        p3 = New Point3D(XYZ_Ele.X(k2), XYZ_Ele.Y(k2), XYZ_Ele.Z(k2))
        aa = New Point3D(XYZ_Ele.X(k3), XYZ_Ele.Y(k3), XYZ_Ele.Z(k3))

        ab = New Geometry.Vector(p3, p2)
        bc = New Geometry.Vector(aa, p3)
        ca = New Geometry.Vector(p2, aa)

        pto = New List(Of Point3D)
        pto.Add(p2) : pto.Add(p3) : pto.Add(aa)
        face1 = New Face(pto)
        face1.GetNormalOfFace(face1)

        ' Crossing each edge with the face normal gives an in-plane vector across that edge, and
        ' the sign of a dot product with it tells which side a point lies on.
        pav = Geometry.Vector.Cross(ab, face1.Normal)
        pbv = Geometry.Vector.Cross(bc, face1.Normal)
        pcv = Geometry.Vector.Cross(ca, face1.Normal)

        v12 = New Geometry.Vector(p1, p2)
        v23 = New Geometry.Vector(p1, p3)
        v13 = New Geometry.Vector(p1, aa)

        v1234 = New Geometry.Vector(aa, p2)
        ' cta1 sets the sign that vertex aa gives for edge ab. The point passes only if all three
        ' edge tests share that sign, and zero counts as a pass.
        cta1 = Geometry.Vector.Dot(pav, v1234)
        If (((cta1 * Geometry.Vector.Dot(pav, v12) >= 0) And _
        (cta1 * Geometry.Vector.Dot(pbv, v23) >= 0)) And (cta1 * Geometry.Vector.Dot(pcv, v13) >= 0)) Then
            QD = True
        Else
            QD = False
        End If

        ' A point off the triangle's plane fails even when its projection falls inside.
        If Geometry.Vector.Dot(v12, face1.Normal) <> 0 Then
            QD = False
        End If
        Return QD
    End Function

    Public Function LeiJi0(ByVal k As Int32, ByVal JN() As Int32) As Int32
        Dim sum, i As Int32
        ' Starting at -1 makes the sum zero-based. For example, JN = {3,2,4} with k = 2 gives 4,
        ' and k = 0 gives -1.
        sum = -1
        For i = 0 To k - 1
            sum += JN(i)
        Next
        Return sum
    End Function

    Public Sub TowNodeDis(ByRef DD As Single, ByRef DK As Single, ByVal XX As Single, ByVal YY As Single, ByVal ZZ As Single, _
                          ByVal N1 As Int32, ByVal N2 As Int32, ByVal XYZ_Ele As mainprog3D.XYZ_Element)
        ' For example, Z(N1)=3, Z(N2)=1 and ZZ=1.5 give DD=2 and DK=0.5.
        If Math.Abs(XYZ_Ele.Z(N1) - XYZ_Ele.Z(N2)) > 0.005F Then
            DD = Math.Abs(XYZ_Ele.Z(N1) - XYZ_Ele.Z(N2)) : DK = Math.Abs(ZZ - XYZ_Ele.Z(N2))
        Else : DD = Distance2D(XYZ_Ele.X(N2), XYZ_Ele.Y(N2), XYZ_Ele.X(N1), XYZ_Ele.Y(N1))
            DK = Distance2D(XX, YY, XYZ_Ele.X(N2), XYZ_Ele.Y(N2))
        End If
    End Sub

End Module
