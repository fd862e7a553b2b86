' Generates Tcl result-reporting commands for an OpenSees script by writing lines with PrintLine
' to the already-open VB file number f. Nothing is computed here: each routine emits a header and
' a Tcl loop that, when the script runs, queries nodal displacements, mode shapes or element
' responses and writes rows to the Tcl channel $fileId. The emitted code relies on variables the
' script must define beforehand, such as fileId and nodeNum, plus kkk and the CS array for mode
' output. Element routines set eleNumStart and eleNumEnd themselves before their loops, so calls
' for different element ranges can follow one another.
Partial Module Input_OpenSees


    ''' <summary>
    ''' JSFANGAN chooses between two reports. A value of 1 emits a mode-shape block that reads
    ''' nodeEigenvector with stage as the mode number; any other value emits a displacement block
    ''' using nodeDisp. The VB nodeNum argument is not written out: the loop bound is the Tcl
    ''' variable $nodeNum, and every tag from 1 to that value is queried.
    ''' </summary>
    Private Sub output_disp(ByVal f As Integer, ByVal nodeNum As Integer, ByVal nDim As Integer, ByVal nDof As Integer, ByVal stage As Integer, ByVal JSFANGAN As Integer, ByVal outputfilename As String)
        If (JSFANGAN <> 1) Then
            ' Stage 0 is labelled as the gravity case, and any other stage is printed as its
            ' number, so stage 2 yields the heading ANALYSIS RESULTS FOR LOADCASE  2.
            If (stage = 0) Then
                PrintLine(f, "puts $fileId ""\n  ANALYSIS RESULTS FOR LOADCASE GRAVITY """)
                PrintLine(f, "puts $fileId ""\n""")
            Else
                PrintLine(f, "puts $fileId ""\n  ANALYSIS RESULTS FOR LOADCASE  " & stage & """")
                PrintLine(f, "puts $fileId ""\n""")
            End If
        Else
            PrintLine(f, "incr kkk")
            ' kkk is a counter in the generated script and is raised once per call, so mode
            ' numbers follow call order. CS must already hold the frequency at index stage - 1.
            PrintLine(f, "puts $fileId ""M O D E  S H A P E  N O .   $kkk                                                       (FREQUENCY =$CS(" & stage - 1 & "))""")
        End If
        ' The six dofTag variables are set again on every call and are referenced by name in the
        ' nodeDisp and nodeEigenvector calls below.
        PrintLine(f, "set dofTag1 1;")
        PrintLine(f, "set dofTag2 2;")
        PrintLine(f, "set dofTag3 3;")
        PrintLine(f, "set dofTag4 4;")
        PrintLine(f, "set dofTag5 5;")
        PrintLine(f, "set dofTag6 6;")
        PrintLine(f, "puts $fileId ""\n  D I S P L A C E M E N T S"" ;")
        ' The column header always lists six quantities, while each row carries only the values
        ' selected by nDim and nDof.
        PrintLine(f, "puts $fileId ""\nNODE             X-DISPLACEMENT    Y-DISPLACEMENT    Z-DISPLACEMENT    X-ROTATION    Y-ROTATION    Z-ROTATION\n"";")
        PrintLine(f, "for {set i 1} {$i<=$nodeNum} {incr i 1} {")
        If JSFANGAN = 1 Then
            ' In mode-shape output, stage goes straight into each nodeEigenvector call, so stage 1
            ' writes nodeEigenvector $i 1 $dofTag1.
            PrintLine(f, "set dispX [nodeEigenvector $i " & stage & " $dofTag1];")
            PrintLine(f, "set dispY [nodeEigenvector $i " & stage & " $dofTag2];")
            ' Only the nDim/nDof pairs 2/2, 2/3, 3/3 and 3/6 emit a puts line. With any other
            ' pair, the loop reads dispX and dispY but prints nothing for the node.
            If nDim = 2 Then
                If nDof = 2 Then
                    PrintLine(f, "puts $fileId [format ""node %5d %7.6E %7.6E "" $i $dispX $dispY ];")
                ElseIf nDof = 3 Then
                    PrintLine(f, "set rotZ [nodeEigenvector $i " & stage & "  $dofTag3];")
                    PrintLine(f, "puts $fileId [format ""node %5d %7.6E %7.6E %7.6E"" $i $dispX $dispY $rotZ];")
                End If
            ElseIf nDim = 3 Then
                ' In 3D, the third translation is read before the nDof test, so both the 3-DOF and
                ' 6-DOF rows include dispZ.
                PrintLine(f, "set dispZ [nodeEigenvector $i " & stage & " $dofTag3];")
                If nDof = 3 Then
                    PrintLine(f, "puts $fileId [format ""node %5d %7.6E %7.6E %7.6E"" $i $dispX $dispY $dispZ];")
                ElseIf nDof = 6 Then
                    PrintLine(f, "set rotX [nodeEigenvector $i " & stage & " $dofTag4];")
                    PrintLine(f, "set rotY [nodeEigenvector $i " & stage & " $dofTag5];")
                    PrintLine(f, "set rotZ [nodeEigenvector $i " & stage & " $dofTag6];")
                    PrintLine(f, "puts $fileId [format ""node %5d %7.6E %7.6E %7.6E %7.6E %7.6E %7.6E "" $i $dispX $dispY $dispZ $rotX $rotY $rotZ];")
                End If
            End If
        Else
            ' This branch mirrors the mode-shape branch line for line, with nodeDisp in place of
            ' nodeEigenvector, so the two row layouts stay identical.
            PrintLine(f, "set dispX [nodeDisp $i $dofTag1];")
            PrintLine(f, "set dispY [nodeDisp $i $dofTag2];")
            If nDim = 2 Then
                If nDof = 2 Then
                    PrintLine(f, "puts $fileId [format ""node %5d %7.6E %7.6E "" $i $dispX $dispY ];")
                ElseIf nDof = 3 Then
                    ' In 2D with three DOFs per node, the rotation is read from dofTag3 here,
                    ' as the mode-shape branch also does.
                    PrintLine(f, "set rotZ [nodeDisp $i $dofTag3];")
                    PrintLine(f, "puts $fileId [format ""node %5d %7.6E %7.6E %7.6E"" $i $dispX $dispY $rotZ];")
                End If
            ElseIf nDim = 3 Then
                PrintLine(f, "set dispZ [nodeDisp $i $dofTag3];")
                If nDof = 3 Then
                    PrintLine(f, "puts $fileId [format ""node %5d %7.6E %7.6E %7.6E"" $i $dispX $dispY $dispZ];")
                ElseIf nDof = 6 Then
                    PrintLine(f, "set rotX [nodeDisp $i $dofTag4];")
                    PrintLine(f, "set rotY [nodeDisp $i $dofTag5];")
                    PrintLine(f, "set rotZ [nodeDisp $i $dofTag6];")
                    PrintLine(f, "puts $fileId [format ""node %5d %7.6E %7.6E %7.6E %7.6E %7.6E %7.6E "" $i $dispX $dispY $dispZ $rotX $rotY $rotZ];")
                End If
            End If
        End If
        PrintLine(f, "}")
        PrintLine(f, "puts $fileId ""\n"";")

    End Sub

    Private Sub output_beam(ByVal f As Integer, ByVal eleNumStart As Integer, ByVal eleNumEnd As Integer, ByVal ndf As Integer, ByVal outputfilename As String)
        PrintLine(f, "set eleNumStart " & eleNumStart & " ;")
        PrintLine(f, "set eleNumEnd " & eleNumEnd & " ;")
        PrintLine(f, "puts $fileId ""\nS T R E S S   C A L C U L A T I O N S   F O R   B E A M  E L E M E N T"";")
        PrintLine(f, "puts $fileId ""Element   I   Px_1   Py_1   Pz_1   Mx_1   My_1   Mz_1"";")
        PrintLine(f, "puts $fileId ""          J   Px_2   Py_2   Pz_2   Mx_2   My_2   Mz_2"";")
        PrintLine(f, "for {set i $eleNumStart} {$i<=$eleNumEnd} {incr i 1} {")
        PrintLine(f, "  set forces [eleResponse $i forces]")
        PrintLine(f, "  set Px_1 [lindex $forces 0];")
        PrintLine(f, "  set Py_1 [lindex $forces 1];")
        ' Px, Py and Mz are read from positions 0, 1, 5 and 6, 7, 11 for every ndf, since both row
        ' layouts print them.
        PrintLine(f, "  set Mz_1 [lindex $forces 5];")
        PrintLine(f, "  set Px_2 [lindex $forces 6];")
        PrintLine(f, "  set Py_2 [lindex $forces 7];")
        PrintLine(f, "  set Mz_2 [lindex $forces 11];")

        ' When ndf is 6, Pz, Mx and My are added from positions 2–4 and 8–10, and six values are
        ' printed per end. Any other ndf prints only Px, Py and Mz.
        If ndf = 6 Then
            PrintLine(f, "  set Pz_1 [lindex $forces 2];")
            PrintLine(f, "  set Mx_1 [lindex $forces 3];")
            PrintLine(f, "  set My_1 [lindex $forces 4];")
            PrintLine(f, "  set Pz_2 [lindex $forces 8];")
            PrintLine(f, "  set Mx_2 [lindex $forces 9];")
            PrintLine(f, "  set My_2 [lindex $forces 10];")

            PrintLine(f, "  puts $fileId [format ""%9d %3s %7.6E %7.6E %7.6E %7.6E %7.6E %7.6E"" $i ""I"" $Px_1 $Py_1 $Pz_1 $Mx_1 $My_1 $Mz_1]; ")
            PrintLine(f, "  puts $fileId [format ""%13s %7.6E %7.6E %7.6E %7.6E %7.6E %7.6E"" ""J"" $Px_2 $Py_2 $Pz_2 $Mx_2 $My_2 $Mz_2];")
        Else
            PrintLine(f, "  puts $fileId [format ""%9d %3s %7.6E %7.6E %7.6E"" $i ""I"" $Px_1 $Py_1 $Mz_1]; ")
            PrintLine(f, "  puts $fileId [format ""%13s %7.6E %7.6E %7.6E"" ""J"" $Px_2 $Py_2  $Mz_2];")
        End If
        PrintLine(f, "}")

    End Sub

    ''' <summary>
    ''' Writes three tables for the element range: nodal forces, integration-point deformations and
    ''' integration-point stresses. Every inner loop runs jj from 1 to 4 whatever numNodes is, so
    ''' each element gets four rows per table.
    ''' </summary>
    Private Sub output_shell(ByVal f As Integer, ByVal eleNumStart As Integer, ByVal eleNumEnd As Integer, ByVal numNodes As Integer, ByVal outputfilename As String)

        PrintLine(f, "set eleNumStart " & eleNumStart & " ;")
        PrintLine(f, "set eleNumEnd " & eleNumEnd & " ;")
        PrintLine(f, "puts $fileId ""\n N O D E S   F O R C E S   C A L C U L A T I O N S   F O R   S H E L L  E L E M E N T"";")
        PrintLine(f, "puts $fileId ""ElementID NodeID  Px   Py   Pz   Mx   My   Mz"";")
        PrintLine(f, "for {set i $eleNumStart} {$i<=$eleNumEnd} {incr i 1} {")
        PrintLine(f, "  set forces [eleResponse $i forces]")
        PrintLine(f, " for {set jj 1} {$jj<= 4} {incr jj 1} {")
        ' The forces list is sliced six values per node. Node jj starts at 6*(jj-1), so jj = 3
        ' reads positions 12 to 17 as Px through Mz.
        PrintLine(f, " set tag(1) [expr 6 * ($jj - 1)+0]")
        PrintLine(f, " set tag(2) [expr 6 * ($jj - 1)+1]")
        PrintLine(f, " set tag(3) [expr 6 * ($jj - 1)+2]")
        PrintLine(f, " set tag(4) [expr 6 * ($jj - 1)+3]")
        PrintLine(f, " set tag(5) [expr 6 * ($jj - 1)+4]")
        PrintLine(f, " set tag(6) [expr 6 * ($jj - 1)+5]")
        PrintLine(f, "  set Px [lindex $forces  $tag(1) ];")
        PrintLine(f, "  set Py [lindex $forces  $tag(2)];")
        PrintLine(f, "  set Pz [lindex $forces  $tag(3) ];")
        PrintLine(f, "  set Mx [lindex $forces  $tag(4) ];")
        PrintLine(f, "  set My [lindex $forces  $tag(5) ];")
        PrintLine(f, "  set Mz [lindex $forces  $tag(6)];")

        PrintLine(f, "  puts $fileId [format ""%9d %9d %7.6E %7.6E %7.6E %7.6E %7.6E %7.6E"" $i $jj $Px $Py $Pz $Mx $My $Mz]; ")
        PrintLine(f, "        }")
        PrintLine(f, "   }")

        PrintLine(f, "puts $fileId ""\n INTEGRATION POINTS DEFORMATIONS   C A L C U L A T I O N S   F O R   S H E L L  E L E M E N T"";")
        PrintLine(f, "puts $fileId ""ElementID NodeID  (11)-strain  (22)-strain (12)-shear (11)-curvature (22)-curvature  2*(12)-curvature (13)-shear (23)-shear"";")
        PrintLine(f, "for {set i $eleNumStart} {$i<=$eleNumEnd} {incr i 1} {")
        PrintLine(f, "for {set jj 1} {$jj <= 4} {incr jj 1} {")
        ' Deformations are fetched separately for each integration point jj, and the first eight
        ' entries of that point's list are printed; the second column holds jj.
        PrintLine(f, "set stressStrains [eleResponse $i material $jj deformation ]")
        PrintLine(f, "  set  strain(0) [lindex $stressStrains 0];")
        PrintLine(f, "  set  strain(1) [lindex $stressStrains 1];")
        PrintLine(f, "  set  strain(2) [lindex $stressStrains 2];")
        PrintLine(f, "  set  strain(3) [lindex $stressStrains 3];")
        PrintLine(f, "  set  strain(4) [lindex $stressStrains 4];")
        PrintLine(f, "  set  strain(5) [lindex $stressStrains 5];")
        PrintLine(f, "  set  strain(6) [lindex $stressStrains 6];")
        PrintLine(f, "  set  strain(7) [lindex $stressStrains 7];")
        PrintLine(f, "  puts $fileId [format ""%9d %9d %7.6E %7.6E %7.6E %7.6E %7.6E %7.6E %7.6E %7.6E"" $i $jj $strain(0) $strain(1) $strain(2) $strain(3) $strain(4) $strain(5) $strain(6) $strain(7)]; ")
        PrintLine(f, "   }")
        PrintLine(f, "}")
        PrintLine(f, "puts $fileId ""\n INTEGRATION POINTS STRESSES   C A L C U L A T I O N S   F O R   S H E L L  E L E M E N T"";")
        PrintLine(f, "puts $fileId ""ElementID NodeID  (11)-stress (22)-stress (1212)-shear (11)-curvature (22)-curvature  2*(12)-curvature (13)-shear (23)-shear"";")
        PrintLine(f, "for {set i $eleNumStart} {$i<=$eleNumEnd} {incr i 1} {")
        ' Unlike the deformation table, stresses are fetched once per element and then split eight
        ' values per point, so jj = 2 reads positions 8 to 15.
        PrintLine(f, "set stressStrains [eleResponse $i stresses ]")
        PrintLine(f, "for {set jj 1} {$jj <= 4} {incr jj 1} {")
        PrintLine(f, " set tag(0) [expr 8 * ($jj - 1)+0]")
        PrintLine(f, " set tag(1) [expr 8 * ($jj - 1)+1]")
        PrintLine(f, " set tag(2) [expr 8 * ($jj - 1)+2]")
        PrintLine(f, " set tag(3) [expr 8 * ($jj - 1)+3]")
        PrintLine(f, " set tag(4) [expr 8 * ($jj - 1)+4]")
        PrintLine(f, " set tag(5) [expr 8 * ($jj - 1)+5]")
        PrintLine(f, " set tag(6) [expr 8 * ($jj - 1)+6]")
        PrintLine(f, " set tag(7) [expr 8 * ($jj - 1)+7]")
        ' The strain array is reused here to hold stress values; it only carries the entries to
        ' the format call.
        PrintLine(f, "  set  strain(0) [lindex $stressStrains $tag(0)];")
        PrintLine(f, "  set  strain(1) [lindex $stressStrains $tag(1)];")
        PrintLine(f, "  set  strain(2) [lindex $stressStrains $tag(2)];")
        PrintLine(f, "  set  strain(3) [lindex $stressStrains $tag(3)];")
        PrintLine(f, "  set  strain(4) [lindex $stressStrains $tag(4)];")
        PrintLine(f, "  set  strain(5) [lindex $stressStrains $tag(5)];")
        PrintLine(f, "  set  strain(6) [lindex $stressStrains $tag(6)];")
        PrintLine(f, "  set  strain(7) [lindex $stressStrains $tag(7)];")
        PrintLine(f, "  puts $fileId [format ""%9d %9d %7.6E %7.6E %7.6E %7.6E %7.6E %7.6E %7.6E %7.6E "" $i $jj $strain(0) $strain(1) $strain(2) $strain(3) $strain(4) $strain(5) $strain(6) $strain(7)]; ")
        PrintLine(f, "   }")
        PrintLine(f, "}")
    End Sub

    ''' <summary>
    ''' For each element in the inclusive range, the axial force and the material stressStrain
    ''' response are printed as Tcl returns them, without a format string, so the row width follows
    ''' the values.
    ''' </summary>
    Private Sub output_truss(ByVal f As Integer, ByVal eleNumStart As Integer, ByVal eleNumEnd As Integer, ByVal outputfilename As String)
        PrintLine(f, "set eleNumStart " & eleNumStart & " ;")
        PrintLine(f, "set eleNumEnd " & eleNumEnd & " ;")
        PrintLine(f, "puts $fileId ""\nS T R E S S   C A L C U L A T I O N S   F O R   T R U S S   E L E M E N T "";")
        PrintLine(f, " puts $fileId ""element axialForce  stress  strain \n"";")
        PrintLine(f, "for {set i $eleNumStart} {$i<=$eleNumEnd} {incr i 1} {")
        PrintLine(f, "  set axialForce [eleResponse $i axialForce]")
        PrintLine(f, "  set stressStrain [eleResponse $i -material stressStrain]")
        PrintLine(f, "  puts $fileId ""$i $axialForce  $stressStrain"";")
        PrintLine(f, "}")
    End Sub


End Module
