' Helpers for a cross-section stored as line segments in JiemianTX, where each row holds two
' endpoints in columns 1–2 and 3–4, and for the per-section coordinate table SXZB. Small subs copy
' or write endpoint pairs into SXZB slots, and SZXB_XY23C merges slot values that nearly coincide.
' The Check routines take every endpoint coordinate along one axis, find where segments cross it,
' interpolate the other coordinate and classify the section from the crossing counts and spacing.
' Every equality and span test uses a tolerance of 0.005.
Imports System.Math
Partial Module SolidEle3D

    ''' <summary>
    ''' Copies both endpoints of segment kJ, starting at columns J1 and j2, into row ki of section
    ''' ij at slot pairs i1 and i2.
    ''' </summary>
    Sub SXZB_JiemianTX(ByVal ij As Integer, ByVal ki As Integer, ByVal i1 As Integer, ByVal i2 As Integer, ByVal kJ As Integer, ByVal J1 As Integer, ByVal j2 As Integer)
        ' If an index is out of bounds, that assignment is skipped and the rest still run.
        On Error Resume Next
        SXZB(ij, ki, i1) = JiemianTX(kJ, J1) : SXZB(ij, ki, i1 + 1) = JiemianTX(kJ, J1 + 1)
        SXZB(ij, ki, i2) = JiemianTX(kJ, j2) : SXZB(ij, ki, i2 + 1) = JiemianTX(kJ, j2 + 1)
    End Sub

    Sub SZXB_XY23C(ByVal xt() As Single, ByVal ij As Integer, ByVal k1 As Integer, ByVal k4 As Integer)
        '将截面有小量偏差的XT坐标归并
        '第k轮次，与其它中心线坐标偏差小于0.005的点全部归并
        Dim kj As Integer, k As Integer, jt1 As Integer, jt2 As Integer, jtm1 As Integer, jtm2 As Integer
        Dim z1 As Single, ZM1 As Single
        For k = 2 To k1 - 1
            jt1 = 0 : jt2 = 0 : jtm1 = 0 : jtm2 = 0 : z1 = -1.0E+08 : ZM1 = -1.0E+08
            ' Slots 1/2 and 3/4 of each row are scanned separately. For each one the code keeps
            ' the match count, the highest matching row and the largest paired value.
            For kj = 1 To k4
                If Abs(SXZB(ij, kj, 1) - xt(k)) < 0.005 Then
                    If jtm1 < kj Then jtm1 = kj
                    jt1 = jt1 + 1
                    If z1 < SXZB(ij, kj, 2) Then z1 = SXZB(ij, kj, 2)
                End If
                If Abs(SXZB(ij, kj, 3) - xt(k)) < 0.005 Then
                    If jtm2 < kj Then jtm2 = kj
                    jt2 = jt2 + 1
                    If ZM1 < SXZB(ij, kj, 4) Then ZM1 = SXZB(ij, kj, 4)
                End If
            Next kj
            ' Merging goes ahead only when both sides end at the same top value. The pairing below
            ' walks back from jtm1 and jtm2, so it assumes the matching rows are consecutive. For
            ' example, jt1=jt2=2, jtm1=5 and jtm2=3 pair row 5 with row 3 and row 4 with row 2.
            If Abs(z1 - ZM1) < 0.005 Then
                If jt1 = jt2 Then
                    For kj = 0 To jt2 - 1
                        If Abs(SXZB(ij, jtm1 - kj, 2) - SXZB(ij, jtm2 - kj, 4)) > 0.005 Then
                            SXZB(ij, jtm1 - kj, 2) = 0.5 * (SXZB(ij, jtm1 - kj, 2) + SXZB(ij, jtm2 - kj, 4))
                            SXZB(ij, jtm2 - kj, 4) = SXZB(ij, jtm1 - kj, 2)
                        End If
                    Next kj
                End If
                ' With a 2-to-3 mismatch, the lone top value of the shorter side is copied into
                ' whichever neighbouring slot (2 or 8, or 4 or 6) is already closer to it.
                If (jt1 = 2 And jt2 = 3) Or (jt1 = 3 And jt2 = 2) Then
                    If jt2 = 2 Then
                        If Abs(SXZB(ij, jtm2, 4) - SXZB(ij, jtm1 - 1, 2)) < Abs(SXZB(ij, jtm2, 4) - SXZB(ij, jtm1 - 1, 8)) Then
                            SXZB(ij, jtm1 - 1, 2) = SXZB(ij, jtm2, 4) : SXZB(ij, jtm1, 8) = SXZB(ij, jtm2, 4)
                        Else
                            SXZB(ij, jtm1 - 1, 8) = SXZB(ij, jtm2, 4) : SXZB(ij, jtm1, 2) = SXZB(ij, jtm2, 4)
                        End If
                    Else
                        If Abs(SXZB(ij, jtm1, 2) - SXZB(ij, jtm2 - 1, 4)) < Abs(SXZB(ij, jtm1, 2) - SXZB(ij, jtm2 - 1, 6)) Then
                            SXZB(ij, jtm2 - 1, 4) = SXZB(ij, jtm1, 2) : SXZB(ij, jtm2, 6) = SXZB(ij, jtm1, 2)
                        Else
                            SXZB(ij, jtm2 - 1, 6) = SXZB(ij, jtm1, 2) : SXZB(ij, jtm2, 4) = SXZB(ij, jtm1, 2)
                        End If
                    End If
                End If
            End If
        Next k
    End Sub

    ''' <summary>
    ''' Writes two points that share xt(kx) and take consecutive yt values, ky and ky+1, into slot
    ''' pairs k1 and k2 of row k4.
    ''' </summary>
    Sub SZXB_XYT(ByVal xt() As Single, ByVal yt() As Single, ByVal ij As Integer, ByVal k4 As Integer, ByVal k1 As Integer, ByVal k2 As Integer, ByVal kx As Integer, ByVal ky As Integer)
        SXZB(ij, k4, k1) = xt(kx) : SXZB(ij, k4, k1 + 1) = yt(ky)
        SXZB(ij, k4, k2) = xt(kx) : SXZB(ij, k4, k2 + 1) = yt(ky + 1)
    End Sub

    Function CheckJM_YALING() As Boolean
        Dim xt(2 * XIANSHU) As Single, ZM(XIANSHU) As Single, LEN(2 * XIANSHU) As Single, i As Integer
        Dim j As Integer, k As Integer, Num1 As Integer
        CheckJM_YALING = False
        '赋值
        For j = 1 To XIANSHU
            For k = 0 To 1
                xt(2 * j - 1 + k) = JiemianTX(j, k * 2 + 2)
            Next k
        Next j
        ' Every column-2 and column-4 endpoint becomes a test level. The sentinels at index 0
        ' guard the arrays.
        Num1 = 2 * XIANSHU : paixu(0.005, Num1, xt)
        xt(0) = -1.0E+08 : ZM(0) = 1.0E+08
        For j = 1 To Num1
            i = 0
            For k = 1 To XIANSHU
                ' A segment counts only if it spans the level and is not flat in that coordinate.
                ' The second condition also keeps the division below from using a near-zero
                ' denominator.
                If (JiemianTX(k, 2) - xt(j)) * (JiemianTX(k, 4) - xt(j)) <= 0 And
                Abs(JiemianTX(k, 4) - JiemianTX(k, 2)) > 0.005 Then
                    i = i + 1
                    ZM(i) = JiemianTX(k, 1) + (xt(j) - JiemianTX(k, 2)) / (JiemianTX(k, 4) - JiemianTX(k, 2)) * (JiemianTX(k, 3) - JiemianTX(k, 1))
                End If
            Next k
            paixu(0.005, i, ZM)
            If i > 2 Then Exit Function   '中线相交于三点以上，认为超出山区桥范围
            ' This is the section width at this level, the distance between its two crossings.
            LEN(j) = Abs(ZM(2) - ZM(1))
        Next j
        i = 0
        If Num1 > 2 Then
            For j = 2 To Num1 - 1
                ' Counts interior levels where the width dips below a neighbour by more than the
                ' tolerance. Widths 4, 3, 4 give two hits, so the function returns True.
                If LEN(j) < LEN(j - 1) - 0.005 Then i = i + 1
                If LEN(j) < LEN(j + 1) - 0.005 Then i = i + 1
            Next j
        End If
        If i >= 2 Then CheckJM_YALING = True
    End Function

    ''' <summary>
    ''' On True, YFB(0..k3) runs from the largest column-2/4 value, through the divider lines, down
    ''' to the smallest, and k3 becomes the last index.
    ''' </summary>
    Function CheckJMDDBan(ByRef k3 As Integer, ByRef YFB() As Single) As Boolean
        Dim xt(2 * XIANSHU) As Single, ZM(XIANSHU) As Single, i As Integer, k As Integer, k1 As Integer
        Dim umax As Single, umin As Single, kpd(80) As Integer
        Dim j As Integer, k2 As Integer, g1 As Integer, j2 As Integer
        CheckJMDDBan = False : k3 = 0
        For k = 1 To XIANSHU
            For j = 1 To 3 Step 2
                xt(2 * (k - 1) + (j + 1) \ 2) = JiemianTX(k, j)
            Next j
        Next k
        g1 = 2 * XIANSHU : paixu(0.005, g1, xt)
        umin = xt(1) : umax = xt(g1)
        For k = 2 To g1 - 1
            k1 = 0
            For k2 = 1 To XIANSHU
                If (JiemianTX(k2, 1) - xt(k)) * (JiemianTX(k2, 3) - xt(k)) <= 0 And
                Abs(JiemianTX(k2, 3) - JiemianTX(k2, 1)) > 0.005 Then
                    k1 = k1 + 1
                    ZM(k1) = JiemianTX(k2, 2) + (xt(k) - JiemianTX(k2, 1)) / (JiemianTX(k2, 3) - JiemianTX(k2, 1)) * (JiemianTX(k2, 4) - JiemianTX(k2, 2))
                End If
            Next k2
            paixu(0.005, k1, ZM)
            ' The kept crossing set is the one with more crossings, or with an equal or higher
            ' count and a wider spread. YFB(0) stands in for the spread on the first pass, when
            ' k3=0.
            If k1 > k3 Or Abs(ZM(k1) - ZM(1)) > (Abs(YFB(k3) - YFB(1)) + 0.005) Then
                If k1 >= k3 Then
                    k3 = k1 : For k2 = 1 To k3 : YFB(k2) = ZM(k2) : Next k2
                End If
            End If
        Next k
        '处理超出三条边界以上的情况
        If k3 > 2 Then
            ' After paixu_d, neighbouring YFB values are averaged into divider lines between the
            ' boundaries.
            paixu_d(0.005, k3, YFB)
            If k3 = 3 Then
                'k3=3的情况，尽可能少改动YFB数组
                xt(1) = 1.0E+08 : xt(2) = 1.0E+08
                ' For each of the two candidate dividers, xt(k) holds the smallest segment
                ' midpoint among the segments that span it. j2 holds the highest number of
                ' spanning segments.
                For k = 1 To k3 - 1
                    YFB(k) = 0.5 * (YFB(k) + YFB(k + 1))
                    k1 = 0
                    For k2 = 1 To XIANSHU
                        If (JiemianTX(k2, 2) - YFB(k)) * (JiemianTX(k2, 4) - YFB(k)) <= 0 Then
                            k1 = k1 + 1 : xt(0) = 0.5 * (JiemianTX(k2, 1) + JiemianTX(k2, 3))
                            If xt(k) > xt(0) Then xt(k) = xt(0)
                        End If
                    Next k2
                    If k1 > j2 Then j2 = k1
                Next k
                ' If no divider is crossed by at least four segments, the section is not split.
                If j2 < 4 Then Exit Function
                If xt(2) > xt(1) Then YFB(1) = YFB(2)
                i = 1
            Else
                'k3>3的情况
                k2 = k3 Mod 2 + 2 : i = 0
                For k = k2 To k3 - 1 Step 2
                    i = i + 1
                    YFB(i) = 0.5 * (YFB(k) + YFB(k + 1))
                Next k
                k1 = 0
                For k2 = 1 To XIANSHU
                    If (JiemianTX(k2, 2) - YFB(1)) * (JiemianTX(k2, 4) - YFB(1)) <= 0 Then k1 = k1 + 1
                Next k2
                ' The first divider has to cut through at least two segments.
                If k1 < 2 Then Exit Function
            End If
            j2 = i + 1
            YFB(0) = -1.0E+08 : YFB(j2) = 1.0E+08
            For k = 1 To XIANSHU
                For j = 2 To 4 Step 2
                    If YFB(0) < JiemianTX(k, j) Then YFB(0) = JiemianTX(k, j)
                    If YFB(j2) > JiemianTX(k, j) Then YFB(j2) = JiemianTX(k, j)
                Next j
            Next k
            ' Shifts the outer bounds outward by the tolerance so that edge points fall strictly
            ' inside.
            YFB(0) = YFB(0) + 0.005 : YFB(j2) = YFB(j2) - 0.005
            k3 = j2 : CheckJMDDBan = True
        End If
    End Function

    ''' <summary>
    ''' The parameters XIANSHU and JiemianTX are used here, not any members elsewhere with the same
    ''' names.
    ''' </summary>
    Sub CheckJMHXFD(ByRef kz As Integer, ByRef kbj() As Single, ByVal XIANSHU As Integer, ByVal JiemianTX(,) As Single)
        Dim xt(XIANSHU) As Single, kt As Integer, j As Integer, k As Integer, yue As Single, i As Integer, jt As Boolean
        '检测截面横向分块，找出所有可能的横向间距
        ReDim kbj(XIANSHU) : kt = 0
        For j = 1 To XIANSHU
            For k = 0 To 2 Step 2
                ' Gathers the distinct column-1 and column-3 values within tolerance. On the first
                ' pass jt is still False, so the first value is always added.
                For i = 1 To kt
                    jt = Abs(xt(i) - JiemianTX(j, k + 1)) < 0.005
                    If jt = True Then Exit For
                Next i
                If jt = False Then
                    kt = kt + 1 : xt(kt) = JiemianTX(j, k + 1)
                End If
            Next k
        Next j
        paixu(0.005, kt, xt) : kz = 0 : kbj(0) = xt(1) - 0.005
        For j = 1 To kt - 1
            yue = 0.5 * (xt(j) + xt(j + 1))
            For k = 1 To XIANSHU
                ' A midpoint between neighbouring distinct values that no segment strictly spans
                ' marks a gap between blocks. For segments covering 0–2 and 3–5, only 2.5
                ' qualifies, giving kbj = -0.005, 2.5, 5.005 and kz=2.
                jt = (yue - JiemianTX(k, 1)) * (yue - JiemianTX(k, 3)) < 0
                If jt = True Then Exit For
            Next k
            If jt = False Then
                kz = kz + 1 : kbj(kz) = yue
                ' Answering no returns here, before the closing bound is appended.
                If kz = 101 Then
                    If MsgBox("截面横向分块大于 100 无法正常将截面转换为四边形区域，是否继续？", MsgBoxStyle.YesNo, "桥梁结构检测分析系统——QLJC") = MsgBoxResult.No Then Exit Sub
                End If
            End If
        Next j
        ' Closes the list with an upper bound just beyond the largest value, matching the lower
        ' bound in kbj(0).
        kz = kz + 1 : kbj(kz) = xt(kt) + 0.005
    End Sub

End Module
