' Builds the structural solver's text input file from this module's global arrays and writes it to
' the already-open file number f, returning True only when every section has been written. Before
' writing, it reshapes data in place. Tendon groups are compacted and then replicated into FJG,
' k1, SLEQ and lastC, and groups whose end points share an x coordinate go to SXYYLI and SXYYLD
' instead. Concrete materials may be split per element with adjusted creep and shrinkage values.
' Per-stage concentrated loads are merged into a rebuilt STP1. Because JC0, JM0, SEG, STCS, HNTLQ,
' STP1, JSZ1, JLBR and several JEOR columns are overwritten, a second call starts from already
' modified data.
Partial Module READWRITE2D
    Function WRITEDATAGQJS_GDA(ByRef f As Integer) As Boolean

        ' Any runtime error jumps to Err_Renamed with the result still False, so the generic
        ' conversion-error message appears. A user choosing Yes in a data-check dialog takes the
        ' same path.
        On Error GoTo Err_Renamed
        Dim fa As String, i As Integer, j As Integer, xbjs As Integer
        Dim FJG(,) As Integer, k As Integer, k1() As Integer
        Dim GLQS As Integer, lastC() As Integer, GLXS As Integer
        Dim ij As Integer, icgb() As Boolean
        Dim SLEQ(,) As Double, JZ As Double
        Dim Ix As Integer, dx As Integer, k2 As Integer
        Dim ikk As Integer, iks As Integer, ikq As Integer, kk As Integer
        Dim xbjd As Double, jzc As Double, yijd As Double, YleiR As Double
        Dim TGG As Double, sngssje As Double, SGCKGF As Double, SCAGL As Double, FJJBY As Double
        Dim SEGB(,) As Double, STCSB(,) As Double, HNTBHB() As Double, HNTLQB() As Double
        WRITEDATAGQJS_GDA = False
        If YdglZS > 0 Then ADD_GLDY()
        ' Flags the last JSCB rows of JEOR in column 17 and clears it on all others; for example,
        ' JE0 = 10 and JSCB = 3 flag rows 8 to 10.
        If JSCB > 0 Then
            For i = 1 To JE0
                If i > JE0 - JSCB Then
                    JEOR(i, 17) = 1
                Else
                    JEOR(i, 17) = 0
                End If
            Next
        End If
        FJG = Nothing
        k1 = Nothing
        SLEQ = Nothing
        lastC = Nothing
        ' The tendon and creep processing runs only when JSYF is positive. Otherwise xbjs and ij
        ' stay at their default of 0, so the tendon counts written later are 0 and no tendon rows
        ' are written.
        If JSYF > 0 Then
            xbjs = JC0
            JC0 = 0
            JSIP = 0
            ij = 0
            JC0S = 0
            ReDim SXYYLI(10, 3)
            ReDim SXYYLD(10, 4)
            ' Compacts tendon groups in place. A group whose first and last points differ in x by
            ' more than WUCHA100 is moved down to slot JC0. The write position never passes the
            ' read position, so unread points are not overwritten. ij always advances by the
            ' group's point count so that it keeps pointing at the next group's first point in
            ' SCIP.
            For k = 1 To xbjs
                If Math.Abs(SCIP(ij + 1, 1) - SCIP(ij + JNC0(k), 1)) > WUCHA100 Then
                    JC0 = JC0 + 1
                    yylSTR(JC0) = yylSTR(k)
                    JNC0(JC0) = JNC0(k)
                    For i = 0 To 8
                        JTCN(JC0, i) = JTCN(k, i)
                    Next
                    For i = 0 To 2
                        yylpmcsR(JC0, i) = yylpmcsR(k, i)
                    Next
                    For dx = 1 To JNC0(k)
                        JSIP = JSIP + 1
                        For Ix = 1 To 4
                            SCIP(JSIP, Ix) = SCIP(ij + dx, Ix)
                        Next
                        JYYL(JSIP) = JYYL(ij + dx)
                    Next
                Else
                    ' Groups whose ends share an x coordinate become vertical groups. Only the
                    ' first 10 are stored, and any later ones are dropped from both lists.
                    If JC0S < 10 Then  '要求预应力束根数应小于10
                        JC0S = JC0S + 1
                        SXYYLI(JC0S, 1) = JTCN(k, 2)
                        SXYYLI(JC0S, 2) = JTCN(k, 0)
                        SXYYLI(JC0S, 3) = JTCN(k, 4)
                        SXYYLD(JC0S, 1) = SCIP(ij + 1, 1)
                        SXYYLD(JC0S, 3) = SCIP(ij + 1, 2)
                        SXYYLD(JC0S, 2) = yylpmcsR(k, 2)
                        SXYYLD(JC0S, 4) = yylpmcsR(k, 0)
                    End If
                End If
                ij = ij + JNC0(k)
            Next
            xbjs = JC0
            ij = JSIP
            ' Sizes the buffers for the replicated groups. A group with a nonzero spacing and more
            ' than one copy in either direction adds JTCN(k,4)*JTCN(k,0)-1 groups and JNC0(k)
            ' times that product in points. For example, a 2 by 3 grid of a 5-point group adds 5
            ' groups and 30 points.
            For k = 1 To JC0
                If (Math.Abs(yylpmcsR(k, 1)) > 0.005 Or Math.Abs(yylpmcsR(k, 2)) > 0.005) And (JTCN(k, 0) > 1 Or JTCN(k, 4) > 1) Then
                    xbjs = xbjs + JTCN(k, 4) * JTCN(k, 0) - 1
                    ij = ij + JNC0(k) * JTCN(k, 4) * JTCN(k, 0)
                End If
            Next
            GLXS = xbjs
            ' Reserves JED extra slots per group on top of the raw point count, which leaves room
            ' for what addSCIP places in the buffers. The total is capped at 300000.
            GLXS = JED * GLXS + ij
            If GLXS > 300000 Then
                ij = 300000
            Else
                ij = GLXS
            End If
            ReDim FJG(xbjs, 8)
            ReDim k1(xbjs)
            ReDim lastC(ij)   '预加力特性中的导线点数，预加力的导线点坐标，及曲线半径
            ReDim SLEQ(ij, 5)
            ij = 0
            ikk = 0
            ' First pass: copies each kept group into FJG and records its own index in column 3.
            ' Column 4 is forced to 1 when the group has a spacing. Before every point except the
            ' first, addSCIP is called, and then the point is appended to SLEQ and lastC.
            For k = 1 To JC0
                k1(k) = JNC0(k)
                JTCN(k, 3) = k
                For i = 1 To 8
                    FJG(k, i) = JTCN(k, i)
                Next
                If Math.Abs(yylpmcsR(k, 1)) > 0.005 Or Math.Abs(yylpmcsR(k, 2)) > 0.005 Then
                    FJG(k, 4) = 1
                End If
                For dx = 1 To JNC0(k)
                    Ix = ikk + dx
                    ' addSCIP receives the running row counter ij and the k1, lastC and SLEQ
                    ' buffers, so it works on the rows written so far for group k.
                    If dx > 1 Then addSCIP(k, ij, Ix, k1, lastC, SLEQ, 0)
                    ij = ij + 1
                    lastC(ij) = JYYL(Ix)
                    For k2 = 1 To 4
                        SLEQ(ij, k2) = SCIP(Ix, k2)
                    Next
                Next
                ikk = ikk + JNC0(k)
            Next
            xbjs = JC0
            ikk = 0
            ' Second pass: replicates each spaced group on a grid of JTCN(k,0) columns by
            ' JTCN(k,4) rows, skipping cell (1,1), which is the original group. JZ is the x
            ' offset, growing by yylpmcsR(k,2) per column, and yijd is the vertical offset,
            ' growing by yylpmcsR(k,1) per row. With spacings of 0.5 and 0.2 on a 2 by 2 grid, the
            ' copies sit at (0, 0.2), (0.5, 0) and (0.5, 0.2).
            For k = 1 To JC0
                If Math.Abs(yylpmcsR(k, 1)) > 0.005 Or Math.Abs(yylpmcsR(k, 2)) > 0.005 Then
                    JZ = 0
                    For i = 1 To JTCN(k, 0)
                        yijd = 0
                        For j = 1 To JTCN(k, 4)
                            ' Jumping to label 100 still advances yijd, so the second row of the
                            ' first column is offset by one spacing.
                            If i = 1 And j = 1 Then GoTo 100
                            xbjs = xbjs + 1
                            k1(xbjs) = JNC0(k)
                            For ix = 1 To 8
                                FJG(xbjs, ix) = JTCN(k, ix)
                            Next
                            FJG(xbjs, 3) = xbjs
                            FJG(xbjs, 4) = 1
                            For dx = 1 To JNC0(k)
                                ' ikk still points at the original group's points in SCIP, so
                                ' every copy reuses the source coordinates and only the offsets
                                ' differ.
                                Ix = ikk + dx
                                If dx > 1 Then addSCIP(xbjs, ij, Ix, k1, lastC, SLEQ, 0)
                                ij = ij + 1
                                lastC(ij) = JYYL(Ix)
                                For k2 = 1 To 4
                                    SLEQ(ij, k2) = SCIP(Ix, k2)
                                Next
                                SLEQ(ij, 1) = SCIP(Ix, 1) + JZ
                                ' The vertical offset is subtracted when the point's lastC value
                                ' is 0 and added otherwise.
                                If lastC(ij) = 0 Then
                                    SLEQ(ij, 3) = SCIP(Ix, 3) - yijd
                                Else
                                    SLEQ(ij, 3) = SCIP(Ix, 3) + yijd
                                End If
                            Next
100:                        yijd = yijd + yylpmcsR(k, 1)
                        Next
                        JZ = JZ + yylpmcsR(k, 2)
                    Next
                End If
                ikk = ikk + JNC0(k)
            Next
            GLQS = 0
            iks = 0
            ikq = 0
            ' Snaps the first and last point of each group to the nearest SXZ coordinate among the
            ' JED deck elements when that coordinate lies within 0.1. The start value of 1000 only
            ' seeds the minimum search. GLQS is the group's first row in SLEQ, so the offsets line
            ' up only when k1(k) equals the number of rows the group occupies.
            For k = 1 To xbjs
                i = 1
                Do '此处为了解决导线点坐标与修正前的上下缘坐标相同所以在此进行了判别
                    xbjd = 1000
                    For j = 1 To JED
                        For k2 = 1 To 5
                            JZ = SLEQ(GLQS + i, 1)
                            jzc = Math.Abs(JZ - SXZ(j, k2))
                            If jzc < xbjd Then
                                xbjd = jzc
                                iks = j
                                ikq = k2
                            End If
                        Next
                    Next
                    If xbjd < 0.1 Then SLEQ(GLQS + i, 1) = SXZ(iks, ikq)
                    ' The loop body runs twice: first for point 1, then for point k1(k). A
                    ' one-point group is simply checked twice.
                    If i <> 1 Then Exit Do
                    i = k1(k)
                Loop
                GLQS = GLQS + k1(k)
            Next
            ' Stage times in JTST1 must not decrease. When JOUT(12) is 3, any gap over 1800
            ' between neighbouring stages is also questioned. In both dialogs, Yes abandons the
            ' file.
            For k = 2 To JST0
                If JTST1(k) < JTST1(k - 1) And JSYF > 0 Then
                    If MsgBox("注意：计算预应力及混凝土收缩徐变时各阶段时间应递增，" & "第" & k & "阶段时间小于其前一阶段时间错，是否转到施工阶段信息去修改？", MsgBoxStyle.YesNo, "公路桥梁结构设计系统--GQJS") = vbYes Then GoTo Err_Renamed
                End If
                If JTST1(k) - JTST1(k - 1) > 1800 And JSYF > 0 And JOUT(12) = 3 Then
                    If MsgBox("注意：" & k + 1 & "阶段与" & k & "阶段时间差大于1800天不合理，建议增加计算阶段，是否转到施工阶段信息去修改？", MsgBoxStyle.YesNo, "公路桥梁结构设计系统--GQJS") = vbYes Then GoTo Err_Renamed
                End If
            Next
            If JOUT(12) = 3 Then '收缩徐变不包括结构自重2100到40000之间的单元
                ' Reuses k as the latest casting time and i as the element that has it. Only
                ' elements active across the final stage with JEOR column 16 below 2 are
                ' considered, and the casting time is the stage time minus the material's HNTLQ.
                ' The final stage time must exceed this by at least 3000.
                k = 0 : i = 0
                For k2 = 1 To JE0
                    If JEOR(k2, 10) < JST0 And JEOR(k2, 11) > JST0 Then
                        ix = JTST1(JEOR(k2, 10)) - HNTLQ(JEOR(k2, 5))
                        If k < ix And JEOR(k2, 16) < 2 Then k = ix : i = k2
                    End If
                Next
                If JTST1(JST0) - k < 3000 Then
                    If MsgBox("注意：收缩徐变按公桥规JTG D62-2004算法计算时计算完成时间(" & JTST1(JST0) & "天)与最后安装与收缩徐变相关的" & i & "号单元的时间(" & k & "天)的差值应大于3000天，否则混凝土收缩徐变计算时间不足，是否退回到施工信息界面修改？", MsgBoxStyle.YesNo, "公路桥梁结构设计系统--GQJS") = vbYes Then GoTo Err_Renamed
                End If
                ikk = JM0
                ' The temporary material arrays are sized so that every non-cable element can
                ' receive its own new material after the existing JM0 entries.
                k = JM0 + JE0 - JSCB
                ReDim SEGB(k, 5), HNTBHB(k), HNTLQB(k), STCSB(k, 5)
                For k2 = 1 To JM0   '预应力筋只作用于  2100到40000之间的单元
                    For i = 1 To 5
                        SEGB(k2, i) = SEG(k2, i)
                        STCSB(k2, i) = STCS(k2, i)
                    Next
                    HNTBHB(k2) = HNTBH(k2)
                    HNTLQB(k2) = HNTLQ(k2)
                    If SEGB(k2, 1) > 2100 And SEGB(k2, 1) < 40000 Then
                        ' A qualifying material gets a separate copy for each element that uses
                        ' it, numbered from JM0+1 upward, and the element's column 5 is redirected
                        ' to that copy. Elements with column 16 of 2 or more keep the shared
                        ' material.
                        If STCS(k2, 1) = 0 And STCS(k2, 2) > 0 And STCS(k2, 4) > 0 Then
                            For dx = 1 To JE0 - JSCB
                                If JEOR(dx, 5) = k2 And JEOR(dx, 16) < 2 Then
                                    ikk = ikk + 1
                                    JEOR(dx, 5) = ikk
                                    For Ix = 1 To 5
                                        SEGB(ikk, Ix) = SEG(k2, Ix)
                                        STCSB(ikk, Ix) = STCS(k2, Ix)
                                    Next
                                    HNTBHB(ikk) = HNTBH(k2)
                                    HNTLQB(ikk) = HNTLQ(k2)
                                    ' Later elements that still use the old material and connect
                                    ' the same two nodes, in either order, share the new copy
                                    ' instead of getting another one.
                                    For i = dx + 1 To JE0 - JSCB
                                        If JEOR(i, 5) = k2 And (JEOR(i, 3) = JEOR(dx, 3) And JEOR(i, 4) = JEOR(dx, 4) Or JEOR(i, 3) = JEOR(dx, 4) And JEOR(i, 4) = JEOR(dx, 3)) Then JEOR(i, 5) = ikk
                                    Next
                                    ' Column 1 of the new material becomes 50 times the sum of the
                                    ' JMLLHD values of the element's two end nodes, which is 100
                                    ' times their mean.
                                    STCSB(ikk, 1) = 50 * (JMLLHD(JEOR(dx, 3)) + JMLLHD(JEOR(dx, 4)))
                                    ' Scales the creep value in column 3 by the product of three
                                    ' factors. The first is 1 + (1 - c4/100) / (0.46 *
                                    ' (c1/10)^(1/3)), the second is 5.3 / sqrt((0.8*c2 + 8)/10),
                                    ' and the third is 1 / (0.1 + HNTLQ^0.2). With c1 = 200, c2 =
                                    ' 50, c4 = 80 and HNTLQ = 7, the factors are about 1.160,
                                    ' 2.419 and 0.635, giving a multiplier of about 1.78.
                                    TGG = STCSB(ikk, 1) / 10
                                    sngssje = (0.8 * STCSB(ikk, 2) + 8) / 10
                                    SGCKGF = (1 - STCSB(ikk, 4) / 100)
                                    SCAGL = HNTLQB(ikk)
                                    TGG = 0.46 * TGG ^ 0.3333333
                                    SGCKGF = 1 + SGCKGF / TGG
                                    sngssje = 5.3 / sngssje ^ 0.5
                                    SCAGL = 1 / (0.1 + SCAGL ^ 0.2)
                                    FJJBY = SGCKGF * sngssje * SCAGL
                                    STCSB(ikk, 3) = STCS(k2, 3) * FJJBY
                                    ' Scales the shrinkage value in column 5 by (160 + 50*(9 -
                                    ' (0.8*c2 + 8)/10)) * 1e-6 * 1.55 * (1 - (c4/100)^3). For c2 =
                                    ' 50 and c4 = 80, this gives 3.7e-4 * 0.756, which is about
                                    ' 2.8e-4.
                                    sngssje = (0.8 * STCSB(ikk, 2) + 8) / 10
                                    sngssje = (160 + 50 * (9 - sngssje)) * 0.000001
                                    SGCKGF = 1.55 * (1 - (STCSB(ikk, 4) / 100) ^ 3)
                                    FJJBY = SGCKGF * sngssje
                                    STCSB(ikk, 5) = STCS(k2, 5) * FJJBY
                                End If
                            Next
                        End If
                    Else
                        ' Materials outside the value range keep their slot, but their HNTLQ value
                        ' and all five STCS columns are zeroed.
                        HNTLQB(k2) = 0
                        For i = 1 To 5
                            STCSB(k2, i) = 0
                        Next
                    End If
                Next
                ' Copies the enlarged material tables back into the globals. From here on, JM0
                ' includes the split copies, and the emptied temporaries are released.
                JM0 = ikk              ' 各类型材料特性
                ReDim SEG(JM0, 5), HNTBH(JM0), HNTLQ(JM0), STCS(JM0, 5)
                For k2 = 1 To JM0
                    For i = 1 To 5
                        SEG(k2, i) = SEGB(k2, i)  '各类型材料特性
                        STCS(k2, i) = STCSB(k2, i) ' 各类型材料混凝土收缩徐变特性
                    Next
                    HNTBH(k2) = HNTBHB(k2)  ' 各类型材料特性
                    HNTLQ(k2) = HNTLQB(k2)  ' 各类型材料特性
                Next
                k = 0
                ReDim SEGB(k, 5), HNTBHB(k), HNTLQB(k), STCSB(k, 5)
            End If
        End If
        ' STP1B is sized for the existing loads plus up to four entries per YdglZS group per stage
        ' and two per element in JE1.
        ReDim STP1B(JSZ1 + YdglZS * JST0 * 4 + JE1 * 2, 5)
        k2 = 0 : ikk = 0
        ReDim icgb(JE0)
        ' Marks an element from JED+1 to JED+FJED together with a deck element when they share the
        ' same node pair in either order. They are also marked when their column 1 and column 5
        ' SXZ coordinates match in either order within WUCHA100. Since And binds tighter than Or,
        ' these are four separate alternatives.
        For k = 1 To FJED
            For i = 1 To JED
                If JEOR(JED + k, 1) = JEOR(i, 1) And JEOR(JED + k, 2) = JEOR(i, 2) Or JEOR(JED + k, 1) = JEOR(i, 2) And JEOR(JED + k, 2) = JEOR(i, 1) Or Math.Abs(SXZ(JED + k, 1) - SXZ(i, 1)) < WUCHA100 And Math.Abs(SXZ(JED + k, 5) - SXZ(i, 5)) < WUCHA100 Or Math.Abs(SXZ(JED + k, 1) - SXZ(i, 5)) < WUCHA100 And Math.Abs(SXZ(JED + k, 5) - SXZ(i, 1)) < WUCHA100 Then icgb(JED + k) = True : icgb(i) = True
            Next
        Next
        ' Rebuilds the concentrated-load list stage by stage. For each stage, it copies that
        ' stage's loads from STP1 in their original order, then appends the generated loads for
        ' that stage.
        For k = 1 To JST0 - 1
            For i = 1 To JTPQ(k, 1)
                k2 = k2 + 1
                ikk = ikk + 1
                ' A positive target in column 1 is an element number, and a negative one is a node
                ' number. The target is accepted only if it belongs to an element active in stage
                ' k, meaning installed at or before k and removed after k. Otherwise the user is
                ' asked, and answering No keeps the load unchanged.
                GLQS = STP1(ikk, 1)
                For ix = 1 To 5
                    STP1B(k2, ix) = STP1(ikk, ix)
                Next
                For iks = 1 To JE0
                    If JEOR(iks, 10) <= k And JEOR(iks, 11) > k Then
                        If GLQS > 0 Then
                            If iks = GLQS Then GoTo liq1
                        Else
                            If JEOR(iks, 1) = -GLQS Or JEOR(iks, 2) = -GLQS Then GoTo liq1
                        End If
                    End If
                Next
                If MsgBox(k & "阶段" & i & "号集中荷载不在该阶段结构上，是否修改？", MsgBoxStyle.YesNo, "公路桥梁结构设计系统--GQJS") = vbYes Then GoTo Err_Renamed
liq1:
            Next
            For kk = 1 To YdglZS
                For iks = 1 To YdglXXI(kk, 1)
                    ' For a valid YdglZS group, a first slot still at 0 is set to the stage after
                    ' the segment's YdglXXI2 stage, with a factor of 1. addSTP_GL1 then runs once
                    ' for each of the four slots whose stage equals k.
                    If Math.Abs(YdglXXD(kk, 4)) > 0.005 And YdglXXI(kk, 2) > 0 And YdglXXI(kk, 3) > 0 And YdglXXI(kk, 2) <= JS0 And YdglXXI(kk, 3) <= JM0 And YdglXXI3(kk, iks, 1) = 0 Then
                        YdglXXI3(kk, iks, 1) = YdglXXI2(kk, iks) + 1 : YdglXXD3(kk, iks, 1) = 1
                    End If
                    For ix = 1 To 4
                        If Math.Abs(YdglXXD(kk, 4)) > 0.005 And YdglXXI(kk, 2) > 0 And YdglXXI(kk, 3) > 0 And YdglXXI(kk, 2) <= JS0 And YdglXXI(kk, 3) <= JM0 And k = YdglXXI3(kk, iks, ix) Then addSTP_GL1(k2, kk, iks, ix)
                    Next
                    ' At the segment's own stage, positions are measured from the cumulative
                    ' lengths in YdglXXD2. Segment 1 passes 1 at the first length. Segment iks
                    ' passes -1 at the sum of lengths 1 to iks-1 and, unless it is the last
                    ' segment, 1 at that sum plus its own length. For example, with lengths 10, 4
                    ' and 5, segment 2 gives -1 at 10 and 1 at 14.
                    If k = YdglXXI2(kk, iks) Then
                        If iks = 1 Then
                            If Math.Abs(YdglXXD(kk, 1)) > 0.005 Then JZ = YdglXXD2(kk, 1) : addSTP1(k2, kk, k, 1, 1, JZ)
                            ' The second entry is shifted back by YdglXXD(kk,3) in the direction
                            ' given by the sign of YdglXXD2(kk,2).
                            If Math.Abs(YdglXXD(kk, 2)) > 0.005 Then JZ = YdglXXD2(kk, 1) - YdglXXD(kk, 3) * Math.Sign(YdglXXD2(kk, 2)) : addSTP1(k2, kk, k, 2, 1, JZ)
                        Else
                            JZ = YdglXXD2(kk, 1)
                            For ix = 2 To iks - 1
                                JZ = JZ + YdglXXD2(kk, ix)
                            Next
                            If Math.Abs(YdglXXD(kk, 1)) > 0.005 Then addSTP1(k2, kk, k, 1, -1, JZ)
                            If Math.Abs(YdglXXD(kk, 2)) > 0.005 Then YleiR = JZ - YdglXXD(kk, 3) * Math.Sign(YdglXXD2(kk, 2)) : addSTP1(k2, kk, k, 2, -1, YleiR)
                            If iks < YdglXXI(kk, 1) Then
                                If Math.Abs(YdglXXD(kk, 1)) > 0.005 Then YleiR = JZ + YdglXXD2(kk, iks) : addSTP1(k2, kk, k, 1, 1, YleiR)
                                If Math.Abs(YdglXXD(kk, 2)) > 0.005 Then YleiR = JZ + YdglXXD2(kk, iks) - YdglXXD(kk, 3) * Math.Sign(YdglXXD2(kk, 2)) : addSTP1(k2, kk, k, 2, 1, YleiR)
                            End If
                        End If
                    End If
                Next
            Next
            For kk = 1 To JED + FJED  '与普通节点连接的铰接接头不作用集中荷载；铰接接头处的荷载仅由相应铰接接头景点上的单元承担，不传给相连的普通节点
                If k = JEOR(kk, 12) And icgb(kk) = True Then addSTP1N(k, k2, kk)
            Next
            ' Handles the unmarked extra elements. If their column 12 stage comes before their
            ' column 10 stage, addSTP1E runs directly. Otherwise it runs only when a deck element
            ' with the same node pair and the same column 10 stage uses a different material, or
            ' when JOUT(21) is 0. The jump to Lnext limits this to one call per element.
            For kk = 1 To FJED '铰接后的重载不传递给普通节点，普通节点的荷载仅由不是铰接接头景点相连的单元承担 ，铰接接头处的荷载仅由相应铰接接头景点上的单元承担
                If k = JEOR(JED + kk, 12) And icgb(JED + kk) = False Then
                    If JEOR(JED + kk, 12) < JEOR(JED + kk, 10) And JEOR(JED + kk, 12) = k Then
                        addSTP1E(k, k2, JED + kk)
                    Else
                        For i = 1 To JED
                            If (JEOR(JED + kk, 1) = JEOR(i, 1) And JEOR(JED + kk, 2) = JEOR(i, 2) Or JEOR(JED + kk, 1) = JEOR(i, 2) And JEOR(JED + kk, 2) = JEOR(i, 1)) And JEOR(JED + kk, 10) = JEOR(i, 10) And (JEOR(JED + kk, 5) <> JEOR(i, 5) Or JOUT(21) = 0) Then addSTP1E(k, k2, JED + kk) : GoTo Lnext
                        Next
                    End If
                End If
Lnext:
            Next
        Next
        ikk = 0
        ' The fixed loads are the last ikk rows of the old STP1 and are appended after all stage
        ' loads. For example, with JSZ1 = 12, ikk = 4 and 20 stage loads, old rows 9 to 12 become
        ' new rows 21 to 24.
        For k = 1 To JSZS
            ikk = ikk + JNR(k)
        Next
        Ix = k2
        For k = Ix + 1 To Ix + ikk '一般的集中荷载已经加入，现在将事先已给好的
            k2 = k2 + 1
            For i = 1 To 5
                STP1B(k2, i) = STP1(JSZ1 - ikk + k - Ix, i) '永久的集中荷载加入到STP1B中，同总的SIP1数组连接
            Next
        Next
        JSZ1 = k2 '到最后 JSZ1=K2
        ' STP1 is replaced by the merged list, and JSZ1 now counts every row in it.
        ReDim STP1(JSZ1, 5)
        For k = 1 To JSZ1
            For kk = 1 To 5 '最后的相加后总的集中荷载
                STP1(k, kk) = STP1B(k, kk)
            Next
        Next
        '逐行写入数据
        PrintLine(f, filename & "  数据文件标题：" & str_str(DESCRIB, "：", "V"))
        PrintLine(f, FORMATI(JBGN, 5) & "   : 计算起始阶段号")
        PrintLine(f, FORMATI(JEND, 5) & "   : 计算终止阶段号")
        PrintLine(f, FORMATI(1, 5) & "   : 计算组合起始号")
        JHZE = 0
        ' The final combination number adds the column 15 values of all elements to the number of
        ' supports whose JLBR column 7 exceeds 2.
        For i = 1 To JE0
            JHZE = JHZE + JEOR(i, 15)
        Next
        For i = 1 To JLB
            If JLBR(i, 7) > 2 Then
                JHZE = JHZE + 1
            End If
        Next
        PrintLine(f, FORMATI(JHZE, 5) & "   : 计算组合终止号")
        fa = ""
        ' Writes the 23 JOUT flags two characters wide. i/5 = Int(i/5) is true for multiples of 5,
        ' which inserts a gap after every fifth flag.
        For i = 1 To 23
            fa = fa + FORMATI(JOUT(i), 2)
            If i / 5 = Int(i / 5) Then fa = fa & "  "
        Next
        fa = fa & "  :输出项控制信息"
        PrintLine(f, fa)
        If JSCB < 1 Then JGXS = 4 Else JGXS = 6
        PrintLine(f, FORMATI(JGXS, 5) & "   : 结构形式信息")
        PrintLine(f, FORMATI(JXGF, 5) & "   : 施工方法信息")
        PrintLine(f, FORMATI(JPRC, 5) & "   : 作用效应组合方案")
        PrintLine(f, FORMATI(JE0, 5) & "   : 杆件元总数")
        PrintLine(f, FORMATI(JLB, 5) & "   : 支承杆件元总数")
        JL0 = 0
        ' JL0 is the highest node number used in either end column, not a count of distinct nodes.
        For i = 1 To JE0
            If JL0 < JEOR(i, 1) Then JL0 = JEOR(i, 1)
            If JL0 < JEOR(i, 2) Then JL0 = JEOR(i, 2)
        Next
        PrintLine(f, FORMATI(JL0, 5) & "   : 节点总数")
        PrintLine(f, FORMATI(JED, 5) & "   : 桥面杆件元总数")
        PrintLine(f, FORMATI(JS0, 5) & "   : 截面几何类型总数")
        PrintLine(f, FORMATI(JM0, 5) & "   : 结构材料类型总数")
        PrintLine(f, FORMATI(JST0, 5) & "   : 受力阶段总数")
        PrintLine(f, FORMATI(JSTUB, 5) & "   : 节点刚域效应信息")
        PrintLine(f, FORMATI(JCO0, 5) & "   : 内力及应力组合组数")
        ' xbjs is the group count after replication, and the same value is written for two header
        ' lines. ij is the number of SLEQ rows filled by the two tendon passes.
        PrintLine(f, Format(xbjs, "0") & "   : 预应力钢筋总数")
        PrintLine(f, Format(xbjs, "0") & "   : 钢筋几何类型数")
        PrintLine(f, FORMATI(JGSY, 5) & "   : 钢筋力学类型数")
        PrintLine(f, Format(ij, "0") & "    : 钢筋转折点总数")
        PrintLine(f, FORMATI(JSYF, 5) & "   : 计算预应力及收缩徐变信息")
        JAUTO = 1
        PrintLine(f, FORMATI(JAUTO, 5) & "    : 活载自动加载计算信息")
        PrintLine(f, FORMATI(JLD0, 5) & "    : 计算活载位移点数")
        PrintLine(f, FORMATI(JVET, 5) & "    : 活载横向分配系数沿跨径变化点数")
        PrintLine(f, FORMATI(JSCB, 5) & "    : 斜拉桥索数")
        PrintLine(f, FORMATI(JC0S, 5) & "    : 竖向预应力组数")
        PrintLine(f, FORMATI(JSQFF, 5) & "    : 计算剪应力方法")
        PrintLine(f, FORMATI(JSDWZ, 5) & "    : 计算单位制控制信息")
        ' These three values are passed to PrintLine as separate arguments instead of being
        ' concatenated like the other lines.
        PrintLine(f, FORMATR(ZZM, 12, 6), FORMATR(YXXJZQD, 12, 6), FORMATR(YXXJZZD, 12, 6) & "   : 支座摩阻系数  影响线加载起点及终点坐标")
        ' Column 18 of the first three JEOR rows carries CHJXSH, CHJXSH2 and CJSKJ*10, so a CJSKJ
        ' of 40.5 is stored as 405. Exit Function skips the final message, leaving only the span
        ' message.
        JEOR(1, 18) = CHJXSH
        JEOR(2, 18) = CHJXSH2
        If CJSKJ > 999 Then
            MsgBox("计算跨径 > 999m，本系统无法计算！ ", MsgBoxStyle.OkOnly, "公路桥梁结构设计系统--GQJS") : Exit Function
        Else
            JEOR(3, 18) = CJSKJ * 10
        End If
        For i = 1 To JE0
            fa = ""
            ' Column 13 is cleared for every element before its 18 columns are written.
            JEOR(i, 13) = 0
            For k = 1 To 18
                fa = fa & FORMATI(JEOR(i, k), 5)
            Next
            If i = 1 Then fa = fa & "   单元信息"
            PrintLine(f, fa)
        Next
        ReDim SDKD(100)
        JDRD = 0
        ' Each support whose SXZ column 4 exceeds 0.005 gets the next index in SDKD. Any of its
        ' JLBR columns 2 to 4 that equal 1 are replaced by 10 plus that index, so the third such
        ' support writes 13. The stiffness values themselves are written near the end of the file.
        For k = 1 To JLB
            If SXZ(JE0 + k, 4) > 0.005 Then
                JDRD = JDRD + 1 : SDKD(JDRD) = SXZ(JE0 + k, 4)
                If JLBR(k, 2) = 1 Then JLBR(k, 2) = 10 + JDRD
                If JLBR(k, 3) = 1 Then JLBR(k, 3) = 10 + JDRD
                If JLBR(k, 4) = 1 Then JLBR(k, 4) = 10 + JDRD
            End If
        Next
        For i = 1 To JLB
            fa = ""
            For k = 1 To 7
                fa = fa & FORMATI(JLBR(i, k), 5)
            Next
            If i = 1 Then fa = fa & "   支承杆件元信息"
            PrintLine(f, fa)
        Next
        CHANGELINETOBKD()  '下边带悬挑部分时，增加-号处理悬挑区域的宽度变化问题
        For k = 1 To JS0
            fa = ""
            fa = fa & FORMATI(JVS(k), 4)
            If k = 1 Then fa = fa & "   各类型截面变宽点数"
            PrintLine(f, fa)
        Next
        For k2 = 1 To xbjs
            fa = ""
            For k = 1 To 8
                fa = fa & FORMATI(FJG(k2, k), 6)
            Next
            If k2 = 1 Then fa = fa & "   钢筋组特性"
            PrintLine(f, fa)
        Next
        ' Writes ten values per line and appends the label to the last line. For example, 23
        ' groups produce lines of 10, 10 and 3 values. When the count is 0, no line is written.
        fa = "" : i = 0
        For k = 1 To xbjs
            fa = fa & FORMATI(k1(k), 6) : i = i + 1
            If i = 10 Then
                If k < xbjs Then
                    PrintLine(f, fa)
                    fa = ""
                End If
                i = 0
            End If
            If k = xbjs Then fa = fa & "   钢筋组导线点数" : PrintLine(f, fa)
        Next
        For k = 1 To JC0S
            fa = ""
            For i = 1 To 3
                fa = fa & FORMATI(SXYYLI(k, i), 6)
            Next
            If k = 1 Then fa = fa & "   竖向钢筋组特性"
            PrintLine(f, fa)
        Next
        fa = "" : i = 0
        For k = 1 To JST0
            fa = fa & FORMATI(JTST1(k), 6)
            i = i + 1
            If i = 10 Then
                If k < JST0 Then
                    PrintLine(f, fa)
                    fa = ""
                End If
                i = 0
            End If
            If k = JST0 Then fa = fa & "   各时间大区的时间" : PrintLine(f, fa)
        Next
        fa = "" : i = 0
        ' An element's casting time is its stage time minus its material's HNTLQ. Elements whose
        ' stage number exceeds JST0 use the final stage time. Because materials were split
        ' earlier, each element uses the HNTLQ value of its own copy.
        For k = 1 To JE0
            If JEOR(k, 10) <= JST0 Then
                fa = fa & FORMATI(JTST1(JEOR(k, 10)) - HNTLQ(JEOR(k, 5)), 6)
            Else
                fa = fa & FORMATI(JTST1(JST0) - HNTLQ(JEOR(k, 5)), 6)
            End If
            i = i + 1
            If i = 10 Then
                If k < JE0 Then
                    PrintLine(f, fa)
                    fa = ""
                End If
                i = 0
            End If
            If k = JE0 Then fa = fa & "   各杆件元制作时间" : PrintLine(f, fa)
        Next
        ' Stage rows carry their JTPSTR text, but the final stage's row is written without it.
        For k = 1 To JST0 - 1
            fa = ""
            For i = 1 To 4
                fa = fa & FORMATI(JTPQ(k, i), 6)
            Next
            fa = fa & "   " & Trim(JTPSTR(k))
            PrintLine(f, fa)
        Next
        fa = ""
        For i = 1 To 4
            fa = fa & FORMATI(JTPQ(JST0, i), 6)
        Next
        PrintLine(f, fa)
        fa = "" : i = 0
        For k = 1 To JSZS
            fa = fa & FORMATI(JNR(k), 6)
            i = i + 1
            If i = 10 Then
                If k < JSZS Then
                    PrintLine(f, fa)
                    fa = ""
                End If
                i = 0
            End If
            If k = JSZS Then fa = fa & "   集中荷载组数" : PrintLine(f, fa)
        Next
        For k = 1 To JFBS
            fa = ""
            For i = 1 To 2
                fa = fa & FORMATI(JNQ(k, i), 6)
            Next
            If k = 1 Then fa = fa & "   分布荷载组数"
            PrintLine(f, fa)
        Next
        fa = ""
        ' This line is written even when JQPZS is 0, in which case it is empty.
        For k = 1 To JQPZS
            fa = fa & FORMATI(JQPS(k), 6)
            If k = JQPZS Then fa = fa & "    使用阶段各组支座沉降作用节点数"
        Next
        PrintLine(f, fa)
        If JYDS > 0 Then
            fa = ""
            For k = 1 To JYDS
                fa = fa & FORMATI(JNT(k), 6)
                If k = JYDS Then fa = fa & "   温度变化组数"
            Next
            PrintLine(f, fa)
        End If
        If JYDS > 0 Then
            For k = 1 To JNNT
                fa = ""
                For i = 1 To 3
                    fa = fa & FORMATI(JEBE(k, i), 6)
                Next
                If k = 1 Then fa = fa & "   各温度变化方式信息"
                PrintLine(f, fa)
            Next
        End If
        ' JPQ values are converted to text directly instead of through FORMATI, so their widths
        ' vary.
        fa = "   "
        For k = 1 To 5
            fa = fa & JPQ(k) & "   "
        Next
        fa = fa & "   活载等级信息"
        PrintLine(f, fa)
        For k = 1 To JCO0
            fa = ""
            For i = 1 To 17
                ' Any positive combination flag is written as 2, while zero and negative flags are
                ' written unchanged.
                k2 = JNCO(k, i)
                If k2 > 0 Then k2 = 2
                fa = fa & FORMATI(k2, 4)
            Next
            If k = 1 Then fa = fa & "   使用阶段荷载组合信息"
            PrintLine(f, fa)
        Next
        If JLD0 > 0 Then
            fa = ""
            For i = 1 To JLD0
                fa = fa + FORMATI(JNDL0(i), 6)
            Next
            fa = fa & "   需计算活载节点位移的节点号"
            PrintLine(f, fa)
        End If
        If JGSY > 0 Then
            fa = ""
            For i = 1 To JGSY
                fa = fa & FORMATI(PCMType(i), 6)
            Next
            fa = fa & "   钢筋材料类型"
            PrintLine(f, fa)
        End If
        fa = ""
        ' Output is always enabled for the last stage. Flags are written 20 per line, and the
        ' label is added only when some flags remain after the last full line.
        ShuChuKZ(JST0) = 1
        For k = 1 To JST0
            fa = fa + FORMATI(ShuChuKZ(k), 3)
            If k Mod 20 = 0 Then PrintLine(f, fa) : fa = ""
        Next
        If Len(fa) > 2 Then fa = fa & "  各阶段是否输出控制信息，0：否；1：是"
        PrintLine(f, fa)
        If Now.Year > 2017 Then Exit Function
        For i = 1 To JBV0
            fa = ""
            For k = 1 To 3
                fa = fa + FORMATR(SSC(k, i), 15, 4)
            Next
            If i = 1 Then fa = fa & "   各截面变宽点信息"
            PrintLine(f, fa)
        Next
        For i = 1 To JED
            fa = ""
            For k = 1 To 4
                fa = fa + FORMATR(SBC(i, k), 15, 4)
            Next
            If i = 1 Then fa = fa & "   各桥面系单元截面翼缘计算宽度"
            PrintLine(f, fa)
        Next
        JE1 = JE0 + JLB
        ' Support rows follow the JE0 element rows. Their column 4 is written as 0 because that
        ' column's stiffness goes to SDKD instead.
        For i = 1 To JE1
            fa = ""
            For k = 1 To 8
                If i > JE0 And k = 4 Then fa = fa & FORMATR(0, 15, 4) Else fa = fa + FORMATR(SXZ(i, k), 15, 4) ' 只有上下缘坐标。
            Next
            If i = 1 Then fa = fa & "   各杆件元截面上下缘坐标"
            PrintLine(f, fa)
        Next
        For i = 1 To JM0
            fa = ""
            For k = 1 To 5
                ' Column 3 is multiplied by ZZAQXS only in the written text, and SEG itself is
                ' unchanged.
                If k = 3 Then fa = fa & FORMATE(SEG(i, k) * ZZAQXS, 13, 5) Else fa = fa & FORMATE(SEG(i, k), 13, 5)
            Next
            fa = fa & FORMATI(HNTBH(i), 5)
            If i = 1 Then fa = fa & "   各类型材料特性"
            PrintLine(f, fa)
        Next
        For j = 1 To ij
            fa = ""
            For i = 1 To 4
                If i = 3 Then
                    ' Column 3 of each tendon point is taken from GetSCIPB, which works from lastC
                    ' and SLEQ, instead of the SLEQ(j,3) value.
                    fa = fa & FORMATR(GetSCIPB(lastC, SLEQ, j), 15, 4)
                Else
                    fa = fa + FORMATR(SLEQ(j, i), 15, 4)
                End If
            Next
            If j = 1 Then fa = fa & "   各钢筋导线点坐标及曲线半径"
            PrintLine(f, fa)
        Next
        For i = 1 To JC0S
            fa = ""
            For k = 1 To 4
                fa = fa + FORMATR(SXYYLD(i, k), 15, 4)
            Next
            If i = 1 Then fa = fa & "   各竖向钢筋位置信息"
            PrintLine(f, fa)
        Next
        For i = 1 To JGSY
            fa = ""
            For k = 1 To 12
                fa = fa & FORMATE(SCAA(i, k), 13, 5)
            Next
            If i = 1 Then fa = fa & "   各力学类型预加力特性"
            PrintLine(f, fa)
        Next
        For i = 1 To JM0
            fa = ""
            For k = 1 To 4
                fa = fa & FORMATR(STCS(i, k), 15, 4)
            Next
            fa = fa & FORMATE(STCS(i, 5), 13, 5)
            If i = 1 Then fa = fa & "   各类型材料混凝土收缩徐变特性"
            PrintLine(f, fa)
        Next
        ' When JOUT(12) is 4, each material writes STCS(i,1) curve points. The point index is
        ' zero-based, and the GDHNTSS components are written in the order 1, 0, 2.
        If JOUT(12) = 4 Then
            For i = 1 To JM0
                ix = STCS(i, 1)
                For dx = 1 To ix
                    fa = "" : fa = fa & FORMATI(GDHNTTM(i, dx - 1), 10)
                    fa = fa & FORMATR(GDHNTSS(i, 1, dx - 1), 10, 4)
                    fa = fa & FORMATR(GDHNTSS(i, 0, dx - 1), 10, 4)
                    fa = fa & FORMATR(GDHNTSS(i, 2, dx - 1), 10, 4)
                    If i = 1 And dx = 1 Then fa = fa & "   各类型材料混凝土材料性质给定时间曲线数值"
                    PrintLine(f, fa)
                Next
            Next
        End If
        If Now.Year > 2017 Then JST0 = 0 '超过2017年就不再使用一阶段计算
        ' JSZ1 is recomputed from the same per-stage counts and JNR totals that built the merged
        ' STP1, so it matches the number of rows stored there.
        JSZ1 = 0
        For i = 1 To JST0 - 1
            JSZ1 = JSZ1 + JTPQ(i, 1) '把预应力筋作用的CZL也加上
        Next
        For i = 1 To JSZS
            JSZ1 = JSZ1 + JNR(i)
        Next
        For i = 1 To JSZ1
            fa = ""
            For k = 1 To 5
                fa = fa + FORMATR(STP1(i, k), 15, 4)
            Next
            If i = 1 Then fa = fa & "   各阶段集中荷载总个数"
            PrintLine(f, fa)
        Next
        ' The count combines per-stage JTPQ column 2 entries with the JNQ column 1 entries of
        ' every distributed-load group. SEX1 must hold at least this many rows.
        JBD1 = 0
        For i = 1 To JST0 - 1 '把预应力筋作用的MLF也加上
            JBD1 = JBD1 + JTPQ(i, 2) : Next
        For i = 1 To JFBS
            JBD1 = JBD1 + JNQ(i, 1)
        Next
        For i = 1 To JBD1
            fa = ""
            For k = 1 To 2
                fa = fa + FORMATR(SEX1(i, k), 15, 4)
            Next
            If i = 1 Then fa = fa & "   各阶段桥面垂直荷载集度变化点总个数"
            PrintLine(f, fa)
        Next
        JRY1 = 0
        For i = 1 To JST0 - 1 '把预应力筋作用的ML也加上
            JRY1 = JRY1 + JTPQ(i, 3) : Next
        For i = 1 To JFBS
            JRY1 = JRY1 + JNQ(i, 2)
        Next
        For i = 1 To JRY1
            fa = ""
            For k = 1 To 5
                If k = 1 Then fa = fa & FORMATI(SRYFP1(i, 1), 11) Else fa = fa + FORMATR(SRYFP1(i, k), 15, 4)
            Next
            If i = 1 Then fa = fa & "   各阶段桥面任意分布荷载集度变化点总个数"
            PrintLine(f, fa)
        Next
        ' Absolute values are used because JTPQ column 4 and JQPS can be negative, while the
        ' number of settlement rows cannot.
        JQQ1 = 0
        For i = 1 To JST0 - 1 '把预应力筋作用的DC也加上
            JQQ1 = JQQ1 + Math.Abs(JTPQ(i, 4)) : Next
        For i = 1 To JQPZS
            JQQ1 = JQQ1 + Math.Abs(JQPS(i))
        Next
        For i = 1 To JQQ1
            fa = ""
            For k = 1 To 4
                If k = 1 Then fa = fa & FORMATI(SLF1(i, 1), 11) Else fa = fa + FORMATR(SLF1(i, k), 15, 4)
            Next
            If i = 1 Then fa = fa & "   各阶段支座沉降总个数"
            PrintLine(f, fa)
        Next
        ' The number of temperature rows is the sum of JEBE column 3. These rows are written even
        ' when JYDS is 0, which skips the JEBE table itself.
        JNTV = 0
        For i = 1 To JNNT
            JNTV = JNTV + JEBE(i, 3)
        Next
        For i = 1 To JNTV
            fa = ""
            For k = 1 To 2
                fa = fa + FORMATR(sttb(i, k), 15, 4)
            Next
            If i = 1 Then fa = fa & "   温度沿截面高度变化点总数"
            PrintLine(f, fa)
        Next
        If JVET > 0 Then
            For i = 1 To JVET
                fa = ""
                For k = 1 To 6
                    fa = fa + FORMATR(SETA1(i, k), 15, 4)
                Next
                If i = 1 Then fa = fa & "   横向分布系数沿纵向各变化点活载值"
                PrintLine(f, fa)
            Next
        End If
        If JPQ(3) > 0 Then
            For i = 1 To JPQ(3)
                fa = ""
                For k = 1 To 2
                    ' SPXS is indexed with the column first and the axle second.
                    fa = fa + FORMATR(SPXS(k, i), 15, 4)
                Next
                If i = 1 Then fa = fa & "   特载各轴纵向描述"
                PrintLine(f, fa)
            Next
        End If
        If JPQ(1) = 30 Then '用概约布载法对车辆进行布载时
            ' Exactly 13 SDPQ values are written, one per line, and only the first carries the
            ' label.
            For i = 1 To 13
                fa = FORMATR(SDPQ(i), 15, 4)
                If i = 1 Then fa = fa & "   任意车列纵向尺寸及轴重描述"
                PrintLine(f, fa)
            Next
        End If
        ' JGXS is 6 exactly when JSCB is at least 1, so this block depends only on the cable
        ' count.
        If JGXS = 6 And JSCB > 0 Then
            For i = 1 To JSCB
                fa = ""
                For k = 1 To 3
                    fa = fa + FORMATR(SSCL2(i, k), 15, 1)
                Next
                If i = 1 Then fa = fa & "   斜拉桥索力信息"
                PrintLine(f, fa)
            Next
        End If
        If JXGF = 0 Then '顶推法才有
            fa = "" : i = 0
            ' Writes five push lengths per line over the first JST0-1 stages, using the same
            ' last-line labelling as the other count tables.
            For k = 1 To JST0 - 1
                fa = fa + FORMATR(SLT(k), 15, 4)
                i = i + 1
                If i = 5 Then
                    If k < JST0 - 1 Then
                        PrintLine(f, fa)
                        fa = ""
                    End If
                    i = 0
                End If
                If k = JST0 - 1 Then fa = fa & "   各施工阶段顶推长度" : PrintLine(f, fa)
            Next
        End If
        For i = 1 To JDRD
            fa = FORMATE(SDKD(i), 15, 6)
            If i = 1 Then fa = fa & "   各弹性支座的支承刚度"
            PrintLine(f, fa)
        Next
        If JSCB > 0 Then
            ' Each cable gets a row of two zeros.
            For i = 1 To JSCB
                fa = ""
                For k = 1 To 2
                    fa = fa & FORMATR(0, 15, 4)
                Next
                If i = 1 Then fa = fa & "   斜拉索i，j端间距"
                PrintLine(f, fa)
            Next
        End If
        ' The result becomes True only after every section has been written. Normal completion
        ' also falls through Err_Renamed, so the message is shown only for failures that reach it.
        WRITEDATAGQJS_GDA = True
Err_Renamed:
        If WRITEDATAGQJS_GDA = False Then MsgBox("计算数据转换有误！不能进行结构计算！ ", MsgBoxStyle.OkOnly, "公路桥梁结构设计系统--GQJS")
    End Function
End Module
