' Builds and reshapes cross-section outlines for drawing. Section point data in SSC becomes line
' segments in the shared JiemianTX array, where XIANSHU holds the segment count and each row is a
' start point (columns 1, 2) and an end point (columns 3, 4). drawHDM picks a layout from marker
' values in SSC(3, …) and hands off to ZheBanLine or lgxHDM; ADDQMXXXL and ADDFQMX append further
' outlines after the existing rows, and JieMianKuanDuL measures the result. The outline routines
' ReDim JiemianTX and reset XIANSHU, so the two must always be read together. SectionChange finds
' the element nearest a support point and refreshes the form, JiaoDiao2Line intersects two lines,
' and paixu, paixu_d and paixu2 sort and thin value lists in place.
Partial Module Common
    ''' <summary>
    ''' Tests the support point stored at row JE0 + ZhiDianShow of SXZ against elements 1 to JE0
    ''' with the QUYU region check, and keeps the element whose corner point lies closest to it; mi0
    ''' records which end group held that corner (columns 1 to 4 give 1, columns 5 to 8 give 2).
    ''' </summary>
    Public Sub SectionChange()
        On Error Resume Next
        Dim i, j, mi0, vbki As Integer, A, Dist, Distmin As Single
        ' 1000 is a sentinel: if no element passes the region test, or none lies closer than 1000,
        ' the support is reported as off the structure and nothing is redrawn.
        Distmin = 1000
        ZhiDianDanYuan = 0
        For i = 1 To JE0
            If QUYU(SXZ(JE0 + ZhiDianShow, 1), SXZ(JE0 + ZhiDianShow, 3), SXZ(i, 1), SXZ(i, 3), SXZ(i, 5), SXZ(i, 7), SXZ(i, 6), SXZ(i, 8), SXZ(i, 2), SXZ(i, 4)) Then
                For j = 0 To 1
                    For vbki = 1 To 2
                        ' j*4+vbki and j*4+2+vbki select the four corners (col1,col3),
                        ' (col2,col4), (col5,col7) and (col6,col8).
                        Dist = Distance2D(SXZ(i, j * 4 + vbki), SXZ(i, j * 4 + 2 + vbki), SXZ(JE0 + ZhiDianShow, 1), SXZ(JE0 + ZhiDianShow, 3))
                        If Distmin > Dist Then
                            Distmin = Dist
                            ZhiDianDanYuan = i
                            mi0 = j + 1
                        End If
                    Next vbki
                Next j
            End If
        Next i
        If Distmin = 1000 Then
            MsgBox("第" & ZhiDianShow & "个支撑杆件不在结构上，请修改 ！", , "桥梁荷载试验分析系统——BLT")
            Exit Sub
        End If
        ' The section is reinitialised only when ElementWeb0 returns True, and Mi takes the
        ' nearest end group only for the last JSCB element indices; the redraw runs either way.
        If ElementWeb0(ZhiDianDanYuan) = True Then
            If ZhiDianDanYuan > JE0 - JSCB Then
                Mi = mi0
            End If
            If mi0 = 1 Then
                MainForm.SectionIni1(Nmax, col1)
            Else
                MainForm.SectionIni1(Qmax, col1)
            End If
        End If
        MainForm.ReDraw()
    End Sub
    ''' <summary>
    ''' Intersects the line through (x1,y1),(x2,Y2) with the line through (x3,y3),(x4,y4) and
    ''' returns the point in X and Y, or -999 for both when the lines are parallel, both horizontal
    ''' or both vertical. Example: (0,0)-(1,1) and (0,2)-(2,0) give k1 = 1, k2 = -1, k3 = -1, so Y =
    ''' (2 + 0 - 0)/2 = 1 and X = 0 + 1*1 = 1.
    ''' </summary>
    Public Sub JiaoDiao2Line(ByRef X As Single, ByRef Y As Single, ByVal x1 As Single, ByVal y1 As Single, ByVal x2 As Single, ByVal Y2 As Single, ByVal x3 As Single, ByVal y3 As Single, ByVal x4 As Single, ByVal y4 As Single)
        On Error Resume Next
        ' The special cases come first so that the general branch never divides by a near-zero Y2
        ' - y1 or x4 - x3.
        If Math.Abs(Y2 - y1) < 0.000001 And Math.Abs(y4 - y3) > 0.000001 Then
            Y = y1
            X = x3 + (Y - y3) / (y4 - y3) * (x4 - x3)
        Else
            If Math.Abs(x4 - x3) < 0.000001 And Math.Abs(x2 - x1) > 0.000001 Then
                X = x3
                Y = y1 + (X - x1) / (x2 - x1) * (Y2 - y1)
            Else
                If Math.Abs(Y2 - y1) < 0.000001 And Math.Abs(y4 - y3) < 0.000001 Or Math.Abs(x4 - x3) < 0.000001 And Math.Abs(x2 - x1) < 0.000001 Then
                    X = -999
                    Y = -999
                Else
                    Dim k1, k2, k3 As Single
                    ' k1 is dx/dy of the first line and k2 is dy/dx of the second; substituting x
                    ' = x1 + (y - y1)*k1 into y = y3 + (x - x3)*k2 gives the Y formula below, and
                    ' k1*k2 = 1 means the directions are equal.
                    k1 = (x2 - x1) / (Y2 - y1)
                    k2 = (y4 - y3) / (x4 - x3)
                    k3 = k1 * k2
                    If Math.Abs(1 - k3) < 0.000001 Then
                        X = -999
                        Y = -999
                    Else
                        Y = (y3 + (x1 - x3) * k2 - y1 * k3) / (1 - k3)
                        X = x1 + (Y - y1) * k1
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Sorts and thins like paixu, then reverses the first n entries to give descending order; for
    ''' odd n the middle entry is swapped with itself. Element changes reach the caller because only
    ''' the array reference is passed by value.
    ''' </summary>
    Public Sub paixu_d(ByVal aa As Single, ByRef n As Integer, ByVal A() As Single)
        Dim i As Integer
        Dim t As Single
        Call paixu(aa, n, A)
        For i = 1 To n / 2
            t = A(i)
            A(i) = A(n - i + 1)
            A(n - i + 1) = t
        Next i
    End Sub
    ''' <summary>
    ''' After the ascending sort, averages each adjacent pair closer than dis and then thins with aa
    ''' as paixu does; nothing after the sort runs when aa is below 0.000001.
    ''' </summary>
    Public Sub paixu2(ByVal aa As Single, ByRef n As Integer, ByVal A() As Single, ByVal dis As Single)
        If n < 2 Then Exit Sub
        On Error Resume Next
        Dim i As Integer, j As Integer, n1 As Integer
        Dim t As Single
        For i = 1 To n
            For j = i + 1 To n
                If A(i) > A(j) Then
                    t = A(j)
                    A(j) = A(i)
                    A(i) = t
                End If
            Next j
        Next i
        If aa < 0.000001 Then Exit Sub
        For i = 1 To n - 1
            If (Math.Abs(A(i) - A(i + 1)) < dis) Then
                ' Both values get the mean rounded to three decimals through Format, and i is
                ' advanced so the merged partner is not paired again; e.g. 1.000 and 1.004 with
                ' dis 0.01 both become 1.002.
                A(i) = Format((A(i) + A(i + 1)) / 2, "0.000")
                A(i + 1) = A(i)
                i = i + 1
            End If
        Next i
        n1 = 1
        For i = 1 To n - 1
            If Math.Abs(A(n1) - A(i + 1)) > aa Then
                n1 = n1 + 1
                A(n1) = A(i + 1)
            End If
        Next i
        If A(n1) < A(n) Then A(n1) = A(n)
        n = n1
    End Sub
    ''' <summary>
    ''' Exchange-sorts A(1..n) ascending, then, if aa is at least 0.000001, keeps only values that
    ''' differ from the previous kept value by more than aa and shrinks n to the kept count. Index 0
    ''' is unused, and n below 2 leaves A untouched.
    ''' </summary>
    Public Sub paixu(ByVal aa As Single, ByRef n As Integer, ByVal A() As Single)
        If n < 2 Then Exit Sub
        On Error Resume Next
        Dim i As Integer, j As Integer, n1 As Integer
        Dim t As Single
        For i = 1 To n - 1
            For j = i + 1 To n
                If A(i) > A(j) Then
                    t = A(j)
                    A(j) = A(i)
                    A(i) = t
                End If
            Next j
        Next i
        If aa < 0.000001 Then Exit Sub
        ' n1 is the last kept slot. Example with aa = 0.05: 1, 1.02, 2, 2.03 keeps 1 and 2, skips
        ' 1.02 and 2.03, then the final check replaces 2 by 2.03 so the largest value survives; n
        ' becomes 2.
        n1 = 1
        For i = 1 To n - 1
            If Math.Abs(A(n1) - A(i + 1)) > aa Then
                n1 = n1 + 1
                A(n1) = A(i + 1)
            End If
        Next i
        If A(n1) < A(n) Then A(n1) = A(n)
        n = n1
    End Sub
    ''' <summary>
    ''' Saves the existing XIANSHU rows, lets SectionWeb(0) rebuild JiemianTX for the section set up
    ''' by SET3D.SectionXLS, places those new rows after the saved ones and copies the combined list
    ''' back.
    ''' </summary>
    Public Sub ADDQMXXXL(ByVal ki As Integer)
        Dim n1kde As Integer, ik As Integer, i As Integer
        Dim QMXjiemianTX(5000, 4) As Single
        On Error Resume Next
        ' And binds before Or, so the routine skips when QMXHLJM(ki, 0) is zero, or when it is
        ' negative while QMXHXFDSHU is 1.
        If QMXHLJM(ki, 0) = 0 Or QMXHLJM(ki, 0) < 0 And QMXHXFDSHU = 1 Then Exit Sub
        n1kde = XIANSHU
        For i = 1 To XIANSHU
            For ik = 1 To 4
                QMXjiemianTX(i, ik) = JiemianTX(i, ik)
            Next ik
        Next i
        BackupEle_ST()
        ' On failure a message is shown and the routine returns before SectionWeb, so nothing is
        ' appended.
        If SET3D.SectionXLS(SolidChange, ki, JMK, SXZB, ELE_ST) = False Then
            MsgBox(DanYuanShow & "系梁截面有误，请调整！", , "桥梁荷载试验分析系统——BLT")
            Exit Sub
        End If
        Call SectionWeb(0)
        For i = 1 To XIANSHU
            n1kde = n1kde + 1
            For ik = 1 To 4
                QMXjiemianTX(n1kde, ik) = JiemianTX(i, ik)
            Next ik
        Next i
        XIANSHU = n1kde
        ' ReDim without Preserve clears the array, which is why the rows were buffered first; the
        ' buffer's rows 0 to 5000 bound the combined count.
        ReDim JiemianTX(XIANSHU, 4)
        For i = 1 To XIANSHU
            For ik = 1 To 4
                JiemianTX(i, ik) = QMXjiemianTX(i, ik)
            Next ik
        Next i
    End Sub
    ''' <summary>
    ''' Appends outlines of elements JED+1 to JED+FJED whose JEOR column 6 lies strictly between 0
    ''' and 100 and whose SXZ columns 1 and 5 match element NEQMX within 0.005, shifting each
    ''' vertically by its SXZ column 3 difference from NEQMX so they stack in one drawing.
    ''' </summary>
    Public Sub ADDFQMX(ByRef NEQMX As Integer, ByRef ij As Integer)
        Dim n1kde As Integer, ik As Integer, i As Integer, iJE As Integer
        Dim QMXjiemianTX(5000, 4) As Single
        On Error Resume Next
        ' ZBJIEMIANYN is still True after drawHDM took its -11 branch, which returns before
        ' resetting it, so such outlines get no additions.
        If ZBJIEMIANYN = True Then Exit Sub
        If NEQMX <= 0 Or NEQMX > JED Then Exit Sub
        n1kde = XIANSHU
        For i = 1 To XIANSHU
            For ik = 1 To 4
                QMXjiemianTX(i, ik) = JiemianTX(i, ik)
            Next ik
        Next i
        For iJE = JED + 1 To JED + FJED
            If JEOR(iJE, 6) > 0 And JEOR(iJE, 6) < 100 Then
                If Math.Abs(SXZ(NEQMX, 1) - SXZ(iJE, 1)) < 0.005 And Math.Abs(SXZ(NEQMX, 5) - SXZ(iJE, 5)) < 0.005 Then
                    ' ElementWeb0 and drawHDM rebuild JiemianTX and XIANSHU for element iJE;
                    ' drawHDM can also overwrite Nmax or Qmax through its ByRef X argument.
                    Call ElementWeb0(iJE)
                    If ij = 1 Then    '是正弯矩时，按下位置集中力
                        Call drawHDM(Nmax, row1, col1, Mi)
                    Else
                        Call drawHDM(Qmax, row2, col2, Mi)
                    End If
                    For i = 1 To XIANSHU
                        n1kde = n1kde + 1
                        For ik = 1 To 4
                            QMXjiemianTX(n1kde, ik) = JiemianTX(i, ik)
                        Next ik
                        ' Columns 2 and 4 are the y values of the segment ends; e.g. SXZ(NEQMX,3)
                        ' = 0 and SXZ(iJE,3) = -50 move a copied row down by 50.
                        QMXjiemianTX(n1kde, 2) = QMXjiemianTX(n1kde, 2) - SXZ(NEQMX, 3) + SXZ(iJE, 3)
                        QMXjiemianTX(n1kde, 4) = QMXjiemianTX(n1kde, 4) - SXZ(NEQMX, 3) + SXZ(iJE, 3)
                    Next i
                End If
            End If
        Next iJE
        XIANSHU = n1kde
        ' The array is sized for twice XIANSHU, but only rows 1 to XIANSHU are filled.
        ReDim JiemianTX(XIANSHU * 2, 4)
        For i = 1 To XIANSHU
            For ik = 1 To 4
                JiemianTX(i, ik) = QMXjiemianTX(i, ik)
            Next ik
        Next i
    End Sub

    ''' <summary>
    ''' Counts the start and end points of segments 1 to k, except j1 and j2, that lie within 0.005
    ''' in both coordinates of the start point of segment j1, and returns True only when exactly one
    ''' matches. The JiemianTX parameter hides the module array of the same name.
    ''' </summary>
    Public Function OnlyOneLine(ByVal j1 As Integer, ByVal j2 As Integer, ByVal k As Integer, ByVal JiemianTX(,) As Single) As Boolean
        Dim ij As Integer, ik As Integer, isum As Integer
        isum = 0
        For ij = 1 To k
            If ij <> j1 And ij <> j2 Then
                For ik = 0 To 2 Step 2
                    If Math.Abs(JiemianTX(j1, 1) - JiemianTX(ij, 1 + ik)) < 0.005 And Math.Abs(JiemianTX(j1, 2) - JiemianTX(ij, 2 + ik)) < 0.005 Then
                        isum = isum + 1
                    End If
                Next ik
            End If
        Next ij
        If isum = 1 Then
            OnlyOneLine = True
        Else
            OnlyOneLine = False
        End If
    End Function
    ''' <summary>
    ''' Turns the SSC point pairs (i1,i1+1), (i1+2,i1+3), … into plates: each pair becomes two lines
    ''' offset to either side by half the thickness SSC(3, first point), and with QMXLF = 1 two end
    ''' caps close the plate, so each pair yields two or four segments.
    ''' </summary>
    Public Sub ZheBanLine(ByVal jmbh As Integer, ByVal i1 As Integer, ByVal i2 As Integer, ByVal QMXLF As Integer) '0:箱梁腹板不计弯剪   1:计入箱梁腹板
        Dim JiemianJiaoDu As Single
        Dim i As Integer, ij As Integer
        Dim jmaxy As Single
        ' Two rows per point allow four segments per pair when i1..i2 covers the JVS(jmbh) points
        ' of the section.
        XIANSHU = JVS(jmbh) * 2
        ReDim JiemianTX(XIANSHU, 4)
        ij = 0
        For i = i1 To i2
            If (i - i1) Mod 2 = 1 Then
                JiemianJiaoDu = Angle_p1_p2(SSC(1, i - 1), SSC(2, i - 1), SSC(1, i), SSC(2, i))
                ij = ij + 1
                ' (-sin, cos) of the line's angle is its normal; e.g. at angle 0 with thickness 2
                ' the two lines lie at y + 1 and y - 1.
                JiemianTX(ij, 1) = SSC(1, i - 1) - 0.5 * Math.Sin(JiemianJiaoDu) * SSC(3, i - 1)
                JiemianTX(ij, 2) = SSC(2, i - 1) + 0.5 * Math.Cos(JiemianJiaoDu) * SSC(3, i - 1)
                JiemianTX(ij, 3) = SSC(1, i) - 0.5 * Math.Sin(JiemianJiaoDu) * SSC(3, i - 1)
                JiemianTX(ij, 4) = SSC(2, i) + 0.5 * Math.Cos(JiemianJiaoDu) * SSC(3, i - 1)
                ij = ij + 1
                JiemianTX(ij, 1) = SSC(1, i - 1) + 0.5 * Math.Sin(JiemianJiaoDu) * SSC(3, i - 1)
                JiemianTX(ij, 2) = SSC(2, i - 1) - 0.5 * Math.Cos(JiemianJiaoDu) * SSC(3, i - 1)
                JiemianTX(ij, 3) = SSC(1, i) + 0.5 * Math.Sin(JiemianJiaoDu) * SSC(3, i - 1)
                JiemianTX(ij, 4) = SSC(2, i) - 0.5 * Math.Cos(JiemianJiaoDu) * SSC(3, i - 1)
                If QMXLF = 1 Then
                    ij = ij + 1
                    JiemianTX(ij, 1) = SSC(1, i - 1) + 0.5 * Math.Sin(JiemianJiaoDu) * SSC(3, i - 1)
                    JiemianTX(ij, 2) = SSC(2, i - 1) - 0.5 * Math.Cos(JiemianJiaoDu) * SSC(3, i - 1)
                    JiemianTX(ij, 3) = SSC(1, i - 1) - 0.5 * Math.Sin(JiemianJiaoDu) * SSC(3, i - 1)
                    JiemianTX(ij, 4) = SSC(2, i - 1) + 0.5 * Math.Cos(JiemianJiaoDu) * SSC(3, i - 1)
                    ij = ij + 1
                    JiemianTX(ij, 1) = SSC(1, i) + 0.5 * Math.Sin(JiemianJiaoDu) * SSC(3, i - 1)
                    JiemianTX(ij, 2) = SSC(2, i) - 0.5 * Math.Cos(JiemianJiaoDu) * SSC(3, i - 1)
                    JiemianTX(ij, 3) = SSC(1, i) - 0.5 * Math.Sin(JiemianJiaoDu) * SSC(3, i - 1)
                    JiemianTX(ij, 4) = SSC(2, i) + 0.5 * Math.Cos(JiemianJiaoDu) * SSC(3, i - 1)
                End If
            End If
        Next i
        XIANSHU = ij
        ' The whole outline is shifted so that its highest y becomes 0.
        jmaxy = -1000
        For i = 1 To XIANSHU
            If jmaxy < JiemianTX(i, 2) Then jmaxy = JiemianTX(i, 2)
            If jmaxy < JiemianTX(i, 4) Then jmaxy = JiemianTX(i, 4)
        Next i
        For i = 1 To XIANSHU
            JiemianTX(i, 2) = JiemianTX(i, 2) - jmaxy
            JiemianTX(i, 4) = JiemianTX(i, 4) - jmaxy
        Next i
    End Sub
    ''' <summary>
    ''' Builds the outline of section jmbh in JiemianTX with hxfd transverse copies spaced X apart.
    ''' A section whose last SSC(3) marker is -11 goes through ZheBanLine and returns early;
    ''' otherwise lgxHDM builds the faces and the result is passed to SET3D.HeBingGongXian3D with
    ''' tolerance 0.005.
    ''' </summary>
    Public Sub drawHDM(ByRef X As Single, ByRef jmbh As Integer, ByRef hxfd As Integer, ByRef QMXLF As Integer)
        Dim FJUB, FJUS, FJUA As Single, i1, i2, j1, j2, k1, k2, i, j, k, jmss, kxJE, KKJMR, kxyzjmbh, KKJM As Integer
        On Error Resume Next
        KKJM = hxfd
        ' j1..j2 spans JVS(jmbh) consecutive SSC columns, starting after the offset from LeiJi.
        j1 = LeiJi(jmbh, JVS) + 1
        j2 = j1 + JVS(jmbh) - 1
        If Math.Abs(SSC(3, j2) + 11) < 0.001 Then  '箱腹等效工字梁
            ZBJIEMIANYN = True
            Call ZheBanLine(jmbh, j1, j2, 1)
            If hxfd > 1 Then
                Dim jiemian_d(XIANSHU * hxfd, 4) As Single, jwx, jwy, jmax, jmay As Single, jms, jme As Integer
                If hxfd = 2 Then
                    ' jmax ends as the smallest x of the outline and jmay as the largest.
                    jmax = 10000
                    jmay = -10000
                    For i = 1 To XIANSHU
                        If JiemianTX(i, 1) < jmax Then jmax = JiemianTX(i, 1)
                        If JiemianTX(i, 3) < jmax Then jmax = JiemianTX(i, 3)
                        If JiemianTX(i, 1) > jmay Then jmay = JiemianTX(i, 1)
                        If JiemianTX(i, 3) > jmay Then jmay = JiemianTX(i, 3)
                    Next i
                    ' Two copies lie symmetric about x = 0 with centres at plus and minus X/2.
                    ' Example: x from -3 to 1 (mid -1) with X = 10 gives FJUA = 6, so rows
                    ' XIANSHU+1 onward span 3..7 and the mirrored rows 1..XIANSHU span -7..-3.
                    FJUA = 0.5 * X - 0.5 * (jmax + jmay)
                    KKJM = XIANSHU
                    For i = 1 To XIANSHU
                        KKJM = KKJM + 1
                        jiemian_d(KKJM, 1) = JiemianTX(i, 1) + FJUA
                        jiemian_d(KKJM, 3) = JiemianTX(i, 3) + FJUA
                        jiemian_d(KKJM, 2) = JiemianTX(i, 2)
                        jiemian_d(KKJM, 4) = JiemianTX(i, 4)
                    Next i
                    KKJM = 0
                    For i = 1 To XIANSHU
                        KKJM = KKJM + 1
                        jiemian_d(KKJM, 1) = -jiemian_d(XIANSHU + i, 1)
                        jiemian_d(KKJM, 3) = -jiemian_d(XIANSHU + i, 3)
                        jiemian_d(KKJM, 2) = JiemianTX(i, 2)
                        jiemian_d(KKJM, 4) = JiemianTX(i, 4)
                    Next i
                Else
                    KKJM = 0
                    ' Three or more copies start at -X*(hxfd-1)/2 and step by X; hxfd = 3 with X =
                    ' 10 gives offsets -10, 0 and 10.
                    FJUA = -X * (hxfd - 1) / 2
                    For j = 1 To hxfd
                        For i = 1 To XIANSHU
                            KKJM = KKJM + 1
                            jiemian_d(KKJM, 1) = JiemianTX(i, 1) + FJUA
                            jiemian_d(KKJM, 3) = JiemianTX(i, 3) + FJUA
                            jiemian_d(KKJM, 2) = JiemianTX(i, 2)
                            jiemian_d(KKJM, 4) = JiemianTX(i, 4)
                        Next i
                        FJUA = FJUA + X
                    Next j
                End If
                XIANSHU = hxfd * XIANSHU
                ReDim JiemianTX(XIANSHU, 4)
                For i = 1 To XIANSHU
                    For j = 1 To 4
                        JiemianTX(i, j) = jiemian_d(i, j)
                    Next j
                Next i
            End If
            ' Returning here skips the merge call and leaves ZBJIEMIANYN True, which ADDFQMX
            ' checks.
            Exit Sub
        End If
        If hxfd < 1 Then '单位：总
            If SSC(3, j2) < 0 Then
                ' With a negative last marker, the section's first SSC(3) value gives the face
                ' count (at least 1) and the second gives the spacing, which reaches the caller
                ' through ByRef X.
                KKJM = SSC(3, j1)
                If KKJM < 1 Then KKJM = 1
                X = SSC(3, j1 + 1)
            Else
                KKJM = 1
            End If
        End If
        ' Several faces or a negative marker go to lgxHDM with every face drawn (hxfdbh 0); a
        ' single solid face gets width 1000, which does not change its geometry because clipping
        ' needs more than one face.
        If hxfd > 1 Or SSC(3, j2) < 0 Then
            Call lgxHDM(jmbh, KKJM, 0, X, QMXLF)
        Else
            '主拉应力线
            FJUA = 1000
            Call lgxHDM(jmbh, 1, 0, FJUA, QMXLF)
        End If
        ZBJIEMIANYN = False
        SET3D.HeBingGongXian3D(0.005, XIANSHU, JiemianTX)
    End Sub
    ''' <summary>
    ''' Builds section jmbh as hxfds faces whose centres are hxjj apart and symmetric about x = 0,
    ''' drawing every face when hxfdbh is 0 and only face hxfdbh otherwise. A negative last marker
    ''' selects chains of SSC points; otherwise each face is a closed solid outline clipped to its
    ''' share of the width.
    ''' </summary>
    Public Sub lgxHDM(ByVal jmbh As Integer, ByVal hxfds As Integer, ByVal hxfdbh As Integer, ByVal hxjj As Single, ByVal QMXLF As Integer)
        '杆件号，横向分段数，横向分段编号，单位宽（cm),(0:全面 1-hxfds:第hxfdbh段，hxfds=1 全面时 
        Dim jms As Integer, jme As Integer, jmtx As Single, jmty As Single, jmy As Single, jmy2 As Single  '绘等效工字梁
        Dim xlkd As Single, X As Single
        Dim FJUA As Single, JMS1 As Integer
        Dim i As Integer, k As Integer, js As Integer, je As Integer, kjmxsh As Integer, kxyzjmbh As Integer
        If hxfds < 1 Then hxfds = 1
        ' Eight rows per point per face cover both branches; the real count is taken from kxyzjmbh
        ' at the end.
        XIANSHU = JVS(jmbh) * hxfds * 8
        ReDim JiemianTX(XIANSHU, 4)
        jms = LeiJi(jmbh, JVS) + 1
        jme = jms + JVS(jmbh) - 1
        kxyzjmbh = 0
        ' Example: hxfds = 3 and hxjj = 100 put the face centres at -100, 0 and 100.
        FJUA = -hxjj * (hxfds - 1) / 2
        If SSC(3, jme) < 0 Then
            If Math.Abs(SSC(3, jme) + 11) < 0.001 Then  '箱腹等效工字梁
                Call ZheBanLine(jmbh, jms, jme, 0)
                kxyzjmbh = XIANSHU
            Else
                For k = 1 To hxfds '横向面数
                    If hxfdbh = 0 Or k = hxfdbh Then   '全部或指定面
                        ' X is the mirror sign for this face; -1 flips the point x values about
                        ' the face centre.
                        X = 1
                        If Math.Abs(SSC(3, jme) + 1) < 0.001 Then    '输入开口直腹板(-1)
                            js = jms
                            je = jme
                        Else
                            ' JMS1 is the first point after jms marked -2; each face then draws
                            ' either the points before it or the points from it to jme.
                            For i = jms + 1 To jme
                                If Math.Abs(SSC(3, i) + 2) < 0.001 Then   '中间拐点
                                    JMS1 = i
                                    Exit For
                                End If
                            Next i
                            ' Interior faces and the single-face case draw jms..JMS1-1. In the
                            ' two-web layout, face 1 draws JMS1..jme mirrored when there are more
                            ' than two faces, or jms..JMS1-1 when there are exactly two, and the
                            ' other edge face draws JMS1..jme.
                            If (k > 1 And k < hxfds And (Not (k = 2 And hxfds = 2))) Or hxfds = 1 Then  '非边面
                                je = JMS1 - 1
                                js = jms
                            ElseIf Math.Abs(SSC(3, jme) + 2) < 0.001 Or hxfds = 2 Then   '两腹式
                                If k = 1 Then   '下腹板
                                    If hxfds > 2 Then
                                        X = -1
                                        js = JMS1
                                        je = jme
                                    End If
                                    If hxfds = 2 Then
                                        js = jms
                                        je = JMS1 - 1
                                    End If
                                Else
                                    js = JMS1
                                    je = jme
                                End If
                            Else '三腹式
                                ' In the three-web layout the first point marked -3 splits the
                                ' range: face 1 draws from that point to jme, and the other edge
                                ' face draws JMS1 up to the point before it.
                                For i = jms + 1 To jme
                                    If Math.Abs(SSC(3, i) + 3) < 0.001 Then  '中部线起点
                                        je = i
                                        Exit For
                                    End If
                                Next i
                                If k = 1 Then  '上腹板
                                    js = je
                                    je = jme
                                Else '中腹板
                                    js = JMS1
                                    je = je - 1
                                End If
                            End If
                        End If
                        ' Consecutive points become a chain of segments, shifted by the face
                        ' centre and optionally mirrored.
                        For i = js + 1 To je
                            kxyzjmbh = kxyzjmbh + 1
                            JiemianTX(kxyzjmbh, 1) = FJUA + X * SSC(1, i - 1)
                            JiemianTX(kxyzjmbh, 2) = SSC(2, i - 1)
                            JiemianTX(kxyzjmbh, 3) = FJUA + X * SSC(1, i)
                            JiemianTX(kxyzjmbh, 4) = SSC(2, i)
                        Next i
                    End If
                    FJUA = FJUA + hxjj
                Next k
            End If
        Else  '输入实腹板
            xlkd = hxjj
            For k = 1 To hxfds
                If hxfdbh = 0 Or k = hxfdbh Then   '全部或指定面
                    kjmxsh = 0
                    ' SSC(1, i) is used as a full width, halved and shared among the faces; with
                    ' QMXLF = 1 the mean of SSC(1) and SSC(3) is used instead.
                    If QMXLF = 1 Then
                        JMTX = FJUA + SSC(3, jms) / 2 / hxfds '箱梁按腹板中心线
                    Else
                        JMTX = FJUA
                    End If
                    JMTY = 0
                    For i = jms To jme    '斜面设计，每个折点均穿过中点
                        kxyzjmbh = kxyzjmbh + 1
                        kjmxsh = kjmxsh + 1
                        If QMXLF = 1 Then
                            JMY = FJUA + (SSC(1, i) + SSC(3, i)) / 2 / hxfds
                        Else
                            JMy = FJUA + SSC(1, i) / 2 / hxfds
                        End If
                        ' Worked example with hxfds = 3, hxjj = 100, SSC(1,i) = 600 and QMXLF = 0:
                        ' face 2 gets 0 + 100, which exceeds 50 and is clipped to 50; face 3 gets
                        ' 200, so it takes the full half-width 400 minus 100 and ends at 300.
                        If JMY - FJUA > xlkd / 2 Then
                            If k > 1 And k < hxfds Then '切割
                                JMY = FJUA + xlkd / 2
                            Else
                                If QMXLF = 1 Then
                                    JMy = FJUA + (SSC(1, i) + SSC(3, i)) / 2
                                Else
                                    JMy = FJUA + (SSC(1, i)) / 2
                                End If
                                jmy = JMy - xlkd * (hxfds - 1) / 2
                            End If
                        End If
                        jmy2 = SSC(2, i)
                        JiemianTX(kxyzjmbh, 1) = JMTX
                        JiemianTX(kxyzjmbh, 2) = JMTY
                        JiemianTX(kxyzjmbh, 3) = JMy
                        JiemianTX(kxyzjmbh, 4) = jmy2
                        JMTX = JMy
                        JMTY = jmy2
                    Next i
                    ' The return pass walks from jme back to jms along the inner edge (FJUA, or
                    ' the shared half of SSC(3) when QMXLF = 1), closing this half of the face.
                    For i = jme To jms Step -1
                        kxyzjmbh = kxyzjmbh + 1
                        kjmxsh = kjmxsh + 1
                        If QMXLF = 1 Then
                            JMy = FJUA + SSC(3, i) / 2 / hxfds
                        Else
                            JMy = FJUA
                        End If
                        jmy2 = SSC(2, i)
                        JiemianTX(kxyzjmbh, 1) = JMTX
                        JiemianTX(kxyzjmbh, 2) = JMTY
                        JiemianTX(kxyzjmbh, 3) = JMy
                        JiemianTX(kxyzjmbh, 4) = jmy2
                        JMTX = JMy
                        JMTY = jmy2
                    Next i
                    ' Mirrors the half about FJUA; with several faces, any point beyond FJUA +
                    ' xlkd/2 maps to FJUA - xlkd/2, so in the example face 3 spans 50 to 300 and
                    ' face 2 spans -50 to 50.
                    For i = 1 To kjmxsh
                        kxyzjmbh = kxyzjmbh + 1
                        If JiemianTX(kxyzjmbh - kjmxsh, 1) - FJUA > xlkd / 2 And hxfds > 1 Then  '第二面开始切割
                            JiemianTX(kxyzjmbh, 1) = FJUA - xlkd / 2
                        Else
                            JiemianTX(kxyzjmbh, 1) = 2 * FJUA - JiemianTX(kxyzjmbh - kjmxsh, 1)
                        End If
                        JiemianTX(kxyzjmbh, 2) = JiemianTX(kxyzjmbh - kjmxsh, 2)
                        If JiemianTX(kxyzjmbh - kjmxsh, 3) - FJUA > xlkd / 2 And hxfds > 1 Then  '第二面开始切割
                            JiemianTX(kxyzjmbh, 3) = FJUA - xlkd / 2
                        Else
                            JiemianTX(kxyzjmbh, 3) = 2 * FJUA - JiemianTX(kxyzjmbh - kjmxsh, 3)
                        End If
                        JiemianTX(kxyzjmbh, 4) = JiemianTX(kxyzjmbh - kjmxsh, 4)
                    Next i
                    ' At this point only face 1's rows exist, so flipping rows 1..kxyzjmbh about
                    ' its centre turns its overhang outward; in the example it ends spanning -300
                    ' to -50.
                    If k = 1 Then  '第一面需镜像对称
                        For i = 1 To kxyzjmbh
                            JiemianTX(i, 1) = 2 * FJUA - JiemianTX(i, 1)
                            JiemianTX(i, 3) = 2 * FJUA - JiemianTX(i, 3)
                        Next i
                    End If
                End If
                FJUA = FJUA + hxjj
            Next k
        End If
        XIANSHU = kxyzjmbh
        SET3D.HeBingGongXian3D(0.005, XIANSHU, JiemianTX)
    End Sub
    ''' <summary>
    ''' Returns the x extent Xmax - Xmin of segment endpoints and passes Xmax back by reference. m =
    ''' 0 uses every endpoint, m = 1 only endpoints below the level 30% of the way from the lowest
    ''' to the highest y, and any other m only those above the 70% level; y from -100 to 0 gives
    ''' thresholds -70 and -30.
    ''' </summary>
    Public Function JieMianKuanDuL(ByRef m As Integer, ByRef Xmax As Single) As Single
        Dim BB, Xmin, ZhongXZB, zxzb0 As Single, i, j As Integer, Min, max As Single
        Min = 1000
        max = -1000
        For i = 1 To XIANSHU
            For j = 0 To 2 Step 2
                If Min > JiemianTX(i, 2 + j) Then Min = JiemianTX(i, 2 + j)
                If max < JiemianTX(i, 2 + j) Then max = JiemianTX(i, 2 + j)
            Next j
        Next i
        Xmin = Single.MaxValue
        Xmax = Single.MinValue
        If m = 0 Then  '全截面
            For i = 1 To XIANSHU
                For j = 0 To 2 Step 2
                    If Xmin > JiemianTX(i, 1 + j) Then Xmin = JiemianTX(i, 1 + j)
                    If Xmax < JiemianTX(i, 1 + j) Then Xmax = JiemianTX(i, 1 + j)
                Next j
            Next i
        ElseIf m = 1 Then  '上缘
            ZhongXZB = 0.7 * Min + 0.3 * max
            For i = 1 To XIANSHU
                For j = 0 To 2 Step 2
                    If Xmin > JiemianTX(i, 1 + j) And JiemianTX(i, 2 + j) < ZhongXZB Then Xmin = JiemianTX(i, 1 + j)
                    If Xmax < JiemianTX(i, 1 + j) And JiemianTX(i, 2 + j) < ZhongXZB Then Xmax = JiemianTX(i, 1 + j)
                Next j
            Next i
        Else  '下缘
            ZhongXZB = 0.3 * Min + 0.7 * max
            For i = 1 To XIANSHU
                For j = 0 To 2 Step 2
                    If Xmin > JiemianTX(i, 1 + j) And JiemianTX(i, 2 + j) > ZhongXZB Then Xmin = JiemianTX(i, 1 + j)
                    If Xmax < JiemianTX(i, 1 + j) And JiemianTX(i, 2 + j) > ZhongXZB Then Xmax = JiemianTX(i, 1 + j)
                Next j
            Next i
        End If
        ' When no endpoint qualifies, an empty outline included, Xmin and Xmax become 1000 and
        ' -1000, so the returned width is -2000.
        If Xmin > Xmax Then Xmin = 1000 : Xmax = -1000
        BB = Xmax - Xmin
        JieMianKuanDuL = BB
    End Function

End Module
