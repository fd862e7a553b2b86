' Reads the text result file of the service stage, open as file number F, into shared module
' arrays that later code reads. ReadSYJD scans the whole file for one load combination and fills
' element forces, six-point section stresses and combined stresses. XiangYingReadNEILI walks the
' file for accumulated stage forces and per-load service-stage sections. It hands each
' element-force block to ReadNQM, temperature tables to ReadWENDU and prestress edge stresses to
' ReadYYLSXYL. All of these readers share the file position, so each helper must be called just
' after the header of the block it parses has been consumed.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Partial Module READWRITE2D
    ''' <summary>
    ''' Fills ZNEILI, STRENGTH_M, YINGLI3 and LSYINGLI for the combination selected by jieduan.
    ''' statics chooses which value of each value pair is kept. Returns True when the file ends or
    ''' the combined-stress table ends, and False after any read or conversion error.
    ''' </summary>
    Public Function ReadSYJD(ByVal F As Integer, ByVal jieduan As Integer, ByVal statics As Integer) As Boolean
        Dim i As Integer, J As Integer
        Dim M As Integer
        Dim g As Double
        Dim se1 As String, s As String
        ' DanYuanShu counts the element numbers recorded in jieduandanyuan. It restarts at zero so
        ' each call builds a fresh list.
        DanYuanShu = 0
        Dim add1 As Boolean
        add1 = False
        Dim jg As Boolean
        Dim YY As Integer
        jg = True
        '************************************************************************
        se1 = "荷载组合" + FORMATI(jieduan - JST0, 2)
        ' Only modes 0 and 2 read strength values, so STRENGTH_M is reallocated (and cleared) only
        ' for them.
        If JPRC = 0 Or JPRC = 2 Then ReDim STRENGTH_M(JE0, 1, 1)
        On Error GoTo L2
        Do Until EOF(F)
            s = LineInput(F)
            If Trim(s) = "********* 组     合     内     力 *********" Then
                Do Until EOF(F)
                    s = LineInput(F)
                    If Mid(Trim(s), 1, 6) = se1 Then
                        s = LineInput(F)
                        ' J counts records in file order, not element numbers. STRENGTH_M is
                        ' therefore indexed by record position J, while ZNEILI is indexed by
                        ' element number i.
                        For J = 1 To JE1 '效应
                            If statics = 1 Then
                                YY = 1
                                Do
                                    ' An element number outside 1..JE1 marks the end of the table.
                                    ' It leaves the whole block through L0 without counting that
                                    ' record.
                                    Input(F, i) : If i < 1 Or i > JE1 Then GoTo L0
                                    Input(F, ZNEILI(i, YY, 1)) '力
                                    ' For statics = 1 the first value of each pair goes to ZNEILI
                                    ' and the second is discarded. The other branch keeps the
                                    ' second value instead.
                                    For M = 2 To 4 '力
                                        Input(F, ZNEILI(i, YY, M))
                                        Input(F, g) '应力
                                    Next M
                                    If i <= JED And (JPRC = 0 Or JPRC = 2) Then
                                        Input(F, STRENGTH_M(J, YY - 1, 0))
                                        Input(F, STRENGTH_M(J, YY - 1, 1))
                                        Input(F, s)
                                    End If
                                    ' Modes 1 and 3 have one extra trailing field per row, which
                                    ' is read and dropped to stay aligned.
                                    If JPRC = 1 Or JPRC = 3 Then Input(F, s)
                                    '  *****  现将每个单元的不同效应值接在一起，不分次内力和主内力 ****
                                    If i > JE0 Then Exit Do
                                    YY = YY + 1
                                Loop Until YY > 2
                            Else
                                YY = 1
                                Do
                                    Input(F, i) : If i < 1 Or i > JE1 Then GoTo L0
                                    Input(F, ZNEILI(i, YY, 1)) '力
                                    For M = 2 To 4 '力
                                        Input(F, g)
                                        Input(F, ZNEILI(i, YY, M))  '应力
                                    Next M
                                    If i <= JED And (JPRC = 0 Or JPRC = 2) Then
                                        Input(F, STRENGTH_M(J, YY - 1, 0))
                                        Input(F, STRENGTH_M(J, YY - 1, 1))
                                        Input(F, s)
                                    End If
                                    If JPRC = 1 Or JPRC = 3 Then Input(F, s)
                                    '  *****  现将每个单元的不同效应值接在一起，不分次内力和主内力 ****
                                    If i > JE0 Then Exit Do
                                    YY = YY + 1
                                Loop Until YY > 2
                            End If
                            DanYuanShu = DanYuanShu + 1
                            jieduandanyuan(DanYuanShu) = i
                        Next J
                        Exit Do
                    End If
                Loop
            End If
' When the force section produced an element list, add1 stops the six-point section from appending
' duplicates to it.
L0:         If DanYuanShu > 0 Then add1 = True
            If Trim(s) = "******** 截面沿高度分布六点组合应力 ********" Then
                Do Until EOF(F)
                    s = LineInput(F)
                    If Mid(Trim(s), 1, 6) = se1 Then
                        Do Until EOF(F)
                            s = LineInput(F)
                            s = LineInput(F)
                            Do Until EOF(F)
                                ' A line shorter than 3 characters ends the six-point table.
                                ' Control goes to L1, which re-tests that same line as a header.
                                s = LineInput(F) : If Len(s) < 3 Then GoTo L1 '没找到
                                ' Element number is taken from columns 1-4 and row number from
                                ' columns 7-8 of the header line. Its six point records follow as
                                ' free-format fields.
                                i = CInt(Mid(s, 1, 4))
                                YY = CInt(Mid(s, 7, 2))
                                ' On the first row DanYuanShu is 0, so the comparison is against
                                ' jieduandanyuan(0). A new element number is appended only when it
                                ' differs from the last one stored.
                                If add1 = False And i <> jieduandanyuan(DanYuanShu) Then
                                    DanYuanShu = DanYuanShu + 1
                                    jieduandanyuan(DanYuanShu) = i
                                End If
                                ' Each point J owns six slots starting at 6*(J-1)+1, and slots +1
                                ' to +5 are filled. For example, J = 3 writes slots 13 to 17 and
                                ' leaves slot 18 untouched.
                                For J = 1 To 6
                                    Input(F, M)
                                    Input(F, YINGLI3(i, YY, 6 * (J - 1) + 1))
                                    Input(F, g)
                                    If statics = 1 Then
                                        Input(F, YINGLI3(i, YY, 6 * (J - 1) + 2)) '拉应力
                                        Input(F, g) : Input(F, g) : Input(F, g)
                                        Input(F, YINGLI3(i, YY, 6 * (J - 1) + 3))
                                        Input(F, g) : Input(F, g) : Input(F, g)
                                    Else
                                        Input(F, g) : Input(F, g)
                                        Input(F, YINGLI3(i, YY, 6 * (J - 1) + 2))
                                        Input(F, g) : Input(F, g) : Input(F, g)
                                        Input(F, YINGLI3(i, YY, 6 * (J - 1) + 3))
                                        Input(F, g)
                                    End If
                                    Input(F, YINGLI3(i, YY, 6 * (J - 1) + 4))
                                    Input(F, YINGLI3(i, YY, 6 * (J - 1) + 5))
                                Next J
                            Loop
                            Exit Do
                        Loop
                        Exit Do
                    End If
                Loop
            End If
' Combined-stress rows use fixed columns. The function returns True at the first line shorter than
' 3 characters after the table starts.
L1:         If Trim(s) = "********* 组    合    应    力 (MPa) *********" Then
                Do Until EOF(F)
                    s = LineInput(F)
                    If Mid(Trim(s), 1, 6) = se1 Then
                        s = LineInput(F) : s = LineInput(F)
                        Do Until EOF(F)
                            s = LineInput(F) : If Len(s) < 3 Then ReadSYJD = jg : Exit Function '没找到
                            i = CInt(Mid(s, 1, 9))
                            ' The last JSCB element numbers go to LSYINGLI, rebased to start at 1.
                            ' For example, JE0 = 100 and JSCB = 5 give element 98 → M = 3.
                            If i > JE0 - JSCB Then
                                M = i - JE0 + JSCB
                                YY = CInt(Mid(s, 10, 8))
                                LSYINGLI(M, YY, 0) = CDbl(Mid(s, 17, 20))
                                LSYINGLI(M, YY, 1) = CDbl(Mid(s, 37, 12))
                            Else
                                YY = CInt(Mid(s, 10, 8))
                                ' Slots 2 and 32 are the second value of points 1 and 6. They
                                ' overwrite what the six-point section stored there, using
                                ' different columns for each statics value.
                                If statics = 1 Then
                                    YINGLI3(i, YY, 2) = CDbl(Mid(s, 17, 20))
                                    YINGLI3(i, YY, 32) = CDbl(Mid(s, 49, 12))
                                Else
                                    YINGLI3(i, YY, 2) = CDbl(Mid(s, 37, 12))
                                    YINGLI3(i, YY, 32) = CDbl(Mid(s, 61, 12))
                                End If
                            End If
                        Loop
                        Exit Do
                    End If
                Loop
            End If
        Loop
        ReadSYJD = jg
        Exit Function
' Any read or parse failure in the routine lands here. It shows the message and returns False.
L2:     jg = False
        VB.MsgBox("使用阶段计算结果数据没有生成输出文件，请退到功能菜单重新计算")
        ReadSYJD = jg
    End Function

    ''' <summary>
    ''' Reads forces that go with the maximum-force cases into XYJZNEILI (per load-case slot) and
    ''' vehicle and crowd values into XYHZNEILI. It sets XiangYingNEILI to 1 on entry and shows a
    ''' message on error.
    ''' </summary>
    Public Sub XiangYingReadNEILI(ByVal F As Integer)
        Dim i As Integer, J As Integer
        Dim k As String, YY As Integer
        Dim ks As String
        Dim g As Double
        '//////////////////////////////////////////////////
        On Error GoTo L1
        If shiyongjieduan = False Then XiangYingNEILI = False : Exit Sub
        ' XYJZNEILI(element, row 0/1, load slot 0..14, component 0..2). XYHZNEILI(element, loading
        ' step 0/1, load type 0..4, output row 0..5, component 0..2).
        ReDim XYJZNEILI(JE1, 1, 14, 2) '相应组合内力
        ReDim XYHZNEILI(JE1, 1, 4, 5, 2) '相应汽车挂车荷载值
        Dim NQ As Integer, FW As Integer, HZ As Integer, WD As Integer
        ' These are the next free load slots for each load family. Concentrated loads start at 1,
        ' distributed at 3, forced node displacements at 5 and temperature at 8. Slot 0 holds the
        ' accumulated stage force and slot 14 the secondary force.
        NQ = 1 : FW = 3 : HZ = 5 : WD = 8 : XiangYingNEILI = 1

        Do Until EOF(F)
            k = LineInput(F)
            If InStr(k, "累计内力") > 0 Then

                ' Only the accumulated force block of stage JST0 - 1 is loaded into slot 0. It is
                ' skipped when HBFQMXDY is set, because slot 0 then comes from ReadSHYJDDYJM.
                If str_int(k, "第", "阶") = JST0 - 1 Then '第一阶段内力

                    If HBFQMXDY = False Then
                        Call ReadNQM(F, 0)  '阶段内力
                        If (JPRC = 1 Or JPRC = 3) And Sum2 > 0 Then Call ReadLSYL(F, JST0 - 1)
                    End If
                    If JPRC = 0 Then
                        Do Until EOF(F)
                            k = LineInput(F)
                            ' For mode 0 the secondary-force table goes into slot 14. Reaching the
                            ' construction-stage array header first means there is none, so
                            ' control skips to the service-stage test.
                            If Left(Trim(k), 22) = "***** 总预应力扣除初始预应力后的次内力" Then
                                k = LineInput(F)
                                k = LineInput(F)
                                Call ReadNQM(F, 14)
                                Exit Do
                            ElseIf Left(Trim(k), 9) = "施工阶段整型数组界" Then
                                GoTo L0
                            End If
                        Loop
                    End If
                End If
                ' This runs for every accumulated-force line, whatever its stage number.
                If JPRC = 1 And Sum2 > 0 Then Call ReadYYLSXYL(F)
            End If
L0:
            ks = Left(Trim(k), 21)
            If ks = "************* 运 营 阶 段" Then
                If HBFQMXDY Then
                    Call ReadSHYJDDYJM(F) '先读入最大应力
                    ' For each listed element up to JED, slot 14 component 2 is first shifted by
                    ' CENT_JM times its own component 0. Then every element in JED+1..JED+FJED
                    ' with the same JEOR columns 1 and 2 is added in. Its component 2 is carried
                    ' over with its component 0 times the lever g.
                    If JPRC = 0 Or JPRC = 2 Then '除去初始集中应力
                        For J = 1 To Sum
                            i = ElementXX(J)
                            If i <= JED Then
                                For NQ = 0 To 1
                                    XYJZNEILI(i, NQ, 14, 2) = XYJZNEILI(i, NQ, 14, 2) + CENT_JM(i, NQ) * XYJZNEILI(i, NQ, 14, 0) '先算自重应力
                                    For YY = JED + 1 To JED + FJED
                                        If JEOR(i, 1) = JEOR(YY, 1) And JEOR(i, 2) = JEOR(YY, 2) Then
                                            ' g is the difference of the SXZ column for this row
                                            ' (4*NQ+4, so column 4 or 8) between the matching
                                            ' element and element i, plus the matching element's
                                            ' CENT_JM.
                                            g = SXZ(YY, 4 * NQ + 4) - SXZ(i, 4 * NQ + 4) + CENT_JM(YY, NQ)
                                            XYJZNEILI(i, NQ, 14, 0) = XYJZNEILI(i, NQ, 14, 0) + XYJZNEILI(YY, NQ, 14, 0)
                                            XYJZNEILI(i, NQ, 14, 1) = XYJZNEILI(i, NQ, 14, 1) + XYJZNEILI(YY, NQ, 14, 1)
                                            XYJZNEILI(i, NQ, 14, 2) = XYJZNEILI(i, NQ, 14, 2) + XYJZNEILI(YY, NQ, 14, 2) + XYJZNEILI(YY, NQ, 14, 0) * g
                                        End If
                                    Next YY
                                    ' Finally HIGH_Z3 of list position J times the summed
                                    ' component 0 is removed from component 2.
                                    XYJZNEILI(i, NQ, 14, 2) = XYJZNEILI(i, NQ, 14, 2) - HIGH_Z3(J, NQ, 2) * XYJZNEILI(i, NQ, 14, 0)
                                Next NQ

                            End If
                        Next J
                        ' NQ served as the row loop variable above, so it is reset to the first
                        ' concentrated-load slot before the load sections are read.
                        NQ = 1
                    End If
                End If
                ' Each load header is followed by skipping to the element internal force header.
                ' ReadNQM then fills the current slot, and the family counter moves on.
                Do Until EOF(F) '次内力及其它内力
                    k = LineInput(F)
                    If Left(Trim(k), 20) = "********* 集  中  力  荷" Then
                        Do Until Left(Trim(k), 20) = "********* 单  元  内  力" : k = LineInput(F) : Loop
                        Call ReadNQM(F, NQ) : NQ = NQ + 1
                    End If
                    If Left(Trim(k), 23) = "********* 分   布   荷   载" Then
                        Do Until Left(Trim(k), 20) = "********* 单  元  内  力" : k = LineInput(F) : Loop
                        Call ReadNQM(F, FW) : FW = FW + 1
                    End If
                    If Left(Trim(k), 20) = "********* 节  点  强  迫" Then
                        Do Until Left(Trim(k), 20) = "********* 单  元  内  力" : k = LineInput(F) : Loop
                        Call ReadNQM(F, HZ) : HZ = HZ + 1
                    End If
                    If Left(Trim(k), 23) = "********* 温     度     变" Then
                        Call ReadWENDU(F)
                        Do Until Left(Trim(k), 20) = "********* 单  元  内  力" : k = LineInput(F) : Loop
                        Call ReadNQM(F, WD)
                        ' For mode 1 temperature forces are scaled by WDZYXS(WD - 7), so slot 8
                        ' uses coefficient 1 and slot 9 uses coefficient 2.
                        If JPRC = 1 Then
                            For J = 1 To JE1 '乘温度影响线值
                                For i = 0 To 1
                                    For YY = 0 To 2
                                        XYJZNEILI(J, i, WD, YY) = WDZYXS(WD - 7) * XYJZNEILI(J, i, WD, YY)
                                    Next YY
                                Next i
                            Next J
                        End If
                        WD = WD + 1
                    End If
                    ks = Mid(k, 5, 2)
                    ' A line with this label in columns 5-6 starts a vehicle or crowd block. It
                    ' gives the element from columns 1-4, the step from columns 7-8 minus 1 and
                    ' the load type from columns 16-19.
                    If ks = "单元" Then
                        NQ = CInt(Mid(k, 1, 4)) '第NQ单元
                        FW = CInt(Mid(k, 7, 2)) - 1 '第FW荷载梯度
                        ks = Mid(k, 16, 4)
                        HZ = -1 '第HZ 1,2,3,4,5 列车,列车,特种1，人群，人群
                        If ks = "汽车荷载" Then HZ = 0
                        If ks = "挂车荷载" Then HZ = 1
                        If ks = "特种车荷" Then HZ = 2
                        If ks = "满布人群" Then HZ = 3
                        If ks = "步道人群" Then HZ = 4
                        ' An unrecognised load type ends the whole routine.
                        If HZ = -1 Then Exit Sub
                        k = LineInput(F) : k = LineInput(F)
                        For WD = 0 To 5
                            k = LineInput(F)
                            ' Six rows follow two skipped lines. Odd rows are shifted two columns
                            ' right of even rows, so their three 15-character fields start at 23,
                            ' 38 and 53 instead of 21, 36 and 51.
                            If WD Mod 2 = 0 Then
                                XYHZNEILI(NQ, FW, HZ, WD, 0) = CDbl(Mid(k, 21, 15))
                                XYHZNEILI(NQ, FW, HZ, WD, 1) = CDbl(Mid(k, 36, 15))
                                XYHZNEILI(NQ, FW, HZ, WD, 2) = CDbl(Mid(k, 51, 15))
                            Else
                                XYHZNEILI(NQ, FW, HZ, WD, 0) = CDbl(Mid(k, 23, 15))
                                XYHZNEILI(NQ, FW, HZ, WD, 1) = CDbl(Mid(k, 38, 15))
                                XYHZNEILI(NQ, FW, HZ, WD, 2) = CDbl(Mid(k, 53, 15))
                            End If
                        Next WD
                    End If
                    If Left(Trim(k), 9) = "运营阶段整型数组界" Then
                        ' This switches error handling to resume-next for the rest of the routine.
                        ' The header line and the two lines after it are kept in CSYXX.
                        On Error Resume Next : CSYXX(0) = k : CSYXX(1) = LineInput(F) : CSYXX(2) = LineInput(F)
                    End If

                Loop


            End If
        Loop
        Exit Sub
' Any error before the resume-next switch lands here, and the routine ends after the message.
L1:     MsgBox("读取最大内力相应其它内力值时出错！")
    End Sub

    ''' <summary>
    ''' Does nothing unless JC0 and JSYF are both nonzero. After the prestress edge-stress header it
    ''' reads two lines (rows 0 and 1) for each of the Sum2 elements in ElementXX1 order.
    ''' </summary>
    Public Sub ReadYYLSXYL(ByVal F As Integer)
        Dim i As Integer, J As Integer
        Dim k1 As Integer
        Dim alfa As String
        On Error Resume Next
        If JC0 = 0 Or JSYF = 0 Then Exit Sub
        Do Until EOF(F)
            alfa = LineInput(F)
            If Left(Trim(alfa), 21) = "******** 预应力引起截面上下缘应力" Then
                alfa = LineInput(F)
                For i = 1 To Sum2
                    For J = 0 To 1
                        alfa = LineInput(F)
                        ' A short line or a new banner ends the table early.
                        If Len(alfa) < 5 Or Left(Trim(alfa), 2) = "**" Then Exit Sub
                        k1 = ElementXX1(i)
                        ' Values are kept only for elements with JEOR column 15 positive, column
                        ' 16 equal to 0 or 2, and JST0 in [JEOR col 10, JEOR col 11). The line is
                        ' consumed either way, so later elements stay aligned.
                        If JEOR(k1, 15) > 0 And (JEOR(k1, 16) = 0 Or JEOR(k1, 16) = 2) Then
                            If JEOR(k1, 10) <= JST0 And JEOR(k1, 11) > JST0 Then
                                YYLYL(i, J, 0) = CDbl(Mid(alfa, 16, 27))
                                YYLYL(i, J, 1) = CDbl(Mid(alfa, 43, 27))
                            End If
                        End If
                    Next J
                Next i
                Exit Sub
            End If
        Loop
    End Sub

    ''' <summary>
    ''' For modes 1 and 3 with Sum &gt; 0, this reads the temperature table of the section group
    ''' whose number matches jlwdzh(J). It interpolates a value for each of six points per row into
    ''' CENT_Z4(element, row, J, point).
    ''' </summary>
    Public Sub ReadWENDU(ByVal F As Integer)
        Dim i As Integer, J As Integer, NQ As Integer, YY As Integer
        Dim s As String
        Dim jlwd As Integer
        Dim Ka As Integer, i1 As Integer, k1 As Integer
        Dim ss1(20) As Double, ss2(20) As Double, s0 As Double
        On Error Resume Next
        If (JPRC = 1 Or JPRC = 3) And Sum > 0 Then
            s = LineInput(F)
            s = LineInput(F)
            ' The group number is taken from columns 5-6 of the second trimmed line.
            jlwd = CInt(Mid(Trim(s), 5, 2))    '截面尺寸组号
            s = LineInput(F)
            s = LineInput(F)
            For J = 0 To 5
                If jlwd = jlwdzh(J) Then

                    Do Until EOF(F)
                        s = LineInput(F)
' Each candidate line is tested here. A line shorter than 10 characters is an element number line.
L89:                    If Len(s) < 3 Or Left(Trim(s), 2) = "**" Or Left(Trim(s), 6) = "温度作用系数" Then Exit Sub '没找到
                        If Len(s) < 10 Then

                            ' The element number is the line without its last two characters. Only
                            ' elements found in ElementXX1 are processed.
                            k1 = CInt(Mid(s, 1, Len(s) - 2))
                            For NQ = 1 To Sum2
                                If k1 = ElementXX1(NQ) Then
                                    Ka = 0
                                    s = LineInput(F)
                                    Do Until EOF(F)
                                        s = LineInput(F)
                                        If Len(s) < 10 Or Left(Trim(s), 2) = "**" Or Left(Trim(s), 6) = "温度作用系数" Then Exit Do '没找到
                                        Ka = Ka + 1
                                        ' ss1 is the 15-character field ending 30 characters
                                        ' before the line end, and ss2 is the last 15 characters.
                                        ' Ka counts the table rows.
                                        ss1(Ka) = CDbl(Mid(s, Len(s) - 44, 15))
                                        ss2(Ka) = CDbl(Mid(s, Len(s) - 14, 15))
                                    Loop
                                    For i = 0 To 1
                                        For YY = 0 To 5

                                            ' s0 is this point's YINGLI4 value relative to point
                                            ' 0. Each ss1 interval is normalised by the last ss1
                                            ' before testing whether s0 lies inside it.
                                            s0 = YINGLI4(NQ, i, YY, 0) / YINGLI4(NQ, i, 0, 0)
                                            For i1 = 1 To Ka - 1
                                                ss1(0) = ss1(i1) / ss1(Ka)
                                                ss2(0) = ss1(i1 + 1) / ss1(Ka)
                                                ' Example: ss1 = 0, 0.6, 1.2 and ss2 = 10, 4, 0 with
                                                ' s0 = 0.25 give interval 0..0.5 and 10 + (4 -
                                                ' 10)*0.25/0.5 = 7. A later matching interval
                                                ' overwrites an earlier one, and intervals narrower
                                                ' than MINWUCHA are skipped.
                                                If (s0 - ss1(0)) * (s0 - ss2(0)) <= 0 And Math.Abs(ss2(0) - ss1(0)) > MINWUCHA Then
                                                    CENT_Z4(NQ, i, J, YY) = ss2(i1) + (ss2(i1 + 1) - ss2(i1)) * (s0 - ss1(0)) / (ss2(0) - ss1(0))
                                                End If
                                            Next i1
                                        Next YY
                                    Next i
                                    ' The line that ended the table is re-tested at L89, so it may
                                    ' start the next element or end the routine.
                                    GoTo L89
                                End If
                            Next NQ
                        End If
                    Loop
                End If
            Next J

        End If
    End Sub

    ''' <summary>
    ''' Reads a free-format element force table into load slot i of XYJZNEILI. Any read error ends
    ''' it quietly through label 100.
    ''' </summary>
    Public Sub ReadNQM(ByVal F As Integer, ByVal i As Integer)
        Dim J As Integer, NQ As Integer
        Dim s As String

        On Error GoTo 100
        s = LineInput(F)
        Do Until EOF(F)
            Input(F, J)
            ' Negative element numbers are skipped. Zero or numbers above JE1 end the table.
            If J < 0 Then GoTo L0
            If J < 1 Or J > JE1 Then Exit Sub
            Input(F, NQ)
            For NQ = 0 To 2
                Input(F, XYJZNEILI(J, 0, i, NQ)) '弯矩
            Next NQ
            ' Elements above JE0 carry only row 0. Others also have two skipped fields and row 1.
            If J > JE0 Then GoTo L0
            Input(F, NQ) : Input(F, NQ) '轴力
            For NQ = 0 To 2
                Input(F, XYJZNEILI(J, 1, i, NQ))
            Next NQ
L0:     Loop
100:
        Exit Sub
    End Sub

End Module
