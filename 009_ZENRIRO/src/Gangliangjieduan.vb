''' <summary>
''' Validates a section's dimension boxes and rib strings, writes the accepted values into the
''' shared GangXiangLiangData, and keeps the raw box text for each type number in
''' arrDaiLeiGangLiang. Save runs saveGangLiangInfo, which checks the boxes group by group and then
''' calls strYanzheng once per plate name in a fixed order, because the rib width limits read b1,
''' b2, b3, h1, h2, i1, t2 and azn stored by earlier groups. Only when the private flag b_save comes
''' back True does Save call GXLPointInfo, copy the box text into the current type's record and
''' rebuild that type's arrInfo slots. Load and the copy button work the other way, filling the
''' boxes from a record. The two sample buttons fill the boxes with fixed sets of values that pass
''' every check.
''' </summary>
Public Class Gangliangjieduan
    ''' <summary>
    ''' Outcome of the last saveGangLiangInfo call, read by btnSave_Click.
    ''' </summary>
    Private b_save As Boolean = False

    ''' <summary>
    ''' Parses one stiffener string "type,N,...,flag" for the plate named by banName and stores it
    ''' in GangXiangLiangData. It returns False on a wrong field count, a negative value, a flag
    ''' other than 0 or 1, an unknown type letter, any parse failure, or ribs too wide for the
    ''' plate. The caller must have stored b1, b2, b3, h1, h2, i1, t2 and azn first.
    ''' </summary>
    Public Function strYanzheng(ByVal banName As String, ByVal strText As String) As Boolean
        ' arrdaiveidanlei receives the azn spacings. It is filled only on the non-"0" path, so a
        ' "0" string never reads azn.
        Dim arrdaiveidanlei() As String
        ' "0" means no stiffener. Only leitype is reset, and the other rib fields keep their
        ' previous values. A banName not listed here is ignored, and the call still returns True.
        If strText = "0" Then
            ' The plate names are matched as exact strings, with case and surrounding spaces
            ' significant. The same five names appear in every Select Case below, so a new plate
            ' name needs a branch here and in each of the four type branches.
            If banName = "顶板" Then
                GangXiangLiangData.dingbanlei.leitype = "0"c
            ElseIf banName = "底板" Then
                GangXiangLiangData.dibanlei.leitype = "0"c
            ElseIf banName = "外腹板" Then
                GangXiangLiangData.waifubanlei.leitype = "0"c
            ElseIf banName = "外底板" Then
                GangXiangLiangData.waidibanlei.leitype = "0"c
            ElseIf banName = "中腹板" Then
                GangXiangLiangData.zhongfubanlei.leitype = "0"c
            End If
        Else
            ' Every Convert call below sits inside this Try. A FormatException, an
            ' OverflowException for an N beyond Int32, or an IndexOutOfRangeException from a
            ' string with too few fields all end in the catch and return False. Example: an empty
            ' strText splits into one empty field, the loop below runs zero times, and reading
            ' arrStrTrim(1) throws, giving False.
            Try
                ' Only the whole string is trimmed, so inner fields keep their spaces. The "0"
                ' test above compares the untrimmed text. As a result " 0" reaches this point,
                ' splits into a single field and fails on arrStrTrim(1), so it returns False
                ' instead of clearing the rib.
                Dim strtrim As String = strText.Trim
                Dim arrStrTrim() As String = strtrim.Split(",")
                Dim jian As Double
                ' Index 0 is the type letter and the last index is the 0/1 flag. Both are skipped
                ' because the letter would not convert and the flag is checked as text below.
                For i As Integer = 1 To arrStrTrim.Length - 2
                    If Convert.ToDouble(arrStrTrim(i)) < 0 Then
                        Return False
                    End If
                Next
                ' N must also parse as an Int32. A value like "3.5" throws and ends in the catch,
                ' which returns False.
                If Convert.ToInt32(arrStrTrim(1)) < 0 Then
                    Return False
                End If
                ' The flag is compared as text, so "1.0" or " 1" fails even though either would
                ' parse as 1. And evaluates both comparisons, which does no harm because neither
                ' one can throw.
                If arrStrTrim(arrStrTrim.Length - 1) <> "0" And arrStrTrim(arrStrTrim.Length - 1) <> "1" Then
                    Return False
                End If
                ' jian is the sum of the azn spacings, which saveGangLiangInfo stores before
                ' calling here. With "3,4,2,4" jian = 13, which is more than half of b2 = 20, so
                ' the example goes to the Else branch.
                arrdaiveidanlei = GangXiangLiangData.azn.Split(",")
                ' jian is reset and summed on every call, so each of the five plate checks sees
                ' the same total. Every azn entry is converted again here. When called from
                ' saveGangLiangInfo, those entries have already passed its checks.
                jian = 0
                For j As Integer = 0 To arrdaiveidanlei.Length - 1
                    jian = jian + Convert.ToDouble(arrdaiveidanlei(j))
                Next
                ' The letter test is exact and case-sensitive: "u", or "U " with a space before
                ' the comma, matches none of the four letters and goes to the Else, which returns
                ' False. The inner Select has no Case Else, so this outer test is the only thing
                ' that rejects an unknown letter.
                If arrStrTrim(0) = "U" Or arrStrTrim(0) = "T" Or arrStrTrim(0) = "L" Or arrStrTrim(0) = "I" Then
                    Select Case arrStrTrim(0)
                        Case "U"
                            ' A U string has eight fields: letter, N, HL, BL1, BL2, TL1, TL2 and
                            ' DL. DL is the last field, already limited to 0 or 1 by the flag
                            ' test, and the negative-value loop covered indices 1 to 6. Example
                            ' "U,3,0.3,0.3,0.4,0.02,0.03,1" has eight fields and BL2 = 0.4.
                            If arrStrTrim.Length <> 8 Then Return False
                            Select Case banName
                                Case "顶板"
                                    ' The fields are written to the shared data before the width
                                    ' test. A string rejected by that test has therefore already
                                    ' replaced the stored rib values.
                                    GangXiangLiangData.dingbanlei.leitype = arrStrTrim(0)
                                    GangXiangLiangData.dingbanlei.N = Convert.ToInt32(arrStrTrim(1))
                                    GangXiangLiangData.dingbanlei.HL = Convert.ToDouble(arrStrTrim(2))
                                    ' Only BL2 enters the U width test. BL1, HL, TL1 and TL2 are
                                    ' stored, but no test here compares them with the plate.
                                    GangXiangLiangData.dingbanlei.BL1 = Convert.ToDouble(arrStrTrim(3))
                                    GangXiangLiangData.dingbanlei.BL2 = Convert.ToDouble(arrStrTrim(4))
                                    GangXiangLiangData.dingbanlei.TL1 = Convert.ToDouble(arrStrTrim(5))
                                    GangXiangLiangData.dingbanlei.TL2 = Convert.ToDouble(arrStrTrim(6))
                                    GangXiangLiangData.dingbanlei.DL = Convert.ToDouble(arrStrTrim(7))
                                    ' Sloped top-plate width: b1 measured along the cross slope.
                                    ' With b1 = 30 and i1 = 3 this is 30*sqrt(1.0009) = 30.013.
                                    ' The example "U,12,...,0.5,..." gives 12*0.5 = 6.
                                    If GangXiangLiangData.dingbanlei.N * GangXiangLiangData.dingbanlei.BL2 >= GangXiangLiangData.b1 * Math.Sqrt(1 + ((GangXiangLiangData.i1 / 100) ^ 2)) Then
                                        ' Drawpicture.TileName supplies the caption for these
                                        ' boxes. After this method returns False,
                                        ' saveGangLiangInfo shows its own format message for the
                                        ' same plate, so a width failure produces two message
                                        ' boxes in a row.
                                        MsgBox("顶板U型肋总宽度不能超过板宽度!", , Drawpicture.TileName)
                                        Return False
                                    End If
                                Case "底板"
                                    GangXiangLiangData.dibanlei.leitype = arrStrTrim(0)
                                    GangXiangLiangData.dibanlei.N = Convert.ToInt32(arrStrTrim(1))
                                    GangXiangLiangData.dibanlei.HL = Convert.ToDouble(arrStrTrim(2))
                                    GangXiangLiangData.dibanlei.BL1 = Convert.ToDouble(arrStrTrim(3))
                                    GangXiangLiangData.dibanlei.BL2 = Convert.ToDouble(arrStrTrim(4))
                                    GangXiangLiangData.dibanlei.TL1 = Convert.ToDouble(arrStrTrim(5))
                                    GangXiangLiangData.dibanlei.TL2 = Convert.ToDouble(arrStrTrim(6))
                                    GangXiangLiangData.dibanlei.DL = Convert.ToDouble(arrStrTrim(7))
                                    ' The bottom plate is compared with b2 directly, with no slope
                                    ' term. Because the test is >=, a total exactly equal to b2 is
                                    ' rejected. Example: 50 U ribs with BL2 = 0.4 give 20 against
                                    ' b2 = 20 and fail, while 49 give 19.6 and pass.
                                    If GangXiangLiangData.dibanlei.N * GangXiangLiangData.dibanlei.BL2 >= GangXiangLiangData.b2 Then
                                        MsgBox("底板U型肋总宽度不能超过板宽度!", , Drawpicture.TileName)
                                        Return False
                                    End If
                                Case "外腹板"
                                    GangXiangLiangData.waifubanlei.leitype = arrStrTrim(0)
                                    GangXiangLiangData.waifubanlei.N = Convert.ToInt32(arrStrTrim(1))
                                    GangXiangLiangData.waifubanlei.HL = Convert.ToDouble(arrStrTrim(2))
                                    GangXiangLiangData.waifubanlei.BL1 = Convert.ToDouble(arrStrTrim(3))
                                    GangXiangLiangData.waifubanlei.BL2 = Convert.ToDouble(arrStrTrim(4))
                                    GangXiangLiangData.waifubanlei.TL1 = Convert.ToDouble(arrStrTrim(5))
                                    GangXiangLiangData.waifubanlei.TL2 = Convert.ToDouble(arrStrTrim(6))
                                    GangXiangLiangData.waifubanlei.DL = Convert.ToDouble(arrStrTrim(7))
                                    ' Slanted length of the outer web, taken as the hypotenuse of
                                    ' h2 and b3 + (b2 - b1)/2. With b1 = 30, b2 = 20, b3 = 6, h2 =
                                    ' 1 this is sqrt(1 + 1) = 1.414, so "T,4,0.3,0.2,..." gives
                                    ' 4*0.2 = 0.8 and passes. The b1 < b2 + 2*b3 check in
                                    ' saveGangLiangInfo keeps the horizontal leg above zero.
                                    If GangXiangLiangData.waifubanlei.N * GangXiangLiangData.waifubanlei.BL2 >= Math.Sqrt((GangXiangLiangData.h2 ^ 2) + ((GangXiangLiangData.b3 + (GangXiangLiangData.b2 - GangXiangLiangData.b1) / 2) ^ 2)) Then
                                        MsgBox("外腹板U型肋总宽度不能超过板宽度!", , Drawpicture.TileName)
                                        Return False
                                    End If
                                Case "外底板"
                                    GangXiangLiangData.waidibanlei.leitype = arrStrTrim(0)
                                    GangXiangLiangData.waidibanlei.N = Convert.ToInt32(arrStrTrim(1))
                                    GangXiangLiangData.waidibanlei.HL = Convert.ToDouble(arrStrTrim(2))
                                    GangXiangLiangData.waidibanlei.BL1 = Convert.ToDouble(arrStrTrim(3))
                                    GangXiangLiangData.waidibanlei.BL2 = Convert.ToDouble(arrStrTrim(4))
                                    GangXiangLiangData.waidibanlei.TL1 = Convert.ToDouble(arrStrTrim(5))
                                    GangXiangLiangData.waidibanlei.TL2 = Convert.ToDouble(arrStrTrim(6))
                                    GangXiangLiangData.waidibanlei.DL = Convert.ToDouble(arrStrTrim(7))
                                    ' Outer bottom plate length is the hypotenuse of b3 and h1.
                                    ' With b3 = 6 and h1 = 1.5 this is sqrt(38.25) = 6.185.
                                    If GangXiangLiangData.waidibanlei.N * GangXiangLiangData.waidibanlei.BL2 >= Math.Sqrt((GangXiangLiangData.b3 ^ 2) + (GangXiangLiangData.h1 ^ 2)) Then
                                        MsgBox("外底板U型肋总宽度不能超过板宽度!", , Drawpicture.TileName)
                                        Return False
                                    End If
                                Case "中腹板"
                                    GangXiangLiangData.zhongfubanlei.leitype = arrStrTrim(0)
                                    GangXiangLiangData.zhongfubanlei.N = Convert.ToInt32(arrStrTrim(1))
                                    GangXiangLiangData.zhongfubanlei.HL = Convert.ToDouble(arrStrTrim(2))
                                    GangXiangLiangData.zhongfubanlei.BL1 = Convert.ToDouble(arrStrTrim(3))
                                    GangXiangLiangData.zhongfubanlei.BL2 = Convert.ToDouble(arrStrTrim(4))
                                    GangXiangLiangData.zhongfubanlei.TL1 = Convert.ToDouble(arrStrTrim(5))
                                    GangXiangLiangData.zhongfubanlei.TL2 = Convert.ToDouble(arrStrTrim(6))
                                    GangXiangLiangData.zhongfubanlei.DL = Convert.ToDouble(arrStrTrim(7))
                                    ' Example for the first branch: azn "3,5" gives jian = 8,
                                    ' which is at most 10. With the default b1, i1, h1 and h2 the
                                    ' limit is 1.5 + 1 + 0.45 - 0.24 = 2.71. The Else branch
                                    ' divides by b3, which saveGangLiangInfo requires to be above
                                    ' zero before this method runs.
                                    If jian <= 0.5 * GangXiangLiangData.b2 Then
                                        ' Height limit for the middle web at offset jian.
                                        ' i1*b1/200 is the rise over half of b1 at slope i1
                                        ' percent, and jian*i1/100 removes the rise over jian.
                                        ' This branch is used only while jian is at most half of
                                        ' b2. The test is strict, so a total exactly equal to the
                                        ' limit passes, unlike the >= tests on the other plates.
                                        If GangXiangLiangData.zhongfubanlei.N * GangXiangLiangData.zhongfubanlei.BL2 > GangXiangLiangData.h1 + GangXiangLiangData.h2 + GangXiangLiangData.i1 * GangXiangLiangData.b1 / 200 - jian * GangXiangLiangData.i1 / 100 Then
                                            MsgBox("中腹板U型肋总宽度不能超过板宽度!", , Drawpicture.TileName)
                                            Return False
                                        End If
                                    Else
                                        ' Beyond half of b2 the limit shrinks by h1 for every b3
                                        ' of extra offset, and half of t2 is added back. With the
                                        ' example values: 1.5 + 1 + 0.45 - 0.39 - 1.5*(13 - 10)/6
                                        ' + 0.02 = 1.83, so "U,3,...,0.4,..." gives 3*0.4 = 1.2
                                        ' and passes.
                                        If GangXiangLiangData.zhongfubanlei.N * GangXiangLiangData.zhongfubanlei.BL2 > GangXiangLiangData.h1 + GangXiangLiangData.h2 + GangXiangLiangData.i1 * GangXiangLiangData.b1 / 200 - jian * GangXiangLiangData.i1 / 100 - GangXiangLiangData.h1 * (jian - 0.5 * GangXiangLiangData.b2) / GangXiangLiangData.b3 + 0.5 * GangXiangLiangData.t2 Then
                                            MsgBox("中腹板U型肋总宽度不能超过板宽度!", , Drawpicture.TileName)
                                            Return False
                                        End If
                                    End If
                            End Select
                        Case "T"
                            ' A T string has seven fields: letter, N, HL, BL, TL1, TL2 and DL,
                            ' with DL as the 0/1 flag. The single width BL is what the tests
                            ' multiply by N. BL1, BL2 and TL are not written, so they keep
                            ' whatever an earlier string stored. Example
                            ' "T,10,0.3,0.2,0.04,0.05,0" has BL = 0.2.
                            If arrStrTrim.Length <> 7 Then Return False
                            Select Case banName
                                Case "顶板"
                                    GangXiangLiangData.dingbanlei.leitype = arrStrTrim(0)
                                    GangXiangLiangData.dingbanlei.N = Convert.ToInt32(arrStrTrim(1))
                                    GangXiangLiangData.dingbanlei.HL = Convert.ToDouble(arrStrTrim(2))
                                    GangXiangLiangData.dingbanlei.BL = Convert.ToDouble(arrStrTrim(3))
                                    GangXiangLiangData.dingbanlei.TL1 = Convert.ToDouble(arrStrTrim(4))
                                    GangXiangLiangData.dingbanlei.TL2 = Convert.ToDouble(arrStrTrim(5))
                                    GangXiangLiangData.dingbanlei.DL = Convert.ToDouble(arrStrTrim(6))
                                    ' This is the same sloped-width limit as in the U case, with
                                    ' BL in place of BL2. Example: 150 ribs at BL = 0.2 give 30.0,
                                    ' which is below 30.013 and passes. The slope term therefore
                                    ' lets a total equal to b1 through.
                                    If GangXiangLiangData.dingbanlei.N * GangXiangLiangData.dingbanlei.BL >= GangXiangLiangData.b1 * Math.Sqrt(1 + ((GangXiangLiangData.i1 / 100) ^ 2)) Then
                                        MsgBox("顶板T型肋总宽度不能超过板宽度!", , Drawpicture.TileName)
                                        Return False
                                    End If
                                Case "底板"
                                    GangXiangLiangData.dibanlei.leitype = arrStrTrim(0)
                                    GangXiangLiangData.dibanlei.N = Convert.ToInt32(arrStrTrim(1))
                                    GangXiangLiangData.dibanlei.HL = Convert.ToDouble(arrStrTrim(2))
                                    GangXiangLiangData.dibanlei.BL = Convert.ToDouble(arrStrTrim(3))
                                    GangXiangLiangData.dibanlei.TL1 = Convert.ToDouble(arrStrTrim(4))
                                    GangXiangLiangData.dibanlei.TL2 = Convert.ToDouble(arrStrTrim(5))
                                    GangXiangLiangData.dibanlei.DL = Convert.ToDouble(arrStrTrim(6))
                                    ' With the Reset values "T,10,0.3,0.2,...", 10*0.2 = 2 is well
                                    ' under b2 = 20 and passes.
                                    If GangXiangLiangData.dibanlei.N * GangXiangLiangData.dibanlei.BL >= GangXiangLiangData.b2 Then
                                        MsgBox("底板T型肋总宽度不能超过板宽度!", , Drawpicture.TileName)
                                        Return False
                                    End If
                                Case "外腹板"
                                    GangXiangLiangData.waifubanlei.leitype = arrStrTrim(0)
                                    GangXiangLiangData.waifubanlei.N = Convert.ToInt32(arrStrTrim(1))
                                    GangXiangLiangData.waifubanlei.HL = Convert.ToDouble(arrStrTrim(2))
                                    GangXiangLiangData.waifubanlei.BL = Convert.ToDouble(arrStrTrim(3))
                                    GangXiangLiangData.waifubanlei.TL1 = Convert.ToDouble(arrStrTrim(4))
                                    GangXiangLiangData.waifubanlei.TL2 = Convert.ToDouble(arrStrTrim(5))
                                    GangXiangLiangData.waifubanlei.DL = Convert.ToDouble(arrStrTrim(6))
                                    If GangXiangLiangData.waifubanlei.N * GangXiangLiangData.waifubanlei.BL >= Math.Sqrt((GangXiangLiangData.h2 ^ 2) + ((GangXiangLiangData.b3 + (GangXiangLiangData.b2 - GangXiangLiangData.b1) / 2) ^ 2)) Then
                                        MsgBox("外腹板T型肋总宽度不能超过板宽度!", , Drawpicture.TileName)
                                        Return False
                                    End If
                                Case "外底板"
                                    GangXiangLiangData.waidibanlei.leitype = arrStrTrim(0)
                                    GangXiangLiangData.waidibanlei.N = Convert.ToInt32(arrStrTrim(1))
                                    GangXiangLiangData.waidibanlei.HL = Convert.ToDouble(arrStrTrim(2))
                                    GangXiangLiangData.waidibanlei.BL = Convert.ToDouble(arrStrTrim(3))
                                    GangXiangLiangData.waidibanlei.TL1 = Convert.ToDouble(arrStrTrim(4))
                                    GangXiangLiangData.waidibanlei.TL2 = Convert.ToDouble(arrStrTrim(5))
                                    GangXiangLiangData.waidibanlei.DL = Convert.ToDouble(arrStrTrim(6))
                                    ' With b3 = 6 and h1 = 1.5, T ribs at BL = 0.2 can number at
                                    ' most 30: 30*0.2 = 6.0 passes, while 31*0.2 = 6.2 reaches
                                    ' 6.185 and fails.
                                    If GangXiangLiangData.waidibanlei.N * GangXiangLiangData.waidibanlei.BL >= Math.Sqrt((GangXiangLiangData.b3 ^ 2) + (GangXiangLiangData.h1 ^ 2)) Then
                                        MsgBox("外底板T型肋总宽度不能超过板宽度!", , Drawpicture.TileName)
                                        Return False
                                    End If
                                Case "中腹板"
                                    GangXiangLiangData.zhongfubanlei.leitype = arrStrTrim(0)
                                    GangXiangLiangData.zhongfubanlei.N = Convert.ToInt32(arrStrTrim(1))
                                    GangXiangLiangData.zhongfubanlei.HL = Convert.ToDouble(arrStrTrim(2))
                                    GangXiangLiangData.zhongfubanlei.BL = Convert.ToDouble(arrStrTrim(3))
                                    GangXiangLiangData.zhongfubanlei.TL1 = Convert.ToDouble(arrStrTrim(4))
                                    GangXiangLiangData.zhongfubanlei.TL2 = Convert.ToDouble(arrStrTrim(5))
                                    GangXiangLiangData.zhongfubanlei.DL = Convert.ToDouble(arrStrTrim(6))
                                    ' This is the same two-branch middle-web rule as in the U
                                    ' case, with BL as the width. With the example geometry and
                                    ' jian = 13 the limit is 1.83. At BL = 0.2, nine ribs (1.8)
                                    ' pass and ten (2.0) fail.
                                    If jian <= 0.5 * GangXiangLiangData.b2 Then
                                        If GangXiangLiangData.zhongfubanlei.N * GangXiangLiangData.zhongfubanlei.BL > GangXiangLiangData.h1 + GangXiangLiangData.h2 + GangXiangLiangData.i1 * GangXiangLiangData.b1 / 200 - jian * GangXiangLiangData.i1 / 100 Then
                                            MsgBox("中腹板T型肋总宽度不能超过板宽度!", , Drawpicture.TileName)
                                            Return False
                                        End If
                                    Else
                                        If GangXiangLiangData.zhongfubanlei.N * GangXiangLiangData.zhongfubanlei.BL > GangXiangLiangData.h1 + GangXiangLiangData.h2 + GangXiangLiangData.i1 * GangXiangLiangData.b1 / 200 - jian * GangXiangLiangData.i1 / 100 - GangXiangLiangData.h1 * (jian - 0.5 * GangXiangLiangData.b2) / GangXiangLiangData.b3 + 0.5 * GangXiangLiangData.t2 Then
                                            MsgBox("中腹板T型肋总宽度不能超过板宽度!", , Drawpicture.TileName)
                                            Return False
                                        End If
                                    End If
                            End Select
                        Case "L"
                            ' An L string uses the same seven-field layout as a T string. Within
                            ' this method the two differ only in the leitype letter stored, and
                            ' the width tests read BL in the same way.
                            If arrStrTrim.Length <> 7 Then Return False
                            Select Case banName
                                Case "顶板"
                                    GangXiangLiangData.dingbanlei.leitype = arrStrTrim(0)
                                    GangXiangLiangData.dingbanlei.N = Convert.ToInt32(arrStrTrim(1))
                                    GangXiangLiangData.dingbanlei.HL = Convert.ToDouble(arrStrTrim(2))
                                    GangXiangLiangData.dingbanlei.BL = Convert.ToDouble(arrStrTrim(3))
                                    GangXiangLiangData.dingbanlei.TL1 = Convert.ToDouble(arrStrTrim(4))
                                    GangXiangLiangData.dingbanlei.TL2 = Convert.ToDouble(arrStrTrim(5))
                                    GangXiangLiangData.dingbanlei.DL = Convert.ToDouble(arrStrTrim(6))
                                    ' With the Reset values "L,11,0.5,0.3,...", 11*0.3 = 3.3
                                    ' against 30.013 passes.
                                    If GangXiangLiangData.dingbanlei.N * GangXiangLiangData.dingbanlei.BL >= GangXiangLiangData.b1 * Math.Sqrt(1 + ((GangXiangLiangData.i1 / 100) ^ 2)) Then
                                        MsgBox("顶板L型肋总宽度不能超过板宽度!", , Drawpicture.TileName)
                                        Return False
                                    End If
                                Case "底板"
                                    GangXiangLiangData.dibanlei.leitype = arrStrTrim(0)
                                    GangXiangLiangData.dibanlei.N = Convert.ToInt32(arrStrTrim(1))
                                    GangXiangLiangData.dibanlei.HL = Convert.ToDouble(arrStrTrim(2))
                                    GangXiangLiangData.dibanlei.BL = Convert.ToDouble(arrStrTrim(3))
                                    GangXiangLiangData.dibanlei.TL1 = Convert.ToDouble(arrStrTrim(4))
                                    GangXiangLiangData.dibanlei.TL2 = Convert.ToDouble(arrStrTrim(5))
                                    GangXiangLiangData.dibanlei.DL = Convert.ToDouble(arrStrTrim(6))
                                    ' With the sample values "L,10,0.5,0.3,...", 10*0.3 = 3
                                    ' against b2 = 20 passes.
                                    If GangXiangLiangData.dibanlei.N * GangXiangLiangData.dibanlei.BL >= GangXiangLiangData.b2 Then
                                        MsgBox("底板L型肋总宽度不能超过板宽度!", , Drawpicture.TileName)
                                        Return False
                                    End If
                                Case "外腹板"
                                    GangXiangLiangData.waifubanlei.leitype = arrStrTrim(0)
                                    GangXiangLiangData.waifubanlei.N = Convert.ToInt32(arrStrTrim(1))
                                    GangXiangLiangData.waifubanlei.HL = Convert.ToDouble(arrStrTrim(2))
                                    GangXiangLiangData.waifubanlei.BL = Convert.ToDouble(arrStrTrim(3))
                                    GangXiangLiangData.waifubanlei.TL1 = Convert.ToDouble(arrStrTrim(4))
                                    GangXiangLiangData.waifubanlei.TL2 = Convert.ToDouble(arrStrTrim(5))
                                    GangXiangLiangData.waifubanlei.DL = Convert.ToDouble(arrStrTrim(6))
                                    If GangXiangLiangData.waifubanlei.N * GangXiangLiangData.waifubanlei.BL >= Math.Sqrt((GangXiangLiangData.h2 ^ 2) + ((GangXiangLiangData.b3 + (GangXiangLiangData.b2 - GangXiangLiangData.b1) / 2) ^ 2)) Then
                                        MsgBox("外腹板L型肋总宽度不能超过板宽度!", , Drawpicture.TileName)
                                        Return False
                                    End If
                                Case "外底板"
                                    GangXiangLiangData.waidibanlei.leitype = arrStrTrim(0)
                                    GangXiangLiangData.waidibanlei.N = Convert.ToInt32(arrStrTrim(1))
                                    GangXiangLiangData.waidibanlei.HL = Convert.ToDouble(arrStrTrim(2))
                                    GangXiangLiangData.waidibanlei.BL = Convert.ToDouble(arrStrTrim(3))
                                    GangXiangLiangData.waidibanlei.TL1 = Convert.ToDouble(arrStrTrim(4))
                                    GangXiangLiangData.waidibanlei.TL2 = Convert.ToDouble(arrStrTrim(5))
                                    GangXiangLiangData.waidibanlei.DL = Convert.ToDouble(arrStrTrim(6))
                                    If GangXiangLiangData.waidibanlei.N * GangXiangLiangData.waidibanlei.BL >= Math.Sqrt((GangXiangLiangData.b3 ^ 2) + (GangXiangLiangData.h1 ^ 2)) Then
                                        MsgBox("外底板L型肋总宽度不能超过板宽度!", , Drawpicture.TileName)
                                        Return False
                                    End If
                                Case "中腹板"
                                    GangXiangLiangData.zhongfubanlei.leitype = arrStrTrim(0)
                                    GangXiangLiangData.zhongfubanlei.N = Convert.ToInt32(arrStrTrim(1))
                                    GangXiangLiangData.zhongfubanlei.HL = Convert.ToDouble(arrStrTrim(2))
                                    GangXiangLiangData.zhongfubanlei.BL = Convert.ToDouble(arrStrTrim(3))
                                    GangXiangLiangData.zhongfubanlei.TL1 = Convert.ToDouble(arrStrTrim(4))
                                    GangXiangLiangData.zhongfubanlei.TL2 = Convert.ToDouble(arrStrTrim(5))
                                    GangXiangLiangData.zhongfubanlei.DL = Convert.ToDouble(arrStrTrim(6))
                                    ' For L ribs at BL = 0.3 with the example geometry (limit
                                    ' 1.83), six ribs give 1.8 and pass, and seven give 2.1 and
                                    ' fail.
                                    If jian <= 0.5 * GangXiangLiangData.b2 Then
                                        If GangXiangLiangData.zhongfubanlei.N * GangXiangLiangData.zhongfubanlei.BL > GangXiangLiangData.h1 + GangXiangLiangData.h2 + GangXiangLiangData.i1 * GangXiangLiangData.b1 / 200 - jian * GangXiangLiangData.i1 / 100 Then
                                            MsgBox("中腹板L型肋总宽度不能超过板宽度!", , Drawpicture.TileName)
                                            Return False
                                        End If
                                    Else
                                        If GangXiangLiangData.zhongfubanlei.N * GangXiangLiangData.zhongfubanlei.BL > GangXiangLiangData.h1 + GangXiangLiangData.h2 + GangXiangLiangData.i1 * GangXiangLiangData.b1 / 200 - jian * GangXiangLiangData.i1 / 100 - GangXiangLiangData.h1 * (jian - 0.5 * GangXiangLiangData.b2) / GangXiangLiangData.b3 + 0.5 * GangXiangLiangData.t2 Then
                                            MsgBox("中腹板L型肋总宽度不能超过板宽度!", , Drawpicture.TileName)
                                            Return False
                                        End If
                                    End If
                            End Select
                        Case "I"
                            If arrStrTrim.Length <> 5 Then Return False
                            Select Case banName
                                Case "顶板"
                                    GangXiangLiangData.dingbanlei.leitype = arrStrTrim(0)
                                    GangXiangLiangData.dingbanlei.N = Convert.ToInt32(arrStrTrim(1))
                                    GangXiangLiangData.dingbanlei.HL = Convert.ToDouble(arrStrTrim(2))
                                    GangXiangLiangData.dingbanlei.TL = Convert.ToDouble(arrStrTrim(3))
                                    GangXiangLiangData.dingbanlei.DL = Convert.ToDouble(arrStrTrim(4))
                                    ' I-type ribs have no width field, so the thickness TL stands
                                    ' for each rib's width here. The example "I,10,0.3,0.05,1"
                                    ' gives 10*0.05 = 0.5.
                                    If GangXiangLiangData.dingbanlei.N * GangXiangLiangData.dingbanlei.TL >= GangXiangLiangData.b1 * Math.Sqrt(1 + ((GangXiangLiangData.i1 / 100) ^ 2)) Then
                                        MsgBox("顶板I型肋总宽度不能超过板宽度!", , Drawpicture.TileName)
                                        Return False
                                    End If
                                Case "底板"
                                    GangXiangLiangData.dibanlei.leitype = arrStrTrim(0)
                                    GangXiangLiangData.dibanlei.N = Convert.ToInt32(arrStrTrim(1))
                                    GangXiangLiangData.dibanlei.HL = Convert.ToDouble(arrStrTrim(2))
                                    GangXiangLiangData.dibanlei.TL = Convert.ToDouble(arrStrTrim(3))
                                    GangXiangLiangData.dibanlei.DL = Convert.ToDouble(arrStrTrim(4))
                                    ' Example: 400 ribs at TL = 0.05 give 20, equal to b2, and
                                    ' fail because the test is >=. 399 ribs give 19.95 and pass.
                                    If GangXiangLiangData.dibanlei.N * GangXiangLiangData.dibanlei.TL >= GangXiangLiangData.b2 Then
                                        MsgBox("底板I型肋总宽度不能超过板宽度!", , Drawpicture.TileName)
                                        Return False
                                    End If
                                Case "外腹板"
                                    GangXiangLiangData.waifubanlei.leitype = arrStrTrim(0)
                                    GangXiangLiangData.waifubanlei.N = Convert.ToInt32(arrStrTrim(1))
                                    GangXiangLiangData.waifubanlei.HL = Convert.ToDouble(arrStrTrim(2))
                                    GangXiangLiangData.waifubanlei.TL = Convert.ToDouble(arrStrTrim(3))
                                    GangXiangLiangData.waifubanlei.DL = Convert.ToDouble(arrStrTrim(4))
                                    If GangXiangLiangData.waifubanlei.N * GangXiangLiangData.waifubanlei.TL >= Math.Sqrt((GangXiangLiangData.h2 ^ 2) + ((GangXiangLiangData.b3 + (GangXiangLiangData.b2 - GangXiangLiangData.b1) / 2) ^ 2)) Then
                                        MsgBox("外腹板I型肋总宽度不能超过板宽度!", , Drawpicture.TileName)
                                        Return False
                                    End If
                                Case "外底板"
                                    GangXiangLiangData.waidibanlei.leitype = arrStrTrim(0)
                                    GangXiangLiangData.waidibanlei.N = Convert.ToInt32(arrStrTrim(1))
                                    GangXiangLiangData.waidibanlei.HL = Convert.ToDouble(arrStrTrim(2))
                                    GangXiangLiangData.waidibanlei.TL = Convert.ToDouble(arrStrTrim(3))
                                    GangXiangLiangData.waidibanlei.DL = Convert.ToDouble(arrStrTrim(4))
                                    ' With b3 = 6 and h1 = 1.5, the outer bottom plate takes up to
                                    ' 123 ribs at TL = 0.05: 123*0.05 = 6.15 passes, and 124*0.05
                                    ' = 6.2 fails.
                                    If GangXiangLiangData.waidibanlei.N * GangXiangLiangData.waidibanlei.TL >= Math.Sqrt((GangXiangLiangData.b3 ^ 2) + (GangXiangLiangData.h1 ^ 2)) Then
                                        MsgBox("外底板I型肋总宽度不能超过板宽度!", , Drawpicture.TileName)
                                        Return False
                                    End If
                                Case "中腹板"
                                    GangXiangLiangData.zhongfubanlei.leitype = arrStrTrim(0)
                                    GangXiangLiangData.zhongfubanlei.N = Convert.ToInt32(arrStrTrim(1))
                                    GangXiangLiangData.zhongfubanlei.HL = Convert.ToDouble(arrStrTrim(2))
                                    GangXiangLiangData.zhongfubanlei.TL = Convert.ToDouble(arrStrTrim(3))
                                    GangXiangLiangData.zhongfubanlei.DL = Convert.ToDouble(arrStrTrim(4))
                                    ' With the example geometry the Else limit is 1.83. At TL =
                                    ' 0.05, 36 ribs (1.8) pass and 37 (1.85) fail.
                                    If jian <= 0.5 * GangXiangLiangData.b2 Then
                                        If GangXiangLiangData.zhongfubanlei.N * GangXiangLiangData.zhongfubanlei.TL > GangXiangLiangData.h1 + GangXiangLiangData.h2 + GangXiangLiangData.i1 * GangXiangLiangData.b1 / 200 - jian * GangXiangLiangData.i1 / 100 Then
                                            MsgBox("中腹板I型肋总宽度不能超过板宽度!", , Drawpicture.TileName)
                                            Return False
                                        End If
                                    Else
                                        If GangXiangLiangData.zhongfubanlei.N * GangXiangLiangData.zhongfubanlei.TL > GangXiangLiangData.h1 + GangXiangLiangData.h2 + GangXiangLiangData.i1 * GangXiangLiangData.b1 / 200 - jian * GangXiangLiangData.i1 / 100 - GangXiangLiangData.h1 * (jian - 0.5 * GangXiangLiangData.b2) / GangXiangLiangData.b3 + 0.5 * GangXiangLiangData.t2 Then
                                            MsgBox("中腹板I型肋总宽度不能超过板宽度!", , Drawpicture.TileName)
                                            Return False
                                        End If
                                    End If
                            End Select
                    End Select
                Else
                    Return False
                End If
            Catch ex As Exception
                ' Exceptions turn into a plain False with no message from this method.
                ' saveGangLiangInfo then shows the format message for the plate.
                Return False
            End Try
        End If
        ' Reached for "0", for an unknown banName, and for any string that passed its type's field
        ' count, sign, flag and width tests.
        Return True
    End Function

    ''' <summary>
    ''' Validates the inputs group by group and stores each group in GangXiangLiangData as soon as
    ''' it passes. An early exit leaves the earlier groups already updated and b_save False. Later
    ''' groups read values stored by earlier ones, so the order of the blocks matters.
    ''' </summary>
    Private Sub saveGangLiangInfo()
        ' Reset first so that every Exit Sub below reads as a failure in btnSave_Click.
        b_save = False
        ' singlestr is reused in turn for the azn, atn and aln splits.
        Dim singlestr() As String
        Try
            ' Or evaluates all three conversions, so a bad value in any box reaches the catch.
            If Convert.ToDouble(GLtbb1.Text.Trim) <= 0 Or Convert.ToDouble(GLtbb2.Text.Trim) <= 0 Or Convert.ToDouble(GLtbb3.Text.Trim) <= 0 Then
                MsgBox("b1、b2和b3必须>0!", , Drawpicture.TileName)
                Exit Sub
            End If
            ' Example: 30 < 20 + 2*6 = 32 passes. This keeps b3 + (b2 - b1)/2 above zero for the
            ' outer-web length in strYanzheng.
            If Convert.ToDouble(GLtbb1.Text.Trim) >= (Convert.ToDouble(GLtbb2.Text.Trim) + 2 * Convert.ToDouble(GLtbb3.Text.Trim)) Then
                MsgBox("b1必须小于b2+2*b3的值!", , Drawpicture.TileName)
                Exit Sub
            End If
            ' The boxes are parsed again instead of reusing the tested values. Both read the same
            ' text, so the stored numbers are the ones that passed.
            GangXiangLiangData.b1 = Convert.ToDouble(GLtbb1.Text.Trim)
            GangXiangLiangData.b2 = Convert.ToDouble(GLtbb2.Text.Trim)
            GangXiangLiangData.b3 = Convert.ToDouble(GLtbb3.Text.Trim)
        Catch ex As Exception
            MsgBox("b1或b2或b3格式有误，请检查!", , Drawpicture.TileName)
            Exit Sub
        End Try
        Try
            ' h1 and h2 must each be above zero. Both feed the outer-web and outer-bottom lengths
            ' and the middle-web limit in strYanzheng.
            If Convert.ToDouble(GLtbh1.Text.Trim) <= 0 Or Convert.ToDouble(GLtbh2.Text.Trim) <= 0 Then
                MsgBox("h1和h2必须>0!", , Drawpicture.TileName)
                Exit Sub
            End If
            GangXiangLiangData.h1 = Convert.ToDouble(GLtbh1.Text.Trim)
            GangXiangLiangData.h2 = Convert.ToDouble(GLtbh2.Text.Trim)
        Catch ex As Exception
            MsgBox("h1或h2格式有误，请检查!", , Drawpicture.TileName)
            Exit Sub
        End Try
        Try
            singlestr = GLtbazn.Text.Trim.Split(",")
            Dim zhongfbanjiange As Double = 0
            ' Example: "0,4,2" passes this loop, while "3,0,2" stops at index 1.
            For i As Integer = 0 To singlestr.Length - 1
                ' Only the first spacing may be zero, and every later spacing must be above zero.
                If i <> 0 Then
                    If Convert.ToDouble(singlestr(i)) <= 0 Then
                        MsgBox("中腹板之间不能为<=0!", , Drawpicture.TileName)
                        Exit Sub
                    End If
                Else
                    If Convert.ToDouble(singlestr(i)) < 0 Then
                        MsgBox("中腹板输入格式有误!", , Drawpicture.TileName)
                        Exit Sub
                    End If
                End If
            Next
            ' The count is checked only after every entry has passed the loop above, so six valid
            ' spacings are rejected here. At most five entries are accepted.
            If singlestr.Length > 5 Then
                MsgBox("中腹板个数不能超过10个!", , Drawpicture.TileName)
                Exit Sub
            End If
            For i As Integer = 0 To singlestr.Length - 1
                zhongfbanjiange = zhongfbanjiange + Convert.ToDouble(singlestr(i))
            Next
            ' The spacings must fit within half of b1, which was stored above. Example: 3 + 4 + 2
            ' + 4 = 13 <= 15.
            If zhongfbanjiange > GangXiangLiangData.b1 / 2 Then
                MsgBox("中腹板布置不能超出顶板!", , Drawpicture.TileName)
                Exit Sub
            End If
            ' The text is stored trimmed and only after the count and sum checks. When strYanzheng
            ' is reached from this method, its jian therefore comes from a list that passed them.
            GangXiangLiangData.azn = GLtbazn.Text.Trim
        Catch ex As Exception
            MsgBox("中腹板布置有误!", , Drawpicture.TileName)
            Exit Sub
        End Try
        Try
            ' Every thickness, including the first, must be above zero. The number of entries is
            ' not limited here but is matched against azn below.
            singlestr = GLtbZFBhoudu.Text.Trim.Split(",")
            For i As Integer = 0 To singlestr.Length - 1
                If Convert.ToDouble(singlestr(i)) <= 0 Then
                    MsgBox("中腹板厚度不能为<=0!", , Drawpicture.TileName)
                    Exit Sub
                End If
            Next
            GangXiangLiangData.atn = GLtbZFBhoudu.Text.Trim
        Catch ex As Exception
            MsgBox("中腹板厚度布置有误!", , Drawpicture.TileName)
            Exit Sub
        End Try
        ' Each spacing in azn needs a matching thickness in atn. Both example strings have four
        ' entries.
        If GangXiangLiangData.azn.Split(",").Length <> GangXiangLiangData.atn.Split(",").Length Then
            MsgBox("中腹板布置与中腹板厚度布置个数应相同!", , Drawpicture.TileName)
            Exit Sub
        End If
        Try
            ' i1 is a percentage and is divided by 100 in strYanzheng. It must be strictly between
            ' 0 and 100.
            If Convert.ToDouble(GLtbi1.Text.Trim) <= 0 Or Convert.ToDouble(GLtbi1.Text.Trim) >= 100 Then
                MsgBox("坡度值只能在>0和<100之间!", , Drawpicture.TileName)
                Exit Sub
            End If
            GangXiangLiangData.i1 = Convert.ToDouble(GLtbi1.Text.Trim)
        Catch ex As Exception
            MsgBox("坡度只接受数值类型!", , Drawpicture.TileName)
            Exit Sub
        End Try
        Try
            ' All four thicknesses are tested before any is stored, so a failure leaves t1 to t4
            ' as they were. t2 is later read by the middle-web limit in strYanzheng.
            If Convert.ToDouble(GLtbt1.Text.Trim) <= 0 Or Convert.ToDouble(GLtbt2.Text.Trim) <= 0 Or Convert.ToDouble(GLtbt3.Text.Trim) <= 0 Or Convert.ToDouble(GLtbt4.Text.Trim) <= 0 Then
                MsgBox("顶板、底板、外腹板和外底板厚度值不能<=0!", , Drawpicture.TileName)
                Exit Sub
            End If
            GangXiangLiangData.t1 = Convert.ToDouble(GLtbt1.Text.Trim)
            GangXiangLiangData.t2 = Convert.ToDouble(GLtbt2.Text.Trim)
            GangXiangLiangData.t3 = Convert.ToDouble(GLtbt3.Text.Trim)
            GangXiangLiangData.t4 = Convert.ToDouble(GLtbt4.Text.Trim)
        Catch ex As Exception
            MsgBox("t1、t2、t3、t4格式只能是数值类型!", , Drawpicture.TileName)
            Exit Sub
        End Try
        ' The stiffener strings are checked only after b1, b2, b3, h1, h2, azn, i1 and t2 are
        ' stored, because strYanzheng's width limits read those values.
        If strYanzheng("顶板", GLtbDingB.Text) = False Then
            MsgBox("顶板加劲肋输入格式错误!", , Drawpicture.TileName)
            Exit Sub
        End If
        If strYanzheng("底板", GLtbDiB.Text) = False Then
            MsgBox("底板加劲肋输入格式错误!", , Drawpicture.TileName)
            Exit Sub
        End If
        If strYanzheng("外腹板", GLtbWFB.Text) = False Then
            MsgBox("外腹板加劲肋输入格式错误!", , Drawpicture.TileName)
            Exit Sub
        End If
        If strYanzheng("外底板", GLtbWDB.Text) = False Then
            MsgBox("外底板加劲肋输入格式错误!", , Drawpicture.TileName)
            Exit Sub
        End If
        If strYanzheng("中腹板", GLtbZFB.Text) = False Then
            MsgBox("中腹板加劲肋输入格式错误!", , Drawpicture.TileName)
            Exit Sub
        End If
        Try
            ' lt is stored before its sign is tested, so a value <= 0 stays in GangXiangLiangData
            ' after the message.
            GangXiangLiangData.lt = Convert.ToDouble(GLtblt.Text.Trim)
            If GangXiangLiangData.lt <= 0 Then
                MsgBox("横隔板厚度不能<=0!", , Drawpicture.TileName)
                Exit Sub
            End If
        Catch ex As Exception
            MsgBox("横隔板厚度只能输入数值!", , Drawpicture.TileName)
            Exit Sub
        End Try
        Try
            ' Unlike azn, every entry here must be above zero, including the first, and neither
            ' the count nor the sum is limited. Both "5,5" and "2,3,4" pass.
            singlestr = GLtbaln.Text.Trim.Split(",")
            For i As Integer = 0 To singlestr.Length - 1
                ' Every diaphragm spacing, including the first, must be above zero.
                If Convert.ToDouble(singlestr(i)) <= 0 Then
                    MsgBox("横隔板之间不能为<=0!", , "悬索桥建模助手-----ZENRIRO")
                    Exit Sub
                End If
            Next
            ' The trimmed text is stored here, while btnSave_Click records the untrimmed box text
            ' in the type record.
            GangXiangLiangData.aln = GLtbaln.Text.Trim
        Catch ex As Exception
            MsgBox("横隔板布置有误!", , "悬索桥建模助手-----ZENRIRO")
            Exit Sub
        End Try
        ' Reached only when no block above exited early.
        b_save = True
    End Sub
    
    ''' <summary>
    ''' Validates and stores the inputs, then records the raw text under the current type number.
    ''' The description slots are rebuilt afterwards. Nothing is recorded when there is no type or
    ''' when validation fails.
    ''' </summary>
    Private Sub btnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSave.Click
        Dim tsbnum As Integer = ZongTi.cbCount '总型号个数
        Dim tInt As Integer = ZongTi.cbText '当前型号

        ' A count of zero stops before any validation, so GangXiangLiangData is left untouched.
        If tsbnum = 0 Then
            MsgBox("没有对应的钢箱梁类型编号,请先添加类型号!", , "悬索桥建模助手-----ZENRIRO")
            Exit Sub
        End If

        ' saveGangLiangInfo shows its own message for each failure, and the general failure
        ' message below follows it.
        saveGangLiangInfo()
        If b_save = True Then
            ' Called only after every validated value is in GangXiangLiangData.
            GangXiangLiangData.GXLPointInfo()
            ' The record keeps the text exactly as typed, not the parsed numbers. Load and copy
            ' put that text straight back into the boxes.
            GangXiangLiangData.arrDaiLeiGangLiang(ZongTi.cbText).lt = GLtblt.Text
            GangXiangLiangData.arrDaiLeiGangLiang((ZongTi.cbText)).aln = GLtbaln.Text
            GangXiangLiangData.arrDaiLeiGangLiang((ZongTi.cbText)).azn = GLtbazn.Text
            GangXiangLiangData.arrDaiLeiGangLiang((ZongTi.cbText)).b1 = GLtbb1.Text
            GangXiangLiangData.arrDaiLeiGangLiang((ZongTi.cbText)).b2 = GLtbb2.Text
            GangXiangLiangData.arrDaiLeiGangLiang((ZongTi.cbText)).b3 = GLtbb3.Text
            GangXiangLiangData.arrDaiLeiGangLiang((ZongTi.cbText)).h1 = GLtbh1.Text
            GangXiangLiangData.arrDaiLeiGangLiang((ZongTi.cbText)).h2 = GLtbh2.Text
            GangXiangLiangData.arrDaiLeiGangLiang((ZongTi.cbText)).i1 = GLtbi1.Text
            GangXiangLiangData.arrDaiLeiGangLiang((ZongTi.cbText)).t1 = GLtbt1.Text
            GangXiangLiangData.arrDaiLeiGangLiang((ZongTi.cbText)).t2 = GLtbt2.Text
            GangXiangLiangData.arrDaiLeiGangLiang((ZongTi.cbText)).t3 = GLtbt3.Text
            GangXiangLiangData.arrDaiLeiGangLiang((ZongTi.cbText)).t4 = GLtbt4.Text
            GangXiangLiangData.arrDaiLeiGangLiang((ZongTi.cbText)).atn = GLtbZFBhoudu.Text
            GangXiangLiangData.arrDaiLeiGangLiang((ZongTi.cbText)).DingB = GLtbDingB.Text
            GangXiangLiangData.arrDaiLeiGangLiang((ZongTi.cbText)).DiB = GLtbDiB.Text
            GangXiangLiangData.arrDaiLeiGangLiang((ZongTi.cbText)).WaiDB = GLtbWDB.Text
            GangXiangLiangData.arrDaiLeiGangLiang((ZongTi.cbText)).WaiFB = GLtbWFB.Text
            GangXiangLiangData.arrDaiLeiGangLiang((ZongTi.cbText)).ZhongFB = GLtbZFB.Text
        Else
            ' Exiting here skips the arrInfo rebuild, so the description slots keep their previous
            ' contents.
            MsgBox("保存不成功!", , "悬索桥建模助手-----ZENRIRO")
            Exit Sub
        End If

        ' Built after the record is written, from the values just validated.
        GangXiangLiangData.arrGangxiangID(tInt).arrInfo(0) = GangXiangLiangData.addGXLJiemian() '添加节段文字描述
        GangXiangLiangData.arrGangxiangID(tInt).arrInfo(3) = GangXiangLiangData.addsideJM(tInt) '添加端面文字描述
        ' Slots 1 and 2 take the stored aln string and lt value, which are the trimmed and parsed
        ' forms. The record written above holds the untrimmed box text instead.
        GangXiangLiangData.arrGangxiangID(tInt).arrInfo(1) = GangXiangLiangData.aln
        GangXiangLiangData.arrGangxiangID(tInt).arrInfo(2) = GangXiangLiangData.lt
    End Sub
    ''' <summary>
    ''' Fills the boxes from the current type's record. If the record array does not exist, the
    ''' designer defaults stay and cbtypes stays empty, which turns the copy button into a no-op.
    ''' </summary>
    Private Sub Gangliangjieduan_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim i As Integer

        ' Is and = share one precedence level and bind left to right, so this reads
        ' (arrDaiLeiGangLiang Is Nothing) = False, which is True when the array exists.
        If GangXiangLiangData.arrDaiLeiGangLiang Is Nothing = False Then
            ' The record is indexed by ZongTi.cbText, the current type. The boxes get its raw text
            ' as btnSave_Click saved it or btnglcopy_Click replaced it.
            GLtblt.Text = GangXiangLiangData.arrDaiLeiGangLiang(ZongTi.cbText).lt
            GLtbaln.Text = GangXiangLiangData.arrDaiLeiGangLiang(ZongTi.cbText).aln
            GLtbazn.Text = GangXiangLiangData.arrDaiLeiGangLiang(ZongTi.cbText).azn
            GLtbb1.Text = GangXiangLiangData.arrDaiLeiGangLiang(ZongTi.cbText).b1
            GLtbb2.Text = GangXiangLiangData.arrDaiLeiGangLiang(ZongTi.cbText).b2
            GLtbb3.Text = GangXiangLiangData.arrDaiLeiGangLiang(ZongTi.cbText).b3
            GLtbh1.Text = GangXiangLiangData.arrDaiLeiGangLiang(ZongTi.cbText).h1
            GLtbh2.Text = GangXiangLiangData.arrDaiLeiGangLiang(ZongTi.cbText).h2
            GLtbi1.Text = GangXiangLiangData.arrDaiLeiGangLiang(ZongTi.cbText).i1
            GLtbt1.Text = GangXiangLiangData.arrDaiLeiGangLiang(ZongTi.cbText).t1
            GLtbt2.Text = GangXiangLiangData.arrDaiLeiGangLiang(ZongTi.cbText).t2
            GLtbt3.Text = GangXiangLiangData.arrDaiLeiGangLiang(ZongTi.cbText).t3
            GLtbt4.Text = GangXiangLiangData.arrDaiLeiGangLiang(ZongTi.cbText).t4
            GLtbZFBhoudu.Text = GangXiangLiangData.arrDaiLeiGangLiang(ZongTi.cbText).atn
            GLtbDingB.Text = GangXiangLiangData.arrDaiLeiGangLiang(ZongTi.cbText).DingB
            GLtbDiB.Text = GangXiangLiangData.arrDaiLeiGangLiang(ZongTi.cbText).DiB
            GLtbWDB.Text = GangXiangLiangData.arrDaiLeiGangLiang(ZongTi.cbText).WaiDB
            GLtbWFB.Text = GangXiangLiangData.arrDaiLeiGangLiang(ZongTi.cbText).WaiFB
            GLtbZFB.Text = GangXiangLiangData.arrDaiLeiGangLiang(ZongTi.cbText).ZhongFB
            ' With cbCount = 3 the list holds 1, 2 and 3 and starts on 1.
            If ZongTi.cbCount > 0 Then
                cbtypes.Items.Clear()
                ' Type numbers are listed from 1 to cbCount. The selected text is used as the
                ' record index in btnglcopy_Click.
                For i = 1 To ZongTi.cbCount
                    cbtypes.Items.Add(i)
                Next
                cbtypes.SelectedIndex = 0
            End If
        End If
    End Sub

    ''' <summary>
    ''' Closes without calling saveGangLiangInfo, so edits made since the last Save reach neither
    ''' GangXiangLiangData nor the type record.
    ''' </summary>
    Private Sub btnReturn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnReturn.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Fills the boxes with a default set and saves nothing; the numeric assignments become text
    ''' through implicit conversion. These values also pass every check: 30 &lt; 32, an azn sum of
    ''' 13 &lt;= 15, four spacings with four thicknesses, and rib totals of 3.3, 2, 0.8, 0.5 and 1.2
    ''' against 30.013, 20, 1.414, 6.185 and 1.83.
    ''' </summary>
    Private Sub btnResite_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnResite.Click
        GLtblt.Text = 0.02
        GLtbaln.Text = "2,3,4"
        GLtbazn.Text = "3,4,2,4"
        GLtbb1.Text = 30
        GLtbb2.Text = 20
        GLtbb3.Text = 6
        GLtbh1.Text = 1.5
        GLtbh2.Text = 1
        GLtbt1.Text = 0.05
        GLtbt2.Text = 0.04
        GLtbt3.Text = 0.03
        GLtbt4.Text = 0.03
        GLtbi1.Text = 3

        ' Four thicknesses, matching the four azn spacings, as the count test in saveGangLiangInfo
        ' requires.
        GLtbZFBhoudu.Text = "0.01,0.02,0.025,0.03"
        GLtbDingB.Text = "L,11,0.5,0.3,0.04,0.05,0"
        GLtbDiB.Text = "T,10,0.3,0.2,0.04,0.05,0"
        GLtbWDB.Text = "I,10,0.3,0.05,1"
        GLtbWFB.Text = "U,2,0.3,0.3,0.4,0.02,0.03,1"
        GLtbZFB.Text = "U,3,0.3,0.3,0.4,0.02,0.03,1"
    End Sub

    ''' <summary>
    ''' Every value in this example passes saveGangLiangInfo: 30 &lt; 32, 13 &lt;= 15, four spacings
    ''' and four thicknesses, and a middle web of 1.2 against a limit of 1.83.
    ''' </summary>
    Private Sub btnExam_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExam.Click
        GLtblt.Text = 0.02
        ' The two entries are each above zero, which is all saveGangLiangInfo requires of this
        ' box.
        GLtbaln.Text = "5,5"
        GLtbazn.Text = "3,4,2,4"
        GLtbb1.Text = 30
        GLtbb2.Text = 20
        GLtbb3.Text = 6
        GLtbh1.Text = 1.5
        GLtbh2.Text = 1
        GLtbt1.Text = 0.05
        GLtbt2.Text = 0.04
        GLtbt3.Text = 0.03
        GLtbt4.Text = 0.03
        GLtbi1.Text = 3

        GLtbZFBhoudu.Text = "0.01,0.02,0.025,0.03"
        GLtbDingB.Text = "U,12,0.3,0.3,0.5,0.02,0.03,0"
        ' Bottom plate L: 10*0.3 = 3 against b2 = 20.
        GLtbDiB.Text = "L,10,0.5,0.3,0.04,0.05,0"
        GLtbWDB.Text = "I,10,0.3,0.05,1"
        GLtbWFB.Text = "T,4,0.3,0.2,0.04,0.05,0"
        GLtbZFB.Text = "U,3,0.3,0.3,0.4,0.02,0.03,1"
    End Sub

    ''' <summary>
    ''' Replaces the current type's record with the selected type's record and shows it in the
    ''' boxes. Nothing is validated, and GangXiangLiangData's working values change only on the next
    ''' Save.
    ''' </summary>
    Private Sub btnglcopy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnglcopy.Click
        ' Empty when the record array was missing at load.
        If cbtypes.Items.Count <= 0 Then
            Exit Sub
        End If
        ' cbtypes.Text is the selected number as text and is converted into an index for the
        ' source record. The current record is overwritten before any box is filled. Choosing the
        ' current type as the source leaves it as it was.
        GangXiangLiangData.arrDaiLeiGangLiang(ZongTi.cbText) = GangXiangLiangData.arrDaiLeiGangLiang(cbtypes.Text)
        ' The arrInfo slots of arrGangxiangID are not rebuilt here either. They keep describing
        ' the last saved values until btnSave_Click runs.
        GLtblt.Text = GangXiangLiangData.arrDaiLeiGangLiang(ZongTi.cbText).lt
        GLtbaln.Text = GangXiangLiangData.arrDaiLeiGangLiang(ZongTi.cbText).aln
        GLtbazn.Text = GangXiangLiangData.arrDaiLeiGangLiang(ZongTi.cbText).azn
        GLtbb1.Text = GangXiangLiangData.arrDaiLeiGangLiang(ZongTi.cbText).b1
        GLtbb2.Text = GangXiangLiangData.arrDaiLeiGangLiang(ZongTi.cbText).b2
        GLtbb3.Text = GangXiangLiangData.arrDaiLeiGangLiang(ZongTi.cbText).b3
        GLtbh1.Text = GangXiangLiangData.arrDaiLeiGangLiang(ZongTi.cbText).h1
        GLtbh2.Text = GangXiangLiangData.arrDaiLeiGangLiang(ZongTi.cbText).h2
        GLtbi1.Text = GangXiangLiangData.arrDaiLeiGangLiang(ZongTi.cbText).i1
        GLtbt1.Text = GangXiangLiangData.arrDaiLeiGangLiang(ZongTi.cbText).t1
        GLtbt2.Text = GangXiangLiangData.arrDaiLeiGangLiang(ZongTi.cbText).t2
        GLtbt3.Text = GangXiangLiangData.arrDaiLeiGangLiang(ZongTi.cbText).t3
        GLtbt4.Text = GangXiangLiangData.arrDaiLeiGangLiang(ZongTi.cbText).t4
        GLtbZFBhoudu.Text = GangXiangLiangData.arrDaiLeiGangLiang(ZongTi.cbText).atn
        GLtbDingB.Text = GangXiangLiangData.arrDaiLeiGangLiang(ZongTi.cbText).DingB
        GLtbDiB.Text = GangXiangLiangData.arrDaiLeiGangLiang(ZongTi.cbText).DiB
        GLtbWDB.Text = GangXiangLiangData.arrDaiLeiGangLiang(ZongTi.cbText).WaiDB
        GLtbWFB.Text = GangXiangLiangData.arrDaiLeiGangLiang(ZongTi.cbText).WaiFB
        GLtbZFB.Text = GangXiangLiangData.arrDaiLeiGangLiang(ZongTi.cbText).ZhongFB
    End Sub
End Class
