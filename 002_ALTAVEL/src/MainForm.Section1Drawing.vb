' Paints a cross-section into a PictureBox during a Paint event, then overlays dimension chains, a
' title, point markers, bar positions and axis glyphs, chosen by form-level flags. DrawSection1
' first draws every JiemianTX1 segment while finding the extent of columns 2 and 4, then splits
' endpoints about that extent's midpoint to get one vertical range per half, and these feed the
' DrawDIM calls. CDBZTG, a marker size scaled from XmaxA(1)-XminA(1) over the picture width, is
' copied to Assistance and sizes every later symbol. The bar pass shifts shared SCIP rows while
' drawing and restores them from a saved copy afterwards. DrawSectionBH1 writes each element's
' index at the average of its four corner points.
Imports System.Data.OleDb
Imports System.Math

Partial Public Class MainForm
    Inherits Form

    ''' <summary>
    ''' Every stage reads shared form state (JiemianTX1, BZYDS_xy, CedianXXD, SCIP and others) and
    ''' draws through the pLine/pString/pCircle helpers with first argument 1; the only shared state
    ''' it writes is Assistance.CDBZTG, Pomhzg, BZYDS_xy (CCBZTU case) and SCIP, which it
    ''' temporarily shifts.
    ''' </summary>
    Private Sub DrawSection1(ByVal p As PictureBox, ByVal e As PaintEventArgs)

        ' CCCZDD is the list of piece lengths handed to DrawDIM; with a piece count of 1 only
        ' index 1 is read.
        Dim TS1 As Single, XML As Single, CCCZDD(10) As Single

        ' Any runtime error, such as an index past an array bound, continues at the next
        ' statement, so a paint can finish with only some of its parts drawn.
        On Error Resume Next
        ' No outline segments means nothing is drawn at all.
        If XIANSHU1 < 1 Then
            Exit Sub
        End If
        Dim CCCLS(, ) As Single
        Dim CC0, XmaxZ11, XZ1, XFJJ1, CHCHAA1, CHCHAB1, CHCHAA11, CHCHAB11 As Single
        Dim CChazfen As Boolean
        Dim Cc1, CC2, cc3, Cch1, cch2, Cc4, CC5, ICHANGS, CHCHANGS1 As Integer

        Dim CCCUG, CCCUGmax, CCCUGmin As Single

        Dim color21_ As Color = color.Black

        Dim TSJS As Single
        Dim CMAXsigmaX, CMAXsigmaY, CMINsigmaX, CMINsigmaY As Single

        CMAXsigmaX = 0.0001    '初始化一个极其小的值
        CMAXsigmaY = 0.0001
        CMINsigmaX = 100000.0  '初始化一个极其大的值
        CMINsigmaY = 100000.0

        Dim CCXSX1, CCXSX2, CCXSX3, CCXSX4 As Single
        Dim CCYSY1, CCYSY2, CCYSY3, CCYSY4 As Single
        Dim CCXBX1, CCXBX2, CCXBX3, CCXBX4 As Single
        Dim CCYBY1, CCYBY2, CCYBY3, CCYBY4 As Single


        Dim CCbzysq1 As Single = 0.2

        Dim BSD As Integer, BZSPD As Single
        Dim CDMXDD, CDMINDD, ZDFJDD12, ZDFJDD34 As Single
        Dim ycjh As Boolean = False

        Dim piyangpic As Boolean

        Dim HZGCHC As Integer
        Dim XX1(), yy1() As String
        Dim BBHUHAO, ii As Integer
        Dim i_ As Integer, CCDIAN, zdcc, xcc As Integer
        Dim color1_ As Color = color.Black

        Dim cemhcd1 As Single   '测点号


        Dim Cxybs1 As Integer


        Dim cdjl As Single     '测点距离
        Dim CYMAXXVVV, CYMAXXU, CYMINXVVV, CYMINXU, CXMXV, cxminu, CZMAXXVVV, CZMAXXU, CZMINXVVV, CZMINXU As Single

        Dim CFCJQW3 As Boolean


        CYMAXXVVV = -100000
        CYMINXVVV = 100000
        CZMAXXVVV = -100000
        CZMINXVVV = 100000
        CXMXV = -100000
        cxminu = 100000
        CFCJQW3 = False

        Dim i, j, k, k_, ij, zdgd, cgk, hh, r, kc As Integer
        Dim yy, xx, zz As Single

        Dim XminV, XmaxV As Single
        Dim ff As Single
        Dim fjj As Single
        Dim ff1 As Single
        Dim ff2 As Single
        Dim BZXX As String
        Dim bfl_千 As Boolean

        Dim csscpj_A As Single

        Dim forecolor1 As Color = color.Black

        ' Sentinels that the first compared coordinate replaces; suffix 1 gathers endpoints whose
        ' column-2/4 value exceeds the midpoint CC0, suffix 2 those below it.
        Dim YminV1 As Single = 100000000.0!, YmaxV1 As Single = -100000000.0!, XminV1 As Single = -100000000.0!, XmaxV1 As Single = -100000000.0!
        Dim YminV2 As Single = 100000000.0!, YmaxV2 As Single = -100000000.0!, XminV2 As Single = -100000000.0!, XmaxV2 As Single = -100000000.0!
        Dim XXmin As Single = 100000000.0!
        Dim XXmax As Single = -100000000.0!
        Dim CDBZTG As Single
        ' Each segment is drawn with columns 1 and 3 as the first coordinate of its ends and
        ' columns 2 and 4 as the second; only the second coordinate sets XXmin and XXmax.
        For i = 1 To XIANSHU1
            pLine(1, p, e, JiemianTX1(i, 1), JiemianTX1(i, 2), JiemianTX1(i, 3), JiemianTX1(i, 4), forecolor1)
            If XXmin > JiemianTX1(i, 2) Then XXmin = JiemianTX1(i, 2)
            If XXmin > JiemianTX1(i, 4) Then XXmin = JiemianTX1(i, 4)
            If XXmax < JiemianTX1(i, 2) Then XXmax = JiemianTX1(i, 2)
            If XXmax < JiemianTX1(i, 4) Then XXmax = JiemianTX1(i, 4)
        Next i

        ' Example: XXmin = -2 and XXmax = 6 give CC0 = 2; an endpoint at 3 joins group 1, one at 1
        ' joins group 2, and one exactly at 2 joins neither.
        CC0 = (XXmin + XXmax) * 0.5
        For i = 1 To XIANSHU1
            If JiemianTX1(i, 2) > CC0 And YminV1 > JiemianTX1(i, 1) Then YminV1 = JiemianTX1(i, 1)
            If JiemianTX1(i, 4) > CC0 And YminV1 > JiemianTX1(i, 3) Then YminV1 = JiemianTX1(i, 3)
            If JiemianTX1(i, 2) < CC0 And YminV2 > JiemianTX1(i, 1) Then YminV2 = JiemianTX1(i, 1)
            If JiemianTX1(i, 4) < CC0 And YminV2 > JiemianTX1(i, 3) Then YminV2 = JiemianTX1(i, 3)

            If JiemianTX1(i, 2) < CC0 And YmaxV2 < JiemianTX1(i, 1) Then YmaxV2 = JiemianTX1(i, 1)
            If JiemianTX1(i, 4) < CC0 And YmaxV2 < JiemianTX1(i, 3) Then YmaxV2 = JiemianTX1(i, 3)
            If JiemianTX1(i, 2) > CC0 And YmaxV1 < JiemianTX1(i, 1) Then YmaxV1 = JiemianTX1(i, 1)
            If JiemianTX1(i, 4) > CC0 And YmaxV1 < JiemianTX1(i, 3) Then YmaxV1 = JiemianTX1(i, 3)
        Next

        ' Example: XmaxA(1)-XminA(1) = 12 on a 600-pixel-wide picture gives CDBZTG = 0.2, used as
        ' the unit for every marker size and offset below.
        CDBZTG = (10 * (XmaxA(1) - XminA(1))) / p.Width
        Assistance.CDBZTG = CDBZTG

        ' Three dimension lines: the height of group 1 beside XXmax, the height of group 2 beside
        ' XXmin, and the overall width above the higher top; TS1 and ff1 keep the second height
        ' and the width for the marker placement further down.
        If CCBZTU3 = False Then

            CCCZDD(1) = YmaxV1 - YminV1
            fjj = CCCZDD(1)

            ' Offsets of one and two CDBZTG keep the two height dimensions clear of the outline;
            ' the final argument is the dimension's angle.
            DrawDIM(1, p, e, 1, YminV1, XXmax + CDBZTG, CCCZDD, 0)

            CCCZDD(1) = YmaxV2 - YminV2
            TS1 = CCCZDD(1)

            DrawDIM(1, p, e, 1, YminV2, XXmin - CDBZTG * 2.0!, CCCZDD, 0)

            ''标尺
            If YmaxV2 > YmaxV1 Then YmaxV1 = YmaxV2
            ' The width dimension runs from XXmin at the height just raised to the higher of the
            ' two tops, so it clears both halves.
            CCCZDD(1) = XXmax - XXmin
            ff1 = CCCZDD(1)

            DrawDIM(1, p, e, 1, YmaxV1 + CDBZTG, XXmin, CCCZDD, 90)

        End If


        ''画标题名称 
        If CCBZTU = False And CCBZTU3 = False Then
            ' The title is only drawn when XYZ_True holds and row1 lies in 1..JS0, at fixed pixel
            ' position (5, 5).
            color21_ = Color.Red
            If XYZ_True Then
                If row1 > 0 And row1 <= JS0 Then
                    Using br As New SolidBrush(color21_)
                        e.Graphics.DrawString("截面号" & CStr(row1), p.Font, br, 5, 5)
                    End Using
                End If
            End If
        End If

        ''3D图 画方向线
        Dim ST() As Single
        ' In this view the dimension chain is built from the two edges of each of the QCLS(HZGK)
        ' items starting at index qc, each edge being the item's centre QCHZXXD(...,2) minus or
        ' plus half its QCLXD width.
        If CCBZTU3 Then

            Dim Drawpomhzg As Single
            ' Symbol size here is 0.25% of the XmaxA(1)-XminA(1) range and is also stored in
            ' Pomhzg.
            Drawpomhzg = 0.0025 * (XmaxA(1) - XminA(1))
            Pomhzg = Drawpomhzg
            Dim CCYY() As Single, CCYY0() As Single
            ' CCYY0(0) = -1000 is a lower bound and the value 1000 marks an unfilled slot; CCYY
            ' gets one slot more than there can be edges because n edges cut the range into n+1
            ' pieces.
            ReDim CCYY(2 * QCLS(HZGK) + 1)
            ReDim CCYY0(2 * QCLS(HZGK))
            CCYY0(0) = -1000
            For k = 1 To 2 * QCLS(HZGK)
                CCYY0(k) = 1000
            Next


            ' Each pass picks the smallest edge strictly greater than the previous pick, giving
            ' ascending distinct edges; e.g. centres 2 and 5 with widths 1 and 2 yield 1.5, 2.5,
            ' 4, 6, while coinciding edges are taken once and leave trailing slots at 1000.
            For k = 1 To 2 * QCLS(HZGK)
                For r = 0 To QCLS(HZGK) - 1
                    If QCHZXXD(r + qc, 2, HZGK) - QCLXD(QCHZXXI(r + qc, 1, HZGK), 1) / 2 > CCYY0(k - 1) Then
                        If QCHZXXD(r + qc, 2, HZGK) - QCLXD(QCHZXXI(r + qc, 1, HZGK), 1) / 2 < CCYY0(k) Then
                            CCYY0(k) = QCHZXXD(r + qc, 2, HZGK) - QCLXD(QCHZXXI(r + qc, 1, HZGK), 1) / 2
                        End If
                    End If

                    If QCHZXXD(r + qc, 2, HZGK) + QCLXD(QCHZXXI(r + qc, 1, HZGK), 1) / 2 > CCYY0(k - 1) Then
                        If QCHZXXD(r + qc, 2, HZGK) + QCLXD(QCHZXXI(r + qc, 1, HZGK), 1) / 2 < CCYY0(k) Then
                            CCYY0(k) = QCHZXXD(r + qc, 2, HZGK) + QCLXD(QCHZXXI(r + qc, 1, HZGK), 1) / 2
                        End If
                    End If
                Next
            Next

            ''灰度图上显示钢筋
            For k = 1 To QCLS(HZGK)
                ' Each item gets two ticks of length 15*Drawpomhzg at its edges, each with two
                ' short slanted strokes at xx = 0, joined across at the ticks' far ends.
                yy = QCHZXXD(k + qc - 1, 2, HZGK) - QCLXD(QCHZXXI(k + qc - 1, 1, HZGK), 1) / 2
                xx = 0
                pLine(1, p, e, yy, xx, yy, xx + 15 * Drawpomhzg, System.Drawing.Color.Black)
                pLine(1, p, e, yy, xx, yy - 2 * Drawpomhzg, xx + 2 * Drawpomhzg, System.Drawing.Color.Black)
                pLine(1, p, e, yy, xx, yy + 2 * Drawpomhzg, xx + 2 * Drawpomhzg, System.Drawing.Color.Black)

                zz = QCHZXXD(k + qc - 1, 2, HZGK) + QCLXD(QCHZXXI(k + qc - 1, 1, HZGK), 1) / 2
                pLine(1, p, e, yy, xx + 15 * Drawpomhzg, zz, xx + 15 * Drawpomhzg, System.Drawing.Color.Black)
                pLine(1, p, e, zz, xx, zz, xx + 15 * Drawpomhzg, System.Drawing.Color.Black)
                pLine(1, p, e, zz, xx, zz - 2 * Drawpomhzg, xx + 2 * Drawpomhzg, System.Drawing.Color.Black)
                pLine(1, p, e, zz, xx, zz + 2 * Drawpomhzg, xx + 2 * Drawpomhzg, System.Drawing.Color.Black)
            Next

            '标尺
            Dim nEdge As Integer = 0
            ' nEdge ends as the last filled slot, which equals the number of distinct edges
            ' because filled slots come first.
            For ii = 1 To 2 * QCLS(HZGK)
                If CCYY0(ii) < 1000 Then nEdge = ii
            Next
            ' Pieces run from YminV1 to the first edge, between edges, then to YmaxV1; e.g. edges
            ' 1.5, 2.5, 4, 6 with YminV1 = 0 and YmaxV1 = 8 give 1.5, 1, 1.5, 2, 2.
            CCYY(1) = CCYY0(1) - YminV1
            For ii = 2 To nEdge
                CCYY(ii) = CCYY0(ii) - CCYY0(ii - 1)
            Next
            CCYY(nEdge + 1) = YmaxV1 - CCYY0(nEdge)

            ' With no items nEdge stays 0 and the chain is skipped.
            If QCLS(HZGK) > 0 Then DrawDIM(1, p, e, nEdge + 1, YminV1, XXmax + 25 * Drawpomhzg, CCYY, 0)
        End If
        If CCBZTU = True Then
            ' ST keeps, in first-seen order from index 1, the distinct CedianXXD(i, 0) values of
            ' points in group HZGK with type CDLXTU; its bound allows indices 1 to 10.
            ReDim ST(10)
            Dim CountCdm As Integer = 0
            Dim cdmmc_pd As Boolean = False
            For i = 1 To CDZS
                cdmmc_pd = False
                If CedianXXG(i) = HZGK And CedianXXI(i) = CDLXTU Then

                    If CountCdm > 0 Then
                        For j = 1 To CountCdm
                            If CedianXXD(i, 0) = ST(j) Then
                                cdmmc_pd = True
                                Exit For
                            End If
                        Next

                        If cdmmc_pd = False Then
                            CountCdm = CountCdm + 1
                            ST(CountCdm) = CedianXXD(i, 0)
                        End If
                    Else
                        CountCdm = 1
                        ST(CountCdm) = CedianXXD(i, 0)
                    End If
                End If

            Next


            ReDim BZYDS_xy(2, 1)
            ' sgkcds counts the points of all earlier groups, so j - sgkcds numbers a point within
            ' its own group; e.g. GKCD(1) = 8 and j = 11 in group 2 give label C3.
            Dim sgkcds As Integer
            sgkcds = 0
            For j = 1 To HZGK - 1
                sgkcds = sgkcds + GKCD(j)

            Next

            For j = 1 To CDZS
                ' Only points of the current group and type whose first column equals the value
                ' selected by cddmss are drawn.
                If (CedianXXG(j) = HZGK And CedianXXI(j) = CDLXTU And CedianXXD(j, 0) = ST(cddmss)) Then
                    Dim xxx As Single
                    Dim YYY As Single
                    Dim TTT, HHH, BBB, AAA, c, C22 As Single

                    xxx = CedianXXD(j, 0)

                    ' The second column is raised by LiMianZuoBiao_Z for the point's own
                    ' first-column value before any projection.
                    YYY = CedianXXD(j, 2) + LiMianZuoBiao_Z(LXJH, xxx)
                    TTT = CedianXXD(j, 1)

                    ' AAA is computed before BBB is reused, since the second BBB line overwrites
                    ' the divisor; the ratio HHH/BBB interpolates from (SXZ(row,1), SXZ(row,3))
                    ' toward (SXZ(row,5), SXZ(row,7)), e.g. a ratio of 0.25 lands a quarter of the
                    ' way.
                    HHH = DianXianJu(xxx, YYY, SXZ(row, 1), SXZ(row, 3), SXZ(row, 2), SXZ(row, 4))
                    BBB = DianXianJu(SXZ(row, 5), SXZ(row, 7), SXZ(row, 1), SXZ(row, 3), SXZ(row, 2), SXZ(row, 4))
                    AAA = SXZ(row, 1) + (HHH / BBB) * (SXZ(row, 5) - SXZ(row, 1))
                    BBB = SXZ(row, 3) + (HHH / BBB) * (SXZ(row, 7) - SXZ(row, 3))

                    ' Row 0 keeps the raw point, row 1 its section position (across = column 1,
                    ' down = minus its distance from (AAA, BBB), so never positive), row 2 columns
                    ' 3 and 4, with column 4 read as an angle below.
                    BZYDS_xy(0, 0) = xxx
                    BZYDS_xy(0, 1) = YYY
                    BZYDS_xy(1, 0) = TTT
                    BZYDS_xy(1, 1) = -Math.Sqrt(((xxx - AAA) * (xxx - AAA) + (YYY - BBB) * (YYY - BBB)))
                    BZYDS_xy(2, 0) = CedianXXD(j, 3)
                    BZYDS_xy(2, 1) = CedianXXD(j, 4)


                    ' Stops once j passes the last index of CedianXXI.
                    If j > CedianXXI.Length - 1 Then Exit For
                    ' Label offset: in the dense case, or for a point at or left of zero, the
                    ' label moves left by 2 CDBZTG, or 2.5 when the in-group number is 10 or more;
                    ' otherwise it moves right by 0.5.
                    If QMXHXFDSHU > 1 And TS1 - QMXHXFDJU * (QMXHXFDSHU - 1) <= 1.1 Then
                        If j - sgkcds < 10 Then
                            YYY = BZYDS_xy(1, 0) - 2 * CDBZTG
                        Else
                            YYY = BZYDS_xy(1, 0) - 2.5 * CDBZTG
                        End If
                    Else
                        If BZYDS_xy(1, 0) > 0 Then YYY = BZYDS_xy(1, 0) + 0.5 * CDBZTG
                        If BZYDS_xy(1, 0) <= 0 Then
                            If j - sgkcds < 10 Then
                                YYY = BZYDS_xy(1, 0) - 2 * CDBZTG
                            Else
                                YYY = BZYDS_xy(1, 0) - 2.5 * CDBZTG
                            End If
                        End If
                    End If

                    ' A point whose depth matches the overall width ff1 within 0.005 gets its own
                    ' depth offset; ff1 is only set outside the CCBZTU3 view, else it stays 0.
                    If Math.Abs(Math.Abs(BZYDS_xy(1, 1)) - ff1) < 0.005 Then
                        If Math.Abs(Math.Abs(BZYDS_xy(1, 0)) - TS1 / 2) < 0.005 Then
                            xxx = BZYDS_xy(1, 1) + 0.5 * CDBZTG
                        Else
                            If TS1 - QMXHXFDJU * (QMXHXFDSHU - 1) > 1 Then
                                YYY = BZYDS_xy(1, 0) - 0.8 * CDBZTG
                                xxx = BZYDS_xy(1, 1) + 1.2 * CDBZTG
                            Else
                                xxx = BZYDS_xy(1, 1) + 0.5 * CDBZTG
                            End If
                        End If
                    Else
                        xxx = BZYDS_xy(1, 1) + 0.5 * CDBZTG
                    End If
                    BZXX = "■"
                    ' Type 1 is a red bar; the label moves further by C22*c CDBZTG, where c is
                    ' |sin| of the angle and any value strictly between 0 and 1 becomes 0.5, e.g.
                    ' 90 degrees gives 3 CDBZTG and 0 gives none.
                    If CedianXXI(j) = 1 Then
                        pFillRectangle(1, p, e, BZYDS_xy(1, 0), BZYDS_xy(1, 1) - 0.25 * CDBZTG, CDBZTG, 0.5 * CDBZTG, System.Drawing.Color.Red)
                        c = Math.Abs(Math.Sin(BZYDS_xy(2, 1) * JIAODU_HUDU))

                        If c < 1 And c > 0 Then c = 0.5
                        If j - sgkcds > 9 Then
                            C22 = 3.8
                        Else
                            C22 = 3
                        End If
                        If YYY >= 0 Then
                            YYY = YYY + C22 * c * CDBZTG
                        Else
                            YYY = YYY - C22 * c * CDBZTG
                        End If

                        ' A white square is drawn first at the label position so the text sits on
                        ' a blank patch.
                        pString(1, p, e, BZXX, YYY, xxx, System.Drawing.Color.White)
                        pString(1, p, e, "C" & CStr(j - sgkcds), YYY, xxx, System.Drawing.Color.Blue)


                    ElseIf CedianXXI(j) = 2 Then
                        ' Type 2 is a blue circle with a vertical stem and a crossbar, labelled in
                        ' red.
                        pCircle(1, p, e, BZYDS_xy(1, 0), BZYDS_xy(1, 1), CDBZTG, CDBZTG, Drawing.Color.Blue)
                        pLine(1, p, e, BZYDS_xy(1, 0), BZYDS_xy(1, 1) + 0.75 * CDBZTG, BZYDS_xy(1, 0), BZYDS_xy(1, 1) - 1 * CDBZTG, Drawing.Color.Blue)
                        pLine(1, p, e, BZYDS_xy(1, 0) - 0.5 * CDBZTG, BZYDS_xy(1, 1) - 1 * CDBZTG, BZYDS_xy(1, 0) + 0.5 * CDBZTG, BZYDS_xy(1, 1) - 1 * CDBZTG, Drawing.Color.Blue)


                        pString(1, p, e, BZXX, YYY, xxx, System.Drawing.Color.White)
                        pString(1, p, e, "C" & CStr(j - sgkcds), YYY, xxx, System.Drawing.Color.Red)
                    End If
                End If
            Next
        Else
            ' yy starts as the number of points in earlier groups and is then used as an index
            ' into CedianXXI.
            If BZYDSHU > 0 Then
                yy = 0

                If HZGK > 1 Then
                    For j = 1 To HZGK - 1
                        yy = yy + GKCD(j)
                    Next
                End If

                For k = 1 To BZYDSHU
                    If JieMianShow > 0 Then
                        pFillcircle(1, p, e, BZYDS_xy(k, 0), BZYDS_xy(k, 1), CDBZTG, CDBZTG, Color.Red)
                    Else
                        ' yy grows by Currentrowindex + 1 per marker; e.g. a start of 8 with
                        ' Currentrowindex 2 gives 11, then 14.
                        yy = Currentrowindex + 1 + yy
                        If yy > CedianXXI.Length - 1 Then Exit For
                        If CedianXXI(yy) = 1 Then
                            pFillRectangle(1, p, e, BZYDS_xy(k, 0), BZYDS_xy(k, 1) - 0.25 * CDBZTG, CDBZTG, 0.5 * CDBZTG, System.Drawing.Color.Red)
                        ElseIf CedianXXI(yy) = 2 Then
                            pCircle(1, p, e, BZYDS_xy(k, 0), BZYDS_xy(k, 1), CDBZTG, CDBZTG, Drawing.Color.Blue)
                            pLine(1, p, e, BZYDS_xy(k, 0), BZYDS_xy(k, 1) + 0.75 * CDBZTG, BZYDS_xy(k, 0), BZYDS_xy(k, 1) - 1 * CDBZTG, Drawing.Color.Blue)
                            pLine(1, p, e, BZYDS_xy(k, 0) - 0.5 * CDBZTG, BZYDS_xy(k, 1) - 1 * CDBZTG, BZYDS_xy(k, 0) + 0.5 * CDBZTG, BZYDS_xy(k, 1) - 1 * CDBZTG, Drawing.Color.Blue)
                        End If
                    End If

                Next
            End If
        End If


        ' BZYDSHU = -1 marks one point in row 1 and draws a line from it to row 2.
        If BZYDSHU = -1 Then

            pFillcircle(1, p, e, BZYDS_xy(1, 0), BZYDS_xy(1, 1), CDBZTG, CDBZTG, color21_)

            pLine(1, p, e, BZYDS_xy(1, 0), BZYDS_xy(1, 1), BZYDS_xy(2, 0), BZYDS_xy(2, 1), color21_)

        End If

        ' BZYDSHU = -2 treats rows 2 and 3 as opposite corners of an axis-aligned box, drawing its
        ' four sides and a dot on each corner.
        If BZYDSHU = -2 Then
            pLine(1, p, e, BZYDS_xy(2, 0), BZYDS_xy(2, 1), BZYDS_xy(3, 0), BZYDS_xy(2, 1), color21_)
            pLine(1, p, e, BZYDS_xy(2, 0), BZYDS_xy(2, 1), BZYDS_xy(2, 0), BZYDS_xy(3, 1), color21_)
            pLine(1, p, e, BZYDS_xy(3, 0), BZYDS_xy(3, 1), BZYDS_xy(3, 0), BZYDS_xy(2, 1), color21_)
            pLine(1, p, e, BZYDS_xy(3, 0), BZYDS_xy(3, 1), BZYDS_xy(2, 0), BZYDS_xy(3, 1), color21_)

            pFillcircle(1, p, e, BZYDS_xy(2, 0), BZYDS_xy(2, 1), CDBZTG, CDBZTG, color21_)
            pFillcircle(1, p, e, BZYDS_xy(3, 0), BZYDS_xy(2, 1), CDBZTG, CDBZTG, color21_)
            pFillcircle(1, p, e, BZYDS_xy(3, 0), BZYDS_xy(3, 1), CDBZTG, CDBZTG, color21_)
            pFillcircle(1, p, e, BZYDS_xy(2, 0), BZYDS_xy(3, 1), CDBZTG, CDBZTG, color21_)
        End If

        ' BSD is the first SCIP row of item kc and grows by JNC0(kc) for every item, drawn or not,
        ' so later items still start at their own rows.
        If GANGSHU = True Or GangJinShow > 0 Then '钢索
            Dim sessig, Y1, XJD1, YJD1 As Single
            Dim color49_ As Color
            Dim JSD, IK As Integer
            Dim XY1(,), XCOGK(), YCOGK(), BCOGK(), ICOGK(), YOG() As Single
            Dim ACOGK() As Integer
            Dim TSLF As Boolean
            BSD = 0

            For kc = 1 To JC0
                If GANGSHU = True Or GangJinShow = kc Then

                    ' The larger of the two SCAA columns for the item's JTCN(kc, 2) entry sets
                    ' sessig; Y1 = sessig + 0.02 is both the dot size and the label offset.
                    If SCAA(JTCN(kc, 2), 2) > SCAA(JTCN(kc, 2), 1) Then
                        sessig = Sqrt(1.2732395! * SCAA(JTCN(kc, 2), 2))
                    Else
                        sessig = Sqrt(1.2732395! * SCAA(JTCN(kc, 2), 1))
                    End If
                    Y1 = sessig + 0.02

                    If GangJinShow = kc Then
                        color49_ = color.Blue
                    Else
                        color49_ = color.Green
                    End If

                    ' The second half of the JTCN(kc, 4) copies reuses positions saved from the
                    ' first half with the across value negated; e.g. 6 copies give zdgd = 3, so
                    ' copy 4 mirrors copy 1.
                    zdgd = JTCN(kc, 4) \ 2
                    ReDim XY1(1, zdgd)

                    ' Example: JNC0(kc) = 3 and an SXZ span of 20 give JSD = 2*CInt(40) + 8 = 88
                    ' sample points.
                    JSD = (JNC0(kc) - 1) * CInt((SXZ(JED, 5) - SXZ(1, 1)) * 2) + 8

                    ReDim XCOGK(JSD)
                    ReDim YCOGK(JSD)
                    ReDim BCOGK(JSD)
                    ReDim ICOGK(JSD)
                    ReDim ACOGK(JSD)
                    ReDim YOG(JNC0(kc))

                    ' YOG saves this item's SCIP values before they are stepped each pass, so they
                    ' can be put back once the item is done.
                    If JTCN(kc, 0) > 1 Then
                        For k_ = 1 To JNC0(kc)
                            YOG(k_) = SCIP(BSD + k_, 1)
                        Next k_
                    End If

                    For i = 1 To JTCN(kc, 0)
                        TSLF = False

                        ' yylzbjs3D fills the sample arrays; a False result ends the passes for
                        ' this item.
                        If yylzbjs3D(kc, JSD, XCOGK, YCOGK, BCOGK, ICOGK, IK, ACOGK) = False Then Exit For


                        For j = 1 To JTCN(kc, 4)

                            ' When the first and last SCIP values agree within 0.005, the bar is
                            ' drawn as a polyline, but only if the shown element's span contains
                            ' that value (product of differences at most 0) and the first sample
                            ' lies near the element start.
                            If Math.Abs(SCIP(BSD + 1, 1) - SCIP(BSD + JNC0(kc), 1)) < 0.005 Then
                                If (SXZ(DanYuanShow, 1) - SCIP(BSD + 1, 1)) * (SXZ(DanYuanShow, 5) - SCIP(BSD + 1, 1)) <= 0 Then
                                    If Math.Abs(XCOGK(1) - SXZ(DanYuanShow, 1)) < 0.005! + 0.2 * yylpmcsR(kc, 2) Then
                                        YCOGK(0) = LiMianZuoBiao_Z(LXJH, SXZ(DanYuanShow, 1))

                                        For hh = 2 To JSD
                                            pLine(1, p, e, BCOGK(hh - 1), YCOGK(hh - 1) - YCOGK(0), BCOGK(hh), YCOGK(hh) - YCOGK(0), Color.Blue)

                                        Next

                                        If danyuanhao = True Then
                                            xx = BCOGK(1)
                                            yy = YCOGK(1) - YCOGK(0) + Y1
                                            pString(1, p, e, CStr(kc), xx, yy, System.Drawing.Color.Red)
                                        End If
                                    End If
                                End If
                            Else
                                ' Otherwise each polyline segment is intersected with the shown
                                ' element's line by JiaoDiao2Line; a hit counts when it falls
                                ' within the segment's range on both axes (0.005 tolerance), and
                                ' only the first hit is kept.
                                If JTCN(kc, 3) = 0 Or (JTCN(kc, 3) = 1 And j <= zdgd) Then    '' 判断单元是否与激活单元相交
                                    For hh = 2 To JSD
                                        JiaoDiao2Line(XJD1, YJD1, XCOGK(hh - 1), YCOGK(hh - 1), XCOGK(hh), YCOGK(hh), SXZ(DanYuanShow, 1), SXZ(DanYuanShow, 3), SXZ(DanYuanShow, 2), SXZ(DanYuanShow, 4))

                                        If (XJD1 - XCOGK(hh - 1)) * (XJD1 - XCOGK(hh)) < 0.005 And (YJD1 - YCOGK(hh - 1)) * (YJD1 - YCOGK(hh)) < 0.005 Then
                                            YCOGK(0) = -Math.Sqrt((XJD1 - SXZ(DanYuanShow, 1)) * (XJD1 - SXZ(DanYuanShow, 1)) + (YJD1 - SXZ(DanYuanShow, 3)) * (YJD1 - SXZ(DanYuanShow, 3)))

                                            ' The across value is interpolated along x, or along y
                                            ' when the segment has almost no x extent, avoiding a
                                            ' near-zero divisor.
                                            If Math.Abs(XCOGK(hh - 1) - XCOGK(hh)) > 0.005 Then
                                                BCOGK(0) = BCOGK(hh - 1) + (BCOGK(hh) - BCOGK(hh - 1)) * (XJD1 - XCOGK(hh - 1)) / (XCOGK(hh) - XCOGK(hh - 1))
                                            Else
                                                BCOGK(0) = BCOGK(hh - 1) + (BCOGK(hh) - BCOGK(hh - 1)) * (YJD1 - YCOGK(hh - 1)) / (YCOGK(hh) - YCOGK(hh - 1))
                                            End If

                                            TSLF = True
                                            Exit For
                                        End If
                                    Next hh
                                End If
                                ' For elementwise items, first-half hits are stored in XY1 and
                                ' second-half copies take the mirrored stored point instead of
                                ' their own.
                                If JTCN(kc, 3) = 1 And TSLF = True Then '仅画激活单元钢筋时取单元内点进行后续操作 
                                    If j > zdgd Then
                                        BCOGK(0) = -XY1(0, j - zdgd)
                                        YCOGK(0) = XY1(1, j - zdgd)
                                    Else
                                        XY1(0, j) = BCOGK(0)
                                        XY1(1, j) = YCOGK(0)

                                    End If
                                End If

                                If TSLF Then
                                    If danyuanhao = True Then
                                        xx = BCOGK(0)
                                        yy = YCOGK(0) + Y1

                                        pString(1, p, e, CStr(kc), xx, yy, System.Drawing.Color.Red)
                                    End If
                                    ' The bar picked by GangJinShow is blue, every other bar
                                    ' green.
                                    pFillcircle(1, p, e, BCOGK(0), YCOGK(0), Y1, Y1, color49_)
                                End If
                            End If

                            ' After each copy, all samples step by yylpmcsR(kc, 0) across and
                            ' yylpmcsR(kc, 1) down, so the next copy is drawn offset by that
                            ' amount.
                            For hh = 1 To JSD
                                YCOGK(hh) = YCOGK(hh) + yylpmcsR(kc, 1)
                                BCOGK(hh) = BCOGK(hh) + yylpmcsR(kc, 0)
                            Next
                        Next j

                        ' Between passes the item's SCIP values step by yylpmcsR(kc, 2); the saved
                        ' YOG values restore them once all passes end.
                        If JTCN(kc, 0) > 1 Then
                            For k_ = 1 To JNC0(kc)
                                SCIP(BSD + k_, 1) = SCIP(BSD + k_, 1) + yylpmcsR(kc, 2)
                            Next k_
                        End If

                    Next i

                    If JTCN(kc, 0) > 1 Then
                        For k_ = 1 To JNC0(kc)
                            SCIP(BSD + k_, 1) = YOG(k_)
                        Next k_
                    End If


                End If
                BSD = BSD + JNC0(kc)
            Next kc
        End If


        ' Axis glyphs: with JieMianShow set, an Xe/Ye pair at the origin and an Xc/Yc pair at
        ' (TKY(1), TKZ(1)); otherwise one X0/Y0 pair.
        If CCBZTU = False And CCBZTU3 = False Then
            color21_ = color.Red

            If JieMianShow > 0 Then
                drawZBZ(1, p, e, 0, 0, 3 * CDBZTG, 0, "Xe", "Ye", color21_)
                drawZBZ(1, p, e, TKY(1), TKZ(1), 5 * CDBZTG, 0, "Xc", "Yc", color21_)
            Else
                drawZBZ(1, p, e, 0, 0, 3 * CDBZTG, 0, "X0", "Y0", color21_)
            End If
        End If


    End Sub
    ''' <summary>
    ''' Runs only when element numbering is on and FillYN or SolidChange is set; errors are passed
    ''' over as in DrawSection1.
    ''' </summary>
    Private Sub DrawSectionBH1(ByRef p As PictureBox, ByVal e As PaintEventArgs)


        On Error Resume Next

        If (FillYN Or SolidChange) And danyuanhao = True Then

            Dim i1 As Integer, yy, xx As Single

            For i1 = 1 To JMK(0)
                ' Odd columns 1, 3, 5 and 7 hold one coordinate and even columns 2 to 8 the other,
                ' so each average is the centre of the element's four corners, where its number is
                ' written.
                xx = (SXZB(0, i1, 1) + SXZB(0, i1, 3) + SXZB(0, i1, 5) + SXZB(0, i1, 7)) * 0.25
                yy = (SXZB(0, i1, 2) + SXZB(0, i1, 4) + SXZB(0, i1, 6) + SXZB(0, i1, 8)) * 0.25
                pString(1, p, e, i1, xx, yy, Color.Red)
            Next

        End If
    End Sub

End Class
