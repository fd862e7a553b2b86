' Finds the one, two or four mesh nodes that surround the point XX, YY, ZZ and gives each node a
' share of 1000, writing node numbers to kD(i, 0) and weights to kD(i, 1). When JIEGOU_TRUE holds
' and LISANFA is 1, the nodes come from the nearest solid face or shell element of the group
' numbered KK. When JIEGOU_TRUE holds and LISANFA is not 1, they come from the nearest one or two
' beam elements. Otherwise they come from a cable truss element that the point lies on. Every
' successful branch jumps to label 100, where N3, the last used row of kD, chooses between a
' single node with full weight and a distance-based share. The function returns True only at that
' end.
Partial Module lineandface

    Public Function GetNode4D(ByVal kD(,) As Integer, ByVal XX As Single, ByVal YY As Single, ByVal ZZ As Single, ByVal X0 As Single, ByVal XYZ_Ele As Object) As Boolean
        ' 求四边形最近点，一个为零点，两个在单元边上，按照从小到大顺序存储
        Dim XUHAO(4) As Integer, FMXLS(3) As Integer
        Dim FMXSBX(3) As Integer, B(4) As Single, A(4) As Single
        Dim i As Integer, JZ As Integer, WZ As Integer, N3 As Integer, N6 As Integer, N7 As Integer
        Dim JED As Integer, iWZ As Integer, IJKL As Integer, KK As Integer, JMX As Integer, jjEle As Integer
        Dim KKV As Boolean, D1 As Single, D2 As Single, D3 As Single, D4 As Single
        Dim Used(4) As Boolean
        ' Any runtime error jumps to the empty handler, so the result stays False from the next
        ' line while kD may already hold partial values.
        On Error GoTo ErrorHandler
        GetNode4D = False
        For i = 0 To 3
            kD(i, 0) = 0
            kD(i, 1) = 0
        Next i

        ' KK gets no value in this method except through this call, and the group matching and the
        ' FQMXDYXXI lookup below both read it.
        If JIEGOU_TRUE(KK, X0, ZZ) = True Then
            If LISANFA = 1 Then                                     '离散法=1时，按一般方法求必联层面
                ' Group numbers are read from the text between "第" and "号". For groups whose name
                ' contains "非桥面系", the target is KK minus mainprog.JED: with mainprog.JED = 5 and
                ' KK = 7, a group named "第2号" matches.
                For N3 = 0 To CInt(XYZ_Ele.SolidGN)                 '实体
                    If InStr(XYZ_Ele.SolidGroupS(N3), "非桥面系") > 0 Then
                        JED = mainprog.JED
                    Else
                        JED = 0
                    End If
                    JMX = str_int(XYZ_Ele.SolidGroupS(N3), "第", "号")                '第几编码
                    If JMX = KK - JED Then
                        KKV = True
                        GoTo 50
                    End If
                Next N3
                ' Shell groups are searched only when no solid group matched, and KKV records
                ' which kind was found.
                For N3 = 0 To CInt(XYZ_Ele.ShellGN)                 '板壳
                    If InStr(XYZ_Ele.ShellGroupS(N3), "非桥面系") > 0 Then
                        JED = mainprog.JED
                    Else
                        JED = 0
                    End If
                    JMX = str_int(XYZ_Ele.ShellGroupS(N3), "第", "号")                '第几编码
                    If JMX = KK - JED Then
                        KKV = False
                        GoTo 50
                    End If
                Next N3
                ' Neither a solid nor a shell group matched, so the function returns False.
                Exit Function
50:
                ' Leaving the For loop through GoTo keeps N3 at the index of the matching group.
                JMX = N3                                     '取相应编码
                N3 = -1
                If KKV = True Then                                        '实体单元
                    N7 = LeiJi0(JMX, XYZ_Ele.SolidGroup)                '如前面已有其它组实体单元，累加编码
                    D3 = 10000
                    ' Every face of every element in the group is measured. The strict comparison
                    ' keeps the first face found at the smallest distance.
                    For jjEle = N7 + 1 To N7 + XYZ_Ele.SolidGroup(JMX)
                        For WZ = 1 To 11                            '三角形和四边形、四角锥和六角锥
                            Call SETSBX(WZ, FMXSBX)                         '取实体面节点顺序
                            D1 = DTODMFACE(XX, YY, ZZ, XYZ_Ele.SolidN8(jjEle, FMXSBX(0)), XYZ_Ele.SolidN8(jjEle, FMXSBX(1)), XYZ_Ele.SolidN8(jjEle, FMXSBX(2)), XYZ_Ele.SolidN8(jjEle, FMXSBX(3)), XYZ_Ele)
                            If D3 > D1 Then                         '最近点
                                D3 = D1
                                For i = 0 To 3
                                    FMXLS(i) = FMXSBX(i)
                                Next i
                                IJKL = jjEle
                            End If
                        Next WZ
                    Next jjEle
                    ' If the point is within WUCHA100 of a corner of the nearest face, it snaps to
                    ' that single node (N3 = 0).
                    For JED = 0 To 3
                        B(JED) = Distance3D(XX, YY, ZZ, XYZ_Ele.X(XYZ_Ele.SolidN8(IJKL, FMXLS(JED))), XYZ_Ele.Y(XYZ_Ele.SolidN8(IJKL, FMXLS(JED))), XYZ_Ele.Z(XYZ_Ele.SolidN8(IJKL, FMXLS(JED))))
                        If B(JED) < WUCHA100 Then
                            N3 = 0
                            kD(0, 0) = XYZ_Ele.SolidN8(IJKL, FMXLS(JED))
                            GoTo 100
                        End If
                    Next JED
                    iWZ = 3
                    ' Starting iWZ at the last corner walks the edges (3,0), (0,1), (1,2), (2,3).
                    ' The point is on an edge when the edge length equals the sum of its distances
                    ' to both ends: an edge of length 2 with distances 0.5 and 1.5 gives a
                    ' difference of 0.
                    For JED = 0 To 3
                        D2 = Distance3D(XYZ_Ele.X(XYZ_Ele.SolidN8(IJKL, FMXLS(iWZ))), XYZ_Ele.Y(XYZ_Ele.SolidN8(IJKL, FMXLS(iWZ))), XYZ_Ele.Z(XYZ_Ele.SolidN8(IJKL, FMXLS(iWZ))), XYZ_Ele.X(XYZ_Ele.SolidN8(IJKL, FMXLS(JED))), XYZ_Ele.Y(XYZ_Ele.SolidN8(IJKL, FMXLS(JED))), XYZ_Ele.Z(XYZ_Ele.SolidN8(IJKL, FMXLS(JED))))
                        If Math.Abs(D2 - B(iWZ) - B(JED)) < WUCHA100 Then
                            N3 = 1
                            kD(0, 0) = XYZ_Ele.SolidN8(IJKL, FMXLS(iWZ))
                            kD(1, 0) = XYZ_Ele.SolidN8(IJKL, FMXLS(JED))
                            GoTo 100
                        End If
                        iWZ = JED
                    Next JED
                    ' The point is neither at a corner nor on an edge, so all four face nodes
                    ' share the weight.
                    N3 = 3                                  '四边形单元有四个节点
                    For JED = 0 To 3
                        kD(JED, 0) = XYZ_Ele.SolidN8(IJKL, FMXLS(JED))
                    Next JED
                Else                                    '如是板壳
                    N7 = LeiJi0(JMX, XYZ_Ele.ShellGroup)
                    D3 = 10000
                    ' A shell element has one quad face with nodes in ShellN4 columns 1 to 4. B
                    ' and the edge loop therefore use 1-based indices, walking (4,1), (1,2),
                    ' (2,3), (3,4), and row JED of kD takes column JED + 1.
                    For jjEle = N7 + 1 To N7 + XYZ_Ele.ShellGroup(JMX)
                        D1 = DTODMFACE(XX, YY, ZZ, XYZ_Ele.ShellN4(jjEle, 1), XYZ_Ele.ShellN4(jjEle, 2), XYZ_Ele.ShellN4(jjEle, 3), XYZ_Ele.ShellN4(jjEle, 4), XYZ_Ele)
                        If D3 > D1 Then                         '最近点
                            D3 = D1
                            For i = 0 To 3
                                FMXLS(i) = FMXSBX(i)
                            Next i
                            IJKL = jjEle
                        End If
                    Next jjEle
                    For JED = 1 To 4
                        B(JED) = Distance3D(XX, YY, ZZ, XYZ_Ele.X(XYZ_Ele.ShellN4(IJKL, JED)), XYZ_Ele.Y(XYZ_Ele.ShellN4(IJKL, JED)), XYZ_Ele.Z(XYZ_Ele.ShellN4(IJKL, JED)))
                        If B(JED) < WUCHA100 Then
                            N3 = 0
                            kD(0, 0) = XYZ_Ele.ShellN4(IJKL, JED)
                            GoTo 100
                        End If
                    Next JED
                    iWZ = 4
                    For JED = 1 To 4
                        D2 = Distance3D(XYZ_Ele.X(XYZ_Ele.ShellN4(IJKL, iWZ)), XYZ_Ele.Y(XYZ_Ele.ShellN4(IJKL, iWZ)), XYZ_Ele.Z(XYZ_Ele.ShellN4(IJKL, iWZ)), XYZ_Ele.X(XYZ_Ele.ShellN4(IJKL, JED)), XYZ_Ele.Y(XYZ_Ele.ShellN4(IJKL, JED)), XYZ_Ele.Z(XYZ_Ele.ShellN4(IJKL, JED)))
                        If Math.Abs(D2 - B(iWZ) - B(JED)) < WUCHA100 Then
                            N3 = 1
                            kD(0, 0) = XYZ_Ele.ShellN4(IJKL, iWZ)
                            kD(1, 0) = XYZ_Ele.ShellN4(IJKL, JED)
                            GoTo 100
                        End If
                        iWZ = JED
                    Next JED
                    N3 = 3                                  '四边形单元有四个节点
                    For JED = 0 To 3
                        kD(JED, 0) = XYZ_Ele.ShellN4(IJKL, JED + 1)
                    Next JED
                End If
            Else                                    '如果离散法不等于1
                ' The large start lets the first beam examined always become the current nearest.
                D2 = 100000000
                i = -1                               '标识样板单元为负一，以区分是否有不需分的单元
                JED = 0
                kD(0, 0) = -1
                kD(1, 0) = -1
60:
                ' i is a running element index across all beam groups. It is raised before use, so
                ' the first beam reads BeamN3 row 0.
                For N3 = 0 To CInt(XYZ_Ele.BeamGN)                 '梁单元
                    For N6 = 1 To XYZ_Ele.BeamGroup(N3)         '此组单元循环
                        i = i + 1
                        If JED = 2 Then
                            ' On the second pass, any beam that shares a node with the first beam
                            ' found is skipped.
                            If XYZ_Ele.BeamN3(i, 0) = kD(0, 0) Or XYZ_Ele.BeamN3(i, 0) = kD(1, 0) Or XYZ_Ele.BeamN3(i, 1) = kD(0, 0) Or XYZ_Ele.BeamN3(i, 1) = kD(1, 0) Then
                                GoTo 80
                            End If                          '防止重复
                        End If
                        B(0) = Distance3D(XX, YY, ZZ, XYZ_Ele.X(XYZ_Ele.BeamN3(i, 0)), XYZ_Ele.Y(XYZ_Ele.BeamN3(i, 0)), XYZ_Ele.Z(XYZ_Ele.BeamN3(i, 0)))
                        B(1) = Distance3D(XX, YY, ZZ, XYZ_Ele.X(XYZ_Ele.BeamN3(i, 1)), XYZ_Ele.Y(XYZ_Ele.BeamN3(i, 1)), XYZ_Ele.Z(XYZ_Ele.BeamN3(i, 1)))
                        ' Beams are ranked by the mean of the point's distances to their two ends:
                        ' distances 2 and 4 give 3.
                        B(0) = 0.5 * (B(0) + B(1))
                        If B(0) < D2 Then
                            D2 = B(0)                                                         '取最短距离
                            ' JED selects the rows: the first pass fills rows 0 and 1, the second
                            ' pass rows 2 and 3.
                            kD(JED + 0, 0) = XYZ_Ele.BeamN3(i, 0)
                            kD(JED + 1, 0) = XYZ_Ele.BeamN3(i, 1)
                        End If
80:
                    Next N6
                Next N3
                N3 = 1
                ' A second beam pass runs only when the count is 2 or more. The count comes from
                ' QMXHXFDSHU when KK is at most mainprog.JED, and from FQMXDYXXI row KK -
                ' mainprog.JED otherwise. The pass restarts the element index and the distance.
                If JED = 0 Then
                    If KK <= mainprog.JED Then
                        If QMXHXFDSHU < 2 Then GoTo 100
                    Else
                        If FQMXDYXXI(KK - mainprog.JED, 1) < 2 Then GoTo 100
                    End If
                    D2 = 100000000
                    JED = 2
                    i = -1
                    GoTo 60
                End If
                ' Corners are passed in the order 0, 1, 3, 2 so the two beams' ends go round the
                ' quad. Only when QUYU returns True do all four nodes share the weight. Otherwise
                ' the first beam's two nodes remain, and rows 2 and 3 are cleared at the end.
                If QUYU(XX, YY, XYZ_Ele.X(kD(0, 0)), XYZ_Ele.Y(kD(0, 0)), XYZ_Ele.X(kD(1, 0)), XYZ_Ele.Y(kD(1, 0)), XYZ_Ele.X(kD(3, 0)), XYZ_Ele.Y(kD(3, 0)), XYZ_Ele.X(kD(2, 0)), XYZ_Ele.Y(kD(2, 0))) Then               '不规则处理
                    N3 = 3
                End If
            End If
        Else
            ' JED is a running element index over all truss groups. Groups without "拉索" in their
            ' name are passed over by adding their element count.
            JED = -1
            For JZ = 0 To CInt(XYZ_Ele.TrussGN)                    '索单元
                If InStr(XYZ_Ele.TrussGroupS(JZ), "拉索") > 0 Then
                    ' The on-cable tolerance is the square root of the group's TrussGroupA, never
                    ' below WUCHA100: a TrussGroupA of 0.01 gives 0.1.
                    D2 = Math.Sqrt(Math.Abs(XYZ_Ele.TrussGroupA(JZ)))
                    If D2 < WUCHA100 Then D2 = WUCHA100
                    For i = 1 To CInt(XYZ_Ele.TrussGroup(JZ))
                        JED = JED + 1
                        B(1) = Distance3D(XX, YY, ZZ, XYZ_Ele.X(XYZ_Ele.TrussN1(JED)), XYZ_Ele.Y(XYZ_Ele.TrussN1(JED)), XYZ_Ele.Z(XYZ_Ele.TrussN1(JED)))
                        If B(1) < WUCHA100 Then
                            N3 = 0
                            kD(0, 0) = XYZ_Ele.TrussN1(JED)
                            GoTo 100
                        End If
                        B(2) = Distance3D(XX, YY, ZZ, XYZ_Ele.X(XYZ_Ele.TrussN2(JED)), XYZ_Ele.Y(XYZ_Ele.TrussN2(JED)), XYZ_Ele.Z(XYZ_Ele.TrussN2(JED)))
                        If B(2) < WUCHA100 Then
                            N3 = 0
                            kD(0, 0) = XYZ_Ele.TrussN2(JED)
                            GoTo 100
                        End If
                        B(0) = Distance3D(XYZ_Ele.X(XYZ_Ele.TrussN1(JED)), XYZ_Ele.Y(XYZ_Ele.TrussN1(JED)), XYZ_Ele.Z(XYZ_Ele.TrussN1(JED)), XYZ_Ele.X(XYZ_Ele.TrussN2(JED)), XYZ_Ele.Y(XYZ_Ele.TrussN2(JED)), XYZ_Ele.Z(XYZ_Ele.TrussN2(JED)))
                        ' The first cable whose length matches the sum of the point's distances to
                        ' its ends within D2 is taken, even if a later cable would be closer.
                        If Math.Abs(B(0) - B(1) - B(2)) < D2 Then                     '满足三角形定理
                            kD(0, 0) = XYZ_Ele.TrussN1(JED)
                            kD(1, 0) = XYZ_Ele.TrussN2(JED)
                            N3 = 1
                            GoTo 100
                        End If
                    Next i
                Else
                    JED = JED + CInt(XYZ_Ele.TrussGroup(JZ))
                End If
            Next JZ
            ' No cable element matched, so the function returns False.
            Exit Function
        End If

100:
        ' N3 is the last used row of kD: 0 for one node, 1 for two, 3 for four.
        If N3 = 0 Then
            kD(0, 1) = 1000
        Else
            D4 = 0
            For i = 0 To N3
                B(i) = Distance3D(XX, YY, ZZ, XYZ_Ele.X(kD(i, 0)), XYZ_Ele.Y(kD(i, 0)), XYZ_Ele.Z(kD(i, 0)))
                D4 = D4 + B(i)
                A(i + 1) = B(i)
            Next i
            JED = N3 + 1
            ' A holds the same distances as B in 1-based slots for paixu. The Used flags keep
            ' equal distances from claiming the same rank twice.
            Call paixu(MINWUCHA, JED, A)
            For i = 0 To N3
                For JZ = 1 To JED
                    ' Two distances within 1e-6 of each other take separate ranks.
                    If Not Used(JZ) AndAlso Math.Abs(A(JZ) - B(i)) < MINWUCHA Then
                        Used(JZ) = True
                        ' Node i, found at rank JZ, takes the distance at the mirrored rank JED +
                        ' 1 - JZ. With two nodes at distances 1 and 3 and A ascending, the nearer
                        ' node reads A(2) = 3 and the farther node reads A(1) = 1.
                        XUHAO(i) = JED - JZ
                        Exit For
                    End If
                Next JZ
            Next i
            For i = 0 To N3
                ' The weights sum to 1000 because A is a reordering of B. Continuing the example,
                ' D4 = 4 gives 750 to the nearer node and 250 to the farther.
                kD(i, 1) = 1000 * A(XUHAO(i) + 1) / D4
            Next i
        End If
        ' Rows above N3 are cleared so callers see only the nodes in use, including rows 2 and 3
        ' left over from a second beam pass.
        For i = N3 + 1 To 3
            kD(i, 0) = 0
        Next i
        GetNode4D = True
        Exit Function
ErrorHandler:
    End Function

End Module
