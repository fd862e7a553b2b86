' Derives a torsion value for one element of the global model. It builds a temporary one-element
' model, solves it with an external program and applies J = T / (G·θ) to the computed twist.
' KangNiuJiSuan drives the sequence. It saves the global model state, overwrites the globals with
' the temporary model and a pair of opposed end loads, and lets JFDJKNJS write the solver input,
' run JFDJ32.exe and set the output name. It then reads the end-face displacements with the parser
' that matches the solver choice and restores everything in its Finally block. The kn_output_*
' routines emit Tcl whose printed layout READNDIS_OS parses.
Imports System.IO

Module KNJS
    ''' <summary>
    ''' Built once, when the module is first used, from ALTAVEL_Path, so later changes to
    ''' ALTAVEL_Path do not move it. It names the temporary model file, the file the kn_output_* Tcl
    ''' writes, and the file READNDIS_OS reads.
    ''' </summary>
    Dim FILESAVENAME As String = ALTAVEL_Path + "\KANGNIUFILE.qjc"
    ''' <summary>
    ''' Set only by JFDJKNJS, to the solver's output path, so displacements can be read only after
    ''' that call; before it the field is Nothing.
    ''' </summary>
    Dim FILEOUTNANME As String '定义输出文件名
    ''' <summary>
    ''' Holds the scalar calculation settings and load-layout arrays that KangNiuJiSuan overwrites;
    ''' BackupXYZ_Ele_ST fills it and RestoreXYZ_Ele_ST reads it back. Its array fields keep
    ''' references to the original arrays, which stay intact because the temporary model replaces
    ''' those globals with ReDim rather than writing into them.
    ''' </summary>
    Public Structure JISUANXX
        Dim LISANFA As Integer
        Dim JGSY As Integer
        Dim QCLXZS As Integer
        Dim HZGKZS As Integer
        Dim HZGK As Integer
        Dim JZZLS() As Integer
        Dim QCHZS() As Integer
        Dim JZZLXXD(,,) As Single
        Dim JZZLXXI(,) As Integer
        Dim CDZS As Integer
        Dim JVET As Integer
        Dim ZCHGJYZS As Integer
        Dim QMXHXFDSHU As Integer
        Dim SHITIDYCC As Single
        Dim SHITIDYCD As Single
        Dim JSFANGAN As Integer
        Dim ZIZHONG As Integer
        Dim filename As String
    End Structure
    Private JSXX_ST As JISUANXX

    ''' <summary>
    ''' Maps the keys "端面" and "中面" to the node ids found at the probe points. It is recreated by
    ''' each KangNiuJiSuan call because JFDJKNJS adds both keys with Dictionary.Add, which fails on
    ''' a key that is already present.
    ''' </summary>
    Public Aimnodelis As Dictionary(Of String, List(Of Integer))
    Dim DM_listnodeID As List(Of Integer)
    Dim ZM_listnodeID As List(Of Integer)
    ''' <summary>
    ''' Probe points of the temporary model, each given as (x, second coordinate, offset) for
    ''' NODECLOSEID. S* have offset 0 and X* have offset −XNod_Low; the plain arrays sit at
    ''' mid-length dl/2 and the 1-suffixed ones at the loaded end dl.
    ''' </summary>
    Dim SNOD() As Single, XNOD() As Single, SNOD1() As Single, XNOD1() As Single
    Public KJLGXXLEN() As Single ' 子模块单元长度变化信息
    Public KJLGDY() As Integer ' 子模块剩余单元顺序号
    Public IsShowLianD As Boolean = True
    ' 备份原有结构的相关数据
    Public Sub BackupXYZ_Ele_ST()
        ' Scalar sizes are saved first. The array copies below are sized from the current globals
        ' (JE0, FJED, JSCB, JED, JLB, JBV0, JE1), so each global array must be at least that
        ' large.
        ELE_ST.JED = JED
        ELE_ST.FJED = FJED
        ELE_ST.JE0 = JE0
        ELE_ST.JE1 = JE1
        ELE_ST.JSCB = JSCB
        ELE_ST.JLB = JLB
        ELE_ST.JS0 = JS0
        ELE_ST.JBV0 = JBV0
        ELE_ST.QMXHXFDSHU = QMXHXFDSHU
        ELE_ST.QMXHXFDJU = QMXHXFDJU
        ELE_ST.SHITIDYCC = SHITIDYCC
        JSXX_ST.HZGK = HZGK
        JSXX_ST.HZGKZS = HZGKZS
        JSXX_ST.JZZLS = JZZLS
        JSXX_ST.JZZLXXD = JZZLXXD
        JSXX_ST.JZZLXXI = JZZLXXI
        JSXX_ST.LISANFA = LISANFA
        JSXX_ST.QCHZS = QCHZS
        JSXX_ST.QCLXZS = QCLXZS
        JSXX_ST.JGSY = JGSY
        JSXX_ST.CDZS = CDZS
        JSXX_ST.JVET = JVET
        JSXX_ST.ZCHGJYZS = ZCHGJYZS
        JSXX_ST.QMXHXFDSHU = QMXHXFDSHU
        JSXX_ST.SHITIDYCC = SHITIDYCC
        JSXX_ST.SHITIDYCD = SHITIDYCD
        JSXX_ST.JSFANGAN = JSFANGAN
        JSXX_ST.ZIZHONG = ZIZHONG
        JSXX_ST.filename = filename


        ' Arrays are copied element by element into fresh ELE_ST arrays. This matters for SSC, JVS
        ' and JLBR, which KangNiuJiSuan changes in place, whereas it reallocates JEOR and SXZ.
        If (JEOR IsNot Nothing) Then
            ReDim ELE_ST.JEOR(JE0, 6)
            For i As Integer = 0 To JE0
                For j As Integer = 0 To 6
                    ELE_ST.JEOR(i, j) = JEOR(i, j)
                Next
            Next
        End If

        ' Only columns 1–3 are copied, not column 0; FQMXDYXXD (1–2), SXZ (1–8) and LSDYXXD (1–4)
        ' are handled the same way, so column 0 of those backups keeps its default value.
        If FQMXDYXXI IsNot Nothing Then
            ReDim ELE_ST.FQMXDYXXI(FJED, 3)
            For i As Integer = 0 To FJED
                For j As Integer = 1 To 3
                    ELE_ST.FQMXDYXXI(i, j) = FQMXDYXXI(i, j)
                Next
            Next
        End If

        If LSDYXXI IsNot Nothing Then
            ReDim ELE_ST.LSDYXXI(JSCB)
            ' This assignment replaces the array just allocated by a reference to LSDYXXI, so the
            ' backup and the global share one array rather than each holding its own.
            ELE_ST.LSDYXXI = LSDYXXI
        End If

        If JVS IsNot Nothing Then
            ReDim ELE_ST.JVS(JVS.Length - 1)
            For i As Integer = 0 To JVS.Length - 1
                ELE_ST.JVS(i) = JVS(i)
            Next
        End If

        ' There is no Nothing check here, so QMXHLJM must exist with at least JED+1 rows and two
        ' columns; row 0 is not copied.
        ReDim ELE_ST.QMXHLJM(JED, 1)
        For i As Integer = 1 To JED
            For j As Integer = 0 To 1
                ELE_ST.QMXHLJM(i, j) = QMXHLJM(i, j)
            Next
        Next

        If (JLBR IsNot Nothing) Then
            ReDim ELE_ST.JLBR(JLB, 7)
            For i As Integer = 0 To JLB

                ' Copies as many columns as the live JLBR has, while the backup is sized to
                ' columns 0–7, which are the columns RestoreXYZ_Ele_ST copies back.
                For j As Integer = 0 To JLBR.GetUpperBound(1)
                    ELE_ST.JLBR(i, j) = JLBR(i, j)
                Next
            Next
        End If

        If SSC IsNot Nothing Then
            ReDim ELE_ST.SSC(3, JBV0)
            For i As Integer = 0 To 3
                For j As Integer = 0 To JBV0
                    ELE_ST.SSC(i, j) = SSC(i, j)
                Next
            Next
        End If

        If SXZ IsNot Nothing Then
            ReDim ELE_ST.SXZ(JE1, 8)
            For i As Integer = 0 To JE1
                For j As Integer = 1 To 8
                    ELE_ST.SXZ(i, j) = SXZ(i, j)
                Next
            Next
        End If

        If SSCL IsNot Nothing Then
            ReDim ELE_ST.SSCL(SSCL.Length - 1)
            For i As Integer = 0 To SSCL.Length - 1
                ELE_ST.SSCL(i) = SSCL(i)
            Next
        End If

        If FQMXDYXXD IsNot Nothing Then
            ReDim ELE_ST.FQMXDYXXD(FJED, 2)
            For i As Integer = 0 To FJED
                For j As Integer = 1 To 2
                    ELE_ST.FQMXDYXXD(i, j) = FQMXDYXXD(i, j)
                Next
            Next
        End If

        If LSDYXXD IsNot Nothing Then
            ReDim ELE_ST.LSDYXXD(JSCB, 4)
            For i As Integer = 0 To JSCB
                For j As Integer = 1 To 4
                    ELE_ST.LSDYXXD(i, j) = LSDYXXD(i, j)
                Next
            Next
        End If
    End Sub
    ' 恢复原有结构的相关数据
    Public Sub RestoreXYZ_Ele_ST()
        ' Counts are restored before the arrays because every ReDim below is sized from them.
        JED = ELE_ST.JED
        FJED = ELE_ST.FJED
        JE0 = ELE_ST.JE0
        JE1 = ELE_ST.JE1
        JSCB = ELE_ST.JSCB
        JLB = ELE_ST.JLB
        JS0 = ELE_ST.JS0
        JBV0 = ELE_ST.JBV0
        ' JVS first takes the backup reference. The ReDim in the If below then allocates a new
        ' array of that length and refills it, so the restored JVS is a separate array with the
        ' backup's length.
        JVS = ELE_ST.JVS
        QMXHXFDSHU = ELE_ST.QMXHXFDSHU
        QMXHXFDJU = ELE_ST.QMXHXFDJU
        SHITIDYCC = ELE_ST.SHITIDYCC
        HZGK = JSXX_ST.HZGK
        HZGKZS = JSXX_ST.HZGKZS
        JZZLS = JSXX_ST.JZZLS
        JZZLXXD = JSXX_ST.JZZLXXD
        JZZLXXI = JSXX_ST.JZZLXXI
        LISANFA = JSXX_ST.LISANFA
        QCHZS = JSXX_ST.QCHZS
        QCLXZS = JSXX_ST.QCLXZS
        JGSY = JSXX_ST.JGSY
        CDZS = JSXX_ST.CDZS
        JVET = JSXX_ST.JVET
        ZCHGJYZS = JSXX_ST.ZCHGJYZS
        ' QMXHXFDSHU and SHITIDYCC were already restored from ELE_ST above; both structures hold
        ' the same values taken at backup time.
        QMXHXFDSHU = JSXX_ST.QMXHXFDSHU
        SHITIDYCC = JSXX_ST.SHITIDYCC
        SHITIDYCD = JSXX_ST.SHITIDYCD
        JSFANGAN = JSXX_ST.JSFANGAN
        ZIZHONG = JSXX_ST.ZIZHONG
        filename = JSXX_ST.filename

        If (ELE_ST.JEOR IsNot Nothing) Then
            ReDim JEOR(JE0, 6)
            For i As Integer = 0 To JE0
                For j As Integer = 0 To 6
                    JEOR(i, j) = ELE_ST.JEOR(i, j)
                Next
            Next
        End If

        If ELE_ST.FQMXDYXXI IsNot Nothing Then
            ReDim FQMXDYXXI(FJED, 3)
            For i As Integer = 0 To FJED
                For j As Integer = 1 To 3
                    FQMXDYXXI(i, j) = ELE_ST.FQMXDYXXI(i, j)
                Next
            Next
        End If

        If ELE_ST.LSDYXXI IsNot Nothing Then
            ReDim LSDYXXI(JSCB)
            ' As in the backup, this assigns the reference, so LSDYXXI ends up being the backup's
            ' own array.
            LSDYXXI = ELE_ST.LSDYXXI
        End If

        If ELE_ST.JVS IsNot Nothing Then
            ReDim JVS(JVS.Length - 1)
            For i As Integer = 0 To JVS.Length - 1
                JVS(i) = ELE_ST.JVS(i)
            Next
        End If

        ' Rebuilt without a Nothing check, so ELE_ST.QMXHLJM must have been filled by an earlier
        ' BackupXYZ_Ele_ST.
        ReDim QMXHLJM(JED, 1)
        For i As Integer = 1 To JED
            For j As Integer = 0 To 1
                QMXHLJM(i, j) = ELE_ST.QMXHLJM(i, j)
            Next
        Next

        If (ELE_ST.JLBR IsNot Nothing) Then
            ReDim JLBR(JLB, 7)
            For i As Integer = 0 To JLB

                For j As Integer = 0 To 7
                    JLBR(i, j) = ELE_ST.JLBR(i, j)
                Next
            Next
        End If

        If ELE_ST.SSC IsNot Nothing Then
            ReDim SSC(3, JBV0)
            For i As Integer = 0 To 3
                For j As Integer = 0 To JBV0
                    SSC(i, j) = ELE_ST.SSC(i, j)
                Next
            Next
        End If

        If ELE_ST.SXZ IsNot Nothing Then
            ReDim SXZ(JE1, 8)
            For i As Integer = 0 To JE1
                For j As Integer = 1 To 8
                    SXZ(i, j) = ELE_ST.SXZ(i, j)
                Next
            Next
        End If

        If ELE_ST.SSCL IsNot Nothing Then
            ReDim SSCL(ELE_ST.SSCL.Length - 1)
            For i As Integer = 0 To ELE_ST.SSCL.Length - 1
                SSCL(i) = ELE_ST.SSCL(i)
            Next
        End If

        If ELE_ST.FQMXDYXXD IsNot Nothing Then
            ReDim FQMXDYXXD(FJED, 2)
            For i As Integer = 0 To FJED
                For j As Integer = 1 To 2
                    FQMXDYXXD(i, j) = ELE_ST.FQMXDYXXD(i, j)
                Next
            Next
        End If

        If ELE_ST.LSDYXXD IsNot Nothing Then
            ReDim LSDYXXD(JSCB, 4)
            For i As Integer = 0 To JSCB
                For j As Integer = 1 To 4
                    LSDYXXD(i, j) = ELE_ST.LSDYXXD(i, j)
                Next
            Next
        End If
    End Sub
    ' 获取单元动力计算长度
    Public Function GETDYLENGTH(ByVal NE As Integer) As Single
        ' Averages the Distance2D of SXZ columns (1,3)–(5,7) and of columns (2,4)–(6,8). For a row
        ' as KangNiuJiSuan writes it, these are (0, h)–(dl, h) and (0, 0)–(dl, 0), so both terms
        ' are dl and the result is dl.
        GETDYLENGTH = 0.5 * (Distance2D(SXZ(NE, 1), SXZ(NE, 3), SXZ(NE, 5), SXZ(NE, 7)) + Distance2D(SXZ(NE, 2), SXZ(NE, 4), SXZ(NE, 6), SXZ(NE, 8)))
    End Function
    ''' <summary>
    ''' Public copy of the latest KangNiuJiSuan result, which is also that function's return value.
    ''' </summary>
    Public KNJ As Single '抗钮惯矩
    ''' <summary>
    ''' Returns the torsion value of element NE over a test length dl. The global model is swapped
    ''' for a one-element model of length dl, the solver runs on it, and the original state comes
    ''' back even if a step throws.
    ''' </summary>
    Public Function KangNiuJiSuan(ByVal NE As Integer, dl As Single) As Single
        KangNiuJiSuan = 0.0
        Dim Bku As Single
        Dim Rq2, Gj As Single
        Dim Di, Dj, Di1, Dj1 As Integer
        Dim JNXS As Single
        Dim DataTitle As String
        Dim Dim_i As Integer

        JNXS = (JieMianKuanDu(NE, 1, 2, 1, Rq2) + JieMianKuanDu(NE, 2, 2, 1, Rq2)) / 2
        Bku = (JieMianKuanDu(NE, 1, 1, 1, Rq2) + JieMianKuanDu(NE, 2, 1, 1, Rq2)) / 2
        DM_listnodeID = New List(Of Integer)
        ZM_listnodeID = New List(Of Integer)
        Aimnodelis = New Dictionary(Of String, List(Of Integer))
        ' Each array gets four slots, but NODECLOSEID reads only indices 0–2.
        ReDim SNOD(3), XNOD(3), SNOD1(3), XNOD1(3)

        KNJ = 0
        KangNiuJiSuan = KNJ
        ' The backup must run before any global below is overwritten. The Finally below calls
        ' RestoreXYZ_Ele_ST on every exit. KNJ is already 0, so the early exit returns 0.
        Call BackupXYZ_Ele_ST()
        ' SEG row 1 is not part of the backup, so its five values are saved here and put back in
        ' the Finally block.
        Dim SEG1(5) As Single
        For iSeg As Integer = 1 To 5
            SEG1(iSeg) = SEG(1, iSeg)
        Next
        Try

        ' Averages the Distance2D of (1,3)–(2,4) and of (5,7)–(6,8) for element NE, the spacing
        ' between its two stored lines at each end. The result is the lever arm of the load couple
        ' and the offset of the X* probe points.
        Dim XNod_Low As Single = 0.5 * (Distance2D(SXZ(NE, 1), SXZ(NE, 3), SXZ(NE, 2), SXZ(NE, 4)) + Distance2D(SXZ(NE, 5), SXZ(NE, 7), SXZ(NE, 6), SXZ(NE, 8)))

        '给抗扭惯矩计算定义相关参数
        ZIZHONG = 0
        ' From here on the globals describe the temporary model. It has one element (JED = 1, JE0
        ' = 1), JLB = 1 and JE1 = 2, one load case with two concentrated loads, and ZIZHONG = 0
        ' with scheme 0 for JFDJKNJS.
        JSFANGAN = 0
        LISANFA = 1
        FJED = 0
        JED = 1
        JE0 = FJED + JED
        JSCB = 0
        JLB = 1
        JE1 = JE0 + JLB
        JS0 = 1
        JGSY = 0
        QCLXZS = 0
        HZGKZS = 1
        HZGK = 1
        CDZS = 0
        JVET = 0
        ZCHGJYZS = 0
        SHITIDYCD = 1.0
        SHITIDYCC = 0.2
        ReDim QCHZS(HZGK)
        ReDim JZZLS(HZGKZS)
        JZZLS(HZGKZS) = 2
        ' Indexed (load, component, case): component 0 is the x position, 1 and 2 are the other
        ' two coordinates and 3 is the magnitude, as filled below.
        ReDim JZZLXXD(JZZLS(HZGKZS), 3, HZGKZS)
        ReDim JZZLXXI(JZZLS(HZGKZS), HZGKZS)
        SNOD(0) = dl / 2.0
        SNOD(1) = 0.0
        SNOD(2) = 0.0
        XNOD(0) = dl / 2.0
        XNOD(1) = 0.0
        XNOD(2) = -XNod_Low

        SNOD1(0) = dl
        SNOD1(1) = 0.0
        SNOD1(2) = 0.0
        XNOD1(0) = dl
        XNOD1(1) = 0.0
        XNOD1(2) = -XNod_Low
        ' Load 1 is +1000 at (dl, 0, 0) and load 2 is −1000 at (dl, 0, −XNod_Low). Together they
        ' are equal and opposite forces XNod_Low apart at the far end, a couple of 1000·XNod_Low
        ' that KNJISUAN takes as F·Hl with F = 1000.
        For I As Integer = 1 To HZGKZS
            For J As Integer = 1 To JZZLS(I)
                If J = 1 Then
                    JZZLXXD(J, 0, I) = dl
                    JZZLXXD(J, 1, I) = 0.0
                    JZZLXXD(J, 2, I) = 0.0
                    JZZLXXD(J, 3, I) = 1000.0
                ElseIf J = 2 Then
                    JZZLXXD(J, 0, I) = dl
                    JZZLXXD(J, 1, I) = 0.0
                    JZZLXXD(J, 2, I) = -XNod_Low
                    JZZLXXD(J, 3, I) = -1000.0
                End If
                JZZLXXI(J, I) = 2
            Next
        Next

        ' Must run before JEOR is reallocated below, because it reads element NE's entries. Row 1
        ' of SEG receives NE's material row, and Gj later reads SEG(1,1).
        For J = 1 To 5
            SEG(1, J) = SEG(JEOR(NE, 5), J)
        Next
        ' JEOR columns 3 and 4 give the section at each end. Two different sections are accepted
        ' only when their point counts in JVS match.
        If JEOR(NE, 3) <> JEOR(NE, 4) Then
            If JVS(JEOR(NE, 3)) <> JVS(JEOR(NE, 4)) Then
                MsgBox(NE & " 单元两端号截面不相似无法计算抗扭惯矩！请检查数据!")
                Exit Function
            End If
            ' LeiJi's result serves as the offset before a section's first point in SSC. Slots
            ' 1..n of section 1 receive the average of rows 1 and 2 over both ends, and row 3 from
            ' the start end. Example: with n = 4, Di = 10 and Dj = 20, SSC(1,1) = (SSC(1,11) +
            ' SSC(1,21)) / 2.
            Di = LeiJi(JEOR(NE, 3), JVS)
            Dj = LeiJi(JEOR(NE, 4), JVS)
            JVS(1) = JVS(JEOR(NE, 3))
            For J = 1 To JVS(1)
                SSC(1, J) = 0.5 * (SSC(1, Di + J) + SSC(1, Dj + J))
                SSC(2, J) = 0.5 * (SSC(2, Di + J) + SSC(2, Dj + J))
                SSC(3, J) = SSC(3, Di + J)
            Next J
        Else
            ' When both ends use the same section, its points are copied unchanged into slots
            ' 1..n.
            Di = LeiJi(JEOR(NE, 3), JVS)
            For J = 1 To JVS(JEOR(NE, 3))
                SSC(1, J) = SSC(1, Di + J)
                SSC(2, J) = SSC(2, Di + J)
                SSC(3, J) = SSC(3, Di + J)
            Next
            JVS(1) = JVS(JEOR(NE, 3))
        End If
        ' These are captured now because JEOR is reallocated a few lines below; Di1 and Dim_i go
        ' into the new element's columns 5 and 6.
        Di = JEOR(NE, 3)
        Dj = JEOR(NE, 4)
        Dim_i = JEOR(NE, 6)
        Di1 = JEOR(NE, 5)
        Rq2 = 0.0

        '应该不需要调整坐标，但是由于函数设计不合理，只好调整坐标，判断圆心角符号，坐标是顺时针时圆心角为负。
        If Not (SSC(3, JVS(1)) < 0) Then
            For J = 1 To JVS(JEOR(NE, 3))
                SSC(1, J) = SSC(1, J) / QMXHXFDSHU
                SSC(2, J) = SSC(2, J)
                SSC(3, J) = SSC(3, J) / QMXHXFDSHU
            Next
        End If

        ' 函数不合理，只好此处写入！
        QMXHXFDSHU = 1
        ' Reallocated empty for the one-element model: nodes 1→2, section 1 at both ends, plus
        ' NE's material and column-6 value. Each SXZ row holds two lines from x = Rq2 to Rq2 + dl,
        ' one at second coordinate XNod_Low (columns 1,3,5,7) and one at 0 (columns 2,4,6,8).
        ReDim JEOR(JE0, 6)
        ReDim SXZ(JE1, 8)
        For J = 1 To JED
            JEOR(J, 1) = J
            JEOR(J, 2) = J + 1
            JEOR(J, 3) = 1
            JEOR(J, 4) = 1
            JEOR(J, 5) = Di1
            JEOR(J, 6) = Dim_i


            SXZ(J, 1) = Rq2
            SXZ(J, 2) = Rq2
            SXZ(J, 3) = XNod_Low
            SXZ(J, 4) = 0.0
            Rq2 = Rq2 + dl
            SXZ(J, 5) = Rq2
            SXZ(J, 6) = Rq2
            SXZ(J, 7) = XNod_Low
            SXZ(J, 8) = 0.0
        Next

        ' Row JE1 = 2 is zeroed. JLBR is written without a ReDim, so the live JLBR must already
        ' have a row 1 with columns up to 4.
        For J = 1 To 8
            SXZ(JE1, J) = 0.0
        Next J
        For J = 1 To 4
            JLBR(1, J) = 1
        Next

        ' filename must name the temporary file before JFDJKNJS runs, because it derives the .jfd
        ' and .out names from it; the Finally restore puts the original filename back.
        filename = FILESAVENAME
        Call READWRITE.SAVEBAK()
        Call JFDJKNJS()

        ' DataTitle is fixed to "端面", so only the end-face branches run and dl stays the full
        ' length. The "中面" branches would read the nodes at dl/2 and halve dl to match.
        Dim SNDISP As New List(Of geometry.Vector)
        DataTitle = "端面"
        ' JFDJ_OpenSees = 1 selects the parser for the Tcl-written layout; any other value reads
        ' the JFDJ32 output named by FILEOUTNANME.
        If JFDJ_OpenSees <> 1 Then
            If DataTitle = "端面" Then
                SNDISP = READNDIS_JFDJ(FILEOUTNANME, Aimnodelis(DataTitle))
            ElseIf DataTitle = "中面" Then
                SNDISP = READNDIS_JFDJ(FILEOUTNANME, Aimnodelis(DataTitle))
                dl = dl / 2.0
            End If
        Else
            If DataTitle = "端面" Then
                SNDISP = READNDIS_OS(FILEOUTNANME, Aimnodelis(DataTitle))
            ElseIf DataTitle = "中面" Then
                SNDISP = READNDIS_OS(FILEOUTNANME, Aimnodelis(DataTitle))
                dl = dl / 2.0
            End If
        End If
        ' Example: SEG(1,1) = 3.45E7 gives Gj = 1.4375E7. The F = 1000 passed next matches the
        ' load magnitude set above.
        Gj = SEG(1, 1) / 2.4
        KNJ = KNJISUAN(SNDISP, dl, XNod_Low, 1000, Gj)
        KangNiuJiSuan = KNJ
        Finally
            For iSeg As Integer = 1 To 5
                SEG(1, iSeg) = SEG1(iSeg)
            Next
            Call RestoreXYZ_Ele_ST()
        End Try

    End Function
    'listvectors按单元长度排序，在跨中间的节点
    Private Function KNJISUAN(ByVal listVectors As List(Of geometry.Vector), ByVal Dl As Single, ByVal Hl As Single, ByVal F As Single, ByVal G As Single) As Single
        KNJISUAN = 0
        Dim knp As Single
        Dim delt As Single
        ' With fewer than two vectors the function returns 0 after a message; vectors after the
        ' first two are ignored.
        If listVectors.Count < 2 Then
            MsgBox("位移提取点数不能小于2个！", MsgBoxStyle.OkOnly, "悬索桥非线性分析系统——SBNA")
            Return KNJISUAN
        End If
        Dim f1 = listVectors(0).y
        Dim F2 = listVectors(1).y
        ' If both displacements are equal, delt is 0 and the Single division below yields positive
        ' infinity.
        delt = (Math.Atan(Math.Abs(f1 - F2) / Hl)) / Dl
        knp = F * Hl
        KNJISUAN = knp / (G * delt)

    End Function
    ''' <summary>
    ''' Opens the file named by FILESAVENAME, not the Filename argument, and returns the x, y, z
    ''' displacements of the listed nodes from the first displacement block. It expects the layout
    ''' kn_output_disp prints: a header, a blank line, the column heading, another blank line, then
    ''' "node N dx dy dz ..." rows until the next blank line.
    ''' </summary>
    Private Function READNDIS_OS(ByVal Filename As String, ByVal NodeIDList As List(Of Integer)) As List(Of geometry.Vector)
        Dim sr As StreamReader = New StreamReader(FILESAVENAME, System.Text.Encoding.Default)
        READNDIS_OS = New List(Of geometry.Vector)
        Dim TempSTR As String
        Dim NODEINFOR() As String
        Dim I, KK, NODEIII As Integer
        Dim Dim_flag As Boolean
        Dim DOF_N, Lx, tFreq, tMass, tPeriod, Et, Etr As Single

        Dim nodenum As Integer

        Dim pp As openglFramework.Node

        Dim ItraNum As Integer = 0
        Do
            ' proString returns Nothing at end of file, which ends the loop, and turns blank or
            ' space-only lines into "".
            TempSTR = sr.ReadLine
            TempSTR = proString(TempSTR)

            If TempSTR Is Nothing Then
                Exit Do
            Else
                pp = New openglFramework.Node
                ' Each displacement header increments NODEIII and resets the blank-line count, so
                ' only the block with NODEIII = 1 is parsed.
                If TempSTR.Contains("D I S P L A C E M E N T S") Then

                    NODEIII = NODEIII + 1
                    I = 0
                    Dim_flag = True
                End If
                If TempSTR.Equals("") Then
                    I = I + 1
                End If
                If NODEIII = 1 Then
                    ' After the second blank line each non-blank line is a node row, and a third
                    ' blank line makes I = 3 and stops reading. Token 1 is the node number, after
                    ' the leading "node" token.
                    If (Dim_flag = True) And (I = 2) And Not TempSTR = "" Then
                        NODEINFOR = Split(TempSTR, " ")
                        nodenum = Convert.ToInt32(NODEINFOR(1))
                        ' Results follow file order, not NodeIDList order, and a node listed twice
                        ' is added twice.
                        For Each Item As Integer In NodeIDList
                            If Item = nodenum Then
                                Dim IDISPX As Single = Convert.ToDouble(NODEINFOR(2))
                                Dim IDISPY As Single = Convert.ToDouble(NODEINFOR(3))
                                Dim IDISPZ As Single = Convert.ToDouble(NODEINFOR(4))
                                Dim f As geometry.Vector = New geometry.Vector(IDISPX, IDISPY, IDISPZ)
                                READNDIS_OS.Add(f)
                            End If
                        Next
                    End If
                End If
            End If
        Loop

        sr.Close()
        Beep()
    End Function
    ''' <summary>
    ''' Writes the temporary model as a JFDJ32 input file, runs the solver with a scratch folder and
    ''' sets FILEOUTNANME for the reader. It also adds the probe node ids to DM_listnodeID,
    ''' ZM_listnodeID and Aimnodelis, so those must be freshly created before the call.
    ''' </summary>
    Private Sub JFDJKNJS()
        ' With On Error Resume Next a failing statement is skipped instead of raising, so errors
        ' here never reach KangNiuJiSuan's Finally. Only the two False checks end the routine
        ' early.
        On Error Resume Next
        Dim T2 As Single
        Dim Ended As MsgBoxResult
        Dim StopDataFile As String
        Dim FileFree As Integer

        ' Elapsed time is kept as minute·60 + second of the clock. Example: a start at 30:10 gives
        ' 1810 and an end at 31:05 gives 1865, so 55 seconds.
        Dim MinTim = Minute(Now)
        Dim copystring As String
        Dim iFreeSpace As Long, lHoldSpace As Long


        Dim SecTim = Second(Now)
        Dim WorkingTimeYz = MinTim * 60 + SecTim

        Dim Rq1, Rq2, Rq3, Rq4 As Single
        Dim NNJH() As String
        Dim TangSBL As String, SaveFN As String
        ' 形成数据文件
        Dim IPL3, Ir, M3, JNJH, IJNJH, I7, Num6, JJ, IJ, NJNJH, K8, JJNJH, PM3, Ipl_Chengshen, Lx1 As Integer
        Dim Nmk() As Integer
        Dim NMK1 As Integer
        Dim Di, Dj, Dim_ As Integer

        Dim TClass As PRIDELIO.MyDll3D
        TClass = New PRIDELIO.MyDll3D
        Dim M13 As Object
        M13 = Nothing

        ' M13 is late-bound, so every member used below is resolved at run time. If GetModel
        ' returns False the routine ends with no file written, and the same holds when
        ' GetNode_Force fails.
        If TClass.GetModel(True, JMWGLX, M13) = False Then Exit Sub
        Dim npz0 As Single = 10.0
        Dim DDX As Single = 1
        Dim DDY As Single = 1
        T2 = NODECLOSE3D(Num6, npz0, DDX, DDY, M13)

        ' Num6 is passed ByRef and receives the found node id; it is reassigned before its next
        ' use. Mid-length probes go to the "中面" list and loaded-end probes to "端面", the offset-0
        ' point first in each.
        ZM_listnodeID.Add(NODECLOSEID(Num6, SNOD(0), SNOD(1), SNOD(2), M13))
        ZM_listnodeID.Add(NODECLOSEID(Num6, XNOD(0), XNOD(1), XNOD(2), M13))
        DM_listnodeID.Add(NODECLOSEID(Num6, SNOD1(0), SNOD1(1), SNOD1(2), M13))
        DM_listnodeID.Add(NODECLOSEID(Num6, XNOD1(0), XNOD1(1), XNOD1(2), M13))

        Aimnodelis.Add("端面", DM_listnodeID)
        Aimnodelis.Add("中面", ZM_listnodeID)


        ' 荷载点坐标提取
        Call GetLoad(LoadP)
        If GetNode_Force(M13, LoadP, LoadF) = False Then Exit Sub

        SaveFN = Mypic_Path + "\ElmeBex.bmp"
        SAVEFILENAME = GetPrivateFileString("Compatibility", "WINHR_WIN", SaveFN)
        ' Finds the last backslash in filename and appends the bare name, minus its four-character
        ' extension, plus ".jfd". For example ...\KANGNIUFILE.qjc adds KANGNIUFILE.jfd to
        ' SAVEFILENAME. SecTim is reused to hold the position because its clock value was already
        ' used.
        For Ir = 1 To Len(filename)
            If Mid(filename, Ir, 1) = "\" Then SecTim = Ir
        Next Ir
        SAVEFILENAME = SAVEFILENAME + Mid(filename, SecTim + 1, Len(filename) - SecTim - 4) + ".jfd"
        FileFree = FreeFile()
        FileOpen(FileFree, SAVEFILENAME, OpenMode.Output)
        PrintLine(FileFree, filename)
        ' GN values are upper bounds of 0-based loops, so +3 turns the beam, shell and solid
        ' bounds into group counts. Each truss group without "非线性" in its name adds one more, and
        ' each group with it is counted in JNJH. Example: BeamGN 1, ShellGN 0, SolidGN 0 and three
        ' truss groups, one of them nonlinear, give M3 = 6 and JNJH = 1.
        M3 = M13.BeamGN + M13.ShellGN + M13.SolidGN + 3
        '**************************线性组单元号***************************
        '确定非线性单元组数
        JNJH = 0
        For I7 = 0 To M13.TrussGN
            If InStr(CStr(M13.TrussGroupS(I7)), "非线性") > 0 Then
                JNJH = JNJH + 1
            Else
                M3 = M3 + 1
            End If
        Next
        copystring = "000000"
        Dim IIII As Integer

        '输入荷载信息
        If JSFANGAN = 0 Then
            If ShiYan = 1 Then
                IIII = LoadF.HZGKZS + ZIZHONG
            Else
                IIII = ZIZHONG
            End If
        ElseIf JSFANGAN = 3 Then

            If ShiYan = 1 Then
                IIII = LoadF.HZGKZS + ZIZHONG
            Else
                IIII = ZIZHONG
            End If
        Else
            IIII = 0
        End If
        ' Scheme 3 writes 0 in the linear-group slot and the sum of all groups in the nonlinear
        ' slot; the other schemes split the groups as counted above.
        If JSFANGAN <> 3 Then
            PrintLine(FileFree, FORMATL(M13.Node, 6) + copystring + FORMATL(M3, 4) + FORMATL(JNJH, 4) + "    1" + FORMATL(IIII, 5) + "       1.0       0.0    1" + FORMATL(0, 15))
        Else
            PrintLine(FileFree, FORMATL(M13.Node, 6) + copystring + FORMATL(0, 4) + FORMATL(JNJH + M3, 4) + "    1" + FORMATL(IIII, 5) + "       1.0       0.0    1" + FORMATL(0, 15))
        End If


        PrintLine(FileFree, " ")
        ' 形成支座边值条件
        If LISANFA = 1 Then
            Num6 = 2
            PM3 = (NODEF.NodeFunctionNo + 1) * 3
        Else
            Num6 = 1
            PM3 = 0
        End If

        '确定计算抗扭惯矩模型的生活点人工链杆受力点顺序号
        If JSFANGAN = 0 Then
            If ZIZHONG = 1 Then IPL3 = 1

            If ShiYan = 1 Then
                Ipl_Chengshen = LoadF.JZLZS + 1 + 2 * (LoadF.QCLSZS + 1) - LoadF.QCHZS(LoadF.HZGKZS)
            Else
                Ipl_Chengshen = 0
            End If

            PrintLine(FileFree, FORMATL(Ipl_Chengshen, 5) + "              0               " + FORMATI(ZIZHONG, 5) + FORMATL(PM3, 15) + FORMATI(Num6, 5) + FORMATL(IPL3, 20))
            PrintLine(FileFree, " ")
            PrintLine(FileFree, " ")
            PrintLine(FileFree, " ")
            If JNJH > 0 Then
                PrintLine(FileFree, " ")
            Else
                PrintLine(FileFree, " ")

            End If
        ElseIf JSFANGAN = 1 Then
            PrintLine(FileFree, FORMATL(0, 5) + "              0               " + FORMATL(0, 5) + FORMATL(PM3, 15) + FORMATI(Num6, 5))
            PrintLine(FileFree, "    1")
            PrintLine(FileFree, "    1    1" + FORMATI(ZhenXingNumber, 5) + "    0" + FORMATI(ZhenXingNumber, 5) + "    0")
            PrintLine(FileFree, "    1" + FORMATI(ZhenXingNumber, 30))
            PrintLine(FileFree, " ")
        ElseIf JSFANGAN = 2 Then
            PrintLine(FileFree, FORMATL(0, 5) + "              0               " + FORMATL(0, 5) + FORMATL(PM3, 15) + FORMATI(Num6, 5))
            PrintLine(FileFree, "    1")
            PrintLine(FileFree, "    1    1" + FORMATI(ZhenXingNumber, 5) + "    0" + FORMATI(ZhenXingNumber, 5) + "    0")
            PrintLine(FileFree, "    2" + FORMATI(ZhenXingNumber, 30))
            PrintLine(FileFree, " ")
        ElseIf JSFANGAN = 3 Then
            If ZIZHONG = 1 Then IPL3 = 1

            If ShiYan = 1 Then
                Ipl_Chengshen = LoadF.JZLZS + 1 + 2 * (LoadF.QCLSZS + 1) - LoadF.QCHZS(LoadF.HZGKZS)

            Else
                Ipl_Chengshen = 0
            End If
            PrintLine(FileFree, FORMATL(Ipl_Chengshen, 5) + "              0               " + FORMATI(ZIZHONG, 5) + FORMATL(PM3, 15) + FORMATI(Num6, 5) + FORMATL(IPL3, 20))
            PrintLine(FileFree, " ")
            PrintLine(FileFree, "    3    1" + FORMATI(ZhenXingNumber, 5) + "    0" + FORMATI(ZhenXingNumber, 5) + "    0")
            PrintLine(FileFree, "    0" + FORMATI(ZhenXingNumber, 30))
            PrintLine(FileFree, " ")
        End If


        PrintLine(FileFree, " ")
        PrintLine(FileFree, " ")

        PrintLine(FileFree, "    1    2")
        PrintLine(FileFree, "    1    2")
        PrintLine(FileFree, "       0.0       1.0   10000.0       1.0")
        NMK1 = M13.Node
        ' Later tests override earlier ones: any non-zero Restrict replaces the Free or non-Free
        ' code, positive giving −2 and negative giving 1 in all six columns.
        For I7 = 1 To M13.Node

            If M13.Free(I7) Then
                copystring = "    0    0    0    0    0    0"
            Else
                copystring = "    0    0    0    1    1    1"
            End If
            If M13.Restrict(I7) > 0 Then
                copystring = "   -2   -2   -2   -2   -2   -2"
            End If
            If M13.Restrict(I7) < 0 Then
                copystring = "    1    1    1    1    1    1"
            End If
            PrintLine(FileFree, FORMATL(I7, 6) + copystring + FORMATR(CSng(M13.X(I7)), 10, 3) + FORMATR(CSng(M13.Y(I7)), 10, 3) + FORMATR(CSng(M13.Z(I7)), 10, 3))
        Next
        ' Each NODEF function yields one equation per direction, numbered K8 = 3·(function − 1) +
        ' direction. g(,2) = 0 gives one term with coefficient 1, and g(,3) ≥ 0 gives two terms
        ' weighted g3/1000 and 1 − g3/1000 (g3 = 250 gives 0.25 and 0.75). A negative g(,3) gives
        ' four terms weighted g5…g8/1000, with −g3 as the third node.
        If LISANFA = 1 And PM3 > 0 Then
            PrintLine(FileFree, FORMATL(PM3, 6))
            For I7 = 1 To NODEF.NodeFunctionNo
                For I = 1 To 3
                    K8 = 3 * (I7 - 1) + I
                    If NODEF.g(I7, 2) = 0 Then
                        PrintLine(FileFree, FORMATL(K8, 6) + FORMATL(NODEF.g(I7, 0), 6) + FORMATL(I, 3) + "    1")
                        PrintLine(FileFree, FORMATL(NODEF.g(I7, 1), 6) + FORMATL(I, 3) + FORMATR(1.0, 10, 3))
                    Else
                        If NODEF.g(I7, 3) >= 0 Then
                            PrintLine(FileFree, FORMATL(K8, 6) + FORMATL(NODEF.g(I7, 0), 6) + FORMATL(I, 6) + "    2")
                            PrintLine(FileFree, FORMATL(NODEF.g(I7, 1), 6) + FORMATL(I, 3) + FORMATR(NODEF.g(I7, 3) / 1000, 10, 3) + FORMATL(NODEF.g(I7, 2), 6) + FORMATL(I, 3) + FORMATR(1 - NODEF.g(I7, 3) / 1000, 10, 3))
                        Else
                            PrintLine(FileFree, FORMATL(K8, 6) + FORMATL(NODEF.g(I7, 0), 6) + FORMATL(I, 6) + "    4")
                            PrintLine(FileFree, FORMATL(NODEF.g(I7, 1), 6) + FORMATL(I, 3) + FORMATR(NODEF.g(I7, 5) / 1000, 10, 3) + FORMATL(NODEF.g(I7, 2), 6) + FORMATL(I, 3) + FORMATR(NODEF.g(I7, 6) / 1000, 10, 3) + FORMATL(-NODEF.g(I7, 3), 6) + FORMATL(I, 3) + FORMATR(NODEF.g(I7, 7) / 1000, 10, 3) + FORMATL(NODEF.g(I7, 4), 6) + FORMATL(I, 3) + FORMATR(NODEF.g(I7, 8) / 1000, 10, 3))
                        End If
                    End If
                Next
            Next
        End If

        PrintLine(FileFree, " ")
        ' JJ numbers linear groups across all families in write order. NJNJH is a running 0-based
        ' element index within one family and is reset to −1 before the next family.
        JJ = 0
        NJNJH = -1
        'write solid groups
        For IJ = 0 To M13.SolidGN

            JJ = JJ + 1
            PrintLine(FileFree, "   3" + FORMATL(M13.SolidGroup(IJ), 4) + FORMATI(geomNonLin, 4) + "   0       0  12           4   4       1       1   1" + "                    线性单元组 " & JJ & "(" & M13.SolidGroupS(IJ) & ")")
            ' The density of every element family written here is divided by 9.81.
            T2 = M13.SolidGroupD(IJ) / 9.81
            PrintLine(FileFree, FORMATL(1, 5) + FORMATE(T2, 10, 4))
            PrintLine(FileFree, FORMATE(CSng(M13.SolidGroupE(IJ)), 10, 4) + FORMATR(CSng(M13.SolidGroupPR(IJ)), 10, 3))
            PrintLine(FileFree, "    1    2    3    4    5    6    7    8")

            ' Each solid element lists twelve node ids: columns 0–7 on one line, then 8–11 on a
            ' second line after a fixed prefix.
            For I = 1 To CInt(M13.SolidGroup(IJ))
                NJNJH = NJNJH + 1

                PrintLine(FileFree, Drawpicture.FORMATL(I, 5) + "   12   12    1    1")
                copystring = ""

                For I7 = 0 To 7
                    copystring = copystring + FORMATL(M13.SolidN8(NJNJH, I7), 6)
                Next

                PrintLine(FileFree, copystring)
                copystring = "                                               0"
                For I7 = 8 To 11
                    copystring = copystring + FORMATL(M13.SolidN8(NJNJH, I7), 6)
                Next
                PrintLine(FileFree, copystring)

            Next I
        Next IJ
        NJNJH = -1


        'write shell groups
        For IJ = 0 To M13.ShellGN
            K8 = 0
            JJ = JJ + 1

            ' Each quadrilateral is written as two triangles, so the group's element count is
            ' doubled. The triangles use ShellN4 nodes (1,2,3) and (3,4,1), so quad 5-6-7-8
            ' becomes 5-6-7 and 7-8-5, and both carry column 0 divided by 1000.
            PrintLine(FileFree, "   6" + FORMATL(2 * M13.ShellGroup(IJ), 6) + FORMATI(geomNonLin, 4) + FORMATI(4, 28) + FORMATI(1, 12) + "                            线性单元组 " & JJ & "(" & M13.ShellGroupS(IJ) & ")")
            T2 = M13.ShellGroupD(IJ) / 9.81
            PrintLine(FileFree, FORMATL(1, 5) + FORMATE(T2, 10, 4))
            PrintLine(FileFree, FORMATE(CSng(M13.ShellGroupE(IJ)), 10, 4) + FORMATR(CSng(M13.ShellGroupPR(IJ)), 10, 3))
            PrintLine(FileFree, "    1    2    3")

            For I = 1 To CInt(M13.ShellGroup(IJ))
                K8 = K8 + 1
                NJNJH = NJNJH + 1

                PrintLine(FileFree, FORMATL(K8, 5) + "    1    1" + FORMATR(M13.ShellN4(NJNJH, 0) / 1000, 25, 3))
                PrintLine(FileFree, FORMATL(M13.ShellN4(NJNJH, 1), 6) + FORMATL(M13.ShellN4(NJNJH, 2), 6) + FORMATL(M13.ShellN4(NJNJH, 3), 6))
                K8 = K8 + 1
                PrintLine(FileFree, FORMATL(K8, 5) + "    1    1" + FORMATR(M13.ShellN4(NJNJH, 0) / 1000, 25, 3))
                PrintLine(FileFree, FORMATL(M13.ShellN4(NJNJH, 3), 6) + FORMATL(M13.ShellN4(NJNJH, 4), 6) + FORMATL(M13.ShellN4(NJNJH, 1), 6))
            Next I

        Next IJ

        '变截面梁单元读入
        NJNJH = -1
        ' The first pass collects the group's distinct section ids (BeamN3 column 3) into
        ' NMK(1..Num6), skipping repeats through label 168. M3 remembers the starting element
        ' index so the second pass walks the same elements.
        ReDim NMK(M13.BeamCJN)
        For IJ = 0 To M13.BeamGN

            JJ = JJ + 1
            Num6 = 0
            M3 = NJNJH

            For I = 1 To M13.BeamGroup(IJ)
                NJNJH = NJNJH + 1
                For KK = 1 To Num6

                    If NMK(KK) = M13.BeamN3(NJNJH, 3) Then
                        GoTo 168
                    End If

                Next
                Num6 = Num6 + 1
                NMK(Num6) = M13.BeamN3(NJNJH, 3)
168:
            Next
            PrintLine(FileFree, "   4" + FORMATL(M13.BeamGroup(IJ), 4) + FORMATI(geomNonLin, 4) + "       1                           0           1" + FORMATL(Num6, 4) + "                  线性单元组 " & JJ & "(" & M13.BeamGroupS(IJ) & ")")

            For I = 1 To Num6
                PrintLine(FileFree, FORMATL(I, 5) + FORMATE(M13.BeamCJ(NMK(I)).E, 10, 4) + FORMATR(M13.BeamCJ(NMK(I)).PR, 10, 3) + FORMATE(M13.BeamCJ(NMK(I)).D / 9.81, 10, 4))
                PrintLine(FileFree, FORMATE(M13.BeamCJ(NMK(I)).J0, 10, 4) + FORMATE(M13.BeamCJ(NMK(I)).Jy, 10, 4) + FORMATE(M13.BeamCJ(NMK(I)).Jx, 10, 4) + FORMATE(M13.BeamCJ(NMK(I)).A, 10, 4) + FORMATR(0.0, 10, 3) + FORMATR(0.0, 10, 3))
            Next
            NJNJH = M3

            ' The second pass finds each element's position in NMK, and GoTo 169 leaves K8 at the
            ' match. Example: sections 7, 7, 3 give NMK = {7, 3}, and the third element gets
            ' property row 2.
            For I = 1 To M13.BeamGroup(IJ)
                NJNJH = NJNJH + 1

                For K8 = 1 To Num6
                    If NMK(K8) = M13.BeamN3(NJNJH, 3) Then GoTo 169
                Next K8
169:
                PrintLine(FileFree, FORMATL(I, 5) + FORMATL(M13.BeamN3(NJNJH, 0), 5) + FORMATL(M13.BeamN3(NJNJH, 1), 5) + FORMATL(M13.BeamN3(NJNJH, 2), 5) + FORMATL(K8, 5) + "    1")

            Next I

        Next IJ

        ' 杆单元读入
        JNJH = 0
        ' Nonlinear truss groups are numbered by JNJH from 1 and written with 2 in the
        ' geometric-flag slot. Linear ones continue the JJ numbering and use geomNonLin. IJ is a
        ' 0-based element index over all truss groups.
        IJ = -1
        For I7 = 0 To M13.TrussGN

            If InStr(CStr(M13.TrussGroupS(I7)), "非线性") > 0 Then
                JNJH = JNJH + 1
                PrintLine(FileFree, "   1" + FORMATL(M13.TrussGroup(I7), 4) + "   2       0                           0   0       1" + FORMATL(1, 4) + "                      非线性单元组 " & JNJH & "(" & M13.TrussGroupS(I7) & ")")
            Else
                JJ = JJ + 1
                PrintLine(FileFree, "   1" + FORMATL(M13.TrussGroup(I7), 4) + FORMATI(geomNonLin, 4) + "       0                           0   0       1" + FORMATL(1, 4) + "                      线性单元组 " & JJ & "(" & M13.TrussGroupS(I7) & ")")
            End If

            PrintLine(FileFree, FORMATL(1, 5) + FORMATE(CSng(M13.TrussGroupA(I7)), 10, 4) + FORMATE(M13.TrussGroupD(I7) / 9.81, 10, 4))
            PrintLine(FileFree, FORMATE(CSng(M13.TrussGroupE(I7)), 10, 4))

            For I = 1 To CInt(M13.TrussGroup(I7))
                IJ = IJ + 1

                PrintLine(FileFree, FORMATL(I, 5) + FORMATL(0, 5) + FORMATL(1, 5) + FORMATL(1, 5) + "    0" + FORMATR(CSng(M13.TrussST(IJ)), 10, 8))
                PrintLine(FileFree, FORMATL(M13.TrussN1(IJ), 6) + FORMATL(M13.TrussN2(IJ), 6))

            Next I
        Next I7
        ' For each case after the first, the previous case's QCHZCSI loads are written again with
        ' negated magnitude, followed by the current case's loads, all at time ZIZHONG + case −
        ' 0.1. M3 = IJ − QCHZS(previous) steps back to that case's first entry. Example: three
        ' entries ending at IJ = 2 make M3 start at −1 and re-emit entries 0, 1 and 2.
        If JSFANGAN = 0 Or JSFANGAN = 3 Then
            If ShiYan = 1 Then
                IJ = -1
                NJNJH = -1
                For I7 = 1 To LoadF.HZGKZS
                    If I7 > 1 Then
                        M3 = IJ - LoadF.QCHZS(I7 - 1)
                        For I = 1 To LoadF.QCHZS(I7 - 1)
                            M3 = M3 + 1
                            PrintLine(FileFree, FORMATL(LoadF.QCHZCSI(M3, 0), 6) + FORMATI(LoadF.QCHZCSI(M3, 1), 5) + "    1" + FORMATR(-LoadF.QCHZCSI(M3, 2) / 1000, 10, 1) + FORMATR(ZIZHONG + I7 - 0.1, 10, 1))
                        Next I
                    End If
                    For I = 1 To LoadF.QCHZS(I7)
                        IJ = IJ + 1
                        PrintLine(FileFree, FORMATL(LoadF.QCHZCSI(IJ, 0), 6) + FORMATI(LoadF.QCHZCSI(IJ, 1), 5) + "    1" + FORMATR(LoadF.QCHZCSI(IJ, 2) / 1000, 10, 1) + FORMATR(ZIZHONG + I7 - 0.1, 10, 1))
                    Next I
                    For I = 1 To LoadF.JZZLS(I7)
                        NJNJH = NJNJH + 1
                        PrintLine(FileFree, FORMATL(LoadF.JZLCSI(NJNJH, 0), 6) + FORMATI(LoadF.JZLCSI(NJNJH, 1), 5) + "    1" + FORMATR(LoadF.JZLCSI(NJNJH, 2) / 1000, 10, 1) + FORMATR(ZIZHONG + I7 - 0.1, 10, 1))
                    Next

                Next I7
            End If
            ' When ZIZHONG = 1 a gravity line with −9.810 is written; otherwise a blank line.
            If ZIZHONG = 1 Then PrintLine(FileFree, "    1                        -9.810       1.0") Else PrintLine(FileFree, " ")

        ElseIf JSFANGAN = 1 Then
            PrintLine(FileFree, "  ")
        ElseIf JSFANGAN = 2 Then
            PrintLine(FileFree, "  ")
            ' Only the first selected spectrum is written; the loop runs from 0 to NumPoints, so
            ' NumPoints + 1 rows follow.
            If (DefSpectral.selectListIndex.Count > 0) Then

                Dim itm = DefSpectral.storePuDat(DefSpectral.selectListIndex(0))
                PrintLine(FileFree, FORMATR(CSng(itm.RatioDir(0)), 10, 3) + FORMATR(CSng(itm.RatioDir(1)), 10, 3) + FORMATR(CSng(itm.RatioDir(2)), 10, 3) + FORMATL(itm.spectrType, 5) + FORMATR(CSng(itm.DampRat), 10, 3))
                PrintLine(FileFree, itm.name)
                PrintLine(FileFree, FORMATL(itm.NumPoints, 5) + FORMATR(CSng(itm.Ratio), 10, 3))
                For K = 0 To itm.NumPoints
                    PrintLine(FileFree, FORMATR(CSng(itm.Times(K)), 10, 3) + FORMATR(CSng(itm.Vals(K)), 10, 3))
                Next
            End If
        End If
        ' Four lines of zeros and "stop" close the input file.
        PrintLine(FileFree, "    0    0    0    0")
        PrintLine(FileFree, "    0    0    0    0")
        PrintLine(FileFree, "    0    0    0    0")
        PrintLine(FileFree, "    0    0    0    0")
        PrintLine(FileFree, "stop")

        FileClose(FileFree)

        MinTim = Minute(Now)
        SecTim = Second(Now)
        WorkingTimeYz = MinTim * 60 + SecTim - WorkingTimeYz
        copystring = "计算节点数：" & M13.Node & ",形成数据文件（" & SAVEFILENAME & "）时间:" & WorkingTimeYz & "秒。"
        ' More than 120000 nodes adds a size warning, and fewer than 50000 picks the short-wait
        ' message. WorkingTimeYz is reset to the current clock value so the solver run is timed
        ' next.
        If M13.Node > 120000 Then copystring = copystring & "解题规模接近极限，建议转换到ANSYS中计算！"
        WorkingTimeYz = MinTim * 60 + SecTim
        If M13.Node < 50000 Then copystring = copystring & "开始计算请稍后！" Else copystring = copystring & "开始计算，计算时间较长，请耐心等候！"
        MainForm.ToolStripStatusLabel.Text = copystring


        '节腹杆计算
        Dim argv(2) As String
        argv(0) = SAVEFILENAME

        Debug.Print(argv(0))
        ' The output path is filename with its last four characters replaced by ".out", so
        ' ...\KANGNIUFILE.qjc gives ...\KANGNIUFILE.out. It is kept in FILEOUTNANME for
        ' READNDIS_JFDJ.
        argv(1) = Left(filename, Len(filename) - 4) & ".out"
        FILEOUTNANME = argv(1)
        Debug.Print(argv(1))
        Dim _i As Integer
        Dim dd As System.IO.DriveInfo

        Dim freedrv As Long
        Dim copy_drv As Long
        Dim i_freeSpace As Long
        Dim driver_int As Integer
        Dim driver_char As String
        ' The scratch folder goes on the drive reporting the most available free space. If no
        ' drive reports more than zero, driver_char stays Nothing and the folder name has no drive
        ' prefix.
        driver_int = My.Computer.FileSystem.Drives.Count()
        copy_drv = 0
        For _i = 0 To driver_int - 1
            iFreeSpace = My.Computer.FileSystem.Drives.Item(_i).AvailableFreeSpace
            FileFree = My.Computer.FileSystem.Drives.Item(_i).DriveType

            If iFreeSpace > copy_drv Then
                driver_char = My.Computer.FileSystem.Drives.Item(_i).Name
                copy_drv = iFreeSpace
            End If
        Next

        argv(2) = driver_char & "JFDJ_FILE\"
        FileFree = 0
' Picks the first free folder name in the order JFDJ_FILE, JFDJ_FILE0, JFDJ_FILE1, and so on; with
' the first two present it creates JFDJ_FILE1.
AA44:
        If My.Computer.FileSystem.DirectoryExists(argv(2)) Then
            argv(2) = driver_char & "JFDJ_FILE" & FileFree & "\"
            FileFree = FileFree + 1
            GoTo AA44
        End If
        My.Computer.FileSystem.CreateDirectory(argv(2))


        ' The solver receives the input file, the output file and the scratch folder, runs hidden
        ' from the application's startup folder, and this call blocks until it exits.
        Dim p As System.Diagnostics.Process = New System.Diagnostics.Process()
        Dim psi As System.Diagnostics.ProcessStartInfo = New System.Diagnostics.ProcessStartInfo()

        psi.FileName = ALTAVEL_Path + "\JFDJ32.exe"
        ' Each argument is quoted so that paths with spaces reach the solver as single arguments; the
        ' folder's closing backslash is doubled so that it does not escape the quote.
        psi.Arguments = """" + argv(0) & """ """ + argv(1) & """ """ + argv(2) & """"
        psi.WorkingDirectory = Application.StartupPath
        psi.WindowStyle = ProcessWindowStyle.Hidden
        p.StartInfo = psi
        p.Start()
        p.WaitForExit()
        p.Close()
        MinTim = Minute(Now)

        SecTim = Second(Now)
        WorkingTimeYz = MinTim * 60 + SecTim - WorkingTimeYz
        copystring = "计算节点数：" & M13.Node & "，" & "结构计算时间:" & WorkingTimeYz & "秒。"
        MainForm.ToolStripStatusLabel.Text = copystring + "结构计算完毕 ！JFDJ输入数据在" + argv(1) + "文件中。"

        ' The scratch folder and everything in it are removed after the solver finishes; the .out
        ' file sits beside filename and is kept.
        My.Computer.FileSystem.DeleteDirectory(argv(2), FileIO.DeleteDirectoryOption.DeleteAllContents)
    End Sub

    '读取节腹杆数据
    Private Function READNDIS_JFDJ(ByVal Filename As String, ByVal NodeIDList As List(Of Integer)) As List(Of geometry.Vector)
        Dim sr As StreamReader = New StreamReader(Filename, System.Text.Encoding.Default)
        Dim NODEIII As Integer
        Dim NODEINFOR() As String
        Dim Dim_flag As Boolean
        Dim TempSTR As String
        Dim I As Integer
        Dim tDimID As Integer = 0

        Dim Dim_flag1 As Boolean = False
        READNDIS_JFDJ = New List(Of geometry.Vector)
        Dim pp As openglFramework.Node

        Do
            TempSTR = sr.ReadLine
            TempSTR = proString(TempSTR)

            If TempSTR Is Nothing Then
                Exit Do
            Else
                pp = New openglFramework.Node
                ' After proString the spaced heading splits into 19 one-letter tokens, so token 19
                ' is the step number that follows it. tDimID keeps that value until the next such
                ' heading.
                If TempSTR.Contains("P R I N T O U T F O R T I M E S T E P") Then
                    NODEINFOR = Split(TempSTR, " ")
                    tDimID = CInt(NODEINFOR(19))
                End If
                If tDimID = 1 Then
                    If TempSTR.Contains("D I S P L A C E M E N T S") Then
                        Dim_flag1 = True
                        I = 0
                    End If
                    If TempSTR.Equals("") And Dim_flag1 = True Then
                        I = I + 1
                    End If

                    ' The length test keeps only rows of at least 80 characters. As in
                    ' READNDIS_OS, the next blank line makes I = 3 and ends the block.
                    If I = 2 And Dim_flag1 = True And Not TempSTR = "" And TempSTR.Length >= 80 Then
                        NODEINFOR = Split(TempSTR, " ")
                        NODEIII = Convert.ToInt32(NODEINFOR(0))
                        For Each Item As Integer In NodeIDList
                            If Item = NODEIII Then
                                Dim IDISPX As Single = Convert.ToDouble(NODEINFOR(1))
                                Dim IDISPY As Single = Convert.ToDouble(NODEINFOR(2))
                                Dim IDISPZ As Single = Convert.ToDouble(NODEINFOR(3))
                                Dim f As geometry.Vector = New geometry.Vector(IDISPX, IDISPY, IDISPZ)
                                READNDIS_JFDJ.Add(f)
                            End If
                        Next
                    End If
                End If
            End If
        Loop
        sr.Close()
        Beep()

    End Function
    ''' <summary>
    ''' Rebuilds the line from its non-empty space-separated tokens, each followed by one space, so
    ''' "  12   0.5 " becomes "12 0.5 " and a blank line becomes "". Nothing stays Nothing, which
    ''' the readers use as end of file. Only spaces separate tokens, so a tab inside a token is
    ''' kept.
    ''' </summary>
    Public Function proString(ByVal str As String) As String

        If str Is Nothing Then
            proString = Nothing
            Exit Function
        End If
        Dim tsst() As String = str.Split(" ")
        proString = ""
        For ii As Integer = 0 To tsst.Length - 1
            If tsst(ii).Trim().Equals("") Then Continue For
            proString = proString & tsst(ii) & " "
        Next

    End Function
    ''' <summary>
    ''' Writes Tcl that appends one result block to FILESAVENAME in the layout READNDIS_OS expects.
    ''' Its node loop uses the Tcl variable $nodeNum set by kn_output_coord, not the nodeNum
    ''' argument, so that routine's lines must come first in the same script.
    ''' </summary>
    Sub kn_output_disp(ByVal f As Integer, ByVal nodeNum As Integer, ByVal nDim As Integer, ByVal nDof As Integer, ByVal stage As Integer, ByVal JSFANGAN As Integer)
        PrintLine(f, "set fileId [open """ + FILESAVENAME + """ ""a""];")
        ' Scheme 1 prints a mode heading with frequency $CS(stage). Other schemes print a gravity
        ' heading for stage 0 and a numbered loadcase heading otherwise.
        If JSFANGAN <> 1 Then
            If stage = 0 Then
                PrintLine(f, "puts $fileId ""\n  ANALYSIS RESULTS FOR LOADCASE GRAVITY """)
                PrintLine(f, "puts $fileId ""\n""")

            Else
                PrintLine(f, "puts $fileId ""\n  ANALYSIS RESULTS FOR LOADCASE  " + CStr(stage) + """")
                PrintLine(f, "puts $fileId ""\n""")
            End If
        Else
            PrintLine(f, "puts $fileId ""M O D E  S H A P E  N O .   " & CStr(stage) & "                                                       (FREQUENCY =$CS(" & CStr(stage) & "))""")
        End If
        PrintLine(f, "set dofTag1 1;")
        PrintLine(f, "set dofTag2 2;")
        PrintLine(f, "set dofTag3 3;")
        PrintLine(f, "set dofTag4 4;")
        PrintLine(f, "set dofTag5 5;")
        PrintLine(f, "set dofTag6 6;")
        PrintLine(f, "puts $fileId ""\n  D I S P L A C E M E N T S"" ;")
        PrintLine(f, "puts $fileId ""\nNODE             X-DISPLACEMENT    Y-DISPLACEMENT    Z-DISPLACEMENT    X-ROTATION    Y-ROTATION    Z-ROTATION\n"";")
        PrintLine(f, "for {set i 1} {$i<=$nodeNum} {incr i 1} {")
        ' Scheme 1 reads mode stage with nodeEigenvector; every other scheme reads nodeDisp.
        If JSFANGAN = 1 Then
            PrintLine(f, "set dispX [nodeEigenvector $i " & CStr(stage) & " $dofTag1];")
            PrintLine(f, "set dispY [nodeEigenvector $i " & CStr(stage) & " $dofTag2];")
            ' The printed columns follow nDim and nDof: 2D with 2 or 3 DOF (the third is rotation
            ' z), 3D with 3 or 6 DOF. Any other combination prints nothing per node.
            If nDim = 2 Then
                If nDof = 2 Then
                    PrintLine(f, "puts $fileId [format ""node %5d %7.6E %7.6E "" $i $dispX $dispY ];")
                ElseIf nDof = 3 Then
                    PrintLine(f, "set rotZ [nodeEigenvector $i " & CStr(stage) & "  $dofTag3];")
                    PrintLine(f, "puts $fileId [format ""node %5d %7.6E %7.6E %7.6E"" $i $dispX $dispY $rotZ];")
                End If
            ElseIf nDim = 3 Then
                PrintLine(f, "set dispZ [nodeEigenvector $i " & CStr(stage) & " $dofTag3];")

                If nDof = 3 Then
                    PrintLine(f, "puts $fileId [format ""node %5d %7.6E %7.6E %7.6E"" $i $dispX $dispY $dispZ];")
                ElseIf nDof = 6 Then
                    PrintLine(f, "set rotX [nodeEigenvector $i " & CStr(stage) & " $dofTag4];")
                    PrintLine(f, "set rotY [nodeEigenvector $i " & CStr(stage) & " $dofTag5];")
                    PrintLine(f, "set rotZ [nodeEigenvector $i " & CStr(stage) & " $dofTag6];")
                    PrintLine(f, "puts $fileId [format ""node %5d %7.6E %7.6E %7.6E %7.6E %7.6E %7.6E "" $i $dispX $dispY $dispZ $rotX $rotY $rotZ];")
                End If

            End If
        Else
            PrintLine(f, "set dispX [nodeDisp $i $dofTag1];")
            PrintLine(f, "set dispY [nodeDisp $i $dofTag2];")
            If nDim = 2 Then
                If nDof = 2 Then
                    PrintLine(f, "puts $fileId [format ""node %5d %7.6E %7.6E "" $i $dispX $dispY ];")
                ElseIf nDof = 3 Then
                    PrintLine(f, "set rotZ [nodeDisp $i $dofTag3];")
                    PrintLine(f, "puts $fileId [format ""node %5d %7.6E %7.6E %7.6E"" $i $dispX $dispY $rotZ];")
                End If
            ElseIf nDim = 3 Then
                PrintLine(f, "set dispZ [nodeDisp $i $dofTag3];")
                If nDof = 3 Then
                    PrintLine(f, "puts $fileId [format ""node %5d %7.6E %7.6E %7.6E"" $i $dispX $dispY $dispZ];")
                ElseIf nDof = 6 Then
                    PrintLine(f, "set rotX [nodeDisp $i $dofTag4];")
                    PrintLine(f, "set rotY [nodeDisp $i $dofTag5];")
                    PrintLine(f, "set rotZ [nodeDisp $i $dofTag6];")
                    PrintLine(f, "puts $fileId [format ""node %5d %7.6E %7.6E %7.6E %7.6E %7.6E %7.6E "" $i $dispX $dispY $dispZ $rotX $rotY $rotZ];")
                End If
            End If
        End If
        PrintLine(f, "}")
        PrintLine(f, "puts $fileId ""\n"";")
        PrintLine(f, "flush $fileId;")
        PrintLine(f, "close $fileId;")
    End Sub

    ''' <summary>
    ''' Writes Tcl that sets $nodeNum, opens FILESAVENAME with "w", which empties it, and prints the
    ''' node coordinate table. kn_output_disp later reopens the same file in append mode.
    ''' </summary>
    Private Sub kn_output_coord(ByVal f As Integer, ByVal nodeNum As Integer, ByVal nDim As Integer)
        PrintLine(f, "set nodeNum " + CStr(nodeNum) & " ;")
        PrintLine(f, "set fileId [open """ + FILESAVENAME + """ ""w""];")
        PrintLine(f, "puts $fileId ""结构非线性动静力分析系统  SBNAS\n"";")
        PrintLine(f, "puts $fileId ""\n NODAL  COORDINATES"" ;")
        PrintLine(f, "puts $fileId ""\nNODE    Tag       X          Y          Z\n"";")
        PrintLine(f, "for {set i 1} {$i<=$nodeNum} {incr i 1} {")
        PrintLine(f, "  set x [nodeCoord $i 1];")
        PrintLine(f, "  set y [nodeCoord $i 2];")
        If nDim = 3 Then
            PrintLine(f, "  set z [nodeCoord $i 3];")
            PrintLine(f, "puts $fileId [format ""node %5d %10.4f %10.4f %10.4f "" $i $x $y $z];")
        ElseIf nDim = 2 Then
            PrintLine(f, "puts $fileId [format ""node %5d %10.4f %10.4f "" $i $x $y ];")
        End If
        PrintLine(f, "}")
    End Sub
    ''' <summary>
    ''' Returns the id of the model node nearest a point. XYZLXKJZBPYJS maps (zhh, zhj) to xx, yy,
    ''' zz and qmj is added to zz, then nodes 1..Node are scanned by straight-line distance, with
    ''' the first of equal distances winning. K0 is both the output and the fallback: if no node
    ''' lies within 1000000, the caller's K0 comes back unchanged.
    ''' </summary>
    Public Function NODECLOSEID(ByRef K0 As Integer, ByRef zhh As Single, ByRef zhj As Single, ByRef qmj As Single, ByRef XYZ_Ele As Object) As Integer
        Dim xx As Single, yy As Single, zz As Single, dd1 As Single
        Dim dx As Single, dy As Single, dz As Single
        Dim ss As Single
        Dim ssmin As Single = 1000000
        NODECLOSEID = 0

        ' On Error Resume Next also covers the late-bound x, y and z reads on XYZ_Ele.
        On Error Resume Next
        XYZLXKJZBPYJS(zhh, zhj, xx, yy, zz, ss)
        zz = zz + qmj
        For I As Integer = 1 To XYZ_Ele.Node
            dx = xx - XYZ_Ele.x(I)
            dy = yy - XYZ_Ele.y(I)
            dz = zz - XYZ_Ele.z(I)
            dd1 = Math.Sqrt(dx * dx + dy * dy + dz * dz)
            If (ssmin > dd1) Then
                ssmin = dd1
                K0 = I
            End If
        Next
        NODECLOSEID = K0
    End Function
End Module
