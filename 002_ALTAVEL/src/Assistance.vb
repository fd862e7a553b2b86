' Shared state for a bridge load-test analysis tool, plus the code that loads a finite-element
' text output into the 3D model held in curElement. Initialhcl must run first, because curElement
' stays Nothing until it does. After that, ReadEleandNodeinfor_JFDJ reads the file named by
' outfilename in three separate passes (nodes, element groups, elements). ReadEleandNodeinfor_OS
' instead passes one open reader from the node reader on to the element reader. The remaining
' routines convert test-content and test-position labels to and from numeric codes, spread
' rectangular load regions over grid cells, pull measurement-point results for one load case and
' build node-index lists from the JEOR and SXZ tables.
Imports System.IO
Imports System.Text
Imports Geometry
Imports openglFramework


Partial Module Assistance
    Public SYMD As Integer
    Public QX As Integer
    Public SJHZZ(,) As Single
    Public SYHZ() As Single
    Public SJHZZR(,) As String
    Public SJHZLXS As Integer
    Public SYMDB As String
    Public QXB As String
    Public tiao As Boolean
    Public kzjmshow As Boolean
    Public Gefs As Boolean
    Public HZ_Show As Boolean
    Public kzjmhao As Integer

    '混凝土梁开裂计算共用变量
    Public QCC As Single
    Public HZXL As Single
    Public HHZXL(,) As Single
    Public GKCD() As Integer        '工况长度  
    Public HZGKZSB As Integer
    Public HZGKFS() As String     '#HZ  2013-8-21
    Public HZGKXXSB() As String
    Public HZGKFSB() As String
    Public JBHZZS() As Integer    '#HZ  2013-8-21
    ''' <summary>
    ''' Indexed (region, field, load case). JBTOJZL reads field 0 as the value to spread over the
    ''' region. It reads fields 1–2 and 3–4 as the two ends of the grid range on the x and y axes,
    ''' in either order.
    ''' </summary>
    Public JBHZXXD(,,) As Single  '#HZ 2013-8-21
    Public JTPSTRB3(,) As String
    Public JTSTB(,) As Integer

    ''' <summary>
    ''' Indexed by load case. GETCSNR sets an entry to 1 for 正弯矩 and 2 for 负弯矩, and RECSNR reads it
    ''' back. The array must be dimensioned before either is called.
    ''' </summary>
    Public ZF() As Integer
    Public ZFB() As String
    Public QCLXZSB As Integer
    Public QCLXIB() As Integer
    Public QCLXDB(,) As Single
    Public QCLS() As Integer        '混凝土梁离散总数

    Public Huatubili As Single        '控制结果比例
    Public CCBZTU, CCBZTU1, CCBZTU2, CCBZTU3 As Boolean    '结果曲线标注标记
    Public CDLXTU As Integer     '结果曲线图存储序号
    Public ZYK As Single        '左右控空白范围
    ''' <summary>
    ''' Indexed (virtual beam, field, load case), as filled by JBTOJZL. Fields 0 and 1 are the
    ''' cell's grid x and y, field 2 is always 0 and field 3 is the cell's share of the region
    ''' value.
    ''' </summary>
    Public JZZLXXD00(,,) As Single
    Public JZZLS00() As Integer
    Public JZZLXXI00(,) As Integer       '加载状态下虚拟梁信息

    Public QQSJHZ(,,,) As Single
    Public XLBZ() As Single   '曲线标注
    Public XLBZ1() As Single   '曲线标注

    Public qc As Integer   '校验系数中的权重设定
    Public FQXZZ As List(Of Integer)
    Public XJDYH As List(Of Integer)
    Public DQDANYUAN As Integer
    Public DQJD As Integer
    Public QQYXX_X(,,) As Single      '曲线区域绘制
    Public QQYXX_Y(,,) As Single      '曲线区域绘制

    ''' <summary>
    ''' Created empty by Initialhcl. Every reader below adds nodes, groups and elements to it, so
    ''' calling a reader before Initialhcl fails on a Nothing reference.
    ''' </summary>
    Public curElement As Bridge3DShow
    Public stressState As ExportData
    Public pt() As Point3D
    Dim DIS() As Integer, STR() As Integer, MODL() As Integer, BUCK() As Integer
    ''' <summary>
    ''' Filled by ElementReadOUTfile with truss sequence numbers. A truss goes into ZC when the
    ''' fourth value of its section row exceeds 1e10, and into DG otherwise.
    ''' </summary>
    Dim ZC, DG As List(Of Integer)
    Public Dirt() As Vector
    Dim setnodestr As ArrayList
    Dim SRData_JFDJ, SRData_OS As Dictionary(Of Integer, Boolean)   '输入流的dictionary

    Public JFZS As Integer '节点数
    Public MTZS As Integer  '每种工况下的模态数
    Public QQZS As Integer '屈曲模态数
    Public GKZS, ANTYPE As Integer   '工况总数
    Public ST(2) As Integer    '存储完成的位移 应力 模态信息
    Public MTPL() As Single  '模态频率
    Public Pomhzg, Pomg, CDBZTG As Single
    Public cddmss As Integer  '测点 单元 动力时程的一个工况的时间数
    Public Isshowshell As Boolean
    Public IsreadDis, IsreadStress, IsreadModal, IsreadBuck, Isaddzz As Boolean
    Public Filetype As Integer  'LIst框的元素来自哪种计算软件
    Public IsReadsucc As Boolean
    Public Time As String
    Public Showtype As Integer
    Public loadform As Integer  '选择哪种加载方式  0 应变 1 加载子程度 2 IDA 3 手动加载（加载位移）  4手动加载（加载荷载） 5DDA1   6DDA2
    Public HZBG As Boolean
    Public YuLinfor As YuLaninfor

    ''' <summary>
    ''' Returns a category code: both moment labels give 0, shear gives 1, axial force and support
    ''' reaction both give 2, deflection gives 3 and horizontal displacement gives 4. Any other
    ''' label gives -1. For the moment labels the sign is stored in ZF(b), with b converted
    ''' implicitly to an index. For example, ("负弯矩", "3") returns 0 and sets ZF(3) = 2. If ZF is
    ''' unallocated or b is not a valid index, the Catch shows a message naming the load case and
    ''' the function still returns 0.
    ''' </summary>
    Public Function GETCSNR(ByVal a As String, ByVal b As String) As Integer
        Try
            Select Case a
                Case "正弯矩"
                    GETCSNR = 0
                    ZF(b) = 1
                Case "负弯矩"
                    GETCSNR = 0
                    ZF(b) = 2
                Case "剪力"
                    GETCSNR = 1
                Case "轴力"
                    GETCSNR = 2
                Case "支反力"
                    GETCSNR = 2
                Case "挠度"
                    GETCSNR = 3
                Case "水平位移"
                    GETCSNR = 4
                Case Else
                    GETCSNR = -1
            End Select
        Catch ex As Exception
            MsgBox("工况" & b & "测试内容有误！", MsgBoxStyle.OkOnly, "桥梁荷载试验分析系统——BLT")
        End Try
    End Function

    ''' <summary>
    ''' Maps the four position labels to 0–3; any other text returns -1.
    ''' </summary>
    Public Function GETCSBW(ByVal a As String) As Integer
        Select Case a
            Case "桥面系"
                GETCSBW = 0
            Case "非桥面系"
                GETCSBW = 1
            Case "拉索"
                GETCSBW = 2
            Case "支撑杆件"
                GETCSBW = 3
            Case Else
                GETCSBW = -1
        End Select
    End Function

    ''' <summary>
    ''' Inverse of GETCSBW. Codes outside 0–3, including -1, come back as 桥面系 rather than raising an
    ''' error.
    ''' </summary>
    Public Function RECSBW(ByVal a As Integer) As String
        Select Case a
            Case 0
                RECSBW = "桥面系"
            Case 1
                RECSBW = "非桥面系"
            Case 2
                RECSBW = "拉索"
            Case 3
                RECSBW = "支撑杆件"
            Case Else
                RECSBW = "桥面系"
        End Select
    End Function
    '测试内容代号返回
    Public Function RECSNR(ByVal a As Integer, ByVal i As Integer) As String
        ' Inverse of GETCSNR. For code 0 the label depends on ZF(i): only 1 gives 正弯矩, so 2 or an
        ' unset 0 gives 负弯矩. Code 2 always maps back to 轴力, even when GETCSNR produced it from
        ' 支反力. An unknown code returns an empty string after a message box.
        Select Case a
            Case 0
                If ZF(i) = 1 Then
                    RECSNR = "正弯矩"
                Else
                    RECSNR = "负弯矩"
                End If
            Case 1
                RECSNR = "剪力"
            Case 2
                RECSNR = "轴力"
            Case 3
                RECSNR = "挠度"
            Case 4
                RECSNR = "水平位移"
            Case Else
                RECSNR = ""
                MsgBox("输入数据有误！", MsgBoxStyle.OkOnly, "桥梁荷载试验分析系统——BLT")
        End Select
    End Function


    '将基本荷载工况转化到加载梁上 2011年12月26日
    Public Sub JBTOJZL()
        Dim t0, t1, t3, HZ, i As Integer     '循环计数变量
        Dim dx, dy As Single         '虚拟梁单元长度和截面面积
        ' ReDim discards earlier results and leaves room for at most 500 cells per load case. If a
        ' case's regions add up to more cells than that, the loop raises an index-out-of-range
        ' error.
        ReDim JZZLXXI00(500, HZGKZS)             '加载状态下的虚拟梁信息
        ReDim JZZLS00(HZGKZS)                            '加载级数数组
        ReDim JZZLXXD00(500, 4, HZGKZS)
        For HZ = 1 To HZGKZS
            i = 0   '计数器（虚拟梁计数）
            JZZLS00(HZ) = 0
            For t3 = 1 To JBHZZS(HZ)
                '计算虚拟梁的截面积
                dx = Math.Abs(JBHZXXD(t3, 1, HZ) - JBHZXXD(t3, 2, HZ))
                dy = Math.Abs(JBHZXXD(t3, 3, HZ) - JBHZXXD(t3, 4, HZ))
                ' Cell count of the region is (dx+1)·(dy+1), with CInt rounding non-integer spans.
                ' For example, x from 2 to 4 and y from 1 to 1 gives dx = 2 and dy = 0, which is 3
                ' cells.
                JZZLS00(HZ) = JZZLS00(HZ) + CInt(dx + 1) * CInt(dy + 1)
                For t0 = 1 To CInt(dx) + 1
                    For t1 = 1 To CInt(dy) + 1
                        i = i + 1
                        ' Starting from the smaller end makes cell coordinates rise by one per
                        ' step, whichever order the two ends were entered in.
                        If JBHZXXD(t3, 1, HZ) <= JBHZXXD(t3, 2, HZ) Then
                            JZZLXXD00(i, 0, HZ) = JBHZXXD(t3, 1, HZ) + t0 - 1
                        Else
                            JZZLXXD00(i, 0, HZ) = JBHZXXD(t3, 2, HZ) + t0 - 1
                        End If
                        If JBHZXXD(t3, 3, HZ) <= JBHZXXD(t3, 4, HZ) Then
                            JZZLXXD00(i, 1, HZ) = JBHZXXD(t3, 3, HZ) + t1 - 1
                        Else
                            JZZLXXD00(i, 1, HZ) = JBHZXXD(t3, 4, HZ) + t1 - 1
                        End If
                        JZZLXXD00(i, 2, HZ) = 0
                        ' Each cell gets value·dx·dy divided by the cell count, so the cells of a
                        ' region sum to value·dx·dy. For example, value 6 with dx = 2 and dy = 1
                        ' gives 6·2/6 = 2 per cell over 6 cells. A region with zero span on either
                        ' axis gets 0 in every cell.
                        JZZLXXD00(i, 3, HZ) = JBHZXXD(t3, 0, HZ) * dx * dy / (CInt(dx + 1) * CInt(dy + 1))
                        JZZLXXI00(i, HZ) = 3
                    Next
                Next
            Next
        Next
    End Sub

    ''' <summary>
    ''' k = 1 is the self-weight case and processes every measurement point. For k &gt; 1, only
    ''' points whose CedianXXG equals k − 1 are processed. The counter a numbers points within the
    ''' case for the error messages.
    ''' </summary>
    Public Sub CDJS(ByVal k As Integer)
        Dim i, a As Integer
        Dim c1 As Single
        On Error GoTo L0
        For i = 1 To CDZS
            If k = 1 Or CedianXXG(i) = k - 1 Then
                a = a + 1
                ' A False result only beeps and shows a message. Processing continues, and
                ' whatever is in c1 is still converted and stored.
                If curElement.SectionGetPoint(k, Dirt(i), pt(i), CedianXXI(i), c1) = False Then
                    Beep()
                    If k = 1 Then
                        MsgBox("自重荷载作用下的" & a & " 号测点位移/应力提取错误!请检查测点布置是否正确？", MsgBoxStyle.OkOnly, "结果查询模块")
                    Else
                        MsgBox("工况 " & k - 1 & "的" & a & " 号测点位移/应力提取错误!请检查测点布置是否正确？", MsgBoxStyle.OkOnly, "结果查询模块")
                    End If
                End If

                ' Type 1 values are divided by 1000 and all other types multiplied by 1000. For
                ' example, 2.5 with type 1 becomes 0.0025.
                If CedianXXI(i) = 1 Then c1 = c1 / 1000 Else c1 = c1 * 1000
                CedianRes(i) = c1
            End If
        Next i
        Exit Sub
' Any runtime error in the loop, such as Dirt, pt or CedianRes being smaller than CDZS, ends here
' with one message, and later points are skipped.
L0:     MsgBox("测点结果提取有误!", MsgBoxStyle.OkOnly, "结果查询模块")
    End Sub
    ''' <summary>
    ''' Both lists are rebuilt from scratch on each call. XJDYH gets the row JED+i2 once for every
    ''' one of the first JED rows whose JEOR column 1 equals that row's column 1, so it can hold
    ''' repeats.
    ''' </summary>
    Public Sub CalKJJD()
        XJDYH = New List(Of Integer)()
        Dim i1, i2 As Integer
        For i1 = 1 To JED
            For i2 = 1 To FJED
                If JEOR(i1, 1) = JEOR(JED + i2, 1) Then
                    XJDYH.Add(JED + i2)
                End If
            Next
        Next
        '支承节点组编号
        FQXZZ = New List(Of Integer)()
        For i1 = 1 To FJED
            For i2 = 1 To JLB
                ' A row from JED+1 to JED+FJED is added when the midpoint of its SXZ columns 7 and
                ' 8 matches column 3 of a row after JE0, and the midpoint of columns 5 and 6
                ' matches column 1, both within 0.001. For example, columns 5 and 6 of 2 and 4
                ' give 3, which matches 3.0005.
                If Math.Abs((SXZ(JED + i1, 7) + SXZ(JED + i1, 8)) / 2 - SXZ(JE0 + i2, 3)) < 0.001 And Math.Abs((SXZ(JED + i1, 5) + SXZ(JED + i1, 6)) / 2 - SXZ(JE0 + i2, 1)) < 0.001 Then
                    FQXZZ.Add(JED + i1)
                End If
            Next
        Next
    End Sub


    ''' <summary>
    ''' Replaces any loaded model with an empty one and sets the success flags. It has to run before
    ''' either ReadEleandNodeinfor function.
    ''' </summary>
    Public Sub Initialhcl()
        curElement = New Bridge3DShow()
        Isaddzz = True
        IsReadsucc = True
        SRData_JFDJ = New Dictionary(Of Integer, Boolean)()
        SRData_OS = New Dictionary(Of Integer, Boolean)()
        setnodestr = New ArrayList()
    End Sub

#Region "读取结点和单元的信息 提取模型 节点坐标信息"

    ''' <summary>
    ''' The same reader is shared: ReadNodePos_new stops inside the file and ReadElement_new
    ''' continues from that position. The result of ReadNodePos_new is not checked, so this function
    ''' returns True once both calls return without throwing.
    ''' </summary>
    Public Function ReadEleandNodeinfor_OS() As Boolean
        Dim filepath = outfilename, IsReadEle As Boolean = False
        ' Result arrays are resized here from HZGKZS, MTZS and QQZS, so those counts must already
        ' be set.
        ReDim DIS(HZGKZS), STR(HZGKZS), MODL(MTZS), BUCK(QQZS)
        Dim din As StreamReader
        stressState = New ExportData()
        curElement.AddSolidSerie(1, "group 1")
        din = New StreamReader(filepath, Encoding.Default) '判断文件编码，防止乱码
        ReadNodePos_new(din)
        ReadElement_new(din)
        If curElement.Shelllist.Count > 0 Then
            Isshowshell = True
        Else
            Isshowshell = False
        End If
        IsReadEle = True
        Return IsReadEle
    End Function
    ''' <summary>
    ''' Each pass reopens the file from the start. The passes run nodes, groups, then elements, and
    ''' the first one that returns False ends the load with False.
    ''' </summary>
    Public Function ReadEleandNodeinfor_JFDJ() As Boolean
        Dim filepath = outfilename, IsReadEle As Boolean = False
        stressState = New ExportData()
        ReDim DIS(GKZS), STR(GKZS), MODL(MTZS), BUCK(QQZS)
        If Not NodesReadOUTFile(filepath) Then Return IsReadEle
        If Not ReadSolidserie(filepath) Then Return IsReadEle
        If Not ElementReadOUTfile(filepath) Then Return IsReadEle
        If curElement.Shelllist.Count > 0 Then
            Isshowshell = True
        Else
            Isshowshell = False
        End If
        IsReadEle = True
        Return IsReadEle
    End Function

    ''' <summary>
    ''' Scans lines until the generated-node block has been read. Any runtime error, such as a
    ''' missing field in a split line, jumps to L0, which returns the unassigned function value
    ''' False.
    ''' </summary>
    Private Function NodesReadOUTFile(ByVal Spath As String) As Boolean
        Dim FSR As New StreamReader(Spath, Encoding.Default) '判断文件编码，防止乱码
        On Error GoTo L0
        Dim startArith, jdh As Integer, NodePosition As Point3D, KSBZ As Boolean = False
        Dim StrSplit() As String, spr() As String
        Dim TXTlines, temp As String
        Do
            TXTlines = FSR.ReadLine
            TXTlines = proString(TXTlines)
            If TXTlines.Contains("计算日期") Then
                spr = Split(TXTlines, " ")
                ' Date and time lines are rebuilt from split tokens 2 to 4, joined by "-" and ":"
                ' respectively, into the shared Time string.
                Time = spr(2) & "-" & spr(3) & "-" & spr(4)
            End If
            If TXTlines.Contains("计算时间") Then
                spr = Split(TXTlines, " ")
                Time = Time & " " & spr(2) & ":" & spr(3) & ":" & spr(4)
            End If
            If TXTlines.Contains("NUMBER OF NODAL POINTS") Then
                startArith = kNstr(TXTlines, "=") + 1
                ' The node count is taken from the nine characters after the "=".
                JDZS = CInt(Mid(TXTlines, startArith, 9))
            End If
            If Not TXTlines Is Nothing And TXTlines.Contains("GENERATED NODAL DATA") Then
                Do
                    temp = FSR.ReadLine
                    temp = proString(temp)
                    ' A line containing EQUATION NUMBERS ends the node block. Rows are stored only
                    ' after a line containing NODE has been seen, and that header line itself is
                    ' skipped.
                    If temp.Contains("EQUATION NUMBERS") Then Exit Do
                    If temp.Contains("NODE") Then
                        KSBZ = True
                        temp = FSR.ReadLine
                        temp = proString(temp)
                    End If
                    If KSBZ And temp <> "" Then
                        StrSplit = Split(temp, " ")
                        jdh = Convert.ToInt32(StrSplit(0))
                        ' Token 0 is the node number and tokens 14–16 are its x, y and z
                        ' coordinates.
                        NodePosition = New Point3D(Convert.ToSingle(StrSplit(14)), (Convert.ToSingle(StrSplit(15))), (Convert.ToSingle(StrSplit(16))))
                        curElement.AddNodeValue(jdh, NodePosition)

                    End If
                Loop
            End If
        Loop Until TXTlines.Contains("GENERATED NODAL DATA")
        FSR.Close()
        Return True
L0:     Beep()
        PROSTOP()
        MsgBox("节点坐标信息读取有误！", MsgBoxStyle.OkOnly, "结果查询模块")
        IsReadsucc = False
        FSR.Close()
        Return NodesReadOUTFile
    End Function

    ''' <summary>
    ''' Reads lines without proString, so the group heading must match its exact spacing. Each group
    ''' heading registers a group numbered by the nine characters after "=".
    ''' </summary>
    Private Function ReadSolidserie(ByVal Spath As String) As Boolean
        Dim SR As New StreamReader(Spath, Encoding.Default)
        On Error GoTo L0
        Dim startArith, i As Integer, TXTlines As String
        Do
            TXTlines = SR.ReadLine
            If Not TXTlines Is Nothing AndAlso TXTlines.Contains("E L E M E N T   G R O U P ........................... =") Then
                startArith = kNstr(TXTlines, "=") + 1
                i = CInt(Mid(TXTlines, startArith, 9))
                Call curElement.AddSolidSerie(i, "单元组  " & i.ToString)
            End If
            ' Reaching the end of the file without this marker makes Contains run on Nothing. The
            ' resulting error goes to L0, which returns False.
            If TXTlines.Contains("* E N D   O F   D A T A   P R I N T *") Then Exit Do
        Loop Until TXTlines Is Nothing
        SR.Close()
        Return True
L0:     Beep()
        PROSTOP()
        MsgBox("单元组信息有误！", MsgBoxStyle.OkOnly, "结果查询模块")
        SR.Close()
        Return ReadSolidserie
    End Function

    ''' <summary>
    ''' Each ELEMENT DEFINITION block increments t, so elements are attached to groups by the order
    ''' of the blocks. The element counters are not reset between blocks, so numbering is continuous
    ''' across groups. Any conversion error, missing dictionary key or duplicate section number
    ''' jumps to L0 and returns False.
    ''' </summary>
    Private Function ElementReadOUTfile(ByVal Spath As String) As Boolean

        Dim SR As New StreamReader(Spath, Encoding.Default) '判断文件编码，防止乱码
        Dim TXTlines, line_text, StrSplit(), strtemp As String
        Dim t, startArith, shellTyepe As Integer, KSBZ2, KSBZ As Boolean
        Dim shellnum, Trussnum, Beamnum, Solidnum As Integer, setTemp As List(Of String), SetDic As Dictionary(Of Integer, List(Of String))

        ZC = New List(Of Integer)()
        DG = New List(Of Integer)()
        On Error GoTo L0
        Do
            line_text = SR.ReadLine()
            line_text = proString(line_text)
            'load element group
            If (Not line_text Is Nothing) AndAlso line_text = "E L E M E N T D E F I N I T I O N " Then
                KSBZ2 = False : KSBZ = False
                Dim DYShell As Boolean, DYBeam As Boolean
                DYShell = False : DYBeam = False
                Dim lintemp As List(Of String)
                Dim linecount As Integer = 0
                Dim Shellsectiontemp As New Dictionary(Of Integer, Single), ZCRTemp As New Dictionary(Of Integer, Single)
                SetDic = New Dictionary(Of Integer, List(Of String))
                t = t + 1  '          对element对象进行循环
                Do
                    TXTlines = SR.ReadLine

                    TXTlines = proString(TXTlines)
                    ' A SET AREA DEN E header starts the section table used by trusses. A header
                    ' containing TYPE R-INERTIA... starts the beam property table. ELEMENT
                    ' INFORMATION ends both tables and starts line counting.
                    If TXTlines = "SET AREA DEN E " Then
                        DYShell = True
                    End If
                    If TXTlines.Contains("TYPE R-INERTIA S-INERTIA T-INERTIA") Then
                        DYBeam = True
                    End If
                    If TXTlines = "E L E M E N T I N F O R M A T I O N " Then
                        KSBZ = True
                        DYShell = False : DYBeam = False
                    End If
                    If DYShell And TXTlines <> "" And (TXTlines <> "SET AREA DEN E ") Then
                        Do While DYShell And TXTlines <> "" And TXTlines <> "SET AREA DEN E "
                            Dim tempstrSp = Split(TXTlines, " ")
                            ' Area is turned into the diameter of a circle with equal area, capped
                            ' at 0.1. For example, area 0.005 gives √(0.02/π) ≈ 0.0798, while area
                            ' 0.02 gives ≈ 0.1596, which is capped to 0.1.
                            Dim STTemp As Single = (System.Math.Sqrt(CSng(tempstrSp(1)) * 4 / 3.1415926))
                            If STTemp > 0.1 Then
                                STTemp = 0.1
                            End If
                            Shellsectiontemp.Add(tempstrSp(0), STTemp)
                            ZCRTemp.Add(tempstrSp(0), CSng(tempstrSp(3)))
                            TXTlines = SR.ReadLine
                            TXTlines = proString(TXTlines)
                        Loop
                    End If
                    If DYBeam And TXTlines <> "" And (Not TXTlines.Contains("TYPE R-INERTIA S-INERTIA T-INERTIA")) Then
                        Do While DYBeam And TXTlines <> "" And (Not TXTlines.Contains("TYPE R-INERTIA S-INERTIA T-INERTIA"))
                            Dim tempstrSp2 = Split(TXTlines, " ")
                            lintemp = New List(Of String)
                            lintemp.Add(tempstrSp2(1))
                            lintemp.Add(tempstrSp2(2))
                            lintemp.Add(tempstrSp2(3))
                            lintemp.Add(tempstrSp2(4))
                            ' Each beam set number keeps tokens 1–4 of its row as strings. AddBeam
                            ' later converts them with CDbl.
                            SetDic.Add(tempstrSp2(0), lintemp)
                            TXTlines = SR.ReadLine
                            TXTlines = proString(TXTlines)
                        Loop
                    End If
                    If KSBZ Then
                        linecount = linecount + 1
                        ' Data rows start on the 7th line after ELEMENT INFORMATION, or on the 9th
                        ' if the 7th is blank. The first data row clears KSBZ, which stops the
                        ' counting.
                        If linecount = 9 Or linecount = 7 Then
                            KSBZ2 = True
                        End If
                    End If
                    If TXTlines.Contains("ELEMENT TYPE") And Not TXTlines.Contains("ELEMENT TYPE CODE") Then
                        strtemp = TXTlines
                        StrSplit = Split(strtemp, " ")
                        startArith = StrSplit.Length - 2
                        ' The element type code is the second-to-last token of the ELEMENT TYPE
                        ' line. It applies to every following row until the next such line.
                        shellTyepe = CInt(StrSplit(startArith))
                    End If
                    If TXTlines.Contains("E L E M E N T G R O U P") Or TXTlines.Contains("TOTAL SYSTEM DATA") Then
                        KSBZ2 = False
                        ' Setting TXTlines to Nothing ends the inner loop at the next group
                        ' heading or the system totals.
                        TXTlines = Nothing
                    End If
                    If Not TXTlines Is Nothing AndAlso (KSBZ2 <> False And TXTlines <> "") Then
                        strtemp = TXTlines
                        KSBZ = False
                        StrSplit = Split(strtemp, " ")
                        ' The token count picks the column layout: lengths 20, 15, 13 and 14 use
                        ' one set of offsets, and lengths 12, 11 and 19 use columns shifted left
                        ' by one for trusses and solids. Rows of any other length are ignored.
                        If StrSplit.Length = 20 Or StrSplit.Length = 15 Or StrSplit.Length = 13 Or StrSplit.Length = 14 Then
                            '实体单元判断
                            If shellTyepe = 3 Then
                                '调用实体成员
                                Solidnum = Solidnum + 1
                                curElement.AddSolid(t, Solidnum, CInt(StrSplit(11)), CInt(StrSplit(12)), CInt(StrSplit(13)), CInt(StrSplit(14)), CInt(StrSplit(15)), CInt(StrSplit(16)), CInt(StrSplit(17)), CInt(StrSplit(18)))

                            ElseIf shellTyepe = 1 Then
                                '调用桁架成员
                                Trussnum = Trussnum + 1
                                curElement.AddTruss(t, Trussnum, CInt(StrSplit(12)), CInt(StrSplit(13)), Shellsectiontemp(CInt(StrSplit(4))), ZCRTemp(CInt(StrSplit(4))))
                                ' BeamWidth is overwritten by every truss, so it ends up holding
                                ' the last truss's section diameter.
                                stressState.BeamWidth = Shellsectiontemp(CInt(StrSplit(4)))
                                If ZCRTemp(CInt(StrSplit(4))) > 10000000000 Then
                                    ZC.Add(Trussnum)
                                Else
                                    DG.Add(Trussnum)
                                End If
                            ElseIf shellTyepe = 4 Then
                                '调用梁成员
                                Beamnum = Beamnum + 1
                                setTemp = New List(Of String)
                                ' If the section number is missing, TryGetValue sets setTemp to
                                ' Nothing. The following setTemp(0) then raises an error and goes
                                ' to L0.
                                SetDic.TryGetValue(CInt(StrSplit(4)), setTemp)
                                curElement.AddBeam(t, Beamnum, CInt(StrSplit(1)), CInt(StrSplit(2)), CInt(StrSplit(3)), CDbl(setTemp(0)), CDbl(setTemp(1)), CDbl(setTemp(2)), CDbl(setTemp(3)))

                            ElseIf shellTyepe = 6 Then
                                '调用壳体单元
                                shellnum = shellnum + 1

                                curElement.Addshell(t, shellnum, CInt(StrSplit(9)), CInt(StrSplit(10)), CInt(StrSplit(11)), CSng(CDbl(StrSplit(6))))

                            End If

                        ElseIf StrSplit.Length = 12 Or StrSplit.Length = 11 Or StrSplit.Length = 19 Then
                            '桁架单元
                            If shellTyepe = 1 Then
                                Trussnum = Trussnum + 1
                                curElement.AddTruss(t, Trussnum, CInt(StrSplit(9)), CInt(StrSplit(10)), Shellsectiontemp(CInt(StrSplit(3))), ZCRTemp(CInt(StrSplit(3))))
                                stressState.BeamWidth = Shellsectiontemp(CInt(StrSplit(3)))
                                If ZCRTemp(CInt(StrSplit(3))) > 10000000000 Then
                                    ZC.Add(Trussnum)
                                Else
                                    DG.Add(Trussnum)
                                End If
                                '梁单元
                            ElseIf shellTyepe = 4 Then
                                Beamnum = Beamnum + 1
                                setTemp = New List(Of String)
                                SetDic.TryGetValue(CInt(StrSplit(4)), setTemp)
                                curElement.AddBeam(t, Beamnum, CInt(StrSplit(1)), CInt(StrSplit(2)), CInt(StrSplit(3)), CDbl(setTemp(0)), CDbl(setTemp(1)), CDbl(setTemp(2)), CDbl(setTemp(3)))

                            ElseIf shellTyepe = 3 Then
                                'solid element
                                Solidnum = Solidnum + 1
                                curElement.AddSolid(t, Solidnum, CInt(StrSplit(10)), CInt(StrSplit(11)), CInt(StrSplit(12)), CInt(StrSplit(13)), CInt(StrSplit(14)), CInt(StrSplit(15)), CInt(StrSplit(16)), CInt(StrSplit(17)))
                            End If
                        End If
                    End If
                Loop Until TXTlines Is Nothing
                linecount = 0
            End If

            If line_text.Contains("* E N D O F D A T A P R I N T *") Then Exit Do
        Loop Until line_text Is Nothing
        '单元读取完毕 根据单元的数据区分类别
        SR.Close()
        ElementReadOUTfile = True
        ' The final counters become the shared element totals for solids, beams, trusses and
        ' shells.
        StDY = Solidnum
        LgDY = Beamnum
        GnDY = Trussnum
        BqDY = shellnum
        Exit Function
L0:     Beep()
        PROSTOP()
        MsgBox("单元信息有误！", MsgBoxStyle.OkOnly, "结果查询模块")
        SR.Close()
        Return ElementReadOUTfile
    End Function

    ''' <summary>
    ''' 读出nodeposition
    ''' </summary>
    Private Function ReadNodePos_new(ByRef din As StreamReader) As Boolean
        Dim emptyCount As Integer
        Dim jiedian As String, JD1 As Boolean, KSBZ As Boolean = False, item As Integer
        JD1 = True
        On Error GoTo L0
        Do
            Dim JDZB As String = din.ReadLine()
            JDZB = proString(JDZB)
            ' The outer loop keeps reading until a NODAL COORDINATES heading is found. emptyCount
            ' counts blank lines cumulatively from that heading.
            If Not JDZB Is Nothing And JDZB.Contains("NODAL COORDINATES") Then
                JD1 = False
                Do
                    jiedian = din.ReadLine
                    jiedian = proString(jiedian)
                    If jiedian.Equals("") Then
                        emptyCount = emptyCount + 1
                    End If
                    ' Node rows are read only after the second blank line following the heading. A
                    ' third blank line ends the block, and din is left open for the elements too.
                    If emptyCount = 2 And jiedian <> "" Then
                        If jiedian.Contains("ELEMENT") Then
                            ' KSBZ is never set, so reaching an ELEMENT line returns False. A
                            ' block ended by a third blank line instead exits both loops and
                            ' returns True.
                            Return KSBZ
                        End If
                        Dim strsplit = Split(jiedian, " ")
                        Dim jdh As Integer = Convert.ToInt32(strsplit(1))
                        ' Token 1 is the node number and tokens 2–4 are the coordinates.
                        Dim NodePosition As New Point3D(Convert.ToSingle(strsplit(2)), (Convert.ToSingle(strsplit(3))), Convert.ToSingle(strsplit(4)))
                        curElement.AddNodeValue(jdh, NodePosition)
                    End If
                    If emptyCount > 2 Then
                        jiedian = Nothing
                    End If
                Loop Until jiedian Is Nothing
            End If
            item = curElement.NodeList.Count
        Loop While JD1
        Return True
' On error the shared reader is closed and the unassigned function value False is returned.
L0:     MessageBox.Show("节点坐标有误！", "结果查询模块")
        IsReadsucc = False
        din.Close()
        Return ReadNodePos_new
    End Function
#End Region

End Module
