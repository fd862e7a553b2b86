' Writes a DXF drawing of one load case's result: an influence line with its scale and legend, a
' text block giving the loaded effect and load efficiencies, an elevation of the structure with
' supports, concentrated loads and vehicles, and a plan view of the deck with the same loads.
' Geometry and case data come from module-level arrays (weiyiduan for influence ordinates, SXZ and
' SXZBPM for element corners, JTST for the case definition), all indexed by the case number HZGK.
' Each block is shifted down by an offset taken from the lowest point of the block drawn before
' it, so the views stack vertically. The output file is opened, given its layers, and bracketed by
' BeginAcad/EndAcad before anything is drawn.
Partial Module Common
    ''' <summary>
    ''' Uses two error phases. An error while drawing the influence line or text jumps to L0, which
    ''' skips the rest of that part but still draws the structure. An error after L0 goes to L1,
    ''' which reports bad influence-line data and closes the drawing.
    ''' </summary>
    Sub YXX_DXF()
        Dim j As Long, ABCX As String, KX As Single
        Dim X2 As Single, Y2 As Single, YX As String, N As Long, X As Single, X1 As Single, Y1 As Single
        Dim DXY As Single, W1 As Single, DYCD As Single

        On Error GoTo L0
        BeginDXFOut(OUTPath + "BLT_" + "荷载效应计算结果.dxf")
        ' Layers are created before any entity refers to them. The numbers are AutoCAD colour
        ' indices, for example 1 red, 3 green, 4 cyan and 7 white/black.
        ALayer("标线", 7, 0) : ALayer("影响线", 1, 0) : ALayer("文本", 7, 0) : ALayer("桥面系", 7, 0)
        ALayer("非桥面系", 4, 0) : ALayer("支撑", 1, 0) : ALayer("集中力", 4, 0)
        ALayer("汽车力", 3, 0) : ALayer("汽车", 5, 0) : ALayer("单元号", 1, 0)
        ALayer("节点号", 3, 0)
        MainForm.Cursor = Cursors.WaitCursor
        BeginAcad()
        ' Every size in the influence-line part scales from DYCD, which is 0.5% of the span
        ' between SXZ(1,1) and SXZ(JED,5). For a 200-unit span, DYCD = 1, DXY = 1, X2 = 5 and BL =
        ' 7.5.
        DYCD = 0.005F * (SXZ(JED, 5) - SXZ(1, 1))
        X2 = 5 * DYCD : DXY = DYCD
        ' BL is the drawn height given to the largest ordinate, 7.5*DYCD.
        BL = 1.5 * X2 : dczX = SXZ(JED, 5) + 50 * DXY
        KX = 0.0#
        Dim YXY As String
        Dim XX As Single
        XX = Nmax
        If XX < Qmax Then XX = Qmax
        If XX < Mmax Then XX = Mmax
        XX = XX / BL
        ABCX = "工况" + CStr(HZGK) + " 活载效率计算影响线加载计算结果"
        ' The title starts BL to the left of the midpoint of influence points 1 and JED+1. It sits
        ' 2.2*BL above the axis and uses text twice the normal height.
        X1 = 0.5 * (weiyiduan(JED + 1, 0) + weiyiduan(1, 0)) - BL
        Y1 = 2.2 * BL
        AText(X1, Y1, 2 * DXY, 0.0#, ABCX, 1, "文本")
        ' The scale label shows the effect per drawing unit for each kind, because an ordinate v
        ' is drawn at v/max*BL.
        YXY = "影响线竖向比例(轴力：1:" + Format(Nmax / BL, "0.00") + _
               " 剪力：1:" + Format(Qmax / BL, "0.00") + _
               " 弯矩：1:" + Format(Mmax / BL, "0.00") + ")"
        Y1 = Y1 - 2 * DXY
        AText(X1, Y1, DXY, 0.0#, YXY, 1, "文本")

        KX = 0.0#
        ' JTST(HZGK,4) picks the effect: 2 is axial (column 1, Nmax), 1 is shear (column 2, Qmax),
        ' 0 is moment (column 3, Mmax). Values of 3 or more take the Else branch, which draws
        ' column 2 starting at point 1 instead of point 0.
        If JTST(HZGK, 4) < 3 Then
            Dim YC As Integer = 0, YM As Single = 0
            If JTST(HZGK, 4) = 2 Then YC = 1 : YM = Nmax
            If JTST(HZGK, 4) = 1 Then YC = 2 : YM = Qmax
            If JTST(HZGK, 4) = 0 Then YC = 3 : YM = Mmax
            ' Divisions are guarded by a positive maximum, so an all-zero influence line draws no
            ' ordinates but still gets axes.
            If YM > 0 Then
                ' Closing verticals at the two end points, 0 and JED+1, drop the curve down to the
                ' axis.
                Aline(weiyiduan(0, 0), weiyiduan(0, YC) / YM * BL, weiyiduan(0, 0), 0, "影响线")
                Aline(weiyiduan(JED + 1, 0), weiyiduan(JED + 1, YC) / YM * BL, weiyiduan(JED + 1, 0), 0, "影响线")
            End If
            If JTST(HZGK, 4) = 2 And Nmax > 0 Then
                ' NI, Qi and Mi index the peak ordinate for each effect. A vertical is drawn
                ' there, and its x position is labelled 2*DYCD to the left of it.
                Aline(weiyiduan(NI, 0), weiyiduan(NI, 1) / Nmax * BL, weiyiduan(NI, 0), 0, "影响线")
                X1 = weiyiduan(NI, 0) - 2 * DYCD : Y1 = 0.5 * DXY
                YX = Format(weiyiduan(NI, 0), "0.00")
                AText(X1, Y1, DXY, KX, YX, 0, "影响线")
            End If
            If JTST(HZGK, 4) = 1 And Qmax > 0 Then
                Aline(weiyiduan(Qi, 0), weiyiduan(Qi, 2) / Qmax * BL, weiyiduan(Qi, 0), 0, "影响线")
                X1 = weiyiduan(Qi, 0) - 2 * DYCD : Y1 = 0.5 * DXY
                YX = Format(weiyiduan(Qi, 0), "0.00")
                AText(X1, Y1, DXY, KX, YX, 0, "影响线")
            End If
            If JTST(HZGK, 4) = 0 And Mmax > 0 Then
                Aline(weiyiduan(Mi, 0), weiyiduan(Mi, 3) / Mmax * BL, weiyiduan(Mi, 0), 0, "影响线")
                X1 = weiyiduan(Mi, 0) - 2 * DYCD : Y1 = 0.5 * DXY
                YX = Format(weiyiduan(Mi, 0), "0.00")
                AText(X1, Y1, DXY, KX, YX, 0, "影响线")
            End If

            '画图例
            Aline(weiyiduan(0, 0), -BL, weiyiduan(0, 0), BL + 0.4 * DYCD, "标线")
            ' These three lines form an arrowhead at the top of the vertical axis. That axis runs
            ' from -BL up to 0.4*DYCD above BL.
            Aline(weiyiduan(0, 0) - 0.1 * DYCD, BL, weiyiduan(0, 0), BL + 0.4 * DYCD, "标线")
            Aline(weiyiduan(0, 0) - 0.1 * DYCD, BL, weiyiduan(0, 0) + 0.1 * DYCD, BL, "标线")
            Aline(weiyiduan(0, 0) + 0.1 * DYCD, BL, weiyiduan(0, 0), BL + 0.4 * DYCD, "标线")
            AText(weiyiduan(0, 0) + 0.5 * DXY, BL, DXY, KX, "影响量", 0, "文本")
            ' Horizontal axis from 0.5*DYCD before the first point to 0.9*DYCD past the last one.
            ' The next three lines draw its arrowhead, which is 0.4*DYCD long and 0.2*DYCD wide.
            Aline(weiyiduan(0, 0) - 0.5 * DYCD, 0, weiyiduan(JED + 1, 0) + 0.9 * DYCD, 0, "标线")
            Aline(weiyiduan(JED + 1, 0) + 0.5 * DYCD, 0.1 * DYCD, weiyiduan(JED + 1, 0) + 0.9 * DYCD, 0, "标线")
            Aline(weiyiduan(JED + 1, 0) + 0.5 * DYCD, 0.1 * DYCD, weiyiduan(JED + 1, 0) + 0.5 * DYCD, -0.1 * DYCD, "标线")
            Aline(weiyiduan(JED + 1, 0) + 0.5 * DYCD, -0.1 * DYCD, weiyiduan(JED + 1, 0) + 0.9 * DYCD, 0, "标线")
            AText(weiyiduan(JED + 1, 0) + 0.4 * DYCD, 0.5 * DXY, DXY, KX, "x", 0, "文本")
            ' Each pass joins point N-1 to point N, so the polyline covers points 0 through JED+1.
            For N = 1 To JED + 1
                If JTST(HZGK, 4) = 2 And Nmax > 0 Then
                    Aline(weiyiduan(N - 1, 0), weiyiduan(N - 1, 1) / Nmax * BL, weiyiduan(N, 0), weiyiduan(N, 1) / Nmax * BL, "影响线")
                End If
                If JTST(HZGK, 4) = 1 And Qmax > 0 Then
                    Aline(weiyiduan(N - 1, 0), weiyiduan(N - 1, 2) / Qmax * BL, weiyiduan(N, 0), weiyiduan(N, 2) / Qmax * BL, "影响线")
                End If
                If JTST(HZGK, 4) = 0 And Mmax > 0 Then
                    Aline(weiyiduan(N - 1, 0), weiyiduan(N - 1, 3) / Mmax * BL, weiyiduan(N, 0), weiyiduan(N, 3) / Mmax * BL, "影响线")
                End If
            Next N

            X = weiyiduan(0, 0) : Y1 = -1.5 * DXY
            ' There are 11 ticks spaced 10*DYCD apart, so they cover half the span from the first
            ' point. With a 200 span, labels run 0, 10, …, 100 counted from weiyiduan(0,0).
            For N = 1 To 11
                Aline(X, -0.05, X, 0.1, "标线")
                X1 = X - DXY : YX = Format(X, "0.0")
                AText(X1, Y1, DXY, KX, YX, 2, "文本")
                X = X + 10 * DYCD
            Next N

        Else
            If Qmax > 0 Then
                Aline(weiyiduan(1, 0), weiyiduan(1, 2) / Qmax * BL, weiyiduan(1, 0), 0, "影响线")
                Aline(weiyiduan(JED + 1, 0), weiyiduan(JED + 1, 2) / Qmax * BL, weiyiduan(JED + 1, 0), 0, "影响线")
                Aline(weiyiduan(Qi, 0), weiyiduan(Qi, 2) / Qmax * BL, weiyiduan(Qi, 0), 0, "影响线")
            End If
            X1 = weiyiduan(Qi, 0) - 2 * DYCD : Y1 = 0.5 * DXY
            YX = Format(weiyiduan(Qi, 0), "0.00")
            AText(X1, Y1, DXY, KX, YX, 0, "影响线")
            Aline(weiyiduan(1, 0), -BL, weiyiduan(1, 0), BL + 0.4 * DYCD, "标线")
            Aline(weiyiduan(1, 0) - 0.1 * DYCD, BL, weiyiduan(1, 0), BL + 0.4 * DYCD, "标线")
            Aline(weiyiduan(1, 0) - 0.1 * DYCD, BL, weiyiduan(1, 0) + 0.1 * DYCD, BL, "标线")
            Aline(weiyiduan(1, 0) + 0.1 * DYCD, BL, weiyiduan(1, 0), BL + 0.4 * DYCD, "标线")
            AText(weiyiduan(1, 0) + 0.5 * DXY, BL, DXY, KX, "影响量", 0, "文本")
            Aline(weiyiduan(1, 0) - 0.5 * DYCD, 0.0#, weiyiduan(JED + 1, 0) + 0.9 * DYCD, 0.0#, "标线")
            Aline(weiyiduan(JED + 1, 0) + 0.5 * DYCD, 0.1 * DYCD, weiyiduan(JED + 1, 0) + 0.9 * DYCD, 0, "标线")
            Aline(weiyiduan(JED + 1, 0) + 0.5 * DYCD, 0.1 * DYCD, weiyiduan(JED + 1, 0) + 0.5 * DYCD, -0.1 * DYCD, "标线")
            Aline(weiyiduan(JED + 1, 0) + 0.5 * DYCD, -0.1 * DYCD, weiyiduan(JED + 1, 0) + 0.9 * DYCD, 0, "标线")
            AText(weiyiduan(JED + 1, 0) + 0.4 * DYCD, 0.5 * DXY, DXY, KX, "x", 0, "文本")
            ' Starting at 2 joins points 1 through JED+1, matching the verticals drawn at point 1
            ' and point JED+1.
            For N = 2 To JED + 1
                If Qmax > 0 Then Aline(weiyiduan(N - 1, 0), weiyiduan(N - 1, 2) / Qmax * BL, weiyiduan(N, 0), weiyiduan(N, 2) / Qmax * BL, "影响线")
            Next
            X = weiyiduan(1, 0) : Y1 = -1.5 * DXY
            For N = 1 To 11
                Aline(X, -0.05, X, 0.1, "标线")
                X1 = X - DXY : YX = Format(X, "0.0")
                AText(X1, Y1, DXY, KX, YX, 2, "文本")
                X = X + 10 * DYCD
            Next N
        End If

        X1 = weiyiduan(1, 0) + DYCD : Y1 = -BL * 1.2
        ' ZNEILISTR(0) is reused as the label for the element end, " 1" or " 2", taken from
        ' JTST(HZGK,3).
        If JTST(HZGK, 3) = 1 Then ZNEILISTR(0) = " 1" Else ZNEILISTR(0) = " 2"
        YX = "第" + CStr(HZGK) + "工况荷载对" + JTPSTR2(0, JTST(HZGK, 1)) + CStr(JTST(HZGK, 2)) + "号单元" + ZNEILISTR(0) + "端" + JTPSTR2(1, JTST(HZGK, 4)) + "影响线加载计算结果为：" + Format(SYHZ(HZGK), "0.000") + JTPSTR2(2, JTST(HZGK, 4))
        AText(X1, Y1, DXY, KX, YX, 0, "文本")
        ' One line per design load. Efficiency is |SYHZ(HZGK)/ZNEILI(N)|; for example, 80/100
        ' gives 0.800.
        For N = 1 To JTST(0, 1)
            Y1 = Y1 - 1.5 * DXY
            ' A pedestrian entry followed directly by a vehicle entry is reported as one sum. N is
            ' then advanced past the vehicle entry so it is not listed again.
            If ZNEILISTR(N) = "步道人群荷载" And ZNEILISTR(N + 1) = "汽车荷载" Then
                YX = "步道人群荷载" + "+" + "汽车荷载设计值为：" + Format((ZNEILI(N)) + (ZNEILI(N + 1)), "0.000") + JTPSTR2(2, JTST(HZGK, 4)) + ",其荷载效率为：" + Format(Math.Abs(SYHZ(HZGK) / ((ZNEILI(N)) + (ZNEILI(N + 1)))), "0.000")
                N = N + 1
            Else
                YX = ZNEILISTR(N) + "设计值为：" + Format(ZNEILI(N), "0.000") + JTPSTR2(2, JTST(HZGK, 4)) + ",其荷载效率为：" + Format(Math.Abs(SYHZ(HZGK) / ZNEILI(N)), "0.000")
            End If
            AText(X1, Y1, DXY, KX, YX, 0, "文本")
        Next

' Reached by falling through after the text, or by a jump from an error in the first part.
L0:
100:
        ' Clears the active error so that the new handler, L1, can take over. A handler set while
        ' an error is still active would not catch later errors.
        On Error GoTo -1
        On Error GoTo L1
        Dim Y0 As Single, X0 As Single
        ' Shifts the elevation so that a y of MAX(2) lands 30*DXY below the last text line. The
        ' shift subtracts Y0 from every y.
        Y0 = MAX(2) - Y1 + 30 * DXY

        KX = 0.0#
        X1 = 1000
        ' Finds the shortest side over all JED elements, measured from corner 1 to corners 5 and
        ' 2, starting from a cap of 1000. Labels use 0.3 of it, so a shortest side of 2 gives text
        ' height 0.6.
        For N = 1 To JED
            zfgd = Math.Sqrt((SXZ(N, 5) - SXZ(N, 1)) * (SXZ(N, 5) - SXZ(N, 1)) + (SXZ(N, 7) - SXZ(N, 3)) * (SXZ(N, 7) - SXZ(N, 3)))
            If X1 > zfgd Then X1 = zfgd
            zfgd = Math.Sqrt((SXZ(N, 2) - SXZ(N, 1)) * (SXZ(N, 2) - SXZ(N, 1)) + (SXZ(N, 4) - SXZ(N, 3)) * (SXZ(N, 4) - SXZ(N, 3)))
            If X1 > zfgd Then X1 = zfgd
        Next N
        zfgd = 0.3 * X1 : zfgd1 = zfgd * 1 : zfgd2 = zfgd * 2
        zfgd3 = zfgd * 3
        chicunxs = 100# : chicunwei = 1 : duich = 1
        ABCX = "桥面系"
        ' Each active element is drawn as the quadrilateral of corners (1,3), (2,4), (6,8) and
        ' (5,7). Elements after number JED go on the non-deck layer.
        For N = 1 To JE0
            If JEOR(N, 6) <> 0 Then
                Aline(SXZ(N, 1), SXZ(N, 3) - Y0, SXZ(N, 2), SXZ(N, 4) - Y0, ABCX)
                Aline(SXZ(N, 5), SXZ(N, 7) - Y0, SXZ(N, 1), SXZ(N, 3) - Y0, ABCX)
                Aline(SXZ(N, 5), SXZ(N, 7) - Y0, SXZ(N, 6), SXZ(N, 8) - Y0, ABCX)
                Aline(SXZ(N, 6), SXZ(N, 8) - Y0, SXZ(N, 2), SXZ(N, 4) - Y0, ABCX)

                If danyuanhao Then
                    X1 = 0.25 * (SXZ(N, 1) + SXZ(N, 2) + SXZ(N, 5) + SXZ(N, 6))
                    Y1 = 0.25 * (SXZ(N, 3) + SXZ(N, 4) + SXZ(N, 7) + SXZ(N, 8)) - Y0
                    ACircle(X1, Y1, zfgd1, "单元号")
                    YX = CStr(N)
                    AText(X1, Y1 - 0.3 * zfgd, zfgd, KX, YX, 1, "单元号")
                End If
            End If
            If N = JED Then ABCX = "非桥面系"
        Next N
        ABCX = "单元号"
        ' Maps the case's element to a global index: kind 1 adds JED, and kind 2 adds JED+FJED,
        ' capped at JE0. With JED = 20, element 3 of kind 1 becomes 23. The circle marks the
        ' midpoint of the chosen end.
        If JTST(HZGK, 1) < 3 Then
            N = JTST(HZGK, 2)
            If JTST(HZGK, 1) = 1 Then N = N + JED
            If JTST(HZGK, 1) = 2 Then N = N + JED + FJED
            If N > JE0 Then N = JE0
            If JTST(HZGK, 3) = 1 Then
                X2 = 0.5 * (SXZ(N, 1) + SXZ(N, 2)) : Y2 = 0.5 * (SXZ(N, 3) + SXZ(N, 4))
            Else
                X2 = 0.5 * (SXZ(N, 5) + SXZ(N, 6)) : Y2 = 0.5 * (SXZ(N, 7) + SXZ(N, 8))
            End If
            Y2 = Y2 - Y0
            W1 = 0.2 * Math.Abs(SXZ(N, 3) - SXZ(N, 4))

            ACircle(X2, Y2, W1, ABCX)
        End If

        Dim Y3 As Single
        Dim NJ As Long, j1 As Long

        Y3 = 1000
        ' A node's position is the mean of both corner points at every active element end that
        ' references it. End 1 uses columns 1–4 and end 2 uses columns 5–8, so NJ counts 2 per
        ' match. Y3 keeps the lowest node y for placing the plan view.
        For N = 1 To (JL0)
            NJ = 0 : X2 = 0 : Y2 = 0
            For J = 1 To JE0 - JSCB
                If JEOR(J, 6) <> 0 Then
                    For j1 = 1 To 2
                        If JEOR(J, j1) = N Then
                            NJ = NJ + 2
                            X2 = X2 + SXZ(J, (j1 - 1) * 4 + 1) + SXZ(J, (j1 - 1) * 4 + 2)
                            Y2 = Y2 + SXZ(J, (j1 - 1) * 4 + 3) + SXZ(J, (j1 - 1) * 4 + 4)
                        End If
                    Next j1
                End If
            Next J
            ' Nodes that no active element references are skipped, which avoids dividing by zero.
            If NJ = 0 Then Continue For
            X2 = X2 / NJ : Y2 = Y2 / NJ - Y0
            If Y3 > Y2 Then Y3 = Y2

            If JIEDIAN Then
                YX = CStr(N)
                AText(X2, Y2 - 0.5 * zfgd, zfgd1, KX, YX, 1, "节点号")
            End If
        Next
        For J = 1 To JLB
            ' Supports are stored after the elements, in rows JE0+1 onward.
            X2 = SXZ(JE0 + J, 1) : Y2 = SXZ(JE0 + J, 3) - Y0
            X2 = X2 : YX = CStr(J)
            AText(X2, Y2 - 3.5 * zfgd, zfgd, KX, YX, 1, "支撑")
            YX = "(" + FormatRD(SXZ(JE0 + J, 1) * chicunxs, chicunwei) + "," + FormatRD(SXZ(JE0 + J, 3) * chicunxs, chicunwei) + ")"
            ' Each flag in JLBR columns 2, 3 and 4 adds its own symbol: a triangle with a base, a
            ' vertical post with a base, or a box with a base. A support can show more than one.
            If JLBR(J, 2) > 0 Then
                Aline(X2, Y2, X2 - zfgd, Y2 - zfgd2, "支撑")
                Aline(X2, Y2, X2 + zfgd, Y2 - zfgd2, "支撑")
                Aline(X2 - zfgd2, Y2 - zfgd2, X2 + zfgd2, Y2 - zfgd2, "支撑")
            End If
            If JLBR(J, 3) > 0 Then
                Aline(X2, Y2, X2, Y2 - zfgd2, "支撑")
                Aline(X2 - zfgd2, Y2 - zfgd2, X2 + zfgd2, Y2 - zfgd2, "支撑")
            End If
            If JLBR(J, 4) > 0 Then
                Aline(X2 - zfgd, Y2, X2 - zfgd, Y2 - zfgd2, "支撑")
                Aline(X2 + zfgd, Y2, X2 + zfgd, Y2 - zfgd2, "支撑")
                Aline(X2 - zfgd2, Y2 - zfgd2, X2 + zfgd2, Y2 - zfgd2, "支撑")
                Aline(X2 - zfgd, Y2, X2 + zfgd, Y2, "支撑")
            End If
        Next J

        '集中荷载
        For N = 1 To JZZLS(HZGK)
            ' Only concentrated loads of type 3 are drawn. The y is LiMianZuoBiao_Z at the load's
            ' x plus the offset in column 2, and column 3 is passed as the magnitude.
            If JZZLXXI(N, HZGK) = 3 Then
                X2 = JZZLXXD(N, 0, HZGK) : Y2 = LiMianZuoBiao_Z(LXJH, X2) + JZZLXXD(N, 2, HZGK)
                drawjizhongli("集中力", X2, Y2 - Y0, 0, JZZLXXD(N, 3, HZGK))
            End If
        Next

        '车辆
        Dim H As Single, W As Single
        ' H, from QCLXD(0,1), is the wheel radius and the unit for the vehicle outline.
        H = QCLXD(0, 1)
        For N = 1 To QCHZS(HZGK)
            X2 = QCHZXXD(N, 1, HZGK)
            W = X2
            For J = 1 To 5 '计算每辆车竖向集中力的位置
                If J > 1 Then
                    ' Each later axle moves by the spacing QCLXD(type,2J-1) times QCHZXXI(N,2).
                    ' With a start of 10, a spacing of 3 and a multiplier of 1, axle 2 sits at 13.
                    ' An axle is drawn only when its load, QCLXD(type,2J), is nonzero.
                    X2 = X2 + QCHZXXI(N, 2, HZGK) * QCLXD(QCHZXXI(N, 1, HZGK), 2 * J - 1)
                End If
                If Math.Abs(QCLXD(QCHZXXI(N, 1, HZGK), 2 * J)) > 0 Then
                    Y2 = LiMianZuoBiao_Z(LXJH, X2) : Y2 = Y2 + H : Y2 = Y2 - Y0
                    ACircle(X2, Y2, H, "汽车")
                End If
            Next J
            ' The body runs from 2H past the last axle position back to 2H before the first. It is
            ' 4H tall, with a cab roof up to 7H. Its base y is the y of the last axle that was
            ' drawn.
            X2 = X2 + QCHZXXI(N, 2, HZGK) * 2 * H
            W = W - QCHZXXI(N, 2, HZGK) * 2 * H
            Aline(X2, Y2, W, Y2, "汽车") : Aline(X2, Y2, X2, Y2 + 4 * H, "汽车")
            Aline(X2, Y2 + 4 * H, W, Y2 + 4 * H, "汽车")
            Aline(W, Y2 + 4 * H, W, Y2, "汽车")
            Aline(W, Y2 + 4 * H, W + QCHZXXI(N, 2, HZGK) * 2 * H, Y2 + 7 * H, "汽车")
            Aline(W + QCHZXXI(N, 2, HZGK) * 6 * H, Y2 + 7 * H, W + QCHZXXI(N, 2, HZGK) * 2 * H, Y2 + 7 * H, "汽车")
            Aline(W + QCHZXXI(N, 2, HZGK) * 6 * H, Y2 + 7 * H, W + QCHZXXI(N, 2, HZGK) * 6 * H, Y2 + 4 * H, "汽车")
        Next

        '绘制平面图
        Dim qX As Single, qY As Single, QJ As Single
        ' The start and end stations are converted to plan coordinates. The angle between them
        ' orients every later plan point through changeXY.
        PingMianZuoBiao_X_Y(qX, qY, QJ, SXZ(1, 1), 0)
        PingMianZuoBiao_X_Y(X0, H, QJ, SXZ(JED, 5), 0)
        QJ = Angle_p1_p2(qX, qY, X0, H)
        PMSXZB()
        PMSIZE(X2, Y2, X0, H)

        ' Places the plan view below the elevation, using Y3, the lowest node level found there. H
        ' enters the offset with whatever value the preceding calls left in it.
        ABCX = "桥面系" : Y0 = -Y3 + 30 * DXY + H
        For N = 1 To JED
            If JEOR(N, 6) <> 0 Then
                Aline(SXZBPM(N, 1), SXZBPM(N, 2) - Y0, SXZBPM(N, 3), SXZBPM(N, 4) - Y0, ABCX)
                Aline(SXZBPM(N, 1), SXZBPM(N, 2) - Y0, SXZBPM(N, 5), SXZBPM(N, 6) - Y0, ABCX)
                Aline(SXZBPM(N, 3), SXZBPM(N, 4) - Y0, SXZBPM(N, 7), SXZBPM(N, 8) - Y0, ABCX)
                Aline(SXZBPM(N, 5), SXZBPM(N, 6) - Y0, SXZBPM(N, 7), SXZBPM(N, 8) - Y0, ABCX)
                If danyuanhao Then
                    X1 = 0.25 * (SXZBPM(N, 1) + SXZBPM(N, 3) + SXZBPM(N, 5) + SXZBPM(N, 7))
                    Y1 = 0.25 * (SXZBPM(N, 2) + SXZBPM(N, 4) + SXZBPM(N, 6) + SXZBPM(N, 8)) - Y0
                    ACircle(X1, Y1, zfgd1, "单元号")
                    YX = CStr(N)
                    AText(X1, Y1 - 0.3 * zfgd, zfgd, KX, YX, 1, "单元号")
                End If
            End If
        Next N
        Dim JMKD As Single, Lw As Integer, WeiZhi As Integer
        Dim YXFS As Integer, DanYuanHao1 As Integer, JieDianHao As Single
        Lw = 1 : WeiZhi = 1 : YXFS = 0 : DanYuanHao1 = 0
        JieDianHao = 0
        ' Support lines in plan extend ±0.6 of JieMianKuanDu, called with fixed arguments, across
        ' the centreline.
        JMKD = 0.6 * JieMianKuanDu(Lw, WeiZhi, YXFS, DanYuanHao1, JieDianHao)

        Dim PMJ As Single

        '支撑 
        For N = 1 To JLB
            If JLBR(N, 3) > 0 Then
                PingMianZuoBiao_X_Y(X2, Y2, PMJ, SXZ(JE0 + N, 1), -JMKD)
                changeXY(X2, Y2, qX, qY, QJ) : X2 = X2 : Y2 = Y2 - Y0

                PingMianZuoBiao_X_Y(X0, H, PMJ, SXZ(JE0 + N, 1), JMKD)
                changeXY(X0, H, qX, qY, QJ) : X0 = X0 : H = H - Y0

                Aline(X2, Y2, X0, H, "支撑")
            End If
        Next
        ABCX = "单元号"
        ' Uses the same element mapping as the elevation. JMKD is reused here as the station of
        ' the loaded end, and the circle radius is 0.1 of the element's plan width.
        If JTST(HZGK, 1) < 3 Then
            N = JTST(HZGK, 2)
            If JTST(HZGK, 1) = 1 Then N = N + JED
            If JTST(HZGK, 1) = 2 Then N = N + JED + FJED
            If N > JE0 Then N = JE0
            If JTST(HZGK, 3) = 1 Then
                JMKD = 0.5 * (SXZ(N, 1) + SXZ(N, 2))
            Else
                JMKD = 0.5 * (SXZ(N, 5) + SXZ(N, 6))
            End If
            PingMianZuoBiao_X_Y(X2, Y2, PMJ, JMKD, 0)
            changeXY(X2, Y2, qX, qY, QJ) : X2 = X2 : Y2 = Y2 - Y0
            W1 = 0.1 * Math.Abs(SXZBPM(N, 2) - SXZBPM(N, 4))
            ACircle(X2, Y2, W1, ABCX)
        End If

        Dim JZDX As Single, BKD As Single
        ABCX = "集中力"
        ' The plan markers for loads and wheels have radius JZDX/3, where JZDX is the same value
        ' as H in the elevation.
        JZDX = QCLXD(0, 1) '集中力的大小
        For N = 1 To JZZLS(HZGK)
            If JZZLXXI(N, HZGK) = 3 Then
                PingMianZuoBiao_X_Y(X2, Y2, PMJ, JZZLXXD(N, 0, HZGK), JZZLXXD(N, 1, HZGK))
                changeXY(X2, Y2, qX, qY, QJ) : X2 = X2 : Y2 = Y2 - Y0
                ACircle(X2, Y2, JZDX / 3, ABCX)
            End If
        Next


        '车辆
        Dim QCKD As Single

        ABCX = "汽车"
        For N = 1 To QCHZS(HZGK)
            ' Each axle draws two wheels, placed half the vehicle width QCLXD(type,1) either side
            ' of the lateral position QCHZXXD(N,2).
            BKD = QCLXD(QCHZXXI(N, 1, HZGK), 1) / 2 '半车宽
            X0 = QCHZXXD(N, 1, HZGK) : JMKD = X0
            For J = 1 To 5 '计算每辆车竖向集中力的位置
                If J > 1 Then
                    X0 = X0 + QCHZXXI(N, 2, HZGK) * QCLXD(QCHZXXI(N, 1, HZGK), 2 * J - 1)
                End If
                If Math.Abs(QCLXD(QCHZXXI(N, 1, HZGK), 2 * J)) > 0 Then
                    PingMianZuoBiao_X_Y(X2, Y2, PMJ, X0, QCHZXXD(N, 2, HZGK) + BKD)
                    changeXY(X2, Y2, qX, qY, QJ) : X2 = X2 : Y2 = Y2 - Y0
                    ACircle(X2, Y2, JZDX / 3, ABCX)

                    PingMianZuoBiao_X_Y(X2, Y2, PMJ, X0, QCHZXXD(N, 2, HZGK) - BKD)
                    changeXY(X2, Y2, qX, qY, QJ) : X2 = X2 : Y2 = Y2 - Y0
                    ACircle(X2, Y2, JZDX / 3, ABCX)
                End If
            Next J

            ' The body rectangle spans QCKD to JMKD lengthwise and ±(BKD+JZDX) across. The lines
            ' below trace three sides, and the last one closes the rectangle back at the first
            ' corner.
            QCKD = X0 + QCHZXXI(N, 2, HZGK) * 2 * JZDX
            JMKD = JMKD - QCHZXXI(N, 2, HZGK) * 2 * JZDX
            PingMianZuoBiao_X_Y(X2, Y2, PMJ, QCKD, QCHZXXD(N, 2, HZGK) - BKD - JZDX)
            changeXY(X2, Y2, qX, qY, QJ) : X2 = X2 : Y2 = Y2 - Y0
            PingMianZuoBiao_X_Y(X0, H, PMJ, QCKD, QCHZXXD(N, 2, HZGK) + BKD + JZDX)
            changeXY(X0, H, qX, qY, QJ) : X0 = X0 : H = H - Y0
            Aline(X2, Y2, X0, H, ABCX)
            PingMianZuoBiao_X_Y(X2, Y2, PMJ, JMKD, QCHZXXD(N, 2, HZGK) + BKD + JZDX)
            changeXY(X2, Y2, qX, qY, QJ) : X2 = X2 : Y2 = Y2 - Y0
            Aline(X2, Y2, X0, H, ABCX)
            PingMianZuoBiao_X_Y(X0, H, PMJ, JMKD, QCHZXXD(N, 2, HZGK) - BKD - JZDX)
            changeXY(X0, H, qX, qY, QJ) : X0 = X0 : H = H - Y0
            Aline(X2, Y2, X0, H, ABCX)

            '补画一根线
            PingMianZuoBiao_X_Y(X2, Y2, PMJ, QCKD, QCHZXXD(N, 2, HZGK) - BKD - JZDX)
            changeXY(X2, Y2, qX, qY, QJ) : X2 = X2 : Y2 = Y2 - Y0
            Aline(X2, Y2, X0, H, ABCX)

        Next


        EndAcad()
        MainForm.Cursor = Cursors.Default
        MsgBox("荷载效应计算结果图绘制完，请在AutoCAD中打开" + OUTPath + _
               "BLT_" + "荷载效应计算结果.dxf文件察看！", 0, "桥梁荷载试验分析系统——BLT")
        ' Prevents the success path from running into the L1 error handler.
        Exit Sub
L1:
        ' Any error after L0 ends here. The cursor is reset and the drawing is closed even though
        ' it is incomplete.
        MsgBox("影响线数据有误，无法形成计算结果.dxf文件！重新计算后再试 ！", 0, "桥梁荷载试验分析系统——BLT")
        MainForm.Cursor = Cursors.Default
        EndAcad()
    End Sub

End Module
