' Compares the load effect of a bridge test with design values, using influence lines. HZJS1 and
' HZJS add up the effect of the test loads at the chosen section: distributed loads, type-3
' concentrated loads and vehicles of up to five axles. Each load is weighted by the YXXCZ ordinate
' of the line held in J1, xbj1 and ybj1, and the sum is divided by design values to give ratios.
' HZJS1 writes these ratios to the HZXLJG grid. When the governing ratio lies between XLBZ and
' XLBZ1, HZJS opens GQJSD1.TMP and calls YZJS1 for each element under the vehicles. YZJS1 rebuilds
' the line for that element from the file, and its tiao result decides whether the search goes on.
Option Strict Off
Option Explicit On

Imports System.Runtime.Serialization.Formatters.Binary
Imports Microsoft.Win32
Imports System.Math
Imports System.Data.OleDb


Partial Public Class HZ
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Read at column 1 for rows 1 to SJHZLXS, one row per design load type, and used by HZJS1 as
    ''' the divisor of each ratio.
    ''' </summary>
    Dim SJJSZ(,) As Single '设计静力试验值
    ''' <summary>
    ''' Reset to 0 when HZJS starts its element search; set to the element number at which YZJS1
    ''' first reports a ratio of 1.05 or more.
    ''' </summary>
    Dim CXDY As Integer '沿桥纵向移动的单元
    ''' <summary>
    ''' Set False by HZJS before its element loop and True only by the error handler of YZJS1, which
    ''' has already closed the file; HZJS then leaves the loop.
    ''' </summary>
    Dim YZJS1CW As Boolean
    ''' <summary>
    ''' HZJS1 fills one row per design load type: the load name, the test effect and the design
    ''' value (each with the unit text picked by JTST column 4), and their ratio to three decimals.
    ''' </summary>
    Friend WithEvents HZXLJG As System.Windows.Forms.DataGridView

    ''' <summary>
    ''' Returns False at once when Sjhzjs1 fails, and True at the end. Under On Error Resume Next a
    ''' failing statement is skipped rather than ending the function, so True does not show that
    ''' every row was written.
    ''' </summary>
    Private Function HZJS1() As Boolean
        On Error Resume Next
        Dim h As Integer, tz As String
        HZJS1 = False
        If Sjhzjs1() = False Then Exit Function
        Dim AYXX As Single, yxxj As Single
        Dim yxxd As Single, yxxj2 As Single 'yxxj1测试截面位置，yxxj为某一集中荷载作用截面位置，yxxd控制断面位置
        Dim yxxfxx As Integer, ci As Integer, Side As String
        Dim yxxx As Single 'yxxx影响线的方向
        Dim zuo As Single, you As Single '截面的左右边缘
        Dim yxxy As Single, yxxy2 As Single 'yxxy1为某一集中荷载对应于yxxj下的影响线竖标值，yxxy2为另一个的
        Dim yxxy3(4) As Single, i As Integer, kjmax As Integer
        Dim qjyxxd As Single, qjyxxj As Single, qjfxx As Integer, qjyxxf As Double
        Dim yxxj1 As Single, jzd3(), qcd3() As Single
        Dim nten As Single, qten As Single, mten As Single
        Dim yzzl As Single
        Dim jdzt As Integer, nqzuo As Single, nqyou As Single
        Dim qqzuo As Single, qqyou As Single, mqzuo As Single
        Dim mqyou As Single, qcws As Integer
        Dim qczl As Single, qcch As Single
        Dim hzxls As Integer, k As Integer, qcfx As Integer
        Dim moveN As Single, moveV As Single, moveM As Single
        Dim maxN As Single, N As Single, V As Single
        Dim MINV As Single, M As Single, mminm As Single
        Dim maxV As Single, maxM As Single, wenjian1 As String
        Dim lx1 As Byte, lx2 As Byte, ls1 As Integer, ls2 As Integer
        Dim names(3) As String, pathname As String, NUM As Integer
        Dim z1 As Single, szhuangtai As Integer, z2 As Single
        Dim Y1 As Single, Y2 As Single
        Dim x0 As Single, y0 As Single, zyxxj As Single
        N = 0
        V = 0
        M = 0
        AYXX = 0
        '*************************************************************************
        '先计算集中力及梁自重的静活载静活载内力
        '*************************************************************************

        For ci = 1 To JBHZZS(HZGK)
            ' kjmax takes the sign that lets the loop walk from the first end to the second, even
            ' when the second is smaller; with equal ends the -1 step still runs the body once.
            If JBHZXXD(ci, 1, HZGK) < JBHZXXD(ci, 2, HZGK) Then
                kjmax = 1
            Else
                kjmax = -1
            End If
            ' Samples the line at every whole unit along the distributed load. From 2 to 5 gives
            ' positions 2, 3, 4 and 5, each weighted by the size of column 3 minus column 4 and by
            ' the negated column 0 value.
            For yxxj = JBHZXXD(ci, 1, HZGK) To JBHZXXD(ci, 2, HZGK) Step kjmax
                AYXX = AYXX + YXXCZ(J1, yxxj, xbj1, ybj1) * Abs(JBHZXXD(ci, 3, HZGK) - JBHZXXD(ci, 4, HZGK)) * (-JBHZXXD(ci, 0, HZGK))
            Next
        Next
        ' Only concentrated loads with type code 3 are counted; the position comes from column 0
        ' and the value from column 3, negated as for distributed loads.
        For ci = 1 To JZZLS(HZGK)
            If JZZLXXI(ci, HZGK) = 3 Then
                zyxxj = JZZLXXD(ci, 0, HZGK)
                AYXX = AYXX + YXXCZ(J1, zyxxj, xbj1, ybj1) * (-JZZLXXD(ci, 3, HZGK))
            End If
        Next

        For ci = 1 To QCHZS(HZGK)
            ' The first axle stands at the vehicle's column 1 position, and later axles are placed
            ' from it.
            yxxj = QCHZXXD(ci, 1, HZGK)

            For k = 1 To 5
                If k > 1 Then
                    ' Axle k lies at the previous axle plus the QCLXD column 2k-1 spacing times
                    ' the vehicle's column 2 setting, so a setting of -1 lays the axles out
                    ' backwards. For example, start 10, spacing 3 and setting 1 put axle 2 at 13.
                    yxxj = yxxj + QCHZXXI(ci, 2, HZGK) * QCLXD(QCHZXXI(ci, 1, HZGK), 2 * k - 1)
                End If
                ' An axle whose weight (column 2k) is zero adds nothing, but the position has
                ' still moved on, so the later axles keep their spacing.
                If Abs(QCLXD(QCHZXXI(ci, 1, HZGK), 2 * k)) > 0.0# Then
                    yxxy = YXXCZ(J1, yxxj, xbj1, ybj1)
                    AYXX = AYXX + yxxy * QCLXD(QCHZXXI(ci, 1, HZGK), 2 * k)
                End If
            Next
        Next
        ' Unit codes 3 and 4 scale the sum by 0.001 before it is stored and shown; the same code
        ' chooses the unit text next to the numbers.
        If JTST(HZGK, 4) = 3 Or JTST(HZGK, 4) = 4 Then AYXX = CSng(0.001 * AYXX)
        SYHZ(HZGK) = AYXX
        HZXLJG.RowCount = SJHZLXS
        ' The ratio uses the scaled sum and keeps its sign: a test effect of 85 against a design
        ' value of 100 shows 0.850.
        For i = 1 To SJHZLXS
            '****************************************************************
            '设计荷载
            '****************************************************************
            HZXL = AYXX / SJJSZ(i, 1)
            SetText(HZXLJG, i, 0, SJHZZR(HZGK, i))
            SetText(HZXLJG, i, 1, (Format(SYHZ(HZGK), "0.00") + JTPSTR2(2, JTST(HZGK, 4))))
            SetText(HZXLJG, i, 2, (Format(SJJSZ(i, 1), "0.00") + JTPSTR2(2, JTST(HZGK, 4))))
            SetText(HZXLJG, i, 3, Format(HZXL, "0.000"))

        Next

        HZJS1 = True
    End Function


    ''' <summary>
    ''' Computes the test effect the same way as HZJS1 but without the grid, and stores each type's
    ''' ratio in HHZXL. When the governing ratio lies strictly between XLBZ and XLBZ1, it searches
    ''' along the bridge for an element whose effect reaches the design extreme. tiao holds the
    ''' outcome for later code.
    ''' </summary>
    Private Sub HZJS()
        On Error Resume Next
        Dim hfzz As Single, h As Integer, tz As String
        Dim AYXX As Single, yxxj As Single, xgrz As Single
        Dim yxxd As Single, yxxj2 As Single 'yxxj1测试截面位置，yxxj为某一集中荷载作用截面位置，yxxd控制断面位置
        Dim yxxfxx As Integer, ci As Integer, Side As String
        Dim yxxx As Single 'yxxx影响线的方向
        Dim zuo As Single, you As Single '截面的左右边缘
        Dim yxxy As Single, yxxy2 As Single 'yxxy1为某一集中荷载对应于yxxj下的影响線竖标值，yxxy2为另一个的
        Dim yxxy3(4) As Single, i As Integer, kjmax As Integer
        Dim qjyxxd As Single, qjyxxj As Single, qjfxx As Integer, qjyxxf As Double
        Dim yxxj1 As Single, jzd3(), qcd3() As Single
        Dim nten As Single, qten As Single, mten As Single
        Dim yzzl As Single
        Dim jdzt As Integer, nqzuo As Single, nqyou As Single
        Dim qqzuo As Single, qqyou As Single, mqzuo As Single
        Dim mqyou As Single, qcws As Integer
        Dim qczl As Single, qcch As Single
        Dim hzxls As Integer, k As Integer, qcfx As Integer
        Dim moveN As Single, moveV As Single, moveM As Single
        Dim maxN As Single, N As Single, V As Single
        Dim MINV As Single, M As Single, mminm As Single
        Dim maxV As Single, maxM As Single, wenjian1 As String
        Dim lx1 As Byte, lx2 As Byte, ls1 As Integer, ls2 As Integer
        Dim names(3) As String, pathname As String, NUM As Integer
        Dim z1 As Single, szhuangtai As Integer, z2 As Single
        Dim Y1 As Single, Y2 As Single
        Dim x0 As Single, y0 As Single, zyxxj As Single
        Dim jd1 As Integer, jd2 As Integer, jd3 As Integer, jd4 As Integer, j As Integer
        N = 0
        V = 0
        M = 0
        AYXX = 0
        ' Clears the influence-line table; YZJS1 sizes it again from J1 before filling it.
        ReDim weiyiduan(J1, 3)
        '*************************************************************************
        '先计算集中力及梁自重的静活载静活载内力
        '*************************************************************************

        For ci = 1 To JBHZZS(HZGK)
            ' The three sums below match HZJS1 and YZJS1 term for term, so a change to how a load
            ' is counted has to be made in all three.
            If JBHZXXD(ci, 1, HZGK) < JBHZXXD(ci, 2, HZGK) Then
                kjmax = 1
            Else
                kjmax = -1
            End If
            For yxxj = JBHZXXD(ci, 1, HZGK) To JBHZXXD(ci, 2, HZGK) Step kjmax
                AYXX = AYXX + YXXCZ(J1, yxxj, xbj1, ybj1) * Abs(JBHZXXD(ci, 3, HZGK) - JBHZXXD(ci, 4, HZGK)) * (-JBHZXXD(ci, 0, HZGK))
            Next
        Next
        For ci = 1 To JZZLS(HZGK)
            If JZZLXXI(ci, HZGK) = 3 Then
                zyxxj = JZZLXXD(ci, 0, HZGK)
                AYXX = AYXX + YXXCZ(J1, zyxxj, xbj1, ybj1) * (-JZZLXXD(ci, 3, HZGK))
            End If
        Next

        For ci = 1 To QCHZS(HZGK)
            yxxj = QCHZXXD(ci, 1, HZGK)

            For k = 1 To 5
                If k > 1 Then
                    yxxj = yxxj + QCHZXXI(ci, 2, HZGK) * QCLXD(QCHZXXI(ci, 1, HZGK), 2 * k - 1)
                End If
                If Abs(QCLXD(QCHZXXI(ci, 1, HZGK), 2 * k)) > 0.0# Then
                    yxxy = YXXCZ(J1, yxxj, xbj1, ybj1)
                    AYXX = AYXX + yxxy * QCLXD(QCHZXXI(ci, 1, HZGK), 2 * k)
                End If
            Next
        Next

        SYHZ(HZGK) = AYXX
        ' Unlike HZJS1, the 0.001 scaling is applied to the stored SYHZ, and all the ratios below
        ' are taken from SYHZ.
        If JTST(HZGK, 4) = 3 Or JTST(HZGK, 4) = 4 Then SYHZ(HZGK) = CSng(0.001 * SYHZ(HZGK))
        For i = 1 To SJHZLXS
            '****************************************************************
            '设计荷载的内力
            '****************************************************************
            If Abs(SJHZZ(HZGK, i)) > Abs(xgrz) Then
                xgrz = SJHZZ(HZGK, i)
                hzlxa(HZGK) = i
            End If
            ' The per-type ratio ignores sign: a test effect of -90 against a design value of 100
            ' stores 0.9.
            HZXL = Abs(SYHZ(HZGK) / SJHZZ(HZGK, i))
            HHZXL(HZGK, i) = HZXL
        Next
        HZXL = CSng(Abs(SYHZ(HZGK) / xgrz))
        ' Only a governing ratio strictly between XLBZ and XLBZ1 starts the element search; any
        ' other value leaves tiao False and returns.
        If HZXL > XLBZ(HZGK) Then
            If HZXL < XLBZ1(HZGK) Then
                ' tiao starts True, so it is still True after the loop if no element in range is
                ' tried.
                tiao = True
                CXDY = 0
                ' JTST columns 1 to 4 are saved because the loop overwrites them for each element
                ' and YZJS1 sets column 4 to 0; every exit path below restores them.
                jd1 = JTST(HZGK, 1)
                jd2 = JTST(HZGK, 2)
                jd3 = JTST(HZGK, 3)
                jd4 = JTST(HZGK, 4)
                ' z1 and z2 become the smallest and largest vehicle start positions; the 10000 and
                ' -10000 starting values expect positions inside that range.
                z1 = 10000
                z2 = -10000
                For i = 1 To QCHZS(HZGK)
                    If QCHZXXD(i, 1, HZGK) < z1 Then z1 = QCHZXXD(i, 1, HZGK)
                    If QCHZXXD(i, 1, HZGK) > z2 Then z2 = QCHZXXD(i, 1, HZGK)
                Next
                ' Y1 and Y2 widen to the nearest SXZ column 1 values of elements JE0+1 to JE0+JLB
                ' at or before z1 and at or after z2; if none is found they stay at z1 and z2.
                ' Vehicles at 12 and 30 with values 0, 10, 20, 30 and 40 give Y1 = 10 and Y2 = 30.
                Y1 = z1
                Y2 = z2
                x0 = 10000
                y0 = 10000
                For i = 1 To JLB
                    If SXZ(JE0 + i, 1) <= z1 Then
                        If (z1 - SXZ(JE0 + i, 1)) < x0 Then Y1 = SXZ(JE0 + i, 1) : x0 = z1 - SXZ(JE0 + i, 1)
                    End If
                    If SXZ(JE0 + i, 1) >= z2 Then
                        If SXZ(JE0 + i, 1) - z2 < y0 Then Y2 = SXZ(JE0 + i, 1) : y0 = SXZ(JE0 + i, 1) - z2
                    End If

                Next
                ls1 = FreeFile()
                ReDim names(3)
                wenjian1 = Mypic_Path + "\ElmeBex.bmp"  '将建出文件的位置改在了"Mypic_Path"中
                ' The folder is read from the Compatibility / WINHR_DATA entry, with the file
                ' under Mypic_Path given to GetPrivateFileString; all four names use it, but only
                ' the .TMP name is opened here.
                pathname = GetPrivateFileString("Compatibility", "WINHR_DATA", wenjian1)
                names(0) = pathname + "GQJSD1.INP"
                names(1) = pathname + "GQJSD1.TMP"
                names(2) = pathname + "GQJSD1.YXX"
                names(3) = pathname + "GQJSD1.TXT"
                ' The file is opened once and never rewound, so each YZJS1 call reads on from
                ' where the previous one stopped. An element's block is found only if it comes
                ' after the block of the element tried before it.
                FileOpen(ls1, names(1), OpenMode.Input)
                YZJS1CW = False
                For j = 2 To JED
                    ' Tries only elements whose column 5 value is at least Y1 and whose column 1
                    ' value is at most Y2, so that their column 1 to column 5 range overlaps Y1 to
                    ' Y2.
                    If SXZ(j, 5) >= Y1 And SXZ(j, 1) <= Y2 Then
                        DQDANYUAN = j
                        ' The section under test becomes element j, with column 1 cleared and
                        ' column 3 set to 1, before YZJS1 reads its line.
                        JTST(HZGK, 1) = 0
                        JTST(HZGK, 2) = DQDANYUAN
                        JTST(HZGK, 3) = 1
                        ' Passes the governing design type from hzlxa and the open file number;
                        ' YZJS1 sets tiao and may set YZJS1CW.
                        YZJS1(HZGK, hzlxa(HZGK), ls1)
                        If YZJS1CW Then Exit For
                        ' tiao False means this element reached a ratio of 1.05. The search stops
                        ' here, records the element in CXDY and passes the restored section
                        ' settings to SYhzjs.
                        If tiao = False Then
                            CXDY = j
                            JTST(HZGK, 1) = jd1
                            JTST(HZGK, 2) = jd2
                            JTST(HZGK, 3) = jd3
                            JTST(HZGK, 4) = jd4
                            ' If SYhzjs fails, the file is closed and the sub returns early; JTST
                            ' has already been restored just above.
                            If SYhzjs() = False Then
                                FileClose(ls1)
                                Exit Sub
                            Else
                                Exit For
                            End If
                        End If
                    End If
                Next
                ' Reached after a normal end of the loop, after the YZJS1CW exit and after a
                ' successful SYhzjs, so the file is closed and JTST restored on all three paths.
                Dim fls(0) As Integer
                fls(0) = ls1
                FileClose(fls)
                JTST(HZGK, 1) = jd1
                JTST(HZGK, 2) = jd2
                JTST(HZGK, 3) = jd3
                JTST(HZGK, 4) = jd4
                Exit Sub
            Else
                tiao = False
            End If
        Else
            tiao = False
        End If
    End Sub

    ''' <summary>
    ''' ding selects the load case that is summed, hzlxa1 the design load type whose extremes are
    ''' read, and f an open input file placed before this element's block. The influence line is
    ''' left in weiyiduan, xbj1 and ybj1. The largest absolute N, Q and M ordinates go to Nmax, Qmax
    ''' and Mmax, with their rows in NI, Qi and Mi. tiao is True when the effect stays under 1.05 of
    ''' the design extreme or no comparison can be made.
    ''' </summary>
    Private Sub YZJS1(ByVal ding As Integer, ByVal hzlxa1 As Integer, ByVal f As Integer)
        Dim xl1 As Single
        On Error GoTo 1

        Dim AYXX As Single, yxxj As Single, A(2) As Single, aa(2) As Single
        Dim kjmax As Integer, ci As Integer, tz As String, yxxf As Single
        Dim k As Integer, guannian As Long, yxxy As Single, zyxxj As Single
        Dim xbj2() As Single, ybj2() As Single, Y2 As Integer, X2 As Integer, Qian2 As Single

        ' Sized by the J1 of the previous line; if this element's line has more rows, the index
        ' error jumps to label 1.
        ReDim weiyiduan(J1, 3)
        ' Column 4 is forced to 0, so the line below is rebuilt from column 3 of weiyiduan.
        JTST(HZGK, 4) = 0
        Nmax = 0
        Qmax = 0
        Mmax = 0
        Node_yxx = 0
        Do While Not EOF(f)
            tz = LineInput(f)
            ' After this header, the second line holds the element number in its first 10
            ' characters and another number in characters 13 to 16; only a value of 1 or less
            ' there is read.
            If InStr(tz, "********* 内  力  影  响  线") > 0 Then
                tz = LineInput(f)
                tz = LineInput(f)
                Y2 = Mid(tz, 1, 10)
                ' Blocks for other elements are passed over, and the search for the next header
                ' goes on.
                If Y2 = DQDANYUAN Then
                    X2 = Mid(tz, 13, 4)
                    If X2 <= 1 Then
                        '*****将影响线的值存在到weiyiduan数组里****************************************
                        tz = LineInput(f)
                        ci = 0
                        ' Row 0 stays zero from the ReDim, so reading starts at row 1. It stops
                        ' after the first row whose position is within 0.005 of YXXJZZD or past
                        ' it; with YXXJZZD 40, a row at 39.996 ends the table.
                        Do While weiyiduan(ci, 0) < YXXJZZD - 0.005F
                            ci = ci + 1
                            k = IREAD(f) '跳过单元号的读取
                            weiyiduan(ci, 0) = RREAD(f)
                            weiyiduan(ci, 1) = RREAD(f)
                            weiyiduan(ci, 2) = RREAD(f)
                            weiyiduan(ci, 3) = RREAD(f)
                            'weiyiduan为车的行驶位置，N\Q\M都是车在该区域时的内力值
                            Qian2 = RREADLN(f) '单元的长度
                            ' N, Q and M are divided by the element length only when it is
                            ' positive; a zero or negative length leaves them as read.
                            If Qian2 > 0 Then
                                weiyiduan(ci, 1) = weiyiduan(ci, 1) / Qian2
                                weiyiduan(ci, 2) = weiyiduan(ci, 2) / Qian2
                                weiyiduan(ci, 3) = weiyiduan(ci, 3) / Qian2
                            End If

                            '*****求取影响线的最大轴力Nmax**************************************
                            If Abs(weiyiduan(ci, 1)) > Nmax Then
                                Nmax = Abs(weiyiduan(ci, 1))
                                NI = ci
                            End If
                            '*****求取影响线的最大剪力Qmax**************************************
                            If Abs(weiyiduan(ci, 2)) > Qmax Then
                                Qmax = Abs(weiyiduan(ci, 2))
                                Qi = ci
                            End If
                            '*****求取影响线的最大弯矩Mmax**************************************
                            If Abs(weiyiduan(ci, 3)) > Mmax Then
                                Mmax = Abs(weiyiduan(ci, 3))
                                Mi = ci
                            End If

                        Loop
                        Node_yxx = ci
                        ' For element numbers above JE0 the column 1 values are replaced by column
                        ' 2 for every row, including row 0; Nmax and NI still come from the values
                        ' before the swap.
                        If Y2 > JE0 Then
                            For X2 = 0 To ci
                                weiyiduan(X2, 1) = weiyiduan(X2, 2)
                            Next X2
                        End If
                        '*********************************************************************

                        '*****求取车在该单元时（位置归一化数组之内）该截面的N、Q、M等内力*****
                        k = 0
                        Do While Not EOF(f)
                            tz = LineInput(f)
                            ' Each following line is tested at character 16 against the block
                            ' label of the governing design type; a line that does not match jumps
                            ' to label 2, and the next line is read.
                            Select Case SJHZZR(HZGK, hzlxa1)


                                Case "步道人群荷载"
                                    ' A block counts only when its JPQ entry is above 0. The two
                                    ' lines after the label are skipped, then three pairs of lines
                                    ' give six values from characters 50 and 52, kept as the
                                    ' largest in A(1) and the smallest in A(2). Because A starts
                                    ' at 0, A(1) is never below 0 and A(2) never above 0.
                                    If Mid(tz, 16, 6) = "步道人群荷载" And JPQ(5) > 0 Then
                                        tz = LineInput(f)
                                        tz = LineInput(f)
                                        k = k + 1
                                        For ci = 1 To 3
                                            tz = LineInput(f)
                                            yxxy = Mid(tz, 50, 15)
                                            If A(1) < yxxy Then A(1) = yxxy
                                            If A(2) > yxxy Then A(2) = yxxy
                                            tz = LineInput(f)
                                            yxxy = Mid(tz, 52, 15)
                                            If A(1) < yxxy Then A(1) = yxxy
                                            If A(2) > yxxy Then A(2) = yxxy
                                        Next ci
                                        Exit Do
                                    Else
                                        GoTo 2
                                    End If
                                ' The remaining single cases differ only in the label, its length
                                ' and the JPQ index checked.
                                Case "汽车荷载"
                                    If Mid(tz, 16, 4) = "汽车荷载" And JPQ(1) > 0 Then
                                        tz = LineInput(f)
                                        tz = LineInput(f)
                                        k = k + 1
                                        For ci = 1 To 3
                                            tz = LineInput(f)
                                            yxxy = Mid(tz, 50, 15)
                                            If A(1) < yxxy Then A(1) = yxxy
                                            If A(2) > yxxy Then A(2) = yxxy
                                            tz = LineInput(f)
                                            yxxy = Mid(tz, 52, 15)
                                            If A(1) < yxxy Then A(1) = yxxy
                                            If A(2) > yxxy Then A(2) = yxxy
                                        Next ci
                                        Exit Do
                                    Else
                                        GoTo 2
                                    End If
                                Case "挂车荷载"
                                    If Mid(tz, 16, 4) = "挂车荷载" And JPQ(2) > 0 Then
                                        tz = LineInput(f)
                                        tz = LineInput(f)
                                        k = k + 1
                                        For ci = 1 To 3
                                            tz = LineInput(f)
                                            yxxy = Mid(tz, 50, 15)
                                            If A(1) < yxxy Then A(1) = yxxy
                                            If A(2) > yxxy Then A(2) = yxxy
                                            tz = LineInput(f)
                                            yxxy = Mid(tz, 52, 15)
                                            If A(1) < yxxy Then A(1) = yxxy
                                            If A(2) > yxxy Then A(2) = yxxy
                                        Next ci
                                        Exit Do
                                    Else
                                        GoTo 2
                                    End If

                                Case "特种车荷载"
                                    If Mid(tz, 16, 5) = "特种车荷载" And JPQ(3) > 0 Then
                                        tz = LineInput(f)
                                        tz = LineInput(f)
                                        k = k + 1
                                        For ci = 1 To 3
                                            tz = LineInput(f)
                                            yxxy = Mid(tz, 50, 15)
                                            If A(1) < yxxy Then A(1) = yxxy
                                            If A(2) > yxxy Then A(2) = yxxy
                                            tz = LineInput(f)
                                            yxxy = Mid(tz, 52, 15)
                                            If A(1) < yxxy Then A(1) = yxxy
                                            If A(2) > yxxy Then A(2) = yxxy
                                        Next ci
                                        Exit Do
                                    Else
                                        GoTo 2
                                    End If
                                Case "满布人群荷载"
                                    If Mid(tz, 16, 6) = "满布人群荷载" And JPQ(4) > 0 Then
                                        tz = LineInput(f)
                                        tz = LineInput(f)
                                        k = k + 1
                                        For ci = 1 To 3
                                            tz = LineInput(f)
                                            yxxy = Mid(tz, 50, 15)
                                            If A(1) < yxxy Then A(1) = yxxy
                                            If A(2) > yxxy Then A(2) = yxxy
                                            tz = LineInput(f)
                                            yxxy = Mid(tz, 52, 15)
                                            If A(1) < yxxy Then A(1) = yxxy
                                            If A(2) > yxxy Then A(2) = yxxy
                                        Next ci
                                        Exit Do
                                    Else
                                        GoTo 2
                                    End If

                                Case "步道人群荷载+汽车荷载"
                                    ' The combined type reads the 步道人群荷载 block into A without
                                    ' leaving the loop, then keeps reading until the 汽车荷载 block,
                                    ' whose extremes go to aa; the two are added after the loops.
                                    If Mid(tz, 16, 6) = "步道人群荷载" And JPQ(5) > 0 Then
                                        tz = LineInput(f)

                                        tz = LineInput(f)
                                        k = k + 1
                                        For ci = 1 To 3
                                            tz = LineInput(f)
                                            yxxy = Mid(tz, 50, 15)
                                            If A(1) < yxxy Then A(1) = yxxy
                                            If A(2) > yxxy Then A(2) = yxxy
                                            tz = LineInput(f)
                                            yxxy = Mid(tz, 52, 15)
                                            If A(1) < yxxy Then A(1) = yxxy
                                            If A(2) > yxxy Then A(2) = yxxy
                                        Next ci

                                    End If
                                    ' Right after the 步道人群荷载 block, this tests the last line that
                                    ' block read; when it does not match, label 2 moves the search
                                    ' on to the next line.
                                    If Mid(tz, 16, 4) = "汽车荷载" And JPQ(1) > 0 Then
                                        tz = LineInput(f)
                                        tz = LineInput(f)

                                        k = k + 1
                                        For ci = 1 To 3
                                            tz = LineInput(f)
                                            yxxy = Mid(tz, 50, 15)
                                            If aa(1) < yxxy Then aa(1) = yxxy
                                            If aa(2) > yxxy Then aa(2) = yxxy
                                            tz = LineInput(f)
                                            yxxy = Mid(tz, 52, 15)
                                            If aa(1) < yxxy Then aa(1) = yxxy
                                            If aa(2) > yxxy Then aa(2) = yxxy
                                        Next ci
                                        Exit Do
                                    Else
                                        GoTo 2
                                    End If
                            End Select
2:
                        Loop
                        ' Only this element's block is used; the rest of the file is left unread
                        ' for the next call.
                        Exit Do
                    End If
                End If
            End If
        Loop
        ' aa stays 0 except for the combined type, so only that type changes here. Maxima of 3 and
        ' 5 give A(1) = 8.
        A(1) = A(1) + aa(1)
        A(2) = A(2) + aa(2)

        '***********************************************************************
        '求取所有纵梁的的静活载内力

        '------- 求取所有纵梁单元的内力------------------------

        J1 = Node_yxx + 1
        ' J1 is a class field, so every call to YZJS1 sets it to the number of rows read, and the
        ' next ReDim of weiyiduan, here or in HZJS, uses that size. xbj1 and ybj1 are the arrays HZJS1 and
        ' HZJS pass to YXXCZ, so this rebuilt line replaces theirs. Points 1 to J1 come from
        ' weiyiduan rows 0 to J1 - 1, and indexes 0 and J1 + 1 stay zero.
        ReDim xbj1(J1 + 1), ybj1(J1 + 1)
        ' Column 4 of JTST chooses the ordinate: 0 takes column 3, 1 column 2, and 2 column 1. It
        ' was set to 0 at entry, so column 3 is used.
        For X2 = 1 To J1
            xbj1(X2) = weiyiduan(X2 - 1, 0)
            If JTST(HZGK, 4) = 0 Then ybj1(X2) = weiyiduan(X2 - 1, 3)
            If JTST(HZGK, 4) = 1 Then ybj1(X2) = weiyiduan(X2 - 1, 2)
            If JTST(HZGK, 4) = 2 Then ybj1(X2) = weiyiduan(X2 - 1, 1)
        Next X2

        '*************************************************************************
        '先计算集中力及梁自重的静活载内力

        '*************************************************************************

        On Error Resume Next
        ' From here on, errors are skipped instead of going to label 1, so a failing term is left
        ' out of the sum.
        AYXX = 0

        ' The same three sums as in HZJS, but over load case ding and on the line of the moving
        ' element.
        For ci = 1 To JBHZZS(ding)
            If JBHZXXD(ci, 1, ding) < JBHZXXD(ci, 2, ding) Then
                kjmax = 1
            Else
                kjmax = -1
            End If
            For yxxj = JBHZXXD(ci, 1, ding) To JBHZXXD(ci, 2, ding) Step kjmax
                AYXX = AYXX + YXXCZ(J1, yxxj, xbj1, ybj1) * Abs(JBHZXXD(ci, 3, ding) - JBHZXXD(ci, 4, ding)) * (-JBHZXXD(ci, 0, ding))
            Next
        Next
        For ci = 1 To JZZLS(ding)
            If JZZLXXI(ci, ding) = 3 Then
                zyxxj = JZZLXXD(ci, 0, ding)
                AYXX = AYXX + YXXCZ(J1, zyxxj, xbj1, ybj1) * (-JZZLXXD(ci, 3, ding))
            End If
        Next

        '桥车的静力计算
        For ci = 1 To QCHZS(ding)
            yxxj = QCHZXXD(ci, 1, ding)
            For k = 1 To 5
                If k > 1 Then
                    yxxj = yxxj + QCHZXXI(ci, 2, ding) * QCLXD(QCHZXXI(ci, 1, ding), 2 * k - 1)
                End If
                If Abs(QCLXD(QCHZXXI(ci, 1, ding), 2 * k)) > 0.0# Then
                    yxxy = YXXCZ(J1, yxxj, xbj1, ybj1)
                    AYXX = AYXX + yxxy * QCLXD(QCHZXXI(ci, 1, ding), 2 * k)
                End If
            Next k
        Next ci
        If JTST(HZGK, 4) = 3 Then AYXX = CSng(0.001 * AYXX)
        '******* 求取计算值和设计值的系数***********************
        If AYXX > 0 And A(1) > 0 Then
            ' When AYXX is 0, or the design extreme of the same sign is 0, xl1 stays 0, which counts as below 1.05.
            xl1 = AYXX / A(1)
        ElseIf AYXX < 0 And A(2) < 0 Then
            xl1 = AYXX / A(2)
        End If
        ' AYXX 110 against A(1) 100 gives 1.1, so tiao is False and HZJS stops at this element;
        ' AYXX 95 gives 0.95 and tiao True, so the search goes on.
        If xl1 < 1.05 Then
            tiao = True  '即符合移动截面处的影响线的车的位置
            Exit Sub
        Else
            tiao = False
        End If
        Exit Sub
1:
        ' Closes the caller's file number too, and the flag makes HZJS end its element loop.
        Dim fls(0) As Integer
        fls(0) = f
        FileClose(fls)
        YZJS1CW = True
        ' After the message the sub ends with tiao left as it was.
        MsgBox("输入数据有误！", MsgBoxStyle.OkOnly + MsgBoxStyle.ApplicationModal, "桥梁试验荷载分析系统——BLT")

    End Sub

End Class
