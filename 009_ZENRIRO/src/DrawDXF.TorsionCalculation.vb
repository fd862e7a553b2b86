' Computes a torsion constant for element NE by temporarily replacing the global element model
' with a straight chain of segments, then restoring it. Each KangNiuJiSuan overload reads height,
' section and SEG data from NE, calls BackupEle_ST, rebuilds JEOR and SXZ as elements laid end to
' end, calls SAVEBAK and Kangniuguanjujisuan, offers a 3D preview and calls RestoreEle_ST. The
' first overload alternates hdl and dw lengths; the second repeats one length jd times. Results go
' into JD_cal or JM_cal, and a zero result or any runtime error ends at label 200 with an error
' message.
Option Strict Off
Option Explicit On
Partial Module DrawDXF
    Public XYZ_Ele As Object
    ''' <summary>
    ''' hdl and dw must have equal lengths and the hdl sum must not exceed dl; hdl entries become
    ''' odd elements (group 1), dw entries even elements (group 2), and any part of dl not used by
    ''' hdl becomes a final extra element.
    ''' </summary>
    Private Function KangNiuJiSuan(ByVal NE As Integer, ByVal wg As Integer, ByVal cc As Double, ByVal bl As Double, ByVal dl As Double, ByVal dw() As Double, ByVal hdl() As Double, ByVal JDID As Integer) As Double
        XYZ_Ele = Nothing
        IsGetData = False
        initialize()
        KangNiuJiSuan = 0.0#
        On Error GoTo 200
        Dim h As Double, xlhdc As Double, total As Double, A() As Double
        Dim i As Integer, j As Integer
        ' h is the mean of two Distance2D values over NE's coordinate columns 1–4 and 5–8, and
        ' must be read before SXZ is redimensioned.
        h = 0.5 * (Distance2D(SXZ(NE, 1), SXZ(NE, 3), SXZ(NE, 2), SXZ(NE, 4)) + Distance2D(SXZ(NE, 5), SXZ(NE, 7), SXZ(NE, 6), SXZ(NE, 8)))
        If dw.Length <> hdl.Length Then
            MsgBox("横隔板布置与宽度数组不符！", , TileName)
            Exit Function
        End If
        For i = 0 To hdl.Length - 1
            xlhdc = xlhdc + hdl(i)
        Next
        For i = 0 To dw.Length - 1
            total = total + dw(i)
        Next
        If xlhdc > dl Then
            MsgBox("横隔板布置超过节段长度！", , TileName)
            Exit Function
        End If
        ' The backup comes after both checks, so their early exits need no restore; bak is still
        ' False before the next line runs, so an error up to that point skips RestoreEle_ST at
        ' label 200.
        BackupEle_ST()
        Dim bak As Boolean = True
        LISANFA = 1
        SolidGJ = 0
        SHITIDYCC = cc
        SHITIDYCD = bl
        ' A leftover length needs one more element, e.g. two hdl entries give 5 elements when
        ' their sum is below dl and 4 when it equals dl.
        If xlhdc < dl Then
            JED = 2 * hdl.Length + 1
        ElseIf xlhdc = dl Then
            JED = 2 * hdl.Length
        End If
        FJED = 0
        JE0 = JED + FJED
        JE1 = JE0 + 1
        JSCB = 0
        JM0 = 2
        JLB = 1
        JS0 = 1
        ReDim A(JED)
        Dim l As Integer = 1, l1 As Integer = 0
        ' Odd i takes hdl(i - l1) and even i takes dw(i - l), e.g. i=1→hdl(0), i=2→dw(0),
        ' i=3→hdl(1); once i passes both array lengths, the remainder dl - xlhdc fills the last
        ' slot.
        For i = 1 To A.Length - 1
            If dl > xlhdc And i > hdl.Length + dw.Length Then
                A(i) = dl - xlhdc
                Exit For
            ElseIf i Mod 2 <> 0 Then
                l1 = l1 + 1
                A(i) = hdl(i - l1)
            Else
                l = l + 1
                A(i) = dw(i - l)
            End If
        Next
        ' Running sums turn lengths into x positions, e.g. hdl={0.2,0.2}, dw={1,1}, dl=1 gives
        ' A=[0,0.2,1.2,1.4,2.4,3.0], matching ZL = dl + total = 3.0.
        For i = 1 To A.Length - 1
            A(i) = A(i) + A(i - 1)
        Next
        Dim xc As Integer
        For j = 1 To 2
            For l = 1 To 5
                SEG(j, l) = SEG(JEOR(NE, 5), l)
            Next
        Next
        ' Only row 2, used by the even dw elements, has its first two entries multiplied by 1000.
        SEG(2, 1) = 1000 * SEG(2, 1)
        SEG(2, 2) = 1000 * SEG(2, 2)
        ' With different end sections, both must have the same point count; columns 1 and 2 are
        ' averaged, column 3 comes from the start section, and the result is written to section
        ' slot 1.
        If JEOR(NE, 3) <> JEOR(NE, 4) Then
            If JVS(JEOR(NE, 3)) <> JVS(JEOR(NE, 4)) Then
                MsgBox(NE & " 单元两端号截面不相似无法计算抗扭惯矩！请检查数据!")
                RestoreEle_ST()
                Exit Function
            End If
            i = LeiJi(JEOR(NE, 3), JVS)
            j = LeiJi(JEOR(NE, 4), JVS)
            JVS(1) = JVS(JEOR(NE, 3))
            For xc = 1 To JVS(1)
                SSC(1, xc) = 0.5 * (SSC(1, i + xc) + SSC(1, j + xc))
                SSC(2, xc) = 0.5 * (SSC(2, i + xc) + SSC(2, j + xc))
                SSC(3, xc) = SSC(3, i + xc)
            Next
        Else
            i = LeiJi(JEOR(NE, 3), JVS)
            For xc = 1 To JVS(JEOR(NE, 3))
                SSC(1, xc) = SSC(1, i + xc)
                SSC(2, xc) = SSC(2, i + xc)
                SSC(3, xc) = SSC(3, i + xc)
            Next
            JVS(1) = JVS(JEOR(NE, 3))
        End If
        Dim ksz As Double = 0.0#
        ' ReDim without Preserve clears JEOR and SXZ, so everything needed from NE is read above.
        ReDim JEOR(JE0, 6)
        ReDim SXZ(JE1, 8)
        For j = 1 To JED
            JEOR(j, 1) = j
            JEOR(j, 2) = j + 1
            JEOR(j, 3) = 1
            JEOR(j, 4) = 1
            If j Mod 2 <> 0 Then
                JEOR(j, 5) = 1
            Else
                JEOR(j, 5) = 2
            End If
            JEOR(j, 6) = wg
            ' Element j runs from A(j-1) to A(j) at constant h in column 3, with both ends using
            ' section 1.
            SXZ(j, 1) = A(j - 1)
            SXZ(j, 2) = A(j - 1)
            SXZ(j, 3) = h
            SXZ(j, 4) = 0.0#
            SXZ(j, 5) = A(j)
            SXZ(j, 6) = A(j)
            SXZ(j, 7) = h
            SXZ(j, 8) = 0.0#
        Next
        For j = 1 To 8
            SXZ(JE1, j) = 0
        Next
        For j = 1 To 4
            JLBR(1, j) = 1
        Next
        SAVEBAK()
        ' The result is taken after SAVEBAK, and the preview reads the same rebuilt model.
        KangNiuJiSuan = Kangniuguanjujisuan(JDID)
        Dim DIAG As MsgBoxResult = MsgBox("是否显示该截面的三维预览？", MsgBoxStyle.YesNo, TileName)
        If DIAG = MsgBoxResult.Yes Then
            Dim tudw As Show3D_JD = New Show3D_JD
            tudw.Text = JDID & "号桥面系节段抗扭计算三维预览"
            tudw.OpenGLControlProfessional1.ShowBoletext = True
            tudw.ShowModel()
            tudw.OpenGLControlProfessional1.TypeNote = "JL=" & Format(dl, ".00") & "m   ZL=" & Format(dl + total, ".00") & "m   H=" & Format(h, ".00") & "m    Node=" & tudw.NM & "   Ele=" & tudw.EN
            tudw.ShowDialog()
        End If
        RestoreEle_ST()
        bak = False
        ' Each call adds its result to JD_cal under a new KNJ_n key.
        KNJ_n = KNJ_n + 1
        JD_cal.Add(KNJ_n, KangNiuJiSuan)
        ' A zero result does not exit here, so it falls through to the error message below.
        If KangNiuJiSuan <> 0 Then Exit Function
200:
        If bak Then RestoreEle_ST()
        MsgBox(JDID & "号桥面系节段扭惯矩计算有误！", , TileName)
    End Function
    ''' <summary>
    ''' Builds jd equal segments of length dl, all in SEG group 1.
    ''' </summary>
    Private Function KangNiuJiSuan(ByVal NE As Integer, ByVal wg As Integer, ByVal jd As Integer, ByVal cc As Double, ByVal bl As Double, ByVal dl As Double, ByRef JDID As Integer) As Double
        XYZ_Ele = Nothing
        IsGetData = False
        initialize()
        ' Here the backup runs before any check, so the dissimilar-section exit below must call
        ' RestoreEle_ST itself.
        BackupEle_ST()
        Dim bak As Boolean = True
        KangNiuJiSuan = 0.0#
        On Error GoTo 200
        Dim sn As Double = dl, h As Double
        Dim i As Integer, j As Integer, k As Integer, l As Integer
        h = 0.5 * (Distance2D(SXZ(NE, 1), SXZ(NE, 3), SXZ(NE, 2), SXZ(NE, 4)) + Distance2D(SXZ(NE, 5), SXZ(NE, 7), SXZ(NE, 6), SXZ(NE, 8)))
        LISANFA = 1
        SolidGJ = 0
        SHITIDYCC = cc
        SHITIDYCD = bl
        FJED = 0
        JED = jd
        JE0 = FJED + JED
        JE1 = JE0 + 1
        JSCB = 0
        JM0 = 1
        JLB = 1
        JS0 = 1
        For i = 1 To 2
            For j = 1 To 5
                SEG(i, j) = SEG(JEOR(NE, 5), j)
            Next
        Next
        SEG(2, 1) = 1000 * SEG(2, 1)
        SEG(2, 2) = 1000 * SEG(2, 2)
        If JEOR(NE, 3) <> JEOR(NE, 4) Then
            If JVS(JEOR(NE, 3)) <> JVS(JEOR(NE, 4)) Then
                MsgBox(NE & " 单元两端号截面不相似无法计算抗扭惯矩！请检查数据!")
                RestoreEle_ST()
                Exit Function
            End If
            i = LeiJi(JEOR(NE, 3), JVS)
            Dim q As Integer = LeiJi(JEOR(NE, 4), JVS)
            JVS(1) = JVS(JEOR(NE, 3))
            For k = 1 To JVS(1)
                SSC(1, k) = 0.5 * (SSC(1, i + k) + SSC(1, q + k))
                SSC(2, k) = 0.5 * (SSC(2, i + k) + SSC(2, q + k))
                SSC(3, k) = SSC(3, i + k)
            Next
        Else
            i = LeiJi(JEOR(NE, 3), JVS)
            For k = 1 To JVS(JEOR(NE, 3))
                SSC(1, k) = SSC(1, i + k)
                SSC(2, k) = SSC(2, i + k)
                SSC(3, k) = SSC(3, i + k)
            Next
            JVS(1) = JVS(JEOR(NE, 3))
        End If
        ' The start-section number is kept for the preview title before JEOR is cleared.
        Dim Jd1 As Integer = JEOR(NE, 3)

        Dim ksz As Double = 0.0#
        ReDim JEOR(JE0, 6)
        ReDim SXZ(JE1, 8)
        For i = 1 To JED
            JEOR(i, 1) = i
            JEOR(i, 2) = i + 1
            JEOR(i, 3) = 1
            JEOR(i, 4) = 1
            JEOR(i, 5) = 1
            JEOR(i, 6) = wg
            SXZ(i, 1) = ksz
            SXZ(i, 2) = ksz
            SXZ(i, 3) = h
            SXZ(i, 4) = 0.0#
            ' ksz accumulates node positions, e.g. jd=4 and dl=0.5 give nodes 0 to 2.0, shown as
            ' ZL while JL shows sn = dl.
            ksz = ksz + dl
            SXZ(i, 5) = ksz
            SXZ(i, 6) = ksz
            SXZ(i, 7) = h
            SXZ(i, 8) = 0.0#
        Next
        For i = 1 To 8
            SXZ(JE1, i) = 0
        Next
        For i = 1 To 4
            JLBR(1, i) = 1
        Next
        SAVEBAK() '存档
        KangNiuJiSuan = Kangniuguanjujisuan(JDID)
        Dim DIAG As MsgBoxResult = MsgBox("是否显示该截面的三维预览？", MsgBoxStyle.YesNo, TileName)
        If DIAG = MsgBoxResult.Yes Then
            Dim tudw As Show3D_JD = New Show3D_JD
            tudw.Text = Jd1 & "号截面非桥面系单元抗扭计算节段三维预览"
            tudw.OpenGLControlProfessional1.ShowBoletext = True
            tudw.ShowModel()
            tudw.OpenGLControlProfessional1.TypeNote = "JL=" & Format(sn, ".00") & "m   ZL=" & Format(ksz, ".00") & "m   H=" & Format(h, ".00") & "m    Node=" & tudw.NM & "   Ele=" & tudw.EN
            tudw.ShowDialog()
        End If
        RestoreEle_ST()
        bak = False
        ' The key is read from JEOR after RestoreEle_ST, not from the rebuilt single-section
        ' model.
        JM_cal.Add(JEOR(NE, 3), KangNiuJiSuan)
        If KangNiuJiSuan <> 0 Then Exit Function
200:
        If bak Then RestoreEle_ST()
        MsgBox(JDID & "号桥面系节段扭惯矩计算有误！", , TileName)
    End Function
    ''' <summary>
    ''' Torsion constant of the segment model just built from section 1: the polar moment
    ''' IYY + IZZ of that section, the value LGXSECTION takes when segments are not divided.
    ''' </summary>
    Private Function Kangniuguanjujisuan(ByVal JDID As Integer) As Double
        ' Both builders place the section in slot 1, so this call is made on slot 1, and
        ' Drawpicture's IYY(0) and IZZ(0) are read right after it.
        SectionCoordinate(1, QMXHXFDSHU)
        Return Drawpicture.IYY(0) + Drawpicture.IZZ(0)
    End Function
End Module
