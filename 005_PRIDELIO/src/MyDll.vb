' MyDll hands finite-element model data to callers and turns a cross-section drawn as line
' segments into the section tables the model uses. GetModel and the three CHANGEDXF routines first
' run JIAMI, which reads keys from a file in the user's pictures folder, and only then do their
' work. Errors inside them show a message box and return False or leave the Sub. The CHANGEDXF
' routines read each segment as a row (x1, y1, x2, y2) of JiemianTX and write points into SSC,
' where each column holds three values; JVS holds the column count of each section and JBV0 the
' total. With dxfsign True a new section goes after the existing ones; with False, section JMH is
' replaced and the columns after it are shifted. ElementWebS copies a saved state object into
' shared variables before meshing an element, and JiaJinLei spreads one segment's value onto two
' target segments.
Imports System.Math
Imports System.Object

Public Class MyDll

    '从dll调用有限元模型模块。

    '取得结构坐标单元数据
    Public Function GetModel(ByVal SOLID_YN As Boolean, ByVal Solid_LX As Integer, ByRef XYZ_Ele As Object) As Boolean
        ' The licence check runs before the backup file is opened.
        If JIAMI() = False Then Return False
        Return GetModelM(SOLID_YN, Solid_LX, XYZ_Ele)
    End Function

    ' Any runtime error shows a message and returns False.
    Friend Function GetModelM(ByVal SOLID_YN As Boolean, ByVal Solid_LX As Integer, ByRef XYZ_Ele As Object) As Boolean
        On Error GoTo L0
        GetModelM = False
        ' If the backup file cannot be opened, the function leaves before the error handler, so
        ' the caller gets False with no message box.
        If Not READWRITE.OpenBLTSAVEBAK() Then Exit Function
        ' Sets shared flags that the element builders read. Solid_LX must be exactly 1 to select
        ' the SolidLX mode; any other value clears it.
        SolidChange = True
        If Solid_LX = 1 Then SolidLX = True Else SolidLX = False
        ' A LISANFA of 0 builds beam elements only. Any other value builds solid elements, and
        ' then builds node functions as well when SOLID_YN is set.
        If LISANFA = 0 Then
            If Not OUTJFDJ.BeamEleSet(XYZ_Ele) Then Exit Function
        Else
            If Not SolidEle.SolEleSet(XYZ_Ele) Then Exit Function
            If SOLID_YN Then
                If Not OUTJFDJ.SetNodeFunction(XYZ_Ele) Then Exit Function
            End If
        End If
        ' The result becomes True only after every step it chose has returned True.
        GetModelM = True
        Exit Function
L0:
        MsgBox("提取结构坐标单元数据时出错！请与开发商联系？", MsgBoxStyle.OkCancel, "控制参数转换有限元模型模块")
    End Function

    '将截面线段信息JiemianTX转换为变宽点信息SSC-------------------------------------------------------
    'JiemianTX(x,  1:4)--- x1坐标, y1坐标, x2坐标, y2坐标
    'XIANSHU ---  输入截面信息  JiemianTX  的总片数
    'dxfsign =true,将转换后的新点信息置于集合SSC()的截面信息后面
    'dxfsign =false,将转换后的新点信息替换集合SSC()中第JMH号截面的信息
    Public Function CHANGEDXF( _
            ByVal dxfsign As Boolean, ByVal JMH As Integer, _
                              ByRef XIANSHU As Integer, ByRef JS0 As Integer, _
                              ByRef JBV0 As Integer, ByRef JVS() As Integer, _
                              ByRef SSC(,) As Double, ByVal JiemianTX(,) As Double) As Boolean
        ' This uses the same authorization gate as GetModel; a failed check returns False without
        ' touching SSC or JVS.
        If Me.JIAMI = False Then Return False
        Return CHANGEDXFM(dxfsign, JMH, XIANSHU, JS0, JBV0, JVS, SSC, JiemianTX)
    End Function

    ''' <summary>
    ''' The worker splits the section into horizontal blocks separated by x gaps that no segment
    ''' spans. Within each block it scans every distinct height, collects the x positions where
    ''' segments meet that height, and turns them into rows of (solid width, height, hollow width)
    ''' in Sjj(block, row, 1..3). It then merges all blocks into block 1 and writes those rows into
    ''' SSC as variable-width points.
    ''' </summary>
    Friend Function CHANGEDXFM( _
            ByVal dxfsign As Boolean, ByVal JMH As Integer, _
                              ByRef XIANSHU As Integer, ByRef JS0 As Integer, _
                              ByRef JBV0 As Integer, ByRef JVS() As Integer, _
                              ByRef SSC(,) As Double, ByVal JiemianTX(,) As Double) As Boolean
        ' JMK and the first dimension of Sjj are fixed at 20, which is why the block count is
        ' capped further down. JMK(kk) is the running row count of block kk.
        Dim JMK(20) As Integer, XSH() As Double, gfp() As Double, Sjj(,,) As Double
        Dim N0, D3, i, j, k, kk, kk0, t, m, k2, q, jj, JS, JS1, ZZ, By0 As Integer
        Dim FL, fl0, zbj, wz, ab, ad As Double
        Dim JL(10), Kpt(100) As Integer, JVST() As Integer
        Dim dyc(3), strsj(1) As Double
        ' Zxz keeps the first JBV0 columns of SSC, because SSC is redimensioned without Preserve
        ' before the result is written.
        Dim Zxz(3, JBV0) As Double
        Dim fksj(20) As Double
        ' ALONE first marks segments that still need an intersection at the current height. In the
        ' merge step it is redimensioned and reused to mark rows of block 1 that have already
        ' received a second same-height row.
        Dim ALONE(XIANSHU) As Boolean

        CHANGEDXFM = False
        On Error GoTo err1
        '将JiemianTX(,)中的共线线段合并
        SolidEle.HeBingGongXian(XIANSHU, JiemianTX)

        ReDim XSH(XIANSHU)

        '将各线段端点的x坐标不重复地存入XSH()
        k = 0
        ' Gathers each distinct endpoint x, using a 0.009 tolerance; k ends as the count. For
        ' example, segments (0,0)-(2,0) and (2,0)-(2,3) give x values 0 and 2, so k = 2.
        For i = 1 To XIANSHU
            For j = 0 To 2 Step 2
                For t = 1 To k
                    If Abs(XSH(t) - JiemianTX(i, j + 1)) < 0.009 Then GoTo 100
                Next t
                k = k + 1
                XSH(k) = JiemianTX(i, j + 1)
100:        Next j
        Next i
        '对数据排序
        Call paixu(0.009, k, XSH)

        '计算截面横向分块的分界坐标fksj()
        kk0 = 0   '记录横向分块数
        ' Block boundaries start just left of the smallest x and end just right of the largest, so
        ' every segment falls inside some block.
        fksj(0) = XSH(1) - 0.009
        For i = 1 To k - 1
            ' A midpoint between two neighbouring x values becomes a boundary only if no segment
            ' strictly crosses it. With x values 0, 2 and 4 and one segment from 0 to 4, midpoint
            ' 1 gives (1-0)*(1-4) < 0, so no boundary is placed there.
            zbj = 0.5 * (XSH(i) + XSH(i + 1))
            For t = 1 To XIANSHU
                If (zbj - JiemianTX(t, 1)) * (zbj - JiemianTX(t, 3)) < 0.0# Then GoTo 200
            Next t
            kk0 = kk0 + 1
            fksj(kk0) = zbj
            ' Past 19 inner boundaries the user decides: No returns False, Yes stops adding
            ' boundaries and closes the last block at the largest x.
            If kk0 > 18 Then
                If (MsgBox("截面横向分块大于 20 无法正常将线段截面转换为变宽点信息，是否继续？", vbYesNo, Title:="控制参数转换有限元模型模块")) = vbNo Then
                    Exit Function
                Else
                    Exit For
                End If
            End If
200:    Next i
        ' After this, kk0 is the number of blocks and fksj(kk-1) to fksj(kk) bounds block kk.
        kk0 = kk0 + 1
        fksj(kk0) = XSH(k) + 0.009

        For i = 1 To JBV0
            For j = 1 To 3
                Zxz(j, i) = SSC(j, i)
            Next j
        Next i

        '将各线段端点的y坐标不重复地存入XSH()
        ReDim XSH(XIANSHU)
        ' The same deduplication is done on endpoint heights (columns 2 and 4). XSH now holds the
        ' sorted distinct heights, and every later pass walks these.
        k = 0
        For i = 1 To XIANSHU
            For j = 2 To 4 Step 2
                For t = 1 To k
                    If Abs(XSH(t) - JiemianTX(i, j)) < 0.009 Then GoTo 2
                Next t
                k = k + 1
                XSH(k) = JiemianTX(i, j)
2:          Next j
        Next i
        '对数据排序
        Call paixu(0.009, k, XSH)

        ' The second dimension of Sjj is k*2 because a single height can add two rows, a narrow
        ' one and a wide one, when a horizontal segment lies on it.
        ReDim gfp(XIANSHU), Sjj(20, k * 2, 3)

        '循环每个横向分块
        For kk = 1 To kk0
            ' JL(1..JS1) mark the last height of each vertically connected part of the block, and
            ' JL(0) = 0 starts the first part.
            JS1 = 0
            JL(0) = 0
            '查找竖向分段的分界点JL()
            For i = 2 To k - 1
                zbj = 0.5 * (XSH(i) + XSH(i + 1))
                N0 = 0
                For t = 1 To XIANSHU
                    If JiemianTX_iz(kk, t, fksj, JiemianTX) Then
                        If (zbj - JiemianTX(t, 2)) * (zbj - JiemianTX(t, 4)) < 0.0 And Abs(JiemianTX(t, 2) - JiemianTX(t, 4)) > 0.009 Then
                            N0 = N0 + 1
                            ' wz is the fraction along the segment from end 2 to end 1 at height
                            ' zbj; the x is interpolated with the same fraction.
                            wz = (zbj - JiemianTX(t, 4)) / (JiemianTX(t, 2) - JiemianTX(t, 4))
                            gfp(N0) = JiemianTX(t, 3) + wz * (JiemianTX(t, 1) - JiemianTX(t, 3))
                        End If
                    End If
                Next t
                Call paixu(0.009, N0, gfp)
                If N0 < 2 Or Abs(gfp(N0) - gfp(1)) < 0.009 Then
                    JS1 = JS1 + 1
                    JL(JS1) = i
                End If
            Next i
            ' The topmost height always closes the last part, so JS1 is at least 1.
            JS1 = JS1 + 1
            JL(JS1) = k
            ' Here zbj becomes the mid-height of the whole section. The three-point cases below
            ' use it to decide which of two same-height rows comes first.
            zbj = 0.5 * (XSH(1) + XSH(k))
            JMK(kk) = 0
            '循环每一个分段
            For jj = 1 To JS1
                ' strsj(0) starts at the lowest height and is raised, and strsj(1) starts at the
                ' highest and is lowered. After the part they bound the heights that had four or
                ' more points.
                strsj(0) = XSH(1)
                strsj(1) = XSH(k)
                For i = JL(jj - 1) + 1 To JL(jj)
                    N0 = 0
                    JS = 0
                    ' FL will hold the leftmost x of horizontal segments at this height, fl0 their
                    ' summed length, and JS their count. FL starts at 10000 so the first segment
                    ' replaces it.
                    FL = 10000.0
                    fl0 = 0.0
                    For t = 1 To XIANSHU
                        ALONE(t) = True
                    Next t
                    For t = 1 To XIANSHU
                        ' A horizontal segment lying at this height adds both of its end x values.
                        ' Any other segment in the block sharing one of its endpoints is marked as
                        ' already handled, so a corner is not counted twice.
                        If (JiemianTX_iz(kk, t, fksj, JiemianTX) And Abs(JiemianTX(t, 4) - JiemianTX(t, 2)) < 0.009 And Abs(XSH(i) - JiemianTX(t, 2)) < 0.009) Then
                            '水平线段位于此高度
                            fl0 = fl0 + Abs(JiemianTX(t, 3) - JiemianTX(t, 1))
                            JS = JS + 1
                            If FL > JiemianTX(t, 1) Then FL = JiemianTX(t, 1)
                            If FL > JiemianTX(t, 3) Then FL = JiemianTX(t, 3)
                            N0 = N0 + 1
                            gfp(N0) = JiemianTX(t, 1)
                            N0 = N0 + 1
                            gfp(N0) = JiemianTX(t, 3)
                            ALONE(t) = False
                            '与此水平线段有公共端点的线段不再计入
                            For m = 1 To XIANSHU
                                If JiemianTX_iz(kk, m, fksj, JiemianTX) And m <> t Then
                                    For j = 0 To 2 Step 2
                                        For k2 = 0 To 2 Step 2
                                            If (Abs(JiemianTX(m, k2 + 1) - JiemianTX(t, j + 1)) < 0.009 And Abs(JiemianTX(m, k2 + 2) - JiemianTX(t, j + 2)) < 0.009) Then
                                                ALONE(m) = False
                                            End If
                                        Next k2
                                    Next j
                                End If
                            Next m
                        End If
                    Next t
                    '查找交点
                    For t = 1 To XIANSHU
                        ' A segment that strictly crosses the height adds its interpolated x with
                        ' Kpt 0. A segment ending at the height adds that end's x with Kpt +1 when
                        ' its other end is higher and -1 when it is lower.
                        If JiemianTX_iz(kk, t, fksj, JiemianTX) And ALONE(t) Then
                            If (XSH(i) - JiemianTX(t, 2)) * (XSH(i) - JiemianTX(t, 4)) < 0.0# Then
                                '穿过此高度的线段
                                N0 = N0 + 1
                                wz = (XSH(i) - JiemianTX(t, 4)) / (JiemianTX(t, 2) - JiemianTX(t, 4))
                                gfp(N0) = JiemianTX(t, 3) + wz * (JiemianTX(t, 1) - JiemianTX(t, 3))
                                ALONE(t) = False
                                Kpt(N0) = 0
                            Else
                                For j = 0 To 2 Step 2
                                    If (Abs(XSH(i) - JiemianTX(t, 2 + j)) < 0.009) Then
                                        '端点位于此高度的线段
                                        N0 = N0 + 1
                                        gfp(N0) = JiemianTX(t, 1 + j)
                                        ALONE(t) = False
                                        If ((XSH(i) < JiemianTX(t, 4 - j))) Then
                                            Kpt(N0) = 1
                                        Else
                                            Kpt(N0) = -1
                                        End If
                                    End If
                                Next j
                            End If
                        End If
                    Next t
                    ' Every height adds at least one row to the block, even when no points were
                    ' found.
                    JMK(kk) = JMK(kk) + 1
                    '同方向的重合点改为第一点
                    For j = 1 To N0
                        For k2 = j + 1 To N0
                            If Abs(gfp(k2) - gfp(j)) < 0.009 And Kpt(j) * Kpt(k2) > 0 Then
                                gfp(j) = gfp(1)
                                gfp(k2) = gfp(1)
                            End If
                        Next k2
                    Next j
                    '排序
                    Call paixu(0.009, N0, gfp)
                    dyc(1) = 0
                    dyc(2) = 0
                    dyc(3) = 0
                    ' Below four points there is at most one wall. One point gives width 0, two
                    ' points give the span, and three give the span minus the horizontal length
                    ' fl0.
                    If N0 < 4 Then
                        If N0 = 1 Then
                            Sjj(kk, JMK(kk), 1) = 0
                            Sjj(kk, JMK(kk), 2) = XSH(i)
                            Sjj(kk, JMK(kk), 3) = 0
                        End If
                        If N0 = 2 Then
                            Sjj(kk, JMK(kk), 1) = gfp(2) - gfp(1)
                            Sjj(kk, JMK(kk), 2) = XSH(i)
                            Sjj(kk, JMK(kk), 3) = 0
                        End If
                        If N0 = 3 Then
                            ' With three points and a horizontal segment strictly inside a part,
                            ' two rows go at the same height. Above mid-height the narrow row
                            ' (span minus fl0) comes first, otherwise the full span comes first.
                            ' For example, gfp 0, 2, 4 and fl0 = 1 at a low height give rows of
                            ' width 4, then 3.
                            If zbj < XSH(i) Then
                                Sjj(kk, JMK(kk), 1) = gfp(3) - gfp(1) - fl0
                                Sjj(kk, JMK(kk), 2) = XSH(i)
                                Sjj(kk, JMK(kk), 3) = 0
                                If fl0 > 0.009 And (i > JL(jj - 1) + 1) And (i < JL(jj)) Then
                                    JMK(kk) = JMK(kk) + 1
                                    Sjj(kk, JMK(kk), 1) = gfp(3) - gfp(1)
                                    Sjj(kk, JMK(kk), 2) = XSH(i)
                                    Sjj(kk, JMK(kk), 3) = 0
                                End If
                            Else
                                If fl0 > 0.009 And (i > JL(jj - 1) + 1) And (i < JL(jj)) Then
                                    Sjj(kk, JMK(kk), 1) = gfp(3) - gfp(1)
                                    Sjj(kk, JMK(kk), 2) = XSH(i)
                                    Sjj(kk, JMK(kk), 3) = 0
                                    JMK(kk) = JMK(kk) + 1
                                End If
                                Sjj(kk, JMK(kk), 1) = gfp(3) - gfp(1) - fl0
                                Sjj(kk, JMK(kk), 2) = XSH(i)
                                Sjj(kk, JMK(kk), 3) = 0
                            End If
                        End If
                    Else
                        ' Only heights with four or more points widen the strsj range used for
                        ' ordering later.
                        If (strsj(0) < XSH(i)) Then strsj(0) = XSH(i)
                        If (strsj(1) > XSH(i)) Then strsj(1) = XSH(i)
                        '分析各交点，计算实体宽度dyc(1)和空心宽度dyc(2)

                        For j = 1 To N0 - 1 Step 2
                            ' This branch handles a height strictly inside a part that carries a
                            ' horizontal segment starting at the leftmost point. Four and six
                            ' points get fixed formulas, and larger even counts add the first
                            ' inner gap as solid.
                            If fl0 > 0.009 And (Abs(FL - gfp(1)) < 0.009) And (i > JL(jj - 1) + 1) And (i < JL(jj)) Then
                                If j > 1 And j < N0 - 1 Then
                                    wz = 0.5 * (gfp(j + 2) + gfp(j + 1))
                                    If (Not shixin(wz, XSH(i))) Then
                                        dyc(2) = dyc(2) + gfp(j + 2) - gfp(j)
                                        dyc(3) = dyc(3) + gfp(j + 2) - gfp(j + 1)
                                        GoTo 3
                                    End If
                                End If
                                If j > 1 - N0 Mod 2 And j < N0 - 1 Then
                                    dyc(1) = dyc(1) + gfp(j + 2) - gfp(j + 1)
                                    If (Abs(FL - gfp(1)) < 0.009 And N0 Mod 2 And j = 1) Then
                                        dyc(1) = dyc(1) + gfp(j + 1) - gfp(j)
                                    End If
                                    If j > 1 Then
                                        dyc(2) = dyc(2) + gfp(j + 1) - gfp(j)
                                    End If
                                Else
                                    If N0 = 4 Then
                                        dyc(1) = gfp(3) - gfp(2)
                                        Exit For
                                    End If
                                    If N0 = 6 Then
                                        dyc(1) = dyc(1) + gfp(3) - gfp(1)
                                        dyc(2) = dyc(2) + gfp(4) - gfp(3)
                                        dyc(1) = dyc(1) + gfp(6) - gfp(4)
                                        Exit For
                                    End If
                                    If N0 > 6 And N0 Mod 2 = 0 And j = 1 Then
                                        dyc(1) = dyc(1) + gfp(3) - gfp(2)
                                    End If
                                End If
                            Else
                                ' In the general case, the pair adds gfp(j+1)-gfp(j) to solid and
                                ' the next gap to hollow. With points 0, 1, 3, 4: j=1 adds 1 solid
                                ' and 3-1=2 hollow, and j=3 adds 1 solid, giving solid 2 and
                                ' hollow 2.
                                If j > 1 And j < N0 - 1 Then
                                    wz = 0.5 * (gfp(j + 1) + gfp(j))
                                    If (Not shixin(wz, XSH(i))) Then
                                        dyc(2) = dyc(2) + gfp(j + 2) - gfp(j)
                                        GoTo 3
                                    End If
                                End If
                                dyc(1) = dyc(1) + gfp(j + 1) - gfp(j)
                                If j < N0 - 1 - N0 Mod 2 Then
                                    dyc(2) = dyc(2) + gfp(j + 2) - gfp(j + 1)
                                End If
                            End If
3:                      Next j
                        ' With four points and a horizontal segment that does not start at the
                        ' leftmost point, its length moves from solid to hollow width and dyc(3)
                        ' is cleared.
                        If FL > gfp(1) And fl0 > 0.009 And N0 = 4 And dyc(1) > fl0 And (Abs(dyc(2) - fl0) > 0.009) Then
                            dyc(1) = dyc(1) - fl0
                            dyc(2) = fl0
                            dyc(3) = 0.0
                        End If
                        wz = 0
                        ' wz collects lengths of horizontal segments at this height that touch
                        ' gfp(1), or gfp(N0) when N0 is even. With Step N0-1, q takes 1 and N0 for
                        ' even N0 but only 1 for odd N0.
                        If dyc(2) > 0.0 And N0 > 4 And i > JL(jj - 1) + 1 And i < JL(jj) Then
                            ZZ = N0 Mod 2
                            For t = 1 To XIANSHU
                                If JiemianTX_iz(kk, t, fksj, JiemianTX) And Abs(XSH(i) - JiemianTX(t, 2)) < 0.009 And Abs(XSH(i) - JiemianTX(t, 4)) < 0.009 Then
                                    For j = 0 To 2 Step 2
                                        For q = 1 To N0 - ZZ Step N0 - 1
                                            If Abs(gfp(q) - JiemianTX(t, j + 1)) < 0.009 Then
                                                wz = wz + Abs(JiemianTX(t, 3) - JiemianTX(t, 1))
                                            End If
                                        Next q
                                    Next j
                                End If
                            Next t
                            ' The deduction is dropped when it would exceed the solid width, so
                            ' the stored width never turns negative from this step.
                            If dyc(1) < wz Then wz = 0.0
                        End If
                        ' The first row at this height stores solid width less wz, the height and
                        ' the hollow width.
                        Sjj(kk, JMK(kk), 1) = dyc(1) - wz
                        Sjj(kk, JMK(kk), 2) = XSH(i)
                        Sjj(kk, JMK(kk), 3) = dyc(2)
                        If dyc(2) > fl0 + 0.009 And fl0 > 0.009 Then
                            dyc(3) = dyc(2) - fl0 + wz
                        End If
                        ' A horizontal segment strictly inside a part adds a second row at the
                        ' same height, with fl0 added back to the width. This lets the profile
                        ' step across a flange.
                        If fl0 > 0.009 And i > JL(jj - 1) + 1 And i < JL(jj) Then
                            JMK(kk) = JMK(kk) + 1
                            Sjj(kk, JMK(kk), 1) = dyc(1) + fl0 - wz
                            Sjj(kk, JMK(kk), 2) = XSH(i)
                            Sjj(kk, JMK(kk), 3) = dyc(3)
                        End If
                    End If
                Next i
                ' The ordering midpoint now comes from the heights that had four or more points in
                ' this part, not from the whole section.
                zbj = 0.5 * (strsj(0) + strsj(1))
                '同一高度的两点按宽度变化调整顺序
                For i = 2 To JMK(kk) - 1
                    If Abs(Sjj(kk, i, 2) - Sjj(kk, i + 1, 2)) < 0.009 Then
                        If (Not (((Sjj(kk, i - 1, 1) > Sjj(kk, i, 1)) And (Sjj(kk, i, 1) > Sjj(kk, i + 1, 1))) Or ((Sjj(kk, i + 1, 1) > Sjj(kk, i, 1)) And (Sjj(kk, i, 1) > Sjj(kk, i - 1, 1))))) Then
                            If ((Abs(Sjj(kk, i - 1, 1) - Sjj(kk, i + 1, 1)) < Abs(Sjj(kk, i - 1, 1) - Sjj(kk, i, 1))) Or (Abs(Sjj(kk, i + 1, 3) - Sjj(kk, i - 1, 3)) < Abs(Sjj(kk, i - 1, 3) - Sjj(kk, i, 3)))) Then
                                Call exchange3(Sjj(kk, i, 1), Sjj(kk, i, 2), Sjj(kk, i, 3), Sjj(kk, i + 1, 1), Sjj(kk, i + 1, 2), Sjj(kk, i + 1, 3))
                            End If
                        Else
                            If i < JMK(kk) - 1 Then
                                If (Abs(Sjj(kk, i - 1, 1) - Sjj(kk, i, 1)) > Abs(Sjj(kk, i + 2, 1) - Sjj(kk, i, 1)) And (Not (((Sjj(kk, i - 1, 3) > Sjj(kk, i, 3)) And (Sjj(kk, i, 3) > Sjj(kk, i + 1, 3))) Or ((Sjj(kk, i + 1, 3) > Sjj(kk, i, 3)) And (Sjj(kk, i, 3) > Sjj(kk, i - 1, 3))))) And (Abs(Sjj(kk, i - 1, 1) - Sjj(kk, i, 1)) > 0.009 And Abs(Sjj(kk, i + 2, 1) - Sjj(kk, i + 1, 1)) > 0.009)) Then
                                    Call exchange3(Sjj(kk, i, 1), Sjj(kk, i, 2), Sjj(kk, i, 3), Sjj(kk, i + 1, 1), Sjj(kk, i + 1, 2), Sjj(kk, i + 1, 3))
                                Else
                                    If Sjj(kk, i, 2) < zbj And Sjj(kk, i, 3) > Sjj(kk, i + 1, 3) Then
                                        Call exchange3(Sjj(kk, i, 1), Sjj(kk, i, 2), Sjj(kk, i, 3), Sjj(kk, i + 1, 1), Sjj(kk, i + 1, 2), Sjj(kk, i + 1, 3))
                                    End If
                                    If Sjj(kk, i, 2) > zbj And Sjj(kk, i, 3) < Sjj(kk, i + 1, 3) Then
                                        Call exchange3(Sjj(kk, i, 1), Sjj(kk, i, 2), Sjj(kk, i, 3), Sjj(kk, i + 1, 1), Sjj(kk, i + 1, 2), Sjj(kk, i + 1, 3))
                                    End If
                                End If
                            End If
                        End If
                    End If
                Next i
                ' Between two vertically separate parts, two zero-width rows are added, at the top
                ' of this part and at the bottom of the next one, so the profile falls to zero
                ' across the gap.
                If jj < JS1 Then
                    JMK(kk) = JMK(kk) + 1
                    Sjj(kk, JMK(kk), 1) = 0.0
                    Sjj(kk, JMK(kk), 2) = XSH(JL(jj))
                    Sjj(kk, JMK(kk), 3) = 0
                    JMK(kk) = JMK(kk) + 1
                    Sjj(kk, JMK(kk), 1) = 0.0
                    Sjj(kk, JMK(kk), 2) = XSH(JL(jj) + 1)
                    Sjj(kk, JMK(kk), 3) = 0
                End If

            Next jj
            ' With several parts, a run of rows shaped zero, nonzero, nonzero, zero has each pair
            ' swapped, giving nonzero, zero, zero, nonzero.
            If (JS1 > 1) Then
                For i = 2 To JMK(kk) - 4
                    If (Abs(Sjj(kk, i, 1)) < 0.009 And Abs(Sjj(kk, i + 3, 1)) < 0.009 And Abs(Sjj(kk, i + 1, 1)) > 0.009 And Abs(Sjj(kk, i + 2, 1)) > 0.009) Then
                        Call exchange3(Sjj(kk, i, 1), Sjj(kk, i, 2), Sjj(kk, i, 3), Sjj(kk, i + 1, 1), Sjj(kk, i + 1, 2), Sjj(kk, i + 1, 3))
                        Call exchange3(Sjj(kk, i + 2, 1), Sjj(kk, i + 2, 2), Sjj(kk, i + 2, 3), Sjj(kk, i + 3, 1), Sjj(kk, i + 3, 2), Sjj(kk, i + 3, 3))
                    End If
                Next i
            End If
        Next kk

        '将第2个以后分块的变宽点信息合并到第1个分块
        For kk = 2 To kk0
            ' Rows of block kk are added into block 1. adjug1 marks block-kk rows already used as
            ' a partner, and ALONE marks block-1 rows already filled by a second same-height row.
            ReDim ALONE(2 * (JMK(1) + JMK(kk)))
            ReDim adjug1(2 * JMK(1))
            For i = 1 To JMK(kk)
                If adjug1(i) = False Then
                    For j = 1 To JMK(1)
                        If ALONE(j) = False And Abs(Sjj(kk, i, 2) - Sjj(1, j, 2)) < 0.009 Then
                            Sjj(1, j, 1) = Sjj(1, j, 1) + Sjj(kk, i, 1)
                            Sjj(1, j, 3) = Sjj(1, j, 3) + Sjj(kk, i, 3)
                            ' When both block 1 and block kk have two rows at this height, the
                            ' rows are paired in order. When only block 1 has two, its second row
                            ' also receives block kk's single row.
                            If Abs(Sjj(1, j + 1, 2) - Sjj(1, j, 2)) < 0.009 Then
                                If Abs(Sjj(kk, i + 1, 2) - Sjj(kk, i, 2)) < 0.009 Then
                                    Sjj(1, j + 1, 1) = Sjj(1, j + 1, 1) + Sjj(kk, i + 1, 1)
                                    Sjj(1, j + 1, 3) = Sjj(1, j + 1, 3) + Sjj(kk, i + 1, 3)
                                    adjug1(i + 1) = True
                                    ALONE(j + 1) = True
                                Else
                                    Sjj(1, j + 1, 1) = Sjj(1, j + 1, 1) + Sjj(kk, i, 1)
                                    Sjj(1, j + 1, 3) = Sjj(1, j + 1, 3) + Sjj(kk, i, 3)
                                    ALONE(j + 1) = True
                                End If
                            Else
                                If Abs(Sjj(kk, i + 1, 2) - Sjj(kk, i, 2)) < 0.009 Then
                                    Sjj(1, j, 1) = Sjj(1, j, 1) + Sjj(kk, i + 1, 1)
                                    Sjj(1, j, 3) = Sjj(1, j, 3) + Sjj(kk, i + 1, 3)
                                    adjug1(i + 1) = True
                                End If
                            End If
                            GoTo 300
                        End If
                    Next j
                    '第kk号的i号点位于第1号分块j号与j+1号点之间

                    For j = 1 To JMK(1)
                        ' A height that block 1 lacks is inserted between its neighbouring rows by
                        ' shifting later rows up. Block 1's width is interpolated there and block
                        ' kk's width is added. Rows 4 at y=0 and 6 at y=10 with a block-kk row of
                        ' 2 at y=5 give 2 + 4 + (2/10)*5 = 7.
                        If Sjj(kk, i, 2) > Sjj(1, j, 2) And Sjj(kk, i, 2) < Sjj(1, j + 1, 2) Then
                            For m = JMK(1) + 1 To j + 1 Step -1
                                Sjj(1, m, 1) = Sjj(1, m - 1, 1)
                                Sjj(1, m, 2) = Sjj(1, m - 1, 2)
                                Sjj(1, m, 3) = Sjj(1, m - 1, 3)
                            Next m
                            ' After the shift, j+2 holds the row that used to be j+1, so the
                            ' interpolation uses the two original neighbours.
                            Sjj(1, j + 1, 1) = Sjj(kk, i, 1) + Sjj(1, j, 1) + ((Sjj(1, j + 2, 1) - Sjj(1, j, 1)) / (Sjj(1, j + 2, 2) - Sjj(1, j, 2))) * (Sjj(kk, i, 2) - Sjj(1, j, 2))
                            Sjj(1, j + 1, 2) = Sjj(kk, i, 2)
                            Sjj(1, j + 1, 3) = Sjj(kk, i, 3) + Sjj(1, j, 3) + ((Sjj(1, j + 2, 3) - Sjj(1, j, 3)) / (Sjj(1, j + 2, 2) - Sjj(1, j, 2))) * (Sjj(kk, i, 2) - Sjj(1, j, 2))
                            JMK(1) = JMK(1) + 1
                            Exit For
                        End If
                    Next j
                End If
300:        Next i
        Next kk
        ' A last pass swaps the widths and hollows of two same-height rows when the later one is
        ' closer in width to the row before them. Heights stay in place.
        For i = 3 To JMK(1) - 1
            If Abs(Sjj(1, i - 1, 2) - Sjj(1, i, 2)) < 0.009 And (Abs(Sjj(1, i - 2, 1) - Sjj(1, i - 1, 1)) > Abs(Sjj(1, i - 2, 1) - Sjj(1, i, 1))) Then
                ab = Sjj(1, i, 1)
                ad = Sjj(1, i, 3)
                Sjj(1, i, 1) = Sjj(1, i - 1, 1)
                Sjj(1, i, 3) = Sjj(1, i - 1, 3)
                Sjj(1, i - 1, 1) = ab
                Sjj(1, i - 1, 3) = ad
            End If
        Next i

        ' Append mode: heights are stored relative to the first row's height, so the section
        ' starts at 0. The new columns follow the JBV0 copied ones.
        If dxfsign = True Then
            ReDim SSC(3, JBV0 + JMK(1))
            ReDim JVST(JS0 + 1)
            mainprog.row1 = JS0 + 1
            For i = 1 To JS0
                JVST(i) = JVS(i)
            Next i
            For i = 1 To JBV0
                For t = 1 To 3
                    SSC(t, i) = Zxz(t, i)
                Next t
            Next i
            For i = JBV0 + 1 To JBV0 + JMK(1)
                SSC(1, i) = Sjj(1, i - JBV0, 1)
                SSC(2, i) = Sjj(1, i - JBV0, 2) - Sjj(1, 1, 2)
                SSC(3, i) = Sjj(1, i - JBV0, 3)
            Next i
        Else
            ' dxfsign =false(在已有的有限元模型中重新修改这一截面)
            D3 = JMK(1) - JVS(JMH)
            JBV0 = JBV0 + D3
            ReDim SSC(3, JBV0)
            By0 = Drawpicture.LeiJi(JMH, JVS)
            For i = 1 To By0
                For t = 1 To 3
                    SSC(t, i) = Zxz(t, i)
                Next t
            Next i
            For i = By0 + 1 To By0 + JMK(1)
                SSC(1, i) = Sjj(1, i - By0, 1)
                SSC(2, i) = Sjj(1, i - By0, 2) - Sjj(1, 1, 2)
                SSC(3, i) = Sjj(1, i - By0, 3)
            Next i
            For i = By0 + JMK(1) + 1 To JBV0
                For t = 1 To 3
                    SSC(t, i) = Zxz(t, i - D3)
                Next t
            Next i
        End If
        ' JVS(JMH) receives the new row count in both modes.
        JVS(JMH) = JMK(1)

        CHANGEDXFM = True
        Exit Function
err1:
        MsgBox("将线段转换为变宽点截面信息时出错？", MsgBoxStyle.OkCancel, Title:="控制参数转换有限元模型模块")
    End Function

    ''' <summary>
    ''' Returns True only when both x ends of segment k lie within the closed range fksj(i-1) to
    ''' fksj(i). For example, bounds -0.009 and 2.5 accept a segment from x 0 to 2 and reject one
    ''' from 0 to 3.
    ''' </summary>
    Private Function JiemianTX_iz(ByVal i As Integer, ByVal k As Integer, ByVal zbj() As Double, ByVal JiemianTX(,) As Double) As Boolean
        '判断第k号线段是否位于第i号横向分块之内

        If (zbj(i - 1) <= JiemianTX(k, 1) And zbj(i - 1) <= JiemianTX(k, 3)) And (zbj(i) >= JiemianTX(k, 1) And zbj(i) >= JiemianTX(k, 3)) Then
            JiemianTX_iz = True
        Else
            JiemianTX_iz = False
        End If
    End Function


    '将截面线段信息转换为转折点截面信息-------------------------------------------------------
    Public Sub CHANGEDXF2(ByVal dxfsign As Boolean, ByVal JMH As Integer, _
                                   ByRef XIANSHU As Integer, ByRef JS0 As Integer, _
                                   ByRef JBV0 As Integer, ByRef JVS() As Integer, _
                                   ByRef SSC(,) As Double, ByVal JiemianTX(,) As Double)
        'XIANSHU ---  输入截面信息  JiemianTX  的线段总数
        Dim XIUS0 As Integer
        Dim XMIN, XMAX, YMIN, YMAX As Double

        ' The routine walks connected segments into a closed outline of points PX/PY, starting
        ' from a chosen edge, then adds inner loops. The outline is written to SSC as
        ' turning-point section data. A segment chain that does not close stops the routine with a
        ' warning and leaves SSC unchanged.
        On Error GoTo 100
        If Me.JIAMI = False Then Exit Sub
        SolidEle.HeBingGongXian(XIANSHU, JiemianTX)

        Dim D3 As Integer
        Dim FC0, QSJ, YMX As Double
        Dim t, XIUS, XH As Integer
        ' i starts as the endpoint count. PX, PY and SJY have spare room because splitting an edge
        ' at the midline adds one more pair.
        Dim i As Integer = 2 * XIANSHU
        Dim j, JD As Integer
        Dim JM1() As Boolean
        Dim JMK As Integer
        Dim SJY(3, i + 4) As Double
        Dim By0 As Integer
        Dim PX(i * 2 + 4) As Double
        Dim XZ, FL As Double
        Dim PY(i * 2 + 4) As Double
        Dim DYC1, FLmax As Double
        Dim kk As Integer
        ReDim JM1(i \ 2 + 3)

        '截面线段端点的最小y坐标
        QSJ = 10000.0
        ' QSJ is the lowest endpoint height; every stored y is measured from it, so the outline
        ' starts at 0.
        For t = 1 To XIANSHU
            For XH = 0 To 1
                If QSJ > JiemianTX(t, XH * 2 + 2) Then QSJ = JiemianTX(t, XH * 2 + 2)
            Next XH
        Next t

        '将全部线段的首尾端点坐标放入SJY(), y坐标以QSJ为起点
        JMK = 0
        XZ = 1000.0
        FC0 = -1000.0
        ' SJY stores the two ends of segment t in columns 2t-1 and 2t, so a column index divided
        ' by 2 gives the segment. XZ and FC0 meanwhile track the smallest and largest x.
        For t = 1 To XIANSHU
            For XH = 0 To 2 Step 2
                JMK = JMK + 1
                SJY(1, JMK) = JiemianTX(t, XH + 1)
                SJY(2, JMK) = JiemianTX(t, XH + 2) - QSJ
                If JiemianTX(t, XH + 1) > FC0 Then FC0 = JiemianTX(t, XH + 1)
                If JiemianTX(t, XH + 1) < XZ Then XZ = JiemianTX(t, XH + 1)
            Next XH
        Next t
        '截面中线的x坐标
        XZ = 0.5 * (XZ + FC0)
        DYC1 = -1000.0
        YMX = -1000.0
        ' YMX becomes the top height. DYC1 is the highest point where a non-vertical segment
        ' crosses the midline XZ, and XIUS0 is that segment.
        For t = 1 To XIANSHU
            For XH = 0 To 2 Step 2
                If JiemianTX(t, XH + 2) > YMX Then YMX = JiemianTX(t, XH + 2)
            Next XH
            If (JiemianTX(t, 1) - XZ) * (JiemianTX(t, 3) - XZ) <= 0.0 And Abs(JiemianTX(t, 3) - JiemianTX(t, 1)) > 0.009 Then
                FLmax = JiemianTX(t, 2) + (JiemianTX(t, 4) - JiemianTX(t, 2)) * (XZ - JiemianTX(t, 1)) / (JiemianTX(t, 3) - JiemianTX(t, 1))
                If DYC1 < FLmax Then
                    DYC1 = FLmax
                    XIUS0 = t
                End If
            End If
        Next t

        ' When that midline crossing lies below 80% of the height, or there are fewer than 8
        ' segments, the start edge is a nearly flat segment at the top height. Its right end
        ' becomes point 1 and its left end point 2.
        If DYC1 - QSJ < 0.8 * (YMX - QSJ) Or XIANSHU < 8 Then
            '找上边缘线最上的那条线
            PX(1) = 1000.0
            For t = 1 To XIANSHU
                If Abs(JiemianTX(t, 4) - JiemianTX(t, 2)) < 0.1 * (YMX - QSJ) Then
                    For XH = 0 To 2 Step 2
                        If Abs(JiemianTX(t, XH + 2) - YMX) < 0.009 And JiemianTX(t, XH + 1) < PX(1) Then
                            If JiemianTX(t, 3) < JiemianTX(t, 1) Then
                                PX(1) = JiemianTX(t, 1)
                                PY(1) = JiemianTX(t, 2) - QSJ
                                PX(2) = JiemianTX(t, 3)
                                PY(2) = JiemianTX(t, 4) - QSJ
                                XIUS = t
                            Else
                                PX(1) = JiemianTX(t, 3)
                                PY(1) = JiemianTX(t, 4) - QSJ
                                PX(2) = JiemianTX(t, 1)
                                PY(2) = JiemianTX(t, 2) - QSJ
                                XIUS = t
                            End If
                        End If
                    Next XH
                End If
            Next t
            XH = 0
            ' Finds that top segment's index by matching its two ends against SJY in either order.
            ' A match jumps straight to linking; otherwise the search below runs.
            For t = 2 To i Step 2
                For XIUS0 = 0 To 1
                    If Abs(SJY(2, t - XIUS0) - PY(1)) < 0.009 And Abs(SJY(1, t - XIUS0) - PX(1)) < 0.009 And Abs(SJY(2, t + XIUS0 - 1) - PY(2)) < 0.009 And Abs(SJY(1, t + XIUS0 - 1) - PX(2)) < 0.009 Then
                        XH = t \ 2
                        GoTo 51
                    End If
                Next XIUS0
            Next t
        End If

        '查找最低的水平线段作为起始边
        FL = 1000.0
        FLmax = -1000.0
        i = JMK
        XIUS = 0
        For t = 1 To XIANSHU
            If Abs(JiemianTX(t, 3) - JiemianTX(t, 1)) > 0.009 Then
                YMX = 0.5 * (JiemianTX(t, 4) + JiemianTX(t, 2))

                If JiemianTX(t, 3) < JiemianTX(t, 1) Then
                    DYC1 = JiemianTX(t, 3)
                Else
                    DYC1 = JiemianTX(t, 1)
                End If
                If Abs((JiemianTX(t, 4) - JiemianTX(t, 2)) / (JiemianTX(t, 3) - JiemianTX(t, 1))) < 0.05 And YMX > FLmax And DYC1 < FL Then
                    FL = DYC1
                    FLmax = YMX
                    FC0 = 0.2 * Abs(JiemianTX(t, 3) - JiemianTX(t, 1))
                    If (JiemianTX(t, 3) > JiemianTX(t, 1)) Then
                        PX(2) = JiemianTX(t, 1)
                        PY(2) = JiemianTX(t, 2) - QSJ
                        If (JiemianTX(t, 3) < (XZ + FC0)) Then
                            PX(1) = JiemianTX(t, 3)
                            PY(1) = JiemianTX(t, 4) - QSJ
                        Else
                            XIUS = t
                        End If
                    Else
                        PX(2) = JiemianTX(t, 3)
                        PY(2) = JiemianTX(t, 4) - QSJ
                        If (JiemianTX(t, 1) < (XZ + FC0)) Then
                            PX(1) = JiemianTX(t, 1)
                            PY(1) = JiemianTX(t, 2) - QSJ
                        Else
                            XIUS = t
                        End If
                    End If
                End If
            End If
        Next t
        ' If XIUS stays 0, the start edge becomes segment XIUS0, the highest midline crossing,
        ' with its right end as point 1. This replaces any flat candidate found above.
        If XIUS = 0 Then
            If (JiemianTX(XIUS0, 3) > JiemianTX(XIUS0, 1)) Then
                PX(1) = JiemianTX(XIUS0, 3)
                PY(1) = JiemianTX(XIUS0, 4) - QSJ
                PX(2) = JiemianTX(XIUS0, 1)
                PY(2) = JiemianTX(XIUS0, 2) - QSJ
            Else
                PX(2) = JiemianTX(XIUS0, 3)
                PY(2) = JiemianTX(XIUS0, 4) - QSJ
                PX(1) = JiemianTX(XIUS0, 1)
                PY(1) = JiemianTX(XIUS0, 2) - QSJ
            End If
            XH = XIUS0
        Else
            XH = 0
            ' The segment holding point 2 is split at the midline when it crosses it. The far part
            ' is appended as a new pair and the original pair is cut at XZ. A segment from x=-3 to
            ' 5 at y=0 with XZ=0 becomes (-3,0)-(0,0) plus (0,0)-(5,0), and point 1 becomes (0,0).
            For t = 2 To i Step 2
                For XIUS0 = 0 To 1
                    If Abs(SJY(2, t - XIUS0) - PY(2)) < 0.009 And Abs(SJY(1, t - XIUS0) - PX(2)) < 0.009 Then
                        If (SJY(1, t) - XZ) * (SJY(1, t - 1) - XZ) < 0.0 Then
                            '在中线处插入一个点
                            JMK = JMK + 2
                            SJY(1, JMK - 1) = XZ
                            SJY(2, JMK - 1) = SJY(2, t - 1) + (XZ - SJY(1, t - 1)) / (SJY(1, t) - SJY(1, t - 1)) * (SJY(2, t) - SJY(2, t - 1))
                            SJY(1, JMK) = SJY(1, t)
                            SJY(2, JMK) = SJY(2, t)
                            SJY(1, t) = SJY(1, JMK - 1)
                            SJY(2, t) = SJY(2, JMK - 1)
                            PX(1) = SJY(1, t)
                            PY(1) = SJY(2, t)
                            If SJY(1, JMK) < SJY(1, t) Then
                                XH = JMK \ 2
                                GoTo 51
                            End If
                            XH = t \ 2
                            GoTo 51
                        End If
                        ' Without a split, the segment becomes the start only when its other end
                        ' lies past PX(2) plus FC0.
                        If SJY(1, t - 1 + XIUS0) > PX(2) + FC0 Then XH = t \ 2
                    End If
                Next XIUS0
            Next t
        End If
51:     XIANSHU = JMK
        JM1(XH) = True
        j = 1
        JM1(0) = False
        i = 2

        '从起始边起顺序连接各线段
        While Not JM1(0)
            JM1(0) = False
            ' Each pass attaches one unused segment whose end matches the last point and appends
            ' its other end. The pass stops once the last point returns to the loop's first point
            ' PX(j).
            For kk = 1 To XIANSHU
                For t = 2 To XIANSHU Step 2
                    XH = t \ 2
                    If Not JM1(XH) Then
                        If Abs(SJY(1, t - 1) - PX(i)) < 0.009 And Abs(SJY(2, t - 1) - PY(i)) < 0.009 Then
                            i = i + 1
                            JM1(XH) = True
                            JM1(0) = True
                            PX(i) = SJY(1, t)
                            PY(i) = SJY(2, t)
                            Exit For
                        End If
                        If Abs(SJY(1, t) - PX(i)) < 0.009 And Abs(SJY(2, t) - PY(i)) < 0.009 Then
                            i = i + 1
                            JM1(XH) = True
                            JM1(0) = True
                            PX(i) = SJY(1, t - 1)
                            PY(i) = SJY(2, t - 1)
                            Exit For
                        End If
                    End If
                Next t
                If Abs(PX(j) - PX(i)) < 0.009 And Abs(PY(j) - PY(i)) < 0.009 Then Exit For
            Next kk
            If Not (Abs(PX(j) - PX(i)) < 0.009 And Abs(PY(j) - PY(i)) < 0.009) Then
                MsgBox("警告：" & CStr(JMH) & "号截面周边转折点不闭合，请检查截面边界线段数据！", MsgBoxStyle.OkOnly, "控制参数转换有限元模型模块")
                Exit Sub '没有闭合,无法转折点化
            End If
            If Not JM1(0) Then Exit While
            ' After an inner loop closes, point 1 of the outer outline is appended again, linking
            ' the loops into one point list.
            If j > 1 Then
                i = i + 1
                PX(i) = PX(1)
                PY(i) = PY(1)
            End If
            '查找离起始边最近的未连接线段(内部孔洞)
            FC0 = 1000.0
            XIUS = 0
            For t = 2 To XIANSHU Step 2
                XH = t \ 2
                If Not JM1(XH) Then
                    YMX = Abs(0.5 * (SJY(2, t - 1) + SJY(2, t)) - PY(1))
                    If Abs(FC0 - YMX) < 0.009 And XIUS > 0 Then
                        If SJY(1, t - 1) + SJY(1, t) < SJY(1, XIUS - 1) + SJY(1, XIUS) Then
                            FC0 = YMX
                            XIUS = t
                            JM1(0) = False
                        End If
                    ElseIf FC0 > YMX Then
                        FC0 = YMX
                        XIUS = t
                        JM1(0) = False
                    End If
                End If
            Next t
            ' The bounding box is taken from the outer outline only, while j is still 1.
            If j = 1 Then
                XMIN = 1000.0
                XMAX = -1000.0
                YMIN = 1000.0
                YMAX = -1000.0
                For t = 1 To i
                    If XMIN > PX(t) Then XMIN = PX(t)
                    If XMAX < PX(t) Then XMAX = PX(t)
                    If YMIN > PY(t) Then YMIN = PY(t)
                    If YMAX < PY(t) Then YMAX = PY(t)
                Next t
            End If
            If Not JM1(0) Then
                JM1(XIUS \ 2) = True
                i = i + 1
                ' A hole segment strictly inside the outer box starts with its smaller-x end;
                ' otherwise the larger-x end comes first.
                If (SJY(1, XIUS) - XMIN) * (SJY(1, XIUS) - XMAX) < 0.0 And (SJY(2, XIUS) - YMIN) * (SJY(2, XIUS) - YMAX) < 0.0 Then
                    If SJY(1, XIUS - 1) > SJY(1, XIUS) Then
                        PX(i) = SJY(1, XIUS)
                        PY(i) = SJY(2, XIUS)
                        PX(i + 1) = SJY(1, XIUS - 1)
                        PY(i + 1) = SJY(2, XIUS - 1)
                    Else
                        PX(i) = SJY(1, XIUS - 1)
                        PY(i) = SJY(2, XIUS - 1)
                        PX(i + 1) = SJY(1, XIUS)
                        PY(i + 1) = SJY(2, XIUS)
                    End If
                ElseIf SJY(1, XIUS - 1) < SJY(1, XIUS) Then
                    PX(i) = SJY(1, XIUS)
                    PY(i) = SJY(2, XIUS)
                    PX(i + 1) = SJY(1, XIUS - 1)
                    PY(i + 1) = SJY(2, XIUS - 1)
                Else
                    PX(i) = SJY(1, XIUS - 1)
                    PY(i) = SJY(2, XIUS - 1)
                    PX(i + 1) = SJY(1, XIUS)
                    PY(i + 1) = SJY(2, XIUS)
                End If
                j = i
                i = i + 1
            End If
        End While
        XIANSHU = i

        ' Append mode: the third value is 1 for the first point, 0 for the second and -1 for the
        ' rest.
        If dxfsign = True Then
            ReDim Preserve SSC(3, JBV0 + XIANSHU)
            ReDim Preserve JVS(JS0 + 1)
            FL = 1000.0
            FLmax = -1000.0
            JMK = 0
            For t = 1 To XIANSHU
                JMK = JMK + 1
                SSC(1, JBV0 + JMK) = PX(t)
                SSC(2, JBV0 + JMK) = PY(t)
                If JMK > 2 Then SSC(3, JBV0 + JMK) = -1
            Next t
            SSC(3, JBV0 + 1) = 1
            SSC(3, JBV0 + 2) = 0
            JVS(JS0 + 1) = XIANSHU
        Else
            ' dxfsign =false(在已有的有限元模型中重新修改这一截面)
            ReDim SJY(3, JBV0)
            For t = 1 To JBV0
                For XH = 1 To 3
                    SJY(XH, t) = SSC(XH, t)
                Next XH
            Next t
            By0 = Drawpicture.LeiJi(JMH, JVS)
            ' The third value of the section's last point selects the mode. Codes -3, above -1 or
            ' below -10 become plain -1 with no question. -2 asks whether the new outline is a
            ' left edge beam (-3), and other codes ask whether it is an edge beam (-2).
            JD = CInt(SSC(3, By0 + JVS(JMH)))
            If JD = -3 Or JD > -1 Or JD < -10 Then
                JD = -1
            ElseIf JD = -2 Then
                If MsgBox("当前截面已有边梁，本次读入截面是否作为左边梁？", vbYesNo, Title:="控制参数转换有限元模型模块") = MsgBoxResult.Yes Then JD = -3 Else JD = -1
            ElseIf MsgBox("本次读入截面是否作为当前截面边梁？", vbYesNo, Title:="控制参数转换有限元模型模块") = MsgBoxResult.Yes Then
                JD = -2
            End If
            ' For an edge beam the existing points of section JMH are kept and the new ones follow
            ' them (D3 = i). A plain section replaces them, so D3 is the change in count.
            If JD < -1 Then
                JMK = JVS(JMH)
                D3 = i
            Else
                JD = -1
                JMK = 0
                D3 = i - JVS(JMH)
            End If
            JBV0 = JBV0 + D3
            ReDim SSC(3, JBV0)

            For t = 1 To By0 + JMK
                For XH = 1 To 3
                    SSC(XH, t) = SJY(XH, t)
                Next XH
            Next t

            FL = 1000.0
            FLmax = -1000.0
            For t = 1 To XIANSHU
                JMK = JMK + 1
                SSC(1, By0 + JMK) = PX(t)
                SSC(2, By0 + JMK) = PY(t)

                If JMK > 2 Then SSC(3, By0 + JMK) = JD
                If JD = -1 Then
                    If PX(t) < FL Then
                        FL = PX(t)
                    End If
                    If PX(t) > FLmax Then
                        FLmax = PX(t)
                    End If
                End If
            Next t

            ' For a plain section, point 2's third value becomes the outline's x extent; an
            ' outline from x=-4 to 6 stores 10. Point 1's third value is raised to at least 1, 2
            ' or 3 according to JD.
            If (JD = -1) Then SSC(3, By0 + 2) = FLmax - FL
            If JD = -1 And SSC(3, By0 + 1) < 1.0 Then SSC(3, By0 + 1) = 1.0
            If JD = -2 And SSC(3, By0 + 1) < 2.0 Then SSC(3, By0 + 1) = 2.0
            If JD = -3 And SSC(3, By0 + 1) < 3.0 Then SSC(3, By0 + 1) = 3.0
            For t = By0 + JMK + 1 To JBV0
                For XH = 1 To 3
                    SSC(XH, t) = SJY(XH, t - D3)
                Next XH
            Next t
            If JD < -1 Then
                JVS(JMH) = JVS(JMH) + i
            Else
                JVS(JMH) = i
            End If
        End If
        Exit Sub
100:    MsgBox("将线段转换为转折点截面信息时出错？", MsgBoxStyle.OkCancel, Title:="控制参数转换有限元模型模块")
    End Sub


    '将截面线段信息转换为折板截面信息-------------------------------------------------------
    Public Sub CHANGEDXF3(ByVal dxfsign As Boolean, ByVal JMH As Integer, _
                                   ByRef XIANSHU As Integer, ByRef JS0 As Integer, _
                                   ByRef JBV0 As Integer, ByRef JVS() As Integer, _
                                   ByRef SSC(,) As Double, ByVal JiemianTX(,) As Double)
        Dim pfx, pfy As Double
        Dim j As Integer

        If Me.JIAMI() = False Then Exit Sub
        On Error GoTo 100
        Dim CJ2 As Double
        Dim D3 As Integer
        Dim CJ1, DMIN, DF As Double
        Dim i, NB, k, t, m, JMN As Integer
        Dim JXH(), JBD() As Integer
        Dim SJXH(XIANSHU, 5) As Double
        Dim SJYN() As Boolean
        Dim JSG(XIANSHU) As Integer
        JMN = 0
        Dim DDYN(,) As Boolean
        Dim u As Integer
        Dim SSCB(,) As Double
        Dim By0 As Integer
        Dim XZ, YZ, ZA, ZB As Double
        Dim SJY() As Double
        Dim fdsj() As Double
        Dim BDYN() As Boolean
        Dim JVST() As Integer

        '将每对平行的板边线合并为一条板中线SJXH(n, 1:4)，板厚SJXH(n, 5)
        For m = 1 To XIANSHU
            If Not JSG(m) Then
                DMIN = 1000.0
                XZ = 0.5 * (JiemianTX(m, 1) + JiemianTX(m, 3))
                YZ = 0.5 * (JiemianTX(m, 2) + JiemianTX(m, 4))
                CJ1 = Sqrt((JiemianTX(m, 1) - JiemianTX(m, 3)) * (JiemianTX(m, 1) - JiemianTX(m, 3)) + (JiemianTX(m, 2) - JiemianTX(m, 4)) * (JiemianTX(m, 2) - JiemianTX(m, 4)))
                DMIN = 1000.0
                For u = 1 To XIANSHU
                    If Not JSG(u) And m <> u Then
                        ZA = DianXianJu(JiemianTX(m, 1), JiemianTX(m, 2), JiemianTX(u, 1), JiemianTX(u, 2), JiemianTX(u, 3), JiemianTX(u, 4))
                        ZB = DianXianJu(JiemianTX(m, 3), JiemianTX(m, 4), JiemianTX(u, 1), JiemianTX(u, 2), JiemianTX(u, 3), JiemianTX(u, 4))
                        DF = DianXianJu2(XZ, YZ, JiemianTX(u, 1), JiemianTX(u, 2), JiemianTX(u, 3), JiemianTX(u, 4), pfx, pfy)
                        If ZA > 0.001 And ZB > 0.001 And (pfx - JiemianTX(u, 1)) * (pfx - JiemianTX(u, 3)) <= 0.0 And (pfy - JiemianTX(u, 2)) * (pfy - JiemianTX(u, 4)) <= 0.0 Then
                            If ZA > ZB Then
                                pfx = ZB / ZA
                            Else
                                pfx = ZA / ZB
                            End If
                            If pfx > 0.5 And DF < DMIN And DF < CJ1 Then
                                j = u
                                DMIN = DF
                            End If
                        End If
                    End If
                Next u
                If DMIN < CJ1 And DMIN < 0.1 Then
                    CJ2 = Sqrt((JiemianTX(j, 1) - JiemianTX(j, 3)) * (JiemianTX(j, 1) - JiemianTX(j, 3)) + (JiemianTX(j, 2) - JiemianTX(j, 4)) * (JiemianTX(j, 2) - JiemianTX(j, 4)))
                    ' The shorter segment j supplies the midline ends, halfway between its ends
                    ' and the points returned on the longer segment u, and the thickness is the
                    ' mean of the two values. u is also marked used only when the two lengths
                    ' differ by less than twice their sum.
                    If CJ2 < CJ1 Then
                        u = m
                    Else
                        u = j
                        j = m
                    End If
                    JSG(j) = -1
                    JMN = JMN + 1
                    DMIN = DianXianJu2(JiemianTX(j, 1), JiemianTX(j, 2), JiemianTX(u, 1), JiemianTX(u, 2), JiemianTX(u, 3), JiemianTX(u, 4), pfx, pfy)
                    SJXH(JMN, 1) = 0.5 * (JiemianTX(j, 1) + pfx)
                    SJXH(JMN, 2) = 0.5 * (JiemianTX(j, 2) + pfy)
                    DF = DianXianJu2(JiemianTX(j, 3), JiemianTX(j, 4), JiemianTX(u, 1), JiemianTX(u, 2), JiemianTX(u, 3), JiemianTX(u, 4), pfx, pfy)
                    SJXH(JMN, 3) = 0.5 * (JiemianTX(j, 3) + pfx)
                    SJXH(JMN, 4) = 0.5 * (JiemianTX(j, 4) + pfy)
                    SJXH(JMN, 5) = 0.5 * (DF + DMIN)
                    If Abs(CJ2 - CJ1) < 2.0 * (DF + DMIN) Then
                        JSG(u) = -1
                    End If
                End If
            End If
        Next m

        '最大板厚
        DF = -1000.0
        For i = 1 To JMN
            If DF < SJXH(i, 5) Then DF = SJXH(i, 5)
        Next i
        CJ1 = 2.0 * DF

        '将相邻板中线的端点合并
        ReDim DDYN(JMN, 1)
        For i = 1 To JMN
            For t = 0 To 1
                If Not DDYN(i, t) Then
                    For m = 1 To JMN
                        If m <> i Then
                            For u = 0 To 1
                                If Not DDYN(m, u) AndAlso (Abs(SJXH(i, 2 * t + 1) - SJXH(m, 2 * u + 1)) < CJ1 And Abs(SJXH(i, 2 * t + 2) - SJXH(m, 2 * u + 2)) < CJ1) Then
                                    DMIN = Drawpicture.Angle_p1_p2(SJXH(i, 2 * (1 - t) + 1), SJXH(i, 2 * (1 - t) + 2), SJXH(i, 2 * t + 1), SJXH(i, 2 * t + 2))
                                    DF = Drawpicture.Angle_p1_p2(SJXH(m, 2 * u + 1), SJXH(m, 2 * u + 2), SJXH(m, 2 * (1 - u) + 1), SJXH(m, 2 * (1 - u) + 2))
                                    If Abs(DMIN - DF) < 0.001 Then
                                        ZA = 0.5 * (SJXH(i, 2 * t + 1) + SJXH(m, 2 * u + 1))
                                        ZB = 0.5 * (SJXH(i, 2 * t + 2) + SJXH(m, 2 * u + 2))
                                        SJXH(i, 2 * t + 1) = ZA
                                        SJXH(i, 2 * t + 2) = ZB
                                        SJXH(m, 2 * u + 1) = ZA
                                        SJXH(m, 2 * u + 2) = ZB
                                        DDYN(i, t) = True
                                        DDYN(m, u) = True
                                    End If
                                End If
                            Next u
                        End If
                    Next m
                End If
            Next t
        Next i

        'y坐标以最低点为起点
        ZA = -1000.0
        ZB = 1000.0
        For i = 1 To JMN
            For t = 0 To 1
                If ZA < SJXH(i, t * 2 + 2) Then ZA = SJXH(i, t * 2 + 2)
                If ZB > SJXH(i, t * 2 + 2) Then ZB = SJXH(i, t * 2 + 2)
            Next t
        Next i
        For i = 1 To JMN
            For t = 0 To 1
                SJXH(i, 2 * t + 2) = SJXH(i, 2 * t + 2) - ZB
            Next t
        Next i

        '按顶板、腹板、底板三个高度区间排列各板
        ReDim fdsj(3)
        fdsj(0) = ZA - ZB + 0.009
        fdsj(1) = fdsj(0) - 0.3 * fdsj(0)
        fdsj(2) = 0.3 * fdsj(0)
        fdsj(3) = -0.009
        ReDim SJY(2 * JMN)
        ReDim JXH(JMN)
        ReDim JBD(JMN)
        ReDim SJYN(JMN)
        j = 0
        k = 0
        ' A plate joins the first band that holds its mid-height, boundaries included. Inside a
        ' band, plates are ordered by which gap between sorted endpoint x values holds their x
        ' midpoint, giving an order by band and then by x.
        For u = 0 To 2
            NB = 0
            k = 0
            For i = 1 To JMN
                If Not SJYN(i) Then
                    ZB = 0.5 * (SJXH(i, 2) + SJXH(i, 4))
                    If (fdsj(u + 1) - ZB) * (fdsj(u) - ZB) <= 0.0 Then
                        k = k + 1
                        SJY(k) = SJXH(i, 1)
                        k = k + 1
                        SJY(k) = SJXH(i, 3)
                        NB = NB + 1
                        JBD(NB) = i
                        SJYN(i) = True
                    End If
                End If
            Next i
            DrawDXF.paixu(0.009, k, SJY)
            ReDim BDYN(NB)
            For i = 1 To k - 1
                For t = 1 To NB
                    ZA = 0.5 * (SJXH(JBD(t), 1) + SJXH(JBD(t), 3))
                    If (SJY(i + 1) - ZA) * (SJY(i) - ZA) <= 0.0 And Not BDYN(t) Then
                        j = j + 1
                        JXH(j) = JBD(t)
                        BDYN(t) = True
                    End If
                Next t
            Next i
        Next u

        ReDim SSCB(3, JBV0)
        For i = 1 To JBV0
            For t = 1 To 3
                SSCB(t, i) = SSC(t, i)
            Next t
        Next i

        ' Append mode writes two columns per plate: the start point with its thickness in the
        ' third value, then the end point with -11.
        If dxfsign = True Then
            ReDim SSC(3, JBV0 + 2 * JMN)
            ReDim JVST(JS0 + 1)
            mainprog.row1 = JS0 + 1
            For i = 1 To JS0
                JVST(i) = JVS(i)
            Next i
            For i = 1 To JBV0
                For t = 1 To 3
                    SSC(t, i) = SSCB(t, i)
                Next t
            Next i
            u = 0
            For m = 1 To JMN
                i = JXH(m)
                u = u + 1
                SSC(1, JBV0 + u) = SJXH(i, 1)
                SSC(2, JBV0 + u) = SJXH(i, 2)
                SSC(3, JBV0 + u) = SJXH(i, 5)
                u = u + 1
                SSC(1, JBV0 + u) = SJXH(i, 3)
                SSC(2, JBV0 + u) = SJXH(i, 4)
                SSC(3, JBV0 + u) = -11
            Next m
            JVS(JS0 + 1) = u
            Exit Sub
        End If

        ' dxfsign =false(在已有的有限元模型中重新修改这一截面)
        By0 = Drawpicture.LeiJi(JMH, JVS)
        D3 = 2 * JMN - JVS(JMH)
        JBV0 = JBV0 + D3
        If JBV0 < By0 + 2 * JMN Then
            JBV0 = By0 + 2 * JMN
        End If
        ReDim SSC(3, JBV0)
        For i = 1 To By0
            For t = 1 To 3
                SSC(t, i) = SSCB(t, i)
            Next t
        Next i
        u = 0
        For m = 1 To JMN
            i = JXH(m)
            DMIN = Sqrt((SJXH(i, 1) - SJXH(i, 3)) * (SJXH(i, 1) - SJXH(i, 3)) + (SJXH(i, 2) - SJXH(i, 4)) * (SJXH(i, 2) - SJXH(i, 4)))
            If DMIN > 0.001 Then
                u = u + 1
                SSC(1, By0 + u) = SJXH(i, 1)
                SSC(2, By0 + u) = SJXH(i, 2)
                SSC(3, By0 + u) = SJXH(i, 5)
                u = u + 1
                SSC(1, By0 + u) = SJXH(i, 3)
                SSC(2, By0 + u) = SJXH(i, 4)
                SSC(3, By0 + u) = -11
            End If
        Next m
        m = u - JVS(JMH)
        JBV0 = JBV0 + m - D3
        ' m is the final count change, so the columns after the new section are read from the
        ' saved copy m places earlier.
        For i = By0 + u + 1 To JBV0
            For t = 1 To 3
                SSC(t, i) = SSCB(t, i - m)
            Next t
        Next i
        JVS(JMH) = u
        Exit Sub
100:    MsgBox("将线段转换为折板截面信息时出错？", MsgBoxStyle.OkCancel, Title:="控制参数转换有限元模型模块")
    End Sub

    Private Function JIAMI() As Boolean
        '检查软件授权
        On Error GoTo L1
        JIAMI = False
        ' This also sets the shared ALTAVEL_Path as a side effect.
        ALTAVEL_Path = My.Computer.FileSystem.SpecialDirectories.MyPictures
        Dim pathName4 As String = ALTAVEL_Path & "\ElmeBex.bmp"
        ' Each value is read from the Compatibility section of the file. A missing file or key
        ' fails one of the tests below, or makes CInt throw, and both end at the same message.
        Dim PathText As String = READWRITE.GetPrivateFileString("Compatibility", "File1", pathName4)
        ' The check passes only if File1 has three or more characters, BRITETIX_ALTAVEL equals 1
        ' and BRITETIX_Cur equals this folder with a trailing backslash.
        If Len(PathText) >= 3 Then
            PathText = READWRITE.GetPrivateFileString("Compatibility", "BRITETIX_ALTAVEL", pathName4)
            If CInt(PathText) = 1 Then
                PathText = READWRITE.GetPrivateFileString("Compatibility", "BRITETIX_Cur", pathName4)
                If PathText = ALTAVEL_Path & "\" Then
                    Dim PathText2 As Integer = CInt(READWRITE.GetPrivateFileString("Compatibility", "BRITETIX_Time0", pathName4))
                    ' Above this stored value a second message is shown, but the function still
                    ' returns True.
                    If PathText2 > 24210 Then
                        MsgBox("软件三维建模模块过期不能使用，请与开发商联系获取授权！", MsgBoxStyle.OkCancel, "控制参数转换有限元模型模块")
                    End If
                    JIAMI = True
                    Exit Function
                End If
            End If
        End If
' Execution falls through to this label when any test fails, so every failure shows this message
' and returns False.
L1:
        MsgBox("软件三维建模模块未经授权不能使用，请与开发商联系获取授权！", MsgBoxStyle.OkCancel, Title:="控制参数转换有限元模型模块")
    End Function

    ''' <summary>
    ''' ELE_ST is late bound, so every member is fetched by name at run time and a missing member
    ''' raises an error in the caller. Later calls such as ElementWebS read these shared variables.
    ''' </summary>
    Sub RestoreEle_ST(ByVal ELE_ST As Object)
        '将ELE_ST中的截面信息复置到全局变量—————————————————————————————————————————————————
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
        '读入的修正值YCC, YCD小于0.009时置为1
        SHITIDYCC = ELE_ST.SHITIDYCC
        If SHITIDYCC < 0.009 Then SHITIDYCC = 1.0
        SHITIDYCD = ELE_ST.SHITIDYCD
        If SHITIDYCD < 0.009 Then SHITIDYCD = 1.0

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


    Public Function ElementWebS(ByVal Solid_LX As Integer, ByVal SolidChangeS As Boolean, ByVal NE As Integer, ByRef JMKS() As Integer, ByRef SXZBS(,,) As Double, ByVal ELE_ST As Object) As Boolean
        '给定第NE号单元的截面各单元网格点信息SXZB(,,)
        Dim i, t, j As Integer
        ElementWebS = False

        ' Shared state must be restored first, since JEOR, JED, JE0 and JSCB are read on the next
        ' lines.
        Call RestoreEle_ST(ELE_ST)

        SolidChange = SolidChangeS
        If Solid_LX = 1 Then SolidLX = True Else SolidLX = False
        ' When both JEOR entries of element NE match, NE lies past JED and SolidChange is set, the
        ' mesh comes from SetHenggebanWeb and the result is True.
        If JEOR(NE, 1) = JEOR(NE, 2) And NE > JED And SolidChange Then
            SetHenggebanWeb(NE, JE0 - JSCB)
            ElementWebS = True
        Else
            ' Otherwise the two end sections are built in turn into SXZB(0) and SXZB(1). If their
            ' point counts JMK(0) and JMK(1) differ, the jump skips the copy and leaves the
            ' outputs as they were.
            If Not ElementWeb0(NE) Then GoTo 1000
            DrawDXF.drawHDM(Nmax, row1, col1)

            ReDim SXZB(1, XIANSHU * 18, 8)
            SectionWeb0(0)
            DrawDXF.drawHDM(Qmax, row2, col2)
            SectionWeb0(1)
            If SolidEle.JMK(0) <> SolidEle.JMK(1) Then GoTo 1000
            If SolidChange = True Then SectionWeb2(NE)
            If SolidEle.JMK(0) = SolidEle.JMK(1) Then ElementWebS = True
        End If
        ' The copy also runs after the SetHenggebanWeb branch and takes the count from
        ' SolidEle.JMK(0).
        ReDim SXZBS(1, SolidEle.JMK(0), 8)
        ReDim JMKS(1)
        JMKS = SolidEle.JMK
        For i = 0 To 1
            For t = 1 To SolidEle.JMK(0)
                For j = 0 To 8
                    SXZBS(i, t, j) = SXZB(i, t, j)
                Next j
            Next t
        Next i
1000:
    End Function

    ''' <summary>
    ''' Both loader functions pass their arguments straight to OUTJFDJ and return its result
    ''' unchanged.
    ''' </summary>
    Public Function GetLoadS(ByRef LoadP As Object) As Boolean
        '取得荷载信息集合

        GetLoadS = OUTJFDJ.GetLoad(LoadP)
    End Function

    Public Function GetNode_ForceS(ByRef XYZ_Ele As Object, ByRef LoadP As Object, ByRef LoadF As Object) As Boolean
        '取得荷载节点集合

        GetNode_ForceS = OUTJFDJ.GetNode_Force(XYZ_Ele, LoadP, LoadF)
    End Function

    ''' <summary>
    ''' Spreads the value ZBXYH(k0,2,0), weighted by segment length, equally onto segments Z0 and
    ''' Z1. It follows a chain of single neighbours from k0's far end and absorbs them too. ZBYN
    ''' marks segments already absorbed, and ends match within BHWUCHA.
    ''' </summary>
    Sub JiaJinLei(ByVal BHWUCHA As Double, ByVal k0 As Integer, ByVal kd As Integer, ByVal Z0 As Integer, ByVal Z1 As Integer, ByRef k As Integer, ByRef ZBXYH(,,) As Double, ByRef ZBYN() As Boolean)

        Dim FL, FL0, FL1, fjz As Double, j0, j9 As Integer, t, tdd As Integer, j, tt, kccc(1, 1), KRLL(20) As Integer
        FL = Distance2D(ZBXYH(k0, 0, 0), ZBXYH(k0, 0, 1), ZBXYH(k0, 1, 0), ZBXYH(k0, 1, 1))
        FL0 = Distance2D(ZBXYH(Z0, 0, 0), ZBXYH(Z0, 0, 1), ZBXYH(Z0, 1, 0), ZBXYH(Z0, 1, 1))
        FL1 = Distance2D(ZBXYH(Z1, 0, 0), ZBXYH(Z1, 0, 1), ZBXYH(Z1, 1, 0), ZBXYH(Z1, 1, 1))
        t = k0
        ' tdd is the end of the current segment to search from, and ccccd = -1 means the chain of
        ' absorbed neighbours is still empty.
        tdd = 1 - kd
        Dim ccccd As Integer = -1
1000:   j9 = -1
        For j = 0 To k
            If ZBYN(j) = False And j <> t Then
                For j0 = 0 To 1
                    If Abs(ZBXYH(j, j0, 0) - ZBXYH(t, tdd, 0)) < BHWUCHA And Abs(ZBXYH(j, j0, 1) - ZBXYH(t, tdd, 1)) < BHWUCHA Then
                        j9 = j9 + 1
                        ' Three or more unused segments meeting at one point end the routine
                        ' without distributing anything.
                        If j9 > 1 Then Exit Sub
                        kccc(j9, 0) = j
                        kccc(j9, 1) = j0
                    End If
                Next j0
            End If
        Next j
        If j9 = -1 Then
            ' No neighbour ends the chain. Each segment adds its length times its value divided by
            ' FL0+FL1 to both targets. With length 2, value 3 and FL0 = FL1 = 4, Z0 and Z1 each
            ' gain 0.75.
            fjz = FL * ZBXYH(k0, 2, 0) / (FL0 + FL1)
            ZBXYH(Z0, 2, 0) = ZBXYH(Z0, 2, 0) + fjz
            ZBXYH(Z1, 2, 0) = ZBXYH(Z1, 2, 0) + fjz
            ZBYN(k0) = True
            For j0 = 0 To ccccd
                ZBYN(KRLL(j0)) = True
                FL = Distance2D(ZBXYH(KRLL(j0), 0, 0), ZBXYH(KRLL(j0), 0, 1), ZBXYH(KRLL(j0), 1, 0), ZBXYH(KRLL(j0), 1, 1))
                fjz = FL * ZBXYH(KRLL(j0), 2, 0) / (FL0 + FL1)
                ZBXYH(Z0, 2, 0) = ZBXYH(Z0, 2, 0) + fjz
                ZBXYH(Z1, 2, 0) = ZBXYH(Z1, 2, 0) + fjz
            Next j0
            Exit Sub
        ElseIf j9 = 1 Then
            ' Two neighbours are handled only if they are collinear according to
            ' Drawpicture.GongXian3D; otherwise control drops to the label that unmarks the chain.
            If Drawpicture.GongXian3D(ZBXYH(kccc(0, 0), 1 - kccc(0, 1), 0), ZBXYH(kccc(0, 0), 1 - kccc(0, 1), 1), ZBXYH(kccc(1, 0), kccc(1, 1), 0), ZBXYH(kccc(1, 0), kccc(1, 1), 1), ZBXYH(kccc(1, 0), 1 - kccc(1, 1), 0), ZBXYH(kccc(1, 0), 1 - kccc(1, 1), 1)) Then
                If ccccd > 0 Then
                    ' With two or more chained segments, a first and last chain segment that are
                    ' collinear undo the chain without distributing; otherwise k0 and the chain
                    ' are distributed.
                    If Drawpicture.GongXian3D(ZBXYH(KRLL(0), 0, 0), ZBXYH(KRLL(0), 0, 1), ZBXYH(KRLL(0), 1, 0), ZBXYH(KRLL(0), 1, 1), ZBXYH(KRLL(ccccd), 1, 0), ZBXYH(KRLL(ccccd), 1, 1)) Then GoTo 2000
                    fjz = FL * ZBXYH(k0, 2, 0) / (FL0 + FL1)
                    ZBXYH(Z0, 2, 0) = ZBXYH(Z0, 2, 0) + fjz
                    ZBXYH(Z1, 2, 0) = ZBXYH(Z1, 2, 0) + fjz
                    ZBYN(k0) = True
                    For j0 = 0 To ccccd
                        ZBYN(KRLL(j0)) = True
                        FL = Distance2D(ZBXYH(KRLL(j0), 0, 0), ZBXYH(KRLL(j0), 0, 1), ZBXYH(KRLL(j0), 1, 0), ZBXYH(KRLL(j0), 1, 1))
                        fjz = FL * ZBXYH(KRLL(j0), 2, 0) / (FL0 + FL1)
                        ZBXYH(Z0, 2, 0) = ZBXYH(Z0, 2, 0) + fjz
                        ZBXYH(Z1, 2, 0) = ZBXYH(Z1, 2, 0) + fjz
                    Next j0
                    Exit Sub
                Else
                    '两个相连线段的端点不能再与其他线段相连
                    For j9 = 0 To 1
                        t = kccc(j9, 0)
                        For tt = 0 To 1
                            For j = 0 To k
                                If ZBYN(j) = False And j <> t Then
                                    For j0 = 0 To 1
                                        If Abs(ZBXYH(j, j0, 0) - ZBXYH(t, tt, 0)) < BHWUCHA And Abs(ZBXYH(j, j0, 1) - ZBXYH(t, tt, 1)) < BHWUCHA Then
                                            Exit Sub
                                        End If
                                    Next j0
                                End If
                            Next j
                        Next tt
                    Next j9
                    fjz = FL * ZBXYH(k0, 2, 0) / (FL0 + FL1)
                    ZBXYH(Z0, 2, 0) = ZBXYH(Z0, 2, 0) + fjz
                    ZBXYH(Z1, 2, 0) = ZBXYH(Z1, 2, 0) + fjz
                    ZBYN(k0) = True
                    For j0 = 0 To 1
                        ZBYN(kccc(j0, 0)) = True
                        FL = Distance2D(ZBXYH(kccc(j0, 0), 0, 0), ZBXYH(kccc(j0, 0), 0, 1), ZBXYH(kccc(j0, 0), 1, 0), ZBXYH(kccc(j0, 0), 1, 1))
                        fjz = FL * ZBXYH(kccc(j0, 0), 2, 0) / (FL0 + FL1)
                        ZBXYH(Z0, 2, 0) = ZBXYH(Z0, 2, 0) + fjz
                        ZBXYH(Z1, 2, 0) = ZBXYH(Z1, 2, 0) + fjz
                    Next j0
                    Exit Sub
                End If
            End If
2000:       For j = 0 To ccccd
                ZBYN(KRLL(j)) = False
            Next j
            Exit Sub
        ElseIf j9 = 0 Then

            ' A single neighbour joins the chain and is marked used, and the search resumes from
            ' its opposite end.
            ccccd = ccccd + 1
            '记录被合并的线段序号
            KRLL(ccccd) = kccc(0, 0)
            '顺向搜寻
            t = kccc(0, 0)
            tdd = 1 - kccc(0, 1)
            ZBYN(kccc(0, 0)) = True
            GoTo 1000
        End If
    End Sub
End Class
