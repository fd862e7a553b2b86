' Writes the loaded model as a fixed-column text input file, runs an external program on it, and
' reports the elapsed time. JFDJCAL writes its sections in a fixed order: header and control
' lines, nodes with boundary flags, node-function constraints, then solid, shell, beam and truss
' element groups, and finally the load and terminator lines. LISANFA chooses which element
' families are written by setting the group counts of the unused families to -1, so their loops do
' not run. The program is given the input path, an .out path beside the model file, and a new
' scratch folder on the drive with the most free space, which is deleted after the program exits.
Imports System.Security
Imports System.Security.Permissions
Imports System.Array
Imports System.Math
Imports System.IO
Imports ExpTreeLib

Partial Public Class Kongzhi
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The file is written strictly in sequence, so the order of the blocks below is the layout the
    ''' launched program reads; a False result from GetNode_Force stops the run before any file is
    ''' opened.
    ''' </summary>
    Public Sub JFDJCAL()
        Dim DIRERR As String
        Dim locatein As Integer
        Call GetLoad(LoadP)
        If GetNode_Force(XYZ_Ele, LoadP, LoadF) = False Then PROSTOP() : Exit Sub
        ' From here on, runtime errors do not stop the method. The Err.Clear before FileOpen and
        ' the Err.Number check after it are how a failure to open the file is caught.
        On Error Resume Next
        Dim FLENAMeTes As String
        Dim QDianHao As Integer
        FLENAMeTes = Mypic_Path & "\ElmeBex.bmp"
        SAVEFILENAME = GetPrivateFileString("Compatibility", "WINHR_WIN", FLENAMeTes)
        Dim locatebegin As Integer
        locatebegin = 1
        Dim locate As Integer
        ' Finds the last backslash in filename so that the bare file name can be cut out below.
        For locate = locatebegin To Len(filename)
            If Mid(filename, locate, 1) = "\" Then
                locatein = locate
            End If
        Next
        ' For example, "C:\a\bridge.dat" has its last backslash at position 5 and a length of 15,
        ' so Mid takes 15-4-5 = 6 characters from position 6, giving "bridge". This assumes a
        ' four-character extension such as ".dat".
        SAVEFILENAME = SAVEFILENAME & Mid(filename, locatein + 1, Len(filename) - 4 - locatein) & ".jfd"
        Dim FILENO As Integer
        FILENO = FreeFile()
        Err.Clear()
        FileOpen(FILENO, SAVEFILENAME, OpenMode.Output)
        If Err.Number <> 0 Then
            PROSTOP()
            MsgBox("计算文件写入失败：" & SAVEFILENAME, MsgBoxStyle.OkOnly, "桥梁荷载试验分析系统——BLT")
            Exit Sub
        End If
        PrintLine(FILENO, DESCRIB)
        Dim JDians As Integer
        Dim UNTIS As Integer
        Dim NSFunDian As Integer
        Dim QTNF As Integer
        ' LISANFA = 1 writes solids and shells and sets BeamGN to -1 so the beam loop runs zero
        ' times; the +2 is there because the GN values are upper indices. Any other value writes
        ' beams only, replaces Node with BeamNode, and skips the solid and shell loops in the same
        ' way.
        If LISANFA = 1 Then
            UNTIS = 4
            If NODEF.NodeFunctionNo > 0 Then
                ' Three constraint lines are written for each node function, one for each
                ' direction from 1 to 3.
                NSFunDian = 3 * NODEF.NodeFunctionNo
            Else
                NSFunDian = 0
            End If
            JDians = XYZ_Ele.ShellGN + XYZ_Ele.SolidGN + 2
            XYZ_Ele.BeamGN = -1
        Else
            UNTIS = 1
            NSFunDian = 0
            XYZ_Ele.Node = XYZ_Ele.BeamNode
            JDians = XYZ_Ele.BeamGN + 1
            XYZ_Ele.ShellGN = -1
            XYZ_Ele.SolidGN = -1
        End If
        Dim QTNi As Integer
        QTNF = 0
        ' Truss groups whose name contains "非线性" are counted in QTNF and kept out of JDians, so
        ' JDians ends as the count of all the other groups.
        For locate = 0 To XYZ_Ele.TrussGN
            If InStr(XYZ_Ele.TrussGroupS(locate), "非线性") > 0 Then
                QTNF = QTNF + 1
            Else
                JDians = JDians + 1
            End If
        Next
        ' When JSFANGAN = 0, the case count is ZIZHONG plus HZGKZS if ShiYan = 1; for example,
        ' ZIZHONG 1 with three load cases gives 4. Any other JSFANGAN writes 1.
        PrintLine(FILENO, FORMATL(XYZ_Ele.Node, 6) & "000000" _
                & FORMATL(JDians, 4) & FORMATL(QTNF, 4) _
                & "    1" & FORMATL(If(JSFANGAN = 0, ZIZHONG + If(ShiYan = 1, LoadF.HZGKZS, 0), 1), 5) _
                & "       1.0       0.0    1" & FORMATL(0, 15))
        PrintLine(FILENO, " ")
        ' The JSFANGAN = 0 branch writes control lines carrying JZLZS + 1, NSFunDian, UNTIS and
        ' ZIZHONG; the other branch writes ZhenXingNumberbak into its count fields instead.
        If JSFANGAN = 0 Then
            Dim QTNFH As Integer
            QTNFH = LoadF.JZLZS + 1
            PrintLine(FILENO, FORMATL(QTNFH, 5) & "              0               " _
            & FORMATI(1, 5) & FORMATL(NSFunDian, 15) & FORMATI(UNTIS, 5) & FORMATL(ZIZHONG, 20))
            PrintLine(FILENO, " ")
            PrintLine(FILENO, " ")
            PrintLine(FILENO, " ")

            If QTNF > 0 Then
                PrintLine(FILENO, " ")
            Else

                PrintLine(FILENO, " ")
            End If
        Else
            PrintLine(FILENO, FORMATL(0, 5) & "              0               " _
            & FORMATL(0, 5) & FORMATL(NSFunDian, 15) & FORMATI(UNTIS, 5))
            PrintLine(FILENO, "    1")
            PrintLine(FILENO, "    1    1" & FORMATI(ZhenXingNumberbak, 5) & "    0" & FORMATI(ZhenXingNumberbak, 5) & "    0")
            PrintLine(FILENO, "    1" & FORMATI(ZhenXingNumberbak, 30))
            PrintLine(FILENO, " ")
        End If
        PrintLine(FILENO, " ")
        PrintLine(FILENO, " ")
        PrintLine(FILENO, "    1    2")
        PrintLine(FILENO, "    1    2")
        PrintLine(FILENO, "       0.0       1.0   10000.0       1.0")
        Dim JDHao As Integer, QJDRiod As Integer
        Dim fileinf As String
        QJDRiod = XYZ_Ele.Node
        ' Each node gets six flags. Free alone decides the last three; a positive Restrict sets
        ' the first three to -2 and keeps the Free choice; a negative Restrict overrides both with
        ' all ones. Coordinates follow in three 10.3 fields.
        For QDianHao = 1 To XYZ_Ele.Node
            If XYZ_Ele.Free(QDianHao) Then
                fileinf = "    0    0    0    0    0    0"
            Else
                fileinf = "    0    0    0    1    1    1"
            End If
            If XYZ_Ele.Restrict(QDianHao) > 0 Then
                If XYZ_Ele.Free(QDianHao) Then
                    fileinf = "   -2   -2   -2    0    0    0"
                Else
                    fileinf = "   -2   -2   -2    1    1    1"
                End If

            End If
            If XYZ_Ele.Restrict(QDianHao) < 0 Then
                fileinf = "    1    1    1    1    1    1"
            End If
            PrintLine(FILENO, FORMATL(QDianHao, 6) & fileinf & _
                                              FORMATR(XYZ_Ele.X(QDianHao), 10, 3) & _
                                              FORMATR(XYZ_Ele.Y(QDianHao), 10, 3) & _
                                              FORMATR(XYZ_Ele.Z(QDianHao), 10, 3))
        Next
        Dim SNFH As Integer
        ' This block is written only for LISANFA = 1 with at least one node function. JDians and
        ' QJDRiod are reused here as the function index and the direction.
        If LISANFA = 1 And NSFunDian > 0 Then
            PrintLine(FILENO, FORMATL(NSFunDian, 6))
            For JDians = 1 To NODEF.NodeFunctionNo
                QJDRiod = 1
                Do While QJDRiod <= 3
                    ' Each constraint is numbered 3*(function-1)+direction; for example, function
                    ' 2, direction 3 gives 6, so the numbers run up to NSFunDian.
                    SNFH = 3 * (JDians - 1) + QJDRiod
                    ' If g(j,2) = 0, node g(j,0) is tied to g(j,1) with weight 1.0 (type 1). If
                    ' g(j,3) >= 0, two nodes get weights g(j,5)/1000 and its complement; 250 gives
                    ' 0.25 and 0.75 (type 2). Otherwise four nodes get g(j,5..8)/1000, with the
                    ' third node taken as -g(j,3) (type 4).
                    If NODEF.g(JDians, 2) = 0 Then
                        PrintLine(FILENO, FORMATL(SNFH, 6) & FORMATL(NODEF.g(JDians, 0), 6) & FORMATL(QJDRiod, 3) & "    1")
                        PrintLine(FILENO, FORMATL(NODEF.g(JDians, 1), 6) & FORMATL(QJDRiod, 3) & FORMATR(1.0#, 10, 3))
                    ElseIf NODEF.g(JDians, 3) >= 0 Then
                        PrintLine(FILENO, FORMATL(SNFH, 6) & FORMATL(NODEF.g(JDians, 0), 6) & FORMATL(QJDRiod, 6) & "    2")
                        PrintLine(FILENO, FORMATL(NODEF.g(JDians, 1), 6) & FORMATL(QJDRiod, 3) & FORMATR(NODEF.g(JDians, 5) / 1000, 10, 3) _
                                & FORMATL(NODEF.g(JDians, 2), 6) & FORMATL(QJDRiod, 3) & FORMATR(1 - NODEF.g(JDians, 5) / 1000, 10, 3))
                    Else
                        PrintLine(FILENO, FORMATL(SNFH, 6) & FORMATL(NODEF.g(JDians, 0), 6) & FORMATL(QJDRiod, 6) & "    4")
                        PrintLine(FILENO, FORMATL(NODEF.g(JDians, 1), 6) & FORMATL(QJDRiod, 3) & FORMATR(NODEF.g(JDians, 5) / 1000, 10, 3) _
                        & FORMATL(NODEF.g(JDians, 2), 6) & FORMATL(QJDRiod, 3) & FORMATR(NODEF.g(JDians, 6) / 1000, 10, 3) _
                        & FORMATL(-NODEF.g(JDians, 3), 6) & FORMATL(QJDRiod, 3) & FORMATR(NODEF.g(JDians, 7) / 1000, 10, 3) _
                        & FORMATL(NODEF.g(JDians, 4), 6) & FORMATL(QJDRiod, 3) & FORMATR(NODEF.g(JDians, 8) / 1000, 10, 3))
                    End If
                    QJDRiod = QJDRiod + 1
                Loop
            Next
        End If

        PrintLine(FILENO, " ")
  
        ' QDHSC is a running index into the flat element arrays and is reset to -1 before each
        ' family. SDHSC numbers the linear groups continuously across the solid, shell, beam and
        ' linear truss groups for the trailing labels.
        Dim QDHSC As Integer, SDHSC As Integer, QDHSC2 As Integer, JDHSC As Integer, MATCL As Single
        SDHSC = 0 : QDHSC = -1
        For JDHao = 0 To XYZ_Ele.SolidGN
            SDHSC = SDHSC + 1
            ' Only the group's first element is checked: a zero in node slot 8 makes the whole
            ' group 8-node; otherwise it is 12-node, and slots 8 to 11 go on each element's second
            ' line.
            If XYZ_Ele.SolidN8(QDHSC + 1, 8) = 0 Then
                PrintLine(FILENO, "   3" & FORMATL(XYZ_Ele.SolidGroup(JDHao), 4) & FORMATI(geomNonLin, 4) & "   0       0   8           4   4       1       1   1" & "                    线性单元组 " & SDHSC & "(" & XYZ_Ele.SolidGroupS(JDHao) & ")")
            Else
                PrintLine(FILENO, "   3" & FORMATL(XYZ_Ele.SolidGroup(JDHao), 4) & FORMATI(geomNonLin, 4) & "   0       0  12           4   4       1       1   1" & "                    线性单元组 " & SDHSC & "(" & XYZ_Ele.SolidGroupS(JDHao) & ")")
            End If
            ' Density is divided by 9.81 here and for shells, beams and trusses, the same factor
            ' as the -9.810 gravity line written later.
            MATCL = XYZ_Ele.SolidGroupD(JDHao) / 9.81
            PrintLine(FILENO, (FORMATL(1, 5) & FORMATE(MATCL, 10, 4)))
            PrintLine(FILENO, FORMATE(XYZ_Ele.SolidGroupE(JDHao), 10, 4) & FORMATR(XYZ_Ele.SolidGroupPR(JDHao), 10, 3))
            PrintLine(FILENO, "    1    2    3    4    5    6    7    8")
            If XYZ_Ele.SolidN8(QDHSC + 1, 8) = 0 Then
                For QDHSC2 = 1 To XYZ_Ele.SolidGroup(JDHao)
                    QDHSC = QDHSC + 1
                    PrintLine(FILENO, FORMATL(QDHSC2, 5) & "    8    8    1    1")
                    fileinf = ""
                    For JDHSC = 0 To 7
                        fileinf = fileinf & FORMATL(XYZ_Ele.SolidN8(QDHSC, JDHSC), 6)
                    Next
                    PrintLine(FILENO, fileinf)
                    fileinf = "                                               0"
                    PrintLine(FILENO, fileinf)
                Next
            Else
                For QDHSC2 = 1 To XYZ_Ele.SolidGroup(JDHao)
                    QDHSC = QDHSC + 1
                    PrintLine(FILENO, FORMATL(QDHSC2, 5) & "   12   12    1    1")
                    fileinf = ""
                    For JDHSC = 0 To 7
                        fileinf = fileinf & FORMATL(XYZ_Ele.SolidN8(QDHSC, JDHSC), 6)
                    Next
                    PrintLine(FILENO, fileinf)
                    fileinf = "                                               0"
                    For JDHSC = 8 To 11
                        fileinf = fileinf & FORMATL(XYZ_Ele.SolidN8(QDHSC, JDHSC), 6)
                    Next
                    PrintLine(FILENO, fileinf)
                Next
            End If
        Next
        QDHSC = -1
        For JDHao = 0 To XYZ_Ele.ShellGN
            UNTIS = 0
            SDHSC = SDHSC + 1
            ' Each quadrilateral shell is written as two triangles, so the group count is doubled
            ' and UNTIS restarts at 0 to number the triangles within the group.
            PrintLine(FILENO, "   6" & FORMATL(2 * XYZ_Ele.ShellGroup(JDHao), 6) & FORMATI(geomNonLin, 4) & FORMATI(4, 28) & FORMATI(1, 12) & "                            线性单元组 " & SDHSC & "(" & XYZ_Ele.ShellGroupS(JDHao) & ")")
            MATCL = XYZ_Ele.ShellGroupD(JDHao) / 9.81
            PrintLine(FILENO, (FORMATL(1, 5) & FORMATE(MATCL, 10, 4)))
            PrintLine(FILENO, FORMATE(XYZ_Ele.ShellGroupE(JDHao), 10, 4) & FORMATR(XYZ_Ele.ShellGroupPR(JDHao), 10, 3))
            PrintLine(FILENO, "    1    2    3")

            For QDHSC2 = 1 To XYZ_Ele.ShellGroup(JDHao)
                UNTIS = UNTIS + 1
                QDHSC = QDHSC + 1
                ' Both triangles carry ShellN4 column 0 divided by 1000. The first uses nodes 1,
                ' 2, 3 and the second uses 3, 4, 1, so together they split the quad along its 1-3
                ' diagonal.
                PrintLine(FILENO, FORMATL(UNTIS, 5) & _
                                  "    1    1" & _
                                  FORMATR(XYZ_Ele.ShellN4(QDHSC, 0) / 1000, 25, 3))
                PrintLine(FILENO, FORMATL(XYZ_Ele.ShellN4(QDHSC, 1), 6) & _
                  FORMATL(XYZ_Ele.ShellN4(QDHSC, 2), 6) & _
                  FORMATL(XYZ_Ele.ShellN4(QDHSC, 3), 6))
                UNTIS = UNTIS + 1
                PrintLine(FILENO, FORMATL(UNTIS, 5) & "    1    1" & _
                  FORMATR(XYZ_Ele.ShellN4(QDHSC, 0) / 1000, 25, 3))
                PrintLine(FILENO, FORMATL(XYZ_Ele.ShellN4(QDHSC, 3), 6) & _
                    FORMATL(XYZ_Ele.ShellN4(QDHSC, 4), 6) & _
                    FORMATL(XYZ_Ele.ShellN4(QDHSC, 1), 6))
            Next
        Next

        QDHSC = -1
       
        ' NTN collects the distinct section indices (BeamN3 column 3) of the current group in
        ' first-seen order; slot 0 is unused.
        Dim NTN(XYZ_Ele.BeamCJN) As Integer
        Dim MNOB1 As Integer
        For JDHao = 0 To XYZ_Ele.BeamGN
            SDHSC = SDHSC + 1
            QTNi = 0
            ' MNOB1 keeps the index before the group so that the second pass below revisits the
            ' same elements.
            MNOB1 = QDHSC
            For QDHSC2 = 1 To XYZ_Ele.BeamGroup(JDHao)
                QDHSC = QDHSC + 1
                ' The GoTo skips a section already in NTN; for example, sections 5, 7, 5 give NTN
                ' = 5, 7 and QTNi = 2.
                For JDHSC = 1 To QTNi
                    If NTN(JDHSC) = XYZ_Ele.BeamN3(QDHSC, 3) Then GoTo XXBBY01
                Next
                QTNi = QTNi + 1
                NTN(QTNi) = XYZ_Ele.BeamN3(QDHSC, 3)
XXBBY01:
            Next

            PrintLine(FILENO, "   4" & FORMATL(XYZ_Ele.BeamGroup(JDHao), 4) & FORMATI(geomNonLin, 4) & "    0   1                           0           1" & FORMATL(QTNi, 4) & "                  线性单元组 " & SDHSC & "(" & XYZ_Ele.BeamGroupS(JDHao) & ")")
            For QDHSC2 = 1 To QTNi
                PrintLine(FILENO, FORMATL(QDHSC2, 5) & _
                              FORMATE(XYZ_Ele.BeamCJ(NTN(QDHSC2)).E, 10, 4) & FORMATR(XYZ_Ele.BeamCJ(NTN(QDHSC2)).PR, 10, 3) _
                              & FORMATE(XYZ_Ele.BeamCJ(NTN(QDHSC2)).D / 9.81, 10, 4))
                PrintLine(FILENO, FORMATE(XYZ_Ele.BeamCJ(NTN(QDHSC2)).J0, 10, 4) _
                 & FORMATE(XYZ_Ele.BeamCJ(NTN(QDHSC2)).Jy, 10, 4) _
                 & FORMATE(XYZ_Ele.BeamCJ(NTN(QDHSC2)).Jx, 10, 4) _
                 & FORMATE(XYZ_Ele.BeamCJ(NTN(QDHSC2)).A, 10, 4) _
                                                      & FORMATR(0, 10, 3) & FORMATR(0, 10, 3))

            Next
            QDHSC = MNOB1
            For QDHSC2 = 1 To XYZ_Ele.BeamGroup(JDHao)
                QDHSC = QDHSC + 1
                ' Every section was added to NTN in the first pass, so this search stops on a
                ' match and JDHSC is the property set number; the example above gives 1, 2, 1.
                For JDHSC = 1 To QTNi
                    If NTN(JDHSC) = XYZ_Ele.BeamN3(QDHSC, 3) Then Exit For
                Next
                PrintLine(FILENO, FORMATL(QDHSC2, 5) & _
                              FORMATL(XYZ_Ele.BeamN3(QDHSC, 0), 5) & FORMATL(XYZ_Ele.BeamN3(QDHSC, 1), 5) & FORMATL(XYZ_Ele.BeamN3(QDHSC, 2), 5) & _
                              FORMATL(JDHSC, 5) & "    1")
            Next
        Next

        QDHSC = -1
        ' QTNF is recounted so that nonlinear groups get their own label numbers; they carry a
        ' fixed 2 where linear groups carry geomNonLin.
        QTNF = 0
        For JDHao = 0 To XYZ_Ele.TrussGN

            If InStr(XYZ_Ele.TrussGroupS(JDHao), "非线性") > 0 Then
                QTNF = QTNF + 1
                PrintLine(FILENO, "   1" & FORMATL(XYZ_Ele.TrussGroup(JDHao), 4) & "   2       0                           0   0       1" & FORMATL(1, 4) & "                      非线性单元组 " & QTNF & "(" & XYZ_Ele.TrussGroupS(JDHao) & ")")
            Else
                SDHSC = SDHSC + 1
                PrintLine(FILENO, "   1" & FORMATL(XYZ_Ele.TrussGroup(JDHao), 4) & FORMATI(geomNonLin, 4) & "       0                           0   0       1" & FORMATL(1, 4) & "                      线性单元组 " & SDHSC & "(" & XYZ_Ele.TrussGroupS(JDHao) & ")")
            End If
            PrintLine(FILENO, FORMATL(1, 5) & FORMATE(XYZ_Ele.TrussGroupA(JDHao), 10, 4) & FORMATE(XYZ_Ele.TrussGroupD(JDHao) / 9.81, 10, 4))
            PrintLine(FILENO, FORMATE(XYZ_Ele.TrussGroupE(JDHao), 10, 4))
            For QDHSC2 = 1 To XYZ_Ele.TrussGroup(JDHao)
                QDHSC = QDHSC + 1
                PrintLine(FILENO, FORMATL(QDHSC2, 5) & _
                              FORMATL(0, 5) & FORMATL(1, 5) & FORMATL(1, 5) & "    0" & _
                              FORMATR(XYZ_Ele.TrussST(QDHSC), 10, 8))
                PrintLine(FILENO, FORMATL(XYZ_Ele.TrussN1(QDHSC), 6) & FORMATL(XYZ_Ele.TrussN2(QDHSC), 6))
            Next
        Next
        ' Load lines are written only when ShiYan = 1; the gravity line follows for every JSFANGAN
        ' = 0 run.
        If JSFANGAN = 0 Then
            If ShiYan = 1 Then
                QDianHao = -1
                locatein = -1
                For JDians = 1 To LoadF.HZGKZS
                    ' From the second case on, the previous case's loads are written again with
                    ' their value negated. QDianHao still points at the last of those loads, so
                    ' QDHSC backs up by that case's count; for example, loads at 0 and 1 give
                    ' QDHSC = 1-2 = -1, then 0 and 1.
                    If JDians > 1 Then
                        QDHSC = QDianHao - LoadF.QCHZS(JDians - 1)
                        For QDHSC2 = 1 To LoadF.QCHZS(JDians - 1)
                            QDHSC = QDHSC + 1
                            ' The last field is ZIZHONG + case - 0.1; for example, ZIZHONG 1 with
                            ' case 2 gives 2.9, shared by the negated lines and the new case's
                            ' loads.
                            PrintLine(FILENO, FORMATL(LoadF.QCHZCSI(QDHSC, 0), 6) & _
                                              FORMATI(LoadF.QCHZCSI(QDHSC, 1), 5) & _
                                              "    1" & FORMATR(-LoadF.QCHZCSI(QDHSC, 2) / 1000, 10, 3) & _
                                              FORMATR((ZIZHONG + JDians) - 0.1, 10, 2))
                        Next
                    End If
                    For QDHSC2 = 1 To LoadF.QCHZS(JDians)
                        QDianHao = QDianHao + 1
                        PrintLine(FILENO, FORMATL(LoadF.QCHZCSI(QDianHao, 0), 6) & _
                                          FORMATI(LoadF.QCHZCSI(QDianHao, 1), 5) & _
                                          "    1" & FORMATR(LoadF.QCHZCSI(QDianHao, 2) / 1000, 10, 3) & _
                                          FORMATR((ZIZHONG + JDians) - 0.1, 10, 2))
                    Next
                    ' JZLCSI rows are read with their own running index, locatein, which carries
                    ' across cases in the same way as QDianHao.
                    For QDHSC2 = 1 To LoadF.JZZLS(JDians)
                        locatein = locatein + 1
                        PrintLine(FILENO, FORMATL(LoadF.JZLCSI(locatein, 0), 6) & _
                                           FORMATI(LoadF.JZLCSI(locatein, 1), 5) & _
                                           "    1" & FORMATR(LoadF.JZLCSI(locatein, 2) / 1000, 10, 3) & _
                                           FORMATR((ZIZHONG + JDians) - 0.1, 10, 2))
                    Next
                Next
            End If
            PrintLine(FILENO, "    1                        -9.810       1.0")
        ElseIf JSFANGAN = 1 Then
            PrintLine(FILENO, "  ")
        End If
        ' Four lines of zeros and "stop" end the input file.
        PrintLine(FILENO, "    0    0    0    0")
        PrintLine(FILENO, "    0    0    0    0")
        PrintLine(FILENO, "    0    0    0    0")
        PrintLine(FILENO, "    0    0    0    0")
        PrintLine(FILENO, "stop")
        FileClose(FILENO)
        Dim STRINGIN(2) As String
        STRINGIN(0) = SAVEFILENAME
        ' The output path is the model file name with its last four characters replaced by ".out".
        STRINGIN(1) = Strings.Left(filename, Len(filename) - 4) & ".out"
        Dim CDSS As Integer
        CDSS = My.Computer.FileSystem.Drives.Count
        Dim talk As Long
        Dim FREESP As Long
        talk = 0
        ' FILENO is free after FileClose and is reused as the drive index. The For bound is fixed
        ' when the loop starts, so assigning DriveType to CDSS inside does not change the number
        ' of passes. The drive with the largest AvailableFreeSpace is chosen.
        For FILENO = 0 To CDSS - 1
            FREESP = My.Computer.FileSystem.Drives(FILENO).AvailableFreeSpace
            CDSS = My.Computer.FileSystem.Drives(FILENO).DriveType
            If FREESP > talk Then
                DIRERR = My.Computer.FileSystem.Drives(FILENO).Name
                talk = FREESP
            End If
        Next
        STRINGIN(2) = DIRERR & "JFDJ_FILE\"
        ' Tries JFDJ_FILE\ first, then JFDJ_FILE0\, JFDJ_FILE1\ and so on, so an existing folder
        ' is never reused or later deleted.
        CDSS = 0
TUTUCS:
        If My.Computer.FileSystem.DirectoryExists(STRINGIN(2)) = True Then
            STRINGIN(2) = DIRERR & "JFDJ_FILE" & CDSS & "\"
            CDSS = CDSS + 1
            GoTo TUTUCS

        End If
        My.Computer.FileSystem.CreateDirectory(STRINGIN(2))
        Dim MyProcess As New System.Diagnostics.Process
        Dim PROINFO As New ProcessStartInfo
        ' The radio button chooses between the two executables in ALTAVEL_Path.
        If RadioB_JFDJ.Checked = True Then
            PROINFO.FileName = (ALTAVEL_Path & "\JFDJ32.exe")
        Else
            PROINFO.FileName = (ALTAVEL_Path & "\JFDJ64.exe")
        End If
        ' Input, output and scratch paths are quoted so paths with spaces stay single arguments; the
        ' scratch folder's closing backslash is doubled so that it does not escape the quote.
        PROINFO.Arguments = "" & """" & STRINGIN(0) & """" & " " & """" & STRINGIN(1) & """" & " " & """" & STRINGIN(2) & "\"""
        PROINFO.WorkingDirectory = Application.StartupPath
        PROINFO.WindowStyle = ProcessWindowStyle.Hidden
        MyProcess.StartInfo = PROINFO
        Dim started As Boolean = MyProcess.Start()
        If started = False Then
            PROSTOP()
            MyProcess.Dispose()
            MyProcess.Close()
            MsgBox("计算失败! 虚拟内存可能不够。", MsgBoxStyle.OkOnly, "桥梁荷载试验分析系统——BLT")
            Exit Sub

        End If
        ' Blocks until the launched program exits, so the elapsed time covers the whole run and
        ' the scratch folder is still in place while the program uses it.
        MyProcess.WaitForExit()
        MyProcess.Dispose()
        MyProcess.Close()
        GC.Collect()
        TH = DateAndTime.Hour(Now)
        TI = DateAndTime.Minute(Now)
        TJ = DateAndTime.Second(Now)
        ' sectim must already hold the start time in seconds of the day. A run that crosses
        ' midnight gives a negative difference; for example, a start of 86390 and an end of 10
        ' give -86380 + 86400 = 20 seconds.
        sectim = (TH * 3600 + TI * 60 + TJ) - sectim
        If sectim < 0 Then
            sectim = sectim + 86400
        End If
        PROSTOP()
        DIRERR = "计算节点数：" & XYZ_Ele.Node & "，结构计算时间:" & sectim & "秒。"
        MainForm.ToolStripStatusLabel.Text = DIRERR & "结构计算完毕 ！"
        ' The scratch folder and all its contents are removed before the completion message is
        ' shown.
        My.Computer.FileSystem.DeleteDirectory(STRINGIN(2), FileIO.DeleteDirectoryOption.DeleteAllContents)
        MessageBox.Show(DIRERR & "结构计算完毕 ！", "桥梁荷载试验分析系统——BLT", MessageBoxButtons.OK)
    End Sub

End Class
