Partial Class MainForm
    Inherits System.Windows.Forms.Form

    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim UltraExplorerBarGroup1 As Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarGroup = New Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarGroup()
        Dim UltraExplorerBarItem1 As Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarItem = New Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarItem()
        Dim Appearance1 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance2 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim UltraExplorerBarItem2 As Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarItem = New Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarItem()
        Dim Appearance3 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim UltraExplorerBarItem3 As Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarItem = New Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarItem()
        Dim Appearance4 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim UltraExplorerBarItem4 As Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarItem = New Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarItem()
        Dim Appearance5 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim UltraExplorerBarItem5 As Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarItem = New Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarItem()
        Dim Appearance6 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim UltraExplorerBarItem6 As Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarItem = New Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarItem()
        Dim Appearance7 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim UltraExplorerBarItem7 As Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarItem = New Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarItem()
        Dim Appearance8 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim UltraExplorerBarItem8 As Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarItem = New Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarItem()
        Dim Appearance9 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim UltraExplorerBarItem9 As Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarItem = New Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarItem()
        Dim Appearance10 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim UltraExplorerBarGroup2 As Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarGroup = New Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarGroup()
        Dim UltraExplorerBarItem10 As Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarItem = New Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarItem()
        Dim Appearance11 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim UltraExplorerBarItem11 As Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarItem = New Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarItem()
        Dim Appearance12 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim UltraExplorerBarItem12 As Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarItem = New Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarItem()
        Dim Appearance13 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim UltraExplorerBarItem13 As Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarItem = New Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarItem()
        Dim Appearance14 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim UltraExplorerBarItem14 As Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarItem = New Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarItem()
        Dim Appearance15 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim UltraExplorerBarItem15 As Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarItem = New Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarItem()
        Dim Appearance16 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim UltraExplorerBarItem16 As Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarItem = New Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarItem()
        Dim Appearance17 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim UltraExplorerBarGroup3 As Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarGroup = New Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarGroup()
        Dim UltraExplorerBarItem17 As Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarItem = New Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarItem()
        Dim Appearance18 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim UltraExplorerBarItem18 As Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarItem = New Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarItem()
        Dim Appearance19 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim UltraExplorerBarGroup4 As Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarGroup = New Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarGroup()
        Dim UltraExplorerBarItem19 As Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarItem = New Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarItem()
        Dim Appearance20 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim UltraExplorerBarItem20 As Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarItem = New Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarItem()
        Dim Appearance21 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim UltraExplorerBarItem21 As Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarItem = New Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarItem()
        Dim Appearance22 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim UltraExplorerBarItem22 As Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarItem = New Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarItem()
        Dim Appearance23 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim UltraExplorerBarItem23 As Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarItem = New Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarItem()
        Dim Appearance24 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance25 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim DockAreaPane1 As Infragistics.Win.UltraWinDock.DockAreaPane = New Infragistics.Win.UltraWinDock.DockAreaPane(Infragistics.Win.UltraWinDock.DockedLocation.DockedTop, New System.Guid("ff5074da-6c85-4b8e-923b-d29e314520b7"))
        Dim DockableControlPane1 As Infragistics.Win.UltraWinDock.DockableControlPane = New Infragistics.Win.UltraWinDock.DockableControlPane(New System.Guid("e43abb5b-1f6a-4c9f-b7fb-7649fbab6a15"), New System.Guid("2230e7ee-793e-4286-9991-0e87c604dfe2"), -1, New System.Guid("ff5074da-6c85-4b8e-923b-d29e314520b7"), 0)
        Dim DockableGroupPane1 As Infragistics.Win.UltraWinDock.DockableGroupPane = New Infragistics.Win.UltraWinDock.DockableGroupPane(New System.Guid("6017bf47-5234-4160-8421-f4d5c2db044e"), New System.Guid("00000000-0000-0000-0000-000000000000"), -1, New System.Guid("ff5074da-6c85-4b8e-923b-d29e314520b7"), -1)
        Dim DockableControlPane2 As Infragistics.Win.UltraWinDock.DockableControlPane = New Infragistics.Win.UltraWinDock.DockableControlPane(New System.Guid("8e0a718c-7ed3-4757-bc62-40695b3dd310"), New System.Guid("4cda8b4c-9d53-423e-acd8-b33f1f2b8f7b"), 0, New System.Guid("6017bf47-5234-4160-8421-f4d5c2db044e"), 0)
        Dim DockableControlPane3 As Infragistics.Win.UltraWinDock.DockableControlPane = New Infragistics.Win.UltraWinDock.DockableControlPane(New System.Guid("3f68204a-ddd9-4352-a758-f8ffc71f6020"), New System.Guid("5b65ee81-1dfa-4212-8d36-fdbf88ab0ffb"), -1, New System.Guid("6017bf47-5234-4160-8421-f4d5c2db044e"), 1)
        Dim DockableControlPane4 As Infragistics.Win.UltraWinDock.DockableControlPane = New Infragistics.Win.UltraWinDock.DockableControlPane(New System.Guid("14d473ea-5385-40a5-b10f-956aa641da7e"), New System.Guid("5f8b3dd8-f0de-4e6a-833b-b387327b096f"), -1, New System.Guid("ff5074da-6c85-4b8e-923b-d29e314520b7"), 0)
        Dim DockAreaPane2 As Infragistics.Win.UltraWinDock.DockAreaPane = New Infragistics.Win.UltraWinDock.DockAreaPane(Infragistics.Win.UltraWinDock.DockedLocation.Floating, New System.Guid("55d81ac9-cc0c-48c0-8ff2-d4d8c80e7421"))
        Dim DockAreaPane3 As Infragistics.Win.UltraWinDock.DockAreaPane = New Infragistics.Win.UltraWinDock.DockAreaPane(Infragistics.Win.UltraWinDock.DockedLocation.DockedLeft, New System.Guid("9b715430-2d42-484e-bfbb-547e122e94fa"))
        Dim DockableControlPane5 As Infragistics.Win.UltraWinDock.DockableControlPane = New Infragistics.Win.UltraWinDock.DockableControlPane(New System.Guid("517ebc82-235f-4717-84ac-582903550522"), New System.Guid("55d81ac9-cc0c-48c0-8ff2-d4d8c80e7421"), 0, New System.Guid("9b715430-2d42-484e-bfbb-547e122e94fa"), 0)
        Dim DockAreaPane4 As Infragistics.Win.UltraWinDock.DockAreaPane = New Infragistics.Win.UltraWinDock.DockAreaPane(Infragistics.Win.UltraWinDock.DockedLocation.Floating, New System.Guid("4cda8b4c-9d53-423e-acd8-b33f1f2b8f7b"))
        Dim DockAreaPane5 As Infragistics.Win.UltraWinDock.DockAreaPane = New Infragistics.Win.UltraWinDock.DockAreaPane(Infragistics.Win.UltraWinDock.DockedLocation.Floating, New System.Guid("2230e7ee-793e-4286-9991-0e87c604dfe2"))
        Dim DockAreaPane6 As Infragistics.Win.UltraWinDock.DockAreaPane = New Infragistics.Win.UltraWinDock.DockAreaPane(Infragistics.Win.UltraWinDock.DockedLocation.Floating, New System.Guid("5f8b3dd8-f0de-4e6a-833b-b387327b096f"))
        Dim DockAreaPane7 As Infragistics.Win.UltraWinDock.DockAreaPane = New Infragistics.Win.UltraWinDock.DockAreaPane(Infragistics.Win.UltraWinDock.DockedLocation.Floating, New System.Guid("5b65ee81-1dfa-4212-8d36-fdbf88ab0ffb"))
        Dim Appearance26 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim UltraToolbar1 As Infragistics.Win.UltraWinToolbars.UltraToolbar = New Infragistics.Win.UltraWinToolbars.UltraToolbar("文件")
        Dim ButtonTool1 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("新建")
        Dim ButtonTool2 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("打开")
        Dim ButtonTool3 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("预览打开")
        Dim ButtonTool4 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("保存")
        Dim ButtonTool5 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("另存为")
        Dim ButtonTool6 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("DXF平面模型")
        Dim ButtonTool7 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("DXF空间模型")
        Dim ButtonTool8 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("JPG图形输出")
        Dim ButtonTool9 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("软件设置")
        Dim ButtonTool10 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("版本信息")
        Dim ButtonTool11 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("使用说明")
        Dim UltraToolbar2 As Infragistics.Win.UltraWinToolbars.UltraToolbar = New Infragistics.Win.UltraWinToolbars.UltraToolbar("显示")
        Dim ButtonTool12 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("目录")
        Dim ButtonTool13 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("状态栏")
        Dim ButtonTool14 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("结构立面")
        Dim ButtonTool15 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("结构平面")
        Dim ButtonTool16 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("截面1")
        Dim ButtonTool17 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("截面2")
        Dim ButtonTool18 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("单元编号")
        Dim ButtonTool19 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("节点编号")
        Dim ButtonTool20 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("钢筋显示")
        Dim ButtonTool21 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("坐标轴和尺寸线")
        Dim ButtonTool22 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("初始网格")
        Dim ButtonTool23 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("细分网格")
        Dim ButtonTool24 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("截面组合")
        Dim UltraToolbar3 As Infragistics.Win.UltraWinToolbars.UltraToolbar = New Infragistics.Win.UltraWinToolbars.UltraToolbar("主菜单")
        Dim PopupMenuTool1 As Infragistics.Win.UltraWinToolbars.PopupMenuTool = New Infragistics.Win.UltraWinToolbars.PopupMenuTool("文件(F)")
        Dim PopupMenuTool2 As Infragistics.Win.UltraWinToolbars.PopupMenuTool = New Infragistics.Win.UltraWinToolbars.PopupMenuTool("建模工具(Ｎ)")
        Dim PopupMenuTool3 As Infragistics.Win.UltraWinToolbars.PopupMenuTool = New Infragistics.Win.UltraWinToolbars.PopupMenuTool("界面选项(V)")
        Dim PopupMenuTool4 As Infragistics.Win.UltraWinToolbars.PopupMenuTool = New Infragistics.Win.UltraWinToolbars.PopupMenuTool("结构信息(S)")
        Dim PopupMenuTool5 As Infragistics.Win.UltraWinToolbars.PopupMenuTool = New Infragistics.Win.UltraWinToolbars.PopupMenuTool("计算信息(A)")
        Dim PopupMenuTool6 As Infragistics.Win.UltraWinToolbars.PopupMenuTool = New Infragistics.Win.UltraWinToolbars.PopupMenuTool("结果处理(C)")
        Dim PopupMenuTool7 As Infragistics.Win.UltraWinToolbars.PopupMenuTool = New Infragistics.Win.UltraWinToolbars.PopupMenuTool("帮助信息(H)")
        Dim UltraToolbar4 As Infragistics.Win.UltraWinToolbars.UltraToolbar = New Infragistics.Win.UltraWinToolbars.UltraToolbar("窗体")
        Dim ButtonTool25 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("桥面曲线")
        Dim ButtonTool26 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("材料")
        Dim ButtonTool27 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("截面")
        Dim ButtonTool28 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("钢筋信息")
        Dim ButtonTool29 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("桥面系")
        Dim ButtonTool30 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("非桥面系")
        Dim ButtonTool31 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("拉索")
        Dim ButtonTool32 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("支撑")
        Dim ButtonTool33 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("结构三维预览")
        Dim ButtonTool34 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("定义工况")
        Dim ButtonTool35 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("定义设计荷载")
        Dim ButtonTool36 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("定义试验荷载")
        Dim ButtonTool37 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("试验荷载布置")
        Dim ButtonTool38 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("测点布置")
        Dim ButtonTool39 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("积分区域")
        Dim ButtonTool40 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("结构计算")
        Dim ButtonTool41 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("结果查询")
        Dim ButtonTool42 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("报告输出")
        Dim UltraToolbar5 As Infragistics.Win.UltraWinToolbars.UltraToolbar = New Infragistics.Win.UltraWinToolbars.UltraToolbar("建模工具")
        Dim ButtonTool43 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("简支梁")
        Dim ButtonTool44 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("连续梁")
        Dim ButtonTool45 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("连续刚构")
        Dim ButtonTool46 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("拱桥")
        Dim ButtonTool47 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("斜拉桥")
        Dim ButtonTool48 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("悬索桥")
        Dim ButtonTool49 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("新建")
        Dim Appearance27 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(MainForm))
        Dim ButtonTool50 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("打开")
        Dim Appearance28 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim ButtonTool51 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("预览打开")
        Dim Appearance29 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim PopupMenuTool8 As Infragistics.Win.UltraWinToolbars.PopupMenuTool = New Infragistics.Win.UltraWinToolbars.PopupMenuTool("文件(F)")
        Dim ButtonTool52 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("新建(N)")
        Dim ButtonTool53 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("打开(O)")
        Dim ButtonTool54 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("预览打开(V)")
        Dim ButtonTool55 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("保存(S)")
        Dim ButtonTool56 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("另存为(A)")
        Dim ButtonTool57 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("关闭(C)")
        Dim ButtonTool58 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("DXF平面模型(D)")
        Dim ButtonTool59 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("DXF空间模型(K)")
        Dim ButtonTool60 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("JPG图形输出(J)")
        Dim ButtonTool61 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("退出(E)")
        Dim ButtonTool62 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("file1")
        Dim ButtonTool63 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("file2")
        Dim ButtonTool64 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("file3")
        Dim ButtonTool65 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("file4")
        Dim ButtonTool66 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("file5")
        Dim PopupMenuTool9 As Infragistics.Win.UltraWinToolbars.PopupMenuTool = New Infragistics.Win.UltraWinToolbars.PopupMenuTool("结构信息(S)")
        Dim ButtonTool67 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("桥面曲线(X)")
        Dim ButtonTool68 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("材料信息(C)")
        Dim ButtonTool69 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("截面信息(J)")
        Dim ButtonTool70 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("钢筋信息(G)")
        Dim ButtonTool71 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("桥面系单元(Q)")
        Dim ButtonTool72 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("非桥面系单元(F)")
        Dim ButtonTool73 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("拉索(L)")
        Dim ButtonTool74 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("支撑杆(Z)")
        Dim ButtonTool75 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("结构三维预览(V)")
        Dim PopupMenuTool10 As Infragistics.Win.UltraWinToolbars.PopupMenuTool = New Infragistics.Win.UltraWinToolbars.PopupMenuTool("计算信息(A)")
        Dim ButtonTool76 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("谱曲线参数(Q)")
        Dim ButtonTool77 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("定义工况(K)")
        Dim ButtonTool78 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("定义设计荷载(S)")
        Dim ButtonTool79 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("定义试验荷载(H)")
        Dim ButtonTool80 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("试验荷载布置(T)")
        Dim ButtonTool81 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("测点布置(P)")
        Dim ButtonTool82 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("积分区域(J)")
        Dim ButtonTool83 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("计算分析(A)")
        Dim ButtonTool84 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("新建(N)")
        Dim Appearance30 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim ButtonTool85 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("打开(O)")
        Dim Appearance31 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim ButtonTool86 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("预览打开(V)")
        Dim Appearance32 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim ButtonTool87 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("保存(S)")
        Dim Appearance33 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim ButtonTool88 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("保存")
        Dim Appearance34 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim ButtonTool89 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("DXF平面模型")
        Dim Appearance35 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim ButtonTool90 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("另存为")
        Dim Appearance36 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim ButtonTool91 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("JPG图形输出")
        Dim Appearance37 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim ButtonTool92 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("软件设置")
        Dim Appearance38 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim ButtonTool93 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("版本信息")
        Dim Appearance39 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim ButtonTool94 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("使用说明")
        Dim Appearance40 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim ButtonTool95 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("目录")
        Dim Appearance41 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim ButtonTool96 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("状态栏")
        Dim Appearance42 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim ButtonTool97 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("结构立面")
        Dim Appearance43 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim ButtonTool98 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("结构平面")
        Dim Appearance44 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim ButtonTool99 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("截面1")
        Dim Appearance45 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim ButtonTool100 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("截面2")
        Dim Appearance46 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim ButtonTool101 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("单元编号")
        Dim Appearance47 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim ButtonTool102 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("节点编号")
        Dim Appearance48 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim ButtonTool103 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("钢筋显示")
        Dim Appearance49 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim ButtonTool104 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("坐标轴和尺寸线")
        Dim Appearance50 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim ButtonTool105 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("初始网格")
        Dim Appearance51 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim ButtonTool106 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("细分网格")
        Dim Appearance52 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim ButtonTool107 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("截面组合")
        Dim Appearance53 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim ButtonTool108 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("桥面曲线")
        Dim Appearance54 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim ButtonTool109 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("材料")
        Dim Appearance55 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim ButtonTool110 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("钢筋信息")
        Dim Appearance56 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim ButtonTool111 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("桥面系")
        Dim Appearance57 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim ButtonTool112 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("非桥面系")
        Dim Appearance58 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim ButtonTool113 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("拉索")
        Dim Appearance59 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim ButtonTool114 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("支撑")
        Dim Appearance60 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim ButtonTool115 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("结构三维预览")
        Dim Appearance61 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim ButtonTool116 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("定义试验荷载")
        Dim Appearance62 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim ButtonTool117 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("试验荷载布置")
        Dim Appearance63 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim ButtonTool118 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("测点布置")
        Dim Appearance64 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim ButtonTool119 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("积分区域")
        Dim Appearance65 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim ButtonTool120 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("结构计算")
        Dim Appearance66 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim ButtonTool121 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("结果查询")
        Dim Appearance67 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim PopupMenuTool11 As Infragistics.Win.UltraWinToolbars.PopupMenuTool = New Infragistics.Win.UltraWinToolbars.PopupMenuTool("建模工具(Ｎ)")
        Dim ButtonTool122 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("简支梁(J)")
        Dim ButtonTool123 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("连续梁(Ｌ)")
        Dim ButtonTool124 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("连续刚构(Ｇ)")
        Dim ButtonTool125 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("拱桥(Ａ)")
        Dim ButtonTool126 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("斜拉桥(Ｃ)")
        Dim ButtonTool127 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("悬索桥(Ｓ)")
        Dim PopupMenuTool12 As Infragistics.Win.UltraWinToolbars.PopupMenuTool = New Infragistics.Win.UltraWinToolbars.PopupMenuTool("界面选项(V)")
        Dim ButtonTool128 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("快捷(Ｋ)")
        Dim ButtonTool129 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("目录(J)")
        Dim ButtonTool130 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("状态栏(Z)")
        Dim ButtonTool131 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("结构立面(S)")
        Dim ButtonTool132 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("结构平面(P)")
        Dim ButtonTool133 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("截面1(1)")
        Dim ButtonTool134 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("截面2(2)")
        Dim ButtonTool135 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("单元(E)")
        Dim ButtonTool136 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("节点(N)")
        Dim ButtonTool137 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("钢筋(B)")
        Dim ButtonTool138 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("初始网格(I)")
        Dim ButtonTool139 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("坐标轴(Z)")
        Dim ButtonTool140 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("细分网格(F)")
        Dim ButtonTool141 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("截面组合(C)")
        Dim PopupMenuTool13 As Infragistics.Win.UltraWinToolbars.PopupMenuTool = New Infragistics.Win.UltraWinToolbars.PopupMenuTool("帮助信息(H)")
        Dim ButtonTool142 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("软件设置(S)")
        Dim ButtonTool143 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("版本信息(A)")
        Dim ButtonTool144 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("使用说明(Ｂ)")
        Dim ButtonTool145 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("软件升级(Ｕ)")
        Dim ButtonTool146 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("访问论坛(F)")
        Dim ButtonTool147 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("另存为(A)")
        Dim Appearance68 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim ButtonTool148 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("关闭(C)")
        Dim Appearance69 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim ButtonTool149 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("DXF平面模型(D)")
        Dim Appearance70 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim ButtonTool150 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("DXF空间模型(K)")
        Dim Appearance71 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim ButtonTool151 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("JPG图形输出(J)")
        Dim Appearance72 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim ButtonTool152 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("退出(E)")
        Dim Appearance73 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim ButtonTool153 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("file1")
        Dim ButtonTool154 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("file2")
        Dim ButtonTool155 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("file3")
        Dim ButtonTool156 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("file4")
        Dim ButtonTool157 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("file5")
        Dim ButtonTool158 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("简支梁(J)")
        Dim Appearance74 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim ButtonTool159 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("连续梁(Ｌ)")
        Dim Appearance75 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim ButtonTool160 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("连续刚构(Ｇ)")
        Dim Appearance76 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim ButtonTool161 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("拱桥(Ａ)")
        Dim Appearance77 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim ButtonTool162 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("斜拉桥(Ｃ)")
        Dim Appearance78 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim ButtonTool163 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("悬索桥(Ｓ)")
        Dim Appearance79 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim ButtonTool164 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("目录(J)")
        Dim Appearance80 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim ButtonTool165 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("状态栏(Z)")
        Dim Appearance81 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim ButtonTool166 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("结构立面(S)")
        Dim Appearance82 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim ButtonTool167 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("结构平面(P)")
        Dim Appearance83 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim ButtonTool168 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("截面1(1)")
        Dim Appearance84 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim ButtonTool169 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("截面2(2)")
        Dim Appearance85 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim ButtonTool170 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("单元(E)")
        Dim Appearance86 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim ButtonTool171 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("节点(N)")
        Dim Appearance87 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim ButtonTool172 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("钢筋(B)")
        Dim Appearance88 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim ButtonTool173 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("坐标轴(Z)")
        Dim Appearance89 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim ButtonTool174 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("初始网格(I)")
        Dim Appearance90 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim ButtonTool175 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("细分网格(F)")
        Dim Appearance91 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim ButtonTool176 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("截面组合(C)")
        Dim Appearance92 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim ButtonTool177 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("快捷(Ｋ)")
        Dim Appearance93 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim ButtonTool178 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("桥面曲线(X)")
        Dim Appearance94 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim ButtonTool179 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("材料信息(C)")
        Dim Appearance95 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim ButtonTool180 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("截面信息(J)")
        Dim Appearance96 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim ButtonTool181 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("钢筋信息(G)")
        Dim Appearance97 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim ButtonTool182 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("桥面系单元(Q)")
        Dim Appearance98 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim ButtonTool183 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("非桥面系单元(F)")
        Dim Appearance99 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim ButtonTool184 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("拉索(L)")
        Dim Appearance100 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim ButtonTool185 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("支撑杆(Z)")
        Dim Appearance101 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim ButtonTool186 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("结构三维预览(V)")
        Dim Appearance102 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim ButtonTool187 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("谱曲线参数(Q)")
        Dim Appearance103 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim ButtonTool188 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("试验荷载布置(T)")
        Dim Appearance104 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim ButtonTool189 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("荷载效率(D)")
        Dim Appearance105 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim ButtonTool190 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("测点布置(P)")
        Dim Appearance106 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim ButtonTool191 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("积分区域(J)")
        Dim Appearance107 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim ButtonTool192 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("计算分析(A)")
        Dim Appearance108 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim ButtonTool193 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("结果查询(F)")
        Dim Appearance109 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim ButtonTool194 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("软件设置(S)")
        Dim Appearance110 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim ButtonTool195 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("版本信息(A)")
        Dim Appearance111 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim ButtonTool196 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("使用说明(Ｂ)")
        Dim Appearance112 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim ButtonTool197 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("软件升级(Ｕ)")
        Dim Appearance113 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim ButtonTool198 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("截面")
        Dim Appearance114 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim ButtonTool199 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("简支梁")
        Dim Appearance115 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim ButtonTool200 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("连续梁")
        Dim Appearance116 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim ButtonTool201 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("连续刚构")
        Dim Appearance117 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim ButtonTool202 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("拱桥")
        Dim Appearance118 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim ButtonTool203 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("斜拉桥")
        Dim Appearance119 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim ButtonTool204 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("悬索桥")
        Dim Appearance120 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim ButtonTool205 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("DXF空间模型")
        Dim Appearance121 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim PopupMenuTool14 As Infragistics.Win.UltraWinToolbars.PopupMenuTool = New Infragistics.Win.UltraWinToolbars.PopupMenuTool("结果处理(C)")
        Dim ButtonTool206 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("结果查询(G)")
        Dim ButtonTool207 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("报告输出(F)")
        Dim ButtonTool208 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("结果查询(G)")
        Dim Appearance122 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim ButtonTool209 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("报告输出(F)")
        Dim Appearance123 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim ButtonTool210 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("荷载试验报告(B)")
        Dim Appearance124 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim ButtonTool211 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("定义工况(K)")
        Dim Appearance125 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim ButtonTool212 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("定义设计荷载(S)")
        Dim Appearance126 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim ButtonTool213 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("定义试验荷载(H)")
        Dim Appearance127 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim ButtonTool214 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("定义工况")
        Dim Appearance128 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim ButtonTool215 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("定义设计荷载")
        Dim Appearance129 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim ButtonTool216 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("报告输出")
        Dim Appearance130 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim ButtonTool217 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("访问论坛(F)")
        Dim Appearance131 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Me.section1 = New System.Windows.Forms.PictureBox()
        Me.Picture1 = New System.Windows.Forms.PictureBox()
        Me.PicturePM = New System.Windows.Forms.PictureBox()
        Me.section2 = New System.Windows.Forms.PictureBox()
        Me.UltraExplorerBar1 = New Infragistics.Win.UltraWinExplorerBar.UltraExplorerBar()
        Me.UltraDockManager1 = New Infragistics.Win.UltraWinDock.UltraDockManager(Me.components)
        Me._MainFormUnpinnedTabAreaLeft = New Infragistics.Win.UltraWinDock.UnpinnedTabArea()
        Me._MainFormUnpinnedTabAreaRight = New Infragistics.Win.UltraWinDock.UnpinnedTabArea()
        Me._MainFormUnpinnedTabAreaTop = New Infragistics.Win.UltraWinDock.UnpinnedTabArea()
        Me._MainFormUnpinnedTabAreaBottom = New Infragistics.Win.UltraWinDock.UnpinnedTabArea()
        Me._MainFormAutoHideControl = New Infragistics.Win.UltraWinDock.AutoHideControl()
        Me.ToolStripStatusLabel = New System.Windows.Forms.ToolStripStatusLabel()
        Me.StatusStrip = New System.Windows.Forms.StatusStrip()
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog()
        Me.UltraTabbedMdiManager1 = New Infragistics.Win.UltraWinTabbedMdi.UltraTabbedMdiManager(Me.components)
        Me.DockableWindow2 = New Infragistics.Win.UltraWinDock.DockableWindow()
        Me.DockableWindow3 = New Infragistics.Win.UltraWinDock.DockableWindow()
        Me.DockableWindow4 = New Infragistics.Win.UltraWinDock.DockableWindow()
        Me.DockableWindow1 = New Infragistics.Win.UltraWinDock.DockableWindow()
        Me.WindowDockingArea6 = New Infragistics.Win.UltraWinDock.WindowDockingArea()
        Me.DockableWindow5 = New Infragistics.Win.UltraWinDock.DockableWindow()
        Me.WindowDockingArea1 = New Infragistics.Win.UltraWinDock.WindowDockingArea()
        Me.WindowDockingArea13 = New Infragistics.Win.UltraWinDock.WindowDockingArea()
        Me.WindowDockingArea10 = New Infragistics.Win.UltraWinDock.WindowDockingArea()
        Me.WindowDockingArea11 = New Infragistics.Win.UltraWinDock.WindowDockingArea()
        Me.WindowDockingArea5 = New Infragistics.Win.UltraWinDock.WindowDockingArea()
        Me.WindowDockingArea3 = New Infragistics.Win.UltraWinDock.WindowDockingArea()
        Me._MainForm_Toolbars_Dock_Area_Left = New Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea()
        Me.UltraToolbarsManager1 = New Infragistics.Win.UltraWinToolbars.UltraToolbarsManager(Me.components)
        Me._MainForm_Toolbars_Dock_Area_Right = New Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea()
        Me._MainForm_Toolbars_Dock_Area_Top = New Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea()
        Me._MainForm_Toolbars_Dock_Area_Bottom = New Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea()
        Me.UltraStatusBar1 = New Infragistics.Win.UltraWinStatusBar.UltraStatusBar()
        CType(Me.section1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Picture1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PicturePM, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.section2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.UltraExplorerBar1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.UltraDockManager1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.StatusStrip.SuspendLayout()
        CType(Me.UltraTabbedMdiManager1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.DockableWindow2.SuspendLayout()
        Me.DockableWindow3.SuspendLayout()
        Me.DockableWindow4.SuspendLayout()
        Me.DockableWindow1.SuspendLayout()
        Me.WindowDockingArea6.SuspendLayout()
        Me.DockableWindow5.SuspendLayout()
        Me.WindowDockingArea13.SuspendLayout()
        CType(Me.UltraToolbarsManager1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'section1
        '
        Me.section1.Cursor = System.Windows.Forms.Cursors.SizeAll
        Me.section1.Location = New System.Drawing.Point(0, 18)
        Me.section1.Name = "section1"
        Me.section1.Size = New System.Drawing.Size(123, 156)
        Me.section1.TabIndex = 72
        Me.section1.TabStop = False
        Me.section1.WaitOnLoad = True
        '
        'Picture1
        '
        Me.Picture1.Cursor = System.Windows.Forms.Cursors.SizeAll
        Me.Picture1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Picture1.Location = New System.Drawing.Point(0, 18)
        Me.Picture1.Name = "Picture1"
        Me.Picture1.Size = New System.Drawing.Size(785, 52)
        Me.Picture1.TabIndex = 71
        Me.Picture1.TabStop = False
        Me.Picture1.WaitOnLoad = True
        '
        'PicturePM
        '
        Me.PicturePM.Cursor = System.Windows.Forms.Cursors.SizeAll
        Me.PicturePM.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PicturePM.Location = New System.Drawing.Point(0, 18)
        Me.PicturePM.Name = "PicturePM"
        Me.PicturePM.Size = New System.Drawing.Size(785, 84)
        Me.PicturePM.TabIndex = 84
        Me.PicturePM.TabStop = False
        Me.PicturePM.WaitOnLoad = True
        '
        'section2
        '
        Me.section2.Cursor = System.Windows.Forms.Cursors.SizeAll
        Me.section2.Location = New System.Drawing.Point(0, 18)
        Me.section2.Name = "section2"
        Me.section2.Size = New System.Drawing.Size(184, 156)
        Me.section2.TabIndex = 73
        Me.section2.TabStop = False
        Me.section2.WaitOnLoad = True
        '
        'UltraExplorerBar1
        '
        Me.UltraExplorerBar1.AllowDrop = True
        Me.UltraExplorerBar1.AutoScrollStyle = Infragistics.Win.UltraWinExplorerBar.AutoScrollStyle.BringActiveControlIntoView
        Me.UltraExplorerBar1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.UltraExplorerBar1.Font = New System.Drawing.Font("SimSun", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        UltraExplorerBarItem1.Key = "桥面曲线"
        Appearance1.Image = My.Resources.平曲线
        UltraExplorerBarItem1.Settings.AppearancesLarge.Appearance = Appearance1
        Appearance2.Image = My.Resources.平曲线
        UltraExplorerBarItem1.Settings.AppearancesSmall.Appearance = Appearance2
        UltraExplorerBarItem1.Text = "桥面曲线"
        UltraExplorerBarItem2.Key = "材料信息"
        Appearance3.Image = My.Resources.材料
        UltraExplorerBarItem2.Settings.AppearancesSmall.Appearance = Appearance3
        UltraExplorerBarItem2.Text = "材料信息"
        UltraExplorerBarItem3.Checked = True
        UltraExplorerBarItem3.Key = "截面信息"
        Appearance4.Image = My.Resources.截面
        UltraExplorerBarItem3.Settings.AppearancesSmall.Appearance = Appearance4
        UltraExplorerBarItem3.Text = "截面信息"
        UltraExplorerBarItem4.Key = "钢筋信息"
        Appearance5.Image = My.Resources.钢筋3
        UltraExplorerBarItem4.Settings.AppearancesSmall.Appearance = Appearance5
        UltraExplorerBarItem4.Settings.Enabled = Infragistics.Win.DefaultableBoolean.[False]
        UltraExplorerBarItem4.Text = "钢筋信息"
        UltraExplorerBarItem4.Visible = False
        UltraExplorerBarItem5.Key = "桥面系单元"
        Appearance6.Image = My.Resources.桥面系
        UltraExplorerBarItem5.Settings.AppearancesSmall.Appearance = Appearance6
        UltraExplorerBarItem5.Text = "桥面系单元"
        UltraExplorerBarItem6.Key = "非桥面系单元"
        Appearance7.Image = My.Resources.非桥面
        UltraExplorerBarItem6.Settings.AppearancesSmall.Appearance = Appearance7
        UltraExplorerBarItem6.Text = "非桥面系单元"
        UltraExplorerBarItem7.Key = "拉索单元"
        Appearance8.Image = My.Resources.拉索单元
        UltraExplorerBarItem7.Settings.AppearancesSmall.Appearance = Appearance8
        UltraExplorerBarItem7.Text = "拉索单元"
        UltraExplorerBarItem8.Key = "支撑单元"
        Appearance9.Image = My.Resources.支撑
        UltraExplorerBarItem8.Settings.AppearancesSmall.Appearance = Appearance9
        UltraExplorerBarItem8.Text = "支撑单元"
        UltraExplorerBarItem9.Key = "结构三维预览"
        Appearance10.Image = My.Resources._3DShow
        UltraExplorerBarItem9.Settings.AppearancesSmall.Appearance = Appearance10
        UltraExplorerBarItem9.Text = "结构三维预览"
        UltraExplorerBarGroup1.Items.AddRange(New Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarItem() {UltraExplorerBarItem1, UltraExplorerBarItem2, UltraExplorerBarItem3, UltraExplorerBarItem4, UltraExplorerBarItem5, UltraExplorerBarItem6, UltraExplorerBarItem7, UltraExplorerBarItem8, UltraExplorerBarItem9})
        UltraExplorerBarGroup1.Key = "结构信息"
        UltraExplorerBarGroup1.Text = "结构信息"
        UltraExplorerBarItem10.Key = "定义工况"
        Appearance11.Image = My.Resources.设置
        UltraExplorerBarItem10.Settings.AppearancesSmall.Appearance = Appearance11
        UltraExplorerBarItem10.Text = "定义工况"
        UltraExplorerBarItem11.Key = "定义设计荷载"
        Appearance12.Image = My.Resources._14253550H_2
        UltraExplorerBarItem11.Settings.AppearancesSmall.Appearance = Appearance12
        UltraExplorerBarItem11.Text = "定义设计荷载"
        UltraExplorerBarItem12.Key = "定义试验荷载"
        Appearance13.Image = My.Resources.荷载1
        UltraExplorerBarItem12.Settings.AppearancesSmall.Appearance = Appearance13
        UltraExplorerBarItem12.Text = "定义试验荷载"
        UltraExplorerBarItem13.Key = "试验荷载布置"
        Appearance14.Image = My.Resources.项目6
        UltraExplorerBarItem13.Settings.AppearancesSmall.Appearance = Appearance14
        UltraExplorerBarItem13.Text = "试验荷载布置"
        UltraExplorerBarItem14.Key = "测点布置"
        Appearance15.Image = My.Resources.测点布置
        UltraExplorerBarItem14.Settings.AppearancesSmall.Appearance = Appearance15
        UltraExplorerBarItem14.Text = "测点布置"
        UltraExplorerBarItem15.Key = "积分区域"
        Appearance16.Image = My.Resources.截面积分
        UltraExplorerBarItem15.Settings.AppearancesSmall.Appearance = Appearance16
        UltraExplorerBarItem15.Text = "积分区域"
        UltraExplorerBarItem15.Visible = False
        UltraExplorerBarItem16.Key = "结构计算"
        Appearance17.Image = My.Resources.结构计算
        UltraExplorerBarItem16.Settings.AppearancesSmall.Appearance = Appearance17
        UltraExplorerBarItem16.Text = "结构计算"
        UltraExplorerBarGroup2.Items.AddRange(New Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarItem() {UltraExplorerBarItem10, UltraExplorerBarItem11, UltraExplorerBarItem12, UltraExplorerBarItem13, UltraExplorerBarItem14, UltraExplorerBarItem15, UltraExplorerBarItem16})
        UltraExplorerBarGroup2.Key = "计算信息"
        UltraExplorerBarGroup2.Text = "计算信息"
        UltraExplorerBarItem17.Key = "结果查询"
        Appearance18.Image = My.Resources.查询
        UltraExplorerBarItem17.Settings.AppearancesSmall.Appearance = Appearance18
        UltraExplorerBarItem17.Text = "结果查询"
        UltraExplorerBarItem18.Key = "报告输出"
        Appearance19.Image = My.Resources.report_word
        UltraExplorerBarItem18.Settings.AppearancesSmall.Appearance = Appearance19
        UltraExplorerBarItem18.Text = "报告输出"
        UltraExplorerBarGroup3.Items.AddRange(New Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarItem() {UltraExplorerBarItem17, UltraExplorerBarItem18})
        UltraExplorerBarGroup3.Key = "结果处理"
        UltraExplorerBarGroup3.Text = "结果处理"
        UltraExplorerBarItem19.Key = "软件设置"
        Appearance20.Image = My.Resources.设置1
        UltraExplorerBarItem19.Settings.AppearancesSmall.Appearance = Appearance20
        UltraExplorerBarItem19.Text = "软件设置"
        UltraExplorerBarItem20.Key = "版本信息"
        Appearance21.Image = My.Resources.REFBAR
        UltraExplorerBarItem20.Settings.AppearancesSmall.Appearance = Appearance21
        UltraExplorerBarItem20.Text = "版本信息"
        UltraExplorerBarItem21.Key = "使用说明"
        Appearance22.Image = My.Resources.使用说明
        UltraExplorerBarItem21.Settings.AppearancesSmall.Appearance = Appearance22
        UltraExplorerBarItem21.Text = "使用说明"
        UltraExplorerBarItem22.Key = "软件升级"
        Appearance23.Image = My.Resources.邮件
        UltraExplorerBarItem22.Settings.AppearancesSmall.Appearance = Appearance23
        UltraExplorerBarItem22.Text = "软件升级"
        UltraExplorerBarItem23.Key = "访问论坛"
        Appearance24.Image = My.Resources.INFO
        UltraExplorerBarItem23.Settings.AppearancesSmall.Appearance = Appearance24
        UltraExplorerBarItem23.Text = "访问论坛"
        UltraExplorerBarGroup4.Items.AddRange(New Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarItem() {UltraExplorerBarItem19, UltraExplorerBarItem20, UltraExplorerBarItem21, UltraExplorerBarItem22, UltraExplorerBarItem23})
        UltraExplorerBarGroup4.Key = "帮助信息"
        UltraExplorerBarGroup4.Text = "帮助信息"
        Me.UltraExplorerBar1.Groups.AddRange(New Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarGroup() {UltraExplorerBarGroup1, UltraExplorerBarGroup2, UltraExplorerBarGroup3, UltraExplorerBarGroup4})
        Me.UltraExplorerBar1.ImeMode = System.Windows.Forms.ImeMode.[On]
        Me.UltraExplorerBar1.Location = New System.Drawing.Point(0, 18)
        Me.UltraExplorerBar1.Name = "UltraExplorerBar1"
        Me.UltraExplorerBar1.NavigationPaneExpansionMode = Infragistics.Win.UltraWinExplorerBar.NavigationPaneExpansionMode.OnButtonClick
        Me.UltraExplorerBar1.SettingsKey = "MainForm.UltraExplorerBar1"
        Me.UltraExplorerBar1.ShowDefaultContextMenu = False
        Me.UltraExplorerBar1.Size = New System.Drawing.Size(173, 169)
        Me.UltraExplorerBar1.TabIndex = 28
        Me.UltraExplorerBar1.UseLargeNavigationOverflowButtonImages = True
        Me.UltraExplorerBar1.ViewStyle = Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarViewStyle.Office2007
        '
        'UltraDockManager1
        '
        Me.UltraDockManager1.CaptionButtonStyle = Infragistics.Win.UIElementButtonStyle.Button3D
        Appearance25.TextTrimming = Infragistics.Win.TextTrimming.EllipsisPath
        Me.UltraDockManager1.DefaultGroupSettings.TabAreaAppearance = Appearance25
        Me.UltraDockManager1.DefaultGroupSettings.TabSizing = Infragistics.Win.UltraWinTabs.TabSizing.SizeToFit
        Me.UltraDockManager1.DefaultGroupSettings.TabStyle = Infragistics.Win.UltraWinTabs.TabStyle.PropertyPage
        DockAreaPane1.ChildPaneStyle = Infragistics.Win.UltraWinDock.ChildPaneStyle.HorizontalSplit
        DockAreaPane1.DockedBefore = New System.Guid("55d81ac9-cc0c-48c0-8ff2-d4d8c80e7421")
        DockAreaPane1.FloatingLocation = New System.Drawing.Point(555, 495)
        DockableControlPane1.Control = Me.section1
        DockableControlPane1.Key = "截面1"
        DockableControlPane1.OriginalControlBounds = New System.Drawing.Rectangle(301, 343, 227, 166)
        DockableControlPane1.Size = New System.Drawing.Size(100, 100)
        DockableControlPane1.Text = "截面1"
        DockableControlPane2.Control = Me.Picture1
        DockableControlPane2.Key = "结构立面"
        DockableControlPane2.OriginalControlBounds = New System.Drawing.Rectangle(386, 74, 517, 166)
        DockableControlPane2.Size = New System.Drawing.Size(137, 102)
        DockableControlPane2.Text = "结构立面"
        DockableControlPane3.Control = Me.PicturePM
        DockableControlPane3.Key = "结构平面"
        DockableControlPane3.OriginalControlBounds = New System.Drawing.Rectangle(201, 367, 322, 124)
        DockableControlPane3.Size = New System.Drawing.Size(100, 98)
        DockableControlPane3.Text = "结构平面"
        DockableGroupPane1.Panes.AddRange(New Infragistics.Win.UltraWinDock.DockablePaneBase() {DockableControlPane2, DockableControlPane3})
        DockableGroupPane1.Size = New System.Drawing.Size(513, 237)
        DockableControlPane4.Control = Me.section2
        DockableControlPane4.Key = "截面2"
        DockableControlPane4.OriginalControlBounds = New System.Drawing.Rectangle(742, 343, 227, 166)
        DockableControlPane4.Size = New System.Drawing.Size(100, 100)
        DockableControlPane4.Text = "截面2"
        DockAreaPane1.Panes.AddRange(New Infragistics.Win.UltraWinDock.DockablePaneBase() {DockableControlPane1, DockableGroupPane1, DockableControlPane4})
        DockAreaPane1.SelectedTabIndex = 1
        DockAreaPane1.Size = New System.Drawing.Size(1096, 174)
        DockAreaPane2.DockedBefore = New System.Guid("9b715430-2d42-484e-bfbb-547e122e94fa")
        DockAreaPane2.FloatingLocation = New System.Drawing.Point(785, 681)
        DockAreaPane2.Size = New System.Drawing.Size(95, 234)
        DockAreaPane3.DockedBefore = New System.Guid("4cda8b4c-9d53-423e-acd8-b33f1f2b8f7b")
        DockAreaPane3.FloatingLocation = New System.Drawing.Point(785, 681)
        DockableControlPane5.Control = Me.UltraExplorerBar1
        DockableControlPane5.Key = "目录"
        DockableControlPane5.OriginalControlBounds = New System.Drawing.Rectangle(0, 52, 166, 446)
        DockableControlPane5.Size = New System.Drawing.Size(100, 205)
        DockableControlPane5.Text = "目录"
        DockAreaPane3.Panes.AddRange(New Infragistics.Win.UltraWinDock.DockablePaneBase() {DockableControlPane5})
        DockAreaPane3.Size = New System.Drawing.Size(173, 187)
        DockAreaPane4.DockedBefore = New System.Guid("2230e7ee-793e-4286-9991-0e87c604dfe2")
        DockAreaPane4.FloatingLocation = New System.Drawing.Point(501, 319)
        DockAreaPane4.Size = New System.Drawing.Size(537, 299)
        DockAreaPane5.DockedBefore = New System.Guid("5f8b3dd8-f0de-4e6a-833b-b387327b096f")
        DockAreaPane5.FloatingLocation = New System.Drawing.Point(603, 259)
        DockAreaPane5.Size = New System.Drawing.Size(95, 407)
        DockAreaPane6.DockedBefore = New System.Guid("5b65ee81-1dfa-4212-8d36-fdbf88ab0ffb")
        DockAreaPane6.FloatingLocation = New System.Drawing.Point(867, 246)
        DockAreaPane6.Size = New System.Drawing.Size(95, 407)
        DockAreaPane7.FloatingLocation = New System.Drawing.Point(496, 307)
        DockAreaPane7.Size = New System.Drawing.Size(95, 340)
        Me.UltraDockManager1.DockAreas.AddRange(New Infragistics.Win.UltraWinDock.DockAreaPane() {DockAreaPane1, DockAreaPane2, DockAreaPane3, DockAreaPane4, DockAreaPane5, DockAreaPane6, DockAreaPane7})
        Me.UltraDockManager1.DragWindowStyle = Infragistics.Win.UltraWinDock.DragWindowStyle.LayeredWindowWithIndicators
        Me.UltraDockManager1.HideFloatingPanesWhenDeactivated = True
        Me.UltraDockManager1.HostControl = Me
        Me.UltraDockManager1.NavigatorSettings.MaxItemsPerColumn = 5
        Me.UltraDockManager1.ScaleImages = Infragistics.Win.ScaleImage.Never
        Me.UltraDockManager1.SettingsKey = "MainForm.UltraDockManager1"
        Me.UltraDockManager1.ShowMenuButton = Infragistics.Win.DefaultableBoolean.[False]
        Me.UltraDockManager1.ShowPinButton = False
        Me.UltraDockManager1.ShowToolTips = False
        Me.UltraDockManager1.SplitterBarWidth = 2
        Me.UltraDockManager1.WindowStyle = Infragistics.Win.UltraWinDock.WindowStyle.Office2007
        '
        '_MainFormUnpinnedTabAreaLeft
        '
        Me._MainFormUnpinnedTabAreaLeft.Dock = System.Windows.Forms.DockStyle.Left
        Me._MainFormUnpinnedTabAreaLeft.Font = New System.Drawing.Font("SimSun", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._MainFormUnpinnedTabAreaLeft.Location = New System.Drawing.Point(0, 84)
        Me._MainFormUnpinnedTabAreaLeft.Name = "_MainFormUnpinnedTabAreaLeft"
        Me._MainFormUnpinnedTabAreaLeft.Owner = Me.UltraDockManager1
        Me._MainFormUnpinnedTabAreaLeft.Size = New System.Drawing.Size(0, 359)
        Me._MainFormUnpinnedTabAreaLeft.TabIndex = 4
        '
        '_MainFormUnpinnedTabAreaRight
        '
        Me._MainFormUnpinnedTabAreaRight.Dock = System.Windows.Forms.DockStyle.Right
        Me._MainFormUnpinnedTabAreaRight.Font = New System.Drawing.Font("SimSun", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._MainFormUnpinnedTabAreaRight.Location = New System.Drawing.Point(1096, 84)
        Me._MainFormUnpinnedTabAreaRight.Name = "_MainFormUnpinnedTabAreaRight"
        Me._MainFormUnpinnedTabAreaRight.Owner = Me.UltraDockManager1
        Me._MainFormUnpinnedTabAreaRight.Size = New System.Drawing.Size(0, 359)
        Me._MainFormUnpinnedTabAreaRight.TabIndex = 5
        '
        '_MainFormUnpinnedTabAreaTop
        '
        Me._MainFormUnpinnedTabAreaTop.Dock = System.Windows.Forms.DockStyle.Top
        Me._MainFormUnpinnedTabAreaTop.Font = New System.Drawing.Font("SimSun", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._MainFormUnpinnedTabAreaTop.Location = New System.Drawing.Point(0, 84)
        Me._MainFormUnpinnedTabAreaTop.Name = "_MainFormUnpinnedTabAreaTop"
        Me._MainFormUnpinnedTabAreaTop.Owner = Me.UltraDockManager1
        Me._MainFormUnpinnedTabAreaTop.Size = New System.Drawing.Size(1096, 0)
        Me._MainFormUnpinnedTabAreaTop.TabIndex = 6
        '
        '_MainFormUnpinnedTabAreaBottom
        '
        Me._MainFormUnpinnedTabAreaBottom.Dock = System.Windows.Forms.DockStyle.Bottom
        Me._MainFormUnpinnedTabAreaBottom.Font = New System.Drawing.Font("SimSun", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._MainFormUnpinnedTabAreaBottom.Location = New System.Drawing.Point(0, 443)
        Me._MainFormUnpinnedTabAreaBottom.Name = "_MainFormUnpinnedTabAreaBottom"
        Me._MainFormUnpinnedTabAreaBottom.Owner = Me.UltraDockManager1
        Me._MainFormUnpinnedTabAreaBottom.Size = New System.Drawing.Size(1096, 0)
        Me._MainFormUnpinnedTabAreaBottom.TabIndex = 7
        '
        '_MainFormAutoHideControl
        '
        Me._MainFormAutoHideControl.Font = New System.Drawing.Font("SimSun", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._MainFormAutoHideControl.Location = New System.Drawing.Point(0, 46)
        Me._MainFormAutoHideControl.Name = "_MainFormAutoHideControl"
        Me._MainFormAutoHideControl.Owner = Me.UltraDockManager1
        Me._MainFormAutoHideControl.Size = New System.Drawing.Size(1272, 14)
        Me._MainFormAutoHideControl.TabIndex = 8
        '
        'ToolStripStatusLabel
        '
        Me.ToolStripStatusLabel.Name = "ToolStripStatusLabel"
        Me.ToolStripStatusLabel.Size = New System.Drawing.Size(223, 17)
        Me.ToolStripStatusLabel.Text = "欢迎使用桥梁荷载试验分析系统——BLT"
        '
        'StatusStrip
        '
        Me.StatusStrip.AllowDrop = True
        Me.StatusStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripStatusLabel})
        Me.StatusStrip.Location = New System.Drawing.Point(0, 443)
        Me.StatusStrip.Name = "StatusStrip"
        Me.StatusStrip.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.StatusStrip.Size = New System.Drawing.Size(1096, 22)
        Me.StatusStrip.TabIndex = 22
        Me.StatusStrip.TabStop = True
        Me.StatusStrip.Text = "StatusStrip"
        '
        'UltraTabbedMdiManager1
        '
        Appearance26.BorderColor = System.Drawing.Color.Silver
        Me.UltraTabbedMdiManager1.Appearance = Appearance26
        Me.UltraTabbedMdiManager1.MdiParent = Me
        Me.UltraTabbedMdiManager1.SettingsKey = "MainForm.UltraTabbedMdiManager1"
        '
        'DockableWindow2
        '
        Me.DockableWindow2.Controls.Add(Me.section1)
        Me.DockableWindow2.Location = New System.Drawing.Point(0, 0)
        Me.DockableWindow2.Name = "DockableWindow2"
        Me.DockableWindow2.Owner = Me.UltraDockManager1
        Me.DockableWindow2.Size = New System.Drawing.Size(154, 174)
        Me.DockableWindow2.TabIndex = 24
        '
        'DockableWindow3
        '
        Me.DockableWindow3.Controls.Add(Me.Picture1)
        Me.DockableWindow3.Location = New System.Drawing.Point(156, 0)
        Me.DockableWindow3.Name = "DockableWindow3"
        Me.DockableWindow3.Owner = Me.UltraDockManager1
        Me.DockableWindow3.Size = New System.Drawing.Size(785, 88)
        Me.DockableWindow3.TabIndex = 25
        '
        'DockableWindow4
        '
        Me.DockableWindow4.Controls.Add(Me.PicturePM)
        Me.DockableWindow4.Location = New System.Drawing.Point(156, 90)
        Me.DockableWindow4.Name = "DockableWindow4"
        Me.DockableWindow4.Owner = Me.UltraDockManager1
        Me.DockableWindow4.Size = New System.Drawing.Size(785, 84)
        Me.DockableWindow4.TabIndex = 26
        '
        'DockableWindow1
        '
        Me.DockableWindow1.Controls.Add(Me.section2)
        Me.DockableWindow1.Location = New System.Drawing.Point(943, 0)
        Me.DockableWindow1.Name = "DockableWindow1"
        Me.DockableWindow1.Owner = Me.UltraDockManager1
        Me.DockableWindow1.Size = New System.Drawing.Size(153, 174)
        Me.DockableWindow1.TabIndex = 27
        '
        'WindowDockingArea6
        '
        Me.WindowDockingArea6.Controls.Add(Me.DockableWindow1)
        Me.WindowDockingArea6.Controls.Add(Me.DockableWindow4)
        Me.WindowDockingArea6.Controls.Add(Me.DockableWindow3)
        Me.WindowDockingArea6.Controls.Add(Me.DockableWindow2)
        Me.WindowDockingArea6.Dock = System.Windows.Forms.DockStyle.Top
        Me.WindowDockingArea6.Font = New System.Drawing.Font("SimSun", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.WindowDockingArea6.Location = New System.Drawing.Point(0, 80)
        Me.WindowDockingArea6.Name = "WindowDockingArea6"
        Me.WindowDockingArea6.Owner = Me.UltraDockManager1
        Me.WindowDockingArea6.Size = New System.Drawing.Size(1096, 176)
        Me.WindowDockingArea6.TabIndex = 0
        '
        'DockableWindow5
        '
        Me.DockableWindow5.Controls.Add(Me.UltraExplorerBar1)
        Me.DockableWindow5.Location = New System.Drawing.Point(0, 0)
        Me.DockableWindow5.Name = "DockableWindow5"
        Me.DockableWindow5.Owner = Me.UltraDockManager1
        Me.DockableWindow5.Size = New System.Drawing.Size(173, 187)
        Me.DockableWindow5.TabIndex = 28
        '
        'WindowDockingArea1
        '
        Me.WindowDockingArea1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.WindowDockingArea1.Font = New System.Drawing.Font("SimSun", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.WindowDockingArea1.Location = New System.Drawing.Point(0, 308)
        Me.WindowDockingArea1.Name = "WindowDockingArea1"
        Me.WindowDockingArea1.Owner = Me.UltraDockManager1
        Me.WindowDockingArea1.Size = New System.Drawing.Size(95, 234)
        Me.WindowDockingArea1.TabIndex = 0
        '
        'WindowDockingArea13
        '
        Me.WindowDockingArea13.Controls.Add(Me.DockableWindow5)
        Me.WindowDockingArea13.Dock = System.Windows.Forms.DockStyle.Left
        Me.WindowDockingArea13.Font = New System.Drawing.Font("SimSun", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.WindowDockingArea13.Location = New System.Drawing.Point(0, 256)
        Me.WindowDockingArea13.Name = "WindowDockingArea13"
        Me.WindowDockingArea13.Owner = Me.UltraDockManager1
        Me.WindowDockingArea13.Size = New System.Drawing.Size(175, 187)
        Me.WindowDockingArea13.TabIndex = 0
        '
        'WindowDockingArea10
        '
        Me.WindowDockingArea10.Dock = System.Windows.Forms.DockStyle.Fill
        Me.WindowDockingArea10.Font = New System.Drawing.Font("SimSun", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.WindowDockingArea10.Location = New System.Drawing.Point(0, 270)
        Me.WindowDockingArea10.Name = "WindowDockingArea10"
        Me.WindowDockingArea10.Owner = Me.UltraDockManager1
        Me.WindowDockingArea10.Size = New System.Drawing.Size(537, 299)
        Me.WindowDockingArea10.TabIndex = 0
        '
        'WindowDockingArea11
        '
        Me.WindowDockingArea11.Dock = System.Windows.Forms.DockStyle.Fill
        Me.WindowDockingArea11.Font = New System.Drawing.Font("SimSun", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.WindowDockingArea11.Location = New System.Drawing.Point(0, 310)
        Me.WindowDockingArea11.Name = "WindowDockingArea11"
        Me.WindowDockingArea11.Owner = Me.UltraDockManager1
        Me.WindowDockingArea11.Size = New System.Drawing.Size(95, 407)
        Me.WindowDockingArea11.TabIndex = 0
        '
        'WindowDockingArea5
        '
        Me.WindowDockingArea5.Dock = System.Windows.Forms.DockStyle.Fill
        Me.WindowDockingArea5.Font = New System.Drawing.Font("SimSun", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.WindowDockingArea5.Location = New System.Drawing.Point(0, 69)
        Me.WindowDockingArea5.Name = "WindowDockingArea5"
        Me.WindowDockingArea5.Owner = Me.UltraDockManager1
        Me.WindowDockingArea5.Size = New System.Drawing.Size(95, 407)
        Me.WindowDockingArea5.TabIndex = 0
        '
        'WindowDockingArea3
        '
        Me.WindowDockingArea3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.WindowDockingArea3.Font = New System.Drawing.Font("SimSun", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.WindowDockingArea3.Location = New System.Drawing.Point(0, 109)
        Me.WindowDockingArea3.Name = "WindowDockingArea3"
        Me.WindowDockingArea3.Owner = Me.UltraDockManager1
        Me.WindowDockingArea3.Size = New System.Drawing.Size(95, 340)
        Me.WindowDockingArea3.TabIndex = 0
        '
        '_MainForm_Toolbars_Dock_Area_Left
        '
        Me._MainForm_Toolbars_Dock_Area_Left.AccessibleRole = System.Windows.Forms.AccessibleRole.Grouping
        Me._MainForm_Toolbars_Dock_Area_Left.BackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer))
        Me._MainForm_Toolbars_Dock_Area_Left.DockedPosition = Infragistics.Win.UltraWinToolbars.DockedPosition.Left
        Me._MainForm_Toolbars_Dock_Area_Left.ForeColor = System.Drawing.SystemColors.ControlText
        Me._MainForm_Toolbars_Dock_Area_Left.Location = New System.Drawing.Point(0, 80)
        Me._MainForm_Toolbars_Dock_Area_Left.Name = "_MainForm_Toolbars_Dock_Area_Left"
        Me._MainForm_Toolbars_Dock_Area_Left.Size = New System.Drawing.Size(0, 363)
        Me._MainForm_Toolbars_Dock_Area_Left.ToolbarsManager = Me.UltraToolbarsManager1
        '
        'UltraToolbarsManager1
        '
        Me.UltraToolbarsManager1.AlwaysShowMenusExpanded = Infragistics.Win.DefaultableBoolean.[False]
        Me.UltraToolbarsManager1.DesignerFlags = 1
        Me.UltraToolbarsManager1.DockWithinContainer = Me
        Me.UltraToolbarsManager1.DockWithinContainerBaseType = GetType(System.Windows.Forms.Form)
        Me.UltraToolbarsManager1.SaveSettingsFormat = Infragistics.Win.SaveSettingsFormat.Xml
        Me.UltraToolbarsManager1.SettingsKey = "MainForm.UltraToolbarsManager1"
        Me.UltraToolbarsManager1.ShowFullMenusDelay = 500
        Me.UltraToolbarsManager1.ShowShortcutsInToolTips = True
        Me.UltraToolbarsManager1.Style = Infragistics.Win.UltraWinToolbars.ToolbarStyle.Office2007
        UltraToolbar1.DockedColumn = 0
        UltraToolbar1.DockedRow = 1
        UltraToolbar1.FloatingLocation = New System.Drawing.Point(451, 315)
        UltraToolbar1.FloatingSize = New System.Drawing.Size(115, 48)
        ButtonTool9.InstanceProps.IsFirstInGroup = True
        UltraToolbar1.NonInheritedTools.AddRange(New Infragistics.Win.UltraWinToolbars.ToolBase() {ButtonTool1, ButtonTool2, ButtonTool3, ButtonTool4, ButtonTool5, ButtonTool6, ButtonTool7, ButtonTool8, ButtonTool9, ButtonTool10, ButtonTool11})
        UltraToolbar1.Text = "文件"
        UltraToolbar2.DockedColumn = 1
        UltraToolbar2.DockedRow = 1
        UltraToolbar2.FloatingLocation = New System.Drawing.Point(25, 287)
        UltraToolbar2.FloatingSize = New System.Drawing.Size(115, 120)
        UltraToolbar2.NonInheritedTools.AddRange(New Infragistics.Win.UltraWinToolbars.ToolBase() {ButtonTool12, ButtonTool13, ButtonTool14, ButtonTool15, ButtonTool16, ButtonTool17, ButtonTool18, ButtonTool19, ButtonTool20, ButtonTool21, ButtonTool22, ButtonTool23, ButtonTool24})
        UltraToolbar2.Text = "显示"
        UltraToolbar3.DockedColumn = 0
        UltraToolbar3.DockedRow = 0
        UltraToolbar3.FloatingLocation = New System.Drawing.Point(448, 360)
        UltraToolbar3.FloatingSize = New System.Drawing.Size(228, 64)
        UltraToolbar3.IsMainMenuBar = True
        UltraToolbar3.NonInheritedTools.AddRange(New Infragistics.Win.UltraWinToolbars.ToolBase() {PopupMenuTool1, PopupMenuTool2, PopupMenuTool3, PopupMenuTool4, PopupMenuTool5, PopupMenuTool6, PopupMenuTool7})
        UltraToolbar3.Settings.BorderStyleDocked = Infragistics.Win.UIElementBorderStyle.Solid
        UltraToolbar3.Text = "主菜单"
        UltraToolbar4.DockedColumn = 0
        UltraToolbar4.DockedRow = 2
        UltraToolbar4.FloatingLocation = New System.Drawing.Point(150, 325)
        UltraToolbar4.FloatingSize = New System.Drawing.Size(115, 120)
        ButtonTool34.InstanceProps.IsFirstInGroup = True
        UltraToolbar4.NonInheritedTools.AddRange(New Infragistics.Win.UltraWinToolbars.ToolBase() {ButtonTool25, ButtonTool26, ButtonTool27, ButtonTool28, ButtonTool29, ButtonTool30, ButtonTool31, ButtonTool32, ButtonTool33, ButtonTool34, ButtonTool35, ButtonTool36, ButtonTool37, ButtonTool38, ButtonTool39, ButtonTool40, ButtonTool41, ButtonTool42})
        UltraToolbar4.Text = "窗体"
        UltraToolbar5.DockedColumn = 0
        UltraToolbar5.DockedRow = 3
        UltraToolbar5.NonInheritedTools.AddRange(New Infragistics.Win.UltraWinToolbars.ToolBase() {ButtonTool43, ButtonTool44, ButtonTool45, ButtonTool46, ButtonTool47, ButtonTool48})
        UltraToolbar5.Text = "建模工具"
        UltraToolbar5.Visible = False
        Me.UltraToolbarsManager1.Toolbars.AddRange(New Infragistics.Win.UltraWinToolbars.UltraToolbar() {UltraToolbar1, UltraToolbar2, UltraToolbar3, UltraToolbar4, UltraToolbar5})
        Appearance27.Image = CType(resources.GetObject("Appearance38.Image"), Object)
        ButtonTool49.SharedPropsInternal.AppearancesSmall.Appearance = Appearance27
        ButtonTool49.SharedPropsInternal.Caption = "新建"
        Appearance28.Image = CType(resources.GetObject("Appearance39.Image"), Object)
        ButtonTool50.SharedPropsInternal.AppearancesSmall.Appearance = Appearance28
        ButtonTool50.SharedPropsInternal.Caption = "打开"
        Appearance29.Image = CType(resources.GetObject("Appearance40.Image"), Object)
        ButtonTool51.SharedPropsInternal.AppearancesSmall.Appearance = Appearance29
        ButtonTool51.SharedPropsInternal.Caption = "预览打开"
        PopupMenuTool8.SharedPropsInternal.Caption = "文件(&F)"
        PopupMenuTool8.Tools.AddRange(New Infragistics.Win.UltraWinToolbars.ToolBase() {ButtonTool52, ButtonTool53, ButtonTool54, ButtonTool55, ButtonTool56, ButtonTool57, ButtonTool58, ButtonTool59, ButtonTool60, ButtonTool61, ButtonTool62, ButtonTool63, ButtonTool64, ButtonTool65, ButtonTool66})
        PopupMenuTool9.SharedPropsInternal.Caption = "结构信息(&S)"
        PopupMenuTool9.Tools.AddRange(New Infragistics.Win.UltraWinToolbars.ToolBase() {ButtonTool67, ButtonTool68, ButtonTool69, ButtonTool70, ButtonTool71, ButtonTool72, ButtonTool73, ButtonTool74, ButtonTool75})
        PopupMenuTool10.SharedPropsInternal.Caption = "计算信息(&A)"
        PopupMenuTool10.Tools.AddRange(New Infragistics.Win.UltraWinToolbars.ToolBase() {ButtonTool76, ButtonTool77, ButtonTool78, ButtonTool79, ButtonTool80, ButtonTool81, ButtonTool82, ButtonTool83})
        Appearance30.Image = CType(resources.GetObject("Appearance42.Image"), Object)
        ButtonTool84.SharedPropsInternal.AppearancesSmall.Appearance = Appearance30
        ButtonTool84.SharedPropsInternal.Caption = "新建(&N)"
        Appearance31.Image = CType(resources.GetObject("Appearance43.Image"), Object)
        ButtonTool85.SharedPropsInternal.AppearancesSmall.Appearance = Appearance31
        ButtonTool85.SharedPropsInternal.Caption = "打开(&O)"
        Appearance32.Image = CType(resources.GetObject("Appearance44.Image"), Object)
        ButtonTool86.SharedPropsInternal.AppearancesSmall.Appearance = Appearance32
        ButtonTool86.SharedPropsInternal.Caption = "预览打开(&V)"
        Appearance33.Image = CType(resources.GetObject("Appearance45.Image"), Object)
        ButtonTool87.SharedPropsInternal.AppearancesSmall.Appearance = Appearance33
        ButtonTool87.SharedPropsInternal.Caption = "保存(&S)"
        Appearance34.Image = CType(resources.GetObject("Appearance46.Image"), Object)
        ButtonTool88.SharedPropsInternal.AppearancesSmall.Appearance = Appearance34
        ButtonTool88.SharedPropsInternal.Caption = "保存"
        Appearance35.Image = CType(resources.GetObject("Appearance47.Image"), Object)
        ButtonTool89.SharedPropsInternal.AppearancesSmall.Appearance = Appearance35
        ButtonTool89.SharedPropsInternal.Caption = "DXF平面模型"
        Appearance36.Image = CType(resources.GetObject("Appearance48.Image"), Object)
        ButtonTool90.SharedPropsInternal.AppearancesSmall.Appearance = Appearance36
        ButtonTool90.SharedPropsInternal.Caption = "另存为"
        Appearance37.Image = CType(resources.GetObject("Appearance50.Image"), Object)
        ButtonTool91.SharedPropsInternal.AppearancesSmall.Appearance = Appearance37
        ButtonTool91.SharedPropsInternal.Caption = "JPG图形输出"
        Appearance38.Image = CType(resources.GetObject("Appearance63.Image"), Object)
        ButtonTool92.SharedPropsInternal.AppearancesSmall.Appearance = Appearance38
        ButtonTool92.SharedPropsInternal.Caption = "软件设置"
        Appearance39.Image = CType(resources.GetObject("Appearance64.Image"), Object)
        ButtonTool93.SharedPropsInternal.AppearancesSmall.Appearance = Appearance39
        ButtonTool93.SharedPropsInternal.Caption = "版本信息"
        Appearance40.Image = CType(resources.GetObject("Appearance65.Image"), Object)
        ButtonTool94.SharedPropsInternal.AppearancesSmall.Appearance = Appearance40
        ButtonTool94.SharedPropsInternal.Caption = "使用说明"
        Appearance41.Image = CType(resources.GetObject("Appearance66.Image"), Object)
        ButtonTool95.SharedPropsInternal.AppearancesSmall.Appearance = Appearance41
        ButtonTool95.SharedPropsInternal.Caption = "目录"
        Appearance42.Image = CType(resources.GetObject("Appearance67.Image"), Object)
        ButtonTool96.SharedPropsInternal.AppearancesSmall.Appearance = Appearance42
        ButtonTool96.SharedPropsInternal.Caption = "状态栏"
        Appearance43.Image = CType(resources.GetObject("Appearance68.Image"), Object)
        ButtonTool97.SharedPropsInternal.AppearancesSmall.Appearance = Appearance43
        ButtonTool97.SharedPropsInternal.Caption = "结构立面"
        Appearance44.Image = CType(resources.GetObject("Appearance69.Image"), Object)
        ButtonTool98.SharedPropsInternal.AppearancesSmall.Appearance = Appearance44
        ButtonTool98.SharedPropsInternal.Caption = "结构平面"
        Appearance45.Image = CType(resources.GetObject("Appearance70.Image"), Object)
        ButtonTool99.SharedPropsInternal.AppearancesSmall.Appearance = Appearance45
        ButtonTool99.SharedPropsInternal.Caption = "截面1"
        Appearance46.Image = CType(resources.GetObject("Appearance71.Image"), Object)
        ButtonTool100.SharedPropsInternal.AppearancesSmall.Appearance = Appearance46
        ButtonTool100.SharedPropsInternal.Caption = "截面2"
        Appearance47.Image = CType(resources.GetObject("Appearance72.Image"), Object)
        ButtonTool101.SharedPropsInternal.AppearancesSmall.Appearance = Appearance47
        ButtonTool101.SharedPropsInternal.Caption = "单元编号"
        Appearance48.Image = CType(resources.GetObject("Appearance117.Image"), Object)
        ButtonTool102.SharedPropsInternal.AppearancesSmall.Appearance = Appearance48
        ButtonTool102.SharedPropsInternal.Caption = "节点编号"
        Appearance49.Image = CType(resources.GetObject("Appearance119.Image"), Object)
        ButtonTool103.SharedPropsInternal.AppearancesSmall.Appearance = Appearance49
        ButtonTool103.SharedPropsInternal.Caption = "钢筋显示"
        ButtonTool103.SharedPropsInternal.Enabled = False
        ButtonTool103.SharedPropsInternal.Visible = False
        Appearance50.Image = CType(resources.GetObject("Appearance120.Image"), Object)
        ButtonTool104.SharedPropsInternal.AppearancesSmall.Appearance = Appearance50
        ButtonTool104.SharedPropsInternal.Caption = "坐标轴和尺寸线"
        Appearance51.Image = CType(resources.GetObject("Appearance121.Image"), Object)
        ButtonTool105.SharedPropsInternal.AppearancesSmall.Appearance = Appearance51
        ButtonTool105.SharedPropsInternal.Caption = "初始网格"
        Appearance52.Image = CType(resources.GetObject("Appearance122.Image"), Object)
        ButtonTool106.SharedPropsInternal.AppearancesSmall.Appearance = Appearance52
        ButtonTool106.SharedPropsInternal.Caption = "细分网格"
        Appearance53.Image = CType(resources.GetObject("Appearance123.Image"), Object)
        ButtonTool107.SharedPropsInternal.AppearancesSmall.Appearance = Appearance53
        ButtonTool107.SharedPropsInternal.Caption = "截面组合"
        Appearance54.Image = CType(resources.GetObject("Appearance124.Image"), Object)
        ButtonTool108.SharedPropsInternal.AppearancesSmall.Appearance = Appearance54
        ButtonTool108.SharedPropsInternal.Caption = "桥面曲线"
        Appearance55.Image = CType(resources.GetObject("Appearance125.Image"), Object)
        ButtonTool109.SharedPropsInternal.AppearancesSmall.Appearance = Appearance55
        ButtonTool109.SharedPropsInternal.Caption = "材料"
        Appearance56.Image = CType(resources.GetObject("Appearance126.Image"), Object)
        ButtonTool110.SharedPropsInternal.AppearancesSmall.Appearance = Appearance56
        ButtonTool110.SharedPropsInternal.Caption = "钢筋信息"
        ButtonTool110.SharedPropsInternal.Enabled = False
        ButtonTool110.SharedPropsInternal.Visible = False
        Appearance57.Image = CType(resources.GetObject("Appearance127.Image"), Object)
        ButtonTool111.SharedPropsInternal.AppearancesSmall.Appearance = Appearance57
        ButtonTool111.SharedPropsInternal.Caption = "桥面系"
        Appearance58.Image = CType(resources.GetObject("Appearance128.Image"), Object)
        ButtonTool112.SharedPropsInternal.AppearancesSmall.Appearance = Appearance58
        ButtonTool112.SharedPropsInternal.Caption = "非桥面系"
        Appearance59.Image = CType(resources.GetObject("Appearance129.Image"), Object)
        ButtonTool113.SharedPropsInternal.AppearancesSmall.Appearance = Appearance59
        ButtonTool113.SharedPropsInternal.Caption = "拉索"
        Appearance60.Image = CType(resources.GetObject("Appearance130.Image"), Object)
        ButtonTool114.SharedPropsInternal.AppearancesSmall.Appearance = Appearance60
        ButtonTool114.SharedPropsInternal.Caption = "支撑"
        Appearance61.Image = CType(resources.GetObject("Appearance131.Image"), Object)
        ButtonTool115.SharedPropsInternal.AppearancesSmall.Appearance = Appearance61
        ButtonTool115.SharedPropsInternal.Caption = "结构三维预览"
        Appearance62.Image = CType(resources.GetObject("Appearance132.Image"), Object)
        ButtonTool116.SharedPropsInternal.AppearancesSmall.Appearance = Appearance62
        ButtonTool116.SharedPropsInternal.Caption = "定义试验荷载"
        Appearance63.Image = My.Resources.项目6
        ButtonTool117.SharedPropsInternal.AppearancesSmall.Appearance = Appearance63
        ButtonTool117.SharedPropsInternal.Caption = "试验荷载布置"
        Appearance64.Image = CType(resources.GetObject("Appearance134.Image"), Object)
        ButtonTool118.SharedPropsInternal.AppearancesSmall.Appearance = Appearance64
        ButtonTool118.SharedPropsInternal.Caption = "测点布置"
        Appearance65.Image = CType(resources.GetObject("Appearance135.Image"), Object)
        ButtonTool119.SharedPropsInternal.AppearancesSmall.Appearance = Appearance65
        ButtonTool119.SharedPropsInternal.Caption = "积分区域"
        ButtonTool119.SharedPropsInternal.Visible = False
        Appearance66.Image = CType(resources.GetObject("Appearance136.Image"), Object)
        ButtonTool120.SharedPropsInternal.AppearancesSmall.Appearance = Appearance66
        ButtonTool120.SharedPropsInternal.Caption = "结构计算"
        Appearance67.Image = CType(resources.GetObject("Appearance137.Image"), Object)
        ButtonTool121.SharedPropsInternal.AppearancesSmall.Appearance = Appearance67
        ButtonTool121.SharedPropsInternal.Caption = "结果查询"
        PopupMenuTool11.SharedPropsInternal.Caption = "建模工具(&Ｎ)"
        PopupMenuTool11.SharedPropsInternal.Visible = False
        PopupMenuTool11.Tools.AddRange(New Infragistics.Win.UltraWinToolbars.ToolBase() {ButtonTool122, ButtonTool123, ButtonTool124, ButtonTool125, ButtonTool126, ButtonTool127})
        PopupMenuTool12.Settings.PopupStyle = Infragistics.Win.UltraWinToolbars.PopupStyle.Toolbar
        PopupMenuTool12.SharedPropsInternal.Caption = "界面选项(&V)"
        PopupMenuTool12.Tools.AddRange(New Infragistics.Win.UltraWinToolbars.ToolBase() {ButtonTool128, ButtonTool129, ButtonTool130, ButtonTool131, ButtonTool132, ButtonTool133, ButtonTool134, ButtonTool135, ButtonTool136, ButtonTool137, ButtonTool138, ButtonTool139, ButtonTool140, ButtonTool141})
        PopupMenuTool13.SharedPropsInternal.Caption = "帮助信息(&H)"
        PopupMenuTool13.Tools.AddRange(New Infragistics.Win.UltraWinToolbars.ToolBase() {ButtonTool142, ButtonTool143, ButtonTool144, ButtonTool145, ButtonTool146})
        Appearance68.Image = CType(resources.GetObject("Appearance138.Image"), Object)
        ButtonTool147.SharedPropsInternal.AppearancesSmall.Appearance = Appearance68
        ButtonTool147.SharedPropsInternal.Caption = "另存为(&A)"
        Appearance69.Image = CType(resources.GetObject("Appearance139.Image"), Object)
        ButtonTool148.SharedPropsInternal.AppearancesSmall.Appearance = Appearance69
        ButtonTool148.SharedPropsInternal.Caption = "关闭(&C)"
        Appearance70.Image = CType(resources.GetObject("Appearance140.Image"), Object)
        ButtonTool149.SharedPropsInternal.AppearancesSmall.Appearance = Appearance70
        ButtonTool149.SharedPropsInternal.Caption = "DXF平面模型(&D)"
        Appearance71.Image = CType(resources.GetObject("Appearance141.Image"), Object)
        ButtonTool150.SharedPropsInternal.AppearancesSmall.Appearance = Appearance71
        ButtonTool150.SharedPropsInternal.Caption = "DXF空间模型(&K)"
        Appearance72.Image = CType(resources.GetObject("Appearance142.Image"), Object)
        ButtonTool151.SharedPropsInternal.AppearancesSmall.Appearance = Appearance72
        ButtonTool151.SharedPropsInternal.Caption = "JPG图形输出(&J)"
        Appearance73.Image = CType(resources.GetObject("Appearance143.Image"), Object)
        ButtonTool152.SharedPropsInternal.AppearancesSmall.Appearance = Appearance73
        ButtonTool152.SharedPropsInternal.Caption = "退出(&E)"
        ButtonTool153.SharedPropsInternal.Caption = "file1"
        ButtonTool154.SharedPropsInternal.Caption = "file2"
        ButtonTool155.SharedPropsInternal.Caption = "file3"
        ButtonTool156.SharedPropsInternal.Caption = "file4"
        ButtonTool157.SharedPropsInternal.Caption = "file5"
        Appearance74.Image = CType(resources.GetObject("Appearance144.Image"), Object)
        ButtonTool158.SharedPropsInternal.AppearancesSmall.Appearance = Appearance74
        ButtonTool158.SharedPropsInternal.Caption = "简支梁(&J)"
        Appearance75.Image = CType(resources.GetObject("Appearance145.Image"), Object)
        ButtonTool159.SharedPropsInternal.AppearancesSmall.Appearance = Appearance75
        ButtonTool159.SharedPropsInternal.Caption = "连续梁(&Ｌ)"
        Appearance76.Image = CType(resources.GetObject("Appearance146.Image"), Object)
        ButtonTool160.SharedPropsInternal.AppearancesSmall.Appearance = Appearance76
        ButtonTool160.SharedPropsInternal.Caption = "连续刚构(&Ｇ)"
        Appearance77.Image = CType(resources.GetObject("Appearance147.Image"), Object)
        ButtonTool161.SharedPropsInternal.AppearancesSmall.Appearance = Appearance77
        ButtonTool161.SharedPropsInternal.Caption = "拱桥(&Ａ)"
        Appearance78.Image = CType(resources.GetObject("Appearance148.Image"), Object)
        ButtonTool162.SharedPropsInternal.AppearancesSmall.Appearance = Appearance78
        ButtonTool162.SharedPropsInternal.Caption = "斜拉桥(&Ｃ)"
        Appearance79.Image = CType(resources.GetObject("Appearance149.Image"), Object)
        ButtonTool163.SharedPropsInternal.AppearancesSmall.Appearance = Appearance79
        ButtonTool163.SharedPropsInternal.Caption = "悬索桥(&Ｓ)"
        Appearance80.Image = CType(resources.GetObject("Appearance150.Image"), Object)
        ButtonTool164.SharedPropsInternal.AppearancesSmall.Appearance = Appearance80
        ButtonTool164.SharedPropsInternal.Caption = "目录(&J)"
        Appearance81.Image = CType(resources.GetObject("Appearance151.Image"), Object)
        ButtonTool165.SharedPropsInternal.AppearancesSmall.Appearance = Appearance81
        ButtonTool165.SharedPropsInternal.Caption = "状态栏(&Z)"
        Appearance82.Image = CType(resources.GetObject("Appearance152.Image"), Object)
        ButtonTool166.SharedPropsInternal.AppearancesSmall.Appearance = Appearance82
        ButtonTool166.SharedPropsInternal.Caption = "结构立面(&S)"
        Appearance83.Image = CType(resources.GetObject("Appearance153.Image"), Object)
        ButtonTool167.SharedPropsInternal.AppearancesSmall.Appearance = Appearance83
        ButtonTool167.SharedPropsInternal.Caption = "结构平面(&P)"
        Appearance84.Image = CType(resources.GetObject("Appearance154.Image"), Object)
        ButtonTool168.SharedPropsInternal.AppearancesSmall.Appearance = Appearance84
        ButtonTool168.SharedPropsInternal.Caption = "截面1(&1)"
        Appearance85.Image = CType(resources.GetObject("Appearance155.Image"), Object)
        ButtonTool169.SharedPropsInternal.AppearancesSmall.Appearance = Appearance85
        ButtonTool169.SharedPropsInternal.Caption = "截面2(&2)"
        Appearance86.Image = CType(resources.GetObject("Appearance156.Image"), Object)
        ButtonTool170.SharedPropsInternal.AppearancesSmall.Appearance = Appearance86
        ButtonTool170.SharedPropsInternal.Caption = "单元(&E)"
        Appearance87.Image = CType(resources.GetObject("Appearance157.Image"), Object)
        ButtonTool171.SharedPropsInternal.AppearancesSmall.Appearance = Appearance87
        ButtonTool171.SharedPropsInternal.Caption = "节点(&N)"
        Appearance88.Image = CType(resources.GetObject("Appearance158.Image"), Object)
        ButtonTool172.SharedPropsInternal.AppearancesSmall.Appearance = Appearance88
        ButtonTool172.SharedPropsInternal.Caption = "钢筋(&B)"
        ButtonTool172.SharedPropsInternal.Enabled = False
        ButtonTool172.SharedPropsInternal.Visible = False
        Appearance89.Image = CType(resources.GetObject("Appearance159.Image"), Object)
        ButtonTool173.SharedPropsInternal.AppearancesSmall.Appearance = Appearance89
        ButtonTool173.SharedPropsInternal.Caption = "坐标轴(&Z)"
        Appearance90.Image = CType(resources.GetObject("Appearance160.Image"), Object)
        ButtonTool174.SharedPropsInternal.AppearancesSmall.Appearance = Appearance90
        ButtonTool174.SharedPropsInternal.Caption = "初始网格(&I)"
        Appearance91.Image = CType(resources.GetObject("Appearance161.Image"), Object)
        ButtonTool175.SharedPropsInternal.AppearancesSmall.Appearance = Appearance91
        ButtonTool175.SharedPropsInternal.Caption = "细分网格(&F)"
        Appearance92.Image = CType(resources.GetObject("Appearance162.Image"), Object)
        ButtonTool176.SharedPropsInternal.AppearancesSmall.Appearance = Appearance92
        ButtonTool176.SharedPropsInternal.Caption = "截面组合(&C)"
        Appearance93.Image = CType(resources.GetObject("Appearance163.Image"), Object)
        ButtonTool177.SharedPropsInternal.AppearancesSmall.Appearance = Appearance93
        ButtonTool177.SharedPropsInternal.Caption = "快捷(&Ｋ)"
        ButtonTool177.SharedPropsInternal.DisplayStyle = Infragistics.Win.UltraWinToolbars.ToolDisplayStyle.ImageOnlyOnToolbars
        Appearance94.Image = CType(resources.GetObject("Appearance164.Image"), Object)
        ButtonTool178.SharedPropsInternal.AppearancesSmall.Appearance = Appearance94
        ButtonTool178.SharedPropsInternal.Caption = "桥面曲线(&X)"
        Appearance95.Image = CType(resources.GetObject("Appearance165.Image"), Object)
        ButtonTool179.SharedPropsInternal.AppearancesSmall.Appearance = Appearance95
        ButtonTool179.SharedPropsInternal.Caption = "材料信息(&C)"
        Appearance96.Image = CType(resources.GetObject("Appearance166.Image"), Object)
        ButtonTool180.SharedPropsInternal.AppearancesSmall.Appearance = Appearance96
        ButtonTool180.SharedPropsInternal.Caption = "截面信息(&J)"
        Appearance97.Image = CType(resources.GetObject("Appearance167.Image"), Object)
        ButtonTool181.SharedPropsInternal.AppearancesSmall.Appearance = Appearance97
        ButtonTool181.SharedPropsInternal.Caption = "钢筋信息(&G)"
        ButtonTool181.SharedPropsInternal.Enabled = False
        ButtonTool181.SharedPropsInternal.Visible = False
        Appearance98.Image = CType(resources.GetObject("Appearance168.Image"), Object)
        ButtonTool182.SharedPropsInternal.AppearancesSmall.Appearance = Appearance98
        ButtonTool182.SharedPropsInternal.Caption = "桥面系单元(&Q)"
        Appearance99.Image = CType(resources.GetObject("Appearance169.Image"), Object)
        ButtonTool183.SharedPropsInternal.AppearancesSmall.Appearance = Appearance99
        ButtonTool183.SharedPropsInternal.Caption = "非桥面系单元(&F)"
        Appearance100.Image = CType(resources.GetObject("Appearance170.Image"), Object)
        ButtonTool184.SharedPropsInternal.AppearancesSmall.Appearance = Appearance100
        ButtonTool184.SharedPropsInternal.Caption = "拉索(&L)"
        Appearance101.Image = CType(resources.GetObject("Appearance171.Image"), Object)
        ButtonTool185.SharedPropsInternal.AppearancesSmall.Appearance = Appearance101
        ButtonTool185.SharedPropsInternal.Caption = "支撑杆(&Z)"
        Appearance102.Image = CType(resources.GetObject("Appearance172.Image"), Object)
        ButtonTool186.SharedPropsInternal.AppearancesSmall.Appearance = Appearance102
        ButtonTool186.SharedPropsInternal.Caption = "结构三维预览(&V)"
        Appearance103.Image = CType(resources.GetObject("Appearance173.Image"), Object)
        ButtonTool187.SharedPropsInternal.AppearancesSmall.Appearance = Appearance103
        ButtonTool187.SharedPropsInternal.Caption = "谱曲线参数(&Q)"
        ButtonTool187.SharedPropsInternal.Visible = False
        Appearance104.Image = My.Resources.项目6
        ButtonTool188.SharedPropsInternal.AppearancesSmall.Appearance = Appearance104
        ButtonTool188.SharedPropsInternal.Caption = "试验荷载布置(&T)"
        Appearance105.Image = CType(resources.GetObject("Appearance175.Image"), Object)
        ButtonTool189.SharedPropsInternal.AppearancesSmall.Appearance = Appearance105
        ButtonTool189.SharedPropsInternal.Caption = "荷载效率(&D)"
        Appearance106.Image = CType(resources.GetObject("Appearance176.Image"), Object)
        ButtonTool190.SharedPropsInternal.AppearancesSmall.Appearance = Appearance106
        ButtonTool190.SharedPropsInternal.Caption = "测点布置(&P)"
        Appearance107.Image = CType(resources.GetObject("Appearance177.Image"), Object)
        ButtonTool191.SharedPropsInternal.AppearancesSmall.Appearance = Appearance107
        ButtonTool191.SharedPropsInternal.Caption = "积分区域(&J)"
        ButtonTool191.SharedPropsInternal.Visible = False
        Appearance108.Image = CType(resources.GetObject("Appearance178.Image"), Object)
        ButtonTool192.SharedPropsInternal.AppearancesSmall.Appearance = Appearance108
        ButtonTool192.SharedPropsInternal.Caption = "计算分析(&A)"
        Appearance109.Image = CType(resources.GetObject("Appearance179.Image"), Object)
        ButtonTool193.SharedPropsInternal.AppearancesSmall.Appearance = Appearance109
        ButtonTool193.SharedPropsInternal.Caption = "结果查询(&F)"
        Appearance110.Image = CType(resources.GetObject("Appearance180.Image"), Object)
        ButtonTool194.SharedPropsInternal.AppearancesSmall.Appearance = Appearance110
        ButtonTool194.SharedPropsInternal.Caption = "软件设置(&S)"
        Appearance111.Image = CType(resources.GetObject("Appearance181.Image"), Object)
        ButtonTool195.SharedPropsInternal.AppearancesSmall.Appearance = Appearance111
        ButtonTool195.SharedPropsInternal.Caption = "版本信息(&A)"
        Appearance112.Image = CType(resources.GetObject("Appearance182.Image"), Object)
        ButtonTool196.SharedPropsInternal.AppearancesSmall.Appearance = Appearance112
        ButtonTool196.SharedPropsInternal.Caption = "使用说明(&Ｂ)"
        Appearance113.Image = CType(resources.GetObject("Appearance183.Image"), Object)
        ButtonTool197.SharedPropsInternal.AppearancesSmall.Appearance = Appearance113
        ButtonTool197.SharedPropsInternal.Caption = "软件升级(&Ｕ)"
        Appearance114.Image = CType(resources.GetObject("Appearance184.Image"), Object)
        ButtonTool198.SharedPropsInternal.AppearancesSmall.Appearance = Appearance114
        ButtonTool198.SharedPropsInternal.Caption = "截面"
        Appearance115.Image = CType(resources.GetObject("Appearance185.Image"), Object)
        ButtonTool199.SharedPropsInternal.AppearancesSmall.Appearance = Appearance115
        ButtonTool199.SharedPropsInternal.Caption = "简支梁"
        ButtonTool199.SharedPropsInternal.Visible = False
        Appearance116.Image = CType(resources.GetObject("Appearance186.Image"), Object)
        ButtonTool200.SharedPropsInternal.AppearancesSmall.Appearance = Appearance116
        ButtonTool200.SharedPropsInternal.Caption = "连续梁"
        ButtonTool200.SharedPropsInternal.Visible = False
        Appearance117.Image = CType(resources.GetObject("Appearance187.Image"), Object)
        ButtonTool201.SharedPropsInternal.AppearancesSmall.Appearance = Appearance117
        ButtonTool201.SharedPropsInternal.Caption = "连续刚构"
        ButtonTool201.SharedPropsInternal.Visible = False
        Appearance118.Image = CType(resources.GetObject("Appearance188.Image"), Object)
        ButtonTool202.SharedPropsInternal.AppearancesSmall.Appearance = Appearance118
        ButtonTool202.SharedPropsInternal.Caption = "拱桥"
        ButtonTool202.SharedPropsInternal.Visible = False
        Appearance119.Image = CType(resources.GetObject("Appearance189.Image"), Object)
        ButtonTool203.SharedPropsInternal.AppearancesSmall.Appearance = Appearance119
        ButtonTool203.SharedPropsInternal.Caption = "斜拉桥"
        ButtonTool203.SharedPropsInternal.Visible = False
        Appearance120.Image = CType(resources.GetObject("Appearance190.Image"), Object)
        ButtonTool204.SharedPropsInternal.AppearancesSmall.Appearance = Appearance120
        ButtonTool204.SharedPropsInternal.Caption = "悬索桥"
        ButtonTool204.SharedPropsInternal.Visible = False
        Appearance121.Image = CType(resources.GetObject("Appearance191.Image"), Object)
        ButtonTool205.SharedPropsInternal.AppearancesSmall.Appearance = Appearance121
        ButtonTool205.SharedPropsInternal.Caption = "DXF空间模型"
        PopupMenuTool14.SharedPropsInternal.Caption = "结果处理(&C)"
        PopupMenuTool14.Tools.AddRange(New Infragistics.Win.UltraWinToolbars.ToolBase() {ButtonTool206, ButtonTool207})
        Appearance122.Image = My.Resources.查询
        ButtonTool208.SharedPropsInternal.AppearancesSmall.Appearance = Appearance122
        ButtonTool208.SharedPropsInternal.Caption = "结果查询(&G)"
        Appearance123.Image = My.Resources.report_word
        ButtonTool209.SharedPropsInternal.AppearancesSmall.Appearance = Appearance123
        ButtonTool209.SharedPropsInternal.Caption = "报告输出(&F)"
        Appearance124.Image = My.Resources.report_word
        ButtonTool210.SharedPropsInternal.AppearancesSmall.Appearance = Appearance124
        ButtonTool210.SharedPropsInternal.Caption = "荷载试验报告(&B)"
        Appearance125.Image = My.Resources.设置
        ButtonTool211.SharedPropsInternal.AppearancesSmall.Appearance = Appearance125
        ButtonTool211.SharedPropsInternal.Caption = "定义工况(&K)"
        Appearance126.Image = My.Resources._14253550H_2
        ButtonTool212.SharedPropsInternal.AppearancesSmall.Appearance = Appearance126
        ButtonTool212.SharedPropsInternal.Caption = "定义设计荷载(&S)"
        Appearance127.Image = My.Resources.荷载1
        ButtonTool213.SharedPropsInternal.AppearancesSmall.Appearance = Appearance127
        ButtonTool213.SharedPropsInternal.Caption = "定义试验荷载(&H)"
        Appearance128.Image = My.Resources.设置
        ButtonTool214.SharedPropsInternal.AppearancesSmall.Appearance = Appearance128
        ButtonTool214.SharedPropsInternal.Caption = "定义工况"
        Appearance129.Image = My.Resources._14253550H_2
        ButtonTool215.SharedPropsInternal.AppearancesSmall.Appearance = Appearance129
        ButtonTool215.SharedPropsInternal.Caption = "定义设计荷载"
        Appearance130.Image = My.Resources.report_word
        ButtonTool216.SharedPropsInternal.AppearancesSmall.Appearance = Appearance130
        ButtonTool216.SharedPropsInternal.Caption = "报告输出"
        Appearance131.Image = My.Resources.INFO
        ButtonTool217.SharedPropsInternal.AppearancesSmall.Appearance = Appearance131
        ButtonTool217.SharedPropsInternal.Caption = "访问论坛(&F)"
        ButtonTool217.SharedPropsInternal.DisplayStyle = Infragistics.Win.UltraWinToolbars.ToolDisplayStyle.ImageOnlyOnToolbars
        Me.UltraToolbarsManager1.Tools.AddRange(New Infragistics.Win.UltraWinToolbars.ToolBase() {ButtonTool49, ButtonTool50, ButtonTool51, PopupMenuTool8, PopupMenuTool9, PopupMenuTool10, ButtonTool84, ButtonTool85, ButtonTool86, ButtonTool87, ButtonTool88, ButtonTool89, ButtonTool90, ButtonTool91, ButtonTool92, ButtonTool93, ButtonTool94, ButtonTool95, ButtonTool96, ButtonTool97, ButtonTool98, ButtonTool99, ButtonTool100, ButtonTool101, ButtonTool102, ButtonTool103, ButtonTool104, ButtonTool105, ButtonTool106, ButtonTool107, ButtonTool108, ButtonTool109, ButtonTool110, ButtonTool111, ButtonTool112, ButtonTool113, ButtonTool114, ButtonTool115, ButtonTool116, ButtonTool117, ButtonTool118, ButtonTool119, ButtonTool120, ButtonTool121, PopupMenuTool11, PopupMenuTool12, PopupMenuTool13, ButtonTool147, ButtonTool148, ButtonTool149, ButtonTool150, ButtonTool151, ButtonTool152, ButtonTool153, ButtonTool154, ButtonTool155, ButtonTool156, ButtonTool157, ButtonTool158, ButtonTool159, ButtonTool160, ButtonTool161, ButtonTool162, ButtonTool163, ButtonTool164, ButtonTool165, ButtonTool166, ButtonTool167, ButtonTool168, ButtonTool169, ButtonTool170, ButtonTool171, ButtonTool172, ButtonTool173, ButtonTool174, ButtonTool175, ButtonTool176, ButtonTool177, ButtonTool178, ButtonTool179, ButtonTool180, ButtonTool181, ButtonTool182, ButtonTool183, ButtonTool184, ButtonTool185, ButtonTool186, ButtonTool187, ButtonTool188, ButtonTool189, ButtonTool190, ButtonTool191, ButtonTool192, ButtonTool193, ButtonTool194, ButtonTool195, ButtonTool196, ButtonTool197, ButtonTool198, ButtonTool199, ButtonTool200, ButtonTool201, ButtonTool202, ButtonTool203, ButtonTool204, ButtonTool205, PopupMenuTool14, ButtonTool208, ButtonTool209, ButtonTool210, ButtonTool211, ButtonTool212, ButtonTool213, ButtonTool214, ButtonTool215, ButtonTool216, ButtonTool217})
        '
        '_MainForm_Toolbars_Dock_Area_Right
        '
        Me._MainForm_Toolbars_Dock_Area_Right.AccessibleRole = System.Windows.Forms.AccessibleRole.Grouping
        Me._MainForm_Toolbars_Dock_Area_Right.BackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer))
        Me._MainForm_Toolbars_Dock_Area_Right.DockedPosition = Infragistics.Win.UltraWinToolbars.DockedPosition.Right
        Me._MainForm_Toolbars_Dock_Area_Right.ForeColor = System.Drawing.SystemColors.ControlText
        Me._MainForm_Toolbars_Dock_Area_Right.Location = New System.Drawing.Point(1096, 80)
        Me._MainForm_Toolbars_Dock_Area_Right.Name = "_MainForm_Toolbars_Dock_Area_Right"
        Me._MainForm_Toolbars_Dock_Area_Right.Size = New System.Drawing.Size(0, 363)
        Me._MainForm_Toolbars_Dock_Area_Right.ToolbarsManager = Me.UltraToolbarsManager1
        '
        '_MainForm_Toolbars_Dock_Area_Top
        '
        Me._MainForm_Toolbars_Dock_Area_Top.AccessibleRole = System.Windows.Forms.AccessibleRole.Grouping
        Me._MainForm_Toolbars_Dock_Area_Top.BackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer))
        Me._MainForm_Toolbars_Dock_Area_Top.DockedPosition = Infragistics.Win.UltraWinToolbars.DockedPosition.Top
        Me._MainForm_Toolbars_Dock_Area_Top.ForeColor = System.Drawing.SystemColors.ControlText
        Me._MainForm_Toolbars_Dock_Area_Top.Location = New System.Drawing.Point(0, 0)
        Me._MainForm_Toolbars_Dock_Area_Top.Name = "_MainForm_Toolbars_Dock_Area_Top"
        Me._MainForm_Toolbars_Dock_Area_Top.Size = New System.Drawing.Size(1096, 80)
        Me._MainForm_Toolbars_Dock_Area_Top.ToolbarsManager = Me.UltraToolbarsManager1
        '
        '_MainForm_Toolbars_Dock_Area_Bottom
        '
        Me._MainForm_Toolbars_Dock_Area_Bottom.AccessibleRole = System.Windows.Forms.AccessibleRole.Grouping
        Me._MainForm_Toolbars_Dock_Area_Bottom.BackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer))
        Me._MainForm_Toolbars_Dock_Area_Bottom.DockedPosition = Infragistics.Win.UltraWinToolbars.DockedPosition.Bottom
        Me._MainForm_Toolbars_Dock_Area_Bottom.ForeColor = System.Drawing.SystemColors.ControlText
        Me._MainForm_Toolbars_Dock_Area_Bottom.Location = New System.Drawing.Point(0, 443)
        Me._MainForm_Toolbars_Dock_Area_Bottom.Name = "_MainForm_Toolbars_Dock_Area_Bottom"
        Me._MainForm_Toolbars_Dock_Area_Bottom.Size = New System.Drawing.Size(1096, 0)
        Me._MainForm_Toolbars_Dock_Area_Bottom.ToolbarsManager = Me.UltraToolbarsManager1
        '
        'UltraStatusBar1
        '
        Me.UltraStatusBar1.Location = New System.Drawing.Point(0, 0)
        Me.UltraStatusBar1.Name = "UltraStatusBar1"
        Me.UltraStatusBar1.Size = New System.Drawing.Size(0, 0)
        Me.UltraStatusBar1.TabIndex = 0
        Me.UltraStatusBar1.Text = "UltraStatusBar1"
        '
        'MainForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.ClientSize = New System.Drawing.Size(1096, 465)
        Me.Controls.Add(Me._MainFormAutoHideControl)
        Me.Controls.Add(Me._MainFormUnpinnedTabAreaLeft)
        Me.Controls.Add(Me._MainFormUnpinnedTabAreaTop)
        Me.Controls.Add(Me._MainFormUnpinnedTabAreaBottom)
        Me.Controls.Add(Me._MainFormUnpinnedTabAreaRight)
        Me.Controls.Add(Me.WindowDockingArea13)
        Me.Controls.Add(Me.WindowDockingArea6)
        Me.Controls.Add(Me._MainForm_Toolbars_Dock_Area_Left)
        Me.Controls.Add(Me._MainForm_Toolbars_Dock_Area_Right)
        Me.Controls.Add(Me._MainForm_Toolbars_Dock_Area_Top)
        Me.Controls.Add(Me._MainForm_Toolbars_Dock_Area_Bottom)
        Me.Controls.Add(Me.StatusStrip)
        Me.Font = New System.Drawing.Font("SimSun", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.HelpButton = True
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.IsMdiContainer = True
        Me.KeyPreview = True
        Me.Name = "MainForm"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "桥梁荷载试验分析系统——BLT "
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        CType(Me.section1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Picture1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PicturePM, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.section2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.UltraExplorerBar1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.UltraDockManager1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.StatusStrip.ResumeLayout(False)
        Me.StatusStrip.PerformLayout()
        CType(Me.UltraTabbedMdiManager1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.DockableWindow2.ResumeLayout(False)
        Me.DockableWindow3.ResumeLayout(False)
        Me.DockableWindow4.ResumeLayout(False)
        Me.DockableWindow1.ResumeLayout(False)
        Me.WindowDockingArea6.ResumeLayout(False)
        Me.DockableWindow5.ResumeLayout(False)
        Me.WindowDockingArea13.ResumeLayout(False)
        CType(Me.UltraToolbarsManager1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents section1 As System.Windows.Forms.PictureBox
    Friend WithEvents Picture1 As System.Windows.Forms.PictureBox
    Friend WithEvents PicturePM As System.Windows.Forms.PictureBox
    Friend WithEvents section2 As System.Windows.Forms.PictureBox
    Public WithEvents UltraExplorerBar1 As Infragistics.Win.UltraWinExplorerBar.UltraExplorerBar
    Public WithEvents UltraDockManager1 As Infragistics.Win.UltraWinDock.UltraDockManager
    Private WithEvents _MainFormUnpinnedTabAreaLeft As Infragistics.Win.UltraWinDock.UnpinnedTabArea
    Private WithEvents _MainFormUnpinnedTabAreaRight As Infragistics.Win.UltraWinDock.UnpinnedTabArea
    Private WithEvents _MainFormUnpinnedTabAreaTop As Infragistics.Win.UltraWinDock.UnpinnedTabArea
    Private WithEvents _MainFormUnpinnedTabAreaBottom As Infragistics.Win.UltraWinDock.UnpinnedTabArea
    Private WithEvents _MainFormAutoHideControl As Infragistics.Win.UltraWinDock.AutoHideControl
    Friend WithEvents ToolStripStatusLabel As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents StatusStrip As System.Windows.Forms.StatusStrip
    Friend WithEvents SaveFileDialog1 As System.Windows.Forms.SaveFileDialog
    Public WithEvents UltraTabbedMdiManager1 As Infragistics.Win.UltraWinTabbedMdi.UltraTabbedMdiManager
    Friend WithEvents DockableWindow2 As Infragistics.Win.UltraWinDock.DockableWindow
    Friend WithEvents DockableWindow3 As Infragistics.Win.UltraWinDock.DockableWindow
    Friend WithEvents DockableWindow4 As Infragistics.Win.UltraWinDock.DockableWindow
    Friend WithEvents DockableWindow1 As Infragistics.Win.UltraWinDock.DockableWindow
    Friend WithEvents WindowDockingArea6 As Infragistics.Win.UltraWinDock.WindowDockingArea
    Friend WithEvents DockableWindow5 As Infragistics.Win.UltraWinDock.DockableWindow
    Friend WithEvents WindowDockingArea1 As Infragistics.Win.UltraWinDock.WindowDockingArea
    Friend WithEvents WindowDockingArea13 As Infragistics.Win.UltraWinDock.WindowDockingArea
    Friend WithEvents WindowDockingArea10 As Infragistics.Win.UltraWinDock.WindowDockingArea
    Friend WithEvents WindowDockingArea11 As Infragistics.Win.UltraWinDock.WindowDockingArea
    Friend WithEvents WindowDockingArea5 As Infragistics.Win.UltraWinDock.WindowDockingArea
    Friend WithEvents WindowDockingArea3 As Infragistics.Win.UltraWinDock.WindowDockingArea
    Friend WithEvents _MainForm_Toolbars_Dock_Area_Left As Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
    Public WithEvents UltraToolbarsManager1 As Infragistics.Win.UltraWinToolbars.UltraToolbarsManager
    Friend WithEvents _MainForm_Toolbars_Dock_Area_Right As Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
    Friend WithEvents _MainForm_Toolbars_Dock_Area_Top As Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
    Friend WithEvents _MainForm_Toolbars_Dock_Area_Bottom As Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
    Public WithEvents UltraStatusBar1 As Infragistics.Win.UltraWinStatusBar.UltraStatusBar
End Class
