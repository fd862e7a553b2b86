' Rebuilds the model's working arrays for the construction stage JST0, and measures section
' widths. ChangeGda makes three compacting passes: over elements in JEOR, over JLBR rows, and over
' the JTCN groups with their SCIP points. Each pass keeps only rows whose start column is at most
' JST0 and whose end column exceeds it. It then appends JC0S two-point groups built from SXYYLI
' and SXYYLD. SectionWidth works on its own from the line table JiemianTX.
Option Strict Off
Option Explicit On
Imports Excel = Microsoft.Office.Interop.Excel
Imports Microsoft.Office.Interop
Partial Module READWRITE

    Public Sub ChangeGda()
        Dim i, j, tempi, JLBS As Integer
        Dim JNC0S, N1 As Integer
        Dim JEDS, JE0S As Integer
        JEDS = 0
        ' Save the unfiltered counts. The element loop uses JEDB and FJEDB as fixed group
        ' boundaries while FJED and JSCB shrink.
        JEDB = JED
        FJEDB = FJED
        JSCBB = JSCB
        JE0B = JE0
        ' ReDim without Preserve clears these arrays. SSCL is sized by the unfiltered JSCB, which
        ' bounds the number of kept third-group entries.
        ReDim SSCL(JSCB)
        ReDim QMXHLJM(JED, 1)
        If FJED > 0 Then
            ReDim FQMXDYXXI(FJED, 3)
            ReDim FQMXDYXXD(FJED, 2)
        End If
        If JSCB > 0 Then
            ReDim LSDYXXI(JSCB)
            ReDim LSDYXXD(JSCB, 4)
        End If
        ZCHGJYZS = 0
        HZGKZS = 0
        CDZS = 0
        JFQYZS = 0
        ' Rows stay put or move down, because JEDS never exceeds i, so no row is overwritten
        ' before it is read. Rows up to JEDB always keep their slot and are flagged 1 or 0 in
        ' column 6. Later inactive rows are dropped by decrementing FJED or JSCB.
        For i = 1 To JE0
            If JEOR(i, 10) <= JST0 And JEOR(i, 11) > JST0 Then
                JEDS = JEDS + 1
                For j = 1 To 5
                    JEOR(JEDS, j) = JEOR(i, j)
                Next
                JEOR(JEDS, 6) = 1
                For j = 1 To 8
                    SXZ(JEDS, j) = SXZ(i, j)
                Next
                ' FJED already holds the kept second-group count here, so JEDS - JED - FJED is the
                ' position among kept third-group rows. Example: JED=3, FJED=2, JSCB=2, with rows
                ' 4 and 6 inactive: row 7 lands at JEDS=5 and fills SSCL(5-3-1)=SSCL(1) from
                ' SSCL2(2,1).
                If i > JEDB + FJEDB Then SSCL(JEDS - JED - FJED) = SSCL2(i - JEDB - FJEDB, 1)
            Else
                If i <= JEDB Then
                    JEDS = JEDS + 1
                    JEOR(JEDS, 6) = 0
                End If
                If i > JEDB And i <= JEDB + FJEDB Then FJED = FJED - 1
                If i > JEDB + FJEDB Then JSCB = JSCB - 1
            End If
        Next
        JE0S = JEDS
        JLBS = JLB
        JEDS = 0
        JSIP = 0
        ' SXZ rows for these entries follow the elements. JE0 still holds the old element count,
        ' so JE0 + i reads the original row while JE0S + JEDS writes the compacted one. JE0 is
        ' updated only after this loop.
        For i = 1 To JLB
            If JLBR(i, 5) <= JST0 And JLBR(i, 6) > JST0 Then
                JEDS = JEDS + 1
                For j = 1 To 4
                    JLBR(JEDS, j) = JLBR(i, j)
                Next
                For j = 1 To 8
                    SXZ(JE0S + JEDS, j) = SXZ(JE0 + i, j)
                Next
            Else
                JLBS = JLBS - 1
            End If
        Next
        JLB = JLBS
        JE0 = JE0S
        JEDS = 0
        JNC0S = 0
        JSIP = 0
        ' JNC0S is the old offset of group i's first SCIP row and advances for every group, kept
        ' or not. JSIP counts kept rows only.
        For i = 1 To JC0
            If JTCN(i, 7) <= JST0 And JTCN(i, 8) > JST0 Then
                JEDS = JEDS + 1
                JNC0(JEDS) = JNC0(i)
                JTCN(JEDS, 0) = 1
                For j = 1 To 8
                    JTCN(JEDS, j) = JTCN(i, j)
                Next
                For j = 0 To 1
                    yylpmcsI(JEDS, j) = yylpmcsI(i, j)
                    yylpmcsR(JEDS, j) = yylpmcsR(i, j)
                Next
                For j = 1 To JNC0(JEDS)
                    JSIP = JSIP + 1
                    For tempi = 1 To 4
                        SCIP(JSIP, tempi) = SCIP(JNC0S + j, tempi)
                    Next
                    ' Column 0 of each kept point is 0.6 times column 4 of the SCAA row named by
                    ' the group's JTCN column 2.
                    SCIP(JSIP, 0) = 0.6 * SCAA(JTCN(i, 2), 4)
                Next
            End If
            JNC0S = JNC0S + JNC0(i)
        Next
        JC0 = JEDS
        ' ReDim clears and reshapes these arrays, and JTCN keeps only columns 0 to 4. The first
        ' YYLJC0 groups and YYLJSIP points are therefore reloaded from the YYL copies, and JSIP
        ' restarts from YYLJSIP.
        If JC0S > 0 Then
            Call backupGJ()
            JC0 = JC0 + JC0S
            JSIP = JSIP + JC0S * 2
            ReDim JTCN(JC0, 4), JNC0(JC0), yylSTR(JC0), yylpmcsR(JC0, 2)
            ReDim SCIP(JSIP, 4), JYYL(JSIP)
            For i = 1 To YYLJC0
                JNC0(i) = YYLJNC0(i)
                yylSTR(i) = YYLyylSTR(i)
                For N1 = 0 To 2
                    yylpmcsR(i, N1) = YYLyylpmcsR(i, N1)
                Next
                For N1 = 0 To 4
                    JTCN(i, N1) = YYLjtcn(i, N1)
                Next
            Next
            For i = 1 To YYLJSIP
                For N1 = 0 To 4
                    SCIP(i, N1) = YYLscip(i, N1)
                Next
                JYYL(i) = YYLJYYL(i)
            Next
            JSIP = YYLJSIP
            ' Example: YYLJC0=3 and JC0=5 give groups 4 and 5, with label suffixes 1 and 2, and
            ' add four SCIP rows. Both points of a group share coordinates from SXYYLD columns 1
            ' and 3 and differ only in JYYL, 0 then 1.
            For i = YYLJC0 + 1 To JC0
                JNC0(i) = 2
                yylSTR(i) = "竖向钢筋组" & CStr(i - YYLJC0)
                JTCN(i, 2) = SXYYLI(i - YYLJC0, 1)
                JTCN(i, 4) = SXYYLI(i - YYLJC0, 3)
                JTCN(i, 0) = SXYYLI(i - YYLJC0, 2)
                yylpmcsR(i, 0) = SXYYLD(i - YYLJC0, 4)
                yylpmcsR(i, 1) = 0
                yylpmcsR(i, 2) = SXYYLD(i - YYLJC0, 2)
                JTCN(i, 3) = 1
                JSIP = JSIP + 1
                SCIP(JSIP, 1) = SXYYLD(i - YYLJC0, 1)
                SCIP(JSIP, 2) = SXYYLD(i - YYLJC0, 3)
                SCIP(JSIP, 3) = 0
                SCIP(JSIP, 4) = 0
                SCIP(JSIP, 0) = 0.6 * SCAA(JTCN(i, 2), 4)
                JYYL(JSIP) = 0
                JSIP = JSIP + 1
                SCIP(JSIP, 1) = SXYYLD(i - YYLJC0, 1)
                SCIP(JSIP, 2) = SXYYLD(i - YYLJC0, 3)
                SCIP(JSIP, 3) = 0
                SCIP(JSIP, 4) = 0
                SCIP(JSIP, 0) = 0.6 * SCAA(JTCN(i, 2), 4)
                JYYL(JSIP) = 1
            Next
            JCV0 = JC0
        End If
    End Sub

    ''' <summary>
    ''' Returns the x extent of the JiemianTX endpoints: over the whole section for m = 0, below
    ''' mid-height for m = 1, and above it for any other m. Xmax is reset at once, so the value
    ''' passed in has no effect. The ±1000 starting values assume coordinates inside that range.
    ''' With no matching endpoint the result is -2000.
    ''' </summary>
    Public Function SectionWidth(ByVal m As Integer, ByVal Xmax As Single) As Single
        Dim Xmin, XiNCR, Ymid As Single
        Dim i, N4 As Integer
        Xmin = 1000
        Xmax = -1000
        If m = 0 Then
            For i = 1 To XIANSHU
                For N4 = 0 To 2 Step 2
                    If Xmin > JiemianTX(i, 1 + N4) Then Xmin = JiemianTX(i, 1 + N4)
                    If Xmax < JiemianTX(i, 1 + N4) Then Xmax = JiemianTX(i, 1 + N4)
                Next
            Next
        Else
            Dim Ymin, Ymax As Single
            Ymin = 1000
            Ymax = -1000
            For i = 1 To XIANSHU
                For N4 = 0 To 2 Step 2
                    If Ymin > JiemianTX(i, 2 + N4) Then Ymin = JiemianTX(i, 2 + N4)
                    If Ymax < JiemianTX(i, 2 + N4) Then Ymax = JiemianTX(i, 2 + N4)
                Next
            Next
            ' Endpoints exactly at Ymid fall in neither half because both tests are strict.
            ' Example: y values from 0 to 10 give Ymid 5.
            Ymid = 0.5 * (Ymin + Ymax)
            If m = 1 Then
                For i = 1 To XIANSHU
                    For N4 = 0 To 2 Step 2
                        If Xmin > JiemianTX(i, 1 + N4) And JiemianTX(i, 2 + N4) < Ymid Then Xmin = JiemianTX(i, 1 + N4)
                        If Xmax < JiemianTX(i, 1 + N4) And JiemianTX(i, 2 + N4) < Ymid Then Xmax = JiemianTX(i, 1 + N4)
                    Next
                Next
            Else
                For i = 1 To XIANSHU
                    For N4 = 0 To 2 Step 2
                        If Xmin > JiemianTX(i, 1 + N4) And JiemianTX(i, 2 + N4) > Ymid Then Xmin = JiemianTX(i, 1 + N4)
                        If Xmax < JiemianTX(i, 1 + N4) And JiemianTX(i, 2 + N4) > Ymid Then Xmax = JiemianTX(i, 1 + N4)
                    Next
                Next
            End If
        End If
        XiNCR = Xmax - Xmin

        SectionWidth = XiNCR
    End Function
End Module
