' Merges plan-view line segments that meet end to end, and tests whether two node numbers already
' share a shell or solid element. Each segment is stored in ZBXYH(segment, end 0 or 1, x or y),
' and a parallel ZBYN array flags the segments absorbed by a merge. Two endpoints count as
' touching when both x and y differ by less than the tolerance BHWUCHA. JiaJinLei and HebingZB0
' only set flags; HebingZBR then packs the unflagged segments to the front and lowers k, so it
' must run after them.
Imports System.Math
'修改时间:2005-4-18
Partial Module SolidEle3D
    ''' <summary>
    ''' Returns False as soon as one element holds both nodes, and True only when no shell row
    ''' (columns 1 to 4) and no solid row (columns 0 to 11) contains both. The row loops run to
    ''' Shell and Solid inclusive, so those fields act as last indices. If K0 equals K1, a single
    ''' matching column already makes NN reach 2.
    ''' </summary>
    Public Function N2INE1(ByRef K0 As Integer, ByRef K1 As Integer, ByRef XYZ_Ele As XYZ_Element) As Boolean
        '判断节点K0，K1是否同时为某单元的节点,如果是，则该边为已有边（2005-4-15）
        N2INE1 = False
        Dim I, NN, IE, jj As Integer
        For I = 0 To XYZ_Ele.Shell
            NN = 0
            For jj = 1 To 4
                If XYZ_Ele.ShellN4(I, jj) = K0 Then
                    NN += 1
                End If
                If XYZ_Ele.ShellN4(I, jj) = K1 Then
                    NN += 1
                End If
                ' Jumping to Line1 skips the True assignment, so the False set at the start is
                ' returned.
                If NN = 2 Then GoTo Line1
            Next
        Next
        For I = 0 To XYZ_Ele.Solid
            NN = 0
            For jj = 0 To 11
                If XYZ_Ele.SolidN8(I, jj) = K0 Then NN += 1
                If XYZ_Ele.SolidN8(I, jj) = K1 Then NN += 1
                If NN = 2 Then GoTo Line1
            Next
        Next
        N2INE1 = True
        Line1:
    End Function
    ''' <summary>
    ''' Starts at the free end of segment k0, the end opposite kd, and counts segment ends close to
    ''' it. With three or more matches it returns without flagging anything, not even k0. With
    ''' exactly two it flags k0 and both matches. With exactly one it flags that segment and walks
    ''' along the chain.
    ''' </summary>
    Public Sub JiaJinLei(ByVal BHWUCHA As Single, ByVal k0 As Integer, ByVal kd As Integer, ByVal Z0 As Integer, _
        ByVal Z1 As Integer, ByRef k As Integer, ByRef ZBXYH(,,) As Single, ByRef ZBYN() As Boolean)
        '判断节点(k0,kd)周围是否有与之距离接近的其它网格点，
        '若有，且找到唯一的一个,则将该点也合并到(k0,kd)上 
        '(Z0,Z1)为(k0,kd)所在的主弦线
        '2005-1-15
        Dim I, j, N0, ND, IE, n As Integer
        ' Each row stores the (segment, end) pair of one match.
        Dim ZBBH(20, 1) As Integer
        N0 = k0 : ND = 1 - kd
        IE = -1
        For I = 0 To k
            If I <> N0 Then
                For j = 0 To 1
                    If Abs(ZBXYH(I, j, 0) - ZBXYH(N0, ND, 0)) < BHWUCHA And _
                        Abs(ZBXYH(I, j, 1) - ZBXYH(N0, ND, 1)) < BHWUCHA Then
                        IE += 1
                        If IE > 1 Then Return
                        ZBBH(IE, 0) = I : ZBBH(IE, 1) = j
                    End If
                Next
            End If
        Next
        ZBYN(k0) = True
        If IE = 1 Then
            For I = 0 To IE
                ZBYN(ZBBH(I, 0)) = True
            Next
        End If
        If IE = 0 Then
            ZBYN(ZBBH(0, 0)) = True
            ' Each pass moves to the far end of the last flagged segment and searches the
            ' unflagged segments. The loop ends when nothing is found. The sub is left entirely
            ' when a second candidate appears or a candidate is Z0 or Z1. IE is reset to 0 and
            ' then incremented, so the match lands in row 1, which the next pass reads.
            Do
                N0 = ZBBH(IE, 0)
                ND = 1 - ZBBH(IE, 1)
                n = 0
                IE = 0
                For I = 0 To k
                    If Not ZBYN(I) And I <> N0 Then
                        For j = 0 To 1
                            If Abs(ZBXYH(I, j, 0) - ZBXYH(N0, ND, 0)) < BHWUCHA And _
                                Abs(ZBXYH(I, j, 1) - ZBXYH(N0, ND, 1)) < BHWUCHA Then
                                n += 1
                                If n > 1 Or I = Z0 Or I = Z1 Then GoTo Line1
                                IE += 1
                                ZBBH(IE, 0) = I : ZBBH(IE, 1) = j
                            End If
                        Next
                    End If
                Next
                If n = 1 Then
                    ZBYN(ZBBH(IE, 0)) = True
                Else
                    Exit Do
                End If
            Loop
        End If
Line1:
    End Sub
    ''' <summary>
    ''' Moves each unflagged segment down to the next free slot and clears its flag, then sets k to
    ''' the last kept index, or -1 if every segment was flagged. Because KXK never exceeds I, no
    ''' unread segment is overwritten. Example: k=3 with flags F,T,F,T leaves old segments 0 and 2
    ''' at slots 0 and 1, and k becomes 1.
    ''' </summary>
    Private Sub HebingZBR(ByRef k As Integer, ByRef ZBXYH(,,) As Single, ByRef ZBYN() As Boolean)
        'HebingZB0合并单点以后，对于拱轴线各段水平投影不相接的拱壳，将
        '其断开处的纵向肋加密节点进行合并
        '2005-4-3
        Dim I, jj, KK, KXK As Integer
        KXK = -1
        For I = 0 To k
            If Not ZBYN(I) Then
                KXK = KXK + 1
                ZBYN(KXK) = False
                For jj = 0 To 1
                    For KK = 0 To 1
                        ZBXYH(KXK, jj, KK) = ZBXYH(I, jj, KK)
                    Next
                Next
            End If
        Next
        k = KXK
    End Sub
    ''' <summary>
    ''' For each end of each unflagged segment, looks for unflagged segments with an end within
    ''' tolerance. If there is more than one, it moves on to the next end through Line5.
    ''' </summary>
    Private Sub HebingZB0(ByVal BHWUCHA As Single, ByRef k As Integer, ByRef ZBXYH(,,) As Single,
            ByRef ZBYN() As Boolean)
        '对于AutoCAD绘制的图形中经常出现竖向平杆的工程图,即面单元在折现段的接头处不相连
        '2005-4-3
        Dim I, j, KD, KK, KX As Integer
        Dim ZBBH(1, 1) As Integer
        Dim LN1 As Single
        For I = 0 To k
            If Not ZBYN(I) Then
                For j = 0 To 1
Line4:
                    KX = -1
                    For KK = 0 To k
                        If I <> KK And Not ZBYN(KK) Then
                            For KD = 0 To 1
                                If Abs(ZBXYH(I, j, 0) - ZBXYH(KK, KD, 0)) < BHWUCHA And _
                                    Abs(ZBXYH(I, j, 1) - ZBXYH(KK, KD, 1)) < BHWUCHA Then
                                    KX += 1
                                    If KX > 0 Then GoTo Line5
                                    ZBBH(KX, 0) = KK : ZBBH(KX, 1) = KD
                                End If
                            Next
                        End If
                    Next KK
                    ' The single match is flagged here whether or not the test below succeeds.
                    If KX = 0 Then ZBYN(ZBBH(0, 0)) = True
                    If KX = 0 Then
                        '与另一个主折线的端部连在一起
                        LN1 = Distance2D(ZBXYH(I, 0, 0), ZBXYH(I, 0, 1), ZBXYH(I, 1, 0), ZBXYH(I, 1, 1))
                        If LN1 < BHWUCHA Or _
                                GongXian3D1(JIAODU_HUDU, ZBXYH(I, j, 0), ZBXYH(I, j, 1), ZBXYH(I, 1 - j, 0),
                                ZBXYH(I, 1 - j, 1), ZBXYH(ZBBH(0, 0), 1 - ZBBH(0, 1), 0), ZBXYH(ZBBH(0, 0), 1 - ZBBH(0, 1), 1)) Then
                            ZBYN(ZBBH(0, 0)) = True
                            '将另一点(I,j)节点号也改为(ZBBH(0,0),1-ZBBH(0,1))
                            ZBXYH(I, j, 0) = ZBXYH(ZBBH(0, 0), 1 - ZBBH(0, 1), 0)
                            ZBXYH(I, j, 1) = ZBXYH(ZBBH(0, 0), 1 - ZBBH(0, 1), 1)
                            '以后将进行明显杆的判断合并及删除
                            GoTo Line4
                        End If
                    End If
Line5:          Next j
            End If
        Next I
    End Sub
End Module
