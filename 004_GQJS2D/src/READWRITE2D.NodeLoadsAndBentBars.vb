' Handles load and element tables for bent bars and element self-weight, plus steel material
' records and launching the results viewer. Backup and restore routines copy the working load and
' support arrays to and from their B-suffixed copies. ADD_GLDY builds bent-bar elements through
' Ele_GL1 and splices them into JEOR and SXZ from the JEORB2/SXZB2 copies. The addSTP routines
' then turn self-weight and bar loads into point-load rows in STP1B, and each load also adds one
' to the count in JTPQ(row, 1). The material routines must run in the order addGJCL0, addGJCL1,
' addGJCL2 for a given k, because each reads the JTCN and YYLscaa values the one before it wrote.
Option Explicit On
Partial Module READWRITE2D
    Public Sub RestoreSTP()
      On Error Resume Next
        Dim i, j As Integer
        ' ReDim without Preserve clears JTPQ and STP1 and sizes them from the backup counts, so
        ' the copy loops below refill them completely. JNR is not resized and keeps its current
        ' bounds.
        ReDim JTPQ(JST0, 4), STP1(JSZ1BB, 5)
        For i = 1 To JSZSB
            JNR(i) = JNRB(i)
        Next
        For i = 1 To JST0
            For j = 1 To 4
                JTPQ(i, j) = JTPQBB(i, j)
            Next
        Next
        For i = 1 To JSZ1BB
            For j = 1 To 5
                STP1(i, j) = STPBB(i, j)
            Next
        Next
        JSZ1 = JSZ1BB
        JSZS = JSZSB
    End Sub
    ''' <summary>
    ''' Linear interpolation that scans the intervals X(j)..X(j+1) for j = 1 to n-1, so only
    ''' X(1)..X(n) are read. The first interval containing u wins. Example: X(1)=0, X(2)=10, Y(1)=0,
    ''' Y(2)=5 and u=4 give 0 + 5*4/10 = 2. When u lies in no interval the function returns 0, the
    ''' default of a Double.
    ''' </summary>
    Private Function YXXCZ(ByRef n As Integer, ByRef u As Double, ByRef X As Double(), ByRef Y As Double()) As Double
        'n 点个数，u 自变量，X() 大小为n,从0算起 ,Y()同上
      On Error Resume Next
        Dim j As Integer
        For j = 1 To n - 1
            If u >= X(j) And u <= X(j + 1) Then
                ' A zero-width interval would divide by zero, so the code averages the two Y
                ' values instead.
                If Math.Abs(X(j + 1) - X(j)) > MINWUCHA Then
                    YXXCZ = Y(j) + (Y(j + 1) - Y(j)) * (u - X(j)) / (X(j + 1) - X(j))
                    Exit Function
                Else
                    YXXCZ = 0.5 * (Y(j) + Y(j + 1))
                    Return YXXCZ
                End If
            End If
        Next
        Return YXXCZ
    End Function
    Public Sub RestoreSSC()
        Dim i, j As Integer
        ' Sizes SSC from the backup count, so SSC ends up with exactly the columns that BackupSSC
        ' saved. JVS is not resized, so JS0 must be the same as it was at backup time.
        ReDim SSC(3, JBV0B)
        For j = 1 To JBV0B
            For i = 1 To 3

                SSC(i, j) = SSCB(i, j)
            Next
        Next
        For j = 1 To JS0
            JVS(j) = JVSB(j)
        Next
        JBV0 = JBV0B

    End Sub
    Public Sub BackupSSC()
        Dim i, j As Integer
        ' Takes a snapshot of SSC columns 1..JBV0 and JVS 1..JS0, which RestoreSSC later copies
        ' back.
        ReDim SSCB(3, JBV0), JVSB(JS0)
        For j = 1 To JBV0
            For i = 1 To 3

                SSCB(i, j) = SSC(i, j)
            Next
        Next
        For j = 1 To JS0
            JVSB(j) = JVS(j)
        Next
        JBV0B = JBV0
    End Sub
    Public Sub addSTP_GL1(ByRef k1 As Integer, ByVal k As Integer, ByVal k2 As Integer, ByVal k3 As Integer)
        '将弯筋荷载永久附加代码添加到节点荷载表中      
        'k---表示节点号，k2----表示荷载编号，k3----表示作用方向1,2
        Dim Area1, Area2 As Double, i, i2, i9 As Integer, XZBM As Double, m As Double, XZb As Double
        ' m becomes the sum of the first k2 offsets, which is the bar's start position. XZb adds
        ' the length YdglXXD(k,4) in the direction of the sign of the second offset, so the bar
        ' covers the span between m and XZb whichever way it runs.
        i9 = YdglXXI3(k, k2, k3)
        m = 0
        For i = 1 To k2
            m = m + YdglXXD2(k, i)
        Next
        XZb = m + YdglXXD(k, 4) * Math.Sign(YdglXXD2(k, 2))
        For i = 1 To JED

            XZBM = 0.5 * (SXZ(i, 1) + SXZ(i, 5))

            ' A product of zero or less means the element's midpoint lies between m and XZb,
            ' inclusive.
            If (XZBM - m) * (XZBM - XZb) <= 0 Then

                Call SectionCoordinate(JEOR(i, 3), 1) : Area1 = Area(0)
                Call SectionCoordinate(JEOR(i, 4), 1) : Area2 = Area(0)
                '计算面积形心点所对应的坐标
                XZBM = SXZ(i, 1) + (SXZ(i, 5) - SXZ(i, 1)) * (Area1 + 2 * Area2) / 3 / (Area1 + Area2)
                '计算平均面积单元的面积
                Area1 = 0.5 * (Area1 + Area2) * Math.Sqrt((SXZ(i, 5) - SXZ(i, 1)) * (SXZ(i, 5) - SXZ(i, 1)) + (SXZ(i, 7) - SXZ(i, 3)) * (SXZ(i, 7) - SXZ(i, 3)))

                ' Below this weight threshold the element contributes no load. Area1 times the SEG
                ' column 3 factor is the value the load is scaled from.
                If Area1 * SEG(JEOR(i, 5), 3) > 0.005 Then
                    ' In the layout ADD_GLDY builds, the new bar elements sit right after the
                    ' first JED+FJED rows, and the JSCB copied rows follow them, so this range
                    ' skips both groups. An element qualifies only if i9 is at least JEOR(i2,10)
                    ' and below JEOR(i2,11).
                    For i2 = JED + FJED + 1 To JE0 - JSCB
                        If (XZBM - SXZ(i2, 1)) * (XZBM - SXZ(i2, 5)) <= 0 And JEOR(i2, 10) <= i9 And JEOR(i2, 11) > i9 Then
                            'JED+1,JED+FJED 附加单元不应在此附加荷载
                            k1 = k1 + 1
                            STP1B(k1, 4) = -YdglXXD3(k, k2, k3) * Area1 * SEG(JEOR(i, 5), 3)
                            '修改开始计算的主动力序数
                            JEOR(i, 12) = YdglXXI2(k, k2 + 1)
                            '落在节点上的荷载序号计算
                            JTPQ(i9, 1) = JTPQ(i9, 1) + 1
                            ' STP1B rows share one encoding. A negative column 1 is a node number.
                            ' A positive column 1 is an element number, with column 2 giving the
                            ' offset from that element's start. Column 4 holds the load value.
                            If Math.Abs(XZBM - SXZ(i2, 1)) < WUCHA100 Then
                                STP1B(k1, 1) = -JEOR(i2, 1)
                            ElseIf Math.Abs(XZBM - SXZ(i2, 5)) < WUCHA100 Then
                                STP1B(k1, 1) = -JEOR(i2, 2)
                            Else
                                STP1B(k1, 1) = i2
                                STP1B(k1, 2) = XZBM - SXZ(i2, 1)
                            End If
                            ' Only the first bar element that covers the centroid receives the
                            ' load from element i.
                            Exit For
                        End If

                    Next
                End If
            End If
        Next i
    End Sub
    Public Sub addSTP1N(ByVal i As Integer, ByRef k1 As Integer, ByVal k2 As Integer)
      On Error Resume Next
        Dim Area1, Area2 As Double, i2 As Integer

        ' Area1 becomes 0.25 times the sum of the end areas times the element length, which is
        ' half the average-area volume. Each end node therefore gets half of the element's weight.
        ' Example: areas 2 and 2 with length 3 give 3 per node before the SEG factor.
        Call SectionCoordinate(JEOR(k2, 3), 1) : Area1 = Area(0)
        Call SectionCoordinate(JEOR(k2, 4), 1) : Area2 = Area(0)
        Area1 = 0.25 * (Area1 + Area2) * Math.Sqrt((SXZ(k2, 5) - SXZ(k2, 1)) * (SXZ(k2, 5) - SXZ(k2, 1)) + (SXZ(k2, 7) - SXZ(k2, 3)) * (SXZ(k2, 7) - SXZ(k2, 3)))
        Area1 = Area1 * SEG(JEOR(k2, 5), 3)
        If Area1 < 0.005 Then Exit Sub
        For i2 = 1 To 2
            k1 = k1 + 1
            JTPQ(i, 1) = JTPQ(i, 1) + 1
            STP1B(k1, 1) = -JEOR(k2, i2)
            STP1B(k1, 4) = -Area1

        Next i2
        ' Writes the same JST0 + 10 marker into JEOR(k2,12) that addSTP1E writes after placing a
        ' load.
        JEOR(k2, 12) = JST0 + 10

    End Sub
    Public Sub addSTP1E(ByVal i As Integer, ByRef k1 As Integer, ByVal k2 As Integer)
      On Error Resume Next
        Dim Area1, Area2, m2, m3 As Double
        Dim i2, i3, j3 As Integer
        Dim XZBM, YZBM As Double

        Dim JD, dist As Double
        ' The incoming i is replaced by the element's own JEOR(k2,12) value, which then serves as
        ' the JTPQ row and the activity limit.
        i = JEOR(k2, 12)
        '与上单元平齐的节点号
        Call SectionCoordinate(JEOR(k2, 3), 1) : Area1 = Area(0)
        Call SectionCoordinate(JEOR(k2, 4), 1) : Area2 = Area(0)
        ' The x of the trapezoid centroid is x1 + L(A1 + 2A2)/(3(A1 + A2)). Example: x1=0, x5=3,
        ' A1=1 and A2=2 give 3*5/9, about 1.667.
        XZBM = SXZ(k2, 1) + (SXZ(k2, 5) - SXZ(k2, 1)) * (Area1 + 2 * Area2) / 3 / (Area1 + Area2)
        Area1 = 0.5 * (Area1 + Area2) * Math.Sqrt((SXZ(k2, 5) - SXZ(k2, 1)) * (SXZ(k2, 5) - SXZ(k2, 1)) + (SXZ(k2, 7) - SXZ(k2, 3)) * (SXZ(k2, 7) - SXZ(k2, 3)))
        If Area1 * SEG(JEOR(k2, 5), 3) < 0.005 Then Exit Sub

        ' First attempt: a main element that is already active (JEOR(i2,10) ≤ i) and spans the
        ' centroid. Its end nodes are numbered i2 and i2+1 here.
        For i2 = 1 To JED
            If i >= JEOR(i2, 10) Then
                If (XZBM - SXZ(i2, 1)) * (XZBM - SXZ(i2, 5)) <= 0 Then
                    k1 = k1 + 1
                    JTPQ(i, 1) = JTPQ(i, 1) + 1

                    If Math.Abs(XZBM - SXZ(i2, 1)) < WUCHA100 Then
                        STP1B(k1, 1) = -i2
                    ElseIf Math.Abs(XZBM - SXZ(i2, 5)) < WUCHA100 Then
                        STP1B(k1, 1) = -(i2 + 1)
                    Else
                        STP1B(k1, 1) = i2
                        STP1B(k1, 2) = XZBM - SXZ(i2, 1)
                    End If
                    STP1B(k1, 4) = -Area1 * SEG(JEOR(k2, 5), 3)
                    JEOR(k2, 12) = JST0 + 10
                    Exit Sub
                End If
            End If
        Next i2
        '以下为不与单元边对齐的节点
        XZBM = 0.25 * (SXZ(k2, 1) + SXZ(k2, 2) + SXZ(k2, 5) + SXZ(k2, 6))
        YZBM = 0.25 * (SXZ(k2, 3) + SXZ(k2, 4) + SXZ(k2, 7) + SXZ(k2, 8))
        JD = 10000.0#

        For i2 = JED + 1 To JED + FJED
            If i >= JEOR(i2, 10) And i2 <> k2 Then
                For i3 = 0 To 1
                    m2 = XZBM - 0.5 * (SXZ(i2, i3 * 4 + 1) + SXZ(i2, i3 * 4 + 2))
                    m3 = YZBM - 0.5 * (SXZ(i2, i3 * 4 + 3) + SXZ(i2, i3 * 4 + 4))
                    dist = Math.Sqrt(m2 * m2 + m3 * m3)
                    If dist < JD Then
                        JD = dist
                        j3 = JEOR(i2, 1 + i3)
                    End If
                Next
            End If
        Next
        '最小
        m2 = SXZ(k2, 1) - SXZ(k2, 5)
        m3 = SXZ(k2, 3) - SXZ(k2, 7)
        dist = Math.Sqrt(m2 * m2 + m3 * m3)
        ' The load goes to the nearest node only if that node is closer than the element's own
        ' chord length. If no candidate was found, JD stays at 10000.
        If JD < dist Then
            k1 = k1 + 1
            JTPQ(i, 1) = JTPQ(i, 1) + 1
            STP1B(k1, 1) = -j3
            STP1B(k1, 4) = -Area1 * SEG(JEOR(k2, 5), 3)
            JEOR(k2, 12) = JST0 + 10
        End If
    End Sub
    ''' <summary>
    ''' Finds the first main element whose x range contains x1 and adds one load row of fh *
    ''' YdglXXD(k, qh). A position at a shared node matches the left element and is stored as node
    ''' -(j+1).
    ''' </summary>
    Public Sub addSTP1(ByRef k1 As Integer, ByVal k As Integer, ByVal i As Integer, ByVal qh As Integer, ByVal fh As Integer, ByVal x1 As Double)
        'fh=-1/1  qh  "1---左梁端,2---右梁端,0---中间"
        '将荷载添加到节点荷载表中:k---荷载序号,i---节点号
      On Error Resume Next
        Dim j As Integer
        'X1---荷载的位置
        For j = 1 To JED
            If (x1 - SXZ(j, 1)) * (x1 - SXZ(j, 5)) <= 0 Then
                k1 = k1 + 1
                JTPQ(i, 1) = JTPQ(i, 1) + 1
                If Math.Abs(x1 - SXZ(j, 1)) < WUCHA100 Then
                    STP1B(k1, 1) = -j
                ElseIf Math.Abs(x1 - SXZ(j, 5)) < WUCHA100 Then
                    STP1B(k1, 1) = -(j + 1)

                Else
                    STP1B(k1, 1) = j
                    STP1B(k1, 2) = x1 - SXZ(j, 1)
                End If
                STP1B(k1, 4) = fh * YdglXXD(k, qh)
                Exit For
            End If
            '主单元单侧荷载
        Next j
    End Sub
    ''' <summary>
    ''' Builds one bent-bar element in row iEL+1 of the caller's arrays; element writes reach the
    ''' caller even though the arrays are passed ByVal. When the second offset is negative, the
    ''' start is moved back by the length so that XZ(0) is always below XZ(1).
    ''' </summary>
    Public Sub Ele_GL1(ByRef iEL As Integer, ByVal iGL As Integer, ByVal iYD As Integer, ByVal YYLscaa(,) As Integer, ByVal SXZGL(,) As Double)
        Dim i As Integer
        Dim LL As Double, XZ(1) As Double '弯筋的起始坐标
        Dim j, j2, j3, j4 As Integer
        XZ(0) = 0
        For i = 1 To iYD
            XZ(0) = XZ(0) + YdglXXD2(iGL, i)
        Next
        If YdglXXD2(iGL, 2) < 0 Then
            XZ(0) = XZ(0) - YdglXXD(iGL, 4)
        End If
        XZ(1) = XZ(0) + YdglXXD(iGL, 4)
        iEL = iEL + 1
        For j3 = 0 To 1
            For j = 1 To JED
                ' A tolerance of WUCHA100 widens each element's range. The loop does not exit, so
                ' the last matching element is the one kept. If none matches, j2 keeps its
                ' previous value.
                If (XZ(j3) - SXZ(j, 1) + WUCHA100) * (XZ(j3) - SXZ(j, 5) - WUCHA100) <= 0 Then
                    j2 = j
                    ' Snaps the bar end to the element's start node when that start lies between
                    ' the bar ends, otherwise to its end node. j4 then moves from SXZ column 5 to
                    ' JEOR column 2.
                    If (XZ(0) - SXZ(j, 1)) * (XZ(1) - SXZ(j, 1)) <= 0 Then j4 = 1 Else j4 = 5
                End If
            Next j
            XZ(j3) = SXZ(j2, j4)
            If j4 > 1 Then j4 = 2
            YYLscaa(iEL, j3 + 1) = JEOR(j2, j4)
        Next j3
        Call SectionCoordinate(YdglXXI(iGL, 2), 1) : LL = TKZ(0)
        SXZGL(iEL, 1) = XZ(0)
        SXZGL(iEL, 2) = XZ(0)
        SXZGL(iEL, 5) = XZ(1)
        SXZGL(iEL, 6) = XZ(1)
        ' The lower z values come from LiMianZuoBiao_Z plus the bar offset YdglXXD(iGL,5). Columns
        ' 3 and 7 add TKZ(0) from the bar's section.
        SXZGL(iEL, 4) = LiMianZuoBiao_Z(LXJH, XZ(0)) + YdglXXD(iGL, 5)
        SXZGL(iEL, 3) = SXZGL(iEL, 4) + LL
        SXZGL(iEL, 8) = LiMianZuoBiao_Z(LXJH, XZ(1)) + YdglXXD(iGL, 5)
        SXZGL(iEL, 7) = SXZGL(iEL, 8) + LL

        YYLscaa(iEL, 3) = YdglXXI(iGL, 2)
        YYLscaa(iEL, 4) = YdglXXI(iGL, 2)
        YYLscaa(iEL, 5) = YdglXXI(iGL, 3)

        YYLscaa(iEL, 10) = YdglXXI2(iGL, iYD)
        YYLscaa(iEL, 11) = YdglXXI2(iGL, iYD + 1)
        YYLscaa(iEL, 16) = 4
    End Sub
    Public Sub ADD_GLDY()
        Dim j, i, i2, i3, n1 As Integer
        Dim JEOR1(,) As Integer, SXZ1(,) As Double
        ' The temporary arrays have JE0 rows, so the number of new bar elements n1 cannot be more
        ' than JE0.
        ReDim JEOR1(JE0, 18), SXZ1(JE0, 8)
        n1 = 0
        For i = 1 To YdglZS
            For j = 1 To YdglXXI(i, 1) - 1
                ' A segment gets an element only if the bar length is more than 0.005 and both its
                ' section and material indexes fall within 1..JS0 and 1..JM0.
                If Math.Abs(YdglXXD(i, 4)) > 0.005 And YdglXXI(i, 2) > 0 And YdglXXI(i, 3) > 0 And YdglXXI(i, 2) <= (JS0) And YdglXXI(i, 3) <= (JM0) Then
                    Call Ele_GL1(n1, i, j, JEOR1, SXZ1)
                End If
            Next j
            '求弯筋单元的编号范围
        Next i
        ' Rebuilds the tables from JEORB2/SXZB2. The first JED+FJED rows are kept in place. The
        ' JSCB rows and the extra SXZ rows JE0+1..JE1 each move down by n1. The new elements fill
        ' the gap.
        ReDim JEOR(JE0 + n1 + 2, 18), SXZ(JE1 + n1, 8)
        For j = 1 To JED + FJED
            For i = 1 To 18
                JEOR(j, i) = JEORB2(j, i)
            Next i
            For i = 1 To 8
                SXZ(j, i) = SXZB2(j, i)
            Next i
        Next j
        For j = 1 To JSCB
            For i = 1 To 18
                JEOR(JED + FJED + n1 + j, i) = JEORB2(JED + FJED + j, i)
            Next i
            For i = 1 To 8
                SXZ(JED + FJED + n1 + j, i) = SXZB2(JED + FJED + j, i)
            Next i
        Next j
        For j = JE0 + 1 To JE1
            For i = 1 To 8
                SXZ(n1 + j, i) = SXZB2(j, i)
            Next
        Next
        For j = 1 To n1
            For i = 1 To 18
                JEOR(JED + FJED + j, i) = JEOR1(j, i)
            Next
            For i = 1 To 8
                SXZ(JED + FJED + j, i) = SXZ1(j, i)
            Next
        Next
        ' JE0B keeps the count from before insertion. JE0 and JE1 grow by n1.
        JE0B = JE0
        JE0 = JE0 + n1
        JE1 = JE1 + n1
    End Sub
    Public Sub addGJCL0(ByVal k As Integer, ByVal CHRACTER As String)

        JTCN(k, 2) = 1
        ' The default type is 1. "270" is tested last, so it wins when both substrings appear.
        If InStr(CHRACTER, "1600") > 0 Then JTCN(k, 2) = 2
        If InStr(CHRACTER, "270") > 0 Then JTCN(k, 2) = 3

    End Sub
    Public Sub addGJCL1(ByVal k As Integer, ByVal CHRACTER As String)
        '材料定义
        '掺加HPB235级钢筋的定义
        Dim j0 As Integer
        Dim STR(20) As Double
        ' Splits the comma-separated fields into STR. The scale applied to STR(3) depends on the
        ' JTCN(k,2) type set by addGJCL0.
        Call str_DouAr(CHRACTER, ",", STR, j0)
        JTCN(k, 4) = STR(2) 'HPB235-1,HRB335-2,HRB400-3,RRB400-4
        If JTCN(k, 2) = 1 Then
            YYLscaa(k, 0) = STR(3) * 0.00080384
        End If
        If JTCN(k, 2) = 2 Then
            YYLscaa(k, 0) = STR(3) * 0.0000196250
        End If
        If JTCN(k, 2) = 3 Then
            YYLscaa(k, 0) = STR(3) * 0.00014
        End If
        YYLscaa(k, 1) = STR(5) '标准规则  
        YYLscaa(k, 2) = STR(6) '公称面积
        YYLscaa(k, 3) = STR(7) * 0.000001 '锚具尺寸
        ' When STR(8) + STR(9) is more than 1, JTCN(k,5) is 0. Otherwise STR(9) > 0 overrides
        ' STR(8) > 0, and when both are zero, JTCN(k,5) keeps its old value.
        If STR(8) + STR(9) > 1 Then
            JTCN(k, 5) = 0
            '混凝土类型没有填或填错了 100%覆盖
        Else
            If STR(8) > 0 Then
                JTCN(k, 5) = 2 '粘着力
            End If
            If STR(9) > 0 Then
                JTCN(k, 5) = 1 '带肋钢丝
            End If
        End If

    End Sub
    Public Sub addGJCL2(ByVal k As Integer, ByVal CHRACTER As String)
        Dim j0 As Integer
        Dim STR(20) As Double, I As Integer, I1 As Integer
        Call str_DouAr(CHRACTER, ",", STR, j0)
        ' The candidate record goes into the next free SCAA row. JGSY is raised only if the record
        ' matches no existing row.
        I = JGSY + 1

        SCAA(I, 1) = YYLscaa(k, 3) '锚具尺寸
        SCAA(I, 2) = YYLscaa(k, 0) '钢筋的抗拉强度
        SCAA(I, 3) = 200000.0#   '弹性模量
        ' A coefficient is accepted only within (0, 0.1), otherwise 0.05 is used. For type 3 the
        ' range is (0.1, 1.1) with a default of 1.0.
        If STR(5) > 0 And STR(5) < 0.1 Then
            SCAA(I, 5) = STR(5) '松弛系数
        Else
            SCAA(I, 5) = 0.05
        End If
        SCAA(I, 4) = STR(2) 'HPB235-1,HRB335-2,HRB400-3,RRB400-4
        SCAA(I, 6) = YYLscaa(k, 1) '标准规则   
        SCAA(I, 7) = YYLscaa(k, 2) '公称面积
        SCAA(I, 8) = STR(4) * 0.001 '管道摩擦系数
        If JTCN(k, 5) = 0 Then SCAA(I, 8) = 0.5 * SCAA(I, 8) '混凝土类型为贫混凝土

        SCAA(I, 10) = 400# '初始张拉力
        If JTCN(k, 2) = 1 Then SCAA(I, 9) = 750.0# '抗拉强度标准值
        If JTCN(k, 2) = 2 Then SCAA(I, 9) = 1280.0#
        If JTCN(k, 2) = 3 Then '钢绞线（7丝）,270级
            SCAA(I, 3) = 195000.0#   '弹性模量
            If STR(5) > 0.1 And STR(5) < 1.1 Then
                SCAA(I, 5) = STR(5) '松弛系数
            Else
                SCAA(I, 5) = 1.0#
            End If

            SCAA(I, 9) = 1260.0#
            SCAA(I, 10) = 390.0#
        End If
        SCAA(I, 11) = 78.5
        If STR(3) > 0.5 Then
            SCAA(I, 12) = STR(3)
        Else
            SCAA(I, 12) = 1.0 '孔道径向摩擦系数
        End If
        ' Compares the candidate with each existing row across all 12 columns within MINWUCHA. On
        ' a match, JTCN(k,2) becomes that row number and no row is added, so after this call
        ' JTCN(k,2) holds a row index, not a type code.
        For I1 = 1 To JGSY

            For j0 = 1 To 12
                If Math.Abs(SCAA(I1, j0) - SCAA(I, j0)) > MINWUCHA Then GoTo 100
            Next j0
            JTCN(k, 2) = I1
            Exit Sub
100:    Next I1
        JGSY = JGSY + 1
        JTCN(k, 2) = JGSY
    End Sub
    ''' <summary>
    ''' Returns 2 * Area(0) divided by the outline length, using the point lists filled by
    ''' SectionCoordinate. Example: a unit square gives 2*1/4 = 0.5.
    ''' </summary>
    Public Function JMLLHD(ByVal jm As Integer) As Double
      On Error Resume Next
        Call SectionCoordinate(jm, 1)
        Dim i, i2 As Integer, Z As Double
        i2 = 1 : Z = 0
        For i = 1 To Xianshu
            If i > 1 Then
                'xbj1,ybj1上一坐标与本坐标应不相同
                If (Math.Abs(xbj1(i2) - xbj1(i - 1)) < ABS_3 And Math.Abs(ybj1(i2) - ybj1(i - 1)) < ABS_3) And i > i2 + 1 Then
                    If i2 = 1 Then i = i + 1 Else i = i + 2
                    i2 = i - 1
                End If
                If i <= Xianshu Then
                    Z = Z + Math.Sqrt((xbj1(i) - xbj1(i - 1)) * (xbj1(i) - xbj1(i - 1)) + (ybj1(i) - ybj1(i - 1)) * (ybj1(i) - ybj1(i - 1)))
                End If
            End If
        Next i
        JMLLHD = 2.0# * Area(0) / Z
        Exit Function
400:    MsgBox(jm & "号截面绘图有误,无法计算截面理论厚度！ ", MsgBoxStyle.OkOnly, "公路桥梁结构设计系统--GQJS")
        JMLLHD = 2.0# * Area(0) / Z
    End Function
    Public Sub JieGuoYD(ByVal exenamse As String)
        Dim FNAME As String = File_Path + "\ElmeBex.bmp"
      ' The default path can be overridden by the Compatibility/WINHR_GQJSOUT setting.
      FNAME=GetPrivateFileString("Compatibility","WINHR_GQJSOUT",FNAME)
        Dim FR As Integer
        Dim m As Integer
        Dim TEMPW As String = "", C As String
        Dim STR1() As Integer
        If My.Computer.FileSystem.FileExists(FNAME) = False Then
            GoTo 200
        End If
        FR = FreeFile()
        FileOpen(FR, FNAME, OpenMode.Input)
        ' Stops at the first line containing ".gda". If no line does, TEMPW holds the last line
        ' read.
        Do While Not EOF(FR)
            TEMPW = LineInput(FR)
            If InStr(TEMPW, ".gda") > 0 Then GoTo 100
        Loop
100:    ReDim STR1(0)
        STR1(0) = FR
        FileClose(STR1)
        TEMPW = Trim(TEMPW)
        For m = 1 To Len(TEMPW)
            C = Mid(TEMPW, m, 4)
            If C = ".gda" Then GoTo 40
        Next
40:     C = Mid(TEMPW, 1, m)
        ' The viewer starts only if the current filename contains that prefix and the program is
        ' not already running. Otherwise control falls through to the not-found message.
        If InStr(filename, C) > 0 Then
            If CheckApplicationIsRun(exenamse) Then
                MsgBox(exenamse & "后处理模块已经启动，如果需要重新启动请先退出已经启动的后处理模块!", MsgBoxStyle.OkOnly, "公路桥梁结构设计系统——GQJS")
                Return
            End If
            m = Shell(exenamse, 1)
            Exit Sub
        End If
200:    MsgBox("计算结果文件（" & FNAME & "）未未找到，请重新计算再启动后处理模块!", MsgBoxStyle.OkOnly, "公路桥梁结构设计系统——GQJS")
    End Sub
End Module
