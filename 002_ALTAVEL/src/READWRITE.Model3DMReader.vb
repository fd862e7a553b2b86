' Loads a saved finite-element model from a text file next to the current input file and fills the
' XYZ_Element structure passed by reference. The function first compares header values in the file
' against settings in mainprog. It then reads the node data, followed by the beam, truss, solid
' and shell sections in that fixed order, and each section is sized by counts read just before it.
' Input reads fields one after another, so the file layout must match this read sequence exactly.
' The Boolean result tells the caller whether every section was reached and read.
Partial Module READWRITE
    ''' <summary>
    ''' Returns True only when all header checks pass and the shell section finishes. A header
    ''' mismatch or runtime error jumps to label 100 with flag still False, and the structure may
    ''' then be left partly filled.
    ''' </summary>
    Public Function Read3DM(ByRef XYZ_Ele As mainprog.XYZ_Element) As Boolean
        'READ THE 3DM FILE
        Dim FW1, k, j, i As Integer
        Dim kkk As Single
        Dim flag As Boolean
        Dim filename1 As String

        On Error GoTo 100
        flag = False


        ' Element counts are upper bounds: the loops below run 0 To count, so a count of 2 means
        ' three entries, and -1 marks an empty section. Resetting the counts first means sections
        ' a failed read never reached are marked empty rather than keeping earlier counts.
        XYZ_Ele.Shell = -1
        XYZ_Ele.Solid = -1
        XYZ_Ele.ShellGN = -1
        XYZ_Ele.SolidGN = -1
        XYZ_Ele.Truss = -1
        XYZ_Ele.TrussGN = -1
        XYZ_Ele.Beam = -1
        XYZ_Ele.BeamNode = 0
        XYZ_Ele.BeamGN = -1
        XYZ_Ele.BeamCJN = 0

        ' Drops the last four characters of mainprog.filename and appends .3DM, so model.dat
        ' becomes model.3DM.
        filename1 = Mid(mainprog.filename, 1, Len(mainprog.filename) - 4) & ".3DM"

        FW1 = FreeFile()
        FileOpen(FW1, filename1, OpenMode.Input)
        Input(FW1, k)
        ' The second integer is read and discarded. Each remaining header field must equal its
        ' mainprog counterpart, otherwise nothing further is read.
        If k = mainprog.JE0 Then
            Input(FW1, k)
            Input(FW1, k)
            If k = mainprog.LISANFA Then
                Input(FW1, k)
                If k = mainprog.JMWGLX Then
                    Input(FW1, kkk)
                    ' Single values are compared with a 0.001 tolerance because text written and
                    ' read back as Single can differ in the last digits. For example, 2.5004
                    ' against 2.5 passes, but 2.502 does not.
                    If Math.Abs(kkk - mainprog.SHITIDYCD) > 0.001F Then
                        GoTo 100
                    End If
                    Input(FW1, kkk)
                    If Math.Abs(kkk - mainprog.SHITIDYCC) > 0.001F Then
                        GoTo 100
                    End If
                    Input(FW1, kkk)
                    If Math.Abs(kkk - mainprog.DAOJIAOCC) > 0.001F Then
                        GoTo 100
                    End If

                    '   节点结构
                    Input(FW1, k)
                    ' The integer read here is discarded. JDYS is stored as read, and Node is the
                    ' highest node index, so the node arrays hold Node + 1 entries.
                    Input(FW1, k)
                    Input(FW1, XYZ_Ele.JDYS)
                    Input(FW1, XYZ_Ele.Node)

                    ' ReDim without Preserve discards whatever these arrays held from an earlier
                    ' load.
                    ReDim XYZ_Ele.X(XYZ_Ele.Node)
                    ReDim XYZ_Ele.Y(XYZ_Ele.Node)
                    ReDim XYZ_Ele.Z(XYZ_Ele.Node)
                    ReDim XYZ_Ele.Restrict(XYZ_Ele.Node)
                    ReDim XYZ_Ele.Restrict1(XYZ_Ele.Node)
                    ReDim XYZ_Ele.Restrict2(XYZ_Ele.Node)
                    ReDim XYZ_Ele.Restrict3(XYZ_Ele.Node)
                    ReDim XYZ_Ele.Free(XYZ_Ele.Node)
                    For i = 0 To XYZ_Ele.Node
                        Input(FW1, k)
                        ' Each node record is a free flag converted by mainprog.GetYN, then four
                        ' restraint values, then the X, Y and Z coordinates, in that order.
                        XYZ_Ele.Free(i) = mainprog.GetYN(k)
                        Input(FW1, XYZ_Ele.Restrict(i))
                        Input(FW1, XYZ_Ele.Restrict1(i))
                        Input(FW1, XYZ_Ele.Restrict2(i))
                        Input(FW1, XYZ_Ele.Restrict3(i))

                        Input(FW1, XYZ_Ele.X(i))
                        Input(FW1, XYZ_Ele.Y(i))
                        Input(FW1, XYZ_Ele.Z(i))
                    Next

                    '   梁
                    Input(FW1, XYZ_Ele.Beam)
                    ' BeamNode is read even when no beams follow. The group, section and
                    ' connectivity data appear in the file only when Beam is zero or more.
                    Input(FW1, XYZ_Ele.BeamNode)
                    If XYZ_Ele.Beam >= 0 Then
                        Input(FW1, XYZ_Ele.BeamGN)
                        Input(FW1, XYZ_Ele.BeamCJN)
                        ReDim XYZ_Ele.BeamGroup(XYZ_Ele.BeamGN)
                        ReDim XYZ_Ele.BeamGroupS(XYZ_Ele.BeamGN)
                        ReDim XYZ_Ele.BeamCJ(XYZ_Ele.BeamCJN)
                        ' BeamN3 keeps four values per beam, in columns 0 to 3.
                        ReDim XYZ_Ele.BeamN3(XYZ_Ele.Beam, 3)
                        For i = 0 To XYZ_Ele.BeamGN
                            Input(FW1, XYZ_Ele.BeamGroup(i))
                            ' LineInput takes the rest of the current line after the group count
                            ' as the group's text. It also moves reading onto the next line.
                            XYZ_Ele.BeamGroupS(i) = LineInput(FW1)
                        Next


                        ' Each BeamCJ record is fifteen values, and the file must list them in
                        ' exactly this order.
                        For i = 0 To XYZ_Ele.BeamCJN
                            Input(FW1, XYZ_Ele.BeamCJ(i).E)
                            Input(FW1, XYZ_Ele.BeamCJ(i).SE)
                            Input(FW1, XYZ_Ele.BeamCJ(i).D)
                            Input(FW1, XYZ_Ele.BeamCJ(i).PR)
                            Input(FW1, XYZ_Ele.BeamCJ(i).TE)

                            Input(FW1, XYZ_Ele.BeamCJ(i).H)
                            Input(FW1, XYZ_Ele.BeamCJ(i).Y)
                            Input(FW1, XYZ_Ele.BeamCJ(i).W)
                            Input(FW1, XYZ_Ele.BeamCJ(i).Wb)
                            Input(FW1, XYZ_Ele.BeamCJ(i).X)
                            Input(FW1, XYZ_Ele.BeamCJ(i).Xb)
                            Input(FW1, XYZ_Ele.BeamCJ(i).A)
                            Input(FW1, XYZ_Ele.BeamCJ(i).Jx)
                            Input(FW1, XYZ_Ele.BeamCJ(i).Jy)
                            Input(FW1, XYZ_Ele.BeamCJ(i).J0)
                        Next
                        For i = 0 To XYZ_Ele.Beam
                            Input(FW1, XYZ_Ele.BeamN3(i, 0))
                            Input(FW1, XYZ_Ele.BeamN3(i, 1))
                            Input(FW1, XYZ_Ele.BeamN3(i, 2))
                            Input(FW1, XYZ_Ele.BeamN3(i, 3))
                        Next
                    End If

                    '   桁架
                    Input(FW1, XYZ_Ele.Truss)
                    If XYZ_Ele.Truss >= 0 Then
                        Input(FW1, XYZ_Ele.TrussGN)
                        ReDim XYZ_Ele.TrussN1(XYZ_Ele.Truss)
                        ReDim XYZ_Ele.TrussN2(XYZ_Ele.Truss)
                        ReDim XYZ_Ele.TrussGroup(XYZ_Ele.TrussGN)
                        ReDim XYZ_Ele.TrussGroupE(XYZ_Ele.TrussGN)
                        ReDim XYZ_Ele.TrussGroupD(XYZ_Ele.TrussGN)
                        ReDim XYZ_Ele.TrussGroupTE(XYZ_Ele.TrussGN)

                        ReDim XYZ_Ele.TrussGroupA(XYZ_Ele.TrussGN)
                        ReDim XYZ_Ele.TrussGroupS(XYZ_Ele.TrussGN)
                        ReDim XYZ_Ele.TrussST(XYZ_Ele.Truss)

                        For i = 0 To XYZ_Ele.Truss
                            Input(FW1, XYZ_Ele.TrussN1(i))
                            Input(FW1, XYZ_Ele.TrussN2(i))
                        Next

                        ' k is reused here as a running index into TrussST across all groups, and
                        ' each group adds TrussGroup(i) entries. With groups of 3 and 2, the
                        ' entries land at indexes 0 to 2 and 3 to 4. The group sizes together must
                        ' fit within the Truss + 1 slots of TrussST.
                        k = 0
                        For i = 0 To XYZ_Ele.TrussGN
                            Input(FW1, XYZ_Ele.TrussGroup(i))
                            Input(FW1, XYZ_Ele.TrussGroupE(i))
                            Input(FW1, XYZ_Ele.TrussGroupD(i))
                            Input(FW1, XYZ_Ele.TrussGroupTE(i))
                            Input(FW1, XYZ_Ele.TrussGroupA(i))

                            For j = 0 To XYZ_Ele.TrussGroup(i) - 1
                                Input(FW1, XYZ_Ele.TrussST(k)) : k = k + 1
                            Next
                            XYZ_Ele.TrussGroupS(i) = LineInput(FW1)
                        Next
                    End If

                    '   实体
                    Input(FW1, XYZ_Ele.Solid)

                    If XYZ_Ele.Solid >= 0 Then
                        Input(FW1, XYZ_Ele.SolidGN)

                        ReDim XYZ_Ele.SolidGroup(XYZ_Ele.SolidGN)
                        ReDim XYZ_Ele.SolidGroupE(XYZ_Ele.SolidGN)

                        ReDim XYZ_Ele.SolidGroupPR(XYZ_Ele.SolidGN)
                        ReDim XYZ_Ele.SolidGroupTE(XYZ_Ele.SolidGN)
                        ReDim XYZ_Ele.SolidGroupS(XYZ_Ele.SolidGN)
                        ReDim XYZ_Ele.SolidGroupD(XYZ_Ele.SolidGN)
                        ' SolidN8 holds twelve values per solid element, in columns 0 to 11. All
                        ' of them are read before any group records.
                        ReDim XYZ_Ele.SolidN8(XYZ_Ele.Solid, 11)

                        For i = 0 To XYZ_Ele.Solid
                            For j = 0 To 11
                                Input(FW1, XYZ_Ele.SolidN8(i, j))
                            Next
                        Next
                        ' Solid groups read PR second, before D and TE, while shell groups read PR
                        ' after them.
                        For i = 0 To XYZ_Ele.SolidGN
                            Input(FW1, XYZ_Ele.SolidGroup(i))
                            Input(FW1, XYZ_Ele.SolidGroupE(i))
                            Input(FW1, XYZ_Ele.SolidGroupPR(i))
                            Input(FW1, XYZ_Ele.SolidGroupD(i))
                            Input(FW1, XYZ_Ele.SolidGroupTE(i))
                            XYZ_Ele.SolidGroupS(i) = LineInput(FW1)
                        Next
                    End If

                    '   板壳
                    Input(FW1, XYZ_Ele.Shell)
                    If XYZ_Ele.Shell >= 0 Then
                        Input(FW1, XYZ_Ele.ShellGN)
                        ReDim XYZ_Ele.ShellGroup(XYZ_Ele.ShellGN)
                        ReDim XYZ_Ele.ShellGroupE(XYZ_Ele.ShellGN)
                        ReDim XYZ_Ele.ShellGroupD(XYZ_Ele.ShellGN)
                        ReDim XYZ_Ele.ShellGroupTE(XYZ_Ele.ShellGN)

                        ReDim XYZ_Ele.ShellGroupPR(XYZ_Ele.ShellGN)
                        ReDim XYZ_Ele.ShellGroupS(XYZ_Ele.ShellGN)
                        ' ShellN4 holds five values per shell element, in columns 0 to 4.
                        ReDim XYZ_Ele.ShellN4(XYZ_Ele.Shell, 4)

                        For i = 0 To XYZ_Ele.Shell
                            For j = 0 To 4
                                Input(FW1, XYZ_Ele.ShellN4(i, j))
                            Next
                        Next
                        For i = 0 To XYZ_Ele.ShellGN
                            Input(FW1, XYZ_Ele.ShellGroup(i))
                            Input(FW1, XYZ_Ele.ShellGroupE(i))
                            Input(FW1, XYZ_Ele.ShellGroupD(i))
                            Input(FW1, XYZ_Ele.ShellGroupTE(i))
                            Input(FW1, XYZ_Ele.ShellGroupPR(i))
                            XYZ_Ele.ShellGroupS(i) = LineInput(FW1)
                        Next
                    End If
                    ' flag becomes True only after the shell section, the last one in the file,
                    ' has been read.
                    flag = True
                End If
            End If
        End If


100:
        ' Reached on normal completion and through GoTo 100 after a header mismatch, so the opened
        ' file number is released in both cases.
        FileClose(FW1)

        Read3DM = flag
    End Function

End Module
