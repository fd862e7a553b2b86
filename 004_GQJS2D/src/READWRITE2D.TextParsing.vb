' Turns plain text into numbers and back: splitting delimited strings into numeric arrays, taking
' a value between two marker characters, reading one token per line from an open file number,
' reading and rewriting key=value entries under bracketed section headers, and padding numbers to
' fixed widths. Most of the string parsers rely on kNstr, which gives a 1-based character position
' or one past the end, so a missing end marker stretches a slice to the end of the text. The array
' fillers store values from index 1, so arrays need room past the last value for the zero some of
' them append. Parsers that have an error handler return zero instead of raising.
Partial Module READWRITE2D
    ''' <summary>
    ''' Enumerates Win32_Process through WMI and returns True at the first process whose description
    ''' occurs in the file name. A WMI failure before any match lands in the handler while the flag
    ''' is still False.
    ''' </summary>
    Public Function CheckApplicationIsRun(ByVal szExeFileName As String) As Boolean
        On Error GoTo Err_Renamed
        ' Declared without types, so they are Object and every WMI call on them is late-bound.
        Dim objWMIService, objItem, objItems
        Dim bIsRuning As Boolean = False
        ' The "WinMgmts:" moniker binds to the local WMI service in its default namespace.
        objWMIService = GetObject("WinMgmts:")
        objItems = objWMIService.InstancesOf("Win32_Process")
        For Each objItem In objItems
            ' The test ignores case and checks whether a process description occurs inside
            ' the file name part of szExeFileName, so a path or a name with extension still matches.
            If (InStr(UCase(Mid(szExeFileName, InStrRev(szExeFileName, "\") + 1)), UCase(objItem.Description)) <> 0) Then
                bIsRuning = True
                If (objItems IsNot Nothing) Then
                    objItems = Nothing
                End If
                If (objWMIService IsNot Nothing) Then
                    objWMIService = Nothing
                End If
                Return bIsRuning
            End If
        Next

        If (objItems IsNot Nothing) Then
            objItems = Nothing
        End If
        If (objWMIService IsNot Nothing) Then
            objWMIService = Nothing
        End If
        Return bIsRuning
' Reached only through an error, since both normal paths have already returned.
Err_Renamed:
        If (objItems IsNot Nothing) Then
            objItems = Nothing
        End If
        If (objWMIService IsNot Nothing) Then
            objWMIService = Nothing
        End If
        Return bIsRuning
    End Function

    '> THIS PROCEDURE INPUTS REAL VARIABLES FROM AN INPUT STRING
    '先运行READASTRING. TD是要输入的实数型变量
    Public Sub str_DouAr_x(ByRef foc As String, ByRef TD() As Double, ByRef J1 As Integer)
        ' Splits foc on comma, lowercase x, space, CR, LF or tab and stores each token through
        ' CDbl in TD(1..J1). foc is ByRef and is consumed. Example: "1.5,2 3" gives TD(1..3) =
        ' 1.5, 2, 3, then TD(4) = 0 and J1 = 3.
        Dim j2 As Integer
        Dim s As String
        Dim TXes As Integer
        On Error GoTo Err_Renamed
        J1 = 0
        foc = Trim(foc)
        While Len(foc) > 0
            TXes = Len(foc)
            For j2 = 1 To TXes
                s = Mid(foc, j2, 1)
                ' When no delimiter is found, the For ends with j2 = TXes + 1, so the whole
                ' remainder is taken as the last token.
                If (s = "," Or s = "x" Or s = " " Or s = ChrW(13) Or s = vbLf Or s = vbTab) Then Exit For
            Next
            ' An empty token occurs when a delimiter comes first, as after ",,". It leaves j2 = 1
            ' and is skipped, so repeated delimiters add no zeros.
            If (j2 > 1) Then J1 = J1 + 1 : TD(J1) = CDbl(Mid(foc, 1, j2 - 1))
            ' j2 equals TXes only when the last character is a delimiter (for example "3x"), so
            ' nothing remains to parse.
            If (j2 = TXes) Then Exit While
            foc = Trim(Mid(foc, j2 + 1, TXes))
        End While
        ' The zero after the last value acts as an end marker, so TD must be sized at least J1 +
        ' 1.
        TD(J1 + 1) = 0.0#
        Exit Sub
Err_Renamed:
        TD(J1 + 1) = 0.0#
        Exit Sub
    End Sub
    '##########################################################################################################################################################
    Public Sub str_IntAr_x(ByRef foc As String, ByRef TD() As Integer, ByRef J1 As Integer)
        ' Same scan as str_DouAr_x, but tokens go through CInt. Fractional text is rounded to the
        ' nearest integer, with halves going to the even neighbour.
        Dim j2 As Integer
        Dim s As String
        Dim TXes As Integer
        On Error GoTo Err_Renamed
        J1 = 0
        foc = Trim(foc)
        While Len(foc) > 0
            TXes = Len(foc)
            For j2 = 1 To TXes
                s = Mid(foc, j2, 1)
                If (s = "," Or s = "x" Or s = " " Or s = ChrW(13) Or s = vbLf Or s = vbTab) Then Exit For
            Next
            If (j2 > 1) Then J1 = J1 + 1 : TD(J1) = CInt(Mid(foc, 1, j2 - 1))
            If (j2 = TXes) Then Exit While
            foc = Trim(Mid(foc, j2 + 1, TXes))
        End While
        TD(J1 + 1) = 0
        Exit Sub
Err_Renamed:
        TD(J1 + 1) = 0
        Exit Sub
    End Sub
    '##########################################################################################################################################################
    '> GETS THE FIRST OCCURENCE OF STR in CHARACTER>
    Public Function kNstr(ByVal CHRACTER As String, ByVal str As String) As Integer
        Dim n As Integer
        Dim LENGTH As Integer
        LENGTH = Len(CHRACTER)

        ' Compares one character at a time with the whole of str and returns at the first equal
        ' position.
        For n = 1 To LENGTH
            If (Mid(CHRACTER, n, 1) = str) Then
                kNstr = n
                Return kNstr
            End If
        Next n
        ' A miss returns one past the end, so a closing mark that is absent takes the text to the
        ' end. An empty CHRACTER gives 1, and only a single-character str can match.
        kNstr = LENGTH + 1
        Return kNstr
    End Function
    '##########################################################################################################################################################
    '~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~
    '~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~
    '> THIS PROCEDURE GETS A BLOCk of CHARACTERS
    Public Function str_str(ByVal CHRACTER As String, ByVal str1 As String, ByVal str2 As String) As String
        ' Returns the text strictly between the first str1 and the first str2, both found from the
        ' start. Example: "a[12]b" with "[" and "]" gives n = 3 and m = 5, hence "12". When str1
        ' is absent, or str2 comes before it, m is not above n and the result is "".
        Dim n, m As Integer
        n = kNstr(CHRACTER, str1) + 1
        m = kNstr(CHRACTER, str2)
        If (m > n) Then
            str_str = Mid(CHRACTER, n, m - n)
            Exit Function
        End If
        str_str = ""
    End Function
    '##########################################################################################################################################################
    '~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~
    '~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~
    '> THIS PROCEDURE GETS AN INTEGER
    Public Function str_int(ByVal CHRACTER As String, ByVal str1 As String, ByVal str2 As String) As Integer
        Dim n, m As Integer
        ' Any failure gives 0. That includes a missing str1, which makes the Mid length negative,
        ' an end marker before str1, and text that is not a number.
        On Error GoTo Err_Renamed
        n = kNstr(CHRACTER, str1) + 1
        m = kNstr(CHRACTER, str2)
        ' An empty str2 never matches, so the value runs to the end. For example, "N=12" with "="
        ' and "" gives n=3 and m=6, hence "12".
        If (str2 = "") Then
            m += 1
        End If
        str_int = CInt(Mid(CHRACTER, n, m - n))
        Exit Function
Err_Renamed:
        str_int = 0
        Exit Function
    End Function
    '##########################################################################################################################################################
    '~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~
    '~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~
    '> THIS PROCEDURE GETS A REAL NUMBER FROM CHARACTER>
    Public Function str_Dou(ByVal CHRACTER As String, ByVal str1 As String, ByVal str2 As String) As Double
        ' Unlike str_int, the end marker is searched only in the text after str1. Example:
        ' "X,Y=2.5," with "=" and "," gives n = 5 and CHA = "2.5,", so m = 3 and the result is
        ' 2.5. A missing str1 makes LENGTH negative, and the result is 0.
        Dim n, m, LENGTH As Integer
        Dim CHA As String
        On Error GoTo Err_Renamed
        n = kNstr(CHRACTER, str1) + 1
        LENGTH = Len(CHRACTER) - n + 1
        CHA = Mid(CHRACTER, n, LENGTH)
        m = kNstr(CHA, str2) - 1
        If (str2 = "") Then
            m = m + 1
        End If
        str_Dou = CDbl(Mid(CHA, 1, m))
        Exit Function
Err_Renamed:
        str_Dou = 0.0#
        Exit Function
    End Function
    '##########################################################################################################################################################
    '~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~
    '~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~
    Public Sub str_DouAr(ByVal CHRACTER As String, ByVal str1 As String, ByRef tm() As Double, ByRef km As Integer)
        ' Splits on the single character str1 into tm(1..km). Scanning starts at position 2, so
        ' the first character is never part of a value. For a separator other than space, the last
        ' character is also excluded, as with a wrapper such as "[1,2]". Example with " ": " 1.5
        ' 2" gives 1.5, then 2.
        Dim i, ii, iL As Integer
        On Error GoTo Err_Renamed
        ii = 2
        km = 0
        If (str1 = " ") Then
            iL = Len(CHRACTER) + 1
        Else
            iL = Len(CHRACTER) - 1
        End If
10:
        For i = ii To iL
            ' A separator counts only when the previous character is not also a separator. A run
            ' of spaces therefore closes one token, and the spaces that follow lead into the next
            ' token, where CDbl accepts them.
            If ((Mid(CHRACTER, i, 1) = str1 And (Mid(CHRACTER, i - 1, 1) <> str1)) Or i = iL) Then
                km = km + 1
                ' At the final position the width is raised by one unless that position holds
                ' str1. With a space separator the final position is past the end, so the last
                ' value still reaches the end of the text.
                tm(km) = CDbl(Mid(CHRACTER, ii, i - ii + If(i = iL And Mid(CHRACTER, i, 1) <> str1, 1, 0)))
                If (i = iL) Then Exit Sub
                ii = i + 1
                ' Jumping back starts a new For from the next token, because a For's start value
                ' is fixed when it begins.
                GoTo 10
            End If
        Next i
Exit Sub

Err_Renamed:
        tm(km + 1) = 0.0#
Exit Sub
End Sub
    '##########################################################################################################################################################
    Public Sub str_IntAr(ByVal foc As String, ByRef TD() As Integer, ByRef J1 As Integer)
        ' Reads integers separated by spaces and expands "a-b" ranges. Example: "1-3 5" gives
        ' TD(1..4) = 1, 2, 3, 5 and J1 = 4. Unlike str_IntAr_x, it writes a trailing zero only in
        ' the error path.
        Dim j2, J3, a As Integer
        Dim b As Integer
        On Error GoTo Err_Renamed
        J1 = 0
        While Len(foc) > 0
            J3 = kNstr(foc, "-")
            j2 = kNstr(foc, " ")
            ' The range branch is taken only when a hyphen comes before the next space. A hyphen
            ' in a later token, as in "5 1-3", leaves j2 below J3 and the first token is read as a
            ' plain number.
            If (j2 > J3) Then

                a = Mid(foc, 1, J3 - 1)
                b = Mid(foc, J3 + 1, j2 - J3)

                For J3 = a To b
                    J1 += 1
                    TD(J1) = J3
                Next
            Else
                If (j2 > 0) Then
                    ' foc is not trimmed before the first pass, so a leading space produces an
                    ' empty token that is skipped here.
                    If (j2 = 1 And Mid(foc, 1, j2) = " ") Then GoTo 10
                    a = Mid(foc, 1, j2)
                    J1 += 1
                    TD(J1) = a
                End If
            End If
10:
            J3 = Len(foc) + 1
            ' Drops the token just handled. J3 is reused only as the length bound for Mid.
            foc = Trim(Mid(foc, j2 + 1, J3 - j2))
        End While
Exit Sub
Err_Renamed:
        TD(J1 + 1) = 0
Exit Sub
End Sub
    '##########################################################################################################################################################
    Public Function GetPrivateFileString(ByVal lpApplicationName As String, ByVal lpKeyName As String, ByVal lpFileName As String) As String
        '>  lpApplicationName
        '>  section name, which contains [need this character]
        '>  lpKeyName  name of the key, don,t contain [need this character]
        '>  lpFileName the name out the file,end with .ini


Dim I As Integer
On Error Resume Next
On Error GoTo Err_Renamed
' Finds the first line containing "[section]", then reads on to the first later line containing
' "key=", to the end of the file if need be. It returns everything after that line's first "=".
' Example: "Width=12" with key "Width" gives "12". When the section or key is not found, the
' result is a single space.
Dim iFile As Integer = FreeFile()
' If the open fails, control jumps to the close before the default space is assigned, so the
' result stays Nothing.
FileOpen(iFile, lpFileName, OpenMode.Input)
lpApplicationName = "[" & lpApplicationName & "]"
lpKeyName = lpKeyName & "="
GetPrivateFileString = " "
Dim mReturnString As String
Dim LL1 As Integer
While Not EOF(iFile)
    mReturnString = LineInput(iFile)
    If InStr(mReturnString, lpApplicationName) > 0 Then
        While Not EOF(iFile)
            mReturnString = LineInput(iFile)
            If InStr(mReturnString, lpKeyName) > 0 Then
                LL1 = Len(mReturnString)
                For I = 1 To LL1
                    If (Mid(mReturnString, I, 1) = "=") Then Exit For
                Next
                GetPrivateFileString = Mid(mReturnString, I + 1, LL1)
                Exit While
            End If
        End While
        Exit While
    End If
End While
' Normal flow also falls through here, so the file is closed on both paths.
Err_Renamed:
FileClose(iFile)
    End Function
    '##########################################################################################################################################################
    Public Sub WritePrivateFileString(ByVal lpApplicationName As String, ByVal lpKeyName As String, ByVal lpString As String, ByVal lpFileName As String)

        '>  lpApplicationName
        '>  section name, which contains [need this character]
        '>  lpKeyName  name of the key, don,t contain [need this character]
        '>  lpString   string is added
        '>  lpFileName the name out the file,end with .ini


        Dim Alllines(1) As String
        Dim iFile, LL2 As Integer
        Dim I, NLine As Integer
        ' A read failure, such as a missing file, skips straight to the rewrite with whatever
        ' NLine holds.
        On Error GoTo 100
        iFile = FreeFile()
        FileOpen(iFile, lpFileName, OpenMode.Input)
        ' The first pass only counts lines, ending one above the count, so the ReDim leaves room
        ' for lines stored from index 1 in the second pass.
        NLine = 1
        While Not EOF(iFile)
            Alllines(0) = LineInput(iFile)
            NLine = NLine + 1
        End While
        ReDim Alllines(NLine)
        FileClose(iFile)
        FileOpen(iFile, lpFileName, OpenMode.Input)
        NLine = 0
        While Not EOF(iFile)
            NLine = NLine + 1
            Alllines(NLine) = LineInput(iFile)
        End While
100:
        On Error GoTo 200
        FileClose(iFile)
        ' Output mode truncates the file, which is then rebuilt entirely from Alllines.
        FileOpen(iFile, lpFileName, OpenMode.Output)
        ' LL2 holds NLine + 1 until the section header is met, then that header's line number, and -1
        ' once the key has been written.
        LL2 = NLine + 1
        lpApplicationName = "[" & lpApplicationName & "]"
        lpKeyName = lpKeyName & "="
        For I = 1 To NLine
            ' Only the first header match counts while the key is unwritten. Once LL2 is -1, the
            ' test LL2 > 0 stops later headers from restarting the search.
            If InStr(Alllines(I), lpApplicationName) > 0 And LL2 > 0 Then LL2 = I
            If InStr(LTrim(Alllines(I)), lpKeyName) = 1 And LL2 < I And LL2 > 0 Then Alllines(I) = lpKeyName & lpString : LL2 = -1
            ' A bracket line after the header means the section ended without the key, so the key
            ' is inserted just before the next section. Example: "[A]", "x=1", "[B]" with key y=2
            ' under A gives "[A]", "x=1", "y=2", "[B]".
            If InStr(Alllines(I), "[") > 0 And LL2 < I And LL2 > 0 Then PrintLine(iFile, lpKeyName & lpString) : LL2 = -1
            PrintLine(iFile, Alllines(I))
            ' When the section is the last one in the file and lacks the key, the key is appended
            ' after the final line.
            If I = NLine And LL2 > 0 And LL2 <= NLine Then PrintLine(iFile, lpKeyName & lpString)
        Next
200:
        ' LL2 still equal to NLine + 1 means the section was never seen, so the section and key are
        ' appended. A missing file leaves NLine at zero, so it is created with only these two
        ' lines.
        If LL2 = NLine + 1 Then PrintLine(iFile, lpApplicationName) : PrintLine(iFile, lpKeyName & lpString)
        FileClose(iFile)
    End Sub
    '##########################################################################################################################################################
    Public Function READASTRINGLN(ByVal f As Integer) As String
        ' Returns the first field of the current line, then discards the rest of that line. iCS
        ' moves from 0 (before the token) to 1 (inside it) to 2 (token ended). Leading delimiters,
        ' including line breaks, are skipped, so blank lines are passed over.
        Dim mFirstLetterStr As String
        Dim iCS, iFindLine As Integer
        iCS = 0
        iFindLine = 0
        READASTRINGLN = ""
        While Not EOF(f)
            If (iCS = 2) Then Exit While
            mFirstLetterStr = InputString(f, 1)
            If (mFirstLetterStr = "," Or mFirstLetterStr = " " Or mFirstLetterStr = ChrW(13) Or mFirstLetterStr = vbLf Or mFirstLetterStr = vbTab) Then
                If iCS = 1 Then iCS = 2
                If (iCS = 2) Then
                    ' If the token was ended by a line break, the line is already finished and the
                    ' discard loop below is skipped. The LF after a CR is left in the stream and
                    ' is skipped as a leading delimiter on the next call.
                    If (mFirstLetterStr = ChrW(13) Or mFirstLetterStr = vbLf) Then iFindLine = 1
                End If
            Else
                READASTRINGLN = READASTRINGLN + mFirstLetterStr
                If (iCS = 0) Then iCS = 1
            End If
        End While
        '###
        If (iFindLine = 0) Then
            While Not EOF(f)
                mFirstLetterStr = InputString(f, 1)
                If (mFirstLetterStr = ChrW(13) Or mFirstLetterStr = vbLf) Then Exit While
            End While
        End If
        '###
        If (READASTRINGLN = "") Then READASTRINGLN = "0"
        Exit Function
    End Function
    '##########################################################################################################################################################
    Public Function IREADLN(ByVal f As Integer) As Integer
        ' There is no error handler, so a token CInt cannot convert raises to the caller.
        IREADLN = CInt(READASTRINGLN(f))
    End Function
    '##########################################################################################################################################################
    Public Sub RedimPingQuXiax()
        ' ReDim without Preserve clears all five arrays and sizes them 0..LXJH.jdzs, so jdzs must
        ' be set before this call.
        ReDim LXJH.x(LXJH.jdzs)
        ReDim LXJH.y(LXJH.jdzs)
        ReDim LXJH.R(LXJH.jdzs)
        ReDim LXJH.A1(LXJH.jdzs)
        ReDim LXJH.A2(LXJH.jdzs)
    End Sub
    '##########################################################################################################################################################
    Public Function FORMATI(ByVal Num As Integer, ByVal n As Integer) As String
        ' Right-aligns Num in a field of n characters with leading spaces. Example: FORMATI(42, 5)
        ' gives "   42". Longer text is not cut.
        Dim NOW1 As Integer
        FORMATI = Format$(Num)
        If (Len(FORMATI) < n) Then
            NOW1 = Len(FORMATI)
            FORMATI = Space$(n - Len(FORMATI)) & FORMATI
        End If
    End Function
    ''' <summary>
    ''' Gives the same result as FORMATI.
    ''' </summary>
    Public Function FORMATL(ByVal Num As Integer, ByVal n As Integer) As String
        Dim NOW1 As Integer
        FORMATL = Format$(Num)
        If (Len(FORMATL) < n) Then
            NOW1 = Len(FORMATL)
            FORMATL = Space$(n - Len(FORMATL)) & FORMATL
        End If
    End Function
    ''' <summary>
    ''' Formats with exactly n decimals, rounding, then pads to width m. Example: FORMATR(3.14159,
    ''' 8, 2) gives "    3.14".
    ''' </summary>
    Public Function FORMATR(ByVal Num As Double, ByVal m As Integer, ByVal n As Integer) As String
        Dim JF1 As String
        Dim NOW1 As Integer
        JF1 = "0." & New String("0", n)
        FORMATR = Format$(Num, JF1)
        If (Len(FORMATR) < m) Then
            NOW1 = Len(FORMATR)
            FORMATR = Space$(m - Len(FORMATR)) & FORMATR
        End If
    End Function
    ''' <summary>
    ''' Scientific form with n decimals and an exponent of at least two digits. Example:
    ''' FORMATE(1234.5, 10, 2) gives "1.23e+03", padded with two spaces to 10 characters.
    ''' </summary>
    Public Function FORMATE(ByVal Num As Double, ByVal m As Integer, ByVal n As Integer) As String
        Dim JF1 As String
        Dim NOW1 As Integer
        JF1 = "0." & New String("0", n) & "e+00"
        FORMATE = Format$(Num, JF1)
        If (Len(FORMATE) < m) Then
            NOW1 = Len(FORMATE)
            FORMATE = Space$(m - Len(FORMATE)) & FORMATE
        End If
    End Function
    '##########################################################################################################################################################
    '累计，JN(100)的K个量的累加值
    Public Function LeiJi(ByVal k As Integer, ByVal JN() As Integer) As Integer
        ' Adds JN(1) through JN(k-1); JN(0) is never read. Example: JN(1..3) = 4, 5, 6 with k = 3
        ' gives 9. A k of 1 or less gives 0.
        Dim I As Integer
        LeiJi = 0
        For I = 1 To k - 1
            LeiJi = LeiJi + JN(I)
        Next I
    End Function

End Module
