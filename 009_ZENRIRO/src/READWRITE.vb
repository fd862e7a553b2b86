' Holds the program's shared model state as public module fields (counts, index tables and
' coordinate or property arrays) and keeps a one-slot snapshot of a subset of them. BackupEle_ST
' copies the listed scalar counts and arrays into ELE_ST, allocating new arrays sized by those
' counts. RestoreEle_ST copies them back the same way, so a calculation that resizes or overwrites
' the live arrays can be undone. The calls must come in that order: restore reads only what the
' most recent backup stored, and each backup overwrites the one before.
Partial Module READWRITE
    Public LXJH As LuXianJiHeCanShu

    ''' <summary>
    ''' Mirrors the module fields of the same names. Every array is reallocated when filled, so the
    ''' snapshot never shares storage with the live arrays and a run may resize them without
    ''' disturbing the saved values.
    ''' </summary>
    Public Structure Element_Structure
        Dim JED As Integer
        Dim FJED As Integer
        Dim JE0 As Integer
        Dim JE1 As Integer
        Dim JSCB As Integer
        Dim JLB As Integer
        Dim JS0 As Integer
        Dim JBV0 As Integer
        Dim JM0 As Integer
        Dim JEOR(,) As Integer   '杆件起始结点码
        Dim SEG(,) As Double    '杆件号 x y z 刚度 截面积
        Dim FQMXDYXXI(,) As Integer '非圈梁单元信息 
        Dim LSDYXXI(,) As Integer '梁柱单元信息（非圈梁）
        ''' <summary>
        ''' Unlike most arrays here, JVS is sized and copied by its own Length rather than by one of
        ''' the count fields; QMXHLCL, QMXHLZH and SSCL follow the same rule.
        ''' </summary>
        Dim JVS() As Integer    '自由度数 单元信息（杆件信息）

        Dim QMXHLCL() As Integer
        Dim JLBR(,) As Integer
        Dim QMXHLZH() As Double
        Dim SSC(,) As Double


        Dim SXZ(,) As Double   '2014-9-13
        Dim SSCL() As Double  '2014-9-13

        Dim FQMXDYXXD(,) As Double
        Dim LSDYXXD(,) As Double
        '起始时存放，用于胶面积调整方案演示-------------------->
        Dim QMXHXFDSHU As Integer '缆索悬挂点数目；
        Dim QMXHXFDJU As Double '销钉的距离；
        Dim QMXHLZS As Integer
        Dim SHITIDYCC As Double
        '-------------------------------------------------<
    End Structure
    ''' <summary>
    ''' The only snapshot slot. A second BackupEle_ST call replaces its contents, so only the most
    ''' recent backup can be restored.
    ''' </summary>
    Public ELE_ST As Element_Structure
    ''' <summary>
    ''' Scalars are copied first, then each array that is not Nothing. The counted arrays use JM0,
    ''' JE0, FJED, JSCB, JLB, JBV0 and JE1 as upper bounds, so each live array must reach those
    ''' bounds or the copy throws IndexOutOfRangeException. A live array that is Nothing leaves the
    ''' matching snapshot field as the previous backup left it.
    ''' </summary>
    Public Sub BackupEle_ST()
        '需要备份的先前的数据：JEOR,SEG,FQMXDYXXI。LSDYXXI');变量有:JSCB,JE0,JED,FJED,JM0
        '迭代计算开始时，将计算尺寸的数据清零，令其不为零 的数据:
        ' JLBR,QMXHLCL,JVS,QMXHLZH,QMXHLZS,SSCB,JS0,JBV0,JE1,JSCB,JLB,JE0,JED,FJED,QMXHXFDSHU,QMXHXFDJU,SHITIDYCC,;
        ELE_ST.JED = JED
        ELE_ST.FJED = FJED
        ELE_ST.JE0 = JE0
        ELE_ST.JE1 = JE1
        ELE_ST.JSCB = JSCB
        ELE_ST.JLB = JLB
        ELE_ST.JS0 = JS0
        ELE_ST.JBV0 = JBV0
        ELE_ST.JM0 = JM0
        ELE_ST.QMXHLZS = QMXHLZS
        ELE_ST.QMXHXFDSHU = QMXHXFDSHU
        ELE_ST.QMXHXFDJU = QMXHXFDJU
        ELE_ST.SHITIDYCC = SHITIDYCC
        If Not SEG Is Nothing Then
            ' Only rows 1..JM0 and columns 1..5 are copied, so row 0 and column 0 of the snapshot
            ' stay zero. For example, JM0 = 3 gives a 4-by-6 array holding 15 copied values.
            ReDim ELE_ST.SEG(JM0, 5)
            For i = 1 To JM0
                For l = 1 To 5
                    ELE_ST.SEG(i, l) = SEG(i, l)
                Next
            Next
        End If

        If Not JEOR Is Nothing Then
            ' JEOR is copied in full, including row 0 and column 0: (JE0 + 1) rows by 7 columns.
            ReDim ELE_ST.JEOR(JE0, 6)
            For i = 0 To JE0
                For l = 0 To 6
                    ELE_ST.JEOR(i, l) = JEOR(i, l)
                Next
            Next
        End If

        If Not FQMXDYXXI Is Nothing Then
            ' Column 0 is skipped here, as it is for LSDYXXI, SXZ, FQMXDYXXD and LSDYXXD below, so
            ' that column is zero in the snapshot.
            ReDim ELE_ST.FQMXDYXXI(FJED, 3)
            For i = 0 To FJED
                For l = 1 To 3
                    ELE_ST.FQMXDYXXI(i, l) = FQMXDYXXI(i, l)
                Next
            Next
        End If

        If Not LSDYXXI Is Nothing Then
            ReDim ELE_ST.LSDYXXI(JSCB, 3)
            For i = 0 To JSCB
                For l = 1 To 3
                    ELE_ST.LSDYXXI(i, l) = LSDYXXI(i, l)
                Next
            Next
        End If

        If Not JVS Is Nothing Then
            ' Using Length - 1 as the upper bound keeps the same element count. A zero-length live
            ' array gives ReDim(-1), which yields an empty array in VB, and the loop then does
            ' nothing.
            ReDim ELE_ST.JVS(JVS.Length - 1)
            For i = 0 To JVS.Length - 1
                ELE_ST.JVS(i) = JVS(i)
            Next
        End If

        If Not QMXHLCL Is Nothing Then
            If Not QMXHLCL Is Nothing Then
                ReDim ELE_ST.QMXHLCL(QMXHLCL.Length - 1)
                For i = 0 To QMXHLCL.Length - 1
                    ELE_ST.QMXHLCL(i) = QMXHLCL(i)
                Next
            End If
        End If

        If Not JLBR Is Nothing Then
            ' JLBR is copied in full: rows 0..JLB by columns 0..7.
            ReDim ELE_ST.JLBR(JLB, 7)
            For i = 0 To JLB
                For l = 0 To 7
                    ELE_ST.JLBR(i, l) = JLBR(i, l)
                Next
            Next
        End If
        If Not QMXHLZH Is Nothing Then
            ReDim ELE_ST.QMXHLZH(QMXHLZH.Length - 1)
            For i = 0 To QMXHLZH.Length - 1
                ELE_ST.QMXHLZH(i) = QMXHLZH(i)
            Next
        End If

        If Not SSC Is Nothing Then
            ' SSC has a fixed first dimension 0..3, and JBV0 bounds the second dimension.
            ReDim ELE_ST.SSC(3, JBV0)
            For i = 0 To 3
                For l = 0 To JBV0
                    ELE_ST.SSC(i, l) = SSC(i, l)
                Next
            Next
        End If

        '2014-9-13
        If Not SXZ Is Nothing Then
            ReDim ELE_ST.SXZ(JE1, 8)
            For i = 0 To JE1
                For l = 1 To 8
                    ELE_ST.SXZ(i, l) = SXZ(i, l)
                Next
            Next
        End If
        '2014-9-13
        If Not SSCL Is Nothing Then
            ReDim ELE_ST.SSCL(SSCL.Length - 1)
            For i = 0 To SSCL.Length - 1
                ELE_ST.SSCL(i) = SSCL(i)
            Next
        End If

        If Not FQMXDYXXD Is Nothing Then
            ReDim ELE_ST.FQMXDYXXD(FJED, 2)
            For i = 0 To FJED
                For l = 1 To 2
                    ELE_ST.FQMXDYXXD(i, l) = FQMXDYXXD(i, l)
                Next
            Next
        End If

        If Not LSDYXXD Is Nothing Then
            ReDim ELE_ST.LSDYXXD(JSCB, 4)
            For i = 0 To JSCB
                For l = 1 To 4
                    ELE_ST.LSDYXXD(i, l) = LSDYXXD(i, l)
                Next
            Next
        End If
    End Sub

    Public Sub RestoreEle_ST()
        '需要恢复的先前的数据：JEOR,SEG,FQMXDYXXI。LSDYXXI
        '迭代计算完毕后，将计算尺寸的数据恢复为迭代计算开始前的数据
        ' JLBR,QMXHLCL,JVS,QMXHLZH,QMXHLZS,SSCB,JS0,JBV0,JE1,JSCB,JLB,JE0,JED,FJED,QMXHXFDSHU,QMXHXFDJU,SHITIDYCC
        JED = ELE_ST.JED
        FJED = ELE_ST.FJED
        JE0 = ELE_ST.JE0
        JE1 = ELE_ST.JE1
        JSCB = ELE_ST.JSCB
        JLB = ELE_ST.JLB
        JS0 = ELE_ST.JS0
        JBV0 = ELE_ST.JBV0
        ' JVS first points at the snapshot array itself. The ReDim further down then allocates a
        ' new array of the same length and refills it, so later writes to JVS leave ELE_ST.JVS
        ' intact. If the snapshot holds Nothing, JVS becomes Nothing and that block is skipped.
        JVS = ELE_ST.JVS
        JM0 = ELE_ST.JM0
        QMXHLZS = ELE_ST.QMXHLZS
        QMXHXFDSHU = ELE_ST.QMXHXFDSHU
        QMXHXFDJU = ELE_ST.QMXHXFDJU
        SHITIDYCC = ELE_ST.SHITIDYCC
        ' A snapshot array that is Nothing leaves the live array exactly as the run left it.
        ' Otherwise ReDim clears the array, and because the loops start at 1, row 0 and column 0
        ' of the restored SEG are zero.
        If Not ELE_ST.SEG Is Nothing Then
            ReDim SEG(JM0, 5)
            For i = 1 To JM0
                For l = 1 To 5
                    SEG(i, l) = ELE_ST.SEG(i, l)
                Next
            Next
        End If

        If Not ELE_ST.JEOR Is Nothing Then
            ReDim JEOR(JE0, 6)
            For i = 0 To JE0
                For l = 0 To 6
                    JEOR(i, l) = ELE_ST.JEOR(i, l)
                Next
            Next
        End If

        If Not ELE_ST.FQMXDYXXI Is Nothing Then
            ' Column 0 of the restored FQMXDYXXI is zero even if the live array had values there,
            ' because ReDim clears it and the loop starts at column 1.
            ReDim FQMXDYXXI(FJED, 3)
            For i = 0 To FJED
                For l = 1 To 3
                    FQMXDYXXI(i, l) = ELE_ST.FQMXDYXXI(i, l)
                Next
            Next
        End If

        If Not ELE_ST.LSDYXXI Is Nothing Then
            ReDim LSDYXXI(JSCB, 3)
            For i = 0 To JSCB
                For l = 1 To 3
                    LSDYXXI(i, l) = ELE_ST.LSDYXXI(i, l)
                Next
            Next
        End If

        If Not ELE_ST.JVS Is Nothing Then
            ReDim JVS(JVS.Length - 1)
            For i = 0 To JVS.Length - 1
                JVS(i) = ELE_ST.JVS(i)
            Next
        End If

        If Not ELE_ST.QMXHLCL Is Nothing Then
            ' The backup's length sets how many entries are copied back, whatever the iterative
            ' run left in the live QMXHLCL.
            If Not ELE_ST.QMXHLCL Is Nothing Then
                ReDim QMXHLCL(ELE_ST.QMXHLCL.Length - 1)
                For i = 0 To ELE_ST.QMXHLCL.Length - 1
                    QMXHLCL(i) = ELE_ST.QMXHLCL(i)
                Next
            End If
        End If

        If Not ELE_ST.JLBR Is Nothing Then
            ReDim JLBR(JLB, 7)
            For i = 0 To JLB
                For l = 0 To 7
                    JLBR(i, l) = ELE_ST.JLBR(i, l)
                Next
            Next
        End If
        If Not ELE_ST.QMXHLZH Is Nothing Then
            ' The length comes from the backup, so the live QMXHLZH returns to its saved size;
            ' SSCL below follows the same rule.
            ReDim QMXHLZH(ELE_ST.QMXHLZH.Length - 1)
            For i = 0 To ELE_ST.QMXHLZH.Length - 1
                QMXHLZH(i) = ELE_ST.QMXHLZH(i)
            Next
        End If

        If Not ELE_ST.SSC Is Nothing Then
            ' SSC is rebuilt as 4 rows by (JBV0 + 1) columns using the JBV0 value restored above.
            ReDim SSC(3, JBV0)
            For i = 0 To 3
                For l = 0 To JBV0
                    SSC(i, l) = ELE_ST.SSC(i, l)
                Next
            Next
        End If

        '2014-9-13
        If Not ELE_ST.SXZ Is Nothing Then
            ' SXZ is rebuilt with JE1 + 1 rows; only columns 1..8 receive values.
            ReDim SXZ(JE1, 8)
            For i = 0 To JE1
                For l = 1 To 8
                    SXZ(i, l) = ELE_ST.SXZ(i, l)
                Next
            Next
        End If
        '2014-9-13
        If Not ELE_ST.SSCL Is Nothing Then
            ReDim SSCL(ELE_ST.SSCL.Length - 1)
            For i = 0 To ELE_ST.SSCL.Length - 1
                SSCL(i) = ELE_ST.SSCL(i)
            Next
        End If

        If Not ELE_ST.FQMXDYXXD Is Nothing Then
            ' FQMXDYXXD and LSDYXXD below use the restored FJED and JSCB, so they line up row for
            ' row with FQMXDYXXI and LSDYXXI.
            ReDim FQMXDYXXD(FJED, 2)
            For i = 0 To FJED
                For l = 1 To 2
                    FQMXDYXXD(i, l) = ELE_ST.FQMXDYXXD(i, l)
                Next
            Next
        End If

        If Not ELE_ST.LSDYXXD Is Nothing Then
            ReDim LSDYXXD(JSCB, 4)
            For i = 0 To JSCB
                For l = 1 To 4
                    LSDYXXD(i, l) = ELE_ST.LSDYXXD(i, l)
                Next
            Next
        End If
    End Sub

    Public DESCRIB As String
    Public filename As String
    Public SAVEFILENAME As String
    Public yylSTR() As String
    Public version As String
    Public OUTPath As String

    Public JBGN As Integer   '数据文件中不同数据块起始标记常数（从-1开始直到-15）
    Public JEND As Integer
    Public JECL As Integer
    Public JGAQDJ As Integer
    Public JSQFF As Integer '1，粒子群，2,单纯型法
    Public JSTUB As Integer
    Public JSYF As Integer
    Public JHZB As Integer
    Public JHZE As Integer
    Public JGXS As Integer
    Public JXGF As Integer
    Public JPRC As Integer
    ''' <summary>
    ''' Sets the last row of JEOR in the snapshot copies.
    ''' </summary>
    Public JE0 As Integer
    ''' <summary>
    ''' Sets the last row of JLBR in the snapshot copies.
    ''' </summary>
    Public JLB As Integer
    Public JL0 As Integer
    ''' <summary>
    ''' Saved and restored with the snapshot, but it bounds none of the copied arrays.
    ''' </summary>
    Public JED As Integer
    ''' <summary>
    ''' Sets the last row of both FQMXDYXXI and FQMXDYXXD in the snapshot copies.
    ''' </summary>
    Public FJED As Integer
    Public JS0 As Integer
    ''' <summary>
    ''' Sets the last row of SEG in the snapshot copies; row 0 is never copied.
    ''' </summary>
    Public JM0 As Integer
    Public JST0 As Integer
    Public JCO0 As Integer
    Public JC0 As Integer
    Public JCV0 As Integer
    ''' <summary>
    ''' In VB the bound 6 gives seven elements, indexed 0..6.
    ''' </summary>
    Public WDZYXS(6) As Double
    Public JGSY As Integer
    Public JSIP As Integer
    Public JCS As Integer
    Public JAUTO As Integer
    Public JNL0 As Integer
    Public JLD0 As Integer
    Public JVET As Integer
    ''' <summary>
    ''' Sets the last row of LSDYXXI and LSDYXXD in the snapshot copies.
    ''' </summary>
    Public JSCB As Integer
    Public JSDWZ As Integer '08-11.14.-配筋规则
    ''' <summary>
    ''' Sets the last row of SXZ in the snapshot copies.
    ''' </summary>
    Public JE1 As Integer
    Public JSZS As Integer
    Public JFBS As Integer
    Public JQPZS As Integer
    Public JYDS As Integer
    Public JNNT As Integer
    ''' <summary>
    ''' Sets the upper bound of the second dimension of SSC in the snapshot copies.
    ''' </summary>
    Public JBV0 As Integer
    Public JSZ1 As Integer
    Public JBD1 As Integer
    Public JRY1 As Integer
    Public JQQ1 As Integer
    Public JNTV As Integer
    Public JDRD As Integer
    Public JC0S As Integer
    ''' <summary>
    ''' The bound 23 gives 24 elements, indexed 0..23.
    ''' </summary>
    Public JOUT(23) As Integer
    ''' <summary>
    ''' The bound 5 gives six elements, indexed 0..5.
    ''' </summary>
    Public JPQ(5) As Integer
    Public ZhenXingNumber As Integer
    Public ZZM As Double '总的输入地震波的次数，将用于Newton
    Public YXXJZBC As Double '有限性计算中的有限性字变长度均分的段数
    Public YXXJZQD As Double '有限性字的起点
    Public YXXJZZD As Double '有限性字的终点
    Public ZZAQXS As Double '防倒塌安全系数，目前设定可取值是1.1和1.2。

    Public SXYYLI(,) As Integer '受影响弹模的杆件组整数数组
    Public SXYYLD(,) As Double  '数据
    Public QCHZXS As Double '弯矩合成系数
    Public RQHZXS As Double '弯矩合成系数

    ''' <summary>
    ''' Must reach at least (JE0, 6) when BackupEle_ST runs, because all of those elements are read.
    ''' </summary>
    Public JEOR(,) As Integer '杆件起始结点码
    Public JLBR(,) As Integer '检测杆件号
    ''' <summary>
    ''' Copied by its own length, so no count field needs to agree with it.
    ''' </summary>
    Public JVS() As Integer '自由度数
    Public JTCN(,) As Integer '检测单元，线，点属性码
    Public JNC0() As Integer
    Public JTST(,) As Integer
    Public JTST1() As Integer
    Public PCMType() As Integer
    Public JTPQ(,) As Integer '检测面墙号
    Public JTPSTR() As String
    Public JTPSTR2(,) As String
    Public JNR() As Integer
    Public JNQ(,) As Integer
    Public JQPS() As Integer
    Public JNT() As Integer
    ''' <summary>
    ''' In VB.NET the As clause applies to both names, so JEBE and JEBEB are both two-dimensional
    ''' Integer arrays.
    ''' </summary>
    Public JEBE(,), JEBEB(,) As Integer   '单元基本与非基本参数
    Public JNCO(,) As Integer
    Public JYYL() As Integer '1-Refer to Young Modulus Partition

    Public JNDL0() As Integer '单元附加动力自由度数
    ''' <summary>
    ''' BackupEle_ST reads rows 0..3, so the first bound must be at least 3.
    ''' </summary>
    Public SSC(,) As Double
    Public SBC(,) As Double
    Public HNTLQ() As Integer
    ''' <summary>
    ''' Only columns 1..8 take part in the snapshot.
    ''' </summary>
    Public SXZ(,) As Double
    ''' <summary>
    ''' Only columns 1..5 take part in the snapshot.
    ''' </summary>
    Public SEG(,) As Double
    Public HNTBH() As Integer
    Public SCIP(,) As Double  '角点体力分配系数
    Public STCN(,) As Double
    Public SCIPB(,) As Double
    Public yylpmcsR(,) As Double
    Public SCAA(,) As Double
    Public STCS(,) As Double
    Public SRYFP1(,) As Double
    Public SLF(,) As Double
    Public STP2(,) As Double
    Public sttb(,) As Double
    Public SXET1() As Double
    Public SETA1(,) As Double
    Public SPXS(,) As Double
    Public SDPQ() As Double
    ''' <summary>
    ''' Copied by length, like JVS.
    ''' </summary>
    Public SSCL() As Double
    Public SSCL2(,) As Double
    Public SLT() As Double
    Public SDKD() As Double
    Public STP1(,) As Double
    Public SEX1(,) As Double
    Public GDHNTSS(,,) As Double
    Public SLF1(,) As Double
    Public GDHNTTM(,) As Integer
    Public SSCB(,) As Double    '移动后的单元坐标

    '**************************************************************************//////////////////////////
    Public JVSB() As Integer  '单元对应的自由度数组

    '********************** 有限性选项***************<

    Public FQMXDYXXI(,) As Integer '非缆索单元有限性信息，存放单元号（离散节点情形下）以及端点号，及其所在钢拱圈（某带斜率圆周）号
    ''' <summary>
    ''' Only columns 1..2 take part in the snapshot.
    ''' </summary>
    Public FQMXDYXXD(,) As Double '非缆索单元有限性信息，存放端点到中心结点距离
    Public LSDYXXI(,) As Integer '梁柱单元有限性信息，存放单元号（离散节点情形下）以及端点号，及其所在钢拱圈号
    ''' <summary>
    ''' Only columns 1..4 take part in the snapshot.
    ''' </summary>
    Public LSDYXXD(,) As Double '梁柱单元有限性信息，存放端点到中心结点距离

    Public HXLCLXXD(,) As Double '横向联系梁长度信息
    Public HXLCLZS As Integer '横向联系梁长度总数

    Public ZCHGJYXXI(,) As Integer '支撑杆件有限性信息，存放杆件号，两端与梁端或节点联接的索的距离长度，联接形式（1,索-索；2,索-节点；3,节点-节点）
    Public ZCHGJYXXD(,) As Double
    Public ZCHGJYZS As Integer

    '*********************************************>>
    Public JSFANGAN As Integer '迭代方案码
    Public JFDJ_OpenSees As Integer '使用非单纯形法计算得到的杆和支座的节点力
    Public JST0D As Integer    '使用渐近简化模型
    Public FEIXIANXING As Integer '处理非线性模型
    Public ZIZHONG As Integer '处理自重
    Public ShiYan As Integer
    '缆索相关参数
    Public QMXLISANFA As Integer '1 离散节点,0,连续节点
    Public LISANFA As Integer    '1-离散节点, 0连续节点
    ''' <summary>
    ''' Saved and restored with the snapshot, together with QMXHXFDSHU and QMXHXFDJU.
    ''' </summary>
    Public SHITIDYCC As Double '实体杆件单元长度(m)处理单元划分有关
    Public SHITIDYCD As Double
    Public CHJXSH As Double '参考截面面积(m^2)
    Public QMXHXFDSHU As Integer  '缆索悬挂点数目；
    Public QMXHXFDJU As Double '销钉的距离；
    Public QMXHXFDJG As Double
    Public QMXHLZS As Integer '每根缆索的理想索力
    ''' <summary>
    ''' Saved and restored by length, so its size after a restore is the size at the last backup.
    ''' </summary>
    Public QMXHLZH() As Double  '理想索力数组
    ''' <summary>
    ''' Saved and restored by length, so the count of entries comes back along with their values.
    ''' </summary>
    Public QMXHLCL() As Integer 'INTEGER(QMXHLZS+1) '每根缆索去被设计为一个绳索杆件单元

    '***********************快接连杆（螺母）数据文件读入参数>>************************
    Public ZLLDXJJD As Double = 90.0 '快接联结端到计算中所用截面积所在处，两端由(BE-DH)/2，得到点
    Public KJLGJM As Integer '快接连杆 接头模式，1-塞头（全截面），2.螺母（空心），3-半螺母（非全截面）
    Public KJLGXXI(,) As Integer '快接连杆信息-整数，数组下标，第一维：(节点-单元段),第二维：（1,节点号，2,-元段方向号）0）快接连杆 名称编号
    Public KJLGXXSTR() As String '快接连杆信息-字符,数组下标：（快接连杆 名称编号）,1-1单元编号（如'1-1'）
    Public KJLGXXD(,) As Double '快接连杆信息-浮点，第一维：(节点-单元段),第二维：（0,截面积，1,计算刚度，2,尺寸DH, 3-DM1中径, 4-DM2中径, 5-HBd1 方形螺母高度）
    Public HZGKZS As Integer '后张孔洞总数
    Public HZGK As Integer '后张孔是否存在(存在为1，不存在为0)
    Public HZGKXXS() As String
    '***********************快接连杆（螺母）数据文件读入参数<<************************


    '整体结构某截面起点到荷载数组JZZLXXD
    '(1,预加力1，2，环锚压力，3，锚杆索力，4，配筋面积，5，构件截面面积，6，砼用量长度，7，螺母钢筋面积为整体刚度，8：（尺寸
    '  ，压筋,面积/长度，9（空间尺寸），10：（尺寸,空心截面积），11：（尺寸，砼面积），12：（尺寸，钢筋横截面积*长度），
    'JZZLXXD(i,12),13:尺寸,拉杆面积和，14:荷载，中索锚面积和(表压力），15:中索荷载面积和
    Public JZZLS() As Integer '1根预应力钢筋的段数
    ''' <summary>
    ''' A three-dimensional array, as are QCHZXXD and QCHZXXI below.
    ''' </summary>
    Public JZZLXXD(,,) As Double
    Public JZZLXXI(,) As Integer

    Public QCHZS() As Integer
    Public QCHZXXD(,,) As Double
    Public QCHZXXI(,,) As Integer

    '隧道衬砌力学-数据文件输入读入参数（悬链线位置 及端点支反力等>>=================
    Public QCLXZS As Integer '悬链线总数
    Public QCLXD(,) As Double '悬链线信息-0,起点位置；1-框架结构顶部已知水平力；2-左边已知垂直力（可为负值）；3-右边已知垂直力（可为负值）；
    Public QCLXI() As Integer '悬链线信息-0,起点所在框架结构顶部编号；1-左边已知垂直力所直线编号（0-不施加；1-1号直线,2-2号直线）；2-右边已知垂直力所在直线编号（0-不施加；1-1号直线,2-2号直线）；
    Public CDZS As Integer '存在垂度的总数
    Public CedianXXD(,) As Double
    Public CedianXXI() As Integer
    Public CedianXXS() As String
    '0_Ce起点支座；1-Ce,距离起点的距离，3-DY=(0)；4-杆件方向码；5-起点布置螺栓，6-终点布置螺栓(1-有；0-无）；7-驱动方向
    '     8~10 旋转的力、、驱动时候感觉不出来、、自身的刚度上加上值、、
    '     ；11~13 轴心受力；14~16，弯矩；垂度点的尺寸大小
    '     ；17~19 受力类型；20~22 弹性模量；23~25 线膨胀系数；26～28 杆件的材料密度（主体、配重、填料）
    '电梯井箱体式有限性信息，存放非梁柱单元号以及端点号，及其所在电梯井箱体号；第二维数组元素 0-8，0-电梯井箱体有限性钢筋号；1-电梯井箱体中心水平坐标；2-3-两侧中间点水平坐标；4-5-两侧中间点距离A点距离；6～  电梯井箱体中心线垂直所在杆件号
    Public JFQYZS As Integer
    Public JFQYXXD(,) As Double
    Public JFQYXXS() As String
    '=====================================隧道衬砌力学<<

    Public Mypic_Path As String = My.Computer.FileSystem.SpecialDirectories.MyPictures '设置Mypic_Path路径，方便存在结果

End Module
