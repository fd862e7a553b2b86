' Merges overlapping elements into composite sections and lists the active elements, and maps
' design strengths to concrete grades and standard steel strengths, plus a section width.
' ZuheJiemian works on the shared JEOR and SXZ tables. It matches elements 1..JED against elements
' JED+1..JE0 on the same node pair, folds a matching later element into the earlier one and drops
' it from the active set. On request it fills ElementXX and ElementXX1, counted by Sum and Sum2.
' HBFQMXDY is set whenever a swap or merge happened. SectionWidth reads the JiemianTX point table
' over XIANSHU rows.
Partial Module READWRITE2D
    Public Sub ZuheJiemian(ByVal SumYN As Boolean)
        ' Any runtime error jumps to label 1 and shows the message, so the tables may be left
        ' partly changed.
        On Error GoTo 1
        HBFQMXDY = False
        Dim Ymax As Double, JJ As Integer, LL As Integer, ii As Integer, SortDD1 As Integer, SortDD2 As Integer
        ' When JOUT(21) is 1, an early element JJ (column 11 not above JST0) takes over the row of
        ' a later element LL. LL must share JJ's node pair in the same order, have column 11 above
        ' JST0, and have SXZ columns 3 and 7 within WUCHA100 of JJ's. LL keeps JJ's old column 11,
        ' so the two swap roles, and CYDY records JJ, that old value and LL.
        If JOUT(21) = 1 Then
            kCYDY = 0
            For JJ = 1 To JED
                If JEOR(JJ, 11) <= JST0 Then
                    For LL = JED + 1 To JE0
                        If JEOR(LL, 11) > JST0 And JEOR(LL, 1) = JEOR(JJ, 1) And JEOR(LL, 2) = JEOR(JJ, 2) Then
                            If Math.Abs(SXZ(LL, 3) - SXZ(JJ, 3)) < WUCHA100 And Math.Abs(SXZ(LL, 7) - SXZ(JJ, 7)) < WUCHA100 Then
                                SortDD1 = JEOR(JJ, 11)
                                ' Columns 1 to 18 of JEOR are copied, so JJ's column 11 becomes
                                ' LL's value above JST0.
                                For ii = 1 To 1 + 17
                                    JEOR(JJ, ii) = JEOR(LL, ii)
                                Next ii
                                JEOR(LL, 11) = SortDD1
                                For ii = 1 To 8
                                    SXZ(JJ, ii) = SXZ(LL, ii)
                                Next ii
                                HBFQMXDY = True
                                kCYDY = kCYDY + 1
                                CYDY(kCYDY, 0) = JJ
                                CYDY(kCYDY, 1) = SortDD1
                                CYDY(kCYDY, 2) = LL
                            End If
                        End If
                    Next
                End If
            Next
        End If
        If SumYN = True Then
            Sum = 0 : Sum2 = 0
        End If
        Ymax = 0
        For LL = 1 To JE0
            ' An element is active when column 15 is positive, column 10 is at most JST0 and
            ' column 11 is above it. For example, with JST0 = 3, column 10 = 2 and column 11 = 5
            ' counts.
            If JEOR(LL, 15) > 0 And JEOR(LL, 10) <= JST0 And JEOR(LL, 11) > JST0 Then
                If LL > JED And JOUT(21) = 1 Then
                    For JJ = 1 To JED
                        If (JEOR(LL, 1) = JEOR(JJ, 1) And JEOR(LL, 2) = JEOR(JJ, 2)) Or (JEOR(LL, 1) = JEOR(JJ, 2) And JEOR(LL, 2) = JEOR(JJ, 1)) Then
                            ' If LL runs the other way, e.g. nodes (9,5) against JJ's (5,9),
                            ' SortDD1 becomes 7. LL's columns 7 and 8 are then compared with JJ's
                            ' 3 and 4, and LL's 3 and 4 with JJ's 7 and 8.
                            If JEOR(LL, 1) = JEOR(JJ, 1) Then
                                SortDD1 = 3 : SortDD2 = 7
                            Else
                                SortDD1 = 7 : SortDD2 = 3
                            End If
                            ' JJ's columns 3 and 7 only grow and 4 and 8 only shrink, so JJ takes
                            ' the envelope of both elements. Ymax keeps the largest rise, e.g. 0.5
                            ' raised to 0.8 gives 0.3.
                            If SXZ(LL, SortDD1) > SXZ(JJ, 3) Then
                                If SXZ(LL, SortDD1) - SXZ(JJ, 3) > Ymax Then
                                    Ymax = SXZ(LL, SortDD1) - SXZ(JJ, 3)
                                End If
                                SXZ(JJ, 3) = SXZ(LL, SortDD1)
                            End If
                            If SXZ(LL, SortDD2) > SXZ(JJ, 7) Then
                                If SXZ(LL, SortDD2) - SXZ(JJ, 7) > Ymax Then
                                    Ymax = SXZ(LL, SortDD2) - SXZ(JJ, 7)
                                End If
                                SXZ(JJ, 7) = SXZ(LL, SortDD2)
                            End If
                            If SXZ(LL, SortDD1 + 1) < SXZ(JJ, 4) Then
                                SXZ(JJ, 4) = SXZ(LL, SortDD1 + 1)
                            End If
                            If SXZ(LL, SortDD2 + 1) < SXZ(JJ, 8) Then
                                SXZ(JJ, 8) = SXZ(LL, SortDD2 + 1)
                            End If
                            HBFQMXDY = True
                            ' Setting column 11 below JST0 removes LL from the active test on
                            ' later calls, and the jump skips counting it now. Only the first
                            ' matching JJ absorbs LL.
                            JEOR(LL, 11) = JST0 - 1
                            GoTo 2
                        End If
                    Next JJ
                End If
                If SumYN = True Then
                    Sum = Sum + 1 : ElementXX(Sum) = LL
                    ' Elements with column 16 equal to 0 or 2 also go into ElementXX1.
                    If (JEOR(LL, 16) = 0 Or JEOR(LL, 16) = 2) And JEOR(LL, 16) <> 4 Then
                        Sum2 = Sum2 + 1 : ElementXX1(Sum2) = LL
                    End If
                End If
            End If
2:
        Next LL
        Exit Sub
1:
        MsgBox("组合截面合成时出错！")
    End Sub
    '获取混凝土强度等级
    Public Sub HNTBZHQD(ByVal Fcd As Double, ByRef Ftd As Double, ByRef Fck As Double, ByRef Ftk As Double, ByRef Cbh As Double)
        ' Errors are ignored; every branch sets all four outputs. A value exactly on a bound falls
        ' into the higher band, e.g. Fcd = 7 gives grade 20 and Ftd 1.06.
        On Error Resume Next
        ' The first bound above Fcd picks the grade, e.g. 13.8 gives 30. Fcd of 33 or more gives
        ' the top grade, 80.
        If Fcd < 7 Then
            Cbh = 15 : Ftd = 0.88 : Fck = 10 : Ftk = 1.27
        ElseIf Fcd < 10 Then
            Cbh = 20 : Ftd = 1.06 : Fck = 13.4 : Ftk = 1.54
        ElseIf Fcd < 12 Then
            Cbh = 25 : Ftd = 1.23 : Fck = 16.7 : Ftk = 1.78
        ElseIf Fcd < 14 Then
            Cbh = 30 : Ftd = 1.39 : Fck = 20.1 : Ftk = 2.01
        ElseIf Fcd < 17 Then
            Cbh = 35 : Ftd = 1.52 : Fck = 23.4 : Ftk = 2.2
        ElseIf Fcd < 19 Then
            Cbh = 40 : Ftd = 1.65 : Fck = 26.8 : Ftk = 2.4
        ElseIf Fcd < 21 Then
            Cbh = 45 : Ftd = 1.74 : Fck = 29.6 : Ftk = 2.51
        ElseIf Fcd < 23 Then
            Cbh = 50 : Ftd = 1.83 : Fck = 32.4 : Ftk = 2.65
        ElseIf Fcd < 25 Then
            Cbh = 55 : Ftd = 1.89 : Fck = 35.5 : Ftk = 2.74
        ElseIf Fcd < 27 Then
            Cbh = 60 : Ftd = 1.96 : Fck = 38.5 : Ftk = 2.85
        ElseIf Fcd < 29 Then
            Cbh = 65 : Ftd = 2.02 : Fck = 41.5 : Ftk = 2.93
        ElseIf Fcd < 31 Then
            Cbh = 70 : Ftd = 2.07 : Fck = 44.5 : Ftk = 3.0
        ElseIf Fcd < 33 Then
            Cbh = 75 : Ftd = 2.1 : Fck = 47.4 : Ftk = 3.05
        Else
            Cbh = 80 : Ftd = 2.14 : Fck = 50.2 : Ftk = 3.1
        End If
    End Sub
    '由钢筋强度设计值换算成标准值
    Public Function GJBZHQD(ByVal Fpd As Double) As Double
        On Error Resume Next

        ' Strengths not listed below get 1.47 times Fpd, e.g. 500 gives 735. Listed values,
        ' matched within 0.005, get fixed figures instead, e.g. 280 gives 335 rather than 411.6.
        GJBZHQD = Fpd * 1.47

        If Math.Abs(Fpd - 195) < 0.005 Then GJBZHQD = 235
        If Math.Abs(Fpd - 280) < 0.005 Then GJBZHQD = 335
        If Math.Abs(Fpd - 330) < 0.005 Then GJBZHQD = 400
        If Math.Abs(Fpd - 1000) < 0.005 Then GJBZHQD = 1470
        If Math.Abs(Fpd - 1070) < 0.005 Then GJBZHQD = 1570
        If Math.Abs(Fpd - 1170) < 0.005 Then GJBZHQD = 1720
        If Math.Abs(Fpd - 1260) < 0.005 Then GJBZHQD = 1860
        If Math.Abs(Fpd - 1140) < 0.005 Then GJBZHQD = 1670
        If Math.Abs(Fpd - 1200) < 0.005 Then GJBZHQD = 1770
        If Math.Abs(Fpd - 450) < 0.005 Then GJBZHQD = 540
        If Math.Abs(Fpd - 650) < 0.005 Then GJBZHQD = 785
        If Math.Abs(Fpd - 770) < 0.005 Then GJBZHQD = 930
    End Function
    '求截面宽度
    Public Function SectionWidth(ByVal m As Integer, ByVal Xmax As Double) As Double
        Dim Xmin As Double, XB As Double, XC As Double
        Dim ii As Integer, Jj As Integer
        ' The passed Xmax is overwritten before use, and the caller's copy is untouched because it
        ' is ByVal. With no matching points the width comes out as -2000.
        Xmin = 1000 : Xmax = -1000
        If m = 0 Then
            ' Columns 1 and 3 hold the first coordinate of each row's two points, 2 and 4 the
            ' second. With m = 0 the span of columns 1 and 3 over all rows is measured.
            For ii = 1 To XIANSHU : For Jj = 0 To 2 Step 2
                    If Xmin > JiemianTX(ii, 1 + Jj) Then Xmin = JiemianTX(ii, 1 + Jj)
                    If Xmax < JiemianTX(ii, 1 + Jj) Then Xmax = JiemianTX(ii, 1 + Jj)
                Next Jj : Next ii
        Else
            XB = 1000 : XC = -1000
            For ii = 1 To XIANSHU : For Jj = 0 To 2 Step 2
                    If XB > JiemianTX(ii, 2 + Jj) Then XB = JiemianTX(ii, 2 + Jj)
                    If XC < JiemianTX(ii, 2 + Jj) Then XC = JiemianTX(ii, 2 + Jj)
                Next Jj : Next ii
            ' XB becomes the middle of the second-coordinate range, e.g. values from 0 to 2 give
            ' 1. With m = 1 only points below it count, otherwise only points above it, so points
            ' exactly on XB are left out of both.
            XB = 0.5 * (XB + XC)
            '"矩形1"“矩形2”
            If m = 1 Then
                For ii = 1 To XIANSHU : For Jj = 0 To 2 Step 2
                        If Xmin > JiemianTX(ii, 1 + Jj) And JiemianTX(ii, 2 + Jj) < XB Then Xmin = JiemianTX(ii, 1 + Jj)
                        If Xmax < JiemianTX(ii, 1 + Jj) And JiemianTX(ii, 2 + Jj) < XB Then Xmax = JiemianTX(ii, 1 + Jj)
                    Next Jj : Next ii
            Else
                For ii = 1 To XIANSHU : For Jj = 0 To 2 Step 2
                        If Xmin > JiemianTX(ii, 1 + Jj) And JiemianTX(ii, 2 + Jj) > XB Then Xmin = JiemianTX(ii, 1 + Jj)
                        If Xmax < JiemianTX(ii, 1 + Jj) And JiemianTX(ii, 2 + Jj) > XB Then Xmax = JiemianTX(ii, 1 + Jj)
                    Next Jj : Next ii
            End If
        End If
        SectionWidth = Xmax - Xmin
    End Function
End Module
