' Combines stored per-load internal forces into design combinations, and reads blocks of a
' fixed-column text results file, opened under a VB file number, into module-level arrays.
' ReadSHYJDDYJM drives the reading. It loads variable-width section points, then calls Read_Sec,
' ReadNQM, Read6DYL and ReadLSYL in turn. Each reader scans forward from the current file position
' for its own header, so the call order must match the order of the blocks in the file. XYNQM
' stands apart from the readers: it reads the XYJZNEILI and XYHZNEILI force tables and the JNCO
' combination table, and writes its result into the caller's NQMXY.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports System

Partial Module READWRITE2D
	
	''' <summary>
	''' Builds one combined force set for element n and combination kzh into NQMXY(end M, component
	''' 0..2). It starts from load 0 of XYJZNEILI and adds other loads by the JNCO columns. Column 1
	''' brings in XYHZNEILI loads 0 and 4, columns 2–4 bring in XYHZNEILI loads 1–3, and columns
	''' 5–17 bring in XYJZNEILI loads 1–13. A column value of 1 always adds its load. A value of 2
	''' adds it only when it pushes toward the extreme chosen by statics (positive for 1, negative
	''' otherwise). JPRC selects the factoring scheme.
	''' </summary>
	Function XYNQM(ByVal statics As Integer, ByVal kzh As Integer, ByVal k As Integer, ByVal n As Integer, ByVal NQMXY(,) As Double) As Boolean
		On Error Resume Next
		Dim xs, xs2, hz As Double
		Dim M, i, ki, knl As Integer
		XYNQM = False
		' Returns False here, and also when XiangYingNEILI is off; in both cases NQMXY is left
		' unchanged.
		If kzh < 1 Then Exit Function
		Dim cs As Double

        If XiangYingNEILI Then
            ' Each component k has two slots in XYHZNEILI, the even one for statics 1 and the odd
            ' one otherwise; for example, k = 2 reads slot 4 or slot 5.
            If statics = 1 Then
                knl = 2 * k
            Else
                knl = 2 * k + 1
            End If
            For M = 0 To 1
                For i = 0 To 2
                    NQMXY(M, i) = XYJZNEILI(n, M, 0, i)
                Next i
            Next M
            'h(0,1)自重/平均恒载  h(0,2)平均恒载  h(0,3)平均恒载+汽车  h(0,4)汽车
            'h(0,5)升力  h(0,6)日照  h(0,7)基础位移  h(0,8)制动/风  h(0,9)离心/温度变化
            'h(0,10)平衡重  h(0,11)体系升降温  h(0,12)支座位移  h(0,13)预加力PS  h(0,14)砼收缩徐变
            'h(0,15)横向等效  h(0,16)横向升温力  h(0,17)横向日照  h(0,18)温度梯度  h(0,19)伸缩缝、阻尼器
            'h(0,20)人行道  h(0,21)防撞护拦  h(0,22)二期荷载1  h(0,23)二期荷载2
            ki = 0
            ' The other branches reuse ki as a loop counter, so this sum matters only in the JPRC
            ' = 2 branch, where zero means no column 5–17 load is in the combination.
            For M = 5 To 17
                ki = ki + JNCO(kzh, M)
            Next M
            ' Maps JGAQDJ 0/1/2 to the overall factor cs of 1.1/1.0/0.9.
            If JPRC = 0 Then
                If JGAQDJ = 0 Then cs = 1.1
                If JGAQDJ = 1 Then cs = 1
                If JGAQDJ = 2 Then cs = 0.9
                '  active hazard
                xs = 1
                ' Counts the active loads in columns 5–8 and 12–17, excluding columns 9–11. For
                ' example, two active loads give xs = 3, which becomes 0.6 below; none gives 0.8.
                For ki = 1 To 13
                    If ki < 5 Or ki > 7 Then
                        If JNCO(kzh, ki + 4) > 0 Then xs = xs + 1
                    End If
                Next
                If xs < 2 Then
                    xs = 0.8
                ElseIf xs < 3 Then 
                    xs = 0.7
                ElseIf xs < 4 Then 
                    xs = 0.6
                Else 
                    xs = 0.5
                End If
                ' natural load
                If JNCO(kzh, 1) > 0 Then
                    For M = 0 To 1
                        For i = 0 To 2
                            xs2 = 1
                            ' The factor becomes 1.2 when the base value lies on the side of the
                            ' sought extreme, and stays 1 when it works against it.
                            If statics = 1 And NQMXY(M, i) > 0 Then xs2 = 1.2
                            If statics = 2 And NQMXY(M, i) < 0 Then xs2 = 1.2
                            NQMXY(M, i) = cs * xs2 * NQMXY(M, i)
                            xs2 = 1
                            If statics = 1 And XYJZNEILI(n, M, 14, i) > 0 Then xs2 = 1.2 '混凝土收缩徐变对体系降温不利
                            If statics = 2 And XYJZNEILI(n, M, 14, i) < 0 Then xs2 = 1.2
                            NQMXY(M, i) = NQMXY(M, i) + xs2 * XYJZNEILI(n, M, 14, i)
                            ' hz = cs·1.4·(load 0 + xs·load 4). For example, cs = 1, xs = 0.7,
                            ' load 0 = 10 and load 4 = 20 give 1.4·(10 + 14) = 33.6.
                            hz = cs * 1.4 * (XYHZNEILI(n, M, 0, knl, i) + xs * XYHZNEILI(n, M, 4, knl, i))
                            If JNCO(kzh, 1) = 1 Then NQMXY(M, i) = NQMXY(M, i) + hz
                            If JNCO(kzh, 1) = 2 Then
                                If statics = 1 Then
                                    If hz > 0 Then NQMXY(M, i) = NQMXY(M, i) + hz
                                Else
                                    If hz < 0 Then NQMXY(M, i) = NQMXY(M, i) + hz
                                End If
                            End If
                        Next i
                        ' When n exceeds JE0, only end M = 0 is combined and end 1 keeps the
                        ' copied base values.
                        If n > JE0 Then Exit For
                    Next M '68 m
                End If

                ' In this scheme, the loads for columns 2–4 enter without any factor.
                For ki = 1 To 3
                    If JNCO(kzh, ki + 1) > 0 Then
                        For M = 0 To 1
                            For i = 0 To 2
                                '120
                                NQMXY(M, i) = NQMXY(M, i) + XYHZNEILI(n, M, ki, knl, i)
                            Next i
                            If n > JE0 Then Exit For
                        Next M
                    End If
                Next ki
                For ki = 1 To 13
                    ' Loads 5–7 (columns 9–11) take 0.5·cs, and every other load takes 1.4·cs·xs,
                    ' so the count-based reduction xs applies to those.
                    If ki > 4 And ki < 8 Then
                        xs2 = 0.5 * cs
                    Else
                        xs2 = 1.4 * cs * xs
                    End If
                    For M = 0 To 1
                        For i = 0 To 2
                            If JNCO(kzh, ki + 4) = 1 Then NQMXY(M, i) = NQMXY(M, i) + xs2 * XYJZNEILI(n, M, ki, i)
                            If JNCO(kzh, ki + 4) = 2 Then
                                If statics = 1 Then
                                    If XYJZNEILI(n, M, ki, i) > 0 Then NQMXY(M, i) = NQMXY(M, i) + xs2 * XYJZNEILI(n, M, ki, i)
                                Else
                                    If XYJZNEILI(n, M, ki, i) < 0 Then NQMXY(M, i) = NQMXY(M, i) + xs2 * XYJZNEILI(n, M, ki, i)
                                End If
                            End If
                        Next i
                        If n > JE0 Then Exit For
                    Next M
                Next ki
            End If
            ' Schemes 1 and 3 add every selected load unfactored, apart from the WDZYXS scaling
            ' below.
            If JPRC = 1 Or JPRC = 3 Then  ' 125
                If JNCO(kzh, 1) > 0 Then
                    For M = 0 To 1
                        For i = 0 To 2
                            NQMXY(M, i) = NQMXY(M, i) + XYHZNEILI(n, M, 0, knl, i) + XYHZNEILI(n, M, 4, knl, i)
                        Next i
                        If n > JE0 Then Exit For
                    Next M
                End If
                For ki = 1 To 3
                    If JNCO(kzh, ki + 1) > 0 Then
                        For M = 0 To 1
                            For i = 0 To 2
                                NQMXY(M, i) = NQMXY(M, i) + XYHZNEILI(n, M, ki, knl, i)
                            Next i
                            If n > JE0 Then Exit For
                        Next M
                    End If
                Next ki
                ki = 1
                Do While ki <= 13 '131
                    For M = 0 To 1
                        For i = 0 To 2
                            ' Only in scheme 1, loads 8–13 are multiplied by WDZYXS(1..6).
                            If JPRC = 1 And ki > 7 Then
                                hz = XYJZNEILI(n, M, ki, i) * WDZYXS(ki - 7)
                            Else
                                hz = XYJZNEILI(n, M, ki, i)
                            End If
                            If JNCO(kzh, ki + 4) = 1 Then NQMXY(M, i) = NQMXY(M, i) + hz
                            If JNCO(kzh, ki + 4) = 2 Then
                                If statics = 1 Then
                                    If hz > 0 Then NQMXY(M, i) = NQMXY(M, i) + hz
                                Else
                                    If hz < 0 Then NQMXY(M, i) = NQMXY(M, i) + hz
                                End If
                            End If
                        Next i
                        If n > JE0 Then Exit For
                    Next M
                    ki = ki + 1
                Loop
            End If  '136
            If JPRC = 2 Then '138

                ' First sums all selected loads for component k on this end into xs2. It compares
                ' that sum with the base value to pick the dead-load factor (xs2) and the load
                ' factor (cs) that are then applied to loads 0 and 4.
                If JNCO(kzh, 1) > 0 Then
                    For M = 0 To 1
                        xs2 = XYHZNEILI(n, M, 0, knl, k) + XYHZNEILI(n, M, 4, knl, k)
                        For i = 5 To 17
                            If JNCO(kzh, i) = 1 Then xs2 = xs2 + XYJZNEILI(n, M, i - 4, k)
                            If JNCO(kzh, i) = 2 Then
                                If statics = 1 Then
                                    If XYJZNEILI(n, M, i - 4, k) > 0 Then xs2 = xs2 + XYJZNEILI(n, M, i - 4, k)
                                Else
                                    If XYJZNEILI(n, M, i - 4, k) < 0 Then xs2 = xs2 + XYJZNEILI(n, M, i - 4, k)
                                End If
                            End If
                        Next i
                        ' Same sign, or zero. The factor depends on what share of the total the
                        ' added load makes up, and applies only if no column 5–17 load is active
                        ' (ki = 0).
                        If xs2 * NQMXY(M, k) >= 0 Then
                            If ki = 0 Then
                                If System.Math.Abs(xs2 + NQMXY(M, k)) < MINWUCHA Then
                                    cs = 1
                                Else
                                    ' For example, a load sum of 30 on a base of 70 gives 0.3,
                                    ' which falls at or below 0.33, so 1.05·1.4 = 1.47. A sum of
                                    ' 60 on a base of 40 gives 0.6 and 1.4.
                                    cs = xs2 / (xs2 + NQMXY(M, k))
                                End If
                                If cs >= 0.5 Then
                                    cs = 1
                                Else
                                    If cs > 0.33 And cs < 0.5 Then
                                        cs = 1.03
                                    Else
                                        cs = 1.05
                                    End If
                                End If
                                cs = cs * 1.4
                                xs2 = 1.2
                            Else
                                cs = 1.3
                                xs2 = 1.1
                            End If
                        Else
                            ' With opposite signs, the base value is reduced: 0.9 with no column
                            ' 5–17 loads, 0.8 with them.
                            If ki = 0 Then
                                cs = 1.4
                                xs2 = 0.9
                            Else
                                cs = 1.3
                                xs2 = 0.8
                            End If
                        End If
                        For i = 0 To 2
                            ' The dead-load factor multiplies whatever NQMXY holds at this point,
                            ' which then gets the factored loads 0 and 4 added.
                            NQMXY(M, i) = xs2 * NQMXY(M, i) + cs * (XYHZNEILI(n, M, 0, knl, i) + XYHZNEILI(n, M, 4, knl, i))
                        Next
                        If n > JE0 Then Exit For
                    Next M

                End If
                ' Column 2 uses the same ratio test on load 1 with different thresholds. At or
                ' below 0.45 it gives 1.1, up to 0.6 it gives 1.122, and above that 1.133.
                If JNCO(kzh, 2) > 0 Then
                    For M = 0 To 1
                        xs2 = XYHZNEILI(n, M, 1, knl, k)
                        If xs2 * NQMXY(M, k) >= 0 Then
                            ' A near-zero total sets the ratio to 0.1, which lands in the lowest
                            ' band.
                            If System.Math.Abs(xs2 + NQMXY(M, k)) < MINWUCHA Then
                                cs = 0.1
                            Else
                                cs = xs2 / (xs2 + NQMXY(M, k))
                            End If
                            If cs <= 0.45 Then
                                cs = 1
                            Else
                                If cs <= 0.6 And cs > 0.45 Then
                                    cs = 1.02
                                Else
                                    cs = 1.03
                                End If
                            End If
                            cs = cs * 1.1
                            xs2 = 1.2
                        Else
                            cs = 1.1
                            xs2 = 0.9
                        End If
                        For i = 0 To 2
                            ' This again scales the running value, which may already include the
                            ' column 1 result.
                            NQMXY(M, i) = xs2 * NQMXY(M, i) + cs * XYHZNEILI(n, M, 1, knl, i)
                        Next
                        If n > JE0 Then Exit For
                    Next M
                End If
                ' Columns 3 and 4 add their loads unfactored in this scheme.
                For ki = 2 To 3
                    If JNCO(kzh, ki + 1) > 0 Then '146
                        For M = 0 To 1
                            For i = 0 To 2
                                NQMXY(M, i) = NQMXY(M, i) + XYHZNEILI(n, M, ki, knl, i)
                            Next i
                            If n > JE0 Then Exit For
                        Next M
                    End If
                Next ki
                ' Every selected column 5–17 load takes a flat factor of 1.3.
                For ki = 1 To 13
                    For M = 0 To 1
                        For i = 0 To 2
                            If JNCO(kzh, ki + 4) = 1 Then NQMXY(M, i) = NQMXY(M, i) + 1.3 * XYJZNEILI(n, M, ki, i)
                            If JNCO(kzh, ki + 4) = 2 Then
                                If statics = 1 Then
                                    If XYJZNEILI(n, M, ki, i) > 0 Then NQMXY(M, i) = NQMXY(M, i) + 1.3 * XYJZNEILI(n, M, ki, i)
                                Else
                                    If XYJZNEILI(n, M, ki, i) < 0 Then NQMXY(M, i) = NQMXY(M, i) + 1.3 * XYJZNEILI(n, M, ki, i)
                                End If
                            End If
                        Next i
                        If n > JE0 Then Exit For
                    Next M
                Next ki
            End If '160

            '170
            XYNQM = True
        End If

    End Function
    ''' <summary>
    ''' Reads the section-width point list, jumps on any read error or a short line to the second
    ''' stage, and then reads section properties and the merged cumulative forces for stage JST0.
    ''' Reaching EOF before a header means the later blocks are not read.
    ''' </summary>
    Sub ReadSHYJDDYJM(ByVal F As Integer)
        '阶段用于读入第二次以后非线性迭代输出内容
        On Error GoTo 901

        Dim ks, kss, kszs As Integer
        Dim kszs2, kk, k As Integer
        Dim ks2 As Integer
        Dim sstr As String

        Do While Not EOF(F)

            sstr = LineInput(F)

            If VB.Mid(VB.Trim(sstr), 1, 8) = "截面号 变宽点数" Then '775
                ' ReDim without Preserve clears any earlier point data before refilling.
                ReDim SSC(3, 2 * JBV0B)
                ReDim JVS(2 * JS0)
                kss = 0

                For ks = 1 To JS0
                    sstr = LineInput(F)
                    If Len(sstr) < 6 Then GoTo 901
                    '777
                    If Len(sstr) < 26 Then  '001
                        kszs = CInt(VB.Mid(sstr, 1, 16))
                        kszs2 = CInt(VB.Mid(sstr, 17, 7))
                        JVS(kszs) = kszs2
                        ' The points of all sections are stored one after another in SSC, with kss
                        ' running across sections and JVS holding each section's count. The first
                        ' value of each point is read and discarded.
                        For kk = 1 To kszs2
                            kss = kss + 1
                            Input(F, ks2)
                            For k = 1 To 2
                                Input(F, SSC(k, kss))
                            Next k
                            SSC(3, kss) = 0.0#
                        Next kk
                    End If
                Next ks
                Exit Do
            End If
        Loop
901:
        ' From here on errors are ignored, so a failed read does not stop the remaining blocks
        ' from being attempted.
        On Error Resume Next
        Read_Sec(F, JST0)

        Do While Not EOF(F)
            sstr = LineInput(F)

            If VB.Mid(VB.Trim(sstr), 11, 9) = "截面合并后累计内力" Then '776
                ReadNQM(F, 0)
                ' Read6DYL runs before ReadLSYL because both write index 2 of YINGLI4's last
                ' dimension, and ReadLSYL must overwrite rows 0 and 5 with its values.
                If (JPRC = 1 Or JPRC = 3) And Sum2 > 0 Then
                    Read6DYL(F, JST0)
                    ReadLSYL(F, JST0)
                End If
                Exit Sub
            End If
        Loop

    End Sub
    ''' <summary>
    ''' Fills HIGH_Z3 for stage JST1 from the section-property block, then computes one segment
    ''' length per element end from SXZ. Returns True only when the stage block is found, and also
    ''' sets ReadSEC.
    ''' </summary>
    Function Read_Sec(ByVal F As Integer, ByVal JST1 As Integer) As Boolean
        ' HIGH_Z3 is cleared before the handler is armed, so a missing block still leaves it
        ' zeroed.
        ReDim HIGH_Z3(JE0, 1, 3)
        On Error GoTo 900
        Dim i, k, h, j, JG As Integer
        Dim sWrd As String
        Read_Sec = False
        Do While Not EOF(F)
            sWrd = LineInput(F)
            ' str_int extracts the number between "=" and ")", which must equal the wanted stage.
            If InStr(sWrd, "截 面 特 性", CompareMethod.Binary) > 0 Then '868
                If str_int(sWrd, "=", ")") = JST1 Then
                    sWrd = LineInput(F)
                    ' Lines are read in pairs taken as end 0 then end 1. The block normally ends
                    ' at a line shorter than 3 characters, with the loop bound capping it at 4·JE0
                    ' lines.
                    For h = 1 To JE0 * 2

                        For k = 0 To 1
                            sWrd = LineInput(F)
                            If Len(sWrd) < 3 Then GoTo 10
                            i = CInt(VB.Mid(sWrd, 1, 7))
                            If i > 0 And i <= JE0 Then
                                ' Values are stored by the element number read from the line, not
                                ' by line order; numbers outside 1..JE0 are ignored.
                                HIGH_Z3(i, k, 0) = CDbl(VB.Mid(sWrd, 28, 15))
                                HIGH_Z3(i, k, 1) = CDbl(VB.Mid(sWrd, 73, 15))
                                HIGH_Z3(i, k, 2) = CDbl(VB.Mid(sWrd, 88, 15))
                                If HBFQMXDY Then
                                    JG = CInt(VB.Mid(sWrd, 119, 7))
                                    JEOR(i, 3 + k) = JG
                                End If
                            End If
                        Next k
                    Next h
10:
                    ' This block is indexed by position k, with ElementXX(k) giving the SXZ row.
                    ' For example, for end 0, SXZ values 0, 0.3, 0, 0.4 give √(0.09 + 0.16) = 0.5.
                    For k = 1 To JE0
                        i = ElementXX(k)
                        For j = 0 To 1
                            HIGH_Z3(k, j, 3) = Math.Sqrt((SXZ(i, 1 + j * 4) - SXZ(i, 2 + j * 4)) * (SXZ(i, 1 + j * 4) - SXZ(i, 2 + j * 4)) + (SXZ(i, 3 + j * 4) - SXZ(i, 4 + j * 4)) * (SXZ(i, 3 + j * 4) - SXZ(i, 4 + j * 4)))
                        Next j
                    Next k

                    ReadSEC = True
                    Read_Sec = True
                    Exit Function
                End If
            End If
        Loop

        ' Reaching EOF without the stage block returns False.
        Exit Function
900:
        MsgBox("读单元截面参数时出错！")
    End Function
    ''' <summary>
    ''' Reads six stress rows per end for the output elements in ElementXX1 order into YINGLI4(t,
    ''' end, row, 0..5). Each row has ten values; the 1st and the 6th–8th are discarded.
    ''' </summary>
    Sub Read6DYL(ByVal F As Integer, ByVal JST1 As Integer)
        Dim it, jt, r3 As Integer
        Dim r2 As Double
        Dim t, k As Integer
        Dim sWrd As String
        On Error GoTo 900
        Do While Not EOF(F)
            sWrd = LineInput(F)
            If InStr(sWrd, "六", CompareMethod.Binary) > 0 Then '870
                If str_int(sWrd, "=", ")") = JST1 Then
                    sWrd = LineInput(F)

                    t = 1
                    Do While Not EOF(F)

                        sWrd = LineInput(F)
                        ' The block ends at a short line or a line starting "**".
                        If Len(sWrd) < 5 Or VB.Left(VB.Trim(sWrd), 2) = "**" Then Exit Sub

                        If Len(sWrd) < 26 Then

                            it = CInt(VB.Mid(sWrd, 1, 4))
                            ' t advances only on a match, so elements must appear in ElementXX1
                            ' order. If ElementXX1(t) never appears, the later element lines
                            ' cannot match either.
                            If it = ElementXX1(t) Then
                                For jt = 0 To 1

                                    For r3 = 0 To 5
                                        Input(F, r2)
                                        For k = 0 To 3
                                            Input(F, YINGLI4(t, jt, r3, k))
                                        Next k
                                        For k = 0 To 2
                                            Input(F, r2)
                                        Next k
                                        For k = 4 To 5
                                            Input(F, YINGLI4(t, jt, r3, k))
                                        Next k
                                    Next r3

                                    ' A separator line sits between the end 0 and end 1 data.
                                    If jt = 0 Then sWrd = LineInput(F)
                                Next jt
                                t = t + 1
                            End If
                        End If
                    Loop

                    Exit Do
                End If
            End If
        Loop

        Exit Sub

900:
        MsgBox("读结果文件时出错,结果文件与界面数据不匹配或没有生成输出文件，请退到功能菜单调整输出项重算一遍再试！")

    End Sub
    ''' <summary>
    ''' Reads the per-end stress lists for stage JST1 into JMK3 (count at index 0, then the integer
    ''' keys) and GJYL4 (two values per entry), indexed by output position j.
    ''' </summary>
    Sub ReadGJYL(ByVal F As Integer, ByVal JST1 As Integer)
        Dim i, k As Integer
        Dim sWrd As String
        Dim j As Integer
        On Error GoTo 900
        ' Nothing is read unless both JC0 and JSYF are non-zero.
        If JC0 = 0 Or JSYF = 0 Then Exit Sub
        If JST1 = JST0 - 1 And kCYDY > 0 Then
            For i = 1 To kCYDY
                For j = 1 To Sum2
                    If ElementXX1(j) = CYDY(i, 0) Then
                        Exit For
                    End If
                Next j
            Next i
        End If

        Do While Not EOF(F)

            sWrd = LineInput(F)

            If InStr(sWrd, "收缩徐变引起钢筋应力损失及钢筋应力", CompareMethod.Binary) > 0 Then '876
                If str_int(sWrd, "=", ")") = JST1 Then
                    j = 1
                    Do While Not EOF(F)
                        sWrd = LineInput(F)
                        If Len(sWrd) < 5 Then GoTo 100
                        If Len(sWrd) < 26 Then '001
1011:
                            ' Entered afresh through label 1011 whenever a new header line
                            ' (shorter than 26 characters) appears inside the list below.
                            Do While True

                                i = CInt(VB.Mid(sWrd, 1, 14))
                                ' The end number is converted to 0-based; for example, "    2"
                                ' gives k = 1.
                                k = CInt(VB.Mid(sWrd, 15, 5) - 1#)
                                For j = 1 To Sum2
                                    If i = ElementXX1(j) Then
                                        Exit For
                                    Else
                                        ' When merged output is on, an element beyond JED also
                                        ' matches an output element with equal JEOR columns 1–2
                                        ' and SXZ columns 3 and 7 within WUCHA100.
                                        If i > JED And JOUT(21) = 1 And HBFQMXDY Then
                                            '钢束合并输出
                                            If JEOR(i, 1) = JEOR(ElementXX1(j), 1) And JEOR(i, 2) = JEOR(ElementXX1(j), 2) And Math.Abs(SXZ(i, 3) - SXZ(ElementXX1(j), 3)) < WUCHA100 And Math.Abs(SXZ(ElementXX1(j), 7) - SXZ(i, 7)) < WUCHA100 Then
                                                Exit For
                                            End If
                                        End If
                                    End If
                                Next j

                                ' An element that matches no output position ends the whole read.
                                If j > Sum2 Then
                                    Exit Sub
                                Else
                                    ' The count is reset so that repeated headers for the same
                                    ' element and end replace, rather than extend, the list.
                                    JMK3(j, k, 0) = 0
                                    Do While Not EOF(F)
                                        sWrd = LineInput(F)
                                        If Len(sWrd) < 5 Or InStr(sWrd, "钢筋最大应力", CompareMethod.Binary) <> 0 Then '877
                                            GoTo 100
                                        Else
                                            If Len(sWrd) < 26 Then '001
                                                GoTo 1011
                                            Else
                                                JMK3(j, k, 0) = JMK3(j, k, 0) + 1
                                                JMK3(j, k, JMK3(j, k, 0)) = CInt(VB.Mid(sWrd, 1, 26))
                                                GJYL4(j, k, JMK3(j, k, 0), 0) = CDbl(VB.Mid(sWrd, 41, 15))
                                                GJYL4(j, k, JMK3(j, k, 0), 1) = CDbl(VB.Mid(sWrd, 56, 15))
                                            End If
                                        End If
                                    Loop
                                End If
                                Exit Do
                            Loop
                        End If
                    Loop
                End If
            End If
        Loop
100:
        Exit Sub

900:
        MsgBox("读结果文件时出错,结果文件与界面数据不匹配或没有生成输出文件，请退到功能菜单调整输出项重算一遍再试！")

    End Sub
    ''' <summary>
    ''' Reads two values per end for qualifying elements among the last JSCB elements at stage JST1,
    ''' writing them into rows 0 and 5 of YINGLI4 index 2. Skipped entirely when JSCB &lt; 1.
    ''' </summary>
    Sub ReadLSYL(ByVal F As Integer, ByVal JST1 As Integer)
        Dim j, k, iJST, iJES, KS2 As Integer
        Dim r2, r3 As Double
        Dim sWrd As String
        If JSCB < 1 Then Exit Sub
        On Error GoTo 900

        k = 0
        Do While Not EOF(F)
            sWrd = LineInput(F)

            If InStr(sWrd, "阶段累计应力 *********", CompareMethod.Binary) <> 0 Then
                ' The stage number is taken from columns 32–34 of the header line.
                iJST = CInt(VB.Mid(sWrd, 32, 3))
                If iJST = JST1 Then
                    sWrd = LineInput(F)
                    ' Each iteration reads one four-value record, or two when the element
                    ' qualifies.
                    For j = 1 To JE0 * 2
                        Input(F, iJES)
                        Input(F, KS2)
                        Input(F, r3)
                        Input(F, r2)

                        ' For example, JE0 = 50 and JSCB = 4 admit elements 47–50. JEOR column 10
                        ' must be ≤ JST0 and column 11 must be > JST0.
                        If iJES > JE0 - JSCB And iJES <= JE0 Then
                            If JEOR(iJES, 15) > 0 And (JEOR(iJES, 16) = 0 Or JEOR(iJES, 16) = 2) And JEOR(iJES, 10) <= JST0 And JEOR(iJES, 11) > JST0 Then
                                ' Only the first qualifying element is looked up. Later ones take
                                ' the next position, so they must sit consecutively in ElementXX1.
                                If k = 0 Then
                                    For k = 1 To Sum2
                                        If ElementXX1(k) = iJES Then
                                            Exit For
                                        End If
                                    Next k
                                Else
                                    k = k + 1
                                End If
                                YINGLI4(k, 0, 0, 2) = r3
                                YINGLI4(k, 0, 5, 2) = r2

                                ' The second record of a qualifying element holds the end 1
                                ' values.
                                Input(F, iJES)
                                Input(F, KS2)
                                Input(F, r3)
                                Input(F, r2)
                                YINGLI4(k, 1, 0, 2) = r3
                                YINGLI4(k, 1, 5, 2) = r2
                            End If
                        End If

                        ' Stops after the record for element JE0 or after an element number below
                        ' 1. For a qualifying element, the check uses the number from its second
                        ' record.
                        If iJES < 1 Or iJES >= JE0 Then Exit Sub
                    Next j
                    Exit Do
                End If
            End If
        Loop
        Exit Sub
900:
        MsgBox("读拉索应力时出错！")
    End Sub
End Module
