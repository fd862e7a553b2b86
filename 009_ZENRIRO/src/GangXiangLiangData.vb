' Describes a steel box girder cross-section as plate mid-lines and writes it into the shared
' arrays SSC and JVS as one more substructure. GXLPointInfo reads the module-level dimensions (b1,
' b2, b3, h1, h2, i1, t1 to t4) and the comma lists azn and atn, and fills the five plate arrays
' through GXLBan. addGXLJiemian reads those arrays, so it must run after GXLPointInfo. addsideJM
' instead builds a closed eight-node outline from one arrDaiLeiGangLiang entry. Both adders grow
' SSC by their node count, record that count in JVS, advance JBV0 and JS0, then call HeBingJieMian
' and return HBJMBL or the new JS0.
Imports Microsoft.VisualBasic.ControlChars

Module GangXiangLiangData

    Structure zuobiao
        Dim pX As Double
        Dim pY As Double
    End Structure

    ''' <summary>
    ''' One plate as a straight mid-line from p1 to p2 with thickness banhou; addGXLJiemian writes
    ''' p1 with banhou and p2 with -11.
    ''' </summary>
    Structure banjicun
        Dim p1, p2 As zuobiao
        Dim banhou As Double
    End Structure
    Private arrPointDing(), arrPointDi(), arrPointWaidi(), arrPointWaifu(), arrPointZhongfu() As zuobiao
    ''' <summary>
    ''' Filled by GXLPointInfo with index 0 left as an empty default entry, so plates count from 1;
    ''' the Length - 1 offsets in addGXLJiemian depend on that.
    ''' </summary>
    Private arrBanDing(), arrBanDi(), arrBanWaidi(), arrBanWaifu(), arrBanZhongfu() As banjicun
    Private arrTest() As banjicun
    Private kDing As Integer
    Private kDi As Integer
    Private kWaidi As Integer
    Private kWaifu As Integer
    Private kZhongfu As Integer

    Structure gangxiangInfo
        Dim Name As String          '钢相梁名字
        Dim cailiaoid As String        '材料名称编号
        Dim danweizhong As Double   '单位重量
        Dim b_introtype As Boolean   '类型是否为int类型
        Dim arrInfo() As String     '钢相梁具体参数
    End Structure

    Public arrGangxiangID() As gangxiangInfo

    ''' <summary>
    ''' Every field is a String; addsideJM assigns them to Double locals, so each must hold a number
    ''' or the implicit conversion fails.
    ''' </summary>
    Structure daileigangliang     '带类型钢梁
        Dim lt As String
        Dim aln As String
        Dim azn As String
        Dim b1 As String
        Dim b2 As String
        Dim b3 As String
        Dim h1 As String
        Dim h2 As String
        Dim DingB As String
        Dim DiB As String
        Dim WaiFB As String
        Dim WaiDB As String
        Dim ZhongFB As String
        Dim i1 As String
        Dim t1 As String
        Dim t2 As String
        Dim t3 As String
        Dim t4 As String
        Dim atn As String
    End Structure

    ''' <summary>
    ''' Dimensions read by GXLPointInfo; azn and atn are comma-separated lists read pairwise, so atn
    ''' needs at least as many entries as azn.
    ''' </summary>
    Public lt As Double
    Public aln As String
    Public b1 As Double
    Public b2 As Double
    Public b3 As Double
    Public h1 As Double
    Public h2 As Double
    Public azn As String
    Public t1 As Double
    Public t2 As Double
    Public t3 As Double
    Public t4 As Double
    Public i1 As Double
    Public atn As String

    Structure jiajingleiType
        Dim leitype As Char          '交界面的用户定义的类型,与图集上相同
        Dim N As Integer             '该交界面的个数
        Dim HL As Double             '腹板之间的连接高度
        Dim BL1 As Double            '底板上下板厚,是换据钢相梁类型还何钢材的型号更改
        Dim BL2 As Double
        Dim TL1 As Double            '顶板上下板厚
        Dim TL2 As Double
        Dim BL As Double             ' HL1+BL1   '交界面处的底板厚度
        Dim TL As Double             'HL2+TL2    '交界面处的顶板板厚 
        Dim DL As Integer            '交界面的单元个数 
    End Structure

    Public dingbanlei As jiajingleiType
    Public dibanlei As jiajingleiType
    Public waifubanlei As jiajingleiType
    Public waidibanlei As jiajingleiType
    Public zhongfubanlei As jiajingleiType

    ''' <summary>
    ''' Indexed directly by the jmid passed to addsideJM.
    ''' </summary>
    Public arrDaiLeiGangLiang() As daileigangliang        '带类型钢梁数组
    ''' <summary>
    ''' Builds the plate mid-lines of the steel box from the stored segment parameters, origin at
    ''' the bottom centre: bottom plate b2 wide (t2), outer bottom plates rising h1 over b3 (t4),
    ''' outer webs rising h2 to the top plate edge b1/2 (t3), top plate with crown i1 % (t1), and
    ''' middle webs at the azn offsets from the centre with the atn thicknesses. Element 0 of each
    ''' plate array stays unused, as addGXLJiemian expects.
    ''' </summary>
    Public Sub GXLPointInfo()
        ' yd is the top of the outer webs; yc adds the crown, i1 percent over the half-width b1/2,
        ' which is i1*b1/200, e.g. b1 = 12 and i1 = 2 lift the centre by 0.12.
        Dim yd As Double = h1 + h2, yc As Double = h1 + h2 + i1 * b1 / 200
        Dim xw As Double = b2 / 2 + b3
        Dim az() As String = azn.Split(","), at() As String = atn.Split(",")
        Dim x As Double, yb As Double, k As Integer
        arrBanDing = {Nothing, GXLBan(-b1 / 2, yd, 0, yc, t1), GXLBan(0, yc, b1 / 2, yd, t1)}
        arrBanDi = {Nothing, GXLBan(-b2 / 2, 0, b2 / 2, 0, t2)}
        arrBanWaidi = {Nothing, GXLBan(-b2 / 2, 0, -xw, h1, t4), GXLBan(b2 / 2, 0, xw, h1, t4)}
        arrBanWaifu = {Nothing, GXLBan(-xw, h1, -b1 / 2, yd, t3), GXLBan(xw, h1, b1 / 2, yd, t3)}
        ReDim arrBanZhongfu(0)
        For i As Integer = 0 To az.Length - 1
            x = x + Convert.ToDouble(az(i))
            ' azn offsets accumulate, so "0,3,2" places webs at x = 0, 3 and 5. A web within b2/2
            ' stands on the flat bottom plate; beyond it, its foot follows the outer bottom plate
            ' line from (b2/2, 0) to (xw, h1).
            yb = If(x <= b2 / 2, 0, h1 * (x - b2 / 2) / b3)
            k = arrBanZhongfu.Length
            ' k is the first free index; a web at x = 0 adds one slot, any other adds a mirrored
            ' pair at k and k + 1. From length 1, a centre web fills index 1 and the next offset
            ' fills 2 and 3.
            ReDim Preserve arrBanZhongfu(k + If(x = 0, 0, 1))
            ' The web top follows the top plate slope down from yc at the centre, which is why it
            ' is yc - x*i1/100 on both sides.
            arrBanZhongfu(k) = GXLBan(x, yb, x, yc - x * i1 / 100, Convert.ToDouble(at(i)))
            If x <> 0 Then arrBanZhongfu(k + 1) = GXLBan(-x, yb, -x, yc - x * i1 / 100, Convert.ToDouble(at(i)))
        Next
    End Sub

    ''' <summary>
    ''' Packs both endpoints and the thickness into a banjicun through the implicit function return
    ''' variable.
    ''' </summary>
    Private Function GXLBan(ByVal x1 As Double, ByVal y1 As Double, ByVal x2 As Double, ByVal y2 As Double, ByVal t As Double) As banjicun
        GXLBan.p1.pX = x1 : GXLBan.p1.pY = y1
        GXLBan.p2.pX = x2 : GXLBan.p2.pY = y2
        GXLBan.banhou = t
    End Function

    '距离钢相梁绘图功能,分别处理不同性质的板件.
    Function addGXLJiemian() As Integer
        ' Each plate array carries an unused index 0, hence the - 5, and each plate yields two
        ' nodes. With one centre web the lengths are 3, 2, 3, 3, 2, giving (13 - 5) * 2 = 16
        ' nodes.
        Dim banjianshu As Integer = (arrBanDing.Length + arrBanDi.Length + arrBanWaidi.Length + arrBanWaifu.Length + arrBanZhongfu.Length - 5) * 2
        ReDim Preserve JVS(JS0 + 1)         '新添加子结构
        ' ReDim Preserve can only grow the last dimension, so the new nodes take columns JBV0 + 1
        ' onward and earlier columns keep their values.
        ReDim Preserve SSC(3, JBV0 + banjianshu)
        JVS(JS0 + 1) = banjianshu           '记录当前子结构单元个数.
        ' Nodes are laid out block by block: top, bottom, outer bottom, outer webs, middle webs.
        ' Each block starts after twice the plate count of the blocks before it.
        For i As Integer = 1 To banjianshu
            If i <= 2 * (arrBanDing.Length - 1) Then              '顶板
                ' Odd i writes a plate's p1 and its thickness, even i its p2 with -11 in row 3. (i
                ' + 1) / 2 and i / 2 both name the same plate, e.g. i = 3 and 4 both read
                ' arrBanDing(2).
                If i Mod 2 = 1 Then
                    SSC(1, JBV0 + i) = arrBanDing(Math.Round((i + 1) / 2)).p1.pX
                    SSC(2, JBV0 + i) = arrBanDing(Math.Round((i + 1) / 2)).p1.pY
                    SSC(3, JBV0 + i) = arrBanDing(Math.Round((i + 1) / 2)).banhou
                Else
                    SSC(1, JBV0 + i) = arrBanDing(Math.Round(i / 2)).p2.pX
                    SSC(2, JBV0 + i) = arrBanDing(Math.Round(i / 2)).p2.pY
                    SSC(3, JBV0 + i) = -11
                End If
            ElseIf (i > 2 * (arrBanDing.Length - 1)) And i <= (2 * (arrBanDing.Length + arrBanDi.Length - 2)) Then           '底板
                If i Mod 2 = 1 Then
                    ' Subtracting the block offset restarts the count at 1: the top block uses
                    ' 2*(3 - 1) = 4 slots, so i = 5 and 6 both read arrBanDi(1).
                    SSC(1, JBV0 + i) = arrBanDi(Math.Round((i - 2 * (arrBanDing.Length - 1) + 1) / 2)).p1.pX
                    SSC(2, JBV0 + i) = arrBanDi(Math.Round((i - 2 * (arrBanDing.Length - 1) + 1) / 2)).p1.pY
                    SSC(3, JBV0 + i) = arrBanDi(Math.Round((i - 2 * (arrBanDing.Length - 1) + 1) / 2)).banhou
                Else
                    SSC(1, JBV0 + i) = arrBanDi(Math.Round((i - 2 * (arrBanDing.Length - 1)) / 2)).p2.pX
                    SSC(2, JBV0 + i) = arrBanDi(Math.Round((i - 2 * (arrBanDing.Length - 1)) / 2)).p2.pY
                    SSC(3, JBV0 + i) = -11
                End If
            ElseIf (i > 2 * (arrBanDing.Length + arrBanDi.Length - 2)) And (i <= 2 * (arrBanDing.Length + arrBanDi.Length + arrBanWaidi.Length - 3)) Then         '外地板
                If i Mod 2 = 1 Then
                    SSC(1, JBV0 + i) = arrBanWaidi(Math.Round((i - 2 * (arrBanDing.Length + arrBanDi.Length - 2) + 1) / 2)).p1.pX
                    SSC(2, JBV0 + i) = arrBanWaidi(Math.Round((i - 2 * (arrBanDing.Length + arrBanDi.Length - 2) + 1) / 2)).p1.pY
                    SSC(3, JBV0 + i) = arrBanWaidi(Math.Round((i - 2 * (arrBanDing.Length + arrBanDi.Length - 2) + 1) / 2)).banhou
                Else
                    SSC(1, JBV0 + i) = arrBanWaidi(Math.Round((i - 2 * (arrBanDing.Length + arrBanDi.Length - 2)) / 2)).p2.pX
                    SSC(2, JBV0 + i) = arrBanWaidi(Math.Round((i - 2 * (arrBanDing.Length + arrBanDi.Length - 2)) / 2)).p2.pY
                    SSC(3, JBV0 + i) = -11
                End If
            ElseIf (i > 2 * (arrBanDing.Length + arrBanDi.Length + arrBanWaidi.Length - 3)) And (i <= 2 * (arrBanDing.Length + arrBanDi.Length + arrBanWaidi.Length + arrBanWaifu.Length - 4)) Then         '外腹板
                If i Mod 2 = 1 Then
                    SSC(1, JBV0 + i) = arrBanWaifu(Math.Round((i - 2 * (arrBanDing.Length + arrBanDi.Length + arrBanWaidi.Length - 3) + 1) / 2)).p1.pX
                    SSC(2, JBV0 + i) = arrBanWaifu(Math.Round((i - 2 * (arrBanDing.Length + arrBanDi.Length + arrBanWaidi.Length - 3) + 1) / 2)).p1.pY
                    SSC(3, JBV0 + i) = arrBanWaifu(Math.Round((i - 2 * (arrBanDing.Length + arrBanDi.Length + arrBanWaidi.Length - 3) + 1) / 2)).banhou
                Else
                    SSC(1, JBV0 + i) = arrBanWaifu(Math.Round((i - 2 * (arrBanDing.Length + arrBanDi.Length + arrBanWaidi.Length - 3)) / 2)).p2.pX
                    SSC(2, JBV0 + i) = arrBanWaifu(Math.Round((i - 2 * (arrBanDing.Length + arrBanDi.Length + arrBanWaidi.Length - 3)) / 2)).p2.pY
                    SSC(3, JBV0 + i) = -11
                End If
            Else                                                     '中腹板
                If i Mod 2 = 1 Then
                    SSC(1, JBV0 + i) = arrBanZhongfu(Math.Round((i - 2 * (arrBanDing.Length + arrBanDi.Length + arrBanWaidi.Length + arrBanWaifu.Length - 4) + 1) / 2)).p1.pX
                    SSC(2, JBV0 + i) = arrBanZhongfu(Math.Round((i - 2 * (arrBanDing.Length + arrBanDi.Length + arrBanWaidi.Length + arrBanWaifu.Length - 4) + 1) / 2)).p1.pY
                    SSC(3, JBV0 + i) = arrBanZhongfu(Math.Round((i - 2 * (arrBanDing.Length + arrBanDi.Length + arrBanWaidi.Length + arrBanWaifu.Length - 4) + 1) / 2)).banhou
                Else
                    SSC(1, JBV0 + i) = arrBanZhongfu(Math.Round((i - 2 * (arrBanDing.Length + arrBanDi.Length + arrBanWaidi.Length + arrBanWaifu.Length - 4)) / 2)).p2.pX
                    SSC(2, JBV0 + i) = arrBanZhongfu(Math.Round((i - 2 * (arrBanDing.Length + arrBanDi.Length + arrBanWaidi.Length + arrBanWaifu.Length - 4)) / 2)).p2.pY
                    SSC(3, JBV0 + i) = -11

                End If
            End If
        Next
        ' The counters advance before HeBingJieMian, so it sees the new substructure as JS0 and
        ' its nodes ending at JBV0.
        JBV0 = JBV0 + banjianshu
        JS0 = JS0 + 1
        '不平整性矫正
        HeBingJieMian()
        ' A non-zero HBJMBL after HeBingJieMian is returned in place of the new substructure index
        ' JS0.
        If Not HBJMBL = 0 Then
            Return HBJMBL
        Else
            Return JS0
        End If
    End Function

    ''' <summary>
    ''' Adds one eight-node outline for entry jmid of arrDaiLeiGangLiang as a new substructure. It
    ''' follows the same counter and HeBingJieMian steps as addGXLJiemian.
    ''' </summary>
    Function addsideJM(ByVal jmid As Integer) As Integer
        ' These locals shadow the module-level dimensions of the same names, so this function
        ' leaves the values read by GXLPointInfo unchanged.
        Dim t1 As Double
        Dim t2 As Double
        Dim t3 As Double
        Dim t4 As Double
        Dim i1 As Double
        Dim h1 As Double
        Dim h2 As Double
        Dim b1 As Double
        Dim b2 As Double
        Dim b3 As Double
        ReDim Preserve JVS(JS0 + 1)         '新添加子结构
        ReDim Preserve SSC(3, JBV0 + 8)
        JVS(JS0 + 1) = 8          '记录当前子结构单元个数.
        ' Each String field converts implicitly to Double here; a non-numeric value throws.
        b1 = arrDaiLeiGangLiang(jmid).b1      '交界面上板的全宽
        b2 = arrDaiLeiGangLiang(jmid).b2      '交界面上板的两侧挑出
        b3 = arrDaiLeiGangLiang(jmid).b3      '交界面上板夹腹板的内侧宽度
        h1 = arrDaiLeiGangLiang(jmid).h1      '交界面上板上表面至底板上表面的高度
        h2 = arrDaiLeiGangLiang(jmid).h2      '交界面处底板的厚度                                         
        Dim DL As Integer                     '交界面处底板和上板的单元个数        
        i1 = arrDaiLeiGangLiang(jmid).i1      '交界面处板的纵向肩坡(可以是负值)
        Dim DtBL As Integer          '交界面处的顶板板厚 
        t1 = arrDaiLeiGangLiang(jmid).t1      '交界面上板的厚度
        t2 = arrDaiLeiGangLiang(jmid).t2      '交界面上板的两侧挑出处的厚度
        t3 = arrDaiLeiGangLiang(jmid).t3      '交界面处的腹板交厚
        t4 = arrDaiLeiGangLiang(jmid).t4      '交界面处的上板和腹板交处的宽度
        '设定8个节点的坐标值.
        ReDim XB(8)
        ReDim YB(8)
        ' The nodes follow the geometry of GXLPointInfo shifted by the thicknesses t1 to t4. Its
        ' corners are the bottom corner at b2/2, the outer bottom top at b2/2 + b3 and the web top
        ' at b1/2 at height h1 + h2, with the crown i1*b1/200 above that at the centre.
        XB(1) = b2 / 2                                                 '23,24
        YB(1) = t2 / 2
        XB(7) = -XB(1)
        YB(7) = YB(1)                                                   '17,18       

        XB(2) = b3 + b2 / 2 - t4
        YB(2) = h1 - t2 / 2
        XB(6) = -XB(2)
        YB(6) = YB(2)

        XB(3) = b1 / 2 - t3
        YB(3) = h1 + h2 - t2 / 2
        XB(5) = -XB(3)
        YB(5) = YB(3)                                                   '7,9

        XB(4) = 0    '中间列
        YB(4) = h1 + h2 + i1 * b1 / 200 - t2 / 2 - t1
        ' Nodes 1 to 3 rise up the right side, node 4 is the centre top and 5 to 7 descend the
        ' left side. Node 8 repeats node 1 to close the outline.
        XB(8) = XB(1)          '第二列
        YB(8) = YB(1)                                             '1,3,4
        dianshu = 8

        ' Rows 1 and 2 take XB and YB. Row 3 holds 2 on node 1, the full width b1 on node 2 and -1
        ' on the rest, unlike the thickness and -11 pairs written by addGXLJiemian.
        For i As Integer = 1 To 8
            For j As Integer = 1 To 3
                If j = 3 Then
                    If i = 1 Then
                        SSC(j, JBV0 + i) = 2
                    ElseIf i = 2 Then
                        SSC(j, JBV0 + i) = b1        '吧全宽作为其用户自定义的参数.
                    Else
                        SSC(j, JBV0 + i) = -1
                    End If
                End If
                If j = 1 Then
                    SSC(j, JBV0 + i) = XB(i)
                End If
                If j = 2 Then
                    SSC(j, JBV0 + i) = YB(i)
                End If
            Next
        Next
        ' The eight new nodes and the new substructure are counted into JBV0 and JS0 before
        ' HeBingJieMian runs, as in addGXLJiemian.
        JBV0 = JBV0 + 8
        JS0 = JS0 + 1
        '不平整性矫正
        HeBingJieMian()
        If Not HBJMBL = 0 Then
            Return HBJMBL
        Else
            Return JS0
        End If
    End Function

End Module
