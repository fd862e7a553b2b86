' Parses delimited numbers out of strings and out of files opened by number, and writes two backup
' data files. The string helpers scan 1-based positions with Mid and kNstr, fill caller-supplied
' arrays from index 1, and report the count through a ByRef integer. Several of them mark the end
' with a zero at count+1. READASTRING and READASTRINGLN take one token per call from a file opened
' with the VB file-number functions, so the file position is state shared between successive
' calls. The save routines pass an open file number to writer routines and close it afterwards.
Imports System
Imports System.IO

Imports Bridge3DShow
Imports PRIDELIO
Imports GeometryPWB

Partial Module READWRITE

#Region "(GetValueFromString变量)"

    ''' <summary>
    ''' Splits foc at commas, x, spaces, CR, LF or tabs into TD(1..J1) as Doubles, then writes 0 at
    ''' TD(J1+1). foc is ByRef and is consumed. Example "3x4.5": the delimiter at I=2 stores 3 and
    ''' foc becomes "4.5". No delimiter follows, so I=L+1=4, 4.5 is stored and foc becomes empty.
    ''' The result is J1=2 and TD(3)=0.
    ''' </summary>
    Sub str_DouAr_x(ByRef foc As String, ByRef TD As Double(), ByRef J1 As Integer)
        On Error GoTo e1

        J1 = 0
        foc = Trim(foc) ''去掉左右空格和回车符

        Do While Len(foc) > 0
            Dim L As Integer, Ch As String, I As Integer
            L = Len(foc)
            For I = 1 To L

                Ch = Mid(foc, I, 1)

                If Ch = "," Or Ch = "x" Or Ch = " " Or Ch = vbCr Or Ch = vbLf Or Ch = vbTab Then

                    Exit For
                End If
            Next I

            ' I=1 means foc starts with a delimiter, such as the second of two adjacent commas, so
            ' no empty token is stored.
            If I > 1 Then

                J1 = J1 + 1

                TD(J1) = Mid(foc, 1, I - 1)
            End If

            If I = L Then

                Exit Do
            Else

                foc = Mid(foc, I + 1, L)
                foc = Trim(foc) ''去掉左右空格和回车符
            End If
        Loop

        TD(J1 + 1) = 0
        Exit Sub

' A token that cannot be converted lands here. J1 already counts that token, because it was
' incremented before the assignment.
e1:
        TD(J1 + 1) = 0
    End Sub

    ''' <summary>
    ''' Same scan as str_DouAr_x, but each token is converted to Integer.
    ''' </summary>
    Sub str_IntAr_x(ByRef foc As String, ByRef TD As Integer(), ByRef J1 As Integer)
        On Error GoTo e1

        J1 = 0

        foc = Trim(foc) ''去掉左右空格和回车符

        Do While Len(foc) > 0
            Dim L As Integer, Ch As String, I As Integer
            L = Len(foc)
            For I = 1 To L

                Ch = Mid(foc, I, 1)

                If Ch = "," Or Ch = "x" Or Ch = " " Or Ch = vbCr Or Ch = vbLf Or Ch = vbTab Then

                    Exit For
                End If
            Next I

            If I > 1 Then

                J1 = J1 + 1

                TD(J1) = Mid(foc, 1, I - 1)
            End If

            If I = L Then

                Exit Do
            Else

                foc = Mid(foc, I + 1, L)
                foc = Trim(foc) ''去掉左右空格和回车符
            End If
        Loop

        TD(J1 + 1) = 0
        Exit Sub

e1:
        TD(J1 + 1) = 0
    End Sub
    ''' <summary>
    ''' Returns the 1-based position of the first character equal to str, or Len(CHRACTER) when
    ''' there is none. A match at the last position and no match therefore give the same result, and
    ''' an empty CHRACTER gives 0. Example: "ab:c" with ":" gives 3, and "abc" with "z" also gives
    ''' 3.
    ''' </summary>
    Function kNstr(ByVal CHRACTER As String, ByVal str As String) As Integer
        Dim k As Integer
        For k = 1 To Len(CHRACTER)
            If Mid(CHRACTER, k, 1) = str Then
                kNstr = k
                Exit For
            End If
        Next k
        If k >= Len(CHRACTER) + 1 Then
            kNstr = Len(CHRACTER)
        End If
    End Function
    ''' <summary>
    ''' Starts just after a full-width colon, or three characters after any other str1. The length
    ''' k2-k1 ends the text two characters before str2. Example "A：12;" with "：" and ";": k1=3 and
    ''' k2=4, giving "1".
    ''' </summary>
    Function str_str(ByVal CHRACTER As String, ByVal str1 As String, ByVal str2 As String) As String
        Dim k1 As Integer, k2 As Integer


        If str1 = "：" Then
            k1 = kNstr(CHRACTER, str1) + 1
        Else
            k1 = kNstr(CHRACTER, str1) + 3
        End If

        k2 = kNstr(CHRACTER, str2) - 1
        str_str = Mid(CHRACTER, k1, k2 - k1)

    End Function
    ''' <summary>
    ''' Converts the text strictly between the first str1 and the first str2 to Integer. An empty
    ''' str2 makes k2 equal Len+1, so the text runs to the end. Example "N=12;" with "=" and ";":
    ''' k1=3 and k2=5, so Mid gives "12". Empty or non-numeric text, or a negative length, returns 0
    ''' through ABC.
    ''' </summary>
    Function str_int(ByVal CHRACTER As String, ByVal str1 As String, ByVal str2 As String) As Integer

        On Error GoTo ABC
        Dim k1 As Integer, k2 As Integer

        k1 = kNstr(CHRACTER, str1) + 1
        k2 = kNstr(CHRACTER, str2)
        If str2 = "" Then k2 = k2 + 1
        str_int = Mid(CHRACTER, k1, k2 - k1)

        Exit Function
ABC:
        str_int = 0
    End Function

    ''' <summary>
    ''' Reads space-separated integers and inclusive ranges written as a-b into TD from index 1.
    ''' Example "1-3 7": N1=2 and N2=4, so 1..3 is expanded and foc becomes "7". The single 7 then
    ''' gives J1=4. A zero is written at TD(J1+1) only when an error ends parsing.
    ''' </summary>
    Sub str_IntAr(ByVal foc As String, ByRef TD() As Integer, ByRef J1 As Integer)


        Dim N1 As Integer, N2 As Integer, N4 As Integer, N3 As Integer


        On Error GoTo ABCSS
        J1 = 0
        Do While Len(foc) > 0

            N1 = kNstr(foc, "-")
            N2 = kNstr(foc, " ")
            ' kNstr gives Len for a missing character. A dash therefore counts only when it comes
            ' before the next space, or when the last token itself holds it.
            If N2 > N1 Then
                N3 = Mid(foc, 1, N1 - 1)
                N1 = Mid(foc, N1 + 1, N2 - N1)
                For N4 = N3 To N1
                    J1 = J1 + 1
                    TD(J1) = N4
                Next N4
            Else

                If N2 > 0 Then

                    ' A leading space can only occur on the first pass, since foc is trimmed
                    ' afterwards. It is skipped without storing a value.
                    If N2 = 1 And Mid(foc, 1, N2) = " " Then GoTo 10


                    N3 = CType(Mid(foc, 1, N2), Integer)
                    J1 = J1 + 1
                    TD(J1) = N3

                End If
            End If
10:
            N1 = Len(foc) + 1

            foc = Trim(Mid(foc, N2 + 1, N1 - N2))

        Loop

        Exit Sub
ABCSS:
        TD(J1 + 1) = 0

    End Sub

    ''' <summary>
    ''' Same extraction as str_int, returning a Double and 0 on failure.
    ''' </summary>
    Function str_Dou(ByVal CHRACTER As String, ByVal str1 As String, ByVal str2 As String) As Double

        On Error GoTo ABC
        Dim k1 As Integer, k2 As Integer

        k1 = kNstr(CHRACTER, str1) + 1
        k2 = kNstr(CHRACTER, str2)
        If str2 = "" Then k2 = k2 + 1
        str_Dou = Mid(CHRACTER, k1, k2 - k1)

        Exit Function
ABC:
        str_Dou = 0

    End Function
    ''' <summary>
    ''' Splits CHRACTER at str1 into tm(1..km), scanning from position 2, so the first character is
    ''' never part of a token. A delimiter counts only when the character before it is not also
    ''' str1. With a space delimiter i3 is Len+1, so the last token runs to the end: " 1 2" stores 1
    ''' and 2. With any other delimiter the last token ends at Len-2.
    ''' </summary>
    Sub str_DouAr(ByVal CHRACTER As String, ByVal str1 As String, ByRef tm() As Double, ByRef km As Integer)

        Dim i3 As Integer, tchk As Integer


        On Error GoTo ABC1
        tchk = 2
        km = 0
        If str1 = " " Then
            i3 = Len(CHRACTER) + 1
        Else
            i3 = Len(CHRACTER) - 1
        End If

10:
        For k = tchk To i3
            If (Mid(CHRACTER, k, 1) = str1 And Not Mid(CHRACTER, k - 1, 1) = str1) Or k = i3 Then
                km = km + 1
                tm(km) = Mid(CHRACTER, tchk, k - tchk)
                If k = i3 Then Exit Sub
                tchk = k + 1

                GoTo 10
            End If
        Next k
        Exit Sub
ABC1:
        tm(km + 1) = 0
    End Sub

    ''' <summary>
    ''' Reads file f one character at a time. Kflag 0 skips leading delimiters, 1 collects the
    ''' token, and 2 stops after the first delimiter that follows the token, which is consumed. At
    ''' end of file with nothing read it returns "0". Example: the text " 12,5" yields "12" and then
    ''' "5".
    ''' </summary>
    Function READASTRING(ByVal f As Integer) As String
        Dim Kflag As Integer
        Dim temp As String
        Kflag = 0
        READASTRING = ""

        While Not EOF(f)
            If Kflag = 2 Then Exit While
            temp = InputString(f, 1)


            If (temp = "," Or temp = " " Or temp = vbCr Or temp = vbLf Or temp = vbTab) Then
                If Kflag = 1 Then
                    Kflag = 2
                End If
            Else

                READASTRING = READASTRING & temp
                If Kflag = 0 Then
                    Kflag = 1
                End If
            End If
        End While

        If READASTRING = "" Then
            READASTRING = "0"

        End If
    End Function

    Function READASTRINGLN(ByVal f As Integer) As String
        '   返回下一逗号","或空格" ",回车键 "\n","\r"回车键,行结束Tabl "\t"的之前的字符串,必要时字符串加入"0"
        Dim Kflag As Integer, Kflagline As Integer
        Dim temp As String
        Kflag = 0
        Kflagline = 0
        READASTRINGLN = ""

        While Not EOF(f)
            If Kflag = 2 Then Exit While
            temp = InputString(f, 1)


            If (temp = "," Or temp = " " Or temp = vbCr Or temp = vbLf Or temp = vbTab) Then
                If Kflag = 1 Then
                    Kflag = 2
                    '返回字符串后跳过所有行结束标识
                    If (temp = vbCr) Or (temp = vbLf) Then
                        Kflagline = 1
                    End If
                End If
            Else

                READASTRINGLN = READASTRINGLN & temp
                If Kflag = 0 Then
                    Kflag = 1
                End If
            End If
        End While

        ' If the token ended at a comma, space or tab, the rest of the line up to and including
        ' the next CR or LF is discarded. An LF left after a CR is skipped as a leading delimiter
        ' on the next call.
        If (Kflagline = 0) Then
            While Not EOF(f)
                temp = InputString(f, 1)
                If ((temp = vbCr) Or (temp = vbLf)) Then Exit While
            End While
        End If

        If READASTRINGLN = "" Then
            READASTRINGLN = "0"

        End If
    End Function

    Function RREADLN(ByVal f As Integer) As Double
        ' End of file yields 0 through the "0" default. Non-numeric text makes CDbl throw, with no
        ' handler here.
        RREADLN = CDbl(READASTRINGLN(f))
    End Function

#End Region

    Sub SAVEDATA()
        Dim MYF As Integer
        Dim pass As String

        ' Output mode replaces any existing file at this path in the user's Documents folder.
        pass = My.Computer.FileSystem.SpecialDirectories.MyDocuments + "\SBNASAVEBAK1.SBA"

        MYF = FreeFile()
        FileOpen(MYF, pass, OpenMode.Output, OpenAccess.Write) '写模式

        WRITEDATAFILE2010(MYF)
        FileClose(MYF)
    End Sub

    Sub SAVEBAK()
        Dim MYF As Integer
        Dim Pass As String

        Try

            MYF = FreeFile()
            Pass = Mypic_Path + "\Data"

            If Not My.Computer.FileSystem.DirectoryExists(Pass) Then
                My.Computer.FileSystem.CreateDirectory(Pass)
            End If

            Pass = Pass + "\BLTSAVEBAK.BLT"
            FileOpen(MYF, Pass, OpenMode.Output)

            ' The current file name goes on the first line, ahead of the data written by
            ' WRITEDATABLTFILE2010.
            PrintLine(MYF, filename)

            WRITEDATABLTFILE2010(MYF)

            FileClose(MYF)
        Catch ex As Exception
            ' Errors from creating the folder or from opening and writing the file are shown in a
            ' message box titled with Drawpicture.TileName and are not rethrown.
            MsgBox(ex.Message, MsgBoxStyle.Exclamation, Drawpicture.TileName)
        End Try
    End Sub

End Module
