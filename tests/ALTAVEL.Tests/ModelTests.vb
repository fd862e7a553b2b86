' Model-input commands of the main window, run behind the licence and
' login checks: the tests build MainForm without its Load (which asks for the login).
Public Class ModelTests

    ' 版本信息 opens the Welcome form inside the main window with the version set by the start.
    <Fact>
    Public Sub VersionCommandShowsWelcome()
        ALTAVEL.mainprog.Vision = "V2.0.2"
        ALTAVEL.mainprog.visionnum = "4.0.00715_S"
        Dim f As New ALTAVEL.MainForm
        Try
            f.UltraToolbarsManager1.PerformToolClick(f.UltraToolbarsManager1.Tools("版本信息"))
            Dim w = f.MdiChildren.OfType(Of ALTAVEL.Welcome)().Single()
            Assert.Contains("V2.0.2", w.Label1.Text)
        Finally
            f.Dispose()
        End Try
    End Sub

    ' The DXF section import (Dxf.JieMianRead, called by Jiemian, Jiegoucailiao and VarSection
    ' with 6 arc and 12 circle segments): lines in the XZ plane keep x and z, a circle becomes
    ' 12 chords.
    <Fact>
    Public Sub DxfSectionReadsLinesAndCircles()
        Dim file As String = Path.Combine(Path.GetTempPath(), "altavel-section-" & Guid.NewGuid().ToString("N") & ".dxf")
        IO.File.WriteAllLines(file, New String() {
            "0", "SECTION", "2", "ENTITIES",
            "0", "LINE", "8", "0", "10", "0.0", "20", "0.0", "30", "0.0", "11", "2.0", "21", "0.0", "31", "1.5",
            "0", "CIRCLE", "8", "0", "10", "1.0", "20", "0.0", "30", "0.5", "40", "0.25",
            "0", "ENDSEC", "0", "EOF"})
        Dim d As New ALTAVEL.Dxf
        Try
            d.JieMianRead(file, 6, 12)
            Assert.Equal(13, ALTAVEL.mainprog.XIANSHU)
            Assert.Equal(2.0!, ALTAVEL.mainprog.JiemianTX(1, 3))
            Assert.Equal(1.5!, ALTAVEL.mainprog.JiemianTX(1, 4))
            ' first chord of the circle starts at angle 0: (x + r, z)
            Assert.Equal(1.25!, ALTAVEL.mainprog.JiemianTX(2, 1), 3)
            Assert.Equal(0.5!, ALTAVEL.mainprog.JiemianTX(2, 2), 3)
        Finally
            d.Dispose()
            IO.File.Delete(file)
        End Try
    End Sub

    ' The highway seismic spectrum (chnHW89, the curve DefSpectral stores) with its 60 default
    ' points: periods rise by 0.05 s up to 1 s, then by 0.1 s; past the characteristic period
    ' the value decays to its floor of 0.3 (times the factor) and stays there.
    <Fact>
    Public Sub SpectrumPeriodsRiseEvenlyAndDecayToTheFloor()
        Dim s As New ALTAVEL.chnHW89
        Dim t = s.GetTimes()
        Assert.Equal({1.0!, 1.1!, 1.2!}, {t(21), t(22), t(23)})
        Assert.Equal(4.9!, t(60), 3)
        Assert.Equal(0.3! * s.Fac(), s.GetVals()(60), 4)
    End Sub

    ' The rows (solid width, height, hollow width) of the section that CHANGEDXF makes of the
    ' segments tx (row and column 0 unused).
    Private Shared Function WidthRows(tx(,) As Single) As String()
        Dim xianshu = tx.GetUpperBound(0), js0 = 1, jbv0 = 2
        Dim jvs() As Integer = {0, 2}
        Dim ssc(3, 2) As Single
        Assert.True(ALTAVEL.mainprog.CHANGEDXF(False, 1, xianshu, js0, jbv0, jvs, ssc, tx))
        Dim rows(jvs(1) - 1) As String
        For i = 1 To jvs(1)
            rows(i - 1) = ssc(1, i) & "," & ssc(2, i) & "," & ssc(3, i)
        Next
        Return rows
    End Function

    ' Block 1 is a 2 x 2 box from y = -1 to 1; block 2, 1 wide, stops at 0.5. Block 2 has no line
    ' at y = 1, so its row there keeps height 0, which goes between block 1's rows at -1 and 0.5;
    ' the bottom row stays. Heights count from the bottom row.
    <Fact>
    Public Sub ChangeDxfMergesARowBetweenTwoRowsOfTheFirstBlock()
        Assert.Equal({"3,0,0", "3,1,0", "3,1.5,0", "2,2,0"},
                     WidthRows({{0, 0, 0, 0, 0}, {0, 0, -1, 2, -1}, {0, 2, -1, 2, 1}, {0, 2, 1, 0, 1}, {0, 0, 1, 0, -1},
                                {0, 3, -1, 4, -1}, {0, 4, -1, 4, 0.5}, {0, 4, 0.5, 3, 0.5}, {0, 3, 0.5, 3, -1}}))
    End Sub

    ' Block 1 steps from width 2 (y 0..1) to 1 (y 1..2); block 2 is 1 x 2. At y = 1 block 2's one
    ' row goes into both rows of block 1's step, and its row at y = 2 is still added.
    <Fact>
    Public Sub ChangeDxfKeepsTheRowAboveAWidthStepOfTheFirstBlock()
        Assert.Equal({"3,0,0", "3,1,0", "2,1,0", "2,2,0"},
                     WidthRows({{0, 0, 0, 0, 0}, {0, 0, 0, 2, 0}, {0, 2, 0, 2, 1}, {0, 2, 1, 1, 1}, {0, 1, 1, 1, 2}, {0, 1, 2, 0, 2}, {0, 0, 2, 0, 0},
                                {0, 3, 0, 4, 0}, {0, 4, 0, 4, 2}, {0, 4, 2, 3, 2}, {0, 3, 2, 3, 0}}))
    End Sub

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
