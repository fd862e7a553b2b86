' Analysis run, result views and exports of ALTAVEL, behind the
' licence check: the tests set the model state and call the routines the checks guard.
Public Class AnalysisTests

    ' The ANSYS export (Kongzhi key A, behind the dongle check) builds its own FE model through
    ' PRIDELIO, whose licence check refuses here: ANSYSDAT says so and returns False.
    <Fact>
    Public Sub AnsysExportStaysBehindTheModelLicence()
        Dim dir = NewDir()
        ALTAVEL.mainprog.OUTPath = dir & "\"
        ALTAVEL.mainprog.filename = dir & "\bridge.BLT"
        ALTAVEL.mainprog.LISANFA = 0
        Using d As New DialogDriver
            Assert.False(ALTAVEL.OutAnsys_new.ANSYSDAT(FreeFile()))
            Assert.Contains("软件三维建模模块未经授权不能使用，请与开发着联系获取授权！", d.Messages)
        End Using
    End Sub

    Friend Shared Function NewDir() As String
        Dim dir As String = Path.Combine(Path.GetTempPath(), "altavel-analysis-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(dir)
        Return dir
    End Function

    ' An OpenSees result file (BLTS) as the Tcl script of OutOpenSees_new/Input_OpenSees writes
    ' it: one 8-node brick, self-weight and one load case (or two), displacements and solid
    ' stresses.
    Friend Shared Sub WriteBrickResult(ByVal file As String, Optional ByVal cases As Integer = 1)
        Dim xyz = {{0, 0, 0}, {1, 0, 0}, {1, 1, 0}, {0, 1, 0}, {0, 0, 1}, {1, 0, 1}, {1, 1, 1}, {0, 1, 1}}
        Dim w As New List(Of String) From {"结构非线性动静力分析系统  BLTS", "", "", " NODAL  COORDINATES", "", "NODE    Tag       X          Y          Z", ""}
        For i = 1 To 8
            w.Add(String.Format("node {0,5} {1,10:F4} {2,10:F4} {3,10:F4} ", i, xyz(i - 1, 0), xyz(i - 1, 1), xyz(i - 1, 2)))
        Next
        w.AddRange({"ELEMENT      TYPE     TAG    II    JJ    KK    LL    MM     NN    PP    QQ", "", "element stdBrick  1 1 2 3 4 5 6 7 8", "",
                    "NUMBER OF TIME STEPS . . . . . . . . . . . .(NSTE)    =  " & (cases + 1)})
        For stp = 0 To cases
            w.AddRange({"", If(stp = 0, "  ANALYSIS RESULTS FOR LOADCASE GRAVITY ", "  ANALYSIS RESULTS FOR LOADCASE  " & stp), "", "", "", "  D I S P L A C E M E N T S", "",
                        "NODE             X-DISPLACEMENT    Y-DISPLACEMENT    Z-DISPLACEMENT    X-ROTATION    Y-ROTATION    Z-ROTATION", ""})
            ' self-weight: every node 1 mm down; load case: node i goes down i mm more
            For i = 1 To 8
                w.Add(String.Format("node {0,5} 0.000000E+00 0.000000E+00 {1:E6} 0.000000E+00 0.000000E+00 0.000000E+00 ", i, -0.001 * (1 + stp * i)))
            Next
            w.AddRange({"", "", " S T R E S S   C A L C U L A T I O N S   F O R    S O L I D   E L E M E N T ", ""})
            ' sx in kPa at point i: -1000 under self-weight, -1000 - 500 i with load case 1
            ' (case 2: -1000 - 500 (9 - i))
            For i = 1 To 8
                w.Add(String.Format("1 {0} {1} 0 0 0 0 0", i, -1000 - Math.Sign(stp) * 500 * If(stp = 2, 9 - i, i)))
            Next
            w.Add("")
        Next
        IO.File.WriteAllLines(file, w)
    End Sub

    ' Result query (MainForm 结果查询 → ShowResult3D): the window reads the model and the first
    ' step of the result file and colours it by X stress; choosing 工况1 reads that case, whose
    ' displacements and stresses are shown less the self-weight.
    <Fact>
    Public Sub ResultQueryReadsAndColoursByStressAndDisplacement()
        Dim dir = NewDir()
        ALTAVEL.mainprog.OUTPath = dir & "\"
        ALTAVEL.mainprog.filename = Path.Combine(dir, "bridge.BLT")
        WriteBrickResult(Path.Combine(dir, "bridge.out"))
        ALTAVEL.mainprog.LISANFA = 1
        ALTAVEL.mainprog.CDZS = 0
        ALTAVEL.Assistance.GKCD = New Integer(2) {}
        ' as MainForm's 结果查询 command sets it; the window is shown alone (MainForm's Load asks
        ' for the login)
        ALTAVEL.mainprog.outfilename = Path.Combine(dir, "bridge.out")
        Dim r As New ALTAVEL.ShowResult3D
        Try
            r.Show()
            Dim el = ALTAVEL.Assistance.curElement
            Assert.Equal(8, el.NodeList.Count)
            Assert.Equal(1, el.CellList.Count)
            Assert.Equal(2, ALTAVEL.Assistance.GKZS)
            ' self-weight, X stress: -1000 kPa everywhere, shown in MPa
            Assert.Equal(-1000.0, el.NodeList(3).Stresses(1).Sgmx, 3)
            Assert.Equal(-1.0, r.ProgressBar.StressMax, 3)
            Assert.Contains("Deadweight", r.ProgressBar.TypeNote)

            r.jieduanhao.SelectedIndex = 1
            Assert.Equal(2, ALTAVEL.Assistance.stressState.TimeStep)
            ' node 8 moved 8 mm more than under self-weight; point 8 carries 4000 kPa more
            Assert.Equal(-0.008!, el.NodeList(8).FDises(2).z, 5)
            Assert.Equal(-4000.0, el.NodeList(8).FStresses(2).Sgmx, 3)
            Assert.Equal(-0.5, r.ProgressBar.StressMax, 3)
            Assert.Equal(-4.0, r.ProgressBar.StressMin, 3)
            Assert.Contains("Cond 1", r.ProgressBar.TypeNote)
            Assert.NotEqual(el.NodeList(1).NodeColor, el.NodeList(8).NodeColor)

            ' 位移云图: coloured by the displacement less self-weight, in mm
            r.cboxAimstress.SelectedIndex = 6
            Assert.Equal(8.0, r.ProgressBar.StressMax, 3)
            Assert.Contains("Displace", r.ProgressBar.TypeNote)

            ' the element-results page is told by its caption (ShowResult3D.resx): it brings up
            ' the element picking tools and the element types
            r.TabControlJF.SelectedTab = r.TabPageStress
            Assert.True(r.SelectCellStripButton.Available)
            Assert.Equal("实体单元", r.UltraComboEditor1.Text)
            r.TabControlJF.SelectedTab = r.TabPageCD
            Assert.False(r.SelectCellStripButton.Available)
        Finally
            r.Dispose()
        End Try
    End Sub
End Class
