' READWRITE.ChangeGJ, which turns the tendon points read from a model file into offsets along
' each tendon, on a flat alignment.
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
End Class
