Imports System.Windows.Forms

' The analysis run (Kongzhi 计算; issue: ALTAVEL analysis), behind the dongle check and PRIDELIO's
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
        ALTAVEL.mainprog.JSFANGAN = 1
        ALTAVEL.mainprog.ZhenXingNumberbak = 3
    End Sub

    ' 计算 with JFDJ (Kongzhi key C, jfdj_opensees 3), then with OpenSees (1): JFDJCAL writes the
    ' beam's nodes to <name>.jfd in the solver folder (WINHR_WIN, set when the licence is
    ' registered) and starts JFDJ32 with input, output and scratch folder; OPENSEESCAL writes the
    ' .tcl whose results go to <name>.out, the file the result query reads. Both report the run.
    <Fact>
    Public Sub AnalysisRunWritesTheModelAndStartsTheSolver()
        BeamModel()
        Directory.CreateDirectory(dir & "\jfd")
        ALTAVEL.READWRITE.WritePrivateFileString("Compatibility", "WINHR_WIN", dir & "\jfd\", dir & "\ElmeBex.bmp")
        Using k As New ALTAVEL.Kongzhi
            k.RadioB_JFDJ.Checked = True
            k.JFDJCAL()
            Dim n = ALTAVEL.mainprog.XYZ_Ele.Node
            Dim jfd = File.ReadAllLines(Path.Combine(dir, "jfd", "bridge.jfd"))
            Assert.Contains(jfd, Function(l) l.StartsWith(ALTAVEL.Drawpicture.FORMATL(n, 6)) AndAlso l.Length = 66)
            Assert.Equal("stop", jfd.Last())
            Assert.Matches("^计算节点数：" & n & "，结构计算时间:\d+秒。结构计算完毕 ！$", drv.Messages.Single())

            drv.Messages.Clear()
            k.RadioB_OS.Checked = True
            k.OPENSEESCAL()
            Dim tcl = File.ReadAllText(Directory.GetFiles(dir, "*.tcl").Single())
            Assert.Matches("node +" & n & " ", tcl)
            Assert.Contains("element elasticBeamColumn   2  3  5", tcl)
            Assert.Contains("[open """ & (dir & "\bridge.out").Replace("\", "/") & """", tcl)
            Assert.Equal({"计算节点数：" & n & "，结构计算完毕 ！"}, drv.Messages)
            ' JFDJ64 after OpenSees hands the run back to JFDJCAL (which starts JFDJ64.exe)
            k.RadioB_JFDJ64.Checked = True
            Assert.Equal(3, ALTAVEL.mainprog.JFDJ_OpenSees)
        End Using
    End Sub

    ' 新建 through Newprogram, then the deck cut into ten 1 m elements on 桥面系单元 (11 nodes:
    ' the frequency needs 10 or more).
    Private Sub TenElementDeck()
        NewProject()
        Dim q = Open(Of ALTAVEL.qiaomianxi)("桥面系单元")
        q.Text1.Text = "10"
        q.danyuanxinxi.Rows(0).Cells(7).Value = "1"
        Press(q.Command3)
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
