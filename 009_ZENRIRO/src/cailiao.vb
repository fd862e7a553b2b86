''' <summary>
''' Maintains two shared 1-based tables: materials in SEG (JM0 rows, columns 1–4) and sections in
''' HXLCLXXD (HXLCLZS rows, columns 1–7), where row 0 and column 0 are never written here. Each Add
''' function looks for a row with exactly equal values and returns its index. If none matches, it
''' grows the table by one row and returns the new row count, so the same input reuses one row.
''' XiLiangConvert saves HXLCLXXD to YuLanHXLCLXXD before rewriting column 4, and XiLiangToConvert
''' copies that saved copy back. AddXiLiang and XiLiangConvert read Area(0), IYY(0), IZZ(0) or
''' TKZ(0) right after calling SectionCoordinate.
''' </summary>
Module cailiao

    ''' <summary>
    ''' Row counts of the copies in CSEG and CHXLCLXXD, taken from JM0 and HXLCLZS at copy time.
    ''' </summary>
    Public CJM0 As Integer
    Public CSEG(,) As Double
    Public CHXLCLZS As Integer
    Public CHXLCLXXD(,) As Double

    ''' <summary>
    ''' Copies element by element into freshly sized arrays, so later edits to SEG or HXLCLXXD leave
    ''' CSEG and CHXLCLXXD unchanged; only rows from 1 and columns 1–4 or 1–7 are copied.
    ''' </summary>
    Public Sub CopySbaCailiaoToAst()
        Dim ii As Integer
        Dim jj As Integer
        CJM0 = JM0
        ReDim CSEG(CJM0, 4)
        For ii = 1 To JM0
            For jj = 1 To 4
                CSEG(ii, jj) = SEG(ii, jj)
            Next
        Next

        CHXLCLZS = HXLCLZS
        ReDim CHXLCLXXD(CHXLCLZS, 7)

        For ii = 1 To HXLCLZS
            For jj = 1 To 7
                CHXLCLXXD(ii, jj) = HXLCLXXD(ii, jj)
            Next
        Next
    End Sub

    Public Sub XiLiangConvert()
        Dim ii, jj, hh, ss1, ss2 As Integer
        ' Saves every row before column 4 is rewritten below.
        ReDim YuLanHXLCLXXD(HXLCLZS, 7)

        For ii = 1 To HXLCLZS
            For jj = 1 To 7
                YuLanHXLCLXXD(ii, jj) = HXLCLXXD(ii, jj)
            Next
        Next
        For ii = 1 To HXLCLZS
            hh = 4
            ' Assigning the Double to an Integer rounds to the nearest whole number with ties to
            ' even, so 2.5 becomes 2 and 3.5 becomes 4.
            ss1 = HXLCLXXD(ii, hh)
            ss2 = 1
            SectionCoordinate(ss1, ss2)
            HXLCLXXD(ii, hh) = ss1
            ' Column 4 ends each pass holding Area(0) as read after SectionCoordinate(ss1, ss2),
            ' replacing the ss1 value just stored.
            HXLCLXXD(ii, 4) = Area(0)
        Next
        SectionCoordinate(1, 1)

    End Sub

    ''' <summary>
    ''' Expects HXLCLZS unchanged since XiLiangConvert ran, because YuLanHXLCLXXD is sized to the
    ''' row count at that time and a larger count would index past it.
    ''' </summary>
    Public Sub XiLiangToConvert()
        Dim ii, jj As Integer
        For ii = 1 To HXLCLZS
            For jj = 1 To 7
                HXLCLXXD(ii, jj) = YuLanHXLCLXXD(ii, jj)
            Next
        Next

    End Sub

    ''' <summary>
    ''' On Error Resume Next makes any failing statement be skipped, with execution continuing at
    ''' the next one.
    ''' </summary>
    Public Function AddXiLiang(ByVal jiemianID As Integer, ByVal cailiaoID As Integer) As Integer
        On Error Resume Next
        Dim ii, jj As Integer
        SectionCoordinate(jiemianID, 1)
        For ii = 1 To HXLCLZS
            ' A match needs exact Double equality on columns 4, 1, 2, 5 and 6; columns 3 and 7 are
            ' not compared.
            If jiemianID = HXLCLXXD(ii, 4) And SEG(cailiaoID, 2) = HXLCLXXD(ii, 1) And SEG(cailiaoID, 3) = HXLCLXXD(ii, 2) _
            And IYY(0) = HXLCLXXD(ii, 5) And IZZ(0) = HXLCLXXD(ii, 6) Then
                SectionCoordinate(1, 1)
                Return ii
            End If
        Next

        ReDim AHXLCLXXD(HXLCLZS, 7)
        AHXLCLZS = HXLCLZS
        ' Array assignment shares the reference, so AHXLCLXXD names the same array as HXLCLXXD;
        ' the ReDim below, without Preserve, gives HXLCLXXD a fresh zero-filled array while
        ' AHXLCLXXD keeps the old rows to copy back.
        AHXLCLXXD = HXLCLXXD
        ReDim HXLCLXXD(HXLCLZS + 1, 7)
        For ii = 1 To HXLCLZS
            For jj = 1 To 7
                HXLCLXXD(ii, jj) = AHXLCLXXD(ii, jj)
            Next
        Next
        HXLCLXXD(HXLCLZS + 1, 1) = SEG(cailiaoID, 2)
        HXLCLXXD(HXLCLZS + 1, 2) = SEG(cailiaoID, 3)
        HXLCLXXD(HXLCLZS + 1, 3) = TKZ(0)
        HXLCLXXD(HXLCLZS + 1, 4) = jiemianID
        HXLCLXXD(HXLCLZS + 1, 5) = IYY(0)
        HXLCLXXD(HXLCLZS + 1, 6) = IZZ(0)
        ' Column 7 is the sum of columns 5 and 6, e.g. IYY(0) 2.0 and IZZ(0) 3.0 give 5.0; with 4
        ' existing rows this becomes row 5 and 5 is returned.
        HXLCLXXD(HXLCLZS + 1, 7) = IZZ(0) + IYY(0)
        HXLCLZS = HXLCLZS + 1
        SectionCoordinate(1, 1)
        Return HXLCLZS

    End Function

    ''' <summary>
    ''' Returns the largest SSC row-1 value minus the smallest, taken over the points of section
    ''' JieMianHao whose row-2 value is exactly 0. Values -1.5, 0 and 2.0 give 3.5. With no such
    ''' point, bottomPointX(1) is out of range.
    ''' </summary>
    Public Function ComputerJieMianDiBuKuan(ByVal JieMianHao As Integer) As Double
        Dim ii, KuDianShu, ss As Integer
        Dim minX, maxX As Double
        Dim bottomPointX() As Double
        Dim sectionPoints(,) As Double
        ss = 0
        ' Points of all sections lie one after another in the SSC columns, JVS(k) of them for
        ' section k, so ss is this section's offset; with JVS(1) = 4 and JVS(2) = 5, section 3
        ' starts at SSC column 10.
        For ii = 1 To JieMianHao - 1
            ss = ss + JVS(ii)
        Next
        ReDim sectionPoints(JVS(JieMianHao), 2)
        For ii = 1 To JVS(JieMianHao)
            sectionPoints(ii, 1) = SSC(1, ss + ii)
            sectionPoints(ii, 2) = SSC(2, ss + ii)
        Next
        ' Counting first lets bottomPointX be sized exactly before the second pass fills it;
        ' KuDianShu starts at the Integer default 0.
        For ii = 1 To JVS(JieMianHao)
            If sectionPoints(ii, 2) = 0 Then
                KuDianShu = KuDianShu + 1
            End If
        Next
        ReDim bottomPointX(KuDianShu)
        KuDianShu = 0
        For ii = 1 To JVS(JieMianHao)
            If sectionPoints(ii, 2) = 0 Then
                KuDianShu = KuDianShu + 1
                bottomPointX(KuDianShu) = sectionPoints(ii, 1)
            End If
        Next
        minX = bottomPointX(1)
        maxX = bottomPointX(1)
        For ii = 1 To KuDianShu
            If minX > bottomPointX(ii) Then minX = bottomPointX(ii)
            If maxX < bottomPointX(ii) Then maxX = bottomPointX(ii)
        Next
        Return maxX - minX
    End Function

    ''' <summary>
    ''' Returns the SEG row holding 0.2 × 10^9 (200,000,000) in columns 1 and 2, 0 in column 3 and
    ''' 0.00001 in column 4, appending such a row when none matches.
    ''' </summary>
    Public Function addaonecmcailiao() As Integer
        Dim ii, jj As Integer
        ReDim ASEG(JM0, 5)
        On Error Resume Next
        For ii = 1 To JM0
            If SEG(ii, 1) = 0.2 * 1000 * 1000 * 1000 And SEG(ii, 2) = 0.2 * 1000 * 1000 * 1000 And SEG(ii, 3) = 0 And SEG(ii, 4) = 0.00001 Then
                Return ii

            End If
        Next
        ' ASEG now names the same array as SEG, so the ReDim below leaves the old rows in ASEG;
        ' the new SEG has columns 0–5, but only 1–4 are filled and column 5 stays 0.
        ASEG = SEG
        ReDim SEG(JM0 + 1, 5)
        For ii = 1 To JM0
            For jj = 1 To 4
                SEG(ii, jj) = ASEG(ii, jj)

            Next
        Next

        SEG(JM0 + 1, 1) = 0.2 * 1000 * 1000 * 1000
        SEG(JM0 + 1, 2) = 0.2 * 1000 * 1000 * 1000
        SEG(JM0 + 1, 3) = 0
        SEG(JM0 + 1, 4) = 0.00001
        JM0 = JM0 + 1
        Return JM0
    End Function

    ''' <summary>
    ''' Same find-or-append as addaonecmcailiao, but with 2000 in columns 1 and 2.
    ''' </summary>
    Public Function addaonecmcailiao2() As Integer
        Dim ii, jj As Integer
        ReDim ASEG(JM0, 5)
        On Error Resume Next
        For ii = 1 To JM0
            If SEG(ii, 1) = 2000 And SEG(ii, 2) = 2000 And SEG(ii, 3) = 0 And SEG(ii, 4) = 0.00001 Then
                Return ii

            End If
        Next
        ASEG = SEG
        ReDim SEG(JM0 + 1, 5)
        For ii = 1 To JM0
            For jj = 1 To 4
                SEG(ii, jj) = ASEG(ii, jj)

            Next
        Next

        SEG(JM0 + 1, 1) = 2000
        SEG(JM0 + 1, 2) = 2000
        SEG(JM0 + 1, 3) = 0
        SEG(JM0 + 1, 4) = 0.00001
        JM0 = JM0 + 1
        Return JM0
    End Function

    ''' <summary>
    ''' Maps grade string CH to values for SEG columns 1–4, then finds or appends that row and
    ''' returns its index. Under the default binary string comparison, an unlisted string such as
    ''' "c30" keeps the C15 values set above.
    ''' </summary>
    Public Function AddCailiao(ByVal CH As String) As Integer
        Dim EE1, EE2, PP, HH As Double
        EE1 = 22000
        EE2 = 22000
        PP = 24.0
        HH = 0.00001

        On Error Resume Next
        Select Case CH
            Case "C15"
                EE1 = 22000
                EE2 = 22000
                PP = 24.0
                HH = 0.00001

            Case "C20"
                EE1 = 25500
                EE2 = 25500
                PP = 24.5
                HH = 0.00001

            Case "C25"
                EE1 = 28000
                EE2 = 28000
                PP = 25.0
                HH = 0.00001

            Case "C30"
                EE1 = 30000
                EE2 = 30000
                PP = 25.5
                HH = 0.00001

            Case "C35"
                EE1 = 31500
                EE2 = 31500
                PP = 26.0
                HH = 0.00001

            Case "C40"
                EE1 = 32500
                EE2 = 32500
                PP = 26.0
                HH = 0.00001
            Case "C45"
                EE1 = 33500
                EE2 = 33500
                PP = 26.0
                HH = 0.00001
            Case "C50"
                EE1 = 34500
                EE2 = 34500
                PP = 26.0
                HH = 0.00001
            Case "C55"
                EE1 = 35500
                EE2 = 35500
                PP = 26.0
                HH = 0.00001
            Case "C60"
                EE1 = 36000
                EE2 = 36000
                PP = 26.0
                HH = 0.00001
            Case "C65"
                EE1 = 36500
                EE2 = 36500
                PP = 26.0
                HH = 0.00001
            Case "C70"
                EE1 = 37000
                EE2 = 37000
                PP = 26.0
                HH = 0.00001
            Case "C75"
                EE1 = 37500
                EE2 = 37500
                PP = 26.0
                HH = 0.00001
            Case "C80"
                EE1 = 38000
                EE2 = 38000
                PP = 26.0
                HH = 0.00001
            Case "Q235"
                EE1 = 206000
                EE2 = 206000
                PP = 78.5
                HH = 0.000012
            Case "Q345"
                EE1 = 206000
                EE2 = 206000
                PP = 78.5
                HH = 0.000012
            Case "Q390"
                EE1 = 206000
                EE2 = 206000
                PP = 78.5
                HH = 0.000012
            Case "Q420"
                EE1 = 206000
                EE2 = 206000
                PP = 78.5
                HH = 0.000012
            Case "f1860"
                EE1 = 195000
                EE2 = 195000
                PP = 78.5
                HH = 0.000012
            Case "f1770"
                EE1 = 195000
                EE2 = 195000
                PP = 78.5
                HH = 0.000012
            Case "f1670"
                EE1 = 195000
                EE2 = 195000
                PP = 78.5
                HH = 0.000012
            Case "f1570"
                EE1 = 195000
                EE2 = 195000
                PP = 78.5
                HH = 0.000012
            Case "f1470"
                EE1 = 195000
                EE2 = 195000
                PP = 78.5
                HH = 0.000012
            Case "f930"
                EE1 = 195000
                EE2 = 195000
                PP = 78.5
                HH = 0.000012
            Case "f785"
                EE1 = 195000
                EE2 = 195000
                PP = 78.5
                HH = 0.000012
            Case "f540"
                EE1 = 195000
                EE2 = 195000
                PP = 78.5
                HH = 0.000012

        End Select
        Dim ii, jj As Integer
        For ii = 1 To JM0
            ' Grades with identical values share one row: after AddCailiao("Q235"),
            ' AddCailiao("Q420") returns the same index, and all the f grades likewise map to a
            ' single row.
            If EE1 = SEG(ii, 1) And EE2 = SEG(ii, 2) And PP = SEG(ii, 3) And HH = SEG(ii, 4) Then
                Return ii
            End If
        Next


        ' As in the other Add functions, ASEG shares the SEG reference, so the ReDim gives SEG a
        ' new array while ASEG keeps the old rows.
        ASEG = SEG
        ReDim SEG(JM0 + 1, 5)

        For ii = 1 To JM0
            For jj = 1 To 4
                SEG(ii, jj) = ASEG(ii, jj)

            Next
        Next

        SEG(JM0 + 1, 1) = EE1
        SEG(JM0 + 1, 2) = EE2
        SEG(JM0 + 1, 3) = PP
        SEG(JM0 + 1, 4) = HH
        JM0 = JM0 + 1
        Return JM0

    End Function
End Module
