' Parses a fixed-layout text report from an already-open file number into the module's model
' arrays (SEG, SSC, JVS, JEOR, SXZ, JLBR, SSCL, LXJH and the running counters). The file is read
' strictly in sequence: runs of LineInput skip layout lines, Mid takes fixed-column fields, and
' Input reads free-format rows. After the header and section data, the routine searches for text
' markers to reach the node coordinates, the results block for stage j0 and the hanger force
' block. It then builds the derived elements and sets default control values. JM0, JS0, JBV0, JL0,
' JED and kg are shared cursors carried from one section to the next, so the number of lines
' skipped at each step must match the report layout exactly.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports Microsoft.VisualBasic
Imports Math
Imports Microsoft.Office.Interop

Partial Module READWRITE
    ''' <summary>
    ''' f must already be open for sequential input and positioned at the start of the report,
    ''' because every read below depends on the previous read's position.
    ''' </summary>
    Public Sub READSBCCDATAFILE(ByVal f As Integer)
        '**************读经典程序计算的计算数据文件
        Dim i, j, L, kg, ky, jky As Integer
        Dim YL, TY, RS, JQ, EI, W0, ZH0, ZH1, YL0 As Single
        Dim jdmc As String
        Dim zh(), TH() As Single
        Dim j0, i0, ndbt, nzl, ntd As Integer
        Dim hdbtn(), dbth() As Integer
        ' Entries 1 to 5 hold, for each cable group, the element count (nkg) and the number of
        ' subdivisions per element (mky); each group fills nkg*(mky+1) slots.
        Dim nkg(5), mky(5) As Integer
        Dim mdbe(18) As Integer
        Dim nfjcs(4) As Integer
        Dim ZowayX(2, 1) As Single

        '*****************************读总信息
        For i = 1 To 18
            ' Only the 18th line is kept; DESCRIB takes its 80 characters from column 12.
            CHRACTER = LineInput(f)
        Next
        DESCRIB = Mid(CHRACTER, 12, 80) + "    公路桥梁结构设计系统计算数据    " + Vision
        For i = 1 To 8
            CHRACTER = LineInput(f)
        Next
        ' i0 (columns 12-13) decides which girder groups are read and how nodes are numbered; j0
        ' (columns 20-24) selects the stage results block and is stored as j0+10 in JLBR and JEOR.
        i0 = CInt(Mid(CHRACTER, 12, 2))
        j0 = CInt(Mid(CHRACTER, 20, 5))
        ' Skips ahead to the line with "HCS" at column 6; the next line supplies YL0, the divisor
        ' used for ZowayX.
        Do While Not EOF(f)
            CHRACTER = LineInput(f)
            If Mid(CHRACTER, 6, 3) = "HCS" Then Exit Do
        Loop
        CHRACTER = LineInput(f)
        YL0 = CSng(Mid(CHRACTER, 9, 8))
        For i = 1 To 14
            CHRACTER = LineInput(f)
        Next
        '******************************读1号自由段模型数据
        JM0 = 1000
        ' JM0, JS0 and JBV0 first serve as array capacities and are then reset to act as fill
        ' cursors: five SEG/JVS rows are filled directly below, and SSC starts empty.
        ReDim SEG(JM0, 5)
        ReDim HNTBH(JM0)
        ReDim HNTLQ(JM0)
        ReDim STCS(JM0, 5)
        JM0 = 5
        JS0 = 100
        ReDim JVS(JS0)
        JS0 = 5
        JBV0 = 1000
        ReDim SSC(3, JBV0)
        JBV0 = 0
        For i = 1 To 5
            ' YL, TY and RS are read only to advance the file; each row keeps SEG columns 1, 3 and
            ' 4 and JQ.
            Input(f, YL)
            Input(f, TY)
            Input(f, RS)
            Input(f, SEG(i, 3))
            Input(f, JQ)
            Input(f, SEG(i, 1))
            Input(f, SEG(i, 4))
            ' The value in column 1 is scaled by 0.001, and the scaled value is stored in both
            ' columns 1 and 2, e.g. 206000 becomes 206 in each.
            SEG(i, 2) = 0.001F * SEG(i, 1)
            SEG(i, 1) = SEG(i, 2)
            JVS(i) = 2
            ' Each section takes two SSC slots, as recorded by JVS(i)=2. With JQ=0.08: halved to
            ' 0.04, YL=0.2, both slots get width 0.4, and the heights are 0 and 0.2.
            JQ = JQ / 2
            JBV0 = JBV0 + 1
            SSC(2, JBV0) = 0
            YL = Sqrt(JQ)
            SSC(1, JBV0) = 2 * YL
            JBV0 = JBV0 + 1
            SSC(2, JBV0) = YL
            SSC(1, JBV0) = 2 * YL
        Next i
        '******************************读主塔数据
        For i = 1 To 4
            CHRACTER = LineInput(f)
        Next i
        ' ZH0 and ZH1 come from columns 52-61 and 62-71 and are widened by 10 on each side, e.g. 0
        ' and 500 give -10 and 510. They become the end x values of the LXJH profile.
        ZH0 = CDbl(Mid(CHRACTER, 52, 10)) - 10
        ZH1 = CDbl(Mid(CHRACTER, 62, 10)) + 10
        For i = 1 To 5
            CHRACTER = LineInput(f)
        Next i

        kg = 24
        For i = 1 To 5
            ' Five fields, each 5 columns wide, start at column 24 (columns 24, 29, 34, 39, 44).
            nkg(i) = CInt(Mid(CHRACTER, kg, 5))
            kg = kg + 5
        Next
        CHRACTER = LineInput(f)
        CHRACTER = LineInput(f)
        kg = 24
        JSCB = 0
        For i = 1 To 5
            mky(i) = CInt(Mid(CHRACTER, kg, 5))
            ' JSCB counts all cable slots, e.g. nkg=10 and mky=2 add 30 for that group.
            JSCB = JSCB + nkg(i) * (mky(i) + 1)
            kg = kg + 5
        Next

        For i = 1 To 4
            CHRACTER = LineInput(f)
        Next
        ntd = CInt(Mid(CHRACTER, 8, 5))

        CHRACTER = LineInput(f)
        CHRACTER = LineInput(f)
        ReDim TH(ntd)
        ' Each tower row passes YL, TY and RS to ChangeSSC at the current JBV0. The cursor then
        ' advances by 6, matching JVS=6, and TH(i) keeps YL for later use as a beam width.
        For i = 1 To ntd
            Input(f, kg)
            Input(f, YL)
            Input(f, TY)
            Input(f, RS)
            Input(f, EI)
            ChangeSSC(JBV0, YL, TY, RS, 0, 0)
            JBV0 = JBV0 + 6
            JS0 = JS0 + 1
            JVS(JS0) = 6
            TH(i) = YL
        Next
        CHRACTER = LineInput(f)
        '*************************读主塔参数
        CHRACTER = LineInput(f)
        ' Tower material rows follow the first five SEG rows, at 6 to 5+ntd. Beam elements later
        ' reach them through dbth(L)+5.
        For i = 1 To ntd
            JM0 = JM0 + 1
            Input(f, kg)
            Input(f, SEG(JM0, 3))
            Input(f, JQ)
            Input(f, SEG(JM0, 1))
            Input(f, SEG(JM0, 4))
            SEG(JM0, 2) = 0.001F * SEG(JM0, 1)
            SEG(JM0, 1) = SEG(JM0, 2)
        Next
        '***********************读横梁数据
        CHRACTER = LineInput(f)
        CHRACTER = LineInput(f)
        FJED = 0
        For i = 1 To 4
            ' FJED sums the four beam group counts; the YL value read alongside each count is
            ' discarded.
            Input(f, nfjcs(i))
            Input(f, YL)
            FJED = FJED + nfjcs(i)
        Next
        ' jky extra dbth slots: 4 when i0=-3, otherwise 2*i0 (e.g. 6 for i0=3).
        If i0 = -3 Then
            jky = 4
        Else
            jky = 2 * i0
        End If

        ReDim dbth(FJED + jky)
        CHRACTER = LineInput(f)
        CHRACTER = LineInput(f)
        For i = 1 To FJED
            Input(f, kg)
            Input(f, j)
            Input(f, YL)
            ' Of each beam row only dbth(i) is kept; it is the tower row index used for that beam
            ' element.
            Input(f, dbth(i))
            Input(f, TY)
            Input(f, RS)
        Next
        ' The +2 matches the one extra element that beam groups 2 and 3 each add in the stage loop
        ' (nfjcs+2 rows, with the first row only setting a start point).
        FJED = FJED + jky + 2
        For i = 1 To 10
            CHRACTER = LineInput(f)
        Next
        '--------------------------------求主跨横梁与边孔横梁的跨度
        nzl = CInt(Mid(CHRACTER, 9, 5))
        CHRACTER = LineInput(f)
        CHRACTER = LineInput(f)

        ReDim zh(nzl)
        ' Each girder row appends a SEG row and a 6-slot SSC section. zh(i) keeps YL and is later
        ' subtracted from the computed elevation for elements using that section.
        For i = 1 To nzl
            JM0 = JM0 + 1
            Input(f, kg)
            Input(f, YL)
            Input(f, TY)
            Input(f, RS)
            Input(f, EI)
            Input(f, SEG(JM0, 3))
            Input(f, JQ)
            Input(f, SEG(JM0, 1))
            Input(f, SEG(JM0, 4))
            SEG(JM0, 2) = 0.001F * SEG(JM0, 1)
            SEG(JM0, 1) = SEG(JM0, 2)
            ChangeSSC(JBV0, YL, RS, EI, YL - TY, 0)
            JBV0 = JBV0 + 6
            JS0 = JS0 + 1
            JVS(JS0) = 6
            zh(i) = YL
        Next

        ' Fixed capacities: more than 1000 elements or 500 hanger nodes would exceed these arrays.
        ReDim SXZ(1000, 8)
        ReDim JEOR(1000, 18)
        ReDim hdbtn(500)

        CHRACTER = LineInput(f)
        CHRACTER = LineInput(f)
        ' JED counts girder elements and JL0 numbers nodes from 1. Setting jky back to 13 makes
        ' mdbe(13) onward record the group boundary nodes.
        JED = 0
        JL0 = 1
        ndbt = 0
        jky = 13
        mdbe(jky) = JL0
        For i = 1 To 3
            ' With i0=1 only group 2 is read; groups 1 and 3 are skipped entirely.
            If i0 = 1 And i <> 2 Then
            Else
                For j = 1 To nkg(i)
                    JED = JED + 1
                    Input(f, kg)
                    Input(f, L)
                    Input(f, YL)
                    Input(f, TY)
                    Input(f, RS)
                    Input(f, EI)
                    Input(f, ky)
                    ' Each element joins JL0 to JL0+1. Columns 3-5 hold the girder section row
                    ' JM0-nzl+ky, e.g. JM0=20, nzl=4, ky=2 gives 18.
                    JEOR(JED, 1) = JL0
                    JL0 = JL0 + 1
                    JEOR(JED, 2) = JL0
                    JEOR(JED, 3) = JM0 - nzl + ky
                    JEOR(JED, 4) = JM0 - nzl + ky
                    JEOR(JED, 5) = JM0 - nzl + ky
                    ' A TY above 0.005 adds a second element with the same section, so JED can
                    ' exceed the sum of nkg.
                    If TY > 0.005F Then
                        JED = JED + 1
                        JEOR(JED, 1) = JL0
                        JL0 = JL0 + 1
                        JEOR(JED, 2) = JL0
                        JEOR(JED, 3) = JM0 - nzl + ky
                        JEOR(JED, 4) = JM0 - nzl + ky
                        JEOR(JED, 5) = JM0 - nzl + ky
                    End If
                    ' Every element except the last of a group records its end node in hdbtn, so
                    ' nkg=10 gives 9 hanger nodes. These become the lower ends of the hanger
                    ' elements built at the end.
                    If j < nkg(i) Then
                        ndbt = ndbt + 1
                        hdbtn(ndbt) = JL0
                    End If
                Next j
                jky = jky + 1
                mdbe(jky) = JL0
            End If
            ' For i0=3 one node number is skipped after groups 1 and 2, so the next group starts
            ' on a fresh node; the skipped number is stored in mdbe.
            If i0 = 3 And i < 3 Then
                JL0 = JL0 + 1
                jky = jky + 1
                mdbe(jky) = JL0
            End If
        Next
        ' ky becomes the offset that turns a JEOR section row back into a zh index.
        ky = JM0 - nzl
        CHRACTER = LineInput(f)
        CHRACTER = LineInput(f)
        ' A value from columns 8-19 below 0.005 gives a two-point profile; otherwise the profile
        ' has three points and the value is stored as rbj(2).
        YL = CSng(Mid(CHRACTER, 8, 12))
        If YL < 0.005F Then
            LXJH.dxdzs = 2
        Else
            LXJH.dxdzs = 3
        End If
        ReDim LXJH.xzh(LXJH.dxdzs)
        ReDim LXJH.zgc(LXJH.dxdzs)
        ReDim LXJH.rbj(LXJH.dxdzs)
        For i = 1 To 13
            CHRACTER = LineInput(f)
            If i = 3 Then LXJH.xzh(1) = CSng(Mid(CHRACTER, 1, 10)) : LXJH.zgc(1) = CSng(Mid(CHRACTER, 11, 10))
            If i = 4 And LXJH.dxdzs = 3 Then LXJH.xzh(2) = CSng(Mid(CHRACTER, 1, 10)) : LXJH.zgc(2) = CSng(Mid(CHRACTER, 11, 10))
            If i = 5 Then LXJH.xzh(LXJH.dxdzs) = CSng(Mid(CHRACTER, 1, 10)) : LXJH.zgc(LXJH.dxdzs) = CSng(Mid(CHRACTER, 11, 10))
        Next

        If LXJH.dxdzs = 3 Then
            LXJH.rbj(2) = YL
            ' The middle elevation is raised by TY²/(2*YL), where TY is half the end-to-end span.
            ' For example, ends at 0 and 400 with YL=10000 give TY=200 and a rise of 2. Each end
            ' is then moved along its line through the middle point to ZH0 or ZH1.
            TY = (LXJH.xzh(3) - LXJH.xzh(1)) / 2

            LXJH.zgc(2) = LXJH.zgc(2) + TY * TY / YL / 2
            LXJH.zgc(1) = LXJH.zgc(1) + (LXJH.zgc(2) - LXJH.zgc(1)) / (LXJH.xzh(2) - LXJH.xzh(1)) * (ZH0 - LXJH.xzh(1))
            LXJH.xzh(1) = ZH0
            LXJH.zgc(3) = LXJH.zgc(3) + (LXJH.zgc(2) - LXJH.zgc(3)) / (LXJH.xzh(2) - LXJH.xzh(3)) * (ZH1 - LXJH.xzh(3))
            LXJH.xzh(3) = ZH1
        Else
            ' With two points, the straight line through them is extended to x=ZH0 and then to
            ' x=ZH1. Using the already moved first point keeps the same line.
            LXJH.zgc(1) = LXJH.zgc(1) + (LXJH.zgc(2) - LXJH.zgc(1)) / (LXJH.xzh(2) - LXJH.xzh(1)) * (ZH0 - LXJH.xzh(1))
            LXJH.xzh(1) = ZH0
            LXJH.zgc(2) = LXJH.zgc(2) + (LXJH.zgc(1) - LXJH.zgc(2)) / (LXJH.xzh(1) - LXJH.xzh(2)) * (ZH1 - LXJH.xzh(2))
            LXJH.xzh(2) = ZH1
        End If

        ' A sixth two-slot section is read the same way as the first five; its JS0 is later
        ' addressed as JS0-1 by the hanger elements.
        JM0 = JM0 + 1
        Input(f, kg)
        Input(f, L)
        Input(f, SEG(JM0, 3))
        Input(f, JQ)
        Input(f, SEG(JM0, 1))
        Input(f, SEG(JM0, 4))
        SEG(JM0, 2) = 0.001F * SEG(JM0, 1)
        SEG(JM0, 1) = SEG(JM0, 2)
        JS0 = JS0 + 1
        JVS(JS0) = 2
        JQ = JQ / 2
        JBV0 = JBV0 + 1
        SSC(2, JBV0) = 0
        YL = Sqrt(JQ)
        SSC(1, JBV0) = 2 * YL
        JBV0 = JBV0 + 1
        SSC(2, JBV0) = YL
        SSC(1, JBV0) = 2 * YL

        JM0 = JM0 + 1
        ' SEG(1,1) was scaled by 0.001, so multiplying by 1000 restores the first row's unscaled
        ' value; this row JM0 is used by the first element of each beam group.
        SEG(JM0, 2) = 1000 * SEG(1, 1)
        SEG(JM0, 1) = SEG(JM0, 2)

        Do While Not EOF(f)
            CHRACTER = LineInput(f)
            If Mid(CHRACTER, 2, 9) = "结构各部位节点坐标" Then
                CHRACTER = LineInput(f)
                CHRACTER = LineInput(f)
                CHRACTER = LineInput(f)
                CHRACTER = LineInput(f)

                i = 0
                Do While Not EOF(f)
                    CHRACTER = LineInput(f)
                    ' A row with "第" at column 4 is a header. For i0=3 the following line's x is
                    ' averaged with the previous x and overwrites the second end of element i.
                    If Mid(CHRACTER, 4, 1) = "第" Then
                        CHRACTER = LineInput(f)
                        If i0 = 3 Then
                            YL = CSng(Mid(CHRACTER, 19, 10))
                            TY = 0.5 * (YL + TY)
                            SXZ(i, 5) = TY
                            SXZ(i, 6) = TY
                            SXZ(i, 7) = Drawpicture.LiMianZuoBiao_Z(LXJH, TY)
                            SXZ(i, 8) = SXZ(i, 7) - zh(JEOR(i, 4) - ky)
                        End If
                    Else
                        ' Node rows give x in columns 19-28. From the second node on, each row
                        ' closes girder element i from the previous x (TY) to this x. SXZ columns
                        ' 1-4 describe the first end and 5-8 the second; columns 3 and 7 come from
                        ' Drawpicture.LiMianZuoBiao_Z, and columns 4 and 8 subtract zh of that
                        ' end's section.
                        kg = CInt(Mid(CHRACTER, 14, 5))
                        YL = CSng(Mid(CHRACTER, 19, 10))
                        JQ = CSng(Mid(CHRACTER, 29, 10))

                        If kg > 1 Then
                            i = i + 1
                            SXZ(i, 1) = TY
                            SXZ(i, 2) = TY
                            SXZ(i, 3) = Drawpicture.LiMianZuoBiao_Z(LXJH, TY)
                            SXZ(i, 4) = SXZ(i, 3) - zh(JEOR(i, 3) - ky)

                            SXZ(i, 5) = YL
                            SXZ(i, 6) = YL

                            SXZ(i, 7) = Drawpicture.LiMianZuoBiao_Z(LXJH, YL)
                            SXZ(i, 8) = SXZ(i, 7) - zh(JEOR(i, 4) - ky)
                        End If
                        TY = YL
                        ' Reading stops once all JED girder elements are filled or the "主缆系"
                        ' marker is reached.
                        If i = JED Then Exit Do
                    End If

                    If Mid(CHRACTER, 2, 3) = "主缆系" Then Exit Do
                Loop
                Exit Do
            End If
        Loop

        jdmc = Drawpicture.FORMATI(j0, 2) + "阶段计算结果"
        Do While Not EOF(f)
            CHRACTER = LineInput(f)
            If Mid(CHRACTER, 23, 8) = jdmc Then
                ' Cable elements are stored in the order group 4, groups 1-3, group 5, so writing
                ' starts after the slots reserved for group 4; JE0B later swaps the cursor for
                ' group 4.
                JE0 = JED + FJED + nkg(4) * (mky(4) + 1)

                Do While Not EOF(f)
                    CHRACTER = LineInput(f)
                    If Mid(CHRACTER, 2, 3) = "主缆系" Then
                        CHRACTER = LineInput(f)
                        CHRACTER = LineInput(f)
                        For kg = 1 To 5
                            ' Each group has nkg*(mky+1) points, plus one for groups 4 and 5. The
                            ' first point of groups 1, 4 and 5 only starts the chain; each later
                            ' point closes an element from (TY,W0) to (YL,JQ).
                            L = nkg(kg) * (mky(kg) + 1)
                            If kg > 3 Then L = L + 1
                            For i = 1 To L
                                Input(f, j)
                                Input(f, YL)
                                Input(f, JQ)
                                ' The first point of group 5 is saved in EI and ZH1 and becomes
                                ' the start of beam group 4.
                                If kg = 5 And j = 1 Then
                                    EI = YL
                                    ZH1 = JQ
                                End If

                                If Not (kg = 1 And j = 1) And Not (kg > 3 And j = 1) Then
                                    JE0 = JE0 + 1

                                    SXZ(JE0, 1) = TY
                                    SXZ(JE0, 2) = TY
                                    SXZ(JE0, 3) = W0
                                    SXZ(JE0, 4) = SXZ(JE0, 3) - SSC(2, 2)

                                    SXZ(JE0, 5) = YL
                                    SXZ(JE0, 6) = YL
                                    SXZ(JE0, 7) = JQ
                                    SXZ(JE0, 8) = SXZ(JE0, 7) - SSC(2, 2)

                                End If
                                TY = YL
                                W0 = JQ
                                ' Group 2 stops one point early; its final element comes from the
                                ' block read next.
                                If kg = 2 And i = L - 1 Then Exit For
                            Next i

                            ' After groups 1 and 2 a block follows. Its fourth line gives the
                            ' point that closes one more element, and two lines later a new start
                            ' point is read. ZowayX(kg,0)=0.6*(half the gap)²/YL0, e.g. a gap of
                            ' 20 and YL0=200 give 0.3.
                            If kg < 3 Then
                                CHRACTER = LineInput(f)
                                CHRACTER = LineInput(f)
                                CHRACTER = LineInput(f)
                                CHRACTER = LineInput(f)
                                YL = CSng(Mid(CHRACTER, 11, 10))
                                JQ = CSng(Mid(CHRACTER, 23, 10))

                                JE0 = JE0 + 1
                                SXZ(JE0, 1) = TY
                                SXZ(JE0, 2) = TY
                                SXZ(JE0, 3) = W0
                                SXZ(JE0, 4) = SXZ(JE0, 3) - SSC(2, 2)

                                SXZ(JE0, 5) = YL
                                SXZ(JE0, 6) = YL
                                SXZ(JE0, 7) = JQ
                                SXZ(JE0, 8) = SXZ(JE0, 7) - SSC(2, 2)

                                CHRACTER = LineInput(f)
                                CHRACTER = LineInput(f)
                                TY = CSng(Mid(CHRACTER, 11, 10))
                                W0 = CSng(Mid(CHRACTER, 23, 10))
                                CHRACTER = LineInput(f)
                                CHRACTER = LineInput(f)
                                CHRACTER = LineInput(f)
                                CHRACTER = LineInput(f)
                                ZowayX(kg, 0) = 0.5 * (TY - YL)
                                ZowayX(kg, 0) = 0.6 * ZowayX(kg, 0) * ZowayX(kg, 0) / YL0
                            End If

                            ' Before group 4, the running cursor is saved in JE0B and writing
                            ' jumps back to the reserved range starting at JED+FJED+1.
                            If kg = 3 Then
                                CHRACTER = LineInput(f)
                                JE0B = JE0
                                JE0 = JED + FJED
                            End If
                            ' After group 4 the saved cursor is restored, and group 4's last point
                            ' (RS,ZH0) becomes the start of beam group 1.
                            If kg = 4 Then
                                CHRACTER = LineInput(f)
                                JE0 = JE0B
                                RS = TY
                                ZH0 = W0
                            End If
                        Next

                        CHRACTER = LineInput(f)
                        CHRACTER = LineInput(f)
                        CHRACTER = LineInput(f)
                        ' Beam elements are written from JED+1; TH(0) tracks the widest TH used
                        ' and is later used as a matching tolerance.
                        kg = JED
                        TH(0) = 0
                        For i = 1 To 4
                            ntd = nfjcs(i)
                            If i = 2 Or i = 3 Then ntd = ntd + 2
                            For j = 1 To ntd
                                Input(f, L)
                                Input(f, YL)
                                Input(f, JQ)
                                If i = 1 And j = 1 Then
                                    TY = RS
                                    W0 = ZH0
                                End If
                                If i = 4 And j = 1 Then
                                    TY = EI
                                    W0 = ZH1
                                End If
                                ' The first row of each beam group starts a new node, and that
                                ' node is recorded in mdbe(i).
                                If j = 1 Then
                                    JL0 = JL0 + 1
                                    mdbe(i) = JL0

                                End If
                                If Not ((i = 2 Or i = 3) And j < 2) Then
                                    kg = kg + 1
                                    JEOR(kg, 1) = JL0
                                    JL0 = JL0 + 1
                                    JEOR(kg, 2) = JL0

                                    ' The first element of a group uses SEG row JM0 and a width of
                                    ' SSC(2,2) around x. For groups 2 and 3 the elevation is first
                                    ' raised by ZowayX(i-1,0); ZowayX then stores the raised
                                    ' elevation and the x, which later fix the cable end at this
                                    ' point.
                                    If j = 1 Or ((i = 2 Or i = 3) And j = 2) Then
                                        JEOR(kg, 3) = 1
                                        JEOR(kg, 4) = 1
                                        JEOR(kg, 5) = JM0

                                        SXZ(kg, 1) = TY + 0.5 * SSC(2, 2)
                                        SXZ(kg, 2) = TY - 0.5 * SSC(2, 2)
                                        SXZ(kg, 5) = YL + 0.5 * SSC(2, 2)
                                        SXZ(kg, 6) = YL - 0.5 * SSC(2, 2)

                                        If i = 2 Or i = 3 Then

                                            W0 = W0 + ZowayX(i - 1, 0)
                                            SXZ(kg, 3) = W0
                                            SXZ(kg, 4) = W0
                                            ZowayX(i - 1, 1) = W0
                                            ZowayX(i - 1, 0) = TY
                                        Else
                                            SXZ(kg, 3) = W0
                                            SXZ(kg, 4) = W0

                                        End If
                                        SXZ(kg, 7) = JQ
                                        SXZ(kg, 8) = JQ
                                    Else
                                        ' For groups 1-3, L=kg-JED-i+1 indexes dbth in order, e.g.
                                        ' group 1 with kg=JED+3 gives L=3. For group 4, L keeps
                                        ' the value read from the row. dbth(L)+5 selects the tower
                                        ' row, and TH gives the width.
                                        If (i < 4) Then L = kg - JED - i + 1
                                        JEOR(kg, 3) = dbth(L) + 5
                                        JEOR(kg, 4) = dbth(L) + 5
                                        JEOR(kg, 5) = dbth(L) + 5
                                        SXZ(kg, 1) = TY + 0.5 * TH(dbth(L))
                                        SXZ(kg, 2) = TY - 0.5 * TH(dbth(L))
                                        SXZ(kg, 5) = YL + 0.5 * TH(dbth(L))
                                        SXZ(kg, 6) = YL - 0.5 * TH(dbth(L))

                                        SXZ(kg, 3) = W0
                                        SXZ(kg, 4) = W0
                                        SXZ(kg, 7) = JQ
                                        SXZ(kg, 8) = JQ

                                    End If

                                    If TH(0) < TH(dbth(L)) Then TH(0) = TH(dbth(L))
                                End If
                                TY = YL
                                W0 = JQ
                            Next
                            ' mdbe(5) to mdbe(8) hold the last node of each beam group; JLBR uses
                            ' them later.
                            mdbe(4 + i) = JL0
                            CHRACTER = LineInput(f)
                        Next
                        Exit Do
                    End If
                Loop
                Exit Do
            End If
        Loop


        '***********************生成主缆单元和边跨下平联单元
        JM0 = JM0 + 1
        SEG(JM0, 3) = 0
        SEG(JM0, 1) = 2000
        SEG(JM0, 2) = SEG(JM0, 1)
        SEG(JM0, 4) = 0.00001


        JS0 = JS0 + 1
        JVS(JS0) = 2
        JBV0 = JBV0 + 1
        SSC(2, JBV0) = 0
        ' Format rounds to a whole number, e.g. SSC(2,2)=0.2 gives 2.4, then "2", then 2. The
        ' second slot's height is one tenth of that width.
        SSC(1, JBV0) = Format(10 * SSC(2, 2) + 0.4, "0")

        JBV0 = JBV0 + 1
        SSC(2, JBV0) = 0.1 * SSC(1, JBV0 - 1)
        SSC(1, JBV0) = SSC(1, JBV0 - 1)
        EI = 2 * TH(0)

        ' One vertical element is built for each boundary node mdbe(13..jky). Its top is placed at
        ' the girder element end (L=1 or 2) that shares the node, and its bottom lies
        ' 3*SSC(2,JBV0) lower.
        For i = 13 To jky
            kg = kg + 1
            JEOR(kg, 1) = mdbe(i)
            JEOR(kg, 3) = JS0
            JEOR(kg, 4) = JS0
            JEOR(kg, 5) = JM0

            For j = 1 To JED
                L = 1
                Do
                    If JEOR(j, L) = JEOR(kg, 1) Then
                        SXZ(kg, 1) = 0.5 * (SXZ(j, 4 * (L - 1) + 1) + SXZ(j, 4 * (L - 1) + 2)) + 0.5 * SSC(2, JBV0)
                        SXZ(kg, 2) = SXZ(kg, 1) - SSC(2, JBV0)
                        SXZ(kg, 3) = SXZ(j, 4 * (L - 1) + 4)
                        SXZ(kg, 4) = SXZ(kg, 3)

                        SXZ(kg, 5) = SXZ(kg, 1)
                        SXZ(kg, 6) = SXZ(kg, 2)
                        SXZ(kg, 7) = SXZ(kg, 3) - 3 * SSC(2, JBV0)
                        SXZ(kg, 8) = SXZ(kg, 7)
                    End If
                    L = L + 1
                Loop Until L > 2
            Next

            TY = 10000
            ' The end node is taken from the beam element whose elevation is lowest below this
            ' element's top within x distance EI=2*TH(0); TY keeps the smallest gap found.
            For j = JED + 1 To JED + FJED
                If SXZ(j, 3) < SXZ(kg, 3) And Abs(SXZ(j, 1) - SXZ(kg, 1)) < EI Then
                    If TY > SXZ(kg, 3) - SXZ(j, 3) Then
                        TY = SXZ(kg, 3) - SXZ(j, 3)
                        JEOR(kg, 2) = JEOR(j, 1)
                    End If
                End If
            Next
            ' Except for i0=1, the first and last of these elements end on new free nodes, which
            ' are recorded in mdbe(11) and mdbe(12).
            If i0 <> 1 Then
                If i = 13 Then
                    JL0 = JL0 + 1

                    JEOR(kg, 2) = JL0

                    mdbe(11) = JL0
                End If
                If i = jky Then

                    JL0 = JL0 + 1
                    JEOR(kg, 2) = JL0

                    mdbe(12) = JL0
                End If
            End If

        Next

        kg = JED + FJED
        JL0 = JL0 + 1
        JLB = JL0
        mdbe(9) = JL0
        ' Cable elements are rebuilt in storage order: loop i=1 covers group 4's count and i=2 to
        ' 4 cover groups 1-3. The last element of each group for i<5 ends on beam node mdbe(i);
        ' the section row equals i.
        For i = 1 To 5
            If i > 1 And i < 5 Then L = (mky(i - 1) + 1) * nkg(i - 1)
            If i = 1 Then L = nkg(4) * (mky(4) + 1)
            If i = 5 Then L = nkg(5) * (mky(5) + 1)
            For j = 1 To L
                kg = kg + 1
                JEOR(kg, 1) = JLB
                If j = L And (i < 5) Then
                    JLB = mdbe(i)
                    If i = 2 Or i = 3 Then
                        ' For i=2 and 3, the group's last element and the next element's start are
                        ' pinned to the point stored in ZowayX.
                        SXZ(kg, 7) = ZowayX(i - 1, 1)
                        SXZ(kg, 8) = ZowayX(i - 1, 1) - SSC(2, 2)
                        SXZ(kg, 5) = ZowayX(i - 1, 0)
                        SXZ(kg, 6) = ZowayX(i - 1, 0)

                        SXZ(kg + 1, 3) = ZowayX(i - 1, 1)
                        SXZ(kg + 1, 4) = ZowayX(i - 1, 1) - SSC(2, 2)
                        SXZ(kg + 1, 1) = ZowayX(i - 1, 0)
                        SXZ(kg + 1, 2) = ZowayX(i - 1, 0)
                    End If

                Else
                    JL0 = JL0 + 1
                    JLB = JL0
                End If
                JEOR(kg, 2) = JLB
                JEOR(kg, 3) = i
                JEOR(kg, 4) = i
                JEOR(kg, 5) = i
            Next
        Next
        mdbe(10) = JL0
        '********************************最后生成吊索下端点单元

        For i = 1 To ndbt
            kg = kg + 1
            JEOR(kg, 2) = hdbtn(i)
            JEOR(kg, 3) = JS0 - 1
            JEOR(kg, 4) = JS0 - 1
            JEOR(kg, 5) = JS0 - 1
            For j = 2 To JED
                If JEOR(j, 1) = hdbtn(i) Then
                    SXZ(kg, 5) = SXZ(j, 1) + 0.5 * SSC(2, JBV0)
                    SXZ(kg, 6) = SXZ(j, 1) - 0.5 * SSC(2, JBV0)

                    SXZ(kg, 7) = SXZ(j, 3)
                    SXZ(kg, 8) = SXZ(j, 3)

                    SXZ(kg, 1) = SXZ(kg, 5)
                    SXZ(kg, 2) = SXZ(kg, 6)
                    YL = 10000
                    For L = JED + FJED + 1 To (JED + FJED + JSCB)
                        If Abs(SXZ(j, 1) - SXZ(L, 1)) < YL Then
                            JEOR(kg, 1) = JEOR(L, 1)
                            YL = Abs(SXZ(j, 1) - SXZ(L, 1))

                            SXZ(kg, 3) = SXZ(L, 4)
                            SXZ(kg, 4) = SXZ(L, 4)
                        End If

                    Next

                End If
            Next j
        Next

        JE0 = kg

        ' Six JLBR rows, or eight when i0 is not 1, use nodes mdbe(5) onward. For each element end
        ' on such a node, a midpoint is appended to SXZ after JE0, and JE1 ends up as the last
        ' index written.
        JLB = 6
        If i0 <> 1 Then JLB = 8
        ReDim JLBR(JLB, 7)
        For i = 1 To JLB

            JLBR(i, 1) = mdbe(i + 4)
            For j = 2 To 5
                JLBR(i, j) = 1
            Next
            JLBR(i, 6) = j0 + 10
            JLBR(i, 7) = 0
            For j = JED + 1 To JE0 - ndbt
                For L = 1 To 2
                    If JEOR(j, L) = JLBR(i, 1) Then
                        kg = kg + 1
                        SXZ(kg, 1) = 0.5 * (SXZ(j, 4 * (L - 1) + 1) + SXZ(j, 4 * (L - 1) + 2))
                        SXZ(kg, 3) = 0.5 * (SXZ(j, 4 * (L - 1) + 3) + SXZ(j, 4 * (L - 1) + 4))
                    End If
                Next
            Next
        Next
        JE1 = kg
        If nfjcs(1) = 1 Then
            JLBR(1, 4) = 0
        Else
            JEOR(JED + 2, 6) = 1
        End If

        If nfjcs(4) = 1 Then
            JLBR(4, 4) = 0
        Else
            JEOR(JED + nfjcs(1) + nfjcs(2) + nfjcs(3) + 4, 6) = 1
        End If

        For kg = 1 To JE0
            JEOR(kg, 10) = 1
            JEOR(kg, 11) = j0 + 10
            JEOR(kg, 12) = 1
            JEOR(kg, 15) = 1
            JEOR(kg, 18) = 1
            ' Column 16 is 2 only for beam elements; column 17 is 1 only for cable and hanger
            ' elements beyond JED+FJED.
            If kg <= JED Or kg > JED + FJED Then
                JEOR(kg, 16) = 0
            Else
                JEOR(kg, 16) = 2
            End If
            If kg > JED + FJED Then
                JEOR(kg, 17) = 1
            Else
                JEOR(kg, 17) = 0
            End If

        Next
        ReDim SSCL(JSCB + ndbt)
        Do While Not EOF(f)
            CHRACTER = LineInput(f)
            If Mid(CHRACTER, 2, 11) = "结构各部位单元累计内力" Then
                Do While Not EOF(f)
                    CHRACTER = LineInput(f)
                    If Mid(CHRACTER, 2, 2) = "吊杆" Then
                        CHRACTER = LineInput(f)
                        ' Hanger forces fill slots after the cable slots, JSCB+1 onward, in file
                        ' order.
                        For kg = JSCB + 1 To JSCB + ndbt
                            Input(f, i)
                            Input(f, YL)
                            Input(f, SSCL(kg))
                            Input(f, TY)
                            Input(f, RS)
                        Next
                        CHRACTER = LineInput(f)
                        CHRACTER = LineInput(f)
                        CHRACTER = LineInput(f)
                        ky = nkg(4) * (mky(4) + 1)
                        For kg = 1 To 5

                            ' One force is read per cable element and copied into its mky
                            ' subdivision slots, e.g. nkg=3 and mky=2 fill 9 slots. The groups
                            ' follow the same group-4-first storage as SXZ, using JE0B.
                            For i = 1 To nkg(kg)
                                ky = ky + 1
                                Input(f, j)
                                Input(f, YL)
                                Input(f, SSCL(ky))
                                Input(f, TY)
                                Input(f, RS)

                                For L = 1 To mky(kg)
                                    ky = ky + 1
                                    SSCL(ky) = SSCL(ky - 1)
                                Next
                            Next
                            If kg < 3 Then
                                CHRACTER = LineInput(f)
                                CHRACTER = LineInput(f)
                                CHRACTER = LineInput(f)
                            End If
                            If kg = 3 Then
                                JE0B = ky
                                ky = 0
                            End If
                            If kg = 4 Then
                                ky = JE0B
                            End If

                            CHRACTER = LineInput(f)
                        Next
                        Exit Do
                    End If
                Loop
                Exit Do
            End If
        Loop


        ' From here on JSCB also counts the hanger elements.
        JSCB = JSCB + ndbt
        '********************读完模型数据************************
        '************************验算控制数据*********************
        JGXS = 6
        JBGN = 1
        JEND = 1
        JST0 = 2
        JGAQDJ = 0
        JSYF = 0
        JAUTO = 1
        JSQFF = 0
        ReDim JTST(JST0, 0)
        JTST(1, 0) = 10
        JTST(2, 0) = 100
        ReDim JTPSTR(JST0)
        ReDim JTPQ(JST0, 8)
        JSZ1 = 0
        JVET = 1
        ReDim SXET1(JVET)
        ReDim SETA1(JVET, 5)
        JCO0 = 0
        CHJXSH = 1
        ZZAQXS = 1
        chichaoshu = 0
        JMTZS = 0
        LDSHU = 0
        LXJH.jdzs = 0
        JSDWZ = 1
        JPRC = 1
        ' The girder's first x and last end x.
        YXXJZQD = SXZ(1, 1)
        YXXJZZD = SXZ(JED, 5)
        JGXS = 4
        JXGF = 2
        JSTUB = 1

        For i = 1 To 23
            JOUT(i) = 1
        Next i
        ZZAQXS = 1
        ' The last four characters of the name are replaced, e.g. "a.txt" becomes "a.gda", and
        ' both SAVEFILENAME and filename take the new name.
        SAVEFILENAME = Left(filename, Len(filename) - 4)
        SAVEFILENAME = SAVEFILENAME + ".gda"
        filename = SAVEFILENAME
        ReDim PCMType(JGSY)
        ' jdzs is set before Drawpicture.RedimPingQuXiax is called, and x(1) and x(2) are written
        ' only after that call, set to the profile's end x values.
        LXJH.jdzs = 2
        Drawpicture.RedimPingQuXiax()
        LXJH.x(1) = LXJH.xzh(1)
        LXJH.x(2) = LXJH.xzh(LXJH.dxdzs)
        If SHITIDYCC < 0.005F Then SHITIDYCC = 1
        ' One FQMXDYXXI row per beam element, with column 1 set to 1; nothing is allocated when
        ' FJED is zero.
        If FJED > 0 Then
            ReDim FQMXDYXXI(FJED, 3)
            ReDim FQMXDYXXD(FJED, 2)
            For i = 1 To FJED
                FQMXDYXXI(i, 1) = 1
            Next
        End If
    End Sub
End Module
