' READWRITE.ChangeGJ, which turns the tendon points read from a model file into offsets along
' each tendon, on a flat alignment, and READWRITE.ChangeG_Q, which adds the points of a haunch.
Public Class TendonGeometryTests

    ' Two tendons of two points each, both starting at 45°: the running offset grows over each
    ' tendon's first segment and starts again at 0 with the next tendon.
    <Fact>
    Public Sub OffsetRestartsAtEachTendon()
        ' The model globals are put back afterwards for the tests that follow.
        Dim lx = ALTAVEL.mainprog.LXJH, fp = ALTAVEL.mainprog.FilePattern
        Dim c0 = ALTAVEL.mainprog.JC0, cv0 = ALTAVEL.mainprog.JCV0, sip = ALTAVEL.mainprog.JSIP
        Dim nc0 = ALTAVEL.mainprog.JNC0, tcn = ALTAVEL.mainprog.JTCN, csr = ALTAVEL.mainprog.yylpmcsR, cip = ALTAVEL.mainprog.SCIP
        With ALTAVEL.mainprog.LXJH
            .dxdzs = 3
            .xzh = {0!, 0!, 50.0!, 100.0!}
            .zgc = {0!, 0!, 0!, 0!}
            .rbj = {0!, 0!, 10000.0!, 0!}
        End With
        ALTAVEL.mainprog.FilePattern = 0
        ALTAVEL.mainprog.JC0 = 2 : ALTAVEL.mainprog.JCV0 = 2 : ALTAVEL.mainprog.JSIP = 4
        ALTAVEL.mainprog.JNC0 = {0, 2, 2}
        ReDim ALTAVEL.mainprog.JTCN(2, 8), ALTAVEL.mainprog.yylpmcsR(2, 2)
        ' Columns: x, offset, signed flag (negative: the offset grows), angle in degrees.
        ALTAVEL.mainprog.SCIP = New Single(4, 4) {{0, 0, 0, 0, 0},
            {0, 0, 0, -1, 45}, {0, 10, 0, -1, 0}, {0, 20, 0, -1, 45}, {0, 30, 0, 1, 0}}
        Try
            ALTAVEL.READWRITE.ChangeGJ(0)
            Assert.Equal(4, ALTAVEL.mainprog.JSIP)
            Assert.Equal({0!, 10.0!, 0!, 10.0!}, Enumerable.Range(1, 4).Select(Function(i) CSng(Math.Round(ALTAVEL.mainprog.SCIP(i, 2), 3))).ToArray())
        Finally
            ALTAVEL.mainprog.LXJH = lx : ALTAVEL.mainprog.FilePattern = fp
            ALTAVEL.mainprog.JC0 = c0 : ALTAVEL.mainprog.JCV0 = cv0 : ALTAVEL.mainprog.JSIP = sip
            ALTAVEL.mainprog.JNC0 = nc0 : ALTAVEL.mainprog.JTCN = tcn : ALTAVEL.mainprog.yylpmcsR = csr : ALTAVEL.mainprog.SCIP = cip
        End Try
    End Sub

    ' As the model file is read, a haunch between two guide points set from the elements (JYYL 1)
    ' adds its top, arc and foot points to the tendon, and each point counted is kept.
    <Fact>
    Public Sub HaunchPointsAreKeptWithTheTendon()
        Dim lx = ALTAVEL.mainprog.LXJH, ed = ALTAVEL.mainprog.JED, xz = ALTAVEL.mainprog.SXZ
        Dim c0 = ALTAVEL.mainprog.JC0, sip = ALTAVEL.mainprog.JSIP, yl = ALTAVEL.mainprog.JYYL, st = ALTAVEL.mainprog.yylSTR
        Dim nc0 = ALTAVEL.mainprog.JNC0, tcn = ALTAVEL.mainprog.JTCN, csr = ALTAVEL.mainprog.yylpmcsR, cip = ALTAVEL.mainprog.SCIP
        ' Ten 5 m deck elements under a level road, 2 m deep, with a haunch from x = 15 down to
        ' 4 m at x = 35; one tendon 0.1 m above the bottom from x = 2 to x = 48.
        With ALTAVEL.mainprog.LXJH
            .dxdzs = 2
            .xzh = {0!, 0!, 50.0!}
            .zgc = {0!, 0!, 0!}
            .rbj = {0!, 0!, 0!}
        End With
        ALTAVEL.mainprog.JED = 10
        ReDim ALTAVEL.mainprog.SXZ(10, 8)
        Dim bottom = {-2.0!, -2, -2, -2, -2.2, -2.6, -3.2, -4, -4, -4, -4}
        For i = 1 To 10
            ALTAVEL.mainprog.SXZ(i, 1) = 5 * (i - 1) : ALTAVEL.mainprog.SXZ(i, 4) = bottom(i - 1)
            ALTAVEL.mainprog.SXZ(i, 5) = 5 * i : ALTAVEL.mainprog.SXZ(i, 8) = bottom(i)
        Next
        ALTAVEL.mainprog.JC0 = 1 : ALTAVEL.mainprog.JSIP = 2
        ALTAVEL.mainprog.JNC0 = {0, 2}
        ReDim ALTAVEL.mainprog.JTCN(1, 8), ALTAVEL.mainprog.yylpmcsR(1, 2), ALTAVEL.mainprog.yylSTR(1)
        ALTAVEL.mainprog.SCIP = New Single(2, 4) {{0, 0, 0, 0, 0}, {0, 2, 0, 0.1, 0}, {0, 48, 0, 0.1, 0}}
        ALTAVEL.mainprog.JYYL = {0, 1, 1}
        Try
            ALTAVEL.READWRITE.ChangeG_Q()
            Assert.Equal(5, ALTAVEL.mainprog.JNC0(1))
            Assert.Equal(5, ALTAVEL.mainprog.JSIP)
            ' The arc point goes where the tangents at the ends of the arc through (20, 2.1),
            ' (25, 2.5) and (35, 3.9) meet.
            Assert.Equal({2.0!, 15.0!, 27.55!, 35.0!, 48.0!}, Enumerable.Range(1, 5).Select(Function(i) CSng(Math.Round(ALTAVEL.mainprog.SCIP(i, 1), 2))).ToArray())
        Finally
            ALTAVEL.mainprog.LXJH = lx : ALTAVEL.mainprog.JED = ed : ALTAVEL.mainprog.SXZ = xz
            ALTAVEL.mainprog.JC0 = c0 : ALTAVEL.mainprog.JSIP = sip : ALTAVEL.mainprog.JYYL = yl : ALTAVEL.mainprog.yylSTR = st
            ALTAVEL.mainprog.JNC0 = nc0 : ALTAVEL.mainprog.JTCN = tcn : ALTAVEL.mainprog.yylpmcsR = csr : ALTAVEL.mainprog.SCIP = cip
        End Try
    End Sub
End Class
