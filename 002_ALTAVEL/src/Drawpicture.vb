' Holds geometry, alignment and text-formatting routines that share data through module-level
' arrays rather than parameters. IniPingQuXiax turns the route intersection points in LXJH into
' stakes and coordinates for the straight, spiral and arc key points. PingMianZuoBiao_X_Y reads
' those points to place a stake and offset in plan, and XYZLXKJZBPYJS adds the vertical-curve
' elevation from LiMianZuoBiao_Z, so IniPingQuXiax must run first. SetCD_JF, NODECLOSE3D and
' PMSXZB build on that chain to write measuring points and integration regions, find nearest nodes
' and lay out the plan outline. danyua1_2 splits one element of the JEOR and SXZ tables in place
' and shifts every later row.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic

Module Drawpicture

    '---------------------------------------------------------------------
    '                          两个截面不相同单元的处理   
    '---------------------------------------------------------------------
    Public Function danyua1_2(ByVal ke As Integer) As Boolean
        ' Splits element ke into two halves of equal length. The original row keeps the first half
        ' and a new row ke+1 takes the second. Each half gets a fresh section at the split whose
        ' width is the mean of the two end widths. Returns True only after a completed split; the
        ' near-equal-ends shortcut and any runtime error both return False.
        Dim jdeor1(,) As Integer, sxzba4(,) As Single, TDDBCS As Single, JEDD As Integer
        ReDim jdeor1(JE0, 17), sxzba4(JE1, 8)

        On Error GoTo 100
        danyua1_2 = False
        Dim sj(2) As Single, ABCOS As Single, AKBCOS As Single
        ' Distance between the start point (columns 1 and 3) and the end point (columns 5 and 7).
        ' Below 0.5 the element is not split. Instead its section columns 3 and 4 are made equal,
        ' the direction chosen by comparing JMK(0) with JMK(1), and the function returns False.
        AKBCOS = (SXZ(ke, 1) - SXZ(ke, 5)) * (SXZ(ke, 1) - SXZ(ke, 5)) + (SXZ(ke, 3) - SXZ(ke, 7)) * (SXZ(ke, 3) - SXZ(ke, 7))
        ABCOS = Math.Sqrt(AKBCOS)
        If ABCOS < 0.5 Then
            If JMK(0) < JMK(1) Then
                JEOR(ke, 4) = JEOR(ke, 3)
            Else
                JEOR(ke, 3) = JEOR(ke, 4)
            End If
            Exit Function
        End If

        ' JEDD keeps the count before the possible increment below; the JLBR renumbering at the
        ' end tests against this old value.
        JEDD = JED
        Dim ii As Integer, jj As Integer
        ' Both tables are backed up because ReDim without Preserve at the next step clears JEOR
        ' and SXZ. Example: with JE0 = 10 and JE1 = 12, JEOR gets 11 data rows and SXZ gets 13.
        ' The globals JE0 and JE1 themselves are not changed here.
        For ii = 1 To JE0
            For jj = 0 To 17
                jdeor1(ii, jj) = JEOR(ii, jj)
            Next jj
        Next ii
        For ii = 1 To JE1
            For jj = 1 To 8
                sxzba4(ii, jj) = SXZ(ii, jj)
            Next jj
        Next ii
        ReDim JEOR(JE0 + 1, 17), SXZ(JE1 + 1, 8)
        Dim jj2 As Integer
        ' Elements numbered up to JED have rows in SBC and QMXHLJM. The row of ke is duplicated at
        ' ke+1 and later rows slide down one, so these tables stay aligned with the shifted JEOR
        ' rows. Elements beyond JED are handled in FQMXDYXXI/D, indexed by ke - JED.
        If ke <= JED Then
            JED = JED + 1
            ReDim QMXHLJMB(JED, 1)
            Dim qmj_zbA1(,) As Single
            ReDim qmj_zbA1(JED, 4)
            For ii = 1 To ke
                For jj = 1 To 4
                    qmj_zbA1(ii, jj) = SBC(ii, jj)
                Next jj
                For jj2 = 0 To 1
                    QMXHLJMB(ii, jj2) = QMXHLJM(ii, jj2)
                Next jj2
            Next ii
            For jj = 1 To 4
                qmj_zbA1(ke + 1, jj) = SBC(ke, jj)
            Next jj
            For jj2 = 0 To 1
                QMXHLJMB(ke + 1, jj2) = QMXHLJM(ke, jj2)
            Next jj2
            For ii = ke + 2 To JED
                For jj = 1 To 4
                    qmj_zbA1(ii, jj) = SBC(ii - 1, jj)
                Next jj
                For jj2 = 0 To 1
                    QMXHLJMB(ii, jj2) = QMXHLJM(ii - 1, jj2)
                Next jj2
            Next ii
            ' The rows are copied back through temporaries because this ReDim clears SBC and
            ' QMXHLJM; QMXHLJMB is left holding a copy afterwards.
            ReDim SBC(JED, 4), QMXHLJM(JED, 1)
            For ii = 1 To JED
                For jj = 1 To 4
                    SBC(ii, jj) = qmj_zbA1(ii, jj)
                Next jj
                For jj2 = 0 To 1
                    QMXHLJM(ii, jj2) = QMXHLJMB(ii, jj2)
                Next jj2
            Next ii
        Else
            ' Same duplication for the second group, where element ke is row ke - JED. Example:
            ' JED = 5 and ke = 7 copy row 2 into row 3, and the old rows 3 onward move to 4
            ' onward.
            FJED = FJED + 1
            Dim FJEDI(,) As Integer, FJEDD(,) As Single
            ReDim FJEDI(FJED, 2), FJEDD(FJED, 2)
            For ii = 1 To ke - JED
                For jj = 0 To 2
                    FJEDI(ii, jj) = FQMXDYXXI(ii, jj)
                    FJEDD(ii, jj) = FQMXDYXXD(ii, jj)
                Next jj
            Next ii
            For jj = 0 To 2
                FJEDI(ke - JED + 1, jj) = FQMXDYXXI(ke - JED, jj)
                FJEDD(ke - JED + 1, jj) = FQMXDYXXD(ke - JED, jj)
            Next jj
            For ii = ke - JED + 2 To FJED
                For jj = 0 To 2
                    FJEDI(ii, jj) = FQMXDYXXI(ii - 1, jj)
                    FJEDD(ii, jj) = FQMXDYXXD(ii - 1, jj)
                Next jj
            Next ii
            ReDim FQMXDYXXI(FJED, 2), FQMXDYXXD(FJED, 2)
            For ii = 1 To FJED
                For jj = 0 To 2
                    FQMXDYXXI(ii, jj) = FJEDI(ii, jj)
                    FQMXDYXXD(ii, jj) = FJEDD(ii, jj)
                Next jj
            Next ii
        End If
        ' JEOR is restored with a one-row gap. Rows up to ke keep their index; rows after ke move
        ' down one and get columns 1 and 2 increased by one. Row ke+1 is left empty here and
        ' filled after the section work below.
        For ii = 1 To JE0
            Dim shiftedRow As Integer
            If ii > ke Then
                shiftedRow = ii + 1
            Else
                shiftedRow = ii
            End If
            For jj = 0 To 17
                JEOR(shiftedRow, jj) = jdeor1(ii, jj)
            Next jj
            If ii > ke Then
                JEOR(shiftedRow, 1) = JEOR(shiftedRow, 1) + 1
                JEOR(shiftedRow, 2) = JEOR(shiftedRow, 2) + 1
            End If
        Next ii
        ' SXZ gets the same gap at ke+1; its contents are written near the end of the method.
        For ii = 1 To JE1
            Dim shiftedRow As Integer
            If ii > ke Then
                shiftedRow = ii + 1
            Else
                shiftedRow = ii
            End If
            For jj = 1 To 8
                SXZ(shiftedRow, jj) = sxzba4(ii, jj)
            Next jj
        Next ii
        ' Width of each end: the distance between the two points of the start end (columns 1-4)
        ' and of the far end (columns 5-8). sj0 is the mean of the two.
        sj(1) = Math.Sqrt((SXZ(ke, 1) - SXZ(ke, 2)) * (SXZ(ke, 1) - SXZ(ke, 2)) + (SXZ(ke, 3) - SXZ(ke, 4)) * (SXZ(ke, 3) - SXZ(ke, 4)))
        sj(2) = Math.Sqrt((SXZ(ke, 5) - SXZ(ke, 6)) * (SXZ(ke, 5) - SXZ(ke, 6)) + (SXZ(ke, 7) - SXZ(ke, 8)) * (SXZ(ke, 7) - SXZ(ke, 8)))
        Dim sj0 As Single
        sj0 = 0.5 * (sj(1) + sj(2))
        ' For each end a new section is appended after the existing ones. JVS copies its entry
        ' count from the section that end refers to, SSC grows by that many columns, and entries
        ' are copied from the old section's offset given by LeiJi.
        For jj = 1 To 2
            JS0 = JS0 + 1
            ReDim Preserve JVS(JS0)
            JVS(JS0) = JVS(JEOR(ke, 2 + jj))
            JBV0 = JBV0 + JVS(JS0)
            ReDim Preserve SSC(3, JBV0)
            ' SSC row-2 values above half the end width are moved by the width difference, so the
            ' new section has width sj0. Example: sj(1) = 10, sj(2) = 6, sj0 = 8. End 1 lowers
            ' values above 5 by 2 (9 becomes 7); end 2 raises values above 3 by 2 (5 becomes 7).
            TDDBCS = sj(jj) - sj0
            sj(0) = 0.5 * sj(jj)
            ii = LeiJi(JEOR(ke, 2 + jj), JVS)
            jj2 = JBV0 - JVS(JS0)
            Dim ii3 As Integer
            For ii3 = 1 To JVS(JS0)
                SSC(1, jj2 + ii3) = SSC(1, ii + ii3)
                SSC(3, jj2 + ii3) = SSC(3, ii + ii3)
                If SSC(2, ii + ii3) > sj(0) Then
                    SSC(2, jj2 + ii3) = SSC(2, ii + ii3) - TDDBCS
                Else
                    SSC(2, jj2 + ii3) = SSC(2, ii + ii3)
                End If
            Next ii3
        Next jj
        ' The new element ke+1 inherits columns 4..17 of the original, including its far-end
        ' section. Its start section becomes the second new section (JS0), while the original
        ' element's far end becomes the first new one (JS0 - 1).
        For jj = 4 To 17
            JEOR(ke + 1, jj) = jdeor1(ke, jj)
        Next jj
        JEOR(ke + 1, 0) = 1
        JEOR(ke + 1, 1) = JEOR(ke, 1) + 1
        JEOR(ke + 1, 2) = JEOR(ke, 2) + 1
        JEOR(ke + 1, 3) = JS0
        JEOR(ke, 4) = JS0 - 1
        ' Geometry: ke+1 takes the original far end, ke now ends at the midpoint, and ke+1 starts
        ' there. Example: x from 0 to 10 gives ke the span 0..5 and ke+1 the span 5..10.
        For jj = 5 To 8
            SXZ(ke + 1, jj) = SXZ(ke, jj)
        Next jj
        For jj = 5 To 8
            SXZ(ke, jj) = 0.5 * (SXZ(ke, jj) + SXZ(ke, jj - 4))
        Next jj
        For jj = 1 To 4
            SXZ(ke + 1, jj) = SXZ(ke, jj + 4)
        Next jj
        ' JLBR column-1 references past the split element are renumbered, but only when ke lay in
        ' the first group (ke below the old JED).
        For ii = 1 To JLB
            If JLBR(ii, 1) > ke And ke < JEDD Then
                JLBR(ii, 1) = JLBR(ii, 1) + 1
            End If
        Next ii
        danyua1_2 = True
        Exit Function

100:
        ' Any runtime error in the method lands here; the tables may already be partly rebuilt at
        ' that point.
        MsgBox("将两端截面不相似的单元分为两个等长度等截面单元时出错 !", , "桥梁荷载试验分析系统——BLT")
        danyua1_2 = False
    End Function

    '--------------------------------------------------------------------
    '                查找距离目标点最近的节点号
    '--------------------------------------------------------------------
    Public Function NODECLOSE3D(ByRef K0 As Integer, ByRef zhh As Single, ByRef zhj As Single, ByRef qmj As Single, ByRef XYZ_Ele As Object) As Single
        ' Converts stake zhh and offset zhj to plan x, y and road elevation, lifts z by qmj, then
        ' scans XYZ_Ele nodes 1..Node through late binding for the nearest one. K0 receives that
        ' node's index and the distance is returned. If no node is closer than 10000, K0 is left
        ' unchanged and 10000 is returned. Errors are skipped silently.
        On Error Resume Next
        Dim jlred As Single = 10000, A0 As Single, dx As Single, dy As Single, dz As Single
        Dim jl As Single, i As Integer, xx As Single, yy As Single, ZZ As Single
        XYZLXKJZBPYJS(zhh, zhj, xx, yy, ZZ, A0)
        ZZ = ZZ + qmj

        For i = 1 To XYZ_Ele.Node
            dx = xx - XYZ_Ele.x(i)
            dy = yy - XYZ_Ele.y(i)
            dz = ZZ - XYZ_Ele.z(i)
            jl = Math.Sqrt(dx * dx + dy * dy + dz * dz)
            ' Strict comparison keeps the earlier node when two are equally close.
            If jlred > (jl) Then
                jlred = jl
                K0 = i
            End If
        Next i
        NODECLOSE3D = jlred


    End Function

    '--------------------------------------------------------------------
    '                两二维维坐标平面坐标点间的距离
    '--------------------------------------------------------------------
    Public Function Distance2D(ByRef x1 As Single, ByRef y1 As Single, ByRef x2 As Single, ByRef y2 As Single) As Single
        ' The ByRef parameters are only read here, so the caller's values stay unchanged.
        Distance2D = Math.Sqrt((x2 - x1) * (x2 - x1) + (y2 - y1) * (y2 - y1))
    End Function
    '--------------------------------------------------------------------
    '                两个三维坐标平面坐标点间的距离
    '--------------------------------------------------------------------
    Public Function Distance3D(ByRef x1 As Single, ByRef y1 As Single, ByRef z1 As Single, ByRef x2 As Single, ByRef y2 As Single, ByRef z2 As Single) As Single
        Distance3D = Math.Sqrt((x2 - x1) * (x2 - x1) + (y2 - y1) * (y2 - y1) + (z2 - z1) * (z2 - z1))
    End Function

    '--------------------------------------------------------------------
    '                过三点的三角形的法向量
    '--------------------------------------------------------------------
    Public Sub MIDSS_3D(ByRef l As Single, ByRef m As Single, ByRef n As Single, ByRef x1 As Single, ByRef y1 As Single, ByRef z1 As Single, ByRef x2 As Single, ByRef y2 As Single, ByRef z2 As Single, ByRef x3 As Single, ByRef y3 As Single, ByRef Z3 As Single)
        Dim a As Single, b As Single, C As Single, D As Single '系数
        ' Cross product of (p2 - p1) and (p3 - p1); b holds the negated y component, which m flips
        ' back. Example: p1 = (0,0,0), p2 = (1,0,0), p3 = (0,1,0) give a = b = 0 and C = 1, so the
        ' unit normal is (0,0,1).
        a = (y2 - y1) * (Z3 - z1) - (y3 - y1) * (z2 - z1)
        b = (x2 - x1) * (Z3 - z1) - (x3 - x1) * (z2 - z1)
        C = (x2 - x1) * (y3 - y1) - (x3 - x1) * (y2 - y1)
        D = Math.Sqrt(a * a + b * b + C * C)
        ' Near-collinear or coincident points (length under 1e-6) return the zero vector instead
        ' of dividing by a tiny length.
        If D > 0.000001 Then
            l = a / D
            m = -b / D
            n = C / D
        Else
            l = 0
            m = 0
            n = 0
        End If
    End Sub
    '--------------------------------------------------------------------
    '                自动生成测点和内力积分区域
    '--------------------------------------------------------------------
    Function SetCD_JF() As Boolean
        Dim JDNXb As Single, JDNXh As Single, kjxlen As Integer
        On Error GoTo 200
        SetCD_JF = False
        ' Returns False with no output when OUTPath is shorter than 3 characters. The result file
        ' name replaces the last four characters of filename, so bridge.dat becomes bridge.out.
        If Len(OUTPath) < 3 Then Exit Function
        SAVEFILENAME = Left(filename, Len(filename) - 4)
        SAVEFILENAME = SAVEFILENAME & ".out"
        ' Errors up to the end of this scan go to label 200. The scan stops at the first line
        ' giving a positive NSTE or NMODE. The nine characters after '=' convert to Integer
        ' implicitly because Option Strict is Off.
        kjxlen = FreeFile()
        FileOpen(kjxlen, SAVEFILENAME, OpenMode.Input) '打开输入文件
        Dim buf1 As String, I5 As Integer
        Dim kjx1 As Integer, kjx2 As Integer
        Do While Not EOF(kjxlen) '当未到达文件尾时，循环执行以下语句
            buf1 = LineInput(kjxlen) '从文件中读入一行
            If InStr(buf1, "(NSTE)") > 0 Then
                I5 = kNstr(buf1, "=") + 1
                kjx1 = VB.Mid(buf1, I5, 9)
            End If
            If InStr(buf1, "(NMODE)") > 0 Then
                I5 = kNstr(buf1, "=") + 1
                kjx2 = VB.Mid(buf1, I5, 9)
            End If
            If kjx1 > 0 Or kjx2 > 0 Then Exit Do
        Loop
        FileClose(kjxlen)
        ' With neither value positive there is nothing to place, so no output file is written and
        ' False is returned.
        If kjx1 < 1 And kjx2 < 1 Then ' (NSTE=0 - NMODE=0)
            Exit Function
        End If
        ' From here on, errors report a layout problem through label 100 instead.
        On Error GoTo 100
        f = FreeFile()
        FileOpen(f, OUTPath & "CD_JF_3D.dat", OpenMode.Output) ' Open new file AS Output access.
        PrintLine(f, SAVEFILENAME)
        PrintLine(f, "测点总数：" & FORMATI(CDZS, 6))
        ' Builds the horizontal alignment used by every XYZLXKJZBPYJS call below; its return value
        ' is not checked.
        IniPingQuXiax()
        Dim i As Integer, ii As Integer, ii2 As Integer, jj As Integer, ch As Single, ZG As Single, xd As Single, yd As Single
        Dim ZD As Single, HD As Single, xf As Single, yf As Single, zf As Single
        Dim CURLINE As String, dqz As Single, dqy As Single
        Dim dx As Single, dy As Single, dz As Single

        Dim b1 As Single, dc As Single
        PrintLine(f, "   编号       桩号         支距        桥面距      横向角度°    水平角度°      x            y            z           dx           dy           dz     类型  名称")
        ' ii2 numbers rows across all load cases, while pt and Dirt are indexed by the original
        ' point number i. Points in no printed case therefore keep default entries.
        ii2 = 0
        ReDim pt(CDZS), Dirt(CDZS)
        ' Cases run from 1 to HZGKZS but stop at the upper bound of GKCD. Only cases with a
        ' positive GKCD entry are written, and within each only the points tagged with that case
        ' in CedianXXG.
        For ii = 1 To HZGKZS
            If ii > UBound(GKCD) Then Exit For
            If GKCD(ii) > 0 Then
                PrintLine(f, "荷载工况：" & ii)
                For i = 1 To CDZS
                    If CedianXXG(i) = ii Then
                        ii2 = ii2 + 1
                        CURLINE = FORMATI(ii2, 6)
                        For jj = 0 To 4
                            CURLINE = CURLINE & FORMATR(CedianXXD(i, jj), 13, 3)
                        Next jj
                        ch = CedianXXD(i, 0)
                        ZG = CedianXXD(i, 1)
                        ZD = CedianXXD(i, 2)
                        '不要改变下面的顺序
                        Call XYZLXKJZBPYJS(ch, ZG, xd, yd, HD, b1)
                        ' XYZLXKJZBPYJS has just written the plan point into xd and yd, the road
                        ' elevation into HD and the tangent bearing into b1; HD is then raised by
                        ' the deck distance. xd, yd and b1 are reused for the direction below, so
                        ' the coordinates must be printed and stored in pt first.
                        HD = HD + ZD
                        CURLINE = CURLINE & FORMATR(xd, 13, 3) & FORMATR(yd, 13, 3) & FORMATR(HD, 13, 3)
                        pt(i) = New Geometry.Point3D(xd, yd, HD)
                        ' Bearing is the tangent plus the transverse angle (degrees times
                        ' 0.01745329); the vertical part is the sine of the second angle. Near ±90
                        ' degrees the horizontal part is zeroed; otherwise it is a unit vector, so
                        ' the stored vector has length sqrt(1 + dqz²). Example: tangent 0 with
                        ' angles 90 and 30 gives (0, 1, 0.5).
                        b1 = b1 + CedianXXD(i, 3) * 0.01745329
                        dqz = Math.Sin(CedianXXD(i, 4) * 0.01745329)
                        If Math.Abs(Math.Abs(dqz) - 1) < 0.005 Then
                            xd = 0
                            yd = 0
                        Else
                            xd = Math.Cos(b1)
                            yd = Math.Sin(b1)
                        End If
                        CURLINE = CURLINE & FORMATR(xd, 13, 3) & FORMATR(yd, 13, 3) & FORMATR(dqz, 13, 3)
                        Dirt(i) = New Geometry.Vector(xd, yd, dqz)
                        CURLINE = CURLINE & FORMATI(CedianXXI(i), 6) & ", " & CedianXXS(i)
                        PrintLine(f, CURLINE)

                    End If
                Next i
            End If
        Next ii
        PrintLine(f, "内力积分区域总数：" & FORMATI(JFQYZS, 6))
        ' The region count line is always written; region rows only when there are regions.
        If JFQYZS > 0 Then
            PrintLine(f, "   编号       桩号1       桩号2        支距1        支距2       桥面距1       桥面距2      x            y            z              Ndx          Ndy          Ndz          Xdx          Xdy          Xdz         宽度         高度    名称")

            ' Each region row holds six raw values (two stakes, two offsets, two deck distances),
            ' then the centre point from their averages, the unit normal, the unit width
            ' direction, the width and the height.
            For i = 1 To JFQYZS
                CURLINE = FORMATI(i, 6)
                For jj = 0 To 5
                    CURLINE = CURLINE & FORMATR(JFQYXXD(i, jj), 13, 3)
                Next jj
                ch = 0.5 * (JFQYXXD(i, 0) + JFQYXXD(i, 1))
                ZG = 0.5 * (JFQYXXD(i, 2) + JFQYXXD(i, 3))
                ZD = 0.5 * (JFQYXXD(i, 4) + JFQYXXD(i, 5))
                '不要改变下面的顺序
                Call XYZLXKJZBPYJS(ch, ZG, xd, yd, HD, b1)
                HD = HD + ZD
                CURLINE = CURLINE & FORMATR(xd, 13, 3) & FORMATR(yd, 13, 3) & FORMATR(HD, 13, 3)
                ' Corner d uses the first stake, first offset and first deck distance; xd, yd and
                ' HD overwrite the centre, which has already been printed. The two neighbouring
                ' corners depend on how the region is oriented.
                Call XYZLXKJZBPYJS(JFQYXXD(i, 0), JFQYXXD(i, 2), xd, yd, HD, b1)
                HD = HD + JFQYXXD(i, 4)
                ' When the stakes are within 0.005, the region stands across the road at one
                ' stake: corner f differs from d only in deck distance (height) and corner q only
                ' in offset (width). Otherwise f differs from d in stake, and q differs in both
                ' offset and deck distance. dqz, dqy and dc are reused as q's coordinates.
                If Math.Abs(JFQYXXD(i, 1) - JFQYXXD(i, 0)) < 0.005 Then
                    Call XYZLXKJZBPYJS(JFQYXXD(i, 0), JFQYXXD(i, 2), xf, yf, zf, b1)
                    zf = zf + JFQYXXD(i, 5)
                    Call XYZLXKJZBPYJS(JFQYXXD(i, 1), JFQYXXD(i, 3), dqz, dqy, dc, b1)
                    dc = dc + JFQYXXD(i, 4)
                Else
                    Call XYZLXKJZBPYJS(JFQYXXD(i, 1), JFQYXXD(i, 2), xf, yf, zf, b1)
                    zf = zf + JFQYXXD(i, 4)
                    Call XYZLXKJZBPYJS(JFQYXXD(i, 0), JFQYXXD(i, 3), dqz, dqy, dc, b1)
                    dc = dc + JFQYXXD(i, 5)
                End If
                ' The normal is (d - f) × (q - f), normalised by MIDSS_3D. Width is |q - d| and
                ' height is |f - d|; the width direction is the unit vector from d to q.
                Call MIDSS_3D(dx, dy, dz, xf, yf, zf, xd, yd, HD, dqz, dqy, dc)
                CURLINE = CURLINE & FORMATR(dx, 13, 3) & FORMATR(dy, 13, 3) & FORMATR(dz, 13, 3)
                JDNXb = Math.Sqrt((dqz - xd) * (dqz - xd) + (dqy - yd) * (dqy - yd) + (dc - HD) * (dc - HD))
                JDNXh = Math.Sqrt((xf - xd) * (xf - xd) + (yf - yd) * (yf - yd) + (zf - HD) * (zf - HD))
                dx = (dqz - xd) / JDNXb
                dy = (dqy - yd) / JDNXb
                dz = (dc - HD) / JDNXb
                CURLINE = CURLINE & FORMATR(dx, 13, 3) & FORMATR(dy, 13, 3) & FORMATR(dz, 13, 3)
                CURLINE = CURLINE & FORMATR(JDNXb, 13, 3) & FORMATR(JDNXh, 13, 3) & " , " & JFQYXXS(i)
                PrintLine(f, CURLINE)
            Next i
        End If

        FileClose(f)   ' Close file.
        SetCD_JF = True
        Exit Function
100:
        ' Both handlers close the two file numbers, stop progress through PROSTOP, reset the
        ' cursor and leave the result False.
        FileClose(f)
        FileClose(kjxlen)
        PROSTOP()
        MainForm.Cursor = System.Windows.Forms.Cursors.Default
        MsgBox("测点布置有误，请检查数据！", MsgBoxStyle.Exclamation, "桥梁荷载试验分析系统——BLT")
        Exit Function
200:
        FileClose(f)
        FileClose(kjxlen)
        PROSTOP()
        MainForm.Cursor = System.Windows.Forms.Cursors.Default
        MsgBox("读计算结果文件有误！请检查计算结果文件（" & SAVEFILENAME & "）是否存在？计算结果是否正确？", MsgBoxStyle.Exclamation, "桥梁荷载试验分析系统——BLT")
    End Function
    Public Sub RedimPingQuXiax()
        '   jdzs - 交点总数
        '   fdzs  - 坐标分点总数(含交点、起点、终点）
        With LXJH
            ' Resizes the intersection arrays to indices 0..jdzs. ReDim without Preserve clears
            ' them, so the point data, which the rest of the module reads from index 1, has to be
            ' filled afterwards.
            ReDim .x(.jdzs), .y(.jdzs), .R(.jdzs), .A1(.jdzs), .A2(.jdzs)
        End With
    End Sub

    Public Function IniPingQuXiax() As Boolean
        On Error GoTo 100
        IniPingQuXiax = False
        Dim ii As Integer, i1 As Integer, i2 As Integer, cs As String
        Dim DL1 As Single, DL2 As Single, DLL As Single, DLL1 As Single, DLL2 As Single
        Dim DLL3 As Single, DLL4 As Single, DLY1 As Single, DLY2 As Single, DLY3 As Single, DLY4 As Single
        Dim ZXDC As Single, JDJL As Single
        Dim wj As Single, zl As Single, zl1 As Single
        ' Copies the 1-based intersection data of LXJH into 0-based locals (i1 is the last index),
        ' so collinear points can be dropped without touching LXJH. Returns True only when every
        ' curve fits; each data error shows a message and returns False.
        i1 = LXJH.jdzs - 1
        Dim R() As Single, A1() As Single, A2() As Single, xy(,) As Single
        ReDim R(i1), A1(i1), A2(i1), xy(i1, 1)
        For ii = 1 To LXJH.jdzs
            xy(ii - 1, 0) = LXJH.x(ii)
            xy(ii - 1, 1) = LXJH.y(ii)
            R(ii - 1) = LXJH.R(ii)
            A1(ii - 1) = LXJH.A1(ii)
            A2(ii - 1) = LXJH.A2(ii)
        Next ii
        ' DLL is the change of bearing at interior point ii. A reversal of about pi aborts. A zero
        ' change means the point lies on a straight line, and it is removed by shifting the later
        ' entries left.
        For ii = 1 To i1 - 1 '交点无偏向角删除
            DLL = Angle_p1_p2(xy(ii, 0), xy(ii, 1), xy(ii + 1, 0), xy(ii + 1, 1)) - _
                    Angle_p1_p2(xy(ii - 1, 0), xy(ii - 1, 1), xy(ii, 0), xy(ii, 1))
            If Math.Abs(DLL - 3.1415927) < 0.001 Then
                cs = "第" & CStr(ii + 1) & "个平曲线交点处，路线偏角等于180度错！"
                MsgBox(cs, , "桥梁荷载试验分析系统——BLT")
                Exit Function
            ElseIf Math.Abs(DLL) < 0.001 Then
                cs = "警告：第" & CStr(ii + 1) & "个平曲线交点处路线偏角等于0度，被去掉！"
                MsgBox(cs, , "桥梁荷载试验分析系统——BLT")
                For i2 = ii To i1 - 1
                    xy(i2, 0) = xy(i2 + 1, 0)
                    xy(i2, 1) = xy(i2 + 1, 1)
                    R(i2) = R(i2 + 1)
                    A1(i2) = A1(i2 + 1)
                    A2(i2) = A2(i2 + 1)
                Next i2
                i1 = i1 - 1
            End If
        Next ii
        '求缓和曲线坐标点计算公式
        i1 = i1 - 1
        ' After the decrement, i1 counts the curves, one per interior point. Each curve adds four
        ' key points (spiral start, spiral to arc, arc to spiral, spiral end), plus the start and
        ' end points. Example: four points and two curves give fdzs = 10, with curve 0 at indices
        ' 1..4, curve 1 at 5..8 and the end at 9.
        ReDim LXJH.jj(i1)
        LXJH.fdzs = 4 * i1 + 2 ' 分点总数，即缓和曲线起点、终点
        ReDim LXJH.zh(LXJH.fdzs), LXJH.zb(LXJH.fdzs, 1)
        ' The start stake comes from xzh(1). The start and end coordinates are the first and last
        ' intersection points, which the removal step never moves.
        LXJH.zh(0) = LXJH.xzh(1)
        LXJH.zb(0, 0) = LXJH.x(1)
        LXJH.zb(0, 1) = LXJH.y(1)
        LXJH.zb(LXJH.fdzs - 1, 0) = LXJH.x(LXJH.jdzs)
        LXJH.zb(LXJH.fdzs - 1, 1) = LXJH.y(LXJH.jdzs)
        ' For curve ii, xy(ii+1) is its intersection point, and R, A1 and A2 at index ii+1 are its
        ' radius and spiral parameters.
        For ii = 0 To i1 - 1
            wj = Angle_p1_p2(xy(ii + 1, 0), xy(ii + 1, 1), xy(ii + 2, 0), xy(ii + 2, 1))
            zl = Angle_p1_p2(xy(ii, 0), xy(ii, 1), xy(ii + 1, 0), xy(ii + 1, 1))
            ' Deflection is the outgoing bearing minus the incoming one, wrapped into -pi..pi.
            ' Example: bearings 4.5 in and -1.4 out differ by -5.9, which becomes +0.383. Its sign
            ' gives the turning side used below.
            LXJH.jj(ii) = wj - zl
            DLL = Math.Abs(LXJH.jj(ii)) '偏角
            If DLL > 3.1415927 Then
                DLL = 6.2831855 - DLL
                If LXJH.jj(ii) > 0 Then
                    LXJH.jj(ii) = -DLL
                Else
                    LXJH.jj(ii) = DLL
                End If
            End If
            ' Spiral lengths are L = A²/R and spiral angles L/(2R); the arc angle zl1 is what
            ' remains of the deflection. Example: R = 100 and A1 = A2 = 50 give L = 25 and 0.125
            ' rad per spiral, so a 0.5 rad deflection leaves 0.25 rad, an arc length of 25. A
            ' negative remainder means the spirals overlap.
            DL1 = A1(ii + 1) * A1(ii + 1) / R(ii + 1)
            DL2 = A2(ii + 1) * A2(ii + 1) / R(ii + 1)
            zl = 0.5 * DL1 / R(ii + 1)
            wj = 0.5 * DL2 / R(ii + 1)
            zl1 = DLL - zl - wj
            If zl1 < 0 Then ' 缓和曲线重叠错
                cs = "第" & CStr(ii + 1) & "个平曲线交点处，缓和曲线重叠错！"
                MsgBox(cs, , "桥梁荷载试验分析系统——BLT")
                Exit Function
            End If
            ' 求在缓和曲线始点作辅助曲线的坐标
            DLL1 = DL1 - DL1 * DL1 * DL1 / R(ii + 1) / R(ii + 1) / 40#
            ' Local coordinates from the first tangent point, along the incoming tangent. The
            ' spiral end uses x = L - L³/(40R²) and y = L²/(6R), giving 24.961 and 1.042 in the
            ' example. The arc end adds the chord 2R·sin(zl1/2) at angle zl + zl1/2. The second
            ' spiral's end rotates its own offsets through the whole deflection.
            DLY1 = DL1 * DL1 / R(ii + 1) / 6#
            DLL3 = DLL1 + 2 * R(ii + 1) * Math.Sin(0.5 * zl1) * Math.Cos(zl + 0.5 * zl1)
            DLY3 = DLY1 + 2 * R(ii + 1) * Math.Sin(0.5 * zl1) * Math.Sin(zl + 0.5 * zl1)
            DLL4 = DL2 - DL2 * DL2 * DL2 / R(ii + 1) / R(ii + 1) / 40#
            DLY4 = DL2 * DL2 / R(ii + 1) / 6#
            DLL2 = DLL3 + DLL4 * Math.Cos(DLL) + DLY4 * Math.Sin(DLL)
            DLY2 = DLY3 + DLL4 * Math.Sin(DLL) - DLY4 * Math.Cos(DLL)
            ' ZXDC first becomes the tangent length from the first tangent point to the
            ' intersection point, found by running back from the curve end along the outgoing
            ' direction. Subtracting it from the distance between the previous key point and the
            ' intersection point leaves the straight before the curve, which must not be negative.
            ZXDC = DLL2 - DLY2 / Math.Tan(DLL)
            JDJL = Math.Sqrt((LXJH.zb(4 * ii, 0) - xy(ii + 1, 0)) * (LXJH.zb(4 * ii, 0) - xy(ii + 1, 0)) + (LXJH.zb(4 * ii, 1) - xy(ii + 1, 1)) * (LXJH.zb(4 * ii, 1) - xy(ii + 1, 1)))
            ZXDC = JDJL - ZXDC
            If ZXDC < 0 Then ' 直线与弧线重叠错
                cs = "第" & CStr(ii + 1) & "个平曲线交点前端直线段小于 0 错！"
                MsgBox(cs, , "桥梁荷载试验分析系统——BLT")
                Exit Function
            End If
            ' Places the tangent-to-spiral point that straight length from the previous key point
            ' toward the intersection point. The stakes then add the straight, first spiral, arc
            ' (zl1·R) and second spiral lengths in turn.
            ChazhiBetweenTwoPOINT2D(ZXDC, LXJH.zb(4 * ii + 1, 0), LXJH.zb(4 * ii + 1, 1), LXJH.zb(4 * ii, 0), LXJH.zb(4 * ii, 1), xy(ii + 1, 0), xy(ii + 1, 1))
            LXJH.zh(4 * ii + 1) = LXJH.zh(4 * ii) + ZXDC
            LXJH.zh(4 * ii + 2) = LXJH.zh(4 * ii + 1) + DL1
            LXJH.zh(4 * ii + 3) = LXJH.zh(4 * ii + 2) + zl1 * R(ii + 1)
            LXJH.zh(4 * ii + 4) = LXJH.zh(4 * ii + 3) + DL2

            ' Rotates the local coordinates by the incoming bearing; a negative deflection mirrors
            ' y to the other side. Point 4ii+4 becomes the start of the next straight.
            zl = Angle_p1_p2(xy(ii, 0), xy(ii, 1), xy(ii + 1, 0), xy(ii + 1, 1))
            wj = System.Math.Sign(LXJH.jj(ii))
            LXJH.zb(4 * ii + 2, 0) = LXJH.zb(4 * ii + 1, 0) + DLL1 * Math.Cos(zl) - wj * DLY1 * Math.Sin(zl)
            LXJH.zb(4 * ii + 2, 1) = LXJH.zb(4 * ii + 1, 1) + DLL1 * Math.Sin(zl) + wj * DLY1 * Math.Cos(zl)
            LXJH.zb(4 * ii + 3, 0) = LXJH.zb(4 * ii + 1, 0) + DLL3 * Math.Cos(zl) - wj * DLY3 * Math.Sin(zl)
            LXJH.zb(4 * ii + 3, 1) = LXJH.zb(4 * ii + 1, 1) + DLL3 * Math.Sin(zl) + wj * DLY3 * Math.Cos(zl)
            LXJH.zb(4 * ii + 4, 0) = LXJH.zb(4 * ii + 1, 0) + DLL2 * Math.Cos(zl) - wj * DLY2 * Math.Sin(zl)
            LXJH.zb(4 * ii + 4, 1) = LXJH.zb(4 * ii + 1, 1) + DLL2 * Math.Sin(zl) + wj * DLY2 * Math.Cos(zl)
        Next ii
        ' The final stake adds the straight from the last curve end to the end point.
        LXJH.zh(LXJH.fdzs - 1) = LXJH.zh(LXJH.fdzs - 2) + Math.Sqrt((LXJH.zb(LXJH.fdzs - 2, 0) - LXJH.zb(LXJH.fdzs - 1, 0)) * _
                                 (LXJH.zb(LXJH.fdzs - 2, 0) - LXJH.zb(LXJH.fdzs - 1, 0)) + _
                                 (LXJH.zb(LXJH.fdzs - 2, 1) - LXJH.zb(LXJH.fdzs - 1, 1)) * _
                                 (LXJH.zb(LXJH.fdzs - 2, 1) - LXJH.zb(LXJH.fdzs - 1, 1)))
        IniPingQuXiax = True
        Exit Function
100:
        MsgBox("平曲线坐标计算参数初始化有误！", , "桥梁荷载试验分析系统——BLT")
    End Function


    '--------------------------------------------------------------------
    '                在二个点间插值，求插值点的坐标
    '--------------------------------------------------------------------
    Public Sub ChazhiBetweenTwoPOINT2D(ByVal x As Single, ByRef px As Single, ByRef py As Single, ByVal p1x As Single, ByVal p1y As Single, ByVal p2x As Single, ByVal p2y As Single)
        Dim dlld As Single
        ' Moves x along the direction p1→p2, starting from p1. x may be negative or longer than
        ' the segment, which lets callers extrapolate. Example: p1 (0,0), p2 (3,4) and x = 10 give
        ' (6,8). Points closer than 0.001 give p1.
        dlld = Math.Sqrt((p2x - p1x) * (p2x - p1x) + (p2y - p1y) * (p2y - p1y))
        If dlld < 0.001 Then
            px = p1x
            py = p1y
            Exit Sub
        End If
        px = p1x + x / dlld * (p2x - p1x)
        py = p1y + x / dlld * (p2y - p1y)
    End Sub
    ' 求道路某桩号点左（右）某距离的水平曲线坐标及道路的切向 与全桥方向的夹角(X_与Z_相同)
    ' 实际测点的横坐标不变则加上ZLLDXJJD度
    ' 对于竖曲线坐标:方向同X_只是在竖曲线上进行插值
    Public Sub PingMianZuoBiao_X_Y(ByRef xx As Single, ByRef yy As Single, ByRef AA As Single, ByVal stake As Single, ByVal offset As Single)
        ' Leaves the outputs untouched when jdzs is negative; relies on the key points built by
        ' IniPingQuXiax.
        If LXJH.jdzs < 0 Then Exit Sub
        Dim k0 As Integer, JL0 As Single, qxzl As Single, wj As Single, ik As Integer, Ii2 As Integer, StakeP(0, 1) As Single
        Dim DLL As Single, DLY As Single, PyIJ As Single, AJL As Single
        ' Inside the alignment, k0 becomes the first key point whose stake interval contains the
        ' stake. k0 \ 4 is the curve number and k0 mod 4 the part: 0 straight, 1 first spiral, 2
        ' arc, 3 second spiral. Example: k0 = 6 is the arc of curve 1. The turning sign wj stays 0
        ' when there are no curves.
        If stake >= LXJH.zh(0) And stake <= LXJH.zh(LXJH.fdzs - 1) Then
            For k0 = 0 To LXJH.fdzs - 1
                If (stake - LXJH.zh(k0)) * (stake - LXJH.zh(k0 + 1)) <= 0 Then
                    Exit For
                End If
            Next k0
            ' If no interval matched, the start index of the last curve, (jdzs - 2)·4, is used.
            If k0 > LXJH.fdzs - 1 Then
                If stake < LXJH.zh(0) Then
                    k0 = 0
                Else
                    k0 = (LXJH.jdzs - 2) * 4
                End If
            End If
            Ii2 = k0 \ 4
            ik = k0 - Ii2 * 4
            If LXJH.jdzs > 2 Then
                wj = System.Math.Sign(LXJH.jj(Ii2))
            End If
        Else
            ' Outside the alignment, the point is extrapolated along the first or last straight;
            ' before the start, the distance is negative.
            ik = 0
            If stake < LXJH.zh(0) Then
                k0 = 0
            End If
            If stake > LXJH.zh(LXJH.fdzs - 1) Then
                k0 = LXJH.fdzs - 2
            End If
        End If
        JL0 = stake - LXJH.zh(k0)
        Select Case ik
            Case 0
                ChazhiBetweenTwoPOINT2D(JL0, StakeP(0, 0), StakeP(0, 1), LXJH.zb(k0, 0), LXJH.zb(k0, 1), LXJH.zb(k0 + 1, 0), LXJH.zb(k0 + 1, 1))
                qxzl = Angle_p1_p2(LXJH.zb(k0, 0), LXJH.zb(k0, 1), LXJH.zb(k0 + 1, 0), LXJH.zb(k0 + 1, 1))
            Case 1 '第一缓和曲线
                qxzl = Angle_p1_p2(LXJH.zb(k0 - 1, 0), LXJH.zb(k0 - 1, 1), LXJH.zb(k0, 0), LXJH.zb(k0, 1))
                ' First spiral, measured from the tangent-to-spiral point with L = JL0. A1 is read
                ' at Ii2 + 2 because LXJH index 1 is the start point, so curve Ii2 belongs to
                ' intersection point Ii2 + 2. The tangent turns by L²/(2A²).
                DLL = JL0 - JL0 ^ 5 / LXJH.A1(Ii2 + 2) ^ 4 / 40
                DLY = JL0 ^ 3 / LXJH.A1(Ii2 + 2) ^ 2 / 6
                PyIJ = JL0 ^ 2 / LXJH.A1(Ii2 + 2) ^ 2 / 2
                StakeP(0, 0) = LXJH.zb(k0, 0) + DLL * Math.Cos(qxzl) - wj * DLY * Math.Sin(qxzl)
                StakeP(0, 1) = LXJH.zb(k0, 1) + DLL * Math.Sin(qxzl) + wj * DLY * Math.Cos(qxzl)
                qxzl = qxzl + wj * PyIJ
            Case 2 '圆曲线段（0,5）,(4,9)...
                ' Arc: the centre lies R·cos(θ/2) from the chord midpoint, perpendicular to the
                ' chord on the turning side, where θ is arc length over R. The tangent bearing
                ' runs from chord bearing minus wj·θ/2 at the arc start to plus wj·θ/2 at its end.
                ' The point sits R from the centre, perpendicular to that tangent.
                StakeP(0, 0) = 0.5 * (LXJH.zb(k0, 0) + LXJH.zb(k0 + 1, 0))
                StakeP(0, 1) = 0.5 * (LXJH.zb(k0, 1) + LXJH.zb(k0 + 1, 1))
                qxzl = Angle_p1_p2(LXJH.zb(k0, 0), LXJH.zb(k0, 1), LXJH.zb(k0 + 1, 0), LXJH.zb(k0 + 1, 1))
                PyIJ = (LXJH.zh(k0 + 1) - LXJH.zh(k0)) / LXJH.R(Ii2 + 2)
                AJL = LXJH.R(Ii2 + 2) * Math.Cos(0.5 * PyIJ)
                DLL = StakeP(0, 0) - wj * AJL * Math.Sin(qxzl)
                DLY = StakeP(0, 1) + wj * AJL * Math.Cos(qxzl)
                qxzl = qxzl - wj * (0.5 * PyIJ - JL0 / LXJH.R(Ii2 + 2))
                StakeP(0, 0) = DLL + wj * LXJH.R(Ii2 + 2) * Math.Sin(qxzl)
                StakeP(0, 1) = DLY - wj * LXJH.R(Ii2 + 2) * Math.Cos(qxzl)
            Case 3 '第二缓和曲线段
                qxzl = Angle_p1_p2(LXJH.zb(k0 + 1, 0), LXJH.zb(k0 + 1, 1), LXJH.zb(k0 + 2, 0), LXJH.zb(k0 + 2, 1))
                ' Second spiral, measured backward from the spiral-to-tangent point. The remaining
                ' length is A2²/R minus the distance already travelled, taken along the bearing of
                ' the following straight.
                JL0 = LXJH.A2(Ii2 + 2) ^ 2 / LXJH.R(Ii2 + 2) - JL0
                DLL = JL0 - JL0 ^ 5 / LXJH.A2(Ii2 + 2) ^ 4 / 40
                DLY = JL0 ^ 3 / LXJH.A2(Ii2 + 2) ^ 2 / 6
                PyIJ = JL0 ^ 2 / LXJH.A2(Ii2 + 2) ^ 2 / 2
                StakeP(0, 0) = LXJH.zb(k0 + 1, 0) - DLL * Math.Cos(qxzl) - wj * DLY * Math.Sin(qxzl)
                StakeP(0, 1) = LXJH.zb(k0 + 1, 1) - DLL * Math.Sin(qxzl) + wj * DLY * Math.Cos(qxzl)
                qxzl = qxzl - wj * PyIJ
        End Select
        ' A positive offset lies to the right of the travel direction: bearing 0 with offset 2
        ' lowers y by 2. AA keeps the tangent bearing from before the skew step.
        xx = StakeP(0, 0) + offset * Math.Sin(qxzl)
        yy = StakeP(0, 1) - offset * Math.Cos(qxzl)
        AA = qxzl
        ' When ZLLDXJJD differs from 90 by more than 1 degree, the point slides along the tangent
        ' by offset / tan(angle). Example: 45 degrees with offset 2 moves it 2 forward.
        If Math.Abs(ZLLDXJJD - 90) > 1 Then
            wj = ZLLDXJJD * 0.01745329 : JL0 = offset / Math.Tan(wj)
            xx = xx + JL0 * Math.Cos(qxzl) : yy = yy + JL0 * Math.Sin(qxzl)
        End If
    End Sub

    Public Function LiMianZuoBiao_Z(ByVal lxjh As mainprog.LuXianJiHeCanShu, ByVal Xy As Single) As Single
        Dim jl() As Single, i As Integer
        Dim tangencyL As Single, TDij_V As Single, qxzl As Single, wj As Single, yyjBs() As Single
        ' The vertical profile has stakes xzh, elevations zgc and radii rbj for points 1..dxdzs.
        ' Curves sit at interior points only, so both ends get zero tangent length. On error the
        ' function returns 0 and sets daoxiandian_err.
        ReDim jl(lxjh.dxdzs), yyjBs(lxjh.dxdzs)
        On Error Resume Next
        daoxiandian_err = False
        LiMianZuoBiao_Z = 0
        jl(1) = 0
        yyjBs(1) = 0
        jl(lxjh.dxdzs) = 0
        yyjBs(lxjh.dxdzs) = 0
        On Error GoTo 100
        ' At point i, T = |R·(g_in - g_out)/2| is the tangent length, and jl is the signed
        ' external distance, positive when the grade falls after the point. Overlapping tangents
        ' set daoxiandian_err and show a message, but evaluation continues.
        For i = 2 To lxjh.dxdzs - 1
            qxzl = (lxjh.zgc(i) - lxjh.zgc(i - 1)) / (lxjh.xzh(i) - lxjh.xzh(i - 1))
            wj = (lxjh.zgc(i) - lxjh.zgc(i + 1)) / (lxjh.xzh(i) - lxjh.xzh(i + 1))
            TDij_V = 0.5 * (qxzl - wj)
            yyjBs(i) = Math.Abs(TDij_V * lxjh.rbj(i))
            jl(i) = 0.5 * Math.Sign(TDij_V) * yyjBs(i) * yyjBs(i) / lxjh.rbj(i)
            tangencyL = yyjBs(i) + yyjBs(i - 1) '第i-1个圆曲线与第i个圆曲线的切线长之和
            If (tangencyL > (lxjh.xzh(i) - lxjh.xzh(i - 1))) Then
                daoxiandian_err = True
                MsgBox("第" & CStr(i) & "个竖曲线导线点处，切线重叠错！请修改数据！", , "桥梁荷载试验分析系统——BLT")
            End If
        Next i
        ' The last interval is checked the same way; it sets the flag without a message.
        If lxjh.xzh(lxjh.dxdzs) < (lxjh.xzh(lxjh.dxdzs - 1) + yyjBs(lxjh.dxdzs - 1)) Then '最后一个交点前端直线段小于切线之和
            daoxiandian_err = True
        End If
        ' Before the first curve starts (including stakes before point 1) and after the last curve
        ' ends, the elevation is linear along the first or last grade.
        i = 2
        If Xy <= lxjh.xzh(i) - yyjBs(i) Then
            qxzl = (lxjh.zgc(i) - lxjh.zgc(i - 1)) / (lxjh.xzh(i) - lxjh.xzh(i - 1))
            LiMianZuoBiao_Z = lxjh.zgc(i - 1) + (Xy - lxjh.xzh(i - 1)) * qxzl
            Exit Function
        End If
        i = lxjh.dxdzs - 1
        If Xy >= lxjh.xzh(i) + yyjBs(i) Then
            wj = (lxjh.zgc(i) - lxjh.zgc(i + 1)) / (lxjh.xzh(i) - lxjh.xzh(i + 1))
            LiMianZuoBiao_Z = lxjh.zgc(i) + (Xy - lxjh.xzh(i)) * wj
            Exit Function
        End If

        ' Between curves the elevation follows the incoming grade. Inside a curve the tangent line
        ' drops by d²/(2R) on a crest and rises on a sag, d being measured from the nearer tangent
        ' point. Example: points (0,10), (100,12), (200,10) with R = 2000 give T = 40, and at
        ' stake 100 the elevation is 12 - 40²/4000 = 11.6.
        For i = 2 To lxjh.dxdzs - 1
            qxzl = (lxjh.zgc(i) - lxjh.zgc(i - 1)) / (lxjh.xzh(i) - lxjh.xzh(i - 1))
            wj = (lxjh.zgc(i) - lxjh.zgc(i + 1)) / (lxjh.xzh(i) - lxjh.xzh(i + 1))
            If Xy >= lxjh.xzh(i - 1) And Xy <= lxjh.xzh(i) - yyjBs(i) Then
                LiMianZuoBiao_Z = lxjh.zgc(i - 1) + (Xy - lxjh.xzh(i - 1)) * qxzl
                Exit Function
            ElseIf Xy <= lxjh.xzh(i) And Xy > lxjh.xzh(i) - yyjBs(i) Then '(第i-1)-(第i)点之间
                LiMianZuoBiao_Z = lxjh.zgc(i - 1) + (Xy - lxjh.xzh(i - 1)) * qxzl - 0.5 * System.Math.Sign(jl(i)) / lxjh.rbj(i) * (Xy - (lxjh.xzh(i) - yyjBs(i))) * (Xy - (lxjh.xzh(i) - yyjBs(i)))
                Exit Function
            ElseIf Xy > lxjh.xzh(i) And Xy < lxjh.xzh(i) + yyjBs(i) Then
                LiMianZuoBiao_Z = lxjh.zgc(i) + (Xy - lxjh.xzh(i)) * wj - 0.5 * System.Math.Sign(jl(i)) / lxjh.rbj(i) * (Xy - (lxjh.xzh(i) + yyjBs(i))) * (Xy - (lxjh.xzh(i) + yyjBs(i))) '(第i)-(i+1)点之间
                Exit Function
            End If
        Next i
        Exit Function
100:
        daoxiandian_err = True
        MsgBox("竖曲线坐标计算参数初始化有误！", , "桥梁荷载试验分析系统——BLT")
    End Function
    '--------------------------------------------------------------------
    '                求道路面上测点的平曲线坐标：XZWZ,YZWZ与竖曲线高度ZZ
    '--------------------------------------------------------------------
    Public Sub XYZLXKJZBPYJS(ByVal stake As Single, ByVal offset As Single, ByRef xx As Single, ByRef yy As Single, ByRef ZZ As Single, ByRef alpha As Single)
        '       求道路某桩号点左（右）某距离的水平曲线坐标及道路的切向 与全桥方向的夹角
        Call PingMianZuoBiao_X_Y(xx, yy, alpha, stake, offset)
        ' The elevation depends on the stake only; the offset changes x and y but never ZZ.
        ZZ = LiMianZuoBiao_Z(LXJH, stake)
    End Sub
    Public Sub getchelun()
        ' For each row 1..QCLXZS, sums QCLXD columns 3, 5, 7 and 9 and tracks the smallest
        ' positive one. mindxkjch is reset per row, so the cap comes from row QCLXZS. The result,
        ' 8% of the largest sum but at most 30% of that smallest value, goes to QCLXD(0,1).
        ' Example: 3.6 and 1.4 give 0.4, below the cap of 0.42.
        On Error Resume Next
        Dim i As Integer, jj As Integer
        Dim DXKJCH As Single, mindxkjch As Single
        Dim dist As Single = 0
        For i = 1 To QCLXZS
            DXKJCH = 0 : mindxkjch = 1000
            For jj = 1 To 5
                If jj > 1 Then
                    DXKJCH = DXKJCH + QCLXD(i, 2 * jj - 1)
                    If mindxkjch > QCLXD(i, 2 * jj - 1) And QCLXD(i, 2 * jj - 1) > 0 Then
                        mindxkjch = QCLXD(i, 2 * jj - 1)
                    End If
                End If
            Next jj
            If DXKJCH > dist Then dist = DXKJCH
        Next i
        dist = 0.08 * dist
        If dist > 0.3 * mindxkjch Then dist = 0.3 * mindxkjch
        QCLXD(0, 1) = dist

    End Sub
    Public Function Tow_line3D_angle(ByVal i As Integer) As Single
        On Error Resume Next
        Dim cos1 As Single
        Dim LenP1AF1 As Single, LenP2AF2 As Single
        Dim ax1 As Single, ay1 As Single, az1 As Single
        Dim ax2 As Single, ay2 As Single, az2 As Single
        ' Angle at point i between the vectors to points i-1 and i+1, with z taken from GetSCIP. A
        ' straight continuation gives pi and a full fold-back gives 0. A zero-length side returns
        ' 0.
        ax1 = SCIP(i, 1) - SCIP(i - 1, 1)
        ay1 = SCIP(i, 2) - SCIP(i - 1, 2)
        az1 = GetSCIP(i) - GetSCIP(i - 1)
        ax2 = SCIP(i, 1) - SCIP(i + 1, 1)
        ay2 = SCIP(i, 2) - SCIP(i + 1, 2)
        az2 = GetSCIP(i) - GetSCIP(i + 1)
        LenP1AF1 = Math.Sqrt(ax1 * ax1 + ay1 * ay1 + az1 * az1)
        LenP2AF2 = Math.Sqrt(ax2 * ax2 + ay2 * ay2 + az2 * az2)
        If LenP1AF1 < 0.000001 Or LenP2AF2 < 0.000001 Then
            Tow_line3D_angle = 0
        Else
            cos1 = (ax1 * ax2 + ay1 * ay2 + az1 * az2) / (LenP1AF1 * LenP2AF2)
            Tow_line3D_angle = Math.Acos(cos1)
        End If
    End Function
    '-----------------------------------------------------------------
    '                求结点横、纵坐标的最小值 k=1:Xmin;k=2:Ymin
    '-----------------------------------------------------------------
    Function MIN(ByVal k As Integer) As Single
        On Error Resume Next
        Dim i As Integer, ii As Integer

        ' k = 1 scans columns 1, 2, 5 and 6 of rows 1..JE0, plus column 1 of rows JE0+1..JE1. k =
        ' 2 uses columns 3, 4, 7 and 8, plus column 3. Any other k returns 0.
        If (k = 1) Then
            MIN = SXZ(1, 1)
            For i = 1 To JE0 ' 求板、梁的结点横坐标的最小值
                For ii = 1 To 2
                    If SXZ(i, ii) < MIN Then MIN = SXZ(i, ii)
                Next ii
                For ii = 5 To 6
                    If SXZ(i, ii) < MIN Then MIN = SXZ(i, ii)
                Next ii
            Next i

            For i = JE0 + 1 To JE1 ' 求铰结点的横坐标的最小值，此时纵坐标为0
                If SXZ(i, 1) < MIN Then MIN = SXZ(i, 1)
            Next i
        End If

        If (k = 2) Then
            MIN = SXZ(1, 4)
            For i = 1 To JE0 ' 求板、梁的结点纵坐标的最小值
                For ii = 3 To 4
                    If SXZ(i, ii) < MIN Then MIN = SXZ(i, ii)
                Next ii
                For ii = 7 To 8
                    If SXZ(i, ii) < MIN Then MIN = SXZ(i, ii)
                Next ii
            Next i

            For i = JE0 + 1 To JE1 ' 求铰结点的纵坐标的最小值，此时横坐标为0
                If SXZ(i, 3) < MIN Then MIN = SXZ(i, 3)
            Next i
        End If
    End Function

    '-----------------------------------------------------------------
    '                求结点横、纵坐标的最大值 k=1:Xmax;k=2:Ymax
    '-----------------------------------------------------------------

    Function MAX(ByVal k As Integer) As Single
        On Error Resume Next
        Dim i As Integer, ii As Integer

        ' Uses the same column sets as MIN but keeps the largest value; any other k returns 0.
        If (k = 1) Then
            MAX = SXZ(1, 1)
            For i = 1 To JE0 ' 求板、梁的结点横坐标的最大值
                For ii = 1 To 2
                    If SXZ(i, ii) > MAX Then MAX = SXZ(i, ii)
                Next ii
                For ii = 5 To 6
                    If SXZ(i, ii) > MAX Then MAX = SXZ(i, ii)
                Next ii
            Next i

            For i = JE0 + 1 To JE1  ' 求铰结点的横坐标的最大值
                If SXZ(i, 1) > MAX Then MAX = SXZ(i, 1)
            Next i
        End If

        If (k = 2) Then
            MAX = SXZ(1, 3)
            For i = 1 To JE0  ' 求板、梁的结点纵坐标的最大值
                For ii = 3 To 4
                    If SXZ(i, ii) > MAX Then MAX = SXZ(i, ii)
                Next ii
                For ii = 7 To 8
                    If SXZ(i, ii) > MAX Then MAX = SXZ(i, ii)
                Next ii
            Next i

            For i = JE0 + 1 To JE1  ' 求铰结点的纵坐标的最大值
                If SXZ(i, 3) > MAX Then MAX = SXZ(i, 3)
            Next i
        End If
    End Function

    '------------------------------------------------------------------
    '              求结点的横、纵坐标的最大、最小值
    '------------------------------------------------------------------
    Sub SRSIZE(ByRef Xmin As Single, ByRef Ymin As Single, ByRef Xmax As Single, ByRef Ymax As Single)
        Xmin = MIN(1) : Ymin = MIN(2)
        Xmax = MAX(1) : Ymax = MAX(2)

    End Sub

    Function LAGn(ByVal n As Integer, ByVal u As Single, ByVal X() As Single, ByVal Y() As Single) As Single
        On Error Resume Next
        Dim L As Single, S As Single
        Dim i As Integer, k As Integer
        ' Lagrange interpolation through (X(k), Y(k)) for k = 1..n, evaluated at u. Example:
        ' (0,0), (1,1), (2,4) at u = 1.5 give weights -0.125, 0.75 and 0.375, and the result is
        ' 2.25.
        S = 0
        For k = 1 To n
            L = 1
            For i = 1 To n
                If (i <> k) Then
                    L = L * (u - X(i)) / (X(k) - X(i))
                End If
            Next i
            S = S + Y(k) * L
        Next k
        LAGn = S
    End Function
    Public Function FORMATI(ByVal Num As Integer, ByVal n As Integer) As String
        Dim [CSTR] As String, sl As Integer
        ' Right-aligns the number with leading spaces to width n; longer numbers are returned
        ' whole, not cut. Example: 42 in width 6 gives four spaces followed by 42.
        [CSTR] = Format(Num)
        If Len([CSTR]) < n Then
            sl = Len([CSTR])
            [CSTR] = New String(Chr(Asc(" ")), n - sl) & [CSTR]
        End If
        FORMATI = [CSTR]
    End Function
    Public Function FORMATL(ByVal Num As Integer, ByVal n As Integer) As String
        Dim [CSTR] As String, sl As Integer
        ' Pads exactly like FORMATI, so the number ends up right-aligned, not left-aligned.
        [CSTR] = Format(Num)
        If Len([CSTR]) < n Then
            sl = Len([CSTR])
            [CSTR] = New String(Chr(Asc(" ")), n - sl) & [CSTR]
        End If
        FORMATL = [CSTR]
    End Function
    Public Function FORMATR(ByVal Num As Single, ByVal m As Integer, ByVal n As Integer) As String
        Dim zfc As String, [CSTR] As String, sl As Integer
        ' The pattern 0.000 for n = 3 fixes the number of decimals. Example: 3.14159 with m = 13
        ' becomes 3.142 preceded by eight spaces.
        zfc = "0." & New String(Chr(Asc("0")), n)
        [CSTR] = Format(Num, zfc)
        If Len([CSTR]) < m Then
            sl = Len([CSTR])
            [CSTR] = New String(Chr(Asc(" ")), m - sl) & [CSTR]
        End If
        FORMATR = [CSTR]
    End Function
    Public Function FORMATE(ByVal Num As Single, ByVal m As Integer, ByVal n As Integer) As String
        Dim zfc As String, [CSTR] As String, sl As Integer
        ' Scientific pattern with n decimals and a signed two-digit exponent: 1500 with n = 3
        ' gives 1.500e+03, then it is padded like FORMATR.
        zfc = "0." & New String(Chr(Asc("0")), n) & "e+00"
        [CSTR] = Format(Num, zfc)
        If Len([CSTR]) < m Then
            sl = Len([CSTR])
            [CSTR] = New String(Chr(Asc(" ")), m - sl) & [CSTR]
        End If
        FORMATE = [CSTR]
    End Function
    Public Function LeiJi(ByVal k As Integer, ByVal JN() As Integer) As Integer
        Dim jj As Integer
        ' Sum of counts JN(1..k-1), which is the offset before block k in a list stored block
        ' after block from position 1. Example: JN(1..3) = 3, 2, 4 and k = 3 give 5, so block 3
        ' fills positions 6..9.
        LeiJi = 0
        For jj = 1 To k - 1
            LeiJi = LeiJi + JN(jj)
        Next
    End Function
    Public Function LeiJi0(ByVal k As Integer, ByVal JN() As Integer) As Integer
        Dim jj As Integer
        ' Zero-based variant: -1 plus JN(0..k-1), the index of the last entry of block k-1.
        ' Example: JN(0) = 3, JN(1) = 2 and k = 2 give 4; k = 0 gives -1.
        LeiJi0 = -1
        For jj = 0 To k - 1
            LeiJi0 = LeiJi0 + JN(jj)
        Next
    End Function


    Public Function GongXian3D(ByVal x1 As Single, ByVal y1 As Single, ByVal x2 As Single, ByVal Y2 As Single, ByVal x3 As Single, ByVal y3 As Single) As Boolean
        ' Uses only x and y. The cross product of p1-p2 and p2-p3, which is twice the triangle
        ' area, is compared with an absolute 0.001, so the tolerance does not scale with segment
        ' length. Example: (0,0), (1,1), (2,2) give 0.
        If Math.Abs((x1 - x2) * (Y2 - y3) - (x2 - x3) * (y1 - Y2)) < 1.0E-03 Then
            GongXian3D = True
        Else
            GongXian3D = False
        End If
    End Function
    Public Function GongXian3D1(ByVal wucha As Single, ByVal x1 As Single, ByVal y1 As Single, ByVal x2 As Single, ByVal Y2 As Single, ByVal x3 As Single, ByVal y3 As Single) As Boolean
        Dim angle12 As Single
        ' Compares the bearings of p1→p2 and p2→p3. Equal within wucha means the path continues
        ' straight, and pi apart means it turns back; both count as collinear.
        angle12 = Math.Abs(Angle_p1_p2(x1, y1, x2, Y2) - Angle_p1_p2(x2, Y2, x3, y3))
        If angle12 < wucha Or Math.Abs(angle12 - pi) < wucha Then
            GongXian3D1 = True
        Else
            GongXian3D1 = False
        End If
    End Function
    Public Function Angle_p1_p2(ByVal x1 As Single, ByVal y1 As Single, ByVal x2 As Single, ByVal Y2 As Single) As Single
        Dim dx As Single, dy As Single
        ' Bearing from +x in radians, in the range -pi/2 to 3pi/2, because Atan is shifted by pi
        ' when dx < 0. Example: (0,0)→(-1,-1) gives 5pi/4, not -3pi/4. Coincident points give 0.
        dx = x2 - x1
        dy = Y2 - y1
        If Math.Abs(dy) < 0.000001 And Math.Abs(dx) < 0.000001 Then
            Angle_p1_p2 = 0
        ElseIf dy > 0 And Math.Abs(dx) < 0.000001 Then
            Angle_p1_p2 = 0.5 * pi
        ElseIf dy < 0 And Math.Abs(dx) < 0.000001 Then
            Angle_p1_p2 = -0.5 * pi
        Else
            Angle_p1_p2 = Math.Atan(dy / dx)
            If dx < 0 Then Angle_p1_p2 = pi + Angle_p1_p2
        End If
    End Function
    '---------------------------------------------------------------------
    '               平面影响线标准画图坐标
    '---------------------------------------------------------------------
    Public Sub PMSIZE(ByRef a1 As Single, ByRef a2 As Single, ByRef b1 As Single, ByRef b2 As Single)
        ' Starts from ±100000 and scans the four (x, y) pairs in columns 1-8 of each SXZBPM row
        ' 1..JED; a1 and a2 get the minima, b1 and b2 the maxima.
        a1 = 100000.0 : a2 = 100000.0
        b1 = -100000.0 : b2 = -100000.0
        Dim i As Integer, j As Integer
        For i = 1 To JED
            j = 1
            Do While j < 8
                '平面剖面的方向Z_与实际相反，所以与平面的坐标系相同
                If a1 > SXZBPM(i, j) Then a1 = SXZBPM(i, j)
                If a2 > SXZBPM(i, j + 1) Then a2 = SXZBPM(i, j + 1)
                If b1 < SXZBPM(i, j) Then
                    b1 = SXZBPM(i, j)
                End If
                If b2 < SXZBPM(i, j + 1) Then
                    b2 = SXZBPM(i, j + 1)
                End If
                j = j + 2
            Loop
        Next i
    End Sub
    Public Sub JDZBJS(ByRef jdxy(,) As Single)
        ' JL0, shared with zhchjdh, becomes the largest value in JEOR columns 1 and 2. Each number
        ' is then placed at the average of the matching element ends. An end adds both its x
        ' columns (1,2 or 5,6) and both its y columns (3,4 or 7,8), counting 2.
        JL0 = 0
        Dim i As Integer, j As Integer, IIJS() As Boolean
        Dim ii As Integer, JMKS As Integer
        For i = 1 To JE0
            If JL0 < JEOR(i, 1) Then JL0 = JEOR(i, 1)
            If JL0 < JEOR(i, 2) Then JL0 = JEOR(i, 2)
        Next i
        ReDim jdxy(JL0, 2), IIJS(JL0)
        For i = 1 To JL0
            JMKS = 0 : jdxy(i, 1) = 0 : jdxy(i, 2) = 0
            For j = 1 To JE0 - JSCB
                ' And binds tighter than Or, so rows up to JED count only when column 6 is
                ' positive, and later rows always count; the last JSCB rows are excluded.
                If j <= JED And JEOR(j, 6) > 0 Or j > JED Then
                    For ii = 1 To 2
                        If i = JEOR(j, ii) Then
                            JMKS = JMKS + 2
                            jdxy(i, 1) = jdxy(i, 1) + (SXZ(j, 1 + 4 * (ii - 1))) + (SXZ(j, 2 + 4 * (ii - 1)))
                            jdxy(i, 2) = jdxy(i, 2) + (SXZ(j, 3 + 4 * (ii - 1))) + (SXZ(j, 4 + 4 * (ii - 1)))
                        End If
                    Next ii
                End If
            Next j
            ' Example: two matching ends with x columns 4 and 6 each give 20 / 4 = 5.
            If JMKS > 0 Then
                IIJS(i) = True
                jdxy(i, 1) = jdxy(i, 1) / JMKS
                jdxy(i, 2) = jdxy(i, 2) / JMKS
            End If
        Next i
        ' Numbers not found above are averaged from the last JSCB rows that have a positive column
        ' 6; any still unmatched stay at (0, 0). IIJS(i) = 0 tests for False.
        For i = 1 To JL0 '面上的坐标已求，其余的一般为铰接点
            If IIJS(i) = 0 Then
                JMKS = 0 : jdxy(i, 1) = 0 : jdxy(i, 2) = 0
                For j = JE0 - JSCB + 1 To JE0
                    If JEOR(j, 6) > 0 Then
                        For ii = 1 To 2
                            If i = JEOR(j, ii) Then
                                JMKS = JMKS + 2
                                jdxy(i, 1) = jdxy(i, 1) + (SXZ(j, 1 + 4 * (ii - 1))) + (SXZ(j, 2 + 4 * (ii - 1)))
                                jdxy(i, 2) = jdxy(i, 2) + (SXZ(j, 3 + 4 * (ii - 1))) + (SXZ(j, 4 + 4 * (ii - 1)))
                            End If
                        Next ii
                    End If
                Next j
                If JMKS > 0 Then
                    IIJS(i) = True
                    jdxy(i, 1) = jdxy(i, 1) / JMKS
                    jdxy(i, 2) = jdxy(i, 2) / JMKS
                End If
            End If
        Next i
    End Sub
    Public Function zhchjdh(ByVal i As Integer, ByVal jdxy(,) As Single) As Integer
        Dim dist As Single
        Dim jl As Single, jl2 As Single, ii As Integer, ik As Integer
        ' Finds the jdxy entry nearest to the point (SXZ(i+JE0,1), SXZ(i+JE0,3)), so JDZBJS must
        ' already have filled jdxy and JL0. That number is returned if it appears in column 1 or 2
        ' of any row JED+1..JE0.
        dist = 9999999
        Dim jdzs As Integer
        For ii = 1 To JL0
            jl = Math.Sqrt((jdxy(ii, 1) - SXZ(i + JE0, 1)) * (jdxy(ii, 1) - SXZ(i + JE0, 1)) + (jdxy(ii, 2) - SXZ(i + JE0, 3)) * (jdxy(ii, 2) - SXZ(i + JE0, 3)))
            If dist > jl Then
                dist = jl
                jdzs = ii
            End If
        Next ii
        For ii = JED + 1 To JE0
            For ik = 1 To 2
                If jdzs = JEOR(ii, ik) Then
                    GoTo 100
                End If
            Next ik
        Next ii
        ' Otherwise the search restarts over rows 1..JED, comparing x only, against column 1 for
        ' ik = 1 and column 6 for ik = 2. It returns the JEOR entry of the closer end.
        dist = 9999999
        For ii = 1 To JED
            For ik = 1 To 2
                jl2 = Math.Abs(SXZ(i + JE0, 1) - SXZ(ii, ik + 4 * (ik - 1)))
                If dist > jl2 Then
                    dist = jl2
                    jdzs = JEOR(ii, ik)
                End If
            Next ik
        Next ii
100:
        zhchjdh = jdzs
    End Function

    '--------------------------------------------------------------------
    '            求截面内力或位移平面影响线的坐标值
    '--------------------------------------------------------------------
    Public Sub PMSXZB()
        On Error Resume Next
        Dim jj As Integer
        Dim endColumnOffset As Integer, jscbs As Integer
        ' SXZBPM is cleared first, so if IniPingQuXiax fails the outline stays all zero.
        ReDim SXZBPM(JED, 8)
        If Not IniPingQuXiax() Then Exit Sub
        Dim JMK1 As Single, JMKB0 As Single
        Dim xx0 As Single, yy0 As Single, xx1 As Single, yy1 As Single, xxd As Single
        ' The local frame has its origin at the plan point of SXZ(1,1) and its x axis along the
        ' chord to the plan point of SXZ(JED,5). The bearings these two calls return in xxd are
        ' replaced by that chord bearing.
        Call PingMianZuoBiao_X_Y(xx0, yy0, xxd, SXZ(1, 1), 0)
        Call PingMianZuoBiao_X_Y(xx1, yy1, xxd, SXZ(JED, 5), 0)
        xxd = Angle_p1_p2(xx0, yy0, xx1, yy1)
        ' For each element, columns 1-4 hold the two edge points at the start end and columns 5-8
        ' those at the far end. They are taken at offsets -xx1 and JMK1 - xx1 from the stake in
        ' SXZ column 1 or 5, then moved into the local frame.
        For jj = 1 To JED
            For endColumnOffset = 0 To 4 Step 4
                If endColumnOffset = 0 Then
                    jscbs = 1
                Else
                    jscbs = 2
                End If
                ' The width is evaluated per end, with jscbs 1 or 2, but only for the first
                ' element or when this element's start section differs from the previous element's
                ' end section; otherwise the last width is reused.
                If jj = 1 Or (jj > 1) And (JEOR(jj, 3) <> JEOR(jj - 1, 4)) Then
                    JMK1 = JieMianKuanDu(jj, jscbs, 2, 0, xx1) ' 计算空心板的宽度。
                End If
                Call PingMianZuoBiao_X_Y(SXZBPM(jj, endColumnOffset + 1), SXZBPM(jj, endColumnOffset + 2), JMKB0, SXZ(jj, endColumnOffset + 1), -xx1)
                Call changeXY(SXZBPM(jj, endColumnOffset + 1), SXZBPM(jj, endColumnOffset + 2), xx0, yy0, xxd)
                Call PingMianZuoBiao_X_Y(SXZBPM(jj, endColumnOffset + 3), SXZBPM(jj, endColumnOffset + 4), JMKB0, SXZ(jj, endColumnOffset + 1), JMK1 - xx1)
                Call changeXY(SXZBPM(jj, endColumnOffset + 3), SXZBPM(jj, endColumnOffset + 4), xx0, yy0, xxd)
            Next endColumnOffset
        Next jj

    End Sub

    '--------------------------------------------------------------------
    '            调整平面影响线的坐标
    '--------------------------------------------------------------------
    Sub changeXY(ByRef x2 As Single, ByRef Y2 As Single, ByVal ya1 As Single, ByVal ya2 As Single, ByVal ya3 As Single)
        On Error Resume Next
        Dim x0 As Single, Y0 As Single
        ' Shifts by (-ya1, -ya2), then rotates by -ya3, so a direction with bearing ya3 maps onto
        ' +x. Example: (1,1) with origin (0,0) and ya3 = pi/2 becomes (1, -1).
        x0 = (x2 - ya1) * Math.Cos(ya3) + (Y2 - ya2) * Math.Sin(ya3)
        Y0 = -(x2 - ya1) * Math.Sin(ya3) + (Y2 - ya2) * Math.Cos(ya3)
        x2 = x0 : Y2 = Y0
    End Sub
End Module
