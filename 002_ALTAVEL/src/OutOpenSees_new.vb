' Writes an OpenSees Tcl script to the open file number f, in a fixed order: header and wipe, the
' model builder line with ndm and ndf, a data directory, nodes, a coordinate report, beam, truss,
' solid and shell elements, loads, then flush, close and exit. The coordinate step opens the Tcl
' channel $fileId, which the closing lines flush and close, so it must come before them. Element
' writers share the NBEAM variable, and ndf is module state reset on each run.
Imports System.Math
Module OutOpenSees_new

    ''' <summary>
    ''' Spatial dimension written to the model line and passed to the load writer.
    ''' </summary>
    Public ndm As Integer = 3
    Public ndf As Integer = 6

    Public maxNode As Integer
    Public numNodeBeam As Integer

    ''' <summary>
    ''' openSees
    ''' </summary>
    Public Sub openSeesDat(ByRef f As Integer, ByVal inputfilename As String)

        ' Any failing statement is skipped silently, so a run can leave a partial script without
        ' raising an error.
        On Error Resume Next
        initial()

        PrintLine(f, "#*************************************************** ")
        PrintLine(f, "#  ")
        PrintLine(f, "#  该分析文件来源于示例机构SBNA程序   ")
        PrintLine(f, "#       生成时间：")
        PrintLine(f, "# ")
        PrintLine(f, "#*************************************************** ")

        PrintLine(f, "wipe")
        ' The module-level ndf, which the node writer's fix lines read too; 3 when solid elements
        ' exist.
        ndf = 6     ''be applied to the case when node has no rotational inertia,such as truss.

        ' -1 marks no solids; any other value sets ndf to 3 for every node in the model, beams and
        ' shells included.
        If XYZ_Ele.SolidGN <> -1 Then
            ndf = 3
        End If
        PrintLine(f, "model BasicBuilder -ndm " & ndm & " -ndf " & ndf)

        ''set (DataDir)
        PrintLine(f, "set dataDir Data;" + ControlChars.Tab + ControlChars.Tab + ControlChars.Tab + "# set up name of data directory")
        PrintLine(f, "file mkdir $dataDir; " + ControlChars.Tab + ControlChars.Tab + ControlChars.Tab + "# create data directory")
        PrintLine(f, "#" & mainprog.DESCRIB)

        ''print info
        Dim n2 As Integer
        ' With LISANFA set, n2 is three per node function plus one, e.g. NodeFunctionNo 2 gives 9;
        ' otherwise it is 0.
        If LISANFA <> 0 Then
            n2 = 3 * (NODEF.NodeFunctionNo + 1)
        Else
            n2 = 0
        End If
        ' Drops the last four characters (the extension) and turns backslashes into forward
        ' slashes for Tcl, e.g. "C:\a\b.dat" becomes "C:/a/b".
        Dim CutFileName As String = Left(inputfilename, Len(inputfilename) - 4).Replace("\", "/")
        ''write input file of Node .tcl
        Call Input_OPSE_Node(f, n2, XYZ_Ele)
        output_coord(f, XYZ_Ele.node, 3, CutFileName)
        'write input file of Beam、TRUSS.tcl
        Dim NBEAM As Integer
        ' One variable, starting at zero, is handed to all four element writers in turn.
        NBEAM = 0
        Call Input_OPSE_Beam(f, NBEAM, XYZ_Ele)
        Call Input_OPSE_Truss(f, NBEAM, XYZ_Ele, CutFileName)
        Call Input_OPSE_Solid(f, NBEAM, XYZ_Ele, CutFileName)
        Call Input_OPSE_Shell(f, NBEAM, XYZ_Ele)
        Call Input_OPSE_Load(f, mainprog.LoadF, XYZ_Ele, ndm, ndf, CutFileName)

        PrintLine(f, " flush $fileId;")
        PrintLine(f, "close $fileId;")

        PrintLine(f, "exit;")
    End Sub

    ''' <summary>
    ''' Builds a six-component load string with LoadValue in slot Id and zeros elsewhere, e.g. Id 2
    ''' and 5 give " 0  5 0 0 0 0 "; any Id other than 1 to 5 fills the sixth slot.
    ''' </summary>
    Public Function GetOSLoadDir(ByRef Id As Integer, ByRef LoadValue As Single) As String
        Select Case Id
            Case 1
                GetOSLoadDir = LoadValue & " 0 0 0 0 0 "
            Case 2
                GetOSLoadDir = " 0  " & LoadValue & " 0 0 0 0 "
            Case 3
                GetOSLoadDir = " 0  0  " & LoadValue & " 0 0 0 "
            Case 4
                GetOSLoadDir = " 0  0  0 " & LoadValue & " 0 0 "
            Case 5
                GetOSLoadDir = " 0  0  0  0 " & LoadValue & " 0 "
            Case Else 'Case 6
                GetOSLoadDir = " 0  0  0  0  0  " & LoadValue
        End Select
    End Function

    ''' <summary>
    ''' Returns the unit normal as the cross product of pt01→pt02 and pt02→pt03, oriented by the
    ''' point order.
    ''' </summary>
    Private Function GetnormaleofPlane(ByVal pt01 As Geometry.Point3D, ByVal pt02 As Geometry.Point3D, ByVal pt03 As Geometry.Point3D) As Geometry.Vector
        Dim tempvec1 As New Geometry.Vector(pt01, pt02)
        Dim tempvec2 As New Geometry.Vector(pt02, pt03)
        Dim tempvec3 As New Geometry.Vector(pt03, pt01)
        Dim tempvecN As New Geometry.Vector
        tempvecN = Geometry.Vector.Cross(tempvec1, tempvec2)
        tempvecN.Normalize()
        GetnormaleofPlane = tempvecN
    End Function

    ''' <summary>
    ''' outputFile of nodeCoord
    ''' </summary>
    Private Sub output_coord(ByVal f As Integer, ByVal nodeNum As Integer, ByVal nDim As Integer, ByVal filename As String)
        PrintLine(f, "set nodeNum " & nodeNum & " ;")
        PrintLine(f, "set fileId [open " & ControlChars.Quote & filename & ".out" & ControlChars.Quote & " " & ControlChars.Quote & "w" & ControlChars.Quote & "];")
        PrintLine(f, "puts $fileId " & ControlChars.Quote & "结构非线性动静力分析系统  BLTS\n" & ControlChars.Quote & ";")
        PrintLine(f, "puts $fileId " & ControlChars.Quote & "\n NODAL  COORDINATES" & ControlChars.Quote & " ;")
        PrintLine(f, "puts $fileId " & ControlChars.Quote & "\nNODE    Tag       X          Y          Z\n" & ControlChars.Quote & ";")
        ' The loop assumes node tags run contiguously from 1 to nodeNum.
        PrintLine(f, "for {set i 1} {$i<=$nodeNum} {incr i 1} {")
        PrintLine(f, "  set x [nodeCoord $i 1];")
        PrintLine(f, "  set y [nodeCoord $i 2];")
        If nDim = 3 Then
            PrintLine(f, "  set z [nodeCoord $i 3];")
            ' Chr(32) is a space and Chr(93) the "]" that closes the Tcl format command.
            PrintLine(f, "puts $fileId " & "[format" & Chr(32) & ControlChars.Quote & "node %5d %10.4f %10.4f %10.4f" & Chr(32) & ControlChars.Quote & Chr(32) & "$i $x $y $z" & Chr(93) & ";")
        ElseIf nDim = 2 Then
            PrintLine(f, "puts $fileId " & "[format" & Chr(32) & ControlChars.Quote & "node %5d %10.4f %10.4f" & Chr(32) & ControlChars.Quote & Chr(32) & "$i $x $y " & Chr(93) & ";")
        End If
        PrintLine(f, "}")
    End Sub

End Module
