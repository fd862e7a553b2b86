' Builds diaphragm geometry for solid elements through module-level arrays rather than return
' values. Two_Ele_Inter intersects the long edges of two element boxes, takes the two diagonals of
' the resulting quadrilateral, and keeps the one closest in direction to the averaged mid-line of
' both elements, updating a running reference angle. SetHenggebanWeb finds an element sharing
' element i's first JEOR node and merges its qualifying SXZB lines into the JiemianTX line table.
' It then snaps or joins nearby endpoints, rebuilds SXZB with SectionWebFXL and hands off to
' SectionWeb2.
Partial Module SolidEle

    '求两单元box的四条边面的Alpha最小夹角，计算夹角Angle与默认与水平线的角度Set_Alpha的差    
    Public Sub Two_Ele_Inter(ByVal i1 As Integer, ByVal j1 As Integer, ByVal i2 As Integer, ByRef Set_Alpha As Double, ByRef Angle As Double, ByRef Xs As Double, ByRef Ys As Double)
        ' Slots 0 to 3 first hold the four edge intersections; slots 2 and 3 are later reused for
        ' mid-line points.
        Dim XX(3) As Double, YY(3) As Double, b As Integer
        Dim Tempa1 As Double, Tempa1a As Double, Tempa1b As Double, Tempa1a2 As Double, Tempa1b2 As Double

        '计算单元边面的交点
        JiaoDian2Line(XX(0), YY(0), SXZ(i1, 1), SXZ(i1, 3), SXZ(i1, 5), SXZ(i1, 7), SXZ(i2, 1), SXZ(i2, 3), SXZ(i2, 5), SXZ(i2, 7))
        ' A result below -99998 in both coordinates means no intersection, so the sub exits with
        ' Set_Alpha, Angle, Xs and Ys unchanged.
        If XX(0) < -99998 And YY(0) < -99998 Then Exit Sub
        ' Points 0 and 2 are opposite corners of the overlap, as are points 1 and 3, so the two
        ' angles below are its diagonals.
        JiaoDian2Line(XX(1), YY(1), SXZ(i1, 1), SXZ(i1, 3), SXZ(i1, 5), SXZ(i1, 7), SXZ(i2, 2), SXZ(i2, 4), SXZ(i2, 6), SXZ(i2, 8))
        If XX(1) < -99998 And YY(1) < -99998 Then Exit Sub
        JiaoDian2Line(XX(2), YY(2), SXZ(i1, 2), SXZ(i1, 4), SXZ(i1, 6), SXZ(i1, 8), SXZ(i2, 2), SXZ(i2, 4), SXZ(i2, 6), SXZ(i2, 8))
        If XX(2) < -99998 And YY(2) < -99998 Then Exit Sub
        JiaoDian2Line(XX(3), YY(3), SXZ(i1, 2), SXZ(i1, 4), SXZ(i1, 6), SXZ(i1, 8), SXZ(i2, 1), SXZ(i2, 3), SXZ(i2, 5), SXZ(i2, 7))
        If XX(3) < -99998 And YY(3) < -99998 Then Exit Sub

        '交点与水平线形成的夹角
        Tempa1a = Angle_p1_p2(XX(2), YY(2), XX(0), YY(0))
        ' Tempa1a points from corner 2 to corner 0, and Tempa1b from corner 3 to corner 1.
        Tempa1b = Angle_p1_p2(XX(3), YY(3), XX(1), YY(1))
        '四边的中线形成的角
        XX(2) = (SXZ(i1, j1 * 4 + 1) + SXZ(i1, j1 * 4 + 2)) * 0.5
        YY(2) = (SXZ(i1, j1 * 4 + 3) + SXZ(i1, j1 * 4 + 4)) * 0.5
        XX(3) = (SXZ(i1, (1 - j1) * 4 + 1) + SXZ(i1, (1 - j1) * 4 + 2)) * 0.5
        YY(3) = (SXZ(i1, (1 - j1) * 4 + 3) + SXZ(i1, (1 - j1) * 4 + 4)) * 0.5
        Tempa1 = Angle_p1_p2(XX(2), YY(2), XX(3), YY(3))
        ' b orients element i2 like i1: if i1's JEOR(j1+1) entry equals i2's first entry, i2's
        ' start side is columns 1 to 4, otherwise it is reversed, so both directions agree before
        ' averaging.
        If JEOR(i1, j1 + 1) = JEOR(i2, 1) Then b = 0 Else b = 1
        XX(2) = (SXZ(i2, b * 4 + 1) + SXZ(i2, b * 4 + 2)) * 0.5
        YY(2) = (SXZ(i2, b * 4 + 3) + SXZ(i2, b * 4 + 4)) * 0.5
        XX(3) = (SXZ(i2, (1 - b) * 4 + 1) + SXZ(i2, (1 - b) * 4 + 2)) * 0.5
        YY(3) = (SXZ(i2, (1 - b) * 4 + 3) + SXZ(i2, (1 - b) * 4 + 4)) * 0.5
        Tempa1a2 = Angle_p1_p2(XX(2), YY(2), XX(3), YY(3))
        '选择更与水平坐标轴平行的边
        Tempa1 = (Tempa1 + Tempa1a2) * 0.5
        Tempa1a2 = Math.Abs(Tempa1 - Tempa1a)
        ' A difference above pi has pi subtracted once, so a difference of 3.2 becomes about 0.058
        ' and opposite directions count as parallel.
        If Tempa1a2 > pi Then Tempa1a2 = Tempa1a2 - pi
        Tempa1b2 = Math.Abs(Tempa1 - Tempa1b)
        If Tempa1b2 > pi Then Tempa1b2 = Tempa1b2 - pi
        ' Ties go to the second diagonal. Angle is the change from the previous Set_Alpha, and Xs
        ' and Ys become the end point of the chosen diagonal.
        If Tempa1a2 < Tempa1b2 Then
            Angle = Tempa1a - Set_Alpha
            Set_Alpha = Tempa1a
            Xs = XX(0)
            Ys = YY(0)
        Else
            Angle = Tempa1b - Set_Alpha
            Set_Alpha = Tempa1b
            Xs = XX(1)
            Ys = YY(1)
        End If
    End Sub

    '*************************************************************************
    '判断三维单元块体横隔板的位置，只支持横隔板位置在x-y平面不变的情况问题――――――――――――
    Public Sub SetHenggebanWeb(ByVal i As Integer, ByVal KED As Integer) 'i为实体单元的标号
        Dim tempa2 As Double
        ' Li(B) marks old lines that a new SXZB line matched. jp1(line, 0 or 1) marks start or end
        ' points that are already joined.
        Dim J As Integer, B As Integer, A As Integer, ii As Integer, Li() As Boolean, jp As Integer, jp1(,) As Boolean
        Dim JiemianTX2(,) As Double, Ywfhlz As Double, Ywfhlz11 As Double, temp11 As Double
        Dim K As Integer, L As Integer, L0 As Integer, L1 As Integer, L2 As Integer, M As Integer, N As Integer, B1 As Integer

        ' Any runtime error jumps to ERR1; changes made to the shared arrays before the error
        ' remain.
        On Error GoTo ERR1

        '判断两个面坐标是否相等，判断四个面的底边,
        For K = 1 To KED
            If i <> K Then
                For J = 1 To 2
                    ' Only the first other element K with a matching JEOR entry is processed, and
                    ' the sub exits after it. If ElementWeb(K) is False, it exits at once without
                    ' clearing JMK.
                    If JEOR(i, 1) = JEOR(K, J) Then
                        If Not ElementWeb(K) Then Exit Sub
                        ' A is the last ii offset: 0 checks only columns 1 to 4 of each SXZB line,
                        ' and 4 also checks columns 5 to 8.
                        If ZBJIEMIANYN Then A = 0 Else A = 4
                        ElementWeb0(i) '变量组好,判断横隔板的位置以及边的方位的关系问题-------------：
                        DrawDXF.drawHDM(Nmax, row1, col1) '画线函数维数必须一样

                        '局域搜索，按xy局域搜索，只搜索前上的边
                        '****************************************3、判断是y轴方向的横格板y轴的特点相同****************************
                        ReDim JiemianTX2(XIANSHU, 4)
                        Dim tempY As Double, tempX As Double
                        tempY = 1000 : tempX = -1000
                        ' Copies the current lines first, because the ReDim below clears
                        ' JiemianTX.
                        For M = 1 To XIANSHU
                            For N = 1 To 4
                                JiemianTX2(M, N) = JiemianTX(M, N)
                            Next
                        Next

                        ' Room for the matched SXZB lines, the kept old lines and the joining
                        ' lines appended later.
                        ReDim JiemianTX(2 * (JMK(J - 1) + XIANSHU), 4)
                        ReDim Li(XIANSHU)
                        jp = 0
                        ' 0.018 is the tolerance for both line matching and endpoint snapping.
                        Ywfhlz = 0.018
                        For L = 1 To JMK(J - 1)
                            Ywfhlz11 = System.Math.Abs(SXZB(J - 1, L, 1) - SXZB(J - 1, L, 3))
                            If Ywfhlz11 > Ywfhlz Then
                                tempX = System.Math.Abs(SXZB(J - 1, L, 2) - SXZB(J - 1, L, 4))
                                ' A line qualifies when its column 1 to 3 spread exceeds the
                                ' tolerance and its column 2 to 4 spread is under 0.3 of that. A
                                ' spread of 1.0 with 0.2 passes, but 1.0 with 0.4 fails.
                                If tempX < 0.3 * Ywfhlz11 Then
                                    For ii = 0 To A Step 4
                                        Ywfhlz11 = 0.5 * (SXZB(J - 1, L, ii + 1) + SXZB(J - 1, L, ii + 3))
                                        tempX = 0.5 * (SXZB(J - 1, L, ii + 2) + SXZB(J - 1, L, ii + 4))
                                        For B = 1 To XIANSHU
                                            temp11 = DianXianJu2(Ywfhlz11, tempX, JiemianTX2(B, 1), JiemianTX2(B, 2), JiemianTX2(B, 3), JiemianTX2(B, 4), tempa2, tempY)
                                            ' The midpoint must be within tolerance of old line B,
                                            ' and the point DianXianJu2 returns must lie inside
                                            ' B's bounding box. GoTo 10 adds each SXZB line at
                                            ' most once, though several can mark the same B.
                                            If temp11 < Ywfhlz And (JiemianTX2(B, 1) - tempa2) * (JiemianTX2(B, 3) - tempa2) <= 0 And (JiemianTX2(B, 2) - tempY) * (JiemianTX2(B, 4) - tempY) <= 0 Then
                                                jp = jp + 1
                                                For B1 = 1 To 4
                                                    JiemianTX(jp, B1) = SXZB(J - 1, L, ii + B1)
                                                Next
                                                Li(B) = True
                                                GoTo 10
                                            End If
                                        Next
                                    Next
                                End If
                            End If
10:
                        Next
                        ' Old lines that no new line matched are appended after the new ones.
                        For L = 1 To XIANSHU
                            If Not Li(L) Then
                                jp = jp + 1
                                For L1 = 1 To 4
                                    JiemianTX(jp, L1) = JiemianTX2(L, L1)
                                Next
                            End If
                        Next
                        XIANSHU = jp
                        ReDim jp1(XIANSHU, 1)
                        ' The loop bound is fixed at the count before joining lines are appended,
                        ' so appended lines are never revisited.
                        For L2 = 1 To XIANSHU
                            For L = 0 To 2 Step 2
                                Ywfhlz11 = 1000
                                ii = 0
                                B = 0
                                If Not jp1(L2, L \ 2) Then
                                    For L0 = 1 To XIANSHU
                                        For L1 = 0 To 2 Step 2
                                            If L2 <> L0 And Not jp1(L0, L1 \ 2) Then
                                                tempX = Distance2D(JiemianTX(L2, L + 1), JiemianTX(L2, L + 2), JiemianTX(L0, L1 + 1), JiemianTX(L0, L1 + 2))

                                                ' An endpoint within tolerance is snapped onto the
                                                ' current endpoint, and both are marked joined;
                                                ' otherwise the nearest free endpoint is remembered.
                                                If tempX <= Ywfhlz Then ' 枚举各个点，找出距离最接近的点，仅仅找出距离最接近的点就可以了――――枚举的方法，不可以根据普遍的法则
                                                    JiemianTX(L0, L1 + 1) = JiemianTX(L2, L + 1)
                                                    JiemianTX(L0, L1 + 2) = JiemianTX(L2, L + 2)
                                                    jp1(L0, L1 \ 2) = True
                                                    jp1(L2, L \ 2) = True
                                                    GoTo 100
                                                ElseIf tempX < Ywfhlz11 Then
                                                    Ywfhlz11 = tempX
                                                    ii = L0
                                                    B = L1
                                                End If
                                            End If
                                        Next
                                    Next
                                End If
                                ' If no endpoint was snapped but a free one exists, a joining line
                                ' from this endpoint to the nearest one is appended. Joined
                                ' endpoints leave ii at 0.
                                If ii > 0 Then
                                    jp = jp + 1
                                    JiemianTX(jp, 1) = JiemianTX(L2, L + 1)
                                    JiemianTX(jp, 2) = JiemianTX(L2, L + 2)
                                    JiemianTX(jp, 3) = JiemianTX(ii, B + 1)
                                    JiemianTX(jp, 4) = JiemianTX(ii, B + 2)
                                    jp1(ii, B \ 2) = True
                                    jp1(L2, L \ 2) = True
                                End If
100:
                            Next
                        Next
                        ' The final count includes the joining lines.
                        XIANSHU = jp

                        '3、画图、找出x轴方向的横隔板  
                        ReDim SXZB(1, 18 * XIANSHU, 8)
                        SectionWebFXL(0)
                        ' ZBJIEMIANYN stays False during the copy and SectionWeb2, and is restored
                        ' to True only on normal completion.
                        ZBJIEMIANYN = False
                        '变量组好,判断横隔板的位置以及边的方位的关系问题-------------：
                        JMK(1) = JMK(0)

                        For L = 1 To JMK(0)
                            For jp = 0 To 8
                                SXZB(1, L, jp) = SXZB(0, L, jp)
                            Next
                        Next

                        SectionWeb2(i)

                        ZBJIEMIANYN = True
                        Exit Sub

                    End If
                Next
            End If
        Next

        ' Reached only when no other element shares element i's first JEOR entry.
        JMK(0) = 0 : JMK(1) = 0

        Exit Sub
ERR1:
        ' The message names element i; execution then leaves the sub.
        MsgBox(i & "单元板壳单元横隔板建模时出错！", MsgBoxStyle.OkOnly, "控制参数转换有限元模型模块")
    End Sub


End Module
