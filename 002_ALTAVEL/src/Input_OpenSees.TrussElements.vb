' Writes OpenSees Tcl commands for the truss member groups to the open file f and builds per-node
' gravity loads along the way. Element tags continue from the incoming LkN, which is passed ByRef
' so the caller sees the last tag used, while trussNumStart and trussNumEnd record the range. Each
' group's name chooses between elastic truss and cable corotTruss output. A new material tag is
' issued whenever the stiffness values change from the previous member. dict_truss_E and
' dict_truss_gravity are filled as side effects.
Imports System.Math
Imports System.Drawing.Graphics
Imports Geometry
Partial Module Input_OpenSees

    Public Sub Input_OPSE_Truss(ByVal f As Integer, ByRef LkN As Integer, ByVal XYZ_Ele As Object, ByVal filename As String)
        ' kK keeps the entry value of LkN so that numbering can restart from it after the header
        ' block.
        Dim i As Integer, j As Integer, k As Integer, kG As Integer = -1, kK As Integer = LkN
        Dim iG, kE As Integer, iGroup As Integer
        Dim jK, jG As Integer, Lk As Integer
        Dim E1, E2, Gr1, Gr2 As Single   'Gr-重度、mass 
        Dim PT1, PT2 As Point3D
        Dim l0 As Single
        '对桁架写单元信息**************************************************************
        If XYZ_Ele.TrussGN <> -1 Then
            PrintLine(f, " ")
            PrintLine(f, "#xxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxx ")
            PrintLine(f, "#定义所有桁架单元信息 ")
            PrintLine(f, "#xxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxx ")
            PrintLine(f, "puts $fileId ""ELEMENT      TYPE     TAG    II    JJ  \n"";")
            PrintLine(f, " ")
            ' The first truss tag is the next number after the incoming LkN.
            trussNumStart = LkN + 1
        End If
        '再顺号循环桁架单元组
        iG = 3  '本行数,为3行
        kG = -1
        LkN = kK  '单元计数号仍从轨道梁开始,并往下顺号
        ' kG is a flat index over all members of all groups, taken in group order. With TrussGN =
        ' -1 the loop runs zero times and nothing is written.
        For Lk = 0 To XYZ_Ele.TrussGN
            For j = 1 To XYZ_Ele.TrussGroup(Lk)
                kG = kG + 1
                LkN = LkN + 1
                ' Member stiffness scales the group modulus by the member's own TrussST factor.
                E1 = XYZ_Ele.TrussST(kG) * XYZ_Ele.TrussGroupE(Lk)
                ' Gr1 is area times unit weight divided by 9.81, giving mass per unit length.
                Gr1 = XYZ_Ele.TrussGroupA(Lk) * XYZ_Ele.TrussGroupD(Lk) / 9.81
                PT1 = New Point3D(XYZ_Ele.X(XYZ_Ele.TrussN1(kG)), XYZ_Ele.Y(XYZ_Ele.TrussN1(kG)), XYZ_Ele.Z(XYZ_Ele.TrussN1(kG)))
                PT2 = New Point3D(XYZ_Ele.X(XYZ_Ele.TrussN2(kG)), XYZ_Ele.Y(XYZ_Ele.TrussN2(kG)), XYZ_Ele.Z(XYZ_Ele.TrussN2(kG)))

                l0 = Calculate_Length(PT1, PT2)

                'truss_E存储truss单元材料属性
                If dict_truss_E.ContainsKey(LkN) = False Then
                    dict_truss_E.Add(LkN, XYZ_Ele.TrussGroupE(Lk))
                End If
                '第1节点gravity的统计
                If E2 <> E1 Or Gr2 <> XYZ_Ele.TrussGroupE(Lk) Then
                    jG = jG + 1
                    ' A group matching neither name still advances jG but prints no material or
                    ' element.
                    If InStr(XYZ_Ele.trussGroups(Lk), "支撑杆单元") > 0 Or InStr(XYZ_Ele.trussGroups(Lk), "拉索单元线性单元组") > 0 Then
                        PrintLine(f, "uniaxialMaterial Elastic " & jG & " " & XYZ_Ele.TrussGroupE(Lk))
                    ElseIf InStr(XYZ_Ele.trussGroups(Lk), "拉索单元非线性单元组") > 0 Then
                        ' The Cable material line takes E1, the group modulus, D/9.81 and this
                        ' member's length, in that order.
                        PrintLine(f, "uniaxialMaterial Cable " & jG & " " & E1 & " " & XYZ_Ele.TrussGroupE(Lk) & " " & FORMATE(XYZ_Ele.TrussGroupD(Lk) / 9.81, 10, 4) & " " & l0)
                    End If
                End If
                For k = 0 To 1
                    Dim trussNode As Integer = If(k = 0, XYZ_Ele.TrussN1(kG), XYZ_Ele.TrussN2(kG))
                    If Not dict_truss_gravity.ContainsKey(trussNode) Then
                        ' Half of each member's weight goes to TrussN1(kG) and TrussN2(kG).
                        ' Gr1*9.81 gives back A*D, so with A=0.01, D=78.5 and l0=2 each node gets
                        ' 0.785.
                        dict_truss_gravity.Add(trussNode, l0 * Gr1 * 9.81 * 0.5)
                    Else

                        dict_truss_gravity(trussNode) = dict_truss_gravity(trussNode) + l0 * Gr1 * 9.81 * 0.5
                    End If
                Next
                If InStr(XYZ_Ele.trussGroups(Lk), "支撑杆单元") > 0 Or InStr(XYZ_Ele.trussGroups(Lk), "拉索单元线性单元组") > 0 Then
                    ' Each element command is followed by a puts line that echoes the same command
                    ' to $fileId when the script runs.
                    PrintLine(f, "element truss " & LkN & " " & XYZ_Ele.TrussN1(kG) & " " & XYZ_Ele.TrussN2(kG) & " " & XYZ_Ele.TrussGroupA(Lk) & " " & jG & " -rho " & XYZ_Ele.TrussGroupD(Lk) / 9.81)
                    PrintLine(f, "puts $fileId ""element truss " & LkN & " " & XYZ_Ele.TrussN1(kG) & " " & XYZ_Ele.TrussN2(kG) & " " & XYZ_Ele.TrussGroupA(Lk) & " " & jG & " -rho " & XYZ_Ele.TrussGroupD(Lk) / 9.81 & """")
                ElseIf InStr(XYZ_Ele.trussGroups(Lk), "拉索单元非线性单元组") > 0 Then
                    ' Nonlinear cable groups use corotTruss with the Cable material tag.
                    PrintLine(f, "element corotTruss " & LkN & " " & XYZ_Ele.TrussN1(kG) & " " & XYZ_Ele.TrussN2(kG) & " " & XYZ_Ele.TrussGroupA(Lk) & " " & jG & " -rho " & XYZ_Ele.TrussGroupD(Lk) / 9.81)
                    PrintLine(f, "puts $fileId ""element corotTruss " & LkN & " " & XYZ_Ele.TrussN1(kG) & " " & XYZ_Ele.TrussN2(kG) & " " & XYZ_Ele.TrussGroupA(Lk) & " " & jG & " -rho " & XYZ_Ele.TrussGroupD(Lk) / 9.81 & """")
                End If
                E2 = E1
                Gr2 = XYZ_Ele.TrussGroupE(Lk)
            Next j
            ' This is updated after every group, so after the loop it holds the last element tag.
            trussNumEnd = LkN
        Next Lk
    End Sub
End Module
