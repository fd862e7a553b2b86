' Sizes the bridge model's node and element tables, looks nodes up in them, and places the left
' and right 冒股 stations. RidemTotalSBA must run first. It counts the nodes and elements from the
' tower data (TaDunData), the span flags, the hanger layouts and typeMaoGu, copies the totals into
' READWRITE, and ReDims the READWRITE arrays. The lookup functions then scan READWRITE.SXZ and
' JEOR: rows 1 to JED for one set of nodes and rows JED+1 to JED+FJED for the block that follows
' them. ZiMaoShiTianJiaJieDian fits a parabola near each end span and stores ZuoMaoGuZhuangHao and
' YouMaoGuZhuangHao; it overwrites JiaJingLiang.strNoLength along the way.
Option Strict Off
Option Explicit On

Imports PRIDELIO
Partial Module CreateSBAStructure


    ''' <summary>
    ''' Returns True once every count is computed and every array is allocated, and False if the
    ''' tower loop fails or the hanger layout is rejected. tadingjieduan is the node count for one
    ''' tower, built per tower type from column 4 of arrJieDuan. zhichengcount is a module-level
    ''' count of supports that later sizes the hanger table (AJLB).
    ''' </summary>
    Public Function RidemTotalSBA() As Boolean
        Dim tadingjieduan As Integer
        Dim AFJED As Integer
        Dim danyuanshu As Integer
        Dim Hh As Integer
        Dim Zhichengshu As Integer
        Dim JiaJinghca As Double
        Dim i, j As Integer
        ' During counting, a runtime error ends the function, which then returns False.
        On Error GoTo CountFailed
        ' zhichengcount is module-level, so it is reset here; otherwise a second call would keep
        ' adding to the old total.
        zhichengcount = 0
        For i = 1 To ZongTi.taCount
            Select Case TaDunData.arrTa(i).typeTaDun
                Case 1      '第一种塔墩类型（桥墩墩梁节点顺序编号为1、2、3、4、5、6）
                    tadingjieduan = 0
                    For j = 0 To 1
                        ' Type 1 adds the two segment counts with no extra node; for example, 3
                        ' and 4 give 7.
                        danyuanshu = Convert.ToInt32(TaDunData.arrTa(i).arrJieDuan(j, 4))
                        tadingjieduan = tadingjieduan + danyuanshu
                    Next
                    zhichengcount = zhichengcount + 1
                Case 2      '第二种塔墩类型（桥墩墩梁节点顺序编号为7、8、9、10、11、12）
                    tadingjieduan = 0
                    For j = 0 To 1
                        If j = 0 Then
                            ' For type 2, the first segment counts twice plus one, so 3 and 4 give
                            ' 2*3+1+4 = 11 nodes and two supports.
                            danyuanshu = 2 * Convert.ToInt32(TaDunData.arrTa(i).arrJieDuan(j, 4)) + 1
                        Else
                            danyuanshu = Convert.ToInt32(TaDunData.arrTa(i).arrJieDuan(j, 4))
                        End If
                        tadingjieduan = tadingjieduan + danyuanshu
                    Next
                    zhichengcount = zhichengcount + 2
                Case 3      '第三种塔墩类型（桥墩墩梁节点顺序编号为13、14、15、16、17、18）
                    tadingjieduan = 0
                    For j = 0 To 2
                        If j = 2 Then
                            danyuanshu = Convert.ToInt32(TaDunData.arrTa(i).arrJieDuan(j, 4))
                        Else
                            ' For type 3, the first two segments count twice and the third once,
                            ' with one node added after the loop; 2, 3 and 4 give 4+6+4+1 = 15.
                            danyuanshu = 2 * Convert.ToInt32(TaDunData.arrTa(i).arrJieDuan(j, 4))
                        End If
                        tadingjieduan = tadingjieduan + danyuanshu
                    Next
                    tadingjieduan = tadingjieduan + 1
                    zhichengcount = zhichengcount + 2
                Case 4      '第四种塔墩类型 (桥墩顺序编号：19、20、21、22、23、24、25)
                    tadingjieduan = 0
                    For j = 0 To 1
                        danyuanshu = Convert.ToInt32(TaDunData.arrTa(i).arrJieDuan(j, 4))
                        tadingjieduan = tadingjieduan + danyuanshu
                    Next
                    zhichengcount = zhichengcount + 1
                    tadingjieduan = tadingjieduan + 1
                Case 5      '第五种塔墩类型 (桥墩顺序编号：26、27、28、29、30、31、32)
                    tadingjieduan = 0
                    For j = 0 To 1
                        If j = 0 Then
                            danyuanshu = 2 * Convert.ToInt32(TaDunData.arrTa(i).arrJieDuan(j, 4)) + 1
                        Else
                            ' For type 5, both segments gain one node, so 3 and 4 give 7+5 = 12.
                            danyuanshu = Convert.ToInt32(TaDunData.arrTa(i).arrJieDuan(j, 4)) + 1
                        End If
                        tadingjieduan = tadingjieduan + danyuanshu
                    Next
                    zhichengcount = zhichengcount + 2
                Case 6      '第六种桥墩类型 (桥墩顺序编号：33、34、35、36、37、38)
                    tadingjieduan = 0
                    For j = 0 To 2
                        danyuanshu = Convert.ToInt32(TaDunData.arrTa(i).arrJieDuan(j, 4))
                        tadingjieduan = tadingjieduan + danyuanshu
                    Next
                    zhichengcount = zhichengcount + 1
                    tadingjieduan = tadingjieduan + 1
            End Select
            ' AFJED starts at the Integer default of 0 and sums the nodes of all towers; a tower
            ' type outside 1 to 6 adds the previous tower's tadingjieduan again, because that
            ' value is not reset.
            AFJED = AFJED + tadingjieduan
        Next
        ' From here on, any runtime error is skipped and execution resumes at the next statement.
        On Error Resume Next
        ' After this line errors no longer jump to CountFailed, so a failure further down leaves
        ' the function running with whatever values already exist.
        If ZongTi.typeMaoGu = 1 Then
            AFJED = AFJED + 2
        End If
        UnitContrInfo.AFJED = AFJED
        ' ComputerLiangdanyuan gives the beam element count, or -1 or -2 as error codes; both
        ' codes stop sizing before any array is allocated.
        Hh = ComputerLiangdanyuan()
        If Hh = -1 Then
            MsgBox("第" & KuaBianHao & "跨梁的吊杆布置超过主梁长度，请调整！")
            Return False
        End If
        If Hh = -2 Then
            MsgBox("第" & KuaBianHao & "跨梁的偏移距离过大，无法插入吊杆，请调整！")
            Return False
        End If
        ' Each tower adds one node to the beam count, and an end span without a beam (youLiang
        ' False) removes one.
        UnitContrInfo.AJED = Hh + ZongTi.taCount
        If JiaJingLiang.arrKua(1).youLiang = False Then
            UnitContrInfo.AJED = UnitContrInfo.AJED - 1
        End If
        If JiaJingLiang.arrKua(JiaJingLiang.arrKua.Length - 1).youLiang = False Then
            UnitContrInfo.AJED = UnitContrInfo.AJED - 1
        End If
        ' Spans are numbered from 1 in arrKua. For each span with a beam, JiaJinghca takes the
        ' second-to-last merged coordinate of that span, read after HeBingzuobiaoshuzhu has filled
        ' Zongzuobiaoshuzhu.
        For i = 1 To JiaJingLiang.arrKua.Length - 1
            If JiaJingLiang.arrKua(i).youLiang = True Then
                '读出第i跨梁上第一个和第二个支座
                Call HeBingzuobiaoshuzhu(Ganzuobiao, Liangzuobiao, i)
                JiaJinghca = Zongzuobiaoshuzhu(Zongzuobiaoshuzhu.Length - 2)

                ' The next span is merged only when one exists; its first coordinate is compared
                ' within 0.01 so that a shared support is counted once, and a zero coordinate
                ' never counts as shared.
                If i >= 1 And i <= JiaJingLiang.arrKua.Length - 2 Then
                    Call HeBingzuobiaoshuzhu(Ganzuobiao, Liangzuobiao, i + 1)
                    '如果这一跨的最后一个支座和下一跨的梁上第一个支座重合则，吊杆数目减少一个
                    If (Zongzuobiaoshuzhu(1) - JiaJinghca) <= 0.01 And Zongzuobiaoshuzhu(1) <> 0 Then '由于精度差导致以前in=判断为假实际为真的情况
                        UnitContrInfo.AJED = UnitContrInfo.AJED - 1
                    End If
                End If

            End If
        Next

        ' The final non-deck count adds the support count and three nodes per tower to the tower
        ' nodes found above.
        UnitContrInfo.AFJED = ZhiZuoCount + UnitContrInfo.AFJED + 3 * ZongTi.taCount


        '计算A单元计算模型中的主梁上各节点的信息，其中主梁上的节点包括上下各种节点
        Hh = 0
        ' Zhichengshu counts deck-level nodes. With hangers, a part divided into n segments
        ' (strNoLength.Length-1) gives 2n-1 nodes; for example, Length 5 gives 2*4-1 = 7. Without
        ' hangers, its element count danyuanhuafen is used directly.
        Zhichengshu = 0
        ' BeamElementDivision must run before strNoLength.Length is read, because each call
        ' replaces the segment array for that hanger layout.
        If ZhuLanDiaoGan.leftLan.exsitDiaogan = True Then
            JiaJingLiang.BeamElementDivision(ZhuLanDiaoGan.leftLan.diaoganbuzhi)
            '循环产生3D上的节点
            Zhichengshu = Zhichengshu + 2 * (JiaJingLiang.strNoLength.Length - 1) - 1
        Else
            Zhichengshu = Zhichengshu + ZhuLanDiaoGan.leftLan.danyuanhuafen
        End If
        If ZongTi.taCount > 1 Then
            For i = 1 To ZongTi.taCount - 1
                JiaJingLiang.BeamElementDivision(ZhuLanDiaoGan.arrMidLan(i).diaoganbuzhi)
                '循环产生3D上的节点....因为中支座节点与前一组存在重合现象故-1
                If ZhuLanDiaoGan.arrMidLan(i).exsitkou Then
                    ' A middle part with exsitkou adds two nodes before the shared end node is
                    ' subtracted.
                    Zhichengshu = Zhichengshu + 2 * (JiaJingLiang.strNoLength.Length - 1) + 2 - 1
                Else '因为节点重合所以不加2，故减去1
                    Zhichengshu = Zhichengshu + 2 * (JiaJingLiang.strNoLength.Length - 1) - 1
                End If
            Next i
        End If
        If ZhuLanDiaoGan.rightLan.exsitDiaogan = True Then
            JiaJingLiang.BeamElementDivision(ZhuLanDiaoGan.rightLan.diaoganbuzhi)
            '循环产生3D上的节点
            Zhichengshu = Zhichengshu + 2 * (JiaJingLiang.strNoLength.Length - 1) - 1
        Else
            Zhichengshu = Zhichengshu + ZhuLanDiaoGan.rightLan.danyuanhuafen
        End If
        '在8节点冒股模式下"AFJED"等于“主梁上节点数+吊杆节点数+吊杆与桥墩交点+桥墩与冒股交点+冒股与主梁交点”  '上4个节点即桥墩（2个）与冒股交点+冒股（2个）与主梁交点
        If ZongTi.typeMaoGu = 2 Then
            ' The two modes both add four nodes (2+2 or 4). For any other typeMaoGu value, Hh
            ' keeps the 0 set above, so JSCB becomes 0.
            Hh = Zhichengshu + 2 + 2
        End If
        '在5节点冒股模式下"AFJED"等于“主梁上节点数+吊杆节点数+吊杆与桥墩交点+桥墩与冒股交点+冒股与主梁交点”  '上3个节点即桥墩（2个）与冒股交点+最边上的冒股位置1个
        If ZongTi.typeMaoGu = 1 Then
            Hh = Zhichengshu + 4
        End If
        AJSCB = Hh
        ' In mode 2 the hanger count is the supports plus 4, plus one more for each end span that
        ' has a beam.
        If ZongTi.typeMaoGu = 2 Then
            '因为边跨吊杆与桥墩三点重合，故有哥解除铰，节点数为边跨片数（6*2=12个）空间节点
            AJLB = zhichengcount + 4

            If JiaJingLiang.arrKua(1).youLiang Then
                AJLB = AJLB + 1
            End If
            If JiaJingLiang.arrKua(JiaJingLiang.arrKua.Length - 1).youLiang Then
                AJLB = AJLB + 1
            End If
        End If
        If ZongTi.typeMaoGu = 1 Then
            AJLB = zhichengcount + 2
        End If

        ' The READWRITE totals set the array sizes below. Each ReDim gives an upper bound equal to
        ' the count, so index 0 is spare and the scans start at 1. JE0 spans the node table, and
        ' JE1 adds the hanger rows to SXZ.
        READWRITE.FJED = UnitContrInfo.AFJED
        READWRITE.JSCB = AJSCB
        READWRITE.JED = UnitContrInfo.AJED
        READWRITE.JLB = AJLB
        '节点信息数组中元素总个数
        READWRITE.JE0 = READWRITE.JED + READWRITE.FJED + READWRITE.JSCB
        '吊杆单元信息数组中元素的个数
        READWRITE.JE1 = READWRITE.JE0 + READWRITE.JLB
        '节点信息数组的存储
        ReDim READWRITE.JEOR(READWRITE.JE0, 6)
        '主梁的坐标数组存储
        ReDim READWRITE.SXZ(READWRITE.JE1, 8)
        '施工索的坐标数组存储
        ReDim READWRITE.SSCL(READWRITE.JSCB)
        '冒股边界约束的节点信息
        ReDim READWRITE.LSDYXXI(READWRITE.JSCB, 3)
        '冒股边界约束的节坐标信息
        ReDim READWRITE.LSDYXXD(READWRITE.JSCB, 4)
        '非桥面梁边界条件的节点信息
        ReDim READWRITE.FQMXDYXXI(READWRITE.FJED, 3)
        '非桥面梁边界条件的节坐标信息
        ReDim READWRITE.FQMXDYXXD(READWRITE.FJED, 2)
        '吊杆存储及信息的存储
        ReDim READWRITE.JLBR(READWRITE.JLB, 7)
        Return True
' Reached only through the error jump set before the tower loop; the normal path returns True
' first.
CountFailed:
        Return False
    End Function
    ''' <summary>
    ''' Scans LiangZuobiaoZu from index 1 for an exactly equal Double and returns the id at the same
    ''' index of LiangJieDianId, so both arrays must stay aligned. With no match the function ends
    ''' without Return, which gives the Integer default of 0.
    ''' </summary>
    Public Function ChaZhaoLiangJieDian(ByVal zuobiao As Double, ByVal LiangZuobiaoZu As Double(), ByVal LiangJieDianId As Integer()) As Integer
        Dim i As Integer
        '-----------相关内容注释-------------
        'This function is going to find the index of 
        'zuobiao(the vertial cordiante of node in TopRiver)
        'in dGlobalZuoBiao.When use this funtion in this
        'module,the variable zuobiao want to be replaced
        'by bottomnode[j].zuobiao
        '------------------------------------------
        For i = 1 To LiangZuobiaoZu.Length - 1
            If zuobiao = LiangZuobiaoZu(i) Then
                Return LiangJieDianId(i)
            End If
        Next i
    End Function
    ''' <summary>
    ''' Returns the first row from 1 to AJED whose SXZ column 1 lies within 0.001 of zuobiao, or 0
    ''' if none does; SXZ must already be allocated and filled.
    ''' </summary>
    Public Function ChaZhiZuoLiangJieDian(ByVal zuobiao As Double) As Integer
        Dim i As Integer
        For i = 1 To UnitContrInfo.AJED
            If Math.Abs(zuobiao - READWRITE.SXZ(i, 1)) < 0.001 Then
                Return i
            End If
        Next
    End Function

    Private Function ChaZhaoZhiZuoSuoZaiFeiQiaoMianXi(ByVal LiangJieDian As Double, ByVal ZhuangHao As Double) As Integer
        ' 该子程序用以查找以主梁上桩号为LiangJieDian，横坐标为ZhuangHao的支座节点号
        Dim i As Integer
        Dim ZhiZuoSuoZai As Integer
        For i = 1 To UnitContrInfo.AFJED
            ' Matches only the non-deck rows. LiangJieDian must lie strictly between columns 4 and
            ' 8, and ZhuangHao strictly within 5 of column 1. The first match gives the absolute
            ' row JED+i, and no match returns 0.
            If LiangJieDian > READWRITE.SXZ(READWRITE.JED + i, 4) And LiangJieDian < READWRITE.SXZ(READWRITE.JED + i, 8) And ZhuangHao > READWRITE.SXZ(READWRITE.JED + i, 1) - 5 And ZhuangHao < READWRITE.SXZ(READWRITE.JED + i, 1) + 5 Then
                ZhiZuoSuoZai = i + READWRITE.JED
                Exit For
            End If
        Next i
        Return ZhiZuoSuoZai
    End Function
    ''' <summary>
    ''' Among non-deck rows whose columns 5 and 6 strictly bracket ZhuangHao, keeps the largest
    ''' column 8. Because the result starts at 0, it is never negative: if the matches hold -2 and 3
    ''' it returns 3, and if the only match holds -2 it returns 0.
    ''' </summary>
    Private Function ChaZhaoTaDingJieDianGaoCheng(ByVal ZhuangHao As Double) As Double
        Dim i As Integer
        Dim GaoCheng As Double = 0
        For i = 1 To UnitContrInfo.AFJED
            If ZhuangHao < READWRITE.SXZ(i + READWRITE.JED, 6) And READWRITE.SXZ(i + READWRITE.JED, 5) < ZhuangHao And GaoCheng <= READWRITE.SXZ(i + READWRITE.JED, 8) Then
                GaoCheng = READWRITE.SXZ(i + READWRITE.JED, 8)
            End If
        Next
        Return GaoCheng
    End Function
    Private Function ChaZhaoTaDingJieDianHao(ByVal ZhuangHao As Double, ByVal GaoCheng As Double) As Integer
        Dim i As Integer
        Dim JieDianHao As Integer
        For i = 1 To UnitContrInfo.AFJED
            ' Finds the first non-deck row below column 6 whose column 8 equals GaoCheng exactly,
            ' and returns that row's JEOR column 2, or 0. The exact test is meant for a GaoCheng
            ' taken from SXZ, as ChaZhaoTaDingJieDianGaoCheng returns.
            If ZhuangHao < READWRITE.SXZ(i + READWRITE.JED, 6) And GaoCheng = READWRITE.SXZ(i + READWRITE.JED, 8) Then
                JieDianHao = READWRITE.JEOR(i + READWRITE.JED, 2)
                Exit For
            End If
        Next
        Return JieDianHao
    End Function

    ''' <summary>
    ''' Fits a parabola at each end span and places a 冒股 station at the bisector of two angles.
    ''' ParabolicEquation is called with three points before ParabolicEquationY evaluates node
    ''' heights. Both branches call ParabolicEquation the same way; only the source of the segment
    ''' lengths in strNoLength differs.
    ''' </summary>
    Private Sub ZiMaoShiTianJiaJieDian()
        Dim BanJin As Double
        Dim zuobiao() As Double
        Dim ZuobiaoHouan() As Double
        Dim OsinYap0 As Double
        Dim i, j As Integer
        Dim CosYap0 As Double
        Dim k As Integer
        Dim TanYap0 As Double
        Dim Yap0 As Double
        Dim KTanYap1 As Double
        Dim R0 As Double
        Dim CosYap1 As Double
        Dim Yap1 As Double
        Dim OsinYap1 As Double
        Dim KTanYap0 As Double
        Dim dPa1, dPa2, dPa3, dPb1, dPb2, dPb3, dQ As Double

        ' The left points are dPa1 (span-0 end, height h1 above the profile), dPa3 (b before the
        ' span-1 end, height h2), and dPb3, which mirrors dPa3 about arrMaoGuDian(0,0) at the same
        ' height.
        dPa1 = ZongTi.arrMaoGuDian(0, 0) + ZongTi.takuachangdu(0) '左边冒股与左主梁的与托块交点坐标的x
        dPa2 = Drawpicture.LiMianZuoBiao_Z(READWRITE.LXJH, dPa1) + ZhuLanDiaoGan.leftLan.h1
        dPa3 = ZongTi.arrMaoGuDian(0, 0) + ZongTi.takuachangdu(0) + ZongTi.takuachangdu(1) - ZhuLanDiaoGan.leftLan.b
        dPb2 = Drawpicture.LiMianZuoBiao_Z(READWRITE.LXJH, dPa3) + ZhuLanDiaoGan.leftLan.h2
        dPb3 = ZongTi.arrMaoGuDian(0, 0) - (dPa3 - ZongTi.arrMaoGuDian(0, 0))
        dQ = dPb2
        dPb1 = 0

        '计算边交1的方程，主要是求第二段与第一段旧的交点，即新节点位置
        If ZhuLanDiaoGan.leftLan.exsitDiaogan = True Then
            Call UnitContrInfo.ParabolicEquation(dPa1, dPa2, dPa3, dPb2, dPb3, dQ)
            JiaJingLiang.BeamElementDivision(ZhuLanDiaoGan.leftLan.diaoganbuzhi)
        Else
            Call UnitContrInfo.ParabolicEquation(dPa1, dPa2, dPa3, dPb2, dPb3, dQ)
            ' Without hangers, span 1 is divided evenly. strNoLength(0) stays 0 after the ReDim,
            ' so node 0 falls at the offset itself.
            ReDim JiaJingLiang.strNoLength(ZhuLanDiaoGan.leftLan.danyuanhuafen)
            For i = 1 To ZhuLanDiaoGan.leftLan.danyuanhuafen
                JiaJingLiang.strNoLength(i) = ZongTi.takuachangdu(1) / ZhuLanDiaoGan.leftLan.danyuanhuafen
            Next
        End If

        ' Each node x is the running sum of strNoLength up to i plus the span-0 end; the last node
        ' is shifted back by b to match dPa3.
        ReDim zuobiao(JiaJingLiang.strNoLength.Length - 1)
        ReDim ZuobiaoHouan(JiaJingLiang.strNoLength.Length - 1)
        For i = 0 To JiaJingLiang.strNoLength.Length - 1
            For j = 0 To i
                zuobiao(i) = zuobiao(i) + JiaJingLiang.strNoLength(j)
            Next
            If i = JiaJingLiang.strNoLength.Length - 1 Then
                zuobiao(i) = zuobiao(i) + ZongTi.arrMaoGuDian(0, 0) + ZongTi.takuachangdu(0) - ZhuLanDiaoGan.leftLan.b
            Else
                zuobiao(i) = zuobiao(i) + ZongTi.arrMaoGuDian(0, 0) + ZongTi.takuachangdu(0)
            End If
            ZuobiaoHouan(i) = UnitContrInfo.ParabolicEquationY(zuobiao(i))
        Next

        ' R0 is rise over run at the span-0 end. Yap0 becomes π/2 - atan(R0), and TanYap0 is the
        ' angle of the first parabola chord.
        R0 = (Drawpicture.LiMianZuoBiao_Z(READWRITE.LXJH, ZongTi.arrMaoGuDian(0, 0) + ZongTi.takuachangdu(0)) + ZhuLanDiaoGan.leftLan.h1) / ZongTi.takuachangdu(0)
        CosYap0 = R0 / (Math.Sqrt(1 + R0 ^ 2))
        OsinYap0 = 1 / (Math.Sqrt(1 + R0 ^ 2))
        KTanYap1 = (ZuobiaoHouan(1) - ZuobiaoHouan(0)) / (zuobiao(1) - zuobiao(0))
        TanYap0 = Math.Atan(KTanYap1)
        Yap0 = Math.Asin(CosYap0)
        Yap0 = (Math.PI / 2) - Yap0
        ' Worked example: R0 = 1 gives Yap0 = π/4, and a flat chord gives TanYap0 = 0. The angle
        ' is then (π/4+π/2+0)/2-π/4 = π/8, so with h1 = 2 the station lies about 2*0.414 = 0.83
        ' past dPa1.
        CosYap1 = (Yap0 + (Math.PI / 2) + TanYap0) / 2 - Yap0 '这是以边交为原点的角度
        Yap1 = Math.Cos(CosYap1)
        OsinYap1 = Math.Sin(CosYap1)
        TanYap0 = Math.Tan(CosYap1)

        ' Only 5-node mode (typeMaoGu 1) places the station; other modes store 0.
        If ZongTi.typeMaoGu = 1 Then
            ZuoMaoGuZhuangHao = ZhuLanDiaoGan.leftLan.h1 * TanYap0 + ZongTi.arrMaoGuDian(0, 0) + ZongTi.takuachangdu(0)
        Else
            ZuoMaoGuZhuangHao = 0
        End If

        BanJin = 0
        For k = 0 To ZongTi.takuachangdu.Length - 1
            BanJin = BanJin + ZongTi.takuachangdu(k)
        Next
        ' BanJin is the total of all span lengths. The right points are indexed from the end of
        ' takuachangdu, so at least three spans must exist. dPa1 starts b into span Length-3.
        dPa1 = ZongTi.arrMaoGuDian(0, 0) + BanJin - ZongTi.takuachangdu(ZongTi.takuachangdu.Length - 2) - ZongTi.takuachangdu(ZongTi.takuachangdu.Length - 3) + ZhuLanDiaoGan.rightLan.b
        dPa2 = Drawpicture.LiMianZuoBiao_Z(READWRITE.LXJH, dPa1) + ZhuLanDiaoGan.rightLan.h2
        dPa3 = ZongTi.arrMaoGuDian(0, 0) + BanJin - ZongTi.takuachangdu(ZongTi.takuachangdu.Length - 2)
        dPb2 = Drawpicture.LiMianZuoBiao_Z(READWRITE.LXJH, dPa3) + ZhuLanDiaoGan.rightLan.h1
        dPb3 = dPa3 + ZongTi.takuachangdu(ZongTi.takuachangdu.Length - 3) - 2 * ZhuLanDiaoGan.rightLan.b
        dQ = dPb2
        If ZhuLanDiaoGan.rightLan.exsitDiaogan = True Then
            Call UnitContrInfo.ParabolicEquation(dPa1, dPa2, dPa3, dPb2, dPb3, dQ)
            JiaJingLiang.BeamElementDivision(ZhuLanDiaoGan.rightLan.diaoganbuzhi)
        Else
            Call UnitContrInfo.ParabolicEquation(dPa1, dPa2, dPa3, dPb2, dPb3, dQ)
            ReDim JiaJingLiang.strNoLength(ZhuLanDiaoGan.rightLan.danyuanhuafen)
            For i = 1 To ZhuLanDiaoGan.rightLan.danyuanhuafen
                JiaJingLiang.strNoLength(i) = ZongTi.takuachangdu(ZongTi.takuachangdu.Length - 3) / ZhuLanDiaoGan.rightLan.danyuanhuafen
            Next
        End If

        '计算边交2的方程，主要是求第二段与第一段旧的交点，即新节点位置
        ReDim zuobiao(JiaJingLiang.strNoLength.Length - 1)
        ReDim ZuobiaoHouan(JiaJingLiang.strNoLength.Length - 1)

        For i = 0 To JiaJingLiang.strNoLength.Length - 1
            For j = 0 To i
                zuobiao(i) = zuobiao(i) + JiaJingLiang.strNoLength(j)
            Next
            ' Only node 0 carries the +b shift here, mirroring the left side, where the last node
            ' was shifted.
            If i = 0 Then
                zuobiao(i) = zuobiao(i) + ZongTi.arrMaoGuDian(0, 0) + BanJin - ZongTi.takuachangdu(ZongTi.takuachangdu.Length - 2) - ZongTi.takuachangdu(ZongTi.takuachangdu.Length - 3) + ZhuLanDiaoGan.rightLan.b
            Else
                zuobiao(i) = zuobiao(i) + ZongTi.arrMaoGuDian(0, 0) + BanJin - ZongTi.takuachangdu(ZongTi.takuachangdu.Length - 2) - ZongTi.takuachangdu(ZongTi.takuachangdu.Length - 3)
            End If
            ZuobiaoHouan(i) = UnitContrInfo.ParabolicEquationY(zuobiao(i))
        Next

        OsinYap1 = 0
        For k = 0 To ZongTi.takuachangdu.Length - 1
            OsinYap1 = OsinYap1 + ZongTi.takuachangdu(k)
        Next

        ' OsinYap1 is reused as the total span length. Its run is measured from arrMaoGuDian(1,0)
        ' back to the start of the second-to-last span.
        R0 = (Drawpicture.LiMianZuoBiao_Z(READWRITE.LXJH, ZongTi.arrMaoGuDian(0, 0) + OsinYap1) + ZhuLanDiaoGan.rightLan.h1) / (ZongTi.arrMaoGuDian(1, 0) - (OsinYap1 - ZongTi.takuachangdu(ZongTi.takuachangdu.Length - 2)) - ZongTi.arrMaoGuDian(0, 0))
        CosYap0 = R0 / Math.Sqrt(1 + R0 ^ 2)
        OsinYap0 = 1 / Math.Sqrt(1 + R0 ^ 2)
        ' The chord between the last two nodes is taken with its sign reversed, so the right side
        ' mirrors the left-side angle.
        KTanYap1 = (ZuobiaoHouan(JiaJingLiang.strNoLength.Length - 2) - ZuobiaoHouan(JiaJingLiang.strNoLength.Length - 1)) / (zuobiao(JiaJingLiang.strNoLength.Length - 1) - zuobiao(JiaJingLiang.strNoLength.Length - 2))
        TanYap0 = Math.Atan(KTanYap1)
        Yap0 = Math.Asin(CosYap0)
        Yap0 = (Math.PI / 2) - Yap0
        Yap1 = (Yap0 + (Math.PI / 2) + TanYap0) / 2 - Yap0 '这是以边交为原点的角度
        CosYap1 = Math.Cos(Yap1)
        KTanYap0 = Math.Sin(Yap1)
        TanYap0 = Math.Tan(Yap1)

        ' The right station lies h1*tan to the left of the start of the second-to-last span.
        If ZongTi.typeMaoGu = 1 Then
            YouMaoGuZhuangHao = ZongTi.arrMaoGuDian(0, 0) + OsinYap1 - ZongTi.takuachangdu(ZongTi.takuachangdu.Length - 2) - ZhuLanDiaoGan.rightLan.h1 * TanYap0
        Else
            YouMaoGuZhuangHao = 0
        End If

    End Sub
End Module
