' Splits a section outline, held as segment rows (Y1, Z1, Y2, Z2) in JiemianTX, into strips along
' Y and turns each strip into eight-value rows collected in SBXQU. ElementWeb0 loads the strip
' count and width (col1/col2, Nmax/Qmax) for one element. SectionWeb0 then cuts the outline at the
' strip boundaries, gathers and closes each strip, and passes it to SectionWebYuan or
' SectionWebFXL depending on its shape. Line_1_3, AddSectionLine, AddJiemianTX and the swap
' helpers reshape the segment rows in place. SectionWeb0 must run with ij = 0 before ij = 1,
' because only the first call sizes SBXQU and the second copies both result sets back into SXZB
' and JMK.
Imports PRIDELIO.OUTJFDJ
Partial Module SolidEle

    ''' <summary>
    ''' ij selects the direction: 0 uses col1 and Nmax, 1 uses col2 and Qmax. Any runtime error
    ''' jumps to pp, which only shows a message box, so partial results stay in the shared arrays.
    ''' </summary>
    Sub SectionWeb0(ByVal ij As Integer)
        '本子过程对控制参数搜索截面或进行转换
        '被Section()调用
        On Error GoTo pp

        If ZBJIEMIANYN Then '截面由逆时针节点组成？ 
            SectionWebZHEBAN(ij)  '折板单元截面微调 
            Exit Sub
        End If

        Call HeBingGongXian(XIANSHU, JiemianTX)

        ' With fewer than two segments after merging, the method exits before JMB(ij) is reset and
        ' writes nothing.
        If XIANSHU < 2 Then Exit Sub
 
        Dim YFB(), YZB(), XFB(80), SFB(80), kZFB() As Double
        Dim JiemianZZ(,), SXZBZ(,) As Double
        Dim i, ii, j, k, kk, l, m, jj, ll, b, TXM, NTXM As Integer
        Dim ZjpdZZB(80) As Integer
        Dim SBXQ(10, 1), YS, ZS, YMin, YMax, ZMin, ZMax, YCen, ZCen, Distance, Distance2 As Double
        ReDim YFB(XIANSHU + 2)
        ' JMB(ij) is the running count of rows written to SBXQU for this direction.
        JMB(ij) = 0

        b = 0

        '将所有截面的节点都当作分区的节点
        For i = 1 To XIANSHU
            For j = 0 To 2 Step 2
                For ii = 1 To b
                    If Math.Abs(YFB(ii) - JiemianTX(i, j + 1)) < 0.009 Then
                        GoTo yyp1
                    End If
                Next ii
                b = b + 1
                YFB(b) = JiemianTX(i, j + 1)
yyp1:
            Next j
        Next i
        Call paixu(0.009, b, YFB)
        k = 2 * XIANSHU + 1
        ReDim YZB(20)
        If ij = 0 Then
            TXM = col1
            YS = Nmax
        Else
            TXM = col2
            YS = Qmax
        End If
        If TXM < 1 Then TXM = 1
        YZB(0) = YFB(1)
        ' Interior boundaries are spaced YS apart and centred on Y = 0. For TXM = 4 and YS = 2:
        ' YZB(1) = -2*2/2 = -2, YZB(2) = 0 and YZB(3) = 2.
        If TXM > 1 Then
            YZB(1) = -YS * (TXM - 2) / 2
            For i = 2 To TXM - 1
                YZB(i) = YZB(i - 1) + YS
            Next i
        End If
        YZB(TXM) = YFB(b)
        ' Cuts each segment that strictly crosses an interior boundary: the original keeps the
        ' part up to the crossing and the rest is appended after XIANSHU. The For bound is read
        ' once, so pieces appended for one boundary are not tested against it again, but later
        ' boundaries do see them.
        For ii = 1 To TXM - 1
            k = 0
            For i = 1 To XIANSHU
                If (JiemianTX(i, 1) - YZB(ii)) * (JiemianTX(i, 3) - YZB(ii)) < 0.0 Then
                    k = k + 1
                    ZS = JiemianTX(i, 2) + ((YZB(ii) - JiemianTX(i, 1)) / (JiemianTX(i, 3) - JiemianTX(i, 1))) * (JiemianTX(i, 4) - JiemianTX(i, 2))
                    JiemianTX(XIANSHU + k, 3) = JiemianTX(i, 3)
                    JiemianTX(XIANSHU + k, 4) = JiemianTX(i, 4)
                    JiemianTX(XIANSHU + k, 1) = YZB(ii)
                    JiemianTX(XIANSHU + k, 2) = ZS
                    JiemianTX(i, 3) = YZB(ii)
                    JiemianTX(i, 4) = ZS
                    SBXQ(k, 0) = YZB(ii)
                    SBXQ(k, 1) = ZS
                End If
            Next i
            ' Exactly two crossings mean the outline is closed across the boundary, so a segment
            ' along the boundary joins them. With any other count, no joining segment is added.
            If k = 2 Then
                k = k + 1
                JiemianTX(XIANSHU + k, 1) = SBXQ(1, 0)
                JiemianTX(XIANSHU + k, 2) = SBXQ(1, 1)
                JiemianTX(XIANSHU + k, 3) = SBXQ(2, 0)
                JiemianTX(XIANSHU + k, 4) = SBXQ(2, 1)

            End If
            XIANSHU = XIANSHU + k
        Next ii
        ' b now holds the original segments plus all cut pieces. JiemianZZ keeps them as the
        ' source while JiemianTX is reused for each strip.
        b = XIANSHU


        ReDim JiemianZZ(b, 4)
        ReDim SXZBZ(200, 4)
        For i = 1 To b
            For j = 1 To 4
                JiemianZZ(i, j) = JiemianTX(i, j)
            Next j
        Next i


        ' SBXQU is sized only on the ij = 0 call, so the ij = 1 call writes into the same array
        ' and keeps the ij = 0 rows.
        If ij = 0 Then
            ReDim SBXQU(2, TXM * XIANSHU * 8, 8)
        End If


'-----------------在各分区中分段搜索区域截面----------------

        For ii = 1 To TXM

            ' Gathers segments whose Y midpoint lies in the strip, with 0.0005 slack. A constant-Y
            ' segment lying on either strip boundary is skipped here, because the boundary pairing
            ' below rebuilds it.
            XIANSHU = 0
            For i = 1 To b
                YCen = (JiemianZZ(i, 1) + JiemianZZ(i, 3)) / 2

                If Math.Abs(JiemianZZ(i, 1) - JiemianZZ(i, 3)) < 0.0005 Then
                    If YCen > (YZB(ii - 1) - 0.0005) And YCen < (YZB(ii - 1) + 0.0005) Then
                        GoTo yyp2  '@@@@ GoTo changshu性块平片截面被多次重复搜索
                    ElseIf YCen > (YZB(ii) - 0.0005) And YCen < (YZB(ii) + 0.0005) Then
                        GoTo yyp2
                    End If
                End If
                If YCen > (YZB(ii - 1) - 0.0005) And YCen < (YZB(ii) + 0.0005) Then
                    XIANSHU = XIANSHU + 1
                    For j = 1 To 4
                        JiemianTX(XIANSHU, j) = JiemianZZ(i, j)
                    Next j
                End If
yyp2:
            Next i

            ' For each strip boundary, collects the Z of end points lying on it (within 0.006) and
            ' pairs them in sorted order as segments along the boundary. For example, Z values 0,
            ' 1, 3 and 4 give segments 0–1 and 3–4. Pairing happens only if paixu leaves kk
            ' unchanged.
            For j = ii - 1 To ii
                '--- 2004.03.31 
                kk = 0
                ReDim kZFB(8)
                For i = 1 To XIANSHU
                    For k = 0 To 1
                        If Math.Abs(JiemianTX(i, 2 * k + 1) - YZB(j)) < 0.006 Then
                            kk = kk + 1
                            kZFB(kk) = JiemianTX(i, 2 * k + 2)
                        End If
                    Next k
                Next i
                m = kk
                Call paixu(0.006, kk, kZFB)
                '---
                If kk = m Then
                    For m = 1 To kk Step 2
                        XIANSHU = XIANSHU + 1
                        JiemianTX(XIANSHU, 1) = YZB(j)
                        JiemianTX(XIANSHU, 2) = kZFB(m)
                        JiemianTX(XIANSHU, 3) = YZB(j)
                        JiemianTX(XIANSHU, 4) = kZFB(m + 1)
                    Next m
                End If
            Next j

            ' The bounding box of the strip's end points gives the centre used for the circle
            ' test.
            k = 0
            YMin = 1000.0
            YMax = -1000.0
            ZMin = 1000.0
            ZMax = -1000.0
            For i = 1 To XIANSHU
                For ll = 0 To 2 Step 2
                    k = k + 1
                    If YMin > JiemianTX(i, 1 + ll) Then YMin = JiemianTX(i, 1 + ll)
                    If YMax < JiemianTX(i, 1 + ll) Then YMax = JiemianTX(i, 1 + ll)
                    If ZMin > JiemianTX(i, 2 + ll) Then ZMin = JiemianTX(i, 2 + ll)
                    If ZMax < JiemianTX(i, 2 + ll) Then ZMax = JiemianTX(i, 2 + ll)
                Next ll
            Next i
            YCen = (YMin + YMax) / 2
            ZCen = (ZMin + ZMax) / 2
            ' A strip with more than 16 segments is treated as circular when the start points of
            ' segments 2 to 6 are each within 1% of segment 1's distance from the box centre. Any
            ' larger deviation jumps to rect. SectionWebYuan takes Z before Y.
            If XIANSHU > 16 Then

                i = 1
                Distance = Distance2D(JiemianTX(i, 1), JiemianTX(i, 2), YCen, ZCen)
                For i = 2 To 6  '检查圆心到周边距离
                    Distance2 = Distance2D(JiemianTX(i, 1), JiemianTX(i, 2), YCen, ZCen)
                    If Math.Abs(Distance - Distance2) / Distance > 0.01 Then GoTo rect
                Next i
                Call SectionWebYuan(ij, ZCen, YCen)
                ' Appends the strip's JMK(ij) rows from SXZB to SBXQU.
                For i = 1 To JMK(ij)
                    JMB(ij) = JMB(ij) + 1
                    For ll = 1 To 8
                        SBXQU(ij, JMB(ij), ll) = SXZB(ij, i, ll)
                    Next ll
                Next i
                Continue For
            End If
rect:

            ' When CheckJM_YALING holds, Y and Z are swapped in every segment before SectionWebFXL
            ' runs. Its rows are then copied in reverse row order with the eight columns reversed,
            ' so column ll takes 9 - ll.
            If CheckJM_YALING() Then
                For j = 1 To XIANSHU
                    Distance = JiemianTX(j, 1)
                    Distance2 = JiemianTX(j, 2)
                    JiemianTX(j, 1) = Distance2
                    JiemianTX(j, 2) = Distance
                    Distance = JiemianTX(j, 3)
                    Distance2 = JiemianTX(j, 4)
                    JiemianTX(j, 3) = Distance2
                    JiemianTX(j, 4) = Distance
                Next j
                Call SectionWebFXL(ij)
                For i = 1 To JMK(ij)
                    JMB(ij) = JMB(ij) + 1
                    For ll = 1 To 8
                        SBXQU(ij, JMB(ij), ll) = SXZB(ij, JMK(ij) - i + 1, 9 - ll)  '2004.12.27
                    Next ll
                Next i
                '第四象限截面用第一象限截面加上对称节点号的截面表示
            ElseIf CheckJMDDBan(l, SFB) = False Then
                Call SectionWebFXL(ij)
                For i = 1 To JMK(ij)
                    JMB(ij) = JMB(ij) + 1
                    For ll = 1 To 8
                        SBXQU(ij, JMB(ij), ll) = SXZB(ij, i, ll)
                    Next ll
                Next i
            Else
                '去除与圆弧形边相交部分的虚拟分区线  
                Dim Jiemianfuz(b + 200, 4) As Double
                For i = 1 To XIANSHU
                    For ll = 1 To 4
                        Jiemianfuz(i, ll) = JiemianTX(i, ll)
                    Next ll
                Next i
                kk = XIANSHU
                Line_1_3(kk, l, SFB, Jiemianfuz)
                m = 0
                NTXM = 0
                ' Each pass handles the band between SFB(jj-1) above and SFB(jj) below, since the
                ' filter further down keeps only segments with both Z ends in that range.
                For jj = 1 To l


                    If jj < l Then

                        m = 0

                        ' Finds segments touching the lower level SFB(jj), orients each so its
                        ' higher-Z end comes first, and records its Y midpoint and row index.
                        For i = 1 To kk

                            If ((Jiemianfuz(i, 4) - SFB(jj)) * (Jiemianfuz(i, 2) - SFB(jj))) <= 0 Then

                                m = m + 1
                                XFB(m) = (Jiemianfuz(i, 1) + Jiemianfuz(i, 3)) / 2
                                ZjpdZZB(m) = i
                                ChangeJiemianTX(i, Jiemianfuz)
                            End If
                        Next i
                        Call paixu(0.006, m, XFB)

                        ' Reorders the row indexes to follow the sorted midpoints, so neighbours i
                        ' and i+1 form the two sides cut by the level.
                        For i = 1 To m
                            For j = i + 1 To m
                                If Math.Abs(XFB(i) - 0.5 * (Jiemianfuz(ZjpdZZB(j), 1) _
                                    + Jiemianfuz(ZjpdZZB(j), 3))) < 0.006 Then
                                    ZjpdZZB(0) = ZjpdZZB(i)
                                    ZjpdZZB(i) = ZjpdZZB(j)
                                    ZjpdZZB(j) = ZjpdZZB(0)
                                End If
                            Next j
                        Next i

                    End If

                    ' For each side pair, if the start Z (j = 2) or end Z (j = 4) differs and some
                    ' segment lies wholly between the two values, the side reaching further is
                    ' split at the other side's Z. AddJiemianTX leaves it unchanged if that Z is
                    ' off the segment.
                    For i = 1 To m Step 2
                        For j = 2 To 4 Step 2
                            If Math.Abs(Jiemianfuz(ZjpdZZB(i), j) - Jiemianfuz(ZjpdZZB(i + 1), j)) > 0.006 Then
                                If (CheckJiemianTX(Jiemianfuz(ZjpdZZB(i), j), Jiemianfuz(ZjpdZZB(i + 1), j), kk, Jiemianfuz)) Then
                                    If j = 2 And Jiemianfuz(ZjpdZZB(i), j) > Jiemianfuz(ZjpdZZB(i + 1), j) _
                                    Or j = 4 And Jiemianfuz(ZjpdZZB(i), j) < Jiemianfuz(ZjpdZZB(i + 1), j) Then
                                        AddJiemianTX(j, ZjpdZZB(i + 1), ZjpdZZB(i), kk, Jiemianfuz)
                                    Else
                                        AddJiemianTX(j, ZjpdZZB(i), ZjpdZZB(i + 1), kk, Jiemianfuz)
                                    End If
                                End If
                            End If
                        Next j
                    Next i
                    ' Keeps only the segments with both Z ends inside the band.
                    XIANSHU = 0
                    For i = 1 To kk
                        For j = 0 To 1
                            If Jiemianfuz(i, 2 * j + 2) > SFB(jj - 1) Or Jiemianfuz(i, 2 * j + 2) < SFB(jj) Then
                                GoTo yyp3
                            End If
                        Next j
                        XIANSHU = XIANSHU + 1
                        For j = 1 To 4
                            JiemianTX(XIANSHU, j) = Jiemianfuz(i, j)
                        Next j
yyp3:
                    Next i
                    ' Closes the band. It joins the start points of each side pair along the lower
                    ' level, then adds the previous band's pairs (NTXM rows kept in SXZBZ) joined
                    ' at their end points. The current pairs are then stored for the next band.
                    If m > 0 And jj < l Then
                        For i = 1 To m Step 2
                            XIANSHU = XIANSHU + 1
                            JiemianTX(XIANSHU, 1) = Jiemianfuz(ZjpdZZB(i), 1)
                            JiemianTX(XIANSHU, 2) = Jiemianfuz(ZjpdZZB(i), 2)
                            JiemianTX(XIANSHU, 3) = Jiemianfuz(ZjpdZZB(i + 1), 1)
                            JiemianTX(XIANSHU, 4) = Jiemianfuz(ZjpdZZB(i + 1), 2)
                        Next i
                        For i = 1 To NTXM Step 2
                            XIANSHU = XIANSHU + 1
                            JiemianTX(XIANSHU, 1) = SXZBZ(i, 3)
                            JiemianTX(XIANSHU, 2) = SXZBZ(i, 4)
                            JiemianTX(XIANSHU, 3) = SXZBZ(i + 1, 3)
                            JiemianTX(XIANSHU, 4) = SXZBZ(i + 1, 4)
                        Next i
                        NTXM = m
                        For i = 1 To m
                            SXZBZ(i, 1) = Jiemianfuz(ZjpdZZB(i), 1)
                            SXZBZ(i, 2) = Jiemianfuz(ZjpdZZB(i), 2)
                            SXZBZ(i, 3) = Jiemianfuz(ZjpdZZB(i), 3)
                            SXZBZ(i, 4) = Jiemianfuz(ZjpdZZB(i), 4)
                        Next i
                    End If

                    ' AddSectionLine closes any remaining open ends. JMK(ij) is cleared first, so
                    ' a band with one segment or fewer contributes only the side-pair rows.
                    Call AddSectionLine(XIANSHU, JiemianTX)
                    JMK(ij) = 0
                    If XIANSHU > 1 Then Call SectionWebFXL(ij)
                    ' Each side pair also becomes a row of its own: columns 1–2 and 7–8 are the
                    ' start and end of side i, and columns 3–4 and 5–6 are those of side i+1.
                    If m > 0 And jj < l Then
                        For i = 1 To m Step 2
                            JMK(ij) = JMK(ij) + 1
                            SXZB(ij, JMK(ij), 1) = Jiemianfuz(ZjpdZZB(i), 1)
                            SXZB(ij, JMK(ij), 2) = Jiemianfuz(ZjpdZZB(i), 2)
                            SXZB(ij, JMK(ij), 7) = Jiemianfuz(ZjpdZZB(i), 3)
                            SXZB(ij, JMK(ij), 8) = Jiemianfuz(ZjpdZZB(i), 4)
                            SXZB(ij, JMK(ij), 3) = Jiemianfuz(ZjpdZZB(i + 1), 1)
                            SXZB(ij, JMK(ij), 4) = Jiemianfuz(ZjpdZZB(i + 1), 2)
                            SXZB(ij, JMK(ij), 5) = Jiemianfuz(ZjpdZZB(i + 1), 3)
                            SXZB(ij, JMK(ij), 6) = Jiemianfuz(ZjpdZZB(i + 1), 4)
                        Next i
                    End If
                    For i = 1 To JMK(ij)
                        JMB(ij) = JMB(ij) + 1
                        For ll = 1 To 8
                            SBXQU(ij, JMB(ij), ll) = SXZB(ij, i, ll)
                        Next ll
                    Next i
                Next jj
            End If
        Next ii

        '以上是区域截面 

        If ij = 1 Then  '内部划分区域截面
            ' After the ij = 1 pass, both direction tables are copied from SBXQU back to SXZB,
            ' with JMK set to each row count.
            For j = 0 To 1   '加劲肋,和暗梁、边肋,内、外区域节点单元
                JMK(j) = JMB(j)
                For i = 1 To JMB(j)
                    For l = 1 To 8
                        SXZB(j, i, l) = SBXQU(j, i, l)
                    Next l
                Next i
            Next j
        End If
        Exit Sub
' Reached from any runtime error in the method, including index overruns of the fixed-size work
' arrays.
pp:
        MsgBox("截面横向四边形分区有误？", MsgBoxStyle.Exclamation, "控制参数转换有限元模型模块")
    End Sub
    ''' <summary>
    ''' Finds end points not shared with any other segment (within 0.009 in both Y and Z) and joins
    ''' them. It first pairs points with equal Y, each with its first free partner, then joins each
    ''' remaining point to its nearest free point. The second pass stops once l exceeds m \ 2. With
    ''' three free points and no equal-Y pair, the first joins its nearest, then l = 2 &gt; 3 \ 2
    ''' and the odd point stays open.
    ''' </summary>
    Sub AddSectionLine(ByRef XIANSHU As Integer, ByRef JiemianTX(,) As Double)
        '最邻近节点线封闭
        Dim i, j, k, l, m As Integer
        Dim XFB(200), ZFB(200) As Double, Fbz(200) As Boolean
        m = 0
        For i = 1 To XIANSHU  '节点归并
            For j = 0 To 1
                For k = 1 To XIANSHU
                    If i <> k Then
                        For l = 0 To 1
                            If Math.Abs(JiemianTX(i, 2 * j + 1) - JiemianTX(k, 2 * l + 1)) < 0.009 And Math.Abs(JiemianTX(i, 2 * j + 2) - JiemianTX(k, 2 * l + 2)) < 0.009 Then
                                GoTo yyp1
                            End If
                        Next l
                    End If
                Next k
                m = m + 1
                XFB(m) = JiemianTX(i, 2 * j + 1)
                ZFB(m) = JiemianTX(i, 2 * j + 2)
yyp1:
            Next j
        Next i

        l = 0
        For i = 1 To m  '封闭线
            If Fbz(i) = False Then
                For j = 1 To m
                    If i <> j And Fbz(j) = False Then
                        If Math.Abs(XFB(i) - XFB(j)) < 0.009 Then
                            l = l + 1
                            XIANSHU = XIANSHU + 1
                            JiemianTX(XIANSHU, 1) = XFB(i)
                            JiemianTX(XIANSHU, 2) = ZFB(i)
                            JiemianTX(XIANSHU, 3) = XFB(j)
                            JiemianTX(XIANSHU, 4) = ZFB(j)
                            Fbz(i) = True
                            Fbz(j) = True
                            Exit For
                        End If
                    End If
                Next j
            End If
        Next i

        For i = 1 To m   '引出线
            If Fbz(i) = False Then
                ' XFB(0) and ZFB(0) serve as scratch for the running minimum distance, which
                ' starts at 1000.
                XFB(0) = 1000
                For j = 1 To m
                    If i <> j And Fbz(j) = False Then
                        ZFB(0) = Distance2D(XFB(i), ZFB(i), XFB(j), ZFB(j))
                        If XFB(0) > ZFB(0) Then
                            XFB(0) = ZFB(0)
                            k = j
                        End If
                    End If
                Next j
                l = l + 1
                If l > m \ 2 Then Exit For
                XIANSHU = XIANSHU + 1
                JiemianTX(XIANSHU, 1) = XFB(i)
                JiemianTX(XIANSHU, 2) = ZFB(i)
                JiemianTX(XIANSHU, 3) = XFB(k)
                JiemianTX(XIANSHU, 4) = ZFB(k)
                Fbz(i) = True
                Fbz(k) = True
            End If
        Next i
    End Sub

    '去除与圆弧形边相交部分的虚拟分区线
    Sub Line_1_3(ByRef l1 As Integer, k3 As Integer, ByVal yfb() As Double, ByRef JiemianTX2(,) As Double)
        ' For each original row and each pair of neighbouring levels its Z range spans, splits the
        ' segment into three pieces: from the higher-Z end down to the lower Z end of the first
        ' shorter segment crossing yfb(m-1), then to the upper Z end of the first shorter segment
        ' crossing yfb(m), then to the lower end. Row i keeps the first piece, the other two are
        ' appended, and l1 returns the new count. Fewer than 3 levels leave the table unchanged.
        Dim i, m, n, k As Integer
        Dim XFB(1), ZFB(1), YuJiZB(2) As Double
        If k3 < 3 Then Exit Sub
        k = l1
        For i = 1 To l1
            For m = 2 To k3 - 1
                If (JiemianTX2(i, 4) - yfb(m - 1)) * (JiemianTX2(i, 2) - yfb(m - 1)) <= 0 _
                    And (JiemianTX2(i, 4) - yfb(m)) * (JiemianTX2(i, 2) - yfb(m)) <= 0 Then
                    ' Orients the segment so point 0 is its higher-Z end.
                    If JiemianTX2(i, 2) > JiemianTX2(i, 4) Then
                        XFB(0) = JiemianTX2(i, 1)
                        ZFB(0) = JiemianTX2(i, 2)
                        XFB(1) = JiemianTX2(i, 3)
                        ZFB(1) = JiemianTX2(i, 4)
                    Else
                        XFB(0) = JiemianTX2(i, 3)
                        ZFB(0) = JiemianTX2(i, 4)
                        XFB(1) = JiemianTX2(i, 1)
                        ZFB(1) = JiemianTX2(i, 2)
                    End If
                    ' Only segments whose Z span is at least 0.009 less than this one count as
                    ' shorter.
                    YuJiZB(0) = ZFB(0) - ZFB(1) - 0.009   '比原点向下0.009 
                    For n = 1 To l1
                        If (JiemianTX2(n, 4) - yfb(m - 1)) * (JiemianTX2(n, 2) - yfb(m - 1)) <= 0 _
                        And Math.Abs(JiemianTX2(n, 4) - JiemianTX2(n, 2)) < YuJiZB(0) Then
                            If JiemianTX2(n, 4) < JiemianTX2(n, 2) Then
                                YuJiZB(1) = JiemianTX2(n, 4)    'XFB(0)下界
                            Else
                                YuJiZB(1) = JiemianTX2(n, 2)    'XFB(0)下界
                            End If
                            Exit For
                        End If
                    Next n
                    For n = 1 To l1
                        If (JiemianTX2(n, 4) - yfb(m)) * (JiemianTX2(n, 2) - yfb(m)) <= 0 _
                        And Math.Abs(JiemianTX2(n, 4) - JiemianTX2(n, 2)) < YuJiZB(0) Then
                            If JiemianTX2(n, 4) > JiemianTX2(n, 2) Then
                                YuJiZB(2) = JiemianTX2(n, 4)    'XFB(0)上界
                            Else
                                YuJiZB(2) = JiemianTX2(n, 2)    'XFB(0)上界
                            End If
                            Exit For
                        End If
                    Next n
                    JiemianTX2(i, 1) = XFB(0)
                    JiemianTX2(i, 2) = ZFB(0)
                    ' Gives Y at a given Z by linear interpolation. From (0, 4) to (2, 0), Z = 1
                    ' gives Y = 0 + (2/-4)*(1 - 4) = 1.5.
                    JiemianTX2(i, 3) = XFB(0) + ((XFB(1) - XFB(0)) / (ZFB(1) - ZFB(0))) * (YuJiZB(1) - ZFB(0))
                    JiemianTX2(i, 4) = YuJiZB(1)

                    k = k + 1
                    JiemianTX2(k, 1) = JiemianTX2(i, 3)
                    JiemianTX2(k, 2) = JiemianTX2(i, 4)
                    JiemianTX2(k, 3) = XFB(0) + ((XFB(1) - XFB(0)) / (ZFB(1) - ZFB(0))) * (YuJiZB(2) - ZFB(0))
                    JiemianTX2(k, 4) = YuJiZB(2)

                    k = k + 1
                    JiemianTX2(k, 1) = JiemianTX2(k - 1, 3)
                    JiemianTX2(k, 2) = JiemianTX2(k - 1, 4)
                    JiemianTX2(k, 3) = XFB(1)
                    JiemianTX2(k, 4) = ZFB(1)
                End If
            Next m
        Next i
        l1 = k
    End Sub
    ''' <summary>
    ''' True when some segment has both Z ends (columns 2 and 4) in the closed range between y1 and
    ''' y2, in either order. False when none does or XIANSHU is 0.
    ''' </summary>
    Function CheckJiemianTX(ByVal y1 As Double, ByVal y2 As Double, ByVal XIANSHU As Integer, ByVal JiemianTX(,) As Double) As Boolean
        '检查是否存在z1或z2截面线
        Dim i As Integer
        CheckJiemianTX = True
        For i = 1 To XIANSHU
            If (JiemianTX(i, 2) - y1) * (JiemianTX(i, 2) - y2) <= 0 And (JiemianTX(i, 4) - y1) * (JiemianTX(i, 4) - y2) <= 0 Then
                Exit Function
            End If
        Next i
        CheckJiemianTX = False
    End Function
    ''' <summary>
    ''' Splits row k2 at the Z held in column kj of row k1. kj must be 2 or 4, because column kj - 1
    ''' is taken as the matching Y. The end point of k2 named by kj moves to the cut, and a new row
    ''' runs from the cut to that old end. Nothing changes when the Z lies outside k2's Z range.
    ''' </summary>
    Sub AddJiemianTX(ByVal kj As Integer, ByVal k1 As Integer, ByVal k2 As Integer, ByRef XIANSHU As Integer, ByRef JiemianTX(,) As Double)
        '求　k1截面线点与　k2截面线的交点
        '增加 kj,k1截面线为对象，有kj+1
        If (JiemianTX(k1, kj) - JiemianTX(k2, 2)) * (JiemianTX(k1, kj) - JiemianTX(k2, 4)) > 0 Then
            Exit Sub '不相交 
        End If
        XIANSHU = XIANSHU + 1
        JiemianTX(XIANSHU, 3) = JiemianTX(k2, kj - 1)
        JiemianTX(XIANSHU, 4) = JiemianTX(k2, kj)
        JiemianTX(XIANSHU, 1) = JiemianTX(k2, 1) + (JiemianTX(k2, 3) - JiemianTX(k2, 1)) * (JiemianTX(k1, kj) - JiemianTX(k2, 2)) / (JiemianTX(k2, 4) - JiemianTX(k2, 2))
        JiemianTX(XIANSHU, 2) = JiemianTX(k1, kj)
        JiemianTX(k2, kj - 1) = JiemianTX(XIANSHU, 1)
        JiemianTX(k2, kj) = JiemianTX(XIANSHU, 2)
    End Sub
    ''' <summary>
    ''' Puts the higher-Z end first by swapping unless column 2 exceeds column 4 - 0.009. Z values 1
    ''' and 3 give 1 &gt; 2.991, which is false, so the ends swap. The array is passed ByVal, but as
    ''' a reference type it is still the caller's array that changes.
    ''' </summary>
    Sub ChangeJiemianTX(ByVal k As Integer, ByVal JiemianTX(,) As Double)
        '小y坐标在前  
        If JiemianTX(k, 2) > JiemianTX(k, 4) - 0.009 Then
            Exit Sub
        End If
        Call ExChangeJiemianTX(k, JiemianTX)

    End Sub
    ''' <summary>
    ''' Swaps the two end points of row k in the caller's array.
    ''' </summary>
    Sub ExChangeJiemianTX(ByVal k As Integer, ByVal JiemianTX(,) As Double)
        '节点对调
        Dim i As Double, j As Double
        i = JiemianTX(k, 3)
        j = JiemianTX(k, 4)
        JiemianTX(k, 3) = JiemianTX(k, 1)
        JiemianTX(k, 4) = JiemianTX(k, 2)
        JiemianTX(k, 1) = i
        JiemianTX(k, 2) = j
    End Sub
    ''' <summary>
    ''' Swaps all four columns of rows j and k.
    ''' </summary>
    Sub ExChangeJiemianTX_No(ByVal j As Integer, ByVal k As Integer, ByVal JiemianTX(,) As Double)
        '节点对调
        Dim i As Integer
        Dim ZFB As Double
        For i = 1 To 4
            ZFB = JiemianTX(k, i)
            JiemianTX(k, i) = JiemianTX(j, i)
            JiemianTX(j, i) = ZFB
        Next i
    End Sub
    ''' <summary>
    ''' Loads row1/row2 and the strip settings col1, col2, Nmax and Qmax that SectionWeb0 reads, so
    ''' it must run first for the element. Returns False only when NE is outside 1..JE0. With On
    ''' Error Resume Next, a failing assignment is skipped and True is still returned.
    ''' </summary>
    Function ElementWeb0(ByVal NE As Integer) As Boolean
        On Error Resume Next
        '网格单元                    '查找网格单元宽度位置
        ElementWeb0 = False
        If NE < 1 Or NE > JE0 Then Exit Function

        row1 = JEOR(NE, 3)
        row2 = JEOR(NE, 4)

        xuanzhongdanyuan = NE
        ' Element numbers fall in three ranges. Those up to JED take shared values, those up to
        ' JE0 - JSCB read rows offset by JED, and the last JSCB read rows starting at 1. For
        ' example, JE0 = 50, JSCB = 5 and NE = 47 give row 2.
        If NE <= JED Then
            col1 = QMXHXFDSHU
            col2 = col1
            Nmax = QMXHXFDJU
            Qmax = QMXHXFDJU
        End If
        If NE > JED And NE <= JE0 - JSCB Then
            col1 = FQMXDYXXI(NE - JED, 1)
            col2 = col1
            Nmax = FQMXDYXXD(NE - JED, 1)
            Qmax = FQMXDYXXD(NE - JED, 2)
        End If
        If NE > JE0 - JSCB Then
            col1 = LSDYXXI(NE - JE0 + JSCB)
            col2 = col1 '局部单元列号
            Nmax = LSDYXXD(NE - JE0 + JSCB, 1)
            Qmax = LSDYXXD(NE - JE0 + JSCB, 2)
        End If

        ElementWeb0 = True
    End Function

End Module
