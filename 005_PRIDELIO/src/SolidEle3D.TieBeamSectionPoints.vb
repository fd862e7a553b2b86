' Builds eight-value outline rows for a cross-section made of straight elements, where each SXZBZ
' row holds two endpoints in columns 1 to 4. SectionXLZB first traces the left and right wall
' polylines up from the lowest level and collects edge points at heights YX and YS. It then walks
' rightward from wall to wall: ZFBZB traces each next wall, and SectionXL4 writes rows for the gap
' between two walls into LunkuoZ. The collected rows go into SXZB(0, …) with their count in JMK(0)
' before SectionWeb_SJX is called. ZBDCF and SectionXLZB2 are standalone routines that add points
' to a point list in place.
Option Explicit On
Imports Microsoft.VisualBasic
Imports System
Imports System.Math


Partial Module SolidEle3D
    '------------------------------
    '形成折板和腹板扩展单元四边形
    '------------------------------
    Public Function SectionXLZB(ByVal NE As Integer, ByVal JMKZ As Integer, _
             ByVal SXZBZ(,) As Single, ByVal YS As Single, ByVal YX As Single) As Boolean
        '求截面外形轮廓线
        Dim IK4, IPD, M, JD, SC2 As Integer, ANG As Single
        Dim S1, S2, S3 As Single, i, j, IK8 As Integer
        Dim NK0, NK1, NS1, NS2, NS3, IK1, IK2, IK3 As Integer
        ' NowLst holds the indices of elements already placed in the current wall chain, with slot
        ' 0 holding the candidate picked during a scan; a chain longer than 100 elements raises an
        ' index error that lands in Err2. SXlunk gathers the rows from every accepted SectionXL4
        ' pass, up to 5000.
        Dim NowLst(100) As Integer, SXlunk(5000, 8) As Single
        ' Any runtime error, including array overruns in the walks below, jumps to Err2, which
        ' shows the message and returns the False set next.
        On Error GoTo Err2
        SectionXLZB = False
        Dim iMAx As Single
        Dim Ymax As Single, CSXYZ As Single
        Dim iMin As Single, JDS As Single, JDS2 As Single
        Dim Ymin As Single, AngOut As Single
        Dim No1112 As Boolean
        ' Working point lists start at index 1 and are sized by JMKZ: QYSChi/ChaJian and
        ' QYSChi2/ChaJian2 hold the left and right wall chains, SeXiangYZB/NowLst2 the low-side
        ' points and Sxlbn/Sxlbn2 the high-side points. JIAOSX1 to JIAOSX6 serve as the edges and
        ' current wall.
        Dim SeXiangYZB(JMKZ), NowLst2(JMKZ), Sxlbn(JMKZ), Sxlbn2(JMKZ) As Single
        Dim QYSChi2(JMKZ), ChaJian2(JMKZ), QYSChi(JMKZ), ChaJian(JMKZ) As Single
        Dim JIAOSX3(JMKZ), JIAOSX4(JMKZ), JIAOSX1(JMKZ), JIAOSX2(JMKZ) As Single
        Dim SxlunkuoZB(JMKZ), CiPX(JMKZ), JIAOSX5(JMKZ), JIAOSX6(JMKZ) As Single
        Dim LunkuoZ(5000, 8) As Single '腹板宽度段内轮廓
        '-----------------
        Ymax = -100000000
        iMin = 100000000
        Ymin = 0
        ' Ymax and ANG record the highest endpoint y and its x, iMin the lowest endpoint y, and
        ' Ymin the largest column-0 value.
        For i = 1 To JMKZ   '求翼缘Y坐标最大值
            For j = 2 To 4 Step 2
                If Ymax < SXZBZ(i, j) Then Ymax = SXZBZ(i, j) : ANG = SXZBZ(i, j - 1)
                If iMin > SXZBZ(i, j) Then iMin = SXZBZ(i, j)
            Next j
            If Ymin < SXZBZ(i, 0) Then Ymin = SXZBZ(i, 0)
        Next i
        ' Ymin becomes the matching tolerance and iMAx a probe level one tolerance above the
        ' lowest point; for example, lowest y 0 and largest column-0 value 0.2 give Ymin 0.205 and
        ' iMAx 0.205.
        Ymin = Ymin + 0.005F
        iMAx = iMin + Ymin
        JDS = 100000000
        ' Among elements whose y-span brackets iMAx (the two offsets have a product of 0 or less),
        ' the one with the smallest mid x seeds the left wall; this scan includes row 0, and M
        ' stays 0 if nothing qualifies.
        For i = 0 To JMKZ
            If (SXZBZ(i, 2) - iMAx) * (SXZBZ(i, 4) - iMAx) <= 0 Then
                CSXYZ = 0.5 * (SXZBZ(i, 1) + SXZBZ(i, 3))
                If JDS > CSXYZ Then JDS = CSXYZ : M = i
            End If
        Next i
        ' The lower endpoint is stored first, so the chain grows upward from point 2.
        If SXZBZ(M, 2) < SXZBZ(M, 4) Then

            QYSChi(1) = SXZBZ(M, 1) : ChaJian(1) = SXZBZ(M, 2)
            QYSChi(2) = SXZBZ(M, 3) : ChaJian(2) = SXZBZ(M, 4)
        Else
            QYSChi(1) = SXZBZ(M, 3) : ChaJian(1) = SXZBZ(M, 4)
            QYSChi(2) = SXZBZ(M, 1) : ChaJian(2) = SXZBZ(M, 2)
        End If
        ' NS1 counts chain points and NS2 counts visited elements.
        NS1 = 2 : NS2 = 1 : NowLst(NS2) = M
        Do   '开始搜索平面内连接与指定单元连接的单元
10:         No1112 = False
            ' Each pass extends the chain from its last point. An unvisited element qualifies when
            ' one of its endpoints is within Ymin of that point in both x and y and its |dy|
            ' exceeds a tenth of its |dx|; its other endpoint becomes the candidate next point.
            For i = 1 To JMKZ  '使一编号单元
                For IPD = 1 To NS2
                    If i = NowLst(IPD) Then GoTo NEXTi1
                Next IPD
                For j = 1 To 3 Step 2
                    If Abs(SXZBZ(i, j) - QYSChi(NS1)) < Ymin And _
                    Abs(SXZBZ(i, j + 1) - ChaJian(NS1)) < Ymin And _
            0.1 * Abs(SXZBZ(i, 1) - SXZBZ(i, 3)) < Abs(SXZBZ(i, 2) - SXZBZ(i, 4)) Then '任一单元角点相连 '具有平面内连接关系
                        ' When several elements qualify, the one whose direction from the current
                        ' point is closest to the direction of the previous chain segment replaces
                        ' the earlier candidate, and NowLst(0) follows the winner.
                        If No1112 = True Then  '形成多支一出
                            S1 = Angle_p1_p2(QYSChi(NS1 - 1), ChaJian(NS1 - 1), QYSChi(NS1), ChaJian(NS1))
                            S2 = Angle_p1_p2(QYSChi(NS1), ChaJian(NS1), QYSChi(NS1 + 1), ChaJian(NS1 + 1))
                            S3 = Angle_p1_p2(QYSChi(NS1), ChaJian(NS1), SXZBZ(i, 4 - j), SXZBZ(i, 5 - j))
                            If Abs(S3 - S1) < Abs(S2 - S1) Then QYSChi(NS1 + 1) = SXZBZ(i, 4 - j) : ChaJian(NS1 + 1) = SXZBZ(i, 5 - j) : NowLst(0) = i
                        Else
                            QYSChi(NS1 + 1) = SXZBZ(i, 4 - j)   '下一点坐标
                            ChaJian(NS1 + 1) = SXZBZ(i, 5 - j)
                            No1112 = True : NowLst(0) = i : End If
                    End If
                Next
NEXTi1:
15:
            Next i
            ' The walk ends when no element attaches; otherwise the winner's far endpoint stays in
            ' the chain and the element is marked visited.
            If No1112 = False Then Exit Do '没有单元相连
            NS1 = NS1 + 1 : NS2 = NS2 + 1 : NowLst(NS2) = NowLst(0)
        Loop
        '下翼缘上部
        JDS2 = -100000000
        For i = 0 To JMKZ
            If (SXZBZ(i, 2) - iMAx) * (SXZBZ(i, 4) - iMAx) <= 0 Then
                CSXYZ = 0.5 * (SXZBZ(i, 1) + SXZBZ(i, 3))
                If JDS2 < CSXYZ Then JDS2 = CSXYZ : JD = i
            End If
        Next i
        If SXZBZ(JD, 2) < SXZBZ(JD, 4) Then
            QYSChi2(1) = SXZBZ(JD, 1) : ChaJian2(1) = SXZBZ(JD, 2)
            QYSChi2(2) = SXZBZ(JD, 3) : ChaJian2(2) = SXZBZ(JD, 4)
        Else
            QYSChi2(1) = SXZBZ(JD, 3) : ChaJian2(1) = SXZBZ(JD, 4)
            QYSChi2(2) = SXZBZ(JD, 1) : ChaJian2(2) = SXZBZ(JD, 2)
        End If
        NS3 = 2 : NS2 = 1 : NowLst(NS2) = JD
        Do   '开始搜索平面内连接与指定单元连接的单元
20:         No1112 = False
            For i = 1 To JMKZ  '使一编号单元
                For IPD = 1 To NS2
                    If i = NowLst(IPD) Then GoTo NEXTi2
                Next IPD
                For j = 1 To 3 Step 2
                    If Abs(SXZBZ(i, j) - QYSChi2(NS3)) < Ymin And Abs(SXZBZ(i, j + 1) - ChaJian2(NS3)) < Ymin And _
                0.1 * Abs(SXZBZ(i, 1) - SXZBZ(i, 3)) < Abs(SXZBZ(i, 2) - SXZBZ(i, 4)) Then '任一单元角点相连 '具有平面内连接关系
                        If No1112 = True Then  '形成多支一出
                            S1 = Angle_p1_p2(QYSChi2(NS3 - 1), ChaJian2(NS3 - 1), QYSChi2(NS3), ChaJian2(NS3))
                            S2 = Angle_p1_p2(QYSChi2(NS3), ChaJian2(NS3), QYSChi2(NS3 + 1), ChaJian2(NS3 + 1))
                            S3 = Angle_p1_p2(QYSChi2(NS3), ChaJian2(NS3), SXZBZ(i, 4 - j), SXZBZ(i, 5 - j))
                            If Abs(S3 - S1) < Abs(S2 - S1) Then QYSChi2(NS3 + 1) = SXZBZ(i, 4 - j) : ChaJian2(NS3 + 1) = SXZBZ(i, 5 - j) : NowLst(0) = i
                        Else
                            QYSChi2(NS3 + 1) = SXZBZ(i, 4 - j)   '下一点坐标
                            ChaJian2(NS3 + 1) = SXZBZ(i, 5 - j)
                            No1112 = True : NowLst(0) = i
                        End If
                    End If
                Next j
NEXTi2:
25:
            Next i
            If No1112 = False Then Exit Do '没有单元相连
            NS3 = NS3 + 1 : NS2 = NS2 + 1 : NowLst(NS2) = NowLst(0)
        Loop
        '------------------------------
        '查找折板截面外形轮廓线节点
        '------------------------------
        NK0 = 0
        ' When the probe level is below YX, one point at height YX is interpolated on each wall,
        ' taken from the first segment strictly crossing it; for example, segment (0,0)-(2,4) with
        ' YX = 1 gives x = 0.5.
        If iMAx < YX Then      '所有单元只有一个点
            For i = 1 To NS1 - 1
                If (ChaJian(i) - YX) * (ChaJian(i + 1) - YX) < 0 Then
                    NK0 = NK0 + 1
                    SeXiangYZB(NK0) = QYSChi(i) + (YX - ChaJian(i)) / (ChaJian(i + 1) - ChaJian(i)) * (QYSChi(i + 1) - QYSChi(i))
                    NowLst2(NK0) = YX : Exit For
                End If
            Next i
            For i = 1 To NS3 - 1
                If (ChaJian2(i) - YX) * (ChaJian2(i + 1) - YX) < 0 Then
                    NK0 = NK0 + 1
                    SeXiangYZB(NK0) = QYSChi2(i) + (YX - ChaJian2(i)) / (ChaJian2(i + 1) - ChaJian2(i)) * (QYSChi2(i + 1) - QYSChi2(i))
                    NowLst2(NK0) = YX : Exit For
                End If
            Next i
        Else
            ' Otherwise the low side is taken from flat elements (|dy| under 0.3·|dx|) lying
            ' between the two walls' starting x values and wholly below iMAx. Each endpoint is
            ' stored once, and an x within Ymin of one already stored counts as a duplicate.
            NK0 = 0   '求腹板投影宽
            For i = 1 To JMKZ
                If (SXZBZ(i, 1) - QYSChi(1)) * (SXZBZ(i, 1) - QYSChi2(1)) <= 0 And _
                    (SXZBZ(i, 3) - QYSChi(1)) * (SXZBZ(i, 3) - QYSChi2(1)) <= 0 And _
                    SXZBZ(i, 2) < iMAx And SXZBZ(i, 4) < iMAx And _
                    0.3 * Abs(SXZBZ(i, 1) - SXZBZ(i, 3)) > Abs(SXZBZ(i, 2) - SXZBZ(i, 4)) Then
                    For j = 1 To 3 Step 2
                        For IPD = 1 To NK0      '有无重见
                            If Abs(SeXiangYZB(IPD) - SXZBZ(i, j)) < Ymin Then GoTo IPDL
                        Next IPD
                        NK0 = NK0 + 1 : SeXiangYZB(NK0) = SXZBZ(i, j)   '无重见存贮
                        NowLst2(NK0) = SXZBZ(i, j + 1)
IPDL:
100:
                    Next j
                End If
            Next i
        End If
        '--------------
        NK1 = 0
        ' If both walls reach above YS, every wall segment strictly crossing YS contributes an
        ' interpolated point, with each wall scanned from the top down and the left wall first.
        If ChaJian(NS1) > YS And ChaJian2(NS3) > YS Then '下线为腹板下缘线  ChaJian员
            For i = NS1 - 1 To 1 Step -1  '下翼缘板
                If (ChaJian(i) - YS) * (ChaJian(i + 1) - YS) < 0 Then
                    NK1 = NK1 + 1
                    Sxlbn(NK1) = QYSChi(i) + (YS - ChaJian(i)) / (ChaJian(i + 1) - ChaJian(i)) * (QYSChi(i + 1) - QYSChi(i))
                    Sxlbn2(NK1) = YS : End If
            Next i
            For i = NS3 - 1 To 1 Step -1   '上翼缘板
                If (ChaJian2(i) - YS) * (ChaJian2(i + 1) - YS) < 0 Then
                    NK1 = NK1 + 1
                    Sxlbn(NK1) = QYSChi2(i) + (YS - ChaJian2(i)) / (ChaJian2(i + 1) - ChaJian2(i)) * (QYSChi2(i + 1) - QYSChi2(i))
                    Sxlbn2(NK1) = YS : End If
            Next i
        Else
            ' Otherwise high-side points come from flat elements between the walls' top x values.
            ' CSXYZ and iMAx start at the left wall top, and ANG takes the sign of CSXYZ; the
            ' first endpoint with positive x while CSXYZ still equals the left top switches the
            ' reference to the right wall top and flips ANG.
            CSXYZ = QYSChi(NS1)   '开口宽度 QYSChi第一个点
            iMAx = ChaJian(NS1)
            If CSXYZ * ANG < 0 Then ANG = -ANG
            For i = 1 To JMKZ
                If (SXZBZ(i, 1) - QYSChi(NS1)) * (SXZBZ(i, 1) - QYSChi2(NS3)) <= 0 And _
                    (SXZBZ(i, 3) - QYSChi(NS1)) * (SXZBZ(i, 3) - QYSChi2(NS3)) <= 0 And _
                    0.3 * Abs(SXZBZ(i, 1) - SXZBZ(i, 3)) > Abs(SXZBZ(i, 2) - SXZBZ(i, 4)) Then
                    For j = 1 To 3 Step 2
                        If Abs(CSXYZ - QYSChi(NS1)) < 0.005F And SXZBZ(i, j) > 0 Then   '突然变化
                            CSXYZ = QYSChi2(NS3) : iMAx = ChaJian2(NS3) : ANG = -ANG
                        End If
                        ' Endpoints with x between -ANG and ANG are passed to DianXianJu with the
                        ' span from (ANG, Ymax) to (-ANG, Ymax), and other endpoints with the span
                        ' from (ANG, Ymax) to the current wall top; a result under Ymin keeps the
                        ' point, again once per x.
                        If (SXZBZ(i, j) - ANG) * (SXZBZ(i, j) + ANG) <= 0 Then
                            AngOut = DianXianJu(SXZBZ(i, j), SXZBZ(i, j + 1), ANG, Ymax, -ANG, Ymax)
                        Else
                            AngOut = DianXianJu(SXZBZ(i, j), SXZBZ(i, j + 1), ANG, Ymax, CSXYZ, iMAx)
                        End If
                        If AngOut < Ymin Then
                            For IPD = 1 To NK1
                                If Abs(Sxlbn(IPD) - SXZBZ(i, j)) < Ymin Then GoTo PointAlreadyListed
                            Next IPD
                            NK1 = NK1 + 1
                            Sxlbn(NK1) = SXZBZ(i, j)
                            Sxlbn2(NK1) = SXZBZ(i, j + 1)
PointAlreadyListed:
200:
                        End If
                    Next j
                End If
            Next i
        End If
        '---------------------------
        '若剖切线不在工形板内
        '---------------------------
        JDS = 100000000
        For i = 1 To NS1
            If QYSChi(i) < JDS Then IPD = i : JDS = QYSChi(i)
        Next i
        ' A leftmost point at either end of the chain means the whole chain is the wall, copied in
        ' reverse order into JIAOSX5/JIAOSX6.
        If IPD = 1 Or IPD = NS1 Then
            IK1 = 0
            For i = NS1 To 1 Step -1    '左翼缘板
                IK1 = IK1 + 1 : JIAOSX5(IK1) = QYSChi(i) : JIAOSX6(IK1) = ChaJian(i)
            Next i
        Else
            ' Otherwise the chain bends at IPD. Comparing the sines of the segment angles after
            ' and before IPD picks the wall side, and NS2 marks where the segment direction
            ' differs from S1 by more than Ymin.
            S1 = Angle_p1_p2(QYSChi(IPD), ChaJian(IPD), QYSChi(IPD + 1), ChaJian(IPD + 1))
            S2 = Angle_p1_p2(QYSChi(IPD - 1), ChaJian(IPD - 1), QYSChi(IPD), ChaJian(IPD))
            If Sin(S1) > Sin(S2) Then    '哪边为斜边，即第一折点在左边。
                NS2 = NS1
                For i = IPD + 1 To NS1
                    S2 = Angle_p1_p2(QYSChi(i), ChaJian(i), QYSChi(i + 1), ChaJian(i + 1))
                    If Abs(S1 - S2) > Ymin Then NS2 = i : Exit For
                Next i
                ' The wall part goes to JIAOSX5. Chain points above NS2 are put in front of the
                ' Sxlbn list, and points from IPD down to 2 in front of SeXiangYZB, using JIAOSX1
                ' to JIAOSX4 as scratch.
                IK1 = 0
                For i = NS2 To IPD Step -1    '左翼缘板
                    IK1 = IK1 + 1 : JIAOSX5(IK1) = QYSChi(i) : JIAOSX6(IK1) = ChaJian(i)
                Next i
                IK2 = 0
                For i = NS2 To NS1 - 1
                    IK2 = IK2 + 1 : JIAOSX1(IK2) = QYSChi(i) : JIAOSX2(IK2) = ChaJian(i)
                Next i
                For i = 1 To NK1
                    IK2 = IK2 + 1 : JIAOSX1(IK2) = Sxlbn(i) : JIAOSX2(IK2) = Sxlbn2(i)
                Next i
                NK1 = IK2
                For i = 1 To NK1
                    Sxlbn(i) = JIAOSX1(i) : Sxlbn2(i) = JIAOSX2(i)
                Next i
                IK3 = 0
                For i = IPD To 2 Step -1    '按坐标值从大到小排列 下翼缘板
                    IK3 = IK3 + 1 : JIAOSX3(IK3) = QYSChi(i) : JIAOSX4(IK3) = ChaJian(i)
                Next i
                For i = 1 To NK0
                    IK3 = IK3 + 1 : JIAOSX3(IK3) = SeXiangYZB(i) : JIAOSX4(IK3) = NowLst2(i)
                Next i
                NK0 = IK3
                For i = 1 To NK0
                    SeXiangYZB(i) = JIAOSX3(i) : NowLst2(i) = JIAOSX4(i)
                Next i
            Else
                ' In the mirror case, NS2 is searched downward from IPD: JIAOSX5 takes points IPD
                ' down to 1, Sxlbn gets IPD+1 to NS1-1 in front, and SeXiangYZB gets NS2 down to 2
                ' in front.
                NS2 = 1
                For i = IPD - 1 To 2 Step -1
                    S1 = Angle_p1_p2(QYSChi(i - 1), ChaJian(i - 1), QYSChi(i), ChaJian(i))
                    If Abs(S1 - S2) > Ymin Then NS2 = i : Exit For
                Next i
                IK1 = 0
                For i = IPD To 1 Step -1
                    IK1 = IK1 + 1 : JIAOSX5(IK1) = QYSChi(i) : JIAOSX6(IK1) = ChaJian(i)
                Next i
                IK2 = 0
                For i = IPD + 1 To NS1 - 1
                    IK2 = IK2 + 1 : JIAOSX1(IK2) = QYSChi(i) : JIAOSX2(IK2) = ChaJian(i)
                Next i
                For i = 1 To NK1
                    IK2 = IK2 + 1 : JIAOSX1(IK2) = Sxlbn(i) : JIAOSX2(IK2) = Sxlbn2(i)
                Next i
                NK1 = IK2
                For i = 1 To NK1
                    Sxlbn(i) = JIAOSX1(i) : Sxlbn2(i) = JIAOSX2(i)
                Next i
                IK3 = 0
                For i = NS2 To 2 Step -1    '按坐标值从大到小排列 下翼缘板
                    IK3 = IK3 + 1 : JIAOSX3(IK3) = QYSChi(i) : JIAOSX4(IK3) = ChaJian(i)
                Next i
                For i = 1 To NK0
                    IK3 = IK3 + 1 : JIAOSX3(IK3) = SeXiangYZB(i) : JIAOSX4(IK3) = NowLst2(i)
                Next i
                NK0 = IK3 '点数
                For i = 1 To NK0
                    SeXiangYZB(i) = JIAOSX3(i) : NowLst2(i) = JIAOSX4(i)
                Next i
            End If
            ' Right-wall points are appended only when their x exceeds the last stored x by more
            ' than Ymin, which keeps both lists increasing in x.
            For i = 1 To NS3
                If QYSChi2(i) > SeXiangYZB(NK0) + Ymin Then
                    NK0 = NK0 + 1 : SeXiangYZB(NK0) = QYSChi2(i) : NowLst2(NK0) = ChaJian2(i)
                End If
            Next i
            For i = NS3 To 1 Step -1
                If QYSChi2(i) > Sxlbn(NK1) + Ymin Then
                    NK1 = NK1 + 1 : Sxlbn(NK1) = QYSChi2(i) : Sxlbn2(NK1) = ChaJian2(i)
                End If
            Next i
        End If

        ' The edges restart at the ends of the current wall, JIAOSX3/4 from its last point and
        ' JIAOSX1/2 from its first. CSXYZ is the wall's larger end x, iMAx its mid height, and S1
        ' half its height difference, passed to ZFBZB as the minimum wall height.
        IK3 = 1 : JIAOSX3(IK3) = JIAOSX5(IK1) : JIAOSX4(IK3) = JIAOSX6(IK1)  '前一线数组
        IK2 = 1 : JIAOSX1(IK2) = JIAOSX5(1) : JIAOSX2(IK2) = JIAOSX6(1) '后一线数组
        If JIAOSX5(1) > JIAOSX5(IK1) Then
            CSXYZ = JIAOSX5(1)
        Else
            CSXYZ = JIAOSX5(IK1)
        End If
        iMAx = 0.5 * (JIAOSX6(1) + JIAOSX6(IK1)) : S1 = 0.5 * (JIAOSX6(1) - JIAOSX6(IK1))
        ANG = CSXYZ
        IK8 = 0
reping:
        ' 工字形外面离腹板最近的
300:    JDS = 100000000
        For i = 1 To JMKZ
            If (SXZBZ(i, 2) - iMAx) * (SXZBZ(i, 4) - iMAx) <= 0 And _
                SXZBZ(i, 1) > CSXYZ And SXZBZ(i, 3) > CSXYZ And _
                0.3 * Abs(SXZBZ(i, 1) - SXZBZ(i, 3)) < Abs(SXZBZ(i, 2) - SXZBZ(i, 4)) Then
                AngOut = 0.5 * (SXZBZ(i, 1) + SXZBZ(i, 3)) + Ymin
                If JDS > AngOut - CSXYZ Then JDS = AngOut - CSXYZ : JDS2 = AngOut : IPD = i
            End If
        Next i

        ' Finding no such element leaves JDS at 1e8, and a gap of 1000 or more also ends the walk.
        If JDS >= 1000 Then GoTo FinalY '工形上翼缘分岔
        ' ZFBZB traces the next wall from element IPD into SxlunkuoZB/CiPX, with SC2 as its point
        ' count; SC2 = 0 means the wall was shorter than S1.
        Call ZFBZB(Ymin, S1, JMKZ, SXZBZ, IPD, SC2, SxlunkuoZB, CiPX)
        ' If no wall was traced and the found element lies at or past the right wall's first or
        ' last x, the right wall chain is cut at its rightmost point and used as the next wall,
        ' with the same bend test as above.
        If SC2 < 1 And (JDS2 >= QYSChi2(1) - Ymin Or JDS2 >= QYSChi2(NS3) - Ymin) Then   '有工形板夹杂
            JDS = -100000000
            For i = 1 To NS3
                If QYSChi2(i) > JDS Then IPD = i : JDS = QYSChi2(i)
            Next i
            S1 = Angle_p1_p2(QYSChi2(IPD), ChaJian2(IPD), QYSChi2(IPD + 1), ChaJian2(IPD + 1))
            S2 = Angle_p1_p2(QYSChi2(IPD - 1), ChaJian2(IPD - 1), QYSChi2(IPD), ChaJian2(IPD))
            If Sin(S1) > Sin(S2) Then
                NS2 = NS3
                For i = IPD + 1 To NS3
                    S2 = Angle_p1_p2(QYSChi2(i), ChaJian2(i), QYSChi2(i + 1), ChaJian2(i + 1))
                    If Abs(S1 - S2) > Ymin Then NS2 = i : Exit For
                Next i
                SC2 = 0
                For i = NS2 To IPD Step -1    '按排列顺序读到数组内
                    SC2 = SC2 + 1 : SxlunkuoZB(SC2) = QYSChi2(i) : CiPX(SC2) = ChaJian2(i)
                Next i
            Else
                NS2 = 1
                For i = IPD - 1 To 2
                    S1 = Angle_p1_p2(QYSChi2(i - 1), ChaJian2(i - 1), QYSChi2(i), ChaJian2(i))
                    If Abs(S1 - S2) > Ymin Then NS2 = i : Exit For
                Next i
                SC2 = 0
                For i = IPD To 1 Step -1    '按顺序排列顺序读到数组内
                    SC2 = SC2 + 1 : SxlunkuoZB(SC2) = QYSChi2(i) : CiPX(SC2) = ChaJian2(i)
                Next i
            End If
        End If
        ' If there is still no wall, the walk ends.
        If SC2 <= 0 Then GoTo FinalY
        ' Edge points lying past the current edge end and short of the next wall's first point
        ' (for JIAOSX1) or last point (for JIAOSX3) are appended, so each edge spans only the
        ' current gap.
        For j = 1 To NK1
            If Sxlbn(j) > JIAOSX1(IK2) + Ymin And Sxlbn(j) < SxlunkuoZB(1) + Ymin Then
                IK2 = IK2 + 1 : JIAOSX1(IK2) = Sxlbn(j) : JIAOSX2(IK2) = Sxlbn2(j)
            End If
        Next j
        For j = 1 To NK0
            If SeXiangYZB(j) > JIAOSX3(IK3) + Ymin And SeXiangYZB(j) < SxlunkuoZB(SC2) + Ymin Then
                IK3 = IK3 + 1 : JIAOSX3(IK3) = SeXiangYZB(j) : JIAOSX4(IK3) = NowLst2(j)
            End If
        Next j
        ' SectionXL4 writes IK4 rows into LunkuoZ for the gap between wall JIAOSX5 and wall
        ' SxlunkuoZB. On success the new wall becomes the left wall, and both edges restart from
        ' their last points.
        If SectionXL4(IK4, IK3, IK2, IK1, SC2, JIAOSX3, JIAOSX4, JIAOSX1, JIAOSX2, JIAOSX5, JIAOSX6, SxlunkuoZB, CiPX, LunkuoZ) Then
            IK1 = SC2
            For IPD = 1 To SC2
                JIAOSX5(IPD) = SxlunkuoZB(IPD) : JIAOSX6(IPD) = CiPX(IPD)
            Next IPD
            JIAOSX1(1) = JIAOSX1(IK2) : JIAOSX2(1) = JIAOSX2(IK2)
            IK2 = 1
            JIAOSX3(1) = JIAOSX3(IK3) : JIAOSX4(1) = JIAOSX4(IK3)
            IK3 = 1
            ' When QMXHLJM(NE, 0) < 0 and any element crosses the x midway between the two walls
            ' with both ends below iMAx, this pass's rows are dropped and the search restarts past
            ' JDS2.
            If QMXHLJM(NE, 0) < 0 Then
                ANG = 0.5 * (JDS2 + CSXYZ)
                For j = 1 To JMKZ
                    If (SXZBZ(j, 1) - ANG) * (SXZBZ(j, 3) - ANG) < 0 And SXZBZ(j, 2) < iMAx And SXZBZ(j, 4) < iMAx Then
                        CSXYZ = JDS2
                        GoTo reping
                    End If
                Next j
            End If
            ' Otherwise the rows are appended to SXlunk, with IK8 as the running count.
            For IPD = 1 To IK4
                IK8 = IK8 + 1
                For j = 1 To 8
                    SXlunk(IK8, j) = LunkuoZ(IPD, j)
                Next j
            Next IPD
        End If
        ' Whether or not SectionXL4 succeeded, the next search starts to the right of the wall
        ' just found.
        CSXYZ = JDS2
        GoTo reping
FinalY:
        ' JMK(0) receives the row count and SXZB(0, i, 1..8) the rows; the function reports True
        ' only when SectionWeb_SJX(0, NE) also succeeds.
        JMK(0) = IK8
        For i = 1 To JMK(0)
            For j = 1 To 8
                SXZB(0, i, j) = SXlunk(i, j)
            Next j
        Next i
        JMK(1) = -1
        If SectionWeb_SJX(0, NE) = False Then Exit Function
        SectionXLZB = True
        Exit Function
Err2:
        MsgBox("形成折板截面系梁四边形时出错！请检查输入数据。", , "桥梁参数有限元3D建模模块") : Exit Function
    End Function
    '-------------------------------
    '找最高处从断开点往上去工形板上 翘起框
    '--------------------------------
    Public Sub ZFBZB(wucha As Single, H2 As Single, JMS As Integer, SXZBZ As Single(,), Ni As Integer, ByRef L As Integer, ByRef x() As Single, ByRef y() As Single)
        Dim i As Integer, S2 As Single
        Dim ANG As Single, IP As Integer, NFH As Boolean
        ' The wall is seeded with both endpoints of element Ni; L is the point count in x/y and is
        ' returned to the caller.
        x(1) = SXZBZ(Ni, 1) : y(1) = SXZBZ(Ni, 2)    '左上一点
        x(2) = SXZBZ(Ni, 3) : y(2) = SXZBZ(Ni, 4)  '右上角点
        L = 2
        ' paixu_d2 reorders the seed points when the second one has the smaller y.
        If y(2) < y(1) Then paixu_d2(L, x, y)
        NFH = False
        ' ANG fixes the direction that every added point must follow; it changes only after the
        ' single reorder at the bottom of the loop.
        ANG = Angle_p1_p2(x(1), y(1), x(2), y(2))   '左上右上点夹角
        Do
            ' An element other than the last one used extends the wall when one of its endpoints
            ' matches the last point within wucha, its |dy| exceeds a tenth of its |dx|, and the
            ' direction to its far endpoint differs from ANG by less than 0.05. The far endpoint
            ' is appended and the scan restarts.
            For i = 1 To JMS  '找与边线连接的单元  即上翼缘的下一个点
                If i <> Ni Then
                    For IP = 1 To 3 Step 2  '任一单元角点相连
                        If Abs(SXZBZ(i, IP) - x(L)) < wucha And _
                            Abs(SXZBZ(i, IP + 1) - y(L)) < wucha And _
                    0.1 * Abs(SXZBZ(i, 1) - SXZBZ(i, 3)) < Abs(SXZBZ(i, 2) - SXZBZ(i, 4)) Then '具有平面内连接关系
                            S2 = Angle_p1_p2(x(L), y(L), SXZBZ(i, 4 - IP), SXZBZ(i, 5 - IP))
                            If Abs(S2 - ANG) < 0.05 Then   '二点夹角近似
                                L = L + 1
                                x(L) = SXZBZ(i, 4 - IP) : y(L) = SXZBZ(i, 5 - IP)
                                Ni = i : GoTo reping11   '将前后两单元按坐标大小顺序排列
                            End If
                        End If
                    Next
                End If
            Next i
            ' A full scan with no extension reorders the points once with paixu_d2 and retries
            ' from the new last point with ANG recomputed; a second fruitless scan ends the loop.
            If NFH = True Then Exit Do
            NFH = True : paixu_d2(L, x, y)  '再排序一次
            ANG = Angle_p1_p2(x(1), y(1), x(2), y(2))
reping11:  '      下一循环
        Loop
        ' A wall whose height y(1) - y(L) is below H2 is reported as L = 0, which the caller reads
        ' as no wall.
        If y(1) - y(L) < H2 Then L = 0  '没有刀切形成
    End Sub
    '-------------------------------------------------
    '米巾叉法放坐标点 返回最后一个点索引  L0 假定y 小值索引第一点  排列搜索法
    '-------------------------------------------------
    Public Sub ZBDCF(ByRef L0 As Integer, ByRef L1 As Integer, _
                           ByRef x0() As Single, ByRef y0() As Single)
        Dim ii1 As Integer, ii2 As Integer, IP1 As Integer, IP2 As Integer
        Dim D2 As Single, D0 As Single, D1 As Single, L As Integer, IQK1 As Integer, IQK2 As Integer, IQK3 As Integer, IQK4 As Integer
        Dim i As Integer, j As Integer
        ' With two points, the list is refilled with L1 evenly spaced points from x0(1) to the old
        ' x0(2); for example, 0 and 6 with L1 = 4 give 0, 2, 4, 6.
        If L0 = 2 Then
            D1 = (x0(2) - x0(1)) / (L1 - 1)
            D2 = (y0(2) - y0(1)) / (L1 - 1)
            For i = 2 To L1
                x0(i) = x0(i - 1) + D1
                y0(i) = y0(i - 1) + D2
            Next i
            L0 = L1 : Exit Sub  '点数相合后立即返回
        End If
        ' When L0 is even and L1 odd, a midpoint is inserted after index L0\2 so that L0 becomes
        ' odd; for example, L0 = 4 puts the mean of old points 2 and 3 at index 3.
        ii1 = L0 Mod 2 : ii2 = L1 Mod 2
        If ii1 = 0 Then
            If ii2 = 1 Then
                IP1 = L0 \ 2
                L0 = L0 + 1
                For IP2 = L0 To IP1 + 1 Step -1
                    x0(IP2) = x0(IP2 - 1) : y0(IP2) = y0(IP2 - 1)
                Next IP2
                x0(IP1 + 1) = 0.5 * (x0(IP1) + x0(IP1 + 2))
                y0(IP1 + 1) = 0.5 * (y0(IP1) + y0(IP1 + 2))
            End If
        End If
        'L0, L1 必有一个为奇数。单奇或双奇
        IQK1 = 1 : IQK2 = (L0 + 1) \ 2 - 1 : IQK3 = 1
        IQK4 = (L1 - L0) \ 2 : L = 0
        Do While L0 < L1
            D0 = 0
            For IP1 = IQK1 To IQK2 Step IQK3
                D1 = Distance2D(x0(IP1), y0(IP1), x0(IP1 + 1), y0(IP1 + 1))
                If D1 > D0 Then D0 = D1 : IP2 = IP1
            Next IP1
            L0 = L0 + 1
            ' Points after IP2 move up one slot, then the midpoint of IP2 and the old IP2+1 is
            ' written at IP2+1.
            For j = L0 To IP2 + 2 Step -1    '供坐标数据插空用
                x0(j) = x0(j - 1) : y0(j) = y0(j - 1)
            Next j
            x0(IP2 + 1) = 0.5 * (x0(IP2) + x0(IP2 + 1))
            y0(IP2 + 1) = 0.5 * (y0(IP2) + y0(IP2 + 1))
            L = L + 1
            ' After IQK4 insertions in the low half, the window switches to run downward from near
            ' the end, and each later step moves IQK1 up by one to follow the grown list; while
            ' still in the low half, IQK2 grows by one instead.
            If L = IQK4 And IQK1 = 1 Then  '调正程序 判断IP1 靠梢端顶点进行采样是否合理
                IQK1 = L0 - 2 : IQK2 = IQK2 + 3 : IQK3 = -1
            End If
            If IQK1 = 1 Then IQK2 = IQK2 + 1 Else IQK1 = IQK1 + 1
        Loop
    End Sub
    '------
    'x()  输入输出2D 坐标给2D
    Public Sub SectionXLZB2(ByRef n As Integer, ByRef x() As Single, ByRef y() As Single)
        Dim IP As Integer, IU As Integer, U As Integer, UU As Integer, ANG As Single
        ' Full scans repeat until no segment is longer than SHITIDYCC. n is updated in place, and
        ' x/y must have room for the added points or an index error is raised.
        Do
            For U = 1 To n - 1
                ANG = Distance2D(x(U), y(U), x(U + 1), y(U + 1))
                ' A segment of length d gets UU = CInt(d / SHITIDYCC + 1) interior points, so each
                ' of its UU + 1 pieces is shorter than SHITIDYCC; for example, d = 2.6 with
                ' SHITIDYCC = 1 gives UU = 4 and pieces of 0.52.
                If ANG > SHITIDYCC Then
                    UU = CInt(ANG / SHITIDYCC + 1)   '插入多余的点
                    ' Points from U+1 onward shift down by UU, and the gap is then filled by
                    ' linear interpolation toward the old point U+1, now at U+UU+1.
                    For IP = n + UU To U + UU + 1 Step -1  '点数据下移
                        x(IP) = x(IP - UU) : y(IP) = y(IP - UU)
                    Next IP
                    For IU = 1 To UU   '插空点
                        x(U + IU) = x(U) + (x(U + UU + 1) - x(U)) * IU / (UU + 1)
                        y(U + IU) = y(U) + (y(U + UU + 1) - y(U)) * IU / (UU + 1)
                    Next IU
                    n = n + UU
                    ' After an insertion the scan restarts from the first segment; when U reaches
                    ' n, a full pass found nothing to split.
                    Exit For
                End If
            Next U
            If U >= n Then Exit Do
        Loop
    End Sub
End Module
