' Loads a model data file, already open on file number f, into the module's shared global counters
' and arrays. The reader is chosen from the file name's extension: five kinds of file go to their
' own readers, and GDA files are parsed here, branching on which version marker appears in the
' title line. The GDA parse follows a fixed sequence: header counts, then integer tables, then
' real-valued blocks, then an optional tail section. Counts read earlier size the arrays read
' later, so the order of reads must match the file exactly. A bad tail falls back to the defaults
' at L2, any other read error ends at L4 with a message, and normal completion passes through L3
' for the final adjustments.
Imports System.Data.SqlClient
Imports Microsoft.Office.Interop

Partial Module READWRITE
    ''' <summary>
    ''' f must be the number of a file already opened for sequential input. The routine closes it
    ''' only on the L4 error path, so after a normal return the caller still owns the open file. An
    ''' error handler is installed only on the GDA branch, so errors raised inside the delegated
    ''' readers are not caught here and pass to the caller.
    ''' </summary>
    Public Sub READDATAFILE(ByVal f As Integer)
        Dim i, j, k1, j1 As Integer
        Dim DataString1, datastring2 As String
        Dim datasingle As Single
        Dim i1 As Integer
        ' jz, r2, jz2 and r3 only receive per-span values in the pre-V8.8 block, where they are
        ' read and then dropped. rwidth, dragongate and datasingle play the same role for single
        ' fields that are skipped.
        Dim jz(), r2(), jz2(), r3() As Single
        Dim rwidth As Single
        Dim dragongate As Integer
        ' c holds the mean of SCAA columns 6 and 7 during the single-type SCAA conversion near the
        ' end.
        Dim c As Single
        ' h keeps the JCS value read from a V9.1+ file while JCS is temporarily replaced by JST0 -
        ' 1 for parsing.
        Dim h As Integer

        ' The extension tests run one after another with no ElseIf, so when a name contains
        ' several markers the last matching test wins. When none matches, FilePattern keeps
        ' whatever value it had before the call. Only the all-upper and all-lower spellings are
        ' tested, so a name ending in .Gda matches neither .gda nor .GDA; .TMP and .SBA are tested
        ' in upper case only.
        If InStr(filename, ".TMP") > 0 Then
            FilePattern = 0
        End If
        If InStr(filename, ".SBA") > 0 Then
            FilePattern = 0
        End If
        If InStr(filename, ".QJC") > 0 Then
            FilePattern = 0
        End If
        If InStr(filename, ".qjc") > 0 Then
            FilePattern = 0
        End If
        If InStr(filename, ".gda") > 0 Then
            FilePattern = 1
        End If
        If InStr(filename, ".GDA") > 0 Then
            FilePattern = 1
        End If
        If InStr(filename, ".qjx") > 0 Then
            FilePattern = 2
        End If
        If InStr(filename, ".QJX") > 0 Then
            FilePattern = 2
        End If
        If InStr(filename, "SBCCW.OUT") > 0 Then
            FilePattern = 4
        End If
        If InStr(filename, "sbccw.out") > 0 Then
            FilePattern = 4
        End If
        If InStr(filename, ".blt") > 0 Then
            FilePattern = 5
        End If
        If InStr(filename, ".BLT") > 0 Then
            FilePattern = 5
        End If
        If InStr(filename, ".dbs") > 0 Then
            FilePattern = 6
        End If
        If InStr(filename, ".DBS") > 0 Then
            FilePattern = 6
        End If
        ' DESCRIB is cleared so that a title left over from an earlier load cannot leak into this
        ' file's version tests or its error message.
        DESCRIB = Nothing
        SectZH_YN = True

        ' For .blt files the first line is consumed here, so the chosen reader starts at the
        ' second line. FRE2012 anywhere in that line raises NodeMax to 20000, and any of the three
        ' version tags selects READALTAVELFILE2 instead of READALTAVELFILE.
        If FilePattern = 5 Then
            DataString1 = LineInput(f)
            k1 = Len(DataString1)
            If InStr(DataString1, "FRE2012") > 0 Then
                NodeMax = 20000
            End If
            If (InStr(DataString1, "V1.0.3.1") > 0 Or InStr(DataString1, "V2.0.1") > 0 Or InStr(DataString1, "V2.0.2") > 0) Then
                READALTAVELFILE2(f)
            Else
                READALTAVELFILE(f)
            End If
        ElseIf FilePattern = 6 Then
            READDBSFILE(f)
        ElseIf FilePattern = 0 Then
            ' QJC-type files (.TMP, .SBA, .QJC) are read and then passed through ChangeXL. QCLS
            ' and JBHZZS are created afterwards, with upper bound HZGKZS as set by that reader, so
            ' they have HZGKZS + 1 elements.
            READQLJCFILE(f)
            ChangeXL()
            QCLS = New Integer(HZGKZS) {}
            JBHZZS = New Integer(HZGKZS) {}
        ElseIf FilePattern = 2 Then
            READQJXDATAFILE(f)
        ElseIf FilePattern = 4 Then
            READSBCCDATAFILE(f)
        Else
            ' Only this branch installs an error handler, and any later read failure jumps to L4
            ' unless a later On Error statement redirects it. A FilePattern other than 1 that
            ' reaches this Else reads nothing and goes straight on to L3.
            On Error GoTo L4
            If FilePattern = 1 Then
                ' The twelve markers are found anywhere in the title line with InStr and are
                ' listed in ascending version order. Most tests below are written as "none of
                ' VJGWn..VJGW12 present", which means the title is older than marker n. A title
                ' with none of the markers follows the oldest layout.
                Dim VJGW1, VJGW2, VJGW3, VJGW4, VJGW5, VJGW6, VJGW7, VJGW8, VJGW9, VJGW10, VJGW11, VJGW12 As String
                VJGW1 = "Version = 7."
                VJGW2 = "Version = 8."
                VJGW3 = "Version 8."
                VJGW4 = "Version V8.5"
                VJGW5 = "Version V8.6"
                VJGW6 = "Version V8.8"
                VJGW7 = "Version V8.9"
                VJGW8 = "Version V9.0"
                VJGW9 = "Version V9.1"
                VJGW10 = "Version V9.2"
                VJGW11 = "Version V9.5"
                VJGW12 = "Version V9.6"
                DESCRIB = LineInput(f)
                ' V10.0 files are read entirely by READGQJS10FILE. Afterwards the counts that this
                ' reader does not fill are set to zero, and their arrays are re-created with a
                ' single element at index 0, so later loops from 1 to 0 find empty but consistent
                ' data.
                If InStr(DESCRIB, "Version V10.0") > 0 Then
                    READGQJS10FILE(f)
                    JC0 = 0
                    QMXHLZS = 0
                    ZCHGJYZS = 0
                    HZGKZS = 0
                    CDZS = 0
                    GKCD = New Integer(HZGKZS) {}
                    CedianXXD = New Single(CDZS, 4) {}
                    CedianXXI = New Integer(CDZS) {}
                    CedianXXG = New Integer(CDZS) {}
                    CedianXXS = New String(CDZS) {}
                    CedianRes = New Single(CDZS) {}
                    JFQYZS = 0
                    ' The FJED and JSCB tables are re-created only when the delegated reader left
                    ' those counts positive; otherwise the existing arrays are kept.
                    If FJED > 0 Then
                        FQMXDYXXI = New Integer(FJED, 3) {}
                        FQMXDYXXD = New Single(FJED, 2) {}
                    End If
                    If JSCB > 0 Then
                        SSCL = New Single(JSCB) {}
                        LSDYXXI = New Integer(JSCB) {}
                        LSDYXXD = New Single(JSCB, 4) {}
                    End If
                    ' Each element whose column 10 value is at most JST0 and whose column 11 value
                    ' is greater than JST0 gets column 6 set to 1. This path then exits directly,
                    ' so it skips everything at L3: ChangeGda, CHANGE_BKD_ZZD and the floor on
                    ' QMXHXFDSHU.
                    For i = 1 To JE0
                        If JEOR(i, 10) <= JST0 And JEOR(i, 11) > JST0 Then
                            JEOR(i, 6) = 1
                        End If
                    Next
                    Exit Sub
                ElseIf InStr(DESCRIB, "Version V9.7") > 0 Then
                    READGQJS97FILE(f)
                    QMXHLZS = 0
                    ZCHGJYZS = 0
                    HZGKZS = 0
                    CDZS = 0
                    CedianXXD = New Single(CDZS, 4) {}
                    CedianXXI = New Integer(CDZS) {}
                    CedianXXG = New Integer(CDZS) {}
                    CedianXXS = New String(CDZS) {}
                    CedianRes = New Single(CDZS) {}
                    JFQYZS = 0
                    If FJED > 0 Then
                        FQMXDYXXI = New Integer(FJED, 3) {}
                        FQMXDYXXD = New Single(FJED, 2) {}
                    End If
                    If JSCB > 0 Then
                        SSCL = New Single(JSCB) {}
                        LSDYXXI = New Integer(JSCB) {}
                        LSDYXXD = New Single(JSCB, 4) {}
                    End If
                    For i = 1 To JE0
                        If JEOR(i, 10) <= JST0 And JEOR(i, 11) > JST0 Then
                            JEOR(i, 6) = 1
                        End If
                    Next
                Else

                    ' V9.3 titles are cut to 70 characters and given the V9.2 marker, so all later
                    ' tests parse them with the V9.2 layout. V9L titles get the V9.6 marker
                    ' appended. They therefore follow the V9.6 layout, except where a test looks
                    ' for "Version V9L" itself.
                    If InStr(DESCRIB, "Version V9.3") > 0 Then
                        DESCRIB = Mid(DESCRIB, 1, 70) & VJGW10
                    End If
                    If InStr(DESCRIB, "Version V9L") > 0 Then
                        DESCRIB = DESCRIB & VJGW12
                    End If
                    ' Header block. Each IREADLN call closes one record, and fields that share
                    ' that record are read with IREAD; every table below uses the same pattern.
                    ' Here JOUT(1) to JOUT(22) share a record and JOUT(23) closes it.
                    JBGN = IREADLN(f)
                    JEND = IREADLN(f)
                    JHZB = IREADLN(f)
                    JHZE = IREADLN(f)
                    For i = 1 To 22
                        JOUT(i) = IREAD(f)
                    Next
                    JOUT(23) = IREADLN(f)

                    JGXS = IREADLN(f)
                    JXGF = IREADLN(f)
                    ' Any nonzero JXGF becomes 2, so later tests only distinguish zero from
                    ' nonzero.
                    If (JXGF <> 0) Then JXGF = 2
                    JPRC = IREADLN(f)
                    ' A title carrying none of the markers forces JPRC to 1, whatever the file
                    ' held.
                    If InStr(DESCRIB, VJGW1) = 0 And InStr(DESCRIB, VJGW2) = 0 And
                    InStr(DESCRIB, VJGW3) = 0 And InStr(DESCRIB, VJGW4) = 0 And
                    InStr(DESCRIB, VJGW5) = 0 And InStr(DESCRIB, VJGW6) = 0 And
                    InStr(DESCRIB, VJGW7) = 0 And InStr(DESCRIB, VJGW8) = 0 And InStr(DESCRIB, VJGW9) = 0 _
                    And InStr(DESCRIB, VJGW10) = 0 And InStr(DESCRIB, VJGW11) = 0 And InStr(DESCRIB, VJGW12) = 0 Then
                        JPRC = 1
                    End If
                    ' These counts size nearly every array read later, so the reads must stay in
                    ' exactly this order.
                    JE0 = IREADLN(f)
                    JLB = IREADLN(f)
                    JL0 = IREADLN(f)
                    JED = IREADLN(f)
                    JS0 = IREADLN(f)
                    JM0 = IREADLN(f)
                    JST0 = IREADLN(f)
                    JSTUB = IREADLN(f)
                    JCO0 = IREADLN(f)
                    JC0 = IREADLN(f)
                    JCV0 = IREADLN(f)
                    JGSY = IREADLN(f)
                    JSIP = IREADLN(f)
                    JSYF = IREADLN(f)
                    JGAQDJ = IREADLN(f)
                    ' JCS decides how many JTST1 values are read below (JCS + 1 of them) and
                    ' whether the stage times are generated at the end.
                    JCS = IREADLN(f)

                    ' For V9.1 and newer titles, the file's JCS is saved in h and replaced by JST0
                    ' - 1, so the JTST1 record below is read as exactly JST0 values. The saved
                    ' value is put back near the end of the Input branch.
                    If InStr(DESCRIB, VJGW9) > 0 Or InStr(DESCRIB, VJGW10) > 0 Or
                       InStr(DESCRIB, VJGW11) > 0 Or InStr(DESCRIB, VJGW12) > 0 Then
                        h = JCS
                        JCS = JST0 - 1
                    End If
                    ' JAUTO > 0 later enables the JPQ record and the JNL0 skip on old titles. On
                    ' the unmarked-title branch it also enables the SETA1 block.
                    JAUTO = IREADLN(f)
                    ' JNL0 is stored only in titles older than the "Version 8." marker, for
                    ' example V7 or "Version = 8.". For newer titles it keeps its previous value.
                    If InStr(DESCRIB, VJGW3) = 0 And InStr(DESCRIB, VJGW4) = 0 And
                     InStr(DESCRIB, VJGW5) = 0 And InStr(DESCRIB, VJGW6) = 0 And InStr(DESCRIB, VJGW7) = 0 _
                     And InStr(DESCRIB, VJGW8) = 0 And InStr(DESCRIB, VJGW9) = 0 And InStr(DESCRIB, VJGW10) = 0 And
                     InStr(DESCRIB, VJGW11) = 0 And InStr(DESCRIB, VJGW12) = 0 Then JNL0 = IREADLN(f)
                    JLD0 = IREADLN(f)
                    JVET = IREADLN(f)
                    JSCB = IREADLN(f)
                    ' A JSCB below 1 is clamped to 0, so the JSCB-based sizes and loops below
                    ' start from zero.
                    If JSCB < 1 Then
                        JSCB = 0
                    End If
                    JC0S = IREADLN(f)
                    JSQFF = IREADLN(f)
                    JSDWZ = IREADLN(f)
                    ' The JSDWZ value just read is always replaced: 2 for a title with no marker
                    ' and 1 for any marked title.
                    If Not (InStr(DESCRIB, VJGW1) > 0 Or
                InStr(DESCRIB, VJGW2) > 0 Or InStr(DESCRIB, VJGW3) > 0 Or
                InStr(DESCRIB, VJGW4) > 0 Or InStr(DESCRIB, VJGW5) > 0 Or
                InStr(DESCRIB, VJGW6) > 0 Or InStr(DESCRIB, VJGW7) > 0 Or
                InStr(DESCRIB, VJGW8) > 0 Or InStr(DESCRIB, VJGW9) > 0 Or
                InStr(DESCRIB, VJGW10) > 0 Or InStr(DESCRIB, VJGW11) > 0 Or InStr(DESCRIB, VJGW12) > 0) Then
                        JSDWZ = 2
                    Else
                        JSDWZ = 1
                    End If
                    ZZM = RREAD(f)

                    On Error GoTo L0
                    ' YXXJZQD and YXXJZZD are optional. They default to 0.0, and a failed read
                    ' jumps to L0 with the defaults kept.
                    YXXJZQD = 0.0
                    YXXJZZD = 0.0
                    YXXJZQD = RREAD(f)
                    YXXJZZD = RREAD(f)
L0:
                    ' On Error GoTo -1 ends the handled state left by a jump to L0. A further
                    ' error while still in that state would not be routed to L4.
                    On Error GoTo -1
                    On Error GoTo L4
                    ' The rest of the current line is discarded, so the next read starts on a
                    ' fresh line.
                    DataString1 = LineInput(f)
                    j = 1
                    ' V9.1+ files may hold an optional coefficient line, recognised by the 汽车荷载系数
                    ' label in the six characters starting at position 18. When the label is
                    ' present, the first 12 characters give QCHZXS and the next record gives
                    ' RQHZXS; for V9.1 only, one more value fills WDZYXS(0) and is copied to
                    ' entries 1 to 6. When the label is absent, the line just read is really
                    ' element record 1. In that case j = 2 and the coefficients default to 1.
                    If InStr(DESCRIB, VJGW9) > 0 Or InStr(DESCRIB, VJGW10) > 0 Or
                        InStr(DESCRIB, VJGW11) > 0 Or InStr(DESCRIB, VJGW12) > 0 Then

                        'READ汽车荷载系数等
                        DataString1 = LineInput(f)
                        datastring2 = Mid(DataString1, 18, 6)
                        If datastring2 = "汽车荷载系数" Then
                            QCHZXS = CInt(Mid(DataString1, 1, 12))
                            RQHZXS = RREADLN(f)
                            If InStr(DESCRIB, VJGW9) > 0 Then
                                WDZYXS(0) = RREADLN(f)
                                For i = 1 To 6
                                    WDZYXS(i) = WDZYXS(0)
                                Next i

                            End If
                        Else
                            j = 2
                            QCHZXS = 1
                            RQHZXS = 1
                            For i = 1 To 6
                                WDZYXS(i) = 1
                            Next i

                        End If
                    End If


                    On Error GoTo L4
                    ' FJED is what remains of JE0 after removing JED and JSCB. For example, JE0 =
                    ' 50, JED = 40 and JSCB = 4 give 6 rows for the FQMXDYXX tables, which are
                    ' filled from the tail section.
                    FJED = JE0 - JED - JSCB
                    If FJED > 0 Then
                        FQMXDYXXI = New Integer(FJED, 3) {}
                        FQMXDYXXD = New Single(FJED, 2) {}

                    End If
                    If JSCB > 0 Then
                        LSDYXXI = New Integer(JSCB) {}
                        LSDYXXD = New Single(JSCB, 4) {}
                    End If

                    ' ReDim without Preserve drops any data from a previous load, so these tables
                    ' start zeroed at their new sizes.
                    ReDim SEG(JM0, 5)
                    ReDim HNTBH(JM0)
                    ReDim HNTLQ(JM0)
                    ReDim JEOR(JE0, 18)
                    ReDim QMXHLJM(JED, 1)

                    ' The element record already held in DataString1 is split into eighteen fixed
                    ' 5-character fields: columns 1 to 18 come from characters 1-5, 6-10, and so
                    ' on up to 86-90. A line shorter than that makes CInt fail and jumps to L4.
                    If j = 2 Then
                        k1 = 1
                        i1 = 1
                        Do While i1 <= 18
                            JEOR(1, i1) = CInt(Mid(DataString1, k1, 5))
                            k1 = k1 + 5
                            i1 = i1 + 1
                        Loop

                        ' Column 6 of every element row is given a lower bound of 1.
                        If JEOR(1, 6) < 1 Then
                            JEOR(1, 6) = 1
                        End If
                    End If


                    ' Each element row is 17 IREAD fields followed by IREADLN for column 18. When
                    ' j = 2, row 1 was already taken from DataString1 and the loop starts at row
                    ' 2.
                    For i = j To JE0
                        For j1 = 1 To 17
                            JEOR(i, j1) = IREAD(f)
                        Next
                        JEOR(i, 18) = IREADLN(f)
                        If JEOR(i, 6) < 1 Then
                            JEOR(i, 6) = 1
                        End If
                    Next

                    ' JLBR has seven integers per row. Its columns 2 to 4 are counted later to
                    ' size SDKD.
                    ReDim JLBR(JLB, 7)
                    For i = 1 To JLB
                        For j1 = 1 To 6
                            JLBR(i, j1) = IREAD(f)
                        Next
                        JLBR(i, 7) = IREADLN(f)
                    Next

                    ' There is one JVS value per record. Their sum, JBV0, gives the number of SSC
                    ' rows.
                    ReDim JVS(JS0)
                    For i = 1 To JS0
                        JVS(i) = IREADLN(f)
                    Next

                    ' These JC0-sized arrays are created now and filled in the tail section of the
                    ' file.
                    ReDim yylpmcsI(JC0, 2)
                    ReDim yylpmcsR(JC0, 2)
                    ReDim JTCN(JC0, 8)
                    ReDim yylSTR(JC0)
                    If JC0 > 0 Then
                        For i = 1 To JC0
                            For j1 = 1 To 7
                                JTCN(i, j1) = IREAD(f)
                            Next
                            JTCN(i, 8) = IREADLN(f)
                            ' Three adjustments tie each JTCN row to the stage range. Column 1 is
                            ' raised to column 7. If column 8 is at most JST0 and column 1 does
                            ' not exceed it, column 1 moves to column 8 + 1. If column 7 is not
                            ' below such a column 8, column 7 becomes JST0 + 10. Example with JST0
                            ' = 5 and columns 1, 7, 8 = 1, 6, 4: column 1 becomes 6, and column 7
                            ' becomes 15.
                            If JTCN(i, 1) < JTCN(i, 7) Then
                                JTCN(i, 1) = JTCN(i, 7)
                            End If
                            If JTCN(i, 1) <= JTCN(i, 8) And JTCN(i, 8) <= JST0 Then
                                JTCN(i, 1) = JTCN(i, 8) + 1
                            End If
                            If JTCN(i, 7) >= JTCN(i, 8) And JTCN(i, 8) <= JST0 Then
                                JTCN(i, 7) = JST0 + 10
                            End If
                        Next
                    End If


                    ' JCV0 values are read as one record; with JCV0 = 0 nothing is read.
                    ReDim JNC0(JCV0)
                    If JCV0 > 0 Then
                        For i = 1 To JCV0 - 1
                            JNC0(i) = IREAD(f)
                        Next
                        JNC0(JCV0) = IREADLN(f)
                    End If

                    ' SXYYLI gets three integers per row here. SXYYLD is only sized now and gets
                    ' four values per row on the Input branch.
                    ReDim SXYYLI(JC0S, 3)
                    ReDim SXYYLD(JC0S, 4)
                    For i = 1 To JC0S
                        For j1 = 1 To 2
                            SXYYLI(i, j1) = IREAD(f)
                        Next

                        SXYYLI(i, 3) = IREADLN(f)
                    Next

                    ' JTST1 is sized with upper bound JST0 + 1 and receives JCS + 1 values into
                    ' indices 1 to JCS + 1, so JCS must not exceed JST0.
                    If JCS > 0 Then
                        ReDim JTST1(JST0 + 1)
                        For i = 1 To JCS
                            JTST1(i) = IREAD(f)
                        Next

                        JTST1(JCS + 1) = IREADLN(f)
                    End If

                    ' Titles older than "Version 8." carry one extra record of JCS integers, which
                    ' is read and dropped.
                    If InStr(DESCRIB, VJGW3) = 0 And InStr(DESCRIB, VJGW4) = 0 And
                        InStr(DESCRIB, VJGW5) = 0 And InStr(DESCRIB, VJGW6) = 0 And
                        InStr(DESCRIB, VJGW7) = 0 And InStr(DESCRIB, VJGW8) = 0 And InStr(DESCRIB, VJGW9) = 0 _
                        And InStr(DESCRIB, VJGW10) = 0 And InStr(DESCRIB, VJGW11) = 0 And InStr(DESCRIB, VJGW12) = 0 Then
                        If JCS > 0 Then
                            For i = 1 To JCS - 1
                                j1 = IREAD(f)
                            Next
                            j1 = IREADLN(f)
                        End If
                    End If
                    ' This block runs for titles older than V8.9, and also for V9L, whose appended
                    ' V9.6 marker makes the explicit V9L test necessary. Each element's value is
                    ' subtracted from JTST(JEOR(i, 10), 0), and the differences are summed into
                    ' HNTLQ at index JEOR(i, 5), with HNTBH counting the elements added. The loop
                    ' exits with i = JE0, so the two lines after it handle the last element, which
                    ' is read with IREADLN.
                    If InStr(DESCRIB, VJGW8) = 0 And InStr(DESCRIB, VJGW9) = 0 And InStr(DESCRIB, VJGW10) = 0 And
                    InStr(DESCRIB, VJGW11) = 0 And InStr(DESCRIB, VJGW12) = 0 Or InStr(DESCRIB, "Version V9L") > 0 Then
                        If JCS > 0 And JE0 > 0 Then
                            For i = 1 To JE0 - 1
                                j = IREAD(f)
                                HNTLQ(JEOR(i, 5)) = HNTLQ(JEOR(i, 5)) + JTST(JEOR(i, 10), 0) - j
                                HNTBH(JEOR(i, 5)) = HNTBH(JEOR(i, 5)) + 1
                            Next
                            j = IREADLN(f)
                            HNTLQ(JEOR(i, 5)) = HNTLQ(JEOR(i, 5)) + JTST(JEOR(i, 10), 0) - j
                            HNTBH(JEOR(i, 5)) = HNTBH(JEOR(i, 5)) + 1
                            ' Each sum is turned into an average rounded up. A total of 25 over 3
                            ' elements gives 25 Mod 3 = 1, so HNTLQ becomes 25 \ 3 + 1 = 9; a
                            ' total of 24 gives 8. Entries with no elements stay 0.
                            For i = 1 To JM0
                                If HNTBH(i) > 0 Then
                                    If HNTLQ(i) Mod HNTBH(i) = 0 Then
                                        j = 0
                                    Else
                                        j = 1
                                    End If
                                    If HNTBH(i) > 0 Then
                                        HNTLQ(i) = HNTLQ(i) \ HNTBH(i) + j
                                    Else
                                        HNTBH(i) = 3
                                    End If
                                End If
                            Next
                        End If
                    Else
                        ' V8.9 and newer titles, apart from V9L, store HNTLQ directly as JM0
                        ' values. The loop exits with i = JM0 for the closing IREADLN.
                        For i = 1 To JM0 - 1
                            HNTLQ(i) = IREAD(f)
                        Next
                        HNTLQ(i) = IREADLN(f)
                    End If

                    ' The per-stage arrays are created here. JTST1 is trimmed to upper bound JST0
                    ' with its values kept when it was read, and is created fresh otherwise. SLT
                    ' is created here only when JXGF is 0.
                    ReDim JTPSTR(JST0)
                    ReDim JTPQ(JST0, 4)
                    ReDim ShuChuKZ(JST0)
                    If JCS > 0 Then ReDim Preserve JTST1(JST0) Else ReDim JTST1(JST0)
                    If JXGF = 0 Then ReDim SLT(JST0)
                    If JST0 > 0 Then
                        ' Stage records 1 to JST0 - 1. For V9.5 and V9.6, each has four integers
                        ' followed by the stage name on the same line. If the trimmed remainder
                        ' still starts with the 19-character run of four zero fields, that run is
                        ' cut off and the rest, trimmed again, is kept as the name.
                        If InStr(DESCRIB, VJGW11) > 0 Or InStr(DESCRIB, VJGW12) > 0 Then
                            For i = 1 To JST0 - 1
                                For j1 = 1 To 4
                                    JTPQ(i, j1) = IREAD(f)
                                Next
                                JTPSTR(i) = LineInput(f)
                                JTPSTR(i) = Trim(JTPSTR(i))
                                j1 = Len(JTPSTR(i))
                                If Mid(JTPSTR(i), 1, 19) = "0     0     0     0" Then
                                    JTPSTR(i) = Mid(JTPSTR(i), 20, j1)
                                    JTPSTR(i) = Trim(JTPSTR(i))
                                End If
                            Next
                        Else
                            ' Other titles widen JTPQ to eight columns. Unmarked titles hold only
                            ' four integers per stage, and the name is generated from the stage
                            ' number followed by 阶段. Marked titles hold eight integers and take
                            ' the name from the rest of the line.
                            ReDim JTPQ(JST0, 8)
                            If InStr(DESCRIB, VJGW1) = 0 And
                            InStr(DESCRIB, VJGW2) = 0 And
                            InStr(DESCRIB, VJGW3) = 0 And InStr(DESCRIB, VJGW4) = 0 And
                            InStr(DESCRIB, VJGW5) = 0 And InStr(DESCRIB, VJGW6) = 0 And
                            InStr(DESCRIB, VJGW7) = 0 And InStr(DESCRIB, VJGW8) = 0 And InStr(DESCRIB, VJGW9) = 0 _
                             And InStr(DESCRIB, VJGW10) = 0 And InStr(DESCRIB, VJGW11) = 0 And InStr(DESCRIB, VJGW12) = 0 Then
                                For i = 1 To JST0 - 1
                                    For j1 = 1 To 3
                                        JTPQ(i, j1) = IREAD(f)
                                    Next
                                    JTPQ(i, 4) = IREADLN(f)
                                    JTPSTR(i) = "    " & i & "阶段"
                                Next
                            Else
                                For i = 1 To JST0 - 1
                                    For j1 = 1 To 8
                                        JTPQ(i, j1) = IREAD(f)
                                    Next
                                    JTPSTR(i) = LineInput(f)
                                    JTPSTR(i) = Trim(JTPSTR(i))
                                    j1 = Len(JTPSTR(i))
                                    If Mid(JTPSTR(i), 1, 19) = "0     0     0     0" Then
                                        JTPSTR(i) = Mid(JTPSTR(i), 20, j1)
                                        JTPSTR(i) = Trim(JTPSTR(i))
                                    End If
                                Next
                            End If
                        End If
                        ' Stage row JST0 is a totals record. Its four values become JSZS, JFBS,
                        ' JQPZS and JYDS, which size the JNR, JNQ, JQPS and JNT lists that follow.
                        ' With JST0 = 0 the four totals keep their previous values.
                        For j1 = 1 To 3
                            JTPQ(JST0, j1) = IREAD(f)
                        Next
                        JTPQ(JST0, 4) = IREADLN(f)
                        JSZS = JTPQ(JST0, 1)
                        JFBS = JTPQ(JST0, 2)
                        JQPZS = JTPQ(JST0, 3)
                        JYDS = JTPQ(JST0, 4)
                    End If

                    ' JNR, JQPS and JNT each hold their count of integers in one record, while JNQ
                    ' has one two-integer record per entry; a count of 0 reads nothing.
                    ReDim JNR(JSZS)
                    If JSZS > 0 Then
                        For i = 1 To JSZS - 1
                            JNR(i) = IREAD(f)
                        Next
                        JNR(JSZS) = IREADLN(f)
                    End If

                    ReDim JNQ(JFBS, 2)
                    If JFBS > 0 Then
                        For i = 1 To JFBS
                            JNQ(i, 1) = IREAD(f)
                            JNQ(i, 2) = IREADLN(f)
                        Next
                    End If

                    ReDim JQPS(JQPZS)
                    If JQPZS > 0 Then
                        For i = 1 To JQPZS - 1
                            JQPS(i) = IREAD(f)
                        Next
                        JQPS(JQPZS) = IREADLN(f)
                    End If

                    ' JNNT is the sum of the JNT values and gives the number of three-integer JEBE
                    ' rows. For example, JNT = {2, 3} gives five rows.
                    JNNT = 0
                    ReDim JNT(JYDS)
                    If JYDS > 0 Then
                        For i = 1 To JYDS - 1
                            JNT(i) = IREAD(f)
                        Next
                        JNT(JYDS) = IREADLN(f)
                        For i = 1 To JYDS
                            JNNT = JNNT + JNT(i)
                        Next
                    End If

                    ReDim JEBE(JNNT, 3)
                    If JNNT > 0 Then
                        For i = 1 To JNNT
                            JEBE(i, 1) = IREAD(f)
                            JEBE(i, 2) = IREAD(f)
                            JEBE(i, 3) = IREADLN(f)
                        Next
                    End If
                    ' JPQ is read when JAUTO > 0 or the title carries any of the markers VJGW1 to
                    ' VJGW10. V9.5 and V9.6 titles with JAUTO <= 0 skip it and keep the previous
                    ' JPQ contents, which later size SPXS and decide whether SDPQ is read.
                    If JAUTO > 0 Or Not (InStr(DESCRIB, VJGW1) = 0 And
               InStr(DESCRIB, VJGW2) = 0 And InStr(DESCRIB, VJGW3) = 0 And
               InStr(DESCRIB, VJGW4) = 0 And InStr(DESCRIB, VJGW5) = 0 And
               InStr(DESCRIB, VJGW6) = 0 And InStr(DESCRIB, VJGW7) = 0 And
               InStr(DESCRIB, VJGW8) = 0 And InStr(DESCRIB, VJGW9) = 0 And
               InStr(DESCRIB, VJGW10) = 0) Then
                        For j1 = 1 To 4
                            JPQ(j1) = IREAD(f)
                        Next
                        JPQ(5) = IREADLN(f)
                    End If

                    ' In titles older than "Version 8.", when JAUTO > 0 or a V7 or "Version = 8."
                    ' marker is present, a record of JNL0 integers is read and discarded.
                    If InStr(DESCRIB, VJGW3) = 0 And InStr(DESCRIB, VJGW4) = 0 And
                       InStr(DESCRIB, VJGW5) = 0 And InStr(DESCRIB, VJGW6) = 0 And
                       InStr(DESCRIB, VJGW7) = 0 And InStr(DESCRIB, VJGW8) = 0 And InStr(DESCRIB, VJGW9) = 0 _
                       And InStr(DESCRIB, VJGW10) = 0 And InStr(DESCRIB, VJGW11) = 0 And InStr(DESCRIB, VJGW12) = 0 Then
                        If (JAUTO > 0 Or Not (InStr(DESCRIB, VJGW1) = 0 And
                     InStr(DESCRIB, VJGW3) = 0 And
                     InStr(DESCRIB, VJGW2) = 0)) Then
                            For i = 1 To JNL0 - 1
                                j1 = IREAD(f)
                            Next
                            j1 = IREADLN(f)
                        End If
                    End If

                    ' JNCO rows hold 17 integers for V9.2, V9.5 and V9.6, and 13 otherwise. The
                    ' array is always sized for 17 columns so that both layouts fit.
                    If JCO0 > 0 Then
                        If InStr(DESCRIB, VJGW11) > 0 Or
                      InStr(DESCRIB, VJGW10) > 0 Or InStr(DESCRIB, VJGW12) > 0 Then
                            j = 17
                        Else
                            j = 13
                        End If
                        ReDim JNCO(JCO0, 17)
                        For i = 1 To JCO0
                            For j1 = 1 To j - 1
                                JNCO(i, j1) = IREAD(f)
                            Next

                            JNCO(i, j) = IREADLN(f)
                        Next

                        ' For 13-field rows, columns 11 to 13 are shifted right by one, working
                        ' downward from 13 so that nothing is overwritten before it is copied, and
                        ' column 11 is zeroed. A row with a, b, c in columns 11 to 13 ends with 0,
                        ' a, b, c in columns 11 to 14, which matches the 17-field layout.
                        If Not (InStr(DESCRIB, VJGW11) > 0 Or
                            InStr(DESCRIB, VJGW10) > 0 Or InStr(DESCRIB, VJGW12) > 0) Then
                            For i = 1 To JCO0
                                For j1 = 13 To 11 Step -1
                                    JNCO(i, j1 + 1) = JNCO(i, j1)
                                Next

                                JNCO(i, 11) = 0
                            Next
                        End If
                    End If

                    ' Titles older than V8.6 carry, when JSCB > 1, JSCB records of two integers,
                    ' which are read into JECL and dropped.
                    If InStr(DESCRIB, VJGW5) = 0 And
                        InStr(DESCRIB, VJGW6) = 0 And InStr(DESCRIB, VJGW7) = 0 And
                        InStr(DESCRIB, VJGW8) = 0 And InStr(DESCRIB, VJGW9) = 0 _
                        And InStr(DESCRIB, VJGW10) = 0 And InStr(DESCRIB, VJGW11) = 0 And InStr(DESCRIB, VJGW12) = 0 Then
                        If JSCB > 1 Then
                            For i = 1 To JSCB
                                JECL = IREAD(f)
                                JECL = IREADLN(f)
                            Next
                        End If
                    End If

                    ' JLD0 is forced to 0 when JAUTO <= 0 and any of the markers VJGW1 to VJGW10
                    ' is present, so those files read no JNDL0 list. Otherwise JNDL0 takes JLD0
                    ' values in one record.
                    If JLD0 > 0 And JAUTO <= 0 And Not (InStr(DESCRIB, VJGW1) = 0 And
                        InStr(DESCRIB, VJGW2) = 0 And InStr(DESCRIB, VJGW3) = 0 And
                        InStr(DESCRIB, VJGW4) = 0 And InStr(DESCRIB, VJGW5) = 0 And
                        InStr(DESCRIB, VJGW6) = 0 And InStr(DESCRIB, VJGW7) = 0 And
                        InStr(DESCRIB, VJGW8) = 0 And InStr(DESCRIB, VJGW9) = 0 _
                        And InStr(DESCRIB, VJGW10) = 0) Then
                        JLD0 = 0
                    End If
                    ReDim JNDL0(JLD0)
                    For i = 1 To JLD0 - 1
                        JNDL0(i) = IREAD(f)
                    Next
                    If (JLD0 > 0) Then JNDL0(JLD0) = IREADLN(f)
                    ' PCMType is sized from JGSY but read (JGSY integers in one record) only for
                    ' V8.6 and newer. Older files leave it zero, unless the SCAA conversion
                    ' further down sets PCMType(1).
                    ReDim PCMType(JGSY)
                    If InStr(DESCRIB, VJGW6) > 0 Or InStr(DESCRIB, VJGW7) > 0 Or
                        InStr(DESCRIB, VJGW8) > 0 Or InStr(DESCRIB, VJGW9) > 0 Or
                       InStr(DESCRIB, VJGW10) > 0 Or
                       InStr(DESCRIB, VJGW11) > 0 Or InStr(DESCRIB, VJGW12) > 0 Then
                        For i = 1 To JGSY - 1
                            PCMType(i) = IREAD(f)
                        Next
                        If JGSY > 0 Then PCMType(JGSY) = IREADLN(f)
                    End If
                    ' V9L files then hold one whole line per stage, which is stored in ShuChuKZ.
                    If InStr(DESCRIB, "Version V9L") > 0 Then
                        ReDim ShuChuKZ(JST0)
                        For i = 1 To JST0
                            ShuChuKZ(i) = 1
                            ShuChuKZ(i) = LineInput(f)
                        Next
                    End If

                    ' Titles with no marker are read on this branch using RREAD and RREADLN, one
                    ' record per line. Any marked title takes the Else branch instead. This branch
                    ' contains no GoTo L3, so it always continues into L2 and ends with the L2
                    ' defaults.
                    If InStr(DESCRIB, VJGW1) = 0 And InStr(DESCRIB, VJGW2) = 0 And
                        InStr(DESCRIB, VJGW3) = 0 And InStr(DESCRIB, VJGW4) = 0 And
                        InStr(DESCRIB, VJGW5) = 0 And InStr(DESCRIB, VJGW6) = 0 And
                        InStr(DESCRIB, VJGW7) = 0 And InStr(DESCRIB, VJGW8) = 0 And InStr(DESCRIB, VJGW9) _
                        = 0 And InStr(DESCRIB, VJGW10) = 0 And InStr(DESCRIB, VJGW11) = 0 And InStr(DESCRIB, VJGW12) = 0 Then
                        ' JBV0 totals the JVS entries. SSC is laid out as SSC(field, row), with
                        ' three reals per row.
                        JBV0 = 0

                        For i = 1 To JS0
                            JBV0 = JBV0 + JVS(i)
                        Next

                        ReDim SSC(3, JBV0)

                        For i = 1 To JBV0
                            For j1 = 1 To 2
                                SSC(j1, i) = RREAD(f)
                            Next

                            SSC(3, i) = RREADLN(f)
                        Next

                        ' JS0 pairs of reals follow here and are dropped.
                        For i = 1 To JS0
                            datasingle = RREAD(f)
                            datasingle = RREADLN(f)
                        Next

                        ' SXZ holds JE0 + JLB rows of eight reals, and JE1 keeps that total.
                        JE1 = JE0 + JLB
                        ReDim SXZ(JE1, 8)

                        For i = 1 To JE1
                            For j1 = 1 To 7
                                SXZ(i, j1) = RREAD(f)
                            Next

                            SXZ(i, 8) = RREADLN(f)
                        Next


                        ' Unmarked files give four SEG values per row and no HNTBH value, so HNTBH
                        ' is set to 30 for every row. This replaces any averages computed above.
                        For i = 1 To JM0
                            For j1 = 1 To 3
                                SEG(i, j1) = RREAD(f)
                            Next

                            SEG(i, 4) = RREADLN(f)
                            HNTBH(i) = 30
                        Next


                        ' SCIP takes four reals per JSIP row. JYYL is only sized here.
                        ReDim SCIP(JSIP, 4)
                        ReDim JYYL(JSIP)
                        If JSIP > 0 Then
                            For i = 1 To JSIP
                                For j1 = 1 To 3
                                    SCIP(i, j1) = RREAD(f)
                                Next

                                SCIP(i, 4) = RREADLN(f)
                            Next
                        End If

                        FilePattern = 3

                        If JC0 > 0 Then
                            ReDim STCN(JC0, 3)

                            For i = 1 To JC0
                                For j1 = 1 To 2
                                    STCN(i, j1) = RREAD(f)
                                Next
                                STCN(i, 3) = RREADLN(f)
                            Next
                        End If

                        ' SCAA rows have eight reals in this layout. The array is sized for twelve
                        ' columns, the widest layout on the Input branch.
                        ReDim SCAA(JGSY, 12)

                        If JGSY > 0 Then
                            For i = 1 To JGSY
                                For j1 = 1 To 7
                                    SCAA(i, j1) = RREAD(f)
                                Next

                                SCAA(i, 8) = RREADLN(f)
                            Next
                        End If

                        ReDim STCS(JM0, 5)

                        If JM0 > 0 Then
                            For i = 1 To JM0
                                For j1 = 1 To 4
                                    STCS(i, j1) = RREAD(f)
                                Next

                                STCS(i, 5) = RREADLN(f)
                            Next
                        End If

                        ' JSZ1 adds column 1 of stage records 1 to JST0 - 1 and every JNR entry,
                        ' and gives the number of STP1 rows. For example, stage values {2, 1} and
                        ' JNR = {3} give six rows. JBD1, JRY1 and JQQ1 below are built the same
                        ' way from columns 2, 3 and 4 together with JNQ and JQPS.
                        JSZ1 = 0

                        For i = 1 To JST0 - 1
                            JSZ1 = JSZ1 + JTPQ(i, 1)
                        Next

                        For i = 1 To JSZS
                            JSZ1 = JSZ1 + JNR(i)
                        Next

                        ReDim STP1(JSZ1, 5)

                        If JSZ1 > 0 Then
                            For i = 1 To JSZ1
                                For j1 = 1 To 4
                                    STP1(i, j1) = RREAD(f)
                                Next
                                STP1(i, 5) = RREADLN(f)
                            Next
                        End If

                        JBD1 = 0

                        For i = 1 To JST0 - 1
                            JBD1 = JBD1 + JTPQ(i, 2)
                        Next

                        For i = 1 To JFBS
                            JBD1 = JBD1 + JNQ(i, 1)
                        Next

                        ReDim SEX1(JBD1, 2)

                        If JBD1 > 0 Then
                            For i = 1 To JBD1
                                SEX1(i, 1) = RREAD(f)
                                SEX1(i, 2) = RREADLN(f)
                            Next
                        End If

                        JRY1 = 0

                        For i = 1 To JST0 - 1
                            JRY1 = JRY1 + JTPQ(i, 3)
                        Next

                        For i = 1 To JFBS
                            JRY1 = JRY1 + JNQ(i, 2)
                        Next

                        ReDim SRYFP1(JRY1, 5)

                        If JRY1 > 0 Then
                            For i = 1 To JRY1
                                For j1 = 1 To 4
                                    SRYFP1(i, j1) = RREAD(f)
                                Next

                                SRYFP1(i, 5) = RREADLN(f)
                            Next
                        End If

                        ' JQQ1 adds absolute values, so a negative entry in column 4 or in JQPS
                        ' still adds its magnitude in SLF1 rows.
                        JQQ1 = 0

                        For i = 1 To JST0 - 1
                            JQQ1 = JQQ1 + Math.Abs(JTPQ(i, 4))
                        Next
                        For i = 1 To JQPZS
                            JQQ1 = JQQ1 + Math.Abs(JQPS(i))
                        Next
                        ReDim SLF1(JQQ1, 4)
                        If JQQ1 > 0 Then
                            For i = 1 To JQQ1
                                For j1 = 1 To 3
                                    SLF1(i, j1) = RREAD(f)
                                Next

                                SLF1(i, 4) = RREADLN(f)
                            Next
                        End If

                        ' JNTV is the sum of JEBE column 3 and gives the number of sttb pairs.
                        JNTV = 0

                        For i = 1 To JNNT
                            JNTV = JNTV + JEBE(i, 3)
                        Next

                        ReDim sttb(JNTV, 2)

                        If JNTV > 0 Then
                            For i = 1 To JNTV
                                sttb(i, 1) = RREAD(f)
                                sttb(i, 2) = RREADLN(f)
                            Next
                        End If

                        ReDim SXET1(JVET)
                        ReDim SETA1(JVET, 6)

                        ' No marker is present on this branch, so the version part of this test
                        ' reduces to false and only JAUTO matters. SETA1 is read only when JVET >
                        ' 0 and JAUTO > 0: first the column 6 values, one per record, then columns
                        ' 1 to 5 for each row.
                        If JVET > 0 And (JAUTO > 0 Or Not (InStr(DESCRIB, VJGW1) = 0 And
                                                      InStr(DESCRIB, VJGW2) = 0 And
                                                      InStr(DESCRIB, VJGW3) = 0 And
                                                      InStr(DESCRIB, VJGW4) = 0 And
                                                      InStr(DESCRIB, VJGW5) = 0 And
                                                      InStr(DESCRIB, VJGW6) = 0 And
                                                      InStr(DESCRIB, VJGW7) = 0 And
                                                      InStr(DESCRIB, VJGW8) = 0) And
                                                      InStr(DESCRIB, VJGW9) = 0 And InStr(DESCRIB, VJGW10) = 0 And
                                                      InStr(DESCRIB, VJGW11) = 0 And InStr(DESCRIB, VJGW12) = 0) Then
                            For i = 1 To JVET
                                SETA1(i, 6) = RREADLN(f)
                            Next

                            For i = 1 To JVET
                                For j1 = 1 To 4
                                    SETA1(i, j1) = RREAD(f)
                                Next
                                SETA1(i, 5) = RREADLN(f)
                            Next
                        End If

                        ' SPXS is laid out as SPXS(field, row), with JPQ(3) rows of two reals.
                        ReDim SPXS(2, JPQ(3))

                        If JPQ(3) > 0 Then
                            For i = 1 To JPQ(3)
                                SPXS(1, i) = RREAD(f)

                                SPXS(2, i) = RREADLN(f)
                            Next
                        End If

                        ReDim SDPQ(13)

                        ' The thirteen SDPQ values, one per record, are present only when JPQ(1)
                        ' is 30.
                        If JPQ(1) = 30 Then

                            For j1 = 1 To 13
                                SDPQ(j1) = RREADLN(f)
                            Next
                        End If

                        ReDim SSCL(JSCB)

                        ' SSCL is read one value per record only when JGXS = 6 and JSCB > 1. SLT
                        ' below takes JST0 - 1 values in one record, and only when JXGF = 0 and
                        ' there are at least two stages.
                        If JGXS = 6 And JSCB > 1 Then
                            For i = 1 To JSCB
                                SSCL(i) = RREADLN(f)
                            Next
                        End If

                        ReDim SLT(JST0)

                        If JXGF = 0 And JST0 > 1 Then
                            For j1 = 1 To JST0 - 2
                                SLT(j1) = RREAD(f)
                            Next
                            SLT(JST0 - 1) = RREADLN(f)
                        End If

                        ' JDRD counts how many values in columns 2 to 4 of JLBR exceed 2, and that
                        ' many SDKD values follow, one per record. For example, a row holding 1,
                        ' 3, 4 in those columns adds two.
                        JDRD = 0

                        For i = 1 To JLB
                            For j1 = 2 To 4
                                If JLBR(i, j1) > 2 Then
                                    JDRD = JDRD + 1
                                End If
                            Next
                        Next

                        If JDRD > 0 Then
                            ReDim SDKD(JDRD)

                            For i = 1 To JDRD
                                SDKD(i) = RREADLN(f)
                            Next

                        End If
                        ' The range is taken from column 1 of the first SXZ row and column 5 of
                        ' row JED. This replaces anything read from the header.
                        YXXJZQD = SXZ(1, 1)
                        YXXJZZD = SXZ(JED, 5)
                    Else
                        ' This branch reads each block field by field with Input, which moves
                        ' across line ends by itself. After the first record of a block, the rest
                        ' of that line is skipped with LineInput, so extra text may follow the
                        ' first record only. One whole line is skipped before SSC.
                        DataString1 = LineInput(f)
                        JBV0 = 0
                        For i = 1 To JS0
                            JBV0 = JBV0 + JVS(i)
                        Next

                        ReDim SSC(3, JBV0)

                        For i = 1 To JBV0
                            For j1 = 1 To 3
                                Input(f, SSC(j1, i))
                            Next

                            If i = 1 Then DataString1 = LineInput(f)
                        Next
                        ' V9.1 and newer titles add an SBC block of four values for each of the
                        ' JED rows. Titles older than "Version 8." instead hold JS0 pairs, which
                        ' are read into rwidth and dropped. Other versions have neither.
                        If InStr(DESCRIB, VJGW9) > 0 Or InStr(DESCRIB, VJGW10) > 0 Or
                            InStr(DESCRIB, VJGW11) > 0 Or InStr(DESCRIB, VJGW12) > 0 Then
                            ReDim SBC(JED, 4)
                            For i = 1 To JED
                                For j1 = 1 To 4
                                    Input(f, SBC(i, j1))
                                Next j1
                                If i = 1 Then DataString1 = LineInput(f)
                            Next i
                        Else
                            If InStr(DESCRIB, VJGW3) = 0 And InStr(DESCRIB, VJGW4) = 0 And
                               InStr(DESCRIB, VJGW5) = 0 And InStr(DESCRIB, VJGW6) = 0 And
                               InStr(DESCRIB, VJGW7) = 0 And
                               InStr(DESCRIB, VJGW8) = 0 Then
                                For i = 1 To JS0
                                    Input(f, rwidth)
                                    Input(f, rwidth)
                                    If i = 1 Then DataString1 = LineInput(f)
                                Next i
                            End If
                        End If
                        JE1 = JE0 + JLB
                        ReDim SXZ(JE1, 8)

                        For i = 1 To JE1
                            For j1 = 1 To 8
                                Input(f, SXZ(i, j1))
                            Next
                            If i = 1 Then DataString1 = LineInput(f)
                        Next

                        ' V8.6 and newer titles store five SEG values plus an HNTBH value per row.
                        ' Older titles store four, which leaves SEG column 5 and HNTBH as they
                        ' were set above.
                        If InStr(DESCRIB, VJGW6) > 0 Or
                            InStr(DESCRIB, VJGW7) > 0 Or
                           InStr(DESCRIB, VJGW8) > 0 Or
                           InStr(DESCRIB, VJGW9) > 0 Or
                           InStr(DESCRIB, VJGW10) > 0 Or
                           InStr(DESCRIB, VJGW11) > 0 Or InStr(DESCRIB, VJGW12) > 0 Then
                            j = 5
                        Else
                            j = 4
                        End If
                        For i = 1 To JM0
                            For j1 = 1 To j
                                Input(f, SEG(i, j1))
                            Next
                            If j = 5 Then
                                Input(f, HNTBH(i))
                            End If
                            If i = 1 Then DataString1 = LineInput(f)
                        Next
                        ReDim SCIP(JSIP, 4)
                        ReDim JYYL(JSIP)
                        If JSIP > 0 Then
                            For i = 1 To JSIP
                                For j1 = 1 To 4
                                    Input(f, SCIP(i, j1))
                                Next
                                If i = 1 Then DataString1 = LineInput(f)
                            Next
                        End If
                        ' STCN, three values per row, exists only in titles older than "Version
                        ' 8."; newer files leave STCN as it was.
                        If InStr(DESCRIB, VJGW3) = 0 And InStr(DESCRIB, VJGW4) = 0 And
                            InStr(DESCRIB, VJGW5) = 0 And InStr(DESCRIB, VJGW6) = 0 And
                           InStr(DESCRIB, VJGW7) = 0 And InStr(DESCRIB, VJGW8) = 0 And
                           InStr(DESCRIB, VJGW9) = 0 And InStr(DESCRIB, VJGW10) = 0 And
                           InStr(DESCRIB, VJGW11) = 0 And InStr(DESCRIB, VJGW12) = 0 Then
                            If JC0 > 0 Then
                                ReDim STCN(JC0, 3)
                                For i = 1 To JC0
                                    For j1 = 1 To 3
                                        Input(f, STCN(i, j1))
                                    Next
                                    If i = 1 Then DataString1 = LineInput(f)
                                Next
                            End If
                        End If

                        For i = 1 To JC0S
                            For j1 = 1 To 4
                                Input(f, SXYYLD(i, j1))
                            Next
                            If i = 1 Then DataString1 = LineInput(f)
                        Next

                        ' The SCAA row width depends on the version: 8 fields by default, 10 for
                        ' V8.6 and V8.8, and 12 for V8.9 and newer.
                        ReDim SCAA(JGSY, 12)
                        If JGSY > 0 Then
                            j = 8
                            If InStr(DESCRIB, VJGW6) > 0 Or InStr(DESCRIB, VJGW7) > 0 Then
                                j = 10
                            End If
                            If InStr(DESCRIB, VJGW8) > 0 _
                                Or InStr(DESCRIB, VJGW9) > 0 Or InStr(DESCRIB, VJGW10) > 0 _
                                Or InStr(DESCRIB, VJGW11) > 0 Or InStr(DESCRIB, VJGW12) > 0 Then
                                j = 12
                            End If
                            For i = 1 To JGSY
                                For j1 = 1 To j
                                    Input(f, SCAA(i, j1))
                                Next
                                If i = 1 Then DataString1 = LineInput(f)
                            Next
                        End If

                        ReDim STCS(JM0, 5)
                        If JM0 > 0 Then
                            ' While STCS is read, j tracks the largest STCS(i, 1) over all rows,
                            ' which sizes the GDHNT tables below.
                            j = 0
                            For i = 1 To JM0
                                For j1 = 1 To 5
                                    Input(f, STCS(i, j1))
                                Next
                                If i = 1 Then DataString1 = LineInput(f)
                                If j < STCS(i, 1) Then j = STCS(i, 1)
                            Next
                        End If

                        ' When JOUT(12) = 4, row i carries STCS(i, 1) entries stored from index 0,
                        ' and the arrays get upper bound (maximum - 1). Example: STCS values {3,
                        ' 5} give an upper bound of 4; row 1 fills indices 0 to 2 and row 2 fills
                        ' 0 to 4. Each entry has three values, or four for V9.5 and V9.6, where
                        ' GDHNTSS(i, 2, ·) is also read.
                        If JOUT(12) = 4 Then
                            j = j - 1
                            ReDim GDHNTTM(JM0, j), GDHNTSS(JM0, 2, j)
                            For i = 1 To JM0
                                j = STCS(i, 1)
                                For k1 = 1 To j
                                    Input(f, GDHNTTM(i, k1 - 1))
                                    Input(f, GDHNTSS(i, 0, k1 - 1))
                                    Input(f, GDHNTSS(i, 1, k1 - 1))
                                    If InStr(DESCRIB, VJGW11) > 0 _
                                    Or InStr(DESCRIB, VJGW12) > 0 Then
                                        Input(f, GDHNTSS(i, 2, k1 - 1))
                                    End If
                                    If i = 1 And k1 = 1 Then DataString1 = LineInput(f)
                                Next
                            Next
                        End If

                        ' The counts JSZ1, JBD1, JRY1, JQQ1 and JNTV are derived exactly as on the
                        ' other branch; only the reading differs. Rows here hold five STP1 fields,
                        ' two SEX1 fields, five SRYFP1 fields, four SLF1 fields and two sttb
                        ' fields.
                        JSZ1 = 0
                        For i = 1 To JST0 - 1
                            JSZ1 = JSZ1 + JTPQ(i, 1)
                        Next
                        For i = 1 To JSZS
                            JSZ1 = JSZ1 + JNR(i)
                        Next
                        ReDim STP1(JSZ1, 5)
                        If JSZ1 > 0 Then
                            For i = 1 To JSZ1
                                For j1 = 1 To 5
                                    Input(f, STP1(i, j1))
                                Next
                                If i = 1 Then DataString1 = LineInput(f)
                            Next
                        End If
                        JBD1 = 0
                        For i = 1 To JST0 - 1
                            JBD1 = JBD1 + JTPQ(i, 2)
                        Next
                        For i = 1 To JFBS
                            JBD1 = JBD1 + JNQ(i, 1)
                        Next
                        ReDim SEX1(JBD1, 2)
                        If JBD1 > 0 Then
                            For i = 1 To JBD1
                                For j1 = 1 To 2
                                    Input(f, SEX1(i, j1))
                                Next
                                If i = 1 Then DataString1 = LineInput(f)
                            Next
                        End If

                        JRY1 = 0
                        For i = 1 To JST0 - 1
                            JRY1 = JRY1 + JTPQ(i, 3)
                        Next
                        For i = 1 To JFBS
                            JRY1 = JRY1 + JNQ(i, 2)
                        Next
                        ReDim SRYFP1(JRY1, 5)
                        If JRY1 > 0 Then
                            For i = 1 To JRY1
                                For j1 = 1 To 5
                                    Input(f, SRYFP1(i, j1))
                                Next
                                If i = 1 Then DataString1 = LineInput(f)
                            Next
                        End If

                        JQQ1 = 0
                        For i = 1 To JST0 - 1
                            JQQ1 = JQQ1 + Math.Abs(JTPQ(i, 4))
                        Next
                        For i = 1 To JQPZS
                            JQQ1 = JQQ1 + Math.Abs(JQPS(i))
                        Next
                        ReDim SLF1(JQQ1, 4)
                        If JQQ1 > 0 Then
                            For i = 1 To JQQ1
                                For j1 = 1 To 4
                                    Input(f, SLF1(i, j1))
                                Next
                                If i = 1 Then DataString1 = LineInput(f)
                            Next
                        End If

                        JNTV = 0
                        For i = 1 To JNNT
                            JNTV = JNTV + JEBE(i, 3)
                        Next
                        ReDim sttb(JNTV, 2)
                        If JNTV > 0 Then
                            For i = 1 To JNTV
                                For j1 = 1 To 2
                                    Input(f, sttb(i, j1))
                                Next j1
                                If i = 1 Then DataString1 = LineInput(f)

                            Next
                        End If
                        ' On this branch SETA1 depends only on JVET > 0: the column 6 values come
                        ' first, then five values for each row.
                        If JVET > 0 Then
                            ReDim SXET1(JVET)
                            ReDim SETA1(JVET, 6)
                            For i = 1 To JVET
                                Input(f, SETA1(i, 6))
                                If i = 1 Then DataString1 = LineInput(f)
                            Next
                            For i = 1 To JVET
                                For j1 = 1 To 5
                                    Input(f, SETA1(i, j1))
                                Next
                                If i = 1 Then DataString1 = LineInput(f)
                            Next
                        End If

                        ReDim SPXS(2, JPQ(3))
                        If JPQ(3) > 0 Then
                            For i = 1 To JPQ(3)
                                For j1 = 1 To 2
                                    Input(f, SPXS(j1, i))
                                Next
                                If i = 1 Then DataString1 = LineInput(f)
                            Next
                        End If

                        ReDim SDPQ(13)
                        If JPQ(1) = 30 Then

                            For j1 = 1 To 13
                                Input(f, SDPQ(j1))
                                If j1 = 1 Then DataString1 = LineInput(f)
                            Next
                        End If

                        ' For JGXS = 6 and JSCB > 1, each SSCL entry is taken from a whole line
                        ' with LineInput. Titles older than V9.1 then hold one more value per
                        ' entry, which is read into datasingle and dropped.
                        ReDim SSCL(JSCB)
                        If JGXS = 6 And JSCB > 1 Then
                            For i = 1 To JSCB
                                SSCL(i) = LineInput(f)
                                If Not (InStr(DESCRIB, VJGW9) > 0 Or InStr(DESCRIB, VJGW10) > 0 Or
                                InStr(DESCRIB, VJGW11) > 0 Or InStr(DESCRIB, VJGW12) > 0) Then
                                    Input(f, datasingle)
                                End If
                                If i = 1 Then DataString1 = LineInput(f)
                            Next
                        End If

                        ReDim SLT(JST0)
                        ' SLT takes JST0 - 1 values, and then the rest of that line is skipped.
                        If JXGF = 0 And JST0 > 1 Then
                            For j1 = 1 To JST0 - 1
                                Input(f, SLT(j1))
                            Next
                            DataString1 = LineInput(f)
                        End If

                        JDRD = 0
                        For i = 1 To JLB
                            For j1 = 2 To 4
                                If JLBR(i, j1) > 2 Then
                                    JDRD = JDRD + 1
                                End If
                            Next
                        Next
                        ' SDKD is sized and read exactly as on the other branch, from the same
                        ' JDRD count.
                        ReDim SDKD(JDRD)
                        If JDRD > 0 Then
                            For i = 1 To JDRD
                                SDKD(i) = RREADLN(f)
                            Next
                        End If

                        If JSDWZ > 1 Then
                            JSDWZ = 1
                            For i = 1 To JM0
                                SEG(i, 1) = 0.005 * SEG(i, 1)
                                SEG(i, 2) = 0.005 * SEG(i, 2)
                                SEG(i, 3) = 10.0 * SEG(i, 3)
                            Next
                            For i = 1 To JGSY
                                SCAA(i, 3) = 0.005 * SCAA(i, 3)
                                SCAA(i, 4) = 0.005 * SCAA(i, 4)
                            Next
                            For i = 1 To JSZ1
                                For j1 = 3 To 5
                                    STP1(i, j1) = STP1(i, j1) * 10.0
                                Next
                            Next
                            For i = 1 To JBD1
                                SEX1(i, 2) = SEX1(i, 2) * 10.0
                            Next
                            For i = 1 To JRY1
                                For j1 = 2 To 5
                                    SRYFP1(i, j1) = SRYFP1(i, j1) * 10.0
                                Next
                            Next
                            JPQ(4) = 10 * JPQ(4)
                            JPQ(5) = 10 * JPQ(5)
                            For i = 1 To JPQ(3)
                                SPXS(1, i) = SPXS(1, i) * 10.0
                            Next
                            If JPQ(1) = 30 Then
                                For i = 1 To 5
                                    SDPQ(i) = SDPQ(i) * 10.0
                                Next
                            End If
                            For i = 1 To JSCB
                                SSCL(i) = SSCL(i) * 10.0
                            Next
                            j1 = 0
                            For i = 1 To JLB
                                If JLBR(i, 2) + JLBR(i, 3) + JLBR(i, 4) > 10 Then
                                    j1 = j1 + 1
                                    SDKD(j1) = 0.005 * SDKD(j1)
                                End If
                            Next
                        End If

                        ' V9.2, V9.5 and V9.6 store one WDZYXS value per record for each of the
                        ' JYDS entries. Other V9.1+ files keep the values set from the coefficient
                        ' line.
                        If InStr(DESCRIB, VJGW10) > 0 Or
                       InStr(DESCRIB, VJGW11) > 0 Or InStr(DESCRIB, VJGW12) > 0 Then
                            For i = 1 To JYDS
                                WDZYXS(i) = RREADLN(f)
                            Next
                        End If

                        ' When the two range values add up to less than SXZ(1, 5), the range is
                        ' rebuilt from SXZ. For example, both values left at 0.0 after a failed
                        ' read, with SXZ(1, 5) = 20, give 0 < 20, so the range becomes SXZ(1, 1)
                        ' to SXZ(JED, 5).
                        If YXXJZQD + YXXJZZD < SXZ(1, 5) Then
                            YXXJZQD = SXZ(1, 1)
                            YXXJZZD = SXZ(JED, 5)
                        End If
                        ' These three values come from column 18 of element rows 1 to 3, so the
                        ' file needs at least three element rows.
                        CHJXSH = JEOR(1, 18)
                        CHJXSH2 = JEOR(2, 18)
                        CJSKJ = JEOR(3, 18)
                        ' From here on, a read failure no longer shows the L4 message. Control
                        ' goes to L2, which installs a default alignment and zero counts, and the
                        ' load still finishes through L3.
                        On Error GoTo L2
                        LXJH.dxdzs = IREADLN(f)
                        ' The point count must be between 2 and 99 and the xzh values must
                        ' strictly increase; either violation also jumps to L2. For example, xzh =
                        ' 0, 50, 50 fails at the third point.
                        If LXJH.dxdzs < 2 Or LXJH.dxdzs > 99 Then GoTo L2
                        ' xzh, zgc and rbj are re-created with upper bound dxdzs and filled from
                        ' index 1, with one three-value record per point.
                        ReDim LXJH.xzh(LXJH.dxdzs), LXJH.zgc(LXJH.dxdzs), LXJH.rbj(LXJH.dxdzs)
                        For i = 1 To LXJH.dxdzs
                            LXJH.xzh(i) = RREAD(f)
                            LXJH.zgc(i) = RREAD(f)
                            LXJH.rbj(i) = RREADLN(f)
                        Next
                        For i = 2 To LXJH.dxdzs
                            If LXJH.xzh(i) <= LXJH.xzh(i - 1) Then GoTo L2
                        Next
                        ZZAQXS = RREADLN(f)
                        chicunwei = IREADLN(f)
                        chicunxs = RREADLN(f)
                        duich = IREADLN(f)
                        htbl = RREADLN(f)
                        zfgd = RREADLN(f)
                        ' Titles older than V8.8 hold two integers here, which are dropped; newer
                        ' titles hold chicunbz.
                        If InStr(DESCRIB, VJGW7) = 0 And InStr(DESCRIB, VJGW8) = 0 And
                             InStr(DESCRIB, VJGW9) = 0 And InStr(DESCRIB, VJGW10) = 0 And
                             InStr(DESCRIB, VJGW11) = 0 And InStr(DESCRIB, VJGW12) = 0 Then
                            dragongate = IREADLN(f)
                            dragongate = IREADLN(f)
                        Else
                            chicunbz = IREADLN(f)

                        End If
                        ' Pre-V8.8 block. It holds a dropped integer and real, then JS0 rows of
                        ' five reals, of which only zfbhd is kept. Next come hgbshu rows of 13
                        ' integers; their first values, hgbps, are summed into hgbwzzs, which is
                        ' the number of hgbwz values that follow, one per record.
                        If InStr(DESCRIB, VJGW7) = 0 And InStr(DESCRIB, VJGW8) = 0 And
                             InStr(DESCRIB, VJGW9) = 0 And InStr(DESCRIB, VJGW10) = 0 And
                             InStr(DESCRIB, VJGW11) = 0 And InStr(DESCRIB, VJGW12) = 0 Then
                            ReDim jz2(JS0), r3(JS0), jz(JS0), r2(JS0)
                            dragongate = IREADLN(f)
                            rwidth = RREADLN(f)
                            For i = 1 To JS0
                                zfbhd(i) = RREAD(f)
                                jz2(i) = RREAD(f)
                                r3(i) = RREAD(f)
                                jz(i) = RREAD(f)
                                r2(i) = RREADLN(f)
                            Next

                            hgbshu = IREADLN(f)
                            ReDim hgbcs(hgbshu, 12), hgbps(hgbshu)
                            If hgbshu > 0 Then
                                hgbwzzs = 0
                                For i = 1 To hgbshu
                                    hgbps(i) = IREAD(f)
                                    hgbwzzs = hgbwzzs + hgbps(i)
                                    For j1 = 1 To 11
                                        hgbcs(i, j1) = IREAD(f)
                                    Next
                                    hgbcs(i, 12) = IREADLN(f)
                                Next

                                ReDim hgbwz(hgbwzzs)
                                For i = 1 To hgbwzzs
                                    hgbwz(i) = RREADLN(f)
                                Next
                            End If

                        End If
                        ' Each chichaoshu row holds one integer followed by three reals.
                        chichaoshu = IREADLN(f)
                        ReDim chicaocsI(chichaoshu), chicaocsR(chichaoshu, 3)
                        If chichaoshu > 0 Then
                            For i = 1 To chichaoshu
                                chicaocsI(i) = IREAD(f)
                                chicaocsR(i, 1) = RREAD(f)
                                chicaocsR(i, 2) = RREAD(f)
                                chicaocsR(i, 3) = RREADLN(f)
                            Next
                        End If
                        ' Pre-V8.8 only: ylkshu rows of two integers, then ylkshu rows of four
                        ' reals, given as two separate blocks.
                        If InStr(DESCRIB, VJGW7) = 0 And
                               InStr(DESCRIB, VJGW8) = 0 And
                               InStr(DESCRIB, VJGW9) = 0 And
                               InStr(DESCRIB, VJGW10) = 0 And
                               InStr(DESCRIB, VJGW11) = 0 And InStr(DESCRIB, VJGW12) = 0 Then
                            ylkshu = IREADLN(f)
                            ReDim ylkcsI(ylkshu, 2), ylkcsR(ylkshu, 4)
                            If ylkshu > 0 Then
                                For i = 1 To ylkshu
                                    ylkcsI(i, 1) = IREAD(f)
                                    ylkcsI(i, 2) = IREADLN(f)
                                Next
                                For i = 1 To ylkshu
                                    For j1 = 1 To 3
                                        ylkcsR(i, j1) = RREAD(f)
                                    Next
                                    ylkcsR(i, 4) = RREADLN(f)
                                Next
                            End If
                        End If
                        ' For JC0 > 0, titles older than V8.6 hold four integers per row: the
                        ' third is dropped and the fourth is added to yylLXJHshu, which sizes the
                        ' yylLXJHcsR block read below. Newer titles hold two integers, so
                        ' yylLXJHshu stays 0 and no such block is read.
                        If JC0 > 0 Then
                            ReDim yylLXJHcsI(JC0)
                            yylLXJHshu = 0
                            If InStr(DESCRIB, VJGW6) = 0 And
                                InStr(DESCRIB, VJGW7) = 0 And
                                InStr(DESCRIB, VJGW8) = 0 And
                                InStr(DESCRIB, VJGW9) = 0 And InStr(DESCRIB, VJGW10) = 0 And
                                InStr(DESCRIB, VJGW11) = 0 And InStr(DESCRIB, VJGW12) = 0 Then
                                For i = 1 To JC0
                                    yylpmcsI(i, 1) = IREAD(f)
                                    yylpmcsI(i, 2) = IREAD(f)
                                    j = IREAD(f)
                                    yylLXJHcsI(i) = IREADLN(f)
                                    yylLXJHshu = yylLXJHshu + yylLXJHcsI(i)
                                Next
                            Else
                                For i = 1 To JC0
                                    yylpmcsI(i, 1) = IREAD(f)
                                    yylpmcsI(i, 2) = IREADLN(f)
                                Next
                            End If
                            ' V9.6 rows carry two reals for yylpmcsR. Older rows carry one real,
                            ' and the second column is set to 0.
                            If InStr(DESCRIB, VJGW12) > 0 Then
                                For i = 1 To JC0
                                    yylpmcsR(i, 0) = RREAD(f)
                                    yylpmcsR(i, 1) = RREADLN(f)
                                Next
                            Else
                                For i = 1 To JC0
                                    yylpmcsR(i, 0) = RREADLN(f)
                                    yylpmcsR(i, 1) = 0
                                Next
                            End If

                            If yylLXJHshu > 0 Then
                                ReDim yylLXJHcsR(yylLXJHshu, 3)
                                For i = 1 To yylLXJHshu
                                    yylLXJHcsR(i, 1) = RREAD(f)
                                    yylLXJHcsR(i, 2) = RREAD(f)
                                    yylLXJHcsR(i, 3) = RREADLN(f)
                                Next
                            End If
                        End If
                        JMTZS = IREADLN(f)
                        ' JMTZS rows of two integers fill JMTWZ and JMTFX.
                        ReDim JMTWZ(JMTZS), JMTFX(JMTZS)
                        If JMTZS > 0 Then
                            For i = 1 To JMTZS
                                JMTWZ(i) = IREAD(f)
                                JMTFX(i) = IREADLN(f)
                            Next
                        End If
                        LDSHU = IREADLN(f)
                        ReDim LDDYH(LDSHU)
                        If LDSHU > 0 Then
                            For i = 1 To LDSHU
                                LDDYH(i) = IREAD(f)
                            Next i

                        End If
                        ' The jdzs point count is checked against 2 to 99 in the same way as
                        ' dxdzs. The x, y, R, A1 and A2 arrays are not re-created here, so they
                        ' must already reach index jdzs.
                        LXJH.jdzs = IREADLN(f)
                        If LXJH.jdzs < 2 Or LXJH.jdzs > 99 Then GoTo L2
                        For i = 1 To LXJH.jdzs
                            LXJH.x(i) = RREAD(f)
                            LXJH.y(i) = RREAD(f)
                            LXJH.R(i) = RREAD(f)
                            LXJH.A1(i) = RREAD(f)
                            LXJH.A2(i) = RREADLN(f)
                        Next
                        ' Two records of five reals are read into rwidth and dropped.
                        rwidth = RREAD(f)
                        rwidth = RREAD(f)
                        rwidth = RREAD(f)
                        rwidth = RREAD(f)
                        rwidth = RREADLN(f)
                        rwidth = RREAD(f)
                        rwidth = RREAD(f)
                        rwidth = RREAD(f)
                        rwidth = RREAD(f)
                        rwidth = RREADLN(f)
                        ' HXLCLZS and ZCHGJYZS are read first, but their blocks come only after
                        ' the FJED and JSCB blocks.
                        HXLCLZS = IREAD(f)
                        ZCHGJYZS = IREAD(f)
                        ' FJED rows hold three integers followed by two reals, stored in the
                        ' tables sized right after FJED was computed.
                        If FJED > 0 Then
                            For i = 1 To FJED
                                For j1 = 1 To 3
                                    FQMXDYXXI(i, j1) = IREAD(f)
                                Next
                                FQMXDYXXD(i, 1) = RREAD(f)
                                FQMXDYXXD(i, 2) = RREADLN(f)
                            Next
                        End If
                        ' JSCB rows: the first integer goes to LSDYXXI, the next two are dropped,
                        ' and then four reals follow.
                        If JSCB > 0 Then
                            For i = 1 To JSCB
                                Input(f, LSDYXXI(i))
                                Input(f, j)
                                Input(f, j)
                                For j1 = 1 To 3
                                    LSDYXXD(i, j1) = RREAD(f)
                                Next
                                LSDYXXD(i, 4) = RREADLN(f)
                            Next
                        End If
                        If HXLCLZS > 0 Then
                            ReDim HXLCLXXD(HXLCLZS, 7)
                            For i = 1 To HXLCLZS
                                For j1 = 1 To 6
                                    HXLCLXXD(i, j1) = RREAD(f)
                                Next
                                HXLCLXXD(i, 7) = RREADLN(f)
                            Next
                        End If
                        If ZCHGJYZS > 0 Then
                            ' ZCHGJYXXD is sized for six columns, but each row fills only columns
                            ' 1 to 3.
                            ReDim ZCHGJYXXI(ZCHGJYZS, 2), ZCHGJYXXD(ZCHGJYZS, 6)
                            For i = 1 To ZCHGJYZS
                                For j1 = 1 To 2
                                    ZCHGJYXXI(i, j1) = IREAD(f)
                                Next
                                For j1 = 1 To 2
                                    ZCHGJYXXD(i, j1) = RREAD(f)
                                Next
                                ZCHGJYXXD(i, 3) = RREADLN(f)
                            Next
                        End If
                        JSFANGAN = IREADLN(f)
                        JST0D = IREADLN(f)
                        ZhenXingNumber = IREADLN(f)
                        QMXHXFDSHU = IREADLN(f)
                        QMXHXFDJU = RREADLN(f)
                        ' V8.6 and newer titles hold one more real here, which is dropped.
                        If InStr(DESCRIB, VJGW6) > 0 Or InStr(DESCRIB, VJGW7) > 0 Or InStr(DESCRIB, VJGW8) > 0 Or
                            InStr(DESCRIB, VJGW9) > 0 Or InStr(DESCRIB, VJGW10) > 0 Or
                            InStr(DESCRIB, VJGW11) > 0 Or InStr(DESCRIB, VJGW12) > 0 Then
                            rwidth = RREADLN(f)
                        End If
                        QMXHLZS = IREADLN(f)
                        ' Each QMXHLZS row holds a real into QMXHLZH and an integer into QMXHLCL.
                        ReDim QMXHLZH(QMXHLZS), QMXHLCL(QMXHLZS)
                        For i = 1 To QMXHLZS
                            QMXHLZH(i) = RREAD(f)
                            QMXHLCL(i) = IREADLN(f)
                        Next
                        ZLLDXJJD = RREADLN(f)
                        DAOJIAOCC = IREADLN(f)
                        ZIZHONG = IREADLN(f)
                        QMXLISANFA = IREADLN(f)
                        ' QMXLISANFA has a floor of 1, and a SHITIDYCC below 0.01 becomes 1, so
                        ' zero or near-zero values read from the file are replaced.
                        If QMXLISANFA < 1 Then QMXLISANFA = 1
                        LISANFA = IREADLN(f)
                        SHITIDYCC = RREADLN(f)
                        If SHITIDYCC < 0.01 Then
                            SHITIDYCC = 1
                        End If
                        ' From here on, errors are ignored. Each failing read is skipped, so a
                        ' file that ends early leaves JYYL and the KJLG tables partly filled,
                        ' without reaching L2.
                        On Error Resume Next
                        For i = 1 To JSIP
                            JYYL(i) = IREAD(f)
                        Next
                        ' ChangeG_Q always runs at this point. ChangeGJ96 runs for every title
                        ' except those carrying the V9.6 marker, which includes V9L.
                        ChangeG_Q()
                        If InStr(DESCRIB, VJGW12) = 0 Then ChangeGJ96()

                        ' KJLG block: one line is skipped, an integer i is read, and the first
                        ' eight characters of the next line give a second count. KJLGJM is the sum
                        ' of the two. For example, i = 2 and a line starting "       3" give
                        ' KJLGJM = 5.
                        datastring2 = LineInput(f)
                        i = IREADLN(f)
                        datastring2 = LineInput(f)
                        KJLGJM = CInt(Mid(datastring2, 1, 8))
                        KJLGJM = KJLGJM + i
                        ReDim KJLGXXSTR(KJLGJM), ElementXX2(KJLGJM, 2), SolidXXD2(KJLGJM, 6)

                        ' Each KJLG entry spans up to eleven lines. First comes a text line, then
                        ' three lines into ElementXX2 (skipped once the file has ended), then
                        ' seven lines converted with CInt into SolidXXD2.
                        For i = 1 To KJLGJM
                            KJLGXXSTR(i) = LineInput(f)
                            If Not EOF(f) Then
                                For j = 0 To 2
                                    ElementXX2(i, j) = LineInput(f)
                                Next
                            End If
                            For j = 0 To 6
                                SolidXXD2(i, j) = CInt(LineInput(f))
                            Next
                        Next

                        ' Titles older than V8.6 are converted by ChangeGJ. When JPRC > 1 and JGSY
                        ' > 1, the SCAA data is also collapsed into one type: JGSY becomes 1 and
                        ' JC0 becomes 0. Every SEG row takes SCAA(1, 2) in column 5, and HNTBH
                        ' takes SCAA(2, 1) as rounded by CInt.
                        If InStr(DESCRIB, VJGW6) = 0 And
                               InStr(DESCRIB, VJGW7) = 0 And
                               InStr(DESCRIB, VJGW8) = 0 And
                               InStr(DESCRIB, VJGW9) = 0 And InStr(DESCRIB, VJGW10) = 0 And
                                InStr(DESCRIB, VJGW11) = 0 And InStr(DESCRIB, VJGW12) = 0 Then
                            ChangeGJ(yylLXJHshu)
                            If JPRC > 1 And JGSY > 1 Then
                                JGSY = 1
                                JC0 = 0
                                For i = 1 To JM0
                                    SEG(i, 5) = SCAA(1, 2)
                                    HNTBH(i) = CInt(SCAA(2, 1))
                                Next

                                ' Row 1 of SCAA is rearranged in place, so the order of these
                                ' steps matters. The old columns 4 and 3 are first copied to 9 and
                                ' 10. Column 3 then takes the old column 5, and column 4 becomes
                                ' 0.65 times its old value. Column 2 becomes π/4 · c², the area of
                                ' a circle whose diameter c is the mean of columns 6 and 7 (c =
                                ' 0.015 gives about 1.767E-4). Column 1 becomes twice that, and
                                ' columns 5 to 8 get fixed values.
                                SCAA(1, 9) = SCAA(1, 4)
                                SCAA(1, 10) = SCAA(1, 3)
                                SCAA(1, 3) = SCAA(1, 5)
                                SCAA(1, 4) = 0.65 * SCAA(1, 4)
                                PCMType(1) = CInt(SCAA(2, 2))
                                c = 0.5 * (SCAA(1, 6) + SCAA(1, 7))
                                SCAA(1, 2) = 0.785398185253143 * c * c
                                SCAA(1, 1) = 2 * SCAA(1, 2)
                                SCAA(1, 5) = 0.035
                                SCAA(1, 6) = 0.35
                                SCAA(1, 7) = 0.006
                                SCAA(1, 8) = 0
                            End If
                        End If

                        ' When the file held no stage times (JCS = 0 and not V9L), JTST1 is filled
                        ' in steps of 10 from JTST1(0), and the last stage is set to 1500. For
                        ' JST0 = 4 on a fresh array this gives 10, 20, 30, 1500.
                        If JCS = 0 And InStr(DESCRIB, "Version V9L") <= 0 Then
                            For i = 1 To JST0 - 1
                                JTST1(i) = JTST1(i - 1) + 10
                            Next
                            JTST1(JST0) = 1500
                        End If

                        ' JCS is restored from h for V9.1 and newer titles, and set to 1000 for
                        ' older marked titles.
                        If InStr(DESCRIB, VJGW9) > 0 Or InStr(DESCRIB, VJGW10) > 0 Or
                        InStr(DESCRIB, VJGW11) > 0 Or InStr(DESCRIB, VJGW12) > 0 Then
                            JCS = h
                        Else
                            JCS = 1000
                        End If


                        ' The title is cut just before the first "vers" or "Vers" found at
                        ' positions 1 to Len - 7. For example, "Bridge A Version V9.2" keeps
                        ' "Bridge A ". If none is found, i ends at Len - 6 and all but the last
                        ' seven characters are kept; a title of seven characters or fewer becomes
                        ' empty. Titles shorter than 20 characters get a fixed label appended.
                        ' Both cases jump to L3, bypassing L2.
                        For i = 1 To Len(DESCRIB) - 7
                            If Mid(DESCRIB, i, 4) = "vers" Or Mid(DESCRIB, i, 4) = "Vers" Then
                                Exit For
                            End If
                        Next i
                        DESCRIB = Left(DESCRIB, i - 1)
                        If Len(DESCRIB) < 20 Then
                            DESCRIB = DESCRIB & "--桥梁结构检测分析系统    "
                            GoTo L3
                        Else
                            GoTo L3
                        End If
                    End If
' L2 is reached when the tail section fails its checks or a read fails under the L2 handler, and
' by falling through at the end of the unmarked-title branch. It builds a two-point alignment 10
' units beyond the first and last SXZ positions. With SXZ(1, 1) = 0 and SXZ(JED, 5) = 100, xzh
' becomes -10 and 110, and after RedimPingQuXiax the x points become -20 and 120.
L2:
                    LXJH.dxdzs = 2
                    ReDim LXJH.xzh(LXJH.dxdzs), LXJH.zgc(LXJH.dxdzs), LXJH.rbj(LXJH.dxdzs)
                    LXJH.xzh(1) = SXZ(1, 1) - 10
                    LXJH.zgc(1) = SXZ(1, 3)
                    LXJH.rbj(1) = 0
                    LXJH.xzh(2) = SXZ(JED, 5) + 10
                    LXJH.zgc(2) = SXZ(JED, 3)
                    LXJH.rbj(2) = 0
                    ZZAQXS = 1
                    LXJH.jdzs = 2
                    RedimPingQuXiax()
                    LXJH.x(1) = LXJH.xzh(1) - 10
                    LXJH.x(2) = LXJH.xzh(LXJH.dxdzs) + 10
                    If SHITIDYCC < 0.01 Then SHITIDYCC = 1
                    ' ChangeGJ runs here for titles older than V8.6, so those files are converted
                    ' whether or not their tail section was read. It is given yylLXJHshu before
                    ' that count is zeroed below.
                    If InStr(DESCRIB, VJGW6) = 0 And
                               InStr(DESCRIB, VJGW7) = 0 And
                               InStr(DESCRIB, VJGW8) = 0 And
                               InStr(DESCRIB, VJGW9) = 0 And InStr(DESCRIB, VJGW10) = 0 And
                               InStr(DESCRIB, VJGW11) = 0 And InStr(DESCRIB, VJGW12) = 0 Then ChangeGJ(yylLXJHshu)
                    ' All tail-section counts are zeroed, so later code finds the optional tables
                    ' empty. JSDWZ, JPRC, JGXS, JXGF and JSTUB get fixed values, and FilePattern =
                    ' 0 keeps ChangeGda from running at L3.
                    CHJXSH = 1
                    CHJXSH2 = 1
                    CJSKJ = 0
                    ZZAQXS = 1
                    chichaoshu = 0
                    JMTZS = 0
                    LDSHU = 0
                    JSDWZ = 2
                    hgbshu = 0
                    hgbwzzs = 0
                    chichaoshu = 0
                    ylkshu = 0
                    yylLXJHshu = 0
                    JMTZS = 0
                    LDSHU = 0
                    HXLCLZS = 0
                    ZCHGJYZS = 0
                    QMXHLZS = 0
                    KJLGJM = 0
                    JPRC = 1

                    YXXJZQD = SXZ(1, 1)
                    YXXJZZD = SXZ(JED, 5)
                    JGXS = 4
                    JXGF = 2
                    JSTUB = 1
                    FilePattern = 0

                End If

            End If
        End If
L3:
        ' Every path that reaches L3 gets a floor of 1 on QMXHXFDSHU. ChangeGda runs only when
        ' FilePattern is still 1, which is true after the marked-title Input branch and after
        ' V9.7, but not after L2. CHANGE_BKD_ZZD runs for all kinds of file.
        If (QMXHXFDSHU < 1) Then
            QMXHXFDSHU = 1
        End If
        If FilePattern = 1 Then
            ChangeGda()
        End If
        CHANGE_BKD_ZZD()
        Exit Sub
L4:
        ' Error exit for the GDA parse. A DAOJIAOCC outside 0 to 1 becomes 0.1. The next two
        ' lines, when present, are read only so that the message can show where parsing stopped.
        If DAOJIAOCC < 0 Or DAOJIAOCC > 1 Then DAOJIAOCC = 0.1
        If Not EOF(f) Then DESCRIB = LineInput(f)
        If Not EOF(f) Then DataString1 = LineInput(f)
        ' PROSTOP runs before the message, which asks the user to check the line before the two
        ' shown. The file is closed here, unlike after a normal load, and a SHITIDYCC below 0.005
        ' becomes 1.0.
        PROSTOP()
        MsgBox("读文件时出错,请查本文件" & DESCRIB & "和" & DataString1 & "行的前一行数据 ！", vbExclamation, "桥梁荷载试验分析系统——BLT")
        FileClose(f)
        If SHITIDYCC < 0.005 Then SHITIDYCC = 1.0
    End Sub


End Module
