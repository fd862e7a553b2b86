' Rebuilds 2D cross-section outlines, collects reinforcement data for a section, and computes
' composite section properties and normal stress. CHANGEBKDTOLINE rewrites the SSC/JVS point
' tables, using CHANGEHPYN to test each section's line list in JiemianTX. AddSectionLine closes
' open outlines by appending line rows. getsbms fills the strd record and calls getgjxg to choose
' strd.gb. SectionCal0 resets and fills the shared accumulators (A0, SZ, SY, cz, CY, J0, JY, JZ)
' through SEC2, which SEC1 also feeds, and FSTRESS reads the resulting area and inertias.
Imports System.Math

Partial Module Common2D

    '***截面离散点数组
    '*xbj  Ybj---曲面Ⅰ，Ⅱ两象限离散点横，纵坐标


    Public Function CHANGEHPYN(ByVal kch As Integer) As Boolean
        Dim ds As Double
        Dim ji As Integer, shuz As Integer, sx As Double, smid As Double
        Dim dx As Double, jldx As Double, dz0 As Double, jldz0 As Double, smdx As Double
        CHANGEHPYN = False
        ' lgxHDM runs with kch first; the scans below then read JiemianTX rows 1..XIANSHU, whose
        ' columns 1–4 hold one segment's end points (x1, y1, x2, y2).
        lgxHDM(kch, 1, 0, 0, 0)

        ' Starts from a large sentinel so that ds ends as the lowest y of any end point.
        ds = 10000
        For shuz = 1 To XIANSHU
            For ji = 0 To 1
                If ds > JiemianTX(shuz, ji * 2 + 2) Then ds = JiemianTX(shuz, ji * 2 + 2)
            Next
        Next

        ' dx and sx become the smallest and largest x of all end points, and smid is the
        ' horizontal midpoint.
        dx = 1000
        sx = -1000
        For shuz = 1 To XIANSHU
            For ji = 0 To 2 Step 2
                If JiemianTX(shuz, ji + 1) > sx Then sx = JiemianTX(shuz, ji + 1)
                If JiemianTX(shuz, ji + 1) < dx Then dx = JiemianTX(shuz, ji + 1)
            Next
        Next

        jldx = dx
        smid = 0.5 * (dx + sx)
        dz0 = -1000
        jldz0 = -1000

        '*****寻找中性轴右两侧的最低点
        For shuz = 1 To XIANSHU
            For ji = 2 To 4 Step 2
                If JiemianTX(shuz, ji) > jldz0 Then jldz0 = JiemianTX(shuz, ji)

            Next ji
            ' Takes only segments whose ends straddle x = smid, skipping nearly vertical ones
            ' (span not above ABS_3) so the interpolation never divides by about zero; dz0 keeps
            ' the highest y at the midpoint.
            If (JiemianTX(shuz, 1) - smid) * (JiemianTX(shuz, 3) - smid) <= 0 And Abs(JiemianTX(shuz, 3) - JiemianTX(shuz, 1)) > ABS_3 Then
                smdx = JiemianTX(shuz, 2) + (JiemianTX(shuz, 4) - JiemianTX(shuz, 2)) * (smid - JiemianTX(shuz, 1)) / (JiemianTX(shuz, 3) - JiemianTX(shuz, 1))
                If dz0 < smdx Then dz0 = smdx
            End If
        Next shuz
        ' Fails when the outline is taller than wide, or has fewer than 8 lines; otherwise the
        ' midpoint height must reach 75% of the full height, e.g. ds=0 and jldz0=2 need dz0 ≥ 1.5,
        ' so 1.6 returns True and 1.4 returns False.
        If jldz0 - ds > sx - jldx - 0.02 Or XIANSHU < 8 Then
        Else
            If dz0 - ds < 0.75 * (jldz0 - ds) Then Exit Function
            CHANGEHPYN = True
        End If

    End Function

    Public Sub CHANGEBKDTOLINE()
        '*******将不等厚板梁单元修改为等厚板梁单元
        Dim kg As Integer, ji As Integer, LNT(,) As Double, ByNT() As Double, ic As Integer, iq As Integer, k5 As Integer, ic3 As Integer
        Dim j As Integer
        On Error GoTo 1

        ' LNT holds up to four times the old point count, because sections replaced by xbj/ybj
        ' outlines may gain points.
        ReDim LNT(3, JBV0 * 4), ByNT(JS0)
        k5 = 0
        For kg = 1 To JS0
            ' Section kg owns SSC columns ic+1 to ic+JVS(kg); column 3 of a point is a flag,
            ' tested here on the last and first points.
            ic = LeiJi(kg, JVS)
            ic3 = CInt(SSC(3, ic + JVS(kg)))
            If ic3 = -1 And SSC(3, ic + 1) < 2 Then
                '*****截面修改处
                If CHANGEHPYN(kg) Then
                    SectionCoordinate(kg, 1)
                    If JMHPXZ() Then
                        For ji = 1 To XIANSHU
                            k5 = k5 + 1
                            LNT(1, k5) = xbj(ji)
                            LNT(2, k5) = ybj(ji)
                            ' In a replaced outline, the first point gets flag 1 and every later
                            ' point gets flag -1.
                            If ji = 1 Then
                                LNT(3, k5) = 1
                            Else
                                LNT(3, k5) = -1
                            End If
                        Next
                        ByNT(kg) = XIANSHU
                        ' Skips the plain copy, so a replaced section contributes only its new
                        ' points.
                        GoTo 100
                    End If
                End If
            End If
            For iq = ic + 1 To ic + JVS(kg)
                k5 = k5 + 1
                For j = 1 To 3
                    LNT(j, k5) = SSC(j, iq)
                Next j

            Next
            ByNT(kg) = JVS(kg)
100:
        Next kg

        ' SSC and JVS are overwritten only after every section has been gathered, so the LeiJi
        ' offsets used above stay valid during the loop.
        JBV0 = k5
        ReDim SSC(3, JBV0)
        For ji = 1 To JBV0
            For j = 1 To 3
                SSC(j, ji) = LNT(j, ji)
            Next
        Next
        For kg = 1 To JS0
            JVS(kg) = ByNT(kg)
        Next
        Exit Sub
1:
        ' Any runtime error lands here and reports the section number kg, leaving SSC and JVS
        ' unchanged.
        MsgBox(kg & "号截面顶面横坡高度修正时出错！ ", 0, "公路桥梁结构设计系统--GQJS")
    End Sub

    Public Sub getsbms(ByVal ke As Integer, ByVal L As Integer, ByVal kn As Integer, ByVal dy As Double)
        Dim Fc As Double, RL As Double, RA As Double, eN0 As Double, ysx As Double, RH As Double, ic As Integer
        Dim i As Integer, j As Integer, no As Integer, LTX(10) As Integer, LC As Integer
        On Error Resume Next
        ic = DrawJieduan
        ' Uses the drawing stage, clamped into 1..JST0.
        If ic < 1 Or ic > JST0 Then ic = JST0
        LC = ke
        ' Maps ke through the CYDY table (column 0 → column 2) when a match exists; otherwise ke
        ' is used directly.
        If kCYDY > 0 Then
            For i = 1 To kCYDY
                If CYDY(i, 0) = ke Then
                    LC = CYDY(i, 2)
                    Exit For
                End If
            Next i
        End If
        ' Returns without filling strd unless the stage satisfies JEOR(LC,10) ≤ ic < JEOR(LC,11).
        If JEOR(LC, 10) > ic Or JEOR(LC, 11) <= ic Then Exit Sub
        If JPRC = 2 Then
            strd.RB = 0.95
            strd.Rc = 1.25
            strd.Rg = 1.25
        Else
            strd.RB = 1
            strd.Rc = 1
            strd.Rg = 1
        End If
        strd.Wq = 1
        strd.PN = 0
        strd.kk = 1
        strd.RH = SEG(JEOR(LC, 5), 5)
        ' JMK3(LC, L, 0) gives the entry count, and JMK3(LC, L, i) gives the i-th entry number
        ' used to index JTCN.
        strd.no = JMK3(LC, L, 0)
        ReDim strd.NT(strd.no), strd.NB(strd.no), strd.Di(strd.no), strd.Xg(strd.no), strd.yg(strd.no), strd.dx(strd.no), strd.dy(strd.no), strd.co(strd.no), strd.RL(strd.no), strd.Ra(strd.no)
        For i = 1 To strd.no
            no = JMK3(LC, L, i)
            RL = SCAA(JTCN(no, 2), 9)
            RA = SCAA(JTCN(no, 2), 10)
            strd.ZN(i) = no
            strd.NT(i) = JTCN(no, 4) / kn
            If strd.KF <> 1 Then
                ' NB is divided by SEG(JEOR(LC,5),1) except when strd.KF = 1.
                strd.NB(i) = SCAA(JTCN(no, 2), 3) / SEG(JEOR(LC, 5), 1)
            Else
                strd.NB(i) = SCAA(JTCN(no, 2), 3)
            End If
            strd.Di(i) = SCAA(JTCN(no, 2), 2)
            strd.RL(i) = RL
            strd.Ra(i) = RA
            strd.Xg(i) = 0
            strd.dx(strd.no) = 0
            ysx = GJYL4(LC, L, i, 0)
            ' The vertical position from GJYL4 is shifted by the caller's dy.
            strd.yg(i) = ysx - dy
            strd.dy(i) = yylpmcsR(no, 2)
            strd.co(i) = GJYL4(LC, L, i, 1)
        Next i
        ' Under On Error Resume Next, a failing step is skipped and later fields keep whatever was
        ' assigned.
        If JPRC = 0 Or JPRC = 2 Then getgjxg()

    End Sub

    Public Sub getgjxg()
        Dim RL As Double, i As Integer
        On Error Resume Next
        ' 0.35 remains when there are no entries, when JPRC is neither 0 nor 2, or when JPRC = 0
        ' with RH ≥ 32.
        strd.gb = 0.35
        If strd.no > 0 And (JPRC = 0 Or JPRC = 2) Then
            RL = 0
            For i = 1 To strd.no
                If RL < strd.RL(i) Then RL = strd.RL(i)
            Next i
            ' The table is chosen by the largest RL among the entries, e.g. JPRC = 0, RH = 25 and
            ' max RL = 330 give 0.51.
            If JPRC = 2 Then
                If RL < 260 Then strd.gb = 0.65
                If RL >= 260 And RL < 320 Then strd.gb = 0.6
                If RL >= 320 And RL < 480 Then strd.gb = 0.55
                If RL >= 480 And RL < 1000 Then strd.gb = 0.45
                If RL >= 1000 Then strd.gb = 0.4
            Else
                If strd.RH < 23 Then
                    If RL < 200 Then strd.gb = 0.62
                    If RL >= 200 And RL < 300 Then strd.gb = 0.56
                    If RL >= 300 And RL < 450 Then strd.gb = 0.53
                    If RL >= 450 Then strd.gb = 0.4
                End If
                If strd.RH >= 23 And strd.RH < 28 Then
                    If RL < 200 Then strd.gb = 0.6
                    If RL >= 200 And RL < 300 Then strd.gb = 0.54
                    If RL >= 300 And RL < 450 Then strd.gb = 0.51
                    If RL >= 450 Then strd.gb = 0.38
                End If
                If strd.RH >= 28 And strd.RH < 32 Then
                    If RL < 200 Then strd.gb = 0.58
                    If RL >= 200 And RL < 300 Then strd.gb = 0.52
                    If RL >= 300 And RL < 450 Then strd.gb = 0.49
                    If RL >= 450 Then strd.gb = 0.36
                End If
            End If

        End If

    End Sub

    Public Sub ldqx(ByVal ico As Integer, ByRef id As Integer, ByRef dx() As Double, ByRef dy() As Double)
        Dim iq As Integer, ic As Integer, bx As Double, bb As Double, ij1 As Integer
        On Error Resume Next
        id = 0
        ' Walks the points of group ico, building a polyline in dx/dy only over runs where two
        ' neighbouring points both have JYYL = 1.
        ic = LeiJi(ico, JNC0)
        For iq = ic + 2 To ic + JNC0(ico)
            If JYYL(iq - 1) = 1 And JYYL(iq) = 1 Then
                id = id + 1
                dx(id) = SCIP(iq - 1, 1)
                dy(id) = 0
                For ij1 = 2 To JED
                    ' Inserts each SXZ station strictly inside the segment (with a WUCHA100
                    ' margin), and dy is the SXZ/SCIP-based height minus the LiMianZuoBiao_Z-based
                    ' height, both linearly interpolated at that station.
                    If SCIP(iq - 1, 1) < SXZ(ij1, 1) - WUCHA100 And SCIP(iq, 1) > SXZ(ij1, 1) + WUCHA100 Then
                        bx = SXZ(ij1, 4) + SCIP(iq - 1, 3) + (SCIP(iq, 3) - SCIP(iq - 1, 3)) * (SXZ(ij1, 1) - SCIP(iq - 1, 1)) / (SCIP(iq, 1) - SCIP(iq - 1, 1))
                        bb = LiMianZuoBiao_Z(LXJH, SXZ(ij1, 1)) - GetSCIP(iq - 1) - (GetSCIP(iq) - GetSCIP(iq - 1)) * (SXZ(ij1, 1) - SCIP(iq - 1, 1)) / (SCIP(iq, 1) - SCIP(iq - 1, 1))
                        id = id + 1
                        dx(id) = SXZ(ij1, 1)
                        dy(id) = bx - bb
                    End If
                Next
                ' Segment ends get dy = 0; a point shared by two accepted segments is written
                ' twice, and the caller's dx/dy must be large enough for all of them.
                id = id + 1
                dx(id) = SCIP(iq, 1)
                dy(id) = 0
            End If
        Next

    End Sub

    Public Sub AddSectionLine(ByRef XIANSHU As Integer, ByRef JiemianTX(,) As Double)
        Dim wWf(200) As Double, wyz(200) As Double, khwi(200) As Boolean
        Dim iq As Integer, shuz As Integer, ji As Integer, jw As Integer, id As Integer, jl As Integer
        Dim jxz As Integer
        ' Collects every end point that matches no end point of another line within WUCHA100 in
        ' both x and y, i.e. the loose ends; wWf/wyz/khwi allow at most 200 of them.
        jl = 0
        For shuz = 1 To XIANSHU
            For ji = 0 To 1
                For iq = 1 To XIANSHU
                    If shuz <> iq Then
                        For jw = 0 To 1
                            If Abs(JiemianTX(shuz, ji * 2 + 1) - JiemianTX(iq, jw * 2 + 1)) < WUCHA100 And Abs(JiemianTX(shuz, ji * 2 + 2) - JiemianTX(iq, jw * 2 + 2)) < WUCHA100 Then GoTo 100
                        Next
                    End If
                Next
                jl = jl + 1
                wWf(jl) = JiemianTX(shuz, ji * 2 + 1)
                wyz(jl) = JiemianTX(shuz, ji * 2 + 2)
100:
            Next ji
        Next shuz
        id = 0
        ' First pass closes loose ends with equal x into vertical lines, pairing each with the
        ' first unused match.
        For shuz = 1 To jl
            If khwi(shuz) = False Then
                For iq = 1 To jl
                    If shuz <> iq And khwi(iq) = False Then
                        If Abs(wWf(shuz) - wWf(iq)) < WUCHA100 Then
                            id = id + 1
                            XIANSHU = XIANSHU + 1
                            JiemianTX(XIANSHU, 1) = wWf(shuz)
                            JiemianTX(XIANSHU, 2) = wyz(shuz)
                            JiemianTX(XIANSHU, 3) = wWf(iq)
                            JiemianTX(XIANSHU, 4) = wyz(iq)
                            khwi(shuz) = True
                            khwi(iq) = True
                            Exit For
                        End If
                    End If
                Next
            End If
        Next shuz

        ' Second pass joins each remaining loose end to the nearest unused one; index 0 of wWf/wyz
        ' serves as scratch for the best distance.
        For shuz = 1 To jl
            If khwi(shuz) = False Then
                wWf(0) = 1000
                For iq = 1 To jl
                    If shuz <> iq And khwi(iq) = False Then
                        wyz(0) = Distance2D(wWf(shuz), wyz(shuz), wWf(iq), wyz(iq))
                        If wWf(0) > wyz(0) Then
                            wWf(0) = wyz(0)
                            jxz = iq
                        End If
                    End If
                Next
                id = id + 1
                ' Stops once the number of added lines exceeds half the loose-end count.
                If id > jl \ 2 Then Exit For
                XIANSHU = XIANSHU + 1
                JiemianTX(XIANSHU, 1) = wWf(shuz)
                JiemianTX(XIANSHU, 2) = wyz(shuz)
                JiemianTX(XIANSHU, 3) = wWf(jxz)
                JiemianTX(XIANSHU, 4) = wyz(jxz)
                khwi(shuz) = True
                khwi(jxz) = True
            End If
        Next shuz

    End Sub
    Public Function FSTRESS(ByRef YI As Double, ByRef Zi As Double) As Double
        On Error Resume Next
        ' Returns 0 when the area is negligible or the inertia determinant JZ·JY − J0² is zero.
        If a < MINWUCHA Or JZ * JY - J0 * J0 = 0 Then
            FSTRESS = 0
        Else
            ' Axial term p/a plus biaxial bending that accounts for the product of inertia J0,
            ' evaluated at the point (YI, Zi).
            FSTRESS = p / a + ((PZ * JY + PY * J0) * YI - (PY * JZ + PZ * J0) * Zi) / (JZ * JY - J0 * J0)
        End If
        Exit Function
    End Function

    Public Sub SEC1(ByRef P0 As Double, ByRef MY0 As Double, ByRef MZ0 As Double, ByRef co As Double)
        On Error Resume Next
        ' With no strd entries, the section update is skipped and only the force and moment sums
        ' run.
        If strd.no = 0 Then GoTo 1
        If Di < MINWUCHA Then Exit Sub
        ' Di is treated as an area scaled by n; AI·Di/(4π) is a circle's own inertia, since πr⁴/4
        ' = A²/(4π) for A = πr².
        AI = n * Di
        IZ = AI * Di / 4 / pi
        IY = IZ
        I0 = 0
        If AI > MINWUCHA Then SEC2()
1:
        ' The force co·Di is added with its moments about the origin, using the module-level Zi
        ' and YI.
        p = co * Di
        P0 = P0 + p
        MY0 = MY0 + p * Zi
        MZ0 = MZ0 + p * YI
    End Sub
    Public Sub SEC2()
        On Error Resume Next
        ' Adds piece AI at (YI, Zi) to the running total; the first moments SZ and SY give the new
        ' centroid.
        SZ = SZ + AI * Zi
        SY = SY + AI * YI
        AT = A0 + AI
        If Abs(AT) < MINWUCHA Then Exit Sub
        zs = SZ / AT
        YS = SY / AT
        ' cz and CY become the old centroid's offset from the new one; these offsets are needed
        ' before A0 and the centroid are replaced below.
        cz = cz - zs
        CY = CY - YS
        ZC = Zi - zs
        YC = YI - YS
        ' Parallel-axis step, e.g. A0 = 2 at z = 0 plus AI = 2 at z = 2 gives zs = 1 and JY gains
        ' 2·1 + 2·1 + IY.
        J0 = J0 + A0 * cz * CY + AI * ZC * YC + I0
        JY = JY + A0 * cz ^ 2 + AI * ZC ^ 2 + IY
        JZ = JZ + A0 * CY ^ 2 + AI * YC ^ 2 + IZ
        A0 = AT
        CY = YS
        cz = zs


    End Sub

    Public Sub SectionCal0()
        Dim i As Integer
        On Error Resume Next
        ' Clears the accumulators that SEC2 builds on.
        SZ = 0
        SY = 0
        A0 = 0
        cz = 0
        CY = 0
        J0 = 0
        JY = 0
        JZ = 0
        ' Fans the polygon ZT/yt into triangles from vertex 1; AI is signed, so the vertex order
        ' decides whether a triangle adds or subtracts.
        For i = 3 To LT
            z2 = ZT(i - 1) - ZT(1)
            Y2 = yt(i - 1) - yt(1)
            Z3 = ZT(i) - ZT(1)
            y3 = yt(i) - yt(1)
            AI = (Z3 * Y2 - z2 * y3) / 2
            If Abs(AI) < MINWUCHA Then GoTo 101
            YC = (Y2 + y3) / 3
            ZC = (z2 + Z3) / 3
            YI = yt(1) + YC
            Zi = ZT(1) + ZC
            I0 = AI * ((z2 * Y2 + Z3 * y3) / 3 - YC * ZC) / 4
            ' Triangle inertia about the origin vertex, A/6·(z2²+z2·z3+z3²), minus A·ZC², moves it
            ' to the triangle's own centroid.
            IY = AI * ((z2 ^ 2 + z2 * Z3 + Z3 ^ 2) / 6 - ZC * ZC)
            IZ = AI * ((Y2 ^ 2 + Y2 * y3 + y3 ^ 2) / 6 - YC * YC)
            If Abs(AI) > MINWUCHA Then SEC2()
101:
        Next
        ' Combines the polygon with the extra area ag at (yg, ZG), whose own inertias are GY, GZ
        ' and G0; Zi and YI become the combined centroid.
        a = A0 + ag
        If Abs(a) < MINWUCHA Then Exit Sub
        cz = SZ + ag * ZG
        CY = SY + ag * yg
        Zi = cz / a
        YI = CY / a
        cz = ZG - Zi
        CY = yg - YI
        ' zs and YS, left by the last SEC2 call, are the polygon centroid, so both parts are moved
        ' to the combined centroid by the parallel-axis rule.
        ZC = zs - Zi
        YC = YS - YI
        J0 = J0 + ag * cz * CY + A0 * ZC * YC + G0
        JY = JY + ag * cz * cz + A0 * ZC * ZC + GY
        JZ = JZ + ag * CY * CY + A0 * YC * YC + GZ

    End Sub
End Module
