' Writes the load and analysis section of an OpenSees Tcl script to file number f using PrintLine.
' When JSFANGAN is 0 it writes a static run: an optional self-weight pattern 1 covering nodes,
' beams, solids and shells, then one pattern per LoadF case. Each pattern is followed by analyze
' 1, and the recorder calls sit inside the branch that runs only on success. When JSFANGAN is 1 it
' writes an eigen analysis that prints frequencies and periods and records each mode whose
' eigenvalue is positive. Small helpers build a six-component nodal load string and compute norms,
' plane normals and lengths.
Imports Microsoft.VisualBasic.FileIO
Imports Microsoft.VisualBasic.FileIO.FileSystem
Imports System.Math
Imports Geometry
Imports ALTAVEL.Drawpicture
Imports ALTAVEL.Main_Form

Partial Module Input_OpenSees

    '=======================================================
    Public Sub Input_OPSE_Load(ByVal f As Integer, ByVal LoadF As Object, ByVal XYZ_Ele As Object, ByVal ndm As Integer, ByVal ndf As Integer, ByVal outputfilename As String)
        Dim I As Integer, IOD As Integer, IOI As Integer
        Dim cxxxi As Integer, ihzgklp As Integer, kpp As Integer
        Dim Potn As Integer
        Dim dict_truss_gravity_entry As KeyValuePair(Of Integer, Double)
        PrintLine(f, "#xxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxx ")
        PrintLine(f, "#定义荷载信息")
        PrintLine(f, "#xxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxx ")
        ' cxxxi is the step count written as NSTE. It is one for the self-weight step when ZIZHONG
        ' is 1, plus LoadF.HZGKZS when ShiYan is 1, so ZIZHONG=1, ShiYan=1 and HZGKZS=3 give 4.
        cxxxi = 0
        If JSFANGAN = 0 Then
            '========计算求解器参数==================
            PrintLine(f, "#静力计算求解器参数:")
            PrintLine(f, "# constraintsHandler,DOFnumberer,system-ofequations,convergenceTest,solutionAlgorithm,integrator")
            PrintLine(f, "source LibAnalysisStaticParameters.tcl;" & vbTab)
            ' ihzgklp becomes 1 when self weight uses pattern 1 and stays 0 otherwise. Case
            ' patterns are numbered ihzgklp + kpp, so they never reuse the self-weight tag.
            ihzgklp = 0
            IOI = 0

            If ZIZHONG = 1 Then cxxxi = cxxxi + 1
            If ShiYan = 1 Then cxxxi += LoadF.HZGKZS

            PrintLine(f, "puts $fileId " & """" & "\nNUMBER OF TIME STEPS . . . . . . . . . . . .(NSTE)    =  " & cxxxi & """")

            If ZIZHONG = 1 Then
                ihzgklp = 1
                PrintLine(f, "#工况" & ihzgklp & " 自重 ")
                PrintLine(f, " pattern Plain 1 Linear {")

                ' Each entry maps a node tag to a weight. That weight is negated and placed in the
                ' third of six load components.
                For Each dict_truss_gravity_entry In dict_truss_gravity
                    PrintLine(f, "load " & dict_truss_gravity_entry.Key & " 0 0 " & -dict_truss_gravity_entry.Value & " 0 0 0")
                Next

                '=== 施加梁，桁架截面自重 ===

                If eleload.Count > 0 Then
                    ' The loop reads eleload(0) through eleload(beamNumEnd - beamNumStart), so
                    ' eleload must hold at least that many entries.
                    For Potn = beamNumStart To beamNumEnd
                        ' eleload holds one entry a beam, in tag order from beamNumStart.
                        PrintLine(f, " eleLoad -ele " & Potn & " -type -beamUniform " & " 0.0 " & -eleload(Potn - beamNumStart) & ";")
                    Next
                End If

                '===施加实体单元=============
                If SolidGravity.Count > 0 Then
                    For Potn = solidNumStart To solidNumEnd
                        ' The line carries no load value, so the SolidGravity list only decides
                        ' whether this loop runs.
                        PrintLine(f, " eleLoad -ele " & Potn & " -type -BrickW ;")
                    Next
                End If

                '===施加壳单元=============
                If ShellGravity.Count > 0 Then
                    ' Shell tags are written as 1 to ShellGravity.Count rather than from
                    ' shellNumStart.
                    For Potn = 0 To ShellGravity.Count - 1
                        PrintLine(f, " eleLoad -ele " & Potn + 1 & " -type -selfWeight ;")
                    Next
                End If

                PrintLine(f, " }")
                ' The pattern is closed before analyze 1 is written. Recorders go in the Tcl else
                ' branch, so they are only set up when the step returns 0.
                PrintLine(f, "set ok [analyze 1] ")
                PrintLine(f, "if {$ok != 0 } { ")
                PrintLine(f, " puts " & """" & "Analysis Failed!" & """")
                PrintLine(f, "} else {")
                PrintLine(f, "puts " & """" & "Analysis Successed!" & """")
                'Set up recorder
                PrintLine(f, "#Set up recorder")
                ' Step index 0 marks the self-weight step, and later load cases pass kpp instead.
                output_disp(f, XYZ_Ele.node, ndm, ndf, 0, JSFANGAN, outputfilename)
                ' A family's output is requested only when its start tag is positive, so a start
                ' of 0 means that family is absent.
                If beamNumStart > 0 Then output_beam(f, beamNumStart, beamNumEnd, ndf, outputfilename)
                If trussNumStart > 0 Then output_truss(f, trussNumStart, trussNumEnd, outputfilename)
                If solidNumStart > 0 Then output_solid(f, solidNumStart, solidNumEnd, outputfilename)
                If shellNumStart > 0 Then output_shell(f, shellNumStart, shellNumEnd, ndf, outputfilename)


                PrintLine(f, "}")
            End If

            If ShiYan = 1 Then
                ' IOD and IOI start at -1 and are incremented before use, so they walk the rows of
                ' QCHZCSI and JZLCSI straight through all cases. For example, case 2 begins at row
                ' QCHZS(1).
                IOD = -1
                IOI = -1
                For kpp = 1 To LoadF.HZGKZS
                    PrintLine(f, "#set previous load constant")
                    ' loadConst holds the loads already applied constant and resets time to 0, so
                    ' each new pattern is added on top of them.
                    PrintLine(f, "loadConst -time 0.0")
                    If kpp > 1 Then
                        ' From the second case on, the previous case's pattern is removed. With
                        ' ihzgklp=1, case 3 opens pattern 4 and removes pattern 3, while the
                        ' self-weight pattern 1 is never removed here.
                        PrintLine(f, "remove loadPattern  " & kpp + (ihzgklp - 1))
                    End If
                    PrintLine(f, "pattern Plain " & (ihzgklp + kpp) & " Linear { ")

                    'qchzdangliaclassification
                    For I = 1 To LoadF.QCHZS(kpp)

                        IOD = IOD + 1
                        ' The value (downward negative, as in the .jfd) is divided by 1000 before
                        ' GetOSLoadDir places it in the load line.
                        PrintLine(f, "load " & FORMATL(LoadF.QCHZCSI(IOD, 0), 6) & GetOSLoadDir(LoadF.QCHZCSI(IOD, 1), LoadF.QCHZCSI(IOD, 2) / 1000))

                    Next

                    'jzz
                    For I = 1 To LoadF.JZZLS(kpp)

                        IOI = IOI + 1

                        ' The row layout matches QCHZCSI: column 0 is the node tag, column 1 the
                        ' direction for GetOSLoadDir, and column 2 the value, divided by 1000.
                        PrintLine(f, "load " & FORMATL(LoadF.JZLCSI(IOI, 0), 6) & GetOSLoadDir(LoadF.JZLCSI(IOI, 1), LoadF.JZLCSI(IOI, 2) / 1000))

                    Next

                    '----

                    PrintLine(f, "}")
                    PrintLine(f, "set ok [analyze 1] ")
                    PrintLine(f, "if {$ok != 0 } { ")
                    PrintLine(f, " puts " & """" & "Analysis Failed!" & """")
                    PrintLine(f, "} else {")
                    PrintLine(f, "puts " & """" & "Analysis Successed!" & """")
                    PrintLine(f, " #Set up recorder")
                    output_disp(f, XYZ_Ele.node, ndm, ndf, kpp, JSFANGAN, outputfilename)
                    If beamNumStart > 0 Then output_beam(f, beamNumStart, beamNumEnd, ndf, outputfilename)
                    If trussNumStart > 0 Then output_truss(f, trussNumStart, trussNumEnd, outputfilename)
                    If solidNumStart > 0 Then output_solid(f, solidNumStart, solidNumEnd, outputfilename)
                    If shellNumStart > 0 Then output_shell(f, shellNumStart, shellNumEnd, ndf, outputfilename)


                    PrintLine(f, "}")
                    ' The flush writes each case's buffered output to $fileId before the next case
                    ' starts.
                    PrintLine(f, "flush $fileId;")

                Next kpp
            End If


        ElseIf JSFANGAN = 1 Then  'Model Analysis',添加这一段以给个简单的模态分析
            ' ZhenXingNumber is written as the mode count and is also the number of eigenvalues
            ' requested.
            PrintLine(f, "puts $fileId " & """" & "\nNUMBER OF TIME STEPS . . . . . . . . . . . .(NMODE)    =  " & ZhenXingNumber & """")
            PrintLine(f, "#-------获得特征值，单位S-------------")
            PrintLine(f, "#-------eigens(no_eigen)--------------")
            PrintLine(f, "set no_eigen " & ZhenXingNumber)
            PrintLine(f, "set eigens [eigen SparseGeneral $no_eigen] ")
            PrintLine(f, "puts $fileId " & """\n F R E Q U E N C I E S \n""")
            PrintLine(f, "puts $fileId " & """FREQUENCY NUMBER            FREQUENCY (RAD/SEC)           FREQUENCY (CYCLES/SEC)           PERIOD (SECONDS)""")
            PrintLine(f, "set k 0;")
            PrintLine(f, "for {set i 0} { $i <  $no_eigen } {incr i} {")
            ' Only positive eigenvalues are counted and printed. The script computes T =
            ' 2π/sqrt(λ), RS = 2π/T = sqrt(λ) and CS = 1/T, so λ = 100 gives T ≈ 0.628 s, RS = 10
            ' rad/s and CS ≈ 1.59 cycles/s.
            PrintLine(f, "    if { [lindex $eigens $i ] > 0 } { ")
            PrintLine(f, "       incr k ")
            PrintLine(f, vbTab & "     set T($i) [expr (2*3.141592654)/pow([lindex $eigens $i],.5)] ")
            PrintLine(f, vbTab & "     set RS($i) [expr (2*3.141592654)/$T($i)] ")
            PrintLine(f, vbTab & "     set CS($i) [expr 1/$T($i)] ")
            PrintLine(f, "       puts $fileId "" $k                         $RS($i)             $CS($i)              $T($i)""")
            PrintLine(f, "     }")
            PrintLine(f, "}")
            PrintLine(f, "puts $fileId " & """\n""")
            PrintLine(f, "flush $fileId;")

            PrintLine(f, "set kkk 0;")

            For Potn = 0 To ZhenXingNumber - 1
                ' The same positive-eigenvalue check guards each mode's output at run time. Potn
                ' indexes the zero-based eigenvalue list, and the mode number passed is Potn + 1.
                PrintLine(f, " if {[lindex $eigens " & Potn & " ] > 0 } { ")
                ' Mode numbers passed to output_disp start at 1, while the check above uses the
                ' zero-based Potn.
                output_disp(f, XYZ_Ele.node, ndm, ndf, Potn + 1, JSFANGAN, outputfilename)
                '=======================================================

                PrintLine(f, "}")
            Next
        End If

    End Sub
    '=======================================================

    '==tagLoadPattern：荷载工况序号=======================================
    Private Sub LoadEmptyCableCase(ByVal f As Integer, ByVal tagLoadPattern As Integer)
        ' The previous pattern is removed before loadConst runs and the new pattern opens. The
        ' caller must then write the loads and the closing brace.
        If tagLoadPattern > 1 Then PrintLine(f, "remove loadPattern " & tagLoadPattern - 1)
        PrintLine(f, "loadConst -time 0.0")
        PrintLine(f, "pattern Plain " & tagLoadPattern & " Linear { ")
    End Sub
    '=======================================================

    '==1：模最大值的数组，2：数组实际大小=============================
    Private Function Norm(ByVal theData() As Single, ByVal sz As Integer) As Single
        ' Returns the Euclidean length of the first sz entries, so {3, 4} gives 5 and sz = 0 gives
        ' 0. sz must not exceed the array's length.
        Dim normSoFar As Single
        Dim indexi As Integer
        normSoFar = 0.0F
        For indexi = 0 To sz - 1
            normSoFar = theData(indexi) * theData(indexi) + normSoFar
        Next indexi
        Norm = Sqrt(normSoFar)
    End Function
    '=======================================================

    Private Function GetOSLoadDir(ByRef Id As Integer, ByRef LoadValue As Single) As String
        ' For Id 1 to 5, LoadValue goes into that component of the six-value string. Any other Id,
        ' including 0 and 6, places it sixth, so Id 3 with -2.5 gives " 0  0  -2.5 0 0 0 ".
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
            Case Else
                GetOSLoadDir = " 0  0  0  0 0 " & LoadValue
        End Select
    End Function


    '===【======================================================
    Private Function GetnormaleofPlane(ByVal pt01 As Point3D, ByVal pt02 As Point3D, ByVal pt03 As Point3D) As Vector
        Dim paxi As Vector
        Dim pa As Vector
        Dim pbxi As Vector
        Dim pcxi As Vector
        Dim ptn As Vector
        ' The normal is the cross product of edges pt01→pt02 and pt02→pt03, normalized, and its
        ' direction follows the point order by the right-hand rule.
        pa = New Vector(pt01, pt02)
        pbxi = New Vector(pt02, pt03)
        pcxi = New Vector(pt03, pt01)
        ptn = Nothing
        ptn = Vector.Cross(pa, pbxi)
        ptn.Normalize()
        paxi = ptn

        GetnormaleofPlane = paxi

    End Function
    '=======================================================

    '【======================================================
    Private Function Calculate_Length(ByVal pt01 As Point3D, ByVal pt02 As Point3D) As Single
        Dim ptrxi As Single
        Dim ptr As Vector


        ' The distance is the length of the vector from pt01 to pt02.
        ptr = New Vector(pt01, pt02)
        ptrxi = ptr.Length()

        Calculate_Length = ptrxi
    End Function
    '=======================================================
End Module
