' MyDll2D.Get2DModel, begun behind its licence check (JIAMI).
Public Class Get2DModelTests
    Private Function NewProjectFolder(ByVal jprc As Integer, ByVal description As String) As String
        Dim dir = Path.Combine(Path.GetTempPath(), "gqjs2d_" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(Path.Combine(dir, "Data"))
        GqaFile.Write(Path.Combine(dir, "Data", "GQJSSAVEBAK.GQA"), jprc, description)
        Return dir
    End Function

    <Fact>
    Public Sub ReadsProjectAndWritesGdaHeadUpToTheCutOff()
        File_Path = NewProjectFolder(0, "数据文件标题：试算桥")
        Assert.True(OpenBLTSAVEBAK())
        Assert.Equal(2, JE0)
        Assert.Equal(2, JLB)
        Assert.Equal(2, JST0)
        Assert.Equal(1, JCO0)
        Assert.Equal(3, JEOR(2, 2))
        Assert.Equal(20.0, CJSKJ)
        ' The same calls as Get2DModel after its licence check.
        BackupEle()
        Dim gda = Path.Combine(File_Path, "t.gda")
        Dim written = WRITEDATAGQJS_GDA(DllFiles.Open(201, gda, OpenMode.Output))
        RestoreEle()
        DllFiles.CloseAll()
        ' Past 2017 the writer stops after the stage output flags and reports False.
        Assert.False(written)
        Dim lines = File.ReadAllLines(gda)
        Assert.Equal("TEST.GQA  数据文件标题：试算桥", lines(0))
        Assert.Contains("    2   : 杆件元总数", lines)
        Assert.Contains("    2   : 计算组合终止号", lines)
        Assert.Contains("    1    2    1    1    1    0    0    0    0    1    3    0    0    0    1    0    0    0   单元信息", lines)
        Assert.EndsWith("各阶段是否输出控制信息，0：否；1：是", lines(lines.Length - 1))
    End Sub

    <Fact>
    Public Sub MissingProjectFileIsReported()
        File_Path = Path.Combine(Path.GetTempPath(), "gqjs2d_none_" & Guid.NewGuid().ToString("N"))
        Assert.False(OpenBLTSAVEBAK())
    End Sub

    <Fact>
    Public Sub RectangularSectionIsReducedToItsArea()
        File_Path = NewProjectFolder(0, "数据文件标题：试算桥")
        Assert.True(OpenBLTSAVEBAK())
        SectionCoordinate(1, 1)
        Assert.Equal(2.0, Area(0), 3)
        Assert.Equal(2.0, TKZ(0), 3)
    End Sub

    ' The writer (WRITEDATAGQJS_GDA) copies each tendon's guide points and lets addSCIP put in the
    ' points of a haunch that lies between two guide points set from the elements (JYYL 1).
    <Fact>
    Public Sub HaunchBetweenTwoGuidePointsGetsItsArcPoint()
        ' Ten 5 m deck elements under a level road, 2 m deep, with a haunch from x = 15 down to
        ' 4 m at x = 35; one tendon 0.1 m above the bottom from x = 2 to x = 48.
        JED = 10
        ReDim SXZ(JED, 8)
        Dim bottom = {-2.0, -2, -2, -2, -2.2, -2.6, -3.2, -4, -4, -4, -4}
        For i = 1 To JED
            SXZ(i, 1) = 5 * (i - 1) : SXZ(i, 4) = bottom(i - 1)
            SXZ(i, 5) = 5 * i : SXZ(i, 8) = bottom(i)
        Next
        LXJH.dxdzs = 2 : LXJH.xzh = {0, 0, 50.0} : LXJH.zgc = {0, 0, 0.0} : LXJH.rbj = {0, 0, 0.0}
        SCIP = New Double(2, 4) {{0, 0, 0, 0, 0}, {0, 2, 0, 0.1, 0}, {0, 48, 0, 0.1, 0}}
        JYYL = {0, 1, 1}
        Dim k1 = {0, 2}, lastC(12) As Integer, SLEQ(12, 5) As Double, ij = 0
        For dx = 1 To 2
            If dx > 1 Then addSCIP(1, ij, dx, k1, lastC, SLEQ, 0)
            ij = ij + 1
            lastC(ij) = JYYL(dx)
            For k2 = 1 To 4
                SLEQ(ij, k2) = SCIP(dx, k2)
            Next
        Next
        ' The arc through (20, 2.1), (25, 2.5) and (35, 3.9) below the road has its centre at
        ' (12.332, 129.4); its point goes where the tangents at its ends meet.
        Assert.Equal(27.553, SLEQ(3, 1), 3)
        Assert.Equal(2.555, SLEQ(3, 3), 3)
        ' The haunch's top, arc and foot points stand between the two guide points, each in the
        ' count of the tendon's points.
        Assert.Equal(5, k1(1))
        Assert.Equal(5, ij)
        Assert.Equal({2.0, 15, 27.553, 35, 48}, Enumerable.Range(1, 5).Select(Function(j) Math.Round(SLEQ(j, 1), 3)))
    End Sub

    ' CHANGEDXF on the segments tx (row and column 0 unused), replacing section 1 of two rows;
    ' returns the new rows (solid width, height, hollow width).
    Private Shared Function WidthRows(tx(,) As Double) As String()
        JiemianTX = tx
        XIANSHU = tx.GetUpperBound(0)
        JS0 = 1
        JBV0 = 2
        JVS = {0, 2}
        ReDim SSC(3, 2)
        CHANGEDXF(False, 1)
        Dim rows(JVS(1) - 1) As String
        For i = 1 To JVS(1)
            rows(i - 1) = SSC(1, i) & "," & SSC(2, i) & "," & SSC(3, i)
        Next
        Return rows
    End Function

    ' Block 1 steps from width 2 to 1 at y = 2; block 2 is two 1 x 1 boxes, y 0..1 and 2..3.
    ' Block 2's rows at y = 1 and 2 come in pairs, each merged once, and its top row is still added.
    <Fact>
    Public Sub ChangeDxfAddsTheTopRowOfABlockInTwoParts()
        Assert.Equal({"3,0,0", "3,1,0", "2,2,0", "2,2,0", "2,3,0"},
                     WidthRows({{0, 0, 0, 0, 0}, {0, 0, 0, 2, 0}, {0, 2, 0, 2, 2}, {0, 2, 2, 1, 2}, {0, 1, 2, 1, 3}, {0, 1, 3, 0, 3}, {0, 0, 3, 0, 0},
                                {0, 3, 0, 4, 0}, {0, 4, 0, 4, 1}, {0, 4, 1, 3, 1}, {0, 3, 1, 3, 0},
                                {0, 3, 2, 4, 2}, {0, 4, 2, 4, 3}, {0, 4, 3, 3, 3}, {0, 3, 3, 3, 2}}))
    End Sub
End Class
