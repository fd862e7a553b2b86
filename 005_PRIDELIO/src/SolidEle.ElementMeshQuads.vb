' Builds the cross-section mesh of element NE at its i and j ends. When both ZBJIEMIANYN and
' SolidChange hold, it cuts every second segment of the profile points in SSC into cells of about
' SHITIDYCC length and stores each cell's endpoints in SXZB(end, cell, …). It then moves the
' profile so its top is at Y=0, welds endpoints that lie close together and repeats the profile
' for multi-profile columns. Otherwise SectionWeb0 and SectionWeb2 build the mesh. Either way
' JMK(0) and JMK(1) must match at the end. The later routines work on four-corner cells: Sbx1_2
' splits a cell, small helpers copy corner pairs, and sbxsxbmax/sbxzybmax choose division counts
' per cell.
Imports System.Math

Partial Module SolidEle
    '根据截面数据形成单元网格截面，输入的第一个截面数据,等于中性轴线
    Public Function ElementWeb(ByRef NE As Integer) As Boolean
        ' Rows from 1 list one merge cluster. Column 0 is the cell, and column 1 is the end (0
        ' start, 1 end).
        Dim ibc(10, 1) As Integer
        ' nDiv holds, per relative point index (ag - qe), the cell count chosen at the i end, so
        ' each j-end segment gets the same count; only even indices are filled.
        Dim nDiv() As Integer
        ' dlen is first a segment length and later the distance tested during the endpoint weld.
        Dim dlen As Double
        ' A failing statement ends the function, which then returns False.
        On Error GoTo ElementWebErr
        ElementWeb = False
        ' Sized by the i-end point count; the folded-plate branch rejects a differing j-end count
        ' before nDiv is read for the j end.
        ReDim nDiv(mainprog.JVS(mainprog.row1))
        '按照截面数据形成单元网格截面
        If ElementWeb0(NE) = False Then
            Exit Function
        End If
        '在CAD上画网格
        Call DrawDXF.drawHDM(mainprog.Nmax, mainprog.row1, mainprog.col1) 'A.ROW1，A.ROW2为i，j端截面数据点数
        ' Only when both flags hold does this routine build the cells itself; otherwise
        ' SectionWeb0 and SectionWeb2 do.
        If mainprog.ZBJIEMIANYN And mainprog.SolidChange Then
            ' Equal point counts are needed because the j end reuses nDiv by point position.
            If mainprog.JVS(mainprog.row1) <> mainprog.JVS(mainprog.row2) Then
                MsgBox(NE & " 单元 i,j端是折板截面，折板数不等无法离散为壳单元,请调整截面数据 !" _
                    , MsgBoxStyle.OkOnly, "控制参数转换有限元模型模块")
                Exit Function
            End If
            '折板截面的平行的往2个单元端部织形成网格
            mainprog.SXZB = New Double(1, mainprog.col1 * mainprog.JVS(mainprog.row1) * 8, 4) {} 'A.SXZB(0,,)存放新输入的截面数据
            '网格的截面积
            Dim ag, ah, ai, aj As Integer
            ' In SXZB, column 0 holds SSC(3,…) of the segment start, columns 1–2 hold the cell
            ' start X,Y and columns 3–4 the cell end X,Y; cell 0 of slice 0 accumulates cell
            ' lengths.
            mainprog.SXZB(0, 0, 0) = 0
            Dim qe As Integer
            ' qe is the offset of profile row1's first point in SSC as returned by LeiJi; this
            ' profile's points are qe+1..qe+JVS(row1).
            qe = Drawpicture.LeiJi(mainprog.row1, mainprog.JVS)
            Dim jm As Integer = 0
            Dim kn As Integer = 0
            ' Ymax1 records the highest Y of the profile; Hp records the largest SSC(3,…) of any
            ' meshed segment start and later serves as the weld tolerance.
            Dim Ymax1 As Double = -1000, Hp As Double = 0, dx, dy, Dc As Double
            For ag = qe + 1 To qe + mainprog.JVS(mainprog.row1)
                ' Only segments ending at an even relative index are meshed (points 1→2, 3→4, …);
                ' the links 2→3, 4→5 are skipped.
                If (ag - qe) Mod 2 = 0 Then
                    dx = mainprog.SSC(1, ag) - mainprog.SSC(1, ag - 1)
                    dy = mainprog.SSC(2, ag) - mainprog.SSC(2, ag - 1)
                    dlen = Sqrt(dx * dx + dy * dy)
                    ' ah is Integer, so the quotient is rounded: a length of 2.6 with size 1 gives
                    ' 3 cells, and anything under 0.5 rounds to 0 and is raised to 1.
                    ah = dlen / mainprog.SHITIDYCC
                    If ah < 1 Then
                        ah = 1
                    End If
                    ' The count is then scaled by JEOR(NE,6); 3 cells with factor 2 become 6.
                    ah = mainprog.JEOR(NE, 6) * ah
                    nDiv(ag - qe) = ah
                    jm = jm + 1
                    ' Adds this segment's cell length; the sum is divided by the segment count jm
                    ' once the j end has been added.
                    mainprog.SXZB(0, 0, 0) = mainprog.SXZB(0, 0, 0) + dlen / ah
                    For ai = 0 To ah - 1
                        kn = kn + 1
                        ' Cell ai spans fractions ai/ah to (ai+1)/ah, so neighbouring cells on one
                        ' segment share an endpoint.
                        mainprog.SXZB(0, kn, 1) = mainprog.SSC(1, ag - 1) + ai / ah * dx
                        mainprog.SXZB(0, kn, 2) = mainprog.SSC(2, ag - 1) + ai / ah * dy
                        mainprog.SXZB(0, kn, 3) = mainprog.SSC(1, ag - 1) + (ai + 1) / ah * dx
                        mainprog.SXZB(0, kn, 4) = mainprog.SSC(2, ag - 1) + (ai + 1) / ah * dy
                        ' ZuoBiaoJiaohuan is called with 1 for this i-end slice when the start's
                        ' X+Y is less than the end's.
                        If mainprog.SXZB(0, kn, 1) + mainprog.SXZB(0, kn, 2) < mainprog.SXZB(0, kn, 3) _
                            + mainprog.SXZB(0, kn, 4) Then
                            Call OUTJFDJ.ZuoBiaoJiaohuan(mainprog.SXZB, 1, kn)
                        End If
                        mainprog.SXZB(0, kn, 0) = mainprog.SSC(3, ag - 1)
                        If Hp < mainprog.SSC(3, ag - 1) Then
                            Hp = mainprog.SSC(3, ag - 1)
                        End If
                    Next
                End If
                ' Every point is tested, odd ones included, so the top reference covers the whole
                ' profile.
                If Ymax1 < mainprog.SSC(2, ag) Then
                    Ymax1 = mainprog.SSC(2, ag)
                End If
            Next
            'A.SXZB(0,,)的Y大于0,上翼缘往下面做0.5T第1个点在Y=0上
            For ag = 1 To kn
                ' Subtracting Ymax1 from the Y columns 2 and 4 puts the highest point at Y=0 and
                ' the rest below; Y values 0.2 and 1.5 become -1.3 and 0.
                For ah = 2 To 4 Step 2
                    mainprog.SXZB(0, ag, ah) = mainprog.SXZB(0, ag, ah) - Ymax1
                Next
            Next
            ' ReDim without Preserve leaves JiemianTX cleared with XIANSHU+1 rows; nothing here
            ' fills it.
            ReDim mainprog.JiemianTX(mainprog.XIANSHU, 4)
            ' With one profile for both ends the j-end slice is a plain copy of all five columns.
            If mainprog.row1 = mainprog.row2 Then '双板柱的I,J截面数据相等,把指针都指向A.SXZB(0,,)
                For ag = 1 To kn
                    For ah = 0 To 4
                        mainprog.SXZB(1, ag, ah) = mainprog.SXZB(0, ag, ah)
                    Next
                Next
            Else '双板柱的I,J截面数据不相等,存放新输入的J端截面数据
                'A.SXZB(1,,)网格的截面积
                qe = Drawpicture.LeiJi(mainprog.row2, mainprog.JVS)
                ' kn restarts so j-end cells line up one for one with the i end, while jm and the
                ' length sum keep running across both ends.
                kn = 0
                Ymax1 = -1000
                For ag = qe + 1 To qe + mainprog.JVS(mainprog.row2)
                    If (ag - qe) Mod 2 = 0 Then
                        dx = mainprog.SSC(1, ag) - mainprog.SSC(1, ag - 1)
                        dy = mainprog.SSC(2, ag) - mainprog.SSC(2, ag - 1)
                        ' Reusing nDiv gives this segment as many cells as its i-end counterpart,
                        ' JEOR factor included.
                        ah = nDiv(ag - qe)
                        jm = jm + 1
                        dlen = Sqrt(dx * dx + dy * dy)
                        mainprog.SXZB(0, 0, 0) = mainprog.SXZB(0, 0, 0) + dlen / ah
                        For ai = 0 To ah - 1
                            kn = kn + 1
                            mainprog.SXZB(1, kn, 1) = mainprog.SSC(1, ag - 1) + ai / ah * dx
                            mainprog.SXZB(1, kn, 2) = mainprog.SSC(2, ag - 1) + ai / ah * dy
                            mainprog.SXZB(1, kn, 3) = mainprog.SSC(1, ag - 1) + (ai + 1) / ah * dx
                            mainprog.SXZB(1, kn, 4) = mainprog.SSC(2, ag - 1) + (ai + 1) / ah * dy
                            '网格点由上So一个剖面So推求出2至4象限的数据
                            If mainprog.SXZB(1, kn, 1) + mainprog.SXZB(1, kn, 2) < mainprog.SXZB(1, kn, 3) _
                                + mainprog.SXZB(1, kn, 4) Then
                                ' Here 2 is passed for the j-end slice, as 1 was for the i end.
                                Call OUTJFDJ.ZuoBiaoJiaohuan(mainprog.SXZB, 2, kn)
                            End If
                            mainprog.SXZB(1, kn, 0) = mainprog.SSC(3, ag - 1)
                            If Hp < mainprog.SSC(3, ag - 1) Then
                                Hp = mainprog.SSC(3, ag - 1)
                            End If
                        Next
                    End If
                    If Ymax1 < mainprog.SSC(2, ag) Then
                        Ymax1 = mainprog.SSC(2, ag)
                    End If
                Next
                'A.SXZB(0,,)的Y大于0,上翼缘往下面做0.5T第1个点在Y=0上
                For ag = 1 To kn
                    For ah = 2 To 4 Step 2
                        mainprog.SXZB(1, ag, ah) = mainprog.SXZB(1, ag, ah) - Ymax1
                    Next
                Next
            End If
            '把网格截面3楞形变为平楞形,ag截面序号
            mainprog.SXZB(0, 0, 0) = mainprog.SXZB(0, 0, 0) / jm '网格的当量截面积精神圆=当量圆的半径
            ' ibc must hold every endpoint of kn cells (two per cell) in case all fall in one
            ' cluster.
            ReDim ibc(2 * kn, 1)
            For ag = 0 To 1
                ' bol marks endpoints already placed in a cluster and is created anew for each
                ' end.
                Dim bol(kn, 1) As Boolean
                For ah = 1 To kn
                    For ai = 0 To 1
                        If bol(ah, ai) = False Then

                            bol(ah, ai) = True
                            ' Each unmarked endpoint starts a cluster; candidates are measured
                            ' against this seed, not the moving centroid, and any closer than Hp
                            ' join it.
                            dx = mainprog.SXZB(ag, ah, 2 * ai + 1)
                            dy = mainprog.SXZB(ag, ah, 2 * ai + 2)
                            jm = 1
                            ibc(jm, 0) = ah
                            ibc(jm, 1) = ai
                            For aj = 1 To kn
                                ' qe is reused as the endpoint selector (0 start, 1 end) because
                                ' its offset is no longer needed.
                                For qe = 0 To 1
                                    If bol(aj, qe) = False Then
                                        dlen = OUTJFDJ.Distance2D(mainprog.SXZB(ag, ah, 2 * ai + 1), mainprog.SXZB(ag, ah, 2 * ai + 2), mainprog.SXZB(ag, aj, 2 * qe + 1), mainprog.SXZB(ag, aj, 2 * qe + 2))
                                        If dlen < Hp Then
                                            jm = jm + 1
                                            ibc(jm, 0) = aj
                                            ibc(jm, 1) = qe
                                            dx = dx + mainprog.SXZB(ag, aj, 2 * qe + 1)
                                            dy = dy + mainprog.SXZB(ag, aj, 2 * qe + 2)
                                            bol(aj, qe) = True
                                        End If
                                    End If
                                Next
                            Next
                            ' All members move to their centroid: endpoints (0,0) and (0.4,0) with
                            ' Hp = 0.5 both become (0.2,0). A lone endpoint keeps its place.
                            If jm > 1 Then
                                dx = dx / jm
                                dy = dy / jm
                                For aj = 1 To jm
                                    mainprog.SXZB(ag, ibc(aj, 0), 2 * ibc(aj, 1) + 1) = dx
                                    mainprog.SXZB(ag, ibc(aj, 0), 2 * ibc(aj, 1) + 2) = dy
                                Next
                            End If
                        End If
                    Next
                Next
            Next
            ' For several profiles the kn cells are repeated across X, spaced by Nmax at the i end
            ' and Qmax at the j end.
            If mainprog.col1 > 1 Then '对双板柱剖面数据组成的面域进行处理生成新的网格
                Dim Px, Dp As Double
                For ag = 0 To 1
                    If ag = 0 Then
                        Px = mainprog.Nmax
                    Else
                        Px = mainprog.Qmax
                    End If
                    If mainprog.col1 = 2 Then '有2个剖面的板柱,剖面是对称的
                        Dp = 10000
                        Dc = -10000
                        For ah = 1 To kn
                            If mainprog.SXZB(ag, ah, 1) < Dp Then
                                Dp = mainprog.SXZB(ag, ah, 1)
                            End If
                            If mainprog.SXZB(ag, ah, 3) < Dp Then
                                Dp = mainprog.SXZB(ag, ah, 3)
                            End If
                            If mainprog.SXZB(ag, ah, 1) > Dc Then
                                Dc = mainprog.SXZB(ag, ah, 1)
                            End If
                            If mainprog.SXZB(ag, ah, 3) > Dc Then
                                Dc = mainprog.SXZB(ag, ah, 3)
                            End If
                        Next
                        ' Dp moves the profile's X midpoint to Px/2: X from -1 to 3 with Px = 10
                        ' gives Dp = 4, so the copy spans 3..7.
                        Dp = 0.5 * Px - 0.5 * (Dp + Dc)
                        ' The shifted copy is written to cells kn+1..2kn first, because cells
                        ' 1..kn are overwritten next.
                        aj = kn
                        For ah = 1 To kn
                            aj = aj + 1
                            mainprog.SXZB(ag, aj, 1) = mainprog.SXZB(ag, ah, 1) + Dp
                            mainprog.SXZB(ag, aj, 3) = mainprog.SXZB(ag, ah, 3) + Dp
                            mainprog.SXZB(ag, aj, 2) = mainprog.SXZB(ag, ah, 2)
                            mainprog.SXZB(ag, aj, 4) = mainprog.SXZB(ag, ah, 4)
                            mainprog.SXZB(ag, aj, 0) = mainprog.SXZB(ag, ah, 0) 'A.SXZB(ag,,0)用于存放上 下表皮点之间的距离
                        Next
                        aj = 0
                        For ah = 1 To kn
                            aj = aj + 1
                            ' Cells 1..kn become the mirror of that copy about X=0 (here -7..-3);
                            ' columns 0, 2 and 4 are assigned to themselves.
                            mainprog.SXZB(ag, aj, 1) = -mainprog.SXZB(ag, kn + ah, 1)
                            mainprog.SXZB(ag, aj, 3) = -mainprog.SXZB(ag, kn + ah, 3)
                            mainprog.SXZB(ag, aj, 2) = mainprog.SXZB(ag, ah, 2)
                            mainprog.SXZB(ag, aj, 4) = mainprog.SXZB(ag, ah, 4)
                            mainprog.SXZB(ag, aj, 0) = mainprog.SXZB(ag, ah, 0) 'A.SXZB(ag,,0)用于存放上 下表皮点之间的距离
                        Next
                    Else
                        '有多各剖面的板柱
                        aj = 0
                        ' Offsets start at +Px(col1-1)/2 and fall by Px per block; col1 = 3 with
                        ' Px = 2 gives +2, 0 and -2.
                        Dp = Px * (mainprog.col1 - 1) / 2
                        ' Counting down writes block 1, whose cells are the sources, last, so
                        ' every source is still unshifted when it is read.
                        For ah = mainprog.col1 To 1 Step -1
                            For ai = 1 To kn
                                aj = (ah - 1) * kn + ai
                                mainprog.SXZB(ag, aj, 1) = mainprog.SXZB(ag, ai, 1) + Dp
                                mainprog.SXZB(ag, aj, 3) = mainprog.SXZB(ag, ai, 3) + Dp
                                mainprog.SXZB(ag, aj, 2) = mainprog.SXZB(ag, ai, 2)
                                mainprog.SXZB(ag, aj, 4) = mainprog.SXZB(ag, ai, 4)
                                mainprog.SXZB(ag, aj, 0) = mainprog.SXZB(ag, ai, 0) 'A.SXZB(ag,,0)用于存放上 下表皮点之间的距离
                            Next
                            Dp = Dp - Px
                        Next
                    End If
                Next
                kn = mainprog.col1 * kn '双板柱剖面域的网格点数
            End If
            ' Both counts get the same final value in this branch, so the closing check cannot
            ' fail here.
            JMK(0) = kn
            JMK(1) = kn
        Else '得把双折板原有截面划分成支持向里面的网格,还得对钨筋划分成网格
            ' This path uses nine columns (0..8), i.e. four corners per cell.
            ReDim mainprog.SXZB(1, mainprog.XIANSHU * 18, 8)
            '临时保存中性轴上边缘
            Call SectionWeb0(0)
            '在CAD上画网格
            Call DrawDXF.drawHDM(mainprog.Qmax, mainprog.row2, mainprog.col2)
            '临时保存中性轴下边缘
            Call SectionWeb0(1)
            ' A mismatch after the two SectionWeb0 calls stops here, before SectionWeb2 runs.
            If JMK(0) <> JMK(1) Then
                MsgBox(NE & " 单元 i,j 端截面网格点数不匹配无法网格划分,请调整截面数据 !", MsgBoxStyle.OkOnly, "控制参数转换有限元模型模块")
                Exit Function
            End If
            ' SectionWeb2 runs only when SolidChange is set or JEOR(NE,1) equals JEOR(NE,2).
            If mainprog.SolidChange Or mainprog.JEOR(NE, 1) = mainprog.JEOR(NE, 2) Then

                Call SectionWeb2(NE)
            End If
        End If
        ' Checked again after SectionWeb2, so whatever it leaves in JMK is also validated.
        If JMK(0) <> JMK(1) Then
            MsgBox(NE & " 单元 i,j 端截面网格点数不匹配无法网格划分,请调整截面数据 !", MsgBoxStyle.OkOnly, "控制参数转换有限元模型模块")
            Exit Function
        End If
        ElementWeb = True
        Exit Function
ElementWebErr:
        ElementWeb = False
    End Function
    ''' <summary>
    ''' Splits cell J1 of slice i along a line from (xi,yi) on one edge to the midpoint M of the
    ''' opposite edge, keeps one half in J1 and inserts the other at J1+1. Corners A..D are columns
    ''' 1–2, 3–4, 5–6, 7–8; xi,yi return M and k returns the raised count.
    ''' </summary>
    Public Sub Sbx1_2(ByRef k As Integer, ByVal i As Integer, ByRef J1 As Integer, ByRef xi As Double, ByRef yi As Double, ByRef Sxzb As Double(,,))
        ' Any failing statement is skipped and the split goes on.
        On Error Resume Next
        Dim j, k1, k2 As Integer
        Dim dc, dy As Double
        ' Edge j runs from the corner at column j to the next, with 7 wrapping to 1. The first
        ' edge whose DianXianJu value for (xi,yi) is below 0.009 is used; if none is, the loop
        ' leaves j at 9 and no branch below runs.
        For j = 1 To 7 Step 2
            k1 = j + 2
            If k1 > 7 Then
                k1 = 1
            End If
            dc = mainprog.DianXianJu(xi, yi, Sxzb(i, J1, j), Sxzb(i, J1, j + 1), Sxzb(i, J1, k1), Sxzb(i, J1, k1 + 1))
            If dc < 0.009 Then
                Exit For
            End If
        Next
        k1 = k
        ' Slot 0 serves as scratch for the new half, and its column 0 is not written here; the old
        ' count is kept in k1.
        k = 0
        ' Edge A-B with P = (xi,yi) and M the midpoint of C-D: slot 0 becomes P,B,C,M and J1
        ' becomes A,P,M,D.
        If j = 1 Then '0表示横坐标1/2截面D为（X1，Y1）横向在2点（X2，Y2）垂直于横向交于3DE点D(X,Y)
            dc = 0.5 * (Sxzb(i, J1, 5) + Sxzb(i, J1, 7))
            dy = 0.5 * (Sxzb(i, J1, 6) + Sxzb(i, J1, 8))
            Sxzb(i, k, 1) = xi
            Sxzb(i, k, 2) = yi
            Sxzb(i, k, 7) = dc
            Sxzb(i, k, 8) = dy
            '数组第3点数据与第5点数据互换
            Call sbxqyjiaohuanK(Sxzb, i, k, Sxzb, i, J1, 3)
            '数组第3面积的Y.Z值与第1面积的Y.Z值互换
            Call sbxqyjiaohuan3_1(Sxzb, i, J1, Sxzb, i, k)
        End If
        ' Edge B-C, M the midpoint of D-A: slot 0 becomes M,P,C,D and J1 becomes A,B,P,M.
        If j = 3 Then '1表示横坐标2/3截面D为（X1，Y1）横向在1点（X2，Y2）2,垂直于横向交于4DE点D(X,Y)
            dc = 0.5 * (Sxzb(i, J1, 1) + Sxzb(i, J1, 7))
            dy = 0.5 * (Sxzb(i, J1, 2) + Sxzb(i, J1, 8))
            Sxzb(i, k, 3) = xi
            Sxzb(i, k, 4) = yi
            Sxzb(i, k, 1) = dc
            Sxzb(i, k, 2) = dy
            '数组第5点数据与第7点数据互换
            Call sbxqyjiaohuanK(Sxzb, i, k, Sxzb, i, J1, 5)
            '数组第5面积的X.Y值与第3面积的X.Y值互换
            Call sbxqyjiaohuan5_3(Sxzb, i, J1, Sxzb, i, k)
        End If
        ' Edge C-D, M the midpoint of A-B: slot 0 becomes M,B,C,P and J1 becomes A,M,P,D.
        If j = 5 Then '2表示横坐标3/4截面D为（X1，Y1）横向在4点（X2，Y2）3,垂直于横向交于5DE点D(X,Y)
            dc = 0.5 * (Sxzb(i, J1, 1) + Sxzb(i, J1, 3))
            dy = 0.5 * (Sxzb(i, J1, 2) + Sxzb(i, J1, 4))
            Sxzb(i, k, 7) = xi
            Sxzb(i, k, 8) = yi
            Sxzb(i, k, 1) = dc
            Sxzb(i, k, 2) = dy
            Call sbxqyjiaohuanK(Sxzb, i, k, Sxzb, i, J1, 3)
            '数组第3面积的Y.Z值与第1面积的Y.Z值互换
            Call sbxqyjiaohuan3_1(Sxzb, i, J1, Sxzb, i, k)
        End If
        ' Edge D-A, M the midpoint of B-C: slot 0 becomes P,M,C,D and J1 becomes A,B,M,P.
        If j = 7 Then '3表示横坐标4/1截面D为（X1，Y1）横向在3点（X2，Y2）4,垂直于横向交于6DE点D(X,Y)
            dc = 0.5 * (Sxzb(i, J1, 3) + Sxzb(i, J1, 5))
            dy = 0.5 * (Sxzb(i, J1, 4) + Sxzb(i, J1, 6))
            Sxzb(i, k, 1) = xi
            Sxzb(i, k, 2) = yi
            Sxzb(i, k, 3) = dc
            Sxzb(i, k, 4) = dy
            Call sbxqyjiaohuanK(Sxzb, i, k, Sxzb, i, J1, 5)
            '数组第5面积的X.Y值与第3面积的X.Y值互换
            Call sbxqyjiaohuan5_3(Sxzb, i, J1, Sxzb, i, k)
        End If
        ' Cells J1+1..old k move up one, read from mainprog.SXZB3 and copied top-down so no cell
        ' is overwritten before it is read when Sxzb is that same array; k ends at old k + 1 even
        ' when no edge matched.
        k = k1 + 1
        For k1 = k To J1 + 2 Step -1
            For k2 = 0 To 8
                Sxzb(i, k1, k2) = mainprog.SXZB3(i, k1 - 1, k2)
            Next
        Next
        For k2 = 0 To 8
            ' The inserted cell is read from slot 0 of SXZB3, not from the Sxzb slot 0 written
            ' above, so the new half arrives only if SXZB3 holds it there.
            Sxzb(i, J1 + 1, k2) = mainprog.SXZB3(i, 0, k2)
        Next
        ' Returning M allows a following call to continue the cut from the far edge.
        xi = dc
        yi = dy
    End Sub
    '数组第k点数据与第j点数据互换K序号中心Y.Z值
    Public Sub sbxqyjiaohuanK(ByRef SB1 As Double(,,), ByRef i1 As Integer, ByRef i As Integer, ByRef SB2 As Double(,,), ByRef i2 As Integer, ByRef j As Integer, ByRef k As Integer)
        On Error Resume Next
        ' Nothing is exchanged: columns k..k+3 (two corners) of SB2's cell j are copied onto SB1's
        ' cell i; k = 3 copies corners B and C.
        SB1(i1, i, k) = SB2(i2, j, k)
        SB1(i1, i, k + 1) = SB2(i2, j, k + 1)
        SB1(i1, i, k + 2) = SB2(i2, j, k + 2)
        SB1(i1, i, k + 3) = SB2(i2, j, k + 3)
    End Sub
    '数组第3面积的中心Y.Z值与第1面积的YB.ZB值互换
    Public Sub sbxqyjiaohuan3_1(ByRef SB1 As Double(,,), ByRef i1 As Integer, ByRef i As Integer, ByRef SB2 As Double(,,), ByRef i2 As Integer, ByRef j As Integer)
        On Error Resume Next
        ' One-way copy: source corner A goes to target corner B and source D to target C.
        SB1(i1, i, 3) = SB2(i2, j, 1)
        SB1(i1, i, 4) = SB2(i2, j, 2)
        SB1(i1, i, 5) = SB2(i2, j, 7)
        SB1(i1, i, 6) = SB2(i2, j, 8)
    End Sub
    '数组第5面积的中心Y.Z值与第3面积的YB.ZB值互换
    Public Sub sbxqyjiaohuan5_3(ByRef SB1 As Double(,,), ByRef i1 As Integer, ByRef i As Integer, ByRef SB2 As Double(,,), ByRef i2 As Integer, ByRef j As Integer)
        On Error Resume Next
        ' One-way copy: source B goes to target C and source A to target D.
        SB1(i1, i, 5) = SB2(i2, j, 3)
        SB1(i1, i, 6) = SB2(i2, j, 4)
        SB1(i1, i, 7) = SB2(i2, j, 1)
        SB1(i1, i, 8) = SB2(i2, j, 2)
    End Sub
    '数组第1面积的中心Y.Z值与第3面积的YB.ZB值互换
    Public Sub sbxqyjiaohuan1_3(ByRef SB1 As Double(,,), ByRef i1 As Integer, ByRef i As Integer, ByRef SB2 As Double(,,), ByRef i2 As Integer, ByRef j As Integer)
        On Error Resume Next
        ' One-way copy: source B goes to target A and source C to target D.
        SB1(i1, i, 1) = SB2(i2, j, 3)
        SB1(i1, i, 2) = SB2(i2, j, 4)
        SB1(i1, i, 7) = SB2(i2, j, 5)
        SB1(i1, i, 8) = SB2(i2, j, 6)
    End Sub
    '数组第1面积的中心Y.Z值与第1面积的YB.ZB值互换
    Public Sub sbxqyjiaohuan1_1(ByRef SB1 As Double(,,), ByRef i1 As Integer, ByRef i As Integer, ByRef SB2 As Double(,,), ByRef i2 As Integer, ByRef j As Integer)
        On Error Resume Next
        ' Corners A and D are copied to the same places; B and C are left alone.
        SB1(i1, i, 1) = SB2(i2, j, 1)
        SB1(i1, i, 2) = SB2(i2, j, 2)
        SB1(i1, i, 7) = SB2(i2, j, 7)
        SB1(i1, i, 8) = SB2(i2, j, 8)
    End Sub
    '数组第1面积的中心Y.Z值与第7面积的YB.ZB值互换
    Public Sub sbxqyjiaohuan1_7(ByRef SB1 As Double(,,), ByRef i1 As Integer, ByRef i As Integer, ByRef SB2 As Double(,,), ByRef i2 As Integer, ByRef j As Integer)
        On Error Resume Next
        ' One-way copy: source D goes to target A and source C to target B.
        SB1(i1, i, 1) = SB2(i2, j, 7)
        SB1(i1, i, 2) = SB2(i2, j, 8)
        SB1(i1, i, 3) = SB2(i2, j, 5)
        SB1(i1, i, 4) = SB2(i2, j, 6)
    End Sub
    '把A.SXZB(ij,,)的第i点数据与第j点数据互换
    Public Sub sbxqyjiaohuan2(ByRef ij As Integer, ByRef i As Integer, ByRef j As Integer)
        On Error Resume Next
        Dim dc As Double, k As Integer
        ' A real swap of the corner columns 1–8 of cells i and j, using dc as the temporary;
        ' column 0 stays put.
        For k = 1 To 8
            dc = mainprog.SXZB(ij, i, k)
            mainprog.SXZB(ij, i, k) = mainprog.SXZB(ij, j, k)
            mainprog.SXZB(ij, j, k) = dc
        Next
    End Sub
    '为保持网格左右对称,与前面求过的网格相比算出X方向分的数量JMK(100,0)
    Public Function sbxsxbmax(ByRef M1 As Integer, ByVal JEOR6 As Integer) As Integer
        On Error Resume Next
        Dim i As Integer
        ' An earlier cell whose D and C corners match this cell's A and B within 0.009 shares that
        ' edge. Its JMK2(i,1) is copied and returned as stored, with JEOR6 already applied.
        For i = 1 To M1 - 1
            If Abs(mainprog.SXZB(0, M1, 1) - mainprog.SXZB(0, i, 7)) < 0.009 And Abs(mainprog.SXZB(0, M1, 2) - mainprog.SXZB(0, i, 8)) < 0.009 And Abs(mainprog.SXZB(0, M1, 3) - mainprog.SXZB(0, i, 5)) < 0.009 And Abs(mainprog.SXZB(0, M1, 4) - mainprog.SXZB(0, i, 6)) < 0.009 Then
                mainprog.JMK2(M1, 1) = mainprog.JMK2(i, 1)
                sbxsxbmax = mainprog.JMK2(M1, 1)
                Exit Function
            End If
        Next
        Dim c As Double, dmx As Double = -1000, j As Integer
        Dim xs As Integer
        ' The base count is the longest A-B or D-C edge over both end slices, divided by
        ' SHITIDYCC, rounded and kept at least 1.
        For j = 0 To 1 'A.SXZB(j, M1,)X方向的进行比较取最大距离Dmx
            c = OUTJFDJ.Distance2D(mainprog.SXZB(j, M1, 1), mainprog.SXZB(j, M1, 2), mainprog.SXZB(j, M1, 3), mainprog.SXZB(j, M1, 4))
            If dmx < c Then
                dmx = c
            End If
            c = OUTJFDJ.Distance2D(mainprog.SXZB(j, M1, 5), mainprog.SXZB(j, M1, 6), mainprog.SXZB(j, M1, 7), mainprog.SXZB(j, M1, 8))
            If dmx < c Then
                dmx = c
            End If
        Next
        xs = dmx / mainprog.SHITIDYCC 'A.SXZB(j, M1,)X方向的距离Dmx除于平均大小
        '去柱个点数
        If xs < 1 Then
            xs = 1
        End If
        ' The aspect factor compares the X extents of edges A-B and C-D with the Y extents of
        ' edges A-D and B-C. CInt rounds the ratio, and the Integer assignment rounds again after
        ' dividing by SHITIDYCD.
        dmx = Abs(mainprog.SXZB(0, M1, 1) - mainprog.SXZB(0, M1, 3)) + Abs(mainprog.SXZB(0, M1, 5) - mainprog.SXZB(0, M1, 7))
        Dim dmy As Double = Abs(mainprog.SXZB(0, M1, 2) - mainprog.SXZB(0, M1, 8)) + Abs(mainprog.SXZB(0, M1, 4) - mainprog.SXZB(0, M1, 6))
        If dmy > 0.009 Then
            i = CInt(dmx / dmy) / mainprog.SHITIDYCD
        Else
            i = 1
        End If
        If i < 1 Then
            i = 1
        End If

        ' With edges 4 and 3 and SHITIDYCC = 1, xs = 4; with dmx = 8, dmy = 2 and SHITIDYCD = 2
        ' the factor is 2, so xs = 8; JEOR6 = 3 stores 24 in JMK2(M1,1) while 8 is returned.
        xs = xs * i
        mainprog.JMK2(M1, 1) = xs * JEOR6
        sbxsxbmax = xs
    End Function
    ''' <summary>
    ''' Same scheme for the crossing direction, stored in JMK2(M1,2); a neighbour match means an
    ''' earlier cell's B-C edge coincides with this cell's A-D edge.
    ''' </summary>
    Public Function sbxzybmax(ByRef M1 As Integer, ByVal JEOR6 As Integer) As Integer
        On Error Resume Next
        Dim i As Integer
        For i = 1 To M1 - 1
            If Abs(mainprog.SXZB(0, M1, 1) - mainprog.SXZB(0, i, 3)) < 0.009 And Abs(mainprog.SXZB(0, M1, 2) - mainprog.SXZB(0, i, 4)) < 0.009 And Abs(mainprog.SXZB(0, M1, 7) - mainprog.SXZB(0, i, 5)) < 0.009 And Abs(mainprog.SXZB(0, M1, 8) - mainprog.SXZB(0, i, 6)) < 0.009 Then
                mainprog.JMK2(M1, 2) = mainprog.JMK2(i, 2)
                sbxzybmax = mainprog.JMK2(M1, 2)
                Exit Function
            End If
        Next
        Dim c As Double, dmy As Double = -1000, J As Integer, xs As Integer
        ' The base length is the longest B-C or A-D edge over both end slices.
        For J = 0 To 1 'A.SXZB(J, M1,)X方向的进行比较取最大距离DMX
            c = OUTJFDJ.Distance2D(mainprog.SXZB(J, M1, 3), mainprog.SXZB(J, M1, 4), mainprog.SXZB(J, M1, 5), mainprog.SXZB(J, M1, 6))
            If dmy < c Then
                dmy = c
            End If
            c = OUTJFDJ.Distance2D(mainprog.SXZB(J, M1, 1), mainprog.SXZB(J, M1, 2), mainprog.SXZB(J, M1, 7), mainprog.SXZB(J, M1, 8))
            If dmy < c Then
                dmy = c
            End If
        Next
        xs = dmy / mainprog.SHITIDYCC 'A.SXZB(J, M1,)Y方向的距离DMX除于平均大小
        '去柱个点数
        If xs < 1 Then
            xs = 1
        End If
        Dim dmx As Double = Abs(mainprog.SXZB(0, M1, 1) - mainprog.SXZB(0, M1, 3)) + Abs(mainprog.SXZB(0, M1, 5) - mainprog.SXZB(0, M1, 7))
        dmy = Abs(mainprog.SXZB(0, M1, 2) - mainprog.SXZB(0, M1, 8)) + Abs(mainprog.SXZB(0, M1, 4) - mainprog.SXZB(0, M1, 6))
        ' The ratio is inverted here, Y extents over X extents, with the guard on dmx.
        If dmx > 0.009 Then
            J = CInt(dmy / dmx) / mainprog.SHITIDYCD
        Else
            J = 1
        End If
        If J < 1 Then
            J = 1
        End If

        xs = xs * J
        ' As in sbxsxbmax, the stored value includes JEOR6 and the returned one does not.
        mainprog.JMK2(M1, 2) = xs * JEOR6
        sbxzybmax = xs
    End Function

End Module
