' Computes the structure's fundamental frequencies and damping ratios by writing an input deck for
' the external solver JFDJ32.exe, running it hidden and parsing its output file. JGCHJIXSHJS
' resolves the file paths, has JFDJDAT write the deck and then reads the results. JFDJDAT takes
' node coordinates from JDZBJS and lets IniZC add one linking node per active support direction.
' It then appends a display node and writes nodes, with ZCHZJYS choosing which to fix fully,
' followed by elements. IniZC must run before the node loop, because it grows NodeNumber and Xyz0
' and fills the form-level ZCHI2 and ZCHZS.
Partial Public Class SJHezai
    Inherits System.Windows.Forms.Form
    Private Sub JGCHJIXSHJS(ByRef JGJP As Single, ByRef JGJP2 As Single, _
        ByRef CHJIXSH As Single, ByRef CHJIXSH2 As Single)
        Dim f As Integer
        On Error GoTo L0
        Dim AAA As String
        Dim JGJP0 As Single
        Dim iii As Integer
        If 0 = 0 Then
            Dim filename(2) As String
            Dim JFD As String
            ' The working folder is a settings entry read from a file under Mypic_Path; AAA
            ' prefixes both solver files and is itself passed as the third argument.
            JFD = Mypic_Path & "\" & "ElmeBex.bmp"
            AAA = GetPrivateFileString("Compatibility", "WINHR_DATA", JFD)
            filename(0) = AAA + "QLJCJ.jfd"
            filename(1) = AAA + "QLJCJ.out"
            filename(2) = AAA
            f = FreeFile()
            FileOpen(f, filename(0), OpenMode.Output)
            ' A node count under 10 is raised to the highest node number found at element ends.
            ' For example, JL0 = 0 with ends up to 12 gives 12, which then passes the check after
            ' the deck is written.
            If JL0 < 10 Then
                For iii = 1 To JE0
                    If JL0 < JEOR(iii, 1) Then JL0 = JEOR(iii, 1)
                    If JL0 < JEOR(iii, 2) Then JL0 = JEOR(iii, 2)
                Next
            End If
            Call JFDJDAT(f)
            FileClose(f)
            If JL0 < 10 Then
                PROSTOP()
                MsgBox("节点数小于10结构自由度不足无法计算结构基频，请增加单元节点数载算！", MsgBoxStyle.OkOnly, "桥梁荷载试验分析系统——BLT")
                Exit Sub
            End If
            Dim Pr1 As New Process
            Dim Pr1Info As New ProcessStartInfo
            Pr1Info.FileName = ALTAVEL_Path & "\" & "JFDJ32.exe"
            ' Quoting keeps paths with spaces as single arguments; the folder's closing backslash is
            ' doubled so that it does not escape the quote.
            Pr1Info.Arguments = """" & filename(0) & """ " & """" & filename(1) & """ " & """" & filename(2) & "\"""
            Pr1Info.WorkingDirectory = Application.StartupPath
            Pr1Info.WindowStyle = ProcessWindowStyle.Hidden
            Pr1.StartInfo = Pr1Info
            Cursor = Cursors.WaitCursor
            If Pr1.Start Then
                MainForm.ToolStripStatusLabel.Text = "计算分析开始，请稍后！"
            End If
            ' This is a blocking wait, so the form stays unresponsive until the solver exits; the
            ' output file is only complete after that.
            Pr1.WaitForExit()
            Pr1.Close()
            Cursor = Cursors.Default
            MainForm.ToolStripStatusLabel.Text = "计算分析完毕，请查看结果！"
            f = FreeFile()
            FileOpen(f, filename(1), OpenMode.Input)
            Do While Not EOF(f)
                AAA = LineInput(f)
                ' After the header, one line is skipped and values are read in sequence. The
                ' second value goes into CHJIXSH but is overwritten below, and the third is the
                ' first frequency.
                If Strings.Left(Trim(AAA), 16) = "FREQUENCY NUMBER" Then
                    AAA = LineInput(f)
                    Input(f, JGJP0)
                    Input(f, CHJIXSH)
                    Input(f, JGJP)
                    '利用规范查找对应的桥梁结构频率阻尼比值
                    If JGJP < 1.5 Then CHJIXSH = 0.05
                    ' For example, f = 2 gives 0.1767 × ln 2 − 0.0157 ≈ 0.107. At f = 14 the
                    ' formula gives about 0.451, close to the 0.45 cap used above 14.
                    If JGJP >= 1.5 And JGJP <= 14 Then CHJIXSH = 0.1767 * Math.Log(JGJP) - 0.0157
                    If JGJP > 14 Then CHJIXSH = 0.45
                    ' Only the last of these four reads is kept, so JGJP2 is the fourth value
                    ' after JGJP.
                    Input(f, JGJP2)
                    Input(f, JGJP2)
                    Input(f, JGJP2)
                    Input(f, JGJP2)
                    If JGJP2 < 1.5 Then CHJIXSH2 = 0.05
                    If JGJP2 >= 1.5 And JGJP2 <= 14 Then CHJIXSH2 = 0.1767 * Math.Log(JGJP2) - 0.0157
                    If JGJP2 > 14 Then CHJIXSH2 = 0.45
                    FileClose(f)
                    Exit Sub
                End If
            Loop
            ' If the header never appears, the first frequency and ratio become 0, while JGJP2 and
            ' CHJIXSH2 keep their incoming values.
            CHJIXSH = 0
            JGJP = 0
            FileClose(f)
        End If
        Exit Sub
' Any runtime error lands here, restores the cursor and closes whichever file f last referred to.
L0:     Cursor = Cursors.Default
        PROSTOP()
        MsgBox("提取结构基频时出错！", MsgBoxStyle.OkOnly, "桥梁荷载试验分析系统——BLT")
        FileClose(f)
    End Sub
    Private Sub JFDJDAT(ByRef f As Integer)
        ' ReDim without Preserve clears both arrays to JE0 + 1 zeros before each deck is built.
        ReDim HIGH_Z(JE0)
        ReDim CENT_Z(JE0)
        On Error Resume Next
        Dim structureFlags As String
        Dim I, k, JS(1) As Integer
        Dim Xyz0(1, 1) As Single
        Call JDZBJS(Xyz0)
        NodeStructure = JL0
        NodeNumber = JL0
        ' IniZC raises NodeNumber and reallocates Xyz0 with one spare row, which the display node
        ' written below relies on.
        Call IniZC(Xyz0)
        Dim Xhi, Xlow As Single
        ' Because both maxima start at −1000, coordinates all below −1000 would leave them at
        ' −1000.
        Xhi = -1000 : Xlow = -1000
        For I = 1 To NodeNumber
            If Xhi < Xyz0(I, 1) Then Xhi = Xyz0(I, 1)
            If Xlow < Xyz0(I, 2) Then Xlow = Xyz0(I, 2)
        Next
        '增加一节点用于显示图片时应用情况
        NodeNumber = NodeNumber + 1
        ' The display node sits beyond the largest coordinates by a tenth of that SXZ span. For
        ' example, Xhi = 30 and a span of 40 give 34.
        Xyz0(NodeNumber, 1) = Xhi + 0.1 * (SXZ(JED, 5) - SXZ(1, 1))
        Xyz0(NodeNumber, 2) = Xlow + 0.1 * (SXZ(JED, 5) - SXZ(1, 1))
        '结构标识
        structureFlags = "010101"
        '自定义单元约束条件数
        If NodeNumber - NodeStructure > 1 Then JS(0) = 1 Else JS(0) = 0
        '是否输入单元自重
        If JED > 0 Then JS(0) = JS(0) + 1
        '是否输入附加重量
        If FJED > 0 Then JS(0) = JS(0) + 1
        '是否输入支承沉降
        If JSCB > 0 Then JS(1) = 1 Else JS(1) = 0
        '组合数
        '风荷载 限载 冲击项
        If Strings.Left(DESCRIB, 1) = "F" Then
            ZhenXingNumber = 28
        Else
            ZhenXingNumber = 8
        End If
        PrintLine(f, DESCRIB)
        PrintLine(f, FORMATL(NodeNumber, 6) & structureFlags & FORMATI(JS(0), 4) & FORMATI(JS(1), 4) & "    1    0       1.0       0.0    1")
        PrintLine(f, " ")
        PrintLine(f, " ")
        PrintLine(f, "    1")
        ' The same mode count fills both fields on this line.
        PrintLine(f, "    1    1" & FORMATI(ZhenXingNumber, 5) & "    0" & FORMATI(ZhenXingNumber, 5) & "    0")
        PrintLine(f, " ")
        PrintLine(f, " ")
        PrintLine(f, " ")
        PrintLine(f, " ")
        PrintLine(f, "    1    2")
        PrintLine(f, "    1    2")
        PrintLine(f, "       0.0       1.0   10000.0       1.0")
        '输入各节点坐标及其约束条件
        For I = 1 To NodeNumber
            ' Added nodes and those ZCHZJYS selects get all six freedoms set to 1, meaning fully
            ' restrained.
            If I > NodeStructure Or ZCHZJYS(I) Then
                '如果结构节点加入支承节点则添加自由度约束值
                PrintLine(f, FORMATI(I, 5) & "    1    1    1    1    1    1" & FORMATR(Xyz0(I, 1), 10, 3) & FORMATR(0, 10, 3) & FORMATR(Xyz0(I, 2), 10, 3))
            Else
                ' A zero right-aligned in 30 columns leaves all six freedom fields free.
                PrintLine(f, FORMATI(I, 5) & FORMATI(0, 30) & FORMATR(Xyz0(I, 1), 10, 3) & FORMATR(0, 10, 3) & FORMATR(Xyz0(I, 2), 10, 3))
            End If
        Next I
        '输入单元数据
        LGXELEMENT(f)
        PrintLine(f, "  ")
        PrintLine(f, "    0    0    0    0")
        PrintLine(f, "    0    0    0    0")
        PrintLine(f, "    0    0    0    0")
        PrintLine(f, "    0    0    0    0")
        PrintLine(f, "stop")
    End Sub
    Private Sub IniZC(ByRef Xyz0(,) As Single)
        Dim Dx, DD, SDD As Single
        Dim I, J, NODE0, JJ As Integer
        ' This leaves room for nine extra nodes per support, though at most two are added per
        ' support.
        Dim Xyz(NodeNumber + JLB * 9, 2) As Single
        On Error Resume Next
        '为支承自动添加节点在支承
        For I = 1 To NodeNumber
            For J = 1 To 2
                Xyz(I, J) = Xyz0(I, J)
            Next
        Next

        ZCHZS = 0
        '如果支承下部没有与结构节点重合,那么自动将支承节点与结构节点相连
        For I = 1 To JLB '第I个支承
            For J = 2 To 3 'x或者z方向有效
                If JLBR(I, J) > 0 Then '有效
                    ZCHZS = ZCHZS + 1
                End If
            Next
        Next
        ReDim ZCHI2(ZCHZS, 2)
        ZCHZS = 0
        For I = 1 To JLB '第I个支承

            If JLBR(I, 4) = 0 Then '所有支承
                For J = 2 To 3 'x或者z方向有效
                    If JLBR(I, J) > 0 Then '有效
                        SDD = SXZ(JE0 + I, 1) '支承坐标在第一个方向上的投影
                        DD = 100000 '与结构节点在节点对应方向的最接近距离
                        For JJ = 1 To NodeStructure '第JJ个节点
                            ' This is the plane distance between the support's first and third SXZ
                            ' values and a node's two coordinates; the nearest node wins.
                            Dx = Math.Sqrt((SDD - Xyz(JJ, 1)) * (SDD - Xyz(JJ, 1)) _
                                + (SXZ(JE0 + I, 3) - Xyz(JJ, 2)) * (SXZ(JE0 + I, 3) - Xyz(JJ, 2)))
                            If Dx < DD Then DD = Dx : NODE0 = JJ
                        Next
                        ZCHZS = ZCHZS + 1
                        NodeNumber = NodeNumber + 1
                        ZCHI2(ZCHZS, 1) = NODE0
                        ZCHI2(ZCHZS, 2) = NodeNumber
                        ' Direction code 1 offsets the new node 0.2 back in the first coordinate,
                        ' and code 2 offsets it 0.2 down in the second.
                        If J = 2 Then
                            ZCHI2(ZCHZS, 0) = 1
                            Xyz(NodeNumber, 1) = SDD - 0.2
                            Xyz(NodeNumber, 2) = Xyz(NODE0, 2)
                        ElseIf J = 3 Then
                            ZCHI2(ZCHZS, 0) = 2
                            Xyz(NodeNumber, 1) = SDD
                            Xyz(NodeNumber, 2) = Xyz(NODE0, 2) - 0.2
                        End If
                    End If
                Next
            End If
        Next
        ReDim Xyz0(NodeNumber + 1, 2)
        For I = 1 To NodeNumber
            For J = 1 To 2
                Xyz0(I, J) = Xyz(I, J)
            Next
        Next
    End Sub
    ''' <summary>
    ''' Returns True when k is the first entry of a support with JLBR(I, 4) &gt; 0, or when no
    ''' element end uses k. Exit For leaves only the first loop, and the second loop's Exit Function
    ''' keeps whatever value was already set.
    ''' </summary>
    Private Function ZCHZJYS(ByRef k As Integer) As Boolean
    ' 是否为支承上节点 如果是返回的结果为 true
        On Error Resume Next
        Dim I, J As Integer
        ZCHZJYS = False
        For I = 1 To JLB
            If JLBR(I, 4) > 0 Then
                If k = JLBR(I, 1) Then
                    ZCHZJYS = True
                    Exit For
                End If
            End If
        Next
        For I = 1 To JE0
            For J = 1 To 2
                If JEOR(I, J) = k Then Exit Function
            Next
        Next
        ZCHZJYS = True
    End Function
End Class
