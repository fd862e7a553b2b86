' Writes a finite-element model to a plain text file with a ".3DM" extension, one value per line,
' through VB file-number I/O. A fixed header of module-level settings comes first. Then come four
' sections in a fixed order: nodes, beams, trusses, and then solids followed by shells. Each
' section opens with its count, so a reader must consume lines in exactly this order. The elapsed
' modelling time is written last.
Imports Microsoft.Office.Interop
Imports Scripting
Imports Microsoft.Office.Interop.Excel
Imports Microsoft.Office.Interop.Excel.XlChartType

Partial Module READWRITE

    ''' <summary>
    ''' XYZ_Ele is late-bound and only read. Each count it holds is the last zero-based index rather
    ''' than a size, so loops run 0 To count inclusive and -1 means the section is empty. T0 is the
    ''' start time in seconds since midnight.
    ''' </summary>
    Public Sub Write3DM(ByRef XYZ_Ele As Object, ByVal T0 As Integer)
        Dim FileNum As Integer
        Dim N3D As String
        Dim I, J, K As Integer
        Try
            ' Drops the last four characters of the module-level filename, assumed to be a dot
            ' plus three-letter extension, so "model.dat" becomes "model.3DM". OpenMode.Output
            ' overwrites any existing file.
            N3D = Mid(filename, 1, Len(filename) - 4) + ".3DM"
            FileNum = FreeFile()
            FileOpen(FileNum, N3D, OpenMode.Output)
            PrintLine(FileNum, JE0)
            ' The constant 1 sits between JE0 and the remaining header values, so readers expect
            ' it at this position.
            PrintLine(FileNum, 1)
            PrintLine(FileNum, LISANFA)
            PrintLine(FileNum, JMWGLX)
            PrintLine(FileNum, SHITIDYCD)
            PrintLine(FileNum, SHITIDYCC)
            PrintLine(FileNum, DAOJIAOCC)
            PrintLine(FileNum, SolidGJ)
            PrintLine(FileNum, JBGN)
            PrintLine(FileNum, JDYS)
            '节点
            PrintLine(FileNum, XYZ_Ele.Node)
            ' The node block is unguarded; Node = -1 writes no records, while Node = 2 writes 3
            ' nodes of 8 lines each, 24 lines in total.
            For I = 0 To CInt(XYZ_Ele.Node)
                PrintLine(FileNum, SetYN(XYZ_Ele.Free(I)))
                PrintLine(FileNum, XYZ_Ele.Restrict(I))
                PrintLine(FileNum, XYZ_Ele.Restrict1(I))
                PrintLine(FileNum, XYZ_Ele.Restrict2(I))
                PrintLine(FileNum, XYZ_Ele.Restrict3(I))
                PrintLine(FileNum, XYZ_Ele.X(I))
                PrintLine(FileNum, XYZ_Ele.Y(I))
                PrintLine(FileNum, XYZ_Ele.Z(I))
            Next I

            '梁
            PrintLine(FileNum, XYZ_Ele.Beam)
            ' BeamNode is written before the guard, so it appears even when Beam is -1, and a
            ' reader must skip it in that case.
            PrintLine(FileNum, XYZ_Ele.BeamNode)
            If XYZ_Ele.Beam >= 0 Then
                PrintLine(FileNum, XYZ_Ele.BeamGN)
                PrintLine(FileNum, XYZ_Ele.BeamCJN)
                ' Groups and cross-section records use their own counts, BeamGN and BeamCJN, each
                ' inclusive. Each section record is 15 lines long.
                For I = 0 To CInt(XYZ_Ele.BeamGN)
                    PrintLine(FileNum, XYZ_Ele.BeamGroup(I))
                    PrintLine(FileNum, XYZ_Ele.BeamGroupS(I))
                Next
                For I = 0 To CInt(XYZ_Ele.BeamCJN)
                    PrintLine(FileNum, XYZ_Ele.BeamCJ(I).E)
                    PrintLine(FileNum, XYZ_Ele.BeamCJ(I).SE)
                    PrintLine(FileNum, XYZ_Ele.BeamCJ(I).D)
                    PrintLine(FileNum, XYZ_Ele.BeamCJ(I).PR)
                    PrintLine(FileNum, XYZ_Ele.BeamCJ(I).TE)
                    PrintLine(FileNum, XYZ_Ele.BeamCJ(I).H)
                    PrintLine(FileNum, XYZ_Ele.BeamCJ(I).Y)
                    PrintLine(FileNum, XYZ_Ele.BeamCJ(I).W)
                    PrintLine(FileNum, XYZ_Ele.BeamCJ(I).Wb)
                    PrintLine(FileNum, XYZ_Ele.BeamCJ(I).X)
                    PrintLine(FileNum, XYZ_Ele.BeamCJ(I).Xb)
                    PrintLine(FileNum, XYZ_Ele.BeamCJ(I).A)
                    PrintLine(FileNum, XYZ_Ele.BeamCJ(I).Jx)
                    PrintLine(FileNum, XYZ_Ele.BeamCJ(I).Jy)
                    PrintLine(FileNum, XYZ_Ele.BeamCJ(I).J0)
                Next
                ' Each beam writes four BeamN3 values per row, taken from columns 0 to 3.
                For I = 0 To XYZ_Ele.Beam
                    PrintLine(FileNum, XYZ_Ele.BeamN3(I, 0))
                    PrintLine(FileNum, XYZ_Ele.BeamN3(I, 1))
                    PrintLine(FileNum, XYZ_Ele.BeamN3(I, 2))
                    PrintLine(FileNum, XYZ_Ele.BeamN3(I, 3))
                Next
            End If

            '桁架
            PrintLine(FileNum, XYZ_Ele.Truss)
            If XYZ_Ele.Truss >= 0 Then
                PrintLine(FileNum, XYZ_Ele.TrussGN)
                For I = 0 To CInt(XYZ_Ele.Truss)
                    PrintLine(FileNum, XYZ_Ele.TrussN1(I))
                    PrintLine(FileNum, XYZ_Ele.TrussN2(I))
                Next
                ' K walks the flat TrussST list across all groups. With TrussGroup = {3, 2}, group
                ' 0 writes TrussST(0..2) and group 1 writes TrussST(3..4), so the group sizes must
                ' sum to the number of TrussST entries.
                K = 0
                For I = 0 To CInt(XYZ_Ele.TrussGN)
                    PrintLine(FileNum, XYZ_Ele.TrussGroup(I))
                    PrintLine(FileNum, XYZ_Ele.TrussGroupE(I))
                    PrintLine(FileNum, XYZ_Ele.TrussGroupD(I))
                    PrintLine(FileNum, XYZ_Ele.TrussGroupTE(I))
                    PrintLine(FileNum, XYZ_Ele.TrussGroupA(I))
                    For J = 0 To XYZ_Ele.TrussGroup(I) - 1
                        PrintLine(FileNum, XYZ_Ele.TrussST(K)) : K = K + 1
                    Next
                    ' TrussGroupS follows that group's member list rather than its other
                    ' properties.
                    PrintLine(FileNum, XYZ_Ele.TrussGroupS(I))
                Next
            End If

            '实体
            PrintLine(FileNum, XYZ_Ele.Solid)
            If XYZ_Ele.Solid >= 0 Then
                PrintLine(FileNum, XYZ_Ele.SolidGN)
                For I = 0 To CInt(XYZ_Ele.Solid)
                    ' Each solid row writes 12 SolidN8 values, from columns 0 to 11.
                    For J = 0 To 11
                        PrintLine(FileNum, XYZ_Ele.SolidN8(I, J))
                    Next
                Next
                For I = 0 To CInt(XYZ_Ele.SolidGN)
                    PrintLine(FileNum, XYZ_Ele.SolidGroup(I))
                    PrintLine(FileNum, XYZ_Ele.SolidGroupE(I))
                    PrintLine(FileNum, XYZ_Ele.SolidGroupPR(I))
                    PrintLine(FileNum, XYZ_Ele.SolidGroupD(I))
                    PrintLine(FileNum, XYZ_Ele.SolidGroupTE(I))
                    PrintLine(FileNum, XYZ_Ele.SolidGroupS(I))
                Next
            End If

            '壳元
            PrintLine(FileNum, XYZ_Ele.Shell)
            If XYZ_Ele.Shell >= 0 Then
                PrintLine(FileNum, XYZ_Ele.ShellGN)
                For I = 0 To CInt(XYZ_Ele.Shell)
                    ' Each shell row writes 5 ShellN4 values, from columns 0 to 4.
                    For J = 0 To 4
                        PrintLine(FileNum, XYZ_Ele.ShellN4(I, J))
                    Next
                Next
                For I = 0 To CInt(XYZ_Ele.ShellGN)
                    PrintLine(FileNum, XYZ_Ele.ShellGroup(I))
                    PrintLine(FileNum, XYZ_Ele.ShellGroupE(I))
                    PrintLine(FileNum, XYZ_Ele.ShellGroupD(I))
                    PrintLine(FileNum, XYZ_Ele.ShellGroupTE(I))
                    PrintLine(FileNum, XYZ_Ele.ShellGroupPR(I))
                    PrintLine(FileNum, XYZ_Ele.ShellGroupS(I))
                Next
            End If

            ' Elapsed time uses the same seconds-of-day form as T0. For example, T0 = 36000
            ' (10:00:00) and a finish at 10:01:05 gives 36065 - 36000 = 65 seconds.
            PrintLine(FileNum, "建模时间:" + CStr(Now.Hour * 3600 + Now.Minute * 60 + Now.Second - T0) + "秒") '结束，输出建模时间到文件末行
            FileClose(FileNum)
        Catch ex As Exception
            ' On any error the file is closed and the user is notified. The partially written file
            ' is left on disk.
            FileClose(FileNum)
            MsgBox("3D模型数据保存有误： " + ex.Message, MsgBoxStyle.OkOnly, "3D显示模块")
        End Try
    End Sub

End Module
