''' <summary>
''' Builds the girder element tables JEOR (node numbers, two section ids, material, flag) and SXZ
''' (start and end coordinates), either for all spans, sized by RedimTotalLiangSba before the tower
''' creators run, or for one span via RedimLiangSbaData, where diaphragm rows follow the girder rows
''' and LiangDanYuanChaHengGeBan then splits the girder at every diaphragm station. Span text is
''' parsed into caifengangliang and HengGeBanBuZhi, and each parse overwrites them, so a span must
''' be parsed before they are read. AJED and AFJED are running row offsets, published afterwards as
''' JED and FJED. Parabola fitting shares A, B and C.
''' </summary>
Module UnitContrInfo
    Public Circle(100) As Double
    ''' <summary>
    ''' A, B and C are the coefficients of y = A*x^2 + B*x + C. ParabolicEquation writes all three
    ''' and ParabolicEquationY reads them, so each fit replaces the previous one for every caller;
    ''' before any fit they are 0 and every evaluation returns 0.
    ''' </summary>
    Public A As Double
    Public B As Double
    Public C As Double
    Public AJED As Integer  '计算文件中的节点数
    Public AJEO As Integer  '计算文件中的节点单元对应顺序号
    Public AFJED As Integer '记录悬索数量
    Public AJSCB As Integer '记录计算文件中的所有单元点分布号
    Public AJLB As Integer  '计算文件中的力边界号
    Public QMXFLAG As Boolean '角度转弯控制标记
    Public FQMFLAG As Boolean '非期末状态标记
    Public ASEG(,) As Double '所有单元梁端点坐标信息数组0,1,2为I点信息；3,4,5为J点信息
    Public AHXLCLXXD(,) As Double, AHXLCLZS As Integer
    ''' <summary>
    ''' Replaced as a whole by each chaifengangliangbuzhi call, so the steel-girder branches below
    ''' read whichever span layout was parsed last; a span's layout must be parsed before its
    ''' entries are used.
    ''' </summary>
    Public caifengangliang() As gangliangcaifen   '各杆件实体梁的单元划分
    ''' <summary>
    ''' ReDim'd by each HengGeBanBuZhiCaiFenFunction call, and emptied with ReDim(-1) in
    ''' CurrentLiangControlUnit when a segment has no diaphragm section, so it holds only the most
    ''' recent segment's layout.
    ''' </summary>
    Public HengGeBanBuZhi() As HengGeBanBuZhiCaiFen '栋梁类型的加劲梁截面情况
    ''' <summary>
    ''' One diaphragm parsed from an item "JuLi#HouDu". In CurrentLiangControlUnit the first JuLi is
    ''' measured from the segment start and each later JuLi from the previous diaphragm, while HouDu
    ''' is added to a diaphragm's station to give its end station.
    ''' </summary>
    Public Structure HengGeBanBuZhiCaiFen
        Public JuLi As Double
        Public HouDu As Double
    End Structure
    ''' <summary>
    ''' One group parsed from an item "num@type", or from a bare "type" with num 1; type indexes
    ''' GangXiangLiangData.arrGangxiangID, and each of the num repeats becomes one girder element.
    ''' </summary>
    Public Structure gangliangcaifen
        Public num As Integer '各杆件实体梁的单元划分数
        Public type As Integer '各杆件实体梁的钢梁ID
    End Structure
    Private lasuozhongjduanbianhao(,) As Integer
    Private lasuozhongjianju(,) As Double
    ''' <summary>
    ''' Set by RedimLiangSbaData to 1 for liangType 0 and 2 for liangType 1.
    ''' LiangDanYuanChaHengGeBan reads it: with 1 a diaphragm element joins node n to n+1, otherwise
    ''' both its ends use node n.
    ''' </summary>
    Public LiangLeiXing As Integer
    ''' <summary>
    ''' Subtracting the first point's equation from the other two removes C: y2-y1 = A(x2^2-x1^2) +
    ''' B(x2-x1) and likewise for point 3; eliminating A gives B, then A and C follow. For (0,0),
    ''' (1,1), (2,4): B = (1*4 - 4*1)/(4*1 - 1*2) = 0, A = (1-0)/1 = 1, C = 0. The x values must be
    ''' pairwise distinct and x2 must differ from -x1, since Double division by zero yields Infinity
    ''' or NaN here rather than an exception.
    ''' </summary>
    Public Sub ParabolicEquation(ByVal x1 As Double, ByVal y1 As Double, ByVal x2 As Double, ByVal y2 As Double, ByVal x3 As Double, ByVal y3 As Double)
        Dim x3x1, y3y1 As Double
        Dim x2x1, y2y1 As Double
        Dim x12, x22, x32 As Double
        y3y1 = y3 - y1
        y2y1 = y2 - y1
        x3x1 = x3 - x1
        x2x1 = x2 - x1
        x12 = x1 ^ 2
        x22 = x2 ^ 2
        x32 = x3 ^ 2
        B = (y2y1 * (x32 - x12) - y3y1 * (x22 - x12)) / ((x32 - x12) * (x2x1) - (x22 - x12) * x3x1)
        A = (y2y1 - B * (x2x1)) / (x22 - x12)
        C = y1 - A * x12 - B * x1
    End Sub
    ''' <summary>
    ''' Evaluates the last fitted parabola; after fitting (0,0), (1,1), (2,4), x = 3 returns 9.
    ''' </summary>
    Public Function ParabolicEquationY(ByVal x As Double) As Double
        Return A * x ^ 2 + B * x + C
    End Function
    ''' <summary>
    ''' Splits the layout on commas and sizes caifengangliang to the item count before parsing.
    ''' "3@2,5" gives (num 3, type 2) and (num 1, type 5). Convert.ToInt32 throws on a non-integer
    ''' item, such as the empty one left by a trailing comma.
    ''' </summary>
    Public Sub chaifengangliangbuzhi(ByVal str As String)
        Dim arr() As String, i As Integer, cnt As Integer, num As Integer
        cnt = 0
        num = Len(str)
        arr = str.Split(",")
        ReDim caifengangliang(arr.Length - 1)
        For i = 0 To arr.Length - 1
            If arr(i).Contains("@") = True Then
                ' Split replaces the preallocated array, and only the first two parts are read, so
                ' "2@3@4" gives num 2 and type 3.
                Dim arr1(1) As String
                arr1 = arr(i).Split("@")
                caifengangliang(i).num = Convert.ToInt32(arr1(0))
                caifengangliang(i).type = Convert.ToInt32(arr1(1))
            Else
                caifengangliang(i).num = 1
                caifengangliang(i).type = Convert.ToInt32(arr(i))
            End If
        Next
    End Sub
    ''' <summary>
    ''' Same comma splitting as chaifengangliangbuzhi with "#" as separator: "0.5#0.2,4#0.2" gives
    ''' (0.5, 0.2) and (4, 0.2). An item without "#" shows a message box and keeps JuLi and HouDu at
    ''' 0, and the remaining items are still parsed.
    ''' </summary>
    Public Sub HengGeBanBuZhiCaiFenFunction(ByVal str As String)
        Dim arr() As String, i As Integer, cnt As Integer, num As Integer
        cnt = 0
        num = Len(str)
        arr = str.Split(",")
        ReDim HengGeBanBuZhi(arr.Length - 1)
        For i = 0 To arr.Length - 1
            If arr(i).Contains("#") = True Then
                Dim arr1(1) As String
                arr1 = arr(i).Split("#")
                HengGeBanBuZhi(i).JuLi = Convert.ToDouble(arr1(0))
                HengGeBanBuZhi(i).HouDu = Convert.ToDouble(arr1(1))
            Else
                MsgBox("横隔板布置输入有误，请检查！", , "悬索桥建模助手----ZENRIRO")
            End If
        Next
    End Sub
    ''' <summary>
    ''' Sizes the whole-bridge tables before CreateTotalLiangSBAInfo fills them. A first pass sums
    ''' the row counts that each tower type derives from column 4 of arrJieDuan into AFJED, which
    ''' also sizes FQMXDYXXI and FQMXDYXXD. A second pass counts the girder elements of every span
    ''' into AJED, and JEOR and SXZ get AJED + AFJED rows.
    ''' </summary>
    Public Sub RedimTotalLiangSba()
        Dim I, J As Integer, k As Integer, totaltotal As Integer
        Dim currentlianggs As Integer
        Dim currentliangfas As Integer
        Dim total As Integer
        total = 0
        For I = 1 To ZongTi.taCount
            ' Tower types 1 to 6 map to cases 0 to 5. In case 1 with column-4 values 3 and 4 the
            ' tower counts 3*2+1 + 4 = 11; in case 2 with values 2, 3 and 4 it counts 2*2 + 3*2 +
            ' 4 + 1 = 15.
            k = TaDunData.arrTa(I).typeTaDun - 1
            Select Case k
                Case 0
                    currentliangfas = 0
                    For J = 0 To 1
                        currentlianggs = Convert.ToInt32(TaDunData.arrTa(I).arrJieDuan(J, 4))
                        currentliangfas += currentlianggs
                    Next
                Case 1
                    currentliangfas = 0
                    For J = 0 To 1
                        If J = 0 Then
                            currentlianggs = Convert.ToInt32(TaDunData.arrTa(I).arrJieDuan(J, 4)) * 2 + 1
                        Else
                            currentlianggs = Convert.ToInt32(TaDunData.arrTa(I).arrJieDuan(J, 4))
                        End If
                        currentliangfas += currentlianggs
                    Next
                Case 2
                    currentliangfas = 0
                    For J = 0 To 2
                        If J = 2 Then
                            currentlianggs = Convert.ToInt32(TaDunData.arrTa(I).arrJieDuan(J, 4))
                        Else
                            currentlianggs = Convert.ToInt32(TaDunData.arrTa(I).arrJieDuan(J, 4)) * 2
                        End If
                        currentliangfas += currentlianggs
                    Next
                    currentliangfas += 1
                Case 3
                    currentliangfas = 0
                    For J = 0 To 1
                        currentlianggs = Convert.ToInt32(TaDunData.arrTa(I).arrJieDuan(J, 4))
                        currentliangfas += currentlianggs
                    Next
                    currentliangfas += 1
                Case 4
                    currentliangfas = 0
                    For J = 0 To 1
                        If J = 0 Then
                            currentlianggs = Convert.ToInt32(TaDunData.arrTa(I).arrJieDuan(J, 4)) * 2 + 1
                        Else
                            currentlianggs = Convert.ToInt32(TaDunData.arrTa(I).arrJieDuan(J, 4)) + 1
                        End If
                        currentliangfas += currentlianggs
                    Next
                Case 5
                    currentliangfas = 0
                    For J = 0 To 2
                        currentlianggs = Convert.ToInt32(TaDunData.arrTa(I).arrJieDuan(J, 4))
                        currentliangfas += currentlianggs
                    Next
                    currentliangfas += 1
            End Select
            totaltotal = totaltotal + currentliangfas
        Next
        AFJED = totaltotal
        ReDim FQMXDYXXI(AFJED, 3)
        ReDim FQMXDYXXD(AFJED, 2)
        total = 0
        k = 0
        ' Spans are indexed from 1, as in CreateTotalLiangSBAInfo, where span k starts at
        ' totalunitlen(k).
        For I = 1 To JiaJingLiang.arrKua.Length - 1
            If JiaJingLiang.arrKua(I).youLiang = True Then
                Select Case JiaJingLiang.arrKua(I).liangType
                    Case 0
                        k = 0
                        For J = 0 To JiaJingLiang.arrKua(I).duanCount - 1
                            ' BeamElementDivision fills JiaJingLiang.strNoLength, whose entries
                            ' from index 1 on are read as element lengths everywhere in this
                            ' module, so each segment contributes Length - 1 elements.
                            JiaJingLiang.BeamElementDivision(JiaJingLiang.arrKua(I).arrHunningtu(J, 4))
                            k = k + JiaJingLiang.strNoLength.Length - 1
                        Next
                    Case 1
                        k = 0
                        ' In liangType 1 each group repeat is one element, so the span count is
                        ' the sum of num over its groups.
                        chaifengangliangbuzhi(JiaJingLiang.arrKua(I).gangliangbuzhi)
                        For J = 0 To caifengangliang.Length - 1
                            k = k + caifengangliang(J).num
                        Next
                End Select
            End If
            total = total + k
        Next
        ' Keeps at least one girder row, matching the single fixed element that
        ' CreateTotalLiangSBAInfo writes when no span produced any.
        If total = 0 Then total = 1
        AJED = total
        READWRITE.JED = AJED
        ' Girder rows occupy 1..AJED and the rows after them are left for the tower creators;
        ' writers index from 1.
        ReDim READWRITE.JEOR(AJED + AFJED, 6)
        ReDim READWRITE.SXZ(AJED + AFJED, 8)
    End Sub
    ''' <summary>
    ''' Fills the girder rows of every span with continuous node numbering and bridge-wide stations,
    ''' then hands each tower to its TaDunData creator with a station from totalArrAllBanchangdu.
    ''' Returns False as soon as a creator does, otherwise publishes JED, FJED and JE0 and returns
    ''' True.
    ''' </summary>
    Public Function CreateTotalLiangSBAInfo() As Boolean
        Dim I, J As Integer, allunitlen() As Double, k As Integer, l As Integer, totalunitlen() As Double
        Dim totallen As Double
        Dim totallen1 As Double, totallen2 As Double, totallen3 As Double
        Dim totalArrAllBanchangdu() As Double
        ReDim totalunitlen(taCount + 1)
        ReDim totalArrAllBanchangdu(taCount)
        ' With On Error Resume Next a failing statement, such as an out-of-range index, is skipped
        ' and execution continues, so bad input leaves rows partly filled instead of raising; only
        ' a False from a tower creator ends the function early.
        On Error Resume Next
        For I = 0 To taCount + 1
            totalunitlen(I) = 0
        Next
        ' totalunitlen(I) sums takuachangdu(0..I-1), and the loop after this one adds
        ' arrMaoGuDian(0, 0) and the span's pianyijuli. With takuachangdu 100, 400, 100,
        ' arrMaoGuDian(0, 0) = 10 and no offsets, span 1 starts at 110 and span 2 at 510.
        For I = 1 To taCount + 1
            totalunitlen(I) = 0
            For J = 0 To I - 1
                totalunitlen(I) = takuachangdu(J) + totalunitlen(I)
            Next
        Next
        For I = 1 To taCount + 1
            totalunitlen(I) = totalunitlen(I) + ZongTi.arrMaoGuDian(0, 0) + JiaJingLiang.arrKua(I).pianyijuli
        Next
        ' Must run before any row is written: it ReDims JEOR and SXZ without Preserve and sets
        ' AFJED; AJED is then reset so it can serve as the running row offset.
        RedimTotalLiangSba()
        AJED = 0
        For k = 1 To JiaJingLiang.arrKua.Length - 1
            If JiaJingLiang.arrKua(k).youLiang = True Then
                Select Case JiaJingLiang.arrKua(k).liangType
                    Case 0
                        ReDim allunitlen(JiaJingLiang.arrKua(k).duanCount)
                        allunitlen(0) = 0
                        For I = 1 To JiaJingLiang.arrKua(k).duanCount
                            allunitlen(I) = 0
                            JiaJingLiang.BeamElementDivision(JiaJingLiang.arrKua(k).arrHunningtu(I - 1, 4))
                            For J = 1 To JiaJingLiang.strNoLength.Length - 1
                                allunitlen(I) = allunitlen(I) + JiaJingLiang.strNoLength(J)
                            Next
                        Next
                        ' totallen3 accumulates the lengths of the span's earlier segments and
                        ' totallen the length within the current segment.
                        totallen3 = 0
                        For I = 0 To JiaJingLiang.arrKua(k).duanCount - 1
                            JiaJingLiang.BeamElementDivision(JiaJingLiang.arrKua(k).arrHunningtu(I, 4))
                            DrawDXF.SectionCoordinate(Convert.ToInt32(JiaJingLiang.arrKua(k).arrHunningtu(I, 2)), 1)
                            totallen1 = Drawpicture.TKZ(0)
                            DrawDXF.SectionCoordinate(Convert.ToInt32(JiaJingLiang.arrKua(k).arrHunningtu(I, 3)), 1)
                            totallen2 = Drawpicture.TKZ(0)
                            JiaJingLiang.strNoLength(0) = 0
                            totallen = 0
                            For J = 1 To JiaJingLiang.strNoLength.Length - 1
                                ' Node numbers continue from AJED, so element AJED+J runs from
                                ' node AJED+J to AJED+J+1 and the last node of one segment is the
                                ' first node of the next, across span boundaries as well.
                                JEOR(AJED + J, 1) = J + AJED
                                JEOR(AJED + J, 2) = J + 1 + AJED
                                JEOR(AJED + J, 3) = Convert.ToInt32(JiaJingLiang.arrKua(k).arrHunningtu(I, 2))
                                JEOR(AJED + J, 4) = Convert.ToInt32(JiaJingLiang.arrKua(k).arrHunningtu(I, 3))
                                ' cailiao.AddCailiao turns the segment's material entry into the
                                ' index stored in column 5.
                                JEOR(AJED + J, 5) = cailiao.AddCailiao(JiaJingLiang.arrKua(k).arrHunningtu(I, 1))
                                JEOR(AJED + J, 6) = 1
                                ' Station = span start + earlier segments (totallen3) + position
                                ' in the segment (totallen). With a span start of 110 and element
                                ' lengths 2 and 3, row 1 runs from 110 to 112 and row 2 from 112
                                ' to 115; columns 1 and 2 repeat the start station, columns 5 and
                                ' 6 the end station.
                                SXZ(AJED + J, 1) = totalunitlen(k) + totallen + totallen3
                                SXZ(AJED + J, 2) = totalunitlen(k) + totallen + totallen3
                                SXZ(AJED + J, 3) = Drawpicture.LiMianZuoBiao_Z(READWRITE.LXJH, SXZ(AJED + J, 1))
                                ' Column 4 is column 3 minus totallen1; column 8 below does the
                                ' same at the J end with totallen2.
                                SXZ(AJED + J, 4) = Drawpicture.LiMianZuoBiao_Z(READWRITE.LXJH, SXZ(AJED + J, 2)) - totallen1
                                totallen = totallen + JiaJingLiang.strNoLength(J)
                                SXZ(AJED + J, 5) = totalunitlen(k) + totallen + totallen3
                                SXZ(AJED + J, 6) = totalunitlen(k) + totallen + totallen3
                                SXZ(AJED + J, 7) = Drawpicture.LiMianZuoBiao_Z(READWRITE.LXJH, SXZ(AJED + J, 5))
                                SXZ(AJED + J, 8) = Drawpicture.LiMianZuoBiao_Z(READWRITE.LXJH, SXZ(AJED + J, 6)) - totallen2
                            Next
                            AJED = AJED + JiaJingLiang.strNoLength.Length - 1
                            totallen3 = totallen3 + totallen
                        Next
                    Case 1 '实体梁
                        ' Parses this span's steel layout into caifengangliang, which the loop
                        ' reads.
                        chaifengangliangbuzhi(JiaJingLiang.arrKua(k).gangliangbuzhi)
                        totallen = 0
                        For I = 0 To caifengangliang.Length - 1
                            totallen3 = 0
                            ' Each repeat is one element whose length totallen2 is the sum of the
                            ' arrInfo(1) division. For "2@5" with that sum 12 and a span start of
                            ' 110, the rows run 110 to 122 and 122 to 134; totallen carries
                            ' earlier groups and totallen3 earlier repeats in this group.
                            For J = 1 To caifengangliang(I).num
                                totallen2 = 0
                                JiaJingLiang.BeamElementDivision(GangXiangLiangData.arrGangxiangID(caifengangliang(I).type).arrInfo(1))
                                For l = 1 To JiaJingLiang.strNoLength.Length - 1
                                    totallen2 = totallen2 + JiaJingLiang.strNoLength(l)
                                Next
                                ' Both ends use the section id arrInfo(0), so columns 3 and 4 are
                                ' equal and the same TKZ(0) value is subtracted at both ends.
                                DrawDXF.SectionCoordinate(Convert.ToInt32(GangXiangLiangData.arrGangxiangID(caifengangliang(I).type).arrInfo(0)), 1)
                                totallen1 = Drawpicture.TKZ(0)
                                DrawDXF.SectionCoordinate(Convert.ToInt32(GangXiangLiangData.arrGangxiangID(caifengangliang(I).type).arrInfo(0)), 1)
                                totallen1 = Drawpicture.TKZ(0)
                                JEOR(AJED + J, 1) = J + AJED
                                JEOR(AJED + J, 2) = J + 1 + AJED
                                JEOR(AJED + J, 3) = Convert.ToInt32(GangXiangLiangData.arrGangxiangID(caifengangliang(I).type).arrInfo(0))
                                JEOR(AJED + J, 4) = JEOR(AJED + J, 3)
                                JEOR(AJED + J, 5) = cailiao.AddCailiao(GangXiangLiangData.arrGangxiangID(caifengangliang(I).type).cailiaoid)
                                JEOR(AJED + J, 6) = 1
                                SXZ(AJED + J, 1) = totalunitlen(k) + totallen + totallen3
                                SXZ(AJED + J, 2) = totalunitlen(k) + totallen + totallen3
                                SXZ(AJED + J, 3) = Drawpicture.LiMianZuoBiao_Z(LXJH, SXZ(AJED + J, 1))
                                SXZ(AJED + J, 4) = Drawpicture.LiMianZuoBiao_Z(LXJH, SXZ(AJED + J, 2)) - totallen1
                                SXZ(AJED + J, 5) = totalunitlen(k) + totallen2 + totallen + totallen3
                                SXZ(AJED + J, 6) = totalunitlen(k) + totallen2 + totallen + totallen3
                                SXZ(AJED + J, 7) = Drawpicture.LiMianZuoBiao_Z(LXJH, SXZ(AJED + J, 5))
                                SXZ(AJED + J, 8) = Drawpicture.LiMianZuoBiao_Z(LXJH, SXZ(AJED + J, 6)) - totallen1
                                totallen3 = totallen3 + totallen2
                            Next
                            totallen = totallen + totallen3
                            AJED = AJED + caifengangliang(I).num
                        Next
                End Select
            End If
        Next
        ' When no span produced a girder row, row 1 receives one fixed element with nodes 1 and 2
        ' and constant coordinates, so the tables are never left without a girder element.
        If AJED = 0 Then
            AJED = 1
            JEOR(1, 1) = 1
            JEOR(1, 2) = 2
            JEOR(1, 3) = 1
            JEOR(1, 4) = 1
            JEOR(1, 5) = 1
            JEOR(1, 6) = 0
            SXZ(1, 1) = 0
            SXZ(1, 2) = 0
            SXZ(1, 3) = 11.25 + 9.43
            SXZ(1, 4) = 18.6
            SXZ(1, 5) = 11.25
            SXZ(1, 6) = 11.25
            SXZ(1, 7) = 20.702
            SXZ(1, 8) = 18.702
        End If
        ''悬索计算信息创建开始
        '首先建立马鞍点分布深度信息
        For I = 1 To taCount
            ' totalArrAllBanchangdu(I) sums takuachangdu(0..I), including span I, and adds
            ' arrMaoGuDian(0, 0) but no pianyijuli. With the lengths 100, 400, 100 and 10 used
            ' above, tower 1 gets 510 and tower 2 gets 610.
            totalArrAllBanchangdu(I) = 0
            For J = 0 To I
                totalArrAllBanchangdu(I) = takuachangdu(J) + totalArrAllBanchangdu(I)
            Next
            totalArrAllBanchangdu(I) = totalArrAllBanchangdu(I) + ZongTi.arrMaoGuDian(0, 0)
        Next
        ''创建全桥塔顶主缆的分布信息
        AFJED = 0
        quanxiaoyulanflag = True
        TACISHU = 0
        For I = 1 To ZongTi.taCount
            TACISHU = TACISHU + 1
            ' Types 1 to 6 each pick a creator, given the tower index and its station; any other
            ' type adds nothing. A False result returns at once, before JED and FJED are updated.
            Select Case TaDunData.arrTa(I).typeTaDun
                Case 1
                    If TaDunData.CreateTaDunFirstType(I, totalArrAllBanchangdu(I)) = False Then
                        Return False
                    End If
                Case 2
                    If TaDunData.CreateTaDunSecondType(I, totalArrAllBanchangdu(I)) = False Then
                        Return False
                    End If
                Case 3
                    If TaDunData.CreateTaDunThirdType(I, totalArrAllBanchangdu(I)) = False Then
                        Return False
                    End If
                Case 4
                    If TaDunData.CreateTaDunFourthType(I, totalArrAllBanchangdu(I)) = False Then
                        Return False
                    End If
                Case 5
                    If TaDunData.CreateTaDunvFifthType(I, totalArrAllBanchangdu(I)) = False Then
                        Return False
                    End If
                Case 6
                    If TaDunData.CreateTaDunvSixthType(I, totalArrAllBanchangdu(I)) = False Then
                        Return False
                    End If
            End Select
        Next
        ' Publishes AJED girder rows and AFJED rows from the tower creators; with JSCB and JLB at
        ' 0, JE0 is JED + FJED.
        JLB = 0
        FJED = AFJED
        JED = AJED
        JSCB = 0
        JE0 = JED + FJED + JSCB
        Return True
    End Function
    ''' <summary>
    ''' Sizes the tables for one span before CurrentLiangControlUnit fills them: hengfeng counts
    ''' girder elements and hengbucha diaphragm rows, JEOR and SXZ get room for both, FQMXDYXXI and
    ''' FQMXDYXXD one row per diaphragm. Its parsing leaves caifengangliang or HengGeBanBuZhi
    ''' holding this span's layout, which the caller reads next. Any other Liangtype leaves both
    ''' counts 0 and LiangLeiXing unchanged.
    ''' </summary>
    Public Sub RedimLiangSbaData(ByVal kuabianhao As Integer, ByVal Liangtype As Integer)
        Dim I As Integer
        Dim hengfeng As Integer, hengbucha As Integer
        Dim j As Integer
        Dim idx As Integer
        On Error Resume Next
        I = kuabianhao
        j = Liangtype
        Select Case j
            Case 0
                LiangLeiXing = 1
                hengfeng = 0
                hengbucha = 0
                ' Each segment adds its element count and its diaphragm count; a diaphragm string
                ' "0.5#0.2,4#0.2" adds 2 to hengbucha.
                For idx = 0 To JiaJingLiang.arrKua(I).duanCount - 1
                    JiaJingLiang.BeamElementDivision(JiaJingLiang.arrKua(I).arrHunningtu(idx, 4))
                    hengfeng = hengfeng + JiaJingLiang.strNoLength.Length - 1
                    HengGeBanBuZhiCaiFenFunction(JiaJingLiang.arrKua(I).arrHunningtu(idx, 6))
                    hengbucha = hengbucha + HengGeBanBuZhi.Length
                Next
            Case 1
                LiangLeiXing = 2
                hengfeng = 0
                hengbucha = 0
                chaifengangliangbuzhi(JiaJingLiang.arrKua(I).gangliangbuzhi)
                For idx = 0 To caifengangliang.Length - 1
                    hengfeng = hengfeng + caifengangliang(idx).num
                    JiaJingLiang.BeamElementDivision(GangXiangLiangData.arrGangxiangID(caifengangliang(idx).type).arrInfo(1))
                    ' In liangType 1 a diaphragm row sits at the end of every sub-element of every
                    ' repeat, so "2@5" with a 4-element arrInfo(1) division gives hengfeng 2 and
                    ' hengbucha 8.
                    hengbucha = hengbucha + (JiaJingLiang.strNoLength.Length - 1) * caifengangliang(idx).num
                Next
        End Select
        ' ReDim without Preserve clears all earlier rows; writers index rows from 1.
        ReDim JEOR(hengfeng + hengbucha, 6)
        ReDim SXZ(hengfeng + hengbucha, 8)
        ReDim FQMXDYXXI(hengbucha, 3)
        ReDim FQMXDYXXD(hengbucha, 2)
    End Sub
    ''' <summary>
    ''' Builds the tables for span Liangbianhao alone. A first pass writes girder rows 1..AJED as
    ''' CreateTotalLiangSBAInfo does, a second pass appends one row per diaphragm after them with
    ''' its node taken from the girder row containing its station, and LiangDanYuanChaHengGeBan then
    ''' re-divides the girder at those stations.
    ''' </summary>
    Public Sub CurrentLiangControlUnit(ByVal Liangbianhao As Integer)
        Dim I As Integer
        Dim allunitlen() As Double
        Dim a1 As Double, a2 As Double
        Dim totallen As Double
        Dim totallen1 As Double, totallen2 As Double, totallen3 As Double
        Dim zhonghounodesnum As Integer, currenthengbannode As Integer
        Dim JiaJingLiangJD As Integer
        Dim totalarrAllunitlen() As Double
        ReDim totalarrAllunitlen(taCount + 1)
        ' Errors are skipped statement by statement, so an out-of-range index or a parse failure
        ' leaves rows partly written and the later steps still run on them.
        On Error Resume Next
        I = Liangbianhao
        For zhonghounodesnum = 0 To taCount + 1
            totalarrAllunitlen(zhonghounodesnum) = 0
        Next
        For zhonghounodesnum = 1 To taCount + 1
            totalarrAllunitlen(zhonghounodesnum) = 0
            For currenthengbannode = 0 To zhonghounodesnum - 1
                totalarrAllunitlen(zhonghounodesnum) = takuachangdu(currenthengbannode) + totalarrAllunitlen(zhonghounodesnum)
            Next
        Next
        ' These entries are cleared after the sums above, so every station in this span is
        ' measured from 0; LiangDanYuanChaHengGeBan also starts its first element at station 0.
        For zhonghounodesnum = 1 To taCount + 1
            totalarrAllunitlen(zhonghounodesnum) = 0
        Next
        ' AJED and AFJED restart at 0 to serve as row offsets, AJED for girder rows and AFJED for
        ' the diaphragm rows placed after them.
        JSCB = 0
        JLB = 0
        AJED = 0
        AFJED = 0
        If JiaJingLiang.arrKua(I).youLiang = True Then
            Select Case JiaJingLiang.arrKua(I).liangType
                Case 0
                    ' Besides sizing, this call sets LiangLeiXing to 1, which
                    ' LiangDanYuanChaHengGeBan reads later.
                    RedimLiangSbaData(I, JiaJingLiang.arrKua(I).liangType)
                    ReDim allunitlen(JiaJingLiang.arrKua(I).duanCount)
                    allunitlen(0) = 0
                    For zhonghounodesnum = 1 To JiaJingLiang.arrKua(I).duanCount
                        allunitlen(zhonghounodesnum) = 0
                        JiaJingLiang.BeamElementDivision(JiaJingLiang.arrKua(I).arrHunningtu(zhonghounodesnum - 1, 4))
                        For currenthengbannode = 1 To JiaJingLiang.strNoLength.Length - 1
                            allunitlen(zhonghounodesnum) = allunitlen(zhonghounodesnum) + JiaJingLiang.strNoLength(currenthengbannode)
                        Next
                    Next
                    totallen3 = 0
                    For zhonghounodesnum = 0 To JiaJingLiang.arrKua(I).duanCount - 1
                        JiaJingLiang.BeamElementDivision(JiaJingLiang.arrKua(I).arrHunningtu(zhonghounodesnum, 4))
                        DrawDXF.SectionCoordinate(Convert.ToInt32(JiaJingLiang.arrKua(I).arrHunningtu(zhonghounodesnum, 2)), 1)
                        a1 = Drawpicture.TKZ(0)
                        DrawDXF.SectionCoordinate(Convert.ToInt32(JiaJingLiang.arrKua(I).arrHunningtu(zhonghounodesnum, 3)), 1)
                        a2 = Drawpicture.TKZ(0)
                        JiaJingLiang.strNoLength(0) = 0
                        totallen = 0
                        For currenthengbannode = 1 To JiaJingLiang.strNoLength.Length - 1
                            JEOR(AJED + currenthengbannode, 1) = currenthengbannode + AJED
                            JEOR(AJED + currenthengbannode, 2) = currenthengbannode + 1 + AJED
                            JEOR(AJED + currenthengbannode, 3) = Convert.ToInt32(JiaJingLiang.arrKua(I).arrHunningtu(zhonghounodesnum, 2))
                            JEOR(AJED + currenthengbannode, 4) = Convert.ToInt32(JiaJingLiang.arrKua(I).arrHunningtu(zhonghounodesnum, 3))
                            JEOR(AJED + currenthengbannode, 5) = cailiao.AddCailiao(JiaJingLiang.arrKua(I).arrHunningtu(zhonghounodesnum, 1))
                            JEOR(AJED + currenthengbannode, 6) = 1
                            SXZ(AJED + currenthengbannode, 1) = totalarrAllunitlen(I) + totallen + totallen3
                            SXZ(AJED + currenthengbannode, 2) = totalarrAllunitlen(I) + totallen + totallen3
                            SXZ(AJED + currenthengbannode, 3) = Drawpicture.LiMianZuoBiao_Z(LXJH, SXZ(AJED + currenthengbannode, 1))
                            SXZ(AJED + currenthengbannode, 4) = Drawpicture.LiMianZuoBiao_Z(LXJH, SXZ(AJED + currenthengbannode, 2)) - a1
                            totallen = totallen + JiaJingLiang.strNoLength(currenthengbannode)
                            SXZ(AJED + currenthengbannode, 5) = totalarrAllunitlen(I) + totallen + totallen3
                            SXZ(AJED + currenthengbannode, 6) = totalarrAllunitlen(I) + totallen + totallen3
                            SXZ(AJED + currenthengbannode, 7) = Drawpicture.LiMianZuoBiao_Z(LXJH, SXZ(AJED + currenthengbannode, 5))
                            SXZ(AJED + currenthengbannode, 8) = Drawpicture.LiMianZuoBiao_Z(LXJH, SXZ(AJED + currenthengbannode, 6)) - a2
                        Next
                        AJED = AJED + JiaJingLiang.strNoLength.Length - 1
                        totallen3 = totallen3 + totallen
                    Next
                Case 1 '实体梁
                    ' Besides sizing, this call parses the span's steel layout into
                    ' caifengangliang, which both loops over groups in this method read.
                    RedimLiangSbaData(I, JiaJingLiang.arrKua(I).liangType)
                    totallen = 0
                    For zhonghounodesnum = 0 To caifengangliang.Length - 1
                        totallen2 = 0
                        For currenthengbannode = 1 To caifengangliang(zhonghounodesnum).num
                            totallen1 = 0
                            JiaJingLiang.BeamElementDivision(GangXiangLiangData.arrGangxiangID(caifengangliang(zhonghounodesnum).type).arrInfo(1))
                            For JiaJingLiangJD = 1 To JiaJingLiang.strNoLength.Length - 1
                                totallen1 = totallen1 + JiaJingLiang.strNoLength(JiaJingLiangJD)
                            Next
                            DrawDXF.SectionCoordinate(Convert.ToInt32(GangXiangLiangData.arrGangxiangID(caifengangliang(zhonghounodesnum).type).arrInfo(0)), 1)
                            a1 = Drawpicture.TKZ(0)
                            DrawDXF.SectionCoordinate(Convert.ToInt32(GangXiangLiangData.arrGangxiangID(caifengangliang(zhonghounodesnum).type).arrInfo(0)), 1)
                            a1 = Drawpicture.TKZ(0)
                            JEOR(AJED + currenthengbannode, 1) = currenthengbannode + AJED
                            JEOR(AJED + currenthengbannode, 2) = currenthengbannode + 1 + AJED
                            JEOR(AJED + currenthengbannode, 3) = Convert.ToInt32(GangXiangLiangData.arrGangxiangID(caifengangliang(zhonghounodesnum).type).arrInfo(0))
                            JEOR(AJED + currenthengbannode, 4) = JEOR(AJED + currenthengbannode, 3)
                            JEOR(AJED + currenthengbannode, 5) = cailiao.AddCailiao(GangXiangLiangData.arrGangxiangID(caifengangliang(zhonghounodesnum).type).cailiaoid)
                            JEOR(AJED + currenthengbannode, 6) = 1
                            SXZ(AJED + currenthengbannode, 1) = totalarrAllunitlen(I) + totallen + totallen2
                            SXZ(AJED + currenthengbannode, 2) = SXZ(AJED + currenthengbannode, 1)
                            SXZ(AJED + currenthengbannode, 3) = Drawpicture.LiMianZuoBiao_Z(LXJH, SXZ(AJED + currenthengbannode, 1))
                            SXZ(AJED + currenthengbannode, 4) = Drawpicture.LiMianZuoBiao_Z(LXJH, SXZ(AJED + currenthengbannode, 2)) - a1
                            SXZ(AJED + currenthengbannode, 5) = totalarrAllunitlen(I) + totallen1 + totallen + totallen2
                            SXZ(AJED + currenthengbannode, 6) = SXZ(AJED + currenthengbannode, 5)
                            SXZ(AJED + currenthengbannode, 7) = Drawpicture.LiMianZuoBiao_Z(LXJH, SXZ(AJED + currenthengbannode, 5))
                            SXZ(AJED + currenthengbannode, 8) = Drawpicture.LiMianZuoBiao_Z(LXJH, SXZ(AJED + currenthengbannode, 6)) - a1
                            totallen2 = totallen2 + totallen1
                        Next
                        totallen = totallen + totallen2
                        AJED = AJED + caifengangliang(zhonghounodesnum).num
                    Next
            End Select
        End If
        ' Diaphragm rows use index AJED + n + AFJED, which puts them after every girder row, and
        ' AFJED grows by each segment's or repeat's diaphragm count.
        If JiaJingLiang.arrKua(I).youLiang = True Then
            Select Case JiaJingLiang.arrKua(I).liangType
                Case 0
                    ReDim allunitlen(JiaJingLiang.arrKua(I).duanCount)
                    allunitlen(0) = 0
                    For zhonghounodesnum = 1 To JiaJingLiang.arrKua(I).duanCount
                        allunitlen(zhonghounodesnum) = 0
                        JiaJingLiang.BeamElementDivision(JiaJingLiang.arrKua(I).arrHunningtu(zhonghounodesnum - 1, 4))
                        For currenthengbannode = 1 To JiaJingLiang.strNoLength.Length - 1
                            allunitlen(zhonghounodesnum) = allunitlen(zhonghounodesnum) + JiaJingLiang.strNoLength(currenthengbannode)
                        Next
                        ' allunitlen becomes cumulative, so allunitlen(z) is the start station of
                        ' 0-based segment z: segment lengths 10 and 20 give 0, 10, 30.
                        allunitlen(zhonghounodesnum) = allunitlen(zhonghounodesnum) + allunitlen(zhonghounodesnum - 1)
                    Next
                    totallen = 0
                    For zhonghounodesnum = 0 To JiaJingLiang.arrKua(I).duanCount - 1
                        ' a1 is TKZ(0) after loading the diaphragm section id in column 5. a2 is
                        ' half the gap between the end section's TKZ(0) and a1: with 0.3 and 2.3,
                        ' a2 = 1.0, so column 3 is the LiMianZuoBiao_Z value minus 1.0 and column
                        ' 4 that value minus 1.3.
                        If Convert.ToInt32(JiaJingLiang.arrKua(I).arrHunningtu(zhonghounodesnum, 5)) <> 0 Then DrawDXF.SectionCoordinate(Convert.ToInt32(JiaJingLiang.arrKua(I).arrHunningtu(zhonghounodesnum, 5)), 1)
                        a1 = Drawpicture.TKZ(0)
                        DrawDXF.SectionCoordinate(Convert.ToInt32(JiaJingLiang.arrKua(I).arrHunningtu(zhonghounodesnum, 3)), 1)
                        a2 = ((Drawpicture.TKZ(0) - a1) / 2)
                        HengGeBanBuZhiCaiFenFunction(JiaJingLiang.arrKua(I).arrHunningtu(zhonghounodesnum, 6))
                        ' A diaphragm section of 0 means the segment has none.
                        If Convert.ToInt32(JiaJingLiang.arrKua(I).arrHunningtu(zhonghounodesnum, 5)) = 0 Then ReDim HengGeBanBuZhi(-1)
                        ' Only the first diaphragm sets totallen, to its own JuLi; each later one
                        ' is reached by adding the next item's JuLi at the end of the previous
                        ' pass. For "0.5#0.2,4#0.2" on a segment starting at 10, the rows run 10.5
                        ' to 10.7 and 14.5 to 14.7, the end being the start plus HouDu.
                        For currenthengbannode = 1 To HengGeBanBuZhi.Length
                            If currenthengbannode = 1 Then
                                totallen = HengGeBanBuZhi(currenthengbannode - 1).JuLi
                            End If
                            SXZ(AJED + currenthengbannode + AFJED, 1) = allunitlen(zhonghounodesnum) + totallen
                            SXZ(AJED + currenthengbannode + AFJED, 2) = allunitlen(zhonghounodesnum) + totallen
                            SXZ(AJED + currenthengbannode + AFJED, 3) = Drawpicture.LiMianZuoBiao_Z(LXJH, SXZ(AJED + currenthengbannode + AFJED, 1)) - a2
                            SXZ(AJED + currenthengbannode + AFJED, 4) = Drawpicture.LiMianZuoBiao_Z(LXJH, SXZ(AJED + currenthengbannode + AFJED, 1)) - a1 - a2
                            SXZ(AJED + currenthengbannode + AFJED, 5) = allunitlen(zhonghounodesnum) + totallen + HengGeBanBuZhi(currenthengbannode - 1).HouDu
                            SXZ(AJED + currenthengbannode + AFJED, 6) = allunitlen(zhonghounodesnum) + totallen + HengGeBanBuZhi(currenthengbannode - 1).HouDu
                            SXZ(AJED + currenthengbannode + AFJED, 7) = Drawpicture.LiMianZuoBiao_Z(LXJH, SXZ(AJED + currenthengbannode + AFJED, 5)) - a2
                            SXZ(AJED + currenthengbannode + AFJED, 8) = Drawpicture.LiMianZuoBiao_Z(LXJH, SXZ(AJED + currenthengbannode + AFJED, 5)) - a1 - a2
                            ' ChaZhaoDuiYingHGBJD returns the first row whose range in columns 1
                            ' and 5 contains the diaphragm's start station; girder rows come
                            ' first, so a station inside the girder finds its girder element, and
                            ' that row's start node becomes the diaphragm's first node. It returns
                            ' 0 when no row matches.
                            JEOR(AJED + currenthengbannode + AFJED, 1) = JEOR(ChaZhaoDuiYingHGBJD(SXZ(AJED + currenthengbannode + AFJED, 1), SXZ), 1)
                            ' In liangType 0 the diaphragm joins node n to n+1; the steel branch
                            ' below uses one node for both ends.
                            JEOR(AJED + currenthengbannode + AFJED, 2) = JEOR(AJED + currenthengbannode + AFJED, 1) + 1
                            JEOR(AJED + currenthengbannode + AFJED, 3) = Convert.ToInt32(JiaJingLiang.arrKua(I).arrHunningtu(zhonghounodesnum, 5))
                            JEOR(AJED + currenthengbannode + AFJED, 4) = Convert.ToInt32(JiaJingLiang.arrKua(I).arrHunningtu(zhonghounodesnum, 5))
                            JEOR(AJED + currenthengbannode + AFJED, 5) = cailiao.AddCailiao(JiaJingLiang.arrKua(I).arrHunningtu(zhonghounodesnum, 1))
                            JEOR(AJED + currenthengbannode + AFJED, 6) = 1
                            ' FQMXDYXXI and FQMXDYXXD are indexed by diaphragm count (n + AFJED)
                            ' rather than by table row, matching the hengbucha rows they were
                            ' given.
                            FQMXDYXXI(currenthengbannode + AFJED, 1) = 1
                            FQMXDYXXI(currenthengbannode + AFJED, 2) = 0
                            FQMXDYXXI(currenthengbannode + AFJED, 3) = 0
                            FQMXDYXXD(currenthengbannode + AFJED, 1) = 0
                            FQMXDYXXD(currenthengbannode + AFJED, 2) = 0
                            totallen = totallen + HengGeBanBuZhi(currenthengbannode).JuLi
                        Next
                        AFJED = AFJED + HengGeBanBuZhi.Length
                    Next
                Case 1
                    totallen = 0
                    For zhonghounodesnum = 0 To caifengangliang.Length - 1
                        totallen1 = 0
                        ' a1 comes from the group's diaphragm section id arrInfo(3) and serves
                        ' every diaphragm of the group.
                        DrawDXF.SectionCoordinate(Convert.ToInt32(GangXiangLiangData.arrGangxiangID(caifengangliang(zhonghounodesnum).type).arrInfo(3)), 1)
                        a1 = Drawpicture.TKZ(0)
                        For currenthengbannode = 1 To caifengangliang(zhonghounodesnum).num
                            totallen2 = 0
                            JiaJingLiang.BeamElementDivision(GangXiangLiangData.arrGangxiangID(caifengangliang(zhonghounodesnum).type).arrInfo(1))
                            For JiaJingLiangJD = 1 To JiaJingLiang.strNoLength.Length - 1
                                totallen2 = totallen2 + JiaJingLiang.strNoLength(JiaJingLiangJD)
                                ' totallen2 grows before the row is written, so each diaphragm
                                ' sits at the end of a sub-element: lengths 3 and 3 in a group
                                ' starting at 0 give stations 3 and 6, each ending arrInfo(2)
                                ' further on.
                                SXZ(AJED + JiaJingLiangJD + AFJED, 1) = totalarrAllunitlen(I) + totallen + totallen1 + totallen2
                                SXZ(AJED + JiaJingLiangJD + AFJED, 2) = SXZ(AJED + JiaJingLiangJD + AFJED, 1)
                                SXZ(AJED + JiaJingLiangJD + AFJED, 3) = Drawpicture.LiMianZuoBiao_Z(LXJH, SXZ(AJED + JiaJingLiangJD + AFJED, 1))
                                SXZ(AJED + JiaJingLiangJD + AFJED, 4) = Drawpicture.LiMianZuoBiao_Z(LXJH, SXZ(AJED + JiaJingLiangJD + AFJED, 1)) - a1
                                SXZ(AJED + JiaJingLiangJD + AFJED, 5) = SXZ(AJED + JiaJingLiangJD + AFJED, 1) + CDbl(GangXiangLiangData.arrGangxiangID(caifengangliang(zhonghounodesnum).type).arrInfo(2))
                                SXZ(AJED + JiaJingLiangJD + AFJED, 6) = SXZ(AJED + JiaJingLiangJD + AFJED, 5)
                                SXZ(AJED + JiaJingLiangJD + AFJED, 7) = Drawpicture.LiMianZuoBiao_Z(LXJH, SXZ(AJED + JiaJingLiangJD + AFJED, 5))
                                SXZ(AJED + JiaJingLiangJD + AFJED, 8) = Drawpicture.LiMianZuoBiao_Z(LXJH, SXZ(AJED + JiaJingLiangJD + AFJED, 5)) - a1
                                FQMXDYXXI(JiaJingLiangJD + AFJED, 1) = 1
                                JEOR(AJED + JiaJingLiangJD + AFJED, 1) = JEOR(ChaZhaoDuiYingHGBJD(SXZ(AJED + JiaJingLiangJD + AFJED, 1), SXZ), 1)
                                ' Both ends use the same girder node, unlike liangType 0.
                                JEOR(AJED + JiaJingLiangJD + AFJED, 2) = JEOR(AJED + JiaJingLiangJD + AFJED, 1)
                                JEOR(AJED + JiaJingLiangJD + AFJED, 3) = Convert.ToInt32(GangXiangLiangData.arrGangxiangID(caifengangliang(zhonghounodesnum).type).arrInfo(3))
                                JEOR(AJED + JiaJingLiangJD + AFJED, 4) = Convert.ToInt32(GangXiangLiangData.arrGangxiangID(caifengangliang(zhonghounodesnum).type).arrInfo(3))
                                JEOR(AJED + JiaJingLiangJD + AFJED, 5) = cailiao.AddCailiao(GangXiangLiangData.arrGangxiangID(caifengangliang(zhonghounodesnum).type).cailiaoid)
                                JEOR(AJED + JiaJingLiangJD + AFJED, 6) = 1
                                FQMXDYXXI(JiaJingLiangJD + AFJED, 2) = 0
                                FQMXDYXXI(JiaJingLiangJD + AFJED, 3) = 0
                                FQMXDYXXD(JiaJingLiangJD + AFJED, 1) = 0
                                FQMXDYXXD(JiaJingLiangJD + AFJED, 2) = 0
                            Next
                            ' AFJED advances after each repeat, so the next repeat's rows follow
                            ' without overlap.
                            AFJED = AFJED + JiaJingLiang.strNoLength.Length - 1
                            totallen1 = totallen1 + totallen2
                        Next
                        totallen = totallen + totallen1
                    Next
            End Select
        End If
        ' JED and FJED are set before LiangDanYuanChaHengGeBan, which reads the element counts to
        ' find girder and diaphragm rows.
        FJED = AFJED
        JED = AJED
        LiangDanYuanChaHengGeBan()
    End Sub
    ''' <summary>
    ''' Returns True when every comma item splits on "#" into exactly two parts that both parse as
    ''' Double, with the first also fitting Integer after rounding. "0.5#0.2,4#0.2" passes; "4",
    ''' "a#1" and an empty string fail, the last because it yields one empty item with one part.
    ''' </summary>
    Public Function checkgeban(ByVal strHGB As String) As Boolean
        Dim tmparr() As String, arr() As String, I As Integer
        Dim tmp As Integer, k As Double
        tmparr = strHGB.Split(",")
        For I = 0 To tmparr.Length - 1
            arr = tmparr(I).Split("#")
            If arr.Length <> 2 Then Return False
            Try
                ' A parse or Integer-overflow exception is caught and reported as False; the
                ' parsed values are not kept.
                tmp = CInt(Convert.ToDouble(arr(0)))
                k = Convert.ToDouble(arr(1))
            Catch ex As Exception
                Return False
            End Try
        Next
        Return True
    End Function
    Public Function compare(ByVal strDYHF As String, ByVal strHGB As String) As Boolean
        Dim arr1() As String, arr2() As String, I As Integer, divisionLength As Double = 0
        Dim diaphragmSum As Double = 0
        arr1 = strDYHF.Split("@")
        arr2 = strHGB.Split(",")
        divisionLength = CDbl(arr1(0)) * CDbl(arr1(1))
        For I = 0 To arr2.Length - 1
            diaphragmSum = diaphragmSum + CDbl(arr2(I).Split("#")(0))
        Next
        ' Equality passes: a sum of exactly 25 against 25 returns True.
        If diaphragmSum > divisionLength Then Return False
        Return True
    End Function
    ''' <summary>
    ''' Adds one DrawDXF.ZJDXX record to DrawDXF.ZJDSZ per liangType 0 segment and per liangType 1
    ''' group, with start and end stations, length L and arrays hdl and dw, which hold JuLi and
    ''' HouDu for diaphragm layouts or sub-element lengths and arrInfo(2) for steel groups.
    ''' </summary>
    Public Sub KangNiuJiSuanTiHengGeBan()
        Dim I, J As Integer, k As Integer, l As Integer, totalunitlen() As Double, controlint As Integer
        Dim totallen As Double
        Dim totallen2 As Double, totallen3 As Double
        Dim zhonghounodesnum As Integer, currenthengbannode As Integer
        Dim hengbangazhengjieguanxiang As DrawDXF.ZJDXX
        Dim initialx As Double
        ReDim totalunitlen(ZongTi.taCount + 1)
        On Error Resume Next
        For I = 0 To ZongTi.taCount + 1
            totalunitlen(I) = 0
        Next
        For I = 1 To ZongTi.taCount + 1
            totalunitlen(I) = 0
            For J = 0 To I - 1
                totalunitlen(I) = takuachangdu(J) + totalunitlen(I)
            Next
        Next
        ' Span start stations are built as in CreateTotalLiangSBAInfo, including pianyijuli.
        For I = 1 To ZongTi.taCount + 1
            totalunitlen(I) = totalunitlen(I) + ZongTi.arrMaoGuDian(0, 0) + JiaJingLiang.arrKua(I).pianyijuli
        Next
        ' controlint numbers the steel group records from 1 across all spans, while
        ' zhonghounodesnum, starting at 0, offsets the segment IDs so they keep counting across
        ' spans.
        controlint = 1
        For k = 1 To JiaJingLiang.arrKua.Length - 1
            If JiaJingLiang.arrKua(k).youLiang = True Then
                Select Case JiaJingLiang.arrKua(k).liangType
                    Case 0
                        For I = 1 To JiaJingLiang.arrKua(k).duanCount
                            hengbangazhengjieguanxiang.ID = I + zhonghounodesnum
                            hengbangazhengjieguanxiang.KNJID = hengbangazhengjieguanxiang.ID
                            JiaJingLiang.BeamElementDivision(JiaJingLiang.arrKua(k).arrHunningtu(I - 1, 4))
                            currenthengbannode = currenthengbannode + (JiaJingLiang.strNoLength.Length - 1)
                            hengbangazhengjieguanxiang.L = 0
                            For J = 1 To JiaJingLiang.strNoLength.Length - 1
                                hengbangazhengjieguanxiang.L = hengbangazhengjieguanxiang.L + JiaJingLiang.strNoLength(J)
                            Next
                            HengGeBanBuZhiCaiFenFunction(JiaJingLiang.arrKua(k).arrHunningtu(I - 1, 6))
                            ' ReDim gives the record fresh hdl and dw arrays on every pass, sized
                            ' to the segment's diaphragm count.
                            ReDim hengbangazhengjieguanxiang.dw(HengGeBanBuZhi.Length - 1)
                            ReDim hengbangazhengjieguanxiang.hdl(HengGeBanBuZhi.Length - 1)
                            For J = 0 To HengGeBanBuZhi.Length - 1
                                hengbangazhengjieguanxiang.hdl(J) = HengGeBanBuZhi(J).JuLi
                                hengbangazhengjieguanxiang.dw(J) = HengGeBanBuZhi(J).HouDu
                            Next
                            ' The first segment starts at the span start and each later one at the
                            ' previous end: with a span start of 110 and lengths 10 and 20, the
                            ' records cover 110 to 120 and 120 to 140.
                            If I = 1 Then
                                hengbangazhengjieguanxiang.Stx = totalunitlen(k)
                                hengbangazhengjieguanxiang.Endx = totalunitlen(k) + hengbangazhengjieguanxiang.L
                                initialx = hengbangazhengjieguanxiang.Endx
                            Else
                                hengbangazhengjieguanxiang.Stx = initialx
                                hengbangazhengjieguanxiang.Endx = initialx + hengbangazhengjieguanxiang.L
                                initialx = initialx + hengbangazhengjieguanxiang.L
                            End If
                            DrawDXF.ZJDSZ.Add(hengbangazhengjieguanxiang)
                        Next
                        zhonghounodesnum = JiaJingLiang.arrKua(k).duanCount + zhonghounodesnum
                    Case 1 '实体梁
                        chaifengangliangbuzhi(JiaJingLiang.arrKua(k).gangliangbuzhi)
                        totallen = 0
                        totallen3 = 0
                        For I = 0 To caifengangliang.Length - 1
                            For J = 1 To caifengangliang(I).num
                                hengbangazhengjieguanxiang.ID = controlint
                                ' KNJID holds the steel type id here, whereas liangType 0 records
                                ' copy their ID.
                                hengbangazhengjieguanxiang.KNJID = caifengangliang(I).type
                                totallen2 = 0
                                JiaJingLiang.BeamElementDivision(GangXiangLiangData.arrGangxiangID(caifengangliang(I).type).arrInfo(1))
                                ' The arrays hold one entry per sub-element of the arrInfo(1)
                                ' division, whose lengths start at index 1, hence Length - 2 as
                                ' upper bound.
                                ReDim hengbangazhengjieguanxiang.dw(JiaJingLiang.strNoLength.Length - 2)
                                ReDim hengbangazhengjieguanxiang.hdl(JiaJingLiang.strNoLength.Length - 2)
                                hengbangazhengjieguanxiang.L = 0
                                For l = 1 To JiaJingLiang.strNoLength.Length - 1
                                    hengbangazhengjieguanxiang.L = hengbangazhengjieguanxiang.L + JiaJingLiang.strNoLength(l)
                                    hengbangazhengjieguanxiang.hdl(l - 1) = JiaJingLiang.strNoLength(l)
                                    hengbangazhengjieguanxiang.dw(l - 1) = CDbl(GangXiangLiangData.arrGangxiangID(caifengangliang(I).type).arrInfo(2))
                                Next
                                ' Only the first repeat adds a record, and it covers the whole
                                ' group: "3@5" with L = 12 starting at 110 gives 110 to 146, and
                                ' totallen3 moves the next group's start to 146.
                                If J = 1 Then
                                    hengbangazhengjieguanxiang.Stx = totalunitlen(k) + totallen3
                                    hengbangazhengjieguanxiang.Endx = totalunitlen(k) + hengbangazhengjieguanxiang.L * caifengangliang(I).num + totallen3
                                    totallen3 = totallen3 + hengbangazhengjieguanxiang.L * caifengangliang(I).num
                                    DrawDXF.ZJDSZ.Add(hengbangazhengjieguanxiang)
                                    controlint = controlint + 1
                                End If
                            Next
                        Next
                End Select
            End If
        Next
    End Sub
    ''' <summary>
    ''' Re-divides the girder at every diaphragm end station. Girder nodes and diaphragm start and
    ''' end stations are merged, sorted, thinned and turned into new elements numbered 1, 2, 3 with
    ''' section and material from the old element at each station; the diaphragm rows are
    ''' re-attached to the new nodes and JED becomes the new element count. Girder stations 0, 10,
    ''' 20 and a diaphragm 4 to 4.2 give elements 0-4, 4-4.2, 4.2-10 and 10-20.
    ''' </summary>
    Public Sub LiangDanYuanChaHengGeBan()
        Dim I As Integer, l As Integer, diaphragmElementInfo(,) As Integer
        Dim originalElementInfo() As Integer
        Dim zjiedian() As Double, jiedian(READWRITE.JED + 1) As Double, Hnum As Integer, zhengjieLockData() As Double
        Dim ZJ2(,) As Double, tmp3 As Double
        Dim HLoc(,) As Integer, HLoc1(,) As Double
        Dim xiaochen() As Double, zhongianxiabzhiliang As Double
        ' jiedian collects each girder element's start station plus the last element's end
        ' station, giving the node stations.
        For I = 1 To READWRITE.JED
            jiedian(I) = READWRITE.SXZ(I, 1)
        Next
        jiedian(READWRITE.JED + 1) = READWRITE.SXZ(READWRITE.JED, 5)
        ' xiaochen holds the diaphragm start stations in 1..FJED and their end stations in
        ' FJED+1..2*FJED.
        ReDim xiaochen(2 * READWRITE.FJED)
        For I = 1 To READWRITE.FJED
            xiaochen(I) = READWRITE.SXZ(READWRITE.JED + I, 1)
        Next
        For I = 1 To READWRITE.FJED
            xiaochen(I + READWRITE.FJED) = READWRITE.SXZ(READWRITE.JED + I, 5)
        Next
        ' The girder stations fill 1..JED+1 and the diaphragm stations follow; index 0 stays 0.
        ReDim zjiedian(UBound(xiaochen) + UBound(jiedian))
        For I = 1 To READWRITE.JED + 1
            zjiedian(I) = jiedian(I)
        Next
        For I = 1 To 2 * READWRITE.FJED
            zjiedian(I + READWRITE.JED + 1) = xiaochen(I)
        Next
        ' Bubble sort of entries 1..UBound into ascending order.
        For I = 1 To UBound(zjiedian)
            For l = 1 To UBound(zjiedian) - I
                If zjiedian(l) > zjiedian(l + 1) Then
                    tmp3 = zjiedian(l)
                    zjiedian(l) = zjiedian(l + 1)
                    zjiedian(l + 1) = tmp3
                End If
            Next
        Next
        ' A station within 0.01 of the entry before it is set to 0, and the filter below drops
        ' zeros. A zeroed entry then serves as the comparison for the next one, so 5.000, 5.005,
        ' 5.009 keeps 5.000 and 5.009.
        For I = 1 To UBound(zjiedian) - 1
            If Math.Abs(zjiedian(I) - zjiedian(I - 1)) < 0.01 Then
                zjiedian(I) = 0
            End If
        Next
        ' Only positive stations are kept and compacted into 1..Hnum-1; a station of 0 or below is
        ' dropped, and index 0 keeps 0 as the start of the first element.
        Hnum = 1
        ReDim zhengjieLockData(UBound(zjiedian))
        For I = 1 To UBound(zjiedian)
            If zjiedian(I) > 0 Then
                zhengjieLockData(Hnum) = zjiedian(I)
                Hnum = Hnum + 1
            End If
        Next
        ReDim zjiedian(Hnum)
        For I = 1 To Hnum - 1
            zjiedian(I) = zhengjieLockData(I)
        Next
        ReDim HLoc(UBound(zjiedian) - 1, 6)
        ReDim HLoc1(UBound(zjiedian) - 1, 8)
        For I = 1 To UBound(zjiedian) - 1
            ' originalElementInfo is new for every element, so a station that no original element contains leaves
            ' columns 3 to 6 at 0 instead of carrying the previous element's values.
            ReDim originalElementInfo(6)
            If I = UBound(zjiedian) - 1 Then
                ' The last element takes section and material from the original element at its
                ' start station. Every other element uses its midpoint station.
                ChaZhaoDuiYingLiangInfo(zjiedian(I - 1), originalElementInfo)
            Else
                ChaZhaoDuiYingLiangInfo((zjiedian(I - 1) + zjiedian(I)) / 2, originalElementInfo)
            End If
            ' Nodes are renumbered consecutively, replacing the old node numbers, while columns 3
            ' to 6 come from the old element found at the station.
            HLoc(I, 1) = I
            HLoc(I, 2) = I + 1
            For l = 3 To 6
                HLoc(I, l) = originalElementInfo(l)
            Next
            ' One TKZ(0) value, taken after loading the I-end section id, is subtracted at both
            ' ends of the new element.
            DrawDXF.SectionCoordinate(HLoc(I, 3), 1)
            zhongianxiabzhiliang = Drawpicture.TKZ(0)
            HLoc1(I, 1) = zjiedian(I - 1)
            HLoc1(I, 2) = zjiedian(I - 1)
            HLoc1(I, 3) = Drawpicture.LiMianZuoBiao_Z(READWRITE.LXJH, HLoc1(I, 1))
            HLoc1(I, 4) = HLoc1(I, 3) - zhongianxiabzhiliang
            HLoc1(I, 5) = zjiedian(I)
            HLoc1(I, 6) = zjiedian(I)
            HLoc1(I, 7) = Drawpicture.LiMianZuoBiao_Z(READWRITE.LXJH, HLoc1(I, 5))
            HLoc1(I, 8) = HLoc1(I, 7) - zhongianxiabzhiliang
        Next
        ' The diaphragm rows are copied out because the JEOR and SXZ ReDims below discard them.
        ReDim ZJ2(READWRITE.FJED, 8)
        ReDim diaphragmElementInfo(READWRITE.FJED, 6)
        For I = 1 To READWRITE.FJED
            For l = 1 To 8
                ZJ2(I, l) = READWRITE.SXZ(READWRITE.JED + I, l)
            Next
            ' The diaphragm attaches to the first new element whose range contains its end
            ' station; in the example, end station 4.2 lies in element 2 (4 to 4.2), so its first
            ' node is 2, and with LiangLeiXing 1 its second is 3.
            diaphragmElementInfo(I, 1) = HLoc(ChaZhaoDuiYingHGBJD(ZJ2(I, 5), HLoc1), 1)
            If LiangLeiXing = 1 Then
                diaphragmElementInfo(I, 2) = HLoc(ChaZhaoDuiYingHGBJD(ZJ2(I, 5), HLoc1), 1) + 1
            Else
                diaphragmElementInfo(I, 2) = HLoc(ChaZhaoDuiYingHGBJD(ZJ2(I, 5), HLoc1), 1)
            End If
            ReDim originalElementInfo(6)
            ' Columns 3 to 6 come from the old diaphragm row containing the end station; this
            ' lookup needs the old JED, which is why READWRITE.JED is only updated at the end.
            ChaZhaoDuiYingLiangInfo1(ZJ2(I, 5), originalElementInfo)
            For l = 3 To 6
                diaphragmElementInfo(I, l) = originalElementInfo(l)
            Next
        Next
        ' ReDim without Preserve drops every row, so the diaphragm rows were copied into ZJ2 and
        ' diaphragmElementInfo first. New girder elements fill rows 1 to UBound(zjiedian)-1, and the diaphragm
        ' rows follow them.
        ReDim JEOR(READWRITE.FJED + UBound(zjiedian) - 1, 6)
        ReDim SXZ(READWRITE.FJED + UBound(zjiedian) - 1, 8)
        For I = 1 To UBound(zjiedian) - 1
            For l = 1 To 6
                JEOR(I, l) = HLoc(I, l)
            Next
            For l = 1 To 8
                SXZ(I, l) = HLoc1(I, l)
            Next
        Next
        ' One row per diaphragm, set to 1, 0, 0 and 0, 0 for every diaphragm.
        ReDim FQMXDYXXI(READWRITE.FJED, 3)
        ReDim FQMXDYXXD(READWRITE.FJED, 2)
        For I = 1 To READWRITE.FJED
            For l = 1 To 6
                READWRITE.JEOR(I + UBound(zjiedian) - 1, l) = diaphragmElementInfo(I, l)
            Next
            For l = 1 To 8
                READWRITE.SXZ(I + UBound(zjiedian) - 1, l) = ZJ2(I, l)
            Next
            FQMXDYXXI(I, 1) = 1
            FQMXDYXXI(I, 2) = 0
            FQMXDYXXI(I, 3) = 0
            FQMXDYXXD(I, 1) = 0
            FQMXDYXXD(I, 2) = 0
        Next
        ' FJED is unchanged, so JE0 becomes the new element count plus the diaphragm count.
        READWRITE.JED = UBound(zjiedian) - 1
        READWRITE.JSCB = 0
        READWRITE.JE0 = READWRITE.JED + READWRITE.FJED + READWRITE.JSCB
    End Sub
    ''' <summary>
    ''' Scans girder rows 1..JED and copies columns 1 to 6 of every row whose station range contains
    ''' Xzhuanghao, so the last matching row wins, at a shared boundary the later element. With no
    ''' match the array keeps its contents. The array is a reference type, so the writes reach the
    ''' caller despite ByVal.
    ''' </summary>
    Public Sub ChaZhaoDuiYingLiangInfo(ByVal Xzhuanghao As Double, ByVal JieGuoShuJu() As Integer)
        Dim I, l As Integer
        For I = 1 To READWRITE.JED
            If Xzhuanghao >= READWRITE.SXZ(I, 1) And Xzhuanghao <= READWRITE.SXZ(I, 5) Then
                For l = 1 To 6
                    JieGuoShuJu(l) = READWRITE.JEOR(I, l)
                Next
            End If
        Next
    End Sub
    ''' <summary>
    ''' Same as ChaZhaoDuiYingLiangInfo but over the diaphragm rows JED+1..JED+FJED.
    ''' </summary>
    Public Sub ChaZhaoDuiYingLiangInfo1(ByVal Xzhuanghao As Double, ByVal JieGuoShuJu() As Integer)
        Dim I, l As Integer
        For I = 1 To READWRITE.FJED
            If (Xzhuanghao >= READWRITE.SXZ(I + READWRITE.JED, 1) And Xzhuanghao <= READWRITE.SXZ(I + READWRITE.JED, 5)) Then
                For l = 1 To 6
                    JieGuoShuJu(l) = READWRITE.JEOR(I + READWRITE.JED, l)
                Next
            End If
        Next
    End Sub

    ''' <summary>
    ''' Returns the first row from 1 whose columns 1 and 5 enclose Xzhuanghao, so a station on a
    ''' shared boundary belongs to the earlier row; returns 0 when no row matches.
    ''' </summary>
    Public Function ChaZhaoDuiYingHGBJD(ByVal Xzhuanghao As Double, ByVal JJLSHUZU(,) As Double) As Integer
        Dim I As Integer
        For I = 1 To JJLSHUZU.GetUpperBound(0)
            If Xzhuanghao >= JJLSHUZU(I, 1) And Xzhuanghao <= JJLSHUZU(I, 5) Then
                ChaZhaoDuiYingHGBJD = I
                Exit Function
            End If
        Next
    End Function
    ''' <summary>
    ''' Matches column 1 by exact Double equality and returns the first such row, or 0.
    ''' </summary>
    Public Function ChaZhaoDuiYingHGBJD1(ByVal Xzhuanghao As Double, ByVal JJLSHUZU(,) As Double) As Integer
        Dim I As Integer
        For I = 1 To JJLSHUZU.GetUpperBound(0)
            If Xzhuanghao = JJLSHUZU(I, 1) Then
                ChaZhaoDuiYingHGBJD1 = I
                Exit Function
            End If
        Next
    End Function
    ''' <summary>
    ''' Groups the diaphragm rows JED+1..JED+FJED and adds one DrawDXF.ZJDXX per group with IDs
    ''' continuing from ZJDSZ.Count + 1. A row stays in the current group when its section pair in
    ''' columns 3 and 4, in either order, equals that of any row already in the group; otherwise the
    ''' group closes with JMI and JMJ from its first row. Pairs (7,7), (7,7), (9,9) give groups of
    ''' two rows and one row; with FJED 0 nothing is added.
    ''' </summary>
    Public Sub GetFJEDJM()
        Dim currentsaveitemnum As Integer, A As DrawDXF.ZJDXX, I2 As Integer
        Dim Start1 As Integer, Start2 As Integer, End2 As Integer
        Dim j1 As Integer
        Dim matched As Boolean
        currentsaveitemnum = DrawDXF.ZJDSZ.Count
        A = New DrawDXF.ZJDXX
        A.ID = currentsaveitemnum
        Start1 = 1 + READWRITE.JED
        ' The first row opens the first group; the pass one past the last row closes the last group.
        Start2 = 2 + READWRITE.JED
        End2 = READWRITE.JED + READWRITE.FJED + 1
        For j1 = Start2 To End2
            matched = False
            ' On the closing pass the upper bound 0 lies below Start1, so the inner loop does not
            ' run, matched stays False and the last group is written.
            For I2 = Start1 To If(j1 < End2, j1 - 1, 0)
                ' And binds tighter than Or, so the test is "same pair" Or "swapped pair".
                If (READWRITE.JEOR(j1, 3) = READWRITE.JEOR(I2, 3)) And (READWRITE.JEOR(j1, 4) = READWRITE.JEOR(I2, 4)) Or _
                    (READWRITE.JEOR(j1, 3) = READWRITE.JEOR(I2, 4)) And (READWRITE.JEOR(j1, 4) = READWRITE.JEOR(I2, 3)) Then
                    matched = True
                    Exit For
                End If
            Next
            If Not matched Then
                A.ID = A.ID + 1
                A.JMI = READWRITE.JEOR(Start1, 3)
                A.JMJ = READWRITE.JEOR(Start1, 4)
                A.StNe = Start1
                A.EdNe = j1 - 1
                Start1 = j1
                DrawDXF.ZJDSZ.Add(A)
            End If
        Next
    End Sub
End Module
