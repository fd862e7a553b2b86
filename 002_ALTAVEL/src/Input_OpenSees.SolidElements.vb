' Writes OpenSees Tcl commands for the solid element groups: one elastic isotropic material per
' group and two stdBrick elements per solid. Element tags continue from LkN, which is passed by
' reference so the caller gets it back advanced. Each brick is followed by a puts line that echoes
' it to the $fileId channel. The tag range and one density per solid are kept in module-level
' state.
Partial Module Input_OpenSees


    '将实体单元信息写入命令流文件
    '现采用利用八个节点来定义长方形的实体单元
    Public Sub Input_OPSE_Solid(ByVal f As Integer, ByRef LkN As Integer, ByVal XYZ_Ele As Object, ByVal outputfilename As String)

        Dim j As Integer, b As Integer, l As Integer, nM As Integer

        If XYZ_Ele.SolidGN <> -1 Then '实体单元数不为零
            ' When SolidGN is -1 the loop below runs zero times, so neither solidNumStart nor
            ' solidNumEnd is set.
            solidNumStart = LkN + 1
            PrintLine(f, " ")
            PrintLine(f, "#xxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxx ")
            PrintLine(f, "#定义所有实体单元信息 ")
            PrintLine(f, "#xxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxx ")
            PrintLine(f, "puts $fileId " & ControlChars.Quote & "ELEMENT      TYPE     TAG    II    JJ    KK    LL    MM     NN    PP    QQ\n" & ControlChars.Quote & ";")
        End If
        ' j counts SolidN8 rows across all groups, so the rows must be stored group after group.
        j = -1
        For b = 0 To XYZ_Ele.SolidGN '定义实体单元几何信息
            PrintLine(f, "#  " & XYZ_Ele.SolidGroupS(b))
            PrintLine(f, "# 实体单元材料 ")
            nM = nM + 1
            ' Material tags start from 1 on each call. The material density is SolidGroupD divided
            ' by 9.81, while its negative is passed as the bricks' third body-force component.
            PrintLine(f, "nDMaterial ElasticIsotropic   " & nM & "   " & CStr(XYZ_Ele.SolidGroupE(b)) & "  0.2   " & CSng(XYZ_Ele.SolidGroupD(b) / 9.81))
            For l = 1 To XYZ_Ele.SolidGroup(b)
                j = j + 1
                LkN = LkN + 1
                ' Each solid is split at nodes 8–11: this brick takes nodes 0–3 then 8–11, and the
                ' next takes 8–11 then 4–7. For example, LkN 100 gives tags 101 and 102.
                PrintLine(f, "element stdBrick " & LkN & "   " & XYZ_Ele.SolidN8(j, 0) & " " & XYZ_Ele.SolidN8(j, 1) & " " & XYZ_Ele.SolidN8(j, 2) & " " & XYZ_Ele.SolidN8(j, 3) & " " & XYZ_Ele.SolidN8(j, 8) & " " & XYZ_Ele.SolidN8(j, 9) & " " & XYZ_Ele.SolidN8(j, 10) & " " & XYZ_Ele.SolidN8(j, 11) & " " & nM & "   0   0   " & -XYZ_Ele.SolidGroupD(b))
                PrintLine(f, "puts $fileId " & ControlChars.Quote & "element stdBrick  " & LkN & " " & XYZ_Ele.SolidN8(j, 0) & " " & XYZ_Ele.SolidN8(j, 1) & " " & XYZ_Ele.SolidN8(j, 2) & " " & XYZ_Ele.SolidN8(j, 3) & " " & XYZ_Ele.SolidN8(j, 8) & " " & XYZ_Ele.SolidN8(j, 9) & " " & XYZ_Ele.SolidN8(j, 10) & " " & XYZ_Ele.SolidN8(j, 11) & ControlChars.Quote)
                LkN = LkN + 1
                PrintLine(f, "element stdBrick " & LkN & "   " & XYZ_Ele.SolidN8(j, 8) & " " & XYZ_Ele.SolidN8(j, 9) & " " & XYZ_Ele.SolidN8(j, 10) & " " & XYZ_Ele.SolidN8(j, 11) & " " & XYZ_Ele.SolidN8(j, 4) & " " & XYZ_Ele.SolidN8(j, 5) & " " & XYZ_Ele.SolidN8(j, 6) & " " & XYZ_Ele.SolidN8(j, 7) & " " & nM & "   0   0   " & -XYZ_Ele.SolidGroupD(b))
                PrintLine(f, "puts $fileId " & ControlChars.Quote & "element stdBrick  " & LkN & " " & XYZ_Ele.SolidN8(j, 8) & " " & XYZ_Ele.SolidN8(j, 9) & " " & XYZ_Ele.SolidN8(j, 10) & " " & XYZ_Ele.SolidN8(j, 11) & " " & XYZ_Ele.SolidN8(j, 4) & " " & XYZ_Ele.SolidN8(j, 5) & " " & XYZ_Ele.SolidN8(j, 6) & " " & XYZ_Ele.SolidN8(j, 7) & ControlChars.Quote)
                SolidGravity.Add(XYZ_Ele.SolidGroupD(b))
            Next
            ' Set again after each group, so it ends at the last tag written.
            solidNumEnd = LkN
        Next
    End Sub


End Module
