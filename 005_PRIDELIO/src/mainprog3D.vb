' Holds program-wide shared state as constants, flags, counters and many arrays, all Public so any
' code in the program reads and writes them directly, plus two geometry helpers. Arrays declared
' with empty bounds, such as yylSTR() or SSC(,), hold Nothing until some code ReDims them, so they
' must be sized before they are indexed. Arrays given bounds here, like JOUT(23) or SXZB, exist
' from module load. TriangleArea computes a triangle's area from a base length and a height.
' QUYUS3DS splits a four-cornered shape into two triangles, passes each to TriQUYU3D with a point,
' and returns True as soon as either test succeeds.
Imports GeometryPWB
Imports Bridge3DShow

Partial Module mainprog3D
    Public LXJH As LuXianJiHeCanShu
    Public SBXCD As CDSBX
    Public ZBJIEMIANYN As Boolean
    Public SolidChange As Boolean
    Public SolidLX As Boolean
    Public JDYSYN As Boolean
    ''' <summary>
    ''' pi is a Single, so it carries only about seven significant digits, and every constant
    ''' derived from it inherits that rounding.
    ''' </summary>
    Public Const pi As Single = 3.1415927F
    ''' <summary>
    ''' Multiplying an angle in degrees by this factor gives radians, for example 90 * JIAODU_HUDU ≈
    ''' 1.5707964, which matches pi_2.
    ''' </summary>
    Public Const JIAODU_HUDU As Single = pi / 180.0
    ''' <summary>
    ''' pi_4 is built from pi_2 rather than from pi directly, giving pi / 4 ≈ 0.7853982.
    ''' </summary>
    Public Const pi_2 As Single = pi / 2.0#, pi_4 As Single = pi_2 / 2, MINWUCHA As Single = 0.000001, ABS_3 As Single = 1.0E-03, WUCHA100 As Single = 0.005, ABSMAX As Single = 1.0E+08
    Public Const MAXJM0 = 100
    Public Const MAXROWS = 500
    Public Const MAXDANYUAN = 5000
    Public Const DOG_NOERROR = 1957
    Public Const SeedP1C = 48249
    Public Const SeedP2C = 36396
    Public Const SeedP3C = 29673
    Public Const SeedP4C = 17783
    Public SolidGJ As Integer
    Public xuanzhongdanyuan As Integer, ww As Integer, col1 As Integer, row1 As Integer, col2 As Integer, row2 As Integer
    Public FJED As Integer, FJEDB As Integer
    Public Nmax As Single, Qmax As Single
    Public File_Path As String, DESCRIB As String, filename As String

    Public yylSTR() As String, adjug1() As Boolean, adjugN() As Boolean
    Public SSCB(,) As Single
    Public JEDB As Integer, JPRC As Integer, JE0 As Integer, JLB As Integer, JL0 As Integer, JED As Integer, JS0 As Integer, JM0 As Integer
    Public JBGN As Integer, JEND As Integer, JECL As Integer, JGAQDJ As Integer, JSQFF As Integer, JSTUB As Integer, JSYF As Integer, JHZB As Integer, JHZE As Integer, JGXS As Integer, JXGF As Integer, JST0 As Integer, JCO0 As Integer, JC0 As Integer, JCV0 As Integer, JGSY As Integer, JSIP As Integer, JCS As Integer, JAUTO As Integer, JMWGLX As Integer, JNL0 As Integer, JLD0 As Integer, JVET As Integer, JSCB As Integer, JSDWZ As Integer, JE1 As Integer, JSZS As Integer, JFBS As Integer, JQPZS As Integer, JYDS As Integer
    Public JNNT As Integer, JBV0 As Integer, JSZ1 As Integer, JBD1 As Integer, JRY1 As Integer, JQQ1 As Integer, JNTV As Integer, JDRD As Integer, YXXJZBC As Single, YXXJZQD As Single, YXXJZZD As Single
    Public ZZAQXS As Single, ZZM As Single, JC0S As Integer
    Public SXYYLI(,) As Integer, SXYYLD(,) As Single, YYLXS As Single
    Public yylpmcsR(,) As Single
    Public yylpmcsR1(,) As Single
    Public yylLXJHcsR(,) As Single

    ''' <summary>
    ''' VB array bounds are inclusive upper indices, so JOUT has 24 elements (0 to 23), JNQ is 3 by
    ''' 3 and JNR has 3 elements.
    ''' </summary>
    Public JOUT(23) As Integer, JEOR(,) As Integer, JLBR(,) As Integer, JNQ(2, 2) As Integer, JNR(2) As Integer
    Public JVS() As Integer, JTCN(,) As Integer, JNC0() As Integer, JTST(,) As Integer, JTST1() As Integer, PCMType() As Integer, JTPQ(,) As Integer, JTPSTR() As String, JTPSTR2(,) As String
    Public JEBE(,) As Integer, JEBEB(,) As Integer, JNCO(,) As Integer, JYYL() As Integer, JNDL0() As Integer
    ''' <summary>
    ''' Each of these section arrays has exactly two slots, indices 0 and 1.
    ''' </summary>
    Public Area(1) As Single, IZZ(1) As Single, IYY(1) As Single, TKZ(1) As Single, TKY(1) As Single, IXX(1) As Single
    ''' <summary>
    ''' Sized 2 × (MAXDANYUAN + 1) × 9 = 2 × 5001 × 9, which is 90,018 Singles allocated at load;
    ''' valid indices are 0–1, 0–5000 and 0–8.
    ''' </summary>
    Public SXZB(1, MAXDANYUAN, 8) As Single
    Public SSC(,) As Single, SXZ(,) As Single, SEG(,) As Single, SCIP(,) As Single, SCAA(,) As Single, SXET1() As Single, SETA1(,) As Single, SPXS(,) As Single
    Public SDPQ() As Single, SSCL() As Single
    Public SBC(,) As Single
    Public HNTLQ() As Integer, HNTBH() As Integer, STCN(,) As Single, SCIPB(,) As Single, STCS(,) As Single
    Public SRYFP1(,) As Single, SLF(,) As Single, STP2(,) As Single, sttb(,) As Single, SSCL2(,) As Single, SLT() As Single
    Public SDKD() As Single, STP1(,) As Single, SEX1(,) As Single, GDHNTSS(,,) As Single, SLF1(,) As Single, GDHNTTM(,) As Integer, YdglZS As Integer, YdglXXI(,) As Integer, YdglXXI2(,) As Integer, YdglXXI3(,,) As Integer, YdglXXD(,) As Single, YdglXXD2(,) As Single, YdglXXD3(,,) As Single
    Public CHJXSH As Single, CHJXSH2 As Single, CJSKJ As Single
    Public hgbshu As Integer, hgbwzzs As Integer, ylkshu As Integer, ylkcsR(,) As Single, ylkcsI(,) As Integer, hgbps() As Integer, hgbcs(,) As Integer, hgbwz() As Single
    Public chicunbz As Integer


    Public yylpqxshu As Integer, htbl As Single, yylpqxcsR() As Single, yylpqxcsI() As Integer
    Public yylSTRB() As String, YYLjtcn(,) As Integer, YYLJNC0() As Integer, YYLJYYL() As Integer, YYLyylSTR() As String
    Public YYLyylpmcsR(,) As Single, YYLscip(,) As Single, YYLscaa(,) As Single, YYLJC0 As Integer, YYLJSIP As Integer, YYLJGSY As Integer

    Public JQPS(3) As Integer, JNT(6) As Integer, JPQ(5) As Integer
    ' -----------------------------------------------------------mainprog3D,cpp--------
    Public ShuChuKZ() As Integer

    '     ==================locals.h公共变量======================
    Public IHNTBH() As String
    Public zfbhd() As Single

    '     ==================chxml.h公共变量======================
    Public FQMXDYXXI(,) As Integer, FQMXDYXXD(,) As Single, LSDYXXI() As Integer, LSDYXXD(,) As Single, HXLCLXXD(,) As Single, ZCHGJYXXI(,) As Integer, ZCHGJYXXD(,) As Single, HXLCLZS As Integer, ZCHGJYZS As Integer

    '     ==================string.h公共变量======================
    Public JSFANGAN As Integer

    '     ==================string.h公共变量======================
    Public JFDJ_OpenSees As Integer

    Public JST0D As Integer

    Public FEIXIANXING As Integer
    Public ZIZHONG As Integer
    Public ShiYan As Integer


    Public LISANFA As Integer
    Public SHITIDYCC As Single
    Public SHITIDYCD As Single
    Public DAOJIAOCC As Single
    Public QMXHXFDSHU As Integer, QMXHXFDJU As Single, QMXHLJM(,) As Integer, QMXHLJMB(,) As Integer
    Public ZLLDXJJD As Single


    '     ==================jiaodian.h公共变量======================
    Public HZGKXXS() As String, JZZLS() As Integer, QCHZS() As Integer, DrawJieduanXXS() As String, JZZLXXD(,) As Single, JZZLXXI() As Integer, QCHZXXD(,) As Single, QCHZXXI(,) As Integer
    Public QCLXZS As Integer, QCLXD(,) As Single, QCLXI() As Integer
    Public xbj1() As Single, ybj1() As Single, JMK2(,) As Integer


    ' -----------------------------------------------------------Stracttype.h----------
    Public ZhenXingNumber As Integer, NodeStructure As Integer, NodeQMX As Integer, KJLGJM As Integer, KJLGXXI(,) As Integer, KJLGXXSTR() As String, KJLGXXD(,) As Single

    ' -----------------------------------------------------------CeDian.cpp------------
    Public CDZS As Integer, CedianXXD(,) As Single, CedianXXI() As Integer, CedianXXS() As String
    '   ==================A3DTuShi.cpp公共变量======================
    Public JFQYZS As Integer, JFQYXXD(,) As Single, JFQYXXS() As String, XIANSHU As Integer, XIANSHU0 As Integer, JiemianTX(,) As Single, JiemianTX0(,) As Single, SXZB3(,,) As Single

    ''' <summary>
    ''' Uses half base times height. The base d is the 2D distance between (x1, y1) and (x2, y2),
    ''' and the height h comes from DianXianJu over all three points. For example, d = 4 and h = 3
    ''' give 0.5 * 4 * 3 = 6.
    ''' </summary>
    Public Function TriangleArea(x0 As Single, y0 As Single, x1 As Single, y1 As Single, x2 As Single, y2 As Single) As Single
        Dim h As Single = DianXianJu(x0, y0, x1, y1, x2, y2)
        Dim d As Single = OUTJFDJ3D.Distance2D(x1, y1, x2, y2)
        Return 0.5 * d * h
    End Function
    ''' <summary>
    ''' XYZ_Ele is typed Object, so X, Y and Z are resolved late at run time. The passed object must
    ''' expose indexable X, Y and Z members that accept k1–k4, or the call throws. Both triangles
    ''' share the k1–k3 diagonal, which covers the four-cornered shape.
    ''' </summary>
    Public Function QUYUS3DS(ByVal xx As Single, ByVal yy As Single, ByVal zz As Single, ByVal k1 As Integer, ByVal k2 As Integer, ByVal k3 As Integer, ByVal k4 As Integer, ByRef XYZ_Ele As Object) As Boolean
        Dim x0 As Single, y0 As Single, z0 As Single, x1 As Single, y1 As Single, z1 As Single, x2 As Single, y2 As Single, z2 As Single, x3 As Single, y3 As Single, z3 As Single
        Dim bb As Boolean

        x0 = xx
        y0 = yy
        z0 = zz

        ' The first triangle uses corners k1, k4 and k3, in that order.
        x1 = XYZ_Ele.X(k1)
        y1 = XYZ_Ele.Y(k1)
        z1 = XYZ_Ele.Z(k1)

        x2 = XYZ_Ele.X(k4)
        y2 = XYZ_Ele.Y(k4)
        z2 = XYZ_Ele.Z(k4)

        x3 = XYZ_Ele.X(k3)
        y3 = XYZ_Ele.Y(k3)
        z3 = XYZ_Ele.Z(k3)

        bb = TriQUYU3D(x0, y0, z0, x1, y1, z1, x2, y2, z2, x3, y3, z3)
        ' Returns early, so the second triangle is tested only when the point fails the first.
        If bb Then Return True

        x0 = xx
        y0 = yy
        z0 = zz

        x1 = XYZ_Ele.X(k1)
        y1 = XYZ_Ele.Y(k1)
        z1 = XYZ_Ele.Z(k1)

        ' The second triangle swaps k4 for k2, giving k1, k2 and k3, which is the other half
        ' across the k1–k3 diagonal.
        x2 = XYZ_Ele.X(k2)
        y2 = XYZ_Ele.Y(k2)
        z2 = XYZ_Ele.Z(k2)

        x3 = XYZ_Ele.X(k3)
        y3 = XYZ_Ele.Y(k3)
        z3 = XYZ_Ele.Z(k3)

        bb = TriQUYU3D(x0, y0, z0, x1, y1, z1, x2, y2, z2, x3, y3, z3)
        If bb Then Return True
        ' Reached only when both triangle tests return False.
        Return False
    End Function
End Module
