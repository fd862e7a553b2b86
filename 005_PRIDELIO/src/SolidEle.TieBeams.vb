' Builds the nodes and the shell or solid element connectivity for a beam piece attached to
' element i, writing coordinates into mainprog.Xyz and elements into XYZ_Ele. When QMXHLJM(i,0) is
' negative, the cross-section lines from DrawDXF are cut at one level, and the region between each
' inner pair of near-vertical walls is traced into a closed outline. That outline is meshed by the
' SectionWeb routines and extruded over stations around SXZ(i,1). When QMXHLJM(i,0) is positive
' and QMXHXFDSHU exceeds 1, a section profile is instead swept sideways across each bay between
' QMXHXFDSHU evenly spaced positions. Both paths keep one order: fill mainprog.JiemianTX, turn it
' into SXZB section rows counted by JMK(0), number the unique corners, create nodes per station
' and call DellNodeK, then commit the elements only after a duplicate-node check.
Partial Module SolidEle

    ''' <summary>
    ''' All results go into XYZ_Ele (ByRef) and the mainprog globals; Ele_Node is only handed on to
    ''' DellNodeK. The sign of QMXHLJM(i,0) picks the branch, and mainprog.ZBJIEMIANYN picks 4-node
    ''' shells (True) or solids (False).
    ''' </summary>
    Public Sub SolEleSetXL(ByVal i As Integer, ByRef XYZ_Ele As mainprog.XYZ_Element, ByVal Ele_Node(,,) As Integer)
        Dim j, k, ii As Integer
        Dim huizhi As Integer
        ' Any runtime error after this point goes to Err1, which shows one message and returns.
        ' That includes an index past the fixed sizes of fmsxfd (80), Dimss (18) or fmyx (2000).
        On Error GoTo Err1
        If mainprog.JEOR(i, 6) = 0 Or i > mainprog.JED Then Exit Sub
        '加面系类型
        '1-加厚矩形实体（单表面单面内侧）面系
        '2-薄板矩形实体（单表面单面内侧）面系
        '3-加厚矩形实体 (双表面，双面内侧) 面系
        '4-加厚矩形实体 (双表面，单面内侧) 面系
        '5-双表面，单面内侧 面系
        '9-单片加劲3号板桥面系
        '11-单片预应力3号板桥面系
        '10-单片加劲3号板连续桥面系
        If mainprog.QMXHLJM(i, 0) = 0 Then Exit Sub
        Dim hdb As Boolean
        ' ZBJIEMIANYN is saved here and written back just before the normal exit.
        hdb = mainprog.ZBJIEMIANYN
        Dim DIAMDJ, DIANMAX, DIAMTDX, JMKSXD As Double
        Dim LiangHD As Double, Nb, TSJL As Integer
        ' Holds the x positions of the near-vertical lines that cross the cut level; it has fixed
        ' room for 80.
        Dim fmsxfd(80) As Double
        ' Marks each line already taken into an outline chain, so that no line is used twice while
        ' building a gap's outline.
        Dim fmfc() As Boolean
        Dim JiemianTX(,), fmyx(,) As Double
        Dim dmzj As Double
        Dim ZDMXDY As Integer
        Dim DMHUJ As Double
        Dim ZDMDY, Ynmin, Ynmax, MMjd As Integer
        Dim jmxfd, MM As Integer
        Dim Dimss(18) As Double
        Dim SNMSGJE, SNMDGJEL As Double
        Dim Nbdyzb, Nb1, Nb2, NBzj(,) As Integer
        Dim D1(), D2() As Double, Nwdjd As Integer, IJ As Integer
        Dim LSX() As Integer
        Dim RR, LSDLR, Rtzc, Crcc As Double
        Dim elementStake, RN, LSBC As Double
        Dim Nfd As Integer
        If mainprog.QMXHLJM(i, 0) < 0 Then
            ' The drawn lines are then read from mainprog.JiemianTX rows 1..XIANSHU, with columns
            ' 1-4 holding x1, y1, x2, y2. They are copied into a local array because the global
            ' array is cleared and reused below as the output outline for each gap.
            DrawDXF.drawHDM(0.0, mainprog.JEOR(i, 3), 0)
            TSJL = mainprog.XIANSHU
            ReDim fmfc(mainprog.XIANSHU)
            ReDim JiemianTX(TSJL, 4)
            For ii = 1 To TSJL
                For j = 1 To 4
                    JiemianTX(ii, j) = mainprog.JiemianTX(ii, j)
                Next
            Next
            mainprog.col1 = 0
            mainprog.Nmax = 0.0
            Nb = Math.Abs(mainprog.QMXHLJM(i, 0))
            DrawDXF.lgxHDM(Nb, 1, 0, 0.0, 0)
            ' dmzj is half the width returned by JieMianKuanDuL. It is the station spacing along
            ' the axis, and 2*dmzj becomes the shell thickness.
            dmzj = 0.5 * DrawDXF.JieMianKuanDuL(1, 0.0)
            ' DIANMAX starts at 1000 and ends as the smallest y found in columns 2 and 4.
            DIANMAX = 1000.0
            For ii = 1 To mainprog.XIANSHU
                For j = 2 To 4 Step 2
                    If DIANMAX > mainprog.JiemianTX(ii, j) Then
                        DIANMAX = mainprog.JiemianTX(ii, j)
                    End If
                Next
            Next
            ' Example: QMXHLJM(i,1) = 200 gives DIAMTDX = -0.2.
            DIAMTDX = -0.001 * mainprog.QMXHLJM(i, 1)
            ' DMHUJ is the lowest y that the closing rows may start from. It is never below
            ' JMKSXD.
            DMHUJ = DIAMTDX + DIANMAX
            JMKSXD = mainprog.SXZ(i, 4) - mainprog.SXZ(i, 3)
            If DMHUJ < JMKSXD Then DMHUJ = JMKSXD
            ' Cut level: for a lowest y of -2.0 and DIAMTDX = -0.2, it is -1.0 + 0.2 = -0.8.
            DIANMAX = 0.5 * DIANMAX - DIAMTDX
            ZDMXDY = 0
            For ii = 1 To TSJL
                ' Takes lines whose y span straddles or touches the cut level (the product is <=
                ' 0) and whose height exceeds their width, so only wall-like lines count.
                If (JiemianTX(ii, 2) - DIANMAX) * (JiemianTX(ii, 4) - DIANMAX) <= 0.0 And Math.Abs(JiemianTX(ii, 2) - JiemianTX(ii, 4)) > Math.Abs(JiemianTX(ii, 1) - JiemianTX(ii, 3)) Then
                    ZDMXDY = ZDMXDY + 1
                    ChangeJiemianTX(ii, JiemianTX)
                    fmsxfd(ZDMXDY) = JiemianTX(ii, 1)
                End If
            Next
            ' After paixu, fmsxfd(1..ZDMXDY) is used as ordered positions, and each pair
            ' fmsxfd(ii), fmsxfd(ii+1) bounds one gap.
            DrawDXF.paixu(0.009, ZDMXDY, fmsxfd)
            If ZDMXDY < 3 Then Exit Sub  '至少有3定要形成3片面系的两个垂直面，否则不是面系端面
            ' fmyx collects the 9-column section rows from every gap in turn; ZDMDY is its running
            ' count.
            ReDim fmyx(2000, 8)  '放面单元的面元组
            ZDMDY = 0
            ' Only inner pairs form gaps. For example, with ZDMXDY = 6 the gaps are (2,3) and
            ' (4,5), and crossings 1 and 6 bound none.
            For ii = 2 To ZDMXDY - 1 Step 2  '判断面元组是哪个面系之间型线片，开始于点面系型线片数，找面系之间型线片在断面上的坐标，垂直于断面的方向
                ' DIANMAX is reused here as the x midpoint of the gap.
                DIANMAX = (fmsxfd(ii) + fmsxfd(ii + 1)) / 2
                jmxfd = 0
                For j = 1 To TSJL
                    ' jmxfd counts the lines whose x span covers the gap midpoint; that count
                    ' picks the outline-closing case below.
                    If (JiemianTX(j, 1) - DIANMAX) * (JiemianTX(j, 3) - DIANMAX) <= 0.0 Then jmxfd = jmxfd + 1
                    If (JiemianTX(j, 1) - DIANMAX) * (JiemianTX(j, 3) - DIANMAX) <= 0.0 Then
                        If Math.Abs(JiemianTX(j, 1) - DIANMAX) < Math.Abs(JiemianTX(j, 3) - DIANMAX) Then
                            Dimss(jmxfd) = JiemianTX(j, 2)
                        Else
                            Dimss(jmxfd) = JiemianTX(j, 4)
                        End If
                    End If
                    ' Ynmin and Ynmax are the wall lines at the left and right bounds, matched
                    ' within 0.009. If no line matches, they keep their value from the previous
                    ' gap.
                    If Math.Abs(JiemianTX(j, 1) - fmsxfd(ii)) < 0.009 And Math.Abs(JiemianTX(j, 2) - JiemianTX(j, 4)) > Math.Abs(JiemianTX(j, 1) - JiemianTX(j, 3)) Then Ynmin = j
                    If Math.Abs(JiemianTX(j, 1) - fmsxfd(ii + 1)) < 0.009 And Math.Abs(JiemianTX(j, 2) - JiemianTX(j, 4)) > Math.Abs(JiemianTX(j, 1) - JiemianTX(j, 3)) Then Ynmax = j
                Next
                DrawDXF.paixu(0.009, jmxfd, Dimss)
                '获得两侧面系的面元
                ReDim mainprog.JiemianTX(TSJL, 4)
                MM = 1
                For k = 1 To 4
                    ' Row 1 is the left wall. When its first y is above its second,
                    ' ExChangeJiemianTX is applied, so that the chain grows from the (3,4) end.
                    mainprog.JiemianTX(1, k) = JiemianTX(Ynmin, k)
                Next
                If mainprog.JiemianTX(MM, 2) > mainprog.JiemianTX(MM, 4) Then ExChangeJiemianTX(MM, mainprog.JiemianTX)
                ' SNMSGJE always holds the angle of the row currently being extended; the next
                ' line's angle is compared against it.
                SNMSGJE = Drawpicture.Angle_p1_p2(mainprog.JiemianTX(MM, 1), mainprog.JiemianTX(MM, 2), mainprog.JiemianTX(MM, 3), mainprog.JiemianTX(MM, 4))
                fmfc(Ynmin) = 1
                ' With four lines over the midpoint, the walk follows any connected line. The
                ' other branch only accepts lines whose far end stays between the gap bounds.
                If jmxfd = 4 Then
11:                 For k = 1 To TSJL
                        If fmfc(k) = 0 Then
                            For j = 1 To 4 Step 2
                                ' An unused line joins the chain when either of its ends (j = 1
                                ' gives x1,y1; j = 3 gives x2,y2) lies within 0.009 of the current
                                ' chain end.
                                If k <> Ynmin And Math.Abs(JiemianTX(k, j) - mainprog.JiemianTX(MM, 3)) <= 0.009 And Math.Abs(JiemianTX(k, j + 1) - mainprog.JiemianTX(MM, 4)) < 0.009 Then

                                    SNMDGJEL = Drawpicture.Angle_p1_p2(JiemianTX(k, 1), JiemianTX(k, 2), JiemianTX(k, 3), JiemianTX(k, 4))
                                    ' If the line has the same angle as the current row, and that
                                    ' angle is pi_2 or pi + pi_2, it continues that row and only
                                    ' the row's end moves. Otherwise a new row starts at the
                                    ' matched point.
                                    If Math.Abs(SNMSGJE - SNMDGJEL) < 0.009 And (Math.Abs(SNMSGJE - pi_2) < 0.009 Or Math.Abs(SNMSGJE - pi - pi_2) < 0.009) Then
                                    Else
                                        If k = Ynmin Then
                                            fmfc(k) = 1
                                            GoTo 12
                                        End If
                                        MM = MM + 1
                                        mainprog.JiemianTX(MM, 1) = JiemianTX(k, j)
                                        mainprog.JiemianTX(MM, 2) = JiemianTX(k, j + 1)
                                    End If
                                    ' The row end becomes the line's other end: j = 1 takes
                                    ' columns 3,4 and j = 3 takes columns 1,2. The GoTo then
                                    ' restarts the scan from k = 1, so line order does not matter,
                                    ' and the walk stops on a pass that finds no connecting line.
                                    mainprog.JiemianTX(MM, 3) = JiemianTX(k, 4 - j)
                                    mainprog.JiemianTX(MM, 4) = JiemianTX(k, 5 - j)
                                    SNMSGJE = SNMDGJEL
                                    fmfc(k) = 1
                                    GoTo 11
                                End If
                            Next
                        End If
                    Next
12:
                Else
13:                 For k = 1 To TSJL
                        If fmfc(k) = 0 Then
                            For j = 1 To 4 Step 2
                                ' The far end's x (column 4 - j) must lie between fmsxfd(ii) and
                                ' fmsxfd(ii+1) inclusive, which keeps the chain inside the current
                                ' gap.
                                If Math.Abs(JiemianTX(k, j) - mainprog.JiemianTX(MM, 3)) <= 0.009 And Math.Abs(JiemianTX(k, j + 1) - mainprog.JiemianTX(MM, 4)) < 0.009 And (JiemianTX(k, 4 - j) - fmsxfd(ii)) * (JiemianTX(k, 4 - j) - fmsxfd(ii + 1)) <= 0.0 Then
                                    SNMDGJEL = Drawpicture.Angle_p1_p2(JiemianTX(k, 1), JiemianTX(k, 2), JiemianTX(k, 3), JiemianTX(k, 4))

                                    If Math.Abs(SNMSGJE - SNMDGJEL) < 0.009 And (Math.Abs(SNMSGJE - pi_2) < 0.009 Or Math.Abs(SNMSGJE - pi - pi_2) < 0.009) Then
                                    Else
                                        MM = MM + 1
                                        mainprog.JiemianTX(MM, 1) = JiemianTX(k, j)
                                        mainprog.JiemianTX(MM, 2) = JiemianTX(k, j + 1)
                                    End If

                                    mainprog.JiemianTX(MM, 3) = JiemianTX(k, 4 - j)
                                    mainprog.JiemianTX(MM, 4) = JiemianTX(k, 5 - j)
                                    SNMSGJE = SNMDGJEL
                                    fmfc(k) = 1
                                    GoTo 13
                                End If
                            Next
                        End If
                    Next
                End If

                ' Two chains are joined here. MMjd is the last row of the left-wall chain and MM -
                ' 1 is the last row of the right-wall chain. Their end y values are capped at
                ' DIAMTDX and a row joins them. The start y values of row 1 and row MMjd + 1 are
                ' raised to DMHUJ and a second row joins them, which closes the outline.
                If jmxfd = 3 Then
                    MM = MM + 1
                    If mainprog.JiemianTX(MMjd, 4) > DIAMTDX Then mainprog.JiemianTX(MMjd, 4) = DIAMTDX
                    If mainprog.JiemianTX(MM - 1, 4) > DIAMTDX Then mainprog.JiemianTX(MM - 1, 4) = DIAMTDX
                    mainprog.JiemianTX(MM, 1) = mainprog.JiemianTX(MMjd, 3)
                    mainprog.JiemianTX(MM, 2) = mainprog.JiemianTX(MMjd, 4)
                    mainprog.JiemianTX(MM, 3) = mainprog.JiemianTX(MM - 1, 3)
                    mainprog.JiemianTX(MM, 4) = mainprog.JiemianTX(MM - 1, 4)
                    MM = MM + 1
                    If mainprog.JiemianTX(1, 2) < DMHUJ Then mainprog.JiemianTX(1, 2) = DMHUJ
                    If mainprog.JiemianTX(MMjd + 1, 2) < DMHUJ Then mainprog.JiemianTX(MMjd + 1, 2) = DMHUJ
                    mainprog.JiemianTX(MM, 1) = mainprog.JiemianTX(1, 1)
                    mainprog.JiemianTX(MM, 2) = mainprog.JiemianTX(1, 2)
                    mainprog.JiemianTX(MM, 3) = mainprog.JiemianTX(MMjd + 1, 1)
                    mainprog.JiemianTX(MM, 4) = mainprog.JiemianTX(MMjd + 1, 2)
                ElseIf jmxfd = 2 Then  '处理无锐点的情况
                    MM = MM + 1
                    If mainprog.JiemianTX(1, 2) < DMHUJ Then mainprog.JiemianTX(1, 2) = DMHUJ
                    If mainprog.JiemianTX(MM - 1, 4) < DMHUJ Then mainprog.JiemianTX(MM - 1, 4) = DMHUJ
                    mainprog.JiemianTX(MM, 1) = mainprog.JiemianTX(1, 1)
                    mainprog.JiemianTX(MM, 2) = mainprog.JiemianTX(1, 2)
                    mainprog.JiemianTX(MM, 3) = mainprog.JiemianTX(MM - 1, 3)
                    mainprog.JiemianTX(MM, 4) = mainprog.JiemianTX(MM - 1, 4)
                End If
                ' No line crosses the midpoint, so the left chain is finished. MMjd records its
                ' last row, and jmxfd = 3 makes the closing step run after a second walk that
                ' starts from the right wall Ynmax.
                If jmxfd = 0 Then
                    MMjd = MM
                    jmxfd = 3
                    MM = MM + 1
                    For k = 1 To 4
                        mainprog.JiemianTX(MM, k) = JiemianTX(Ynmax, k)
                    Next
                    If mainprog.JiemianTX(MM, 2) > mainprog.JiemianTX(MM, 4) Then ExChangeJiemianTX(MM, mainprog.JiemianTX)
                    SNMSGJE = Drawpicture.Angle_p1_p2(mainprog.JiemianTX(MM, 1), mainprog.JiemianTX(MM, 2), mainprog.JiemianTX(MM, 3), mainprog.JiemianTX(MM, 4))
                    fmfc(Ynmax) = 1
                    GoTo 13
                End If
                ' XIANSHU is set to the outline row count, so SectionWebFXL and SectionWeb2 read
                ' rows 1..MM. They leave JMK(0) rows in SXZB plane 0.
                mainprog.XIANSHU = MM
                JMK(1) = 0
                ReDim mainprog.SXZB(1, mainprog.JEOR(i, 6) * mainprog.XIANSHU * 8, 8)
                SectionWebFXL(0)
                SectionWeb2(i)
                ' Appends this gap's rows after the rows from earlier gaps.
                For j = 1 To JMK(0)
                    ZDMDY = ZDMDY + 1
                    For k = 0 To 8
                        fmyx(ZDMDY, k) = mainprog.SXZB(0, j, k)
                    Next
                Next
            Next
            ' JMK now counts the rows from all gaps, and both SXZB planes get the same rows from
            ' fmyx.
            JMK(0) = ZDMDY
            JMK(1) = JMK(0)
            ReDim mainprog.SXZB(1, 2 * ZDMDY, 8)
            For k = 0 To 1
                For j = 1 To JMK(0)
                    For ii = 0 To 8
                        mainprog.SXZB(k, j, ii) = fmyx(j, ii)
                    Next
                Next
            Next
            If mainprog.ZBJIEMIANYN = True Then
                ' huizhi is the highest corner index per section row. The rows built here by
                ' SectionWeb2 have 4 points, so it is 3 for shell rows as for solid rows.
                huizhi = 3
                ' Group material values: E is SEG(JEOR(i,5),2)*1000 and SE is the same value times
                ' 400, so 34.5 gives 34500 and 13800. Poisson ratio is fixed at 0.2 and TE at
                ' 1e-5.
                XYZ_Ele.ShellGN = XYZ_Ele.ShellGN + 1
                XYZ_Ele.ShellGroup(XYZ_Ele.ShellGN) = ZDMDY
                XYZ_Ele.ShellGroupE(XYZ_Ele.ShellGN) = mainprog.SEG(mainprog.JEOR(i, 5), 2) * 1000.0
                XYZ_Ele.ShellGroupSE(XYZ_Ele.ShellGN) = mainprog.SEG(mainprog.JEOR(i, 5), 2) * 400.0
                XYZ_Ele.ShellGroupD(XYZ_Ele.ShellGN) = mainprog.SEG(mainprog.JEOR(i, 5), 3)
                XYZ_Ele.ShellGroupPR(XYZ_Ele.ShellGN) = 0.2
                XYZ_Ele.ShellGroupTE(XYZ_Ele.ShellGN) = 1.0E-05
                XYZ_Ele.ShellGroupS(XYZ_Ele.ShellGN) = i & "号桥面系单元之间系梁线性单元组板壳单元数：" & ZDMDY
            Else
                huizhi = 3
                ' The solid group gets the same values. Its element count is JMK(0), which equals
                ' ZDMDY here.
                XYZ_Ele.SolidGN = XYZ_Ele.SolidGN + 1
                XYZ_Ele.SolidGroup(XYZ_Ele.SolidGN) = JMK(0)
                XYZ_Ele.SolidGroupE(XYZ_Ele.SolidGN) = mainprog.SEG(mainprog.JEOR(i, 5), 2) * 1000.0
                XYZ_Ele.SolidGroupSE(XYZ_Ele.SolidGN) = mainprog.SEG(mainprog.JEOR(i, 5), 2) * 400.0
                XYZ_Ele.SolidGroupD(XYZ_Ele.SolidGN) = mainprog.SEG(mainprog.JEOR(i, 5), 3)
                XYZ_Ele.SolidGroupPR(XYZ_Ele.SolidGN) = 0.2
                XYZ_Ele.SolidGroupTE(XYZ_Ele.SolidGN) = 1.0E-05
                XYZ_Ele.SolidGroupS(XYZ_Ele.SolidGN) = i & "号桥面系单元之间系梁线性单元组实体单元数：" & JMK(0)
            End If
            '================================================================================
            '作桥面系系梁线性单元节点数组
            '================================================================================
            Nbdyzb = 4 * huizhi * (JMK(0) + 1)
            ' NBzj(row, corner) holds the index of a unique section point. D1 and D2 hold that
            ' point's two coordinates, and LSX maps a point index to its node number at the
            ' current station.
            ReDim NBzj(Nbdyzb, huizhi)
            ReDim LSX(Nbdyzb)
            ReDim D1(Nbdyzb)
            ReDim D2(Nbdyzb)
            Nbdyzb = 0
            Nwdjd = 0
            For j = 1 To JMK(0)
                Nb = j '截面顺序号
                For k = 0 To huizhi
                    For ii = 1 To Nbdyzb
                        ' Corners that match within 0.009 share one index. The GoTo leaves ii at
                        ' the matched index. Example: row 1 with corners (0,0),(1,0),(1,1),(0,1)
                        ' gets 1,2,3,4, and row 2 with (1,0),(2,0),(2,1),(1,1) gets 2,5,6,3, so
                        ' adjacent elements share nodes.
                        If Math.Abs(D1(ii) - mainprog.SXZB(0, Nb, 2 * k + 1)) < 0.009 And Math.Abs(D2(ii) - mainprog.SXZB(0, Nb, 2 * k + 2)) < 0.009 Then GoTo 20
                    Next
                    Nbdyzb = Nbdyzb + 1
                    D1(Nbdyzb) = mainprog.SXZB(0, Nb, 2 * k + 1)
                    D2(Nbdyzb) = mainprog.SXZB(0, Nb, 2 * k + 2)
                    ii = Nbdyzb
20:                 If k = 0 Then
                        ' Nwdjd advances once per row at corner 0, so it tracks the row number j.
                        Nwdjd = Nwdjd + 1
                    End If
                    NBzj(Nwdjd, k) = ii
                Next
            Next
            ' Nb2 is the node count before this element's nodes are added; it is passed to
            ' DellNodeK.
            Nb2 = mainprog.NodeNumber '结点数
            ' RR is 0.4 times SXZB(0,0,0), never less than 0.02. It is the radius passed to
            ' DellNodeK for each station.
            RR = 0.4 * mainprog.SXZB(0, 0, 0)
            If RR < 0.02 Then RR = 0.02
            elementStake = mainprog.SXZ(i, 1)
            ' There are three stations along the axis at elementStake - dmzj, elementStake and elementStake + dmzj. Shells
            ' use only the middle one. For solids, station 1 fills slots 0-3, station 3 fills
            ' slots 4-7 and station 2 fills slots 8-11.
            For j = 1 To 3
                Nb1 = mainprog.NodeNumber
                If mainprog.ZBJIEMIANYN And j <> 2 Then GoTo 10
                For k = 1 To Nbdyzb
                    ' XYZLXKJZBPYJS maps an axis station and the lateral offset D1 to LSDLR, Rtzc
                    ' and Crcc. The section height D2 is then added to Crcc.
                    Drawpicture.XYZLXKJZBPYJS(elementStake + (j - 2) * dmzj, D1(k), LSDLR, Rtzc, Crcc, SNMSGJE)
                    mainprog.NodeNumber = mainprog.NodeNumber + 1
                    mainprog.Xyz(mainprog.NodeNumber, 0) = LSDLR
                    mainprog.Xyz(mainprog.NodeNumber, 1) = Rtzc
                    mainprog.Xyz(mainprog.NodeNumber, 2) = Crcc + D2(k)
                    LSX(k) = mainprog.NodeNumber
                Next
                If mainprog.ZBJIEMIANYN = True Then
                    For k = 1 To JMK(0)
                        ZDMDY = XYZ_Ele.Shell + k
                        ' Slot 0 stores the thickness 2*dmzj in thousandths; for example, dmzj =
                        ' 0.15 stores 300.
                        XYZ_Ele.ShellN4(ZDMDY, 0) = CInt(dmzj * 2000.0) '存壳单元厚度*1000
                        XYZ_Ele.ShellN4(ZDMDY, 1) = LSX(NBzj(k, 0))
                        XYZ_Ele.ShellN4(ZDMDY, 2) = LSX(NBzj(k, 1))
                        XYZ_Ele.ShellN4(ZDMDY, 3) = LSX(NBzj(k, 2))
                        XYZ_Ele.ShellN4(ZDMDY, 4) = LSX(NBzj(k, 3))
                    Next
                Else
                    For k = 1 To JMK(0)
                        ZDMDY = XYZ_Ele.Solid + k
                        For ii = 0 To 3
                            ' Solid corners are stored in reverse order (3 - ii) at each station.
                            If j = 1 Then XYZ_Ele.SolidN8(ZDMDY, ii) = LSX(NBzj(k, 3 - ii)) '从沿着截面高度方向的第2项开始
                            If j = 2 Then XYZ_Ele.SolidN8(ZDMDY, 8 + ii) = LSX(NBzj(k, 3 - ii)) '从沿着截面高度方向的第2项开始
                            If j = 3 Then XYZ_Ele.SolidN8(ZDMDY, 4 + ii) = LSX(NBzj(k, 3 - ii)) '从沿着截面高度方向的第2项开始
                        Next
                    Next
                End If
                ' DellNodeK receives only the nodes created at this station, Nb1+1..NodeNumber.
                DellNodeK(Nb1 + 1, mainprog.NodeNumber, 1, Nb2, 0.009, RR, XYZ_Ele, Ele_Node)
10:         Next

            ' If any element repeats a node, the method exits before advancing XYZ_Ele.Shell or
            ' XYZ_Ele.Solid, so the rejected elements are not committed.
            If mainprog.ZBJIEMIANYN = True Then
                For j = 1 To JMK(0)
                    Nbdyzb = XYZ_Ele.Shell + j
                    For k = 1 To 4
                        For ii = k + 1 To 4
                            If XYZ_Ele.ShellN4(Nbdyzb, k) = XYZ_Ele.ShellN4(Nbdyzb, ii) Then
                                MsgBox(i & "号桥面系单元系梁转换为板壳单元时空间节点号重合错！请检查输入数据。", MsgBoxStyle.OkOnly, "控制参数转换有限元模型模块")
                                Exit Sub
                            End If
                        Next
                    Next
                Next
                XYZ_Ele.Shell = XYZ_Ele.Shell + JMK(0)
            Else
                For j = 1 To JMK(0)
                    Nbdyzb = XYZ_Ele.Solid + j
                    ' Only slots 0-7, the two end stations, are compared.
                    For k = 0 To 6
                        For ii = k + 1 To 7
                            If XYZ_Ele.SolidN8(Nbdyzb, k) = XYZ_Ele.SolidN8(Nbdyzb, ii) Then
                                MsgBox(i & "号桥面系单元系梁转换为实体单元时空间节点号重合错！请检查输入数据。", MsgBoxStyle.OkOnly, "控制参数转换有限元模型模块")
                                Exit Sub
                            End If
                        Next
                    Next
                Next
                XYZ_Ele.Solid = XYZ_Ele.Solid + JMK(0)
            End If


        ElseIf mainprog.QMXHXFDSHU > 1 Then
            mainprog.col1 = 0
            mainprog.Nmax = 0.0
            Nb = Math.Abs(mainprog.QMXHLJM(i, 0))
            '加劲梁和非加劲梁优先
            If Nb <= 0 Then Exit Sub
            DrawDXF.lgxHDM(Nb, 1, 0, 0.0, 0)
            ' col1 is 1 on this path, compared with 0 in the branch above.
            mainprog.col1 = 1
            If mainprog.ZBJIEMIANYN = True Then
                '板壳截面计算
                JMK(0) = mainprog.XIANSHU / 2
                ReDim mainprog.SXZB(1, JMK(0), 8)
                For j = 2 To mainprog.XIANSHU Step 2
                    For k = 1 To 4
                        mainprog.SXZB(0, j / 2, k) = 0.5 * (mainprog.JiemianTX(j, k) + mainprog.JiemianTX(j - 1, k))
                    Next
                    mainprog.SXZB(0, j / 2, 0) = OUTJFDJ.Distance2D(mainprog.JiemianTX(j, 1), mainprog.JiemianTX(j, 2), mainprog.JiemianTX(j - 1, 1), mainprog.JiemianTX(j - 1, 2))
                Next
            Else
                '计算实体线性单元节点坐标
                ReDim mainprog.SXZB(1, mainprog.XIANSHU * 8, 8)
                ' SectionWeb0 fills SXZB plane 0 and JMK(0) for the solid section.
                SectionWeb0(0)
            End If
            ' Plane 1 gets a copy of plane 0; the shell thickness is later read from plane 1,
            ' column 0.
            For j = 1 To JMK(0)
                For k = 0 To 8
                    mainprog.SXZB(1, j, k) = mainprog.SXZB(0, j, k)
                Next
            Next
            JMK(1) = JMK(0)
            DIAMTDX = 0.0
            ' DIAMDJ is added to the z of every node created below.
            DIAMDJ = -0.001 * mainprog.QMXHLJM(i, 1)
            elementStake = mainprog.SXZ(i, 1)
            ' DIAMTDX is passed in as 0, and later scales the skew of the two end faces.
            LiangHD = DrawDXF.JieMianKuanDuY(i, 1, DIAMDJ, 1, DIAMTDX)
            JMKSXD = mainprog.SXZ(i, 3) - mainprog.SXZ(i, 4)
            ' ZDMXDY is the number of slices per bay. For example, spacing 5, LiangHD 1 and JMKSXD
            ' 1 give 2*(4/1 + 1) = 10.
            ZDMXDY = 2 * ((mainprog.QMXHXFDJU - LiangHD) / JMKSXD + 1)
            '1边分一段
            If mainprog.ZBJIEMIANYN = True Then
                huizhi = 1
                XYZ_Ele.ShellGN = XYZ_Ele.ShellGN + 1
                XYZ_Ele.ShellGroup(XYZ_Ele.ShellGN) = ZDMXDY * JMK(0) * (mainprog.QMXHXFDSHU - 1)
                XYZ_Ele.ShellGroupE(XYZ_Ele.ShellGN) = mainprog.SEG(mainprog.JEOR(i, 5), 2) * 1000.0
                XYZ_Ele.ShellGroupSE(XYZ_Ele.ShellGN) = mainprog.SEG(mainprog.JEOR(i, 5), 2) * 400.0
                XYZ_Ele.ShellGroupD(XYZ_Ele.ShellGN) = mainprog.SEG(mainprog.JEOR(i, 5), 3)
                XYZ_Ele.ShellGroupPR(XYZ_Ele.ShellGN) = 0.2
                XYZ_Ele.ShellGroupTE(XYZ_Ele.ShellGN) = 1.0E-05
                XYZ_Ele.ShellGroupS(XYZ_Ele.ShellGN) = i & "号桥面系单元之间系梁线性单元组板壳单元数：" & ZDMXDY * JMK(0) * (mainprog.QMXHXFDSHU - 1)
            Else
                ' JEOR(i,6) is set to 2 only for the SectionWeb2 call, then put back, because
                ' JEOR(i,6) is also read by the entry test.
                huizhi = mainprog.JEOR(i, 6)
                mainprog.JEOR(i, 6) = 2
                SectionWeb2(i)
                mainprog.JEOR(i, 6) = huizhi
                ' huizhi is the highest corner index: 3 for solid rows with four corners, and 1
                ' for shell midlines with two ends.
                huizhi = 3
                XYZ_Ele.SolidGN = XYZ_Ele.SolidGN + 1
                XYZ_Ele.SolidGroup(XYZ_Ele.SolidGN) = ZDMXDY * JMK(0) * (mainprog.QMXHXFDSHU - 1)
                XYZ_Ele.SolidGroupE(XYZ_Ele.SolidGN) = mainprog.SEG(mainprog.JEOR(i, 5), 2) * 1000.0
                XYZ_Ele.SolidGroupSE(XYZ_Ele.SolidGN) = mainprog.SEG(mainprog.JEOR(i, 5), 2) * 400.0
                XYZ_Ele.SolidGroupD(XYZ_Ele.SolidGN) = mainprog.SEG(mainprog.JEOR(i, 5), 3)
                XYZ_Ele.SolidGroupPR(XYZ_Ele.SolidGN) = 0.2
                XYZ_Ele.SolidGroupTE(XYZ_Ele.SolidGN) = 1.0E-05
                XYZ_Ele.SolidGroupS(XYZ_Ele.SolidGN) = i & "号桥面系单元之间系梁线性单元组实体单元数：" & ZDMXDY * JMK(0) * (mainprog.QMXHXFDSHU - 1)
            End If
            '================================================================================
            '作桥面系系梁线性单元节点数组
            '================================================================================
            Nbdyzb = 4 * huizhi * (JMK(0) + 1)
            ReDim NBzj(Nbdyzb, huizhi)
            ReDim LSX(Nbdyzb)
            ReDim D1(Nbdyzb)
            ReDim D2(Nbdyzb)
            Nbdyzb = 0
            Nwdjd = 0
            For j = 1 To JMK(0)
                Nb = j '截面顺序号
                For k = 0 To huizhi
                    For ii = 1 To Nbdyzb
                        If Math.Abs(D1(ii) - mainprog.SXZB(0, Nb, 2 * k + 1)) < 0.009 And Math.Abs(D2(ii) - mainprog.SXZB(0, Nb, 2 * k + 2)) < 0.009 Then GoTo 14
                    Next
                    Nbdyzb = Nbdyzb + 1
                    D1(Nbdyzb) = mainprog.SXZB(0, Nb, 2 * k + 1)
                    D2(Nbdyzb) = mainprog.SXZB(0, Nb, 2 * k + 2)
                    ii = Nbdyzb
14:                 If k = 0 Then
                        Nwdjd = Nwdjd + 1
                    End If
                    NBzj(Nwdjd, k) = ii
                Next
            Next
            Nb2 = mainprog.NodeNumber '结点数
            ' RN advances by LSBC after stations 1 and 2, so each slice spans 2*LSBC and the
            ' ZDMXDY slices cover QMXHXFDJU - LiangHD. With the numbers above, LSBC = 0.2 and each
            ' slice is 0.4.
            LSBC = 0.5 * (mainprog.QMXHXFDJU - LiangHD) / ZDMXDY
            ' The wide radius RR is used only for the two end faces of each bay; inner stations
            ' use 0.009.
            RR = 0.4 * mainprog.QMXHXFDJU
            For Nfd = 1 To mainprog.QMXHXFDSHU - 1
                ' Bays are centred on zero. For example, with 3 positions, spacing 5 and LiangHD
                ' 1, bay 1 runs from -4.5 to -0.5 and bay 2 from 0.5 to 4.5.
                RN = (0 - (mainprog.QMXHXFDSHU - 1)) * mainprog.QMXHXFDJU / 2 + (Nfd - 1) * mainprog.QMXHXFDJU + 0.5 * LiangHD
                For k = 1 To ZDMXDY
                    For j = 1 To 3
                        Nb1 = mainprog.NodeNumber
                        If mainprog.ZBJIEMIANYN And j = 2 Then GoTo 100
                        ' A slice after the first reuses the previous slice's station-3 nodes as
                        ' its station 1. This relies on those nodes being the last Nbdyzb numbers.
                        ' Nb1 equals NodeNumber here, so the DellNodeK range that follows is
                        ' empty.
                        If k > 1 And j = 1 Then
                            For ii = 1 To Nbdyzb
                                LSX(ii) = mainprog.NodeNumber - Nbdyzb + ii
                            Next
                        Else
                            For ii = 1 To Nbdyzb
                                Rtzc = RN
                                ' Only the first and last faces of a bay are shifted, by D2 times
                                ' DIAMTDX, which skews them with section height.
                                If j = 1 And k = 1 Then Rtzc = RN - D2(ii) * DIAMTDX
                                If j = 3 And k = ZDMXDY Then Rtzc = RN + D2(ii) * DIAMTDX
                                ' Here D1 is measured along the axis from elementStake, and Rtzc
                                ' is both the lateral input and an output. The section's
                                ' horizontal coordinate therefore lies along the axis, while the
                                ' sweep runs across it.
                                Drawpicture.XYZLXKJZBPYJS(elementStake - D1(ii), Rtzc, LSDLR, Rtzc, Crcc, SNMSGJE)
                                mainprog.NodeNumber = mainprog.NodeNumber + 1
                                mainprog.Xyz(mainprog.NodeNumber, 0) = LSDLR
                                mainprog.Xyz(mainprog.NodeNumber, 1) = Rtzc
                                mainprog.Xyz(mainprog.NodeNumber, 2) = Crcc + DIAMDJ + D2(ii)
                                LSX(ii) = mainprog.NodeNumber
                            Next
                        End If
                        If mainprog.ZBJIEMIANYN = True Then
                            For ii = 1 To JMK(0)
                                ZDMDY = XYZ_Ele.Shell + ii
                                If j = 1 Then
                                    ' At station 1, corners 0 and 1 go to slots 2 and 1; at
                                    ' station 3 they go to slots 3 and 4, so the four slots go
                                    ' round the quad.
                                    XYZ_Ele.ShellN4(ZDMDY, 0) = CInt(mainprog.SXZB(1, ii, 0) * 1000.0)
                                    XYZ_Ele.ShellN4(ZDMDY, 2) = LSX(NBzj(ii, 0))
                                    XYZ_Ele.ShellN4(ZDMDY, 1) = LSX(NBzj(ii, 1))
                                Else
                                    XYZ_Ele.ShellN4(ZDMDY, 3) = LSX(NBzj(ii, 0))
                                    XYZ_Ele.ShellN4(ZDMDY, 4) = LSX(NBzj(ii, 1))
                                End If
                            Next
                        Else
                            For ii = 1 To JMK(0)
                                ZDMDY = XYZ_Ele.Solid + ii
                                For IJ = 0 To 3
                                    If j = 1 Then XYZ_Ele.SolidN8(ZDMDY, IJ) = LSX(NBzj(ii, 3 - IJ)) '从沿着截面高度方向的第2项开始
                                    If j = 2 Then XYZ_Ele.SolidN8(ZDMDY, 8 + IJ) = LSX(NBzj(ii, 3 - IJ)) '从沿着截面高度方向的第2项开始
                                    If j = 3 Then XYZ_Ele.SolidN8(ZDMDY, 4 + IJ) = LSX(NBzj(ii, 3 - IJ)) '从沿着截面高度方向的第2项开始
                                Next
                            Next
                        End If
                        ' End faces merge nodes within RR, and all other stations merge within
                        ' 0.009.
                        If j = 1 And k = 1 Then
                            DellNodeK(Nb1 + 1, mainprog.NodeNumber, 1, Nb2, 0.009, RR, XYZ_Ele, Ele_Node)
                        ElseIf j = 3 And k = ZDMXDY Then
                            DellNodeK(Nb1 + 1, mainprog.NodeNumber, 1, Nb2, 0.009, RR, XYZ_Ele, Ele_Node)
                        Else
                            DellNodeK(Nb1 + 1, mainprog.NodeNumber, 1, Nb2, 0.009, 0.009, XYZ_Ele, Ele_Node)
                        End If
100:                    If j < 3 Then RN = RN + LSBC
                    Next
                    ' Each slice is checked and committed separately; a duplicate-node error
                    ' leaves earlier slices and bays already committed.
                    If mainprog.ZBJIEMIANYN = True Then
                        For j = 1 To JMK(0)
                            Nb = XYZ_Ele.Shell + j
                            For ii = 1 To 4
                                For IJ = ii + 1 To 4
                                    If XYZ_Ele.ShellN4(Nb, ii) = XYZ_Ele.ShellN4(Nb, IJ) Then
                                        MsgBox(i & "号桥面系单元系梁转换为板壳单元时空间节点号重合错！请检查输入数据。", MsgBoxStyle.OkOnly, "控制参数转换有限元模型模块")
                                        Exit Sub
                                    End If
                                Next
                            Next
                        Next
                        XYZ_Ele.Shell = XYZ_Ele.Shell + JMK(0)
                    Else
                        For j = 1 To JMK(0)
                            Nb = XYZ_Ele.Solid + j
                            For ii = 0 To 6
                                For IJ = ii + 1 To 7
                                    If XYZ_Ele.SolidN8(Nb, ii) = XYZ_Ele.SolidN8(Nb, IJ) Then
                                        MsgBox(i & "号桥面系单元系梁转换为实体单元时空间节点号重合错！请检查输入数据。", MsgBoxStyle.OkOnly, "控制参数转换有限元模型模块")
                                        Exit Sub
                                    End If
                                Next
                            Next
                        Next
                        XYZ_Ele.Solid = XYZ_Ele.Solid + JMK(0)
                    End If
                Next
            Next
        End If
        ' Restores the shell/solid flag saved at entry.
        mainprog.ZBJIEMIANYN = hdb
        Exit Sub
Err1:   MsgBox("实体单元系梁坐标计算时出错！请检查输入数据。", vbOKOnly, "控制参数转换有限元模型模块")
    End Sub
End Module
