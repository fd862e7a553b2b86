' Geometric and connectivity helpers. The geometry helpers intersect two 2D lines, measure
' point-to-line distances in 3D, find the nearest coordinate row, and test a point against a
' bounding box padded by 0.005 around a 4-node shell or 8-node solid element. The connectivity
' searches read the shared table JEOR and the counts JED and FJED. They treat rows JED+1 to
' JED+FJED as one block and rows after JED+FJED as another, and consider only rows whose column 6
' is positive. They match a value against columns 1 and 2 of those rows and report through return
' values or ByRef arguments such as KI and kJ.
Partial Module OUTJFDJ
    Public Sub JiaoDian2Line(ByRef X As Single, ByRef Y As Single, ByVal x1 As Single, ByVal y1 As Single, ByVal x2 As Single, ByVal Y2 As Single, ByVal x3 As Single, ByVal y3 As Single, ByVal x4 As Single, ByVal y4 As Single)
        Dim L1, L2, L3 As Single
        On Error Resume Next
        ' The cases are tested in order with a 0.000001 tolerance: first line horizontal, then
        ' second line vertical, then both horizontal or both vertical, which gives the -999 pair.
        ' Everything else uses the slope form below.
        If (System.Math.Abs(Y2 - y1) < 0.000001) And (System.Math.Abs(y4 - y3) > 0.000001) Then
            Y = y1
            X = x3 + (Y - y3) / (y4 - y3) * (x4 - x3)
        ElseIf (System.Math.Abs(x4 - x3) < 0.000001) And (System.Math.Abs(x2 - x1) > 0.000001) Then
            X = x3
            Y = y1 + (X - x1) / (x2 - x1) * (Y2 - y1)
        ElseIf ((System.Math.Abs(Y2 - y1) < 0.000001) And (System.Math.Abs(y4 - y3) < 0.000001)) Or ((System.Math.Abs(x4 - x3) < 0.000001) And (System.Math.Abs(x2 - x1) < 0.000001)) Then
            X = -999
            Y = -999
        Else
            ' L1 is dx/dy of the first line and L2 is dy/dx of the second. Substituting X =
            ' x1+(Y-y1)L1 into Y = y3+(X-x3)L2 gives the formula for Y. For example, (0,0)-(2,2)
            ' against (0,2)-(2,0) gives L1=1, L2=-1, L3=-1, so Y=2/2=1 and X=1.
            L1 = (x2 - x1) / (Y2 - y1)
            L2 = (y4 - y3) / (x4 - x3)
            L3 = L1 * L2
            Y = (y3 + (x1 - x3) * L2 - y1 * L3) / (1 - L3)
            X = x1 + (Y - y1) * L1
        End If
    End Sub

    Public Function PointToLine3D(ByRef xx As Single, ByRef yy As Single, ByRef zz As Single, ByRef xx1 As Single, ByRef yy1 As Single, ByRef zz1 As Single, ByRef xx2 As Single, ByRef yy2 As Single, ByRef zz2 As Single) As Single
        On Error Resume Next
        Dim a, b, c As Single

        a = xx1 - xx2
        b = yy1 - yy2
        c = zz1 - zz2
        ' The squared cross product of (point - end 1) with the direction, divided by the squared
        ' direction length, gives the squared perpendicular distance with no square root. For
        ' example, point (0,1,0) against (0,0,0)-(1,0,0) gives 1/1=1.
        PointToLine3D = (((yy - yy1) * c - (zz - zz1) * b) ^ 2 + _
                            ((zz - zz1) * a - (xx - xx1) * c) ^ 2 + _
                           ((xx - xx1) * b - (yy - yy1) * a) ^ 2)
        PointToLine3D = PointToLine3D / (a ^ 2 + b ^ 2 + c ^ 2)
    End Function

    ''' <summary>
    ''' Returns True at the first row in the first block, other than k, whose column 1 or 2 equals
    ''' JEOR(k,KJ), and puts that row in KI. KI stays 0 when nothing matches.
    ''' </summary>
    Public Function FQMXDYTRUES(ByVal k As Integer, ByRef KJ As Integer, ByRef KI As Integer) As Boolean
        Dim KK, FW As Integer
        On Error Resume Next
        KI = 0
        For FW = JED + 1 To JED + FJED
            If (k <> FW) And (JEOR(FW, 6) > 0) Then
                For KK = 1 To 2
                    If JEOR(k, KJ) = JEOR(FW, KK) Then
                        KI = FW
                        Return True
                    End If
                Next
            End If
        Next
        Return False
    End Function

    Public Function FQMXDYTRUE(ByVal k As Integer, ByRef KJ As Integer, ByRef KI As Integer) As Boolean
        On Error Resume Next
        Dim FW, KK As Integer
        Dim Fend As Integer
        Fend = JED + FJED
        ' Capping the end at k restricts the search to rows up to k, and row k itself is skipped.
        If k < Fend Then Fend = k
        KI = 0
        For FW = JED + 1 To Fend
            If (k <> FW) And (JEOR(FW, 6) > 0) Then
                For KK = 1 To 2
                    If JEOR(k, KJ) = JEOR(FW, KK) Then
                        KI = FW
                        Return True
                    End If
                Next
            End If
        Next
        Return False
    End Function

    Public Function LSDYTRUE(ByRef k As Integer, ByRef KJ As Integer) As Boolean
        On Error Resume Next
        Dim KK, FW As Integer
        ' Only rows after the first block and before row KJ are searched, so this search and the
        ' two above look at separate ranges.
        For FW = JED + FJED + 1 To KJ - 1
            If JEOR(FW, 6) > 0 Then
                For KK = 1 To 2
                    If k = JEOR(FW, KK) Then Return True
                Next
            End If
        Next
        Return False
    End Function

    Public Function FQMX3JDTRUE(ByRef KI As Integer, ByRef kJ As Integer) As Boolean '如果有一个以上的管线段，则为多管连接
        Dim KK, FW As Integer
        On Error Resume Next
        Dim NFW As Integer = 0
        For FW = JED + 1 To JED + FJED
            If (FW <> KI) And (JEOR(FW, 6) > 0) Then
                For KK = 1 To 2
                    ' Each matching column adds one, so a single row whose columns 1 and 2 both
                    ' match already makes the count 2.
                    If JEOR(KI, kJ) = JEOR(FW, KK) Then NFW = NFW + 1
                    If NFW > 1 Then Return True
                Next
            End If
        Next
        Return False
    End Function

    Public Function NODECLOSE3DA(ByRef K0 As Integer, ByRef k1 As Integer, ByRef k2 As Integer, ByRef kJ As Integer) As Single
        Dim FW As Integer
        Dim a1, b1, c1, AL1 As Single
        On Error Resume Next
        ' Starting at 10000 means kJ is left unchanged, and 10000 is returned, when the range is
        ' empty or every row lies 10000 or more away. K0 is not skipped, so if it is in range the
        ' result is 0.
        NODECLOSE3DA = 10000
        ' k1 is ByRef, so the caller's variable is raised to 1 as well.
        If k1 < 1 Then k1 = 1
        For FW = k1 To k2
            a1 = Xyz(FW, 0) - Xyz(K0, 0)
            b1 = Xyz(FW, 1) - Xyz(K0, 1)
            c1 = Xyz(FW, 2) - Xyz(K0, 2)
            AL1 = Math.Sqrt(a1 * a1 + b1 * b1 + c1 * c1)
            If NODECLOSE3DA > AL1 Then
                NODECLOSE3DA = AL1
                kJ = FW
            End If
        Next
    End Function

    Public Function KFJTRUE(ByRef KFJ(,) As Integer, ByRef KF As Integer, ByRef j As Integer, ByRef m As Integer) As Boolean
        Dim i As Integer
        On Error Resume Next
        For i = j + 1 To KF - m
            ' And binds tighter than Or, so a pair matches in either orientation. For example, row
            ' j (3,7) matches row i (7,3).
            If (KFJ(j, 0) = KFJ(i, 0)) And (KFJ(j, 1) = KFJ(i, 1)) Or (KFJ(j, 0) = KFJ(i, 1)) And (KFJ(j, 1) = KFJ(i, 0)) Then
                Return True
            End If
        Next
        Return False
    End Function

    Public Function DianXianJu3D(ByVal x0 As Single, ByVal y0 As Single, ByVal z0 As Single, ByVal X1 As Single, ByVal y1 As Single, ByVal Z1 As Single, ByVal X2 As Single, ByVal Y2 As Single, ByVal Z2 As Single) As Single
        Dim lj As Single
        Dim L, A, B, C, D, E, CJ As Single
        L = X2 - X1 : A = Y2 - y1 : B = Z2 - Z1
        CJ = Math.Sqrt(L * L + A * A + B * B)
        ' The distance is computed only when the end points are at least 0.005 apart. Otherwise
        ' the segment length itself is returned.
        If Not (CJ < 0.005F Or lj > CJ) Then
            D = y0 - 0.5 * (y1 + Y2)
            E = z0 - 0.5 * (Z1 + Z2)
            C = x0 - 0.5 * (X1 + X2)
            lj = Math.Sqrt(D * D + E + E + C * C)
            D = (y0 - y1) * B - (z0 - Z1) * A
            E = (z0 - Z1) * L - (x0 - X1) * B
            C = (x0 - X1) * A - (y0 - y1) * L
            L = Math.Sqrt(D * D + E * E + C * C)
            ' For example, point (0,1,0) and segment (0,0,0)-(2,0,0) give a cross product length
            ' of 2, divided by a length of 2, which is 1.
            CJ = L / CJ
        End If
        DianXianJu3D = CJ
    End Function
    Public Function QUYUSHELL(ByVal xx As Single, ByVal yy As Single, ByVal zz As Single, ByVal kN As Integer, ByRef XYZ_Ele As XYZ_Element) As Boolean
        Dim x_s, y_s, z_s As Single
        Dim x_a, y_a, z_a As Single
        x_s = 10000 : y_s = 10000 : z_s = 10000
        x_a = -10000 : y_a = -10000 : z_a = -10000
        For j As Integer = 1 To 4
            ' The box grows by 0.005 beyond each extreme corner. The padded value is stored, so a
            ' later corner within 0.005 of the current bound leaves it unchanged and stays inside
            ' the box.
            If x_s > XYZ_Ele.X(XYZ_Ele.ShellN4(kN, j)) Then x_s = XYZ_Ele.X(XYZ_Ele.ShellN4(kN, j)) - 0.005F
            If y_s > XYZ_Ele.Y(XYZ_Ele.ShellN4(kN, j)) Then y_s = XYZ_Ele.Y(XYZ_Ele.ShellN4(kN, j)) - 0.005F
            If z_s > XYZ_Ele.Z(XYZ_Ele.ShellN4(kN, j)) Then z_s = XYZ_Ele.Z(XYZ_Ele.ShellN4(kN, j)) - 0.005F
            If x_a < XYZ_Ele.X(XYZ_Ele.ShellN4(kN, j)) Then x_a = XYZ_Ele.X(XYZ_Ele.ShellN4(kN, j)) + 0.005F
            If y_a < XYZ_Ele.Y(XYZ_Ele.ShellN4(kN, j)) Then y_a = XYZ_Ele.Y(XYZ_Ele.ShellN4(kN, j)) + 0.005F
            If z_a < XYZ_Ele.Z(XYZ_Ele.ShellN4(kN, j)) Then z_a = XYZ_Ele.Z(XYZ_Ele.ShellN4(kN, j)) + 0.005F
        Next
        ' A product of the two differences that is zero or negative means the coordinate lies
        ' between the padded minimum and maximum, edges included.
        If (x_s - xx) * (x_a - xx) <= 0 And (y_s - yy) * (y_a - yy) <= 0 And (z_s - zz) * (z_a - zz) <= 0 Then
            QUYUSHELL = True
        Else
            QUYUSHELL = False
        End If
    End Function
    Public Function QUYU3D(ByVal xx As Single, ByVal yy As Single, ByVal zz As Single, ByVal kN As Integer, ByRef XYZ_Ele As XYZ_Element) As Boolean
        Dim x_s, y_s, z_s As Single
        Dim x_a, y_a, z_a As Single
        x_s = 10000 : y_s = 10000 : z_s = 10000
        x_a = -10000 : y_a = -10000 : z_a = -10000
        ' The same padded box test runs over the eight solid corners, which are numbered from 0
        ' rather than 1.
        For j As Integer = 0 To 7
            If x_s > XYZ_Ele.X(XYZ_Ele.SolidN8(kN, j)) Then x_s = XYZ_Ele.X(XYZ_Ele.SolidN8(kN, j)) - 0.005F
            If y_s > XYZ_Ele.Y(XYZ_Ele.SolidN8(kN, j)) Then y_s = XYZ_Ele.Y(XYZ_Ele.SolidN8(kN, j)) - 0.005F
            If z_s > XYZ_Ele.Z(XYZ_Ele.SolidN8(kN, j)) Then z_s = XYZ_Ele.Z(XYZ_Ele.SolidN8(kN, j)) - 0.005F
            If x_a < XYZ_Ele.X(XYZ_Ele.SolidN8(kN, j)) Then x_a = XYZ_Ele.X(XYZ_Ele.SolidN8(kN, j)) + 0.005F
            If y_a < XYZ_Ele.Y(XYZ_Ele.SolidN8(kN, j)) Then y_a = XYZ_Ele.Y(XYZ_Ele.SolidN8(kN, j)) + 0.005F
            If z_a < XYZ_Ele.Z(XYZ_Ele.SolidN8(kN, j)) Then z_a = XYZ_Ele.Z(XYZ_Ele.SolidN8(kN, j)) + 0.005F
        Next
        If (x_s - xx) * (x_a - xx) <= 0 And (y_s - yy) * (y_a - yy) <= 0 And (z_s - zz) * (z_a - zz) <= 0 Then
            QUYU3D = True
        Else
            QUYU3D = False
        End If
    End Function
End Module
