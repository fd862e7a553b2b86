''' <summary>
''' Builds the element, coordinate and support tables for one arrTa entry, choosing one of six
''' builders by typeTaDun. CurrentTadunControlUnit finds the entry's horizontal position from
''' ZongTi, resets the shared counters and calls the matching builder. Outside preview mode each
''' builder first has RedimSbaData size JEOR, SXZ, FQMXDYXXI and FQMXDYXXD and seed row 1. It then
''' splits the sections listed in arrJieDuan into equal elements, writing one row per element at
''' AJED + j + AFJED and advancing AFJED after each section. Section sizes come from
''' DrawDXF.SectionCoordinate through Drawpicture.TKZ and TKY, so each read must follow the matching
''' call.
''' </summary>
Module TaDunData
    ''' <summary>
    ''' One entry of arrTa. The builders read taDiBiaoGao as the base height, typeTaDun to pick the
    ''' builder, arrJieDuan for section numbers, materials and element counts, and B and H for
    ''' widths and heights. The arrays must hold as many entries as the chosen builder indexes; for
    ''' example, the third type reads B(0..4) and arrJieDuan rows 0..4.
    ''' </summary>
    Structure taInfo
        Dim id As Integer
        ''' <summary>
        ''' Every height the builders write is this value plus sums of H, and each support row gets
        ''' exactly this height, so in the code it acts as the level of the lowest nodes.
        ''' </summary>
        Dim taDiBiaoGao As Double '塔顶总高
        Dim suoZhongLiang As Double
        ''' <summary>
        ''' CurrentTadunControlUnit dispatches on typeTaDun - 1, so values 1 to 6 select the six
        ''' builders. Any other value matches no case: nothing is built or resized, and the function
        ''' still returns True.
        ''' </summary>
        Dim typeTaDun As Integer '塔吨结构类型
        ''' <summary>
        ''' Rows are sections. Rows 0 and 1 (and row 2 in the third and sixth types) are split into
        ''' elements; other rows only supply section numbers and materials for attachments. Values
        ''' are strings converted implicitly where read as numbers, so column 4 must hold a whole
        ''' count. A count of 0 skips that section's element loop.
        ''' </summary>
        Dim arrJieDuan As String(,) '0编号,1始，2终，3材料,4分段数
        ''' <summary>
        ''' Widths read by index: B(0) at the base, B(1) where section 0 ends and B(2) at the top in
        ''' the first type. The split legs use B(3) as their base spread in the second and third
        ''' types and B(2) in the fifth, and B(4) is the horizontal member's span in the third.
        ''' </summary>
        Dim B As Double()
        ''' <summary>
        ''' Heights are stacked: the second section is written as ending at taDiBiaoGao + H(0) +
        ''' H(1), and in the sixth type the third section adds H(2) on top of that.
        ''' </summary>
        Dim H As Double()

    End Structure

    ''' <summary>
    ''' Indexed by the value passed as tabianhao; CurrentTadunControlUnit uses the same index into
    ''' its position list built from ZongTi.takuachangdu.
    ''' </summary>
    Public arrTa As taInfo()
    '塔 全 特 效 预 览
    Public quanxiaoyulanflag As Boolean
    ''' <summary>
    ''' Offset added to node numbers in preview mode. Minus one, it is also the slot of
    ''' CreateSBAStructure.TaDingJieDianBianHao that receives the top node. With TACISHU = 1 and
    ''' AJED = 1, AJED + j + AFJED + TACISHU equals j + AFJED + AJED + 1, so both numbering branches
    ''' agree in the plain node chains.
    ''' </summary>
    Public TACISHU As Integer
    ''' <summary>
    ''' When True, the builders append support rows to JLBR (node in column 1, columns 2 to 5 set to
    ''' 1), with their X and height in SXZ at row JE0 + zhichengcount, and store the top node
    ''' number. CurrentTadunControlUnit does not set this flag, so whatever value it already holds
    ''' applies.
    ''' </summary>
    Public CreatSBAFlag As Boolean  '生成sba文件

    '塔吨一
    Function CreateTaDunFirstType(ByVal Tabianhao As Integer, ByVal tachangdu As Double) As Boolean
        Dim idiao As Integer
        Dim tabh As Integer = Tabianhao
        Dim KXKG(1) As Double    '开孔宽高
        Dim zongChangDu(1) As Double '长
        Dim zhichenggao As Double '单元份段结点的跨间长
        Dim duanshu As Integer
        Dim B1Bu, B2Bu As Double
        Dim sbtmpint As Integer
        Dim jiedian1, jiedian2 As Integer
        ' Sizes the tables for d0 + d1 element rows and seeds row 1, which also resets AJED to 1.
        ' In preview mode, sizing and AJED are left to the caller.
        If quanxiaoyulanflag = False Then
            RedimSbaData(tabh, 1)
        End If

        duanshu = 0
        ' Slope ratio of section 0: its height over its half-width change. Under a 0.01 width
        ' difference the ratio is set to 1 instead of dividing by a near-zero value, and the
        ' height code below treats 1 as a straight vertical run. Example: B(0) = 6, B(1) = 2, H(0)
        ' = 3 gives 3 / 2 = 1.5.
        If arrTa(tabh).B(0) - arrTa(tabh).B(1) < 0.01 Then
            B1Bu = 1
        Else
            B1Bu = arrTa(tabh).H(0) / (0.5 * (arrTa(tabh).B(0) - arrTa(tabh).B(1)))
        End If
        ' Same height-over-half-width ratio for section 1, from B(1), B(2) and H(1), with the same
        ' 0.01 guard against a zero divisor.
        If arrTa(tabh).B(1) - arrTa(tabh).B(2) < 0.01 Then
            B2Bu = 1
        Else
            B2Bu = arrTa(tabh).H(1) / (0.5 * (arrTa(tabh).B(1) - arrTa(tabh).B(2)))
        End If
        ' Section 0 first, then section 1. AFJED only grows at the end of each pass, so rows
        ' within a pass are AJED + j + AFJED, and the next section's first row follows directly
        ' after the previous section's last.
        For idiao = 0 To 1
            duanshu = arrTa(tabh).arrJieDuan(idiao, 4) '得到段数
            jiedian1 = arrTa(tabh).arrJieDuan(idiao, 1)
            ' SectionCoordinate leaves its results in Drawpicture, so TKZ(0) is read right after
            ' each call. KXKG(0) and KXKG(1) thereby hold the horizontal extent of the section's
            ' start and end sections, used for every element of that section.
            DrawDXF.SectionCoordinate(jiedian1, 1)
            KXKG(0) = Drawpicture.TKZ(0)
            jiedian2 = arrTa(tabh).arrJieDuan(idiao, 2)
            DrawDXF.SectionCoordinate(jiedian2, 1)
            KXKG(1) = Drawpicture.TKZ(0)

            ' Sloping length of the section from its half-width change and height. With the
            ' example numbers, sqrt(2² + 3²) ≈ 3.606; with 2 elements, each spans about 1.803
            ' along the slope.
            zongChangDu(idiao) = Math.Sqrt(Math.Pow(0.5 * (arrTa(tabh).B(idiao) - arrTa(tabh).B(idiao + 1)), 2) + Math.Pow(arrTa(tabh).H(idiao), 2))
            zhichenggao = zongChangDu(idiao) / duanshu  '单元份段结点的跨间长

            ' Element j links node row + 1 to row + 2 (row + TACISHU to row + TACISHU + 1 in
            ' preview). Example with AJED = 1, AFJED = 0 and 2 elements in section 0: rows 2 and 3
            ' link nodes 3-4 and 4-5, and section 1 then starts at row 4 on node 5, so the chain
            ' is unbroken.
            For j = 1 To duanshu '根据段数循环
                If quanxiaoyulanflag = True Then
                    JEOR(AJED + j + AFJED, 1) = AJED + j + AFJED + TACISHU
                    JEOR(AJED + j + AFJED, 2) = AJED + j + 1 + AFJED + TACISHU  '求结束节点号,当前单元的开始节点加1
                Else
                    JEOR(AJED + j + AFJED, 1) = j + AFJED + AJED + 1   '求开始节点号当前单元的开始节点加1
                    JEOR(AJED + j + AFJED, 2) = j + 1 + AFJED + AJED + 1
                End If

                ' Keeps the very first node of section 0, which becomes the support node further
                ' down.
                If j = 1 And idiao = 0 Then '记录帽孤点的节点号
                    sbtmpint = JEOR(AJED + j + AFJED, 1)
                End If
                ' All elements of one section share the same start and end section numbers and
                ' material; only coordinates and the FQMXDYXXD values change from element to
                ' element.
                JEOR(AJED + j + AFJED, 3) = arrTa(tabh).arrJieDuan(idiao, 1) '求单元的起始截面
                JEOR(AJED + j + AFJED, 4) = arrTa(tabh).arrJieDuan(idiao, 2)  '求单元的终止截面
                JEOR(AJED + j + AFJED, 5) = AddCailiao(arrTa(tabh).arrJieDuan(idiao, 3))  '求单元的材料编号
                JEOR(AJED + j + AFJED, 6) = 1

                ' Only the last element of section 1 ends at the top node, so its end node is
                ' stored for this shape when CreatSBAFlag is set.
                If j = duanshu And idiao = 1 And CreatSBAFlag = True Then
                    CreateSBAStructure.TaDingJieDianBianHao(TACISHU - 1) = JEOR(AJED + j + AFJED, 2)
                End If

                '求单元的起点坐标
                DrawDXF.SectionCoordinate(CInt(arrTa(tabh).arrJieDuan(idiao, 1)), 1)
                ' The X edges come from KXKG captured before the loop, so every element of the
                ' section gets the same horizontal extent, centred on tachangdu.
                SXZ(AJED + j + AFJED, 1) = tachangdu - KXKG(0) / 2
                SXZ(AJED + j + AFJED, 2) = tachangdu + KXKG(0) / 2

                '求单元的终点坐标
                DrawDXF.SectionCoordinate(CInt(arrTa(tabh).arrJieDuan(idiao, 2)), 1)
                SXZ(AJED + j + AFJED, 5) = tachangdu - KXKG(1) / 2
                SXZ(AJED + j + AFJED, 6) = tachangdu + KXKG(1) / 2

                ' Column 1 is 2 for every element of this shape. Column 2 starts at 0 and is
                ' replaced further down for the first and last elements of section 1.
                FQMXDYXXI(j + AFJED, 1) = 2
                FQMXDYXXI(j + AFJED, 2) = 0

                ' Adds one support under the first node of section 0, at X = tachangdu and height
                ' taDiBiaoGao, then advances zhichengcount to the next free support row.
                If CreatSBAFlag = True Then
                    If idiao = 0 And j = 1 Then
                        '添加支承点
                        JLBR(zhichengcount, 1) = sbtmpint

                        SXZ(JE0 + zhichengcount, 1) = tachangdu
                        SXZ(JE0 + zhichengcount, 3) = arrTa(tabh).taDiBiaoGao
                        For m = 2 To 5
                            JLBR(zhichengcount, m) = 1
                        Next
                        zhichengcount += 1
                    End If
                End If
                ' Rows 2 and 3 of arrJieDuan give the section attached at the top of sections 0
                ' and 1, so the table needs at least four rows for this shape. A cross-beam stands
                ' at an element's lower end: X1 on section 1's first element; X2 on its last,
                ' from where the full model's saddle carries it to the tower top.
                If j = duanshu And idiao = 1 Then
                    FQMXDYXXI(j + AFJED, 2) = arrTa(tabh).arrJieDuan(3, 1)
                ElseIf j = 1 And idiao = 1 Then
                    FQMXDYXXI(j + AFJED, 2) = arrTa(tabh).arrJieDuan(2, 1)
                Else
                    FQMXDYXXI(j + AFJED, 3) = 0
                End If

                ' Within section 0, each element's start value copies the previous element's end
                ' value, so the run of values has no jumps between elements.
                If idiao = 0 Then
                    If j = 1 Then
                        FQMXDYXXD(j + AFJED, 1) = arrTa(tabh).B(0)
                    Else
                        FQMXDYXXD(j + AFJED, 1) = FQMXDYXXD(j - 1 + AFJED, 2)
                    End If
                    ' End value tapers linearly from B(0) to B(1). With B(0) = 6, B(1) = 2 and 2
                    ' elements, element 1 ends at 4 and element 2 at exactly 2.
                    FQMXDYXXD(j + AFJED, 2) = arrTa(tabh).B(0) - (((j * (arrTa(tabh).B(0) - arrTa(tabh).B(1))) / duanshu))
                    ' The first element starts at the base; later ones reuse the previous
                    ' element's end heights, so shared nodes get identical coordinates.
                    If j = 1 Then
                        SXZ(AJED + j + AFJED, 3) = arrTa(tabh).taDiBiaoGao
                        SXZ(AJED + j + AFJED, 4) = (arrTa(tabh).taDiBiaoGao)
                    Else
                        SXZ(AJED + j + AFJED, 3) = SXZ(AJED + j - 1 + AFJED, 7)
                        SXZ(AJED + j + AFJED, 4) = SXZ(AJED + j - 1 + AFJED, 8)
                    End If
                    ' The last element is set exactly to taDiBiaoGao + H(0) rather than computed,
                    ' so rounding in the slope formula cannot open a gap to section 1, which
                    ' starts at that same height.
                    If j = duanshu Then
                        SXZ(AJED + j + AFJED, 7) = arrTa(tabh).taDiBiaoGao + arrTa(tabh).H(0)
                        SXZ(AJED + j + AFJED, 8) = SXZ(AJED + j + AFJED, 7)
                    Else
                        ' With B1Bu = 1 the steps go straight up by zhichenggao. Otherwise each
                        ' step along the slope rises zhichenggao × B1Bu / sqrt(1 + B1Bu²), the
                        ' sine of the slope. Example: 1.803 × 1.5 / 1.803 ≈ 1.5, which is H(0) / 2
                        ' per element.
                        If B1Bu = 1 Then
                            SXZ(AJED + j + AFJED, 7) = arrTa(tabh).taDiBiaoGao + j * zhichenggao
                            SXZ(AJED + j + AFJED, 8) = arrTa(tabh).taDiBiaoGao + j * zhichenggao
                        Else
                            SXZ(AJED + j + AFJED, 7) = arrTa(tabh).taDiBiaoGao + j * zhichenggao * (B1Bu / Math.Sqrt(1 + Math.Pow(B1Bu, 2)))
                            SXZ(AJED + j + AFJED, 8) = arrTa(tabh).taDiBiaoGao + j * zhichenggao * (B1Bu / Math.Sqrt(1 + Math.Pow(B1Bu, 2)))
                        End If
                    End If
                ElseIf idiao = 1 Then
                    If j = 1 Then
                        FQMXDYXXD(j + AFJED, 1) = arrTa(tabh).B(1)
                    Else
                        FQMXDYXXD(j + AFJED, 1) = FQMXDYXXD(j - 1 + AFJED, 2)
                    End If
                    ' Same linear taper for section 1, from B(1) down to B(2).
                    FQMXDYXXD(j + AFJED, 2) = arrTa(tabh).B(1) - (((j * (arrTa(tabh).B(1) - arrTa(tabh).B(2))) / duanshu))
                    If j = 1 Then
                        ' Section 1 starts at the height where section 0 was snapped to end,
                        ' taDiBiaoGao + H(0).
                        SXZ(AJED + j + AFJED, 3) = arrTa(tabh).taDiBiaoGao + arrTa(tabh).H(0)
                        SXZ(AJED + j + AFJED, 4) = arrTa(tabh).taDiBiaoGao + arrTa(tabh).H(0)
                    Else
                        SXZ(AJED + j + AFJED, 3) = SXZ(AJED + j - 1 + AFJED, 7)
                        SXZ(AJED + j + AFJED, 4) = SXZ(AJED + j - 1 + AFJED, 8)
                    End If
                    If j = duanshu Then
                        ' The top is snapped to taDiBiaoGao + H(0) + H(1) for the same reason as
                        ' the end of section 0.
                        SXZ(AJED + j + AFJED, 7) = arrTa(tabh).taDiBiaoGao + arrTa(tabh).H(1) + arrTa(tabh).H(0)
                        SXZ(AJED + j + AFJED, 8) = SXZ(AJED + j + AFJED, 7)
                    Else
                        ' Intermediate heights rise from H(0) by j steps times the sine of section
                        ' 1's slope, B2Bu / sqrt(1 + B2Bu²).
                        SXZ(AJED + j + AFJED, 7) = arrTa(tabh).taDiBiaoGao + arrTa(tabh).H(0) + j * zhichenggao * (B2Bu / Math.Sqrt(1 + Math.Pow(B2Bu, 2)))
                        SXZ(AJED + j + AFJED, 8) = arrTa(tabh).taDiBiaoGao + arrTa(tabh).H(0) + j * zhichenggao * (B2Bu / Math.Sqrt(1 + Math.Pow(B2Bu, 2)))
                    End If

                End If
            Next j
            ' Moves the row base past this section so the next pass writes fresh rows.
            AFJED = AFJED + duanshu
        Next

        Return True
    End Function

    '塔吨二
    Function CreateTaDunSecondType(ByVal Tabianhao As Integer, ByVal tachangdu As Double) As Boolean
        Dim idiao As Integer
        Dim tabh As Integer = Tabianhao
        Dim sbjiedianbianhao As Integer
        Dim dbtmp As Double
        Dim zhengcgao As Integer
        Dim jiedian1, jiedian2 As Integer
        Dim zengcdianA As Double '点开孔后坡度总变化的距离

        Dim sbBanhao As Integer '帽板号
        Dim sbchangdu As Integer
        Dim sbX, sbX1, sbX2 As Double

        Dim dianA, dianB, dianC, dianD As Double
        Dim Angle1, Angle2, Beta, AngleA1, AngleA2 As Double
        Dim kxkgtmp1 As Double
        Dim AverageValue1, AverageValue2 As Double '单元等分后的差值

        If quanxiaoyulanflag = False Then
            RedimSbaData(tabh, 2)
        End If

        zhengcgao = 0
        ' AngleA2 is section 1's height over its half-width change (1 when the widths are within
        ' 0.01). Angle2 and Beta are the sine and cosine of that slope, used for height steps and
        ' for the width lost per element.
        If arrTa(tabh).B(1) - arrTa(tabh).B(2) < 0.01 Then
            AngleA2 = 1
        Else
            AngleA2 = arrTa(tabh).H(1) / (0.5 * (arrTa(tabh).B(1) - arrTa(tabh).B(2)))
        End If
        Angle2 = AngleA2 / Math.Sqrt(1 + Math.Pow(AngleA2, 2))
        Beta = 1 / Math.Sqrt(1 + Math.Pow(AngleA2, 2))

        Dim PY(1) As Double
        ' Full sloping length of each leg, combining H(0), half of B(3) and half the width change
        ' of section 0. PY(0) is shortened later, but zoujianchangdu keeps the full value because
        ' leg X positions are measured back from the base with it.
        PY(0) = Math.Sqrt(Math.Pow(arrTa(tabh).H(0), 2) + Math.Pow(0.5 * arrTa(tabh).B(3), 2) + Math.Pow(0.5 * (arrTa(tabh).B(0) - arrTa(tabh).B(1)), 2))
        Dim zoujianchangdu As Double = PY(0)
        If arrTa(tabh).B(0) - arrTa(tabh).B(1) < 0.01 Then
            AngleA1 = 1
        Else
            AngleA1 = arrTa(tabh).H(0) / (0.5 * (arrTa(tabh).B(0) - arrTa(tabh).B(1)))
        End If
        ' Angle1 is the sine of section 0's slope in its own plane; multiplying an in-plane
        ' distance by it gives a height.
        Angle1 = AngleA1 / Math.Sqrt(1 + Math.Pow(AngleA1, 2))
        Dim Alpha As Double = 1 / Math.Sqrt(1 + Math.Pow(AngleA1, 2))
        '取得撑杆与铎本体接口处的低
        Dim tmp As Double = Math.Sqrt(Math.Pow(arrTa(tabh).H(0), 2) + Math.Pow(0.5 * (arrTa(tabh).B(0) - arrTa(tabh).B(1)), 2)) / (0.5 * arrTa(tabh).B(3))
        Dim Angle0 As Double = tmp / Math.Sqrt(1 + Math.Pow(tmp, 2))
        Dim Alpha0 As Double = 1 / Math.Sqrt(1 + Math.Pow(tmp, 2))

        ' Sloping length of section 1, split evenly among its elements.
        PY(1) = Math.Sqrt(Math.Pow(arrTa(tabh).H(1), 2) + Math.Pow(0.5 * (arrTa(tabh).B(1) - arrTa(tabh).B(2)), 2))
        '坡度计算
        sbBanhao = AddtwoHighjiemian(arrTa(tabh).arrJieDuan(0, 1), 2)
        DrawDXF.SectionCoordinate(sbBanhao, 1)
        sbX = Drawpicture.TKZ(0)
        For idiao = 0 To 1
            zhengcgao = arrTa(tabh).arrJieDuan(idiao, 4)

            jiedian1 = arrTa(tabh).arrJieDuan(idiao, 1)
            DrawDXF.SectionCoordinate(jiedian1, 1)
            dianA = Drawpicture.TKZ(0)
            dianB = Drawpicture.TKY(0)

            jiedian2 = arrTa(tabh).arrJieDuan(idiao, 2)
            DrawDXF.SectionCoordinate(jiedian2, 1)
            dianC = Drawpicture.TKZ(0)
            dianD = Drawpicture.TKY(0)

            If idiao = 0 Then
                ' With half clearance h = (sbX + 0.01 − dianC) / 2, zengcdianA / Angle0 equals h /
                ' Alpha0, the leg length whose horizontal run is h. Taking it off PY(0) ends the
                ' left leg's centre line h short of tachangdu. Example: sbX = 0.5, dianC = 0.3
                ' gives h = 0.105 and a cut of about 0.141.
                zengcdianA = ((sbX + 0.01 - dianC) / 2) * tmp
                PY(0) = PY(0) - (zengcdianA / Angle0) '(坡度变化距离/sin）
                ' The check rejects a doubled section at least as wide as B(3), or a cut that uses
                ' up the whole leg. It shows a message naming the start section and returns False
                ' before any leg row is written.
                If 2 * sbX + 0.01 >= arrTa(tabh).B(3) Or PY(0) <= 0 Then
                    MsgBox("参数B4值过小，与选取截面" & arrTa(tabh).arrJieDuan(idiao, 1) & "不协调！")
                    Return False
                End If
            End If
            ' Per-element lengths along the slope. Each pass divides by its own section's count,
            ' so only AverageValue1 is used for the legs and only AverageValue2 for section 1.
            AverageValue1 = PY(0) / zhengcgao
            AverageValue2 = PY(1) / zhengcgao

            If idiao = 0 Then
                ' Left leg. The node chain runs as in the first shape: with AJED = 1 and 2
                ' elements, rows 2 and 3 link nodes 3-4 and 4-5.
                For j = 1 To zhengcgao
                    If quanxiaoyulanflag = True Then
                        JEOR(AJED + j + AFJED, 1) = AJED + j + AFJED + TACISHU
                        JEOR(AJED + j + AFJED, 2) = AJED + j + AFJED + TACISHU + 1  '求结束节点号,当前单元的开始节点加1
                    Else
                        JEOR(AJED + j + AFJED, 1) = j + AFJED + AJED + 1   '求开始节点号当前单元的开始节点加1
                        JEOR(AJED + j + AFJED, 2) = j + 1 + AFJED + AJED + 1
                    End If

                    ' The end node of the left leg's last element (5 in the example) becomes the
                    ' shared top that the right leg and the joining element both attach to.
                    If j = zhengcgao Then
                        If quanxiaoyulanflag = True Then
                            sbjiedianbianhao = AJED + j + AFJED + TACISHU + 1
                        Else
                            sbjiedianbianhao = j + 1 + AFJED + AJED + 1
                        End If

                    End If
                    JEOR(AJED + j + AFJED, 3) = arrTa(tabh).arrJieDuan(idiao, 1) '求单元的起始截面
                    JEOR(AJED + j + AFJED, 4) = arrTa(tabh).arrJieDuan(idiao, 2)  '求单元的终止截面
                    JEOR(AJED + j + AFJED, 5) = AddCailiao(arrTa(tabh).arrJieDuan(idiao, 3))  '求单元的材料编号
                    JEOR(AJED + j + AFJED, 6) = 1
                    FQMXDYXXI(j + AFJED, 1) = 2
                    ' Start cross-section edges. The centre line sits (zoujianchangdu − s) ×
                    ' Alpha0 left of tachangdu, where s is the length already covered. The edges
                    ' are offset by half of dianA perpendicular to the leg: Angle0 of it
                    ' horizontally, Alpha0 of it vertically.
                    SXZ(AJED + j + AFJED, 1) = tachangdu - ((zoujianchangdu - ((j - 1) * AverageValue1)) * Alpha0 + ((0.5 * dianA) * Angle0))
                    SXZ(AJED + j + AFJED, 2) = tachangdu - ((zoujianchangdu - ((j - 1) * AverageValue1)) * Alpha0 - ((0.5 * dianA) * Angle0))

                    ' s × Angle0 is the distance covered within section 0's sloping plane, and
                    ' Angle1 turns it into height. At the full length this gives PY × (L / PY) ×
                    ' (H(0) / L) = H(0); in the example, 5.385 × 0.670 × 0.832 ≈ 3.
                    SXZ(AJED + j + AFJED, 3) = arrTa(tabh).taDiBiaoGao + (((j - 1) * AverageValue1) * Angle0 + ((0.5 * dianA) * Alpha0)) * Angle1
                    SXZ(AJED + j + AFJED, 4) = arrTa(tabh).taDiBiaoGao + (((j - 1) * AverageValue1) * Angle0 - ((0.5 * dianA) * Alpha0)) * Angle1

                    SXZ(AJED + j + AFJED, 5) = tachangdu - ((zoujianchangdu - (j * AverageValue1)) * Alpha0 + ((0.5 * dianC) * Angle0))
                    SXZ(AJED + j + AFJED, 6) = tachangdu - ((zoujianchangdu - (j * AverageValue1)) * Alpha0 - ((0.5 * dianC) * Angle0))

                    SXZ(AJED + j + AFJED, 7) = arrTa(tabh).taDiBiaoGao + (((j * AverageValue1) * Angle0 + ((0.5 * dianC) * Alpha0)) * Angle1)
                    SXZ(AJED + j + AFJED, 8) = arrTa(tabh).taDiBiaoGao + (((j * AverageValue1) * Angle0 - ((0.5 * dianC) * Alpha0)) * Angle1)

                    ' kxkgtmp1 is the height just below the left leg's top edge, where the joining
                    ' element starts; later code also uses it to find the leg edge X values.
                    If j = zhengcgao Then '求过渡段半宽
                        kxkgtmp1 = SXZ(AJED + j + AFJED, 7) - dianC / 2 * Alpha0
                    End If
                    If j = zhengcgao Then  '求过渡段半高
                        sbX1 = SXZ(AJED + j + AFJED, 5) - dianC / 2 * Alpha0 / tmp
                    End If

                    FQMXDYXXI(j + AFJED, 3) = 0
                    FQMXDYXXI(j + AFJED, 2) = 0
                    If j = 1 Then
                        FQMXDYXXD(j + AFJED, 1) = arrTa(tabh).B(0)
                    Else
                        FQMXDYXXD(j + AFJED, 1) = FQMXDYXXD(j - 1 + AFJED, 2)
                    End If
                    ' The last element's end value is raised above B(1) in proportion to the
                    ' length cut from the leg. In the example, 2 + 2 × (0.141 / 5.385) × 2 ≈
                    ' 2.105; intermediate elements interpolate linearly toward that value.
                    If j = zhengcgao Then
                        FQMXDYXXD(j + AFJED, 2) = arrTa(tabh).B(1) + 2 * ((zengcdianA / Angle0) / zoujianchangdu) * (0.5 * (arrTa(tabh).B(0) - arrTa(tabh).B(1)))
                    Else
                        FQMXDYXXD(j + AFJED, 2) = arrTa(tabh).B(0) - j * (arrTa(tabh).B(0) - (arrTa(tabh).B(1) + 2 * (zengcdianA / Angle0) / zoujianchangdu * (0.5 * (arrTa(tabh).B(0) - arrTa(tabh).B(1))))) / zhengcgao
                    End If

                    If j = 1 Then
                        sbchangdu = JEOR(AJED + j + AFJED, 1)
                    End If
                    ' Support under the left leg's first node, at X = tachangdu − B(3)/2 and the
                    ' base height.
                    If j = 1 And CreatSBAFlag = True Then
                        '添加支承点
                        JLBR(zhichengcount, 1) = sbchangdu
                        SXZ(JE0 + zhichengcount, 1) = tachangdu - (zoujianchangdu - ((j - 1) * AverageValue1)) * Alpha0
                        SXZ(JE0 + zhichengcount, 3) = arrTa(tabh).taDiBiaoGao
                        For m = 2 To 5
                            JLBR(zhichengcount, m) = 1
                        Next
                        zhichengcount += 1
                    End If
                Next j
                '设置右半个的节点
                AFJED = AFJED + zhengcgao '基元附加号改
                ' Right-leg nodes use row + 2, continuing after the left top. In the example, rows
                ' 4 and 5 link nodes 6-7 and 7-5, so the right leg closes on the left leg's top
                ' node 5.
                For j = 1 To zhengcgao
                    If quanxiaoyulanflag = True Then
                        JEOR(AJED + j + AFJED, 1) = AJED + j + AFJED + TACISHU + 1
                    Else
                        JEOR(AJED + j + AFJED, 1) = j + AFJED + AJED + 1 + 1
                    End If

                    ' The last right element reuses the stored top node instead of creating a new
                    ' one, so both legs meet in one node.
                    If j = zhengcgao Then
                        JEOR(AJED + j + AFJED, 2) = sbjiedianbianhao
                    Else
                        If quanxiaoyulanflag = True Then
                            JEOR(AJED + j + AFJED, 2) = AJED + j + AFJED + TACISHU + 2
                        Else
                            JEOR(AJED + j + AFJED, 2) = j + 1 + AFJED + AJED + 2
                        End If

                    End If

                    ' sbBanhao, which held a section number above, now keeps the right leg's first
                    ' node for its support.
                    If j = 1 Then
                        sbBanhao = JEOR(AJED + j + AFJED, 1)
                    End If

                    JEOR(AJED + j + AFJED, 3) = arrTa(tabh).arrJieDuan(idiao, 1) '求单元的起始截面
                    JEOR(AJED + j + AFJED, 4) = arrTa(tabh).arrJieDuan(idiao, 2)  '求单元的终止截面
                    JEOR(AJED + j + AFJED, 5) = AddCailiao(arrTa(tabh).arrJieDuan(idiao, 3))  '求单元的材料编号
                    JEOR(AJED + j + AFJED, 6) = 1

                    FQMXDYXXI(j + AFJED, 1) = 2
                    ' Mirror of the left-leg formulas: the centre line lies right of tachangdu,
                    ' and the edge signs swap so columns 1 and 2 stay ordered left to right.
                    SXZ(AJED + j + AFJED, 1) = tachangdu + ((zoujianchangdu - ((j - 1) * AverageValue1)) * Alpha0 - ((0.5 * dianA) * Angle0))
                    SXZ(AJED + j + AFJED, 2) = tachangdu + ((zoujianchangdu - ((j - 1) * AverageValue1)) * Alpha0 + ((0.5 * dianA) * Angle0))

                    SXZ(AJED + j + AFJED, 3) = arrTa(tabh).taDiBiaoGao + (((j - 1) * AverageValue1) * Angle0 - ((0.5 * dianA) * Alpha0)) * Angle1
                    SXZ(AJED + j + AFJED, 4) = arrTa(tabh).taDiBiaoGao + (((j - 1) * AverageValue1) * Angle0 + ((0.5 * dianA) * Alpha0)) * Angle1

                    SXZ(AJED + j + AFJED, 5) = tachangdu + ((zoujianchangdu - (j * AverageValue1)) * Alpha0 - ((0.5 * dianC) * Angle0))
                    SXZ(AJED + j + AFJED, 6) = tachangdu + ((zoujianchangdu - (j * AverageValue1)) * Alpha0 + ((0.5 * dianC) * Angle0))

                    SXZ(AJED + j + AFJED, 7) = arrTa(tabh).taDiBiaoGao + ((j * AverageValue1) * Angle0 - ((0.5 * dianC) * Alpha0)) * Angle1
                    SXZ(AJED + j + AFJED, 8) = arrTa(tabh).taDiBiaoGao + ((j * AverageValue1) * Angle0 + ((0.5 * dianC) * Alpha0)) * Angle1

                    If j = zhengcgao Then
                        sbX2 = SXZ(AJED + j + AFJED, 6) + (dianC / 2 * Alpha0 / tmp)
                    End If

                    FQMXDYXXI(j + AFJED, 3) = 0
                    FQMXDYXXI(j + AFJED, 2) = 0
                    If j = 1 Then
                        FQMXDYXXD(j + AFJED, 1) = arrTa(tabh).B(0)
                    Else
                        FQMXDYXXD(j + AFJED, 1) = FQMXDYXXD(j - 1 + AFJED, 2)
                    End If
                    If j = zhengcgao Then
                        FQMXDYXXD(j + AFJED, 2) = arrTa(tabh).B(1) + 2 * ((zengcdianA / Angle0) / zoujianchangdu) * (0.5 * (arrTa(tabh).B(0) - arrTa(tabh).B(1)))

                        ' The right leg's final value becomes the joining element's start value.
                        dbtmp = FQMXDYXXD(j + AFJED, 2)
                    Else
                        FQMXDYXXD(j + AFJED, 2) = arrTa(tabh).B(0) - j * (arrTa(tabh).B(0) - (arrTa(tabh).B(1) + 2 * ((zengcdianA / Angle0 / zoujianchangdu)) * (0.5 * (arrTa(tabh).B(0) - arrTa(tabh).B(1))))) / zhengcgao

                    End If

                    '因为是对称，所以先对称着求节点好了，
                    If j = 1 And CreatSBAFlag = True Then
                        '添加支承点
                        JLBR(zhichengcount, 1) = sbBanhao
                        ' Support under the right leg's first node, at X = tachangdu + B(3)/2.
                        SXZ(JE0 + zhichengcount, 1) = tachangdu + (zoujianchangdu - ((j - 1) * AverageValue1)) * Alpha0
                        SXZ(JE0 + zhichengcount, 3) = arrTa(tabh).taDiBiaoGao
                        For m = 2 To 5
                            JLBR(zhichengcount, m) = 1
                        Next
                        zhichengcount += 1
                    End If
                Next j

                ' Row base now sits after both legs; the next row is the joining element.
                AFJED = AFJED + zhengcgao '基元附加号改

                '设置分单元体的附加号
                JEOR(AJED + 1 + AFJED, 1) = sbjiedianbianhao
                ' The joining element starts at the shared top node and ends on a fresh node. In
                ' the example it is row 6 from node 5 to node 8, and section 1 then starts at node
                ' 8.
                If quanxiaoyulanflag = True Then
                    JEOR(AJED + 1 + AFJED, 2) = AJED + 1 + AFJED + TACISHU + 1
                Else
                    JEOR(AJED + 1 + AFJED, 2) = 2 + AFJED + AJED + 1
                End If

                ' Finds the X at height kxkgtmp1 on the outer edge line of each leg's last
                ' element. The left line runs from (column 1, column 3) to (column 5, column 7) of
                ' the left leg's last row; the right line uses columns 2, 4, 6 and 8 of the right
                ' leg's last row.
                sbX1 = ZhiXianFangCheng(SXZ(AJED + AFJED - zhengcgao, 1), SXZ(AJED + AFJED - zhengcgao, 3), SXZ(AJED + AFJED - zhengcgao, 5), SXZ(AJED + AFJED - zhengcgao, 7), kxkgtmp1)
                sbX2 = ZhiXianFangCheng(SXZ(AJED + AFJED, 2), SXZ(AJED + AFJED, 4), SXZ(AJED + AFJED, 6), SXZ(AJED + AFJED, 8), kxkgtmp1)

                ' The start section comes from AddtwoHighjiemian with the ratio of the gap between
                ' the two leg edges to dianA, so it scales with the opening it spans.
                JEOR(AJED + 1 + AFJED, 3) = AddtwoHighjiemian(arrTa(tabh).arrJieDuan(0, 1), (sbX2 - sbX1) / dianA)
                JEOR(AJED + 1 + AFJED, 4) = arrTa(tabh).arrJieDuan(0, 2)
                JEOR(AJED + 1 + AFJED, 5) = AddCailiao(arrTa(tabh).arrJieDuan(0, 3))
                JEOR(AJED + 1 + AFJED, 6) = 1
                SXZ(AJED + 1 + AFJED, 1) = sbX1
                SXZ(AJED + 1 + AFJED, 2) = sbX2
                ' The end edges use dianC, the extent of section 0's end section, centred on
                ' tachangdu.
                SXZ(AJED + 1 + AFJED, 5) = tachangdu - dianC / 2
                SXZ(AJED + 1 + AFJED, 6) = tachangdu + dianC / 2
                FQMXDYXXI(1 + AFJED, 1) = 2
                FQMXDYXXI(1 + AFJED, 2) = 0
                FQMXDYXXI(1 + AFJED, 3) = 0
                ' Carries on from the legs' final value and ends at B(1), where section 1 begins.
                FQMXDYXXD(1 + AFJED, 1) = dbtmp
                FQMXDYXXD(1 + AFJED, 2) = arrTa(tabh).B(1)
                ' Rises flat from kxkgtmp1 to the top of section 0, taDiBiaoGao + H(0).
                SXZ(AJED + 1 + AFJED, 3) = kxkgtmp1
                SXZ(AJED + 1 + AFJED, 4) = kxkgtmp1
                SXZ(AJED + 1 + AFJED, 7) = arrTa(tabh).taDiBiaoGao + arrTa(tabh).H(0)
                SXZ(AJED + 1 + AFJED, 8) = SXZ(AJED + 1 + AFJED, 7)
                ' Counts the joining element's row.
                AFJED = AFJED + 1

            End If

            ' Section 1 on the centre line, chained from the joining element's end node.
            If idiao = 1 Then
                For j = 1 To zhengcgao
                    If quanxiaoyulanflag = True Then
                        JEOR(AJED + j + AFJED, 1) = AJED + j + AFJED + TACISHU
                        JEOR(AJED + j + AFJED, 2) = AJED + j + AFJED + TACISHU + 1  '求结束节点号,当前单元的开始节点加1
                    Else
                        JEOR(AJED + j + AFJED, 1) = j + AFJED + AJED + 1   '求开始节点号当前单元的开始节点加1
                        JEOR(AJED + j + AFJED, 2) = j + 1 + AFJED + AJED + 1
                    End If

                    JEOR(AJED + j + AFJED, 3) = arrTa(tabh).arrJieDuan(idiao, 1) '求单元的起始截面
                    JEOR(AJED + j + AFJED, 4) = arrTa(tabh).arrJieDuan(idiao, 2)  '求单元的终止截面
                    JEOR(AJED + j + AFJED, 5) = AddCailiao(arrTa(tabh).arrJieDuan(idiao, 3))  '求单元的材料编号
                    JEOR(AJED + j + AFJED, 6) = 1
                    FQMXDYXXI(j + AFJED, 1) = 2
                    ' X edges come from dianA and dianC of this section's start and end sections,
                    ' centred on tachangdu.
                    SXZ(AJED + j + AFJED, 1) = tachangdu - 0.5 * dianA
                    SXZ(AJED + j + AFJED, 2) = tachangdu + 0.5 * dianA

                    ' Each element rises AverageValue2 × Angle2, which is H(1) / count. The top
                    ' element is snapped to taDiBiaoGao + H(0) + H(1).
                    SXZ(AJED + j + AFJED, 3) = arrTa(tabh).taDiBiaoGao + arrTa(tabh).H(0) + (j - 1) * AverageValue2 * Angle2
                    SXZ(AJED + j + AFJED, 4) = arrTa(tabh).taDiBiaoGao + arrTa(tabh).H(0) + (j - 1) * AverageValue2 * Angle2
                    SXZ(AJED + j + AFJED, 5) = tachangdu - 0.5 * dianC
                    SXZ(AJED + j + AFJED, 6) = tachangdu + 0.5 * dianC

                    If j = zhengcgao And CreatSBAFlag = True Then
                        CreateSBAStructure.TaDingJieDianBianHao(TACISHU - 1) = JEOR(AJED + j + AFJED, 2)
                    End If

                    If j = zhengcgao Then
                        SXZ(AJED + j + AFJED, 7) = arrTa(tabh).taDiBiaoGao + arrTa(tabh).H(0) + arrTa(tabh).H(1)
                        SXZ(AJED + j + AFJED, 8) = arrTa(tabh).taDiBiaoGao + arrTa(tabh).H(0) + arrTa(tabh).H(1)
                    Else
                        SXZ(AJED + j + AFJED, 7) = arrTa(tabh).taDiBiaoGao + arrTa(tabh).H(0) + j * AverageValue2 * Angle2
                        SXZ(AJED + j + AFJED, 8) = arrTa(tabh).taDiBiaoGao + arrTa(tabh).H(0) + j * AverageValue2 * Angle2
                    End If

                    ' The first and last elements receive section numbers from rows 2 and 3. With
                    ' a single element, the row-3 value overwrites the row-2 value.
                    If j = 1 Then
                        FQMXDYXXI(j + AFJED, 2) = arrTa(tabh).arrJieDuan(2, 1)
                    End If
                    If j = zhengcgao Then
                        FQMXDYXXI(j + AFJED, 2) = arrTa(tabh).arrJieDuan(3, 1)
                    End If

                    If j = 1 Then
                        FQMXDYXXD(j + AFJED, 1) = arrTa(tabh).B(1)
                    Else
                        FQMXDYXXD(j + AFJED, 1) = FQMXDYXXD(j - 1 + AFJED, 2)
                    End If
                    If j = zhengcgao Then
                        FQMXDYXXD(j + AFJED, 2) = arrTa(tabh).B(2)
                    Else
                        ' 2 × AverageValue2 × Beta is the full width lost per element, because
                        ' Beta is the slope's cosine. Example: B(1) = 2, B(2) = 1, H(1) = 4 with 2
                        ' elements removes 0.5 per step; the last element is snapped to B(2).
                        FQMXDYXXD(j + AFJED, 2) = arrTa(tabh).B(1) - 2 * (j * AverageValue2 * Beta)
                    End If
                Next
                AFJED = AFJED + zhengcgao
            End If
        Next
        Return True
    End Function


    '塔吨三
    Function CreateTaDunThirdType(ByVal Tabianhao As Integer, ByVal tachangdu As Double) As Boolean
        Dim idiao As Integer
        Dim tabh As Integer = Tabianhao
        Dim sbjiedianbianhao, sbjiedianbianhao2, sbjiedianbianhao3 As Integer
        Dim dbtmp As Double
        Dim zhengcgao As Integer
        Dim jiedian1, jiedian2 As Integer
        Dim zengcdianA, zengcdianB As Double '点开孔后坡度总变化的距离

        Dim sbBanhao As Integer '帽板号
        Dim sbX As Double
        Dim sbchangdu As Integer

        Dim dianA, dianB, dianC, dianD As Double
        Dim Angle1, Angle2, Beta As Double
        Dim kxkgtmp1, kxkgtmp2, kxkggao As Double
        Dim AverageValue1 As Double '单元等分后的差值

        If quanxiaoyulanflag = False Then
            RedimSbaData(tabh, 3)
        End If

        zhengcgao = 0
        Dim PY(1) As Double
        ' zongchang is the in-plane length of sections 0 and 1 together, and hundun adds half of
        ' B(3) as the sideways lean. Example: B(0) = 6, B(2) = 2, H(0) = 2, H(1) = 1, B(3) = 8
        ' gives zongchang ≈ 3.606 and hundun ≈ 5.385.
        Dim zongchang As Double = Math.Sqrt(Math.Pow(0.5 * (arrTa(tabh).B(0) - arrTa(tabh).B(2)), 2) + Math.Pow(arrTa(tabh).H(0) + arrTa(tabh).H(1), 2))
        Dim hundun As Double = Math.Sqrt(Math.Pow(zongchang, 2) + Math.Pow(0.5 * arrTa(tabh).B(3), 2))
        ' Splits hundun between the two sections in proportion to their heights. In the example,
        ' PY(1) ≈ 5.385 / 3 ≈ 1.795 and PY(0) ≈ 3.590.
        PY(1) = hundun * (arrTa(tabh).H(1) / (arrTa(tabh).H(0) + arrTa(tabh).H(1)))
        PY(0) = hundun - PY(1)

        ' Angle2 and Beta are the sine and cosine of the side's lean. hundun × Beta is exactly
        ' B(3)/2, so the sides start at tachangdu ∓ B(3)/2.
        Dim lengthToHalfWidth As Double = zongchang / (0.5 * arrTa(tabh).B(3))
        Angle2 = lengthToHalfWidth / Math.Sqrt(1 + Math.Pow(lengthToHalfWidth, 2))
        Beta = 1 / Math.Sqrt(1 + Math.Pow(lengthToHalfWidth, 2))

        Dim alp As Double = (arrTa(tabh).H(0) + arrTa(tabh).H(1)) / zongchang
        Angle1 = Math.Sqrt(1 - Math.Pow(alp, 2))
        Dim Alpha As Double = alp / (Angle1)

        ' Lengths the passes divide: the two sloping parts, then the horizontal span B(4), which
        ' is reduced before section 2 is built.
        Dim taBiaoGao(2) As Double
        taBiaoGao(0) = PY(0)
        taBiaoGao(1) = PY(1)
        taBiaoGao(2) = arrTa(tabh).B(4)

        ' Horizontal extent of the section AddtwoHighjiemian returns for section 1's start
        ' section, used as the clearance at the apex.
        sbBanhao = AddtwoHighjiemian(arrTa(tabh).arrJieDuan(1, 1), 2) '取出帽板
        DrawDXF.SectionCoordinate(sbBanhao, 1)
        sbX = Drawpicture.TKZ(0)

        For idiao = 0 To 1
            zhengcgao = arrTa(tabh).arrJieDuan(idiao, 4)

            jiedian1 = arrTa(tabh).arrJieDuan(idiao, 1)
            DrawDXF.SectionCoordinate(jiedian1, 1)
            dianA = Drawpicture.TKZ(0)
            dianB = Drawpicture.TKY(0)

            jiedian2 = arrTa(tabh).arrJieDuan(idiao, 2)
            DrawDXF.SectionCoordinate(jiedian2, 1)
            dianC = Drawpicture.TKZ(0)
            dianD = Drawpicture.TKY(0)

            If idiao = 1 Then
                ' Twice the TKY value of section 1's start section; it is taken off the horizontal
                ' span before section 2 is built.
                zengcdianB = 2 * dianB
                ' Same clearance cut as in the second shape: half of (sbX + 0.01 − dianC),
                ' converted to a length along the side and removed from section 1. The second pass
                ' reuses the shortened value.
                zengcdianA = ((sbX + 0.01 - dianC) / 2) * lengthToHalfWidth
                taBiaoGao(1) = taBiaoGao(1) - (zengcdianA / Angle2)
                ' Rejects a doubled section at least as wide as B(4), or a cut that consumes
                ' section 1. The left section 0 has already been written when this fails.
                If 2 * sbX + 0.01 >= arrTa(tabh).B(4) Or taBiaoGao(1) <= 0 Then
                    MsgBox("参数B5值过小，与选取截面" & arrTa(tabh).arrJieDuan(idiao, 1) & "不协调！")
                    Return False
                End If
            End If

            ' Per-element length for the current part; in the second pass, taBiaoGao(1) is already
            ' shortened.
            AverageValue1 = taBiaoGao(idiao) / zhengcgao

            If idiao = 0 Then
                For j = 1 To zhengcgao
                    If quanxiaoyulanflag = True Then
                        JEOR(AJED + j + AFJED, 1) = AJED + j + AFJED + TACISHU
                        JEOR(AJED + j + AFJED, 2) = AJED + j + AFJED + TACISHU + 1  '求结束节点号,当前单元的开始节点加1
                    Else
                        JEOR(AJED + j + AFJED, 1) = j + AFJED + AJED + 1   '求开始节点号当前单元的开始节点加1
                        JEOR(AJED + j + AFJED, 2) = j + 1 + AFJED + AJED + 1
                    End If

                    ' With AJED = 1, both branches give j + AFJED + 3: the node where the left
                    ' section 0 meets section 1. For counts 2, 2, 2 the left side is 3→4→5→6→7, so
                    ' this node is 5 and the apex is 7.
                    If j = zhengcgao Then
                        If quanxiaoyulanflag = True Then
                            sbjiedianbianhao = AJED + j + AFJED + TACISHU + 1
                        Else
                            sbjiedianbianhao = 2 + j + 1 + AFJED
                        End If
                    End If

                    If j = 1 Then
                        sbchangdu = JEOR(AJED + j + AFJED, 1)
                    End If

                    JEOR(AJED + j + AFJED, 3) = arrTa(tabh).arrJieDuan(idiao, 1) '求单元的起始截面
                    JEOR(AJED + j + AFJED, 4) = arrTa(tabh).arrJieDuan(idiao, 2)  '求单元的终止截面
                    JEOR(AJED + j + AFJED, 5) = AddCailiao(arrTa(tabh).arrJieDuan(idiao, 3))  '求单元的材料编号
                    JEOR(AJED + j + AFJED, 6) = 1

                    FQMXDYXXI(j + AFJED, 1) = 2
                    ' Same edge construction as the legs of the second shape, but with hundun,
                    ' Beta and Angle2 spanning both sections. Heights use s × Angle2 directly,
                    ' with no second slope factor.
                    SXZ(AJED + j + AFJED, 1) = tachangdu - ((hundun - ((j - 1) * AverageValue1)) * Beta + ((0.5 * dianA) * Angle2))
                    SXZ(AJED + j + AFJED, 2) = tachangdu - ((hundun - ((j - 1) * AverageValue1)) * Beta - ((0.5 * dianA) * Angle2))

                    SXZ(AJED + j + AFJED, 3) = arrTa(tabh).taDiBiaoGao + ((j - 1) * AverageValue1) * Angle2 + ((0.5 * dianA) * Beta)
                    SXZ(AJED + j + AFJED, 4) = arrTa(tabh).taDiBiaoGao + ((j - 1) * AverageValue1) * Angle2 - ((0.5 * dianA) * Beta)

                    SXZ(AJED + j + AFJED, 5) = tachangdu - ((hundun - (j * AverageValue1)) * Beta + ((0.5 * dianC) * Angle2))
                    SXZ(AJED + j + AFJED, 6) = tachangdu - ((hundun - (j * AverageValue1)) * Beta - ((0.5 * dianC) * Angle2))

                    SXZ(AJED + j + AFJED, 7) = arrTa(tabh).taDiBiaoGao + (j * AverageValue1) * Angle2 + ((0.5 * dianC) * Beta)
                    SXZ(AJED + j + AFJED, 8) = arrTa(tabh).taDiBiaoGao + (j * AverageValue1) * Angle2 - ((0.5 * dianC) * Beta)

                    ' Support under the left side's first node, at tachangdu − B(3)/2.
                    If j = 1 And CreatSBAFlag = True Then
                        '添加支承点
                        JLBR(zhichengcount, 1) = sbchangdu
                        SXZ(JE0 + zhichengcount, 1) = tachangdu - (hundun - ((j - 1) * AverageValue1)) * Beta
                        SXZ(JE0 + zhichengcount, 3) = arrTa(tabh).taDiBiaoGao
                        For m = 2 To 5
                            JLBR(zhichengcount, m) = 1
                        Next
                        zhichengcount += 1
                    End If

                    If j = zhengcgao Then
                        FQMXDYXXI(j + AFJED, 2) = arrTa(tabh).arrJieDuan(3, 1)
                    Else
                        FQMXDYXXI(j + AFJED, 2) = 0
                    End If
                    FQMXDYXXI(j + AFJED, 2) = 0
                    If j = 1 Then
                        FQMXDYXXD(j + AFJED, 1) = arrTa(tabh).B(0)
                    Else
                        FQMXDYXXD(j + AFJED, 1) = FQMXDYXXD(j - 1 + AFJED, 2)
                    End If

                    ' Linear taper from B(0), with the last element snapped to B(1).
                    If j = zhengcgao Then
                        FQMXDYXXD(j + AFJED, 2) = arrTa(tabh).B(1)
                    Else
                        FQMXDYXXD(j + AFJED, 2) = arrTa(tabh).B(0) - ((j * (arrTa(tabh).B(0) - arrTa(tabh).B(1))) / zhengcgao)
                    End If
                Next
                AFJED = AFJED + zhengcgao

            End If

            If idiao = 1 Then
                ' The left section 1 continues the same straight line; positions are offset by
                ' PY(0), so its first node coincides with section 0's end.
                For j = 1 To zhengcgao
                    If quanxiaoyulanflag = True Then
                        JEOR(AJED + j + AFJED, 1) = AJED + j + AFJED + TACISHU
                        JEOR(AJED + j + AFJED, 2) = AJED + j + AFJED + TACISHU + 1  '求结束节点号,当前单元的开始节点加1
                    Else
                        JEOR(AJED + j + AFJED, 1) = j + AFJED + AJED + 1   '求开始节点号当前单元的开始节点加1
                        JEOR(AJED + j + AFJED, 2) = j + 1 + AFJED + AJED + 1
                    End If
                    ' End node of the left side, the apex (7 in the example). The right side and
                    ' the joining element both attach to it.
                    If j = zhengcgao Then
                        If quanxiaoyulanflag = True Then
                            sbjiedianbianhao2 = AJED + j + AFJED + TACISHU + 1
                        Else
                            sbjiedianbianhao2 = j + 1 + AFJED + AJED + 1
                        End If
                    End If

                    JEOR(AJED + j + AFJED, 3) = arrTa(tabh).arrJieDuan(idiao, 1) '求单元的起始截面
                    JEOR(AJED + j + AFJED, 4) = arrTa(tabh).arrJieDuan(idiao, 2)  '求单元的终止截面
                    JEOR(AJED + j + AFJED, 5) = AddCailiao(arrTa(tabh).arrJieDuan(idiao, 3))  '求单元的材料编号
                    JEOR(AJED + j + AFJED, 6) = 1

                    FQMXDYXXI(j + AFJED, 1) = 2

                    SXZ(AJED + j + AFJED, 1) = tachangdu - ((hundun - PY(0) - ((j - 1) * AverageValue1)) * Beta + ((0.5 * dianA) * Angle2))
                    SXZ(AJED + j + AFJED, 2) = tachangdu - ((hundun - PY(0) - ((j - 1) * AverageValue1)) * Beta - ((0.5 * dianA) * Angle2))
                    SXZ(AJED + j + AFJED, 3) = arrTa(tabh).taDiBiaoGao + ((PY(0) + (j - 1) * AverageValue1) * Angle2 + ((0.5 * dianA) * Beta))
                    SXZ(AJED + j + AFJED, 4) = arrTa(tabh).taDiBiaoGao + ((PY(0) + (j - 1) * AverageValue1) * Angle2 - ((0.5 * dianA) * Beta))

                    SXZ(AJED + j + AFJED, 5) = tachangdu - ((hundun - PY(0) - (j * AverageValue1)) * Beta + ((0.5 * dianC) * Angle2))
                    SXZ(AJED + j + AFJED, 6) = tachangdu - ((hundun - PY(0) - (j * AverageValue1)) * Beta - ((0.5 * dianC) * Angle2))
                    SXZ(AJED + j + AFJED, 7) = arrTa(tabh).taDiBiaoGao + ((PY(0) + j * AverageValue1) * Angle2 + ((0.5 * dianC) * Beta))
                    SXZ(AJED + j + AFJED, 8) = arrTa(tabh).taDiBiaoGao + ((PY(0) + j * AverageValue1) * Angle2 - ((0.5 * dianC) * Beta))
                    '求手动节点
                    If j = zhengcgao Then
                        ' kxkgtmp1 and kxkggao keep the left side's end X and height, which become
                        ' the joining element's start edge and height.
                        kxkgtmp1 = SXZ(AJED + j + AFJED, 5)
                    End If
                    If j = zhengcgao Then '求变直杆半宽
                        kxkggao = SXZ(AJED + j + AFJED, 7)
                    End If

                    FQMXDYXXI(j + AFJED, 3) = 0
                    FQMXDYXXI(j + AFJED, 2) = 0
                    If j = 1 Then
                        FQMXDYXXD(j + AFJED, 1) = arrTa(tabh).B(1)
                    Else
                        FQMXDYXXD(j + AFJED, 1) = FQMXDYXXD(j - 1 + AFJED, 2)
                    End If

                    If j = zhengcgao Then
                        ' End value raised above B(2) in proportion to the length cut, compared
                        ' with the unshortened PY(1).
                        FQMXDYXXD(j + AFJED, 2) = arrTa(tabh).B(2) + 2 * ((zengcdianA / Angle2 / PY(1))) * (0.5 * (arrTa(tabh).B(1) - arrTa(tabh).B(2)))
                    Else
                        FQMXDYXXD(j + AFJED, 2) = arrTa(tabh).B(1) - j * (arrTa(tabh).B(1) - (arrTa(tabh).B(2) + 2 * ((zengcdianA / Angle2 / PY(1))) * (0.5 * (arrTa(tabh).B(1) - arrTa(tabh).B(2))))) / zhengcgao
                    End If
                Next
                AFJED = AFJED + zhengcgao '基元附加号改
            End If
        Next

        ' Second pass for the right side, using the same per-part lengths. Nodes run one number
        ' higher than the row would give: in the example, 8→9→10 for section 0 and 10→11 for
        ' section 1, closing on apex 7.
        For idiao = 0 To 1
            zhengcgao = arrTa(tabh).arrJieDuan(idiao, 4)

            jiedian1 = arrTa(tabh).arrJieDuan(idiao, 1)
            DrawDXF.SectionCoordinate(jiedian1, 1)
            dianA = Drawpicture.TKZ(0)
            dianB = Drawpicture.TKY(0)

            jiedian2 = arrTa(tabh).arrJieDuan(idiao, 2)
            DrawDXF.SectionCoordinate(jiedian2, 1)
            dianC = Drawpicture.TKZ(0)
            dianD = Drawpicture.TKY(0)

            AverageValue1 = taBiaoGao(idiao) / zhengcgao

            If idiao = 0 Then
                For j = 1 To zhengcgao
                    If quanxiaoyulanflag = True Then
                        JEOR(AJED + j + AFJED, 1) = AJED + j + AFJED + TACISHU + 1
                        JEOR(AJED + j + AFJED, 2) = AJED + j + AFJED + TACISHU + 1 + 1  '求结束节点号,当前单元的开始节点加1
                    Else
                        JEOR(AJED + j + AFJED, 1) = j + AFJED + AJED + 1 + 1   '求开始节点号当前单元的开始节点加1
                        JEOR(AJED + j + AFJED, 2) = j + 1 + AFJED + AJED + 1 + 1
                    End If
                    ' End node of the right section 0 (10 in the example). It is the right end of
                    ' the horizontal member.
                    If j = zhengcgao Then
                        If quanxiaoyulanflag = True Then
                            sbjiedianbianhao3 = AJED + j + AFJED + TACISHU + 1 + 1
                        Else
                            sbjiedianbianhao3 = 2 + j + 1 + AFJED + 1
                        End If
                    End If

                    ' First right node, used as the right support node.
                    If j = 1 Then
                        sbBanhao = JEOR(AJED + j + AFJED, 1)
                    End If

                    JEOR(AJED + j + AFJED, 3) = arrTa(tabh).arrJieDuan(idiao, 1) '求单元的起始截面
                    JEOR(AJED + j + AFJED, 4) = arrTa(tabh).arrJieDuan(idiao, 2)  '求单元的终止截面
                    JEOR(AJED + j + AFJED, 5) = AddCailiao(arrTa(tabh).arrJieDuan(idiao, 3))  '求单元的材料编号
                    JEOR(AJED + j + AFJED, 6) = 1

                    FQMXDYXXI(j + AFJED, 1) = 2
                    ' Mirror of the left formulas, with the centre line right of tachangdu and the
                    ' edge signs swapped.
                    SXZ(AJED + j + AFJED, 1) = tachangdu + ((hundun - ((j - 1) * AverageValue1)) * Beta - ((0.5 * dianA) * Angle2))
                    SXZ(AJED + j + AFJED, 2) = tachangdu + ((hundun - ((j - 1) * AverageValue1)) * Beta + ((0.5 * dianA) * Angle2))

                    SXZ(AJED + j + AFJED, 3) = arrTa(tabh).taDiBiaoGao + ((j - 1) * AverageValue1) * Angle2 - ((0.5 * dianA) * Beta)
                    SXZ(AJED + j + AFJED, 4) = arrTa(tabh).taDiBiaoGao + ((j - 1) * AverageValue1) * Angle2 + ((0.5 * dianA) * Beta)

                    SXZ(AJED + j + AFJED, 5) = tachangdu + ((hundun - (j * AverageValue1)) * Beta - ((0.5 * dianC) * Angle2))
                    SXZ(AJED + j + AFJED, 6) = tachangdu + ((hundun - (j * AverageValue1)) * Beta + ((0.5 * dianC) * Angle2))

                    SXZ(AJED + j + AFJED, 7) = arrTa(tabh).taDiBiaoGao + (j * AverageValue1) * Angle2 - ((0.5 * dianC) * Beta)
                    SXZ(AJED + j + AFJED, 8) = arrTa(tabh).taDiBiaoGao + (j * AverageValue1) * Angle2 + ((0.5 * dianC) * Beta)

                    ' Support at tachangdu + B(3)/2.
                    If j = 1 And CreatSBAFlag = True Then
                        '添加支承点
                        JLBR(zhichengcount, 1) = sbBanhao
                        SXZ(JE0 + zhichengcount, 1) = tachangdu + (hundun - ((j - 1) * AverageValue1)) * Beta
                        SXZ(JE0 + zhichengcount, 3) = arrTa(tabh).taDiBiaoGao
                        For m = 2 To 5
                            JLBR(zhichengcount, m) = 1
                        Next
                        zhichengcount += 1
                    End If

                    If j = zhengcgao Then
                        FQMXDYXXI(j + AFJED, 2) = AddXiLiang(arrTa(tabh).arrJieDuan(3, 1), AddCailiao(arrTa(tabh).arrJieDuan(3, 3)))
                    Else
                        FQMXDYXXI(j + AFJED, 2) = 0
                    End If
                    FQMXDYXXI(j + AFJED, 2) = 0
                    If j = 1 Then
                        FQMXDYXXD(j + AFJED, 1) = arrTa(tabh).B(0)
                    Else
                        FQMXDYXXD(j + AFJED, 1) = FQMXDYXXD(j - 1 + AFJED, 2)
                    End If
                    If j = zhengcgao Then
                        FQMXDYXXD(j + AFJED, 2) = arrTa(tabh).B(1)
                    Else
                        FQMXDYXXD(j + AFJED, 2) = arrTa(tabh).B(0) - ((j * (arrTa(tabh).B(0) - arrTa(tabh).B(1))) / zhengcgao)
                    End If

                Next
                AFJED = AFJED + zhengcgao

            End If

            If idiao = 1 Then
                For j = 1 To zhengcgao
                    If quanxiaoyulanflag = True Then
                        JEOR(AJED + j + AFJED, 1) = AJED + j + AFJED + TACISHU + 1
                    Else
                        JEOR(AJED + j + AFJED, 1) = j + AFJED + AJED + 1 + 1  '求开始节点号当前单元的开始节点加1
                    End If

                    If j = zhengcgao Then
                        ' The right side's last element closes on the left side's apex instead of
                        ' creating a node.
                        JEOR(AJED + j + AFJED, 2) = sbjiedianbianhao2
                    Else
                        If quanxiaoyulanflag = True Then
                            JEOR(AJED + j + AFJED, 2) = AJED + j + AFJED + TACISHU + 1 + 1
                        Else
                            JEOR(AJED + j + AFJED, 2) = j + AFJED + AJED + 1 + 1 + 1
                        End If
                    End If

                    JEOR(AJED + j + AFJED, 3) = arrTa(tabh).arrJieDuan(idiao, 1) '求单元的起始截面
                    JEOR(AJED + j + AFJED, 4) = arrTa(tabh).arrJieDuan(idiao, 2)  '求单元的终止截面
                    JEOR(AJED + j + AFJED, 5) = AddCailiao(arrTa(tabh).arrJieDuan(idiao, 3))  '求单元的材料编号
                    JEOR(AJED + j + AFJED, 6) = 1

                    FQMXDYXXI(j + AFJED, 1) = 2

                    SXZ(AJED + j + AFJED, 1) = tachangdu + ((hundun - PY(0) - ((j - 1) * AverageValue1)) * Beta - ((0.5 * dianA) * Angle2))
                    SXZ(AJED + j + AFJED, 2) = tachangdu + ((hundun - PY(0) - ((j - 1) * AverageValue1)) * Beta + ((0.5 * dianA) * Angle2))
                    SXZ(AJED + j + AFJED, 3) = arrTa(tabh).taDiBiaoGao + ((PY(0) + (j - 1) * AverageValue1) * Angle2 - ((0.5 * dianA) * Beta))
                    SXZ(AJED + j + AFJED, 4) = arrTa(tabh).taDiBiaoGao + ((PY(0) + (j - 1) * AverageValue1) * Angle2 + ((0.5 * dianA) * Beta))

                    SXZ(AJED + j + AFJED, 5) = tachangdu + ((hundun - PY(0) - (j * AverageValue1)) * Beta - ((0.5 * dianC) * Angle2))
                    SXZ(AJED + j + AFJED, 6) = tachangdu + ((hundun - PY(0) - (j * AverageValue1)) * Beta + ((0.5 * dianC) * Angle2))
                    SXZ(AJED + j + AFJED, 7) = arrTa(tabh).taDiBiaoGao + ((PY(0) + j * AverageValue1) * Angle2 - ((0.5 * dianC) * Beta))
                    SXZ(AJED + j + AFJED, 8) = arrTa(tabh).taDiBiaoGao + ((PY(0) + j * AverageValue1) * Angle2 + ((0.5 * dianC) * Beta))
                    '求手动节点
                    If j = zhengcgao Then
                        ' Right edge X of the right side's end, used as the joining element's
                        ' right start edge.
                        kxkgtmp2 = SXZ(AJED + j + AFJED, 6)
                    End If

                    FQMXDYXXI(j + AFJED, 3) = 0
                    FQMXDYXXI(j + AFJED, 2) = 0
                    If j = 1 Then
                        FQMXDYXXD(j + AFJED, 1) = arrTa(tabh).B(1)
                    Else
                        FQMXDYXXD(j + AFJED, 1) = FQMXDYXXD(j - 1 + AFJED, 2)
                    End If

                    If j = zhengcgao Then
                        FQMXDYXXD(j + AFJED, 2) = arrTa(tabh).B(2) + 2 * ((zengcdianA / Angle2 / PY(1))) * (0.5 * (arrTa(tabh).B(1) - arrTa(tabh).B(2)))
                        ' Final right-side value, carried into the joining element.
                        dbtmp = FQMXDYXXD(j + AFJED, 2)

                    Else
                        FQMXDYXXD(j + AFJED, 2) = arrTa(tabh).B(1) - j * (arrTa(tabh).B(1) - (arrTa(tabh).B(2) + 2 * ((zengcdianA / Angle2 / PY(1))) * (0.5 * (arrTa(tabh).B(1) - arrTa(tabh).B(2))))) / zhengcgao
                    End If
                Next
                AFJED = AFJED + zhengcgao '基元附加号改
            End If
        Next

        '设置分单元体的附加号
        JEOR(AJED + 1 + AFJED, 1) = sbjiedianbianhao2

        ' The joining element runs from the apex to a fresh node, which is 12 in the example: one
        ' past the highest node of the sides.
        If quanxiaoyulanflag = True Then
            JEOR(AJED + 1 + AFJED, 2) = AJED + 1 + AFJED + TACISHU + 1 + 1
        Else
            JEOR(AJED + 1 + AFJED, 2) = 3 + 1 + AFJED
        End If

        ' The joining element's end is this shape's top node.
        If CreatSBAFlag = True Then
            CreateSBAStructure.TaDingJieDianBianHao(TACISHU - 1) = JEOR(AJED + 1 + AFJED, 2)
        End If

        ' Start section is the doubled section already used for the clearance; the end section and
        ' material come from row 1.
        JEOR(AJED + 1 + AFJED, 3) = AddtwoHighjiemian(arrTa(tabh).arrJieDuan(1, 1), 2)
        JEOR(AJED + 1 + AFJED, 4) = arrTa(tabh).arrJieDuan(1, 2)
        JEOR(AJED + 1 + AFJED, 5) = AddCailiao(arrTa(tabh).arrJieDuan(1, 3))
        JEOR(AJED + 1 + AFJED, 6) = 1
        SXZ(AJED + 1 + AFJED, 1) = kxkgtmp1
        SXZ(AJED + 1 + AFJED, 2) = kxkgtmp2
        SXZ(AJED + 1 + AFJED, 5) = tachangdu - dianC / 2
        SXZ(AJED + 1 + AFJED, 6) = tachangdu + dianC / 2
        FQMXDYXXI(1 + AFJED, 1) = 2
        ' Row 4 supplies the section and material passed to AddXiLiang; the returned value is
        ' stored in column 2 of this row.
        FQMXDYXXI(1 + AFJED, 2) = AddXiLiang(arrTa(tabh).arrJieDuan(4, 1), AddCailiao(arrTa(tabh).arrJieDuan(4, 3)))
        FQMXDYXXD(1 + AFJED, 1) = dbtmp
        SXZ(AJED + 1 + AFJED, 3) = kxkggao
        SXZ(AJED + 1 + AFJED, 4) = kxkggao
        ' The top is taDiBiaoGao + H(0) + H(1), and the start height is the left side's end height
        ' kxkggao.
        SXZ(AJED + 1 + AFJED, 7) = arrTa(tabh).taDiBiaoGao + arrTa(tabh).H(0) + arrTa(tabh).H(1)
        SXZ(AJED + 1 + AFJED, 8) = SXZ(AJED + 1 + AFJED, 7)
        AFJED = AFJED + 1

        ' Section 2, the horizontal member; its sizes come from row 2 of arrJieDuan.
        zhengcgao = arrTa(tabh).arrJieDuan(2, 4)

        jiedian1 = arrTa(tabh).arrJieDuan(2, 1)
        DrawDXF.SectionCoordinate(jiedian1, 1)
        dianA = Drawpicture.TKZ(0)
        dianB = Drawpicture.TKY(0)

        jiedian2 = arrTa(tabh).arrJieDuan(2, 2)
        DrawDXF.SectionCoordinate(jiedian2, 1)
        dianC = Drawpicture.TKZ(0)
        dianD = Drawpicture.TKY(0)
        ' Span minus twice the TKY value from section 1. Example: B(4) = 10 with a TKY of 0.2
        ' leaves 9.2, or 2.3 per element for 4 elements.
        taBiaoGao(2) = taBiaoGao(2) - zengcdianB
        AverageValue1 = taBiaoGao(2) / zhengcgao
        For j = 1 To zhengcgao
            If j = 1 Then
                ' The member starts at the left junction node and ends at the right junction node,
                ' 5 and 10 in the example, with new nodes in between (13 when there are two
                ' elements).
                JEOR(AJED + j + AFJED, 1) = sbjiedianbianhao
            Else
                If quanxiaoyulanflag = True Then
                    JEOR(AJED + j + AFJED, 1) = AJED + j + AFJED + TACISHU + 1
                Else
                    JEOR(AJED + j + AFJED, 1) = 2 + j + AFJED
                End If
            End If
            If j = zhengcgao Then
                JEOR(AJED + j + AFJED, 2) = sbjiedianbianhao3
            Else
                If quanxiaoyulanflag = True Then
                    JEOR(AJED + j + AFJED, 2) = AJED + j + AFJED + TACISHU + 1 + 1
                Else
                    JEOR(AJED + j + AFJED, 2) = 2 + j + 1 + AFJED
                End If
            End If
            JEOR(AJED + j + AFJED, 3) = arrTa(tabh).arrJieDuan(2, 1)
            JEOR(AJED + j + AFJED, 4) = arrTa(tabh).arrJieDuan(2, 2)
            JEOR(AJED + j + AFJED, 5) = AddCailiao(arrTa(tabh).arrJieDuan(2, 3))
            JEOR(AJED + j + AFJED, 6) = 1

            FQMXDYXXI(j + AFJED, 1) = 2
            ' X runs evenly from tachangdu − span/2 to tachangdu + span/2. Both edges share each
            ' X, while heights sit half a section above and below taDiBiaoGao + H(0).
            SXZ(AJED + j + AFJED, 1) = tachangdu - 0.5 * taBiaoGao(2) + ((j - 1) * AverageValue1)
            SXZ(AJED + j + AFJED, 2) = tachangdu - 0.5 * taBiaoGao(2) + ((j - 1) * AverageValue1)
            SXZ(AJED + j + AFJED, 3) = arrTa(tabh).taDiBiaoGao + arrTa(tabh).H(0) + (0.5 * dianA)
            SXZ(AJED + j + AFJED, 4) = arrTa(tabh).taDiBiaoGao + arrTa(tabh).H(0) - (0.5 * dianA)
            SXZ(AJED + j + AFJED, 5) = tachangdu - 0.5 * taBiaoGao(2) + (j * AverageValue1)
            SXZ(AJED + j + AFJED, 6) = tachangdu - 0.5 * taBiaoGao(2) + (j * AverageValue1)
            SXZ(AJED + j + AFJED, 7) = arrTa(tabh).taDiBiaoGao + arrTa(tabh).H(0) + (0.5 * dianC)
            SXZ(AJED + j + AFJED, 8) = arrTa(tabh).taDiBiaoGao + arrTa(tabh).H(0) - (0.5 * dianC)

            FQMXDYXXI(j + AFJED, 3) = 0
            FQMXDYXXI(j + AFJED, 2) = 0
            ' Constant value B(1) along the horizontal member.
            FQMXDYXXD(j + AFJED, 1) = arrTa(tabh).B(1)
            FQMXDYXXD(j + AFJED, 2) = arrTa(tabh).B(1)
        Next
        AFJED = AFJED + zhengcgao
        Return True

    End Function

    '塔吨四
    Function CreateTaDunFourthType(ByVal Tabianhao As Integer, ByVal tachangdu As Double) As Boolean
        Dim idiao As Integer
        Dim tabh As Integer = Tabianhao
        Dim sbtmpint As Integer
        Dim zhengcgao As Integer
        Dim jiedian1, jiedian2 As Integer
        Dim zengcdianA As Double '点开孔后坡度总变化的距离

        Dim dianA, dianB, dianC, dianD As Double
        Dim AngleA1, AngleA2 As Double
        Dim Angle1, Angle2, Alpha, Beta As Double
        Dim AverageValue1 As Double '单元等分后的差值
        If quanxiaoyulanflag = False Then
            RedimSbaData(tabh, 4)
        End If

        zhengcgao = 0
        Dim PY(1) As Double

        '求出节点上跨中处L2段倾角的数学三个值
        AngleA2 = arrTa(tabh).H(1) / (0.5 * arrTa(tabh).B(1))
        Angle2 = AngleA2 / Math.Sqrt(1 + Math.Pow(AngleA2, 2))
        Beta = 1 / Math.Sqrt(1 + Math.Pow(AngleA2, 2))

        ' Sine and cosine of section 0's slope, from its height over half the width change.
        AngleA1 = arrTa(tabh).H(0) / (0.5 * (arrTa(tabh).B(0) - arrTa(tabh).B(1)))
        Angle1 = AngleA1 / Math.Sqrt(1 + Math.Pow(AngleA1, 2))
        Alpha = 1 / Math.Sqrt(1 + Math.Pow(AngleA1, 2))

        ' Sloping lengths of both sections. PY(1) is cut before use, but the PY array keeps one
        ' entry per section.
        PY(0) = Math.Sqrt(Math.Pow(arrTa(tabh).H(0), 2) + Math.Pow(0.5 * (arrTa(tabh).B(0) - arrTa(tabh).B(1)), 2))
        PY(1) = Math.Sqrt(Math.Pow(arrTa(tabh).H(1), 2) + Math.Pow(0.5 * arrTa(tabh).B(1), 2))

        For idiao = 0 To 1
            zhengcgao = arrTa(tabh).arrJieDuan(idiao, 4)

            jiedian1 = arrTa(tabh).arrJieDuan(idiao, 1)
            ' Here dianC is the start section's TKY and dianB is the end section's TKZ, unlike the
            ' second and third shapes; dianD is the end section's TKY.
            DrawDXF.SectionCoordinate(jiedian1, 1)
            dianA = Drawpicture.TKZ(0)
            dianC = Drawpicture.TKY(0)

            jiedian2 = arrTa(tabh).arrJieDuan(idiao, 2)
            DrawDXF.SectionCoordinate(jiedian2, 1)
            dianB = Drawpicture.TKZ(0)
            dianD = Drawpicture.TKY(0)

            If idiao = 1 Then
                ' With half gap g = (2 × dianD + 0.01) / 2, zengcdianA = g × AngleA2 is the height
                ' lost and g / Beta the length cut. Example: B(1) = 2, H(1) = 3, dianD = 0.2 gives
                ' g = 0.205, a cut of about 0.648, and section 1 ending 0.615 below its full
                ' height.
                zengcdianA = ((2 * dianD + 0.01) / 2) * AngleA2
                PY(1) = PY(1) - (0.5 * (2 * dianD + 0.01) / Beta)
                ' Rejects an end section whose doubled TKY plus 0.01 reaches B(1), or a cut that
                ' consumes section 1. Section 0's rows are already written by then.
                If 2 * dianD + 0.01 >= arrTa(tabh).B(1) Or PY(1) <= 0 Then
                    MsgBox("参数B2值过小，与选取截面" & arrTa(tabh).arrJieDuan(idiao, 1) & "不协调！")
                    Return False
                End If
            End If

            AverageValue1 = PY(idiao) / zhengcgao
            For j = 1 To zhengcgao
                ' One chain over both sections; with 2 and 2 elements, rows 2-5 link nodes
                ' 3-4-5-6-7.
                If quanxiaoyulanflag = True Then
                    JEOR(AJED + j + AFJED, 1) = AJED + j + AFJED + TACISHU
                    JEOR(AJED + j + AFJED, 2) = AJED + j + AFJED + TACISHU + 1
                Else
                    JEOR(AJED + j + AFJED, 1) = j + AFJED + AJED + 1
                    JEOR(AJED + j + AFJED, 2) = j + 1 + AFJED + AJED + 1
                End If

                JEOR(AJED + j + AFJED, 3) = arrTa(tabh).arrJieDuan(idiao, 1)
                JEOR(AJED + j + AFJED, 4) = arrTa(tabh).arrJieDuan(idiao, 2)
                JEOR(AJED + j + AFJED, 5) = AddCailiao(arrTa(tabh).arrJieDuan(idiao, 3))
                JEOR(AJED + j + AFJED, 6) = 1

                ' X edges use the start and end sections' TKZ, centred on tachangdu.
                SXZ(AJED + j + AFJED, 1) = tachangdu - dianA / 2
                SXZ(AJED + j + AFJED, 2) = tachangdu + dianA / 2
                SXZ(AJED + j + AFJED, 5) = tachangdu - dianB / 2
                SXZ(AJED + j + AFJED, 6) = tachangdu + dianB / 2
                ' First node of section 0, kept for the support.
                If idiao = 0 And j = 1 Then
                    sbtmpint = JEOR(AJED + j + AFJED, 1)
                End If

                FQMXDYXXI(j + AFJED, 1) = 2
                ' Only section 0's last element gets a section number, from row 2; all others get
                ' 0.
                If j = zhengcgao And idiao = 0 Then
                    FQMXDYXXI(j + AFJED, 2) = arrTa(tabh).arrJieDuan(2, 1)
                Else
                    FQMXDYXXI(j + AFJED, 2) = 0
                End If

                If idiao = 0 Then
                    If j = 1 Then
                        FQMXDYXXD(j + AFJED, 1) = arrTa(tabh).B(0)
                    Else
                        FQMXDYXXD(j + AFJED, 1) = FQMXDYXXD(j - 1 + AFJED, 2)
                    End If
                    FQMXDYXXD(j + AFJED, 2) = arrTa(tabh).B(0) - ((j * (arrTa(tabh).B(0) - arrTa(tabh).B(1))) / zhengcgao)
                End If
                If idiao = 1 Then
                    If j = 1 Then
                        FQMXDYXXD(j + AFJED, 1) = arrTa(tabh).B(1)
                    Else
                        FQMXDYXXD(j + AFJED, 1) = FQMXDYXXD(j - 1 + AFJED, 2)
                    End If
                    ' Section 1's value narrows to dianD + 0.01, the same gap used for the
                    ' shortening.
                    If j = zhengcgao Then
                        FQMXDYXXD(j + AFJED, 2) = dianD + (0.01)
                    Else
                        FQMXDYXXD(j + AFJED, 2) = arrTa(tabh).B(1) - ((j * (arrTa(tabh).B(1) - dianD - (0.01))) / zhengcgao)
                    End If
                End If

                If idiao = 0 Then
                    If j = 1 Then
                        SXZ(AJED + j + AFJED, 3) = arrTa(tabh).taDiBiaoGao
                        SXZ(AJED + j + AFJED, 4) = arrTa(tabh).taDiBiaoGao
                    Else
                        SXZ(AJED + j + AFJED, 3) = SXZ(AJED + j - 1 + AFJED, 7)
                        SXZ(AJED + j + AFJED, 4) = SXZ(AJED + j - 1 + AFJED, 8)
                    End If
                    If j = zhengcgao Then
                        ' Section 0's top is snapped to taDiBiaoGao + H(0); earlier elements rise
                        ' AverageValue1 × Angle1, which is H(0) / count.
                        SXZ(AJED + j + AFJED, 7) = arrTa(tabh).taDiBiaoGao + arrTa(tabh).H(0)
                        SXZ(AJED + j + AFJED, 8) = SXZ(AJED + j + AFJED, 7)
                    Else
                        SXZ(AJED + j + AFJED, 7) = arrTa(tabh).taDiBiaoGao + j * AverageValue1 * Angle1
                        SXZ(AJED + j + AFJED, 8) = arrTa(tabh).taDiBiaoGao + j * AverageValue1 * Angle1
                    End If

                    ' Support at the base under section 0's first node.
                    If j = 1 And CreatSBAFlag = True Then
                        '添加支承点
                        JLBR(zhichengcount, 1) = sbtmpint
                        SXZ(JE0 + zhichengcount, 1) = tachangdu
                        SXZ(JE0 + zhichengcount, 3) = arrTa(tabh).taDiBiaoGao
                        For m = 2 To 5
                            JLBR(zhichengcount, m) = 1
                        Next
                        zhichengcount += 1
                    End If

                End If
                If idiao = 1 Then
                    If j = 1 Then
                        SXZ(AJED + j + AFJED, 3) = arrTa(tabh).taDiBiaoGao + arrTa(tabh).H(0)
                        SXZ(AJED + j + AFJED, 4) = arrTa(tabh).taDiBiaoGao + arrTa(tabh).H(0)
                    Else
                        SXZ(AJED + j + AFJED, 3) = SXZ(AJED + j - 1 + AFJED, 7)
                        SXZ(AJED + j + AFJED, 4) = SXZ(AJED + j - 1 + AFJED, 8)
                    End If
                    If j = zhengcgao Then
                        ' Section 1 stops zengcdianA short of the full height. In the example this
                        ' is 3 − 0.615 = 2.385 above H(0), which matches the shortened length
                        ' times Angle2.
                        SXZ(AJED + j + AFJED, 7) = arrTa(tabh).taDiBiaoGao + arrTa(tabh).H(1) + arrTa(tabh).H(0) - zengcdianA
                        SXZ(AJED + j + AFJED, 8) = SXZ(AJED + j + AFJED, 7)
                    Else
                        SXZ(AJED + j + AFJED, 7) = arrTa(tabh).taDiBiaoGao + j * AverageValue1 * Angle2 + arrTa(tabh).H(0)
                        SXZ(AJED + j + AFJED, 8) = arrTa(tabh).taDiBiaoGao + j * AverageValue1 * Angle2 + arrTa(tabh).H(0)
                    End If
                End If
            Next j

            AFJED = AFJED + zhengcgao

        Next

        '设置分单元体的附加号
        If quanxiaoyulanflag = True Then
            ' The top element continues the chain: its start is section 1's last node (7 in the
            ' example) and its end is a new node (8), recorded as the top node.
            JEOR(AJED + 1 + AFJED, 1) = AJED + 1 + AFJED + TACISHU

            JEOR(AJED + 1 + AFJED, 2) = AJED + 1 + AFJED + TACISHU + 1
        Else
            JEOR(AJED + 1 + AFJED, 1) = 2 + 1 + AFJED

            JEOR(AJED + 1 + AFJED, 2) = 3 + 1 + AFJED
        End If

        If CreatSBAFlag = True Then
            CreateSBAStructure.TaDingJieDianBianHao(TACISHU - 1) = JEOR(AJED + 1 + AFJED, 2)
        End If

        ' Start section from AddtwoWidejiemian on section 1's start section; end section and
        ' material come from row 1.
        JEOR(AJED + 1 + AFJED, 3) = AddtwoWidejiemian(arrTa(tabh).arrJieDuan(1, 1))
        JEOR(AJED + 1 + AFJED, 4) = arrTa(tabh).arrJieDuan(1, 2)
        JEOR(AJED + 1 + AFJED, 5) = AddCailiao(arrTa(tabh).arrJieDuan(1, 3))
        JEOR(AJED + 1 + AFJED, 6) = 1
        SXZ(AJED + 1 + AFJED, 1) = tachangdu - dianA / 2
        SXZ(AJED + 1 + AFJED, 2) = tachangdu + dianA / 2
        SXZ(AJED + 1 + AFJED, 5) = tachangdu - dianB / 2
        SXZ(AJED + 1 + AFJED, 6) = tachangdu + dianB / 2
        ' Column 1 is 1 for this element, where all section elements use 2.
        FQMXDYXXI(1 + AFJED, 1) = 1
        FQMXDYXXI(1 + AFJED, 2) = 0
        FQMXDYXXI(1 + AFJED, 3) = 0
        ' Value goes from section 1's final dianD + 0.01 down to 0 at the tip.
        FQMXDYXXD(1 + AFJED, 1) = dianD + 0.01
        FQMXDYXXD(1 + AFJED, 2) = 0
        ' Spans from the shortened end of section 1 up to taDiBiaoGao + H(0) + H(1).
        SXZ(AJED + 1 + AFJED, 3) = arrTa(tabh).taDiBiaoGao + arrTa(tabh).H(0) + arrTa(tabh).H(1) - zengcdianA
        SXZ(AJED + 1 + AFJED, 4) = arrTa(tabh).taDiBiaoGao + arrTa(tabh).H(0) + arrTa(tabh).H(1) - zengcdianA
        SXZ(AJED + 1 + AFJED, 7) = arrTa(tabh).taDiBiaoGao + arrTa(tabh).H(1) + arrTa(tabh).H(0)
        SXZ(AJED + 1 + AFJED, 8) = SXZ(AJED + 1 + AFJED, 7)
        AFJED = AFJED + 1
        Return True
    End Function

    '塔吨五
    Function CreateTaDunvFifthType(ByVal Tabianhao As Integer, ByVal tachangdu As Double) As Boolean
        Dim idiao As Integer
        Dim tabh As Integer = Tabianhao
        Dim sbjiedianbianhao As Integer
        Dim dbtmp As Double
        Dim zhengcgao As Integer
        Dim jiedian1, jiedian2 As Integer
        Dim zengcdianA, zengcdianB As Double '点开孔后坡度总变化的距离

        Dim sbBanhao As Integer '帽板号
        Dim sbchangdu As Integer
        Dim sbX, sbX1, sbX2 As Double

        Dim dianA, dianB, dianC, dianD As Double
        Dim AngleA0, AngleA1, AngleA2 As Double
        Dim Angle0, Angle1, Angle2, Alpha0, Alpha, Beta As Double
        Dim kxkgtmp1 As Double
        Dim AverageValue1, AverageValue2 As Double '单元等分后的差值
        If quanxiaoyulanflag = False Then
            RedimSbaData(tabh, 5)
        End If

        zhengcgao = 0

        '求出节点上跨中处L2段倾角的数学三个值
        AngleA2 = arrTa(tabh).H(1) / (0.5 * arrTa(tabh).B(1))
        ' As in the fourth shape, section 1 narrows to zero width, so this ratio uses the whole
        ' half of B(1).
        Angle2 = AngleA2 / Math.Sqrt(1 + Math.Pow(AngleA2, 2))
        Beta = 1 / Math.Sqrt(1 + Math.Pow(AngleA2, 2))

        ' Same lean angle as in the second shape, but with B(2) as the base spread, so
        ' zoujianchangdu × Alpha0 is B(2)/2.
        AngleA0 = Math.Sqrt(Math.Pow(arrTa(tabh).H(0), 2) + Math.Pow(0.5 * (arrTa(tabh).B(0) - arrTa(tabh).B(1)), 2)) / (0.5 * arrTa(tabh).B(2))
        Angle0 = AngleA0 / Math.Sqrt(1 + Math.Pow(AngleA0, 2))
        Alpha0 = 1 / Math.Sqrt(1 + Math.Pow(AngleA0, 2))

        AngleA1 = arrTa(tabh).H(0) / (0.5 * (arrTa(tabh).B(0) - arrTa(tabh).B(1)))
        Angle1 = AngleA1 / Math.Sqrt(1 + Math.Pow(AngleA1, 2))
        Alpha = 1 / Math.Sqrt(1 + Math.Pow(AngleA1, 2))

        Dim PY(1) As Double
        ' Full leg length from H(0), half of B(2) and half the width change; zoujianchangdu keeps
        ' it before PY(0) is cut.
        PY(0) = Math.Sqrt(Math.Pow(arrTa(tabh).H(0), 2) + Math.Pow(0.5 * arrTa(tabh).B(2), 2) + Math.Pow(0.5 * (arrTa(tabh).B(0) - arrTa(tabh).B(1)), 2))
        Dim zoujianchangdu As Double = PY(0)

        ' Clearance section extent, as in the second shape.
        sbBanhao = AddtwoHighjiemian(arrTa(tabh).arrJieDuan(0, 1), 2)
        DrawDXF.SectionCoordinate(sbBanhao, 1)
        sbX = Drawpicture.TKZ(0)

        PY(1) = Math.Sqrt(Math.Pow(arrTa(tabh).H(1), 2) + Math.Pow(0.5 * arrTa(tabh).B(1), 2))

        For idiao = 0 To 1
            zhengcgao = arrTa(tabh).arrJieDuan(idiao, 4)
            jiedian1 = arrTa(tabh).arrJieDuan(idiao, 1)
            DrawDXF.SectionCoordinate(jiedian1, 1)
            dianA = Drawpicture.TKZ(0)
            ' Variable roles as in the fourth shape: dianB is the end section's TKZ and dianD the
            ' end section's TKY.
            dianC = Drawpicture.TKY(0)

            jiedian2 = arrTa(tabh).arrJieDuan(idiao, 2)
            DrawDXF.SectionCoordinate(jiedian2, 1)
            dianB = Drawpicture.TKZ(0)
            dianD = Drawpicture.TKY(0)

            If idiao = 0 Then
                ' zengcdianA is the half clearance (sbX + 0.01 − dianB) / 2 scaled by AngleA0.
                ' PY(0) loses zengcdianA / Angle1 of length.
                zengcdianA = ((sbX + 0.01 - dianB) / 2) * AngleA0
                PY(0) = PY(0) - (zengcdianA / Angle1)
                ' Rejects a doubled section at least as wide as B(2), or a cut that consumes the
                ' legs.
                If 2 * sbX + 0.01 >= arrTa(tabh).B(2) Or PY(0) <= 0 Then
                    MsgBox("参数B3值过小，与选取截面" & arrTa(tabh).arrJieDuan(idiao, 1) & "不协调！")
                    Return False
                End If
            End If

            If idiao = 1 Then
                ' Same shortening of section 1 as in the fourth shape; zengcdianB is the height it
                ' loses.
                zengcdianB = ((2 * dianD + 0.01) / 2) * AngleA2
                PY(1) = PY(1) - (0.5 * (2 * dianD + 0.01) / Beta)
                If 2 * dianD + 0.01 >= arrTa(tabh).B(1) Or PY(1) <= 0 Then
                    MsgBox("参数B2值过小，与选取截面" & arrTa(tabh).arrJieDuan(idiao, 1) & "不协调！")
                    Return False
                End If

            End If

            ' Both are divided by the current section's count, so AverageValue1 is used only in
            ' the leg pass and AverageValue2 only in the section 1 pass.
            AverageValue1 = PY(0) / zhengcgao
            AverageValue2 = PY(1) / zhengcgao

            If idiao = 0 Then
                ' Left leg, with numbering and coordinates as in the second shape's left leg.
                For j = 1 To zhengcgao
                    If quanxiaoyulanflag = True Then
                        JEOR(AJED + j + AFJED, 1) = AJED + j + AFJED + TACISHU
                        JEOR(AJED + j + AFJED, 2) = AJED + j + AFJED + TACISHU + 1  '求结束节点号,当前单元的开始节点加1
                    Else
                        JEOR(AJED + j + AFJED, 1) = j + AFJED + AJED + 1   '求开始节点号当前单元的开始节点加1
                        JEOR(AJED + j + AFJED, 2) = j + 1 + AFJED + AJED + 1
                    End If

                    If j = zhengcgao Then
                        If quanxiaoyulanflag = True Then
                            sbjiedianbianhao = AJED + j + AFJED + TACISHU + 1
                        Else
                            sbjiedianbianhao = j + 1 + AFJED + AJED + 1
                        End If
                    End If
                    If j = 1 Then
                        sbchangdu = JEOR(AJED + j + AFJED, 1)
                    End If

                    JEOR(AJED + j + AFJED, 3) = arrTa(tabh).arrJieDuan(idiao, 1)
                    JEOR(AJED + j + AFJED, 4) = arrTa(tabh).arrJieDuan(idiao, 2)
                    JEOR(AJED + j + AFJED, 5) = AddCailiao(arrTa(tabh).arrJieDuan(idiao, 3))

                    JEOR(AJED + j + AFJED, 6) = 1

                    FQMXDYXXI(j + AFJED, 1) = 2
                    SXZ(AJED + j + AFJED, 1) = tachangdu - ((zoujianchangdu - ((j - 1) * AverageValue1)) * Alpha0 + ((0.5 * dianA) * Angle0))
                    SXZ(AJED + j + AFJED, 2) = tachangdu - ((zoujianchangdu - ((j - 1) * AverageValue1)) * Alpha0 - ((0.5 * dianA) * Angle0))

                    SXZ(AJED + j + AFJED, 3) = arrTa(tabh).taDiBiaoGao + (((j - 1) * AverageValue1) * Angle0 + ((0.5 * dianA) * Alpha0)) * Angle1
                    SXZ(AJED + j + AFJED, 4) = arrTa(tabh).taDiBiaoGao + (((j - 1) * AverageValue1) * Angle0 - ((0.5 * dianA) * Alpha0)) * Angle1

                    SXZ(AJED + j + AFJED, 5) = tachangdu - ((zoujianchangdu - (j * AverageValue1)) * Alpha0 + ((0.5 * dianB) * Angle0))
                    SXZ(AJED + j + AFJED, 6) = tachangdu - ((zoujianchangdu - (j * AverageValue1)) * Alpha0 - ((0.5 * dianB) * Angle0))

                    SXZ(AJED + j + AFJED, 7) = arrTa(tabh).taDiBiaoGao + ((j * AverageValue1) * Angle0 + ((0.5 * dianB) * Alpha0)) * Angle1
                    SXZ(AJED + j + AFJED, 8) = arrTa(tabh).taDiBiaoGao + ((j * AverageValue1) * Angle0 - ((0.5 * dianB) * Alpha0)) * Angle1

                    If j = zhengcgao Then '求过渡段半宽
                        ' kxkgtmp1 marks the joining element's start height just below the left
                        ' leg's top edge; the later line intersection sets sbX1.
                        kxkgtmp1 = SXZ(AJED + j + AFJED, 7) - dianB / 2 * Alpha0
                    End If
                    If j = zhengcgao Then  '求过渡段半高
                        sbX1 = SXZ(AJED + j + AFJED, 5) - dianB / 2 * Alpha0 / AngleA0
                    End If

                    FQMXDYXXI(j + AFJED, 3) = 0
                    FQMXDYXXI(j + AFJED, 2) = 0
                    If j = 1 Then
                        FQMXDYXXD(j + AFJED, 1) = arrTa(tabh).B(0)
                    Else
                        FQMXDYXXD(j + AFJED, 1) = FQMXDYXXD(j - 1 + AFJED, 2)
                    End If
                    If j = zhengcgao Then
                        FQMXDYXXD(j + AFJED, 2) = arrTa(tabh).B(1) + 2 * ((zengcdianA / Angle0) / zoujianchangdu) * (0.5 * (arrTa(tabh).B(0) - arrTa(tabh).B(1)))
                    Else
                        FQMXDYXXD(j + AFJED, 2) = arrTa(tabh).B(0) - j * (arrTa(tabh).B(0) - (arrTa(tabh).B(1) + 2 * ((zengcdianA / Angle0)) / zoujianchangdu * (0.5 * (arrTa(tabh).B(0) - arrTa(tabh).B(1))))) / zhengcgao
                    End If
                    ' Support at tachangdu − B(2)/2.
                    If j = 1 And CreatSBAFlag = True Then
                        '添加支承点
                        JLBR(zhichengcount, 1) = sbchangdu
                        SXZ(JE0 + zhichengcount, 1) = tachangdu - (zoujianchangdu - (j - 1) * AverageValue1) * Alpha0
                        SXZ(JE0 + zhichengcount, 3) = arrTa(tabh).taDiBiaoGao
                        For m = 2 To 5
                            JLBR(zhichengcount, m) = 1
                        Next
                        zhichengcount += 1
                    End If

                Next j
                '设置右半个的节点
                AFJED = AFJED + zhengcgao '基元附加号改
                ' Right leg, numbered as in the second shape, so it closes on the left leg's top
                ' node.
                For j = 1 To zhengcgao
                    If quanxiaoyulanflag = True Then
                        JEOR(AJED + j + AFJED, 1) = AJED + j + AFJED + TACISHU + 1
                    Else
                        JEOR(AJED + j + AFJED, 1) = j + AFJED + AJED + 1 + 1
                    End If

                    If j = zhengcgao Then
                        JEOR(AJED + j + AFJED, 2) = sbjiedianbianhao
                    Else
                        If quanxiaoyulanflag = True Then
                            JEOR(AJED + j + AFJED, 2) = AJED + j + AFJED + TACISHU + 2
                        Else
                            JEOR(AJED + j + AFJED, 2) = j + 1 + AFJED + AJED + 2
                        End If

                    End If
                    If j = 1 Then
                        sbBanhao = JEOR(AJED + j + AFJED, 1)
                    End If

                    JEOR(AJED + j + AFJED, 3) = arrTa(tabh).arrJieDuan(idiao, 1)
                    JEOR(AJED + j + AFJED, 4) = arrTa(tabh).arrJieDuan(idiao, 2)
                    JEOR(AJED + j + AFJED, 5) = AddCailiao(arrTa(tabh).arrJieDuan(idiao, 3))

                    JEOR(AJED + j + AFJED, 6) = 1

                    FQMXDYXXI(j + AFJED, 1) = 2
                    SXZ(AJED + j + AFJED, 1) = tachangdu + ((zoujianchangdu - ((j - 1) * AverageValue1)) * Alpha0 - ((0.5 * dianA) * Angle0))
                    SXZ(AJED + j + AFJED, 2) = tachangdu + ((zoujianchangdu - ((j - 1) * AverageValue1)) * Alpha0 + ((0.5 * dianA) * Angle0))

                    SXZ(AJED + j + AFJED, 3) = arrTa(tabh).taDiBiaoGao + (((j - 1) * AverageValue1) * Angle0 - ((0.5 * dianA) * Alpha0)) * Angle1
                    SXZ(AJED + j + AFJED, 4) = arrTa(tabh).taDiBiaoGao + (((j - 1) * AverageValue1) * Angle0 + ((0.5 * dianA) * Alpha0)) * Angle1

                    SXZ(AJED + j + AFJED, 5) = tachangdu + ((zoujianchangdu - (j * AverageValue1)) * Alpha0 - ((0.5 * dianB) * Angle0))
                    SXZ(AJED + j + AFJED, 6) = tachangdu + ((zoujianchangdu - (j * AverageValue1)) * Alpha0 + ((0.5 * dianB) * Angle0))

                    SXZ(AJED + j + AFJED, 7) = arrTa(tabh).taDiBiaoGao + ((j * AverageValue1) * Angle0 - ((0.5 * dianB) * Alpha0)) * Angle1
                    SXZ(AJED + j + AFJED, 8) = arrTa(tabh).taDiBiaoGao + ((j * AverageValue1) * Angle0 + ((0.5 * dianB) * Alpha0)) * Angle1

                    If j = zhengcgao Then
                        sbX2 = SXZ(AJED + j + AFJED, 6) + ((dianB / 2 * Alpha0 / AngleA0))

                    End If
                    FQMXDYXXI(j + AFJED, 3) = 0
                    FQMXDYXXI(j + AFJED, 2) = 0
                    If j = 1 Then
                        FQMXDYXXD(j + AFJED, 1) = arrTa(tabh).B(0)
                    Else
                        FQMXDYXXD(j + AFJED, 1) = FQMXDYXXD(j - 1 + AFJED, 2)
                    End If

                    If j = zhengcgao Then
                        FQMXDYXXD(j + AFJED, 2) = arrTa(tabh).B(1) + 2 * ((zengcdianA / Angle0) / zoujianchangdu) * (0.5 * (arrTa(tabh).B(0) - arrTa(tabh).B(1)))
                        ' Final right-leg value, carried into the joining element.
                        dbtmp = FQMXDYXXD(j + AFJED, 2)
                    Else
                        FQMXDYXXD(j + AFJED, 2) = arrTa(tabh).B(0) - j * (arrTa(tabh).B(0) - (arrTa(tabh).B(1) + 2 * ((zengcdianA / Angle0) / zoujianchangdu) * (0.5 * (arrTa(tabh).B(0) - arrTa(tabh).B(1))))) / zhengcgao
                    End If

                    '因为是对称，所以先对称着求节点好了，
                    If j = 1 And CreatSBAFlag = True Then
                        '添加支承点
                        JLBR(zhichengcount, 1) = sbBanhao
                        ' Support at tachangdu + B(2)/2.
                        SXZ(JE0 + zhichengcount, 1) = tachangdu + (zoujianchangdu - (j - 1) * AverageValue1) * Alpha0
                        SXZ(JE0 + zhichengcount, 3) = arrTa(tabh).taDiBiaoGao
                        For m = 2 To 5
                            JLBR(zhichengcount, m) = 1
                        Next
                        zhichengcount += 1
                    End If

                Next j

                AFJED = AFJED + zhengcgao '基元附加号改

                '设置分单元体的附加号
                JEOR(AJED + 1 + AFJED, 1) = sbjiedianbianhao

                ' The joining element ends on a fresh node, from which section 1's chain
                ' continues.
                If quanxiaoyulanflag = True Then
                    JEOR(AJED + 1 + AFJED, 2) = AJED + 1 + AFJED + TACISHU + 1
                Else
                    JEOR(AJED + 1 + AFJED, 2) = 2 + AFJED + AJED + 1
                End If

                ' Outer-edge intersections at height kxkgtmp1, as in the second shape.
                sbX1 = ZhiXianFangCheng(SXZ(AJED + AFJED - zhengcgao, 1), SXZ(AJED + AFJED - zhengcgao, 3), SXZ(AJED + AFJED - zhengcgao, 5), SXZ(AJED + AFJED - zhengcgao, 7), kxkgtmp1)
                sbX2 = ZhiXianFangCheng(SXZ(AJED + AFJED, 2), SXZ(AJED + AFJED, 4), SXZ(AJED + AFJED, 6), SXZ(AJED + AFJED, 8), kxkgtmp1)

                ' Start section scaled by the edge gap over dianA, as in the second shape.
                JEOR(AJED + 1 + AFJED, 3) = AddtwoHighjiemian(arrTa(tabh).arrJieDuan(0, 1), (sbX2 - sbX1) / dianA)
                JEOR(AJED + 1 + AFJED, 4) = arrTa(tabh).arrJieDuan(0, 2)
                JEOR(AJED + 1 + AFJED, 5) = AddCailiao(arrTa(tabh).arrJieDuan(0, 3))
                JEOR(AJED + 1 + AFJED, 6) = 1
                SXZ(AJED + 1 + AFJED, 1) = sbX1
                SXZ(AJED + 1 + AFJED, 2) = sbX2
                SXZ(AJED + 1 + AFJED, 5) = tachangdu - dianB / 2
                SXZ(AJED + 1 + AFJED, 6) = tachangdu + dianB / 2
                FQMXDYXXI(1 + AFJED, 1) = 2
                FQMXDYXXI(1 + AFJED, 2) = 0
                FQMXDYXXI(1 + AFJED, 3) = 0
                FQMXDYXXD(1 + AFJED, 1) = dbtmp
                FQMXDYXXD(1 + AFJED, 2) = arrTa(tabh).B(1)
                SXZ(AJED + 1 + AFJED, 3) = kxkgtmp1
                SXZ(AJED + 1 + AFJED, 4) = kxkgtmp1
                ' Rises from kxkgtmp1 to the top of section 0.
                SXZ(AJED + 1 + AFJED, 7) = arrTa(tabh).taDiBiaoGao + arrTa(tabh).H(0)
                SXZ(AJED + 1 + AFJED, 8) = SXZ(AJED + 1 + AFJED, 7)
                AFJED = AFJED + 1

            End If

            If idiao = 1 Then
                ' Section 1 chain on the centre line, starting at the joining element's end node.
                For j = 1 To zhengcgao
                    If quanxiaoyulanflag = True Then
                        JEOR(AJED + j + AFJED, 1) = AJED + j + AFJED + TACISHU
                        JEOR(AJED + j + AFJED, 2) = AJED + j + AFJED + TACISHU + 1  '求结束节点号,当前单元的开始节点加1
                    Else
                        JEOR(AJED + j + AFJED, 1) = j + AFJED + AJED + 1   '求开始节点号当前单元的开始节点加1
                        JEOR(AJED + j + AFJED, 2) = j + 1 + AFJED + AJED + 1
                    End If

                    JEOR(AJED + j + AFJED, 3) = arrTa(tabh).arrJieDuan(idiao, 1)
                    JEOR(AJED + j + AFJED, 4) = arrTa(tabh).arrJieDuan(idiao, 2)
                    JEOR(AJED + j + AFJED, 5) = AddCailiao(arrTa(tabh).arrJieDuan(idiao, 3))

                    JEOR(AJED + j + AFJED, 6) = 1
                    FQMXDYXXI(j + AFJED, 1) = 2
                    SXZ(AJED + j + AFJED, 1) = tachangdu - (0.5 * dianA)
                    SXZ(AJED + j + AFJED, 2) = tachangdu + (0.5 * dianA)

                    SXZ(AJED + j + AFJED, 3) = arrTa(tabh).taDiBiaoGao + arrTa(tabh).H(0) + (j - 1) * AverageValue2 * Angle2
                    SXZ(AJED + j + AFJED, 4) = arrTa(tabh).taDiBiaoGao + arrTa(tabh).H(0) + (j - 1) * AverageValue2 * Angle2
                    SXZ(AJED + j + AFJED, 5) = tachangdu - (0.5 * dianB)
                    SXZ(AJED + j + AFJED, 6) = tachangdu + (0.5 * dianB)

                    If j = zhengcgao Then
                        ' The top of section 1 is lowered by zengcdianB, leaving room for the top
                        ' element.
                        SXZ(AJED + j + AFJED, 7) = arrTa(tabh).taDiBiaoGao + arrTa(tabh).H(0) + arrTa(tabh).H(1) - zengcdianB
                        SXZ(AJED + j + AFJED, 8) = arrTa(tabh).taDiBiaoGao + arrTa(tabh).H(0) + arrTa(tabh).H(1) - zengcdianB
                    Else
                        SXZ(AJED + j + AFJED, 7) = arrTa(tabh).taDiBiaoGao + arrTa(tabh).H(0) + j * AverageValue2 * Angle2
                        SXZ(AJED + j + AFJED, 8) = arrTa(tabh).taDiBiaoGao + arrTa(tabh).H(0) + j * AverageValue2 * Angle2
                    End If
                    FQMXDYXXI(j + AFJED, 3) = 0
                    If j = 1 Then
                        ' Only the first element of section 1 gets a section number, from row 2.
                        FQMXDYXXI(j + AFJED, 2) = arrTa(tabh).arrJieDuan(2, 1)
                    Else
                        FQMXDYXXI(j + AFJED, 2) = 0
                    End If

                    If j = 1 Then
                        FQMXDYXXD(j + AFJED, 1) = arrTa(tabh).B(1)
                    Else
                        FQMXDYXXD(j + AFJED, 1) = FQMXDYXXD(j - 1 + AFJED, 2)
                    End If
                    If j = zhengcgao Then
                        ' Narrows linearly from B(1) to dianD + 0.01, matching the gap used for
                        ' the shortening.
                        FQMXDYXXD(j + AFJED, 2) = dianD + 0.01
                    Else
                        FQMXDYXXD(j + AFJED, 2) = arrTa(tabh).B(1) - j * (arrTa(tabh).B(1) - dianD - 0.01) / zhengcgao
                    End If

                Next
                AFJED = AFJED + zhengcgao

                If quanxiaoyulanflag = True Then
                    ' The top element's end node is one past the row number plus one. With 2 and 2
                    ' elements this is 11, after section 1 ends at node 10.
                    JEOR(AJED + 1 + AFJED, 2) = AJED + 1 + AFJED + TACISHU + 1
                Else
                    JEOR(AJED + 1 + AFJED, 2) = 2 + AFJED + AJED + 1
                End If

                If CreatSBAFlag = True Then
                    ' That end node is stored as this shape's top node.
                    CreateSBAStructure.TaDingJieDianBianHao(TACISHU - 1) = JEOR(AJED + 1 + AFJED, 2)
                End If

                ' Top element built as in the fourth shape: AddtwoWidejiemian on section 1's start
                ' section, with column 1 set to 1.
                JEOR(AJED + 1 + AFJED, 3) = AddtwoWidejiemian(arrTa(tabh).arrJieDuan(1, 1))
                JEOR(AJED + 1 + AFJED, 4) = arrTa(tabh).arrJieDuan(1, 2)
                JEOR(AJED + 1 + AFJED, 5) = AddCailiao(arrTa(tabh).arrJieDuan(1, 3))
                JEOR(AJED + 1 + AFJED, 6) = 1

                SXZ(AJED + 1 + AFJED, 1) = tachangdu - dianA / 2
                SXZ(AJED + 1 + AFJED, 2) = tachangdu + dianA / 2
                SXZ(AJED + 1 + AFJED, 5) = tachangdu - dianB / 2
                SXZ(AJED + 1 + AFJED, 6) = tachangdu + dianB / 2
                FQMXDYXXI(1 + AFJED, 1) = 1
                FQMXDYXXI(1 + AFJED, 2) = 0
                FQMXDYXXI(1 + AFJED, 3) = 0
                FQMXDYXXD(1 + AFJED, 1) = dianD + 0.01
                FQMXDYXXD(1 + AFJED, 2) = 0
                ' Spans from the shortened top of section 1 up to taDiBiaoGao + H(0) + H(1).
                SXZ(AJED + 1 + AFJED, 3) = arrTa(tabh).taDiBiaoGao + arrTa(tabh).H(0) + arrTa(tabh).H(1) - zengcdianB
                SXZ(AJED + 1 + AFJED, 4) = arrTa(tabh).taDiBiaoGao + arrTa(tabh).H(0) + arrTa(tabh).H(1) - zengcdianB
                SXZ(AJED + 1 + AFJED, 7) = arrTa(tabh).taDiBiaoGao + arrTa(tabh).H(1) + arrTa(tabh).H(0)
                SXZ(AJED + 1 + AFJED, 8) = SXZ(AJED + 1 + AFJED, 7)
                AFJED = AFJED + 1
            End If
        Next

        Return True
    End Function

    '塔吨六
    Function CreateTaDunvSixthType(ByVal Tabianhao As Integer, ByVal tachangdu As Double) As Boolean
        Dim idiao As Integer
        Dim tabh As Integer = Tabianhao
        Dim sbtmpint As Integer
        Dim zhengcgao As Integer
        Dim jiedian1, jiedian2 As Integer
        Dim dianA, dianB, dianC, dianD As Double
        Dim Beta As Double
        Dim drjy As Double
        Dim AverageValue1 As Double '单元等分后的差值
        If quanxiaoyulanflag = False Then
            RedimSbaData(tabh, 6)
        End If

        zhengcgao = 0
        Dim PY(2) As Double
        ' Section 0 is vertical, so its length is simply H(0).
        PY(0) = arrTa(tabh).H(0)

        ' Sloping length of the flaring section 1, and below, of section 2, which narrows to zero
        ' width.
        PY(1) = Math.Sqrt(Math.Pow(0.5 * (arrTa(tabh).B(1) - arrTa(tabh).B(0)), 2) + Math.Pow(arrTa(tabh).H(1), 2))

        PY(2) = Math.Sqrt(Math.Pow(0.5 * arrTa(tabh).B(1), 2) + Math.Pow(arrTa(tabh).H(2), 2))

        Dim AngleA2L4 As Double = arrTa(tabh).H(1) / (0.5 * (arrTa(tabh).B(1) - arrTa(tabh).B(0)))
        ' Sine and cosine of section 1's slope; AverageValue1 × Angle2L4 is then H(1) / count per
        ' element.
        Dim Angle2L4 As Double = AngleA2L4 / Math.Sqrt(1 + Math.Pow(AngleA2L4, 2))
        Dim Alpha2L4 As Double = 1 / Math.Sqrt(1 + Math.Pow(AngleA2L4, 2))
        ' drjy has not been assigned at this point, so this slope is H(2) over half of B(1).
        Dim AngleA2L6 As Double = (arrTa(tabh).H(2) - drjy) / (0.5 * arrTa(tabh).B(1))
        Dim Angle2L6 As Double = AngleA2L6 / Math.Sqrt(1 + Math.Pow(AngleA2L6, 2))
        Beta = 1 / Math.Sqrt(1 + Math.Pow(AngleA2L6, 2))

        Dim taBiaoGao(2) As Double
        taBiaoGao(0) = PY(0)
        taBiaoGao(1) = PY(1)
        taBiaoGao(2) = PY(2)

        ' Three passes, one per section, all writing into one continuous node chain.
        For idiao = 0 To 2
            zhengcgao = arrTa(tabh).arrJieDuan(idiao, 4)

            jiedian1 = arrTa(tabh).arrJieDuan(idiao, 1)
            DrawDXF.SectionCoordinate(jiedian1, 1)
            dianA = Drawpicture.TKZ(0)
            dianC = Drawpicture.TKY(0)

            jiedian2 = arrTa(tabh).arrJieDuan(idiao, 2)
            DrawDXF.SectionCoordinate(jiedian2, 1)
            dianB = Drawpicture.TKZ(0)
            dianD = Drawpicture.TKY(0)

            If idiao = 2 Then
                ' drjy is the height section 2 loses to the end gap, g × slope with g = (2 × dianD
                ' + 0.01) / 2. The same gap divided by Beta is taken off its length.
                drjy = (2 * dianD + 0.01) / 2 * AngleA2L6
                taBiaoGao(2) = taBiaoGao(2) - 0.5 * (2 * dianD + 0.01) / Beta
                ' Rejects an end section too wide for B(1), or a cut that consumes section 2.
                ' Sections 0 and 1 are already written by then.
                If 2 * dianD + 0.01 >= arrTa(tabh).B(1) Or taBiaoGao(2) <= 0 Then
                    MsgBox("参数B2值过小，与选取截面" & arrTa(tabh).arrJieDuan(idiao, 1) & "不协调！")
                    Return False
                End If

            End If

            AverageValue1 = taBiaoGao(idiao) / zhengcgao

            For j = 1 To zhengcgao
                If quanxiaoyulanflag = True Then
                    JEOR(AJED + j + AFJED, 1) = AJED + j + AFJED + TACISHU
                    JEOR(AJED + j + AFJED, 2) = AJED + j + AFJED + TACISHU + 1
                Else
                    JEOR(AJED + j + AFJED, 1) = j + AFJED + AJED + 1
                    JEOR(AJED + j + AFJED, 2) = j + 1 + AFJED + AJED + 1
                End If

                JEOR(AJED + j + AFJED, 3) = arrTa(tabh).arrJieDuan(idiao, 1)
                JEOR(AJED + j + AFJED, 4) = arrTa(tabh).arrJieDuan(idiao, 2)
                JEOR(AJED + j + AFJED, 5) = AddCailiao(arrTa(tabh).arrJieDuan(idiao, 3))
                JEOR(AJED + j + AFJED, 6) = 1

                FQMXDYXXI(j + AFJED, 1) = 2

                If idiao = 0 And j = 1 Then
                    sbtmpint = JEOR(AJED + j + AFJED, 1)
                End If

                ' Section 0 rises straight up by H(0) / count per element, with constant X edges.
                If idiao = 0 Then

                    SXZ(AJED + j + AFJED, 1) = tachangdu - 0.5 * dianA
                    SXZ(AJED + j + AFJED, 2) = tachangdu + 0.5 * dianA
                    SXZ(AJED + j + AFJED, 3) = arrTa(tabh).taDiBiaoGao + (j - 1) * AverageValue1
                    SXZ(AJED + j + AFJED, 4) = arrTa(tabh).taDiBiaoGao + (j - 1) * AverageValue1
                    ' TKZ(0) was last set by the end-section call, so this equals dianB.
                    SXZ(AJED + j + AFJED, 5) = tachangdu - 0.5 * Drawpicture.TKZ(0)
                    SXZ(AJED + j + AFJED, 6) = tachangdu + 0.5 * Drawpicture.TKZ(0)
                    SXZ(AJED + j + AFJED, 7) = arrTa(tabh).taDiBiaoGao + j * AverageValue1
                    SXZ(AJED + j + AFJED, 8) = arrTa(tabh).taDiBiaoGao + j * AverageValue1

                    ' Support at tachangdu and the base height, under section 0's first node.
                    If j = 1 And CreatSBAFlag = True Then
                        '添加支承点
                        JLBR(zhichengcount, 1) = sbtmpint
                        SXZ(JE0 + zhichengcount, 1) = tachangdu
                        SXZ(JE0 + zhichengcount, 3) = arrTa(tabh).taDiBiaoGao
                        For m = 2 To 5
                            JLBR(zhichengcount, m) = 1
                        Next
                        zhichengcount += 1
                    End If

                    ' Section 0's last element gets row 3's section number, and section 1's last
                    ' element gets row 4's.
                    If j = zhengcgao Then
                        FQMXDYXXI(j + AFJED, 2) = arrTa(tabh).arrJieDuan(3, 1)
                    Else
                        FQMXDYXXI(j + AFJED, 2) = 0
                    End If
                    ' Constant value B(0) along section 0.
                    FQMXDYXXD(j + AFJED, 1) = arrTa(tabh).B(0)
                    FQMXDYXXD(j + AFJED, 2) = arrTa(tabh).B(0)

                End If

                If idiao = 1 Then
                    SXZ(AJED + j + AFJED, 1) = tachangdu - 0.5 * dianA
                    SXZ(AJED + j + AFJED, 2) = tachangdu + 0.5 * dianA
                    ' Heights continue from taDiBiaoGao + H(0).
                    SXZ(AJED + j + AFJED, 3) = arrTa(tabh).taDiBiaoGao + arrTa(tabh).H(0) + ((j - 1) * AverageValue1 * Angle2L4)
                    SXZ(AJED + j + AFJED, 4) = arrTa(tabh).taDiBiaoGao + arrTa(tabh).H(0) + ((j - 1) * AverageValue1 * Angle2L4)
                    SXZ(AJED + j + AFJED, 5) = tachangdu - 0.5 * dianB
                    SXZ(AJED + j + AFJED, 6) = tachangdu + 0.5 * dianB
                    SXZ(AJED + j + AFJED, 7) = arrTa(tabh).taDiBiaoGao + arrTa(tabh).H(0) + (j * AverageValue1 * Angle2L4)
                    SXZ(AJED + j + AFJED, 8) = arrTa(tabh).taDiBiaoGao + arrTa(tabh).H(0) + (j * AverageValue1 * Angle2L4)
                    If j = zhengcgao Then
                        FQMXDYXXI(j + AFJED, 2) = arrTa(tabh).arrJieDuan(4, 1)
                    Else
                        FQMXDYXXI(j + AFJED, 2) = 0
                    End If
                    If j = 1 Then
                        FQMXDYXXD(j + AFJED, 1) = arrTa(tabh).B(0)
                    Else
                        FQMXDYXXD(j + AFJED, 1) = FQMXDYXXD(j - 1 + AFJED, 2)
                    End If
                    ' Widens linearly from B(0) to B(1).
                    FQMXDYXXD(j + AFJED, 2) = arrTa(tabh).B(0) + ((j * (arrTa(tabh).B(1) - arrTa(tabh).B(0))) / zhengcgao)
                End If

                If idiao = 2 Then
                    SXZ(AJED + j + AFJED, 1) = tachangdu - (0.5 * dianA)
                    SXZ(AJED + j + AFJED, 2) = tachangdu + (0.5 * dianB)
                    SXZ(AJED + j + AFJED, 5) = tachangdu - (0.5 * dianA)
                    SXZ(AJED + j + AFJED, 6) = tachangdu + (0.5 * dianB)
                    ' Section 2 starts at taDiBiaoGao + H(0) + H(1), and later elements reuse the
                    ' previous end heights.
                    If j = 1 Then
                        SXZ(AJED + j + AFJED, 3) = arrTa(tabh).taDiBiaoGao + arrTa(tabh).H(0) + arrTa(tabh).H(1)
                        SXZ(AJED + j + AFJED, 4) = arrTa(tabh).taDiBiaoGao + arrTa(tabh).H(0) + arrTa(tabh).H(1)
                    Else
                        SXZ(AJED + j + AFJED, 3) = SXZ(AJED + j - 1 + AFJED, 7)
                        SXZ(AJED + j + AFJED, 4) = SXZ(AJED + j - 1 + AFJED, 8)
                    End If

                    ' Top of section 2 lowered by drjy to leave room for the top element.
                    If j = zhengcgao Then
                        SXZ(AJED + j + AFJED, 7) = arrTa(tabh).taDiBiaoGao + arrTa(tabh).H(1) + arrTa(tabh).H(0) + arrTa(tabh).H(2) - drjy
                        SXZ(AJED + j + AFJED, 8) = SXZ(AJED + j + AFJED, 7)
                    Else
                        SXZ(AJED + j + AFJED, 7) = arrTa(tabh).taDiBiaoGao + arrTa(tabh).H(1) + arrTa(tabh).H(0) + j * AverageValue1 * Angle2L6
                        SXZ(AJED + j + AFJED, 8) = arrTa(tabh).taDiBiaoGao + arrTa(tabh).H(1) + arrTa(tabh).H(0) + j * AverageValue1 * Angle2L6

                    End If

                    FQMXDYXXI(j + AFJED, 3) = 0
                    FQMXDYXXI(j + AFJED, 2) = 0
                    If j = 1 Then
                        FQMXDYXXD(j + AFJED, 1) = arrTa(tabh).B(1)
                    Else
                        FQMXDYXXD(j + AFJED, 1) = FQMXDYXXD(j - 1 + AFJED, 2)
                    End If
                    If j = zhengcgao Then
                        ' Narrows linearly from B(1) to dianD + 0.01.
                        FQMXDYXXD(j + AFJED, 2) = dianD + 0.01
                    Else
                        FQMXDYXXD(j + AFJED, 2) = arrTa(tabh).B(1) - j * (arrTa(tabh).B(1) - dianD - 0.01) / zhengcgao
                    End If

                End If
            Next
            ' Advanced before the top element is written, so that element lands in the row after
            ' section 2.
            AFJED = AFJED + zhengcgao

            ' Top element, continuing the chain: with 2, 2 and 2 elements, section 2 ends at node
            ' 9 and the top element links 9 to 10.
            If idiao = 2 Then
                '设置分单元体的附加号
                If quanxiaoyulanflag = True Then
                    JEOR(AJED + 1 + AFJED, 1) = AJED + 1 + AFJED + TACISHU
                    JEOR(AJED + 1 + AFJED, 2) = AJED + 1 + AFJED + TACISHU + 1
                Else
                    JEOR(AJED + 1 + AFJED, 1) = 1 + AFJED + AJED + 1
                    JEOR(AJED + 1 + AFJED, 2) = 2 + AFJED + AJED + 1
                End If

                If CreatSBAFlag = True Then
                    CreateSBAStructure.TaDingJieDianBianHao(TACISHU - 1) = JEOR(AJED + 1 + AFJED, 2)
                End If

                JEOR(AJED + 1 + AFJED, 3) = AddtwoWidejiemian(arrTa(tabh).arrJieDuan(idiao, 1))
                JEOR(AJED + 1 + AFJED, 4) = arrTa(tabh).arrJieDuan(idiao, 2)
                JEOR(AJED + 1 + AFJED, 5) = AddCailiao(arrTa(tabh).arrJieDuan(idiao, 3))
                JEOR(AJED + 1 + AFJED, 6) = 1
                SXZ(AJED + 1 + AFJED, 1) = tachangdu - dianA / 2
                SXZ(AJED + 1 + AFJED, 2) = tachangdu + dianA / 2
                SXZ(AJED + 1 + AFJED, 5) = tachangdu - dianB / 2
                SXZ(AJED + 1 + AFJED, 6) = tachangdu + dianB / 2
                FQMXDYXXI(1 + AFJED, 1) = 1
                FQMXDYXXI(1 + AFJED, 2) = 0
                FQMXDYXXI(1 + AFJED, 3) = 0
                FQMXDYXXD(1 + AFJED, 1) = dianD + 0.01
                FQMXDYXXD(1 + AFJED, 2) = 0
                ' Spans from the shortened top of section 2 up to the full stacked height.
                SXZ(AJED + 1 + AFJED, 3) = arrTa(tabh).taDiBiaoGao + arrTa(tabh).H(0) + arrTa(tabh).H(1) + arrTa(tabh).H(2) - drjy
                SXZ(AJED + 1 + AFJED, 4) = arrTa(tabh).taDiBiaoGao + arrTa(tabh).H(0) + arrTa(tabh).H(1) + arrTa(tabh).H(2) - drjy
                SXZ(AJED + 1 + AFJED, 7) = arrTa(tabh).taDiBiaoGao + arrTa(tabh).H(1) + arrTa(tabh).H(0) + arrTa(tabh).H(2)
                SXZ(AJED + 1 + AFJED, 8) = SXZ(AJED + 1 + AFJED, 7)
            End If
        Next

        ' Counts the top element once, after all three passes.
        AFJED = AFJED + 1
        Return True
    End Function

    ''' <summary>
    ''' Resizes the shared tables for one build and seeds row 1. The row count per type must match
    ''' what the matching builder writes, since its rows run up to AJED + total. ReDim without
    ''' Preserve discards any earlier contents.
    ''' </summary>
    Sub RedimSbaData(ByVal tabianhao As Integer, ByVal taduntype As Integer)
        Dim tabh As Integer = tabianhao
        Dim zhanshu As Integer
        Dim totalDuan As Integer
        Dim DuanShu As Integer
        ' The select value is the type code minus one, the same mapping CurrentTadunControlUnit
        ' uses to pick a builder.
        Select Case taduntype - 1
            Case 0
                ' Nothing assigned to an Integer is 0, so each case starts its sum at zero.
                totalDuan = Nothing
                For idiao = 0 To 1
                    DuanShu = arrTa(tabh).arrJieDuan(idiao, 4)
                    totalDuan += DuanShu
                Next

            ' Two legs of d0 elements plus one joining element, then d1 for section 1. Example: 2
            ' and 2 give 7.
            Case 1
                totalDuan = Nothing
                For idiao = 0 To 1
                    If idiao = 0 Then
                        DuanShu = 2 * CInt(arrTa(tabh).arrJieDuan(idiao, 4)) + 1
                    Else
                        DuanShu = arrTa(tabh).arrJieDuan(idiao, 4)
                    End If
                    totalDuan += DuanShu
                Next

            ' Both sides hold d0 + d1 elements each, plus d2 for the horizontal member and 1 for
            ' the joining element. Example: 2, 2, 2 give 11.
            Case 2
                totalDuan = Nothing
                For idiao = 0 To 2
                    If idiao = 2 Then
                        DuanShu = arrTa(tabh).arrJieDuan(idiao, 4)
                    Else
                        DuanShu = 2 * CInt(arrTa(tabh).arrJieDuan(idiao, 4))
                    End If
                    totalDuan += DuanShu

                Next
                totalDuan = totalDuan + 1

            ' Two stacked sections plus the top element.
            Case 3
                totalDuan = Nothing
                For idiao = 0 To 1
                    DuanShu = arrTa(tabh).arrJieDuan(idiao, 4)
                    totalDuan += DuanShu
                Next
                totalDuan = totalDuan + 1

            ' Legs plus joining element, then section 1 plus its top element.
            Case 4
                totalDuan = Nothing
                For idiao = 0 To 1
                    If idiao = 0 Then
                        DuanShu = 2 * CInt(arrTa(tabh).arrJieDuan(idiao, 4)) + 1
                    Else
                        DuanShu = CInt(arrTa(tabh).arrJieDuan(idiao, 4)) + 1
                    End If
                    totalDuan += DuanShu
                Next

            ' Three stacked sections plus the top element.
            Case 5
                totalDuan = Nothing
                For idiao = 0 To 2
                    DuanShu = arrTa(tabh).arrJieDuan(idiao, 4)
                    totalDuan += DuanShu
                Next
                totalDuan = totalDuan + 1

        End Select
        zhanshu = totalDuan

        ' JEOR and SXZ get rows 0 to zhanshu + 1, so AJED (1) + total is exactly the last row.
        ' FQMXDYXXI and FQMXDYXXD are indexed without AJED and reach zhanshu.
        ReDim JEOR(zhanshu + 1, 6)
        ReDim SXZ(zhanshu + 1, 8)
        ReDim FQMXDYXXI(zhanshu, 3)
        ReDim FQMXDYXXD(zhanshu, 2)
        ' Builders start at row AJED + 1 = 2, so seed row 1 links nodes 1 and 2 and is never
        ' overwritten by them.
        AJED = 1        '基元计数
        JEOR(1, 1) = 1  '头 约束在结点上
        JEOR(1, 2) = 2  '头 约束尾结点
        JEOR(1, 3) = 1  '起始截面
        JEOR(1, 4) = 1  '终止截面
        JEOR(1, 5) = 1  '材料
        JEOR(1, 6) = 0  '附加号数0
        ' Fixed literal coordinates for the seed row, independent of arrTa.
        SXZ(1, 1) = 0.0
        SXZ(1, 2) = 0.0
        SXZ(1, 3) = 2.68
        SXZ(1, 4) = 8.6
        SXZ(1, 5) = 3.25
        SXZ(1, 6) = 3.25
        SXZ(1, 7) = 10.702
        SXZ(1, 8) = 8.702
    End Sub

    ''' <summary>
    ''' Builds the model for one arrTa entry in non-preview mode. It computes the entry's horizontal
    ''' position, resets the shared counters, runs the builder for its typeTaDun and publishes the
    ''' final counts. Returns False only when the builder does.
    ''' </summary>
    Function CurrentTadunControlUnit(ByVal tabianhao As Integer) As Boolean
        ' One slot per entry, indexed 1 to ZongTi.taCount; slot 0 stays 0.
        Dim arrListTadungao(ZongTi.taCount) As Double
        Dim i As Integer
        ' Each position is the running sum of takuachangdu(0..i) plus arrMaoGuDian(0, 0). Example:
        ' spans 10, 20, 30 and an offset of 5 give 35 for entry 1 and 65 for entry 2.
        For i = 1 To ZongTi.taCount
            arrListTadungao(i) = Nothing
            For j = 0 To i

                arrListTadungao(i) += ZongTi.takuachangdu(j)

            Next
            arrListTadungao(i) += ZongTi.arrMaoGuDian(0, 0)

        Next
        ' AFJED restarts at 0, so together with the AJED = 1 set by RedimSbaData the first element
        ' row is 2.
        JSCB = Nothing
        JLB = 0
        AFJED = 0
        LISANFA = 1

        Dim tabh As Integer = tabianhao
        ' Forces plain node numbering and makes every builder call RedimSbaData itself.
        quanxiaoyulanflag = False

        TACISHU = 1

        ' A typeTaDun outside 1 to 6 runs no builder and leaves the tables untouched.
        Select Case arrTa(tabh).typeTaDun - 1
            Case 0
                If CreateTaDunFirstType(tabh, arrListTadungao(tabh)) = False Then
                    Return False
                End If
            Case 1
                If CreateTaDunSecondType(tabh, arrListTadungao(tabh)) = False Then
                    Return False
                End If
            Case 2
                If CreateTaDunThirdType(tabh, arrListTadungao(tabh)) = False Then
                    Return False
                End If
            Case 3
                If CreateTaDunFourthType(tabh, arrListTadungao(tabh)) = False Then
                    Return False
                End If
            Case 4
                If CreateTaDunvFifthType(tabh, arrListTadungao(tabh)) = False Then
                    Return False
                End If
            Case 5
                If CreateTaDunvSixthType(tabh, arrListTadungao(tabh)) = False Then
                    Return False
                End If
        End Select
        ' JED takes AJED (1) and FJED takes the element count, so JE0 is the last element row. JE0
        ' changes only here, after the builder has already written any support rows.
        FJED = AFJED : JED = AJED : JSCB = Nothing
        JE0 = JED + FJED + JSCB
        Return True


    End Function

    ''' <summary>
    ''' Returns the x at which the straight line through (X1, Y1) and (X2, Y2) reaches height Y,
    ''' solving y = a·x + b. The second and fifth shapes use it to find where each leg's outer edge
    ''' crosses the joining element's start height.
    ''' </summary>
    Public Function ZhiXianFangCheng(ByVal X1 As Double, ByVal Y1 As Double, _
        ByVal X2 As Double, ByVal Y2 As Double, ByVal Y As Double) As Double

        ' y=ax+b求得x
        Dim a As Double      'A 为直线的斜率,y=ax+b
        Dim B As Double      'b 为直线的截距
        ' Example: points (0, 0) and (2, 4) give a = 2 and b = 0, so Y = 2 returns 1.
        a = (Y2 - Y1) / (X2 - X1)
        B = Y1 - a * X1
        ' A horizontal line has no single crossing; returning Nothing from a Double function
        ' yields 0.
        If a = 0 Then
            Return Nothing
        Else
            Return (Y - B) / a
        End If


    End Function

End Module
