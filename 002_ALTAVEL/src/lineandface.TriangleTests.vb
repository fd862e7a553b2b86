' Tests whether a point lies inside a triangle, in 3D by two different methods or in the plane,
' and measures a point's distance to the centre of a four-node face. TriQUYU3D first checks that
' the point is on the triangle's plane, then compares sub-triangle areas in the coordinate-plane
' projection with the largest area. PDTri3D rejects degenerate and vertical triangles, then runs
' side-of-edge sign tests inside the triangle's plane; PDTri2D applies the same sign pattern to 2D
' points. DTODMFACE reads node coordinates from a caller-supplied object, and the functions share
' no state.
Partial Module lineandface

    '三角形的面积
    Public Function TriQUYU3D(ByVal x0 As Single, ByVal y0 As Single, ByVal z0 As Single, _
                              ByVal x1 As Single, ByVal y1 As Single, ByVal z1 As Single, _
                              ByVal x2 As Single, ByVal y2 As Single, ByVal z2 As Single, _
                              ByVal x3 As Single, ByVal y3 As Single, ByVal z3 As Single) As Boolean
        '如果点在平面外部，返回False
        Dim LPts As New List(Of Geometry.Point3D)
        LPts.Add(New Geometry.Point3D(x1, y1, z1))
        LPts.Add(New Geometry.Point3D(x2, y2, z2))
        LPts.Add(New Geometry.Point3D(x3, y3, z3))
        ' A point more than 0.0001 from the plane through the three vertices is rejected before
        ' any area work, so the area sum below only has to decide inside versus outside within
        ' that plane.
        If Geometry.Face.Distance(New Geometry.Point3D(x0, y0, z0), New Geometry.Face(LPts)) > 0.0001 Then
            Return False
        End If

        '平面上
        Dim Areas, Area1, Area2, Area3 As Single
        Dim Area11, Area12, Area13 As Single

        ' The three projected areas pick the coordinate plane that flattens the triangle least; a
        ' triangle in a vertical plane has zero xoy area, so testing it in xoy would tell nothing.
        Area1 = TriangleArea3D(0, y1, z1, 0, y2, z2, 0, y3, z3) 'yoz
        Area2 = TriangleArea3D(x1, 0, z1, x2, 0, z2, x3, 0, z3) 'xoz
        Area3 = TriangleArea3D(x1, y1, 0, x2, y2, 0, x3, y3, 0) 'xoy
        ' Ties go to the first branch checked, so equal areas prefer yoz, then xoz.
        If Area1 >= Area2 And Area1 >= Area3 Then '投影面yoz
            Area11 = TriangleArea3D(0, y0, z0, 0, y2, z2, 0, y3, z3)
            Area12 = TriangleArea3D(0, y0, z0, 0, y1, z1, 0, y3, z3)
            Area13 = TriangleArea3D(0, y0, z0, 0, y1, z1, 0, y2, z2)
            Areas = TriangleArea3D(0, y1, z1, 0, y2, z2, 0, y3, z3)
        ElseIf Area2 >= Area1 And Area2 >= Area3 Then '投影面xoz
            Area11 = TriangleArea3D(x0, 0, z0, x2, 0, z2, x3, 0, z3)
            Area12 = TriangleArea3D(x0, 0, z0, x1, 0, z1, x3, 0, z3)
            Area13 = TriangleArea3D(x0, 0, z0, x1, 0, z1, x2, 0, z2)
            Areas = TriangleArea3D(x1, 0, z1, x2, 0, z2, x3, 0, z3)
        ElseIf Area3 >= Area1 And Area3 >= Area2 Then '投影面为xoy
            Area11 = TriangleArea3D(x0, y0, 0, x2, y2, 0, x3, y3, 0)
            Area12 = TriangleArea3D(x0, y0, 0, x1, y1, 0, x3, y3, 0)
            Area13 = TriangleArea3D(x0, y0, 0, x1, y1, 0, x2, y2, 0)
            Areas = TriangleArea3D(x1, y1, 0, x2, y2, 0, x3, y3, 0)
        End If
        ' The point is inside when the three sub-triangles built with it exactly cover the
        ' triangle. Example in xoy: vertices (0,0),(1,0),(0,1) with area 0.5; point (0.2,0.2)
        ' gives 0.3+0.1+0.1=0.5 and returns True; point (1,1) gives 0.5+0.5+0.5=1.5, a relative
        ' error of 2, and returns False. Points on an edge also give equality and return True.
        If Math.Abs(Areas - Area11 - Area12 - Area13) / Areas < 0.000001 Then
            Return True
        Else
            Return False
        End If

    End Function

    '空间三角形，点在小面内。前3个参数是小面里面的点，后9个参数是小面的点的坐标
    Public Function PDTri3D(ByVal x0 As Single, ByVal y0 As Single, ByVal z0 As Single, _
                     ByVal x1 As Single, ByVal y1 As Single, ByVal z1 As Single, _
                     ByVal x2 As Single, ByVal y2 As Single, ByVal z2 As Single, _
                     ByVal x3 As Single, ByVal y3 As Single, ByVal z3 As Single) As Boolean

        Dim VT1 As Geometry.Vector
        Dim VT2 As Geometry.Vector
        Dim VT3 As Geometry.Vector

        Dim ZM As Geometry.Face
        Dim ZMNormal As Geometry.Vector
        Dim VB As Geometry.Vector

        Dim JS1, JS2, JS3 As Single

        ' JD is the allowed out-of-plane offset for the test point, measured as a dot product with
        ' the face normal.
        Dim JD As Single = 0.01
        '----------------------------------------------------------------------------
        '1先判定是否是一个面
        '* 首先相邻的两个边，不能平行并且不能共线，要是有一个成立，那么就不在一个平面上
        If TriangleArea3D(x1, y1, z1, x2, y2, z2, x3, y3, z3) < 0.0001 Then Return False
        Dim N0 As New Geometry.Point3D(x0, y0, z0)
        Dim N1 As New Geometry.Point3D(x1, y1, z1)
        Dim N2 As New Geometry.Point3D(x2, y2, z2)
        Dim N3 As New Geometry.Point3D(x3, y3, z3)

        Dim Pt As New List(Of Geometry.Point3D)
        Dim v1Zm0 As Geometry.Vector
        Dim V2Zm1 As Geometry.Vector
        Dim v3Zm2 As Geometry.Vector
        Pt.Add(N1) : Pt.Add(N2) : Pt.Add(N3)
        v1Zm0 = New Geometry.Vector(N1, N2) : V2Zm1 = New Geometry.Vector(N2, N3) : v3Zm2 = New Geometry.Vector(N3, N1)
        ZM = New Geometry.Face(Pt) : ZM.GetNormalOfFace(ZM) : ZMNormal = Geometry.Vector.Copy(ZM.Normal)

        '落在竖直面上的判定
        Dim v1x As New Geometry.Vector(0, 0, 1)
        ' A normal almost perpendicular to the z axis means the triangle stands in a vertical
        ' plane, which returns False wherever the point is.
        If Math.Abs(Geometry.Vector.Dot(ZMNormal, v1x)) < 0.005 Then
            Return False
        End If

        'PT-----------------------------------------------------
        Dim PTV1Zm1 As Geometry.Vector
        Dim PTV2Zm2 As Geometry.Vector
        Dim PTv3Zm3 As Geometry.Vector


        ' Crossing each edge with the normal gives a vector in the triangle's plane that is
        ' perpendicular to that edge; its dot product with a vector from the edge's start shows
        ' which side of the edge a point is on.
        PTV1Zm1 = Geometry.Vector.Cross(v1Zm0, ZMNormal)
        PTV2Zm2 = Geometry.Vector.Cross(V2Zm1, ZMNormal)
        PTv3Zm3 = Geometry.Vector.Cross(v3Zm2, ZMNormal)

        'TEST-------------------------------------------------------------

        VT1 = New Geometry.Vector(N1, N3) : VT2 = New Geometry.Vector(N1, N0) : VT3 = New Geometry.Vector(N2, N0)
        ' VT1 runs from N1 to the third vertex N3 and gives the reference side for edge N1N2. VT2,
        ' VT3 and VB run from N1, N2 and N3 to the test point, one for each edge, and the next
        ' check also uses them to reject a point more than JD off the plane.
        VB = New Geometry.Vector(N3, N0)
        '-----------------------------------------------------------------------------------------------
        '*2如果这个点在定点也定面的情况下，那么就不是这个小面里面的点，所以是False
        If Math.Abs(Geometry.Vector.Dot(VT2, ZMNormal)) > JD Or Math.Abs(Geometry.Vector.Dot(VT3, ZMNormal)) > JD Or Math.Abs(Geometry.Vector.Dot(VB, ZMNormal)) > JD Then Return False
        '* --------------------------------------------------------------------------------------------
        JS1 = Geometry.Vector.Dot(PTV1Zm1, VT1) * Geometry.Vector.Dot(PTV1Zm1, VT2)
        ' Each product includes the same reference value (edge-1 perpendicular · VT1), so a
        ' non-negative result means the point is on the interior side of that edge, whichever way
        ' the vertices wind. JS1 tests edge N1N2, JS2 tests N2N3 and JS3 tests N3N1.
        JS2 = Geometry.Vector.Dot(PTV1Zm1, VT1) * Geometry.Vector.Dot(PTV2Zm2, VT3)
        JS3 = Geometry.Vector.Dot(PTV1Zm1, VT1) * Geometry.Vector.Dot(PTv3Zm3, VB)

        ' Products within 0.000001 of zero are forced to zero, so a point on an edge or vertex
        ' passes the >= 0 test instead of failing on rounding noise.
        If Math.Abs(JS1) < 0.000001 Then JS1 = 0
        If Math.Abs(JS2) < 0.000001 Then JS2 = 0
        If Math.Abs(JS3) < 0.000001 Then JS3 = 0

        If JS1 >= 0 And JS2 >= 0 And JS3 >= 0 Then
            Return True
        Else
            Return False
        End If


    End Function

    Public Function PDTri2D(ByVal x0 As Single, ByVal y0 As Single, _
                          ByVal x1 As Single, ByVal y1 As Single, _
                          ByVal x2 As Single, ByVal y2 As Single, _
                          ByVal x3 As Single, ByVal y3 As Single) As Boolean
        Dim N0 As New Geometry.Point2D(x0, y0)
        Dim V1 As Geometry.Vector2D
        Dim V2 As Geometry.Vector2D
        Dim V3 As Geometry.Vector2D

        Dim VT1 As Geometry.Vector2D
        Dim VT2 As Geometry.Vector2D
        Dim VT3 As Geometry.Vector2D
        Dim VT4 As Geometry.Vector2D

        Dim N1 As New Geometry.Point2D(x1, y1)
        Dim N2 As New Geometry.Point2D(x2, y2)
        Dim N3 As New Geometry.Point2D(x3, y3)

        ' Edges run N1→N2→N3→N1 as in PDTri3D, and each edge's GetFxiangl result is paired with a
        ' vector from that edge's start point to N0.
        V1 = New Geometry.Vector2D(N1, N2)
        V2 = New Geometry.Vector2D(N2, N3)
        V3 = New Geometry.Vector2D(N3, N1)

        Dim V10, V20, V30 As Geometry.Vector2D

        '逆时针,故得z方向向上的法向量
        V10 = V1.GetFxiangl
        V20 = V2.GetFxiangl
        V30 = V3.GetFxiangl

        VT1 = New Geometry.Vector2D(N1, N3)
        VT2 = New Geometry.Vector2D(N1, N0)
        VT3 = New Geometry.Vector2D(N2, N0)
        VT4 = New Geometry.Vector2D(N3, N0)
        Dim JS1, JS2, JS3 As Single
        '与法向量同向则为内侧，反向为外部
        JS1 = Geometry.Vector2D.Dot(V10, VT1) * Geometry.Vector2D.Dot(V10, VT2)
        ' Each side value is multiplied by V10·VT1, the value measured toward the opposite vertex
        ' N3, so the signs are read relative to the interior and not to the vertex order.
        JS2 = Geometry.Vector2D.Dot(V10, VT1) * Geometry.Vector2D.Dot(V20, VT3)
        JS3 = Geometry.Vector2D.Dot(V10, VT1) * Geometry.Vector2D.Dot(V30, VT4)
        ' The test is strict: a point exactly on an edge or vertex gives a zero product and
        ' returns False, while PDTri3D accepts it.
        If JS1 > 0 And JS2 > 0 And JS3 > 0 Then
            Return True
        Else
            Return False
        End If
    End Function


    ''' <summary>
    ''' Returns the distance from (xx, yy, zz) to the average of nodes k1..k4, or 1000 when those
    ''' nodes form a vertical face. XYZ_Ele is late-bound and must expose indexed X, Y and Z members
    ''' for each node number.
    ''' </summary>
    Public Function DTODMFACE(ByVal xx As Single, ByVal yy As Single, ByVal zz As Single, _
                    ByVal k1 As Integer, ByVal k2 As Integer, ByVal k3 As Integer, ByVal k4 As Integer, _
                    ByRef XYZ_Ele As Object) As Single
        '-------------------------------------------------------------------------------------

        Dim MFA, MFB, MFC, MFD As geometry.Point3D
        Dim MF As Geometry.Face
        Dim VectorMF1 As Geometry.Vector
        MFA = New Geometry.Point3D(XYZ_Ele.X(k1), XYZ_Ele.Y(k1), XYZ_Ele.Z(k1))
        MFB = New Geometry.Point3D(XYZ_Ele.X(k2), XYZ_Ele.Y(k2), XYZ_Ele.Z(k2))
        MFC = New Geometry.Point3D(XYZ_Ele.X(k3), XYZ_Ele.Y(k3), XYZ_Ele.Z(k3))
        MFD = New Geometry.Point3D(XYZ_Ele.X(k4), XYZ_Ele.Y(k4), XYZ_Ele.Z(k4))

        Dim PArf As New List(Of Geometry.Point3D)
        PArf.Add(MFA)
        PArf.Add(MFB)
        PArf.Add(MFC)
        PArf.Add(MFD)
        MF = New Geometry.Face(PArf)
        MF.GetNormalOfFace(MF)
        VectorMF1 = MF.Normal
        '平面铅直为非法
        Dim V1x As New geometry.Vector(0, 0, 1)
        If Math.Abs(Geometry.Vector.Dot(VectorMF1, V1x)) < 0.001 Then Return 1000

        Dim MF4 As New Geometry.Point3D
        ' The centre is the plain average of the four nodes: nodes (0,0,0),(2,0,0),(2,2,0),(0,2,0)
        ' give (1,1,0), and a point at (1,1,3) is then 3 away.
        MF4 = (MFA + MFB + MFC + MFD) / 4

        Return Geometry.Point3D.Distance(New geometry.Point3D(xx, yy, zz), MF4)
        '-----------------------------------------------------------------------------------
    End Function
End Module
