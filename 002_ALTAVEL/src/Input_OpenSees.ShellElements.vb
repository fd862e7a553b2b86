' Writes the OpenSees shell-element block of a model script to file number f. Each shell becomes a
' ShellMITC4 element plus a Tcl puts line that echoes it, and a new ElasticMembranePlateSection is
' written whenever the group or thickness changes. LkN is the running element number shared with
' the caller, and shellNumStart and shellNumEnd record the range used here.
Imports ExpTreeLib
Imports BLTGlobal
Imports BLTFunctions
Imports PRIDELIO
Imports Infragistics.Win.UltraWinExplorerBar

Partial Module Input_OpenSees

    Sub Input_OPSE_Shell(ByVal f As Integer, ByRef LkN As Integer, ByVal XYZ_Ele As Object)
        Dim x, i As Integer
        Dim previousThickness As Single
        Dim tempMaterialGroup4Shell As Integer
        If XYZ_Ele.ShellGN <> -1 Then

            shellNumStart = LkN + 1
            PrintLine(f, " ")
            PrintLine(f, "#xxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxx ")
            PrintLine(f, "#定义所有板壳单元信息 ")
            PrintLine(f, "#xxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxx ")
        End If
        Dim numeleM = 0
        Dim NET As Integer = -1
        ' With ShellGN at -1 nothing is written; NET walks the ShellN4 rows across all groups in
        ' order.
        For i = 0 To XYZ_Ele.ShellGN
            PrintLine(f, "#  " & XYZ_Ele.SolidGroupS(i))
            PrintLine(f, "# 板壳单元材料 ")
            For x = 1 To XYZ_Ele.ShellGroup(i)

                NET = NET + 1
                LkN = LkN + 1
                ' Consecutive shells with the same group and thickness reuse one section, e.g.
                ' thicknesses 200, 200, 150 in one group give section tags 1, 1, 2.
                If tempMaterialGroup4Shell <> i Or XYZ_Ele.ShellN4(NET, 0) <> previousThickness Then
                    numeleM = numeleM + 1
                    ' Thickness is scaled by 0.001 and density is divided by 9.81.
                    PrintLine(f, "section ElasticMembranePlateSection   " & Drawpicture.FORMATL(numeleM, 5) & "   " & XYZ_Ele.ShellGroupE(i) & _
                        "   " & XYZ_Ele.ShellGroupPR(i) & " " & XYZ_Ele.ShellN4(NET, 0) * 0.001 & " " & XYZ_Ele.ShellGroupD(i) / 9.81)
                End If
                PrintLine(f, "element ShellMITC4   " & FORMATL(LkN, 5) & " " & FORMATL(XYZ_Ele.ShellN4(NET, 1), 5) & " " & FORMATL(XYZ_Ele.ShellN4(NET, 2), 5) _
                & " " & FORMATL(XYZ_Ele.ShellN4(NET, 3), 5) & " " & FORMATL(XYZ_Ele.ShellN4(NET, 4), 5) & "  " & FORMATL(numeleM, 5))

                ' Holds one entry per element, in element order.
                ShellGravity.Add(XYZ_Ele.ShellGroupD(i))

                PrintLine(f, "puts $fileId """ & "element ShellMITC4   " & LkN & " " & FORMATL(XYZ_Ele.ShellN4(NET, 1), 5) & " " & FORMATL(XYZ_Ele.ShellN4(NET, 2), 5) _
                & " " & FORMATL(XYZ_Ele.ShellN4(NET, 3), 5) & " " & FORMATL(XYZ_Ele.ShellN4(NET, 4), 5) & " " & FORMATL(XYZ_Ele.ShellN4(NET, 0) * 0.001, 5) & """")

                previousThickness = XYZ_Ele.ShellN4(NET, 0)
                tempMaterialGroup4Shell = i
            Next
            shellNumEnd = LkN

        Next


    End Sub

End Module
