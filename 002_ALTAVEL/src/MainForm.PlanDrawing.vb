' Draws the plan view of the structure onto a PictureBox during a paint event. It draws the deck
' elements, node and element labels, cross lines and dimensions. For the active load case it adds
' supports, rectangular areas and vehicle axles, and it also draws tendon paths, coordinate axes
' and a monitoring-point marker. Each point is first placed by PingMianZuoBiao_X_Y from a station
' and a transverse offset, then passed through changeXY with the shared origin Xq, Yq and angle
' angleQ. jieM chooses a row from the element table for the current load case and hands it to the
' section-drawing routines.
Imports ExpTreeLib
Imports System.Math
Imports GeometryPWB.ClsGeometryPWB
Partial Public Class MainForm
    Inherits Form

    '-----------------------------------------------------------------------
    '                                平面图  
    '------------------------------------------------------------------------
    Public Sub DrawPM(ByVal p As PictureBox, ByVal e As PaintEventArgs)
        ' With On Error Resume Next, a failing call or out-of-range index skips only that
        ' statement, so the rest of the drawing still runs.
        On Error Resume Next
        '----默认初始化设置---------
        Dim L As Single, b As Single, c As Single, d As Single, f As Single, X0 As Single, Y0 As Single, perpendicular_K As Single
        Dim Xq As Single, Yq As Single, X1 As Single, X2 As Single, y2 As Single, X3 As Single, y3 As Single, X4 As Single, y4 As Single
        Dim At As Single
        Dim arrowHeadLength As Single, str As String
        Dim e2dpic(,) As Single, EH As Single
        Dim elementEndCount As Int32, i As Int32, j As Int32, l1 As Int32, m1 As Int32, m As Int32
        Dim C1 As Color
        Dim j2 As Integer, j3 As Integer, nzs As Integer, jzs() As Integer, yylpmj() As Single
        Dim angleQ As Single, jifa As Integer
        ' BH is ten times the ratio of XmaxA(3) - XminA(3) to the picture width. Label offsets,
        ' marker sizes and dimension gaps below are multiples of it, so they follow that ratio.
        Dim BH As Single = 10 * (XmaxA(3) - XminA(3)) / p.Width
        ' The points at the start of the first element and the end of the last element fix the
        ' origin Xq, Yq and the angle angleQ. Every later changeXY call uses these, so they must
        ' be set before anything is drawn.
        Call PingMianZuoBiao_X_Y(Xq, Yq, angleQ, SXZ(1, 1), 0)
        Call PingMianZuoBiao_X_Y(X4, y4, angleQ, SXZ(JED, 5), 0)
        angleQ = Angle_p1_p2(Xq, Yq, X4, y4)
        For l1 = 1 To JED
            ' Only elements with JEOR(l1, 6) > 0 are drawn; the element selected by DanYuanShow is
            ' drawn red.
            If JEOR(l1, 6) > 0 Then
                If DanYuanShow = l1 Then C1 = Color.FromArgb(255, 0, 0) Else C1 = Color.FromArgb(0, 0, 0)
                If Gefs = False Then
                    ' SXZBPM holds four corner points per element as x,y pairs in columns 1-8.
                    ' These four lines close the outline 1-2, 3-4, 7-8, 5-6.
                    Call pLine(3, p, e, SXZBPM(l1, 1), SXZBPM(l1, 2), SXZBPM(l1, 3), SXZBPM(l1, 4), C1)
                    Call pLine(3, p, e, SXZBPM(l1, 5), SXZBPM(l1, 6), SXZBPM(l1, 7), SXZBPM(l1, 8), C1)
                    Call pLine(3, p, e, SXZBPM(l1, 1), SXZBPM(l1, 2), SXZBPM(l1, 5), SXZBPM(l1, 6), C1)
                    Call pLine(3, p, e, SXZBPM(l1, 7), SXZBPM(l1, 8), SXZBPM(l1, 3), SXZBPM(l1, 4), C1)
                Else
                    '砖石拱圈拱板线
                    Call pLine(3, p, e, SXZBPM(l1, 1), SXZBPM(l1, 2), SXZBPM(l1, 5), SXZBPM(l1, 6), C1)
                    ' In this mode only the two long edges are drawn. The end lines are left out.
                    Call pLine(3, p, e, SXZBPM(l1, 7), SXZBPM(l1, 8), SXZBPM(l1, 3), SXZBPM(l1, 4), C1)
                    If ZYK <> 0 Then
                        ' These two lines sit ZYK/2 either side of the mid-line between the edges.
                        ' For example, edges at y 0 and 10 with ZYK = 4 give lines at y 3 and 7.
                        Call pLine(3, p, e, (SXZBPM(l1, 1) + SXZBPM(l1, 3)) / 2, (SXZBPM(l1, 2) + SXZBPM(l1, 4) - ZYK) / 2, (SXZBPM(l1, 5) + SXZBPM(l1, 7)) / 2, (SXZBPM(l1, 6) + SXZBPM(l1, 8) - ZYK) / 2, C1)
                        Call pLine(3, p, e, (SXZBPM(l1, 1) + SXZBPM(l1, 3)) / 2, (SXZBPM(l1, 2) + SXZBPM(l1, 4) + ZYK) / 2, (SXZBPM(l1, 5) + SXZBPM(l1, 7)) / 2, (SXZBPM(l1, 6) + SXZBPM(l1, 8) + ZYK) / 2, C1)
                    End If
                End If
                If danyuanhao = True Then '单元号
                    ' The element number goes at the average of the four corners, moved half a BH
                    ' left and half a BH up.
                    X1 = CSng((SXZBPM(l1, 1) + SXZBPM(l1, 3) + SXZBPM(l1, 5) + SXZBPM(l1, 7)) / 4 - 0.5 * BH)
                    EH = CSng((SXZBPM(l1, 2) + SXZBPM(l1, 4) + SXZBPM(l1, 6) + SXZBPM(l1, 8)) / 4 + 0.5 * BH)
                    Call pString(3, p, e, CStr(l1), X1, EH, Color.FromArgb(255, 0, 0))
                End If
            End If
        Next
        If kzjmshow = True And kzjmhao <= HZGKZS Then
            If JTST Is Nothing = False Then
                ' A marker for load case kzjmhao is drawn only when JTST(kzjmhao, 1) is below 1.
                ' The rectangle and caption use X1, EH and L as they stand after DRAWPMKZJM
                ' returns.
                If JTST(kzjmhao, 1) < 1 Then
                    Call DRAWPMKZJM(JTST(kzjmhao, 1), JTST(kzjmhao, 2), JTST(kzjmhao, 3), X1, EH, L)
                    Call pFillRectangle2(3, p, e, X1, EH, CSng(0.5 * BH), L + 2 * BH, ZLLDXJJD, Color.Green)
                    Call pString(3, p, e, "工况 " & kzjmhao, X1 - 2 * BH, EH - L / 2 - 1.5 * BH, Color.FromArgb(255, 0, 0))
                End If
            End If
        End If

        Dim Ld(1) As Single
        ' The dimension at the end of the last element shows the y difference between corners 3
        ' and 4 (columns 6 and 8), placed BH beyond corner 4.
        Ld(1) = SXZBPM(JED, 6) - SXZBPM(JED, 8)
        X1 = SXZBPM(JED, 7) : EH = SXZBPM(JED, 8)
        Call DrawDIM(3, p, e, 1, X1 + BH, EH, Ld, 180 - ZLLDXJJD)
        If JIEDIAN = True And JDWY_YN = False Then
            ' A node is placed at the average of the end midpoints of the displayed deck elements
            ' (the ones with plan coordinates) that start or end at it. A node with no such element
            ' (elementEndCount = 0) is skipped, which also avoids dividing by zero.
            For l1 = 1 To JL0
                X1 = 0 : EH = 0 : elementEndCount = 0
                For m1 = 1 To JED
                    If JEOR(m1, 6) > 0 Then
                        If JEOR(m1, 1) = l1 Then X1 = X1 + (SXZBPM(m1, 1) + SXZBPM(m1, 3)) / 2 : EH = EH + (SXZBPM(m1, 2) + SXZBPM(m1, 4)) / 2 : elementEndCount = elementEndCount + 1
                        If JEOR(m1, 2) = l1 Then X1 = X1 + (SXZBPM(m1, 7) + SXZBPM(m1, 5)) / 2 : EH = EH + (SXZBPM(m1, 6) + SXZBPM(m1, 8)) / 2 : elementEndCount = elementEndCount + 1
                    End If
                Next
                If elementEndCount > 0 Then
                    X1 = X1 / elementEndCount : EH = EH / elementEndCount
                    str = "■"
                    ' A white block is drawn first and the blue number on top of it, so lines
                    ' under the label do not show through.
                    Call pString(3, p, e, str, X1 - 0.5 * BH, EH + 0.5 * BH, Color.White)
                    Call pString(3, p, e, CStr(l1), X1 - 0.5 * BH, EH + 0.5 * BH, Color.Blue)
                End If
            Next
        End If

        ' The cross lines below are 0.6 section widths long on each side, measured from the width
        ' of the selected element.
        f = 0.6 * JieMianKuanDu(DanYuanShow, 1, 0, 0, 0)
        If CCBZTU = True Then
            C1 = Color.FromArgb(0, 0, 0)
        Else
            C1 = Color.FromArgb(0, 255, 0)
        End If
        For l1 = 1 To JLB
            If JLBR(l1, 3) > 0 Then
                ' Each entry JE0 + l1 of SXZ gives the station for one cross line, drawn from
                ' offset -f to +f.
                Call PingMianZuoBiao_X_Y(X1, EH, At, SXZ(JE0 + l1, 1), -f)
                Call changeXY(X1, EH, Xq, Yq, angleQ)
                Call PingMianZuoBiao_X_Y(X4, y4, At, SXZ(JE0 + l1, 1), f)
                Call changeXY(X4, y4, Xq, Yq, angleQ)
                Call pLine(3, p, e, X1, EH, X4, y4, C1)
                If CCBZTU = True Then Call pString(3, p, e, CStr(l1) & "#", X4 - 0.5 * BH, y4 - 0.5 * BH, Color.FromArgb(255, 0, 0))
            End If
        Next


        '-----铰支座轴线----
        If HZGK > 0 And HZ_Show = True Then
            ' d sets the size of support and wheel markers and is never below 0.2. perpendicular_K
            ' is 15 degrees in radians and sets the half-angle of the arrowheads.
            d = QCLXD(0, 1) : If d < 0.2 Then d = 0.2
            perpendicular_K = 0.2617994
            For l1 = 1 To JZZLS(HZGK)
                If l1 = JZLShow Then C1 = Color.FromArgb(255, 0, 0) Else If CCBZTU = True Then C1 = Color.FromArgb(0, 0, 0) Else C1 = Color.FromArgb(0, 255, 0)
                Call PingMianZuoBiao_X_Y(X1, EH, At, JZZLXXD(l1, 0, HZGK), JZZLXXD(l1, 1, HZGK))
                ' X0, Y0 keep the untransformed position, because arrow points are computed in
                ' plan coordinates and each one is transformed separately.
                X0 = X1 : Y0 = EH

                Call changeXY(X1, EH, Xq, Yq, angleQ)
                Call pFillcircle(3, p, e, X1, EH, 0.5 * d, 0.5 * d, C1)
                Call pString(3, p, e, l1, X1, EH, C1)
                ' Type 3 gets an extra ring. Other types get an arrow whose head sits at the
                ' support point.
                If JZZLXXI(l1, HZGK) = 3 Then
                    Call pCircle(3, p, e, X1, EH, d, d, C1)
                Else
                    ' The arrow direction is the opposite of the sign of JZZLXXD(l1, 3). For
                    ' example, a value of 5 with d = 0.2 gives -0.2, so the shaft runs 0.6 against
                    ' At and the two barbs are 0.2 long at ±15 degrees.
                    arrowHeadLength = -Sign(JZZLXXD(l1, 3, HZGK)) * d
                    If JZZLXXI(l1, HZGK) = 2 Then At = At - Math.PI / 2  '铰为侧面节点时，调整角度
                    X4 = X0 + 3 * arrowHeadLength * Math.Cos(At) : y4 = Y0 + 3 * arrowHeadLength * Math.Sin(At)
                    Call changeXY(X4, y4, Xq, Yq, angleQ)
                    Call pLine(3, p, e, X1, EH, X4, y4, C1)
                    X4 = X0 + arrowHeadLength * Math.Cos(At - perpendicular_K) : y4 = Y0 + arrowHeadLength * Math.Sin(At - perpendicular_K)
                    Call changeXY(X4, y4, Xq, Yq, angleQ)
                    Call pLine(3, p, e, X1, EH, X4, y4, C1)
                    X4 = X0 + arrowHeadLength * Math.Cos(At + perpendicular_K) : y4 = Y0 + arrowHeadLength * Math.Sin(At + perpendicular_K)
                    Call changeXY(X4, y4, Xq, Yq, angleQ)
                    Call pLine(3, p, e, X1, EH, X4, y4, C1)
                End If
            Next

            For l1 = 1 To JBHZZS(HZGK)
                If l1 = JBshow Then C1 = Color.FromArgb(255, 0, 0) Else If CCBZTU = True Then C1 = Color.FromArgb(0, 0, 0) Else C1 = Color.FromArgb(0, 255, 0)
                ' Each area has two stations (columns 1 and 2) and two offsets (columns 3 and 4).
                ' The four combinations give its corners, and the four sides are drawn between
                ' them.
                Call PingMianZuoBiao_X_Y(X1, EH, At, JBHZXXD(l1, 1, HZGK), JBHZXXD(l1, 3, HZGK))
                X0 = X1 : Y0 = EH
                Call changeXY(X1, EH, Xq, Yq, angleQ)
                Call PingMianZuoBiao_X_Y(X4, y4, At, JBHZXXD(l1, 1, HZGK), JBHZXXD(l1, 4, HZGK))
                X0 = X4 : Y0 = y4
                Call changeXY(X4, y4, Xq, Yq, angleQ)
                Call PingMianZuoBiao_X_Y(X3, y3, At, JBHZXXD(l1, 2, HZGK), JBHZXXD(l1, 3, HZGK))
                X0 = X3 : Y0 = y3
                Call changeXY(X3, y3, Xq, Yq, angleQ)
                Call PingMianZuoBiao_X_Y(X2, y2, At, JBHZXXD(l1, 2, HZGK), JBHZXXD(l1, 4, HZGK))
                X0 = X2 : Y0 = y2
                Call changeXY(X2, y2, Xq, Yq, angleQ)
                Call pLine(3, p, e, X1, EH, X4, y4, C1)
                Call pLine(3, p, e, X3, y3, X2, y2, C1)
                Call pLine(3, p, e, X1, EH, X3, y3, C1)
                Call pLine(3, p, e, X4, y4, X2, y2, C1)
            Next
            For l1 = 1 To QCHZS(HZGK)
                If l1 = QCShow Then C1 = Color.FromArgb(255, 0, 0) Else If CCBZTU = True Then C1 = Color.FromArgb(0, 0, 0) Else C1 = Color.FromArgb(0, 255, 0)
                ' c is half of column 1 of the vehicle type row in QCLXD. Wheels are drawn at ±c
                ' across the travel line.
                c = QCLXD(QCHZXXI(l1, 1, HZGK), 1) / 2
                f = QCHZXXD(l1, 1, HZGK)
                For j = 1 To 5
                    ' Up to five axles are placed in turn. Each step moves the station by odd
                    ' column 2j-1 times the direction QCHZXXI(l1, 2), and a wheel pair is drawn
                    ' only where even column 2j is nonzero.
                    If j > 1 Then f = f + QCHZXXI(l1, 2, HZGK) * QCLXD(QCHZXXI(l1, 1, HZGK), 2 * j - 1)
                    If Abs(QCLXD(QCHZXXI(l1, 1, HZGK), 2 * j)) > 0 Then
                        Call PingMianZuoBiao_X_Y(X1, EH, At, f, QCHZXXD(l1, 2, HZGK))
                        X4 = X1 - c * Math.Sin(At) : y4 = EH + c * Math.Cos(At)
                        Call changeXY(X4, y4, Xq, Yq, angleQ)
                        Call pFillcircle(3, p, e, X4, y4, d, d, C1)
                        X4 = X1 + c * Math.Sin(At) : y4 = EH - c * Math.Cos(At)
                        Call changeXY(X4, y4, Xq, Yq, angleQ)
                        Call pFillcircle(3, p, e, X4, y4, d, d, C1)
                    End If
                Next
                ' After the loop, f is the station reached after all five steps. The outline runs
                ' from 2d before the first axle to 2d past that station. For example, direction 1,
                ' start 10, spacings 3 and 4 with later columns zero and d = 0.2 gives a box from
                ' 9.6 to 17.4.
                X4 = f
                f = QCHZXXD(l1, 1, HZGK)
                b = X4 + QCHZXXI(l1, 2, HZGK) * 2 * d
                f = f - QCHZXXI(l1, 2, HZGK) * 2 * d
                ' The vehicle number is placed at the middle of the outline, offset by -(c + d)/2.
                Call PingMianZuoBiao_X_Y(X1, EH, At, (f + X4) / 2, QCHZXXD(l1, 2, HZGK) - (c + d) / 2)
                Call changeXY(X1, EH, Xq, Yq, angleQ)
                Call pString(3, p, e, l1, X1, EH, C1)

                Call PingMianZuoBiao_X_Y(X1, EH, At, b, QCHZXXD(l1, 2, HZGK) - c - d)
                Call changeXY(X1, EH, Xq, Yq, angleQ)
                Call PingMianZuoBiao_X_Y(X4, y4, At, b, QCHZXXD(l1, 2, HZGK) + c + d)
                Call changeXY(X4, y4, Xq, Yq, angleQ)
                Call pLine(3, p, e, X1, EH, X4, y4, C1)
                Call PingMianZuoBiao_X_Y(X1, EH, At, f, QCHZXXD(l1, 2, HZGK) + c + d)
                Call changeXY(X1, EH, Xq, Yq, angleQ)
                Call pLine(3, p, e, X1, EH, X4, y4, C1)
                Call PingMianZuoBiao_X_Y(X4, y4, At, f, QCHZXXD(l1, 2, HZGK) - c - d)
                Call changeXY(X4, y4, Xq, Yq, angleQ)
                Call pLine(3, p, e, X1, EH, X4, y4, C1)
                Call PingMianZuoBiao_X_Y(X1, EH, At, b, QCHZXXD(l1, 2, HZGK) - c - d)
                Call changeXY(X1, EH, Xq, Yq, angleQ)
                Call pLine(3, p, e, X1, EH, X4, y4, C1)

            Next
        End If

        If CCBZTU = True Then
            Dim Ld1(1) As Single
            ' For every second cross line, the first element whose station range contains it gets
            ' a dimension of the absolute y difference between corners 1 and 2. Exit For limits
            ' this to one element per cross line.
            For j = 2 To JLB Step 2
                For l1 = 1 To JED
                    If SXZ(l1, 1) <= SXZ(JE0 + j, 1) And SXZ(l1, 5) >= SXZ(JE0 + j, 1) Then
                        X1 = SXZBPM(l1, 3) : EH = SXZBPM(l1, 4)
                        Ld1(1) = Math.Abs(SXZBPM(l1, 4) - SXZBPM(l1, 2))
                        Call DrawDIM(3, p, e, 1, CSng(X1 + 1.5 * BH), EH, Ld1, 180 - ZLLDXJJD)
                        Exit For
                    End If
                Next
            Next
        End If

        '---截面钢束--
        If GANGSHU = True Or GangJinShow > 0 Then
            ' jifa is the number of SCIP rows used by earlier tendon groups. It grows by JNC0(l1)
            ' for every group, drawn or not, so group l1 always starts at row jifa + 1.
            jifa = 0
            Dim CCS As Int32, CZS() As Int32
            For l1 = 1 To JC0
                If GANGSHU = True Or GangJinShow = l1 Then
                    If l1 = GangJinShow Then
                        C1 = Color.Blue
                    Else
                        If CCBZTU = True Then C1 = Color.FromArgb(0, 0, 0) Else C1 = Color.FromArgb(0, 255, 0)
                    End If

                    ' The point arrays hold (JNC0 - 1) times twice the total length (rounded),
                    ' plus 8. For example, 3 for JNC0 over a length of 40 gives 2 * 80 + 8 = 168.
                    m1 = (JNC0(l1) - 1) * CInt((SXZ(JED, 5) - SXZ(1, 1)) * 2) + 8
                    CCS = JTCN(l1, 4) \ 2
                    ReDim xbj1(m1), ybj1(m1), CENT_Z(m1), GangshuTZ(m1)
                    ReDim e2dpic(CCS, m1 + m1)
                    ReDim CZS(CCS), jzs(m1)
                    ReDim yylpmj(JNC0(l1))
                    ' SCIP column 1 of this group is saved here. It is changed between copies
                    ' below and restored after the group, so the stored values are the same at
                    ' every repaint.
                    If JTCN(l1, 0) > 1 Then
                        For j3 = 1 To JNC0(l1)
                            yylpmj(j3) = SCIP(jifa + j3, 1)
                        Next
                    End If
                    For j2 = 1 To JTCN(l1, 0)
                        ' If yylzbjs3D returns False, the remaining copies of this group are
                        ' skipped.
                        If yylzbjs3D(l1, m1, xbj1, CENT_Z, ybj1, GangshuTZ, nzs, jzs) = False Then Exit For
                        For j = 1 To JTCN(l1, 4)
                            If JTCN(l1, 3) = 1 Then
                                If j <= CCS Then
                                    CZS(j) = 1
                                    e2dpic(j, CZS(j)) = ybj1(1)
                                Else
                                    CZS(0) = 1
                                    ' CZS(0) is a single read counter for the mirrored line. It
                                    ' reads back in the same order that CZS(j - CCS) wrote,
                                    ' including the boundary points added below.
                                    ybj1(1) = -e2dpic(j - CCS, CZS(0))
                                End If
                            End If
                            Call PingMianZuoBiao_X_Y(X1, EH, At, xbj1(1), ybj1(1))
                            Call changeXY(X1, EH, Xq, Yq, angleQ)
                            For i = 2 To m1
                                If JTCN(l1, 3) = 1 Then
                                    If j <= CCS Then
                                        CZS(j) = CZS(j) + 1
                                        e2dpic(j, CZS(j)) = ybj1(i)
                                    Else
                                        CZS(0) = CZS(0) + 1
                                        ybj1(i) = -e2dpic(j - CCS, CZS(0))
                                    End If
                                End If
                                Call PingMianZuoBiao_X_Y(b, d, At, xbj1(i), ybj1(i))
                                Call changeXY(b, d, Xq, Yq, angleQ)
                                For m = 2 To JED - 1
                                    ' A vertex is added wherever an interior element start lies
                                    ' strictly between two consecutive stations and the step is
                                    ' longer than that element. The offset there is interpolated
                                    ' linearly. For example, going from (10, 0) to (14, 2) across
                                    ' a start at 11 gives 0.5.
                                    If (SXZ(m, 1) - xbj1(i - 1)) * (SXZ(m, 1) - xbj1(i)) < 0 And xbj1(i) - xbj1(i - 1) > SXZ(m, 5) - SXZ(m, 1) Then
                                        f = SXZ(m, 1)
                                        c = ybj1(i - 1) + (f - xbj1(i - 1)) / (xbj1(i) - xbj1(i - 1)) * (ybj1(i) - ybj1(i - 1))
                                        If JTCN(l1, 3) = 1 Then
                                            If j <= CCS Then
                                                CZS(j) = CZS(j) + 1
                                                e2dpic(j, CZS(j)) = c
                                            Else
                                                CZS(0) = CZS(0) + 1
                                                c = -e2dpic(j - CCS, CZS(0))
                                            End If
                                        End If
                                        Call PingMianZuoBiao_X_Y(X4, y4, At, f, c)
                                        Call changeXY(X4, y4, Xq, Yq, angleQ)
                                        Call pLine(3, p, e, X1, EH, X4, y4, C1)
                                        X1 = X4 : EH = y4
                                    End If
                                Next
                                Call pLine(3, p, e, X1, EH, b, d, C1)
                                X1 = b : EH = d
                            Next
                            For i = 1 To m1
                                ' After each line, its offsets are moved by yylpmcsR(l1, 0) for
                                ' the next line of the same copy.
                                ybj1(i) = ybj1(i) + yylpmcsR(l1, 0)
                            Next
                        Next
                        If JTCN(l1, 0) > 1 Then
                            For j3 = 1 To JNC0(l1)
                                ' Between copies, this group's SCIP values are moved by
                                ' yylpmcsR(l1, 2).
                                SCIP(jifa + j3, 1) = SCIP(jifa + j3, 1) + yylpmcsR(l1, 2)
                            Next
                        End If
                    Next
                    If JTCN(l1, 0) > 1 Then
                        For j3 = 1 To JNC0(l1)
                            SCIP(jifa + j3, 1) = yylpmj(j3)
                        Next
                    End If
                End If
                jifa = jifa + JNC0(l1)
            Next
        End If
        If CCBZTU = False Then
            C1 = Color.Red
            ' The local axes of the selected element are drawn at its start station, and only for
            ' a valid element number.
            If DanYuanShow > 0 And DanYuanShow <= JED And XYZ_True = True Then
                Call PingMianZuoBiao_X_Y(X1, EH, At, SXZ(DanYuanShow, 1), 0)
                Call changeXY(X1, EH, Xq, Yq, angleQ)
                drawZBZ(3, p, e, X1, EH, BH, At - angleQ - Math.PI / 2, "Ze", "Xe", C1)
            End If
            '------直角坐标,与线路有关-------
            X4 = 0.5 * (SXZ(JED, 5) + SXZ(1, 1))
            ' The global axes sit at the middle station, at the mid-offset of element JED \ 2.
            ' This uses integer division, so 7 elements give element 3.
            m1 = JED \ 2
            y4 = 0.5 * (SXZBPM(m1, 2) + SXZBPM(m1, 4))
            Call PingMianZuoBiao_X_Y(X1, EH, At, X4, y4)
            Call changeXY(X1, EH, Xq, Yq, angleQ)
            drawZBZ(3, p, e, X1, EH, 1.5 * BH, -angleQ, "Z", "X", C1)
        End If
        If BZYDSHU = 1 Then      '标注监测点示意图

            X4 = BZYDS_xy(0, 0) : y4 = BZYDS_xy(1, 0)
            Call PingMianZuoBiao_X_Y(X1, EH, At, X4, y4)
            ' X4, y4 keep the untransformed point, so the direction line below is built in plan
            ' coordinates first.
            X4 = X1 : y4 = EH
            Call changeXY(X1, EH, Xq, Yq, angleQ)
            ' The monitoring point is filled red for status 1 and blue for status 2. Any other
            ' status skips the fill and jumps to the direction line, which keeps the current
            ' colour.
            If Currentrowindex + 1 <= CedianXXI.Length - 1 Then
                If CedianXXI(Currentrowindex + 1) = 1 Then
                    C1 = Color.Red
                ElseIf CedianXXI(Currentrowindex + 1) = 2 Then
                    C1 = Color.Blue
                Else
                    GoTo 10
                End If
                Call pFillcircle(3, p, e, X1, EH, BH, BH, C1)
            End If
10:         At = At + BZYDS_xy(2, 0) * Math.PI / 180
            X4 = X4 + 2 * BH * Math.Cos(At) : y4 = y4 + 2 * BH * Math.Sin(At)
            Call changeXY(X4, y4, Xq, Yq, angleQ)
            If BZYDS_xy(2, 1) <> 90 And BZYDS_xy(2, 1) <> -90 Then Call pLine(3, p, e, X1, EH, X4, y4, C1)

        End If
    End Sub

    ''' <summary>
    ''' Takes row1 from column 3 of the element table when JTST(HZGK, 3) is 1, otherwise from column
    ''' 4. It then draws the section of the selected element and adds ADDFQMX when SectZH_YN is set.
    ''' </summary>
    Private Function jieM()
        On Error Resume Next
        Dim f As Single, j As Int32, N As Int32
        If (JTST(HZGK, 3) = 1) Then
            row1 = JEOR(JTST(HZGK, 2), 3)
            Call ElementWeb0(DanYuanShow)
            Call drawHDM(Nmax, row1, col1, Mi)

            If SectZH_YN = True Then
                j = col2 : f = Qmax : N = row2 : Call ADDFQMX(DanYuanShow, 1)
            End If
        Else
            row1 = JEOR(JTST(HZGK, 2), 4)
            Call ElementWeb0(DanYuanShow)
            Call drawHDM(Nmax, row1, col1, Mi)
            If SectZH_YN = True Then
                j = col2 : f = Qmax : N = row2 : Call ADDFQMX(DanYuanShow, 1)
            End If
        End If
    End Function

End Class
