' Decides whether a 3D point falls within a quadrilateral whose four corners are given as indices
' into a coordinate holder. A per-axis bounding-box rejection runs first, then the quad is split
' along the k1–k3 diagonal into two triangles, each passed to TriQUYU3D. Because Option Strict is
' Off, the Object parameter XYZ_Ele is late-bound and its X, Y and Z members are resolved at run
' time.
Option Strict Off
Option Explicit On
Imports Bridge3DShow.Bridge3DShow
Imports PRIDELIO
Partial Module lineandface

    ''' <summary>
    ''' 判断3Dsolid面内是否有四边形QUYU
    ''' </summary>
    ''' <param name="xx">X坐标</param>
    ''' <param name="yy">Y坐标</param>
    ''' <param name="zz">Z坐标</param>
    ''' <param name="k1">第1个点的编号</param>
    ''' <param name="k2">第2个点的编号</param>
    ''' <param name="k3">第3个点的编号</param>
    ''' <param name="k4">第4个点的编号</param>
    ''' <param name="XYZ_Ele">坐标</param>
    ''' <returns>true在，false不在</returns>
    ''' <remarks></remarks>
    Public Function QUYUS3DS(ByVal xx As Single, ByVal yy As Single, ByVal zz As Single, ByVal k1 As Integer, _
                          ByVal k2 As Integer, ByVal k3 As Integer, ByVal k4 As Integer, _
                          ByRef XYZ_Ele As Object) As Boolean
        '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        '判断四边形是否在区域外
        If (xx > XYZ_Ele.X(k1)) And (xx > XYZ_Ele.X(k2)) And (xx > XYZ_Ele.X(k3)) And (xx > XYZ_Ele.X(k4)) Then
            ' Rejects when the point lies strictly beyond every vertex on the high X side, e.g.
            ' vertex X values 0, 2, 2, 0 with xx = 3; xx = 2 is not rejected, so boundary points
            ' reach the triangle tests.
            QUYUS3DS = False
            Exit Function
        End If
        If (xx < XYZ_Ele.X(k1)) And (xx < XYZ_Ele.X(k2)) And (xx < XYZ_Ele.X(k3)) And (xx < XYZ_Ele.X(k4)) Then
            QUYUS3DS = False
            Exit Function
        End If
        If (yy > XYZ_Ele.Y(k1)) And (yy > XYZ_Ele.Y(k2)) And (yy > XYZ_Ele.Y(k3)) And (yy > XYZ_Ele.Y(k4)) Then
            QUYUS3DS = False
            Exit Function
        End If
        If (yy < XYZ_Ele.Y(k1)) And (yy < XYZ_Ele.Y(k2)) And (yy < XYZ_Ele.Y(k3)) And (yy < XYZ_Ele.Y(k4)) Then
            QUYUS3DS = False
            Exit Function
        End If
        ' A point that passes all six strict checks on X, Y and Z lies inside the quad's
        ' axis-aligned box.
        If (zz > XYZ_Ele.Z(k1)) And (zz > XYZ_Ele.Z(k2)) And (zz > XYZ_Ele.Z(k3)) And (zz > XYZ_Ele.Z(k4)) Then
            QUYUS3DS = False
            Exit Function
        End If
        If (zz < XYZ_Ele.Z(k1)) And (zz < XYZ_Ele.Z(k2)) And (zz < XYZ_Ele.Z(k3)) And (zz < XYZ_Ele.Z(k4)) Then
            QUYUS3DS = False
            Exit Function
        End If
        '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        '判断四边形是否跟三角形有交点
        If TriQUYU3D(xx, yy, zz, XYZ_Ele.X(k1), XYZ_Ele.Y(k1), XYZ_Ele.Z(k1), _
                                XYZ_Ele.X(k4), XYZ_Ele.Y(k4), XYZ_Ele.Z(k4), _
                                XYZ_Ele.X(k3), XYZ_Ele.Y(k3), XYZ_Ele.Z(k3)) = True Then '有相交点
            ' Triangles k1-k4-k3 and k1-k2-k3 share the k1–k3 diagonal and together cover the
            ' quad, so a hit in either is enough.
            QUYUS3DS = True
            Exit Function
        End If
        ' If neither half reports a hit, the result falls through to False.
        If TriQUYU3D(xx, yy, zz, XYZ_Ele.X(k1), XYZ_Ele.Y(k1), XYZ_Ele.Z(k1), _
                                XYZ_Ele.X(k2), XYZ_Ele.Y(k2), XYZ_Ele.Z(k2), _
                                XYZ_Ele.X(k3), XYZ_Ele.Y(k3), XYZ_Ele.Z(k3)) = True Then
            QUYUS3DS = True
            Exit Function
        End If
        QUYUS3DS = False
    End Function
End Module
