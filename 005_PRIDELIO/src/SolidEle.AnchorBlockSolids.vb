' Builds solid finite elements for the chiban region between section stations. ChiBanSbx0 lays out
' the bottom strip of quads in SXZB(0,...) and sets JMK(0). ChiBanBJ clips the three ChibanXD
' boundary rows against the section outline JiemianTX and rewrites ChibanXD as a list of k2
' segments. AddChiBanSolid sweeps the quads along stations X, creating or merging nodes in Xyz and
' writing eight-node connectivity into XYZ_Ele.SolidN8. AddChiBanSolid2 then trims incomplete
' elements and adds a midpoint node on each longitudinal edge. Module state (NodeNumber,
' NodeStructure, Xyz, JLBRB, SXZB, JMK) carries data between the calls.
Option Strict Off
Option Explicit On

Imports System.Math
Partial Module SolidEle
    '**************加齿板单元**************
    '**************加齿板单元**************
    Public Sub ChiBanBJ(ByRef lk As Integer, ByRef k2 As Integer, ByVal ChibanXD(,) As Double, ByVal Xj() As Double, ByVal Yj() As Double, ByVal jd() As Integer)
        '**************计算齿板三个圈曲线与截面的交点**************
        Dim Chibans, Chibanlk, Maxlk As Double
        Dim k, kj, k1, j As Integer
        Dim x, y As Double
        ' Chibanlk is the sign of row 2's y span (+1, -1 or 0) and sets which way the 0.03 offsets
        ' move row 1. ChibanXD is passed ByVal but is an array, so every element written here is
        ' seen by the caller, as are Xj, Yj and jd. k2 returns how many rows of ChibanXD now
        ' describe the outline.
        Chibanlk = Sign(ChibanXD(2, 4) - ChibanXD(2, 2))
        ' Each of rows 1 to 3 is a segment x1,y1,x2,y2. Of the section segments it crosses, the
        ' hit kept is the one whose y is nearest ChibanXD(1,2); hits 1000 or more away in y are
        ' never kept. jd is written only on a hit, so the caller must pass it cleared for a zero
        ' to mean no crossing.
        For k1 = 1 To 3
            Maxlk = 1000
            For k = 1 To XIANSHU
                Call JiaoDian2Line(x, y, JiemianTX(k, 1), JiemianTX(k, 2), JiemianTX(k, 3), JiemianTX(k, 4), ChibanXD(k1, 1), ChibanXD(k1, 2), ChibanXD(k1, 3), ChibanXD(k1, 4))
                ' A hit counts only inside the bounding box of both segments: each product is zero
                ' or negative exactly when the coordinate lies between the two ends.
                If (x - ChibanXD(k1, 1)) * (x - ChibanXD(k1, 3)) <= 0 And (y - ChibanXD(k1, 2)) * (y - ChibanXD(k1, 4)) <= 0 Then
                    If (x - JiemianTX(k, 1)) * (x - JiemianTX(k, 3)) <= 0 And (y - JiemianTX(k, 2)) * (y - JiemianTX(k, 4)) <= 0 Then
                        Chibans = Abs(y - ChibanXD(1, 2))
                        If Maxlk > Chibans Then
                            Maxlk = Chibans
                            Xj(k1) = x
                            Yj(k1) = y
                            jd(k1) = k
                        End If
                    End If
                End If
            Next k
        Next k1

        ' When all three rows cross, only two crossings are used: whichever of crossings 2 and 3
        ' is nearer in x to crossing 1 is dropped. Example: Xj = 1.0, 1.2, 2.0 clears entry 2.
        If jd(1) > 0 And jd(2) > 0 And jd(3) > 0 Then
            If Abs(Xj(1) - Xj(2)) < Abs(Xj(1) - Xj(3)) Then
                Xj(2) = 0
                Yj(2) = 0
                jd(2) = 0
            Else
                Xj(3) = 0
                Yj(3) = 0
                jd(3) = 0
            End If
        End If
        '与截面只有一个交点
        If jd(1) > 0 And (jd(1) = jd(2) Or jd(1) = jd(3)) Then
            ' Reached when crossing 1 lies on the same section segment as crossing 2 or 3. The
            ' outline becomes four rows, the fourth running from the other crossing to crossing 1.
            k2 = 4
            If jd(2) > 0 Then
                ChibanXD(1, 3) = Xj(1)
                ' Row 1 is kept at least 0.03 long in x; when it is stretched, crossing 2 and the
                ' start of row 2 move by the same amount so the rows stay joined.
                If Abs(ChibanXD(1, 1) - ChibanXD(1, 3)) < 0.03 Then
                    ChibanXD(1, 1) = ChibanXD(1, 3) - 0.03
                    Xj(2) = Xj(2) + ChibanXD(1, 1) - ChibanXD(2, 1)
                    ChibanXD(2, 1) = ChibanXD(1, 1)
                End If
                ChibanXD(3, 1) = Xj(1)
                ChibanXD(3, 3) = Xj(1)
                ChibanXD(3, 4) = Yj(1)
                ChibanXD(2, 3) = Xj(2)
                ChibanXD(2, 4) = Yj(2)
                ChibanXD(k2, 1) = Xj(2)
                ChibanXD(k2, 2) = Yj(2)
            Else
                ChibanXD(1, 1) = Xj(1)
                If Abs(ChibanXD(1, 1) - ChibanXD(1, 3)) < 0.03 Then
                    ChibanXD(1, 3) = ChibanXD(1, 1) + 0.03
                    Xj(3) = Xj(3) + ChibanXD(1, 3) - ChibanXD(3, 1)
                    ChibanXD(3, 1) = ChibanXD(1, 3)
                End If
                ChibanXD(2, 1) = Xj(1)
                ChibanXD(2, 3) = Xj(1)
                ChibanXD(2, 4) = Yj(1)
                ChibanXD(3, 3) = Xj(3)
                ChibanXD(3, 4) = Yj(3)
                ChibanXD(k2, 1) = Xj(3)
                ChibanXD(k2, 2) = Yj(3)
            End If
            ChibanXD(k2, 3) = Xj(1)
            ChibanXD(k2, 4) = Yj(1)
            ' Row 1 is then made level and moved 0.03 against Chibanlk, and every row start takes
            ' that y. Example: Chibanlk = 1 and ChibanXD(1,2) = 2.0 give 1.97 for ChibanXD(1,2),
            ' (1,4), (2,2) and (3,2).
            ChibanXD(1, 2) = ChibanXD(1, 2) - 0.03 * Chibanlk
            ChibanXD(1, 4) = ChibanXD(1, 2)
            ChibanXD(2, 2) = ChibanXD(1, 2)
            ChibanXD(3, 2) = ChibanXD(1, 2)

        Else
            '与截面有三个交点
            kj = 3
            k2 = 3
            '截面上限（腹板）坐标
            If Abs(ChibanXD(2, 2) - ChibanXD(2, 4)) < Abs(ChibanXD(3, 2) - ChibanXD(3, 4)) Then y = ChibanXD(3, 4) Else y = ChibanXD(2, 4)
            ' y is the top of whichever of rows 2 and 3 spans more in y. An endpoint of a crossed
            ' section segment is added from Xj(4) on when its x lies between the ends of rows 3
            ' and 2 and its y between ChibanXD(1,4) and y. Points within 0.009 of an earlier one
            ' are dropped. Three crossings give at most six endpoints, so kj stays at most 9 and
            ' fits Xj(10).
            For k1 = 1 To 3
                If jd(k1) > 0 Then
                    For j = 0 To 1
                        If (JiemianTX(jd(k1), j * 2 + 1) - ChibanXD(3, 3)) * (JiemianTX(jd(k1), j * 2 + 1) - ChibanXD(2, 3)) <= 0 And (JiemianTX(jd(k1), j * 2 + 2) - ChibanXD(1, 4)) * (JiemianTX(jd(k1), j * 2 + 2) - y) <= 0 Then
                            kj = kj + 1
                            Xj(kj) = JiemianTX(jd(k1), j * 2 + 1)
                            Yj(kj) = JiemianTX(jd(k1), j * 2 + 2)
                            For k = 1 To kj - 1
                                If Abs(Xj(k) - Xj(kj)) < 0.009 And Abs(Yj(k) - Yj(kj)) < 0.009 Then
                                    kj = kj - 1
                                    Exit For
                                End If
                            Next k
                        End If
                    Next j
                End If
            Next k1
            ' When jd(2) = 0, the starts of rows 1 and 2 move to crossing 1, row 3 ends at
            ' crossing 3, and row 2 ends at Xj(4) if points were added. Otherwise row 1's end and
            ' row 3's start move there, with rows 2 and 3 swapped. Added points are chained into
            ' new rows from k2 = 4: Xj(4), Xj(5) through Xj(kj), then the remaining crossing.
            If jd(1) > 0 Then
                '腹板与截面有一个交点
                If jd(2) = 0 Then
                    ChibanXD(1, 1) = Xj(1)
                    ChibanXD(1, 2) = Yj(1)
                    ChibanXD(2, 1) = Xj(1)
                    ChibanXD(2, 2) = Yj(1)
                    If kj > 3 Then
                        ChibanXD(2, 3) = Xj(4)
                        ChibanXD(2, 4) = Yj(4)
                    End If
                    ChibanXD(3, 3) = Xj(3)
                    ChibanXD(3, 4) = Yj(3)
                    If kj > 3 Then
                        k2 = k2 + 1
                        ChibanXD(k2, 1) = Xj(4)
                        ChibanXD(k2, 2) = Yj(4)
                        For j = 5 To kj
                            ChibanXD(k2, 3) = Xj(j)
                            ChibanXD(k2, 4) = Yj(j)
                            k2 = k2 + 1
                            ChibanXD(k2, 1) = Xj(j)
                            ChibanXD(k2, 2) = Yj(j)
                        Next j
                        ChibanXD(k2, 3) = Xj(3)
                        ChibanXD(k2, 4) = Yj(3)
                    End If
                Else
                    ChibanXD(1, 3) = Xj(1)
                    ChibanXD(1, 4) = Yj(1)
                    ChibanXD(3, 1) = Xj(1)
                    ChibanXD(3, 2) = Yj(1)
                    If kj > 3 Then
                        ChibanXD(3, 3) = Xj(4)
                        ChibanXD(3, 4) = Yj(4)
                    End If
                    ChibanXD(2, 3) = Xj(2)
                    ChibanXD(2, 4) = Yj(2)
                    If kj > 3 Then
                        k2 = k2 + 1
                        ChibanXD(k2, 1) = Xj(4)
                        ChibanXD(k2, 2) = Yj(4)
                        For j = 5 To kj
                            ChibanXD(k2, 3) = Xj(j)
                            ChibanXD(k2, 4) = Yj(j)
                            k2 = k2 + 1
                            ChibanXD(k2, 1) = Xj(j)
                            ChibanXD(k2, 2) = Yj(j)
                        Next j
                        ChibanXD(k2, 3) = Xj(2)
                        ChibanXD(k2, 4) = Yj(2)
                    End If
                End If
            Else
                '腹板1与截面无交点
                For k1 = 2 To 3
                    ' Without crossing 1, only the side rows that crossed are cut at their
                    ' crossing.
                    If jd(k1) > 0 Then
                        ChibanXD(k1, 3) = Xj(k1)
                        ChibanXD(k1, 4) = Yj(k1)
                    End If
                Next k1
                If kj > 3 Then
                    k2 = k2 + 1
                    ' With an added point, two rows are made through it. If row 2's end lies
                    ' farther in y from Yj(2) than row 3's end from Yj(3), they run from crossing
                    ' 2 via Xj(4) to row 3's end. Otherwise they run from crossing 3 via Xj(kj) to
                    ' row 2's end.
                    If Abs(ChibanXD(2, 4) - Yj(2)) > Abs(ChibanXD(3, 4) - Yj(3)) Then
                        ChibanXD(k2, 1) = Xj(2)
                        ChibanXD(k2, 2) = Yj(2)
                        ChibanXD(k2, 3) = Xj(4)
                        ChibanXD(k2, 4) = Yj(4)
                        k2 = k2 + 1
                        ChibanXD(k2, 1) = Xj(4)
                        ChibanXD(k2, 2) = Yj(4)
                        ChibanXD(k2, 3) = ChibanXD(3, 3)
                        ChibanXD(k2, 4) = ChibanXD(3, 4)
                    Else
                        ChibanXD(k2, 1) = Xj(3)
                        ChibanXD(k2, 2) = Yj(3)
                        ChibanXD(k2, 3) = Xj(kj)
                        ChibanXD(k2, 4) = Yj(kj)
                        k2 = k2 + 1
                        ChibanXD(k2, 1) = Xj(kj)
                        ChibanXD(k2, 2) = Yj(kj)
                        ChibanXD(k2, 3) = ChibanXD(2, 3)
                        ChibanXD(k2, 4) = ChibanXD(2, 4)
                    End If
                End If
            End If
        End If
        ' Chibans takes the signed y span of the taller of rows 2 and 3. The closing steps below
        ' run only when it points the same way as row 2 did on entry.
        If Abs(ChibanXD(2, 4) - ChibanXD(2, 2)) > Abs(ChibanXD(3, 4) - ChibanXD(3, 2)) Then
            Chibans = ChibanXD(2, 4) - ChibanXD(2, 2)
        Else
            Chibans = ChibanXD(3, 4) - ChibanXD(3, 2)
        End If


        If Chibanlk * Chibans > 0 Then
            ' If no row was added, row 4 closes the outline from crossing 2 to crossing 3.
            If k2 = 3 Then
                k2 = k2 + 1
                ChibanXD(k2, 1) = Xj(2)
                ChibanXD(k2, 2) = Yj(2)
                ChibanXD(k2, 3) = Xj(3)
                ChibanXD(k2, 4) = Yj(3)
            End If
            ' When lk is positive and above k2, a 0.03 vertical row is added at the row 1 end
            ' beside the side row that is longer in x, and row 1 is moved to meet it. Example:
            ' ChibanXD(1,2) = 2.0 and a rising row 2 give a new row from y 2.0 to 1.97, and
            ' ChibanXD(1,2) becomes 1.97. ExChangeJiemianTX_No then gets the side row's index and
            ' the new row's index.
            If lk > 0 And k2 < lk Then
                If Abs(ChibanXD(2, 1) - ChibanXD(2, 3)) > Abs(ChibanXD(3, 1) - ChibanXD(3, 3)) Then
                    Chibans = 0.03 * Sign(ChibanXD(2, 4) - ChibanXD(2, 2))
                    k2 = k2 + 1
                    ChibanXD(k2, 1) = ChibanXD(1, 1)
                    ChibanXD(k2, 2) = ChibanXD(1, 2)
                    ChibanXD(k2, 3) = ChibanXD(1, 1)
                    ChibanXD(k2, 4) = ChibanXD(1, 2) - Chibans
                    ChibanXD(1, 2) = ChibanXD(k2, 4)
                    Call ExChangeJiemianTX_No(2, k2, ChibanXD)
                Else
                    Chibans = 0.03 * Sign(ChibanXD(3, 4) - ChibanXD(3, 2))
                    k2 = k2 + 1
                    ChibanXD(k2, 1) = ChibanXD(1, 3)
                    ChibanXD(k2, 2) = ChibanXD(1, 4)
                    ChibanXD(k2, 3) = ChibanXD(1, 3)
                    ChibanXD(k2, 4) = ChibanXD(1, 4) - Chibans
                    ChibanXD(1, 4) = ChibanXD(k2, 4)
                    Call ExChangeJiemianTX_No(3, k2, ChibanXD)
                End If
            End If
        End If
    End Sub
    Public Sub AddChiBanSolid(ByVal Lk As Integer, ByVal LD As Integer, ByVal NE() As Integer, ByRef XYZ_Ele As XYZ_Element, ByVal Alpha As Double, ByVal X() As Double, ByVal ChibanXD(,) As Double)
        '加齿板单元，Lk？有，；无，0    LD<=101
        Dim Chibanlk As Double
        Dim kn, k, CN, ktq, Ksolid As Integer
        Dim j, i, TK() As Integer
        Dim CNtrue(100) As Boolean
        Dim Xtmp, Ytmp, Ztmp, Ltmp As Double
        Dim Xj(10), Yj(10) As Double
        Dim pp, ky, KN1, klmax, Dz, Llk() As Integer
        Dim QYD(,) As Integer
        Dim Xqy, Zqy, Dmin As Double
        Dim Xqd(), Yqd() As Double
        ReDim TK(3)
        On Error GoTo ErrorHandler
        ' One section has at most 4*JMK(0) distinct corners, well within 20*(JMK(0)+1). Xqd, Yqd,
        ' Llk and QYD are sized by that bound.
        ky = 20 * (JMK(0) + 1)
        ReDim Xqd(ky), Yqd(ky), Llk(ky)
        ReDim QYD(20 * (JMK(0) + 1), 3)
        ' Ksolid keeps the element count on entry so AddChiBanSolid2 handles only elements made
        ' here. NodeStructure fixes the node count on entry; it is passed to NODECLOSE3D and
        ' tested in AddChiBanSolid2.
        Ksolid = XYZ_Ele.Solid
        NodeStructure = NodeNumber
        '加齿板实体坐标N8单元
        For i = 2 To LD
            ' Each station span X(i-1) to X(i) whose NE entry has JEOR column 6 at least 1 gets
            ' one layer of JMK(0) solids. Spans that fail the test add no elements.
            If JEOR(NE(i - 1), 6) >= 1 Then
                Call ElementWeb0(NE(i - 1))
                If NE(0) = 1 Then
                    Call DrawDXF.drawHDM(Nmax, row1, col1)
                Else
                    Call DrawDXF.drawHDM(Qmax, row2, col2)
                End If
                ' The ChibanXD rows are raised by span length times Tan(Alpha), and the shift adds
                ' up over the spans. Example: X(i) - X(i-1) = 2 and Tan(Alpha) = 0.05 move every
                ' row by 0.1. Rows 2 and 3 are first passed to ExChangeJiemianTX when their start
                ' lies farther in y from ChibanXD(1,2) than their end.
                Ltmp = (X(i) - X(i - 1)) * Tan(Alpha)
                If Abs(ChibanXD(2, 2) - ChibanXD(1, 2)) > Abs(ChibanXD(2, 4) - ChibanXD(1, 2)) Then Call ExChangeJiemianTX(2, ChibanXD)
                If Abs(ChibanXD(3, 2) - ChibanXD(1, 2)) > Abs(ChibanXD(3, 4) - ChibanXD(1, 2)) Then Call ExChangeJiemianTX(3, ChibanXD)
                For k = 1 To 3
                    ChibanXD(k, 2) = ChibanXD(k, 2) + Ltmp
                    ChibanXD(k, 4) = ChibanXD(k, 4) + Ltmp
                Next k
                ' ChiBanBJ reshapes ChibanXD and returns its row count in CN, which goes to
                ' ChiBanSbx1. TK returns which rows crossed the section and feeds the side flags
                ' below.
                Call ChiBanBJ(Lk, CN, ChibanXD, Xj, Yj, TK)
                Call ChiBanSbx1(CN, ChibanXD)
                ' j = 0 is the face at X(i-1) and j = 1 the face at X(i). Face 0 gets new nodes
                ' only in the first span; later spans reuse the previous layer's face-1 nodes.
                For j = 0 To 1
                    If j = 1 Or i = 2 Then
                        klmax = 0
                        pp = 0
                        ' Corners are merged in plan. Corner ktq of quad k is SXZB(j,k,2*ktq+1),
                        ' SXZB(j,k,2*ktq+2). A corner within 0.009 of a listed point jumps to
                        ' ill10 with kn still holding that point's index. Otherwise it is appended
                        ' and kn is set to the new index. pp rises once per quad, so QYD(k,ktq)
                        ' maps each corner to its point.
                        For k = 1 To JMK(0)
                            For ktq = 0 To 3
                                For kn = 1 To klmax
                                    If Abs(Xqd(kn) - SXZB(j, k, ktq * 2 + 1)) < 0.009 And Abs(Yqd(kn) - SXZB(j, k, ktq * 2 + 2)) < 0.009 Then
                                        '不？新建节点
                                        GoTo ill10
                                    End If
                                Next kn
                                klmax = klmax + 1
                                CNtrue(klmax) = False
                                Xqd(klmax) = SXZB(j, k, ktq * 2 + 1)
                                Yqd(klmax) = SXZB(j, k, ktq * 2 + 2)
                                ' CNtrue marks points whose new node gets a JLBRB link. When
                                ' Chibanlk is positive, these are odd quads at corners 0 and 1;
                                ' otherwise even quads at corners 2 and 3. When row 1 crossed the
                                ' section, the outer corners of the two end quads are also marked,
                                ' on the side nearer the crossing.
                                If Chibanlk > 0 Then
                                    '设置插值节点
                                    If k Mod 2 = 1 And ktq < 2 Then
                                        CNtrue(klmax) = True
                                    End If
                                Else
                                    If k Mod 2 = 0 And ktq > 1 Then
                                        CNtrue(klmax) = True
                                    End If
                                End If
                                If TK(1) > 0 Then
                                    If Abs(ChibanXD(1, 1) - Xj(1)) < Abs(ChibanXD(1, 3) - Xj(1)) Then
                                        '齿板左侧
                                        If k < 3 And (ktq = 0 Or ktq = 3) Then
                                            CNtrue(klmax) = True
                                        End If
                                    Else
                                        '齿板右侧
                                        If k > JMK(0) - 2 And (ktq = 1 Or ktq = 2) Then
                                            CNtrue(klmax) = True
                                        End If
                                    End If
                                End If
                                kn = klmax
ill10:
                                If ktq = 0 Then pp = pp + 1
                                QYD(pp, ktq) = kn
                            Next ktq
                        Next k
                        ' Each point becomes a 3D node: XYZLXKJZBPYJS maps the station and the
                        ' plan x, and the plan y is added to the returned Z. In the first span,
                        ' face 0 is shifted by (Yqd - X(0))*Tan(Alpha).
                        For k = 1 To klmax
                            If i = 2 And j = 0 Then
                                '对称地板
                                Zqy = X(i + j - 1) - (Yqd(k) - X(0)) * Tan(Alpha)
                            Else
                                Zqy = X(i + j - 1)
                            End If
                            Xqy = Xqd(k)
                            Ltmp = Yqd(k)
                            Call XYZLXKJZBPYJS(Zqy, Xqy, Xtmp, Ytmp, Ztmp, Chibanlk)
                            NodeNumber = NodeNumber + 1
                            Xyz(NodeNumber, 0) = Xtmp
                            Xyz(NodeNumber, 1) = Ytmp
                            Xyz(NodeNumber, 2) = Ztmp + Ltmp
                            Llk(k) = NodeNumber
                            ' A node within 0.009 of an existing node is discarded and that node
                            ' is reused. Otherwise a marked node is linked through JLBRB to the
                            ' nearest node Dz, or to Dz's own link when Dz has one.
                            Dmin = NODECLOSE3D(NodeNumber, 1, NodeStructure, Dz)
                            If Dmin < 0.009 Then
                                NodeNumber = NodeNumber - 1
                                Llk(k) = Dz
                            '与已有节点重合
                            Else
                                '截面柔性不？
                                If CNtrue(k) Then
                                    If JLBRB(Dz) = 0 Then
                                        JLBRB(NodeNumber) = Dz
                                    Else
                                        JLBRB(NodeNumber) = JLBRB(Dz)
                                    End If
                                End If
                            End If
                        Next k
                        For k = 1 To JMK(0)
                            CN = XYZ_Ele.Solid + k
                            For ktq = 0 To 3
                                ' Corners are stored in reverse, slot j*4+ktq taking corner 3-ktq,
                                ' so both faces keep the same order.
                                XYZ_Ele.SolidN8(CN, j * 4 + ktq) = Llk(QYD(k, 3 - ktq))
                            Next ktq
                            '为了刚度矩阵稀疏
                            For ktq = 0 To 3
                                ' A face corner's JLBRB link is cleared when it points to another
                                ' corner of that face or equals another corner's link.
                                If j = 0 Then
                                    If JLBRB(XYZ_Ele.SolidN8(CN, ktq)) > 0 Then
                                        For KN1 = 0 To 3
                                            If ktq <> KN1 Then
                                                If JLBRB(XYZ_Ele.SolidN8(CN, ktq)) = XYZ_Ele.SolidN8(CN, KN1) Or JLBRB(XYZ_Ele.SolidN8(CN, ktq)) = JLBRB(XYZ_Ele.SolidN8(CN, KN1)) Then
                                                    JLBRB(XYZ_Ele.SolidN8(CN, ktq)) = 0
                                                End If
                                            End If
                                        Next KN1
                                    End If
                                Else
                                    If JLBRB(XYZ_Ele.SolidN8(CN, 4 + ktq)) > 0 Then
                                        For KN1 = 0 To 3
                                            If ktq <> KN1 Then
                                                If JLBRB(XYZ_Ele.SolidN8(CN, 4 + ktq)) = XYZ_Ele.SolidN8(CN, 4 + KN1) Or JLBRB(XYZ_Ele.SolidN8(CN, 4 + ktq)) = JLBRB(XYZ_Ele.SolidN8(CN, 4 + KN1)) Then
                                                    JLBRB(XYZ_Ele.SolidN8(CN, 4 + ktq)) = 0
                                                End If
                                            End If
                                        Next KN1
                                    End If
                                End If
                            Next ktq
                        Next k
                    Else
                        For k = 1 To JMK(0)
                            CN = XYZ_Ele.Solid + k
                            For ktq = 0 To 3
                                ' Face 0 copies face 1 of the element JMK(0) places earlier, taken
                                ' as the same quad in the previous layer.
                                XYZ_Ele.SolidN8(CN, ktq) = XYZ_Ele.SolidN8(CN - JMK(0), 4 + ktq)
                            Next ktq
                        Next k
                    End If
                    ' Face 1's layout, slots 0 to 8, becomes face 0 for the next span.
                    If j = 1 Then
                        For k = 1 To JMK(0)
                            For ktq = 0 To 8
                                SXZB(0, k, ktq) = SXZB(1, k, ktq)
                            Next ktq
                        Next k
                    End If
                Next j
                ' Elements go in at XYZ_Ele.Solid + k, so the count grows by JMK(0) per built
                ' span.
                XYZ_Ele.Solid = XYZ_Ele.Solid + JMK(0)
            End If
        Next i
        Call AddChiBanSolid2(Ksolid, XYZ_Ele)
        Exit Sub
' Any runtime error ends the build with a message, and AddChiBanSolid2 is skipped. Nodes and
' elements already added remain.
ErrorHandler:
        MsgBox("齿板实体单元坐标计算时出错！请检查输入数据。", MsgBoxStyle.OkOnly, "控制参数转换有限元模型模块")
    End Sub

    Public Sub AddChiBanSolid2(ByVal Ele_Solid As Integer, ByRef XYZ_Ele As XYZ_Element)
        Dim Li, Lj As Integer
        Dim Ltmp As Double
        Dim pp, Diff, Kclose As Integer
        ' The element count is cut back before the first element, from Ele_Solid + 1 on, with a
        ' zero in any of its eight corner slots. That element and all later ones are dropped.
        For Li = Ele_Solid + 1 To XYZ_Ele.Solid
            For Lj = 0 To 3
                If XYZ_Ele.SolidN8(Li, Lj) = 0 Or XYZ_Ele.SolidN8(Li, Lj + 4) = 0 Then
                    XYZ_Ele.Solid = Li - 1
                    GoTo ill20
                End If
            Next Lj
        Next Li
ill20:
        ' Each kept element gets four midpoint nodes, one per edge from corner Lj to corner Lj+4,
        ' stored in slot Lj+8. Example: ends at (0,0,0) and (0,0,2) give (0,0,1).
        For Li = Ele_Solid + 1 To XYZ_Ele.Solid
            For Lj = 0 To 3
                NodeNumber = NodeNumber + 1
                For pp = 0 To 2
                    Xyz(NodeNumber, pp) = (Xyz(XYZ_Ele.SolidN8(Li, Lj), pp) + Xyz(XYZ_Ele.SolidN8(Li, Lj + 4), pp)) * 0.5
                Next pp
                Diff = NodeNumber
                ' Only an edge touching a node numbered up to NodeStructure may reuse an existing
                ' node within 0.009. Any other edge gets a fresh midpoint node.
                If XYZ_Ele.SolidN8(Li, Lj) <= NodeStructure Or XYZ_Ele.SolidN8(Li, Lj + 4) <= NodeStructure Then
                    Ltmp = NODECLOSE3D(NodeNumber, 1, NodeStructure, Kclose)
                    If Ltmp < 0.009 Then
                        NodeNumber = NodeNumber - 1
                        Diff = Kclose
                    End If
                End If
                XYZ_Ele.SolidN8(Li, Lj + 8) = Diff
            Next Lj
        Next Li

    End Sub

    '**********定义齿板的底部两个截面等
    Public Sub ChiBanSbx0(ByVal kj As Integer, ByVal KB As Integer, ByVal YC() As Double, ByVal JiemianTX(,) As Double)
        Dim k1, k2 As Integer
        Dim Sn(1) As Integer
        Dim Yx(1) As Double
        Dim Chibans(50) As Double
        Dim Chibanlk, Chibanhd As Double
        Dim j, k As Integer
        Dim y As Double
        ' Yx starts at 1000 and -1000 so the first segment sets both. The loop collects both x
        ' ends of every section segment into Chibans. It also finds Sn(0), the segment with the
        ' least midpoint x, and Sn(1), the one with the greatest.
        Yx(0) = 1000
        Yx(1) = -1000
        For k = 1 To kj
            For j = 0 To 2 Step 2
                k1 = k1 + 1
                Chibans(k1) = JiemianTX(k, j + 1)
            Next j
            Chibanlk = 0.5 * (JiemianTX(k, 1) + JiemianTX(k, 3))
            If Chibanlk < Yx(0) Then
                Yx(0) = Chibanlk
                Sn(0) = k
            End If
            If Chibanlk > Yx(1) Then
                Yx(1) = Chibanlk
                Sn(1) = k
            End If
        Next k
        ' YC(1..KB) join the x stations; YC(0) is used separately as a y level.
        For k = 1 To KB
            k1 = k1 + 1
            Chibans(k1) = YC(k)
        Next k
        ' paixu gets the tolerance 0.009, the count k1 and the list.
        Call paixu(0.009, k1, Chibans)
        ' Quads 1 and 2 come from the leftmost segment split at its midpoint. Quad 1 runs from the
        ' segment's start to the midpoint, quad 2 from the midpoint to its end, stored as corner 1
        ' (slots 1,2) and corner 4 (slots 7,8).
        Chibanlk = 0.5 * (JiemianTX(Sn(0), 1) + JiemianTX(Sn(0), 3))
        Chibanhd = 0.5 * (JiemianTX(Sn(0), 2) + JiemianTX(Sn(0), 4))
        Call ChangeJiemianTX(Sn(0), JiemianTX)
        SXZB(0, 1, 1) = JiemianTX(Sn(0), 1)
        SXZB(0, 1, 2) = JiemianTX(Sn(0), 2)
        SXZB(0, 1, 7) = Chibanlk
        SXZB(0, 1, 8) = Chibanhd
        SXZB(0, 2, 1) = Chibanlk
        SXZB(0, 2, 2) = Chibanhd
        SXZB(0, 2, 7) = JiemianTX(Sn(0), 3)
        SXZB(0, 2, 8) = JiemianTX(Sn(0), 4)
        k2 = 1
        ' Yx(0) becomes the larger x end of the left segment plus 0.009, and Yx(1) the smaller x
        ' end of the right segment minus 0.009. Only stations strictly between them make strips.
        ' Example: a left segment spanning x 0 to 0.5 gives Yx(0) = 0.509.
        If JiemianTX(Sn(0), 1) < JiemianTX(Sn(0), 3) Then
            Yx(0) = JiemianTX(Sn(0), 3)
        Else
            Yx(0) = JiemianTX(Sn(0), 1)
        End If
        If JiemianTX(Sn(1), 1) > JiemianTX(Sn(1), 3) Then
            Yx(1) = JiemianTX(Sn(1), 3)
        Else
            Yx(1) = JiemianTX(Sn(1), 1)
        End If
        Yx(0) = Yx(0) + 0.009
        Yx(1) = Yx(1) - 0.009
        ' Stations 1 and k1 are never used as interior strips.
        For k = 2 To k1 - 1
            If Chibans(k) > Yx(0) And Chibans(k) < Yx(1) Then
                Chibanhd = 1000
                For j = 1 To kj
                    If (JiemianTX(j, 1) - Chibans(k)) * (JiemianTX(j, 3) - Chibans(k)) <= 0 Then
                        ' Linear interpolation of the section segment at x = Chibans(k). Example:
                        ' segment (0,0) to (2,1) at x = 1 gives y = 0.5.
                        y = JiemianTX(j, 2) + (Chibans(k) - JiemianTX(j, 1)) * (JiemianTX(j, 4) - JiemianTX(j, 2)) / (JiemianTX(j, 3) - JiemianTX(j, 1))
                        If Abs(Chibanhd - y) > 0.009 Then
                            ' A second distinct y on the same side of YC(0) as the first abandons
                            ' the station via ill30 before k2 advances. A y above YC(0) fills
                            ' corners 2 and 3 of quad k2 from y down to YC(0). A y below fills
                            ' quad k2+1 from YC(0) down to y.
                            If Chibanhd < 999 And (y - YC(0)) * (Chibanhd - YC(0)) > 0 Then GoTo ill30
                            If y > YC(0) Then
                                SXZB(0, k2, 3) = Chibans(k)
                                SXZB(0, k2, 4) = y
                                SXZB(0, k2, 5) = Chibans(k)
                                SXZB(0, k2, 6) = YC(0)
                            Else
                                SXZB(0, k2 + 1, 3) = Chibans(k)
                                SXZB(0, k2 + 1, 4) = YC(0)
                                SXZB(0, k2 + 1, 5) = Chibans(k)
                                SXZB(0, k2 + 1, 6) = y
                            End If
                            Chibanhd = y
                        End If
                    End If
                Next j
                ' Each accepted station adds two quads. sbxqyjiaohuan1_3 is then called on quads
                ' k2 and k2-2, and on k2+1 and k2-1.
                k2 = k2 + 2
                Call sbxqyjiaohuan1_3(SXZB, 0, k2, SXZB, 0, k2 - 2)
                Call sbxqyjiaohuan1_3(SXZB, 0, k2 + 1, SXZB, 0, k2 - 1)
            End If
ill30:
        Next k
        ' The rightmost segment closes the strip: quads k2-1 and k2 take corners 2 and 3, from its
        ' start to its midpoint and from the midpoint to its end. JMK(0) records the final quad
        ' count that AddChiBanSolid reads.
        k2 = k2 + 1
        Chibanlk = 0.5 * (JiemianTX(Sn(1), 1) + JiemianTX(Sn(1), 3))
        Chibanhd = 0.5 * (JiemianTX(Sn(1), 2) + JiemianTX(Sn(1), 4))
        Call ChangeJiemianTX(Sn(1), JiemianTX)
        SXZB(0, k2 - 1, 3) = JiemianTX(Sn(1), 1)
        SXZB(0, k2 - 1, 4) = JiemianTX(Sn(1), 2)
        SXZB(0, k2 - 1, 5) = Chibanlk
        SXZB(0, k2 - 1, 6) = Chibanhd
        SXZB(0, k2, 3) = Chibanlk
        SXZB(0, k2, 4) = Chibanhd
        SXZB(0, k2, 5) = JiemianTX(Sn(1), 3)
        SXZB(0, k2, 6) = JiemianTX(Sn(1), 4)
        JMK(0) = k2
    End Sub

End Module
