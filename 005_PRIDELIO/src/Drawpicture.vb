' Builds and queries a road alignment model held in module-level state. IniPingQuXiax turns the
' plan intersection points in LXJH into a table of break points (stations zh and coordinates zb).
' PingMianZuoBiao_X_Y locates a station and offset on that table, LiMianZuoBiao_Z evaluates the
' vertical profile, and XYZLXKJZBPYJS combines both into an X, Y, Z point. IniPingQuXiax must run
' after the LXJH arrays are sized and filled, and before any plan query, because the queries read
' only zh, zb and jj. danyua1_2 separately splits one row of the JEOR/SXZ tables in two and grows
' the related arrays by one row.
Imports System.Math

Module Drawpicture
  '当输入荷载或者节点数目变化后,重新生成数组
  Public Sub danyua1_2(ByVal ke As Integer)
    Dim L As Double, i As Integer, j As Integer, s As Integer, k As Integer
    Dim jz(2) As Double '两个缓倾之平均值和跨角在坐标轴上的投影
    Dim Dlt As Double
    Dim JEOR255(,) As Integer
    Dim SXZ255(,) As Double, qJS255 As Integer

    Dim FQMXDYXXI255(,) As Integer, YK2(,) As Double, YK3(,) As Double

    ' Snapshot the tables first, because the ReDim without Preserve below clears JEOR and SXZ.
    ReDim JEOR255(JE0, 18)
    ReDim SXZ255(JE1, 8)

    For j = 1 To JE0
      For i = 1 To 18
        JEOR255(j, i) = JEOR(j, i)
      Next i
    Next j

    For j = 1 To JE1
      For i = 1 To 8
        SXZ255(j, i) = SXZ(j, i)
      Next i
    Next j

    ReDim JEOR(JE0 + 1, 18)
    ReDim SXZ(JE1 + 1, 8)

    If ke <= JED Then  '如果节理数目包含在总节理数之内,则如下
      JED += 1
      ReDim QMXHLJMB(JED, 1)
      ReDim YK2(JED, 4)

      For j = 1 To ke
        For i = 1 To 4
          YK2(j, i) = SBC(j, i)
        Next i
        For i = 0 To 1
          QMXHLJMB(j, i) = QMXHLJM(j, i)
        Next i
      Next j

      ' Row ke+1 starts as a copy of row ke and later rows shift down one place. With ke = 2 and
      ' JED = 4 before the call, new rows 3, 4 and 5 receive old rows 2, 3 and 4.
      j = ke + 1
      For i = 1 To 4
        YK2(j, i) = SBC(ke, i)
      Next i
      For i = 0 To 1
        QMXHLJMB(j, i) = QMXHLJM(ke, i)
      Next i

      For j = ke + 2 To JED
        For i = 1 To 4
          YK2(j, i) = SBC(j - 1, i)
        Next i
        For i = 0 To 1
          QMXHLJMB(j, i) = QMXHLJM(j - 1, i)
        Next i
      Next j

      ReDim SBC(JED, 4)
      ReDim QMXHLJM(JED, 1)

      For j = 1 To JED
        For i = 1 To 4
          SBC(j, i) = YK2(j, i)
        Next i
        For i = 0 To 1
          QMXHLJM(j, i) = QMXHLJMB(j, i)
        Next i
      Next j
    Else
      FJED += 1
      ReDim FQMXDYXXI255(FJED, 2)
      ReDim YK3(FJED, 2)
      For j = 1 To ke - JED
        For i = 0 To 2
          FQMXDYXXI255(j, i) = FQMXDYXXI(j, i)
          YK3(j, i) = FQMXDYXXD(j, i)
        Next i
      Next j
      ' The same shift is indexed relative to JED. With JED = 3 and ke = 5, local row 3 duplicates
      ' local row 2.
      j = ke - JED + 1
      For i = 0 To 2
        FQMXDYXXI255(j, i) = FQMXDYXXI(ke - JED, i)
        YK3(j, i) = FQMXDYXXD(ke - JED, i)
      Next i

      For j = ke - JED + 2 To FJED
        For i = 0 To 2
          FQMXDYXXI255(j, i) = FQMXDYXXI(j - 1, i)
          YK3(j, i) = FQMXDYXXD(j - 1, i)
        Next i
      Next j

      ReDim FQMXDYXXI(FJED, 2)
      ReDim FQMXDYXXD(FJED, 2)

      For j = 1 To FJED
        For i = 0 To 2
          FQMXDYXXI(j, i) = FQMXDYXXI255(j, i)
          FQMXDYXXD(j, i) = YK3(j, i)
        Next i
      Next j

    End If

    ' Rows after ke land one place lower, and their columns 1 and 2 are raised by one to follow
    ' the renumbering. Row ke+1 is left for the code below.
    For j = 1 To JE0
      If j > ke Then
        k = j + 1
      Else
        k = j
      End If

      For i = 1 To 18
        JEOR(k, i) = JEOR255(j, i)
      Next i

      If j > ke Then
        JEOR(k, 1) += 1
        JEOR(k, 2) += 1
      End If
    Next j

    For j = 1 To JE1
      If j > ke Then
        k = j + 1
      Else
        k = j
      End If

      For i = 1 To 8
        SXZ(k, i) = SXZ255(j, i)
      Next i
    Next j

    ' jz(1) and jz(2) are Euclidean lengths from the column differences 1-2 with 3-4, and 5-6 with
    ' 7-8, of row ke. L is their mean.
    jz(1) = Sqrt((SXZ(ke, 1) - SXZ(ke, 2)) * (SXZ(ke, 1) - SXZ(ke, 2)) + (SXZ(ke, 3) - SXZ(ke, 4)) * (SXZ(ke, 3) - SXZ(ke, 4)))
    jz(2) = Sqrt((SXZ(ke, 5) - SXZ(ke, 6)) * (SXZ(ke, 5) - SXZ(ke, 6)) + (SXZ(ke, 7) - SXZ(ke, 8)) * (SXZ(ke, 7) - SXZ(ke, 8)))

    L = 0.5 * (jz(1) + jz(2))
    '先求出位移量缩到边界上去之后的点的坐标
    For i = 1 To 2
      ' For the entries named in columns 3 and 4 of row ke, a copy of the point block is appended
      ' to SSC. JVS holds each block's point count and LeiJi its start offset, so the new block
      ' starts at JBV0 minus its own count.
      JS0 += 1
      ReDim Preserve JVS(JS0)
      JVS(JS0) = JVS(JEOR(ke, 2 + i))
      JBV0 = JBV0 + JVS(JS0)
      ReDim Preserve SSC(3, JBV0)

      ' Points beyond half of jz(i) move back by Dlt = jz(i) - L. With jz(1) = 10 and jz(2) = 6, L
      ' = 8 and Dlt = 2, so a point at 7 becomes 5 while a point at 4 stays.
      Dlt = jz(i) - L
      jz(0) = 0.5 * jz(i)

      s = LeiJi(JEOR(ke, 2 + i), JVS)
      qJS255 = JBV0 - JVS(JS0)

      For j = 1 To JVS(JS0)
        SSC(1, qJS255 + j) = SSC(1, s + j)
        SSC(3, qJS255 + j) = SSC(3, s + j)
        If SSC(2, s + j) > jz(0) Then
          SSC(2, qJS255 + j) = SSC(2, s + j) - Dlt
        Else
          SSC(2, qJS255 + j) = SSC(2, s + j)
        End If
      Next j
    Next i

    ' Row ke+1 takes columns 5-18 of old row ke, the second new block (JS0) in column 3 and row
    ' ke's old column 4. Row ke now gets the first new block (JS0 - 1) in column 4.
    For i = 5 To 18
      JEOR(ke + 1, i) = JEOR255(ke, i)
    Next i
    JEOR(ke + 1, 1) = JEOR(ke, 1) + 1
    JEOR(ke + 1, 2) = JEOR(ke, 2) + 1
    JEOR(ke + 1, 3) = JS0
    JEOR(ke + 1, 4) = JEOR(ke, 4)
    JEOR(ke, 4) = JS0 - 1

    ' Row ke+1 copies columns 5-8 before they are overwritten by averaging. For example, column 1
    ' = 0 and column 5 = 100 give 50 as row ke's new column 5 and row ke+1's column 1, while row
    ' ke+1 keeps 100.
    For i = 5 To 8
      SXZ(ke + 1, i) = SXZ(ke, i)
    Next i

    For i = 5 To 8
      SXZ(ke, i) = 0.5 * (SXZ(ke, i) + SXZ(ke, i - 4))
    Next i
    For i = 1 To 4
      SXZ(ke + 1, i) = SXZ(ke, i + 4)
    Next i

    '处理荷载信息
    For i = 1 To JLB
      ' Column 1 of every JLBR load row is incremented, whatever its value.
      JLBR(i, 1) += 1
    Next i

    ' Counts are raised last because every loop above relies on the old JE0 and JE1.
    JE0 += 1
    JE1 += 1

  End Sub


  '重定义平面曲线的节点数及与其对应的缓和曲线数
  Public Sub RedimPingQuXiax()
    ' Sizes the arrays from 0 to jdzs. ReDim without Preserve discards old values, so the data
    ' must be filled afterwards; IniPingQuXiax reads them from index 1.
    ReDim LXJH.x(LXJH.jdzs), LXJH.y(LXJH.jdzs)
    ReDim LXJH.R(LXJH.jdzs), LXJH.A1(LXJH.jdzs), LXJH.A2(LXJH.jdzs)
  End Sub


  '初始化平面曲线的相关参数,如平面化曲线的个数，坐标，交点的坐标，路线偏角，
  '圆曲线半径，缓和曲线常数等等 ，在读入曲线参数之后和每次计算曲线上节点坐标之前，
  '已经的初始化LIXJH模块中的所有参数
  Public Function IniPingQuXiax() As Boolean
    On Error GoTo L0
    Dim i As Integer, Dao As Double
    Dim Xy As String, TJL As Integer
    Dim A2 As Double, A3 As Double, L1 As Double, L2 As Double, beta2 As Double, beta1 As Double, beta3 As Double, U2 As Double
    Dim y1 As Double, k1 As Double, K2 As Double, X1 As Double
    Dim x6 As Double, X8 As Double, X9 As Double

    IniPingQuXiax = False

    Dim XX(), a11(), A22() As Double '临时变量

    Dim INTY As Integer, JX(,) As Double '临时变量
    '删除重合点和共线点
    INTY = LXJH.jdzs - 1
    ReDim XX(INTY), a11(INTY), A22(INTY)
    ReDim JX(INTY, 1)

    ' Copies into 0-based working arrays so that deletions below leave LXJH untouched.
    For i = 1 To LXJH.jdzs
      JX(i - 1, 0) = LXJH.x(i) : JX(i - 1, 1) = LXJH.y(i)
      XX(i - 1) = LXJH.R(i)
      a11(i - 1) = LXJH.A1(i)
      A22(i - 1) = LXJH.A2(i)

    Next i

    ' The turning angle is outgoing minus incoming bearing. A value near pi aborts, while a value
    ' near 0 means the point is in line and is removed by shifting later entries down.
    For i = 1 To INTY - 1
      Dao = Angle_p1_p2(JX(i, 0), JX(i, 1), JX(i + 1, 0), JX(i + 1, 1)) - Angle_p1_p2(JX(i - 1, 0), JX(i - 1, 1), JX(i, 0), JX(i, 1))

      If Abs(Dao - pi) < 0.001 Then
        Xy = "第" & (i + 1) & "个平曲线交点处，路线偏角等于180度错！"
        MsgBox(Xy, vbOKOnly, "控制参数转换有限元模型模块")
        Exit Function
      ElseIf Abs(Dao) < 0.001 Then
        Xy = "警告：第" & (i + 1) & "个平曲线交点处路线偏角等于0度，被去掉！"
        MsgBox(Xy, vbOKOnly, "控制参数转换有限元模型模块")
        For TJL = i To INTY - 1
          JX(TJL, 0) = JX(TJL + 1, 0)
          JX(TJL, 1) = JX(TJL + 1, 1)
          XX(TJL) = XX(TJL + 1)
          a11(TJL) = a11(TJL + 1)
          A22(TJL) = A22(TJL + 1)
        Next TJL
        INTY = INTY - 1

      End If
    Next i

    ' INTY now counts the curves, and each curve adds four break points plus a start and an end.
    ' For example, jdzs = 4 gives INTY = 2 and fdzs = 10, with indices 1-4 and 5-8 for the two
    ' curves.
    INTY = INTY - 1
    ReDim LXJH.jj(INTY)

    LXJH.fdzs = 4 * INTY + 2
    ReDim LXJH.zh(LXJH.fdzs), LXJH.zb(LXJH.fdzs, 1)
    '初始化曲线各断点处的里程桩号和坐标
    LXJH.zh(0) = LXJH.xzh(1)

    LXJH.zb(0, 0) = LXJH.x(1) : LXJH.zb(0, 1) = LXJH.y(1)
    LXJH.zb(LXJH.fdzs - 1, 0) = LXJH.x(LXJH.jdzs) : LXJH.zb(LXJH.fdzs - 1, 1) = LXJH.y(LXJH.jdzs)

    For i = 0 To INTY - 1

      ' Bearings lie in (-pi/2, 3pi/2), so a difference can exceed pi. It is then taken from
      ' 6.28318530718 with its sign flipped, and the sign marks the turning side.
      beta2 = Angle_p1_p2(JX(i + 1, 0), JX(i + 1, 1), JX(i + 2, 0), JX(i + 2, 1))
      beta1 = Angle_p1_p2(JX(i, 0), JX(i, 1), JX(i + 1, 0), JX(i + 1, 1))
      LXJH.jj(i) = beta2 - beta1

      beta3 = Abs(LXJH.jj(i))
      If beta3 > pi Then
        beta3 = 6.28318530718 - beta3
        If LXJH.jj(i) > 0 Then
          LXJH.jj(i) = -beta3
        Else
          LXJH.jj(i) = beta3
        End If
      End If
      ' k1 and K2 are spiral lengths A^2/R, and beta1 and beta2 are l/(2R). For example, R = 100
      ' and A1 = 50 give k1 = 25 and beta1 = 0.125. Dao is what remains for the circular arc.
      k1 = a11(i + 1) * a11(i + 1) / XX(i + 1) : K2 = A22(i + 1) * A22(i + 1) / XX(i + 1)
      beta1 = 0.5 * k1 / XX(i + 1) : beta2 = 0.5 * K2 / XX(i + 1)
      '如果这里算式取不到点，则偏角小了，发生打架现象
      Dao = beta3 - beta1 - beta2
      If Dao < 0 Then
        Xy = "第" & (i + 1) & "个平曲线交点处，缓和曲线重叠错！"
        MsgBox(Xy, vbOKOnly, "控制参数转换有限元模型模块")
        Exit Function
      End If

      ' In a local frame along the incoming tangent, (x6, X9) is the entry spiral end by the
      ' series l - l^3/(40R^2), l^2/(6R). (A3, A2) adds the arc chord 2R sin(Dao/2), and (L2, L1)
      ' adds the exit spiral rotated by the deflection.
      x6 = k1 - k1 * k1 * k1 / XX(i + 1) / XX(i + 1) / 40 : X9 = k1 * k1 / XX(i + 1) / 6
      A3 = x6 + 2 * XX(i + 1) * Sin(0.5 * Dao) * Cos(beta1 + 0.5 * Dao)
      A2 = X9 + 2 * XX(i + 1) * Sin(0.5 * Dao) * Sin(beta1 + 0.5 * Dao)
      y1 = K2 - K2 * K2 * K2 / XX(i + 1) / XX(i + 1) / 40 : X1 = K2 * K2 / XX(i + 1) / 6
      L2 = A3 + y1 * Cos(beta3) + X1 * Sin(beta3)
      L1 = A2 + y1 * Sin(beta3) - X1 * Cos(beta3)

      ' L2 - L1/tan(beta3) is the tangent length to the intersection point. Subtracting it from
      ' the distance from zb(4i), the previous iteration's last break, gives the straight, which
      ' must not be negative.
      U2 = L2 - L1 / Tan(beta3)
      X8 = Distance2D(LXJH.zb(4 * i, 0), LXJH.zb(4 * i, 1), JX(i + 1, 0), JX(i + 1, 1))
      U2 = X8 - U2

      If U2 < 0 Then
        Xy = "第" & (i + 1) & "个平曲线交点前端直线段小于 0 错！"
        MsgBox(Xy, vbOKOnly, "控制参数转换有限元模型模块")
        Exit Function
      End If

      ' Stations advance by straight, entry spiral, arc Dao*R and exit spiral. Coordinates rotate
      ' the local offsets by the incoming bearing, and the deflection's sign mirrors y for left or
      ' right turns.
      ChazhiBetweenTwoPOINT2D(U2, LXJH.zb(4 * i + 1, 0), LXJH.zb(4 * i + 1, 1), LXJH.zb(4 * i, 0), LXJH.zb(4 * i, 1), JX(i + 1, 0), JX(i + 1, 1))
      LXJH.zh(4 * i + 1) = LXJH.zh(4 * i) + U2
      LXJH.zh(4 * i + 2) = LXJH.zh(4 * i + 1) + k1
      LXJH.zh(4 * i + 3) = LXJH.zh(4 * i + 2) + Dao * XX(i + 1)
      LXJH.zh(4 * i + 4) = LXJH.zh(4 * i + 3) + K2

      beta3 = Angle_p1_p2(JX(i, 0), JX(i, 1), JX(i + 1, 0), JX(i + 1, 1))
      beta2 = Sign(LXJH.jj(i))

      LXJH.zb(4 * i + 2, 0) = LXJH.zb(4 * i + 1, 0) + x6 * Cos(beta3) - beta2 * X9 * Sin(beta3)
      LXJH.zb(4 * i + 2, 1) = LXJH.zb(4 * i + 1, 1) + x6 * Sin(beta3) + beta2 * X9 * Cos(beta3)

      LXJH.zb(4 * i + 3, 0) = LXJH.zb(4 * i + 1, 0) + A3 * Cos(beta3) - beta2 * A2 * Sin(beta3)
      LXJH.zb(4 * i + 3, 1) = LXJH.zb(4 * i + 1, 1) + A3 * Sin(beta3) + beta2 * A2 * Cos(beta3)


      LXJH.zb(4 * i + 4, 0) = LXJH.zb(4 * i + 1, 0) + L2 * Cos(beta3) - beta2 * L1 * Sin(beta3)
      LXJH.zb(4 * i + 4, 1) = LXJH.zb(4 * i + 1, 1) + L2 * Sin(beta3) + beta2 * L1 * Cos(beta3)

    Next i

    ' The final straight runs from the last curve's end to the last intersection point.
    LXJH.zh(LXJH.fdzs - 1) = LXJH.zh(LXJH.fdzs - 2) + Distance2D(LXJH.zb(LXJH.fdzs - 1, 0), LXJH.zb(LXJH.fdzs - 1, 1), LXJH.zb(LXJH.fdzs - 2, 0), LXJH.zb(LXJH.fdzs - 2, 1))

    IniPingQuXiax = True
    Exit Function
L0:
    ' Any runtime error lands here and the function returns False.
    MsgBox("平曲线坐标计算参数初始化有误！", vbOKOnly, "控制参数转换有限元模型模块")
    Exit Function
  End Function

  ''' <summary>
  ''' Puts in (px, py) the point at distance x from p1 toward p2, so x = 3 from (0, 0) toward (0,
  ''' 10) gives (0, 3). x is not clamped and may extrapolate, and near-coincident points give p1.
  ''' </summary>
  Public Sub ChazhiBetweenTwoPOINT2D(ByVal x As Double, ByRef px As Double, ByRef py As Double, _
     ByVal p1x As Double, ByVal p1y As Double, ByVal p2x As Double, ByVal p2y As Double)
    Dim tt As Double
    tt = Distance2D(p1x, p1y, p2x, p2y)
    If tt < 0.001 Then
      px = p1x : py = p1y
      Exit Sub
    End If
    px = p1x + x / tt * (p2x - p1x)
    py = p1y + x / tt * (p2y - p1y)

  End Sub

  '计算平面坐标的X :平距 ,Y ：纵距 和所在点的路线偏角
  Public Sub PingMianZuoBiao_X_Y(ByRef Xx As Double, ByRef yy As Double, ByRef AA As Double, _
                  ByVal stake As Double, ByVal offset As Double)
    ' Maps a station and offset to plan coordinates and tangent bearing AA. Segment i gives curve
    ' j = i \ 4 and part S = i mod 4: 0 straight, 1 entry spiral, 2 arc, 3 exit spiral. A station
    ' between zh(5) and zh(6) gives j = 1, S = 1, and that curve's A1 and R sit at index j + 2.
    Dim i As Integer, S As Integer, j As Integer
    Dim XT(0, 1) As Double, Dao As Double, L As Double, Fx As Double
    Dim V1 As Double, V2 As Double, V3 As Double

    If LXJH.jdzs < 0 Then Exit Sub

    '先确定定桩号在曲线上的上跟斗桩（有的曲线跟斗桩大）
    If stake >= LXJH.zh(0) And stake <= LXJH.zh(LXJH.fdzs - 1) Then
      For i = 0 To LXJH.fdzs - 1
        If (stake - LXJH.zh(i)) * (stake - LXJH.zh(i + 1)) <= 0 Then
          GoTo 100

        End If
      Next i
      If stake < LXJH.zh(0) Then
        i = 0
      Else
        i = (LXJH.jdzs - 2) * 4
      End If
100:
      j = i \ 4
      S = i - j * 4
      ' Fx, the turning side, stays 0 with only two intersection points.
      If LXJH.jdzs > 2 Then Fx = Sign(LXJH.jj(j))
    Else
      ' Outside the table, L may be negative or over-long, so the first or last straight is
      ' extended.
      S = 0
      If stake < LXJH.zh(0) Then i = 0
      If stake > LXJH.zh(LXJH.fdzs - 1) Then i = LXJH.fdzs - 2
    End If

    L = stake - LXJH.zh(i)

    '开始计算中点桩的坐标
    Select Case S
      Case 0    '//在直线上
        ChazhiBetweenTwoPOINT2D(L, XT(0, 0), XT(0, 1), LXJH.zb(i, 0), LXJH.zb(i, 1), _
                                LXJH.zb(i + 1, 0), LXJH.zb(i + 1, 1))
        Dao = Angle_p1_p2(LXJH.zb(i, 0), LXJH.zb(i, 1), LXJH.zb(i + 1, 0), LXJH.zb(i + 1, 1))

      Case 1    '//在缓和曲线上
        Dao = Angle_p1_p2(LXJH.zb(i - 1, 0), LXJH.zb(i - 1, 1), LXJH.zb(i, 0), LXJH.zb(i, 1))
        ' The clothoid series gives advance V1, lateral V2 and tangent turn L^2/(2A^2), applied
        ' from the preceding straight's bearing.
        V1 = L - L ^ 5 / LXJH.A1(j + 2) ^ 4 / 40
        V2 = L ^ 3 / LXJH.A1(j + 2) ^ 2 / 6
        V3 = L ^ 2 / LXJH.A1(j + 2) ^ 2 / 2

        XT(0, 0) = LXJH.zb(i, 0) + V1 * Cos(Dao) - Fx * V2 * Sin(Dao)
        XT(0, 1) = LXJH.zb(i, 1) + V1 * Sin(Dao) + Fx * V2 * Cos(Dao)

        Dao = Dao + Fx * V3

      Case 2    '//在圆曲线上
        ' The centre lies R cos(V3/2) from the chord midpoint, toward the turn, where V3 is the
        ' central angle. The bearing is chord bearing - Fx (V3/2 - L/R).
        XT(0, 0) = 0.5 * (LXJH.zb(i, 0) + LXJH.zb(i + 1, 0))
        XT(0, 1) = 0.5 * (LXJH.zb(i, 1) + LXJH.zb(i + 1, 1))
        Dao = Angle_p1_p2(LXJH.zb(i, 0), LXJH.zb(i, 1), LXJH.zb(i + 1, 0), LXJH.zb(i + 1, 1))
        V3 = (LXJH.zh(i + 1) - LXJH.zh(i)) / LXJH.R(j + 2)
        V2 = LXJH.R(j + 2) * Cos(0.5 * V3)

        V1 = XT(0, 0) - Fx * V2 * Sin(Dao)
        V2 = XT(0, 1) + Fx * V2 * Cos(Dao)

        Dao = Dao - Fx * (0.5 * V3 - L / LXJH.R(j + 2))

        XT(0, 0) = V1 + Fx * LXJH.R(j + 2) * Sin(Dao)
        XT(0, 1) = V2 - Fx * LXJH.R(j + 2) * Cos(Dao)

      Case 3    '//在缓和曲线上
        Dao = Angle_p1_p2(LXJH.zb(i + 1, 0), LXJH.zb(i + 1, 1), LXJH.zb(i + 2, 0), LXJH.zb(i + 2, 1))
        ' The exit spiral is measured back from its end: L becomes A2^2/R - L, laid off backwards
        ' from the following straight.
        L = LXJH.A2(j + 2) ^ 2 / LXJH.R(j + 2) - L
        V1 = L - L ^ 5 / LXJH.A2(j + 2) ^ 4 / 40
        V2 = L ^ 3 / LXJH.A2(j + 2) ^ 2 / 6
        V3 = L ^ 2 / LXJH.A2(j + 2) ^ 2 / 2

        XT(0, 0) = LXJH.zb(i + 1, 0) - V1 * Cos(Dao) - Fx * V2 * Sin(Dao)
        XT(0, 1) = LXJH.zb(i + 1, 1) - V1 * Sin(Dao) + Fx * V2 * Cos(Dao)
        Dao = Dao - Fx * V3
    End Select

    ' A positive offset lies to the right of travel, perpendicular to Dao.
    Xx = XT(0, 0) + offset * Sin(Dao)
    yy = XT(0, 1) - offset * Cos(Dao)
    AA = Dao
    ' When ZLLDXJJD is more than 1 from 90, the point also shifts along the tangent by offset /
    ' tan(ZLLDXJJD * JIAODU_HUDU), which skews the cross line.
    If Abs(ZLLDXJJD - 90) > 1 Then
      Fx = ZLLDXJJD * JIAODU_HUDU
      L = offset / Tan(Fx)
      Xx = Xx + L * Cos(Dao)
      yy = yy + L * Sin(Dao)
    End If

  End Sub

  '计算竖面坐标
  Public Function LiMianZuoBiao_Z(ByVal lxjh As LuXianJiHeCanShu, ByVal Xy As Double) As Double
    ' Each interior profile point carries a parabola with tangent length T = R |g_in - g_out| / 2,
    ' kept in L1. For example, grades 0.02 and -0.02 with R = 1000 give T = 20, and 10 before the
    ' point the elevation drops 10^2/2000 = 0.05 below the grade line.
    Dim L As Double, i As Integer, Z As Double, Dao As Double
    Dim A1(lxjh.dxdzs) As Double
    Dim L1(lxjh.dxdzs) As Double

    On Error Resume Next

    A1(1) = 0 : L1(1) = 0 : A1(lxjh.dxdzs) = 0 : L1(lxjh.dxdzs) = 0
    On Error GoTo L0

    For i = 2 To lxjh.dxdzs - 1
      Z = (lxjh.zgc(i) - lxjh.zgc(i - 1)) / (lxjh.xzh(i) - lxjh.xzh(i - 1))
      L = (lxjh.zgc(i) - lxjh.zgc(i + 1)) / (lxjh.xzh(i) - lxjh.xzh(i + 1))
      Dao = 0.5 * (Z - L)

      L1(i) = Abs(Dao * lxjh.rbj(i))
      A1(i) = 0.5 * Sign(Dao) * L1(i) * L1(i) / lxjh.rbj(i)

      ' Overlap only raises a message, and evaluation continues.
      If L1(i) + L1(i - 1) > lxjh.xzh(i) - lxjh.xzh(i - 1) Then
        MsgBox("第" & i & "个竖曲线导线点处，切线重叠错！请修改数据！", vbOKOnly, "控制参数转换有限元模型模块")
      End If

    Next i


    ' Before the first curve and after the last one, the end grade line is extended.
    i = 2
    If Xy <= lxjh.xzh(i) - L1(i) Then
      Z = (lxjh.zgc(i) - lxjh.zgc(i - 1)) / (lxjh.xzh(i) - lxjh.xzh(i - 1))
      LiMianZuoBiao_Z = lxjh.zgc(i - 1) + (Xy - lxjh.xzh(i - 1)) * Z
      Exit Function
    End If

    i = lxjh.dxdzs - 1
    If Xy >= lxjh.xzh(i) + L1(i) Then
      L = (lxjh.zgc(i) - lxjh.zgc(i + 1)) / (lxjh.xzh(i) - lxjh.xzh(i + 1))
      LiMianZuoBiao_Z = lxjh.zgc(i) + (Xy - lxjh.xzh(i)) * L
      Exit Function
    End If

    '极限
    For i = 2 To lxjh.dxdzs - 1
      ' The first matching case wins: tangent, first half against the incoming grade, or second
      ' half against the outgoing grade. A positive A1 sign, from a falling grade, lowers the
      ' curve.
      Z = (lxjh.zgc(i) - lxjh.zgc(i - 1)) / (lxjh.xzh(i) - lxjh.xzh(i - 1))
      L = (lxjh.zgc(i) - lxjh.zgc(i + 1)) / (lxjh.xzh(i) - lxjh.xzh(i + 1))

      If Xy >= lxjh.xzh(i - 1) And Xy <= lxjh.xzh(i) - L1(i) Then
        LiMianZuoBiao_Z = lxjh.zgc(i - 1) + (Xy - lxjh.xzh(i - 1)) * Z
        Exit Function

      ElseIf Xy <= lxjh.xzh(i) And Xy > lxjh.xzh(i) - L1(i) Then
        LiMianZuoBiao_Z = lxjh.zgc(i - 1) + (Xy - lxjh.xzh(i - 1)) * Z - 0.5 * Sign(A1(i)) / lxjh.rbj(i) * (Xy - (lxjh.xzh(i) - L1(i))) * (Xy - (lxjh.xzh(i) - L1(i)))
        Exit Function

      ElseIf Xy > lxjh.xzh(i) And Xy < lxjh.xzh(i) + L1(i) Then
        LiMianZuoBiao_Z = lxjh.zgc(i) + (Xy - lxjh.xzh(i)) * L - 0.5 * Sign(A1(i)) / lxjh.rbj(i) * (Xy - (lxjh.xzh(i) + L1(i))) * (Xy - (lxjh.xzh(i) + L1(i)))
        Exit Function

      End If
    Next i
    ' No match, or a runtime error reaching L0, returns the default 0.
    Exit Function
L0:
  End Function

  ''' <summary>
  ''' The offset is widened by qmxqdpy to qmxzdpy, interpolated over SXZ(1, 1) to SXZ(JED, 5); ends
  ''' 0 and 100 with 0 and 2 add 1 at station 50. The height adds qmxhp hundredths times |Y1| or
  ''' (qmxqmjk/2 - Y1) to the profile elevation.
  ''' </summary>
  Public Sub XYZLXKJZBPYJS(ByVal stake As Double, ByVal offset As Double, ByRef Xx As Double, ByRef yy As Double, _
                           ByRef ZZ As Double, ByRef alpha As Double)
    Dim Y1 As Double

    Y1 = offset + LXJH.qmxqdpy + (stake - SXZ(1, 1)) / (SXZ(JED, 5) - SXZ(1, 1)) * (LXJH.qmxzdpy - LXJH.qmxqdpy)
    PingMianZuoBiao_X_Y(Xx, yy, alpha, stake, Y1)
    If LXJH.qmxdxhp = 1 Then
      ZZ = 0.01 * LXJH.qmxhp * Abs(Y1)
    Else
      ZZ = 0.01 * LXJH.qmxhp * (0.5 * LXJH.qmxqmjk - Y1)
    End If

    ZZ = LiMianZuoBiao_Z(LXJH, stake) + ZZ
  End Sub

  ''' <summary>
  ''' Returns the angle between SCIP segments i-1 to i and i to i+1, with heights from GetSCIP, as
  ''' atan(sin/cos). For example, (1, 0, 0) and (1, 1, 0) give pi/4. A segment under 1e-6, or a
  ''' cosine at or below 1e-6, returns 0.
  ''' </summary>
  Public Function Tow_line3D_angle(ByVal i As Integer) As Double
    On Error Resume Next
    Dim cos1 As Double, cos2 As Double
    Dim x1 As Double, Y1 As Double, z1 As Double, x2 As Double, Y2 As Double, _
        z2 As Double
    x1 = SCIP(i, 1) - SCIP(i - 1, 1) : Y1 = SCIP(i, 2) - SCIP(i - 1, 2) : z1 = GetSCIP(i) - GetSCIP(i - 1)
    x2 = SCIP(i + 1, 1) - SCIP(i, 1) : Y2 = SCIP(i + 1, 2) - SCIP(i, 2) : z2 = GetSCIP(i + 1) - GetSCIP(i)

    cos1 = Sqrt(x1 * x1 + Y1 * Y1 + z1 * z1)
    cos2 = Sqrt(x2 * x2 + Y2 * Y2 + z2 * z2)

    If cos1 < 0.000001 Or cos2 < 0.000001 Then Tow_line3D_angle = 0 : Exit Function

    cos1 = (x1 * x2 + Y1 * Y2 + z1 * z2) / cos1 / cos2
    If cos1 < 0.000001 Or cos2 < 0.000001 Then Tow_line3D_angle = 0 : Exit Function

    If cos1 < 1 Then
      cos2 = Sqrt(1 - cos1 * cos1)
      cos1 = cos2 / cos1
    Else
      cos1 = 0
    End If

    Tow_line3D_angle = Atan(cos1)
  End Function

  ''' <summary>
  ''' Evaluates the Lagrange polynomial through points 1..n at u, which needs distinct X. For
  ''' example, X = (0, 1) and Y = (0, 2) give 1 at u = 0.5.
  ''' </summary>
  Public Function LAGn(ByVal n As Integer, ByVal u As Double, ByVal X() As Double, ByVal Y() As Double) As Double
    On Error Resume Next

    Dim i As Integer, j As Integer, s As Double
    LAGn = 0

    For j = 1 To n
      s = 1
      For i = 1 To n
        If i <> j Then s = s * (u - X(i)) / (X(j) - X(i))
      Next i
      LAGn = LAGn + Y(j) * s
    Next j

  End Function

  ''' <summary>
  ''' Sums JN(1) to JN(k - 1), the start offset of block k in blocks stored back to back. Counts 3,
  ''' 4, 5 give 7 for k = 3, and k &lt;= 1 gives 0.
  ''' </summary>
  Public Function LeiJi(ByVal k As Integer, ByVal JN() As Integer) As Integer
    Dim i As Integer
    LeiJi = 0
    For i = 1 To k - 1
      LeiJi = LeiJi + JN(i)
    Next i
  End Function


  ''' <summary>
  ''' Three points count as collinear when the absolute cross product, twice the triangle area, is
  ''' below the fixed 0.009.
  ''' </summary>
  Public Function GongXian3D(ByVal x1 As Double, ByVal y1 As Double, ByVal x2 As Double, ByVal Y2 As Double, ByVal x3 As Double, ByVal y3 As Double) As Boolean
    If (Abs((x1 - x2) * (Y2 - y3) - (x2 - x3) * (y1 - Y2)) < 0.009) Then GongXian3D = True Else GongXian3D = False
  End Function
  ''' <summary>
  ''' Same test, but the tolerance is scaled by |(x1 - x2)(x2 - x3)|. Tiny x spans count as
  ''' collinear whatever the y values.
  ''' </summary>
  Public Function GongXian3D1(ByVal x1 As Double, ByVal y1 As Double, ByVal x2 As Double, ByVal Y2 As Double, ByVal x3 As Double, ByVal y3 As Double) As Boolean
    If (Abs((x1 - x2) * (Y2 - y3) - (x2 - x3) * (y1 - Y2)) <= 0.009 * Abs((x1 - x2) * (x2 - x3))) Then
      GongXian3D1 = True
    ElseIf Abs(x1 - x2) + Abs(x2 - x3) < 0.009 Then
      GongXian3D1 = True
    Else
      GongXian3D1 = False
    End If
  End Function

  ''' <summary>
  ''' Gives the bearing counterclockwise from +x, adding pi when dx &lt; 0, so (1, -1) gives -pi/4
  ''' and (-1, -1) gives 5pi/4. Vertical directions return pi_2 or the fixed 4.7123889803850005, and
  ''' coincident points return 0.
  ''' </summary>
  Public Function Angle_p1_p2(ByVal x1 As Double, ByVal y1 As Double, ByVal x2 As Double, ByVal Y2 As Double) As Double
    Dim z1 As Double, Fx As Double
    z1 = x2 - x1 : Fx = Y2 - y1

    If Abs(Fx) < 0.000001 And Abs(z1) < 0.000001 Then
      Angle_p1_p2 = 0
    ElseIf Fx > 0 And Abs(z1) < 0.000001 Then
      Angle_p1_p2 = pi_2
    ElseIf Fx < 0 And Abs(z1) < 0.000001 Then
      Angle_p1_p2 = 4.7123889803850005
    Else
      Angle_p1_p2 = Atan(Fx / z1)
      If z1 < 0 Then
        Angle_p1_p2 = pi + Angle_p1_p2
      End If
    End If

  End Function

End Module
