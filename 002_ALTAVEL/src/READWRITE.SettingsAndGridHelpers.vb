' Reads and writes settings and grid data, and fills the module-level arrays used for sections
' (JiemianTX, SSC, JVS), elements (JEOR, SXZ, SSCL2), steel materials (JTCN, SCAAB, SCAA) and
' concrete materials (SEG, HNTBH, HNTLQ). Grid helpers address rows 1-based and columns 0-based,
' and renumber column 0 after edits. Several routines append to shared tables by raising a counter
' (JS0, JE0, JGSY, JM0), and AddJM and addGJCL2 first look for an identical existing entry so that
' duplicates reuse its index. For one steel index k, addGJCL0, addGJCL1 and addGJCL2 must run in
' that order, because each reads what the one before it stored in JTCN and SCAAB.
Option Strict Off
Option Explicit On
Imports Microsoft.Office.Interop
Imports Microsoft.Office.Interop.Excel
Imports System.Math
Partial Module READWRITE
    ''' <summary>
    ''' Sets key lpKeyName in section lpApplicationName of an INI-style text file by reading every
    ''' line into s(1..n) and writing the whole file back. i tracks progress: it starts at n (header
    ''' not seen), becomes the header's line number once found, and becomes -1 once the key is
    ''' written. Example: given "[A]", "x=1", "[B]", "y=2" and a call with A, y, 5, i becomes 1 at
    ''' "[A]", and at "[B]" the line "y=5" is printed before it, which closes section A.
    ''' </summary>
    Public Sub WritePrivateFileString(ByVal lpApplicationName As String, ByVal lpKeyName As String, ByVal lpString As String, ByVal lpFileName As String)
        Dim cs As Int32, m As Int32
        Dim ilinenumber, i, IL As Int32
        Dim s(1) As String
        On Error GoTo L0
        cs = FreeFile
        FileOpen(cs, lpFileName, OpenMode.Input)
        ' The first pass only counts lines, so that s can be sized to exactly n+1 entries before
        ' the second pass fills s(1..n).
        Do While Not EOF(cs)
            s(0) = LineInput(cs)
            ilinenumber = ilinenumber + 1
        Loop
        ReDim s(ilinenumber)
        FileClose(cs)
        FileOpen(cs, lpFileName, OpenMode.Input)
        ilinenumber = 0
        Do While Not EOF(cs)
            ilinenumber = ilinenumber + 1
            s(ilinenumber) = LineInput(cs)
        Loop
' A missing or unreadable file jumps here with ilinenumber still 0, so i is 0, the loop is skipped
' and the header-plus-key block at L1 creates the file.
L0:
100:
        On Error GoTo L1
        FileClose(cs)
        ' Output mode truncates the file, so every kept line must be printed again from s in the
        ' loop below.
        FileOpen(cs, lpFileName, OpenMode.Output)
        i = ilinenumber  ' 行数
        lpApplicationName = "[" + lpApplicationName + "]"
        lpKeyName = lpKeyName + "="
        For m = 1 To ilinenumber
            ' Matching uses InStr, so a header found anywhere inside a line counts as a match; a
            ' key name must start the line.
            If InStr(s(m), lpApplicationName) > 0 And i > 0 Then ' 看是否在所代表的特性项之中
                i = m  ' 是的话，记录下行号
            End If
            If InStr(LTrim(s(m)), lpKeyName) = 1 And i < m And i > 0 Then ' 是，并是所代表的项中有lpCaption关键字
                s(m) = lpKeyName + lpString  ' 就用新的字符串取代
                i = -1
            End If
            ' This test comes after the header test, which has just set i = m on the header's own
            ' line, so the "[" in the header itself does not count as the start of the next
            ' section.
            If InStr(s(m), "[") > 0 And i < m And i > 0 Then ' 没有，并到了新的特性项的开始行
                PrintLine(cs, lpKeyName + lpString) ' 就将它插入在下一个特性项的开始
                i = -1
            End If
            PrintLine(cs, s(m)) ' 输出原有文本
            ' On the last line, the key is appended if the section is still open, including the
            ' case where the header itself is the final line.
            If m = ilinenumber And i > 0 And (i < ilinenumber Or InStr(s(m), lpApplicationName) > 0) Then ' 是文件尾吗
                PrintLine(cs, lpKeyName + lpString) '是，插入它
                i = -1
            End If
        Next
L1:
200:
        ' i still equal to n means the header never matched, so the section and key are appended
        ' at the end of the file.
        If i = ilinenumber Then  ' 找过文件尾
            PrintLine(cs, lpApplicationName) '是，在尾部加入所代表的特性项
            PrintLine(cs, lpKeyName + lpString) ' 在下一行增加lpCaption键名
        End If
        FileClose(cs)
    End Sub
    ''' <summary>
    ''' Row i is 1-based and column j is 0-based. A row or column past the grid's size, or an empty
    ''' (Nothing) cell, leaves the result at its default of 0. Otherwise the trimmed cell text is
    ''' converted to Single. GetInt below follows the same rules.
    ''' </summary>
    Function GetFloat(ByVal eventSender As System.Windows.Forms.DataGridView, ByVal i As Integer, ByVal j As Integer) As Single
        Dim S As String
        If i <= eventSender.RowCount And j < eventSender.ColumnCount Then
            S = eventSender.Rows(i - 1).Cells(j).Value
            If S Is Nothing Then Exit Function
            GetFloat = CSng(S.Trim)
        End If
    End Function
    Function GetInt(ByVal eventSender As System.Windows.Forms.DataGridView, ByVal i As Integer, ByVal j As Integer) As Integer
        Dim S As String
        If i <= eventSender.RowCount And j < eventSender.ColumnCount Then
            S = eventSender.Rows(i - 1).Cells(j).Value
            If S Is Nothing Then Exit Function
            GetInt = CInt(S.Trim)
        End If
    End Function
    ''' <summary>
    ''' Reads a cell with no bounds check, using a 1-based row i and a 0-based column j. SetText
    ''' writes the same way.
    ''' </summary>
    Function GetText(ByVal eventSender As System.Windows.Forms.DataGridView, ByVal i As Integer, ByVal j As Integer) As String
        GetText = eventSender.Rows(i - 1).Cells(j).Value
    End Function
    Sub SetText(ByVal eventSender As System.Windows.Forms.DataGridView, ByVal i As Integer, ByVal j As Integer, ByVal s As String)
        eventSender.Rows(i - 1).Cells(j).Value = s
    End Sub
    ''' <summary>
    ''' Deletes every row that has at least one selected cell, then renumbers column 0 with
    ''' Drawpicture.FORMATI of each row's 1-based position.
    ''' </summary>
    Sub DelGridline(ByVal Grid As System.Windows.Forms.DataGridView)
        Dim i, j1, i1, j As Integer
        For i = 0 To Grid.Rows.Count - 1
            For j1 = 0 To Grid.Columns.Count - 1
                If Grid.Rows(i).Cells(j1).Selected = True Then
                    Grid.Rows(i).Selected = True
                End If
            Next
        Next
        ' Removal walks SelectedRows from its last entry down to its first, so the entries not yet
        ' removed are still there when they are reached.
        For i1 = Grid.SelectedRows.Count To 1 Step -1
            Grid.Rows.RemoveAt(Grid.SelectedRows(i1 - 1).Index)
        Next
        For i = 0 To Grid.Rows.Count - 1
            For j = 0 To Grid.Columns.Count - 1
                Grid.Rows(i).Cells(0).Value = Drawpicture.FORMATI(i + 1, 5)
            Next j
        Next i
    End Sub
    ''' <summary>
    ''' When Currentrowindex is 0 or more, adds one row and shifts the contents of columns 1 onward
    ''' down by one from Currentrowindex+1. This leaves rows Currentrowindex and Currentrowindex+1
    ''' holding identical data. Only the new last row gets a number in column 0.
    ''' </summary>
    Sub AddGridline(ByVal Grid As System.Windows.Forms.DataGridView)
        Dim j1, i, j As Integer
        j1 = Grid.ColumnCount
        If Currentrowindex >= 0 Then
            Grid.RowCount = Grid.RowCount + 1
            ' The copy runs bottom-up so that each source row is read before it is overwritten.
            ' Example: with 3 rows and Currentrowindex 0, row 3 takes row 2, row 2 takes row 1,
            ' and row 1 takes row 0.
            For i = Grid.RowCount - 1 To Currentrowindex + 1 Step -1
                For j = 1 To j1 - 1
                    Grid.Rows(i).Cells(j).Value = Grid.Rows(i - 1).Cells(j).Value
                Next
            Next
            Grid.Rows(Grid.RowCount - 1).Cells(0).Value = Drawpicture.FORMATI(Grid.RowCount, 5)
        End If
    End Sub
    ''' <summary>
    ''' Finds the highest and lowest value across columns 1 and 3 of JiemianTX and shifts both
    ''' columns by their midpoint. It then passes the data to CHANGEDXF2 and treats index JS0+1 as a
    ''' candidate section. If the candidate's point coordinates match an existing section, JEOR(i1,
    ''' J1) gets that section's number; otherwise the candidate is kept as section JS0+1.
    ''' </summary>
    Sub AddJM(ByVal i1 As Integer, ByVal J1 As Integer)
        Dim J As Integer
        Dim DXBZ As Integer = 0
        Dim i As Integer
        Dim k As Integer
        Dim L1 As Integer
        Dim L2 As Integer
        Dim d As Single
        Dim a1 As Single = -1000
        Dim b1 As Single = 1000
        For j = 1 To XIANSHU
            For i = 0 To 2 Step 2
                If a1 < JiemianTX(j, i + 1) Then
                    a1 = JiemianTX(j, i + 1)
                End If
                If b1 > JiemianTX(j, i + 1) Then
                    b1 = JiemianTX(j, i + 1)
                End If
            Next
        Next
        ' The midpoint sits halfway between the extremes. For example, a maximum of 4 and a
        ' minimum of -2 give d = 1, so the shifted values span -3 to 3.
        d = 0.5 * (a1 + b1)
        For j = 1 To XIANSHU
            For i = 0 To 2 Step 2
                JiemianTX(j, i + 1) = JiemianTX(j, i + 1) - d
            Next
        Next
        row1 = JS0 + 1
        Dim my As New PRIDELIO.MyDll3D
        my.CHANGEDXF2(True, JieMianShow, XIANSHU, JS0, JBV0, JVS, SSC, JiemianTX)
        L2 = LeiJi(row1, JVS)
        L1 = 0
        ' Only sections with the same point count as the candidate are compared. L1 is the running
        ' start offset of section J in SSC, and two sections match when all three coordinates of
        ' every point differ by no more than 0.005.
        For J = 1 To JS0
            If JVS(J) = JVS(row1) Then
                For i = 1 To JVS(J)
                    DXBZ = 0
                    For k = 1 To 3
                        If Abs(SSC(k, L1 + i) - SSC(k, L2 + i)) > 0.005 Then
                            DXBZ = 1
                            Exit For
                        End If
                    Next
                    If DXBZ = 1 Then
                        Exit For
                    End If
                Next
                If DXBZ = 0 Then
                    JEOR(i1, J1) = J
                    Exit Sub
                End If
            End If
            L1 = L1 + JVS(J)
        Next
        ' No match was found, so the candidate becomes a new section: the section count JS0 and
        ' the total point count JBV0 both grow.
        JS0 = JS0 + 1
        JVS(JS0) = JVS(row1)
        JBV0 = JBV0 + JVS(row1)
        JEOR(i1, J1) = JS0
    End Sub
    ''' <summary>
    ''' Swaps the element rows i1 and J1 across JEOR (18 columns), SXZ (8 columns) and SSCL2 (3
    ''' columns), using a temporary array for each.
    ''' </summary>
    Sub ChangeEle(ByVal i1 As Integer, ByVal J1 As Integer)
        Dim IFU1 As Integer
        Dim LB1(18) As Integer
        Dim XZLB1(8) As Single
        Dim SSCLB1(8) As Single
        For IFU1 = 1 To 18
            LB1(IFU1) = JEOR(J1, IFU1)  '单元性状
        Next
        For IFU1 = 1 To 8
            XZLB1(IFU1) = SXZ(J1, IFU1)
        Next
        For IFU1 = 1 To 3
            SSCLB1(IFU1) = SSCL2(J1, IFU1)
        Next
        For IFU1 = 1 To 18
            JEOR(J1, IFU1) = JEOR(i1, IFU1)  '单元性状
        Next
        For IFU1 = 1 To 8
            SXZ(J1, IFU1) = SXZ(i1, IFU1)
        Next
        For IFU1 = 1 To 3
            SSCL2(J1, IFU1) = SSCL2(i1, IFU1)
        Next
        For IFU1 = 1 To 18
            JEOR(i1, IFU1) = LB1(IFU1)  '单元性状
        Next
        For IFU1 = 1 To 8
            SXZ(i1, IFU1) = XZLB1(IFU1)
        Next
        For IFU1 = 1 To 3
            SSCL2(i1, IFU1) = SSCLB1(IFU1)
        Next
    End Sub
    ''' <summary>
    ''' Deletes element i1 by shifting the rows of JEOR and SXZ after it up by one and decrementing
    ''' JE0. The old last row keeps its values but now lies past the count.
    ''' </summary>
    Sub Ele_1(ByVal i1 As Integer)
        Dim I As Integer
        Dim j As Integer
        For j = i1 To JE0 - 1
            For I = 1 To 18
                JEOR(j, I) = JEOR(j + 1, I)
            Next
            For I = 1 To 8
                SXZ(j, I) = SXZ(j + 1, I)
            Next
        Next
        JE0 = JE0 - 1
    End Sub
    ''' <summary>
    ''' Stores a type code in JTCN(k, 2): 1 by default, 2 if the text contains "1600", and 3 if it
    ''' contains "270". The "270" test runs last, so it wins when both substrings are present.
    ''' </summary>
    Sub addGJCL0(ByVal k As Integer, ByVal CHRACTER As String)
        JTCN(k, 2) = 1
        If InStr(CHRACTER, "1600") > 0 Then
            JTCN(k, 2) = 2
        End If
        If InStr(CHRACTER, "270") > 0 Then
            JTCN(k, 2) = 3
        End If
    End Sub
    ''' <summary>
    ''' Parses the comma-separated fields of CHRACTER into DOUAR and fills JTCN(k, 4), JTCN(k, 5)
    ''' and SCAAB(k, 0..3). The factor applied to DOUAR(3) depends on the type code that addGJCL0
    ''' left in JTCN(k, 2).
    ''' </summary>
    Sub addGJCL1(ByVal k As Integer, ByVal CHRACTER As String)
        Dim Num As Integer
        Dim DOUAR(20) As Single
        Call str_DouAr(CHRACTER, ",", DOUAR, Num) '钢筋根数，强度，直径
        JTCN(k, 4) = DOUAR(2)
        ' For example, type 1 with DOUAR(3) = 10 gives SCAAB(k, 0) = 0.0080384.
        If JTCN(k, 2) = 1 Then SCAAB(k, 0) = DOUAR(3) * 0.00080384   '钢材面积，强度
        If JTCN(k, 2) = 2 Then SCAAB(k, 0) = DOUAR(3) * 0.000019625
        If JTCN(k, 2) = 3 Then SCAAB(k, 0) = DOUAR(3) * 0.00014
        SCAAB(k, 1) = DOUAR(5) 'c
        SCAAB(k, 2) = DOUAR(6) '钢筋中心到梁中心距离
        SCAAB(k, 3) = DOUAR(7) * 0.000001 '钢铰线松弛率
        ' If DOUAR(8) and DOUAR(9) add up to more than 1, the flag is 0. Otherwise DOUAR(9) > 0
        ' gives 1, overriding the 2 that DOUAR(8) > 0 would give. If both are 0, JTCN(k, 5) keeps
        ' its previous value.
        If (DOUAR(8) + DOUAR(9)) > 1 Then
            JTCN(k, 5) = 0
        Else
            If DOUAR(8) > 0 Then JTCN(k, 5) = 2
            If DOUAR(9) > 0 Then JTCN(k, 5) = 1
        End If
    End Sub
    ''' <summary>
    ''' Builds a 12-field material row in SCAA from SCAAB(k, ...) and the parsed fields, then
    ''' replaces the type code in JTCN(k, 2) with a material index. That replacement means this must
    ''' run only once per k, and only after addGJCL1.
    ''' </summary>
    Sub addGJCL2(ByVal k As Integer, ByVal CHRACTER As String)
        Dim Num As Integer
        Dim DOUAR(20) As Single
        Call str_DouAr(CHRACTER, ",", DOUAR, Num)
        Dim NUM0 As Integer
        Dim K0 As Integer
        Dim IFU1 As Integer
        ' The candidate is always written at row JGSY+1, even when it later turns out to match an
        ' existing row; the table only counts it as used when it is new.
        NUM0 = JGSY + 1
        SCAA(NUM0, 1) = SCAAB(k, 3)
        SCAA(NUM0, 2) = SCAAB(k, 0)
        SCAA(NUM0, 3) = 200000
        If DOUAR(5) > 0 And DOUAR(5) < 0.1 Then
            SCAA(NUM0, 5) = DOUAR(5)
        Else
            SCAA(NUM0, 5) = 0.05
        End If
        SCAA(NUM0, 4) = DOUAR(2) '钢筋松弛系数
        SCAA(NUM0, 6) = SCAAB(k, 1) '钢筋c值
        SCAA(NUM0, 7) = SCAAB(k, 2) '到底梁中距离
        SCAA(NUM0, 8) = DOUAR(4) * 0.001 '钢筋直径
        If JTCN(k, 5) = 0 Then SCAA(NUM0, 8) = SCAA(NUM0, 8) * 0.5 '钢绞线 取钢筋直径的 0.5
        SCAA(NUM0, 10) = 400   '   钢筋标准强度
        If JTCN(k, 2) = 1 Then SCAA(NUM0, 9) = 750
        If JTCN(k, 2) = 2 Then SCAA(NUM0, 9) = 1280
        If JTCN(k, 2) = 3 Then       '   钢绞线设计强度
            SCAA(NUM0, 3) = 195000
            If DOUAR(5) > 0.1 And DOUAR(5) < 1.1 Then
                SCAA(NUM0, 5) = DOUAR(5)   '0.2~0.3
            Else
                SCAA(NUM0, 5) = 1
            End If
            SCAA(NUM0, 9) = 1260 '   钢绞线标准强度
            SCAA(NUM0, 10) = 390
        End If
        SCAA(NUM0, 11) = 78.5
        If DOUAR(3) > 0.5 Then
            SCAA(NUM0, 12) = DOUAR(3)
        Else
            SCAA(NUM0, 12) = 1 '钢筋根数
        End If
        ' A match needs all 12 fields to agree within 0.000001. On a match the existing index is
        ' reused; otherwise the scratch row becomes material JGSY.
        For K0 = 1 To JGSY
            For IFU1 = 1 To 12
                If Abs(SCAA(K0, IFU1) - SCAA(NUM0, IFU1)) > 0.000001 Then
                    GoTo 200
                End If
            Next IFU1
            JTCN(k, 2) = K0  '钢筋材料
            Exit Sub
200:
        Next K0
        JGSY = JGSY + 1
        JTCN(k, 2) = JGSY
    End Sub
    ''' <summary>
    ''' Appends material number JM0 with identifiers k and L. The value of k selects one of the
    ''' fixed rows of SEG values below; a k that is not listed keeps the first set (32500, 32500,
    ''' 26, 0.00001, 18.4).
    ''' </summary>
    Sub addCL(ByVal k As Integer, ByVal L As Integer)
        JM0 = JM0 + 1
        HNTBH(JM0) = k
        HNTLQ(JM0) = L
        SEG(JM0, 1) = 32500
        SEG(JM0, 2) = 32500
        SEG(JM0, 3) = 26
        SEG(JM0, 4) = 0.00001
        SEG(JM0, 5) = 18.4
        If k = 15 Then
            SEG(JM0, 1) = 22000
            SEG(JM0, 2) = 22000
            SEG(JM0, 3) = 24
            SEG(JM0, 4) = 0.00001
            SEG(JM0, 5) = 6.9
        End If
        If k = 20 Then
            SEG(JM0, 1) = 25500
            SEG(JM0, 2) = 25500
            SEG(JM0, 3) = 24.5
            SEG(JM0, 4) = 0.00001
            SEG(JM0, 5) = 9.2
        End If
        If k = 25 Then
            SEG(JM0, 1) = 28000
            SEG(JM0, 2) = 28000
            SEG(JM0, 3) = 25
            SEG(JM0, 4) = 0.00001
            SEG(JM0, 5) = 11.6
        End If
        If k = 30 Then
            SEG(JM0, 1) = 30000
            SEG(JM0, 2) = 30000
            SEG(JM0, 3) = 25.5
            SEG(JM0, 4) = 0.00001
            SEG(JM0, 5) = 13.8
        End If
        If k = 35 Then
            SEG(JM0, 1) = 31500
            SEG(JM0, 2) = 31500
            SEG(JM0, 3) = 26
            SEG(JM0, 4) = 0.00001
            SEG(JM0, 5) = 16.1
        End If
        If k = 45 Then
            SEG(JM0, 1) = 33500
            SEG(JM0, 2) = 33500
            SEG(JM0, 3) = 26
            SEG(JM0, 4) = 0.00001
            SEG(JM0, 5) = 20.5
        End If
        If k = 50 Then
            SEG(JM0, 1) = 34500
            SEG(JM0, 2) = 34500
            SEG(JM0, 3) = 26
            SEG(JM0, 4) = 0.00001
            SEG(JM0, 5) = 22.4
        End If
        If k = 55 Then
            SEG(JM0, 1) = 35500
            SEG(JM0, 2) = 35500
            SEG(JM0, 3) = 26
            SEG(JM0, 4) = 0.00001
            SEG(JM0, 5) = 26.5
        End If
        If k = 60 Then
            SEG(JM0, 1) = 36000
            SEG(JM0, 2) = 36000
            SEG(JM0, 3) = 26
            SEG(JM0, 4) = 0.00001
            SEG(JM0, 5) = 26.5
        End If
        If k = 65 Then
            SEG(JM0, 1) = 36500
            SEG(JM0, 2) = 36500
            SEG(JM0, 3) = 26
            SEG(JM0, 4) = 0.00001
            SEG(JM0, 5) = 28.5
        End If
        If k = 70 Then
            SEG(JM0, 1) = 37000
            SEG(JM0, 2) = 37000
            SEG(JM0, 3) = 26
            SEG(JM0, 4) = 0.00001
            SEG(JM0, 5) = 30.5
        End If
        If k = 75 Then
            SEG(JM0, 1) = 37500
            SEG(JM0, 2) = 37500
            SEG(JM0, 3) = 26
            SEG(JM0, 4) = 0.00001
            SEG(JM0, 5) = 32.4
        End If
        If k = 80 Then
            SEG(JM0, 1) = 38000
            SEG(JM0, 2) = 38000
            SEG(JM0, 3) = 26
            SEG(JM0, 4) = 0.00001
            SEG(JM0, 5) = 34.6
        End If
        If k = 345 Then    ' 钢筋强度，钢筋弹性模量，钢筋重量，钢绞线松弛率，钢筋标准强度
            SEG(JM0, 1) = 206000
            SEG(JM0, 2) = 206000
            SEG(JM0, 3) = 78.5
            SEG(JM0, 4) = 0.000012
            SEG(JM0, 5) = 310
        End If
        If k = 1860 Then  '钢绞线抗拉强度标准值(MPa)
            SEG(JM0, 1) = 195000
            SEG(JM0, 2) = 195000
            SEG(JM0, 3) = 78.5
            SEG(JM0, 4) = 0.000012
            SEG(JM0, 5) = 1260
        End If
    End Sub
    ''' <summary>
    ''' Linear interpolation over the points N1..n2. The first segment whose end points bracket u
    ''' (inclusive) and whose ends lie more than 0.005 apart gives the result, and X may run in
    ''' either direction. If no segment brackets u, the result is 0. Example: X = (0, 10), Y = (2,
    ''' 4) and u = 5 give 3.
    ''' </summary>
    Function LAG22(ByVal N1 As Integer, ByVal n2 As Integer, ByVal u As Single, ByVal X() As Single, ByVal Y() As Single) As Single
        Dim i As Integer
        LAG22 = 0
        For i = N1 + 1 To n2
            If (((u - X(i - 1)) * (u - X(i)) <= 0) And (Abs(X(i) - X(i - 1)) > 0.005)) Then
                LAG22 = Y(i - 1) + (Y(i) - Y(i - 1)) * (u - X(i - 1)) / (X(i) - X(i - 1))
                Exit For
            End If
        Next i
    End Function
    ''' <summary>
    ''' Rebuilds SBC, discarding its old contents. For each element i, drawHDM is called on the
    ''' section JEOR(i, 3) and then JEOR(i, 4), each before two reads of SectionWidth. The results
    ''' fill SBC(i, 1..4) in this order: SectionWidth(2) and SectionWidth(1) for the first section,
    ''' then the same pair for the second.
    ''' </summary>
    Sub QMXYXKDJS()
        Dim i, j, k1, k As Integer
        Dim s As Single
        Dim w As Single
        ReDim SBC(JED, 4)
        For i = 1 To JED
            k = 0
            For j = 1 To 2
                For k1 = 2 To 1 Step -1
                    k = k + 1
                    Call drawHDM(0, JEOR(i, 2 + j), 1, 1)
                    SBC(i, k) = SectionWidth(k1, w)
                Next k1
            Next j
        Next i
    End Sub
    ''' <summary>
    ''' Returns the value at position X interpolated between SXZ(i, 3) and SXZ(i, 7) along the first
    ''' element whose span SXZ(i, 1)..SXZ(i, 5) contains X. Example: a span of 0..10 with values 1
    ''' and 2 gives 1.4 at X = 4.
    ''' </summary>
    Function QMXY(ByVal X As Single) As Single
        Dim i As Integer
        For i = 1 To JED
            If (X - SXZ(i, 1)) * (X - SXZ(i, 5)) <= 0 Then
                QMXY = SXZ(i, 3) + (SXZ(i, 7) - SXZ(i, 3)) * (X - SXZ(i, 1)) / (SXZ(i, 5) - SXZ(i, 1)) '7:下底缘底部
                GoTo 200
            End If
        Next
        ' Outside the overall span, the line of the first or last element is extended. This
        ' assumes SXZ(1, 1) is the smallest start and SXZ(JED, 5) the largest end.
        If X < SXZ(1, 1) Then
            QMXY = SXZ(1, 3) + (SXZ(1, 7) - SXZ(1, 3)) * (X - SXZ(1, 1)) / (SXZ(1, 5) - SXZ(1, 1)) '7:下底缘底部
        End If
        If X > SXZ(JED, 5) Then
            QMXY = SXZ(JED, 3) + (SXZ(JED, 7) - SXZ(JED, 3)) * (X - SXZ(JED, 1)) / (SXZ(JED, 5) - SXZ(JED, 1))
        End If
200:
    End Function
    ''' <summary>
    ''' Converts SCIP(ip, 3) at position SCIP(ip, 1) using two interpolated values: ad (from SXZ
    ''' columns 3 to 7) and ab (from SXZ columns 4 to 8). Both come from the containing element, or
    ''' from an extension of the first or last element.
    ''' </summary>
    Function ChangeSCIP(ByVal ip As Integer) As Boolean
        Dim j As Integer
        Dim ad As Single
        Dim ab As Single
        Dim ak As Single
        For j = 1 To JED
            If (SCIP(ip, 1) - SXZ(j, 1)) * (SCIP(ip, 1) - SXZ(j, 5)) <= 0 Then
                ad = SXZ(j, 3) + (SCIP(ip, 1) - SXZ(j, 1)) / (SXZ(j, 5) - SXZ(j, 1)) * (SXZ(j, 7) - SXZ(j, 3))
                ab = SXZ(j, 4) + (SCIP(ip, 1) - SXZ(j, 1)) / (SXZ(j, 5) - SXZ(j, 1)) * (SXZ(j, 8) - SXZ(j, 4))
                ' The conversion v → ad − ab − v is its own inverse, so calling this twice for the
                ' same ip restores the original value.
                SCIP(ip, 3) = ad - ab - SCIP(ip, 3)
                GoTo 200
            End If
        Next
        If SCIP(ip, 1) < SXZ(1, 1) Then
            j = 1
        End If
        If SCIP(ip, 1) > SXZ(JED, 5) Then
            j = JED
        End If
        ' If the loop ran to the end without a match (j = JED+1) and the position is inside the
        ' overall span, it falls in a gap between elements and nothing is changed.
        If j > JED Then GoTo 200
        ad = SXZ(j, 3) + (SCIP(ip, 1) - SXZ(j, 1)) / (SXZ(j, 5) - SXZ(j, 1)) * (SXZ(j, 7) - SXZ(j, 3))
        ab = SXZ(j, 4) + (SCIP(ip, 1) - SXZ(j, 1)) / (SXZ(j, 5) - SXZ(j, 1)) * (SXZ(j, 8) - SXZ(j, 4))
        SCIP(ip, 3) = ad - ab - SCIP(ip, 3)
200:
    End Function
    ''' <summary>
    ''' Takes k2 characters starting at position k1 (1-based) and converts them implicitly to
    ''' Integer. Any failure, such as blank or non-numeric text, returns 0 instead. Example:
    ''' IMid("AB123", 3, 3) = 123. DMid works the same way but returns a Single.
    ''' </summary>
    Function IMid(ByVal str As String, ByVal k1 As Integer, ByVal k2 As Integer) As Integer
        On Error GoTo L0
        IMid = Mid(str, k1, k2)
        Exit Function
L0:
100:    IMid = 0
    End Function
    Function DMid(ByVal str As String, ByVal k1 As Integer, ByVal k2 As Integer) As Single
        On Error GoTo L0
        DMid = Mid(str, k1, k2)
        Exit Function
L0:
100:    DMid = 0
    End Function
End Module
