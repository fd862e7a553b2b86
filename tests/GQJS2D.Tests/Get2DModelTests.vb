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
End Class
