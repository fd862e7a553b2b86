' Rebuilds the module-wide element and point-group tables in place, and trims a polyline so that
' its rounded corners fit. ChangeXL appends HXLCLZS extra entries to SSC and JVS, then shifts
' references into that new block by the old JS0, or remaps them through HXLCLXXD when LISANFA is
' nonzero. ChangeGJ reorders and offsets the SCIP point rows group by group and turns their
' columns into accumulated offsets and heights measured from LiMianZuoBiao_Z. ChangeG_Q and
' ChangeGJ96 split groups into several copies, rebuilding JTCN, JNC0, SCIP, JYYL and yylpmcsR from
' temporary arrays. SCIP rows are stored group after group, so group g starts after the sum of
' JNC0 over earlier groups, and every rebuild must keep JNC0 and SCIP in step.
Partial Module READWRITE
    Public Sub ChangeXL()

        Dim jc As Integer, cw As Integer, ks0 As Integer, cwzs As Integer

        ' QMXHLJM is reallocated empty on every call and is filled only when LISANFA is 0 and
        ' QMXHLZS is positive.
        ReDim QMXHLJM(JED, 1)

        If LISANFA = 0 Then
            ' ks0 and cwzs use the counts from before the loop advances JBV0, so cwzs is the final
            ' SSC width: JBV0 = 12 and HXLCLZS = 2 give 24, room for two more 6-column blocks.
            ks0 = HXLCLZS + JS0
            cwzs = JBV0 + 6 * HXLCLZS

            ReDim Preserve SSC(3, cwzs)
            ReDim Preserve JVS(ks0)
            ' Entry jc takes slot JS0+jc and the six SSC columns that start at the current JBV0.
            ' JBV0 must advance after each call, or the next block would overwrite this one.
            For jc = 1 To HXLCLZS
                JVS(JS0 + jc) = 6
                ChangeSSC(JBV0, HXLCLXXD(jc, 3), HXLCLXXD(jc, 4), HXLCLXXD(jc, 5), 0, 0)
                JBV0 = JBV0 + 6
            Next


            If QMXHLZS > 0 Then
                Dim tds As Single, ds As Single, qx As Integer
                ' For each item, finds the JED row whose SXZ column 1 lies nearest QMXHLZH(cw).
                ' With the 1000 start, a distance of 1000 or more never selects a row, so qx keeps
                ' its earlier value.
                For cw = 1 To QMXHLZS
                    tds = 1000
                    For jc = 1 To JED
                        ds = System.Math.Abs(QMXHLZH(cw) - SXZ(jc, 1))
                        If ds < tds Then
                            tds = ds : qx = jc
                        End If
                    Next
                    ' If SXZ(JED,5) is at least as close as the best match, the reference goes to
                    ' row JED column 1 instead of column 0 of the nearest row. Adding the old JS0
                    ' points it into the block just appended.
                    ds = System.Math.Abs(QMXHLZH(cw) - SXZ(JED, 5))
                    If ds > tds Then
                        QMXHLJM(qx, 0) = JS0 + QMXHLCL(cw)
                    Else
                        QMXHLJM(JED, 1) = JS0 + QMXHLCL(cw)
                    End If
                Next
            End If

            ' Positive values in columns 2 and 3 are numbers local to the appended block and are
            ' offset by the old JS0. Zero means no reference and is left unchanged.
            If FJED > 0 Then
                For cw = 1 To FJED
                    If FQMXDYXXI(cw, 2) > 0 Then FQMXDYXXI(cw, 2) = JS0 + FQMXDYXXI(cw, 2)
                    If FQMXDYXXI(cw, 3) > 0 Then FQMXDYXXI(cw, 3) = JS0 + FQMXDYXXI(cw, 3)
                Next
            End If

            ' JS0 changes only after every shift above, because each shift relies on its old
            ' value.
            JS0 = ks0
        Else
            ' Here the references are translated through column 4 of HXLCLXXD instead of being
            ' offset.
            If FJED > 0 Then
                For cw = 1 To FJED
                    If FQMXDYXXI(cw, 2) > 0 Then FQMXDYXXI(cw, 2) = HXLCLXXD(FQMXDYXXI(cw, 2), 4)
                    If FQMXDYXXI(cw, 3) > 0 Then FQMXDYXXI(cw, 3) = HXLCLXXD(FQMXDYXXI(cw, 3), 4)
                Next
            End If
        End If


    End Sub
    '*************************************************
    Public Sub ChangeGJ(ByVal yylLXJHshu As Integer)

        Dim sdsum, anglesum As Single, dis As Integer, SZX() As Integer, cw As Integer
        Dim SCIPtemp(,) As Single, jc, j, mgdyy, ncw As Integer, s As Single
        ' SZX keeps the per-group point counts as they were on entry, indexed by the old group
        ' number, because JNC0 is rebuilt below.
        ReDim SZX(JCV0)
        ReDim SCIPtemp(JSIP, 4)

        On Error GoTo ChangeGJERR
        If JC0 <= 0 Then Exit Sub
        ' Group jc takes the points of old group JTCN(jc,3). For example, with old counts 3 and 2,
        ' JTCN(1,3) = 2 and JTCN(2,3) = 1, the new SCIP holds old rows 4–5 followed by rows 1–3.
        If FilePattern = 3 Then
            cw = 1
            For jc = 1 To JCV0
                SZX(jc) = JNC0(jc)
            Next

            ReDim JNC0(JC0)
            For jc = 1 To JC0
                JNC0(jc) = SZX(JTCN(jc, 3))
            Next
            JCV0 = JC0

            For jc = 1 To JSIP
                For j = 0 To 4
                    SCIPtemp(jc, j) = SCIP(jc, j)
                Next
            Next
            JSIP = 0
            For jc = 1 To JC0
                JSIP = JSIP + SZX(JTCN(jc, 3))
            Next
            ' JYYL is reallocated empty here and is not refilled in this method.
            ReDim SCIP(JSIP, 4) : ReDim JYYL(JSIP)
            ncw = 1

            For jc = 1 To JC0
                cw = 0
                ' cw becomes the row offset of the old group in the old table, which is the sum of
                ' the counts of the groups numbered before it.
                For j = 1 To (JTCN(jc, 3) - 1)
                    cw = cw + SZX(j)
                Next
                For j = cw + 1 To cw + SZX(JTCN(jc, 3))
                    For mgdyy = 0 To 4
                        SCIP(ncw, mgdyy) = SCIPtemp(j, mgdyy)
                    Next
                    ncw = ncw + 1
                Next
            Next
            mgdyy = 0
            ' Each point's columns 1 and 2 are shifted by the STCN values of its new group.
            For jc = 1 To JC0
                For j = 1 To SZX(JTCN(jc, 3))
                    SCIP(mgdyy + j, 1) = SCIP(mgdyy + j, 1) + STCN(jc, 1)
                    SCIP(mgdyy + j, 2) = SCIP(mgdyy + j, 2) + STCN(jc, 2)
                Next
                mgdyy = mgdyy + SZX(JTCN(jc, 3))
            Next
            ' Once reordered, every group refers to itself in column 3.
            For jc = 1 To JC0
                JTCN(jc, 3) = jc
            Next
        End If
        If yylLXJHshu < (JC0 * 2) Then

            cw = 1
            dis = 0
            ' Once jc passes the last row of group cw, the next group begins and both running sums
            ' restart at zero. Column 4 becomes |column 3|, column 3 takes the old column 2, and
            ' column 2 takes the offset accumulated so far. A negative column 3 adds the next
            ' row's x-step times the tangent of the summed column-4 values: x 0 to 10 with angle a
            ' gives the next point 10·tan(a·JIAODU_HUDU).
            For jc = 1 To JSIP
                If jc > (dis + JNC0(cw)) Then
                    cw = cw + 1
                    dis = jc - 1
                    sdsum = 0
                    anglesum = 0
                End If
                s = SCIP(jc, 3)
                anglesum = anglesum + SCIP(jc, 4) * JIAODU_HUDU
                SCIP(jc, 4) = System.Math.Abs(s)
                SCIP(jc, 3) = SCIP(jc, 2)
                SCIP(jc, 2) = sdsum
                If s < 0 Then
                    sdsum = sdsum + ((SCIP(jc + 1, 1) - SCIP(jc, 1)) * System.Math.Tan(anglesum))
                End If
            Next
            ' Groups with column 4 above 1 get 0.1 in yylpmcsR column 0.
            For jc = 1 To JC0
                If JTCN(jc, 4) > 1 Then yylpmcsR(jc, 0) = 0.1
            Next

        End If
        ' This runs whether or not the conversion above did: column 3 becomes LiMianZuoBiao_Z at
        ' the point's x minus the stored value.
        For jc = 1 To JSIP
            SCIP(jc, 3) = LiMianZuoBiao_Z(LXJH, SCIP(jc, 1)) - SCIP(jc, 3)
        Next
        If daoxiandian_err = True Then
            MsgBox("预应力钢束几何坐标变换时出错!", MsgBoxStyle.OkOnly, "桥梁荷载试验分析系统——BLT")
        End If

        Exit Sub
' On any runtime error both counts drop to zero, so later code sees no groups even though the
' arrays keep their sizes.
ChangeGJERR:
        JSIP = 0 : JC0 = 0
        MsgBox("预应力钢束几何坐标变换时出错!", MsgBoxStyle.OkOnly, "桥梁荷载试验分析系统——BLT")
        Exit Sub

    End Sub
    '*************************************************
    Public Sub ChangeG_Q()

        Dim jc, k, tmpJC0, tmpJSIP, qxcw, GJyylJHshu As Integer, tmpyylpcsR() As Single
        Dim tmpJTCN(,) As Integer, tmpJNC0() As Integer, tmpJYYL() As Integer, tmpSCIP(,) As Single
        tmpJC0 = JC0
        tmpJSIP = JSIP
        ' A group is expanded only if |yylpmcsR(jc,1)| > 0.005 and n = JTCN(jc,4) > 1. It then
        ' adds n−1 groups and n·JNC0(jc) points.
        For jc = 1 To JC0
            If System.Math.Abs((yylpmcsR(jc, 1))) > 0.005F And JTCN(jc, 4) > 1 Then
                tmpJC0 = tmpJC0 + JTCN(jc, 4) - 1
                tmpJSIP = tmpJSIP + JNC0(jc) * JTCN(jc, 4)
            End If
        Next
        ' Point capacity allows JED rows per group plus the counted points, capped at 30000. For
        ' example, JED = 20 with 3 groups and 40 points gives 100.
        GJyylJHshu = tmpJC0 : GJyylJHshu = JED * GJyylJHshu + tmpJSIP
        If GJyylJHshu > 30000 Then
            tmpJSIP = 30000
        Else
            tmpJSIP = GJyylJHshu
        End If
        ReDim tmpJTCN(tmpJC0, 8)
        ReDim tmpJNC0(tmpJC0)
        ReDim tmpJYYL(tmpJSIP)
        ReDim tmpSCIP(tmpJSIP, 4)
        ReDim tmpyylpcsR(tmpJC0)
        ' From here tmpJSIP is the write cursor, not a size.
        tmpJSIP = 0
        Dim GJC0, j As Integer, LXcw As Integer

        LXcw = 0
        ' Original groups are copied first so they keep numbers 1..JC0. A group with a significant
        ' spacing drops to a count of 1 in column 4, since the copies below carry the rest.
        For jc = 1 To JC0

            tmpJNC0(jc) = JNC0(jc)
            tmpyylpcsR(jc) = yylpmcsR(jc, 0)
            For j = 1 To 8
                tmpJTCN(jc, j) = JTCN(jc, j)
            Next
            If System.Math.Abs((yylpmcsR(jc, 1))) > 0.005F Then
                tmpJTCN(jc, 4) = 1
            End If
            For j = 1 To JNC0(jc)
                GJC0 = LXcw + j
                ' addSCIP runs before each point after the first, with the current cursor and a
                ' zero offset for originals.
                If j > 1 Then addSCIP(jc, tmpJSIP, GJC0, tmpJNC0, tmpJYYL, tmpSCIP, 0)
                tmpJSIP = tmpJSIP + 1
                tmpJYYL(tmpJSIP) = JYYL(GJC0)
                For k = 0 To 4
                    tmpSCIP(tmpJSIP, k) = SCIP(GJC0, k)
                Next
            Next
            LXcw = LXcw + JNC0(jc)
        Next
        Dim Pcf As Single
        tmpJC0 = JC0 : LXcw = 0
        ' Copies are appended after all originals, and each raises column 3 by one more spacing
        ' step: spacing 0.1 with JTCN(jc,4) = 3 gives copies at +0.1 and +0.2.
        For jc = 1 To JC0
            If System.Math.Abs((yylpmcsR(jc, 1))) > 0.005F Then
                Pcf = yylpmcsR(jc, 1)
                For qxcw = 1 To JTCN(jc, 4) - 1
                    tmpJC0 = tmpJC0 + 1
                    tmpJNC0(tmpJC0) = JNC0(jc)
                    tmpyylpcsR(tmpJC0) = yylpmcsR(jc, 0)
                    For j = 1 To 8
                        tmpJTCN(tmpJC0, j) = JTCN(jc, j)
                    Next
                    tmpJTCN(tmpJC0, 3) = tmpJC0
                    tmpJTCN(tmpJC0, 4) = 1
                    For j = 1 To JNC0(jc)
                        GJC0 = LXcw + j
                        If j > 1 Then addSCIP(tmpJC0, tmpJSIP, GJC0, tmpJNC0, tmpJYYL, tmpSCIP, Pcf)
                        tmpJSIP = tmpJSIP + 1
                        tmpJYYL(tmpJSIP) = JYYL(GJC0)
                        For k = 0 To 4
                            tmpSCIP(tmpJSIP, k) = SCIP(GJC0, k)
                        Next
                        tmpSCIP(tmpJSIP, 3) = SCIP(GJC0, 3) + Pcf
                    Next
                    Pcf = Pcf + yylpmcsR(jc, 1)
                Next
            End If
            LXcw = LXcw + JNC0(jc)
        Next
        ' The globals are rebuilt from scratch: yylSTR and yylpmcsR columns 1–2 come back cleared,
        ' and only column 0 is restored.
        ReDim JTCN(tmpJC0, 8)
        ReDim JNC0(tmpJC0)
        ReDim SCIP(tmpJSIP, 4)
        ReDim JYYL(tmpJSIP)
        ReDim yylpmcsR(tmpJC0, 2), yylSTR(tmpJC0)
        For jc = 1 To tmpJC0
            JNC0(jc) = tmpJNC0(jc)
            yylpmcsR(jc, 0) = tmpyylpcsR(jc)
            For j = 1 To 8
                JTCN(jc, j) = tmpJTCN(jc, j)
            Next
        Next
        For jc = 1 To tmpJSIP
            For j = 0 To 4
                SCIP(jc, j) = tmpSCIP(jc, j)
            Next
            JYYL(jc) = tmpJYYL(jc)
        Next
        JSIP = tmpJSIP : JC0 = tmpJC0
    End Sub
    Public Sub ChangeGJ96()
        Dim jc, cw, gjs, gjsip, jcw, Jzhu, qxcw, zhucw As Integer
        Dim gdcl(,) As Integer, pdgd() As Integer, GDYYL() As Integer, GDSCIP(,) As Single, gdcsr() As Single
        On Error GoTo ChangeGJ96ERR
        ' Full backups come first so that the error handler can restore every table.
        ReDim gdcl(JC0, 8)
        ReDim pdgd(JC0)
        ReDim GDYYL(JSIP)
        ReDim GDSCIP(JSIP, 4)
        ReDim gdcsr(JC0)
        For jc = 1 To JC0
            pdgd(jc) = JNC0(jc)
            For cw = 1 To 8
                gdcl(jc, cw) = JTCN(jc, cw)
            Next
            gdcsr(jc) = yylpmcsR(jc, 0)
        Next
        For jc = 1 To JSIP
            For cw = 0 To 4
                GDSCIP(jc, cw) = SCIP(jc, cw)
            Next
            GDYYL(jc) = JYYL(jc)
        Next
        ' JC0 and JSIP now count the output size.
        gjs = JC0 : gjsip = JSIP : cw = JSIP : JC0 = 0 : JSIP = 0
        cw = 0
        For jc = 1 To gjs
            ' Groups with column 4 at 0 or below are dropped. For column 4 below 4 the spacing is
            ' zeroed, which also affects the second pass.
            If gdcl(jc, 4) > 0 Then
                If gdcl(jc, 4) < 4 Then gdcsr(jc) = 0
                If gdcl(jc, 4) = 1 Then
                    Jzhu = 1
                Else
                    For qxcw = 2 To pdgd(jc)
                        If System.Math.Abs((GDSCIP(cw + qxcw, 2) - GDSCIP(cw + qxcw - 1, 2))) > 0.005F Then
                            ' Any column-2 step over 0.005 forces a split into 2 parts for even
                            ' column 4 and 3 for odd. A flat group splits only if column 4 exceeds
                            ' 2 and its spacing is still positive.
                            If gdcl(jc, 4) Mod 2 = 0 Then Jzhu = 2 : GoTo qxf0 Else Jzhu = 3 : GoTo qxf0
                        End If
                    Next
                    If gdcl(jc, 4) > 2 And gdcsr(jc) > 0.005F Then
                        If gdcl(jc, 4) Mod 2 = 0 Then Jzhu = 2 Else Jzhu = 3
                    Else
                        Jzhu = 1
                    End If
                End If
qxf0:
                JC0 = JC0 + Jzhu : JSIP = JSIP + Jzhu * pdgd(jc)

            End If
            cw = cw + pdgd(jc)
        Next
        ReDim JTCN(JC0, 8)
        ReDim JNC0(JC0)
        ReDim SCIP(JSIP, 4)
        ReDim JYYL(JSIP)
        ReDim yylpmcsR(JC0, 2), yylSTR(JC0)
        JC0 = 0 : JSIP = 0 : cw = 0
        ' The same decision is made again, but capped at 2 parts. The third part of an odd split
        ' is appended separately below, so the counts match the first pass.
        For jc = 1 To gjs
            If gdcl(jc, 4) > 0 Then
                If gdcl(jc, 4) = 1 Then
                    Jzhu = 1
                Else
                    For qxcw = 2 To pdgd(jc)
                        If System.Math.Abs((GDSCIP(cw + qxcw, 2) - GDSCIP(cw + qxcw - 1, 2))) > 0.005F Then Jzhu = 2 : GoTo QXF1
                    Next
                    If gdcl(jc, 4) > 2 And gdcsr(jc) > 0.005F Then
                        Jzhu = 2
                    Else
                        Jzhu = 1
                    End If
                End If
QXF1:
                For zhucw = 1 To Jzhu
                    JC0 = JC0 + 1 : JNC0(JC0) = pdgd(jc)
                    For jcw = 1 To 8 : JTCN(JC0, jcw) = gdcl(jc, jcw) : Next
                    ' Integer division shares column 4 between the parts: 5 gives 2 per part, and
                    ' the separate part has 1.
                    JTCN(JC0, 3) = JC0 : JTCN(JC0, 4) = gdcl(jc, 4) \ Jzhu
                    yylpmcsR(JC0, 0) = gdcsr(jc)
                    ' Single unsplit groups with column 4 of 2 or 3 store −2 or −1 times the first
                    ' point's column 2.
                    If Jzhu = 1 And gdcl(jc, 4) = 2 Then yylpmcsR(JC0, 0) = -2 * GDSCIP(cw + 1, 2)
                    If Jzhu = 1 And gdcl(jc, 4) = 3 Then yylpmcsR(JC0, 0) = -GDSCIP(cw + 1, 2)
                    For qxcw = 1 To pdgd(jc)
                        JSIP = JSIP + 1
                        For jcw = 0 To 4 : SCIP(JSIP, jcw) = GDSCIP(cw + qxcw, jcw) : Next
                        ' The second part mirrors column 2. When column 4 is 4 or more it also
                        ' shifts by (share−1) spacings: share 2 with spacing 0.1 gives −y−0.1.
                        If zhucw = 2 Then
                            If gdcl(jc, 4) < 4 Then
                                SCIP(JSIP, 2) = -GDSCIP(cw + qxcw, 2)
                            Else
                                SCIP(JSIP, 2) = -GDSCIP(cw + qxcw, 2) - (JTCN(JC0, 4) - 1) * gdcsr(jc)
                            End If
                        End If

                        JYYL(JSIP) = GDYYL(cw + qxcw)
                    Next
                Next
                If Jzhu = 2 And gdcl(jc, 4) Mod 2 > 0 Then
                    JC0 = JC0 + 1 : JNC0(JC0) = pdgd(jc)
                    For jcw = 1 To 8 : JTCN(JC0, jcw) = gdcl(jc, jcw) : Next
                    ' The extra part of an odd split has column 2 fixed at zero and a count of 1.
                    JTCN(JC0, 3) = JC0 : JTCN(JC0, 4) = 1 : yylpmcsR(JC0, 0) = 0
                    For qxcw = 1 To pdgd(jc)
                        JSIP = JSIP + 1
                        For jcw = 0 To 4 : SCIP(JSIP, jcw) = GDSCIP(cw + qxcw, jcw) : Next
                        SCIP(JSIP, 2) = 0 : JYYL(JSIP) = GDYYL(cw + qxcw)
                    Next
                End If
            End If
            cw = cw + pdgd(jc)
        Next
        JCV0 = JC0
        Exit Sub
ChangeGJ96ERR:
        ' This restores the backed-up tables and counts; yylpmcsR keeps only column 0.
        JC0 = gjs : JSIP = gjsip
        ReDim JTCN(JC0, 8)
        ReDim JNC0(JC0)
        ReDim SCIP(JSIP, 4)
        ReDim JYYL(JSIP)
        ReDim yylpmcsR(JC0, 2)
        For jc = 1 To JC0
            JNC0(jc) = pdgd(jc)
            For cw = 1 To 8 : JTCN(jc, cw) = gdcl(jc, cw) : Next
            yylpmcsR(jc, 0) = gdcsr(jc)
        Next
        For jc = 1 To JSIP
            For cw = 0 To 4 : SCIP(jc, cw) = GDSCIP(jc, cw) : Next
            JYYL(jc) = GDYYL(jc)
        Next
    End Sub
    ''' <summary>
    ''' Removals and radius changes land in the caller's arrays, because an array passed ByVal still
    ''' refers to the same storage. DIANSHU is only a local copy.
    ''' </summary>
    Public Sub qxcheck(ByVal DIANSHU As Integer, ByVal X() As Single, ByVal Y() As Single, ByVal R() As Single)

        Dim qxhc As Integer, hcs As Integer, ygdcheck As Single, qxwzcs() As Single
        ReDim qxwzcs(DIANSHU)
        ' The whole pass repeats until the last segment fits. Every removal jumps to qxhc0 and
        ' restarts from the first point with the lengths reset.
        While (1)
            qxwzcs(1) = 0 : qxwzcs(DIANSHU) = 0
            For qxhc = 2 To DIANSHU - 1
                Dim zky As Single, yky As Single
                zky = (Y(qxhc) - Y(qxhc - 1)) / (X(qxhc) - X(qxhc - 1))
                yky = (Y(qxhc) - Y(qxhc + 1)) / (X(qxhc) - X(qxhc + 1))
                ' This is half the slope change at the corner, incoming minus outgoing.
                ygdcheck = 0.5 * (zky - yky)
                ' A nearly straight corner or a zero radius removes the point, shifting later
                ' points down by one.
                If System.Math.Abs(ygdcheck) < 0.001F Or R(qxhc) < 0.001F Then
                    For hcs = qxhc To DIANSHU - 1
                        X(hcs) = X(hcs + 1)
                        Y(hcs) = Y(hcs + 1)
                        R(hcs) = R(hcs + 1)
                    Next
                    DIANSHU = DIANSHU - 1 : GoTo qxhc0
                End If

                Do

                    ' The curve's horizontal length is |half slope change × R|, and R shrinks by
                    ' 0.5 until it plus the previous corner's length fits the segment. Slopes
                    ' 0.2→0 with R = 50, a previous length of 3 and a segment of 6 end at R = 30.
                    qxwzcs(qxhc) = System.Math.Abs(ygdcheck * R(qxhc))
                    If qxwzcs(qxhc) + qxwzcs(qxhc - 1) > X(qxhc) - X(qxhc - 1) Then
                        R(qxhc) = R(qxhc) - 0.5
                    Else
                        GoTo qxhc1
                    End If
                Loop Until R(qxhc) < 0.5

                ' If R fell below 0.5 without fitting, the corner is dropped.
                For hcs = qxhc To DIANSHU - 1
                    X(hcs) = X(hcs + 1)
                    Y(hcs) = Y(hcs + 1)
                    R(hcs) = R(hcs + 1)
                Next
                DIANSHU = DIANSHU - 1 : GoTo qxhc0
qxhc1:
            Next
            ' If the last corner overruns the final segment, its radius shrinks by 0.5. Once it
            ' drops below 0.5, that point is replaced by the end point.
            If X(DIANSHU) < X(DIANSHU - 1) + qxwzcs(DIANSHU - 1) Then
                R(DIANSHU - 1) = R(DIANSHU - 1) - 0.5
                If R(DIANSHU - 1) < 0.5 Then
                    X(DIANSHU - 1) = X(DIANSHU)
                    Y(DIANSHU - 1) = Y(DIANSHU)
                    R(DIANSHU - 1) = R(DIANSHU)
                    DIANSHU = DIANSHU - 1
                End If
            Else
                ' The end points carry no radius.
                R(1) = 0 : R(DIANSHU) = 0
                Exit While
            End If
qxhc0:
        End While
    End Sub
End Module
