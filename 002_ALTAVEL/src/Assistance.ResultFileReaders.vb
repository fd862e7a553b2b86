Imports System.IO
Partial Module Assistance

    ''' <summary>
    ''' 读计算结果文件 outfilename 中第 k 步的结果到 curElement：静力工况（IsreadDis/IsreadStress）的节点位移
    ''' （Dises，FDises 为减去第 1 步自重的差值）与单元应力（实体单元各点应力进节点 TmpStress，由 YLMP 磨平；
    ''' 梁端力进 Forces/FForces；桁架轴力、应力、应变进 TrussForces/FTrussForces），模态（IsreadModal：
    ''' ModalValues 与频率 MTPL）或屈曲（IsreadBuck：BucklingValues）振型。已读过的步（DIS/STR/MODL/BUCK 记号）不再读。
    ''' JFDJ 结果以 "P R I N T O U T F O R T I M E S T E P n" 分步；OpenSees 结果（BLTS，Input_OpenSees 写出）
    ''' 以 "ANALYSIS RESULTS FOR LOADCASE" 依次分步；两者的振型以 "M O D E S H A P E N O . n" 分阶。
    ''' </summary>
    Public Sub ReadResultData(ByVal k As Integer)
        If IsreadModal Or IsreadBuck Then
            If IsreadModal AndAlso Not StepDone(MODL, k) Then ReadStepBlock(k, True, True, False)
            If IsreadBuck AndAlso Not StepDone(BUCK, k) Then ReadStepBlock(k, True, True, False)
            Exit Sub
        End If
        ' 差值以自重（第 1 步）为准，先读它
        If k > 1 Then ReadResultData(1)
        Dim needDis As Boolean = IsreadDis AndAlso Not StepDone(DIS, k)
        Dim needStr As Boolean = IsreadStress AndAlso Not StepDone(STR, k)
        If needDis Or needStr Then ReadStepBlock(k, False, needDis, needStr)
    End Sub

    ''' <summary>
    ''' 应力磨平：把各节点从相邻单元收集的应力（TmpStress）取平均作为节点应力；第 1 步先于其余步，差值以它为准。
    ''' </summary>
    Public Sub YLMP(ByVal k As Integer)
        If k > 1 Then curElement.GetNodeStressByManyNodes(1)
        curElement.GetNodeStressByManyNodes(k)
    End Sub

    ''' <summary>
    ''' 读 OpenSees 结果文件（BLTS）的单元：接在 ReadNodePos_new 读过的首个 "ELEMENT" 表头之后，
    ''' 逐行取 Input_OpenSees 写出的 "element truss/corotTruss 号 I J 面积 材料"、"element stdBrick 号 8 节点"、
    ''' "element ShellMITC4 号 4 节点 厚度"，到荷载步信息为止。
    ''' </summary>
    Private Function ReadElement_new(ByRef din As StreamReader) As Boolean
        Dim line As String, s() As String
        Dim Solidnum, Trussnum, shellnum As Integer
        ZC = New List(Of Integer)()
        DG = New List(Of Integer)()
        On Error GoTo L0
        Do
            line = proString(din.ReadLine())
            If line Is Nothing Then Exit Do
            If line.Contains("NUMBER OF TIME STEPS") Or line.Contains("ANALYSIS RESULTS") Or line.Contains("F R E Q U E N C I E S") Then Exit Do
            s = Split(line.Trim(), " ")
            If s(0) = "element" Then
                Select Case s(1)
                    Case "truss", "corotTruss"
                        Trussnum = Trussnum + 1
                        ' 与 JFDJ 读法相同：线宽取等面积圆直径，不超过 0.1
                        Dim w As Single = Math.Min(CSng(Math.Sqrt(CSng(s(5)) * 4 / 3.1415926)), 0.1!)
                        curElement.AddTruss(1, CInt(s(2)), CInt(s(3)), CInt(s(4)), w, CSng(s(5)))
                        stressState.BeamWidth = w
                        DG.Add(CInt(s(2)))
                    Case "stdBrick"
                        Solidnum = Solidnum + 1
                        curElement.AddSolid(1, CInt(s(2)), CInt(s(3)), CInt(s(4)), CInt(s(5)), CInt(s(6)), CInt(s(7)), CInt(s(8)), CInt(s(9)), CInt(s(10)))
                    Case "ShellMITC4"
                        shellnum = shellnum + 1
                        curElement.Addshell(1, CInt(s(2)), CInt(s(3)), CInt(s(4)), CInt(s(5)), CInt(s(6)), CSng(s(7)))
                End Select
            End If
        Loop
        din.Close()
        StDY = Solidnum
        GnDY = Trussnum
        BqDY = shellnum
        LgDY = 0
        Return True
L0:     Beep()
        PROSTOP()
        MsgBox("单元信息有误！", MsgBoxStyle.OkOnly, "结果查询模块")
        IsReadsucc = False
        din.Close()
        Return False
    End Function

    ''' <summary>步 k 已读过时返回 True，否则记为已读（数组不够长时加长）。</summary>
    Private Function StepDone(ByRef flags() As Integer, ByVal k As Integer) As Boolean
        If flags Is Nothing Then ReDim flags(k)
        If UBound(flags) < k Then ReDim Preserve flags(k)
        If flags(k) = 1 Then Return True
        flags(k) = 1
        Return False
    End Function

    ''' <summary>
    ''' 找到第 k 个静力步（modal=False）或第 k 阶振型（modal=True）的结果块，读其中的位移与单元应力。
    ''' </summary>
    Private Sub ReadStepBlock(ByVal k As Integer, ByVal modal As Boolean, ByVal readDis As Boolean, ByVal readStr As Boolean)
        Dim sr As New StreamReader(outfilename, System.Text.Encoding.Default)
        Dim line As String, s() As String
        Dim cur, casecount As Integer, curModal, inBlock As Boolean
        Dim section As String = ""
        Try
            Do
                line = proString(sr.ReadLine())
                If line Is Nothing Then Exit Do
                If line.Contains("P R I N T O U T F O R T I M E S T E P") Then
                    cur = CInt(Split(line, " ")(19)) : curModal = False : section = ""
                ElseIf line.Contains("ANALYSIS RESULTS FOR LOADCASE") Then
                    casecount = casecount + 1
                    cur = casecount : curModal = False : section = ""
                ElseIf line.Contains("M O D E S H A P E N O .") Then
                    cur = CInt(Split(line, " ")(12)) : curModal = True : section = ""
                    If modal And cur = k Then
                        If MTPL Is Nothing OrElse UBound(MTPL) < k Then ReDim Preserve MTPL(k)
                        If line.Contains("=") Then MTPL(k) = CSng(Val(Mid(line, InStr(line, "=") + 1)))
                    End If
                ElseIf line.Contains("D I S P L A C E M E N T S") Then
                    section = "DIS"
                ElseIf line.Contains("S T R E S S C A L C U L A T I O N S") Then
                    If line.Contains("S O L I D") Then
                        section = "SOLID"
                    ElseIf line.Contains("B E A M") Then
                        section = "BEAM"
                    ElseIf line.Contains("T R U S S") Then
                        section = "TRUSS"
                    Else
                        section = ""
                    End If
                ElseIf line.Contains("C A L C U L A T I O N S") Then
                    section = ""
                Else
                    If inBlock And cur <> k Then Exit Do
                    inBlock = (cur = k And curModal = modal)
                    If inBlock And line.Trim() <> "" Then
                        s = Split(line.Trim(), " ")
                        Select Case section
                            Case "DIS"
                                If readDis Then DisRow(s, k, modal)
                            Case "SOLID"
                                If readStr Then SolidStressRow(s, k)
                            Case "BEAM"
                                If readStr Then BeamForceRow(s, k)
                            Case "TRUSS"
                                If readStr Then TrussForceRow(s, k)
                        End Select
                    End If
                End If
            Loop
        Catch ex As Exception
            Beep()
            PROSTOP()
            MsgBox("第" & k & "步计算结果读取有误！" & ex.Message, MsgBoxStyle.OkOnly, "结果查询模块")
            IsReadsucc = False
        Finally
            sr.Close()
        End Try
    End Sub

    ''' <summary>位移行：OpenSees 为 "node 号 x y z ..."，JFDJ 为 "号 x y z ..."；其它行（表头）不取。</summary>
    Private Sub DisRow(ByVal s() As String, ByVal k As Integer, ByVal modal As Boolean)
        Dim i0 As Integer = If(s(0) = "node", 1, 0)
        If s.Length < i0 + 4 OrElse Not IsNumeric(s(i0)) OrElse Not IsNumeric(s(i0 + 1)) Then Exit Sub
        Dim node As openglFramework.Node = Nothing
        If Not curElement.NodeList.TryGetValue(CInt(s(i0)), node) Then Exit Sub
        Dim v As New Geometry.Vector(CSng(s(i0 + 1)), CSng(s(i0 + 2)), CSng(s(i0 + 3)))
        If modal Then
            If IsreadModal Then node.ModalValues(k) = v
            If IsreadBuck Then node.BucklingValues(k) = v
        Else
            node.Dises(k) = v
            If k > 1 AndAlso node.Dises.ContainsKey(1) Then node.FDises(k) = v - node.Dises(1) Else node.FDises(k) = v
        End If
    End Sub

    ''' <summary>实体应力行 "单元 点 σx σy σz τxy τyz τzx"：第 i 点的应力记到单元第 i 个节点。</summary>
    Private Sub SolidStressRow(ByVal s() As String, ByVal k As Integer)
        If s.Length < 8 OrElse Not IsNumeric(s(0)) Then Exit Sub
        Dim cell As openglFramework.Cell = Nothing
        If Not curElement.CellList.TryGetValue(CInt(s(0)), cell) Then Exit Sub
        Dim i As Integer = CInt(s(1)) - 1
        If i < 0 Or i >= cell.NodeList.Count Then Exit Sub
        Dim sv As New openglFramework.StressVector()
        sv.GetMainStress(CDbl(s(2)), CDbl(s(3)), CDbl(s(4)), CDbl(s(5)), CDbl(s(6)), CDbl(s(7)))
        Dim node = cell.NodeList(i)
        If Not node.TmpStress.ContainsKey(k) Then node.TmpStress.Add(k, New List(Of openglFramework.StressVector)())
        node.TmpStress(k).Add(sv)
    End Sub

    Dim lastBeam As openglFramework.Beam
    ''' <summary>梁端力行 "单元 I 6 值" 与其后的 "J 6 值"（平面为 3 值）。</summary>
    Private Sub BeamForceRow(ByVal s() As String, ByVal k As Integer)
        Dim node As openglFramework.Node, i0 As Integer
        If s(0) = "J" And Not lastBeam Is Nothing Then
            node = lastBeam.EndNode : i0 = 1
        ElseIf s.Length > 2 AndAlso IsNumeric(s(0)) AndAlso s(1) = "I" Then
            lastBeam = Nothing
            If Not curElement.BeamList.TryGetValue(CInt(s(0)), lastBeam) Then Exit Sub
            node = lastBeam.BeginNode : i0 = 2
        Else
            Exit Sub
        End If
        Dim f(5) As Double
        For j As Integer = 0 To Math.Min(5, s.Length - 1 - i0)
            f(j) = CDbl(s(i0 + j))
        Next
        Dim bv As New openglFramework.BeamVector(f(0), f(1), f(2), f(3), f(4), f(5))
        node.Forces(k) = bv
        If k > 1 AndAlso node.Forces.ContainsKey(1) Then node.FForces(k) = bv - node.Forces(1) Else node.FForces(k) = bv
    End Sub

    ''' <summary>桁架行 "单元 轴力 应力 应变"，两端节点取同值。</summary>
    Private Sub TrussForceRow(ByVal s() As String, ByVal k As Integer)
        If s.Length < 4 OrElse Not IsNumeric(s(0)) Then Exit Sub
        Dim truss As openglFramework.Truss = Nothing
        If Not curElement.TrussList.TryGetValue(CInt(s(0)), truss) Then Exit Sub
        Dim tv As New openglFramework.TrussVector(CDbl(s(1)), CDbl(s(2)), CDbl(s(3)))
        For Each node As openglFramework.Node In New openglFramework.Node() {truss.BeginNode, truss.EndNode}
            node.TrussForces(k) = tv
            If k > 1 AndAlso node.TrussForces.ContainsKey(1) Then node.FTrussForces(k) = tv - node.TrussForces(1) Else node.FTrussForces(k) = tv
        Next
    End Sub
End Module
