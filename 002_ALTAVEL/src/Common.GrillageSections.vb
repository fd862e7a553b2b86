' Derives grillage element section properties and supporting geometry from shared global arrays.
' LGXSECTION groups elements whose two end sections match. For the first element of each group, it
' calls SectionCoordinate on both end sections and stores averaged area, inertias, offsets and
' widths in KJLGXXD. During that work it raises the LGJS flag, which ElementWeb0 reads to choose
' one column with zero spacing. ElementWeb0 loads end-section and column globals for one element
' by its index range, while ldqx, SectionWeb and ZHQMXTRUE build a frame's offset profile, a
' section's distinct edges and a match test.
Imports System.Data.OleDb
Imports Microsoft.Office.Interop
Imports system.math
Imports PRIDELIO
Imports System.io
Imports infragistics.win.Ultrawineditors
Imports infragistics.win.Ultrawintoolbars
Partial Module Common

    ''//////////////////////////按轴线展开计算梁格各单元的几何特性/////////////////////////////////////////////////
    Public Sub LGXSECTION()
        Dim j, j1, i As Integer, u, DSE As Single
        Dim YSE(4) As Single, TT(4) As Single
        Dim AY As Integer
        On Error Resume Next
        BeamEle_cal.HXLCLXX.RowCount = 0
        MainForm.ToolStripStatusLabel.Text = "开始计算梁格单元截面抗扭惯矩，请稍后！"
        MainForm.Cursor = Cursors.WaitCursor
        ' Per-group arrays are sized for the worst case of one group per element; only indices 1
        ' to KJLGJM get filled.
        ReDim KJLGDY(JED + FJED)
        ReDim KJLGXXLEN(JED + FJED)
        ReDim KJLGXXSTR(JED + FJED)
        ReDim KJLGXXI(JED + FJED, 2)
        ReDim KJLGXXD(JED + FJED, 11)
        Dim AD(JED + FJED) As Integer, ADS(JED + FJED) As Integer
        KJLGJM = 0
        For i = 1 To JED + FJED
            For j = 1 To i - 1
                ' Two elements share a group when they join the same pair of sections in either
                ' order, and AD(i) takes the group of the first earlier match.
                If JEOR(i, 3) = JEOR(j, 3) And JEOR(i, 4) = JEOR(j, 4) Or JEOR(i, 3) = JEOR(j, 4) And JEOR(i, 4) = JEOR(j, 3) Then
                    AD(i) = AD(j)
                    ' Taking ADS as the indices parsed from the member list, a run of consecutive
                    ' indices is folded into a dash range once it has three members, e.g. "2 4"
                    ' plus 5 gives "2 4 5", and then 6 gives "2 4-6".
                    str_intno(KJLGXXSTR(AD(i)), ADS, AY)
                    If AY < 2 Then
                        KJLGXXSTR(AD(i)) = KJLGXXSTR(AD(i)) + " " & i
                    Else
                        If i = ADS(AY) + 1 Then
                            j1 = Len(KJLGXXSTR(AD(i)))
                            While j1 >= 1
                                If Mid(KJLGXXSTR(AD(i)), j1, 1) = "-" Or Mid(KJLGXXSTR(AD(i)), j1, 1) = " " Then Exit While
                                j1 = j1 - 1
                            End While
                            If Mid(KJLGXXSTR(AD(i)), j1, 1) = " " And ADS(AY - 1) + 1 <> ADS(AY) Then
                                KJLGXXSTR(AD(i)) = KJLGXXSTR(AD(i)) + " " & i
                            Else
                                KJLGXXSTR(AD(i)) = Mid(KJLGXXSTR(AD(i)), 1, j1 - 1) + "-" & i
                            End If
                        Else
                            KJLGXXSTR(AD(i)) = KJLGXXSTR(AD(i)) + " " & i
                        End If
                    End If
                    ' Group length and member count accumulate, and GoTo a1 skips opening a new
                    ' group.
                    KJLGXXLEN(AD(i)) = KJLGXXLEN(AD(i)) + GETDYLENGTH(i)
                    KJLGDY(AD(i)) = KJLGDY(AD(i)) + 1
                    GoTo a1
                End If
            Next
            ' No earlier element matched, so i opens a new group and becomes its representative.
            KJLGJM = KJLGJM + 1
            KJLGXXSTR(KJLGJM) = i
            KJLGXXLEN(KJLGJM) = GETDYLENGTH(i)
            KJLGDY(KJLGJM) = 1
            AD(i) = KJLGJM
a1:
        Next
        ' Groups were numbered in order of first appearance, so AD(i) exceeding the running
        ' counter marks each group's first element, taken in group order.
        KJLGJM = 0
        For i = 1 To JED + FJED
            If AD(i) > KJLGJM Then
                KJLGJM = KJLGJM + 1
                If i > JED Then
                    KJLGXXI(KJLGJM, 0) = 1
                Else
                    KJLGXXI(KJLGJM, 0) = 1
                End If
                KJLGXXI(KJLGJM, 1) = JEOR(i, 3)
                KJLGXXI(KJLGJM, 2) = JEOR(i, 4)
                ' LGJS stays True through the section and width calls below; in ElementWeb0 it
                ' forces one column with zero spacing.
                LGJS = True
                SectionCoordinate(JEOR(i, 3), KJLGXXI(KJLGJM, 0))
                ' The start section's results go to slot 1 and TKZ/TKY into locals because the
                ' next SectionCoordinate call is read back through slot 0 for the end section.
                Area(1) = Area(0)
                iXX(1) = iXX(0)
                iYY(1) = iYY(0)
                iZZ(1) = iZZ(0)
                u = TKZ(0)
                DSE = TKZ(1)
                TT(0) = TKY(1)
                SectionCoordinate(JEOR(i, 4), KJLGXXI(KJLGJM, 0))
                ' Columns 0 to 4 are start/end means; column 1 adds the mean TKZ(1) onto column 0.
                KJLGXXD(KJLGJM, 0) = 0.5 * (TKZ(0) + u)
                KJLGXXD(KJLGJM, 1) = KJLGXXD(KJLGJM, 0) + 0.5 * (TKZ(1) + DSE)
                KJLGXXD(KJLGJM, 2) = 0.5 * (Area(0) + Area(1))
                KJLGXXD(KJLGJM, 3) = 0.5 * (iYY(0) + iYY(1))
                KJLGXXD(KJLGJM, 4) = 0.5 * (iZZ(0) + iZZ(1))
                ' The torsion constant is the sum of the two mean inertias, over both end sections.
                KJLGXXD(KJLGJM, 5) = KJLGXXD(KJLGJM, 3) + KJLGXXD(KJLGJM, 4)
                KJLGXXD(KJLGJM, 6) = SEG(JEOR(i, 5), 3)
                ' Column 7 is the column spacing and YSE(0) half the total spread, e.g. QMXHXFDSHU
                ' = 3 and QMXHXFDJU = 2.5 give 0.5 × 2 × 2.5 = 2.5; secondary elements get spacing
                ' 0, so YSE(0) is 0.
                If i > JED Then
                    KJLGXXD(KJLGJM, 7) = 0
                    YSE(0) = 0.5 * (FQMXDYXXI(i - JED, 1) - 1) * KJLGXXD(KJLGJM, 7)
                Else
                    KJLGXXD(KJLGJM, 7) = QMXHXFDJU
                    YSE(0) = 0.5 * (QMXHXFDSHU - 1) * QMXHXFDJU
                End If
                ' TT(0) becomes the mean of TKY(1) over the start and end sections.
                TT(0) = 0.5 * (TT(0) + TKY(1))

                YSE(1) = JieMianKuanDu(i, 1, 2, 1, TT(1))
                YSE(2) = JieMianKuanDu(i, 2, 2, 1, TT(2))
                YSE(3) = JieMianKuanDu(i, 1, 1, 1, TT(3))
                YSE(4) = JieMianKuanDu(i, 2, 1, 1, TT(4))
                LGJS = False

                ' Columns 8 and 10 are mean widths from the two JieMianKuanDu pairs; columns 9 and
                ' 11 subtract that pair's mean TT and the half spread, then add TT(0).
                KJLGXXD(KJLGJM, 8) = 0.5 * (YSE(1) + YSE(2))
                TT(1) = 0.5 * (TT(1) + TT(2))
                KJLGXXD(KJLGJM, 9) = KJLGXXD(KJLGJM, 8) - TT(1) - YSE(0) + TT(0)
                KJLGXXD(KJLGJM, 10) = 0.5 * (YSE(3) + YSE(4))
                TT(1) = 0.5 * (TT(3) + TT(4))
                KJLGXXD(KJLGJM, 11) = KJLGXXD(KJLGJM, 10) - TT(1) - YSE(0) + TT(0)
                ' Area(1) holds the start section's area; a near-zero value ends the run with a
                ' message, leaving later groups without properties.
                If Area(1) < 0.0001 Then
                    MsgBox(JEOR(i, 3) & " 号截面和 " & JEOR(i, 4) & "号截面几何特性计算有误！请检查数据!")
                    MainForm.ToolStripStatusLabel.Text = ""
                    MainForm.Cursor = Cursors.Default
                    Exit Sub
                End If
            End If
        Next
        MainForm.ToolStripStatusLabel.Text = "梁格单元截面抗扭惯矩计算结束，请查阅数据！"
        MainForm.Cursor = Cursors.Default

    End Sub

    ''//////////////////////////////////////画腹板线//////////////////////////////////////////////////////
    Public Function ElementWeb0(ByVal NE As Integer) As Boolean
        Dim pp As Single
        Dim MQ() As Integer, NQ() As Integer
        Dim NM As Integer
        On Error Resume Next
        ElementWeb0 = False
        ' Indices outside 1 to JE0 return False and set no globals.
        If NE < 1 Or NE > JE0 Then Exit Function
        row1 = JEOR(NE, 3)
        row2 = JEOR(NE, 4)
        xuanzhongdanyuan = NE

        ' Main elements are 1 to JED, secondary ones JED+1 to JE0-JSCB with FQMXDYXX rows offset
        ' by JED, and the last JSCB read LSDYXX rows offset by JE0-JSCB, so NE = JE0-JSCB+1 reads
        ' row 1.
        If NE <= JED Then
            If LGJS Then
                col1 = 1
                col2 = 1
                Nmax = 0
                Qmax = 0
            Else
                col1 = QMXHXFDSHU
                col2 = QMXHXFDSHU
                Nmax = QMXHXFDJU
                Qmax = QMXHXFDJU
            End If
            ' Mi takes QMXLISANFA only when there are at least two columns.
            Mi = QMXLISANFA
            If QMXHXFDSHU < 2 Then Mi = 1
        End If
        If NE > JED And NE <= JE0 - JSCB Then
            If LGJS Then
                col1 = 1
                col2 = 1
                Nmax = 0
                Qmax = 0
            Else
                col1 = FQMXDYXXI(NE - JED, 1)
                col2 = FQMXDYXXI(NE - JED, 1)
                Nmax = FQMXDYXXD(NE - JED, 1)
                Qmax = FQMXDYXXD(NE - JED, 2)
            End If
            Mi = 1
        End If
        If NE > JE0 - JSCB Then
            col1 = LSDYXXI(NE - JE0 + JSCB)
            col2 = LSDYXXI(NE - JE0 + JSCB)
            Nmax = LSDYXXD(NE - JE0 + JSCB, 1)
            Qmax = LSDYXXD(NE - JE0 + JSCB, 2)
            Mi = 1
            ' Only the last range also sets SJi and SJj.
            SJi = LSDYXXD(NE - JE0 + JSCB, 3)
            SJj = LSDYXXD(NE - JE0 + JSCB, 4)
        End If
        ElementWeb0 = True
    End Function
    ' ****************************************************************************************************************************
    ' *功能：道桥连接
    ' * 输入：
    'ico 　所选择的第几框图号
    ' *****************************************************************************************************************************
    Sub ldqx(ByVal ico As Integer, ByRef id As Integer, ByRef dx() As Single, ByRef dy() As Single)
        Dim MKJG, j, ks As Integer
        Dim bg, GJ As Single
        On Error Resume Next
        id = 0
        MKJG = LeiJi(ico, JNC0)
        ' Points MKJG+1 to MKJG+JNC0(ico) are walked as consecutive pairs.
        For ks = MKJG + 2 To MKJG + JNC0(ico)
            ' A segment contributes only when both ends have JYYL = 1: a zero start point, one
            ' point per interior SXZ station, then a zero end point, so the caller must size dx
            ' and dy, and shared ends of adjacent segments appear twice.
            If JYYL(ks - 1) = 1 And JYYL(ks) = 1 Then
                id = id + 1
                dx(id) = SCIP(ks - 1, 1)
                dy(id) = 0
                For j = 2 To JED
                    ' The 0.005 margin keeps stations at the segment ends out; ends at x 0 and 10
                    ' with a station at 4 give an interpolation fraction of 0.4.
                    If SCIP(ks - 1, 1) < SXZ(j, 1) - 0.005F And SCIP(ks, 1) > SXZ(j, 1) + 0.005F Then
                        bg = SXZ(j, 4) + SCIP(ks - 1, 3) + (SCIP(ks, 3) - SCIP(ks - 1, 3)) * (SXZ(j, 1) - SCIP(ks - 1, 1)) / (SCIP(ks, 1) - SCIP(ks - 1, 1))
                        ' dy is SXZ(j,4) plus interpolated SCIP column 3, minus LiMianZuoBiao_Z at
                        ' the station less the interpolated GetSCIP value.
                        GJ = LiMianZuoBiao_Z(LXJH, SXZ(j, 1)) - GetSCIP(ks - 1) - (GetSCIP(ks) - GetSCIP(ks - 1)) * (SXZ(j, 1) - SCIP(ks - 1, 1)) / (SCIP(ks, 1) - SCIP(ks - 1, 1))
                        id = id + 1
                        dx(id) = SXZ(j, 1)
                        dy(id) = bg - GJ
                    End If
                Next j
                id = id + 1
                dx(id) = SCIP(ks, 1)
                dy(id) = 0
            End If
        Next ks
    End Sub

    '/////////////    截面单元腹板抗扭惯矩  /////////////////////////
    Public Sub SectionWeb(ByRef ij As Integer)
        Dim I1, I2, KK As Integer
        On Error Resume Next
        ' Each quadrilateral gives at most four edges, which bounds the array; XIANSHU then counts
        ' distinct edges.
        XIANSHU = 4 * JMK(ij)
        ReDim JiemianTX(XIANSHU, 4)
        XIANSHU = 0
        For I1 = 1 To JMK(ij)
            I2 = 1
            ' Corners sit as x,y pairs in positions 1 to 8; I2 = 1, 3, 5 join a corner to the
            ' next, and I2 = 7 closes back to corner 1.
            Do
                XIANSHU = XIANSHU + 1
                JiemianTX(XIANSHU, 1) = SXZB(ij, I1, I2)
                JiemianTX(XIANSHU, 2) = SXZB(ij, I1, I2 + 1)
                If I2 < 6 Then
                    JiemianTX(XIANSHU, 3) = SXZB(ij, I1, I2 + 2)
                    JiemianTX(XIANSHU, 4) = SXZB(ij, I1, I2 + 3)
                Else
                    JiemianTX(XIANSHU, 3) = SXZB(ij, I1, 1)
                    JiemianTX(XIANSHU, 4) = SXZB(ij, I1, 2)
                End If
                ' An edge matching an earlier one within 0.005 in either direction is dropped by
                ' stepping XIANSHU back so its slot is reused; two quads sharing a side give 7
                ' edges, not 8.
                For KK = 1 To XIANSHU - 1
                    If Math.Abs(JiemianTX(XIANSHU, 1) - JiemianTX(KK, 1)) < 0.005F And Math.Abs(JiemianTX(XIANSHU, 2) - JiemianTX(KK, 2)) < 0.005F And Math.Abs(JiemianTX(XIANSHU, 3) - JiemianTX(KK, 3)) < 0.005F And Math.Abs(JiemianTX(XIANSHU, 4) - JiemianTX(KK, 4)) < 0.005F Or Math.Abs(JiemianTX(XIANSHU, 1) - JiemianTX(KK, 3)) < 0.005F And Math.Abs(JiemianTX(XIANSHU, 2) - JiemianTX(KK, 4)) < 0.005F And Math.Abs(JiemianTX(XIANSHU, 3) - JiemianTX(KK, 1)) < 0.005F And Math.Abs(JiemianTX(XIANSHU, 4) - JiemianTX(KK, 2)) < 0.005F Then
                        XIANSHU = XIANSHU - 1
                        Exit For
                    End If
                Next
                I2 = I2 + 2
            Loop While I2 <= 8
        Next
    End Sub

    ''' <summary>
    ''' Returns True when a main element 1 to JED matches L's SXZ columns 1 and 5 within 0.005 and
    ''' exceeds both columns 4 and 8 by more than 0.005; the strict test keeps L from matching
    ''' itself.
    ''' </summary>
    Public Function ZHQMXTRUE(ByVal L As Integer) As Boolean
        Dim I As Integer
        ZHQMXTRUE = False
        For I = 1 To JED
            If Math.Abs(SXZ(I, 1) - SXZ(L, 1)) < 0.005F And Math.Abs(SXZ(I, 5) - SXZ(L, 5)) < 0.005F AndAlso (SXZ(I, 4) > SXZ(L, 4) + 0.005F And SXZ(I, 8) > SXZ(L, 8) + 0.005F) Then
                ZHQMXTRUE = True
                Exit For
            End If
        Next
    End Function

End Module
