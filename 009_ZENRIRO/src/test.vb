''' <summary>
''' Button1's click copies a text input file to an output file line by line, one block per pass,
''' until LineInput raises EndOfStreamException at end of input; Finally closes both files. Each
''' block copies four lines, then copies lines through the first one containing "*Element,
''' type=C3D8R", counting them in yang. It then copies and counts lines in jj until a line equal to
''' "*End Instance", and before that line it writes Nset, Elset and solid-section lines numbered by
''' CJb. CJb starts at 0 and goes up by one after each block's trailing line.
''' </summary>
Public Class test

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Dim temp As String
        Dim yang As Integer
        Dim jj As Integer

        Dim CJb As Integer


        Dim nameFile As Integer
        Dim proFile As Integer
        nameFile = FreeFile()
        FileOpen(nameFile, "d:\dddff1.inp", OpenMode.Input, OpenAccess.Read)
        proFile = FreeFile()
        FileOpen(proFile, "d:\123.inp", OpenMode.Output, OpenAccess.Write)
        Try
        Do
            temp = LineInput(nameFile)
            PrintLine(proFile, temp)
            temp = LineInput(nameFile)
            PrintLine(proFile, temp)
            temp = LineInput(nameFile)
            PrintLine(proFile, temp)
            temp = LineInput(nameFile)
            PrintLine(proFile, temp)
            yang = 0
            jj = 0
            Do While InStr(temp, "*Element, type=C3D8R") = 0
                temp = LineInput(nameFile)
                PrintLine(proFile, temp)
                yang = yang + 1
            Loop
            Do While InStr(temp, "*End Instance") = 0
                temp = LineInput(nameFile)
                If temp = "*End Instance" Then
                    PrintLine(proFile, "*Nset, nset=_PickedSet2, internal, generate")
                    ' yang counts the lines read after the fourth up to and including the element
                    ' header, so a yang of 4 writes "   1,  5,    1".
                    PrintLine(proFile, "   1,  " & yang + 1 & ",    1")
                    PrintLine(proFile, "*Elset, elset=_PickedSet2, internal, generate")
                    PrintLine(proFile, "1,  " & jj & ",   1")
                    PrintLine(proFile, "** Section: Section-" & CJb)
                    PrintLine(proFile, "*Solid Section, elset=_PickedSet2, material=MATERIAL-" & CJb)
                    PrintLine(proFile, ",")
                    PrintLine(proFile, temp)

                Else
                    PrintLine(proFile, temp)
                    jj = jj + 1
                End If


            Loop
            temp = LineInput(nameFile)
            PrintLine(proFile, temp)
            CJb = CJb + 1
        Loop
        Catch ex As System.IO.EndOfStreamException
        Finally
            FileClose(nameFile, proFile)
        End Try
    End Sub


End Class
