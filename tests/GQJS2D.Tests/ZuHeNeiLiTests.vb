' MyDll2D.ZuHeNeiLi, begun behind its licence check (JIAMI): the same routines, in the
' same order, on a project file and a result listing that the test writes.
Public Class ZuHeNeiLiTests
    ' The solver's listing for the GQA of GqaFile: bars per section end (or, for the stress
    ' check, section properties and stage stresses at six points), stage forces (dead load
    ' M = 100 at every end) and the vehicle envelopes (Mmax row M = 50, Mmin row M = -30).
    Private Shared Function Listing(Optional ByVal stresses As Boolean = False) As String
        Dim L As New List(Of String)
        If stresses Then
            ' Area 2, inertia 2/3 and centroid 1 above the bottom edge; stage stress 5 at the top
            ' falling to 3 at the bottom.
            L.AddRange({"********* 截 面 特 性 (阶段=1) *********", "-"})
            For e = 1 To 2
                For en = 1 To 2
                    L.Add(CStr(e).PadLeft(7) & Space(20) & "2.0".PadLeft(15) & Space(30) & "0.666667".PadLeft(15) & "1.0".PadLeft(15))
                Next
            Next
            ' One bar at each end, 0.1 m above the bottom edge, at 1000 MPa; read only when
            ' prestress is computed (计算内容 1).
            L.AddRange({"", "******** 收缩徐变引起钢筋应力损失及钢筋应力 (阶段=1) ********"})
            For e = 1 To 2
                For en = 1 To 2
                    L.AddRange({CStr(e).PadLeft(14) & CStr(en).PadLeft(5), "1".PadLeft(26) & Space(14) & "1000.0".PadLeft(15) & "0.1".PadLeft(15)})
                Next
            Next
            L.AddRange({"", "******** 截面沿高度分布六点应力 (阶段=1) ********", "-"})
            For e = 1 To 2
                L.Add(CStr(e).PadLeft(4) & "单元")
                For en = 1 To 2
                    For p = 0 To 5
                        L.Add(String.Join(",", New Double() {p + 1, 2 - 0.4 * p, 0, 5 - 0.4 * p, 0, 0, 0, 0, 1, 0.3}))
                    Next
                    If en = 1 Then L.Add("")
                Next
            Next
            L.Add("**")
        Else
            L.AddRange({"  每 个 截 面 通 过 纵 向 钢 筋", "-"})
            For e = 1 To 2
                For en = 1 To 2
                    L.Add(CStr(e).PadLeft(5) & "单元" & en & "端通过    1个")
                    L.Add(Space(14) & "    1" & Space(20) & "  0.100")
                Next
            Next
        End If
        L.AddRange({"", "   第 1 阶段累计内力", "  单元 节点 N Q M",
                    "1,1,0,0,100", "1,2,0,0,100", "2,2,0,0,100", "2,3,0,0,100", "3,1,0,40,0", "4,3,0,40,0", "0",
                    "施工阶段整型数组界", "************* 运 营 阶 段 *************"})
        For e = 1 To 2
            For en = 1 To 2
                L.AddRange({CStr(e).PadLeft(4) & "单元" & CStr(en).PadLeft(2) & "端" & Space(6) & "汽车荷载", "-", "-"})
                For row = 0 To 5
                    Dim m = If(row = 4, 50.0, If(row = 5, -30.0, 0.0))
                    L.Add(Space(If(row Mod 2 = 0, 20, 22)) & "10.0".PadLeft(15) & "5.0".PadLeft(15) & m.ToString("0.0").PadLeft(15))
                Next
            Next
        Next
        L.AddRange({"运营阶段整型数组界 1", "  2", "  3"})
        Return String.Join(vbCrLf, L) & vbCrLf
    End Function

    Private Shared Sub ReadProject(ByVal jprc As Integer, Optional ByVal stresses As Boolean = False)
        File_Path = Path.Combine(Path.GetTempPath(), "gqjs2d_" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(Path.Combine(File_Path, "Data"))
        GqaFile.Write(Path.Combine(File_Path, "Data", "GQJSSAVEBAK.GQA"), jprc, "数据文件标题：试算桥")
        Assert.True(OpenBLTSAVEBAK())
        OUTFile = Path.Combine(File_Path, "GQJS.OUT")
        File.WriteAllText(OUTFile, Listing(stresses), New Text.UTF8Encoding(False))
    End Sub

    <Fact>
    Public Sub CombinesForcesAndChecksBendingStrength()
        ReadProject(0)
        ' ZuHeNeiLi, JPRC 0: merge sections, read the bars, then the forces.
        ReDim ElementXX(JE0)
        ReDim ElementXX1(JE0)
        ZuheJiemian(True)
        Assert.Equal(2, Sum)
        shiyongjieduan = True
        ' ZuHeNeiLi sizes these by the largest bar count in the listing, here 1.
        ReDim GJYL4(JED, 1, 1, 1)
        ReDim JMK3(JED, 1, 1)
        ReadGJ(DllFiles.Open(202, OUTFile, OpenMode.Input))
        DllFiles.CloseAll()
        Assert.Equal(1, JMK3(2, 1, 0))
        Assert.Equal(1, JMK3(2, 1, 1))
        Assert.Equal(0.1, GJYL4(2, 1, 1, 0), 6)
        ReDim STRENGTH_M(JED, 1, 1)
        XiangYingReadNEILI(DllFiles.Open(202, OUTFile, OpenMode.Input))
        DllFiles.CloseAll()
        Assert.Equal(100.0, XYJZNEILI(2, 1, 0, 2))
        Assert.Equal(50.0, XYHZNEILI(2, 1, 0, 4, 2))
        Assert.Equal("  2", CSYXX(1))

        ' Combination 1 (vehicle, safety class 1): 1.2 x dead + 1.4 x vehicle for the maximum,
        ' 1.0 x dead + 1.4 x vehicle for the minimum.
        Dim NM(1, 2) As Double
        Assert.True(XYNQM(1, 1, 2, 1, NM))
        Assert.Equal(1.2 * 100 + 1.4 * 50, NM(0, 2), 6)
        Assert.Equal(1.4 * 10, NM(0, 0), 6)
        Assert.True(XYNQM(2, 1, 2, 1, NM))
        Assert.Equal(100 + 1.4 * -30, NM(1, 2), 6)

        ' Ten bars of 4.909 cm2 at 280 MPa, 0.1 m above the bottom of a 1 m x 2 m C50 section.
        Dim ratio As Boolean
        Dim mu = STRENGTH_ELE(ratio, True, 1, 1, 1)
        Dim t = 10 * 4.909 * 0.0001 * 280 * 1000.0
        Dim expected = t * (1.9 - t / (22.4 * 1000.0) / 2)
        Assert.InRange(mu, 0.999 * expected, 1.001 * expected)
    End Sub

    <Fact>
    Public Sub AnElementThatCannotBeCheckedGetsNoResistingMoment()
        ReadProject(0)
        ReDim ElementXX(JE0)
        ReDim ElementXX1(JE0)
        ZuheJiemian(True)
        shiyongjieduan = True
        ReDim GJYL4(JED, 1, 1, 1)
        ReDim JMK3(JED, 1, 1)
        ReadGJ(DllFiles.Open(202, OUTFile, OpenMode.Input))
        DllFiles.CloseAll()
        Dim ratio As Boolean
        Assert.NotEqual(0.0, STRENGTH_ELE(ratio, True, 1, 1, 1))
        ' A bar without a tensile strength stops the check of element 2: its resisting moment is
        ' zero, not the one left from element 1.
        SCAA(JTCN(JMK3(2, 0, 1), 2), 9) = 0
        Assert.Equal(0.0, STRENGTH_ELE(ratio, True, 2, 1, 1))
    End Sub

    <Fact>
    Public Sub ShortTermCombinationCountsOnlyTheTendonsOfTheStage()
        ReadProject(1)
        ' The only bar group leaves the structure before the service stage.
        JTCN(1, 8) = JST0 - 1
        ReDim GJYL4(JED, 1, 1, 1)
        ReDim JMK3(JED, 1, 1)
        ReadGJ(DllFiles.Open(202, OUTFile, OpenMode.Input))
        DllFiles.CloseAll()
        Assert.Equal(0, JMK3(2, 1, 0))
    End Sub

    <Fact>
    Public Sub WritesCombinedStressesWithTheConcreteLimits()
        ReadProject(3, True)
        ReDim ElementXX(JE0)
        ReDim ElementXX1(JE0)
        ZuheJiemian(True)
        shiyongjieduan = True
        ' ZuHeNeiLi, JPRC 3: section properties, bar stresses and six-point stresses, then the
        ' forces, all from one pass over the listing.
        ReDim YINGLI4(Sum2, 1, 5, 5)
        ReDim YYLYL(Sum2, 1, 1)
        ReDim ZDNQM(JCO0, Sum2, 1, 2, 1, 2)
        ReDim JMK3(Sum2, 1, 0)
        ReDim GJYL4(Sum2, 1, 0, 1)
        Dim k4 = DllFiles.Open(202, OUTFile, OpenMode.Input)
        Assert.True(Read_Sec(k4, JST0 - 1))
        ReadGJYL(k4, JST0 - 1)
        Read6DYL(k4, JST0 - 1)
        XiangYingReadNEILI(k4)
        Dim report = Path.Combine(File_Path, "GQJSJ.OUT")
        zuheyingli4(DllFiles.Open(203, report, OpenMode.Output), ZDNQM)
        DllFiles.CloseAll()
        Dim text = File.ReadAllText(report)
        ' Top: 5 + (10/2 + 1 x 50/(2/3))/1000 and 5 + (10/2 - 1 x 30/(2/3))/1000; bottom likewise
        ' from 3 with the lever -1.
        Assert.Contains("       1       1              5.0800      4.9600      3.0500      2.9300", text)
        Assert.Contains("桥面系单元正截面最大压应力=5.080  (1 单元 1 节点)", text)
        ' C50 (fcd 22.4): fck 32.4 and its limits, not the stress tracked before.
        Assert.Contains("fck=32.40 ", text)
        Assert.Contains("最大主压应力≤0.6fck=19.44)", text)
        Assert.Contains("正截面最大压应力≤0.5fck=16.20)", text)
    End Sub

    <Fact>
    Public Sub TendonStressTakesTheTemperatureStressAtTheBar()
        ReadProject(3, True)
        JSYF = 1 ' 计算内容 1: the bars and their stresses are read and reported
        ReDim ElementXX(JE0)
        ReDim ElementXX1(JE0)
        ZuheJiemian(True)
        shiyongjieduan = True
        ReDim YINGLI4(Sum2, 1, 5, 5)
        ReDim YYLYL(Sum2, 1, 1)
        ReDim ZDNQM(JCO0, Sum2, 1, 2, 1, 2)
        ReDim JMK3(Sum2, 1, 1)
        ReDim GJYL4(Sum2, 1, 1, 1)
        Dim k4 = DllFiles.Open(202, OUTFile, OpenMode.Input)
        Read_Sec(k4, JST0 - 1)
        ReadGJYL(k4, JST0 - 1)
        Read6DYL(k4, JST0 - 1)
        XiangYingReadNEILI(k4)
        ' Temperature group 1 acts in combination 1. Its stress at the six section points, as
        ' ReadWENDU leaves it: 0.8 at the bottom (0 m), 0.4 at 0.4 m, none from 0.8 m up.
        jlwdzh(0) = 1
        JNCO(1, 12) = 1
        ReDim CENT_Z4(Sum2, 1, 0, 5)
        For J = 1 To Sum2
            For en = 0 To 1
                CENT_Z4(J, en, 0, 4) = 0.4
                CENT_Z4(J, en, 0, 5) = 0.8
            Next
        Next
        Dim report = Path.Combine(File_Path, "GQJSJ.OUT")
        zuheyingli4(DllFiles.Open(203, report, OpenMode.Output), ZDNQM)
        DllFiles.CloseAll()
        ' At the bar, 0.9 m below the centroid: 10/2 + 0.9 x 30/(2/3) from the vehicle and 0.7
        ' from the temperature; times Es/Ec = 200000/34500 on top of the 1000.
        Assert.Contains("钢筋最大拉应力=1004.32  (1 单元 1 节点 1 号钢筋)", File.ReadAllText(report))
    End Sub

    <Fact>
    Public Sub ConcreteBeyondTheTableTakesTheTopGrade()
        Dim ftd, fck, ftk, grade As Double
        HNTBZHQD(35.0, ftd, fck, ftk, grade)
        Assert.Equal({80.0, 50.2, 3.1}, {grade, fck, ftk})
    End Sub
End Class
