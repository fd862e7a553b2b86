' Writes the combined-stress part of a text report to file number FB in three passes, each with
' one block per load combination 1..JCO0: principal stresses at six points over the section
' height, extremes at the top and bottom edges, and tendon stresses at both ends of each element.
' Each pass builds stresses the same way. Distributed-load cases from XYHZNEILI are enveloped and
' summed, then concentrated and temperature cases from XYJZNEILI and CENT_Z4 are added as the
' JNCO(K, kq) code directs. The sum is then scaled by 0.001 and the prestress stress from YINGLI4
' or GJYL4 is added. JPRC picks which extreme is tracked and checked against a strength from
' HNTBZHQD or GJBZHQD: the largest value under 3, the smallest under 1. With JPRC = 1, the edge
' prestress in YINGLI4 is changed in place between the first and second pass, so the second pass
' and any later reader see the changed values.
Imports Microsoft.VisualBasic.FileSystem

Partial Module READWRITE2D

    ''' <summary>
    ''' ZDNQM is read only in the edge pass, and only for elements past JE0 - JSCB. Its indices are
    ''' combination, J, element end, a fourth index held at 0, and side jp 0..1.
    ''' </summary>
    Public Sub zuheyingli4(ByVal FB As Integer, ByVal ZDNQM(,,,,,) As Double)
        Dim M As Integer, I As Integer, J As Integer, K As Integer, jp As Integer, kr As Integer
        Dim kp() As Integer, kn() As Integer, kq As Integer
        Dim wcy As Double, X2 As Double, Z1 As Double, Z2 As Double, mclx As Double, ax As Double
        Dim ZS As String, ZQ As String
        ' In the first pass, slot 0 holds the current term and slots 1..4 the four combinations:
        ' largest normal stress, smallest normal stress, largest shear and smallest shear. Each
        ' combination carries its companion value in the other array. Slots 5..8 hold the per-load
        ' envelope, and slot 5 is later reused for the principal stresses.
        Dim FIJX(8) As Double, FIJXCP(8) As Double
        Dim JE4 As Integer

        'Start--20061008-------------------------------------------------------------
        Dim csj0 As Double
        'End--20061008---------------------------------------------------------------

        ReDim kp(2), kn(2)
        ' Any runtime error ends the report with a line giving the error. Division of Doubles by
        ' a zero section value gives Infinity or NaN, not an error.
        On Error GoTo ZuheyingliError

        PrintLine(FB, " ")
        PrintLine(FB, "                    ******** 截面沿高度分布六点组合应力 ********")
        For K = 1 To JCO0
            ' These sentinels are reset for every combination, so the extremes reported below are
            ' found within one combination only.
            wcy = -1000
            csj0 = 1000  '20070931
            PrintLine(FB, " ")
            PrintLine(FB, "  荷载组合" & FORMATI(K, 2))
            PrintLine(FB, " ")
            PrintLine(FB, "  编号 到下缘距离        σcy    σcx_max τ_σcx_max    σcx_min τ_σcx_min       τmax    σ_τmax       τmin    σ_τmin    σtp_min    σcp_max")  '20061008

            For J = 1 To Sum2
                I = ElementXX1(J)
                ' Elements numbered above JE0 - JSCB are left out of the six-point pass and are
                ' handled separately in the edge pass.
                If I > 0 And I <= (JE0 - JSCB) Then

                    For JE4 = 0 To 1

                        PrintLine(FB, FORMATI(I, 4) & "单元" & FORMATI(JE4 + 1, 2) & "节点")
                        ZS = "" : M = 0
                        Do
                            ' Z1 is the point's height above the lower edge minus HIGH_Z3 column
                            ' 2, so the normal stress below varies linearly with it.
                            Z1 = YINGLI4(J, JE4, M, 0) - HIGH_Z3(I, JE4, 2)
                            ax = YINGLI4(J, JE4, M, 4)
                            Z2 = YINGLI4(J, JE4, M, 5)

                            For kq = 1 To 4
                                FIJX(kq) = 0 : FIJXCP(kq) = 0
                            Next
                            ' Case kq = 5 has no flag of its own and is included whenever case 1
                            ' is, reading XYHZNEILI row 4.
                            For kq = 1 To 5
                                If (kq < 5 And JNCO(K, kq) > 0) Or _
                                   (kq = 5 And JNCO(K, 1) > 0) Then
                                    For kr = 5 To 8
                                        ' The envelope starts at 0, not at a sentinel, so its
                                        ' maximum is never below zero and its minimum never above.
                                        ' A load whose six values are all negative therefore adds
                                        ' nothing to the maximum combination.
                                        FIJX(kr) = 0 : FIJXCP(kr) = 0
                                    Next
                                    For kr = 0 To 5  '平面荷载"
                                        ' Normal stress is XYHZNEILI column 0 over HIGH_Z3 column
                                        ' 0, plus Z1 times column 2 over HIGH_Z3 column 1.
                                        X2 = XYHZNEILI(I, JE4, kq - 1, kr, 0) / HIGH_Z3(I, JE4, 0) + Z1 * XYHZNEILI(I, JE4, kq - 1, kr, 2) / HIGH_Z3(I, JE4, 1)
                                        mclx = XYHZNEILI(I, JE4, kq - 1, kr, 1)

                                        FIJX(0) = X2
                                        ' Shear is computed only at the interior points 1..4. At
                                        ' points 0 and 5, the top and bottom, it is taken as zero.
                                        If M > 0 And M < 5 Then
                                            FIJXCP(0) = Z2 * mclx / ax / HIGH_Z3(I, JE4, 1)
                                        Else
                                            FIJXCP(0) = 0
                                        End If
                                        '20070930按桩法
                                        If kr < 2 Or kr > 3 Then
                                            ' Values kr 0, 1, 4 and 5 decide the extremes by
                                            ' normal stress, and kr 2 and 3 decide them by shear.
                                            ' The companion value from the same kr travels with
                                            ' the chosen one.
                                            If FIJX(0) > FIJX(5) Then FIJX(5) = FIJX(0) : FIJXCP(5) = FIJXCP(0)
                                            If FIJX(0) < FIJX(6) Then FIJX(6) = FIJX(0) : FIJXCP(6) = FIJXCP(0)
                                        Else
                                            If FIJXCP(0) > FIJXCP(7) Then FIJX(7) = FIJX(0) : FIJXCP(7) = FIJXCP(0)
                                            If FIJXCP(0) < FIJXCP(8) Then FIJX(8) = FIJX(0) : FIJXCP(8) = FIJXCP(0)
                                        End If
                                    Next
                                    ' The envelope of this distributed load is folded into the
                                    ' four combinations: slot 1 takes 5, 2 takes 6, 3 takes 7 and
                                    ' 4 takes 8.
                                    For kr = 1 To 4
                                        FIJX(kr) = FIJX(kr) + FIJX(kr + 4)
                                        FIJXCP(kr) = FIJXCP(kr) + FIJXCP(kr + 4)
                                    Next
                                End If
                            Next
                            '集中荷载"
                            For kq = 5 To 17
                                If JNCO(K, kq) > 0 Then
                                    ' Concentrated cases kq 5..17 map to XYJZNEILI rows 1..13 and
                                    ' use the same stress formula as the distributed loads.
                                    FIJX(0) = XYJZNEILI(I, JE4, kq - 4, 0) / HIGH_Z3(I, JE4, 0) + Z1 * XYJZNEILI(I, JE4, kq - 4, 2) / HIGH_Z3(I, JE4, 1)
                                    If M > 0 And M < 5 Then
                                        FIJXCP(0) = Z2 * Common2D.XYJZNEILI(I, JE4, kq - 4, 1) / ax / HIGH_Z3(I, JE4, 1)
                                    Else
                                        FIJXCP(0) = 0
                                    End If

                                    '20060706ADD
                                    If kq > 11 Then
                                        ' Cases kq 12..17 add temperature stress for every jp with
                                        ' jlwdzh(jp) = kq - 11, so more than one jp can add. The
                                        ' factor 1000 offsets the later 0.001 scaling: a CENT_Z4
                                        ' value of 0.5 adds 500 here and ends up as 0.5.
                                        For jp = 0 To 5
                                            If (kq - 11 = jlwdzh(jp)) Then
                                                FIJX(0) = FIJX(0) + 1000 * Common2D.CENT_Z4(J, JE4, jp, M)
                                            End If
                                        Next
                                        If JPRC = 1 Then
                                            FIJX(0) = FIJX(0) * WDZYXS(kq - 11)
                                        End If
                                    End If

                                    ' Code 1 adds the case to all four combinations whatever its
                                    ' sign.
                                    If JNCO(K, kq) = 1 Then '集中组
                                        '静活载组合(+)
                                        For kr = 1 To 4
                                            FIJX(kr) = FIJX(kr) + FIJX(0)
                                            FIJXCP(kr) = FIJXCP(kr) + FIJXCP(0)
                                        Next
                                    End If

                                    ' Code 2 adds the case only where it raises the maximum or
                                    ' lowers the minimum. The normal stress decides slots 1 and 2
                                    ' and the shear decides slots 3 and 4. A case with normal
                                    ' stress exactly 0 goes to slot 2.
                                    If JNCO(K, kq) = 2 Then

                                        If FIJX(0) > 0 Then  '静活载组合(+)'"
                                            FIJX(1) = FIJX(1) + FIJX(0)
                                            FIJXCP(1) = FIJXCP(1) + FIJXCP(0)
                                        Else        '静活载组合(-)'"
                                            FIJX(2) = FIJX(2) + FIJX(0)
                                            FIJXCP(2) = FIJXCP(2) + FIJXCP(0)
                                        End If

                                        If FIJXCP(0) > 0 Then
                                            FIJXCP(3) = FIJXCP(3) + FIJXCP(0) : FIJX(3) = FIJX(3) + FIJX(0)
                                        Else
                                            FIJXCP(4) = FIJXCP(4) + FIJXCP(0) : FIJX(4) = FIJX(4) + FIJX(0)
                                        End If
                                    End If
                                End If
                            Next kq

                            '预应力组合
                            For kq = 1 To 4
                                ' The load sums are scaled by 0.001 before the prestress stress in
                                ' YINGLI4 column 2 (normal) and column 3 (shear) is added.
                                FIJX(kq) = 0.001 * FIJX(kq) + YINGLI4(J, JE4, M, 2)
                                FIJXCP(kq) = 0.001 * FIJXCP(kq) + YINGLI4(J, JE4, M, 3)
                            Next
                            ' Slot 5 is reused as a sentinel pair for the principal stresses over
                            ' the four combinations: FIJX(5) for the largest and FIJXCP(5) for the
                            ' smallest.
                            FIJX(5) = -10000 : FIJXCP(5) = 10000
                            For kq = 1 To 4
                                mclx = YINGLI4(J, JE4, M, 1)
                                ' This is the Mohr-circle radius with σy = YINGLI4 column 1. For
                                ' example, σx = 3, σy = 1 and τ = 1 give a radius of sqrt(1 + 1) =
                                ' 1.414, so the principal stresses are 2 + 1.414 = 3.414 and 2 -
                                ' 1.414 = 0.586.
                                FIJXCP(0) = Math.Sqrt(0.25 * (FIJX(kq) - mclx) * (FIJX(kq) - mclx) + FIJXCP(kq) * FIJXCP(kq))
                                FIJX(0) = 0.5 * (FIJX(kq) + mclx) + FIJXCP(0)
                                If FIJX(0) > FIJX(5) Then FIJX(5) = FIJX(0)
                                FIJX(0) = 0.5 * (FIJX(kq) + mclx) - FIJXCP(0)
                                If FIJX(0) < FIJXCP(5) Then FIJXCP(5) = FIJX(0)
                            Next

                            ' The column order follows the header above: shear columns 3 and 4
                            ' print the shear before its normal stress, and the smallest principal
                            ' stress prints before the largest.
                            ZS = FORMATI(M + 1, 5) & FORMATR(YINGLI4(J, JE4, M, 0), 12, 4) & _
                                 FORMATR(YINGLI4(J, JE4, M, 1), 12, 4) & FORMATR(FIJX(1), 12, 4) & _
                                 FORMATR(FIJXCP(1), 12, 4) & FORMATR(FIJX(2), 12, 4) & FORMATR(FIJXCP(2), 12, 4) & _
                                 FORMATR(FIJXCP(3), 12, 4) & FORMATR(FIJX(3), 12, 4) & FORMATR(FIJXCP(4), 12, 4) & FORMATR(FIJX(4), 12, 4) & _
                                 FORMATR(FIJXCP(5), 12, 4) & FORMATR(FIJX(5), 12, 4)
                            PrintLine(FB, ZS)

                            '20061025
                            If Not I > JED Then
                                ' Only elements up to JED take part in the check. The location M +
                                ' 1, element and node is kept for the summary line. kp and kn are
                                ' not reset between combinations.
                                If wcy < FIJX(5) And JPRC = 3 Then
                                    wcy = FIJX(5)
                                    kp(0) = M + 1 : kp(1) = I : kp(2) = JE4 + 1
                                End If
                                If csj0 > FIJXCP(5) And JPRC = 1 Then
                                    csj0 = FIJXCP(5)
                                    kn(0) = M + 1 : kn(1) = I : kn(2) = JE4 + 1
                                End If
                            End If
                            M = M + 1
                        Loop While M <= 5

                    Next JE4
                End If
            Next
            PrintLine(FB, " ")
            If JPRC = 1 Then
                ' Under JPRC = 1 the smallest principal stress is printed under the
                ' principal-tension label, so tension is negative in these sums.
                PrintLine(FB, "         桥面系单元最大主拉应力=" & Format(csj0, "0.000") & "  (" & kn(1) & " 单元 " & kn(2) & " 节点 " & kn(0) & " 号位置)")

                ' JE4 is reused as the material index once the node loop has ended. The printed
                ' strength is read from wcy after the call, so the tracked extreme must be printed
                ' first, as it is above.
                JE4 = JEOR(kn(1), 5)
                Call HNTBZHQD(SEG(JE4, 5), Z1, mclx, wcy, ax)
                PrintLine(FB, "  该单元混凝土抗拉强度标准值ftk=" & Format(wcy, "0.00") & "   (桥规 JTG D62-2004 6.3.1 规定:全预应力混凝土预制构件最大主拉应力≤0.6ftk=" & Format(0.6 * wcy, "0.00") & ",预制构件最大主拉应力≤0.4ftk=" & Format(0.4 * wcy, "0.00") & ")")
            Else
                PrintLine(FB, "         桥面系单元最大主压应力=" & Format(wcy, "0.000") & "  (" & kp(1) & " 单元 " & kp(2) & " 节点 " & kp(0) & " 号位置)")

                JE4 = JEOR(kp(1), 5)
                Call HNTBZHQD(SEG(JE4, 5), Z1, wcy, mclx, ax)
                PrintLine(FB, "  该单元混凝土抗压强度标准值fck=" & Format(wcy, "0.00") & "   (桥规 JTG D62-2004 7.1.6 规定:最大主压应力≤0.6fck=" & Format(0.6 * wcy, "0.00") & ")")
            End If
        Next
        PrintLine(FB, " ")
        PrintLine(FB, "                    ********* 组    合    应    力 (MPa) *********")


        ' X2 is YYLXS - 1, so each edge prestress moves by that fraction of YYLYL. For example,
        ' YYLXS = 0.8 changes it by -0.2 × YYLYL. Only points 0 and 5 are changed, and they are
        ' the only points the edge pass reads.
        X2 = YYLXS - 1
        If JPRC = 1 Then
            For J = 1 To Sum2
                For JE4 = 0 To 1
                    YINGLI4(J, JE4, 0, 2) = YINGLI4(J, JE4, 0, 2) + YYLYL(J, JE4, 0) * X2
                    YINGLI4(J, JE4, 5, 2) = YINGLI4(J, JE4, 5, 2) + YYLYL(J, JE4, 1) * X2
                Next
            Next
        End If



        For K = 1 To JCO0
            wcy = -1000 : csj0 = 1000
            PrintLine(FB, " ")
            PrintLine(FB, "  荷载组合" & FORMATI(K, 2))
            PrintLine(FB, "  单元号  节点号                     上缘                    下缘")
            PrintLine(FB, "                                最大        最小        最大        最小")
            For J = 1 To Sum2
                I = ElementXX1(J)
                ' This pass covers every element up to JE0. Those above JE0 - JSCB take the ZDNQM
                ' branch below.
                If I > 0 And I <= JE0 Then
                    For JE4 = 0 To 1

                        ZS = FORMATI(I, 8) & FORMATI(JE4 + 1, 8) & "        " : M = 0
                        Dim v1 As Boolean
                        ' M takes the values 0 and 5 only, giving the top-edge pair and then the
                        ' bottom-edge pair on one printed line.
                        Do
                            'Start--20061025------------------------------------------------------------------------
                            If Not I > (JE0 - JSCB) Then
                                'End--20061025--------------------------------------------------------------------------
                                Z1 = YINGLI4(J, JE4, M, 0) - HIGH_Z3(I, JE4, 2)
                                FIJX(1) = 0 : FIJX(2) = 0

                                '20071002
                                v1 = False

                                For kq = 1 To 5
                                    If (kq < 5 And JNCO(K, kq) > 0) Or _
                                       (kq = 5 And JNCO(K, 1) > 0) Then

                                        ' As in the first pass, the envelope starts at 0. The
                                        ' shear cases jp 2 and 3 are ignored here because only
                                        ' normal stress is reported.
                                        FIJX(3) = 0 : FIJX(4) = 0
                                        For jp = 0 To 5
                                            X2 = XYHZNEILI(I, JE4, kq - 1, jp, 0) / HIGH_Z3(I, JE4, 0) + Z1 * XYHZNEILI(I, JE4, kq - 1, jp, 2) / HIGH_Z3(I, JE4, 1)
                                            FIJX(0) = X2
                                            If jp < 2 Or jp > 3 Then
                                                If FIJX(0) > FIJX(3) Then FIJX(3) = FIJX(0)
                                                If FIJX(0) < FIJX(4) Then FIJX(4) = FIJX(0)
                                            End If
                                        Next

                                        For jp = 1 To 2
                                            FIJX(jp) = FIJX(jp) + FIJX(jp + 2)
                                        Next
                                    End If
                                Next kq

                                For kq = 5 To 17
                                    If JNCO(K, kq) > 0 Then
                                        FIJX(0) = XYJZNEILI(I, JE4, kq - 4, 0) / HIGH_Z3(I, JE4, 0) + Z1 * XYJZNEILI(I, JE4, kq - 4, 2) / HIGH_Z3(I, JE4, 1)

                                        If kq > 11 Then
                                            For jp = 0 To 5
                                                If (kq - 11 = jlwdzh(jp)) Then
                                                    FIJX(0) = FIJX(0) + 1000 * Common2D.CENT_Z4(J, JE4, jp, M)
                                                End If
                                            Next
                                            If JPRC = 1 Then
                                                FIJX(0) = FIJX(0) * WDZYXS(kq - 11)
                                            End If
                                        End If

                                        If JNCO(K, kq) = 1 Then
                                            For jp = 1 To 2
                                                FIJX(jp) = FIJX(jp) + FIJX(0)
                                            Next
                                        End If
                                        If JNCO(K, kq) = 2 Then
                                            If FIJX(0) > 0 Then
                                                FIJX(1) = FIJX(1) + FIJX(0)
                                            Else
                                                FIJX(2) = FIJX(2) + FIJX(0)
                                            End If
                                        End If
                                    End If
                                Next kq

                                '预应力组合
                                For kq = 1 To 2
                                    FIJX(kq) = 0.001 * FIJX(kq) + YINGLI4(J, JE4, M, 2)
                                Next

                                If Not I > JED Then '若为上部结构单元,则不计算桥墩部分的单元
                                    If wcy < FIJX(1) And JPRC = 3 Then
                                        wcy = FIJX(1)
                                        kp(1) = I : kp(2) = JE4 + 1
                                    End If

                                    If csj0 > FIJX(2) And JPRC = 1 Then
                                        csj0 = FIJX(2)
                                        kn(1) = I : kn(2) = JE4 + 1
                                    End If
                                End If
                            Else
                                ' Here the stress is the prestress plus ZDNQM over HIGH_Z3 column
                                ' 0 on each of the two sides jp. The larger and smaller values are
                                ' kept, and no distributed or concentrated cases are used.
                                FIJX(1) = -100000 : FIJX(2) = 100000 '"桥墩单元"
                                kq = 0
                                For jp = 0 To 1     '"桥墩沿截面高度方向循环"
                                    FIJX(0) = YINGLI4(J, JE4, M, 2) + ZDNQM(K, J, JE4, kq, jp, 0) / HIGH_Z3(I, JE4, 0)
                                    If FIJX(0) > FIJX(1) Then FIJX(1) = FIJX(0)
                                    If FIJX(0) < FIJX(2) Then FIJX(2) = FIJX(0)
                                Next
                                ' These elements are not limited to JED. Under JPRC = 3 their
                                ' smallest value feeds the second summary figure.
                                If csj0 > FIJX(2) And JPRC = 3 Then
                                    csj0 = FIJX(2)
                                    kn(1) = I : kn(2) = JE4 + 1
                                End If
                            End If

                            ZS = ZS & FORMATR(FIJX(1), 12, 4) & FORMATR(FIJX(2), 12, 4)
                            ' Stepping by 5 makes the loop run exactly twice, for M = 0 and then M
                            ' = 5.
                            M = M + 5
                        Loop While M <= 5

                        PrintLine(FB, ZS)
                    Next JE4
                End If
            Next
            PrintLine(FB, " ")
            If JPRC = 1 Then
                PrintLine(FB, "  桥面系单元正截面最大换算拉应力（含预压力折减）=" & Format(csj0, "0.000") & "  (" & kn(1) & " 单元 " & kn(2) & " 节点)")
                PrintLine(FB, "  桥规 JTG D62-2004 6.3.1 规定:全预应力混凝土预制构件正截面换算应力应大于 0")
            Else
                ' Under JPRC = 3 two checks are printed. The largest edge stress is checked
                ' against 0.5 × fck for its element's material, and the ZDNQM extreme against 0.4
                ' × fpk from GJBZHQD.
                JE4 = JEOR(kp(1), 5)
                PrintLine(FB, "    桥面系单元正截面最大压应力=" & Format(wcy, "0.000") & "  (" & kp(1) & " 单元 " & kp(2) & " 节点)")
                Call HNTBZHQD(SEG(JE4, 5), Z1, wcy, mclx, ax)
                PrintLine(FB, " 该单元混凝土抗压强度标准值fck=" & Format(wcy, "0.00") & "   (桥规 JTG D62-2004 7.1.5 规定:正截面最大压应力≤0.5fck=" & Format(0.5 * wcy, "0.00") & ")")
                PrintLine(FB, "            拉索单元最大拉应力=" & Format(csj0, "0.000") & "  (" & kn(1) & " 单元 " & kn(2) & " 节点")
                JE4 = JEOR(kn(1), 5)
                wcy = GJBZHQD(SEG(JE4, 5))
                PrintLine(FB, "   该单元拉索抗拉强度标准值fpk= " & Format(wcy, "0.00") & "   (桥规 JTj 027-96 4.3.1 规定:拉索容许拉应力为0.4fpk=" & Format(0.4 * wcy, "0.00") & ")")
            End If
        Next K
        ' The tendon pass runs only when both JSYF and JC0 are nonzero.
        If JSYF = 0 Or JC0 = 0 Then Exit Sub

        PrintLine(FB, " ")
        PrintLine(FB, "        ********* 每 个 单 元 两 端 钢 束 应 力 *********")
        For K = 1 To JCO0
            ' wcy starts at 0, so the reported maximum is never negative. If no bar is found, kp
            ' still holds its earlier location.
            wcy = 0
            PrintLine(FB, " ")
            PrintLine(FB, "  荷载组合" & FORMATI(K, 2))
            For J = 1 To Sum2
                I = ElementXX1(J)
                If Not I > (JE0 - JSCB) Then

                    For JE4 = 0 To 1

                        ZS = "               钢筋编号:"
                        ZQ = "               钢筋应力:"
                        FIJXCP(0) = SEG(JEOR(I, 5), 1)
                        ' JMK3 index 0 holds the bar count for this end, and indices 1..count hold
                        ' the bar numbers. A count of 0 skips the loop.
                        For M = 1 To JMK3(J, JE4, 0)
                            FIJXCP(1) = SCAA(JTCN(JMK3(J, JE4, M), 2), 3) / FIJXCP(0)
                            ' Z1 uses the bar's own height in GJYL4 column 1 instead of a section
                            ' point.
                            Z1 = GJYL4(J, JE4, M, 1) - HIGH_Z3(I, JE4, 2)
                            FIJX(1) = 0 : FIJX(2) = 0
                            For kq = 1 To 5
                                If (kq < 5 And JNCO(K, kq) > 0) Or _
                                   (kq = 5 And JNCO(K, 1) > 0) Then
                                    ' Unlike the first two passes, the envelope starts at ±100000,
                                    ' so it is the true largest and smallest of the four cases
                                    ' even when all share one sign.
                                    FIJX(3) = -100000 : FIJX(4) = 100000
                                    For jp = 0 To 5
                                        X2 = XYHZNEILI(I, JE4, kq - 1, jp, 0) / HIGH_Z3(I, JE4, 0) + Z1 * XYHZNEILI(I, JE4, kq - 1, jp, 2) / HIGH_Z3(I, JE4, 1)

                                        FIJX(0) = X2
                                        If jp < 2 Or jp > 3 Then
                                            If FIJX(0) > FIJX(3) Then FIJX(3) = FIJX(0)
                                            If FIJX(0) < FIJX(4) Then FIJX(4) = FIJX(0)
                                        End If
                                    Next
                                    For jp = 1 To 2
                                        FIJX(jp) = FIJX(jp) + FIJX(jp + 2)
                                    Next
                                End If
                            Next

                            For kq = 5 To 17
                                If JNCO(K, kq) > 0 Then
                                    FIJX(0) = XYJZNEILI(I, JE4, kq - 4, 0) / HIGH_Z3(I, JE4, 0) + Z1 * XYJZNEILI(I, JE4, kq - 4, 2) / HIGH_Z3(I, JE4, 1)

                                    If kq > 11 Then
                                        For jp = 0 To 5
                                            If (kq - 11 = jlwdzh(jp)) Then
                                                ' M is the bar here, not a section point: the
                                                ' temperature stress is interpolated at the bar's
                                                ' distance to the bottom edge between the two
                                                ' section points (0 at the top, 5 at the bottom)
                                                ' around it.
                                                For kr = 0 To 4
                                                    ' For example, with points at 1.2 and 0.8, a bar at
                                                    ' 0.9 and CENT_Z4 values 2 and 1, the stress is 1 +
                                                    ' (2 - 1) × 0.1 / 0.4 = 1.25, which becomes 1250
                                                    ' before scaling. Intervals no taller than MINWUCHA
                                                    ' are skipped. A bar outside every interval gets no
                                                    ' temperature stress.
                                                    X2 = YINGLI4(J, JE4, kr, 0) - YINGLI4(J, JE4, kr + 1, 0)
                                                    If GJYL4(J, JE4, M, 1) <= YINGLI4(J, JE4, kr, 0) And GJYL4(J, JE4, M, 1) >= YINGLI4(J, JE4, kr + 1, 0) And X2 > MINWUCHA Then
                                                        FIJX(0) = FIJX(0) + 1000 * (Common2D.CENT_Z4(J, JE4, jp, kr + 1) + (Common2D.CENT_Z4(J, JE4, jp, kr) - Common2D.CENT_Z4(J, JE4, jp, kr + 1)) * (GJYL4(J, JE4, M, 1) - YINGLI4(J, JE4, kr + 1, 0)) / X2)
                                                        Exit For
                                                    End If
                                                Next
                                            End If
                                        Next
                                        If JPRC = 1 Then
                                            FIJX(0) = FIJX(0) * WDZYXS(kq - 11)
                                        End If
                                    End If

                                    If JNCO(K, kq) = 1 Then
                                        For jp = 1 To 2
                                            FIJX(jp) = FIJX(jp) + FIJX(0)
                                        Next
                                    End If
                                    If JNCO(K, kq) = 2 Then
                                        If FIJX(0) > 0 Then
                                            FIJX(1) = FIJX(1) + FIJX(0)
                                        Else
                                            FIJX(2) = FIJX(2) + FIJX(0)
                                        End If
                                    End If
                                End If
                            Next kq

                            '预应力组合
                            FIJX(0) = 0
                            For kq = 1 To 2
                                FIJX(kq) = 0.001 * FIJXCP(1) * FIJX(kq) + GJYL4(J, JE4, M, 0)  '"20060210  5.14,5.15自方程改为文本"
                                ' FIJX(0) was set to 0 above, so the printed stress is the larger
                                ' of the two combinations, or 0 if both are negative.
                                If FIJX(0) < FIJX(kq) Then FIJX(0) = FIJX(kq)
                            Next
                            ZS = ZS & FORMATI(JMK3(J, JE4, M), 10)  '"20060210  100改为NX"
                            ZQ = ZQ & FORMATR(FIJX(0), 10, 2)
                            If FIJX(0) > wcy Then
                                wcy = FIJX(0)
                                kp(0) = JMK3(J, JE4, M) : kp(1) = I : kp(2) = JE4 + 1
                            End If
                        Next
                        ' ZS grows beyond its fixed prefix only when a bar number has been added,
                        ' so an end with no bars prints nothing.
                        If Len(ZS) > 20 Then
                            PrintLine(FB, FORMATI(I, 4) & "单元" & FORMATI(JE4 + 1, 2) & "节点")
                            PrintLine(FB, ZS)
                            PrintLine(FB, ZQ)
                        End If

                    Next JE4

                End If
            Next
            PrintLine(FB, " ")
            PrintLine(FB, "               钢筋最大拉应力=" & Format(wcy, "0.00") & "  (" & kp(1) & " 单元 " & kp(2) & " 节点 " & kp(0) & " 号钢筋)")
            ' The strength is found through the bar number at the governing location: bar number
            ' to JTCN column 2, then to SCAA column 9.
            M = JTCN(kp(0), 2)
            wcy = GJBZHQD(SCAA(M, 9))
            ' Strengths below 1000 are checked against 0.80 fpk and the others against 0.65 fpk.
            ' For example, 785 gives a limit of 628.00 and 1860 gives 1209.00.
            If wcy < 1000 Then
                PrintLine(FB, "  该钢筋钢筋抗拉强度标准值fpk=" & Format(wcy, "0.00") & "  (桥规 JTG D62-2004 7.1.5 规定:钢筋最大拉应力≤0.80fpk=" & Format(0.8 * wcy, "0.00") & ")")
            Else
                PrintLine(FB, "  该钢筋钢筋抗拉强度标准值fpk=" & Format(wcy, "0.00") & "  (桥规 JTG D62-2004 7.1.5 规定:钢筋最大拉应力≤0.65fpk=" & Format(0.65 * wcy, "0.00") & ")")
            End If
        Next K
        ' Leaving here keeps the normal path from running into the error lines below.
        Exit Sub

ZuheyingliError:
        ' The handler writes one line at the point where the report stopped, so any block already
        ' written is left in the file as it is.
        PrintLine(FB, " ")
        PrintLine(FB, "  组合应力计算出错,以上结果不完整: " & Err.Description)
    End Sub

End Module
