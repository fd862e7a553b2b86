''' <summary>
''' Writes an ANSYS command script to the open file number f for the current bridge model, and
''' returns True only when it reaches the end. It first loads the finite-element model saved in a
''' .3DM file beside the current file, or builds and saves a new one. It then writes the nodes and
''' the beam, truss, solid and shell groups, with their element types, materials and real constants.
''' Next come the fixed supports and the coupling equations, and then either static load steps or a
''' modal solve, as JSFANGAN selects. Type and material numbers come from one counter, TypeN, shared
''' by all element families, and real-constant sets from another, startGroup, so the order of the
''' sections fixes every number. Two private helpers turn numeric direction ids into ANSYS labels.
''' </summary>
Module OutAnsys_new
    Public Function ANSYSDAT(ByRef f As Integer) As Boolean

        ' A statement that fails, for example a property read on a model left as Nothing, is
        ' skipped and the next one runs. The result is preset to False, so only reaching the last
        ' line gives True.
        On Error Resume Next
        ANSYSDAT = False
        '本程序只是用来说明如何得到有限元模型和荷载工况的结果以及如果使用 
        '这个模板通过加入有限元求解实现的功能有
        '求解感兴趣测点的变形情况
        '求解感兴趣测点的应变情况
        '求解最大应力、最大变形情况等等
        Dim FN, s, startGroup, shiyan_Group As Integer
        Dim TypeN, i As Integer

        PrintLine(f, " ")
        PrintLine(f, "!*************************************************** ")
        PrintLine(f, "!*  ")
        PrintLine(f, "!*   该分析文件来源于示例工程中心BLT程序   ")
        PrintLine(f, "!*       生成时间：")
        PrintLine(f, "!*  ")
        PrintLine(f, "!*************************************************** ")
        ' FINISH leaves any active processor before /PREP7 enters the preprocessor, where the
        ' nodes and elements below are defined.
        PrintLine(f, "FINISH")
        PrintLine(f, " ")
        PrintLine(f, "/PREP7")

        Dim JM As New PRIDELIO.MyDll3D
        Dim JMOLD As Object = Nothing '原来保存的
        Dim NeedCaclBrige As Boolean = True
        Dim Flag3dModel As Boolean
        Dim NeedSaveModel As Boolean = False
        ' These calls run before filename is read below, so any change they make to filename
        ' decides which .3DM file is used.
        SAVEBAK()
        Change_To_Gda()
        SAVEG10BAK()
        OPENBLTBAK()

        '获取原来的有限元模型，用于查看是否有了此次需计算的工况
        Dim JMFileN As String = Mid(filename, 1, Len(filename) - 4) & ".3DM" '得到需要保存的文件名
        ' JMFileN drops the last four characters of filename and appends .3DM, so "bridge.BLT"
        ' becomes "bridge.3DM".
        If My.Computer.FileSystem.FileExists(JMFileN) Then '如果已经存在
            ' If the read fails, JMOLD is reset to Nothing, so the rebuild branch below starts
            ' with no model.
            Flag3dModel = JM.Read3DMS(JMOLD)
            If Flag3dModel = False Then JMOLD = Nothing
        End If
        ' This reads Flag3dModel = False Or (LISANFA > 0 And JMOLD.JDYS = 0), testing
        ' Flag3dModel first. When no 3DM file exists, Flag3dModel keeps its default False
        ' and a new model is always built.
        If Flag3dModel = False OrElse (LISANFA > 0 AndAlso JMOLD.JDYS = 0) Then    '产生新的模型
            ' Seconds since midnight: at 14:05:30 this is 14*3600+5*60+30 = 50730. The value is
            ' stored with the model by Write3DM.
            Dim AllSeconds As Integer
            AllSeconds = Hour(Now) * 3600 + Minute(Now) * 60 + Second(Now)
            JMOLD = Nothing '产生新的模型，先将数据释放，

            '产生计算用的有限元模型
            If JM.GetModel(True, JMWGLX, JMOLD) = False Then
                ' Exiting here returns False after the header lines have already been written to
                ' f.
                MsgBox("计算模型有问题请在三维预览中仔细检查模型 !", MsgBoxStyle.OkOnly, "桥梁荷载试验分析系统——BLT")
                Exit Function
            End If
            '保存模型在3DM文件中
            Call READWRITE.Write3DM(JMOLD, AllSeconds)
        End If

        PrintLine(f, " ")
        PrintLine(f, "!xxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxx ")
        PrintLine(f, "!*定义所有节点信息")
        PrintLine(f, "!xxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxx ")

        ' Nodes are written as numbers 1 to JMOLD.node, in model order; all element and constraint
        ' lines below refer to these numbers.
        For i = 1 To JMOLD.node '节点个数
            PrintLine(f, "N," & FORMATL(i, 5) & "," & FORMATR(JMOLD.X(i), 10, 3) & "," & FORMATR(JMOLD.Y(i), 10, 3) & "," & FORMATR(JMOLD.Z(i), 10, 3))
        Next

        ' A group count of -1 means the family is empty: the heading is skipped, and the matching
        ' For loop runs zero times.
        If JMOLD.BeamGN <> -1 Then
            PrintLine(f, " ")
            PrintLine(f, "!xxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxx ")
            PrintLine(f, "!*定义所有梁单元信息 ")
            PrintLine(f, "!xxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxx ")
        End If

        ' TypeN starts at -1 and each ET/MP line uses TypeN+1, so numbering starts at 1.
        ' startGroup is raised before each use, so the first real-constant set is also 1.
        TypeN = -1 '用于单元类型
        startGroup = 0

        ' This loop runs over beam sections (BeamCJN), not over beam groups. TypeN and startGroup
        ' rise together from equal starts, so section s gets type, material and real set s+1.
        ' Density is the stored value divided by 9.81, the same value later used as ACEL for
        ' self-weight; for example 25 gives 2.548.
        For s = 0 To JMOLD.BeamCJN '梁单元的组数
            TypeN = TypeN + 1
            startGroup = startGroup + 1
            PrintLine(f, "ET," & TypeN + 1 & ", BEAM4     !* 梁单元类型")
            PrintLine(f, "MP,  EX, " & TypeN + 1 & ", " & JMOLD.BeamCJ(TypeN).E & "     !*  拉伸弹性模量")
            PrintLine(f, "MP,NUXY, " & TypeN + 1 & ", " & Format(JMOLD.BeamCJ(TypeN).PR, "0.000") & "     !*  泊松比")
            PrintLine(f, "MP,DENS, " & TypeN + 1 & ", " & Format((JMOLD.BeamCJ(TypeN).D / 9.81), "0.000") & "     !*  密度")
            PrintLine(f, "MP,ALPX, " & TypeN + 1 & ", " & Format(JMOLD.BeamCJ(TypeN).TE, "0.000") & " !*  热膨胀系数")
            PrintLine(f, "R, " & startGroup & " ," & Format(JMOLD.BeamCJ(TypeN).A, "0.000") & " ," & Format(JMOLD.BeamCJ(TypeN).Jy, "0.000") & ", " & Format(JMOLD.BeamCJ(TypeN).Jx, "0.000") & ", " & _
                                                      Format(JMOLD.BeamCJ(TypeN).H, "0.000") & ", " & Format(JMOLD.BeamCJ(TypeN).W, "0.000") & ", " & 0 & "!* 实常数")
            PrintLine(f, "!* ")
        Next

        FN = -1
        ' FN runs on across groups as a flat row index into BeamN3. Column 3 holds the zero-based
        ' section index, and +1 gives the shared type/material/real number set above. Columns 0 to
        ' 2 are the three node numbers written on E.
        For s = 0 To JMOLD.BeamGN '梁单元组数
            PrintLine(f, "!*  " & JMOLD.BeamGroupS(s))
            For shiyan_Group = 1 To JMOLD.BeamGroup(s) '某组中的单元个数
                FN = FN + 1
                PrintLine(f, "TYPE ," & JMOLD.BeamN3(FN, 3) + 1)
                PrintLine(f, "MAT ," & JMOLD.BeamN3(FN, 3) + 1)
                PrintLine(f, "REAL," & JMOLD.BeamN3(FN, 3) + 1)
                PrintLine(f, "E," & JMOLD.BeamN3(FN, 0) & "," & JMOLD.BeamN3(FN, 1) & "," & JMOLD.BeamN3(FN, 2))
            Next
        Next


        If JMOLD.TrussGN <> -1 Then
            PrintLine(f, " ")
            PrintLine(f, "!xxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxx ")
            PrintLine(f, "!*定义所有杆（索）单元信息 ")
            PrintLine(f, "!xxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxx ")
        End If

        ' FN is reset so that each family indexes its own arrays from row 0.
        FN = -1

        For s = 0 To JMOLD.TrussGN '杆（索）的组数
            PrintLine(f, "!*  " & JMOLD.TrussGroupS(s))
            TypeN = TypeN + 1
            startGroup = startGroup + 1
            PrintLine(f, "ET," & TypeN + 1 & ", link8     !* 杆（索）单元类型")
            PrintLine(f, "MP,  EX, " & TypeN + 1 & ", " & JMOLD.TrussGroupE(s) & "     !*  拉伸弹性模量")
            PrintLine(f, "MP,DENS, " & TypeN + 1 & ", " & Format(JMOLD.TrussGroupR(s) / 9.81, "0.000") & "     !*  密度")
            PrintLine(f, "MP,ALPX, " & TypeN + 1 & ", " & Format(JMOLD.TrussGroupTE(s), "0.000") & "!*  热膨胀系数")
            PrintLine(f, "R, " & startGroup & " ," & Format(JMOLD.TrussGroupA(s), "0.000") & " ," & Format(JMOLD.TrussST(s), "0.000") & "!* 实常数")
            PrintLine(f, "!* ")
            For shiyan_Group = 1 To JMOLD.TrussGroup(s)
                FN = FN + 1
                PrintLine(f, "TYPE ," & TypeN + 1)
                PrintLine(f, "MAT ," & TypeN + 1)
                PrintLine(f, "REAL," & startGroup)
                PrintLine(f, "E," & JMOLD.TrussN1(FN) & " ," & JMOLD.TrussN2(FN))
            Next
            '根据截面信息是否有非线性信息来设置有限元分析时是否设置成非线性,岗位1表示有，0表示没有
            If InStr(JMOLD.TrussGroupS(s), "非线性") > 0 Then FEIXIANXING = 1
        Next

        If JMOLD.SolidGN <> -1 Then
            PrintLine(f, " ")
            PrintLine(f, "!xxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxx ")
            PrintLine(f, "!*定义所有实体单元信息 ")
            PrintLine(f, "!xxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxx ")
        End If

        FN = -1
        ' Solid groups add a type and material but no real set, so startGroup is left unchanged
        ' for the shells.
        For s = 0 To JMOLD.SolidGN
            PrintLine(f, "!*  " & JMOLD.SolidGroups(s))
            TypeN = TypeN + 1
            PrintLine(f, "ET," & TypeN + 1 & ",SOLID45     !*  实体单元类型")
            PrintLine(f, "MP,EX," & TypeN + 1 & "," & JMOLD.SolidGroupE(s) & "     !*  拉伸弹性模量")
            PrintLine(f, "MP,NUXY," & TypeN + 1 & "," & Format(JMOLD.SolidGroupPR(s), "0.000") & "  !*  泊松比")
            PrintLine(f, "MP,DENS," & TypeN + 1 & "," & Format(JMOLD.SolidGroupD(s) / 9.81, "0.000") & "     !*  密度")
            PrintLine(f, "TYPE," & TypeN + 1)
            PrintLine(f, "MAT," & TypeN + 1)
            PrintLine(f, "!* ")
            For shiyan_Group = 1 To JMOLD.SolidGroup(s)
                FN = FN + 1
                ' Each SolidN8 row is written as two SOLID45 bricks: the first uses columns 0-3
                ' and 8-11, the second 8-11 and 4-7. Columns 8-11 form the face the two bricks
                ' share.
                PrintLine(f, "E," & JMOLD.SolidN8(FN, 0) & "," & JMOLD.SolidN8(FN, 1) & "," & JMOLD.SolidN8(FN, 2) & "," & JMOLD.SolidN8(FN, 3) & "," & JMOLD.SolidN8(FN, 8) & "," & JMOLD.SolidN8(FN, 9) & "," & JMOLD.SolidN8(FN, 10) & "," & JMOLD.SolidN8(FN, 11))
                PrintLine(f, "E," & JMOLD.SolidN8(FN, 8) & "," & JMOLD.SolidN8(FN, 9) & "," & JMOLD.SolidN8(FN, 10) & "," & JMOLD.SolidN8(FN, 11) & "," & JMOLD.SolidN8(FN, 4) & "," & JMOLD.SolidN8(FN, 5) & "," & JMOLD.SolidN8(FN, 6) & "," & JMOLD.SolidN8(FN, 7))
            Next
        Next

        If JMOLD.ShellGN <> -1 Then
            PrintLine(f, " ")
            PrintLine(f, "!xxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxx ")
            PrintLine(f, "!*定义所有板壳单元信息 ")
            PrintLine(f, "!xxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxx ")
        End If
        FN = -1
        ' Shells get one type and material per group, but a new real set per element, since
        ' thickness is stored per element. For example, ShellN4(FN,0) = 200 is written as 0.200.
        For s = 0 To JMOLD.ShellGN
            PrintLine(f, "!*  " & JMOLD.ShellGroups(s))
            TypeN = TypeN + 1
            PrintLine(f, "ET," & TypeN + 1 & ",SHELL63     !*  板壳单元类型")
            PrintLine(f, "MP,EX," & TypeN + 1 & "," & JMOLD.ShellGroupE(s) & "     !*  弹性模量")
            PrintLine(f, "MP,NUXY," & TypeN + 1 & "," & Format(JMOLD.ShellGroupPR(s), "0.000") & "  !*  泊松比")
            PrintLine(f, "MP,DENS," & TypeN + 1 & "," & Format(JMOLD.ShellGroupD(s) / 9.81, "0.000") & "     !*  密度")
            PrintLine(f, "TYPE," & TypeN + 1)
            PrintLine(f, "MAT," & TypeN + 1)
            PrintLine(f, "!* ")
            For shiyan_Group = 1 To JMOLD.ShellGroup(s)
                FN = FN + 1
                startGroup = startGroup + 1
                PrintLine(f, "R, " & startGroup & " ," & Format(JMOLD.ShellN4(FN, 0) * 0.001, "0.000") & "!* 实常数") '这里面将mm转化成m
                '定义实常数 Real常数
                PrintLine(f, "REAL," & startGroup)
                '定义节点
                PrintLine(f, "E, " & JMOLD.ShellN4(FN, 1) & "," & JMOLD.ShellN4(FN, 2) & "," & JMOLD.ShellN4(FN, 3) & "," & JMOLD.ShellN4(FN, 4))
            Next
        Next

        '定义荷载约束
        PrintLine(f, " ")
        PrintLine(f, "!xxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxx ")
        PrintLine(f, "!*定义约束")
        PrintLine(f, "!xxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxx ")

        Dim DicNodeConstraint As New Dictionary(Of Integer, List(Of Integer)) '节点（key）和其约束（List(Of Integer)=temp）
        ' Only Restrict = -1 is handled here; it fixes every degree of freedom of that node.
        For i = 1 To JMOLD.node
            If JMOLD.Restrict(i) = -1 Then PrintLine(f, "D," & i & ",all")
        Next

        ' Each NODEF entry yields three equations, one for each of Ux, Uy and Uz, numbered
        ' 3*(i-1)+direction; for example, entry 2 in Uz is equation 6. When g(i,2) = 0, a two-term
        ' equation ties g(i,0) to g(i,1) with coefficients -1 and 1.
        For i = 1 To NODEF.NodeFunctionNo
            For shiyan_Group = 1 To 3
                '节点号*3+i为主节点   节点号*3+j为从节点   系数为gi为从节点
                FN = 3 * (i - 1) + shiyan_Group
                If NODEF.g(i, 2) = 0 Then
                    PrintLine(f, "CE," & FORMATL(FN, 6) & ",0," & FORMATL(NODEF.g(i, 0), 6) & "," & GetLabel(shiyan_Group) & ",-1," & FORMATL(NODEF.g(i, 1), 6) & "," & GetLabel(shiyan_Group) & ",1")
                Else
                    ' Non-negative g(i,3) gives a three-term equation. Node g(i,0) is tied to
                    ' g(i,1) and g(i,2) with weights g/1000 and 1-g/1000, so 250 gives 0.25 and
                    ' 0.75.
                    If NODEF.g(i, 3) >= 0 Then
                        PrintLine(f, "CE," & FORMATL(FN, 6) & ",0," & FORMATL(NODEF.g(i, 0), 6) & "," & GetLabel(shiyan_Group) & ",-1," & FORMATL(NODEF.g(i, 1), 6) & "," & GetLabel(shiyan_Group) & "," _
                                     & FORMATR(NODEF.g(i, 3) / 1000.0, 10, 3) & "," & FORMATL(NODEF.g(i, 2), 6) & "," & GetLabel(shiyan_Group) & "," & FORMATR(1.0 - NODEF.g(i, 3) / 1000.0, 10, 3))
                    Else
                        ' Negative g(i,3) marks a five-term equation whose weights come from
                        ' columns 5 to 8, each divided by 1000. The fourth node number is -g(i,3),
                        ' so -57 means node 57.
                        PrintLine(f, "CE," & FORMATL(FN, 6) & ",0," & FORMATL(NODEF.g(i, 0), 6) & "," & GetLabel(shiyan_Group) _
                                   & ",-1," & FORMATL(NODEF.g(i, 1), 6) & "," & GetLabel(shiyan_Group) & "," & FORMATR(NODEF.g(i, 5) / 1000.0, 10, 3) _
                                   & "," & FORMATL(NODEF.g(i, 2), 6) & "," & GetLabel(shiyan_Group) & "," & FORMATR(NODEF.g(i, 6) / 1000.0, 10, 3))
                        ' A blank equation number on CE adds these two terms to the
                        ' highest-numbered equation, which is the one just written.
                        PrintLine(f, "CE,,," & FORMATL(-1 * NODEF.g(i, 3), 6) & "," & GetLabel(shiyan_Group) & "," & FORMATR(NODEF.g(i, 7) / 1000.0, 10, 3) _
                                   & ",," & FORMATL(NODEF.g(i, 4), 6) & "," & GetLabel(shiyan_Group) & "," & FORMATR(NODEF.g(i, 8) / 1000.0, 10, 3))
                    End If
                End If
            Next
        Next

        PrintLine(f, "FINISH     !* 退出前处理器 ")
        PrintLine(f, "EPLOT      !* 画单元模型")


        PrintLine(f, " ")
        PrintLine(f, "!xxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxx ")
        PrintLine(f, "!*定义荷载信息")
        PrintLine(f, "!xxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxx ")


        ' LoadF is filled from LoadP and the model. A False result exits before any solution block
        ' or the closing FINISH is written.
        GetLoad(LoadP) '荷载结构赋值：
        If (Not GetNode_Force(JMOLD, LoadP, LoadF)) Then
            Exit Function '将荷载工况保存到字典中以方便调用
        End If

        ' JSFANGAN 0 or 2 writes static load steps, and 1 writes a modal solve. Any other value
        ' writes no solve block but still ends with FINISH and True.
        If JSFANGAN = 0 Or JSFANGAN = 2 Then
            PrintLine(f, "/SOLU")
            ' FEIXIANXING is set to 1 in the truss loop when a group name contains 非线性.
            If FEIXIANXING = 1 Then PrintLine(f, "NLGEOM,ON")
            Dim TimeIndex As Integer = 0
            ' Self-weight takes load step 1, with gravity applied along Z, and TimeIndex shifts
            ' every later step by one. With self-weight and three cases, TIME runs from 1 to 4.
            If ZIZHONG = 1 Then
                TimeIndex = 1
                PrintLine(f, "!工况" & TimeIndex & "  自重")
                PrintLine(f, "TIME,1")
                PrintLine(f, "ACEL, 0, 0, 9.81")
                PrintLine(f, "LSWRITE," & TimeIndex)
                PrintLine(f, "SOLVE")
            End If
            If ShiYan = 1 Then
                Dim tempfn, Js As Integer
                FN = -1
                Js = -1
                ' Js is a running row index into JZLCSI across all cases. With FCUM,ADD in force,
                ' each step first writes the previous case's forces negated and then adds case s.
                ' For example, with JZZLS(1)=2 and JZZLS(2)=3, step 2 computes tempfn = 1-2 = -1,
                ' negates rows 0 and 1, and then adds rows 2 to 4.
                For s = 1 To LoadF.HZGKZS
                    PrintLine(f, "TIME," & TimeIndex + s)
                    ' Zero acceleration removes the self-weight in every test load step.
                    PrintLine(f, "ACEL, 0, 0, 0")
                    PrintLine(f, "FCUM,ADD") '将荷载累加起来
                    If s > 1 Then
                        '加上上一工况的荷载
                        tempfn = Js - LoadF.JZZLS(s - 1)
                        For shiyan_Group = 1 To LoadF.JZZLS(s - 1)
                            tempfn = tempfn + 1
                            PrintLine(f, "F," & FORMATL(LoadF.JZLCSI(tempfn, 0), 6) & ",    " & GeTLoadDir(LoadF.JZLCSI(tempfn, 1)) & "," & FORMATR(-1 * LoadF.JZLCSI(tempfn, 2) / 1000.0, 10, 1))
                        Next
                    End If
                    For shiyan_Group = 1 To LoadF.JZZLS(s)
                        Js = Js + 1
                        PrintLine(f, "F," & FORMATL(LoadF.JZLCSI(Js, 0), 6) & ",      " & GeTLoadDir(LoadF.JZLCSI(Js, 1)) & "," & FORMATR(LoadF.JZLCSI(Js, 2) / 1000.0, 10, 1))
                    Next

                    ' The load-step file number matches the TIME value of the step.
                    PrintLine(f, "LSWRITE," & TimeIndex + s)
                    PrintLine(f, "SOLVE")
                Next
            End If
        ElseIf JSFANGAN = 1 Then
            PrintLine(f, "/SOLU")
            ' ANTYPE,2 selects a modal analysis, and ZhenXingNumber sets how many modes the Block
            ' Lanczos method (LANB) extracts.
            PrintLine(f, "ANTYPE,2")
            PrintLine(f, "MSAVE,0")
            PrintLine(f, "MODOPT,LANB," & ZhenXingNumber)
            PrintLine(f, "EQSLV,SPAR")
            PrintLine(f, "LUMPM,1")
            PrintLine(f, "PSTRES,0")
            PrintLine(f, "MODOPT,LANB," & ZhenXingNumber & ",0,0,,OFF")
            PrintLine(f, "SOLVE")
        End If

        PrintLine(f, "FINISH")
        ANSYSDAT = True
    End Function
    ''' <summary>
    ''' Ids 1 to 5 map to FX, FY, FZ, MX and MY; any other value, including 0 or a negative one,
    ''' gives MZ.
    ''' </summary>
    Private Function GeTLoadDir(ByRef Id As Integer) As String
        Select Case Id
            Case 1
                GeTLoadDir = "FX"
            Case 2
                GeTLoadDir = "FY"
            Case 3
                GeTLoadDir = "FZ"
            Case 4
                GeTLoadDir = "MX"
            Case 5
                GeTLoadDir = "MY"
            Case Else
                GeTLoadDir = "MZ"
        End Select
    End Function

    ''' <summary>
    ''' Same pattern for degree-of-freedom labels; this module calls it only with 1 to 3 (Ux, Uy,
    ''' Uz).
    ''' </summary>
    Private Function GetLabel(ByRef Id As Integer) As String
        Select Case Id
            Case 1
                GetLabel = "Ux"
            Case 2
                GetLabel = "Uy"
            Case 3
                GetLabel = "Uz"
            Case 4
                GetLabel = "ROTx"
            Case 5
                GetLabel = "ROTy"
            Case Else
                GetLabel = "ROTz"
        End Select
    End Function
End Module
