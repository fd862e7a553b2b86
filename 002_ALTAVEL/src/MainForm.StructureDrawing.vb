' Paints a structure view onto a PictureBox during its Paint event, working only through shared
' form fields and drawing helpers such as pLine, pString, pFillcircle and DrawDIM. DRAW paints in
' a fixed order: element outlines and labels, JM markers, highlighted end edges, node numbers,
' supports, bar polylines, the HZ drawing, dimension chains, point markers and axis symbols, so
' later layers paint over earlier ones. The CCBZTU, CCBZTU1 and CCBZTU2 flags choose the outline
' style and which dimension chain is built, and JDWY_YN replaces labels with a red offset outline.
' Element corners come from SXZ rows 1 to JE0, and support points come from the rows after JE0.
Option Strict Off
Option Explicit On

Imports System.Math
Imports Infragistics.Win.UltraWinToolbars

Partial Public Class MainForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The Draw* arguments pick one item to show in red or to draw alone: an element number, a
    ''' support, a bar group, a JEOR column-5 value and a JEOR column-3/4 value. Every coordinate
    ''' passed to the helpers is in model units, not pixels.
    ''' </summary>
    Private Sub DRAW(ByVal p As PictureBox, ByVal e As PaintEventArgs, ByVal DrawDanYuan As Integer, ByVal DrawZhiDian As Integer, ByVal DrawGangjin As Integer, ByVal DrawCailiao As Integer, ByVal DrawJiemian As Integer)
        Dim wc, Z, H, i, J, K, H1, t, i1, J1, Wcg, IPMAX As Integer
        Dim SCIP0() As Single
        Dim LL As Color
        Dim Xmin, Xmax, Ymin, Ymax, DW As Single
        Dim JZX As Single
        Dim ZZZ As String
        Dim HCHA, D1, D2, midx, midy, X1, Y1, Zj, KZH, A1 As Single
        Dim XD() As Single
        Const KK As Integer = 500
        Dim IPxy(KK) As Integer

        ' Any runtime error skips only the failing statement, so a bad index drops a line or label
        ' and painting goes on.
        On Error Resume Next
        If daoxiandian_err Then Exit Sub

        ' DW is ten pixels' width in model units and sizes every text offset, dot and tick below.
        ' For example, a model span of 50 on a 500-pixel box gives DW = 1.
        DW = 10 * (XmaxA(0) - XminA(0)) / p.Width
        ' Only rows with JEOR(H,6) > 0 are drawn. SXZ columns pair up as corners (1,3), (2,4),
        ' (5,7) and (6,8), with x first.
        For H = 1 To JE0
            If JEOR(H, 6) > 0 Then
                LL = Color.FromArgb(0, 0, 0)
                If CurrentKJJM > 0 Then ' 显示解析验算时的内容
                    ' str_IntNo fills IPxy with J numbers parsed from the string. While
                    ' CurrentKJJM is set, only those rows turn red, and the DrawDanYuan and
                    ' DrawCailiao highlights are ignored.
                    str_IntNo(KJLGXXSTR(CurrentKJJM), IPxy, J)
                    For K = 1 To J
                        If H = IPxy(K) Then
                            LL = Color.FromArgb(255, 0, 0)
                            ' The jump stops the search at the first match.
                            GoTo 10
                        End If
                    Next K
                ElseIf (DrawDanYuan = H) Or (DrawCailiao = JEOR(H, 5)) Then
                    LL = Color.FromArgb(255, 0, 0)
                End If
10:


                ' In these views, rows up to JED show only their two long edges, with an end edge
                ' closing the chain at row 1 and at row JED.
                If (CCBZTU = True) Or (CCBZTU2 = True) Then
                    If H <= JED Then
                        pLine(0, p, e, SXZ(H, 1), SXZ(H, 3), SXZ(H, 5), SXZ(H, 7), LL)
                        pLine(0, p, e, SXZ(H, 2), SXZ(H, 4), SXZ(H, 6), SXZ(H, 8), LL)
                        If H = 1 Then pLine(0, p, e, SXZ(H, 1), SXZ(H, 3), SXZ(H, 2), SXZ(H, 4), LL)
                        If H = JED Then
                            pLine(0, p, e, SXZ(H, 5), SXZ(H, 7), SXZ(H, 6), SXZ(H, 8), LL)
                            GoTo L1
                        End If
                        GoTo L1
                    End If

                    ' A row after JED gets the full four-sided outline if its JEOR column 3 or 4
                    ' equals any support's JLBR(K,1).
                    For K = 1 To JLB
                        For J = 3 To 4
                            If JEOR(H, J) = JLBR(K, 1) Then GoTo L0
                        Next J
                    Next K
                    If SXZ(H, 3) > 0 Or SXZ(H, 8) > 0 Then pLine(0, p, e, SXZ(H, 1), SXZ(H, 3), SXZ(H, 5), SXZ(H, 7), LL) : pLine(0, p, e, SXZ(H, 6), SXZ(H, 8), SXZ(H, 2), SXZ(H, 4), LL)
                    ' End edges are added only where the row's x lines up with the start of row 1
                    ' or the end of row JED.
                    If SXZ(H, 1) = SXZ(1, 1) Then
                        pLine(0, p, e, SXZ(H, 1), SXZ(H, 3), SXZ(H, 2), SXZ(H, 4), LL)
                    End If
                    If SXZ(H, 2) = SXZ(JED, 2) Then
                        pLine(0, p, e, SXZ(H, 5), SXZ(H, 7), SXZ(H, 6), SXZ(H, 8), LL)
                    End If
                    GoTo L1
                End If

L0:
200:
                ' Full outline, traced corner 1 to 2, 2 to 6, 6 to 5 and 5 back to 1.
                pLine(0, p, e, SXZ(H, 1), SXZ(H, 3), SXZ(H, 2), SXZ(H, 4), LL)
                pLine(0, p, e, SXZ(H, 5), SXZ(H, 7), SXZ(H, 1), SXZ(H, 3), LL)
                pLine(0, p, e, SXZ(H, 5), SXZ(H, 7), SXZ(H, 6), SXZ(H, 8), LL)
                pLine(0, p, e, SXZ(H, 6), SXZ(H, 8), SXZ(H, 2), SXZ(H, 4), LL)


L1:
                If JDWY_YN = True Then
                    Dim XYA(3), XYB(3) As Single
                    ' Corners 1 and 2 move by the JDWY offset of node JEOR(H,1), and corners 5 and
                    ' 6 by that of JEOR(H,2), giving a red outline of the moved shape.
                    XYA(0) = SXZ(H, 1) + JDWY(JEOR(H, 1), 0) : XYB(0) = SXZ(H, 3) + JDWY(JEOR(H, 1), 1)
                    XYA(1) = SXZ(H, 2) + JDWY(JEOR(H, 1), 0) : XYB(1) = SXZ(H, 4) + JDWY(JEOR(H, 1), 1)
                    XYA(2) = SXZ(H, 5) + JDWY(JEOR(H, 2), 0) : XYB(2) = SXZ(H, 7) + JDWY(JEOR(H, 2), 1)
                    XYA(3) = SXZ(H, 6) + JDWY(JEOR(H, 2), 0) : XYB(3) = SXZ(H, 8) + JDWY(JEOR(H, 2), 1)

                    pLine(0, p, e, XYA(0), XYB(0), XYA(1), XYB(1), Color.Red)
                    pLine(0, p, e, XYA(2), XYB(2), XYA(0), XYB(0), Color.Red)
                    pLine(0, p, e, XYA(2), XYB(2), XYA(3), XYB(3), Color.Red)
                    pLine(0, p, e, XYA(3), XYB(3), XYA(1), XYB(1), Color.Red)
                ElseIf (CCBZTU = False) And (CCBZTU2 = False) Then

                    If (danyuanhao) Or (DrawDanYuan = H) Then
                        ' The number sits at the average of the four corner points, shifted half a
                        ' DW left and up so the text is roughly centred.
                        Xmin = (SXZ(H, 1) + SXZ(H, 2) + SXZ(H, 5) + SXZ(H, 6)) / 4 - 0.5 * DW
                        Ymin = (SXZ(H, 3) + SXZ(H, 4) + SXZ(H, 7) + SXZ(H, 8)) / 4 + 0.5 * DW

                        pString(0, p, e, CStr(H), Xmin, Ymin, Color.FromArgb(255, 0, 0))
                    End If

                End If

            End If
        Next H

        ' Entries sharing the same JTST columns 2 and 3 get the same JM number, numbered in order
        ' of first appearance. For example, pairs (3,1), (5,2), (3,1) give JMZ = 1, 2, 1.
        ' yuanJEjieDIAN marks later duplicates so they are not given a new number.
        If CCBZTU2 Then
            Dim yuanJEjieDIAN(HZGKZS) As Boolean
            JMZ = New Integer(HZGKZS) {}
            J = 0
            For H = 1 To HZGKZS
                If yuanJEjieDIAN(H) = False Then
                    J = J + 1
                    JMZ(H) = J
                    For i = H + 1 To HZGKZS
                        If JTST(H, 2) = JTST(i, 2) And JTST(H, 3) = JTST(i, 3) Then
                            JMZ(i) = JMZ(H)
                            yuanJEjieDIAN(i) = True
                        End If
                    Next i
                End If
            Next H
            For H = 1 To HZGKZS
                If Not JTST Is Nothing Then
                    ' The bar and its label are placed from Xmin, Ymin and KZH as they stand after
                    ' DRAWKZJM. The bar is 0.5·DW wide and KZH + 2.5·DW tall.
                    DRAWKZJM(JTST(H, 1), JTST(H, 2), JTST(H, 3), Xmin, Ymin, KZH)

                    pFillRectangle(0, p, e, Xmin, Ymin, 0.5 * DW, KZH + 2.5 * DW, Color.Green)

                    pString(0, p, e, "JM" + CStr(JMZ(H)), Xmin - DW, Ymin - KZH, Color.FromArgb(255, 0, 0))
                End If
            Next H
        ElseIf kzjmshow And (kzjmhao <= HZGKZS) And (Not JTST Is Nothing) Then

            ' JMZ is filled only by the branch above, so this label uses numbers from the last
            ' paint where CCBZTU2 was set.
            DRAWKZJM(JTST(kzjmhao, 1), JTST(kzjmhao, 2), JTST(kzjmhao, 3), Xmin, Ymin, KZH)

            pFillRectangle(0, p, e, Xmin, Ymin, 0.5 * DW, KZH + 2.5 * DW, Color.Green)
            pString(0, p, e, "JM" + CStr(JMZ(kzjmhao)), Xmin - DW, Ymin - KZH, Color.FromArgb(255, 0, 0))
        End If

        If (DrawJiemian > 0) And (Not JDWY_YN) Then
            '##########截面边线
            LL = Color.FromArgb(255, 0, 0)
            For H = 1 To JE0
                If JEOR(H, 6) > 0 Then
                    For i = 0 To 1
                        If JEOR(H, 3 + i) = DrawJiemian Then
                            Dim N1, N2 As Integer
                            ' i = 0 picks the start edge (corners 1 to 2), and i = 1 picks the far
                            ' edge (corners 5 to 6).
                            N1 = 1 + i * 4 : N2 = 3 + i * 4
                            pLine(0, p, e, SXZ(H, N1), SXZ(H, N2), SXZ(H, N1 + 1), SXZ(H, N2 + 1), LL)
                        End If
                    Next i
                End If
            Next H
        End If
        If JIEDIAN = True And Not JDWY_YN Then

            '#######结点编号
            For J = 1 To JL0

                ' The label goes at the average of the end-edge midpoints of all drawn rows
                ' meeting at J. For example, midpoints (2,0) and (2,1) put it at (2,0.5). If no
                ' row meets J, t stays 0 and nothing is drawn.
                midx = 0 : midy = 0 : t = 0

                For i = 1 To JE0
                    If JEOR(i, 6) > 0 Then
                        If JEOR(i, 1) = J Then
                            midx = midx + (SXZ(i, 1) + SXZ(i, 2)) / 2 '注意到CCBZ的情形
                            midy = midy + (SXZ(i, 3) + SXZ(i, 4)) / 2
                            t = t + 1
                        End If
                        If JEOR(i, 2) = J Then
                            midx = midx + (SXZ(i, 6) + SXZ(i, 5)) / 2
                            midy = midy + (SXZ(i, 7) + SXZ(i, 8)) / 2
                            t = t + 1
                        End If
                    End If
                Next i

                If t > 0 Then
                    midx = midx / t : midy = midy / t
                    ' The white square is drawn first as a backing so the blue number stays
                    ' readable over lines.
                    ZZZ = "■"
                    pString(0, p, e, ZZZ, midx - 0.5 * DW, midy + 0.5 * DW, Color.White)
                    pString(0, p, e, CStr(J), midx - 0.5 * DW, midy + 0.5 * DW, Color.Blue)
                End If

            Next J

        End If

        For H1 = 1 To JLB
            If H1 = DrawZhiDian Then
                LL = Color.FromArgb(255, 0, 0)
            Else
                LL = Color.FromArgb(0, 0, 255)
            End If
            ' Support H1 is placed at SXZ row JE0 + H1. A JLBR column 4 value draws symbol kind 2
            ' alone; otherwise columns 2, 3 and 5 add kinds 1, 0 and 3, which can combine.
            Ymin = SXZ(JE0 + H1, 3) : Xmin = SXZ(JE0 + H1, 1)
            If JLBR(H1, 4) > 0 Then
                DrawZC(Xmin, Ymin, 2, p, e, LL)
            Else
                If JLBR(H1, 2) > 0 Then DrawZC(Xmin, Ymin, 1, p, e, LL)
                If JLBR(H1, 3) > 0 Then DrawZC(Xmin, Ymin, 0, p, e, LL)
                If JLBR(H1, 5) > 0 Then DrawZC(Xmin, Ymin, 3, p, e, LL)
            End If
            If CCBZTU = True Then pString(0, p, e, CStr(H1) + "#", Xmin - DW, Ymin - 2 * DW, Color.FromArgb(255, 0, 0))
        Next

        If (GANGSHU Or (DrawGangjin >= 0)) And (Not JDWY_YN) Then

            '###############画钢筋########################
            J1 = 0
            For i = 1 To JC0

                If (GANGSHU Or (DrawGangjin = i)) Then
                    ' The point count grows with the number of points in group i and with twice
                    ' the model length. For example, JNC0 = 4 and a span of 30 give 3·60 + 8 =
                    ' 188.
                    i1 = (JNC0(i) - 1) * CInt((SXZ(JED, 5) - SXZ(1, 1)) * 2!) + 8

                    ReDim xbj1(i1), ybj1(i1), CENT_Z(i1), GangshuTZ(i1)
                    Dim SCIP1() As Integer = New Integer(i1) {}
                    ' SCIP0 saves group i's SCIP column 1 so it can be put back after the per-pass
                    ' shifts below.
                    ReDim SCIP0(JNC0(i))
                    If JTCN(i, 0) > 1 Then
                        For K = 1 To JNC0(i)
                            SCIP0(K) = SCIP(J1 + K, 1)
                        Next K
                    End If
                    For Wcg = 1 To JTCN(i, 0)
                        If Not yylzbjs3D(i, i1, xbj1, ybj1, CENT_Z, GangshuTZ, IPMAX, SCIP1) Then Exit For

                        For wc = 1 To JTCN(i, 4)
                            ' The colour is set inside the loop because the circle loop below
                            ' leaves LL yellow or red.
                            If i = GangJinShow Then LL = Color.Blue Else LL = Color.Green
                            For Z = 2 To i1
                                pLine(0, p, e, xbj1(Z - 1), ybj1(Z - 1), xbj1(Z), ybj1(Z), LL)
                            Next Z

                            If Currentrowindex2 > 0 Then '需要绘曲线对应的小圆圈
                                D1 = 0.4 * DW : D2 = 0.4 * DW
                                For Z = 0 To IPMAX
                                    ' And binds tighter than Or here. A point is yellow if it is
                                    ' the first point with Currentrowindex2 = 1, the last point
                                    ' with Currentrowindex2 = JNC0(i), or index (Currentrowindex2
                                    ' − 1)·3 − 1. For example, Currentrowindex2 = 3 marks Z = 5.
                                    If Z = 0 And Currentrowindex2 = 1 Or Z = IPMAX And Currentrowindex2 = JNC0(i) Or Z = (Currentrowindex2 - 1) * 3 - 1 Then
                                        LL = Color.Yellow
                                    Else
                                        LL = Color.Red
                                    End If
                                    pFillcircle(0, p, e, xbj1(SCIP1(Z)), ybj1(SCIP1(Z)), D1, D2, LL)
                                Next Z

                            End If
                            For Z = 1 To i1
                                ' Each repeat of wc draws the same curve shifted by yylpmcsR(i,1)
                                ' in y.
                                ybj1(Z) = ybj1(Z) + yylpmcsR(i, 1)
                            Next Z

                        Next wc

                        If JTCN(i, 0) > 1 Then
                            For K = 1 To JNC0(i)
                                ' Shifts group i's SCIP rows by yylpmcsR(i,2) before the next Wcg
                                ' pass recomputes the curve. These rows are restored from SCIP0
                                ' after the loop.
                                SCIP(J1 + K, 1) = SCIP(J1 + K, 1) + yylpmcsR(i, 2)
                            Next K
                        End If

                    Next Wcg
                    If JTCN(i, 0) > 1 Then
                        For K = 1 To JNC0(i)
                            SCIP(J1 + K, 1) = SCIP0(K)
                        Next K
                    End If

                End If

                ' J1 advances for every group, drawn or not, so SCIP rows J1+1 to J1+JNC0(i)
                ' always belong to group i.
                J1 = J1 + JNC0(i)

            Next i
        End If

        If HZGK > 0 Then
            If (CCBZTU1 = False) And (CCBZTU2 = False) Then
                DrawHZ(p, e)
            End If
        End If

        ' The floor applies only to the dimensions and markers drawn from here on.
        If DW < 0.2 Then DW = 0.2
        If CCBZTU Then
            ReDim XD(JLB + QCHZS(HZGK) + 2)
            ' XD(1) and XD(2) are the x at the start of row 1 and the end of row JED. Further x
            ' positions follow from index 3, and K ends as the last filled index.
            XD(1) = SXZ(1, 1) : XD(2) = SXZ(JED, 5)
            K = 2
            For H1 = JE0 + 1 To JE0 + JLB + QCHZS(HZGK)
                K = K + 1
                If H1 < JE0 + JLB + 1 Then
                    XD(K) = SXZ(H1, 1)
                Else
                    XD(K) = QCHZXXD(H1 - JE0 - JLB, 1, HZGK)
                End If
            Next H1

            paixu(0.005!, K, XD)

            Ymax = -10000 : Xmax = 10000
            For H = 1 To JE0
                For i = 0 To 1
                    For J = 3 To 4
                        ' Ymax becomes the highest y among all corners, through columns 3, 4, 7
                        ' and 8.
                        If Ymax < SXZ(H, 4 * i + J) Then Ymax = SXZ(H, 4 * i + J)
                    Next J
                Next i
            Next H


            Xmin = XD(1) : Xmax = XD(K)
            For H = 2 To K
                ' Positions become spans, each one minus the one before, so DrawDIM gets K−1 parts
                ' starting at XD(1). For example, 0, 10, 25 give spans 10 and 15.
                XD(H - 1) = XD(H) - XD(H - 1)
            Next H
            If QCHZS(HZGK) > 0 Then ZJ = 10 * QCLXD(0, 1) Else ZJ = DW

            DrawDIM(0, p, e, K - 1, Xmin, Ymax + ZJ, XD, 0)

        ElseIf CCBZTU1 Then
            ReDim XD(JLB + 1 + 2)
            XD(1) = SXZ(1, 1) : XD(2) = SXZ(JED, 5)
            K = 2
            For H1 = JE0 + 1 To JE0 + JLB + 1
                K = K + 1
                If H1 < JE0 + JLB + 1 Then
                    XD(K) = SXZ(H1, 1)
                Else
                    ' Adds the midpoint of one end edge of element JTST(HZGK,2). JTST column 3 = 1
                    ' reads x columns 1 and 2, and a value of 2 reads columns 5 and 6.
                    XD(K) = (SXZ(JTST(HZGK, 2), 4 * (JTST(HZGK, 3) - 1) + 1) + SXZ(JTST(HZGK, 2), 4 * (JTST(HZGK, 3) - 1) + 2)) / 2
                End If
            Next H1

            paixu(0.005!, K, XD)

            Ymax = -10000 : Xmax = 10000
            For H = 1 To JE0
                For i = 0 To 1
                    For J = 3 To 4
                        If Ymax < SXZ(H, 4 * i + J) Then Ymax = SXZ(H, 4 * i + J)
                    Next J
                Next i
            Next H

            Xmin = XD(1) : Xmax = XD(K)
            For H = 2 To K
                XD(H - 1) = XD(H) - XD(H - 1)
            Next H

            DrawDIM(0, p, e, K - 1, Xmin, Ymax + 2 * DW, XD, 0)

        ElseIf CCBZTU2 Then
            ReDim XD(JLB + HZGKZS + 2)
            XD(1) = SXZ(1, 1) : XD(2) = SXZ(JED, 5)
            K = 2
            For H1 = JE0 + 1 To JE0 + JLB + HZGKZS
                K = K + 1
                If H1 < JE0 + JLB + 1 Then
                    XD(K) = SXZ(H1, 1)
                Else
                    XD(K) = (SXZ(JTST(H1 - JE0 - JLB, 2), 4 * (JTST(H1 - JE0 - JLB, 3) - 1) + 1) + SXZ(JTST(H1 - JE0 - JLB, 2), 4 * (JTST(H1 - JE0 - JLB, 3) - 1) + 2)) / 2
                End If
            Next H1

            paixu(0.005!, K, XD)

            Ymax = -10000 : Xmax = 10000
            For H = 1 To JE0
                For i = 0 To 1
                    For J = 3 To 4
                        If Ymax < SXZ(H, 4 * i + J) Then Ymax = SXZ(H, 4 * i + J)
                    Next J
                Next i
            Next H


            Xmin = XD(1) : Xmax = XD(K)
            For H = 2 To K
                XD(H - 1) = XD(H) - XD(H - 1)
            Next H

            DrawDIM(0, p, e, K - 1, Xmin, Ymax + 2 * DW, XD, 0)

        Else
            '############尺寸标注
            ReDim XD(JLB + 2)
            XD(1) = SXZ(1, 1) : XD(2) = SXZ(JED, 5)
            K = 2
            For H1 = JE0 + 1 To JE0 + JLB

                ' Only supports whose JLBR columns 5 and 6 bracket JST0 (column 5 ≤ JST0 < column
                ' 6) add a position.
                If JLBR(H1 - JE0, 5) <= JST0 And JLBR(H1 - JE0, 6) > JST0 Then
                    K = K + 1
                    XD(K) = SXZ(H1, 1)
                End If
            Next H1

            paixu(0.005!, K, XD)

            Ymax = -10000 : Xmax = 10000
            For i = 1 To JE0
                For H = 0 To 1
                    For J = 3 To 4
                        If Ymax < SXZ(i, 4 * H + J) Then Ymax = SXZ(i, 4 * H + J)
                        ' Here Xmax is reused to track the lowest corner y, and XD(0) keeps that
                        ' corner's x (column J−2 pairs with y column J).
                        If Xmax > SXZ(i, 4 * H + J) Then Xmax = SXZ(i, 4 * H + J) : XD(0) = SXZ(i, 4 * H + J - 2)
                    Next J
                Next H
            Next i


            Xmin = XD(1) : X1 = XD(K)
            For H = 2 To K
                XD(H - 1) = XD(H) - XD(H - 1)
            Next H

            DrawDIM(0, p, e, K - 1, Xmin, Ymax + DW, XD, 0)

            ' Xmin becomes the LiMianZuoBiao_Z value at that x. If it lies more than half the
            ' height above the lowest point, one vertical span from lowest to highest is drawn.
            ' Otherwise two spans are drawn, split at Xmin. For example, low 0, high 10 and Xmin 3
            ' give spans 3 and 7.
            Xmin = LiMianZuoBiao_Z(LXJH, XD(0))
            If (Xmax - Xmin) < 0.5 * (Xmax - Ymax) Then
                XD(1) = Ymax - Xmax
                DrawDIM(0, p, e, 1, X1 + 2 * DW, Xmax, XD, 90.0!)
            Else
                XD(2) = Ymax - Xmin
                XD(1) = Xmin - Xmax
                DrawDIM(0, p, e, 2, X1 + 2 * DW, Xmax, XD, 90.0!)
            End If
        End If

        If BZYDSHU > 0 Then
            ' For values other than 1 and 2, LL keeps the colour last set above.
            If CedianXXI(Currentrowindex + 1) = 1 Then
                LL = Color.Red
            ElseIf CedianXXI(Currentrowindex + 1) = 2 Then
                LL = Color.Blue
            End If
            ' A point within 0.005 of the origin, summed over both coordinates, gets no dot.
            If Abs(BZYDS_xy(0, 0)) + Abs(BZYDS_xy(0, 1)) > 0.005 Then
                pFillcircle(0, p, e, BZYDS_xy(0, 0), BZYDS_xy(0, 1), DW, DW, LL)
            End If
20:
            If BZYDSHU = 1 Then
                ' Cos and Sin take radians, so the product is used as radians. Its absolute value
                ' is negated, so the tick of length 2·DW never points above the horizontal, and it
                ' is skipped for ±90.
                HCHA = BZYDS_xy(2, 1) * JIAODU_HUDU
                X1 = BZYDS_xy(0, 0) + 2 * DW * Cos(-Abs(HCHA))
                Y1 = BZYDS_xy(0, 1) + 2 * DW * Sin(-Abs(HCHA))
                If Not (BZYDS_xy(2, 0) = 90) And Not (BZYDS_xy(2, 0) = -90) Then
                    pLine(0, p, e, BZYDS_xy(0, 0), BZYDS_xy(0, 1), X1, Y1, LL)
                End If
            End If
        End If


        LL = Color.Red
        If BZYDSHU = -2 Then
            ' Two stored points are joined by a red segment with a dot at each end.
            pLine(0, p, e, BZYDS_xy(0, 0), BZYDS_xy(0, 1), BZYDS_xy(1, 0), BZYDS_xy(1, 1), LL)
            pFillcircle(0, p, e, BZYDS_xy(0, 0), BZYDS_xy(0, 1), DW, DW, LL)
            pFillcircle(0, p, e, BZYDS_xy(1, 0), BZYDS_xy(1, 1), DW, DW, LL)
        End If
        If (CCBZTU = False) And (CCBZTU1 = False) And (CCBZTU2 = False) Then
            LL = Color.Red
            If (DrawDanYuan > 0) And (DrawDanYuan <= JE0) Then
                ' With JieMianShow set, the local axis symbol sits at corner 2 of the chosen row
                ' and is turned by the angle toward corner 1 minus pi_2. Otherwise it uses row
                ' DanYuanShow at corner 1.
                If JieMianShow > 0 Then
                    Xmin = SXZ(DrawDanYuan, 2) : Ymin = SXZ(DrawDanYuan, 4)
                    A1 = Angle_p1_p2(Xmin, Ymin, SXZ(DrawDanYuan, 1), SXZ(DrawDanYuan, 3)) - pi_2
                Else
                    Xmin = SXZ(DanYuanShow, 1) - JZX : Ymin = SXZ(DanYuanShow, 3)
                    A1 = Angle_p1_p2(SXZ(DanYuanShow, 2), SXZ(DanYuanShow, 4), Xmin, Ymin) - pi_2
                End If
                Call drawZBZ(0, p, e, Xmin, Ymin, 2 * DW, A1, "Ze", "Ye", LL)
            End If
            ' The global axis symbol sits midway along the structure, at the mid-height of row JED
            ' \ 2 (integer division), with zero rotation.
            Xmin = (SXZ(JED, 5) + SXZ(1, 1)) / 2 : Ymin = (SXZ(JED \ 2, 3) + SXZ(JED \ 2, 4)) / 2
            Call drawZBZ(0, p, e, Xmin, Ymin, 3 * DW, 0, "Z", "Y", LL)
        End If

    End Sub
End Class
