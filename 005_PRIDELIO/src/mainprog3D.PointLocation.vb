' Provides point-in-region tests, point-to-line distances and a mesh routine that splits failed
' elements. The region tests compare areas: a point counts as inside a triangle when the three
' sub-triangles it forms add up to nearly the whole area. QUYU splits a quadrilateral into two
' such triangles, and QUYU3DSolid applies a four-node test to successive node groupings of one
' solid element. FQMXYC reads and rebuilds the shared module arrays JEOR, SXZ, FQMXDYXXI and
' FQMXDYXXD, and it updates the counters FJED, JE0, JE1 and JL0.
Imports System.Math

Partial Module mainprog3D

    ''' <summary>
    ''' For each case, SETSBX fills N4(0..3) with column positions in SolidN8 row kN, and QUYUS3DS
    ''' tests the point against those four nodes. The first case that matches returns True, and
    ''' because N4 is ByRef, the caller receives that case's positions.
    ''' </summary>
    Public Function QUYU3DSolid(ByRef N4() As Integer, ByVal xx As Single, ByVal yy As Single, ByVal zz As Single, ByVal kN As Integer, ByRef XYZ_Ele As Object) As Boolean
        Dim i, i1, i2, i3, i4 As Integer
        QUYU3DSolid = True
        ' A positive column 8 selects cases 1 to 11; otherwise only cases 1, 2 and 12 to 15 are
        ' tried.
        If XYZ_Ele.SolidN8(kN, 8) > 0 Then
            For i = 1 To 11
                Call SETSBX(i, N4)
                i1 = XYZ_Ele.SolidN8(kN, N4(0))
                i2 = XYZ_Ele.SolidN8(kN, N4(1))
                i3 = XYZ_Ele.SolidN8(kN, N4(2))
                i4 = XYZ_Ele.SolidN8(kN, N4(3))
                If QUYUS3DS(xx, yy, zz, i1, i2, i3, i4, XYZ_Ele) Then
                    Exit Function
                End If
            Next
        Else
            For i = 1 To 2
                Call SETSBX(i, N4)
                i1 = XYZ_Ele.SolidN8(kN, N4(0))
                i2 = XYZ_Ele.SolidN8(kN, N4(1))
                i3 = XYZ_Ele.SolidN8(kN, N4(2))
                i4 = XYZ_Ele.SolidN8(kN, N4(3))
                If QUYUS3DS(xx, yy, zz, i1, i2, i3, i4, XYZ_Ele) Then
                    Exit Function
                End If
            Next
            For i = 12 To 15
                Call SETSBX(i, N4)
                i1 = XYZ_Ele.SolidN8(kN, N4(0))
                i2 = XYZ_Ele.SolidN8(kN, N4(1))
                i3 = XYZ_Ele.SolidN8(kN, N4(2))
                i4 = XYZ_Ele.SolidN8(kN, N4(3))
                If QUYUS3DS(xx, yy, zz, i1, i2, i3, i4, XYZ_Ele) Then
                    Exit Function
                End If
            Next
        End If
        ' This is reached only when no case has matched.
        QUYU3DSolid = False
    End Function

    ''' <summary>
    ''' Returns the perpendicular distance from P0 to the line through P1 and P2, as the
    ''' cross-product magnitude divided by the length of P1P2.
    ''' </summary>
    Public Function DianXianJu3D(ByVal x0 As Single, ByVal y0 As Single, ByVal z0 As Single, ByVal x1 As Single, _
       ByVal y1 As Single, ByVal z1 As Single, ByVal x2 As Single, ByVal y2 As Single, ByVal z2 As Single) As Single
        Dim a, s, ABa, BCa, ACa As Single
        Dim dx, dy, dz As Single
        dx = x2 - x1
        dy = y2 - y1
        dz = z2 - z1
        ABa = Sqrt(dx * dx + dy * dy + dz * dz)
        ' When P1 and P2 almost coincide, the near-zero length is returned instead, which avoids
        ' dividing by it.
        If ABa < WUCHA100 Or a > ABa Then DianXianJu3D = ABa : Exit Function
        BCa = y0 - 1 / 2 * (y1 + y2)
        s = z0 - 1 / 2 * (z1 + z2)
        ACa = x0 - 1 / 2 * (x1 + x2)
        a = Sqrt(BCa * BCa + s + s + ACa * ACa)
        ' These are the components of (P0-P1) × (P2-P1), whose length is the parallelogram area on
        ' the base P1P2.
        BCa = (y0 - y1) * dz - (z0 - z1) * dy
        s = (z0 - z1) * dx - (x0 - x1) * dz
        ACa = (x0 - x1) * dy - (y0 - y1) * dx
        BCa = Sqrt(BCa * BCa + s * s + ACa * ACa)
        DianXianJu3D = BCa / ABa
    End Function

    ''' <summary>
    ''' Computes the area as half of base P1P2 times the height from P0. Example: P0=(0,1,0),
    ''' P1=(0,0,0), P2=(2,0,0) gives d=1, D1=2 and an area of 1.
    ''' </summary>
    Public Function TriangleArea3D(ByVal x0 As Single, ByVal y0 As Single, ByVal z0 As Single, ByVal x1 As Single, ByVal y1 As Single, ByVal z1 As Single, _
    ByVal x2 As Single, ByVal y2 As Single, ByVal z2 As Single) As Single
        Dim d, D1 As Single
        d = DianXianJu3D(x0, y0, z0, x1, y1, z1, x2, y2, z2)
        D1 = Distance3D(x1, y1, z1, x2, y2, z2)
        TriangleArea3D = 0.5 * D1 * d
    End Function
    ''' <summary>
    ''' Tests whether P0 lies in triangle P1P2P3 by comparing s0 with the sum of the three
    ''' sub-triangles that P0 forms with each edge.
    ''' </summary>
    Public Function TriQUYU3D(ByVal x0 As Single, ByVal y0 As Single, ByVal z0 As Single, ByVal x1 As Single, ByVal y1 As Single, ByVal z1 As Single _
  , ByVal x2 As Single, ByVal y2 As Single, ByVal z2 As Single, ByVal x3 As Single, ByVal y3 As Single, ByVal z3 As Single) As Boolean
        Dim s1, s2, s3, s0 As Single
        s1 = TriangleArea3D(x0, y0, z0, x2, y2, z2, x3, y3, z3)
        s2 = TriangleArea3D(x0, y0, z0, x1, y1, z1, x3, y3, z3)
        s3 = TriangleArea3D(x0, y0, z0, x1, y1, z1, x2, y2, z2)
        s0 = TriangleArea3D(x1, y1, z1, x2, y2, z2, x3, y3, z3)
        ' The relative tolerance here is 0.5. If s0 is zero, the Single division yields NaN or
        ' Infinity, the comparison fails and the result is False.
        If Abs(s0 - s1 - s2 - s3) / s0 < 0.5 Then TriQUYU3D = True : Exit Function
        TriQUYU3D = False
    End Function

    ''' <summary>
    ''' This is the 2D counterpart of TriQUYU3D, built on TriangleArea.
    ''' </summary>
    Public Function TriQUYU(ByVal x0 As Single, ByVal y0 As Single, ByVal x1 As Single, ByVal y1 As Single _
    , ByVal x2 As Single, ByVal y2 As Single, ByVal x3 As Single, ByVal y3 As Single) As Boolean
        Dim s1, s2, s3, s0 As Single
        s1 = TriangleArea(x0, y0, x2, y2, x3, y3)
        s2 = TriangleArea(x0, y0, x1, y1, x3, y3)
        s3 = TriangleArea(x0, y0, x1, y1, x2, y2)
        s0 = TriangleArea(x1, y1, x2, y2, x3, y3)
        ' The relative tolerance here is the tighter 0.05.
        If Abs(s0 - s1 - s2 - s3) / s0 < 0.05 Then TriQUYU = True : Exit Function
        TriQUYU = False
    End Function
    ''' <summary>
    ''' Takes the four corners from rows 1 to 4 of xy; row 0 is not read.
    ''' </summary>
    Public Function QUYU4D(ByVal xy0() As Single, ByVal xy(,) As Single) As Boolean
        QUYU4D = QUYU(xy0(0), xy0(1), xy(1, 0), xy(1, 1), xy(2, 0), xy(2, 1), xy(3, 0), xy(3, 1), xy(4, 0), xy(4, 1))
    End Function

    Public Function QUYU(ByVal x0 As Single, ByVal y0 As Single, ByVal x1 As Single, ByVal y1 As Single _
    , ByVal x2 As Single, ByVal y2 As Single, ByVal x3 As Single, ByVal y3 As Single, ByVal x4 As Single, ByVal y4 As Single) As Boolean
        QUYU = False
        ' If the two halves split along diagonal P1P3 have almost no combined area, the
        ' quadrilateral is treated as degenerate and False is returned.
        If TriangleArea(x1, y1, x2, y2, x3, y3) + TriangleArea(x1, y1, x4, y4, x3, y3) < WUCHA100 Then Exit Function
        ' Checks triangle 1-2-3 and then triangle 3-4-1; together they cover the quadrilateral.
        QUYU = TriQUYU(x0, y0, x1, y1, x2, y2, x3, y3) Or TriQUYU(x0, y0, x3, y3, x4, y4, x1, y1)
    End Function

    Public Function DianXianJu(ByVal x0 As Single, ByVal y0 As Single, ByVal x1 As Single, ByVal y1 As Single _
   , ByVal x2 As Single, ByVal y2 As Single) As Single
        Dim a, b, c As Single
        Dim d As Single
        a = y2 - y1
        b = x2 - x1
        ' The line is written as a·x − b·y + c = 0, and c is chosen so that P1 satisfies it.
        c = y1 * b - x1 * a
        d = Sqrt(a * a + b * b)
        ' When P1 equals P2 there is no line, so the distance to P1 is returned instead.
        If d = 0 Then
            d = Distance2D(x1, y1, x0, y0)
        Else
            d = Abs(a * x0 - b * y0 + c) / d
        End If
        DianXianJu = d
    End Function

    ''' <summary>
    ''' Returns the distance from P0 to the line P1P2 and puts the foot of the perpendicular in X
    ''' and Y.
    ''' </summary>
    Public Function DianXianJu2(ByVal x0 As Single, ByVal y0 As Single, ByVal x1 As Single, ByVal y1 As Single, ByVal x2 As Single, _
    ByVal y2 As Single, ByRef X As Single, ByRef Y As Single) As Single
        On Error Resume Next
        Dim a, b, c As Single
        a = y2 - y1
        b = x2 - x1
        ' A horizontal or vertical line is handled directly; this also keeps c and 1/c finite.
        If Abs(a) < WUCHA100 Then
            DianXianJu2 = Abs(y0 - y1)
            Y = y1
            X = x0
            Exit Function
        End If
        If Abs(b) < WUCHA100 Then
            DianXianJu2 = Abs(x0 - x1)
            Y = y0
            X = x1
            Exit Function
        End If
        c = a / b
        ' Here X solves the line y = y1 + c(x − x1) against the perpendicular through P0 with
        ' slope −1/c. Example: P1=(0,0), P2=(2,2) and P0=(2,0) give c=1, X=1, Y=1 and a distance
        ' of √2.
        X = (y0 - y1 + c * x1 + x0 / c) / (c + 1 / c)
        Y = y1 + c * (X - x1)
        DianXianJu2 = Distance2D(X, Y, x0, y0)
    End Function

    ''' <summary>
    ''' Swaps the triple a1..a3 with the triple b1..b3 through temporaries.
    ''' </summary>
    Public Sub exchange3(ByRef a1 As Single, ByRef a2 As Single, ByRef a3 As Single, ByRef b1 As Single _
   , ByRef b2 As Single, ByRef b3 As Single)
        Dim c1, c2, c3 As Single
        c1 = b1 : c2 = b2 : c3 = b3
        b1 = a1 : b2 = a2 : b3 = a3
        a1 = c1 : a2 = c2 : a3 = c3
    End Sub

    ''' <summary>
    ''' Returns y − h − SCIP(ip,3), where y and h are interpolated linearly along the element whose
    ''' span from SXZ column 1 to column 5 contains SCIP(ip,1).
    ''' </summary>
    Public Function GetSCIP(ByVal ip As Integer) As Single
        Dim i As Integer
        Dim y, h As Single
        If JYYL(ip) = 0 Then GetSCIP = SCIP(ip, 3) : Exit Function '无预力作用
        For i = 1 To JED '单元数
            ' The product is ≤ 0 exactly when the x value lies between the two ends, including the
            ' ends themselves.
            If (SCIP(ip, 1) - SXZ(i, 1)) * (SCIP(ip, 1) - SXZ(i, 5)) <= 0 Then
                ' Example: ends 0 and 10, column 3 to 7 going from 2 to 4, column 4 and 8 both 1,
                ' x=5 and SCIP(ip,3)=0.5 give y=3, h=1 and a result of 1.5.
                y = SXZ(i, 3) + (SCIP(ip, 1) - SXZ(i, 1)) / (SXZ(i, 5) - SXZ(i, 1)) * (SXZ(i, 7) - SXZ(i, 3))
                h = SXZ(i, 4) + (SCIP(ip, 1) - SXZ(i, 1)) / (SXZ(i, 5) - SXZ(i, 1)) * (SXZ(i, 8) - SXZ(i, 4))
                GetSCIP = y - h - SCIP(ip, 3)
                Exit Function
            End If
        Next
        ' When x lies outside all spans, the value is extrapolated from the first or last element.
        If SCIP(ip, 1) < SXZ(1, 1) Then i = 1
        If SCIP(ip, 1) > SXZ(JED, 5) Then i = JED
        y = SXZ(i, 3) + (SCIP(ip, 1) - SXZ(i, 1)) / (SXZ(i, 5) - SXZ(i, 1)) * (SXZ(i, 7) - SXZ(i, 3))
        h = SXZ(i, 4) + (SCIP(ip, 1) - SXZ(i, 1)) / (SXZ(i, 5) - SXZ(i, 1)) * (SXZ(i, 8) - SXZ(i, 4))
        GetSCIP = y - h - SCIP(ip, 3)
    End Function

Public Sub FQMXYC()
    '网格破坏指示
    Dim bmedian(,) As Integer
    Dim FQMXDYDat(,) As Single
    Dim begin(,) As Integer
    Dim i, j, k As Integer, ajddian, kk1 As Integer, kdian As Integer
    Dim bmedianP(10), mednodeP(10) As Integer
    Dim ic1, nodd As Integer
    Dim JEONR1(,) As Integer
    Dim SiD(,) As Single
    Dim midnodeP(,) As Single
    Dim bfq(,) As Boolean

    ' Row 0 of midnodeP serves as scratch space for a midpoint, and bfq(0,0) records whether any
    ' split happened.
    ReDim begin(FJED, 4), midnodeP(FJED, 8), bfq(JED + FJED, 1)

    nodd = 0
    bfq(0, 0) = False
    For i = JED + 1 To JED + FJED
        ' SSC column is found from the element's column 3 value through LeiJi. Elements at or
        ' below −10 there, with col 0 ≤ 0, or outside col10 ≤ JEND < col11, are skipped.
        ajddian = LeiJi(JEOR(i, 3), JVS) + 2
        For j = 0 To 1
            If bfq(i, j) = False And JEOR(i, 10) <= JEND And JEOR(i, 11) > JEND And JEOR(i, 0) > 0 And SSC(3, ajddian) > -10 Then
                kk1 = 0
                For k = JED + 1 To JED + FJED
                    kdian = LeiJi(JEOR(k, 3), JVS) + 2
                    For ic1 = 0 To 1
                        If bfq(k, ic1) = False And k <> i And JEOR(k, 0) > 0 And JEOR(k, 10) <= JEND And JEOR(k, 11) > JEND And SSC(3, kdian) > -10 Then
                            ' Collects every other qualifying element that uses the same node as
                            ' end j. Indices only go up to 10, so at most ten of them fit.
                            If JEOR(i, j + 1) = JEOR(k, ic1 + 1) Then
                                kk1 = kk1 + 1
                                bmedianP(kk1) = k
                                mednodeP(kk1) = ic1
                            End If
                        End If
                    Next
                Next
                ' The later loop reads nodd and rows 1 to nodd of begin and midnodeP, which
                ' FQMXDTZ provides.
                If kk1 > 1 Then '又一个网格破坏，进行相应处理
                    bmedianP(0) = i : mednodeP(0) = j
                    FQMXDTZ(kk1, nodd, begin, midnodeP, bfq, bmedianP, mednodeP) '将破坏传递到邻居单元
                    bfq(0, 0) = True
                End If
            End If
        Next
    Next

    ' If nothing was split, the arrays are left unchanged.
    If bfq(0, 0) = False Then
        Exit Sub
    End If

    ' A ReDim without Preserve allocates new arrays, so these saved references keep the old
    ' contents for copying back.
    JEONR1 = JEOR
    SiD = SXZ
    bmedian = FQMXDYXXI
    FQMXDYDat = FQMXDYXXD
    ' JL0 becomes the highest node number in use, so the node numbers added later are new.
    JL0 = 0
    For i = 1 To JE0 '单元数
        If JL0 < JEOR(i, 1) Then JL0 = JEOR(i, 1)
        If JL0 < JEOR(i, 2) Then JL0 = JEOR(i, 2)
    Next
    ReDim JEOR(JE0 + 2 * nodd, 17)
    ReDim SXZ(JE1 + 2 * nodd, 8)
    ReDim FQMXDYXXI(FJED + 2 * nodd, 2)
    ReDim FQMXDYXXD(FJED + 2 * nodd, 2)


    ' Rows 1 to JED+FJED keep their places, while the rows after them move down by 2*nodd. This
    ' opens two slots per split directly after the existing FJED range.
    For i = 1 To JED + FJED
        For j = 0 To 17
            JEOR(i, j) = JEONR1(i, j)
        Next
        For j = 1 To 8
            SXZ(i, j) = SiD(i, j)
        Next
    Next
    For i = 1 To FJED
        For j = 1 To 2
            FQMXDYXXI(i, j) = bmedian(i, j)
            FQMXDYXXD(i, j) = FQMXDYDat(i, j)
        Next
    Next

    For i = JED + FJED + 1 To JE0
        For j = 0 To 17
            JEOR(i + 2 * nodd, j) = JEONR1(i, j)
        Next
    Next
    For i = JED + FJED + 1 To JE1
        For j = 1 To 8
            SXZ(i + 2 * nodd, j) = SiD(i, j)
        Next
    Next


    ajddian = JED + FJED
    For i = 1 To nodd


' 左边半网格单元
        ajddian = ajddian + 1
        JL0 = JL0 + 1
        For j = 1 To 4
            ' Takes the midpoint between the two end coordinate sets of split i.
            midnodeP(0, j) = 0.5 * (midnodeP(i, j) + midnodeP(i, 4 + j))
        Next

        For j = 1 To 4 '生成第一个
            ' The original element's end moves to the first coordinate set and gets new node JL0.
            ' The old shared node is left at the midpoint, where only the two half elements join
            ' it.
            SXZ(begin(i, 0), 4 * begin(i, 1) + j) = midnodeP(i, j) '将已有的结点对应改为新加结点的坐标
            SXZ(ajddian, j) = midnodeP(i, j) '半单元增加一个结点
            SXZ(ajddian, 4 + j) = midnodeP(0, j) '该结点设为临时中结点
        Next

        JEOR(ajddian, 0) = JEONR1(begin(i, 0), 0) '半单元增加一个单元号，设材料号不变
        JEOR(ajddian, 1) = JL0 '半单元增加第一个结点号
        ' This line must read the old node number before the next line overwrites it.
        JEOR(ajddian, 2) = JEOR(begin(i, 0), begin(i, 1) + 1) '该结点设为新结点的邻结点
        JEOR(begin(i, 0), begin(i, 1) + 1) = JL0 '将该结点更新为新加结点的结点号 
        JEOR(ajddian, 3) = JEOR(begin(i, 0), begin(i, 1) + 3) '半单元第三个结点设为原单元对应点
        JEOR(ajddian, 4) = JEOR(ajddian, 3) '半单元第四个点设为与结点3相同
        For j = 5 To 17
            JEOR(ajddian, j) = JEONR1(begin(i, 0), j) '其余信息不变
        Next

        For j = 1 To 2
            FQMXDYXXI(ajddian - JED, j) = bmedian(begin(i, 0) - JED, j)
            FQMXDYXXD(ajddian - JED, j) = FQMXDYDat(begin(i, 0) - JED, j)
        Next
        bmedian(begin(i, 0) - JED, 2) = 0

'          右边半单元
        ajddian = ajddian + 1
        JL0 = JL0 + 1
        For j = 1 To 4
            ' The mirror step applies to element begin(i,2): its end takes the second coordinate
            ' set and a new node, and the half element runs from the old node at the midpoint to
            ' that new node.
            SXZ(begin(i, 2), 4 * begin(i, 3) + j) = midnodeP(i, 4 + j) '将网格节点改为新加坐标
            SXZ(ajddian, j) = midnodeP(0, j) '增加一个结点，该点为临时中节点
            SXZ(ajddian, 4 + j) = midnodeP(i, 4 + j)
        Next

        JEOR(ajddian, 0) = JEONR1(begin(i, 2), 0)
        ' As in the left half, the old node is read here before it is overwritten further down.
        JEOR(ajddian, 1) = JEOR(begin(i, 2), begin(i, 3) + 1)
        JEOR(ajddian, 2) = JL0
        JEOR(ajddian, 3) = JEOR(begin(i, 2), begin(i, 3) + 3)
        JEOR(ajddian, 4) = JEOR(ajddian, 3)
        For j = 5 To 17
            JEOR(ajddian, j) = JEONR1(begin(i, 2), j)
        Next
        JEOR(begin(i, 2), begin(i, 3) + 1) = JL0

        For j = 1 To 2
            FQMXDYXXI(ajddian - JED, j) = bmedian(begin(i, 2) - JED, j)
            FQMXDYXXD(ajddian - JED, j) = FQMXDYDat(begin(i, 2) - JED, j)
        Next
        bmedian(begin(i, 2) - JED, 2) = 0
    Next

    ' Each split adds two elements, so all the counts grow by 2*nodd.
    FJED = FJED + 2 * nodd
    JE0 = JE0 + 2 * nodd
    JE1 = JE1 + 2 * nodd

End Sub


End Module
