' Merges node ranges that meet where plate elements of a cross-section join, and expands one
' girder segment into interpolated node layers plus shell or solid connectivity. Each element end
' owns a contiguous node range in Ele_Node(element, end, 0..1). Each merge hands two such ranges,
' a 0.009 value and a second distance to DellNodeK, and HeBingYN records which ends took part.
' Elements numbered up to JED and those from JED+1 to JED+FJED follow different rules, keyed by
' the end labels in JEOR and the coordinates in SXZ. SolEleSet2 relies on NodeNumber, Xyz and the
' template rows at the end of XYZ_Ele already holding the current section when it runs.
Imports PRIDELIO.mainprog
Imports PRIDELIO.Drawpicture

Partial Module SolidEle
    ''' <summary>
    ''' The strategy depends on where i and ki sit relative to JED. j and kj are end numbers 1 or 2,
    ''' stored at index j-1. Because i and j are ByVal, reassigning them below only redirects the
    ''' local calls. Any runtime error jumps to the message at label 1000, and merges already done
    ''' stay in place.
    ''' </summary>
    Sub HeBingNode(ByVal i As Integer, ByVal j As Integer, ByVal ki As Integer, ByVal kj As Integer, _
                   ByRef XYZ_Ele As XYZ_Element, ByRef Ele_Node(,,) As Integer, ByRef HeBingYN(,) As Boolean)
        '边界单元的同位节点，用于合并施工过程中的拼接节点，合并是从小号单元合并到大号单元
        Dim JD(100, 1) As Integer
        Dim ANGLE() As Double
        On Error GoTo 1000
        Dim S1, S2 As Double, JD1, JD2, k1, k2, k, k3, mi, mj As Integer

        ' Both ranges must span at least two node numbers (end minus start of at least 1);
        ' otherwise nothing is merged.
        If Ele_Node(ki, kj - 1, 1) - Ele_Node(ki, kj - 1, 0) < 1 Or Ele_Node(i, j - 1, 1) - Ele_Node(i, j - 1, 0) < 1 Then Exit Sub
        ' Second distance for DellNodeK is half of SHITIDYCC, capped at 0.2: SHITIDYCC = 0.3 gives
        ' 0.15, and 0.6 gives 0.2.
        S2 = 0.5 * SHITIDYCC : If S2 > 0.2 Then S2 = 0.2
        If i <= JED And ki <= JED Then  '上下腹板连接面
            ' The end with the shorter node range is folded into the longer one, whose range goes
            ' first in the call. On equal spans the Else path keeps i,j as the target and merges
            ' ki,kj.
            If Ele_Node(i, j - 1, 1) - Ele_Node(i, j - 1, 0) < Ele_Node(ki, kj - 1, 1) - Ele_Node(ki, kj - 1, 0) Then
                'i,j合并到ki,kj
                JD1 = Ele_Node(ki, kj - 1, 0)
                JD2 = Ele_Node(ki, kj - 1, 1)
            Else
                'ki,kj合并到i,j
                JD1 = Ele_Node(i, j - 1, 0)
                JD2 = Ele_Node(i, j - 1, 1)
                ' Retargets the local i,j so the call below passes ki,kj's range as the second
                ' pair.
                i = ki
                j = kj
            End If
            DellNodeK(JD1, JD2, Ele_Node(i, j - 1, 0), Ele_Node(i, j - 1, 1), 0.009, S2, XYZ_Ele, Ele_Node)
            ' Flag goes on ki's end whichever direction was chosen.
            HeBingYN(ki, kj - 1) = True
        ElseIf JEOR(ki, 1) = JEOR(ki, 2) And ki > JED Then '箱室顶底板连接面，对于变宽度箱
            ' S1 is twice Distance2D of SXZ columns 1, 3, 5, 7 of ki, floored at 0.02, and S2 is
            ' raised to at least 2*S1. For example, a distance of 0.05 gives S1 = 0.1 and S2 at
            ' least 0.2.
            S1 = 2 * Distance2D(SXZ(ki, 1), SXZ(ki, 3), SXZ(ki, 5), SXZ(ki, 7))
            If S1 < 0.02 Then S1 = 0.02
            If 2 * S1 > S2 Then S2 = 2 * S1
            ' Both ends of ki are flagged, and ki's range is passed first, the position the target
            ' takes in the first branch.
            HeBingYN(ki, kj - 1) = True
            HeBingYN(ki, 2 - kj) = True
            DellNodeK(Ele_Node(ki, kj - 1, 0), Ele_Node(ki, kj - 1, 1), Ele_Node(i, j - 1, 0), Ele_Node(i, j - 1, 1), S1, S2, XYZ_Ele, Ele_Node)
        ElseIf i <= JED And ki > JED Then '底板与腹板连接面
            ' Only when ki's opposite end label exceeds JED+1. In that case ki's range is matched
            ' against node numbers 1 to NodeQMX, with distance 0.85 times SXZ(i,3) minus SXZ(i,4).
            If JEOR(ki, 3 - kj) > JED + 1 Then '底板宽度大于JED+1
                S1 = 0.85 * (SXZ(i, 3) - SXZ(i, 4))
                DellNodeK(Ele_Node(ki, kj - 1, 0), Ele_Node(ki, kj - 1, 1), 1, NodeQMX, 0.009, S1, XYZ_Ele, Ele_Node)
                HeBingYN(ki, kj - 1) = True
            End If
        ElseIf i > JED And ki > JED Then '当连接边是龙眼时
            ' ANGLE(0) and ANGLE(1) come from Angle_p1_p2 on SXZ entries for the chosen end. End 1
            ' uses columns 1,3 then 5,7; end 2 uses columns 5,7 then 1,3.
            ReDim ANGLE(2)
            ANGLE(0) = Angle_p1_p2(SXZ(i, (j - 1) * 4 + 1), SXZ(i, (j - 1) * 4 + 3), SXZ(i, 5 - (j - 1) * 4), SXZ(i, 7 - (j - 1) * 4))
            ANGLE(1) = Angle_p1_p2(SXZ(ki, (kj - 1) * 4 + 1), SXZ(ki, (kj - 1) * 4 + 3), SXZ(ki, 5 - (kj - 1) * 4), SXZ(ki, 7 - (kj - 1) * 4))
            HeBingYN(ki, kj - 1) = True
            ' k1 is the index of the last edge collected, with i at 0 and ki at 1, so ANGLE and JD
            ' rows stay aligned.
            k1 = 1
            For k2 = ki + 1 To JED + FJED
                For k = 1 To 2
                    ' A later element qualifies when one of its ends carries the same label as i's
                    ' end j, its other end's label is above JED+1, and JEOR(k2,6) is positive.
                    ' Each hit is flagged, and its angle and element/end are appended.
                    If JEOR(i, j) = JEOR(k2, k) And JEOR(k2, 3 - k) > JED + 1 And JEOR(k2, 6) > 0 Then
                        '第三条边如果是从JED开始将不考虑
                        k1 = k1 + 1
                        ReDim Preserve ANGLE(k1)
                        ANGLE(k1) = Angle_p1_p2(SXZ(k2, (k - 1) * 4 + 1), SXZ(k2, (k - 1) * 4 + 3), SXZ(k2, 5 - (k - 1) * 4), SXZ(k2, 7 - (k - 1) * 4))
                        HeBingYN(k2, k - 1) = True
                        JD(k1, 0) = k2
                        JD(k1, 1) = k - 1
                    End If
                Next k
            Next
            '完全重叠的情况出现，利用节段两两比较，如果有两个或多个节段平行，则要将两个以上的节段合并或一一合并
            JD1 = 0
            JD2 = 0

            ' Only i and ki meet here. The choice is the same shorter-into-longer rule, but the
            ' element to be merged is kept in mi, mj instead of overwriting i, j.
            If k1 = 1 Then      '锐角对接的情形

#Region "封闭的情形"
                If Ele_Node(i, j - 1, 1) - Ele_Node(i, j - 1, 0) < Ele_Node(ki, kj - 1, 1) - Ele_Node(ki, kj - 1, 0) Then
                    'i,j合并到ki,kj
                    JD1 = Ele_Node(ki, kj - 1, 0)
                    JD2 = Ele_Node(ki, kj - 1, 1)
                    mi = i
                    mj = j
                Else
                    'ki,kj合并到i,j
                    JD1 = Ele_Node(i, j - 1, 0)
                    JD2 = Ele_Node(i, j - 1, 1)
                    mi = ki
                    mj = kj
                End If
#End Region

            Else
                ' For each candidate k2, k3 counts the other edges whose two SXZ values (columns
                ' end*4+1 and end*4+2) both lie inside k2's interval, shown by a product of
                ' differences of at most 0. If all k1 others are inside, each is merged into k2's
                ' range and the sub exits. For example, k2 spanning 0..4 with others at 1..2 and
                ' 3..4 gives k3 = 2 = k1.
                JD(0, 0) = i
                JD(0, 1) = j - 1
                JD(1, 0) = ki
                JD(1, 1) = kj - 1
                For k2 = 0 To k1
                    k3 = 0
                    For k = 0 To k1 '本单元如果与其他同号单元不平行 则不合并
                        If (SXZ(JD(k, 0), JD(k, 1) * 4 + 1) - SXZ(JD(k2, 0), JD(k2, 1) * 4 + 1)) * (SXZ(JD(k, 0), JD(k, 1) * 4 + 1) - SXZ(JD(k2, 0), JD(k2, 1) * 4 + 2)) <= 0 And (SXZ(JD(k, 0), JD(k, 1) * 4 + 2) - SXZ(JD(k2, 0), JD(k2, 1) * 4 + 1)) * (SXZ(JD(k, 0), JD(k, 1) * 4 + 2) - SXZ(JD(k2, 0), JD(k2, 1) * 4 + 2)) <= 0 Then
                            If k2 <> k Then k3 = k3 + 1
                        End If
                    Next k
                    If k3 = k1 Then
                        For k = 0 To k1
                            If k2 <> k Then DellNodeK(Ele_Node(JD(k, 0), JD(k, 1), 0), Ele_Node(JD(k, 0), JD(k, 1), 1), Ele_Node(JD(k2, 0), JD(k2, 1), 0), Ele_Node(JD(k2, 0), JD(k2, 1), 1), 0.009, S2, XYZ_Ele, Ele_Node)
                        Next k
                        Exit Sub
                    End If
                Next k2
                ' From here only the first extra edge (JD row 2) serves as the third edge; k is
                ' its end number, 1 or 2.
                k2 = JD(2, 0) : k = JD(2, 1) + 1
                ' Two edges whose angles sum to within 0.2 of pi are treated as one line and
                ' merged shorter into longer. k1 then holds the element number of the remaining
                ' edge. A later matching check overrides an earlier one.
                If Math.Abs(ANGLE(1) + ANGLE(0) - pi) < 0.2 Then
                    '角度1和2合并，最后计算k1,i,j 的对接宽度
                    If Ele_Node(i, j - 1, 1) - Ele_Node(i, j - 1, 0) < Ele_Node(ki, kj - 1, 1) - Ele_Node(ki, kj - 1, 0) Then
                        JD1 = Ele_Node(ki, kj - 1, 0)
                        JD2 = Ele_Node(ki, kj - 1, 1)
                        mi = i
                        mj = j
                    Else
                        JD1 = Ele_Node(i, j - 1, 0)
                        JD2 = Ele_Node(i, j - 1, 1)
                        mi = ki
                        mj = kj
                    End If

                    k1 = k2
                End If
                If Math.Abs(ANGLE(2) + ANGLE(0) - pi) < 0.2 Then
                    '角度1和3合并,最后计算k1,ki,kj 的对接宽度
                    If Ele_Node(i, j - 1, 1) - Ele_Node(i, j - 1, 0) < Ele_Node(k2, k - 1, 1) - Ele_Node(k2, k - 1, 0) Then
                        JD1 = Ele_Node(k2, k - 1, 0)
                        JD2 = Ele_Node(k2, k - 1, 1)
                        mi = i
                        mj = j
                    Else
                        JD1 = Ele_Node(i, j - 1, 0)
                        JD2 = Ele_Node(i, j - 1, 1)
                        mi = k2
                        mj = k
                    End If

                    k1 = ki
                End If
                If Math.Abs(ANGLE(2) + ANGLE(1) - pi) < 0.2 Then
                    '角度2和3合并,最后计算k1,i,j 的对接宽度
                    If Ele_Node(ki, kj - 1, 1) - Ele_Node(ki, kj - 1, 0) < Ele_Node(k2, k - 1, 1) - Ele_Node(k2, k - 1, 0) Then
                        JD1 = Ele_Node(k2, k - 1, 0)
                        JD2 = Ele_Node(k2, k - 1, 1)
                        mi = ki
                        mj = kj
                    Else
                        JD1 = Ele_Node(ki, kj - 1, 0)
                        JD2 = Ele_Node(ki, kj - 1, 1)
                        mi = k2
                        mj = k
                    End If

                    k1 = i
                End If
                ' No pair lay on one line, so k1 = 0 selects the two-step merge below. Each test
                ' picks a target range and mi, mj when one angle difference is strictly smaller
                ' than the other two.
                If JD1 = 0 And JD2 = 0 Then
                    k1 = 0
                    If Math.Abs(ANGLE(2) - ANGLE(0)) > Math.Abs(ANGLE(2) - ANGLE(1)) And Math.Abs(ANGLE(1) - ANGLE(0)) > Math.Abs(ANGLE(2) - ANGLE(1)) Then
                        JD1 = Ele_Node(k2, k - 1, 0)
                        JD2 = Ele_Node(k2, k - 1, 1)
                        mi = i
                        mj = j
                    End If
                    If Math.Abs(ANGLE(2) - ANGLE(1)) > Math.Abs(ANGLE(2) - ANGLE(0)) And Math.Abs(ANGLE(0) - ANGLE(1)) > Math.Abs(ANGLE(2) - ANGLE(0)) Then
                        JD1 = Ele_Node(k2, k - 1, 0)
                        JD2 = Ele_Node(k2, k - 1, 1)
                        mi = ki
                        mj = kj
                    End If
                    If Math.Abs(ANGLE(2) - ANGLE(0)) > Math.Abs(ANGLE(0) - ANGLE(1)) And Math.Abs(ANGLE(1) - ANGLE(2)) > Math.Abs(ANGLE(0) - ANGLE(1)) Then
                        JD1 = Ele_Node(ki, kj - 1, 0)
                        JD2 = Ele_Node(ki, kj - 1, 1)
                        mi = k2
                        mj = k
                    End If
                End If
            End If

            ' mi, mj's range is merged against the JD1..JD2 range in every case of this branch.
            DellNodeK(JD1, JD2, Ele_Node(mi, mj - 1, 0), Ele_Node(mi, mj - 1, 1), 0.009, S2, XYZ_Ele, Ele_Node)
            ' The one of i or ki that was not mi is then merged against the same mi range.
            If k1 = 0 Then
                'k1,k2已合并 （完全重叠）,i,j还没合并
                If mi = i Then
                    JD1 = Ele_Node(ki, kj - 1, 0)
                    JD2 = Ele_Node(ki, kj - 1, 1)
                Else
                    JD1 = Ele_Node(i, j - 1, 0)
                    JD2 = Ele_Node(i, j - 1, 1)
                End If

                DellNodeK(JD1, JD2, Ele_Node(mi, mj - 1, 0), Ele_Node(mi, mj - 1, 1), 0.009, S2, XYZ_Ele, Ele_Node)
            End If

            ' k1 above 1 means a line pair was found and k1 is the third element. Its range is
            ' merged against a range covering both other edges, with S2 reset to 0.85 times
            ' Distance2D of ki's SXZ columns 1, 3, 2, 4.
            If k1 > 1 Then 'k1,k2要优先与i,j 合并，对于锐角情形没有或没必要计算对接宽度
                S2 = 0.85 * Distance2D(SXZ(ki, 1), SXZ(ki, 3), SXZ(ki, 2), SXZ(ki, 4))
                ' The range runs from the smaller start to the larger end of the other two edges.
                ' If k1 is numbered below both, it becomes the nodes after k1's range up to
                ' NodeNumber; if above both, nodes NodeQMX+1 up to just before k1's range. For
                ' example, k1 range 150..170 below both gives 171..NodeNumber.
                If k1 = i Then
                    'i,j与k2,k3或k2,k1合并，但是必须是k1<ki并且k1<k2（如果是k1>ki并且k1>k2则只用合并入下面一条），否则不考虑
                    If Ele_Node(ki, kj - 1, 0) < Ele_Node(k2, k - 1, 0) Then
                        JD1 = Ele_Node(ki, kj - 1, 0)
                    Else
                        JD1 = Ele_Node(k2, k - 1, 0)
                    End If
                    If Ele_Node(ki, kj - 1, 1) > Ele_Node(k2, k - 1, 1) Then
                        JD2 = Ele_Node(ki, kj - 1, 1)
                    Else
                        JD2 = Ele_Node(k2, k - 1, 1)
                    End If
                    If k1 < ki And k1 < k2 Then
                        '锐角情形不计算，要求k1-1>j
                        JD1 = Ele_Node(k1, j - 1, 1) + 1
                        JD2 = NodeNumber
                    End If
                    If k1 > ki And k1 > k2 Then
                        JD1 = NodeQMX + 1
                        JD2 = Ele_Node(k1, j - 1, 0) - 1
                    End If
                End If
                If k1 = ki Then
                    ' j is switched to k1's end number so that Ele_Node(k1, j-1, …) in the final
                    ' call addresses that element's own end.
                    j = kj
                    'i,j与k2,k3或k2,k1合并，但是必须是k1<i并且k1<k2（如果是k1>i并且k1>k2则只用合并入下面一条），否则不考虑
                    If Ele_Node(i, j - 1, 0) < Ele_Node(k2, k - 1, 0) Then
                        JD1 = Ele_Node(i, j - 1, 0)
                    Else
                        JD1 = Ele_Node(k2, k - 1, 0)
                    End If
                    If Ele_Node(i, j - 1, 1) > Ele_Node(k2, k - 1, 1) Then
                        JD2 = Ele_Node(i, j - 1, 1)
                    Else
                        JD2 = Ele_Node(k2, k - 1, 1)
                    End If
                    If k1 < i And k1 < k2 Then
                        '锐角情形不计算，要求k1-1>j
                        JD1 = Ele_Node(k1, j - 1, 1) + 1
                        JD2 = NodeNumber
                    End If
                    If k1 > i And k1 > k2 Then
                        JD1 = NodeQMX + 1
                        JD2 = Ele_Node(k1, j - 1, 0) - 1
                    End If
                End If
                If k1 = k2 Then
                    j = k
                    'i,j与ki,kj或ki,kj+m 合并，但是必须是ki<k1并且ki<k2（如果是ki>k1并且ki>k2则只用合并入下面一条），否则不考虑
                    If Ele_Node(ki, kj - 1, 0) < Ele_Node(i, j - 1, 0) Then
                        JD1 = Ele_Node(ki, kj - 1, 0)
                    Else
                        JD1 = Ele_Node(i, j - 1, 0)
                    End If
                    If Ele_Node(ki, kj - 1, 1) > Ele_Node(i, j - 1, 1) Then
                        JD2 = Ele_Node(ki, kj - 1, 1)
                    Else
                        JD2 = Ele_Node(i, j - 1, 1)
                    End If
                    If k1 < i And k1 < ki Then
                        '锐角情形不计算，要求k1-1>j
                        JD1 = Ele_Node(k1, j - 1, 1) + 1
                        JD2 = NodeNumber
                    End If
                    If k1 > i And k1 > ki Then
                        JD1 = NodeQMX + 1
                        JD2 = Ele_Node(k1, j - 1, 0) - 1
                    End If
                End If
                DellNodeK(Ele_Node(k1, j - 1, 0), Ele_Node(k1, j - 1, 1), JD1, JD2, 0.009, S2, XYZ_Ele, Ele_Node)
            End If
        End If
        ' Normal exit skips the error message.
        Exit Sub
1000:
        MsgBox("对接单元同位节点合并时出错！请检查输入数据。", 0, "控制参数转换有限元模型模块")
    End Sub
    
    ''' <summary>
    ''' Each element from JED+1 to JED+FJED qualifies when one end has the same label as i's end j,
    ''' JEOR(KC,6) is positive, and its opposite end label is below JED+2. That end's range is
    ''' merged with node range KXL..K0. dE is ByRef and multiplied by 1.5 before each merge, so it
    ''' compounds for the caller: two matches from 0.1 give 0.15, then 0.225.
    ''' </summary>
    Sub HeBingNodeXL(ByVal i As Integer, ByVal j As Integer, ByVal KXL As Integer, ByVal K0 As Integer, ByRef dE As Double, ByRef XYZ_Ele As XYZ_Element, ByRef Ele_Node(,,) As Integer)
        Dim KC, k As Integer
        On Error GoTo 1000
        For KC = JED + 1 To JED + FJED   '搜寻系梁（低于板节点）控制截面上的节点（井字结构的节点）进行合并
            For k = 1 To 2
                If JEOR(i, j) = JEOR(KC, k) And JEOR(KC, 6) > 0 AndAlso JEOR(KC, 3 - k) < JED + 2 Then
                    dE = 1.5 * dE
                    DellNodeK(Ele_Node(KC, k - 1, 0), Ele_Node(KC, k - 1, 1), KXL, K0, 0.009, dE, XYZ_Ele, Ele_Node)
                End If
            Next
        Next
        Exit Sub
1000:
        MsgBox("系梁节点合并时出错！请检查输入数据。", 0, "控制参数转换有限元模型模块")
    End Sub

    ''' <summary>
    ''' The end layer of K1 nodes must already sit right after the start layer. Solid mode uses 2*LL
    ''' steps so each segment gains a mid layer; shell mode (ZBJIEMIANYN true) uses LL steps.
    ''' Afterwards the last JMK(0) template elements are repeated once per segment.
    ''' </summary>
    Sub SolEleSet2(ByVal NE As Integer, ByRef LL As Integer, ByVal K1 As Integer, ByRef XYZ_Ele As XYZ_Element)
        'NE:输入参数, 当前单元号
        '----LL:输入/输出参数,梁分段数
        'K1:输入参数, 建立段的节点的个数
        Dim QMXHLJMYN As Boolean
        Dim b0, b1, b2 As Double, b3, b4, b5, S, s0 As Double, YNLb2 As Boolean
        Dim k, i1, i2, K2, K3, K4, kc As Integer, k0, k9, k10, KLZQ As Integer
        Dim YNH, dyn As Boolean, JVSH, LLJMXHL As Integer, S9, s10 As Double, JJSZ As Integer
        ' b0 = 2 and b2 = -2 mean no tie beam at the left or right end; the later tests against
        ' 1.99 and -1.99 detect these values.
        b0 = 2 : b2 = -2
        If NE <= JED Then
            YNH = False
            ' ZBJIEMIANYN is restored after both tie-beam probes, so the step count below uses the
            ' value held on entry.
            QMXHLJMYN = ZBJIEMIANYN
            JVSH = Math.Abs(QMXHLJM(NE, 0))
            If JVSH > 0 Then
                JJSZ = LeiJi(JVSH, JVS) + 2  '取计入的截面形状在主形状数组SCC中的序号
                If SSC(3, JJSZ) > -9 Then
                    If LL < 2 Then LL = 2
                    ' s0 is the element length, taken as SXZ(NE,5) minus SXZ(NE,1).
                    s0 = SXZ(NE, 1 + 2 * 2) - SXZ(NE, 1)
                    S10 = 0 : KLZQ = 0
                    drawHDM(S10, JVSH, KLZQ)
                    KLZQ = 1
                    b1 = JieMianKuanDuL(KLZQ, b0)
                    ' Tie-beam width b1 is turned into layer fractions. If it is shorter than s0
                    ' by more than 0.009, it gives half and full width: s0 = 10 and b1 = 2 give b0
                    ' = 0.1 and b1 = 0.2. A width equal to s0 within 0.009 drops one segment and
                    ' puts the layer at the midpoint.
                    If b1 < s0 - 0.009 Then
                        b0 = 0.5 * b1 / s0 : b1 = b1 / s0 : YNH = True
                    ElseIf b1 < s0 + 0.009 Then
                        LL = LL - 1
                        b0 = 0.5 : b1 = b1 / s0 : YNH = True
                    Else
                        MsgBox(CStr(NE) & "单元左端有系梁，系梁底宽大于本单元长度不合理！请检调整输入数据。", 0, "控制参数转换有限元模型模块")
                    End If
                End If
            End If
            If NE < JED Then
                JVSH = Math.Abs(QMXHLJM(NE + 1, 0))
                If JVSH > 0 Then
                    JJSZ = LeiJi(JVSH, JVS) + 2
                    If SSC(3, JJSZ) > -9 Then
                        If LL < 2 Then LL = 2
                        ' Tie beams at both ends need at least three segments.
                        If b0 < 2 And LL < 3 Then LL = 3
                        s0 = SXZ(NE, 1 + 2 * 2) - SXZ(NE, 1)
                        S9 = 0 : KLZQ = 0
                        drawHDM(S9, JVSH, KLZQ)
                        KLZQ = 1
                        b5 = JieMianKuanDuL(KLZQ, b2)
                        If b5 < s0 - 0.009 Then
                            ' Right-end fractions are stored negated and offset by one, so S = -b2
                            ' counts back from the far end. For example, s0 = 10 and width 2 give
                            ' b2 = -0.8 and b5 = -0.9, placing layers at 0.8 then 0.9.
                            b2 = b5 / s0 - 1 : b5 = 0.5 * b5 / s0 - 1 : YNH = True
                        ElseIf b5 < s0 + 0.009 Then
                            LL = LL - 1
                            b2 = -0.5 : YNH = True
                        Else
                            MsgBox(CStr(NE + 1) & "单元右端有系梁，系梁底宽大于本单元长度不合理！请检调整输入数据。", 0, "控制参数转换有限元模型模块")
                        End If
                    End If
                End If
            End If
            ZBJIEMIANYN = QMXHLJMYN
        End If
        If Not ZBJIEMIANYN Then k = 2 * LL Else k = LL
        ' k0 is the step from which right tie-beam positions apply. b4 and -b3 bound the stretch
        ' spread evenly between tie beams; without beams, these bounds are 0 and 1.
        If b2 > -1.99 Then k0 = k - 2 : b3 = b2 Else k0 = k : b3 = -1
        If b0 < 1.99 Then b4 = b1 Else b4 = 0
        ' K3 marks the slot before the end layer, and K2 is where that layer moves so k-1
        ' interpolated layers fit. With NodeNumber 120, K1 10 and k 4, layer 111..120 is copied to
        ' 141..150 before 111..140 are overwritten by interpolation from 101..110.
        K3 = NodeNumber - K1 : K2 = NodeNumber + (k - 2) * K1
        For i1 = 1 To K1
            For kc = 0 To 2
                Xyz(K2 + i1, kc) = Xyz(K3 + i1, kc) '将最后一层节点值复制到变截面号数节点
            Next
            JLBRB(K2 + i1) = JLBRB(K3 + i1)
        Next
        NodeNumber = K3: K3 = K3 - K1
        LLJMXHL = 0
        For i2 = 1 To k - 1
            ' The default fraction is i2/k. With tie beams, the first two steps take b0 and b1,
            ' and LLJMXHL keeps the last fixed left step. Values strictly inside (b4, -b3) are
            ' then respread linearly. For example, s0 = 10, left width 2, no right beam and k = 6
            ' give 0.1, 0.2, 0.4, 0.6, 0.8.
            S = i2 / k
            If NE <= JED Then
                If YNH Then
                    If i2 >= k0 Then S = -b2 : b2 = b5
                    If b0 < 1.99 And i2 < 3 Then
                        If LLJMXHL = 0 Then
                            LLJMXHL = 1 : S = b0
                        ElseIf LLJMXHL = 1 Then
                            LLJMXHL = i2 : S = b1
                        End If
                    End If
                    If S > b4 And S < -b3 Then
                        S = b4 - (b3 + b4) * (i2 - LLJMXHL) / (k0 - LLJMXHL)
                    End If
                End If
            End If
            For i1 = 1 To K1
                NodeNumber = NodeNumber + 1
                For kc = 0 To 2
                    ' Each coordinate is interpolated between the start layer and the moved end
                    ' layer, and JLBRB is taken from the start-layer node.
                    Xyz(NodeNumber, kc) = Xyz(K3 + i1, kc) + S * (Xyz(K2 + i1, kc) - Xyz(K3 + i1, kc))
                Next
                JLBRB(NodeNumber) = JLBRB(K3 + i1)
            Next
        Next
        ' Steps NodeNumber past the moved end layer.
        NodeNumber = NodeNumber + K1
        If ZBJIEMIANYN Then   '自动组合，形心线分段
            ' The last JMK(0) shell rows hold nodes 1,2 on the start layer. For segment i2, nodes
            ' 3,4 are the template's 2,1 shifted by K1*i2. The next block copies column 0 and
            ' shifts nodes 1,2 by the same amount.
            K4 = XYZ_Ele.Shell - JMK(0) : K2 = K4 '将整个主梁所有单元复制起来
            For i2 = 1 To LL   '主段数
                For kc = 1 To JMK(0)
                    For k = 1 To 2
                        XYZ_Ele.ShellN4(K2 + kc, 2 + k) = XYZ_Ele.ShellN4(K4 + kc, 3 - k) + K1 * i2
                    Next
                Next
                If i2 < LL Then
                    K2 = K2 + JMK(0)
                    For kc = 1 To JMK(0)
                        XYZ_Ele.ShellN4(K2 + kc, 0) = XYZ_Ele.ShellN4(K4 + kc, 0)
                        For k = 1 To 2
                            XYZ_Ele.ShellN4(K2 + kc, k) = XYZ_Ele.ShellN4(K4 + kc, k) + K1 * i2
                        Next
                    Next
                End If
            Next
            XYZ_Ele.Shell = K2 + JMK(0)
        Else   '混淆组合，形心线不分段
            ' Solid template rows hold the start face in columns 0..3. Segment i2 gets its mid
            ' face (8..11) at layer 2*i2-1 and its end face (4..7) at layer 2*i2. The next block's
            ' start face reuses that end face.
            K4 = XYZ_Ele.Solid - JMK(0) : K2 = K4 '将整个主梁所有单元复制起来
            For i2 = 1 To LL   '主段数
                For kc = 1 To JMK(0)
                    For k = 0 To 3
                        XYZ_Ele.SolidN8(K2 + kc, 8 + k) = XYZ_Ele.SolidN8(K4 + kc, k) + K1 * (2 * i2 - 1)
                    Next
                Next
                For kc = 1 To JMK(0)
                    For k = 0 To 3
                        XYZ_Ele.SolidN8(K2 + kc, 4 + k) = XYZ_Ele.SolidN8(K4 + kc, k) + K1 * 2 * i2
                    Next
                Next
                If i2 < LL Then
                    K2 = K2 + JMK(0)
                    For kc = 1 To JMK(0)
                        For k = 0 To 3
                            XYZ_Ele.SolidN8(K2 + kc, k) = XYZ_Ele.SolidN8(K4 + kc, k) + K1 * 2 * i2
                        Next
                    Next
                End If
            Next
            XYZ_Ele.Solid = K2 + JMK(0)
        End If
    End Sub

    ''' <summary>
    ''' Returns True as soon as some JLBR row from 1 to JLB has a positive column 4 and column 1
    ''' equal to JEOR(ki, kJ). Otherwise it stays False, and errors are passed over.
    ''' </summary>
    Function TRUEYUESHU(ByRef ki As Integer, ByRef kJ As Integer) As Boolean
        On Error Resume Next
        Dim KT As Integer
        TRUEYUESHU = False
        For KT = 1 To JLB
            If JLBR(KT, 4) > 0 And JLBR(KT, 1) = JEOR(ki, kJ) Then TRUEYUESHU = True : Exit Function
        Next KT
    End Function
End Module
