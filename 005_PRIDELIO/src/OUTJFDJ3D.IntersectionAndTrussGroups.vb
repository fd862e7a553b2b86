' Finds where a line segment crosses the triangulated faces of one numbered group of solid
' elements, and grows the truss arrays when higher indices are needed. JIAODIAN3D matches KD(0)
' against the number in each solid group's label, picks a range of solids and face triangles from
' FX and KD(1), and tests each triangle against the segment from (xx,yy,zz) to (x0,y0,z0). The
' first hit found replaces the start point and KD. AddTrussGroup and AddTrussN enlarge parallel
' arrays together, tracking their bounds in TrussGroupB and TrussNB.
Partial Module OUTJFDJ3D
    Public Function JIAODIAN3D(ByRef KD() As Integer, ByRef xx As Single, ByRef yy As Single, ByRef zz As Single, ByVal x0 As Single, ByVal y0 As Single, ByVal z0 As Single, ByVal FX As Boolean, ByVal Ele_Node(,) As Integer, ByVal XYZ_Ele As Object) As Boolean
        Dim QD As Integer, KS As Integer, JS As Geometry.Point3D
        Dim LC As Integer, SLM, L0 As Integer, L1 As Integer, JX As Integer, KS0 As Integer, JX0 As Integer, JX1 As Integer, N As Integer
        Dim sjx(2) As Integer, ss As New List(Of Geometry.Point3D)
        Dim SJX3 As openglFramework.Triangle3D = Nothing
        Dim TX As New openglFramework.Line(New Geometry.Point3D(xx, yy, zz), New Geometry.Point3D(x0, y0, z0))
        JIAODIAN3D = False
        ' A zero group number returns False without searching.
        If KD(0) = 0 Then Exit Function
        L0 = 0
        Do
            ' Labels containing "非桥面系" match when their number plus MainProg3D.JED equals KD(0).
            If InStr(XYZ_Ele.SolidGroupS(L0), "非桥面系") > 0 Then QD = MainProg3D.JED Else QD = 0
            KS = str_int(XYZ_Ele.SolidGroupS(L0), "第", "号")
            If KS = KD(0) - QD Then
                LC = LeiJi0(L0, XYZ_Ele.SolidGroup) + 1
                ' N is the group's solid count divided by Ele_Node(KD(0),2); for example, 24
                ' solids and a value of 6 give N = 4.
                N = XYZ_Ele.SolidGroup(L0) / Ele_Node(KD(0), 2)
                ' A zero in node slot 8 marks 8-node solids (nodes 0..7), otherwise 12-node solids
                ' (0..11).
                If XYZ_Ele.SolidN8(LC, 8) = 0 Then SLM = 7 Else SLM = 11
                If FX Then
                    ' FX selects one band of N solids. KD(1)=0 gives the first band with faces
                    ' 1-2. An even KD(1)=2k gives band k-1 with faces 3-4. An odd 2k+1 gives band
                    ' k with faces 5-6, which 8-node solids lack. With LC=10, N=4 and KD(1)=4,
                    ' solids 14..17 are tested.
                    If KD(1) = 0 Then
                        KS0 = LC : JX0 = 1 : JX1 = 2
                    ElseIf KD(1) Mod 2 = 0 Then
                        KS0 = LC + N * (KD(1) \ 2 - 1) : JX0 = 3 : JX1 = 4
                    Else
                        If SLM = 7 Then Exit Function
                        KS0 = LC + N * (KD(1) \ 2) : JX0 = 5 : JX1 = 6
                    End If
                    L1 = KS0 + N - 1
                Else
                    ' Otherwise KD(1)=1 takes the first half of the group and any other value the
                    ' second half. For 24 solids from LC=10, these are 10..21 and 22..33.
                    If KD(1) = 1 Then
                        KS0 = LC : L1 = LC + XYZ_Ele.SolidGroup(L0) / 2 - 1
                    Else
                        KS0 = LC + XYZ_Ele.SolidGroup(L0) / 2
                        L1 = LC + XYZ_Ele.SolidGroup(L0) - 1
                    End If
                    If SLM = 7 Then JX0 = 23 : JX1 = 30 Else JX0 = 7 : JX1 = 22
                End If
NextGroup:
                For KS = KS0 To L1
                    ss.Clear()
                    For JX = 0 To SLM
                        ss.Add(New Geometry.Point3D(XYZ_Ele.X(XYZ_Ele.SolidN8(KS, JX)), XYZ_Ele.Y(XYZ_Ele.SolidN8(KS, JX)), XYZ_Ele.Z(XYZ_Ele.SolidN8(KS, JX))))
                    Next
                    JS = ss.Item(0)
                    For JX = JX0 To JX1
                        ' SETSJX fills sjx with the three local node indices of face triangle JX.
                        SETSJX(JX, sjx)
                        SJX3 = New openglFramework.Triangle3D(ss.Item(sjx(0)), ss.Item(sjx(1)), ss.Item(sjx(2)))
                        If LineTriangInsert(SJX3, TX, 0.005, JS) Then
                            xx = JS.x : yy = JS.y : zz = JS.z
                            ' KD becomes output: the triangle's three nodes plus the node SBXD_1
                            ' gives for JX.
                            KD(0) = XYZ_Ele.SolidN8(KS, sjx(0))
                            KD(1) = XYZ_Ele.SolidN8(KS, sjx(1))
                            KD(2) = XYZ_Ele.SolidN8(KS, sjx(2))
                            KD(3) = XYZ_Ele.SolidN8(KS, SBXD_1(JX))
                            JIAODIAN3D = True : Exit Function
                        End If
                    Next
                Next
                ' When the band misses under FX, later groups labelled "齿" with the same KD(0) are
                ' scanned. They reuse N and SLM and jump back to NextGroup.
                If FX Then
                    Do
                        If L0 >= XYZ_Ele.SolidGN Then Exit Do
                        L0 += 1
                        If InStr(XYZ_Ele.SolidGroupS(L0), "齿") > 0 Then
                            KS = str_int(XYZ_Ele.SolidGroupS(L0), "第", "号")
                            If KS = KD(0) Then
                                LC = LeiJi0(L0, XYZ_Ele.SolidGroup) + 1
                                If KD(1) = 0 Then
                                    KS0 = LC
                                ElseIf KD(1) Mod 2 = 0 Then
                                    KS0 = LC + N * (KD(1) \ 2 - 1)
                                Else
                                    If SLM = 7 Then Exit Function
                                    KS0 = LC + N * (KD(1) \ 2)
                                End If
                                L1 = KS0 + N - 1
                                GoTo NextGroup
                            End If
                        End If
                    Loop
                End If
            End If
            If L0 >= XYZ_Ele.SolidGN Then Exit Do
            L0 += 1
        Loop
    End Function
    ''' <summary>
    ''' Grows all seven TrussGroup arrays only when n exceeds TrussGroupB; Preserve keeps existing
    ''' entries.
    ''' </summary>
    Public Sub AddTrussGroup(ByVal n As Integer, ByRef XYZ_Ele As XYZ_Element)
        If n > TrussGroupB Then
            TrussGroupB = n
            ReDim Preserve XYZ_Ele.TrussGroup(n)
            ReDim Preserve XYZ_Ele.TrussGroupE(n)
            ReDim Preserve XYZ_Ele.TrussGroupD(n)
            ReDim Preserve XYZ_Ele.TrussGroupPR(n)
            ReDim Preserve XYZ_Ele.TrussGroupTE(n)
            ReDim Preserve XYZ_Ele.TrussGroupA(n)
            ReDim Preserve XYZ_Ele.TrussGroupS(n)
        End If
    End Sub

    ''' <summary>
    ''' Same for TrussN1, TrussN2 and TrussST against TrussNB.
    ''' </summary>
    Public Sub AddTrussN(ByVal n As Integer, ByRef XYZ_Ele As XYZ_Element)
        If TrussNB < n Then
            TrussNB = n
            ReDim Preserve XYZ_Ele.TrussN1(n)
            ReDim Preserve XYZ_Ele.TrussN2(n)
            ReDim Preserve XYZ_Ele.TrussST(n)
        End If
    End Sub
End Module
