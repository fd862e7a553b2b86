' Sets up a new bridge-test project and manages what happens on exit and which controls are
' enabled. OpenDataNew first offers to save any open project. It then loads a one-element default
' model into the shared mainprog arrays and runs the Newprogram dialog. Only when that dialog
' reports IDone does it write files, show the qiaomianxi child window and call AliveControls.
' checkSave runs on exit: unless the user cancels, it removes the backup file and calls SaveFile5,
' RYDOGCLOSE and ClearTmpfiles, and it calls SAVEDATA only on Yes. The lock and enable routines
' switch explorer groups and toolbar tools by index or by key.
Imports System.IO
Imports System.Drawing.Drawing2D
Imports System.Drawing.Imaging
Imports System.Drawing.Printing


Partial Public Class MainForm
    Inherits System.Windows.Forms.Form

    '用于判断主模块的计算数据是否作过改变

    '新建一个项目
    Public Sub OpenDataNew()

        ' An OUTPath longer than three characters is taken as an open project. MsgBox returns 2
        ' for Cancel, which abandons the new project, and 6 for Yes, which saves first; any other
        ' answer just closes the open forms.
        If Len(mainprog.OUTPath) > 3 Then
            Dim M As Integer = MsgBox("是否保存当前页面中的数据?", MsgBoxStyle.YesNoCancel, "桥梁荷载试验分析系统——BLT")
            If M = 2 Then Exit Sub
            If M = 6 Then
                SAVEDATA()
            End If
            MyFormsClose()
        End If

        '先初始化数据窗口
        SetAllDatagridview()

        Dim J As Integer

        ' The defaults below describe one element whose SXZ row runs from 0 in column 1 to 10 in
        ' column 5; those values later set the curve limits.
        mainprog.JED = 1
        mainprog.JE0 = 1
        mainprog.JE1 = 3

        ' ReDim without Preserve discards the previous project's values and zero-fills. Upper
        ' bounds are inclusive and the code fills from index 1, so index 0 is left unused.
        ReDim JEOR(mainprog.JE0, 6)
        ReDim mainprog.SXZ(mainprog.JE1, 8)

        mainprog.FJED = 0
        mainprog.JSCB = 0

        mainprog.YXXJZQD = 0.0
        mainprog.YXXJZZD = 0.0


        ' Row 1 of JEOR gets 2 in column 2 and 1 in each other column from 1 to 6.
        For J = 1 To 6
            If J = 2 Then
                mainprog.JEOR(1, J) = 2
            Else
                mainprog.JEOR(1, J) = 1
            End If
        Next

        mainprog.SXZ(1, 1) = 0.0
        mainprog.SXZ(1, 2) = 0.0
        mainprog.SXZ(1, 3) = 0.0
        mainprog.SXZ(1, 4) = -1.0

        mainprog.SXZ(1, 5) = 10.0
        mainprog.SXZ(1, 6) = 10.0
        mainprog.SXZ(1, 7) = 0.0
        mainprog.SXZ(1, 8) = -1.0

        mainprog.SXZ(2, 1) = 0.0
        mainprog.SXZ(2, 3) = -1.0
        mainprog.SXZ(3, 1) = 10.0
        mainprog.SXZ(3, 3) = -1.0

        '三维荷载作用下适用
        mainprog.QMXLISANFA = 0
        mainprog.QMXHLZS = 0
        mainprog.QMXHXFDSHU = 1
        mainprog.QMXHXFDJU = 0.0
        '*****
        mainprog.ZLLDXJJD = 90.0
        mainprog.SectZH_YN = True

        mainprog.JL0 = 2
        mainprog.JLB = 2
        ' The ReDim must follow JLB = 2 so that rows 1 and 2, filled below, exist.
        ReDim JLBR(mainprog.JLB, 7)


        mainprog.JLBR(1, 1) = 1
        mainprog.JLBR(1, 2) = 1
        mainprog.JLBR(1, 3) = 1
        mainprog.JLBR(1, 4) = 0
        mainprog.JLBR(1, 5) = 1
        mainprog.JLBR(2, 1) = 2
        mainprog.JLBR(2, 2) = 0
        mainprog.JLBR(2, 3) = 1
        mainprog.JLBR(2, 4) = 0
        mainprog.JLBR(2, 5) = 1


        mainprog.ZCHGJYZS = 0

        mainprog.JS0 = 1
        mainprog.JBV0 = 2
        ReDim JVS(mainprog.JS0)
        ReDim mainprog.SSC(3, mainprog.JBV0)
        mainprog.JVS(1) = 2
        mainprog.SSC(1, 1) = 1.0
        mainprog.SSC(2, 1) = 0.0
        mainprog.SSC(3, 1) = 0.0
        mainprog.SSC(1, 2) = 1.0
        mainprog.SSC(2, 2) = 1.0
        mainprog.SSC(3, 2) = 0.0
        mainprog.JM0 = 1

        ReDim mainprog.SEG(mainprog.JM0, 5)

        mainprog.SEG(mainprog.JM0, 1) = 32500.0
        mainprog.SEG(mainprog.JM0, 2) = 32500.0
        mainprog.SEG(mainprog.JM0, 3) = 26.0
        mainprog.SEG(mainprog.JM0, 4) = 0.00001

        mainprog.HXLCLZS = 0

        '格式转换
        mainprog.JGSY = 0
        mainprog.QCLXZS = 0

        mainprog.HZGKZS = 0

        QX = 1

        ' With HZGKZS at 0, each array holds only element 0, so no 1-based entry exists yet; the
        ' CDZS arrays below follow the same pattern.
        ReDim GKCD(mainprog.HZGKZS)
        ReDim QCLS(mainprog.HZGKZS)

        ReDim JPQ(5)

        mainprog.JVET = 0

        '测点
        mainprog.CDZS = 0
        ReDim mainprog.CedianXXD(mainprog.CDZS, 4)
        ReDim CedianXXI(mainprog.CDZS)
        ReDim CedianXXG(mainprog.CDZS)
        ReDim CedianXXS(mainprog.CDZS)
        ReDim CedianRes(mainprog.CDZS)

        mainprog.JFQYZS = 0

        mainprog.ZZAQXS = 1.0

        ReDim mainprog.QMXHLJM(mainprog.JED, 1)

        '设置理论曲线的高程轴(X)的上下限
        mainprog.LXJH.dxdzs = 2
        ReDim mainprog.LXJH.xzh(mainprog.LXJH.dxdzs)
        ReDim mainprog.LXJH.zgc(mainprog.LXJH.dxdzs)
        ReDim mainprog.LXJH.rbj(mainprog.LXJH.dxdzs)
        ' Example: with SXZ(1,1) = 0 and SXZ(1,5) = 10, xzh becomes -10 and 20, and both zgc
        ' entries take column 3, which is 0.
        mainprog.LXJH.xzh(1) = mainprog.SXZ(1, 1) - 10.0
        mainprog.LXJH.zgc(1) = mainprog.SXZ(1, 3)
        mainprog.LXJH.rbj(1) = 0
        mainprog.LXJH.xzh(2) = mainprog.SXZ(mainprog.JED, 5) + 10.0
        mainprog.LXJH.zgc(2) = mainprog.SXZ(mainprog.JED, 3)
        mainprog.LXJH.rbj(2) = 0

        mainprog.DESCRIB = "                   # 标题(ALTAVEL) #" & mainprog.Vision

        mainprog.JFDJ_OpenSees = 0      '分段节点的数目
        mainprog.JSFANGAN = 0           '结构计算的方案
        mainprog.LISANFA = 1            '离散的方法
        mainprog.ZhenXingNumber = 4     '对称
        mainprog.SHITIDYCC = 1.0        '试体的第一个几何尺寸
        mainprog.SHITIDYCD = 10.0       '试体的第二个几何尺寸
        mainprog.JMWGLX = 1             '建模网格类型

        '设置理论曲线的高程轴(X)的上下限
        mainprog.LXJH.jdzs = 2
        ' jdzs must be set before RedimPingQuXiax is called, and x is written only after it. With
        ' xzh at -10 and 20, x becomes -20 and 30, a further 10 beyond each end.
        Drawpicture.RedimPingQuXiax()

        mainprog.LXJH.x(1) = mainprog.LXJH.xzh(1) - 10.0
        mainprog.LXJH.x(2) = mainprog.LXJH.xzh(mainprog.LXJH.dxdzs) + 10.0

        Dim MyForm = New Newprogram
        MyForm.ShowDialog()
        ' Cancelling the dialog leaves the default data loaded but skips saving, the title update
        ' and AliveControls, so the controls stay as they were.
        If Not MyForm.IDone Then Exit Sub

        SaveFile5()

        DelJPG()
        OutJPGinitial()
        IniZchgj()


        ' The title shows the version and the file name chosen in the dialog.
        Me.Text = "桥梁荷载试验分析系统——BLT (" & Vision & ")（" & filename & "）"

        PictureNew = True
        qiaomianxi.MdiParent = Me
        qiaomianxi.Show()
        qiaomianxi.Focus()

        AliveControls()

    End Sub
    '主模块退出时的询问并保存数据
    Function checkSave() As Boolean
        ' Any error here, such as failing to create the folder, delete the backup or save, is
        ' skipped and execution continues with the next statement; after Yes, it is reported.
        On Error Resume Next
        Dim BLTfilepath As String = Mypic_Path & "\Data"
        If Not (My.Computer.FileSystem.DirectoryExists(BLTfilepath)) Then
            My.Computer.FileSystem.CreateDirectory(BLTfilepath)
        End If
        BLTfilepath = BLTfilepath & "\BLTSAVEBAK.BLT"
        ' Without changed data the user is not asked; the Else branch below does the cleanup and
        ' returns True.
        If (is_Change_Data) Then
            Dim TFResult As MsgBoxResult = MsgBox("退出ALTAVEL时是否保存当前界面中的数据？请选择：是(Y)：退出并保存到（" + mainprog.filename + "）文件中；" + "否(N)：退出不保存；取消：不退出", MsgBoxStyle.YesNoCancel, "桥梁荷载试验分析系统——BLT")

            ' Cancel returns False before anything is deleted or closed, so the caller can keep
            ' the program open.
            If (TFResult = MsgBoxResult.Cancel) Then
                checkSave = False
                Exit Function
            End If

            ' No still removes the backup and runs the same shutdown calls, but never calls
            ' SAVEDATA.
            If (TFResult = MsgBoxResult.No) Then
                If (IO.File.Exists(BLTfilepath)) Then Kill(BLTfilepath)
                SaveFile5()
                RYDOGCLOSE()

                ClearTmpfiles()
                checkSave = True
            ElseIf (TFResult = MsgBoxResult.Yes) Then
                If (IO.File.Exists(BLTfilepath)) Then Kill(BLTfilepath)
                SaveFile5()
                RYDOGCLOSE()
                ClearTmpfiles()
                ' Clearing Err drops any error left over from deleting the backup or the cleanup
                ' calls, so the check below sees only a SAVEDATA failure.
                Err.Clear()
                SAVEDATA()
                If Err.Number <> 0 Then
                    MsgBox("数据保存失败：" & Err.Description, MsgBoxStyle.Exclamation, "桥梁荷载试验分析系统——BLT")
                    checkSave = False
                    Exit Function
                End If
                ' Only a save that raised no error resets is_Change_Data.
                is_Change_Data = False
                checkSave = True
            End If
        Else
            If (IO.File.Exists(BLTfilepath)) Then Kill(BLTfilepath)
            SaveFile5()
            RYDOGCLOSE()
            ClearTmpfiles()
            checkSave = True
        End If
        Return checkSave
    End Function
    '下面为数据录入控件的恢复控制
    Private Sub LockAllControls()
        ' Groups are addressed by index here, unlike LockControls and AliveControls, which use
        ' group names.
        UltraExplorerBar1.Groups(0).Enabled = False
        UltraExplorerBar1.Groups(1).Enabled = False
        UltraExplorerBar1.Groups(2).Enabled = False
        UltraExplorerBar1.Groups(3).Enabled = False
        Dim i As Integer
        For i = 0 To UltraToolbarsManager1.Tools.Count - 1
            UltraToolbarsManager1.Tools(i).SharedProps.Enabled = False
        Next
    End Sub


    Private Sub LockControls()
        UltraExplorerBar1.Groups("结构信息").Enabled = False
        UltraExplorerBar1.Groups("计算信息").Enabled = False
        UltraExplorerBar1.Groups("结果处理").Enabled = False

        Dim i As Integer
        ' Tools 0 to 8 are always enabled. From 9 on, only the listed indices are enabled, so this
        ' list depends on the toolbar's tool order.
        For i = 0 To 8
            UltraToolbarsManager1.Tools(i).SharedProps.Enabled = True
        Next

        For i = 9 To UltraToolbarsManager1.Tools.Count - 1
            If i = 45 Or i = 46 Or i = 52 Or i = 53 Or i = 54 Or i = 55 Or i = 56 Or i = 57 Or i = 94 Or i = 95 Or i = 96 Or i = 97 Or i = 106 Or i = 116 Then
                UltraToolbarsManager1.Tools(i).SharedProps.Enabled = True
            Else
                UltraToolbarsManager1.Tools(i).SharedProps.Enabled = False
            End If
        Next

        ' These two keys are enabled by key after the index loop, so they end up on wherever they
        ' sit in the collection.
        UltraToolbarsManager1.Tools("目录(J)").SharedProps.Enabled = True
        UltraToolbarsManager1.Tools("目录").SharedProps.Enabled = True
    End Sub

    Sub AliveControls()
        UltraExplorerBar1.Groups("结构信息").Enabled = True
        UltraExplorerBar1.Groups("计算信息").Enabled = True
        UltraExplorerBar1.Groups("结果处理").Enabled = True

        Dim i As Integer
        For i = 0 To UltraToolbarsManager1.Tools.Count - 1
            Dim KeyStr As String
            KeyStr = UltraToolbarsManager1.Tools(i).Key
            ' The rebar tools are skipped and keep their previous state. The integration-region
            ' tools are skipped only while IsAddQYJF is False.
            If (KeyStr = "钢筋显示" Or KeyStr = "钢筋信息" Or KeyStr = "钢筋(B)" Or KeyStr = "钢筋信息(G)") Then
                Continue For
            ElseIf (False = mainprog.IsAddQYJF AndAlso (KeyStr = "积分区域" Or KeyStr = "积分区域(J)")) Then
                Continue For
            End If
            UltraToolbarsManager1.Tools(i).SharedProps.Enabled = True
        Next

    End Sub

    '下面为数据录入控件的恢复控制
    Private Sub CloseControls()
        Me.UltraDockManager1.ControlPanes.Item("截面1").Close()
        Me.UltraDockManager1.ControlPanes.Item("结构立面").Close()
        Me.UltraDockManager1.ControlPanes.Item("结构平面").Close()
        Me.UltraDockManager1.ControlPanes.Item("截面2").Close()
        ' After the four panes close, tools 53 to 57 are made visible by index.
        For i As Integer = 53 To 57
            UltraToolbarsManager1.Tools(i).SharedProps.Visible = True
        Next

    End Sub

    Private Sub ConDXF3dmodel()           '生成3DCAD空间模型
        Dim M As Integer
        M = MsgBox("是否生成DXF空间模型？", MsgBoxStyle.YesNo, "桥梁荷载试验分析系统——BLT")
        ' 6 is the Yes answer; on No nothing is generated.
        If M = 6 Then
            ToolStripStatusLabel.Text = "形成DXF空间模型开始，请稍后！"
            SetDXF3dmodel()
        End If
    End Sub

    Private Sub section1_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles section1.MouseClick

        ' Both section click handlers write the same fixed status text and ignore the click
        ' position.
        ToolStripStatusLabel.Text = "鼠标位于"

    End Sub


    Private Sub section2_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles section2.MouseClick

        ToolStripStatusLabel.Text = "鼠标位于"

    End Sub

End Class
