' Helpers for parsing text fields and for reading, saving and backing up data files. kNstr finds a
' single character, and str_str, str_int, str_float and str_Dou use it to slice text, while
' str_IntNo and str_DouAr split delimited lists into arrays that start at index 1. READASTRING
' reads one token from an open file number, where commas, spaces, tabs and line breaks separate
' tokens. The IREAD and RREAD functions convert that token, and their LN forms also skip the rest
' of the line. SAVEBAK writes the current filename and then the data to a backup file, and
' OPENBLTBAK reads that first line back into DESCRIB.
Imports System.Math
Imports System.IO

Imports System.Runtime
Imports Microsoft.Win32
Partial Module READWRITE
    ''' <summary>
    ''' Returns the 1-based position of the first match, but Len(CHRACTER) rather than 0 when there
    ''' is none, and 0 for empty input; a multi-character [str] never matches a single character.
    ''' E.g. "12;34" with ";" gives 3, and "1234" gives 4.
    ''' </summary>
    Public Function kNstr(ByVal CHRACTER As String, ByVal [str] As String) As Integer 'str在CHRACTER中的位置
        'Searches for corresponds "[str]" from
        'left to right, starting position = 1

        Dim jlong, iLoc As Integer

        jlong = Len(CHRACTER)
        For iLoc = 1 To jlong
            If Mid(CHRACTER, iLoc, 1) = [str] Then
                kNstr = iLoc
                Exit Function
            End If
        Next iLoc
        kNstr = jlong
    End Function

    ''' <summary>
    ''' E.g. "a(12)" with "(" and ")" gives k1=3 and k=5, so the result is Mid(3,2)="12"; if str2 is
    ''' missing or comes before str1, then k &lt;= k1 and "" is returned.
    ''' </summary>
    Public Function str_str(ByVal CHRACTER As String, ByVal [str1] As String, ByVal [str2] As String) As String
        ' returns substring
        Dim k, k1 As Integer
        k1 = kNstr(CHRACTER, [str1]) + 1
        k = kNstr(CHRACTER, [str2])
        If k > k1 Then
            str_str = Mid(CHRACTER, k1, k - k1)
        Else
            str_str = ""
        End If
    End Function
    Public Function str_int(ByVal CHRACTER As String, ByVal [str1] As String, ByVal [str2] As String) As Integer
        ' returns substring
        Dim k, k1 As Integer
        On Error GoTo ERR
        k1 = kNstr(CHRACTER, [str1]) + 1
        k = kNstr(CHRACTER, [str2])
        ' An empty str2 means "to the end": kNstr returns the length and the +1 keeps the last
        ' character, so "N=25" with "=" and "" gives k1=3, k=5 and "25". A failed Integer
        ' conversion jumps to ERR and returns 0.
        If [str2] = "" Then k = k + 1
        str_int = Mid(CHRACTER, k1, k - k1)
        Exit Function
ERR:
        str_int = 0

    End Function
    Public Function str_float(ByVal CHRACTER As String, ByVal [str] As String) As Single
        ' returns substring
        Dim k As Integer
        On Error GoTo ERR
        k = kNstr(CHRACTER, [str])
        ' "3.5;" with ";" gives k=4 and "3.5"; a leading separator or an empty input fails here
        ' and returns 0.
        str_float = Mid(CHRACTER, 1, k - 1)
        Exit Function
ERR:
        str_float = 0

    End Function

    ''' <summary>
    ''' Stores values in TD starting at index 1 and leaves the count in J1; the caller must size TD.
    ''' </summary>
    Sub str_IntNo(ByVal foc As String, ByRef TD() As Integer, ByRef J1 As Integer)  'str_int通用    将字符串按;分离按整数放在TD数组中，J1为顺序号
        'PURPOSE: CONVERT [cData] FROM STRING IMAGE TO NUMBERS

        Dim J, k, k0, i1, j2, k1 As Integer
        Dim s As String
        On Error GoTo ERR
        s = ControlChars.Quote      '双引号
        k = InStr(foc, s)
        ' Keeps the text after the first quote and drops the last character, so "\"1,3\"" becomes
        ' 1,3.
        If k > 0 Then
            k0 = kNstr(foc, s) + 1
            foc = Mid(foc, k0, Len(foc) - k0)
        End If
        ' This test runs before Trim, so a single character is stored as it stands.
        If Len(foc) = 1 Then
            J1 = 1
            TD(J1) = foc
            Exit Sub
        End If
        J1 = 0
        k0 = 1
        J = 0
        foc = Trim(foc)
        ' Commas and spaces end a token, and the final token is stored when J reaches the end.
        While J <= Len(foc)
            J += 1
            s = Mid(foc, J, 1)
            If s = "," Or s = " " Then
                If J - k0 > 0 Then
                    J1 = J1 + 1
                    TD(J1) = Mid(foc, k0, J - k0)
                End If

                k0 = J + 1
            End If
            If J = Len(foc) Then
                If J - k0 > -1 Then
                    J1 = J1 + 1
                    TD(J1) = Mid(foc, k0, J - k0 + 1)
                    Exit Sub
                Else
                    Exit While
                End If


            End If

            ' Expands ranges: for "2,5-7" the dash gives i1=5, the inner loop runs J past the end,
            ' k1=7, and TD becomes 2,5,6,7 with J1=4.
            If s = "-" Or s = "," Then
                If J - k0 > 0 Then
                    i1 = Mid(foc, k0, J - k0)
                    k0 = J + 1
                    While J <= Len(foc)
                        J += 1
                        s = Mid(foc, J, 1)
                        If s = "," Or s = " " Then Exit While
                    End While
                    k1 = Mid(foc, k0, J - k0)
                    For j2 = i1 To k1
                        J1 = J1 + 1
                        TD(J1) = j2
                    Next j2
                End If
                k0 = J + 1
            End If
        End While
        Exit Sub
ERR:
        ' J1 still counts only the stored values; the next slot is set to 0.
        TD(J1 + 1) = 0

    End Sub
    Public Function str_Dou(ByVal CHRACTER As String, ByVal [str1] As String, ByVal [str2] As String) As Single  '返回字符串。从str1开始，到str2结束

        ' returns substring
        Dim k, k1 As Integer
        On Error GoTo ERR
        k1 = kNstr(CHRACTER, [str1]) + 1
        k = kNstr(CHRACTER, [str2])
        If [str2] = "" Then k = k + 1
        str_Dou = Mid(CHRACTER, k1, k - k1)
        Exit Function
ERR:
        str_Dou = 0

    End Function
    ''' <summary>
    ''' Fills tm(1..km). Scanning starts at position 2, so the first character is always skipped.
    ''' </summary>
    Public Sub str_DouAr(ByVal CHRACTER As String, ByVal str1 As String, ByRef tm() As Single, ByRef km As Integer)
        Dim k, k1, k2 As Integer
        Dim s As String
        On Error GoTo ERR
        k1 = 2
        km = 0
        ' The final token ends just before k2. With a space separator, k2=Len+1 keeps the last
        ' character; otherwise the last two characters are left out.
        If str1 = " " Then
            k2 = Len(CHRACTER) + 1
        Else
            k2 = Len(CHRACTER) - 1
        End If
        While True
10:         For k = k1 To k2
                ' The previous-character test keeps runs of separators from producing empty
                ' tokens: " 1  2" gives tm(1)="1" and tm(2)=" 2", which converts to 2.
                If (Mid(CHRACTER, k, 1) = str1 And Mid(CHRACTER, k - 1, 1) <> str1) Or (k = k2) Then
                    km = km + 1
                    tm(km) = Mid(CHRACTER, k1, k - k1)
                    If k = k2 Then Exit Sub
                    k1 = k + 1
                    ' Restarts the For loop from the new k1. Exit While is reached only when k1 >
                    ' k2, e.g. an empty string with a space separator, which leaves km=0.
                    GoTo 10
                End If
            Next k
            Exit While
        End While
        Exit Sub
' km has already been incremented for the failing token, so the zero goes one slot beyond it.
ERR:    tm(km + 1) = 0

    End Sub
    Public Function IREAD(ByVal f As Integer) As Integer
        Dim xy As String
        xy = READASTRING(f)
        IREAD = xy
    End Function
    Public Function READASTRING(ByVal f As Integer) As String
        Dim k As Integer, c As String, s As String = ""
        ' k tracks the state: 0 skips leading separators, 1 is inside a token, and 2 means a
        ' separator has ended the token.
        k = 0
        Do While Not EOF(f)
            ' The check runs before the next read, so exactly one trailing separator is consumed;
            ' "  12,34" returns "12" and leaves the file at "3".
            If k = 2 Then
                Exit Do
            End If
            c = InputString(f, 1)
            If c = "," Or c = " " Or c = ControlChars.Cr Or c = ControlChars.Lf Or c = ControlChars.Tab Then
                If k = 1 Then
                    k = 2
                End If
            Else
                s = s & c
                If k = 0 Then
                    k = 1
                End If

            End If
        Loop
        ' Returns "0" when there is no token before EOF, so the numeric readers give 0.
        If s = "" Then s = "0"
        READASTRING = s
    End Function
    Public Function READASTRINGLN(ByVal f As Integer) As String
        Dim k As Integer, c As String, s As String = ""
        Dim km As Integer
        k = 0 : km = 0
        Do While Not EOF(f)
            If k = 2 Then
                Exit Do
            End If
            c = InputString(f, 1)
            If c = "," Or c = " " Or c = ControlChars.Cr Or c = ControlChars.Lf Or c = ControlChars.Tab Then
                If k = 1 Then
                    k = 2
                    If c = ControlChars.Cr Or c = ControlChars.Lf Then km = 1
                End If
            Else
                s = s & c
                If k = 0 Then
                    k = 1
                End If

            End If
        Loop
        ' If the token was not ended by a line break, the rest of the line is skipped up to the
        ' next CR or LF. A following LF is then skipped as a leading separator.
        If km = 0 Then
            Do While Not EOF(f)
                c = InputString(f, 1)
                If c = ControlChars.Cr Or c = ControlChars.Lf Then Exit Do
            Loop
        End If
        If s = "" Then s = "0"
        READASTRINGLN = s
    End Function
    Public Function RREAD(ByVal f As Integer) As Single
        RREAD = READASTRING(f)
    End Function
    Public Function RREADLN(ByVal f As Integer) As Single
        RREADLN = READASTRINGLN(f)
    End Function
    Public Function IREADLN(ByVal f As Integer) As Integer
        IREADLN = READASTRINGLN(f)
    End Function

    Sub SAVEDATA()
        ' When ZDCCMODE is False, shows a message and returns without touching the file.
        If ZDCCMODE = False Then
            MsgBox("本程序不能正常运行，可能是未授权或授权已到期，请与开发商联系获取授权！", MsgBoxStyle.OkOnly, "桥梁荷载试验分析系统——BLT")
            Exit Sub
        End If
        Dim f As Integer
        f = FreeFile()
        FileOpen(f, filename, OpenMode.Output, OpenAccess.Write)

        ' Finally closes the file even when writing throws; the exception still reaches the
        ' caller.
        Try
            WRITEDATAFILE2010(f)
        Finally
            FileClose(f)
        End Try


    End Sub
    Public Sub SAVEG10BAK()

        ' Returns without any message when ZDCCMODE is False.
        If ZDCCMODE = False Then Exit Sub
        Dim f As Integer, PATH As String, NAME As String
        Try
            f = FreeFile()
            ' Writes to a Data folder under the user's Pictures folder and creates the folder if
            ' needed.
            PATH = My.Computer.FileSystem.SpecialDirectories.MyPictures
            NAME = PATH + "\Data"
            If (My.Computer.FileSystem.DirectoryExists(NAME) = False) Then
                My.Computer.FileSystem.CreateDirectory(NAME)
            End If
            NAME = PATH + "\Data\SAVEBAK.G10"

            FileOpen(f, NAME, OpenMode.Output)
            ' JBTOJZL runs before WRITEG10 writes.
            JBTOJZL()

            WRITEG10(f)

            FileClose(f)
        Catch ex As Exception
            FileClose(f)
            PROSTOP()
            MsgBox("计算数据备份出错！", MsgBoxStyle.Exclamation, "桥梁荷载试验分析系统——BLT")

        End Try


    End Sub
    Public Sub OPENBLTBAK()

        Dim f As Integer, PATH As String, NAME As String
        Try


            f = FreeFile()

            ' Uses Mypic_Path, the same base path as SAVEBAK. The folder is created even when only
            ' reading.
            NAME = Mypic_Path + "\Data"
            If (My.Computer.FileSystem.DirectoryExists(NAME) = False) Then
                My.Computer.FileSystem.CreateDirectory(NAME)
            End If
            NAME = NAME + "\BLTSAVEBAK.BLT"

            If System.IO.File.Exists(NAME) = True Then
                FileOpen(f, NAME, OpenMode.Input)
                ' The first line, which SAVEBAK fills with filename, goes into DESCRIB; the rest
                ' of the file is passed to READALTAVELFILE2. A missing file reads nothing.
                DESCRIB = LineInput(f)
                READALTAVELFILE2(f)

            End If
            FileClose(f)
        Catch ex As Exception
            FileClose(f)
            PROSTOP()
            MsgBox("读取计算备份数据出错！", MsgBoxStyle.Exclamation, "桥梁荷载试验分析系统——BLT")

        End Try


    End Sub

    Public Sub SAVEBAK()

        Dim f As Integer, PATH As String, NAME As String
        Try
            f = FreeFile()

            NAME = Mypic_Path + "\Data"
            If (My.Computer.FileSystem.DirectoryExists(NAME) = False) Then
                My.Computer.FileSystem.CreateDirectory(NAME)
            End If
            NAME = NAME + "\BLTSAVEBAK.BLT"


            FileOpen(f, NAME, OpenMode.Output)
            ' This filename line is what OPENBLTBAK later reads into DESCRIB. Unlike SAVEDATA,
            ' there is no ZDCCMODE check here.
            PrintLine(f, filename)
            JBTOJZL()
            WRITEDATAFILE2010(f)
            FileClose(f)
        Catch ex As Exception
            FileClose(f)
            PROSTOP()
            MsgBox("计算数据备份出错！", MsgBoxStyle.Exclamation, "桥梁荷载试验分析系统——BLT")


        End Try


    End Sub

End Module
