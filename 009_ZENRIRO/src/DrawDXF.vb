' Turns a section's point table (SSC) into a flat list of 2D line segments in
' Drawpicture.JiemianTX, with the line count in Drawpicture.XIANSHU, and measures how wide they
' are. It also holds small sorting, formatting and plane-geometry helpers. JieMianKuanDu first
' calls ElementWeb0, which copies an element's section numbers, segment counts and spacings into
' Drawpicture fields. drawHDM or lgxHDM then reads those fields to build the lines, and ZheBanLine
' handles thin-wall sections. Each builder replaces the shared arrays and finishes by shifting y
' so the top sits at 0, so its lines must be read before the next build.
Partial Module DrawDXF
    Public SET3D As New PRIDELIO.MyDll
    Public Issaveback As Boolean = False
    Public IsGetData As Boolean = False


    Public JXFAN As Integer = 1
    Public JXZJ As Integer = 1
    Public JLDpt As List(Of Geometry.Point3D) = New List(Of Geometry.Point3D)
    Public JLDdir As List(Of Geometry.Vector) = New List(Of Geometry.Vector)
    Public JLvalue As Double
    ''' <summary>
    ''' Plain Euclidean distance; the ByRef arguments are only read. For example, (0,0) to (3,4)
    ''' gives 5.
    ''' </summary>
    Public Function Distance2D(ByRef x1 As Double, ByRef y1 As Double, ByRef x2 As Double, ByRef y2 As Double) As Double
        Return Math.Sqrt((x2 - x1) * (x2 - x1) + (y2 - y1) * (y2 - y1))
    End Function

    ''' <summary>
    ''' Loads element NE's section parameters into Drawpicture, picking the source by index band.
    ''' Elements 1..JED use the QMX settings, elements JED+1..JE0-JSCB use FQMXDYXX row NE-JED, and
    ''' higher ones use LSDYXX row NE-JE0+JSCB. It returns False only for NE outside 1..JE0; because
    ''' errors resume, a failing table read still ends in True.
    ''' </summary>
    Function ElementWeb0(ByVal NE As Integer) As Boolean

        On Error Resume Next
        ElementWeb0 = False
        If NE < 1 Or NE > JE0 Then Exit Function
        ' For every band, row1 and row2 come from JEOR columns 3 and 4 and are later used as the
        ' section number for end 1 and end 2.
        Drawpicture.row1 = JEOR(NE, 3)
        Drawpicture.row2 = JEOR(NE, 4)
        If NE <= JED Then
            Drawpicture.col1 = QMXHXFDSHU
            Drawpicture.col2 = QMXHXFDSHU
            Drawpicture.Nmax = QMXHXFDJU
            Drawpicture.Qmax = QMXHXFDJU
            Drawpicture.Mi = QMXLISANFA
            ' With fewer than two segments, Mi is forced to 1 whatever QMXLISANFA holds.
            If QMXHXFDSHU < 2 Then Drawpicture.Mi = 1
        End If
        If NE > JED And NE <= JE0 - JSCB Then
            Drawpicture.col1 = FQMXDYXXI(NE - JED, 1)
            Drawpicture.col2 = FQMXDYXXI(NE - JED, 1)
            Drawpicture.Nmax = FQMXDYXXD(NE - JED, 1)
            Drawpicture.Qmax = FQMXDYXXD(NE - JED, 2)
            Drawpicture.Mi = 1
        End If
        If NE > JE0 - JSCB Then
            ' Example: with JE0=50 and JSCB=5, element 47 reads LSDYXX row 2.
            Drawpicture.col1 = LSDYXXI(NE - JE0 + JSCB, 1)
            Drawpicture.col2 = LSDYXXI(NE - JE0 + JSCB, 1)
            Drawpicture.Nmax = LSDYXXD(NE - JE0 + JSCB, 1)
            Drawpicture.Qmax = LSDYXXD(NE - JE0 + JSCB, 2)
            Drawpicture.Mi = 1
        End If
        ElementWeb0 = True
    End Function
    Public JM_cal As Dictionary(Of Integer, Double)
    Public JD_cal As Dictionary(Of Integer, Double)
    Public KNJ_n As Integer
    Public ZJDSZ As List(Of ZJDXX)

    ''' <summary>
    ''' Builds double lines for a thin-walled section. Points i1..i2 are read in pairs (i-1,i), and
    ''' each pair is one wall centreline with thickness SSC(3,i-1). Each wall gives two face lines
    ''' offset by half the thickness, plus two end caps when QMXLF=1, so at most 4 lines per pair
    ''' fits the 2*JVS rows allocated.
    ''' </summary>
    Public Sub ZheBanLine(ByVal jmbh As Integer, ByVal i1 As Integer, ByVal i2 As Integer, ByVal QMXLF As Integer)
        Drawpicture.XIANSHU = JVS(jmbh) * 2
        ReDim Drawpicture.JiemianTX(Drawpicture.XIANSHU, 4)
        Dim ang As Double
        Dim i As Integer
        Dim nLine As Integer = 0
        Dim ymax As Double
        For i = i1 To i2
            ' Only odd offsets from i1 close a pair, so a trailing unpaired point adds nothing.
            If (i - i1) Mod 2 = 1 Then
                ang = Drawpicture.Angle_p1_p2(SSC(1, i - 1), SSC(2, i - 1), SSC(1, i), SSC(2, i))
                nLine = nLine + 1
                ' The vector (-sin ang, cos ang) is perpendicular to a direction of angle ang, and
                ' the two faces lie half a thickness along it and against it. Example: ang=0 with
                ' thickness 10 puts the faces at y+5 and y-5.
                Drawpicture.JiemianTX(nLine, 1) = SSC(1, i - 1) - 0.5 * Math.Sin(ang) * SSC(3, i - 1)
                Drawpicture.JiemianTX(nLine, 2) = SSC(2, i - 1) + 0.5 * Math.Cos(ang) * SSC(3, i - 1)
                Drawpicture.JiemianTX(nLine, 3) = SSC(1, i) - 0.5 * Math.Sin(ang) * SSC(3, i - 1)
                Drawpicture.JiemianTX(nLine, 4) = SSC(2, i) + 0.5 * Math.Cos(ang) * SSC(3, i - 1)
                nLine = nLine + 1
                Drawpicture.JiemianTX(nLine, 1) = SSC(1, i - 1) + 0.5 * Math.Sin(ang) * SSC(3, i - 1)
                Drawpicture.JiemianTX(nLine, 2) = SSC(2, i - 1) - 0.5 * Math.Cos(ang) * SSC(3, i - 1)
                Drawpicture.JiemianTX(nLine, 3) = SSC(1, i) + 0.5 * Math.Sin(ang) * SSC(3, i - 1)
                Drawpicture.JiemianTX(nLine, 4) = SSC(2, i) - 0.5 * Math.Cos(ang) * SSC(3, i - 1)
                ' The caps join the two faces across the wall at point i-1 and at point i.
                If QMXLF = 1 Then
                    nLine = nLine + 1
                    Drawpicture.JiemianTX(nLine, 1) = SSC(1, i - 1) + 0.5 * Math.Sin(ang) * SSC(3, i - 1)
                    Drawpicture.JiemianTX(nLine, 2) = SSC(2, i - 1) - 0.5 * Math.Cos(ang) * SSC(3, i - 1)
                    Drawpicture.JiemianTX(nLine, 3) = SSC(1, i - 1) - 0.5 * Math.Sin(ang) * SSC(3, i - 1)
                    Drawpicture.JiemianTX(nLine, 4) = SSC(2, i - 1) + 0.5 * Math.Cos(ang) * SSC(3, i - 1)
                    nLine = nLine + 1
                    Drawpicture.JiemianTX(nLine, 1) = SSC(1, i) + 0.5 * Math.Sin(ang) * SSC(3, i - 1)
                    Drawpicture.JiemianTX(nLine, 2) = SSC(2, i) - 0.5 * Math.Cos(ang) * SSC(3, i - 1)
                    Drawpicture.JiemianTX(nLine, 3) = SSC(1, i) - 0.5 * Math.Sin(ang) * SSC(3, i - 1)
                    Drawpicture.JiemianTX(nLine, 4) = SSC(2, i) + 0.5 * Math.Cos(ang) * SSC(3, i - 1)
                End If
            End If
        Next
        ' XIANSHU now holds the count actually written, not the allocated bound.
        Drawpicture.XIANSHU = nLine
        ' The seed of -1000 acts as a floor, so the scan assumes coordinates lie above it.
        ymax = -1000
        For i = 1 To Drawpicture.XIANSHU
            If ymax < Drawpicture.JiemianTX(i, 2) Then ymax = Drawpicture.JiemianTX(i, 2)
            If ymax < Drawpicture.JiemianTX(i, 4) Then ymax = Drawpicture.JiemianTX(i, 4)
        Next
        ' Example: if the highest y is 40, every y drops by 40 so the top edge lies on y=0.
        For i = 1 To Drawpicture.XIANSHU
            Drawpicture.JiemianTX(i, 2) = Drawpicture.JiemianTX(i, 2) - ymax
            Drawpicture.JiemianTX(i, 4) = Drawpicture.JiemianTX(i, 4) - ymax
        Next
    End Sub

    ''' <summary>
    ''' Chooses how to draw section jmbh from the flag stored in SSC(3) of its last point: -11 goes
    ''' to ZheBanLine, and anything else goes to lgxHDM. When hxfd&lt;1 and that flag is negative,
    ''' the segment count comes from SSC(3) of the first point (at least 1). The spacing then comes
    ''' from SSC(3) of the second point and is written back through ByRef X.
    ''' </summary>
    Public Sub drawHDM(ByRef X As Double, ByRef jmbh As Integer, ByRef hxfd As Integer, ByRef QMXLF As Integer)
        On Error Resume Next
        Dim defaultSpacing As Double
        Dim iStart, iEnd As Integer
        Dim nfd As Integer = hxfd
        ' Section jmbh occupies JVS(jmbh) consecutive SSC columns, starting one after
        ' Drawpicture.LeiJi(jmbh, JVS).
        iStart = Drawpicture.LeiJi(jmbh, JVS) + 1
        iEnd = iStart + JVS(jmbh) - 1
        ' SSC holds doubles, so flags are compared with a tolerance.
        If Math.Abs(SSC(3, iEnd) + 11) < 0.001 Then
            Drawpicture.ZBJIEMIANYN = True
            ' With SolidChange set, the thin-wall flag is still recorded but no lines are rebuilt.
            If Drawpicture.SolidChange Then Exit Sub
            ZheBanLine(jmbh, iStart, iEnd, QMXLF)
        Else
            If hxfd < 1 Then
                If SSC(3, iEnd) < 0 Then
                    nfd = CInt(SSC(3, iStart))
                    If nfd < 1 Then nfd = 1
                    X = SSC(3, iStart + 1)
                Else
                    nfd = 1
                End If
            End If
            ' A single unflagged segment gets a nominal spacing of 1000. With one segment, x0 is 0
            ' and the clipping branches in lgxHDM are not taken, so this value moves no line.
            If hxfd > 1 Or SSC(3, iEnd) < 0 Then
                lgxHDM(jmbh, nfd, 0, X, QMXLF)
            Else
                defaultSpacing = 1000
                lgxHDM(jmbh, 1, 0, defaultSpacing, QMXLF)
            End If
            Drawpicture.ZBJIEMIANYN = False
            ' HeBingGongXian runs only on this non-thin-wall path, after the lines are built.
            Drawpicture.HeBingGongXian()
        End If
    End Sub

    ''' <summary>
    ''' Builds the outline of section jmbh as hxfds side-by-side segments, hxjj apart and centred on
    ''' x=0; hxfdbh=0 draws all of them, otherwise only that one. Flagged sections (negative last
    ''' SSC(3)) take ready-made profiles from SSC, while unflagged ones are built from half-widths
    ''' and mirrored. Zero-length lines and vertical lines on segment centres or joints are then
    ''' dropped, and y is shifted so the top is 0.
    ''' </summary>
    Public Sub lgxHDM(ByVal jmbh As Integer, ByVal hxfds As Integer, ByVal hxfdbh As Integer, ByVal hxjj As Double, ByVal QMXLF As Integer)
        Dim iFrom, iTo As Integer
        Dim xs, ys, spacing As Double
        Dim ifd, iStart, iEnd, iRef, k, nLine, iFirst As Integer
        Dim xe, x0, ye As Double
        If hxfds < 1 Then hxfds = 1
        ' The unflagged path writes 4*JVS lines per segment, which stays within the 8*JVS per
        ' segment allocated here.
        Drawpicture.XIANSHU = JVS(jmbh) * hxfds * 8
        ReDim Drawpicture.JiemianTX(Drawpicture.XIANSHU, 4)
        iStart = Drawpicture.LeiJi(jmbh, JVS) + 1
        iEnd = iStart + JVS(jmbh) - 1
        nLine = 0
        ' Example: hxfds=3 and hxjj=100 give centres at -100, 0 and 100.
        x0 = -hxjj * (hxfds - 1) / 2
        If SSC(3, iEnd) < 0 Then
            If Math.Abs(SSC(3, iEnd) + 11) < 0.001 Then
                ZheBanLine(jmbh, iStart, iEnd, 0)
                nLine = Drawpicture.XIANSHU
            Else
                For ifd = 1 To hxfds
                    If hxfdbh = 0 Or ifd = hxfdbh Then
                        xs = 1
                        ' A last flag of -1 means one profile covering the whole point range
                        ' serves every segment.
                        If Math.Abs(SSC(3, iEnd) + 1) < 0.001 Then
                            iFrom = iStart
                            iTo = iEnd
                        Else
                            ' Otherwise the first point flagged -2 starts the end-segment profile,
                            ' and the points before it form the middle-segment profile.
                            For k = iStart + 1 To iEnd
                                If Math.Abs(SSC(3, k) + 2) < 0.001 Then
                                    iFrom = k
                                    Exit For
                                End If
                            Next
                            ' And binds tighter than Or, so this reads as (middle segment) or
                            ' (only segment); both use the middle profile.
                            If ifd > 1 And ifd < hxfds Or hxfds = 1 Then
                                iTo = iFrom - 1
                                iFrom = iStart
                            ElseIf Math.Abs(SSC(3, iEnd) + 2) < 0.001 Then
                                If ifd = 1 Then xs = -1
                                iTo = iEnd
                            Else
                                ' Otherwise a -3 marker splits the rest: the first segment draws
                                ' from the -3 point to the end, and the last segment draws from
                                ' the -2 point up to the point before -3.
                                For k = iFrom + 1 To iEnd
                                    If Math.Abs(SSC(3, k) + 3) < 0.001 Then
                                        iTo = k
                                        Exit For
                                    End If
                                Next
                                If ifd = 1 Then
                                    iFrom = iTo
                                    iTo = iEnd
                                Else
                                    iTo = iTo - 1
                                End If
                            End If
                        End If
                        ' Emits one line per consecutive point pair. iRef is the start of the
                        ' current closed ring, and iFirst is the start of the current run.
                        iRef = iFrom
                        iFirst = iFrom
                        For k = iFrom + 1 To iTo
                            ' When point k-1 returns to the ring's start after at least one line,
                            ' the ring is closed. k then jumps forward (one point from a run
                            ' start, two otherwise) so no connector is drawn to the next ring;
                            ' assigning k inside a VB For loop moves the loop.
                            If Math.Abs(SSC(1, iRef) - SSC(1, k - 1)) < 0.001 And Math.Abs(SSC(2, iRef) - SSC(2, k - 1)) < 0.001 And k > iRef + 1 Then
                                If iRef = iFirst Then
                                    k = k + 1
                                Else
                                    k = k + 2
                                End If
                                If k > iTo Then Exit For
                                If k + 2 <= iTo Then
                                    ' If the third value falls by exactly 1 from point k-2 to
                                    ' point k, a new run begins at k-1 and both markers restart
                                    ' there. Otherwise only the ring start moves to k-1.
                                    If Math.Abs(SSC(3, k) - SSC(3, k - 2) + 1) < 0.001 Then
                                        k = k - 1
                                        iFirst = k
                                        iRef = iFirst
                                    Else
                                        iRef = k - 1
                                    End If
                                End If
                            End If
                            nLine = nLine + 1
                            ' xs flips the profile for a mirrored end segment, and x0 places it.
                            Drawpicture.JiemianTX(nLine, 1) = x0 + xs * SSC(1, k - 1)
                            Drawpicture.JiemianTX(nLine, 2) = SSC(2, k - 1)
                            Drawpicture.JiemianTX(nLine, 3) = x0 + xs * SSC(1, k)
                            Drawpicture.JiemianTX(nLine, 4) = SSC(2, k)
                        Next
                    End If
                    x0 += hxjj
                Next
            End If
        Else
            ' On the unflagged path, the right half at depth SSC(2,k) spans from 0 (or SSC(3,k)/2
            ' when QMXLF=1) out to SSC(1,k)/2 (or (SSC(1,k)+SSC(3,k))/2). Each segment takes
            ' 1/hxfds of that span.
            spacing = hxjj
            ' spacing, not hxjj, sets the clipping width, and it is reduced by QMXHXFDJG when the
            ' selected element lies in the first band.
            If Drawpicture.xuanzhongdanyuan > 0 And Drawpicture.xuanzhongdanyuan <= JED Then spacing -= QMXHXFDJG
            For ifd = 1 To hxfds
                If hxfdbh = 0 Or ifd = hxfdbh Then
                    iRef = 0
                    If QMXLF = 1 Then
                        xs = x0 + SSC(3, iStart) / 2 / hxfds
                    Else
                        xs = x0
                    End If
                    ys = 0
                    ' Walks down the outer edge from (xs,0), then the loop below walks back up the
                    ' inner edge, making the right half one path.
                    For k = iStart To iEnd
                        nLine = nLine + 1
                        iRef = iRef + 1
                        If QMXLF = 1 Then
                            xe = x0 + (SSC(1, k) + SSC(3, k)) / 2 / hxfds
                        Else
                            xe = x0 + SSC(1, k) / 2 / hxfds
                        End If
                        ' A segment wider than its share is clipped. Middle segments stop at half
                        ' the spacing. End segments keep the full outer half-width, shifted inward
                        ' by spacing*(hxfds-1)/2. Example: hxfds=2, spacing=100, SSC(1)=300,
                        ' QMXLF=0. Segment 1 has x0=-50 and xe=25, which overshoots half the
                        ' spacing, so xe becomes -50+150-50=50.
                        If xe - x0 > spacing / 2 Then
                            If ifd > 1 And ifd < hxfds Then
                                xe = x0 + spacing / 2
                            Else
                                If QMXLF = 1 Then
                                    xe = x0 + (SSC(1, k) + SSC(3, k)) / 2
                                Else
                                    xe = x0 + SSC(1, k) / 2
                                End If
                                xe -= spacing * (hxfds - 1) / 2
                            End If
                        End If
                        ye = SSC(2, k)
                        Drawpicture.JiemianTX(nLine, 1) = xs
                        Drawpicture.JiemianTX(nLine, 2) = ys
                        Drawpicture.JiemianTX(nLine, 3) = xe
                        Drawpicture.JiemianTX(nLine, 4) = ye
                        xs = xe
                        ys = ye
                    Next
                    For k = iEnd To iStart Step -1
                        nLine = nLine + 1
                        iRef = iRef + 1
                        If QMXLF = 1 Then
                            xe = x0 + SSC(3, k) / 2 / hxfds
                        Else
                            xe = x0
                        End If
                        ye = SSC(2, k)
                        Drawpicture.JiemianTX(nLine, 1) = xs
                        Drawpicture.JiemianTX(nLine, 2) = ys
                        Drawpicture.JiemianTX(nLine, 3) = xe
                        Drawpicture.JiemianTX(nLine, 4) = ye
                        xs = xe
                        ys = ye
                    Next
                    ' Mirrors the right half about x0, clamping any point beyond half the spacing
                    ' to x0-spacing/2 when there are several segments. In the example, 50 (100
                    ' from x0) becomes -100, so segment 1 spans -100..50.
                    For k = 1 To iRef
                        nLine = nLine + 1
                        If Drawpicture.JiemianTX(nLine - iRef, 1) - x0 > spacing / 2 And hxfds > 1 Then
                            Drawpicture.JiemianTX(nLine, 1) = x0 - spacing / 2
                        Else
                            Drawpicture.JiemianTX(nLine, 1) = 2 * x0 - Drawpicture.JiemianTX(nLine - iRef, 1)
                        End If
                        Drawpicture.JiemianTX(nLine, 2) = Drawpicture.JiemianTX(nLine - iRef, 2)
                        If Drawpicture.JiemianTX(nLine - iRef, 3) - x0 > spacing / 2 And hxfds > 1 Then
                            Drawpicture.JiemianTX(nLine, 3) = x0 - spacing / 2
                        Else
                            Drawpicture.JiemianTX(nLine, 3) = 2 * x0 - Drawpicture.JiemianTX(nLine - iRef, 3)
                        End If
                        Drawpicture.JiemianTX(nLine, 4) = Drawpicture.JiemianTX(nLine - iRef, 4)
                    Next
                    ' The first segment is flipped about x0 so its full-width edge faces outward.
                    ' In the example, -100..50 becomes -150..0, meeting segment 2's 0..150 at x=0.
                    ' It is built first, so only its own lines exist at this point.
                    If ifd = 1 Then
                        For k = 1 To nLine
                            Drawpicture.JiemianTX(k, 1) = 2 * x0 - Drawpicture.JiemianTX(k, 1)
                            Drawpicture.JiemianTX(k, 3) = 2 * x0 - Drawpicture.JiemianTX(k, 3)
                        Next
                    End If
                End If
                x0 += hxjj
            Next
        End If
        ' Compacts JiemianTX in place; the write index never passes k, so rows not yet read are
        ' never overwritten.
        Drawpicture.XIANSHU = 0
        For k = 1 To nLine
            If Math.Sqrt((Drawpicture.JiemianTX(k, 1) - Drawpicture.JiemianTX(k, 3)) * (Drawpicture.JiemianTX(k, 1) - Drawpicture.JiemianTX(k, 3)) + (Drawpicture.JiemianTX(k, 2) - Drawpicture.JiemianTX(k, 4)) * (Drawpicture.JiemianTX(k, 2) - Drawpicture.JiemianTX(k, 4))) < 0.001 Then
            Else
                ' Reuses x0 to step over the candidate x positions: centres and midway joints
                ' (step hxjj/2) for all segments, or steps of hxjj for one chosen segment. A line
                ' with both ends on such an x is skipped. Example: hxfds=2 and hxjj=100 check -50,
                ' 0 and 50, which removes the joint line at 0.
                x0 = -hxjj * (hxfds - 1) / 2
                For ifd = 1 To 2 * hxfds - 1
                    If Math.Abs(Drawpicture.JiemianTX(k, 1) - x0) < 0.001 And Math.Abs(Drawpicture.JiemianTX(k, 3) - x0) < 0.001 Then GoTo NextLine
                    If hxfdbh = 0 Then
                        x0 += 0.5 * hxjj
                    Else
                        x0 += hxjj
                    End If
                Next
                Drawpicture.XIANSHU = Drawpicture.XIANSHU + 1
                For ifd = 1 To 4
                    Drawpicture.JiemianTX(Drawpicture.XIANSHU, ifd) = Drawpicture.JiemianTX(k, ifd)
                Next
            End If
NextLine:
        Next
        ' Same top alignment as in ZheBanLine: the highest y becomes 0.
        ye = -1000
        For ifd = 1 To Drawpicture.XIANSHU
            If ye < Drawpicture.JiemianTX(ifd, 2) Then ye = Drawpicture.JiemianTX(ifd, 2)
            If ye < Drawpicture.JiemianTX(ifd, 4) Then ye = Drawpicture.JiemianTX(ifd, 4)
        Next
        For ifd = 1 To Drawpicture.XIANSHU
            Drawpicture.JiemianTX(ifd, 2) = Drawpicture.JiemianTX(ifd, 2) - ye
            Drawpicture.JiemianTX(ifd, 4) = Drawpicture.JiemianTX(ifd, 4) - ye
        Next
    End Sub

    ''' <summary>
    ''' Returns the horizontal extent of element NE's section at end ij, passing the right-most x
    ''' back in Xmax. End 1 uses row1/col1/Nmax and any other ij uses row2/col2/Qmax. m picks which
    ''' endpoints count: 0 counts all, 1 counts the lower 30% of the height, and any other value
    ''' counts the upper 30%.
    ''' </summary>
    Public Function JieMianKuanDu(ByRef NE As Integer, ByRef ij As Integer, ByRef m As Integer, ByRef hxfdbh As Integer, ByRef Xmax As Double) As Double
        On Error Resume Next
        ' This must come first, because the Drawpicture fields it sets are the arguments of the
        ' drawing calls below.
        ElementWeb0(NE)
        If hxfdbh = 0 Then
            If ij = 1 Then
                ' Passing Drawpicture.Nmax ByRef lets drawHDM overwrite it with a spacing read
                ' from SSC.
                drawHDM(Drawpicture.Nmax, Drawpicture.row1, Drawpicture.col1, Drawpicture.Mi)
            Else
                drawHDM(Drawpicture.Qmax, Drawpicture.row2, Drawpicture.col2, Drawpicture.Mi)
            End If
        Else
            If ij = 1 Then
                lgxHDM(Drawpicture.row1, Drawpicture.col1, hxfdbh, Drawpicture.Nmax, Drawpicture.Mi)
            Else
                lgxHDM(Drawpicture.row2, Drawpicture.col2, hxfdbh, Drawpicture.Qmax, Drawpicture.Mi)
            End If
        End If
        Dim i, c As Integer
        Dim xmin As Double
        Dim ymin As Double = 1000
        Dim ymax As Double = -1000
        Dim ylimit As Double
        ' Both endpoints of each line (columns 2 and 4) are scanned; after drawing, the top is at
        ' y=0.
        For i = 1 To Drawpicture.XIANSHU
            For c = 0 To 2 Step 2
                If ymin > Drawpicture.JiemianTX(i, 2 + c) Then
                    ymin = Drawpicture.JiemianTX(i, 2 + c)
                End If
                If ymax < Drawpicture.JiemianTX(i, 2 + c) Then
                    ymax = Drawpicture.JiemianTX(i, 2 + c)
                End If
            Next
        Next
        xmin = Double.MaxValue
        Xmax = Double.MinValue
        If m = 0 Then
            For i = 1 To Drawpicture.XIANSHU
                For c = 0 To 2 Step 2
                    If xmin > Drawpicture.JiemianTX(i, 1 + c) Then
                        xmin = Drawpicture.JiemianTX(i, 1 + c)
                    End If
                    If Xmax < Drawpicture.JiemianTX(i, 1 + c) Then
                        Xmax = Drawpicture.JiemianTX(i, 1 + c)
                    End If
                Next
            Next
        ElseIf m = 1 Then
            ' Example: ymin=-200 and ymax=0 give ylimit=-140, so only endpoints below -140 count.
            ylimit = 0.7 * ymin + 0.3 * ymax
            For i = 1 To Drawpicture.XIANSHU
                For c = 0 To 2 Step 2
                    If xmin > Drawpicture.JiemianTX(i, 1 + c) And Drawpicture.JiemianTX(i, 2 + c) < ylimit Then
                        xmin = Drawpicture.JiemianTX(i, 1 + c)
                    End If
                    If Xmax < Drawpicture.JiemianTX(i, 1 + c) And Drawpicture.JiemianTX(i, 2 + c) < ylimit Then
                        Xmax = Drawpicture.JiemianTX(i, 1 + c)
                    End If
                Next
            Next
        Else
            ylimit = 0.3 * ymin + 0.7 * ymax
            For i = 1 To Drawpicture.XIANSHU
                For c = 0 To 2 Step 2
                    If xmin > Drawpicture.JiemianTX(i, 1 + c) And Drawpicture.JiemianTX(i, 2 + c) > ylimit Then
                        xmin = Drawpicture.JiemianTX(i, 1 + c)
                    End If
                    If Xmax < Drawpicture.JiemianTX(i, 1 + c) And Drawpicture.JiemianTX(i, 2 + c) > ylimit Then
                        Xmax = Drawpicture.JiemianTX(i, 1 + c)
                    End If
                Next
            Next
        End If
        ' If no endpoint qualifies, xmin stays above Xmax, and the result becomes -2000 with Xmax
        ' at -1000.
        If xmin > Xmax Then
            xmin = 1000
            Xmax = -1000
        End If
        JieMianKuanDu = Xmax - xmin
    End Function

    ''' <summary>
    ''' Finds where the line through (x1,y1),(x2,Y2) crosses the line through (x3,y3),(x4,y4),
    ''' writing the point to X,Y. Parallel lines give (-999,-999).
    ''' </summary>
    Public Sub JiaoDiao2Line(ByRef X As Double, ByRef Y As Double, ByVal x1 As Double, ByVal y1 As Double, ByVal x2 As Double, ByVal Y2 As Double, ByVal x3 As Double, ByVal y3 As Double, ByVal x4 As Double, ByVal y4 As Double)
        On Error Resume Next
        If Math.Abs(Y2 - y1) < MINWUCHA And Math.Abs(y4 - y3) > MINWUCHA Then
            Y = y1
            X = x3 + (Y - y3) / (y4 - y3) * (x4 - x3)
            Exit Sub
        End If
        If Math.Abs(x4 - x3) < MINWUCHA And Math.Abs(x2 - x1) > MINWUCHA Then
            X = x3
            Y = y1 + (X - x1) / (x2 - x1) * (Y2 - y1)
            Exit Sub
        End If
        If Math.Abs(Y2 - y1) < MINWUCHA And Math.Abs(y4 - y3) < MINWUCHA Or Math.Abs(x4 - x3) < MINWUCHA And Math.Abs(x2 - x1) < MINWUCHA Then
            X = -999
            Y = -999
            Exit Sub
        End If
        Dim kk As Double
        Dim k1 As Double = (x2 - x1) / (Y2 - y1)
        Dim k2 As Double = (y4 - y3) / (x4 - x3)
        kk = k1 * k2
        If Math.Abs(1 - kk) < MINWUCHA Then
            X = -999
            Y = -999
            Exit Sub
        End If
        Y = (y3 + (x1 - x3) * k2 - y1 * kk) / (1 - kk)
        X = x1 + (Y - y1) * k1
    End Sub

    ''' <summary>
    ''' Sorts a(1..n) descending by sorting ascending with the same merge tolerance and then
    ''' reversing. The caller sees the element changes, and n may shrink.
    ''' </summary>
    Public Sub paixu_d(ByVal aa As Double, ByRef n As Integer, ByVal a() As Double)
        paixu(aa, n, a)
        Dim i As Integer
        Dim t As Double
        ' CInt rounds halves to even, so n=7 gives 4, which swaps the middle element with itself.
        For i = 1 To CInt(n / 2)
            t = a(i)
            a(i) = a(n - i + 1)
            a(n - i + 1) = t
        Next
    End Sub

    ''' <summary>
    ''' Sorts a(1..n) ascending with an exchange sort, leaving index 0 unused. When aa is at least
    ''' 1e-6, values within aa of the last kept value are merged, and n becomes the kept count.
    ''' </summary>
    Public Sub paixu(ByVal aa As Double, ByRef n As Integer, ByVal a() As Double)
        If n < 2 Then Exit Sub
        On Error Resume Next
        Dim i, j, cnt As Integer
        Dim t As Double
        For i = 1 To n
            For j = i + 1 To n
                If a(i) > a(j) Then
                    t = a(j)
                    a(j) = a(i)
                    a(i) = t
                End If
            Next
        Next
        If aa < 0.000001 Then Exit Sub
        cnt = 1
        For i = 1 To n - 1
            ' The test is against the last kept value, not the previous element, so a cluster is
            ' measured from its first member. Example with aa=0.5: 1, 1.2, 1.4, 3 becomes 1, 3.
            If Math.Abs(a(cnt) - a(i + 1)) > aa Then
                cnt = cnt + 1
                a(cnt) = a(i + 1)
            End If
        Next
        ' The largest input always survives: with aa=0.5, 1, 2, 2.3 keeps 1 and 2, then replaces 2
        ' with 2.3.
        If a(cnt) < a(n) Then
            a(cnt) = a(n)
        End If
        n = cnt
    End Sub

    ''' <summary>
    ''' Formats DISX with chicunwei decimals using VB's Format: 0 gives pattern "0" and 3 gives
    ''' "0.000"; a negative count falls back to one decimal.
    ''' </summary>
    Public Function FormatRD(ByVal DISX As Double, ByVal chicunwei As Integer) As String
        On Error Resume Next
        Dim fmt As String
        If chicunwei = 0 Then
            fmt = "0"
            FormatRD = Format(DISX, fmt)
            Exit Function
        End If
        fmt = "0.0"
        Dim i As Integer
        For i = 2 To chicunwei
            fmt &= "0"
        Next
        FormatRD = Format(DISX, fmt)
    End Function

    ''' <summary>
    ''' Fits a circle through three points and returns its radius plus the Atn_angle of the arc's
    ''' end points seen from the centre. Nearly collinear points leave all outputs unchanged.
    ''' Example: (1,0),(0,1),(-1,0) give centre (0,0), radius 1, with ang0 taken at (1,0).
    ''' </summary>
    Public Sub ARArc3D(ByRef ang0 As Double, ByRef ang1 As Double, ByRef radius As Double, ByVal x1 As Double, ByVal y1 As Double, ByVal x2 As Double, ByVal y2 As Double, ByVal x3 As Double, ByVal y3 As Double)
        Dim dx12, dx23, dy12, dy23, c1, c2 As Double
        Dim det As Double
        Dim p1(1) As Double
        Dim p3(1) As Double
        Dim center(1) As Double
        dx12 = x1 - x2
        dx23 = x2 - x3
        dy12 = y1 - y2
        dy23 = y2 - y3
        ' c1 and c2 come from the conditions |C-P1|=|C-P2| and |C-P2|=|C-P3|. These form a 2x2
        ' linear system in the centre C, which is solved by Cramer's rule with determinant det.
        c1 = (x1 * x1 - x2 * x2 + y1 * y1 - y2 * y2) * 0.5
        c2 = (x2 * x2 - x3 * x3 + y2 * y2 - y3 * y3) * 0.5
        p1(0) = x1
        p1(1) = y1
        p3(0) = x3
        p3(1) = y3
        det = dx12 * dy23 - dx23 * dy12
        ' A det that is tiny relative to the chord P1-P3 means the points are collinear, so no
        ' circle is produced.
        If Math.Abs(det) > Math.Sqrt((x3 - x1) * (x3 - x1) + (y3 - y1) * (y3 - y1)) * 0.0000000001 Then
            center(0) = (c1 * dy23 - c2 * dy12) / det
            center(1) = (dx12 * c2 - dx23 * c1) / det
            ' A positive cross product of P1→P2 and P2→P3 means a counterclockwise turn, so ang0
            ' is taken at P1; otherwise it is taken at P3. This orders the ends the same
            ' rotational way for both turn directions.
            If (x2 - x1) * (y3 - y2) - (x3 - x2) * (y2 - y1) > 0 Then
                ang0 = Atn_angle(center, p1)
                ang1 = Atn_angle(center, p3)
            Else
                ang0 = Atn_angle(center, p3)
                ang1 = Atn_angle(center, p1)
            End If
            radius = Math.Sqrt((center(0) - x1) * (center(0) - x1) + (center(1) - y1) * (center(1) - y1))
            x1 = center(0)
            y1 = center(1)
        End If
    End Sub

End Module
