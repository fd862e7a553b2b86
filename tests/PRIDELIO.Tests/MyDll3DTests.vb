Imports PRIDELIO

''' <summary>
''' The 3D family (class MyDll3D). GetModel runs the licence check JIAMI first, so the tests call
''' GetModelM behind it, and the calls and module routines that have no check.
''' </summary>
Public Class MyDll3DTests
    Inherits Fixture

    Public Sub New()
        mainprog3D.File_Path = Folder
    End Sub

    ''' <summary>Puts Data/name where OpenSAVEBAK reads SAVEBAK.G10 (and deletes it).</summary>
    Private Sub Backup(name As String)
        PutFile(name, mainprog3D.File_Path & "\Data\SAVEBAK.G10")
    End Sub

    <Fact>
    Public Sub GetModelBuildsTheBeamModelAndUsesUpTheBackup()
        ' Two 10 m deck elements, section 1.0 high with its centroid 0.5 up, road at 10.
        Backup("SAVEBAK.G10")
        Dim xyz As Object = Nothing
        Assert.True(New MyDll3D().GetModelM(False, 0, xyz))
        Dim m As mainprog3D.XYZ_Element = xyz
        Assert.Equal(1, m.Beam)
        Assert.Equal({1, 3, 2, 1}, {m.BeamN3(0, 0), m.BeamN3(0, 1), m.BeamN3(0, 2), m.BeamN3(0, 3)})
        Assert.Equal({3, 5}, {m.BeamN3(1, 0), m.BeamN3(1, 1)})
        Assert.Equal({20.0F, 0.0F, 9.5F}, {m.X(5), m.Y(5), m.Z(5)})
        Assert.False(File.Exists(mainprog3D.File_Path & "\Data\SAVEBAK.G10"))
        ' Without a new backup the next call fails instead of returning the old model.
        Assert.False(New MyDll3D().GetModelM(False, 0, xyz))
    End Sub

    <Fact>
    Public Sub GetModelBuildsTheSolidModel()
        Backup("SOLID.G10")
        Dim xyz As Object = Nothing
        Assert.True(New MyDll3D().GetModelM(True, 1, xyz))
        Dim m As mainprog3D.XYZ_Element = xyz
        Assert.Equal(-1, m.Beam)
        AssertSolidsOnNodes(m.Solid, m.SolidN8, m.Node, m.X, m.Y, m.Z)
    End Sub

    <Fact>
    Public Sub GetModelKeepsTheTieBeamBetweenTheWebsUnderASteppedSlab()
        ' SOLID.G10 with a 2 m deep pi section (webs 0.8 to 1.2 either side, slab 0.25 thick left
        ' of the centre and 0.35 right of it) and a tie beam 250 below the top at node 2.
        Dim g = File.ReadAllLines(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Data", "SOLID.G10")).ToList()
        g(23) = "0 0 10 8 10 10 10 8" : g(24) = "10 10 10 8 20 20 10 8" : g(51) = "1 250"
        g.RemoveRange(27, 3)
        g.InsertRange(27, {"11", "-1.2 0 1", "1.2 0 0", "1.2 -2 0", "0.8 -2 0", "0.8 -0.35 0", "0 -0.35 0", "0 -0.25 0",
                           "-0.8 -0.25 0", "-0.8 -2 0", "-1.2 -2 0", "-1.2 0 -1"})
        File.WriteAllLines(Path.Combine(Folder, "Data", "SAVEBAK.G10"), g)
        Dim xyz As Object = Nothing
        Assert.True(New MyDll3D().GetModelM(True, 1, xyz))
        Dim m As mainprog3D.XYZ_Element = xyz
        ' The third group is the tie beam: its corners stay between the webs and under the slab.
        Assert.Equal(2, m.SolidGN)
        For i = m.SolidGroup(0) + m.SolidGroup(1) To m.Solid
            For j = 0 To 7
                Assert.InRange(m.Y(m.SolidN8(i, j)), -0.801F, 0.801F)
                Assert.InRange(m.Z(m.SolidN8(i, j)), 7.999F, 9.751F)
            Next
        Next
    End Sub

    <Fact>
    Public Sub Read3DMReadsTheCachedModelOfTheSameBackup()
        Backup("SAVEBAK.G10")
        Assert.True(New MyDll3D().OpenSAVEBAK())
        mainprog3D.filename = Path.Combine(Folder, "Test")
        ' JE0 JEND LISANFA JMWGLX SHITIDYCD SHITIDYCC DAOJIAOCC SolidGJ JBGN must match the backup.
        File.WriteAllText(mainprog3D.filename & ".3DM", String.Join(vbCrLf,
            "2,1,0,0,2,0.5,0,0,0", "0", "1",
            "1,0,0,0,0,0,0,9.5", "1,0,0,0,0,20,0,9.5",
            "0,0", "0,0", "1 deck",
            "3.45E7,1.38E7,26,0.2,1E-5,1,0.5,1,1,0.5,0.5,1,0.0833,0.0833,0.1406",
            "0,1,1,0", "1", "1", "0,1", "1,0",
            "1,2E8,78.5,1.2E-5,0.01,5 g1", "1,2E8,78.5,1.2E-5,0.01,7 g2", "-1", "-1", ""))
        Dim m As New mainprog3D.XYZ_Element
        Assert.True(READWRITE3D.Read3DM(m))
        Assert.Equal({0, 1, 1, 0}, {m.BeamN3(0, 0), m.BeamN3(0, 1), m.BeamN3(0, 2), m.BeamN3(0, 3)})
        Assert.Equal(20.0F, m.X(1))
        Assert.Equal(34500000.0F, m.BeamCJ(0).E)
        ' Each truss group keeps its own member values.
        Assert.Equal({5.0F, 7.0F}, m.TrussST)
        ' A cache written for another model is refused.
        mainprog3D.JE0 = 3
        Assert.False(READWRITE3D.Read3DM(m))
    End Sub

    <Fact>
    Public Sub RouteGivesPlanPositionAndElevation()
        ' Plan: a straight from (0,0) to (30,40). Profile: 10 at 0, 12 at 50 (radius 1000), 10 at 100.
        Dim r As New mainprog3D.LuXianJiHeCanShu With {
            .dxdzs = 3, .xzh = {0, 0, 50, 100}, .zgc = {0, 10, 12, 10}, .rbj = {0, 0, 1000, 0},
            .jdzs = 2, .x = {0, 0, 30}, .y = {0, 0, 40}, .R = {0, 0, 0}, .A1 = {0, 0, 0}, .A2 = {0, 0, 0}}
        mainprog3D.ZLLDXJJD = 90
        Dim dll As New MyDll3D
        Assert.True(dll.IniPQX(r))
        Dim x, y, a As Single
        ' Stake 25 lies at (15, 20); offset 2 goes to the right of the heading (0.6, 0.8).
        dll.PingMianZB_X_Y(x, y, a, 25, 2)
        Assert.Equal(16.6, x, 4)
        Assert.Equal(18.8, y, 4)
        Assert.Equal(Math.Atan2(0.8, 0.6), a, 4)
        ' Grades +4% and -4% meet at 50; the 1000 m curve runs from 10 to 90.
        Assert.Equal(10.4, dll.LiMianZB_Z(10), 4)
        Assert.Equal(11.0 - 15 * 15 / 2000.0, dll.LiMianZB_Z(25), 4)
        Assert.Equal(11.2, dll.LiMianZB_Z(50), 4)
    End Sub

    ''' <summary>A 2 x 1 rectangle with its bottom drawn as two segments (row and column 0 unused).</summary>
    Private Shared Function Rectangle() As Single(,)
        Return {{0, 0, 0, 0, 0}, {0, -1, 0, 0, 0}, {0, 0, 0, 1, 0}, {0, 1, 0, 1, 1}, {0, 1, 1, -1, 1}, {0, -1, 1, -1, 0}}
    End Function

    <Fact>
    Public Sub HeBingGongXian3DMergesCollinearSegments()
        Dim tx = Rectangle(), xianshu = 5
        Call New MyDll3D().HeBingGongXian3D(0.005, xianshu, tx)
        Assert.Equal(4, xianshu)
        Assert.Equal({-1.0F, 0.0F, 1.0F, 0.0F}, {tx(1, 1), tx(1, 2), tx(1, 3), tx(1, 4)})
    End Sub

    <Fact>
    Public Sub ChangeDxf2AppendsTheOutlineAsTurningPoints()
        Dim tx = Rectangle(), xianshu = 5, js0 = 1, jbv0 = 2
        Dim jvs() As Integer = {0, 2}
        Dim ssc(3, 2) As Single
        ssc(1, 1) = 7
        mainprog3D.CHANGEDXF2M(True, 2, xianshu, js0, jbv0, jvs, ssc, tx)
        ' The new section follows the old points; the caller then counts it in JS0 and JBV0.
        Assert.Equal(2, jbv0)
        Assert.Equal(7.0F, ssc(1, 1))
        Assert.Equal(5, jvs(2))
        Dim pts(4) As String
        For i = 0 To 4
            pts(i) = ssc(1, 3 + i) & "," & ssc(2, 3 + i) & "," & ssc(3, 3 + i)
        Next
        Assert.Equal({"-1,-1,1", "1,-1,0", "1,0,-1", "-1,0,-1", "-1,-1,-1"}, pts)
    End Sub

    <Fact>
    Public Sub ChangeDxf2AppendsAWholeSectionWhenTheZonesGiveFourProfiles()
        ' A deck 16 wide and 1 thick on four legs 2 high and 1.0, 1.2, 1.4, 1.6 wide: four zones,
        ' each its own profile, so the zoned import (answered Yes) falls back to the whole outline.
        Dim pts(,) As Single = {{-8, 3}, {8, 3}, {8, 2}, {6.8, 2}, {6.8, 0}, {5.2, 0}, {5.2, 2}, {2.7, 2}, {2.7, 0}, {1.3, 0}, {1.3, 2},
            {-1.4, 2}, {-1.4, 0}, {-2.6, 0}, {-2.6, 2}, {-5.5, 2}, {-5.5, 0}, {-6.5, 0}, {-6.5, 2}, {-8, 2}}
        Dim xianshu = 20, js0 = 1, jbv0 = 2, tx(20, 4) As Single
        For i = 1 To 20
            tx(i, 1) = pts(i - 1, 0) : tx(i, 2) = pts(i - 1, 1) : tx(i, 3) = pts(i Mod 20, 0) : tx(i, 4) = pts(i Mod 20, 1)
        Next
        Dim jvs() As Integer = {0, 2}
        Dim ssc(3, 2) As Single, asked As String = ""
        Using yes As New Windows.Forms.Timer With {.Interval = 50}
            AddHandler yes.Tick, Sub()
                                     For Each d As Windows.Forms.Form In Windows.Forms.Application.OpenForms.Cast(Of Windows.Forms.Form)().ToArray()
                                         If d.GetType().Name = "MessageBoxForm" Then asked &= d.Text : d.Controls.OfType(Of Windows.Forms.Button)().First(Function(b) b.Text = "Yes").PerformClick()
                                     Next
                                 End Sub
            yes.Start()
            mainprog3D.CHANGEDXF2M(True, 2, xianshu, js0, jbv0, jvs, ssc, tx)
        End Using
        Assert.NotEqual("", asked)
        ' 20 corners, 6 cuts at the zone borders and the first point again; the old count stays.
        Assert.Equal(27, jvs(2))
        Assert.Equal(2, jbv0)
        Assert.Equal(29, ssc.GetUpperBound(1))
    End Sub

    <Fact>
    Public Sub ChaFenXBSplitsAGapOnceIntoPiecesBelowTheElementSize()
        ' A 1.0 gap with element size 0.3 gets 4 pieces of 0.25, which are not split again.
        Dim size = mainprog3D.SHITIDYCC, xb(20) As Single, l = 2
        mainprog3D.SHITIDYCC = 0.3F : xb(2) = 1
        SolidEle3D.ChaFenXB(l, xb)
        mainprog3D.SHITIDYCC = size
        Assert.Equal(5, l)
        Assert.Equal({0.0F, 0.25F, 0.5F, 0.75F, 1.0F}, {xb(1), xb(2), xb(3), xb(4), xb(5)})
    End Sub

    <Fact>
    Public Sub GetJMSBXMeshesASectionOutline()
        Dim tx(,) As Single = {{0, 0, 0, 0, 0}, {0, -1, 0, 1, 0}, {0, 1, 0, 1, 1}, {0, 1, 1, -1, 1}, {0, -1, 1, -1, 0}}
        Dim cells As Integer, sxzb(,) As Single = Nothing
        Assert.True(New MyDll3D().GetJMSBX(cells, sxzb, 4, tx))
        Assert.Equal(1, cells)
        Assert.Equal({-1.0F, 1.0F, 1.0F, 1.0F, 1.0F, 0.0F, -1.0F, 0.0F}, {sxzb(1, 1), sxzb(1, 2), sxzb(1, 3), sxzb(1, 4), sxzb(1, 5), sxzb(1, 6), sxzb(1, 7), sxzb(1, 8)})
    End Sub

    <Fact>
    Public Sub SetNodeFunctionSWeighsTheNearerNodeMore()
        ' Node 3 lies on the edge 1-2, 1 from node 1 and 3 from node 2, and follows both.
        Dim m As New mainprog3D.XYZ_Element With {
            .Node = 3, .X = {0, 0, 4, 1}, .Y = {0, 0, 0, 0}, .Z = {0, 0, 0, 0},
            .Restrict = {0, 0, 0, 1}, .Restrict1 = {0, 0, 0, 2}, .Restrict2 = {0, 0, 0, 0}, .Restrict3 = {0, 0, 0, 0}}
        Dim xyz As Object = m
        Assert.True(New MyDll3D().SetNodeFunctionS(xyz))
        m = xyz
        Assert.Equal(1, m.NodeFunctionNo)
        Dim row(9) As Integer
        For j = 0 To 9 : row(j) = m.NodeFunction(1, j) : Next
        Assert.Equal({3, 1, 2, 0, 0, 750, 250, 0, 0, 2}, row)
    End Sub

    <Fact>
    Public Sub JiaJinLeiFollowsALongChainOfShortSegments()
        ' Segments 2 to 25 run end to end along y = -1 from x = 2 to 26; chords 0 and 1 lie apart.
        Dim zb(25, 1, 1) As Single, used(25) As Boolean
        zb(0, 0, 0) = -10 : zb(0, 1, 0) = -5 : zb(1, 0, 0) = 50 : zb(1, 1, 0) = 60
        For i = 2 To 25
            zb(i, 0, 0) = i : zb(i, 0, 1) = -1 : zb(i, 1, 0) = i + 1 : zb(i, 1, 1) = -1
        Next
        SolidEle3D.JiaJinLei(0.005, 2, 0, 0, 1, 25, zb, used)
        Assert.Equal(-1, Array.IndexOf(used, False, 2))
        Assert.False(used(0) Or used(1))
    End Sub
End Class
