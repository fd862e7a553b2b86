' Produces DXF drawings for a bridge load-test analysis: cross-section outlines, and a structural
' elevation with element, node and support labels and dimension chains. All drawing goes through
' thin wrappers (Aline, ACircle, AText, Arc3D). These clip or skip geometry lying right of the
' shared module-level limit dczX before handing it to the Add* writers. Each drawing must run in
' this order: BeginDXFOut, ALayer for each layer, BeginAcad, the drawing calls, then EndAcad,
' which writes the queued 3D faces and closes the file. Written file names go into stuff1 to
' stuff3, with a leading comma when an earlier file was also produced.
Imports System.Math
Partial Module Common
    ''' <summary>
    ''' Piecewise linear interpolation over 1-based arrays X(1..n), Y(1..n). It returns from the
    ''' first segment whose ends bracket u (inclusive) and whose width exceeds 0.005, and returns 0
    ''' when no segment qualifies. Example: X={0,2}, Y={10,20}, u=0.5 gives 10+10*0.5/2=12.5.
    ''' </summary>
    Public Function LAG2(ByVal n As Integer, ByVal u As Single, ByVal X As Single(), ByVal Y As Single()) As Single
        '拉格朗日二点插值,u为插值自变量
        On Error Resume Next
        Dim i As Integer
        LAG2 = 0.0#
        For i = 2 To n
            ' The product of the two offsets is zero or negative exactly when u lies between
            ' X(i-1) and X(i) in either order; the width test keeps near-zero widths out of the
            ' divisor.
            If ((u - X(i - 1)) * (u - X(i)) <= 0.0#) And Abs(X(i) - X(i - 1)) > 0.005 Then
                LAG2 = Y(i - 1) + (Y(i) - Y(i - 1)) * (u - X(i - 1)) / (X(i) - X(i - 1))
                Return LAG2
            End If
        Next i
    End Function
    ''' <summary>
    ''' Writes up to two section drawings, one per enabled flag, each as straight segments from rows
    ''' 1..XIANSHU of a coordinate table whose columns 1 to 4 are x0, y0, x1, y1. Returns True on
    ''' success; after an exception it closes the drawing, shows a message and returns the default
    ''' False.
    ''' </summary>
    Public Function SetDXFSection() As Boolean
        Dim i As Integer
        Try
            MainForm.Cursor = Cursors.WaitCursor
            If IsJM1 Then
                BeginDXFOut(OUTPath & "BLT_JM1.dxf")
                ' A large x limit so that Aline does not clip section geometry.
                dczX = 10000.0#
                ALayer("截面", 5, 0)
                BeginAcad()
                For i = 1 To XIANSHU1
                    Aline(JiemianTX1(i, 1), JiemianTX1(i, 2), JiemianTX1(i, 3), JiemianTX1(i, 4), "截面")
                Next i
                EndAcad()
                stuff1 = "BLT_JM1.dxf"

            End If
            If IsJM2 Then
                BeginDXFOut(OUTPath & "BLT_JM2.dxf")
                dczX = 10000.0#
                ALayer("截面", 5, 0)
                BeginAcad()
                For i = 1 To XIANSHU2
                    Aline(JiemianTX2(i, 1), JiemianTX2(i, 2), JiemianTX2(i, 3), JiemianTX2(i, 4), "截面")
                Next i
                EndAcad()
                ' A comma prefix lets stuff1 and stuff2 be concatenated into a comma-separated
                ' file list.
                If IsJM1 Then
                    stuff2 = ",BLT_JM2.dxf"
                Else
                    stuff2 = "BLT_JM2.dxf"
                End If

            End If
            SetDXFSection = True
            MainForm.Cursor = Cursors.Default
        Catch er As Exception
            MainForm.Cursor = Cursors.Default
            ' Closing here keeps an exception from leaving the DXF output open.
            EndAcad()
            MsgBox("截面绘图有误 ! ", MsgBoxStyle.OkOnly, "桥梁荷载试验分析系统——BLT")
        End Try
    End Function
    ''' <summary>
    ''' Draws a chain of KDIM dimension segments from (x0,y0) along direction AN degrees, with ticks
    ''' at each end and text TH high. Consecutive equal lengths are merged into one labelled
    ''' "count×text". Example: dis={2,2,2,5} gives one span of 6 labelled "3×"&amp;TEXT(1), then i
    ''' jumps to 4. Arrays are 1-based; segments of 0.005*TH or shorter are skipped without
    ''' advancing the start point.
    ''' </summary>
    Public Sub drawDIM(ByVal KDIM As Integer, ByVal x0 As Single, ByVal y0 As Single, ByVal dis As Single(), _
                        ByVal TEXT As String(), ByVal TH As Single, ByVal AN As Single, ByVal LAYER As String)
        '尺寸标注
        On Error Resume Next
        Dim x1 As Single, y1 As Single, SX As String
        Dim x3 As Single, y3 As Single, i As Integer, m1 As Single
        Dim k As Integer, dn As Single, jz As Single
        Dim DT As Single, angle As Single
        If KDIM < 1 Then Return
        x1 = x0
        y1 = y0
        ' Degrees to radians; DT is the 0.2 rad splay of the arrow strokes from the dimension
        ' line.
        angle = 0.017453292 * AN
        DT = 0.2
        ' Start tick: a 3*TH stroke perpendicular to the chain and centred on the start point.
        x3 = x0 - 1.5 * TH * Sin(angle)
        y3 = y0 + 1.5 * TH * Cos(angle)
        Aline(x3, y3, x3 + 3 * TH * Sin(angle), y3 - 3 * TH * Cos(angle), LAYER)
        For i = 1 To KDIM
            If dis(i) > 0.005 * TH Then
                x3 = x1 + dis(i) * Cos(angle)
                y3 = y1 + dis(i) * Sin(angle)
                ' The whole segment lies past the clip limit, so the rest of the chain would be
                ' clipped too.
                If (x1 > dczX And x3 > dczX) Then Return
                dn = dis(i)
                k = 0
                For m1 = i + 1 To KDIM
                    If dis(i) = dis(m1) Then
                        k = k + 1
                        dn = dn + dis(m1)
                        x3 = x3 + dis(m1) * Cos(angle)
                        y3 = y3 + dis(m1) * Sin(angle)
                    Else
                        Exit For
                    End If
                Next m1
                If k > 0 Then
                    SX = CStr(k + 1) & "×" & TEXT(i)
                Else
                    SX = TEXT(i)
                End If
                ' A span cut by the clip limit is shown as half its total, with "/2" appended to
                ' the label.
                If x3 > dczX Then
                    dn = dn / 2
                    x3 = dczX
                    SX = SX & "/2"
                End If
                ' Room test: the span must exceed 3*TH and the label's estimated width (character
                ' count times TH). Otherwise arrows are omitted and the text is moved 1.7*TH off
                ' the line, or for the last span a leader is drawn outward and labelled.
                If dn > 3 * TH And Len(SX) * TH < dn Then
                    x0 = x1 + 0.8 * TH * Cos(angle + DT)
                    y0 = y1 + 0.8 * TH * Sin(angle + DT)
                    Aline(x1, y1, x0, y0, LAYER)
                    x0 = 0.5 * (x1 + x3) - 0.2 * TH * Sin(angle)
                    y0 = 0.5 * (y1 + y3) + 0.2 * TH * Cos(angle)
                    AText(x0, y0, TH, AN, SX, 1, LAYER)
                    Aline(x1, y1, x3, y3, LAYER)
                    x0 = x3 - 1.5 * TH * Sin(angle)
                    y0 = y3 + 1.5 * TH * Cos(angle)
                    Aline(x0, y0, x0 + 3 * TH * Sin(angle), y0 - 3 * TH * Cos(angle), LAYER)
                    x0 = x3 - 0.8 * TH * Cos(angle + DT)
                    y0 = y3 - 0.8 * TH * Sin(angle + DT)
                    Aline(x3, y3, x0, y0, LAYER)
                Else
                    If i < KDIM Then
                        x0 = 0.5 * (x1 + x3) - 1.7 * TH * Sin(angle)
                        y0 = 0.5 * (y1 + y3) + 1.7 * TH * Cos(angle)
                        AText(x0, y0, TH, AN, SX, 1, LAYER)
                    Else
                        x0 = x3 + 0.8 * TH * Cos(angle + DT)
                        y0 = y3 + 0.8 * TH * Sin(angle + DT)
                        Aline(x3, y3, x0, y0, LAYER)
                        x0 = x3 + 2.8 * TH * Cos(angle)
                        y0 = y3 + 2.8 * TH * Sin(angle)
                        Aline(x3, y3, x0, y0, LAYER)
                        x0 = 0.5 * (x0 + x3) - 0.2 * TH * Sin(angle)
                        y0 = 0.5 * (y0 + y3) + 0.2 * TH * Cos(angle)
                        AText(x0, y0, TH, AN, SX, 0, LAYER)
                    End If
                    x0 = x3 - 1.5 * TH * Sin(angle)
                    y0 = y3 + 1.5 * TH * Cos(angle)
                    Aline(x0, y0, x0 + 3 * TH * Sin(angle), y0 - 3 * TH * Cos(angle), LAYER)
                    ' A small dot marks the shared point when the previous span (length kept in
                    ' jz) was also too short for arrows.
                    If i > 1 And ((jz <= 3 * TH) Or (Len(SX) * TH >= jz)) Then ACircle(x1, y1, 0.1 * TH, LAYER)
                End If
                If x3 = dczX Then Return
                x1 = x3
                y1 = y3
                jz = dn
                ' Skips the equal spans already merged into this one; Next then advances past
                ' them.
                i = i + k
            End If
        Next i
    End Sub

    ''' <summary>
    ''' Must run after BeginDXFOut and the layer definitions. It resets the 3D face queue that
    ''' EndAcad drains.
    ''' </summary>
    Public Function BeginAcad() As Boolean
        '开始绘图 设置实体的三维值
        On Error Resume Next
        BeginDXFDraw()
        BeginAcad = True
        k3DFace = CStr(0)
        ' Each queued face holds four vertex indices into Xyz, in columns 0 to 3.
        ReDim kFace3D(100000, 3)  '用于自动判断隐藏关系
    End Function
    ''' <summary>
    ''' Emits every queued face as a DXF 3DFACE, looking up each vertex's x, y and z in Xyz, then
    ''' closes the drawing and the output file. Every drawing sequence must end here.
    ''' </summary>
    Public Function EndAcad() As Boolean
        Dim i As Integer
        On Error Resume Next
        For i = 1 To k3DFace
            Add3DFace(Xyz(kFace3D(i, 0), 0), Xyz(kFace3D(i, 0), 1), Xyz(kFace3D(i, 0), 2), _
                      Xyz(kFace3D(i, 1), 0), Xyz(kFace3D(i, 1), 1), Xyz(kFace3D(i, 1), 2), _
                      Xyz(kFace3D(i, 2), 0), Xyz(kFace3D(i, 2), 1), Xyz(kFace3D(i, 2), 2), _
                      Xyz(kFace3D(i, 3), 0), Xyz(kFace3D(i, 3), 1), Xyz(kFace3D(i, 3), 2), LAYER3D)
        Next i
        EndDXFDraw()
        EndDXFOut()
        Return True
    End Function
    ''' <summary>
    ''' Finds the circle through three points. It solves the two perpendicular-bisector equations
    ''' a*cx+c*cy=e and b*cx+d*cy=f by Cramer's rule. On return radius holds the radius, and x1,y1
    ''' are overwritten with the centre. ang0 and ang1 are Atn_angle of the centre to the end
    ''' points. Example: (1,0),(0,1),(-1,0) gives kl=2, centre (0,0), radius 1. Collinear points
    ''' leave all outputs unchanged.
    ''' </summary>
    Public Sub ARArc3D(ByRef ang0 As Single, ByRef ang1 As Single, ByRef radius As Single, _
                       ByRef x1 As Single, ByRef y1 As Single, ByVal x2 As Single, ByVal y2 As Single, ByVal x3 As Single, ByVal y3 As Single)

        Dim a As Single, b As Single, c As Single, d As Single, e As Single, f As Single
        Dim sv() As Single, kl As Single
        Dim v1(1) As Single, v2(1) As Single
        ReDim sv(1)
        a = x1 - x2
        b = x2 - x3
        c = y1 - y2
        d = y2 - y3
        e = (x1 * x1 - x2 * x2 + y1 * y1 - y2 * y2) * 0.5
        f = (x2 * x2 - x3 * x3 + y2 * y2 - y3 * y3) * 0.5
        v1(0) = x1
        v1(1) = y1
        v2(0) = x3
        v2(1) = y3
        kl = a * d - b * c
        ' The collinearity tolerance scales with the chord length, so the test does not depend on
        ' drawing units.
        If (Math.Abs(kl) > Math.Sqrt((x3 - x1) * (x3 - x1) + (y3 - y1) * (y3 - y1)) * 1.0E-10) Then
            sv(0) = (e * d - f * c) / kl
            sv(1) = (a * f - b * e) / kl
            ' The cross-product sign gives the turning direction. For a negative or zero turn the
            ' end points are swapped, so ang0 and ang1 are ordered by the positive turning
            ' direction.
            If ((x2 - x1) * (y3 - y2) - (x3 - x2) * (y2 - y1) > 0.0#) Then
                ang0 = Atn_angle(sv, v1)
                ang1 = Atn_angle(sv, v2)
            Else
                ang0 = Atn_angle(sv, v2)
                ang1 = Atn_angle(sv, v1)
            End If
            radius = CSng(Math.Sqrt((sv(0) - x1) * (sv(0) - x1) + (sv(1) - y1) * (sv(1) - y1)))
            x1 = sv(0)
            y1 = sv(1)
        End If
    End Sub
    ''' <summary>
    ''' Thin wrapper; layers must be defined before BeginAcad.
    ''' </summary>
    Public Sub ALayer(ByVal name As String, ByVal color As Integer, ByVal HiddenLineType As Integer)
        '设置图层
        On Error Resume Next
        AddLayer(name, color, HiddenLineType)
    End Sub
    ''' <summary>
    ''' Clips the segment at the vertical line x=dczX by linear interpolation of y; z keeps its
    ''' original end values. Example: dczX=10, (5,0) to (15,10) becomes (5,0) to (10,5). A segment
    ''' entirely past the limit is dropped.
    ''' </summary>
    Public Sub Aline(ByVal x0 As Single, ByVal y0 As Single, ByVal z0 As Single, ByVal x1 As Single, _
                     ByVal y1 As Single, ByVal z1 As Single, ByVal LAYER As String)
        '绘制三维直线
        On Error Resume Next
        If x0 > dczX Then
            If x1 > dczX Then Return
            y0 = y0 + (dczX - x0) * (y1 - y0) / (x1 - x0)
            x0 = dczX
        Else
            If x1 > dczX Then
                y1 = y0 + (dczX - x0) * (y1 - y0) / (x1 - x0)
                x1 = dczX
            End If
        End If
        AddLine(x0, y0, z0, x1, y1, z1, LAYER)
    End Sub
    ''' <summary>
    ''' Same clipping as the 3D overload, for a line in the z=0 plane.
    ''' </summary>
    Public Sub Aline(ByVal x0 As Single, ByVal y0 As Single, ByVal x1 As Single, ByVal y1 As Single, ByVal LAYER As String)
        '绘制直线
        On Error Resume Next
        If x0 > dczX Then
            If x1 > dczX Then Return
            y0 = y0 + (dczX - x0) * (y1 - y0) / (x1 - x0)
            x0 = dczX
        Else
            If x1 > dczX Then
                y1 = y0 + (dczX - x0) * (y1 - y0) / (x1 - x0)
                x1 = dczX
            End If
        End If
        AddLine(x0, y0, 0.0#, x1, y1, 0.0#, LAYER)
    End Sub
    Public Sub ACircle(ByVal x0 As Single, ByVal y0 As Single, ByVal R As Single, ByVal LAYER As String)
        '绘制圆
        On Error Resume Next
        ' Dropped only when the whole circle lies past the limit; partly crossing circles are
        ' drawn uncut.
        If x0 > dczX + R Then Return
        AddCircle(x0, y0, R, LAYER)
    End Sub
    Public Sub AText(ByVal x0 As Single, ByVal y0 As Single, ByVal height As Single, ByVal angle As Single, _
                        ByVal str As String, ByVal HMode As Integer, ByVal LAYER As String)
        '绘制文字
        On Error Resume Next
        ' Keeps text whose start is within about half its estimated width (length times height)
        ' past the limit.
        If x0 > dczX + 0.5 * Len(str) * height Then Return
        AddText(x0, y0, 0.0#, height, angle, str, HMode, LAYER)
    End Sub
    ''' <summary>
    ''' Clips a three-point arc at x=dczX by moving points onto the chords 1-2 or 2-3 where they
    ''' cross the limit. When two points lie beyond, they collapse onto one crossing point. When
    ''' only the middle point lies beyond, the arc is passed on unchanged.
    ''' </summary>
    Public Sub Arc3D(ByVal x1 As Single, ByVal y1 As Single, ByVal x2 As Single, ByVal y2 As Single, ByVal x3 As Single, ByVal y3 As Single, ByVal LAYER As String)
        '绘制三维狐线 （注：三个坐标均为2-D坐标系）
        On Error Resume Next

        If x1 > dczX Then
            If x2 > dczX Then
                If x3 > dczX Then
                    Return
                Else
                    y2 = y3 + (dczX - x3) * (y2 - y3) / (x2 - x3)
                    x2 = dczX
                    x1 = x2
                    y1 = y2
                End If
            Else
                If x3 > dczX Then
                    y3 = y3 + (dczX - x3) * (y2 - y3) / (x2 - x3)
                    x3 = dczX
                    x1 = x3
                    y1 = y3
                Else
                    y1 = y1 + (dczX - x1) * (y2 - y1) / (x2 - x1)
                    x1 = dczX
                End If
            End If
        Else
            If x2 > dczX Then
                If x3 > dczX Then
                    y2 = y1 + (dczX - x1) * (y2 - y1) / (x2 - x1)
                    x2 = dczX
                    x3 = x2
                    y3 = y2
                End If
            Else
                If x3 > dczX Then
                    y3 = y3 + (dczX - x3) * (y2 - y3) / (x2 - x3)
                    x3 = dczX
                End If

            End If
        End If
        AddArc(x1, y1, x2, y2, x3, y3, LAYER)
    End Sub
    ''' <summary>
    ''' Draws force arrows at (X,Y). Each arrow has its tip at the point, a shaft 6*db long, and
    ''' barbs 3*db back and 0.5*db to each side. The sign of tag2 puts the shaft below (positive) or
    ''' above (negative); the sign of tag1 puts it right (positive) or left (negative). A zero
    ''' component draws nothing.
    ''' </summary>
    Public Sub drawjizhongli(ByVal LAYER As String, ByVal X As Single, ByVal Y As Single, _
                                 ByVal tag1 As Single, ByVal tag2 As Single)
        On Error Resume Next
        Dim db As Single

        db = 0.5 * QCLXD(0, 1)
        If tag2 > 0.0# Then
            Aline(X, Y, X, Y - 6 * db, LAYER)
            Aline(X, Y, X - 0.5 * db, Y - 3 * db, LAYER)
            Aline(X, Y, X + 0.5 * db, Y - 3 * db, LAYER)
        ElseIf tag2 < 0.0# Then
            Aline(X, Y, X, Y + 6 * db, LAYER)
            Aline(X, Y, X - 0.5 * db, Y + 3 * db, LAYER)
            Aline(X, Y, X + 0.5 * db, Y + 3 * db, LAYER)
        End If

        If tag1 > 0.0# Then
            Aline(X, Y, X + 6 * db, Y, LAYER)
            Aline(X, Y, X + 3 * db, Y - 0.5 * db, LAYER)
            Aline(X, Y, X + 3 * db, Y + 0.5 * db, LAYER)
        ElseIf tag1 < 0.0# Then
            Aline(X, Y, X - 6 * db, Y, LAYER)
            Aline(X, Y, X - 3 * db, Y - 0.5 * db, LAYER)
            Aline(X, Y, X - 3 * db, Y + 0.5 * db, LAYER)
        End If

    End Sub
    ''' <summary>
    ''' Draws the elevation of the discretised structure into one DXF file. Elements 1..JED draw on
    ''' the deck layer, later ones on the non-deck layer. Each element's SXZ row holds four corners:
    ''' x in columns 1, 2, 5, 6 and y in columns 3, 4, 7, 8. Rows JE0+1 onward hold support
    ''' positions. Returns False when IsLM is off or on any error.
    ''' </summary>
    Public Function drawSGJD() As Boolean
        Dim i As Integer, j As Integer, NK As Integer, k1 As Integer, gdmax As Single
        Dim DIS() As Single, DIS1() As Single, Lay As String
        Dim SNAME() As String, SX As String, qc As Single, k As Integer
        Dim X1 As Single, Y1 As Single, angle As Single
        Dim dczY As Single, Dczx1 As Single, tlmax As Single
        Dim a4xs As Single, a4ys As Single, dczY2 As Single
        Dim SZCGD As Single, jj As Single, yy As Single, njl As Integer
        On Error GoTo L0
        If Not IsLM Then Return False
        BeginDXFOut(OUTPath & "BLT_结构立面离散图.dxf")
        ALayer("桥面系", 7, 0)
        ALayer("非桥面系", 6, 0)
        ALayer("支撑", 1, 0)
        ALayer("文本", 1, 0)
        ALayer("尺寸", 1, 0)
        ALayer("单元号", 1, 0)
        ALayer("节点号", 5, 0)
        BeginAcad()
        '绘制结构数据
        gdmax = 1000.0#
        ' Sizes all annotation from the shortest horizontal side (corners 1 to 5) or end side
        ' (corners 1 to 2) among the first JED elements, capped at 1000. zfgd is 0.3 of it.
        For j = 1 To JED
            zfgd = Sqrt((SXZ(j, 5) - SXZ(j, 1)) * (SXZ(j, 5) - SXZ(j, 1)) + (SXZ(j, 7) - SXZ(j, 3)) * (SXZ(j, 7) - SXZ(j, 3)))
            If gdmax > zfgd Then gdmax = zfgd
            zfgd = Sqrt((SXZ(j, 2) - SXZ(j, 1)) * (SXZ(j, 2) - SXZ(j, 1)) + (SXZ(j, 4) - SXZ(j, 3)) * (SXZ(j, 4) - SXZ(j, 3)))
            If gdmax > zfgd Then gdmax = zfgd
        Next j
        zfgd = 0.3 * gdmax
        zfgd1 = zfgd * 1.0#
        zfgd2 = zfgd * 2.0#
        zfgd3 = zfgd * 3.0#
        ' Dimension labels show model lengths times 100 with one decimal; for example 0.25 becomes
        ' "25.0".
        chicunxs = 100.0#
        chicunwei = 1
        duich = 1
        BL = 1.0#
        angle = 0.0#
        tlmax = SXZ(1, 3)
        dczY = SXZ(1, 4)
        For i = 1 To JED
            If tlmax < SXZ(i, 3) Then tlmax = SXZ(i, 3)
            If dczY > SXZ(i, 4) Then dczY = SXZ(i, 4)
        Next i
        tlmax = BL * tlmax
        dczY = BL * dczY
        Dczx1 = SXZ(1, 1)
        SRSIZE(a4xs, a4ys, dczX, dczY2)
        If duich = 1 Then
            dczX = BL2 * (SXZ(1, 1) + SXZ(JED, 5))
        Else
            dczX = BL * dczX
        End If
        SZCGD = 0.0#
        ' This is the value that takes effect as the clip limit for this drawing: twice the
        ' right-end x of element JED, scaled.
        dczX = BL * 2.0# * SXZ(JED, 5)
        X1 = BL * 0.5 * (SXZ(JED, 5) + SXZ(1, 1))
        Y1 = tlmax + 20.0# * zfgd - SZCGD

        SX = "结构单元离散图"
        AText(X1 - zfgd2, Y1, zfgd3, angle, SX, 2, "文本")
        SX = "(单元数" & CStr(JE0)
        SX = SX & ",节点数" & CStr(JL0) & ")"
        AText(X1, Y1, zfgd2, angle, SX, 0, "文本")
        Dczx1 = 0.0#
        k = 0
        ReDim DIS(JED)
        ReDim SNAME(JED)
        ' Room for two end heights per element between JED and JE0-JSCB, plus the top and bottom
        ' levels added after the loop.
        NK = 2 * (JE0 - JED - JSCB) + 2
        ReDim DIS1(NK)
        Lay = "桥面系"
        For i = 1 To JE0
            ' Only elements with a type code from 1 to 99 are drawn, numbered or dimensioned.
            If JEOR(i, 6) > 0 And JEOR(i, 6) < 100 Then
                Aline(BL * SXZ(i, 1), BL * SXZ(i, 3) - SZCGD, BL * SXZ(i, 2), BL * SXZ(i, 4) - SZCGD, Lay)
                Aline(BL * SXZ(i, 5), BL * SXZ(i, 7) - SZCGD, BL * SXZ(i, 1), BL * SXZ(i, 3) - SZCGD, Lay)
                Aline(BL * SXZ(i, 5), BL * SXZ(i, 7) - SZCGD, BL * SXZ(i, 6), BL * SXZ(i, 8) - SZCGD, Lay)
                Aline(BL * SXZ(i, 6), BL * SXZ(i, 8) - SZCGD, BL * SXZ(i, 2), BL * SXZ(i, 4) - SZCGD, Lay)
                If i = JED Then Lay = "非桥面系"
                ' The element number goes at the average of the four corner coordinates.
                X1 = BL * 0.25 * (SXZ(i, 1) + SXZ(i, 2) + SXZ(i, 5) + SXZ(i, 6) - 4.0# * Dczx1)
                Y1 = BL * 0.25 * (SXZ(i, 3) + SXZ(i, 4) + SXZ(i, 7) + SXZ(i, 8)) - SZCGD
                ACircle(X1, Y1, zfgd1, "单元号")
                SX = CStr(i)
                AText(X1, Y1 - 0.3 * zfgd, zfgd, angle, SX, 1, "单元号")
                If i <= JED Then
                    DIS(i) = BL * (SXZ(i, 5) - SXZ(i, 1))
                    SNAME(i) = FormatRD((SXZ(i, 5) - SXZ(i, 1)) * chicunxs, chicunwei)

                End If
                If i > JED And i <= (JE0 - JSCB) Then
                    k = k + 1
                    ' Mid-heights of both element ends, the averages of the paired corner y
                    ' values, become levels of the vertical dimension chain.
                    DIS1(k) = 0.5 * (SXZ(i, 3) + SXZ(i, 4))
                    k = k + 1
                    DIS1(k) = 0.5 * (SXZ(i, 7) + SXZ(i, 8))

                End If

            End If


        Next i
        k = k + 2
        ' Both levels are divided by BL to return to model units, matching the other DIS1 entries.
        DIS1(k - 1) = tlmax / BL
        DIS1(k) = dczY / BL

        paixu(zfgd / BL, k, DIS1)

        yy = 0.0#
        Lay = "尺寸"
        X1 = BL * SXZ(1, 1)
        Y1 = tlmax - SZCGD + 8.0# * zfgd

        drawDIM(JED, X1, Y1, DIS, SNAME, zfgd2, yy, Lay)
        Y1 = BL * DIS1(1) - SZCGD
        ReDim SNAME(k)
        k1 = 0
        ' Successive level differences form the vertical chain; differences of 0.005 or less are
        ' dropped, and survivors are packed to the front, with k1 counting them.
        For i = 1 To (k - 1)
            DIS1(i) = DIS1(i + 1) - DIS1(i)
            If DIS1(i) > 0.005 Then
                k1 = k1 + 1
                SNAME(k1) = FormatRD(DIS1(i) * chicunxs, chicunwei)
                DIS1(k1) = BL * DIS1(i)
            End If
        Next
        jj = 90.0#
        ' Vertical chain at 90 degrees, placed 8*zfgd left of the first element's start.
        drawDIM(k1, X1 - 8.0# * zfgd, Y1, DIS1, SNAME, zfgd2, jj, Lay)
        '绘制节点号
        jj = 0.0#
        For i = 1 To JL0
            njl = 0
            X1 = 0.0#
            Y1 = 0.0#
            For j = 1 To (JE0 - JSCB)
                If JEOR(j, 6) > 0 And JEOR(j, 6) < 100 Then
                    For k1 = 1 To 2
                        ' A node matched as end 1 contributes corners 1 and 2; as end 2, corners 5
                        ' and 6. Each match adds two corners, so a node shared by two elements
                        ' averages four.
                        If JEOR(j, k1) = i Then
                            njl = njl + 2
                            X1 = X1 + SXZ(j, (k1 - 1) * 4 + 1) + SXZ(j, (k1 - 1) * 4 + 2)
                            Y1 = Y1 + SXZ(j, (k1 - 1) * 4 + 3) + SXZ(j, (k1 - 1) * 4 + 4)
                        End If
                    Next k1
                End If
            Next j
            X1 = BL * (X1 / njl)
            Y1 = BL * Y1 / njl - SZCGD
            SX = CStr(i)
            AText(X1, Y1 - 0.5 * zfgd, zfgd1, jj, SX, 1, "节点号")
        Next i
        '绘制支撑
        k = 0
        ReDim DIS(JLB)
        ReDim DIS1(JLB)
        For j = 1 To JLB
            X1 = SXZ(JE0 + j, 1)
            Y1 = BL * SXZ(JE0 + j, 3) - SZCGD
            X1 = BL * X1
            SX = CStr(j)
            AText(X1, Y1 - 3.5 * zfgd, zfgd, angle, SX, 1, "支撑")
            SX = "(" & FormatRD(SXZ(JE0 + j, 1) * chicunxs, chicunwei) & "," & FormatRD(SXZ(JE0 + j, 3) * chicunxs, chicunwei) & ")"
            qc = 0.0#
            For NK = 1 To k
                ' Drops the coordinate label one more zfgd when it would overlap horizontally with
                ' an earlier support's label.
                If Math.Abs(X1 - DIS(NK)) < Len(SX) * zfgd Then qc = zfgd1
            Next NK
            AText(X1, Y1 - 5.0# * zfgd - qc, zfgd, angle, SX, 1, "支撑")
            k = k + 1
            DIS(k) = X1
            DIS1(k) = Y1
            ' Each JLBR flag adds one symbol: column 2 draws two slanted legs on a base, column 3
            ' a vertical post on a base, column 4 a box with a base.
            If JLBR(j, 2) > 0 Then
                Aline(X1, Y1, X1 - zfgd, Y1 - zfgd2, "支撑")
                Aline(X1, Y1, X1 + zfgd, Y1 - zfgd2, "支撑")
                Aline(X1 - zfgd2, Y1 - zfgd2, X1 + zfgd2, Y1 - zfgd2, "支撑")
            End If
            If JLBR(j, 3) > 0 Then
                Aline(X1, Y1, X1, Y1 - zfgd2, "支撑")
                Aline(X1 - zfgd2, Y1 - zfgd2, X1 + zfgd2, Y1 - zfgd2, "支撑")
            End If
            If JLBR(j, 4) > 0 Then
                Aline(X1 - zfgd, Y1, X1 - zfgd, Y1 - zfgd2, "支撑")
                Aline(X1 + zfgd, Y1, X1 + zfgd, Y1 - zfgd2, "支撑")
                Aline(X1 - zfgd2, Y1 - zfgd2, X1 + zfgd2, Y1 - zfgd2, "支撑")
                Aline(X1 - zfgd, Y1, X1 + zfgd, Y1, "支撑")
            End If
        Next j
        ' The lowest support y is taken before sorting; DIS1 is not reordered, so the minimum is
        ' unaffected.
        Y1 = DIS1(1)
        paixu(zfgd, k, DIS)
        For NK = 1 To k
            If DIS1(NK) < Y1 Then Y1 = DIS1(NK)
        Next NK
        X1 = DIS(1)

        ReDim SNAME(k)
        ' Support spacings use the positions in DIS after paixu; labels divide by BL to report
        ' model lengths. The chain is drawn 15*zfgd below the lowest support.
        For NK = 1 To (k - 1)
            DIS(NK) = DIS(NK + 1) - DIS(NK)
            SNAME(NK) = FormatRD(DIS(NK) * chicunxs / BL, chicunwei)
        Next NK
        angle = 0.0#
        drawDIM(k - 1, X1, Y1 - 15.0# * zfgd, DIS, SNAME, zfgd2, angle, Lay)
        EndAcad()
        drawSGJD = True
        If IsJM1 Or IsJM2 Then
            stuff3 = ",BLT_结构立面离散图.dxf"
        Else
            stuff3 = "BLT_结构立面离散图.dxf"
        End If
        Exit Function
' This error path shows the message without calling EndAcad.
L0:     drawSGJD = False
        MsgBox("结构立面离散图绘图有误 ! ", MsgBoxStyle.OkOnly, "桥梁荷载试验分析系统——BLT")
    End Function
    ''' <summary>
    ''' Formats a number with chicunwei decimals using a "0.00…" pattern. For example, chicunwei=2
    ''' gives "0.00", and 3.14159 becomes "3.14". Zero gives an integer; negative values fall
    ''' through to one decimal.
    ''' </summary>
    Public Function FormatRD(ByVal DISX As Single, ByVal chicunwei As Integer) As String
        '将数值转换成文本  并且保留chicunwei位小数
        On Error Resume Next
        Dim i As Integer
        Dim SX As String

        If chicunwei = 0 Then
            SX = "0"
            FormatRD = Format(DISX, SX)
            Return FormatRD
        End If
        SX = "0.0"
        For i = 2 To chicunwei
            SX = SX & "0"
        Next i
        FormatRD = Format(DISX, SX)

    End Function
End Module
