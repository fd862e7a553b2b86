Imports System.Windows.Forms

' Result query window (ShowResult3D) on result files written in
' the format the readers read: measuring points, section integration and cut, mode and buckling
' shapes, grillage beam forces.
Public Class ResultTests

    ' The project state MainForm leaves for 结果查询: a project beside its .out file on a straight
    ' level road along x (stake s, offset o lie at x = s, y = -o), no measuring points or regions,
    ' and no deck elements (so the automatic deformation scale, deck length / 20 over the largest
    ' displacement, is 0: the original structure is shown).
    Friend Shared Function Project(dir As String) As String
        ALTAVEL.mainprog.OUTPath = dir & "\"
        ALTAVEL.mainprog.filename = Path.Combine(dir, "bridge.BLT")
        ALTAVEL.mainprog.outfilename = Path.Combine(dir, "bridge.out")
        ALTAVEL.mainprog.LISANFA = 1
        ALTAVEL.mainprog.ZLLDXJJD = 90
        With ALTAVEL.mainprog.LXJH
            .jdzs = 2 : .dxdzs = 2
            .x = {0, 0, 10} : .y = {0, 0, 0} : .R = {0, 0, 0} : .A1 = {0, 0, 0} : .A2 = {0, 0, 0}
            .xzh = {0, 0, 10} : .zgc = {0, 0, 0} : .rbj = {0, 0, 0}
        End With
        ALTAVEL.mainprog.JED = 1
        ReDim ALTAVEL.mainprog.SXZ(1, 8)
        ALTAVEL.mainprog.HZGKZS = 1
        ALTAVEL.mainprog.CDZS = 0
        ALTAVEL.Assistance.GKCD = New Integer(1) {}
        ALTAVEL.mainprog.JFQYZS = 0
        Return ALTAVEL.mainprog.outfilename
    End Function

    ' 测点查询 (ButtonCD): a stress point in the middle of the brick read along x, and a
    ' displacement point near node 7 read vertically, both of load case 1; the query places them
    ' on the road (SetCD_JF) and takes their results from the model (CDJS), less self-weight.
    <Fact>
    Public Sub MeasuringPointsTakeStressAndDisplacementOfTheirCase()
        Dim dir = AnalysisTests.NewDir()
        AnalysisTests.WriteBrickResult(Project(dir))
        ALTAVEL.mainprog.CDZS = 2
        ALTAVEL.Assistance.GKCD = {0, 2}
        ReDim ALTAVEL.mainprog.CedianXXD(2, 4), ALTAVEL.mainprog.CedianXXI(2), ALTAVEL.mainprog.CedianXXG(2), ALTAVEL.mainprog.CedianXXS(2)
        ' stake, offset, deck distance, transverse and horizontal angle
        For j = 0 To 4
            ALTAVEL.mainprog.CedianXXD(1, j) = {0.5, -0.5, 0.5, 0, 0}(j)
            ALTAVEL.mainprog.CedianXXD(2, j) = {0.9, -0.9, 0.9, 0, 90}(j)
        Next
        ALTAVEL.mainprog.CedianXXI(1) = 1 : ALTAVEL.mainprog.CedianXXI(2) = 2
        ALTAVEL.mainprog.CedianXXG(1) = 1 : ALTAVEL.mainprog.CedianXXG(2) = 1
        ALTAVEL.mainprog.CedianXXS(1) = "S1" : ALTAVEL.mainprog.CedianXXS(2) = "D1"
        Dim drv As New DialogDriver, r As New ALTAVEL.ShowResult3D
        Try
            r.Show()
            r.jieduanhao.SelectedIndex = 1
            MainFormTest.Press(r.ButtonCD)
            ' the stress point: X stress of the cut through the middle, -750 to -3750 kPa, in MPa;
            ' the displacement point: node 7, 7 mm down
            Assert.Equal({-2.25!, -7.0!}, {ALTAVEL.mainprog.CedianRes(1), ALTAVEL.mainprog.CedianRes(2)})
            Assert.Equal(2, r.DataGridViewCD.Rows.Count)
            Assert.Equal({"S1", "0.5", "0.5", "0.5"}, {1, 9, 10, 11}.Select(Function(c) CStr(r.DataGridViewCD.Rows(0).Cells(c).Value)))
            ' 三维测点: the point chosen in the table is shown as a sphere of the radius given
            MainFormTest.ClickCell(r.DataGridViewCD, 1, 0)
            r.CD3D_TextBox.Text = "0.05"
            r.CDShow.Checked = True
            Dim ball = r.ProgressBar.entities.Values.OfType(Of openglFramework.Sphere)().Single(Function(b) b.Visible)
            Assert.Equal({0.5!, 0.5!, 0.5!, 0.05!}, {ball.X, ball.Y, ball.Z, ball.Radius})
            Assert.Empty(drv.Messages)
        Finally
            r.Dispose()
            drv.Dispose()
        End Try
    End Sub

    ' An OpenSees result (BLTS) of a model with no truss or solid, such as a grillage: the script
    ' writes no element heading, so the blank line before the step count ends the node block, and
    ' the elements are read on from the same file.
    <Fact>
    Public Sub NodeBlockEndedByABlankLineLeavesTheFileToTheElements()
        Dim out = Project(AnalysisTests.NewDir())
        AnalysisTests.WriteBrickResult(out)
        Dim w = IO.File.ReadAllLines(out).ToList()
        w.RemoveRange(w.FindIndex(Function(l) l.StartsWith("ELEMENT")), 3)
        IO.File.WriteAllLines(out, w)
        Using drv As New DialogDriver
            ALTAVEL.Assistance.Initialhcl()
            ALTAVEL.Assistance.ReadEleandNodeinfor_OS()
            Assert.Equal(8, ALTAVEL.Assistance.curElement.NodeList.Count)
            Assert.Empty(drv.Messages)
            Assert.True(ALTAVEL.Assistance.IsReadsucc)
        End Using
    End Sub

    ' The window shown: its 3D view, laid out after it was made, draws the model over its whole
    ' area (MidnightBlue around it), none of it left undrawn.
    <Fact>
    Public Sub ResultWindowDrawsItsViewOnceShown()
        AnalysisTests.WriteBrickResult(Project(AnalysisTests.NewDir()))
        ' placed at the screen's corner: a default-placed window may reach past the screen, which X can't copy
        Dim r As New ALTAVEL.ShowResult3D With {.StartPosition = FormStartPosition.Manual, .Location = Drawing.Point.Empty}
        Try
            r.Show()
            For i = 1 To 5
                Application.DoEvents()
                Threading.Thread.Sleep(50)
            Next
            Dim v = r.ProgressBar, black = 0, blue = 0, model = 0
            Using b As New Drawing.Bitmap(v.Width, v.Height)
                Using g = Drawing.Graphics.FromImage(b)
                    g.CopyFromScreen(v.PointToScreen(Drawing.Point.Empty), Drawing.Point.Empty, b.Size)
                End Using
                For x = 0 To b.Width - 1 Step 4
                    For y = 0 To b.Height - 1 Step 4
                        Select Case b.GetPixel(x, y).ToArgb()
                            Case Drawing.Color.Black.ToArgb() : black += 1
                            Case Drawing.Color.MidnightBlue.ToArgb() : blue += 1
                            Case Else : model += 1
                        End Select
                    Next
                Next
            End Using
            ' the model fills much of the view, with MidnightBlue around it (an undrawn view, black
            ' or grey, has none); black is only the text (title, legend, labels), whose length moves
            ' with the title's version and time: an undrawn black view is nearly all black
            Dim samples = black + blue + model
            Assert.True(v.Width > 400 AndAlso black < samples \ 20 AndAlso blue > samples \ 10 AndAlso model > samples \ 4, black & " black, " & blue & " blue, " & model & " other")
        Finally
            r.Dispose()
        End Try
    End Sub

    ' 积分查询 (ButtonJF) of region 2, across the brick at stake 0.5 (offsets 0 to -1, deck
    ' distances 0 to 1): the X stress of load case 1 less self-weight falls linearly from -750 to
    ' -3750 kPa over the cut, so the axial force is -2.25 MN. A click on its row (section cut)
    ' draws that cut, coloured by X stress, in the section view. Region 3, above the brick
    ' (deck distances 1 to 2), only touches its top face: it cuts no cell, as the query tells.
    <Fact>
    Public Sub IntegrationRegionGivesTheSectionForceAndCut()
        Dim dir = AnalysisTests.NewDir()
        AnalysisTests.WriteBrickResult(Project(dir))
        ALTAVEL.mainprog.JFQYZS = 3
        ReDim ALTAVEL.mainprog.JFQYXXD(3, 5), ALTAVEL.mainprog.JFQYXXS(3)
        For j = 0 To 5
            ALTAVEL.mainprog.JFQYXXD(1, j) = {0.25, 0.25, 0, -1, 0, 1}(j)
            ALTAVEL.mainprog.JFQYXXD(2, j) = {0.5, 0.5, 0, -1, 0, 1}(j)
            ALTAVEL.mainprog.JFQYXXD(3, j) = {0.5, 0.5, 0, -1, 1, 2}(j)
        Next
        ALTAVEL.mainprog.JFQYXXS(1) = "quarter" : ALTAVEL.mainprog.JFQYXXS(2) = "mid" : ALTAVEL.mainprog.JFQYXXS(3) = "top"
        Dim drv As New DialogDriver, r As New ALTAVEL.ShowResult3D
        Try
            r.Show()
            Assert.Equal("1-3", r.TextBoxJF.Text)
            r.jieduanhao.SelectedIndex = 1
            r.TextBoxJF.Text = "2-3"
            MainFormTest.Press(r.ButtonJF)
            Dim row = r.DataGridViewJF.Rows(0)
            Assert.Equal("mid", row.Cells(1).Value)
            Assert.Equal(-2.25, CDbl(row.Cells(2).Value), 3)
            MainFormTest.ClickCell(r.DataGridViewJF, 0, 0)
            Assert.Equal(1, r.TabControlTX.SelectedIndex)
            ' the cut is marked on the model at x = 0.5
            Assert.Equal(0.5!, r.ProgressBar.entities.Values.OfType(Of openglFramework.TriangularFace)().Last()._n1.PosOrigin.x, 3)
            Assert.Equal(2, r.OpenGLDuanMian.entities.Values.OfType(Of openglFramework.TriangularFace)().Count())
            Assert.Equal({-0.5, -4.0}, {r.OpenGLDuanMian.StressMax, r.OpenGLDuanMian.StressMin})
            Assert.Equal({"截面内力计算有误！没有获得剖分三角形单元", "3截面内力积分计算错误!"}, drv.Messages)
            ' a later query reaches a region that the first did not ask for, and one it did
            r.TextBoxJF.Text = "1-2"
            MainFormTest.Press(r.ButtonJF)
            Assert.Equal({-2.25, -2.25}, {CDbl(r.DataGridViewJF.Rows(0).Cells(2).Value), CDbl(r.DataGridViewJF.Rows(1).Cells(2).Value)})
            Assert.Equal(2, drv.Messages.Count)
        Finally
            r.Dispose()
            drv.Dispose()
        End Try
    End Sub

    ' The brick of WriteBrickResult with the mode shapes of a modal run (Input_OpenSees, JSFANGAN
    ' 1) in place of its load cases: mode m moves node i by m * i mm along z. A buckling run is
    ' told by the solver's echo of its analysis type, (IEIG) = 3, before the mode count.
    Private Shared Sub WriteBrickModes(ByVal file As String, ByVal buckling As Boolean)
        AnalysisTests.WriteBrickResult(file)
        Dim w = IO.File.ReadAllLines(file).TakeWhile(Function(l) Not l.StartsWith("NUMBER OF TIME STEPS")).ToList()
        If buckling Then w.Add("EIGENVALUE ANALYSIS TYPE . . . . . . . . . . .(IEIG)     =  3")
        w.AddRange({"NUMBER OF TIME STEPS . . . . . . . . . . . .(NMODE)    =  2", "", " F R E Q U E N C I E S ", "",
                    "FREQUENCY NUMBER            FREQUENCY (RAD/SEC)           FREQUENCY (CYCLES/SEC)           PERIOD (SECONDS)",
                    " 1   10.0   1.5915   0.6283", " 2   20.0   3.1831   0.3142", ""})
        For m = 1 To 2
            w.AddRange({String.Format("M O D E  S H A P E  N O .   {0}            (FREQUENCY ={1})", m, 1.5915 * m), "", "  D I S P L A C E M E N T S", "",
                        "NODE             X-DISPLACEMENT    Y-DISPLACEMENT    Z-DISPLACEMENT    X-ROTATION    Y-ROTATION    Z-ROTATION", ""})
            For i = 1 To 8
                w.Add(String.Format("node {0,5} 0.000000E+00 0.000000E+00 {1:E6} 0.000000E+00 0.000000E+00 0.000000E+00 ", i, 0.001 * m * i))
            Next
            w.Add("")
        Next
        IO.File.WriteAllLines(file, w)
    End Sub

    ' A modal result opens on 模态图, mode 1, coloured by its shape (in mm); 2 in the mode list
    ' reads and shows mode 2. A buckling result shows 屈曲 shapes for the stress items.
    <Fact>
    Public Sub ModeAndBucklingShapesAreColouredByMode()
        Dim dir = AnalysisTests.NewDir()
        Dim out = Project(dir)
        ALTAVEL.mainprog.ZhenXingNumber = 4
        WriteBrickModes(out, False)
        Dim drv As New DialogDriver, r As New ALTAVEL.ShowResult3D
        Try
            r.Show()
            Assert.Equal(2, r.jieduanhao.Items.Count)
            Assert.StartsWith("Modal Type=1  F=1.592", r.ProgressBar.TypeNote)
            Assert.Equal({8.0, 1.0}, {Math.Round(r.ProgressBar.StressMax, 3), Math.Round(r.ProgressBar.StressMin, 3)})
            r.jieduanhao.SelectedIndex = 1
            Assert.StartsWith("Modal Type=2  F=3.183", r.ProgressBar.TypeNote)
            Assert.Equal(16.0, r.ProgressBar.StressMax, 3)
            Assert.Equal(0.016!, ALTAVEL.Assistance.curElement.NodeList(8).ModalValues(2).z, 5)
            r.Dispose()

            WriteBrickModes(out, True)
            r = New ALTAVEL.ShowResult3D
            r.Show()
            Assert.Equal({2, 0}, {ALTAVEL.Assistance.QQZS, ALTAVEL.Assistance.MTZS})
            Assert.Equal("屈曲:", r.Label12.Text)
            Assert.StartsWith("Buckling Type=1", r.ProgressBar.TypeNote)
            r.jieduanhao.SelectedIndex = 1
            Assert.StartsWith("Buckling Type=2", r.ProgressBar.TypeNote)
            Assert.Equal(16.0, r.ProgressBar.StressMax, 3)
            Assert.Equal(0.016!, ALTAVEL.Assistance.curElement.NodeList(8).BucklingValues(2).z, 5)
            Assert.Empty(drv.Messages)
        Finally
            r.Dispose()
            drv.Dispose()
        End Try
    End Sub
    ' A JFDJ result file (the solver Kongzhi's JFDJCAL runs) of a grillage beam: two beam
    ' elements 1-2-3 along x with reference node 4, self-weight and one load case. Beam end
    ' forces are 1 kN (and 1 kN m) under self-weight; with the load case element e carries
    ' 10 e kN more at end I and 20 e at end J in every component.
    Private Shared Sub WriteBeamResult(ByVal file As String)
        Dim w As New List(Of String) From {"          J F D J   STATIC ANALYSIS", " NUMBER OF TIME STEPS . . . . . . . . . . . .(NSTE)    =        2",
            " GENERATED NODAL DATA", "", " NODE      BOUNDARY CONDITION CODES                     NODAL POINT COORDINATES", ""}
        For i = 1 To 4
            w.Add(String.Format("{0,5}     0    0    0    0    0    0    0    0    0    0    0    0    0 {1,10:F3} {2,10:F3} {3,10:F3}", i, If(i < 4, 5 * (i - 1), 0), If(i < 4, 0, 1), 0))
        Next
        w.AddRange({"", " EQUATION NUMBERS", " E L E M E N T   G R O U P ........................... =      1", " E L E M E N T   D E F I N I T I O N",
                    " ELEMENT TYPE ( NPAR(1) ) . . . . . . . . . . . =     4", "", " SECTION TYPE R-INERTIA S-INERTIA T-INERTIA AREA",
                    "    1  0.1  0.2  0.3  0.5", "", " E L E M E N T   I N F O R M A T I O N", "", "", "", "", "",
                    "    1    1    2    4    1    0    0    0    0    0    0", "    2    2    3    4    1    0    0    0    0    0    0", "",
                    " TOTAL SYSTEM DATA", " * E N D   O F   D A T A   P R I N T *"})
        For stp = 1 To 2
            w.AddRange({"", " P R I N T O U T   F O R   T I M E   S T E P   " & stp, "", "  D I S P L A C E M E N T S", "", " NODE   X   Y   Z   XX   YY   ZZ"})
            For i = 1 To 4
                w.Add(String.Format("{0,5} 0.0 0.0 {1:E6} 0.0 0.0 0.0", i, -0.001 * (1 + (stp - 1) * i)))
            Next
            w.AddRange({"", " S T R E S S   C A L C U L A T I O N S   F O R   B E A M   E L E M E N T S", ""})
            For el = 1 To 2
                w.Add(String.Format("{0,5}   I" & Replace(Space(6), " ", " {1}"), el, 1 + (stp - 1) * 10 * el))
                w.Add(String.Format("        J" & Replace(Space(6), " ", " {0}"), 1 + (stp - 1) * 20 * el))
            Next
        Next
        IO.File.WriteAllLines(file, w)
    End Sub

    ' A grillage (梁格) result: the selector offers the beam forces, the first (X方向剪力) is
    ' shown for self-weight; 工况1 shows the forces of the case less self-weight (10 to 40 kN).
    <Fact>
    Public Sub GrillageResultIsColouredByBeamForce()
        Dim dir = AnalysisTests.NewDir()
        WriteBeamResult(Project(dir))
        ALTAVEL.mainprog.LISANFA = 0
        Dim drv As New DialogDriver, r As New ALTAVEL.ShowResult3D
        Try
            r.Show()
            Assert.Equal(2, ALTAVEL.Assistance.curElement.BeamList.Count)
            Assert.Equal({"X方向剪力", "Y方向剪力", "轴力", "绕X轴弯矩", "绕Y轴弯矩", "扭矩", "位移云图", "模态图"}, r.cboxAimstress.Items.Cast(Of String)())
            Assert.StartsWith("R_FORCE(MPa)  Deadweight", r.ProgressBar.TypeNote)
            Assert.Equal({1.0, 1.0}, {r.ProgressBar.StressMax, r.ProgressBar.StressMin})
            r.jieduanhao.SelectedIndex = 1
            Assert.StartsWith("R_FORCE(MPa)  Cond 1", r.ProgressBar.TypeNote)
            Assert.Equal({40.0, 10.0}, {r.ProgressBar.StressMax, r.ProgressBar.StressMin})
            r.cboxAimstress.SelectedIndex = 2
            Assert.StartsWith("T_FORCE(MPa)  Cond 1", r.ProgressBar.TypeNote)
            Assert.Equal({40.0, 10.0}, {r.ProgressBar.StressMax, r.ProgressBar.StressMin})
            Assert.Empty(drv.Messages)
        Finally
            r.Dispose()
            drv.Dispose()
        End Try
    End Sub

    ' The window's own readers read past blank lines: the nodal block (NodesReadOUTFile), blank
    ' lines around its heading, gives the four nodes of the grillage with their coordinates, and
    ' the element group (ReadSolidserie), after blank lines, is found.
    <Fact>
    Public Sub ResultWindowReadersReadPastBlankLines()
        Dim file = Path.Combine(AnalysisTests.NewDir(), "bridge.out")
        WriteBeamResult(file)
        ALTAVEL.Assistance.curElement = New openglFramework.Bridge3DShow
        Dim drv As New DialogDriver, r As New ALTAVEL.ShowResult3D
        Try
            GetType(ALTAVEL.ShowResult3D).GetMethod("NodesReadOUTFile", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(r, {file})
            Dim nodes = ALTAVEL.Assistance.curElement.NodeList
            Assert.Equal(4, nodes.Count)
            Assert.Equal({10.0!, 1.0!}, {nodes(3).PosOrigin.x, nodes(4).PosOrigin.y})
            GetType(ALTAVEL.ShowResult3D).GetMethod("ReadSolidserie", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(r, {file})
            Assert.Equal({1}, ALTAVEL.Assistance.curElement.SeriesList.Keys)
            Assert.Empty(drv.Messages)
        Finally
            r.Dispose()
            drv.Dispose()
        End Try
    End Sub
End Class
