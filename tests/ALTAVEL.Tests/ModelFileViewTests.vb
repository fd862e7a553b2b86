Imports System.Drawing
Imports System.Windows.Forms

' File, view, alignment, material, section and rebar commands of the main window, run
' behind the login and dongle checks on the program's own MainForm (its default
' instance, which the dialogs call back into) without its Load (which asks for the login).
Public Class ModelFileViewTests
    Implements IDisposable

    Private ReadOnly dir As String = Path.Combine(Path.GetTempPath(), "altavel-file-" & Guid.NewGuid().ToString("N"))
    Private ReadOnly f As ALTAVEL.MainForm

    ' A WinForms timer ticks inside the modal loops of the boxes a command opens: it hands each
    ' dialog to onDialog and answers each MsgBox with the button named answer (else its first),
    ' keeping its text.
    Private ReadOnly ticker As New Timer With {.Interval = 50}
    Private answer As String = "OK"
    Private onDialog As Action(Of Form)
    Private ReadOnly messages As New List(Of String)

    Public Sub New()
        Directory.CreateDirectory(dir)
        ALTAVEL.mainprog.Mypic_Path = dir
        ALTAVEL.mainprog.OUTPath = ""
        ALTAVEL.mainprog.filename = ""
        ALTAVEL.mainprog.ZDCCMODE = False
        ALTAVEL.mainprog.Vision = "V2.0.2"
        f = ALTAVEL.My.MyProject.Forms.MainForm
        AddHandler ticker.Tick, AddressOf AnswerBoxes
        ticker.Start()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ticker.Dispose()
        ALTAVEL.My.MyProject.Forms.MainForm = Nothing
        Directory.Delete(dir, True)
    End Sub

    Private Sub AnswerBoxes(sender As Object, e As EventArgs)
        For Each d As Form In Application.OpenForms.Cast(Of Form)().ToArray()
            If d.GetType().Name = "MessageBoxForm" Then
                messages.Add(CStr(d.GetType().GetField("msgbox_text", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).GetValue(d)))
                Dim buttons = d.Controls.OfType(Of Button)().ToArray()
                Dim b = buttons.FirstOrDefault(Function(x) x.Text.Replace("&", "") = answer)
                If b Is Nothing Then b = buttons(0)
                b.PerformClick()
            ElseIf d.Modal AndAlso onDialog IsNot Nothing Then
                onDialog(d)
            End If
        Next
    End Sub

    ' Runs body with the given dialog handler and MsgBox answer.
    Private Sub Modal(body As Action, Optional dialog As Action(Of Form) = Nothing, Optional reply As String = "OK")
        onDialog = dialog
        answer = reply
        Try
            body()
        Finally
            onDialog = Nothing
            answer = "OK"
        End Try
    End Sub

    Private Sub Click(key As String)
        f.UltraToolbarsManager1.PerformToolClick(f.UltraToolbarsManager1.Tools(key))
    End Sub

    ' 新建 through Newprogram: folder and project name typed in, 创建 pressed.
    Private Sub NewProject(name As String)
        Modal(Sub() Click("新建"),
              Sub(d)
                  Dim n = TryCast(d, ALTAVEL.Newprogram)
                  If n Is Nothing Then Exit Sub
                  n.Workfilename.Text = dir
                  n.Prgramname.Text = name
                  n.Create.PerformClick()
              End Sub)
    End Sub

    ' 新建: the model gets its one-span default and the project file name, and the recent-file
    ' list records it.
    <Fact>
    Public Sub NewProjectTakesFolderAndNameFromNewprogram()
        NewProject("bridge")
        Dim expected As String = dir & "\bridge.BLT"
        Assert.Equal(expected, ALTAVEL.mainprog.filename)
        Assert.Equal(dir & "\", ALTAVEL.mainprog.OUTPath)
        Assert.Equal(1, ALTAVEL.mainprog.JED)
        Assert.Equal(10.0!, ALTAVEL.mainprog.SXZ(1, 5))
        Assert.Contains(expected, f.Text)
        Assert.Equal(expected, ALTAVEL.READWRITE.GetPrivateFileString("Compatibility", "File1", dir & "\ElmeBex.bmp"))
    End Sub

    ' 保存 and 另存为 end in SAVEDATA, which the dongle stand-in refuses: the confirmation is
    ' answered Yes, the licence message comes and no file is written.
    <Fact>
    Public Sub SaveIsRefusedWithoutLicence()
        NewProject("bridge")
        Modal(Sub() Click("保存"), reply:="Yes")
        Assert.False(File.Exists(ALTAVEL.mainprog.filename))
        Assert.Contains(messages, Function(m) m.Contains("未授权或授权已到期"))
    End Sub

    ' The writer behind the save check (WRITEDATAFILE2010, run unguarded by the backup SAVEBAK,
    ' which puts the project path on a first line) writes the model; the recent-file entry 1
    ' (file1, caption as MainFormLoad sets it) reads it back through Open_filename.
    <Fact>
    Public Sub SavedModelOpensFromRecentFileList()
        SavedModel("bridge.BLT")
        f.UltraToolbarsManager1.Tools("file1").SharedProps.Caption = "&1   " & dir & "\bridge.BLT"
        Click("file1")
        Assert.Equal(25.0!, ALTAVEL.mainprog.SXZ(1, 5))
        Assert.Equal(dir & "\", ALTAVEL.mainprog.OUTPath)
    End Sub

    ' 打开 through the file dialog, which returns the path with forward slashes under Mono: the
    ' model is read in its project folder, the title names it and 材料 (guarded by OUTPath) opens.
    <Fact>
    Public Sub OpenFromFileDialogTakesTheProjectFolder()
        SavedModel("liangqiao1.BLT")
        Using drv As New DialogDriver
            drv.AnswerFileDialog(dir & "/liangqiao1.BLT")
            Click("打开")
        End Using
        Assert.Equal(25.0!, ALTAVEL.mainprog.SXZ(1, 5))
        Assert.Equal(dir & "/", ALTAVEL.mainprog.OUTPath)
        Assert.Contains("liangqiao1.BLT", f.Text)
        Click("材料")
        Assert.Single(f.MdiChildren.OfType(Of ALTAVEL.Jiegoucailiao)())
    End Sub

    ' An empty project file fails to read: Open_filename reports it and lets the file go, so it
    ' can be written again.
    <Fact>
    Public Sub UnreadableFileIsReportedAndReleased()
        File.WriteAllText(dir & "/empty.BLT", "")
        f.UltraToolbarsManager1.Tools("file1").SharedProps.Caption = "&1   " & dir & "\empty.BLT"
        Click("file1")
        Assert.Contains(messages, Function(m) m.Contains("文件有误"))
        File.WriteAllText(dir & "/empty.BLT", "x")
    End Sub

    ' 关闭(C): with nothing changed the project closes without a question and LockControls leaves
    ' only the file commands on: new, open and the recent files (tools 53 to 57 by position).
    <Fact>
    Public Sub CloseLocksModelCommandsAndKeepsRecentFiles()
        NewProject("bridge")
        f.is_Change_Data = False
        Click("关闭(C)")
        Dim tools = f.UltraToolbarsManager1.Tools
        Assert.True(tools("新建").SharedProps.Enabled)
        Assert.True(tools("file1").SharedProps.Enabled)
        Assert.True(tools("file5").SharedProps.Enabled)
        Assert.False(tools("保存").SharedProps.Enabled)
        Assert.False(tools("材料").SharedProps.Enabled)
        Assert.False(f.UltraExplorerBar1.Groups("结构信息").Enabled)
    End Sub

    ' What the window manager and a mouse click do on an editor inside the (hidden) main window:
    ' activation loads its grid from the model, a click presses a button.
    Private Shared Sub Raise(c As Control, name As String, Optional e As EventArgs = Nothing)
        If e Is Nothing Then e = EventArgs.Empty
        c.GetType().GetMethod(name, Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic,
                              Nothing, New Type() {e.GetType()}, Nothing).Invoke(c, New Object() {e})
    End Sub

    Friend Shared Sub Activate(frm As Form)
        GetType(Form).GetMethod("OnActivated", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(frm, New Object() {EventArgs.Empty})
    End Sub

    ' 材料: Jiegoucailiao lists the materials; three typed in, the third equal to the first, and
    ' 确定 merges the equal pair on a Yes; the materials keep their five columns.
    <Fact>
    Public Sub MaterialsAreEnteredAndEqualOnesMerged()
        NewProject("bridge")
        Click("材料")
        Dim m = ALTAVEL.My.MyProject.Forms.Jiegoucailiao
        Activate(m)
        Assert.Equal(1, m.yibancailiao.RowCount)
        m.Text1.Text = "3"
        m.yibancailiao.RowCount = 3
        Dim rows = New String(,) {{"32500", "26"}, {"200000", "78.5"}, {"32500", "26"}}
        For r = 0 To 2
            m.yibancailiao.Rows(r).Cells(1).Value = rows(r, 0)
            m.yibancailiao.Rows(r).Cells(2).Value = rows(r, 1)
        Next
        Modal(Sub() Raise(m.Ok, "OnClick"), reply:="Yes")
        Assert.Equal(2, ALTAVEL.mainprog.JM0)
        Assert.Equal(200000.0!, ALTAVEL.mainprog.SEG(2, 2))
        Assert.Equal(78.5!, ALTAVEL.mainprog.SEG(2, 3))
        ' the conversion for the calculation fills each material's column 5
        ALTAVEL.lineandface.Change_To_Gda()
        Assert.Equal(18.4!, ALTAVEL.mainprog.SEG(2, 5))
    End Sub

    ' The conversion for the calculation gives each of two rigid connections (SSCL) its own
    ' row of SSCL2.
    <Fact>
    Public Sub ConversionKeepsEachRigidConnection()
        NewProject("bridge")
        ALTAVEL.mainprog.JSCB = 2
        ALTAVEL.mainprog.SSCL = {0!, 5.0!, 7.0!}
        ALTAVEL.lineandface.Change_To_Gda()
        Assert.Equal({5.0!, 7.0!}, {ALTAVEL.mainprog.SSCL2(1, 1), ALTAVEL.mainprog.SSCL2(2, 1)})
    End Sub

    ' 材料 with a second material added and a typing slip in the first one's modulus: 确定 says
    ' so, and the materials stay as they were.
    <Fact>
    Public Sub MaterialSlipLeavesTheMaterials()
        NewProject("bridge")
        Click("材料")
        Dim m = ALTAVEL.My.MyProject.Forms.Jiegoucailiao
        Activate(m)
        Dim modulus = ALTAVEL.mainprog.SEG(1, 2)
        m.Text1.Text = "2"
        m.yibancailiao.RowCount = 2
        m.yibancailiao.Rows(0).Cells(1).Value = "30500q"
        Modal(Sub() Raise(m.Ok, "OnClick"))
        Assert.Equal("输入数据有误 !", messages.Last())
        Assert.Equal(1, ALTAVEL.mainprog.JM0)
        Assert.NotEqual(0!, modulus)
        Assert.Equal(modulus, ALTAVEL.mainprog.SEG(1, 2))
    End Sub

    Friend Shared Function Snapshot(p As Control) As Bitmap
        Dim b As New Bitmap(p.Width, p.Height)
        p.DrawToBitmap(b, New Rectangle(0, 0, p.Width, p.Height))
        Return b
    End Function

    Private Shared Function Blank(p As Control) As Bitmap
        Dim b As New Bitmap(p.Width, p.Height)
        Using g = Graphics.FromImage(b)
            g.Clear(p.BackColor)
        End Using
        Return b
    End Function

    Friend Shared Function Differ(a As Bitmap, b As Bitmap) As Boolean
        For x = 0 To a.Width - 1 Step 2
            For y = 0 To a.Height - 1 Step 2
                If a.GetPixel(x, y) <> b.GetPixel(x, y) Then Return True
            Next
        Next
        Return False
    End Function

    ' The plan (PicturePM, DrawPM) draws the new model; 单元编号, 节点编号, 钢筋显示 (with the rebar
    ' drawing) and 截面组合 flip their flags and, with 坐标轴和尺寸线, the elevation (Picture1)
    ' draws it differently; 快捷(Ｋ) flips the toolbars.
    <Fact>
    Public Sub ViewTogglesRedrawTheElevation()
        NewProject("bridge")
        f.PicturePM.Size = New Size(400, 300)
        Assert.True(Differ(Blank(f.PicturePM), Snapshot(f.PicturePM)))
        f.Picture1.Size = New Size(400, 300)
        Dim before = Snapshot(f.Picture1)
        Dim flags = New Boolean() {ALTAVEL.mainprog.danyuanhao, ALTAVEL.mainprog.JIEDIAN, ALTAVEL.mainprog.GANGSHU, ALTAVEL.mainprog.SectZH_YN}
        For Each key In New String() {"单元编号", "节点编号", "钢筋显示", "截面组合", "坐标轴和尺寸线"}
            Click(key)
        Next
        Assert.Equal(flags.Select(Function(b) Not b).ToArray(),
                     New Boolean() {ALTAVEL.mainprog.danyuanhao, ALTAVEL.mainprog.JIEDIAN, ALTAVEL.mainprog.GANGSHU, ALTAVEL.mainprog.SectZH_YN})
        Assert.Equal(ALTAVEL.mainprog.GANGSHU, ALTAVEL.mainprog.YYL_YN)
        Assert.True(Differ(before, Snapshot(f.Picture1)))
        Dim bar = f.UltraToolbarsManager1.Toolbars(0).Visible
        Click("快捷(Ｋ)")
        Assert.NotEqual(bar, f.UltraToolbarsManager1.Toolbars(0).Visible)
    End Sub

    ' A right-click in the middle of the elevation, inside the new model's deck element, selects
    ' it and the status line names its nodes and end midpoints.
    <Fact>
    Public Sub RightClickOnElementShowsItInTheStatusLine()
        NewProject("bridge")
        Dim p = f.Picture1
        Snapshot(p)
        Raise(p, "OnMouseDown", New MouseEventArgs(MouseButtons.Right, 1, p.Width \ 2, p.Height \ 2, 0))
        Assert.Equal(1, ALTAVEL.mainprog.DanYuanShow)
        Assert.Equal("1单元节点号：1,2,坐标：x1=0.000,y1=-0.500,x2=10.000,y2=-0.500", f.ToolStripStatusLabel.Text)
    End Sub

    ' 截面: Jiemian lists the sections; section 1 clicked shows its width/height points; a third
    ' point typed in and 确定 pressed write them into SSC and JVS, heights measured from the top.
    <Fact>
    Public Sub SectionPointsAreEnteredInJiemian()
        NewProject("bridge")
        Click("截面")
        Dim j = ALTAVEL.My.MyProject.Forms.Jiemian
        Activate(j)
        j.jieman.CurrentCell = j.jieman.Rows(0).Cells(0)
        Raise(j.jieman, "OnCellClick", New DataGridViewCellEventArgs(0, 0))
        Assert.Equal(2, j.biankuan.RowCount)
        j.biankuan.Rows.Add("03", "1.0000", "2.0000", "0.0000")
        j.biankuan.Rows(1).Cells(1).Value = "2.0000"
        j.jieman.Rows(0).Cells(1).Value = "3"
        Modal(Sub() Raise(j.Ok, "OnClick"), reply:="Yes")
        Assert.Equal(3, ALTAVEL.mainprog.JVS(1))
        Assert.Equal(3, ALTAVEL.mainprog.JBV0)
        Assert.Equal(2.0!, ALTAVEL.mainprog.SSC(1, 2))
        Assert.Equal(-2.0!, ALTAVEL.mainprog.SSC(2, 1))
    End Sub

    ' A new project whose model (SXZ(1, 5) = 25) is written as name, then cleared, with no project open.
    Private Sub SavedModel(name As String)
        NewProject("bridge")
        ALTAVEL.mainprog.SXZ(1, 5) = 25.0!
        WriteModel(name)
        ALTAVEL.mainprog.SXZ(1, 5) = 0
        ALTAVEL.mainprog.OUTPath = ""
    End Sub

    ' Writes the model as a .BLT file through the unguarded backup writer (see above).
    Private Sub WriteModel(name As String)
        ALTAVEL.READWRITE.SAVEBAK()
        File.WriteAllLines(dir & "/" & name, File.ReadAllLines(dir & "/Data/BLTSAVEBAK.BLT").Skip(1))
    End Sub

    ' Each spectrum (DefSpectral.Spectr) keeps its own code-spectrum factors: the backup writer
    ' puts the site type of each curve, 1 and 3, in the file.
    <Fact>
    Public Sub SpectraKeepTheirOwnSiteTypes()
        NewProject("bridge")
        Try
            For Each soil In {1, 3}
                Dim c As New ALTAVEL.chnHW89 With {.TypSoil = soil}
                ALTAVEL.DefSpectral.storePuDat.Add(New ALTAVEL.DefSpectral.Spectr With {.chnHW89 = c})
            Next
            ALTAVEL.READWRITE.SAVEBAK()
            Dim sites = File.ReadAllLines(dir & "/Data/BLTSAVEBAK.BLT").Where(Function(l) l.Contains("场地类型")).Select(Function(l) l.Trim())
            Assert.Equal({"1    场地类型", "3    场地类型"}, sites)
        Finally
            ALTAVEL.DefSpectral.storePuDat.Clear()
        End Try
    End Sub

    ' 预览打开: the Explorer lists the .BLT files of the folder chosen in its tree, and a click on
    ' one (arrow key in the list, Fileclick) reads that model for the preview.
    <Fact>
    Public Sub PreviewOpenListsAndReadsModels()
        NewProject("bridge")
        ALTAVEL.mainprog.SXZ(1, 5) = 30.0!
        WriteModel("bridge.BLT")
        ALTAVEL.mainprog.SXZ(1, 5) = 0
        ALTAVEL.mainprog.OUTPath = ""
        Click("预览打开")
        Dim ex = f.MdiChildren.OfType(Of ALTAVEL.Explorer)().Single()
        ex.ComboBox1.Text = "*.BLT"
        ex.ExpTree1.ExpandANode(dir)
        Dim item = ex.lv1.Items.Cast(Of ListViewItem)().Single()
        Assert.Equal("bridge.BLT", item.Text)
        Assert.NotEqual(IntPtr.Zero, ex.lv1.Handle) ' a hidden list keeps a selection only with its window
        item.Selected = True
        Raise(ex.lv1, "OnKeyUp", New KeyEventArgs(Keys.Down))
        Assert.Equal(30.0!, ALTAVEL.mainprog.SXZ(1, 5))
    End Sub

    ' 软件设置: Options takes a licence number with the user's details; the dongle stand-in refuses
    ' it, so saving stays off and no licence entry is written.
    <Fact>
    Public Sub OptionsLicenceNumberIsRefused()
        Click("软件设置")
        Dim o = f.MdiChildren.OfType(Of ALTAVEL.Options)().Single()
        o.TextSQH.Text = "123456"
        o.Unit_Name.Text = "Bridge Lab"
        o.Group_Name.Text = "Testing"
        o.User_Name.Text = "Li Wei"
        o.Cell.Text = "13800000000"
        o.EMAIL.Text = "li@example.com"
        Raise(o.Command1, "OnClick")
        Assert.False(ALTAVEL.mainprog.ZDCCMODE)
        Assert.True(String.IsNullOrWhiteSpace(ALTAVEL.READWRITE.GetPrivateFileString("Compatibility", "WINHR_ALTAVEL", dir & "\ElmeBex.bmp")))
    End Sub

    ' XLJM (opened by the deck-element editor for a tie beam with no section): height and width
    ' typed in add a two-point section.
    <Fact>
    Public Sub TieBeamSectionIsAdded()
        NewProject("bridge")
        Dim js0 = ALTAVEL.mainprog.JS0, jbv0 = ALTAVEL.mainprog.JBV0
        Modal(Sub() Call (New ALTAVEL.XLJM()).ShowDialog(),
              Sub(d)
                  Dim x = TryCast(d, ALTAVEL.XLJM)
                  If x Is Nothing Then Exit Sub
                  x.Text1.Text = "0.8"
                  x.Text2.Text = "0.3"
                  x.Command1.PerformClick()
              End Sub)
        Assert.Equal(js0 + 1, ALTAVEL.mainprog.JS0)
        Assert.Equal(jbv0 + 2, ALTAVEL.mainprog.JBV0)
        Assert.Equal(0.3!, ALTAVEL.mainprog.SSC(1, jbv0 + 2))
        Assert.Equal(0.8!, ALTAVEL.mainprog.SSC(2, jbv0 + 2))
    End Sub

    ' 桥面曲线: qiaomianquxian takes a profile with a crest; 确定 stores it and lifts the deck
    ' element's end elevation by the new profile's height there.
    <Fact>
    Public Sub ProfileCurveLiftsDeckElements()
        NewProject("bridge")
        Click("桥面曲线")
        Dim q = ALTAVEL.My.MyProject.Forms.qiaomianquxian
        Activate(q)
        Assert.Equal(2, q.shuqvxian.RowCount)
        q.Text22.Text = "3"
        q.shuqvxian.RowCount = 3
        Dim pts = New String(,) {{"-10", "0", "0"}, {"5", "1", "50"}, {"20", "0", "0"}}
        For r = 0 To 2
            For c = 0 To 2
                q.shuqvxian.Rows(r).Cells(c + 1).Value = pts(r, c)
            Next
        Next
        Dim z0 = ALTAVEL.mainprog.SXZ(1, 3)
        Raise(q.Command1, "OnClick")
        Assert.Equal(3, ALTAVEL.mainprog.LXJH.dxdzs)
        Assert.Equal(1.0!, ALTAVEL.mainprog.LXJH.zgc(2))
        Assert.True(ALTAVEL.mainprog.SXZ(1, 3) > z0)
    End Sub

    ' 钢筋信息: yuyingli takes a prestressing material type: count 1 confirmed, row picked, the
    ' 精轧螺纹钢 930 preset pressed and 确定 store area, diameter area and modulus in SCAA.
    <Fact>
    Public Sub PrestressMaterialIsEnteredInYuyingli()
        NewProject("bridge")
        Click("钢筋信息")
        Dim y = ALTAVEL.My.MyProject.Forms.yuyingli
        Activate(y)
        y.LIXUESHU.Text = "1"
        Raise(y.Ok, "OnClick")
        Assert.Equal(1, y.LIXUE.RowCount)
        Raise(y.LIXUE, "OnCellClick", New DataGridViewCellEventArgs(1, 0))
        Raise(y.F930, "OnClick")
        Raise(y.Ok, "OnClick")
        Assert.Equal(1, ALTAVEL.mainprog.JGSY)
        Assert.Equal(200000.0!, ALTAVEL.mainprog.SCAA(1, 3))
    End Sub

    ' CopyGJ (key F in yuyingli): a shift that is no number is refused with a message and copies
    ' nothing; then rebar group 1 (two guide points) is copied as group 2 shifted by 5 m along
    ' the bridge.
    <Fact>
    Public Sub RebarGroupIsCopiedWithShift()
        NewProject("bridge")
        ALTAVEL.mainprog.JC0 = 1 : ALTAVEL.mainprog.JSIP = 2
        ReDim ALTAVEL.mainprog.JTCN(1, 4), ALTAVEL.mainprog.JNC0(1), ALTAVEL.mainprog.yylSTR(1),
              ALTAVEL.mainprog.yylpmcsR(1, 2), ALTAVEL.mainprog.JYYL(2), ALTAVEL.mainprog.SCIP(2, 4)
        ALTAVEL.mainprog.JNC0(1) = 2 : ALTAVEL.mainprog.JTCN(1, 2) = 1 : ALTAVEL.mainprog.JTCN(1, 4) = 2
        Dim scip = ALTAVEL.mainprog.SCIP
        scip(1, 1) = 1.0! : scip(1, 3) = -0.8! : scip(2, 1) = 9.0! : scip(2, 3) = -0.8!
        Click("钢筋信息")
        Dim y = ALTAVEL.My.MyProject.Forms.yuyingli
        Activate(y)
        Raise(y, "OnKeyDown", New KeyEventArgs(Keys.F))
        Dim c = ALTAVEL.My.MyProject.Forms.CopyGJ
        c.Text6.Text = "2"
        c.Text2.Text = "五"
        messages.Clear()
        Raise(c.Command1, "OnClick")
        Assert.Equal({"输入数据错！"}, messages)
        Assert.Equal({1, 2}, {ALTAVEL.mainprog.JC0, ALTAVEL.mainprog.JSIP})
        c.Text2.Text = "5"
        Raise(c.Command1, "OnClick")
        Assert.Equal(2, ALTAVEL.mainprog.JC0)
        Assert.Equal(4, ALTAVEL.mainprog.JSIP)
        Assert.Equal(2, ALTAVEL.mainprog.JNC0(2))
        Assert.Equal(6.0!, ALTAVEL.mainprog.SCIP(3, 1))
        Assert.Equal(14.0!, ALTAVEL.mainprog.SCIP(4, 1))
        Assert.Equal(-0.8!, ALTAVEL.mainprog.SCIP(4, 3))
    End Sub

    ' yuyingli 确定 with a guide point count of 1 typed for rebar group 1 (two points): the count
    ' is refused with its message and the group keeps its two points.
    <Fact>
    Public Sub RefusedGuidePointCountLeavesTheGroup()
        NewProject("bridge")
        ALTAVEL.mainprog.JC0 = 1 : ALTAVEL.mainprog.JSIP = 2
        ReDim ALTAVEL.mainprog.JTCN(1, 4), ALTAVEL.mainprog.JNC0(1), ALTAVEL.mainprog.yylSTR(1),
              ALTAVEL.mainprog.yylpmcsR(1, 2), ALTAVEL.mainprog.JYYL(2), ALTAVEL.mainprog.SCIP(2, 4)
        ALTAVEL.mainprog.JNC0(1) = 2 : ALTAVEL.mainprog.SCIP(2, 1) = 9.0!
        Click("钢筋信息")
        Dim y = ALTAVEL.My.MyProject.Forms.yuyingli
        Activate(y)
        y.GJDXSHU.Text = "1"
        Raise(y.Ok, "OnClick")
        Assert.Contains("平曲线导线点数应大于 1 !", messages)
        Assert.Equal({2, 2}, {ALTAVEL.mainprog.JSIP, ALTAVEL.mainprog.JNC0(1)})
        Assert.Equal(9.0!, ALTAVEL.mainprog.SCIP(2, 1))
    End Sub

    ' A GQJS data file's tendon groups split as its reader splits them: group 1 (two tendons 0.2 m
    ' apart) by ChangeG_Q, where a V9.6 file stops, then group 2 (two tendons whose offset varies
    ' along them) into a mirrored pair by ChangeGJ96 for the other versions. The model is then
    ' written (the backup writer) with each tendon.
    <Fact>
    Public Sub SplitTendonGroupsAreWritten()
        NewProject("bridge")
        For Each v96 In {True, False}
            ALTAVEL.mainprog.JC0 = 2 : ALTAVEL.mainprog.JSIP = 4
            ReDim ALTAVEL.mainprog.JTCN(2, 8), ALTAVEL.mainprog.yylSTR(2), ALTAVEL.mainprog.yylpmcsR(2, 2), ALTAVEL.mainprog.JYYL(4)
            ALTAVEL.mainprog.JNC0 = {0, 2, 2}
            ALTAVEL.mainprog.JTCN(1, 4) = 2 : ALTAVEL.mainprog.JTCN(2, 4) = 2 : ALTAVEL.mainprog.yylpmcsR(1, 1) = 0.2!
            ALTAVEL.mainprog.SCIP = New Single(4, 4) {{0, 0, 0, 0, 0},
                {0, 1, 0, -0.8, 0}, {0, 9, 0, -0.8, 0}, {0, 1, 0.5, -0.8, 0}, {0, 9, 0.6, -0.8, 0}}
            ALTAVEL.READWRITE.ChangeG_Q()
            If Not v96 Then ALTAVEL.READWRITE.ChangeGJ96()
            messages.Clear()
            ALTAVEL.READWRITE.SAVEBAK()
            Assert.Empty(messages)
            Assert.Contains("        钢筋总数：" & If(v96, "    3", "    4"), File.ReadAllLines(dir & "/Data/BLTSAVEBAK.BLT"))
        Next
    End Sub

    ' The tendon screen backs the tendons up when it opens (backupGJ) and restores them when its
    ' changes are given up (RestoreGJ): every column of the tendon parameters comes back.
    <Fact>
    Public Sub GivenUpTendonEditRestoresEveryParameter()
        ALTAVEL.mainprog.JC0 = 1 : ALTAVEL.mainprog.JSIP = 0 : ALTAVEL.mainprog.JGSY = 0
        ReDim ALTAVEL.mainprog.JTCN(1, 4), ALTAVEL.mainprog.JNC0(1), ALTAVEL.mainprog.yylSTR(1),
              ALTAVEL.mainprog.yylpmcsR(1, 2), ALTAVEL.mainprog.JYYL(0), ALTAVEL.mainprog.SCIP(0, 4), ALTAVEL.mainprog.SCAA(0, 3)
        ALTAVEL.mainprog.yylpmcsR(1, 0) = 0.1! : ALTAVEL.mainprog.yylpmcsR(1, 1) = 0.2! : ALTAVEL.mainprog.yylpmcsR(1, 2) = 0.3!
        ALTAVEL.mainprog.backupGJ()
        ALTAVEL.mainprog.yylpmcsR(1, 0) = 5.0!
        ALTAVEL.mainprog.RestoreGJ()
        Assert.Equal({0.1!, 0.2!, 0.3!}, {0, 1, 2}.Select(Function(k) ALTAVEL.mainprog.yylpmcsR(1, k)))
    End Sub

    ' A QJX data file opened from the recent-file list: each material row holds four values,
    ' and reading goes on with the next line.
    <Fact>
    Public Sub QjxMaterialRowsKeepTheirFourValues()
        File.WriteAllLines(dir & "/bridge.qjx", {"bridge", "", "", "", "1", "1", "0", "0", "0", "0", "1", "0", "0", "0", "0", "1",
                                                 "1 2 3 4", "5 6 7 8", "3", "0"})
        f.UltraToolbarsManager1.Tools("file1").SharedProps.Caption = "&1   " & dir & "\bridge.qjx"
        Click("file1")
        Assert.Equal({5.0!, 6.0!, 7.0!, 8.0!}, {1, 2, 3, 4}.Select(Function(j) ALTAVEL.mainprog.STCS(1, j)))
    End Sub

    ' With the deck elements shown, 初始网格 turns the mesh on and 细分网格 then clears both
    ' meshes; 截面 opens the section pane, which draws section 1; 截面1, 结构平面 and 目录 close
    ' and reopen their panes.
    <Fact>
    Public Sub SectionPaneAndMeshToggles()
        NewProject("bridge")
        Activate(ALTAVEL.My.MyProject.Forms.qiaomianxi)
        ALTAVEL.mainprog.FillYN = False
        ALTAVEL.mainprog.SolidChange = False
        Click("初始网格")
        Assert.True(ALTAVEL.mainprog.FillYN)
        Click("细分网格")
        Assert.False(ALTAVEL.mainprog.FillYN Or ALTAVEL.mainprog.SolidChange)
        Click("截面")
        Dim j = ALTAVEL.My.MyProject.Forms.Jiemian
        Activate(j)
        j.jieman.CurrentCell = j.jieman.Rows(0).Cells(0)
        Raise(j.jieman, "OnCellClick", New DataGridViewCellEventArgs(0, 0))
        Dim panes = f.UltraDockManager1.ControlPanes
        Assert.False(panes("截面1").Closed)
        f.section1.Size = New Size(300, 200)
        Assert.True(Differ(Blank(f.section1), Snapshot(f.section1)))
        For Each key In New String() {"截面1", "结构平面", "目录"}
            Dim was = panes(key).Closed
            Click(key)
            Assert.NotEqual(was, panes(key).Closed)
            Click(key)
            Assert.Equal(was, panes(key).Closed)
        Next
    End Sub

    ' VarSection (split an element into varying-section pieces, opened from the deck-element
    ' editor) needs the 3D modelling module, whose licence check refuses: it closes on loading and
    ' the elements stay as they were.
    <Fact>
    Public Sub VarSectionIsRefusedWithoutModellingLicence()
        NewProject("bridge")
        Dim je0 = ALTAVEL.mainprog.JE0
        ALTAVEL.mainprog.DanYuanShow = 1
        Dim v = ALTAVEL.My.MyProject.Forms.VarSection
        v.MdiParent = f
        v.Show()
        Raise(v, "OnLoad")
        Assert.True(v.IsDisposed)
        Assert.Contains(messages, Function(m) m.Contains("三维建模模块未经授权"))
        Assert.Equal(je0, ALTAVEL.mainprog.JE0)
    End Sub

    ' 退出(E) asks first: No keeps the main window, Yes closes it.
    <Fact>
    Public Sub ExitAsksBeforeClosing()
        Modal(Sub() Click("退出(E)"), reply:="No")
        Assert.False(f.IsDisposed)
        Modal(Sub() Click("退出(E)"), reply:="Yes")
        Assert.True(f.IsDisposed)
    End Sub

    ' BeamEle_cal (space-beam section properties, opened by the analysis as ShowLGjmcs): 重新计算
    ' groups the elements by end sections and computes their properties; section 1 is made one
    ' wall 2 m long and 0.2 m thick (-11 marks wall points; width-table sections go through the
    ' 3D module, whose licence check refuses).
    <Fact>
    Public Sub BeamSectionPropertiesAreComputed()
        NewProject("bridge")
        Dim ssc = ALTAVEL.mainprog.SSC
        ssc(1, 1) = 0 : ssc(2, 1) = 0 : ssc(3, 1) = 0.2!
        ssc(1, 2) = 2 : ssc(2, 2) = 0 : ssc(3, 2) = -11
        f.ShowLGjmcs()
        Dim b = ALTAVEL.My.MyProject.Forms.BeamEle_cal
        Activate(b)
        Raise(b.Lgjmcs, "OnClick")
        Assert.Equal(1, ALTAVEL.mainprog.KJLGJM)
        Assert.Equal(1, b.HXLCLXX.RowCount)
        Assert.Equal(0.4!, ALTAVEL.mainprog.KJLGXXD(1, 2), 3)
    End Sub

    ' A tapered member, from the 0.2 m wall of section 1 to a 0.4 m one in section 2: its
    ' torsion constant is the sum of its mean inertias, 0.1347 and 0.2773 averaged to 0.206.
    <Fact>
    Public Sub TaperedBeamTorsionTakesBothEnds()
        NewProject("bridge")
        ReDim ALTAVEL.mainprog.SSC(3, 4)
        Dim ssc = ALTAVEL.mainprog.SSC
        ssc(1, 1) = 0 : ssc(2, 1) = 0 : ssc(3, 1) = 0.2!
        ssc(1, 2) = 2 : ssc(2, 2) = 0 : ssc(3, 2) = -11
        ssc(1, 3) = 0 : ssc(2, 3) = 0 : ssc(3, 3) = 0.4!
        ssc(1, 4) = 2 : ssc(2, 4) = 0 : ssc(3, 4) = -11
        ALTAVEL.mainprog.JS0 = 2 : ALTAVEL.mainprog.JBV0 = 4
        ReDim ALTAVEL.mainprog.JVS(2)
        ALTAVEL.mainprog.JVS(1) = 2 : ALTAVEL.mainprog.JVS(2) = 2
        ALTAVEL.mainprog.JEOR(1, 4) = 2
        f.ShowLGjmcs()
        Dim b = ALTAVEL.My.MyProject.Forms.BeamEle_cal
        Activate(b)
        Raise(b.Lgjmcs, "OnClick")
        Assert.Equal(0.6!, ALTAVEL.mainprog.KJLGXXD(1, 2), 3)
        Assert.Equal(0.206!, ALTAVEL.mainprog.KJLGXXD(1, 5), 3)
    End Sub

    ' 折板简化 (ZebanJH, Button1 of Jiemian): a wall section of two butting collinear plates (1 m
    ' x 0.2 m and 2 m x 0.5 m) is simplified into a new section of one 3 m plate whose thickness
    ' is the length-weighted 0.4 m.
    <Fact>
    Public Sub FoldedPlateSectionIsSimplified()
        NewProject("bridge")
        ReDim ALTAVEL.mainprog.SSC(3, 4)
        Dim ssc = ALTAVEL.mainprog.SSC
        Dim pts = New Single(,) {{0, 0, 0.2!}, {1, 0, -11}, {1, 0, 0.5!}, {3, 0, -11}}
        For k = 0 To 3
            For c = 0 To 2
                ssc(c + 1, k + 1) = pts(k, c)
            Next
        Next
        ALTAVEL.mainprog.JVS(1) = 4 : ALTAVEL.mainprog.JBV0 = 4
        Click("截面")
        Dim j = ALTAVEL.My.MyProject.Forms.Jiemian
        Activate(j)
        Modal(Sub() Raise(j.Button1, "OnClick"),
              Sub(d)
                  Dim z = TryCast(d, ALTAVEL.ZebanJH)
                  If z IsNot Nothing Then z.OK_Button.PerformClick()
              End Sub)
        Assert.Equal(2, ALTAVEL.mainprog.JS0)
        Assert.Equal(2, ALTAVEL.mainprog.JVS(2))
        Assert.Equal(3.0!, Math.Abs(ALTAVEL.mainprog.SSC(1, 5) - ALTAVEL.mainprog.SSC(1, 6)), 3)
        Assert.Equal(0.4!, ALTAVEL.mainprog.SSC(3, 5), 3)
    End Sub
End Class
