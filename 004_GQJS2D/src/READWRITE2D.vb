' Loads a backup save from the Data folder: reads the file name and description lines, then hands
' the open file to READGQJS10FILE for the rest.
Partial Module READWRITE2D
    Function OpenBLTSAVEBAK() As Boolean
        Dim filenumber As Integer
        Dim FINAME As String
        Dim YESNO As Boolean = False
        ' Any runtime error, such as a missing file, jumps to Cantfind, which closes the file and
        ' returns False.
        On Error GoTo Cantfind
        filenumber = FreeFile()
        FINAME = File_Path & "\Data\GQJSSAVEBAK.GQA"
        FileClose(filenumber)
        filenumber = FreeFile()
        FileOpen(filenumber, FINAME, OpenMode.Input)

        filename = LineInput(filenumber)
        DESCRIB = LineInput(filenumber)
        If Not READGQJS10FILE(filenumber) Then GoTo Cantfind

        FileClose(filenumber)
        Return True
Cantfind:
        FileClose(filenumber)
        Return YESNO
    End Function
End Module
