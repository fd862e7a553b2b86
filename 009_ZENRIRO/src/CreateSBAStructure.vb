' Computes one-dimensional point coordinates for each span from the layout data in ZongTi,
' ZhuLanDiaoGan, JiaJingLiang and GangXiangLiangData, and counts the elements between those
' points. Neichaliangdanyuan fills the shared Ganzuobiao and Liangzuobiao tables, one row per
' span, and the compacted ZhongKuaXiuZhengZuoBiao list. It relies on BeamElementDivision and
' chaifengangliangbuzhi, which leave their results in JiaJingLiang.strNoLength and
' caifengangliang. ComputerLiangdanyuan runs Neichaliangdanyuan first so the tables are current.
' It then calls HeBingzuobiaoshuzhu, which merges, sorts and de-duplicates each span's two rows
' into Zongzuobiaoshuzhu and returns that span's count. Zero marks an empty slot throughout, so
' only positive coordinates survive the filtering steps.
Partial Module CreateSBAStructure


    Public AJEO, AJSCB, AJLB As Integer
    Public GanMin, GanMax, ZLiangMin, ZLiangMax As Double
    ''' <summary>
    ''' Row 1 holds the left-side points, row taCount+1 the right-side points and rows 2..taCount
    ''' the middle points. Column 0 is never written, and zero means an empty slot.
    ''' </summary>
    Public Ganzuobiao(,) As Double
    ''' <summary>
    ''' One row per arrKua index, with positive coordinates from column 1. The extra last column
    ''' leaves room for the ZuoMaoGuZhuangHao or YouMaoGuZhuangHao value written one past a span's
    ''' final point.
    ''' </summary>
    Public Liangzuobiao(,) As Double
    ''' <summary>
    ''' Rewritten by every HeBingzuobiaoshuzhu call, so it holds the merged, sorted list for the
    ''' span handled last. Index 0 and the final index stay 0.
    ''' </summary>
    Public Zongzuobiaoshuzhu() As Double
    Dim lasuozhongjduanbianhao(,) As Integer
    Dim lasuozhongjianju(,) As Double
    Public zhichengcount As Integer
    Public CharuDianZuoBiao() As Double '插入点的坐标值
    Public CharuDianJieDianId() As Integer
    Public LiangDiyiGeJieDianHao As Integer
    Public LiangZuiHouYiGeJieDianHao As Integer
    Public TaDingJieDianBianHao() As Integer
    Public LanGanChang As Double
    ''' <summary>
    ''' Filled from index 1 by Neichaliangdanyuan with the recorded boundary coordinates that stay
    ''' positive after de-duplication. ZhiZuoCount gives how many there are.
    ''' </summary>
    Public ZhongKuaXiuZhengZuoBiao() As Double
    Public ShenSuoFengStar As Integer
    Public ZhiChengDianX() As Double
    Public ZhiZuoCount As Integer
    Public ShenSuoFengCount As Integer
    Public TaDingJieDingInfo(,) As Double
    Public LanDanZuoBiaoInfo(,) As Double
    Public TaDingXinZengJieDianInfo(,) As Double
    Public ZuoMaoGuZhuangHao As Double
    Public YouMaoGuZhuangHao As Double
    ''' <summary>
    ''' Set by ComputerLiangdanyuan to the arrKua index whose range check failed.
    ''' </summary>
    Public KuaBianHao As Integer
    Public Cont1Num As Integer = 0

    Public Function ComputStrZongHe(ByVal str As String) As Double

        Dim tempdoubles() As String
        Dim tempi As Integer
        Dim temptempstrings() As String ' 声明结构为动态数组。
        Dim repeatIndex, i As Integer
        Dim tempstring As String
        Dim sumOfValues As Double = 0
        tempi = 0
        ' With Resume Next, a token that does not convert is skipped and adds nothing to the sum
        ' instead of raising an error.
        On Error Resume Next
        temptempstrings = str.Split(",")
        tempstring = ""
        For tempi = 0 To temptempstrings.Length - 1
            If temptempstrings(tempi).Contains("@") Then
                tempdoubles = temptempstrings(tempi).Split("@")
                For repeatIndex = 0 To Convert.ToInt32((tempdoubles(0))) - 1
                    tempstring = tempstring & "," & tempdoubles(1)
                Next
            Else
                tempstring = tempstring & "," & temptempstrings(tempi)
            End If
        Next

        ' The built string always begins with a comma, so element 0 of the split is empty and the
        ' summing loop starts at 1.
        tempdoubles = tempstring.Split(",")
        For i = 1 To tempdoubles.Length - 1
            sumOfValues += Convert.ToDouble(tempdoubles(i))
        Next
        Return sumOfValues

    End Function


    ''' <summary>
    ''' Returns the smallest positive value from data(1) onward. Index 0 and entries of 0 or below
    ''' are ignored, so zero-filled slots never win. It returns 10000 when no positive entry is
    ''' below that.
    ''' </summary>
    Public Function MinFunction(ByVal data() As Double) As Double
        '有小于0的。。。
        Dim mindata As Double = 10000
        Dim i As Integer
        On Error Resume Next
        For i = 1 To data.Length - 1
            If (data(i) < mindata And data(i) > 0) Then
                mindata = data(i)
            End If
        Next
        Return (mindata)
    End Function

    ''' <summary>
    ''' Returns the largest value from index 1 onward. data(1) is read before error handling is
    ''' enabled, so the array needs at least two elements. Zeros count, so an all-zero row yields 0.
    ''' </summary>
    Public Function MaxFunction(ByVal data() As Double) As Double
        Dim maxdata As Double
        maxdata = data(1)
        Dim i As Integer
        On Error Resume Next
        For i = 1 To data.Length - 1
            If (data(i) > maxdata) Then
                maxdata = data(i)
            End If
        Next
        Return (maxdata)
    End Function

    ''' <summary>
    ''' Integer counterpart of MaxFunction, with the same index-1 start and the same two-element
    ''' requirement.
    ''' </summary>
    Public Function MaxFunctionInteger(ByVal data() As Integer) As Integer
        Dim maxdata As Integer
        maxdata = data(1)
        Dim i As Integer
        On Error Resume Next
        For i = 1 To data.Length - 1
            If (data(i) > maxdata) Then
                maxdata = data(i)
            End If
        Next
        Return (maxdata)
    End Function
    ''' <summary>
    ''' Fills Ganzuobiao, Liangzuobiao, ZhongKuaXiuZhengZuoBiao and ZhiZuoCount. Any runtime error
    ''' jumps to th, which shows a message and leaves the tables partly filled.
    ''' </summary>
    Public Sub Neichaliangdanyuan()
        ' MidLan(i) is the start coordinate of span i. Slot taCount+2 holds the end of the last
        ' span, so the mirrored branch can read MidLan(i + 1) for the final index.
        Dim MidLan(ZongTi.taCount + 2) As Double
        Dim numAdd As Double = 0
        Dim i As Integer = 0
        ' Collects boundary coordinates from index 1. Index 0 stays 0, and more than 14 records
        ' would raise an index error and jump to th.
        Dim tempdouble(14) As Double
        On Error GoTo th
        Dim leftLanStrNoLen, rightLanStrNoLen As Integer
        If ZhuLanDiaoGan.leftLan.exsitDiaogan = True Then
            ' BeamElementDivision leaves its segment lengths in JiaJingLiang.strNoLength, and
            ' every length read that follows relies on that.
            BeamElementDivision(ZhuLanDiaoGan.leftLan.diaoganbuzhi)
            leftLanStrNoLen = JiaJingLiang.strNoLength.Length
        Else
            leftLanStrNoLen = 0
        End If
        If ZhuLanDiaoGan.rightLan.exsitDiaogan = True Then
            BeamElementDivision(ZhuLanDiaoGan.rightLan.diaoganbuzhi)
            rightLanStrNoLen = JiaJingLiang.strNoLength.Length
        Else
            rightLanStrNoLen = 0
        End If
        Dim CharuDianShuliang, CharuDianStrNoLen As Integer
        CharuDianShuliang = 0
        If ZongTi.taCount > 1 Then
            For i = 1 To ZongTi.taCount - 1
                '求各插入梁的单元数及内插点的个数
                BeamElementDivision(ZhuLanDiaoGan.arrMidLan(i).diaoganbuzhi)
                If (ZhuLanDiaoGan.arrMidLan(i).exsitkou) Then
                    ' Each middle entry needs 2*(length-1) columns, plus two more for the exsitkou
                    ' pair. For example, a strNoLength of length 5 with exsitkou needs 10 columns.
                    CharuDianStrNoLen = 2 * (JiaJingLiang.strNoLength.Length - 1) + 2
                Else
                    CharuDianStrNoLen = 2 * (JiaJingLiang.strNoLength.Length - 1)
                End If
                CharuDianShuliang += CharuDianStrNoLen
            Next
        End If
        Dim shuzucount1, shuzucount As Integer
        shuzucount1 = CharuDianShuliang
        ' shuzucount keeps the middle total for zero-filling absent left or right rows.
        ' shuzucount1 becomes the widest of the three counts and sizes Ganzuobiao's columns.
        shuzucount = shuzucount1
        If (leftLanStrNoLen > shuzucount1) Then
            shuzucount1 = leftLanStrNoLen
        End If
        If (rightLanStrNoLen > shuzucount1) Then
            shuzucount1 = rightLanStrNoLen
        End If
        Dim pointCount As Integer

        ReDim Ganzuobiao(ZongTi.taCount + 1, shuzucount1)
        shuzucount1 = 0
        ' This first pass only counts Liangzuobiao points. Type 0 adds the strNoLength length of
        ' each duan, and type 1 adds every caifengangliang num.
        For i = 1 To JiaJingLiang.arrKua.Length - 1
            If JiaJingLiang.arrKua(i).youLiang = True Then
                Select Case JiaJingLiang.arrKua(i).liangType
                    Case 0
                        pointCount = 0
                        Dim j As Integer

                        For j = 0 To JiaJingLiang.arrKua(i).duanCount - 1
                            BeamElementDivision(JiaJingLiang.arrKua(i).arrHunningtu(j, 4)) ' BeamElementTypeStatic ".." 分数组
                            pointCount = pointCount + JiaJingLiang.strNoLength.Length
                        Next
                    Case 1
                        chaifengangliangbuzhi(JiaJingLiang.arrKua(i).gangliangbuzhi)
                        pointCount = 0
                        Dim jj As Integer
                        For jj = 0 To caifengangliang.Length - 1
                            pointCount = pointCount + caifengangliang(jj).num

                        Next
                    Case Else
                End Select
                shuzucount1 = shuzucount1 + pointCount
            End If
        Next
        ' The extra column past the count holds the anchor value written after the last point.
        ReDim Liangzuobiao(ZongTi.taCount + 1, shuzucount1 + 1)
        '求点作标
        If ZhuLanDiaoGan.leftLan.exsitDiaogan = True Then
            BeamElementDivision(ZhuLanDiaoGan.leftLan.diaoganbuzhi)

            ' Only interior points are kept, because i runs to Length-2 and the sum starts at
            ' strNoLength(1). For example, lengths {x,5,5,5} give offsets 5 and 10, but not 15.
            For i = 1 To JiaJingLiang.strNoLength.Length - 2
                numAdd = 0
                Dim j As Integer
                For j = 1 To i
                    numAdd += JiaJingLiang.strNoLength(j)
                Next

                Ganzuobiao(1, i) = ZongTi.takuachangdu(0) + numAdd + ZongTi.arrMaoGuDian(0, 0)

            Next
        Else
            ' Zeros mark empty slots, which MinFunction and the positive-only filters later skip.
            For i = 1 To shuzucount
                Ganzuobiao(1, i) = 0
            Next
        End If
        Dim lanchangdu As Double = 0
        For i = 0 To ZongTi.takuachangdu.Length - 1
            lanchangdu += ZongTi.takuachangdu(i)
        Next
        If ZhuLanDiaoGan.rightLan.exsitDiaogan = True Then
            BeamElementDivision(ZhuLanDiaoGan.rightLan.diaoganbuzhi)
            For i = 1 To JiaJingLiang.strNoLength.Length - 2
                numAdd = 0
                Dim j As Integer
                For j = 1 To i
                    numAdd += JiaJingLiang.strNoLength(j)
                Next
                ' The right row's base is the takuachangdu total minus its entries at Length-2 and
                ' Length-3. For example, {100,300,300,100} gives 800-300-300 = 200, before
                ' arrMaoGuDian(0,0) and the cumulative offset are added.
                Ganzuobiao(ZongTi.taCount + 1, i) = numAdd + ZongTi.arrMaoGuDian(0, 0) + lanchangdu - ZongTi.takuachangdu(ZongTi.takuachangdu.Length - 2) - ZongTi.takuachangdu(ZongTi.takuachangdu.Length - 3)

            Next
        Else
            For i = 1 To shuzucount
                Ganzuobiao(ZongTi.taCount + 1, i) = 0
            Next
        End If
        If ZongTi.taCount > 1 Then
            For i = 1 To ZongTi.taCount - 1
                BeamElementDivision(ZhuLanDiaoGan.arrMidLan(i).diaoganbuzhi)
                Dim spanStartFromAnchor As Double
                spanStartFromAnchor = 0
                ' Middle entry i starts at the sum of takuachangdu(0) through takuachangdu(i).
                For j = 0 To i
                    spanStartFromAnchor += ZongTi.takuachangdu(j)
                Next

                Dim k As Integer
                For k = 1 To JiaJingLiang.strNoLength.Length - 2
                    numAdd = 0
                    Dim j As Integer
                    For j = 1 To k
                        numAdd += JiaJingLiang.strNoLength(j)
                    Next
                    ' Written to row i+1 because row 1 belongs to the left side.
                    Ganzuobiao(i + 1, k) = numAdd + spanStartFromAnchor + ZongTi.arrMaoGuDian(0, 0)
                Next


                If ZhuLanDiaoGan.arrMidLan(i).exsitkou Then

                    ' After the For loop above, k is one past its upper bound, so the two midspan
                    ' points, centred at spanStartFromAnchor + takuachangdu(i + 1) / 2 and offset by ±s1, land
                    ' in the two columns right after the last hanger.
                    Ganzuobiao(i + 1, k) = spanStartFromAnchor + ZongTi.takuachangdu(i + 1) / 2 + ZongTi.arrMaoGuDian(0, 0) - ZhuLanDiaoGan.arrMidLan(i).s1
                    Ganzuobiao(i + 1, k + 1) = spanStartFromAnchor + ZongTi.takuachangdu(i + 1) / 2 + ZongTi.arrMaoGuDian(0, 0) + ZhuLanDiaoGan.arrMidLan(i).s1

                End If

            Next
        End If
        '求梁单元'
        For i = 1 To ZongTi.taCount + 1
            MidLan(i) = 0
            For j = 0 To i - 1
                MidLan(i) += ZongTi.takuachangdu(j)
            Next
        Next
        For i = 1 To ZongTi.taCount + 1
            ' For example, takuachangdu {50,200,...} with arrMaoGuDian(0,0)=10 and pianyijuli 0
            ' gives MidLan(1)=60 and MidLan(2)=260.
            MidLan(i) = MidLan(i) + ZongTi.arrMaoGuDian(0, 0) + JiaJingLiang.arrKua(i).pianyijuli
        Next
        MidLan(ZongTi.taCount + 2) = MidLan(ZongTi.taCount + 1) + ZongTi.takuachangdu(ZongTi.taCount + 1)
        ' Counts the entries recorded in tempdouble during the beam pass.
        ZhiZuoCount = 0

        For i = 1 To JiaJingLiang.arrKua.Length - 1
            If JiaJingLiang.arrKua(i).youLiang = True Then
                Select Case JiaJingLiang.arrKua(i).liangType
                    Case 0
                        Dim j, k As Integer
                        Dim duanleiji As Double
                        '交点的点作标数值'
                        Dim jiaodiantemp(JiaJingLiang.arrKua(i).duanCount) As Double
                        jiaodiantemp(0) = 0
                        Dim jiaodianzuobaio As Double
                        jiaodianzuobaio = 0
                        ' Columns start at 1. After each duan, pointCount moves by Length-1, so a
                        ' duan's first point reuses the column of the previous duan's last point,
                        ' which has the same coordinate.
                        pointCount = 1  'secondstrNolength
                        For j = 0 To JiaJingLiang.arrKua(i).duanCount - 1
                            BeamElementDivision(JiaJingLiang.arrKua(i).arrHunningtu(j, 4)) ' BeamElementTypeStatic ".." 分数组
                            ' Clearing element 0 makes k=0 give the duan's own start, offset only
                            ' by jiaodianzuobaio.
                            JiaJingLiang.strNoLength(0) = 0
                            For k = 0 To JiaJingLiang.strNoLength.Length - 1
                                duanleiji = 0
                                Dim kk As Integer
                                For kk = 0 To k
                                    duanleiji += JiaJingLiang.strNoLength(kk)
                                Next
                                ' For indices past half of arrKua with typeDuiChen = 1,
                                ' coordinates are mirrored downward from MidLan(i + 1); otherwise
                                ' they grow from MidLan(i). For example, strNoLength {0,2,3} from
                                ' MidLan(i)=60 fills three columns with 60, 62 and 65.
                                If i > JiaJingLiang.arrKua.Length / 2 And ZongTi.typeDuiChen = 1 Then
                                    Liangzuobiao(i, pointCount + k) = MidLan(i + 1) - (duanleiji + jiaodianzuobaio)
                                Else
                                    Liangzuobiao(i, pointCount + k) = MidLan(i) + duanleiji + jiaodianzuobaio
                                End If
                                ' The first point of the first duan is recorded as a boundary.
                                If j = 0 And k = 0 Then
                                    tempdouble(ZhiZuoCount + 1) = Liangzuobiao(i, pointCount + k)
                                    ZhiZuoCount += 1
                                End If
                                If j = JiaJingLiang.arrKua(i).duanCount - 1 And k = JiaJingLiang.strNoLength.Length - 1 Then
                                    ' When mirrored, column 1 holds MidLan(i + 1), the same value
                                    ' recorded at j=0,k=0, so that coordinate is recorded twice.
                                    If (i > JiaJingLiang.arrKua.Length / 2 And ZongTi.typeDuiChen = 1) Then
                                        tempdouble(ZhiZuoCount + 1) = Liangzuobiao(i, 1)
                                    Else
                                        tempdouble(ZhiZuoCount + 1) = Liangzuobiao(i, pointCount + k)
                                    End If
                                    ZhiZuoCount += 1
                                End If
                                If (i = 1 And j = JiaJingLiang.arrKua(i).duanCount - 1 And k = JiaJingLiang.strNoLength.Length - 1) Then
                                    ' The first and last arrKua entries get ZuoMaoGuZhuangHao or
                                    ' YouMaoGuZhuangHao one column after their final point.
                                    Liangzuobiao(i, pointCount + k + 1) = ZuoMaoGuZhuangHao
                                End If
                                If (i = JiaJingLiang.arrKua.Length - 1 And j = JiaJingLiang.arrKua(i).duanCount - 1 And k = JiaJingLiang.strNoLength.Length - 1) Then
                                    Liangzuobiao(i, pointCount + k + 1) = YouMaoGuZhuangHao
                                End If

                            Next
                            pointCount = pointCount + JiaJingLiang.strNoLength.Length - 1
                            ' After the k loop, duanleiji is the full length of the duan, so the
                            ' next duan continues from its end.
                            jiaodianzuobaio += duanleiji

                        Next
                    Case 1
                        chaifengangliangbuzhi(JiaJingLiang.arrKua(i).gangliangbuzhi)
                        If i > JiaJingLiang.arrKua.Length / 2 And ZongTi.typeDuiChen = 1 Then
                            Dim tempnum(), temptype() As Integer
                            ' Mirrored type-1 entries reverse the caifengangliang order in place
                            ' through copies, rather than counting down from MidLan(i + 1).
                            ReDim tempnum(caifengangliang.Length), temptype(caifengangliang.Length)
                            Dim namei As Integer
                            For namei = 0 To caifengangliang.Length - 1
                                tempnum(namei) = caifengangliang(namei).num
                                temptype(namei) = caifengangliang(namei).type
                            Next
                            For namei = 0 To caifengangliang.Length - 1
                                caifengangliang(namei).num = tempnum(caifengangliang.Length - 1 - namei)
                                caifengangliang(namei).type = temptype(caifengangliang.Length - 1 - namei)
                            Next
                        End If
                        Dim j, k, n As Integer, juduiganData, zuoborgangdao As Double
                        juduiganData = 0
                        pointCount = 1

                        ' Column 1 is the span start. Each of the num segments in group j adds the
                        ' strNoLength total (from index 1) for its type, so the columns hold
                        ' cumulative ends.
                        Liangzuobiao(i, pointCount) = MidLan(i)
                        For j = 0 To caifengangliang.Length - 1
                            zuoborgangdao = 0
                            For k = 1 To caifengangliang(j).num
                                Dim gangdaotempdata As Double = 0
                                BeamElementDivision(GangXiangLiangData.arrGangxiangID(caifengangliang(j).type).arrInfo(1))

                                For n = 1 To JiaJingLiang.strNoLength.Length - 1
                                    gangdaotempdata += JiaJingLiang.strNoLength(n)
                                Next
                                zuoborgangdao += gangdaotempdata
                                Liangzuobiao(i, pointCount + k) = MidLan(i) + juduiganData + zuoborgangdao
                                ' Anchor values are appended only when typeMaoGu = 1; otherwise
                                ' the following column stays 0.
                                If (i = 1 And j = caifengangliang.Length - 1 And k = caifengangliang(j).num And ZongTi.typeMaoGu = 1) Then
                                    Liangzuobiao(i, pointCount + k + 1) = ZuoMaoGuZhuangHao
                                End If
                                If (i = JiaJingLiang.arrKua.Length - 1 And j = caifengangliang.Length - 1 And k = caifengangliang(j).num And ZongTi.typeMaoGu = 1) Then
                                    Liangzuobiao(i, pointCount + k + 1) = YouMaoGuZhuangHao
                                End If
                                If j = 0 And k = 1 Then
                                    ' At j=0,k=1 the column is 1, so this records MidLan(i).
                                    tempdouble(ZhiZuoCount + 1) = Liangzuobiao(i, k)
                                    ZhiZuoCount += 1
                                End If
                                If (i = JiaJingLiang.arrKua.Length - 1 And j = caifengangliang.Length - 1 And k = caifengangliang(j).num) Then
                                    If Liangzuobiao(i, pointCount + k + 1) > Liangzuobiao(i, pointCount + k) Then
                                        ' Replaces the most recent record instead of adding a
                                        ' slot. It keeps the larger of the last point and the
                                        ' value after it, which is YouMaoGuZhuangHao when appended
                                        ' and 0 otherwise.
                                        tempdouble(ZhiZuoCount) = Liangzuobiao(i, pointCount + k + 1)
                                    Else
                                        tempdouble(ZhiZuoCount) = Liangzuobiao(i, pointCount + k)
                                    End If
                                End If
                                ' When the last arrKua entry has no youLiang, the end of the
                                ' second-to-last entry is recorded as the closing boundary.
                                If JiaJingLiang.arrKua(JiaJingLiang.arrKua.Length - 1).youLiang = False And j = caifengangliang.Length - 1 And k = caifengangliang(j).num And i = JiaJingLiang.arrKua.Length - 2 Then
                                    tempdouble(ZhiZuoCount + 1) = Liangzuobiao(i, pointCount + k)
                                    ZhiZuoCount += 1
                                End If
                            Next
                            juduiganData += zuoborgangdao
                            pointCount = pointCount + caifengangliang(j).num
                        Next
                    Case Else
                End Select

            End If
        Next
        For i = 1 To ZhiZuoCount
            ' Zeroes an entry when the next one is less than 0.01 above it, which also holds when
            ' the next one is smaller. tempdouble(0) is 0, so the first comparison is against
            ' zero.
            If tempdouble(i) - tempdouble(i - 1) < 0.01 Then
                tempdouble(i - 1) = 0
            End If
        Next
        Dim j2, k2 As Integer
        j2 = 1
        ReDim ZhongKuaXiuZhengZuoBiao(ZhiZuoCount)
        ' Keeps only positive entries, packed from index 1. For example, {0,60,60.005,260} with
        ' ZhiZuoCount 3 becomes 60.005 and 260, with ZhiZuoCount 2.
        For k2 = 1 To ZhiZuoCount
            If tempdouble(k2) > 0 Then
                ZhongKuaXiuZhengZuoBiao(j2) = tempdouble(k2)
                j2 += 1
            End If

        Next
        ' ZhiZuoCount now counts the kept entries. The ReDim leaves the later slots of
        ' ZhongKuaXiuZhengZuoBiao at 0.
        ZhiZuoCount = j2 - 1
        ' Keeps the normal path from reaching the error message.
        Exit Sub
th:     MsgBox("内插梁单元有误请检查数据!", 0, "悬索桥建模助手----ZENRIRO")
    End Sub

    ''' <summary>
    ''' Returns the total element count over all arrKua entries. It returns -1 or -2 instead, with
    ''' KuaBianHao set, for the first entry that fails the range check.
    ''' </summary>
    Public Function ComputerLiangdanyuan() As Integer '求梁单元及内插点的个数
        Dim countint As Integer
        Neichaliangdanyuan()

        countint = 0
        ' Errors in the loop are skipped rather than reported.
        On Error Resume Next
        For i = 1 To JiaJingLiang.arrKua.Length - 1
            '判断梁是混凝土。梁是也钢。。
            If HeBingzuobiaoshuzhu(Ganzuobiao, Liangzuobiao, i) = -1 Then
                KuaBianHao = i
                Return (-1)
            End If
            If HeBingzuobiaoshuzhu(Ganzuobiao, Liangzuobiao, i) = -2 Then
                KuaBianHao = i
                Return (-2)
            End If
            countint += HeBingzuobiaoshuzhu(Ganzuobiao, Liangzuobiao, i)
        Next
        Return (countint)
    End Function


    ''' <summary>
    ''' Merges row num of both tables, sorts it, removes near-duplicates and returns the number of
    ''' gaps between the remaining points. -2 means a positive Ganzuobiao point lies before the
    ''' first positive Liangzuobiao point; -1 means a Ganzuobiao value exceeds the largest
    ''' Liangzuobiao value.
    ''' </summary>
    Public Function HeBingzuobiaoshuzhu(ByVal ganzuobiao(,) As Double, ByVal liangzuobiao(,) As Double, ByVal num As Integer) As Integer
        Dim zuobiao, liangdanyuan, i, j As Integer
        On Error Resume Next
        ' The row copies keep index 0 at 0, matching the index-1 start of MinFunction and
        ' MaxFunction.
        Dim GanZuoBiaoLB(ganzuobiao.GetUpperBound(1)) As Double
        Dim LiangZuoBiaoLB(liangzuobiao.GetUpperBound(1)) As Double
        Dim biaoianzuobiao As Double
        For j = 1 To liangzuobiao.GetUpperBound(1)
            LiangZuoBiaoLB(j) = liangzuobiao(num, j)
        Next
        For j = 1 To ganzuobiao.GetUpperBound(1)
            GanZuoBiaoLB(j) = ganzuobiao(num, j)
        Next
        Dim gmin, lmin, gmax, lmax As Double
        gmin = MinFunction(GanZuoBiaoLB)
        lmin = MinFunction(LiangZuoBiaoLB)
        If gmin < lmin Then
            Return (-2)
        End If

        gmax = MaxFunction(GanZuoBiaoLB)
        lmax = MaxFunction(LiangZuoBiaoLB)

        If gmax > lmax Then
            Return (-1) '判断点坐标最大值与梁坐标的最大值'
        End If
        ' Length is the two upper bounds plus one. Slot 0 stays 0, Ganzuobiao values occupy 1..ub,
        ' and Liangzuobiao values follow them.
        ReDim Zongzuobiaoshuzhu(ganzuobiao.GetUpperBound(1) + liangzuobiao.GetUpperBound(1))
        For i = 1 To ganzuobiao.GetUpperBound(1)
            Zongzuobiaoshuzhu(i) = ganzuobiao(num, i)
        Next
        For i = 1 To liangzuobiao.GetUpperBound(1)
            Zongzuobiaoshuzhu(i + ganzuobiao.GetUpperBound(1)) = liangzuobiao(num, i)
        Next


        ' Bubble sort, ascending, over indices 1 onward. Zero slots sort to the front and are
        ' dropped later.
        For i = 1 To Zongzuobiaoshuzhu.Length - 1
            For j = 1 To Zongzuobiaoshuzhu.Length - i - 1
                If Zongzuobiaoshuzhu(j) > Zongzuobiaoshuzhu(j + 1) Then
                    biaoianzuobiao = Zongzuobiaoshuzhu(j)
                    Zongzuobiaoshuzhu(j) = Zongzuobiaoshuzhu(j + 1)
                    Zongzuobiaoshuzhu(j + 1) = biaoianzuobiao
                End If
            Next
        Next
        For i = 1 To Zongzuobiaoshuzhu.Length - 2

            ' A value within 0.01 of its predecessor is zeroed. Since slot 0 is 0, a first value
            ' below 0.01 is dropped as well.
            If Math.Abs(Zongzuobiaoshuzhu(i) - Zongzuobiaoshuzhu(i - 1)) < 0.01 Then
                Zongzuobiaoshuzhu(i) = 0
            End If
        Next

        Dim zongzuobiaoshu1() As Double
        zuobiao = 1
        ReDim zongzuobiaoshu1(Zongzuobiaoshuzhu.Length - 1)
        For i = 1 To Zongzuobiaoshuzhu.Length - 1
            ' Only positive values are packed from index 1, and zuobiao ends one past the last
            ' kept value.
            If Zongzuobiaoshuzhu(i) > 0 Then
                zongzuobiaoshu1(zuobiao) = Zongzuobiaoshuzhu(i)
                zuobiao = zuobiao + 1
            End If
        Next
        ReDim Zongzuobiaoshuzhu(zuobiao)
        For i = 1 To zuobiao - 1
            Zongzuobiaoshuzhu(i) = zongzuobiaoshu1(i)
        Next
        '求出来的是点数'
        If zuobiao = 1 Then '点号减一相当如求梁单元。。'还是求点的个数'
            liangdanyuan = 0
        Else
            ' Length is zuobiao+1, so Length-3 equals the kept points minus one, which is the
            ' element count. For example, kept points 60, 65 and 70 give zuobiao 4, Length 5 and a
            ' result of 2.
            liangdanyuan = Zongzuobiaoshuzhu.Length - 3
        End If

        Return (liangdanyuan)
        '相同归并排列'
    End Function

End Module
