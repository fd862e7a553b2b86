' Holds lookup and geometry helpers that work on the shared element table JEOR, the coordinate
' table SXZ and an XYZ_Element, plus a cleanup of beam node pairs. The search functions scan fixed
' row ranges of JEOR (1..JED, JED+1..JED+FJED, and rows after JED+FJED). They keep only rows whose
' column 10 is at most JEND and whose column 11 exceeds JEND, and report matches through ByRef
' arguments. Distance2D and Distance3D feed the nearest-node searches and AddGB. AddGB rewrites
' the KFJ pair list in three passes and uses KFJTRUE and KFJTRUE2 as its removal tests.
Partial Module OUTJFDJ3D

    ''' <summary>
    ''' Returns at the first row in 1..JED+FJED where QUYU accepts the point and the JEND window
    ''' holds. j keeps that row. m picks the nearest of the segment midpoint (0), first point (1)
    ''' and second point (2), and ties favour the lower index. For example, S = (3, 2, 2) gives m =
    ''' 1. On no match both j and m are reset to 0.
    ''' </summary>
    Public Function JIEGOU_TRUE(ByRef j As Integer, ByRef m As Integer, ByVal X As Single, ByVal Y As Single) As Boolean
        Dim S(2) As Single
        ' The loop variable is the ByRef j itself, so the caller receives the matching row index.
        For j = 1 To JED + FJED
            If QUYU(X, Y, mainprog3D.SXZ(j, 1), SXZ(j, 3), SXZ(j, 5), SXZ(j, 7), SXZ(j, 6), SXZ(j, 8), SXZ(j, 2), SXZ(j, 4)) Then
                If JEOR(j, 10) <= JEND And JEOR(j, 11) > JEND Then
                    S(0) = Distance2D(X, Y, 0.5 * (SXZ(j, 1) + SXZ(j, 5)), 0.5 * (SXZ(j, 3) + SXZ(j, 7)))
                    S(1) = Distance2D(X, Y, SXZ(j, 1), SXZ(j, 3))
                    S(2) = Distance2D(X, Y, SXZ(j, 5), SXZ(j, 7))
                    m = 0
                    If S(1) < S(m) Then m = 1
                    If S(2) < S(m) Then m = 2
                    Return True
                End If
            End If
        Next
        j = 0
        m = 0
        Return False
    End Function

    ''' <summary>
    ''' Applies the same test as JIEGOU_TRUE over rows 1..JED only, and reports only whether any row
    ''' matched.
    ''' </summary>
    Public Function QMXDYTRUE_X(ByVal X As Single, ByVal Y As Single) As Boolean
        On Error Resume Next
        Dim j As Integer
        For j = 1 To JED
            If QUYU(X, Y, mainprog3D.SXZ(j, 1), SXZ(j, 3), SXZ(j, 5), SXZ(j, 7), SXZ(j, 6), SXZ(j, 8), SXZ(j, 2), SXZ(j, 4)) Then
                If JEOR(j, 10) <= JEND And JEOR(j, 11) > JEND Then
                    Return True
                End If
            End If
        Next
        Return False
    End Function

    ''' <summary>
    ''' Finds the first windowed row in 1..JED with a positive column 0 whose column 1 or 2 equals
    ''' k. ki receives that row and kJ receives the column. On failure both keep the values they
    ''' came in with.
    ''' </summary>
    Public Function QMXDYTRUE(ByVal k As Integer, ByRef ki As Integer, ByRef kJ As Integer) As Boolean
        On Error Resume Next
        Dim j As Integer, m As Integer
        For j = 1 To JED
            If JEOR(j, 10) <= JEND And JEOR(j, 11) > JEND And JEOR(j, 0) > 0 Then
                For m = 1 To 2
                    If k = mainprog3D.JEOR(j, m) Then
                        ki = j
                        kJ = m
                        Return True
                    End If
                Next
            End If
        Next
        Return False
    End Function

    ''' <summary>
    ''' ki is cleared first, so it is 0 whenever no row matches. The node searched for is JEOR(k,
    ''' kj), and row k itself is skipped.
    ''' </summary>
    Public Function FQMXDYTRUES(ByVal k As Integer, ByRef kj As Integer, ByRef ki As Integer) As Boolean
        On Error Resume Next
        Dim j As Integer, m As Integer
        ki = 0
        For j = JED + 1 To JED + FJED
            If k <> j And JEOR(j, 10) <= JEND And JEOR(j, 11) > JEND _
             And JEOR(j, 0) > 0 Then
                For m = 1 To 2
                    If JEOR(k, kj) = JEOR(j, m) Then
                        ki = j
                        Return True
                    End If
                Next
            End If
        Next
        Return False
    End Function
    ''' <summary>
    ''' Unlike FQMXDYTRUES, this has no column 0 test, and the upper bound is clipped to k. Because
    ''' j &lt;&gt; k also skips row k, only rows below k are searched. Example: JED=10, FJED=5, k=12
    ''' scans 11..12, and 12 is skipped.
    ''' </summary>
    Public Function FQMXDYTRUE(ByVal k As Integer, ByRef kj As Integer, ByRef ki As Integer) As Boolean
        On Error Resume Next
        Dim j As Integer, m As Integer, KE As Integer
        ki = 0
        KE = JED + FJED
        If k < KE Then KE = k
        For j = JED + 1 To KE
            If k <> j And JEOR(j, 10) <= JEND And JEOR(j, 11) > JEND Then
                For m = 1 To 2
                    If JEOR(k, kj) = JEOR(j, m) Then
                        ki = j
                        Return True
                    End If
                Next
            End If
        Next
        Return False
    End Function

    ''' <summary>
    ''' Searches only rows after JED+FJED and before kj. If kj-1 is below JED+FJED+1 the loop never
    ''' runs and the result is False.
    ''' </summary>
    Public Function LSDYTRUE(ByRef k As Integer, ByRef kj As Integer) As Boolean
        On Error Resume Next
        Dim j As Integer, m As Integer
        For j = JED + FJED + 1 To kj - 1
            If JEOR(j, 10) <= JEND And JEOR(j, 11) > JEND And JEOR(j, 0) > 0 Then
                For m = 1 To 2
                    If k = JEOR(j, m) Then Return True
                Next
            End If
        Next
        Return False
    End Function
    ''' <summary>
    ''' Counts matches of node JEOR(ki, kJ) in the other windowed rows and returns True at the
    ''' second one. A single row whose columns 1 and 2 both hold the node also counts twice.
    ''' </summary>
    Public Function FQMX3JDTRUE(ByRef ki As Integer, ByRef kJ As Integer) As Boolean
        On Error Resume Next
        Dim j As Integer, m As Integer, KT As Integer
        KT = 0
        For j = JED + 1 To JED + FJED
            If j <> ki And JEOR(j, 10) <= JEND And JEOR(j, 11) > JEND Then
                For m = 1 To 2
                    If JEOR(ki, kJ) = JEOR(j, m) Then
                        KT = KT + 1
                        If KT > 1 Then Return True
                    End If
                Next
            End If
        Next
        Return False
    End Function
    '点到点之间融架的距离
    Public Function Distance2D(ByRef x1 As Single, ByRef y1 As Single, ByRef x2 As Single, ByRef y2 As Single) As Single
        ' Math.Sqrt works in Double, and the result is narrowed to Single on return.
        Return Math.Sqrt((x2 - x1) * (x2 - x1) + (y2 - y1) * (y2 - y1))
    End Function
    Public Function Distance3D(ByRef x1 As Single, ByRef y1 As Single, ByRef z1 As Single, ByRef x2 As Single, ByRef y2 As Single, ByRef z2 As Single) As Single
        Return Math.Sqrt((x2 - x1) * (x2 - x1) + (y2 - y1) * (y2 - y1) + (z2 - z1) * (z2 - z1))
    End Function

    ''' <summary>
    ''' The search point comes from PingMianZuoBiao_X_Y(stake, offset) into TX, TY. Only nodes with
    ''' Restrict = 0 qualify. If none does, ABSMAX is returned and k is left unchanged; ties keep
    ''' the earlier node.
    ''' </summary>
    Public Function NODECLOSE2DS(ByRef XYZ_Ele As XYZ_Element, ByRef stake As Single, ByRef offset As Single, ByRef k As Integer) As Single
        On Error Resume Next
        Dim l As Single, T As Single, j As Integer, TY As Single, TX As Single
        Dim Cu As Single
        T = ABSMAX
        Call PingMianZuoBiao_X_Y(TX, TY, l, stake, offset)
        For j = 1 To NodeStructure
            If XYZ_Ele.Restrict(j) = 0 Then
                Cu = Distance2D(XYZ_Ele.X(j), XYZ_Ele.Y(j), TX, TY)
                If T > Cu Then
                    T = Cu : k = j
                End If
            End If
        Next
        Return T
    End Function
    ''' <summary>
    ''' Measures from node K0 to nodes k1..k2, excluding K0 itself and accepting Restrict 0 or -1.
    ''' The clamp of k1 to at least 1 is written back to the caller through ByRef.
    ''' </summary>
    Public Function NODECLOSE3D(ByRef XYZ_Ele As XYZ_Element, ByRef K0 As Integer, ByRef k1 As Integer, ByRef k2 As Integer, ByRef kJ As Integer) As Single
        On Error Resume Next
        Dim k As Integer, T As Single
        T = ABSMAX
        If k1 < 1 Then k1 = 1
        For k = k1 To k2
            If k <> K0 And (XYZ_Ele.Restrict(k) = 0 Or XYZ_Ele.Restrict(k) = -1) Then
                Dim Cu As Single = Distance3D(XYZ_Ele.X(k), XYZ_Ele.Y(k), XYZ_Ele.Z(k),
                                      XYZ_Ele.X(K0), XYZ_Ele.Y(K0), XYZ_Ele.Z(K0))
                If T > Cu Then T = Cu : kJ = k
            End If
        Next
        Return T
    End Function
    ''' <summary>
    ''' Each KFJ row holds a node pair in columns 0 and 1, and a negative column 1 marks a pair
    ''' still to be resolved. Only beams after KB are considered as candidates.
    ''' </summary>
    Public Sub AddGB(ByRef KF As Integer, ByRef KFJ(,) As Integer, ByVal KX As Integer, ByVal KN As Integer, ByVal KB As Integer, ByRef XYZ_Ele As XYZ_Element)
        '            梁单元的节点号       KF]梁单元数,   节点号节点号 节点号-1(4个)
        On Error GoTo L0      '挂钩的内部杆
        Dim TG As Single, TN As Single, KSS As Integer, j As Integer, m1 As Integer, m2 As Integer, KK As Integer
        For KK = 1 To KF
            ' The replacement is the nearest unrestricted endpoint of any beam that touches
            ' neither node KFJ(KK,0) nor -KFJ(KK,1). If no beam qualifies, 0 is written.
            If KFJ(KK, 1) < 0 Then '是否直接是槽钢子梁1--节点
                TG = ABSMAX : KSS = 0
                For j = KB + 1 To XYZ_Ele.Beam
                    For m1 = 0 To 1
                        If XYZ_Ele.BeamN3(j, m1) <> -KFJ(KK, 1) And XYZ_Ele.BeamN3(j, m1) <> KFJ(KK, 0) _
                         And XYZ_Ele.Restrict(XYZ_Ele.BeamN3(j, m1)) = 0 And XYZ_Ele.BeamN3(j, 1 - m1) <> _
                         -KFJ(KK, 1) And XYZ_Ele.BeamN3(j, 1 - m1) <> KFJ(KK, 0) Then
                            TN = Distance3D(XYZ_Ele.X(KFJ(KK, 0)), XYZ_Ele.Y(KFJ(KK, 0)), XYZ_Ele.Z(KFJ(KK, 0)), XYZ_Ele.X(XYZ_Ele.BeamN3(j, m1)), XYZ_Ele.Y(XYZ_Ele.BeamN3(j, m1)), XYZ_Ele.Z(XYZ_Ele.BeamN3(j, m1)))
                            '求出距离，在T
                            If TG > TN Then TG = TN : KSS = XYZ_Ele.BeamN3(j, m1)
                        End If
                    Next
                Next
                KFJ(KK, 1) = KSS
            End If
        Next
        ' When two pairs share a node and the other pair's far node lies inside the X and Y range
        ' of pair KK (both products ≤ 0), the shared node in KK is replaced. Example: KK=(5,9) and
        ' j=(5,7), with node 7 between nodes 5 and 9 on both axes, turns KK into (7,9).
        For KK = 1 To KF
            For m1 = 0 To 1
                For j = 1 To KF
                    If j <> KK Then
                        For m2 = 0 To 1
                            If KFJ(KK, m1) = KFJ(j, m2) Then
                                If KFJ(KK, 1 - m1) <> KFJ(j, 1 - m2) Then
                                    If (XYZ_Ele.X(KFJ(j, 1 - m2)) - XYZ_Ele.X(KFJ(KK, 0))) * (XYZ_Ele.X(KFJ(j, 1 - m2)) - XYZ_Ele.X(KFJ(KK, 1))) <= 0.0! _
                                      And (XYZ_Ele.Y(KFJ(j, 1 - m2)) - XYZ_Ele.Y(KFJ(KK, 0))) * (XYZ_Ele.Y(KFJ(j, 1 - m2)) - XYZ_Ele.Y(KFJ(KK, 1))) <= 0.0! Then
                                        KFJ(KK, m1) = KFJ(j, 1 - m2)
                                    End If
                                End If
                            End If
                        Next
                    End If
                Next
            Next
        Next
        '尽量找一个节点不同的节点
        KSS = 0
        KK = 0
        ' Compacts the list in place, with KSS counting removed rows. And binds tighter than Or,
        ' so the equal-node test needs both of its parts, and VB's Or evaluates all three tests.
        ' After a removal the later rows shift up and KK steps back, so the shifted row is checked
        ' again.
        Do Until KK >= KF - KSS
            KK = KK + 1
            If KFJ(KK, 1) = KFJ(KK, 0) And KFJ(KK, 0) > 0 Or KFJTRUE(KFJ, KF, KK, KSS) Or KFJTRUE2(KFJ, KF, KK, KSS, KX) Then
                KSS = KSS + 1
                For j = KK To KF - KSS
                    For m1 = 0 To 1
                        KFJ(j, m1) = KFJ(j + 1, m1)
                    Next
                Next
                KK = KK - 1 '除去超长，两个节点相同的梁单元，剩下的梁单元有效，而且没有重复的
            End If
        Loop
        ' Exit Sub keeps the error message below from showing on success.
        KF = KF - KSS : Exit Sub
' A runtime error anywhere lands here, leaving KFJ partly rewritten and KF not reduced.
L0:     MsgBox("提取梁单元信息时出错！请检查输入数据。", MsgBoxStyle.OkOnly, "桥梁参数有限元3D建模模块")
    End Sub

    ''' <summary>
    ''' m is the number of rows already removed, so only rows still in the list after j are
    ''' compared, in either node order.
    ''' </summary>
    Public Function KFJTRUE(ByRef KFJ(,) As Integer, ByRef KF As Integer, ByRef j As Integer, ByRef m As Integer) As Boolean
        On Error Resume Next
        Dim KK As Integer
        For KK = j + 1 To KF - m
            If KFJ(j, 0) = KFJ(KK, 0) And KFJ(j, 1) = KFJ(KK, 1) Or KFJ(j, 0) = KFJ(KK, 1) And KFJ(j, 1) = KFJ(KK, 0) Then
                Return True
            End If
        Next
        Return False
    End Function

    ''' <summary>
    ''' Decides on the first later row that shares any node with row j: True if that row's other
    ''' node is below kx, otherwise False. It does not look at any further rows.
    ''' </summary>
    Public Function KFJTRUE2(ByRef KFJ(,) As Integer, ByRef KF As Integer, ByRef j As Integer, ByRef m As Integer, ByRef kx As Integer) As Boolean
        On Error Resume Next
        Dim KK As Integer, m1 As Integer, m2 As Integer
        For KK = j + 1 To KF - m
            For m1 = 0 To 1
                For m2 = 0 To 1
                    If KFJ(j, m2) = KFJ(KK, m1) Then
                        If KFJ(KK, 1 - m1) < kx Then Return True
                        Return False
                    End If
                Next
            Next
        Next
        Return False
    End Function
End Module
