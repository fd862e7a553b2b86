' Checks the bending strength of a polygon section whose bar groups are held in strd, and provides
' several helpers that work on shared element tables. STRENGTH validates one load case. It then
' finds a dividing line GZ by bisection: each trial clips the polygon at GZ into ZT/yt/LT and
' calls SectionCal0. It leaves the resistance in the module-level P0 and MYr, and sets h0, HX and
' CW along the way. STRENGTH_ELE can rebuild strd from element data, loads one case with only Mx0
' and scales the MYr that STRENGTH leaves. EleDel compacts the element, beam and interference
' tables to the entries active at JST0D, while SectionWidth, qinglizi and ChangeDY are small
' standalone queries.
Partial Module Common2D
    '-----------------------------------------------------------------------
    Public Const ABS_3 As Double = 0.001 '积分求形心精度
    ''' <summary>
    ''' Threshold below which forces, strd.RH, ZN and bar-area sums count as zero.
    ''' </summary>
    Public Const MINWUCHA As Double = 0.000001
#Region "正截面抗弯强度验算"
    ''' <summary>
    ''' Works on load case ip of strd. On bad input it writes a message to CW and returns with
    ''' PeiJinLv False. It branches on whether the axial force p(ip) is nonzero, and only the
    ''' zero-axial branch sets strd.h0 and strd.HX and can set PeiJinLv True.
    ''' </summary>
    Public Sub STRENGTH(ByRef ip As Integer, ByRef PeiJinLv As Boolean)
        'ip为内力工况号，可一个截面多个工况，也可只一个工况
        Dim ZN As Double

        Dim WuZZ As Double
        Dim GZ0 As Double, YI1 As Double, WU As Integer

        Dim i As Integer, J As Integer, JT0 As Integer
        Dim CLQDB As Double
        '截面y坐标极限值
        On Error GoTo L1
        ' Cleared first so that every early exit reports False.
        PeiJinLv = False
        If strd.no <= 0 Then
            CW = "不能进行强度计算，因本截面没有钢筋！"
            Exit Sub
        End If
        If strd.RH <= MINWUCHA Then
            CW = "不能进行强度计算，因混凝土抗压强度(" & CStr(strd.RH) & ")不能小于等于 0 值！"
            Exit Sub
        End If
        If Math.Abs(strd.p(ip)) < MINWUCHA And Math.Abs(strd.Mx(ip)) < MINWUCHA _
         And Math.Abs(strd.My(ip)) < MINWUCHA Then
            CW = "不能进行强度计算，因为没有内力！"
            Exit Sub
        End If
        For i = 1 To strd.no
            ' Each bar group needs RL and Ra of at least 1; a smaller value stops the check before
            ' any array is resized.
            If strd.RL(i) < 1.0# Then
                CW = "不能进行强度计算，因钢筋抗拉强度(" & CStr(strd.RL(i)) & ")或钢筋抗压强度(" & CStr(strd.Ra(i)) & ")都不能小于等于 0 值！"
                Exit Sub
            End If
            If strd.Ra(i) < 1.0# Then
                CW = "不能进行强度计算，因钢筋抗压强度(" & CStr(strd.Ra(i)) & ")或钢筋抗压强度(" & CStr(strd.Ra(i)) & ")都不能小于等于 0 值！"
                Exit Sub
            End If
        Next
        ' ZT/yt receive the clipped polygon; the nine spare slots hold the crossing points added
        ' where edges cut the line y = GZ.
        ReDim ZT(strd.kz + 9), yt(strd.kz + 9)
        Dim DB As Double
        'n   相对受压区高度
        n = 1#
        ag = 0.0#
        DB = 0.0#
        a = 0.0#
        LT = 0
        Dim FHX As Double, FHN As Double
        ' FHX/FHN become the highest and lowest vertex y; the ±1000 starting values assume the
        ' coordinates lie inside that range. For example, Y = 30, -20, -20, 30 gives FHX 30, FHN
        ' -20 and a first GZ of 5.
        FHX = -1000
        FHN = 1000#
        For i = 1 To strd.kz
            If FHX < strd.Y(i) Then FHX = strd.Y(i)
            If FHN > strd.Y(i) Then FHN = strd.Y(i)
        Next i
        If Math.Abs(strd.p(ip)) > MINWUCHA Then
            'p<>0情况
            ZN = strd.AT * strd.Wq * strd.Mx(ip) / strd.p(ip)
            GZ = (FHX + FHN) / 2
            ' Runs once and leaves by Exit Do, unless the kk = 0 correction jumps to line1 to
            ' repeat it with a new GZ.
            Do
                GZ0 = GZ
                ' ZG starts at GZ; for kk = 1 it moves to the tension bar farthest from GZ, and it
                ' later seeds the bisection bound CI.
                ZG = GZ
                P0 = 0.0#
                MYr = 0.0#
                MZ = 0.0#
                DB = 0.0#
                For i = 1 To strd.no
                    Zi = strd.yg(i)
                    Di = strd.Di(i)
                    CLQDB = strd.Ra(i) - strd.co(i) '残料强度设计值
                    ' Group i counts NT(i) times with the same area Di, so it contributes NT(i)*Di
                    ' to DB.
                    For J = 1 To strd.NT(i)
                        ' With no moment, every bar takes one stress chosen by the sign of p:
                        ' CLQDB when p > 0, -RL when p < 0.
                        If Math.Abs(strd.Mx(ip)) < MINWUCHA Then
                            If strd.p(ip) > 0.0# Then
                                WuZZ = CLQDB
                            End If
                            If strd.p(ip) < 0.0# Then WuZZ = -strd.RL(i)
                        Else
                            If strd.kk = 0 Then
                                ' Stress varies linearly with distance from GZ, scaled to the
                                ' extreme fibre on ZN's side. For example FHX = 50, GZ = 10, Zi =
                                ' 30, NB = 200000 gives 0.0033*200000*20/40 = 330, which is then
                                ' clipped to [-RL, CLQDB].
                                If ZN > 0 Then
                                    WuZZ = 0.0033 * strd.NB(i) * (Zi - GZ) / (FHX - GZ)
                                Else
                                    WuZZ = 0.0033 * strd.NB(i) * (Zi - GZ) / (FHN - GZ)
                                End If
                                If WuZZ > CLQDB Then WuZZ = CLQDB
                                If WuZZ < -strd.RL(i) Then WuZZ = -strd.RL(i)
                            Else 'kk = 1 那就假定所有受压钢筋都达到屈服
                                ' Bars on the same side of GZ as ZN take CLQDB; all others take
                                ' -RL.
                                If (Zi - GZ) * (ZN - GZ) > 0 Then
                                    WuZZ = CLQDB
                                Else 'stop.kk = 1和0差别之处
                                    WuZZ = -strd.RL(i)
                                    If Math.Abs(Zi - GZ) > Math.Abs(ZG - GZ) Then ZG = Zi
                                End If
                            End If
                        End If
                        AI = Di
                        DB = DB + AI
                        P0 = P0 + WuZZ * AI
                        ' MYr is taken about ZN, so the bisection below drives the moment sum MZ +
                        ' MYr about the load line toward zero.
                        MYr = MYr + WuZZ * AI * (Zi - ZN)
                    Next J
                Next i
                ' When ZN is near zero there is no bisection and no kk correction; the bar totals
                ' go straight to the final scaling.
                If Math.Abs(ZN) > MINWUCHA Then
                    CI = ZG
                    WU = 0
                    ' CI starts at ZG and ct at the extreme on the far side of GZ from ZG; these
                    ' two values bracket GZ.
                    If ZG - GZ > 0.0# Then
                        ct = FHN
                    Else
                        ct = FHX
                    End If
                    ' Capped at 10000 steps. MYr is fixed during this loop, so only MZ changes,
                    ' through the value of a read after SectionCal0.
                    Do While Math.Abs(MZ + MYr) > ABS_3 And WU < 10000
                        WU = WU + 1
                        LT = 0
                        JT0 = 0
                        Dim DTM(strd.kz + 9) As Boolean '判断是不是虚拟边
                        '按Y轴从上到下排列
                        yg = ZG - GZ
                        If (strd.Y(1) - GZ) * yg < 0.0# Then
                            LT = 1
                            ZT(LT) = strd.Y(1)
                            yt(LT) = strd.X(1)
                        Else
                            LT = 0
                        End If
                        For J = 2 To strd.kz
                            If (strd.Y(J) - GZ) * yg < 0.0# Then
                                If (strd.Y(J - 1) - GZ) * yg > 0.0# Then
                                    '按Y轴从上到下排列 
                                    LT = LT + 1
                                    ZT(LT) = GZ 
                                    ' Linear interpolation of x where edge J-1→J crosses y = GZ;
                                    ' for example (0,10)→(20,-10) with GZ = 0 gives 0 + (0 -
                                    ' 10)*20/(-20) = 10.
                                    yt(LT) = (strd.X(J - 1) + (GZ - strd.Y(J - 1)) * (strd.X(J) - strd.X(J - 1)) / (strd.Y(J) - strd.Y(J - 1)))
                                    ' JT0 counts crossing points and DTM flags which entries of
                                    ' ZT/yt are crossings rather than original vertices.
                                    JT0 = JT0 + 1
                                    DTM(LT) = True
                                End If
                                LT = LT + 1
                                ZT(LT) = strd.Y(J)
                                yt(LT) = strd.X(J)
                            Else
                                If (strd.Y(J - 1) - GZ) * yg < 0.0# Then
                                    LT = LT + 1
                                    ZT(LT) = GZ 
                                    yt(LT) = (strd.X(J - 1) + (GZ - strd.Y(J - 1)) * (strd.X(J) - strd.X(J - 1)) / (strd.Y(J) - strd.Y(J - 1)))
                                    JT0 = JT0 + 1
                                    DTM(LT) = True
                                End If
                            End If
                        Next J
                        ' Fewer than three points enclose no area on that side, so the bisection
                        ' stops.
                        If LT < 3 Then Exit Do
                        If JT0 > 2 Then
                            '形成了新的复杂截面、边界不封闭
                            '重新计算系数,新的截面形成了
                        End If
                        SectionCal0() '重新计算X直线单位边界系数
                        ' Zi still holds the yg of the last bar group from the accumulation loop
                        ' above.
                        MZ = a * strd.RH * (Zi - ZN)
                        ' Halving step: the sign of (MZ + MYr)*ZN picks whether GZ moves toward CI
                        ' or toward ct, and the old GZ becomes the bound on the side it left.
                        If (MZ + MYr) * ZN > 0.0# Then
                            ct = GZ
                            GZ = (GZ + CI) / 2.0#
                        Else
                            CI = GZ
                            GZ = (GZ + ct) / 2.0 
                        End If
                    Loop
                    ' Recomputed without the ZN offset, after GZ has converged or the step limit
                    ' was hit.
                    MZ = -a * strd.RH * Zi
                    If strd.kk = 0 Then
                        If ZN > 0 Then
                            ' kk = 0 stretches the depth from the compression extreme by 1/0.8;
                            ' for example FHX = 50, GZ = 10 gives 50 - 40/0.8 = 0.
                            GZ = FHX - (FHX - GZ) / 0.8
                        Else
                            GZ = FHN + (GZ - FHN) / 0.8 
                        End If
                        ' If the stretched line moved more than ABS_3 from this pass's starting
                        ' GZ0, the average is taken. The outer pass is rerun only while that
                        ' average lies strictly inside (FHN, FHX); otherwise the average is used
                        ' as is.
                        If Math.Abs(GZ0 - GZ) > ABS_3 Then
                            GZ = (GZ0 + GZ) * 0.5
                            If GZ > FHN And GZ < FHX Then GoTo line1
                        End If
                        ' Final bar stresses come from the strain rule at the adjusted GZ, and MYr
                        ' is now about y = 0 rather than ZN.
                        P0 = 0.0#
                        MYr = 0.0#
                        For i = 1 To strd.no
                            Zi = strd.yg(i)
                            Di = strd.Di(i)
                            CLQDB = strd.Ra(i) - strd.co(i)
                            For J = 1 To strd.NT(i)
                                If ZN > 0.0# Then
                                    WuZZ = 0.0033 * strd.NB(i) * (Zi - GZ) / (FHX - GZ)
                                Else
                                    WuZZ = 0.0033 * strd.NB(i) * (Zi - GZ) / (FHN - GZ)
                                End If
                                If WuZZ > CLQDB Then WuZZ = CLQDB
                                If WuZZ < -strd.RL(i) Then WuZZ = -strd.RL(i)
                                AI = Di
                                P0 = P0 + WuZZ * AI
                                MYr = MYr + WuZZ * AI * Zi
                            Next J
                        Next i
                    Else
                        If ZG > GZ Then
                            ' Ratio of GZ's distance from the extreme on the far side of ZG; for
                            ' example FHN = -50, GZ = 10, ZG = 40 gives 60/90 ≈ 0.667.
                            YI1 = (GZ - FHN) / (ZG - FHN)
                        Else
                            YI1 = (FHX - GZ) / (FHX - ZG)
                        End If
                        P0 = 0.0#
                        MYr = 0.0#
                        For i = 1 To strd.no
                            Zi = strd.yg(i)
                            Di = strd.Di(i)
                            CLQDB = strd.Ra(i) - strd.co(i)
                            For J = 1 To strd.NT(i)
                                If (Zi - GZ) * (ZN - GZ) > 0.0# Then
                                    ' Below 0.55 the compression bars take CLQDB. Otherwise the
                                    ' stress is 0.003*NB*(0.9/YI1 - 1), capped at CLQDB; for
                                    ' example YI1 = 0.667 and NB = 200000 give about 210.
                                    If YI1 < 0.55 Then
                                        WuZZ = CLQDB
                                    Else
                                        If strd.NB(i) > 20.0# Then WuZZ = 0.003 * strd.NB(i) * (0.9 / YI1 - 1.0#)
                                        If WuZZ > CLQDB Then WuZZ = CLQDB
                                    End If
                                Else
                                    WuZZ = -strd.RL(i)
                                End If
                                AI = Di
                                P0 = P0 + WuZZ * AI
                                MYr = MYr + WuZZ * AI * Zi
                            Next J
                        Next i
                    End If
                End If
                Exit Do
line1:
            Loop
            ' Final scaling by RB/Rg for bars and RH/Rc for the value in a. For pure compression
            ' the whole polygon (all kz vertices) goes through SectionCal0, and the result is also
            ' multiplied by AT and Wq.
            If Math.Abs(strd.Mx(ip)) < MINWUCHA Then
                If strd.p(ip) < 0.0# Then
                    P0 = strd.RB * P0 / strd.Rg 
                Else
                    For i = 1 To strd.kz
                        yt(i) = strd.X(i)
                        ZT(i) = strd.Y(i)
                    Next i
                    LT = strd.kz
                    SectionCal0()
                    P0 = strd.AT * strd.RB * strd.Wq * (P0 / strd.Rg + a * strd.RH / strd.Rc )
                End If
            Else
                ' Always true on this branch; tension keeps only the bar term, and compression
                ' adds the term from the last SectionCal0 call.
                If Math.Abs(strd.p(ip)) > MINWUCHA Then
                    'p不为零，M不为零的时候
                    If strd.p(ip) < 0.0# Then
                        P0 = strd.RB * P0 / strd.Rg 
                    Else
                        P0 = strd.RB * (P0 / strd.Rg + a * strd.RH / strd.Rc )
                    End If
                End If
            End If
        Else
            'p等于零情况
            GZ = 0.0# : P0 = 0.0# : MYr = 0.0# : MZ = 0.0#
            For i = 1 To strd.no
                Zi = strd.yg(i)
                Di = strd.Di(i)
                CLQDB = strd.Ra(i) - strd.co(i)
                For J = 1 To strd.NT(i)
                    If Zi < GZ Then
                        If strd.Mx(ip) > 0.0# Then WuZZ = -strd.RL(i) Else WuZZ = CLQDB
                    Else
                        If strd.Mx(ip) > 0.0# Then WuZZ = CLQDB Else WuZZ = -strd.RL(i)
                    End If
                    ' kk = 0 drops the compressive bar stresses, so only tension bars enter P0 and
                    ' MYr.
                    If strd.kk = 0 And WuZZ > 0 Then WuZZ = 0.0#
                    AI = Di
                    DB = DB + AI
                    P0 = P0 + WuZZ * AI
                    MYr = MYr + WuZZ * AI * Zi
                Next J
            Next i
            ' If the net bar force is not tensile, the moment is taken from the tension bars
            ' alone, each at its lever arm to the opposite extreme. For example RL = 300, Di = 10,
            ' Zi = -40, FHX = 50 and Mx > 0 add 300*10*90 = 270000.
            If P0 > -MINWUCHA Then
                GZ = 0.0# : P0 = 0.0# : MYr = 0.0# : MZ = 0.0#
                For i = 1 To strd.no
                    Zi = strd.yg(i)
                    Di = strd.Di(i)
                    WuZZ = strd.RL(i) '上下等面积钢筋强度设计值
                    For J = 1 To strd.NT(i)
                        If Zi < GZ Then
                            If strd.Mx(ip) > 0.0# Then
                                MYr = MYr + WuZZ * Di * (FHX - Zi)
                            End If
                        Else
                            If strd.Mx(ip) < 0.0# Then
                                MYr = MYr - WuZZ * Di * (Zi - FHN)
                            End If
                        End If
                    Next J
                Next i
                strd.h0 = FHX - FHN
                strd.HX = 0.0#
                PeiJinLv = True
            Else
                DB = 0.0#
                ZN = 0.0#
                For i = 1 To strd.no
                    Zi = strd.yg(i)
                    Di = strd.Di(i)
                    For J = 1 To strd.NT(i)
                        ' The product is positive only for bars outside the band [0.2*FHN,
                        ' 0.2*FHX]. With FHX = 50 and FHN = -50 the band is -10..10, so a bar at y
                        ' = 5 is left out of the centroid.
                        If Zi * strd.Mx(ip) > 0.0# Then
                            If (Zi - 0.2 * FHX) * (Zi - 0.2 * FHN) > 0.0# Then
                                DB = DB + Di
                                ZN = ZN + Di * Zi
                            End If
                        End If
                    Next J
                Next i
                ' With no qualifying bars, ZN stays 0 and the kk = 1 mirror-line test below is
                ' skipped.
                If Math.Abs(DB) > MINWUCHA Then
                    ZN = ZN / DB  '内力作用线位置或初始假定y1轴所过位置
                End If
                ' y of the resultant of the bar forces; P0 is below -MINWUCHA here, so the
                ' division is defined.
                ZG = MYr / P0
                CI = ZG
                If ZG - GZ > 0.0# Then
                    ct = FHN
                Else
                    ct = FHX
                End If
                ' WU starts at 0 on this branch and a is still 0 from its earlier reset, so the
                ' first test compares |P0| alone. The loop runs while the bar tension and the term
                ' a*RH are unbalanced.
                Do While Math.Abs(a * strd.RH + P0) > ABS_3 And P0 < 0.0# And WU < 10000
                    WU = WU + 1
                    Dim DTM2(strd.kz + 9) As Boolean '判断是不是虚拟边  
                    '按Y轴从上到下排列
                    yg = ZG - GZ
                    If (strd.Y(1) - GZ) * yg < 0.0# Then
                        LT = 1
                        ZT(LT) = strd.Y(1)
                        yt(LT) = strd.X(1)
                    Else
                        LT = 0
                    End If
                    JT0 = 0
                    For J = 2 To strd.kz
                        If (strd.Y(J) - GZ) * yg < 0.0# Then
                            If (strd.Y(J - 1) - GZ) * yg > 0.0# Then
                                '按Y轴从上到下排列
                                LT = LT + 1
                                ZT(LT) = GZ   
                                yt(LT) = (strd.X(J - 1) + (GZ - strd.Y(J - 1)) * (strd.X(J) - strd.X(J - 1)) / (strd.Y(J) - strd.Y(J - 1)))
                                JT0 = JT0 + 1
                                DTM2(LT) = True 
                            End If
                            LT = LT + 1
                            ZT(LT) = strd.Y(J)
                            yt(LT) = strd.X(J)
                        Else
                            If (strd.Y(J - 1) - GZ) * yg < 0.0# Then
                                LT = LT + 1
                                ZT(LT) = GZ 
                                yt(LT) = (strd.X(J - 1) + (GZ - strd.Y(J - 1)) * (strd.X(J) - strd.X(J - 1)) / (strd.Y(J) - strd.Y(J - 1)))
                                JT0 = JT0 + 1
                                DTM2(LT) = True 
                            End If
                        End If
                    Next J
                    If JT0 > 2 Then
                        '形成了新的复杂截面、边界不封闭
                        ' '重新计算系数,新的截面形成了
                    End If
                    SectionCal0()
                    ' The same halving scheme as the axial branch, keyed on the sign of the force
                    ' sum a*RH + P0.
                    If a * strd.RH + P0 < 0.0# Then
                        ct = GZ
                        GZ = (GZ + CI) / 2.0#
                    Else
                        CI = GZ
                        GZ = (GZ + ct) / 2.0# 
                    End If
                    ' kk = 0 recomputes the bar stresses at every step. Here YI1 holds the
                    ' stretched line position, not a ratio.
                    If strd.kk = 0 Then
                        P0 = 0.0#
                        MYr = 0.0#
                        MZ = 0.0#
                        If strd.Mx(ip) > 0.0# Then
                            YI1 = FHX - (FHX - GZ) / 0.8 
                        Else
                            YI1 = FHN + (GZ - FHN) / 0.8 
                        End If
                        For i = 1 To strd.no
                            YI = strd.yg(i)
                            Di = strd.Di(i)
                            CLQDB = strd.Ra(i) - strd.co(i) '底部钢筋残料强度设计值
                            For J = 1 To strd.NT(i)
                                If strd.Mx(ip) > 0.0# Then
                                    WuZZ = 0.0033 * strd.NB(i) * (YI - YI1) / (FHX - YI1)
                                Else
                                    WuZZ = 0.0033 * strd.NB(i) * (YI - YI1) / (FHN - YI1)
                                End If
                                If WuZZ > CLQDB Then WuZZ = CLQDB
                                If WuZZ < -strd.RL(i) Then WuZZ = -strd.RL(i)
                                AI = Di
                                P0 = P0 + WuZZ * AI
                                MYr = MYr + WuZZ * AI * YI
                            Next J
                        Next i
                    Else
                        If Math.Abs(ZN) > MINWUCHA Then
                            If ZN > 0.0# Then
                                If GZ > FHX - 2.0# * (FHX - ZN) Then
                                    a = 0.0
                                    Exit Do
                                End If
                            Else
                                If GZ < FHN - 2.0# * (FHN - ZN) Then
                                    a = 0.0
                                    Exit Do
                                End If
                            End If
                        End If
                    End If
                Loop
                MZ = -a * strd.RH * Zi
                ' MYr now combines the bar moment and the term from a and RH, scaled by RB/Rg and
                ' RB/Rc.
                MYr = strd.RB * (MYr / strd.Rg - MZ / strd.Rc )
                ' Fallback when the concrete term vanished or the moment came out opposite to Mx.
                ' GZ moves to the mirror line, and the moment is rebuilt with fully yielded bars
                ' about ZN.
                If a = 0.0# Or strd.Mx(ip) * MYr < 0.0# Then
                    LT = 0 : JT0 = 0
                    '此时改变形心所在直线或y1坐标到截面内位置
                    If ZN > 0.0# Then
                        GZ = FHX - 2.0# * (FHX - ZN) 
                    Else
                        GZ = FHN - 2.0# * (FHN - ZN) 
                    End If
                    If (strd.Y(1) - GZ) * ZN > 0.0# Then
                        LT = 1
                        ZT(LT) = strd.Y(1)
                        yt(LT) = strd.X(1)
                    Else
                        LT = 0
                    End If
                    Dim DTM3(strd.kz + 9) As Boolean '判断上下两个y是不是虚拟边
                    For J = 2 To strd.kz
                        If (strd.Y(J) - GZ) * ZN > 0.0# Then
                            If (strd.Y(J - 1) - GZ) * ZN < 0.0# Then
                                LT = LT + 1
                                ZT(LT) = GZ 
                                yt(LT) = (strd.X(J - 1) + (GZ - strd.Y(J - 1)) * (strd.X(J) - strd.X(J - 1)) / (strd.Y(J) - strd.Y(J - 1)))
                                JT0 = JT0 + 1
                                DTM3(LT) = True
                            End If
                            LT = LT + 1
                            ZT(LT) = strd.Y(J)
                            yt(LT) = strd.X(J)
                        Else
                            If (strd.Y(J - 1) - GZ) * ZN > 0.0# Then
                                LT = LT + 1
                                ZT(LT) = GZ
                                yt(LT) = (strd.X(J - 1) + (GZ - strd.Y(J - 1)) * (strd.X(J) - strd.X(J - 1)) / (strd.Y(J) - strd.Y(J - 1)))
                                JT0 = JT0 + 1
                                DTM3(LT) = True
                            End If
                        End If
                    Next J
                    If JT0 > 2 Then
                        '形成了新的复杂截面、边界不封闭
                        ' '重新计算系数,新的截面形成了
                    End If
                    P0 = 0.0#
                    MYr = 0.0#
                    MZ = 0.0#
                    For i = 1 To strd.no
                        Zi = strd.yg(i)
                        Di = strd.Di(i)
                        CLQDB = strd.Ra(i) - strd.co(i)
                        For J = 1 To strd.NT(i)
                            ' The bars are split at y = 0 here, not at the new GZ.
                            If Zi < 0.0# Then
                                If strd.Mx(ip) > 0.0# Then WuZZ = -strd.RL(i) Else WuZZ = CLQDB
                            Else
                                If strd.Mx(ip) > 0.0# Then WuZZ = CLQDB Else WuZZ = -strd.RL(i)
                            End If
                            MYr = MYr + WuZZ * Di * (Zi - ZN)
                        Next J
                    Next i
                    MYr = strd.RB * MYr / strd.Rg
                End If
                ' ZN is recomputed as the centroid of the tension bars (Zi*Mx < 0) outside the 20%
                ' band; h0 and HX are then measured from the compression extreme.
                DB = 0.0#
                ZN = 0.0#
                strd.h0 = FHX - FHN 'h0
                '*******计算中和轴高度
                For i = 1 To strd.no
                    Zi = strd.yg(i)
                    Di = strd.Di(i)
                    For J = 1 To strd.NT(i)
                        If Zi * strd.Mx(ip) < 0.0# Then
                            If (Zi - 0.2 * FHX) * (Zi - 0.2 * FHN) > 0.0# Then
                                DB = DB + Di
                                ZN = ZN + Di * Zi
                            End If
                        End If
                    Next J
                Next i
                If Math.Abs(DB) > MINWUCHA Then
                    ZN = ZN / DB
                    If strd.Mx(ip) > 0.0# Then
                        ' Reduces to FHX - ZN. For example FHX = 60, ZN = -50, GZ = 40 give h0 =
                        ' 110, HX = 20 and YI1 ≈ 0.18, and PeiJinLv is set when YI1 is at most
                        ' strd.gb.
                        strd.h0 = FHX - FHN + FHN - ZN
                        strd.HX = FHX - GZ
                    Else
                        strd.h0 = FHX - FHN - FHX + ZN
                        strd.HX = GZ - FHN
                    End If
                    YI1 = strd.HX / strd.h0
                    If YI1 <= strd.gb And YI1 > 0.001 Then PeiJinLv = True
                Else
                    ' With no tension bars beyond the band, the results are zeroed and h0 falls
                    ' back to the full height.
                    P0 = 0.0#
                    MYr = 0.0#
                    MZ = 0.0#
                    LT = 0
                    strd.HX = 0.0#
                    strd.h0 = FHX - FHN
                End If
            End If
        End If
        Exit Sub
' Any runtime error lands here. MYr is cleared; the other outputs stay partly computed.
L1:
        ' Only MYr is cleared here; the CW message replaces any earlier one.
        MYr = 0.0#
        CW = "正截面抗弯强度验算时出错,请检查数据是否异常！"
    End Sub
    ''' <summary>
    ''' Returns MYr*1000 for the bending moment Mx0 on element IE, case ij. On Error Resume Next
    ''' lets failed steps pass silently, and a section without bars or with RH &lt;= 0 returns 0.
    ''' </summary>
    Public Function STRENGTH_ELE(ByRef PeiJinLv As Boolean, ByVal JMYN As Boolean, ByVal IE As Integer, ByVal ij As Integer, ByVal Mx0 As Double) As Double
        'ij 截面内力输出时所占据 Sigma 数据的结构中的工况位置
        'IE 单元号, ij 单元内力工况号
        'JMYN isttl 第2版 异形截面程序编程技巧要点； isttl.FORM、厚板下板法等时，非0
        Dim i As Integer, k As Integer, J As Integer
        Dim yy0 As Double, ij0 As Double
        On Error Resume Next
        ' When JMYN is set, strd's outline and bars are rebuilt from the element's data before the
        ' check.
        If JMYN Then
            col1 = JEOR(IE, ij + 2)         '单元几何信息列号, 0123
            k = LeiJi(col1, JVS)
            If SSC(3, k + 2) < -10.0# Then
                CW = "不能进行强度计算，因该单元截面几何信息记存方式为折板！"
                Return 0.0#
            End If
            '********************************************************************
            '下面实现以S作为y坐标起点，编程时，可以下一段而不需要上一段，上一段只是为了快速显示
            Call SectionCoordinate(col1, 1)
            ij0 = TKZ(1)
            ' Y values are shifted by TKZ(1), so they are measured from that level.
            yy0 = TKZ(0)	        '上缘S作为y轴原点，求得截面所有急转折点的坐标
            strd.kz = XIANSHU
            ReDim strd.X(strd.kz), strd.Y(strd.kz)
            '按Y轴从上到下排列，Y轴坐标值是最大值是从上到下排列，
            For i = 1 To strd.kz
                strd.X(i) = xbj1(i)         '对任意截面，左边总大于右边x坐标
                strd.Y(i) = ybj1(i) - ij0	        '上缘S为y=0坐标
            Next i
            '*********************************************************************
            '计算几何、配筋等特征值, 同时重新生成截面，不需要以下sbxzes调用，只是为了快速显示
            strd.KF = 1     '不需要汇总相同的钢筋
            ' getsbms is passed the case index one below ij and the same offset ij0.
            J = ij - 1
            Call getsbms(IE, J, 1, ij0)
        End If
        If strd.no < 1 Then Return 0.0#
        If strd.RH <= 0.0# Then
            CW = "不能进行强度计算，因混凝土抗压强度(" & CStr(strd.RH) & ")小于等于 0 值！请检查混凝土材料信息！"
            Return 0.0#
        End If
        ' One case at index 1 with p = 0 and My = 0, so STRENGTH always takes its zero-axial
        ' branch. Mx0 = 0 makes STRENGTH exit with its no-force message, and this function then
        ' returns 0.
        strd.PN = 1
        ReDim strd.p(strd.PN), strd.Mx(strd.PN), strd.My(strd.PN)
        strd.p(1) = 0.0#
        strd.Mx(1) = Mx0
        strd.My(1) = 0.0#
        '强度计算
        J = 1
        ' Cleared so that an early exit inside STRENGTH yields 0.
        MYr = 0.0#
        STRENGTH(J, PeiJinLv)                   '配筋强度设计值：MPa 、面积：cm*cm     X=a*RH/RC 
        ' A resistance opposite in sign to the applied moment is reported as zero.
        If Mx0 > 0.0# And MYr < 0.0# Then MYr = 0.0
        If Mx0 < 0.0# And MYr > 0.0# Then MYr = 0.0
        Return MYr * 10 ^ 3
    End Function
    ''' <summary>
    ''' m = 0 gives the x extent of columns 1 and 3 over all XIANSHU rows. Any other m restricts
    ''' that to points whose paired column 2 or 4 value lies below (m = 1) or above the midpoint
    ''' FYY. Xmax is overwritten at once; when no point qualifies the result is -1000 - 1000 =
    ''' -2000.
    ''' </summary>
    Public Function SectionWidth(ByVal m As Integer, ByVal Xmax As Double) As Double
        '纵坐标X,宽度
        Dim i As Integer, k As Integer, FIXmin As Double
        Dim FYY1 As Double, FYY2 As Double, FYY As Double
        FIXmin = 1000# : Xmax = -1000#
        If m = 0 Then
            For i = 1 To XIANSHU                            '截面的宽度
                For k = 0 To 2 Step 2          '   k = 0 左边的X坐标
                    If FIXmin > JiemianTX(i, 1 + k) Then FIXmin = JiemianTX(i, 1 + k)
                    If Xmax < JiemianTX(i, 1 + k) Then Xmax = JiemianTX(i, 1 + k)
                Next k
            Next i
        Else
            '现处理1和2两种情况
            FYY1 = 1000#                                    '截面左半边宽度
            FYY2 = -1000#                                '截面右半边宽度
            For i = 1 To XIANSHU
                For k = 0 To 2 Step 2          ' k=0为左边的Y坐标
                    If FYY1 > JiemianTX(i, 2 + k) Then FYY1 = JiemianTX(i, 2 + k)
                    If FYY2 < JiemianTX(i, 2 + k) Then FYY2 = JiemianTX(i, 2 + k)
                Next k
            Next i
            ' Points lying exactly on FYY fall in neither half. For example column 2/4 values 0
            ' and 10 give FYY = 5, and only points with values below 5 count for m = 1.
            FYY = 0.5 * (FYY1 + FYY2)                          '直线上任一点坐标作为计算截面的中面
            If m = 1 Then
                For i = 1 To XIANSHU               '中面左半边的X坐标最小点
                    For k = 0 To 2 Step 2          '   k = 0 左边的X坐标
                        If FIXmin > JiemianTX(i, 1 + k) And JiemianTX(i, 2 + k) < FYY Then FIXmin = JiemianTX(i, 1 + k)
                        If Xmax < JiemianTX(i, 1 + k) And JiemianTX(i, 2 + k) < FYY Then Xmax = JiemianTX(i, 1 + k)
                    Next k
                Next i
            Else
                For i = 1 To XIANSHU                   '中面右半边的X坐标最小点
                    For k = 0 To 2 Step 2          '   k = 0 左边的X坐标
                        If FIXmin > JiemianTX(i, 1 + k) And JiemianTX(i, 2 + k) > FYY Then FIXmin = JiemianTX(i, 1 + k)
                        If Xmax < JiemianTX(i, 1 + k) And JiemianTX(i, 2 + k) > FYY Then Xmax = JiemianTX(i, 1 + k)
                    Next k
                Next i
            End If
        End If
        Return Xmax - FIXmin
    End Function
#End Region
    ''' <summary>
    ''' Compacts JEOR/SXZ/SSCL, then JLBR/SXZ, then JTCN/JNC0/yylpmcsR/SCIP in place. Each table
    ''' keeps the rows whose activity window contains JST0D, and the entry counts are updated.
    ''' </summary>
    Public Sub EleDel()
        '实现各种被"杀死"单元的存放和干扰体的汇总
        Dim i As Integer, J As Integer, writeRow As Integer
        Dim kL As Integer, js As Integer, JT As Integer
        writeRow = 0
        ' The B copies freeze the original counts, because FJED and JSCB are decremented inside
        ' the loop while the range tests need the old boundaries.
        JEDB = JED : FJEDB = FJED : JSCBB = JSCB : JE0B = JE0
        ' writeRow never passes the read row i, so no unread row is overwritten.
        For i = 1 To JE0
            ' A row is active when its start field is at most JST0D and its end field is greater.
            If JEOR(i, 10) <= JST0D And JEOR(i, 11) > JST0D Then
                writeRow = writeRow + 1
                For J = 1 To 5
                    JEOR(writeRow, J) = JEOR(i, J)
                Next J
                JEOR(writeRow, 6) = 1
                For J = 1 To 8
                    SXZ(writeRow, J) = SXZ(i, J)
                Next J
                ' By now FJED equals the number of kept rows in the middle range, so writeRow -
                ' JED - FJED is the position among kept later rows, and SSCL is compacted the same
                ' way.
                If i > JEDB + FJEDB Then SSCL(writeRow - JED - FJED) = SSCL(i - JEDB - FJEDB) '带钢筋的单元材料含量 
            Else
                ' Every row i ≤ JEDB advances writeRow, so these rows stay in place; an inactive
                ' one is only marked 0 in column 6 and JED is never reduced.
                If i <= JEDB Then
                    writeRow = writeRow + 1
                    JEOR(writeRow, 6) = 0
                End If
                If i > JEDB And i <= JEDB + FJEDB Then FJED = FJED - 1
                If i > JEDB + FJEDB Then JSCB = JSCB - 1    '带钢筋的控制单元
            End If
        Next i
        '直梁-压杆改变后的计算单元数
        kL = writeRow : js = JLB
        writeRow = 0 : JSIP = 0
        For i = 1 To JLB
            '改变后23、05版存储资料时，现仍然用1999年的数据定义，JEOR(I,10),JEOR(I,11)
            If JLBR(i, 5) <= JST0D And JLBR(i, 6) > JST0D Then
                writeRow = writeRow + 1
                For J = 1 To 4
                    JLBR(writeRow, J) = JLBR(i, J)
                Next J
                For J = 1 To 8
                    SXZ(kL + writeRow, J) = SXZ(JE0 + i, J)   '杆件-梁元体的线性边界信息
                Next J
            Else
                js = js - 1    '计算单元记录数
            End If
        Next i
        JLB = js  '直梁单元数
        JE0 = kL  '实际单元数
        '直梁-压杆改变后的计算单元数,实现.EC2杆件其它力的干扰体节点、单元及其输出信息的汇总
        writeRow = 0 : JT = 0 : JSIP = 0
        ' JT is the start of row i's node block in the old SCIP and advances by JNC0(i) whether or
        ' not the row is kept; JSIP counts the node rows kept.
        For i = 1 To JC0
            If JTCN(i, 7) <= JST0D And JTCN(i, 8) > JST0D Then
                writeRow = writeRow + 1
                JNC0(writeRow) = JNC0(i)
                For J = 1 To 8
                    JTCN(writeRow, J) = JTCN(i, J)
                Next J
                For J = 1 To 2
                    yylpmcsR(writeRow, J) = yylpmcsR(i, J)
                Next J
                For J = 1 To JNC0(writeRow)    '杆截-杆梁元体的节点位置
                    JSIP = JSIP + 1
                    ' kL is free to reuse as a counter because its value was already stored in
                    ' JE0.
                    For kL = 1 To 5
                        SCIP(JSIP, kL) = SCIP(JT + J, kL)
                    Next kL
                Next J
            End If
            JT = JT + JNC0(i)
        Next i
        JC0 = writeRow
    End Sub
    ''' <summary>
    ''' Returns the trimmed text with every '*' and space removed; for example "  a* b " becomes
    ''' "ab". The loop runs to the untrimmed length, and Mid past the end adds an empty string.
    ''' </summary>
    Public Function qinglizi(ByRef hangstr As String) As String
        '清除空格和"*"
        On Error Resume Next
        Dim i As Integer, s As String
        i = 1 : qinglizi = ""
        Do While i <= Len(hangstr)
            If Not (Mid(Trim(hangstr), i, 1) = "*" Or Mid(Trim(hangstr), i, 1) = " ") Then
                s = Mid(Trim(hangstr), i, 1)
                qinglizi = qinglizi & s
            End If
            i = i + 1
        Loop
    End Function
    ''' <summary>
    ''' Returns 1 unless element k is active at JEND. In that case it returns the smallest row in
    ''' 1..JED whose column 1 equals JEOR(k,1) or JEOR(k,2), so a match in row 1 and no match both
    ''' give 1.
    ''' </summary>
    Public Function ChangeDY(ByVal k As Integer) As Integer
        'DYBJ0 存在虚拟边，但是,数据库输出不再假定只有一条虚拟边
        Dim K1 As Integer, J1 As Integer
        ChangeDY = 1
        If JEOR(k, 10) <= JEND And JEOR(k, 11) > JEND Then
            For K1 = 1 To JED
                For J1 = 1 To 2
                    If JEOR(K1, 1) = JEOR(k, J1) Then
                        ChangeDY = K1
                        Exit Function
                    End If
                Next J1
            Next K1
        End If
    End Function
End Module
