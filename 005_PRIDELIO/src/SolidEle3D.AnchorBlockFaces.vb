' Builds the solid-element cross-section of a tooth plate on one vertical section. ChiBanSBX first
' picks the chord line that the plate's vertical axis crosses nearest the elevation zz. It then
' lays out the plate outline as three segments in ChibanXD (top edge and two sides) and calls
' ChiBanBJ. Next it hands the outline to ChiBanSbxIJ, which appends quadrilateral elements for
' section ij to SXZBS and updates JMKS(ij). JiemianTX and XIANSHU are shared module state;
' ChiBanSBX saves them before SectionWeb0 and restores them after it.
Option Strict Off
Option Explicit On

Partial Module SolidEle3D

    ''' <summary>
    ''' Appends elements to section ij, starting after the JMKS(ij) elements already there. Node
    ''' pairs sit in slots 1-2 through 7-8 and slot 0 holds a type flag. Segments are read from rows
    ''' 1..kj of ChibanXD as (x1,y1,x2,y2) in columns 1-4, with flags in column 0. y0 is the
    ''' horizontal centre of the KB bars and z0 the elevation that splits upper and lower elements.
    ''' </summary>
    Public Sub ChiBanSbxIJ(ByVal n As Boolean, ByVal ij As Integer, ByVal kj As Integer, ByVal KB As Integer, ByVal BJ As Single, ByVal y0 As Single, ByVal z0 As Single, ByVal ChibanXD(,) As Single, ByRef JMKS() As Integer, ByRef SXZBS(,,) As Single)

        'FUNCTION成员:   根据截面上齿板的切割状态，生成新的截面，重新确定齿板上的实体单元,n表示齿板是否与该截面相交
        '                ij指示当前截面序号  kj指示当前齿板序号  JMKS()-每个截面的实体单元数  SXZBS(J,I,K)-J截面I单元第K个坐标
        'CALL过程:   paixu, ChangeJiemianTX, sbxqyjiaohuan1_3
        'CALLED BY过程：ChiBanSBX

        Dim i, jsh, KK, kjs(1) As Integer, xx(1), xmin, zmin As Single
        ' zj gathers two x values per segment plus KB bar positions, so 2*kj+KB must stay within
        ' 50.
        Dim zchi0, zj(50), yz0(20) As Single
        Dim nz, k As Integer

        ' When n is True, the whole plate becomes a single element built from rows 1 and 4.
        ' Otherwise the cut is meshed strip by strip.
        If n = True Then  '判断齿板是否与该截面相交
            '所给截面与齿板没有相交
            JMKS(ij) = JMKS(ij) + 1
            SXZBS(ij, JMKS(ij), 1) = ChibanXD(1, 1)
            SXZBS(ij, JMKS(ij), 2) = ChibanXD(1, 2)
            SXZBS(ij, JMKS(ij), 3) = ChibanXD(1, 3)
            SXZBS(ij, JMKS(ij), 4) = ChibanXD(1, 4)
            SXZBS(ij, JMKS(ij), 5) = ChibanXD(4, 3)
            SXZBS(ij, JMKS(ij), 6) = ChibanXD(4, 4)
            SXZBS(ij, JMKS(ij), 7) = ChibanXD(4, 1)
            SXZBS(ij, JMKS(ij), 8) = ChibanXD(4, 2)
            ' Any nonzero flag in row 4 gives element type 3; otherwise the type is 1.
            If ChibanXD(4, 0) Then
                SXZBS(ij, JMKS(ij), 0) = 3
            Else
                SXZBS(ij, JMKS(ij), 0) = 1
            End If
        Else
            '所给截面与齿板相交，将交线划分单元
            yz0(1) = y0 - 0.5 * (KB - 1) * BJ
            For jsh = 1 To KB - 1
                yz0(jsh + 1) = yz0(jsh) + BJ
            Next
            xx(0) = 100000000
            xx(1) = -100000000
            ' KK is the last element index already used in this section; new elements are numbered
            ' from KK+1.
            KK = JMKS(ij)
            '确定两边界单元的坐标xx和行号kjs
            '指定齿板上单元的节点x坐标至zj
            For jsh = 1 To kj
                ' The Do loop runs for k=0 and k=2 only, so it collects columns 1 and 3, the two
                ' end x values of segment jsh.
                k = 0
                Do
                    nz = nz + 1
                    zj(nz) = ChibanXD(jsh, 1 + k)
                    k = k + 2
                Loop While k <= 2
                ' The segments whose x midpoints are smallest and largest become the left (kjs(0))
                ' and right (kjs(1)) boundary segments.
                xmin = 0.5 * (ChibanXD(jsh, 1) + ChibanXD(jsh, 3))
                If xmin < xx(0) Then
                    xx(0) = xmin
                    kjs(0) = jsh
                End If
                If xmin > xx(1) Then
                    xx(1) = xmin
                    kjs(1) = jsh
                End If
            Next jsh
            '同样方式指定yz0坐标至zj 至此zj()包括非齿板的交线上节点x坐标和齿板上节点x坐标
            For jsh = 1 To KB
                nz = nz + 1
                zj(nz) = yz0(jsh)
            Next
            ' paixu sorts zj ascending and is given the 0.005 tolerance used throughout for
            ' coordinate comparisons.
            paixu(0.005, nz, zj)
            '对数组zj()排序 
            '齿板上的边界单元，将节点坐标写入按同时写入实体单元面内节点号信息
            xmin = 0.5 * (ChibanXD(kjs(0), 1) + ChibanXD(kjs(0), 3))
            y0 = 0.5 * (ChibanXD(kjs(0), 2) + ChibanXD(kjs(0), 4))
            Call ChangeJiemianTX(kjs(0), ChibanXD)
            ' The left boundary segment is split at its midpoint: element KK+1 runs from its first
            ' end to the midpoint, and element KK+2 from the midpoint to its second end.
            SXZBS(ij, KK + 1, 1) = ChibanXD(kjs(0), 1)
            SXZBS(ij, KK + 1, 2) = ChibanXD(kjs(0), 2)
            SXZBS(ij, KK + 1, 7) = xmin
            SXZBS(ij, KK + 1, 8) = y0
            SXZBS(ij, KK + 2, 1) = xmin
            SXZBS(ij, KK + 2, 2) = y0
            SXZBS(ij, KK + 2, 7) = ChibanXD(kjs(0), 3)
            SXZBS(ij, KK + 2, 8) = ChibanXD(kjs(0), 4)
            ' Type 4 goes to the lower element when row 1 is flagged and to the upper one
            ' otherwise. It is set only when row 2 is flagged.
            If ChibanXD(1, 0) = 1 Then
                If ChibanXD(2, 0) = 1 Then SXZBS(ij, KK + 2, 0) = 4
            Else
                If ChibanXD(2, 0) = 1 Then SXZBS(ij, KK + 1, 0) = 4
            End If
            ' After this step, KK and KK+1 are the upper and lower elements of the strip that is
            ' still open.
            KK = KK + 1
            ' The interior strip range runs from the inner (larger) x of the left segment to the
            ' inner (smaller) x of the right segment.
            If ChibanXD(kjs(0), 1) < ChibanXD(kjs(0), 3) Then
                xx(0) = ChibanXD(kjs(0), 3)
            Else
                xx(0) = ChibanXD(kjs(0), 1)
            End If
            If ChibanXD(kjs(1), 1) > ChibanXD(kjs(1), 3) Then
                xx(1) = ChibanXD(kjs(1), 3)
            Else
                xx(1) = ChibanXD(kjs(1), 1)
            End If
            ' Shrinking by 0.005 keeps x values that coincide with a boundary segment out of the
            ' interior loop.
            xx(0) += 0.005
            xx(1) -= 0.005
            '确定齿板上待划分单元以及交线上的分段线
            For jsh = 2 To nz - 1
                ' Only sorted x values strictly inside the range make vertical cut lines. The
                ' first and last entries are never used.
                If (zj(jsh) > xx(0) And zj(jsh) < xx(1)) Then
                    '添加次齿板上的一个单元，并确定次齿板上一个单元
                    If ChibanXD(1, 0) = 1 Then
                        SXZBS(ij, KK, 0) = 1
                    Else
                        SXZBS(ij, KK + 1, 0) = 3
                    End If
                    zmin = 100000000
                    For i = 1 To kj
                        ' A segment spans x when its two end x values lie on opposite sides of it
                        ' or touch it. y is then linearly interpolated along that segment.
                        If (ChibanXD(i, 1) - zj(jsh)) * (ChibanXD(i, 3) - zj(jsh)) <= 0 Then
                            y0 = ChibanXD(i, 2) + (zj(jsh) - ChibanXD(i, 1)) * (ChibanXD(i, 4) - ChibanXD(i, 2)) / (ChibanXD(i, 3) - ChibanXD(i, 1))
                            If (Math.Abs(zmin - y0) > 0.005) Then
                                '去除与上边缘段线重复的情形
                                If (zmin < 999 And (y0 - z0) * (zmin - z0) > 0) Then GoTo NextJsh
                                ' A crossing above z0 closes the upper element KK with nodes (x,y)
                                ' and (x,z0). A crossing below z0 closes the lower element KK+1
                                ' with (x,z0) and (x,y).
                                If y0 > z0 Then
                                    '指定交线齿板边界单元的节点坐标
                                    SXZBS(ij, KK, 3) = zj(jsh)
                                    SXZBS(ij, KK, 4) = y0
                                    SXZBS(ij, KK, 5) = zj(jsh)
                                    SXZBS(ij, KK, 6) = z0
                                Else
                                    SXZBS(ij, KK + 1, 3) = zj(jsh)
                                    SXZBS(ij, KK + 1, 4) = z0
                                    SXZBS(ij, KK + 1, 5) = zj(jsh)
                                    SXZBS(ij, KK + 1, 6) = y0
                                End If
                                zmin = y0
                            End If
                        End If
                    Next i
                    '根据交线上一个（具有四个节点）单元的节点坐标，确定其相邻段线
                    '如果两侧分段线长度比过大，则取中点调整
                    zchi0 = Math.Abs((SXZBS(ij, KK, 4) - SXZBS(ij, KK, 6)) / (SXZBS(ij, KK + 1, 4) - SXZBS(ij, KK + 1, 6)))
                    If (zchi0 > 3 Or zchi0 < 0.3) Then
                        SXZBS(ij, KK, 6) = 0.5 * (SXZBS(ij, KK, 4) + SXZBS(ij, KK + 1, 6))
                        SXZBS(ij, KK + 1, 4) = SXZBS(ij, KK, 6)
                    End If
                    ' A new upper/lower pair is opened, and sbxqyjiaohuan1_3 is called with each
                    ' new element and its predecessor at KK-2 and KK-1.
                    KK = KK + 2
                    Call sbxqyjiaohuan1_3(SXZBS, ij, KK, SXZBS, ij, KK - 2)
                    Call sbxqyjiaohuan1_3(SXZBS, ij, KK + 1, SXZBS, ij, KK - 1)
NextJsh:
                End If
            Next jsh
            '同样的过程对第二边界单元进行计算
            KK = KK + 1
            ' The right boundary segment is split at its midpoint in the same way. Its two halves
            ' close the open pair KK-1 and KK through nodes 3-6.
            xmin = 0.5 * (ChibanXD(kjs(1), 1) + ChibanXD(kjs(1), 3))
            y0 = 0.5 * (ChibanXD(kjs(1), 2) + ChibanXD(kjs(1), 4))
            Call ChangeJiemianTX(kjs(1), ChibanXD)
            SXZBS(ij, KK - 1, 3) = ChibanXD(kjs(1), 1)
            SXZBS(ij, KK - 1, 4) = ChibanXD(kjs(1), 2)
            SXZBS(ij, KK - 1, 5) = xmin
            SXZBS(ij, KK - 1, 6) = y0
            SXZBS(ij, KK, 3) = xmin
            SXZBS(ij, KK, 4) = y0
            SXZBS(ij, KK, 5) = ChibanXD(kjs(1), 3)
            SXZBS(ij, KK, 6) = ChibanXD(kjs(1), 4)
            If ChibanXD(1, 0) = 1 Then
                SXZBS(ij, KK - 1, 0) = 1
            Else
                SXZBS(ij, KK, 0) = 3
            End If
            ' A flag in row 3 overrides the lower element's type with 2.
            If ChibanXD(3, 0) = 1 Then SXZBS(ij, KK - 1, 0) = 2
            ' KK is now the last element written, so it becomes the element count of section ij.
            JMKS(ij) = KK  '指定截面的单元数
        End If
    End Sub
    '
    Sub ChiBanSBX(ByVal ij As Integer, ByRef KD As Integer, ByVal KB As Integer, _
                  ByVal BJ As Single, ByVal Stake As Single, ByVal Offset As Single, ByVal zz As Single, _
                  ByVal DB As Single, ByVal DH As Single, ByRef kj As Integer, _
                  ByRef ChibanXD(,) As Single, ByRef JMKS() As Integer, ByRef SXZBS(,,) As Single)

        'SUBROUTINE成员:计算齿板的顶、底边界单元在竖向相交面上的坐标
        '               一个截面只有一个齿板   kj指示齿板编号   ij指示当前截面序号
        'CALL过程:SectionWeb0, QUYU, ChiBanBJ, ChiBanSbxIJ
        'CALLED BY过程：齿板建模.FRM FORM
        Dim y0, DLS(), yy, JT0(), zmin As Single
        ' kqjs is the index of the chosen candidate in JT0/kjs. It stays 0 when no candidate
        ' qualifies.
        Dim kqjs As Integer
        Dim i, j, jsh, kjs(), iks As Integer
        Dim JT As Boolean
        Dim JiemianTX0(,) As Single

        ' JT0 and kjs have ten slots, so more than ten crossing lines raises an error that jumps
        ' to err_1.
        ReDim JT0(10), kjs(10)
        ReDim Preserve JiemianTX0(XIANSHU, 4)
        '黑色门的右槛，有时会出错
        On Error GoTo err_1
        If KD < 0 Then Exit Sub
        ' zmin is the lowest first-end y among all section lines and serves as the floor for
        ' choosing a chord.
        zmin = 100000000
        For i = 1 To XIANSHU
            For j = 1 To 4
                JiemianTX0(i, j) = JiemianTX(i, j)  ' 保存截面信息
            Next
            If zmin > JiemianTX(i, 2) Then zmin = JiemianTX(i, 2)
        Next
        '设置齿板区域
        JT = False
        ' SectionWeb0 is run on shared state. JiemianTX and XIANSHU are therefore copied
        ' beforehand and restored afterwards.
        Call SectionWeb0(0)
        For i = 1 To JMB(0)  ' 收缩段单元数 JMB(0)
            ' This finds the first element of section 0 whose eight coordinates, according to
            ' QUYU, contain the point (Offset, zz).
            If QUYU(Offset, zz, SXZB(0, i, 1), SXZB(0, i, 2), SXZB(0, i, 3), SXZB(0, i, 4), SXZB(0, i, 5), SXZB(0, i, 6), SXZB(0, i, 7), SXZB(0, i, 8)) Then ' 收缩段
                ' With KD=0, a hit makes KD -1 and the routine exits without meshing. With any
                ' other KD, the hit sets JT, which makes ChiBanSbxIJ produce a single element.
                If KD = 0 Then '是否插入收缩段
                    KD = -1
                Else
                    JT = True  ' 表示齿板与收敛段相交
                End If
                Exit For
            End If
        Next i
        '恢复截面信息
        ReDim JiemianTX(UBound(JiemianTX0, 1), 4)
        XIANSHU = UBound(JiemianTX0, 1)
        For i = 1 To XIANSHU
            For j = 1 To 4
                JiemianTX(i, j) = JiemianTX0(i, j)
            Next
        Next
        If KD < 0 Then Exit Sub
        yy = 100000000
        iks = 0
        For jsh = 1 To XIANSHU
            ' Candidate lines span x=Offset and have both ends below -0.005. Their y at Offset is
            ' interpolated and stored.
            If ((Offset - JiemianTX(jsh, 1)) * (Offset - JiemianTX(jsh, 3)) <= 0 And JiemianTX(jsh, 2) < -0.005 And JiemianTX(jsh, 4) < -0.005) Then
                y0 = JiemianTX(jsh, 2) + (JiemianTX(jsh, 1) - Offset) / (JiemianTX(jsh, 1) - JiemianTX(jsh, 3)) * (JiemianTX(jsh, 4) - JiemianTX(jsh, 2))
                iks += 1
                JT0(iks) = y0
                kjs(iks) = jsh
            End If
        Next jsh
        yy = 100000000
        '确定与齿板地面标高值相近、且齿板必须穿过该竖航线的弦杆jsh
        For i = 1 To iks
            ' Only crossings above zmin+0.005 are considered; the one closest to zz is chosen.
            If JT0(i) > zmin + 0.005 Then
                y0 = Math.Abs(JT0(i) - zz)
                If yy > y0 Then
                    kqjs = i
                    yy = y0
                End If
            End If
        Next i
        If kqjs = 0 Then GoTo err_1
        ' A candidate within 0.005 of the same distance replaces the choice when its line midpoint
        ' y is closer to zz.
        For i = 1 To iks
            If i <> kqjs Then
                y0 = Math.Abs(JT0(i) - zz)
                If (Math.Abs(yy - y0) < 0.005) Then
                    JT0(0) = Math.Abs(0.5 * (JiemianTX(kjs(i), 4) + JiemianTX(kjs(i), 2)) - zz)
                    JT0(1) = Math.Abs(0.5 * (JiemianTX(kjs(kqjs), 4) + JiemianTX(kjs(kqjs), 2)) - zz)
                    If (JT0(0) < JT0(1)) Then
                        kqjs = i
                        Exit For
                    End If
                End If
            End If
        Next
        jsh = kjs(kqjs)
        '黑色门的右槛，地面标高-350 齿板不用上翘
        If zz < 0 And (JiemianTX(jsh, 2) + 0.005 > 0 Or JiemianTX(jsh, 4) + 0.005 > 0) Then
            ' With zz below 0, a chosen line that reaches y of about 0 or above sets KD to -1 and
            ' ends processing.
            KD = -1
            Exit Sub
        End If
        ReDim DLS(1)
        DLS(0) = Math.Abs(JiemianTX(jsh, 2) - zz)
        DLS(1) = Math.Abs(JiemianTX(jsh, 4) - zz)
        ' The rise y0 is the larger vertical distance from zz to either end of the chosen line.
        If DLS(0) > DLS(1) Then  '取沿斜杆方向的齿板上翘距离为斜杆倾角最大方向
            y0 = DLS(0)
        Else
            y0 = DLS(1)
        End If
        '截面上齿板区域的竖向分隔线坐标至JT0()，
        JT0(0) = zz - y0 * Math.Sign(DH)
        JT0(1) = zz
        JT0(2) = zz + DH
        '剖面图上剖切点坐标至JT0(4),(5)
        JT0(4) = Offset - 0.5 * (KB - 1) * BJ - DB
        JT0(5) = Offset + 0.5 * (KB - 1) * BJ + DB

        '截面上次齿板区域与齿板间的黄色梁区域
        kj = 1
        ' Row 1 is the horizontal top edge at zz+DH between the two outer x values.
        ChibanXD(kj, 1) = JT0(4)
        ChibanXD(kj, 3) = JT0(5)
        ChibanXD(kj, 4) = JT0(2)  ' 上翘最高点
        ChibanXD(kj, 2) = JT0(2)

        ' Rows 2 and 3 are vertical sides, at the left and right x, running from the top edge down
        ' to JT0(0).
        kj = 2
        ChibanXD(kj, 1) = ChibanXD(1, 1)
        ChibanXD(kj, 2) = ChibanXD(1, 2)
        ChibanXD(kj, 3) = ChibanXD(1, 1)
        ChibanXD(kj, 4) = JT0(0)

        kj = 3
        ChibanXD(kj, 1) = ChibanXD(1, 3)
        ChibanXD(kj, 2) = ChibanXD(1, 4)
        ChibanXD(kj, 3) = ChibanXD(1, 3)
        ChibanXD(kj, 4) = JT0(0)

        Call ChiBanBJ(zmin, JT, DH, jsh, kj, ChibanXD)
        ' JT is passed as n, Offset as the bar centre and zz as the split elevation.
        Call ChiBanSbxIJ(JT, ij, kj, KB, BJ, Offset, zz, ChibanXD, JMKS, SXZBS)
        Exit Sub
err_1:
        ' This is reached both on runtime errors and when no chord qualifies. KD and the section
        ' arrays are left as they were at that point.
        MsgBox("齿板实体单元坐标计算时出错！请检查输入数据。", , "桥梁参数有限元3D建模模块")
    End Sub

End Module
