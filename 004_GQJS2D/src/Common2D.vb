' Shared state for the 2D section work lives here as module-level fields and constants, and the
' routines below rewrite section boundary points in place. CHANGELINETOBKD walks every section in
' the flat point table SSC, whose per-section counts are in JVS and total in JBV0. For each
' flagged section it either rebuilds the section from its computed properties and compacts the
' table, or regenerates it and nudges its interior points until its trapezoid area matches the
' area found beforehand. JMHPXZ works on the single boundary held in xbj/ybj with XIANSHU points:
' it replaces the upper chain with a level line at the chain's mean height, then moves that line
' until the area matches again. Both routines take Area(0), as left by the preceding
' SectionCoordinate or SectionCal call, as the reference area, and FormatRD turns a value into
' text with a chosen count of decimals.
Partial Module Common2D
    Public CSYXX(4) As String, VbArrays(3) As String, jlwdzh(5) As Integer
    Public strd As STRDATA, OUTFile As String
    Public ElementXX1() As Integer, LSDYXXIB(,) As Integer, LSDYXXI0(,) As Integer, FQMXDYXXIB(,) As Integer, FQMXDYXXI0(,) As Integer
    Public CWSZ() As String, Time As String
    Public weiyiduan(,) As Double, XYJZNEILI(,,,) As Double, XYHZNEILI(,,,,) As Double, ZDNQM(,,,,,) As Double, GJYL4(,,,) As Double, STRENGTH_M(,,) As Double
    Public ZNEILI(,,) As Double, YINGLI(,,) As Double, YINGLI2(,) As Double, YINGLI3(,,) As Double, YINGLI4(,,,) As Double, YYLYL(,,) As Double, LSYINGLI(,,) As Double
    Public kCYDY As Integer, Sum2 As Integer, JFBSB As Integer, JNQB(,) As Integer
    Public HIGH_Z3(,,) As Double, CENT_JM(,) As Double, CENT_Z4(,,,) As Double
    Public DanYuanHaoWN As Integer, DanYuanShu As Integer, jieduandanyuan() As Integer, SLMB() As Double
    Public LASUOMODIFIED As Integer, kqmx As Integer, row3 As Integer, row4 As Integer, col4 As Integer
    Public ShowHeZai As Boolean, shiyongjieduan As Boolean, HBFQMXDY As Boolean, ReadSEC As Boolean, Show3DShow As Boolean
    Public XianShimodel As Integer, JBCZShow As Integer, JBRYShow As Integer, CJShow As Integer, CurrentGL As Integer
    Public YmaxB As Double, YminB As Double
    Public xl() As Double, yl() As Double, XYM(,) As Double, JMK3(,,) As Integer, Ns() As Integer, kMW As Integer
    Public ZT() As Double, yt() As Double
    Private c() As Double
    Public LT As Integer
    ''' <summary>
    ''' In VB.NET one As clause types every name in the list, so all of these private fields are
    ''' Double, not only the last one.
    ''' </summary>
    Private yg, A0, AT, ag, ZG, JZ, J0, a, JY, JI, CI, Zi, Di, YI, ct, GZ, G0, GY, MY0, PY, MZ, p, MYr, PZ, P0, MZ0, IZ, AI, n, I0, IY, cz, SZ, Y2, z2, Z3, y3, SY, CY, YC, zs, YS, ZC As Double
    Public JTPQBB(,) As Integer, STPBB(,) As Double, JSZ1BB As Integer, STP1B(,) As Double, JSZSB As Integer, JSZ1B As Integer
    Public LXJH As LuXianJiHeCanShu
    Public Const JIAODU_HUDU = 0.0174532925199433  '角度弧度转换系数
    Public Const pi_2 = pi / 2.0#
    Public Const pi_4 = 0.785398163397448
    ''' <summary>
    ''' Tolerance of five ABS_3 units; JMHPXZ uses it for every coordinate comparison and passes it
    ''' to paixu.
    ''' </summary>
    Public Const WUCHA100 = ABS_3 * 5.0#
    Public Const ABSMAX = 100000000.0# '零界变量值,绝对值大于ABSMAX,则程序不再迭代.
    Public Const MAXROWS = 500  '节点数量不超过MAXROWS
    Public Const MAXDANYUAN = 2000  '单元数量不超过MAXDANYUAN
    Public Const MAXER = 10000000000.0#

    Public Const DOG_NOERROR = 1957 'DOG 无错误

    Public ZDCCMODE As Boolean
    Public ClXz(4) As String, CYDY(100, 2) As Integer '存储材料性状。
    Public Const SeedP1C As Integer = 48249
    Public Const SeedP2C As Integer = 36396
    Public Const SeedP3C As Integer = 29673
    Public Const SeedP4C As Integer = 17783
    Public SeedP1 As Long, SeedP2 As Long, SeedP3 As Long, SeedP4 As Long, RYSYSMonth As Long
    Public KSSXBD() As Integer

    Public KeyPressYN As Boolean
    Public RCpeijinErr As Boolean
    Public Vision As String = "V1.0.1"  '版本号

    Public Left_Right(20000, 4) As Integer '连接位置信息数组
    Public XminA(3) As Double, YminA(3) As Double, XmaxA(3) As Double, YmaxA(3) As Double
    Public SEGB0(,) As Double, HNTBHB0() As Double, HNTLQB0() As Double, STCSB0(,) As Double
    Public JEORB() As Integer, SDKDB() As Double, JDRDB As Integer, JLBB As Integer, JM0B As Integer '数组复位
    ''' <summary>
    ''' xbj and ybj hold the boundary points used by JMHPXZ at indices 1..XIANSHU, and JMHPXZ walks
    ''' them as a closed loop.
    ''' </summary>
    Public xbj() As Double, ybj() As Double, zbj() As Double
    Public XiangYingNEILI As Boolean
    Public WDZYXS(6) As Double
    Public JOUT(23) As Integer, JNR(2) As Integer, JNQ(2, 2) As Integer, JQPS(3) As Integer, JNT(6) As Integer, JPQ(5) As Integer
    Public JNRB(2) As Integer, XT(15) As Integer, XD(15) As Double, H20(15) As Double, H60(15) As Double
    Public LeiXing(5) As String
    ''' <summary>
    ''' Each of these holds two entries, indices 0 and 1; the routines below read Area(0) as the
    ''' reference section area and pass TKZ(0), TKZ(1) and IYY(0) on to ChangeSSC.
    ''' </summary>
    Public Area(1) As Double, IZZ(1) As Double, IYY(1) As Double, TKZ(1) As Double, TKY(1) As Double, THETA(1) As Double, ISTRN(1) As Double, IXX(1) As Double
    Public TT As Integer

    Public dxchange As Boolean

    Public XIANSHU As Integer   '边界折点数，所有支线
    Public XIANSHU1 As Integer  '边界折点数，主线
    Public XIANSHU2 As Integer  '边界支线数

    Public danyuanchang() As Double  '每个单元节面边界在截面中所占的长（弧长）
    Public JiemianTX(,) As Double   '各区段各截面节面边界线要素，JiemianTX1为折点要素，JiemianTX2为直接线要素
    Public JiemianTX1(,) As Double   '各区段各截面节面边界线要素，JiemianTX1为折点要素，JiemianTX2为直接线要素
    Public JiemianTX2(,) As Double   '各区段各截面节面边界线要素，JiemianTX1为折点要素，JiemianTX2为直接线要素
    Public GangshuTZ() As Double  '刚速特征点

    Public JTPB2(,) As Integer, JEORB2(,) As Integer, JLBRB() As Integer, JLBRB2(,) As Integer '联结系用于中间变量
    Public JEOR0(,) As Integer, JLBR0() As Integer '联结系
    Public SXZB(,,) As Double, SXZ0(,) As Double '三向作用
    Public SXZB2(,) As Double
    Public SXZB3(,,) As Double
    Public SXZBPM(,) As Double

    Public SBCB2(,) As Double, SBC0(,) As Double '三向作用
    Public File_Path As String, MyDoc_Path As String, GQJS_Path As String
    Public JSCF As Integer, JBV0B As Integer, FilePattern As Integer, f As Integer
    Public PictureNew As Boolean, PictureNewPM As Boolean, PictureNewS1 As Boolean, PictureNewS2 As Boolean
    Public DanYuanShow As Integer, ZhiDianShow As Integer, ZhiDianDanYuan As Integer, ZhiDianKJShow As Integer, GangJinShow As Integer, CaiLiaoShow As Integer, JieMianShow As Integer
    Public FillYN As Boolean, DxfSign As Boolean, ZBJIEMIANYN As Boolean, JDWY_YN As Boolean, danyuanhao As Boolean, JIEDIAN As Boolean, GANGSHU As Boolean
    Public SolidChange As Boolean, Solid12 As Boolean, daoxiandian_err As Boolean, YXX_YN As Boolean, SectWeb_YN As Boolean, SectZH_YN As Boolean, YYL_YN As Boolean
    Public Ltemp() As Double, adjug1() As Boolean, adjug2() As Boolean, adjugN() As Boolean, adjugN2(,) As Boolean, adjugLS() As Boolean '混凝土编号

    Public SSCB(,) As Double, SSCLB(,) As Double, SSCL0(,) As Double, LSDYXXDB(,) As Double, LSDYXXD0(,) As Double, FQMXDYXXDB(,) As Double, FQMXDYXXD0(,) As Double '为边界点坐标而增加2014_4_17
    Public JVSB() As Integer, JEDB As Integer, JE0B As Integer, JSCBB As Integer, JE1B As Integer, JEDB0 As Integer, JE0B0 As Integer, JSCB0 As Integer, JE1B0 As Integer 'JBV0B为JBV0的参数变量用以计算膜断面, 为边界点坐标而增加2014_4_17

    Public SolidGJ As Integer, JMWGLX As Integer
    Public xuanzhongdanyuan As Integer, ww As Integer, col As Integer, row As Integer, col1 As Integer, row1 As Integer, col2 As Integer, row2 As Integer
    Public DrawJieduan As Integer, jieduan As Integer
    Public k3DFace As Integer, kFace3D(,) As Integer

    Public FJED As Integer, FJEDB As Integer, FJEDB0 As Integer  ' FJED为第二分析段号，FJEDB为其分析结果读入序号,FJEDB0为调用组装时取截面序号，非0时取钢段截面，等于0时取钢筋混凝土截面选段
    Public Nmax As Double, Qmax As Double, Mmax As Double, SJi As Double, SJj As Double, NI As Integer, Qi As Integer, Mi As Integer 'NI轴力命令信号,Qi剪力命令信号,Mi 弯矩命令信号,Node_yxx为有效应力计算节点序号
    Public Node_yxx As Integer
    Public JDWY(,) As Double, Frequency() As Double, Sum As Integer, Autos As Integer, Zhiliangs As Boolean
    Public DESCRIB As String, SAVEFILENAME As String, CW As String, OUTPath As String, filename As String, version As String
    Public ZNEILISTR() As String
    Public JBGN As Integer, JEND As Integer, JECL As Integer, JGAQDJ As Integer, JSQFF As Integer, JSTUB As Integer, JSYF As Integer, JHZB As Integer, JHZE As Integer, JGXS As Integer, JXGF As Integer, JPRC As Integer
    Public JE0 As Integer, JLB As Integer, JL0 As Integer, JED As Integer, JS0 As Integer, JM0 As Integer, JST0 As Integer, JCO0 As Integer, JC0 As Integer, JCV0 As Integer, JGSY As Integer, JSIP As Integer
    Public JCS As Integer, JAUTO As Integer, JNL0 As Integer, JLD0 As Integer, JVET As Integer, JSCB As Integer, JSDWZ As Integer, JE1 As Integer, JSZS As Integer, JFBS As Integer, JQPZS As Integer, JYDS As Integer
    Public JNNT As Integer, JBV0 As Integer, JSZ1 As Integer, JBD1 As Integer, JRY1 As Integer, JQQ1 As Integer, JNTV As Integer, JDRD As Integer
    Public ZZM As Double, YXXJZBC As Double, YXXJZQD As Double, YXXJZZD As Double, ZZAQXS As Double, JC0S As Integer
    Public JEOR(,) As Integer, JLBR(,) As Integer, JVS() As Integer, JTCN(,) As Integer, JNC0() As Integer, JTST(,) As Integer, JTST1() As Integer, PCMType() As Integer, JTPQ(,) As Integer
    Public JTPSTR() As String, JTPSTR2(,) As String
    Public JEBE(,) As Integer, JEBEB(,) As Integer, JNCO(,) As Integer, JYYL() As Integer, JNDL0() As Integer
    ''' <summary>
    ''' In SSC, rows 1 and 2 hold point coordinates and row 3 is read as control values by
    ''' CHANGELINETOBKD; each section's points follow those of the previous sections, with JVS
    ''' giving the count per section and JBV0 the total.
    ''' </summary>
    Public SSC(,) As Double, SBC(,) As Double, HNTLQ() As Integer, SXZ(,) As Double, SEG(,) As Double, HNTBH() As Integer
    Public SCIP(,) As Double, STCN(,) As Double, SCIPB(,) As Double, SCAA(,) As Double, STCS(,) As Double, SRYFP1(,) As Double, SLF(,) As Double, STP2(,) As Double, sttb(,) As Double
    Public SXET1() As Double, SETA1(,) As Double, SPXS(,) As Double, SDPQ() As Double, SSCL() As Double, SSCL2(,) As Double, SLT() As Double, SDKD() As Double
    Public STP1(,) As Double, SEX1(,) As Double, SLF1(,) As Double
    Public GDHNTSS(,,) As Double, GDHNTSS0(,,) As Double, GDHNTTM(,) As Integer, GDHNTTM0(,) As Integer
    Public duich As Integer, chicunwei As Integer, chicunxs As Double, dczX As Double, chichaoshu As Integer, JMTZS As Integer, LDSHU As Integer
    Public BL As Double, BL2 As Double, zfgd As Double, zfgd1 As Double, zfgd2 As Double, zfgd3 As Double
    Public JMTFX() As Integer, JMTWZ() As Integer, LDDYH() As Integer
    Public chicaocsR(,) As Double, chicaocsI() As Integer, yylpmcsR(,) As Double, yylpmcsR1(,) As Double, yylpmcsI(,) As Integer
    Public QYXXJZQD As Double, QYXXJZZD As Double, QYXXJZQD0 As Double, QYXXJZZD0 As Double
    Public FQMXDYXXI(,) As Integer, FQMXDYXXD(,) As Double, LSDYXXI() As Integer, LSDYXXD(,) As Double
    Public HXLCLXXD(,) As Double, ZCHGJYXXI(,) As Integer, ZCHGJYXXD(,) As Double, HXLCLZS As Integer, ZCHGJYZS As Integer
    Public JSFANGAN As Integer, JFDJ_OpenSees As Integer, JST0D As Integer, FEIXIANXING As Integer, ZIZHONG As Integer, ShiYan As Integer, QMXLISANFA As Integer, LISANFA As Integer
    Public SHITIDYCC As Double, SHITIDYCD As Double, QMXHXFDSHU As Integer, QMXHXFDJU As Double, QMXHXFDJG As Double
    Public QMXHLZS As Integer, QMXHLJM(,) As Integer, QMXHLZH() As Double, QMXHLCL() As Integer, ZLLDXJJD As Double, QMXHLJM2(,) As Integer
    Public FQMXDYXXI2(,) As Integer, FQMXDYXXD2(,) As Double
    Public HZGKZS As Integer, HZGK As Integer, HZGKXXS() As String, JZZLS() As Integer, QCHZS() As Integer
    Public JZZLXXD(,,) As Double, JZZLXXI(,) As Integer, QCHZXXD(,,) As Double, QCHZXXI(,,) As Integer
    Public QCLXZS As Integer, QCLXD(,) As Double, QCLXI() As Integer
    Public CDZS As Integer, CedianXXD(,) As Double, CedianXXI() As Integer, CedianXXS() As String
    Public JFQYZS As Integer, JFQYXXD(,) As Double, JFQYXXS() As String
    Public JDZS As Integer, NumbDY As Integer, Ngroup As Integer, Ncailiao As Integer
    Public ElementXX() As Integer, ElementXX2(,) As Integer, CailiaoXX2(,) As Double, Ele4(,) As Integer, ShellHD() As Double
    Public BZYDSHU As Integer, BZYDS_xy(,) As Double, JGJS As Integer, Drawmark As Integer
    Public xbj1() As Double, ybj1() As Double, zbj1() As Double, zbj2(,) As Double, zbj3(,,) As Double, HIGH_Z() As Double, CENT_Z() As Double
    Public JMK() As Integer, JMK2(,) As Integer, Ele821(,) As Integer, SolidXXD2(,) As Double
    Public ZhenXingNumber As Integer, NodeNumber As Integer, NodeStructure As Integer, NodeCable As Integer, NodeQMX As Integer
    Public NodeFQMX2(,) As Integer, NodeFQMX(,,) As Integer, NodeLasuo(,,) As Integer, NodeYYL(,,) As Integer, Xyz(,) As Double
    Public JEDJM As Integer, FJEDJM As Integer, KJLGJM As Integer, KJLGXXI(,) As Integer, KJLGXXD(,) As Double, KJLGXXSTR$() '段号,分析段对应的截面号,截面结构系序号，二分量，一分量
    Public YdglZS As Integer, YdglXXI(,) As Integer, YdglXXD(,) As Double '用以计算延性构造筋的几个信息
    Public YdglXXI2(,) As Integer, YdglXXI3(,,) As Integer, YdglXXD2(,) As Double, YdglXXD3(,,) As Double ' 延性钢筋用 Q345B增加
    Public CHJXSH, CHJXSH2, CJSKJ As Double 'CHJXSH--传统构件细部构造计算结果中的参数；CHJXSH2参数的备份用于检测CHJXSH是否有变化CJSKJ=1表示截面设置更改
    Public hgbps() As Integer, hgbcs(,) As Integer, hgbwz() As Double, ylkcsR(,) As Double, ylkcsI(,) As Integer '输入DC程序参数
    Public hgbshu As Integer, hgbwzzs As Integer, ylkshu As Integer, yylLXJHcsR(,) As Double, yylLXJHcsI() As Integer, yylLXJHshu As Integer '输入DC程序参数

    Public chicunbz As Integer, zfbhd() As Double '为了下面的尺寸编号而增加剪力墙使用

    Public yylpqxshu As Integer
    Public yylpqxcsR() As Double, yylpqxcsI() As Integer, htbl As Double '实现自由设定缩尺
    Public yylSTR() As String, yylSTRB() As String
    Public SXYYLI(,) As Integer, SXYYLD(,) As Double, YYLXS As Double '包括分布钢筋对应的I和dd 当XZD选择时，YYLXS用于命令窗口读取数据
    Public QCHZXS As Double, RQHZXS As Double, ShuChuKZ() As Integer, IHNTBH$()
    Public LAYER3D As String
    Public Currentrowindex As Integer, Currentrowindex2 As Integer, CurrentKJJM As Integer
    Public YYLyylpmcsI(,) As Integer, YYLjtcn(,) As Integer, YYLJNC0() As Integer, YYLJYYL() As Integer, YYLyylSTR() As String
    Public YYLyylpmcsR(,) As Double, YYLscip(,) As Double, YYLscaa(,) As Double
    Public YYLJC0 As Integer, YYLJSIP As Integer, YYLJGSY As Integer

    ''' <summary>
    ''' Reworks every section whose last point has a negative row-3 value. A value of -11 rebuilds
    ''' the section through ChangeSSC and compacts SSC; any other negative value regenerates it with
    ''' lgxHDM and CHANGEDXF, then shifts interior points toward the earlier area. Sections without
    ''' the flag keep what CHANGEBKDTOLINE produced.
    ''' </summary>
    Public Sub CHANGELINETOBKD()
        ' With Resume Next, a runtime error in any step does not stop the loop over sections;
        ' execution continues at the following statement.
        On Error Resume Next
        CHANGEBKDTOLINE()
        Dim targetArea, lastSum, areaSum As Double
        Dim sectNo, ih, ip, jp, delCount, baseIdx As Integer
        Dim delta As Double
        Dim oldSSC(,) As Double
        For sectNo = 1 To JS0
            ' baseIdx is used as the number of points in earlier sections, so this section
            ' occupies baseIdx+1 .. baseIdx+JVS(sectNo).
            baseIdx = READWRITE2D.LeiJi(sectNo, JVS)
            If SSC(3, baseIdx + JVS(sectNo)) < 0 Then
                SectionCoordinate(sectNo, 1)
                ' Area of the section as it stands, read before any of its points are rewritten.
                targetArea = Area(0)
                ' The -11 flag selects a rebuild to six points followed by removal of pairs that
                ' share an x value within ABS_3.
                If Math.Abs(SSC(3, baseIdx + JVS(sectNo)) + 11) < ABS_3 Then
                    ' Full copy of the table, because the ReDim below discards the old contents
                    ' and the later sections are read back from this copy.
                    ReDim oldSSC(3, JBV0)
                    For ip = 1 To JBV0
                        For ih = 1 To 3
                            oldSSC(ih, ip) = SSC(ih, ip)
                        Next
                    Next
                    ' Room for six points in this section; for example JBV0=30 with JVS=10 gives
                    ' 26 columns.
                    ReDim SSC(3, JBV0 - JVS(sectNo) + 6)
                    For ip = 1 To baseIdx
                        For ih = 1 To 3
                            SSC(ih, ip) = oldSSC(ih, ip)
                        Next
                    Next
                    ' ChangeSSC receives baseIdx and the section properties; the lines after it
                    ' read points baseIdx+1..baseIdx+6 from what it leaves in SSC.
                    ChangeSSC(baseIdx, TKZ(0), Area(0), IYY(0), TKZ(1), 0.0)
                    jp = 0
                    ' When points 4 and 5 share x, point 6 moves into slot 4 and jp records two
                    ' removed points.
                    If Math.Abs(SSC(1, baseIdx + 4) - SSC(1, baseIdx + 5)) < ABS_3 Then
                        jp = jp + 2
                        For ih = 1 To 3
                            SSC(ih, baseIdx + 4) = SSC(ih, baseIdx + 6)
                        Next
                    End If
                    ' Same test for points 2 and 3: point 4 moves to slot 2, and if the 4/5 pair
                    ' was kept, points 5 and 6 shift down to slots 3 and 4. Each collapsed pair
                    ' removes two points, so jp ends as 0, 2 or 4.
                    If Math.Abs(SSC(1, baseIdx + 2) - SSC(1, baseIdx + 3)) < ABS_3 Then
                        For ih = 1 To 3
                            SSC(ih, baseIdx + 2) = SSC(ih, baseIdx + 4)
                        Next
                        If jp = 0 Then
                            For ip = 5 To 6
                                For ih = 1 To 3
                                    SSC(ih, baseIdx + ip - 2) = SSC(ih, baseIdx + ip)
                                Next
                            Next
                        End If
                        jp = jp + 2
                    End If
                    ' Number of columns the following sections move left. With JVS=10 and jp=2 the
                    ' section keeps 4 points and delCount is 6, so old column baseIdx+11, the next
                    ' section's first point, lands at baseIdx+5.
                    delCount = JVS(sectNo) - 6 + jp
                    ' The upper bound uses JBV0 before it is reduced, which is exactly the last
                    ' column after the shift.
                    For ip = baseIdx + 7 - jp To JBV0 - delCount
                        For ih = 1 To 3
                            SSC(ih, ip) = oldSSC(ih, ip + delCount)
                        Next
                    Next
                    JBV0 = JBV0 - delCount
                    ' The section now has 6, 4 or 2 points.
                    JVS(sectNo) = 6 - jp
                Else
                    ' Row 3 of the first and second points carries the arguments for lgxHDM; the
                    ' first is clamped to at least 1 and the second to at least 0.
                    ip = CInt(SSC(3, baseIdx + 1))
                    If ip < 1 Then
                        ip = 1
                    End If
                    delta = SSC(3, baseIdx + 2)
                    If delta < 0 Then
                        delta = 0
                    End If
                    ' Regenerates the section's points, and CHANGEDXF is then called for the same
                    ' section; the area loop below measures whatever SSC holds afterwards.
                    lgxHDM(sectNo, ip, 0, delta, 1)
                    CHANGEDXF(False, sectNo)
                    ' The correction needs more than four points because it moves points 3..JVS-2
                    ' and keeps the two points at each end fixed.
                    If JVS(sectNo) > 4 Then
                        ih = 0
                        Do
                            areaSum = 0
                            ' Trapezoid sum of x over y along the chain: each step adds the mean x
                            ' of two neighbours times their y difference.
                            For jp = 1 To JVS(sectNo) - 1
                                areaSum = areaSum + 0.5 * (SSC(1, baseIdx + jp) + SSC(1, baseIdx + jp + 1)) * (SSC(2, baseIdx + jp + 1) - SSC(2, baseIdx + jp))
                            Next
                            delta = targetArea - areaSum
                            ' Each pass moves every interior point's x by ABS_3 in the direction
                            ' of the shortfall, for at most 1000 passes.
                            If Math.Abs(delta) > ABS_3 And ih < 1000 Then
                                ih = ih + 1
                                For jp = 3 To JVS(sectNo) - 2
                                    SSC(1, baseIdx + jp) = SSC(1, baseIdx + jp) + Math.Sign(delta) * ABS_3
                                Next
                                ' Stops once the difference changes sign from the previous pass,
                                ' leaving the area within one step of the target; ih>1 skips the
                                ' test on the first pass, before lastSum holds a measured value.
                                If delta * (targetArea - lastSum) <= 0 And ih > 1 Then
                                    Exit Do
                                End If
                                lastSum = areaSum
                            Else
                                Exit Do
                            End If
                        Loop
                    End If
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' True when both the column-1 and column-3 values of row k lie within zbj(i-1)..zbj(i), ends
    ''' included. With zbj(i-1)=2 and zbj(i)=5, values 3 and 4 give True and 3 and 6 give False. If
    ''' zbj(i-1) exceeds zbj(i), no value can pass.
    ''' </summary>
    Private Function JiemianTX_iz(ByVal i As Integer, ByVal k As Integer, ByVal zbj() As Double, ByVal JiemianTX(,) As Double) As Boolean
        If zbj(i - 1) <= JiemianTX(k, 1) And zbj(i - 1) <= JiemianTX(k, 3) And zbj(i) >= JiemianTX(k, 1) And zbj(i) >= JiemianTX(k, 3) Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Builds a Format pattern with chicunwei decimals: 0 gives "0", 3 gives "0.000", so 12.3456
    ''' becomes "12.346". A negative count skips the loop and yields one decimal. The parameter
    ''' hides the module field of the same name.
    ''' </summary>
    Public Function FormatRD(ByVal DISX As Double, ByVal chicunwei As Integer) As String
        On Error Resume Next
        Dim fmt As String
        If chicunwei = 0 Then
            fmt = "0"
            FormatRD = Format(DISX, fmt)
            Exit Function
        End If
        fmt = "0.0"
        Dim digit As Integer
        For digit = 2 To chicunwei
            fmt = fmt & "0"
        Next
        FormatRD = Format(DISX, fmt)
    End Function

    ''' <summary>
    ''' Levels the upper chain of the boundary in xbj/ybj while keeping its area. It returns False
    ''' after the first collinear cleanup but before any height change when a vertical strip has no
    ''' height or the chain is already level. An error also gives False through ErrorExit. It
    ''' returns True only after leveling, area matching and a final cleanup.
    ''' </summary>
    Public Function JMHPXZ() As Boolean
        Dim jp, idx As Integer
        Dim targetArea As Double
        Dim xVals() As Double
        Dim yVals(100) As Double
        Dim ip, js As Integer
        Dim count, nPick As Integer
        Dim aux, xMax As Double
        Dim picked(100) As Integer
        Dim topPts(100, 1) As Double
        Dim tVal, yMid, yAvg As Double
        On Error GoTo ErrorExit
        JMHPXZ = False
        ' Separate copy of the x coordinates for paixu, so the point order in xbj is untouched.
        ReDim xVals(XIANSHU)
100:
        ' Each time GongXian3D reports true for three consecutive points, the middle one is
        ' removed by shifting the rest down, and the scan restarts at label 100.
        For ip = 2 To XIANSHU - 1
            If GongXian3D(xbj(ip - 1), ybj(ip - 1), xbj(ip), ybj(ip), xbj(ip + 1), ybj(ip + 1)) Then
                For count = ip To XIANSHU - 1
                    xbj(count) = xbj(count + 1)
                    ybj(count) = ybj(count + 1)
                Next
                XIANSHU = XIANSHU - 1
                GoTo 100
            End If
        Next
        For ip = 1 To XIANSHU
            xVals(ip) = xbj(ip)
        Next
        count = XIANSHU
        paixu(WUCHA100, count, xVals)
        For ip = 2 To count
            nPick = 0
            ' Midpoint between two neighbouring stations; every non-vertical edge spanning it
            ' contributes one linearly interpolated y to yVals.
            tVal = 0.5 * (xVals(ip) + xVals(ip - 1))
            For js = 2 To XIANSHU
                If (tVal - xbj(js)) * (tVal - xbj(js - 1)) <= 0 And Math.Abs(xbj(js) - xbj(js - 1)) > WUCHA100 Then
                    nPick = nPick + 1
                    yVals(nPick) = ybj(js - 1) + (ybj(js) - ybj(js - 1)) * (tVal - xbj(js - 1)) / (xbj(js) - xbj(js - 1))
                End If
            Next
            paixu(WUCHA100, nPick, yVals)
            ' If the crossings at a station spread less than WUCHA100 in y, the shape has no
            ' height there and the routine gives up with False.
            If yVals(nPick) - yVals(1) < WUCHA100 Then
                Exit Function
            End If
        Next
        ' The ±1000 sentinels are only replaced when y values lie inside that range. yMid becomes
        ' the midpoint of the highest and lowest y over points 2..XIANSHU, e.g. 20 for y from 0 to
        ' 40, and splits upper points from lower ones.
        yMid = -1000
        yAvg = 1000
        aux = 1000
        xMax = -1000
        targetArea = Area(0)
        For ip = 2 To XIANSHU
            If yMid < ybj(ip) Then
                yMid = ybj(ip)
            End If
            If yAvg > ybj(ip) Then
                yAvg = ybj(ip)
            End If
        Next
        yMid = 0.5 * (yMid + yAvg)
        ' aux and xMax become the leftmost and rightmost x among points above yMid, the ends of
        ' the upper chain.
        For ip = 2 To XIANSHU
            If aux > xbj(ip) And yMid < ybj(ip) Then
                aux = xbj(ip)
            End If
            If xMax < xbj(ip) And yMid < ybj(ip) Then
                xMax = xbj(ip)
            End If
        Next
        ' jp is still 0 here, so the search starts at point 1 and takes the first point at the
        ' left-end x.
        For ip = jp + 1 To XIANSHU
            If Math.Abs(xbj(ip) - aux) < WUCHA100 Then
                ' If the edge arriving at that point falls with a slope magnitude above 0.3, the
                ' chain starts at the previous point instead.
                If Math.Abs(xbj(ip) - xbj(ip - 1)) > WUCHA100 And ybj(ip) < ybj(ip - 1) And Math.Abs((ybj(ip) - ybj(ip - 1)) / (xbj(ip) - xbj(ip - 1))) > 0.3 Then
                    ip = ip - 1
                End If
                idx = ip
                Exit For
            End If
        Next
        count = 0
        ip = idx
        ' Walks backwards from idx, storing points with x below xMax+WUCHA100 in topPts (room for
        ' 100). It stops at the first point at xMax, and drops that point again if the edge to the
        ' next point rises with a slope magnitude above 0.3.
        Do
            If xbj(ip) < xMax + WUCHA100 Then
                count = count + 1
                topPts(count, 0) = xbj(ip)
                topPts(count, 1) = ybj(ip)
                If Math.Abs(xbj(ip) - xMax) < WUCHA100 Then
                    If Math.Abs(xbj(ip) - xbj(ip + 1)) > WUCHA100 And ybj(ip) < ybj(ip + 1) And Math.Abs((ybj(ip) - ybj(ip + 1)) / (xbj(ip) - xbj(ip + 1))) > 0.3 Then
                        count = count - 1
                    End If
                    Exit Do
                End If
            End If
            ip = ip - 1
            ' Reaching index 0 wraps the walk: it continues just before the later point that
            ' repeats point 1, or from XIANSHU if no such point is found.
            If ip = 0 Then
                If idx = 1 Then
                    idx = 2
                End If
                For jp = idx To XIANSHU
                    If Math.Abs(xbj(jp) - xbj(1)) < WUCHA100 And Math.Abs(ybj(jp) - ybj(1)) < WUCHA100 Then
                        Exit For
                    End If
                Next
                ip = jp - 1
            End If
        Loop
        ' VB evaluates And before Or. The chain counts as already level when, for up to three
        ' points, the first two share y, or when, for more points, the middle pair, the second
        ' point and the second-to-last point all share y.
        If count < 4 And Math.Abs(topPts(1, 1) - topPts(2, 1)) < WUCHA100 Or count > 3 And Math.Abs(topPts(count \ 2, 1) - topPts(count \ 2 + 1, 1)) < WUCHA100 And Math.Abs(topPts(count \ 2, 1) - topPts(2, 1)) < WUCHA100 And Math.Abs(topPts(count \ 2, 1) - topPts(count - 1, 1)) < WUCHA100 Then
            Exit Function
        End If
        yAvg = 0
        ' Mean height of the chain by the trapezoid rule over x: for (0,10),(2,12),(4,10) the
        ' integral is 22+22=44 over a width of 4, giving 11.
        For jp = 1 To count - 1
            yAvg = yAvg + 0.5 * (topPts(jp + 1, 0) - topPts(jp, 0)) * (topPts(jp + 1, 1) + topPts(jp, 1))
        Next
        yAvg = yAvg / (topPts(count, 0) - topPts(1, 0))
        nPick = 0
        For ip = 1 To XIANSHU
            For jp = 1 To count
                ' Chain points take the mean height and are recorded in picked, which has room for
                ' 100 indices; GoTo 200 skips the offsets below for them.
                If Math.Abs(xbj(ip) - topPts(jp, 0)) <= WUCHA100 And Math.Abs(ybj(ip) - topPts(jp, 1)) <= WUCHA100 Then
                    ybj(ip) = yAvg
                    nPick = nPick + 1
                    picked(nPick) = ip
                    GoTo 200
                End If
            Next
            ' Other points above yMid keep their height relative to the chain. Points left of it
            ' move with the first chain point, points right of it move with the last, and points
            ' within a chain segment move by the mean minus the interpolated chain height.
            If ybj(ip) > yMid Then
                If xbj(ip) < topPts(1, 0) Then
                    ybj(ip) = ybj(ip) - topPts(1, 1) + yAvg
                End If
                If xbj(ip) > topPts(count, 0) Then
                    ybj(ip) = ybj(ip) - topPts(count, 1) + yAvg
                End If
                For jp = 2 To count
                    If Math.Abs(topPts(jp, 0) - topPts(jp - 1, 0)) > WUCHA100 And (xbj(ip) - topPts(jp, 0)) * (xbj(ip) - topPts(jp - 1, 0)) <= 0 Then
                        aux = topPts(jp - 1, 1) + (xbj(ip) - topPts(jp - 1, 0)) * (topPts(jp, 1) - topPts(jp - 1, 1)) / (topPts(jp, 0) - topPts(jp - 1, 0))
                        ybj(ip) = ybj(ip) - aux + yAvg
                    End If
                Next
            End If
200:
        Next
        idx = 0
        tVal = 0
        ' Each pass reads Area(0) after SectionCal(1) and moves every picked point by
        ' sinh(difference)*ABS_3, so a difference of 1 moves about 1.175*ABS_3 and larger ones
        ' move much faster. tVal starts at 0, so the first pass passes the sign test. The loop
        ' ends within ABS_3 of the target, after 1000 passes, or when the difference changes sign.
        Do
            SectionCal(1)
            If Not (Math.Abs(targetArea - Area(0)) > ABS_3 And idx < 1000 And (targetArea - Area(0)) * tVal >= 0) Then
                Exit Do
            End If
            idx = idx + 1
            tVal = targetArea - Area(0)
            ' Area before this pass's move, compared after the loop to judge whether the last step
            ' made things worse.
            aux = Area(0)
            For ip = 1 To nPick
                ybj(picked(ip)) = ybj(picked(ip)) + Math.Sinh(tVal) * ABS_3
            Next
        Loop
        ' If the final area is further from the target than aux, the picked points move once more
        ' by sinh of the area change and the area is recomputed.
        If Math.Abs(targetArea - Area(0)) > Math.Abs(aux - targetArea) Then
            tVal = aux - Area(0)
            For ip = 1 To nPick
                ybj(picked(ip)) = ybj(picked(ip)) + Math.Sinh(tVal) * ABS_3
            Next
            SectionCal(1)
        End If
300:
        ' Final cleanup removes points for which GongXian3D reports true, and points that coincide
        ' with the next one within WUCHA100, restarting after each removal.
        For ip = 2 To XIANSHU - 1
            If GongXian3D(xbj(ip - 1), ybj(ip - 1), xbj(ip), ybj(ip), xbj(ip + 1), ybj(ip + 1)) Or Math.Abs(xbj(ip + 1) - xbj(ip)) < WUCHA100 And Math.Abs(ybj(ip + 1) - ybj(ip)) < WUCHA100 Then
                For count = ip To XIANSHU - 1
                    xbj(count) = xbj(count + 1)
                    ybj(count) = ybj(count + 1)
                Next
                XIANSHU = XIANSHU - 1
                GoTo 300
            End If
        Next
        Return True
' Reached only through On Error GoTo; the function then returns the False set at entry.
ErrorExit:
    End Function
End Module
