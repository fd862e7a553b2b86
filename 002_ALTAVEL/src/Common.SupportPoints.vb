' Turns each support record into spatial support points, each with a restraint code, a first
' coordinate, a lateral offset and a height, and copies them into ZCHGJYXXI and ZCHGJYXXD.
' IniZchgj looks for the element under each support with QUYU. When no element qualifies, it falls
' back to diselemin's nearest-end search over a later range of elements. Lateral positions come
' either from the bottom line of the section outline read from JiemianTX after SectionWeb, or from
' per-element counts and spacings. ZCHGJYZS is reset and rebuilt on each call.
Option Strict Off
Option Explicit On
Imports System.Data.OleDb
Imports Bridge3DShow.DrawModel

Partial Module Common

    ''' <summary>
    ''' Returns True only when no runtime error occurs and an element is found for every processed
    ''' support; otherwise label 100 shows a message naming support jW and the False set below stays
    ''' the result.
    ''' </summary>
    Function IniZchgj() As Boolean
        Dim Y(1000) As Single, XX As Single, YY As Single
        Dim TYZD(,) As Single, NDJS As Integer, Tzd(,) As Integer
        Dim i As Integer, j As Integer, N As Integer, JMTM As Integer, Ijk As Integer
        Dim jW As Integer
        Dim Yw As Single, NNJS As Integer
        Dim LSS As Integer, CCW As Integer, CC As Integer, Mp As Integer
        Dim Yyy As Single, x0 As Single
        Dim large As Boolean, D(1000) As Single
        Dim d0 As Single, v As Single, KM As Integer
        Dim cz As Integer

        IniZchgj = False
        On Error GoTo 100
        ' The scratch buffers hold up to 20000 points; going past that raises an index error,
        ' which the handler reports as if support jW were off the structure.
        ReDim Tzd(0 To 20000, 0 To 2)
        ReDim TYZD(0 To 20000, 0 To 2)

        BackupEle_ST()
        ZCHGJYZS = 0

        ' Only supports whose fourth JLBR column is zero or negative produce points.
        For jW = 1 To JLB
            If JLBR(jW, 4) <= 0 Then
                XX = SXZ(JE0 + jW, 1) : YY = SXZ(JE0 + jW, 3)
                ' A support before column 1 of element 1 or past column 5 of element JED is moved
                ' 0.005 toward the structure, so a support on an end boundary is tested slightly
                ' inside it.
                If XX < SXZ(1, 1) Then XX = XX + 0.005
                If XX > SXZ(JED, 5) Then XX = XX - 0.005
                large = False : JMTM = 0
                ' QUYU gets the corners (1,3), (5,7), (6,8), (2,4). The scan stops at the first
                ' hit on an element up to JED, or on a later element flagged by ZHQMXTRUE. A hit
                ' on an unflagged later element only records JMTM and the scan goes on, so the
                ' last such hit is kept.
                For i = 1 To JED + FJED
                    If QUYU(XX, YY, SXZ(i, 1), SXZ(i, 3), SXZ(i, 5), SXZ(i, 7), SXZ(i, 6), SXZ(i, 8), SXZ(i, 2), SXZ(i, 4)) = True Then
                        JMTM = i
                        If i <= JED Or (i > JED And ZHQMXTRUE(i)) Then
                            large = True : JMTM = i
                            ' Mp picks the nearer element end: 1 when XX is closer to column 5
                            ' than to column 1, otherwise 0.
                            If SXZ(i, 5) - XX < XX - SXZ(i, 1) Then Mp = 1 Else Mp = 0
                            If LISANFA > 0 Then
                                SET3D.ElementWebS(False, False, False, DAOJIAOCC, JMTM, JMK, SXZB, ELE_ST)
                                SectionWeb(Mp)
                                ' Among non-vertical outline lines (x extent above 0.005), N
                                ' becomes the one with the smallest sum of its two y values, i.e.
                                ' the lowest mean height.
                                Yw = 100000000 : N = 1
                                For j = 1 To XIANSHU
                                    If Math.Abs(JiemianTX(j, 3) - JiemianTX(j, 1)) > 0.005 And JiemianTX(j, 2) + JiemianTX(j, 4) < Yw Then
                                        Yw = JiemianTX(j, 2) + JiemianTX(j, 4)
                                        N = j
                                    End If
                                Next j
                                ' Yw now holds the slope of line N. Endpoints of other
                                ' non-vertical lines within 0.005 of line N's extension go into Y.
                                ' Example: with N from (0,0) to (10,1), the endpoint (4,0.4) is
                                ' taken and (4,0.5) is not.
                                NDJS = 0 : Yw = (JiemianTX(N, 4) - JiemianTX(N, 2)) / (JiemianTX(N, 3) - JiemianTX(N, 1))
                                For j = 1 To XIANSHU
                                    If Math.Abs(JiemianTX(j, 3) - JiemianTX(j, 1)) > 0.005 Then
                                        For Ijk = 1 To 3 Step 2
                                            YY = JiemianTX(N, 2) + (JiemianTX(j, Ijk) - JiemianTX(N, 1)) * Yw
                                            If Math.Abs(YY - JiemianTX(j, Ijk + 1)) < 0.005 Then
                                                NDJS = NDJS + 1 : Y(NDJS) = JiemianTX(j, Ijk)
                                            End If
                                        Next Ijk
                                    End If
                                Next j
                                paixu(0.1, NDJS, Y)
                                ' This is only a warning; processing continues with the points
                                ' found.
                                If QMXHXFDSHU > 1 And NDJS < QMXHXFDSHU Then
                                    MsgBox(jW & " 号支点在桥面系单元下缘,横向分段数大于竖桥向支点数,请检查确认数据！", MsgBoxStyle.OkOnly, "桥梁荷载试验分析系统——BLT")
                                End If
                                ' Each gap wider than 4.0 gets exactly one midpoint: Y = 0, 6, 7
                                ' gives D = 0, 3, 6, 7 and KM = 4. With NDJS at 0, KM stays 1, so
                                ' Y(1) is kept as a single point.
                                D(1) = Y(1) : KM = 1
                                For j = 2 To NDJS
                                    If Y(j) - Y(j - 1) > 4.0# Then
                                        KM = KM + 1 : D(KM) = 0.5 * (Y(j) + Y(j - 1))
                                    End If
                                    KM = KM + 1 : D(KM) = Y(j)
                                Next j
                                ' Y is replaced only when a midpoint was added; D is then reused
                                ' as heights.
                                If KM > NDJS Then
                                    NDJS = KM
                                    For j = 1 To NDJS
                                        Y(j) = D(j)
                                    Next j
                                End If
                                D(0) = 0.0#
                                ' For elements past JED, heights are shifted by the end's column
                                ' 4*Mp+3 less LiMianZuoBiao_Z at XX; elements up to JED get no
                                ' shift.
                                If JMTM > JED Then
                                    D(0) = SXZ(JMTM, 4 * Mp + 3) - LiMianZuoBiao_Z(LXJH, XX)
                                End If
                                ' Heights are read off line N: with N from (0,0) to (10,1), Y = 3
                                ' gives D(0) + 0.3.
                                For j = 1 To NDJS
                                    D(j) = D(0) + JiemianTX(N, 2) + (Y(j) - JiemianTX(N, 1)) * Yw
                                Next j
                            End If
                            ' A qualifying hit keeps large, JMTM, Mp, Y, D and NDJS for all
                            ' restraint directions of this support.
                            Exit For
                        End If
                    End If
                Next i

                ' JLBR columns 2, 3 and 5 flag restrained directions. Each set flag repeats the
                ' point layout with code 1 for column 2, 3 for column 3 and 2 for column 5.
                For i = 2 To 5
                    If i <> 4 Then
                        If JLBR(jW, i) > 0 Then
                            If large Then
                                XX = SXZ(JMTM, 4 * Mp + 2)
                                If LISANFA > 0 Then
                                    For j = 1 To NDJS
                                        ZCHGJYZS = ZCHGJYZS + 1 : TYZD(ZCHGJYZS, 0) = XX
                                        TYZD(ZCHGJYZS, 1) = Y(j) : TYZD(ZCHGJYZS, 2) = D(j)
                                        If i = 2 Then Tzd(ZCHGJYZS, 0) = 1
                                        If i = 5 Then Tzd(ZCHGJYZS, 0) = 2
                                        If i = 3 Then Tzd(ZCHGJYZS, 0) = 3
                                    Next j
                                Else
                                    ' Without section lines, points are spaced evenly about zero:
                                    ' QMXHXFDSHU = 3 with QMXHXFDJU = 2 gives -2, 0, 2. Otherwise
                                    ' two points sit at half the JieMianKuanDu width each side,
                                    ' e.g. width 8 gives -4 and 4.
                                    If QMXHXFDSHU > 1 Then
                                        x0 = -0.5 * (QMXHXFDSHU - 1) * QMXHXFDJU : NNJS = QMXHXFDSHU : Yw = QMXHXFDJU
                                    Else
                                        Yw = JieMianKuanDu(JMTM, Mp + 1, 1, 0, x0) : x0 = -0.5 * Yw : NNJS = 2
                                    End If
                                    For j = 1 To NNJS
                                        ZCHGJYZS = ZCHGJYZS + 1 : TYZD(ZCHGJYZS, 0) = SXZ(JMTM, 4 * Mp + 2)
                                        ' The height here comes from the support's own YY,
                                        ' measured from LiMianZuoBiao_Z at the end's column
                                        ' 4*Mp+2.
                                        TYZD(ZCHGJYZS, 1) = x0 : TYZD(ZCHGJYZS, 2) = YY - LiMianZuoBiao_Z(LXJH, SXZ(JMTM, 4 * Mp + 2))
                                        If i = 2 Then Tzd(ZCHGJYZS, 0) = 1
                                        If i = 5 Then Tzd(ZCHGJYZS, 0) = 2
                                        If i = 3 Then Tzd(ZCHGJYZS, 0) = 3
                                        x0 = x0 + Yw
                                    Next j
                                End If
                            ElseIf JMTM > JED Then
                                ' For an unflagged later element, the support snaps to the nearest
                                ' corner (1,3), (2,4), (5,7) or (6,8), and YY becomes relative to
                                ' LiMianZuoBiao_Z. Because XX and YY are overwritten, later
                                ' directions of this support start from the snapped corner.
                                cz = 1 : d0 = 100000000
                                For j = 1 To 5 Step 4
                                    v = Distance2D(XX, YY, SXZ(JMTM, j), SXZ(JMTM, j + 2))
                                    If d0 > v Then cz = j : d0 = v
                                    v = Distance2D(XX, YY, SXZ(JMTM, j + 1), SXZ(JMTM, j + 3))
                                    If d0 > v Then cz = j + 1 : d0 = v
                                Next j

                                XX = SXZ(JMTM, cz) : YY = SXZ(JMTM, cz + 2) - LiMianZuoBiao_Z(LXJH, XX)
                                If cz < 5 Then
                                    Mp = 0
                                Else
                                    Mp = 1
                                End If

                                If LISANFA > 0 Then
                                    SET3D.ElementWebS(False, False, False, DAOJIAOCC, JMTM, JMK, SXZB, ELE_ST)
                                    SectionWeb(Mp)
                                    Yw = 100000000 : N = 1
                                    For j = 1 To XIANSHU
                                        If Math.Abs(JiemianTX(j, 3) - JiemianTX(j, 1)) > 0.005 And JiemianTX(j, 2) + JiemianTX(j, 4) < Yw Then
                                            Yw = JiemianTX(j, 2) + JiemianTX(j, 4)
                                            N = j
                                        End If
                                    Next j
                                    NDJS = 0 : Yw = (JiemianTX(N, 4) - JiemianTX(N, 2)) / (JiemianTX(N, 3) - JiemianTX(N, 1))
                                    For j = 1 To XIANSHU
                                        If Math.Abs(JiemianTX(j, 3) - JiemianTX(j, 1)) > 0.005 Then
                                            ' Mp doubles as the endpoint counter here and holds 5
                                            ' afterwards; the corner-based value was already
                                            ' passed to SectionWeb.
                                            For Mp = 1 To 3 Step 2
                                                Yyy = JiemianTX(N, 2) + (JiemianTX(j, Mp) - JiemianTX(N, 1)) * Yw
                                                If Math.Abs(Yyy - JiemianTX(j, Mp + 1)) < 0.005 Then
                                                    NDJS = NDJS + 1 : Y(NDJS) = JiemianTX(j, Mp)
                                                End If
                                            Next Mp
                                        End If
                                    Next j
                                    ' Unlike the branch above, no midpoints are added, and every
                                    ' point gets the same height YY instead of a height on line N.
                                    paixu(0.005, NDJS, Y)
                                    For j = 1 To NDJS
                                        ZCHGJYZS = ZCHGJYZS + 1 : TYZD(ZCHGJYZS, 0) = XX
                                        TYZD(ZCHGJYZS, 1) = Y(j) : TYZD(ZCHGJYZS, 2) = YY
                                        If i = 2 Then Tzd(ZCHGJYZS, 0) = 1
                                        If i = 5 Then Tzd(ZCHGJYZS, 0) = 2
                                        If i = 3 Then Tzd(ZCHGJYZS, 0) = 3
                                    Next j
                                Else
                                    ' JMTM is made local for FQMXDYXXI and FQMXDYXXD, then
                                    ' restored, since the zero check and later directions need the
                                    ' global number.
                                    JMTM = JMTM - JED
                                    ' A count below 1 is raised to 1 and written back into
                                    ' FQMXDYXXI.
                                    If FQMXDYXXI(JMTM, 1) < 1 Then FQMXDYXXI(JMTM, 1) = 1
                                    ' Points are centred on zero with spacing FQMXDYXXD(JMTM, Mp):
                                    ' 3 points at 1.5 give -1.5, 0, 1.5. A single point becomes a
                                    ' pair at plus and minus half the JieMianKuanDu width, as CC
                                    ' then runs -1 and 1.
                                    x0 = -(FQMXDYXXI(JMTM, 1) - 1) * FQMXDYXXD(JMTM, Mp) / 2
                                    If FQMXDYXXI(JMTM, 1) = 1 Then
                                        v = 0.5 * JieMianKuanDu(JMTM + JED, Mp, 0, 0, Yyy) : LSS = -1 : CCW = 1
                                    Else
                                        v = 0.0# : LSS = 1 : CCW = 1
                                    End If
                                    For j = 1 To FQMXDYXXI(JMTM, 1)
                                        For CC = LSS To CCW Step 2
                                            ZCHGJYZS = ZCHGJYZS + 1 : TYZD(ZCHGJYZS, 0) = XX
                                            TYZD(ZCHGJYZS, 1) = x0 + CC * v
                                            TYZD(ZCHGJYZS, 2) = YY
                                            If i = 2 Then Tzd(ZCHGJYZS, 0) = 1
                                            If i = 5 Then Tzd(ZCHGJYZS, 0) = 2
                                            If i = 3 Then Tzd(ZCHGJYZS, 0) = 3
                                        Next CC

                                        x0 = x0 + FQMXDYXXD(JMTM, Mp)
                                    Next j
                                    JMTM = JMTM + JED
                                End If
                            ElseIf JSCB > 0 Then
                                ' The original position is restored. diselemin returns the nearest
                                ' end among elements JED+FJED+1 to JE0, putting the element in
                                ' JMTM and the end (1 or 2) in Mp; its distance result is not
                                ' read.
                                XX = SXZ(JE0 + jW, 1) : YY = SXZ(JE0 + jW, 3)
                                v = diselemin(XX, YY, JED + FJED + 1, JE0, JMTM, Mp)
                                ' Otherwise JMTM is 0 here, no points are added and the check
                                ' below reports the support.
                                If JMTM > (JED + FJED) Then
                                    JMTM = JMTM - JED - FJED : Mp = Mp - 1 : x0 = 0.0#
                                    ' A single point stays at offset 0.
                                    For j = 1 To LSDYXXI(JMTM)
                                        ' Two points sit at plus and minus half of LSDYXXD column
                                        ' Mp+1.
                                        If LSDYXXI(JMTM) = 2 Then
                                            If j = 1 Then x0 = -0.5 * LSDYXXD(JMTM, Mp + 1) Else x0 = 0.5 * LSDYXXD(JMTM, Mp + 1)
                                        End If

                                        ' More points form two groups centred on those edges,
                                        ' spaced by column Mp+2. With 4 points, width 10 and
                                        ' spacing 2, j = 1 to 4 give -6, -4, 4, 6.
                                        If LSDYXXI(JMTM) > 2 Then
                                            If j <= LSDYXXI(JMTM) / 2 Then
                                                x0 = -0.5 * LSDYXXD(JMTM, Mp + 1) + (2 * j - LSDYXXI(JMTM) / 2 - 1) * (LSDYXXD(JMTM, Mp + 2) * 0.5)
                                            Else
                                                x0 = 0.5 * LSDYXXD(JMTM, Mp + 1) + (2 * j - 3 * LSDYXXI(JMTM) / 2 - 1) * (LSDYXXD(JMTM, Mp + 2) * 0.5)
                                            End If
                                        End If

                                        ZCHGJYZS = ZCHGJYZS + 1 : TYZD(ZCHGJYZS, 0) = XX
                                        TYZD(ZCHGJYZS, 1) = x0
                                        TYZD(ZCHGJYZS, 2) = YY - LiMianZuoBiao_Z(LXJH, XX)
                                        If i = 2 Then Tzd(ZCHGJYZS, 0) = 1
                                        If i = 5 Then Tzd(ZCHGJYZS, 0) = 2
                                        If i = 3 Then Tzd(ZCHGJYZS, 0) = 3
                                    Next j
                                End If
                            End If
                        End If
                    End If
                    ' This runs for every direction index, including 4, so a support without an
                    ' element ends the call on the first pass.
                    If JMTM = 0 Then GoTo 100
                Next i
            End If
        Next jW

        ' ReDim without Preserve discards earlier contents; row 0 and column 0 stay unused.
        ReDim ZCHGJYXXI(ZCHGJYZS, 0 To 3) : ReDim ZCHGJYXXD(ZCHGJYZS, 0 To 6)
        For jW = 1 To ZCHGJYZS
            For i = 1 To 3
                ' Integer column 1 takes the restraint code, and columns 2 and 3 stay 0 because
                ' those Tzd columns are never set. Real columns 1 to 3 take the first coordinate,
                ' lateral offset and height.
                ZCHGJYXXI(jW, i) = Tzd(jW, i - 1) : ZCHGJYXXD(jW, i) = TYZD(jW, i - 1)
            Next
            ' Every point gets the same columns 4 to 6: 0.3 times element 1's column 3 minus
            ' column 4, then 1 and 1e8.
            ZCHGJYXXD(jW, 4) = 0.3 * (SXZ(1, 3) - SXZ(1, 4)) : ZCHGJYXXD(jW, 5) = 1.0#
            ZCHGJYXXD(jW, 6) = 100000000.0#
        Next jW
        Return True
100:    MsgBox(jW & " 号支点不在结构上,系统无法自动生成空间支撑,请检查确认数据！", MsgBoxStyle.OkOnly, "桥梁荷载试验分析系统——BLT")
    End Function

    ''' <summary>
    ''' Finds the element end whose midpoint is nearest to (X, Y) among elements ib to ie. It
    ''' returns that distance, writes the element to ii and the end to jj, and sets ii to 0 when the
    ''' distance exceeds that end's length.
    ''' </summary>
    Function diselemin(ByRef X As Single, ByRef Y As Single, ByRef ib As Integer, ByRef ie As Integer, ByRef ii As Integer, ByRef jj As Integer) As Single
        Dim i As Integer, j As Integer, LM As Single, XE As Single, YE As Single, LJ As Single
        On Error Resume Next
        ' Ends 1000 or more away are never chosen; if none is closer, ii and jj keep the caller's
        ' values.
        LM = 1000.0#
        For i = ib To ie
            For j = 1 To 2
                ' End j = 2 shifts columns 1 to 4 by 4. The midpoint averages the column pairs 1,2
                ' and 3,4.
                XE = 0.5 * (SXZ(i, 1 + 4 * (j - 1)) + SXZ(i, 2 + 4 * (j - 1)))
                YE = 0.5 * (SXZ(i, 3 + 4 * (j - 1)) + SXZ(i, 4 + 4 * (j - 1)))
                LJ = Math.Sqrt((XE - X) * (XE - X) + (YE - Y) * (YE - Y))
                If LM > LJ Then ii = i : jj = j : LM = LJ
            Next j
        Next i
        j = 4 * (jj - 1)
        LJ = Math.Sqrt((SXZ(ii, 1 + j) - SXZ(ii, 2 + j)) * (SXZ(ii, 1 + j) - SXZ(ii, 2 + j)) + (SXZ(ii, 3 + j) - SXZ(ii, 4 + j)) * (SXZ(ii, 3 + j) - SXZ(ii, 4 + j)))
        ' An end from (10,0) to (10,4) has midpoint (10,2) and length 4. A point at (10,5) is 3
        ' away and kept; one at (10,8) is 6 away and gives ii = 0.
        If LM > LJ Then ii = 0
        diselemin = LM
    End Function

End Module
