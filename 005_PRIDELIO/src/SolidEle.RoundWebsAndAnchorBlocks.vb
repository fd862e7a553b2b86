' Builds quadrilateral meshes of a section and the solid elements for anchor-plate blocks.
' SectionWebYuan meshes the area round a centre point into SXZB. Where the vertical through the
' centre cuts the outline more than twice, it builds a ring of 32 or 64 quads. Otherwise it builds
' a 64-quad disc from one quadrant and two mirrorings, and stores the quad count in JMK. AddChiBan
' reads three values from matching yylSTR entries and, for the end nodes of each span, hands
' stake, offset and depth pairs to AddChiBan0, which locates the element, rebuilds SXZB for its
' web, and appends solids plus one group to XYZ_Ele; SXZB, JMK and JiemianTX are module-wide, and
' AddChiBan0's ReDim discards whatever SXZB held before.
Partial Module SolidEle
    ''' <summary>
    ''' Each SXZB(ij, t, 1..8) quad holds four corners as x,y pairs; in the ring they run outer end
    ''' (1,2), outer start (3,4), inner start (5,6), inner end (7,8), so consecutive corners go
    ''' round the quad.
    ''' </summary>
    Public Sub SectionWebYuan(ByRef ij As Integer, ByRef y0 As Double, ByRef x0 As Double)
        Dim b2 As Double, as2 As Double
        Dim e As Integer, j As Integer, t As Integer, JSJSJD As Integer
        Dim r1 As Double, r2 As Double
        Dim z(10) As Double
        On Error Resume Next
        JSJSJD = 0
        For j = 1 To XIANSHU
            ' Counts crossings of the vertical x = x0 with outline segments: the product is <= 0
            ' when x0 lies between the end x values, and segments whose ends differ in x by 0.009
            ' or less are skipped so the interpolation never divides by a near-zero width.
            If (JiemianTX(j, 1) - x0) * (JiemianTX(j, 3) - x0) <= 0 And Math.Abs(JiemianTX(j, 1) - JiemianTX(j, 3)) > 0.009 Then
                JSJSJD = JSJSJD + 1
                ' Linear interpolation of y at x0, e.g. segment (0,0)-(2,4) with x0 = 1 gives z =
                ' 2.
                z(JSJSJD) = JiemianTX(j, 2) + (x0 - JiemianTX(j, 1)) / (JiemianTX(j, 3) - JiemianTX(j, 1)) * (JiemianTX(j, 4) - JiemianTX(j, 2))
            End If
        Next j
        DrawDXF.paixu(0.009, JSJSJD, z) '按大小重排列z(i)
        r1 = 0
        r2 = 10000
        ' More than two crossings is meshed as a ring; two or fewer falls to the full-disc branch.
        If JSJSJD > 2 Then
            For j = 1 To XIANSHU
                ' r1 and r2 become the largest and smallest distance from any segment start point
                ' to the centre, used as the outer and inner ring radii.
                b2 = OUTJFDJ.Distance2D(JiemianTX(j, 1), JiemianTX(j, 2), x0, y0)
                If b2 > r1 Then r1 = b2
                If b2 < r2 Then r2 = b2
            Next j
            ' Estimates the segment count as pi*r1/(r1-r2), then snaps it to 32 below 32 and to 64
            ' otherwise; e.g. r1 = 2, r2 = 1.5 gives CInt(12.57) = 13, hence 32.
            JSJSJD = CInt(pi * r1 / (r1 - r2))
            t = 1
            If JSJSJD < 32 Then
                JSJSJD = 32
            Else
                JSJSJD = 64
            End If
            ' Angular step is 2*pi/N and meshing starts at angle pi, the point (x0 - r, y0).
            b2 = 6.28318530718 / JSJSJD
            as2 = pi
            SXZB(ij, t, 3) = x0 - r1
            SXZB(ij, t, 4) = y0
            SXZB(ij, t, 5) = x0 - r2
            SXZB(ij, t, 6) = y0
            ' Each pass closes quad t at the next angle and opens quad t+1 from the same outer and
            ' inner points, so neighbours share an edge; N-1 passes leave the last quad open.
            For j = 1 To JSJSJD - 1
                as2 = as2 + b2
                SXZB(ij, t, 1) = x0 + r1 * Math.Cos(as2)
                SXZB(ij, t, 2) = y0 + r1 * Math.Sin(as2)
                SXZB(ij, t, 7) = x0 + r2 * Math.Cos(as2)
                SXZB(ij, t, 8) = y0 + r2 * Math.Sin(as2)
                t = t + 1
                SXZB(ij, t, 3) = SXZB(ij, t - 1, 1)
                SXZB(ij, t, 4) = SXZB(ij, t - 1, 2)
                SXZB(ij, t, 5) = SXZB(ij, t - 1, 7)
                SXZB(ij, t, 6) = SXZB(ij, t - 1, 8)
            Next j
            ' The last quad closes back on the points at angle pi, giving N quads in all.
            SXZB(ij, t, 1) = x0 - r1
            SXZB(ij, t, 2) = y0
            SXZB(ij, t, 7) = x0 - r2
            SXZB(ij, t, 8) = y0
        Else
            ' Disc case: the radius comes from the first segment start, and a ring between r1 and
            ' 0.75*r1 is built for the first quadrant only.
            j = 1
            r1 = OUTJFDJ.Distance2D(JiemianTX(j, 1), JiemianTX(j, 2), x0, y0)
            JSJSJD = 8 * 8
            t = 1
            r2 = 0.75 * r1
            ' Eight steps of 2*pi/32 cover 0 to 90 degrees, giving ring quads 1 to 8.
            b2 = 6.28318530718 / 32
            as2 = 0
            SXZB(ij, t, 3) = x0 + r1
            SXZB(ij, t, 4) = y0
            SXZB(ij, t, 5) = x0 + r2
            SXZB(ij, t, 6) = y0
            For j = 1 To 8
                as2 = as2 + b2
                SXZB(ij, t, 1) = x0 + r1 * Math.Cos(as2)
                SXZB(ij, t, 2) = y0 + r1 * Math.Sin(as2)
                SXZB(ij, t, 7) = x0 + r2 * Math.Cos(as2)
                SXZB(ij, t, 8) = y0 + r2 * Math.Sin(as2)
                t = t + 1
                SXZB(ij, t, 3) = SXZB(ij, t - 1, 1)
                SXZB(ij, t, 4) = SXZB(ij, t - 1, 2)
                SXZB(ij, t, 5) = SXZB(ij, t - 1, 7)
                SXZB(ij, t, 6) = SXZB(ij, t - 1, 8)
            Next j
            j = 9
            ' With r2 = 0.25*r1 and b2 = 0.5*r1, quads 9 to 12 tile the square from the centre out
            ' to 0.5*r1, quad 12 touching the centre; quad 10's outer corner is pushed to (1.8*r2,
            ' 1.8*r2) to bulge toward the ring.
            r2 = 0.25 * r1
            b2 = r2 + r2
            SXZB(ij, j, 1) = x0 + r2
            SXZB(ij, j, 2) = y0 + r2
            SXZB(ij, j, 3) = x0 + b2
            SXZB(ij, j, 4) = y0 + r2
            SXZB(ij, j, 5) = x0 + b2
            SXZB(ij, j, 6) = y0
            SXZB(ij, j, 7) = x0 + r2
            SXZB(ij, j, 8) = y0

            j = 10
            SXZB(ij, j, 1) = x0 + r2
            SXZB(ij, j, 2) = y0 + b2
            SXZB(ij, j, 3) = x0 + 1.8 * r2
            SXZB(ij, j, 4) = y0 + 1.8 * r2
            SXZB(ij, j, 5) = x0 + b2
            SXZB(ij, j, 6) = y0 + r2
            SXZB(ij, j, 7) = x0 + r2
            SXZB(ij, j, 8) = y0 + r2

            j = 11
            SXZB(ij, j, 1) = x0
            SXZB(ij, j, 2) = y0 + b2
            SXZB(ij, j, 3) = x0 + r2
            SXZB(ij, j, 4) = y0 + b2
            SXZB(ij, j, 5) = x0 + r2
            SXZB(ij, j, 6) = y0 + r2
            SXZB(ij, j, 7) = x0
            SXZB(ij, j, 8) = y0 + r2

            j = 12
            SXZB(ij, j, 1) = x0
            SXZB(ij, j, 2) = y0 + r2
            SXZB(ij, j, 3) = x0 + r2
            SXZB(ij, j, 4) = y0 + r2
            SXZB(ij, j, 5) = x0 + r2
            SXZB(ij, j, 6) = y0
            SXZB(ij, j, 7) = x0
            SXZB(ij, j, 8) = y0

            j = 13
            ' Quads 13 to 16 bridge the core to the ring's inner arc by copying corners already
            ' stored, so the joints coincide exactly: 13 joins quad 9 to ring quads 1-2, 14 and 15
            ' join quad 10 to ring quads 3-6, 16 joins quad 11 to ring quads 7-8.
            SXZB(ij, j, 1) = SXZB(ij, 9, 3)
            SXZB(ij, j, 2) = SXZB(ij, 9, 4)
            SXZB(ij, j, 3) = SXZB(ij, 2, 7)
            SXZB(ij, j, 4) = SXZB(ij, 2, 8)
            SXZB(ij, j, 5) = SXZB(ij, 1, 5)
            SXZB(ij, j, 6) = SXZB(ij, 1, 6)
            SXZB(ij, j, 7) = SXZB(ij, 9, 5)
            SXZB(ij, j, 8) = SXZB(ij, 9, 6)

            j = 14
            SXZB(ij, j, 1) = SXZB(ij, 10, 3)
            SXZB(ij, j, 2) = SXZB(ij, 10, 4)
            SXZB(ij, j, 3) = SXZB(ij, 4, 7)
            SXZB(ij, j, 4) = SXZB(ij, 4, 8)
            SXZB(ij, j, 5) = SXZB(ij, 3, 5)
            SXZB(ij, j, 6) = SXZB(ij, 3, 6)
            SXZB(ij, j, 7) = SXZB(ij, 10, 5)
            SXZB(ij, j, 8) = SXZB(ij, 10, 6)

            j = 15
            SXZB(ij, j, 1) = SXZB(ij, 6, 7)
            SXZB(ij, j, 2) = SXZB(ij, 6, 8)
            SXZB(ij, j, 3) = SXZB(ij, 5, 5)
            SXZB(ij, j, 4) = SXZB(ij, 5, 6)
            SXZB(ij, j, 5) = SXZB(ij, 10, 3)
            SXZB(ij, j, 6) = SXZB(ij, 10, 4)
            SXZB(ij, j, 7) = SXZB(ij, 10, 1)
            SXZB(ij, j, 8) = SXZB(ij, 10, 2)

            j = 16
            SXZB(ij, j, 1) = SXZB(ij, 8, 7)
            SXZB(ij, j, 2) = SXZB(ij, 8, 8)
            SXZB(ij, j, 3) = SXZB(ij, 7, 5)
            SXZB(ij, j, 4) = SXZB(ij, 7, 6)
            SXZB(ij, j, 5) = SXZB(ij, 11, 3)
            SXZB(ij, j, 6) = SXZB(ij, 11, 4)
            SXZB(ij, j, 7) = SXZB(ij, 11, 1)
            SXZB(ij, j, 8) = SXZB(ij, 11, 2)
            ' For each ring pair (1,2), (3,4), (5,6), (7,8) the shared inner corner is moved to
            ' the midpoint of the pair's outer inner corners, making that inner edge straight to
            ' match the single straight side of the bridging quad.
            For j = 1 To 7 Step 2
                SXZB(ij, j, 7) = 0.5 * (SXZB(ij, j, 5) + SXZB(ij, j + 1, 7))
                SXZB(ij, j, 8) = 0.5 * (SXZB(ij, j, 6) + SXZB(ij, j + 1, 8))
                SXZB(ij, j + 1, 5) = SXZB(ij, j, 7)
                SXZB(ij, j + 1, 6) = SXZB(ij, j, 8)
            Next j

            ' Quads 17 to 32 mirror quads 1 to 16 across x = x0; swapping corners 1 with 3 and 5
            ' with 7 keeps the corners running the same way round after reflection.
            t = 16
            For j = 1 To 16
                t = t + 1
                For e = 0 To 2 Step 2
                    SXZB(ij, t, 2 + e) = SXZB(ij, j, 4 - e)
                    SXZB(ij, t, 1 + e) = 2 * x0 - SXZB(ij, j, 3 - e)
                    SXZB(ij, t, 6 + e) = SXZB(ij, j, 8 - e)
                    SXZB(ij, t, 5 + e) = 2 * x0 - SXZB(ij, j, 7 - e)
                Next e
            Next j
            ' Quads 33 to 64 mirror quads 1 to 32 across y = y0, reversing corner order (1 with 7,
            ' 3 with 5) for the same reason, so t ends at 64.
            For j = 1 To 32
                t = t + 1
                For e = 1 To 7 Step 2
                    SXZB(ij, t, e) = SXZB(ij, j, 8 - e)
                    SXZB(ij, t, e + 1) = 2 * y0 - SXZB(ij, j, 9 - e)
                Next e
            Next j
        End If

100:    JMK(ij) = t
    End Sub
    ''' <summary>
    ''' Only yylSTR entries containing both "B" and ")" produce plates; the three values are read
    ''' with str_Dou between "B" and "m", "H" and "m", and "P" and ")".
    ''' </summary>
    Public Sub AddChiBan(ByRef XYZ_Ele As XYZ_Element)
        Dim LP As Double, LH As Double, DP As Double, ph As Double
        Dim L As Integer, k As Integer, kshdh As Integer
        Dim KK As Integer, jm As Integer, i11 As Integer
        Dim Stake0(1) As Double, Offset0(1) As Double
        Dim zz As String
        Dim ZZ02(1) As Double

        On Error GoTo 100
        jm = 0
        ' jm advances by JNC0(L) for every L, matched or not, so SCIP rows are numbered
        ' continuously across all spans.
        For L = 1 To JC0
            zz = yylSTR(L)
            If InStr(zz, "B") > 0 And InStr(zz, ")") > 0 Then
                LP = str_Dou(zz, "B", "m")
                LH = str_Dou(zz, "H", "m")
                DP = str_Dou(zz, "P", ")")
                ph = 0
                ' Repeats JTCN(L,0) times, moving the stake by yylpmcsR(L,2) each time through ph.
                For k = 1 To JTCN(L, 0)
                    ' Step JNC0(L) - 1 visits only the first and last node, e.g. JNC0 = 6 gives
                    ' kshdh = 1 and 6.
                    For kshdh = 1 To JNC0(L) Step JNC0(L) - 1
                        Stake0(0) = SCIP(jm + kshdh, 1) + ph + (JTCN(L, 4) - 2) * yylpmcsR(L, 1) / 4
                        ZZ02(0) = -GetSCIP(jm + kshdh)
                        ' The second point is the neighbour toward the inside of the span: the
                        ' next node at the first end, the previous one at the last.
                        If kshdh = 1 Then
                            KK = 1
                        Else
                            KK = -1
                        End If
                        Stake0(1) = SCIP(jm + kshdh + KK, 1) + ph + (JTCN(L, 4) - 2) * yylpmcsR(L, 1) / 4
                        ZZ02(1) = -GetSCIP(jm + kshdh + KK)
                        ' JTCN(L,3) = 1 makes two mirrored groups: i11 is half the count (CInt
                        ' rounds, so 5/2 gives 2), the first call uses the offsets as computed and
                        ' the call after End If uses them negated; e.g. count 6 with spacing s
                        ' gives 3 plates per side shifted by s.
                        If JTCN(L, 3) = 1 Then
                            i11 = CInt(JTCN(L, 4) / 2)
                            Offset0(0) = SCIP(jm + kshdh, 2) + (JTCN(L, 4) - 2) * yylpmcsR(L, 0) / 4
                            Offset0(1) = SCIP(jm + kshdh + KK, 2) + (JTCN(L, 4) - 2) * yylpmcsR(L, 0) / 4
                            AddChiBan0(i11, yylpmcsR(L, 0), Stake0, Offset0, ZZ02, LP, LH, DP, XYZ_Ele)
                            Offset0(0) = -Offset0(0)
                            Offset0(1) = -Offset0(1)
                        Else
                            ' Single group: the offset moves by half the spread of JTCN(L,4)
                            ' positions, (n - 1)*spacing/2.
                            Offset0(0) = SCIP(jm + kshdh, 2) + (JTCN(L, 4) - 1) * yylpmcsR(L, 0) / 2
                            Offset0(1) = SCIP(jm + kshdh + KK, 2) + (JTCN(L, 4) - 1) * yylpmcsR(L, 0) / 2
                            i11 = JTCN(L, 4)
                        End If
                        AddChiBan0(i11, yylpmcsR(L, 0), Stake0, Offset0, ZZ02, LP, LH, DP, XYZ_Ele)
                    Next kshdh
                    ph = ph + yylpmcsR(L, 2)
                Next k
            End If
            jm = jm + JNC0(L)
        Next L
        Exit Sub
100:    MsgBox("生成齿板实体单元时出错！请检查输入数据。", MsgBoxStyle.OkOnly, "控制参数转换有限元模型模块")
    End Sub
    ''' <summary>
    ''' Places KB plates spaced BJ between the two points in Stake, Offset and zz, using DB, DH and
    ''' DP as parsed by AddChiBan, and appends the solids to XYZ_Ele.
    ''' </summary>
    Public Sub AddChiBan0(ByVal KB As Integer, ByVal BJ As Double, ByVal Stake() As Double, ByVal Offset() As Double, ByVal zz() As Double, ByVal DB As Double, ByVal DH As Double, ByVal DP As Double, ByRef XYZ_Ele As XYZ_Element)
        Dim KP(15) As Integer, ZZO As Double
        Dim zij(,) As Double, ph As Double, kd(3) As Integer, j As Integer, for0 As Double
        Dim k5 As Integer, j5 As Integer, jf As Integer, jd2 As Double, jf0 As Integer
        Dim yrs(10) As Double, ysj(10) As Double, yB(20) As Double, SMK As Integer, Stake0(20) As Double, Offset0(KB) As Double

        On Error GoTo 100
        ' Block width is margin DB on both sides plus KB - 1 spacings, e.g. DB = 0.3, KB = 3, BJ =
        ' 0.5 gives 1.6.
        DB = 2 * DB + (KB - 1) * Math.Abs(BJ)
        jd2 = 1000
        for0 = 0.9 * Stake(0) + 0.1 * Stake(1)
        For j = 1 To JED
            ' Takes the first element whose stake range SXZ(j,1)..SXZ(j,5) contains a point 10% of
            ' the way from Stake(0) to Stake(1); jf is 1 when that element runs in increasing
            ' stake, else 2. If none matches, j ends as JED + 1.
            If (SXZ(j, 1) - for0) * (SXZ(j, 5) - for0) <= 0 Then
                If SXZ(j, 1) - for0 < SXZ(j, 5) - for0 Then
                    jf = 1
                Else
                    jf = 2
                End If
                Exit For
            End If
        Next j
        KP(1) = j
        ' Solid count before this call, compared at the end to know how many solids were added.
        SMK = XYZ_Ele.Solid
        ElementWeb0(j)
        If jf = 1 Then
            Call drawHDM(Nmax, row1, col1)
        Else
            Call drawHDM(Qmax, row2, col2)
        End If
        ' ReDim without Preserve clears SXZB; row 0 is then refilled by SectionWebFXL with JMB(0)
        ' quads.
        ReDim SXZB(1, XIANSHU * 18, 8)        '建立二坐标数组
        Call SectionWebFXL(0)
        For j = 1 To JMB(0)
            ' If QUYU returns True for the point (Offset(0), zz(0)) against any web quad, the
            ' routine returns without adding solids or a group.
            If QUYU(Offset(0), zz(0), SXZB(0, j, 1), SXZB(0, j, 2), SXZB(0, j, 3), SXZB(0, j, 4), SXZB(0, j, 5), SXZB(0, j, 6), SXZB(0, j, 7), SXZB(0, j, 8)) Then Exit Sub
        Next j
        ReDim zij(KB * 8, 4)
        jd2 = 1000
        ' Among segments whose x span contains Offset(0), picks the one whose start y is nearest
        ' zz(0); ZZO then becomes the larger vertical distance from zz(0) to either end of it.
        For j = 1 To XIANSHU
            If (Offset(0) - JiemianTX(j, 1)) * (Offset(0) - JiemianTX(j, 3)) <= 0 Then
                ZZO = Math.Abs(JiemianTX(j, 2) - zz(0))
                If jd2 > ZZO Then
                    jf0 = j
                    jd2 = ZZO
                End If
            End If
        Next j
        jd2 = Math.Abs(JiemianTX(jf0, 2) - zz(0))
        ZZO = Math.Abs(JiemianTX(jf0, 4) - zz(0))
        If jd2 > ZZO Then ZZO = jd2
        ' Sign(zz(0) - zz(1)) sets direction: yB(0) lies ZZO toward zz(1) and yB(2) lies DH the
        ' other way; yB(4) and yB(5) are the block edges half the width either side of Offset(0).
        yB(0) = zz(0) - ZZO * Math.Sign(zz(0) - zz(1))
        yB(1) = zz(0)
        yB(2) = zz(0) + DH * Math.Sign(zz(0) - zz(1))
        yB(4) = Offset(0) - 0.5 * DB
        yB(5) = Offset(0) + 0.5 * DB

        ' zij rows are segments (x1, y1, x2, y2): row 1 is the top edge at yB(2), rows 2 and 3 run
        ' from its ends to yB(0) spreading outward by (DH + ZZO)*DP, e.g. DH = 0.2, ZZO = 0.3, DP
        ' = 1 widens each side by 0.5.
        j5 = 1
        zij(j5, 1) = yB(4)
        zij(j5, 3) = yB(5)
        zij(j5, 4) = yB(2)
        zij(j5, 2) = yB(2)
        j5 = 2
        zij(j5, 1) = zij(1, 1)
        zij(j5, 2) = zij(1, 2)
        zij(j5, 3) = zij(1, 1) - (DH + ZZO) * DP
        zij(j5, 4) = yB(0)
        j5 = 3
        zij(j5, 1) = zij(1, 3)
        zij(j5, 2) = zij(1, 4)
        zij(j5, 3) = zij(1, 3) + (DH + ZZO) * DP
        zij(j5, 4) = yB(0)
        k5 = 0
        ChiBanBJ(k5, j5, zij, yrs, ysj, kd)
        ' ph now holds the value Angle_p1_p2 returns for the line from (Stake(0), zz(0)) to
        ' (Stake(1), zz(1)).
        ph = Angle_p1_p2(Stake(0), zz(0), Stake(1), zz(1))
        ' Stake0(0) and Stake0(1) bracket the range; each element start stake between them and
        ' more than 0.1 from both ends is appended from index 2, with its element number in KP.
        Stake0(1) = Stake(0)
        Stake0(0) = Stake(1)
        k5 = 1
        For j = 2 To JED
            If (Stake0(0) - SXZ(j, 1)) * (Stake0(1) - SXZ(j, 1)) <= 0 And Math.Abs(Stake0(0) - SXZ(j, 1)) > 0.1 And Math.Abs(Stake0(1) - SXZ(j, 1)) > 0.1 Then
                k5 = k5 + 1
                KP(k5) = j
                Stake0(k5) = SXZ(j, 1)
            End If
        Next j
        ' For downward stakes, KP(2..k5) count down from KP(1) and Stake0(2..k5) are reversed
        ' through yB, e.g. k5 = 4 makes Stake0(2), (3), (4) the old (4), (3), (2); yB is free
        ' since zij already holds its values.
        If Stake(0) - Stake(1) > 0 Then
            KP(0) = 1
            For j = 2 To k5
                KP(j) = KP(j - 1) - 1
                yB(j) = Stake0(j)
            Next j
            For j = 2 To k5
                Stake0(j) = yB(2 + k5 - j)
            Next j
        End If

        ' With no element boundary in the range, the end of element KP(1) farther from Stake(0)
        ' becomes the second stake, so at least two stakes exist.
        If k5 = 1 Then
            k5 = 2
            If Math.Abs(SXZ(KP(1), 1) - Stake0(1)) > Math.Abs(SXZ(KP(1), 5) - Stake0(1)) Then
                Stake0(k5) = SXZ(KP(1), 1)
            Else
                Stake0(k5) = SXZ(KP(1), 5)
            End If
        End If
        ' Index 0 of Stake0 and Offset0 carries zz(0); Offset0(1..KB) are plate positions centred
        ' on Offset(0), e.g. KB = 3, BJ = 0.5, Offset(0) = 2 gives 1.5, 2.0, 2.5.
        Stake0(0) = zz(0)
        Offset0(0) = zz(0)
        Offset0(1) = Offset(0) - 0.5 * (KB - 1) * BJ
        For j = 1 To KB - 1
            Offset0(j + 1) = Offset0(j) + BJ
        Next j
        ' JMK(0) and JMK(1) are zeroed before ChiBanSbx0 and AddChiBanSolid run.
        JMK(0) = 0
        JMK(1) = 0
        Call ChiBanSbx0(j5, KB, Offset0, zij)
        Call AddChiBanSolid(j5, k5, KP, XYZ_Ele, ph, Stake0, zij)
        ' A group is recorded only if solids were added: its size, values from the SEG row given
        ' by JEOR(KP(1), 5) (column 2 times 1000 and times 400, column 3 as is), the constants 0.2
        ' and 0.00001, and a label with element, stake, offset and depth.
        If XYZ_Ele.Solid - SMK > 0 Then
            XYZ_Ele.SolidGN = XYZ_Ele.SolidGN + 1
            XYZ_Ele.SolidGroup(XYZ_Ele.SolidGN) = XYZ_Ele.Solid - SMK
            XYZ_Ele.SolidGroupE(XYZ_Ele.SolidGN) = SEG(JEOR(KP(1), 5), 2) * 1000
            XYZ_Ele.SolidGroupSE(XYZ_Ele.SolidGN) = SEG(JEOR(KP(1), 5), 2) * 400
            XYZ_Ele.SolidGroupD(XYZ_Ele.SolidGN) = SEG(JEOR(KP(1), 5), 3)
            XYZ_Ele.SolidGroupPR(XYZ_Ele.SolidGN) = 0.2
            XYZ_Ele.SolidGroupTE(XYZ_Ele.SolidGN) = 0.00001
            XYZ_Ele.SolidGroupS(XYZ_Ele.SolidGN) = CStr(KP(1)) & "单元(桩号，支距，桥面距=" & Format(Stake(0), "0.000") & "，" & Format(Offset(0), "0.000") & "，" & Format(zz(0), "0.000") & "）钢筋锚固齿板线性单元组实体单元数：" & CStr(XYZ_Ele.Solid - SMK)
        End If
        Exit Sub
100:    MsgBox("齿板实体单元坐标计算时出错！请检查输入数据。", MsgBoxStyle.OkOnly, "控制参数转换有限元模型模块")
    End Sub

End Module
