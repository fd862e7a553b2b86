' Writes a small project file (two deck elements on two supports, one rectangular section, one
' concrete, one group of ten bars, two stages, one load combination) in the layout READGQJS10FILE reads.
Friend Module GqaFile
    Private Function V(ByVal value As String, ByVal label As String) As String
        Return value.PadLeft(5) & "   ：" & label
    End Function

    Private Function R(ByVal label As String, ByVal value As String, ByVal width As Integer) As String
        Return label & value.PadLeft(width)
    End Function

    Friend Sub Write(ByVal path As String, ByVal jprc As Integer, ByVal description As String)
        Dim L As New List(Of String) From {"TEST.GQA", description,
            V("1", "起始阶段"), V("2", "终止阶段"), V("4", "结构形式"), V("1", "施工方法"),
            V("0", "计算内容"), V("0", "徐变系数"), V("0", "组合截面"), V("0", "剪应力计"),
            V(CStr(jprc), "作用效应"), V("1", "安全等级"), V("0", "支座摩阻"), V("1", "预应力系"),
            V("1", "自重安全"), "输出项控制信息", "flags"}
        For i = 1 To 17
            L.Add("1")
        Next
        L.Add("桥面竖曲线导线点数".PadRight(14) & "    0")
        L.AddRange({"-", "-", "桥面系杆件元总数：2", "斜拉桥索数：0", "全桥杆件元总数：2", "单元控制信息", "no"})
        ' element, nodes i j, sections i j, material, 4 unused, stage in, stage out, 0, 0, 0,
        ' combined, type, 0, 0, segment
        L.Add("1 1 2 1 1 1 0 0 0 0 1 3 0 0 1 0 0 0 1")
        L.Add("2 2 3 1 1 1 0 0 0 0 1 3 0 0 1 0 0 0 1")
        L.AddRange({"单元坐标信息", "1 0 0 0 -2 10 0 0 -2", "2 10 0 0 -2 20 0 0 -2", "上下缘宽度信息",
                    "1 1 1 1 1", "2 1 1 1 1", "支承杆件元总数：2",
                    "1 0 1 1 1 0 0 0 0 0 0 0 0 0", "2 0 3 0 1 0 0 0 0 0 20 0 0 0",
                    "截面几何类型总数：1", "    1变宽点数：2", "-", "-", "1,1,0,0", "2,1,-2,0",
                    "结构材料类型总数：1", "-", "-", "1,34500,0.2,26,1E-05,22.4,50,0,0,0,0,0,7",
                    "钢筋总数：1", "-", "-",
                    "    1" & "1".PadLeft(6) & "10".PadLeft(10) & "1".PadLeft(10) & "1".PadLeft(6) & "0".PadLeft(6) &
                    "9".PadLeft(6) & "0".PadLeft(6) & "1".PadLeft(10) & "0".PadLeft(12) & "0".PadLeft(12) & "0".PadLeft(12) &
                    "     N1", "    1组钢筋导线点数：2", "-", "1,0,-1.9,0,0,0", "2,20,-1.9,0,0,0",
                    "钢筋力学类型总数：1", "-", "-", "1,0,4.909E-04,200000,0,0,0,0,0,280,280,0,0,1", "受力阶段总数：2", "-", "-",
                    "    1       10        1施工阶段", "-", "3650",
                    "移动挂篮总数：0", "集中荷载组数：0", "分布荷载组数：0", "支座沉降组数：0",
                    "温度变化组数：0", "汽车荷载信息", "20,0,0,0,0",
                    "活载横向分配系数沿跨径变化点数：0", "计算活载位移点数：0", "-",
                    "使用阶段荷载组合数：1", "-", "-", "1,1,0,0,0,0,0,0,0,0,0,0,0,0,0,0,0,0",
                    R("离散方案", "1", 2), R("单元尺寸", "0.5", 8), R("单元尺寸", "0.5", 8),
                    R("网格", "0", 2), "-", R("方案", "0", 2), R("钢筋", "0", 2), R("振型", "10", 5),
                    R("系数", "0", 12), R("系数", "0", 12), R("计算跨径", "20", 12), "-",
                    R("横坡", "0", 5), R("段数", "1", 5), R("段距", "0", 8), R("间距", "0", 8),
                    "桥面平曲线导线点数：2", "-", "-", "1,0,0,0,0,0", "2,20,0,0,0,0",
                    "序号 i端系梁 j端系梁", "1,0,0", "2,0,0",
                    R("空间支撑杆件总数", "0", 5), R("空间计算点总数", "0", 5), R("区域总数", "0", 5),
                    R("汽车类型数", "0", 5), "成桥静荷载信息", "设计荷载信息"})
        File.WriteAllText(path, String.Join(vbCrLf, L) & vbCrLf, New Text.UTF8Encoding(False))
    End Sub
End Module
