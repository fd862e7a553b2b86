' Rewrites the model held in shared module arrays for steel-structure checking, and picks the
' structural member nearest a chosen point. Change_To_Gda sets fixed values for global control
' flags, then rebuilds element, boundary and related arrays into new layouts, copying old columns
' out first because ReDim without Preserve clears them. ChangeSection searches elements whose
' region holds the chosen point, keeps the nearest end point, passes that choice to
' MainForm.SectionIni1, and always redraws.
Partial Module lineandface

    '----------------将模型修改为钢结构，提供设计验算功能
    Sub Change_To_Gda()
        JST0 = 1
        YdglZS = 0
        YdglZS = 0
        JSZS = 0 : JFBS = 0 : JYDS = 0

        JSZ1 = 0 : JBD1 = 0 : JRY1 = 0
        JQQ1 = 0 : JQPZS = 0 : JCV0 = 0 : JC0 = 0 : ZZAQXS = 1.0# : JAUTO = 1
        JXGF = 2
        JBGN = 1
        JEND = 1
        JHZB = 1
        JVET = 0
        JLD0 = 0
        CJSKJ = 0.0#
        JCO0 = 0
        Dim i As Integer
        For i = 1 To 5
            JPQ(i) = 0

        Next i

        '------单元定义------修改1.梁单元不按预应力混凝土单元类型
        Dim JEOR1(,) As Integer
        ' Saves the first six columns before JEOR is re-dimensioned, since ReDim discards its
        ' contents.
        ReDim JEOR1(JE0, 6)
        Dim j As Integer
        For i = 1 To JE0
            For j = 1 To 6

                JEOR1(i, j) = JEOR(i, j)
            Next j
        Next i

        ReDim JEOR(JE0, 17)
        For i = 1 To JE0
            ' Old column 6 moves to column 0 and columns 1 to 5 stay put; other columns start at
            ' zero except 10, 11, 12 and 15. For example, an old column 6 value of 3 gives column
            ' 0 = 3 and column 11 = JST0 + 1 = 2.
            JEOR(i, 0) = JEOR1(i, 6)
            For j = 1 To 5
                JEOR(i, j) = JEOR1(i, j)

            Next j
            '-----------------修改2, 对于应力类的输出数据，输出所有节点
            '1)对于梁单元
            '2)大、小位移的所有分析中都有应力输出结果（不存在单元力标志为1，的情况）
            JEOR(i, 10) = 1
            '-----------------修改3,对于伴有预应力钢筋的单元不进行处理（默认为不伴有预应力筋）， 共同包含属性
            If (JEOR1(i, 6) > 0) Then JEOR(i, 11) = JST0 + 1
            '-----------------修改4,为使显示的内力与弯矩方向一致，对于杆单元，输出单元几何内力（轴力，剪力）而不是输出总体内力（X,Y向内力）
            JEOR(i, 12) = 1
            '------各单元输出信息控制序列-----
            JEOR(i, 15) = 1     '全部输出
            '------推倒重来---

        Next i
        '-------基本推倒结束，以下需要做些修改-----

        '------薄衬定义------
        ReDim SBC(JED, 4)  '薄衬尺寸
        For i = 1 To JED '
            For j = 1 To 4
                ' Rows 1 to JED get 100 in columns 1 to 4; row and column 0 stay zero.
                SBC(i, j) = 100
            Next j
        Next i

        '------刚性连接定义------
        ReDim SSCL2(JSCB, 3)
        For i = 1 To JSCB

            ' Only column 1 is filled from SSCL; columns 0, 2 and 3 stay zero.
            SSCL2(i, 1) = SSCL(i)
        Next i
        '------边条件定义--------
        Dim JLBR1(,) As Integer
        ' Same save-then-rebuild pattern as JEOR: columns 1 to 4 carry over, column 7 stays zero.
        ReDim JLBR1(JLB, 7)
        For i = 1 To JLB
            For j = 1 To 4
                JLBR1(i, j) = JLBR(i, j)
            Next j
        Next i

        ReDim JLBR(JLB, 7)
        For i = 1 To JLB
            For j = 1 To 4
                JLBR(i, j) = JLBR1(i, j)
            Next j
            JLBR(i, 0) = 1 '约束的所有自由度
            JLBR(i, 5) = 1 '类型为节点
            JLBR(i, 6) = JST0 + 1   '在第2阶段进行加载
        Next i
        '--------温度作用的定义------
        JC0S = 0
        '--------地震作用的定义----
        JSIP = 0
        '--------一般的多点约束-----
        '  全部除去
        '------高温徐变影响选项：
        JGSY = 0
        '---------时温转化系数的确定---
        ReDim HNTBH(JM0)
        ReDim HNTLQ(JM0)
        ReDim STCS(JM0, 5)
        For i = 1 To JM0
            ' SEG is not re-dimensioned here, so it must already have at least JM0 rows and five
            ' columns.
            SEG(i, 4) = 0.00001
            SEG(i, 5) = 18.4
            HNTBH(i) = 40
            STCS(i, 1) = 40
            STCS(i, 2) = HNTBH(i)
            STCS(i, 3) = 3.31  '水泥
            STCS(i, 4) = 55  '骨料
            STCS(i, 5) = 0.000529 '水灰比
            HNTLQ(i) = 3  '大气
        Next i
        Dim ZCHGJYXXI1(,) As Integer
        Dim ZCHGJYXXD1(,) As Single
        ' Array assignment copies the reference, so these keep the old data once the ReDim below
        ' allocates new arrays.
        ZCHGJYXXI1 = ZCHGJYXXI
        ZCHGJYXXD1 = ZCHGJYXXD
        ReDim ZCHGJYXXI(ZCHGJYZS, 2)
        ReDim ZCHGJYXXD(ZCHGJYZS, 5)
        For i = 1 To ZCHGJYZS
            ' Columns shift down by one, so the old arrays must have integer column 1 and single
            ' columns 1 to 6.
            ZCHGJYXXI(i, 0) = ZCHGJYXXI1(i, 1)
            ZCHGJYXXI(i, 1) = 1
            ZCHGJYXXI(i, 2) = 2
            For j = 0 To 5
                ZCHGJYXXD(i, j) = ZCHGJYXXD1(i, j + 1)
            Next j
        Next i
        '-----弹性支承------
        '-------可以随着时间变化的状态控制----不改
        '-------第二阶段的各种属性-----
        '-------实体集团的定义-- ---- 不改

        '-------时变荷载定义-----不改
        '-------预应力钢筋定义-----
        '-------预应力钢筋应力-----

        '-------施工重力效应--------

        '-------下一击的时变荷载--- 
        '-------支承平台的定义----- 
        '-------阶段荷载组合定义---
        '-------时变荷载组合定义------
        '-------各种作用下的输出序列（JTPQ）-----
        ReDim JTST1(JST0)  '施工顺序
        ' With JST0 = 1 these arrays have indices 0 and 1, and only index JST0 of DrawJieduanXXS
        ' gets a label.
        ReDim JTPSTR(JST0)
        ReDim JTPQ(JST0, 4)
        ReDim DrawJieduanXXS(JST0)
        '-------控制哪个阶段最后的计算结果输出在计算结果文件的尾部------
        ReDim ShuChuKZ(JST0)
        DrawJieduanXXS(JST0) = "第1阶段"
        '---------每一阶段施工单元----
        ReDim QCHZS(JST0)
        '---------钝化单元------

        '---------拔出的桩和锚拴的个数---

        '----------滞力-----
        '---------------------第二阶段具体计算控制-----------------------------
        ReDim JZZLS(JST0)
        '------------------------------------------------------------------------
    End Sub

    Sub ChangeSection()

        ' Any runtime error is skipped and execution moves to the next statement, so the redraw at
        ' the end still runs.
        On Error Resume Next

        ' 1000 is a not-found sentinel: only smaller distances are recorded, so a nearest end
        ' point at 1000 or farther is reported as off the structure.
        Dim L As Single = 1000
        ZhiDianDanYuan = 0
        '选定最近杆件编号(面元)
        Dim Pause As Single
        Dim n As Integer
        Dim pos As Integer
        For n = 1 To JE0
            If QUYU(SXZ(JE0 + ZhiDianShow, 1), SXZ(JE0 + ZhiDianShow, 3), SXZ(n, 1), SXZ(n, 3), SXZ(n, 5), SXZ(n, 7), SXZ(n, 6), SXZ(n, 8), SXZ(n, 2), SXZ(n, 4)) Then
                For i As Integer = 0 To 1
                    For j As Integer = 1 To 2
                        ' i and j pick four coordinate pairs, columns (1,3) and (2,4) for i = 0,
                        ' (5,7) and (6,8) for i = 1, measured against row JE0 + ZhiDianShow; pos
                        ' keeps which half held the closest.
                        Pause = Distance2D(SXZ(n, i * 4 + j), SXZ(n, i * 4 + 2 + j), SXZ(JE0 + ZhiDianShow, 1), SXZ(JE0 + ZhiDianShow, 3))

                        ' Strict comparison keeps the first of equally close points.
                        If L > Pause Then
                            L = Pause
                            ZhiDianDanYuan = n
                            pos = i

                        End If
                    Next
                Next
            End If
        Next n

        If L = 1000 Then
            MsgBox("第" & ZhiDianShow & "个支撑杆件不在结构上，请修改 ！", MsgBoxStyle.OkOnly, "桥梁荷载试验分析系统——BLT")
        Else
            '---------Pause选定杆件编号
            If ElementWeb0(ZhiDianDanYuan) Then
                If pos = 0 Then
                    MainForm.SectionIni1(Nmax, col1)

                Else
                    row1 = row2
                    MainForm.SectionIni1(Qmax, col2)

                End If

            End If
        End If

        '重新画线
        MainForm.ReDraw()

    End Sub
End Module
