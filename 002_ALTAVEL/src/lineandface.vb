' Turns the bridge's stored load definitions into loads applied at model nodes. GetLoad runs
' first: for each load case it reads the module-level concentrated-load and vehicle-load tables
' and packs them into a LoadPosition as direction components, a 3D point and magnitudes, in case
' order. GetNode_Force then walks that LoadPosition with running row counters in the same order.
' It spreads each load over nearby nodes through GetNode4D and lays out vehicle wheels axle by
' axle, calling GetJMXL to get the deck cross slope. Within each case it merges entries on the
' same node and component into a Node_Force.
Partial Module lineandface
    Public Function GetLoad(ByRef LoadP As LoadPosition) As Boolean
        Dim Xu, Yu, Zu As Single
        Dim Xnew, Ynew, Znew As Single
        Dim Yit As Single
        Dim Xi, Zi As Single

        GetLoad = False
        ' Any runtime error jumps to label 100 and leaves GetLoad as False.
        On Error GoTo 100

        '********************************************************************
        '1，获取载重、横向控制线
        LoadP.HZGKZS = HZGKZS
        ReDim LoadP.JZZLS(HZGKZS)
        ReDim LoadP.QCHZS(HZGKZS)

        Dim I, J As Integer
        Dim labeli As Single
        Dim lJZZLS, lQCHZS As Integer
        ' Both counters start at -1, so after summing they hold the last zero-based row index. For
        ' example, counts 2 and 3 give 4, which means rows 0..4. With no loads they stay -1 and
        ' the arrays below are empty.
        lJZZLS = -1
        lQCHZS = -1
        For I = 1 To HZGKZS
            lJZZLS = lJZZLS + JZZLS(I)
            lQCHZS = lQCHZS + QCHZS(I)
            LoadP.JZZLS(I) = JZZLS(I)
            LoadP.QCHZS(I) = QCHZS(I)
        Next

        ' JZLCS columns: 0-2 direction components, 3-5 point, 6 magnitude, 7 the original Xi.
        ' QCHZCS columns: 0-2 direction, 3-5 point, 6-10 vehicle dimensions. QCHZZZ columns: 0-4
        ' wheel loads, 5 Xi.
        ReDim LoadP.JZLCS(lJZZLS, 7)
        ReDim LoadP.QCHZCS(lQCHZS, 10)
        ReDim LoadP.QCHZZZ(lQCHZS, 5)
        If HZGKZS > 0 Then
            ' The counters are reset so rows fill case by case in the order of the counts.
            ' GetNode_Force depends on this when it walks rows with its own running indices.
            lJZZLS = -1
            lQCHZS = -1
            For I = 1 To HZGKZS
                If JZZLS(I) > 0 Then
                    For J = 1 To JZZLS(I)
                        Xi = JZZLXXD(J, 0, I)
                        Zi = JZZLXXD(J, 1, I)
                        Yit = JZZLXXD(J, 2, I)
                        ' XYZLXKJZBPYJS maps (Xi, Zi) to a global point (Xnew, Ynew, Znew) and a
                        ' plan angle labeli, which sets the load direction.
                        XYZLXKJZBPYJS(Xi, Zi, Xnew, Ynew, Znew, labeli)
                        If JZZLXXI(J, I) = 1 Then '当荷载作用方向为顺桥向时
                            Xu = Math.Cos(labeli)
                            Yu = Math.Sin(labeli)
                            Zu = 0
                        End If
                        If JZZLXXI(J, I) = 2 Then
                            ' Type 2 is turned -90 degrees in plan. For example, labeli = 0 gives
                            ' (0, -1, 0).
                            Xu = Math.Cos(labeli - PI / 2)
                            Yu = Math.Sin(labeli - PI / 2)
                            Zu = 0
                        End If
                        If JZZLXXI(J, I) = 3 Then
                            Xu = 0
                            Yu = 0
                            Zu = 1
                        End If

                        ' A negative magnitude only reverses the direction; column 6 stores the
                        ' absolute value.
                        If JZZLXXD(J, 3, I) < 0 Then
                            Xu = -Xu
                            Yu = -Yu
                            Zu = -Zu
                        End If

                        lJZZLS = lJZZLS + 1
                        LoadP.JZLCS(lJZZLS, 0) = Xu '荷载作用方向与三坐标轴的夹角余弦值
                        LoadP.JZLCS(lJZZLS, 1) = Yu
                        LoadP.JZLCS(lJZZLS, 2) = Zu
                        LoadP.JZLCS(lJZZLS, 3) = Xnew '荷载作用点的坐标
                        LoadP.JZLCS(lJZZLS, 4) = Ynew
                        ' Yit is added as a height offset above the mapped point.
                        LoadP.JZLCS(lJZZLS, 5) = Znew + Yit
                        LoadP.JZLCS(lJZZLS, 6) = Math.Abs(JZZLXXD(J, 3, I)) '荷载作用力的绝对值
                        LoadP.JZLCS(lJZZLS, 7) = Xi
                    Next
                End If

                If QCHZS(I) > 0 Then
                    For J = 1 To QCHZS(I)
                        Xi = QCHZXXD(J, 1, I)
                        Zi = QCHZXXD(J, 2, I)
                        XYZLXKJZBPYJS(Xi, Zi, Xnew, Ynew, Znew, labeli)
                        Xu = Math.Cos(labeli)
                        Yu = Math.Sin(labeli)
                        ' Zu is set to 1 rather than normalised. GetNode_Force uses its sign to
                        ' decide whether following axles lie at lower or higher Xi.
                        Zu = 1
                        If QCHZXXI(J, 2, I) = 1 Then
                            Xu = -Xu
                            Yu = -Yu
                            Zu = -Zu
                        End If
                        lQCHZS = lQCHZS + 1
                        LoadP.QCHZCS(lQCHZS, 0) = Xu
                        LoadP.QCHZCS(lQCHZS, 1) = Yu
                        LoadP.QCHZCS(lQCHZS, 2) = Zu
                        LoadP.QCHZCS(lQCHZS, 3) = Xnew
                        LoadP.QCHZCS(lQCHZS, 4) = Ynew
                        LoadP.QCHZCS(lQCHZS, 5) = Znew
                        ' The odd columns of the vehicle-type row QCLXD are copied here. Column 1
                        ' is used later as the wheel track width and columns 3, 5, 7 and 9 as axle
                        ' spacings.
                        LoadP.QCHZCS(lQCHZS, 6) = QCLXD(QCHZXXI(J, 1, I), 1)
                        LoadP.QCHZCS(lQCHZS, 7) = QCLXD(QCHZXXI(J, 1, I), 3)
                        LoadP.QCHZCS(lQCHZS, 8) = QCLXD(QCHZXXI(J, 1, I), 5)
                        LoadP.QCHZCS(lQCHZS, 9) = QCLXD(QCHZXXI(J, 1, I), 7)
                        LoadP.QCHZCS(lQCHZS, 10) = QCLXD(QCHZXXI(J, 1, I), 9)
                        ' The even columns are halved and negated to give a downward load per
                        ' wheel. For example, an axle value of 140 gives -70 per wheel.
                        LoadP.QCHZZZ(lQCHZS, 0) = -0.5 * QCLXD(QCHZXXI(J, 1, I), 2)
                        LoadP.QCHZZZ(lQCHZS, 1) = -0.5 * QCLXD(QCHZXXI(J, 1, I), 4)
                        LoadP.QCHZZZ(lQCHZS, 2) = -0.5 * QCLXD(QCHZXXI(J, 1, I), 6)
                        LoadP.QCHZZZ(lQCHZS, 3) = -0.5 * QCLXD(QCHZXXI(J, 1, I), 8)
                        LoadP.QCHZZZ(lQCHZS, 4) = -0.5 * QCLXD(QCHZXXI(J, 1, I), 10)
                        LoadP.QCHZZZ(lQCHZS, 5) = Xi
                    Next
                End If

            Next
        End If

        GetLoad = True
100:    Exit Function
    End Function

    ''' <summary>
    ''' Finds the deck cross slope JMXL and width JMKD at longitudinal position Z0 and height H0. It
    ''' returns True at the first element whose region contains the point, and False if none does or
    ''' if LISANFA is not positive.
    ''' </summary>
    Public Function GetJMXL(ByVal Z0 As Single, ByVal H0 As Single, ByRef JMXL As Single, ByRef JMKD As Single) As Boolean
        Dim I, J As Integer
        Dim Zcl, Yimax As Single
        Dim JMI, FZXIN, HXFZXIN, labeli, labeltms, FJMI As Integer

        GetJMXL = False
        ' BackupEle_ST fills ELE_ST, which ElementWebS reads below.
        BackupEle_ST() '将单元数据备份到暂存数组中

        For J = 1 To JED + FJED
            I = J
            If QUYU(Z0, H0, SXZ(J, 1), SXZ(J, 3), SXZ(J, 5), SXZ(J, 7), SXZ(J, 6), SXZ(J, 8), SXZ(J, 2), SXZ(J, 4)) Then
                ' Elements up to JED always count; elements above JED count only when ZHQMXTRUE is
                ' set for them.
                If I <= JED Or (I > JED And ZHQMXTRUE(I)) Then
                    JMI = I
                    ' Picks the element end nearer Z0. For example, with SXZ(J,1)=0, SXZ(J,5)=10
                    ' and Z0=7, the test 3 < 7 is true, so FJMI = 1.
                    If (SXZ(J, 5) - Z0 < Z0 - SXZ(J, 1)) Then
                        FJMI = 1
                    Else
                        FJMI = 0
                    End If

                    '计算截面线
                    If LISANFA > 0 Then
                        SET3D.ElementWebS(False, False, False, DAOJIAOCC, JMI, JMK, SXZB, ELE_ST)
                        Call SectionWeb(FJMI)

                        Yimax = -100000000.0!
                        For FZXIN = 1 To XIANSHU
                            ' Lines with horizontal extent of 0.005 or less are skipped. Of the
                            ' rest, the one with the largest sum of end heights wins, which is
                            ' twice its mid height, so the highest line is chosen.
                            If System.Math.Abs(JiemianTX(FZXIN, 3) - JiemianTX(FZXIN, 1)) > 0.005 And JiemianTX(FZXIN, 2) + JiemianTX(FZXIN, 4) > Yimax Then
                                Yimax = JiemianTX(FZXIN, 2) + JiemianTX(FZXIN, 4)
                                labeltms = FZXIN
                            End If
                        Next

                        ' The slope is rise over run of the chosen line.
                        JMXL = (JiemianTX(labeltms, 4) - JiemianTX(labeltms, 2)) / (JiemianTX(labeltms, 3) - JiemianTX(labeltms, 1))
                        JMKD = JieMianKuanDuL(2, Yimax)
                        ' The search ends at the first match; later elements are not checked.
                        Return True
                    End If
                End If
            End If
        Next

    End Function

    ''' <summary>
    ''' Converts a LoadPosition from GetLoad into node-component-force rows in LoadF.JZLCSI, merged
    ''' per load case. It returns False and shows a message on any exception.
    ''' </summary>
    Public Function GetNode_Force(ByRef XYZ_Ele As Object, ByRef LoadP As LoadPosition, ByRef LoadF As Node_Force) As Boolean
        Dim Sumi, Sumj, I, J, K, L, fi, M, N, itemp, INii, jxzcs As Integer, Nlabel(3, 1) As Integer
        Dim lP, Jiaodu, P3, diL_Face As Single, HinbeI() As Boolean
        Dim Nodex2(1), Iz2, Line1, Iz, Aqx, Aqy As Single, Aqz() As Single, JMXL, JMKD As Single
        Dim Nodex(1), Nodey(1) As Single
        Dim HXiz As Single
        Dim Ele(,) As Integer

        Try '若外部错误，出错处理程序处理
            '********************************************************************
            '2，求集中力

            GetNode_Force = False
            LoadF.HZGKZS = LoadP.HZGKZS
            ReDim LoadF.JZZLS(LoadF.HZGKZS)
            ReDim LoadF.QCHZS(LoadF.HZGKZS)

            N = 0
            itemp = 0
            For I = 1 To LoadF.HZGKZS
                ' This is an upper bound on rows: 8 per concentrated load (4 nodes by 2
                ' components) and 80 per vehicle. The array is trimmed at the end.
                N = N + LoadP.JZZLS(I) * 8 + LoadP.QCHZS(I) * 8 * 10
            Next
            ReDim LoadF.JZLCSI(N, 2)
            ' INii and Sumj walk the JZLCS and QCHZCS rows in GetLoad's order. Sumi is the last
            ' row written, and jxzcs is the last row of the previous case.
            N = -1
            itemp = -1
            INii = -1
            Sumj = -1
            Sumi = -1
            jxzcs = -1
            For K = 1 To LoadP.HZGKZS
                For J = 1 To LoadP.JZZLS(K)
                    INii = INii + 1
                    ' GetNode4D fills Nlabel with up to four nodes around the point: column 0
                    ' holds the node and column 1 its share.
                    GetNode4D(Nlabel, LoadP.JZLCS(INii, 3), LoadP.JZLCS(INii, 4), LoadP.JZLCS(INii, 5), LoadP.JZLCS(INii, 7), XYZ_Ele)
                    For I = 0 To 3
                        If Nlabel(I, 0) > 0 Then
                            ' When |Zu| is within 0.005 of 1, the load is vertical and gives a
                            ' single component-3 entry. Otherwise it splits into components 1 and
                            ' 2. For example, magnitude 100 with Xu=0.6 and Yu=0.8 gives 60 and
                            ' 80, each times the node share.
                            If Math.Abs(Math.Abs(LoadP.JZLCS(INii, 2)) - 1) < 0.005 Then
                                Sumi = Sumi + 1
                                P3 = LoadP.JZLCS(INii, 6) * Math.Sign(LoadP.JZLCS(INii, 2))
                                LoadF.JZLCSI(Sumi, 0) = Nlabel(I, 0)
                                LoadF.JZLCSI(Sumi, 1) = 3
                                LoadF.JZLCSI(Sumi, 2) = P3 * Nlabel(I, 1)
                            Else
                                Sumi = Sumi + 1
                                P3 = LoadP.JZLCS(INii, 6) * LoadP.JZLCS(INii, 0)
                                LoadF.JZLCSI(Sumi, 0) = Nlabel(I, 0)
                                LoadF.JZLCSI(Sumi, 1) = 1
                                LoadF.JZLCSI(Sumi, 2) = P3 * Nlabel(I, 1)

                                Sumi = Sumi + 1
                                P3 = LoadP.JZLCS(INii, 6) * LoadP.JZLCS(INii, 1)
                                LoadF.JZLCSI(Sumi, 0) = Nlabel(I, 0)
                                LoadF.JZLCSI(Sumi, 1) = 2
                                LoadF.JZLCSI(Sumi, 2) = P3 * Nlabel(I, 1)
                            End If
                        End If
                    Next

                    ' AddforceZ, AddForceX and AddForceY are called only for components larger
                    ' than 0.005.
                    If Math.Abs(Math.Abs(LoadP.JZLCS(INii, 2)) - 1) < 0.005 Then
                        P3 = LoadP.JZLCS(INii, 6) * Math.Sign(LoadP.JZLCS(INii, 2))
                        If Math.Abs(P3) > 0.005 Then
                            Call AddforceZ(Sumi, LoadP.JZLCS(INii, 3), LoadP.JZLCS(INii, 4), LoadP.JZLCS(INii, 5), P3, XYZ_Ele, LoadF.JZLCSI)
                        End If
                    Else
                        Aqx = LoadP.JZLCS(INii, 6) * LoadP.JZLCS(INii, 0)
                        If Math.Abs(Aqx) > 0.005 Then
                            Call AddForceX(Sumi, LoadP.JZLCS(INii, 3), LoadP.JZLCS(INii, 4), LoadP.JZLCS(INii, 5), Aqx, XYZ_Ele, LoadF.JZLCSI)
                        End If

                        Aqy = LoadP.JZLCS(INii, 6) * LoadP.JZLCS(INii, 1)
                        If Math.Abs(Aqy) > 0.005 Then
                            Call AddForceY(Sumi, LoadP.JZLCS(INii, 3), LoadP.JZLCS(INii, 4), LoadP.JZLCS(INii, 5), Aqy, XYZ_Ele, LoadF.JZLCSI)
                        End If
                    End If

                Next

                For J = 1 To LoadP.QCHZS(K)
                    Sumj = Sumj + 1

                    ' The wheels sit half a track width either side, perpendicular to the travel
                    ' direction. For example, width 1.8 and labeli=0 give Aqx=0 and Aqy=0.9, so
                    ' the wheels are at y+0.9 and y-0.9.
                    Aqx = 0.5 * LoadP.QCHZCS(Sumj, 6) * LoadP.QCHZCS(Sumj, 1)
                    Aqy = 0.5 * LoadP.QCHZCS(Sumj, 6) * LoadP.QCHZCS(Sumj, 0)
                    ' Format rounds each coordinate to three decimals before it is stored back as
                    ' Single.
                    Nodex(0) = Format(LoadP.QCHZCS(Sumj, 3) - Aqx, "0.000")
                    Nodey(0) = Format(LoadP.QCHZCS(Sumj, 4) + Aqy, "0.000")
                    Nodex(1) = Format(LoadP.QCHZCS(Sumj, 3) + Aqx, "0.000")
                    Nodey(1) = Format(LoadP.QCHZCS(Sumj, 4) - Aqy, "0.000")
                    Iz = LoadP.QCHZZZ(Sumj, 5)
                    JMXL = 0
                    JMKD = 0

                    ' The surface height comes from LiMianZuoBiao_Z at Iz, and GetJMXL gives the
                    ' slope and width there. The wheel elevations then subtract slope times half
                    ' width and the lateral offset, plus or minus half the track, times the sine
                    ' of the slope angle.
                    If GetJMXL(Iz, LiMianZuoBiao_Z(LXJH, Iz), JMXL, JMKD) Then
                        Nodex2(0) = Format(LiMianZuoBiao_Z(LXJH, Iz) - JMXL * (JMKD / 2) - (QCHZXXD(J, 2, K) - 0.5 * LoadP.QCHZCS(Sumj, 6)) * Math.Sin(Math.Atan(JMXL)), "0.000")
                        Nodex2(1) = Format(LiMianZuoBiao_Z(LXJH, Iz) - JMXL * (JMKD / 2) - (QCHZXXD(J, 2, K) + 0.5 * LoadP.QCHZCS(Sumj, 6)) * Math.Sin(Math.Atan(JMXL)), "0.000")
                    Else
                        ' On failure only a message is shown and the loop goes on.
                        MsgBox("横桥梁向斜率计算有误！", vbOKOnly, "桥梁荷载试验分析系统——BLT")
                    End If

                    For fi = 0 To 4
                        ' At most five axles are used. The loop stops at the first axle whose
                        ' wheel load is no larger than 0.005.
                        If Not Math.Abs(LoadP.QCHZZZ(Sumj, fi)) > 0.005 Then Exit For
                        For I = 0 To 1
                            Call GetNode4D(Nlabel, Nodex(I), Nodey(I), Nodex2(I), Iz, XYZ_Ele)
                            For L = 0 To 3
                                ' Nlabel rows are used in order until the first non-positive node.
                                If Nlabel(L, 0) <= 0 Then Exit For
                                Sumi = Sumi + 1
                                LoadF.JZLCSI(Sumi, 0) = Nlabel(L, 0)
                                LoadF.JZLCSI(Sumi, 1) = 3
                                LoadF.JZLCSI(Sumi, 2) = LoadP.QCHZZZ(Sumj, fi) * Nlabel(L, 1)
                            Next
                        Next

                        ' After each of the first four axles, both wheels move back by spacing
                        ' 7+fi along the direction. Iz moves by spacing times Zu: for example,
                        ' spacing 4 with Zu=1 moves Iz from 20 to 16.
                        If fi < 4 Then
                            Aqx = LoadP.QCHZCS(Sumj, 7 + fi) * LoadP.QCHZCS(Sumj, 0)
                            Aqy = LoadP.QCHZCS(Sumj, 7 + fi) * LoadP.QCHZCS(Sumj, 1)
                            Nodex(0) = Nodex(0) - Aqx
                            Nodey(0) = Nodey(0) - Aqy
                            Nodex(1) = Nodex(1) - Aqx
                            Nodey(1) = Nodey(1) - Aqy
                            Iz = Iz - LoadP.QCHZCS(Sumj, 7 + fi) * LoadP.QCHZCS(Sumj, 2)

                            ' The new elevation reuses the JMXL and JMKD found at the first axle.
                            Nodex2(0) = Format(LiMianZuoBiao_Z(LXJH, Iz) - JMXL * (JMKD / 2 + QCHZXXD(J, 2, K) - 0.5 * LoadP.QCHZCS(Sumj, 6)), "0.000")
                            Nodex2(1) = Format(LiMianZuoBiao_Z(LXJH, Iz) - JMXL * (JMKD / 2 + QCHZXXD(J, 2, K) + 0.5 * LoadP.QCHZCS(Sumj, 6)), "0.000")
                        End If
                    Next
                Next

                ' Only this case's rows, jxzcs+1..Sumi, are merged. Rows with the same node and
                ' component are summed, and rows with a non-positive node are dropped. For
                ' example, (12,3,-5), (12,3,-3) and (13,3,-2) become (12,3,-8) and (13,3,-2).
                If Sumi >= 0 Then
                    L = jxzcs
                    ReDim HinbeI(Sumi)
                    For J = jxzcs + 1 To Sumi
                        ' Compaction is done in place. L never passes J, so rows not yet read are
                        ' never overwritten.
                        If HinbeI(J) = False And LoadF.JZLCSI(J, 0) > 0 Then
                            L = L + 1
                            LoadF.JZLCSI(L, 0) = LoadF.JZLCSI(J, 0)
                            LoadF.JZLCSI(L, 1) = LoadF.JZLCSI(J, 1)
                            LoadF.JZLCSI(L, 2) = LoadF.JZLCSI(J, 2)
                            For I = J + 1 To Sumi
                                If HinbeI(I) = False And LoadF.JZLCSI(L, 0) = LoadF.JZLCSI(I, 0) And LoadF.JZLCSI(L, 1) = LoadF.JZLCSI(I, 1) Then
                                    LoadF.JZLCSI(L, 2) = LoadF.JZLCSI(L, 2) + LoadF.JZLCSI(I, 2)
                                    HinbeI(I) = True
                                End If
                            Next
                        End If
                    Next
                    ' This is the number of merged rows for case K.
                    LoadF.JZZLS(K) = L - jxzcs
                    Sumi = L
                End If
                ' Moving jxzcs to the end of this case keeps later cases from merging with it.
                jxzcs = Sumi
            Next

            ' JZLZS holds the last row index, which is the count minus one.
            LoadF.JZLZS = Sumi
            ReDim Ele(LoadF.JZLZS, 2)

            ' Rows 0..JZLZS are copied into a right-sized array, which replaces the oversized
            ' buffer.
            For J = 0 To 2
                For I = 0 To LoadF.JZLZS
                    Ele(I, J) = LoadF.JZLCSI(I, J)
                Next
            Next
            ReDim LoadF.JZLCSI(LoadF.JZLZS, 2)
            LoadF.JZLCSI = Ele

            GetNode_Force = True
        Catch ex As Exception
            MsgBox("节点分配集中力计算有误！", vbOKOnly, "桥梁荷载试验分析系统——BLT")
        End Try
    End Function

    Public Function SaveJDLXX() As Boolean
    End Function

End Module
