''' <summary>
''' Copies a contiguous block of elements from the group chosen by the shared ww flag and inserts
''' the copies after a given element. The copies are either shifted along the horizontal axis or
''' mirrored about an axis position; for ww 2 a third mode appends copies with a new section type
''' raised by an offset. Load and the option handlers fill the text boxes with defaults, and
''' Enterexit reads them, validates them, and rebuilds JEOR, SXZ and the group's own per-element
''' tables by growing them and shifting later rows down. It then reattaches element ends to nearest
''' nodes, reloads the group's editing form and closes; any runtime error shows a message and calls
''' BackupEle.
''' </summary>
Public Class Fuzhi
    ''' <summary>
    ''' Holds the element count of the group selected by ww during loading and validation; inside
    ''' the copy for groups 1 to 3 it is reused as the number of rows before that group.
    ''' </summary>
    Dim JEK As Integer
    Private Sub command1Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command1.Click
        ' On success Enterexit closes the form itself.
        Enterexit()
    End Sub

    Private Sub Command2Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command2.Click
        ' The code for Q routes this button through HotKey, which closes the form.
        HotKey(Asc("Q"))
    End Sub

    Private Sub FuZhiLoad(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        On Error Resume Next
        ' The section-copy option exists only for group 2.
        If ww <> 2 Then Option3.Visible = False
        ' Group 1 holds rows 1 to JED, group 2 the rows between JED and the trailing JSCB rows,
        ' group 3 those trailing rows, and group 4 is counted by JLB.
        If ww = 1 Then JEK = JED
        If ww = 2 Then JEK = JE0 - JSCB - JED
        If ww = 3 Then JEK = JSCB
        If ww = 4 Then JEK = JLB
        ' Checking Option1 fires its CheckedChanged handler, which fills in the default inputs.
        Option1.Checked = True
    End Sub

    Private Sub Option1_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Option1.CheckedChanged
        ' CheckedChanged also fires for the option being cleared, so only the newly checked option
        ' rewrites labels and defaults.
        If eventSender.Checked Then
            On Error Resume Next
            Text5.Visible = True
            Label5.Visible = True
            Label3.Text = "复制位置单元编号"
            Label4.Text = "桩号平移值"
            Label5.Text = "节点号增量"
            ' The defaults copy the whole group (1 to JEK) and insert it after its last element.
            ' The shift defaults to the second-end horizontal coordinate of element JED, and the
            ' node increment defaults to the group size.
            Text1.Text = 1
            Text2.Text = JEK
            Text3.Text = JEK
            Text4.Text = Format(SXZ(JED, 5), "0.000")
            Text5.Text = JEK
        End If
    End Sub

    Private Sub Option2_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Option2.CheckedChanged
        If eventSender.Checked Then
            On Error Resume Next
            Text5.Visible = True
            Label5.Visible = True
            Label3.Text = "复制位置单元编号"
            Label4.Text = "镜像轴桩号"
            Label5.Text = "节点号增量"
            ' Same defaults as translation, but here Text4 is the mirror axis, so the default axis
            ' sits at the second end of element JED.
            Text1.Text = 1
            Text2.Text = JEK
            Text3.Text = JEK
            Text4.Text = Format(SXZ(JED, 5), "0.000")
            Text5.Text = JEK
        End If
    End Sub

    Private Sub Option3_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Option3.CheckedChanged
        If eventSender.Checked Then
            On Error Resume Next
            ' In this mode Text1 and Text2 are absolute row numbers, Text3 is the vertical offset
            ' and Text4 the section type, defaulting to the last one, JS0. The node increment is
            ' unused, so its box is hidden.
            Label4.Text = "截面类型编号"
            Label3.Text = "复制单元底面到桥面系单元顶面距离"
            Text1.Text = 1
            Text2.Text = JED
            Text3.Text = 0
            Text4.Text = JS0
            Text5.Visible = False
            Label5.Visible = False
        End If
    End Sub

    Private Sub Enterexit()
        Dim SXSB, DDM, DDMT, numberOffset, K, L, I, J, LL, Y11, K0 As Integer
        Dim DYX, Y22, X22, SMALL, X11, XX1 As Single
        Dim JBB(,) As Integer, FFX(,) As Integer, FQXI(,) As Integer
        Dim FF(,) As Single
        Dim YQM(,) As Single
        Dim XX(), XDQB(,) As Single
        Dim JS1 As qiaomianxi
        Dim JS5 As Feiqiaomianxi
        Dim JS6 As Lasuo
        Dim JBBa(,) As Integer         '20110314
        Dim SSSCL() As Single
        ' Any failure, including a non-numeric entry converted implicitly below, jumps to NOW.
        On Error GoTo NOW
        ' Array assignment copies only the reference, so FFX, JBB and XDQB keep the old contents
        ' after the ReDim calls below replace JEOR, QMXHLJM and SXZ with new arrays; all copying
        ' reads from these snapshots.
        FFX = JEOR
        JBB = QMXHLJM
        FF = SBC
        XDQB = SXZ
        SXSB = Text1.Text
        DDM = Text2.Text
        DDMT = Text3.Text
        DYX = Text4.Text
        numberOffset = Text5.Text

        If Option3.Checked = False Then
            If ww = 1 Then JEK = JED
            If ww = 2 Then JEK = JE0 - JSCB - JED
            If ww = 3 Then JEK = JSCB
            If ww = 4 Then JEK = JLB
            ' All three element numbers are local to the group and must lie in 1 to JEK.
            ' Section-copy mode skips this check and validates its section number instead.
            If (SXSB < 1 Or SXSB > JEK) Then
                MsgBox("单元编号不得超出容许值范围 1 ～ " & JEK & "，请调整 ！", 0, "桥梁荷载试验分析系统——BLT")
                Text1.Focus() : Exit Sub
            ElseIf (DDM < 1 Or DDM > JEK) Then
                MsgBox("单元编号不得超出容许值范围 1 ～ " & JEK & "，请调整 ！", 0, "桥梁荷载试验分析系统——BLT")
                Text2.Focus() : Exit Sub
            ElseIf (DDMT < 1 Or DDMT > JEK) Then
                MsgBox("单元编号不得超出容许值范围 1 ～ " & JEK & "，请调整 ！", 0, "桥梁荷载试验分析系统——BLT")
                Text3.Focus() : Exit Sub
            End If
        End If

        ' Section-copy mode appends copies of rows Text1 to Text2 after the last existing group-2
        ' row, ahead of the trailing JSCB rows.
        If (Option3.Checked = True And ww = 2) Then
            SXSB = Text4.Text
            If (SXSB < 1 Or SXSB > JS0) Then
                MsgBox("截面编号：" & SXSB & "超出范围1-" & JS0 & " 请调整数据!", 0, "桥梁荷载试验分析系统——BLT") : Exit Sub
            End If
            ' XX(J) keeps, for each section type J, the TKZ(0) value left by SectionCoordinate; it
            ' is added to columns 3 and 7 of the copies.
            ReDim XX(JS0)
            For J = 1 To JS0
                SectionCoordinate(J, 1)
                XX(J) = TKZ(0)
            Next
            ' K is the number of copies, and JE0, JE1 and FJED all grow by K; for example, Text1 3
            ' and Text2 5 give K = 3.
            K = CInt(Text2.Text) - CInt(Text1.Text) + 1 : JE0 = JE0 + K : JE1 = JE1 + K : FJED = FJED + K
            ReDim JEOR(JE0, 6) : ReDim SXZ(JE1, 8)

            ' ReDim Preserve can only grow the last dimension, so these tables are saved,
            ' reallocated with more rows and copied back by hand. The same pattern recurs below.
            ReDim FQXI(FJED - K, 2) : ReDim FF(FJED - K, 2)
            For I = 1 To FJED - K
                For J = 0 To 2 : FQXI(I, J) = FQMXDYXXI(I, J) : Next
                For J = 0 To 2 : FF(I, J) = FQMXDYXXD(I, J) : Next
            Next

            ReDim FQMXDYXXI(FJED, 2) : ReDim FQMXDYXXD(FJED, 2)
            For I = 1 To FJED - K
                For J = 0 To 2 : FQMXDYXXI(I, J) = FQXI(I, J) : Next
                For J = 0 To 2 : FQMXDYXXD(I, J) = FF(I, J) : Next
            Next
            ' New rows get 1 in column 1 of FQMXDYXXI and zero everywhere else.
            For I = FJED - K + 1 To FJED
                FQMXDYXXI(I, 1) = 1 : FQMXDYXXI(I, 2) = 0
                For J = 0 To 2 : FQMXDYXXD(I, J) = 0 : Next
            Next

            ' Rows before the insertion point keep their numbers.
            For I = 1 To JE0 - K - JSCB
                For J = 1 To 6 : JEOR(I, J) = FFX(I, J) : Next
                For J = 1 To 8 : SXZ(I, J) = XDQB(I, J) : Next
            Next
            ' L starts at the old last group-2 row, so the first copy lands right after it.
            L = JE0 - JSCB - K
            For I = Text1.Text To Text2.Text
                L = L + 1
                For J = 1 To 6 : JEOR(L, J) = FFX(I, J) : Next
                ' Both end sections of each copy take the chosen section type.
                JEOR(L, 3) = SXSB : JEOR(L, 4) = SXSB
                SXZ(L, 1) = XDQB(I, 1) : SXZ(L, 2) = XDQB(I, 2)
                ' Columns 3 and 7 become source + section value + offset, and columns 4 and 8
                ' become source + offset; both are taken from source columns 3 and 7.
                SXZ(L, 3) = XDQB(I, 3) + XX(SXSB) + Text3.Text
                SXZ(L, 4) = XDQB(I, 3) + Text3.Text
                SXZ(L, 5) = XDQB(I, 5) : SXZ(L, 6) = XDQB(I, 6)
                SXZ(L, 7) = XDQB(I, 7) + XX(SXSB) + Text3.Text
                SXZ(L, 8) = XDQB(I, 7) + Text3.Text
            Next
            ' The trailing JSCB rows move down by K, and their node numbers in columns 1 and 2
            ' rise by K.
            For I = JE0 - JSCB + 1 To JE0
                For J = 1 To 6
                    JEOR(I, J) = FFX(I - K, J) : If J < 3 Then JEOR(I, J) = JEOR(I, J) + K
                Next
            Next
            ' SXZ rows beyond JE0, up to JE1, move down by K as well.
            For I = JE0 - JSCB + 1 To JE1
                For J = 1 To 8 : SXZ(I, J) = XDQB(I - K, J) : Next
            Next

        Else

            ReDim JBBa(0, 0)
            ' If DDM is below SXSB nothing is copied, yet the reattachment, reload and close below
            ' still run.
            If DDM >= SXSB Then
                '=============================================================================20101117
                If ww = 4 Then
                    Dim SSSCL1() As Single
                    ' For group 4, JLBR and SDKD are saved; SDKD has one entry per JLBR row whose
                    ' columns 2 to 4 sum above 10, in row order, and JDRD counts them.
                    ReDim JBBa(JLB, 7) : ReDim SSSCL1(JDRD)
                    For I = 1 To JDRD : SSSCL1(I) = SDKD(I) : Next
                    For I = 1 To JLB : For J = 1 To 7 : JBBa(I, J) = JLBR(I, J) : Next : Next
                    ' The SXZ rows of group 4 sit at JE0 + row number, so JE1 grows with JLB.
                    K = DDM - SXSB + 1 : JLB = JLB + K   '增加单元的总数
                    JE1 = JE1 + K : ReDim SXZ(JE1, 8)
                    ReDim JLBR(JLB, 7) : ReDim SDKD(JLB)
                    ' JDRD and SDKD are rebuilt from zero so their entries follow the new row
                    ' order.
                    JDRD = 0 : L = 0
                    For I = 1 To DDMT
                        For J = 1 To 7 : JLBR(I, J) = JBBa(I, J) : Next
                        If (JLBR(I, 2) + JLBR(I, 3) + JLBR(I, 4)) > 10 Then
                            JDRD = JDRD + 1
                            L = L + 1 : SDKD(JDRD) = SSSCL1(L)
                        End If
                    Next

                    ' SXZ rows up to group-4 row DDMT are copied unchanged.
                    For I = 1 To JE0 + DDMT : For J = 1 To 8 : SXZ(I, J) = XDQB(I, J) : Next : Next
                    If Option1.Checked = True Then '平移复制
                        For I = SXSB To DDM
                            L = DDMT + I - SXSB + 1
                            For J = 2 To 7 : JLBR(L, J) = JBBa(I, J) : Next
                            If (JLBR(L, 2) + JLBR(L, 3) + JLBR(L, 4)) > 10 Then
                                LL = 0 : For J = 1 To I
                                    If (JBBa(J, 2) + JBBa(J, 3) + JBBa(J, 4)) > 10 Then LL = LL + 1
                                Next
                                JDRD = JDRD + 1
                                SDKD(JDRD) = SSSCL1(LL)
                            End If
                            ' Only column 1 of JLBR is renumbered by numberOffset, and only SXZ
                            ' columns 1 (shifted by DYX) and 3 are filled for the copy.
                            JLBR(L, 1) = JBBa(I, 1) + numberOffset
                            SXZ(JE0 + L, 1) = XDQB(JE0 + I, 1) + DYX
                            SXZ(JE0 + L, 3) = XDQB(JE0 + I, 3)
                        Next
                    Else  '镜像复制
                        ' Walked from DDM down so the rows L, and so the SDKD entries, come in row order.
                        For I = DDM To SXSB Step -1
                            ' With SXSB 2, DDM 4, DDMT 5 and K 3, source row 4 lands on row 6 and
                            ' source row 2 on row 8.
                            L = DDMT + K - I + SXSB
                            For J = 2 To 7 : JLBR(L, J) = JBBa(I, J) : Next
                            If (JLBR(L, 2) + JLBR(L, 3) + JLBR(L, 4)) > 10 Then
                                LL = 0 : For J = 1 To I
                                    If (JBBa(J, 2) + JBBa(J, 3) + JBBa(J, 4)) > 10 Then LL = LL + 1
                                Next
                                JDRD = JDRD + 1
                                SDKD(JDRD) = SSSCL1(LL)
                            End If
                            JLBR(L, 1) = JBBa(I, 1) + numberOffset
                            ' Mirroring about DYX maps a coordinate x to 2·DYX − x, so with DYX 50
                            ' a value of 20 becomes 80.
                            SXZ(JE0 + L, 1) = 2 * DYX - XDQB(JE0 + I, 1)
                            SXZ(JE0 + L, 3) = XDQB(JE0 + I, 3)
                        Next

                    End If
                    ' Rows after the inserted block are the old rows moved down by K, and their
                    ' SDKD entries are found from their old position I − K.
                    For I = DDMT + K + 1 To JLB
                        For J = 1 To 7 : JLBR(I, J) = JBBa(I - K, J) : Next
                        If (JLBR(I, 2) + JLBR(I, 3) + JLBR(I, 4)) > 10 Then
                            LL = 0 : For J = 1 To I - K
                                If (JBBa(J, 2) + JBBa(J, 3) + JBBa(J, 4)) > 10 Then LL = LL + 1
                            Next
                            JDRD = JDRD + 1
                            SDKD(JDRD) = SSSCL1(LL)
                        End If
                        For J = 1 To 8 : SXZ(JE0 + I, J) = XDQB(JE0 + I - K, J) : Next
                    Next
                    '=================================================================================20101117

                Else  '20101117

                    ' JEK becomes the number of rows before the group, so the global row is JEK +
                    ' local number; for example, in group 2 with JED 10, local 1 is row 11.
                    If ww = 1 Then JEK = 0                                         '20110314
                    If ww = 2 Then JEK = JED
                    If ww = 3 Then JEK = JE0 - JSCB

                    ' Only the copied group's counter grows; FJED is then derived from the others,
                    ' so a group-2 copy grows it by K.
                    K = DDM - SXSB + 1
                    If ww = 1 Then JED = JED + K
                    If ww = 3 Then JSCB = JSCB + K
                    JE0 = JE0 + K : JE1 = JE1 + K
                    ReDim JEOR(JE0, 6) : ReDim SXZ(JE1, 8)
                    If ww = 1 Then ReDim QMXHLJM(JED, 1)
                    FJED = JE0 - JED - JSCB
                    ' Group 2's per-element rows are indexed by local number; they are grown, and
                    ' rows after DDMT move down by K.
                    If (FJED > 0 And ww = 2) Then
                        ReDim FQXI(FJED - K, 2) : ReDim FF(FJED - K, 2)
                        For I = 1 To FJED - K
                            For J = 0 To 2 : FQXI(I, J) = FQMXDYXXI(I, J) : Next
                            For J = 0 To 2 : FF(I, J) = FQMXDYXXD(I, J) : Next
                        Next
                        ReDim FQMXDYXXI(FJED, 2) : ReDim FQMXDYXXD(FJED, 2)
                        For I = 1 To FJED - K
                            For J = 0 To 2 : FQMXDYXXI(I, J) = FQXI(I, J) : Next
                            For J = 0 To 2 : FQMXDYXXD(I, J) = FF(I, J) : Next
                        Next
                        For I = DDMT + K + 1 To FJED
                            For J = 0 To 2 : FQMXDYXXI(I, J) = FQXI(I - K, J) : Next
                            For J = 0 To 2 : FQMXDYXXD(I, J) = FF(I - K, J) : Next
                        Next

                        For I = SXSB To DDM
                            If Option1.Checked = True Then '平移复制
                                L = DDMT + I - SXSB + 1
                                For J = 0 To 2 : FQMXDYXXI(L, J) = FQXI(I, J) : Next
                                For J = 0 To 2 : FQMXDYXXD(L, J) = FF(I, J) : Next
                            Else
                                ' A mirrored copy runs the other way, so the end values in columns
                                ' 1 and 2 of FQMXDYXXD trade places.
                                L = DDMT + K - I + SXSB
                                FQMXDYXXI(L, 1) = FQXI(I, 1) : FQMXDYXXI(L, 2) = FQXI(I, 2)
                                FQMXDYXXD(L, 1) = FF(I, 2) : FQMXDYXXD(L, 2) = FF(I, 1)
                            End If
                        Next
                    End If

                    ' Group 3 handles LSDYXXI and LSDYXXD the same way; a mirror swaps columns 1
                    ' and 2, and 3 and 4, of LSDYXXD.
                    If (JSCB > 0 And ww = 3) Then
                        Dim LFX() As Integer, LSDYXXD1(,) As Single
                        ReDim LFX(JSCB - K)
                        ReDim LSDYXXD1(JSCB - K, 4)
                        For I = 1 To JSCB - K
                            LFX(I) = LSDYXXI(I)
                            For J = 0 To 4 : LSDYXXD1(I, J) = LSDYXXD(I, J) : Next
                        Next
                        ReDim LSDYXXI(JSCB) : ReDim LSDYXXD(JSCB, 4)
                        For I = 1 To JSCB - K
                            LSDYXXI(I) = LFX(I)
                            For J = 0 To 4 : LSDYXXD(I, J) = LSDYXXD1(I, J) : Next
                        Next
                        For I = DDMT + K + 1 To JSCB
                            LSDYXXI(I) = LFX(I - K)
                            For J = 0 To 4 : LSDYXXD(I, J) = LSDYXXD1(I - K, J) : Next
                        Next
                        For I = SXSB To DDM
                            If Option1.Checked = True Then '平移复制
                                L = DDMT + I - SXSB + 1
                                LSDYXXI(L) = LFX(I)
                                For J = 0 To 4 : LSDYXXD(L, J) = LSDYXXD1(I, J) : Next
                            Else
                                L = DDMT + K - I + SXSB
                                LSDYXXI(L) = LFX(I)
                                LSDYXXD(L, 1) = LSDYXXD1(I, 2) : LSDYXXD(L, 2) = LSDYXXD1(I, 1)
                                LSDYXXD(L, 3) = LSDYXXD1(I, 4) : LSDYXXD(L, 4) = LSDYXXD1(I, 3)
                            End If
                        Next
                    End If

                    ' Every row before the insertion point, including all earlier groups, is
                    ' copied unchanged.
                    For I = 1 To JEK + DDMT
                        For J = 1 To 6 : JEOR(I, J) = FFX(I, J) : Next
                        For J = 1 To 8 : SXZ(I, J) = XDQB(I, J) : Next
                        If ww = 1 Then
                            For J = 0 To 1 : QMXHLJM(I, J) = JBB(I, J) : Next : End If
                    Next
                    For I = JEK + SXSB To JEK + DDM
                        If Option1.Checked = True Then '平移复制
                            L = DDMT + I - SXSB + 1
                            ' Node columns 1 and 2 are set after the If, for both modes.
                            For J = 3 To 6 : JEOR(L, J) = FFX(I, J) : Next
                            If ww = 1 Then
                                For J = 0 To 1 : QMXHLJM(L, J) = JBB(I, J) : Next : End If
                            ' Translation adds DYX to the horizontal columns 1, 2, 5 and 6 and
                            ' keeps the vertical ones.
                            SXZ(L, 1) = XDQB(I, 1) + DYX : SXZ(L, 2) = XDQB(I, 2) + DYX
                            SXZ(L, 3) = XDQB(I, 3) : SXZ(L, 4) = XDQB(I, 4)
                            SXZ(L, 5) = XDQB(I, 5) + DYX : SXZ(L, 6) = XDQB(I, 6) + DYX
                            SXZ(L, 7) = XDQB(I, 7) : SXZ(L, 8) = XDQB(I, 8)
                        Else '镜像
                            ' A mirror reverses the order and swaps the ends, reflecting each
                            ' about DYX, and section columns 3 and 4 trade places. For example,
                            ' ends at 10 and 20 with DYX 50 become 80 and 90, so the first end
                            ' stays below the second.
                            L = 2 * JEK + DDMT + K - I + SXSB
                            JEOR(L, 3) = FFX(I, 4)
                            JEOR(L, 4) = FFX(I, 3)
                            For J = 5 To 6 : JEOR(L, J) = FFX(I, J) : Next
                            If ww = 1 Then
                                For J = 0 To 1 : QMXHLJM(L, J) = JBB(I, J) : Next : End If
                            SXZ(L, 1) = 2 * DYX - XDQB(I, 5)
                            SXZ(L, 2) = 2 * DYX - XDQB(I, 6)
                            SXZ(L, 3) = XDQB(I, 7) : SXZ(L, 4) = XDQB(I, 8)
                            SXZ(L, 5) = 2 * DYX - XDQB(I, 1)
                            SXZ(L, 6) = 2 * DYX - XDQB(I, 2)
                            SXZ(L, 7) = XDQB(I, 3) : SXZ(L, 8) = XDQB(I, 4)
                        End If
                        ' Node numbers always follow the forward order and are offset by numberOffset,
                        ' even for a mirror copy.
                        L = DDMT + I - SXSB + 1
                        JEOR(L, 1) = FFX(I, 1) + numberOffset
                        JEOR(L, 2) = FFX(I, 2) + numberOffset
                    Next

                    ' Rows after the inserted block move down by K, and their node numbers rise by
                    ' K.
                    For I = JEK + DDMT + K + 1 To JE0
                        For J = 1 To 6 : JEOR(I, J) = FFX(I - K, J) : If J < 3 Then JEOR(I, J) = JEOR(I, J) + K
                        Next
                        If ww = 1 And I <= JED Then
                            For J = 0 To 1 : QMXHLJM(I, J) = JBB(I - K, J) : Next : End If
                    Next
                    For I = JEK + DDMT + K + 1 To JE1
                        For J = 1 To 8 : SXZ(I, J) = XDQB(I - K, J) : Next
                        ' Following deck rows move by the block length, the second-end coordinate
                        ' of DDM minus the first-end coordinate of SXSB; 0 and 30 give a shift of
                        ' 30. For groups 2 and 3 this loop starts past JED, so no row is shifted.
                        If I <= JED Then
                            SXZ(I, 1) = SXZ(I, 1) + XDQB(DDM, 5) - XDQB(SXSB, 1)
                            SXZ(I, 2) = SXZ(I, 2) + XDQB(DDM, 5) - XDQB(SXSB, 1)
                            SXZ(I, 5) = SXZ(I, 5) + XDQB(DDM, 5) - XDQB(SXSB, 1)
                            SXZ(I, 6) = SXZ(I, 6) + XDQB(DDM, 5) - XDQB(SXSB, 1)
                        End If
                    Next

                    ' Group 3 also keeps SSCL per element, which is rebuilt with the same row
                    ' layout.
                    If ww = 3 Then
                        ReDim SSSCL(JSCB)
                        For I = 1 To JSCB - K : SSSCL(I) = SSCL(I) : Next
                        ReDim SSCL(JSCB)
                        For I = 1 To DDMT : SSCL(I) = SSSCL(I) : Next
                        For I = SXSB To DDM
                            If Option1.Checked = True Then '平移复制
                                L = DDMT + I - SXSB + 1
                            Else
                                L = DDMT + K - I + SXSB
                            End If
                            SSCL(L) = SSSCL(I)
                        Next
                        For I = DDMT + K + 1 To JSCB : SSCL(I) = SSSCL(I - K) : Next
                    End If
                End If '20101117 
            End If
        End If
        ''=====================qmxdyx=====================
        X22 = MIN(1) : Y22 = MAX(1)
        ' If MIN(1) or MAX(1) falls outside the first and last LXJH.xzh entries, both entries are
        ' widened to 10 beyond those values.
        If Y22 > LXJH.xzh(LXJH.dxdzs) Or X22 < LXJH.xzh(1) Then
            LXJH.xzh(1) = X22 - 10
            LXJH.xzh(LXJH.dxdzs) = Y22 + 10
        End If
        ' Each group-2 element end sitting on a deck element's first node is moved to the first
        ' node of the deck element whose column 1 is nearest that end's midpoint (columns 1 and 2,
        ' or 5 and 6), so these ends follow a shifted or extended deck.
        For L = 1 To FJED
            For K = 1 To 2
                For I = 1 To JED
                    If JEOR(JED + L, K) = JEOR(I, 1) Then
                        X11 = 0.5 * (SXZ(JED + L, (K - 1) * 4 + 1) + SXZ(JED + L, (K - 1) * 4 + 2)) : SMALL = 9999999
                        For J = 1 To JED
                            If SMALL > Math.Abs(X11 - SXZ(J, 1)) Then SMALL = Math.Abs(X11 - SXZ(J, 1)) : Y11 = JEOR(J, 1)
                        Next
                        If Y11 <> JEOR(I, 1) Then JEOR(JED + L, K) = Y11
                    End If
                Next
            Next
        Next
        ' JL0 becomes the highest node number used by any element, which bounds the node search
        ' below.
        ReDim YQM(0, 0) : JL0 = 0
        For I = 1 To JE0
            If JEOR(I, 1) > JL0 Then JL0 = JEOR(I, 1)
            If JEOR(I, 2) > JL0 Then JL0 = JEOR(I, 2)
        Next
        ' JDZBJS fills YQM, which is read below as two coordinates for each node number up to JL0.
        JDZBJS(YQM)
        ' Each trailing JSCB element is attached to the node nearest in straight-line distance to
        ' its first end (columns 1 and 3) and to its second end (columns 5 and 7).
        K0 = JE0 - JSCB
        For I = 1 To JSCB
            SMALL = 9999999
            For J = 1 To JL0
                XX1 = Math.Sqrt(((YQM(J, 1) - SXZ(K0 + I, 1)) * (YQM(J, 1) - SXZ(K0 + I, 1))) + ((YQM(J, 2) - SXZ(K0 + I, 3)) * (YQM(J, 2) - SXZ(K0 + I, 3))))
                If SMALL > XX1 Then SMALL = XX1 : Y11 = J
            Next
            JEOR(K0 + I, 1) = Y11
            SMALL = 9999999
            For J = 1 To JL0
                XX1 = Math.Sqrt(((YQM(J, 1) - SXZ(K0 + I, 5)) * (YQM(J, 1) - SXZ(K0 + I, 5))) + ((YQM(J, 2) - SXZ(K0 + I, 7)) * (YQM(J, 2) - SXZ(K0 + I, 7))))
                If SMALL > XX1 Then SMALL = XX1 : Y11 = J
            Next
            JEOR(K0 + I, 2) = Y11
        Next

        ' A new instance of the group's editing form runs its Load handler on the rebuilt arrays;
        ' group 4 has no form reloaded here.
        If ww = 1 Then JS1 = New qiaomianxi : JS1.qiaomianxiLoad(Nothing, New System.EventArgs)
        If ww = 2 Then JS5 = New Feiqiaomianxi : JS5.FeiqiaomianxiLoad(Nothing, New System.EventArgs)
        If ww = 3 Then JS6 = New Lasuo : JS6.LasuoLoad(Nothing, New System.EventArgs)
        Me.Close()
        Exit Sub
NOW:
        ' The arrays may already be partly rebuilt when an error lands here and BackupEle is
        ' called.
        MsgBox("输入数据有误 !", 0, "桥梁荷载试验分析系统——BLT")
        BackupEle()
    End Sub

    Private Sub HotKey(ByRef KeyCode As Integer)
        ' E runs the copy, and Q or Escape closes the form.
        If KeyCode = Asc("E") Then Enterexit()
        If KeyCode = Asc("Q") Or KeyCode = Keys.Escape Then Me.Close()
    End Sub
End Class
