' Holds the program's global bridge-model state as public counts and arrays, together with the
' routines that edit that state in place. Section outlines given as line segments in JiemianTX are
' turned into stacked width profiles in SSC. CHANGELINETOBKD walks every section and either calls
' ChangeSSC to fit a six-point profile to area properties, or calls CHANGEDXF, which slices the
' lines into blocks and levels with shixin, JiemianTX_iz and exchange3. Paired backup and restore
' routines copy element, cable and sensor tables into suffixed arrays, so each backup must run
' before its restore, and every count must agree with the size of its arrays. EleDel compacts the
' tables to what is active at stage JST0D, GetSCIP and addSCIP interpolate sensor values along
' deck elements, and the remaining routines cover 2D geometry, image export and UI layout files.
Option Explicit On
Option Strict Off
Imports System.IO
Module mainprog
    ''' <summary>
    ''' Declare binds each name to an export of the named native DLL, which is loaded on first call.
    ''' With no Ansi, Unicode or Auto keyword, String arguments are marshalled as ANSI.
    ''' </summary>
    Public Declare Sub JFDJDLL Lib "JFDJDLL.dll" Alias "JFDJDLL" (ByRef vbArray() As String)
    Public Declare Function RYDOGOPEN2010 Lib "RY4ND_BLT.dll" (ByVal filename As String) As Short
    Public Declare Function RYDOGCHECK Lib "RY4ND_BLT.dll" (ByVal filename As String) As Short
    Public Declare Function RYDOGCLOSE Lib "RY4ND_BLT.dll" () As Short
    Public Declare Sub RYInitNetLock Lib "RY4ND_BLT.dll" (ByVal productID As Integer, ByVal productPower As String, ByVal filename As String)
    ''' <summary>
    ''' Created when the module initialises. CHANGEDXF calls its HeBingGongXian3D with WUCHA100, the
    ''' line count and the line array before it reads any coordinate.
    ''' </summary>
    Public SET3D As PRIDELIO.MyDll3D = New PRIDELIO.MyDll3D
    ''小写定义
    Public Const pi As Single = 3.1415927, JIAODU_HUDU As Single = pi / 180
    Public Const pi_2 As Single = pi / 2, pi_4 As Single = pi / 4
    Public Const MINWUCHA As Single = 0.000001           '最小误差定义为 1×10-6
    ''' <summary>
    ''' ABS_3 is both a comparison tolerance and the fixed step of the iterative fits in
    ''' CHANGELINETOBKD and ChangeSSC. WUCHA100 is the snapping tolerance in CHANGEDXF, where two
    ''' coordinates closer than 0.005 count as the same value.
    ''' </summary>
    Public Const ABS_3 As Single = 0.001
    Public Const WUCHA100 As Single = 0.005
    Public Const ABSMAX As Single = 100000000.0!
    Public Const MAXJM0 As Integer = 100
    Public Const MAXROWS As Integer = 500, MAXDANYUAN As Integer = 2000
    ' DOG 加密狗
    Public XYZ_Ele_JD As XYZ_Element
    Public LoadP As LoadPosition
    Public LoadF As Node_Force
    Public NODEF As NodeFunction
    Public LXJH As LuXianJiHeCanShu
    Public ELE_ST As Element_Structure
    Public JSXX_ST As KNJS.JISUANXX
    Public Const DOG_NOERROR As Integer = 1957
    Public Const SeedP1C As Integer = &HBC79, SeedP2C As Integer = &H8E2C, SeedP3C As Integer = &H73E9, SeedP4C As Integer = &H4577
    Public ZDCCMODE As Boolean
    Public Const MAXER As Single = 10000000000.0!
    Public SeedP1 As Long
    Public SeedP2 As Long
    Public SeedP3 As Long
    Public SeedP4 As Long
    Public RYSYSMonth As Long
    '全局变量定义
    Public XYZ_Ele As Object
    ''' <summary>
    ''' Filled by BackupCl with rows 1..JM0 of SEG, HNTBH and HNTLQ; index 0 is left at zero.
    ''' </summary>
    Public SEGB0(,) As Single
    Public HNTBHB0() As Single, HNTLQB0() As Single
    Public Left_Right(20000, 4) As Integer, FileBak As String = MyDoc_Path & "\Tmp\KJZC.INI", tt As Integer
    Public Thred As System.Threading.Thread, NodeMax As Integer = 5000  ' 节点数目
    Public prog As progress

    ' 全局变量 ， 高级操作
    Public QMXHLZHB() As Single, QMXHLZHB0() As Single
    Public QMXLISANFAB As Integer, QMXHLZSB As Integer
    Public QMXLISANFAB0 As Integer, QMXHLZSB0 As Integer
    Public LaSuoZS As Integer, GangJinZS As Integer, FilePattern As Integer, f As Integer
    '变量从此处开始为非终端用户可控参数
    Public WDZYXS(6) As Single ' 温度荷载支承约束系数
    Public JOUT(23) As Integer, JPQ(5) As Integer, LeiXing(5) As String
    ''' <summary>
    ''' These are two-element arrays (indices 0 and 1). After calling SectionCoordinate,
    ''' CHANGELINETOBKD passes TKZ(0), Area(0), IYY(0) and TKZ(1) to ChangeSSC as height, area,
    ''' inertia and centroid position.
    ''' </summary>
    Public Area(1) As Single ' 上下缘截面面积
    Public IZZ(1) As Single, IYY(1) As Single ' 面外-y面内-z惯性矩
    Public TKZ(1) As Single, TKY(1) As Single ' 面外-y面内-z截面高度
    Public THETA(1) As Single ' 截面偏心角度
    Public ISTRN(1) As Single ' 截面屈服应变
    Public IXX(1) As Single ' 截面扭转惯性矩
    ' f_Draw  个性化参数设置-截面
    Public PictureNew As Boolean, PictureNewPM As Boolean
    Public PictureNewS1 As Boolean, PictureNewS2 As Boolean
    Public DanYuanShow As Integer, ZhiDianShow As Integer, ZhiDianDanYuan As Integer, ZhiDianKJShow As Integer, GangJinShow As Integer, CaiLiaoShow As Integer
    Public JieMianShow As Integer, JieMianShowbak As Integer
    Public QCShow As Integer, JZLShow As Integer, JBshow As Integer, FillYN As Boolean
    Public DxfSign As Boolean ' 判断是否读入dxf文件
    ' f_JianMu 查看模型
    Public ZBJIEMIANYN As Boolean
    Public JDWY_YN As Boolean, Show3DShow As Boolean, danyuanhao As Boolean
    Public JIEDIAN As Boolean, GANGSHU As Boolean, SolidChange As Boolean, SolidGJ As Integer, XianShimodel As Integer
    Public JMWGLX As Integer, JDYS As Integer
    Public xuanzhongdanyuan As Integer, ww As Integer, col As Integer, row As Integer
    ' ww 取值：当前编辑表格（XGL 批量修改对话框据此显示起止项名称）
    Public Const prgID_钢筋 As Integer = 10, prgID_钢筋类型 As Integer = 20, prgID_导线点坐标 As Integer = 30
    Public Const prgID_测点布置 As Integer = 101, prgID_测区布置 As Integer = 102
    Public Const prgID_集中荷载布置 As Integer = 301, prgID_移动荷载布置 As Integer = 302, prgID_均布荷载布置 As Integer = 305
    ''' <summary>
    ''' row1 is also written by CHANGEDXF, which sets it to JS0 + 1 when appending a section.
    ''' </summary>
    Public col1 As Integer, row1 As Integer, col2 As Integer, row2 As Integer
    ' f_Output 文本输出
    Public YXX_YN As Boolean, SectWeb_YN As Boolean, SectZH_YN As Boolean, YYL_YN As Boolean
    Public KJZC_YN As Boolean, LGJM_YN As Boolean
    ' clKjZc 控制参量设置
    Public jieduan As Integer, FJED As Integer, FJEDB As Integer, FJEDB0 As Integer, geomNonLin As Integer
    '扩大 added 2013-4-11
    Public IsJM1 As Boolean, IsJM2 As Boolean, IsLM As Boolean, IsPM As Boolean, IsJPGJM1 As Boolean, IsJPGJM2 As Boolean
    Public IsJPGLM As Boolean, IsJPGPM As Boolean, IsJPGLM_HZ As Boolean, isJPGPM_HZ As Boolean, IsJPGYXX As Boolean
    Public IsShowLoad As Boolean, IsJGJPG As Boolean
    Public Nmax As Single
    Public Qmax As Single
    Public Mmax As Single
    Public SJi As Single
    Public SJj As Single
    Public weiyiduan(,) As Single
    Public NI As Integer
    Public Qi As Integer
    Public Mi As Integer
    Public Node_yxx As Integer
    Public JDWY(,) As Single  ' 节点对象数据定义   当前模型节点的个数
    Public Frequency() As Single
    Public Sum As Integer
    Public Autos As Integer
    Public Zhiliangs As Boolean
    Public DESCRIB As String, SAVEFILENAME As String, CW As String    ' DESCRIB文字描述全字符串.SAVEFILENAME设计资料模型名称.CW错误提示文本
    '桥梁荷载试验系统相关文件
    Public OUTPath As String, ALTAVEL_Path As String, Mypic_Path As String, MyDoc_Path As String
    Public filename As String
    Public ZNEILISTR() As String, yylSTR() As String, outfilename As String, Vision As String, visionnum As String
    Public NoteStr As String
    Public IsAddswmy As Boolean
    Public IsAddAss As Boolean
    Public isAddBeam As Boolean
    Public VNeiX As Integer
    Public IsAddQYJF As Boolean
    Public Node3D As Integer
    Public ShellGN As Integer
    Public Ltemp() As Single, yingli2(,) As Single
    Public ZNEILI() As Single
    ''' <summary>
    ''' CHANGEDXF re-dimensions adjug1 and uses it as scratch flags while merging blocks, so
    ''' whatever it held before that call is lost.
    ''' </summary>
    Public adjug1() As Boolean, adjug2() As Boolean, adjugN() As Boolean, adjugN2(,) As Boolean, adjugLS() As Boolean
    ''' <summary>
    ''' BackupEle writes SSCB(1..3, 1..JBV0) without re-dimensioning it, so SSCB must already be at
    ''' least that large. Under that routine's On Error Resume Next, an undersized SSCB is filled
    ''' only partly and no error is shown.
    ''' </summary>
    Public SSCB(,) As Single ' 变宽点截面信息数组 (3, JBV0)
    Public SSCLB() As Single ' 纤维束标识
    Public SSCL0() As Single ' 纤维束标识
    ''' <summary>
    ''' Arrays ending in B form the snapshot written by BackupEle and read by RestoreEle. Arrays
    ''' ending in 0 form a second, independent snapshot written by BackupEle0 and read by
    ''' RestoreEle0.
    ''' </summary>
    Public LSDYXXDB(,) As Single ' 连续刚度单元信息
    Public LSDYXXD0(,) As Single ' 连续刚度单元信息
    Public FQMXDYXXDB(,) As Single ' 非桥面系单元信息
    Public FQMXDYXXD0(,) As Single ' 非桥面系单元信息
    Public JVSB() As Integer ' 截面分块数目
    ''' <summary>
    ''' EleDel also overwrites JEDB, FJEDB, JE0B and JSCBB with the counts it starts from. It then
    ''' uses them as the original block boundaries while it reduces FJED, JSCB, JE0 and JLB.
    ''' </summary>
    Public JEDB As Integer ' 桥面系梁单元数目
    Public JE0B As Integer ' 桥面系、非桥面系梁单元数目
    Public JSCBB As Integer ' 纤维材料数目
    Public JE1B As Integer ' 单元截面数目
    Public LSDYXXIB() As Integer ' 刚度连续特性
    Public LSDYXXI0() As Integer ' 刚度连续特性
    Public FQMXDYXXIB(,) As Integer ' 非桥面系单元信息
    Public FQMXDYXXI0(,) As Integer ' 非桥面系单元信息
    Public JEDB0 As Integer ' 桥面系梁单元数目
    Public JE0B0 As Integer ' 桥面系、非桥面系梁单元数目
    Public JSCB0 As Integer ' 纤维材料数目
    Public JE1B0 As Integer ' 单元截面数目
    Public JS0B As Integer ' 控制数目
    Public JBV0B As Integer ' 截面定义控制点数目
    Public JBGN As Integer ' 基本控制数值数目
    ' 定义以下为截面控制参数
    Public JEND As Integer ' 第 1 个上部结构截面控制参数() ' 标号为 2 的倍数
    Public JECL As Integer ' 第 2 个上部结构截面控制参数() ' 标号为 3 的倍数
    Public JGAQDJ As Integer ' 第 3 个上部结构截面控制参数() ' 标号为 4 的倍数
    Public JSQFF As Integer ' 第 4 个上部结构截面控制参数() ' 标号为 5 的倍数
    Public JSTUB As Integer ' 第 5 个上部结构截面控制参数() ' 标号为 6 的倍数
    Public JSYF As Integer ' 第 6 个上部结构截面控制参数() ' 标号为 7 的倍数
    Public JHZB As Integer ' 第 7 个下部结构截面控制参数() ' 标号为 8 的倍数
    Public JHZE As Integer ' 第 4 个下部结构截面控制参数() ' 标号为 14 的倍数
    Public JGXS As Integer ' 第 5 个下部结构截面控制参数()
    Public JXGF As Integer ' 第 6 个下部结构截面控制参数()
    Public JPRC As Integer ' 第 7 个下部结构截面控制参数()
    ''' <summary>
    ''' Element rows 1..JED of JEOR and SXZ are deck elements, and rows JED+1..JED+FJED are non-deck
    ''' elements. The rows after them, up to JE0, are fiber elements, whose SSCL index counts from
    ''' the start of that last block. EleDel relies on this order.
    ''' </summary>
    Public JE0 As Integer ' 桥面系和非桥面系梁单元数目
    ''' <summary>
    ''' EleDel reads the geometry of link i from SXZ row JE0 + i, so link rows follow the JE0
    ''' element rows.
    ''' </summary>
    Public JLB As Integer ' 梁单元对应号
    Public JL0 As Integer ' 基本控制数值
    Public JED As Integer ' 桥面系梁单元数目
    ' classic
    Public JS0 As Integer ' 控制杆件数目
    ''' <summary>
    ''' BackupCl copies JM0 rows of SEG, HNTBH and HNTLQ and records that count in JM0B.
    ''' </summary>
    Public JM0 As Integer, JM0B As Integer
    ' 标记是什么节点 按照标号排列总节点号 = JC0 + JST0 固定 单元标号JE0不等于实际节点数
    Public JST0 As Integer ' 实际节点数目
    Public JCO0 As Integer ' 相关控制数目
    ' 标记结构组合节点与单元连接信息
    Public JC0 As Integer ' 铰接杆连接节点数
    Public JCV0 As Integer ' 铰接杆连接节点数
    ''' <summary>
    ''' Row count of SCAA, carried by backupGJ and RestoreGJ.
    ''' </summary>
    Public JGSY As Integer ' 格式化文件总行数
    ''' <summary>
    ''' Total row count of SCIP; EleDel recounts it from the cables it keeps.
    ''' </summary>
    Public JSIP As Integer ' 烟雾传感器数目
    Public JCS As Integer ' 改变长度的节点数目
    Public JAUTO As Integer ' 约束、自由标记
    ' 标记用到分析类型
    Public JNL0 As Integer ' 力标号 分析类型个数
    Public JLD0 As Integer ' 力标号第二序列分析类型个数
    Public JVET As Integer ' 总分析步数
    Public JSCB As Integer ' 纤维单元数目
    Public JSDWZ As Integer ' 速度位移标号 Vuy Vuz
    Public JE1 As Integer ' 分上、下、部每种单元的数目
    Public JSZS As Integer ' 角码数组总数
    Public JFBS As Integer ' 分布力数目
    Public JQPZS As Integer ' 权值数组总数
    Public JYDS As Integer ' 圆弧段数目
    ''' <summary>
    ''' JBV0 is the number of points stored in SSC for all JS0 sections, in section order, with
    ''' JVS(i) points belonging to section i. CHANGELINETOBKD and CHANGEDXF shift later sections by
    ''' the change in JVS(i), which only works while JBV0 equals the sum of JVS.
    ''' </summary>
    Public JNNT As Integer, JBV0 As Integer
    Public JSZ1 As Integer  ' 与截面节点有关的个数
    Public JBD1 As Integer ' 与变宽点有关的个数
    Public JRY1 As Integer ' 与截面转动有关的个数
    Public JQQ1 As Integer ' 总权值因子个数
    ' classic
    Public JNTV As Integer  ' 中间变量
    Public JDRD As Integer ' 从第几个开始读行
    ' 以下为桥梁分析软件的定义数组
    Public ZZM As Single ' 纵坡
    Public YXXJZBC As Single ' 影响线节点步长
    Public YXXJZQD As Single ' 影响线起点
    Public YXXJZZD As Single ' 影响线终点
    Public ZZAQXS As Single ' 支座安全系数
    'classic
    Public JC0S As Integer ' 结构中总的铰结点数
    Public SXYYLI(,) As Integer  ' 上下缘杆连接节点数据定义
    Public SXYYLD(,) As Single  ' 上下缘杆连接节点数据定义
    Public QCHZXS As Single, RQHZXS As Single
    Public QCBH(,) As String  ' 车标号
    ''' <summary>
    ''' EleDel reads column 10 as the first stage at which an element is present and column 11 as
    ''' the stage from which it is gone. It writes column 6 as 1 for kept rows and 0 for inactive
    ''' deck rows. BackupEle_ST copies column 6 into column 0.
    ''' </summary>
    Public JEOR(,) As Integer
    ''' <summary>
    ''' Columns 5 and 6 give the stage window that EleDel applies to links, in the same way as JEOR
    ''' columns 10 and 11 do for elements.
    ''' </summary>
    Public JLBR(,) As Integer
    Public JVS() As Integer
    ''' <summary>
    ''' Columns 7 and 8 give each cable's stage window in EleDel. backupGJ and RestoreGJ carry only
    ''' columns 0 to 4.
    ''' </summary>
    Public JTCN(,) As Integer
    Public JNC0() As Integer
    Public JTST(,) As Integer
    Public JTST1() As Integer
    Public PCMType() As Integer
    Public JTPQ(,) As Integer
    Public JTPSTR() As String
    Public JTPSTR2(,) As String
    Public JNR() As Integer
    Public JNQ(,) As Integer
    Public JQPS() As Integer
    Public JNT() As Integer
    Public JEBE(,) As Integer
    Public JEBEB(,) As Integer
    Public JNCO(,) As Integer
    ''' <summary>
    ''' Per-sensor flag. When it is 0, GetSCIP returns SCIP(ip, 3) unchanged. addSCIP only fills the
    ''' interval between two adjacent sensors when both flags are 1.
    ''' </summary>
    Public JYYL() As Integer
    Public JNDL0() As Integer
    ''' <summary>
    ''' Profile points: SSC(1, k) is the width at level SSC(2, k), measured from the section's first
    ''' point, and SSC(3, k) is the total gap between solid parts at that level. Two consecutive
    ''' points at the same level form a step, such as the flange-to-web change that ChangeSSC
    ''' writes.
    ''' </summary>
    Public SSC(,) As Single ' 变宽点截面信息
    Public SBC(,) As Single ' 变宽点截面信息
    Public HNTLQ() As Integer ' 混和度变量 HNTBH 已废弃 (NM0)
    ''' <summary>
    ''' Each row holds one element's geometry. Columns 1 and 5 are read as the x of its two ends,
    ''' columns 3 and 4 as the upper and lower values at the first end, and columns 7 and 8 as those
    ''' at the second end. GetSCIP and addSCIP interpolate linearly between the two ends.
    ''' </summary>
    Public SXZ(,) As Single  ' 面积号参数
    Public SEG(,) As Single ' 几何控制信息 (NM0, 5)
    Public HNTBH() As Integer ' 连续梁体系转换时间 (NM0)
    ' 模型全部信息计算数组占用空间定义
    Public SCIP(,) As Single ' 烟雾传感器数据定义
    Public STCN(,) As Single ' 铰节点属性定义
    ' classic
    Public SCIPB(,) As Single ' 断面线单元数据
    Public SCAA(,) As Single  ' 烟雾传感器和关联梁单元号定义
    Public STCS(,) As Single  ' 速度-位移时程曲线
    Public SRYFP1(,) As Single  ' 抗风猫柱吊索张力
    Public SLF(,) As Single  ' 在 _cw.sjs 文件中的数组
    Public STP2(,) As Single  ' 猫道、抗风猫柱缆单元初始索力
    Public sttb(,) As Single  ' 风数据
    Public SXET1() As Single  ' 影响线起点  一阶到三阶条件下的  7.26
    Public SETA1(,) As Single   ' 三阶条件下 影响线起点
    Public SPXS(,) As Single   ' 坡象数
    Public SDPQ() As Single, SSCL() As Single
    Public SSCL2(,) As Single
    Public SLT() As Single
    Public SDKD() As Single, STP1(,) As Single, SEX1(,) As Single, GDHNTSS(,,) As Single
    Public SLF1(,) As Single
    Public GDHNTTM(,) As Integer
    Public duich, chicunwei As Integer '索结构元素表3和疲劳受力荷载表3专用数组
    Public chicunxs As Single
    Public dczX As Single ' 单层数组 循环设置初始值
    Public chichaoshu As Integer
    Public yylLXJHshu As Integer
    ' 横向联系
    Public JMTZS As Integer  ' 节点对数
    Public LDSHU As Integer  ' 横向联系断开数  4.20
    Public JMTFX() As Integer, JMTWZ() As Integer  ' 节点对方向
    Public LDDYH() As Integer ' 对应拉杆、支座号
    ' 寸动 8-11
    Public BL As Single, BL2 As Single
    Public zfgd As Single
    Public zfgd1 As Single, zfgd2 As Single, zfgd3 As Single ' 支反力  9.28
    Public chicaocsR(,) As Single, chicaocsI() As Integer   ' 察曹角位移
    Public yylpmcsR(,) As Single, yylpmcsR1(,) As Single, yylLXJHcsR(,) As Single
    Public yylpmcsI(,) As Integer, yylLXJHcsI() As Integer
    ' 7.13
    Public QYXXJZQD As Single
    Public QYXXJZZD As Single
    Public QYXXJZQD0 As Single
    Public QYXXJZZD0 As Single
    ' added 7.24
    Public FQMXDYXXI(,) As Integer
    ' added 7.24
    Public FQMXDYXXD(,) As Single
    ' added 7.24
    Public LSDYXXI() As Integer
    ' added 7.24
    Public LSDYXXD(,) As Single
    ' 自定义数据
    Public HXLCLXXD(,) As Single ' 横向联系单元信息存储
    Public ZCHGJYXXI(,) As Integer
    ' 横向联系单元信息存储
    Public ZCHGJYXXD(,) As Single
    ' 支撑杆件约束信息存储
    Public HXLCLZS As Integer
    ' 横向联系单元数目
    ' 支撑杆件约束数目 7.15
    Public ZCHGJYZS As Integer
    Public JSFANGAN As Integer
    ' 计算方案号
    Public JFDJ_OpenSees As Integer
    ' 标记是否需要调用 OpenSees 计算软件 0: 表示以宽缘工字梁模式为基础单元 7.17
    Public JST0D As Integer
    ' 用作中间变量
    Public FEIXIANXING As Integer
    ' 判断是否材料非线性
    ' 用作中间变量
    Public ZIZHONG As Integer
    ' added 7.17
    Public ShiYan As Integer
    ' 结构实验加载控制
    ' 用作中间变量
    Public QMXLISANFA As Integer
    ' 判断桥面系离散化大小
    ' 用作中间变量
    Public LISANFA As Integer
    ' 判断离散化大小
    Public SHITIDYCC As Single
    Public SHITIDYCD As Single
    Public DAOJIAOCC As Single
    ' 判读轨迹变换 7.20
    Public QMXHXFDSHU As Integer
    ' 桥面系横向分段数
    Public QMXHXFDJU As Single
    ' add 7.23
    Public QMXHLZS As Integer
    ' 桥面系横隔梁数目
    Public QMXHLZH() As Single
    ' 桥面系横隔梁号(QMXHLZS)
    Public QMXHLCL() As Integer
    ' 桥面系横隔梁材料((QMXHLZS)
    Public QMXHLJM(,) As Integer
    ' 控制材料属性的11111
    Public QMXHLJMB(,) As Integer
    ' 控制材料属性的11111
    Public QMXHLJM0(,) As Integer
    ' 控制材料属性的11111
    Public ZLLDXJJD As Single
    ' 自行车道与人行道高差 7.21
    Public HZGKZS As Integer
    ' 荷载工况信息
    Public HZGK As Integer
    Public HZGKXXS() As String
    Public DrawJieduanXXS() As String ' 绘图
    Public JZZLS() As Integer
    Public QCHZS() As Integer
    Public JZZLXXD(,,) As Single
    Public JZZLXXI(,) As Integer
    Public QCHZXXD(,,) As Single
    Public QCHZXXI(,,) As Integer
    Public QCLXZS As Integer
    ' 汽车荷载类型数目
    Public QCLXD(,) As Single
    Public QCLXI() As Integer
    Public CDZS As Integer
    Public CedianXXD(,) As Single
    Public CedianXXG() As Integer
    Public CedianXXI() As Integer
    Public CedianXXS() As String
    Public CedianRes() As Single
    Public JFQYZS As Integer
    Public JFQYXXD(,) As Single
    Public JFQYXXS() As String
    ' 全局变量 计算参数
    Public JDZS As Integer
    Public StDY As Integer
    Public LgDY As Integer
    Public GnDY As Integer
    Public BqDY As Integer
    Public NumbDY As Integer
    Public Ngroup As Integer
    Public Ncailiao As Integer
    'modified 2011-11-19
    Public ElementXX() As Integer
    Public ElementXX2(,) As Integer
    Public CailiaoXX2(,) As Single
    Public Ele4(,) As Integer
    Public ShellHD() As Single
    Public BZYDSHU As Integer
    Public BZYDS_xy(,) As Single
    Public JGJS As Integer
    Public Drawmark As Integer
    ' 绘图标记1-截面图 2-高墩图
    Public xbj1() As Single
    Public ybj1() As Single
    Public zbj1() As Single
    Public zbj2(,) As Single
    Public zbj3(,,) As Single
    Public HIGH_Z() As Single
    Public CENT_Z() As Single
    Public JMK() As Integer
    Public JMK2(,) As Integer
    Public Ele821(,) As Integer
    Public SolidXXD2(,) As Single
    Public ZhenXingNumber As Integer
    Public ZhenXingNumberbak As Integer
    Public NodeNumber As Integer
    Public NodeStructure As Integer
    Public NodeCable As Integer
    Public NodeQMX As Integer
    Public NodeFQMX2(,) As Integer
    Public NodeFQMX(,,) As Integer
    Public NodeLasuo(,,) As Integer
    Public NodeYYL(,,) As Integer
    Public Xyz(,) As Single
    '- 定义实体网格结构信息
    Public KJLGJM As Integer
    Public KJLGXXI(,) As Integer
    Public KJLGXXSTR() As String
    Public KJLGXXD(,) As Single
    '-Node 新建节点信息存储
    Public YdglZS As Integer
    Public YdglXXI(,) As Integer
    Public YdglXXI2(,) As Integer
    Public YdglXXI3(,,) As Integer
    Public YdglXXD(,) As Single
    Public YdglXXD2(,) As Single
    Public YdglXXD3(,,) As Single
    Public CHJXSH As Single
    Public CHJXSH2 As Single
    Public CJSKJ As Single
    Public hgbshu As Integer
    Public hgbwzzs As Integer '020108
    Public ylkshu As Integer
    Public ylkcsR(,) As Single
    Public ylkcsI(,) As Integer
    Public hgbps() As Integer
    Public hgbcs(,) As Integer
    Public hgbwz() As Single
    Public chicunbz As Integer
    Public yylpqxshu As Integer
    Public htbl As Single
    Public yylpqxcsR() As Single
    Public yylpqxcsI() As Integer
    Public yylSTRB() As String
    Public ShuChuKZ() As Integer
    Public IHNTBH() As String
    Public zfbhd() As Single ' 加载方向定义
    Public k3DFace As String
    Public kFace3D(,) As String
    Public LAYER3D As String
    Public Currentrowindex As Integer
    Public Currentrowindex2 As Integer
    Public CurrentKJJM As Integer
    ' 复制实体-截面
    ' 定义实体-线; 因为Line是一个关键字，所以定义为数组Line_() 表示实体-线  Xhtj-1 新增属性
    '- 定义实体网格结构信息 (Drawregion 命令使用)
    Public XIANSHU As Integer  ' 线数基数+线段的数目
    Public XIANSHU1 As Integer
    Public XIANSHU2 As Integer
    Public danyuanchang() As Single
    ''' <summary>
    ''' One row per line segment. Columns 1 and 3 are the horizontal coordinates of its two ends and
    ''' columns 2 and 4 the matching vertical ones, as SectionWidth and CHANGEDXF read them.
    ''' </summary>
    Public JiemianTX(,) As Single
    Public JiemianTX1(,) As Single   ' 竖线
    Public JiemianTX2(,) As Single   ' 竖线
    Public GangshuTZ() As Single
    Public JTPB2(,) As Integer
    Public JEORB2(,) As Integer
    Public JEOR0(,) As Integer
    Public JLBR0() As Integer
    Public SXZB(,,) As Single
    Public SXZB2(,) As Single
    Public SXZ0(,) As Single
    Public SXZB3(,,) As Single
    Public SXZBPM(,) As Single
    Public SXZB20(,) As Single
    ''' <summary>
    ''' The YYL-prefixed arrays and counts are the copies that backupGJ makes and RestoreGJ reads
    ''' back.
    ''' </summary>
    Public YYLjtcn(,) As Integer
    Public YYLJNC0() As Integer
    Public YYLJYYL() As Integer
    Public YYLyylSTR() As String
    Public YYLyylpmcsR(,) As Single
    Public YYLscip(,) As Single
    Public YYLscaa(,) As Single
    Public YYLJGSY As Integer
    Public YYLJC0 As Integer
    Public YYLJSIP As Integer
    Public JMZ() As Integer
    Public daoxiandian_err As Boolean ' 添加节点时是否连续点错误标记  8.8
    Public ModelYN As Boolean
    ''' <summary>
    ''' Reverses backupGJ. The counts come back first because the ReDims size the live arrays from
    ''' them. Each ReDim also clears its array, and the loops start at 1, so row 0 and SCAA column 0
    ''' end up zero. backupGJ must have run earlier, otherwise the YYL arrays are Nothing and the
    ''' first copy raises an error. JTCN and SCIP are rebuilt five columns wide, and JCV0 is set to
    ''' the restored cable count.
    ''' </summary>
    Public Sub RestoreGJ()
        Dim j As Integer, k As Integer
        JGSY = YYLJGSY
        JC0 = YYLJC0
        JSIP = YYLJSIP
        ReDim JTCN(JC0, 4)
        ReDim JNC0(JC0)
        ReDim yylSTR(JC0)
        ReDim yylpmcsR(JC0, 2)
        ReDim SCIP(JSIP, 4)
        ReDim SCAA(JGSY, 3)
        ReDim JYYL(JSIP)
        For j = 1 To JC0
            JNC0(j) = YYLJNC0(j)
            yylSTR(j) = YYLyylSTR(j)
            For k = 0 To 2
                yylpmcsR(j, k) = YYLyylpmcsR(j, k)
            Next
            For k = 0 To 4
                JTCN(j, k) = YYLjtcn(j, k)
            Next
        Next j
        For j = 1 To JSIP
            For k = 0 To 4
                SCIP(j, k) = YYLscip(j, k)
            Next
            JYYL(j) = YYLJYYL(j)
        Next
        For j = 1 To JGSY
            For k = 1 To 3
                SCAA(j, k) = YYLscaa(j, k)
            Next
        Next
        JCV0 = JC0
    End Sub
    ' 40 项 219
    Public Sub backupGJ()
        ' Copies the cable and sensor tables and their counts into the YYL arrays, sized from the
        ' current JC0, JSIP and JGSY. Only rows from 1 are copied, together with JTCN and SCIP
        ' columns 0 to 4 and SCAA columns 1 to 3. Each call replaces the previous copy, so only
        ' one state can be restored.
        Dim j As Integer, k As Integer
        ReDim YYLjtcn(JC0, 4)
        ReDim YYLJNC0(JC0)
        ReDim YYLyylSTR(JC0)
        ReDim YYLyylpmcsR(JC0, 2)
        ReDim YYLscip(JSIP, 4)
        ReDim YYLscaa(JGSY, 3)
        ReDim YYLJYYL(JSIP)
        YYLJGSY = JGSY
        YYLJC0 = JC0
        YYLJSIP = JSIP
        For j = 1 To JC0
            YYLJNC0(j) = JNC0(j)
            YYLyylSTR(j) = yylSTR(j)
            For k = 0 To 2
                YYLyylpmcsR(j, k) = yylpmcsR(j, k)
            Next
            For k = 0 To 4
                YYLjtcn(j, k) = JTCN(j, k)
            Next
        Next j
        For j = 1 To JSIP
            For k = 0 To 4
                YYLscip(j, k) = SCIP(j, k)
            Next
            YYLJYYL(j) = JYYL(j)
        Next
        For j = 1 To JGSY
            For k = 1 To 3
                YYLscaa(j, k) = SCAA(j, k)
            Next
        Next
    End Sub

    ''' <summary>
    ''' Returns the horizontal extent of the JiemianTX endpoints. m = 0 takes every endpoint, m = 1
    ''' only those below the middle of the vertical range, and any other m only those above it. The
    ''' incoming Xmax value is overwritten before use. Example: lines (0,0)-(4,2) and (1,2)-(3,2)
    ''' give 4 for m = 0. Yc is 1, so m = 1 sees only x = 0 and returns 0, while m = 2 sees x = 4, 1
    ''' and 3 and returns 3.
    ''' </summary>
    Public Function SectionWidth(ByVal m As Integer, ByVal Xmax As Single) As Single
        Dim i As Integer, jj As Integer, Xmin As Single, Ymin As Single, Ymax As Single, Yc As Single
        ' The ±1000 starting values assume coordinates inside that range. If no endpoint
        ' qualifies, the result is -1000 - 1000 = -2000.
        Xmin = 1000.0#
        Xmax = -1000.0#
        If m = 0 Then
            For i = 1 To XIANSHU
                For jj = 0 To 2 Step 2
                    If Xmin > JiemianTX(i, 1 + jj) Then Xmin = JiemianTX(i, 1 + jj)
                    If Xmax < JiemianTX(i, 1 + jj) Then Xmax = JiemianTX(i, 1 + jj)
                Next
            Next
        Else
            Ymin = 1000.0#
            Ymax = -1000.0#
            For i = 1 To XIANSHU
                For jj = 0 To 2 Step 2
                    If Ymin > JiemianTX(i, 2 + jj) Then Ymin = JiemianTX(i, 2 + jj)
                    If Ymax < JiemianTX(i, 2 + jj) Then Ymax = JiemianTX(i, 2 + jj)
                Next
            Next
            ' Endpoints lying exactly at Yc are counted in neither half.
            Yc = 0.5 * (Ymin + Ymax)
            If m = 1 Then
                For i = 1 To XIANSHU
                    For jj = 0 To 2 Step 2
                        If Xmin > JiemianTX(i, 1 + jj) And JiemianTX(i, 2 + jj) < Yc Then Xmin = JiemianTX(i, 1 + jj)
                        If Xmax < JiemianTX(i, 1 + jj) And JiemianTX(i, 2 + jj) < Yc Then Xmax = JiemianTX(i, 1 + jj)
                    Next
                Next
            Else
                For i = 1 To XIANSHU
                    For jj = 0 To 2 Step 2
                        If Xmin > JiemianTX(i, 1 + jj) And JiemianTX(i, 2 + jj) > Yc Then Xmin = JiemianTX(i, 1 + jj)
                        If Xmax < JiemianTX(i, 1 + jj) And JiemianTX(i, 2 + jj) > Yc Then Xmax = JiemianTX(i, 1 + jj)
                    Next
                Next
            End If
        End If
        Return Xmax - Xmin
    End Function
    ' 将线段截面先转换为面积截面信息传递给模型文件 7.18 7.21 add
    Public Function CHANGELINETOBKD() As Boolean
        ' Rebuilds the SSC points of every section whose last point has a negative third value,
        ' then returns True. A runtime error shows a message and leaves the result False, as does
        ' a failed CHANGEDXF. Both branches change JBV0 and JVS(i), which is why Ll is taken from
        ' the current JVS for each section.
        On Error GoTo L0
        Dim i As Integer, j As Integer, jj As Integer, m As Integer, imin As Single, Ll As Integer
        Dim Aa As Single, ic As Integer, LP As Single, LP0 As Single
        Dim SSCTMP(,) As Single
        CHANGELINETOBKD = False
        For i = 1 To JS0
            Ll = LeiJi(i, JVS)
            ' A value of -11 in that slot (within ABS_3) selects the branch that fits a six-point
            ' profile to the section's area properties. Any other negative value selects the
            ' line-outline branch.
            If SSC(3, Ll + JVS(i)) < 0 Then '  计算边长不为零时
                Call SectionCoordinate(i, 1)
                ' Area(0), read after SectionCoordinate, is kept in Aa as the target area for the
                ' correction loop of the line branch.
                Aa = Area(0)
                If Math.Abs(SSC(3, Ll + JVS(i)) + 11) < ABS_3 Then '  画面积
                    ' ReDim without Preserve clears SSC, so every point goes to SSCTMP first. The
                    ' new size gives section i exactly six points.
                    ReDim SSCTMP(3, JBV0)
                    For j = 1 To JBV0
                        For jj = 1 To 3
                            SSCTMP(jj, j) = SSC(jj, j)
                        Next
                    Next
                    ReDim SSC(3, JBV0 - JVS(i) + 6)
                    For j = 1 To Ll
                        For jj = 1 To 3
                            SSC(jj, j) = SSCTMP(jj, j)
                        Next
                    Next
                    ' ChangeSSC writes points Ll+1..Ll+6. Passing 0 as the top width skips its
                    ' first strategy.
                    Call ChangeSSC(Ll, TKZ(0), Area(0), IYY(0), TKZ(1), 0.0#)
                    ic = 0
                    ' Equal widths at points 4 and 5 mean the step there has no height of its own.
                    ' Point 6 moves into slot 4, and ic counts the two points dropped.
                    If Math.Abs(SSC(1, Ll + 4) - SSC(1, Ll + 5)) < ABS_3 Then
                        ic = ic + 2
                        For jj = 1 To 3
                            SSC(jj, Ll + 4) = SSC(jj, Ll + 6)
                        Next
                    End If
                    ' Equal widths at points 2 and 3 also drop a step, with point 4 moving into
                    ' slot 2. When the first check did not fire, points 5 and 6 also slide down to
                    ' slots 3 and 4 so the profile stays in order.
                    If Math.Abs(SSC(1, Ll + 2) - SSC(1, Ll + 3)) < ABS_3 Then
                        For jj = 1 To 3
                            SSC(jj, Ll + 2) = SSC(jj, Ll + 4)
                        Next
                        If ic = 0 Then
                            For m = 5 To 6
                                For jj = 1 To 3
                                    SSC(jj, Ll + m - 2) = SSC(jj, Ll + m)
                                Next
                            Next
                        End If
                        ic = ic + 2
                    End If
                    ' m is the net number of points removed from section i and is used to pull
                    ' later sections forward. Example: JVS(i) = 10 with both steps dropped gives
                    ' ic = 4, m = 8 and JVS(i) = 2, so the old point Ll + 11 lands at Ll + 3.
                    m = JVS(i) - 6 + ic
                    For j = Ll + 7 - ic To JBV0 - m
                        For jj = 1 To 3
                            SSC(jj, j) = SSCTMP(jj, j + m)
                        Next
                    Next
                    JBV0 = JBV0 - m
                    JVS(i) = 6 - ic
                Else    '               画顶板
                    ' The third values of the section's first two points become arguments to
                    ' lgxHDM, floored at 1 and 0. CHANGEDXF then replaces section i's points with
                    ' points derived from the current JiemianTX lines.
                    m = SSC(3, Ll + 1)
                    If m < 1 Then m = 1
                    imin = SSC(3, Ll + 2)
                    If imin < 0 Then imin = 0
                    lgxHDM(i, m, 0, imin, 1)
                    If Not CHANGEDXF(False, i, XIANSHU, JS0, JBV0, JVS, SSC, JiemianTX) Then Exit Function
                    ' Profiles with four points or fewer keep CHANGEDXF's widths without area
                    ' correction.
                    If JVS(i) <= 4 Then GoTo L9
                    j = 0
ReJisuan:
                    ' LP is the trapezoid-rule area of the profile: each pair of neighbouring
                    ' points adds their mean width times the height step between them. Example:
                    ' widths 2 and 2 at heights 0 and 1 give LP = 2.
                    LP = 0.0#
                    For jj = 1 To JVS(i) - 1
                        LP = LP + 0.5 * (SSC(1, Ll + jj) + SSC(1, Ll + jj + 1)) * (SSC(2, Ll + jj + 1) - SSC(2, Ll + jj))
                    Next
                    imin = Aa - LP
                    ' While the area misses Aa by more than ABS_3, the widths of inner points
                    ' 3..JVS(i)-2 move by ABS_3 toward the target, at most 1000 times, so one
                    ' width can shift by up to 1.0 in total. Example: Aa = 2.0 and LP = 1.9 give
                    ' imin = 0.1, and those widths grow by 0.001 per pass.
                    If Math.Abs(imin) > ABS_3 And j < 1000 Then
                        j = j + 1
                        For jj = 3 To JVS(i) - 2
                            SSC(1, Ll + jj) = SSC(1, Ll + jj) + Math.Sign(imin) * ABS_3
                        Next
                        ' When the error changes sign from the previous pass, the target lies
                        ' between two steps and the loop stops. The j > 1 guard keeps the first
                        ' pass, when LP0 holds nothing from this section, out of the test.
                        If imin * (Aa - LP0) <= 0.0# And j > 1 Then GoTo L9
                        LP0 = LP
                        GoTo ReJisuan
                    End If
                End If
            End If
L9:
        Next
        CHANGELINETOBKD = True
        Exit Function
L0:
        MsgBox("将线段转换为变宽点截面信息时出错？", vbOKCancel, "控制参数转换有限元模型模块")
    End Function
    ''' <summary>
    ''' Converts the JiemianTX outline into profile points for section JMH. Horizontal gaps where no
    ''' line spans split the outline into side-by-side blocks. Each block is sampled at every
    ''' distinct height to give width, gap width and steps at horizontal lines, and all blocks are
    ''' then summed into block 1. With dxfsign True the result goes after the existing JBV0 points;
    ''' otherwise it replaces section JMH and later sections are shifted. Returns False if the user
    ''' stops at the block limit or on any runtime error.
    ''' </summary>
    Public Function CHANGEDXF(ByVal dxfsign As Boolean, ByVal JMH As Integer, ByRef XIANSHU As Integer, ByRef JS0 As Integer, ByRef JBV0 As Integer, ByRef JVS() As Integer, ByRef SSC(,) As Single, ByVal JiemianTX(,) As Single) As Boolean
        ' The fixed sizes allow at most 20 blocks; the check after the split keeps jy within that
        ' limit.
        Dim ZJiemianTX(20) As Integer ' 各分块的变宽点数目
        Dim FenDuan(10) As Integer, fx(100) As Integer, YRange(1) As Single
        Dim SSCtemp(3, JBV0) As Single
        Dim JiemianY(20) As Single
        ' ff flags lines not yet used at the current level. It is re-dimensioned later and reused
        ' for the block merge.
        Dim ff(XIANSHU) As Boolean '划分标记
        Dim JiemianY1() As Single, G() As Single, SSCTMP(,,) As Single, JVS2() As Integer
        Dim Nmm As Integer, nG As Integer, jj As Integer, jy As Integer, l As Integer, q As Integer, r As Integer, s As Integer, ll As Integer
        Dim k As Single, m As Single, n As Single, o As Single, p As Single, u As Single
        Dim Jiemianmin As Single, JiemianY2 As Single, Yc As Single, Xmin As Single
        Dim V1 As Single, jmax As Single, jmaxl As Single, HLen As Single
        On Error GoTo 100
        CHANGEDXF = False
        ' Runs before any coordinate is read, so the rest of the routine works on the line array
        ' as it stands after this call.
        Call SET3D.HeBingGongXian3D(WUCHA100, XIANSHU, JiemianTX)                  '7.18
        ReDim JiemianY1(XIANSHU)
        Nmm = 0 ' 坐标数目
        ' Collects the distinct horizontal coordinates of all endpoints, treating values within
        ' WUCHA100 of each other as one.
        For k = 1 To XIANSHU
            For u = 0 To 2 Step 2
                For m = 1 To Nmm
                    If Math.Abs(JiemianY1(m) - JiemianTX(k, u + 1)) < WUCHA100 Then GoTo 350
                Next
                Nmm = Nmm + 1
                JiemianY1(Nmm) = JiemianTX(k, u + 1)
350:        Next
        Next
        ' The steps below treat JiemianY1(1) as the smallest value and JiemianY1(Nmm) as the
        ' largest after paixu.
        paixu(WUCHA100, Nmm, JiemianY1)
        jy = 0
        JiemianY(0) = JiemianY1(1) - WUCHA100
        ' A midpoint between two neighbouring coordinates that no line strictly spans is a gap and
        ' becomes a block boundary. Example: lines spanning x 0..2 and 3..5 give the values 0, 2,
        ' 3 and 5. Only the midpoint 2.5 is unspanned, so JiemianY holds -0.005, 2.5 and 5.005,
        ' and jy = 2.
        For k = 1 To Nmm - 1
            Jiemianmin = 0.5 * (JiemianY1(k) + JiemianY1(k + 1))
            For m = 1 To XIANSHU
                If (Jiemianmin - JiemianTX(m, 1)) * (Jiemianmin - JiemianTX(m, 3)) < 0.0# Then GoTo 360
            Next
            ' 计算截面横向分段
            jy = jy + 1
            JiemianY(jy) = Jiemianmin
            ' The cap keeps jy, after the closing boundary is added, within the 20 slots of
            ' JiemianY and ZJiemianTX. Any answer other than No keeps the blocks found so far; No
            ' ends the function with False.
            If jy > 18 Then
                If MsgBox("截面横向分块大于 20 无法正常将线段截面转换为变宽点信息，是否继续？", MsgBoxStyle.YesNo, "控制参数转换有限元模型模块") <> MsgBoxResult.No Then Exit For
                Exit Function
            End If
360:    Next
        jy = jy + 1
        JiemianY(jy) = JiemianY1(Nmm) + WUCHA100
        ' SSC is copied to SSCtemp because the write-out re-dimensions SSC, which clears it.
        For k = 1 To JBV0
            For m = 1 To 3
                SSCtemp(m, k) = SSC(m, k)
            Next
        Next
        ' JiemianY1 is reused for the distinct vertical coordinates, which are the levels at which
        ' each block is sampled.
        ReDim JiemianY1(XIANSHU)
        Nmm = 0
        For k = 1 To XIANSHU
            For u = 2 To 4 Step 2
                For m = 1 To Nmm
                    If Math.Abs(JiemianY1(m) - JiemianTX(k, u)) < WUCHA100 Then GoTo 380
                Next
                Nmm = Nmm + 1
                JiemianY1(Nmm) = JiemianTX(k, u)
380:        Next
        Next
        paixu(WUCHA100, Nmm, JiemianY1)
        ' SSCTMP(block, point, c) holds each block's profile, with c meaning the same as in SSC:
        ' width, level and gap.
        ReDim SSCTMP(20, Nmm * 2, 3)
        ReDim G(XIANSHU)
        For l = 1 To jy
            r = 0
            FenDuan(0) = 0
            ' A band between two levels is empty when its mid-height is crossed by fewer than two
            ' non-horizontal lines of the block, or only at one x. FenDuan records where such
            ' bands split the levels into segments and ends with Nmm. Example: with nothing
            ' between levels 3 and 4, FenDuan becomes 0, 3, Nmm. The band between levels 1 and 2
            ' is never tested, since k starts at 2.
            For k = 2 To Nmm - 1
                Yc = 0.5 * (JiemianY1(k) + JiemianY1(k + 1))
                nG = 0
                For m = 1 To XIANSHU
                    If JiemianTX_iz(l, m, JiemianY, JiemianTX) AndAlso ((Yc - JiemianTX(m, 2)) * (Yc - JiemianTX(m, 4)) < 0.0# And Math.Abs(JiemianTX(m, 2) - JiemianTX(m, 4)) > WUCHA100) Then
                        nG = nG + 1
                        JiemianY2 = (Yc - JiemianTX(m, 4)) / (JiemianTX(m, 2) - JiemianTX(m, 4))
                        G(nG) = JiemianTX(m, 3) + JiemianY2 * (JiemianTX(m, 1) - JiemianTX(m, 3))
                    End If
                Next
                paixu(WUCHA100, nG, G)
                If nG < 2 Or Math.Abs(G(nG) - G(1)) < WUCHA100 Then
                    r = r + 1
                    FenDuan(r) = k
                End If
            Next
            r = r + 1
            FenDuan(r) = Nmm
            ' Yc starts as the middle of the full height and decides step order for three-point
            ' levels. After each segment it is replaced by the middle of YRange.
            Yc = 0.5 * (JiemianY1(1) + JiemianY1(Nmm))
            ZJiemianTX(l) = 0
            For q = 1 To r
                YRange(0) = JiemianY1(1)
                YRange(1) = JiemianY1(Nmm)
                For k = FenDuan(q - 1) + 1 To FenDuan(q)
                    nG = 0
                    s = 0
                    HLen = 0.0#
                    ' Xmin tracks the leftmost end of the horizontal lines at this level, starting
                    ' from a sentinel of 10000.
                    Xmin = 10000.0#
                    For m = 1 To XIANSHU
                        ff(m) = True
                    Next
                    ' Horizontal lines lying at this level add their length to HLen and both of
                    ' their ends to G. These lines, and any line of the block that shares one of
                    ' their endpoints, are marked as used so those endpoints are not counted again
                    ' below.
                    For m = 1 To XIANSHU
                        If JiemianTX_iz(l, m, JiemianY, JiemianTX) And Math.Abs(JiemianTX(m, 4) - JiemianTX(m, 2)) < WUCHA100 And Math.Abs(JiemianY1(k) - JiemianTX(m, 2)) < WUCHA100 Then ' 水平线段
                            HLen = HLen + Math.Abs(JiemianTX(m, 3) - JiemianTX(m, 1))
                            s = s + 1
                            If Xmin > JiemianTX(m, 1) Then Xmin = JiemianTX(m, 1)
                            If Xmin > JiemianTX(m, 3) Then Xmin = JiemianTX(m, 3)
                            nG = nG + 1
                            G(nG) = JiemianTX(m, 1)
                            nG = nG + 1
                            G(nG) = JiemianTX(m, 3)
                            ff(m) = False
                            For o = 1 To XIANSHU
                                If JiemianTX_iz(l, o, JiemianY, JiemianTX) And o <> m Then
                                    For n = 0 To 2 Step 2
                                        For p = 0 To 2 Step 2
                                            If Math.Abs(JiemianTX(o, p + 1) - JiemianTX(m, n + 1)) < WUCHA100 And Math.Abs(JiemianTX(o, p + 2) - JiemianTX(m, n + 2)) < WUCHA100 Then
                                                ff(o) = False
                                            End If
                                        Next
                                    Next
                                End If
                            Next
                        End If
                    Next
                    ' Every unused line either crosses the level strictly, adding its intersection
                    ' with fx = 0, or ends on it. A line ending on the level adds that end with fx
                    ' = 1 if the line goes up from there and -1 if it goes down.
                    For m = 1 To XIANSHU
                        If JiemianTX_iz(l, m, JiemianY, JiemianTX) And ff(m) Then
                            If (JiemianY1(k) - JiemianTX(m, 2)) * (JiemianY1(k) - JiemianTX(m, 4)) < 0.0# Then
                                nG = nG + 1
                                JiemianY2 = (JiemianY1(k) - JiemianTX(m, 4)) / (JiemianTX(m, 2) - JiemianTX(m, 4))
                                G(nG) = JiemianTX(m, 3) + JiemianY2 * (JiemianTX(m, 1) - JiemianTX(m, 3))
                                ff(m) = False
                                fx(nG) = 0
                            Else
                                For n = 0 To 2 Step 2
                                    If Math.Abs(JiemianY1(k) - JiemianTX(m, 2 + n)) < WUCHA100 Then
                                        nG = nG + 1
                                        G(nG) = JiemianTX(m, 1 + n)
                                        ff(m) = False
                                        If JiemianY1(k) < JiemianTX(m, 4 - n) Then
                                            fx(nG) = 1
                                        Else
                                            fx(nG) = -1
                                        End If
                                    End If
                                Next
                            End If
                        End If
                    Next
                    ZJiemianTX(l) = ZJiemianTX(l) + 1
                    ' Two coincident points whose lines leave in the same vertical direction come
                    ' from a vertex that touches the level without crossing it. Both are
                    ' overwritten with G(1)'s value before the sort.
                    For n = 1 To nG
                        For m = n + 1 To nG
                            If Math.Abs(G(m) - G(n)) < WUCHA100 And fx(n) * fx(m) > 0 Then
                                G(n) = G(1)
                                G(m) = G(1)
                            End If
                        Next
                    Next
                    paixu(WUCHA100, nG, G)
                    V1 = 0.0#
                    jmax = 0.0#
                    jmaxl = 0.0#
                    ' With fewer than four points there is no inner gap. One point gives zero
                    ' width, two points give the span between them, and three points give the span
                    ' minus the horizontal length HLen.
                    If nG < 4 Then      '小于四点
                        If nG = 1 Then
                            SSCTMP(l, ZJiemianTX(l), 1) = 0.0#
                            SSCTMP(l, ZJiemianTX(l), 2) = JiemianY1(k)
                            SSCTMP(l, ZJiemianTX(l), 3) = 0.0#
                        End If
                        If nG = 2 Then
                            SSCTMP(l, ZJiemianTX(l), 1) = G(2) - G(1)
                            SSCTMP(l, ZJiemianTX(l), 2) = JiemianY1(k)
                            SSCTMP(l, ZJiemianTX(l), 3) = 0.0#
                        End If
                        If nG = 3 Then
                            ' At a horizontal line inside a segment, three points write a step:
                            ' two widths at one level, with the reduced width first above Yc and
                            ' the full width first below it. Example: G = 0, 1, 4 and HLen = 1
                            ' above Yc give widths 3 then 4.
                            If Yc < JiemianY1(k) Then
                                SSCTMP(l, ZJiemianTX(l), 1) = G(3) - G(1) - HLen
                                SSCTMP(l, ZJiemianTX(l), 2) = JiemianY1(k)
                                SSCTMP(l, ZJiemianTX(l), 3) = 0.0#
                                If HLen > WUCHA100 And k > FenDuan(q - 1) + 1 And k < FenDuan(q) Then
                                    ZJiemianTX(l) = ZJiemianTX(l) + 1
                                    SSCTMP(l, ZJiemianTX(l), 1) = G(3) - G(1)
                                    SSCTMP(l, ZJiemianTX(l), 2) = JiemianY1(k)
                                    SSCTMP(l, ZJiemianTX(l), 3) = 0.0#
                                End If
                            Else
                                If HLen > WUCHA100 And k > FenDuan(q - 1) + 1 And k < FenDuan(q) Then
                                    SSCTMP(l, ZJiemianTX(l), 1) = G(3) - G(1)
                                    SSCTMP(l, ZJiemianTX(l), 2) = JiemianY1(k)
                                    SSCTMP(l, ZJiemianTX(l), 3) = 0.0#
                                    ZJiemianTX(l) = ZJiemianTX(l) + 1
                                End If
                                SSCTMP(l, ZJiemianTX(l), 1) = G(3) - G(1) - HLen
                                SSCTMP(l, ZJiemianTX(l), 2) = JiemianY1(k)
                                SSCTMP(l, ZJiemianTX(l), 3) = 0.0#
                            End If
                        End If
                    Else        '             大于等于四点
                        ' Within the segment, YRange ends up as the highest and lowest levels that
                        ' have four or more points. The Yc computed after the segment is therefore
                        ' the middle of the hollow part, or of the full height when no level has
                        ' four points.
                        If YRange(0) < JiemianY1(k) Then YRange(0) = JiemianY1(k)
                        If YRange(1) > JiemianY1(k) Then YRange(1) = JiemianY1(k)
                        ' Points are taken in pairs (1,2), (3,4) and so on; V1 sums the solid
                        ' widths and jmax the gaps between solid pairs. The first branch handles
                        ' levels inside a segment where a horizontal line starts at the leftmost
                        ' point, and jmaxl then collects the gaps for the second step point.
                        For m = 1 To nG - 1 Step 2
                            If HLen > WUCHA100 And Math.Abs(Xmin - G(1)) < WUCHA100 And k > FenDuan(q - 1) + 1 And k < FenDuan(q) Then
                                If m > 1 And m < nG - 1 Then
                                    JiemianY2 = 0.5 * (G(m + 2) + G(m + 1))
                                    ' shixin tests the midpoint of the space between this pair and
                                    ' the next. If that midpoint is not in material, the whole
                                    ' span from G(m) to G(m+2) counts as gap.
                                    If Not shixin(JiemianY2, JiemianY1(k)) Then
                                        jmax = jmax + G(m + 2) - G(m)
                                        jmaxl = jmaxl + G(m + 2) - G(m + 1)
                                        GoTo 382
                                    End If
                                End If
                                If m > 1 - nG Mod 2 And m < nG - 1 Then
                                    V1 = V1 + G(m + 2) - G(m + 1)
                                    If Math.Abs(Xmin - G(1)) < WUCHA100 And nG Mod 2 And m = 1 Then V1 = V1 + G(m + 1) - G(m)
                                    If m > 1 Then jmax = jmax + G(m + 1) - G(m)
                                Else
                                    If nG = 4 Then
                                        V1 = G(3) - G(2)
                                        Exit For
                                    End If
                                    If nG = 6 Then
                                        V1 = V1 + G(3) - G(1)
                                        jmax = jmax + G(4) - G(3)
                                        V1 = V1 + G(6) - G(4)
                                        Exit For
                                    End If
                                    If nG > 6 And nG Mod 2 = 0 And m = 1 Then
                                        V1 = V1 + G(3) - G(2)
                                    End If
                                End If
                            Else
                                If m > 1 And m < nG - 1 Then
                                    JiemianY2 = 0.5 * (G(m + 1) + G(m))
                                    ' Here shixin tests the midpoint of the pair itself. If it
                                    ' lies outside material, the pair and the space after it count
                                    ' as gap rather than width.
                                    If Not shixin(JiemianY2, JiemianY1(k)) Then
                                        jmax = jmax + G(m + 2) - G(m)
                                        GoTo 382
                                    End If
                                End If
                                ' Example: a hollow level with G = 0, 1, 5, 6 gives V1 = 1 + 1 = 2
                                ' and jmax = 5 - 1 = 4.
                                V1 = V1 + G(m + 1) - G(m)
                                If m < nG - 1 - nG Mod 2 Then
                                    jmax = jmax + G(m + 2) - G(m + 1)
                                End If
                            End If
382:                    Next
                        ' At a four-point level whose horizontal line does not start at the
                        ' leftmost point, the horizontal length is moved from the width into the
                        ' gap.
                        If Xmin > G(1) And HLen > WUCHA100 And nG = 4 And V1 > HLen And Math.Abs(jmax - HLen) > WUCHA100 Then
                            V1 = V1 - HLen
                            jmax = HLen
                            jmaxl = 0.0#
                        End If
                        JiemianY2 = 0.0#
                        ' JiemianY2 sums the lengths of horizontal lines at this level that touch
                        ' the first point, and also the last point when nG is even. That sum is
                        ' taken off the first step width, and it is dropped if it would exceed V1.
                        If jmax > 0.0# And nG > 4 And k > FenDuan(q - 1) + 1 And k < FenDuan(q) Then
                            u = nG Mod 2
                            For m = 1 To XIANSHU
                                If JiemianTX_iz(l, m, JiemianY, JiemianTX) And Math.Abs(JiemianY1(k) - JiemianTX(m, 2)) < WUCHA100 And Math.Abs(JiemianY1(k) - JiemianTX(m, 4)) < WUCHA100 Then
                                    For n = 0 To 2 Step 2
                                        For s = 1 To nG - u Step nG - 1
                                            If Math.Abs(G(s) - JiemianTX(m, n + 1)) < WUCHA100 Then JiemianY2 = JiemianY2 + Math.Abs(JiemianTX(m, 3) - JiemianTX(m, 1))
                                        Next
                                    Next
                                End If
                            Next
                            If V1 < JiemianY2 Then JiemianY2 = 0.0#
                        End If
                        ' Writes the first point of the level: net width, level and gap.
                        SSCTMP(l, ZJiemianTX(l), 1) = V1 - JiemianY2
                        SSCTMP(l, ZJiemianTX(l), 2) = JiemianY1(k)
                        SSCTMP(l, ZJiemianTX(l), 3) = jmax
                        If jmax > HLen + WUCHA100 And HLen > WUCHA100 Then jmaxl = jmax - HLen + JiemianY2
                        ' Inside a segment, a horizontal line adds a second point at the same
                        ' level, widened by HLen, which makes a step.
                        If HLen > WUCHA100 And k > FenDuan(q - 1) + 1 And k < FenDuan(q) Then
                            ZJiemianTX(l) = ZJiemianTX(l) + 1
                            SSCTMP(l, ZJiemianTX(l), 1) = V1 + HLen - JiemianY2
                            SSCTMP(l, ZJiemianTX(l), 2) = JiemianY1(k)
                            SSCTMP(l, ZJiemianTX(l), 3) = jmaxl
                        End If
                    End If
                Next
                Yc = 0.5 * (YRange(0) + YRange(1))
                ' Pairs sharing a level are ordered so the profile continues smoothly. When the
                ' middle width is not between its neighbours, the pair is swapped if the other
                ' order is closer to the previous point in width or in gap.
                For k = 2 To ZJiemianTX(l) - 1
                    If Math.Abs(SSCTMP(l, k, 2) - SSCTMP(l, k + 1, 2)) < WUCHA100 Then
                        If Not (SSCTMP(l, k - 1, 1) > SSCTMP(l, k, 1) And SSCTMP(l, k, 1) > SSCTMP(l, k + 1, 1) Or SSCTMP(l, k + 1, 1) > SSCTMP(l, k, 1) And SSCTMP(l, k, 1) > SSCTMP(l, k - 1, 1)) Then
                            If Math.Abs(SSCTMP(l, k - 1, 1) - SSCTMP(l, k + 1, 1)) < Math.Abs(SSCTMP(l, k - 1, 1) - SSCTMP(l, k, 1)) Or Math.Abs(SSCTMP(l, k + 1, 3) - SSCTMP(l, k - 1, 3)) < Math.Abs(SSCTMP(l, k - 1, 3) - SSCTMP(l, k, 3)) Then
                                Call exchange3(SSCTMP(l, k, 1), SSCTMP(l, k, 2), SSCTMP(l, k, 3), SSCTMP(l, k + 1, 1), SSCTMP(l, k + 1, 2), SSCTMP(l, k + 1, 3))
                            End If
                        ElseIf k < ZJiemianTX(l) - 1 Then
                            If Math.Abs(SSCTMP(l, k - 1, 1) - SSCTMP(l, k, 1)) > Math.Abs(SSCTMP(l, k + 2, 1) - SSCTMP(l, k, 1)) And Not (SSCTMP(l, k - 1, 3) > SSCTMP(l, k, 3) And SSCTMP(l, k, 3) > SSCTMP(l, k + 1, 3) Or SSCTMP(l, k + 1, 3) > SSCTMP(l, k, 3) And SSCTMP(l, k, 3) > SSCTMP(l, k - 1, 3)) And Math.Abs(SSCTMP(l, k - 1, 1) - SSCTMP(l, k, 1)) > WUCHA100 And Math.Abs(SSCTMP(l, k + 2, 1) - SSCTMP(l, k + 1, 1)) > WUCHA100 Then
                                Call exchange3(SSCTMP(l, k, 1), SSCTMP(l, k, 2), SSCTMP(l, k, 3), SSCTMP(l, k + 1, 1), SSCTMP(l, k + 1, 2), SSCTMP(l, k + 1, 3))
                            Else
                                ' Otherwise, below the middle of the hollow part the point with
                                ' the smaller gap comes first, and above it the point with the
                                ' larger gap does. Gaps therefore grow toward the middle and
                                ' shrink past it.
                                If SSCTMP(l, k, 2) < Yc And SSCTMP(l, k, 3) > SSCTMP(l, k + 1, 3) Then
                                    Call exchange3(SSCTMP(l, k, 1), SSCTMP(l, k, 2), SSCTMP(l, k, 3), SSCTMP(l, k + 1, 1), SSCTMP(l, k + 1, 2), SSCTMP(l, k + 1, 3))
                                End If
                                If SSCTMP(l, k, 2) > Yc And SSCTMP(l, k, 3) < SSCTMP(l, k + 1, 3) Then
                                    Call exchange3(SSCTMP(l, k, 1), SSCTMP(l, k, 2), SSCTMP(l, k, 3), SSCTMP(l, k + 1, 1), SSCTMP(l, k + 1, 2), SSCTMP(l, k + 1, 3))
                                End If
                            End If
                        End If
                    End If
                Next
                ' Between segments, two zero-width points are added: one at the last level of this
                ' segment and one at the first level of the next. Together they carry the profile
                ' across the empty band.
                If q < r Then
                    ZJiemianTX(l) = ZJiemianTX(l) + 1
                    SSCTMP(l, ZJiemianTX(l), 1) = 0.0#
                    SSCTMP(l, ZJiemianTX(l), 2) = JiemianY1(FenDuan(q))
                    SSCTMP(l, ZJiemianTX(l), 3) = 0.0#
                    ZJiemianTX(l) = ZJiemianTX(l) + 1
                    SSCTMP(l, ZJiemianTX(l), 1) = 0.0#
                    SSCTMP(l, ZJiemianTX(l), 2) = JiemianY1(FenDuan(q) + 1)
                    SSCTMP(l, ZJiemianTX(l), 3) = 0.0#
                End If
            Next
            ' The reorder pass can swap those zero points with their neighbours. This step
            ' restores the order width, 0, 0, width around each band.
            If r > 1 Then
                For k = 2 To ZJiemianTX(l) - 4
                    If Math.Abs(SSCTMP(l, k, 1)) < WUCHA100 And Math.Abs(SSCTMP(l, k + 3, 1)) < WUCHA100 And Math.Abs(SSCTMP(l, k + 1, 1)) > WUCHA100 And Math.Abs(SSCTMP(l, k + 2, 1)) > WUCHA100 Then
                        Call exchange3(SSCTMP(l, k, 1), SSCTMP(l, k, 2), SSCTMP(l, k, 3), SSCTMP(l, k + 1, 1), SSCTMP(l, k + 1, 2), SSCTMP(l, k + 1, 3))
                        Call exchange3(SSCTMP(l, k + 2, 1), SSCTMP(l, k + 2, 2), SSCTMP(l, k + 2, 3), SSCTMP(l, k + 3, 1), SSCTMP(l, k + 3, 2), SSCTMP(l, k + 3, 3))
                    End If
                Next
            End If
        Next
        '--------------- 组建第一段和第二段截面化 ------------------
        For l = 2 To jy
            ' Blocks 2..jy are added into block 1 level by level. adjug1 marks points of block l
            ' already used as a step partner, and ff marks block-1 points already filled as one.
            ReDim ff(2 * (ZJiemianTX(1) + ZJiemianTX(l)))
            ReDim adjug1(2 * ZJiemianTX(1))
            For k = 1 To ZJiemianTX(l)
                If Not adjug1(k) Then
                    For m = 1 To ZJiemianTX(1)
                        ' At a shared level, widths and gaps add. Where only block 1 has a step,
                        ' the single point of block l is added to both step points; where only
                        ' block l has one, both of its step points are added to the single block-1
                        ' point.
                        If Not ff(m) And Math.Abs(SSCTMP(l, k, 2) - SSCTMP(1, m, 2)) < WUCHA100 Then
                            SSCTMP(1, m, 1) = SSCTMP(1, m, 1) + SSCTMP(l, k, 1)
                            SSCTMP(1, m, 3) = SSCTMP(1, m, 3) + SSCTMP(l, k, 3)
                            If Math.Abs(SSCTMP(1, m + 1, 2) - SSCTMP(1, m, 2)) < WUCHA100 Then
                                If Math.Abs(SSCTMP(l, k + 1, 2) - SSCTMP(l, k, 2)) < WUCHA100 Then
                                    SSCTMP(1, m + 1, 1) = SSCTMP(1, m + 1, 1) + SSCTMP(l, k + 1, 1)
                                    SSCTMP(1, m + 1, 3) = SSCTMP(1, m + 1, 3) + SSCTMP(l, k + 1, 3)
                                    adjug1(k + 1) = True
                                    ff(m + 1) = True
                                    GoTo 740
                                End If
                                SSCTMP(1, m + 1, 1) = SSCTMP(1, m + 1, 1) + SSCTMP(l, k, 1)
                                SSCTMP(1, m + 1, 3) = SSCTMP(1, m + 1, 3) + SSCTMP(l, k, 3)
                                ff(m + 1) = True
                                GoTo 740
                            End If
                            If Math.Abs(SSCTMP(l, k + 1, 2) - SSCTMP(l, k, 2)) < WUCHA100 Then
                                SSCTMP(1, m, 1) = SSCTMP(1, m, 1) + SSCTMP(l, k + 1, 1)
                                SSCTMP(1, m, 3) = SSCTMP(1, m, 3) + SSCTMP(l, k + 1, 3)
                                adjug1(k + 1) = True
                            End If
                            GoTo 740
                        End If
                    Next
                    ' A level missing from block 1 is inserted in order, with block 1's own width
                    ' and gap interpolated linearly between the neighbouring points. Example:
                    ' block 1 has width 2 at level 0 and 4 at level 2, and block l has width 1 at
                    ' level 1. The inserted point gets width 1 + 3 = 4.
                    For m = 1 To ZJiemianTX(1)
                        If SSCTMP(l, k, 2) > SSCTMP(1, m, 2) And SSCTMP(l, k, 2) < SSCTMP(1, m + 1, 2) Then
                            For n = ZJiemianTX(1) + 1 To m + 1 Step -1
                                SSCTMP(1, n, 1) = SSCTMP(1, n - 1, 1)
                                SSCTMP(1, n, 2) = SSCTMP(1, n - 1, 2)
                                SSCTMP(1, n, 3) = SSCTMP(1, n - 1, 3)
                            Next
                            SSCTMP(1, m + 1, 1) = SSCTMP(l, k, 1) + SSCTMP(1, m, 1) + (SSCTMP(1, m + 2, 1) - SSCTMP(1, m, 1)) / (SSCTMP(1, m + 2, 2) - SSCTMP(1, m, 2)) * (SSCTMP(l, k, 2) - SSCTMP(1, m, 2))
                            SSCTMP(1, m + 1, 2) = SSCTMP(l, k, 2)
                            SSCTMP(1, m + 1, 3) = SSCTMP(l, k, 3) + SSCTMP(1, m, 3) + (SSCTMP(1, m + 2, 3) - SSCTMP(1, m, 3)) / (SSCTMP(1, m + 2, 2) - SSCTMP(1, m, 2)) * (SSCTMP(l, k, 2) - SSCTMP(1, m, 2))
                            ZJiemianTX(1) = ZJiemianTX(1) + 1
                            Exit For
                        End If
                    Next
                End If
740:        Next
        Next
        ' Within each step of the merged profile, the point whose width is closer to the point
        ' before the step is moved to come first. Only widths and gaps are swapped, since the two
        ' levels are equal.
        For k = 3 To ZJiemianTX(1) - 1
            If Math.Abs(SSCTMP(1, k - 1, 2) - SSCTMP(1, k, 2)) < WUCHA100 AndAlso Math.Abs(SSCTMP(1, k - 2, 1) - SSCTMP(1, k - 1, 1)) > Math.Abs(SSCTMP(1, k - 2, 1) - SSCTMP(1, k, 1)) Then
                V1 = SSCTMP(1, k, 1)
                jmax = SSCTMP(1, k, 3)
                SSCTMP(1, k, 1) = SSCTMP(1, k - 1, 1)
                SSCTMP(1, k, 3) = SSCTMP(1, k - 1, 3)
                SSCTMP(1, k - 1, 1) = V1
                SSCTMP(1, k - 1, 3) = jmax
            End If
        Next
        ' Append mode restores the existing points unchanged and places the new ones after them.
        ' The new levels are shifted so the first new point sits at 0, and row1 is set to the next
        ' section number.
        If dxfsign Then
            ReDim SSC(3, JBV0 + ZJiemianTX(1))
            ReDim JVS2(JS0 + 1)
            row1 = JS0 + 1
            For k = 1 To JS0
                JVS2(k) = JVS(k)
            Next
            For k = 1 To JBV0
                For m = 1 To 3
                    SSC(m, k) = SSCtemp(m, k)
                Next
            Next
            For k = JBV0 + 1 To JBV0 + ZJiemianTX(1)
                SSC(1, k) = SSCTMP(1, k - JBV0, 1)
                SSC(2, k) = SSCTMP(1, k - JBV0, 2) - SSCTMP(1, 1, 2)
                SSC(3, k) = SSCTMP(1, k - JBV0, 3)
            Next
        Else
            ' Replace mode: jj is the change in point count, and sections after JMH are copied
            ' back shifted by it. Example: JVS(JMH) = 6 and 9 new points give jj = 3, so an old
            ' point at 20 moves to 23 and JBV0 grows by 3.
            jj = ZJiemianTX(1) - JVS(JMH)
            JBV0 = JBV0 + jj
            ReDim SSC(3, JBV0)
            ll = LeiJi(JMH, JVS)
            For k = 1 To ll
                For m = 1 To 3
                    SSC(m, k) = SSCtemp(m, k)
                Next
            Next
            For k = ll + 1 To ll + ZJiemianTX(1)
                SSC(1, k) = SSCTMP(1, k - ll, 1)
                SSC(2, k) = SSCTMP(1, k - ll, 2) - SSCTMP(1, 1, 2)
                SSC(3, k) = SSCTMP(1, k - ll, 3)
            Next
            For k = ll + ZJiemianTX(1) + 1 To JBV0
                For m = 1 To 3
                    SSC(m, k) = SSCtemp(m, k - jj)
                Next
            Next
        End If
        ' JVS(JMH) is written in both modes, so in append mode JVS must already have a slot for
        ' JMH.
        JVS(JMH) = ZJiemianTX(1)
        CHANGEDXF = True
        Exit Function
100:    MsgBox("将线段转换为变宽点截面信息时出错？", MsgBoxStyle.OkCancel, "控制参数转换有限元模型模块")
    End Function

    ' 判断是否在线段上
    Public Function shixin(ByVal X As Single, ByVal Y As Single) As Boolean
        ' Reports whether the point (X, Y) is in material, judged along the vertical line through
        ' X. It sorts the heights where non-vertical lines meet that vertical. With more than two
        ' crossings, the band between the second and third crossing counts as hollow; otherwise
        ' the band between the first two counts as solid. It reads the module-level JiemianTX and
        ' XIANSHU, not CHANGEDXF's parameters. Example: crossings 0, 1, 9, 10 give False for Y = 5
        ' and True for Y = 0.5.
        Dim jj As Integer, m As Integer, t(18) As Single
        shixin = False
        m = 0
        For jj = 1 To XIANSHU
            ' Lines whose horizontal extent is ABS_3 or less are skipped, which keeps the division
            ' below finite. The array t has room for 18 crossings.
            If (X - JiemianTX(jj, 1)) * (X - JiemianTX(jj, 3)) <= 0.0# And Math.Abs(JiemianTX(jj, 3) - JiemianTX(jj, 1)) > ABS_3 Then
                m = m + 1
                t(m) = JiemianTX(jj, 2) + (X - JiemianTX(jj, 1)) / (JiemianTX(jj, 3) - JiemianTX(jj, 1)) * (JiemianTX(jj, 4) - JiemianTX(jj, 2))
            End If
        Next
        paixu(ABS_3, m, t)
        If m > 2 Then
            If Not (Y > t(2) - ABS_3 And Y < t(3) + ABS_3) Then shixin = True
        Else
            If Y > t(1) - ABS_3 And Y < t(2) + ABS_3 Then shixin = True
        End If
    End Function
    ''' <summary>
    ''' True when both horizontal ends of line k lie within block i, between zbj(i - 1) and zbj(i)
    ''' inclusive. Boundaries are only placed where no line spans, and the outer ones are padded by
    ''' WUCHA100, so every line falls in some block.
    ''' </summary>
    Private Function JiemianTX_iz(ByVal i As Integer, ByVal k As Integer, ByVal zbj() As Single, ByVal JiemianTX(,) As Single) As Boolean
        If zbj(i - 1) <= JiemianTX(k, 1) And zbj(i - 1) <= JiemianTX(k, 3) And zbj(i) >= JiemianTX(k, 1) And zbj(i) >= JiemianTX(k, 3) Then JiemianTX_iz = True Else JiemianTX_iz = False
    End Function
    ' 单元删除
    Public Sub EleDel()
        ' Compacts the element, link and cable tables to those active at stage JST0D. An item is
        ' active from its start column up to but not including its end column; for example, start
        ' 2 and end 5 keep it for stages 2, 3 and 4. Inactive deck rows keep their index and only
        ' get column 6 set to 0. Inactive non-deck and fiber rows are removed, and FJED or JSCB is
        ' decremented for each.
        Dim i As Integer, j As Integer, j1 As Integer, j2 As Integer, j3 As Integer, j4 As Integer
        j4 = 0
        JSCBB = JSCB                                                       ' All element
        JEDB = JED
        FJEDB = FJED
        JE0B = JE0
        For i = 1 To JE0B
            If JEOR(i, 10) <= JST0D And JEOR(i, 11) > JST0D Then
                j4 = j4 + 1
                For j = 1 To 5
                    JEOR(j4, j) = JEOR(i, j)
                Next
                JEOR(j4, 6) = 1
                For j = 1 To 8
                    SXZ(j4, j) = SXZ(i, j)
                Next
                ' A fiber row's SSCL entry is indexed from the start of the fiber block. FJED has
                ' already been reduced for every dropped non-deck row, so j4 - JED - FJED is the
                ' row's new fiber index.
                If i > (JEDB + FJEDB) Then SSCL(j4 - JED - FJED) = SSCL(i - JEDB - FJEDB)
            Else                 '  把已经死亡的单元不生成到模型中
                ' Deck rows always keep a slot, so during the deck part j4 equals i and each row's
                ' own data stays where it is.
                If i <= JEDB Then
                    j4 = j4 + 1
                    JEOR(j4, 6) = 0  ' 该组中第i个单元数据位置置为0
                End If
                If JEDB < i And i <= (JEDB + FJEDB) Then FJED = FJED - 1
                If i > (JEDB + FJEDB) Then JSCB = JSCB - 1
            End If
        Next
        j1 = j4
        j2 = JLB
        j4 = 0
        JSIP = 0
        For i = 1 To JLB
            If JLBR(i, 5) <= JST0D And JLBR(i, 6) > JST0D Then
                j4 = j4 + 1
                For j = 1 To 4
                    JLBR(j4, j) = JLBR(i, j)
                Next
                For j = 1 To 8
                    ' Link geometry is read from row JE0 + i using the old JE0, which is why JE0
                    ' is only updated after this loop. It is written right after the kept
                    ' elements.
                    SXZ(j1 + j4, j) = SXZ(JE0 + i, j)
                Next
            Else
                j2 = j2 - 1
            End If
        Next
        JLB = j2
        JE0 = j1
        j1 = 0
        j3 = 0
        JSIP = 0
        ' Cables are filtered by JTCN columns 7 and 8, and each kept cable's row, counts and SCIP
        ' sensor rows are moved forward.
        For i = 1 To JC0 ' 梁  缆索重新组装
            If JTCN(i, 7) <= JST0D And JTCN(i, 8) > JST0D Then
                j1 = j1 + 1
                JNC0(j1) = JNC0(i)
                For j = 1 To 8
                    JTCN(j1, j) = JTCN(i, j)
                Next
                For j = 1 To 2
                    yylpmcsI(j1, j) = yylpmcsI(i, j)
                    yylpmcsR(j1, j) = yylpmcsR(i, j)
                Next
                ' A kept cable's sensors are the JNC0(i) rows after j3. j3 is the running total of
                ' earlier cables' sensors, including cables that were dropped, so it advances for
                ' every cable.
                For j = 1 To JNC0(i)
                    JSIP = JSIP + 1
                    For j2 = 1 To 5
                        SCIP(JSIP, j2) = SCIP(j3 + j, j2)
                    Next
                Next
            End If
            j3 = j3 + JNC0(i)
        Next
        JC0 = j1
    End Sub
    ''' <summary>
    ''' Bounding-box test, inclusive on all sides. It equals an on-segment test only when the point
    ''' is known to be collinear with the segment, as in TriQUYU's zero-area case.
    ''' </summary>
    Public Function onSegment(ByVal p1x As Single, ByVal p1y As Single, ByVal p2x As Single, ByVal p2y As Single, ByVal X As Single, ByVal Y As Single) As Boolean
        If X >= remin(p1x, p2x) And X <= remax(p1x, p2x) And Y >= remin(p1y, p2y) And Y <= remax(p1y, p2y) Then Return True Else Return False
    End Function
    ' 求最小值
    Public Function remin(ByVal x1 As Single, ByVal x2 As Single) As Single
        If x1 > x2 Then remin = x2 Else remin = x1
    End Function
    ' 求最大值
    Public Function remax(ByVal x1 As Single, ByVal x2 As Single) As Single
        If x1 < x2 Then remax = x2 Else remax = x1
    End Function
    ' 求三角形面积
    Public Function triangleArea(ByVal x0 As Single, ByVal y0 As Single, ByVal x1 As Single, ByVal y1 As Single, ByVal x2 As Single, ByVal y2 As Single) As Single
        ' Computes half base times height. The base is the distance between (x1, y1) and (x2, y2),
        ' and the height is the distance from (x0, y0) to the line through them, so the result is
        ' never negative. Example: (0, 1), (0, 0) and (2, 0) give 0.5 × 2 × 1 = 1.
        Dim ray As Single, len1 As Single
        ray = DianXianJu(x0, y0, x1, y1, x2, y2) '点到线的距离
        len1 = Distance2D(x1, y1, x2, y2)
        triangleArea = 0.5 * len1 * ray
    End Function
    ' 判断点是否在一个三角形内  added 2010-03-04
    Public Function TriQUYU(ByVal x0 As Single, ByVal y0 As Single, ByVal x1 As Single, ByVal y1 As Single, ByVal x2 As Single, ByVal y2 As Single, ByVal x3 As Single, ByVal y3 As Single) As Boolean
        ' A point is inside or on the triangle when the three triangles it forms with the edges
        ' add up to the whole area within WUCHA100. The tolerance is absolute, so it is relatively
        ' looser for small triangles. Example: for the triangle (0,0), (2,0), (0,2) with area 2,
        ' the point (0.5, 0.5) gives parts 1, 0.5 and 0.5, so it counts as inside.
        Dim dbArea1 As Single, dbArea2 As Single
        Dim dbArea3 As Single, dbArea4 As Single
        dbArea1 = triangleArea(x0, y0, x2, y2, x3, y3)
        dbArea2 = triangleArea(x0, y0, x1, y1, x3, y3)
        dbArea3 = triangleArea(x0, y0, x1, y1, x2, y2)
        dbArea4 = triangleArea(x1, y1, x2, y2, x3, y3) '三角形的面积
        ' An area of exactly zero means the corners are collinear. In that case the point counts
        ' if it lies in the bounding box of any edge.
        If dbArea4 = 0.0# Then ' 三角形的面积为0时
            If onSegment(x2, y2, x3, y3, x0, y0) Or onSegment(x1, y1, x3, y3, x0, y0) Or onSegment(x1, y1, x2, y2, x0, y0) Then Return True Else Return False
        Else ' 三角形的面积不为0时
            If Math.Abs(dbArea4 - dbArea1 - dbArea2 - dbArea3) < WUCHA100 Then Return True Else Return False
        End If
    End Function
    ' 判断点是否在一个四边形内  added 2010-03-04
    Public Function QUYU(ByVal x0 As Single, ByVal y0 As Single, ByVal x1 As Single, ByVal y1 As Single, ByVal x2 As Single, ByVal y2 As Single, ByVal x3 As Single, ByVal y3 As Single, ByVal x4 As Single, ByVal y4 As Single) As Boolean
        ' Splits the quadrilateral along the diagonal from corner 1 to corner 3 into triangles (1,
        ' 2, 3) and (3, 4, 1). These cover the whole shape only when that diagonal lies inside it,
        ' as it does in any convex quadrilateral.
        If TriQUYU(x0, y0, x1, y1, x2, y2, x3, y3) Or TriQUYU(x0, y0, x3, y3, x4, y4, x1, y1) Then Return True Else Return False
    End Function
    ' 求点到直线的距离
    Public Function DianXianJu(ByVal x0 As Single, ByVal y0 As Single, ByVal x1 As Single, ByVal y1 As Single, ByVal x2 As Single, ByVal y2 As Single) As Single
        ' Computes the distance from (x0, y0) to the infinite line through the other two points,
        ' using the line equation ymy·x − ymx·y + Ymxp = 0. If the two points coincide, it returns
        ' the distance to that point instead. Example: (0, 1) and the line through (0, 0) and (2,
        ' 0) give |−2| / 2 = 1.
        Dim ymy As Single, ymx As Single, Ymxp As Single, BBC As Single
        ymy = y2 - y1
        ymx = x2 - x1
        Ymxp = y1 * ymx - x1 * ymy
        BBC = System.Math.Sqrt(ymy * ymy + ymx * ymx)
        If BBC = 0 Then
            BBC = System.Math.Sqrt((x0 - x1) * (x0 - x1) + (y0 - y1) * (y0 - y1))
        Else
            BBC = Math.Abs(ymy * x0 - ymx * y0 + Ymxp) / BBC
        End If
        Return BBC
    End Function
    ' 点到线的距离及该垂足坐标
    Public Function DianXianJu2(ByVal x0 As Single, ByVal y0 As Single, ByVal x1 As Single, ByVal y1 As Single, ByVal x2 As Single, ByVal y2 As Single, ByRef X As Single, ByRef Y As Single) As Single
        ' Returns the distance from (x0, y0) to the line through the other two points and writes
        ' the foot of the perpendicular into X and Y. Otherwise X comes from intersecting the line
        ' of slope C with the perpendicular through the point. Example: (0, 2) and the line
        ' through (0, 0) and (2, 2) give C = 1, foot (1, 1) and distance 1.414.
        On Error Resume Next
        Dim ymy As Single, ymx As Single, C As Single, BBC As Single
        ymy = y2 - y1
        ymx = x2 - x1
        ' Lines whose coordinate differences are below WUCHA100 are treated as exactly horizontal
        ' or vertical. The test is on the raw difference, not the slope, so a long, very flat line
        ' also takes this branch and its foot keeps x0.
        If Math.Abs(ymy) < WUCHA100 Then
            BBC = Math.Abs(y0 - y1)
            Y = y1
            X = x0
            Return BBC
        End If
        If Math.Abs(ymx) < WUCHA100 Then
            BBC = Math.Abs(x0 - x1)
            Y = y0
            X = x1
            Return BBC
        End If
        C = ymy / ymx
        X = ((y0 - y1) + C * x1 + x0 / C) / (C + 1 / C)
        Y = y1 + C * (X - x1)
        BBC = System.Math.Sqrt((x0 - X) * (x0 - X) + (y0 - Y) * (y0 - Y))
        Return BBC
    End Function
    ' 备份单元信息
    Public Sub BackupEle_ST()
        ' Stores the element counts and tables in ELE_ST. Array assignment stores references, so
        ' ELE_ST shares storage with the live arrays. In-place edits after this call also show in
        ' the snapshot; only an array later replaced by ReDim keeps its saved contents.
        ELE_ST.JED = JED
        ELE_ST.FJED = FJED
        ELE_ST.JE0 = JE0
        ELE_ST.JE1 = JE1
        ELE_ST.JSCB = JSCB
        ELE_ST.JLB = JLB
        ELE_ST.JS0 = JS0
        ELE_ST.JBV0 = JBV0
        ELE_ST.QMXHXFDSHU = QMXHXFDSHU
        ELE_ST.QMXHXFDJU = QMXHXFDJU
        ELE_ST.SHITIDYCC = SHITIDYCC
        ELE_ST.SHITIDYCD = SHITIDYCD
        ELE_ST.DAOJIAOCC = DAOJIAOCC
        ELE_ST.JEOR = JEOR
        Dim i As Integer
        ' Column 0 receives each deck and non-deck element's column-6 flag. Because the array is
        ' shared, this also writes column 0 of the live JEOR.
        For i = 1 To JED + FJED
            ELE_ST.JEOR(i, 0) = JEOR(i, 6)
        Next
        ELE_ST.FQMXDYXXI = FQMXDYXXI
        ELE_ST.LSDYXXI = LSDYXXI
        ELE_ST.JVS = JVS
        ELE_ST.QMXHLJM = QMXHLJM
        ELE_ST.JLBR = JLBR
        ELE_ST.SSC = SSC
        ELE_ST.SXZ = SXZ
        ELE_ST.SSCL = SSCL
        ELE_ST.FQMXDYXXD = FQMXDYXXD
        ELE_ST.LSDYXXD = LSDYXXD
    End Sub
    ''' <summary>
    ''' Reassigns the live counts and array references from ELE_ST. A SHITIDYCD value below WUCHA100
    ''' falls back to 1.0.
    ''' </summary>
    Public Sub RestoreEle_ST()
        JED = ELE_ST.JED
        FJED = ELE_ST.FJED
        JE0 = ELE_ST.JE0
        JE1 = ELE_ST.JE1
        JSCB = ELE_ST.JSCB
        JLB = ELE_ST.JLB
        JS0 = ELE_ST.JS0
        JBV0 = ELE_ST.JBV0
        QMXHXFDSHU = ELE_ST.QMXHXFDSHU
        QMXHXFDJU = ELE_ST.QMXHXFDJU
        SHITIDYCC = ELE_ST.SHITIDYCC
        SHITIDYCD = ELE_ST.SHITIDYCD
        If SHITIDYCD < WUCHA100 Then SHITIDYCD = 1.0#
        JEOR = ELE_ST.JEOR
        FQMXDYXXI = ELE_ST.FQMXDYXXI
        LSDYXXI = ELE_ST.LSDYXXI
        JVS = ELE_ST.JVS
        QMXHLJM = ELE_ST.QMXHLJM
        JLBR = ELE_ST.JLBR
        SSC = ELE_ST.SSC
        SXZ = ELE_ST.SXZ
        SSCL = ELE_ST.SSCL
        FQMXDYXXD = ELE_ST.FQMXDYXXD
        LSDYXXD = ELE_ST.LSDYXXD
    End Sub
    '  保存单元信息
    Public Sub BackupEle()
        ' Copies the element tables into the B-suffixed arrays: JEOR columns 1–6, SXZ rows 1..JE1,
        ' the non-deck and fiber tables, deck cross-beam data, JVS and the SSC points. Index-0
        ' rows of JEOR and SXZ are not copied. On Error Resume Next only starts after the first
        ' two ReDims, so from there on any failing statement is skipped silently.
        Dim j1 As Integer, j2 As Integer, i As Integer, k2 As Integer
        ReDim JEORB2(JE0, 6)
        ReDim SXZB2(JE1, 8)
        On Error Resume Next
        ' 原桥面系信息
        JEDB = JED
        JE0B = JE0
        JE1B = JE1
        QYXXJZQD = YXXJZQD
        QYXXJZZD = YXXJZZD
        For j1 = 1 To JE0
            For j2 = 1 To 6
                JEORB2(j1, j2) = JEOR(j1, j2)
            Next
        Next
        For j1 = 1 To JE1
            For j2 = 1 To 8
                SXZB2(j1, j2) = SXZ(j1, j2)
            Next
        Next
        'added 7.24 非桥面系纵梁单元数组
        FJEDB = FJED
        ReDim FQMXDYXXIB(FJED, 2)
        ReDim FQMXDYXXDB(FJED, 2)
        For j1 = 1 To FJED
            For j2 = 0 To 2
                FQMXDYXXIB(j1, j2) = FQMXDYXXI(j1, j2)
            Next
            For j2 = 0 To 2
                FQMXDYXXDB(j1, j2) = FQMXDYXXD(j1, j2)
            Next
        Next
        'added 7.24 刚度连续特性
        JSCBB = JSCB
        ReDim SSCLB(JSCBB)
        ReDim LSDYXXIB(JSCB)
        ReDim LSDYXXDB(JSCB, 4)
        For j1 = 1 To JSCB
            SSCLB(j1) = SSCL(j1)
            LSDYXXIB(j1) = LSDYXXI(j1)
            For j2 = 0 To 4
                LSDYXXDB(j1, j2) = LSDYXXD(j1, j2)
            Next
        Next
        QMXLISANFAB = QMXLISANFA
        'added 7.23
        ReDim QMXHLJMB(JED, 1)
        For j1 = 1 To JED
            For j2 = 0 To 1
                QMXHLJMB(j1, j2) = QMXHLJM(j1, j2) '桥面系横隔梁材料
            Next
        Next
        'added 7.26
        JS0B = JS0
        ReDim JVSB(JS0B)  ' 截面信息
        For j1 = 1 To JS0
            JVSB(j1) = JVS(j1)
        Next
        JBV0B = JBV0
        For i = 1 To JBV0B
            For k2 = 1 To 3
                SSCB(k2, i) = SSC(k2, i)
            Next
        Next
    End Sub
    ' 转换为备份单元信息
    Public Sub RestoreEle()
        ' Writes the B snapshot back: counts first, then arrays re-dimensioned from those counts
        ' and refilled. SSC is filled in place without ReDim, so it must already hold JBV0B
        ' points. Errors anywhere are skipped under On Error Resume Next, so a missing or short B
        ' array leaves gaps without any message.
        On Error Resume Next
        Dim i As Integer, j1 As Integer, j2 As Integer, k2 As Integer
        JED = JEDB
        JE0 = JE0B
        JE1 = JE1B
        FJED = FJEDB
        JSCB = JSCBB
        ReDim JEOR(JE0B, 6)
        ReDim SXZ(JE1B, 8)
        ReDim QMXHLJM(JED, 1)  ' added 7.23
        ReDim FQMXDYXXI(FJED, 2)  'added 7.24
        ReDim FQMXDYXXD(FJED, 2)
        ' 桥面系信息
        JEDB = JED
        JE0B = JE0
        JE1B = JE1
        QYXXJZQD = YXXJZQD
        QYXXJZZD = YXXJZZD
        For i = 1 To JED
            QMXHLJM(i, 0) = QMXHLJMB(i, 0) '桥面系横隔梁材料
            QMXHLJM(i, 1) = QMXHLJMB(i, 1) '桥面系横隔梁材料
        Next
        ' added 7.24 非桥面系纵梁单元数组
        For j1 = 1 To FJED
            For j2 = 1 To 2
                FQMXDYXXI(j1, j2) = FQMXDYXXIB(j1, j2)
                FQMXDYXXD(j1, j2) = FQMXDYXXDB(j1, j2)
            Next
        Next
        YXXJZQD = QYXXJZQD
        YXXJZZD = QYXXJZZD
        For j1 = 1 To JE0
            For j2 = 1 To 6
                JEOR(j1, j2) = JEORB2(j1, j2)
            Next
        Next
        For j1 = 1 To JE1
            For j2 = 1 To 8
                SXZ(j1, j2) = SXZB2(j1, j2)
            Next
        Next
        ReDim FQMXDYXXI(FJED, 2)  'added 7.24
        ReDim FQMXDYXXD(FJED, 2)
        For j1 = 1 To FJED
            For j2 = 0 To 2
                FQMXDYXXI(j1, j2) = FQMXDYXXIB(j1, j2)
            Next
            For j2 = 0 To 2
                FQMXDYXXD(j1, j2) = FQMXDYXXDB(j1, j2)
            Next
        Next
        ' added 7.24 刚度连续特性
        ReDim SSCL(JSCB)
        ReDim LSDYXXI(JSCB)
        ReDim LSDYXXD(JSCB, 4)
        For j1 = 1 To JSCB
            SSCL(j1) = SSCLB(j1)
            LSDYXXI(j1) = LSDYXXIB(j1)
            For j2 = 0 To 4
                LSDYXXD(j1, j2) = LSDYXXDB(j1, j2)
            Next
        Next
        QMXLISANFA = QMXLISANFAB
        'added 7.23
        ReDim QMXHLJM(JED, 1)
        For j1 = 1 To JED
            For j2 = 0 To 1
                QMXHLJM(j1, j2) = QMXHLJMB(j1, j2)
            Next
        Next
        'added 7.26
        JS0 = JS0B
        ReDim JVS(JS0)
        For j1 = 1 To JS0B
            JVS(j1) = JVSB(j1)
        Next
        JBV0 = JBV0B
        For k2 = 1 To JBV0
            For j2 = 1 To 3
                SSC(j2, k2) = SSCB(j2, k2)
            Next
        Next
    End Sub

    ' 保存原始单元信息
    Public Sub BackupEle0()
        ' Takes the second snapshot, with suffix 0. It also copies SXZB2, the B-level SXZ copy, so
        ' BackupEle should have filled SXZB2 first; otherwise the reads fail under On Error Resume
        ' Next and SXZB20 stays zero. JVS and SSC are not part of this level.
        ReDim JEOR0(JE0, 6)
        ReDim SXZ0(JE1, 8)
        ReDim SXZB20(JE1, 8)
        On Error Resume Next
        ' 原桥面系信息
        JEDB0 = JED
        JE0B0 = JE0
        JE1B0 = JE1
        QYXXJZQD0 = YXXJZQD
        QYXXJZZD0 = YXXJZZD
        Dim j1 As Integer, j2 As Integer
        For j1 = 1 To JE0
            For j2 = 1 To 6
                JEOR0(j1, j2) = JEOR(j1, j2)
            Next
        Next
        For j1 = 1 To JE1
            For j2 = 1 To 8
                SXZ0(j1, j2) = SXZ(j1, j2)
                SXZB20(j1, j2) = SXZB2(j1, j2)
            Next
        Next

        ' 新加7.23
        FJEDB0 = FJED
        ReDim FQMXDYXXI0(FJED, 2)
        ReDim FQMXDYXXD0(FJED, 2)
        For j1 = 1 To FJED
            For j2 = 0 To 2
                FQMXDYXXI0(j1, j2) = FQMXDYXXI(j1, j2)
            Next
            For j2 = 0 To 2
                FQMXDYXXD0(j1, j2) = FQMXDYXXD(j1, j2)
            Next
        Next
        ' added 7.24
        JSCB0 = JSCB
        ReDim SSCL0(JSCB)
        ReDim LSDYXXI0(JSCB)
        ReDim LSDYXXD0(JSCB, 4)
        For j1 = 1 To JSCB
            SSCL0(j1) = SSCL(j1)
            LSDYXXI0(j1) = LSDYXXI(j1)
            For j2 = 0 To 4
                LSDYXXD0(j1, j2) = LSDYXXD(j1, j2)
            Next
        Next
        QMXLISANFAB0 = QMXLISANFA
        ' added 7.23
        ReDim QMXHLJM0(JED, 1)
        For j1 = 1 To JED
            For j2 = 0 To 1
                QMXHLJM0(j1, j2) = QMXHLJM(j1, j2)
            Next
        Next
    End Sub

    ' 转换为初始单元信息
    Public Sub RestoreEle0()
        ' Brings back the suffix-0 snapshot, including the influence-line range and SXZB2. A later
        ' RestoreEle therefore restores SXZ from the B copy that existed when BackupEle0 ran.
        ReDim JEOR(JE0B0, 6)
        ReDim SXZ(JE1B0, 8)
        ReDim SXZB2(JE1B0, 8)
        On Error Resume Next
        ' 桥面系信息
        JED = JEDB0
        JE0 = JE0B0
        JE1 = JE1B0
        ' YXXJZQD QYXXJZQD  8.8
        YXXJZQD = QYXXJZQD0
        YXXJZZD = QYXXJZZD0
        Dim j1 As Integer, j2 As Integer
        For j1 = 1 To JE0
            For j2 = 1 To 6
                JEOR(j1, j2) = JEOR0(j1, j2)
            Next
        Next
        For j1 = 1 To JE1
            For j2 = 1 To 8
                SXZ(j1, j2) = SXZ0(j1, j2) ' SXZABC0 原始SXZ设置情况添加 7.21
                SXZB2(j1, j2) = SXZB20(j1, j2)
            Next
        Next
        ' 新加7.24
        FJED = FJEDB0
        ReDim FQMXDYXXI(FJED, 2)
        ReDim FQMXDYXXD(FJED, 2)
        For j1 = 1 To FJED
            For j2 = 0 To 2
                FQMXDYXXI(j1, j2) = FQMXDYXXI0(j1, j2)
            Next
            For j2 = 0 To 2
                FQMXDYXXD(j1, j2) = FQMXDYXXD0(j1, j2)
            Next
        Next
        JSCB = JSCB0
        ' 新加7.24
        ReDim SSCL(JSCB)
        ReDim LSDYXXI(JSCB)
        ReDim LSDYXXD(JSCB, 4)
        For j1 = 1 To JSCB
            SSCL(j1) = SSCL0(j1)
            LSDYXXI(j1) = LSDYXXI0(j1)
            For j2 = 0 To 4
                LSDYXXD(j1, j2) = LSDYXXD0(j1, j2)
            Next
        Next
        QMXLISANFA = QMXLISANFAB0
        'added 7.23
        ReDim QMXHLJM(JED, 1)
        For j1 = 1 To JED
            For j2 = 0 To 1
                QMXHLJM(j1, j2) = QMXHLJM0(j1, j2)
            Next
        Next
    End Sub
    ''' <summary>
    ''' Swaps two triples in place. CHANGEDXF uses it to swap the width, level and gap of two
    ''' profile points.
    ''' </summary>
    Public Sub exchange3(ByRef a1 As Single, ByRef a2 As Single, ByRef a3 As Single, ByRef b1 As Single, ByRef b2 As Single, ByRef b3 As Single)
        Dim a As Single, b As Single, c As Single
        a = b1
        b = b2
        c = b3
        b1 = a1
        b2 = a2
        b3 = a3
        a1 = a
        a2 = b
        a3 = c
    End Sub
    ' 根据特性值设置变宽点截面信息
    Public Function ChangeSSC(ByVal total As Integer, ByVal HH As Single, ByVal AA As Single, ByVal ii As Single, ByVal yy As Single, ByVal ww As Single) As Boolean
        ' Writes six points at SSC(·, total + 1..total + 6) for a three-part profile (bottom part,
        ' web, top part) matching height HH, area AA and inertia ii, and where possible centroid
        ' yy and top width ww. It tries four strategies in turn: the given top width with an
        ' iterated top thickness; flanges of HH/8 with a secant fit to the centroid; a symmetric
        ' section with an iterated flange thickness; and a rectangle. Each failure asks the user.
        ' Declining returns False, and writing any profile returns True.
        Dim BB As Single, hh0 As Single, II0 As Single, hh1 As Single, AA1 As Single, BB2 As Single
        Dim k1 As Single, k2 As Single, dy As Single, ii_temp As Single, egz As Single, a1 As Single, b1 As Single
        ChangeSSC = False
        ' A tiny or non-positive inertia goes straight to the rectangle.
        If ii < MINWUCHA Then GoTo L_6
        ' First strategy: yy becomes a distance from the top, and the top thickness a1 starts at
        ' 0.5% of HH. The bottom part is fixed at HH/8 thick, so the web spans from HH/8 to HH −
        ' a1.
        If yy > ABS_3 And ww > ABS_3 Then
            a1 = WUCHA100 * HH ' hH线 中间步长
            b1 = 7 / 8 * HH
            yy = HH - yy
            ii_temp = 0.0#
L_1:        k1 = b1 - a1      ' 第一步到二步的差值
            ' BB (web width) and AA1 (bottom width) follow from the area and centroid for the
            ' current a1. dy is the inertia about the centroid minus ii, built from each part's
            ' own term plus its area times the square of its offset.
            BB = ((128 * AA * yy - 64 * ww * a1 * a1) / 15 / HH - 8 * (AA - ww * a1)) / ((7 * HH + 8 * a1) / 15 / HH - 1) / (7 * HH - 8 * a1)
            AA1 = 8 * (AA - ww * a1 - BB * k1) / HH
            dy = ww * a1 * a1 * a1 / 12 + ww * a1 * (yy - 0.5 * a1) * (yy - 0.5 * a1) + BB * k1 * k1 * k1 / 12 + BB * k1 * (7 / 16 * HH + 0.5 * a1 - yy) * (7 / 16 * HH + 0.5 * a1 - yy) + AA1 * HH * HH * HH / 6144 + AA1 * HH * (15 / 16 * HH - yy) * (15 / 16 * HH - yy) / 8 - ii
            ' A top thickness over seven eighths of HH leaves no web. Answering Yes restores yy
            ' and retries without ww.
            If a1 > b1 Then
                If MsgBox("截面特征值A、I、H、y比例失调无解！是否按不考虑截面顶面宽度B值情况再试？", MsgBoxStyle.YesNo, "桥梁荷载试验分析系统——BLT") <> MsgBoxResult.Yes Then Exit Function Else yy = HH - yy : GoTo L_2
            End If
            ' a1 grows by ABS_3 until dy changes sign, so the result is within one step of
            ' matching the inertia. Example: HH = 2 starts a1 at 0.01, and a1 can reach 1.75
            ' before the no-web check stops it.
            If ii_temp = 0.0# Or dy * ii_temp > 0.0# Then
                a1 = a1 + ABS_3
                ii_temp = dy
                GoTo L_1
            End If
            ' A result with web or bottom width under WUCHA100 is rejected the same way. On Yes,
            ' yy is restored and execution falls through to the second strategy.
            If BB < WUCHA100 Or AA1 < WUCHA100 Then
                If MsgBox("截面特征值A、I、H、y比例失调无解！是否按不考虑截面顶面宽度B值情况再试？", MsgBoxStyle.YesNo, "桥梁荷载试验分析系统——BLT") <> MsgBoxResult.Yes Then Exit Function
                yy = HH - yy
            Else
                dy = HH / 8
                b1 = HH - a1
                SSC(1, total + 1) = AA1
                SSC(2, total + 1) = 0.0#
                SSC(3, total + 1) = 0.0#
                SSC(1, total + 2) = AA1
                SSC(2, total + 2) = dy
                SSC(3, total + 2) = 0.0#
                SSC(1, total + 3) = BB
                SSC(2, total + 3) = dy
                SSC(3, total + 3) = 0.0#
                SSC(1, total + 4) = BB
                SSC(2, total + 4) = b1
                SSC(3, total + 4) = 0.0#
                SSC(1, total + 5) = ww
                SSC(2, total + 5) = b1
                SSC(3, total + 5) = 0.0#
                SSC(1, total + 6) = ww
                SSC(2, total + 6) = HH
                SSC(3, total + 6) = 0.0#
                ChangeSSC = True
                Exit Function
            End If
        End If
' Second strategy: the top and bottom parts are each HH/8 thick and the web is 3HH/4. k1, BB2 and
' k2 are the inertias per unit width of bottom, web and top about level yy. So hh0·k1 + BB·BB2 +
' AA1·k2 = ii, and hh0·HH/8 + BB·3HH/4 + AA1·HH/8 = AA.
L_2:    If yy > 0.0# Then
            b1 = HH * HH
            AA1 = AA / HH
            ww = 0.0#
            dy = HH * HH * HH / 512
            k1 = dy / 12 + HH / 8 * (yy - HH / 16) * (yy - HH / 16)
            BB2 = dy * 18 + 3 * HH / 4 * (yy - HH / 2) * (yy - HH / 2)
            k2 = dy / 12 + HH / 8 * (yy - 15 * HH / 16) * (yy - 15 * HH / 16)
L_3:        BB = (ii - 8 * AA * k1 / HH - AA1 * (k2 - k1)) / (BB2 - 6 * k1)
            hh0 = 8 * AA / HH - 6 * BB - AA1
            ' II0 is yy minus the centroid height of the current shape, so it is zero when the
            ' centroid matches.
            II0 = yy - b1 * (hh0 + 48 * BB + 15 * AA1) / 128 / AA
            ' ww is not needed as a width in this branch and counts the iterations instead, giving
            ' up after 1000.
            ww = ww + 1
            If ww > 1000 Or hh0 < 0.0# Or BB < 0.0# Or AA1 < 0.0# Then
                If MsgBox("截面特征值A、I、H、y比例失调无解！是否按不考虑截面形心位置y 值情况再试？", MsgBoxStyle.YesNo, "桥梁荷载试验分析系统——BLT") <> MsgBoxResult.Yes Then Exit Function Else GoTo L_4
            End If
            ' Secant step on AA1: the error is evaluated again at AA1 + ABS_3, and AA1 then moves
            ' by −ABS_3·II0/(hh1 − II0) from its old value.
            If Math.Abs(II0) > MINWUCHA Then
                AA1 = AA1 + ABS_3
                BB = (ii - 8 * AA * k1 / HH - AA1 * (k2 - k1)) / (BB2 - 6 * k1)
                hh0 = 8 * AA / HH - 6 * BB - AA1
                hh1 = yy - b1 * (hh0 + 48 * BB + 15 * AA1) / 128 / AA
                AA1 = AA1 - ABS_3 / (hh1 - II0) * II0 - ABS_3
                GoTo L_3
            Else
                dy = HH / 8
                b1 = 7 * HH / 8
                SSC(1, total + 1) = hh0
                SSC(2, total + 1) = 0.0#
                SSC(3, total + 1) = 0.0#
                SSC(1, total + 2) = hh0
                SSC(2, total + 2) = dy
                SSC(3, total + 2) = 0.0#
                SSC(1, total + 3) = BB
                SSC(2, total + 3) = dy
                SSC(3, total + 3) = 0.0#
                SSC(1, total + 4) = BB
                SSC(2, total + 4) = b1
                SSC(3, total + 4) = 0.0#
                SSC(1, total + 5) = AA1
                SSC(2, total + 5) = b1
                SSC(3, total + 5) = 0.0#
                SSC(1, total + 6) = AA1
                SSC(2, total + 6) = HH
                SSC(3, total + 6) = 0.0#
                ChangeSSC = True
                Exit Function
            End If
        End If
' Third strategy: a symmetric section with equal top and bottom flanges of thickness egz, starting
' at 0.3·HH. With k1 = HH³ and k2 the cube of the web height, the area and inertia equations solve
' directly for web width BB and flange width AA1.
L_4:    egz = 0.3 * HH
L_5:    k1 = HH * HH * HH
        k2 = (HH - 2 * egz) * (HH - 2 * egz) * (HH - 2 * egz)
        ' Example: HH = 1, AA = 0.5 and ii = 0.06 give BB = 0.036 / 0.336 = 0.107 and AA1 = 0.762,
        ' and indeed 2·0.3·0.762 + 0.4·0.107 = 0.5.
        BB = (AA * (k1 - k2) - 24 * egz * ii) / ((HH - 2 * egz) * (k1 - k2) - 2 * egz * k2)
        AA1 = 0.5 * (AA - (HH - 2 * egz) * BB) / egz
        ' A negative web width shrinks the flanges by 40%, down to WUCHA100·HH. A negative flange
        ' width grows them by 20% while both still fit in HH. Past either limit, the user may
        ' accept a rectangle.
        If BB < 0.0# Then
            egz = 0.6 * egz
            If egz >= WUCHA100 * HH Then GoTo L_5
            If MsgBox("截面特征值，A、I、H 比例失调，是否等效为矩形截面？", MsgBoxStyle.YesNo, "桥梁荷载试验分析系统——BLT") <> MsgBoxResult.Yes Then Exit Function Else GoTo L_6
        ElseIf AA1 < 0.0# Then
            egz = 1.2 * egz
            If 2 * egz <= HH Then GoTo L_5
            If MsgBox("截面特征值，A、I、H 比例失调，是否等效为矩形截面？", MsgBoxStyle.YesNo, "桥梁荷载试验分析系统——BLT") <> MsgBoxResult.Yes Then Exit Function Else GoTo L_6
        Else
            SSC(1, total + 1) = AA1
            SSC(2, total + 1) = 0.0#
            SSC(3, total + 1) = 0.0#
            SSC(1, total + 2) = AA1
            SSC(2, total + 2) = egz
            SSC(3, total + 2) = 0.0#
            SSC(1, total + 3) = BB
            SSC(2, total + 3) = egz
            SSC(3, total + 3) = 0.0#
            SSC(1, total + 4) = BB
            SSC(2, total + 4) = HH - egz
            SSC(3, total + 4) = 0.0#
            SSC(1, total + 5) = AA1
            SSC(2, total + 5) = HH - egz
            SSC(3, total + 5) = 0.0#
            SSC(1, total + 6) = AA1
            SSC(2, total + 6) = HH
            SSC(3, total + 6) = 0.0#
            ChangeSSC = True
            Exit Function
        End If

' Rectangle: constant width AA/HH, written as one point at 0 and five at HH so the section still
' fills six slots. Example: HH = 2 and AA = 1 give width 0.5.
L_6:    AA1 = AA / HH '变化后相应信息存入SSC
        SSC(1, total + 1) = AA1
        SSC(2, total + 1) = 0.0#
        SSC(3, total + 1) = 0.0#
        SSC(1, total + 2) = AA1
        SSC(2, total + 2) = HH
        SSC(3, total + 2) = 0.0#
        SSC(1, total + 3) = AA1
        SSC(2, total + 3) = HH
        SSC(3, total + 3) = 0.0#
        SSC(1, total + 4) = AA1
        SSC(2, total + 4) = HH
        SSC(3, total + 4) = 0.0#
        SSC(1, total + 5) = AA1
        SSC(2, total + 5) = HH
        SSC(3, total + 5) = 0.0#
        SSC(1, total + 6) = AA1
        SSC(2, total + 6) = HH
        SSC(3, total + 6) = 0.0#
        ChangeSSC = True
    End Function
    ' 获取在烟雾传感器位置处的上下缘高差 (使用x坐标相等的线段内插)
    Public Function GetSCIP(ByVal ip As Integer) As Single
        ' For a linked sensor, finds the first deck element whose x range contains the sensor's x.
        ' It returns the interpolated difference between that element's upper and lower values
        ' minus SCIP(ip, 3). Example: an element from x 0 to 10, upper value 2 at both ends and
        ' lower values 0 then 1, with the sensor at x = 5 and SCIP(ip, 3) = 0.3, gives 2 − 0.5 −
        ' 0.3 = 1.2.
        Dim j2 As Integer
        Dim Hb As Single, Ha As Single
        If JYYL(ip) = 0 Then ' 在无烟雾传感器关联单元时，传感器给定的数值与上下缘高差作用效果一致
            GetSCIP = SCIP(ip, 3)
        Else
            For j2 = 1 To JED
                If (SCIP(ip, 1) - SXZ(j2, 1)) * (SCIP(ip, 1) - SXZ(j2, 5)) <= 0.0# Then
                    Hb = SXZ(j2, 3) + (SCIP(ip, 1) - SXZ(j2, 1)) / (SXZ(j2, 5) - SXZ(j2, 1)) * (SXZ(j2, 7) - SXZ(j2, 3))
                    Ha = SXZ(j2, 4) + (SCIP(ip, 1) - SXZ(j2, 1)) / (SXZ(j2, 5) - SXZ(j2, 1)) * (SXZ(j2, 8) - SXZ(j2, 4))
                    GetSCIP = Hb - Ha - SCIP(ip, 3)
                    Exit Function
                End If
            Next
            ' A sensor before the first element or past the last one uses that end element and
            ' extrapolates linearly.
            If SCIP(ip, 1) < SXZ(1, 1) Then j2 = 1
            If SCIP(ip, 1) > SXZ(JED, 5) Then j2 = JED
            Hb = SXZ(j2, 3) + (SCIP(ip, 1) - SXZ(j2, 1)) / (SXZ(j2, 5) - SXZ(j2, 1)) * (SXZ(j2, 7) - SXZ(j2, 3))
            Ha = SXZ(j2, 4) + (SCIP(ip, 1) - SXZ(j2, 1)) / (SXZ(j2, 5) - SXZ(j2, 1)) * (SXZ(j2, 8) - SXZ(j2, 4))
            GetSCIP = Hb - Ha - SCIP(ip, 3)
        End If
    End Function
    ''' <summary>
    ''' When sensors k2 − 1 and k2 are both linked and at different x, walks the deck elements
    ''' between them. For each run of elements whose depth changes along their length, it appends up
    ''' to three unlinked sensors for cable JC0B: at the run's start, on an arc through the run, and
    ''' at its end. New rows go after JSIPB, which is advanced. Arrays passed ByVal still share
    ''' their elements with the caller, so the caller must size them for the added rows.
    ''' </summary>
    Public Sub addSCIP(ByVal JC0B As Integer, ByRef JSIPB As Integer, ByVal k2 As Integer, ByVal JNC0B() As Integer, ByVal JYYLB() As Integer, ByVal scipB(,) As Single, ByVal y1 As Single)
        '''''''added 2012-11-28 针对烟雾传感器所在的线段非水平，导致布置在线段上的烟雾传感器失效的问题而
        ''''''''''提出的解决方法
        Dim Tan As Single, R1 As Single, R As Single
        Dim jsipx(3) As Single
        Dim miny(3) As Single
        If JYYL(k2 - 1) = 1 And JYYL(k2) = 1 And Math.Abs(SCIP(k2, 1) - SCIP(k2 - 1, 1)) > WUCHA100 Then  ' 两个烟雾传感器位于同一单元
            Dim j2max As Integer
            Dim L0 As Single, Ha As Single, R2 As Single, j As Single
            ' startpoint and endpoint bracket the open interval between the two sensors, each
            ' WUCHA100 in from its sensor.
            Dim startpoint As Single = SCIP(k2 - 1, 1) + WUCHA100 ' 烟雾传感器所作铅垂线线左边a
            Dim endpoint As Single = SCIP(k2, 1) - WUCHA100 ' 烟雾传感器所作铅垂线线右边c
            Dim i As Integer, j2 As Integer ' 记录和烟雾传感器所作铅垂线线相交的顶板中点处上下缘高差
            ' A positive column-4 value pulls that end in further by |cot(half angle) × SCIP(·,
            ' 4)|, with the angle taken from Tow_line3D_angle.
            If SCIP(k2 - 1, 4) > WUCHA100 Then ' 桥面板的倾角
                Tan = 0.5 * Tow_line3D_angle(k2 - 1)
                L0 = System.Math.Abs(System.Math.Tan(pi_2 - Tan) * SCIP(k2 - 1, 4))
                startpoint = startpoint + L0
            End If
            If SCIP(k2, 4) > WUCHA100 Then
                Tan = 0.5 * Tow_line3D_angle(k2)
                L0 = System.Math.Abs(System.Math.Tan(pi_2 - Tan) * SCIP(k2, 4))
                endpoint = endpoint - L0
            End If
            j2max = 0 ' 在铅垂线上求中点的个数
            ' Scanning starts at element 2 because the start-of-run branch reads the previous
            ' element, j2 − 1.
            For j2 = 2 To JED  ' 假定的顶板单元号
                If startpoint < SXZ(j2, 1) And endpoint > SXZ(j2, 1) Then
                    ' j is the element's lower value at its start plus SCIP column 3 interpolated
                    ' linearly between the two sensors at that x.
                    j = SXZ(j2, 4) + SCIP(k2 - 1, 3) + (SCIP(k2, 3) - SCIP(k2 - 1, 3)) * (SXZ(j2, 1) - SCIP(k2 - 1, 1)) / (SCIP(k2, 1) - SCIP(k2 - 1, 1))
                    R = SXZ(j2, 3) - SXZ(j2, 4) ' 单元j2的腹板高
                    Ha = SXZ(j2, 7) - SXZ(j2, 8) ' 单元j2 + 1的腹板高
                    ' The first element whose depth differs between its two ends opens a run.
                    If j2max = 0 And Math.Abs(Ha - R) > WUCHA100 Then
                        If SXZ(j2 - 1, 1) - WUCHA100 > SCIP(k2 - 1, 1) Then
                            JSIPB = JSIPB + 1
                            JNC0B(JC0B) = JNC0B(JC0B) + 1
                            JYYLB(JSIPB) = 0
                            scipB(JSIPB, 1) = SXZ(j2, 1)
                            scipB(JSIPB, 2) = SCIP(k2 - 1, 2) + (SCIP(k2, 2) - SCIP(k2 - 1, 2)) * (scipB(JSIPB, 1) - SCIP(k2 - 1, 1)) / (SCIP(k2, 1) - SCIP(k2 - 1, 1))
                            scipB(JSIPB, 3) = LiMianZuoBiao_Z(LXJH, SXZ(j2, 1)) - j - y1
                            '''''''''''''''''''''''''   解决点的位置和重新确定左边界点的问题
                            Tan = 0.5 * Atn_angle3D(SXZ(j2 - 1, 1), SXZ(j2 - 1, 4), SXZ(j2, 1), SXZ(j2, 4), SXZ(j2, 5), SXZ(j2, 8))
                            If Math.Abs(System.Math.Tan(Tan)) > WUCHA100 Then
                                ' Column 4 of the added sensor is the element length divided by
                                ' the absolute tangent of half the deflection at its start,
                                ' converted to Integer (rounded) and capped at 4. A flat joint
                                ' gives 4 directly.
                                i = (System.Math.Abs(SXZ(j2, 5) - SXZ(j2, 1)) / System.Math.Abs(System.Math.Tan(Tan)))
                            Else
                                i = 4
                            End If
                            If i > 4 Then i = 4
                            scipB(JSIPB, 4) = i
                            miny(1) = SXZ(j2, 5)
                            jsipx(1) = SXZ(j2, 8) + SCIP(k2 - 1, 3) + (SCIP(k2, 3) - SCIP(k2 - 1, 3)) * (SXZ(j2, 5) - SCIP(k2 - 1, 1)) / (SCIP(k2, 1) - SCIP(k2 - 1, 1))
                        Else
                            miny(1) = SXZ(j2, 1)
                            jsipx(1) = j
                        End If
                        j2max = j2 ' 记录开始的单元号
                    End If
                    ' The run closes at an element that ends beyond endpoint or has constant
                    ' depth. The run's first point, the element halfway through the run (rounded
                    ' to an integer index) and this element's start define the arc.
                    If j2max > 0 And j2max < j2 And (SXZ(j2, 5) > endpoint Or Math.Abs(Ha - R) < WUCHA100) Then
                        miny(3) = SXZ(j2, 1)
                        jsipx(3) = j
                        j2max = (j2 + j2max) / 2.0#
                        miny(2) = SXZ(j2max, 1)
                        jsipx(2) = SXZ(j2max, 4) + SCIP(k2 - 1, 3) + (SCIP(k2, 3) - SCIP(k2 - 1, 3)) * (SXZ(j2max, 1) - SCIP(k2 - 1, 1)) / (SCIP(k2, 1) - SCIP(k2 - 1, 1))

                        '''''''''''''''''' 处理第一个烟雾传感器的位置 added 2012-11-29
                        Tan = 0.5 * Atn_angle3D(miny(1), jsipx(1), miny(2), jsipx(2), miny(3), jsipx(3))
                        ' For a real bend, ARArc3D is called with Tan, R1 and R, and the values
                        ' they then hold place the sensor. It goes at distance R, divided by the
                        ' cosine of half the angle difference, from the run's first point, at the
                        ' mean of the two angles.
                        If Tan > WUCHA100 Then
                            ARArc3D(Tan, R1, R, miny(1), jsipx(1), miny(2), jsipx(2), miny(3), jsipx(3))
                            R2 = 0.5 * Math.Abs(Tan - R1) ' 弧度  偏离中心的角度
                            If Math.Abs(System.Math.Cos(R2)) > WUCHA100 Then R = R / System.Math.Cos(R2)  ' R2 = 0时有问题
                            Tan = 0.5 * (Tan + R1)
                            JSIPB = JSIPB + 1
                            JNC0B(JC0B) = JNC0B(JC0B) + 1
                            JYYLB(JSIPB) = 0
                            scipB(JSIPB, 1) = miny(1) + R * System.Math.Cos(Tan)
                            scipB(JSIPB, 2) = SCIP(k2 - 1, 2) + (SCIP(k2, 2) - SCIP(k2 - 1, 2)) * (scipB(JSIPB, 1) - SCIP(k2 - 1, 1)) / (SCIP(k2, 1) - SCIP(k2 - 1, 1))
                            scipB(JSIPB, 3) = LiMianZuoBiao_Z(LXJH, scipB(JSIPB, 1)) - jsipx(1) - R * System.Math.Sin(Tan) - y1
                            ' i is an Integer, so 0.95·R/10 is rounded before being multiplied
                            ' back by 10. Example: R = 23 gives 21.85, then 2, then 20.
                            i = 0.95 * R / 10
                            i = 10 * i
                            scipB(JSIPB, 4) = i
                        End If
                        ' The run's end always gets a sensor, with column 4 computed as for the
                        ' start of the run.
                        JSIPB = JSIPB + 1
                        JNC0B(JC0B) = JNC0B(JC0B) + 1
                        JYYLB(JSIPB) = 0
                        scipB(JSIPB, 1) = miny(3)
                        scipB(JSIPB, 2) = SCIP(k2 - 1, 2) + (SCIP(k2, 2) - SCIP(k2 - 1, 2)) * (scipB(JSIPB, 1) - SCIP(k2 - 1, 1)) / (SCIP(k2, 1) - SCIP(k2 - 1, 1))
                        scipB(JSIPB, 3) = LiMianZuoBiao_Z(LXJH, miny(3)) - jsipx(3) - y1

                        Tan = 0.5 * Atn_angle3D(SXZ(j2 - 1, 1), SXZ(j2 - 1, 4), SXZ(j2, 1), SXZ(j2, 4), SXZ(j2, 5), SXZ(j2, 8))
                        If Math.Abs(System.Math.Tan(Tan)) > WUCHA100 Then
                            i = (System.Math.Abs(SXZ(j2, 5) - SXZ(j2, 1)) / System.Math.Abs(System.Math.Tan(Tan)))
                        Else
                            i = 4
                        End If
                        If i > 4 Then i = 4
                        scipB(JSIPB, 4) = i
                        ' Resetting j2max lets a later run in the same interval be found.
                        j2max = 0
                    End If
                End If
            Next
        End If

    End Sub
    ' 求两直线夹角  (x1,y1)相邻两点 (x2,y2)中间点 (x3,y3)相邻两点
    Public Function Atn_angle3D(ByVal x1 As Single, ByVal y1 As Single, ByVal x2 As Single, ByVal y2 As Single, _
    ByVal x3 As Single, ByVal y3 As Single) As Single
        ' Returns the deflection at the middle point, |atan(slope to the first point) − atan(slope
        ' to the third point)|, which lies between 0 and π; a straight line gives 0. Any
        ' horizontal or vertical leg returns 0, because the exact inequality tests reject it.
        ' Example: (0, 0), (1, 1), (2, 0) give π/4 − (−π/4) = π/2.
        If x1 <> x2 And y1 <> y2 And x3 <> x2 And y3 <> y2 Then Atn_angle3D = Math.Abs(Math.Atan((y1 - y2) / (x1 - x2)) - Math.Atan((y3 - y2) / (x3 - x2))) Else Atn_angle3D = 0.0#
    End Function
    ' 求点之间的倾角  (x1,y1)相邻两点
    Public Function Atn_angle(ByVal center() As Single, ByVal p() As Single) As Single
        ' Polar angle of p about center, from 0 to 2π; only p at center itself gives 0. p = (-1,
        ' -1) about the origin gives π/4 + π = 3.927; p = (1, -1) gives -π/4 + 2π = 5.498.
        Dim Tan As Single
        If p(0) <> center(0) Or p(1) <> center(1) Then
            Tan = Math.Atan((p(1) - center(1)) / (p(0) - center(0)))
            If p(0) - center(0) < 0 Then
                Tan = Tan + pi
            ElseIf p(1) - center(1) < 0 And p(0) - center(0) >= 0 Then
                Tan = Tan + 360 * JIAODU_HUDU      '2 * pi
            End If
        Else
            Tan = 0.0#
        End If
        Atn_angle = Tan

    End Function

    '------------------------------------------------------------------
    ' 输出结构图片
    Public Sub OUT_JGJPG()
        ' For each enabled image flag, refreshes the control, renders it into a bitmap of the same
        ' size and saves it through SaveJPG under OUTPath. OUTPath is prefixed directly, so it
        ' must end with a path separator. Each saved path is also recorded on OUTJSS; both
        ' cross-section images write HDMPATH, so with both enabled the second path is kept. A
        ' single message lists what was saved or says nothing was.
        Dim fn3d As String
        Dim JPG1 As System.Drawing.Bitmap, cd As Boolean
        Dim str As String, CGZnamestr As String
        cd = False
        str = "当前数据的"
        CGZnamestr = ""
        If IsJPGLM Then ' 输出模型立面图片
            MainForm.Picture1.Update()
            JPG1 = New System.Drawing.Bitmap(MainForm.Picture1.Width, MainForm.Picture1.Height)
            MainForm.Picture1.DrawToBitmap(JPG1, New System.Drawing.Rectangle(0, 0, JPG1.Width, JPG1.Height))
            fn3d = OUTPath & "结构立面图.jpg"
            OUTJSS.LMPATH = fn3d
            SaveJPG(JPG1, fn3d)
            str = str & "结构立面图存放在（" & OUTPath & "结构立面图.jpg）,"
            cd = True
        End If
        If IsJPGPM Then ' 输出模型平面图片
            MainForm.PicturePM.Update()
            JPG1 = New System.Drawing.Bitmap(MainForm.PicturePM.Width, MainForm.PicturePM.Height)
            MainForm.PicturePM.DrawToBitmap(JPG1, New System.Drawing.Rectangle(0, 0, JPG1.Width, JPG1.Height))
            ' The plan image is named after the current caption of the dock pane that holds the
            ' plan view.
            CGZnamestr = CType(MainForm.UltraDockManager1.ControlPanes("结构平面"), Infragistics.Win.UltraWinDock.DockablePaneBase).Text
            fn3d = OUTPath & CGZnamestr & ".jpg"
            OUTJSS.PMPATH = fn3d
            SaveJPG(JPG1, fn3d)
            str = str & CGZnamestr & "图存放在" & OUTPath & CGZnamestr & ".jpg）,"
            cd = True
        End If
        If IsJPGJM1 Then ' 输出模型横断面图1
            MainForm.section1.Update()
            JPG1 = New System.Drawing.Bitmap(MainForm.section1.Width, MainForm.section1.Height)
            MainForm.section1.DrawToBitmap(JPG1, New System.Drawing.Rectangle(0, 0, JPG1.Width, JPG1.Height))
            fn3d = OUTPath & "结构横断面图1.jpg"
            OUTJSS.HDMPATH = fn3d
            SaveJPG(JPG1, fn3d)
            str = str & "结构横断面图1存放在" & OUTPath & "结构横断面图1.jpg）,"
            cd = True
        End If
        If IsJPGJM2 Then  ' 输出模型横断面图2
            MainForm.section2.Update()
            JPG1 = New System.Drawing.Bitmap(MainForm.section2.Width, MainForm.section2.Height)
            MainForm.section2.DrawToBitmap(JPG1, New System.Drawing.Rectangle(0, 0, JPG1.Width, JPG1.Height))
            fn3d = OUTPath & "结构横断面图2.jpg"
            OUTJSS.HDMPATH = fn3d
            SaveJPG(JPG1, fn3d)
            str = str & "结构横断面图2存放在" & OUTPath & "结构横断面图2.jpg）,"
            cd = True
        End If
        If cd Then str = str & "请查看！" Else str = "图片未输出！"
        MsgBox(str, MsgBoxStyle.OkOnly, "桥梁荷载试验分析系统——BLT")
    End Sub
    '输出汇总图片
    Public Sub OUT_HZJPG()
        ' Joins the messages that OUTJSS returns for the elevation, plan and influence-line images
        ' of load case HZGK. cd, handed to each call, decides whether the closing text or the
        ' nothing-saved text is shown.
        Dim cd As Boolean
        Dim str As String
        cd = False
        str = "当前数据的"
        str = str & OUTJSS.OUTLMJPG(HZGK, cd)
        str = str & OUTJSS.OUTPMJPG(HZGK, cd)
        str = str & OUTJSS.OUTYXXJPG(HZGK, cd)
        If cd Then str = str & "请查看！" Else str = "图片未输出！"
        MsgBox(str, MsgBoxStyle.OkOnly, "桥梁荷载试验分析系统——BLT")
    End Sub

    ''' <summary>
    ''' Only switches the main form to the wait cursor; n is not read. PROSTOP restores the default
    ''' cursor.
    ''' </summary>
    Public Sub PROSTART(ByVal n As Integer)
        MainForm.Cursor = Cursors.WaitCursor
    End Sub
    Public Sub PROSTOP()
        MainForm.Cursor = Cursors.Default
    End Sub
    ''' <summary>
    ''' Only 1 maps to True; every other value, including −1, gives False. SetYN maps back to 1 and
    ''' 0.
    ''' </summary>
    Public Function GetYN(ByVal YN As Integer) As Boolean
        If YN = 1 Then GetYN = True Else GetYN = False
    End Function
    Public Function SetYN(ByVal YN As Boolean) As Integer
        If YN Then SetYN = 1 Else SetYN = 0
    End Function
    ''' <summary>
    ''' Copies rows 1..JM0 of SEG (columns 1–5), HNTBH and HNTLQ into the B0 arrays and records JM0
    ''' in JM0B. The Integer values of HNTBH and HNTLQ are stored as Single, and errors are skipped
    ''' under On Error Resume Next.
    ''' </summary>
    Public Sub BackupCl()
        On Error Resume Next
        Dim j1 As Integer, j2 As Integer
        ReDim SEGB0(JM0, 5)
        ReDim HNTBHB0(JM0), HNTLQB0(JM0)
        For j1 = 1 To JM0
            For j2 = 1 To 5
                SEGB0(j1, j2) = SEG(j1, j2)
            Next
            HNTBHB0(j1) = HNTBH(j1)
            HNTLQB0(j1) = HNTLQ(j1)
        Next
        JM0B = JM0
    End Sub
    ' 设置Datagridview的Column控件宽度根据内部最宽度自动调整宽度
    Public Sub SetDatagridaview(ByVal DGridview As System.Windows.Forms.DataGridView, ByVal addwd As Integer)
        ' Makes every column unsortable, with a fixed width equal to its header text measured in
        ' the grid font plus addwd pixels. Turning automatic sizing off keeps that width from
        ' being recalculated. A Nothing grid is ignored.
        If DGridview Is Nothing Then Exit Sub
        Dim dc As System.Windows.Forms.DataGridViewColumn
        For Each dc In DGridview.Columns
            dc.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
            dc.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
            dc.Width = DGridview.CreateGraphics.MeasureString(dc.HeaderText, DGridview.Font).Width + addwd
        Next
    End Sub
    ''' <summary>
    ''' Adjusts one column the same way and skips an index past the last column. This overload
    ''' leaves the column's AutoSizeMode as it was.
    ''' </summary>
    Public Sub SetDatagridaview(ByVal DGridview As System.Windows.Forms.DataGridView, ByVal addwd As Integer, ByVal CloID As Integer)
        If DGridview Is Nothing Then Exit Sub
        If CloID > DGridview.Columns.Count - 1 Then Exit Sub
        Dim dc As System.Windows.Forms.DataGridViewColumn
        dc = DGridview.Columns(CloID)
        dc.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable  ' 不可排序
        dc.Width = DGridview.CreateGraphics.MeasureString(dc.HeaderText, DGridview.Font).Width + addwd
    End Sub
    ''' <summary>
    ''' The two curve grids get all columns at header width + 50, then their first column at header
    ''' width + 25. The call order matters, because the second call overrides the first for column
    ''' 0.
    ''' </summary>
    Public Sub SetAllDatagridview()
        SetDatagridaview(qiaomianquxian.shuqvxian, 50)
        SetDatagridaview(qiaomianquxian.shuqvxian, 25, 0)
        SetDatagridaview(qiaomianquxian.Pingqvxian, 50)
        SetDatagridaview(qiaomianquxian.Pingqvxian, 25, 0)
        SetDatagridaview(qiaomianxi.danyuanxinxi, 26)
        SetDatagridaview(Feiqiaomianxi.FQMXDYXX, 25)
        SetDatagridaview(Lasuo.LSDYXX, 25)
        SetDatagridaview(Dxf.JIEMIANBIAN, 30)
    End Sub

    ''' <summary>
    ''' Saves the toolbar layout as XML in an xml folder beside the executable, creating the folder
    ''' first. A failure shows a message instead of propagating.
    ''' </summary>
    Public Sub SaveToolbarLayout()
        Dim strPath As String
        strPath = Application.StartupPath & "\xml"
        If Not My.Computer.FileSystem.DirectoryExists(strPath) Then
            My.Computer.FileSystem.CreateDirectory(strPath)
        End If

        Try
            MainForm.UltraToolbarsManager1.SaveAsXml(strPath + "\" + "WinToolbarsManager_HSB.xml", True)
        Catch ex As Exception
            MessageBox.Show("页面初始化有误！ " & ex.Message.ToString)
        End Try
    End Sub
    ' 保存布局 Formname 为窗体名称
    Public Sub SaveDocLayout(ByVal Formname As String)
        ' Writes one layout file per form name, in the same folder as the toolbar layout.
        Dim strPath As String
        strPath = Application.StartupPath & "\xml"
        If Not My.Computer.FileSystem.DirectoryExists(strPath) Then
            My.Computer.FileSystem.CreateDirectory(strPath)
        End If

        Try
            MainForm.UltraDockManager1.SaveAsXML(strPath + "\" + Formname + "_" + "WinDockManager_HSB.xml")
        Catch ex As Exception
            MessageBox.Show("页面初始化有误！ " & ex.Message.ToString)
        End Try
    End Sub
    ''' <summary>
    ''' A missing file leaves the current toolbar layout untouched.
    ''' </summary>
    Public Sub LoadToolbarLayout()
        Dim strPath As String
        strPath = Application.StartupPath & "\xml"
        If Not System.IO.File.Exists(strPath + "\" + "WinToolbarsManager_HSB.xml") Then
            Exit Sub
        End If
        Try
            MainForm.UltraToolbarsManager1.LoadFromXml(strPath + "\" + "WinToolbarsManager_HSB.xml")
        Catch ex As Exception
            MessageBox.Show("页面初始化有误！ " & ex.Message.ToString)
        End Try
    End Sub
    ' 加载布局  Formname 为布局名称
    Public Function LoadDockLayout(ByVal Formname As String) As Boolean
        ' Returns False when the file is missing or loading fails, and True once the layout is
        ' applied.
        Dim strPath As String
        strPath = Application.StartupPath & "\xml"
        If Not System.IO.File.Exists(strPath + "\" + Formname + "_" + "WinDockManager_HSB.xml") Then
            Return False
        End If
        Try
            MainForm.UltraDockManager1.LoadFromXML(strPath + "\" + Formname + "_" + "WinDockManager_HSB.xml")
            Return True
        Catch ex As Exception
            MessageBox.Show("页面初始化有误！ " & ex.Message.ToString)
            Return False
        End Try
    End Function

    ' 节点对象数据定义   当前模型节点的个数
    Public Structure XYZ_Element
        Public JDYS As Integer
        Public Node As Integer                         '- 节点存储
        Public X() As Single
        Public Y() As Single
        Public Z() As Single                      '- 节点坐标
        Public Free() As Boolean
        Public Restrict() As Integer                 '- 节点自由度约束信息
        Public Restrict1() As Integer                 '- 节点自由度约束信息
        Public Restrict2() As Integer                 '- 节点自由度约束信息
        Public Restrict3() As Integer                 '- 节点自由度约束信息
        Public NodeFunctionNo As Integer             '- 控制节点的个数
        Public NodeFunction(,) As Integer            '- 控制节点执行操作
        Public Solid As Integer                      '- 实体组数
        Public SolidN8(,) As Integer
        Public SolidGN As Integer                 '- 实体分组个数
        Public SolidGroup() As Integer              '- 实体分组控制
        Public SolidGroupE() As Single              '- 实体分组材料性质控制.E
        Public SolidGroupD() As Single              '- 实体分组材料性质控制.D
        Public SolidGroupPR() As Single              '- 实体分组材料性质控制.PR
        Public SolidGroupTE() As Single              '- 实体分组材料性质控制.TE
        Public SolidGroupS() As String              '- 实体分组材料控制信息
        Public Shell As Integer                       '- 板组数
        Public ShellN4(,) As Integer              '- 结构体单元组成情况
        Public ShellGN As Integer                 '- 板分组个数
        Public ShellGroup() As Integer            '- 板分组控制
        Public ShellGroupE() As Single            '- 板分组材料性质控制.E
        Public ShellGroupD() As Single            '- 板分组材料性质控制.D
        Public ShellGroupPR() As Single           '- 板分组材料性质控制.PR
        Public ShellGroupTE() As Single           '- 板分组材料性质控制.TE
        Public ShellGroupS() As String            '- 板分组材料控制信息
        Public Truss As Integer                     '- 杆组数
        Public TrussN1() As Integer             '- 杆单元组成情况
        Public TrussN2() As Integer             '- 杆单元组成情况
        Public TrussST() As Single              '- 杆单元组成情况
        Public TrussGN As Integer               '- 杆分组个数
        Public TrussGroup() As Integer         '- 杆分组控制
        Public TrussGroupE() As Single         '- 杆分组材料性质控制.E
        Public TrussGroupD() As Single         '- 杆分组材料性质控制.D
        Public TrussGroupTE() As Single        '- 杆分组材料性质控制.TE
        Public TrussGroupA() As Single         '- 桁架截面面积
        Public TrussGroupS() As String         '- 杆分组材料控制信息
        Public BeamNode As Integer
        Public Beam As Integer                   '- 梁组数
        Public BeamGN As Integer             '- 梁分组个数
        Public BeamCJN As Integer           '- 梁截面分组个数
        Public BeamGroup() As Integer       '- 梁分组控制
        Public BeamCJ() As Beam_Element    '- 梁截面控制
        Public BeamGroupS() As String       '- 梁分组材料控制信息
        Public BeamN3(,) As Integer         '- 梁单元组成情况
    End Structure
    Public Structure Beam_Element
        ' 定义实体-梁中的截面类型
        ' 梁截面类型描述一个截面
        ' 包括截面号和对应的截面材料信息
        Public E As Single                       '- 弹性模量
        Public SE As Single                       '- 屈服强度
        Public D As Single                         '- 密度
        Public PR As Single                       '- 泊松系数
        Public TE As Single                       '- 温度膨胀系数
        Public H As Single                         '- 截面高度
        Public Y As Single                         '- 腹板中心距离槽口的距离
        Public W As Single                          '- 腹板宽度
        Public Wb As Single                       '- 底板宽度
        Public X As Single                       '- 截面形心距离腹板中心的位移
        Public Xb As Single                       '- 底板形心距离腹板中心的位移
        Public A As Single                       '- 截面面积
        Public Jx As Single                      '- 截面抗扭惯性矩
        Public Jy As Single                       '- 截面抗弯惯性矩
        Public J0 As Single
    End Structure
    ' 单元信息备份
    Public Structure Element_Structure
        ''' <summary>
        ''' Its fields match what BackupEle_ST saves and RestoreEle_ST reads back. The array fields
        ''' hold references to the live arrays, not separate copies.
        ''' </summary>
        Public JED As Integer
        Public FJED As Integer
        Public JE0 As Integer
        Public JE1 As Integer
        Public JSCB As Integer
        Public JLB As Integer
        Public JS0 As Integer
        Public JBV0 As Integer
        Public QMXHXFDSHU As Integer
        Public QMXHXFDJU As Single
        Public SHITIDYCC As Single
        Public SHITIDYCD As Single
        Public DAOJIAOCC As Single
        Public JEOR(,) As Integer
        Public FQMXDYXXI(,) As Integer
        Public LSDYXXI() As Integer
        Public JVS() As Integer
        Public QMXHLJM(,) As Integer
        Public JLBR(,) As Integer
        Public SSC(,) As Single
        Public SXZ(,) As Single
        Public SSCL() As Single
        Public FQMXDYXXD(,) As Single
        Public LSDYXXD(,) As Single
    End Structure
    ' 荷载位置存储 RS 前处理命令数据存储
    Public Structure LoadPosition
        Public HZGKZS As Integer ' 当前荷载工况总数
        Public JZZLS() As Integer
        Public JZLCS(,) As Single  ' 节结构力
        Public QCHZS() As Integer
        Public QCHZCS(,) As Single  ' 汽车荷载基本情况
        Public QCHZZZ(,) As Single  ' 汽车荷载基本情况
    End Structure
    Public Structure LoadP_Element
        Public HZGKZS As Integer ' 当前荷载工况总数
        Public JZZLS() As Integer
        Public JZLCS(,) As Single  ' 节结构力
        Public QCHZS() As Integer
        Public QCHZCS(,) As Single  ' 汽车荷载基本情况
    End Structure
    ' 定义结构线路线形
    Public Structure LuXianJiHeCanShu
        ''' <summary>
        ''' addSCIP passes the global LXJH of this type to LiMianZuoBiao_Z together with an x
        ''' coordinate.
        ''' </summary>
        Public dxdzs As Integer
        Public xzh() As Single
        Public zgc() As Single
        Public rbj() As Single
        Public jdzs As Integer
        Public x() As Single
        Public y() As Single
        Public R() As Single
        Public A1() As Single
        Public A2() As Single
        Public fdzs As Integer
        Public jj() As Single
        Public zh() As Single
        Public zb(,) As Single
    End Structure
    ' 定义2点X向集中力情况信息存储
    ' 定义之后需要修改，使其提高软件的适用性
    ' 添加之后要考虑和桥梁荷载试验分析系统的结合的问题
    Public Structure Node_Force
        Public HZGKZS As Integer
        Public JZLZS As Integer
        Public JZZLS() As Integer '集中力相关工况总数
        Public JZLCSI(,) As Integer  ' 节点集中力
        Public QCLSZS As Integer
        Public QCHZS() As Integer
        Public QCHZCSI(,) As Integer  ' 汽车荷载基本情况
    End Structure
    ' 节点约束方程：g(i,0) 节点，1-4 相邻节点，5-8 权重(千分之)，9 相邻节点数
    Public Structure NodeFunction
        Public NodeFunctionNo As Integer
        Public g(,) As Integer
    End Structure
End Module
