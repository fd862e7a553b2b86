' Holds two data structures and three routines of a shared module. BackupEle copies the current
' element tables (JEOR, SXZ, SBC, QMXHLJM, FQMXDYXXI/FQMXDYXXD, SSCL2) and their counts into
' parallel backup arrays, and RestoreEle copies them back, so a BackupEle call has to come first
' or RestoreEle copies whatever the backup arrays hold. CHANGEDXF2 takes the line segments in
' JiemianTX and links them end to end into closed outlines of turning points, with y measured from
' the lowest point. It then writes those points into the section point table SSC, either as a new
' trailing section or into section JMH, and updates the per-section point counts in JVS.
Option Strict Off
Option Explicit On

Imports System.Math
Partial Module Common2D
    ''' <summary>
    ''' Value type with no methods; its arrays are declared without bounds, so they must be ReDim'd
    ''' before any element is read or written.
    ''' </summary>
    Public Structure LuXianJiHeCanShu
        Dim dxdzs As Integer '边线或者梁对称点个数
        Dim xzh() As Double 'X坐标
        Dim zgc() As Double '标高
        Dim rbj() As Double '半径
        Dim jdzs As Integer '控制点个数
        Dim x() As Double 'X坐标
        Dim y() As Double 'y坐标
        Dim R() As Double  '半径
        Dim A1() As Double '段起始角度
        Dim A2() As Double '段终止角度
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
        Dim fdzs As Integer  '分叉段个数
        Dim jj() As Double 'j节点编号标识号
        Dim zh() As Double    'z组合序号标识号
        Dim zb(,) As Double     '1段号；2左节点坐标
    End Structure

    ''' <summary>
    ''' Value type grouping section and reinforcement data; like the route structure, its arrays
    ''' start unallocated and have to be sized before use.
    ''' </summary>
    Public Structure STRDATA
        Dim FJG As String '腹箍钢筋编号
        Dim FT As String '腹箍编号
        Dim kk As Integer '混凝土类型编号
        Dim KF As Integer '腹板编号
        Dim RH As Double , cl As Double '混凝土强度, 标距 
        Dim Rc As Double , Rg As Double
        Dim RB As Double , Wq As Double '弯起钢筋强度和弯起角度
        Dim gb As Double, HX As Double
        Dim h0 As Double , AT As Double 
        Dim R As Double    '截面特征
        Dim kz As Integer  '纵向钢筋根数
        Dim X() As Double, Y() As Double
        Dim no As Integer   '边缘钢筋根数
        Dim NT() As Integer
        Dim NB() As Double 'NB(i)边缘钢筋面积
        Dim Di() As Double   '预应力管道的内直径
        Dim Xg() As Double, yg() As Double '钢筋坐标
        Dim dx() As Double, dy() As Double, co() As Double
        Dim RL() As Double, Ra() As Double
                                            'dx(i)，dy(i)组成钢束方向，co(i)为夹角，RL和Ra为曲线的变化率 
        Dim ZN() As Integer                    '截面内钢筋分组编号0表示非同组
        Dim PN As Integer
        Dim p() As Double, Mx() As Double, My() As Double 'p(i)为混凝土强度，Mx(i),My(i)为弯距，
        Dim m As Double, tana As Double
        Dim x1 As Double, YS As Double, y1 As Double, YC As Double, x2 As Double 'm为最大对称点个数，tana为倾斜角正切
        Dim Y2 As Double, Ya As Double, YN As Double
        Dim Mp2 As Double, Np0 As Double
    End Structure

    ''' <summary>
    ''' Undoes changes made since the last BackupEle. The counts JED, JE0, JE1 and the range
    ''' YXXJZQD/YXXJZZD are reset from their saved copies first, because the ReDim and copy loops
    ''' below use them as bounds.
    ''' </summary>
    Public Sub RestoreEle()
        Dim i, j As Integer
        JED = JEDB
        JE0 = JE0B
        JE1 = JE1B
        ' ReDim without Preserve empties JEOR, SXZ and SBC; rows 1 to the saved count are then
        ' refilled, while row 0 and column 0 of SBC and SXZ stay zero.
        ReDim JEOR(JE0B, 18)
        ReDim SXZ(JE1B, 8)
        ReDim SBC(JED, 4)
        YXXJZQD = QYXXJZQD : YXXJZZD = QYXXJZZD
        For i = 1 To JED
            For j = 1 To 4
                SBC(i, j) = SBCB2(i, j)
            Next j
        Next i
        For i = 1 To JE0
            For j = 0 To 18
                JEOR(i, j) = JEORB2(i, j)
            Next j
        Next i
        For i = 1 To JE1
            For j = 1 To 8
                SXZ(i, j) = SXZB2(i, j)
            Next j
        Next i
        FJED = FJEDB
        ' QMXHLJM and the FQMXDYXX arrays are not re-dimensioned here, so they must still have at
        ' least JED and FJED rows; only columns 0–1 and 1–2 respectively are restored.
        For i = 1 To JED
            QMXHLJM(i, 0) = QMXHLJM2(i, 0)
            QMXHLJM(i, 1) = QMXHLJM2(i, 1)
        Next i
        For i = 1 To FJED
            For j = 1 To 2
                FQMXDYXXI(i, j) = FQMXDYXXI2(i, j)
                FQMXDYXXD(i, j) = FQMXDYXXD2(i, j)
            Next j
        Next i
        ' SSCL2 is resized to the saved JSCB, so any rows added after the backup are dropped.
        JSCB = JSCBB
        ReDim SSCL2(JSCB, 3)
        For i = 1 To JSCB
            For j = 0 To 3
                SSCL2(i, j) = SSCLB(i, j)
            Next j
        Next i
    End Sub
    ''' <summary>
    ''' Snapshots the element tables into the backup arrays; each call replaces the previous
    ''' snapshot, since the backup arrays are re-dimensioned without Preserve.
    ''' </summary>
    Public Sub BackupEle()
        ReDim JEORB2(JE0, 18)
        ReDim SXZB2(JE1, 8)
        ReDim SBCB2(JED, 4)
        ' QMXHLJM2 keeps only columns 0 and 1 and is filled inside the SBC loop below, so both use
        ' JED as bound.
        ReDim QMXHLJM2(JED, 1)
        ReDim FQMXDYXXI2(FJED, 2)
        ReDim FQMXDYXXD2(FJED, 2)
        Dim i, j As Integer
        JEDB = JED
        JE0B = JE0
        JE1B = JE1
        QYXXJZQD = YXXJZQD : QYXXJZZD = YXXJZZD
        For i = 1 To JED
            For j = 1 To 4
                SBCB2(i, j) = SBC(i, j)
            Next j
            QMXHLJM2(i, 0) = QMXHLJM(i, 0)
            QMXHLJM2(i, 1) = QMXHLJM(i, 1)
        Next i
        For i = 1 To FJED
            For j = 1 To 2
                FQMXDYXXI2(i, j) = FQMXDYXXI(i, j)
                FQMXDYXXD2(i, j) = FQMXDYXXD(i, j)
            Next j
        Next i
        For i = 1 To JE0
            For j = 0 To 18
                JEORB2(i, j) = JEOR(i, j)
            Next j
        Next i
        For i = 1 To JE1
            For j = 1 To 8
                SXZB2(i, j) = SXZ(i, j)
            Next j
        Next i
        FJEDB = FJED
        JSCBB = JSCB
        ' SSCLB gets rows 0..JSCB, but row 0 is left at zero; columns 0 to 3 of each later row are
        ' copied.
        ReDim SSCLB(JSCBB, 3)
        For i = 1 To JSCB
            For j = 0 To 3
                SSCLB(i, j) = SSCL2(i, j)
            Next j
        Next i
    End Sub


    ''' <summary>
    ''' Converts the JiemianTX segments (columns 1–4 are x1, y1, x2, y2 of segment i) into ordered
    ''' turning points btx/ctx. It picks a starting edge at the top of the section near the vertical
    ''' centre line, then walks connected segments until the outline closes. It then starts further
    ''' loops from the remaining segments and finally stores the points in SSC. With dxfsign True a
    ''' new section is appended after JBV0; with False, section JMH is replaced or extended. Any
    ''' runtime error jumps to L1, which only shows a message.
    ''' </summary>
    Public Sub CHANGEDXF2(ByVal dxfsign As Boolean, ByVal JMH As Integer)
        Dim S1(,) As Double, Jition As Integer, btx(), ctx() As Double
        Dim i, ijs, j, jds, k, lin, xdzs, jym, yed, jl As Integer
        Dim d, yd, ymin, ymax, rr, xms, dx1, dx0 As Double
        Dim tongji() As Boolean, stdx As Double
        On Error GoTo L1
        ' Called before XIANSHU and JiemianTX are read, so the sizes below reflect its result.
        HeBingGongXian()
        ' S1 holds both endpoints of each segment (points 2i-1 and 2i of segment i). btx/ctx are
        ' sized twice that, leaving room for bridge points between loops. tongji keeps one
        ' used-flag per segment, and index 0 serves as a progress flag.
        xdzs = 2 * XIANSHU
        ReDim S1(3, xdzs + 4), btx(xdzs * 2 + 4), ctx(xdzs * 2 + 4)
        ReDim tongji(xdzs / 2 + 3)
        ' Coordinates beyond these seed values would not register as extremes; ymin becomes the
        ' lowest endpoint y and is also kept in JiemianTX(0,0).
        ymin = 10000.0#
        For i = 1 To XIANSHU
            For j = 0 To 1
                If ymin > JiemianTX(i, j * 2 + 2) Then ymin = JiemianTX(i, j * 2 + 2)
            Next j
        Next i
        jds = 0 : stdx = 1000.0# : yd = -1000.0#
        JiemianTX(0, 0) = ymin
        ' Copies endpoints into S1 with y shifted so the lowest point has y = 0. The same pass
        ' finds min x (stdx) and max x (yd), and stdx then becomes their midpoint, the vertical
        ' centre line. Example: x from -6 to 10 gives stdx = 2.
        For i = 1 To XIANSHU
            For j = 0 To 2 Step 2
                jds = jds + 1
                S1(1, jds) = JiemianTX(i, j + 1)
                S1(2, jds) = JiemianTX(i, j + 2) - ymin
                If JiemianTX(i, j + 1) > yd Then yd = JiemianTX(i, j + 1)
                If JiemianTX(i, j + 1) < stdx Then stdx = JiemianTX(i, j + 1)
            Next j
        Next i
        stdx = 0.5 * (stdx + yd)
        xms = -1000.0#
        ymax = -1000.0#
        For i = 1 To XIANSHU
            For j = 0 To 1
                If JiemianTX(i, j * 2 + 2) > ymax Then ymax = JiemianTX(i, j * 2 + 2)
            Next j
            ' For each non-vertical segment crossing x = stdx, the y at stdx is interpolated. The
            ' highest crossing is kept in xms and its segment number in Jition. Example:
            ' (0,1)-(4,3) with stdx 2 gives dx1 = 2.
            If (JiemianTX(i, 1) - stdx) * (JiemianTX(i, 3) - stdx) <= 0.0# And Abs(JiemianTX(i, 3) - JiemianTX(i, 1)) > WUCHA100 Then
                dx1 = JiemianTX(i, 2) + (JiemianTX(i, 4) - JiemianTX(i, 2)) * (stdx - JiemianTX(i, 1)) / (JiemianTX(i, 3) - JiemianTX(i, 1))
                If xms < dx1 Then xms = dx1 : Jition = i
            End If
        Next i
        ' If the highest centre-line crossing lies below 80% of the total height, or there are
        ' fewer than 8 segments, the start edge is sought among nearly flat segments (rise under
        ' 10% of height) touching ymax. btx(1)/ctx(1) becomes its right end and btx(2)/ctx(2) its
        ' left end. Example: ymin 0, ymax 10, xms 7 gives 7 < 8, so this branch runs.
        If xms - ymin < 0.8 * (ymax - ymin) Or XIANSHU < 8 Then
            btx(1) = 1000.0#
            For i = 1 To XIANSHU
                If Abs(JiemianTX(i, 4) - JiemianTX(i, 2)) < 0.1 * (ymax - ymin) Then
                    For j = 0 To 1
                        If Abs(JiemianTX(i, j * 2 + 2) - ymax) < WUCHA100 And JiemianTX(i, j * 2 + 1) < btx(1) Then
                            If JiemianTX(i, 3) < JiemianTX(i, 1) Then
                                btx(1) = JiemianTX(i, 1)
                                ctx(1) = JiemianTX(i, 2) - ymin
                                btx(2) = JiemianTX(i, 3)
                                ctx(2) = JiemianTX(i, 4) - ymin
                                lin = i
                            Else
                                btx(1) = JiemianTX(i, 3)
                                ctx(1) = JiemianTX(i, 4) - ymin
                                btx(2) = JiemianTX(i, 1)
                                ctx(2) = JiemianTX(i, 2) - ymin
                                lin = i
                            End If
                        End If
                    Next j
                End If
            Next i
            j = 0
            ' Finds that edge in S1 in either direction (k = 0 compares point i with the right
            ' end, k = 1 compares point i-1) and records i/2 as the start segment; if nothing
            ' matches, the search below runs instead.
            For i = 2 To xdzs Step 2
                For k = 0 To 1
                    If Abs(S1(2, i - k) - ctx(1)) < WUCHA100 And Abs(S1(1, i - k) - btx(1)) < WUCHA100 And Abs(S1(2, i + k - 1) - ctx(2)) < WUCHA100 And Abs(S1(1, i + k - 1) - btx(2)) < WUCHA100 Then
                        j = i / 2
                        GoTo Ssas
                    End If
                Next k
            Next i
        End If
        ' Fallback start edge: among non-vertical segments with slope under 0.05, keep the highest
        ' one whose right end or midpoint lies closest to the centre line; dx0 shrinks to the best
        ' distance so far. ymax is reused here as the segment's mid x and rr as its larger x.
        dx0 = 1000.0# : xms = -1000.0#
        ymax = -1000.0#
        xdzs = jds : jym = 0
        For i = 1 To XIANSHU
            If Abs(JiemianTX(i, 3) - JiemianTX(i, 1)) > WUCHA100 Then
                ymax = 0.5 * (JiemianTX(i, 3) + JiemianTX(i, 1))
                If JiemianTX(i, 3) > JiemianTX(i, 1) Then
                    rr = JiemianTX(i, 3)
                Else
                    rr = JiemianTX(i, 1)
                End If
                If Abs((JiemianTX(i, 4) - JiemianTX(i, 2)) / (JiemianTX(i, 3) - JiemianTX(i, 1))) < 0.05 And _
                0.5 * (JiemianTX(i, 4) + JiemianTX(i, 2)) > xms - WUCHA100 And (Abs(rr - stdx) < dx0 + WUCHA100 Or Abs(ymax - stdx) < dx0 + WUCHA100) Then
                    If Abs(rr - stdx) < Abs(ymax - stdx) Then dx0 = Abs(rr - stdx) Else dx0 = Abs(ymax - stdx)
                    xms = 0.5 * (JiemianTX(i, 4) + JiemianTX(i, 2))
                    ' When the right end passes stdx by more than 20% of the segment length,
                    ' btx(1) is not set and jym records the segment so it gets cut at stdx below.
                    yd = 0.2 * Abs(JiemianTX(i, 3) - JiemianTX(i, 1))
                    If JiemianTX(i, 3) > JiemianTX(i, 1) Then
                        btx(2) = JiemianTX(i, 1)
                        ctx(2) = JiemianTX(i, 2) - ymin
                        If JiemianTX(i, 3) < stdx + yd Then
                            btx(1) = JiemianTX(i, 3)
                            ctx(1) = JiemianTX(i, 4) - ymin
                        Else
                            jym = i
                        End If
                    Else
                        btx(2) = JiemianTX(i, 3)
                        ctx(2) = JiemianTX(i, 4) - ymin
                        If JiemianTX(i, 1) < stdx + yd Then
                            btx(1) = JiemianTX(i, 1)
                            ctx(1) = JiemianTX(i, 2) - ymin
                        Else
                            jym = i
                        End If
                    End If
                End If
            End If
        Next i
        ' No edge needs cutting, so the highest centre-line crossing segment found earlier is
        ' used, right end first. Jition is only set when some segment crossed x = stdx.
        If jym = 0 Then
            If JiemianTX(Jition, 3) > JiemianTX(Jition, 1) Then
                btx(1) = JiemianTX(Jition, 3)
                ctx(1) = JiemianTX(Jition, 4) - ymin
                btx(2) = JiemianTX(Jition, 1)
                ctx(2) = JiemianTX(Jition, 2) - ymin
            Else
                btx(2) = JiemianTX(Jition, 3)
                ctx(2) = JiemianTX(Jition, 4) - ymin
                btx(1) = JiemianTX(Jition, 1)
                ctx(1) = JiemianTX(Jition, 2) - ymin
            End If
            j = Jition
        Else
            j = 0
            ' Locates the left end of the chosen edge in S1. If that segment straddles stdx, it is
            ' split: the crossing point replaces point i, and the old point i moves to a new pair
            ' at jds-1, jds. jds therefore grows by 2, and the left piece becomes start segment j.
            For i = 2 To xdzs Step 2
                For k = 0 To 1
                    If Abs(S1(2, i - k) - ctx(2)) < WUCHA100 And Abs(S1(1, i - k) - btx(2)) < WUCHA100 Then
                        If (S1(1, i) - stdx) * (S1(1, i - 1) - stdx) < 0.0# Then
                            jds = jds + 2 : S1(1, jds - 1) = stdx
                            ' Linear interpolation of y at x = stdx. Example: (0,0)-(4,8) gives y
                            ' = 4 at stdx 2.
                            S1(2, jds - 1) = S1(2, i - 1) + (stdx - S1(1, i - 1)) / (S1(1, i) - S1(1, i - 1)) * (S1(2, i) - S1(2, i - 1))
                            S1(1, jds) = S1(1, i) : S1(2, jds) = S1(2, i)
                            S1(1, i) = S1(1, jds - 1) : S1(2, i) = S1(2, jds - 1)
                            btx(1) = S1(1, i) : ctx(1) = S1(2, i)
                            If S1(1, jds) < S1(1, i) Then j = jds / 2 Else j = i / 2
                            GoTo Ssas
                        Else
                            ' Without a strict crossing, the segment becomes the start only when
                            ' its other endpoint lies more than yd right of the left end.
                            If S1(1, i - 1 + k) > btx(2) + yd Then j = i / 2
                        End If
                    End If
                Next k
            Next i
        End If
' From here on, XIANSHU counts endpoints in S1 (two per segment, including any split), not
' segments. btx(1)-btx(2) is the first edge, jl is where the current loop starts in btx, and lin
' is its current end.
Ssas:   XIANSHU = jds : tongji(j) = True
        jl = 1 : tongji(0) = False : lin = 2
' Each pass scans unused segments for one whose endpoint matches btx(lin) within WUCHA100, appends
' its other endpoint, marks it used and sets tongji(0). After a hit or a fruitless scan, closure
' is tested; at most XIANSHU passes are made.
Sasdd:  tongji(0) = False
        For jds = 1 To XIANSHU
            For i = 2 To XIANSHU Step 2
                k = i / 2
                If Not tongji(k) Then
                    If Abs(S1(1, i - 1) - btx(lin)) < WUCHA100 And Abs(S1(2, i - 1) - ctx(lin)) < WUCHA100 Then
                        lin = lin + 1 : tongji(k) = True : tongji(0) = True
                        btx(lin) = S1(1, i) : ctx(lin) = S1(2, i)
                        GoTo Sas
                    ElseIf Abs(S1(1, i) - btx(lin)) < WUCHA100 And Abs(S1(2, i) - ctx(lin)) < WUCHA100 Then
                        lin = lin + 1 : tongji(k) = True : tongji(0) = True
                        btx(lin) = S1(1, i - 1) : ctx(lin) = S1(2, i - 1)
                        GoTo Sas
                    End If
                End If
            Next i
Sas:        If Abs(btx(jl) - btx(lin)) < WUCHA100 And Abs(ctx(jl) - ctx(lin)) < WUCHA100 Then Exit For
        Next jds
        ' An outline that does not return to its start aborts with a warning, leaving SSC and JVS
        ' untouched, though XIANSHU already holds the endpoint count.
        If Not (Abs(btx(jl) - btx(lin)) < WUCHA100 And Abs(ctx(jl) - ctx(lin)) < WUCHA100) Then
            MsgBox("警告：" & CStr(JMH) & "号截面周边转折点不闭合，请检查截面边界线段数据！", MsgBoxStyle.OkOnly, "控制参数转换有限元模型模块")
            Exit Sub
        End If
        ' Progress was made, so another outline is sought; for a second or later loop, the first
        ' outline's start point is appended again so the list returns to it.
        If tongji(0) Then
            If jl > 1 Then lin = lin + 1 : btx(lin) = btx(1) : ctx(lin) = ctx(1)
            yd = 1000.0# : jym = 0
            ' Picks the unused segment whose mid-height is closest to the start height ctx(1); on
            ' a tie within WUCHA100, the one further left (smaller x sum) wins. Finding one clears
            ' tongji(0).
            For i = 2 To XIANSHU Step 2
                k = i / 2
                If Not tongji(k) Then
                    d = Abs(0.5 * (S1(2, i - 1) + S1(2, i)) - ctx(1))
                    If Abs(yd - d) < WUCHA100 And jym > 0 Then
                        If S1(1, i - 1) + S1(1, i) < S1(1, jym - 1) + S1(1, jym) Then
                            yd = d : jym = i : tongji(0) = False
                        End If
                    Else
                        If yd > d Then yd = d : jym = i : tongji(0) = False
                    End If
                End If
            Next i
            ' After the first outline closes, its bounding box is kept in dx1, rr, ymin and ymax;
            ' later outlines reuse it.
            If jl = 1 Then
                dx1 = 1000.0#
                rr = -1000.0#
                ymin = 1000.0#
                ymax = -1000.0#
                For i = 1 To lin
                    If dx1 > btx(i) Then dx1 = btx(i)
                    If rr < btx(i) Then rr = btx(i)
                    If ymin > ctx(i) Then
                        ymin = ctx(i)
                    End If
                    If ymax < ctx(i) Then ymax = ctx(i)
                Next i
            End If
            If Not tongji(0) Then
                tongji(jym / 2) = True
                lin = lin + 1
                ' If point jym lies strictly inside that box, the smaller-x end is placed first,
                ' otherwise the larger-x end. The loop start jl moves to that first point and
                ' tracing resumes at Sasdd.
                If (S1(1, jym) - dx1) * (S1(1, jym) - rr) < 0.0# And (S1(2, jym) - ymin) * (S1(2, jym) - ymax) < 0.0# Then
                    If S1(1, jym - 1) > S1(1, jym) Then
                        btx(lin) = S1(1, jym) : ctx(lin) = S1(2, jym)
                        btx(lin + 1) = S1(1, jym - 1) : ctx(lin + 1) = S1(2, jym - 1)
                    Else
                        btx(lin) = S1(1, jym - 1) : ctx(lin) = S1(2, jym - 1)
                        btx(lin + 1) = S1(1, jym) : ctx(lin + 1) = S1(2, jym)
                    End If
                Else
                    If S1(1, jym - 1) < S1(1, jym) Then
                        btx(lin) = S1(1, jym) : ctx(lin) = S1(2, jym)
                        btx(lin + 1) = S1(1, jym - 1) : ctx(lin + 1) = S1(2, jym - 1)
                    Else
                        btx(lin) = S1(1, jym - 1) : ctx(lin) = S1(2, jym - 1)
                        btx(lin + 1) = S1(1, jym) : ctx(lin + 1) = S1(2, jym)
                    End If
                End If
                jl = lin : lin = lin + 1
                GoTo Sasdd
            End If
        Else
            GoTo Lsas
        End If
' XIANSHU now holds the number of turning points in btx/ctx, bridge points included.
Lsas:   XIANSHU = lin
        ' New section: points go after the first JBV0 columns of SSC, and the count goes into
        ' JVS(JS0+1). Row 3 marks the first point 1, the second 0 and the rest -1. JBV0 and JS0
        ' are not advanced here.
        If dxfsign Then
            ReDim Preserve SSC(3, JBV0 + XIANSHU), JVS(JS0 + 1)
            yd = 1000.0# : xms = -1000.0#
            k = 0
            For i = 1 To XIANSHU
                k = k + 1
                SSC(1, JBV0 + k) = btx(i) : SSC(2, JBV0 + k) = ctx(i)
                If k > 2 Then SSC(3, JBV0 + k) = -1
            Next i
            SSC(3, JBV0 + 1) = 1 : SSC(3, JBV0 + 2) = 0 : JVS(JS0 + 1) = XIANSHU
        Else
            ' Existing section JMH: SSC is saved in S1 so it can be rebuilt at a new size. jym is
            ' the column before section JMH, and yed is the row-3 flag of its last point.
            ReDim S1(3, JBV0)
            For jds = 1 To JBV0
                For i = 1 To 3
                    S1(i, jds) = SSC(i, jds)
                Next i
            Next jds
            jym = READWRITE2D.LeiJi(JMH, JVS) '计算以前所有截面利用点数和
            yed = SSC(3, jym + JVS(JMH))
            ' A current -3, or a flag above -1 or below -10, leads to replacement (-1). A -2 lets
            ' the user choose -3, and other values let the user choose -2.
            If yed = -3 Or yed > -1 Or yed < -10 Then
                yed = -1
            ElseIf yed = -2 Then
                If MsgBox("当前截面已有边梁，本次读入截面是否作为左边梁？", MsgBoxStyle.YesNo, "控制参数转换有限元模型模块") = MsgBoxResult.Yes Then
                    yed = -3
                Else
                    yed = -1
                End If
            Else
                If MsgBox("本次读入截面是否作为当前截面边梁？", MsgBoxStyle.YesNo, "控制参数转换有限元模型模块") = MsgBoxResult.Yes Then yed = -2
            End If
            ' Below -1, the new points are appended after the JVS(JMH) existing ones; otherwise
            ' they replace the section, changing its size by lin - JVS(JMH). Example: jym 10,
            ' JVS(JMH) 6, lin 8, replace: JBV0 grows by 2, new points fill columns 11–18, and old
            ' column 17 moves to 19.
            If yed < -1 Then
                d = JVS(JMH) : ijs = lin
            Else
                yed = -1 : d = 0 : ijs = lin - JVS(JMH)
            End If
            JBV0 = JBV0 + ijs
            ReDim SSC(3, JBV0)
            For jds = 1 To jym + d
                For i = 1 To 3
                    SSC(i, jds) = S1(i, jds)
                Next i
            Next jds
            ' Points after the section's second get the flag in row 3. In replace mode the x
            ' extent is tracked and stored in column jym+2; for example, x from -5 to 5 stores 10.
            yd = 1000.0# : xms = -1000.0#
            For i = 1 To lin
                d = d + 1
                SSC(1, jym + d) = btx(i) : SSC(2, jym + d) = ctx(i)
                If d > 2 Then SSC(3, jym + d) = yed
                If yed = -1 Then
                    If btx(i) < yd Then yd = btx(i)
                    If btx(i) > xms Then xms = btx(i)
                End If
            Next i
            If yed = -1 Then SSC(3, jym + 2) = xms - yd
            ' The section's first point gets a type of at least 1, 2 or 3 for flags -1, -2 and -3;
            ' the value is only ever raised.
            If yed = -1 And SSC(3, jym + 1) < 1 Then SSC(3, jym + 1) = 1
            If yed = -2 And SSC(3, jym + 1) < 2 Then SSC(3, jym + 1) = 2
            If yed = -3 And SSC(3, jym + 1) < 3 Then SSC(3, jym + 1) = 3
            ' Columns after the section are copied from the saved table, shifted by ijs.
            For jds = jym + d + 1 To JBV0
                For i = 1 To 3
                    SSC(i, jds) = S1(i, jds - ijs)
                Next i
            Next jds
            If yed < -1 Then JVS(JMH) = JVS(JMH) + lin Else JVS(JMH) = lin
        End If
        Exit Sub
' Reached only through On Error; anything already changed, such as XIANSHU, SSC or JBV0, keeps the
' value it had when the error occurred.
L1:     MsgBox("将线段转换为转折点截面信息时出错？", MsgBoxStyle.OkCancel, "控制参数转换有限元模型模块")
    End Sub


End Module
