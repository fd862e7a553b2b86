' Writes the in-memory model held in module-level variables out to an already-open file number F
' as a .G10 text data file, section by section in a fixed order. Most sections start with a count
' that is written first and then used as the loop bound for the rows that follow, so a reader must
' consume the sections in exactly this order. Several counts are not stored anywhere but summed
' here from earlier arrays while they are written, and later blocks use those totals as their row
' counts. Any runtime error before the tail section jumps to ErrHD, which leaves the file ending
' at whatever was written last.
Imports System.Drawing.Color
Imports Microsoft.Office.Interop
Imports Infragistics.Win.UltraWinTabbedMdi
Imports System.Data.OleDb
Module lineandface
    Public Sub WRITEG10(ByRef F As Integer)
        On Error GoTo ErrHD
        Dim J, JN, I, J1 As Integer
        Dim JJ As Integer

        '-----------------------------------------------------------------------
        '目的：写数据文件(*.G10)
        '-----------------------------------------------------------------------
        If JE0 < 1 Then Exit Sub

        ' DESCRIB is shortened in place, so the global itself loses its dash suffix for all later
        ' users. With J = 6 from kNstr, Mid keeps the first four characters.
        If InStr(DESCRIB, "—") Then
            J = kNstr(DESCRIB, "—")
            DESCRIB = Mid(DESCRIB, 1, J - 2)
        End If

        PrintLine(F, filename)
        PrintLine(F, DESCRIB & "——GQJS ")
        PrintLine(F, JBGN)
        PrintLine(F, JEND)
        PrintLine(F, JGXS)
        PrintLine(F, JXGF) '自应力荷载否？
        PrintLine(F, JSYF)
        PrintLine(F, JSQFF)
        PrintLine(F, JPRC)
        PrintLine(F, JGAQDJ)
        PrintLine(F, ZZM)
        PrintLine(F, YXXJZBC)
        PrintLine(F, YXXJZQD)
        PrintLine(F, YXXJZZD)
        ' A constant 1 is written here regardless of state.
        PrintLine(F, 1) '是否输围带压力
        PrintLine(F, ZZAQXS) '安全系数

        ' All 23 control entries go on one line, separated by print zones, and PrintLine(F) then
        ' ends that line.
        For I = 1 To 23
            Print(F, JOUT(I)) '控制输出项目
        Next I
        PrintLine(F)

        PrintLine(F, LXJH.dxdzs)

        For I = 1 To LXJH.dxdzs
            PrintLine(F, LXJH.xzh(I), LXJH.zgc(I), LXJH.rbj(I))
        Next I

        ' These eight counts size the blocks that follow: JE0 for JEOR and SXZ, JED for SBC, JSCB
        ' for SSCL2, JLB for JLBR, JS0 for JVS, JM0 for the material rows, JC0 for JTCN, and JGSY
        ' for SCAA.
        PrintLine(F, JED, JSCB, JE0, JLB, JS0, JM0, JC0, JGSY)

        For I = 1 To JE0
            For J = 0 To 17
                Print(F, JEOR(I, J))
            Next J
            PrintLine(F)
        Next I

        For I = 1 To JE0  '2006-10-20
            For J = 1 To 8
                Print(F, SXZ(I, J))
            Next J
            PrintLine(F)
        Next I

        For I = 1 To JED
            PrintLine(F, SBC(I, 1), SBC(I, 2), SBC(I, 3), SBC(I, 4))
        Next I

        If JSCB > 0 Then
            For I = 1 To JSCB
                PrintLine(F, SSCL2(I, 1), SSCL2(I, 2), SSCL2(I, 3))
            Next I
        End If

        For I = 1 To JLB
            For J = 0 To 7 '2006-10-20
                Print(F, JLBR(I, J))
            Next J
            ' SXZ rows after JE0 belong to the JLB rows. Their columns are written in the order 1,
            ' 3, 4, 2, not in index order.
            Print(F, SXZ(JE0 + I, 1)) '2006-10-20
            Print(F, SXZ(JE0 + I, 3)) '2006-10-20
            Print(F, SXZ(JE0 + I, 4)) '2006-10-20
            Print(F, SXZ(JE0 + I, 2)) '2006-10-20
            PrintLine(F)
        Next I

        ' JBV0 is the total of the JVS entries and becomes the SSC row count. For example, JVS =
        ' 2, 3 gives 5 SSC lines. SSC is indexed with the row as its second subscript.
        JBV0 = 0
        For I = 1 To JS0
            Print(F, JVS(I))
            JBV0 = JBV0 + JVS(I)
        Next

        PrintLine(F) '2006-10-20
        For J = 1 To JBV0
            PrintLine(F, SSC(1, J), SSC(2, J), SSC(3, J))
        Next J


        For I = 1 To JM0
            Print(F, HNTBH(I))
            For J = 1 To 5
                Print(F, SEG(I, J))
            Next J
            For J = 1 To 4
                Print(F, STCS(I, J))
            Next J
            Print(F, STCS(I, 5))
            Print(F, HNTLQ(I))
            PrintLine(F)
        Next I

        ' This block is written only when control item 12 equals 4. With STCS(I,1) = 3, JN = 2 and
        ' three groups are written. A value of 0 gives JN = -1, so the loop writes nothing.
        If JOUT(12) = 4 Then
            For I = 1 To JM0
                JN = CInt(STCS(I, 1)) - 1 '第 I 号荷载工况的迁移位置数
                For J = 0 To JN
                    Print(F, GDHNTTM(I, J))
                    Print(F, GDHNTSS(I, 0, J))
                    Print(F, GDHNTSS(I, 1, J))
                    Print(F, GDHNTSS(I, 2, J))
                Next J
            Next I
        End If

        For I = 1 To JC0
            For J = 0 To 8
                Print(F, JTCN(I, J))
            Next J
            Print(F, yylpmcsR(I, 0))
            Print(F, yylpmcsR(I, 1))
            Print(F, yylpmcsR(I, 2))
            Print(F, yylSTR(I))

            PrintLine(F)
        Next I

        ' JSIP totals JNC0 over all JC0 entries. It sets how many SCIP/JYYL lines follow.
        JSIP = 0
        For I = 1 To JC0
            PrintLine(F, JNC0(I))
            JSIP = JSIP + JNC0(I)
        Next I

        For J = 1 To JSIP
            For J1 = 1 To 4
                Print(F, SCIP(J, J1))
            Next J1
            Print(F, JYYL(J))
            PrintLine(F)
        Next J

        For I = 1 To JGSY
            For J = 1 To 4
                Print(F, SCAA(I, J))
            Next J
            For J = 5 To 12
                Print(F, SCAA(I, J))
            Next J
            Print(F, PCMType(I)) '特殊荷载工况预应力钢梁PC型号
            PrintLine(F)
        Next I

        ' JST0 entries are written as JST0 - 1 full rows, followed by JTST1(JST0) alone on its own
        ' line. SLT is included only when JXGF is 0.
        PrintLine(F, JST0)
        For I = 1 To JST0 - 1
            Print(F, JTST1(I))
            If JXGF = 0 Then Print(F, SLT(I))
            Print(F, ShuChuKZ(I)) '2006-10-23
            Print(F, JTPSTR(I)) '2006-10-22
            PrintLine(F)
        Next I
        PrintLine(F, JTST1(JST0))

        PrintLine(F, YdglZS) '预推支反力(影响线) ZhiFanLi_YXX
        For I = 1 To YdglZS
            For J = 1 To 5
                Print(F, YdglXXD(I, J))
            Next J
            For J = 1 To 3
                Print(F, YdglXXI(I, J))
            Next J
            PrintLine(F)
        Next I
        For I = 1 To YdglZS
            ' The inner row count is YdglXXI(I,1), which was already written in the block above,
            ' so a reader knows it before reaching these rows.
            For J = 1 To YdglXXI(I, 1)
                Print(F, YdglXXI2(I, J))
                Print(F, YdglXXD2(I, J))
                For J1 = 1 To 4
                    Print(F, YdglXXI3(I, J, J1))
                    Print(F, YdglXXD3(I, J, J1))
                Next J1
                PrintLine(F)
            Next J
        Next I

        ' Each of the four totals starts as a column sum of JTPQ and then adds a later list. JSZ1
        ' also adds JNR, JBD1 adds JNQ column 1, JRY1 adds JNQ column 2, and JQQ1 adds JQPS. For
        ' example, JTPQ column 1 summing to 3 plus JNR summing to 2 gives 5 STP1 rows.
        JSZ1 = 0
        JBD1 = 0 '2014-9-12
        JRY1 = 0
        JQQ1 = 0
        For I = 1 To JST0 - 1
            PrintLine(F, JTPQ(I, 1), JTPQ(I, 2), JTPQ(I, 3), JTPQ(I, 4))
            JSZ1 = JSZ1 + JTPQ(I, 1)
            JBD1 = JBD1 + JTPQ(I, 2) '2014-9-12
            JRY1 = JRY1 + JTPQ(I, 3)
            JQQ1 = JQQ1 + JTPQ(I, 4)
        Next I
        PrintLine(F, JSZS)
        For I = 1 To JSZS
            PrintLine(F, JNR(I))
            JSZ1 = JSZ1 + JNR(I)
        Next I

        PrintLine(F, JFBS) '2014-9-12
        ' All of JNQ's first column is written before any of its second column.
        For I = 1 To JFBS
            PrintLine(F, JNQ(I, 1))
            JBD1 = JBD1 + JNQ(I, 1)
        Next I
        For I = 1 To JFBS
            PrintLine(F, JNQ(I, 2))
            JRY1 = JRY1 + JNQ(I, 2)
        Next I

        PrintLine(F, JQPZS)
        For I = 1 To JQPZS
            PrintLine(F, JQPS(I))
            JQQ1 = JQQ1 + JQPS(I)
        Next I

        PrintLine(F, JYDS)
        ' The counts form a two-level chain. JNNT, the sum of JNT, sizes JEBE, and JNTV, the sum
        ' of JEBE column 3, sizes sttb.
        JNNT = 0
        JNTV = 0
        For I = 1 To JYDS
            PrintLine(F, JNT(I))
            JNNT = JNNT + JNT(I)
        Next I

        For J = 1 To JNNT
            PrintLine(F, JEBE(J, 1), JEBE(J, 2), JEBE(J, 3))
            JNTV = JNTV + JEBE(J, 3)
        Next J

        For J = 1 To JNTV
            PrintLine(F, sttb(J, 1), sttb(J, 2))
        Next J

        For J = 1 To JSZ1
            For JJ = 1 To 5
                Print(F, STP1(J, JJ)) '2006-10-20
            Next JJ
            PrintLine(F)
        Next J

        '2014-9-12
        For J = 1 To JBD1
            PrintLine(F, SEX1(J, 1), SEX1(J, 2))
        Next J

        For J = 1 To JRY1 '2006-10-20
            For JJ = 1 To 5
                Print(F, SRYFP1(J, JJ)) '2006-10-20
            Next JJ
            PrintLine(F)
        Next J

        For J = 1 To JQQ1
            For JJ = 1 To 4
                Print(F, SLF1(J, JJ))
            Next JJ
            PrintLine(F)
        Next J

        PrintLine(F, JPQ(1), JPQ(2), JPQ(3), JPQ(4), JPQ(5))

        ' The 13 SDPQ values exist in the file only when JPQ(1) is 30. JPQ(3) separately sets the
        ' number of SPXS pairs.
        If JPQ(1) = 30 Then
            For I = 1 To 13
                Print(F, SDPQ(I))
            Next I
            PrintLine(F)
        End If

        If JPQ(3) > 0 Then
            For I = 1 To JPQ(3)
                PrintLine(F, SPXS(1, I), SPXS(2, I))
            Next I
        End If

        PrintLine(F, JVET)
        For J = 1 To JVET
            For J1 = 1 To 6
                Print(F, SETA1(J, J1))
            Next J1
            PrintLine(F)
        Next J

        PrintLine(F, JLD0)

        ' With JLD0 = 0 only the count line is written, with no empty follow-up line.
        If JLD0 > 0 Then
            For I = 1 To JLD0
                Print(F, JNDL0(I))
            Next I
            PrintLine(F)
        End If

        PrintLine(F, JCO0)
        For I = 1 To JCO0
            For J = 1 To 17
                Print(F, JNCO(I, J))
            Next J
            PrintLine(F)
        Next I

        PrintLine(F, LISANFA, JMWGLX, JSFANGAN, SolidGJ, ZhenXingNumber)
        PrintLine(F, SHITIDYCC, SHITIDYCD)
        PrintLine(F, CHJXSH, CHJXSH2, CJSKJ)
        ' The span check runs after CJSKJ is already written. The sub then returns normally, not
        ' through ErrHD, so the file stops after this line.
        If CJSKJ > 999 Then
            MsgBox("计算跨径 > 999m，本系统无法计算！ ", , "桥梁荷载试验分析系统——BLT")
            Exit Sub
        End If
        PrintLine(F, DAOJIAOCC, QMXHXFDSHU)
        PrintLine(F, QMXHXFDJU, ZLLDXJJD)

        PrintLine(F, LXJH.jdzs) '平曲线导线点数
        ' Values below 2 or above 99 stop writing here in the same way, after the count line has
        ' been written.
        If LXJH.jdzs < 2 Or LXJH.jdzs > 99 Then
            MsgBox("桥面平曲线导线点数 > 999 或 < 2，本系统无法计算！ ", , "桥梁荷载试验分析系统——BLT")
            Exit Sub
        End If
        For I = 1 To LXJH.jdzs
            PrintLine(F, LXJH.x(I), LXJH.y(I), LXJH.R(I), LXJH.A1(I), LXJH.A2(I))
        Next

        ' QMXHLJM uses JED rows, the same count as SBC.
        For I = 1 To JED
            PrintLine(F, QMXHLJM(I, 0), QMXHLJM(I, 1))
        Next
        '----------------2016-9-23 桥面系新增--------------------------
        For I = 1 To FJED
            PrintLine(F, FQMXDYXXI(I, 1), FQMXDYXXI(I, 2), FQMXDYXXD(I, 1), FQMXDYXXD(I, 2)) '行车时自应力影响计算，要用到2016-11-10
        Next
        For I = 1 To JSCB
            Print(F, LSDYXXI(I))
            For J = 1 To 4
                Print(F, LSDYXXD(I, J))
            Next
            PrintLine(F)
        Next
        PrintLine(F, ZCHGJYZS)
        For I = 1 To ZCHGJYZS
            For J = 0 To 2
                Print(F, ZCHGJYXXI(I, J))
            Next
            For J = 0 To 5
                Print(F, ZCHGJYXXD(I, J))
            Next
            PrintLine(F)
        Next
        PrintLine(F, KJLGJM)
        For I = 1 To KJLGJM
            ' Several values passed to one Print call are separated by print zones, just like
            ' separate calls.
            Print(F, KJLGXXI(I, 0), KJLGXXI(I, 1), KJLGXXI(I, 2))
            For J = 0 To 11
                Print(F, KJLGXXD(I, J))
            Next

            Print(F, KJLGXXSTR(I))

            PrintLine(F)
        Next

        '----------------2016-9-23 桥面系新增--------------------------
        PrintLine(F, 0) '应力测点沿杆件长度分布竖琴图
        PrintLine(F, 0) '控制截面内力图
        PrintLine(F, 0)

        ' From here on, a failing statement is skipped instead of reaching ErrHD, so the tail is
        ' written as far as it can be.
        On Error Resume Next
        ' Index 0 of JZZLS and QCHZS is reused as the running total of entries 1 to JST0. It is
        ' reset on each call.
        JZZLS(0) = 0
        QCHZS(0) = 0
        For J = 1 To JST0
            PrintLine(F, JZZLS(J), QCHZS(J))
            PrintLine(F, DrawJieduanXXS(J))
            JZZLS(0) = JZZLS(0) + JZZLS(J)
            QCHZS(0) = QCHZS(0) + QCHZS(J)
        Next J
        ' The file closes with the numbers 1 to 10, each on its own line.
        For J = 1 To 10
            PrintLine(F, J)
        Next

        Exit Sub
' An error before the tail section lands here. The file keeps only the lines written up to the
' failing statement, and the message tells the user to check the data.
ErrHD:
        PROSTOP()
        MsgBox("备份文件时出错,请检查数据！", , "桥梁荷载试验分析系统——BLT")
    End Sub

End Module
