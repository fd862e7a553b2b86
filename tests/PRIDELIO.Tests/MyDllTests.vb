Imports PRIDELIO

''' <summary>
''' The 2D family (class MyDll). The public calls first run the licence check JIAMI, so the tests
''' call the Friend routines behind it (GetModelM, CHANGEDXFM) or the calls that have no check.
''' </summary>
Public Class MyDllTests
    Inherits Fixture

    Public Sub New()
        mainprog.ALTAVEL_Path = Folder
    End Sub

    ''' <summary>Reads Data/name as the backup file and builds the model.</summary>
    Private Function Model(name As String, solid As Boolean) As mainprog.XYZ_Element
        PutFile(name, mainprog.ALTAVEL_Path & "\Data\BLTSAVEBAK.BLT")
        Dim xyz As Object = Nothing
        Assert.True(New MyDll().GetModelM(solid, 0, xyz))
        Return xyz
    End Function

    <Fact>
    Public Sub GetModelBuildsTheBeamGrillageOfTheBackup()
        ' Two 10 m deck elements on one line, section 1.0 high with its centroid 0.5 up, road at 10.
        Dim m = Model("BLTSAVEBAK.BLT", False)
        Assert.Equal(1, m.Beam)
        Assert.Equal(5, m.Node)
        Assert.Equal({1, 3, 2, 1}, {m.BeamN3(0, 0), m.BeamN3(0, 1), m.BeamN3(0, 2), m.BeamN3(0, 3)})
        Assert.Equal(3, m.BeamN3(1, 0))
        Assert.Equal({20.0, 0.0, 9.5}, {m.X(5), m.Y(5), m.Z(5)})
        Assert.Equal(34500000.0, m.BeamCJ(1).E)
    End Sub

    <Fact>
    Public Sub GetModelBuildsTheSolidModelOfTheBackup()
        Dim m = Model("SOLID.BLT", True)
        Assert.Equal(-1, m.Beam)
        AssertSolidsOnNodes(m.Solid, m.SolidN8, m.Node, m.X, m.Y, m.Z)
    End Sub

    <Fact>
    Public Sub GetModelFailsWhenTheBackupIsMissing()
        Model("BLTSAVEBAK.BLT", False)
        Dispose()
        Directory.CreateDirectory(Folder)
        Dim xyz As Object = Nothing
        Assert.False(New MyDll().GetModelM(False, 0, xyz))
        Assert.Null(xyz)
    End Sub

    <Fact>
    Public Sub ChangeDxfTurnsABoxOutlineIntoWidthPoints()
        ' A 4 x 2 box with a 2 x 1 hole, as segments x1, y1, x2, y2 (row and column 0 unused).
        Dim tx(,) As Double = {{0, 0, 0, 0, 0}, {0, -2, 0, 2, 0}, {0, 2, 0, 2, 2}, {0, 2, 2, -2, 2}, {0, -2, 2, -2, 0},
                               {0, -1, 0.5, 1, 0.5}, {0, 1, 0.5, 1, 1.5}, {0, 1, 1.5, -1, 1.5}, {0, -1, 1.5, -1, 0.5}}
        Dim xianshu = 8, js0 = 1, jbv0 = 2
        Dim jvs() As Integer = {0, 2}
        Dim ssc(3, 2) As Double
        Assert.True(New MyDll().CHANGEDXFM(False, 1, xianshu, js0, jbv0, jvs, ssc, tx))
        Assert.Equal(6, jvs(1))
        Assert.Equal(6, jbv0)
        ' Rows of solid width, height and hollow width.
        Dim rows(5) As String
        For i = 1 To 6
            rows(i - 1) = ssc(1, i) & "," & ssc(2, i) & "," & ssc(3, i)
        Next
        Assert.Equal({"4,0,0", "4,0.5,0", "2,0.5,2", "2,1.5,2", "4,1.5,0", "4,2,0"}, rows)
        ' Two lines from (0, 0) that both run to +x overlap, so they stay two lines.
        Dim overlap(,) As Double = {{0, 0, 0, 0, 0}, {0, 0, 0, 4, 0}, {0, 0, 0, 2, 0}}
        Dim lines = 2
        SolidEle.HeBingGongXian(lines, overlap)
        Assert.Equal(2, lines)
    End Sub

    ''' <summary>
    ''' The rows (solid width, height, hollow width) of the section that CHANGEDXFM makes of the
    ''' segments tx (row and column 0 unused).
    ''' </summary>
    Private Shared Function WidthRows(tx(,) As Double) As String()
        Dim xianshu = tx.GetUpperBound(0), js0 = 1, jbv0 = 2
        Dim jvs() As Integer = {0, 2}
        Dim ssc(3, 2) As Double
        Assert.True(New MyDll().CHANGEDXFM(False, 1, xianshu, js0, jbv0, jvs, ssc, tx))
        Dim rows(jvs(1) - 1) As String
        For i = 1 To jvs(1)
            rows(i - 1) = ssc(1, i) & "," & ssc(2, i) & "," & ssc(3, i)
        Next
        Return rows
    End Function

    <Fact>
    Public Sub ChangeDxfMergesARowBetweenTwoRowsOfTheFirstBlock()
        ' Block 1 is a 2 x 2 box from y = -1 to 1; block 2, 1 wide, stops at 0.5. Block 2 has no
        ' line at y = 1, so its row there keeps height 0, which goes between block 1's rows at -1
        ' and 0.5; the bottom row stays. Heights count from the bottom row.
        Assert.Equal({"3,0,0", "3,1,0", "3,1.5,0", "2,2,0"},
                     WidthRows({{0, 0, 0, 0, 0}, {0, 0, -1, 2, -1}, {0, 2, -1, 2, 1}, {0, 2, 1, 0, 1}, {0, 0, 1, 0, -1},
                                {0, 3, -1, 4, -1}, {0, 4, -1, 4, 0.5}, {0, 4, 0.5, 3, 0.5}, {0, 3, 0.5, 3, -1}}))
    End Sub

    <Fact>
    Public Sub ChangeDxfKeepsTheRowAboveAWidthStepOfTheFirstBlock()
        ' Block 1 steps from width 2 (y 0..1) to 1 (y 1..2); block 2 is 1 x 2. At y = 1 block 2's
        ' one row goes into both rows of block 1's step, and its row at y = 2 is still added.
        Assert.Equal({"3,0,0", "3,1,0", "2,1,0", "2,2,0"},
                     WidthRows({{0, 0, 0, 0, 0}, {0, 0, 0, 2, 0}, {0, 2, 0, 2, 1}, {0, 2, 1, 1, 1}, {0, 1, 1, 1, 2}, {0, 1, 2, 0, 2}, {0, 0, 2, 0, 0},
                                {0, 3, 0, 4, 0}, {0, 4, 0, 4, 2}, {0, 4, 2, 3, 2}, {0, 3, 2, 3, 0}}))
    End Sub

    <Fact>
    Public Sub ChangeDxfAddsTheTopRowOfABlockInTwoParts()
        ' Block 1 steps from width 2 to 1 at y = 2; block 2 is two 1 x 1 boxes, y 0..1 and 2..3.
        ' Block 2's rows at y = 1 and 2 come in pairs, each merged once, and its top row is still
        ' added.
        Assert.Equal({"3,0,0", "3,1,0", "2,2,0", "2,2,0", "2,3,0"},
                     WidthRows({{0, 0, 0, 0, 0}, {0, 0, 0, 2, 0}, {0, 2, 0, 2, 2}, {0, 2, 2, 1, 2}, {0, 1, 2, 1, 3}, {0, 1, 3, 0, 3}, {0, 0, 3, 0, 0},
                                {0, 3, 0, 4, 0}, {0, 4, 0, 4, 1}, {0, 4, 1, 3, 1}, {0, 3, 1, 3, 0},
                                {0, 3, 2, 4, 2}, {0, 4, 2, 4, 3}, {0, 4, 3, 3, 3}, {0, 3, 3, 3, 2}}))
    End Sub

    <Fact>
    Public Sub LoadsGoToTheNodesBesideThem()
        ' Load case 1 holds 100 downwards at stake 5, halfway between nodes 1 and 3. Beam ends
        ' are free nodes, so each half also gets its moment (code 5) about the load point.
        Dim xyz As Object = Model("BLTSAVEBAK.BLT", False)
        Dim dll As New MyDll
        Dim loadP As Object = Nothing, loadF As Object = Nothing
        Assert.True(dll.GetLoadS(loadP))
        Assert.True(dll.GetNode_ForceS(xyz, loadP, loadF))
        Dim f As mainprog.Node_Force = loadF
        Assert.Equal(3, f.JZLZS)
        Assert.Equal({1, 3, -50000, 1, 5, 250000, 3, 3, -50000, 3, 5, -250000}, {f.JZLCSI(0, 0), f.JZLCSI(0, 1), f.JZLCSI(0, 2), f.JZLCSI(1, 0), f.JZLCSI(1, 1), f.JZLCSI(1, 2),
                                                                            f.JZLCSI(2, 0), f.JZLCSI(2, 1), f.JZLCSI(2, 2), f.JZLCSI(3, 0), f.JZLCSI(3, 1), f.JZLCSI(3, 2)})
    End Sub

    <Fact>
    Public Sub ALoadOnTheSolidDeckGoesToTheNodeUnderIt()
        ' The same 100 at stake 5 lands on a corner of the solid top face, which lies on the edges
        ' searched by their distance to the load.
        Dim m = Model("SOLID.BLT", True)
        Dim dll As New MyDll
        Dim loadP As Object = Nothing, loadF As Object = Nothing
        Assert.True(dll.GetLoadS(loadP))
        Assert.True(dll.GetNode_ForceS(m, loadP, loadF))
        Dim f As mainprog.Node_Force = loadF
        Assert.Equal(0, f.JZLZS)
        Assert.Equal({3, -100000}, {f.JZLCSI(0, 1), f.JZLCSI(0, 2)})
        Dim n = f.JZLCSI(0, 0)
        Assert.Equal({5.0, 0.0, 10.0}, {m.X(n), m.Y(n), m.Z(n)})
    End Sub

    ''' <summary>The element data that ElementWebS puts back, as the callers' backup holds it.</summary>
    Private Class EleSt
        Public JED = mainprog.JED, FJED = mainprog.FJED, JE0 = mainprog.JE0, JE1 = mainprog.JE1, JSCB = mainprog.JSCB
        Public JLB = mainprog.JLB, JS0 = mainprog.JS0, JBV0 = mainprog.JBV0, QMXHXFDSHU = mainprog.QMXHXFDSHU
        Public QMXHXFDJU = mainprog.QMXHXFDJU, SHITIDYCC = mainprog.SHITIDYCC, SHITIDYCD = mainprog.SHITIDYCD
        Public JEOR = mainprog.JEOR, FQMXDYXXI = mainprog.FQMXDYXXI, LSDYXXI = mainprog.LSDYXXI, JVS = mainprog.JVS
        Public QMXHLJM = mainprog.QMXHLJM, JLBR = mainprog.JLBR, SSC = mainprog.SSC, SXZ = mainprog.SXZ
        Public SSCL = mainprog.SSCL, FQMXDYXXD = mainprog.FQMXDYXXD, LSDYXXD = mainprog.LSDYXXD
    End Class

    <Fact>
    Public Sub ElementWebSMeshesBothEndsOfTheElement()
        ' Section 1 is 1 wide and 1 high, so each end is one cell with corners 0.5 either side.
        Model("BLTSAVEBAK.BLT", False)
        Dim jmks() As Integer = Nothing, sxzb(,,) As Double = Nothing
        Assert.True(New MyDll().ElementWebS(0, False, 1, jmks, sxzb, New EleSt()))
        Assert.Equal({1, 1}, jmks)
        For i = 0 To 1
            Assert.Equal({-0.5, 0.0, 0.5, 0.0, 0.5, -1.0, -0.5, -1.0}, {sxzb(i, 1, 1), sxzb(i, 1, 2), sxzb(i, 1, 3), sxzb(i, 1, 4), sxzb(i, 1, 5), sxzb(i, 1, 6), sxzb(i, 1, 7), sxzb(i, 1, 8)})
        Next
    End Sub

    ''' <summary>Segment j from (x1, y1) to (x2, y2) as JiaJinLei holds it, value in (j, 2, 0).</summary>
    Private Shared Function Segments(ends(,) As Double) As Double(,,)
        Dim zb(ends.GetUpperBound(0), 2, 1) As Double
        For j = 0 To ends.GetUpperBound(0)
            zb(j, 0, 0) = ends(j, 0) : zb(j, 0, 1) = ends(j, 1) : zb(j, 1, 0) = ends(j, 2) : zb(j, 1, 1) = ends(j, 3)
        Next
        Return zb
    End Function

    <Fact>
    Public Sub JiaJinLeiSharesAFreeStiffenerBetweenItsTwoPlates()
        ' Plates 0 (length 4) and 1 (length 2) meet at (4, 0); stiffener 2 of length 2 and value 3
        ' hangs from there, so each plate gets 2 * 3 / (4 + 2) = 1.
        Dim zb = Segments({{0, 0, 4, 0}, {4, 0, 6, 0}, {4, 0, 4, -2}})
        zb(2, 2, 0) = 3
        Dim used(2) As Boolean
        Call New MyDll().JiaJinLei(0.009, 2, 0, 0, 1, 2, zb, used)
        Assert.Equal({1.0, 1.0}, {zb(0, 2, 0), zb(1, 2, 0)})
        Assert.Equal({False, False, True}, used)
    End Sub

    <Fact>
    Public Sub JiaJinLeiKeepsAStraightWebThatEndsInAFlange()
        ' From the plates' joint a straight web of segments 2, 3 and 4 runs to a flange (5, 6).
        Dim zb = Segments({{0, 0, 4, 0}, {4, 0, 6, 0}, {4, 0, 5, -1}, {5, -1, 6, -2}, {6, -2, 7, -3}, {7, -3, 6, -4}, {7, -3, 8, -2}})
        zb(2, 2, 0) = 3
        Dim used(6) As Boolean
        Call New MyDll().JiaJinLei(0.009, 2, 0, 0, 1, 6, zb, used)
        Assert.Equal({0.0, 0.0}, {zb(0, 2, 0), zb(1, 2, 0)})
        Assert.DoesNotContain(True, used)
    End Sub

    <Fact>
    Public Sub SectionWeb2DropsEveryListedDegenerateQuadButTheKeptOne()
        ' Quad 1 is a triangle (zero edge 7-1) against square 2, its apex on neither of the
        ' square's edge lines, so it is kept and reshaped; triangle 3 (zero edge 3-5) has no
        ' partner and is dropped, so no cell is left at x 5 to 6.
        Model("BLTSAVEBAK.BLT", False)
        Dim q(,) As Double = {{-1, -0.2, 0, 0, 0, -1, -1, -0.2}, {0, 0, 1, 0, 1, -1, 0, -1}, {5, 0, 6, -0.5, 6, -0.5, 5, -1}}
        ReDim mainprog.SXZB(1, 10, 8)
        For j = 1 To 3
            For n = 1 To 8
                mainprog.SXZB(0, j, n) = q(j - 1, n - 1)
            Next
        Next
        SolidEle.JMK(0) = 3 : SolidEle.JMK(1) = 0
        Assert.True(SolidEle.SectionWeb2(1))
        For j = 1 To SolidEle.JMK(0)
            Assert.InRange(mainprog.SXZB(0, j, 1), -1.0, 1.0)
        Next
    End Sub

    <Fact>
    Public Sub AddJiemianTXSplitsALineAtTheOtherLinesEnd()
        ' Line 2 runs from (0, 1) to (4, 3); line 1 ends at height 2, reached halfway along it.
        Dim tx(,) As Double = {{0, 0, 0, 0, 0}, {0, 5, 0, 6, 2}, {0, 0, 1, 4, 3}, {0, 0, 0, 0, 0}}
        Dim xianshu = 2
        SolidEle.AddJiemianTX(4, 1, 2, xianshu, tx)
        Assert.Equal(3, xianshu)
        Assert.Equal({0.0, 1.0, 2.0, 2.0}, {tx(2, 1), tx(2, 2), tx(2, 3), tx(2, 4)})
        Assert.Equal({2.0, 2.0, 4.0, 3.0}, {tx(3, 1), tx(3, 2), tx(3, 3), tx(3, 4)})
    End Sub
End Class
