' Builds the whole element model into shared module arrays in a fixed order: girder elements span
' by span, the tower routines, three links per tower top, one element per support, the anchor
' elements, the cable elements with their vertical and opening members, the back-stays, and
' finally the boundary rows in JLBR. Three running counters tie the arrays together. AJED counts
' girder elements and is also the girder node base, AFJED counts the later frame elements stored
' at JEOR and SXZ row AJED + AFJED, and JSCB counts cable-list elements stored at row AJED + AFJED
' + JSCB. Later steps look up girder nodes by x through CharuDianZuoBiao and CharuDianJieDianId,
' so the girder must be finished first, and each cable loop keeps node and d lists that its
' vertical-member loop reads back. The function returns False when RidemTotalSBA or a tower
' routine fails and True otherwise.
Partial Module CreateSBAStructure

    Public Function CreateTotalSBAinfo() As Boolean

        ' With On Error Resume Next, a runtime error such as an out-of-range index skips only the
        ' failing statement and execution continues with the next one. The function therefore
        ' returns False only through the explicit checks on RidemTotalSBA and the tower routines.
        On Error Resume Next

        ' ZiMaoShiTianJiaJieDian runs first, before RidemTotalSBA, and only when typeMaoGu is 1.
        ' The same value later selects the anchor elements on nodes FilterHengLan and tmplank,
        ' while 2 selects the link elements and the extra JLBR rows instead.
        If ZongTi.typeMaoGu = 1 Then

            ZiMaoShiTianJiaJieDian()

        End If


        ' Apart from the ZiMaoShiTianJiaJieDian call above, this function has written nothing of
        ' its own when it stops here.
        If RidemTotalSBA() = False Then
            Return False
        End If

        Dim Beamcount, Platecount As Integer
        Dim kk, kd As Integer

        Dim ParaX0, ParaY0, ParaX1, ParaY1, ParaX2, ParaY2 As Double

        ' spanStartX has taCount + 2 entries, index 0 to taCount + 1, matching the span indices
        ' read from JiaJingLiang.arrKua. Index 0 stays 0 and is never read, because the girder
        ' loop starts at span 1.
        Dim spanStartX As Double() = New Double(ZongTi.taCount + 1) {}
        Dim ii, jj As Integer

        For ii = 0 To ZongTi.taCount + 1
            spanStartX(ii) = 0.0
        Next

        Dim wulabshu As Integer

        ' spanStartX(ii) is the x where span ii starts: the sum of takuachangdu(0 .. ii − 1) plus the
        ' first anchor x plus that span's pianyijuli. Example: spans 100, 300, 100, anchor x 5 and
        ' offset 0 give spanStartX(1) = 105, spanStartX(2) = 405 and spanStartX(3) = 505.
        For ii = 1 To ZongTi.taCount + 1

            spanStartX(ii) = 0.0

            For jj = 0 To ii - 1
                spanStartX(ii) = ZongTi.takuachangdu(jj) + spanStartX(ii)
            Next

        Next

        ' pianyijuli is added per span, so one span's start can move without moving the others.
        ' arrKua needs at least taCount + 2 entries for this loop.
        For ii = 1 To ZongTi.taCount + 1
            spanStartX(ii) = spanStartX(ii) + ZongTi.arrMaoGuDian(0, 0) + JiaJingLiang.arrKua(ii).pianyijuli
        Next

        ' AJED restarts at 0. From here on it is both the number of girder elements written and
        ' the node base: element AJED + ii joins nodes AJED + ii and AJED + ii + 1.
        ' Neichaliangdanyuan is called after the reset, so it sees a count of 0.
        AJED = 0
        Neichaliangdanyuan()

        ' zhichengcount is the next free JLBR row. It moves only after a row is written, so JLB at
        ' the end is zhichengcount − 1.
        zhichengcount = 1
        Dim mark2 As Integer
        Dim k, kt As Integer
        Dim tmpparaLength As Double
        Dim segmentLength As Double = 0.0
        Dim girderEndX, sta As Double

        Dim arrUper As Double()

        ' Spans run from index 1. A span whose youLiang is False adds neither girder elements nor
        ' a connector. HeBingzuobiaoshuzhu fills Zongzuobiaoshuzhu for span k, and the loops read
        ' entries 1 to Length − 2 as node x values, so the first and last entries are never used.
        For k = 1 To JiaJingLiang.arrKua.Length - 1

            If (JiaJingLiang.arrKua(k).youLiang = True) Then

                HeBingzuobiaoshuzhu(Ganzuobiao, Liangzuobiao, k)

                ' liangType 0 takes segment kt from row kt of arrHunningtu. Column 1 goes to
                ' cailiao.AddCailiao, columns 2 and 3 are the start and end section numbers, and
                ' column 4 is the length text summed by ComputStrZongHe. liangType 1 takes its
                ' segments from the caifengangliang list. Any other value writes nothing for the
                ' span.
                Select Case JiaJingLiang.arrKua(k).liangType

                    Case 0
                        ' tmpparaLength sums the lengths of segments already passed and kt is the
                        ' current segment. Both are reset per span, so segment limits are measured
                        ' from spanStartX(k).
                        tmpparaLength = 0.0
                        kt = 0

                        segmentLength = 0.0

                        ' A list of n entries gives n − 3 elements. Example: Length 7 gives
                        ' elements ii = 1 to 4, between x entries 1–2, 2–3, 3–4 and 4–5.
                        For ii = 1 To Zongzuobiaoshuzhu.Length - 3

                            ' The first girder node is recorded only while building span 1. If
                            ' span 1 has no girder, LiangDiyiGeJieDianHao is not set here at all.
                            If ii = 1 And k = 1 Then
                                LiangDiyiGeJieDianHao = ii + AJED
                            End If

                            ' The last girder node is recorded only on the last element of the
                            ' last span, as that element's end node.
                            If (ii = Zongzuobiaoshuzhu.Length - 3 And k = JiaJingLiang.arrKua.Length - 1) Then

                                LiangZuiHouYiGeJieDianHao = ii + AJED + 1
                            End If


                            ' Consecutive elements share a node because each element's end number
                            ' is the next element's start number. Every girder element therefore
                            ' has end node = start node + 1, and the −1 applied to the later
                            ' lookups relies on this.
                            READWRITE.JEOR(AJED + ii, 1) = ii + AJED
                            READWRITE.JEOR(AJED + ii, 2) = ii + 1 + AJED

                            ' segmentLength is recomputed for the current kt before the comparison.
                            ' tmpparaLength then adds the length of the segment being left.
                            segmentLength = ComputStrZongHe(JiaJingLiang.arrKua(k).arrHunningtu(kt, 4))

                            ' An element belongs to segment kt while its start x is no more than
                            ' spanStartX(k) plus the lengths of the earlier segments plus this one.
                            ' Example: spanStartX(k) = 105 with segments 20 and 30 puts elements starting
                            ' up to 125 in segment 0. The next one moves to segment 1 with limit
                            ' 155.
                            If (Zongzuobiaoshuzhu(ii) <= spanStartX(k) + segmentLength + tmpparaLength) Then

                                ' Drawpicture.TKZ(0) is read right after each SectionCoordinate
                                ' call, so the first read belongs to the start section and the
                                ' second to the end section. ParaX0 and ParaY0 are then subtracted
                                ' from the z at each end in SXZ columns 4 and 8.
                                DrawDXF.SectionCoordinate(Convert.ToInt32(JiaJingLiang.arrKua(k).arrHunningtu(kt, 2)), 1)
                                ParaX0 = Drawpicture.TKZ(0)
                                DrawDXF.SectionCoordinate(Convert.ToInt32(JiaJingLiang.arrKua(k).arrHunningtu(kt, 3)), 1)
                                ParaY0 = Drawpicture.TKZ(0)

                                JEOR(AJED + ii, 3) = Convert.ToInt32(JiaJingLiang.arrKua(k).arrHunningtu(kt, 2))
                                JEOR(AJED + ii, 4) = Convert.ToInt32(JiaJingLiang.arrKua(k).arrHunningtu(kt, 3))
                                ' cailiao.AddCailiao is called once per element, each time with
                                ' the column 1 value of the current segment.
                                JEOR(AJED + ii, 5) = cailiao.AddCailiao(JiaJingLiang.arrKua(k).arrHunningtu(kt, 1))

                            Else

                                ' kt moves by at most one per element and stops at duanCount.
                                ' Elements beyond the summed segment lengths stay in the last
                                ' segment. A segment shorter than the element spacing still gets
                                ' the element that crossed into it.
                                If kt < JiaJingLiang.arrKua(k).duanCount Then
                                    kt += 1
                                    tmpparaLength = tmpparaLength + segmentLength

                                End If

                                ' This repeats the branch above with the updated kt, so the
                                ' element that crossed the boundary takes the next segment's
                                ' sections and AddCailiao value.
                                DrawDXF.SectionCoordinate(Convert.ToInt32(JiaJingLiang.arrKua(k).arrHunningtu(kt, 2)), 1)
                                ParaX0 = Drawpicture.TKZ(0)
                                DrawDXF.SectionCoordinate(Convert.ToInt32(JiaJingLiang.arrKua(k).arrHunningtu(kt, 3)), 1)
                                ParaY0 = Drawpicture.TKZ(0)

                                JEOR(AJED + ii, 3) = Convert.ToInt32(JiaJingLiang.arrKua(k).arrHunningtu(kt, 2))
                                JEOR(AJED + ii, 4) = Convert.ToInt32(JiaJingLiang.arrKua(k).arrHunningtu(kt, 3))
                                JEOR(AJED + ii, 5) = cailiao.AddCailiao(JiaJingLiang.arrKua(k).arrHunningtu(kt, 1))

                            End If

                            ' Column 6 is 1 for each regular girder element; the connector
                            ' elements between spans get 0.
                            JEOR(AJED + ii, 6) = 1

                            ' SXZ holds eight numbers per element. Columns 1 and 2 are the start
                            ' x; they are equal here, so girder elements have no width in x.
                            ' Column 3 is the profile z from Drawpicture.LiMianZuoBiao_Z, and
                            ' column 4 is that z minus the start offset. Columns 5 to 8 repeat
                            ' this for the end node.
                            SXZ(AJED + ii, 1) = Zongzuobiaoshuzhu(ii)
                            SXZ(AJED + ii, 2) = Zongzuobiaoshuzhu(ii)
                            SXZ(AJED + ii, 3) = Drawpicture.LiMianZuoBiao_Z(LXJH, SXZ(AJED + ii, 1))
                            SXZ(AJED + ii, 4) = Drawpicture.LiMianZuoBiao_Z(LXJH, SXZ(AJED + ii, 2)) - ParaX0
                            SXZ(AJED + ii, 5) = Zongzuobiaoshuzhu(ii + 1)
                            SXZ(AJED + ii, 6) = Zongzuobiaoshuzhu(ii + 1)
                            SXZ(AJED + ii, 7) = Drawpicture.LiMianZuoBiao_Z(LXJH, SXZ(AJED + ii, 5))
                            SXZ(AJED + ii, 8) = Drawpicture.LiMianZuoBiao_Z(LXJH, SXZ(AJED + ii, 6)) - ParaY0

                            ' girderEndX keeps the x of the girder's last node for the right back-stay
                            ' element built later.
                            If k = JiaJingLiang.arrKua.Length - 1 And ii = Zongzuobiaoshuzhu.Length - 3 Then
                                girderEndX = Zongzuobiaoshuzhu(ii + 1)
                            End If


                        Next

                        ' After this step, AJED is the last element of span k and AJED + 1 is that
                        ' span's last node.
                        AJED += Zongzuobiaoshuzhu.Length - 3

                        ' sta is the x of span k's last node, the entry at Length − 2.
                        sta = Zongzuobiaoshuzhu(Zongzuobiaoshuzhu.Length - 2)

                        ' For every span except the last, the next span's list is loaded to
                        ' compare its first x with sta. A gap above 0.01 adds one connector from
                        ' node AJED + 1 to AJED + 2, with the previous element's sections and
                        ' AddCailiao value and column 6 set to 0. Example: sta 405 and a next
                        ' first x of 406 add a connector. A next first x of 405.005 adds none, and
                        ' the next span then starts on node AJED + 1, sharing it. The next span is
                        ' loaded even when it has no girder.
                        If (k >= 1) And (k < JiaJingLiang.arrKua.Length - 1) Then

                            HeBingzuobiaoshuzhu(Ganzuobiao, Liangzuobiao, k + 1)

                            If Zongzuobiaoshuzhu(1) - sta > 0.01 Then

                                JEOR(AJED + 1, 1) = AJED + 1
                                JEOR(AJED + 1, 2) = 1 + AJED + 1
                                JEOR(AJED + 1, 3) = JEOR(AJED, 3)
                                JEOR(AJED + 1, 4) = JEOR(AJED, 4)
                                JEOR(AJED + 1, 5) = JEOR(AJED, 5)
                                JEOR(AJED + 1, 6) = 0


                                ' The list is switched back to span k to read its last x for the
                                ' connector start, then to span k + 1 for the end x. ParaX0 and
                                ' ParaY0 still hold the offsets of span k's last element.
                                HeBingzuobiaoshuzhu(Ganzuobiao, Liangzuobiao, k)

                                SXZ(AJED + 1, 1) = Zongzuobiaoshuzhu(Zongzuobiaoshuzhu.Length - 2)
                                SXZ(AJED + 1, 2) = Zongzuobiaoshuzhu(Zongzuobiaoshuzhu.Length - 2)
                                SXZ(AJED + 1, 3) = Drawpicture.LiMianZuoBiao_Z(LXJH, SXZ(AJED + 1, 1))
                                SXZ(AJED + 1, 4) = Drawpicture.LiMianZuoBiao_Z(LXJH, SXZ(AJED + 1, 2)) - ParaX0

                                HeBingzuobiaoshuzhu(Ganzuobiao, Liangzuobiao, k + 1)

                                SXZ(AJED + 1, 5) = Zongzuobiaoshuzhu(1)
                                SXZ(AJED + 1, 6) = Zongzuobiaoshuzhu(1)
                                SXZ(AJED + 1, 7) = Drawpicture.LiMianZuoBiao_Z(LXJH, SXZ(AJED + 1, 5))
                                SXZ(AJED + 1, 8) = Drawpicture.LiMianZuoBiao_Z(LXJH, SXZ(AJED + 1, 6)) - ParaY0

                                ' The connector takes one element number, so the next span's first
                                ' element starts on node AJED + 1, which is the connector's end
                                ' node.
                                AJED += 1

                            End If
                        End If

                    Case 1
                        tmpparaLength = 0.0
                        kt = 0
                        segmentLength = 0.0

                        ' chaifengangliangbuzhi fills caifengangliang from gangliangbuzhi. Each
                        ' entry's type selects a GangXiangLiangData.arrGangxiangID record, and num
                        ' multiplies that record's length.
                        Call chaifengangliangbuzhi(JiaJingLiang.arrKua(k).gangliangbuzhi)

                        For ii = 1 To Zongzuobiaoshuzhu.Length - 3

                            JEOR(AJED + ii, 1) = ii + AJED
                            JEOR(AJED + ii, 2) = ii + 1 + AJED


                            ' A steel segment's length is its record's arrInfo(1) length times
                            ' num. Example: an arrInfo(1) of 12 with num 3 gives 36.
                            segmentLength = ComputStrZongHe(GangXiangLiangData.arrGangxiangID(caifengangliang(kt).type).arrInfo(1)) * caifengangliang(kt).num

                            If (Zongzuobiaoshuzhu(ii) <= spanStartX(k) + segmentLength + tmpparaLength) Then

                                ' Both SectionCoordinate calls use arrInfo(0), so ParaX0 equals
                                ' ParaY0 and JEOR columns 3 and 4 are equal for steel girders.
                                DrawDXF.SectionCoordinate(Convert.ToInt32(GangXiangLiangData.arrGangxiangID(caifengangliang(kt).type).arrInfo(0)), 1)
                                ParaX0 = Drawpicture.TKZ(0)
                                DrawDXF.SectionCoordinate(Convert.ToInt32(GangXiangLiangData.arrGangxiangID(caifengangliang(kt).type).arrInfo(0)), 1)
                                ParaY0 = Drawpicture.TKZ(0)

                                JEOR(AJED + ii, 3) = Convert.ToInt32(GangXiangLiangData.arrGangxiangID(caifengangliang(kt).type).arrInfo(0))
                                JEOR(AJED + ii, 4) = JEOR(AJED + ii, 3)
                                JEOR(AJED + ii, 5) = cailiao.AddCailiao(GangXiangLiangData.arrGangxiangID(caifengangliang(kt).type).cailiaoid)

                            Else

                                ' kt stops at the last caifengangliang entry, so elements past the
                                ' total steel length keep that entry.
                                If kt < caifengangliang.Length - 1 Then
                                    kt += 1
                                    tmpparaLength = tmpparaLength + segmentLength

                                End If

                                DrawDXF.SectionCoordinate(Convert.ToInt32(GangXiangLiangData.arrGangxiangID(caifengangliang(kt).type).arrInfo(0)), 1)
                                ParaX0 = Drawpicture.TKZ(0)
                                DrawDXF.SectionCoordinate(Convert.ToInt32(GangXiangLiangData.arrGangxiangID(caifengangliang(kt).type).arrInfo(0)), 1)
                                ParaY0 = Drawpicture.TKZ(0)
                                JEOR(AJED + ii, 3) = Convert.ToInt32(GangXiangLiangData.arrGangxiangID(caifengangliang(kt).type).arrInfo(0))
                                JEOR(AJED + ii, 4) = JEOR(AJED + ii, 3)
                                JEOR(AJED + ii, 5) = cailiao.AddCailiao(GangXiangLiangData.arrGangxiangID(caifengangliang(kt).type).cailiaoid)

                            End If

                            JEOR(AJED + ii, 6) = 1
                            SXZ(AJED + ii, 1) = Zongzuobiaoshuzhu(ii)
                            SXZ(AJED + ii, 2) = Zongzuobiaoshuzhu(ii)
                            SXZ(AJED + ii, 3) = Drawpicture.LiMianZuoBiao_Z(LXJH, SXZ(AJED + ii, 1))
                            SXZ(AJED + ii, 4) = Drawpicture.LiMianZuoBiao_Z(LXJH, SXZ(AJED + ii, 2)) - ParaX0

                            SXZ(AJED + ii, 5) = Zongzuobiaoshuzhu(ii + 1)
                            SXZ(AJED + ii, 6) = Zongzuobiaoshuzhu(ii + 1)
                            SXZ(AJED + ii, 7) = Drawpicture.LiMianZuoBiao_Z(LXJH, SXZ(AJED + ii, 5))
                            SXZ(AJED + ii, 8) = Drawpicture.LiMianZuoBiao_Z(LXJH, SXZ(AJED + ii, 6)) - ParaY0

                            ' For liangType 1, the first and last node numbers and girderEndX are
                            ' set after the element is written. The values are the same as for
                            ' liangType 0.
                            If k = 1 And ii = 1 Then
                                LiangDiyiGeJieDianHao = ii + AJED
                            End If

                            If k = JiaJingLiang.arrKua.Length - 1 And ii = Zongzuobiaoshuzhu.Length - 3 Then

                                LiangZuiHouYiGeJieDianHao = ii + AJED + 1

                            End If

                            If (k = JiaJingLiang.arrKua.Length - 1 And ii = Zongzuobiaoshuzhu.Length - 3) Then
                                girderEndX = Zongzuobiaoshuzhu(ii + 1)
                            End If

                        Next

                        AJED += Zongzuobiaoshuzhu.Length - 3

                        sta = Zongzuobiaoshuzhu(Zongzuobiaoshuzhu.Length - 2)

                        ' The connector rule is the same as for liangType 0: a gap above 0.01 to
                        ' the next span's first x adds one element with column 6 set to 0.
                        If (k >= 1) And (k < JiaJingLiang.arrKua.Length - 1) Then

                            HeBingzuobiaoshuzhu(Ganzuobiao, Liangzuobiao, k + 1)

                            If Zongzuobiaoshuzhu(1) - sta > 0.01 Then
                                JEOR(AJED + 1, 1) = AJED + 1
                                JEOR(AJED + 1, 2) = 1 + AJED + 1
                                JEOR(AJED + 1, 3) = JEOR(AJED, 3)
                                JEOR(AJED + 1, 4) = JEOR(AJED, 4)
                                JEOR(AJED + 1, 5) = JEOR(AJED, 5)
                                JEOR(AJED + 1, 6) = 0
                                HeBingzuobiaoshuzhu(Ganzuobiao, Liangzuobiao, k)
                                SXZ(AJED + 1, 1) = Zongzuobiaoshuzhu(Zongzuobiaoshuzhu.Length - 2)
                                SXZ(AJED + 1, 2) = Zongzuobiaoshuzhu(Zongzuobiaoshuzhu.Length - 2)
                                SXZ(AJED + 1, 3) = Drawpicture.LiMianZuoBiao_Z(LXJH, SXZ(AJED + 1, 1))
                                SXZ(AJED + 1, 4) = Drawpicture.LiMianZuoBiao_Z(LXJH, SXZ(AJED + 1, 2)) - ParaX0
                                HeBingzuobiaoshuzhu(Ganzuobiao, Liangzuobiao, k + 1)
                                SXZ(AJED + 1, 5) = Zongzuobiaoshuzhu(1)
                                SXZ(AJED + 1, 6) = Zongzuobiaoshuzhu(1)
                                SXZ(AJED + 1, 7) = Drawpicture.LiMianZuoBiao_Z(LXJH, SXZ(AJED + 1, 5))
                                SXZ(AJED + 1, 8) = Drawpicture.LiMianZuoBiao_Z(LXJH, SXZ(AJED + 1, 6)) - ParaY0
                                AJED += 1


                            End If
                        End If

                End Select

            End If
        Next

        ' CharuDianZuoBiao(jj) is the start x of element jj and CharuDianJieDianId(jj) is its end
        ' node, for girder elements and connectors only. The ChaZhaoLiangJieDian calls below
        ' receive these arrays and subtract 1, which turns a stored end node into the same
        ' element's start node.
        ReDim TaDingJieDianBianHao(ZongTi.taCount)
        ReDim CharuDianZuoBiao(AJED)
        ReDim CharuDianJieDianId(AJED)

        For jj = 1 To AJED
            CharuDianZuoBiao(jj) = SXZ(jj, 1)
            CharuDianJieDianId(jj) = JEOR(jj, 2)
        Next


        '求单元“投影长度"
        ReDim arrUper(ZongTi.taCount)
        ' Beamcount and Platecount are fetched once here and reused for the anchor and link
        ' elements below, in JEOR columns 3, 4 and 5.
        Beamcount = JieMianData.addaonecmjiemian()
        Platecount = cailiao.addaonecmcailiao()

        ' arrUper(ii) is the x passed to tower routine ii and used to locate its top. It is the
        ' sum of takuachangdu(0 .. ii) plus the first anchor x, without pianyijuli. Example:
        ' lengths 100, 300, 100 and anchor x 5 give arrUper(1) = 405 and arrUper(2) = 505.
        For ii = 1 To ZongTi.taCount
            arrUper(ii) = 0.0
            For jj = 0 To ii
                arrUper(ii) = ZongTi.takuachangdu(jj) + arrUper(ii)
            Next

            arrUper(ii) = arrUper(ii) + ZongTi.arrMaoGuDian(0, 0)
        Next

        ' AFJED restarts at 0. Frame element n after the girder goes to JEOR and SXZ row AJED + n
        ' and to FQMXDYXXI and FQMXDYXXD row n. CreatSBAFlag stays True through the tower routines
        ' and the support loop and is cleared after that loop.
        AFJED = 0
        quanxiaoyulanflag = True
        TACISHU = 0

        CreatSBAFlag = True

        Dim Inc As Integer

        ' TACISHU counts the towers processed. typeTaDun selects one of six builders. Any other
        ' value builds nothing for that tower and raises no error. A builder that returns False
        ' stops the whole build, with the earlier rows already written.
        For Inc = 1 To ZongTi.taCount
            TACISHU += 1

            Select Case arrTa(Inc).typeTaDun
                Case 1

                    If CreateTaDunFirstType(Inc, arrUper(Inc)) = False Then Return False

                Case 2

                    If CreateTaDunSecondType(Inc, arrUper(Inc)) = False Then Return False
                Case 3

                    If CreateTaDunThirdType(Inc, arrUper(Inc)) = False Then Return False
                Case 4

                    If CreateTaDunFourthType(Inc, arrUper(Inc)) = False Then Return False
                Case 5

                    If CreateTaDunvFifthType(Inc, arrUper(Inc)) = False Then Return False
                Case 6

                    If CreateTaDunvSixthType(Inc, arrUper(Inc)) = False Then Return False
            End Select

        Next

        Dim Jiejuzhengcailiao, Jiejufucailiao, Jiejufucailiao2 As Integer

        ' Jiejuzhengcailiao and Jiejufucailiao are section numbers and Jiejufucailiao2 is a
        ' cailiao number. The tower-top links use Jiejufucailiao, and every support element starts
        ' with it, switching to Jiejuzhengcailiao only for adjacent supports.
        Jiejuzhengcailiao = JieMianData.addaonecmjiemian()
        Jiejufucailiao = JieMianData.addaonecmjiemian2()
        Jiejufucailiao2 = cailiao.addaonecmcailiao2()

        DrawDXF.SectionCoordinate(Jiejufucailiao, 1)
        ParaX1 = Drawpicture.TKZ(0)
        DrawDXF.SectionCoordinate(Jiejufucailiao, 1)
        ParaY1 = Drawpicture.TKZ(0)

        ' Each tower top is stored as node, x and z in columns 1 to 3. The order matters: x is
        ' arrUper, z is looked up from that x, and the node is then found from both.
        ReDim TaDingJieDingInfo(ZongTi.taCount, 3)
        ReDim LanDanZuoBiaoInfo(2 * ZongTi.taCount, 3)
        ReDim TaDingXinZengJieDianInfo(ZongTi.taCount, 3)

        For Inc = 1 To ZongTi.taCount

            TaDingJieDingInfo(Inc, 2) = arrUper(Inc)

            TaDingJieDingInfo(Inc, 3) = ChaZhaoTaDingJieDianGaoCheng(arrUper(Inc))

            TaDingJieDingInfo(Inc, 1) = ChaZhaoTaDingJieDianHao(TaDingJieDingInfo(Inc, 2), TaDingJieDingInfo(Inc, 3))

        Next


        ' These two calls fill the arrays read below. LanDanZuoBiaoInfo rows 2·Inc − 1 and 2·Inc
        ' and TaDingXinZengJieDianInfo row Inc are each read as node, x and z in columns 1 to 3.
        ChaZhaoLanDuanJieDianInfo()

        ZengJiaTaDingXinJieDian()

        ' Each tower gets three elements in this order: from cable-end row 2·Inc − 1 to the
        ' TaDingXinZengJieDianInfo node, from the tower top to that node, and from that node to
        ' cable-end row 2·Inc. AFJED grows by 3 per tower.
        For Inc = 1 To ZongTi.taCount


            JEOR(AJED + 1 + AFJED, 1) = Convert.ToInt32(LanDanZuoBiaoInfo(2 * Inc - 1, 1))
            JEOR(AJED + 1 + AFJED, 2) = Convert.ToInt32(TaDingXinZengJieDianInfo(Inc, 1))
            JEOR(AJED + 1 + AFJED, 3) = Jiejufucailiao
            JEOR(AJED + 1 + AFJED, 4) = Jiejufucailiao
            JEOR(AJED + 1 + AFJED, 5) = Jiejufucailiao2
            JEOR(AJED + 1 + AFJED, 6) = 1

            SXZ(AJED + 1 + AFJED, 1) = LanDanZuoBiaoInfo(2 * Inc - 1, 2)
            SXZ(AJED + 1 + AFJED, 2) = LanDanZuoBiaoInfo(2 * Inc - 1, 2)
            SXZ(AJED + 1 + AFJED, 5) = TaDingXinZengJieDianInfo(Inc, 2)
            SXZ(AJED + 1 + AFJED, 6) = TaDingXinZengJieDianInfo(Inc, 2)
            ' The ±0.5 on the z columns gives each link a depth of 1.0 about its points. The two x
            ' columns at each end are equal.
            SXZ(AJED + 1 + AFJED, 3) = LanDanZuoBiaoInfo(2 * Inc - 1, 3) + 0.5
            SXZ(AJED + 1 + AFJED, 4) = LanDanZuoBiaoInfo(2 * Inc - 1, 3) - 0.5
            SXZ(AJED + 1 + AFJED, 7) = TaDingXinZengJieDianInfo(Inc, 3) + 0.5
            SXZ(AJED + 1 + AFJED, 8) = TaDingXinZengJieDianInfo(Inc, 3) - 0.5

            FQMXDYXXI(1 + AFJED, 1) = 2
            FQMXDYXXI(1 + AFJED, 2) = 0
            FQMXDYXXI(1 + AFJED, 3) = 0

            ' The first link's two FQMXDYXXD values come from the cable on the tower's left:
            ' leftLan for tower 1 and arrMidLan(Inc − 1) for the others.
            If Inc = 1 Then

                FQMXDYXXD(1 + AFJED, 1) = ZhuLanDiaoGan.leftLan.d2
                FQMXDYXXD(1 + AFJED, 2) = ZhuLanDiaoGan.leftLan.d2

            ElseIf Inc > 1 Then

                FQMXDYXXD(1 + AFJED, 1) = ZhuLanDiaoGan.arrMidLan(Inc - 1).d2
                FQMXDYXXD(1 + AFJED, 2) = ZhuLanDiaoGan.arrMidLan(Inc - 1).d2

            End If

            AFJED += 1


            JEOR(AJED + 1 + AFJED, 1) = Convert.ToInt32(TaDingJieDingInfo(Inc, 1))
            JEOR(AJED + 1 + AFJED, 2) = Convert.ToInt32(TaDingXinZengJieDianInfo(Inc, 1))
            JEOR(AJED + 1 + AFJED, 3) = Jiejufucailiao
            JEOR(AJED + 1 + AFJED, 4) = Jiejufucailiao
            JEOR(AJED + 1 + AFJED, 5) = Jiejufucailiao2
            JEOR(AJED + 1 + AFJED, 6) = 1

            ' The middle link is vertical. Both ends share the TaDingXinZengJieDianInfo x with
            ' ±0.5 across it, and the link runs from the tower-top z to that node's z minus 0.506.
            SXZ(AJED + 1 + AFJED, 1) = TaDingXinZengJieDianInfo(Inc, 2) - 0.5
            SXZ(AJED + 1 + AFJED, 2) = TaDingXinZengJieDianInfo(Inc, 2) + 0.5
            SXZ(AJED + 1 + AFJED, 5) = TaDingXinZengJieDianInfo(Inc, 2) - 0.5
            SXZ(AJED + 1 + AFJED, 6) = TaDingXinZengJieDianInfo(Inc, 2) + 0.5
            SXZ(AJED + 1 + AFJED, 3) = TaDingJieDingInfo(Inc, 3)
            SXZ(AJED + 1 + AFJED, 4) = TaDingJieDingInfo(Inc, 3)
            SXZ(AJED + 1 + AFJED, 7) = TaDingXinZengJieDianInfo(Inc, 3) - 0.506
            SXZ(AJED + 1 + AFJED, 8) = TaDingXinZengJieDianInfo(Inc, 3) - 0.506

            FQMXDYXXI(1 + AFJED, 1) = 2
            FQMXDYXXI(1 + AFJED, 2) = 0
            FQMXDYXXI(1 + AFJED, 3) = 0
            ' The tower's top cross-beam moves from the lower end of the tower's last element to
            ' the lower end of this one, the tower top.
            For k = 1 To AFJED
                If JEOR(AJED + k, 2) = JEOR(AJED + 1 + AFJED, 1) Then FQMXDYXXI(1 + AFJED, 2) = FQMXDYXXI(k, 2) : FQMXDYXXI(k, 2) = 0
            Next
            ' The first FQMXDYXXD value comes from ChaZhaoTaDingJieDianJianJu for the tower-top
            ' node. The second comes from the cable on the right: rightLan.d2 at the last tower
            ' and arrMidLan(Inc).d1 otherwise.
            FQMXDYXXD(1 + AFJED, 1) = ChaZhaoTaDingJieDianJianJu(CType(TaDingJieDingInfo(Inc, 1), Integer))

            If Inc = ZongTi.taCount Then

                FQMXDYXXD(1 + AFJED, 2) = ZhuLanDiaoGan.rightLan.d2

            ElseIf Inc < ZongTi.taCount Then

                FQMXDYXXD(1 + AFJED, 2) = ZhuLanDiaoGan.arrMidLan(Inc).d1

            End If

            AFJED += 1

            JEOR(AJED + 1 + AFJED, 1) = Convert.ToInt32(TaDingXinZengJieDianInfo(Inc, 1))
            JEOR(AJED + 1 + AFJED, 2) = Convert.ToInt32(LanDanZuoBiaoInfo(2 * Inc, 1))
            JEOR(AJED + 1 + AFJED, 3) = Jiejufucailiao
            JEOR(AJED + 1 + AFJED, 4) = Jiejufucailiao
            JEOR(AJED + 1 + AFJED, 5) = Jiejufucailiao2
            JEOR(AJED + 1 + AFJED, 6) = 1


            SXZ(AJED + 1 + AFJED, 1) = TaDingXinZengJieDianInfo(Inc, 2)
            SXZ(AJED + 1 + AFJED, 2) = TaDingXinZengJieDianInfo(Inc, 2)
            SXZ(AJED + 1 + AFJED, 5) = LanDanZuoBiaoInfo(2 * Inc, 2)
            SXZ(AJED + 1 + AFJED, 6) = LanDanZuoBiaoInfo(2 * Inc, 2)
            SXZ(AJED + 1 + AFJED, 3) = TaDingXinZengJieDianInfo(Inc, 3) + 0.5
            SXZ(AJED + 1 + AFJED, 4) = TaDingXinZengJieDianInfo(Inc, 3) - 0.5
            SXZ(AJED + 1 + AFJED, 7) = LanDanZuoBiaoInfo(2 * Inc, 3) + 0.5
            SXZ(AJED + 1 + AFJED, 8) = LanDanZuoBiaoInfo(2 * Inc, 3) - 0.5

            FQMXDYXXI(1 + AFJED, 1) = 2
            FQMXDYXXI(1 + AFJED, 2) = 0
            FQMXDYXXI(1 + AFJED, 3) = 0

            ' The third link takes both values from the cable on the right: rightLan.d2 for the
            ' last tower and arrMidLan(Inc).d1 otherwise.
            If Inc = ZongTi.taCount Then

                FQMXDYXXD(1 + AFJED, 1) = ZhuLanDiaoGan.rightLan.d2
                FQMXDYXXD(1 + AFJED, 2) = ZhuLanDiaoGan.rightLan.d2


            ElseIf Inc < ZongTi.taCount Then

                FQMXDYXXD(1 + AFJED, 1) = ZhuLanDiaoGan.arrMidLan(Inc).d1
                FQMXDYXXD(1 + AFJED, 2) = ZhuLanDiaoGan.arrMidLan(Inc).d1

            End If

            AFJED += 1

        Next


        ' ZhiChengDianX holds one x per support, indices 1 to ZhiZuoCount, taken from
        ' ZhongKuaXiuZhengZuoBiao.
        ShenSuoFengStar = 0

        ReDim ZhiChengDianX(ZhiZuoCount)

        For Inc = 1 To ZhiZuoCount
            ZhiChengDianX(Inc) = ZhongKuaXiuZhengZuoBiao(Inc)
        Next

        '该物理段主要是求指座连接关系（哪个指座连接哪个杆）
        Dim shu As Integer
        Dim Firstcntemp, Secondcntemp As Integer
        Dim Shensuofengqidian, Jieshufengstar As Integer
        Dim Shengsuofengzuobiao, Jieshufengzuobiao As Double
        Dim Shengsuofengxiax, Jiesufengxiax As Double

        ' Support kk is element AJED + AFJED + kk. AFJED does not move inside the loop and is
        ' advanced by ZhiZuoCount afterwards. The end node is the girder node
        ' ChaZhiZuoLiangJieDian finds at the support x, except for the last support, which uses
        ' JED + 1.
        For kk = 1 To ZhiZuoCount


            If kk <> ZhiZuoCount Then
                JEOR(AJED + kk + AFJED, 2) = ChaZhiZuoLiangJieDian(ZhiChengDianX(kk))
            Else
                JEOR(AJED + kk + AFJED, 2) = JED + 1
            End If


            ' The start node depends on position. The first support over a girder span gets the
            ' new number AJED + AFJED + 5, and the last support over a girder span gets AJED +
            ' AFJED + 6. Any other support copies column 1 of the row
            ' ChaZhaoZhiZuoSuoZaiFeiQiaoMianXi returns for a z and the support x. Both new numbers
            ' are kept for the JLBR rows after the loop.
            If (kk = 1) And (JiaJingLiang.arrKua(1).youLiang = True) Then

                JEOR(AJED + kk + AFJED, 1) = AJED + 5 + AFJED
                Shensuofengqidian = JEOR(AJED + kk + AFJED, 1)

            ElseIf (kk = ZhiZuoCount) And (JiaJingLiang.arrKua(JiaJingLiang.arrKua.Length - 1).youLiang = True) Then

                JEOR(AJED + kk + AFJED, 1) = AJED + 6 + AFJED
                Jieshufengstar = JEOR(AJED + kk + AFJED, 1)


            ElseIf (kk = ZhiZuoCount) And (JiaJingLiang.arrKua(JiaJingLiang.arrKua.Length - 1).youLiang = False) Then

                JEOR(AJED + kk + AFJED, 1) = JEOR(ChaZhaoZhiZuoSuoZaiFeiQiaoMianXi(SXZ(JED, 8), ZhiChengDianX(kk)), 1)

            Else

                JEOR(AJED + kk + AFJED, 1) = JEOR(ChaZhaoZhiZuoSuoZaiFeiQiaoMianXi(SXZ(ChaZhiZuoLiangJieDian(ZhiChengDianX(kk)), 4), ZhiChengDianX(kk)), 1)

            End If


            ' Two supports whose girder end nodes differ by exactly 1 both switch to
            ' Jiejuzhengcailiao and split their x ranges. The earlier one is narrowed to x − 0.5
            ' .. x and the current one to x .. x + 0.5. Example: supports at 200 and 201 on nodes
            ' 17 and 18 give 199.5..200 and 201..201.5. The earlier row's column 4 is set here
            ' because its own copy from column 3 was made on the previous pass.
            If (kk > 1) And (JEOR(AJED + kk + AFJED, 2) - JEOR(AJED + (kk - 1) + AFJED, 2) = 1) Then

                JEOR(AJED + kk + AFJED, 3) = Jiejuzhengcailiao
                JEOR(AJED + (kk - 1) + AFJED, 3) = Jiejuzhengcailiao
                JEOR(AJED + (kk - 1) + AFJED, 4) = Jiejuzhengcailiao


                SXZ(AJED + kk + AFJED - 1, 1) = ZhiChengDianX(kk - 1) - 0.5
                SXZ(AJED + kk + AFJED - 1, 2) = ZhiChengDianX(kk - 1)
                SXZ(AJED + kk + AFJED - 1, 5) = ZhiChengDianX(kk - 1) - 0.5
                SXZ(AJED + kk + AFJED - 1, 6) = ZhiChengDianX(kk - 1)

            Else

                JEOR(AJED + kk + AFJED, 3) = Jiejufucailiao

            End If

            JEOR(AJED + kk + AFJED, 4) = JEOR(AJED + kk + AFJED, 3)
            JEOR(AJED + kk + AFJED, 5) = Jiejufucailiao2
            JEOR(AJED + kk + AFJED, 6) = 1


            ' Without that adjacency, a support is 1.0 wide, from x − 0.5 to x + 0.5.
            If JEOR(AJED + kk + AFJED, 3) = Jiejuzhengcailiao Then

                SXZ(AJED + kk + AFJED, 1) = ZhiChengDianX(kk)
                SXZ(AJED + kk + AFJED, 2) = ZhiChengDianX(kk) + 0.5
                SXZ(AJED + kk + AFJED, 5) = ZhiChengDianX(kk)
                SXZ(AJED + kk + AFJED, 6) = ZhiChengDianX(kk) + 0.5

            Else

                SXZ(AJED + kk + AFJED, 1) = ZhiChengDianX(kk) - 0.5
                SXZ(AJED + kk + AFJED, 2) = ZhiChengDianX(kk) + 0.5
                SXZ(AJED + kk + AFJED, 5) = ZhiChengDianX(kk) - 0.5
                SXZ(AJED + kk + AFJED, 6) = ZhiChengDianX(kk) + 0.5

            End If

            ' For the end supports over girder spans, the x and the lower z are kept to fill the
            ' JLBR rows after the loop.
            If kk = 1 And JiaJingLiang.arrKua(1).youLiang Then
                Shengsuofengzuobiao = ZhiChengDianX(kk)
            End If


            If kk = ZhiZuoCount And JiaJingLiang.arrKua(JiaJingLiang.arrKua.Length - 1).youLiang Then
                Jieshufengzuobiao = ZhiChengDianX(kk)
            End If

            ' The top z comes from the girder: the last element's end for the last support,
            ' element 1's start for the first, and otherwise the element before the girder node
            ' that ChaZhiZuoLiangJieDian returns.
            If kk = ZhiZuoCount Then
                SXZ(AJED + kk + AFJED, 8) = SXZ(AJED, 8)
                SXZ(AJED + kk + AFJED, 7) = SXZ(AJED + kk + AFJED, 8)
            Else

                If kk = 1 Then

                    SXZ(AJED + kk + AFJED, 8) = SXZ(1, 4)
                    SXZ(AJED + kk + AFJED, 7) = SXZ(AJED + kk + AFJED, 8)

                Else
                    SXZ(AJED + kk + AFJED, 7) = SXZ(ChaZhiZuoLiangJieDian(ZhiChengDianX(kk)) - 1, 8)
                    SXZ(AJED + kk + AFJED, 8) = SXZ(AJED + kk + AFJED, 7)

                End If
            End If


            ' End supports over girder spans have their lower z 2.0 below the top z; for example,
            ' a top z of 12.3 gives 10.3. Other supports take column 4 of the SXZ row that
            ' ChaZhaoJieDianHao returns for the start node.
            If kk = ZhiZuoCount And JiaJingLiang.arrKua(JiaJingLiang.arrKua.Length - 1).youLiang Then

                SXZ(AJED + kk + AFJED, 3) = SXZ(AJED, 8) - 2.0
                SXZ(AJED + kk + AFJED, 4) = SXZ(AJED, 8) - 2.0
                Jiesufengxiax = SXZ(AJED + kk + AFJED, 4)


            ElseIf kk = 1 And JiaJingLiang.arrKua(1).youLiang Then

                SXZ(AJED + kk + AFJED, 3) = SXZ(AJED + kk + AFJED, 7) - 2.0
                SXZ(AJED + kk + AFJED, 4) = SXZ(AJED + kk + AFJED, 3)
                Shengsuofengxiax = SXZ(AJED + kk + AFJED, 4)


            Else

                SXZ(AJED + kk + AFJED, 3) = SXZ(ChaZhaoJieDianHao(JEOR(AJED + kk + AFJED, 1)), 4)
                SXZ(AJED + kk + AFJED, 4) = SXZ(AJED + kk + AFJED, 3)

            End If

            ' FQMXDYXXI is 2, 0, 0 for each support, as for the tower-top links.
            FQMXDYXXI(kk + AFJED, 1) = 2
            FQMXDYXXI(kk + AFJED, 2) = 0
            FQMXDYXXI(kk + AFJED, 3) = 0
            ' Both FQMXDYXXD values come from cailiao.ComputerJieMianDiBuKuan of a girder section.
            ' The first support uses element 1's column 3 and the last uses the last girder
            ' element's column 4. Other supports use column 4 of the girder element just before
            ' the node ChaZhiZuoLiangJieDian finds.
            FQMXDYXXD(kk + AFJED, 1) = cailiao.ComputerJieMianDiBuKuan(If(kk = 1, JEOR(1, 3), JEOR(If(kk = ZhiZuoCount, AJED, ChaZhiZuoLiangJieDian(ZhiChengDianX(kk)) - 1), 4)))
            FQMXDYXXD(kk + AFJED, 2) = FQMXDYXXD(kk + AFJED, 1)

        Next

        ' The first end support's JLBR row sets columns 2 to 5 to 1. Its x and lower z go to SXZ
        ' row JE0 + zhichengcount, columns 1 and 3.
        If JiaJingLiang.arrKua(1).youLiang = True Then

            JLBR(zhichengcount, 1) = Shensuofengqidian
            SXZ(JE0 + zhichengcount, 1) = Shengsuofengzuobiao
            SXZ(JE0 + zhichengcount, 3) = Shengsuofengxiax


            For shu = 2 To 3
                JLBR(zhichengcount, shu) = 1

            Next

            JLBR(zhichengcount, 4) = 1
            JLBR(zhichengcount, 5) = 1
            zhichengcount += 1

        End If


        ' The last end support's row differs from the first only in column 2, which is 0 here.
        If JiaJingLiang.arrKua(JiaJingLiang.arrKua.Length - 1).youLiang = True Then

            JLBR(zhichengcount, 1) = Jieshufengstar
            SXZ(JE0 + zhichengcount, 1) = Jieshufengzuobiao
            SXZ(JE0 + zhichengcount, 3) = Jiesufengxiax
            JLBR(zhichengcount, 2) = 0
            JLBR(zhichengcount, 3) = 1
            JLBR(zhichengcount, 4) = 1
            JLBR(zhichengcount, 5) = 1
            zhichengcount += 1

        End If

        ' This brings AFJED level with the support elements written at AFJED + kk.
        AFJED += ZhiZuoCount
        CreatSBAFlag = False

        Dim FilterHengLan As Integer

        ' The node numbers added from here derive from the last tower's TaDingXinZengJieDianInfo
        ' node. Example: if that node is 120, FilterHengLan is 123, tmplank is 124, and the left
        ' cable's own nodes start at 125.
        wulabshu = Convert.ToInt32(TaDingXinZengJieDianInfo(ZongTi.taCount, 1))

        FilterHengLan = wulabshu + 3

        Dim tmplank As Integer

        tmplank = wulabshu + 4


        ' With typeMaoGu 1, two anchor elements are added: from node FilterHengLan to node 1 on
        ' the left, and from JED + 1 to tmplank on the right. Both use Beamcount and Platecount,
        ' and each takes its anchor's column 2 value for FQMXDYXXD.
        If ZongTi.typeMaoGu = 1 Then

            Dim anchorSlope As Double
            ' anchorSlope is the slope from the anchor to the first tower. sinSlope and cosSlope are its
            ' sine and cosine, so the ±0.5 offsets give a 1.0 depth across the member. Example:
            ' slope 0.75 gives 0.6 and 0.8.
            anchorSlope = (Drawpicture.LiMianZuoBiao_Z(LXJH, ZongTi.arrMaoGuDian(0, 0) + ZongTi.takuachangdu(0)) / ZongTi.takuachangdu(0))
            Dim sinSlope, cosSlope As Double
            sinSlope = anchorSlope / (Math.Sqrt(1 + anchorSlope ^ 2.0))
            cosSlope = 1.0 / (Math.Sqrt(1 + anchorSlope ^ 2.0))

            JEOR(AJED + 1 + AFJED, 1) = FilterHengLan
            JEOR(AJED + 1 + AFJED, 2) = 1
            JEOR(AJED + 1 + AFJED, 3) = Beamcount
            JEOR(AJED + 1 + AFJED, 4) = Beamcount
            JEOR(AJED + 1 + AFJED, 5) = Platecount
            JEOR(AJED + 1 + AFJED, 6) = 1

            SXZ(AJED + 1 + AFJED, 1) = ZongTi.arrMaoGuDian(0, 0) - 0.5 * sinSlope
            SXZ(AJED + 1 + AFJED, 2) = ZongTi.arrMaoGuDian(0, 0) + 0.5 * sinSlope
            SXZ(AJED + 1 + AFJED, 3) = ZongTi.arrMaoGuDian(0, 1) + 0.5 * cosSlope
            SXZ(AJED + 1 + AFJED, 4) = ZongTi.arrMaoGuDian(0, 1) - 0.5 * cosSlope
            SXZ(AJED + 1 + AFJED, 5) = ZongTi.arrMaoGuDian(0, 0) + ZongTi.takuachangdu(0) - 0.5 * sinSlope
            SXZ(AJED + 1 + AFJED, 6) = ZongTi.arrMaoGuDian(0, 0) + ZongTi.takuachangdu(0) + 0.5 * sinSlope
            SXZ(AJED + 1 + AFJED, 7) = Drawpicture.LiMianZuoBiao_Z(LXJH, ZongTi.arrMaoGuDian(0, 0) + ZongTi.takuachangdu(0)) + 0.5 * cosSlope
            SXZ(AJED + 1 + AFJED, 8) = Drawpicture.LiMianZuoBiao_Z(LXJH, ZongTi.arrMaoGuDian(0, 0) + ZongTi.takuachangdu(0)) - 0.5 * cosSlope

            FQMXDYXXI(1 + AFJED, 1) = 2
            FQMXDYXXI(1 + AFJED, 2) = 0
            FQMXDYXXI(1 + AFJED, 3) = 0

            FQMXDYXXD(1 + AFJED, 1) = ZongTi.arrMaoGuDian(0, 2)
            FQMXDYXXD(1 + AFJED, 2) = ZongTi.arrMaoGuDian(0, 2)

            AFJED += 1

            Dim tjsumlen As Double
            tjsumlen = 0.0

            For kk = 0 To ZongTi.takuachangdu.Length - 1
                tjsumlen += ZongTi.takuachangdu(kk)
            Next


            ' The right slope is the profile z at the anchor x plus all lengths, divided by
            ' arrMaoGuDian(1, 0) − (total − takuachangdu(Length − 2)) − arrMaoGuDian(0, 0).
            ' Example: a total of 600, takuachangdu(Length − 2) of 100 and anchor x values 5 and
            ' 650 give a run of 145.
            anchorSlope = (Drawpicture.LiMianZuoBiao_Z(LXJH, ZongTi.arrMaoGuDian(0, 0) + tjsumlen)) / (ZongTi.arrMaoGuDian(1, 0) - (tjsumlen - ZongTi.takuachangdu(ZongTi.takuachangdu.Length - 2)) - ZongTi.arrMaoGuDian(0, 0))
            sinSlope = anchorSlope / (Math.Sqrt(1 + anchorSlope ^ 2.0))
            cosSlope = 1.0 / (Math.Sqrt(1 + anchorSlope ^ 2.0))

            JEOR(AJED + 1 + AFJED, 1) = JED + 1
            mark2 = FilterHengLan
            JEOR(AJED + 1 + AFJED, 2) = tmplank
            JEOR(AJED + 1 + AFJED, 3) = Beamcount
            JEOR(AJED + 1 + AFJED, 4) = Beamcount
            JEOR(AJED + 1 + AFJED, 5) = Platecount
            JEOR(AJED + 1 + AFJED, 6) = 1

            ' The right anchor element starts at girderEndX from the girder loop. girderEndX is
            ' set only when the last span has a girder of type 0 or 1; otherwise it keeps its
            ' default of 0.
            SXZ(AJED + 1 + AFJED, 1) = girderEndX - 0.5 * sinSlope
            SXZ(AJED + 1 + AFJED, 2) = girderEndX + 0.5 * sinSlope
            SXZ(AJED + 1 + AFJED, 3) = Drawpicture.LiMianZuoBiao_Z(LXJH, SXZ(AJED + 1 + AFJED, 1)) - 0.5 * cosSlope
            SXZ(AJED + 1 + AFJED, 4) = Drawpicture.LiMianZuoBiao_Z(LXJH, SXZ(AJED + 1 + AFJED, 2)) + 0.5 * cosSlope


            SXZ(AJED + 1 + AFJED, 5) = ZongTi.arrMaoGuDian(1, 0) - 0.5 * sinSlope
            SXZ(AJED + 1 + AFJED, 6) = ZongTi.arrMaoGuDian(1, 0) + 0.5 * sinSlope
            SXZ(AJED + 1 + AFJED, 7) = ZongTi.arrMaoGuDian(1, 1) - 0.5 * cosSlope
            SXZ(AJED + 1 + AFJED, 8) = ZongTi.arrMaoGuDian(1, 1) + 0.5 * cosSlope

            FQMXDYXXI(1 + AFJED, 1) = 2
            FQMXDYXXI(1 + AFJED, 2) = 0
            FQMXDYXXI(1 + AFJED, 3) = 0

            FQMXDYXXD(1 + AFJED, 1) = ZongTi.arrMaoGuDian(1, 2)
            FQMXDYXXD(1 + AFJED, 2) = ZongTi.arrMaoGuDian(1, 2)

            AFJED += 1

        End If

        ' Left cable: three points go to ParabolicEquation, and ParabolicEquationY then gives y
        ' for any x. ParaX0 is the anchor x + takuachangdu(0), raised by leftLan.h1. ParaX1 lies
        ' leftLan.b before the end of takuachangdu(1), raised by h2. ParaX2 is ParaX1 mirrored
        ' about the anchor x, at the same height. Example: anchor 5, lengths 100 and 300 and b 10
        ' give 105, 395 and −385.
        ParaX0 = ZongTi.arrMaoGuDian(0, 0) + ZongTi.takuachangdu(0)
        ParaY0 = Drawpicture.LiMianZuoBiao_Z(LXJH, ParaX0) + ZhuLanDiaoGan.leftLan.h1

        ParaX1 = ZongTi.arrMaoGuDian(0, 0) + ZongTi.takuachangdu(0) + ZongTi.takuachangdu(1) - ZhuLanDiaoGan.leftLan.b
        ParaY1 = Drawpicture.LiMianZuoBiao_Z(LXJH, ParaX1) + ZhuLanDiaoGan.leftLan.h2

        ParaX2 = ZongTi.arrMaoGuDian(0, 0) - (ParaX1 - ZongTi.arrMaoGuDian(0, 0))
        ParaY2 = ParaY1

        Dim zongruhan As Double = 0.0


        ' JSCB restarts at 0. Cable-list element n goes to JEOR and SXZ row AJED + AFJED + n and
        ' to LSDYXXI, LSDYXXD and SSCL row n.
        JSCB = 0


        ' With exsitDiaogan, BeamElementDivision sets strNoLength from diaoganbuzhi. Without it,
        ' strNoLength gets danyuanhuafen + 1 entries: entry 0 stays 0 and each other entry is
        ' takuachangdu(1) / danyuanhuafen. Example: 300 and 6 give six lengths of 50. The parabola
        ' is set up in both cases.
        If ZhuLanDiaoGan.leftLan.exsitDiaogan = True Then

            ParabolicEquation(ParaX0, ParaY0, ParaX1, ParaY1, ParaX2, ParaY2)

            BeamElementDivision(ZhuLanDiaoGan.leftLan.diaoganbuzhi)

        Else

            ParabolicEquation(ParaX0, ParaY0, ParaX1, ParaY1, ParaX2, ParaY2)

            ReDim strNoLength(ZhuLanDiaoGan.leftLan.danyuanhuafen)

            For kk = 1 To ZhuLanDiaoGan.leftLan.danyuanhuafen
                strNoLength(kk) = ZongTi.takuachangdu(1) / ZhuLanDiaoGan.leftLan.danyuanhuafen
            Next

        End If

        ' Point ii is the running sum of strNoLength(0 .. ii) measured from the anchor x +
        ' takuachangdu(0), and the last point is pulled back by leftLan.b. In the example, points
        ' run 105, 155, … 355 and then 395, so the first and last points fall on ParaX0 and
        ' ParaX1.
        Dim LinshiX(strNoLength.Length - 1) As Double
        Dim linshiy(strNoLength.Length - 1) As Double

        For ii = 0 To strNoLength.Length - 1

            For jj = 0 To ii
                LinshiX(ii) = LinshiX(ii) + strNoLength(jj)
            Next

            If ii = strNoLength.Length - 1 Then
                LinshiX(ii) = LinshiX(ii) + ZongTi.arrMaoGuDian(0, 0) + ZongTi.takuachangdu(0) - ZhuLanDiaoGan.leftLan.b
            Else
                LinshiX(ii) = LinshiX(ii) + ZongTi.arrMaoGuDian(0, 0) + ZongTi.takuachangdu(0)
            End If

            linshiy(ii) = ParabolicEquationY(LinshiX(ii))

        Next

        ' zongruhan is the sum of all lengths, 300 in the example. It is the denominator for the
        ' d-value interpolation below.
        For ii = 0 To strNoLength.Length - 1
            zongruhan = zongruhan + strNoLength(ii)
        Next


        Dim Biankuang() As Integer
        Dim huanelj As Double
        Dim cje, ckb, JieMianDyXXI As Integer
        Dim ckl As Double
        Dim fuxieliu As Double
        Dim kaikoujiedian As Integer

        Dim fuyuanjb(strNoLength.Length - 1) As Integer
        Dim lasuoyuanjb(strNoLength.Length - 1) As Double

        ' ckb is the section number JieMianData.ZhuLanJieMian gives for leftLan.zhulanbanjing, and
        ' every left cable element uses it.
        ckb = JieMianData.ZhuLanJieMian(ZhuLanDiaoGan.leftLan.zhulanbanjing)

        For kk = 0 To strNoLength.Length - 2

            ' ckl is the element's slope, and huanelj and fuxieliu are its sine and cosine. The
            ' SXZ offsets of ±Math.Sqrt(pi) · zhulanbanjing / 2 along them give a depth of
            ' Math.Sqrt(pi) · zhulanbanjing across the element. Example: zhulanbanjing 0.2 gives
            ' about 0.354.
            ckl = (linshiy(kk + 1) - linshiy(kk)) / (LinshiX(kk + 1) - LinshiX(kk))

            huanelj = ckl / (Math.Sqrt(1.0 + ckl ^ 2.0))
            fuxieliu = 1.0 / (Math.Sqrt(1.0 + ckl ^ 2.0))
            ' Left cable nodes are numbered upward from tmplank + 1, which is kept as Firstcntemp.
            ' The last element ends on the node in LanDanZuoBiaoInfo(1, 1) instead of a new
            ' number. Example: tmplank 124 with six elements gives 125–126, …, 129–130, and then
            ' 130 to that node.
            JEOR(AJED + AFJED + kk + 1 + JSCB, 1) = tmplank + kk + 1

            If kk = 0 Then
                Firstcntemp = JEOR(AJED + AFJED + kk + 1 + JSCB, 1)
            End If

            If kk = strNoLength.Length - 2 Then
                JEOR(AJED + AFJED + kk + 1 + JSCB, 2) = Convert.ToInt32(LanDanZuoBiaoInfo(1, 1))
            Else
                JEOR(AJED + AFJED + kk + 1 + JSCB, 2) = tmplank + kk + 2
            End If

            ' fuyuanjb(kk) keeps the node at point kk + 1, so the left vertical members can start
            ' from the same nodes.
            fuyuanjb(kk) = JEOR(AJED + AFJED + kk + 1 + JSCB, 2)

            JEOR(AJED + AFJED + kk + 1 + JSCB, 3) = ckb

            JEOR(AJED + AFJED + kk + 1 + JSCB, 4) = ckb
            JEOR(AJED + AFJED + (kk + 1) + JSCB, 5) = cailiao.AddCailiao(ZhuLanDiaoGan.leftLan.zhulancailiao)
            JEOR(AJED + AFJED + (kk + 1) + JSCB, 6) = 1

            SXZ(AJED + AFJED + kk + 1 + JSCB, 1) = LinshiX(kk) - Math.Sqrt(pi) * ZhuLanDiaoGan.leftLan.zhulanbanjing / 2.0 * huanelj
            SXZ(AJED + AFJED + kk + 1 + JSCB, 2) = LinshiX(kk) + Math.Sqrt(pi) * ZhuLanDiaoGan.leftLan.zhulanbanjing / 2.0 * huanelj
            SXZ(AJED + AFJED + (kk + 1) + JSCB, 3) = linshiy(kk) + Math.Sqrt(pi) * ZhuLanDiaoGan.leftLan.zhulanbanjing / 2.0 * fuxieliu
            SXZ(AJED + AFJED + (kk + 1) + JSCB, 4) = linshiy(kk) - Math.Sqrt(pi) * ZhuLanDiaoGan.leftLan.zhulanbanjing / 2.0 * fuxieliu
            SXZ(AJED + AFJED + kk + 1 + JSCB, 5) = LinshiX(kk + 1) - Math.Sqrt(pi) * ZhuLanDiaoGan.leftLan.zhulanbanjing / 2.0 * huanelj
            SXZ(AJED + AFJED + kk + 1 + JSCB, 6) = LinshiX(kk + 1) + Math.Sqrt(pi) * ZhuLanDiaoGan.leftLan.zhulanbanjing / 2.0 * huanelj

            SXZ(AJED + AFJED + kk + 1 + JSCB, 7) = linshiy(kk + 1) + Math.Sqrt(pi) * ZhuLanDiaoGan.leftLan.zhulanbanjing / 2.0 * fuxieliu
            SXZ(AJED + AFJED + kk + 1 + JSCB, 8) = linshiy(kk + 1) - Math.Sqrt(pi) * ZhuLanDiaoGan.leftLan.zhulanbanjing / 2.0 * fuxieliu

            ' LSDYXXI is 2, 0, 0 for each cable element and SSCL is 10000.0. The back-stays and
            ' the links to the girder later use 100000.0.
            LSDYXXI(kk + 1 + JSCB, 1) = 2
            LSDYXXI(kk + 1 + JSCB, 2) = 0
            LSDYXXI(kk + 1 + JSCB, 3) = 0

            SSCL(kk + 1 + JSCB) = 10000.0

            ' The d values chain: each element's start value is the previous element's end value.
            ' The first element starts at leftLan.d1 and the last ends at leftLan.d2.
            If kk = 0 Then
                LSDYXXD(kk + 1 + JSCB, 1) = ZhuLanDiaoGan.leftLan.d1
            Else
                LSDYXXD(kk + 1 + JSCB, 1) = LSDYXXD(kk + JSCB, 2)
            End If

            If kk = strNoLength.Length - 2 Then

                LSDYXXD(kk + 1 + JSCB, 2) = ZhuLanDiaoGan.leftLan.d2

            Else
                ' Inner end values move from d1 toward d2 in proportion to strNoLength(1 .. kk +
                ' 1) over zongruhan. The sum starts at index 1, which skips entry 0 (0 in the
                ' danyuanhuafen case). Example: d1 100, d2 200 and lengths of 50 out of 300 give
                ' 116.67 and 133.33 for the first two ends.
                Dim zongy As Double = 0.0

                For jj = 0 To kk
                    zongy += strNoLength(jj + 1)
                Next

                If ZhuLanDiaoGan.leftLan.d1 < ZhuLanDiaoGan.leftLan.d2 Then
                    LSDYXXD(kk + 1 + JSCB, 2) = ZhuLanDiaoGan.leftLan.d1 + zongy / zongruhan * Math.Abs(ZhuLanDiaoGan.leftLan.d2 - ZhuLanDiaoGan.leftLan.d1)
                End If

                If ZhuLanDiaoGan.leftLan.d1 > ZhuLanDiaoGan.leftLan.d2 Then
                    LSDYXXD(kk + 1 + JSCB, 2) = ZhuLanDiaoGan.leftLan.d1 - zongy / zongruhan * Math.Abs(ZhuLanDiaoGan.leftLan.d2 - ZhuLanDiaoGan.leftLan.d1)
                End If

                If ZhuLanDiaoGan.leftLan.d1 = ZhuLanDiaoGan.leftLan.d2 Then
                    LSDYXXD(kk + 1 + JSCB, 2) = ZhuLanDiaoGan.leftLan.d1
                End If

                ' lasuoyuanjb(kk) keeps the end value of each inner element for the left vertical
                ' member at the same point. The last element's value is not stored, and no
                ' vertical member reads it.
                lasuoyuanjb(kk) = LSDYXXD(kk + 1 + JSCB, 2)

            End If

            LSDYXXD(kk + 1 + JSCB, 3) = 0.0
            LSDYXXD(kk + 1 + JSCB, 4) = 0.0

        Next


        ' Both counters advance by the left cable's element count, strNoLength.Length − 1.
        wulabshu = wulabshu + strNoLength.Length - 1
        JSCB = JSCB + strNoLength.Length - 1

        ' With more than one tower, a first pass over the middle cables only measures.
        ' Biankuang(kk) records each division's strNoLength.Length, and the largest, cje, sizes
        ' lasuozhongjduanbianhao and lasuozhongjianju. These hold each middle cable's end nodes
        ' and d values per element for its vertical members.
        If ZongTi.taCount > 1 Then

            ReDim Biankuang(ZongTi.taCount - 1)

            For kk = 1 To ZongTi.taCount - 1

                BeamElementDivision(ZhuLanDiaoGan.arrMidLan(kk).diaoganbuzhi)

                Biankuang(kk) = strNoLength.Length

            Next


            cje = MaxFunctionInteger(Biankuang)

            ReDim lasuozhongjduanbianhao(ZongTi.taCount - 1, cje)
            ReDim lasuozhongjianju(ZongTi.taCount - 1, cje)

            For kk = 1 To ZongTi.taCount - 1
                For kd = 1 To cje
                    lasuozhongjduanbianhao(kk, kd) = 0
                    lasuozhongjianju(kk, kd) = 0
                Next

            Next

        End If

        Dim spanLengthSum As Double

        If ZongTi.taCount > 1 Then
            ' Middle cable k runs between towers k and k + 1. ParaX0 is b1 past the sum of
            ' takuachangdu(0 .. k) plus the anchor x, raised by h2. ParaX1 is b2 before the end of
            ' takuachangdu(k + 1), raised by h3. ParaX2 is the middle of the span, raised by h1.
            ' Example: lengths 100, 300 and 400, anchor 5 and b1 = b2 = 10 give 415, 795 and 605
            ' for k = 1.
            For k = 1 To ZongTi.taCount - 1

                BeamElementDivision(ZhuLanDiaoGan.arrMidLan(k).diaoganbuzhi)

                ' LinshiX and linshiy are reallocated here, so the running sums start from 0 for
                ' each middle cable.
                ReDim LinshiX(strNoLength.Length - 1)
                ReDim linshiy(strNoLength.Length - 1)
                spanLengthSum = 0.0

                For kd = 0 To k
                    spanLengthSum = spanLengthSum + ZongTi.takuachangdu(kd)
                Next


                ParaX0 = spanLengthSum + ZhuLanDiaoGan.arrMidLan(k).b1 + ZongTi.arrMaoGuDian(0, 0)
                ParaY0 = Drawpicture.LiMianZuoBiao_Z(LXJH, ParaX0) + ZhuLanDiaoGan.arrMidLan(k).h2
                ParaX1 = spanLengthSum + ZongTi.takuachangdu(k + 1) - ZhuLanDiaoGan.arrMidLan(k).b2 + ZongTi.arrMaoGuDian(0, 0)
                ParaY1 = Drawpicture.LiMianZuoBiao_Z(LXJH, ParaX1) + ZhuLanDiaoGan.arrMidLan(k).h3
                ParaX2 = spanLengthSum + ZongTi.takuachangdu(k + 1) / 2.0 + ZongTi.arrMaoGuDian(0, 0)
                ParaY2 = Drawpicture.LiMianZuoBiao_Z(LXJH, ParaX2) + ZhuLanDiaoGan.arrMidLan(k).h1

                ParabolicEquation(ParaX0, ParaY0, ParaX1, ParaY1, ParaX2, ParaY2)
                For ii = 0 To strNoLength.Length - 1
                    For jj = 0 To ii
                        LinshiX(ii) = LinshiX(ii) + strNoLength(jj)
                    Next

                    ' Only the end points are pulled in: point 0 by b1 and the last point by b2.
                    ' With strNoLength(0) at 0 and the rest summing to takuachangdu(k + 1), they
                    ' fall on ParaX0 and ParaX1.
                    If ii = strNoLength.Length - 1 Then

                        LinshiX(ii) = LinshiX(ii) + spanLengthSum + ZongTi.arrMaoGuDian(0, 0) - ZhuLanDiaoGan.arrMidLan(k).b2

                    ElseIf ii = 0 Then

                        LinshiX(ii) = LinshiX(ii) + spanLengthSum + ZongTi.arrMaoGuDian(0, 0) + ZhuLanDiaoGan.arrMidLan(k).b1

                    Else

                        LinshiX(ii) = LinshiX(ii) + spanLengthSum + ZongTi.arrMaoGuDian(0, 0)

                    End If

                    linshiy(ii) = ParabolicEquationY(LinshiX(ii))

                Next

                ' zongruhan is reset before summing, so each middle cable interpolates over its
                ' own length.
                zongruhan = 0.0

                For ii = 0 To strNoLength.Length - 1
                    zongruhan = zongruhan + strNoLength(ii)
                Next


                '-----------求梁单元编号--------------
                JieMianDyXXI = JieMianData.ZhuLanJieMian(ZhuLanDiaoGan.arrMidLan(k).zhulanbanjing)

                For kk = 0 To strNoLength.Length - 2
                    ' The slope is taken as an absolute value here. The branch on ParaX2 below
                    ' therefore swaps which x column gets + and which gets − for points at or left
                    ' of ParaX2.
                    ckl = (Math.Abs((linshiy(kk + 1) - linshiy(kk)) / (LinshiX(kk + 1) - LinshiX(kk))))

                    huanelj = ckl / (Math.Sqrt(1.0 + ckl ^ 2.0))
                    fuxieliu = 1.0 / (Math.Sqrt(1.0 + ckl ^ 2.0))

                    ' The first element starts on LanDanZuoBiaoInfo row 2k and the last ends on
                    ' row 2k + 1; these are the rows the tower-k and tower-(k + 1) links used on
                    ' this cable's side. Inner nodes are tmplank + kk + JSCB, so they continue
                    ' after the numbers of the cables already built.
                    If kk = 0 Then
                        JEOR(AJED + AFJED + kk + 1 + JSCB, 1) = Convert.ToInt32(LanDanZuoBiaoInfo(2 * k + 1 - 1, 1))
                    Else
                        JEOR(AJED + AFJED + kk + 1 + JSCB, 1) = tmplank + kk + JSCB
                    End If

                    If (kk = strNoLength.Length - 2) Then
                        JEOR(AJED + AFJED + kk + 1 + JSCB, 2) = Convert.ToInt32(LanDanZuoBiaoInfo(2 * k - 1 + 2, 1))
                    Else
                        JEOR(AJED + AFJED + (kk + 1) + JSCB, 2) = tmplank + kk + 1 + JSCB
                    End If

                    ' lasuozhongjduanbianhao(k, kk) keeps the end node of element kk, which is the
                    ' node at point kk + 1, for the middle vertical members.
                    lasuozhongjduanbianhao(k, kk) = JEOR(AJED + AFJED + kk + 1 + JSCB, 2)
                    JEOR(AJED + AFJED + kk + 1 + JSCB, 3) = JieMianDyXXI
                    JEOR(AJED + AFJED + (kk + 1) + JSCB, 4) = JieMianDyXXI
                    JEOR(AJED + AFJED + (kk + 1) + JSCB, 5) = cailiao.AddCailiao(ZhuLanDiaoGan.arrMidLan(k).zhulancailiao)
                    JEOR(AJED + AFJED + (kk + 1) + JSCB, 6) = 1

                    If LinshiX(kk) <= ParaX2 Then

                        SXZ(AJED + AFJED + kk + 1 + JSCB, 1) = LinshiX(kk) + Math.Sqrt(pi) * ZhuLanDiaoGan.arrMidLan(k).zhulanbanjing / 2.0 * huanelj
                        SXZ(AJED + AFJED + kk + 1 + JSCB, 2) = LinshiX(kk) - Math.Sqrt(pi) * ZhuLanDiaoGan.arrMidLan(k).zhulanbanjing / 2.0 * huanelj
                        SXZ(AJED + AFJED + (kk + 1) + JSCB, 3) = linshiy(kk) + Math.Sqrt(pi) * ZhuLanDiaoGan.arrMidLan(k).zhulanbanjing / 2.0 * fuxieliu
                        SXZ(AJED + AFJED + (kk + 1) + JSCB, 4) = linshiy(kk) - Math.Sqrt(pi) * ZhuLanDiaoGan.arrMidLan(k).zhulanbanjing / 2.0 * fuxieliu
                        SXZ(AJED + AFJED + kk + 1 + JSCB, 5) = LinshiX(kk + 1) + Math.Sqrt(pi) * ZhuLanDiaoGan.arrMidLan(k).zhulanbanjing / 2.0 * huanelj
                        SXZ(AJED + AFJED + kk + 1 + JSCB, 6) = LinshiX(kk + 1) - Math.Sqrt(pi) * ZhuLanDiaoGan.arrMidLan(k).zhulanbanjing / 2.0 * huanelj

                        SXZ(AJED + AFJED + kk + 1 + JSCB, 7) = linshiy(kk + 1) + Math.Sqrt(pi) * ZhuLanDiaoGan.arrMidLan(k).zhulanbanjing / 2.0 * fuxieliu
                        SXZ(AJED + AFJED + kk + 1 + JSCB, 8) = linshiy(kk + 1) - Math.Sqrt(pi) * ZhuLanDiaoGan.arrMidLan(k).zhulanbanjing / 2.0 * fuxieliu

                    Else

                        SXZ(AJED + AFJED + kk + 1 + JSCB, 1) = LinshiX(kk) - Math.Sqrt(pi) * ZhuLanDiaoGan.arrMidLan(k).zhulanbanjing / 2.0 * huanelj
                        SXZ(AJED + AFJED + kk + 1 + JSCB, 2) = LinshiX(kk) + Math.Sqrt(pi) * ZhuLanDiaoGan.arrMidLan(k).zhulanbanjing / 2.0 * huanelj
                        SXZ(AJED + AFJED + (kk + 1) + JSCB, 3) = linshiy(kk) + Math.Sqrt(pi) * ZhuLanDiaoGan.arrMidLan(k).zhulanbanjing / 2.0 * fuxieliu
                        SXZ(AJED + AFJED + (kk + 1) + JSCB, 4) = linshiy(kk) - Math.Sqrt(pi) * ZhuLanDiaoGan.arrMidLan(k).zhulanbanjing / 2.0 * fuxieliu
                        SXZ(AJED + AFJED + kk + 1 + JSCB, 5) = LinshiX(kk + 1) - Math.Sqrt(pi) * ZhuLanDiaoGan.arrMidLan(k).zhulanbanjing / 2.0 * huanelj
                        SXZ(AJED + AFJED + kk + 1 + JSCB, 6) = LinshiX(kk + 1) + Math.Sqrt(pi) * ZhuLanDiaoGan.arrMidLan(k).zhulanbanjing / 2.0 * huanelj

                        SXZ(AJED + AFJED + kk + 1 + JSCB, 7) = linshiy(kk + 1) + Math.Sqrt(pi) * ZhuLanDiaoGan.arrMidLan(k).zhulanbanjing / 2.0 * fuxieliu
                        SXZ(AJED + AFJED + kk + 1 + JSCB, 8) = linshiy(kk + 1) - Math.Sqrt(pi) * ZhuLanDiaoGan.arrMidLan(k).zhulanbanjing / 2.0 * fuxieliu

                    End If

                    LSDYXXI(kk + 1 + JSCB, 1) = 2
                    LSDYXXI(kk + 1 + JSCB, 2) = 0
                    LSDYXXI(kk + 1 + JSCB, 3) = 0

                    SSCL(kk + 1 + JSCB) = 10000.0

                    ' The d values start at arrMidLan(k).d2 and chain from element to element as
                    ' on the left cable.
                    If kk = 0 Then

                        LSDYXXD(kk + 1 + JSCB, 1) = ZhuLanDiaoGan.arrMidLan(k).d2

                    Else

                        LSDYXXD(kk + 1 + JSCB, 1) = LSDYXXD(kk + JSCB, 2)
                    End If


                    ' An element starting exactly on ParaX2 (an exact Double comparison) ends at
                    ' d1. Left of ParaX2 the end value is d2 − (zongy / zongruhan) / 2 · |d2 −
                    ' d1|; right of it, d1 plus the same term. Example: d2 200, d1 100 and
                    ' zongruhan 400 give 187.5 on the left for zongy 100 and 137.5 on the right
                    ' for zongy 300.
                    If LinshiX(kk) = ParaX2 Then

                        LSDYXXD(kk + 1 + JSCB, 2) = ZhuLanDiaoGan.arrMidLan(k).d1
                    ElseIf LinshiX(kk) < ParaX2 Then
                        Dim zongy As Double = 0.0

                        For jj = 0 To kk

                            zongy += strNoLength(jj + 1)

                        Next

                        LSDYXXD(kk + 1 + JSCB, 2) = ZhuLanDiaoGan.arrMidLan(k).d2 - ((zongy / zongruhan) / 2.0) * Math.Abs(ZhuLanDiaoGan.arrMidLan(k).d2 - ZhuLanDiaoGan.arrMidLan(k).d1)

                    ElseIf LinshiX(kk) > ParaX2 Then

                        Dim zongy As Double = 0.0

                        For jj = 0 To kk

                            zongy += strNoLength(jj + 1)

                        Next

                        LSDYXXD(kk + 1 + JSCB, 2) = ZhuLanDiaoGan.arrMidLan(k).d1 + ((zongy / zongruhan) / 2.0) * Math.Abs(ZhuLanDiaoGan.arrMidLan(k).d2 - ZhuLanDiaoGan.arrMidLan(k).d1)


                    End If

                    lasuozhongjianju(k, kk) = LSDYXXD(kk + 1 + JSCB, 2)
                    LSDYXXD(kk + 1 + JSCB, 3) = 0.0
                    LSDYXXD(kk + 1 + JSCB, 4) = 0.0

                Next

                ' JSCB and wulabshu advance by this cable's element count.
                JSCB = JSCB + strNoLength.Length - 1

                wulabshu = wulabshu + strNoLength.Length - 1

            Next

        End If

        ' Right cable: ParaX1 is the anchor x plus all lengths except takuachangdu(Length − 2),
        ' raised by rightLan.h1. ParaX0 is takuachangdu(Length − 3) before that, plus rightLan.b,
        ' raised by h2. ParaX2 is ParaX1 + takuachangdu(Length − 3) − 2b, at ParaX1's height.
        ' Example: a total of 1000, 100 at Length − 2, 300 at Length − 3, anchor 5 and b 10 give
        ' 905, 615 and 1185.
        spanLengthSum = 0.0

        For kk = 0 To ZongTi.takuachangdu.Length - 1
            spanLengthSum += ZongTi.takuachangdu(kk)
        Next

        ParaX0 = ZongTi.arrMaoGuDian(0, 0) + spanLengthSum - ZongTi.takuachangdu(ZongTi.takuachangdu.Length - 2) - ZongTi.takuachangdu(ZongTi.takuachangdu.Length - 3) + ZhuLanDiaoGan.rightLan.b
        ParaY0 = Drawpicture.LiMianZuoBiao_Z(LXJH, ParaX0) + ZhuLanDiaoGan.rightLan.h2
        ParaX1 = ZongTi.arrMaoGuDian(0, 0) + spanLengthSum - ZongTi.takuachangdu(ZongTi.takuachangdu.Length - 2)
        ParaY1 = Drawpicture.LiMianZuoBiao_Z(LXJH, ParaX1) + ZhuLanDiaoGan.rightLan.h1
        ParaX2 = ParaX1 + ZongTi.takuachangdu(ZongTi.takuachangdu.Length - 3) - 2.0 * ZhuLanDiaoGan.rightLan.b
        ParaY2 = ParaY1

        If ZhuLanDiaoGan.rightLan.exsitDiaogan = True Then

            ParabolicEquation(ParaX0, ParaY0, ParaX1, ParaY1, ParaX2, ParaY2)

            BeamElementDivision(ZhuLanDiaoGan.rightLan.diaoganbuzhi)

        Else

            ParabolicEquation(ParaX0, ParaY0, ParaX1, ParaY1, ParaX2, ParaY2)

            ' Without exsitDiaogan, the right cable is split evenly over takuachangdu(Length − 3)
            ' into danyuanhuafen parts, with entry 0 left at 0.
            ReDim strNoLength(ZhuLanDiaoGan.rightLan.danyuanhuafen)

            For kk = 1 To ZhuLanDiaoGan.rightLan.danyuanhuafen
                strNoLength(kk) = ZongTi.takuachangdu(ZongTi.takuachangdu.Length - 3) / ZhuLanDiaoGan.rightLan.danyuanhuafen
            Next

        End If

        ReDim LinshiX(strNoLength.Length - 1)
        ReDim linshiy(strNoLength.Length - 1)

        ' Only point 0 gets + rightLan.b; the rest run from ParaX0 − b, so with even parts the
        ' last point falls on ParaX1. In the example, parts of 50 give 615, 655, … up to 905.
        For ii = 0 To strNoLength.Length - 1

            For jj = 0 To ii
                LinshiX(ii) = LinshiX(ii) + strNoLength(jj)
            Next

            If ii = 0 Then
                LinshiX(ii) = LinshiX(ii) + ZongTi.arrMaoGuDian(0, 0) + spanLengthSum - ZongTi.takuachangdu(ZongTi.takuachangdu.Length - 2) - ZongTi.takuachangdu(ZongTi.takuachangdu.Length - 3) + ZhuLanDiaoGan.rightLan.b
            Else
                LinshiX(ii) = LinshiX(ii) + ZongTi.arrMaoGuDian(0, 0) + spanLengthSum - ZongTi.takuachangdu(ZongTi.takuachangdu.Length - 2) - ZongTi.takuachangdu(ZongTi.takuachangdu.Length - 3)
            End If

            linshiy(ii) = ParabolicEquationY(LinshiX(ii))

        Next

        ' zongruhan is reset, so the right cable interpolates over its own length.
        zongruhan = 0.0

        For ii = 0 To strNoLength.Length - 1
            zongruhan = zongruhan + strNoLength(ii)
        Next

        ' youfuyuanjb and youlasuoyuanjb keep each element's end node and end d value for the
        ' right vertical members.
        Dim youfuyuanjb(strNoLength.Length - 1) As Integer
        Dim youlasuoyuanjb(strNoLength.Length - 1) As Double

        ckb = JieMianData.ZhuLanJieMian(ZhuLanDiaoGan.rightLan.zhulanbanjing)

        For kk = 0 To strNoLength.Length - 2

            ckl = (Math.Abs((linshiy(kk + 1) - linshiy(kk)) / (LinshiX(kk + 1) - LinshiX(kk))))

            huanelj = ckl / (Math.Sqrt(1.0 + ckl ^ 2.0))
            fuxieliu = 1.0 / (Math.Sqrt(1.0 + ckl ^ 2.0))

            ' The right cable starts on the node in LanDanZuoBiaoInfo(2·taCount, 1). Unlike the
            ' other cables, its last element also ends on a new number, tmplank + kk + 1 + JSCB.
            ' Secondcntemp keeps that last node, and the typeMaoGu 2 nodes are numbered from it.
            If kk = 0 Then
                JEOR(AJED + AFJED + kk + 1 + JSCB, 1) = Convert.ToInt32(LanDanZuoBiaoInfo(2 * ZongTi.taCount, 1))
            Else
                JEOR(AJED + AFJED + kk + 1 + JSCB, 1) = tmplank + kk + JSCB
            End If

            JEOR(AJED + AFJED + kk + 1 + JSCB, 2) = tmplank + kk + 1 + JSCB

            youfuyuanjb(kk) = JEOR(AJED + AFJED + kk + 1 + JSCB, 2)

            If kk = strNoLength.Length - 2 Then
                Secondcntemp = JEOR(AJED + AFJED + kk + 1 + JSCB, 2)
            End If

            JEOR(AJED + AFJED + kk + 1 + JSCB, 3) = ckb
            JEOR(AJED + AFJED + kk + 1 + JSCB, 4) = ckb
            JEOR(AJED + AFJED + kk + 1 + JSCB, 5) = cailiao.AddCailiao(ZhuLanDiaoGan.rightLan.zhulancailiao)
            JEOR(AJED + AFJED + kk + 1 + JSCB, 6) = 1

            ' Here the plus offset goes to the first x column, the reverse of the left cable.
            SXZ(AJED + AFJED + kk + 1 + JSCB, 1) = LinshiX(kk) + Math.Sqrt(pi) * ZhuLanDiaoGan.rightLan.zhulanbanjing / 2.0 * huanelj
            SXZ(AJED + AFJED + kk + 1 + JSCB, 2) = LinshiX(kk) - Math.Sqrt(pi) * ZhuLanDiaoGan.rightLan.zhulanbanjing / 2.0 * huanelj
            SXZ(AJED + AFJED + kk + 1 + JSCB, 3) = linshiy(kk) + Math.Sqrt(pi) * ZhuLanDiaoGan.rightLan.zhulanbanjing / 2.0 * fuxieliu
            SXZ(AJED + AFJED + kk + 1 + JSCB, 4) = linshiy(kk) - Math.Sqrt(pi) * ZhuLanDiaoGan.rightLan.zhulanbanjing / 2.0 * fuxieliu
            SXZ(AJED + AFJED + kk + 1 + JSCB, 5) = LinshiX(kk + 1) + Math.Sqrt(pi) * ZhuLanDiaoGan.rightLan.zhulanbanjing / 2.0 * huanelj
            SXZ(AJED + AFJED + kk + 1 + JSCB, 6) = LinshiX(kk + 1) - Math.Sqrt(pi) * ZhuLanDiaoGan.rightLan.zhulanbanjing / 2.0 * huanelj
            SXZ(AJED + AFJED + kk + 1 + JSCB, 7) = linshiy(kk + 1) + Math.Sqrt(pi) * ZhuLanDiaoGan.rightLan.zhulanbanjing / 2.0 * fuxieliu
            SXZ(AJED + AFJED + kk + 1 + JSCB, 8) = linshiy(kk + 1) - Math.Sqrt(pi) * ZhuLanDiaoGan.rightLan.zhulanbanjing / 2.0 * fuxieliu

            LSDYXXI(kk + 1 + JSCB, 1) = 2
            LSDYXXI(kk + 1 + JSCB, 2) = 0
            LSDYXXI(kk + 1 + JSCB, 3) = 0

            SSCL(kk + 1 + JSCB) = 10000.0

            If kk = 0 Then
                ' The right cable's d values run from rightLan.d2 at the first element to
                ' rightLan.d1 at the last.
                LSDYXXD(kk + 1 + JSCB, 1) = ZhuLanDiaoGan.rightLan.d2
            Else
                LSDYXXD(kk + 1 + JSCB, 1) = LSDYXXD(kk + JSCB, 2)
            End If

            If kk = strNoLength.Length - 2 Then

                LSDYXXD(kk + 1 + JSCB, 2) = ZhuLanDiaoGan.rightLan.d1

            Else
                Dim zongy As Double = 0.0

                For jj = 0 To kk
                    zongy += strNoLength(jj + 1)
                Next

                ' End values move from d2 toward d1 by the same cumulative rule. Example: d2 200,
                ' d1 100 and lengths of 50 out of 300 give 183.33 and 166.67 for the first two
                ' ends.
                If ZhuLanDiaoGan.rightLan.d1 < ZhuLanDiaoGan.rightLan.d2 Then
                    LSDYXXD(kk + 1 + JSCB, 2) = ZhuLanDiaoGan.rightLan.d2 - zongy / zongruhan * Math.Abs(ZhuLanDiaoGan.rightLan.d2 - ZhuLanDiaoGan.rightLan.d1)
                End If

                If ZhuLanDiaoGan.rightLan.d1 > ZhuLanDiaoGan.rightLan.d2 Then
                    LSDYXXD(kk + 1 + JSCB, 2) = ZhuLanDiaoGan.rightLan.d2 + zongy / zongruhan * Math.Abs(ZhuLanDiaoGan.rightLan.d2 - ZhuLanDiaoGan.rightLan.d1)
                End If

                If ZhuLanDiaoGan.rightLan.d1 = ZhuLanDiaoGan.rightLan.d2 Then
                    LSDYXXD(kk + 1 + JSCB, 2) = ZhuLanDiaoGan.rightLan.d2
                End If

                youlasuoyuanjb(kk) = LSDYXXD(kk + 1 + JSCB, 2)

            End If

            LSDYXXD(kk + 1 + JSCB, 3) = 0.0
            LSDYXXD(kk + 1 + JSCB, 4) = 0.0

        Next

        ' youLanJky is the negated slope of the last right-cable element: (y at n − 2 − y at n −
        ' 1) over (x at n − 1 − x at n − 2). The typeMaoGu 1 right back-stay uses it as Jky.
        Dim youLanJky As Double = (linshiy(strNoLength.Length - 2) - linshiy(strNoLength.Length - 1)) / (LinshiX(strNoLength.Length - 1) - LinshiX(strNoLength.Length - 2))

        JSCB = JSCB + strNoLength.Length - 1
        wulabshu = wulabshu + strNoLength.Length - 1

        ' ParabolicEquationY takes only x, so it uses the curve from the latest ParabolicEquation
        ' call. The left curve and division are therefore set again, so that these points match
        ' the left cable's points that fuyuanjb and lasuoyuanjb were stored for.
        ParaX0 = ZongTi.arrMaoGuDian(0, 0) + ZongTi.takuachangdu(0)
        ParaY0 = Drawpicture.LiMianZuoBiao_Z(LXJH, ParaX0) + ZhuLanDiaoGan.leftLan.h1
        ParaX1 = ZongTi.arrMaoGuDian(0, 0) + ZongTi.takuachangdu(0) + ZongTi.takuachangdu(1) - ZhuLanDiaoGan.leftLan.b
        ParaY1 = Drawpicture.LiMianZuoBiao_Z(LXJH, ParaX1) + ZhuLanDiaoGan.leftLan.h2
        ParaX2 = ZongTi.arrMaoGuDian(0, 0) - (ParaX1 - ZongTi.arrMaoGuDian(0, 0))
        ParaY2 = ParaY1

        ' Left vertical members exist only with exsitDiaogan. In that case the cable was also
        ' divided by BeamElementDivision(leftLan.diaoganbuzhi), so point kk + 1 here is the
        ' cable's point kk + 1.
        If ZhuLanDiaoGan.leftLan.exsitDiaogan = True Then

            ParabolicEquation(ParaX0, ParaY0, ParaX1, ParaY1, ParaX2, ParaY2)

            BeamElementDivision(ZhuLanDiaoGan.leftLan.diaoganbuzhi)

            ReDim LinshiX(strNoLength.Length - 1)
            ReDim linshiy(strNoLength.Length - 1)

            For ii = 0 To strNoLength.Length - 1

                For jj = 0 To ii
                    LinshiX(ii) = LinshiX(ii) + strNoLength(jj)
                Next

                If ii = strNoLength.Length - 1 Then
                    LinshiX(ii) = LinshiX(ii) + ZongTi.arrMaoGuDian(0, 0) + ZongTi.takuachangdu(0) - ZhuLanDiaoGan.leftLan.b
                Else
                    LinshiX(ii) = LinshiX(ii) + ZongTi.arrMaoGuDian(0, 0) + ZongTi.takuachangdu(0)
                End If

                linshiy(ii) = ParabolicEquationY(LinshiX(ii))

            Next

            For ii = 0 To strNoLength.Length - 1
                zongruhan = zongruhan + strNoLength(ii)
            Next

            ' ckb now holds the section for diaoganbanjing, not zhulanbanjing.
            ckb = JieMianData.ZhuLanJieMian(ZhuLanDiaoGan.leftLan.diaoganbanjing)

            ' One vertical member is added per inner cable point, points 1 to Length − 2, running
            ' from the cable node fuyuanjb(kk) to the girder node found at the same x. Both ends
            ' share that x with ±Math.Sqrt(pi) · diaoganbanjing / 2 across it. The start z is the
            ' cable y and the end z is the profile z. Example: six parts give five members.
            For kk = 0 To strNoLength.Length - 3

                JEOR(AJED + AFJED + kk + 1 + JSCB, 1) = fuyuanjb(kk)
                JEOR(AJED + AFJED + kk + 1 + JSCB, 2) = ChaZhaoLiangJieDian(LinshiX(kk + 1), CharuDianZuoBiao, CharuDianJieDianId) - 1
                JEOR(AJED + AFJED + kk + 1 + JSCB, 3) = ckb
                JEOR(AJED + AFJED + kk + 1 + JSCB, 4) = ckb
                JEOR(AJED + AFJED + kk + 1 + JSCB, 5) = cailiao.AddCailiao(ZhuLanDiaoGan.leftLan.diaogancailiao)
                JEOR(AJED + AFJED + kk + 1 + JSCB, 6) = 1

                SXZ(AJED + AFJED + kk + 1 + JSCB, 1) = LinshiX(kk + 1) + Math.Sqrt(pi) * ZhuLanDiaoGan.leftLan.diaoganbanjing / 2.0
                SXZ(AJED + AFJED + kk + 1 + JSCB, 2) = LinshiX(kk + 1) - Math.Sqrt(pi) * ZhuLanDiaoGan.leftLan.diaoganbanjing / 2.0
                SXZ(AJED + AFJED + kk + 1 + JSCB, 3) = linshiy(kk + 1)
                SXZ(AJED + AFJED + kk + 1 + JSCB, 4) = linshiy(kk + 1)
                SXZ(AJED + AFJED + kk + 1 + JSCB, 5) = LinshiX(kk + 1) + Math.Sqrt(pi) * ZhuLanDiaoGan.leftLan.diaoganbanjing / 2.0
                SXZ(AJED + AFJED + kk + 1 + JSCB, 6) = LinshiX(kk + 1) - Math.Sqrt(pi) * ZhuLanDiaoGan.leftLan.diaoganbanjing / 2.0
                SXZ(AJED + AFJED + kk + 1 + JSCB, 7) = Drawpicture.LiMianZuoBiao_Z(LXJH, LinshiX(kk + 1))
                SXZ(AJED + AFJED + kk + 1 + JSCB, 8) = Drawpicture.LiMianZuoBiao_Z(LXJH, LinshiX(kk + 1))

                LSDYXXI(kk + 1 + JSCB, 1) = 2
                LSDYXXI(kk + 1 + JSCB, 2) = 0
                LSDYXXI(kk + 1 + JSCB, 3) = 0

                SSCL(kk + 1 + JSCB) = 10000.0
                LSDYXXD(kk + 1 + JSCB, 3) = 0.0
                LSDYXXD(kk + 1 + JSCB, 4) = 0.0
                ' Both d values equal the cable element's end value at the same point.
                LSDYXXD(kk + 1 + JSCB, 1) = lasuoyuanjb(kk)
                LSDYXXD(kk + 1 + JSCB, 2) = lasuoyuanjb(kk)

            Next

            ' JSCB advances by Length − 2, the number of vertical members written.
            JSCB = JSCB + strNoLength.Length - 2

        End If

        spanLengthSum = 0.0

        For kk = 0 To ZongTi.takuachangdu.Length - 1
            spanLengthSum += ZongTi.takuachangdu(kk)
        Next

        ParaX0 = ZongTi.arrMaoGuDian(0, 0) + spanLengthSum - ZongTi.takuachangdu(ZongTi.takuachangdu.Length - 2) - ZongTi.takuachangdu(ZongTi.takuachangdu.Length - 3) + ZhuLanDiaoGan.rightLan.b
        ParaY0 = Drawpicture.LiMianZuoBiao_Z(LXJH, ParaX0) + ZhuLanDiaoGan.rightLan.h2
        ParaX1 = ZongTi.arrMaoGuDian(0, 0) + spanLengthSum - ZongTi.takuachangdu(ZongTi.takuachangdu.Length - 2)
        ParaY1 = Drawpicture.LiMianZuoBiao_Z(LXJH, ParaX1) + ZhuLanDiaoGan.rightLan.h1
        ParaX2 = ParaX1 + ZongTi.takuachangdu(ZongTi.takuachangdu.Length - 3) - 2.0 * ZhuLanDiaoGan.rightLan.b
        ParaY2 = ParaY1

        ' Right vertical members follow the same pattern with youfuyuanjb and youlasuoyuanjb.
        ' Point 0 here lacks the + rightLan.b the cable had, but only points 1 to Length − 2 are
        ' used, and those match the cable's points.
        If ZhuLanDiaoGan.rightLan.exsitDiaogan = True Then

            ParabolicEquation(ParaX0, ParaY0, ParaX1, ParaY1, ParaX2, ParaY2)

            BeamElementDivision(ZhuLanDiaoGan.rightLan.diaoganbuzhi)

            ReDim LinshiX(strNoLength.Length - 1)
            ReDim linshiy(strNoLength.Length - 1)

            For ii = 0 To strNoLength.Length - 1

                For jj = 0 To ii
                    LinshiX(ii) = LinshiX(ii) + strNoLength(jj)
                Next

                LinshiX(ii) = LinshiX(ii) + ZongTi.arrMaoGuDian(0, 0) + spanLengthSum - ZongTi.takuachangdu(ZongTi.takuachangdu.Length - 2) - ZongTi.takuachangdu(ZongTi.takuachangdu.Length - 3)

                linshiy(ii) = ParabolicEquationY(LinshiX(ii))

            Next

            zongruhan = 0.0

            For ii = 0 To strNoLength.Length - 1
                zongruhan = zongruhan + strNoLength(ii)
            Next

            ckb = JieMianData.ZhuLanJieMian(ZhuLanDiaoGan.rightLan.diaoganbanjing)

            For kk = 0 To strNoLength.Length - 3

                JEOR(AJED + AFJED + kk + 1 + JSCB, 1) = youfuyuanjb(kk)
                JEOR(AJED + AFJED + kk + 1 + JSCB, 2) = ChaZhaoLiangJieDian(LinshiX(kk + 1), CharuDianZuoBiao, CharuDianJieDianId) - 1
                JEOR(AJED + AFJED + kk + 1 + JSCB, 3) = ckb
                JEOR(AJED + AFJED + kk + 1 + JSCB, 4) = ckb
                JEOR(AJED + AFJED + kk + 1 + JSCB, 5) = cailiao.AddCailiao(ZhuLanDiaoGan.rightLan.diaogancailiao)
                JEOR(AJED + AFJED + kk + 1 + JSCB, 6) = 1

                SXZ(AJED + AFJED + kk + 1 + JSCB, 1) = LinshiX(kk + 1) + Math.Sqrt(pi) * ZhuLanDiaoGan.rightLan.diaoganbanjing / 2.0
                SXZ(AJED + AFJED + kk + 1 + JSCB, 2) = LinshiX(kk + 1) - Math.Sqrt(pi) * ZhuLanDiaoGan.rightLan.diaoganbanjing / 2.0
                SXZ(AJED + AFJED + kk + 1 + JSCB, 3) = linshiy(kk + 1)
                SXZ(AJED + AFJED + kk + 1 + JSCB, 4) = linshiy(kk + 1)
                SXZ(AJED + AFJED + kk + 1 + JSCB, 5) = LinshiX(kk + 1) + Math.Sqrt(pi) * ZhuLanDiaoGan.rightLan.diaoganbanjing / 2.0
                SXZ(AJED + AFJED + kk + 1 + JSCB, 6) = LinshiX(kk + 1) - Math.Sqrt(pi) * ZhuLanDiaoGan.rightLan.diaoganbanjing / 2.0
                SXZ(AJED + AFJED + kk + 1 + JSCB, 7) = Drawpicture.LiMianZuoBiao_Z(LXJH, LinshiX(kk + 1))
                SXZ(AJED + AFJED + kk + 1 + JSCB, 8) = Drawpicture.LiMianZuoBiao_Z(LXJH, LinshiX(kk + 1))

                LSDYXXI(kk + 1 + JSCB, 1) = 2
                LSDYXXI(kk + 1 + JSCB, 2) = 0
                LSDYXXI(kk + 1 + JSCB, 3) = 0

                SSCL(kk + 1 + JSCB) = 10000.0
                LSDYXXD(kk + 1 + JSCB, 3) = 0.0
                LSDYXXD(kk + 1 + JSCB, 4) = 0.0
                LSDYXXD(kk + 1 + JSCB, 1) = youlasuoyuanjb(kk)
                LSDYXXD(kk + 1 + JSCB, 2) = youlasuoyuanjb(kk)

            Next

            JSCB = JSCB + strNoLength.Length - 2

        End If

        ' Middle vertical members: strNoLength comes from
        ' BeamElementDivision(arrMidLan(kk).diaoganbuzhi) again, as in the cable pass, so point ii
        ' + 1 matches the node in lasuozhongjduanbianhao(kk, ii). Both branches of the x step add
        ' the same base without b1 or b2. This moves only point 0 and the last point, and the
        ' members use neither.
        If ZongTi.taCount > 1 Then

            For kk = 1 To ZongTi.taCount - 1

                BeamElementDivision(ZhuLanDiaoGan.arrMidLan(kk).diaoganbuzhi)

                ReDim LinshiX(strNoLength.Length - 1)
                ReDim linshiy(strNoLength.Length - 1)
                spanLengthSum = 0.0
                For kd = 0 To kk
                    spanLengthSum = spanLengthSum + ZongTi.takuachangdu(kd)
                Next


                ParaX0 = spanLengthSum + ZhuLanDiaoGan.arrMidLan(kk).b1 + ZongTi.arrMaoGuDian(0, 0)
                ParaY0 = Drawpicture.LiMianZuoBiao_Z(LXJH, ParaX0) + ZhuLanDiaoGan.arrMidLan(kk).h2
                ParaX1 = spanLengthSum + ZongTi.takuachangdu(kk + 1) - ZhuLanDiaoGan.arrMidLan(kk).b2 + ZongTi.arrMaoGuDian(0, 0)
                ParaY1 = Drawpicture.LiMianZuoBiao_Z(LXJH, ParaX1) + ZhuLanDiaoGan.arrMidLan(kk).h3
                ParaX2 = spanLengthSum + ZongTi.takuachangdu(kk + 1) / 2.0 + ZongTi.arrMaoGuDian(0, 0)
                ParaY2 = Drawpicture.LiMianZuoBiao_Z(LXJH, ParaX2) + ZhuLanDiaoGan.arrMidLan(kk).h1

                ParabolicEquation(ParaX0, ParaY0, ParaX1, ParaY1, ParaX2, ParaY2)

                For ii = 0 To strNoLength.Length - 1
                    For jj = 0 To ii
                        LinshiX(ii) = LinshiX(ii) + strNoLength(jj)
                    Next

                    If ii = strNoLength.Length - 1 Then

                        LinshiX(ii) = LinshiX(ii) + spanLengthSum + ZongTi.arrMaoGuDian(0, 0)

                    Else

                        LinshiX(ii) = LinshiX(ii) + spanLengthSum + ZongTi.arrMaoGuDian(0, 0)

                    End If

                    linshiy(ii) = ParabolicEquationY(LinshiX(ii))
                Next

                zongruhan = 0.0

                For ii = 0 To strNoLength.Length - 1
                    zongruhan = zongruhan + strNoLength(ii)
                Next

                JieMianDyXXI = JieMianData.ZhuLanJieMian(ZhuLanDiaoGan.arrMidLan(kk).diaoganbanjing)
                ' kaikouJuLi starts at Double.MaxValue, so the first finite distance replaces it.
                ' A later point wins only when it is strictly nearer, so a tie keeps the earlier
                ' node.
                Dim kaikouJuLi As Double = Double.MaxValue

                For ii = 0 To strNoLength.Length - 3

                    ' The start node is the middle cable's node at point ii + 1, recorded in the
                    ' cable pass.
                    JEOR(AJED + AFJED + ii + 1 + JSCB, 1) = lasuozhongjduanbianhao(kk, ii)

                    ' The point whose x lies nearest ParaX2 gives kaikoujiedian.
                    If Math.Abs(ParaX2 - LinshiX(ii + 1)) < kaikouJuLi Then

                        kaikouJuLi = Math.Abs(ParaX2 - LinshiX(ii + 1))
                        kaikoujiedian = JEOR(AJED + AFJED + ii + 1 + JSCB, 1)

                    End If


                    JEOR(AJED + AFJED + ii + 1 + JSCB, 2) = ChaZhaoLiangJieDian(LinshiX(ii + 1), CharuDianZuoBiao, CharuDianJieDianId) - 1
                    JEOR(AJED + AFJED + ii + 1 + JSCB, 3) = JieMianDyXXI
                    JEOR(AJED + AFJED + ii + 1 + JSCB, 4) = JieMianDyXXI
                    JEOR(AJED + AFJED + ii + 1 + JSCB, 5) = cailiao.AddCailiao(ZhuLanDiaoGan.arrMidLan(kk).diaogancailiao)
                    JEOR(AJED + AFJED + ii + 1 + JSCB, 6) = 1

                    SXZ(AJED + AFJED + ii + 1 + JSCB, 1) = LinshiX(ii + 1) + Math.Sqrt(pi) * ZhuLanDiaoGan.arrMidLan(kk).diaoganbanjing / 2.0
                    SXZ(AJED + AFJED + ii + 1 + JSCB, 2) = LinshiX(ii + 1) - Math.Sqrt(pi) * ZhuLanDiaoGan.arrMidLan(kk).diaoganbanjing / 2.0
                    SXZ(AJED + AFJED + ii + 1 + JSCB, 3) = linshiy(ii + 1)
                    SXZ(AJED + AFJED + ii + 1 + JSCB, 4) = linshiy(ii + 1)
                    SXZ(AJED + AFJED + ii + 1 + JSCB, 5) = LinshiX(ii + 1) + Math.Sqrt(pi) * ZhuLanDiaoGan.arrMidLan(kk).diaoganbanjing / 2.0
                    SXZ(AJED + AFJED + ii + 1 + JSCB, 6) = LinshiX(ii + 1) - Math.Sqrt(pi) * ZhuLanDiaoGan.arrMidLan(kk).diaoganbanjing / 2.0
                    SXZ(AJED + AFJED + ii + 1 + JSCB, 7) = Drawpicture.LiMianZuoBiao_Z(LXJH, LinshiX(ii + 1))
                    SXZ(AJED + AFJED + ii + 1 + JSCB, 8) = Drawpicture.LiMianZuoBiao_Z(LXJH, LinshiX(ii + 1))

                    LSDYXXI(ii + 1 + JSCB, 1) = 2
                    LSDYXXI(ii + 1 + JSCB, 2) = 0
                    LSDYXXI(ii + 1 + JSCB, 3) = 0

                    SSCL(ii + 1 + JSCB) = 10000.0
                    LSDYXXD(ii + 1 + JSCB, 3) = 0.0
                    LSDYXXD(ii + 1 + JSCB, 4) = 0.0
                    LSDYXXD(ii + 1 + JSCB, 1) = lasuozhongjianju(kk, ii)
                    LSDYXXD(ii + 1 + JSCB, 2) = lasuozhongjianju(kk, ii)

                Next

                ' JSCB moves past the vertical members; the opening members below are written one
                ' at a time after them.
                JSCB = JSCB + strNoLength.Length - 2

                '========开口杆件处理-----------------------------------
                If ZhuLanDiaoGan.arrMidLan(kk).exsitkou Then

                    ' With exsitkou, two inclined members run from kaikoujiedian to the girder
                    ' nodes found at ParaX2 − s1 and ParaX2 + s1. ckl is h1 / s1, and huanelj and
                    ' fuxieliu are its sine and cosine. Example: h1 5 and s1 12 give about 0.385
                    ' and 0.923.
                    ckl = Math.Abs(ZhuLanDiaoGan.arrMidLan(kk).h1 / ZhuLanDiaoGan.arrMidLan(kk).s1)
                    huanelj = ckl / (Math.Sqrt(1.0 + ckl ^ 2.0))
                    fuxieliu = 1.0 / (Math.Sqrt(1.0 + ckl ^ 2.0))


                    JEOR(AJED + AFJED + 1 + JSCB, 1) = kaikoujiedian

                    JEOR(AJED + AFJED + 1 + JSCB, 2) = ChaZhaoLiangJieDian(ParaX2 - ZhuLanDiaoGan.arrMidLan(kk).s1, CharuDianZuoBiao, CharuDianJieDianId) - 1
                    JEOR(AJED + AFJED + 1 + JSCB, 3) = JieMianData.ZhuLanJieMian(ZhuLanDiaoGan.arrMidLan(kk).koubanjing)
                    JEOR(AJED + AFJED + 1 + JSCB, 4) = JEOR(AJED + AFJED + 1 + JSCB, 3)
                    JEOR(AJED + AFJED + 1 + JSCB, 5) = cailiao.AddCailiao(ZhuLanDiaoGan.arrMidLan(kk).koucailiao)
                    JEOR(AJED + AFJED + 1 + JSCB, 6) = 1


                    ' The first member runs in x from ParaX2 to ParaX2 − s1. The second mirrors it
                    ' toward ParaX2 + s1, with the ± signs on its z columns swapped.
                    SXZ(AJED + AFJED + 1 + JSCB, 1) = ParaX2 + Math.Sqrt(pi) * ZhuLanDiaoGan.arrMidLan(kk).koubanjing / 2.0 * huanelj
                    SXZ(AJED + AFJED + 1 + JSCB, 2) = ParaX2 - Math.Sqrt(pi) * ZhuLanDiaoGan.arrMidLan(kk).koubanjing / 2.0 * huanelj
                    SXZ(AJED + AFJED + 1 + JSCB, 3) = ParaY2 - Math.Sqrt(pi) * ZhuLanDiaoGan.arrMidLan(kk).koubanjing / 2.0 * fuxieliu
                    SXZ(AJED + AFJED + 1 + JSCB, 4) = ParaY2 + Math.Sqrt(pi) * ZhuLanDiaoGan.arrMidLan(kk).koubanjing / 2.0 * fuxieliu
                    SXZ(AJED + AFJED + 1 + JSCB, 5) = ParaX2 - ZhuLanDiaoGan.arrMidLan(kk).s1 + Math.Sqrt(pi) * ZhuLanDiaoGan.arrMidLan(kk).koubanjing / 2.0 * huanelj
                    SXZ(AJED + AFJED + 1 + JSCB, 6) = ParaX2 - ZhuLanDiaoGan.arrMidLan(kk).s1 - Math.Sqrt(pi) * ZhuLanDiaoGan.arrMidLan(kk).koubanjing / 2.0 * huanelj
                    SXZ(AJED + AFJED + 1 + JSCB, 7) = Drawpicture.LiMianZuoBiao_Z(LXJH, ParaX2) - Math.Sqrt(pi) * ZhuLanDiaoGan.arrMidLan(kk).koubanjing / 2.0 * fuxieliu
                    SXZ(AJED + AFJED + 1 + JSCB, 8) = Drawpicture.LiMianZuoBiao_Z(LXJH, ParaX2) + Math.Sqrt(pi) * ZhuLanDiaoGan.arrMidLan(kk).koubanjing / 2.0 * fuxieliu


                    LSDYXXI((1 + JSCB), 1) = 2
                    LSDYXXI((1 + JSCB), 2) = 0
                    LSDYXXI((1 + JSCB), 3) = 0
                    SSCL(1 + (JSCB)) = 10000.0
                    LSDYXXD(1 + JSCB, 3) = 0.0
                    LSDYXXD(1 + JSCB, 4) = 0.0
                    ' Each opening member uses arrMidLan(kk).d1 at both ends, and JSCB advances by
                    ' 1 before the next one is written.
                    LSDYXXD(1 + JSCB, 1) = ZhuLanDiaoGan.arrMidLan(kk).d1
                    LSDYXXD(1 + JSCB, 2) = ZhuLanDiaoGan.arrMidLan(kk).d1

                    JSCB += 1

                    JEOR(AJED + AFJED + 1 + JSCB, 1) = kaikoujiedian

                    JEOR(AJED + AFJED + 1 + JSCB, 2) = ChaZhaoLiangJieDian(ParaX2 + ZhuLanDiaoGan.arrMidLan(kk).s1, CharuDianZuoBiao, CharuDianJieDianId) - 1
                    JEOR(AJED + AFJED + 1 + JSCB, 3) = JieMianData.ZhuLanJieMian(ZhuLanDiaoGan.arrMidLan(kk).koubanjing)
                    JEOR(AJED + AFJED + 1 + JSCB, 4) = JEOR(AJED + AFJED + 1 + JSCB, 3)
                    JEOR(AJED + AFJED + 1 + JSCB, 5) = cailiao.AddCailiao(ZhuLanDiaoGan.arrMidLan(kk).koucailiao)
                    JEOR(AJED + AFJED + 1 + JSCB, 6) = 1


                    SXZ(AJED + AFJED + 1 + JSCB, 1) = ParaX2 + Math.Sqrt(pi) * ZhuLanDiaoGan.arrMidLan(kk).koubanjing / 2.0 * huanelj
                    SXZ(AJED + AFJED + 1 + JSCB, 2) = ParaX2 - Math.Sqrt(pi) * ZhuLanDiaoGan.arrMidLan(kk).koubanjing / 2.0 * huanelj
                    SXZ(AJED + AFJED + 1 + JSCB, 3) = ParaY2 + Math.Sqrt(pi) * ZhuLanDiaoGan.arrMidLan(kk).koubanjing / 2.0 * fuxieliu
                    SXZ(AJED + AFJED + 1 + JSCB, 4) = ParaY2 - Math.Sqrt(pi) * ZhuLanDiaoGan.arrMidLan(kk).koubanjing / 2.0 * fuxieliu
                    SXZ(AJED + AFJED + 1 + JSCB, 5) = ParaX2 + ZhuLanDiaoGan.arrMidLan(kk).s1 + Math.Sqrt(pi) * ZhuLanDiaoGan.arrMidLan(kk).koubanjing / 2.0 * huanelj
                    SXZ(AJED + AFJED + 1 + JSCB, 6) = ParaX2 + ZhuLanDiaoGan.arrMidLan(kk).s1 - Math.Sqrt(pi) * ZhuLanDiaoGan.arrMidLan(kk).koubanjing / 2.0 * huanelj
                    SXZ(AJED + AFJED + 1 + JSCB, 7) = Drawpicture.LiMianZuoBiao_Z(LXJH, ParaX2) + Math.Sqrt(pi) * ZhuLanDiaoGan.arrMidLan(kk).koubanjing / 2.0 * fuxieliu
                    SXZ(AJED + AFJED + 1 + JSCB, 8) = Drawpicture.LiMianZuoBiao_Z(LXJH, ParaX2) - Math.Sqrt(pi) * ZhuLanDiaoGan.arrMidLan(kk).koubanjing / 2.0 * fuxieliu


                    LSDYXXI((1 + JSCB), 1) = 2
                    LSDYXXI((1 + JSCB), 2) = 0
                    LSDYXXI((1 + JSCB), 3) = 0
                    SSCL(1 + (JSCB)) = 10000.0
                    LSDYXXD(1 + JSCB, 3) = 0.0
                    LSDYXXD(1 + JSCB, 4) = 0.0
                    LSDYXXD(1 + JSCB, 1) = ZhuLanDiaoGan.arrMidLan(kk).d1
                    LSDYXXD(1 + JSCB, 2) = ZhuLanDiaoGan.arrMidLan(kk).d1

                    JSCB += 1


                End If


            Next

        End If

        ' Left back-stay: its slope is the profile z at the anchor x + takuachangdu(0) plus
        ' leftLan.h1, over takuachangdu(0). xieliu2 and fuxieliu2 are the sine and cosine of that
        ' slope.
        Dim leftxieliu, rightxieliu As Double
        Dim xieliu2, fuxieliu2 As Double

        leftxieliu = (Drawpicture.LiMianZuoBiao_Z(LXJH, ZongTi.arrMaoGuDian(0, 0) + ZongTi.takuachangdu(0)) + ZhuLanDiaoGan.leftLan.h1) / (ZongTi.takuachangdu(0))

        xieliu2 = leftxieliu / (Math.Sqrt(1.0 + leftxieliu ^ 2.0))
        fuxieliu2 = 1.0 / (Math.Sqrt(1.0 + leftxieliu ^ 2.0))

        ' With typeMaoGu 1 the back-stay starts on the anchor node FilterHengLan; otherwise it
        ' starts on Secondcntemp + 1, which gets its JLBR row at the left anchor below. In both
        ' cases it ends on Firstcntemp, the left cable's first node, at the same x.
        If ZongTi.typeMaoGu = 1 Then

            JEOR(AJED + AFJED + 1 + JSCB, 1) = FilterHengLan

        Else

            JEOR(AJED + AFJED + 1 + JSCB, 1) = Secondcntemp + 1

        End If

        JEOR(AJED + AFJED + 1 + JSCB, 2) = Firstcntemp
        JEOR(AJED + AFJED + 1 + JSCB, 3) = JieMianData.ZhuLanJieMian(ZhuLanDiaoGan.leftLan.zhulanbanjing)
        JEOR(AJED + AFJED + 1 + JSCB, 4) = JEOR(AJED + AFJED + 1 + JSCB, 3)
        JEOR(AJED + AFJED + 1 + JSCB, 5) = cailiao.AddCailiao(ZhuLanDiaoGan.leftLan.zhulancailiao)
        JEOR(AJED + AFJED + 1 + JSCB, 6) = 1

        SXZ(AJED + AFJED + 1 + JSCB, 1) = ZongTi.arrMaoGuDian(0, 0) - Math.Sqrt(pi) * ZhuLanDiaoGan.leftLan.zhulanbanjing / 2.0 * xieliu2
        SXZ(AJED + AFJED + 1 + JSCB, 2) = ZongTi.arrMaoGuDian(0, 0) + Math.Sqrt(pi) * ZhuLanDiaoGan.leftLan.zhulanbanjing / 2.0 * xieliu2
        SXZ(AJED + AFJED + 1 + JSCB, 3) = ZongTi.arrMaoGuDian(0, 1) + Math.Sqrt(pi) * ZhuLanDiaoGan.leftLan.zhulanbanjing / 2.0 * fuxieliu2
        SXZ(AJED + AFJED + 1 + JSCB, 4) = ZongTi.arrMaoGuDian(0, 1) - Math.Sqrt(pi) * ZhuLanDiaoGan.leftLan.zhulanbanjing / 2.0 * fuxieliu2
        SXZ(AJED + AFJED + 1 + JSCB, 5) = ZongTi.arrMaoGuDian(0, 0) + ZongTi.takuachangdu(0) - Math.Sqrt(pi) * ZhuLanDiaoGan.leftLan.zhulanbanjing / 2.0 * xieliu2
        SXZ(AJED + AFJED + 1 + JSCB, 6) = ZongTi.arrMaoGuDian(0, 0) + ZongTi.takuachangdu(0) + Math.Sqrt(pi) * ZhuLanDiaoGan.leftLan.zhulanbanjing / 2.0 * xieliu2
        SXZ(AJED + AFJED + 1 + JSCB, 7) = ZhuLanDiaoGan.leftLan.h1 + Math.Sqrt(pi) * ZhuLanDiaoGan.leftLan.zhulanbanjing / 2.0 * fuxieliu2 + Drawpicture.LiMianZuoBiao_Z(LXJH, SXZ(AJED + AFJED + 1 + JSCB, 5))
        SXZ(AJED + AFJED + 1 + JSCB, 8) = ZhuLanDiaoGan.leftLan.h1 - Math.Sqrt(pi) * ZhuLanDiaoGan.leftLan.zhulanbanjing / 2.0 * fuxieliu2 + Drawpicture.LiMianZuoBiao_Z(LXJH, SXZ(AJED + AFJED + 1 + JSCB, 5))

        LSDYXXI(1 + JSCB, 1) = 2
        LSDYXXI(1 + JSCB, 2) = 0
        LSDYXXI(1 + JSCB, 3) = 0

        ' Back-stays and the links below use SSCL 100000.0, ten times the cable value. This
        ' back-stay's d values run from the left anchor's column 2 value to leftLan.d1.
        SSCL(1 + JSCB) = 100000.0
        LSDYXXD(1 + JSCB, 3) = 0.0
        LSDYXXD(1 + JSCB, 4) = 0.0
        LSDYXXD(1 + JSCB, 1) = ZongTi.arrMaoGuDian(0, 2)
        LSDYXXD(1 + JSCB, 2) = ZhuLanDiaoGan.leftLan.d1

        JSCB += 1

        Dim Jky, Jita, Jicita1, Jicita, Jicitax, Jicitay, Jicitaz As Double
        Dim hangji, rrtem As Double
        Dim wulab, wulaz As Double

        If ZongTi.typeMaoGu = 1 Then

            ' Row AJED + AFJED + 1 is now the first left cable element, because JSCB counted from
            ' 0 after the last AFJED change. Jky is that element's slope, taken from its first x
            ' and upper z columns.
            Jky = (SXZ(AJED + AFJED + 1, 7) - SXZ(AJED + AFJED + 1, 3)) / (SXZ(AJED + AFJED + 1, 5) - SXZ(AJED + AFJED + 1, 1))

            Jita = Math.Atan(Jky)

            Jicita1 = Math.Asin(xieliu2)

            Jicita1 = (Math.PI / 2) - Jicita1

            ' The expression reduces to Jicita = (asin(xieliu2) + Jita) / 2, the mean of the
            ' back-stay angle and the first cable element's angle. Example: 30° and 10° give 20°,
            ' so Jicitax ≈ 0.940 and Jicitay ≈ 0.342.
            Jicita = (Jicita1 + (Math.PI / 2) + Jita) / 2 - Jicita1

            Jicitax = Math.Cos(Jicita)

            Jicitay = Math.Sin(Jicita)
            Jicitaz = Math.Tan(Jicita)


            ' This member runs from Firstcntemp to the girder node found at ZuoMaoGuZhuangHao. Its
            ' ±0.5 offsets lie along the cosine and sine of Jicita, and its end z is the profile z
            ' at the anchor x + takuachangdu(0) + h1 · tan(Jicita).
            JEOR(AJED + AFJED + 1 + JSCB, 1) = Firstcntemp
            JEOR(AJED + AFJED + 1 + JSCB, 2) = ChaZhaoLiangJieDian(ZuoMaoGuZhuangHao, CharuDianZuoBiao, CharuDianJieDianId) - 1
            JEOR(AJED + AFJED + 1 + JSCB, 3) = Beamcount
            JEOR(AJED + AFJED + 1 + JSCB, 4) = Beamcount
            JEOR(AJED + AFJED + 1 + JSCB, 5) = Platecount
            JEOR(AJED + AFJED + 1 + JSCB, 6) = 1


            SXZ(AJED + AFJED + 1 + JSCB, 1) = ZongTi.arrMaoGuDian(0, 0) + ZongTi.takuachangdu(0) + 0.5 * Jicitax
            SXZ(AJED + AFJED + 1 + JSCB, 2) = ZongTi.arrMaoGuDian(0, 0) + ZongTi.takuachangdu(0) - 0.5 * Jicitax
            SXZ(AJED + AFJED + 1 + JSCB, 3) = ZhuLanDiaoGan.leftLan.h1 + 0.5 * Jicitay + Drawpicture.LiMianZuoBiao_Z(LXJH, ZongTi.arrMaoGuDian(0, 0) + ZongTi.takuachangdu(0))
            SXZ(AJED + AFJED + 1 + JSCB, 4) = ZhuLanDiaoGan.leftLan.h1 - 0.5 * Jicitay + Drawpicture.LiMianZuoBiao_Z(LXJH, ZongTi.arrMaoGuDian(0, 0) + ZongTi.takuachangdu(0))
            SXZ(AJED + AFJED + 1 + JSCB, 5) = ZuoMaoGuZhuangHao + 0.5 * Jicitax
            SXZ(AJED + AFJED + 1 + JSCB, 6) = ZuoMaoGuZhuangHao - 0.5 * Jicitax
            SXZ(AJED + AFJED + 1 + JSCB, 7) = Drawpicture.LiMianZuoBiao_Z(LXJH, ZhuLanDiaoGan.leftLan.h1 * Jicitaz + ZongTi.arrMaoGuDian(0, 0) + ZongTi.takuachangdu(0)) + 0.5 * Jicitay
            SXZ(AJED + AFJED + 1 + JSCB, 8) = Drawpicture.LiMianZuoBiao_Z(LXJH, ZhuLanDiaoGan.leftLan.h1 * Jicitaz + ZongTi.arrMaoGuDian(0, 0) + ZongTi.takuachangdu(0)) - 0.5 * Jicitay

            LSDYXXI(1 + JSCB, 1) = 2
            LSDYXXI(1 + JSCB, 2) = 0
            LSDYXXI(1 + JSCB, 3) = 0

            SSCL(1 + JSCB) = 100000.0
            LSDYXXD(1 + JSCB, 3) = 0.0
            LSDYXXD(1 + JSCB, 4) = 0.0
            LSDYXXD(1 + JSCB, 1) = ZhuLanDiaoGan.leftLan.d1
            LSDYXXD(1 + JSCB, 2) = ZhuLanDiaoGan.leftLan.d1

            JSCB += 1

        End If


        If ZongTi.typeMaoGu = 2 Then

            Jky = (SXZ(AJED + AFJED + 1, 7) - SXZ(AJED + AFJED + 1, 3)) / (SXZ(AJED + AFJED + 1, 5) - SXZ(AJED + AFJED + 1, 1))

            Jita = Math.Atan(Jky)

            Jicita1 = Math.Asin(xieliu2)

            Jicita1 = (Math.PI / 2) - Jicita1

            Jicita = (Jicita1 + (Math.PI / 2) + Jita) / 2 - Jicita1

            Jicitax = Math.Cos(Jicita)

            Jicitay = Math.Sin(Jicita)
            Jicitaz = Math.Tan(Jicita)

            ' With typeMaoGu 2 this member ends on its own node, Secondcntemp + 3. hangji = h1 /
            ' cos(Jicita) and rrtem = LanGanChang − hangji. The end point lies rrtem further along
            ' (sin, −cos) of Jicita from the point h1 · tan(Jicita) past the cable start. Example:
            ' h1 20 and Jicitax 0.94 give hangji ≈ 21.28, and LanGanChang 30 leaves rrtem ≈ 8.72.
            hangji = ZhuLanDiaoGan.leftLan.h1 / Jicitax

            rrtem = LanGanChang - hangji


            JEOR(AJED + AFJED + 1 + JSCB, 1) = Firstcntemp
            JEOR(AJED + AFJED + 1 + JSCB, 2) = Secondcntemp + 3
            JEOR(AJED + AFJED + 1 + JSCB, 3) = Beamcount
            JEOR(AJED + AFJED + 1 + JSCB, 4) = Beamcount
            JEOR(AJED + AFJED + 1 + JSCB, 5) = Platecount
            JEOR(AJED + AFJED + 1 + JSCB, 6) = 1


            SXZ(AJED + AFJED + 1 + JSCB, 1) = ZongTi.arrMaoGuDian(0, 0) + ZongTi.takuachangdu(0) + 0.5 * Jicitax
            SXZ(AJED + AFJED + 1 + JSCB, 2) = ZongTi.arrMaoGuDian(0, 0) + ZongTi.takuachangdu(0) - 0.5 * Jicitax
            SXZ(AJED + AFJED + 1 + JSCB, 3) = ZhuLanDiaoGan.leftLan.h1 + 0.5 * Jicitay + Drawpicture.LiMianZuoBiao_Z(LXJH, ZongTi.arrMaoGuDian(0, 0) + ZongTi.takuachangdu(0))
            SXZ(AJED + AFJED + 1 + JSCB, 4) = ZhuLanDiaoGan.leftLan.h1 - 0.5 * Jicitay + Drawpicture.LiMianZuoBiao_Z(LXJH, ZongTi.arrMaoGuDian(0, 0) + ZongTi.takuachangdu(0))

            SXZ(AJED + AFJED + 1 + JSCB, 5) = ZhuLanDiaoGan.leftLan.h1 * Jicitaz + ZongTi.arrMaoGuDian(0, 0) + ZongTi.takuachangdu(0) + rrtem * Jicitay + 0.5 * Jicitax
            SXZ(AJED + AFJED + 1 + JSCB, 6) = ZhuLanDiaoGan.leftLan.h1 * Jicitaz + ZongTi.arrMaoGuDian(0, 0) + ZongTi.takuachangdu(0) + rrtem * Jicitay - 0.5 * Jicitax

            ' wulab and wulaz keep the end point's x and z without the ±0.5 offsets, for the JLBR
            ' row below.
            wulab = ZhuLanDiaoGan.leftLan.h1 * Jicitaz + ZongTi.arrMaoGuDian(0, 0) + ZongTi.takuachangdu(0) + rrtem * Jicitay

            SXZ(AJED + AFJED + 1 + JSCB, 7) = Drawpicture.LiMianZuoBiao_Z(LXJH, ZhuLanDiaoGan.leftLan.h1 * Jicitaz + ZongTi.arrMaoGuDian(0, 0) + ZongTi.takuachangdu(0)) - rrtem * Jicitax + 0.5 * Jicitay
            SXZ(AJED + AFJED + 1 + JSCB, 8) = Drawpicture.LiMianZuoBiao_Z(LXJH, ZhuLanDiaoGan.leftLan.h1 * Jicitaz + ZongTi.arrMaoGuDian(0, 0) + ZongTi.takuachangdu(0)) - rrtem * Jicitax - 0.5 * Jicitay

            wulaz = Drawpicture.LiMianZuoBiao_Z(LXJH, ZhuLanDiaoGan.leftLan.h1 * Jicitaz + ZongTi.arrMaoGuDian(0, 0) + ZongTi.takuachangdu(0)) - rrtem * Jicitax

            LSDYXXI(1 + JSCB, 1) = 2
            LSDYXXI(1 + JSCB, 2) = 0
            LSDYXXI(1 + JSCB, 3) = 0

            SSCL(1 + JSCB) = 100000.0
            LSDYXXD(1 + JSCB, 3) = 0.0
            LSDYXXD(1 + JSCB, 4) = 0.0
            LSDYXXD(1 + JSCB, 1) = ZhuLanDiaoGan.leftLan.d1
            LSDYXXD(1 + JSCB, 2) = ZhuLanDiaoGan.leftLan.d1

            JSCB += 1

        End If


        ' With typeMaoGu 2, two JLBR rows are added on the left, both with columns 2 to 5 set to
        ' 1. Node Secondcntemp + 1 is placed at the left anchor point and node Secondcntemp + 3 at
        ' wulab, wulaz.
        If ZongTi.typeMaoGu = 2 Then

            JLBR(zhichengcount, 1) = Secondcntemp + 1
            SXZ(JE0 + zhichengcount, 1) = ZongTi.arrMaoGuDian(0, 0)
            SXZ(JE0 + zhichengcount, 3) = ZongTi.arrMaoGuDian(0, 1)

            For shu = 2 To 5
                JLBR(zhichengcount, shu) = 1

            Next


            zhichengcount += 1
            JLBR(zhichengcount, 1) = Secondcntemp + 3


            SXZ(JE0 + zhichengcount, 1) = wulab
            SXZ(JE0 + zhichengcount, 3) = wulaz


            For shu = 2 To 3
                JLBR(zhichengcount, shu) = 1

            Next

            JLBR(zhichengcount, 4) = 1
            JLBR(zhichengcount, 5) = 1
            zhichengcount += 1


        End If


        Dim hulanlen As Double

        hulanlen = 0.0

        For shu = 0 To ZongTi.takuachangdu.Length - 1
            hulanlen = hulanlen + ZongTi.takuachangdu(shu)
        Next

        ' The right back-stay's slope is the profile z at the anchor x plus all lengths, plus
        ' rightLan.h1, over the same run as the right anchor element. xieliu2 and fuxieliu2 are
        ' overwritten with its sine and cosine.
        rightxieliu = (Drawpicture.LiMianZuoBiao_Z(LXJH, ZongTi.arrMaoGuDian(0, 0) + hulanlen) + ZhuLanDiaoGan.rightLan.h1) / (ZongTi.arrMaoGuDian(1, 0) - (hulanlen - ZongTi.takuachangdu(ZongTi.takuachangdu.Length - 2)) - ZongTi.arrMaoGuDian(0, 0))

        xieliu2 = rightxieliu / (Math.Sqrt(1.0 + rightxieliu ^ 2.0))
        fuxieliu2 = 1.0 / (Math.Sqrt(1.0 + rightxieliu ^ 2.0))

        ' It starts on Secondcntemp, the right cable's last node, and ends on tmplank with
        ' typeMaoGu 1 or on Secondcntemp + 2 otherwise. Its start x is the right cable's ParaX1,
        ' the anchor x plus all lengths except takuachangdu(Length − 2).
        JEOR(AJED + AFJED + 1 + JSCB, 1) = Secondcntemp

        If ZongTi.typeMaoGu = 1 Then

            JEOR(AJED + AFJED + 1 + JSCB, 2) = tmplank

        Else
            JEOR(AJED + AFJED + 1 + JSCB, 2) = Secondcntemp + 2

        End If

        JEOR(AJED + AFJED + 1 + JSCB, 3) = JieMianData.ZhuLanJieMian(ZhuLanDiaoGan.rightLan.zhulanbanjing)
        JEOR(AJED + AFJED + 1 + JSCB, 4) = JEOR(AJED + AFJED + 1 + JSCB, 3)
        JEOR(AJED + AFJED + 1 + JSCB, 5) = cailiao.AddCailiao(ZhuLanDiaoGan.rightLan.zhulancailiao)
        JEOR(AJED + AFJED + 1 + JSCB, 6) = 1

        SXZ(AJED + AFJED + 1 + JSCB, 1) = ZongTi.arrMaoGuDian(0, 0) + hulanlen - ZongTi.takuachangdu(ZongTi.takuachangdu.Length - 2) + Math.Sqrt(pi) * ZhuLanDiaoGan.rightLan.zhulanbanjing / 2.0 * xieliu2
        SXZ(AJED + AFJED + 1 + JSCB, 2) = ZongTi.arrMaoGuDian(0, 0) + hulanlen - ZongTi.takuachangdu(ZongTi.takuachangdu.Length - 2) - Math.Sqrt(pi) * ZhuLanDiaoGan.rightLan.zhulanbanjing / 2.0 * xieliu2
        SXZ(AJED + AFJED + 1 + JSCB, 3) = Drawpicture.LiMianZuoBiao_Z(LXJH, ZongTi.arrMaoGuDian(0, 0) + hulanlen - ZongTi.takuachangdu(ZongTi.takuachangdu.Length - 2)) + ZhuLanDiaoGan.rightLan.h1 + Math.Sqrt(pi) * ZhuLanDiaoGan.rightLan.zhulanbanjing / 2.0 * fuxieliu2
        SXZ(AJED + AFJED + 1 + JSCB, 4) = Drawpicture.LiMianZuoBiao_Z(LXJH, ZongTi.arrMaoGuDian(0, 0) + hulanlen - ZongTi.takuachangdu(ZongTi.takuachangdu.Length - 2)) + ZhuLanDiaoGan.rightLan.h1 - Math.Sqrt(pi) * ZhuLanDiaoGan.rightLan.zhulanbanjing / 2.0 * fuxieliu2
        SXZ(AJED + AFJED + 1 + JSCB, 5) = ZongTi.arrMaoGuDian(1, 0) + Math.Sqrt(pi) * ZhuLanDiaoGan.rightLan.zhulanbanjing / 2.0 * xieliu2
        SXZ(AJED + AFJED + 1 + JSCB, 6) = ZongTi.arrMaoGuDian(1, 0) - Math.Sqrt(pi) * ZhuLanDiaoGan.rightLan.zhulanbanjing / 2.0 * xieliu2
        SXZ(AJED + AFJED + 1 + JSCB, 7) = ZongTi.arrMaoGuDian(1, 1) + Math.Sqrt(pi) * ZhuLanDiaoGan.rightLan.zhulanbanjing / 2.0 * fuxieliu2
        SXZ(AJED + AFJED + 1 + JSCB, 8) = ZongTi.arrMaoGuDian(1, 1) - Math.Sqrt(pi) * ZhuLanDiaoGan.rightLan.zhulanbanjing / 2.0 * fuxieliu2

        LSDYXXI(1 + JSCB, 1) = 2
        LSDYXXI(1 + JSCB, 2) = 0
        LSDYXXI(1 + JSCB, 3) = 0

        SSCL(1 + JSCB) = 100000.0
        LSDYXXD(1 + JSCB, 3) = 0.0
        LSDYXXD(1 + JSCB, 4) = 0.0
        LSDYXXD(1 + JSCB, 1) = ZhuLanDiaoGan.rightLan.d1
        ' Its d values run from rightLan.d1 to the right anchor's column 2 value.
        LSDYXXD(1 + JSCB, 2) = ZongTi.arrMaoGuDian(1, 2)

        JSCB += 1


        ' The typeMaoGu 1 right member uses youLanJky for Jita and ends on the girder node found
        ' at YouMaoGuZhuangHao. Its end z is taken h1 · tan(Jicita) before the start x, mirroring
        ' the left member.
        If ZongTi.typeMaoGu = 1 Then

            Jky = youLanJky

            Jita = Math.Atan(Jky)

            Jicita1 = Math.Asin(xieliu2)

            Jicita1 = (Math.PI / 2) - Jicita1

            ' Same form as the left side: Jicita = (θ + Jita) / 2. θ is the right back-stay angle,
            ' and Jita comes from the last two points of the right cable.
            Jicita = (Jicita1 + (Math.PI / 2) + Jita) / 2 - Jicita1

            Jicitax = Math.Cos(Jicita)

            Jicitay = Math.Sin(Jicita)
            Jicitaz = Math.Tan(Jicita)


            JEOR(AJED + AFJED + 1 + JSCB, 1) = Secondcntemp
            JEOR(AJED + AFJED + 1 + JSCB, 2) = ChaZhaoLiangJieDian(YouMaoGuZhuangHao, CharuDianZuoBiao, CharuDianJieDianId) - 1
            JEOR(AJED + AFJED + 1 + JSCB, 3) = Beamcount
            JEOR(AJED + AFJED + 1 + JSCB, 4) = Beamcount
            JEOR(AJED + AFJED + 1 + JSCB, 5) = Platecount
            JEOR(AJED + AFJED + 1 + JSCB, 6) = 1


            SXZ(AJED + AFJED + 1 + JSCB, 1) = ZongTi.arrMaoGuDian(0, 0) + hulanlen - ZongTi.takuachangdu(ZongTi.takuachangdu.Length - 2) + 0.5 * Jicitax
            SXZ(AJED + AFJED + 1 + JSCB, 2) = ZongTi.arrMaoGuDian(0, 0) + hulanlen - ZongTi.takuachangdu(ZongTi.takuachangdu.Length - 2) - 0.5 * Jicitax
            SXZ(AJED + AFJED + 1 + JSCB, 3) = Drawpicture.LiMianZuoBiao_Z(LXJH, ZongTi.arrMaoGuDian(0, 0) + hulanlen - ZongTi.takuachangdu(ZongTi.takuachangdu.Length - 2)) + ZhuLanDiaoGan.rightLan.h1 - 0.5 * Jicitay
            SXZ(AJED + AFJED + 1 + JSCB, 4) = Drawpicture.LiMianZuoBiao_Z(LXJH, ZongTi.arrMaoGuDian(0, 0) + hulanlen - ZongTi.takuachangdu(ZongTi.takuachangdu.Length - 2)) + ZhuLanDiaoGan.rightLan.h1 + 0.5 * Jicitay
            SXZ(AJED + AFJED + 1 + JSCB, 5) = YouMaoGuZhuangHao + 0.5 * Jicitax
            SXZ(AJED + AFJED + 1 + JSCB, 6) = YouMaoGuZhuangHao - 0.5 * Jicitax
            SXZ(AJED + AFJED + 1 + JSCB, 7) = Drawpicture.LiMianZuoBiao_Z(LXJH, ZongTi.arrMaoGuDian(0, 0) + hulanlen - ZongTi.takuachangdu(ZongTi.takuachangdu.Length - 2) - ZhuLanDiaoGan.rightLan.h1 * Jicitaz) - 0.5 * Jicitay
            SXZ(AJED + AFJED + 1 + JSCB, 8) = Drawpicture.LiMianZuoBiao_Z(LXJH, ZongTi.arrMaoGuDian(0, 0) + hulanlen - ZongTi.takuachangdu(ZongTi.takuachangdu.Length - 2) - ZhuLanDiaoGan.rightLan.h1 * Jicitaz) + 0.5 * Jicitay

            LSDYXXI(1 + JSCB, 1) = 2
            LSDYXXI(1 + JSCB, 2) = 0
            LSDYXXI(1 + JSCB, 3) = 0

            SSCL(1 + JSCB) = 100000.0
            LSDYXXD(1 + JSCB, 3) = 0.0
            LSDYXXD(1 + JSCB, 4) = 0.0
            LSDYXXD(1 + JSCB, 1) = ZhuLanDiaoGan.rightLan.d1
            LSDYXXD(1 + JSCB, 2) = ZhuLanDiaoGan.rightLan.d1

            JSCB += 1

        End If


        ' For typeMaoGu 2 the cable angle is left out, and the expression reduces to Jicita =
        ' asin(xieliu2) / 2; for example, a 30° back-stay gives 15°. The end node is Secondcntemp
        ' + 4, and the end point moves in −x by h1 · tan(Jicita) + rrtem · sin(Jicita).
        If ZongTi.typeMaoGu = 2 Then

            Jicita1 = Math.Asin(xieliu2)
            Jicita1 = (Math.PI / 2) - Jicita1

            Jicita = (Jicita1 + (Math.PI / 2)) / 2 - Jicita1

            Jicitax = Math.Cos(Jicita)
            Jicitay = Math.Sin(Jicita)
            Jicitaz = Math.Tan(Jicita)

            hangji = ZhuLanDiaoGan.rightLan.h1 / Jicitax

            rrtem = LanGanChang - hangji

            JEOR(AJED + AFJED + 1 + JSCB, 1) = Secondcntemp
            JEOR(AJED + AFJED + 1 + JSCB, 2) = Secondcntemp + 4
            JEOR(AJED + AFJED + 1 + JSCB, 3) = Beamcount
            JEOR(AJED + AFJED + 1 + JSCB, 4) = Beamcount
            JEOR(AJED + AFJED + 1 + JSCB, 5) = Platecount
            JEOR(AJED + AFJED + 1 + JSCB, 6) = 1


            SXZ(AJED + AFJED + 1 + JSCB, 1) = ZongTi.arrMaoGuDian(0, 0) + hulanlen - ZongTi.takuachangdu(ZongTi.takuachangdu.Length - 2) + 0.5 * Jicitax
            SXZ(AJED + AFJED + 1 + JSCB, 2) = ZongTi.arrMaoGuDian(0, 0) + hulanlen - ZongTi.takuachangdu(ZongTi.takuachangdu.Length - 2) - 0.5 * Jicitax
            SXZ(AJED + AFJED + 1 + JSCB, 3) = Drawpicture.LiMianZuoBiao_Z(LXJH, ZongTi.arrMaoGuDian(0, 0) + hulanlen - ZongTi.takuachangdu(ZongTi.takuachangdu.Length - 2)) + ZhuLanDiaoGan.rightLan.h1 - 0.5 * Jicitay
            SXZ(AJED + AFJED + 1 + JSCB, 4) = Drawpicture.LiMianZuoBiao_Z(LXJH, ZongTi.arrMaoGuDian(0, 0) + hulanlen - ZongTi.takuachangdu(ZongTi.takuachangdu.Length - 2)) + ZhuLanDiaoGan.rightLan.h1 + 0.5 * Jicitay
            SXZ(AJED + AFJED + 1 + JSCB, 5) = ZongTi.arrMaoGuDian(0, 0) + hulanlen - ZongTi.takuachangdu(ZongTi.takuachangdu.Length - 2) - ZhuLanDiaoGan.rightLan.h1 * Jicitaz - rrtem * Jicitay + 0.5 * Jicitax
            SXZ(AJED + AFJED + 1 + JSCB, 6) = ZongTi.arrMaoGuDian(0, 0) + hulanlen - ZongTi.takuachangdu(ZongTi.takuachangdu.Length - 2) - ZhuLanDiaoGan.rightLan.h1 * Jicitaz - rrtem * Jicitay - 0.5 * Jicitax

            wulab = ZongTi.arrMaoGuDian(0, 0) + hulanlen - ZongTi.takuachangdu(ZongTi.takuachangdu.Length - 2) - ZhuLanDiaoGan.rightLan.h1 * Jicitaz - rrtem * Jicitay

            SXZ(AJED + AFJED + 1 + JSCB, 7) = Drawpicture.LiMianZuoBiao_Z(LXJH, ZongTi.arrMaoGuDian(0, 0) + hulanlen - ZongTi.takuachangdu(ZongTi.takuachangdu.Length - 2) - ZhuLanDiaoGan.rightLan.h1 * Jicitaz) - rrtem * Jicitax - 0.5 * Jicitay
            SXZ(AJED + AFJED + 1 + JSCB, 8) = Drawpicture.LiMianZuoBiao_Z(LXJH, ZongTi.arrMaoGuDian(0, 0) + hulanlen - ZongTi.takuachangdu(ZongTi.takuachangdu.Length - 2) - ZhuLanDiaoGan.rightLan.h1 * Jicitaz) - rrtem * Jicitax + 0.5 * Jicitay

            wulaz = Drawpicture.LiMianZuoBiao_Z(LXJH, ZongTi.arrMaoGuDian(0, 0) + hulanlen - ZongTi.takuachangdu(ZongTi.takuachangdu.Length - 2) - ZhuLanDiaoGan.rightLan.h1 * Jicitaz) - rrtem * Jicitax

            LSDYXXI(1 + JSCB, 1) = 2
            LSDYXXI(1 + JSCB, 2) = 0
            LSDYXXI(1 + JSCB, 3) = 0

            SSCL(1 + JSCB) = 100000.0
            LSDYXXD(1 + JSCB, 3) = 0.0
            LSDYXXD(1 + JSCB, 4) = 0.0
            LSDYXXD(1 + JSCB, 1) = ZhuLanDiaoGan.rightLan.d1
            LSDYXXD(1 + JSCB, 2) = ZhuLanDiaoGan.rightLan.d1

            JSCB += 1

        End If

        ' Two more JLBR rows are added with columns 2 to 5 set to 1: node Secondcntemp + 4 at
        ' wulab, wulaz and node Secondcntemp + 2 at the right anchor point. With typeMaoGu 2,
        ' Secondcntemp + 1 to + 4 are the left anchor, the right anchor, the left link end and the
        ' right link end.
        If ZongTi.typeMaoGu = 2 Then

            JLBR(zhichengcount, 1) = Secondcntemp + 4
            SXZ(JE0 + zhichengcount, 1) = wulab
            SXZ(JE0 + zhichengcount, 3) = wulaz

            For shu = 2 To 3
                JLBR(zhichengcount, shu) = 1

            Next

            JLBR(zhichengcount, 4) = 1
            JLBR(zhichengcount, 5) = 1
            zhichengcount += 1
            JLBR(zhichengcount, 1) = Secondcntemp + 2

            SXZ(JE0 + zhichengcount, 1) = ZongTi.arrMaoGuDian(1, 0)
            SXZ(JE0 + zhichengcount, 3) = ZongTi.arrMaoGuDian(1, 1)

            For shu = 2 To 5
                JLBR(zhichengcount, shu) = 1

            Next

            zhichengcount += 1

        End If


        ' JLB is the number of JLBR rows used, since zhichengcount always points at the next free
        ' row.
        JLB = zhichengcount - 1

        Return True

    End Function

End Module
