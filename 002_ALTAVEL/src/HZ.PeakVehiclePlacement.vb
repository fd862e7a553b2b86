' Searches for a vehicle arrangement whose result, read as tiao and HZXL after each HZJS call,
' falls inside a band taken from two text boxes. QJJS2 first finds the transverse centre of the
' upper half of the section outline in JiemianTX and a longitudinal reference point, BMJSDZX, from
' SXZ. For each vehicle type it lays out transverse slots for rows of 1 to QCLS vehicles, then
' adds vehicles one at a time, row by row, at the ZWSX row values offset by the type's QCC in the
' direction picked in ComboBox1. Once the result enters the band, it drops the last vehicles and
' re-places them to tune the result. All placements go into shared arrays on mainprog, indexed by
' the current load case HZGK. When every type fails, the band is lowered and the search starts
' again, down to a floor of 0.5.
Imports Excel = Microsoft.Office.Interop.Excel
Partial Public Class HZ
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Every GoTo a2 skips the later assignment of True, so stopping on a True tiao and the failure
    ''' exit both return False. The Catch returns 0. The function has no As clause, so its result is
    ''' an Object.
    ''' </summary>
    Private Function QJJS2()
        Dim XLMDY As Single
        Dim BMJSDZX As Single

        Dim K, j, dS, h, c As Integer
        Dim af, L0, cc, g, ti As Integer
        Dim YZZZX As Integer
        Dim YZX As Single
        ' Zh(n, h) holds the transverse coordinate, rounded to 0.1, of slot h in a row of n
        ' vehicles. Both bounds are QCLS for this load case. The table loops fill h from 1 only,
        ' so Zh(n, 0) is never written.
        Dim Zh(Assistance.QCLS(mainprog.HZGK), Assistance.QCLS(mainprog.HZGK)) As Single

        jieM()
        Dim XMINI As Single
        Dim XMAXI As Single
        Dim YMINI As Single
        Dim YMAXI As Single
        ' The extremes start at ±1000, so outline values are expected inside that range. The scans
        ' treat columns 1 and 2 of each JiemianTX row as one point and columns 3 and 4 as another.
        XMINI = 1000
        XMAXI = -1 * 1000
        YMINI = 1000
        YMAXI = -1 * 1000

        Dim i As Integer

        For c = 1 To mainprog.XIANSHU
            ' With Step 2, j takes only 0 and 2, so columns 2 and 4 of each of the XIANSHU rows
            ' are read. These are the second values of both points.
            For j = 0 To 2 Step 2  '按结点次序
                If YMINI > mainprog.JiemianTX(c, 2 + j) Then YMINI = mainprog.JiemianTX(c, 2 + j)
                If YMAXI < mainprog.JiemianTX(c, 2 + j) Then YMAXI = mainprog.JiemianTX(c, 2 + j)
            Next j
        Next c
        ' YZX is the midpoint of that range. For example, values from −2 to 0 give YZX = −1.
        YZX = 0.5 * (YMINI + YMAXI)
        ' Only points whose second value lies strictly above YZX count here, so XMINI and XMAXI
        ' span the upper half of the outline. With YZX = −1, a point at −0.5 is used and one at
        ' −1.5 is not. Their average is the centre line for every Zh slot.
        For c = 1 To mainprog.XIANSHU '找上表的最小值
            For j = 0 To 2 Step 2
                If XMINI > mainprog.JiemianTX(c, 1 + j) And mainprog.JiemianTX(c, 2 + j) > YZX Then XMINI = mainprog.JiemianTX(c, 1 + j)
                If XMAXI < mainprog.JiemianTX(c, 1 + j) And mainprog.JiemianTX(c, 2 + j) > YZX Then XMAXI = mainprog.JiemianTX(c, 1 + j)
            Next j
        Next c

        XLMDY = XMAXI - XMINI
        ' BMJSDZX averages two neighbouring SXZ columns, 4(c − 1) + 1 and 4(c − 1) + 2, of row
        ' JTST(HZGK, 2), where c = JTST(HZGK, 3). With c = 2 these are columns 5 and 6. The later
        ' tests sort vehicle positions and ZWSX row values by which side of this longitudinal
        ' point they lie on.
        BMJSDZX = (mainprog.SXZ(mainprog.JTST(mainprog.HZGK, 2), 4 * (mainprog.JTST(mainprog.HZGK, 3) - 1) + 1) + mainprog.SXZ(mainprog.JTST(mainprog.HZGK, 2), 4 * (mainprog.JTST(mainprog.HZGK, 3) - 1) + 2)) / 2

        Dim aa
        ' Any exception raised during the search reaches the Catch at the end. The Catch stops
        ' progress, shows a message and returns 0.
        Try
            aa = False
            ' The text boxes seed the lower bound XLBZ and upper bound XLBZ1 for this load case.
            ' Every exit through a2 writes the bounds in force back to the boxes, so a lowered
            ' band shows up on the form.
            Assistance.XLBZ(mainprog.HZGK) = TextBox1.Text
            Assistance.XLBZ1(mainprog.HZGK) = TextBox2.Text

' GoTo a1 jumps back to this For statement, which starts i again at 1. So after the band is
' lowered, every vehicle type is tried again from the first.
a1:         For i = 1 To mainprog.QCLXZS '循环次数
                ' The table is rebuilt for every type because the pitch depends on that type's
                ' width QCLXD(i, 1). Rows of every size from 1 to QCLS are laid out, because a
                ' partly filled last row uses the layout for its own count.
                For dS = 1 To Assistance.QCLS(mainprog.HZGK) '每一列最大车数(奇数)
                    ' An even count leaves the centre line free. Odd h goes left and even h goes
                    ' right, each offset by 0.65 plus half the width, plus one pitch of 1.3 plus
                    ' the width for each further pair. With width 2.5 and centre 0, dS = 4 gives
                    ' −1.9, 1.9, −5.7 and 5.7.
                    If dS Mod 2 = 0 Then
                        For h = 1 To dS
                            Zh(dS, h) = (XMINI + XMAXI) / 2 - 0.65 - mainprog.QCLXD(i, 1) / 2 - (1.3 + mainprog.QCLXD(i, 1)) * Int((h - 1) / 2)
                            ' Format gives a one-decimal string, and the assignment converts it
                            ' back to Single, so every slot is rounded to 0.1. For example, 1.875
                            ' becomes 1.9.
                            Zh(dS, h) = Format(Zh(dS, h), "0.0")
                            ' Raising h here lets each pass fill a left and right pair, and the
                            ' For step then moves on to the next pair. The bound check on the
                            ' right slot matters only in the odd branch, where the last pass may
                            ' have no partner.
                            h += 1
                            If h < dS + 1 Then
                                Zh(dS, h) = (XMINI + XMAXI) / 2 + 0.65 + mainprog.QCLXD(i, 1) / 2 + (1.3 + mainprog.QCLXD(i, 1)) * Int((h - 1) / 2)
                                Zh(dS, h) = Format(Zh(dS, h), "0.0")
                            End If
                        Next
                    Else
                        ' An odd count puts the first vehicle on the centre line, then alternates
                        ' left and right at whole pitches. With width 2.5, dS = 5 gives 0, −3.8,
                        ' 3.8, −7.6 and 7.6 about the centre.
                        Zh(dS, 1) = (XMINI + XMAXI) / 2
                        If dS > 1 Then
                            For h = 2 To dS
                                Zh(dS, h) = (XMINI + XMAXI) / 2 - (1.3 + mainprog.QCLXD(i, 1)) * Int(h / 2)
                                Zh(dS, h) = Format(Zh(dS, h), "0.0")
                                h += 1
                                If h < dS + 1 Then
                                    Zh(dS, h) = (XMINI + XMAXI) / 2 + (1.3 + mainprog.QCLXD(i, 1)) * Int(h / 2)
                                    Zh(dS, h) = Format(Zh(dS, h), "0.0")
                                End If
                            Next
                        End If
                    End If
                Next
                ' QCC adds columns 3, 5, 7 and 9 of the type's QCLXD row; values 1, 2, 3 and 4
                ' give 10. It is the offset between a ZWSX row value and the stored longitudinal
                ' position. The 向后 branch subtracts it and the 向前 branch adds it.
                QCC = mainprog.QCLXD(i, 3) + mainprog.QCLXD(i, 5) + mainprog.QCLXD(i, 7) + mainprog.QCLXD(i, 9)
                ' If ComboBox1 holds neither handled text, no vehicles are placed for any type,
                ' and the band check at the end sees tiao as it already was.
                If ComboBox1.Text = "向后" Then
                    ' k is the number of vehicles tried, up to eight full rows of QCLS. Each count
                    ' rebuilds all k positions and sets QCHZS to k, so the count always matches
                    ' the entries just written. The tuning below lowers k, but every tuning path
                    ' then leaves this loop.
                    For k = 1 To Assistance.QCLS(mainprog.HZGK) * 8 '纵向车数
                        mainprog.QCHZS(mainprog.HZGK) = k
                        For j = 1 To k
                            ' Column 1 of QCHZXXI records the vehicle type i, and column 2 holds
                            ' the flag: 1 here and −1 in the 向前 branch.
                            mainprog.QCHZXXI(j, 1, mainprog.HZGK) = i 'item类型
                            mainprog.QCHZXXI(j, 2, mainprog.HZGK) = 1
                            ' Rows fill from the first, and only the last, partly filled row uses
                            ' the layout for its own count. With QCLS = 3 and k = 7, vehicles 1 to
                            ' 6 take Zh(3, 1..3) and vehicle 7 takes Zh(1, 1), the centre. When k
                            ' is a multiple of QCLS this test is never true.
                            If j > k - k Mod Assistance.QCLS(mainprog.HZGK) Then
                                mainprog.QCHZXXD(j, 2, mainprog.HZGK) = Zh(k Mod Assistance.QCLS(mainprog.HZGK), j Mod Assistance.QCLS(mainprog.HZGK)) '最后一行
                            ElseIf j Mod Assistance.QCLS(mainprog.HZGK) = 0 Then
                                ' A remainder of 0 marks the last vehicle of a full row, so slot
                                ' QCLS is read instead of the unfilled Zh(QCLS, 0).
                                mainprog.QCHZXXD(j, 2, mainprog.HZGK) = Zh(Assistance.QCLS(mainprog.HZGK), Assistance.QCLS(mainprog.HZGK))
                            Else
                                mainprog.QCHZXXD(j, 2, mainprog.HZGK) = Zh(Assistance.QCLS(mainprog.HZGK), (j Mod Assistance.QCLS(mainprog.HZGK)))
                            End If
                            ' Vehicle j sits in row ceil(j / QCLS). With QCLS = 3, vehicles 1 to 3
                            ' read ZWSX(1), 4 to 6 read ZWSX(2) and 7 reads ZWSX(3). CInt rounds
                            ' the offset value to a whole number, with halves going to the even
                            ' neighbour.
                            If j Mod Assistance.QCLS(mainprog.HZGK) = 0 Then
                                mainprog.QCHZXXD(j, 1, mainprog.HZGK) = CInt(ZWSX(j / Assistance.QCLS(mainprog.HZGK)) - QCC) '顺桥向
                            Else
                                mainprog.QCHZXXD(j, 1, mainprog.HZGK) = CInt(ZWSX(Int(j / Assistance.QCLS(mainprog.HZGK)) + 1) - QCC) '顺桥向
                            End If
                        Next
                        ' HZJS runs on the arrangement just stored, and the tests right after it
                        ' read tiao and HZXL.
                        HZJS()
                        ' A True tiao ends the whole search at once. The bounds in force are shown
                        ' and the function returns False, with the arrangement just tested left in
                        ' the shared arrays.
                        If tiao = True Then '条件不成立时查找,否则处理
                            TextBox1.Text = Assistance.XLBZ(mainprog.HZGK)
                            TextBox2.Text = Assistance.XLBZ1(mainprog.HZGK)
                            GoTo a2
                        End If
                        ' In this direction only the lower bound is tested here; XLBZ1 is checked
                        ' only inside the tuning. Vehicles keep being added until HZXL reaches
                        ' XLBZ, and the tuning then works back from that count.
                        If HZXL >= Assistance.XLBZ(mainprog.HZGK) Then
                            For g = 1 To mainprog.QCHZS(mainprog.HZGK)
                                mainprog.QCHZXXD(g, 1, mainprog.HZGK) = mainprog.QCHZXXD(g, 1, mainprog.HZGK)
                            Next
                            Dim vehiclesOnBothSides As Boolean
                            vehiclesOnBothSides = False
                            For h = 1 To mainprog.QCHZS(mainprog.HZGK)
                                ' Vehicles straddle BMJSDZX when any position lies strictly on the
                                ' other side from vehicle 1, which makes the product negative. A
                                ' position exactly at BMJSDZX gives zero and does not count. With
                                ' BMJSDZX = 20, positions 12 and 25 give (25 − 20)(12 − 20) = −40.
                                If (mainprog.QCHZXXD(h, 1, mainprog.HZGK) - BMJSDZX) * (mainprog.QCHZXXD(1, 1, mainprog.HZGK) - BMJSDZX) < 0 Then
                                    vehiclesOnBothSides = True
                                    Exit For
                                End If
                            Next
                            ' When all vehicles sit on one side, the tuning looks for the first
                            ' row beyond the span of the SXZ points that bracket the group, and
                            ' re-places the last vehicles there.
                            If vehiclesOnBothSides = False Then

                                Dim cfx2 As Single
                                Dim cfx22 As Single

                                Dim XJDDX, XJDDXa, XJDDXc As Single
                                Dim XJDDD As Single
                                cfx2 = 10000
                                cfx22 = -10000
                                ' cfx2 and cfx22 become the smallest and largest stored
                                ' longitudinal positions. The ±10000 seeds assume positions stay
                                ' inside that range.
                                For j = 1 To mainprog.QCHZS(mainprog.HZGK)       '序号:I
                                    If mainprog.QCHZXXD(j, 1, mainprog.HZGK) < cfx2 Then cfx2 = mainprog.QCHZXXD(j, 1, mainprog.HZGK)
                                    If mainprog.QCHZXXD(j, 1, mainprog.HZGK) > cfx22 Then cfx22 = mainprog.QCHZXXD(j, 1, mainprog.HZGK)
                                Next
                                XJDDXa = cfx2
                                XJDDXc = cfx22
                                XJDDX = 10000
                                XJDDD = 10000

                                ' Over SXZ rows JE0 + 1 to JE0 + JLB, XJDDXa becomes the column-1
                                ' value closest at or below cfx2, and XJDDXc the one closest at or
                                ' above cfx22. If none is found they stay at cfx2 and cfx22. For
                                ' example, points 0, 10, 20 and 30 with positions 12 to 18 give 10
                                ' and 20.
                                For j = 1 To mainprog.JLB
                                    If mainprog.SXZ(mainprog.JE0 + j, 1) <= cfx2 AndAlso cfx2 - mainprog.SXZ(mainprog.JE0 + j, 1) < XJDDX Then
                                        XJDDXa = mainprog.SXZ(mainprog.JE0 + j, 1)
                                        XJDDX = cfx2 - mainprog.SXZ(mainprog.JE0 + j, 1)
                                    End If
                                    If mainprog.SXZ(mainprog.JE0 + j, 1) >= cfx22 AndAlso mainprog.SXZ(mainprog.JE0 + j, 1) - cfx22 < XJDDD Then
                                        XJDDXc = mainprog.SXZ(mainprog.JE0 + j, 1)
                                        XJDDD = mainprog.SXZ(mainprog.JE0 + j, 1) - cfx22
                                    End If
                                Next
                                ' The scan starts at the row after those in use, ceil(k / QCLS) +
                                ' 1; with QCLS = 3 and k = 7 that is row 4. It stops at the first
                                ' ZWSX row outside [XJDDXa, XJDDXc]. ZWSX is read up to index 19,
                                ' and reaching 20 means no such row was found.
                                If k Mod Assistance.QCLS(mainprog.HZGK) = 0 Then
                                    j = k / Assistance.QCLS(mainprog.HZGK) + 1
                                    While j <= 19
                                        If ZWSX(j) < XJDDXa Then Exit While
                                        If ZWSX(j) > XJDDXc Then Exit While
                                        j += 1
                                    End While
                                Else
                                    j = Int(k / Assistance.QCLS(mainprog.HZGK)) + 2
                                    While j <= 19
                                        If ZWSX(j) < XJDDXa Then Exit While
                                        If ZWSX(j) > XJDDXc Then Exit While
                                        j += 1
                                    End While
                                End If
                                af = j
                                ' When no row outside the bracket is found, af falls back to the
                                ' row right after those in use, which is the row the scan started
                                ' from.
                                If af = 20 Then
                                    If k Mod Assistance.QCLS(mainprog.HZGK) = 0 Then
                                        af = Int(k / Assistance.QCLS(mainprog.HZGK)) + 1
                                    Else
                                        af = Int(k / Assistance.QCLS(mainprog.HZGK)) + 2
                                    End If
                                End If

                                ' The last vehicle is dropped. Then 1 to QCLS vehicles are added
                                ' back, all at row af, so the counts tried run from k to k − 1 +
                                ' QCLS. Entries past the current count stay in the arrays, but
                                ' QCHZS is reset before each HZJS call.
                                k = k - 1 '调个头

                                ' Each pass places L0 vehicles after the first k, using the slots
                                ' of a full row in order, and stops adding once HZXL rises above
                                ' XLBZ1. With QCLS = 3 and k = 6 after the drop, the passes test
                                ' 7, 8 and 9 vehicles.
                                For L0 = 1 To Assistance.QCLS(mainprog.HZGK) '循环车数，向前推进
                                    mainprog.QCHZS(mainprog.HZGK) = k + L0
                                    For c = 1 To L0
                                        mainprog.QCHZXXI(k + c, 1, mainprog.HZGK) = i 'item类型
                                        mainprog.QCHZXXI(k + c, 2, mainprog.HZGK) = 1
                                        If c Mod Assistance.QCLS(mainprog.HZGK) = 0 Then
                                            mainprog.QCHZXXD(k + c, 2, mainprog.HZGK) = Zh(Assistance.QCLS(mainprog.HZGK), Assistance.QCLS(mainprog.HZGK))
                                        Else
                                            mainprog.QCHZXXD(k + c, 2, mainprog.HZGK) = Zh(Assistance.QCLS(mainprog.HZGK), (c Mod Assistance.QCLS(mainprog.HZGK)))
                                        End If
                                        ' All vehicles added in a pass share the one row af, so
                                        ' only their transverse slots differ.
                                        mainprog.QCHZXXD(k + c, 1, mainprog.HZGK) = CInt(ZWSX(af) - QCC)
                                    Next c
                                    HZJS()
                                    If tiao = True Then '条件不成立时查找,否则处理
                                        TextBox1.Text = Assistance.XLBZ(mainprog.HZGK)
                                        TextBox2.Text = Assistance.XLBZ1(mainprog.HZGK)
                                        GoTo a2
                                    End If
                                    If HZXL > Assistance.XLBZ1(mainprog.HZGK) Then Exit For
                                Next

                                ' This test always passes: every HZJS call that left tiao True has
                                ' already jumped to a2. So a second round runs, dropping one more
                                ' vehicle and repeating the additions at row af from the smaller
                                ' base.
                                If tiao = False Then '前面满足条件
                                    k = k - 1
                                    For L0 = 1 To Assistance.QCLS(mainprog.HZGK) '循环车数，向前推进
                                        mainprog.QCHZS(mainprog.HZGK) = k + L0
                                        For c = 1 To L0
                                            mainprog.QCHZXXI(k + c, 1, mainprog.HZGK) = i 'item类型
                                            mainprog.QCHZXXI(k + c, 2, mainprog.HZGK) = 1
                                            If c Mod Assistance.QCLS(mainprog.HZGK) = 0 Then
                                                mainprog.QCHZXXD(k + c, 2, mainprog.HZGK) = Zh(Assistance.QCLS(mainprog.HZGK), Assistance.QCLS(mainprog.HZGK))
                                            Else
                                                mainprog.QCHZXXD(k + c, 2, mainprog.HZGK) = Zh(Assistance.QCLS(mainprog.HZGK), (c Mod Assistance.QCLS(mainprog.HZGK)))
                                            End If
                                            mainprog.QCHZXXD(k + c, 1, mainprog.HZGK) = CInt(ZWSX(af) - QCC) '顺桥向
                                        Next
                                        HZJS()
                                        If tiao = True Then '条件不成立时查找,否则处理
                                            TextBox1.Text = Assistance.XLBZ(mainprog.HZGK)
                                            TextBox2.Text = Assistance.XLBZ1(mainprog.HZGK)
                                            GoTo a2
                                        End If
                                        If HZXL > Assistance.XLBZ1(mainprog.HZGK) Then Exit For
                                    Next
                                End If
                            Else
                                ' When the group straddles BMJSDZX, DJF counts vehicles before it
                                ' and cbi counts vehicles after it, ignoring any exactly on it.
                                ' Which side of BMJSDZX CXDY lies on decides the direction of the
                                ' row search.
                                Dim DJF As Integer
                                Dim cj As Integer
                                Dim cbi, j2 As Integer
                                Dim w1 As Integer

                                DJF = 0
                                cbi = 0

                                For w1 = 1 To mainprog.QCHZS(mainprog.HZGK)
                                    If (mainprog.QCHZXXD(w1, 1, mainprog.HZGK) - BMJSDZX < 0) Then DJF = DJF + 1
                                    If (mainprog.QCHZXXD(w1, 1, mainprog.HZGK) - BMJSDZX > 0) Then cbi = cbi + 1
                                Next
                                ' With CXDY at or past BMJSDZX, af is the first row from the next
                                ' free one whose ZWSX falls below BMJSDZX. If the last row is
                                ' partly filled and DJF is not a multiple of QCLS, af is that
                                ' partial row itself. With QCLS = 3, k = 7 and DJF = 4, af = 3,
                                ' the row holding vehicle 7.
                                If CXDY >= BMJSDZX Then
                                    If k Mod Assistance.QCLS(mainprog.HZGK) = 0 Then
                                        j = k / Assistance.QCLS(mainprog.HZGK) + 1
                                        While j <= 19
                                            If ZWSX(j) < BMJSDZX Then Exit While
                                            j += 1
                                        End While
                                    ElseIf DJF Mod Assistance.QCLS(mainprog.HZGK) = 0 Then '车数的行数
                                        j = Int(k / Assistance.QCLS(mainprog.HZGK)) + 2
                                        While j <= 19
                                            If ZWSX(j) < BMJSDZX Then Exit While
                                            j += 1
                                        End While
                                    Else
                                        j = Int(k / Assistance.QCLS(mainprog.HZGK)) + 1
                                    End If
                                    af = j
                                Else
                                    ' This mirror case looks for the first row whose ZWSX exceeds
                                    ' BMJSDZX, and tests cbi where the other case tests DJF.
                                    If k Mod Assistance.QCLS(mainprog.HZGK) = 0 Then
                                        j = k / Assistance.QCLS(mainprog.HZGK) + 1
                                        While j <= 19
                                            If ZWSX(j) > BMJSDZX Then Exit While
                                            j += 1
                                        End While
                                    ElseIf cbi Mod Assistance.QCLS(mainprog.HZGK) = 0 Then
                                        j = Int(k / Assistance.QCLS(mainprog.HZGK)) + 2
                                        While j <= 19
                                            If ZWSX(j) > BMJSDZX Then Exit While
                                            j += 1
                                        End While
                                    Else
                                        j = Int(k / Assistance.QCLS(mainprog.HZGK)) + 1
                                    End If
                                    af = j
                                End If
                                ' YZZZX is the number of rows in use, ceil(k / QCLS); k = 7 with
                                ' QCLS = 3 gives 3. If the scan reached 20, af falls back to the
                                ' row after those rows.
                                If k Mod Assistance.QCLS(mainprog.HZGK) = 0 Then
                                    YZZZX = k / Assistance.QCLS(mainprog.HZGK)
                                Else
                                    YZZZX = Int(k / Assistance.QCLS(mainprog.HZGK)) + 1
                                End If
                                If af = 20 Then af = YZZZX + 1
                                ' cj ends as the last row in use whose ZWSX lies strictly on the
                                ' CXDY side of BMJSDZX. With rows at 25, 15 and 5, BMJSDZX = 20
                                ' and CXDY at or past 20, cj = 1. Vehicles within the first cj
                                ' rows stay where they are in the shift below.
                                For j = 1 To YZZZX
                                    If CXDY >= BMJSDZX Then
                                        If ZWSX(j) > BMJSDZX Then cj = j
                                    Else
                                        If ZWSX(j) < BMJSDZX Then cj = j
                                    End If
                                Next

                                ' One vehicle is dropped, and j2 = 1 moves every vehicle past row
                                ' cj one slot on: vehicle j takes the row and slot that vehicle j
                                ' + 1 would have. With QCLS = 3, cj = 1 and k = 6, vehicle 3 moves
                                ' to slot 1 of row 2, and slot 3 of row 1 is left empty.
                                k = k - 1
                                j2 = 1
                                For j = 1 To k
                                    mainprog.QCHZXXI(j, 1, mainprog.HZGK) = i 'item类型
                                    mainprog.QCHZXXI(j, 2, mainprog.HZGK) = 1
                                    ' The division here is floating, so the test amounts to j + j2
                                    ' > cj × QCLS.
                                    If (j + j2) / Assistance.QCLS(mainprog.HZGK) > cj Then
                                        If (j + j2) Mod Assistance.QCLS(mainprog.HZGK) = 0 Then
                                            mainprog.QCHZXXD(j, 1, mainprog.HZGK) = CInt(ZWSX((j + j2) / Assistance.QCLS(mainprog.HZGK)) - QCC) '顺桥向
                                        Else
                                            mainprog.QCHZXXD(j, 1, mainprog.HZGK) = CInt(ZWSX(Int((j + j2) / Assistance.QCLS(mainprog.HZGK)) + 1) - QCC) '顺桥向
                                        End If
                                        ' The last-row test uses the shifted total k + j2, so the
                                        ' partial row of that total takes the Zh layout for its
                                        ' own count.
                                        If j + j2 > k + j2 - (k + j2) Mod Assistance.QCLS(mainprog.HZGK) Then
                                            mainprog.QCHZXXD(j, 2, mainprog.HZGK) = Zh((k + j2) Mod Assistance.QCLS(mainprog.HZGK), (j + j2) Mod Assistance.QCLS(mainprog.HZGK)) '最后一行
                                        Else
                                            If (j + j2) Mod Assistance.QCLS(mainprog.HZGK) = 0 Then
                                                mainprog.QCHZXXD(j, 2, mainprog.HZGK) = Zh(Assistance.QCLS(mainprog.HZGK), Assistance.QCLS(mainprog.HZGK))
                                            Else
                                                mainprog.QCHZXXD(j, 2, mainprog.HZGK) = Zh(Assistance.QCLS(mainprog.HZGK), (j + j2) Mod Assistance.QCLS(mainprog.HZGK))
                                            End If
                                        End If
                                    End If
                                Next
                                ' When af is the partly filled last row, only its free slots are
                                ' filled: QCLS − (k + j2) mod QCLS vehicles, starting at slot (k +
                                ' j2) mod QCLS + 1. With QCLS = 3, k = 6 and j2 = 1, that is two
                                ' vehicles, in slots 2 and 3.
                                If af = YZZZX Then
                                    For L0 = 1 To Assistance.QCLS(mainprog.HZGK) - (k + j2) Mod Assistance.QCLS(mainprog.HZGK) '循环车数，向前推进
                                        mainprog.QCHZS(mainprog.HZGK) = k + L0
                                        For cc = 1 To L0
                                            mainprog.QCHZXXI(k + cc, 1, mainprog.HZGK) = i 'item类型
                                            mainprog.QCHZXXI(k + cc, 2, mainprog.HZGK) = 1
                                            If (k + cc + j2) Mod Assistance.QCLS(mainprog.HZGK) = 0 Then
                                                mainprog.QCHZXXD(k + cc, 2, mainprog.HZGK) = Zh(Assistance.QCLS(mainprog.HZGK), Assistance.QCLS(mainprog.HZGK))
                                            Else
                                                mainprog.QCHZXXD(k + cc, 2, mainprog.HZGK) = Zh(Assistance.QCLS(mainprog.HZGK), ((k + cc + j2) Mod Assistance.QCLS(mainprog.HZGK)))
                                            End If
                                            mainprog.QCHZXXD(k + cc, 1, mainprog.HZGK) = CInt(ZWSX(af) - QCC) '顺桥向
                                        Next
                                        HZJS()
                                        If tiao = True Then '条件不成立时查找,否则处理
                                            TextBox1.Text = Assistance.XLBZ(mainprog.HZGK)
                                            TextBox2.Text = Assistance.XLBZ1(mainprog.HZGK)
                                            GoTo a2
                                        End If
                                        If HZXL > Assistance.XLBZ1(mainprog.HZGK) Then Exit For
                                    Next
                                Else

                                    ' Otherwise af is a row beyond those in use, and up to a full
                                    ' row of QCLS vehicles is added there, from slot 1.
                                    For L0 = 1 To Assistance.QCLS(mainprog.HZGK) '循环车数，向前推进
                                        mainprog.QCHZS(mainprog.HZGK) = k + L0
                                        For c = 1 To L0
                                            mainprog.QCHZXXI(k + c, 1, mainprog.HZGK) = i 'item类型
                                            mainprog.QCHZXXI(k + c, 2, mainprog.HZGK) = 1
                                            If c Mod Assistance.QCLS(mainprog.HZGK) = 0 Then
                                                mainprog.QCHZXXD(k + c, 2, mainprog.HZGK) = Zh(Assistance.QCLS(mainprog.HZGK), Assistance.QCLS(mainprog.HZGK))
                                            Else
                                                mainprog.QCHZXXD(k + c, 2, mainprog.HZGK) = Zh(Assistance.QCLS(mainprog.HZGK), (c Mod Assistance.QCLS(mainprog.HZGK)))
                                            End If
                                            mainprog.QCHZXXD(k + c, 1, mainprog.HZGK) = CInt(ZWSX(af) - QCC) '顺桥向
                                        Next
                                        HZJS()
                                        If tiao = True Then '条件不成立时查找,否则处理
                                            TextBox1.Text = Assistance.XLBZ(mainprog.HZGK)
                                            TextBox2.Text = Assistance.XLBZ1(mainprog.HZGK)
                                            GoTo a2
                                        End If
                                        If HZXL > Assistance.XLBZ1(mainprog.HZGK) Then Exit For
                                    Next
                                End If
                                ' tiao is always False here, for the same reason as in the
                                ' one-side case. The shift is redone with one more vehicle dropped
                                ' and j2 = 2, so vehicles past row cj move two slots on.
                                If tiao = False Then
                                    k = k - 1
                                    j2 = 2

                                    For j = 1 To k
                                        mainprog.QCHZXXI(j, 1, mainprog.HZGK) = i 'item类型
                                        mainprog.QCHZXXI(j, 2, mainprog.HZGK) = 1
                                        If (j + j2) / Assistance.QCLS(mainprog.HZGK) > cj Then
                                            If (j + j2) Mod Assistance.QCLS(mainprog.HZGK) = 0 Then
                                                mainprog.QCHZXXD(j, 1, mainprog.HZGK) = CInt(ZWSX((j + j2) / Assistance.QCLS(mainprog.HZGK)) - QCC) '顺桥向
                                            Else
                                                mainprog.QCHZXXD(j, 1, mainprog.HZGK) = CInt(ZWSX(Int((j + j2) / Assistance.QCLS(mainprog.HZGK)) + 1) - QCC) '顺桥向
                                            End If
                                            If j + j2 > k + j2 - (k + j2) Mod Assistance.QCLS(mainprog.HZGK) Then
                                                mainprog.QCHZXXD(j, 2, mainprog.HZGK) = Zh((k + j2) Mod Assistance.QCLS(mainprog.HZGK), (j + j2) Mod Assistance.QCLS(mainprog.HZGK)) '最后一行
                                            Else
                                                If (j + j2) Mod Assistance.QCLS(mainprog.HZGK) = 0 Then
                                                    mainprog.QCHZXXD(j, 2, mainprog.HZGK) = Zh(Assistance.QCLS(mainprog.HZGK), Assistance.QCLS(mainprog.HZGK))
                                                Else
                                                    mainprog.QCHZXXD(j, 2, mainprog.HZGK) = Zh(Assistance.QCLS(mainprog.HZGK), (j + j2) Mod Assistance.QCLS(mainprog.HZGK))
                                                End If
                                            End If
                                        End If
                                    Next
                                    If af = YZZZX Then
                                        For L0 = 1 To Assistance.QCLS(mainprog.HZGK) - (k + j2) Mod Assistance.QCLS(mainprog.HZGK) '循环车数，向前推进
                                            mainprog.QCHZS(mainprog.HZGK) = k + L0
                                            For cc = 1 To L0
                                                mainprog.QCHZXXI(k + cc, 1, mainprog.HZGK) = i 'item类型
                                                mainprog.QCHZXXI(k + cc, 2, mainprog.HZGK) = 1
                                                If (k + cc + j2) Mod Assistance.QCLS(mainprog.HZGK) = 0 Then
                                                    mainprog.QCHZXXD(k + cc, 2, mainprog.HZGK) = Zh(Assistance.QCLS(mainprog.HZGK), Assistance.QCLS(mainprog.HZGK))
                                                Else
                                                    mainprog.QCHZXXD(k + cc, 2, mainprog.HZGK) = Zh(Assistance.QCLS(mainprog.HZGK), ((k + cc + j2) Mod Assistance.QCLS(mainprog.HZGK)))
                                                End If
                                                mainprog.QCHZXXD(k + cc, 1, mainprog.HZGK) = CInt(ZWSX(af) - QCC) '顺桥向
                                            Next
                                            HZJS()
                                            If tiao = True Then '条件不成立时查找,否则处理
                                                TextBox1.Text = Assistance.XLBZ(mainprog.HZGK)
                                                TextBox2.Text = Assistance.XLBZ1(mainprog.HZGK)
                                                GoTo a2
                                            End If
                                            If HZXL > Assistance.XLBZ1(mainprog.HZGK) Then Exit For
                                        Next
                                    Else

                                        For L0 = 1 To Assistance.QCLS(mainprog.HZGK) '循环车数，向前推进
                                            mainprog.QCHZS(mainprog.HZGK) = k + L0
                                            For c = 1 To L0
                                                mainprog.QCHZXXI(k + c, 1, mainprog.HZGK) = i 'item类型
                                                mainprog.QCHZXXI(k + c, 2, mainprog.HZGK) = 1
                                                If c Mod Assistance.QCLS(mainprog.HZGK) = 0 Then
                                                    mainprog.QCHZXXD(k + c, 2, mainprog.HZGK) = Zh(Assistance.QCLS(mainprog.HZGK), Assistance.QCLS(mainprog.HZGK))
                                                Else
                                                    mainprog.QCHZXXD(k + c, 2, mainprog.HZGK) = Zh(Assistance.QCLS(mainprog.HZGK), (c Mod Assistance.QCLS(mainprog.HZGK)))
                                                End If
                                                mainprog.QCHZXXD(k + c, 1, mainprog.HZGK) = CInt(ZWSX(af) - QCC) '顺桥向
                                            Next
                                            HZJS()
                                            If tiao = True Then '条件不成立时查找,否则处理
                                                TextBox1.Text = Assistance.XLBZ(mainprog.HZGK)
                                                TextBox2.Text = Assistance.XLBZ1(mainprog.HZGK)
                                                GoTo a2
                                            End If
                                            If HZXL > Assistance.XLBZ1(mainprog.HZGK) Then Exit For
                                        Next
                                    End If
                                End If
                            End If
                            ' Only a False tiao reaches this line, since every True one has jumped
                            ' to a2. So the count loop ends after the first count that reached the
                            ' lower bound, and control passes to the band check for this type.
                            If tiao = False Then Exit For
                        End If
                    Next
                End If
                ' The 向前 branch follows the 向后 steps, but uses the flag −1, adds QCC instead of
                ' subtracting it, and also tests the upper bound after each count.
                If ComboBox1.Text = "向前" Then
                    ' Counts grow the same way, one vehicle at a time up to eight full rows, and
                    ' every position is rebuilt for each count.
                    For k = 1 To Assistance.QCLS(mainprog.HZGK) * 8 '纵向车数
                        mainprog.QCHZS(mainprog.HZGK) = k
                        For j = 1 To k
                            mainprog.QCHZXXI(j, 1, mainprog.HZGK) = i 'item类型
                            ' Every vehicle this branch writes keeps the flag −1, including those
                            ' re-placed by the tuning.
                            mainprog.QCHZXXI(j, 2, mainprog.HZGK) = -1
                            If j > k - k Mod Assistance.QCLS(mainprog.HZGK) Then
                                mainprog.QCHZXXD(j, 2, mainprog.HZGK) = Zh(k Mod Assistance.QCLS(mainprog.HZGK), j Mod Assistance.QCLS(mainprog.HZGK)) '最后一行
                            ElseIf j Mod Assistance.QCLS(mainprog.HZGK) = 0 Then
                                mainprog.QCHZXXD(j, 2, mainprog.HZGK) = Zh(Assistance.QCLS(mainprog.HZGK), Assistance.QCLS(mainprog.HZGK))
                            Else
                                mainprog.QCHZXXD(j, 2, mainprog.HZGK) = Zh(Assistance.QCLS(mainprog.HZGK), (j Mod Assistance.QCLS(mainprog.HZGK)))
                            End If
                            If j Mod Assistance.QCLS(mainprog.HZGK) = 0 Then
                                ' Positions add QCC to the row's ZWSX value. With QCC = 10, a row
                                ' at 25 stores 35, where the 向后 branch would store 15.
                                mainprog.QCHZXXD(j, 1, mainprog.HZGK) = CInt(ZWSX(j / Assistance.QCLS(mainprog.HZGK)) + QCC)
                            Else
                                mainprog.QCHZXXD(j, 1, mainprog.HZGK) = CInt(ZWSX(Int(j / Assistance.QCLS(mainprog.HZGK)) + 1) + QCC)
                            End If
                        Next
                        HZJS()
                        If tiao = True Then '条件不成立时查找,否则处理
                            TextBox1.Text = Assistance.XLBZ(mainprog.HZGK)
                            TextBox2.Text = Assistance.XLBZ1(mainprog.HZGK)
                            GoTo a2
                        End If
                        ' Below XLBZ the count keeps growing, and above XLBZ1 this type is
                        ' abandoned so the next one is tried. Only a result inside the band leads
                        ' to the tuning. With a band of 0.85 to 0.95, a result of 0.80 adds a
                        ' vehicle, 0.97 moves on and 0.90 starts the tuning.
                        If HZXL < Assistance.XLBZ(mainprog.HZGK) Then
                        ElseIf HZXL > Assistance.XLBZ1(mainprog.HZGK) Then
                            Exit For
                        Else
                            For g = 1 To mainprog.QCHZS(mainprog.HZGK)
                                mainprog.QCHZXXD(g, 1, mainprog.HZGK) = mainprog.QCHZXXD(g, 1, mainprog.HZGK)
                            Next
                            Dim vehiclesOnBothSides As Boolean
                            vehiclesOnBothSides = False
                            For h = 1 To mainprog.QCHZS(mainprog.HZGK)
                                ' The straddle test is the same as in 向后, but the positions are
                                ' offset forward by QCC, so the same rows can land on the other
                                ' side of BMJSDZX.
                                If (mainprog.QCHZXXD(h, 1, mainprog.HZGK) - BMJSDZX) * (mainprog.QCHZXXD(1, 1, mainprog.HZGK) - BMJSDZX) < 0 Then
                                    vehiclesOnBothSides = True
                                    Exit For
                                End If
                            Next
                            If vehiclesOnBothSides = False Then

                                Dim cfx2 As Single
                                Dim cfx22 As Single

                                Dim XJDDX, XJDDXa, XJDDXc As Single
                                Dim XJDDD As Single
                                cfx2 = 10000
                                cfx22 = -10000
                                ' The extremes of this forward-offset group are bracketed by SXZ
                                ' points exactly as in 向后.
                                For j = 1 To mainprog.QCHZS(mainprog.HZGK)       '序号:I
                                    If mainprog.QCHZXXD(j, 1, mainprog.HZGK) < cfx2 Then cfx2 = mainprog.QCHZXXD(j, 1, mainprog.HZGK)
                                    If mainprog.QCHZXXD(j, 1, mainprog.HZGK) > cfx22 Then cfx22 = mainprog.QCHZXXD(j, 1, mainprog.HZGK)
                                Next
                                XJDDXa = cfx2
                                XJDDXc = cfx22
                                XJDDX = 10000
                                XJDDD = 10000

                                For j = 1 To mainprog.JLB
                                    If mainprog.SXZ(mainprog.JE0 + j, 1) <= cfx2 AndAlso cfx2 - mainprog.SXZ(mainprog.JE0 + j, 1) < XJDDX Then
                                        XJDDXa = mainprog.SXZ(mainprog.JE0 + j, 1)
                                        XJDDX = cfx2 - mainprog.SXZ(mainprog.JE0 + j, 1)
                                    End If
                                    If mainprog.SXZ(mainprog.JE0 + j, 1) >= cfx22 AndAlso mainprog.SXZ(mainprog.JE0 + j, 1) - cfx22 < XJDDD Then
                                        XJDDXc = mainprog.SXZ(mainprog.JE0 + j, 1)
                                        XJDDD = mainprog.SXZ(mainprog.JE0 + j, 1) - cfx22
                                    End If
                                Next
                                ' Row af comes from the same bracket scan, with the same fallback
                                ' to the row after those in use when the index reaches 20.
                                If k Mod Assistance.QCLS(mainprog.HZGK) = 0 Then
                                    j = k / Assistance.QCLS(mainprog.HZGK) + 1
                                    While j <= 19
                                        If ZWSX(j) < XJDDXa Then Exit While
                                        If ZWSX(j) > XJDDXc Then Exit While
                                        j += 1
                                    End While
                                Else
                                    j = Int(k / Assistance.QCLS(mainprog.HZGK)) + 2
                                    While j <= 19
                                        If ZWSX(j) < XJDDXa Then Exit While
                                        If ZWSX(j) > XJDDXc Then Exit While
                                        j += 1
                                    End While
                                End If
                                af = j
                                If af = 20 Then
                                    If k Mod Assistance.QCLS(mainprog.HZGK) = 0 Then
                                        af = Int(k / Assistance.QCLS(mainprog.HZGK)) + 1
                                    Else
                                        af = Int(k / Assistance.QCLS(mainprog.HZGK)) + 2
                                    End If
                                End If

                                ' As in 向后, one vehicle is dropped and up to QCLS vehicles are
                                ' re-added at row af. Each is stored at ZWSX(af) + QCC.
                                k = k - 1 '调个头

                                For L0 = 1 To Assistance.QCLS(mainprog.HZGK) '循环车数，向前推进
                                    mainprog.QCHZS(mainprog.HZGK) = k + L0
                                    For c = 1 To L0
                                        mainprog.QCHZXXI(k + c, 1, mainprog.HZGK) = i 'item类型
                                        mainprog.QCHZXXI(k + c, 2, mainprog.HZGK) = -1
                                        If c Mod Assistance.QCLS(mainprog.HZGK) = 0 Then
                                            mainprog.QCHZXXD(k + c, 2, mainprog.HZGK) = Zh(Assistance.QCLS(mainprog.HZGK), Assistance.QCLS(mainprog.HZGK))
                                        Else
                                            mainprog.QCHZXXD(k + c, 2, mainprog.HZGK) = Zh(Assistance.QCLS(mainprog.HZGK), (c Mod Assistance.QCLS(mainprog.HZGK)))
                                        End If
                                        mainprog.QCHZXXD(k + c, 1, mainprog.HZGK) = CInt(ZWSX(af) + QCC)
                                    Next c
                                    HZJS()
                                    If tiao = True Then '条件不成立时查找,否则处理
                                        TextBox1.Text = Assistance.XLBZ(mainprog.HZGK)
                                        TextBox2.Text = Assistance.XLBZ1(mainprog.HZGK)
                                        GoTo a2
                                    End If
                                    If HZXL > Assistance.XLBZ1(mainprog.HZGK) Then Exit For
                                Next

                                ' The second round from one vehicle fewer always runs here too,
                                ' because any True tiao has already left the function.
                                If tiao = False Then '前面满足条件
                                    k = k - 1
                                    For L0 = 1 To Assistance.QCLS(mainprog.HZGK) '循环车数，向前推进
                                        mainprog.QCHZS(mainprog.HZGK) = k + L0
                                        For c = 1 To L0
                                            mainprog.QCHZXXI(k + c, 1, mainprog.HZGK) = i 'item类型
                                            mainprog.QCHZXXI(k + c, 2, mainprog.HZGK) = -1
                                            If c Mod Assistance.QCLS(mainprog.HZGK) = 0 Then
                                                mainprog.QCHZXXD(k + c, 2, mainprog.HZGK) = Zh(Assistance.QCLS(mainprog.HZGK), Assistance.QCLS(mainprog.HZGK))
                                            Else
                                                mainprog.QCHZXXD(k + c, 2, mainprog.HZGK) = Zh(Assistance.QCLS(mainprog.HZGK), (c Mod Assistance.QCLS(mainprog.HZGK)))
                                            End If
                                            mainprog.QCHZXXD(k + c, 1, mainprog.HZGK) = CInt(ZWSX(af) + QCC) '顺桥向
                                        Next
                                        HZJS()
                                        If tiao = True Then '条件不成立时查找,否则处理
                                            TextBox1.Text = Assistance.XLBZ(mainprog.HZGK)
                                            TextBox2.Text = Assistance.XLBZ1(mainprog.HZGK)
                                            GoTo a2
                                        End If
                                        If HZXL > Assistance.XLBZ1(mainprog.HZGK) Then Exit For
                                    Next
                                End If
                            Else
                                ' Straddling groups use the same DJF and cbi counts and the same
                                ' CXDY test as in 向后. The counts come from positions offset by
                                ' +QCC.
                                Dim DJF As Integer
                                Dim cj As Integer
                                Dim cbi, j2 As Integer
                                Dim w1 As Integer

                                DJF = 0
                                cbi = 0

                                For w1 = 1 To mainprog.QCHZS(mainprog.HZGK)
                                    If (mainprog.QCHZXXD(w1, 1, mainprog.HZGK) - BMJSDZX < 0) Then DJF = DJF + 1
                                    If (mainprog.QCHZXXD(w1, 1, mainprog.HZGK) - BMJSDZX > 0) Then cbi = cbi + 1
                                Next
                                If CXDY >= BMJSDZX Then
                                    If k Mod Assistance.QCLS(mainprog.HZGK) = 0 Then
                                        j = k / Assistance.QCLS(mainprog.HZGK) + 1
                                        While j <= 19
                                            If ZWSX(j) < BMJSDZX Then Exit While
                                            j += 1
                                        End While
                                    ElseIf DJF Mod Assistance.QCLS(mainprog.HZGK) = 0 Then '车数的行数
                                        j = Int(k / Assistance.QCLS(mainprog.HZGK)) + 2
                                        While j <= 19
                                            If ZWSX(j) < BMJSDZX Then Exit While
                                            j += 1
                                        End While
                                    Else
                                        j = Int(k / Assistance.QCLS(mainprog.HZGK)) + 1
                                    End If
                                    af = j
                                Else
                                    If k Mod Assistance.QCLS(mainprog.HZGK) = 0 Then
                                        j = k / Assistance.QCLS(mainprog.HZGK) + 1
                                        While j <= 19
                                            If ZWSX(j) > BMJSDZX Then Exit While
                                            j += 1
                                        End While
                                    ElseIf cbi Mod Assistance.QCLS(mainprog.HZGK) = 0 Then
                                        j = Int(k / Assistance.QCLS(mainprog.HZGK)) + 2
                                        While j <= 19
                                            If ZWSX(j) > BMJSDZX Then Exit While
                                            j += 1
                                        End While
                                    Else
                                        j = Int(k / Assistance.QCLS(mainprog.HZGK)) + 1
                                    End If
                                    af = j
                                End If
                                ' YZZZX and cj follow the same rules as in 向后: the number of rows
                                ' in use, and the last of those rows on the CXDY side of BMJSDZX.
                                If k Mod Assistance.QCLS(mainprog.HZGK) = 0 Then
                                    YZZZX = k / Assistance.QCLS(mainprog.HZGK)
                                Else
                                    YZZZX = Int(k / Assistance.QCLS(mainprog.HZGK)) + 1
                                End If
                                If af = 20 Then af = YZZZX + 1
                                For j = 1 To YZZZX
                                    If CXDY >= BMJSDZX Then
                                        If ZWSX(j) > BMJSDZX Then cj = j
                                    Else
                                        If ZWSX(j) < BMJSDZX Then cj = j
                                    End If
                                Next

                                ' The one-slot shift past row cj is repeated, with positions
                                ' offset by +QCC.
                                k = k - 1
                                j2 = 1
                                For j = 1 To k
                                    mainprog.QCHZXXI(j, 1, mainprog.HZGK) = i 'item类型
                                    mainprog.QCHZXXI(j, 2, mainprog.HZGK) = -1
                                    If (j + j2) / Assistance.QCLS(mainprog.HZGK) > cj Then
                                        If (j + j2) Mod Assistance.QCLS(mainprog.HZGK) = 0 Then
                                            mainprog.QCHZXXD(j, 1, mainprog.HZGK) = CInt(ZWSX((j + j2) / Assistance.QCLS(mainprog.HZGK)) + QCC) '顺桥向
                                        Else
                                            mainprog.QCHZXXD(j, 1, mainprog.HZGK) = CInt(ZWSX(Int((j + j2) / Assistance.QCLS(mainprog.HZGK)) + 1) + QCC) '顺桥向
                                        End If
                                        If j + j2 > k + j2 - (k + j2) Mod Assistance.QCLS(mainprog.HZGK) Then
                                            mainprog.QCHZXXD(j, 2, mainprog.HZGK) = Zh((k + j2) Mod Assistance.QCLS(mainprog.HZGK), (j + j2) Mod Assistance.QCLS(mainprog.HZGK)) '最后一行
                                        Else
                                            If (j + j2) Mod Assistance.QCLS(mainprog.HZGK) = 0 Then
                                                mainprog.QCHZXXD(j, 2, mainprog.HZGK) = Zh(Assistance.QCLS(mainprog.HZGK), Assistance.QCLS(mainprog.HZGK))
                                            Else
                                                mainprog.QCHZXXD(j, 2, mainprog.HZGK) = Zh(Assistance.QCLS(mainprog.HZGK), (j + j2) Mod Assistance.QCLS(mainprog.HZGK))
                                            End If
                                        End If
                                    End If
                                Next
                                ' If af is the partly filled last row, only its free slots are
                                ' filled, as in 向后.
                                If af = YZZZX Then
                                    For L0 = 1 To Assistance.QCLS(mainprog.HZGK) - (k + j2) Mod Assistance.QCLS(mainprog.HZGK) '循环车数，向前推进
                                        mainprog.QCHZS(mainprog.HZGK) = k + L0
                                        For cc = 1 To L0
                                            mainprog.QCHZXXI(k + cc, 1, mainprog.HZGK) = i 'item类型
                                            mainprog.QCHZXXI(k + cc, 2, mainprog.HZGK) = -1
                                            If (k + cc + j2) Mod Assistance.QCLS(mainprog.HZGK) = 0 Then
                                                mainprog.QCHZXXD(k + cc, 2, mainprog.HZGK) = Zh(Assistance.QCLS(mainprog.HZGK), Assistance.QCLS(mainprog.HZGK))
                                            Else
                                                mainprog.QCHZXXD(k + cc, 2, mainprog.HZGK) = Zh(Assistance.QCLS(mainprog.HZGK), ((k + cc + j2) Mod Assistance.QCLS(mainprog.HZGK)))
                                            End If
                                            mainprog.QCHZXXD(k + cc, 1, mainprog.HZGK) = CInt(ZWSX(af) + QCC) '顺桥向
                                        Next
                                        HZJS()
                                        If tiao = True Then '条件不成立时查找,否则处理
                                            TextBox1.Text = Assistance.XLBZ(mainprog.HZGK)
                                            TextBox2.Text = Assistance.XLBZ1(mainprog.HZGK)
                                            GoTo a2
                                        End If
                                        If HZXL > Assistance.XLBZ1(mainprog.HZGK) Then Exit For
                                    Next
                                Else

                                    For L0 = 1 To Assistance.QCLS(mainprog.HZGK) '循环车数，向前推进
                                        mainprog.QCHZS(mainprog.HZGK) = k + L0
                                        For c = 1 To L0
                                            mainprog.QCHZXXI(k + c, 1, mainprog.HZGK) = i 'item类型
                                            mainprog.QCHZXXI(k + c, 2, mainprog.HZGK) = -1
                                            If c Mod Assistance.QCLS(mainprog.HZGK) = 0 Then
                                                mainprog.QCHZXXD(k + c, 2, mainprog.HZGK) = Zh(Assistance.QCLS(mainprog.HZGK), Assistance.QCLS(mainprog.HZGK))
                                            Else
                                                mainprog.QCHZXXD(k + c, 2, mainprog.HZGK) = Zh(Assistance.QCLS(mainprog.HZGK), (c Mod Assistance.QCLS(mainprog.HZGK)))
                                            End If
                                            mainprog.QCHZXXD(k + c, 1, mainprog.HZGK) = CInt(ZWSX(af) + QCC) '顺桥向
                                        Next
                                        HZJS()
                                        If tiao = True Then '条件不成立时查找,否则处理
                                            TextBox1.Text = Assistance.XLBZ(mainprog.HZGK)
                                            TextBox2.Text = Assistance.XLBZ1(mainprog.HZGK)
                                            GoTo a2
                                        End If
                                        If HZXL > Assistance.XLBZ1(mainprog.HZGK) Then Exit For
                                    Next
                                End If
                                ' The two-slot shift from one vehicle fewer follows, because tiao
                                ' is False here.
                                If tiao = False Then
                                    k = k - 1
                                    j2 = 2

                                    For j = 1 To k
                                        mainprog.QCHZXXI(j, 1, mainprog.HZGK) = i 'item类型
                                        mainprog.QCHZXXI(j, 2, mainprog.HZGK) = -1
                                        If (j + j2) / Assistance.QCLS(mainprog.HZGK) > cj Then
                                            If (j + j2) Mod Assistance.QCLS(mainprog.HZGK) = 0 Then
                                                mainprog.QCHZXXD(j, 1, mainprog.HZGK) = CInt(ZWSX((j + j2) / Assistance.QCLS(mainprog.HZGK)) + QCC) '顺桥向
                                            Else
                                                mainprog.QCHZXXD(j, 1, mainprog.HZGK) = CInt(ZWSX(Int((j + j2) / Assistance.QCLS(mainprog.HZGK)) + 1) + QCC) '顺桥向
                                            End If
                                            If j + j2 > k + j2 - (k + j2) Mod Assistance.QCLS(mainprog.HZGK) Then
                                                mainprog.QCHZXXD(j, 2, mainprog.HZGK) = Zh((k + j2) Mod Assistance.QCLS(mainprog.HZGK), (j + j2) Mod Assistance.QCLS(mainprog.HZGK)) '最后一行
                                            Else
                                                If (j + j2) Mod Assistance.QCLS(mainprog.HZGK) = 0 Then
                                                    mainprog.QCHZXXD(j, 2, mainprog.HZGK) = Zh(Assistance.QCLS(mainprog.HZGK), Assistance.QCLS(mainprog.HZGK))
                                                Else
                                                    mainprog.QCHZXXD(j, 2, mainprog.HZGK) = Zh(Assistance.QCLS(mainprog.HZGK), (j + j2) Mod Assistance.QCLS(mainprog.HZGK))
                                                End If
                                            End If
                                        End If
                                    Next
                                    If af = YZZZX Then
                                        For L0 = 1 To Assistance.QCLS(mainprog.HZGK) - (k + j2) Mod Assistance.QCLS(mainprog.HZGK) '循环车数，向前推进
                                            mainprog.QCHZS(mainprog.HZGK) = k + L0
                                            For cc = 1 To L0
                                                mainprog.QCHZXXI(k + cc, 1, mainprog.HZGK) = i 'item类型
                                                mainprog.QCHZXXI(k + cc, 2, mainprog.HZGK) = -1
                                                If (k + cc + j2) Mod Assistance.QCLS(mainprog.HZGK) = 0 Then
                                                    mainprog.QCHZXXD(k + cc, 2, mainprog.HZGK) = Zh(Assistance.QCLS(mainprog.HZGK), Assistance.QCLS(mainprog.HZGK))
                                                Else
                                                    mainprog.QCHZXXD(k + cc, 2, mainprog.HZGK) = Zh(Assistance.QCLS(mainprog.HZGK), ((k + cc + j2) Mod Assistance.QCLS(mainprog.HZGK)))
                                                End If
                                                mainprog.QCHZXXD(k + cc, 1, mainprog.HZGK) = CInt(ZWSX(af) + QCC) '顺桥向
                                            Next
                                            HZJS()
                                            If tiao = True Then '条件不成立时查找,否则处理
                                                TextBox1.Text = Assistance.XLBZ(mainprog.HZGK)
                                                TextBox2.Text = Assistance.XLBZ1(mainprog.HZGK)
                                                GoTo a2
                                            End If
                                            If HZXL > Assistance.XLBZ1(mainprog.HZGK) Then Exit For
                                        Next
                                    Else

                                        For L0 = 1 To Assistance.QCLS(mainprog.HZGK) '循环车数，向前推进
                                            mainprog.QCHZS(mainprog.HZGK) = k + L0
                                            For c = 1 To L0
                                                mainprog.QCHZXXI(k + c, 1, mainprog.HZGK) = i 'item类型
                                                mainprog.QCHZXXI(k + c, 2, mainprog.HZGK) = -1
                                                If c Mod Assistance.QCLS(mainprog.HZGK) = 0 Then
                                                    mainprog.QCHZXXD(k + c, 2, mainprog.HZGK) = Zh(Assistance.QCLS(mainprog.HZGK), Assistance.QCLS(mainprog.HZGK))
                                                Else
                                                    mainprog.QCHZXXD(k + c, 2, mainprog.HZGK) = Zh(Assistance.QCLS(mainprog.HZGK), (c Mod Assistance.QCLS(mainprog.HZGK)))
                                                End If
                                                mainprog.QCHZXXD(k + c, 1, mainprog.HZGK) = CInt(ZWSX(af) + QCC) '顺桥向
                                            Next
                                            HZJS()
                                            If tiao = True Then '条件不成立时查找,否则处理
                                                TextBox1.Text = Assistance.XLBZ(mainprog.HZGK)
                                                TextBox2.Text = Assistance.XLBZ1(mainprog.HZGK)
                                                GoTo a2
                                            End If
                                            If HZXL > Assistance.XLBZ1(mainprog.HZGK) Then Exit For
                                        Next
                                    End If
                                End If
                            End If
                            ' As in 向后, tiao is False here, so the count loop ends and control
                            ' moves to the band check for this type.
                            If tiao = False Then Exit For
                        End If
                    Next
                End If

                ' Reached after the last vehicle type ends with tiao False.
                If tiao = False AndAlso i = mainprog.QCLXZS Then
                    ' This lowers the efficiency band once every vehicle type fails to qualify. The
                    ' old lower bound becomes the new upper bound. Below 0.86 the band steps down
                    ' by 0.05; otherwise the lower bound jumps straight to 0.85. For example,
                    ' 0.95–1.05 becomes 0.85–0.95, then 0.80–0.85, 0.75–0.80, and so on. A lower
                    ' bound under 0.5 ends the search as a failure.
                    If Assistance.XLBZ(mainprog.HZGK) < 0.86 Then
                        ' XLBZ1 must take the old lower bound before XLBZ is lowered; swapping
                        ' these two lines would leave a band of zero width.
                        Assistance.XLBZ1(mainprog.HZGK) = Assistance.XLBZ(mainprog.HZGK)
                        Assistance.XLBZ(mainprog.HZGK) = Assistance.XLBZ(mainprog.HZGK) - 0.05
                        If Assistance.XLBZ(mainprog.HZGK) >= 0.5 Then
                            ' Jumping to a1 starts the type loop again at the first type with the
                            ' new band. The text boxes are updated only when the search stops.
                            GoTo a1
                        Else
                            ' PROSTOP runs before the warning. Then the load case is cleared:
                            ' QCHZS becomes 0, and SYHZ and the HHZXL entries for this case are
                            ' set to 0 for every ti up to SJHZLXS.
                            mainprog.PROSTOP()
                            MsgBox("第" & mainprog.HZGK & "工况未找到合适布载方式！请降低荷载效率标准(0.5)或者增加横向最大车列数后再进行布载！", vbExclamation, "桥梁荷载试验分析系统——BLT")
                            mainprog.QCHZS(mainprog.HZGK) = 0
                            For ti = 1 To Assistance.SJHZLXS
                                Assistance.SYHZ(mainprog.HZGK) = 0
                                Assistance.HHZXL(mainprog.HZGK, ti) = 0
                            Next
                            ' The text boxes show the lower bound, now under 0.5, that ended the
                            ' search, and the jump returns False.
                            TextBox1.Text = Assistance.XLBZ(mainprog.HZGK)
                            TextBox2.Text = Assistance.XLBZ1(mainprog.HZGK)
                            GoTo a2
                        End If
                    Else
                        ' A lower bound of 0.86 or more is not stepped: it becomes the new upper
                        ' bound, and the lower bound is set to 0.85 before the restart.
                        Assistance.XLBZ1(mainprog.HZGK) = Assistance.XLBZ(mainprog.HZGK)
                        Assistance.XLBZ(mainprog.HZGK) = 0.85
                        GoTo a1
                    End If
                End If
            Next
        Catch ex As Exception
            ' The Catch returns 0 rather than False. Band values changed before the exception are
            ' not written back to the text boxes.
            mainprog.PROSTOP()
            MsgBox("自动布置车辆荷载误！", vbExclamation, "桥梁荷载试验分析系统——BLT")
            QJJS2 = 0
            Exit Function
        End Try
        aa = True
a2:
        QJJS2 = aa
    End Function

End Class
