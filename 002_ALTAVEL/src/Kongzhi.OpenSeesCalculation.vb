Partial Public Class Kongzhi
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' 建立有限元计算模型：备份并转换当前数据后由 SET3D.GetModel 生成 XYZ_Ele，离散方案需要时再建立节点约束方程 NODEF。
    ''' </summary>
    Friend Function FEMMODEL() As Boolean
        FEMMODEL = False
        On Error GoTo L0
        Call SAVEBAK()
        Call Change_To_Gda()
        Call SAVEG10BAK()
        Call OPENBLTBAK()
        XYZ_Ele = Nothing
        If SET3D.GetModel(True, JMWGLX, XYZ_Ele) = False Then
            PROSTOP()
            MsgBox("计算模型有问题请在三维预览中仔细检查模型 !", MsgBoxStyle.OkOnly, "桥梁荷载试验分析系统——BLT")
            Exit Function
        End If
        NODEF.NodeFunctionNo = 0
        If LISANFA > 0 Then
            If Not SetNodeFunction(NODEF, XYZ_Ele) Then PROSTOP() : Exit Function
        End If
        FEMMODEL = True
        Exit Function
L0:
        PROSTOP()
        MsgBox("有限元模型建立失败！" & Err.Description, MsgBoxStyle.OkOnly, "桥梁荷载试验分析系统——BLT")
    End Function

    ''' <summary>
    ''' OpenSees 计算：写出 .tcl（与“B”命令同一写法），再在程序目录下运行 OpenSees.exe 求解；脚本的结果
    ''' 写到与文件同名的 .out，即 JFDJ 的结果文件、结果查询（Readoutlx）所读的文件。
    ''' </summary>
    Friend Sub OPENSEESCAL()
        Dim RNNF As Integer, tcl As String
        Call GetLoad(LoadP)
        If GetNode_Force(XYZ_Ele, LoadP, LoadF) = False Then PROSTOP() : Exit Sub
        tcl = Strings.Left(filename, Len(filename) - 4) & ".tcl"
        RNNF = FreeFile()
        FileOpen(RNNF, tcl, OpenMode.Output)
        OutOpenSees_new.openSeesDat(RNNF, tcl)
        FileClose(RNNF)
        Dim PROINFO As New ProcessStartInfo
        PROINFO.FileName = ALTAVEL_Path & "\OpenSees.exe"
        PROINFO.Arguments = """" & tcl & """"
        PROINFO.WorkingDirectory = System.IO.Path.GetDirectoryName(tcl)
        PROINFO.WindowStyle = ProcessWindowStyle.Hidden
        Try
            Using MyProcess As Process = Process.Start(PROINFO)
                MyProcess.WaitForExit()
            End Using
        Catch ex As Exception
            PROSTOP()
            MsgBox("计算失败! " & ex.Message, MsgBoxStyle.OkOnly, "桥梁荷载试验分析系统——BLT")
            Exit Sub
        End Try
        PROSTOP()
        MainForm.ToolStripStatusLabel.Text = "计算节点数：" & XYZ_Ele.Node & "，结构计算完毕 ！"
        MessageBox.Show("计算节点数：" & XYZ_Ele.Node & "，结构计算完毕 ！", "桥梁荷载试验分析系统——BLT", MessageBoxButtons.OK)
    End Sub

    ''' <summary>
    ''' SIPESC 静力计算：本程序未带 SIPESC 求解器与其输入格式，提示后返回。
    ''' </summary>
    Private Sub SIPESCSTATIC_MODE()
        PROSTOP()
        MsgBox("未找到 SIPESC 求解器，请选择 JFDJ 或 OpenSees 计算！", MsgBoxStyle.OkOnly, "桥梁荷载试验分析系统——BLT")
    End Sub
End Class
