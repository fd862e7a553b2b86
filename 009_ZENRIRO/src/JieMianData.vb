' Keeps a table of section outlines in the shared arrays SSC and JVS. JVS holds each section's
' point count, and SSC holds x, y and a third attribute row for all sections packed one after
' another, with JBV0 points and JS0 sections in total. yuanjiemian and jiemian2 to jiemian7 build
' a standard outline into ATSSC and set dianshu; AnalyticalSection then expands one-point
' placeholder sections with them through tihuan2. The append functions add a section at the end
' and call HeBingJieMian, which reverses negative-area outlines and drops duplicates; they then
' return the number of the section that holds the shape. CopySbaJiemianToAst and
' CopyAstJiemianToSba snapshot and restore the whole table.
Imports PRIDELIO
Imports Bridge3DShow
Module JieMianData
    Public dicTZJMhao As New Dictionary(Of Integer, Integer)
    Public dicZJMhao As New Dictionary(Of Integer, Integer)
    Public arrRecordcyjm(1) As String
    ''' <summary>
    ''' Indexed as (parameter, common-section number). AnalyticalSection reads row 0 as the shape
    ''' code, row 2 as a circle radius, and rows 0 to 13 into jiemiancanshu; the second upper bound
    ''' limits which numbers a placeholder may reference.
    ''' </summary>
    Public arrcyjm(13, 1) As String

    ''' <summary>
    ''' jiemiancanshu is the parameter buffer AnalyticalSection fills for the generators. dianshu is
    ''' the point count the last generator wrote into ATSSC, which AnalyticalSection passes on to
    ''' tihuan2.
    ''' </summary>
    Public jiemiancanshu() As String, dianshu As Integer
    Public ACJS0 As Integer, ACJBV0 As Integer, ACJS() As Integer
    Public CSJSO As Integer, CSJBV0 As Integer, NewJVS() As Integer
    Public dianflag As Boolean, flag As Boolean
    ''' <summary>
    ''' AJS0, AJBV0, AJVS and ASSC hold the snapshot of JS0, JBV0, JVS and SSC. ATSSC is generator
    ''' output with rows x, y and attribute, and XB and YB are coordinate scratch arrays for the
    ''' generators.
    ''' </summary>
    Public AJS0 As Integer, AJBV0 As Integer, ASSC(,) As Double, ATSSC(,) As Double, AJVS() As Double, XB() As Double, YB() As Double
    Public Issave As Boolean = False
    ''' <summary>
    ''' HeBingJieMian sets this to the kept section that the last section duplicated, or 0 when
    ''' the last section was kept. The add functions return it instead of the new section number.
    ''' </summary>
    Public HBJMBL As Integer '合并截面时使用
    ''' <summary>复制截面</summary>
    ''' <param name="Scr">被复制的截面号</param>
    ''' <param name="Obj">要向其赋值的截面号</param>
    ''' <remarks>此子程是将原截面的第一和最后一点坐标赋值到其间对应截面号的截面上，但参数意义的制定
    ''' 是赋值为Obj截面号,所以使用此子程时要注意</remarks>
    Public Sub CopyJM(ByVal Scr As Integer, ByVal Obj As Integer)
        ' Runtime errors are ignored here, so an out-of-range section number does not raise and
        ' may leave the table partly changed.
        On Error Resume Next
        Dim Tlen As Integer, Times As Integer, Dot As Integer
        Dim iP1 As Integer, iP2 As Integer
        ' iP1 is the number of points the target will hold. iP2 is the offset LeiJi gives for the
        ' target, so target point k sits at iP2 + k.
        iP1 = JVS(Scr)
        iP2 = LeiJi(Obj, JVS)
        ' Growing case: the target gains Times points, so everything after it moves right by
        ' Times. Example: a target of 4 points and a source of 6 give Times = 2, and JBV0 grows by
        ' 2.
        If iP1 > JVS(Obj) Then
            Times = iP1 - JVS(Obj)
            JBV0 = JBV0 + Times
            ReDim Preserve SSC(3, JBV0)
            ' The shift runs from the end downward so no point is overwritten before it has been
            ' moved; it stops at the first slot after the target's new range.
            For Dot = JBV0 To iP2 + iP1 + 1 Step -1
                SSC(1, Dot) = SSC(1, Dot - Times)
                SSC(2, Dot) = SSC(2, Dot - Times)
                SSC(3, Dot) = SSC(3, Dot - Times)
            Next
            ' The points copied in are the last iP1 points of the whole table after the shift, so
            ' the source comes from the table's tail; when Scr is the last section those are its
            ' points.
            For Dot = 1 To iP1
                SSC(1, iP2 + Dot) = SSC(1, JBV0 - iP1 + Dot)
                SSC(2, iP2 + Dot) = SSC(2, JBV0 - iP1 + Dot)
                SSC(3, iP2 + Dot) = SSC(3, JBV0 - iP1 + Dot)
            Next
            JVS(Obj) = iP1
        Else
            Times = JVS(Obj) - iP1
            JBV0 = JBV0 - Times
            ' The copy reads the old tail before the left shift below, because that shift
            ' overwrites those slots. Example: old JBV0 = 30, Times = 2, iP1 = 3 reads old slots
            ' 28 to 30.
            For Dot = 1 To iP1
                SSC(1, iP2 + Dot) = SSC(1, JBV0 + Times - iP1 + Dot)
                SSC(2, iP2 + Dot) = SSC(2, JBV0 + Times - iP1 + Dot)
                SSC(3, iP2 + Dot) = SSC(3, JBV0 + Times - iP1 + Dot)
            Next
            ' The left shift closes the gap upward from just after the target's new range; each
            ' slot takes the value Times positions later.
            For Dot = iP2 + iP1 + 1 To JBV0
                SSC(1, Dot) = SSC(1, Dot + Times)
                SSC(2, Dot) = SSC(2, Dot + Times)
                SSC(3, Dot) = SSC(3, Dot + Times)
            Next
            JVS(Obj) = iP1
        End If
    End Sub
 
    ''' <summary>合并截面</summary>
    Public Sub HeBingJieMian()
        Dim i As Integer, iP1 As Integer, iP2 As Integer, Dot As Integer, JiaoDu As Integer
        ' Reset so that a call in which the newest section is kept reports 0, and the add
        ' functions return JS0.
        HBJMBL = 0
        ' First pass: after SectionCoordinate runs for the section, a negative Area(0) offers to
        ' reverse its point order.
        For iP1 = 1 To JS0
            Call SectionCoordinate(iP1, 1)
            If Area(0) < 0 Then
                If MsgBox(iP1 & "截面计算面积为负，数据有误！是否由系统自动修改 ？", MsgBoxStyle.YesNo, TileName) = MsgBoxResult.Yes Then
                    ' xbj1 and ybj1 keep a copy because the reversal overwrites SSC in place.
                    ReDim xbj1(JVS(iP1)), ybj1(JVS(iP1))
                    iP2 = LeiJi(iP1, JVS)
                    For i = 1 To JVS(iP1)
                        xbj1(i) = SSC(1, iP2 + i)
                        ybj1(i) = SSC(2, iP2 + i)
                    Next
                    ' For i up to n - 1, point i takes old point n - i; then the last point
                    ' repeats the new first point, so a closed outline stays closed. Example with
                    ' n = 5 and old points p1 to p5 where p5 equals p1: the new order is p4, p3,
                    ' p2, p1, p4. Only x and y move; the attribute row stays on its index.
                    For i = 1 To JVS(iP1) - 1
                        SSC(1, iP2 + i) = xbj1(JVS(iP1) - i)
                        SSC(2, iP2 + i) = ybj1(JVS(iP1) - i)
                    Next
                    ' After the loop i equals JVS(iP1), so this writes the final point.
                    SSC(1, iP2 + i) = xbj1(JVS(iP1) - 1)
                    SSC(2, iP2 + i) = ybj1(JVS(iP1) - 1)
                End If
            End If
        Next
        Dim Tdot As Integer, j As Integer, JieMianHao As Integer
        Dim Dot2 As Integer
        ' JiaoDu counts kept sections and becomes each kept section's packed number. Dot2 counts
        ' the points already packed into SSCB.
        JiaoDu = 1
        Dot2 = 0
        ReDim adjug2(JS0)
        ReDim SSCB(3, JBV0)          'JBV0由删除已并截面前的数目要大于等于删除之后的实际值，故此数组的空间安排是足够的。
        ReDim JVSB(JS0)
        For JieMianHao = 1 To JS0
            If adjug2(JieMianHao) = False Then                            'adjug2记录已被合并的重复截面号，为True的截面号
                iP1 = LeiJi(JieMianHao, JVS)                            '在后面的扫描中不再检查
                ' Each later section with the same point count is compared point by point over all
                ' three rows, with an absolute tolerance of 0.001; the first difference jumps to
                ' end1. Points are matched by index, so the same outline starting at a different
                ' point is not treated as a duplicate.
                For j = JieMianHao + 1 To JS0
                    If JVS(j) = JVS(JieMianHao) Then                      '比较的形式，原截面与其后截面号比较，排除信息被提前删掉
                        iP2 = LeiJi(j, JVS)
                        For Dot = 1 To JVS(JieMianHao)
                            For Tdot = 1 To 3
                                If Math.Abs(SSC(Tdot, iP2 + Dot) - SSC(Tdot, iP1 + Dot)) > 0.001 Then GoTo end1
                            Next

                        Next
                        ' HBJMBL ends as the packed number of the kept section that the last
                        ' section duplicates.
                        If j = JS0 Then HBJMBL = JiaoDu
                        adjug2(j) = True                                   'adjug2(j)=True表示此截面号为重复截面号
                    End If
end1:
                Next
                ' Dot2 is at most iP1, because a packed offset sums only kept earlier sections
                ' while the original offset sums all of them, so this copy runs for every kept
                ' section.
                If Dot2 <= iP1 Then													   'SSCB()、JVSB()用于存放不重复的截面信息
                    For Dot = 1 To JVS(JieMianHao)										   'SSC()、JVS()中全部截面信息此时并未裁减
                        For Tdot = 1 To 3
                            SSCB(Tdot, Dot2 + Dot) = SSC(Tdot, iP1 + Dot)
                        Next

                    Next
                    JVSB(JiaoDu) = JVS(JieMianHao)
                End If

                JiaoDu = JiaoDu + 1
                Dot2 = Dot2 + JVS(JieMianHao)
            End If
        Next

        ' After the loop JiaoDu is one past the kept count. Example: sections A, B and a copy of A
        ' as section 3 give JiaoDu = 2 here, HBJMBL = 1, JS0 = 2, and JBV0 equal to the points of
        ' A plus B.
        JiaoDu = JiaoDu - 1
        ' The table is rebuilt only when something was dropped; otherwise SSC and JVS stay as they
        ' are.
        If JiaoDu < JS0 Then
            JBV0 = Dot2
            JS0 = JiaoDu
            ReDim SSC(3, JBV0)
            ReDim JVS(JS0)
            For JieMianHao = 1 To JS0
                JVS(JieMianHao) = JVSB(JieMianHao)
            Next
            For Dot = 1 To JBV0
                For Tdot = 1 To 3
                    SSC(Tdot, Dot) = SSCB(Tdot, Dot)
                Next
            Next
        End If

    End Sub


    ''' <summary>求截面的内圆弧个数</summary>
    ''' <param name="JieMianHao">截面号</param>
    ''' <returns>1表示是缺口板,2缺口角钢,3一般截面</returns>
    Public Function JiSuanJieMianNeiYuan(ByVal JieMianHao As Integer) As Integer
        ' The class comes from the attribute row of the section's last point. A value within 0.01
        ' of -11 gives 1, any other negative value gives 2, and zero or positive gives 3. jiemian6
        ' and jiemian7 end on an even-numbered point set to -11, so they give 1; yuanjiemian,
        ' jiemian2 to jiemian5 and ZhuLanJieMian end on -1, so they give 2.
        Dim iP1 As Integer
        iP1 = LeiJi(JieMianHao, JVS)
        If SSC(3, iP1 + JVS(JieMianHao)) < 0 Then
            If Math.Abs(SSC(3, iP1 + JVS(JieMianHao)) + 11) < 0.01 Then Return 1    '1表示是缺口板
            Return 2                                                                '2缺口角钢
        Else
            Return 3                                                                '3表示一般截面
        End If
    End Function

    ''' <summary>
    ''' Copies JS0, JBV0, JVS and SSC element by element into AJS0, AJBV0, AJVS and ASSC.
    ''' CopyAstJiemianToSba restores them, so a caller can try edits and roll back.
    ''' </summary>
    Public Sub CopySbaJiemianToAst()
        AJS0 = JS0
        AJBV0 = JBV0
        ReDim AJVS(AJS0)
        ReDim ASSC(3, AJBV0)
        For j = 1 To AJS0
            AJVS(j) = JVS(j)
        Next
        For j = 1 To JBV0
            For i = 1 To 3
                ASSC(i, j) = SSC(i, j)
            Next
        Next
    End Sub

    ''' <summary>
    ''' Appends a closed five-point rectangle with x from -0.5 to 0.5 and y from 0 to 1, starting
    ''' and ending at (-0.5, 1), with attributes 2 and 1 on the first two points and -1 after.
    ''' HeBingJieMian then runs, so the result is the number of an earlier identical section when
    ''' there is one, and otherwise the new last section JS0.
    ''' </summary>
    Public Function addaonecmjiemian() As Integer
        On Error Resume Next
        ' Both arrays are enlarged first, with ReDim Preserve keeping existing sections; JBV0 and
        ' JS0 are raised only after the points are written, because the writes are indexed from
        ' the old JBV0.
        ReDim Preserve JVS(JS0 + 1)
        ReDim Preserve SSC(3, JBV0 + 5)
        JVS(JS0 + 1) = 5
        SSC(1, JBV0 + 1) = -1 / 2
        SSC(2, JBV0 + 1) = 1
        SSC(3, JBV0 + 1) = 2
        SSC(1, JBV0 + 2) = -1 / 2
        SSC(2, JBV0 + 2) = 0
        SSC(3, JBV0 + 2) = 1
        SSC(1, JBV0 + 3) = 1 / 2
        SSC(2, JBV0 + 3) = 0
        SSC(3, JBV0 + 3) = -1
        SSC(1, JBV0 + 4) = 1 / 2
        SSC(2, JBV0 + 4) = 1
        SSC(3, JBV0 + 4) = -1
        SSC(1, JBV0 + 5) = -1 / 2
        SSC(2, JBV0 + 5) = 1
        SSC(3, JBV0 + 5) = -1
        JBV0 = JBV0 + 5
        JS0 = JS0 + 1
        Call HeBingJieMian()
        If HBJMBL <> 0 Then Return HBJMBL
        Return JS0
    End Function

    ''' <summary>
    ''' Same flow as addaonecmjiemian, but with a rectangle of x from -1 to 1 and y from 0 to 1,
    ''' starting and ending at (1, 1), and attributes 2 and 37 on the first two points.
    ''' </summary>
    Public Function addaonecmjiemian2() As Integer
        On Error Resume Next
        ReDim Preserve JVS(JS0 + 1)
        ReDim Preserve SSC(3, JBV0 + 5)
        JVS(JS0 + 1) = 5
        SSC(1, JBV0 + 1) = +1
        SSC(2, JBV0 + 1) = 1
        SSC(3, JBV0 + 1) = 2
        SSC(1, JBV0 + 2) = -1
        SSC(2, JBV0 + 2) = 1
        SSC(3, JBV0 + 2) = 37
        SSC(1, JBV0 + 3) = -1
        SSC(2, JBV0 + 3) = 0
        SSC(3, JBV0 + 3) = -1
        SSC(1, JBV0 + 4) = 1
        SSC(2, JBV0 + 4) = 0
        SSC(3, JBV0 + 4) = -1
        SSC(1, JBV0 + 5) = 1
        SSC(2, JBV0 + 5) = 1
        SSC(3, JBV0 + 5) = -1
        JBV0 = JBV0 + 5
        JS0 = JS0 + 1
        Call HeBingJieMian()
        If HBJMBL <> 0 Then Return HBJMBL
        Return JS0
    End Function


    ''' <summary>
    ''' Restores the table from the snapshot taken by CopySbaJiemianToAst; JVS and SSC are
    ''' reallocated, so anything added since the snapshot is dropped.
    ''' </summary>
    Public Sub CopyAstJiemianToSba()
        JS0 = AJS0
        JBV0 = AJBV0
        ReDim JVS(JS0)
        ReDim SSC(3, JBV0)
        For j = 1 To JS0
            JVS(j) = AJVS(j)
        Next
        For j = 1 To AJBV0
            For i = 1 To 3
                SSC(i, j) = ASSC(i, j)
            Next
        Next
    End Sub

    ''' <summary>替换无限大截面</summary>
    ''' <param name="jiemianhao">截面对象号</param>
    ''' <param name="cyjiemianhao">替换截面号</param>
    Public Sub tihuan1(ByVal jiemianhao As Integer, ByVal cyjiemianhao As Integer)
        ' total is the section's offset, the sum of the point counts of all earlier sections.
        Dim total As Integer, LeiJiNo As Integer, step1 As Integer, j As Integer
        Dim JiaoDu As Integer
        total = 0
        For LeiJiNo = 1 To jiemianhao - 1
            total = total + JVS(LeiJiNo)
        Next
        ' The section shrinks to one point, so step1 points are removed. Example: a 13-point
        ' section at offset 20 gives step1 = 12; slot 21 becomes the placeholder, and slots from
        ' 22 onward take values from slot 34 onward.
        step1 = JVS(jiemianhao) - 1             '注意这时的JVS(jiemianhao)已经由创建前的ZJM(所以,若空间准备的不充分，天晓得会发生什么)
        JBV0 = JBV0 - step1
        ' The single point sits at (0, 0) with the replacement number in the attribute row.
        ' AnalyticalSection later finds sections of exactly one point and reads this value as the
        ' common-section number.
        SSC(1, total + 1) = 0
        SSC(2, total + 1) = 0
        SSC(3, total + 1) = cyjiemianhao
        For JiaoDu = total + 1 + 1 To JBV0                  'JBV0的值是删后的，如果添加的数量小于释放的数目，为了避免JBV0越界，JBV0+step1是支撑条件
            SSC(1, JiaoDu) = SSC(1, JiaoDu + step1)
            SSC(2, JiaoDu) = SSC(2, JiaoDu + step1)
            SSC(3, JiaoDu) = SSC(3, JiaoDu + step1)
        Next
        JVS(jiemianhao) = 1                                'jiemianhao截面号截面后面的数据就错位了，但是不要紧，后面部分要被删除
    End Sub

    ''' <summary>替换合并截面</summary>
    ''' <param name="jiemianhao">截面号</param>
    ''' <param name="dianshu">替换截面的点数</param>
    ''' <param name="SSCI">替换截面的坐标数组</param>
    Public Sub tihuan2(ByVal jiemianhao As Integer, ByVal dianshu As Integer, ByVal SSCI(,) As Double)
        Dim total As Integer, step1 As Integer, LeiJiNo As Integer, JiaoDu As Integer
        total = 0
        For LeiJiNo = 1 To jiemianhao - 1
            total = total + JVS(LeiJiNo)
        Next
        ' step1 is the change in point count. In AnalyticalSection the section is a one-point
        ' placeholder and dianshu is at least 13, so step1 is positive there; for example, 1 to 13
        ' gives step1 = 12.
        step1 = dianshu - JVS(jiemianhao)
        JBV0 = JBV0 + step1
        ReDim Preserve SSC(3, JBV0)
        ' Moves the points after the section right by step1, working from the end downward so
        ' nothing is overwritten before it has moved.
        For JiaoDu = JBV0 To total + dianshu + 1 Step -1
            SSC(1, JiaoDu) = SSC(1, JiaoDu - step1)
            SSC(2, JiaoDu) = SSC(2, JiaoDu - step1)
            SSC(3, JiaoDu) = SSC(3, JiaoDu - step1)
        Next
        ' The new points overwrite the section's slots and the count is recorded. Later offsets
        ' are summed from JVS, so the count must match the points written.
        For JiaoDu = 1 To dianshu
            SSC(1, total + JiaoDu) = SSCI(1, JiaoDu)
            SSC(2, total + JiaoDu) = SSCI(2, JiaoDu)
            SSC(3, total + JiaoDu) = SSCI(3, JiaoDu)
        Next
        JVS(jiemianhao) = dianshu
    End Sub

    ''' <summary>添加截面</summary>
    ''' <param name="dianshu">点数</param>
    ''' <param name="SSCI">坐标数组</param>
    ''' <returns>Integer</returns>
    Public Function zhuijiajiemian(ByVal dianshu As Integer, ByVal SSCI(,) As Double) As Integer
        ' Appends SSCI points 1 to dianshu as a new last section and then merges, so SSCI needs
        ' rows 1 to 3 and columns up to dianshu. Returns the number of an earlier identical
        ' section if there is one, else JS0.
        ReDim Preserve JVS(JS0 + 1)
        ReDim Preserve SSC(3, JBV0 + dianshu)
        JVS(JS0 + 1) = dianshu
        For JiaoDu = 1 To dianshu
            For j = 1 To 3
                SSC(j, JBV0 + JiaoDu) = SSCI(j, JiaoDu)
            Next
        Next
        JBV0 = JBV0 + dianshu
        JS0 = JS0 + 1
        Call HeBingJieMian()
        If HBJMBL <> 0 Then Return HBJMBL
        Return JS0
    End Function

    ''' <summary>添加圆截面</summary>
    ''' <param name="banjing">截面半径</param>
    Public Sub yuanjiemian(ByVal banjing As Double)
        ' Builds a 13-point circle of radius b into ATSSC, centred at (0, b) so it touches y = 0,
        ' and sets dianshu to 13.
        Dim jiaodu1 As Double, b As Double
        b = banjing
        ReDim ATSSC(3, 13)
        dianshu = 13                                       '计算中常量
        For JiaoDu = 1 To 13
            ' Angles start at the top and step 30 degrees: pi/2 + (k - 1) * pi/6. With b = 1,
            ' point 2 at 120 degrees is (-0.5, 1.866), point 4 is (-1, 1) and point 7 is (0, 0).
            jiaodu1 = Math.PI / 2 + (JiaoDu - 1) * 30 / 90 * Math.PI / 2
            For j = 1 To 3
                ' Attribute row: 1 on point 1, 2b on point 2, and -1 on the rest.
                If j = 3 Then
                    If JiaoDu = 1 Then
                        ATSSC(j, JiaoDu) = 1                          '材料类型
                    ElseIf JiaoDu = 2 Then
                        ATSSC(j, JiaoDu) = 2 * b                      '惯性矩半径的平方
                    Else
                        ATSSC(j, JiaoDu) = -1                         '截面类型
                    End If

                End If

                If j = 1 Then ATSSC(j, JiaoDu) = b * Math.Cos(jiaodu1)

                If j = 2 Then ATSSC(j, JiaoDu) = b + b * Math.Sin(jiaodu1)

                ' This block runs on every j pass, and because j = 3 comes last, point 13 ends
                ' exactly equal to point 1 rather than at the rounded trigonometric value.
                If JiaoDu = 13 Then                                '最后一个截面与首截面相同
                    ATSSC(3, JiaoDu) = -1
                    ATSSC(2, JiaoDu) = ATSSC(2, 1)            '试验当中的模板国外没有搞过，所发
                    ATSSC(1, JiaoDu) = ATSSC(1, 1)            '现ATSSC(2,13)=0有错误，应该是1
                End If

            Next

        Next

    End Sub

    Public Sub jiemian2(ByVal jiemiancanshu() As String)
        ' Converts width e, height f, D and b from the parameter strings to Double and builds a
        ' closed 13-point outline that is symmetric about x = 0.
        Dim g As Double, h As Double, e As Double, f As Double, D As Double, b As Double, JiaoDu As Integer
        e = jiemiancanshu(2)                              '截面宽度
        f = jiemiancanshu(4)                              '截面高度
        D = jiemiancanshu(5)                              '翼缘宽度

        b = jiemiancanshu(3)                              '翼缘厚度

        h = f - 2 * D
        ReDim XB(13), YB(13)
        ' The outline spans the full width e only for y between D and f - D; above and below that
        ' band it is narrowed by b on each side. Example e = 10, f = 8, D = 3, b = 2: the top edge
        ' runs from x -3 to 3 at y 8, and the middle band runs from x -5 to 5 for y 3 to 5.
        XB(1) = -(e / 2 - b)
        YB(1) = f
        XB(2) = -(e / 2 - b)
        YB(2) = f - D
        XB(3) = -e / 2
        YB(3) = f - D
        XB(4) = -e / 2
        YB(4) = D
        XB(5) = -(e / 2 - b)
        YB(5) = D
        XB(6) = -(e / 2 - b)
        YB(6) = 0
        XB(7) = e / 2 - b
        YB(7) = 0
        XB(8) = e / 2 - b
        YB(8) = D
        XB(9) = e / 2
        YB(9) = D
        XB(10) = e / 2
        YB(10) = f - D
        XB(11) = e / 2 - b
        YB(11) = f - D
        XB(12) = e / 2 - b
        YB(12) = f
        XB(13) = XB(1)
        YB(13) = YB(1)

        ReDim ATSSC(3, 13)
        dianshu = 13                                       '计算中常量

        ' Attribute row: 1 on point 1, e on point 2, and -1 on the rest; x and y come from XB and
        ' YB. jiemian3 to jiemian5 use the same pattern.
        For JiaoDu = 1 To 13
            For j = 1 To 3
                If j = 3 Then
                    If JiaoDu = 1 Then
                        ATSSC(j, JiaoDu) = 1                          '材料类型
                    ElseIf JiaoDu = 2 Then
                        ATSSC(j, JiaoDu) = e                      '惯性矩半径的平方
                    Else
                        ATSSC(j, JiaoDu) = -1                         '截面类型
                    End If

                End If

                If j = 1 Then ATSSC(j, JiaoDu) = XB(JiaoDu)

                If j = 2 Then ATSSC(j, JiaoDu) = YB(JiaoDu)
            Next

        Next

    End Sub

    Public Sub jiemian3(ByVal jiemiancanshu() As String)
        ' Builds a 15-point outline with flat edges of width f at y = D and y = 0, and circular
        ' sides that bulge out to x = ±e/2 at mid-height.
        Dim g As Double, h As Double, e As Double, f As Double, D As Double, b As Double, RJ As Double
        Dim JiaoDu As Integer, j As Integer
        Dim PHI As Double, H0 As Double
        ReDim XB(15), YB(15)
        e = jiemiancanshu(2)                                 'H
        f = jiemiancanshu(3)                                    'W
        D = jiemiancanshu(4)                                'T
        ' H0 is the bulge of each side and D the chord, so RJ = H0/2 + D^2/(8*H0) is the arc
        ' radius and PHI is half its angle. This requires e greater than f so that H0 is positive.
        ' Example e = 10, f = 6, D = 4: H0 = 2, RJ = 2, PHI = pi/2.
        H0 = (e - f) / 2
        RJ = H0 / 2 + D ^ 2 / (8 * H0)
        PHI = Math.Asin(D / (2 * RJ))
        XB(1) = -f / 2
        YB(1) = D
        ' Points 2 and 3 lie on the arc at 2*PHI/3 and PHI/3 above its centre, point 4 at the
        ' apex, and points 5 and 6 below it. With the example, point 2 is (-4, 3.732) and point 4
        ' is (-5, 2).
        XB(2) = -(f / 2 + RJ * Math.Cos(2 * PHI / 3) - RJ * Math.Cos(PHI))
        YB(2) = D / 2 + RJ * Math.Sin(2 * PHI / 3)
        XB(3) = -(f / 2 + RJ * Math.Cos(PHI / 3) - RJ * Math.Cos(PHI))
        YB(3) = D / 2 + RJ * Math.Sin(PHI / 3)
        XB(4) = -e / 2
        YB(4) = D / 2
        XB(5) = XB(3)
        YB(5) = D / 2 - RJ * Math.Sin(PHI / 3)
        XB(6) = XB(2)
        YB(6) = D / 2 - RJ * Math.Sin(2 * PHI / 3)
        XB(7) = XB(1)
        YB(7) = 0
        ' The right side mirrors points 7 back to 1, and point 15 closes the outline on point 1.
        XB(8) = -XB(7)
        YB(8) = 0
        XB(9) = -XB(6)
        YB(9) = YB(6)
        XB(10) = -XB(5)
        YB(10) = YB(5)
        XB(11) = -XB(4)
        YB(11) = YB(4)
        XB(12) = -XB(3)
        YB(12) = YB(3)
        XB(13) = -XB(2)
        YB(13) = YB(2)
        XB(14) = -XB(1)
        YB(14) = YB(1)
        XB(15) = XB(1)
        YB(15) = YB(1)
        ReDim ATSSC(3, 15)
        dianshu = 15                                       '计算中常量

        For JiaoDu = 1 To 15
            For j = 1 To 3
                If j = 3 Then
                    If JiaoDu = 1 Then
                        ATSSC(j, JiaoDu) = 1                          '材料类型
                    ElseIf JiaoDu = 2 Then
                        ATSSC(j, JiaoDu) = e                      '惯性矩半径的平方
                    Else
                        ATSSC(j, JiaoDu) = -1                         '截面类型
                    End If

                End If

                If j = 1 Then ATSSC(j, JiaoDu) = XB(JiaoDu)

                If j = 2 Then ATSSC(j, JiaoDu) = YB(JiaoDu)
            Next

        Next

    End Sub

    Public Sub jiemian4(ByVal jiemiancanshu() As String)
        ' Builds a 22-point section. Points 1 to 13 form the same kind of closed outline as
        ' jiemian2, with width e, height W3, flange thickness h and inset f; points 14 to 22 form
        ' a closed inner contour.
        Dim g As Double, h As Double, e As Double, f As Double, D As Double, b As Double, JiaoDu As Integer
        Dim W1 As Double, W2 As Double, W3 As Double, T As Double
        ReDim XB(22), YB(22)
        h = jiemiancanshu(7)                                      'T2
        f = jiemiancanshu(4)                                  'w1
        W1 = jiemiancanshu(8)                                 'w2
        W2 = jiemiancanshu(5)                                   'w3
        W3 = jiemiancanshu(6)                                  'h
        e = jiemiancanshu(2)                                  'H
        D = jiemiancanshu(3)                                      'T1
        ' T is the height left between the flanges, W3 - 2h.
        T = W3 - 2 * h
        XB(1) = -(e / 2 - f)
        YB(1) = W3
        XB(2) = XB(1)
        YB(2) = W3 - h
        XB(3) = -e / 2
        YB(3) = YB(2)
        XB(4) = -e / 2
        YB(4) = h
        XB(5) = XB(1)
        YB(5) = YB(4)
        XB(6) = XB(5)
        YB(6) = 0
        XB(7) = -XB(6)
        YB(7) = YB(6)
        XB(8) = -XB(5)
        YB(8) = YB(5)
        XB(9) = -XB(4)
        YB(9) = YB(4)
        XB(10) = -XB(3)
        YB(10) = YB(3)
        XB(11) = -XB(2)
        YB(11) = YB(2)
        XB(12) = -XB(1)
        YB(12) = YB(1)
        XB(13) = XB(1)
        YB(13) = YB(1)
        ' The inner contour is a rectangle of width D and height T centred at y = W3/2, with
        ' corners cut by W2 across and W1 up. It runs along the top edge toward the right side,
        ' the opposite turning sense to the outer outline, and point 22 closes it on point 14.
        XB(14) = -(D / 2 - W2)
        YB(14) = W3 / 2 + T / 2
        XB(15) = -XB(14)
        YB(15) = YB(14)
        XB(16) = D / 2
        YB(16) = W3 / 2 + T / 2 - W1
        XB(17) = XB(16)
        YB(17) = W3 / 2 - T / 2 + W1
        XB(18) = D / 2 - W2
        YB(18) = W3 / 2 - T / 2
        XB(19) = -XB(18)
        YB(19) = YB(18)
        XB(20) = -XB(17)
        YB(20) = YB(17)
        XB(21) = -XB(16)
        YB(21) = YB(16)
        XB(22) = XB(14)
        YB(22) = YB(14)

        ReDim ATSSC(3, 22)
        dianshu = 22                                       '计算中常量
        For JiaoDu = 1 To 22
            For j = 1 To 3
                If j = 3 Then
                    If (JiaoDu = 1) Then
                        ATSSC(j, JiaoDu) = 1                          '材料类型
                    ElseIf (JiaoDu = 2) Then
                        ATSSC(j, JiaoDu) = e                      '惯性矩半径的平方
                    Else
                        ATSSC(j, JiaoDu) = -1                         '截面类型
                    End If

                End If

                If j = 1 Then ATSSC(j, JiaoDu) = XB(JiaoDu)

                If j = 2 Then ATSSC(j, JiaoDu) = YB(JiaoDu)
            Next

        Next

    End Sub

    Public Sub jiemian5(ByVal jiemiancanshu() As String)
        ' Combines the arc-sided outline of jiemian3 in points 1 to 15 (width e, flats f, height
        ' W1) with an inner chamfered contour in points 16 to 24: width b, height W2, centred at y
        ' = W1/2, with corners cut by aA across and W3 up.
        Dim g As Double, h As Double, e As Double, f As Double, aA As Double, b As Double, JiaoDu As Integer
        Dim W1 As Double, W2 As Double, W3 As Double, T As Double
        Dim PHI As Double, H0 As Double, RJ As Double, j As Integer
        ReDim XB(24), YB(24)
        e = jiemiancanshu(2)
        b = jiemiancanshu(3)
        f = jiemiancanshu(4)
        W1 = jiemiancanshu(6)
        W2 = jiemiancanshu(7)
        aA = jiemiancanshu(5)
        W3 = jiemiancanshu(8)
        ' The same radius formula as jiemian3, with W1 as the chord, so e must exceed f here too.
        H0 = (e - f) / 2
        RJ = H0 / 2 + W1 ^ 2 / (8 * H0)
        PHI = Math.Asin(W1 / (2 * RJ))
        XB(1) = -f / 2
        YB(1) = W1
        XB(2) = -(f / 2 + RJ * Math.Cos(2 * PHI / 3) - RJ * Math.Cos(PHI))
        YB(2) = W1 / 2 + RJ * Math.Sin(2 * PHI / 3)
        XB(3) = -(f / 2 + RJ * Math.Cos(PHI / 3) - RJ * Math.Cos(PHI))
        YB(3) = W1 / 2 + RJ * Math.Sin(PHI / 3)
        XB(4) = -e / 2
        YB(4) = W1 / 2
        XB(5) = XB(3)
        YB(5) = W1 / 2 - RJ * Math.Sin(PHI / 3)
        XB(6) = XB(2)
        YB(6) = W1 / 2 - RJ * Math.Sin(2 * PHI / 3)
        XB(7) = XB(1)
        YB(7) = 0
        XB(8) = -XB(7)
        YB(8) = 0
        XB(9) = -XB(6)
        YB(9) = YB(6)
        XB(10) = -XB(5)
        YB(10) = YB(5)
        XB(11) = -XB(4)
        YB(11) = YB(4)
        XB(12) = -XB(3)
        YB(12) = YB(3)
        XB(13) = -XB(2)
        YB(13) = YB(2)
        XB(14) = -XB(1)
        YB(14) = YB(1)
        XB(15) = XB(1)
        YB(15) = YB(1)
        XB(16) = -b / 2 + aA
        YB(16) = W1 / 2 + W2 / 2
        XB(17) = -XB(16)
        YB(17) = YB(16)
        XB(18) = b / 2
        YB(18) = W1 / 2 + W2 / 2 - W3
        XB(19) = b / 2
        YB(19) = W1 / 2 - W2 / 2 + W3
        XB(20) = b / 2 - aA
        YB(20) = W1 / 2 - W2 / 2
        XB(21) = -XB(20)
        YB(21) = YB(20)
        XB(22) = -XB(19)
        YB(22) = YB(19)
        XB(23) = -XB(18)
        YB(23) = YB(18)
        XB(24) = XB(16)
        YB(24) = YB(16)

        ReDim ATSSC(3, 24)
        dianshu = 24                                       '计算中常量
        For JiaoDu = 1 To 24
            For j = 1 To 3
                If j = 3 Then
                    If JiaoDu = 1 Then
                        ATSSC(j, JiaoDu) = 1                          '材料类型
                    ElseIf JiaoDu = 2 Then
                        ATSSC(j, JiaoDu) = e                      '惯性矩半径的平方
                    Else
                        ATSSC(j, JiaoDu) = -1                         '截面类型
                    End If

                End If

                If j = 1 Then ATSSC(j, JiaoDu) = XB(JiaoDu)

                If j = 2 Then ATSSC(j, JiaoDu) = YB(JiaoDu)
            Next

        Next

    End Sub

    Public Sub jiemian6(ByVal jiemiancanshu() As String)
        Dim g As Double, h As Double, e As Double, f As Double, b As Double, JiaoDu As Integer
        Dim W1 As Double, W2 As Double, W3 As Double, S As Double
        Dim JAOJFEN As String, BAOHOUCENGFEN As String
        ' BeamElementDivision turns the strings jiemiancanshu(8) and (9) into strNoLength, which
        ' is copied into points and ponits2. Entries 1 to Length - 2 of each are used, giving BB1
        ' and BB2 divisions.
        Dim points() As Double, ponits2() As Double, xbi() As Double, BB1 As Double, BB2 As Double, i As Integer, SS As Double, Dot As Integer, k As Integer
        W1 = jiemiancanshu(6)
        h = jiemiancanshu(4)
        W2 = jiemiancanshu(7)
        f = jiemiancanshu(5)
        g = jiemiancanshu(10)
        W3 = jiemiancanshu(11)
        JAOJFEN = jiemiancanshu(8)
        BAOHOUCENGFEN = jiemiancanshu(9)
        Call BeamElementDivision(JAOJFEN)
        points = strNoLength
        Call BeamElementDivision(BAOHOUCENGFEN)
        ponits2 = strNoLength
        BB1 = points.Length - 2
        BB2 = ponits2.Length - 2
        ' The point count is N = 4 * (6 + 2*BB2 + 2*BB1), and xbi holds N/2 values, one for each
        ' odd point. Example BB1 = BB2 = 1: N = 40 and xbi has 20 entries.
        ReDim xbi(2 * (6 + 2 * BB2 + 2 * BB1))
        ReDim XB(4 * (6 + 2 * BB2 + 2 * BB1)), YB(4 * (6 + 2 * BB2 + 2 * BB1))
        e = jiemiancanshu(2)
        b = jiemiancanshu(3)
        ' Many points are written twice in a row. The pairing matters because the attribute loop
        ' below gives odd and even points different values.
        XB(1) = -(h / 2 - e - W1 / 2)
        YB(1) = f - W1
        XB(2) = XB(1)
        YB(2) = f - W1 / 2 - b - W2 / 2
        XB(3) = XB(2)
        YB(3) = YB(2)
        XB(4) = -h / 2 + W2 / 2
        YB(4) = YB(2)
        XB(5) = XB(4)
        YB(5) = YB(4)
        ' Each ponits2 division adds four points on the left side at the running sum SS below the
        ' start height: two at the side, one out to a stub at XB(6) + W2/2 + g, and one back.
        For i = 1 To BB2
            SS = 0
            For Dot = 1 To i
                SS = SS + ponits2(Dot)
            Next
            XB(6 + (i - 1) * 4) = XB(4)
            YB(6 + (i - 1) * 4) = f - W1 / 2 - b - SS
            XB(7 + (i - 1) * 4) = XB(6 + (i - 1) * 4)
            YB(7 + (i - 1) * 4) = YB(6 + (i - 1) * 4)
            XB(8 + (i - 1) * 4) = XB(6) + W2 / 2 + g
            YB(8 + (i - 1) * 4) = YB(6 + (i - 1) * 4)
            XB(9 + (i - 1) * 4) = XB(6 + (i - 1) * 4)
            YB(9 + (i - 1) * 4) = YB(6 + (i - 1) * 4)
        Next
        XB(10 + (BB2 - 1) * 4) = -h / 2 + W2 / 2
        YB(10 + (BB2 - 1) * 4) = b + W2 / 2 - W1 / 2
        XB(11 + (BB2 - 1) * 4) = XB(10 + (BB2 - 1) * 4)
        YB(11 + (BB2 - 1) * 4) = YB(10 + (BB2 - 1) * 4)
        XB(12 + (BB2 - 1) * 4) = XB(1)
        YB(12 + (BB2 - 1) * 4) = b + W2 / 2 - W1 / 2
        XB(13 + (BB2 - 1) * 4) = XB(12 + (BB2 - 1) * 4)
        YB(13 + (BB2 - 1) * 4) = YB(12 + (BB2 - 1) * 4)
        XB(14 + (BB2 - 1) * 4) = XB(1)
        YB(14 + (BB2 - 1) * 4) = 0
        XB(15 + (BB2 - 1) * 4) = XB(1)
        YB(15 + (BB2 - 1) * 4) = 0
        ' Each points division adds a stub the same way along y = 0, at x = -h/2 + e + S, rising
        ' to g + W1/2.
        For i = 1 To BB1
            S = 0
            For Dot = 1 To i
                S = S + points(Dot)
            Next
            XB(16 + (BB2 - 1) * 4 + (i - 1) * 4) = -h / 2 + e + S
            YB(16 + (BB2 - 1) * 4 + (i - 1) * 4) = 0
            XB(17 + (BB2 - 1) * 4 + (i - 1) * 4) = -h / 2 + e + S
            YB(17 + (BB2 - 1) * 4 + (i - 1) * 4) = 0
            XB(18 + (BB2 - 1) * 4 + (i - 1) * 4) = -h / 2 + e + S
            YB(18 + (BB2 - 1) * 4 + (i - 1) * 4) = g + W1 / 2
            XB(19 + (BB2 - 1) * 4 + (i - 1) * 4) = -h / 2 + e + S
            YB(19 + (BB2 - 1) * 4 + (i - 1) * 4) = 0
        Next
        XB(20 + (BB2 - 1) * 4 + (BB1 - 1) * 4) = h / 2 - e - W2 / 2
        YB(20 + (BB2 - 1) * 4 + (BB1 - 1) * 4) = 0
        ' The second half starts at N/2 + 1 with a copy of point 1, then traces the top edge, the
        ' right side and their stubs down to y = 0, ending at point N.
        XB(2 * (6 + 2 * BB2 + 2 * BB1) + 1) = XB(1)
        YB(2 * (6 + 2 * BB2 + 2 * BB1) + 1) = YB(1)
        For i = 1 To BB1
            S = 0
            For Dot = 1 To i
                S = S + points(Dot)
            Next
            XB(2 * (6 + 2 * BB2 + 2 * BB1) + 2 + (i - 1) * 4) = -(h / 2 - e - S)
            YB(2 * (6 + 2 * BB2 + 2 * BB1) + 2 + (i - 1) * 4) = YB(1)
            XB(2 * (6 + 2 * BB2 + 2 * BB1) + 3 + (i - 1) * 4) = -(h / 2 - e - S)
            YB(2 * (6 + 2 * BB2 + 2 * BB1) + 3 + (i - 1) * 4) = YB(1)
            XB(2 * (6 + 2 * BB2 + 2 * BB1) + 4 + (i - 1) * 4) = -(h / 2 - e - S)
            YB(2 * (6 + 2 * BB2 + 2 * BB1) + 4 + (i - 1) * 4) = f - 3 * W1 / 2 - g
            XB(2 * (6 + 2 * BB2 + 2 * BB1) + 5 + (i - 1) * 4) = -(h / 2 - e - S)
            YB(2 * (6 + 2 * BB2 + 2 * BB1) + 5 + (i - 1) * 4) = YB(1)
        Next
        XB(2 * (6 + 2 * BB2 + 2 * BB1) + 6 + (BB1 - 1) * 4) = h / 2 - e - W1 / 2
        YB(2 * (6 + 2 * BB2 + 2 * BB1) + 6 + (BB1 - 1) * 4) = YB(1)
        XB(2 * (6 + 2 * BB2 + 2 * BB1) + 7 + (BB1 - 1) * 4) = h / 2 - e - W1 / 2
        YB(2 * (6 + 2 * BB2 + 2 * BB1) + 7 + (BB1 - 1) * 4) = YB(1)
        XB(2 * (6 + 2 * BB2 + 2 * BB1) + 8 + (BB1 - 1) * 4) = h / 2 - e - W1 / 2
        YB(2 * (6 + 2 * BB2 + 2 * BB1) + 8 + (BB1 - 1) * 4) = YB(2)
        XB(2 * (6 + 2 * BB2 + 2 * BB1) + 9 + (BB1 - 1) * 4) = h / 2 - e - W1 / 2
        YB(2 * (6 + 2 * BB2 + 2 * BB1) + 9 + (BB1 - 1) * 4) = YB(2)
        XB(2 * (6 + 2 * BB2 + 2 * BB1) + 10 + (BB1 - 1) * 4) = -XB(4)
        YB(2 * (6 + 2 * BB2 + 2 * BB1) + 10 + (BB1 - 1) * 4) = YB(4)
        XB(2 * (6 + 2 * BB2 + 2 * BB1) + 11 + (BB1 - 1) * 4) = -XB(4)
        YB(2 * (6 + 2 * BB2 + 2 * BB1) + 11 + (BB1 - 1) * 4) = YB(4)
        For i = 1 To BB2
            SS = 0
            For Dot = 1 To i
                SS = SS + ponits2(Dot)
            Next
            XB(2 * (6 + 2 * BB2 + 2 * BB1) + 11 + (BB1 - 1) * 4 + i * 4 - 3) = h / 2 - W2 / 2
            YB(2 * (6 + 2 * BB2 + 2 * BB1) + 11 + (BB1 - 1) * 4 + i * 4 - 3) = f - W1 / 2 - b - SS
            XB(2 * (6 + 2 * BB2 + 2 * BB1) + 11 + (BB1 - 1) * 4 + i * 4 - 2) = h / 2 - W2 / 2
            YB(2 * (6 + 2 * BB2 + 2 * BB1) + 11 + (BB1 - 1) * 4 + i * 4 - 2) = f - W1 / 2 - b - SS
            XB(2 * (6 + 2 * BB2 + 2 * BB1) + 11 + (BB1 - 1) * 4 + i * 4 - 1) = h / 2 - W2 - g
            YB(2 * (6 + 2 * BB2 + 2 * BB1) + 11 + (BB1 - 1) * 4 + i * 4 - 1) = f - W1 / 2 - b - SS
            XB(2 * (6 + 2 * BB2 + 2 * BB1) + 11 + (BB1 - 1) * 4 + i * 4) = h / 2 - W2 / 2
            YB(2 * (6 + 2 * BB2 + 2 * BB1) + 11 + (BB1 - 1) * 4 + i * 4) = f - W1 / 2 - b - SS
        Next
        XB(2 * (6 + 2 * BB2 + 2 * BB1) + 11 + (BB1 - 1) * 4 + BB2 * 4 + 1) = h / 2 - W2 / 2
        YB(2 * (6 + 2 * BB2 + 2 * BB1) + 11 + (BB1 - 1) * 4 + BB2 * 4 + 1) = b - W1 / 2 + W2 / 2
        XB(2 * (6 + 2 * BB2 + 2 * BB1) + 11 + (BB1 - 1) * 4 + BB2 * 4 + 2) = h / 2 - W2 / 2
        YB(2 * (6 + 2 * BB2 + 2 * BB1) + 11 + (BB1 - 1) * 4 + BB2 * 4 + 2) = b - W1 / 2 + W2 / 2
        XB(2 * (6 + 2 * BB2 + 2 * BB1) + 11 + (BB1 - 1) * 4 + BB2 * 4 + 3) = h / 2 - e - W1 / 2
        YB(2 * (6 + 2 * BB2 + 2 * BB1) + 11 + (BB1 - 1) * 4 + BB2 * 4 + 3) = b - W1 / 2 + W2 / 2
        XB(2 * (6 + 2 * BB2 + 2 * BB1) + 11 + (BB1 - 1) * 4 + BB2 * 4 + 4) = h / 2 - e - W1 / 2
        YB(2 * (6 + 2 * BB2 + 2 * BB1) + 11 + (BB1 - 1) * 4 + BB2 * 4 + 4) = b - W1 / 2 + W2 / 2
        XB(2 * (6 + 2 * BB2 + 2 * BB1) + 11 + (BB1 - 1) * 4 + BB2 * 4 + 5) = h / 2 - e - W1 / 2
        YB(2 * (6 + 2 * BB2 + 2 * BB1) + 11 + (BB1 - 1) * 4 + BB2 * 4 + 5) = 0
        ' xbi holds the values for the odd points in the order they occur, with W3 once per
        ' division.
        xbi(1) = W1
        xbi(2) = W2
        For k = 1 To BB2
            xbi(2 * k + 1) = W2
            xbi(2 * k + 2) = W3
        Next k
        xbi(2 * BB2 + 3) = W2
        xbi(2 * BB2 + 4) = W2
        xbi(2 * BB2 + 5) = W1
        For k = 1 To BB1
            xbi(2 * BB2 + 5 + 2 * k - 1) = W1
            xbi(2 * BB2 + 5 + 2 * k) = W3
        Next
        xbi(6 + 2 * BB2 + 2 * BB1) = W1
        For k = 1 To BB1
            xbi(6 + 2 * BB2 + 2 * BB1 + 2 * k - 1) = W1
            xbi(6 + 2 * BB2 + 2 * BB1 + 2 * k) = W3
        Next
        xbi(6 + 2 * BB2 + 2 * BB1 + 2 * BB1 + 1) = W1
        xbi(6 + 2 * BB2 + 2 * BB1 + 2 * BB1 + 2) = W1
        xbi(6 + 2 * BB2 + 2 * BB1 + 2 * BB1 + 3) = W2
        For k = 1 To BB2
            xbi(6 + 2 * BB2 + 2 * BB1 + 2 * BB1 + 3 + 2 * k - 1) = W2
            xbi(6 + 2 * BB2 + 2 * BB1 + 2 * BB1 + 3 + 2 * k) = W3
        Next
        xbi(6 + 2 * BB2 + 2 * BB1 + 2 * BB1 + 3 + 2 * BB2 + 1) = W2
        xbi(6 + 2 * BB2 + 2 * BB1 + 2 * BB1 + 3 + 2 * BB2 + 2) = W2
        xbi(6 + 2 * BB2 + 2 * BB1 + 2 * BB1 + 3 + 2 * BB2 + 3) = W1

        ReDim ATSSC(3, 4 * (6 + 2 * BB2 + 2 * BB1))
        dianshu = 4 * (6 + 2 * BB2 + 2 * BB1)             '计算中常量
        For JiaoDu = 1 To dianshu
            For j = 1 To 3
                If j = 3 Then
                    ' Odd point k takes xbi((k + 1) / 2) and even points take -11. Since N is
                    ' even, the last point holds -11, which JiSuanJieMianNeiYuan reads as class 1.
                    If JiaoDu Mod 2 = 1 Then
                        ATSSC(j, JiaoDu) = xbi((JiaoDu + 1) / 2)                          '材料类型
                    Else
                        ATSSC(j, JiaoDu) = -11              '截面类型
                    End If

                End If

                If j = 1 Then ATSSC(j, JiaoDu) = XB(JiaoDu)

                If j = 2 Then ATSSC(j, JiaoDu) = YB(JiaoDu)
            Next

        Next

    End Sub

    Public Sub jiemian7(ByVal jiemiancanshu() As String)
        ' Builds a 26-point section from the parameters. As in jiemian6, odd points take their
        ' attribute from di and even points take -11.
        Dim aA As Double, b As Double, JiaoDu As Integer, JJ As Double, ffff As Double, SinA As Double
        Dim CosA As Double, c As Double, d As Double, j As Integer
        ReDim XB(26), YB(26)
        Dim di(13) As Double
        Dim W1 As Double, W2 As Double, W3 As Double, W4 As Double, W5 As Double, W6 As Double, JJJ As Double, JJ20Bozhonghang As Double
        Dim SS As Double, L3 As Double
        d = jiemiancanshu(2)
        c = jiemiancanshu(3)
        b = jiemiancanshu(4)
        aA = jiemiancanshu(5)
        W1 = jiemiancanshu(6)
        W2 = jiemiancanshu(7)
        W5 = jiemiancanshu(8)
        W3 = jiemiancanshu(9)
        W4 = jiemiancanshu(10)
        W6 = jiemiancanshu(11)
        JJ20Bozhonghang = jiemiancanshu(12)
        JJJ = jiemiancanshu(13)
        ' JJJ is a slope in percent, and the top edge rises by JJJ/100 per unit across. Example:
        ' JJJ = 2 over a run of 50 raises point 2 by 1 above point 1.
        ffff = JJJ / 100
        SinA = ffff / Math.Sqrt(1 + ffff ^ 2)
        CosA = 1 / Math.Sqrt(1 + ffff ^ 2)
        JJ = W1 / b
        SS = JJ / Math.Sqrt(1 + JJ ^ 2)
        L3 = 1 / Math.Sqrt(1 + JJ ^ 2)
        ' di(k) is the attribute of point 2k - 1; di(10) and di(12) are set by the branch below.
        di(1) = W4
        di(2) = W4
        di(3) = W4
        di(4) = W4
        di(5) = W5
        di(6) = W3
        di(7) = W3
        di(8) = W5
        di(9) = JJ20Bozhonghang
        di(11) = W6
        di(13) = JJ20Bozhonghang


        XB(1) = -0.5 * d + 0.5 * W5
        YB(1) = W1 + W2 - 0.5 * W4 - 0.5 * W6
        XB(2) = -aA
        YB(2) = YB(1) + (JJJ * (0.5 * d - aA - 0.5 * W5) / 100)
        XB(3) = XB(2)
        YB(3) = YB(2)
        XB(4) = 0
        YB(4) = W1 + W2 - 0.5 * W6 + 0.5 * d * JJJ / 100
        XB(5) = XB(4)
        YB(5) = YB(4)
        XB(6) = -XB(2)
        YB(6) = YB(2)
        XB(7) = XB(6)
        YB(7) = YB(6)
        XB(8) = -XB(1)
        YB(8) = YB(1)
        XB(9) = XB(1)
        YB(9) = YB(1)
        XB(10) = XB(1)
        YB(10) = W1 - 0.5 * W6
        ' If aA exceeds c/2, points 12 and 14 sit above y = 0 at JJ * (aA - c/2) - W6/2 +
        ' JJ20Bozhonghang/2, with JJ = W1/b, and di(10) and di(12) take JJ20Bozhonghang. Otherwise
        ' they sit on y = 0 at x = ±aA and take W6. Example c = 4, aA = 3: aA > 2, so the first
        ' branch applies with JJ times 1.
        If aA > 0.5 * c Then
            di(10) = JJ20Bozhonghang
            di(12) = JJ20Bozhonghang
            XB(11) = XB(2)
            YB(11) = YB(2)
            XB(12) = -aA
            YB(12) = JJ * (aA - 0.5 * c) - 0.5 * W6 + 0.5 * JJ20Bozhonghang
            XB(13) = XB(6)
            YB(13) = YB(6)
            XB(14) = -XB(12)
            YB(14) = YB(12)
            XB(15) = XB(8)
            YB(15) = YB(8)
            XB(16) = -XB(10)
            YB(16) = YB(10)
            XB(17) = XB(10)
            YB(17) = YB(10)
            XB(18) = XB(12)
            YB(18) = YB(12)
            XB(19) = XB(18)
            YB(19) = YB(18)
            XB(20) = -0.5 * c
            YB(20) = 0
            XB(21) = -0.5 * c
            YB(21) = 0
            XB(22) = 0.5 * c
            YB(22) = 0
            XB(23) = 0.5 * c
            YB(23) = 0
            XB(24) = XB(14)
            YB(24) = YB(14)
            XB(25) = XB(14)
            YB(25) = YB(14)
            XB(26) = XB(16)
            YB(26) = YB(16)
        Else
            di(10) = W6
            di(12) = W6
            XB(11) = XB(2)
            YB(11) = YB(2)
            XB(12) = -aA
            YB(12) = 0
            XB(13) = XB(6)
            YB(13) = YB(6)
            XB(14) = aA
            YB(14) = 0
            XB(15) = XB(8)
            YB(15) = YB(8)
            XB(16) = -XB(10)
            YB(16) = YB(10)
            XB(17) = -XB(16)
            YB(17) = YB(16)
            XB(18) = -0.5 * c
            YB(18) = 0
            XB(19) = -0.5 * c
            YB(19) = 0
            XB(20) = XB(12)
            YB(20) = YB(12)
            XB(21) = XB(12)
            YB(21) = YB(12)
            XB(22) = -XB(12)
            YB(22) = YB(12)
            XB(23) = -XB(12)
            YB(23) = YB(12)
            XB(24) = 0.5 * c
            YB(24) = 0
            XB(25) = 0.5 * c
            YB(25) = 0
            XB(26) = XB(16)
            YB(26) = YB(16)
        End If

        ReDim ATSSC(3, 26)
        dianshu = 26                                       '计算中常量
        For JiaoDu = 1 To 26
            For j = 1 To 3
                If j = 3 Then
                    If JiaoDu Mod 2 = 1 Then
                        ATSSC(j, JiaoDu) = di((JiaoDu + 1) / 2)                          '材料类型
                    Else
                        ATSSC(j, JiaoDu) = -11              '截面类型
                    End If

                End If

                If j = 1 Then ATSSC(j, JiaoDu) = XB(JiaoDu)

                If j = 2 Then ATSSC(j, JiaoDu) = YB(JiaoDu)
            Next

        Next

    End Sub

    Public Function AddtwoWidejiemian(ByVal yuanyoujiemian As Integer) As Integer
        ' Appends a copy of section yuanyoujiemian with every x doubled and y and the attribute
        ' row unchanged, then merges. Returns the number of an earlier identical section if there
        ' is one, else JS0.
        Dim Dianshu1 As Integer, Dianshu2 As Integer
        Dim JS1 As Integer, temp As Integer, LeiJiNo As Integer, Dot As Integer
        Dianshu1 = JVS(yuanyoujiemian)
        ReDim Preserve JVS(JS0 + 1)
        ' The source offset temp lies below the old JBV0, so enlarging SSC first leaves the source
        ' points intact.
        ReDim Preserve SSC(3, JBV0 + Dianshu1)
        JVS(JS0 + 1) = Dianshu1
        temp = 0
        For LeiJiNo = 1 To yuanyoujiemian - 1
            temp = temp + JVS(LeiJiNo)
        Next
        For Dot = 1 To Dianshu1
            For JS1 = 1 To 3
                SSC(3, JBV0 + Dot) = SSC(3, temp + Dot)
                SSC(2, JBV0 + Dot) = SSC(2, temp + Dot)
                SSC(1, JBV0 + Dot) = 2 * SSC(1, temp + Dot)
            Next
        Next
        JBV0 = JBV0 + Dianshu1
        JS0 = JS0 + 1
        Call HeBingJieMian()
        If HBJMBL <> 0 Then Return HBJMBL
        Return JS0
    End Function

    Public Function AddtwoHighjiemian(ByVal yuanyoujiemian As Integer, ByVal times As Double) As Integer
        ' Same flow as AddtwoWidejiemian, but y is scaled by times and x is kept. Example: times =
        ' 2 turns a point (1, 3) into (1, 6).
        Dim Dianshu1 As Integer, Dianshu2 As Integer
        Dim JS1 As Integer, temp As Integer, LeiJiNo As Integer, Dot As Integer
        Dianshu1 = JVS(yuanyoujiemian)
        ReDim Preserve JVS(JS0 + 1)
        ReDim Preserve SSC(3, JBV0 + Dianshu1)
        JVS(JS0 + 1) = Dianshu1
        temp = 0
        For LeiJiNo = 1 To yuanyoujiemian - 1
            temp = temp + JVS(LeiJiNo)
        Next
        For Dot = 1 To Dianshu1
            For JS1 = 1 To 3
                SSC(3, JBV0 + Dot) = SSC(3, temp + Dot)
                SSC(2, JBV0 + Dot) = times * SSC(2, temp + Dot)
                SSC(1, JBV0 + Dot) = SSC(1, temp + Dot)
            Next
        Next
        JBV0 = JBV0 + Dianshu1
        JS0 = JS0 + 1
        Call HeBingJieMian()
        If HBJMBL <> 0 Then Return HBJMBL
        Return JS0
    End Function

    Public Function AnalyticalSection() As Boolean       '解析截面
        Dim JS1 As Integer, Dot As Integer, K As Integer, banjing As Double
        Dim number As Integer
        Dim s_tmp As String
        ' The parameter buffer has 14 slots, 0 to 13, matching the rows of arrcyjm.
        ReDim jiemiancanshu(13)
        ' Any runtime error, such as a parameter string that does not convert to a number, jumps
        ' to aa, which shows a message and returns False.
        On Error GoTo aa
        For JS1 = 1 To JS0
            ' Only one-point placeholders are expanded. The offset is recomputed for each one
            ' because earlier expansions have moved later points.
            If JVS(JS1) = 1 Then
                number = 0
                For Dot = 1 To JS1 - 1
                    number = number + JVS(Dot)
                Next
                ' K is the common-section number stored in the placeholder's attribute row,
                ' converted to Integer.
                K = SSC(3, number + 1)
                ' Exit Function here returns False, the Boolean default, after reporting the
                ' out-of-range number.
                If K > arrcyjm.GetUpperBound(1) Then
                    s_tmp = "第" & JS1 & "号截面对应的常用截面号" & K & "超出常用截面最大编号" & arrcyjm.GetUpperBound(1)
                    MsgBox(s_tmp)
                    Exit Function
                End If
                For Dot = 0 To 13
                    jiemiancanshu(Dot) = arrcyjm(Dot, K)
                Next
                ' The shape code in row 0, minus 1, picks the generator: code 1 is a circle using
                ' the radius in row 2, and codes 2 to 7 call jiemian2 to jiemian7 with the whole
                ' parameter set.
                Select Case CInt(arrcyjm(0, K)) - 1
                    Case 0
                        banjing = System.Convert.ToDouble(arrcyjm(2, K))
                        Call yuanjiemian(banjing)
                    Case 1
                        Call jiemian2(jiemiancanshu)
                    Case 2
                        Call jiemian3(jiemiancanshu)
                    Case 3
                        Call jiemian4(jiemiancanshu)
                    Case 4
                        Call jiemian5(jiemiancanshu)
                    Case 5
                        Call jiemian6(jiemiancanshu)
                    Case 6
                        Call jiemian7(jiemiancanshu)
                End Select
                ' The placeholder is replaced by the generator's ATSSC points. JS0 does not
                ' change, so the loop bound stays valid.
                Call tihuan2(JS1, dianshu, ATSSC)
            End If
        Next
        Return True
aa:
        MsgBox("截面解析有误 !", MsgBoxStyle.OkOnly, TileName)
        Return False
    End Function

    Public Function ZhuLanJieMian(ByVal banjing As Double) As Integer

        ' Returns the number of an existing 37-point circle of radius b if there is one; otherwise
        ' it appends such a circle.
        Dim Yz1 As Double, z As Double, JiaoDu As Integer, jiaodu1 As Double
        Dim j As Integer, Dot As Integer, JS1 As Integer, b As Double
        b = banjing
        For JS1 = 1 To JS0
            If JVS(JS1) = 37 Then
                Dot = 0
                For JiaoDu = 1 To JS1 - 1
                    Dot = Dot + JVS(JiaoDu)
                Next
                ' Point 1 of such a circle is (0, 2b) and point 28, at angle 2*pi, is (b, b), so
                ' point 1 minus point 28 is (-b, b). Example b = 2: (0, 4) minus (2, 2) gives (-2,
                ' 2), a match. The x and y tolerances differ, 1e-7 and 1e-6.
                Yz1 = SSC(2, Dot + 1) - SSC(2, Dot + 28)
                z = SSC(1, Dot + 1) - SSC(1, Dot + 28)
                If Math.Abs(z + b) < 0.0000001 And Math.Abs(Yz1 - b) < 0.000001 Then
                    ' A match returns at once without calling HeBingJieMian.
                    Return JS1
                End If
            End If

        Next

        ReDim Preserve JVS(JS0 + 1)
        ReDim Preserve SSC(3, JBV0 + 37)
        JVS(JS0 + 1) = 37                                       '计算中常量
        For JiaoDu = 1 To 37
            ' Angles step 10 degrees from the top, pi/2 + (k - 1) * pi/18, and the attribute row
            ' follows yuanjiemian: 1, then 2b, then -1.
            jiaodu1 = Math.PI / 2 + (JiaoDu - 1) * 10 / 90 * Math.PI / 2
            For j = 1 To 3
                If j = 3 Then
                    If JiaoDu = 1 Then
                        SSC(j, JBV0 + JiaoDu) = 1                          '材料类型
                    ElseIf JiaoDu = 2 Then
                        SSC(j, JBV0 + JiaoDu) = 2 * b                      '惯性矩半径的平方
                    Else
                        SSC(j, JBV0 + JiaoDu) = -1                         '截面类型
                    End If

                End If

                If j = 1 Then SSC(j, JBV0 + JiaoDu) = b * Math.Cos(jiaodu1)

                If j = 2 Then SSC(j, JBV0 + JiaoDu) = b + b * Math.Sin(jiaodu1)

                ' As in yuanjiemian, the last j pass leaves point 37 exactly equal to point 1.
                If JiaoDu = 37 Then                                '最后一个截面与首截面相同
                    SSC(3, JBV0 + JiaoDu) = -1
                    SSC(2, JBV0 + JiaoDu) = SSC(2, JBV0 + 1)            '试验当中的模板国外没有搞过，所发
                    SSC(1, JBV0 + JiaoDu) = SSC(1, JBV0 + 1)            '现ATSSC(2,13)=0有错误，应该是1
                End If

            Next

        Next

        ' The counters rise after the points are written, and then the merge runs, so the result
        ' follows HBJMBL as in the other add functions.
        JBV0 = JBV0 + 37
        JS0 = JS0 + 1
        Call HeBingJieMian()
        If HBJMBL <> 0 Then Return HBJMBL
        Return JS0
    End Function

End Module
