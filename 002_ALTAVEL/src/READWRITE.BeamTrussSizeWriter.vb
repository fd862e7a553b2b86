' Writes beam and truss element sizes to the already open file number f: one section per beam
' group with six size lines per element, then one per truss group with one size line per element,
' then a closing marker.
Partial Module READWRITE
    Public Sub WriteBeamTrusSize(ByRef f As Integer)
        Dim R As Single
        Dim J, I As Integer
        Dim grd1, i1, GRD As Integer

        Try
            ' grd1 is a flat element index across all groups, starting at -1 so the first element
            ' reads row 0 of BeamN3; i1 is the 1-based number that is printed.
            grd1 = -1
            I1 = 0
            ' With no element data, nothing is written, not even the closing marker.
            If XYZ_Ele IsNot Nothing Then

                ' The loop bound is inclusive, so BeamGN is the last group index, not the count.
                For GRD = 0 To XYZ_Ele.BeamGN
                    PrintLine(f, "第" & GRD + 1 & "组梁单元始")

                    For J = 1 To XYZ_Ele.BeamGroup(GRD) '这组单元共有你一个单元
                        grd1 = grd1 + 1
                        i1 = i1 + 1
                        ' Column 3 of BeamN3 picks the section in BeamCJ, and each element writes
                        ' six lines in the fixed order W, H, Wb, Y, X, Xb.
                        PrintLine(f, FORMATI(i1, 5) & "   " & Format(XYZ_Ele.BeamCJ(XYZ_Ele.BeamN3(grd1, 3)).W, "0.000"))
                        PrintLine(f, FORMATI(i1, 5) & "   " & Format(XYZ_Ele.BeamCJ(XYZ_Ele.BeamN3(grd1, 3)).H, "0.000"))
                        PrintLine(f, FORMATI(i1, 5) & "   " & Format(XYZ_Ele.BeamCJ(XYZ_Ele.BeamN3(grd1, 3)).Wb, "0.000"))
                        PrintLine(f, FORMATI(i1, 5) & "   " & Format(XYZ_Ele.BeamCJ(XYZ_Ele.BeamN3(grd1, 3)).Y, "0.000"))
                        PrintLine(f, FORMATI(i1, 5) & "   " & Format(XYZ_Ele.BeamCJ(XYZ_Ele.BeamN3(grd1, 3)).X, "0.000"))
                        PrintLine(f, FORMATI(i1, 5) & "   " & Format(XYZ_Ele.BeamCJ(XYZ_Ele.BeamN3(grd1, 3)).Xb, "0.000"))

                    Next
                    PrintLine(f, "第" & GRD + 1 & "组梁单元末")
                Next

                grd1 = -1
                ' Truss numbering restarts at 1, separately from the beams.
                I = 0

                For GRD = 0 To XYZ_Ele.TrussGN
                    PrintLine(f, "第" & GRD + 1 & "组杆单元始")
                    ' Every element in a group gets the same value, the square root of the group
                    ' area capped at 0.1: area 0.0004 gives 0.020, and 0.04 gives 0.2, which is
                    ' written as 0.100.
                    R = Math.Sqrt(XYZ_Ele.TrussGroupA(GRD))
                    If R > 0.1 Then R = 0.1
                    For J = 1 To XYZ_Ele.TrussGroup(GRD) '这组单元共有你一个单元
                        grd1 = grd1 + 1
                        I = I + 1
                        PrintLine(f, FORMATI(I, 5) & "   " & Format(R, "0.000"))


                    Next
                    PrintLine(f, "第" & GRD + 1 & "组杆单元末")
                Next
                PrintLine(f, "结束")
            End If
        Catch ex As Exception
            PROSTOP()
            ' On any error the file is closed here, so the caller cannot assume f is still open.
            FileClose(f)
            MsgBox("梁杆单元的几何尺寸保存出错！", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "桥梁荷载试验分析系统——BLT")
        End Try

    End Sub
End Module
