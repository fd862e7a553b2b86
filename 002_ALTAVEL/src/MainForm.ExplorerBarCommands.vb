' Handles the main form's explorer-bar commands. It launches external modelling helpers, imports a
' continuous-beam model into the program's shared global arrays, opens the MDI child forms, tears
' the session down again and rescales a drawing area. UltraExplorerBar1_ItemClick dispatches on
' the clicked item's key to the setup routines or shows the matching child form. setupbeambridge
' converts the dialog's 0-based BLTData arrays into 1-based globals sized from the element counts,
' then saves and opens the deck-element form. MyFormsClose reverses that state by closing forms,
' dock panes and temporary files and zeroing the counts.
Imports System.Data.SqlClient
Imports ExpTreeLib
Imports System.IO
Imports System.Data.OleDb

Partial Public Class MainForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Runs the helper executable in ABNASA_J under ALTAVEL_Path as a blocking child process.
    ''' keep(3) is called after the start, and the main form stays hidden until the helper exits.
    ''' pdrocess is a shared field and is replaced on every call.
    ''' </summary>
    Public Sub SetupSubrg()
        pdrocess = New Process
        Dim startinfo As New ProcessStartInfo

        On Error GoTo 100
        ' A failed start or a missing executable jumps to label 100, so this helper always ends
        ' with either a clean return or the message box. The path is joined with the system's
        ' separator: Mono takes the assistant's own folder (where its libraries are) from it.
        startinfo.FileName = Path.Combine(ALTAVEL_Path, "ABNASA_J", "ZENRIRO.exe")
        startinfo.WorkingDirectory = Application.StartupPath

        pdrocess.StartInfo = startinfo

        ' Process.Start returns False when no new process was started; that case falls through to
        ' the same error message as an exception.
        If pdrocess.Start() Then
            keep(3)
            Me.Hide()
            ' WaitForExit blocks the UI thread, so this form handles no input until the helper
            ' closes. Show, Focus and Activate then bring it back to the front.
            pdrocess.WaitForExit()
            pdrocess.Close()
            Me.Show()
            Me.Focus()
            Activate()
        Else
            GoTo 100
        End If

        Exit Sub
100:    MsgBox("拱桥建模助手模块出错！", , "桥梁荷载试验分析系统——BLT")

    End Sub
    ''' <summary>
    ''' Follows the same start, hide, wait and restore sequence as SetupSubrg, but for ABTAS.exe in
    ''' ABTAS_J, and shows the same error text on failure.
    ''' </summary>
    Public Sub SetupArch()
        pdrocess = New Process
        Dim startinfo As New ProcessStartInfo

        On Error GoTo 100
        startinfo.FileName = Path.Combine(ALTAVEL_Path, "ABTAS_J", "ABTAS.exe")
        startinfo.WorkingDirectory = Application.StartupPath

        pdrocess.StartInfo = startinfo

        If pdrocess.Start() Then
            keep(3)
            Me.Hide()
            pdrocess.WaitForExit()
            pdrocess.Close()
            Me.Show()
            Me.Focus()
            Activate()
        Else
            GoTo 100
        End If

        Exit Sub
100:    MsgBox("拱桥建模助手模块出错！", , "桥梁荷载试验分析系统——BLT")
    End Sub

    ''' <summary>
    ''' Shows the continuous-beam dialog modally and, only when it reports IsOK, copies its BLTData
    ''' into the program's globals. Any exception during the copy is reported in a message box, and
    ''' globals already assigned keep their new values.
    ''' </summary>
    Private Sub setupbeambridge()
        Try
            Dim arch As New BRD.frmManyContinuous
            arch.ShowDialog()


            If arch.IsOK = True Then

                Dim bltData As New BRD.BLTData
                bltData = arch._writeBLTData.BLTD
                '将内存中读入到mainprog相应的变量中      
                Dim i, j As Integer
                '------------全局变量------------------------
                '单元数目部分
                JED = BltData.JED               '上部结构单元数
                FJED = BltData.FJED          '非上部结构单元数
                JSCB = BltData.JSCB                  '上部结构槽钢单元数
                JLB = BltData.JLB                 '连接板
                ' Worked example: JED=10, FJED=4, JSCB=2 and JLB=3 give JE0=16 deck elements and
                ' JE1=19 elements including connection plates.
                JE0 = JED + FJED + JSCB             '全部桥面系单元数
                JE1 = JE0 + JLB              '全部单元（包括连接板）个数
                ' ReDim sizes both bounds inclusively from 0, so row 0 and column 0 stay unused.
                ' Element i, column j reads the 0-based source at (i-1, j-1).
                ReDim SXZ(JE1, 8)                 '定义数组 将截面参数存入其中，en本命名参考英文的 section value
                For i = 1 To JE1
                    For j = 1 To 8
                        SXZ(i, j) = BltData.SXZ(i - 1, j - 1)
                    Next
                Next
                ' JEOR has only JE0 rows, so connection-plate elements JE0+1..JE1 get no entry
                ' here; their data goes into JLBR below.
                ReDim JEOR(JE0, 6)                '前2项为单元下标，后4项为节点号
                For i = 1 To JE0 '连接板节点不在RV中

                    For j = 1 To 6
                        JEOR(i, j) = BltData.JEOR(i - 1, j - 1)
                    Next
                Next i
                '预应力效应
                YXXJZQD = BltData.YXXJZQD
                YXXJZZD = BltData.YXXJZZD
                ' These counts are set to zero rather than taken from BltData, so the related data
                ' starts empty for the imported model.
                QMXLISANFA = 0
                QMXHLZS = 0
                QMXHXFDSHU = BltData.QMXHXFDSHU
                QMXHXFDJU = BltData.QMXHXFDJU
                '
                ZLLDXJJD = BltData.ZLLDXJJD
                '
                SectZH_YN = False
                '连接板右边参数
                ReDim JLBR(JLB, 5)

                For i = 1 To JLB
                    For j = 1 To 5
                        JLBR(i, j) = BltData.JLBR(i - 1, j - 1)
                    Next j
                Next i
                ZCHGJYZS = 0

                JS0 = BltData.JS0
                ' JVS(i) holds the number of sections on curve segment i; their sum sets the
                ' column count of SSC below.
                ReDim JVS(JS0)             '每段曲线上截面数第一截面是B-Spline曲线拟合所得的所有截面
                For i = 1 To JS0
                    JVS(i) = BltData.JVS(i - 1)
                Next

                Dim XSZHS As Integer                'XSZHS 为检查矢高数据（）
                XSZHS = 0
                For i = 1 To JS0
                    ' Example: JVS = {3, 5} gives XSZHS = 8, so SSC gets sections 1..8.
                    XSZHS = XSZHS + JVS(i)
                Next
                ReDim SSC(3, XSZHS)
                For j = 1 To XSZHS
                    For i = 1 To 3    'SSC(j(截面),0=桥顶高程 1=曲率半径 2=夹角  单位是矢高计算中的截面参数数据)
                        ' SSC is indexed (parameter, section), which is the transpose of the order
                        ' its comment lists; the source array uses the same order, shifted by one.
                        SSC(i, j) = BltData.SSC(i - 1, j - 1)
                    Next
                Next j

                JM0 = BltData.JM0
                ReDim SEG(JM0, 5)    'SEG(单元,0=单元号,1=初始里程 2=末里程,3=初始竖曲线 4=末里程校核竖曲线) 用于横隔梁及验算线
                For i = 1 To JM0 ' 每个单元
                    For j = 1 To 5
                        SEG(i, j) = BltData.SEG(i - 1, j - 1)
                    Next
                Next
                ' Load, case and measurement-point counts are all zero, so the ReDims below leave
                ' each of those arrays with only index 0.
                HXLCLZS = 0        ' 汽车荷载信息   
                JGSY = 0     ' 汽车荷载信息     
                QCLXZS = 0         ' 汽车荷载信息    
                HZGKZS = 0            '  汽车荷载信息   

                QX = 1
                ReDim GKCD(HZGKZS), QCLS(HZGKZS)   ' 工况信息  
                ReDim JPQ(5)      '汽车荷载信息
                JVET = 0          '汽车荷载信息  
                CDZS = 0  ' 数据
                ReDim CedianXXD(CDZS, 4)  '单位是三维空间) ...CEDIANxxd(INDEX, 0) x坐标 ...',
                ReDim CedianXXI(CDZS)           '单元号
                ReDim CedianXXG(CDZS)          ' 工况号
                ReDim CedianXXS(CDZS)          '  测试项目
                ReDim CedianRes(CDZS)            ' 测试结果
                JFQYZS = 0  '  数据   
                ZZAQXS = 1.0                '最终安全系数    
                ' QMXHLJM is sized by the superstructure element count JED alone, not by JE0.
                ReDim QMXHLJM(JED, 1)
                '梁段（路线）交点坐标位置  
                LXJH.dxdzs = BltData.LXJH.dxdzs
                ' The three alignment arrays get upper bound dxdzs, so the 1-based copy below fits
                ' exactly.
                ReDim LXJH.xzh(LXJH.dxdzs), LXJH.zgc(LXJH.dxdzs), LXJH.rbj(LXJH.dxdzs)
                For i = 1 To LXJH.dxdzs
                    LXJH.xzh(i) = BltData.LXJH.xzh(i - 1)
                    LXJH.zgc(i) = BltData.LXJH.zgc(i - 1)
                    LXJH.rbj(i) = BltData.LXJH.rbj(i - 1)
                Next

                DESCRIB = "                   # 标题(ALTAVEL) #" & Vision
                JFDJ_OpenSees = BltData.JFDJ_OpenSees
                JSFANGAN = BltData.JSFANGAN
                LISANFA = BltData.LISANFA
                ZhenXingNumber = BltData.ZhenXingNumber   '采用的模态的个数
                SHITIDYCC = BltData.SHITIDYCC
                SHITIDYCD = BltData.SHITIDYCD
                JMWGLX = BltData.JMWGLX '单元位移值保存模式

                LXJH.jdzs = BltData.LXJH.jdzs    '交点的总数
                ' jdzs is assigned before ReDimpingquxiax is called, and the loop then writes the
                ' intersection arrays x, y, A1, A2 and R at indices 1..jdzs.
                ReDimpingquxiax()
                For i = 1 To LXJH.jdzs
                    LXJH.x(i) = BltData.LXJH.x(i - 1)
                    LXJH.y(i) = BltData.LXJH.y(i - 1)
                    LXJH.A1(i) = BltData.LXJH.A1(i - 1)
                    LXJH.A2(i) = BltData.LXJH.A2(i - 1)
                    LXJH.R(i) = BltData.LXJH.R(i - 1)

                Next i
                ' SaveFile5 and IniZchgj run only after every global above is filled, so they see
                ' the complete imported model.
                SaveFile5()
                '.可变截面数据初始化
                IniZchgj()

                ' The model name is fixed to 梁桥.BLT in ALTAVEL_Path. The results query later
                ' derives its .out file from this filename.
                filename = ALTAVEL_Path & "\梁桥.BLT"
                Me.Text = "桥梁荷载试验分析系统——BLT (" & Vision & ")（" & filename & "）"
                OUTPath = ALTAVEL_Path
                PictureNew = True
                ' The deck-element form is shown as an MDI child of this form, and then
                ' AliveControls runs.
                qiaomianxi.MdiParent = Me
                qiaomianxi.Show()
                qiaomianxi.Focus()
                AliveControls()
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

    End Sub
    Private Function BeamConverToBLT(ByVal BeamBr As BRD.frmManyContinuous) As Boolean
        BeamConverToBLT = False
    End Function
    ''' <summary>
    ''' With On Error Resume Next, any failure inside a branch is skipped and execution goes on with
    ''' the next statement. Two Select Case blocks test the same key: the first holds the help and
    ''' information items, the second the modelling and analysis items. The keys are distinct, so at
    ''' most one branch runs; "谱曲线参数" does nothing.
    ''' </summary>
    Private Sub UltraExplorerBar1_ItemClick(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinExplorerBar.ItemEventArgs) Handles UltraExplorerBar1.ItemClick
        On Error Resume Next
        Dim page As String
        Select Case e.Item.Key.ToString
            Case "软件升级"
                ToolStripStatusLabel.Text = "正在打开示例研究院桥梁CAD系列软件主页，请稍后"
                page = "C:\Program Files\Internet Explorer\IEXPLORE.EXE  http://www.bridgetools.example/Download/Pages/%e7%a8%8b%e5%ba%8f%e4%b8%8b%e8%bd%bd.aspx"
                ' Shell starts the browser executable with the page as its argument; window style
                ' 1 shows it normally with focus.
                Call Shell(page, 1)
            Case "访问论坛"
                ToolStripStatusLabel.Text = "正在打开桥梁荷载试验分析系统软件社区论坛，请稍后"
                page = "C:\Program Files\Internet Explorer\IEXPLORE.EXE http://www.bridgetools.example/Club/"
                Call Shell(page, 1)
            Case "使用说明"
                ' The help file is expected next to the running executable and opens at the
                ' keyword-index entry "主控菜单".
                Dim helpFileName As String = Path.GetDirectoryName(Application.ExecutablePath) & "\BLT.chm"
                Help.ShowHelp(Me, helpFileName, HelpNavigator.KeywordIndex, "主控菜单")
            Case "版本信息"
                Welcome.MdiParent = Me
                Welcome.Show()
                Welcome.Focus()
            Case "软件设置"
                Options.MdiParent = Me
                Options.Show()
                Options.Focus()
        End Select

        Select Case e.Item.Key.ToString
            Case "谱曲线参数"

            Case "梁桥"
                setupbeambridge()
            Case "悬索桥"
                SetupSubrg()
            Case "拱桥"
                SetupArch()
            Case "桥面曲线"
                qiaomianquxian.MdiParent = Me
                qiaomianquxian.Show()
                qiaomianquxian.Focus()
            Case "材料信息"
                Jiegoucailiao.MdiParent = Me
                Jiegoucailiao.Show()
                Jiegoucailiao.Focus()
            Case "截面信息"

                Jiemian.MdiParent = Me
                Jiemian.Show()
                Jiemian.Focus()

            Case "钢筋信息"
                yuyingli.MdiParent = Me
                yuyingli.Show()
                yuyingli.Focus()
            Case "桥面系单元"
                Cursor = Cursors.WaitCursor
                qiaomianxi.MdiParent = Me
                qiaomianxi.Show()
                qiaomianxi.Focus()
                Cursor = Cursors.Default
            Case "非桥面系单元"
                Cursor = Cursors.WaitCursor

                Feiqiaomianxi.MdiParent = Me
                Feiqiaomianxi.Show()
                Feiqiaomianxi.Focus()
                Cursor = Cursors.Default
            Case "拉索单元"
                Cursor = Cursors.WaitCursor
                Lasuo.MdiParent = Me
                Lasuo.Show()
                Lasuo.Focus()
                Cursor = Cursors.Default
            Case "支撑单元"
                Cursor = Cursors.WaitCursor
                Zcgan.MdiParent = Me
                Zcgan.Show()
                Zcgan.Focus()
                Cursor = Cursors.Default
            Case "结构三维预览"
                ' kaishi stays 0 when the 3D form is already open. In that case PROSTART(101) and
                ' PROSTOP are both skipped, so the progress display appears only on first opening.
                Dim kaishi As Integer
                If My.Application.OpenForms.Item("Show3D_JD") Is Nothing Then

                    kaishi = 1

                    PROSTART(101)

                End If
                ' When CheckJM fails, the progress display is stopped (if it was started) and the
                ' 3D form is not shown.
                If CheckJM() = False Then
                    If kaishi = 1 Then
                        PROSTOP()
                        Cursor = Cursors.Default
                    End If
                    Return
                End If
                Show3D_JD.MdiParent = Me
                Show3D_JD.Show()
                Show3D_JD.Focus()
                If kaishi = 1 Then
                    PROSTOP()
                    Cursor = Cursors.Default
                End If
            Case "定义工况"
                Cursor = Cursors.WaitCursor
                GkDef.MdiParent = Me
                GkDef.Show()
                GkDef.Focus()
                Cursor = Cursors.Default

            Case "定义设计荷载"

                Cursor = Cursors.WaitCursor
                SJHezai.MdiParent = Me
                SJHezai.Show()
                SJHezai.Focus()
                Cursor = Cursors.Default
            Case "定义试验荷载"

                Cursor = Cursors.WaitCursor
                SYhezaiDef.MdiParent = Me
                SYhezaiDef.Show()
                SYhezaiDef.Focus()
                Cursor = Cursors.Default
            Case "试验荷载布置"

                Cursor = Cursors.WaitCursor
                HZ.MdiParent = Me
                HZ.Show()
                HZ.Focus()
                Cursor = Cursors.Default

            Case "测点布置"
                Cursor = Cursors.WaitCursor
                Cedianbz.MdiParent = Me
                Cedianbz.Show()
                Cedianbz.Focus()
                Cursor = Cursors.Default
            Case "积分区域"
                Cursor = Cursors.WaitCursor
                JfQyBz.MdiParent = Me
                JfQyBz.Show()
                JfQyBz.Focus()
                Cursor = Cursors.Default
            Case "结构计算"
                Kongzhi.MdiParent = Me
                Kongzhi.Show()
                Kongzhi.Focus()

            Case "结果查询"
                ' Removes the last four characters, the ".BLT" extension, and appends ".out". For
                ' example, "a.BLT" becomes "a.out". A missing file stops the command before any
                ' form opens.
                SAVEFILENAME = Microsoft.VisualBasic.Left(filename, Len(filename) - 4)
                outfilename = SAVEFILENAME & ".out"
                If Not (File.Exists(outfilename)) Then

                    MsgBox("读计算结果文件有误！请检查计算结果文件（" & outfilename & "）是否存在？计算结果是否正确？", MsgBoxStyle.Exclamation, "桥梁荷载试验分析系统——BLT")
                    Return
                End If
                Dim kaishi As Integer
                ' Uses the same first-opening guard as the 3D preview, this time with
                ' PROSTART(103).
                If My.Application.OpenForms.Item("ShowResult3D") Is Nothing Then

                    kaishi = 1
                    Cursor = Cursors.WaitCursor
                    PROSTART(103)

                End If

                ShowResult3D.MdiParent = Me
                ShowResult3D.Show()
                ShowResult3D.Focus()

                If kaishi = 1 Then
                    PROSTOP()
                    Cursor = Cursors.Default
                End If

            Case "报告输出"

                HZSYFA.MdiParent = Me
                HZSYFA.Show()
                HZSYFA.Focus()

        End Select


    End Sub
    ''' <summary>
    ''' Closes every known child form that is currently open. Each form is looked up by name in
    ''' OpenForms first, because referencing a default form instance that does not exist would
    ''' create one just to close it. On Error Resume Next lets the method reach the reset steps even
    ''' if a close fails.
    ''' </summary>
    Public Sub MyFormsClose()
        On Error Resume Next
        Cursor = Cursors.WaitCursor

        If My.Application.OpenForms.Item("Cedianbz") Is Nothing Then
        Else
            Cedianbz.Close()
        End If

        If My.Application.OpenForms.Item("BeamEle_cal") Is Nothing Then
        Else
            BeamEle_cal.Close()
        End If


        If My.Application.OpenForms.Item("FrmExplorerLike") Is Nothing Then
        Else
            Explorer.Close()
        End If

        If My.Application.OpenForms.Item("Feiqiaomianxi") Is Nothing Then
        Else
            Feiqiaomianxi.Close()
        End If

        If My.Application.OpenForms.Item("Jiegoucailiao") Is Nothing Then
        Else
            Jiegoucailiao.Close()
        End If

        If My.Application.OpenForms.Item("Jiemian") Is Nothing Then
        Else
            Jiemian.Close()
        End If

        If My.Application.OpenForms.Item("JfQyBz") Is Nothing Then
        Else
            JfQyBz.Close()
        End If

        If My.Application.OpenForms.Item("Kongzhi") Is Nothing Then
        Else
            Kongzhi.Close()
        End If

        If My.Application.OpenForms.Item("Lasuo") Is Nothing Then
        Else
            Lasuo.Close()
        End If


        If My.Application.OpenForms.Item("Options") Is Nothing Then
        Else
            Options.Close()
        End If

        If My.Application.OpenForms.Item("qiaomianquxian") Is Nothing Then
        Else
            qiaomianquxian.Close()
        End If

        If My.Application.OpenForms.Item("qiaomianxi") Is Nothing Then
        Else
            qiaomianxi.Close()
        End If

        If My.Application.OpenForms.Item("Show3D_JD") Is Nothing Then
        Else
            Show3D_JD.Close()
        End If

        If My.Application.OpenForms.Item("ShowResult3D") Is Nothing Then
        Else
            ShowResult3D.Close()
        End If

        If My.Application.OpenForms.Item("VarSection") Is Nothing Then
        Else
            VarSection.Close()
        End If

        If My.Application.OpenForms.Item("yuyingli") Is Nothing Then
        Else
            yuyingli.Close()
        End If

        If My.Application.OpenForms.Item("Zcgan") Is Nothing Then
        Else
            Zcgan.Close()
        End If

        If My.Application.OpenForms.Item("kjzc") Is Nothing Then
        Else
            kjzc.Close()
        End If


        If My.Application.OpenForms.Item("GkDef") Is Nothing Then
        Else
            GkDef.Close()
        End If

        If My.Application.OpenForms.Item("SJHezai") Is Nothing Then
        Else
            SJHezai.Close()
        End If

        If My.Application.OpenForms.Item("SYhezaiDef") Is Nothing Then
        Else
            SYhezaiDef.Close()
        End If

        If My.Application.OpenForms.Item("HZ") Is Nothing Then
        Else
            HZ.Close()
        End If

        If My.Application.OpenForms.Item("HZSYFA") Is Nothing Then
        Else
            HZSYFA.Close()
        End If

        ' Dock panes are closed by key. Under On Error Resume Next, a key that is not found does
        ' not stop the remaining steps.
        UltraDockManager1.ControlPanes("截面1").Close()
        UltraDockManager1.ControlPanes("结构立面").Close()
        UltraDockManager1.ControlPanes("结构平面").Close()
        UltraDockManager1.ControlPanes("截面2").Close()
        ' After the temporary files are removed, the title, output path and element and curve
        ' counts are reset, so a later import starts from zero.
        ClearTmpfiles()
        Me.Text = "桥梁荷载试验分析系统——BLT(" & Vision & ")"
        ToolStripStatusLabel.Text = ""
        OUTPath = ""
        JED = 0 ' 上部结构单元数
        JE0 = 0 ' 桥面系单元数 
        JE1 = 0 ' 全部单元和连接板个数
        JED = 0
        JSCB = 0
        JLB = 0 ' 连接板
        JC0 = 0 ' 竖曲线个数
        JS0 = 0 ' 矢高曲线段数  
        JM0 = 0 ' 横隔梁段数

        Cursor = Cursors.Default

    End Sub
    ''' <summary>
    ''' Widens the x range by 18% on each side, then grows whichever range is too small so that the
    ''' x:y span matches p's width:height. The ByRef bounds are updated in place, and p is
    ''' late-bound and needs Height and Width. Example: x 0..100, y 0..10 and p 200×100 give x
    ''' -18..118 (span 136); the needed y span is 68. Since 10 &lt; 68, M1 = 6.8 about centre 5, so
    ''' y becomes -29..39, and 136/68 = 200/100.
    ''' </summary>
    Public Sub AdjustSIZE(ByRef p As Object, ByRef Xmin As Single, ByRef Ymin As Single, ByRef Xmax As Single, ByRef Ymax As Single) '调整比例使得三维图形不变形
        Dim M1, ZY As Single

        ZY = 0.18 * (Xmax - Xmin)
        Xmin = Xmin - ZY
        Xmax = Xmax + ZY
        M1 = (Xmax - Xmin) * p.Height / p.Width
        If Ymax - Ymin < M1 Then
            M1 = M1 / (Ymax - Ymin)
            ZY = 0.5 * (Ymax + Ymin)
            Ymin = ZY - (ZY - Ymin) * M1
            Ymax = ZY - (ZY - Ymax) * M1
        Else
            ' This branch runs when the y range is already large enough. y gets a small extra
            ' margin, and the x range is stretched about its centre by dividing by M1, which is at
            ' most 1 here.
            M1 = M1 / (Ymax - Ymin)
            Ymin = Ymin - ZY * M1 / 2
            Ymax = Ymax + ZY * M1 / 2
            ZY = 0.5 * (Xmax + Xmin)
            Xmin = ZY - (ZY - Xmin) / M1
            Xmax = ZY - (ZY - Xmax) / M1
        End If

    End Sub
End Class
