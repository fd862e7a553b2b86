' Builds the section-property table for a grillage model of a bridge, either one row per segment
' taken from ZJDSZ or one row per distinct pair of end sections. Each row averages the two end
' sections: SectionCoordinate is called for the first end, and its slot-0 results are copied into
' slot 1 of the Drawpicture arrays. The second call then overwrites slot 0, so the two slots can
' be averaged. Torsion constants come from KangNiuJiSuan and are cached in JM_cal or JD_cal. The
' results go to the shared arrays KJLGXXI, KJLGXXD and KJLGXXSTR and the count KJLGJM. Small
' helpers for column minimum and maximum, point lookup and whitespace collapsing sit alongside the
' model structures.
Imports Microsoft.VisualBasic.FileIO.TextFieldParser
Imports System
Imports System.Math
Imports System.IO

Imports System.Windows.Forms.OpenFileDialog
Imports System.Windows.Forms.SaveFileDialog
Imports System.Windows.Forms.FolderBrowserDialog
Imports System.Environment

Partial Module DrawDXF

    ''' <summary>
    ''' Holds a finite-element model: node coordinates and restraints, then for each element kind a
    ''' count, a connectivity table and per-group material arrays. The arrays are declared without
    ''' bounds, so they must be ReDim'd before any element is written.
    ''' </summary>
    Public Structure XYZ_Element

        Dim Node As Integer 'Node number
        Dim X() As Double, Y() As Double, Z() As Double 'Coordiante of Node
        Dim Free() As Boolean
        Dim Restrict() As Integer
        Dim NodeFunctionNo As Integer
        Dim NodeFunction(,) As Integer  '第1个下标对应节点号，第2个下标0-3对应各节点上的输出函数号

        Dim Solid As Integer 'Solid element Number        
        Dim SolidN8(,) As Integer 'Node of Solid element
        Dim SolidGN As Integer 'Group Number of Solid element
        Dim SolidGroup() As Integer 'Group of Solid element

        Dim SolidGroupE() As Double, SolidGroupSE() As Double, SolidGroupD() As Double, SolidGroupPR() As Double, SolidGroupTE() As Double 'material properities 
        Dim SolidGroupS() As String 'material name

        Dim Shell As Integer 'Shell element Number
        Dim ShellN4(,) As Integer 'Node of Shell element
        Dim ShellGN As Integer 'Group Number of Shell element
        Dim ShellGroup() As Integer 'Group of Shell element

        Dim ShellGroupE() As Double, ShellGroupSE() As Double, ShellGroupD() As Double, ShellGroupPR() As Double, ShellGroupTE() As Double 'material properities 
        Dim ShellGroupS() As String 'material name

        Dim Truss As Integer 'Truss element Number
        Dim TrussN2(,) As Integer 'Node of Truss element
        Dim TrussST() As Double
        Dim TrussGN As Integer 'Group Number of Truss element
        Dim TrussGroup() As Integer 'Group of Truss element

        Dim TrussGroupE() As Double, TrussGroupD() As Double, TrussGroupPR() As Double, TrussGroupTE() As Double, TrussGroupA() As Double 'material properities 
        Dim TrussGroupS() As String 'material name

        Dim Beam As Integer 'Beam element Number
        Dim BeamGN As Integer 'Group Number of Beam element
        Dim BeamCJN As Integer 'Section numbers, for cross-sectional properties of beam
        Dim BeamGroup() As Integer 'Group of Beam element

        Dim BeamCJ() As Beam_Element 'cross-sectional properties of beam
        Dim BeamGroupS() As String 'material name

        Dim BeamN3(,) As Integer 'Node of Beam element (2-nd,3-rd Node is the normal direction Node)

    End Structure
    ''' <summary>
    ''' The first five fields carry the same material names as the per-group arrays in XYZ_Element,
    ''' so one entry of BeamCJ holds both material and section data.
    ''' </summary>
    Public Structure Beam_Element
        Dim E As Double, SE As Double, D As Double, PR As Double, TE As Double
        Dim H As Double, Y As Double, W As Double, Wb As Double, X As Double, Xb As Double, A As Double, Jx As Double, Jy As Double, J0 As Double
    End Structure
    ''' <summary>
    ''' Scanning starts from da(1, k), so count = 0 still returns row 1 and row 0 is never read;
    ''' column values 4, 2, 7 give 2.
    ''' </summary>
    Private Function Lmin(ByVal da(,) As Double, ByVal count As Integer, ByVal k As Integer) As Double 'Min value, first index's range is  [1..count]

        Dim i As Integer, Lvalue As Double
        Lvalue = da(1, k)
        For i = 1 To count
            If da(i, k) < Lvalue Then Lvalue = da(i, k)
        Next
        Return Lvalue
    End Function
    ''' <summary>
    ''' Same scan as Lmin with the comparison reversed; values 4, 2, 7 give 7.
    ''' </summary>
    Private Function Lmax(ByVal da(,) As Double, ByVal count As Integer, ByVal k As Integer) As Double 'Max value, first index's range is  [1..count]
        Dim i As Integer, Lvalue As Double
        Lvalue = da(1, k)
        For i = 1 To count
            If da(i, k) > Lvalue Then Lvalue = da(i, k)
        Next
        Return Lvalue
    End Function
    ''' <summary>
    ''' True when some row 1..n matches the node's first two columns and has a strictly larger third
    ''' column. The node's own row can never match. A match on row n is still found because the
    ''' match test runs before the i = n test. When n is below 1, the loop is skipped and the
    ''' default False is returned.
    ''' </summary>
    Private Function existP(ByVal node As Integer, ByVal n As Integer, ByVal da(,) As Double) As Boolean
        Dim i As Integer
        For i = 1 To n
            If da(i, 1) = da(node, 1) And da(i, 2) = da(node, 2) And da(i, 3) > da(node, 3) Then
                existP = True : Exit Function
            ElseIf i = n Then
                existP = False : Exit Function
            End If
        Next
    End Function
    Private Function blnFileExist(ByVal strPath As String) As Boolean
        Return System.IO.File.Exists(strPath)
    End Function
    ''' <summary>
    ''' One grillage segment: start and end element numbers, length L, the dw and hdl arrays passed
    ''' to the deck torsion routine, the coordinates used to locate its elements, and KNJID, the key
    ''' into JD_cal.
    ''' </summary>
    Structure ZJDXX
        Public ID As Integer
        Public StNe, EdNe As Integer
        Public L As Double
        Public dw() As Double
        Public hdl() As Double
        Public Stx, Endx As Double
        Public JMI, JMJ As Integer
        Public KNJID As Integer
        ''' <summary>
        ''' Matches Stx against column 1 and Endx against column 5 of SXZ for elements 1..JED,
        ''' within 1e-8. If several elements match, the last one wins. If none matches, only a
        ''' message is shown and StNe or EdNe keeps its old value.
        ''' </summary>
        Sub getNE()
            Dim i As Integer
            Dim bN, bM As Boolean
            bN = False
            bM = False
            For i = 1 To JED
                If Math.Abs(SXZ(i, 1) - Stx) < 0.00000001 Then StNe = i : bN = True
                If Math.Abs(SXZ(i, 5) - Endx) < 0.00000001 Then EdNe = i : bM = True
            Next i
            If Not bN Then MsgBox(ID.ToString & "号节段开始单元号未找到！")
            If Not bM Then MsgBox(ID.ToString & "号节段结束单元号未找到！")
        End Sub
    End Structure
    ''' <summary>
    ''' Fills one row per segment, with the row index equal to the segment ID. It returns False on a
    ''' refused torsion error or a failed geometry check, and True when all torsion values are
    ''' nonzero or the user stops after a success.
    ''' </summary>
    Public Function LGXSECTION(ByVal wg As Integer, ByVal jd As Integer, ByVal cc As Double, ByVal bl As Double, ByVal dl As Double) As Boolean
        Dim bZJD As Boolean = True
        ReDim KJLGXXI(JED + FJED, 2), KJLGXXD(JED + FJED, 11)
        ZJDSZ = New List(Of ZJDXX)
        JM_cal = New Dictionary(Of Integer, Double)
        JD_cal = New Dictionary(Of Integer, Double)
        ' Both calls run before KJLGJM is read from ZJDSZ.Count, so the segment count includes
        ' whatever ZJDSZ holds after them.
        Call KangNiuJiSuanTiHengGeBan()
        Call GetFJEDJM()
        KJLGJM = ZJDSZ.Count
        ' Rows are indexed by zjd.ID, so segment IDs are expected to fall in 1..KJLGJM.
        ReDim KJLGXXSTR(KJLGJM)

        Dim I, tk, temp As Double, a(4), k(4) As Double
        For Each zjd As ZJDXX In ZJDSZ
            ' Only segments starting inside the deck range locate their elements again by
            ' coordinate. getNE changes the loop copy, and the rest of this pass reads that copy.
            If zjd.StNe <= JED Then zjd.getNE()
            KJLGXXSTR(zjd.ID) = zjd.StNe.ToString & "-" & zjd.EdNe.ToString
            If zjd.StNe > JED Then
                ' Column 0 is the line count used later for a(0): the non-deck element's own
                ' count, or the deck-wide QMXHXFDSHU. Columns 1 and 2 are the end section numbers.
                KJLGXXI(zjd.ID, 0) = FQMXDYXXI(zjd.StNe - JED, 1)
            Else
                KJLGXXI(zjd.ID, 0) = QMXHXFDSHU
            End If
            KJLGXXI(zjd.ID, 1) = JEOR(zjd.StNe, 3)
            KJLGXXI(zjd.ID, 2) = JEOR(zjd.StNe, 4)
            ' The first end's area and inertias are moved to slot 1, and its TKZ and TKY values
            ' are saved, because the second SectionCoordinate call overwrites them.
            Call SectionCoordinate(JEOR(zjd.StNe, 3), QMXHXFDSHU)

            Drawpicture.Area(1) = Drawpicture.Area(0)
            Drawpicture.IXX(1) = Drawpicture.IXX(0)
            Drawpicture.IYY(1) = Drawpicture.IYY(0)
            Drawpicture.IZZ(1) = Drawpicture.IZZ(0)
            tk = Drawpicture.TKZ(0)
            temp = Drawpicture.TKZ(1)
            k(0) = Drawpicture.TKY(1)

            Call SectionCoordinate(JEOR(zjd.StNe, 4), QMXHXFDSHU)

            ' Columns 0 to 4 are plain end averages; areas of 2.0 and 3.0 give 2.5.
            KJLGXXD(zjd.ID, 0) = (Drawpicture.TKZ(0) + tk) * 0.5
            KJLGXXD(zjd.ID, 1) = (Drawpicture.TKZ(1) + temp) * 0.5
            KJLGXXD(zjd.ID, 2) = (Drawpicture.Area(0) + Drawpicture.Area(1)) * 0.5
            KJLGXXD(zjd.ID, 3) = (Drawpicture.IYY(0) + Drawpicture.IYY(1)) * 0.5
            KJLGXXD(zjd.ID, 4) = (Drawpicture.IZZ(0) + Drawpicture.IZZ(1)) * 0.5
            If jd = 0 Then
                ' The sum of the two mean inertias, over both end sections.
                KJLGXXD(zjd.ID, 5) = KJLGXXD(zjd.ID, 3) + KJLGXXD(zjd.ID, 4)
            Else
                ' Non-deck sections are cached by start section number, and deck segments by
                ' KNJID. The deck overload of KangNiuJiSuan takes the segment's length, dw and hdl
                ' instead of jd and dl.
                If zjd.StNe > JED Then
                    If Not JM_cal.TryGetValue(JEOR(zjd.StNe, 3), I) Then I = KangNiuJiSuan(zjd.StNe, wg, jd, cc, bl, dl, zjd.ID)
                Else
                    If Not JD_cal.TryGetValue(zjd.KNJID, I) Then I = KangNiuJiSuan(zjd.StNe, wg, cc, bl, zjd.L, zjd.dw, zjd.hdl, zjd.ID)
                End If

                If I = 0.0 Then
                    bZJD = False
                    If zjd.StNe > JED Then
                        If JM_cal.TryGetValue(JEOR(zjd.StNe, 3), I) And I = 0.0 Then
                            If MsgBox(zjd.ID & "号非桥面系截面抗扭计算有误！是否继续计算？", MsgBoxStyle.YesNo, Drawpicture.TileName) = MsgBoxResult.No Then
                                KJLGXXD(zjd.ID, 5) = I
                                Return False
                            End If
                        End If
                    Else
                        If JD_cal.TryGetValue(zjd.KNJID, I) And I = 0.0 Then
                            If MsgBox(zjd.ID & "号桥面系节段抗扭计算有误！是否继续计算？", MsgBoxStyle.YesNo, Drawpicture.TileName) = MsgBoxResult.No Then
                                KJLGXXD(zjd.ID, 5) = I
                                Return False
                            End If
                        End If
                    End If

                End If
                KJLGXXD(zjd.ID, 5) = I
            End If

            ' Column 6 is column 3 of the SEG row for the element's material number, stored
            ' unscaled here.
            KJLGXXD(zjd.ID, 6) = SEG(JEOR(zjd.StNe, 5), 3)
            If zjd.StNe > JED Then
                KJLGXXD(zjd.ID, 7) = 0.5 * (FQMXDYXXD(zjd.StNe - JED, 1) + FQMXDYXXD(zjd.StNe - JED, 2))
                ' a(0) is half of (count − 1) times the spacing in column 7; 5 lines at 2.0 give
                ' 0.5 × 4 × 2.0 = 4.0.
                a(0) = 0.5 * (FQMXDYXXI(zjd.StNe - JED, 1) - 1) * KJLGXXD(zjd.ID, 7)
            Else
                KJLGXXD(zjd.ID, 7) = QMXHXFDJU
                a(0) = 0.5 * (QMXHXFDSHU - 1) * QMXHXFDJU
            End If

            ' k(0) still holds the first end's TKY(1); this averages it with the second end's
            ' value.
            k(0) = 0.5 * (k(0) + Drawpicture.TKY(1))
            ' a(1) and a(2) use ends 1 and 2 with second flag 2, and a(3) and a(4) use flag 1.
            ' k(1) to k(4) are read afterwards as values filled by these calls.
            a(1) = JieMianKuanDu(zjd.StNe, 1, 2, 1, k(1))
            a(2) = JieMianKuanDu(zjd.StNe, 2, 2, 1, k(2))

            a(3) = JieMianKuanDu(zjd.StNe, 1, 1, 1, k(3))
            a(4) = JieMianKuanDu(zjd.StNe, 2, 1, 1, k(4))

            KJLGXXD(zjd.ID, 8) = 0.5 * (a(1) + a(2))
            k(1) = 0.5 * (k(1) + k(2))
            ' Example: column 8 = 10, mean k = 5, a(0) = 4, k(0) = 6, giving 10 − 5 − 4 + 6 = 7.
            KJLGXXD(zjd.ID, 9) = KJLGXXD(zjd.ID, 8) - k(1) - a(0) + k(0)

            KJLGXXD(zjd.ID, 10) = 0.5 * (a(3) + a(4))
            ' k(1) is reused, so column 9 must be computed before it is overwritten with the mean
            ' of k(3) and k(4).
            k(1) = 0.5 * (k(3) + k(4))
            KJLGXXD(zjd.ID, 11) = KJLGXXD(zjd.ID, 10) - k(1) - a(0) + k(0)
            ' Area(1) is the first end's area. A near-zero value exits with the default False
            ' after this row was already written.
            If Drawpicture.Area(1) < 0.0001 Then MsgBox(JEOR(zjd.StNe, 3) & " 号截面和 " & JEOR(zjd.StNe, 4) & "号截面几何特性计算有误！请检查数据!") : Exit Function
            ' After a nonzero cached torsion value the user is asked to continue. No returns True
            ' at once, and later rows keep the zeros set by ReDim.
            If zjd.StNe > JED Then
                If JM_cal.TryGetValue(JEOR(zjd.StNe, 3), I) And Not I = 0.0 Then
                    If MsgBox(JEOR(zjd.StNe, 3) & "号非桥面系截面计算成功！是否继续计算？", MsgBoxStyle.YesNo, Drawpicture.TileName) = MsgBoxResult.No Then Return True
                End If
            Else
                If JD_cal.TryGetValue(zjd.KNJID, I) And Not I = 0.0 Then
                    If MsgBox(zjd.ID & "号桥面系节段抗扭计算成功！是否继续计算？", MsgBoxStyle.YesNo, Drawpicture.TileName) = MsgBoxResult.No Then Return True
                End If
            End If
        Next
        ' bZJD only turns False on a zero torsion value, so with jd = 0 this always reports
        ' success.
        If bZJD Then MsgBox("全桥抗扭惯矩计算成功", , Drawpicture.TileName) : Return True
        MsgBox("全桥抗扭惯矩计算不成功，请检查数据！", , Drawpicture.TileName)
        Return False
    End Function

    ''' <summary>
    ''' Groups elements 1..JED+FJED by their unordered pair of end sections. It fills one row per
    ''' group in the same column layout as the segment overload, and KJLGXXSTR lists each group's
    ''' members.
    ''' </summary>
    Public Function LGXSECTION(ByVal wg As Integer, ByVal jd As Integer, ByVal cc As Double, ByVal bl As Double, ByVal dl As Double, ByVal hw As Double) As Boolean

        Dim I, tk, temp, a(4), k(4) As Double
        ReDim KJLGXXSTR(JED + FJED), KJLGXXI(JED + FJED, 2), KJLGXXD(JED + FJED, 11)
        JM_cal = New Dictionary(Of Integer, Double)
        ' From here on, a runtime error continues at the next statement instead of leaving the
        ' function.
        On Error Resume Next
        Dim groupOfElement(JED + FJED), listedNumbers(JED + FJED) As Integer, tii, tjj, listedCount, charPos As Integer
        KJLGJM = 0
        ' Each element joins the group of the first earlier element whose end sections match in
        ' either order; otherwise a new group is issued. Groups are therefore numbered by first
        ' appearance.
        For tii = 1 To JED + FJED
            For tjj = 1 To tii - 1
                If (JEOR(tii, 3) = JEOR(tjj, 3) And JEOR(tii, 4) = JEOR(tjj, 4)) Or _
                    (JEOR(tii, 3) = JEOR(tjj, 4) And JEOR(tii, 4) = JEOR(tjj, 3)) Then
                    groupOfElement(tii) = groupOfElement(tjj)
                    ' The member string is kept compact: a consecutive element extends a run, and
                    ' any other element is appended after a space.
                    Call str_IntAr(KJLGXXSTR(groupOfElement(tii)), listedNumbers, listedCount)
                    If listedCount < 2 Then
                        KJLGXXSTR(groupOfElement(tii)) = KJLGXXSTR(groupOfElement(tii)) & " " & tii
                    Else
                        If tii = listedNumbers(listedCount) + 1 Then
                            ' Searches from the right for the last '-' or space, which marks where
                            ' the final entry begins.
                            For charPos = Len(KJLGXXSTR(groupOfElement(tii))) To 1 Step -1
                                If Mid(KJLGXXSTR(groupOfElement(tii)), charPos, 1) = "-" Or Mid(KJLGXXSTR(groupOfElement(tii)), charPos, 1) = " " Then
                                    Exit For
                                End If
                            Next
                            ' Examples: "3 4" plus 5 becomes "3-5"; "3 7" plus 8 becomes "3 7 8",
                            ' since 3 and 7 are not consecutive; "3 7 8" plus 9 becomes "3 7-9".
                            If Mid(KJLGXXSTR(groupOfElement(tii)), charPos, 1) = " " And Not listedNumbers(listedCount - 1) + 1 = listedNumbers(listedCount) Then
                                KJLGXXSTR(groupOfElement(tii)) = KJLGXXSTR(groupOfElement(tii)) & " " & tii
                            Else
                                KJLGXXSTR(groupOfElement(tii)) = Mid(KJLGXXSTR(groupOfElement(tii)), 1, charPos - 1) & "-" & tii
                            End If
                        Else
                            KJLGXXSTR(groupOfElement(tii)) = KJLGXXSTR(groupOfElement(tii)) & " " & tii
                        End If
                    End If
                    ' Skips issuing a new group for an element that matched.
                    GoTo 10
                End If
            Next
            KJLGJM = KJLGJM + 1
            ' The group's list string starts with its first member.
            KJLGXXSTR(KJLGJM) = tii
            groupOfElement(tii) = KJLGJM
10:     Next
        ' Groups are numbered in order of their first member, so groupOfElement exceeds the running count
        ' exactly at each group's first element.
        KJLGJM = 0
        For tii = 1 To JED + FJED
            If groupOfElement(tii) > KJLGJM Then
                KJLGJM = KJLGJM + 1
                If tii > JED Then
                    KJLGXXI(KJLGJM, 0) = FQMXDYXXI(tii - JED, 1)
                Else
                    KJLGXXI(KJLGJM, 0) = QMXHXFDSHU
                End If
                KJLGXXI(KJLGJM, 1) = JEOR(tii, 3)
                KJLGXXI(KJLGJM, 2) = JEOR(tii, 4)
                Call SectionCoordinate(JEOR(tii, 3), QMXHXFDSHU)
                Drawpicture.Area(1) = Drawpicture.Area(0)
                Drawpicture.IXX(1) = Drawpicture.IXX(0)
                Drawpicture.IYY(1) = Drawpicture.IYY(0)
                Drawpicture.IZZ(1) = Drawpicture.IZZ(0)
                tk = Drawpicture.TKZ(0)
                temp = Drawpicture.TKZ(1)
                k(0) = Drawpicture.TKY(1)

                Call SectionCoordinate(JEOR(tii, 4), QMXHXFDSHU)

                KJLGXXD(KJLGJM, 0) = (Drawpicture.TKZ(0) + tk) * 0.5
                KJLGXXD(KJLGJM, 1) = (Drawpicture.TKZ(1) + temp) * 0.5
                KJLGXXD(KJLGJM, 2) = (Drawpicture.Area(0) + Drawpicture.Area(1)) * 0.5
                KJLGXXD(KJLGJM, 3) = (Drawpicture.IYY(0) + Drawpicture.IYY(1)) * 0.5
                KJLGXXD(KJLGJM, 4) = (Drawpicture.IZZ(0) + Drawpicture.IZZ(1)) * 0.5
                If jd = 0 Then
                    KJLGXXD(KJLGJM, 5) = KJLGXXD(KJLGJM, 3) + KJLGXXD(KJLGJM, 4)
                Else
                    ' Here the cache key is the first section number, and a zero result aborts at
                    ' once without asking the user.
                    If Not JM_cal.TryGetValue(JEOR(tii, 3), I) Then I = KangNiuJiSuan(tii, wg, jd, cc, bl, dl, KJLGJM)
                    If I = 0.0 Then
                        MsgBox(KJLGJM & "号截面抗扭计算有误！", , Drawpicture.TileName)
                        Return False
                    Else
                        KJLGXXD(KJLGJM, 5) = I
                    End If
                End If
                ' Unlike the segment overload, column 6 is divided by 9.81 here.
                KJLGXXD(KJLGJM, 6) = SEG(JEOR(tii, 5), 3) / 9.81


                If tii > JED Then
                    KJLGXXD(KJLGJM, 7) = 0.5 * (FQMXDYXXD(tii - JED, 1) + FQMXDYXXD(tii - JED, 2))
                    a(0) = 0.5 * (FQMXDYXXI(tii - JED, 1) - 1) * KJLGXXD(KJLGJM, 7)
                Else
                    KJLGXXD(KJLGJM, 7) = QMXHXFDJU
                    a(0) = 0.5 * (QMXHXFDSHU - 1) * QMXHXFDJU
                End If

                k(0) = 0.5 * (k(0) + Drawpicture.TKY(1))
                a(1) = JieMianKuanDu(tii, 1, 2, 1, k(1))
                a(2) = JieMianKuanDu(tii, 2, 2, 1, k(2))

                a(3) = JieMianKuanDu(tii, 1, 1, 1, k(3))
                a(4) = JieMianKuanDu(tii, 2, 1, 1, k(4))

                KJLGXXD(KJLGJM, 8) = 0.5 * (a(1) + a(2))
                k(1) = 0.5 * (k(1) + k(2))
                KJLGXXD(KJLGJM, 9) = KJLGXXD(KJLGJM, 8) - k(1) - a(0) + k(0)

                KJLGXXD(KJLGJM, 10) = 0.5 * (a(3) + a(4))
                k(1) = 0.5 * (k(3) + k(4))
                KJLGXXD(KJLGJM, 11) = KJLGXXD(KJLGJM, 10) - k(1) - a(0) + k(0)
                ' The same first-end area check as in the segment overload; exiting returns the
                ' default False.
                If Drawpicture.Area(1) < 0.0001 Then MsgBox(JEOR(tii, 3) & " 号截面和 " & JEOR(tii, 4) & "号截面几何特性计算有误！请检查数据!") : Exit Function
            End If
        Next
        Return True
    End Function
    ''' <summary>
    ''' Collapses runs of spaces to single spaces and keeps a trailing space: "a  b" gives "a b ",
    ''' and "" gives "". Pieces made only of other whitespace, such as tabs, are dropped; Nothing is
    ''' returned unchanged.
    ''' </summary>
    Private Function proString(ByVal str As String) As String
        Dim Result As String
        Dim StrArr() As String
        Dim i As Integer
        If str Is Nothing Then
            Return Nothing
        End If
        StrArr = str.Split(" ")
        Result = ""
        For i = 0 To StrArr.Length - 1
            If StrArr(i).Trim().Equals("") Then
                Continue For
            Else
                Result = Result + StrArr(i) + " "
            End If
        Next
        Return Result
    End Function
End Module
