''' <summary>
''' Reads the project's input and result files into shared arrays, and supplies the geometry
''' routines that turn those arrays into alignment coordinates and cross-section outlines. READG10
''' fills the global tables from an already-open file in a fixed order. Read3DM accepts a saved .3DM
''' mesh only when its header repeats several of those globals, and ReadGJYL appends values parsed
''' from a text result file that GetGJYL later interpolates. IniPingQuXiax turns the horizontal
''' intersection points read by READG10 into the station table zh and boundary points zb that
''' PingMianZuoBiao_X_Y searches, while LiMianZuoBiao_Z works directly from the vertical points. The
''' section builders drawHDM, lgxHDM and ZheBanLine write line segments into the shared JiemianTX
''' and XIANSHU, and the merge, width, tracing and inside tests read or rewrite that same pair, so
''' each one works on whatever outline the previous call left.
''' </summary>
Module READWRITE3D

    ''' <summary>
    ''' Converts an integer flag stored in a file to Boolean: only 1 gives True, and any other
    ''' value, including 0 and -1, gives False.
    ''' </summary>
    Function GetYN(ByVal YN As Integer) As Boolean
        If YN = 1 Then
            GetYN = True
        Else
            GetYN = False
        End If
    End Function

    ''' <summary>
    ''' Loads the saved mesh in filename &amp; ".3DM" into XYZ_Ele and returns True only when every
    ''' section was read. The header must repeat the current JE0, JEND, LISANFA, JMWGLX, SolidGJ and
    ''' JBGN exactly, and three Single settings within 0.001. Any mismatch or read error jumps to
    ''' label 100, which closes the file and returns False, so a mesh whose header disagrees with
    ''' the current settings is rejected.
    ''' </summary>
    Public Function Read3DM(ByRef XYZ_Ele As XYZ_Element) As Boolean
        Dim i As Integer, F3D As Integer, foc As String, k, m As Integer
        Dim Xi As Single
        On Error GoTo 100
        ' A count of -1 means "no elements of this kind". These presets hold whenever a read stops
        ' before that section, and each later section is parsed only when its count read from the
        ' file is >= 0.
        XYZ_Ele.Shell = -1 : XYZ_Ele.Solid = -1 : XYZ_Ele.ShellGN = -1 : XYZ_Ele.SolidGN = -1 : XYZ_Ele.Truss = -1 : XYZ_Ele.TrussGN = -1
        XYZ_Ele.Beam = -1
        XYZ_Ele.BeamNode = 0 : XYZ_Ele.BeamGN = -1 : XYZ_Ele.BeamCJN = 0
        ' RND becomes True only after the last section is parsed; the error handler at label 100
        ' shares the same close-and-return tail, so both paths close the file.
        Dim RND As Boolean : RND = False
        foc = filename & ".3DM"
        F3D = FreeFile()
        FileOpen(F3D, foc, OpenMode.Input)
        Input(F3D, m)
        If m <> JE0 Then GoTo 100
        Input(F3D, m)
        If m <> JEND Then GoTo 100
        Input(F3D, m)
        If m <> LISANFA Then GoTo 100
        Input(F3D, m)
        If m <> JMWGLX Then GoTo 100
        Input(F3D, Xi)
        ' Singles are compared with a 0.001 tolerance rather than for equality, so a value written
        ' and read back as text, e.g. 0.5 returning as 0.5000001, still matches.
        If Math.Abs(Xi - SHITIDYCD) > 0.001 Then GoTo 100
        Input(F3D, Xi)
        If Math.Abs(Xi - SHITIDYCC) > 0.001 Then GoTo 100
        Input(F3D, Xi)
        If Math.Abs(Xi - DAOJIAOCC) > 0.001 Then GoTo 100
        Input(F3D, m)
        If m <> SolidGJ Then GoTo 100
        Input(F3D, m)
        If m <> JBGN Then GoTo 100
        Input(F3D, XYZ_Ele.JDYS)
        ' Node is the highest index, not a count: arrays are sized 0..Node and the loop reads
        ' Node+1 records, each with a free flag, four restraint values and X, Y, Z.
        Input(F3D, XYZ_Ele.Node) : ReDim XYZ_Ele.X(XYZ_Ele.Node) : ReDim XYZ_Ele.Y(XYZ_Ele.Node) : ReDim XYZ_Ele.Z(XYZ_Ele.Node) : ReDim XYZ_Ele.Restrict(XYZ_Ele.Node)
        ReDim XYZ_Ele.Restrict1(XYZ_Ele.Node) : ReDim XYZ_Ele.Restrict2(XYZ_Ele.Node) : ReDim XYZ_Ele.Restrict3(XYZ_Ele.Node) : ReDim XYZ_Ele.Free(XYZ_Ele.Node)
        For i = 0 To XYZ_Ele.Node
            Input(F3D, m) : XYZ_Ele.Free(i) = GetYN(m)
            Input(F3D, XYZ_Ele.Restrict(i)) : Input(F3D, XYZ_Ele.Restrict1(i)) : Input(F3D, XYZ_Ele.Restrict2(i)) : Input(F3D, XYZ_Ele.Restrict3(i))
            Input(F3D, XYZ_Ele.X(i)) : Input(F3D, XYZ_Ele.Y(i)) : Input(F3D, XYZ_Ele.Z(i))
        Next i
        ' Beam and BeamNode are read even when no beams exist, so these two fields always occupy
        ' the same place in the file.
        Input(F3D, XYZ_Ele.Beam)
        Input(F3D, XYZ_Ele.BeamNode)
        If XYZ_Ele.Beam >= 0 Then
            Input(F3D, XYZ_Ele.BeamGN) : Input(F3D, XYZ_Ele.BeamCJN)
            ' Group and property arrays are sized by the upper indices BeamGN and BeamCJN, and
            ' BeamN3 keeps four integers per beam in columns 0..3.
            ReDim XYZ_Ele.BeamGroup(XYZ_Ele.BeamGN) : ReDim XYZ_Ele.BeamGroupS(XYZ_Ele.BeamGN) : ReDim XYZ_Ele.BeamCJ(XYZ_Ele.BeamCJN) : ReDim XYZ_Ele.BeamN3(XYZ_Ele.Beam, 3)
            For i = 0 To XYZ_Ele.BeamGN
                ' LineInput takes the rest of the current line as the group text, which also moves
                ' the reader to the next line before the next group number.
                Input(F3D, XYZ_Ele.BeamGroup(i)) : XYZ_Ele.BeamGroupS(i) = LineInput(F3D)
            Next i
            For i = 0 To XYZ_Ele.BeamCJN
                ' Each property record holds fifteen fields in this exact order (E, SE, D, PR, TE,
                ' H, Y, W, Wb, X, Xb, A, Jx, Jy, J0), so the file must list them the same way.
                Input(F3D, XYZ_Ele.BeamCJ(i).E) : Input(F3D, XYZ_Ele.BeamCJ(i).SE) : Input(F3D, XYZ_Ele.BeamCJ(i).D) : Input(F3D, XYZ_Ele.BeamCJ(i).PR)
                Input(F3D, XYZ_Ele.BeamCJ(i).TE) : Input(F3D, XYZ_Ele.BeamCJ(i).H) : Input(F3D, XYZ_Ele.BeamCJ(i).Y) : Input(F3D, XYZ_Ele.BeamCJ(i).W)
                Input(F3D, XYZ_Ele.BeamCJ(i).Wb) : Input(F3D, XYZ_Ele.BeamCJ(i).X) : Input(F3D, XYZ_Ele.BeamCJ(i).Xb) : Input(F3D, XYZ_Ele.BeamCJ(i).A)
                Input(F3D, XYZ_Ele.BeamCJ(i).Jx) : Input(F3D, XYZ_Ele.BeamCJ(i).Jy) : Input(F3D, XYZ_Ele.BeamCJ(i).J0)
            Next i
            For i = 0 To XYZ_Ele.Beam
                Input(F3D, XYZ_Ele.BeamN3(i, 0)) : Input(F3D, XYZ_Ele.BeamN3(i, 1)) : Input(F3D, XYZ_Ele.BeamN3(i, 2)) : Input(F3D, XYZ_Ele.BeamN3(i, 3))
            Next i
        End If
        Input(F3D, XYZ_Ele.Truss)
        If XYZ_Ele.Truss >= 0 Then
            Input(F3D, XYZ_Ele.TrussGN)
            ReDim XYZ_Ele.TrussN1(XYZ_Ele.Truss) : ReDim XYZ_Ele.TrussN2(XYZ_Ele.Truss)
            ReDim XYZ_Ele.TrussGroup(XYZ_Ele.TrussGN) : ReDim XYZ_Ele.TrussGroupE(XYZ_Ele.TrussGN) : ReDim XYZ_Ele.TrussGroupD(XYZ_Ele.TrussGN)
            ReDim XYZ_Ele.TrussGroupTE(XYZ_Ele.TrussGN) : ReDim XYZ_Ele.TrussGroupA(XYZ_Ele.TrussGN) : ReDim XYZ_Ele.TrussGroupS(XYZ_Ele.TrussGN) : ReDim XYZ_Ele.TrussST(XYZ_Ele.Truss)
            For i = 0 To XYZ_Ele.Truss
                Input(F3D, XYZ_Ele.TrussN1(i)) : Input(F3D, XYZ_Ele.TrussN2(i))
            Next i
            ' m is reused as a running index into TrussST, one flat array for all groups: group i
            ' contributes TrussGroup(i) entries. For example, groups of 3 and 2 fill TrussST(0..2)
            ' and then TrussST(3..4); a total above Truss+1 raises an index error and the read
            ' returns False.
            m = 0
            For i = 0 To XYZ_Ele.TrussGN
                Input(F3D, XYZ_Ele.TrussGroup(i)) : Input(F3D, XYZ_Ele.TrussGroupE(i)) : Input(F3D, XYZ_Ele.TrussGroupD(i)) : Input(F3D, XYZ_Ele.TrussGroupTE(i))
                Input(F3D, XYZ_Ele.TrussGroupA(i))
                For k = 0 To XYZ_Ele.TrussGroup(i) - 1
                    Input(F3D, XYZ_Ele.TrussST(m)) : m = m + 1
                Next k
                XYZ_Ele.TrussGroupS(i) = LineInput(F3D)
            Next i
        End If
        Input(F3D, XYZ_Ele.Solid)
        If XYZ_Ele.Solid >= 0 Then
            Input(F3D, XYZ_Ele.SolidGN)
            ReDim XYZ_Ele.SolidGroup(XYZ_Ele.SolidGN) : ReDim XYZ_Ele.SolidGroupE(XYZ_Ele.SolidGN)
            ReDim XYZ_Ele.SolidGroupPR(XYZ_Ele.SolidGN) : ReDim XYZ_Ele.SolidGroupTE(XYZ_Ele.SolidGN) : ReDim XYZ_Ele.SolidGroupS(XYZ_Ele.SolidGN)
            ReDim XYZ_Ele.SolidGroupD(XYZ_Ele.SolidGN)
            ' Each solid element has twelve integer slots, 0..11, read row by row before any group
            ' data.
            ReDim XYZ_Ele.SolidN8(XYZ_Ele.Solid, 11)
            For i = 0 To XYZ_Ele.Solid
                For k = 0 To 11
                    Input(F3D, XYZ_Ele.SolidN8(i, k))
                Next k
            Next i
            For i = 0 To XYZ_Ele.SolidGN
                Input(F3D, XYZ_Ele.SolidGroup(i)) : Input(F3D, XYZ_Ele.SolidGroupE(i)) : Input(F3D, XYZ_Ele.SolidGroupPR(i))
                Input(F3D, XYZ_Ele.SolidGroupD(i))
                Input(F3D, XYZ_Ele.SolidGroupTE(i))
                XYZ_Ele.SolidGroupS(i) = LineInput(F3D)
            Next i
        End If
        Input(F3D, XYZ_Ele.Shell)
        If XYZ_Ele.Shell >= 0 Then
            Input(F3D, XYZ_Ele.ShellGN)
            ReDim XYZ_Ele.ShellGroup(XYZ_Ele.ShellGN) : ReDim XYZ_Ele.ShellGroupE(XYZ_Ele.ShellGN) : ReDim XYZ_Ele.ShellGroupD(XYZ_Ele.ShellGN)
            ReDim XYZ_Ele.ShellGroupTE(XYZ_Ele.ShellGN) : ReDim XYZ_Ele.ShellGroupPR(XYZ_Ele.ShellGN) : ReDim XYZ_Ele.ShellGroupS(XYZ_Ele.ShellGN)
            ' Each shell element has five slots, 0..4, read row by row before the group records.
            ReDim XYZ_Ele.ShellN4(XYZ_Ele.Shell, 4)
            For i = 0 To XYZ_Ele.Shell
                For k = 0 To 4
                    Input(F3D, XYZ_Ele.ShellN4(i, k))
                Next k
            Next i
            For i = 0 To XYZ_Ele.ShellGN
                Input(F3D, XYZ_Ele.ShellGroup(i)) : Input(F3D, XYZ_Ele.ShellGroupE(i)) : Input(F3D, XYZ_Ele.ShellGroupD(i)) : Input(F3D, XYZ_Ele.ShellGroupTE(i))
                Input(F3D, XYZ_Ele.ShellGroupPR(i))
                XYZ_Ele.ShellGroupS(i) = LineInput(F3D)
            Next i
        End If
        ' Reached only when every enabled section was parsed without error.
        RND = True
100:    FileClose(F3D)
        Read3DM = RND
    End Function

    ''' <summary>
    ''' Computes a reduced stress value for entry CN from material row r = JTCN(CN,2) of SCAA. It
    ''' starts from SCAA(r,4)/SCAA(r,3), then subtracts three terms: an exponential term built from
    ''' the entry's 3D length and summed bend angles, SCAA(r,8) divided by that length, and a term
    ''' selected by SCAA(r,9).
    ''' </summary>
    Function GetSXGJYL(ByVal CN As Integer) As Single
        Dim mEy As Single, Zsf As Single, Mysf As Single, m As Single
        Dim DI As Single, n1 As Single
        Dim i, K1 As Integer

        ' When JDYSYN is set the function exits before any assignment, so it returns 0.
        If JDYSYN Then Exit Function
        GetSXGJYL = 0
        mEy = SCAA(JTCN(CN, 2), 4) / SCAA(JTCN(CN, 2), 3)
        DI = 0 : Mysf = 0
        ' LeiJi sums JNC0 over entries 1..CN-1, giving the offset of CN's first point in SCIP. For
        ' example, with JNC0 = 4, 3, 5 and CN = 3, K1 starts at 7 and the loop walks points 8..12.
        K1 = LeiJi(CN, JNC0)
        For i = 1 To JNC0(CN) - 1
            K1 = K1 + 1
            DI = DI + Distance3D(SCIP(K1, 1), SCIP(K1, 2), GetSCIP(K1), SCIP(K1 + 1, 1), SCIP(K1 + 1, 2), GetSCIP(K1 + 1))
            ' Angles are added only from the second step on, so each Tow_line3D_angle(K1) call has
            ' a preceding point inside the same entry; an entry with two points adds no angle.
            If i > 1 And JNC0(CN) > 2 Then Mysf = Mysf + Math.Abs(Tow_line3D_angle(K1))
        Next i
        ' The exponent factor is -0.5 when JTCN(CN,5) is 0 and -1 otherwise; the same flag doubles
        ' Zsf two lines below.
        If JTCN(CN, 5) = 0 Then n1 = -0.5 Else n1 = -1
        ' n1 = mEy·(1 − e^(f·(DI·SCAA7 + Mysf·SCAA6))). For example, mEy = 1000, f = −1, DI = 20,
        ' SCAA7 = 0.0015, Mysf = 0.3 and SCAA6 = 0.25 give an exponent of −0.105 and n1 ≈ 99.7.
        n1 = mEy * (1 - Math.Exp(n1 * (DI * SCAA(JTCN(CN, 2), 7) + Mysf * SCAA(JTCN(CN, 2), 6))))
        ' With DI equal to 0, as for a one-point entry, Single division gives infinity rather than
        ' an error.
        Zsf = SCAA(JTCN(CN, 2), 8) / DI
        If JTCN(CN, 5) = 0 Then Zsf = Zsf + Zsf
        ' Column 9 below 800 makes the third term SCAA(r,5)·mEy. Otherwise the term uses the value
        ' left after the first two reductions, scaled by columns 12 and 5 and by 0.52·m·column 3 /
        ' column 9 − 0.26.
        If SCAA(JTCN(CN, 2), 9) < 800 Then
            m = SCAA(JTCN(CN, 2), 5) * mEy
        Else
            m = mEy - n1 - Zsf
            m = m * SCAA(JTCN(CN, 2), 12) * SCAA(JTCN(CN, 2), 5) * (0.52 * m * SCAA(JTCN(CN, 2), 3) / SCAA(JTCN(CN, 2), 9) - 0.26)
        End If
        mEy = mEy - n1 - Zsf - m
        GetSXGJYL = mEy
    End Function

    ''' <summary>
    ''' Linearly interpolates at position X in the rows that ReadGJYL stored for entry CN at index
    ''' CN-1, with third index 0 holding positions and 1 holding values. With no rows it returns
    ''' YingLi3(CN-1,0,1), and when X lies in no interval it returns 0.
    ''' </summary>
    Function GetGJYL(ByVal CN As Integer, ByVal X As Single, ByVal YingLi3(,,) As Single, ByVal YingLiN() As Integer) As Single
        Dim i1, i2 As Integer
        GetGJYL = 0
        If JDYSYN Then Exit Function
        ' ReadGJYL stores entry number N at index N−1, so the CN−1 shift matches that layout; its
        ' rows start at 1, which is why the scan starts at i1 = 1.
        i2 = CN - 1 : If YingLiN(i2) = 0 Then GetGJYL = YingLi3(i2, 0, 1) : Exit Function
        For i1 = 1 To YingLiN(i2) - 1
            ' An interval matches when X lies between two consecutive positions, tested by the
            ' product of the two differences being ≤ 0, and the first match wins. For example,
            ' positions 0 and 10 with values 50 and 70 give 56 at X = 3.
            If (YingLi3(i2, i1, 0) - X) * (YingLi3(i2, i1 + 1, 0) - X) <= 0 Then GetGJYL = YingLi3(i2, i1, 1) + (X - YingLi3(i2, i1, 0)) / (YingLi3(i2, i1 + 1, 0) - YingLi3(i2, i1, 0)) * (YingLi3(i2, i1 + 1, 1) - YingLi3(i2, i1, 1)) : Exit For
        Next i1
    End Function

    ''' <summary>
    ''' Scans the result text file for marker lines, reads an entry number and a count from each
    ''' marker, and appends that many positions and values to YingLi3 for that entry, advancing
    ''' YingLiN. Neither array is allocated or cleared here, so the caller must size them, and any
    ''' count already in YingLiN is appended to. A read error closes the file and shows a message
    ''' box.
    ''' </summary>
    Public Sub ReadGJYL(ByRef YingLi3(,,) As Single, ByRef YingLiN() As Integer)
        Dim F1 As Integer, KK As Integer, i As Integer, YA() As Single, foc As String, i1 As Integer, i2 As Integer
        ReDim YA(300)
        On Error GoTo 100
        If JDYSYN Then Exit Sub
        foc = vbNullString
        F1 = FreeFile()
        ' The file name is filename plus a fixed suffix; a missing file raises an error at
        ' FileOpen and takes the message path at label 100.
        foc = filename & "_构件应力验算.out"
        FileOpen(F1, foc, OpenMode.Input)
        Do While Not EOF(F1)
            foc = LineInput(F1)
            ' Lines without the marker text jump to label 1, which only continues the loop.
            If InStr(foc, "预应力钢筋延伸量为") = 0 Then GoTo 1
            ' The entry number is the integer between the first space and the first occurrence of
            ' the given character (see str_int), made zero-based; numbers outside 1..JC0 are
            ' skipped.
            KK = str_int(foc, " ", "号") - 1
            If KK < 0 Or KK >= JC0 Then GoTo 1
            i1 = str_int(foc, "筋", "个")
            ' Two blocks follow each marker, each a header line and then i1 numbers: the first
            ' block fills positions (third index 0), the second fills values (third index 1). Both
            ' start at row YingLiN(KK)+1.
            For i2 = 0 To 1
                foc = LineInput(F1)
                For i = 1 To i1
                    Input(F1, YingLi3(KK, YingLiN(KK) + i, i2))
                Next i
            Next i2
            YingLiN(KK) = YingLiN(KK) + i1
1:      Loop
        FileClose(F1)
        Exit Sub
100:    FileClose(F1)
        MsgBox("提取钢筋应力计算结果时出错,可能是结果文件与页面数据不匹配或没有生成输出文件，请重算一遍再试！", MsgBoxStyle.OkOnly, "桥梁参数有限元3D建模模块")
    End Sub

    Function str_Dou(ByVal CHRACTER As String, ByVal str1 As String, ByVal str2 As String) As Single
        Dim bb As String, K1, K2 As Integer
        On Error GoTo 1
        K1 = kNstr(CHRACTER, str1) + 1 : bb = Mid(CHRACTER, K1, Len(CHRACTER) - K1 + 1)
        K2 = kNstr(bb, str2) - 1 : If str2 = "" Then K2 = K2 + 1
        str_Dou = CSng(Mid(bb, 1, K2))
        Exit Function
1:      str_Dou = 0
    End Function

    Sub str_DouAr(ByVal CHRACTER As String, ByVal str1 As String, ByRef tm() As Single, ByRef km As Integer)
        '分离字符串，如果后面不写字符串，则默认为空格
        Dim n1, n2, I2 As Integer
        On Error GoTo 1
        n1 = 2 : km = 0 : If str1 = " " Then n2 = Len(CHRACTER) + 1 Else n2 = Len(CHRACTER) - 1
10:     For I2 = n1 To n2
            If Mid(CHRACTER, I2, 1) = str1 And Mid(CHRACTER, I2 - 1, 1) <> str1 Or I2 = n2 Then
                km = km + 1 : tm(km) = CSng(Mid(CHRACTER, n1, I2 - n1))
                If I2 = n2 Then Exit Sub Else n1 = I2 + 1 : GoTo 10
            End If
        Next I2
        Exit Sub
1:      tm(km + 1) = 0
    End Sub

    ''' <summary>
    ''' Reads the whole project input from the already-open file number F into shared globals, in
    ''' one fixed order; this routine neither opens nor closes F. Each section's count is read first
    ''' and sizes the arrays that its values then fill, and later sections depend on counts from
    ''' earlier ones, such as JE0, JED, JSCB and JST0. Returns True only after the last section; any
    ''' read error shows a message box and returns False with the globals partly filled.
    ''' </summary>
    Public Function READG10(ByRef F As Integer) As Boolean
        Dim i, K1, K2, K3, K4 As Integer
        READG10 = False
        On Error GoTo 1
        ' The first two lines are taken whole as text; filename is the base path that Read3DM and
        ' ReadGJYL later extend with their own suffixes.
        filename = LineInput(F) : DESCRIB = LineInput(F)
        ' JBGN and JEND read here are among the values Read3DM later requires a saved mesh header
        ' to repeat.
        Input(F, JBGN) : Input(F, JEND) '节点区段起汇节点号输入标志
        Input(F, JGXS) '结构对称性
        Input(F, JXGF) '线形改善方式
        Input(F, JSYF) '实验方法
        Input(F, JSQFF) '求解方法
        Input(F, JPRC) '结构支承方式
        Input(F, JGAQDJ) '构件安全等级
        Input(F, ZZM) '桥梁所在的河段或城市范围
        Input(F, YXXJZBC) '活载系数中冲击系数的标准值
        Input(F, YXXJZQD)
        Input(F, YXXJZZD)
        Input(F, YYLXS) '预应力系数
        Input(F, ZZAQXS) '抗侧翻系数计算中的安全系数值
        ' JOUT keeps 23 option values at indices 1..23; JOUT(12) = 4 later enables an extra
        ' per-material table.
        For i = 1 To 23 : Input(F, JOUT(i)) : Next i
        ' Vertical alignment points are read 1-based as station xzh, elevation zgc and curve value
        ' rbj; LiMianZuoBiao_Z uses all three.
        Input(F, LXJH.dxdzs) : ReDim LXJH.xzh(LXJH.dxdzs) : ReDim LXJH.zgc(LXJH.dxdzs) : ReDim LXJH.rbj(LXJH.dxdzs)
        For i = 1 To LXJH.dxdzs : Input(F, LXJH.xzh(i)) : Input(F, LXJH.zgc(i)) : Input(F, LXJH.rbj(i)) : Next i
        ' JE1 = JE0 + JLB because SXZ also receives the JLB extra records read below, at rows
        ' JE0+1..JE0+JLB.
        Input(F, JED) : Input(F, JSCB) : Input(F, JE0) : Input(F, JLB) : Input(F, JS0) : Input(F, JM0) : Input(F, JC0) : Input(F, JGSY) : JE1 = JE0 + JLB
        ' ReDim without Preserve clears every table, so calling READG10 again discards earlier
        ' data even if that later read fails.
        ReDim JEOR(JE0, 17) : ReDim SXZ(JE1, 8) : ReDim SBC(JED, 4) : ReDim SSCL2(JSCB, 3) : ReDim JLBR(JLB, 7) : ReDim JVS(JS0) : ReDim SEG(JM0, 5)
        ReDim HNTBH(JM0) : ReDim HNTLQ(JM0) : ReDim STCS(JM0, 5)
        ReDim GDHNTTM(JM0, 30), GDHNTSS(JM0, 2, 30)
        ReDim yylpmcsR(JC0, 2) : ReDim JTCN(JC0, 8)
        ReDim JNC0(JC0)
        ReDim yylSTR(JC0)
        ReDim PCMType(JGSY)
        ReDim SCAA(JGSY, 12)
        ' JEOR rows use columns 0..17, while these SXZ rows fill only columns 1..8 for elements
        ' 1..JE0.
        For K1 = 1 To JE0 : For K2 = 0 To 17 : Input(F, JEOR(K1, K2)) : Next K2 : Next K1
        For K1 = 1 To JE0 : For K2 = 1 To 8 : Input(F, SXZ(K1, K2)) : Next K2 : Next K1
        For K1 = 1 To JED
            Input(F, SBC(K1, 1)) : Input(F, SBC(K1, 2)) : Input(F, SBC(K1, 3)) : Input(F, SBC(K1, 4))
        Next K1
        If JSCB > 0 Then
            For K1 = 1 To JSCB
                Input(F, SSCL2(K1, 1)) : Input(F, SSCL2(K1, 2)) : Input(F, SSCL2(K1, 3))
            Next K1
        End If
        For K1 = 1 To JLB
            For K2 = 0 To 7
                Input(F, JLBR(K1, K2))
            Next K2
            ' Each extra record also fills four SXZ columns of row JE0+K1, in the file order 1, 3,
            ' 4, 2.
            Input(F, SXZ(JE0 + K1, 1)) : Input(F, SXZ(JE0 + K1, 3)) : Input(F, SXZ(JE0 + K1, 4)) : Input(F, SXZ(JE0 + K1, 2))
        Next K1
        JBV0 = 0
        ' JVS(K1) is the number of control points of section K1, and their total JBV0 sizes SSC.
        ' Sections are stored back to back, and LeiJi over JVS later recovers each section's first
        ' column.
        For K1 = 1 To JS0 : Input(F, JVS(K1)) : JBV0 = JBV0 + JVS(K1) : Next K1
        ReDim SSC(3, JBV0)
        For K2 = 1 To JBV0
            Input(F, SSC(1, K2)) : Input(F, SSC(2, K2)) : Input(F, SSC(3, K2))
        Next K2
        For K1 = 1 To JM0
            Input(F, HNTBH(K1))
            For K2 = 1 To 5
                Input(F, SEG(K1, K2))
            Next K2
            For K2 = 1 To 4
                Input(F, STCS(K1, K2))
            Next K2
            Input(F, STCS(K1, 5))
            Input(F, HNTLQ(K1))
        Next K1
        ' This table is present only when JOUT(12) = 4. STCS(K1,1) gives the row count, so rows
        ' 0..STCS−1 are read per material, and at most 31 rows fit in GDHNTTM.
        If JOUT(12) = 4 Then
            For K1 = 1 To JM0
                K2 = CInt(STCS(K1, 1)) - 1
                For K3 = 0 To K2
                    Input(F, GDHNTTM(K1, K3)) : Input(F, GDHNTSS(K1, 0, K3)) : Input(F, GDHNTSS(K1, 1, K3)) : Input(F, GDHNTSS(K1, 2, K3))
                Next K3
            Next K1
        End If
        For K1 = 1 To JC0
            For K2 = 0 To 8 : Input(F, JTCN(K1, K2)) : Next K2
            Input(F, yylpmcsR(K1, 0)) : Input(F, yylpmcsR(K1, 1)) : Input(F, yylpmcsR(K1, 2))
            ' LineInput takes the rest of the line after the twelve numbers as the entry's text.
            yylSTR(K1) = LineInput(F)
        Next K1

        ' JSIP totals JNC0 over all JC0 entries, so SCIP stores every entry's points
        ' consecutively; GetSXGJYL depends on this layout through LeiJi.
        JSIP = 0
        For K1 = 1 To JC0
            Input(F, JNC0(K1)) : JSIP = JSIP + JNC0(K1)
        Next K1
        ' JYYL holds one value per point, read right after that point's four SCIP columns.
        ReDim SCIP(JSIP, 4) : ReDim JYYL(JSIP)
        For K2 = 1 To JSIP
            For K3 = 1 To 4 : Input(F, SCIP(K2, K3)) : Next K3
            Input(F, JYYL(K2))
        Next K2
        ' Each SCAA row fills columns 1..12; GetSXGJYL reads columns 3 to 9 and 12.
        For K1 = 1 To JGSY
            For K2 = 1 To 4
                Input(F, SCAA(K1, K2))
            Next K2
            For K2 = 5 To 12
                Input(F, SCAA(K1, K2))
            Next K2
            Input(F, PCMType(K1))
        Next K1
        '预应力
        Input(F, JST0) : ReDim JTPSTR(JST0) : ReDim JTPQ(JST0, 4) : ReDim ShuChuKZ(JST0) : ReDim JTST1(JST0)
        ' Only entries 1..JST0−1 have a full record with a text tail, while entry JST0 receives
        ' just its JTST1 value. SLT exists and is read only when JXGF = 0, so the record layout
        ' depends on that flag.
        If JXGF = 0 Then ReDim SLT(JST0)
        For K1 = 1 To JST0 - 1
            Input(F, JTST1(K1))
            If JXGF = 0 Then Input(F, SLT(K1))
            Input(F, ShuChuKZ(K1))
            JTPSTR(K1) = LineInput(F)
        Next K1
        Input(F, JTST1(JST0))


        Input(F, YdglZS)
        ReDim YdglXXI(YdglZS, 3)
        ReDim YdglXXD(YdglZS, 5)
        ' K4 tracks the largest YdglXXI(K1,1), which becomes the second dimension of the
        ' sub-tables; each entry then reads exactly YdglXXI(K1,1) sub-rows of one integer, one
        ' value and four pairs.
        K4 = 0
        For K1 = 1 To YdglZS
            For K2 = 1 To 5
                Input(F, YdglXXD(K1, K2))
            Next K2
            For K2 = 1 To 3
                Input(F, YdglXXI(K1, K2))
            Next K2
            If K4 < YdglXXI(K1, 1) Then K4 = YdglXXI(K1, 1)
        Next K1
        ReDim YdglXXI2(YdglZS, K4)
        ReDim YdglXXD2(YdglZS, K4)
        ReDim YdglXXI3(YdglZS, K4, 4)
        ReDim YdglXXD3(YdglZS, K4, 4)
        For K1 = 1 To YdglZS
            For K2 = 1 To YdglXXI(K1, 1)
                Input(F, YdglXXI2(K1, K2))
                Input(F, YdglXXD2(K1, K2))
                For K3 = 1 To 4
                    Input(F, YdglXXI3(K1, K2, K3))
                    Input(F, YdglXXD3(K1, K2, K3))
                Next K3
            Next K2
        Next K1

        '读梁段数据
        JSZ1 = 0 : JBD1 = 0 : JRY1 = 0 : JQQ1 = 0
        ' The four JTPQ columns are per-entry counts of four record kinds. Their sums JSZ1, JBD1,
        ' JRY1 and JQQ1, plus the extra groups read next, size STP1, SEX1, SRYFP1 and SLF1.
        For K1 = 1 To JST0 - 1
            For K2 = 1 To 4 : Input(F, JTPQ(K1, K2)) : Next K2
            JSZ1 = JSZ1 + JTPQ(K1, 1) : JBD1 = JBD1 + JTPQ(K1, 2) : JRY1 = JRY1 + JTPQ(K1, 3) : JQQ1 = JQQ1 + JTPQ(K1, 4)
        Next K1

        ' JNR, JNQ and JQPS are not sized in this routine, so they must already have room for
        ' JSZS, JFBS and JQPZS entries.
        Input(F, JSZS) : For K1 = 1 To JSZS : Input(F, JNR(K1)) : JSZ1 = JSZ1 + JNR(K1) : Next K1
        Input(F, JFBS) : For K1 = 1 To JFBS : Input(F, JNQ(K1, 1)) : JBD1 = JBD1 + JNQ(K1, 1) : Next K1
        For K1 = 1 To JFBS : Input(F, JNQ(K1, 2)) : JRY1 = JRY1 + JNQ(K1, 2) : Next K1
        Input(F, JQPZS) : For K1 = 1 To JQPZS : Input(F, JQPS(K1)) : JQQ1 = JQQ1 + JQPS(K1) : Next K1
        ' The last JTPQ row (JST0) stores the counts of these extra groups rather than per-entry
        ' sums.
        Input(F, JYDS) : JTPQ(JST0, 1) = JSZS : JTPQ(JST0, 2) = JFBS : JTPQ(JST0, 3) = JQPZS : JTPQ(JST0, 4) = JYDS
        ReDim JNT(JYDS) : JNNT = 0 : JNTV = 0
        For K1 = 1 To JYDS : Input(F, JNT(K1)) : JNNT = JNNT + JNT(K1) : Next K1
        ReDim JEBE(JNNT, 3)
        ' JNTV sums the third column of every JEBE row and sizes sttb, which is read right after.
        For K2 = 1 To JNNT
            Input(F, JEBE(K2, 1)) : Input(F, JEBE(K2, 2)) : Input(F, JEBE(K2, 3))
            JNTV = JNTV + JEBE(K2, 3)
        Next K2
        ReDim sttb(JNTV, 2)
        For K2 = 1 To JNTV : Input(F, sttb(K2, 1)) : Input(F, sttb(K2, 2)) : Next K2
        ReDim STP1(JSZ1, 5)
        ReDim SEX1(JBD1, 2)
        ReDim SRYFP1(JRY1, 5)
        ReDim SLF1(JQQ1, 4)
        For K2 = 1 To JSZ1 : For K3 = 1 To 5 : Input(F, STP1(K2, K3)) : Next K3 : Next K2
        For K2 = 1 To JBD1 : Input(F, SEX1(K2, 1)) : Input(F, SEX1(K2, 2)) : Next K2
        For K2 = 1 To JRY1 : For K3 = 1 To 5 : Input(F, SRYFP1(K2, K3)) : Next K3 : Next K2
        For K2 = 1 To JQQ1 : For K3 = 1 To 4 : Input(F, SLF1(K2, K3)) : Next K3 : Next K2
        Input(F, JPQ(1)) : Input(F, JPQ(2)) : Input(F, JPQ(3))
        Input(F, JPQ(4)) : Input(F, JPQ(5))
        ' Thirteen SDPQ values are present only when JPQ(1) is 30, and SPXS pairs only when JPQ(3)
        ' > 0.
        If JPQ(1) = 30 Then
            ReDim SDPQ(13)
            For i = 1 To 13 : Input(F, SDPQ(i)) : Next i
        End If
        If JPQ(3) > 0 Then
            ReDim SPXS(2, JPQ(3))
            For i = 1 To JPQ(3) : Input(F, SPXS(1, i)) : Input(F, SPXS(2, i)) : Next i
        End If

        Input(F, JVET)
        ' Each SETA1 row has six values at columns 1..6.
        ReDim SETA1(JVET, 6)
        For K1 = 1 To JVET : For K2 = 1 To 6 : Input(F, SETA1(K1, K2)) : Next K2 : Next K1
        Input(F, JLD0)
        If JLD0 > 0 Then
            ReDim JNDL0(JLD0)
            For K1 = 1 To JLD0
                Input(F, JNDL0(K1))
            Next K1
        End If

        Input(F, JCO0)
        ' JNCO rows fill columns 1..17; column 0 is left unset.
        ReDim JNCO(JCO0, 17)
        For K1 = 1 To JCO0 : For K2 = 1 To 17 : Input(F, JNCO(K1, K2)) : Next K2 : Next K1

        ' LISANFA, JMWGLX, SolidGJ, SHITIDYCD, SHITIDYCC and DAOJIAOCC read here are the values
        ' Read3DM compares against a saved mesh header.
        Input(F, LISANFA)
        Input(F, JMWGLX) : Input(F, JSFANGAN) : Input(F, SolidGJ) : Input(F, ZhenXingNumber) : Input(F, SHITIDYCC) : Input(F, SHITIDYCD) : Input(F, CHJXSH) : Input(F, CHJXSH2) : Input(F, CJSKJ) : Input(F, DAOJIAOCC) : Input(F, QMXHXFDSHU) : Input(F, QMXHXFDJU) : Input(F, ZLLDXJJD)
        ' RedimPingQuXiax sizes the horizontal alignment arrays from jdzs before the points fill
        ' indices 1..jdzs; IniPingQuXiax derives stations from these points afterwards.
        Input(F, LXJH.jdzs) : RedimPingQuXiax() : For K1 = 1 To LXJH.jdzs : Input(F, LXJH.x(K1)) : Input(F, LXJH.y(K1)) : Input(F, LXJH.R(K1)) : Input(F, LXJH.A1(K1)) : Input(F, LXJH.A2(K1)) : Next K1
        ReDim QMXHLJM(JED, 1)
        For K1 = 1 To JED : Input(F, QMXHLJM(K1, 0)) : Input(F, QMXHLJM(K1, 1)) : Next K1
        ' FJED = JE0 − JSCB − JED counts the remaining elements; ADDFQMX scans rows
        ' JED+1..JED+FJED of JEOR with this value.
        FJED = JE0 - JSCB - JED
        ReDim FQMXDYXXI(FJED, 2)
        ReDim FQMXDYXXD(FJED, 2)
        For K1 = 1 To FJED
            Input(F, FQMXDYXXI(K1, 1))
            Input(F, FQMXDYXXI(K1, 2))
            Input(F, FQMXDYXXD(K1, 1))
            Input(F, FQMXDYXXD(K1, 2))
        Next K1

        ' Each of the JSCB entries has one integer and four values at columns 1..4.
        ReDim LSDYXXI(JSCB)
        ReDim LSDYXXD(JSCB, 4)
        For K1 = 1 To JSCB
            Input(F, LSDYXXI(K1))
            For K2 = 1 To 4
                Input(F, LSDYXXD(K1, K2))
            Next K2
        Next K1


        Input(F, ZCHGJYZS)
        ' These rows use column 0 as well: three integers at 0..2 and six values at 0..5.
        ReDim ZCHGJYXXI(ZCHGJYZS, 2)
        ReDim ZCHGJYXXD(ZCHGJYZS, 5)
        For K1 = 1 To ZCHGJYZS

            For K2 = 0 To 2
                Input(F, ZCHGJYXXI(K1, K2))
            Next K2
            For K2 = 0 To 5
                Input(F, ZCHGJYXXD(K1, K2))
            Next K2
        Next K1


        Input(F, KJLGJM)
        ' KJLGXXD rows fill columns 0..11, followed by one text item per entry.
        ReDim KJLGXXSTR(KJLGJM) : ReDim KJLGXXI(KJLGJM, 2) : ReDim KJLGXXD(KJLGJM, 11)
        For K1 = 1 To KJLGJM
            Input(F, KJLGXXI(K1, 0))
            Input(F, KJLGXXI(K1, 1))
            Input(F, KJLGXXI(K1, 2))
            For K2 = 0 To 11
                Input(F, KJLGXXD(K1, K2))
            Next K2
            ' Input into a String reads one delimited text item, not the rest of the line as
            ' LineInput would.
            Input(F, KJLGXXSTR(K1))

        Next K1
        Input(F, CDZS)
        ' Each entry reads five values, one integer and one text item, in that order.
        ReDim CedianXXD(CDZS, 4) : ReDim CedianXXI(CDZS) : ReDim CedianXXS(CDZS)
        For K1 = 1 To CDZS
            Input(F, CedianXXD(K1, 0)) : Input(F, CedianXXD(K1, 1)) : Input(F, CedianXXD(K1, 2)) : Input(F, CedianXXD(K1, 3)) : Input(F, CedianXXD(K1, 4)) : Input(F, CedianXXI(K1)) : Input(F, CedianXXS(K1))
        Next K1


        Input(F, JFQYZS)
        ' Each entry reads six values at columns 0..5 and then one text item.
        ReDim JFQYXXD(JFQYZS, 5)
        ReDim JFQYXXS(JFQYZS)
        For K1 = 1 To JFQYZS
            Input(F, JFQYXXD(K1, 0))
            Input(F, JFQYXXD(K1, 1))
            Input(F, JFQYXXD(K1, 2))
            Input(F, JFQYXXD(K1, 3))
            Input(F, JFQYXXD(K1, 4))
            Input(F, JFQYXXD(K1, 5))
            Input(F, JFQYXXS(K1))
        Next K1

        Input(F, QCLXZS)
        ' QCLXD rows fill columns 1..10, followed by one integer per entry.
        ReDim QCLXD(QCLXZS, 10)
        ReDim QCLXI(QCLXZS)
        For K1 = 1 To QCLXZS
            For K2 = 1 To 10
                Input(F, QCLXD(K1, K2))
            Next K2
            Input(F, QCLXI(K1))
        Next K1
        ReDim JZZLS(JST0) : ReDim QCHZS(JST0) : ReDim DrawJieduanXXS(JST0)
        ' Index 0 of JZZLS and QCHZS accumulates the totals over all JST0 entries, and those
        ' totals size the flat tables read next.
        JZZLS(0) = 0 : QCHZS(0) = 0
        For K2 = 1 To JST0
            Input(F, JZZLS(K2)) : Input(F, QCHZS(K2)) : Input(F, DrawJieduanXXS(K2))
            JZZLS(0) = JZZLS(0) + JZZLS(K2) : QCHZS(0) = QCHZS(0) + QCHZS(K2)
        Next K2
        ' All entries' records sit in single flat tables sized by the index-0 totals, in entry
        ' order.
        ReDim JZZLXXI(JZZLS(0)) : ReDim JZZLXXD(JZZLS(0), 3) : ReDim QCHZXXI(QCHZS(0), 2) : ReDim QCHZXXD(QCHZS(0), 2)
        For K1 = 1 To JZZLS(0)
            For K2 = 0 To 3
                Input(F, JZZLXXD(K1, K2))
            Next K2
            Input(F, JZZLXXI(K1))
        Next K1
        For K1 = 1 To QCHZS(0)
            Input(F, QCHZXXI(K1, 1))
            Input(F, QCHZXXI(K1, 2))
            Input(F, QCHZXXD(K1, 1))
            Input(F, QCHZXXD(K1, 2))
        Next K1

        READG10 = True
        Exit Function
1:      MsgBox("读文件G10时出错,请检查数据！", MsgBoxStyle.OkOnly, "桥梁荷载试验分析系统——BLT")
    End Function

    ''' <summary>
    ''' Splits foc into Singles at commas, "x", spaces, CR, LF or tabs, stores them in TD(1..J1) and
    ''' writes 0 into TD(J1+1) as an end marker. foc is ByRef and is used up: it is trimmed and cut
    ''' down as fields are taken. For example, "2x1.5, 3" yields TD = 2, 1.5, 3, 0 with J1 = 3.
    ''' </summary>
    Public Sub str_DouAr_x(ByRef foc As String, ByRef TD() As Single, ByRef J1 As Integer)
        Dim K1, i As Integer, C1 As String
        On Error GoTo 1
        J1 = 0 : foc = Trim(foc)
        Do While Len(foc) > 0
            K1 = Len(foc)
            For i = 1 To K1
                C1 = Mid(foc, i, 1)
                If C1 = "," Or C1 = "x" Or C1 = " " Or C1 = vbCr Or C1 = vbLf Or C1 = vbTab Then Exit For
            Next i
            ' i > 1 means at least one character came before the separator; repeated separators
            ' give i = 1 and add nothing.
            If i > 1 Then J1 = J1 + 1 : TD(J1) = CSng(Mid(foc, 1, i - 1))
            ' i equals K1 only when the separator is the last character, so nothing remains to
            ' parse.
            If i = K1 Then Exit Do
            foc = Trim(Mid(foc, i + 1, K1))
        Loop
        TD(J1 + 1) = 0
        Exit Sub
1:      TD(J1 + 1) = 0
    End Sub

    ''' <summary>
    ''' Integer version of str_DouAr_x with the same separators, the same consumption of foc and the
    ''' same 0 end marker; CInt rounds, so "2.6" is stored as 3.
    ''' </summary>
    Public Sub str_IntAr_x(ByRef foc As String, ByRef TD() As Integer, ByRef J1 As Integer)
        Dim K1, i As Integer, C1 As String

        On Error GoTo 1
        J1 = 0 : foc = Trim(foc)
        Do While Len(foc) > 0
            K1 = Len(foc)
            For i = 1 To K1
                C1 = Mid(foc, i, 1)
                If C1 = "," Or C1 = "x" Or C1 = " " Or C1 = vbCr Or C1 = vbLf Or C1 = vbTab Then Exit For
            Next i
            If i > 1 Then J1 = J1 + 1 : TD(J1) = CInt(Mid(foc, 1, i - 1))
            If i = K1 Then Exit Do
            foc = Trim(Mid(foc, i + 1, K1))
        Loop
        TD(J1 + 1) = 0
        Exit Sub
1:      TD(J1 + 1) = 0
    End Sub

    ''' <summary>
    ''' Returns the 1-based position of the first character equal to str, or Len(CHRACTER) when none
    ''' matches, so a miss looks the same as a match at the last character. Characters are compared
    ''' one at a time, so a str longer than one character never matches.
    ''' </summary>
    Public Function kNstr(ByVal CHRACTER As String, ByVal str As String) As Integer
        Dim K1, K2 As Integer
        K2 = Len(CHRACTER)
        For K1 = 1 To K2
            If Mid(CHRACTER, K1, 1) = str Then kNstr = K1 : Exit Function
        Next K1
        kNstr = K2
    End Function

    ''' <summary>
    ''' Returns the text strictly between the first str1 and the first str2 in the whole string, or
    ''' "" when nothing lies between them. A missing str2 counts as the last position, so the final
    ''' character is excluded.
    ''' </summary>
    Public Function str_str(ByVal CHRACTER As String, ByVal str1 As String, ByVal str2 As String) As String
        Dim n1, n2 As Integer
        n1 = kNstr(CHRACTER, str1) + 1
        n2 = kNstr(CHRACTER, str2)
        If n2 > n1 Then str_str = Mid(CHRACTER, n1, n2 - n1) Else str_str = ""
    End Function

    ''' <summary>
    ''' Uses the same bracket positions as str_str but converts with CInt and returns 0 on any
    ''' error; with str2 empty the end moves one past the last character. For example, "N 12# x"
    ''' with str1 " " and str2 "#" gives positions 3 and 5 and returns 12.
    ''' </summary>
    Public Function str_int(ByVal CHRACTER As String, ByVal str1 As String, ByVal str2 As String) As Integer
        Dim i, i1 As Integer
        On Error GoTo 1
        i1 = kNstr(CHRACTER, str1) + 1 : i = kNstr(CHRACTER, str2)
        If str2 = "" Then i = i + 1
        str_int = CInt(Mid(CHRACTER, i1, i - i1))
        Exit Function
1:      str_int = 0
    End Function

    ''' <summary>
    ''' Parses integers and ranges separated by spaces into TD(1..J1), expanding "a-b" to a..b. For
    ''' example, "1 3-5 8" gives TD = 1, 3, 4, 5, 8 with J1 = 5. Success writes no end marker; only
    ''' a conversion error writes 0 into TD(J1+1).
    ''' </summary>
    Sub str_IntAr(ByVal foc As String, ByRef TD() As Integer, ByRef J1 As Integer)
        Dim Ie, f1, ddv As Integer
        On Error GoTo 1
        J1 = 0
        Do While Len(foc) > 0
            Ie = kNstr(foc, "-")
            f1 = kNstr(foc, " ")
            ' A range is taken when the first space comes after the first dash, that is, when the
            ' current token holds the dash. kNstr returns the length for a miss, so a last token
            ' with neither dash nor space falls to the single-value branch.
            If f1 > Ie Then
                ddv = CInt(Mid(foc, 1, Ie - 1))
                Ie = CInt(Mid(foc, Ie + 1, f1 - Ie))
                For i As Integer = ddv To Ie
                    J1 = J1 + 1 : TD(J1) = i
                Next i
            Else
                If f1 > 0 Then
                    If f1 = 1 And Mid(foc, 1, f1) = " " Then GoTo 10
                    ddv = CInt(Mid(foc, 1, f1)) : J1 = J1 + 1 : TD(J1) = ddv
                End If
            End If
10:         Ie = Len(foc) + 1
            foc = Trim(Mid(foc, f1 + 1, Ie - f1))
        Loop
        Exit Sub
1:      TD(J1 + 1) = 0

    End Sub

    ''' <summary>
    ''' Reads a value from an INI-style text file. It finds the first line containing "[" &amp;
    ''' section &amp; "]", then the first later line containing key &amp; "=", and returns
    ''' everything after that line's first "=". Both tests are substring matches, and the key search
    ''' does not stop at the next section header. A single space is returned when nothing is found,
    ''' but it is set only after FileOpen succeeds.
    ''' </summary>
    Public Function GetPrivateFileString(ByVal lpApplicationName As String, ByVal lpKeyName As String, ByVal lpFileName As String) As String
        Dim fn%, TXT$, i2%, i%
        On Error Resume Next
        On Error GoTo 1
        fn% = FreeFile()
        FileOpen(fn%, lpFileName, OpenMode.Input)
        lpApplicationName = "[" & lpApplicationName & "]"
        lpKeyName = lpKeyName & "="
        GetPrivateFileString = " "
        '开始行
        Do While Not EOF(fn%)
            TXT$ = LineInput(fn%)
            If InStr(TXT$, lpApplicationName) > 0 Then
                '找到开始行
                Do While Not EOF(fn%)
                    TXT$ = LineInput(fn%)
                    If InStr(TXT$, lpKeyName) > 0 Then
                        '在行尾查找等号=
                        i2% = Len(TXT$)
                        For i = 1 To i2%
                            If Mid(TXT$, i, 1) = "=" Then Exit For
                        Next i
                        ' The key test already found "=", so i stops inside the line; length i2
                        ' simply takes the rest of the line.
                        GetPrivateFileString = Mid(TXT$, i + 1, i2%)
                        GoTo 1
                    End If
                Loop
            End If
        Loop
1:      FileClose(fn%)
        Exit Function
    End Function
    ''' <summary>
    ''' Reads one token from file f character by character: leading commas, spaces, CR, LF and tabs
    ''' are skipped, and the first such separator after the text ends the token. The rest of the
    ''' line is then discarded unless the token itself ended at a line break. An empty token becomes
    ''' "0", so IREADLN returns 0 for a blank line or end of file.
    ''' </summary>
    Public Function READASTRINGLN(ByVal f As Integer) As String
        Dim k2, k1 As Integer, v As String, foc As String
        k1 = 0 : k2 = 0 : v = ""
        Do While Not EOF(f)
            If k1 = 2 Then Exit Do
            foc = InputString(f, 1)
            If foc = "," Or foc = " " Or foc = vbCr Or foc = vbLf Or foc = vbTab Then
                ' A separator ends the token only once text has started (k1 = 1); ending at CR or
                ' LF sets k2 so that the line-skipping loop below does not eat the next line.
                If k1 = 1 Then k1 = 2 : If foc = vbCr Or foc = vbLf Then k2 = 1
            Else
                v = v & foc : If k1 = 0 Then k1 = 1

            End If
        Loop
        If k2 = 0 Then
            Do While Not EOF(f)
                foc = InputString(f, 1)
                If foc = vbCr Or foc = vbLf Then Exit Do
            Loop
        End If
        If v = "" Then v = "0"
        READASTRINGLN = v
    End Function
    Public Function IREADLN(ByVal f As Integer) As Integer
        ' A non-numeric token makes CInt raise a conversion error, which reaches the caller.
        Return CInt(READASTRINGLN(f))
    End Function

    ''' <summary>
    ''' Splits line m at (xi, yi) when the point lies on it: each distance to an end must exceed
    ''' 0.005, and the two must add up to the line length within 0.005. Line m is cut short to end
    ''' at the point, and the rest is appended at XIANSHU+1, so JiemianTX needs a spare row. For
    ''' example, (0,0)-(4,0) split at (1,0) becomes (0,0)-(1,0) plus (1,0)-(4,0).
    ''' </summary>
    Public Function ChaiFenJiemianTX(ByVal m As Integer, ByRef xi As Single, ByRef yi As Single, ByRef XIANSHU As Integer, ByRef JiemianTX(,) As Single) As Boolean
        Dim X1, yl, J7 As Single
        ChaiFenJiemianTX = False
        J7 = Distance2D(JiemianTX(m, 1), JiemianTX(m, 2), JiemianTX(m, 3), JiemianTX(m, 4))
        X1 = Distance2D(xi, yi, JiemianTX(m, 1), JiemianTX(m, 2))
        yl = Distance2D(xi, yi, JiemianTX(m, 3), JiemianTX(m, 4))
        If X1 > 0.005 And yl > 0.005 And Math.Abs(X1 + yl - J7) < 0.005 Then
            XIANSHU = XIANSHU + 1
            JiemianTX(XIANSHU, 1) = xi : JiemianTX(XIANSHU, 2) = yi : JiemianTX(XIANSHU, 3) = JiemianTX(m, 3) : JiemianTX(XIANSHU, 4) = JiemianTX(m, 4)
            JiemianTX(m, 3) = xi : JiemianTX(m, 4) = yi : ChaiFenJiemianTX = True
        End If
    End Function

    ''' <summary>
    ''' Chooses zones from the outline one at a time. Each round takes the unchosen line with the
    ''' lowest midpoint Y whose midpoint X is not strictly inside a chosen line's X range, and which
    ''' is at least half as wide in X as every chosen line. Its midpoint is recorded, and
    ''' LFQ/XFQ/YFQ are kept sorted by X. Selection stops when no candidate remains, or when the new
    ''' midpoint Y differs from the last sorted entry by more than 10% of the outline height, in
    ''' which case that candidate is discarded.
    ''' </summary>
    Public Sub JMFQ(ByRef NFQ As Integer, ByRef LFQ() As Integer, ByRef XFQ() As Single, ByRef YFQ() As Single, ByVal XIANSHU As Integer, ByVal JiemianTX(,) As Single)
        Dim i1, i2 As Integer
        Dim L1, X1, y1 As Single, mm As Integer
        Dim YMIN As Single
        ' The ±1e8 starts let the first endpoint replace them. Afterwards y1 is the outline
        ' height: endpoints from −2.0 to 0.0 give 2.0, and so a 0.2 limit for the stop test.
        NFQ = 0 : YMIN = 100000000 : y1 = -100000000
        For i1 = 1 To XIANSHU
            i2 = 2
            Do Until i2 > 4
                If YMIN > JiemianTX(i1, i2) Then YMIN = JiemianTX(i1, i2)
                If y1 < JiemianTX(i1, i2) Then y1 = JiemianTX(i1, i2)
                i2 = i2 + 2
            Loop
        Next i1
        y1 = y1 - YMIN
        Do
            YMIN = 100000000 : mm = 0
            For i1 = 1 To XIANSHU
                L1 = 0.5 * (JiemianTX(i1, 2) + JiemianTX(i1, 4)) : X1 = 0.5 * (JiemianTX(i1, 1) + JiemianTX(i1, 3))
                For i2 = 1 To NFQ
                    ' Jumping to label 1 rejects the candidate and moves on to the next line.
                    If (JiemianTX(LFQ(i2), 1) - X1) * (JiemianTX(LFQ(i2), 3) - X1) < 0 Or i1 = LFQ(i2) Then GoTo 1
                    If Math.Abs(JiemianTX(i1, 1) - JiemianTX(i1, 3)) < 0.5 * Math.Abs(JiemianTX(LFQ(i2), 1) - JiemianTX(LFQ(i2), 3)) Then GoTo 1
                Next i2
                If L1 < YMIN Then mm = i1 : YMIN = L1
1:          Next i1
            If mm > 0 Then
                NFQ = NFQ + 1 : LFQ(NFQ) = mm : XFQ(NFQ) = 0.5 * (JiemianTX(mm, 1) + JiemianTX(mm, 3)) : YFQ(NFQ) = 0.5 * (JiemianTX(mm, 2) + JiemianTX(mm, 4))
                If NFQ > 1 Then
                    ' The comparison is with entry NFQ−1, which after earlier insertions is the
                    ' zone with the largest X, not necessarily the one chosen last.
                    If Math.Abs(YFQ(NFQ) - YFQ(NFQ - 1)) > 0.1 * y1 Then NFQ = NFQ - 1 : Exit Do
                    ' Insertion: the first entry with a larger X receives the new zone and the
                    ' entries after it shift right by one, keeping the three arrays in step.
                    For i1 = 1 To NFQ - 1
                        If XFQ(i1) > XFQ(NFQ) Then
                            i2 = LFQ(NFQ) : X1 = XFQ(NFQ) : L1 = YFQ(NFQ) : For mm = NFQ To i1 + 1 Step -1
                                LFQ(mm) = LFQ(mm - 1) : XFQ(mm) = XFQ(mm - 1) : YFQ(mm) = YFQ(mm - 1)
                            Next mm : LFQ(i1) = i2 : XFQ(i1) = X1 : YFQ(i1) = L1
                        End If
                    Next i1
                End If
            Else
                Exit Do
            End If
        Loop
    End Sub
    ''' <summary>
    ''' Removes zones that are not clear of each other. For each adjacent pair, if any line strictly
    ''' spans the X halfway between their midpoints, the left zone of the pair is flagged; flagged
    ''' zones are dropped and the rest are compacted in order. The last zone is never flagged, and
    ''' yy has 101 entries, so NFQ must not exceed 100.
    ''' </summary>
    Public Sub JMFQ2(ByRef NFQ As Integer, ByRef LFQ() As Integer, ByRef XFQ() As Single, ByRef YFQ() As Single, ByVal XIANSHU As Integer, ByVal JiemianTX(,) As Single)
        '用分区Y坐标的中值与线段一比较,之后再剔除重叠的分区
        Dim X0 As Single, K1, L As Integer, yy(100) As Boolean
        For K1 = 1 To NFQ - 1
            yy(K1) = False : X0 = 1 / 2 * (XFQ(K1) + XFQ(K1 + 1))
            For L = 1 To XIANSHU
                If (JiemianTX(L, 1) - X0) * (JiemianTX(L, 3) - X0) < 0 Then yy(K1) = True
            Next L
        Next K1
        L = 0
        For K1 = 1 To NFQ
            If yy(K1) = False Then L = L + 1 : LFQ(L) = LFQ(K1) : XFQ(L) = XFQ(K1) : YFQ(L) = YFQ(K1)
        Next K1
        NFQ = L
    End Sub

    ''' <summary>
    ''' ReDim without Preserve clears the five arrays and sizes them 0..jdzs, so this must run
    ''' before the points are read into them.
    ''' </summary>
    Public Sub RedimPingQuXiax()
        ReDim LXJH.x(LXJH.jdzs) : ReDim LXJH.y(LXJH.jdzs) : ReDim LXJH.R(LXJH.jdzs) : ReDim LXJH.A1(LXJH.jdzs) : ReDim LXJH.A2(LXJH.jdzs)
    End Sub
    ''' <summary>
    ''' Builds the horizontal alignment table from the intersection points. For each interior point
    ''' it computes the turn, the two spiral lengths A1²/R and A2²/R and the arc, then stores four
    ''' stations per curve in zh, with their coordinates in zb, so consecutive entries run straight,
    ''' spiral, arc, spiral, straight. Returns False after a message box when a turn is within 0.001
    ''' of pi, when the spirals overlap, when the straight before a curve is negative, or on any
    ''' error.
    ''' </summary>
    Public Function IniPingQuXiax() As Boolean
        Dim px As Single, Py As Single, cdpy As Single, alpha As Single, lc As Single, hg As Single
        Dim k As Integer, m As Integer, xx1 As Single, yy1 As Single, RR() As Single, A1() As Single, A2() As Single
        Dim qx1, fx1, qx2, fx2, qx3, fx3, fxz As Single
        Dim xx(,) As Single
        On Error GoTo 1
        IniPingQuXiax = False
        ' m starts as the last zero-based index; a point with no turn is removed from the local
        ' copies by shifting the later ones down, and m drops by one each time.
        m = LXJH.jdzs - 1
        ReDim RR(m) : ReDim A1(m) : ReDim A2(m) : ReDim xx(m, 1)
        For k = 1 To LXJH.jdzs
            xx((k - 1), 0) = LXJH.x(k) : xx((k - 1), 1) = LXJH.y(k) : RR(k - 1) = LXJH.R(k) : A1(k - 1) = LXJH.A1(k) : A2(k - 1) = LXJH.A2(k)
        Next k
        ' alpha is the change of direction at point k, found as the difference of the outgoing and
        ' incoming leg angles from Angle_p1_p2.
        For k = 1 To m - 1      '检查平曲线参数是否有误
            alpha = Angle_p1_p2(xx(k, 0), xx(k, 1), xx(k + 1, 0), xx(k + 1, 1)) - Angle_p1_p2(xx(k - 1, 0), xx(k - 1, 1), xx(k, 0), xx(k, 1))
            If Math.Abs(alpha - pi) < 0.001 Then
                MsgBox("第" & k + 1 & "个平曲线交点处，路线偏角等于180度错！", MsgBoxStyle.OkOnly, "桥梁参数有限元3D建模模块")
                Exit Function
            ElseIf Math.Abs(alpha) < 0.001 Then
                MsgBox("警告：第" & k + 1 & "个平曲线交点处路线偏角等于0度，被去掉！", MsgBoxStyle.OkOnly, "桥梁参数有限元3D建模模块")
                For m1 As Integer = k To m - 1
                    xx(m1, 0) = xx(m1 + 1, 0) : xx(m1, 1) = xx(m1 + 1, 1)
                    RR(m1) = RR(m1 + 1) : A1(m1) = A1(m1 + 1) : A2(m1) = A2(m1 + 1)
                Next m1
                m = m - 1
            End If
        Next k
        ' After this decrement m is the number of curves, one per remaining interior point.
        m = m - 1
        ' Each curve adds four stations after the start (spiral start, arc start, arc end, spiral
        ' end), and one end station follows: fdzs = 4·m + 2. For example, two curves use indices
        ' 0..9.
        ReDim LXJH.jj(m) : LXJH.fdzs = 4 * m + 2 : ReDim LXJH.zh(LXJH.fdzs) : ReDim LXJH.zb((LXJH.fdzs), 1)
        LXJH.zh(0) = LXJH.xzh(1) : LXJH.zb(0, 0) = LXJH.x(1) : LXJH.zb(0, 1) = LXJH.y(1)
        LXJH.zb(LXJH.fdzs - 1, 0) = LXJH.x(LXJH.jdzs) : LXJH.zb(LXJH.fdzs - 1, 1) = LXJH.y(LXJH.jdzs)
        For k = 0 To m - 1
            Py = Angle_p1_p2(xx(k + 1, 0), xx(k + 1, 1), xx(k + 2, 0), xx(k + 2, 1))
            px = Angle_p1_p2(xx(k, 0), xx(k, 1), xx(k + 1, 0), xx(k + 1, 1))
            LXJH.jj(k) = Py - px : hg = Math.Abs(LXJH.jj(k))
            ' A magnitude above pi is replaced by the constant minus it, with the sign reversed,
            ' so jj(k) keeps the signed turn of smaller size; its sign later selects the side for
            ' normal offsets.
            If hg > pi Then hg = 6.2831855F - hg : If LXJH.jj(k) > 0 Then LXJH.jj(k) = -hg Else LXJH.jj(k) = hg
            ' Spiral lengths are A²/R, px and Py are the spiral angles L/(2R), and alpha is what
            ' remains for the circular arc. For example, A1 = 100 and R = 500 give a spiral of
            ' length 20 with angle 0.02.
            xx1 = A1(k + 1) * A1(k + 1) / RR(k + 1) : yy1 = A2(k + 1) * A2(k + 1) / RR(k + 1)
            px = 0.5 * xx1 / RR(k + 1) : Py = 0.5 * yy1 / RR(k + 1) : alpha = hg - px - Py
            If alpha < 0 Then MsgBox("第" & k + 1 & "个平曲线交点处，缓和曲线重叠错！", MsgBoxStyle.OkOnly, "桥梁参数有限元3D建模模块") : Exit Function
            ' Spiral ends use the series x = L − L³/(40R²) along the tangent and y = L²/(6R) along
            ' the normal; qx2 and fx2 add the arc chord to the first spiral's end.
            qx1 = xx1 - xx1 * xx1 * xx1 / RR(k + 1) / RR(k + 1) / 40   '切线1
            fx1 = xx1 * xx1 / RR(k + 1) / 6         '法线1
            qx2 = qx1 + 2 * RR(k + 1) * Math.Sin(0.5 * alpha) * Math.Cos(px + 0.5 * alpha)  '切线2
            fx2 = fx1 + 2 * RR(k + 1) * Math.Sin(0.5 * alpha) * Math.Sin(px + 0.5 * alpha) '法线2
            qx3 = yy1 - yy1 * yy1 * yy1 / RR(k + 1) / RR(k + 1) / 40  '切线3
            fx3 = yy1 * yy1 / RR(k + 1) / 6             '法线3
            ' lc and fxz locate the second spiral's far end in the incoming-tangent frame. lc −
            ' fxz/tan(hg) is the distance from the curve start to the intersection point, so
            ' subtracting it from the leg length gives the straight before the curve.
            lc = qx2 + qx3 * Math.Cos(hg) + fx3 * Math.Sin(hg)
            fxz = fx2 + qx3 * Math.Sin(hg) - fx3 * Math.Cos(hg)
            cdpy = lc - fxz / Math.Tan(hg)
            Py = Distance2D(LXJH.zb(4 * k, 0), LXJH.zb(4 * k, 1), xx(k + 1, 0), xx(k + 1, 1))
            cdpy = Py - cdpy
            If cdpy < 0 Then MsgBox("第" & k + 1 & "个平曲线交点前端直线段小于 0 错！", MsgBoxStyle.OkOnly, "桥梁参数有限元3D建模模块") : Exit Function
            ' Places point 4k+1 at distance cdpy from point 4k toward the intersection point.
            ChazhiBetweenTwoPOINT2D(cdpy, LXJH.zb(4 * k + 1, 0), LXJH.zb(4 * k + 1, 1), LXJH.zb(4 * k, 0), LXJH.zb(4 * k, 1), xx(k + 1, 0), xx(k + 1, 1)) '计算导线点 1
            LXJH.zh(4 * k + 1) = LXJH.zh(4 * k) + cdpy
            LXJH.zh(4 * k + 2) = LXJH.zh(4 * k + 1) + xx1
            LXJH.zh(4 * k + 3) = LXJH.zh(4 * k + 2) + alpha * RR(k + 1)
            LXJH.zh(4 * k + 4) = LXJH.zh(4 * k + 3) + yy1
            alpha = Angle_p1_p2(xx(k, 0), xx(k, 1), xx(k + 1, 0), xx(k + 1, 1))
            ' hg now holds the turn sign: +1 puts the normal components to the left of the
            ' incoming direction and −1 to the right, matching e1 in PingMianZuoBiao_X_Y.
            hg = Math.Sign(LXJH.jj(k))
            LXJH.zb(4 * k + 2, 0) = LXJH.zb(4 * k + 1, 0) + qx1 * Math.Cos(alpha) - hg * fx1 * Math.Sin(alpha)
            LXJH.zb(4 * k + 2, 1) = LXJH.zb(4 * k + 1, 1) + qx1 * Math.Sin(alpha) + hg * fx1 * Math.Cos(alpha)
            LXJH.zb(4 * k + 3, 0) = LXJH.zb(4 * k + 1, 0) + qx2 * Math.Cos(alpha) - hg * fx2 * Math.Sin(alpha)
            LXJH.zb(4 * k + 3, 1) = LXJH.zb(4 * k + 1, 1) + qx2 * Math.Sin(alpha) + hg * fx2 * Math.Cos(alpha)
            LXJH.zb(4 * k + 4, 0) = LXJH.zb(4 * k + 1, 0) + lc * Math.Cos(alpha) - hg * fxz * Math.Sin(alpha)
            LXJH.zb(4 * k + 4, 1) = LXJH.zb(4 * k + 1, 1) + lc * Math.Sin(alpha) + hg * fxz * Math.Cos(alpha)
        Next k
        ' The last station adds the straight from the last curve's end to the final point, whose
        ' coordinates were stored at index fdzs−1 before the loop.
        LXJH.zh(LXJH.fdzs - 1) = LXJH.zh(LXJH.fdzs - 2) + Distance2D(LXJH.zb((LXJH.fdzs - 1), 0), LXJH.zb((LXJH.fdzs - 1), 1), LXJH.zb(LXJH.fdzs - 2, 0), LXJH.zb(LXJH.fdzs - 2, 1))
        IniPingQuXiax = True
        Exit Function
1:      MsgBox("平曲线坐标计算参数初始化有误！", MsgBoxStyle.OkOnly, "桥梁参数有限元3D建模模块") : Exit Function
    End Function
    Sub ChazhiBetweenTwoPOINT2D(ByVal x As Single, ByRef px As Single, ByRef py As Single, ByVal p1x As Single, ByVal p1y As Single, ByVal p2x As Single, ByVal p2y As Single)
        '**************************************************************************
        '   已知平面上的点 P1(p1x,p1y),  P2(p2x,p2y),直线 P1P2 的方程为 Y=ax+b, a=(p1y-p2y)/(p1x-p2x),
        '   b=(p2y - a p2x)/x,P P1=x/(p2y - p1y)^2+(p2x - p1x)^2, 则点 P(px, py), px=p1x + x cos(a);py=p1y+x sin(a);cos(a)=1/(1+a^2)^(1/2);
        '   注意:(1)     x 在 P1 点之后，x>0, 在 P1 点之前 X<0.
        '         (2)         引用函数有:                   Distance2D
        '****************************************************************************
        Dim y0 As Single
        ' Moves x along the unit direction from P1 to P2, so a negative x lands before P1. For
        ' example, P1 = (0,0), P2 = (3,4) and x = 10 give (6,8). Points closer than 0.001 have no
        ' direction, and P is set to P1.
        y0 = Distance2D(p1x, p1y, p2x, p2y)
        If y0 < 0.001 Then px = p1x : py = p1y : Exit Sub
        px = p1x + x / y0 * (p2x - p1x) : py = p1y + x / y0 * (p2y - p1y)
    End Sub
    Sub PingMianZuoBiao_X_Y(ByRef xx As Single, ByRef yy As Single, ByRef AA As Single, ByVal stake As Single, ByVal offset As Single)
        '**************************************************************************************
        '  不考虑变坡，确定平面上任意一点的X,Y,水平转角
        '  参数说明： stake 指节点的桩号，是从小里程开始，offset为偏距， aa指节点线路前进方向切线方向角
        '  xx, yy为所求点坐标，
        '*****************************************************************************************************

        Dim cdpy, alpha, Tc, XL3, e1, pj As Single
        Dim k, m, n As Integer
        Dim y1 As Single, Xb(0, 1) As Single
        ' A negative jdzs returns at once and leaves the outputs as passed in.
        If LXJH.jdzs < 0 Then Exit Sub
        If stake >= LXJH.zh(0) And stake <= LXJH.zh(LXJH.fdzs - 1) Then
            ' Finds the first interval zh(k)..zh(k+1) holding the station. k \ 4 gives the curve m
            ' and the remainder n gives the piece: 0 straight, 1 first spiral, 2 arc, 3 second
            ' spiral. For example, a station in interval 6 gives m = 1 and n = 2.
            For k = 0 To LXJH.fdzs - 1
                If ((stake - LXJH.zh(k)) * (stake - LXJH.zh(k + 1))) <= 0 Then GoTo 1
            Next k                                                              '查找所求点位于哪个区间
            If stake < LXJH.zh(0) Then k = 0 Else k = (LXJH.jdzs - 2) * 4
1:          m = k \ 4 : n = k - m * 4
            ' e1 is read from jj only when curves exist; otherwise it stays 0, which also removes
            ' every normal term below.
            If LXJH.jdzs > 2 Then
                e1 = Math.Sign(LXJH.jj(m)) '判断曲线位于左弯还是右弯
            End If
        Else
            ' Outside the station range the point is extended along the first or last straight: k
            ' = 0 before the start, fdzs − 2 after the end, so y1 is negative or longer than that
            ' piece.
            n = 0
            If stake < LXJH.zh(0) Then k = 0
            If stake > LXJH.zh(LXJH.fdzs - 1) Then k = LXJH.fdzs - 2
        End If
        ' y1 is the distance from the start of the located piece.
        y1 = stake - LXJH.zh(k)                                            '求计算偏距
        Select Case n
            Case 0   ' 如果所求点在第一直线段上
                ChazhiBetweenTwoPOINT2D(y1, Xb(0, 0), Xb(0, 1), LXJH.zb(k, 0), LXJH.zb(k, 1), LXJH.zb(k + 1, 0), LXJH.zb(k + 1, 1))
                alpha = Angle_p1_p2(LXJH.zb(k, 0), LXJH.zb(k, 1), LXJH.zb(k + 1, 0), LXJH.zb(k + 1, 1))
            Case 1   ' 如果所求点在第一缓和曲线段上
                alpha = Angle_p1_p2(LXJH.zb(k - 1, 0), LXJH.zb(k - 1, 1), LXJH.zb(k, 0), LXJH.zb(k, 1))
                ' Local clothoid coordinates at length l = y1 with parameter A1 of curve m are l −
                ' l⁵/(40A⁴) and l³/(6A²), with a tangent turn of l²/(2A²). Index m+2 matches the
                ' 1-based LXJH arrays, where point 1 is the start.
                Tc = y1 - (y1 ^ 5) / (LXJH.A1(m + 2) ^ 4) / 40       ' 所求点的一坐标
                XL3 = ((y1 ^ 3) / LXJH.A1(m + 2) ^ 2) / 6          ' 所求点的另一坐标
                pj = (y1 ^ 2) / LXJH.A1(m + 2) ^ 2 / 2    ' 所求点处的偏度
                Xb(0, 0) = LXJH.zb(k, 0) + Tc * Math.Cos(alpha) - e1 * XL3 * Math.Sin(alpha)
                Xb(0, 1) = LXJH.zb(k, 1) + Tc * Math.Sin(alpha) + e1 * XL3 * Math.Cos(alpha)
                alpha = alpha + e1 * pj
            Case 2  ' 如果所求点在圆曲线段上
                ' The arc's chord midpoint and chord direction place the circle centre R·cos(half
                ' the arc angle) toward the turn side. The point is then set on the circle with
                ' its tangent turned by y1/R from the arc start.
                Xb(0, 0) = 0.5 * (LXJH.zb(k, 0) + LXJH.zb(k + 1, 0))
                Xb(0, 1) = 0.5 * (LXJH.zb(k, 1) + LXJH.zb(k + 1, 1))
                alpha = Angle_p1_p2(LXJH.zb(k, 0), LXJH.zb(k, 1), LXJH.zb(k + 1, 0), LXJH.zb(k + 1, 1))
                pj = (LXJH.zh(k + 1) - LXJH.zh(k)) / LXJH.R(m + 2)
                Tc = LXJH.R(m + 2) * Math.Cos(0.5 * pj)
                XL3 = Xb(0, 0) - e1 * Tc * Math.Sin(alpha)
                cdpy = Xb(0, 1) + e1 * Tc * Math.Cos(alpha)
                alpha = alpha - e1 * (0.5 * pj - y1 / LXJH.R(m + 2))
                Xb(0, 0) = XL3 + e1 * LXJH.R(m + 2) * Math.Sin(alpha)
                Xb(0, 1) = cdpy - e1 * LXJH.R(m + 2) * Math.Cos(alpha)
            Case 3  ' 如果所求点在第二缓和曲线上
                alpha = Angle_p1_p2(LXJH.zb(k + 1, 0), LXJH.zb(k + 1, 1), LXJH.zb(k + 2, 0), LXJH.zb(k + 2, 1))
                ' The second spiral is measured back from its far end: y1 becomes the spiral
                ' length A2²/R minus the distance travelled, and the local coordinates are laid
                ' back from point k+1 against the outgoing direction.
                y1 = LXJH.A2(m + 2) ^ 2 / LXJH.R(m + 2) - y1
                Tc = y1 - (y1 ^ 5) / (LXJH.A2(m + 2) ^ 4) / 40  ' 所求点的一坐标
                XL3 = ((y1 ^ 3) / LXJH.A2(m + 2) ^ 2) / 6    ' 所求点的另一坐标
                pj = (y1 ^ 2) / LXJH.A2(m + 2) ^ 2 / 2         ' 所求点处的偏度
                Xb(0, 0) = LXJH.zb(k + 1, 0) - Tc * Math.Cos(alpha) - e1 * XL3 * Math.Sin(alpha)
                Xb(0, 1) = LXJH.zb(k + 1, 1) - Tc * Math.Sin(alpha) + e1 * XL3 * Math.Cos(alpha)
                alpha = alpha - e1 * pj
        End Select
        ' The offset is applied perpendicular to the final tangent, with a positive offset to the
        ' right of the direction of travel.
        xx = Xb(0, 0) + offset * Math.Sin(alpha) : yy = Xb(0, 1) - offset * Math.Cos(alpha) : AA = alpha
        ' When ZLLDXJJD differs from 90 by more than 1, the point also moves along the tangent by
        ' offset / tan(ZLLDXJJD times the fixed factor), which skews the offset line; values
        ' within 1 of 90 leave it square.
        If Math.Abs(ZLLDXJJD - 90) > 1 Then
            e1 = ZLLDXJJD * 0.017453292 : y1 = offset / Math.Tan(e1) : xx = xx + y1 * Math.Cos(alpha)
            yy = yy + y1 * Math.Sin(alpha)
        End If
    End Sub
    ''' <summary>
    ''' Returns the elevation at station Xy from the vertical points: straight grades between
    ''' points, and around each interior point a parabolic curve reaching LL = |R·(g_in − g_out)/2|
    ''' on each side. For example, grades of +0.02 and −0.01 with R = 10000 give LL = 150. Stations
    ''' outside the outer curves follow the end grades. Overlapping curves show a message box, but a
    ''' value is still returned.
    ''' </summary>
    Function LiMianZuoBiao_Z(ByVal Xy As Single) As Single
        Dim A1((LXJH.dxdzs)) As Single, i1 As Integer
        Dim X0 As Single, BB1, BB2 As Single, LL(LXJH.dxdzs) As Single, DP As Single
        On Error Resume Next
        ' The first and last points have no curve (LL = 0), and X0 starts at the first elevation,
        ' which is also what the error path returns if nothing was assigned.
        A1(1) = 0 : LL(1) = 0 : A1(LXJH.dxdzs) = 0 : LL(LXJH.dxdzs) = 0 : X0 = LXJH.zgc((1))
        '竖曲线参数已排序
        On Error GoTo 1
        For i1 = 2 To LXJH.dxdzs - 1
            BB1 = (LXJH.zgc(i1) - LXJH.zgc(i1 - 1)) / (LXJH.xzh(i1) - LXJH.xzh(i1 - 1)) : BB2 = (LXJH.zgc(i1) - LXJH.zgc(i1 + 1)) / (LXJH.xzh(i1) - LXJH.xzh(i1 + 1))
            DP = 0.5 * (BB1 - BB2) : LL(i1) = Math.Abs(DP * LXJH.rbj(i1))
            A1(i1) = 0.5 * Math.Sign(DP) * LL(i1) * LL(i1) / LXJH.rbj(i1)
            If LL(i1) + LL(i1 - 1) - (LXJH.xzh(i1) - LXJH.xzh(i1 - 1)) > 0.1 Then
                MsgBox("第" & i1 & "个竖曲线导线点处，切线重叠错！请修改数据！", MsgBoxStyle.OkOnly, "桥梁参数有限元3D建模模块")
            End If
        Next i1
        i1 = 2
        ' Before the first curve's start the first grade is extended, so stations before xzh(1)
        ' extrapolate.
        If Xy <= LXJH.xzh((i1)) - LL((i1)) Then
            BB1 = (LXJH.zgc(i1) - LXJH.zgc(i1 - 1)) / (LXJH.xzh(i1) - LXJH.xzh(i1 - 1)) : X0 = LXJH.zgc(i1 - 1) + (Xy - LXJH.xzh(i1 - 1)) * BB1 : LiMianZuoBiao_Z = X0 : Exit Function
        End If
        i1 = LXJH.dxdzs - 1
        If Xy >= LXJH.xzh(i1) + LL(i1) Then
            BB2 = (LXJH.zgc(i1) - LXJH.zgc(i1 + 1)) / (LXJH.xzh(i1) - LXJH.xzh(i1 + 1)) : X0 = LXJH.zgc(i1) + (Xy - LXJH.xzh(i1)) * BB2 : LiMianZuoBiao_Z = X0 : Exit Function
        End If
        For i1 = 2 To LXJH.dxdzs - 1
            BB1 = (LXJH.zgc(i1) - LXJH.zgc(i1 - 1)) / (LXJH.xzh(i1) - LXJH.xzh(i1 - 1)) : BB2 = (LXJH.zgc(i1) - LXJH.zgc(i1 + 1)) / (LXJH.xzh(i1) - LXJH.xzh(i1 + 1))
            If Xy >= LXJH.xzh(i1 - 1) And Xy <= LXJH.xzh(i1) - LL(i1) Then X0 = LXJH.zgc(i1 - 1) + (Xy - LXJH.xzh(i1 - 1)) * BB1 : LiMianZuoBiao_Z = X0 : Exit Function
            ' Inside a curve, before its point the incoming grade line is used minus sign·d²/(2R),
            ' with d measured from the curve start; after the point the outgoing line is used with
            ' d from the curve end. A positive sign, meaning g_in > g_out, lowers the grade line
            ' and a negative one raises it.
            If Xy <= LXJH.xzh(i1) And Xy > LXJH.xzh(i1) - LL(i1) Then X0 = LXJH.zgc(i1 - 1) + (Xy - LXJH.xzh(i1 - 1)) * BB1 - 0.5 * Math.Sign(A1((i1))) / LXJH.rbj(i1) * (Xy - (LXJH.xzh(i1) - LL(i1))) * (Xy - (LXJH.xzh(i1) - LL(i1))) : LiMianZuoBiao_Z = X0 : Exit Function
            If Xy > LXJH.xzh(i1) And Xy < LXJH.xzh(i1) + LL(i1) Then X0 = LXJH.zgc(i1) + (Xy - LXJH.xzh(i1)) * BB2 - 0.5 * Math.Sign(A1((i1))) / LXJH.rbj(i1) * (Xy - (LXJH.xzh(i1) + LL(i1))) * (Xy - (LXJH.xzh(i1) + LL(i1))) : LiMianZuoBiao_Z = X0 : Exit Function
        Next i1
        ' Reached only when no piece matched; X0 then still holds the first elevation.
        LiMianZuoBiao_Z = X0 : Exit Function
1:      LiMianZuoBiao_Z = X0
    End Function
    Sub XYZLXKJZBPYJS(ByVal stake As Single, ByVal offset As Single, ByRef xx As Single, ByRef yy As Single, ByRef ZZ As Single, ByRef alpha As Single)
        '************************************************************************************************************************************
        '*
        '*  已知道路中心线(空间,包括平曲线和竖曲线)上某处的桩号(Stake)，其偏距(Offset)， 计算出它与路线起始点的相对坐标位置xx,yy,zz及
        '*  平曲线下的水平转角 aa
        '*
        '*************************************************************************************************************************************

        Call PingMianZuoBiao_X_Y(xx, yy, alpha, stake, offset)
        ' The elevation uses the station only, so points at any offset share the centreline
        ' elevation.
        ZZ = LiMianZuoBiao_Z(stake)
    End Sub
    ''' <summary>
    ''' Returns the angle between the incoming and outgoing legs at SCIP point i, using plan columns
    ''' 1 and 2 and the height from GetSCIP, as atan(sin/cos). A leg shorter than 0.000001 gives 0,
    ''' and so does a cosine below 0.000001, so turns of a right angle or more return 0 and other
    ''' results stay below a right angle.
    ''' </summary>
    Function Tow_line3D_angle(ByVal i As Integer) As Single
        '即过第 i 点的前后二连接线的夹角,不考虑组合曲线所产生的转角
        Dim DA!, DA1!, DA2!, DX!, DY!, DX1!, DY1!, DZ!, DZ1!
        On Error Resume Next
        DX = SCIP(i, 1) - SCIP(i - 1, 1) : DY = SCIP(i, 2) - SCIP(i - 1, 2) : DZ = GetSCIP(i) - GetSCIP(i - 1)
        DX1 = SCIP(i + 1, 1) - SCIP(i, 1) : DY1 = SCIP(i + 1, 2) - SCIP(i, 2) : DZ1 = GetSCIP(i + 1) - GetSCIP(i)
        DA1 = Math.Sqrt(DX * DX + DY * DY + DZ * DZ) : DA2 = Math.Sqrt(DX1 * DX1 + DY1 * DY1 + DZ1 * DZ1)
        If DA1 < 0.000001 Or DA2 < 0.000001 Then Tow_line3D_angle = 0 : Exit Function
        DA = (DX * DX1 + DY * DY1 + DZ * DZ1) / DA1 / DA2
        If DA < 0.000001 Or DA2 < 0.000001 Then Tow_line3D_angle = 0 : Exit Function
        If DA < 1 Then DA2 = Math.Sqrt(1 - DA * DA) : DA = DA2 / DA Else DA = 0
        Tow_line3D_angle = Math.Atan(DA)
    End Function
    ''' <summary>
    ''' Evaluates the Lagrange polynomial through points 1..n of X and Y at u. For example, (1,1),
    ''' (2,4), (3,9) give 6.25 at u = 2.5. Errors are ignored under On Error Resume Next.
    ''' </summary>
    Function LAGn(ByVal n As Integer, ByVal u As Single, ByVal X() As Single, ByVal Y() As Single) As Single
        Dim i, j As Integer, Z, a As Single
        On Error Resume Next
        Z = 0
        For j = 1 To n
            a = 1
            For i = 1 To n
                If i = j Then GoTo 1
                a = a * (u - X(i)) / (X(j) - X(i))
1:          Next i
            Z = Z + Y(j) * a
        Next j
        LAGn = Z
    End Function
    ''' <summary>
    ''' Piecewise-linear lookup: it uses the first interval i−1..i that contains u and is wider than
    ''' 0.005, and returns 0 when u lies in none. X need not be sorted, since each interval is
    ''' tested by the sign of a product. For example, X = 0, 10 and Y = 5, 15 give 9 at u = 4.
    ''' </summary>
    Function LAG2(ByVal n As Integer, ByVal u As Single, ByVal X() As Single, ByVal Y() As Single) As Single
        Dim i As Integer, Z As Single
        On Error Resume Next
        Z = 0
        For i = 2 To n
            If (u - X(i - 1)) * (u - X(i)) <= 0 And Math.Abs(X(i) - X(i - 1)) > 0.005 Then
                Z = Y(i - 1) + (Y(i) - Y(i - 1)) * (u - X(i - 1)) / (X(i) - X(i - 1))
                Exit For
            End If
        Next i
        LAG2 = Z
    End Function
    ''' <summary>
    ''' When NEQMX is within 1..JED, keeps the current outline. For each element in JED+1..JED+FJED
    ''' that passes the JEOR tests and matches NEQMX in SXZ columns 1 and 5 within 0.005, it builds
    ''' that element's section with ElementWeb0 and drawHDM and appends its lines. The combined set
    ''' then replaces JiemianTX and XIANSHU.
    ''' </summary>
    Sub ADDFQMX(ByRef NEQMX As Integer, ByRef ij As Integer)
        Dim M As Integer, N As Integer, TM(1000, 4) As Single, X0, L0 As Integer
        On Error Resume Next
        If NEQMX > 0 And NEQMX <= JED Then
            L0 = XIANSHU
            For M = 1 To XIANSHU
                For N = 1 To 4
                    TM(M, N) = JiemianTX(M, N)
                Next N
            Next M
            For M = JED + 1 To JED + FJED
                ' A candidate needs JEOR(M,10) ≤ JEND < JEOR(M,11) and JEOR(M,0) > 0.
                If JEOR(M, 10) <= JEND And JEOR(M, 11) > JEND And JEOR(M, 0) > 0 Then
                    If Math.Abs(SXZ(NEQMX, 1) - SXZ(M, 1)) < 0.005 And Math.Abs(SXZ(NEQMX, 5) - SXZ(M, 5)) < 0.005 Then
                        ElementWeb0(M)
                        If ij = 1 Then
                            drawHDM(Nmax, row1, col1)
                        Else
                            drawHDM(Qmax, row2, col2)
                        End If
                        For X0 = 1 To XIANSHU
                            L0 = L0 + 1
                            For N = 1 To 4
                                TM(L0, N) = JiemianTX(X0, N)
                            Next N
                            ' Only Y values shift, by SXZ(M,3) − SXZ(NEQMX,3); X is kept, so
                            ' matching sections are stacked vertically on the original.
                            TM(L0, 2) = TM(L0, 2) - SXZ(NEQMX, 3) + SXZ(M, 3) : TM(L0, 4) = TM(L0, 4) - SXZ(NEQMX, 3) + SXZ(M, 3)
                        Next X0
                    End If
                End If
            Next M
            ' ReDim without Preserve clears JiemianTX, which is why the lines are held in TM until
            ' they are copied back; the doubled size leaves spare rows.
            XIANSHU = L0 : ReDim JiemianTX(XIANSHU * 2, 4)
            For M = 1 To XIANSHU
                For N = 1 To 4
                    JiemianTX(M, N) = TM(M, N)
                Next N
            Next M
        End If
    End Sub
    ''' <summary>
    ''' Sums JN(1..k−1), the start offset of entry k in a table stored back to back; k = 1 gives 0.
    ''' </summary>
    Function LeiJi(ByVal k As Integer, ByVal JN() As Integer) As Integer
        Dim i As Integer
        LeiJi = 0
        For i = 1 To k - 1
            LeiJi = LeiJi + JN(i)
        Next i
    End Function
    ''' <summary>
    ''' Tests collinearity with the cross product of P1−P2 and P2−P3 against a fixed 0.005, so
    ''' longer segments must be closer to straight to pass.
    ''' </summary>
    Function GongXian3D(ByVal x1 As Single, ByVal y1 As Single, ByVal x2 As Single, ByVal Y2 As Single, ByVal x3 As Single, ByVal y3 As Single) As Boolean
        'GongXian3D功能:点共线3D判断函数
        '参  数:x1,y1:1点的坐标
        '       x2,y2:2点的坐标
        '       x3,y3:3点的坐标
        '返回值  :Boolean 
        If Math.Abs((x1 - x2) * (Y2 - y3) - (x2 - x3) * (y1 - Y2)) < 0.005 Then GongXian3D = True Else GongXian3D = False
    End Function

    Function GongXian3D1(ByVal wucha As Single, ByVal x1 As Single, ByVal y1 As Single, ByVal x2 As Single, ByVal Y2 As Single, ByVal x3 As Single, ByVal y3 As Single) As Boolean
        'GongXian3D功能:点共线3D判断函数
        '参  数:x1,y1:1点的坐标
        '       x2,y2:2点的坐标
        '       x3,y3:3点的坐标
        '返回值  :Boolean 
        GongXian3D1 = False
        ' The tolerance here is relative: wucha times |Δx1·Δx2|. Near-vertical legs make that
        ' product about 0, so the next test accepts points whose total X change is below wucha.
        If Math.Abs((x1 - x2) * (Y2 - y3) - (x2 - x3) * (y1 - Y2)) <= wucha * Math.Abs((x1 - x2) * (x2 - x3)) Then GongXian3D1 = True : Exit Function
        If Math.Abs(x1 - x2) + Math.Abs(x2 - x3) < wucha Then GongXian3D1 = True : Exit Function
    End Function

    ''' <summary>
    ''' Returns the direction of P1→P2, measured counterclockwise from +X, as a non-negative angle:
    ''' quadrant corrections are added to Atan(DY/DX), coincident points return 0, and vertical
    ''' directions return pi_2 or a fixed constant. For example, (0,0) to (−1,1) gives Atan(−1) plus
    ''' pi.
    ''' </summary>
    Function Angle_p1_p2(ByVal x1 As Single, ByVal y1 As Single, ByVal x2 As Single, ByVal Y2 As Single) As Single
        Dim DX, DY As Single
        DX = x2 - x1 : DY = Y2 - y1
        If Math.Abs(DY) < 0.000001 And Math.Abs(DX) < 0.000001 Then
            Angle_p1_p2 = 0
        ElseIf DY > 0 And Math.Abs(DX) < 0.000001 Then
            Angle_p1_p2 = pi_2
        ElseIf DY < 0 And Math.Abs(DX) < 0.000001 Then
            Angle_p1_p2 = 4.712389
        Else
            Angle_p1_p2 = Math.Atan(DY / DX)
            If DX < 0 Then
                Angle_p1_p2 = pi + Angle_p1_p2
            ElseIf DX > 0 And DY < 0 Then
                Angle_p1_p2 = 6.2831855F + Angle_p1_p2
            End If
        End If
    End Function

    Sub ZheBanLine(ByVal jmbh As Integer, ByVal i1 As Integer, ByVal i2 As Integer, ByVal QMXLF As Integer)
        'QMXLF用于区分设置区域端时,折板斜腹板或横隔板(=0)还是腹板(=1)
        Dim X1, Y0 As Single, i, j As Integer
        ' Builds a folded-plate outline from SSC points i1..i2. Each pair (i−1, i) with (i − i1)
        ' odd is one plate of thickness SSC(3, i−1), drawn as two lines offset by half the
        ' thickness each way along the left normal. QMXLF = 1 adds the two end caps, giving a
        ' side, side, cap, cap order. Then Y is shifted so the highest endpoint sits at 0. The
        ' array allows two lines per point, exactly enough for four lines per plate.
        XIANSHU = JVS(jmbh) * 2 : ReDim JiemianTX(XIANSHU, 4) : j = 0
        For i = i1 To i2
            If (i - i1) Mod 2 = 1 Then
                X1 = Angle_p1_p2(SSC(1, i - 1), SSC(2, i - 1), SSC(1, i), SSC(2, i)) : j = j + 1
                JiemianTX(j, 1) = SSC(1, i - 1) - 0.5 * Math.Sin(X1) * SSC(3, i - 1) : JiemianTX(j, 2) = SSC(2, i - 1) + 0.5 * Math.Cos(X1) * SSC(3, i - 1)
                JiemianTX(j, 3) = SSC(1, i) - 0.5 * Math.Sin(X1) * SSC(3, i - 1) : JiemianTX(j, 4) = SSC(2, i) + 0.5 * Math.Cos(X1) * SSC(3, i - 1)
                j = j + 1
                JiemianTX(j, 1) = SSC(1, i - 1) + 0.5 * Math.Sin(X1) * SSC(3, i - 1) : JiemianTX(j, 2) = SSC(2, i - 1) - 0.5 * Math.Cos(X1) * SSC(3, i - 1)
                JiemianTX(j, 3) = SSC(1, i) + 0.5 * Math.Sin(X1) * SSC(3, i - 1) : JiemianTX(j, 4) = SSC(2, i) - 0.5 * Math.Cos(X1) * SSC(3, i - 1)
                If QMXLF = 1 Then
                    j = j + 1
                    JiemianTX(j, 1) = SSC(1, i - 1) + 0.5 * Math.Sin(X1) * SSC(3, i - 1) : JiemianTX(j, 2) = SSC(2, i - 1) - 0.5 * Math.Cos(X1) * SSC(3, i - 1)
                    JiemianTX(j, 3) = SSC(1, i - 1) - 0.5 * Math.Sin(X1) * SSC(3, i - 1) : JiemianTX(j, 4) = SSC(2, i - 1) + 0.5 * Math.Cos(X1) * SSC(3, i - 1)
                    j = j + 1
                    JiemianTX(j, 1) = SSC(1, i) + 0.5 * Math.Sin(X1) * SSC(3, i - 1) : JiemianTX(j, 2) = SSC(2, i) - 0.5 * Math.Cos(X1) * SSC(3, i - 1)
                    JiemianTX(j, 3) = SSC(1, i) - 0.5 * Math.Sin(X1) * SSC(3, i - 1) : JiemianTX(j, 4) = SSC(2, i) + 0.5 * Math.Cos(X1) * SSC(3, i - 1)
                End If
            End If
        Next i
        XIANSHU = j : Y0 = -100000000
        For i = 1 To XIANSHU
            If Y0 < JiemianTX(i, 2) Then Y0 = JiemianTX(i, 2)
            If Y0 < JiemianTX(i, 4) Then Y0 = JiemianTX(i, 4)
        Next i
        For i = 1 To XIANSHU
            JiemianTX(i, 2) = JiemianTX(i, 2) - Y0 : JiemianTX(i, 4) = JiemianTX(i, 4) - Y0
        Next i

    End Sub
    Sub drawHDM(ByRef X As Single, ByRef jmbh As Integer, ByRef hxfd As Integer)
        'jmbh：截面图的列值
        'hxfd：截面控制点号
        'JiemianTX(i)控制点相对坐标
        '一、输入:小截面区域的面积，全页面区域
        '二、输出:
        '     (1)      小截面区域的高度;
        '     (2)      满足全页面要求的控制点相对坐标
        'X 表示宽度
        Dim w, H As Single
        Dim j1, j2, i, di, k2 As Integer
        On Error Resume Next
        ' di starts as the requested count of copies or webs and may be replaced from the section
        ' data below.
        XIANSHU = 0 : di = hxfd
        ' j1..j2 is this section's block of SSC columns, located by summing the point counts of
        ' the earlier sections.
        j1 = LeiJi(jmbh, JVS) + 1 : j2 = j1 + JVS(jmbh) - 1
        ' A last-point third column equal to −11 (within 0.001) selects the folded-plate path,
        ' which sets ZBJIEMIANYN and returns early without the merge step.
        If Math.Abs(SSC(3, j2) + 11) < 0.001 Then
            ZBJIEMIANYN = True
            ZheBanLine(jmbh, j1, j2, 1)
            If hxfd > 1 Then '生成多个同一编号的折板截面
                Dim Q(,) As Single
                ' Q gets room for hxfd copies of the outline before the copies are written back
                ' over JiemianTX.
                ReDim Q(hxfd * XIANSHU, 4)
                If hxfd = 2 Then
                    w = 10000 : H = -100000000
                    For i = 1 To XIANSHU
                        If JiemianTX(i, 1) < w Then w = JiemianTX(i, 1)
                        If JiemianTX(i, 3) < w Then w = JiemianTX(i, 3)
                        If JiemianTX(i, 1) > H Then H = JiemianTX(i, 1)
                        If JiemianTX(i, 3) > H Then H = JiemianTX(i, 3)
                    Next i
                    ' For two copies, the outline is shifted so its X midpoint sits at X/2, and
                    ' the first copy is the mirror of that shifted one. For example, X from 1 to 3
                    ' with X = 10 gives copies spanning 4..6 and −6..−4.
                    w = 0.5 * X - 0.5 * (w + H) : di = XIANSHU
                    For i = 1 To XIANSHU
                        di = di + 1
                        Q(di, 1) = JiemianTX(i, 1) + w : Q(di, 3) = JiemianTX(i, 3) + w : Q(di, 2) = JiemianTX(i, 2) : Q(di, 4) = JiemianTX(i, 4)
                    Next i
                    di = 0
                    For i = 1 To XIANSHU
                        di = di + 1
                        Q(di, 1) = -Q(XIANSHU + i, 1) : Q(di, 3) = -Q(XIANSHU + i, 3) : Q(di, 2) = JiemianTX(i, 2) : Q(di, 4) = JiemianTX(i, 4)
                    Next i
                Else
                    ' For more copies, offsets start at −X·(hxfd−1)/2 and step by X; for example,
                    ' hxfd = 3 and X = 4 give −4, 0 and 4.
                    di = 0 : w = -X * (hxfd - 1) / 2
                    For k2 = 1 To hxfd
                        For i = 1 To XIANSHU
                            di = di + 1
                            Q(di, 1) = JiemianTX(i, 1) + w : Q(di, 3) = JiemianTX(i, 3) + w : Q(di, 2) = JiemianTX(i, 2) : Q(di, 4) = JiemianTX(i, 4)
                        Next i
                        w = w + X
                    Next k2
                End If
                XIANSHU = hxfd * XIANSHU : ReDim JiemianTX(XIANSHU, 4)
                For i = 1 To XIANSHU : For k2 = 1 To 4 : JiemianTX(i, k2) = Q(i, k2) : Next k2 : Next i
            End If
            Exit Sub
        End If
        ' With no count given, a negative last third column supplies the web count from SSC(3,
        ' j1), at least 1, and the spacing from SSC(3, j1+1). X is ByRef, so the caller's variable
        ' changes too.
        If hxfd < 1 Then
            If SSC(3, j2) < 0 Then
                di = SSC(3, j1) : If di < 1 Then di = 1
                X = SSC(3, j1 + 1)
            Else
                di = 1
            End If

        End If

        ' Several webs or the explicit-outline form go to lgxHDM with the spacing X.
        If hxfd > 1 Or SSC(3, j2) < 0 Then
            '宽腹板
            lgxHDM(jmbh, di, 0, X, 1)
        Else
            If hxfd > 1 And SSC(3, j2) > 0 Then
                '窄腹板
            End If
            ' Otherwise one web is built with spacing 1000, which puts its centre at 0 and lets
            ' the half-spacing limit in lgxHDM act only beyond 500.
            w = 1000
            lgxHDM(jmbh, 1, 0, w, 1)
        End If
        '大于控制小于宽
        ZBJIEMIANYN = False : HeBingGongXian(0.005, XIANSHU, JiemianTX)
    End Sub
    Sub lgxHDM(ByVal jmbh As Integer, ByVal hxfds As Integer, ByVal hxfdbh As Integer, ByVal hxjj As Single, ByVal QMXLF As Integer)
        'jmbh：截面图的列值
        'hxfdbh：截面控制点号(0表示横向分段)
        'JiemianTX(i)控制点相对坐标
        '直腹板生成
        Dim w, H, WW, wt, xk, xk0, D1 As Single
        Dim j1, j2, i, k, i0, i1, i2 As Integer, k1 As Integer
        ' A web count below 1 is treated as 1.
        If hxfds < 1 Then hxfds = 1
        ' Room for eight lines per control point per web; the count actually written becomes
        ' XIANSHU at the end.
        XIANSHU = JVS(jmbh) * hxfds * 8
        ReDim JiemianTX(XIANSHU, 4) '声名截面图坐标点数组
        j1 = LeiJi(jmbh, JVS) + 1 : j2 = j1 + JVS(jmbh) - 1 : k = 0
        ' Web centres are hxjj apart and centred on 0: three webs with spacing 4 give w = −4, 0
        ' and 4.
        w = -hxjj * (hxfds - 1) / 2
        If SSC(3, j2) < 0 Then
            ' A −11 marker hands the work to ZheBanLine without caps, which replaces JiemianTX and
            ' XIANSHU; k takes that count.
            If Math.Abs(SSC(3, j2) + 11) < 0.001 Then
                ZheBanLine(jmbh, j1, j2, 0)
                k = XIANSHU
            Else
                For k1 = 1 To hxfds
                    If hxfdbh = 0 Or k1 = hxfdbh Then
                        H = 1
                        ' In the explicit-outline form, the last point's third column decides how
                        ' the points are shared among webs: −1 gives all points to each web;
                        ' otherwise i0, the first point marked −2, splits them.
                        If Math.Abs(SSC(3, j2) + 1) < 0.001 Then
                            i1 = j1 : i2 = j2
                        Else
                            For i = j1 + 1 To j2
                                If Math.Abs(SSC(3, i) + 2) < 0.001 Then i0 = i : GoTo 1
                            Next i
1:                          If k1 > 1 And k1 < hxfds And Not (k1 = 2 And hxfds = 2) Or hxfds = 1 Then
                                i2 = i0 - 1 : i1 = j1
                            ElseIf Math.Abs(SSC(3, j2) + 2) < 0.001 Or (hxfds = 2) Then       '对于只有2腹板的情况，第一个
                                If (k1 = 1) Then
                                    If hxfds > 2 Then H = -1 : i1 = i0 : i2 = j2
                                    If hxfds = 2 Then i1 = j1 : i2 = i0 - 1
                                Else : i1 = i0 : i2 = j2
                                End If
                            Else
                                For i = j1 + 1 To j2
                                    If Math.Abs(SSC(3, i) + 3) < 0.001 Then i2 = i : GoTo 2
                                Next i
2:                              If k1 = 1 Then
                                    i1 = i2 : i2 = j2
                                Else : i1 = i0 : i2 = i2 - 1
                                End If
                            End If
                        End If
                        ' Each consecutive point pair becomes one line, its X mirrored by H and
                        ' shifted by the web centre w.
                        For i = i1 + 1 To i2
                            k = k + 1
                            JiemianTX(k, 1) = w + H * SSC(1, i - 1) : JiemianTX(k, 2) = SSC(2, i - 1) : JiemianTX(k, 3) = w + H * SSC(1, i) : JiemianTX(k, 4) = SSC(2, i)
                        Next i
                    End If
                    w = w + hxjj
                Next k1
            End If
        Else
            ' Half-width table form: each point gives a half width in column 1, a height in column
            ' 2 and, when QMXLF = 1, an extra width in column 3 that is added before halving.
            ' Widths are divided among the webs, and each web is traced from (xk, 0) through the
            ' points, back along its inner side, and then mirrored about w.
            WW = hxjj
            For k1 = 1 To hxfds
                If hxfdbh = 0 Or k1 = hxfdbh Then
                    i0 = 0
                    If QMXLF = 1 Then
                        xk = w + SSC(3, j1) / 2 / hxfds
                    Else
                        xk = w
                    End If
                    xk0 = 0
                    For i = j1 To j2
                        k = k + 1 : i0 = i0 + 1
                        If QMXLF = 1 Then
                            wt = w + (SSC(1, i) + SSC(3, i)) / 2 / hxfds
                        Else
                            wt = w + SSC(1, i) / 2 / hxfds
                        End If
                        ' A half width past half the spacing is capped at WW/2 for middle webs;
                        ' the first and last webs keep the undivided width, shifted by
                        ' −WW·(hxfds−1)/2.
                        If (wt - w) > WW / 2 Then
                            If k1 > 1 And k1 < hxfds Then
                                wt = w + WW / 2
                            Else
                                If QMXLF = 1 Then
                                    wt = w + (SSC(1, i) + SSC(3, i)) / 2
                                Else
                                    wt = w + SSC(1, i) / 2
                                End If

                                wt = wt - WW * (hxfds - 1) / 2
                            End If
                        End If
                        D1 = SSC(2, i)
                        JiemianTX(k, 1) = xk : JiemianTX(k, 2) = xk0 : JiemianTX(k, 3) = wt : JiemianTX(k, 4) = D1 : xk = wt : xk0 = D1
                    Next i
                    '从后往前增加腹板内侧
                    For i = j2 To j1 Step -1
                        k = k + 1 : i0 = i0 + 1
                        If QMXLF = 1 Then
                            wt = w + SSC(3, i) / 2 / hxfds
                        Else
                            wt = w
                        End If
                        D1 = SSC(2, i)
                        JiemianTX(k, 1) = xk : JiemianTX(k, 2) = xk0 : JiemianTX(k, 3) = wt : JiemianTX(k, 4) = D1 : xk = wt : xk0 = D1
                    Next i
                    ' The i0 lines just built are mirrored about w; when there are several webs,
                    ' any X beyond w + WW/2 becomes w − WW/2, which keeps the mirrored side within
                    ' half the spacing.
                    For i = 1 To i0
                        k = k + 1
                        If JiemianTX(k - i0, 1) - w > WW / 2 And hxfds > 1 Then
                            JiemianTX(k, 1) = w - WW / 2
                        Else
                            JiemianTX(k, 1) = 2 * w - JiemianTX(k - i0, 1)
                        End If
                        JiemianTX(k, 2) = JiemianTX(k - i0, 2)
                        If JiemianTX(k - i0, 3) - w > WW / 2 And hxfds > 1 Then
                            JiemianTX(k, 3) = w - WW / 2
                        Else
                            JiemianTX(k, 3) = 2 * w - JiemianTX(k - i0, 3)
                        End If
                        JiemianTX(k, 4) = JiemianTX(k - i0, 4)
                    Next i
                    ' For the first web, every line built so far is mirrored about w, so its
                    ' uncapped side lies to the left, away from the other webs.
                    If k1 = 1 Then
                        For i = 1 To k
                            JiemianTX(i, 1) = 2 * w - JiemianTX(i, 1)
                            JiemianTX(i, 3) = 2 * w - JiemianTX(i, 3)
                        Next i
                    End If
                End If
                w = w + hxjj
            Next k1
        End If
        ' Coincident and collinear lines in the result are merged before returning.
        XIANSHU = k : HeBingGongXian(0.005, XIANSHU, JiemianTX)
    End Sub
    Function JieMianKuanDuY(ByRef NE As Integer, ByRef ij As Integer, ByRef Y0 As Single, ByRef hxfdbh As Integer, ByRef Angle As Single) As Single
        '求横向分段点号有hxfdbh控制条件下的某段截面的宽度+横向坐标的最大值和最小值:X0,Xmax的差值
        ' ij=1 表示考虑N ，否则考虑Q
        ' hxfdbh表示横向控制点号，>0表示考虑N,等于0表示只考虑竖向分段
        'Angle是与Y的弧度值
        Dim i, J1, J2, J3 As Integer, Y1, X0, XMAX As Single
        Dim savedZBJIEMIANYN As Boolean
        On Error Resume Next
        ' The current ZBJIEMIANYN is saved first because the section builders change it; ij = 1
        ' builds from the Nmax, row1 and col1 set, and any other ij from Qmax, row2 and col2.
        savedZBJIEMIANYN = ZBJIEMIANYN : ElementWeb0(NE)
        If hxfdbh = 0 Then
            If ij = 1 Then
                drawHDM(Nmax, row1, col1)
            Else
                drawHDM(Qmax, row2, col2)
            End If
        Else
            If ij = 1 Then
                lgxHDM(row1, col1, hxfdbh, Nmax, 1)
            Else
                lgxHDM(row2, col2, hxfdbh, Qmax, 1)
            End If
        End If
        X0 = 100000000 : XMAX = -100000000
        For i = 1 To XIANSHU
            For J2 = 2 To 4 Step 2
                If X0 > JiemianTX(i, J2) Then X0 = JiemianTX(i, J2)
                If XMAX < JiemianTX(i, J2) Then XMAX = JiemianTX(i, J2)
            Next J2
        Next i
        ' Y1 is midway between the lowest and highest Y; for example, an outline from −1.8 to 0
        ' gives −0.9.
        Y1 = 0.5 * (XMAX + X0)
        X0 = 100000000 : XMAX = -100000000
        For i = 1 To XIANSHU
            ' Among the lines crossing Y1, the smallest X1+X3 sum picks the left line J3 and the
            ' largest picks the right line J1. Both are then evaluated at Y0, extended linearly if
            ' Y0 lies beyond their ends, and the width is their difference. Angle gets the left
            ' line's X change per unit Y.
            If (JiemianTX(i, 2) - Y1) * (JiemianTX(i, 4) - Y1) <= 0 Then
                If X0 > JiemianTX(i, 1) + JiemianTX(i, 3) Then J3 = i : X0 = JiemianTX(i, 1) + JiemianTX(i, 3)
                If XMAX < JiemianTX(i, 1) + JiemianTX(i, 3) Then J1 = i : XMAX = JiemianTX(i, 1) + JiemianTX(i, 3)
            End If
        Next i
        X0 = JiemianTX(J3, 1) + (JiemianTX(J3, 3) - JiemianTX(J3, 1)) / (JiemianTX(J3, 4) - JiemianTX(J3, 2)) * (Y0 - JiemianTX(J3, 2))
        XMAX = JiemianTX(J1, 1) + (JiemianTX(J1, 3) - JiemianTX(J1, 1)) / (JiemianTX(J1, 4) - JiemianTX(J1, 2)) * (Y0 - JiemianTX(J1, 2))
        JieMianKuanDuY = XMAX - X0
        If JiemianTX(J3, 4) < JiemianTX(J3, 2) Then Angle = (JiemianTX(J3, 1) - JiemianTX(J3, 3)) / (JiemianTX(J3, 2) - JiemianTX(J3, 4)) Else Angle = (JiemianTX(J3, 3) - JiemianTX(J3, 1)) / (JiemianTX(J3, 4) - JiemianTX(J3, 2))
        ZBJIEMIANYN = savedZBJIEMIANYN
    End Function
    Function JieMianKuanDu(ByRef NE As Integer, ByRef ij As Integer, ByRef m As Integer, ByRef hxfdbh As Integer, ByRef Xmax As Single) As Single
        '求横向分段点号有hxfdbh控制条件下的某段截面的宽度+横向坐标的最大值和最小值:X0,Xmax的差值
        'm ,是预加应力截面，在预应力筋孔道位置求最大宽度时有用，这时m需为1或2

        Dim savedZBJIEMIANYN As Boolean
        On Error Resume Next
        ' The section is built as in JieMianKuanDuY, but a whole section (hxfdbh = 0) first gains
        ' the stacked sections of matching elements through ADDFQMX; the width comes from
        ' JieMianKuanDuL, and ZBJIEMIANYN is restored.
        savedZBJIEMIANYN = ZBJIEMIANYN : ElementWeb0(NE)
        If hxfdbh = 0 Then
            If ij = 1 Then
                drawHDM(Nmax, row1, col1)
            Else
                drawHDM(Qmax, row2, col2)
            End If
            ADDFQMX(NE, ij)
        Else
            If ij = 1 Then
                lgxHDM(row1, col1, hxfdbh, Nmax, 1)
            Else
                lgxHDM(row2, col2, hxfdbh, Qmax, 1)
            End If
        End If
        JieMianKuanDu = JieMianKuanDuL(m, Xmax) : ZBJIEMIANYN = savedZBJIEMIANYN
    End Function
    ''' <summary>
    ''' Returns the X extent of the current outline and sets Xmax to its right edge. m = 0 uses all
    ''' endpoints, m = 1 only endpoints below 30% of the height from the bottom, and any other m
    ''' only those above 70%. For example, Y from −2 to 0 gives Y &lt; −1.4 for m = 1 and Y &gt;
    ''' −0.6 for m = 2. With no qualifying endpoint the result is −200000000.
    ''' </summary>
    Function JieMianKuanDuL(ByRef m As Integer, ByRef Xmax As Single) As Single
        Dim i, k2 As Integer, g, y1, X0, YMAX As Single
        g = 1000 : y1 = -100000000
        For i = 1 To XIANSHU
            For k2 = 0 To 2 Step 2
                If g > JiemianTX(i, 2 + k2) Then g = JiemianTX(i, 2 + k2)
                If y1 < JiemianTX(i, 2 + k2) Then y1 = JiemianTX(i, 2 + k2)
            Next k2
        Next i
        X0 = 100000000 : Xmax = -100000000
        If m = 0 Then
            For i = 1 To XIANSHU
                For k2 = 0 To 2 Step 2
                    If X0 > JiemianTX(i, 1 + k2) Then X0 = JiemianTX(i, 1 + k2)
                    If Xmax < JiemianTX(i, 1 + k2) Then Xmax = JiemianTX(i, 1 + k2)
                Next k2
            Next i
        ElseIf m = 1 Then
            YMAX = 0.7 * g + 0.3 * y1
            For i = 1 To XIANSHU
                For k2 = 0 To 2 Step 2
                    If X0 > JiemianTX(i, 1 + k2) And JiemianTX(i, 2 + k2) < YMAX Then X0 = JiemianTX(i, 1 + k2)
                    If Xmax < JiemianTX(i, 1 + k2) And JiemianTX(i, 2 + k2) < YMAX Then Xmax = JiemianTX(i, 1 + k2)
                Next k2
            Next i
        Else
            YMAX = 0.3 * g + 0.7 * y1
            For i = 1 To XIANSHU
                For k2 = 0 To 2 Step 2
                    If X0 > JiemianTX(i, 1 + k2) And JiemianTX(i, 2 + k2) > YMAX Then X0 = JiemianTX(i, 1 + k2)
                    If Xmax < JiemianTX(i, 1 + k2) And JiemianTX(i, 2 + k2) > YMAX Then Xmax = JiemianTX(i, 1 + k2)
                Next k2
            Next i
        End If
        JieMianKuanDuL = Xmax - X0
    End Function
    ''' <summary>
    ''' Intersects the infinite lines through P1P2 and P3P4. A horizontal first line or a vertical
    ''' second line is solved directly; otherwise x = x1 + (y−y1)·XX and y = y3 + (x−x3)·YY are
    ''' solved together. Parallel lines, or a crossing more than 1000 times farther out than the
    ''' largest coordinate, return −99999 in both X and Y. For example, (0,0)-(1,1) and (0,2)-(2,0)
    ''' meet at (1,1).
    ''' </summary>
    Sub JiaoDian2Line(ByRef X As Single, ByRef Y As Single, ByVal x1 As Single, ByVal y1 As Single, ByVal x2 As Single, ByVal Y2 As Single, ByVal x3 As Single, ByVal y3 As Single, ByVal x4 As Single, ByVal y4 As Single)
        Dim YY As Single, XX As Single, ZZ As Single
        On Error Resume Next
        If Math.Abs(Y2 - y1) < 0.005 And Math.Abs(y4 - y3) > 0.005 Then Y = y1 : X = x3 + (Y - y3) / (y4 - y3) * (x4 - x3) : Exit Sub
        If Math.Abs(x4 - x3) < 0.005 And Math.Abs(x2 - x1) > 0.005 Then X = x3 : Y = y1 + (X - x1) / (x2 - x1) * (Y2 - y1) : Exit Sub
        If Math.Abs(Y2 - y1) < 0.005 Or Math.Abs(x4 - x3) < 0.005 Then X = -99999 : Y = -99999 : Exit Sub
        XX = (x2 - x1) / (Y2 - y1) : YY = (y4 - y3) / (x4 - x3) : ZZ = XX * YY
        If Math.Abs(1 - ZZ) < 0.001 Then X = -99999 : Y = -99999 : Exit Sub
        Y = (y3 + (x1 - x3) * YY - y1 * ZZ) / (1 - ZZ)
        X = x1 + (Y - y1) * XX
        '判断大小，
        XX = Math.Abs(y1)
        If XX < Math.Abs(Y2) Then XX = Math.Abs(Y2)
        If XX < Math.Abs(y3) Then XX = Math.Abs(y3)
        If XX < Math.Abs(y4) Then XX = Math.Abs(y4)
        If XX * 1000 < Math.Abs(Y) Then X = -99999 : Y = -99999 : Exit Sub
        XX = Math.Abs(x1)
        If XX < Math.Abs(x2) Then XX = Math.Abs(x2)
        If XX < Math.Abs(x3) Then XX = Math.Abs(x3)
        If XX < Math.Abs(x4) Then XX = Math.Abs(x4)
        If XX * 1000 < Math.Abs(X) Then X = -99999 : Y = -99999 : Exit Sub
    End Sub
    ''' <summary>
    ''' Reverses x(1..n) and y(1..n) in place, using index 0 as the swap slot, so x(0) and y(0) are
    ''' overwritten; a middle element of an odd count stays put.
    ''' </summary>
    Sub paixu_d2(ByRef n As Integer, ByRef x() As Single, ByRef y() As Single)
        '将数据倒序排列
        Dim K1 As Integer
        For K1 = 1 To n \ 2
            x(0) = x(K1) : y(0) = y(K1)
            x(K1) = x(n - K1 + 1) : y(K1) = y(n - K1 + 1)
            x(n - K1 + 1) = x(0) : y(n - K1 + 1) = y(0)
        Next K1
    End Sub
    ''' <summary>
    ''' Sorts and dedups a with paixu, then reverses a(1..n) into descending order. a is passed
    ''' ByVal, but as an array reference its elements still change in place, and n returns the
    ''' reduced count.
    ''' </summary>
    Sub paixu_d(ByVal aa As Single, ByRef n As Integer, ByVal a() As Single)
        Dim k As Integer, T1 As Single
        Call paixu(aa, n, a)
        For k = 1 To n / 2
            T1 = a(k)
            a(k) = a(n - k + 1)
            a(n - k + 1) = T1
        Next k
    End Sub
    Sub paixu(ByVal aa As Single, ByRef n As Integer, ByVal a() As Single)
        '将数组a从小到大排序
        'aa 是允许的重合误差
        'N 是数据组的个数
        'a 是要排序的数据组
        Dim i As Integer, T1 As Single, k As Integer
        If n < 2 Then Exit Sub
        On Error Resume Next
        ' Exchange sort into ascending order over a(1..n); index 0 is left alone.
        For i = 1 To n
            For k = i + 1 To n
                If a(i) > a(k) Then T1 = a(k) : a(k) = a(i) : a(i) = T1
            Next k
        Next i
        ' Values within aa of the last kept one are dropped. For example, 1.0, 1.0004 and 2.0 with
        ' aa = 0.001 keep 1.0 and 2.0, and n becomes 2.
        If aa < 0.000001 Then aa = 0.000001
        k = 1
        For i = 1 To n - 1
            If Math.Abs(a(k) - a(i + 1)) > aa Then
                k = k + 1
                a(k) = a(i + 1)
            End If
        Next i
        ' When the largest value was merged into the last kept one, that slot takes the maximum
        ' a(n), so 1.0, 2.0, 2.0004 ends with 2.0004.
        If a(k) < a(n) Then a(k) = a(n)
        n = k
    End Sub
    Function shixin(ByVal X As Single, ByVal Y As Single) As Boolean
        'Y:给定点
        'A:是截面的交点数组
        'XIANSHU:图形的线数
        Dim i, m As Integer, A(18) As Single
        ' Collects, into A(1..m), the Y at which every non-vertical line crosses the vertical
        ' through X, then sorts and dedups them; A has room for 18 crossings. With more than two
        ' crossings the result is True unless Y lies between the second and third crossing (within
        ' 0.001), so a Y outside the outline also counts; otherwise it is True only between the
        ' first two.
        shixin = False : m = 0
        For i = 1 To XIANSHU
            If (X - JiemianTX(i, 1)) * (X - JiemianTX(i, 3)) <= 0 And Math.Abs(JiemianTX(i, 3) - JiemianTX(i, 1)) > 0.001 Then m = m + 1 : A(m) = JiemianTX(i, 2) + (X - JiemianTX(i, 1)) / (JiemianTX(i, 3) - JiemianTX(i, 1)) * (JiemianTX(i, 4) - JiemianTX(i, 2))
        Next i
        paixu(0.001, m, A)
        If m > 2 Then
            If Y > A(2) - 0.001 And Y < A(3) + 0.001 Then Else shixin = True
        Else
            If Y > A(1) - 0.001 And Y < A(2) + 0.001 Then shixin = True
        End If
    End Function
    ''' <summary>
    ''' Turns the line set into one point path xbj/ybj, starting from line KD. Coordinates are first
    ''' shifted so that KD's midpoint X and the outline's top Y become the origin, then touching
    ''' lines are chained until the loop closes. Further loops are joined to the path by bridging
    ''' back to its first point. On success XIANSHU is overwritten with the number of path points
    ''' and True is returned; an unclosed chain or any error returns False.
    ''' </summary>
    Function Line_ZZD(ByVal JMH As Integer, ByRef XIANSHU As Integer, ByRef KD As Integer, ByRef JiemianTX(,) As Single, ByRef xbj() As Single, ByRef ybj() As Single) As Boolean
        Dim k2, iDI, jdian, tiji1, k1 As Integer
        Dim HD As Single, X0, Y0 As Single, JL, XMIN, XMAX As Single, BBB() As Boolean
        On Error GoTo 1
        Line_ZZD = False
        ' The path arrays hold twice the line count plus a margin because bridges repeat points.
        ' BBB marks used lines, with BBB(0) as a progress flag.
        tiji1 = XIANSHU * 2 : ReDim xbj(tiji1 * 2 + 4) : ReDim ybj(tiji1 * 2 + 4)
        ReDim BBB(tiji1 / 2 + 3)
        X0 = 0.5 * (JiemianTX(KD, 1) + JiemianTX(KD, 3))
        Y0 = 0.5 * (JiemianTX(KD, 2) + JiemianTX(KD, 4))
        For k2 = 1 To XIANSHU
            For k1 = 2 To 4 Step 2
                If Y0 < JiemianTX(k2, k1) Then Y0 = JiemianTX(k2, k1)
            Next k1
        Next k2
        ' The top Y used for the shift is kept in JiemianTX(0,0); the shift changes the caller's
        ' JiemianTX because it is passed ByRef.
        JiemianTX(0, 0) = Y0
        For k2 = 1 To XIANSHU
            JiemianTX(k2, 1) = JiemianTX(k2, 1) - X0
            JiemianTX(k2, 2) = JiemianTX(k2, 2) - Y0
            JiemianTX(k2, 3) = JiemianTX(k2, 3) - X0
            JiemianTX(k2, 4) = JiemianTX(k2, 4) - Y0
        Next k2

        ' iDI is where the current loop began and tiji1 the last path point; KD's ends are entered
        ' left to right.
        iDI = 1 : tiji1 = 2
        'iDI 表示开始线段号
        '   首先找距离KD最近的线段
        If JiemianTX(KD, 1) < JiemianTX(KD, 3) Then
            xbj(1) = JiemianTX(KD, 1) : ybj(1) = JiemianTX(KD, 2) : xbj(2) = JiemianTX(KD, 3) : ybj(2) = JiemianTX(KD, 4)
            jdian = 1
        Else
            xbj(1) = JiemianTX(KD, 3) : ybj(1) = JiemianTX(KD, 4) : xbj(2) = JiemianTX(KD, 1) : ybj(2) = JiemianTX(KD, 2)
            jdian = 3
        End If
        BBB(KD) = True : BBB(0) = False
        If BBB(0) Then GoTo 4
5:      BBB(0) = False
        XMIN = 100000000 : XMAX = -100000000
10:     For k2 = 1 To XIANSHU
            If BBB(k2) = False Then
                For k1 = 0 To 2 Step 2
                    If Math.Abs(JiemianTX(k2, k1 + 1) - xbj(tiji1)) < 0.005 And Math.Abs(JiemianTX(k2, k1 + 2) - ybj(tiji1)) < 0.005 Then
                        tiji1 = tiji1 + 1 : BBB(k2) = True
                        BBB(0) = True
                        xbj(tiji1) = JiemianTX(k2, 3 - k1) : ybj(tiji1) = JiemianTX(k2, 4 - k1)

                        If XMIN > xbj(tiji1) Then XMIN = xbj(tiji1)
                        If XMAX < xbj(tiji1) Then XMAX = xbj(tiji1)
                        GoTo 10
                    End If
                Next k1
            End If
            If Math.Abs(xbj(iDI) - xbj(tiji1)) < 0.005 And Math.Abs(ybj(iDI) - ybj(tiji1)) < 0.005 Then Exit For
        Next k2
        ' Finishing the scan without closing the loop means the outline is open, and False is
        ' returned.
        If Not (Math.Abs(xbj(iDI) - xbj(tiji1)) < 0.005 And Math.Abs(ybj(iDI) - ybj(tiji1)) < 0.005) Then Exit Function
        If BBB(0) = False Then GoTo 4

        '找出另一端的端点外的线头
        If iDI > 1 Then tiji1 = tiji1 + 1 : xbj(tiji1) = xbj(1) : ybj(tiji1) = ybj(1)
        ' Looks for an unused non-vertical line whose first X lies strictly inside the X range of
        ' the loop just closed, choosing the one whose midpoint is nearest the path's first point.
        ' A new loop starts on it from its right end.
        HD = 1000 : jdian = 0
        For k2 = 1 To XIANSHU
            If BBB(k2) = False And Math.Abs(JiemianTX(k2, 1) - JiemianTX(k2, 3)) > 0.005 And (JiemianTX(k2, 1) - XMIN) * (JiemianTX(k2, 1) - XMAX) < 0 Then
                '假设线段是水平的
                X0 = 0.5 * (JiemianTX(k2, 1) + JiemianTX(k2, 3))
                Y0 = 0.5 * (JiemianTX(k2, 2) + JiemianTX(k2, 4))
                JL = Distance2D(X0, Y0, xbj(1), ybj(1))
                If HD > JL Then
                    HD = JL
                    jdian = k2
                    BBB(0) = False
                End If
            End If
        Next k2
        If BBB(0) Then GoTo 4
        tiji1 = tiji1 + 1
        iDI = tiji1 : BBB(jdian) = True
        If JiemianTX(jdian, 1) > JiemianTX(jdian, 3) Then
            xbj(tiji1) = JiemianTX(jdian, 1) : ybj(tiji1) = JiemianTX(jdian, 2)
            tiji1 = tiji1 + 1 : xbj(tiji1) = JiemianTX(jdian, 3) : ybj(tiji1) = JiemianTX(jdian, 4)
        Else
            xbj(tiji1) = JiemianTX(jdian, 3) : ybj(tiji1) = JiemianTX(jdian, 4)
            tiji1 = tiji1 + 1 : xbj((tiji1)) = JiemianTX(jdian, 1) : ybj((tiji1)) = JiemianTX(jdian, 2)

        End If
        GoTo 10
4:      BBB(0) = False
        ' Label 4 looks for an unused horizontal line at the Y of the first path point, nearest in
        ' X. The path goes back to point 1 and then along that line from its left end, and
        ' chaining resumes at label 5 with the X range reset.
        HD = 1000 : jdian = 0
        For k2 = 1 To XIANSHU
            If BBB(k2) = False And Math.Abs(JiemianTX(k2, 2) - ybj(1)) < 0.005 And Math.Abs(JiemianTX(k2, 4) - ybj(1)) < 0.005 Then
                '线段跟目前的竖向调制 Line的竖坐标重合
                X0 = 0.5 * (JiemianTX(k2, 1) + JiemianTX(k2, 3))
                JL = Math.Abs(X0 - xbj(1))
                If HD > JL Then HD = JL : jdian = k2 : BBB(0) = True
            End If
        Next k2
        If BBB(0) Then

            tiji1 = tiji1 + 1
            xbj(tiji1) = xbj(1) : ybj(tiji1) = ybj(1)
            tiji1 = tiji1 + 1 : iDI = tiji1 : BBB(jdian) = True
            If JiemianTX(jdian, 1) < JiemianTX(jdian, 3) Then
                xbj(tiji1) = JiemianTX(jdian, 1) : ybj(tiji1) = JiemianTX(jdian, 2)
                tiji1 = tiji1 + 1 : xbj(tiji1) = JiemianTX(jdian, 3) : ybj(tiji1) = JiemianTX(jdian, 4)
            Else
                xbj(tiji1) = JiemianTX(jdian, 3) : ybj(tiji1) = JiemianTX(jdian, 4)
                tiji1 = tiji1 + 1 : xbj(tiji1) = JiemianTX(jdian, 1) : ybj(tiji1) = JiemianTX(jdian, 2)
            End If
            GoTo 5
        End If

        ' Final compaction drops consecutive points within 0.005, so bridges through point 1 leave
        ' no duplicates; XIANSHU now counts points, not lines.
        XIANSHU = 1
        For k2 = 2 To tiji1
            If Math.Abs(xbj(k2) - xbj(k2 - 1)) > 0.005 Or Math.Abs(ybj(k2) - ybj(k2 - 1)) > 0.005 Then
                XIANSHU = XIANSHU + 1
                xbj((XIANSHU)) = xbj((k2))
                ybj((XIANSHU)) = ybj((k2))

            End If
        Next k2
        Line_ZZD = True : Exit Function
1:      Exit Function
    End Function
    Function OnlyOneLine(ByVal j1 As Integer, ByVal j2 As Integer, ByVal k As Integer, ByVal JiemianTX(,) As Single) As Boolean
        Dim kx1, j, i As Integer
        kx1 = 0
        For i = 1 To k
            If i <> j1 And i <> j2 Then
                For j = 0 To 2 Step 2
                    If Math.Abs(JiemianTX(j1, 1) - JiemianTX(i, 1 + j)) < 0.005 And Math.Abs(JiemianTX(j1, 2) - JiemianTX(i, 2 + j)) < 0.005 Then kx1 = kx1 + 1
                Next j
            End If
        Next i
        If kx1 = 1 Then OnlyOneLine = True Else OnlyOneLine = False
    End Function

    Sub HeBingDaoJiao(ByVal wucha As Single, ByRef XIANSHU As Integer, ByRef JiemianTX(,) As Single)
        '合并小于DJKZCC的线段
        Dim i, j, k, J1, i1, L0 As Integer
        Dim SL As Single, X1, Y1 As Single, TJ(2) As Integer, LSJ(2) As Integer
        Dim YN As Boolean
        On Error Resume Next
        ' Tolerances below 0.005 skip the routine. Otherwise it removes lines shorter than wucha
        ' and compacts the survivors into rows 1..XIANSHU: a chain of touching short lines becomes
        ' one line across it, and an isolated short line is dropped after its two neighbours are
        ' extended to their intersection.
        If wucha < 0.005 Then Exit Sub
        L0 = XIANSHU
100:    XIANSHU = 0 : ReDim adjugN(0 To L0)
        For k = 1 To L0
            If adjugN(k) = True Then GoTo 2
            SL = Distance2D(JiemianTX(k, 1), JiemianTX(k, 2), JiemianTX(k, 3), JiemianTX(k, 4))
            If SL < wucha Then
                For i = 0 To 2 Step 2
                    X1 = JiemianTX(k, 1 + i) : Y1 = JiemianTX(k, 2 + i)
                    adjugN(k) = True : i1 = 0
1:                  For J1 = 1 To L0
                        If adjugN(J1) = False Then
                            For j = 0 To 2 Step 2
                                If Math.Abs(JiemianTX(J1, 1 + j) - X1) < 0.005 And Math.Abs(JiemianTX(J1, 2 + j) - Y1) < 0.005 Then
                                    SL = Distance2D(JiemianTX(J1, 1), JiemianTX(J1, 2), JiemianTX(J1, 3), JiemianTX(J1, 4))
                                    If SL < wucha Then
                                        i1 = i1 + 1
                                        X1 = JiemianTX(J1, 3 - j) : Y1 = JiemianTX(J1, 4 - j)
                                        TJ(0) = J1 : LSJ(0) = j : adjugN(J1) = True
                                        GoTo 1
                                    End If
                                End If
                            Next j
                        End If
                    Next J1
                    ' When the chain holds more than a third of all lines the user is asked once:
                    ' Yes restores XIANSHU to the original count and returns, and No continues and
                    ' suppresses the question for the rest of this call.
                    If i1 > L0 / 3 And Not YN Then
                        i = MsgBox("导角控制尺寸(" & wucha & ")首位相接的短线数大于三分之一全截面线数，可能导致截面异常！请选择：本次不调整导角回到空间计算页面修改导角控制尺寸(Y),继续调整导角(N)！", MsgBoxStyle.YesNo, "桥梁参数有限元3D建模模块")
                        If i = MsgBoxResult.Yes Then XIANSHU = L0 : Exit Sub
                        If i = MsgBoxResult.No Then YN = True
                    End If
                    ' A found chain is written as one line from the end of k opposite the chain
                    ' start to the far end of the last short line linked.
                    If i1 > 0 Then
                        XIANSHU = XIANSHU + 1
                        JiemianTX(XIANSHU, 1) = JiemianTX(k, 3 - i) : JiemianTX(XIANSHU, 2) = JiemianTX(k, 4 - i)
                        JiemianTX(XIANSHU, 3) = JiemianTX(TJ(0), 3 - LSJ(0)) : JiemianTX(XIANSHU, 4) = JiemianTX(TJ(0), 4 - LSJ(0))
                        GoTo 2
                    End If
                Next i
                ' With no short neighbour at either end, TJ(0) and TJ(2) become the first other
                ' lines touching k's two ends. Their touching ends are then moved to the
                ' intersection of the two lines, which closes the outline without line k.
                For i = 0 To 2 Step 2
                    X1 = JiemianTX(k, 1 + i) : Y1 = JiemianTX(k, 2 + i)
                    For J1 = 1 To L0
                        If J1 <> k Then
                            For j = 0 To 2 Step 2
                                If Math.Abs(JiemianTX(J1, 1 + j) - X1) < 0.005 And Math.Abs(JiemianTX(J1, 2 + j) - Y1) < 0.005 Then
                                    TJ(i) = J1 : LSJ(i) = j : GoTo 3
                                End If
                            Next j
                        End If
                    Next J1
3:              Next i
                JiaoDian2Line(X1, Y1, JiemianTX(TJ(0), 1), JiemianTX(TJ(0), 2), JiemianTX(TJ(0), 3), JiemianTX(TJ(0), 4), JiemianTX(TJ(2), 1), JiemianTX(TJ(2), 2), JiemianTX(TJ(2), 3), JiemianTX(TJ(2), 4))
                '输出X1，Y1是APt的坐标
                JiemianTX(TJ(0), 1 + LSJ(0)) = X1 : JiemianTX(TJ(0), 2 + LSJ(0)) = Y1
                JiemianTX(TJ(2), 1 + LSJ(2)) = X1 : JiemianTX(TJ(2), 2 + LSJ(2)) = Y1
            Else
                ' Lines at least wucha long are copied unchanged to the next output row.
                adjugN(k) = True : XIANSHU = XIANSHU + 1
                For i = 1 To 4
                    JiemianTX(XIANSHU, i) = JiemianTX(k, i)
                Next i
            End If
2:      Next k
        Exit Sub
    End Sub
    Sub HeBingGongXian(ByVal wucha As Single, ByRef XIANSHU As Integer, ByRef JiemianTX(,) As Single)
        '合并所有共线的线段；XIANSHU是线数
        Dim k, i, j, k0, L0 As Integer, YN As Boolean
        Dim TJ(2, 2) As Integer, SJ(2) As Single
        On Error Resume Next
        '全线合并
        ReDim adjugN(0 To XIANSHU)
        For k = 1 To XIANSHU
            If adjugN(k) = True Then GoTo 1
            For i = 0 To 2 Step 2
                For k0 = k + 1 To XIANSHU
                    If adjugN(k0) = True Then GoTo 2
                    For j = 0 To 2 Step 2
                        If Math.Abs(JiemianTX(k0, 1 + j) - JiemianTX(k, 1 + i)) < wucha And Math.Abs(JiemianTX(k, 2 + i) - JiemianTX(k0, 2 + j)) < wucha Then
                            If Math.Abs(JiemianTX(k0, 3 - j) - JiemianTX(k, 3 - i)) < wucha And Math.Abs(JiemianTX(k, 4 - i) - JiemianTX(k0, 4 - j)) < wucha Then
                                adjugN(k) = True : adjugN(k0) = True
                            End If
                        End If
                    Next j
2:              Next k0
            Next i
1:      Next k
        L0 = XIANSHU : XIANSHU = 0
        For k = 1 To L0
            If adjugN(k) = False Then
                XIANSHU = XIANSHU + 1
                For i = 1 To 4 : JiemianTX(XIANSHU, i) = JiemianTX(k, i) : Next i
            End If
        Next k
        '部分合并
        L0 = XIANSHU : XIANSHU = 0 : YN = False : ReDim adjugN(0 To L0)
        For k = 1 To L0
            If adjugN(k) = True Then GoTo 5
            For i = 0 To 2 Step 2
                For k0 = k + 1 To L0
                    If adjugN(k0) = True Then GoTo 4
                    For j = 0 To 2 Step 2
                        If Math.Abs(JiemianTX(k0, 1 + j) - JiemianTX(k, 1 + i)) < wucha And Math.Abs(JiemianTX(k, 2 + i) - JiemianTX(k0, 2 + j)) < wucha Then
                            '共线判断
                            If GongXian3D1(wucha, JiemianTX(k, 3 - i), JiemianTX(k, 4 - i), JiemianTX(k, 1 + i), JiemianTX(k, 2 + i), JiemianTX(k0, 3 - j), JiemianTX(k0, 4 - j)) Then
                                adjugN(k) = True : adjugN(k0) = True
                                ' If k0's far end lies in k's bounding box, only k is kept via
                                ' label 100; if k's far end lies in k0's box, only k0 is kept.
                                ' Otherwise the far ends are joined, so (0,0)-(1,0) and
                                ' (1,0)-(3,0) become (0,0)-(3,0).
                                If (JiemianTX(k0, 3 - j) - JiemianTX(k, 1)) * (JiemianTX(k0, 3 - j) - JiemianTX(k, 3)) <= 0 And (JiemianTX(k0, 4 - j) - JiemianTX(k, 2)) * (JiemianTX(k0, 4 - j) - JiemianTX(k, 4)) <= 0 Then GoTo 100
                                If (JiemianTX(k, 3 - i) - JiemianTX(k0, 1)) * (JiemianTX(k, 3 - i) - JiemianTX(k0, 3)) <= 0 And (JiemianTX(k, 4 - i) - JiemianTX(k0, 2)) * (JiemianTX(k, 4 - i) - JiemianTX(k0, 4)) <= 0 Then
                                    XIANSHU = XIANSHU + 1 : JiemianTX(XIANSHU, 1) = JiemianTX(k0, 1) : JiemianTX(XIANSHU, 2) = JiemianTX(k0, 2) : JiemianTX(XIANSHU, 3) = JiemianTX(k0, 3) : JiemianTX(XIANSHU, 4) = JiemianTX(k0, 4) : GoTo 5
                                End If
                                XIANSHU = XIANSHU + 1 : JiemianTX(XIANSHU, 1) = JiemianTX(k, 3 - i) : JiemianTX(XIANSHU, 2) = JiemianTX(k, 4 - i)
                                JiemianTX(XIANSHU, 3) = JiemianTX(k0, 3 - j) : JiemianTX(XIANSHU, 4) = JiemianTX(k0, 4 - j) : YN = True : GoTo 5
                            End If
                        End If
                    Next j
4:              Next k0
            Next i
100:        XIANSHU = XIANSHU + 1
            For i = 1 To 4 : JiemianTX(XIANSHU, i) = JiemianTX(k, i) : Next i
5:      Next k
    End Sub
    Sub HeBingGongXian2(ByVal wucha As Single, ByRef XIANSHU As Integer, ByRef JiemianTX(,) As Single)
        '小于wucha的线段+共线的+端点相近的,合并
        Dim k, i, j, k0, L0, j0 As Integer, YN As Boolean
        Dim TJ(2, 2) As Integer, SL As Single, SJ(2) As Single
        On Error Resume Next
        '全线合并
5:      L0 = XIANSHU : XIANSHU = 0 : YN = False : ReDim adjugN(0 To L0)
        For k = 1 To L0
            If adjugN(k) = True Then GoTo 2
            For i = 0 To 2 Step 2
                For k0 = k + 1 To L0
                    If adjugN(k0) = True Then GoTo 4
                    For j = 0 To 2 Step 2
                        If Math.Abs(JiemianTX(k0, 1 + j) - JiemianTX(k, 1 + i)) < wucha And Math.Abs(JiemianTX(k, 2 + i) - JiemianTX(k0, 2 + j)) < wucha Then
                            If Math.Abs(JiemianTX(k0, 3 - j) - JiemianTX(k, 3 - i)) < wucha And Math.Abs(JiemianTX(k, 4 - i) - JiemianTX(k0, 4 - j)) < wucha Then
                                YN = True
                                adjugN(k0) = True : GoTo 100
                            ElseIf GongXian3D1(wucha, JiemianTX(k, 3 - i), JiemianTX(k, 4 - i), JiemianTX(k, 1 + i), JiemianTX(k, 2 + i), JiemianTX(k0, 3 - j), JiemianTX(k0, 4 - j)) Then
                                '共线判断
                                adjugN(k) = True : adjugN(k0) = True
                                If (JiemianTX(k0, 3 - j) - JiemianTX(k, 1)) * (JiemianTX(k0, 3 - j) - JiemianTX(k, 3)) <= 0 And (JiemianTX(k0, 4 - j) - JiemianTX(k, 2)) * (JiemianTX(k0, 4 - j) - JiemianTX(k, 4)) <= 0 Then GoTo 100
                                If (JiemianTX(k, 3 - i) - JiemianTX(k0, 1)) * (JiemianTX(k, 3 - i) - JiemianTX(k0, 3)) <= 0 And (JiemianTX(k, 4 - i) - JiemianTX(k0, 2)) * (JiemianTX(k, 4 - i) - JiemianTX(k0, 4)) <= 0 Then
                                    XIANSHU = XIANSHU + 1 : JiemianTX(XIANSHU, 1) = JiemianTX(k0, 1) : JiemianTX(XIANSHU, 2) = JiemianTX(k0, 2) : JiemianTX(XIANSHU, 3) = JiemianTX(k0, 3) : JiemianTX(XIANSHU, 4) = JiemianTX(k0, 4) : GoTo 2
                                End If
                                XIANSHU = XIANSHU + 1 : JiemianTX(XIANSHU, 1) = JiemianTX(k, 3 - i) : JiemianTX(XIANSHU, 2) = JiemianTX(k, 4 - i)
                                JiemianTX(XIANSHU, 3) = JiemianTX(k0, 3 - j) : JiemianTX(XIANSHU, 4) = JiemianTX(k0, 4 - j) : YN = True : GoTo 2
                            End If
                        End If
                    Next j
4:              Next k0
            Next i
100:        XIANSHU = XIANSHU + 1
            For i = 1 To 4 : JiemianTX(XIANSHU, i) = JiemianTX(k, i) : Next i
2:      Next k
        If YN Then GoTo 5
        '合并小于wucha的
        ReDim adjugN(0 To L0)
        L0 = XIANSHU : XIANSHU = 0
        For k = 1 To L0
            If adjugN(k) = True Then GoTo 150
            SL = Distance2D(JiemianTX(k, 1), JiemianTX(k, 2), JiemianTX(k, 3), JiemianTX(k, 4))
            ' A line shorter than wucha is removed once the shorter of up to two neighbours
            ' touching it has its touching end moved to the short line's other end. For example, a
            ' neighbour ending at (1,0) next to the short line (1,0)-(1,0.003) is stretched to
            ' (1,0.003).
            If SL < wucha Then
                j0 = 0 : SJ(1) = 0 : SJ(2) = 0
                For k0 = 1 To L0
                    If adjugN(k0) = False And k0 <> k Then
                        For i = 0 To 2 Step 2
                            For j = 0 To 2 Step 2
                                If Math.Abs(JiemianTX(k0, 1 + j) - JiemianTX(k, 1 + i)) < wucha And Math.Abs(JiemianTX(k, 2 + i) - JiemianTX(k0, 2 + j)) < wucha Then
                                    j0 = j0 + 1 : TJ(j0, 0) = k0 : TJ(j0, 1) = j : TJ(j0, 2) = i
                                    SJ(j0) = Distance2D(JiemianTX(k0, 1), JiemianTX(k0, 2), JiemianTX(k0, 3), JiemianTX(k0, 4))
                                    If j0 = 2 Then GoTo 200
                                End If
                            Next j
                        Next i
                    End If
                Next k0
200:            If j0 > 0 Then
                    ' The first neighbour is used when it is the shorter one or when it was the
                    ' only one found (j0 = 1).
                    If SJ(1) < SJ(2) Or j0 = 1 Then
                        k0 = TJ(1, 0) : j = TJ(1, 1) : i = TJ(1, 2)
                    Else
                        k0 = TJ(2, 0) : j = TJ(2, 1) : i = TJ(2, 2)
                    End If
                    JiemianTX(k0, 1 + j) = JiemianTX(k, 3 - i) : JiemianTX(k0, 2 + j) = JiemianTX(k, 4 - i)
                    adjugN(k) = True
                    GoTo 150
                End If
            End If
            XIANSHU = XIANSHU + 1
            For i = 1 To 4 : JiemianTX(XIANSHU, i) = JiemianTX(k, i) : Next i
150:    Next k
        '合并相近的
        For k = 1 To XIANSHU
            For k0 = k To XIANSHU
                For i = 0 To 2 Step 2
                    For j = 0 To 2 Step 2
                        If Math.Abs(JiemianTX(k0, 1 + j) - JiemianTX(k, 1 + i)) < wucha And Math.Abs(JiemianTX(k, 2 + i) - JiemianTX(k0, 2 + j)) < wucha Then
                            JiemianTX(k, 1 + i) = JiemianTX(k0, 1 + j) : JiemianTX(k, 2 + i) = JiemianTX(k0, 2 + j)
                        End If
                    Next j
                Next i
            Next k0
        Next k
    End Sub

    Function SectionWebZHEBAN(ByVal ij As Integer) As Boolean
        '生成SLDM2中的折板截面JiemianTX()这时单元的截面时是一个不等截面
        'ARTYPE=4时
        'SXZ(NE, 1) = 不考虑材料方向时在总体中所取最高位置上的腹板面积（应等于此处宽腹板），组合结构中仅为混凝土腹板面积
        Dim i, j, k4, k5 As Integer, W9, WW9 As Single
        On Error Resume Next
        SectionWebZHEBAN = False
        j = 0
        ' Works through the outline four lines at a time, in the side, side, cap, cap order that
        ' ZheBanLine writes with QMXLF = 1. The two sides are compared, or the caps when the
        ' sides' mid Y values differ by 0.001 or less. The higher line k4 is passed with its ends
        ' ordered by increasing X and slots 1/3, the lower line k5 with ends by decreasing X and
        ' slots 5/7, and JMK(ij) receives the plate count.
        For i = 1 To XIANSHU Step 4
            j = j + 1
            W9 = 0.5 * (JiemianTX(i, 2) + JiemianTX(i, 4))
            WW9 = 0.5 * (JiemianTX(i + 1, 2) + JiemianTX(i + 1, 4))
            If Math.Abs(W9 - WW9) > 0.001 Then
                If W9 > WW9 Then
                    k4 = i : k5 = i + 1
                Else
                    k4 = i + 1 : k5 = i
                End If
            Else
                W9 = 0.5 * (JiemianTX(i + 2, 2) + JiemianTX(i + 2, 4))
                WW9 = 0.5 * (JiemianTX(i + 3, 2) + JiemianTX(i + 3, 4))
                If W9 > WW9 Then
                    k4 = i + 2 : k5 = i + 3
                Else
                    k4 = i + 3 : k5 = i + 2
                End If
            End If
            If JiemianTX(k4, 1) < JiemianTX(k4, 3) Then SXZB_JiemianTX(ij, j, 1, 3, k4, 1, 3) Else SXZB_JiemianTX(ij, j, 1, 3, k4, 3, 1)
            If JiemianTX(k5, 1) > JiemianTX(k5, 3) Then SXZB_JiemianTX(ij, j, 5, 7, k5, 1, 3) Else SXZB_JiemianTX(ij, j, 5, 7, k5, 3, 1)
        Next i
        JMK(ij) = j : SectionWebZHEBAN = True
    End Function
    Function JIEMIANGAO() As Single
        '共用.截面的高度
        Dim i, j As Integer, Y9, YY9 As Single
        ' Fewer than two lines give a height of 0.
        If XIANSHU < 2 Then JIEMIANGAO = 0 : Exit Function
        Y9 = -100000000 : YY9 = 100000000
        For i = 1 To XIANSHU
            For j = 2 To 4 Step 2
                If Y9 < JiemianTX(i, j) Then Y9 = JiemianTX(i, j)
                If YY9 > JiemianTX(i, j) Then YY9 = JiemianTX(i, j)
            Next j
        Next i
        ' Measures from the lowest Y to a top level. The first line that touches the highest Y and
        ' is wider than it is tall lowers the top to its other end when that end is lower. For
        ' example, a lowest Y of −2 and a top line (0,0)-(2,−0.1) give 1.9.
        For i = 1 To XIANSHU
            For j = 2 To 4 Step 2
                If Math.Abs(Y9 - JiemianTX(i, j)) < 0.005 And Math.Abs(JiemianTX(i, 1) - JiemianTX(i, 3)) > Math.Abs(JiemianTX(i, 2) - JiemianTX(i, 4)) Then
                    If Y9 > JiemianTX(i, 6 - j) Then Y9 = JiemianTX(i, 6 - j)
                    GoTo 1
                End If
            Next j
        Next i
1:      JIEMIANGAO = Y9 - YY9
    End Function

    Public Sub AddJiemianTX(ByVal k1 As Integer, ByVal k2 As Integer, ByRef XIANSHU As Integer, ByRef JiemianTX(,) As Single)
        '把在K1,K2交叉的端点插入到对方线上
        Dim k As Integer
        ' Lines whose second-end Y values are within 0.005 are left alone. Otherwise, after the
        ' swap, k1 is the line whose end is lower: it is cut at the height of k2's end, the lower
        ' part is appended as a new line, and k1 ends at the cut. For example, k1 (0,0)-(0,−2) and
        ' k2 (1,0)-(1,−1) give k1 (0,0)-(0,−1) plus (0,−1)-(0,−2). A spare row is needed.
        If Math.Abs(JiemianTX(k1, 4) - JiemianTX(k2, 4)) < 0.005 Then Exit Sub
        XIANSHU = XIANSHU + 1
        If JiemianTX(k1, 4) > JiemianTX(k2, 4) Then
            k = k1 : k1 = k2 : k2 = k
        End If
        JiemianTX(XIANSHU, 3) = JiemianTX(k1, 3) : JiemianTX(XIANSHU, 4) = JiemianTX(k1, 4)
        JiemianTX(XIANSHU, 1) = JiemianTX(k1, 1) + (JiemianTX(k1, 3) - JiemianTX(k1, 1)) * (JiemianTX(k2, 4) - JiemianTX(k1, 2)) / (JiemianTX(k1, 4) - JiemianTX(k1, 2))
        JiemianTX(XIANSHU, 2) = JiemianTX(k2, 4)
        JiemianTX(k1, 3) = JiemianTX(XIANSHU, 1) : JiemianTX(k1, 4) = JiemianTX(XIANSHU, 2)
    End Sub
    Public Sub ChangeJiemianTX(ByVal k As Integer, ByVal JiemianTX(,) As Single)
        '调整每条线，使之从上到下.
        If Not (JiemianTX(k, 2) > JiemianTX(k, 4) - 0.005) Then ExChangeJiemianTX(k, JiemianTX)
    End Sub
    Public Sub ExChangeJiemianTX(ByVal k As Integer, ByVal JiemianTX(,) As Single)
        Dim X1, Y1 As Single
        ' Swaps the two endpoints of line k in place; ByVal still shares the same array.
        X1 = JiemianTX(k, 3) : Y1 = JiemianTX(k, 4)
        JiemianTX(k, 3) = JiemianTX(k, 1) : JiemianTX(k, 4) = JiemianTX(k, 2)
        JiemianTX(k, 1) = X1 : JiemianTX(k, 2) = Y1

    End Sub
    Public Sub ExChangeJiemianTX_No(ByVal j As Integer, ByVal k As Integer, ByVal JiemianTX(,) As Single)
        '把第K条线与第J条交换。
        Dim i As Integer, Li As Single
        ' Only columns 1..4 are exchanged; column 0 of both rows stays as it was.
        For i = 1 To 4
            Li = JiemianTX(k, i) : JiemianTX(k, i) = JiemianTX(j, i) : JiemianTX(j, i) = Li
        Next i
    End Sub
    Public Sub JiemianTX_TICHUJJLHB(ByRef k As Integer, ByRef JiemianTX(,) As Single)
        '提取中面的控制点坐标
        Dim KC(,) As Single, i, j, k1 As Integer, L0, b0 As Single
        ' Acts only on folded-plate outlines (ZBJIEMIANYN); otherwise k and JiemianTX are left
        ' unchanged. Every group of four lines gives the average of its first two, the centre line
        ' between a plate's two sides.
        ReDim KC(k / 4, 4)
        If ZBJIEMIANYN Then
            k1 = 0
            For i = 1 To k Step 4
                k1 = k1 + 1
                For j = 1 To 4
                    KC(k1, j) = 0.5 * (JiemianTX(i, j) + JiemianTX(i + 1, j))
                Next j
            Next i
            ' The centre lines are merged with a 0.02 tolerance, and only those longer than the
            ' smaller of SHITIDYCC and 0.3 are written back, with k set to their count; for
            ' example, SHITIDYCC = 0.5 keeps lines longer than 0.3.
            HeBingGongXian(0.02, k1, KC)
            If SHITIDYCC < 0.3 Then L0 = SHITIDYCC Else L0 = 0.3
            k = 0
            For i = 1 To k1
                b0 = Distance2D(KC(i, 1), KC(i, 2), KC(i, 3), KC(i, 4))
                If b0 > L0 Then
                    k = k + 1
                    For j = 1 To 4
                        JiemianTX(k, j) = KC(i, j)
                    Next j
                End If
            Next i
        End If
    End Sub

End Module
