' Builds displacement-compatibility tables for restricted nodes and provides the 3D geometry
' helpers those tables and the mesh checks rely on. SetNodeFunction reads the late-bound XYZ_Ele
' object, ties each restricted node to up to four unrestricted nodes, and stores each node's
' weights in NODEF.g. DianXianJu3D gives a point-to-line distance, which TriangleArea3D uses as
' the height of a triangle. QUYUSJX tests a point against a triangle made of three nodes. The
' shared tolerances MINWUCHA and WUCHA100 are module-level values.
Option Strict Off
Option Explicit On

Imports Geometry

Partial Module lineandface

    ''' <summary>
    ''' Returns True on success; any runtime error shows a message box and leaves the default False.
    ''' Row k of NODEF.g holds the restricted node in column 0, its masters in columns 1..4, their
    ''' weights in thousandths in columns 5..8, and the master count in column 9.
    ''' </summary>
    Public Function SetNodeFunction(ByRef NODEF As NodeFunction, ByVal XYZ_Ele As Object) As Boolean
        Dim i, j, k, m, n, p As Integer
        Dim law(0 To 4) As Integer
        Dim NeighborNode(0 To 3) As Integer
        Dim Distance(0 To 3) As Single
        Dim CoordiArray(0 To 4) As Single
        Dim DistanceZ As Single
        ' Row 0 is never filled because k starts counting at 1.
        Dim g(0 To XYZ_Ele.Node, 0 To 9) As Integer

        On Error GoTo ErrorHandler

        NODEF.NodeFunctionNo = 0
        k = 0
        For i = 1 To XYZ_Ele.Node
            If XYZ_Ele.Restrict(i) > 0 Then
                '--读取网络点周围节点
                NeighborNode(0) = XYZ_Ele.Restrict(i)
                NeighborNode(1) = XYZ_Ele.Restrict1(i)
                NeighborNode(2) = XYZ_Ele.Restrict2(i)
                NeighborNode(3) = XYZ_Ele.Restrict3(i)
                '--给law赋值
                n = -1
                For m = 0 To 3
                    If NeighborNode(m) > 0 Then
                        ' An unrestricted neighbour is used directly; a restricted one is replaced
                        ' by its own Restrict and Restrict1 nodes when those are unrestricted, so
                        ' masters are only looked up one level deep.
                        If XYZ_Ele.Restrict(NeighborNode(m)) <= 0 Then
                            n = n + 1
                            law(n) = NeighborNode(m)
                            ' A node can have at most four masters (indices 0..3), which is the
                            ' space columns 1..4 and 5..8 allow.
                            If n = 3 Then Exit For
                        Else
                            If XYZ_Ele.Restrict(XYZ_Ele.Restrict(NeighborNode(m))) <= 0 Then
                                n = n + 1
                                law(n) = XYZ_Ele.Restrict(NeighborNode(m))
                                If n = 3 Then Exit For
                            End If
                            If XYZ_Ele.Restrict1(NeighborNode(m)) > 0 AndAlso XYZ_Ele.Restrict(XYZ_Ele.Restrict1(NeighborNode(m))) <= 0 Then
                                n = n + 1
                                law(n) = XYZ_Ele.Restrict1(NeighborNode(m))
                                If n = 3 Then Exit For
                            End If
                        End If
                    End If
                Next
                '--返回NeighborNode
                For j = 0 To n
                    NeighborNode(j) = law(j)
                Next j
                If n = -1 Then
                    ' A node with no usable master is cleared here, so nodes processed later that
                    ' list it as a neighbour treat it as unrestricted and take it as a master
                    ' directly.
                    XYZ_Ele.Restrict(i) = 0
                Else
                    k = k + 1
                    g(k, 0) = i
                    If n = 0 Then
                        g(k, 1) = NeighborNode(0)
                        ' With a single master, that master takes the full weight of 1000.
                        g(k, 5) = 1000
                        g(k, 9) = 1
                    Else
                        DistanceZ = 0
                        g(k, 9) = n + 1
                        For j = 0 To n
                            g(k, j + 1) = NeighborNode(j)
                            '计算网络点到其周围点的距离
                            Distance(j) = Drawpicture.Distance3D(XYZ_Ele.X(i), XYZ_Ele.Y(i), XYZ_Ele.Z(i), XYZ_Ele.X(NeighborNode(j)), XYZ_Ele.Y(NeighborNode(j)), XYZ_Ele.Z(NeighborNode(j)))

                            DistanceZ = DistanceZ + Distance(j)

                            CoordiArray(j + 1) = Distance(j)
                        Next j

                        m = n + 1
                        Call paixu(MINWUCHA, m, CoordiArray)
                        For j = 0 To n
                            For p = 1 To m
                                If Math.Abs(CoordiArray(p) - Distance(j)) < MINWUCHA Then
                                    ' The rank is mirrored, so each master is weighted by the
                                    ' distance sitting at the opposite end of the sorted list.
                                    ' Equal distances within MINWUCHA all match the first position
                                    ' found.
                                    law(j) = m - p
                                    Exit For
                                End If
                            Next p
                        Next j
                        For j = 0 To n
                            ' Example: masters at distances 3 and 1 give a sum of 4. Each master
                            ' takes the other's distance, giving weights 250 and 750, so the
                            ' nearer master gets the larger share.
                            g(k, 5 + j) = CInt(1000 * CoordiArray(law(j) + 1) / DistanceZ)
                        Next j
                    End If
                End If
            End If
        Next i

        ' Only the k rows that were filled are copied into the resized array.
        ReDim NODEF.g(k, 9)
        For i = 1 To k
            For j = 0 To 9
                NODEF.g(i, j) = g(i, j)
            Next j
        Next i
        '--将转换中的节点坐标序列存储起来
        NODEF.NodeFunctionNo = k
        SetNodeFunction = True
        Exit Function
ErrorHandler:
        MsgBox("建立实体单元位移协调方程时出错！请检查输入数据。", MsgBoxStyle.OkOnly, "3D有限元模型转换模块")
    End Function
    ''' <summary>
    ''' Divides the magnitude of (P0−P1)×(P2−P1) by |P2−P1|. If the two line points lie closer
    ''' together than WUCHA100, it returns that short length instead.
    ''' </summary>
    Function DianXianJu3D(ByVal x0 As Single, ByVal y0 As Single, ByVal z0 As Single, ByVal x1 As Single, ByVal y1 As Single, ByVal z1 As Single, ByVal x2 As Single, ByVal y2 As Single, ByVal z2 As Single) As Single
        '--定义输出要素计算3维空间中点(x0,y0,z0)到直线2点(x1,y1,z1),(x2,y2,z2)的距离
        Dim A, B1, C, D1, D2, D3, D As Single
        A = x2 - x1
        B1 = y2 - y1
        C = z2 - z1
        D1 = Math.Sqrt(A * A + B1 * B1 + C * C)
        DianXianJu3D = D1
        If D1 < WUCHA100 Or D > D1 Then Exit Function
        D2 = y0 - 0.5 * (y1 + y2)
        D3 = z0 - 0.5 * (z1 + z2)
        D = x0 - 0.5 * (x1 + x2)
        D = Math.Sqrt(D2 * D2 + D3 + D3 + D * D)

        ' Example: the line from (0,0,0) to (2,0,0) and the point (1,3,0) give a cross product of
        ' (0,0,−6), so the result is 6/2 = 3.
        D2 = (y0 - y1) * C - (z0 - z1) * B1
        D3 = (z0 - z1) * A - (x0 - x1) * C
        D = (x0 - x1) * B1 - (y0 - y1) * A
        A = Math.Sqrt(D2 * D2 + D3 * D3 + D * D)
        D = A / D1
        DianXianJu3D = D
    End Function
    ''' <summary>
    ''' Returns True only when the point lies inside the triangle k1-k2-k3 or on its edges, and also
    ''' passes the plane test below.
    ''' </summary>
    Public Function QUYUSJX(ByVal wucha As Single, ByVal xx As Single, ByVal yy As Single, ByVal zz As Single, ByVal k1 As Integer, ByVal k2 As Integer, ByVal k3 As Integer, ByRef XYZ_Ele As Object) As Boolean
        Dim s As Single
        Dim ao1, ao, abo, aco, bco As Vector
        Dim fa1 As Face
        Dim ff2, ff3 As Vector
        Dim faces As List(Of Point3D)
        Dim vec1, vec2, vec3 As Vector
        Dim p, p1, p2, p3 As Point3D
        p = New Point3D(CSng(xx), CSng(yy), CSng(zz))
        p1 = New Point3D(CSng(XYZ_Ele.X(k1)), CSng(XYZ_Ele.Y(k1)), CSng(XYZ_Ele.Z(k1)))
        p2 = New Point3D(CSng(XYZ_Ele.X(k2)), CSng(XYZ_Ele.Y(k2)), CSng(XYZ_Ele.Z(k2)))
        p3 = New Point3D(CSng(XYZ_Ele.X(k3)), CSng(XYZ_Ele.Y(k3)), CSng(XYZ_Ele.Z(k3)))
        QUYUSJX = False
        abo = New Vector(p2, p1)
        bco = New Vector(p3, p2)
        aco = New Vector(p1, p3)
        faces = New List(Of Point3D)
        faces.Add(p1)
        faces.Add(p2)
        faces.Add(p3)
        fa1 = New Face(faces)
        fa1.GetNormalOfFace(fa1)

        ao1 = Vector.Cross(abo, fa1.Normal)
        ff2 = Vector.Cross(bco, fa1.Normal)
        ff3 = Vector.Cross(aco, fa1.Normal)
        ao = New Vector(p, p1)
        vec1 = New Vector(p, p2)
        vec2 = New Vector(p, p3)
        vec3 = New Vector(p3, p1)

        ' The sign of s says which side of edge k1-k2 holds the triangle. The point must give a
        ' dot product of the same sign, or zero, for each edge's in-plane perpendicular.
        s = Vector.Dot(ao1, vec3)
        If s * Vector.Dot(ao1, ao) >= 0 And s * Vector.Dot(ff2, vec1) >= 0 And s * Vector.Dot(ff3, vec2) >= 0 Then
            QUYUSJX = True
        Else
            QUYUSJX = False
        End If
        ' A dot product larger than wucha in size rejects the point, so only points near the plane pass.
        If Math.Abs(Vector.Dot(ao, fa1.Normal)) > wucha Then
            QUYUSJX = False
        End If

    End Function

    ''' <summary>
    ''' Computes half of the base P1-P2 times the height of P0 above that line. For example, (1,3,0)
    ''' over the base (0,0,0)-(2,0,0) gives 0.5·2·3 = 3.
    ''' </summary>
    Public Function TriangleArea3D(ByVal x0 As Single, ByVal y0 As Single, ByVal z0 As Single, ByVal x1 As Single, ByVal y1 As Single, ByVal z1 As Single, ByVal x2 As Single, ByVal y2 As Single, ByVal z2 As Single) As Single
        Dim DianXian As Single
        DianXian = DianXianJu3D(x0, y0, z0, x1, y1, z1, x2, y2, z2)
        Dim var As Single
        var = Drawpicture.Distance3D(x1, y1, z1, x2, y2, z2)
        Return 0.5 * var * DianXian
    End Function


End Module
