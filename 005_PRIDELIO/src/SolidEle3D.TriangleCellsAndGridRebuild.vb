' These routines repair the quadrilateral cells of a section mesh kept in the shared arrays
' SXZB(section, cell, 1..8) and JMK(section). SXZB holds four corners as x,y pairs in the order
' 1-2, 3-4, 5-6, 7-8, and JMK holds the cell count; both are changed in place, and 0.005 is the
' tolerance for treating coordinates as equal. SectionWeb_SJX repeatedly finds cells with a
' collapsed edge and hands each one to SectionWeb_SJX1, which adjusts or splits the neighbour that
' shares its constant-x edge. SectionWeb_SJX then deletes the collapsed cells and rescans.
' SectionWeb2XL rebuilds section 0 by gathering, for each cell edge, the corners of another mesh
' that lie on it, ordered by SETXLXY, and handing the four lists to SectionXL4.
Imports Bridge3DShow.LinearArrayDataProcessing
Imports System.Math
Partial Module SolidEle3D
#Region "截面四边形细网格划分三角形区域处理相关代码011 增加大纲"

    ''' <summary>
    ''' Takes cell SJXQY(I) of section IJ, looks for one of its edges whose ends share an x value,
    ''' and finds another cell with a constant-x edge spanning that edge's midpoint. It makes one
    ''' change to the other cell, either moving corners or appending a new cell, and then returns
    ''' False. It returns True when no edge of the cell leads to a change, so the caller can tell
    ''' whether the mesh was edited. KSJX is only passed through.
    ''' </summary>
    Public Function SectionWeb_SJX1(ByVal IJ As Integer, ByVal I As Integer, ByVal KSJX As Integer, ByRef SJXQY() As Integer) As Boolean
        '     Array SJXQY(KSJX)  被分解成三角形的单元数据
        Dim BLT2 As Boolean
        Dim X1, Y1, Y2 As Single
        Dim J1, J, JJ, K, T1, L, M, TP, i1 As Integer
        BLT2 = True
        J1 = SJXQY(I)
        J = 1
        ' J takes the values 1, 3, 5 and 7, the x slots of the four corners, and K is the x slot
        ' of the next corner, with corner 4 wrapping back to corner 1.
        Do While J <= 7
            If J < 6 Then K = J + 2 Else K = 1
            ' The edge qualifies when both ends have the same x within tolerance but different y
            ' values, which makes it a vertical segment.
            If Abs(SXZB(IJ, J1, J) - SXZB(IJ, J1, K)) < 0.005 And Abs(SXZB(IJ, J1, J + 1) - SXZB(IJ, J1, K + 1)) > 0.005 Then
                '          有一对等 Y坐标折线边(J1,J),(J1,K)
                X1 = SXZB(IJ, J1, J) '     找此边的中点
                Y1 = 0.5 * (SXZB(IJ, J1, J + 1) + SXZB(IJ, J1, K + 1))
                JJ = 1
                Do While JJ <= JMK(IJ)
                    If JJ <> J1 Then '     非本单元
                        ' For each other cell, L=1 pairs corner 1 with corner 4 (M=7), and L=3
                        ' pairs corner 2 with corner 3 (M=5). The test below needs both ends at
                        ' x=X1 and the midpoint's Y1 strictly between their y values, because the
                        ' product of the differences must be negative.
                        For L = 1 To 3 Step 2
                            If L = 1 Then M = 7 Else M = 5
                            '                   找与本边相交的边(JJ,L),(JJ,M)
                            If Abs(X1 - SXZB(IJ, JJ, L)) < 0.005 And Abs(X1 - SXZB(IJ, JJ, M)) < 0.005 And (Y1 - SXZB(IJ, JJ, L + 1)) * (Y1 - SXZB(IJ, JJ, M + 1)) < 0 Then
                                ' And binds tighter than Or, so this accepts the two edges having
                                ' the same end heights in either order. That means the other
                                ' cell's side covers this cell's vertical edge exactly.
                                If Abs(SXZB(IJ, J1, J + 1) - SXZB(IJ, JJ, L + 1)) < 0.005 And Abs(SXZB(IJ, J1, K + 1) - SXZB(IJ, JJ, M + 1)) < 0.005 Or Abs(SXZB(IJ, J1, J + 1) - SXZB(IJ, JJ, M + 1)) < 0.005 And Abs(SXZB(IJ, J1, K + 1) - SXZB(IJ, JJ, L + 1)) < 0.005 Then
                                    '             即相交边有一个端点也在本单元的Y对等线上
                                    '                          则先找到交点(X1,Y1)
                                    T1 = 0
                                    ' Steps K around the corners, with 7 wrapping to 1, until it
                                    ' reaches a corner whose x differs from the shared line. That
                                    ' corner becomes (X1,Y1), the free corner of this cell.
                                    Do While T1 = 0
                                        K = K + 2
                                        If K > 7 Then K = 1
                                        If Abs(SXZB(IJ, J1, K) - X1) > 0.005 Then T1 = 1 '               找到另一条Y对等线
                                    Loop
                                    X1 = SXZB(IJ, J1, K) '          此线与上面的线有同一个X坐标
                                    Y1 = SXZB(IJ, J1, K + 1)
                                    ' TP is the corner next to L that is not M (corner 2 for
                                    ' corner 1, corner 1 for corner 2). The free corner is tested
                                    ' against the side from L to TP of the other cell.
                                    If L = 1 Then TP = 3 Else TP = 1
                                    If GongXian3D1(0.005, X1, Y1, SXZB(IJ, JJ, L), SXZB(IJ, JJ, L + 1), SXZB(IJ, JJ, TP), SXZB(IJ, JJ, TP + 1)) Then
                                        If L = 1 Then i1 = 5 Else i1 = 7
                                        ' i1 is the neighbour of M away from L. When the
                                        ' GongXian3D1 check also holds for the side from M to i1,
                                        ' both ends of the shared side are moved onto the free
                                        ' corner and the search stops.
                                        If GongXian3D1(0.005, X1, Y1, SXZB(IJ, JJ, M), SXZB(IJ, JJ, M + 1), SXZB(IJ, JJ, i1), SXZB(IJ, JJ, i1 + 1)) Then
                                            '                  即(X1,Y2)也是一个交点
                                            '                 则将这个交点(X1,Y2)通过中链接在另一个"Y对等线"上以形成完整的四边形
                                            '                 于是得X1,Y1时不必再判断
                                            SXZB(IJ, JJ, L) = X1
                                            SXZB(IJ, JJ, L + 1) = Y1
                                            SXZB(IJ, JJ, M) = X1
                                            SXZB(IJ, JJ, M + 1) = Y1
                                            BLT2 = False
                                            GoTo L10
                                        Else
                                            ' Y2 is the height at x = SXZB(JJ,M) on the line from
                                            ' the free corner to corner i1. For example, a free
                                            ' corner (0,0), corner i1 at (2,4) and x_M = 1 give Y2
                                            ' = 0 + 1/2*4 = 2.
                                            Y2 = Y1 + (SXZB(IJ, JJ, M) - X1) / (SXZB(IJ, JJ, i1) - X1) * (SXZB(IJ, JJ, i1 + 1) - Y1)
                                            '                    在MN线上的一点
                                            If (Y2 - SXZB(IJ, JJ, L + 1)) * (Y2 - SXZB(IJ, JJ, M + 1)) > 0.005 Then
                                                '                        本单元的顶点不在JJ号单元线段(L,M)上
                                                JMK(IJ) = JMK(IJ) + 1
                                                ' When Y2 lies outside the shared side's y range by
                                                ' more than the tolerance on the product, a new cell
                                                ' is appended at index JMK(IJ)+1 and J1 is reused as
                                                ' its index.
                                                J1 = JMK(IJ) '             准备一个网格单元数据

                                                ' The new cell repeats corner M in slots 1 and 4 (or
                                                ' in slots 2 and 3), so it is a triangle stored as a
                                                ' quad. Its third distinct corner is (x of TP, y of
                                                ' M). The branch on TP's x relative to X1 keeps the
                                                ' corners in the cell's usual left/right order.
                                                If SXZB(IJ, JJ, TP) > X1 Then '            将MN自交点处分割成上下两个四边形
                                                    SXZB(IJ, J1, 1) = SXZB(IJ, JJ, M)
                                                    SXZB(IJ, J1, 2) = SXZB(IJ, JJ, M + 1)
                                                    SXZB(IJ, J1, 7) = SXZB(IJ, JJ, M)
                                                    SXZB(IJ, J1, 8) = SXZB(IJ, JJ, M + 1)
                                                    SXZB(IJ, J1, 3) = SXZB(IJ, JJ, TP)
                                                    SXZB(IJ, J1, 4) = SXZB(IJ, JJ, TP + 1)
                                                    SXZB(IJ, J1, 5) = SXZB(IJ, JJ, TP)
                                                    SXZB(IJ, J1, 6) = SXZB(IJ, JJ, M + 1)
                                                Else
                                                    SXZB(IJ, J1, 3) = SXZB(IJ, JJ, M)
                                                    SXZB(IJ, J1, 4) = SXZB(IJ, JJ, M + 1)
                                                    SXZB(IJ, J1, 5) = SXZB(IJ, JJ, M)
                                                    SXZB(IJ, J1, 6) = SXZB(IJ, JJ, M + 1)
                                                    SXZB(IJ, J1, 1) = SXZB(IJ, JJ, TP)
                                                    SXZB(IJ, J1, 2) = SXZB(IJ, JJ, TP + 1)
                                                    SXZB(IJ, J1, 7) = SXZB(IJ, JJ, TP)
                                                    SXZB(IJ, J1, 8) = SXZB(IJ, JJ, M + 1)
                                                End If
                                                ' Drops corner TP of the other cell to the height of
                                                ' M so that it matches the piece that was cut off.
                                                SXZB(IJ, JJ, TP + 1) = SXZB(IJ, JJ, M + 1)
                                            End If
                                            ' Moves corner L onto the free corner so that the
                                            ' other cell now reaches this cell's free corner.
                                            SXZB(IJ, JJ, L) = X1
                                            SXZB(IJ, JJ, L + 1) = Y1
                                            BLT2 = False '          中断返回
                                            GoTo L10
                                        End If
                                    Else '      M是(X1,Y1)所在网格边的一个顶点
                                        ' This is the mirror case: the free corner is tested
                                        ' against the side from M to its other neighbour TP. When
                                        ' that holds, corner L and its neighbour are used in place
                                        ' of M.
                                        If M = 7 Then TP = 5 Else TP = 7
                                        If GongXian3D1(0.005, X1, Y1, SXZB(IJ, JJ, M), SXZB(IJ, JJ, M + 1), SXZB(IJ, JJ, TP), SXZB(IJ, JJ, TP + 1)) Then
                                            If L = 1 Then TP = 3 Else TP = 1
                                            ' Y2 is the height at x of corner L on the line from
                                            ' the free corner to corner TP, the same interpolation
                                            ' as the branch above.
                                            Y2 = Y1 + (SXZB(IJ, JJ, L) - X1) / (SXZB(IJ, JJ, TP) - X1) * (SXZB(IJ, JJ, TP + 1) - Y1)
                                            If (Y2 - SXZB(IJ, JJ, L + 1)) * (Y2 - SXZB(IJ, JJ, M + 1)) > 0.005 Then
                                                JMK(IJ) = JMK(IJ) + 1
                                                J1 = JMK(IJ)
                                                If SXZB(IJ, JJ, TP) > X1 Then
                                                    SXZB(IJ, J1, 1) = SXZB(IJ, JJ, L)
                                                    SXZB(IJ, J1, 2) = SXZB(IJ, JJ, L + 1)
                                                    SXZB(IJ, J1, 7) = SXZB(IJ, JJ, L)
                                                    SXZB(IJ, J1, 8) = SXZB(IJ, JJ, L + 1)
                                                    SXZB(IJ, J1, 3) = SXZB(IJ, JJ, TP)
                                                    SXZB(IJ, J1, 4) = SXZB(IJ, JJ, TP + 1)
                                                    SXZB(IJ, J1, 5) = SXZB(IJ, JJ, TP)
                                                    SXZB(IJ, J1, 6) = SXZB(IJ, JJ, L + 1)
                                                Else
                                                    SXZB(IJ, J1, 3) = SXZB(IJ, JJ, L)
                                                    SXZB(IJ, J1, 4) = SXZB(IJ, JJ, L + 1)
                                                    SXZB(IJ, J1, 5) = SXZB(IJ, JJ, L)
                                                    SXZB(IJ, J1, 6) = SXZB(IJ, JJ, L + 1)
                                                    SXZB(IJ, J1, 1) = SXZB(IJ, JJ, TP)
                                                    SXZB(IJ, J1, 2) = SXZB(IJ, JJ, TP + 1)
                                                    SXZB(IJ, J1, 7) = SXZB(IJ, JJ, TP)
                                                    SXZB(IJ, J1, 8) = SXZB(IJ, JJ, L + 1)
                                                End If
                                                ' Aligns corner TP's y with corner L before corner M
                                                ' is moved onto the free corner.
                                                SXZB(IJ, JJ, TP + 1) = SXZB(IJ, JJ, L + 1)
                                            End If
                                            SXZB(IJ, JJ, M) = X1
                                            SXZB(IJ, JJ, M + 1) = Y1
                                            BLT2 = False
                                            GoTo L10
                                        Else

                                            ' Neither side check holds, so the other cell is cut
                                            ' in half at the midpoint of one of its sides, and the
                                            ' free corner becomes a corner of the new half.
                                            JMK(IJ) = JMK(IJ) + 1
                                            ' The y of corner 1 against -0.1 decides whether the
                                            ' cut runs through the side from corner 3 to corner 4
                                            ' or through the side from corner 1 to corner 2.
                                            If SXZB(IJ, JJ, 2) < -0.1 Then
                                                ' The new cell takes corner 1 and corner 4 together
                                                ' with the midpoint of the side from 3 to 4, and the
                                                ' free corner is placed first. The original cell's
                                                ' corner 4 is pulled back to that midpoint, so the
                                                ' two halves share it.
                                                If X1 < SXZB(IJ, JJ, 1) Then
                                                    SXZB(IJ, JMK(IJ), 1) = X1
                                                    SXZB(IJ, JMK(IJ), 2) = Y1
                                                    SXZB(IJ, JMK(IJ), 3) = SXZB(IJ, JJ, 1)
                                                    SXZB(IJ, JMK(IJ), 4) = SXZB(IJ, JJ, 2)
                                                    SXZB(IJ, JMK(IJ), 5) = 0.5 * (SXZB(IJ, JJ, 5) + SXZB(IJ, JJ, 7))
                                                    SXZB(IJ, JMK(IJ), 6) = 0.5 * (SXZB(IJ, JJ, 6) + SXZB(IJ, JJ, 8))
                                                    SXZB(IJ, JMK(IJ), 7) = SXZB(IJ, JJ, 7)
                                                    SXZB(IJ, JMK(IJ), 8) = SXZB(IJ, JJ, 8)
                                                    SXZB(IJ, JJ, 7) = SXZB(IJ, JMK(IJ), 5)
                                                    SXZB(IJ, JJ, 8) = SXZB(IJ, JMK(IJ), 6)
                                                Else
                                                    ' In the mirror case the new cell keeps corners 2
                                                    ' and 3, the free corner goes in slot 2, and the
                                                    ' original cell's corner 3 moves to the midpoint.
                                                    SXZB(IJ, JMK(IJ), 3) = X1
                                                    SXZB(IJ, JMK(IJ), 4) = Y1
                                                    SXZB(IJ, JMK(IJ), 1) = SXZB(IJ, JJ, 3)
                                                    SXZB(IJ, JMK(IJ), 2) = SXZB(IJ, JJ, 4)
                                                    SXZB(IJ, JMK(IJ), 7) = 0.5 * (SXZB(IJ, JJ, 5) + SXZB(IJ, JJ, 7))
                                                    SXZB(IJ, JMK(IJ), 8) = 0.5 * (SXZB(IJ, JJ, 6) + SXZB(IJ, JJ, 8))
                                                    SXZB(IJ, JMK(IJ), 5) = SXZB(IJ, JJ, 5)
                                                    SXZB(IJ, JMK(IJ), 6) = SXZB(IJ, JJ, 6)
                                                    SXZB(IJ, JJ, 5) = SXZB(IJ, JMK(IJ), 7)
                                                    SXZB(IJ, JJ, 6) = SXZB(IJ, JMK(IJ), 8)
                                                End If
                                            Else
                                                ' Here the cut uses the midpoint of the side from
                                                ' corner 1 to corner 2. The free corner becomes
                                                ' corner 3 of the new cell, and the original cell's
                                                ' corner 2 moves to the midpoint.
                                                If X1 < SXZB(IJ, JJ, 1) Then
                                                    SXZB(IJ, JMK(IJ), 5) = X1
                                                    SXZB(IJ, JMK(IJ), 6) = Y1
                                                    SXZB(IJ, JMK(IJ), 3) = SXZB(IJ, JJ, 3)
                                                    SXZB(IJ, JMK(IJ), 4) = SXZB(IJ, JJ, 4)
                                                    SXZB(IJ, JMK(IJ), 1) = 0.5 * (SXZB(IJ, JJ, 1) + SXZB(IJ, JJ, 3))
                                                    SXZB(IJ, JMK(IJ), 2) = 0.5 * (SXZB(IJ, JJ, 2) + SXZB(IJ, JJ, 4))
                                                    SXZB(IJ, JMK(IJ), 7) = SXZB(IJ, JJ, 5)
                                                    SXZB(IJ, JMK(IJ), 8) = SXZB(IJ, JJ, 6)
                                                    SXZB(IJ, JJ, 3) = SXZB(IJ, JMK(IJ), 1)
                                                    SXZB(IJ, JJ, 4) = SXZB(IJ, JMK(IJ), 2)
                                                Else
                                                    ' The new cell keeps corners 1 and 4 of the original
                                                    ' with the free corner in slot 4, and the original
                                                    ' cell's corner 1 moves to the midpoint.
                                                    SXZB(IJ, JMK(IJ), 7) = X1
                                                    SXZB(IJ, JMK(IJ), 8) = Y1
                                                    SXZB(IJ, JMK(IJ), 1) = SXZB(IJ, JJ, 1)
                                                    SXZB(IJ, JMK(IJ), 2) = SXZB(IJ, JJ, 2)
                                                    SXZB(IJ, JMK(IJ), 3) = 0.5 * (SXZB(IJ, JJ, 1) + SXZB(IJ, JJ, 3))
                                                    SXZB(IJ, JMK(IJ), 4) = 0.5 * (SXZB(IJ, JJ, 2) + SXZB(IJ, JJ, 4))
                                                    SXZB(IJ, JMK(IJ), 5) = SXZB(IJ, JJ, 7)
                                                    SXZB(IJ, JMK(IJ), 6) = SXZB(IJ, JJ, 8)
                                                    SXZB(IJ, JJ, 1) = SXZB(IJ, JMK(IJ), 3)
                                                    SXZB(IJ, JJ, 2) = SXZB(IJ, JMK(IJ), 4)
                                                End If
                                            End If
                                            BLT2 = False
                                            GoTo L10
                                        End If
                                    End If
                                End If
                            End If
                        Next L
                    End If
                    JJ = JJ + 1 '停JMK(IJ)的循环
                Loop
            End If
            J = J + 2
        Loop
L10:
        ' The result is True only if the edge loop finished without taking any GoTo L10 exit.
        SectionWeb_SJX1 = BLT2
    End Function
    ''' <summary>
    ''' Cleans up section ij while JDYSYN is set and ZBJIEMIANYN is not. Each pass records every
    ''' cell with an edge shorter than 0.005 in K1, lets SectionWeb_SJX1 and the shared-edge logic
    ''' below adjust the neighbours, and then deletes the recorded cells. Passes repeat until a scan
    ''' finds none, and the function returns True. Any runtime error shows a message naming NE and
    ''' returns the default False.
    ''' </summary>
    Public Function SectionWeb_SJX(ByVal ij As Integer, ByVal NE As Integer) As Boolean
        Dim J, jj, i, i1, I2, S, L, S1, I3, D4, ii, ZY, i4 As Integer
        Dim R, X1, Y1 As Single
        Dim KS(, ) As Integer
        Dim K1(1000) As Integer '此数组用来存放被打开的网格数
        Dim SXZBZ(,) As Single
        On Error GoTo L3
        ' When either flag blocks the cleanup, the function returns True without touching the
        ' mesh.
        If Not JDYSYN Then GoTo L100
        If ZBJIEMIANYN Then GoTo L100
        Dim BLT As Boolean
        ReDim KS(3, 1)
        ReDim SXZBZ(3, 1)
        BLT = False
        '     先删除相同的单元
L30:    L = 0 '先记录下被打开的网格数
        jj = 1
        Do While jj <= JMK(ij)
            J = 1
            Do While J <= 7
                If J < 6 Then
                    ' Measures each edge, with corner 4 closing back to corner 1. A length under
                    ' 0.005 means two consecutive corners coincide.
                    R = OUTJFDJ3D.Distance2D(SXZB(ij, jj, J), SXZB(ij, jj, J + 1), SXZB(ij, jj, J + 2), SXZB(ij, jj, J + 3))
                Else
                    R = OUTJFDJ3D.Distance2D(SXZB(ij, jj, J), SXZB(ij, jj, J + 1), SXZB(ij, jj, 1), SXZB(ij, jj, 2))
                End If
                ' Exit Do records a cell only once, even if several of its edges are collapsed.
                If R < 0.005 Then
                    L = L + 1
                    K1(L) = jj
                    Exit Do
                End If
                J = J + 2
            Loop
            jj = jj + 1
        Loop
        '***************************************************************************
        ' C*************************************************
        For jj = 1 To L
            ' jj is the position in K1, and SectionWeb_SJX1 reads the cell index K1(jj) itself.
            ' Cells it appends go past the end of the list, so the indices already in K1 stay
            ' valid.
            BLT = SectionWeb_SJX1(ij, jj, L, K1)
            If BLT Then '即已找到此边,此网格单元已被分成了两个分开边,则取出此网格单元的各点坐标数据来检查内
                '              部的重线并删除之 即大于0.005的坐标点作为顶点(X1,Y1)向这个要检查的四边形去做中
                '          链处理
                '              1.找到与此线平行的边，
                '              解决:打开相同的单元 ,更名数据
                S = K1(jj)
                ' SectionWeb_SJX1 made no change, so each edge (J,S1) of collapsed cell S is
                ' compared with every edge (i4,I3) of every other cell.
                J = 1
                Do While J <= 7
                    If J < 6 Then S1 = J + 2 Else S1 = 1
                    For i = 1 To JMK(ij)
                        If i <> S Then '            先寻找与这边坐标点相同重出的边，
                            For i4 = 1 To 7 Step 2
                                ' I3 is the corner after i4. The test below matches the two edges
                                ' when their ends coincide within tolerance in either orientation.
                                If i4 < 6 Then I3 = i4 + 2 Else I3 = 1
                                '                先不考虑与其他四边形相连接的边，只求相同边或者是交叉边
                                If Abs(SXZB(ij, S, J) - SXZB(ij, i, i4)) < 0.005 And Abs(SXZB(ij, S, J + 1) - SXZB(ij, i, i4 + 1)) < 0.005 And Abs(SXZB(ij, S, S1) - SXZB(ij, i, I3)) < 0.005 And Abs(SXZB(ij, S, S1 + 1) - SXZB(ij, i, I3 + 1)) < 0.005 _
                                        Or Abs(SXZB(ij, S, J) - SXZB(ij, i, I3)) < 0.005 And Abs(SXZB(ij, S, J + 1) - SXZB(ij, i, I3 + 1)) < 0.005 And Abs(SXZB(ij, S, S1) - SXZB(ij, i, i4)) < 0.005 And Abs(SXZB(ij, S, S1 + 1) - SXZB(ij, i, i4 + 1)) < 0.005 Then
                                    '             这样两个单元的重叠边已经找到，检查对面的边
                                    '             寻找单元的自由顶点，不检查与此边相交的边
                                    For D4 = 1 To 7 Step 2
                                        ' Looks for a corner of S, other than the shared edge's
                                        ' ends, whose coordinates differ from both ends. That
                                        ' corner is the free apex of the triangle.
                                        If D4 <> J And D4 <> S1 Then
                                            '                  自由顶点的条件为与(J,S1)坐标不同
                                            If Abs(SXZB(ij, S, J) - SXZB(ij, S, D4)) > 0.005 Or Abs(SXZB(ij, S, J + 1) - SXZB(ij, S, D4 + 1)) > 0.005 Then
                                                If Abs(SXZB(ij, S, S1) - SXZB(ij, S, D4)) > 0.005 Or Abs(SXZB(ij, S, S1 + 1) - SXZB(ij, S, D4 + 1)) > 0.005 Then
                                                    '                          找到自由顶点(X1,Y1)
                                                    X1 = SXZB(ij, S, D4)
                                                    Y1 = SXZB(ij, S, D4 + 1)
                                                    Exit For
                                                End If
                                            End If
                                        End If
                                    Next D4
                                    ' C********************************************************************
                                    '                  第三步检查与第一步相同的线上是否有点相重叠，选有重叠的点进行处理
                                    If i4 > 1 Then I1 = i4 - 2 Else I1 = 7
                                    ' I1 is the corner before i4 and ZY the corner after I3, so
                                    ' the sides from i4 to I1 and from I3 to ZY are the
                                    ' neighbour's sides next to the shared edge.
                                    If I3 < 6 Then ZY = I3 + 2 Else ZY = 1
                                    '                    第一个检查是项点是否在向一个四边形时有两个重线相交
                                    '                  项点(X1,Y1)必是上过程找到的顶点
                                    I2 = 0
                                    ' When the apex passes GongXian3D1 with the side from i4 to
                                    ' I1, corner i4 is the candidate to move. The TriQUYU check on
                                    ' the neighbour's remaining corners can veto this and skip to
                                    ' the next cell.
                                    If GongXian3D1(0.005, X1, Y1, SXZB(ij, i, i4), SXZB(ij, i, i4 + 1), SXZB(ij, i, I1), SXZB(ij, i, I1 + 1)) Then '      新的相交点在第一个边上
                                        If TriQUYU(SXZB(ij, i, ZY), SXZB(ij, i, ZY + 1), X1, Y1, SXZB(ij, i, I3), SXZB(ij, i, I3 + 1), SXZB(ij, i, I1), SXZB(ij, i, I1 + 1)) Then GoTo L40
                                        I2 = i4
                                    ElseIf GongXian3D1(0.005, X1, Y1, SXZB(ij, i, I3), SXZB(ij, i, I3 + 1), SXZB(ij, i, ZY), SXZB(ij, i, ZY + 1)) Then '  新的相交点在第二个边上
                                        If TriQUYU(SXZB(ij, i, I1), SXZB(ij, i, I1 + 1), X1, Y1, SXZB(ij, i, i4), SXZB(ij, i, i4 + 1), SXZB(ij, i, ZY), SXZB(ij, i, ZY + 1)) Then GoTo L40
                                        I2 = I3
                                    Else
                                        ' If neither adjacent side qualifies, this collapsed cell
                                        ' is finished and the loop moves on to the next one in K1.
                                        GoTo L50
                                    End If
                                    ' Moves the chosen corner of the neighbour onto the apex. The
                                    ' neighbour then covers the triangle's area, and the triangle
                                    ' can be deleted safely.
                                    SXZB(ij, i, I2) = X1
                                    SXZB(ij, i, I2 + 1) = Y1
                                    GoTo L50
                                End If
                            Next i4
                        End If
' L40 sits on Next i, so a TriQUYU veto only skips the current neighbour cell.
L40:                Next i
                    J = J + 2
                Loop
            End If
L50:    Next jj
        '*********************************************************************************
        '******************************************************************************************************************************************************************************
        ' C移动将要删除的单元
        '   如果L等于0，则结束，否则删除此单元
        If L <= 0 Then GoTo L100
        ' Compacts the cell list. Every cell whose index is in K1 is skipped, and the survivors,
        ' including cells appended during this pass, are shifted down in order.
        D4 = 0 '计数器清零
        For ii = 1 To JMK(ij)
            For jj = 1 To L
                If ii = K1(jj) Then GoTo L0
            Next jj
            D4 = D4 + 1
            For J = 0 To 8
                ' Columns 0 to 8 are copied, so anything stored in column 0 moves with its cell.
                SXZB(ij, D4, J) = SXZB(ij, ii, J) '此单元n是被打开的单元，要删除，此单元后面的单元依次往前面移
            Next J
L0:     Next ii
        ' The reduced count is stored and the scan restarts at L30. The function leaves only
        ' through L100, when a scan finds no collapsed cell.
        JMK(ij) = D4
        GoTo L30
L100:   ' C********************************************************************************************************
        ' C*******
        SectionWeb_SJX = True
        Exit Function
' Reports the failing element number NE and exits with the default False.
L3:     MsgBox(NE & " 单元截面四边形细网格划分三角形区域处理时出错，请检查截面数据 !", , "桥梁参数有限元3D建模模块")
        Exit Function
    End Function
    ''' <summary>
    ''' Rebuilds section 0's cells. For each cell, the corners of the JMKZ cells in SXZBZ that lie
    ''' on each of its four edges are collected, and the four ordered point lists go to SectionXL4.
    ''' The K7 cells it produces are appended to NEWKSD, and NEWKSD then replaces SXZB(0,...). A
    ''' cell for which SectionXL4 returns False contributes nothing to the rebuilt list. NEWKSD
    ''' holds at most 5000 rows.
    ''' </summary>
    Public Function SectionWeb2XL(ByVal NE As Integer, ByVal JMKZ As Integer, ByVal SXZBZ(,) As Single) As Boolean
        '  处理网格不规则,比如,网格种有顶点跑到网格边去了,这样处理可以避免许多麻烦.
        '  这里有限制：最多只能打开5000个网格
        Dim KSUZ(3, JMKZ, 1), NEWKSD(5000, 8), XLKJDSX(JMKZ, 8) As Single
        ' There is one point list per edge: ZY33/SY33 for corner 1 to 2, ZY22/SY22 for corner 2 to
        ' 3, ZY66/SY66 for corner 4 to 3, and ZY55/SY55 for corner 1 to 4. Opposite edges
        ' therefore run in the same direction.
        Dim ZY66(JMKZ), SY66(JMKZ), ZY33(JMKZ), SY33(JMKZ), ZY55(JMKZ), SY55(JMKZ) As Single
        Dim ZY22(JMKZ), SY22(JMKZ) As Single
        '    第一次只修正相邻的两个正交的Y坐标,好将细分划的区域分隔开.
        '   第二步是处理各单元中的重折线段，逐个检查本单元中的重线，重结点并删除之。
        On Error GoTo L0
        Dim BLT As Boolean
        Dim X1, Y1, X11, X0, Y0 As Single
        Dim JJ, II, K, K7, M7, I7, I1, I2, I66, I5, N0, M1 As Integer
        BLT = False
        M1 = 0 '记录下新增的网格数
        ' X0,Y0 begins at corner 1 and always holds the start of the current edge.
        For N0 = 1 To JMK(0)
            X0 = SXZB(0, N0, 1)
            Y0 = SXZB(0, N0, 2)
            ' K=3, 5, 7 and 9 name the end corner of the edges 1-2, 2-3, 3-4 and 4-1, with 9
            ' wrapping to corner 1.
            For K = 3 To 9 Step 2
                ' Each edge list is rebuilt from M7=0. SETXLXY sorts by distance from the first
                ' entry, so the endpoint added first fixes the direction of the list.
                M7 = 0
                If K = 3 Then SETXLXY(M7, X0, Y0, ZY33, SY33)
                If K = 5 Then SETXLXY(M7, X0, Y0, ZY22, SY22)
                If K < 9 Then
                    X1 = SXZB(0, N0, K)
                    Y1 = SXZB(0, N0, K + 1)
                Else
                    X1 = SXZB(0, N0, 1)
                    Y1 = SXZB(0, N0, 2)
                    ' For the closing edge the list is seeded with corner 1, the end point, so it
                    ' runs from corner 1 to corner 4.
                    SETXLXY(M7, X1, Y1, ZY55, SY55)
                End If
                If K = 7 Then
                    ' The edge from corner 3 to corner 4 is seeded with corner 4, so it runs from
                    ' corner 4 to corner 3.
                    SETXLXY(M7, X1, Y1, ZY66, SY66)
                End If
                ' Checks every corner of every cell in SXZBZ against the current edge.
                For JJ = 1 To JMKZ
                    For II = 1 To 8 Step 2
                        X11 = DianXianJu(SXZBZ(JJ, II), SXZBZ(JJ, II + 1), X0, Y0, X1, Y1) '在这个KSL(N0,J,I+1)点上相交
                        ' A corner is taken when DianXianJu gives less than 0.005 and the corner
                        ' lies inside the edge's bounding box. The products of the coordinate
                        ' differences are <= 0, so the corners at the two ends also pass.
                        If X11 < 0.005 And (SXZBZ(JJ, II) - X0) * (SXZBZ(JJ, II) - X1) <= 0 And (SXZBZ(JJ, II + 1) - Y0) * (SXZBZ(JJ, II + 1) - Y1) <= 0 Then
                            If K = 3 Then SETXLXY(M7, SXZBZ(JJ, II), SXZBZ(JJ, II + 1), ZY33, SY33)
                            If K = 5 Then SETXLXY(M7, SXZBZ(JJ, II), SXZBZ(JJ, II + 1), ZY22, SY22)
                            If K = 7 Then SETXLXY(M7, SXZBZ(JJ, II), SXZBZ(JJ, II + 1), ZY66, SY66)
                            If K = 9 Then SETXLXY(M7, SXZBZ(JJ, II), SXZBZ(JJ, II + 1), ZY55, SY55)
                        End If
                    Next II
                Next JJ
                ' For edges 3-4 and 4-1 the start corner is added last, since it is the far end of
                ' those lists. The final counts are kept in I1 and I2.
                If K = 7 Then
                    SETXLXY(M7, X0, Y0, ZY66, SY66)
                    I1 = M7
                End If
                If K = 9 Then
                    SETXLXY(M7, X0, Y0, ZY55, SY55)
                    I2 = M7
                End If
                ' The end of this edge becomes the start of the next one.
                X0 = X1
                Y0 = Y1
                ' For edges 1-2 and 2-3 the end corner is added last, and the counts are kept in
                ' I66 and I5. The names differ from the lists, but each count is passed next to
                ' its own list.
                If K = 3 Then
                    SETXLXY(M7, X0, Y0, ZY33, SY33)
                    I66 = M7
                End If
                If K = 5 Then
                    SETXLXY(M7, X0, Y0, ZY22, SY22)
                    I5 = M7
                End If
            Next K
            ' K7 gives the number of rows of XLKJDSX that are copied out after the call. The
            ' counts are passed in pairs: I1 with the 4-3 list, I66 with 1-2, I2 with 1-4, and I5
            ' with 2-3.
            If SectionXL4(K7, I1, I66, I2, I5, ZY66, SY66, ZY33, SY33, ZY55, SY55, ZY22, SY22, XLKJDSX) Then
                '         第二部分旨在处理重叠的线段,只处理相覆盖的线段,
                '        没必要处理与此不相覆盖,但有相重叠的节点的情况
                '    干脆将此类情况留给编程网格单元的人员吧.
                '    此情况可能还要处理单元中的多线段重叠的问题.所以要细分,
                '**************************************************************************
                '****************************************
                For I7 = 1 To K7
                    ' M1 is the running total of rebuilt cells across all of section 0's original
                    ' cells.
                    M1 = M1 + 1 '先记录下被打开的网格数
                    For II = 1 To 8
                        NEWKSD(M1, II) = XLKJDSX(I7, II)
                    Next II '将新增的网格加入到KSD数组中
                Next I7
            End If
        Next N0
        ' The rebuilt cells replace the original ones, so the cell count becomes the total
        ' produced.
        JMK(0) = M1
        For N0 = 1 To JMK(0)
            For K = 0 To 8
                ' Column 0 of NEWKSD is never written here, so column 0 of every rebuilt cell
                ' becomes 0.
                SXZB(0, N0, K) = NEWKSD(N0, K)
            Next K
        Next N0
        '******************************************************************************************************************************************************************************
        Return True
' Any runtime error shows the message and returns the default False.
L0:     MsgBox(" 系梁截面四边形细网格划分时出错，请检查截面数据 !", , "桥梁参数有限元3D建模模块")
        Exit Function
    End Function
    ''' <summary>
    ''' Swaps entries N and M of both coordinate arrays, using index 0 as scratch space, so the old
    ''' x(0) and y(0) are overwritten. The Boolean result is never set.
    ''' </summary>
    Public Function EXCHXY(ByRef N As Integer, ByRef M As Integer, ByRef x() As Single, ByRef y() As Single) As Boolean
        x(0) = x(N)
        y(0) = y(N)
        x(N) = x(M)
        y(N) = y(M)
        x(M) = x(0)
        y(M) = y(0)
    End Function
    ''' <summary>
    ''' Adds (X0,Y0) to the first N entries of x and y, keeping them in order of increasing distance
    ''' from entry 1, and increments N when it inserts. A point within 0.005 in both coordinates of
    ''' an existing entry is ignored. The Boolean result is never set.
    ''' </summary>
    Public Function SETXLXY(ByRef N As Integer, ByVal X0 As Single, ByVal Y0 As Single, ByRef x() As Single, ByRef y() As Single) As Boolean
        Dim J, k1 As Integer
        Dim R, R1 As Single
        For J = 1 To N
            ' A near-duplicate leaves the list and N unchanged.
            If Abs(X0 - x(J)) < 0.005 And Abs(Y0 - y(J)) < 0.005 Then GoTo L2
        Next J
        ' The first two points are appended as given. The caller seeds entry 1 with an edge
        ' endpoint, and that entry then anchors the ordering.
        If N < 2 Then
            N = N + 1
            x(N) = X0
            y(N) = Y0
            Exit Function
        End If
        ' R is the new point's distance from entry 1. It is positive after the duplicate check, so
        ' the search always stops by J=1, where R1 is 0.
        R = Distance2D(X0, Y0, x(1), y(1))
        For J = N To 1 Step -1
            R1 = Distance2D(x(J), y(J), x(1), y(1))
            ' Inserts after the last entry that is closer to entry 1, shifting later entries up by
            ' one. For example, with (0,0),(2,0), adding (1,0) gives R=1; at J=2, R1=2, so nothing
            ' happens; at J=1, R1=0, so the point goes into slot 2, giving (0,0),(1,0),(2,0).
            If R > R1 Then
                N = N + 1
                For k1 = N To J + 2 Step -1
                    x(k1) = x(k1 - 1)
                    y(k1) = y(k1 - 1)
                Next k1
                x(J + 1) = X0
                y(J + 1) = Y0
                GoTo L2
            End If
        Next J
L2:
    End Function

#End Region

End Module
