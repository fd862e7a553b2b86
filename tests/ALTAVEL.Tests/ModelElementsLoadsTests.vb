Imports System.Windows.Forms

' Elements, editing, loads and measuring points, and the bridge-type assistants, run
' behind the licence and login checks: MainForm is built without its Load.
Public Class ModelElementsLoadsTests
    Inherits MainFormTest

    ' The messages shown, less the 3D modelling module's licence refusal (the check stays in
    ' force: the screens go on without the solid mesh).
    Private Function Said() As String()
        Return drv.Messages.Where(Function(m) Not m.Contains("三维建模模块未经授权")).ToArray()
    End Function

    ' The edition set by VersionIntial leaves the 建模助手 group out (IsAddAss, isAddBeam False):
    ' tests begin behind that, with the group AddModelass builds for an edition that has it.
    Private Shared Sub AddAssistants(f As ALTAVEL.MainForm)
        ALTAVEL.mainprog.IsAddAss = True
        ALTAVEL.mainprog.isAddBeam = True
        GetType(ALTAVEL.MainForm).GetMethod("AddModelass", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(f, Nothing)
    End Sub

    Private Shared Function Field(Of T)(o As Object, name As String) As T
        Dim ty As Type = o.GetType()
        While ty IsNot Nothing
            Dim fi = ty.GetField(name, Reflection.BindingFlags.Instance Or Reflection.BindingFlags.Public Or Reflection.BindingFlags.NonPublic)
            If fi IsNot Nothing Then Return CType(fi.GetValue(o), T)
            ty = ty.BaseType
        End While
        Throw New MissingFieldException(o.GetType().Name, name)
    End Function

    ' 梁桥 (setupbeambridge): the continuous-beam dialog takes spans 20+30+20 with a 2 m x 1 m
    ' concrete rectangle; on Confirm the model holds its 14 deck elements and 4 supports, 1 m deep,
    ' the material's modulus in MPa, and the deck element screen opens on them.
    <Fact>
    Public Sub BeamBridgeAssistantCopiesTheThreeSpanBeam()
        ' The library screen adds its first standard material (C30, 3.0E+07 kN/m²), then its first
        ' section type (矩形, 2 m x 1.2 m) with H set to 1 m in its property grid.
        drv.Answer(Of BRD.frmMaterialAndSection)(
            Sub(m)
                Field(Of Button)(m, "btnAddMaterial").PerformClick()
                m.Close()
            End Sub)
        drv.Answer(Of BRD.frmMaterialAndSection)(
            Sub(m)
                Dim s = Field(Of PropertyGrid)(m, "propertyGridSection").SelectedObject
                System.ComponentModel.TypeDescriptor.GetProperties(s)("H").SetValue(s, 1.0!)
                Field(Of Button)(m, "btnAddSection").PerformClick()
                m.Close()
            End Sub)
        drv.Answer(Of BRD.frmManyContinuous)(
            Sub(d)
                Field(Of TextBox)(d, "txtSpanArrange").Text = "20,30,20"
                Field(Of TextBox)(d, "txtMaxUL").Text = "5"
                Field(Of Button)(d, "btnMaterial").PerformClick()
                Field(Of Button)(d, "btnSection").PerformClick()
                Dim dgv = Field(Of DataGridView)(d, "dgvSpanSet")
                dgv.Rows(3).Cells(2).Value = d.fmas.SelectedMaterials(0).GetID_Name()
                dgv.Rows(3).Cells(3).Value = d.fmas.SelectedSections(0).GetID_Name()
                Field(Of Button)(d, "btnConfirm").PerformClick()
            End Sub)
        AddAssistants(f)
        ClickItem(f, "梁桥")
        Assert.True(drv.Done)
        Assert.Empty(Said())
        Assert.Equal(14, ALTAVEL.mainprog.JED)
        Assert.Equal(4, ALTAVEL.mainprog.JLB)
        Assert.Equal(18, ALTAVEL.mainprog.JE1)
        Assert.Equal(15, ALTAVEL.mainprog.JEOR(14, 2))
        Assert.Equal(5.0!, CSng(ALTAVEL.mainprog.SXZ(1, 5)))
        Assert.Equal(30000.0!, CSng(ALTAVEL.mainprog.SEG(1, 1)))
        Assert.Equal({-1.0!, -1.0!}, {CSng(ALTAVEL.mainprog.SXZ(1, 4)), CSng(ALTAVEL.mainprog.SXZ(1, 8))})
        Assert.Equal(50.0!, CSng(ALTAVEL.mainprog.SXZ(17, 1)))
        Assert.Equal(11, ALTAVEL.mainprog.JLBR(3, 1))
        Assert.Equal(70.0!, CSng(ALTAVEL.mainprog.YXXJZZD))
        Assert.Single(f.MdiChildren.OfType(Of ALTAVEL.qiaomianxi)())   ' opened on the hidden main window
    End Sub

    ' 桥面系单元 (qiaomianxi): the one-span deck of 10 m is cut into 4 elements; 保存 (Command3)
    ' checks and takes the deck, elements chained node to node.
    <Fact>
    Public Sub DeckElementsScreenTakesElementCount()
        NewProject()
        Dim q = Open(Of ALTAVEL.qiaomianxi)("桥面系单元")
        Assert.Equal("1", q.Text1.Text)
        q.Text1.Text = "4"
        q.danyuanxinxi.Rows(0).Cells(7).Value = "2.5"
        Press(q.Command3)
        Assert.Equal({"当前页面数据已经保存 !"}, Said())
        Assert.Equal(4, ALTAVEL.mainprog.JED)
        Assert.Equal(5, ALTAVEL.mainprog.JEOR(4, 2))
        Assert.Equal(10.0!, CSng(ALTAVEL.mainprog.SXZ(4, 5)))
    End Sub

    ' An edit on the deck screen with a count of 0 elements, then closed and saved (Yes): the save
    ' refuses the count, so the screen stays open on the edit and the deck is kept.
    <Fact>
    Public Sub RefusedSaveOnCloseKeepsTheDeckScreenOpen()
        NewProject()
        Dim q = Open(Of ALTAVEL.qiaomianxi)("桥面系单元")
        Key(q.danyuanxinxi, Keys.D2)
        q.Text1.Text = "0"
        q.Close()
        Assert.Equal({"是否保存桥面系信息当前所做的修改?", "桥面系单元数 0 不得超出系统容许值范围 1 ～ 2000，请调整 ！"}, Said())
        Assert.False(q.IsDisposed)
        Assert.Equal(1, ALTAVEL.mainprog.JED)
    End Sub

    ' 定义工况 (GkDef): one case, the moment at the j end of deck element 1, typed into the grid;
    ' 保存 takes the case into the model.
    Private Sub DefineCase()
        Dim g = Open(Of ALTAVEL.GkDef)("定义工况")
        g.Text1.Text = "1"
        Key(g.Text1, Keys.Enter)
        Dim row = g.GKDY.Rows(0)
        row.Cells(1).Value = "桥面系"
        row.Cells(2).Value = "1"
        row.Cells(3).Value = "2"
        row.Cells(4).Value = "负弯矩"
        row.Cells(5).Value = "车辆荷载"
        row.Cells(6).Value = "支点负弯矩"
        Press(g.Command3)
        Assert.Equal({"当前页面数据已经保存 !"}, Said())
        drv.Messages.Clear()
    End Sub

    ' 定义设计荷载 (SJHezai): n points of the lateral distribution (Text3, Enter), cell (r, c)
    ' typed as given; 确定 (Ok) takes them.
    Private Function DesignLoad(n As Integer, cell As Func(Of Integer, Integer, String)) As ALTAVEL.SJHezai
        Dim j = Open(Of ALTAVEL.SJHezai)("定义设计荷载")
        j.ComboBoxCDHZ.SelectedIndex = 0
        j.Text3.Text = CStr(n)
        Key(j.Text3, Keys.Enter)
        For r = 1 To n
            For c = 1 To 6
                j.HXFBXS.Rows(r - 1).Cells(c).Value = cell(r, c)
            Next
        Next
        Press(j.Ok)
        Return j
    End Function

    ' The 汽-20 vehicle of the base; 保存 says the page is saved.
    Private Function DefineSavedVehicle() As ALTAVEL.SYhezaiDef
        Dim y = DefineVehicle()
        Assert.Equal({"当前页面数据已经保存 !"}, Said())
        drv.Messages.Clear()
        Return y
    End Function

    <Fact>
    Public Sub LoadCaseScreenDefinesACase()
        NewProject()
        DefineCase()
        Assert.Equal(1, ALTAVEL.mainprog.HZGKZS)
        Assert.Equal({0, 1, 2, 0}, {ALTAVEL.mainprog.JTST(1, 1), ALTAVEL.mainprog.JTST(1, 2), ALTAVEL.mainprog.JTST(1, 3), ALTAVEL.mainprog.JTST(1, 4)})
        Assert.Equal(2, CInt(ALTAVEL.Assistance.ZF(1)))
        Assert.Equal("车辆荷载", ALTAVEL.Assistance.HZGKFS(1))
    End Sub

    <Fact>
    Public Sub TestLoadScreenTakesAVehiclePreset()
        NewProject()
        Dim y = DefineSavedVehicle()
        Assert.Equal(1, ALTAVEL.mainprog.QCLXZS)
        Assert.Equal({70.0!, 130.0!}, {CSng(ALTAVEL.mainprog.QCLXD(1, 2)), CSng(ALTAVEL.mainprog.QCLXD(1, 4))})
        Assert.Equal(2, ALTAVEL.mainprog.QCLXI(1))
        Assert.Equal("20", y.QCLX.Rows(0).Cells(11).Value.ToString())
    End Sub

    ' 试验荷载布置 (HZ): the case gets one vehicle of the defined type; Enter fills its row with
    ' the defaults, the position is typed in and 保存 (Button4) takes the layout.
    Private Function PlaceVehicle() As ALTAVEL.HZ
        NewProject()
        DefineCase()
        DefineSavedVehicle()
        Dim h = Open(Of ALTAVEL.HZ)("试验荷载布置")
        h.Text1.Text = "1"
        Key(h, Keys.Enter)
        Assert.Equal("向前", h.QCHZXX.Rows(0).Cells(2).Value)
        h.QCHZXX.Rows(0).Cells(3).Value = "4.5"
        Assert.Equal("保存", h.Button4.Text)
        Press(h.Button4)
        Assert.Equal({"当前页面数据已经保存 !"}, Said())
        drv.Messages.Clear()
        Return h
    End Function

    <Fact>
    Public Sub TestLoadLayoutPlacesTheVehicle()
        PlaceVehicle()
        Assert.Equal(1, ALTAVEL.mainprog.QCHZS(1))
        Assert.Equal(1, ALTAVEL.mainprog.QCHZXXI(1, 1, 1))
        Assert.Equal(-1, ALTAVEL.mainprog.QCHZXXI(1, 2, 1))
        Assert.Equal(4.5!, CSng(ALTAVEL.mainprog.QCHZXXD(1, 1, 1)))
    End Sub

    ' 智能布车 向前, no median (QJJS2), behind the GQJS run that the dongle check refuses: the
    ' influence line and the design value are set as SYhzjs leaves them, the peak positions as
    ' ZWPX does. One vehicle a row: two give exactly the band's top (1.0) on both sides of the
    ' case's section, and no peak from row 3 to 19 lies beyond it; the refined layout keeps the
    ' second vehicle and adds one at the next row's peak (3), where the line is 0.95: in the band.
    <Fact>
    Public Sub PeakPlacementForwardFallsBackToTheNextRow()
        Dim h = PlaceVehicle()
        Dim flags = Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic
        Dim d = ALTAVEL.mainprog.QCLXD
        Dim bm = (ALTAVEL.mainprog.SXZ(1, 5) + ALTAVEL.mainprog.SXZ(1, 6)) / 2
        Dim z(20) As Single
        For r = 3 To 19 : z(r) = bm - 30 : Next
        z(1) = bm - 12 : z(2) = bm + 2 : z(20) = bm + 20
        GetType(ALTAVEL.HZ).GetField("ZWSX", flags).SetValue(h, z)
        GetType(ALTAVEL.HZ).GetField("J1", flags).SetValue(h, 4)
        ALTAVEL.mainprog.xbj1 = {0, bm - 100, bm - 20, bm - 15, bm + 100}
        ALTAVEL.mainprog.ybj1 = {0, 0.95!, 0.95!, 1, 1}
        ALTAVEL.Assistance.QCLS(1) = 1
        ALTAVEL.Assistance.SJHZLXS = 1
        ALTAVEL.Assistance.SJHZZ(1, 1) = 2 * (d(1, 2) + d(1, 4) + d(1, 6) + d(1, 8) + d(1, 10))
        h.ComboBox1.Text = "向前" : h.TextBox1.Text = "0.95" : h.TextBox2.Text = "1"
        GetType(ALTAVEL.HZ).GetMethod("QJJS2", flags).Invoke(h, Nothing)
        ALTAVEL.Assistance.SJHZLXS = 0
        Dim qcc = d(1, 3) + d(1, 5) + d(1, 7) + d(1, 9)
        Assert.Empty(Said())
        Assert.Equal(2, ALTAVEL.mainprog.QCHZS(1))
        Assert.Equal({z(2) + qcc, z(3) + qcc}, {ALTAVEL.mainprog.QCHZXXD(1, 1, 1), ALTAVEL.mainprog.QCHZXXD(2, 1, 1)})
    End Sub

    ' 复制 on the layout (Copy): the vehicle is copied after itself, moved 10 m along the
    ' bridge; 保存 takes both.
    <Fact>
    Public Sub LayoutCopyTranslatesTheVehicle()
        Dim h = PlaceVehicle()
        drv.Answer(Of ALTAVEL.Copy)(
            Sub(c)
                Assert.Equal({"1", "1", "1"}, {c.Text1.Text, c.Text2.Text, c.Text3.Text})
                c.Text4.Text = "10"
                c.Command1.PerformClick()
            End Sub)
        Press(h.Button3)
        Assert.True(drv.Done)
        Assert.Equal("2", h.Text1.Text)
        Press(h.Button4)
        Assert.Equal({"当前页面数据已经保存 !"}, Said())
        Assert.Equal(2, ALTAVEL.mainprog.QCHZS(1))
        Assert.Equal(14.5!, CSng(ALTAVEL.mainprog.QCHZXXD(2, 1, 1)))
        Assert.Equal(-1, ALTAVEL.mainprog.QCHZXXI(2, 2, 1))
    End Sub

    ' 复制 of rows 1 to 2 after row 1 (the target inside the source range): row 3 takes the
    ' second source row (14.5), not the copy of row 1 just written over row 2.
    <Fact>
    Public Sub LayoutCopyIntoItsOwnRangeKeepsEachSourceRow()
        Dim h = PlaceVehicle()
        drv.Answer(Of ALTAVEL.Copy)(
            Sub(c)
                c.Text4.Text = "10"
                c.Command1.PerformClick()
            End Sub)
        Press(h.Button3)
        drv.Answer(Of ALTAVEL.Copy)(
            Sub(c)
                c.Text2.Text = "2"
                c.Text3.Text = "1"
                c.Command1.PerformClick()
            End Sub)
        Press(h.Button3)
        Assert.True(drv.Done)
        Assert.Equal("3", h.Text1.Text)
        Assert.Equal({"4.500", "14.500"}, {h.QCHZXX.Rows(1).Cells(3).Value, h.QCHZXX.Rows(2).Cells(3).Value})
    End Sub

    ' JBTOJZL (run by every backup) spreads each basic load of a case over virtual beams, one
    ' per unit step: load 1 (x 0-1, y 0-1) fills rows 1-4 and load 2 (x 5-6, y given 3 to 2)
    ' rows 5-8 from y 2, each beam with value * dx * dy / its own beam count.
    <Fact>
    Public Sub EveryBasicLoadOfACaseBecomesVirtualBeams()
        ALTAVEL.mainprog.HZGKZS = 1
        ALTAVEL.Assistance.JBHZZS = {0, 2}
        ReDim ALTAVEL.Assistance.JBHZXXD(100, 4, 1)
        For Each r In {({1, 8, 0, 1, 0, 1}), ({2, 6, 5, 6, 3, 2})}
            For c = 0 To 4
                ALTAVEL.Assistance.JBHZXXD(r(0), c, 1) = r(c + 1)
            Next
        Next
        ALTAVEL.Assistance.JBTOJZL()
        Assert.Equal(8, ALTAVEL.Assistance.JZZLS00(1))
        Assert.Equal({0!, 0!, 2.0!}, {ALTAVEL.Assistance.JZZLXXD00(1, 0, 1), ALTAVEL.Assistance.JZZLXXD00(1, 1, 1), ALTAVEL.Assistance.JZZLXXD00(1, 3, 1)})
        Assert.Equal({5.0!, 2.0!, 1.5!}, {ALTAVEL.Assistance.JZZLXXD00(5, 0, 1), ALTAVEL.Assistance.JZZLXXD00(5, 1, 1), ALTAVEL.Assistance.JZZLXXD00(5, 3, 1)})
        Assert.Equal({6.0!, 3.0!}, {ALTAVEL.Assistance.JZZLXXD00(8, 0, 1), ALTAVEL.Assistance.JZZLXXD00(8, 1, 1)})
    End Sub

    ' 整体偏移 (→) on the distributed-load table (ww 305): the lateral columns 3 and 4 move by
    ' the offset, and the load keeps its positions along the bridge (columns 1 and 2).
    <Fact>
    Public Sub WholeOffsetMovesDistributedLoadsAcross()
        Dim h = PlaceVehicle()
        ALTAVEL.Assistance.JBHZZS(1) = 1
        Dim d = ALTAVEL.Assistance.JBHZXXD
        d(1, 0, 1) = 5.0! : d(1, 1, 1) = 2.0! : d(1, 2, 1) = 8.0! : d(1, 3, 1) = -1.0! : d(1, 4, 1) = 1.0!
        ALTAVEL.mainprog.ww = 305
        h.PYFS.Text = "整体偏移"
        h.Text6.Text = "0.5"
        Press(h.Button7)
        Assert.Empty(Said())
        Assert.Equal({2.0!, 8.0!, -0.5!, 1.5!}, {d(1, 1, 1), d(1, 2, 1), d(1, 3, 1), d(1, 4, 1)})
    End Sub

    ' 还原 on the layout (Button1): on a Yes the page goes back to the one last saved, without
    ' the copied vehicle.
    <Fact>
    Public Sub LayoutRestoreGoesBackToTheSavedPage()
        Dim h = PlaceVehicle()
        drv.Answer(Of ALTAVEL.Copy)(
            Sub(c)
                c.Text4.Text = "10"
                c.Command1.PerformClick()
            End Sub)
        Press(h.Button3)
        Assert.Equal("2", h.Text1.Text)
        Assert.Equal("还原", h.Button1.Text)
        Press(h.Button1)
        Assert.Equal({"是否确定还原本页面数据？"}, Said())
        Assert.Equal("1", h.Text1.Text)
        Assert.Equal(1, h.QCHZXX.RowCount)
    End Sub

    ' 计算 on the layout (Button8, the load efficiency): the influence-line input for the case is
    ' written to the data folder (WINHR_DATA), and the GQJS run behind it is refused by the
    ' dongle check.
    <Fact>
    Public Sub LoadEfficiencyWritesInfluenceInputAndIsRefusedWithoutLicence()
        Dim h = PlaceVehicle()
        ALTAVEL.READWRITE.WritePrivateFileString("Compatibility", "WINHR_DATA", dir & "\", dir & "\ElmeBex.bmp")
        ALTAVEL.mainprog.ZDCCMODE = False
        Press(h.Button8)
        Assert.Equal({"本程序不能正常运行，可能是未授权或授权已到期，请与开发商联系获取授权！"}, Said())
        Assert.True(File.Exists(Path.Combine(dir, "GQJSD1.INP")))
    End Sub

    ' 效率计算 on the layout (Button10) with a span of 1000 m (计算跨径, as 定义设计荷载 takes it):
    ' the engine input refuses the span, and the calculation stops there.
    <Fact>
    Public Sub LoadEfficiencyStopsWhenTheEngineInputIsRefused()
        Dim h = PlaceVehicle()
        ALTAVEL.READWRITE.WritePrivateFileString("Compatibility", "WINHR_DATA", dir & "\", dir & "\ElmeBex.bmp")
        ALTAVEL.mainprog.CJSKJ = 1000
        Try
            Press(h.Button10)
            Assert.Equal({"计算跨径有误，不能大于999米！", "计算有误！"}, Said())
        Finally
            ALTAVEL.mainprog.CJSKJ = 0   ' no new project clears it
        End Try
    End Sub

    ' 测点布置 (Cedianbz): two displacement points for case 1, the second moved to station 5;
    ' 确定 (Command3) checks that they lie on the structure and stores them.
    <Fact>
    Public Sub MeasuringPointsArePlacedOnTheCase()
        NewProject()
        DefineCase()
        Dim c = Open(Of ALTAVEL.Cedianbz)("测点布置")
        c.GKCOMBOX.Text = "1"
        c.Text1.Text = "2"
        Key(c, Keys.Enter)
        Assert.Equal(2, c.CDBZXXB.RowCount)
        c.CDBZXXB.Rows(1).Cells(3).Value = "5"
        Press(c.Command3)
        Assert.Equal({"当前页面数据已经保存 !"}, Said())
        Assert.Equal(2, ALTAVEL.mainprog.CDZS)
        Assert.Equal(2, ALTAVEL.Assistance.GKCD(1))
        Assert.Equal({1, 1}, {ALTAVEL.mainprog.CedianXXG(1), ALTAVEL.mainprog.CedianXXG(2)})
        Assert.Equal(2, ALTAVEL.mainprog.CedianXXI(2))
        Assert.Equal(5.0!, CSng(ALTAVEL.mainprog.CedianXXD(2, 0)))
    End Sub

    ' 推荐工况 (Button1) on the 简支梁桥 deck of four elements fills three cases; 确定 takes them,
    ' and 测点布置 then places points on case 3 as on a typed case.
    <Fact>
    Public Sub MeasuringPointsArePlacedOnARecommendedCase()
        RecommendedCases()
        Assert.Equal({"是否自动推荐工况？", "当前页面数据已经保存 !"}, Said())
        drv.Messages.Clear()
        Assert.Equal(3, ALTAVEL.mainprog.HZGKZS)
        Dim c = Open(Of ALTAVEL.Cedianbz)("测点布置")
        c.GKCOMBOX.Text = "3"
        c.Text1.Text = "2"
        Key(c, Keys.Enter)
        Assert.Empty(Said())
        Assert.Equal(2, c.CDBZXXB.RowCount)
    End Sub

    ' 推荐工况 (Button1) on the 简支梁桥 deck of four elements, taken by 确定 (Command3).
    Private Function RecommendedCases() As ALTAVEL.GkDef
        NewProject()
        CutDeck("4", "2.5")
        drv.Messages.Clear()
        Dim g = Open(Of ALTAVEL.GkDef)("定义工况")
        g.ComboBox2.SelectedIndex = 0
        Press(g.Button1)
        Press(g.Command3)
        Return g
    End Function

    ' 删除 (Del_Btn) on the first of the three recommended cases: the per-case arrays drop that
    ' case with its grid row, two cases left in each.
    <Fact>
    Public Sub DeletedCaseRowShrinksThePerCaseArrays()
        Dim g = RecommendedCases()
        g.GKDY.CurrentCell = g.GKDY.Rows(0).Cells(1)
        ClickCell(g.GKDY, 1, 0)
        Press(g.Del_Btn)
        Assert.Equal(2, g.GKDY.RowCount)
        Assert.Equal({2, 2, 2, 2}, {UBound(ALTAVEL.Assistance.QCLS), UBound(ALTAVEL.mainprog.JZZLS), UBound(ALTAVEL.Assistance.HHZXL, 1), UBound(ALTAVEL.Assistance.SJHZZR, 1)})
    End Sub

    ' A point of case 2 turned to 应力 in the grid is that point (global 2): case 1's point
    ' keeps its type 位移.
    <Fact>
    Public Sub PointTypeChangedOnTheSecondCaseLeavesTheFirstCase()
        RecommendedCases()
        Dim c = Open(Of ALTAVEL.Cedianbz)("测点布置")
        For Each gk In {"1", "2"}
            c.GKCOMBOX.Text = gk
            c.Text1.Text = "1"
            Key(c, Keys.Enter)
            If gk = "2" Then c.CDBZXXB.Rows(0).Cells(2).Value = "应力"
            Press(c.Command3)
        Next
        Assert.Equal(2, ALTAVEL.mainprog.CDZS)
        Assert.Equal({2, 1}, {ALTAVEL.mainprog.CedianXXI(1), ALTAVEL.mainprog.CedianXXI(2)})
    End Sub

    ' 推荐工况 on 连续梁桥 runs the engine (GQJS), which the dongle check refuses: the model keeps
    ' its typed case and its design load of two lateral-factor points (1.0 at 0, 0.9 at 30).
    <Fact>
    Public Sub RefusedRecommendedCasesLeaveTheModel()
        NewProject()
        DefineCase()
        DesignLoad(2, Function(r, c) If(c = 6, CStr(30 * (r - 1)), If(r = 1, "1", "0.9")))
        Assert.Equal({"当前页面数据已经保存 !"}, Said())
        drv.Messages.Clear()
        ALTAVEL.READWRITE.WritePrivateFileString("Compatibility", "WINHR_DATA", dir & "\", dir & "\ElmeBex.bmp")
        Dim g = Open(Of ALTAVEL.GkDef)("定义工况")
        g.ComboBox2.SelectedIndex = 1
        Press(g.Button1)
        Assert.Equal({"是否自动推荐工况？", "本程序不能正常运行，可能是未授权或授权已到期，请与开发商联系获取授权！"}, Said())
        Assert.Equal({2, 11}, {ALTAVEL.mainprog.JVET, ALTAVEL.mainprog.JPQ(1)})
        Assert.Equal({1.0!, 0.9!, 30.0!}, {CSng(ALTAVEL.mainprog.SETA1(1, 1)), CSng(ALTAVEL.mainprog.SETA1(2, 5)), CSng(ALTAVEL.mainprog.SXET1(2))})
        Assert.Equal({1, 1, 2}, {ALTAVEL.mainprog.HZGKZS, ALTAVEL.mainprog.JTST(1, 2), CInt(ALTAVEL.Assistance.ZF(1))})
    End Sub

    ' 复制 on the deck screen (Fuzhi): element 1 is copied after itself, moved by the deck
    ' length (the dialog's defaults), which doubles the one-span deck.
    <Fact>
    Public Sub ElementCopyDoublesTheDeck()
        NewProject()
        Dim q = Open(Of ALTAVEL.qiaomianxi)("桥面系单元")
        drv.Answer(Of ALTAVEL.Fuzhi)(
            Sub(z)
                Assert.True(z.Option1.Checked)
                Assert.Equal("10.000", z.Text4.Text)
                z.Command1.PerformClick()
            End Sub)
        Press(q.Command9)
        Assert.True(drv.Done)
        Assert.Empty(Said())
        Assert.Equal(2, ALTAVEL.mainprog.JED)
        Assert.Equal({2, 3}, {ALTAVEL.mainprog.JEOR(2, 1), ALTAVEL.mainprog.JEOR(2, 2)})
        Assert.Equal({10.0!, 20.0!}, {CSng(ALTAVEL.mainprog.SXZ(2, 1)), CSng(ALTAVEL.mainprog.SXZ(2, 5))})
        Assert.Equal("2", q.Text1.Text)
    End Sub

    ' 复制 inside the deck: of four 2.5 m elements, element 1 is copied after itself moved by
    ' 2.5 m; elements 2 to 4 move along by 2.5 m, the last one (now element 5) included.
    <Fact>
    Public Sub ElementCopyInsideTheDeckMovesEveryLaterElement()
        NewProject()
        Dim q = CutDeck("4", "2.5")
        drv.Messages.Clear()
        drv.Answer(Of ALTAVEL.Fuzhi)(
            Sub(z)
                z.Text1.Text = "1" : z.Text2.Text = "1" : z.Text3.Text = "1" : z.Text4.Text = "2.5"
                z.Command1.PerformClick()
            End Sub)
        Press(q.Command9)
        Assert.True(drv.Done)
        Assert.Empty(Said())
        Assert.Equal(5, ALTAVEL.mainprog.JED)
        Assert.Equal({2.5!, 5.0!}, {CSng(ALTAVEL.mainprog.SXZ(2, 1)), CSng(ALTAVEL.mainprog.SXZ(2, 5))})
        Assert.Equal({10.0!, 12.5!}, {CSng(ALTAVEL.mainprog.SXZ(5, 1)), CSng(ALTAVEL.mainprog.SXZ(5, 5))})
    End Sub

    ' 合并 on the deck screen (Hbdy): of the deck cut into four 2.5 m elements, elements 1 and
    ' 2 (the dialog's defaults at element 1) become one 5 m element.
    <Fact>
    Public Sub ElementMergeJoinsTwoElements()
        NewProject()
        Dim q = CutDeck("4", "2.5")
        drv.Messages.Clear()
        drv.Answer(Of ALTAVEL.Hbdy)(
            Sub(h)
                Assert.Equal({"1", "2"}, {h.Text1.Text, h.Text2.Text})
                h.Command1.PerformClick()
            End Sub)
        Press(q.Command11)
        Assert.True(drv.Done)
        Assert.Empty(Said())
        Assert.Equal(3, ALTAVEL.mainprog.JED)
        Assert.Equal({0.0!, 5.0!, 7.5!}, {CSng(ALTAVEL.mainprog.SXZ(1, 1)), CSng(ALTAVEL.mainprog.SXZ(1, 5)), CSng(ALTAVEL.mainprog.SXZ(2, 5))})
        Assert.Equal("3", q.Text1.Text)
    End Sub

    ' Elements 1 to 3 merged, element 2 with tie beam -1 and element 4 with tie beam 1: element
    ' 4, now element 2, keeps its tie beam.
    <Fact>
    Public Sub ElementMergeMovesTheTieBeamOfTheNextElement()
        NewProject()
        Dim q = CutDeck("4", "2.5")
        q.danyuanxinxi.Rows(1).Cells(8).Value = "-1"
        q.danyuanxinxi.Rows(3).Cells(8).Value = "1"
        Press(q.Command3)
        drv.Messages.Clear()
        drv.Answer(Of ALTAVEL.Hbdy)(
            Sub(h)
                h.Text2.Text = "3"
                h.Command1.PerformClick()
            End Sub)
        Press(q.Command11)
        Assert.True(drv.Done)
        Assert.Empty(Said())
        Assert.Equal(2, ALTAVEL.mainprog.JED)
        Assert.Equal({0, 1}, {ALTAVEL.mainprog.QMXHLJM(1, 0), ALTAVEL.mainprog.QMXHLJM(2, 0)})
    End Sub

    ' Column edit on the deck grid (XGL, a double click in the length column): lengths of
    ' elements 1 to 4 are filled from 2 m rising by 1 m; 保存 takes a 14 m deck.
    <Fact>
    Public Sub ColumnEditFillsRisingLengths()
        NewProject()
        Dim q = CutDeck("4", "2.5")
        drv.Messages.Clear()
        drv.Answer(Of ALTAVEL.XGL)(
            Sub(x)
                Assert.Equal({"1", "4", "2.5"}, {x.Text1.Text, x.Text2.Text, x.Text3.Text})
                x.RadioButton1.Checked = True
                x.Text3.Text = "2"
                x.Text4.Text = "1"
                x.Command1.PerformClick()
            End Sub)
        Dim flags = Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic
        ClickCell(q.danyuanxinxi, 7, 0)
        GetType(DataGridView).GetMethod("OnCellDoubleClick", flags).Invoke(q.danyuanxinxi, {New DataGridViewCellEventArgs(7, 0)})
        Assert.True(drv.Done)
        Assert.Equal("5.000", q.danyuanxinxi.Rows(3).Cells(7).Value)
        Press(q.Command3)
        Assert.Equal({"当前页面数据已经保存 !"}, Said())
        Assert.Equal(14.0!, CSng(ALTAVEL.mainprog.SXZ(4, 5)))
    End Sub

    ' 支撑单元 (Zcgan): on the deck cut into four 2.5 m elements, a third support is added
    ' (copied from the last one) and moved to mid-span; 确定 (Ok) ties it to node 3. The section
    ' outline comes from the 3D module, which the licence check refuses, so the deck has no
    ' depth here: the supports are put at the deck line (桥面距 0).
    <Fact>
    Public Sub SupportScreenAddsAMidSpanSupport()
        Dim z = AddMidSpanSupport()
        Assert.Equal({"当前页面数据已经保存 !"}, Said())
        Dim je0 As Integer = ALTAVEL.mainprog.JE0
        Assert.Equal(3, ALTAVEL.mainprog.JLB)
        Assert.Equal(3, ALTAVEL.mainprog.JLBR(3, 1))
        Assert.Equal({5.0!, 0.0!}, {CSng(ALTAVEL.mainprog.SXZ(je0 + 3, 1)), CSng(ALTAVEL.mainprog.SXZ(je0 + 3, 3))})
    End Sub

    Private Function AddMidSpanSupport() As ALTAVEL.Zcgan
        NewProject()
        Dim q = CutDeck("4", "2.5")
        ModelFileViewTests.Snapshot(f.Picture1)   ' the elevation drawn, as the window shows it
        drv.Messages.Clear()
        Dim z = Open(Of ALTAVEL.Zcgan)("支撑单元")
        Assert.Equal("2", z.Text1.Text)
        z.XINXI.Rows(0).Cells(7).Value = "0.000"
        z.XINXI.Rows(1).Cells(7).Value = "0.000"
        z.Text1.Text = "3"
        Key(z.Text1, Keys.Enter)
        z.XINXI.Rows(2).Cells(6).Value = "5.000"
        Press(z.Ok)
        Return z
    End Function

    ' The elevation's span dimensions stop at the supports standing at the shown stage JST0. A
    ' model read with construction stages (the GQJS, DBS and SBCC readers fill JLBR columns 5
    ' and 6 with each support's first and removal stage) whose three supports all stand at
    ' stage 1 is drawn as the same model without stages (its JLBR ends at column 5, the lateral
    ' restraint flag, 1 on each support here), with the node numbers shown or not.
    <Fact>
    Public Sub StagedSupportsStandingAtTheShownStageAreDimensioned()
        AddMidSpanSupport()
        Click("坐标轴和尺寸线")   ' on, as the program starts (the test's window skipped its Load)
        Dim unstaged = ModelFileViewTests.Snapshot(f.Picture1)
        ReDim Preserve ALTAVEL.mainprog.JLBR(3, 7)
        For i = 1 To 3
            Assert.Equal(1, ALTAVEL.mainprog.JLBR(i, 5))
            ALTAVEL.mainprog.JLBR(i, 6) = 2
        Next
        ALTAVEL.mainprog.JST0 = 1
        Assert.False(ModelFileViewTests.Differ(unstaged, ModelFileViewTests.Snapshot(f.Picture1)))
        Click("节点编号")
        Try
            Dim labelled = ModelFileViewTests.Snapshot(f.Picture1)
            ReDim Preserve ALTAVEL.mainprog.JLBR(3, 5)
            Assert.False(ModelFileViewTests.Differ(ModelFileViewTests.Snapshot(f.Picture1), labelled))
        Finally
            Click("节点编号")
            ALTAVEL.mainprog.JST0 = 0
        End Try
    End Sub

    ' 悬索桥 / 拱桥: the main window starts the assistant the build lays out beside ALTAVEL
    ' (ABNASA_J\ZENRIRO.exe, ABTAS_J\ABTAS.exe), hides while it runs and comes back when it
    ' ends. The main window's Load (the login) is taken off: the test begins behind it.
    Private Function RunAssistant(key As String) As String
        Dim root = New DirectoryInfo(AppDomain.CurrentDomain.BaseDirectory)
        Do Until Directory.Exists(Path.Combine(root.FullName, "002_ALTAVEL"))
            root = root.Parent
        Loop
        Dim slot As String = Environment.GetEnvironmentVariable("BUILD_SLOT")
        Dim bin = Directory.GetFiles(Path.Combine(root.FullName, "002_ALTAVEL", "src", "bin"), "ALTAVEL.exe", SearchOption.AllDirectories).
            Select(Function(x) Path.GetDirectoryName(x)).OrderByDescending(Function(x) String.IsNullOrEmpty(slot) OrElse x.Contains(Path.DirectorySeparatorChar & slot & Path.DirectorySeparatorChar)).First()
        ALTAVEL.mainprog.ALTAVEL_Path = bin
        Dim load = GetType(ALTAVEL.MainForm).GetMethod("MainFormLoad", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic)
        RemoveHandler f.Load, CType([Delegate].CreateDelegate(GetType(EventHandler), f, load), EventHandler)
        Dim field = GetType(ALTAVEL.MainForm).GetField("pdrocess", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic)
        Dim started As String = Nothing, hidden As Boolean
        ' The assistant is closed from another thread once it runs (the main window waits on it).
        Dim watch As New Threading.Thread(
            Sub()
                For i = 1 To 600
                    Dim p = TryCast(field.GetValue(f), Process)
                    Try
                        If p IsNot Nothing AndAlso Not p.HasExited AndAlso Not f.Visible Then
                            ' still running after a second: the assistant came up
                            Threading.Thread.Sleep(1000)
                            hidden = Not p.HasExited AndAlso Not f.Visible
                            started = p.StartInfo.FileName
                            p.Kill()
                            Return
                        End If
                    Catch ex As InvalidOperationException
                    End Try
                    Threading.Thread.Sleep(100)
                Next
            End Sub)
        watch.Start()
        AddAssistants(f)
        ClickItem(f, key)
        watch.Join()
        Assert.Empty(Said())
        Assert.True(hidden)
        Assert.True(f.Visible)
        Return started
    End Function

    <Fact>
    Public Sub SuspensionAssistantStartsZenriro()
        Assert.EndsWith(Path.Combine("ABNASA_J", "ZENRIRO.exe"), RunAssistant("悬索桥"))
    End Sub

    <Fact>
    Public Sub ArchAssistantStartsTheArchProgram()
        Assert.EndsWith(Path.Combine("ABTAS_J", "ABTAS.exe"), RunAssistant("拱桥"))
    End Sub

    ' 铰缝/铺装 on the deck screen (JFPZ, Button1): a 0.1 m C30 paving layer 1 m wide over the
    ' deck becomes one non-deck element per deck element, on a new section and the C30
    ' material; the non-deck screen is then opened on it.
    Private Function Pave() As ALTAVEL.Feiqiaomianxi
        NewProject()
        Dim q = Open(Of ALTAVEL.qiaomianxi)("桥面系单元")
        drv.Answer(Of ALTAVEL.JFPZ)(
            Sub(j)
                Assert.True(j.OptionD.Checked)
                Assert.Equal("C30", j.ComboBoxCL.Text)
                ' the deck material's 混和度, as a model file gives it, which the paving keeps
                ReDim ALTAVEL.mainprog.HNTLQ(ALTAVEL.mainprog.JM0) : ALTAVEL.mainprog.HNTLQ(1) = 3
                j.Text1.Text = "0.1"
                j.Text2.Text = "1"
                j.Command1.PerformClick()
            End Sub)
        Press(q.Button1)
        Assert.True(drv.Done)
        Assert.Equal({"桥面系铰缝连接单元已经形成，存放在非桥面系1-1 单元，请查看非桥面系单元信息!"}, Said())
        drv.Messages.Clear()
        Return f.MdiChildren.OfType(Of ALTAVEL.Feiqiaomianxi)().Single()
    End Function

    <Fact>
    Public Sub PavingBecomesNonDeckElements()
        Pave()
        Assert.Equal(3, ALTAVEL.mainprog.HNTLQ(1))
        Assert.Equal(1, ALTAVEL.mainprog.FJED)
        Assert.Equal(2, ALTAVEL.mainprog.JS0)
        Assert.Equal({1, 2, 2, 2}, {ALTAVEL.mainprog.JEOR(2, 1), ALTAVEL.mainprog.JEOR(2, 2), ALTAVEL.mainprog.JEOR(2, 3), ALTAVEL.mainprog.JEOR(2, 4)})
        Assert.Equal({0.0!, 0.1!, 0.0!, 10.0!}, {CSng(ALTAVEL.mainprog.SXZ(2, 1)), CSng(ALTAVEL.mainprog.SXZ(2, 3)), CSng(ALTAVEL.mainprog.SXZ(2, 4)), CSng(ALTAVEL.mainprog.SXZ(2, 5))})
    End Sub

    ' Back on the deck screen, the deck under the paving is cut into four 2.5 m elements (保存):
    ' the paving element, moved behind them, still runs from the deck's first node to its last.
    <Fact>
    Public Sub RecutDeckKeepsThePavingOnTheDeckEnds()
        Pave()
        Dim q = f.MdiChildren.OfType(Of ALTAVEL.qiaomianxi)().Single()
        ModelFileViewTests.Activate(q)
        q.Text1.Text = "4"
        q.danyuanxinxi.Rows(0).Cells(7).Value = "2.5"
        Press(q.Command3)
        Assert.Equal({"当前页面数据已经保存 !"}, Said())
        Assert.Equal(4, ALTAVEL.mainprog.JED)
        Assert.Equal({1, 5}, {ALTAVEL.mainprog.JEOR(5, 1), ALTAVEL.mainprog.JEOR(5, 2)})
    End Sub

    ' The plan (PicturePM) with 节点编号: the paving element on nodes 1 and 2 has no plan
    ' coordinates, so the node numbers stand as they stand with it taken out of the shown stage.
    <Fact>
    Public Sub PlanNodeNumbersStandAtTheirNodes()
        Pave()
        ALTAVEL.mainprog.JIEDIAN = True
        Dim shots As New List(Of String)
        For Each stage In {1, 0}
            ALTAVEL.mainprog.JEOR(2, 6) = stage
            Using b As New Drawing.Bitmap(f.PicturePM.Width, f.PicturePM.Height), m As New MemoryStream()
                f.PicturePM.DrawToBitmap(b, New Drawing.Rectangle(0, 0, b.Width, b.Height))
                b.Save(m, Drawing.Imaging.ImageFormat.Bmp)
                shots.Add(Convert.ToBase64String(m.ToArray()))
            End Using
        Next
        ALTAVEL.mainprog.JIEDIAN = False
        Assert.Equal(shots(0), shots(1))
    End Sub

    ' 非桥面系单元 (Feiqiaomianxi): the paving element is listed; its top is raised to 0.15 m and
    ' 确定 takes it.
    <Fact>
    Public Sub NonDeckScreenEditsTheElement()
        Pave()
        Dim n = Open(Of ALTAVEL.Feiqiaomianxi)("非桥面系单元")
        Assert.Equal(1, n.FQMXDYXX.RowCount)
        Assert.Equal("2", n.FQMXDYXX.Rows(0).Cells(0).Value)
        n.FQMXDYXX.Rows(0).Cells(9).Value = "0.150"
        Press(n.Command3)
        Assert.Equal({"当前界面数据已经保存 !"}, Said())
        Assert.Equal(0.15!, CSng(ALTAVEL.mainprog.SXZ(2, 3)))
    End Sub

    ' A second 铰缝铺装 with the non-deck screen open: shown again (Activated), it lists both
    ' paving elements, and 确定 takes them as the model holds them.
    <Fact>
    Public Sub SecondPavingIsListedOnTheOpenNonDeckScreen()
        Dim n = Shown(Pave())
        Dim q = f.MdiChildren.OfType(Of ALTAVEL.qiaomianxi)().Single()
        drv.Answer(Of ALTAVEL.JFPZ)(Sub(j) j.Command1.PerformClick())
        Press(q.Button1)
        drv.Messages.Clear()
        Dim jeor = Function() Enumerable.Range(0, 18).Select(Function(i) ALTAVEL.mainprog.JEOR(1 + i \ 6, 1 + i Mod 6)).ToArray()
        Dim held = jeor()
        ModelFileViewTests.Activate(n)
        Press(n.Command3)
        Assert.Equal({"当前界面数据已经保存 !"}, Said())
        Assert.Equal(2, n.FQMXDYXX.RowCount)
        Assert.Equal(held, jeor())
    End Sub

    ' 拉索单元 (Lasuo): on the deck cut into four 2.5 m elements one cable is added (确定 with
    ' the count 1), its ends typed in as coordinates and, with 坐标控制结点 (Option2), tied to the
    ' nearest nodes 2 and 4.
    <Fact>
    Public Sub CableScreenTiesACableToTheNearestNodes()
        NewProject()
        Dim q = CutDeck("4", "2.5")
        drv.Messages.Clear()
        Dim l = Open(Of ALTAVEL.Lasuo)("拉索单元")
        l.Text1.Text = "1"
        Press(l.Ok)
        Assert.Equal(1, l.LSDYXX.RowCount)
        Dim row = l.LSDYXX.Rows(0)
        row.Cells(11).Value = "2.4"
        row.Cells(12).Value = "0"
        row.Cells(13).Value = "7.6"
        row.Cells(14).Value = "0"
        l.Option2.Checked = True
        Press(l.Ok)
        Assert.Equal({"当前页面数据已经保存 !", "当前页面数据已经保存 !"}, Said())
        Dim e As Integer = ALTAVEL.mainprog.JE0
        Assert.Equal(1, ALTAVEL.mainprog.JSCB)
        Assert.Equal({2, 4}, {ALTAVEL.mainprog.JEOR(e, 1), ALTAVEL.mainprog.JEOR(e, 2)})
        Assert.Equal({2.4!, 7.6!}, {CSng(ALTAVEL.mainprog.SXZ(e, 1)), CSng(ALTAVEL.mainprog.SXZ(e, 5))})
    End Sub

    ' 空间支撑 (kjzc, from the support screen): 自动生成 (Command3) places the space supports
    ' under the two plane supports, two across the deck for each restrained direction
    ' (support 1: 3 directions, support 2: 2), and 确定 (Ok) takes them. The model uses the
    ' plain beam discretisation (LISANFA 0); the supports sit at the deck line (see above).
    <Fact>
    Public Sub SpaceSupportsAreGeneratedUnderThePlaneSupports()
        NewProject()
        ALTAVEL.mainprog.LISANFA = 0
        Dim z = Open(Of ALTAVEL.Zcgan)("支撑单元")
        z.XINXI.Rows(0).Cells(7).Value = "0.000"
        z.XINXI.Rows(1).Cells(7).Value = "0.000"
        Press(z.Ok)
        drv.Messages.Clear()
        Press(z.Command3)
        Dim k = Shown(f.MdiChildren.OfType(Of ALTAVEL.kjzc)().Single())
        Press(k.Command3)
        Assert.Equal("10", k.Text2.Text)
        Press(k.Ok)
        Assert.Equal({"当前页面数据已经保存 !"}, Said())
        Assert.Equal(10, ALTAVEL.mainprog.ZCHGJYZS)
        Assert.Equal({0.0!, 10.0!}, {CSng(ALTAVEL.mainprog.ZCHGJYXXD(1, 1)), CSng(ALTAVEL.mainprog.ZCHGJYXXD(10, 1))})
    End Sub

    ' 定义设计荷载 (SJHezai): 公路I级(15) lane load without crowd load, one change point of the
    ' lateral distribution (Text3, Enter) with factor 1 at station 0; 确定 (Ok) takes them.
    <Fact>
    Public Sub DesignLoadScreenTakesLaneLoad()
        NewProject()
        Dim j = Open(Of ALTAVEL.SJHezai)("定义设计荷载")
        j.ComboBoxCDHZ.SelectedIndex = 0
        j.ComboBoxCLHZ.SelectedIndex = 7
        j.Text3.Text = "1"
        Key(j.Text3, Keys.Enter)
        Assert.Equal(1, j.HXFBXS.RowCount)
        For c = 1 To 5
            j.HXFBXS.Rows(0).Cells(c).Value = "1"
        Next
        j.HXFBXS.Rows(0).Cells(6).Value = "0"
        Press(j.Ok)
        Assert.Equal({"当前页面数据已经保存 !"}, Said())
        Assert.Equal({11, 0}, {ALTAVEL.mainprog.JPQ(1), ALTAVEL.mainprog.JPQ(2)})
        Assert.Equal(1, ALTAVEL.mainprog.JVET)
        Assert.Equal(1.0!, CSng(ALTAVEL.mainprog.SETA1(1, 1)))
    End Sub

    ' A slip ("abc" in the second of three points) on 定义设计荷载: 输入数据有误 ! and the
    ' design load stays as it was taken (row i: factors i, station 10i).
    <Fact>
    Public Sub DesignLoadSlipLeavesTheDesignLoad()
        NewProject()
        Dim j = DesignLoad(3, Function(r, c) CStr(If(c = 6, 10 * r, r)))
        j.HXFBXS.Rows(1).Cells(2).Value = "abc"
        Press(j.Ok)
        Assert.Equal({"当前页面数据已经保存 !", "输入数据有误 !"}, Said())
        Assert.Equal(3, ALTAVEL.mainprog.JVET)
        Assert.Equal({2.0!, 2.0!, 3.0!, 30.0!, 30.0!}, {ALTAVEL.mainprog.SETA1(2, 1), ALTAVEL.mainprog.SETA1(2, 2), ALTAVEL.mainprog.SETA1(3, 5), ALTAVEL.mainprog.SETA1(3, 6), ALTAVEL.mainprog.SXET1(3)})
    End Sub

    ' 积分区域 (JfQyBz; the edition VersionIntial sets turns the item off at start, IsAddQYJF):
    ' one region, Enter gives its default row, it is stretched over stations 2 to 8 and 确定
    ' (Command3) checks that it lies on the structure and takes it.
    <Fact>
    Public Sub IntegrationRegionIsPlacedOnTheDeck()
        NewProject()
        Dim j = Open(Of ALTAVEL.JfQyBz)("积分区域")
        j.Text1.Text = "1"
        Key(j.Text1, Keys.Enter)
        Assert.Equal("积分区域1", j.JfqyXXB.Rows(0).Cells(1).Value)
        j.JfqyXXB.Rows(0).Cells(2).Value = "2"
        j.JfqyXXB.Rows(0).Cells(3).Value = "8"
        Press(j.Command3)
        Assert.Equal({"当前页面数据已经保存 !"}, Said())
        Assert.Equal(1, ALTAVEL.mainprog.JFQYZS)
        Assert.Equal({2.0!, 8.0!}, {CSng(ALTAVEL.mainprog.JFQYXXD(1, 0)), CSng(ALTAVEL.mainprog.JFQYXXD(1, 1))})
    End Sub

    ' 积分区域 on a deck whose grade line rises 0.1 through station 5 (the region's midpoint,
    ' which stays on the deck): the region drawn from station 2 to 8 ends 0.3 below and 0.3
    ' above the midpoint's elevation, each end at its own station.
    <Fact>
    Public Sub IntegrationRegionEndsFollowTheGradeLine()
        NewProject()
        Dim lx = ALTAVEL.mainprog.LXJH
        Dim z = lx.zgc(1)
        lx.zgc(1) = z + 0.1! * (lx.xzh(1) - 5) : lx.zgc(2) = z + 0.1! * (lx.xzh(2) - 5)
        Dim j = Open(Of ALTAVEL.JfQyBz)("积分区域")
        j.Text1.Text = "1"
        Key(j.Text1, Keys.Enter)
        j.JfqyXXB.Rows(0).Cells(2).Value = "2"
        j.JfqyXXB.Rows(0).Cells(3).Value = "8"
        Press(j.Command3)
        Assert.True(j.JFChange(0))
        Dim e = ALTAVEL.mainprog.BZYDS_xy
        Assert.Equal({2.0!, 8.0!}, {e(0, 0), e(1, 0)})
        Assert.Equal(z - 0.3!, e(0, 1), 3)
        Assert.Equal(z + 0.3!, e(1, 1), 3)
    End Sub
End Class

''' <summary>
''' Answers the modal dialogs a command opens, from a timer that ticks inside their message loop:
''' runs each given step once on the first open form of its type, and closes any message box with
''' its first button (Yes/OK), keeping its text in Messages.
''' </summary>
Friend Class DialogDriver
    Implements IDisposable
    Private ReadOnly _timer As New Timer With {.Interval = 50}
    Private ReadOnly _steps As New List(Of KeyValuePair(Of Type, Action(Of Form)))
    Public ReadOnly Messages As New List(Of String)
    Public Done As Boolean

    Public Sub New()
        AddHandler _timer.Tick, AddressOf Tick
        _timer.Start()
    End Sub

    Public Sub Answer(Of T As Form)([step] As Action(Of T))
        _steps.Add(New KeyValuePair(Of Type, Action(Of Form))(GetType(T), Sub(f) [step](DirectCast(f, T))))
    End Sub

    ' Mono's file dialog (its form type is internal): the file name typed in and Open/Save pressed.
    Public Sub AnswerFileDialog(fileName As String)
        Dim dialogForm = GetType(CommonDialog).Assembly.GetType("System.Windows.Forms.CommonDialog+DialogForm")
        Dim flags = Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic
        _steps.Add(New KeyValuePair(Of Type, Action(Of Form))(dialogForm,
            Sub(d)
                Dim owner = dialogForm.GetField("owner", flags).GetValue(d)
                DirectCast(GetType(FileDialog).GetField("fileNameComboBox", flags).GetValue(owner), ComboBox).Text = fileName
                DirectCast(GetType(FileDialog).GetField("openSaveButton", flags).GetValue(owner), Button).PerformClick()
            End Sub))
    End Sub

    Private Sub Tick(sender As Object, e As EventArgs)
        For Each f As Form In Application.OpenForms.Cast(Of Form)().ToList()
            If f.GetType().Name.Contains("MessageBox") Then
                Dim fi = f.GetType().GetField("msgbox_text", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic)
                Messages.Add(If(fi IsNot Nothing, CStr(fi.GetValue(f)), f.Text))
                Dim b As Button = f.Controls.OfType(Of Button)().OrderBy(Function(x) x.Left).FirstOrDefault()
                If b IsNot Nothing Then b.PerformClick() Else f.Close()
                Return
            End If
            Dim i As Integer = _steps.FindIndex(Function(s) s.Key.IsInstanceOfType(f))
            If i >= 0 AndAlso f.Visible Then
                ' Run the step from the dialog's own loop, so dialogs it opens are answered too.
                Dim st As Action(Of Form) = _steps(i).Value
                _steps.RemoveAt(i)
                Done = _steps.Count = 0
                f.BeginInvoke(New MethodInvoker(
                    Sub()
                        Try
                            st(f)
                        Catch ex As Exception
                            Messages.Add(f.Name & ": " & ex.ToString())
                            f.Close()
                        End Try
                    End Sub))
                Return
            End If
        Next
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        _timer.Stop()
        _timer.Dispose()
    End Sub
End Class
