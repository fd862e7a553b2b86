' Reads tendon data for stage JST0 from the open file f, moving forward through up to three tables
' that must appear in this order. The first table fills JMK3 with tendon counts and numbers for
' each element and for k = 0 and 1, and fills GJYL4 slot 0 with one value per tendon. If HBFQMXDY
' is set, a table for stage JST0 - 1 fills CENT_JM. If JPRC is 0, a later table fills GJYL4 slot
' 1.
Partial Module READWRITE2D

    Public Sub ReadGJ(ByVal f As Integer)
        On Error GoTo Ll3
        Dim st, a As String, i, j, k, L, l1, jx As Integer
        While Not EOF(f)
            st = LineInput(f)
            If InStr(st, "每 个 截 面 通 过 纵 向 钢 筋") > 0 Then
                st = LineInput(f)
                st = LineInput(f)
                ' A short line or an element number outside 1..JED ends this table early and moves
                ' on to the next one.
                For i = 1 To JED
                    If Len(st) < 2 Then GoTo Ll1
                    j = str_int(st, " ", "单")
                    If j < 1 Or j > JED Then GoTo Ll1
                    For k = 0 To 1
                        ' One line gives both the element number and the count for k = 0. The line
                        ' read after each group of rows then gives the next count or the next
                        ' element number.
                        JMK3(j, k, 0) = str_int(st, "过", "个")
                        L = 0
                        For l1 = 1 To JMK3(j, k, 0)
                            st = LineInput(f)
                            jx = Mid(st, 15, 5)
                            ' Only tendons whose JTCN columns 7 and 8 bracket JST0 are kept. With
                            ' JST0 = 3, columns 2 and 5 are kept and columns 4 and 6 are skipped,
                            ' so L can end below the file's count.
                            If JTCN(jx, 7) <= JST0 And JTCN(jx, 8) >= JST0 Then
                                L = L + 1
                                JMK3(j, k, L) = jx
                                GJYL4(j, k, L, 0) = Mid(st, 40, 7)
                            End If
                        Next
                        ' When JPRC is 0, the file's own count stays, because the JPRC = 0 block
                        ' reads exactly that many pairs.
                        If JPRC <> 0 Then JMK3(j, k, 0) = L
                        st = LineInput(f)
                    Next
                Next
                Exit While
            End If
        End While
Ll1:    If HBFQMXDY = True Then
            ReDim CENT_JM(JED, 1)
            While Not EOF(f)
                st = LineInput(f)
                ' Columns 23 to 25 of the trimmed header must equal the previous stage, JST0 - 1.
                If Left(Trim(st), 17) = "********* 截 面 特 性" And Mid(Trim(st), 23, 3) = JST0 - 1 Then
                    st = LineInput(f)
                    For i = 1 To JED
                        For j = 0 To 1
                            st = LineInput(f)
                            If Len(st) < 2 Then GoTo Ll2
                            a = Mid(st, 1, 7)
                            k = a
                            If k > 0 And k <= JED Then CENT_JM(k, j) = Mid(st, 88, 15)
                        Next
                    Next
                    Exit While
                End If
            End While
        End If
Ll2:    If JPRC = 0 Then
            While Not EOF(f)
                st = LineInput(f)
                If InStr(st, "混凝土法向应力等于零时预应力钢筋的应力") > 0 Then
                    st = LineInput(f)
                    st = LineInput(f)
                    While 1 = 1
                        st = LineInput(f)
                        If Len(st) < 2 Then Exit Sub
                        ' Lines of 26 or more characters are skipped. Shorter ones start a group,
                        ' and a blank line ends the sub.
                        If Len(st) < 26 Then
                            j = Mid(st, 1, 14)
                            If j < 1 Or j > JED Then Exit Sub
                            ' The file counts this index from 1, so the values 1 and 2 become k =
                            ' 0 and 1.
                            k = Mid(st, 14, 6) - 1
                            L = 0
                            For l1 = 1 To JMK3(j, k, 0)
                                Input(f, jx)
                                Input(f, GJYL4(0, 0, 0, 0))
                                If JTCN(jx, 7) <= JST0 And JTCN(jx, 8) >= JST0 Then
                                    L = L + 1
                                    GJYL4(j, k, L, 1) = GJYL4(0, 0, 0, 0)
                                End If
                            Next
                            JMK3(j, k, 0) = L
                        End If
                    End While
                End If
            End While
        End If
        Exit Sub
' Any runtime error, including reading past the end of the file, shows this message. The arrays
' keep whatever was filled before the error.
Ll3:    MsgBox("读结果文件时出错不能进行活载组合！")
    End Sub

End Module
