Imports System.Windows.Forms

' The analysis run (Kongzhi 计算), behind the dongle check and PRIDELIO's
' licence check: the test sets the FE model as SET3D.GetModel leaves it and calls the routines
' the checks guard; and the frequency run of the design-load screen, which has no check. The
' solvers are the stand-ins beside ALTAVEL.exe, which take their arguments and input and exit.
Public Class RunTests
    Inherits MainFormTest

    Public Sub New()
        ' the solver stand-ins sit beside ALTAVEL.exe, as the build lays them out
        ALTAVEL.mainprog.ALTAVEL_Path = AppDomain.CurrentDomain.BaseDirectory.TrimEnd("/"c, "\"c)
        ALTAVEL.mainprog.filename = dir & "\bridge.BLT"
    End Sub

    ' The FE model of the two-span test beam (tests/PRIDELIO.Tests/Data/SAVEBAK.G10), built by
    ' PRIDELIO's GetModelM: FEMMODEL reaches it through SET3D.GetModel, whose licence check
    ' refuses here, so the test starts behind it.
    Private Sub BeamModel()
        Dim d = New DirectoryInfo(AppDomain.CurrentDomain.BaseDirectory)
        Do Until File.Exists(Path.Combine(d.FullName, "tests/PRIDELIO.Tests/Data/SAVEBAK.G10"))
            d = d.Parent
        Loop
        Directory.CreateDirectory(Path.Combine(dir, "Data"))
        ' the folder JIAMI sets before its check (My Pictures in the program)
        GetType(PRIDELIO.MyDll3D).Assembly.GetType("PRIDELIO.mainprog3D").GetField("File_Path").SetValue(Nothing, dir)
        File.Copy(Path.Combine(d.FullName, "tests/PRIDELIO.Tests/Data/SAVEBAK.G10"), dir & "\Data\SAVEBAK.G10", True)
        Dim args() As Object = {False, 0, Nothing}
        Assert.True(GetType(PRIDELIO.MyDll3D).GetMethod("GetModelM", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(New PRIDELIO.MyDll3D, args))
        ALTAVEL.mainprog.XYZ_Ele = args(2)
        ALTAVEL.mainprog.LISANFA = 0
        ALTAVEL.mainprog.JSFANGAN = 0
        ALTAVEL.mainprog.ZIZHONG = 1
    End Sub

    ' 新建, the deck cut into five 2 m elements with a 1 m square section (an outline on 截面信息),
    ' two vehicle cases with a 汽-20 at 3 m and at 7 m; then FEMMODEL's steps for a static run
    ' (Enterexit's settings, the backups, the FE model). Behind the checks: the section outline
    ' that PRIDELIO's ElementWebS hands the placing of the default supports and of the wheels is
    ' set here, since its licence check refuses; the calculation runs only with the dongle found,
    ' so the G10 backup is written so; and the model is built by GetModelM, behind
    ' SET3D.GetModel's licence check.
    Private Sub TwoCaseModel()
        ALTAVEL.mainprog.LoadF = Nothing   ' no loads left from a run before
        Dim square = {-0.5!, 0!, 0.5!, 0!, 0.5!, -1.0!, -0.5!, -1.0!}
        ALTAVEL.mainprog.JMK = {1, 1}
        ReDim ALTAVEL.mainprog.SXZB(1, 1, 8)
        For i = 1 To 8
            ALTAVEL.mainprog.SXZB(0, 1, i) = square(i - 1)
            ALTAVEL.mainprog.SXZB(1, 1, i) = square(i - 1)
        Next
        NewProject()
        Dim q = CutDeck("5", "2")
        Dim j = Open(Of ALTAVEL.Jiemian)("截面信息")
        j.biankuan.Rows.Clear()
        For i = 0 To 8 Step 2
            j.biankuan.Rows.Add(i \ 2 + 1, square(i Mod 8), square(i Mod 8 + 1), "-1")
        Next
        j.jieman.Rows(0).Cells(1).Value = "5"
        Press(j.Ok)
        Assert.Equal(-1.0!, CSng(ALTAVEL.mainprog.SXZ(1, 4)))
        Dim g = Open(Of ALTAVEL.GkDef)("定义工况")
        g.Text1.Text = "2"
        Key(g.Text1, Keys.Enter)
        For Each row As DataGridViewRow In g.GKDY.Rows
            row.Cells(1).Value = "桥面系" : row.Cells(2).Value = "1" : row.Cells(3).Value = "2"
            row.Cells(4).Value = "负弯矩" : row.Cells(5).Value = "车辆荷载" : row.Cells(6).Value = "支点负弯矩"
        Next
        Press(g.Command3)
        DefineVehicle()
        Dim h = Open(Of ALTAVEL.HZ)("试验荷载布置")
        For c = 1 To 2
            h.jieduanhao.SelectedIndex = c - 1
            h.Text1.Text = "1"
            Key(h, Keys.Enter)
            h.QCHZXX.Rows(0).Cells(3).Value = (4 * c - 1).ToString()
            Press(h.Button4)
        Next
        Assert.Equal({3.0!, 7.0!}, {CSng(ALTAVEL.mainprog.QCHZXXD(1, 1, 1)), CSng(ALTAVEL.mainprog.QCHZXXD(1, 1, 2))})
        ' the plan coordinates, as the main window's first paint leaves them
        ALTAVEL.Drawpicture.PMSXZB()
        ALTAVEL.mainprog.JSFANGAN = 0
        ALTAVEL.mainprog.ZIZHONG = 1
        ALTAVEL.mainprog.ShiYan = 1
        ALTAVEL.READWRITE.SAVEBAK()
        ALTAVEL.lineandface.Change_To_Gda()
        ALTAVEL.mainprog.ZDCCMODE = True
        ALTAVEL.READWRITE.SAVEG10BAK()
        ALTAVEL.mainprog.ZDCCMODE = False
        ALTAVEL.READWRITE.OPENBLTBAK()
        GetType(PRIDELIO.MyDll3D).Assembly.GetType("PRIDELIO.mainprog3D").GetField("File_Path").SetValue(Nothing, My.Computer.FileSystem.SpecialDirectories.MyPictures)
        Dim args() As Object = {True, ALTAVEL.mainprog.JMWGLX, Nothing}
        Assert.True(GetType(PRIDELIO.MyDll3D).GetMethod("GetModelM", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(New PRIDELIO.MyDll3D, args))
        ALTAVEL.mainprog.XYZ_Ele = args(2)
        ALTAVEL.mainprog.NODEF.NodeFunctionNo = 0
        Assert.True(ALTAVEL.lineandface.SetNodeFunction(ALTAVEL.mainprog.NODEF, ALTAVEL.mainprog.XYZ_Ele))
        drv.Messages.Clear()
    End Sub

    ' The messages shown, less PRIDELIO's licence refusal.
    Private Function Said() As String()
        Return drv.Messages.Where(Function(m) Not m.Contains("三维建模模块未经授权")).ToArray()
    End Function

    ' 计算 on the solid model (Kongzhi key C): with JFDJ (jfdj_opensees 3), JFDJCAL writes the
    ' nodes and the load steps to <name>.jfd in the solver folder (WINHR_WIN, set when the
    ' licence is registered): a header that counts the three steps, each case's wheel loads at
    ' its time (case 1 at 1.9, case 2 at 2.9), then self-weight; and starts JFDJ32 with input,
    ' output and scratch folder. With OpenSees (1), on the model built anew, OPENSEESCAL writes
    ' the .tcl: self-weight and the two cases as three steps, the wheels pushing down as
    ' self-weight does, its results to <name>.out, the file the result query reads. Both report
    ' the run.
    <Fact>
    Public Sub AnalysisRunWritesTheModelAndStartsTheSolver()
        Directory.CreateDirectory(dir & "\jfd")
        ALTAVEL.READWRITE.WritePrivateFileString("Compatibility", "WINHR_WIN", dir & "\jfd\", dir & "\ElmeBex.bmp")
        TwoCaseModel()
        Using k As New ALTAVEL.Kongzhi
            k.RadioB_JFDJ.Checked = True
            k.JFDJCAL()
            Dim n = ALTAVEL.mainprog.XYZ_Ele.Node
            Dim jfd = File.ReadAllLines(Path.Combine(dir, "jfd", "bridge.jfd"))
            Assert.Contains(jfd, Function(l) l.StartsWith(ALTAVEL.Drawpicture.FORMATL(n, 6)) AndAlso l.Length = 66)
            Assert.Equal("stop", jfd.Last())
            Assert.Matches("^计算节点数：" & n & "，结构计算时间:\d+秒。结构计算完毕 ！$", Said().Single())
            ' the wheel loads (kN) of each case: the front axle (70 kN) at 3 m, both (200 kN) at 7 m
            Dim steps = jfd.Where(Function(l) l.Length = 36 AndAlso l.Substring(11, 5) = "    1").ToLookup(Function(l) l.Substring(26), Function(l) CSng(l.Substring(16, 10)))
            Assert.Equal({"      1.90", "      2.90"}, steps.Select(Function(s) s.Key))
            Assert.Equal(-70.0!, steps("      1.90").Sum(), 0)
            Assert.Equal(-200.0!, steps("      2.90").Sum(), 0)
            ' the header's step count (after the truss-group count) reaches the last case's time
            Assert.Equal(CInt(Math.Ceiling(steps.Max(Function(s) CSng(s.Key)))), CInt(jfd(1).Substring(25, 5)))

            drv.Messages.Clear()
            TwoCaseModel()
            k.RadioB_OS.Checked = True
            k.OPENSEESCAL()
            Dim tcl = File.ReadAllText(Directory.GetFiles(dir, "*.tcl").Single())
            Assert.Matches("node +" & n & " ", tcl)
            Assert.Contains("(NSTE)    =  3""", tcl)
            ' the wheel loads act as the bricks' self-weight does (downward)
            Dim weight = CSng(Text.RegularExpressions.Regex.Match(tcl, "\nelement stdBrick .*   0   0   (\S+)\r?\n").Groups(1).Value)
            Dim wheels = Text.RegularExpressions.Regex.Matches(tcl, "\nload +\d+ 0  0  (\S+) ").Cast(Of Text.RegularExpressions.Match).Select(Function(m) CSng(m.Groups(1).Value)).ToArray()
            Assert.Equal(steps.Sum(Function(s) s.Count()), wheels.Length)
            Assert.All(wheels, Sub(w) Assert.Equal(Math.Sign(weight), Math.Sign(w)))
            Assert.Contains("[open """ & (dir & "\bridge.out").Replace("\", "/") & """", tcl)
            Assert.Equal({"计算节点数：" & n & "，结构计算完毕 ！"}, Said())
            ' JFDJ64 after OpenSees hands the run back to JFDJCAL (which starts JFDJ64.exe)
            k.RadioB_JFDJ64.Checked = True
            Assert.Equal(3, ALTAVEL.mainprog.JFDJ_OpenSees)
        End Using
    End Sub

    ' The supports of the solid model in the OpenSees input (计算 with OpenSees): the default
    ' supports become strut elements from the deck to restrained nodes, which are fixed in the
    ' three freedoms of the solid model's nodes.
    <Fact>
    Public Sub OpenSeesInputHoldsTheSolidDeckOnItsSupports()
        TwoCaseModel()
        Using k As New ALTAVEL.Kongzhi
            k.OPENSEESCAL()
        End Using
        Dim tcl = File.ReadAllText(Directory.GetFiles(dir, "*.tcl").Single())
        Dim x = ALTAVEL.mainprog.XYZ_Ele
        Dim fixes = Text.RegularExpressions.Regex.Matches(tcl, "\nfix (\d+) 1 1 1 ?\r?\n").Cast(Of Text.RegularExpressions.Match).Select(Function(m) CInt(m.Groups(1).Value)).ToArray()
        Assert.Equal(Enumerable.Range(1, x.Node).Where(Function(i) x.Restrict(i) < 0), fixes)
        Assert.Contains("model BasicBuilder -ndm 3 -ndf 3", tcl)
        Assert.Equal(10, x.Truss + 1)
        For t = 0 To x.Truss
            Assert.Contains("element truss " & t + 1 & " " & x.TrussN1(t) & " " & x.TrussN2(t) & " ", tcl)
            Assert.Contains(CInt(x.TrussN2(t)), fixes)
        Next
    End Sub

    ' The OpenSees input with self-weight off (计算 with OpenSees, the two cases as two steps):
    ' each case stands alone, so case 2 takes pattern 1 (case 1) away before its own pattern 2.
    <Fact>
    Public Sub OpenSeesCasesWithoutSelfWeightDoNotAddUp()
        TwoCaseModel()
        ALTAVEL.mainprog.ZIZHONG = 0
        Using k As New ALTAVEL.Kongzhi
            k.OPENSEESCAL()
        End Using
        Dim tcl = File.ReadAllText(Directory.GetFiles(dir, "*.tcl").Single())
        Assert.Contains("(NSTE)    =  2""", tcl)
        Assert.Matches("remove loadPattern +1\r?\npattern Plain 2 ", tcl)
    End Sub

    ' The OpenSees input of a beam model (计算 with OpenSees on the two-span beam, static): every
    ' beam takes its self-weight, and the beam forces are written for every beam.
    <Fact>
    Public Sub OpenSeesInputLoadsAndReportsEveryBeam()
        BeamModel()
        Using k As New ALTAVEL.Kongzhi
            k.OPENSEESCAL()
        End Using
        Dim tcl = File.ReadAllText(Directory.GetFiles(dir, "*.tcl").Single())
        Dim beams = ALTAVEL.mainprog.XYZ_Ele.Beam + 1
        Assert.Contains("eleLoad -ele " & beams & " -type -beamUniform ", tcl)
        Assert.Contains("set eleNumEnd " & beams & " ;", tcl)
    End Sub

    ' The OpenSees input of a modal run (计算 with OpenSees, 模态 with three modes): the shapes of
    ' modes 1 to 3 are printed (OpenSees numbers eigenvectors from 1), each with its own frequency.
    <Fact>
    Public Sub OpenSeesModalInputPrintsEveryModeShape()
        BeamModel()
        ALTAVEL.mainprog.JSFANGAN = 1
        ALTAVEL.mainprog.ZhenXingNumber = 3
        Using k As New ALTAVEL.Kongzhi
            k.OPENSEESCAL()
        End Using
        Dim tcl = File.ReadAllText(Directory.GetFiles(dir, "*.tcl").Single())
        Dim shapes = Text.RegularExpressions.Regex.Matches(tcl, "\(FREQUENCY =\$CS\((\d+)\)\)""[^\[]*\[nodeEigenvector \$i (\d+) ").Cast(Of Text.RegularExpressions.Match).Select(Function(m) m.Groups(1).Value & ":" & m.Groups(2).Value)
        Assert.Equal({"0:1", "1:2", "2:3"}, shapes)
    End Sub

    ' 新建 through Newprogram, then the deck cut into ten 1 m elements on 桥面系单元 (11 nodes:
    ' the frequency needs 10 or more).
    Private Sub TenElementDeck()
        NewProject()
        Dim q = CutDeck("10", "1")
        Assert.Equal(10, ALTAVEL.mainprog.JED)
    End Sub

    ' 基频 on 定义设计荷载 (SJHezai Command9, unguarded): the plane frame goes to QLJCJ.jfd in the
    ' data folder (WINHR_DATA) and JFDJ32 is started on it with the folder as scratch; its result
    ' QLJCJ.out (made here as the solver writes it: two frequencies, eight mode shapes) gives the
    ' impact factors of JTG D60 4.3.2, and each mode shape is read from it and drawn.
    <Fact>
    Public Sub FrequencyRunGivesImpactFactorsAndModeShapes()
        TenElementDeck()
        ALTAVEL.READWRITE.WritePrivateFileString("Compatibility", "WINHR_DATA", dir & "\", dir & "\ElmeBex.bmp")
        Dim out As New List(Of String) From {" FREQUENCY NUMBER   FREQUENCY (RAD/SEC)   FREQUENCY (CYCLES/SEC)   PERIOD (SECONDS)", "",
                                             "    1   12.566   2.000   0.500", "    2   31.416   5.000   0.200"}
        For m = 1 To 8
            out.AddRange({"", "   M O D E  S H A P E  N O." & m.ToString().PadLeft(4), "", "", "", "", ""})
            out.AddRange(Enumerable.Range(1, 11).Select(Function(i) i.ToString().PadLeft(5) & "  0.000  0.000  " & (m * i / 100.0).ToString("0.000")))
        Next
        File.WriteAllLines(Path.Combine(dir, "QLJCJ.out"), out)
        Dim s = Open(Of ALTAVEL.SJHezai)("定义设计荷载")
        drv.Messages.Clear()
        Press(s.Command9)
        ' the frame's nodes and supports and a drawing node
        Assert.Matches("^ +15010101", File.ReadAllLines(Path.Combine(dir, "QLJCJ.jfd"))(1))
        Assert.Equal("计算分析完毕，请查看结果！", ALTAVEL.My.MyProject.Forms.MainForm.ToolStripStatusLabel.Text)
        Assert.Contains(drv.Messages, Function(m) m.Contains("2.000Hz,冲击系数1为：0.107"))
        Assert.Equal({"0.107", "0.269"}, {s.TextCJ1.Text, s.TextCJ2.Text})
        Assert.Equal("8振型图已显示，是否继续显示下一振型？", drv.Messages.Last())
        ' mode 8 at node 3 (0.24), drawn with its span (0.80) scaled to a tenth of the deck (9 m
        ' between the ends' lower edges)
        Assert.Equal(0.27!, ALTAVEL.mainprog.JDWY(3, 1), 3)
    End Sub
End Class
