' Generates OpenSees Tcl script text for printing solid-element stresses, and turns element-number
' text such as "1to3 7" into a list of element numbers. output_solid only writes lines to an
' already open file number, and the written script uses a Tcl variable fileId that it never opens
' itself. regex_str uses no state outside the function.
Imports System.Data.SqlClient
Imports System.Data.OleDb
Imports System.Text.RegularExpressions

Partial Module Input_OpenSees

    ''' <summary>
    ''' Writes a Tcl loop that runs from eleNumStart to eleNumEnd, inclusive. For each element it
    ''' asks for the stresses and prints them. A blank line follows each element.
    ''' </summary>
    Private Sub output_solid(ByVal f As Integer, ByVal eleNumStart As Integer, ByVal eleNumEnd As Integer, ByVal outputfilename As String)
        PrintLine(f, "set eleNumStart " & eleNumStart & " ;")
        PrintLine(f, "set eleNumEnd " & eleNumEnd & " ;")
        PrintLine(f, "puts $fileId " & ControlChars.Quote & "\n S T R E S S   C A L C U L A T I O N S   F O R    S O L I D   E L E M E N T \n" & ControlChars.Quote & ";")
        PrintLine(f, "for {set i $eleNumStart} {$i<=$eleNumEnd} {incr i 1} {")
        PrintLine(f, "set stress [eleResponse $i stresses]")
        PrintLine(f, "set ii 1;")
        ' The stress list is cut into chunks of six values. Each chunk is printed with the element
        ' number and a chunk counter ii that starts at 1. For example, 12 values give chunks 1 and
        ' 2.
        PrintLine(f, "for {set j 0} {$j < [llength $stress] } {incr j 6} {")
        PrintLine(f, "set stress1 [lrange $stress $j [expr $j+5]];")
        PrintLine(f, "puts $fileId " & ControlChars.Quote & "$i $ii $stress1" & ControlChars.Quote & ";")
        PrintLine(f, "set ii [expr $ii+1];")


        PrintLine(f, "}")
        PrintLine(f, "puts $fileId " & ControlChars.Quote & "\n" & ControlChars.Quote & ";")
        PrintLine(f, "}")

    End Sub
    'this function was writed to removed all "to"
    Private Function regex_str(ByVal Input As String) As ArrayList
        Dim fromtoele As Integer()
        ReDim fromtoele(1)
        Dim eleNumColl As ArrayList
        eleNumColl = New ArrayList
        'Declare the regex object
        'Match only the "to" or "TO" script
        Dim m As Regex = New Regex("\w*")
        'Match on incoming string object
        Dim fromtoregex As Regex = New Regex("(?<name>\d+)[t][o](?<value>\d+)", RegexOptions.IgnoreCase)
        Dim fromtonumberonly As Regex = New Regex("\d+(?:[^a-zA-Z]|$)", RegexOptions.IgnoreCase)
        ' Loop over Matches

        For Each t As Match In m.Matches(Input)
            'Import the string as array
            Dim fromtoelematch1 As Match
            Dim fromtoelematch2 As Match
            ' Each run of word characters is tested first as a range like "1to3" or "1TO3", and
            ' otherwise as a plain number. Empty runs match neither test and are skipped.
            fromtoelematch1 = fromtoregex.Match(t.ToString)
            fromtoelematch2 = fromtonumberonly.Match(t.ToString)
            If fromtoelematch1.Success Then
                If IsNumeric(fromtoelematch1.Groups("name").Value) Then
                    fromtoele(0) = CInt(fromtoelematch1.Groups("name").Value)
                End If
                If IsNumeric(fromtoelematch1.Groups("value").Value) Then
                    fromtoele(1) = CInt(fromtoelematch1.Groups("value").Value)
                End If
                ' The range is inclusive, so "1to3" adds 1, 2 and 3. If the start is larger than
                ' the end, nothing is added.
                For i = fromtoele(0) To fromtoele(1)
                    eleNumColl.Add(i)
                Next
            ElseIf fromtoelematch2.Success Then
                ' The match can include one trailing non-letter, such as an underscore in "12_".
                ' In that case IsNumeric fails and the run is skipped.
                If IsNumeric(fromtoelematch2.Value) Then
                    eleNumColl.Add(CInt(fromtoelematch2.Value))
                End If
            End If
        Next
        Return eleNumColl
    End Function
End Module
