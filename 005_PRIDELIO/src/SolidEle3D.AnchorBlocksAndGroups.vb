' Fits small outlines against a cross-section and grows the geometry arrays used to build 3D shell
' and solid elements. ChiBanBJ reshapes an outline held in the rows of a ChibanXD array so it sits
' against the boundary segments in the shared JiemianTX table (XIANSHU rows, each x1,y1,x2,y2),
' using JiaoDian2Line for line intersections and marking rows through column 0. The Add routines
' grow the node, group and connectivity arrays of an XYZ_Element and record the new top index in
' shared counters such as ShellGroupB and SolidN8B, so those counters must stay in step with the
' arrays. JiaoDian_2_GJ_DY and XianDuanYN are separate tests of a segment against a polyline and
' against the section table.
Imports Bridge3DShow.mainprog3D
Imports System.Math
Imports Bridge3DShow.READWRITE3D

Partial Module SolidEle3D
    ''' <summary>
    ''' Each ChibanXD row r holds a segment from (r,1),(r,2) to (r,3),(r,4); on return k2 is the
    ''' last used row and column 0 holds flags. DH only supplies a sign, which picks the side for a
    ''' 0.04 (n True) or 0.03 (n False) offset. A section segment is usable only when both its ends
    ''' lie strictly between Ymin+0.005 and -0.005. k1 may be replaced by a neighbouring segment.
    ''' </summary>
    Public Sub ChiBanBJ(ByVal Ymin As Single, ByVal n As Boolean, ByVal DH As Single, ByRef k1 As Integer, ByRef k2 As Integer, ByVal ChibanXD(,) As Single)
        'n=True ,沿整桥纤向截面顺向截取;n=False,沿整桥纵向截面顺向截取
        'n=True 时,k1是上缘截面单元号//=False 时,k1是左右缘截面单元号
        Dim I, j, Jk, j1, j2, j3, L As Integer
        Dim PanDuan As Boolean
        Dim A, B, X, Y, Y1, Dd As Single
        Dim JDN(10) As Integer
        Dim JDX(10), JDY(10), X1(10) As Single
        ' A is -1, 0 or 1, so a zero DH leaves every offset at zero.
        A = Math.Sign(DH)
        ' Rows 2 to 4 start unflagged; the flags are set afresh at the end.
        ChibanXD(2, 0) = 0 : ChibanXD(3, 0) = 0 : ChibanXD(4, 0) = 0
        If n Then
            j = 0
            For I = 1 To 3 Step 2
                ' An endpoint of k1 counts only if its x lies strictly inside row 1's x span,
                ' since the product is negative only then.
                If (JiemianTX(k1, I) - ChibanXD(1, 1)) * (JiemianTX(k1, I) - ChibanXD(1, 3)) < 0 Then
                    j = j + 1
                    JDX(j) = JiemianTX(k1, I)
                    JDY(j) = JiemianTX(k1, I + 1)

                End If
            Next I
            If j = 2 Then
                ' With both ends inside, the one whose y is nearer ChibanXD(2,4) is kept, so
                ' exactly one point goes forward.
                If Abs(JDY(1) - ChibanXD(2, 4)) > Abs(JDY(2) - ChibanXD(2, 4)) Then JDX(1) = JDX(2) : JDY(1) = JDY(2)
                j = 1
            End If
            ' No end of k1 lies inside: row 1 is laid on k1 by interpolating y at its two x ends,
            ' row 4 is that line shifted 0.04*A, and rows 2 and 3 are vertical sides. Example: k1
            ' from (0,0) to (10,-1) with row 1 x ends 2 and 6 gives y -0.2 and -0.6.
            If j = 0 Then
                For I = 1 To 3 Step 2
                    JDX(I) = ChibanXD(1, I)
                    JDY(I) = JiemianTX(k1, 2) + (JDX(I) - JiemianTX(k1, 1)) / (JiemianTX(k1, 3) - JiemianTX(k1, 1)) * (JiemianTX(k1, 4) - JiemianTX(k1, 2))
                    ChibanXD(4, I) = JDX(I) : ChibanXD(4, I + 1) = JDY(I) + 0.04 * A
                    ChibanXD(1, I) = JDX(I) : ChibanXD(1, I + 1) = JDY(I)
                Next I
                ChibanXD(2, 2) = ChibanXD(1, 2) : ChibanXD(2, 4) = ChibanXD(4, 2) : ChibanXD(2, 1) = ChibanXD(1, 1) : ChibanXD(2, 3) = ChibanXD(1, 1)
                ChibanXD(3, 2) = ChibanXD(1, 4) : ChibanXD(3, 4) = ChibanXD(4, 4) : ChibanXD(3, 1) = ChibanXD(1, 3) : ChibanXD(3, 3) = ChibanXD(1, 3)
                k2 = 4
                Exit Sub
            End If
            L = 0
            ' Absolute slope of k1, compared below with that of a neighbour.
            X1(1) = Math.Abs((JiemianTX(k1, 2) - JiemianTX(k1, 4)) / (JiemianTX(k1, 1) - JiemianTX(k1, 3)))
            ' Looks for another usable segment sharing the found endpoint; if it is flatter, k1
            ' switches to it and L keeps the other. The search stops at the first match.
            For Jk = 1 To XIANSHU
                If Jk <> k1 And JiemianTX(Jk, 2) > Ymin + 0.005! And JiemianTX(Jk, 4) > Ymin + 0.005! _
                    And JiemianTX(Jk, 2) < -0.005! And JiemianTX(Jk, 4) < -0.005! Then
                    For I = 1 To 3 Step 2
                        If Math.Abs(JiemianTX(Jk, I) - JDX(1)) < 0.005! And Math.Abs(JiemianTX(Jk, I + 1) - JDY(1)) < 0.005! Then
                            X1(0) = Math.Abs((JiemianTX(Jk, 2) - JiemianTX(Jk, 4)) / (JiemianTX(Jk, 1) - JiemianTX(Jk, 3)))
                            If X1(0) < X1(1) Then L = k1 : k1 = Jk Else L = Jk
                            GoTo NeighbourChecked
                        End If
                    Next I
                End If
            Next Jk
NeighbourChecked:
            ' The second point is the first x end of row 1 lying strictly inside k1's x span; if
            ' neither does, k1's other endpoint is used.
            For I = 1 To 3 Step 2
                If (JiemianTX(k1, 1) - ChibanXD(1, I)) * (JiemianTX(k1, 3) - ChibanXD(1, I)) < 0 Then
                    j = j + 1 : JDX(j) = ChibanXD(1, I) : Exit For
                End If
            Next I
            If j = 1 Then
                j = j + 1
                If Math.Abs(JDX(1) - JiemianTX(k1, 1)) < 0.005! Then JDX(j) = JiemianTX(k1, 3) : JDY(j) = JiemianTX(k1, 4) Else JDX(j) = JiemianTX(k1, 1) : JDY(j) = JiemianTX(k1, 2)
            End If
            ' y of the second point is interpolated on k1; for an endpoint this returns its own y.
            JDY(j) = JiemianTX(k1, 2) + (JDX(j) - JiemianTX(k1, 1)) / (JiemianTX(k1, 3) - JiemianTX(k1, 1)) * (JiemianTX(k1, 4) - JiemianTX(k1, 2))

            ' X1 keeps the pre-sort x order so that, after paixu reorders JDX, the checks below
            ' can tell whether the points swapped and pair each x with its y.
            For I = 1 To j : X1(I) = JDX(I) : Next I
            L = j
            Call paixu(0.005!, L, JDX)
            ChibanXD(4, 1) = JDX(1) : ChibanXD(4, 3) = JDX(2)
            If Math.Abs(X1(1) - JDX(1)) < 0.005! Then ChibanXD(4, 2) = JDY(1) : ChibanXD(4, 4) = JDY(2) Else ChibanXD(4, 4) = JDY(1) : ChibanXD(4, 2) = JDY(2)
            ' Row 4 keeps the points on the section line and row 1 the copy shifted 0.04*A; when A
            ' is negative rows 1 and 4 are passed to ExChangeJiemianTX_No.
            If JDX(1) = X1(1) Then ChibanXD(1, 2) = JDY(1) + 0.04 * A : ChibanXD(1, 4) = JDY(2) + 0.04 * A Else ChibanXD(1, 2) = JDY(2) + 0.04 * A : ChibanXD(1, 4) = JDY(1) + 0.04 * A
            ChibanXD(1, 1) = JDX(1) : ChibanXD(1, 3) = JDX(2)
            If A < 0 Then ExChangeJiemianTX_No(1, 4, ChibanXD)

            ' Rows 2 and 3 become vertical sides joining row 1 to row 4 at the left and right x.
            Jk = 2 : ChibanXD(Jk, 1) = ChibanXD(1, 1) : ChibanXD(Jk, 2) = ChibanXD(1, 2)
            ChibanXD(Jk, 3) = ChibanXD(1, 1) : ChibanXD(Jk, 4) = ChibanXD(4, 2)
            Jk = 3 : ChibanXD(Jk, 1) = ChibanXD(1, 3) : ChibanXD(Jk, 2) = ChibanXD(1, 4)
            ChibanXD(Jk, 3) = ChibanXD(1, 3) : ChibanXD(Jk, 4) = ChibanXD(4, 4)
            k2 = 4
        Else
            ' For each of rows 1 to 3, finds where its line meets a usable segment inside both x
            ' spans and the segment's y span, keeping the hit nearest in y to row 1's start. JDN
            ' records the segment number and stays 0 on no hit, as the local array starts zeroed.
            For j = 1 To 3
                B = 100000000!
                For I = 1 To XIANSHU
                    If JiemianTX(I, 2) > Ymin + 0.005! And JiemianTX(I, 4) > Ymin + 0.005! And JiemianTX(I, 2) < -0.005! And JiemianTX(I, 4) < -0.005! Then
                        Call JiaoDian2Line(X, Y, JiemianTX(I, 1), JiemianTX(I, 2), JiemianTX(I, 3), JiemianTX(I, 4), ChibanXD(j, 1), ChibanXD(j, 2), ChibanXD(j, 3), ChibanXD(j, 4))
                        If (X - ChibanXD(j, 1)) * (X - ChibanXD(j, 3)) <= 0 And (X - JiemianTX(I, 1)) * (X - JiemianTX(I, 3)) <= 0 And _
                            (Y - JiemianTX(I, 2)) * (Y - JiemianTX(I, 4)) <= 0 Then
                            Dd = Math.Abs(Y - ChibanXD(1, 2))
                            If B > Dd Then
                                B = Dd : JDX(j) = X : JDY(j) = Y : JDN(j) = I
                            End If
                        End If
                    End If
                Next I
            Next j
            ' When all three rows hit, whichever of rows 2 and 3 lies closer in x to row 1's hit
            ' is dropped and its column 0 set to 1.
            If JDN(1) > 0 And JDN(2) > 0 And JDN(3) > 0 Then
                If Math.Abs(JDX(1) - JDX(2)) < Math.Abs(JDX(1) - JDX(3)) Then
                    JDX(2) = 0 : JDY(2) = 0 : JDN(2) = 0 : ChibanXD(2, 0) = 1
                Else
                    JDX(3) = 0 : JDY(3) = 0 : JDN(3) = 0 : ChibanXD(3, 0) = 1
                End If
            End If
            'JD数组中有两个顶点位于通一个单元
            If JDN(1) > 0 And (JDN(1) = JDN(2) Or JDN(1) = JDN(3)) Then
                ' Row 1 shares a segment with a side row: row 1 is cut at its hit, the other side
                ' row stands vertically there, the matched side row ends at its own hit and row 4
                ' joins the two hits.
                k2 = 4
                If JDN(2) > 0 Then
                    ChibanXD(1, 3) = JDX(1)
                    ' Keeps row 1 at least 0.03 wide, moving the side row's start and hit by the
                    ' same amount. Example: row 1 from 4.99 to 5.00 gets its left end moved to
                    ' 4.97.
                    If Math.Abs(ChibanXD(1, 1) - ChibanXD(1, 3)) < 0.03 Then
                        ChibanXD(1, 1) = ChibanXD(1, 3) - 0.03 'max min是否已定理
                        JDX(2) = JDX(2) + ChibanXD(1, 1) - ChibanXD(2, 1)
                        ChibanXD(2, 1) = ChibanXD(1, 1)
                    End If
                    ChibanXD(3, 1) = JDX(1) : ChibanXD(3, 3) = JDX(1) : ChibanXD(3, 4) = JDY(1)
                    ChibanXD(2, 3) = JDX(2) : ChibanXD(2, 4) = JDY(2)
                    ChibanXD(k2, 1) = JDX(2) : ChibanXD(k2, 2) = JDY(2)
                Else
                    ChibanXD(1, 1) = JDX(1)
                    If Math.Abs(ChibanXD(1, 1) - ChibanXD(1, 3)) < 0.03 Then
                        ChibanXD(1, 3) = ChibanXD(1, 1) + 0.03
                        JDX(3) = JDX(3) + ChibanXD(1, 3) - ChibanXD(3, 1)
                        ChibanXD(3, 1) = ChibanXD(1, 3)
                    End If
                    ChibanXD(2, 1) = JDX(1) : ChibanXD(2, 3) = JDX(1) : ChibanXD(2, 4) = JDY(1)
                    ChibanXD(3, 3) = JDX(3) : ChibanXD(3, 4) = JDY(3)
                    ChibanXD(k2, 1) = JDX(3) : ChibanXD(k2, 2) = JDY(3)
                End If
                ChibanXD(k2, 3) = JDX(1) : ChibanXD(k2, 4) = JDY(1)
                ' Row 1 moves 0.03*A against DH's sign and is made level, and rows 2 and 3 start
                ' at its new height.
                ChibanXD(1, 2) = ChibanXD(1, 2) - 0.03 * A
                ChibanXD(1, 4) = ChibanXD(1, 2)
                ChibanXD(2, 2) = ChibanXD(1, 2)
                ChibanXD(3, 2) = ChibanXD(1, 2)

            Else    'JD 数组中的三个顶点不是位于一个单元上
                ' Otherwise the outline starts with three rows and grows as section endpoints are
                ' threaded in.
                Jk = 3 : k2 = Jk
                'Y1为上缘坐标水平线的Y坐标
                If Math.Abs(ChibanXD(2, 2) - ChibanXD(2, 4)) < Math.Abs(ChibanXD(3, 2) - ChibanXD(3, 4)) Then
                    Y1 = ChibanXD(3, 4)
                Else
                    Y1 = ChibanXD(2, 4)
                End If

                ' Endpoints of hit segments lying between the x ends of rows 3 and 2 and between
                ' row 1's end height and Y1 are appended from JD index 4, skipping any within
                ' 0.005 of a point already held.
                For j = 1 To 3
                    If JDN(j) > 0 Then
                        For I = 0 To 1
                            If (JiemianTX(JDN(j), I * 2 + 1) - ChibanXD(3, 3)) * (JiemianTX(JDN(j), I * 2 + 1) - ChibanXD(2, 3)) <= 0 And _
                                (JiemianTX(JDN(j), I * 2 + 2) - ChibanXD(1, 4)) * (JiemianTX(JDN(j), I * 2 + 2) - Y1) <= 0 Then
                                Jk = Jk + 1
                                JDX(Jk) = JiemianTX(JDN(j), I * 2 + 1)
                                JDY(Jk) = JiemianTX(JDN(j), I * 2 + 2)
                                For L = 1 To Jk - 1
                                    If Math.Abs(JDX(L) - JDX(Jk)) < 0.005! And Math.Abs(JDY(L) - JDY(Jk)) < 0.005! Then
                                        Jk = Jk - 1 : GoTo GBC
                                    End If
                                Next L
GBC:
                            End If
                        Next I
                    End If
                Next j

                ' Row 1's hit becomes a shared corner; one side row runs to the first appended
                ' point and new rows chain through the rest, each starting where the last ends,
                ' closing at the other side row's hit. With no appended points nothing is chained.
                If JDN(1) > 0 Then
                    If JDN(2) = 0 Then
                        ChibanXD(1, 1) = JDX(1) : ChibanXD(1, 2) = JDY(1)
                        ChibanXD(2, 1) = JDX(1) : ChibanXD(2, 2) = JDY(1)
                        If Jk > 3 Then ChibanXD(2, 3) = JDX(4) : ChibanXD(2, 4) = JDY(4)
                        ChibanXD(3, 3) = JDX(3) : ChibanXD(3, 4) = JDY(3)
                        If Jk > 3 Then k2 = k2 + 1 : ChibanXD(k2, 1) = JDX(4) : ChibanXD(k2, 2) = JDY(4)
                        For I = 5 To Jk
                            ChibanXD(k2, 3) = JDX(I) : ChibanXD(k2, 4) = JDY(I)
                            k2 = k2 + 1 : ChibanXD(k2, 1) = JDX(I) : ChibanXD(k2, 2) = JDY(I)
                        Next I
                        If Jk > 3 Then ChibanXD(k2, 3) = JDX(3) : ChibanXD(k2, 4) = JDY(3)
                    Else
                        ChibanXD(1, 3) = JDX(1) : ChibanXD(1, 4) = JDY(1)
                        ChibanXD(3, 1) = JDX(1) : ChibanXD(3, 2) = JDY(1)
                        If Jk > 3 Then ChibanXD(3, 3) = JDX(4) : ChibanXD(3, 4) = JDY(4)
                        ChibanXD(2, 3) = JDX(2) : ChibanXD(2, 4) = JDY(2)
                        If Jk > 3 Then k2 = k2 + 1 : ChibanXD(k2, 1) = JDX(4) : ChibanXD(k2, 2) = JDY(4)
                        For I = 5 To Jk
                            ChibanXD(k2, 3) = JDX(I) : ChibanXD(k2, 4) = JDY(I)
                            k2 = k2 + 1 : ChibanXD(k2, 1) = JDX(I) : ChibanXD(k2, 2) = JDY(I)
                        Next I
                        If Jk > 3 Then ChibanXD(k2, 3) = JDX(2) : ChibanXD(k2, 4) = JDY(2)
                    End If
                Else
                    ' With no row 1 hit, rows 2 and 3 end at their own hits and at most two rows
                    ' are added through one appended point.
                    For I = 2 To 3
                        If JDN(I) > 0 Then ChibanXD(I, 3) = JDX(I) : ChibanXD(I, 4) = JDY(I)
                    Next I
                    If Jk > 3 Then
                        k2 = k2 + 1
                        If Math.Abs(ChibanXD(2, 4) - JDY(2)) > Math.Abs(ChibanXD(3, 4) - JDY(3)) Then
                            ChibanXD(k2, 1) = JDX(2) : ChibanXD(k2, 2) = JDY(2)
                            ChibanXD(k2, 3) = JDX(4) : ChibanXD(k2, 4) = JDY(4)
                            k2 = k2 + 1
                            ChibanXD(k2, 1) = JDX(4) : ChibanXD(k2, 2) = JDY(4)
                            ChibanXD(k2, 3) = ChibanXD(3, 3) : ChibanXD(k2, 4) = ChibanXD(3, 4)
                        Else
                            ChibanXD(k2, 1) = JDX(3) : ChibanXD(k2, 2) = JDY(3)
                            ChibanXD(k2, 3) = JDX(Jk) : ChibanXD(k2, 4) = JDY(Jk)
                            k2 = k2 + 1
                            ChibanXD(k2, 1) = JDX(Jk) : ChibanXD(k2, 2) = JDY(Jk)
                            ChibanXD(k2, 3) = ChibanXD(2, 3) : ChibanXD(k2, 4) = ChibanXD(2, 4)
                        End If
                    End If
                End If

            End If
            ' No rows were added, so a fourth row joins points 2 and 3.
            If k2 = 3 Then
                k2 = k2 + 1 : ChibanXD(k2, 1) = JDX(2) : ChibanXD(k2, 2) = JDY(2)
                ChibanXD(k2, 3) = JDX(3) : ChibanXD(k2, 4) = JDY(3)
            End If
        End If
        ' Row 1 is flagged when A is negative, otherwise row 4; each row beyond 4 is flagged too.
        If A < 0 Then
            ChibanXD(1, 0) = 1
        Else
            ChibanXD(4, 0) = 1
        End If
        For Jk = 5 To k2
            ChibanXD(Jk, 0) = 1
        Next Jk
    End Sub
    ''' <summary>
    ''' Grows the six parallel shell group arrays to index n with ReDim Preserve, keeping existing
    ''' entries; an n not above ShellGroupB changes nothing.
    ''' </summary>
    Public Sub AddShellGroup(ByVal n As Integer, ByRef XYZ_Ele As XYZ_Element)
        If n > ShellGroupB Then
            ShellGroupB = n
            ReDim Preserve XYZ_Ele.ShellGroup(n), XYZ_Ele.ShellGroupE(n), XYZ_Ele.ShellGroupD(n), XYZ_Ele.ShellGroupPR(n), XYZ_Ele.ShellGroupTE(n), XYZ_Ele.ShellGroupS(n)
        End If
    End Sub
    ''' <summary>
    ''' Ensures ShellN4 has rows up to n with 12 columns; ShellN4B below 0 means no array yet. ReDim
    ''' Preserve can only resize the last dimension, so adding rows needs a new array and a manual
    ''' copy of the old rows, columns 0 to 4 here.
    ''' </summary>
    Public Sub AddShellN4(ByVal n As Integer, ByRef XYZ_Ele As XYZ_Element)
        Dim I, J, L(,) As Integer
        If ShellN4B < 0 Then
            ReDim XYZ_Ele.ShellN4(n, 11)
            ShellN4B = n
        Else
            If ShellN4B < n Then
                L = XYZ_Ele.ShellN4
                ReDim XYZ_Ele.ShellN4(n, 11)
                For I = 0 To ShellN4B
                    For J = 0 To 4
                        XYZ_Ele.ShellN4(I, J) = L(I, J)
                    Next J
                Next I
                ShellN4B = n
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same growth as AddShellGroup for the seven solid group arrays, tracked by SolidGroupB.
    ''' </summary>
    Public Sub AddSolidGroup(ByVal n As Integer, ByRef XYZ_Ele As XYZ_Element)
        If n > SolidGroupB Then
            SolidGroupB = n
            ReDim Preserve XYZ_Ele.SolidGroup(n), XYZ_Ele.SolidGroupE(n), XYZ_Ele.SolidGroupSE(n), XYZ_Ele.SolidGroupD(n), XYZ_Ele.SolidGroupPR(n), XYZ_Ele.SolidGroupTE(n), XYZ_Ele.SolidGroupS(n)
        End If
    End Sub
    ''' <summary>
    ''' Same scheme as AddShellN4 for SolidN8, copying all 12 columns of each old row.
    ''' </summary>
    Public Sub AddSolidN8(ByVal n As Integer, ByRef XYZ_Ele As XYZ_Element)
        Dim I, J, L(,) As Integer
        If SolidN8B < 0 Then
            ReDim XYZ_Ele.SolidN8(n, 11)
            SolidN8B = n
        Else
            If SolidN8B < n Then
                L = XYZ_Ele.SolidN8
                ReDim XYZ_Ele.SolidN8(n, 11)
                For I = 0 To SolidN8B
                    For J = 0 To 11
                        XYZ_Ele.SolidN8(I, J) = L(I, J)
                    Next J
                Next I
                SolidN8B = n
            End If
        End If
    End Sub
    ''' <summary>
    ''' Appends one node: Node rises by one and each coordinate and restraint array grows to that
    ''' index, leaving the new entries for the caller to fill.
    ''' </summary>
    Public Sub AdddNode3D(ByRef XYZ_Ele As XYZ_Element)
        XYZ_Ele.Node = XYZ_Ele.Node + 1
        ReDim Preserve XYZ_Ele.X(XYZ_Ele.Node), XYZ_Ele.Y(XYZ_Ele.Node), XYZ_Ele.Z(XYZ_Ele.Node), XYZ_Ele.Restrict(XYZ_Ele.Node), _
                        XYZ_Ele.Restrict1(XYZ_Ele.Node), XYZ_Ele.Restrict2(XYZ_Ele.Node), XYZ_Ele.Restrict3(XYZ_Ele.Node)
    End Sub
    ''' <summary>
    ''' Finds where the line through (x3,y3)-(x4,y4) crosses the polyline x1(1..i1), y1(1..i1); X
    ''' and Y stay -99999 when no piece brackets the midpoint.
    ''' </summary>
    Public Sub JiaoDian_2_GJ_DY(ByVal i1 As Integer, ByRef X As Single, ByRef Y As Single, ByVal x1() As Single, ByVal y1() As Single, _
                                ByVal x3 As Single, ByVal y3 As Single, ByVal x4 As Single, ByVal y4 As Single)
        Dim A, B0, x0, y0 As Single, I, j As Integer
        X = -99999 : Y = -99999
        ' A polyline running more across x than y is searched by the midpoint x of the given
        ' segment, otherwise by its midpoint y; the first bracketing piece goes to JiaoDian2Line.
        ' Example: x1 = 0, 2, 5 with x3 = 3, x4 = 4 gives 3.5, in the piece from 2 to 5.
        If Math.Abs(x1(i1) - x1(1)) > Math.Abs(y1(i1) - y1(1)) Then
            B0 = CSng(0.5 * (x3 + x4))
            For I = 2 To i1
                If (B0 - x1(I - 1)) * (B0 - x1(I)) <= 0 Then
                    Call JiaoDian2Line(X, Y, x1(I - 1), y1(I - 1), x1(I), y1(I), x3, y3, x4, y4)
                    Exit Sub
                End If
            Next I
        Else
            A = CSng(0.5 * (y3 + y4))
            For I = 2 To i1
                If (A - y1(I - 1)) * (A - y1(I)) <= 0 Then
                    Call JiaoDian2Line(X, Y, x1(I - 1), y1(I - 1), x1(I), y1(I), x3, y3, x4, y4)
                    Exit Sub
                End If
            Next I
        End If
    End Sub
    ''' <summary>
    ''' Tests the point (xk,yk) against the section table at the x midway between x0 and xk.
    ''' </summary>
    Public Function XianDuanYN(ByVal x0 As Single, ByVal xk As Single, ByVal yk As Single) As Boolean
        Dim I, j As Integer, ss As Boolean
        XianDuanYN = False
        x0 = CSng(0.5 * (x0 + xk))
        j = 0
        ' Counts segments whose x span holds that midpoint, returning True once one has an end
        ' within 0.005 of (xk,yk).
        For I = 1 To XIANSHU
            If (JiemianTX(I, 1) - x0) * (JiemianTX(I, 3) - x0) <= 0 Then
                j = j + 1
                ss = (Math.Abs(JiemianTX(I, 1) - xk) < 0.005! And Math.Abs(JiemianTX(I, 2) - yk) < 0.005!) Or _
                        (Math.Abs(JiemianTX(I, 3) - xk) < 0.005! And Math.Abs(JiemianTX(I, 4) - yk) < 0.005!)
                If ss Then XianDuanYN = True : Exit For
            End If
        Next I
        ' Fewer than two segments at the midpoint also gives True; one straddling segment yields
        ' True whatever its ends.
        If j < 2 Then XianDuanYN = True
    End Function

End Module
