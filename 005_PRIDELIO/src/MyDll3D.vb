Option Strict Off
Option Explicit On

''' <summary>
''' The class declares no fields of its own. Its methods read and write shared module-level fields
''' such as File_Path, filename, SXZB, JiemianTX, XIANSHU, SSC, JVS and SolidChange, and pass the
''' geometry work to READWRITE3D, OUTJFDJ3D and SolidEle3D. Call order therefore matters: JIAMI sets
''' File_Path, which OpenSAVEBAK needs, and RestoreEle_ST loads element state before the section
''' builders run.
''' </summary>
Public Class MyDll3D

    ''' <summary>
    ''' Reloads the model from Data\SAVEBAK.G10 under File_Path through READWRITE3D.READG10, deletes
    ''' the file and strips the last four characters from the shared filename. File_Path is assigned
    ''' in JIAMI, so JIAMI must have run first. Returns True only when every step succeeded; any
    ''' error jumps to L100, closes the handle and leaves the result False.
    ''' </summary>
    Public Function OpenSAVEBAK() As Boolean
        Dim RootPath As String
        Dim ID3, n As Integer
        OpenSAVEBAK = False
        On Error GoTo L100
        ID3 = FreeFile()
        RootPath = File_Path & "\Data\" & "SAVEBAK.G10"
        FileClose(ID3)

        ID3 = FreeFile()
        ' Input mode raises when the file is absent, so a missing backup goes straight to L100 and
        ' the method returns False without touching filename.
        FileOpen(ID3, RootPath, OpenMode.Input)
        READWRITE3D.READG10(ID3)
        FileClose(ID3)
        ' The backup is consumed here. After Kill, a second call finds no file and returns False,
        ' so GetModelM, which stops on that False, can run once per saved backup.
        Kill(RootPath)

        n = Len(filename)
        ' Drops a four-character extension, for example "BRIDGE.G10" becomes "BRIDGE". A filename
        ' shorter than four characters makes the length negative, Mid raises, and the method
        ' returns False even though the backup has already been deleted.
        filename = Mid(filename, 1, n - 4)

        OpenSAVEBAK = True
        Exit Function
L100:
        FileClose(ID3)

    End Function

    Public Function Read3DMS(ByRef XYZ_Ele) As Boolean
        ' Exiting before any assignment leaves the Boolean result at its default, False.
        If JIAMI() = False Then Exit Function

        ' The result of OpenSAVEBAK is not checked here, so Read3DM runs on whatever model data is
        ' loaded even when no backup exists.
        OpenSAVEBAK()

        Read3DMS = READWRITE3D.Read3DM(XYZ_Ele)
    End Function

    ''' <summary>
    ''' Copies route data from the late-bound LXJHZ into the shared LXJH: dxdzs entries of xzh, zgc
    ''' and rbj, then jdzs points of x, y, R, A1 and A2, all indexed from 1. Returns what
    ''' READWRITE3D.IniPingQuXiax reports. Because of On Error Resume Next, a missing member or an
    ''' out-of-range index on LXJHZ skips that statement instead of aborting, so partly filled data
    ''' can still reach IniPingQuXiax.
    ''' </summary>
    Public Function IniQX(ByVal LXJHZ) As Boolean
        On Error Resume Next
        Dim i As Integer
        IniQX = False
        LXJH.dxdzs = LXJHZ.dxdzs
        ' ReDim without Preserve clears the three arrays and gives them bounds 0 to dxdzs; slot 0
        ' is never filled.
        ReDim LXJH.xzh(LXJH.dxdzs), LXJH.zgc(LXJH.dxdzs), LXJH.rbj(LXJH.dxdzs)
        For i = 1 To LXJH.dxdzs
            LXJH.xzh(i) = LXJHZ.xzh(i)
            LXJH.zgc(i) = LXJHZ.zgc(i)
            LXJH.rbj(i) = LXJHZ.rbj(i)
        Next i
        LXJH.jdzs = LXJHZ.jdzs
        ' Keep this order: jdzs is assigned first, then RedimPingQuXiax is called, and only
        ' afterwards does the loop below write LXJH.x(1..jdzs) and the other point arrays.
        READWRITE3D.RedimPingQuXiax()
        For i = 1 To LXJH.jdzs
            LXJH.x(i) = LXJHZ.x(i)
            LXJH.y(i) = LXJHZ.y(i)
            LXJH.R(i) = LXJHZ.R(i)
            LXJH.A1(i) = LXJHZ.A1(i)
            LXJH.A2(i) = LXJHZ.A2(i)
        Next i

        IniQX = READWRITE3D.IniPingQuXiax()
    End Function

    Public Function IniPQX(ByVal LXJHZ) As Boolean

        ' Delegates unchanged to IniQX.
        IniPQX = IniQX(LXJHZ)

    End Function

    Public Function LiMianZB_Z(ByVal Xy As Single) As Single
        LiMianZB_Z = READWRITE3D.LiMianZuoBiao_Z(Xy)
    End Function


    Public Sub PingMianZB_X_Y(ByRef xx As Single, ByRef yy As Single, ByRef AA As Single, ByVal stake As Single, ByVal offset As Single)

        READWRITE3D.PingMianZuoBiao_X_Y(xx, yy, AA, stake, offset)

    End Sub

    ''' <summary>
    ''' After the authorization check and the backup reload, clears the shared SXZB buffer, stores
    ''' the solid-mode flag and lets SolidEle3D.ChiBan fill JMKS and SXZBS for element NE. The
    ''' result of OpenSAVEBAK is not checked, so the method goes on even without a backup.
    ''' </summary>
    Public Sub EleChiBan(ByVal NE As Integer, ByVal SolidChangeS As Boolean, ByRef JMKS() As Integer, ByRef SXZBS(,,) As Single)
        If JIAMI() = False Then Exit Sub
        OpenSAVEBAK()

        ' SXZB is the shared section-mesh buffer. Its first index is 0 or 1 for the element's i
        ' and j end sections, it holds up to 5000 rows, and each row has nine values (0 to 8).
        ' ReDim zeroes it before ChiBan writes.
        ReDim SXZB(1, 5000, 8)
        SolidChange = SolidChangeS

        SolidEle3D.ChiBan(NE, JMKS, SXZBS)
    End Sub

    Public Function SetNodeFunctionS(ByRef XYZ_Ele) As Boolean
        SetNodeFunctionS = OUTJFDJ3D.SetNodeFunction(XYZ_Ele)
    End Function

    ''' <summary>
    ''' The authorization check runs before GetModelM; if it fails, the method returns False without
    ''' loading anything.
    ''' </summary>
    Public Function GetModel(ByVal JDYSYNKZ As Boolean, ByVal Solid_LX As Integer, ByRef XYZ_Ele As Object) As Boolean
        If JIAMI() = False Then Return False
        Return GetModelM(JDYSYNKZ, Solid_LX, XYZ_Ele)
    End Function

    ''' <summary>
    ''' Builds the finite-element model into XYZ_Ele from the reloaded backup. With LISANFA = 0,
    ''' beam elements come first through OUTJFDJ3D.BeamEleSet, and the solid pass then runs with
    ''' SolidChange False. Otherwise only the solid pass runs, with SolidChange True. Node updating
    ''' runs only when Solid_LX is 1 and, in the solid-only path, only when JDYSYNKZ is also True.
    ''' </summary>
    Friend Function GetModelM(ByVal JDYSYNKZ As Boolean, ByVal Solid_LX As Integer, ByRef XYZ_Ele As Object) As Boolean
        On Error GoTo L100
        GetModelM = False
        ' Without a readable backup nothing else runs and the result stays False.
        If Not OpenSAVEBAK() Then Exit Function
        JDYSYN = JDYSYNKZ
        If Solid_LX = 1 Then
            SolidLX = True
        Else
            SolidLX = False
        End If

        ReDim SXZB(1, 5000, 8)

        If LISANFA = 0 Then
            If OUTJFDJ3D.BeamEleSet(XYZ_Ele) = False Then Exit Function
            If Solid_LX = 1 Then
                OUTJFDJ3D.NodeUpdata(XYZ_Ele)
            End If
            SolidChange = False
            ' The beam path sets JDYSYN back to False after BeamEleSet, overriding the JDYSYNKZ
            ' value stored above, so SolEleSet sees False here.
            JDYSYN = False
            ' Reallocating clears anything BeamEleSet or NodeUpdata left in SXZB, so SolEleSet
            ' starts from zeros.
            ReDim SXZB(1, 5000, 8)
            ' The return value is not checked in this path, unlike the solid-only path below, so a
            ' False result here does not stop the model build.
            SolidEle3D.SolEleSet(False, XYZ_Ele)
        Else
            SolidChange = True
            If SolidEle3D.SolEleSet(True, XYZ_Ele) = False Then Exit Function
            If Solid_LX = 1 And JDYSYNKZ = True Then
                OUTJFDJ3D.NodeUpdata(XYZ_Ele)
            End If
        End If

        ' Once the model is built, the shared section buffers are released. EleChiBan, ElementWebS
        ' and SectionXLS reallocate SXZB before they use it.
        OUTJFDJ3D.RedimFree(XYZ_Ele)
        JiemianTX = Nothing
        SXZB = Nothing
        SXZB3 = Nothing
100:
        GetModelM = True
        Exit Function
L100:
        ' Reached only through On Error. GetModelM was set to False at the start, so the caller
        ' sees False after the message.
        MsgBox("提取结构坐标单元数据时出错！请与开发着联系？", MsgBoxStyle.OkCancel, "桥梁参数有限元3D建模模块")
    End Function

    ''' <summary>
    ''' Returns True when both x ends of row k of JiemianTX (columns 1 and 3) lie inside the
    ''' interval zbj(i-1) to zbj(i), bounds included. Example: with zbj(0)=0 and zbj(1)=2, a line
    ''' from x 0.5 to 2 gives True, and one reaching x 2.5 gives False. i must be at least 1 so that
    ''' zbj(i-1) exists.
    ''' </summary>
    Private Function JiemianTX_iz(ByVal i As Integer, ByVal k As Integer, ByVal zbj() As Single, ByVal JiemianTX(,) As Single) As Boolean
        If (zbj(i - 1) <= JiemianTX(k, 1) And zbj(i - 1) <= JiemianTX(k, 3)) And zbj(i) >= JiemianTX(k, 1) And zbj(i) >= JiemianTX(k, 3) Then
            JiemianTX_iz = True
        Else
            JiemianTX_iz = False
        End If
    End Function


    Public Sub HeBingGongXian3D(ByVal wucha As Single, ByRef XIANSHU As Integer, ByRef JiemianTX(,) As Single)
        READWRITE3D.HeBingGongXian(wucha, XIANSHU, JiemianTX)
    End Sub


    Public Sub CHANGEDXF2(ByVal dxfsign As Boolean, ByVal JMH As Integer, ByRef XIANSHU As Integer, ByRef JS0 As Integer, ByRef JBV0 As Integer, ByRef JVS() As Integer, ByRef SSC(,) As Single, ByRef JiemianTX(,) As Single)
        ' The authorization check gates CHANGEDXF2M, which receives the same arguments.
        If JIAMI() = False Then Exit Sub
        CHANGEDXF2M(dxfsign, JMH, XIANSHU, JS0, JBV0, JVS, SSC, JiemianTX)
    End Sub

    ''' <summary>
    ''' Turns the drawn lines of one section into an ordered list of turning points and appends them
    ''' to SSC as a new section after the JBV0 existing points. Collinear lines are merged within
    ''' 0.005. READWRITE3D.JMFQ then splits the lines into NNMM parts, with start lines in JVD and
    ''' positions in xzh0. Line_ZZD chains section JMH into points xzh, yzh, starting from line
    ''' JVD(1).
    ''' </summary>
    Public Sub CHANGEDXF2A(ByVal JMH As Integer, ByRef XIANSHU As Integer, ByRef JS0 As Integer, ByRef JBV0 As Integer, ByRef JVS() As Integer, ByRef SSC(,) As Single, ByRef JiemianTX(,) As Single)
        Dim NNMM, n1, k2 As Integer
        Dim A0 As Single
        Dim JVD(100) As Integer
        Dim xzh(1) As Single, yzh(1) As Single, xzh0(100) As Single, zyh0(100) As Single
        On Error GoTo ERR_P
        If JIAMI() = False Then Exit Sub

        READWRITE3D.HeBingGongXian2(0.005, XIANSHU, JiemianTX)
        READWRITE3D.JMFQ(NNMM, JVD, xzh0, zyh0, XIANSHU, JiemianTX)

300:
        ' If Line_ZZD returns False, the method ends silently with SSC and JVS unchanged.
        If READWRITE3D.Line_ZZD(JMH, XIANSHU, JVD(1), JiemianTX, xzh, yzh) = False Then Exit Sub
        A0 = xzh0(1)
        ' With several parts, the x offset is the first part's position minus the midpoint of the
        ' first and last part positions. Example: xzh0(1)=2, NNMM=3 and xzh0(3)=10 give A0 = 2 - 6
        ' = -4, so every point moves 4 to the left. With one part, A0 is simply xzh0(1).
        If NNMM > 1 Then A0 = A0 - 0.5 * (xzh0(1) + xzh0(NNMM))
        ' Preserve keeps the first JBV0 columns, and the new points take columns JBV0+1 to
        ' JBV0+XIANSHU. This method does not change JBV0 or JS0.
        ReDim Preserve SSC(3, JBV0 + XIANSHU)
        ReDim Preserve JVS(JS0 + 1)
        k2 = JBV0
        For n1 = 1 To XIANSHU
            k2 = k2 + 1
            SSC(1, k2) = xzh(n1) + A0
            SSC(2, k2) = yzh(n1)
            ' Row 3 flags every point -1. The first two entries are then overwritten with the part
            ' count and the part spacing, which this method sets to 1 and 0 even when NNMM is
            ' greater than 1.
            SSC(3, k2) = -1
        Next n1
        SSC(3, JBV0 + 1) = 1
        SSC(3, JBV0 + 2) = 0
        ' k2 - JBV0 equals XIANSHU, so the new JVS entry holds the number of points just appended.
        JVS(JS0 + 1) = k2 - JBV0
        Exit Sub
ERR_P:
        MsgBox("将线段转换为转折点截面信息时出错？", MsgBoxStyle.OkCancel, "桥梁参数有限元3D建模模块")
    End Sub

    ''' <summary>
    ''' Replaces the points of section JMH in SSC with points built from the drawn lines. When the
    ''' section splits into several parts (NNMM &gt; 1) and KFD equals NNMM, each part is cut out,
    ''' closed and chained separately. Up to three distinct outlines are kept, and the part count
    ''' and spacing are stored. Otherwise, or when a fourth distinct outline appears, the whole line
    ''' set is chained as one outline at label 300. Points of the sections before and after JMH are
    ''' shifted by the change in count.
    ''' </summary>
    Public Sub CHANGEDXF2B(ByVal KFD As Integer, ByVal JMH As Integer, ByRef XIANSHU As Integer, ByRef JS0 As Integer, ByRef JBV0 As Integer, ByRef JVS() As Integer, ByRef SSC(,) As Single, ByRef JiemianTX(,) As Single)
        Dim NNMM, N, M, i, j, k, ML, k9, N1, N2, X0, ik, i1, j1, ic, jc, kz, NNS As Integer
        Dim JVD(100) As Integer, IDN(10) As Integer
        Dim AreaD, DWCJ, XZH_a, YZH_a As Single
        Dim xzh(1) As Single, yzh(1) As Single, xzh0(100) As Single, yzh0(100) As Single
        Dim XZY(,,) As Single, JiemianTX2(,) As Single, JMGZ(,) As Single
        On Error GoTo ERR_P
        If JIAMI() = False Then Exit Sub
        READWRITE3D.HeBingGongXian2(0.005, XIANSHU, JiemianTX)

        READWRITE3D.JMFQ(NNMM, JVD, xzh0, yzh0, XIANSHU, JiemianTX)

        If NNMM > 1 And KFD = NNMM Then
            ' Twice as many rows are reserved so that lines split at part boundaries by
            ' ChaiFenJiemianTX still fit in JiemianTX2.
            ReDim JiemianTX2(2 * XIANSHU, 4)
            For i = 1 To XIANSHU
                For j = 0 To 4
                    JiemianTX2(i, j) = JiemianTX(i, j)
                Next j
            Next i

10:
            For M = 1 To NNMM - 1

                XZH_a = 0.5 * (xzh0(M) + xzh0(M + 1))

                For i = 1 To XIANSHU
                    ' A negative product means the two ends lie on opposite sides of the boundary
                    ' between parts M and M+1. The crossing height comes from linear
                    ' interpolation: for a line from (0,0) to (4,2) and a boundary at x=1, YZH_a =
                    ' 0 + 1/4 * 2 = 0.5.
                    If (JiemianTX2(i, 1) - XZH_a) * (JiemianTX2(i, 3) - XZH_a) < 0 Then
                        YZH_a = JiemianTX2(i, 2) + (XZH_a - JiemianTX2(i, 1)) / (JiemianTX2(i, 3) - JiemianTX2(i, 1)) * (JiemianTX2(i, 4) - JiemianTX2(i, 2))
                        ' A successful split changes XIANSHU and the row order, so the scan
                        ' restarts from the first boundary. It ends once no line crosses any
                        ' boundary.
                        If READWRITE3D.ChaiFenJiemianTX(i, XZH_a, YZH_a, XIANSHU, JiemianTX2) = True Then GoTo 10
                    End If
                Next i
            Next M

            ' JiemianTX is reallocated to the new line count and receives the split lines, so the
            ' caller sees the split set.
            ReDim JiemianTX(XIANSHU, 4)
            For i = 1 To XIANSHU
                For j = 0 To 4
                    JiemianTX(i, j) = JiemianTX2(i, j)
                Next j
            Next i

            ' XZY holds up to three outlines (index 0 to 2) as x and y per point, and IDN holds
            ' their point counts. X0 is the index of the last stored outline (-1 before the
            ' first), and NNS totals the stored points.
            ReDim JiemianTX2(XIANSHU, 4), XZY(2, XIANSHU, 1)

            ' The first window starts one part spacing to the left of the first part.
            XZH_a = 2 * xzh0(1) - xzh0(2)
            X0 = -1 : NNS = 0
            For M = 1 To NNMM
                If M < NNMM Then
                    ' Each window ends just past the boundary with the next part; the last one
                    ' ends one spacing past the last part. Example: positions 1, 3 and 5 give
                    ' windows ending at 2.005, 4.005 and 7.
                    YZH_a = 0.5 * (xzh0(M) + xzh0(M + 1)) + 0.005F
                Else
                    YZH_a = xzh0(NNMM) - xzh0(1) + xzh0(2)
                End If
                N2 = 0
                For i = 1 To XIANSHU
                    ' Only lines with both ends strictly inside the window belong to part M. N1
                    ' records where JVD(M), the part's start line, lands in the filtered list.
                    If (JiemianTX(i, 1) - XZH_a) * (JiemianTX(i, 1) - YZH_a) < 0 And (JiemianTX(i, 3) - XZH_a) * (JiemianTX(i, 3) - YZH_a) < 0 Then
                        N2 = N2 + 1
                        For k = 1 To 4
                            JiemianTX2(N2, k) = JiemianTX(i, k)
                        Next k
                        If i = JVD(M) Then N1 = N2
                    End If
                Next i
                ' Declared inside the loop, so each part starts with all endpoint flags False.
                ' Column 1 flags a line's first end and column 3 its second end.
                Dim YG_YN(N2, 3) As Boolean
                ' Flags every endpoint that coincides, within 0.005 in both x and y, with a free
                ' endpoint of another line; such ends are already joined.
                For i = 1 To N2
                    For j = 1 To 3 Step 2
                        If YG_YN(i, j) = False Then
                            For ic = 1 To N2
                                If ic <> i Then
                                    For jc = 1 To 3 Step 2
                                        If YG_YN(ic, jc) = False Then
                                            If System.Math.Abs(JiemianTX2(i, j) - JiemianTX2(ic, jc)) < 0.005F And System.Math.Abs(JiemianTX2(i, j + 1) - JiemianTX2(ic, jc + 1)) < 0.005F Then
                                                YG_YN(i, j) = True
                                                YG_YN(ic, jc) = True
                                            End If
                                        End If
                                    Next jc
                                End If
                            Next ic
                        End If
                    Next j
                Next i


                ' Each endpoint that is still free is joined to the nearest free endpoint of
                ' another line by a new closing line appended after the N2 existing ones. This
                ' seals the outline where the boundary cut it. The 999 test rejects the case where
                ' no candidate was found and AreaD kept its start value.
                ik = N2
                For i = 1 To N2
                    For j = 1 To 3 Step 2
                        If YG_YN(i, j) = False Then
                            AreaD = 100000000.0
                            For ic = 1 To N2
                                If ic <> i Then
                                    For jc = 1 To 3 Step 2
                                        If YG_YN(ic, jc) = False Then
                                            DWCJ = OUTJFDJ3D.Distance2D(JiemianTX2(i, j), JiemianTX2(i, j + 1), JiemianTX2(ic, jc), JiemianTX2(ic, jc + 1))
                                            If AreaD > DWCJ Then
                                                AreaD = DWCJ
                                                i1 = ic
                                                j1 = jc
                                            End If
                                        End If
                                    Next jc
                                End If
                            Next ic
                            If AreaD < 999 Then
                                ik = ik + 1
                                JiemianTX2(ik, 1) = JiemianTX2(i, j)
                                JiemianTX2(ik, 2) = JiemianTX2(i, j + 1)
                                JiemianTX2(ik, 3) = JiemianTX2(i1, j1)
                                JiemianTX2(ik, 4) = JiemianTX2(i1, j1 + 1)
                                YG_YN(i, j) = True
                                YG_YN(i1, j1) = True
                            End If
                        End If
                    Next j
                Next i

                ' Line_ZZD chains the ik lines, starting from line N1, into ordered points xzh,
                ' yzh. A failure goes to the error message.
                If READWRITE3D.Line_ZZD(JMH, ik, N1, JiemianTX2, xzh, yzh) = False Then GoTo ERR_P
                ' From the second part on, a chain that has the same point count as a stored
                ' outline, with every point within 0.005 of it, is a repeat and is not stored
                ' again.
                If M > 1 Then
                    For kz = 0 To X0
                        If IDN(kz) = ik Then
                            For k = 1 To ik
                                If System.Math.Abs(XZY(kz, k, 0) - xzh(k)) > 0.005F Then GoTo 150
                                If System.Math.Abs(XZY(kz, k, 1) - yzh(k)) > 0.005F Then GoTo 150
                            Next k
                            GoTo 200
                        End If
                    Next kz
                End If
150:
                ' The last part is also compared with outline 0 by area, computed through
                ' OUTJFDJ3D.SectionCal on xbj1 and ybj1. Equal areas within 0.005 count as a
                ' match: X0 is set to 1 and the part is not stored.
                If M = NNMM And IDN(0) = ik Then
                    ReDim xbj1(ik), ybj1(ik)
                    For k = 1 To ik
                        xbj1(k) = xzh(k)
                        ybj1(k) = yzh(k)
                    Next k
                    OUTJFDJ3D.SectionCal(JMH, ik)
                    DWCJ = Area(0)
                    For k = 1 To ik
                        xbj1(k) = XZY(0, k, 0)
                        ybj1(k) = XZY(0, k, 1)
                    Next k
                    OUTJFDJ3D.SectionCal(JMH, ik)
                    AreaD = Area(0)
                    If System.Math.Abs(AreaD - DWCJ) < 0.005F Then
                        X0 = 1
                        GoTo 200
                    End If
                End If
                X0 = X0 + 1
                ' XZY has room for only three outlines, so a fourth distinct one makes the method
                ' fall back to the single-outline conversion at 300.
                If X0 > 2 Then GoTo 300
                IDN(X0) = ik
                For k = 1 To ik
                    XZY(X0, k, 0) = xzh(k)
                    XZY(X0, k, 1) = yzh(k)
                Next k
                NNS = NNS + ik
200:
                ' The next window starts 0.01 below this window's end, which is 0.005 below the
                ' shared boundary, so neighbouring windows overlap slightly.
                XZH_a = YZH_a - 0.01F
            Next M
            ReDim JMGZ(3, JBV0)
            For M = 1 To JBV0
                For k = 1 To 3
                    JMGZ(k, M) = SSC(k, M)
                Next k
            Next M
            ' The LeiJi result is used as the number of points before section JMH. The old section
            ' occupies columns N+1 to N+JVS(JMH).
            N = READWRITE3D.LeiJi(JMH, JVS)
            N2 = NNS
            ' NNS becomes the change in point count, and the trailing sections are shifted by it
            ' below.
            NNS = NNS - JVS(JMH)
            ReDim SSC(3, JBV0 + NNS + NNMM)
            For M = 1 To N
                For k = 1 To 3
                    SSC(k, M) = JMGZ(k, M)
                Next k
            Next M
            For M = N + JVS(JMH) + 1 To JBV0
                For k = 1 To 3
                    SSC(k, M + NNS) = JMGZ(k, M)
                Next k
            Next M
            JVS(JMH) = N2
            JBV0 = JBV0 + NNS
            N2 = N
            ' Output order: outline 1 comes first when a second outline exists (otherwise outline
            ' 0), flagged -1 from its third point on. For X0 = 1, outline 0 follows, flagged -2.
            ' For X0 = 2, outline 2 follows flagged -2, then outline 0 flagged -3.
            If X0 = 0 Then ML = 0 Else ML = 1
            For M = 1 To IDN(ML)
                N2 = N2 + 1
                SSC(1, N2) = XZY(ML, M, 0)
                SSC(2, N2) = XZY(ML, M, 1)
                If N2 - N > 2 Then SSC(3, N2) = -1
            Next M
            If X0 = 1 Then
                For M = 1 To IDN(0)
                    N2 = N2 + 1
                    SSC(1, N2) = xzh(M)
                    SSC(2, N2) = yzh(M)
                    SSC(3, N2) = -2
                Next M
            End If
            If X0 = 2 Then
                k9 = -2
                For kz = 2 To 0 Step -2
                    For M = 1 To IDN(kz)
                        N2 = N2 + 1
                        SSC(1, N2) = XZY(kz, M, 0)
                        SSC(2, N2) = XZY(kz, M, 1)
                        SSC(3, N2) = k9
                    Next M
                    k9 = -3
                Next kz
            End If
            ' The first two row-3 entries of the section hold the part count and the spacing
            ' between the first two parts. Example: positions 1, 3 and 5 store 3 and 2.
            SSC(3, N + 1) = NNMM
            SSC(3, N + 2) = xzh0(2) - xzh0(1)
            Exit Sub
        End If

300:
        ' Single-outline conversion: all lines are chained from JVD(1) and shifted in x the same
        ' way as in CHANGEDXF2A.
        If READWRITE3D.Line_ZZD(JMH, XIANSHU, JVD(1), JiemianTX, xzh, yzh) = False Then GoTo ERR_P
        DWCJ = xzh0(1)
        If NNMM > 1 Then DWCJ = DWCJ - 0.5 * (xzh0(1) + xzh0(NNMM))

        ReDim JMGZ(3, JBV0)
        For M = 1 To JBV0
            For k = 1 To 3
                JMGZ(k, M) = SSC(k, M)
            Next k
        Next M
        N = READWRITE3D.LeiJi(JMH, JVS)
        ' Example: JBV0 = 20, N = 8, JVS(JMH) = 6 and XIANSHU = 9 give NNS = 3. The new points go
        ' to columns 9 to 17, and the old columns 15 to 20 move to 18 to 23.
        NNS = XIANSHU - JVS(JMH)
        ReDim SSC(3, JBV0 + NNS)
        For M = 1 To N
            For k = 1 To 3
                SSC(k, M) = JMGZ(k, M)
            Next k
        Next M
        For N2 = 1 To XIANSHU
            SSC(1, N + N2) = xzh(N2) + DWCJ
            SSC(2, N + N2) = yzh(N2)
            SSC(3, N + N2) = -1
        Next N2
        For M = N + JVS(JMH) + 1 To JBV0
            For k = 1 To 3
                SSC(k, M + NNS) = JMGZ(k, M)
            Next k
        Next M
        ' Marks the section as a single part with zero spacing.
        SSC(3, N + 1) = 1
        SSC(3, N + 2) = 0
        JVS(JMH) = XIANSHU
        JBV0 = JBV0 + NNS
        Exit Sub
ERR_P:
        MsgBox("将线段转换为转折点截面信息时出错？", MsgBoxStyle.OkCancel, "桥梁参数有限元3D建模模块")
    End Sub


    ''' <summary>
    ''' Converts a section drawn as pairs of parallel plate faces into centre lines with a
    ''' thickness. Close, nearly parallel lines are paired into centre lines, short pieces are
    ''' merged, and nearby ends are snapped into joints. Heights are then moved so the top is at 0,
    ''' and the pieces are ordered by height band and by x. Each centre line goes into SSC as two
    ''' points: the first carries the thickness in row 3 and the second carries -11.
    ''' </summary>
    Public Sub CHANGEDXF3(ByVal dxfsign As Boolean, ByVal JMH As Integer, ByRef XIANSHU As Integer, ByRef JS0 As Integer, ByRef JBV0 As Integer, ByRef JVS() As Integer, ByRef SSC(,) As Single, ByVal JiemianTX(,) As Single)
        Dim xxp1, yyp1, AA1, D1, D2, D11, D12, D12_ge, xxp, yyp As Single
        Dim NN, N, N1, N2, N3, N11, N12, NY, k, Ji As Integer
        Dim jmgl1(), jmgl2(), JVD1() As Integer
        Dim Jmgl3(,), jmgl(,) As Single
        Dim sl3(), Y120() As Single
        Dim IDN1(), IDN2(), IDN3() As Boolean
        Dim IDN(,) As Boolean
        Dim AA(10, 1) As Integer
        ' Jmgl3 holds one centre line per row: columns 1-2 are the first end, 3-4 the second end,
        ' and 5 the thickness. IDN2 marks lines already used in a pair.
        ReDim Jmgl3(XIANSHU, 5), IDN2(XIANSHU)
        If JIAMI() = False Then Exit Sub

        On Error GoTo L2
        NN = 0
        For N2 = 1 To XIANSHU
            If IDN2(N2) = False Then
                D1 = 1000
                xxp = 0.5 * (JiemianTX(N2, 1) + JiemianTX(N2, 3))
                yyp = 0.5 * (JiemianTX(N2, 2) + JiemianTX(N2, 4))
                D2 = Math.Sqrt((JiemianTX(N2, 1) - JiemianTX(N2, 3)) * (JiemianTX(N2, 1) - JiemianTX(N2, 3)) + (JiemianTX(N2, 2) - JiemianTX(N2, 4)) * (JiemianTX(N2, 2) - JiemianTX(N2, 4)))
                D1 = 1000
                For N11 = 1 To XIANSHU
                    If IDN2(N11) = False And N11 <> N2 Then
                        ' D11 and D12 are the distances from N2's two ends to line N11. D12_ge is
                        ' the distance from N2's midpoint to N11, with foot point xxp1, yyp1. All
                        ' come from DianXianJu and DianXianJu2.
                        D11 = DianXianJu(JiemianTX(N2, 1), JiemianTX(N2, 2), JiemianTX(N11, 1), JiemianTX(N11, 2), JiemianTX(N11, 3), JiemianTX(N11, 4))
                        D12 = DianXianJu(JiemianTX(N2, 3), JiemianTX(N2, 4), JiemianTX(N11, 1), JiemianTX(N11, 2), JiemianTX(N11, 3), JiemianTX(N11, 4))
                        D12_ge = DianXianJu2(xxp, yyp, JiemianTX(N11, 1), JiemianTX(N11, 2), JiemianTX(N11, 3), JiemianTX(N11, 4), xxp1, yyp1)
                        ' A candidate must not touch N2 at either end, its foot point must lie
                        ' within N11's x and y range, and the smaller end distance must exceed
                        ' half the larger one, which keeps only lines roughly parallel to N2.
                        ' Example: end distances 0.2 and 0.25 give 0.8 and pass; 0.1 and 0.3 give
                        ' 0.33 and fail.
                        If D11 > 0.001F And D12 > 0.001F Then
                            If (xxp1 - JiemianTX(N11, 1)) * (xxp1 - JiemianTX(N11, 3)) <= 0 Then
                                If (yyp1 - JiemianTX(N11, 2)) * (yyp1 - JiemianTX(N11, 4)) <= 0 Then
                                    If D11 > D12 Then
                                        xxp1 = D12 / D11
                                    Else
                                        xxp1 = D11 / D12
                                    End If
                                    If xxp1 > 0.5 Then
                                        If D12_ge < D1 And D12_ge < D2 Then
                                            N12 = N11
                                            D1 = D12_ge
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    End If
                Next N11
                ' A pair is accepted only when the gap is smaller than both N2's length and 0.1.
                ' Wider gaps are not treated as plate faces.
                If D1 < D2 And D1 < 0.1 Then
                    AA1 = Math.Sqrt((JiemianTX(N12, 1) - JiemianTX(N12, 3)) * (JiemianTX(N12, 1) - JiemianTX(N12, 3)) + (JiemianTX(N12, 2) - JiemianTX(N12, 4)) * (JiemianTX(N12, 2) - JiemianTX(N12, 4)))
                    ' The shorter line of the pair becomes N12, whose ends are projected onto the
                    ' longer line N11, and N12 is marked used.
                    If AA1 < D2 Then
                        N11 = N2
                    Else
                        N11 = N12
                        N12 = N2
                    End If
                    IDN2(N12) = True
                    NN = NN + 1
                    D1 = DianXianJu2(JiemianTX(N12, 1), JiemianTX(N12, 2), JiemianTX(N11, 1), JiemianTX(N11, 2), JiemianTX(N11, 3), JiemianTX(N11, 4), xxp1, yyp1)
                    ' Each centre-line end is the midpoint between an end of N12 and its foot
                    ' point on N11, and the thickness is the mean of the two gaps. Example: faces
                    ' (0,0)-(1,0) and (0,0.02)-(1,0.02) give the centre line (0,0.01)-(1,0.01)
                    ' with thickness 0.02.
                    Jmgl3(NN, 1) = (JiemianTX(N12, 1) + xxp1) * 0.5 : Jmgl3(NN, 2) = (JiemianTX(N12, 2) + yyp1) * 0.5
                    D12_ge = DianXianJu2(JiemianTX(N12, 3), JiemianTX(N12, 4), JiemianTX(N11, 1), JiemianTX(N11, 2), JiemianTX(N11, 3), JiemianTX(N11, 4), xxp1, yyp1)
                    Jmgl3(NN, 3) = (JiemianTX(N12, 3) + xxp1) * 0.5 : Jmgl3(NN, 4) = (JiemianTX(N12, 4) + yyp1) * 0.5
                    Jmgl3(NN, 5) = 0.5 * (D12_ge + D1)
                    ' The longer face is also retired when the two lengths differ by less than
                    ' twice the sum of the gaps. Otherwise it stays free to pair with another line
                    ' along the rest of its length.
                    If System.Math.Abs(AA1 - D2) < 2 * (D12_ge + D1) Then IDN2(N11) = True
                End If
            End If
        Next N2

        D12_ge = -100000000.0
        For N = 1 To NN
            If D12_ge < Jmgl3(N, 5) Then D12_ge = Jmgl3(N, 5)
        Next N
        ' D2, twice the largest thickness, is the length below which a centre line counts as a
        ' short piece.
        D2 = 2 * D12_ge
        ReDim IDN2(NN)
        For N = 1 To NN
            If IDN2(N) = False Then
                AA1 = OUTJFDJ3D.Distance2D(Jmgl3(N, 1), Jmgl3(N, 2), Jmgl3(N, 3), Jmgl3(N, 4))
                ' Short centre lines are merged. When an end of another short piece lies within
                ' 0.6 of the shorter length in both x and y, this line's end takes the other
                ' piece's far end and keeps the larger thickness, and the other piece is dropped.
                ' The scan then restarts, so chains of short pieces fold into one.
                If AA1 < D2 Then
10:
                    For N2 = 1 To NN
                        If IDN2(N2) = False Then
                            If N2 <> N Then
                                D1 = OUTJFDJ3D.Distance2D(Jmgl3(N2, 1), Jmgl3(N2, 2), Jmgl3(N2, 3), Jmgl3(N2, 4))
                                If D1 < D2 Then
                                    If AA1 < D1 Then D1 = 0.6 * AA1 Else D1 = 0.6 * D1
                                    For k = 0 To 1
                                        For N11 = 0 To 1
                                            If System.Math.Abs(Jmgl3(N, 2 * k + 1) - Jmgl3(N2, 2 * N11 + 1)) < D1 And System.Math.Abs(Jmgl3(N, 2 * k + 2) - Jmgl3(N2, 2 * N11 + 2)) < D1 Then
                                                Jmgl3(N, 2 * k + 1) = Jmgl3(N2, 2 * (1 - N11) + 1)
                                                Jmgl3(N, 2 * k + 2) = Jmgl3(N2, 2 * (1 - N11) + 2)
                                                If Jmgl3(N, 5) < Jmgl3(N2, 5) Then Jmgl3(N, 5) = Jmgl3(N2, 5)
                                                IDN2(N2) = True
                                                GoTo 10
                                            End If
                                        Next N11
                                    Next k
                                End If
                            End If
                        End If
                    Next N2
                End If
            End If
        Next N
        ' Compacts the kept rows to the front; NN becomes the count of surviving centre lines.
        N2 = 0
        For N = 1 To NN
            If Not IDN2(N) Then
                N2 = N2 + 1
                For k = 0 To 5
                    Jmgl3(N2, k) = Jmgl3(N, k)
                Next k
            End If
        Next N
        NN = N2


        ' Ends closer than AA1, which is 1.2 times the largest thickness, are joined. AA has rows
        ' 1 to 10 for the neighbouring ends found.
        AA1 = 0.6 * D2
        ReDim IDN(NN, 1)
        For N = 1 To NN
            For k = 0 To 1
                If IDN(N, k) = False Then
                    N12 = 0
                    For N2 = 1 To NN
                        If N2 <> N Then
                            For N11 = 0 To 1
                                If IDN(N2, N11) = False Then
                                    D1 = OUTJFDJ3D.Distance2D(Jmgl3(N, 2 * k + 1), Jmgl3(N, 2 * k + 2), Jmgl3(N2, 2 * N11 + 1), Jmgl3(N2, 2 * N11 + 2))
                                    If D1 < AA1 Then
                                        N12 = N12 + 1
                                        AA(N12, 0) = N2
                                        AA(N12, 1) = N11
                                    End If
                                End If
                            Next N11
                        End If
                    Next N2
                    ' With one neighbour end, both ends move to the intersection of the two centre
                    ' lines from JiaoDian2Line. If it reports -99999, they move to the midpoint of
                    ' the two ends instead.
                    If N12 = 1 Then
                        READWRITE3D.JiaoDian2Line(D11, D12, Jmgl3(N, 1), Jmgl3(N, 2), Jmgl3(N, 3), Jmgl3(N, 4), Jmgl3(AA(N12, 0), 1), Jmgl3(AA(N12, 0), 2), Jmgl3(AA(N12, 0), 3), Jmgl3(AA(N12, 0), 4))
                        If D11 = -99999 Then
                            D11 = 0.5 * (Jmgl3(N, 2 * k + 1) + Jmgl3(AA(N12, 0), 2 * AA(N12, 1) + 1))
                            D12 = 0.5 * (Jmgl3(N, 2 * k + 2) + Jmgl3(AA(N12, 0), 2 * AA(N12, 1) + 2))
                        End If
                        Jmgl3(N, 2 * k + 1) = D11
                        Jmgl3(N, 2 * k + 2) = D12
                        Jmgl3(AA(N12, 0), 2 * AA(N12, 1) + 1) = D11
                        Jmgl3(AA(N12, 0), 2 * AA(N12, 1) + 2) = D12
                        IDN(N, k) = True
                        IDN(AA(N12, 0), AA(N12, 1)) = True
                    ElseIf N12 = 2 Then
                        D1 = READWRITE3D.Angle_p1_p2(Jmgl3(N, 2 * (1 - k) + 1), Jmgl3(N, 2 * (1 - k) + 2), Jmgl3(N, 2 * k + 1), Jmgl3(N, 2 * k + 2))
                        For N2 = 1 To 2
                            D12_ge = READWRITE3D.Angle_p1_p2(Jmgl3(AA(N2, 0), 2 * AA(N2, 1) + 1), Jmgl3(AA(N2, 0), 2 * AA(N2, 1) + 2), Jmgl3(AA(N2, 0), 2 * (1 - AA(N2, 1)) + 1), Jmgl3(AA(N2, 0), 2 * (1 - AA(N2, 1)) + 2))
                            If System.Math.Abs(D1 - D12_ge) < JIAODU_HUDU Then
                                D11 = 0.5 * (Jmgl3(N, 2 * k + 1) + Jmgl3(AA(N2, 0), 2 * AA(N2, 1) + 1))
                                D12 = 0.5 * (Jmgl3(N, 2 * k + 2) + Jmgl3(AA(N2, 0), 2 * AA(N2, 1) + 2))
                                IDN(N, k) = True
                                Exit For
                            End If
                            ' yyp keeps the first neighbour's angle so it can be compared with the
                            ' second's after the loop.
                            If N2 = 1 Then yyp = D12_ge
                        Next N2
                        If Not IDN(N, k) Then
                            If System.Math.Abs(yyp - D12_ge) < JIAODU_HUDU Then
                                D11 = 0.5 * (Jmgl3(AA(1, 0), 2 * AA(1, 1) + 1) + Jmgl3(AA(2, 0), 2 * AA(2, 1) + 1))
                                D12 = 0.5 * (Jmgl3(AA(1, 0), 2 * AA(1, 1) + 2) + Jmgl3(AA(2, 0), 2 * AA(2, 1) + 2))
                                IDN(N, k) = True
                            End If
                        End If

                        If IDN(N, k) Then
                            Jmgl3(N, 2 * k + 1) = D11
                            Jmgl3(N, 2 * k + 2) = D12
                            For N11 = 1 To 2
                                Jmgl3(AA(N11, 0), 2 * AA(N11, 1) + 1) = D11
                                Jmgl3(AA(N11, 0), 2 * AA(N11, 1) + 2) = D12
                                IDN(AA(N11, 0), AA(N11, 1)) = True
                            Next N11
                            GoTo 100
                        End If
                        ' If no joint was found and this centre line is itself shorter than AA1,
                        ' it is rebuilt to run between the two neighbour ends. Its first end takes
                        ' whichever neighbour end is nearer to it.
                        xxp = OUTJFDJ3D.Distance2D(Jmgl3(N, 1), Jmgl3(N, 2), Jmgl3(N, 3), Jmgl3(N, 4))
                        If xxp < AA1 Then
                            xxp = OUTJFDJ3D.Distance2D(Jmgl3(N, 1), Jmgl3(N, 2), Jmgl3(AA(1, 0), 2 * AA(1, 1) + 1), Jmgl3(AA(1, 0), 2 * AA(1, 1) + 2))
                            yyp = OUTJFDJ3D.Distance2D(Jmgl3(N, 1), Jmgl3(N, 2), Jmgl3(AA(2, 0), 2 * AA(2, 1) + 1), Jmgl3(AA(2, 0), 2 * AA(2, 1) + 2))
                            If xxp < yyp Then
                                Jmgl3(N, 1) = Jmgl3(AA(1, 0), 2 * AA(1, 1) + 1)
                                Jmgl3(N, 2) = Jmgl3(AA(1, 0), 2 * AA(1, 1) + 2)
                                Jmgl3(N, 3) = Jmgl3(AA(2, 0), 2 * AA(2, 1) + 1)
                                Jmgl3(N, 4) = Jmgl3(AA(2, 0), 2 * AA(2, 1) + 2)
                            Else
                                Jmgl3(N, 3) = Jmgl3(AA(1, 0), 2 * AA(1, 1) + 1)
                                Jmgl3(N, 4) = Jmgl3(AA(1, 0), 2 * AA(1, 1) + 2)
                                Jmgl3(N, 1) = Jmgl3(AA(2, 0), 2 * AA(2, 1) + 1)
                                Jmgl3(N, 2) = Jmgl3(AA(2, 0), 2 * AA(2, 1) + 2)

                            End If
                            IDN(N, k) = True
                            IDN(AA(1, 0), AA(1, 1)) = True
                            IDN(AA(2, 0), AA(2, 1)) = True
                            GoTo 100
                        End If
                        ' Otherwise, a neighbour shorter than AA1 is rebuilt to run between this
                        ' end and the other neighbour's end, oriented by which of its ends is
                        ' nearer.
                        For N2 = 1 To 2
                            xxp = OUTJFDJ3D.Distance2D(Jmgl3(AA(N2, 0), 1), Jmgl3(AA(N2, 0), 2), Jmgl3(AA(N2, 0), 3), _
                                           Jmgl3(AA(N2, 0), 4))
                            If xxp < AA1 Then
                                xxp = OUTJFDJ3D.Distance2D(Jmgl3(AA(N2, 0), 2 * AA(N2, 1) + 1), Jmgl3(AA(N2, 0), 2 * AA(N2, 1) + 2), Jmgl3(N, 2 * k + 1), Jmgl3(N, 2 * k + 2))
                                N11 = 3 - N2
                                yyp = OUTJFDJ3D.Distance2D(Jmgl3(AA(N2, 0), 2 * AA(N2, 1) + 1), Jmgl3(AA(N2, 0), 2 * AA(N2, 1) + 2), Jmgl3(AA(N11, 0), 2 * AA(N11, 1) + 1), Jmgl3(AA(N11, 0), 2 * AA(N11, 1) + 2))
                                If xxp < yyp Then
                                    Jmgl3(AA(N2, 0), 2 * AA(N2, 1) + 1) = Jmgl3(N, 2 * k + 1)
                                    Jmgl3(AA(N2, 0), 2 * AA(N2, 1) + 2) = Jmgl3(N, 2 * k + 2)
                                    Jmgl3(AA(N2, 0), 2 * (1 - AA(N2, 1)) + 1) = Jmgl3(AA(N11, 0), 2 * AA(N11, 1) + 1)
                                    Jmgl3(AA(N2, 0), 2 * (1 - AA(N2, 1)) + 2) = Jmgl3(AA(N11, 0), 2 * AA(N11, 1) + 2)
                                Else
                                    Jmgl3(AA(N2, 0), 2 * (1 - AA(N2, 1)) + 1) = Jmgl3(N, 2 * k + 1)
                                    Jmgl3(AA(N2, 0), 2 * (1 - AA(N2, 1)) + 2) = Jmgl3(N, 2 * k + 2)
                                    Jmgl3(AA(N2, 0), 2 * AA(N2, 1) + 1) = Jmgl3(AA(N11, 0), 2 * AA(N11, 1) + 1)
                                    Jmgl3(AA(N2, 0), 2 * AA(N2, 1) + 2) = Jmgl3(AA(N11, 0), 2 * AA(N11, 1) + 2)
                                End If
                                IDN(N, k) = True
                                IDN(AA(1, 0), AA(1, 1)) = True
                                IDN(AA(2, 0), AA(2, 1)) = True
                                GoTo 100
                            End If
                        Next N2
                    End If
                    ' The remaining cases with two or more neighbours, including two neighbours
                    ' that none of the rules above resolved, move every end to their average.
                    ' Example: ends (0,0), (0.03,0) and (0,0.03) meet at (0.01,0.01).
                    If N12 > 1 Then
                        D11 = Jmgl3(N, 2 * k + 1) : D12 = Jmgl3(N, 2 * k + 2)
                        For N2 = 1 To N12
                            D11 = D11 + Jmgl3(AA(N2, 0), 2 * AA(N2, 1) + 1) : D12 = D12 + Jmgl3(AA(N2, 0), 2 * AA(N2, 1) + 2)
                        Next N2
                        D11 = D11 / (N12 + 1) : D12 = D12 / (N12 + 1)
                        Jmgl3(N, 2 * k + 1) = D11 : Jmgl3(N, 2 * k + 2) = D12
                        IDN(N, k) = True
                        For N2 = 1 To N12
                            Jmgl3(AA(N2, 0), 2 * AA(N2, 1) + 1) = D11
                            Jmgl3(AA(N2, 0), 2 * AA(N2, 1) + 2) = D12
                            IDN(AA(N2, 0), AA(N2, 1)) = True
                        Next N2
                    End If
100:
                End If
            Next k
        Next N

200:
        ' D11 and D12 become the highest and lowest y, and all y values are then shifted so the
        ' lowest is 0. Example: y from -1.2 to 0.3 becomes 0 to 1.5.
        D11 = -100000000.0 : D12 = 100000000.0
        For N = 1 To NN
            For k = 0 To 1
                If D11 < Jmgl3(N, k * 2 + 2) Then D11 = Jmgl3(N, k * 2 + 2)
                If D12 > Jmgl3(N, k * 2 + 2) Then D12 = Jmgl3(N, k * 2 + 2)
            Next k
        Next N
        For N = 1 To NN
            For k = 0 To 1
                Jmgl3(N, 2 * k + 2) = Jmgl3(N, 2 * k + 2) - D12
            Next k
        Next N

        ReDim jmgl1(NN), jmgl2(NN)
        If NN = 1 Then
            jmgl1(1) = 1
        Else

            ' Defines three height bands split at 70% and 30% of the height, with 0.005 margins.
            ' Example: a height of 1.995 gives bounds 2.0, 1.4, 0.6 and -0.005, and the top band
            ' is taken first.
            ReDim sl3(3)
            sl3(0) = D11 - D12 + 0.005F
            sl3(1) = sl3(0) - 0.3 * sl3(0)
            sl3(2) = 0.3 * sl3(0)
            sl3(3) = -0.005F
            ReDim Y120(2 * NN), IDN1(NN)

            N12 = 0 : NY = 0
            For N11 = 0 To 2
                N1 = 0 : NY = 0
                For N = 1 To NN
                    If IDN1(N) = False Then
                        D12 = 0.5 * (Jmgl3(N, 2) + Jmgl3(N, 4))

                        ' A centre line goes to the first band that contains its mid height; IDN1
                        ' stops it from being taken again.
                        If (sl3(N11 + 1) - D12) * (sl3(N11) - D12) <= 0 Then
                            NY = NY + 1 : Y120(NY) = Jmgl3(N, 1) : NY = NY + 1 : Y120(NY) = Jmgl3(N, 3)
                            N1 = N1 + 1 : jmgl2(N1) = N : IDN1(N) = True
                        End If
                    End If
                Next N
                ' Within a band, the end x values are sorted with paixu, and pieces are emitted in
                ' the order of the sorted interval that holds their mid x. IDN3 keeps a piece from
                ' being emitted twice.
                READWRITE3D.paixu(0.005, NY, Y120)
                ReDim IDN3(N1)
                For N = 1 To NY - 1
                    For k = 1 To N1
                        D11 = 0.5 * (Jmgl3(jmgl2(k), 1) + Jmgl3(jmgl2(k), 3))
                        If (Y120(N + 1) - D11) * (Y120(N) - D11) <= 0 And Not IDN3(k) Then
                            N12 = N12 + 1 : jmgl1(N12) = jmgl2(k) : IDN3(k) = True
                        End If
                    Next k
                Next N
            Next N11

        End If

        ' Second shift: heights move so the highest y is 0 and all other y values are negative.
        D12 = -100000000.0
        For N = 1 To NN
            If D12 < Jmgl3(N, 2) Then D12 = Jmgl3(N, 2)
            If D12 < Jmgl3(N, 4) Then D12 = Jmgl3(N, 4)
        Next N

        For N = 1 To NN
            Jmgl3(N, 2) = Jmgl3(N, 2) - D12
            Jmgl3(N, 4) = Jmgl3(N, 4) - D12
        Next N

        ReDim jmgl(3, JBV0)
        For N = 1 To JBV0
            For k = 1 To 3
                jmgl(k, N) = SSC(k, N)
            Next k
        Next N

        ' With dxfsign, the centre lines are appended as a new section after the JBV0 existing
        ' points, JVS gains an entry for it, and the shared row1 is set to the new section count.
        ' JS0 and JBV0 are left as passed.
        If dxfsign Then

            ReDim SSC(3, JBV0 + (2 * NN)), JVD1(JS0 + 1)
            row1 = JS0 + 1
            For N = 1 To JS0
                JVD1(N) = JVS(N)
            Next N
            For N = 1 To JBV0
                For k = 1 To 3
                    SSC(k, N) = jmgl(k, N)
                Next k
            Next N
            N11 = 0
            For N2 = 1 To NN
                N = jmgl1(N2)
                N11 = N11 + 1 : SSC(1, JBV0 + N11) = Jmgl3(N, 1) : SSC(2, JBV0 + N11) = Jmgl3(N, 2) : SSC(3, JBV0 + N11) = Jmgl3(N, 5)
                N11 = N11 + 1 : SSC(1, JBV0 + N11) = Jmgl3(N, 3) : SSC(2, JBV0 + N11) = Jmgl3(N, 4) : SSC(3, JBV0 + N11) = -11
            Next N2
            JVD1(JS0 + 1) = N11
            JVS = JVD1

        Else

            ' Otherwise section JMH is replaced in place. Ji is used as the number of points
            ' before it, and JBV0 is first grown by the expected change N3 = 2*NN - JVS(JMH).
            Ji = READWRITE3D.LeiJi(JMH, JVS)
            N3 = 2 * NN - JVS(JMH) : JBV0 = JBV0 + N3
            If JBV0 < (Ji + (2 * NN)) Then JBV0 = Ji + (2 * NN)
            ReDim SSC(3, JBV0)

            For N = 1 To Ji
                For k = 1 To 3
                    SSC(k, N) = jmgl(k, N)
                Next k
            Next N
            N11 = 0
            For N2 = 1 To NN
                N = jmgl1(N2)
                D1 = OUTJFDJ3D.Distance2D(Jmgl3(N, 1), Jmgl3(N, 2), Jmgl3(N, 3), Jmgl3(N, 4))
                ' Centre lines shorter than 0.001 are skipped, so the actual count N11 can be less
                ' than 2*NN.
                If D1 > 0.001F Then
                    N11 = N11 + 1 : SSC(1, Ji + N11) = Jmgl3(N, 1) : SSC(2, Ji + N11) = Jmgl3(N, 2) : SSC(3, Ji + N11) = Jmgl3(N, 5)
                    N11 = N11 + 1 : SSC(1, Ji + N11) = Jmgl3(N, 3) : SSC(2, Ji + N11) = Jmgl3(N, 4) : SSC(3, Ji + N11) = -11
                End If
            Next N2
            N2 = N11 - JVS(JMH)
            ' JBV0 is corrected by the difference between the actual change N2 and the expected
            ' change N3, and trailing sections are copied from their old columns shifted by N2.
            ' Example: Ji = 10, JVS(JMH) = 4, JBV0 = 20 and NN = 3, with all six points written,
            ' give N3 = N2 = 2 and JBV0 = 22, and old columns 15 to 20 land in 17 to 22.
            JBV0 = JBV0 + N2 - N3
            For N = Ji + N11 + 1 To JBV0
                For k = 1 To 3
                    SSC(k, N) = jmgl(k, N - N2)
                Next k
            Next N
            JVS(JMH) = N11

        End If
        Exit Sub
L2:

        MsgBox("将线段转换为折板截面信息时出错？", MsgBoxStyle.OkCancel, "桥梁参数有限元3D建模模块")

    End Sub


    ''' <summary>
    ''' Loads element and section state from the late-bound ELE_ST into the shared fields used by
    ''' the section builders. SetJFJM, ElementWebS and SectionXLS call it before any other work.
    ''' </summary>
    Public Sub RestoreEle_ST(ByVal ELE_ST)
        JED = ELE_ST.JED
        FJED = ELE_ST.FJED
        JE0 = ELE_ST.JE0
        JE1 = ELE_ST.JE1
        JSCB = ELE_ST.JSCB
        JLB = ELE_ST.JLB
        JS0 = ELE_ST.JS0 : JBV0 = ELE_ST.JBV0 : QMXHXFDSHU = ELE_ST.QMXHXFDSHU : QMXHXFDJU = ELE_ST.QMXHXFDJU
        SHITIDYCC = ELE_ST.SHITIDYCC
        ' Values below 0.005 are treated as unset and replaced by 1, for both SHITIDYCC and
        ' SHITIDYCD.
        If SHITIDYCC < 0.005F Then SHITIDYCC = 1
        SHITIDYCD = ELE_ST.SHITIDYCD
        If SHITIDYCD < 0.005F Then SHITIDYCD = 1
        DAOJIAOCC = ELE_ST.DAOJIAOCC
        JEOR = ELE_ST.JEOR
        FQMXDYXXI = ELE_ST.FQMXDYXXI : LSDYXXI = ELE_ST.LSDYXXI
        JVS = ELE_ST.JVS : QMXHLJM = ELE_ST.QMXHLJM : JLBR = ELE_ST.JLBR
        SSC = ELE_ST.SSC : SXZ = ELE_ST.SXZ : SSCL = ELE_ST.SSCL
        FQMXDYXXD = ELE_ST.FQMXDYXXD
        LSDYXXD = ELE_ST.LSDYXXD

    End Sub

    ''' <summary>
    ''' Builds the section mesh rows for one standalone section from the XIANSHUB lines in
    ''' JiemianTXB. The lines go through AddSectionLine, collinear merging within 0.005 and chamfer
    ''' merging with the shared DAOJIAOCC. SolidEle3D.SectionWeb0(0) then fills end 0 of SXZB, and
    ''' its JMB(0) rows of nine values are copied to SXZBS and counted in JMKS. Returns False when
    ''' SectionWeb0 fails.
    ''' </summary>
    Public Function GetJMSBX(ByRef JMKS As Integer, ByRef SXZBS(,) As Single,
                             ByVal XIANSHUB As Integer,
                             ByVal JiemianTXB(,) As Single) As Boolean
        Dim N, k As Integer
        SolidChange = False
        XIANSHU = XIANSHUB
        JiemianTX = JiemianTXB

        SolidEle3D.AddSectionLine(XIANSHU, JiemianTX)

        READWRITE3D.HeBingGongXian(0.005, XIANSHU, JiemianTX)
        READWRITE3D.HeBingDaoJiao(DAOJIAOCC, XIANSHU, JiemianTX)
        ReDim SXZB(0, XIANSHU, 8)

        If SolidEle3D.SectionWeb0(0) = False Then Exit Function

        ReDim SXZBS(SolidEle3D.JMB(0), 8)
        JMKS = SolidEle3D.JMB(0)
        For N = 1 To SolidEle3D.JMB(0)
            For k = 0 To 8
                SXZBS(N, k) = SXZB(0, N, k)
            Next k
        Next N
        GetJMSBX = True

    End Function

    ''' <summary>
    ''' Rebuilds the section lines of element i as closed cells between webs. Webs are the steep
    ''' lines that cross a probe level near Y1. For each gap between neighbouring webs that no line
    ''' spans, the lines of the two bounding webs are chained and the cell is closed with one line
    ''' at Y0 and one at Y1. JiemianTX receives the new lines and XIANSHUB their count. Returns
    ''' False when QMXHXFDSHU is below 2, when fewer than three web crossings are found, or on any
    ''' error.
    ''' </summary>
    Public Function SetJFJM(ByVal i As Integer, ByRef Y0 As Single, ByRef Y1 As Single, ByRef XIANSHUB As Integer, ByRef JiemianTX(,) As Single, ByVal ELE_ST As Object) As Boolean
        Dim JiemianTX2(,) As Single
        Dim N1, N2, N3, N4, N5, N6, N7, NK, JB As Integer
        Dim XZZD(80) As Single, XZZD0(80) As Single, yzzD(18) As Single
        Dim IDX(80) As Integer
        Dim JiaoDianIDN() As Boolean
        Dim Zc, XL As Single
        Dim XIANSHU2 As Integer

        On Error GoTo L100
        RestoreEle_ST(ELE_ST)
        If QMXHXFDSHU < 2 Then Exit Function

        SetJFJM = False

        READWRITE3D.drawHDM(0, JEOR(i, 3), 0)
        ' The line count comes from XIANSHU after drawHDM for section JEOR(i,3). The first
        ' XIANSHU2 rows of the passed JiemianTX are copied to JiemianTX2 because JiemianTX is
        ' rewritten below.
        XIANSHU2 = XIANSHU
        ReDim JiaoDianIDN(XIANSHU), JiemianTX2(XIANSHU2, 4)

        For N5 = 1 To XIANSHU2
            For N3 = 1 To 4
                JiemianTX2(N5, N3) = JiemianTX(N5, N3)
            Next N3
        Next N5
        Zc = SXZ(i, 4) - SXZ(i, 3)
        ' Y1 is raised to at least SXZ(i,4) - SXZ(i,3), and Y0 is capped at 0; both are ByRef, so
        ' the caller sees the adjusted values. The probe level Zc lies 90% of the way from Y0 to
        ' Y1: Y0 = -2 and Y1 = 0 give Zc = -0.2.
        If Y1 < Zc Then Y1 = Zc
        If Y0 > 0 Then Y0 = 0
        Zc = 0.9 * Y1 + 0.1 * Y0
        N2 = 0
        For N5 = 1 To XIANSHU2
            ' Web lines cross Zc and are taller than they are wide; each one's x is extrapolated
            ' to height Y1. Example: a line from (1,0) to (2,-2) with Y1 = -1 gives x = 1 + 1 *
            ' (-1 - 0) / (-2) = 1.5. XZZD0 keeps the unsorted values so that a sorted x can be
            ' mapped back to its line through IDX.
            If (JiemianTX2(N5, 2) - Zc) * (JiemianTX2(N5, 4) - Zc) <= 0 And Math.Abs(JiemianTX2(N5, 4) - JiemianTX2(N5, 2)) > Math.Abs(JiemianTX2(N5, 1) - JiemianTX2(N5, 3)) Then
                N2 = N2 + 1
                IDX(N2) = N5
                XZZD(N2) = JiemianTX2(N5, 1) + (JiemianTX2(N5, 3) - JiemianTX2(N5, 1)) * (Y1 - JiemianTX(N5, 2)) / (JiemianTX2(N5, 4) - JiemianTX2(N5, 2))
                XZZD0(N2) = XZZD(N2)
            End If
        Next N5
        READWRITE3D.paixu(0.005, N2, XZZD)
        If N2 < 3 Then Exit Function

        XIANSHU = 0 : JB = 0
        ' Crossings are taken in pairs 2-3, 4-5 and so on, skipping the first and the last. Each
        ' pair bounds a gap whose middle x, Zc, is tested for spanning lines.
        For N3 = 2 To N2 - 2 Step 2
            Zc = 0.5 * (XZZD(N3) + XZZD(N3 + 1))
            N4 = 0
            For N5 = 1 To XIANSHU2
                If (JiemianTX2(N5, 1) - Zc) * (JiemianTX2(N5, 3) - Zc) <= 0 Then
                    N4 = N4 + 1
                    If Math.Abs(JiemianTX2(N5, 1) - Zc) < Math.Abs(JiemianTX2(N5, 3) - Zc) Then
                        yzzD(N4) = JiemianTX2(N5, 2)
                    Else
                        yzzD(N4) = JiemianTX2(N5, 4)
                    End If
                End If
            Next N5
            READWRITE3D.paixu(0.005, N4, yzzD)
            ' Only a gap that no line spans in x is closed; N1 and N7 are the web lines at its two
            ' sides. Zc and XL become an x window reaching 40% of the way toward the next
            ' crossings outside the gap, which limits where chained lines may end.
            If N4 = 0 Then
                For N5 = 1 To N2
                    If Math.Abs(XZZD0(N5) - XZZD(N3)) < 0.005F Then N1 = IDX(N5)
                    If Math.Abs(XZZD0(N5) - XZZD(N3 + 1)) < 0.005F Then N7 = IDX(N5)
                Next N5
                N6 = N1
                Zc = 0.4 * XZZD(N3 - 1) + 0.6 * XZZD(N3)
                XL = 0.4 * XZZD(N3 + 2) + 0.6 * XZZD(N3 + 1)
100:
                XIANSHU = XIANSHU + 1
                For NK = 1 To 4
                    JiemianTX(XIANSHU, NK) = JiemianTX2(N1, NK)
                Next NK
                ' ExChangeJiemianTX is applied when the copied line's first y is greater than its
                ' second.
                If JiemianTX(XIANSHU, 2) > JiemianTX(XIANSHU, 4) Then READWRITE3D.ExChangeJiemianTX(XIANSHU, JiemianTX)
                JiaoDianIDN(N1) = True
110:
                For N5 = 1 To XIANSHU2
                    If JiaoDianIDN(N5) = False Then
                        For NK = 1 To 3 Step 2
                            ' A free line joins the chain when one of its ends matches the chain
                            ' end within 0.005 in x and y and its other end's x lies strictly
                            ' inside the window. It is copied with the matching end first.
                            If Math.Abs(JiemianTX2(N5, NK) - JiemianTX(XIANSHU, 3)) <= 0.005F And (JiemianTX2(N5, 4 - NK) - Zc) * (JiemianTX2(N5, 4 - NK) - XL) < 0 And Math.Abs(JiemianTX2(N5, NK + 1) - JiemianTX(XIANSHU, 4)) < 0.005F Then
                                XIANSHU = XIANSHU + 1
                                JiemianTX(XIANSHU, 1) = JiemianTX2(N5, NK)
                                JiemianTX(XIANSHU, 2) = JiemianTX2(N5, NK + 1)
                                JiemianTX(XIANSHU, 3) = JiemianTX2(N5, 4 - NK)
                                JiemianTX(XIANSHU, 4) = JiemianTX2(N5, 5 - NK)
                                JiaoDianIDN(N5) = True
                                ' Once the chain end passes Y0 - 0.005, the first web is done. The
                                ' second web chain then starts from N7, with N6 holding the first
                                ' chain's last line, and when that chain also finishes, control
                                ' goes to 200.
                                If JiemianTX(XIANSHU, 4) > Y0 - 0.005F Then
                                    If N1 = N7 Then GoTo 200
                                    N1 = N7 : N6 = XIANSHU : GoTo 100
                                Else
                                    GoTo 110
                                End If
                            End If
                        Next NK
                    End If
                Next N5
200:
                ' If chaining ran out before reaching Y0 (N1 still differs from N7), the closing
                ' lines are made by interpolating lines N6 and N7 at Y0 and the first lines at Y1,
                ' and web line N7 is appended.
                If N1 <> N7 Then
                    N5 = N6
                    N4 = XIANSHU + 1
                    JiemianTX(N4, 1) = JiemianTX2(N5, 3) + (JiemianTX2(N5, 1) - JiemianTX2(N5, 3)) * (Y0 - JiemianTX2(N5, 4)) / (JiemianTX2(N5, 2) - JiemianTX2(N5, 4))
                    JiemianTX(N4, 2) = Y0
                    JB = N1 - 1 : N6 = N7 - 1
                    N5 = N7
                    JiemianTX(N4, 3) = JiemianTX2(N5, 3) + (JiemianTX2(N5, 1) - JiemianTX2(N5, 3)) * (Y0 - JiemianTX2(N5, 4)) / (JiemianTX2(N5, 2) - JiemianTX2(N5, 4))
                    JiemianTX(N4, 4) = Y0
                    N5 = JB + 1
                    N4 = XIANSHU + 2
                    JiemianTX(N4, 1) = JiemianTX2(N5, 1) + (JiemianTX2(N5, 3) - JiemianTX2(N5, 1)) * (Y1 - JiemianTX2(N5, 2)) / (JiemianTX2(N5, 4) - JiemianTX2(N5, 2))
                    JiemianTX(N4, 2) = Y1
                    N5 = N6 + 1
                    JiemianTX(N4, 3) = JiemianTX2(N5, 1) + (JiemianTX2(N5, 3) - JiemianTX2(N5, 1)) * (Y1 - JiemianTX2(N5, 2)) / (JiemianTX2(N5, 4) - JiemianTX2(N5, 2))
                    JiemianTX(N4, 4) = Y1
                    XIANSHU = XIANSHU + 2
                    XIANSHU = XIANSHU + 1
                    For NK = 1 To 4
                        JiemianTX(XIANSHU, NK) = JiemianTX2(N7, NK)
                    Next NK
                    If JiemianTX(XIANSHU, 2) > JiemianTX(XIANSHU, 4) Then READWRITE3D.ExChangeJiemianTX(XIANSHU, JiemianTX)
                Else
                    ' Normal case: the last line of each chain is trimmed to Y0 and the first line
                    ' of each chain (JB + 1 and N6 + 1) to Y1. Two closing lines, one joining the
                    ' Y0 ends and one joining the Y1 ends, then close the cell.
                    N5 = N6
                    JiemianTX(N5, 3) = JiemianTX(N5, 3) + (JiemianTX(N5, 1) - JiemianTX(N5, 3)) * (Y0 - JiemianTX(N5, 4)) / (JiemianTX(N5, 2) - JiemianTX(N5, 4))
                    JiemianTX(N5, 4) = Y0
                    JiemianTX(XIANSHU + 1, 1) = JiemianTX(N5, 3)
                    JiemianTX(XIANSHU + 1, 2) = JiemianTX(N5, 4)
                    N5 = XIANSHU
                    JiemianTX(N5, 3) = JiemianTX(N5, 3) + (JiemianTX(N5, 1) - JiemianTX(N5, 3)) * (Y0 - JiemianTX(N5, 4)) / (JiemianTX(N5, 2) - JiemianTX(N5, 4))
                    JiemianTX(N5, 4) = Y0
                    JiemianTX(XIANSHU + 1, 3) = JiemianTX(N5, 3)
                    JiemianTX(XIANSHU + 1, 4) = JiemianTX(N5, 4)
                    N5 = JB + 1
                    JiemianTX(N5, 1) = JiemianTX(N5, 1) + (JiemianTX(N5, 3) - JiemianTX(N5, 1)) * (Y1 - JiemianTX(N5, 2)) / (JiemianTX(N5, 4) - JiemianTX(N5, 2))
                    JiemianTX(N5, 2) = Y1

                    JiemianTX(XIANSHU + 2, 1) = JiemianTX(N5, 1)
                    JiemianTX(XIANSHU + 2, 2) = JiemianTX(N5, 2)
                    N5 = N6 + 1
                    JiemianTX(N5, 1) = JiemianTX(N5, 1) + (JiemianTX(N5, 3) - JiemianTX(N5, 1)) * (Y1 - JiemianTX(N5, 2)) / (JiemianTX(N5, 4) - JiemianTX(N5, 2))
                    JiemianTX(N5, 2) = Y1
                    JiemianTX(XIANSHU + 2, 3) = JiemianTX(N5, 1)
                    JiemianTX(XIANSHU + 2, 4) = JiemianTX(N5, 2)
                    XIANSHU = XIANSHU + 2
                End If
            End If
            ' JB marks the last line written, so the next cell's first chain line is JB + 1.
            JB = XIANSHU
        Next N3
        XIANSHUB = XIANSHU
        SetJFJM = True
        Exit Function
L100:

    End Function


    ''' <summary>
    ''' Builds the mesh rows of both end sections of element NE into SXZBS, with JMKS holding the
    ''' row count of each end. An element past JED whose two nodes coincide, in solid mode, is
    ''' handled by SetHenggebanWeb alone. Otherwise both end sections are drawn and meshed; in solid
    ''' mode they are refined by SectionWeb2. When SectZH_YN is set for an element numbered up to
    ''' JED, extra rows from SectionXL and from attached extra elements are appended. Because of On
    ''' Error Resume Next, a failing statement is skipped and the method continues.
    ''' </summary>
    Public Function ElementWebS(ByVal JDYSYNKZ As Boolean, ByVal SectZH_YN As Boolean, ByVal SolidChangeS As Boolean, ByVal DAOJIAOCCB As Single, ByVal NE As Integer, ByRef JMKS() As Integer, ByRef SXZBS(,,) As Single, ByVal ELE_ST As Object) As Boolean
        Dim xa As Single
        Dim NSMY As Integer, NSky As Integer
        Dim JiemianTX3(0, 0) As Single
        Dim i, N, i2, k, q As Integer
        On Error Resume Next
        RestoreEle_ST(ELE_ST)
        JDYSYN = JDYSYNKZ
        ElementWebS = False
        DAOJIAOCC = DAOJIAOCCB
        If JIAMI() = False Then Exit Function
        SolidChange = SolidChangeS
        If JEOR(NE, 1) = JEOR(NE, 2) And NE > JED And SolidChange = True Then
            SolidEle3D.NENJ(NE, NSMY, NSky)
            If NSMY > 0 Then SolidEle3D.SetHenggebanWeb(NE, NSMY, NSky)
            ElementWebS = True
            GoTo 100
        End If

        If SolidEle3D.ElementWeb0(NE) = False Then Exit Function
        ' The lines from this first drawHDM call are kept in JiemianTX3 so they can be put back
        ' into JiemianTX after the second drawHDM call for the other end.
        READWRITE3D.drawHDM(Nmax, row1, col1)
        N = XIANSHU
        ReDim JiemianTX3(N, 4)

        For i = 1 To N
            For i2 = 1 To 4
                JiemianTX3(i, i2) = JiemianTX(i, i2)
            Next i2
        Next i
        ReDim SXZB(1, 5000, 8)
        If SolidEle3D.SectionWeb0(0) = False Then Exit Function
        If SolidEle3D.SectionWeb_SJX(0, NE) = False Then Exit Function
        READWRITE3D.drawHDM(Qmax, row2, col2)
        If SolidEle3D.SectionWeb0(1) = False Then Exit Function
        If SolidEle3D.SectionWeb_SJX(1, NE) = False Then Exit Function
        ' Both ends must have the same number of coarse quadrilateral rows or the mesh cannot be
        ' divided. On a mismatch, a message is shown, the rows are still copied out at 100, and
        ' the method returns True.
        If SolidEle3D.JMK(0) <> SolidEle3D.JMK(1) Then
            MsgBox(NE & " 单元 i,j 端截面顶板四边形粗网格数(" & SolidEle3D.JMK(0) & ":" & SolidEle3D.JMK(1) & ")不匹配无法网格划分,请调整截面数据 !", MsgBoxStyle.OkOnly, "桥梁参数有限元3D建模模块")
            GoTo 100
        End If
        If SolidChange = True Then
            If SolidEle3D.SectionWeb2(NE) = False Then Exit Function
            If SolidEle3D.JMK(0) <> SolidEle3D.JMK(1) Then
                MsgBox(NE & " 单元 i,j 端截面顶板四边形系网格数(" & SolidEle3D.JMK(0) & ":" & SolidEle3D.JMK(1) & ")不匹配无法网格划分,请调整截面数据 !", MsgBoxStyle.OkOnly, "桥梁参数有限元3D建模模块")
                GoTo 100
            End If
            If SectZH_YN = True And NE <= JED Then
                NSky = SolidEle3D.JMK(0)
                ReDim SXZBS(1, 5000, 8)
                ' A nonzero QMXHLJM(NE,0) adds SectionXL rows in these steps. The end-0 lines are
                ' restored and both ends are saved in SXZBS. SectionXL rebuilds SXZB end 0, and
                ' those rows are appended after the NSky saved rows. Both JMK counts are set to
                ' the total and SXZB is refilled from SXZBS. If SectionXL fails, the appending is
                ' skipped.
                If Math.Abs(QMXHLJM(NE, 0)) > 0 Then
                    XIANSHU = N
                    ReDim JiemianTX(XIANSHU, 4)
                    For i = 1 To N
                        For i2 = 1 To 4
                            JiemianTX(i, i2) = JiemianTX3(i, i2)
                        Next i2
                    Next i
                    For i2 = 0 To 1
                        For i = 1 To SolidEle3D.JMK(0)
                            For q = 0 To 8
                                SXZBS(i2, i, q) = SXZB(i2, i, q)
                            Next q
                        Next i
                    Next i2
                    If SolidEle3D.SectionXL(NE, xa) = False Then GoTo 10
                    For i = 1 To SolidEle3D.JMK(0)
                        For q = 0 To 8
                            SXZBS(0, NSky + i, q) = SXZB(0, i, q)
                        Next q
                    Next i
                    SolidEle3D.JMK(0) = NSky + SolidEle3D.JMK(0)
                    SolidEle3D.JMK(1) = SolidEle3D.JMK(0)
                    For i2 = 0 To 1
                        For i = 1 To SolidEle3D.JMK(0)
                            For q = 0 To 8
                                SXZB(i2, i, q) = SXZBS(i2, i, q)
                            Next q
                        Next i
                    Next i2
                End If
10:
                For NSMY = JED + 1 To JED + FJED
                    ' An extra element whose two nodes are equal and sit on one of NE's nodes adds
                    ' SetHenggebanWeb rows to that end only. Index i-1 is 0 for NE's first node
                    ' and 1 for its second.
                    If JEOR(NSMY, 1) = JEOR(NSMY, 2) Then
                        For i = 1 To 2
                            If JEOR(NE, i) = JEOR(NSMY, 1) Then
                                NSky = SolidEle3D.JMK(i - 1)
                                For i2 = 0 To 1
                                    For k = 1 To SolidEle3D.JMK(0)
                                        For q = 0 To 8
                                            SXZBS(i2, k, q) = SXZB(i2, k, q)
                                        Next q
                                    Next k
                                Next i2
                                SolidEle3D.SetHenggebanWeb(NSMY, NE, i)
                                For k = 1 To SolidEle3D.JMK(i - 1)
                                    For q = 0 To 8
                                        SXZBS(i - 1, NSky + k, q) = SXZB(i - 1, k, q)
                                    Next q
                                Next k
                                SolidEle3D.JMK(i - 1) = NSky + SolidEle3D.JMK(i - 1)

                                For i2 = 0 To 1
                                    For k = 1 To SolidEle3D.JMK(i2)
                                        For q = 0 To 8
                                            SXZB(i2, k, q) = SXZBS(i2, k, q)
                                        Next q
                                    Next k
                                Next i2
                            End If
                        Next i
                    Else
                        ' An extra element spanning the same two consecutive nodes as NE, both
                        ' numbered below JED + 2 and with a positive JEOR(NSMY,0), has its own web
                        ' meshed by ElementWeb and appended to both ends. Odd columns are copied
                        ' unchanged, and even columns are shifted by xa, the difference between
                        ' the two SXZ(…,3) values. Example: 1.2 and 1.0 give xa = 0.2.
                        If JEOR(NSMY, 1) < JED + 2 And JEOR(NSMY, 2) < JED + 2 And JEOR(NSMY, 2) - JEOR(NSMY, 1) = 1 And JEOR(NSMY, 0) > 0 Then
                            If JEOR(NE, 1) = JEOR(NSMY, 1) And JEOR(NE, 2) = JEOR(NSMY, 2) Then
                                NSky = SolidEle3D.JMK(0)
                                For i2 = 0 To 1
                                    For k = 1 To SolidEle3D.JMK(0)
                                        For q = 0 To 8
                                            SXZBS(i2, k, q) = SXZB(i2, k, q)
                                        Next q
                                    Next k
                                Next i2
                                If SolidEle3D.ElementWeb(NSMY) = False Then Exit Function
                                xa = SXZ(NSMY, 3) - SXZ(NE, 3)
                                For i2 = 0 To 1
                                    For k = 1 To SolidEle3D.JMK(0)
                                        For q = 1 To 7 Step 2
                                            SXZBS(i2, NSky + k, q) = SXZB(i2, k, q)
                                            SXZBS(i2, NSky + k, q + 1) = SXZB(i2, k, q + 1) + xa
                                        Next q
                                    Next k
                                Next i2
                                SolidEle3D.JMK(0) = NSky + SolidEle3D.JMK(0)
                                SolidEle3D.JMK(1) = SolidEle3D.JMK(0)
                                For i2 = 0 To 1
                                    For k = 1 To SolidEle3D.JMK(0)
                                        For q = 0 To 8
                                            SXZB(i2, k, q) = SXZBS(i2, k, q)
                                        Next q
                                    Next k
                                Next i2
                            End If
                        End If
                    End If
                Next NSMY
            End If
        End If

100:
        ' SXZBS is sized to the larger of the two end counts so both ends fit.
        If SolidEle3D.JMK(0) > SolidEle3D.JMK(1) Then
            NSky = SolidEle3D.JMK(0)
        Else
            NSky = SolidEle3D.JMK(1)
        End If
        ReDim SXZBS(1, NSky, 8)
        JMKS = SolidEle3D.JMK
        For i2 = 0 To 1
            For i = 1 To SolidEle3D.JMK(i2)
                For q = 0 To 8
                    SXZBS(i2, i, q) = SXZB(i2, i, q)
                Next q
            Next i
        Next i2
        ElementWebS = True
    End Function

    ''' <summary>
    ''' Restores element state, then meshes the SectionXL rows of element NE into end 0 of SXZBS;
    ''' JMKS gets the JMK array. Any error, or a failed SectionXL, returns False.
    ''' </summary>
    Public Function SectionXLS(ByVal SolidChangeS As Boolean, ByVal NE As Integer, ByRef JMKS() As Integer, ByRef SXZBS(,,) As Single, ByVal ELE_ST As Object) As Boolean
        Dim i, i2 As Integer
        On Error GoTo L100
        SolidChange = SolidChangeS
        RestoreEle_ST(ELE_ST)
        ReDim SXZB(1, 5000, 8)
        Dim Dx As Single
        If SolidEle3D.SectionXL(NE, Dx) = False Then Exit Function

        ReDim SXZBS(0, SolidEle3D.JMK(0), 8)
        JMKS = SolidEle3D.JMK
        For i = 1 To SolidEle3D.JMK(0)
            For i2 = 0 To 8
                SXZBS(0, i, i2) = SXZB(0, i, i2)
            Next i2
        Next i
        SectionXLS = True
        Exit Function
L100:
    End Function

    ''' <summary>
    ''' Authorization check that many public methods call first. It also sets the shared File_Path
    ''' to the user's Pictures folder, which OpenSAVEBAK depends on. Settings are read from the
    ''' Compatibility section of a file in that folder through READWRITE3D.GetPrivateFileString.
    ''' </summary>
    Public Function JIAMI() As Boolean
        On Error GoTo L3
        Dim strFile2, File_FS_tx2 As String
        Dim YMD As Integer
        JIAMI = False
        File_Path = My.Computer.FileSystem.SpecialDirectories.MyPictures

        File_FS_tx2 = File_Path & "\ElmeBex.bmp"

        strFile2 = READWRITE3D.GetPrivateFileString("Compatibility", "BLTID", File_FS_tx2)
        ' A BLTID value containing the fixed marker is accepted at once and skips the remaining
        ' checks.
        If InStr(strFile2, "29") > 0 Then
            JIAMI = True
            Exit Function
        End If

        strFile2 = READWRITE3D.GetPrivateFileString("Compatibility", "File1", File_FS_tx2)
        ' Otherwise File1 must hold at least three characters, WINHR_ALTAVEL must read as 1, and
        ' WINHR_Cur must equal File_Path followed by a backslash. Any mismatch, or CInt failing on
        ' non-numeric text, leads to the refusal message at L3 and a False result.
        If Len(strFile2) < 3 Then GoTo L3
        strFile2 = READWRITE3D.GetPrivateFileString("Compatibility", "WINHR_ALTAVEL", File_FS_tx2)
        If CInt(strFile2) <> 1 Then GoTo L3
        strFile2 = READWRITE3D.GetPrivateFileString("Compatibility", "WINHR_Cur", File_FS_tx2)

        If strFile2 <> File_Path & "\" Then GoTo L3
        YMD = CInt(READWRITE3D.GetPrivateFileString("Compatibility", "WINHR_Time0", File_FS_tx2))
        ' When the stored WINHR_Time0 value exceeds the fixed limit, only a message is shown; the
        ' method still returns True.
        If YMD > 24222 Then
            MsgBox("软件三维建模模块过期不能使用，请与开发商联系(QQ123456789)！", MsgBoxStyle.OkCancel, "控制参数转换有限元模型模块")
        End If

        JIAMI = True
        Exit Function
L3:
        MsgBox("软件三维建模模块未经授权不能使用，请与开发着联系获取授权！", MsgBoxStyle.OkCancel, "桥梁参数有限元3D建模模块")
    End Function
End Class
