''' <summary>
''' Holds the program's shared state as module-level constants, counters and arrays, plus a few
''' geometry helpers and one routine that compacts the element tables. EleDel must run after JST0D
''' and the counts JED, FJED, JE0, JLB and JC0 are set and the arrays are sized. It filters the
''' element rows (JEOR, SXZ, SSCL), then the JLBR rows, then the JTCN groups with their SCIP points,
''' keeping only rows whose stage bounds bracket JST0D and rewriting the counts as it goes. QUYU
''' packs four corners into the array layout that QUYU4D expects. DianXianJu and DianXianJu2 give
''' point-to-line distances, the second also returning the foot of the perpendicular. GetSCIP reads
''' SCIP and, for flagged rows, interpolates between SXZ element end values.
''' </summary>
Module mainprog
    Public Const pi As Double = 3.14159265359
    Public Const JIAODU_HUDU As Double = 0.0174532925199433
    Public Const pi_2 As Double = 1.570796326795
    Public Const pi_4 As Double = 0.785398163397448
    Public Const MINWUCHA As Double = 0.000001
    Public Const ABS_3 As Double = 0.001
    ''' <summary>
    ''' Absolute tolerance used by QUYU4D, both for the vertex-coincidence test and for the
    ''' crossing-product test, and by DianXianJu2 to treat a line as horizontal or vertical.
    ''' </summary>
    Public Const WUCHA100 As Double = 0.009
    Public Const ABSMAX As Double = 1.0E+08
    Public Const MAXJM0 As Integer = 100
    Public Const MAXROWS As Integer = 500
    Public Const MAXDANYUAN As Integer = 2000
    Public Const DOG_NOERROR As Integer = 1957
    Public Const SeedP1C As Integer = 48249
    Public Const SeedP2C As Integer = 36396
    Public Const SeedP3C As Integer = 29673
    Public Const SeedP4C As Integer = 17783
    Public WDZYXS(6) As Double
    Public JOUT(23) As Integer
    Public JPQ(5) As Integer
    Public Area(1) As Double
    Public IZZ(1) As Double
    Public IYY(1) As Double
    Public TKZ(1) As Double
    Public TKY(1) As Double
    Public IXX(1) As Double
    Public ZBJIEMIANYN As Boolean
    Public SolidChange As Boolean
    Public SolidLX As Boolean
    Public SolidGJ As Integer
    Public xuanzhongdanyuan As Integer
    Public ww As Integer
    Public col1 As Integer
    Public row1 As Integer
    Public col2 As Integer
    Public row2 As Integer
    ''' <summary>
    ''' FJED is the size of the middle block of element rows, which lies between the first JED rows
    ''' and the trailing JSCB rows; EleDel shrinks it when rows in that block are dropped.
    ''' </summary>
    Public FJED As Integer
    Public FJEDB As Integer
    Public ALTAVEL_Path As String
    Public DESCRIB As String
    Public filename As String
    Public yylSTR() As String
    Public adjug1() As Boolean
    Public adjugN() As Boolean
    Public SSCB(,) As Double

    ''' <summary>
    ''' Holds integer counts and integer index tables; LoadPosition below reuses several of the same
    ''' field names but keeps Double tables.
    ''' </summary>
    Public Structure Node_Force
        Public HZGKZS As Integer
        Public JZLZS As Integer
        Public JZZLS As Integer()
        Public JZLCSI As Integer(,)
        Public QCLSZS As Integer
        Public QCHZS As Integer()
        Public QCHZCSI As Integer(,)
    End Structure

    Public Structure LoadPosition
        Public HZGKZS As Integer
        Public JZZLS As Integer()
        Public JZLCS As Double(,)
        Public QCHZS As Integer()
        Public QCHZCS As Double(,)
        Public QCHZZZ As Double(,)
    End Structure

    ''' <summary>
    ''' For each of solid, shell and truss elements it keeps a count, a connectivity table and
    ''' parallel per-group arrays of values indexed by group; for beams, the group properties are
    ''' held as Beam_Element records in BeamCJ.
    ''' </summary>
    Public Structure XYZ_Element
        Public Node As Integer
        Public X As Double()
        Public Y As Double()
        Public Z As Double()
        Public Free As Boolean()
        Public Restrict As Integer()
        Public NodeFunctionNo As Integer
        Public NodeFunction As Integer(,)
        Public Solid As Integer
        Public SolidN8 As Integer(,)
        Public SolidGN As Integer
        Public SolidGroup As Integer()
        Public SolidGroupE As Double()
        Public SolidGroupSE As Double()
        Public SolidGroupD As Double()
        Public SolidGroupPR As Double()
        Public SolidGroupTE As Double()
        Public SolidGroupS As String()
        Public Shell As Integer
        Public ShellN4 As Integer(,)
        Public ShellGN As Integer
        Public ShellGroup As Integer()
        Public ShellGroupE As Double()
        Public ShellGroupSE As Double()
        Public ShellGroupD As Double()
        Public ShellGroupPR As Double()
        Public ShellGroupTE As Double()
        Public ShellGroupS As String()
        Public Truss As Integer
        Public TrussN2 As Integer(,)
        Public TrussST As Double()
        Public TrussGN As Integer
        Public TrussGroup As Integer()
        Public TrussGroupE As Double()
        Public TrussGroupD As Double()
        Public TrussGroupPR As Double()
        Public TrussGroupTE As Double()
        Public TrussGroupA As Double()
        Public TrussGroupS As String()
        Public Beam As Integer
        Public BeamGN As Integer
        Public BeamCJN As Integer
        Public BeamGroup As Integer()
        Public BeamCJ As Beam_Element()
        Public BeamGroupS As String()
        Public BeamN3 As Integer(,)
    End Structure

    Public Structure Beam_Element
        Public E As Double
        Public SE As Double
        Public D As Double
        Public PR As Double
        Public TE As Double
        Public H As Double
        Public Y As Double
        Public W As Double
        Public Wb As Double
        Public X As Double
        Public Xb As Double
        Public A As Double
        Public Jx As Double
        Public Jy As Double
        Public J0 As Double
    End Structure

    ''' <summary>
    ''' Members declared with Dim inside a Structure default to Public, so all of these fields are
    ''' reachable through LXJH.
    ''' </summary>
    Public Structure LuXianJiHeCanShu

        Dim dxdzs As Integer
        Dim xzh As Double()
        Dim zgc As Double()
        Dim rbj As Double()
        Dim jdzs As Integer
        Dim x As Double()
        Dim y As Double()
        Dim R As Double()
        Dim A1 As Double()
        Dim A2 As Double()
        Dim qmxqmjk As Double
        Dim qmxhp As Double
        Dim qmxdxhp As Integer
        Dim qmxfsch As Double
        Dim qmxfschrz As Double
        Dim qmxlqch As Double
        Dim qmxlqchrz As Double
        Dim qmxhulank As Double
        Dim qmxhulanz As Double
        Dim qmxqdpy As Double
        Dim qmxzdpy As Double
        Dim fdzs As Integer
        Dim jj As Double()
        Dim zh As Double()
        Dim zb As Double(,)

    End Structure
    Public LXJH As LuXianJiHeCanShu
    Public JEDB As Integer
    Public Nmax As Double
    Public JPRC As Integer
    Public Qmax As Double
    ''' <summary>
    ''' JE0 is the total element row count across all three blocks; link rows in SXZ are stored
    ''' directly after row JE0.
    ''' </summary>
    Public JE0 As Integer
    Public JLB As Integer
    Public JL0 As Integer
    Public JED As Integer
    Public JS0 As Integer
    Public JM0 As Integer
    Public JBGN As Integer
    Public JEND As Integer
    Public JECL As Integer
    Public JGAQDJ As Integer
    Public JSQFF As Integer
    Public JSTUB As Integer
    Public JSYF As Integer
    Public JHZB As Integer
    Public JHZE As Integer
    Public JGXS As Integer
    Public JXGF As Integer
    Public JST0 As Integer
    Public JCO0 As Integer
    Public JC0 As Integer
    Public JCV0 As Integer
    Public JGSY As Integer
    Public JSIP As Integer
    Public JCS As Integer
    Public JAUTO As Integer
    Public JMWGLX As Integer
    Public JNL0 As Integer
    Public JLD0 As Integer
    Public JVET As Integer
    Public JSCB As Integer
    Public JSDWZ As Integer
    Public JE1 As Integer
    Public JSZS As Integer
    Public JFBS As Integer
    Public JQPZS As Integer
    Public JYDS As Integer
    Public JNNT As Integer
    Public JBV0 As Integer
    Public JSZ1 As Integer
    Public JBD1 As Integer
    Public JRY1 As Integer
    Public JQQ1 As Integer
    Public JNTV As Integer
    Public JDRD As Integer
    Public YXXJZBC As Double
    Public YXXJZQD As Double
    Public YXXJZZD As Double
    Public ZZAQXS As Double
    Public ZZM As Double
    Public JC0S As Integer
    Public SXYYLI(,) As Integer
    Public SXYYLD(,) As Double
    Public QCHZXS As Double
    Public RQHZXS As Double
    Public yylpmcsR(,) As Double
    Public yylpmcsR1(,) As Double
    Public yylLXJHcsR(,) As Double
    Public yylpmcsI(,) As Integer
    Public yylLXJHcsI() As Integer
    ''' <summary>
    ''' EleDel reads columns 10 and 11 as the first and end stage of an element row, copies columns
    ''' 1 to 5, and uses column 6 as an active flag (1 kept, 0 inactive).
    ''' </summary>
    Public JEOR(,) As Integer
    ''' <summary>
    ''' EleDel reads columns 5 and 6 as stage bounds and copies columns 1 to 4.
    ''' </summary>
    Public JLBR(,) As Integer
    Public JVS() As Integer
    ''' <summary>
    ''' EleDel reads columns 7 and 8 as stage bounds and copies columns 1 to 8 of each kept group.
    ''' </summary>
    Public JTCN(,) As Integer
    ''' <summary>
    ''' Number of consecutive SCIP rows that belong to each JTCN group; the SCIP rows of group i
    ''' start right after those of groups 1 to i-1.
    ''' </summary>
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
    ''' GetSCIP returns SCIP(ip,3) unchanged when this entry is 0 and otherwise interpolates along
    ''' the elements.
    ''' </summary>
    Public JYYL() As Integer
    Public JNDL0() As Integer
    Public SSC(,) As Double
    ''' <summary>
    ''' Eight values per row; GetSCIP treats columns 1 and 5 as the start and end x of an element
    ''' and interpolates column 3 toward 7 and column 4 toward 8.
    ''' </summary>
    Public SXZ(,) As Double
    Public SEG(,) As Double
    ''' <summary>
    ''' GetSCIP uses column 1 as an x position and column 3 as an offset; EleDel moves columns 1 to
    ''' 5.
    ''' </summary>
    Public SCIP(,) As Double
    Public SCAA(,) As Double
    Public SXET1() As Double
    Public SETA1(,) As Double
    Public SPXS(,) As Double
    Public SDPQ() As Double
    ''' <summary>
    ''' Indexed from 1 within the trailing block, so row i of that block maps to SSCL(i - JED -
    ''' FJED).
    ''' </summary>
    Public SSCL() As Double
    Public SBC(,) As Double
    Public HNTLQ() As Integer
    Public HNTBH() As Integer
    Public STCN(,) As Double
    Public SCIPB(,) As Double
    Public STCS(,) As Double
    Public SRYFP1(,) As Double
    Public SLF(,) As Double
    Public STP2(,) As Double
    Public sttb(,) As Double
    Public SSCL2(,) As Double
    Public SLT() As Double
    Public SDKD() As Double
    Public STP1(,) As Double
    Public SEX1(,) As Double
    Public GDHNTSS(,,) As Double
    Public SLF1(,) As Double
    Public GDHNTTM(,) As Integer
    Public YdglZS As Integer
    Public YdglXXI(,) As Integer
    Public YdglXXI2(,) As Integer
    Public YdglXXI3(,,) As Integer
    Public YdglXXD(,) As Double
    Public YdglXXD2(,) As Double
    Public YdglXXD3(,,) As Double
    Public CHJXSH As Double
    Public CHJXSH2 As Double
    Public CJSKJ As Double
    Public hgbshu As Integer
    Public hgbwzzs As Integer 'hgb的数目
    Public ylkshu As Integer
    Public ylkcsR(,) As Double
    Public ylkcsI(,) As Integer
    Public hgbps() As Integer
    Public hgbcs(,) As Integer
    Public hgbwz() As Double
    Public chicunbz As Integer
    Public yylpqxshu As Integer
    Public htbl As Double
    Public yylpqxcsR() As Double
    Public yylpqxcsI() As Integer
    Public yylSTRB As String()
    '==================yylpcs=========================================
    Public YYLyylpmcsI As Integer(,)
    Public YYLjtcn As Integer(,)
    Public YYLJNC0() As Integer
    Public YYLJYYL() As Integer
    Public YYLyylSTR() As String
    Public YYLyylpmcsR As Double(,)
    Public YYLscip As Double(,)
    Public YYLscaa As Double(,)
    Public ShuChuKZ() As Integer
    Public IHNTBH() As String
    Public zfbhd() As Double
    Public YYLJC0 As Integer
    Public YYLJSIP As Integer
    Public YYLJGSY As Integer
    Public FQMXDYXXI(,) As Integer
    Public FQMXDYXXD(,) As Double
    Public LSDYXXI() As Integer
    Public LSDYXXD(,) As Double
    Public HXLCLXXD(,) As Double
    Public ZCHGJYXXI(,) As Integer
    Public ZCHGJYXXD(,) As Double
    Public HXLCLZS As Integer
    Public ZCHGJYZS As Integer
    Public JSFANGAN As Integer
    Public JFDJ_OpenSees As Integer
    Public JST0D As Integer
    Public FEIXIANXING As Integer
    Public ZIZHONG As Integer
    Public ShiYan As Integer
    Public LISANFA As Integer
    Public SHITIDYCC As Double
    Public SHITIDYCD As Double
    Public QMXHXFDSHU As Integer
    Public QMXHXFDJU As Double
    Public QMXHXFDJG As Double
    Public QMXHLJM As Integer(,) '供桥面墩子搜索用
    Public QMXHLJMB As Integer(,) '供桥面墩子搜索用
    Public ZLLDXJJD As Double
    '路线桥面索墩附屋荷载用，一个元素可有多个不同荷载
    Public HZGKZS As Integer
    Public HZGKXXS() As String
    Public JZZLS() As Integer
    Public QCHZS() As Integer
    Public JZZLXXD(,,) As Double
    Public JZZLXXI(,) As Integer
    Public QCHZXXD(,,) As Double
    Public QCHZXXI(,,) As Integer
    Public QCLXZS As Integer
    Public QCLXD(,) As Double
    Public QCLXI() As Integer
    Public xbj1() As Double, ybj1() As Double
    Public JMK2(,) As Integer '是否生成了单元，数组以节点号为排序号
    Public ZhenXingNumber As Integer, NodeNumber As Integer, NodeStructure As Integer, NodeQMX As Integer, Xyz(,) As Double
    Public KJLGJM As Integer
    Public KJLGXXI(,) As Integer
    Public KJLGXXSTR() As String
    Public KJLGXXD(,) As Double
    Public CDZS As Integer
    Public CedianXXD(,) As Double
    Public CedianXXI() As Integer
    Public CedianXXS() As String
    Public JFQYZS As Integer
    Public JFQYXXD(,) As Double
    Public JFQYXXS() As String
    Public XIANSHU As Integer
    Public JiemianTX(,) As Double
    '==========2D钢管=========
    Public JLBRB() As Integer '存储钢管实际号和形式号对应关系
    Public SXZB(,,) As Double '整体坐标系下截面5个形状点
    Public SXZB3(,,) As Double

    ''' <summary>
    ''' 删除单元，单元被标记为JEOR(j,6)=0
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub EleDel()
        ' Compaction is done in place: write index K never passes read index i, so each copy lands
        ' on a row that has already been read. The three loops must run in this order because the
        ' link loop reads SXZ rows at offset JE0 before JE0 is reset to the new element count.
        Dim i As Integer, J As Integer, K As Integer, JEOLD As Integer, JLBOLD As Integer, JCOLD As Integer
        Dim k2 As Integer

        K = 0
        ' The block boundaries are frozen here because FJED is decremented inside the loop, while
        ' the source rows must still be classified against the old sizes.
        JEDB = JED
        FJEDB = FJED
        For i = 1 To JE0
            ' A row is kept when its start stage is at or before JST0D and its end stage is later;
            ' for example, bounds 2 and 5 keep the row for JST0D equal to 2, 3 or 4.
            If JEOR(i, 10) <= JST0D And JEOR(i, 11) > JST0D Then
                K = K + 1
                For J = 1 To 5
                    JEOR(K, J) = JEOR(i, J)
                Next
                JEOR(K, 6) = 1
                For J = 1 To 8
                    SXZ(K, J) = SXZ(i, J)
                Next
                ' The target index uses the already-shrunk FJED, so trailing-block SSCL values
                ' close up together with their rows. Example: JED=10 and FJED=3, two of the three
                ' middle rows dropped so FJED=1; source row 14 is written to K=12, giving
                ' SSCL(1)=SSCL(1), and row 15 is written to K=13, giving SSCL(2)=SSCL(2).
                If i > JEDB + FJEDB Then SSCL(K - JED - FJED) = SSCL(i - JEDB - FJEDB)
            Else
                ' Every row in the first JEDB block advances K, so K equals i there and an
                ' inactive row keeps its own columns and SXZ data, flagged 0 rather than removed;
                ' later blocks therefore still start at JED+1.
                If i <= JEDB Then
                    K = K + 1
                    JEOR(K, 6) = 0
                End If
                ' Inactive rows in the middle and trailing blocks take no slot, so they are
                ' dropped and only the block counts change.
                If i > JEDB And i <= JEDB + FJEDB Then
                    FJED = FJED - 1
                End If
                If i > JEDB + FJEDB Then JSCB = JSCB - 1
            End If
        Next
        ' New element count; the link loop below places its SXZ rows right after it.
        JEOLD = K

        JLBOLD = JLB
        K = 0
        JSIP = 0
        For i = 1 To JLB
            If JLBR(i, 5) <= JST0D And JLBR(i, 6) > JST0D Then
                K = K + 1
                For J = 1 To 4
                    JLBR(K, J) = JLBR(i, J)
                Next
                For J = 1 To 8
                    ' Source link rows sit after the old JE0 and are moved to follow JEOLD,
                    ' closing the gap left by dropped element rows.
                    SXZ(JEOLD + K, J) = SXZ(JE0 + i, J)
                Next
            Else
                JLBOLD = JLBOLD - 1
            End If
        Next
        JLB = JLBOLD
        JE0 = JEOLD

        K = 0
        JCOLD = 0
        JSIP = 0
        For i = 1 To JC0
            ' The same stage-bracketing test as for elements, applied to each group.
            If JTCN(i, 7) <= JST0D And JTCN(i, 8) > JST0D Then
                K = K + 1
                JNC0(K) = JNC0(i)
                For J = 1 To 8
                    JTCN(K, J) = JTCN(i, J)
                Next
                For J = 1 To 2
                    yylpmcsI(K, J) = yylpmcsI(i, J)
                    yylpmcsR(K, J) = yylpmcsR(i, J)
                Next
                ' Copies the kept group's points from its old offset JCOLD to the running write
                ' position JSIP, so JSIP ends as the new total SCIP row count.
                For J = 1 To JNC0(K)
                    JSIP = JSIP + 1
                    For k2 = 1 To 5
                        SCIP(JSIP, k2) = SCIP(JCOLD + J, k2)
                    Next
                Next
            End If
            ' JCOLD advances for every group, kept or not, because it tracks positions in the old
            ' SCIP layout. Example: JNC0 = 3, 2, 4 with group 2 inactive: rows 1 to 3 stay, rows 6
            ' to 9 move to 4 to 7, JSIP=7 and JC0=2.
            JCOLD = JCOLD + JNC0(i)
        Next
        JC0 = K

    End Sub

    '==================================================================================================================================
    '     VB数组和C数组的行列下标相差1
    '
    ''' <summary>
    ''' 判断点是否在矩形内，就是2010版的Subroutine GEOJuxing也即quyu
    ''' </summary>
    ''' <param name="xy0">点的xy坐标</param>
    ''' <param name="xy">矩形的构成2*4，xy(0,j-1)，表示第j个点的X坐标，xy(1,j-1)，表示第j个点的Y坐标</param>
    ''' <returns>1——在矩形框内；0——点不在矩形框内</returns>
    ''' <remarks></remarks>
    Public Function QUYU4D(ByVal xy0() As Double, ByVal xy(,) As Double) As Boolean
        '      xy 在x,y平面内矩形四点坐标
        '      xy0坐标
        '      1——在矩形框内；0——点不在矩形框内
        Dim i As Integer, j2 As Integer, k As Integer
        ' XN collects where the polygon edges cross the line through the point; only the first two
        ' crossings are compared.
        Dim XN(4) As Double
        QUYU4D = False
        ' A point within WUCHA100 of any corner counts as inside without further tests.
        For i = 1 To 4
            If Distance2D(xy0(0), xy0(1), xy(i, 0), xy(i, 1)) < WUCHA100 Then
                QUYU4D = True
                Exit Function
            End If
        Next i

        ' Row 0 is set to corner 4 so the edge loop pairs i-1 with i and closes the shape from 4
        ' back to 1. Arrays are reference types, so the caller's row 0 is overwritten.
        xy(0, 0) = xy(4, 0)
        xy(0, 1) = xy(4, 1)
        ' The first pass scans the vertical line x=x0 and compares y values; the second pass swaps
        ' the axes.
        For j2 = 0 To 1
            k = 0
            For i = 1 To 4
                ' A product of zero or less means the edge spans the point's coordinate or touches
                ' it.
                If (xy(i - 1, j2) - xy0(j2)) * (xy(i, j2) - xy0(j2)) <= 0.0# Then
                    k = k + 1
                    ' Linear interpolation gives the other coordinate of the crossing. Example:
                    ' square (0,0),(10,0),(10,10),(0,10) with point (5,5): edges 1-2 and 3-4 cross
                    ' x=5 at y=0 and y=10.
                    XN(k) = xy(i, 1 - j2) + (xy0(j2) - xy(i, j2)) * (xy(i - 1, 1 - j2) - xy(i, 1 - j2)) / (xy(i - 1, j2) - xy(i, j2))
                End If
            Next i

            If k < 2 Then Exit Function
            ' The point is outside if both crossings lie on the same side of it, that is, if their
            ' product of offsets exceeds the tolerance. In the example, (0-5)*(10-5) = -25, so the
            ' test passes and the y pass follows.
            If (XN(1) - xy0(1 - j2)) * (XN(2) - xy0(1 - j2)) > WUCHA100 Then Exit Function
        Next j2

        QUYU4D = True

    End Function

    ''' <summary>
    ''' 判断点是否在矩形内，就是2010版的Subroutine QUYU
    ''' </summary>
    ''' <param name="x0">点的x坐标</param>
    ''' <param name="y0">点的y坐标</param>
    ''' <param name="x1">矩形第1个点的x坐标</param>
    ''' <param name="y1">矩形第1个点的y坐标</param>
    ''' <param name="x2"></param>
    ''' <param name="y2"></param>
    ''' <param name="x3"></param>
    ''' <param name="y3"></param>
    ''' <param name="x4"></param>
    ''' <param name="y4"></param>
    ''' <returns>1——在矩形框内；0——点不在矩形框内</returns>
    ''' <remarks></remarks>
    Public Function QUYU(ByVal x0 As Double, ByVal y0 As Double, ByVal x1 As Double, ByVal y1 As Double,
                         ByVal x2 As Double, ByVal y2 As Double, ByVal x3 As Double, ByVal y3 As Double,
                         ByVal x4 As Double, ByVal y4 As Double) As Boolean '2010版的Subroutine QUYU
        '将四点的xy坐标和点的坐标传入函数GEOJuxing
        '如果在矩形内，返回true
        Dim xy(4, 1) As Double
        ' Corners go into rows 1 to 4; row 0 is left for QUYU4D to fill with corner 4.
        Dim xy0(1) As Double
        xy(1, 0) = x1
        xy(1, 1) = y1
        xy(2, 0) = x2
        xy(2, 1) = y2
        xy(3, 0) = x3
        xy(3, 1) = y3
        xy(4, 0) = x4
        xy(4, 1) = y4
        xy0(0) = x0
        xy0(1) = y0
        QUYU = QUYU4D(xy0, xy)
    End Function

    ''' <summary>
    ''' 点到线的距离
    ''' </summary>
    ''' <param name="x0">点的x坐标</param>
    ''' <param name="y0">点的y坐标</param>
    ''' <param name="x1">线的第一个端点x坐标</param>
    ''' <param name="y1">线的第一个端点y坐标</param>
    ''' <param name="x2">线的第二个端点x坐标</param>
    ''' <param name="y2">线的第二个端点y坐标</param>
    ''' <returns>距离</returns>
    ''' <remarks></remarks>
    Public Function DianXianJu(ByVal x0 As Double, ByVal y0 As Double, ByVal x1 As Double, ByVal y1 As Double,
                               ByVal x2 As Double, ByVal y2 As Double) As Double
        '      x1,y1,x2,y2 为直线上点的坐标
        '      x0,y0为点的坐标
        'DianXianJu2      為線上返回垂足
        Dim k As Double
        Dim LeftHand As Double

        k = y2 - y1
        ' With k and this term the line reads k*x - (x2-x1)*y + LeftHand = 0, which both endpoints
        ' satisfy.
        LeftHand = y1 * (x2 - x1) - x1 * (y2 - y1)
        DianXianJu = Math.Sqrt(k * k + (x2 - x1) * (x2 - x1))
        ' If the two endpoints coincide there is no line, so the distance to the first endpoint is
        ' returned instead.
        If DianXianJu = 0 Then
            DianXianJu = Distance2D(x1, y1, x0, y0)
        Else
            ' Normalised line equation. Example: line (0,0)-(4,0), point (1,3): |0 - 4*3 + 0| / 4
            ' = 3.
            DianXianJu = Math.Abs(k * x0 - (x2 - x1) * y0 + LeftHand) / DianXianJu
        End If
    End Function

    ''' <summary>
    ''' 投影，为线上返回垂足
    ''' </summary>
    ''' <param name="x0">要投影的点的x坐标</param>
    ''' <param name="y0">要投影的点的y坐标</param>
    ''' <param name="x1">线第一个点的x坐标</param>
    ''' <param name="y1">线第一个点的y坐标</param>
    ''' <param name="x2">线第2个点的x坐标</param>
    ''' <param name="y2">线第2个点的y坐标</param>
    ''' <param name="X">垂足的x坐标</param>
    ''' <param name="Y">垂足的y坐标</param>
    ''' <returns>函数返回点到直线的距离</returns>
    ''' <remarks></remarks>
    Public Function DianXianJu2(ByVal x0 As Double, ByVal y0 As Double, ByVal x1 As Double, ByVal y1 As Double,
                                ByVal x2 As Double, ByVal y2 As Double, ByRef X As Double, ByRef Y As Double) As Double
        '      x1,y1,x2,y2 为直线上点的坐标,x0,y0为点的坐标
        '      Pcx,pcy为垂足坐标
        On Error Resume Next
        Dim k As Double, BZ As Double

        BZ = y2 - y1
        ' A rise below the absolute tolerance makes the line horizontal; the foot then lies
        ' directly below or above the point at y1.
        If Math.Abs(BZ) < WUCHA100 Then
            DianXianJu2 = Math.Abs(y0 - y1)
            Y = y1
            X = x0
            Exit Function
        End If
        k = x2 - x1
        ' A run below the tolerance is treated as vertical, with the foot at x1 and the point's
        ' own y.
        If Math.Abs(k) < WUCHA100 Then
            DianXianJu2 = Math.Abs(x0 - x1)
            Y = y0
            X = x1
            Exit Function
        End If
        BZ = (y2 - y1) / (x2 - x1)
        ' Solves the line y = y1 + BZ(X-x1) together with its perpendicular through the point, y =
        ' y0 - (X-x0)/BZ. Example: line (0,0)-(2,2), point (2,0): BZ=1, X=2/2=1, Y=1, and the
        ' distance is the square root of 2.
        X = (y0 - y1 + BZ * x1 + x0 / BZ) / (BZ + 1 / BZ)
        Y = y1 + BZ * (X - x1)
        DianXianJu2 = Distance2D(X, Y, x0, y0)
    End Function

    ''' <summary>
    ''' 三个数互换，老模具编程中的常用函数
    ''' </summary>
    ''' <param name="a1">第1个数</param>
    ''' <param name="a2">第2个数</param>
    ''' <param name="a3">第3个数</param>
    ''' <param name="b1">第1个数</param>
    ''' <param name="b2">第2个数</param>
    ''' <param name="b3">第3个数</param>
    ''' <remarks></remarks>
    Public Sub exchange3(ByRef a1 As Double, ByRef a2 As Double, ByRef a3 As Double, ByRef b1 As Double,
                         ByRef b2 As Double, ByRef b3 As Double) '将a1到a3三个数与b1到b3三个数互换

        ' In VB.NET the As clause applies to every name in the list, so all three temporaries are
        ' Double; copying the b values first lets the two triples swap without loss.
        Dim c1, c2, c3 As Double
        c1 = b1
        c2 = b2
        c3 = b3
        b1 = a1
        b2 = a2
        b3 = a3
        a1 = c1
        a2 = c2
        a3 = c3

    End Sub

    ''' <summary>
    ''' 求预应力筋的弯矩
    ''' </summary>
    ''' <param name="ip">预应力筋de号</param>
    ''' <returns>预应力筋号为ip处的弯矩M</returns>
    ''' <remarks></remarks>
    Public Function GetSCIP(ByVal ip As Integer) As Double
        '预应力筋处的弯矩
        Dim i As Integer, Y1 As Double, Y0 As Double
        ' With a zero JYYL entry, the stored column-3 value is returned as is and SXZ is not
        ' consulted.
        If JYYL(ip) = 0 Then
            GetSCIP = SCIP(ip, 3)
        Else
            For i = 1 To JED
                ' Looks for the first element among the first JED whose span between SXZ columns 1
                ' and 5 contains the point's x; at a shared end the lower-numbered element wins.
                If (SCIP(ip, 1) - SXZ(i, 1)) * (SCIP(ip, 1) - SXZ(i, 5)) <= 0 Then
                    Y1 = SXZ(i, 3) + (SCIP(ip, 1) - SXZ(i, 1)) / (SXZ(i, 5) - SXZ(i, 1)) * (SXZ(i, 7) - SXZ(i, 3))
                    Y0 = SXZ(i, 4) + (SCIP(ip, 1) - SXZ(i, 1)) / (SXZ(i, 5) - SXZ(i, 1)) * (SXZ(i, 8) - SXZ(i, 4))
                    ' Returns the interpolated column-3 value minus the interpolated column-4
                    ' value minus the point's own offset. Example: span 0 to 10, column 3 going
                    ' from 2 to 4, column 4 from 0 to 1, x=5 and offset 0.3: 3 - 0.5 - 0.3 = 2.2.
                    GetSCIP = Y1 - Y0 - SCIP(ip, 3)
                    Exit Function
                End If
            Next i
            ' Points before the first element or past the last use that end element, so the same
            ' formula extrapolates along its line.
            If SCIP(ip, 1) < SXZ(1, 1) Then i = 1
            If SCIP(ip, 1) > SXZ(JED, 5) Then i = JED
            Y1 = SXZ(i, 3) + (SCIP(ip, 1) - SXZ(i, 1)) / (SXZ(i, 5) - SXZ(i, 1)) * (SXZ(i, 7) - SXZ(i, 3))
            Y0 = SXZ(i, 4) + (SCIP(ip, 1) - SXZ(i, 1)) / (SXZ(i, 5) - SXZ(i, 1)) * (SXZ(i, 8) - SXZ(i, 4))
            GetSCIP = Y1 - Y0 - SCIP(ip, 3)
        End If

    End Function
End Module
