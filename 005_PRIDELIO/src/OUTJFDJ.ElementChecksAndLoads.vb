' Searches the module's element and node tables for shared and nearest nodes, trims a list of node
' pairs, turns load definitions into per-node force lists, and tests whether a point lies on a
' quadrilateral face or within an eight-node solid. The lookups read shared module arrays such as
' JEOR, SXZ, Xyz and JLBRB; columns 1 and 2 of JEOR hold node numbers, and only rows whose column
' 6 is positive take part. GetLoad copies the load counts and builds direction, position and
' magnitude rows in a LoadPosition. GetNode_Force walks exactly those rows in the same order,
' passes each through the AddForce routines, and merges rows whose first two columns match within
' each load case. The point tests rest on QUYUS3DS, which reduces a 3D quadrilateral to
' two-coordinate checks made by QUYU4D.
Partial Module OUTJFDJ
    Function QMXDYTRUE_X(ByVal X As Double) As Boolean
        ' With On Error Resume Next, a runtime error such as an index outside an array skips to
        ' the next statement instead of being raised; this holds in every function here that sets
        ' it.
        On Error Resume Next

        ' 如果结果大于0，表示两点在同一侧。
        ' 如果结果小于0，表示两点在相反侧。
        ' 如果结果等于0，表示两点中至少一个点在相交轴上。

        '判断是否通过 X 轴通过所有单元表面
        Dim i As Integer
        For i = 1 To JED
            ' X passes when it lies between SXZ(i, 1) and SXZ(i, 5), inclusive. For example,
            ' bounds 2 and 8 with X = 5 give (3)(-3) = -9 ≤ 0. The first such active row ends the
            ' search.
            If (X - SXZ(i, 1)) * (X - SXZ(i, 5)) <= 0 And JEOR(i, 6) > 0 Then
                QMXDYTRUE_X = True
                Exit Function
            End If
        Next i
        QMXDYTRUE_X = False
    End Function

    '判断一个顶点是否包含在指定的表面内
    Function QMXDYTRUE(ByVal k As Integer, ByRef ki As Integer, ByRef kJ As Integer) As Boolean
        On Error Resume Next
        Dim i As Integer, j As Integer
        ' Scans rows 1 to JED in order and reports the first active row holding node k in column 1
        ' or 2. On no match, ki and kJ keep whatever the caller passed in.
        For i = 1 To JED
            If JEOR(i, 6) > 0 Then
                For j = 1 To 2
                    If k = JEOR(i, j) Then
                        QMXDYTRUE = True
                        ki = i
                        kJ = j
                        Exit Function
                    End If
                Next j
            End If
        Next i
        QMXDYTRUE = False
    End Function

    Function FQMXDYTRUES(ByVal k As Integer, ByRef kj As Integer, ByRef ki As Integer) As Boolean
        On Error Resume Next
        Dim i As Integer, j As Integer
        ' Clearing ki first means a failed search leaves 0. Only active rows from JED+1 to
        ' JED+FJED, other than row k itself, are checked for the node JEOR(k, kj).
        ki = 0

        For i = JED + 1 To JED + FJED
            If k <> i And JEOR(i, 6) > 0 Then
                For j = 1 To 2
                    If JEOR(k, kj) = JEOR(i, j) Then
                        ki = i
                        FQMXDYTRUES = True
                        Exit Function
                    End If
                Next j
            End If
        Next i
        FQMXDYTRUES = False
    End Function

    Function FQMXDYTRUE(ByVal k As Integer, ByRef kj As Integer, ByRef ki As Integer) As Boolean
        On Error Resume Next
        Dim i As Integer, j As Integer
        ki = 0
        Dim kk As Integer
        kk = JED + FJED
        ' Caps the search at row k, and row k itself is skipped, so only earlier rows are checked.
        ' For example, JED = 10, FJED = 5 and k = 12 search row 11 only, while k = 20 searches
        ' rows 11 to 15.
        If k < kk Then kk = k
        For i = JED + 1 To kk
            If k <> i And JEOR(i, 6) > 0 Then
                For j = 1 To 2
                    If JEOR(k, kj) = JEOR(i, j) Then
                        ki = i
                        FQMXDYTRUE = True
                        Exit Function
                    End If
                Next j
            End If
        Next i
        FQMXDYTRUE = False
    End Function

    Function LSDYTRUE(ByRef k As Integer, ByRef kj As Integer) As Boolean
        On Error Resume Next
        Dim i As Integer, j As Integer
        ' Here kj is an upper row bound, not a column. Only active rows after JED+FJED and before
        ' kj are checked for node k. When kj ≤ JED+FJED+1 the loop does not run and the result is
        ' False.
        For i = JED + FJED + 1 To kj - 1
            If JEOR(i, 6) > 0 Then
                For j = 1 To 2
                    If k = JEOR(i, j) Then
                        LSDYTRUE = True
                        Exit Function
                    End If
                Next j
            End If
        Next i
        LSDYTRUE = False
    End Function

    Function FQMX3JDTRUE(ByRef ki As Integer, ByRef kJ As Integer) As Boolean
        On Error Resume Next
        Dim i As Integer, j As Integer
        Dim m As Integer
        m = 0
        ' Counts every column hit of node JEOR(ki, kJ) among the other active rows in JED+1 to
        ' JED+FJED and returns True at the second hit. Two different rows, or one row holding the
        ' node in both columns, are enough.
        For i = JED + 1 To JED + FJED
            If i <> ki And JEOR(i, 6) > 0 Then
                For j = 1 To 2
                    If JEOR(ki, kJ) = JEOR(i, j) Then
                        m = m + 1
                        If m > 1 Then
                            FQMX3JDTRUE = True
                            Exit Function
                        End If
                    End If
                Next j
            End If
        Next i
        FQMX3JDTRUE = False
    End Function

    '计算两点之间距离
    Function Distance2D(ByRef x1 As Double, ByRef y1 As Double, ByRef x2 As Double, ByRef y2 As Double) As Double
        ' Uses the first two coordinates only; for example, (0,0) to (3,4) gives 5.
        Distance2D = Math.Sqrt((x2 - x1) * (x2 - x1) + (y2 - y1) * (y2 - y1))
    End Function

    Function Distance3D(ByRef x1 As Double, ByRef y1 As Double, ByRef z1 As Double, ByRef x2 As Double, ByRef y2 As Double, ByRef z2 As Double) As Double
        Distance3D = Math.Sqrt((x2 - x1) * (x2 - x1) + (y2 - y1) * (y2 - y1) + (z2 - z1) * (z2 - z1))
    End Function

    '计算最近节点(不包括暗桩号，暗桩号的节点需要单独判断，)
    Function NODECLOSE2DS(ByRef stake As Double, ByRef offset As Double, ByRef k As Integer) As Double
        On Error Resume Next
        Dim x As Double, y As Double
        Dim XX As Double, YY As Double
        Dim XXYY As Double
        Dim SG As Double
        Dim DXY As Double
        Dim i As Integer
        Dim kk As Integer

        ' Starting at 10000 means only nodes nearer than that count. If none is, the function
        ' returns 10000 and k is set to 0, since kk begins at 0.
        NODECLOSE2DS = 10000

        ' Converts stake and offset to a planar point returned in XXYY and SG. The search below
        ' compares nodes against it using only the first two coordinates of Xyz, so height is
        ' ignored.
        Call PingMianZuoBiao_X_Y(XXYY, SG, x, stake, offset)

        For i = 1 To NodeStructure
            ' Nodes whose JLBRB entry is not 0 are skipped.
            If JLBRB(i) = 0 Then
                XX = Xyz(i, 0) - XXYY
                YY = Xyz(i, 1) - SG
                DXY = Math.Sqrt(XX * XX + YY * YY)
                If NODECLOSE2DS > DXY Then
                    NODECLOSE2DS = DXY
                    kk = i
                End If
            End If
        Next i
        k = kk
    End Function

    Function NODECLOSE3DA(ByRef K0 As Integer, ByRef k1 As Integer, ByRef k2 As Integer, ByRef kJ As Integer) As Double
        '寻找距K0最近的节点(包括被拆分的节点）
        On Error Resume Next
        Dim x As Double, y As Double, z As Double
        Dim XYZ2 As Double
        Dim DSX As Double
        Dim ww As Integer
        NODECLOSE3DA = 10000
        ' Clamps the start to 1. Because k1 is ByRef, the caller's variable changes too.
        If k1 < 1 Then k1 = 1
        ' K0 is not excluded here, so when it lies within k1..k2 it is found at distance 0 and kJ
        ' becomes K0. kJ is left unchanged if every node is 10000 or farther away.
        For ww = k1 To k2
            x = Xyz(ww, 0) - Xyz(K0, 0)
            y = Xyz(ww, 1) - Xyz(K0, 1)
            z = Xyz(ww, 2) - Xyz(K0, 2)
            XYZ2 = Math.Sqrt(x * x + y * y + z * z)
            If NODECLOSE3DA > XYZ2 Then
                NODECLOSE3DA = XYZ2
                kJ = ww
            End If
        Next ww
    End Function

    Function NODECLOSE3D(ByRef K0 As Integer, ByRef k1 As Integer, ByRef k2 As Integer, ByRef kJ As Integer) As Double
        On Error Resume Next
        Dim x As Double, y As Double, z As Double
        Dim XYZ2 As Double
        Dim DSX As Double
        Dim ww As Integer
        NODECLOSE3D = 10000 '注意必须要大于HBML2
        If k1 < 1 Then k1 = 1
        For ww = k1 To k2
            ' Unlike NODECLOSE3DA, this skips K0 itself and every node whose JLBRB entry is not 0,
            ' giving the nearest other such node in k1..k2.
            If ww <> K0 And JLBRB(ww) = 0 Then
                x = Xyz(ww, 0) - Xyz(K0, 0)
                y = Xyz(ww, 1) - Xyz(K0, 1)
                z = Xyz(ww, 2) - Xyz(K0, 2)
                XYZ2 = Math.Sqrt(x * x + y * y + z * z)
                If NODECLOSE3D > XYZ2 Then
                    NODECLOSE3D = XYZ2
                    kJ = ww
                End If
            End If
        Next ww
    End Function

    '消除缝隙，移动结点
    Sub AddGB(ByRef KF As Integer, ByRef KFJ(,) As Integer, ByVal KX As Integer, ByVal KN As Integer, ByVal KB As Integer, ByRef XYZ_Ele As XYZ_Element)

        '边界单元从单元中删除，

        Dim m1 As Integer, k As Integer, kk As Integer, mk As Integer
        Dim i As Integer, j As Integer, kkj As Integer
        Dim DX As Double, DY As Double
        Dim DXY As Double
        Dim MINDXY As Double

        ' Works in two passes over the KF rows of KFJ, whose columns 0 and 1 hold nodes. The first
        ' pass fills in or reroutes row ends; the second removes rows that have become degenerate
        ' or redundant and shrinks KF.
        m1 = 0

        For i = 1 To KF
            ' A negative second entry marks a row still to be resolved. It is replaced by the
            ' beam-end node nearest to KFJ(i, 0), searched over beams KB+1 to XYZ_Ele.Beam.
            If KFJ(i, 1) < 0 Then
                MINDXY = 10000
                kkj = 0
                For k = KB + 1 To XYZ_Ele.Beam
                    For j = 0 To 1
                        ' A beam end counts only if its node has JLBRB 0 and neither end of that
                        ' beam is -KFJ(i, 1) or KFJ(i, 0). VB And does not short-circuit, so every
                        ' test is evaluated.
                        If XYZ_Ele.BeamN3(k, j) <> -KFJ(i, 1) And
                            XYZ_Ele.BeamN3(k, j) <> KFJ(i, 0) And
                            JLBRB(XYZ_Ele.BeamN3(k, j)) = 0 And
                            XYZ_Ele.BeamN3(k, 1 - j) <> -KFJ(i, 1) And
                            XYZ_Ele.BeamN3(k, 1 - j) <> KFJ(i, 0) Then

                            DXY = Distance3D(Xyz(KFJ(i, 0), 0), Xyz(KFJ(i, 0), 1), Xyz(KFJ(i, 0), 2),
                            Xyz(XYZ_Ele.BeamN3(k, j), 0), Xyz(XYZ_Ele.BeamN3(k, j), 1), Xyz(XYZ_Ele.BeamN3(k, j), 2))
                            If MINDXY > DXY Then
                                MINDXY = DXY
                                kkj = XYZ_Ele.BeamN3(k, j)
                            End If
                        End If
                    Next j
                Next k
                ' If no beam qualified, kkj is still 0 and the row's second node becomes 0.
                KFJ(i, 1) = kkj
            End If

            For j = 0 To 1
                For k = 1 To KF
                    If k <> i Then
                        For kk = 0 To 1
                            If KFJ(i, j) = KFJ(k, kk) And
                                KFJ(i, 1 - j) <> KFJ(k, 1 - kk) Then

                                ' Both products are at most 0 when the other row's far node lies
                                ' between this row's two nodes in X and in Y, inclusive. For
                                ' example, X values 0 and 4 with the far node at 2 give (2)(-2) =
                                ' -4. The shared end of row i is then moved to that intermediate
                                ' node.
                                If (Xyz(KFJ(k, 1 - kk), 0) - Xyz(KFJ(i, 0), 0)) * (Xyz(KFJ(k, 1 - kk), 0) - Xyz(KFJ(i, 1), 0)) <= 0 And
                                    (Xyz(KFJ(k, 1 - kk), 1) - Xyz(KFJ(i, 0), 1)) * (Xyz(KFJ(k, 1 - kk), 1) - Xyz(KFJ(i, 1), 1)) <= 0 Then

                                    KFJ(i, j) = KFJ(k, 1 - kk)

                                End If
                            End If
                        Next kk
                    End If
                Next k
            Next j
        Next i

        ' kkj now counts removed rows; rows past KF - kkj are stale copies left behind by the
        ' shifting below.
        kkj = 0

        i = 0
        Do While i < KF - kkj
            i = i + 1
            ' And binds tighter than Or. A row is removed when both of its nodes are the same
            ' positive node, when KFJTRUE finds the same pair later, or when KFJTRUE2 accepts it.
            ' Or does not short-circuit, so both helper calls run every time.
            If KFJ(i, 1) = KFJ(i, 0) And KFJ(i, 0) > 0 Or
            KFJTRUE(KFJ, KF, i, kkj) Or
            KFJTRUE2(KFJ, KF, i, kkj, KX) Then

                kkj = kkj + 1
                ' Shifts every later row up one place over the removed row. Stepping i back makes
                ' the row moved into slot i get tested on the next pass.
                For k = i To KF - kkj
                    For j = 0 To 1
                        KFJ(k, j) = KFJ(k + 1, j)
                    Next j
                Next k
                i = i - 1
            End If
        Loop

        KF = KF - kkj

    End Sub

    Function KFJTRUE(ByRef KFJ(,) As Integer, ByRef KF As Integer, ByRef j As Integer, ByRef m As Integer) As Boolean
        On Error Resume Next
        Dim i As Integer
        ' Checks only later rows up to KF - m, the last row still in use, and matches the pair in
        ' either order; for example, (3,7) matches (7,3).
        For i = j + 1 To KF - m
            If KFJ(j, 0) = KFJ(i, 0) And KFJ(j, 1) = KFJ(i, 1) Or
            KFJ(j, 0) = KFJ(i, 1) And KFJ(j, 1) = KFJ(i, 0) Then
                KFJTRUE = True
                Exit Function
            End If
        Next i
        KFJTRUE = False
    End Function

    Function KFJTRUE2(ByRef KFJ(,) As Integer, ByRef KF As Integer, ByRef j As Integer, ByRef m As Integer, ByRef kx As Integer) As Boolean
        '一个面对应两个面，插值去掉的表面（1=-1,即内部单元），暗桩内部面点（只有一个单元面），等周边面，
        '以免其在小NC里，有这样的以为单元对应，在插值的时候，有很多面被去除，而漏掉，因为单元面的编码都是一样
        On Error Resume Next
        Dim i As Integer, j1 As Integer, j2 As Integer
        ' Only the first later row sharing any node with row j decides the result: True if that
        ' row's other node is below kx, otherwise False. Rows after it are not examined.
        For i = j + 1 To KF - m
            For j1 = 0 To 1
                For j2 = 0 To 1
                    If KFJ(j, j2) = KFJ(i, j1) Then
                        If KFJ(i, 1 - j1) < kx Then
                            KFJTRUE2 = True
                        End If
                        Exit Function
                    End If
                Next j2
            Next j1
        Next i
        KFJTRUE2 = False
    End Function

    '合理化荷载
    Function GetLoad(ByRef LoadP As LoadPosition) As Boolean
        Dim i As Integer, j As Integer
        Dim NX As Double, NY As Double, NZ As Double
        Dim x0 As Double, y0 As Double, Z0 As Double
        Dim XX As Double, YY As Double, ZZ As Double
        Dim A0 As Double
        Dim LINENO_d As Integer

        GetLoad = False
        LoadP.HZGKZS = HZGKZS
        ReDim LoadP.JZZLS(HZGKZS), LoadP.QCHZS(HZGKZS)
        Dim JZLXS As Integer, QCLXS As Integer
        Dim JZLXSN As Integer, QCLXSN As Integer

        ' Both counters start at -1, so after summing they equal the last zero-based row index.
        ' For example, point-load counts 2 and 3 give -1 + 5 = 4, and ReDim (4, 6) then holds
        ' exactly five rows.
        JZLXS = -1
        QCLXS = -1
        For j = 1 To HZGKZS
            JZLXS = JZLXS + JZZLS(j)
            QCLXS = QCLXS + QCHZS(j)
            LoadP.JZZLS(j) = JZZLS(j)
            LoadP.QCHZS(j) = QCHZS(j)
        Next j

        ReDim LoadP.JZLCS(JZLXS, 6)
        ReDim LoadP.QCHZCS(QCLXS, 10), LoadP.QCHZZZ(QCLXS, 4)
        '把节点荷载改成集中力+力矩形式
        If HZGKZS > 0 Then
            ' The counters reset to -1 and rise by one per load, so rows are written case by case
            ' in the same order that GetNode_Force walks with Kx and NNXS2.
            JZLXS = -1
            QCLXS = -1
            For j = 1 To HZGKZS
                If JZZLS(j) > 0 Then
                    For i = 1 To JZZLS(j)
                        x0 = JZZLXXD(i, 0, j)
                        y0 = JZZLXXD(i, 1, j)
                        Z0 = JZZLXXD(i, 2, j)
                        ' XYZLXKJZBPYJS supplies the position XX, YY, ZZ and the angle A0 for x0,
                        ' y0. For point loads, the load's own third value Z0 is added to ZZ.
                        Call XYZLXKJZBPYJS(x0, y0, XX, YY, ZZ, A0)
                        ' Type 1 points along angle A0, type 2 along A0 rotated by -pi_2, and type
                        ' 3 straight along Z. CSng rounds each component to single precision
                        ' before it is stored as Double.
                        If JZZLXXI(i, j) = 1 Then
                            NX = CSng(Math.Cos(A0))
                            NY = CSng(Math.Sin(A0))
                            NZ = 0
                        End If
                        If JZZLXXI(i, j) = 2 Then
                            NX = CSng(Math.Cos(A0 - pi_2))
                            NY = CSng(Math.Sin(A0 - pi_2))
                            NZ = 0
                        End If
                        If JZZLXXI(i, j) = 3 Then
                            NX = 0
                            NY = 0
                            NZ = 1
                        End If
                        ' A negative magnitude reverses the direction and is stored as its
                        ' absolute value, so column 6 is never negative.
                        If JZZLXXD(i, 3, j) < 0 Then
                            NX = -NX
                            NY = -NY
                            NZ = -NZ
                        End If

                        JZLXS = JZLXS + 1
                        LoadP.JZLCS(JZLXS, 0) = NX
                        LoadP.JZLCS(JZLXS, 1) = NY
                        LoadP.JZLCS(JZLXS, 2) = NZ
                        LoadP.JZLCS(JZLXS, 3) = XX
                        LoadP.JZLCS(JZLXS, 4) = YY
                        LoadP.JZLCS(JZLXS, 5) = ZZ + Z0
                        LoadP.JZLCS(JZLXS, 6) = Math.Abs(JZZLXXD(i, 3, j))
                    Next i
                End If

                If QCHZS(j) > 0 Then
                    For i = 1 To QCHZS(j)
                        x0 = QCHZXXD(i, 1, j)
                        y0 = QCHZXXD(i, 2, j)
                        Call XYZLXKJZBPYJS(x0, y0, XX, YY, ZZ, A0)
                        ' Strip loads always take the in-plane direction of A0; the flag value 1
                        ' in QCHZXXI(i, 2, j) reverses it.
                        NX = CSng(Math.Cos(A0))
                        NY = CSng(Math.Sin(A0))
                        NZ = 0

                        If QCHZXXI(i, 2, j) = 1 Then
                            NX = -NX
                            NY = -NY
                            NZ = -NZ
                        End If

                        QCLXS = QCLXS + 1
                        LoadP.QCHZCS(QCLXS, 0) = NX
                        LoadP.QCHZCS(QCLXS, 1) = NY
                        LoadP.QCHZCS(QCLXS, 2) = NZ
                        LoadP.QCHZCS(QCLXS, 3) = XX
                        LoadP.QCHZCS(QCLXS, 4) = YY
                        LoadP.QCHZCS(QCLXS, 5) = ZZ
                        ' Columns 6 to 10 take the odd columns 1, 3, 5, 7 and 9 of the QCLXD row
                        ' chosen by QCHZXXI(i, 1, j). QCHZZZ takes half of the even columns 2 to
                        ' 10, with the sign reversed.
                        LoadP.QCHZCS(QCLXS, 6) = QCLXD(QCHZXXI(i, 1, j), 1)
                        LoadP.QCHZCS(QCLXS, 7) = QCLXD(QCHZXXI(i, 1, j), 3)
                        LoadP.QCHZCS(QCLXS, 8) = QCLXD(QCHZXXI(i, 1, j), 5)
                        LoadP.QCHZCS(QCLXS, 9) = QCLXD(QCHZXXI(i, 1, j), 7)
                        LoadP.QCHZCS(QCLXS, 10) = QCLXD(QCHZXXI(i, 1, j), 9)

                        LoadP.QCHZZZ(QCLXS, 0) = -0.5 * QCLXD(QCHZXXI(i, 1, j), 2)
                        LoadP.QCHZZZ(QCLXS, 1) = -0.5 * QCLXD(QCHZXXI(i, 1, j), 4)
                        LoadP.QCHZZZ(QCLXS, 2) = -0.5 * QCLXD(QCHZXXI(i, 1, j), 6)
                        LoadP.QCHZZZ(QCLXS, 3) = -0.5 * QCLXD(QCHZXXI(i, 1, j), 8)
                        LoadP.QCHZZZ(QCLXS, 4) = -0.5 * QCLXD(QCHZXXI(i, 1, j), 10)

                    Next i
                End If
            Next j
        End If
        GetLoad = True
    End Function

    '合理化荷节点载，计算单元节点载荷列
    Function GetNode_Force(ByRef XYZ_Ele As XYZ_Element, ByRef LoadP As LoadPosition, ByRef LoadF As Node_Force) As Boolean
        On Error Resume Next
        GetNode_Force = False
        Dim i As Integer, j As Integer
        Dim NNXS1 As Integer, NNXS2 As Integer
        Dim A0 As Integer, A1 As Integer
        Dim AA0 As Double, AA1 As Double, NNXS As Double

        Dim SXX(,) As Integer
        Dim SXX_JUZHEN(,) As Integer
        Dim TRUESS() As Boolean
        Dim TRUESS2 As Integer
        Dim SXT As Integer
        Dim k As Integer
        Dim Kx As Integer

        Dim YBNW_2(1) As Double
        Dim YBNY_2(1) As Double

        LoadF.HZGKZS = LoadP.HZGKZS
        ReDim LoadF.JZZLS(LoadF.HZGKZS)
        ReDim LoadF.QCHZS(LoadF.HZGKZS)

        ' Capacity is estimated at 8 output rows per point load and 80 per strip load; the arrays
        ' are trimmed to their real size at the end.
        NNXS1 = 0
        NNXS2 = 0
        For i = 1 To LoadF.HZGKZS
            NNXS1 = NNXS1 + LoadP.JZZLS(i) * 8
            NNXS2 = NNXS2 + LoadP.QCHZS(i) * 80
        Next i

        ReDim LoadF.JZLCSI(NNXS1, 2)
        ReDim LoadF.QCHZCSI(NNXS2, 2)

        ' NNXS2 and Kx index the input strip and point rows. NNXS1 and SXT are handed to the
        ' AddForce calls and afterwards treated as the last filled rows of QCHZCSI and JZLCSI. A0
        ' and A1 keep those last rows as of the end of the previous case.
        NNXS1 = -1
        NNXS2 = -1
        SXT = -1
        Kx = -1
        A0 = -1
        A1 = -1

        For j = 1 To LoadP.HZGKZS

            For i = 1 To LoadP.JZZLS(j)
                Kx = Kx + 1
                ' A direction whose Z component is within 0.009 of ±1 counts as vertical and goes
                ' through AddForceZ with that sign. Otherwise the X and Y shares go through
                ' AddForceX and AddForceY, each only when its size exceeds 0.009.
                If Math.Abs(Math.Abs(LoadP.JZLCS(Kx, 2)) - 1) < 0.009 Then
                    NNXS = LoadP.JZLCS(Kx, 6) * Math.Sign(LoadP.JZLCS(Kx, 2))
                    If Math.Abs(NNXS) > 0.009 Then
                        Call AddForceZ(SXT,
                                    LoadP.JZLCS(Kx, 3),
                                    LoadP.JZLCS(Kx, 4),
                                    LoadP.JZLCS(Kx, 5),
                                    NNXS, XYZ_Ele, LoadF.JZLCSI)
                    End If
                Else
                    AA0 = LoadP.JZLCS(Kx, 6) * LoadP.JZLCS(Kx, 0)
                    If Math.Abs(AA0) > 0.009 Then
                        Call AddForceX(SXT,
                                LoadP.JZLCS(Kx, 3),
                                LoadP.JZLCS(Kx, 4),
                                LoadP.JZLCS(Kx, 5),
                                AA0, XYZ_Ele, LoadF.JZLCSI)
                    End If

                    AA1 = LoadP.JZLCS(Kx, 6) * LoadP.JZLCS(Kx, 1)

                    If Math.Abs(AA1) > 0.009 Then
                        Call AddForceY(SXT,
                                LoadP.JZLCS(Kx, 3),
                                LoadP.JZLCS(Kx, 4),
                                LoadP.JZLCS(Kx, 5),
                                AA1, XYZ_Ele, LoadF.JZLCSI)
                    End If

                End If
            Next i

            '每个施工阶段开始的序号
            For i = 1 To LoadP.QCHZS(j)
                NNXS2 = NNXS2 + 1
                '计算两端面节点载荷，X、Y、距Z轴的距离
                AA1 = 0.5 * LoadP.QCHZCS(NNXS2, 6) * LoadP.QCHZCS(NNXS2, 1)
                AA0 = 0.5 * LoadP.QCHZCS(NNXS2, 6) * LoadP.QCHZCS(NNXS2, 0)
                YBNW_2(0) = LoadP.QCHZCS(NNXS2, 3) - AA1
                YBNY_2(0) = LoadP.QCHZCS(NNXS2, 4) + AA0
                YBNW_2(1) = LoadP.QCHZCS(NNXS2, 3) + AA1
                YBNY_2(1) = LoadP.QCHZCS(NNXS2, 4) - AA0
                ' Both points use the height stored in column 5.
                NNXS = LoadP.QCHZCS(NNXS2, 5)
                For k = 0 To 4
                    ' Each of the five stations applies QCHZZZ(k) at both points, so together the
                    ' pair carries the full negated even-column value from QCLXD. Values within
                    ' 0.009 of zero are skipped.
                    If Math.Abs(LoadP.QCHZZZ(NNXS2, k)) > 0.009 Then
                        '求集中力（侧面面积，垂直侧面的荷载）
                        Call AddForceZ(NNXS1, YBNW_2(0), YBNY_2(0), NNXS,
                                    LoadP.QCHZZZ(NNXS2, k), XYZ_Ele, LoadF.QCHZCSI)
                        Call AddForceZ(NNXS1, YBNW_2(1), YBNY_2(1), NNXS,
                                    LoadP.QCHZZZ(NNXS2, k), XYZ_Ele, LoadF.QCHZCSI)
                    End If

                    ' Between stations, both points step back along (NX, NY) by the spacing in
                    ' column 7 + k, so four spacings give five stations. For example, spacing 3
                    ' with direction (1, 0) moves (10, 1) to (7, 1).
                    If k < 4 Then
                        '-------已经求出一个侧面（1,5,9...）k=0,5 ..二个侧面(2,6,10)k=1,6..
                        AA0 = LoadP.QCHZCS(NNXS2, 7 + k) * LoadP.QCHZCS(NNXS2, 0)
                        AA1 = LoadP.QCHZCS(NNXS2, 7 + k) * LoadP.QCHZCS(NNXS2, 1)
                        YBNW_2(0) = YBNW_2(0) - AA0
                        YBNY_2(0) = YBNY_2(0) - AA1
                        YBNW_2(1) = YBNW_2(1) - AA0
                        YBNY_2(1) = YBNY_2(1) - AA1
                    End If
                Next k
            Next i
            '在每踏步内去除重复合的荷载--------------------

            If NNXS1 >= 0 Then
                TRUESS2 = A0
                ReDim TRUESS(NNXS1)
                For i = A0 + 1 To NNXS1
                    If Not TRUESS(i) Then
                        TRUESS2 = TRUESS2 + 1
                        LoadF.QCHZCSI(TRUESS2, 0) = LoadF.QCHZCSI(i, 0)
                        LoadF.QCHZCSI(TRUESS2, 1) = LoadF.QCHZCSI(i, 1)
                        LoadF.QCHZCSI(TRUESS2, 2) = LoadF.QCHZCSI(i, 2)
                        For k = i + 1 To NNXS1
                            If Not TRUESS(k) And LoadF.QCHZCSI(TRUESS2, 0) = LoadF.QCHZCSI(k, 0) And LoadF.QCHZCSI(TRUESS2, 1) = LoadF.QCHZCSI(k, 1) Then
                                LoadF.QCHZCSI(TRUESS2, 2) = LoadF.QCHZCSI(TRUESS2, 2) + LoadF.QCHZCSI(k, 2)
                                TRUESS(k) = True
                            End If
                        Next k
                    End If
                Next i
                LoadF.QCHZS(j) = TRUESS2 - A0
                ' Pulling the cursor back to the last merged row makes the next case write
                ' directly after it.
                NNXS1 = TRUESS2
            End If

            ' Applies the same merge to this case's point-load rows after A1.
            If SXT >= 0 Then
                TRUESS2 = A1
                ReDim TRUESS(SXT)
                For i = A1 + 1 To SXT
                    If Not TRUESS(i) Then
                        TRUESS2 = TRUESS2 + 1
                        LoadF.JZLCSI(TRUESS2, 0) = LoadF.JZLCSI(i, 0)
                        LoadF.JZLCSI(TRUESS2, 1) = LoadF.JZLCSI(i, 1)
                        LoadF.JZLCSI(TRUESS2, 2) = LoadF.JZLCSI(i, 2)
                        For k = i + 1 To SXT
                            If Not TRUESS(k) And LoadF.JZLCSI(TRUESS2, 0) = LoadF.JZLCSI(k, 0) And LoadF.JZLCSI(TRUESS2, 1) = LoadF.JZLCSI(k, 1) Then
                                LoadF.JZLCSI(TRUESS2, 2) = LoadF.JZLCSI(TRUESS2, 2) + LoadF.JZLCSI(k, 2)
                                TRUESS(k) = True
                            End If
                        Next k
                    End If
                Next i
                LoadF.JZZLS(j) = TRUESS2 - A1
                SXT = TRUESS2
            End If

            ' Records the end of this case so the next case's merges start after it.
            A0 = NNXS1
            A1 = SXT

        Next j

        LoadF.QCLSZS = NNXS1
        LoadF.JZLZS = SXT

        ' Copies the merged rows into arrays of exact size. With no loads at all, the counts stay
        ' -1 and the resulting arrays have no rows.
        ReDim SXX(LoadF.JZLZS, 2), SXX_JUZHEN(LoadF.QCLSZS, 2)

        For k = 0 To 2
            For i = 0 To LoadF.JZLZS
                SXX(i, k) = LoadF.JZLCSI(i, k)
            Next i
            For i = 0 To LoadF.QCLSZS
                SXX_JUZHEN(i, k) = LoadF.QCHZCSI(i, k)
            Next i
        Next k

        ReDim LoadF.JZLCSI(LoadF.JZLZS, 2)
        ReDim LoadF.QCHZCSI(LoadF.QCLSZS, 2)

        LoadF.JZLCSI = SXX
        LoadF.QCHZCSI = SXX_JUZHEN

        GetNode_Force = True
    End Function

    '计算点到线距离
    Function DianXianJu3D(ByVal x0 As Double, ByVal y0 As Double, ByVal z0 As Double, ByVal x1 As Double, ByVal y1 As Double, ByVal z1 As Double,
                   ByVal x2 As Double, ByVal y2 As Double, ByVal z2 As Double) As Double
        Dim DD0 As Double, Dd1 As Double, DD2 As Double, DD3 As Double, DDZ As Double
        Dim DX1 As Double, DY1 As Double, DZ1 As Double

        DX1 = x2 - x1
        DY1 = y2 - y1
        DZ1 = z2 - z1
        ' Dd1 is the length of the segment from point 1 to point 2.
        Dd1 = Math.Sqrt(DX1 * DX1 + DY1 * DY1 + DZ1 * DZ1)

        DD0 = y0 - 0.5 * (y1 + y2)
        DDZ = z0 - 0.5 * (z1 + z2)
        DD2 = x0 - 0.5 * (x1 + x2)
        DD3 = Math.Sqrt(DD0 * DD0 + DDZ * DDZ + DD2 * DD2)

        ' If the segment is shorter than 0.009, or the point is farther from its midpoint than the
        ' segment is long, the distance to the midpoint is returned instead. For example, segment
        ' (0,0,0)-(2,0,0) and point (10,0,0) give 9.
        If Dd1 < 0.009 Or DD3 > Dd1 Then
            DianXianJu3D = DD3
        Else

            ' Otherwise, the cross product of (point − point 1) with the segment vector, divided
            ' by the segment length, gives the perpendicular distance to the line. For example,
            ' point (1,1,0) with the same segment gives |(0,0,-2)| / 2 = 1.
            DD0 = (y0 - y1) * DZ1 - (z0 - z1) * DY1
            DDZ = (z0 - z1) * DX1 - (x0 - x1) * DZ1
            DD2 = (x0 - x1) * DY1 - (y0 - y1) * DX1
            DD3 = Math.Sqrt(DD0 * DD0 + DDZ * DDZ + DD2 * DD2)
            DianXianJu3D = DD3 / Dd1
        End If

    End Function

    '判断点是否在圆弧面上，或四边形到面上，包括某些点正好在面上
    Function QUYUSHELL(ByVal wucha As Double, ByVal xx As Double, ByVal yy As Double, ByVal zz As Double, ByVal kN As Integer, ByRef XYZ_Ele As XYZ_Element) As Boolean
        'wucha=0.01 ,判断表面（单元表面）
        'wucha=10 ,判断内部点是否在表面（单元表面）附件有没有临近点
        'wucha=399 搜索内部单元
        QUYUSHELL = QUYUS3DS(wucha, xx, yy, zz, XYZ_Ele.ShellN4(kN, 1), XYZ_Ele.ShellN4(kN, 2), XYZ_Ele.ShellN4(kN, 3), XYZ_Ele.ShellN4(kN, 4), XYZ_Ele)
    End Function

    Function QUYUS3DS(ByVal wucha As Double, ByVal xx As Double, ByVal yy As Double, ByVal zz As Double, ByVal k1 As Integer, ByVal k2 As Integer, ByVal k3 As Integer, ByVal k4 As Integer, ByRef XYZ_Ele As XYZ_Element) As Boolean
        Dim i As Integer
        Dim j As Integer
        Dim k As Integer
        Dim mi As Integer
        Dim MAXDD_XYZ As Double
        Dim SZYB(4, 1) As Double
        Dim SZYB2(1) As Double
        Dim mm(4, 2) As Double
        Dim mm2(2) As Double
        '以KK为中心的距离最远点，
        QUYUS3DS = False
        mm2(0) = xx
        mm2(1) = yy
        mm2(2) = zz

        ' Row 0 of mm is unused; rows 1 to 4 hold corners k1 to k4 in the order given, and QUYU4D
        ' receives them in that order.
        mm(1, 0) = XYZ_Ele.X(k1)
        mm(1, 1) = XYZ_Ele.Y(k1)
        mm(1, 2) = XYZ_Ele.Z(k1)
        mm(2, 0) = XYZ_Ele.X(k2)
        mm(2, 1) = XYZ_Ele.Y(k2)
        mm(2, 2) = XYZ_Ele.Z(k2)
        mm(3, 0) = XYZ_Ele.X(k3)
        mm(3, 1) = XYZ_Ele.Y(k3)
        mm(3, 2) = XYZ_Ele.Z(k3)
        mm(4, 0) = XYZ_Ele.X(k4)
        mm(4, 1) = XYZ_Ele.Y(k4)
        mm(4, 2) = XYZ_Ele.Z(k4)

        ' For each axis in turn (X, Y, then Z), finds how far the farthest corner lies from the
        ' point along that axis. The first axis whose spread is under wucha is treated as the flat
        ' direction.
        For k = 0 To 2
            '求得各序列的最大距离
            MAXDD_XYZ = -1000000
            For j = 1 To 4
                If Math.Abs(mm(j, k) - mm2(k)) > MAXDD_XYZ Then
                    MAXDD_XYZ = Math.Abs(mm(j, k) - mm2(k))
                End If
            Next j

            ' When every corner is within wucha of the point along axis k, the answer is the
            ' single two-coordinate check on the other two axes. For example, corners all at z = 5
            ' with the point at z = 5.004 and wucha 0.01 drop Z, provided X and Y spread wider.
            If MAXDD_XYZ < wucha Then
                mi = -1
                For j = 0 To 2 '选小z序列,序号对1.
                    If j <> k Then
                        mi = mi + 1
                        SZYB2(mi) = mm2(j)
                        For i = 1 To 4
                            SZYB(i, mi) = mm(i, j)
                        Next i
                    End If
                Next j
                QUYUS3DS = QUYU4D(SZYB2, SZYB)
                GoTo 100
            End If
        Next k

        ' Otherwise, the point must pass QUYU4D in all three projections, dropping X, then Y, then
        ' Z. The first failure leaves the result False and jumps to label 100.
        For k = 0 To 2
            mi = -1

            For j = 0 To 2 '选小z序列,序号对1.
                If j <> k Then
                    mi = mi + 1
                    SZYB2(mi) = mm2(j)
                    For i = 1 To 4
                        SZYB(i, mi) = mm(i, j)
                    Next i
                End If
            Next j
            If Not QUYU4D(SZYB2, SZYB) Then
                GoTo 100
            End If
        Next k

        QUYUS3DS = True
100:
    End Function

    Function QUYU3DSolid(ByVal wucha As Double, ByVal xx As Double, ByVal yy As Double, ByVal zz As Double, ByVal kN As Integer, ByRef XYZ_Ele As XYZ_Element) As Boolean
        ' Returns True when QUYUS3DS accepts the point on the face of nodes 0 to 3, else on the
        ' face of nodes 4 to 7, else on any of the four side faces. The result is False only when
        ' all six faces fail.
        Dim j As Integer, j2 As Integer
        '先判断单元是两个面，表面两两相对
        If QUYUS3DS(wucha, xx, yy, zz,
            XYZ_Ele.SolidN8(kN, 0), XYZ_Ele.SolidN8(kN, 1), XYZ_Ele.SolidN8(kN, 2), XYZ_Ele.SolidN8(kN, 3), XYZ_Ele) Then
            '如果不是标准的四棱柱，那么按两头低相对的底面判断是否在同一面
        ElseIf QUYUS3DS(wucha, xx, yy, zz, XYZ_Ele.SolidN8(kN, 4), XYZ_Ele.SolidN8(kN, 5), XYZ_Ele.SolidN8(kN, 6), XYZ_Ele.SolidN8(kN, 7), XYZ_Ele) Then
        Else
            '否则，将单元如切西瓜一样分为六块，判断是否内部点在其中
            For j = 0 To 3
                j2 = j + 1
                ' Wraps the last side back to the first node, so j = 3 uses nodes 3, 0, 4 and 7.
                If j = 3 Then j2 = 0
                If QUYUS3DS(wucha, xx, yy, zz, XYZ_Ele.SolidN8(kN, j), XYZ_Ele.SolidN8(kN, j2), XYZ_Ele.SolidN8(kN, j2 + 4), XYZ_Ele.SolidN8(kN, j + 4), XYZ_Ele) Then
                    Return True
                End If
            Next j
            Return False
        End If
        Return True
    End Function

End Module
