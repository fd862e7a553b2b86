' Builds and paints the two cross-section views of MainForm. SectionIni and the two SectionIni1
' overloads have shared section routines fill the JiemianTX segment list. They copy it into
' JiemianTX1 or JiemianTX2, in some branches as several shifted side-by-side copies, set the
' counts XIANSHU1 and XIANSHU2, and size the section1 and section2 picture boxes from the bounds.
' DrawSection2 later paints section2 from JiemianTX2, adding width and height dimensions, point
' markers, tendon crossing points and axes, while DrawSectionBH2 numbers the mesh cells. The
' SectionIni routines must run before painting, because the drawing code reads the arrays and the
' XminA/XmaxA bounds they set.
Imports System.Math
Imports System.Drawing.Image
Imports System.Drawing.Bitmap
Imports System.Drawing.Graphics
Imports ExpTreeLib
Imports Infragistics.Win.UltraWinToolbars
Imports Infragistics.Win.UltraWinToolbars.PropertySettings
Imports System.Drawing.Printing
Imports Infragistics.Win
Imports Infragistics.Win.UltraWinExplorerBar
Imports Infragistics.Win.UltraWinTabbedMdi
Imports Infragistics.Win.UltraWinDock
Imports Microsoft.VisualBasic.Logging
Imports System.Security.Cryptography
Imports VB = Microsoft.VisualBasic
Imports System.Web.Mail
Imports System.Net.Mail
Imports System.Convert
Imports System.Data.OleDb

Partial Public Class MainForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Paints section2 in drawing units: outline, dimensions, optional section label, point
    ''' markers, tendon crossing points and axes. Each shape goes through a helper such as pLine or
    ''' DrawDIM, which receives the picture box and paint arguments.
    ''' </summary>
    Private Sub DrawSection2(ByVal p As PictureBox, ByVal e As System.Windows.Forms.PaintEventArgs)
        Dim scal(10) As Single

        ' A failing statement, such as an index outside an array, is skipped and drawing carries
        ' on with the next one, so an error yields a partial picture rather than an exception.
        On Error Resume Next
        Dim JB As Integer
        ' XIANSHU2 is the segment count set by SectionIni; with no segments nothing at all is
        ' painted.
        If XIANSHU2 < 1 Then Exit Sub

        Dim col As Color = Color.Black


        ' SminA and SmaxA start high and are only lowered, while AminA and AmaxA start low and are
        ' only raised. After the second loop they hold the least and greatest x on each side of
        ' mid-height.
        Dim SminA As Single = 100000000.0
        Dim SmaxA As Single = 100000000.0
        Dim AminA As Single = -100000000.0
        Dim AmaxA As Single = -100000000.0
        Dim BminB As Single = 100000000.0
        Dim BmaxA As Single = -100000000.0

        Dim bb As Single
        Dim CA(,) As Single
        Dim KUU, K, ita, itb, itc, i1, i2, i4, i6, LeiJiGJ As Integer
        Dim andian As Single
        Dim FI1(), FI2(), FI3(), scg(), BB1() As Single
        Dim NJD() As Integer
        Dim ITIME As Integer


        Dim JIAOJIAO As Boolean


        ' Each row of JiemianTX2 is one segment: columns 1 and 2 give the start x and y, columns 3
        ' and 4 the end. This pass draws the segments and collects the lowest and highest y.
        For JB = 1 To XIANSHU2
            pLine(2, p, e, JiemianTX2(JB, 1), JiemianTX2(JB, 2), JiemianTX2(JB, 3), JiemianTX2(JB, 4), col)
            If BminB > JiemianTX2(JB, 2) Then BminB = JiemianTX2(JB, 2)
            If BminB > JiemianTX2(JB, 4) Then BminB = JiemianTX2(JB, 4)
            If BmaxA < JiemianTX2(JB, 2) Then BmaxA = JiemianTX2(JB, 2)
            If BmaxA < JiemianTX2(JB, 4) Then BmaxA = JiemianTX2(JB, 4)
        Next JB
        ' andian is mid-height. Endpoints above it count as the top edge, those below as the
        ' bottom. Example: with y from 0 to 2, andian is 1, so a point at y 1.8 feeds SminA and
        ' AmaxA, and one at 0.1 feeds SmaxA and AminA. A point exactly at andian feeds neither.
        andian = 0.5 * (BminB + BmaxA)
        For JB = 1 To XIANSHU2
            If JiemianTX2(JB, 2) > andian And SminA > JiemianTX2(JB, 1) Then SminA = JiemianTX2(JB, 1)
            If JiemianTX2(JB, 4) > andian And SminA > JiemianTX2(JB, 3) Then SminA = JiemianTX2(JB, 3)
            If JiemianTX2(JB, 2) < andian And SmaxA > JiemianTX2(JB, 1) Then SmaxA = JiemianTX2(JB, 1)
            If JiemianTX2(JB, 4) < andian And SmaxA > JiemianTX2(JB, 3) Then SmaxA = JiemianTX2(JB, 3)
            If JiemianTX2(JB, 2) < andian And AminA < JiemianTX2(JB, 1) Then AminA = JiemianTX2(JB, 1)
            If JiemianTX2(JB, 4) < andian And AminA < JiemianTX2(JB, 3) Then AminA = JiemianTX2(JB, 3)
            If JiemianTX2(JB, 2) > andian And AmaxA < JiemianTX2(JB, 1) Then AmaxA = JiemianTX2(JB, 1)
            If JiemianTX2(JB, 4) > andian And AmaxA < JiemianTX2(JB, 3) Then AmaxA = JiemianTX2(JB, 3)
        Next JB


        Dim dd1 As Single
        ' dd1 is about ten pixels of section2 width in drawing units. For example, 2.0 units
        ' across 400 pixels gives 0.05. It sets dimension offsets, marker sizes and axis lengths
        ' below.
        dd1 = 10.0F * (XmaxA(2) - XminA(2)) / p.Width

        ' Top width runs from the leftmost to the rightmost top point and is drawn dd1 above the
        ' highest point.
        scal(1) = AmaxA - SminA
        DrawDIM(2, p, e, 1, SminA, BmaxA + dd1, scal, 0.0F)

        ' Bottom width is drawn 2·dd1 below the lowest point.
        scal(1) = AminA - SmaxA
        DrawDIM(2, p, e, 1, SmaxA, BminB - dd1 * 2.0, scal, 0.0F)

        ' The height dimension goes dd1 to the right of whichever edge reaches further right.
        If AminA > AmaxA Then AmaxA = AminA

        scal(1) = BmaxA - BminB
        DrawDIM(2, p, e, 1, AmaxA + dd1, BminB, scal, 90.0F)

        col = Color.Red
        If XYZ_True Then
            ' The section label shows row2 only when it lies in 1..JS0.
            If row2 > 0 And row2 <= JS0 Then
                Using br As New System.Drawing.SolidBrush(col)
                    e.Graphics.DrawString("截面号" + CStr(row2), p.Font, br, 5.0F, 5.0F)
                End Using
            End If
        End If

        ' When JieMianShow is set, each point gets a filled circle. Otherwise
        ' CedianXXI(Currentrowindex + 1) chooses the shape. A value of 1 gives a red bar dd1 wide
        ' and 0.5·dd1 high, centred on the point. A value of 2 gives a blue circle with a vertical
        ' stroke and a crossbar dd1 below. Any other value draws nothing.
        If BZYDSHU > 0 Then
            For JB = 1 To BZYDSHU
                If JieMianShow > 0 Then
                    pFillcircle(1, p, e, BZYDS_xy(JB, 0), BZYDS_xy(JB, 1), dd1, dd1, Color.Red)
                Else
                    If CedianXXI(Currentrowindex + 1) = 1 Then
                        pFillRectangle(1, p, e, BZYDS_xy(JB, 0), BZYDS_xy(JB, 1) - 0.25 * dd1, dd1, 0.5 * dd1, Color.Red)
                    ElseIf CedianXXI(Currentrowindex + 1) = 2 Then
                        pCircle(1, p, e, BZYDS_xy(JB, 0), BZYDS_xy(JB, 1), dd1, dd1, Color.Blue)
                        pLine(1, p, e, BZYDS_xy(JB, 0), BZYDS_xy(JB, 1) + 0.75 * dd1, BZYDS_xy(JB, 0), BZYDS_xy(JB, 1) - dd1, Color.Blue)
                        pLine(1, p, e, BZYDS_xy(JB, 0) - 0.5 * dd1, BZYDS_xy(JB, 1) - dd1, BZYDS_xy(JB, 0) + 0.5 * dd1, BZYDS_xy(JB, 1) - dd1, Color.Blue)
                    End If
                End If

            Next JB
        End If

        ' A count of -1 means a single filled circle at the first point and a line from it to the
        ' second point.
        If BZYDSHU = -1 Then
            pFillcircle(2, p, e, BZYDS_xy(1, 0), BZYDS_xy(1, 1), dd1, dd1, col)
            pLine(2, p, e, BZYDS_xy(1, 0), BZYDS_xy(1, 1), BZYDS_xy(2, 0), BZYDS_xy(2, 1), col)
        End If

        ' LeiJiGJ adds up JNC0 for every tendon, drawn or not, so the SCIP rows of tendon JB
        ' always start at LeiJiGJ + 1.
        If GANGSHU = True Or GangJinShow > 0 Then
            LeiJiGJ = 0

            For JB = 1 To JC0
                If GANGSHU = True Or GangJinShow = JB Then
                    ' bb is the square root of 1.2732395 times the larger of the two SCAA values
                    ' for the tendon. SminA = bb + 0.02 becomes the marker radius and is kept
                    ' apart because bb is reused by JiaoDiao2Line below.
                    If SCAA(JTCN(JB, 2), 2) > SCAA(JTCN(JB, 2), 1) Then
                        bb = Sqrt(1.2732395F * SCAA(JTCN(JB, 2), 2))
                    Else
                        bb = Sqrt(1.2732395F * SCAA(JTCN(JB, 2), 1))
                    End If
                    SminA = bb + 0.02
                    If GangJinShow = JB Then
                        col = Color.Blue
                    Else
                        col = Color.Green
                    End If

                    ' K is half the copy count JTCN(JB, 4). CA keeps the points found for the
                    ' first K copies so the rest can reuse them mirrored.
                    K = JTCN(JB, 4) \ 2
                    ReDim CA(1, K)

                    ' KUU sizes the point buffers. For example, JNC0 = 4 and SXZ(JED, 5) − SXZ(1,
                    ' 1) = 30 give 3·60 + 8 = 188. Index 0 of FI2 and FI3 serves as the slot for
                    ' the result point.
                    KUU = (JNC0(JB) - 1) * CInt((SXZ(JED, 5) - SXZ(1, 1)) * 2) + 8
                    ReDim FI1(KUU), FI2(KUU), FI3(KUU), scg(KUU)
                    ReDim NJD(KUU)
                    ReDim BB1(JNC0(JB))

                    ' Each ita pass shifts this tendon's SCIP column-1 values by yylpmcsR(JB, 2),
                    ' so BB1 saves them first and the loop after the passes puts them back.
                    If JTCN(JB, 0) > 1 Then
                        For i6 = 1 To JNC0(JB)
                            BB1(i6) = SCIP(LeiJiGJ + i6, 1)
                        Next i6
                    End If
                    ' yylzbjs3D refills FI1, FI2 and FI3 on every pass. A return of 0 ends the
                    ' passes for this tendon. JIAOJIAO is cleared only here, so once a crossing is
                    ' found it stays set for the later copies of the same pass.
                    For ita = 1 To JTCN(JB, 0)

                        JIAOJIAO = 0
                        If yylzbjs3D(JB, KUU, FI1, FI2, FI3, scg, ITIME, NJD) = 0 Then Exit For

                        ' After each copy, the point buffers are shifted by yylpmcsR(JB, 1) and
                        ' (JB, 0) at REXT4, so the next copy is drawn offset.
                        For itb = 1 To JTCN(JB, 4)


                            ' When the first and last SCIP column-1 values differ by under 0.005,
                            ' no crossing is searched. If the shown element's span
                            ' SXZ(,1)..SXZ(,5) contains that value (the product is ≤ 0) and FI1(1)
                            ' lies near SXZ(,5), the whole curve is drawn as FI3 against FI2,
                            ' measured from the LiMianZuoBiao_Z value. Either way control jumps to
                            ' REXT4.
                            If Abs(SCIP(LeiJiGJ + 1, 1) - SCIP(LeiJiGJ + JNC0(JB), 1)) < 0.005F Then
                                If (SXZ(DanYuanShow, 1) - SCIP(LeiJiGJ + 1, 1)) * (SXZ(DanYuanShow, 5) - SCIP(LeiJiGJ + 1, 1)) <= 0 Then
                                    If Abs(FI1(1) - SXZ(DanYuanShow, 5)) < 0.005F + 0.2 * yylpmcsR(JB, 2) Then
                                        FI2(0) = LiMianZuoBiao_Z(LXJH, SXZ(DanYuanShow, 5))
                                        For itc = 2 To KUU
                                            pLine(2, p, e, FI3(itc - 1), FI2(itc - 1) - FI2(0), FI3(itc), FI2(itc) - FI2(0), Color.Blue)
                                        Next

                                        If DanYuanHao Then
                                            SmaxA = FI3(1) : BminB = FI2(1) - FI2(0) + SminA
                                            pString(2, p, e, JB, SmaxA, BminB, Color.Red)
                                        End If
                                    End If
                                End If
                                GoTo REXT4
                            End If
                            ' Scans consecutive buffer points as segments. With JTCN(JB, 3) = 1,
                            ' only the first K copies are searched and the rest are mirrored.
                            If JTCN(JB, 3) = 0 Or (JTCN(JB, 3) = 1 And itb <= K) Then
                                For ITC = 2 To KUU
                                    Call JiaoDiao2Line(bb, andian, FI1(ITC - 1), FI2(ITC - 1), FI1(ITC), FI2(ITC), SXZ(DanYuanShow, 5), SXZ(DanYuanShow, 7), SXZ(DanYuanShow, 6), SXZ(DanYuanShow, 8))
                                    ' After the call, bb and andian are accepted when they lie
                                    ' within both the x and y range of the segment, with the
                                    ' products allowed up to 0.005. The first accepted segment
                                    ' ends the scan.
                                    If (bb - FI1(ITC - 1)) * (bb - FI1(ITC)) < 0.005F And (andian - FI2(ITC - 1)) * (andian - FI2(ITC)) < 0.005F Then
                                        ' FI2(0) is minus the distance from (SXZ(,5), SXZ(,7)) to
                                        ' the point. FI3(0) is interpolated along the segment: FI1
                                        ' from 2 to 4 with bb = 3 and FI3 from 0.1 to 0.3 gives
                                        ' 0.2. When the FI1 ends nearly coincide, FI2 is used
                                        ' instead, avoiding a division by near zero.
                                        FI2(0) = -Sqrt((bb - SXZ(DanYuanShow, 5)) * (bb - SXZ(DanYuanShow, 5)) + (andian - SXZ(DanYuanShow, 7)) * (andian - SXZ(DanYuanShow, 7)))
                                        If Abs(FI1(ITC - 1) - FI1(ITC)) > 0.005F Then
                                            FI3(0) = FI3(ITC - 1) + (bb - FI1(ITC - 1)) * (FI3(ITC) - FI3(ITC - 1)) / (FI1(ITC) - FI1(ITC - 1))
                                        Else
                                            FI3(0) = FI3(ITC - 1) + (andian - FI2(ITC - 1)) * (FI3(ITC) - FI3(ITC - 1)) / (FI2(ITC) - FI2(ITC - 1))
                                        End If
                                        JIAOJIAO = True
                                        Exit For
                                    End If
                                Next
                            End If

                            ' Copies up to K store their point in CA. Copy itb > K reuses the
                            ' point of copy itb − K with FI3 negated. For example, with K = 2,
                            ' copy 3 mirrors copy 1.
                            If JTCN(JB, 3) = 1 And JIAOJIAO Then
                                If itb > K Then
                                    FI3(0) = -CA(0, itb - K)
                                    FI2(0) = CA(1, itb - K)
                                Else
                                    CA(0, itb) = FI3(0)
                                    CA(1, itb) = FI2(0)
                                End If
                            End If

                            ' The marker is a circle of radius SminA. With DanYuanHao, the tendon
                            ' number is written SminA above it.
                            If JIAOJIAO Then
                                If DanYuanHao Then
                                    SmaxA = FI3(0) : BminB = FI2(0) + SminA
                                    pString(2, p, e, JB, SmaxA, BminB, Color.Red)
                                End If
                                pFillcircle(2, p, e, FI3(0), FI2(0), SminA, SminA, col)
                            End If

REXT4:
                            For i1 = 1 To KUU
                                FI2(i1) += yylpmcsR(JB, 1)
                                FI3(i1) += yylpmcsR(JB, 0)
                            Next
                        Next itb
                        ' Shifts the SCIP values so the next ita pass works from offset positions.
                        If JTCN(JB, 0) > 1 Then
                            For i4 = 1 To JNC0(JB)
                                SCIP(LeiJiGJ + i4, 1) += yylpmcsR(JB, 2)
                            Next i4
                        End If

                    Next ita
                    If JTCN(JB, 0) > 1 Then
                        For i2 = 1 To JNC0(JB)
                            SCIP(LeiJiGJ + i2, 1) = BB1(i2)
                        Next i2
                    End If
                End If
                LeiJiGJ = LeiJiGJ + JNC0(JB)
            Next JB
        End If

        col = Color.Red
        ' With JieMianShow set, Xe/Ye axes are drawn at the origin and longer Xc/Yc axes at
        ' (TKY(1), TKZ(1)). Otherwise only X0/Y0 axes are drawn.
        If JieMianShow > 0 Then
            DrawZBZ(2, p, e, 0.0F, 0.0F, 3.0F * dd1, 0.0F, "Xe", "Ye", col)
            DrawZBZ(2, p, e, TKY(1), TKZ(1), 5.0F * dd1, 0.0F, "Xc", "Yc", col)
        Else
            DrawZBZ(2, p, e, 0.0F, 0.0F, 3.0F * dd1, 0.0F, "X0", "Y0", col)
        End If
    End Sub
    ''' <summary>
    ''' Only in fill or solid mode with DanYuanHao, writes each of the JMK(1) cell numbers at the
    ''' mean of its four corners. Odd SXZB columns hold x and even columns hold y, so corners (0,0),
    ''' (2,0), (2,1), (0,1) put the number at (1, 0.5).
    ''' </summary>
    Private Sub DrawSectionBH2(ByRef p As PictureBox, ByVal e As System.Windows.Forms.PaintEventArgs)


        On Error Resume Next
        If (FillYN Or SolidChange) And DanYuanHao = True Then
            Dim I6 As Integer, x1, y1 As Single
            For I6 = 1 To JMK(1)
                x1 = (SXZB(0, I6, 1) + SXZB(0, I6, 3) + SXZB(0, I6, 5) + SXZB(0, I6, 7)) / 4
                y1 = (SXZB(0, I6, 2) + SXZB(0, I6, 4) + SXZB(0, I6, 6) + SXZB(0, I6, 8)) / 4
                pString(2, p, e, I6, x1, y1, Color.Red)
            Next
        End If
    End Sub
    ''' <summary>
    ''' Rebuilds both section outlines for DanYuanShow, resizes both picture boxes and redraws.
    ''' </summary>
    Sub SectionIni()
        On Error Resume Next
        Call Common.ElementWeb0(DanYuanShow)
        Dim x1 As Single
        ' For elements above JE0 − jSCB, the outline from lgxHDM is repeated col1 times. Section1
        ' uses Nmax and SJi for the spacing, section2 uses Qmax and SJj.
        If DanYuanShow > JE0 - jSCB Then

            Call Common.lgxHDM(row1, 1, 1, 0.0!, 0)
            Dim copyCount, bb, ss As Integer
            Dim halvesSpacing As Single
            copyCount = col1
            ' XIANSHU1 first sizes the array, then restarts at 0 as the write index. Copy ss fills
            ' rows (ss − 1)·XIANSHU + 1 through ss·XIANSHU.
            XIANSHU1 = copyCount * XIANSHU
            ReDim JiemianTX1(XIANSHU1, 4)
            XIANSHU1 = 0
            Dim copyOffset As Single
            halvesSpacing = Nmax
            x1 = SJi
            For ss = 1 To copyCount
                If copyCount = 2 Then
                    If ss = 1 Then
                        copyOffset = -0.5 * halvesSpacing
                    Else
                        copyOffset = 0.5 * halvesSpacing
                    End If
                End If
                If copyCount > 2 Then
                    If ss <= copyCount / 2 Then
                        ' Two copies sit at ±halvesSpacing/2. With more, each half forms a row spaced
                        ' x1 apart, centred on -halvesSpacing/2 or +halvesSpacing/2. Example: copyCount = 4,
                        ' halvesSpacing = 10 and x1 = 2 give -6, -4, 4 and 6. With copyCount = 1, copyOffset stays 0.
                        copyOffset = -0.5 * halvesSpacing + (2 * ss - (copyCount / 2 + 1)) * x1 / 2
                    Else
                        copyOffset = 0.5 * halvesSpacing + (2 * ss - (3 * copyCount / 2 + 1)) * x1 / 2
                    End If
                End If
                For bb = 1 To XIANSHU
                    XIANSHU1 += 1
                    JiemianTX1(XIANSHU1, 1) = JiemianTX(bb, 1) + copyOffset
                    JiemianTX1(XIANSHU1, 2) = JiemianTX(bb, 2)
                    JiemianTX1(XIANSHU1, 3) = JiemianTX(bb, 3) + copyOffset
                    JiemianTX1(XIANSHU1, 4) = JiemianTX(bb, 4)
                Next


            Next

            ' Same replication for section2, with its own spacing values.
            XIANSHU2 = copyCount * XIANSHU
            ReDim JiemianTX2(XIANSHU2, 4)
            XIANSHU2 = 0
            halvesSpacing = Qmax
            x1 = SJj
            For ss = 1 To copyCount
                If copyCount = 2 Then
                    If ss = 1 Then
                        copyOffset = -0.5 * halvesSpacing
                    Else
                        copyOffset = 0.5 * halvesSpacing
                    End If
                End If
                If copyCount > 2 Then
                    If ss <= copyCount / 2 Then
                        copyOffset = -0.5 * halvesSpacing + (2 * ss - (copyCount / 2 + 1)) * x1 / 2
                    Else
                        copyOffset = 0.5 * halvesSpacing + (2 * ss - (3 * copyCount / 2 + 1)) * x1 / 2
                    End If
                End If
                For bb = 1 To XIANSHU
                    XIANSHU2 += 1
                    JiemianTX2(XIANSHU2, 1) = JiemianTX(bb, 1) + copyOffset
                    JiemianTX2(XIANSHU2, 2) = JiemianTX(bb, 2)
                    JiemianTX2(XIANSHU2, 3) = JiemianTX(bb, 3) + copyOffset
                    JiemianTX2(XIANSHU2, 4) = JiemianTX(bb, 4)
                Next
            Next
        Else
            Dim l1, n1, gm1, cl1 As Integer
            Dim qm1 As Single
            If FillYN Or SolidChange Then
                Call BackupEle_ST()
                ' If meshing fails, a message naming the element is shown and the routine leaves
                ' before anything is resized or redrawn.
                If SET3D.ElementWebS(Kongzhi.CheckJDYS.Checked, SectZH_YN, SolidChange, DAOJIAOCC, DanYuanShow, JMK, SXZB, ELE_ST) = False Then
                    MsgBox(DanYuanShow & "单元两端截面四边形网格有问题，请调整！", , "公路桥梁结构设计系统--GQJS") : Exit Sub
                End If
                ' SectionWeb(0) here and SectionWeb(1) below both write the shared JiemianTX, so
                ' JiemianTX1 must be copied between the two calls. The drawHDM pair works the same
                ' way.
                Call Common.SectionWeb(0)
            Else
                Call Common.drawHDM(Nmax, row1, col1, Mi)

                ' col2, Qmax and row2 are saved here and restored before the second drawHDM, so
                ' that call uses the values held before ADDFQMX and ADDQMXXXL ran.
                If SectZH_YN Then
                    cl1 = col2 : qm1 = Qmax : gm1 = row2
                    Call Common.ADDFQMX(DanYuanShow, 1)
                    If DanYuanShow <= JED Then Call Common.ADDQMXXXL(DanYuanShow)
                End If

            End If
            XIANSHU1 = XIANSHU
            ReDim JiemianTX1(XIANSHU1, 4)
            For n1 = 1 To XIANSHU1
                For l1 = 1 To 4
                    JiemianTX1(n1, l1) = JiemianTX(n1, l1)
                Next
            Next

            If FillYN Or SolidChange Then
                Call Common.SectionWeb(1)
            Else
                If SectZH_YN Then
                    col2 = cl1 : Qmax = qm1 : row2 = gm1
                End If
                Call Common.drawHDM(Qmax, row2, col2, Mi)

                If SectZH_YN Then
                    Call Common.ADDFQMX(DanYuanShow, 2)
                End If
            End If

            XIANSHU2 = XIANSHU
            ReDim JiemianTX2(XIANSHU2, 4)
            For l1 = 1 To XIANSHU2
                For n1 = 1 To 4
                    JiemianTX2(l1, n1) = JiemianTX(l1, n1)
                Next
            Next
        End If

        SectSize(XIANSHU1, JiemianTX1, XminA(1), YminA(1), XmaxA(1), YmaxA(1))
        Call AdjustSIZE(section1, XminA(1), YminA(1), XmaxA(1), YmaxA(1))
        SectSize(XIANSHU2, JiemianTX2, XminA(2), YminA(2), XmaxA(2), YmaxA(2))

        ' Section2's bounds grow by 1% upward and 2% rightward, leaving room for the top and right
        ' dimensions DrawSection2 places outside the outline. For example, y from 0 to 2 gives
        ' YmaxA 2.02.
        YmaxA(2) = YmaxA(2) + 0.01 * (YmaxA(2) - YminA(2))
        XmaxA(2) = XmaxA(2) + 0.02 * (XmaxA(2) - XminA(2))

        Call AdjustSIZE(section2, XminA(2), YminA(2), XmaxA(2), YmaxA(2))
        Call Me.ReDraw()

    End Sub


    ''' <summary>
    ''' Rebuilds only section1. i3 = 1 draws from row1, any other value from row2, and the result
    ''' still goes to section1. Its bounds get no padding.
    ''' </summary>
    Sub SectionIni1(ByVal x As Single, ByVal i1 As Integer, ByVal i3 As Integer)

        On Error Resume Next
        Dim n, I, bb, ss As Integer
        If FillYN Or SolidChange Then
            Call BackupEle_ST()
            ' Finds the first element whose JEOR column 3 or 4 equals row1 and meshes it. The
            ' matched column, 3 or 4, becomes SectionWeb(I − 3), that is 0 or 1.
            For n = 1 To JE0
                For I = 3 To 4
                    If JEOR(n, I) = row1 Then
                        If SET3D.ElementWebS(Kongzhi.CheckJDYS.Checked, SectZH_YN, SolidChange, DAOJIAOCC, n, JMK, SXZB, ELE_ST) = False Then
                            MsgBox(n & "单元两端截面四边形网格有问题，请调整！", , "公路桥梁结构设计系统--GQJS") : Exit Sub
                        End If
                        Exit For
                    End If
                Next I
                If I <= 4 Then Exit For
            Next n
            Call SectionWeb(I - 3)
        Else
            ' A negative i1 means x and i1 come from SSC. n is the last entry of row1's block: the
            ' LeiJi start plus the JVS length. If SSC(3, n) is between -10 and 0, the block's
            ' second and first entries give x and i1. Otherwise a single copy with x = 0 is used.
            If i1 < 0 Then
                n = LeiJi(row1, JVS) + JVS(row1)
                If SSC(3, n) < 0 And SSC(3, n) > -10 Then
                    x = SSC(3, n - JVS(row1) + 2)
                    i1 = SSC(3, n - JVS(row1) + 1)
                Else : x = 0 : i1 = 1
                End If
            End If

            If i3 = 1 Then
                Call drawHDM(x, row1, i1, 1)
            Else : Call drawHDM(x, row2, i1, 1)
            End If
        End If

        XIANSHU1 = XIANSHU
        ReDim JiemianTX1(XIANSHU1, 4)
        For bb = 1 To XIANSHU1
            For ss = 1 To 4
                JiemianTX1(bb, ss) = JiemianTX(bb, ss)
            Next
        Next
        SectSize(XIANSHU1, JiemianTX1, XminA(1), YminA(1), XmaxA(1), YmaxA(1))
        Call AdjustSIZE(section1, XminA(1), YminA(1), XmaxA(1), YmaxA(1))
        section1.Invalidate()
    End Sub

    ''' <summary>
    ''' Like SectionIni, this overload repeats the outline i1 times for xuanzhongdanyuan above JE0 −
    ''' jSCB. Unlike the three-argument overload, it pads section1's bounds.
    ''' </summary>
    Sub SectionIni1(ByVal x As Single, ByVal i1 As Integer)


        On Error Resume Next
        Dim rowSpacing As Single
        Dim JJ As Single
        Dim i3, ss, bb, i5, i6 As Integer

        If xuanzhongdanyuan > JE0 - jSCB Then
            Call Common.lgxHDM(row1, 1, 1, 0.0!, 0)
            XIANSHU1 = i1 * XIANSHU
            ReDim JiemianTX1(XIANSHU1, 4)
            XIANSHU1 = 0
            ' i1 is the copy count and x the spacing between the two halves. rowSpacing is the
            ' spacing within a half, taken from the i or j end according to Mi.
            If Mi = 1 Then rowSpacing = SJi Else rowSpacing = SJj

            For i3 = 1 To i1
                If i1 = 2 Then
                    If i3 = 1 Then
                        JJ = -0.5 * x
                    Else : JJ = 0.5 * x
                    End If
                End If
                If i1 > 2 Then
                    If i3 <= i1 / 2 Then
                        JJ = -0.5 * x + (2 * i3 - (i1 / 2 + 1)) * rowSpacing / 2
                    Else : JJ = 0.5 * x + (2 * i3 - (3 * i1 / 2 + 1)) * rowSpacing / 2
                    End If
                End If
                For ss = 1 To XIANSHU
                    XIANSHU1 += 1
                    JiemianTX1(XIANSHU1, 1) = JiemianTX(ss, 1) + JJ
                    JiemianTX1(XIANSHU1, 2) = JiemianTX(ss, 2)
                    JiemianTX1(XIANSHU1, 3) = JiemianTX(ss, 3) + JJ
                    JiemianTX1(XIANSHU1, 4) = JiemianTX(ss, 4)
                Next
            Next i3
        Else
            If FillYN Or SolidChange Then
                Call BackupEle_ST()
                ' Same search as in the other overload: i6 ends at the matched column, so
                ' SectionWeb(i6 − 3) gets 0 or 1.
                For bb = 1 To JE0
                    For i6 = 3 To 4
                        If JEOR(bb, i6) = row1 Then
                            If SET3D.ElementWebS(Kongzhi.CheckJDYS.Checked, SectZH_YN, SolidChange, DAOJIAOCC, bb, JMK, SXZB, ELE_ST) = False Then
                                MsgBox(bb & "单元两端截面四边形网格有问题，请调整！", , "公路桥梁结构设计系统--GQJS") : Exit Sub
                            End If
                            Exit For
                        End If
                    Next i6
                    If i6 <= 4 Then Exit For
                Next bb
                Call SectionWeb(i6 - 3)
            Else
                If i1 < 0 Then
                    ss = LeiJi(row1, JVS) + JVS(row1)
                    If SSC(3, ss) < 0 And SSC(3, ss) > -10 Then
                        x = SSC(3, ss - JVS(row1) + 2)
                        i1 = SSC(3, ss - JVS(row1) + 1)
                    Else : x = 0 : i1 = 1
                    End If
                End If
                Call drawHDM(x, row1, i1, 1)

                ' ADDQMXXXL runs only when DanYuanShow ≤ JED and JieMianShow = 0.
                If DanYuanShow > 0 Then

                    If SectZH_YN Then
                        ss = row2
                        Call Common.ADDFQMX(DanYuanShow, 1)
                        If DanYuanShow <= JED And JieMianShow = 0 Then Call ADDQMXXXL(DanYuanShow)
                    End If
                End If

            End If

            XIANSHU1 = XIANSHU
            ReDim JiemianTX1(XIANSHU1, 4)
            For i5 = 1 To XIANSHU1
                For bb = 1 To 4
                    JiemianTX1(i5, bb) = JiemianTX(i5, bb)
                Next
            Next
        End If

        SectSize(XIANSHU1, JiemianTX1, XminA(1), YminA(1), XmaxA(1), YmaxA(1))
        ' Section1 gets the same 1% top and 2% right padding that SectionIni gives section2.
        YmaxA(1) = YmaxA(1) + 0.01 * (YmaxA(1) - YminA(1))
        XmaxA(1) = XmaxA(1) + 0.02 * (XmaxA(1) - XminA(1))
        Call AdjustSIZE(section1, XminA(1), YminA(1), XmaxA(1), YmaxA(1))
        ' Invalidate queues a repaint, so section1's Paint handler draws the rebuilt outline.
        section1.Invalidate()
    End Sub

End Class
