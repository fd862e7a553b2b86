Option Explicit On

Imports System.Math
Imports ALTAVEL.BGlobal

''' <summary>
''' Module members are shared by the whole program without qualification, so every routine below
''' reads and writes one single set of lists; there is no separate instance per document.
''' </summary>
Module BInterface
#Region "施工阶段"
#Region "施工数据结构"
    Public B_num_Stage As Integer = 0
    ''' <summary>
    ''' Logical number of stage records. B_Initshigong sets it, the stage setters check stage
    ''' indices against it, and the stage writers loop from 1 to this value, so it must not exceed
    ''' the initialised part of B_shigongjieduan.
    ''' </summary>
    Public B_num_Construct As Integer = 0
    ''' <summary>
    ''' Lane count paired with B_yingxiangmian_chedao; B_SetValuechedao ignores rows at or beyond
    ''' it, and the lane writer prints exactly this many rows.
    ''' </summary>
    Public B_m_chedao As Integer = 0
    ''' <summary>
    ''' Moving-load case count paired with B_yingxiangmianlist, used the same way as B_m_chedao.
    ''' </summary>
    Public B_m_yingxiang As Integer = 0
    ''' <summary>
    ''' Outputs of B_AnlysisStrToInt. B_num_num holds list items and B_Num_c counts them; B_num_Str
    ''' holds range ends and B_Num_sc counts them; B_Num_danyuan holds a lone number. Both arrays
    ''' are re-created with 101 slots on every parse, so earlier results are discarded.
    ''' </summary>
    Public B_num_num() As Integer
    Public B_Num_c As Integer = 0
    ''' <summary>
    ''' Declared with three slots, but B_AnlysisStrToInt replaces it with a 101-slot array before it
    ''' stores anything.
    ''' </summary>
    Public B_num_Str(2) As Integer
    Public B_Num_sc As Integer = 0
    Public B_Num_danyuan As Integer = 0
    ''' <summary>
    ''' B_m_FlagC and B_m_FlagR act as a current-cell selector. The output-flag setters write only
    ''' when B_m_FlagC is 8, and then use B_m_FlagR as the stage index. B_SetDizhenValue picks its
    ''' target list from B_m_FlagC (2, 3 or 4). Callers set both before invoking those routines.
    ''' </summary>
    Public B_m_FlagC As Integer = 0
    Public B_m_FlagR As Integer = 0
    Public B_m_Flag2C As Integer = 0
    Public B_m_Flag2R As Integer = 0
    Public B_m_TypeFlag As Integer = 0
    ''' <summary>
    ''' Each of these counts pairs with one of the list arrays declared below. It changes only
    ''' through its B_Init* routine, which B_SetDizhen also calls for the sequence and damping
    ''' lists, and each writer prints exactly this many rows.
    ''' </summary>
    Public B_m_jingfeng_lian As Integer = 0
    Public B_m_jingfeng As Integer = 0
    Public B_m_dizhen As Integer = 0
    Public B_m_dizhenzuni As Integer = 0
    Public B_m_dizhenzunixinxi As Integer = 0
    Public B_m_dizhenshunxu As Integer = 0
    Public B_m_hezaizuhenum As Integer = 0

    ''' <summary>
    ''' One line-distributed load row of a stage. distance1 and distance2 store the raw position
    ''' text; B_Insertxianfenbu validates it, and the writers split each one into three columns with
    ''' B_AnlysisStrs, as they also do with valus.
    ''' </summary>
    Public Structure B_xianfenbu
        Public id As Integer
        Public valus As String
        Public danyuan As String
        Public danyuan_c As Integer
        Public distance1 As String
        Public d_c1 As Integer
        Public distance2 As String
        Public d_c2 As Integer
        Public miaoshu As String
    End Structure
    ''' <summary>
    ''' zhuanghao is an Integer, so B_Insertmianfenbu converts its text implicitly. fen is 1 when
    ''' the entered text is exactly "均布" and 2 for anything else.
    ''' </summary>
    Public Structure B_mianfenbu
        Public id As Integer
        Public zhuanghao As Integer
        Public zhiju As String
        Public qiangmianju As String
        Public fen As Integer
        Public fangxiang As String
        Public p1 As String
        Public p2 As String
        Public p3 As String
        Public p4 As String
    End Structure
    ''' <summary>
    ''' All values are kept as entered text. B_Setqiangpoweiyi numbers id from 1, and the writers do
    ''' not print it.
    ''' </summary>
    Public Structure B_qiangpo
        Public id As Integer
        Public jiedianhao As String
        Public shuipingweiyi As String
        Public shuxiangweiyi As String
        Public zhuanjiao As String
        Public miaoshu As String
    End Structure
    ''' <summary>
    ''' B_Insertwendu fills columns 0-6 as zhuanghao, Tz, Hz, Ty, Hy, shangsheng and xiajiang, which
    ''' is the same order the temperature tables print.
    ''' </summary>
    Public Structure B_wendu
        Public id As Integer
        Public shangsheng As String
        Public xiajiang As String
        Public danyuan As String
        Public d_c As Integer
        Public zhuanghao As String
        Public Hz As String
        Public Hy As String
        Public fenliang As Integer
        Public Ty As String
        Public Tz As String
    End Structure
    ''' <summary>
    ''' B_Setjizhong numbers id from 1 and pre-fills miaoshu. distance and valus hold comma- or
    ''' space-separated triples, which the writers split into three columns each.
    ''' </summary>
    Public Structure B_jizhong
        Public id As Integer
        Public valus As String
        Public danyuan As String
        Public danyuan_c As Integer
        Public distance As String
        Public d_c As Integer
        Public miaoshu As String
    End Structure
    ''' <summary>
    ''' Per-stage output selections, stored as integers by the single-field setters. They are
    ''' printed in the order leiji, zuobiao, weiyi, neili, bushuchu, zuobiaoyuneili, weiyiyuneili,
    ''' zuobiaoandall.
    ''' </summary>
    Public Structure B_shuchu
        Public id As Integer
        Public leiji As Integer
        Public zuobiao As Integer
        Public neili As Integer
        Public weiyi As Integer
        Public bushuchu As Integer
        Public zuobiaoyuneili As Integer
        Public weiyiyuneili As Integer
        Public zuobiaoandall As Integer
    End Structure
    ''' <summary>
    ''' Each no_* count that has a paired array (jizhong, xianfenbu, mianfenbu, qiangpoweiyi, wendu)
    ''' bounds both the insert routines and the writers' loops, so the array must hold at least that
    ''' many entries. The stage B_Set* routines keep this true by rebuilding the array whenever the
    ''' count is positive. no_diaozhuang, no_chaichu and no_gujie are plain numbers with no array.
    ''' stage_Hang, stage_Remove and stage_Fix carry text that the summary table prints.
    ''' </summary>
    Public Structure B_shigong
        Public id As Integer
        Public no_diaozhuang As Integer
        Public stage_Hang As String
        Public no_chaichu As Integer
        Public stage_Remove As String
        Public no_gujie As Integer
        Public stage_Fix As String
        Public no_jizhong As Integer
        ''' <summary>
        ''' These arrays are Nothing until the matching B_Set* routine runs with a positive count. A
        ''' stage created by B_Initshigong starts with counts of 0, so the writers never index these
        ''' arrays while they are still Nothing.
        ''' </summary>
        Public j_jizhong() As B_jizhong
        Public no_xianfenbu As Integer
        Public j_xianfenbu() As B_xianfenbu
        Public no_mianfenbu As Integer
        Public j_mianfenbu() As B_mianfenbu
        Public no_qiangpoweiyi As Integer
        Public j_qiangpo() As B_qiangpo
        Public no_wendu As Integer
        Public j_wendu() As B_wendu
        Public no_shuchu As Integer
        ''' <summary>
        ''' A value-type field, so assignments through B_shigongjieduan(i).j_shuchu change the array
        ''' element in place.
        ''' </summary>
        Public j_shuchu As B_shuchu
        Public shuoming As String
    End Structure

    Public B_jieduan() As Integer
    ''' <summary>
    ''' Allocated by B_Initshigong with count+1 slots; only indices below B_num_Construct are
    ''' printed.
    ''' </summary>
    Public B_shigongjieduan() As B_shigong
    Public B_jisuan_start As Integer
    Public B_jisuan_end As Integer

    Public B_yingxiangmianlist() As B_yingxiangmian
    ''' <summary>
    ''' In a Structure, members declared with Dim are Public, so the setters in this module assign
    ''' them directly.
    ''' </summary>
    Public Structure B_yingxiangmian
        Dim nameVichleCase As String
        Dim coeffTrans As String
        Dim numLane As String
        Dim numVichle As String
    End Structure

    ''' <summary>
    ''' Lane rows, filled column by column through B_SetValuechedao and sized by B_Setchedaolist.
    ''' </summary>
    Public B_yingxiangmian_chedao() As B_chedao
    Public Structure B_chedao
        Dim nameLane As String
        Dim angleSkew As String
        Dim vichleDir As String
        Dim offsetDist As String
        Dim wheelDist As String
        Dim spanLength As String
        Dim startLane As String
        Dim endLane As String
    End Structure

    ''' <summary>
    ''' Wind records: id holds a stage number, the other fields hold text.
    ''' </summary>
    Public B_jingfenglist() As B_jingfenghezai
    Public Structure B_jingfenghezai
        Dim id As Integer
        Dim windY As String
        Dim windX As String
        Dim windZ As String
    End Structure
    Public B_jingfeng_lianlist() As B_jingfeng_lian
    Public Structure B_jingfeng_lian
        Dim danyan As String
        Dim fuban As String
        Dim shuiping As String
        Dim wanju As String
        Dim miaoshu As String
    End Structure
    ''' <summary>
    ''' Load combinations: bianhao holds an Integer, the other nine fields hold text.
    ''' </summary>
    Public B_Hezaizuhelist() As B_hezaizuhe
    Public Structure B_hezaizuhe
        Dim bianhao As Integer
        Dim zizhong As String
        Dim qiche As String
        Dim guache As String
        Dim renqun As String
        Dim jizhong As String
        Dim fenbu As String
        Dim zhizuochenjiang As String
        Dim zhengti As String
        Dim wendutidu As String
    End Structure

    ''' <summary>
    ''' shunxu and zuni hold counts as text; B_SetDizhen also resizes the sequence and damping lists
    ''' from them.
    ''' </summary>
    Public B_dizhenlist() As B_dizhen
    Public Structure B_dizhen
        Dim mingchen As String
        Dim fenxi As String
        Dim shunxu As String
        Dim zuni As String
        Dim shuoming As String
    End Structure

    Public B_dizhenzunilist() As B_dizhen_zuni
    Public Structure B_dizhen_zuni
        Public bianhao As Integer
        Public zhenxing As String
        Public zunibi As String
    End Structure

    Public B_dizhenshunxulist() As B_dizhen_jiazaishunxu
    Public Structure B_dizhen_jiazaishunxu
        Public qianxu As String
        Public hezaigongkong As String
        Public chushineili As String
    End Structure

    Public B_dizhenzunixinxilist() As B_dizhen_zunixinxi
    Public Structure B_dizhen_zunixinxi
        Dim zhiliang As String
        Dim gangdu As String
    End Structure

#End Region
#End Region

#Region "调用用户类"
    ''' <summary>
    ''' Resizes the moving-load case list to a rows and keeps the existing rows. From an empty list
    ''' it allocates a fresh array of a+1 slots (indices 0..a). A smaller a only lowers
    ''' B_m_yingxiang and leaves the array in place. A larger a grows the array with ReDim Preserve
    ''' and initialises only the rows from the old count upward. Example: with count 2 and a = 5,
    ''' rows 0-1 are kept, rows 2-4 are created and the count becomes 5. Passing 0 resets the count,
    ''' and the next positive call then reallocates from scratch.
    ''' </summary>
    Public Sub B_Setyingxiangmianlist(ByVal a As Integer)
        ' Forcing the count to 0 sends the next positive size down the fresh-allocation path.
        If (a = 0) Then
            B_m_yingxiang = 0
        End If
        If B_m_yingxiang = 0 Then
            Dim i As Integer
            If a > 0 Then
                B_m_yingxiang = a
                ' ReDim without Preserve, so any rows still held from before are discarded.
                ReDim B_yingxiangmianlist(a)
                i = 0
                For i = 0 To a - 1
                    B_yingxiangmianlist(i) = New B_yingxiangmian()
                Next
            End If
        ElseIf (B_m_yingxiang > a) Then
            B_m_yingxiang = a
        ElseIf a > B_m_yingxiang Then
            Dim i As Integer
            i = 0
            ' ReDim Preserve keeps rows 0 to old count-1; the loop below resets the rows that
            ' become visible.
            ReDim Preserve B_yingxiangmianlist(a)
            For i = B_m_yingxiang To a - 1
                B_yingxiangmianlist(i) = New B_yingxiangmian()
            Next
            B_m_yingxiang = a
        End If
    End Sub

    ''' <summary>
    ''' Same sizing rules as B_Setyingxiangmianlist, but with no explicit reset for 0. Calling with
    ''' a = 0 on a non-empty list falls into the shrink branch and also brings the count to 0.
    ''' </summary>
    Public Sub B_Setchedaolist(ByVal a As Integer)
        If B_m_chedao = 0 Then
            Dim i As Integer
            If a > 0 Then
                B_m_chedao = a
                ReDim B_yingxiangmian_chedao(a)
                i = 0
                For i = 0 To a - 1
                    B_yingxiangmian_chedao(i) = New B_chedao()
                Next
            End If
        ElseIf (B_m_chedao > a) Then
            B_m_chedao = a
        ElseIf a > B_m_chedao Then
            Dim i As Integer
            i = 0
            ReDim Preserve B_yingxiangmian_chedao(a)
            For i = B_m_chedao To a - 1
                B_yingxiangmian_chedao(i) = New B_chedao()
            Next
            B_m_chedao = a
        End If
    End Sub


    ''' <summary>
    ''' Writes one cell of a moving-load case row. b selects columns 0-3 in the order of the written
    ''' table: load case name, transverse reduction coefficient, lane number, vehicle number. Rows
    ''' at or past the count and unknown column numbers are ignored, and a negative row makes the
    ''' array access throw IndexOutOfRangeException.
    ''' </summary>
    Public Sub B_SetValueyingxiangmian(ByVal a As Integer, ByVal b As Integer, ByVal val As String)
        If a >= B_m_yingxiang Then
            Return
        End If
        Select Case b

            Case 0
                ' Assigning through the array index updates the stored structure itself, not a
                ' copy.
                B_yingxiangmianlist(a).nameVichleCase = val
            Case 1
                B_yingxiangmianlist(a).coeffTrans = val
            Case 2
                B_yingxiangmianlist(a).numLane = val
            Case 3
                B_yingxiangmianlist(a).numVichle = val
        End Select
    End Sub

    ''' <summary>
    ''' A Nothing value returns before any write, so an empty cell cannot clear a lane field.
    ''' Columns 0-7 follow the lane table order: name, skew angle, vehicle direction, eccentricity,
    ''' wheel spacing, span, start chainage, end chainage.
    ''' </summary>
    Public Sub B_SetValuechedao(ByVal a As Integer, ByVal b As Integer, ByVal val As String)
        If val Is Nothing Then
            Return
        End If
        If (a >= B_m_chedao) Then
            Return
        End If
        Select Case b

            Case 0
                B_yingxiangmian_chedao(a).nameLane = val

            Case 1
                B_yingxiangmian_chedao(a).angleSkew = val

            Case 2
                B_yingxiangmian_chedao(a).vichleDir = val

            Case 3
                B_yingxiangmian_chedao(a).offsetDist = val

            Case 4
                B_yingxiangmian_chedao(a).wheelDist = val

            Case 5
                B_yingxiangmian_chedao(a).spanLength = val

            Case 6
                B_yingxiangmian_chedao(a).startLane = val

            Case 7
                B_yingxiangmian_chedao(a).endLane = val
        End Select
    End Sub

    ''' <summary>
    ''' Same grow, shrink and reset rules as B_Setyingxiangmianlist, applied to B_jingfenglist and
    ''' B_m_jingfeng.
    ''' </summary>
    Public Sub B_Initjingfeng(ByVal a As Integer)
        If (a = 0) Then
            B_m_jingfeng = 0
        End If
        If B_m_jingfeng = 0 Then
            Dim i As Integer
            If a > 0 Then
                B_m_jingfeng = a
                ReDim B_jingfenglist(a)
                i = 0
                For i = 0 To a - 1
                    B_jingfenglist(i) = New B_jingfenghezai()
                Next
            End If
        ElseIf (B_m_jingfeng > a) Then
            B_m_jingfeng = a
        ElseIf a > B_m_jingfeng Then
            Dim i As Integer
            i = 0
            ReDim Preserve B_jingfenglist(a)
            For i = B_m_jingfeng To a - 1
                B_jingfenglist(i) = New B_jingfenghezai()
            Next
            B_m_jingfeng = a
        End If
    End Sub

    ''' <summary>
    ''' Same grow, shrink and reset rules, applied to B_jingfeng_lianlist and B_m_jingfeng_lian.
    ''' </summary>
    Public Sub B_Initjingfengliang(ByVal a As Integer)
        If (a = 0) Then
            B_m_jingfeng_lian = 0
        End If
        If B_m_jingfeng_lian = 0 Then
            Dim i As Integer
            If a > 0 Then
                B_m_jingfeng_lian = a
                ReDim B_jingfeng_lianlist(a)
                i = 0
                For i = 0 To a - 1
                    B_jingfeng_lianlist(i) = New B_jingfeng_lian()
                Next
            End If
        ElseIf (B_m_jingfeng_lian > a) Then
            B_m_jingfeng_lian = a
        ElseIf a > B_m_jingfeng_lian Then
            Dim i As Integer
            i = 0
            ReDim Preserve B_jingfeng_lianlist(a)
            For i = B_m_jingfeng_lian To a - 1
                B_jingfeng_lianlist(i) = New B_jingfeng_lian()
            Next
            B_m_jingfeng_lian = a
        End If
    End Sub

    ''' <summary>
    ''' Column 0 goes into the Integer id, so the text is converted implicitly: "3" becomes 3, and
    ''' non-numeric text throws InvalidCastException. Columns 1-3 store windY, windX and windZ as
    ''' text, the order in which the wind writer prints them.
    ''' </summary>
    Public Sub B_SetValuejingfeng(ByVal a As Integer, ByVal b As Integer, ByVal val As String)

        If (a >= B_m_jingfeng) Then
            Return
        End If
        Select Case b

            Case 0
                B_jingfenglist(a).id = val
            Case 1
                B_jingfenglist(a).windY = val
            Case 2
                B_jingfenglist(a).windX = val
            Case 3
                B_jingfenglist(a).windZ = val
        End Select
    End Sub

    ''' <summary>
    ''' Columns 0-4 fill danyan, fuban, shuiping, wanju and miaoshu; rows at or past
    ''' B_m_jingfeng_lian are ignored.
    ''' </summary>
    Public Sub B_SetValuejingfengliang(ByVal a As Integer, ByVal b As Integer, ByVal val As String)

        If a >= B_m_jingfeng_lian Then
            Return
        End If
        Select Case b

            Case 0
                B_jingfeng_lianlist(a).danyan = val
            Case 1
                B_jingfeng_lianlist(a).fuban = val
            Case 2
                B_jingfeng_lianlist(a).shuiping = val
            Case 3
                B_jingfeng_lianlist(a).wanju = val
            Case 4
                B_jingfeng_lianlist(a).miaoshu = val
        End Select
    End Sub

    ''' <summary>
    ''' Same grow, shrink and reset rules as the other lists, applied to B_Hezaizuhelist.
    ''' </summary>
    Public Sub B_InitHezaizuheList(ByVal a As Integer)
        If (a = 0) Then
            B_m_hezaizuhenum = 0
        End If
        If (B_m_hezaizuhenum = 0) Then
            Dim i As Integer
            If (a > 0) Then
                B_m_hezaizuhenum = a
                ReDim B_Hezaizuhelist(a)
                i = 0
                For i = 0 To a - 1
                    B_Hezaizuhelist(i) = New B_hezaizuhe()
                Next
            End If
        Else
            If (B_m_hezaizuhenum > a) Then
                B_m_hezaizuhenum = a
            ElseIf a > B_m_hezaizuhenum Then
                Dim i As Integer
                i = 0
                ReDim Preserve B_Hezaizuhelist(a)
                For i = B_m_hezaizuhenum To a - 1
                    B_Hezaizuhelist(i) = New B_hezaizuhe()
                Next
                B_m_hezaizuhenum = a
            End If
        End If
    End Sub

    ''' <summary>
    ''' This setter rejects negative rows and any column outside 0-9 before the Select. Column 0
    ''' goes through CInt, which rounds halves to even ("2.5" gives 2, "3.5" gives 4) and throws on
    ''' non-numeric text. Columns 1-9 are stored as entered.
    ''' </summary>
    Public Sub B_InsertHezaizuheValue(ByVal a As Integer, ByVal b As Integer, ByVal va As String)
        If a < 0 Or a >= B_m_hezaizuhenum Then
            Return
        End If
        If b < 0 Or b >= 10 Then
            Return
        End If
        Select Case b

            Case 0
                B_Hezaizuhelist(a).bianhao = CInt(va)

            Case 1
                B_Hezaizuhelist(a).zizhong = va

            Case 2
                B_Hezaizuhelist(a).qiche = va

            Case 3
                B_Hezaizuhelist(a).guache = va

            Case 4
                B_Hezaizuhelist(a).renqun = va

            Case 5
                B_Hezaizuhelist(a).jizhong = va

            Case 6
                B_Hezaizuhelist(a).fenbu = va

            Case 7
                B_Hezaizuhelist(a).zhizuochenjiang = va

            Case 8
                B_Hezaizuhelist(a).zhengti = va

            Case 9
                B_Hezaizuhelist(a).wendutidu = va
        End Select

    End Sub
    ''' <summary>
    ''' Same sizing pattern, with a reset when a = 0. When the list is non-empty and a equals the
    ''' count, the &gt;= test only reassigns the same count, so nothing changes.
    ''' </summary>
    Public Sub B_InitDizhen(ByVal a As Integer)
        If (a = 0) Then
            B_m_dizhen = a
        End If
        If B_m_dizhen = 0 Then
            Dim i As Integer
            If (a > 0) Then
                B_m_dizhen = a
                ReDim B_dizhenlist(a)
                i = 0
                For i = 0 To a - 1
                    B_dizhenlist(i) = New B_dizhen()
                Next
            End If
        Else
            If (B_m_dizhen >= a) Then
                B_m_dizhen = a
            ElseIf (a > B_m_dizhen) Then
                Dim i As Integer
                i = 0
                ReDim Preserve B_dizhenlist(a)
                For i = B_m_dizhen To a - 1
                    B_dizhenlist(i) = New B_dizhen()
                Next
                B_m_dizhen = a
            End If
        End If

    End Sub

    ''' <summary>
    ''' Same sizing pattern without the explicit zero reset; a = 0 on a non-empty list goes through
    ''' the shrink branch. B_SetDizhen calls this with a row's zuni count.
    ''' </summary>
    Public Sub B_InitDizhenzuni(ByVal a As Integer)

        If B_m_dizhenzuni = 0 Then
            Dim i As Integer
            If (a > 0) Then
                B_m_dizhenzuni = a
                ReDim B_dizhenzunilist(a)
                i = 0
                For i = 0 To a - 1
                    B_dizhenzunilist(i) = New B_dizhen_zuni()
                Next
            End If
        Else
            If (B_m_dizhenzuni > a) Then
                B_m_dizhenzuni = a
            ElseIf (a > B_m_dizhenzuni) Then
                Dim i As Integer
                i = 0
                ReDim Preserve B_dizhenzunilist(a)
                For i = B_m_dizhenzuni To a - 1
                    B_dizhenzunilist(i) = New B_dizhen_zuni()
                Next
                B_m_dizhenzuni = a
            End If
        End If

    End Sub
    ''' <summary>
    ''' Called from B_SetDizhen with the sequence count; the "&gt; Or =" test makes an unchanged
    ''' size a no-op.
    ''' </summary>
    Public Sub B_InitDizhenshunxu(ByVal a As Integer)

        If B_m_dizhenshunxu = 0 Then
            Dim i As Integer
            If (a > 0) Then
                B_m_dizhenshunxu = a
                ReDim B_dizhenshunxulist(a)
                i = 0
                For i = 0 To a - 1
                    B_dizhenshunxulist(i) = New B_dizhen_jiazaishunxu()
                Next
            End If
        Else
            If (B_m_dizhenshunxu > a Or B_m_dizhenshunxu = a) Then
                B_m_dizhenshunxu = a
            ElseIf (a > B_m_dizhenshunxu) Then
                Dim i As Integer
                i = 0
                ReDim Preserve B_dizhenshunxulist(a)
                For i = B_m_dizhenshunxu To a - 1
                    B_dizhenshunxulist(i) = New B_dizhen_jiazaishunxu()
                Next
                B_m_dizhenshunxu = a
            End If
        End If
    End Sub

    ''' <summary>
    ''' B_SetDizhen calls this with 1. Once the list exists, a later call with 1 matches neither
    ''' branch, so the existing row is left as it is.
    ''' </summary>
    Public Sub B_InitDizhenzunixinxi(ByVal a As Integer)

        If B_m_dizhenzunixinxi = 0 Then
            Dim i As Integer
            If (a > 0) Then
                B_m_dizhenzunixinxi = a
                ReDim B_dizhenzunixinxilist(a)
                i = 0
                For i = 0 To a - 1
                    B_dizhenzunixinxilist(i) = New B_dizhen_zunixinxi()
                Next
            End If
        Else
            If (B_m_dizhenzunixinxi > a) Then
                B_m_dizhenzunixinxi = a
            ElseIf (a > B_m_dizhenzunixinxi) Then
                Dim i As Integer
                i = 0
                ReDim Preserve B_dizhenzunixinxilist(a)
                For i = B_m_dizhenzunixinxi To a - 1
                    B_dizhenzunixinxilist(i) = New B_dizhen_zunixinxi()
                Next
                B_m_dizhenzunixinxi = a
            End If
        End If
    End Sub

    ''' <summary>
    ''' Row a may equal B_m_dizhen, because the array always has at least count+1 slots, but the
    ''' writer prints only rows below the count. An empty list or a negative row returns early.
    ''' </summary>
    Public Sub B_SetDizhen(ByVal val As String, ByVal a As Integer, ByVal b As Integer)
        If B_m_dizhen = 0 Then
            Return
        End If
        If (a > B_m_dizhen) Then
            Return
        End If
        If (a < 0) Then
            Return
        End If
        Select Case b

            Case 0
                B_dizhenlist(a).mingchen = val

            Case 1
                B_dizhenlist(a).fenxi = val

            Case 2
                ' A numeric order count is stored and also resizes B_dizhenshunxulist through an
                ' implicit String-to-Integer conversion; "2.5" passes IsNumeric and becomes 2 by
                ' rounding half to even. Non-numeric text is not stored at all.
                If (IsNumeric(val)) Then
                    B_dizhenlist(a).shunxu = val
                    B_InitDizhenshunxu(val)
                End If


            Case 3
                ' A numeric damping count resizes the damping list and makes sure that one
                ' damping-info row exists.
                If IsNumeric(val) Then
                    B_dizhenlist(a).zuni = val
                    B_InitDizhenzuni(val)
                    B_InitDizhenzunixinxi(1)
                End If
                ' This assignment runs whatever the text is, so non-numeric damping text is still
                ' kept in the row even though no list is resized.
                B_dizhenlist(a).zuni = val


            Case 4
                B_dizhenlist(a).shuoming = val
        End Select
    End Sub

    ''' <summary>
    ''' Routes one cell into the list chosen by B_m_FlagC. Flag 2 targets the loading-sequence rows
    ''' (qianxu, hezaigongkong, chushineili), 3 the damping rows (bianhao, zhenxing, zunibi) and 4
    ''' the damping-info row (zhiliang, gangdu); any other flag writes nothing. Each branch returns
    ''' for an empty list or a negative row and, as in B_SetDizhen, accepts a row equal to the
    ''' count.
    ''' </summary>
    Public Sub B_SetDizhenValue(ByVal val As String, ByVal a As Integer, ByVal b As Integer)
        Select Case B_m_FlagC

            Case 2
                If B_m_dizhenshunxu = 0 Then
                    Exit Sub
                End If
                If (a > B_m_dizhenshunxu) Then
                    Exit Sub
                End If
                If (a < 0) Then
                    Exit Sub
                End If
                Select Case b

                    Case 0
                        B_dizhenshunxulist(a).qianxu = val

                    Case 1
                        B_dizhenshunxulist(a).hezaigongkong = val

                    Case 2
                        B_dizhenshunxulist(a).chushineili = val

                End Select

            Case 3
                If B_m_dizhenzuni = 0 Then
                    Exit Sub
                End If
                If (a > B_m_dizhenzuni) Then
                    Exit Sub
                End If
                If (a < 0) Then
                    Exit Sub
                End If
                Select Case b

                    Case 0
                        ' bianhao is an Integer, so the text is converted implicitly, and
                        ' non-numeric text throws InvalidCastException.
                        B_dizhenzunilist(a).bianhao = val

                    Case 1
                        B_dizhenzunilist(a).zhenxing = val

                    Case 2
                        B_dizhenzunilist(a).zunibi = val
                End Select


            Case 4
                If B_m_dizhenzunixinxi = 0 Then
                    Exit Sub
                End If
                If (a > B_m_dizhenzunixinxi) Then
                    Exit Sub
                End If
                If (a < 0) Then
                    Exit Sub
                End If
                Select Case b

                    Case 0
                        B_dizhenzunixinxilist(a).zhiliang = val

                    Case 1
                        B_dizhenzunixinxilist(a).gangdu = val
                End Select
        End Select
    End Sub

    ''' <summary>
    ''' Sizes the stage list like the other lists, but also gives each new stage its number
    ''' (index+1), zero for every count, an empty output-flag record and an empty description, while
    ''' its load arrays stay Nothing. Unlike the other list routines, the fresh branch runs for any
    ''' a, so a = 0 still allocates one slot that is never printed. Example: with count 3 and a = 5,
    ''' stages at indices 3 and 4 are added with ids 4 and 5.
    ''' </summary>
    Public Sub B_Initshigong(ByVal a As Integer)
        If (a = 0) Then
            B_num_Construct = 0
        End If
        If B_num_Construct = 0 Then  '为0时需重新赋值空间
            Dim ii As Integer
            B_num_Construct = a
            ii = 0
            ReDim B_shigongjieduan(a)                  '改施工阶段个数 
            For ii = 0 To B_num_Construct - 1
                B_shigongjieduan(ii) = New B_shigong()


                ' id is 1-based, matching the stage numbers that the writers print for index i-1.
                B_shigongjieduan(ii).id = ii + 1
                B_shigongjieduan(ii).no_diaozhuang = 0
                B_shigongjieduan(ii).no_chaichu = 0
                B_shigongjieduan(ii).no_gujie = 0
                B_shigongjieduan(ii).no_jizhong = 0
                B_shigongjieduan(ii).no_xianfenbu = 0
                B_shigongjieduan(ii).no_mianfenbu = 0
                B_shigongjieduan(ii).no_qiangpoweiyi = 0
                B_shigongjieduan(ii).no_wendu = 0
                B_shigongjieduan(ii).j_shuchu = New B_shuchu()
                B_shigongjieduan(ii).shuoming = ""
            Next
        Else  '已存在，重新赋值空间
            ' Shrinking keeps the surplus stage records in the array; if the count grows again,
            ' they are re-created with fresh defaults.
            If (B_num_Construct > a) Then
                B_num_Construct = a
            Else
                If a > B_num_Construct Then
                    Dim ii As Integer
                    ii = 0
                    ReDim Preserve B_shigongjieduan(a)
                    For ii = B_num_Construct To a - 1
                        B_shigongjieduan(ii) = New B_shigong()
                        B_shigongjieduan(ii).id = ii + 1
                        B_shigongjieduan(ii).no_diaozhuang = 0
                        B_shigongjieduan(ii).no_chaichu = 0
                        B_shigongjieduan(ii).no_gujie = 0
                        B_shigongjieduan(ii).no_jizhong = 0
                        B_shigongjieduan(ii).no_xianfenbu = 0
                        B_shigongjieduan(ii).no_mianfenbu = 0
                        B_shigongjieduan(ii).no_qiangpoweiyi = 0
                        B_shigongjieduan(ii).no_wendu = 0
                        B_shigongjieduan(ii).j_shuchu = New B_shuchu()
                        B_shigongjieduan(ii).shuoming = ""
                    Next
                    B_num_Construct = a
                End If
            End If
        End If
    End Sub

    Public Sub B_Setjisuan(ByVal a As Integer)
        B_num_Stage = a
    End Sub

    ''' <summary>
    ''' Stores the count for stage b only when 0 &lt;= b &lt; B_num_Construct; out-of-range stages
    ''' are ignored without notice. The stage index comes first and the value second.
    ''' </summary>
    Public Sub B_SetDiaozhong(ByVal b As Integer, ByVal a As Integer)


        If (b < B_num_Construct And b >= 0) Then
            B_shigongjieduan(b).no_diaozhuang = a



            If a > 0 Then
            End If
        End If


    End Sub
#Region "阶段设置"
    ''' <summary>
    ''' Same bounds rule as B_SetDiaozhong, storing no_chaichu.
    ''' </summary>
    Public Sub B_Setchaichu(ByVal b As Integer, ByVal a As Integer)
        If b < B_num_Construct And b >= 0 Then
            B_shigongjieduan(b).no_chaichu = a
            If a > 0 Then
            End If
        End If


    End Sub

    ''' <summary>
    ''' Same bounds rule as B_SetDiaozhong, storing no_gujie.
    ''' </summary>
    Public Sub B_Setgujie(ByVal b As Integer, ByVal a As Integer)
        If (b < B_num_Construct And b >= 0) Then
            B_shigongjieduan(b).no_gujie = a
            If a > 0 Then
            End If

        End If
    End Sub
    '阶段集中荷载数
    Public Sub B_Setjizhong(ByVal b As Integer, ByVal a As Integer)
        ' A positive count rebuilds the stage's array with a+1 slots, which drops every row
        ' entered before; the new rows are numbered from 1 and given the default description. A
        ' zero or negative count only changes no_jizhong and leaves the old array, which the
        ' writers then skip because they loop only while the count is positive.
        If b < B_num_Construct And b >= 0 Then
            Dim ii As Integer
            B_shigongjieduan(b).no_jizhong = a
            If a > 0 Then
                ii = 0
                ReDim B_shigongjieduan(b).j_jizhong(a)
                For ii = 0 To a - 1
                    B_shigongjieduan(b).j_jizhong(ii) = New B_jizhong()
                    B_shigongjieduan(b).j_jizhong(ii).id = ii + 1
                    B_shigongjieduan(b).j_jizhong(ii).miaoshu = "集中荷载"
                Next
            End If
        End If
    End Sub
    '阶段线分布荷载数
    Public Sub B_Setxianfenbu(ByVal b As Integer, ByVal a As Integer)
        ' Same rebuild rule as B_Setjizhong; rows get the default description but no id.
        If b < B_num_Construct And b >= 0 Then
            Dim ii As Integer
            B_shigongjieduan(b).no_xianfenbu = a
            If a > 0 Then
                ii = 0
                ReDim B_shigongjieduan(b).j_xianfenbu(a)
                For ii = 0 To a - 1
                    B_shigongjieduan(b).j_xianfenbu(ii) = New B_xianfenbu()
                    B_shigongjieduan(b).j_xianfenbu(ii).miaoshu = "线分布荷载"
                Next
            End If
        End If


    End Sub
    '阶段面分布荷载数
    Public Sub B_Setmianfenbu(ByVal b As Integer, ByVal a As Integer)
        ' Same rebuild rule. Rows keep their defaults (zhuanghao 0, fen 0, strings Nothing) until
        ' B_Insertmianfenbu fills them.
        If b < B_num_Construct And b >= 0 Then
            Dim ii As Integer
            B_shigongjieduan(b).no_mianfenbu = a
            If a > 0 Then
                ii = 0
                ReDim B_shigongjieduan(b).j_mianfenbu(a)
                For ii = 0 To a - 1
                    B_shigongjieduan(b).j_mianfenbu(ii) = New B_mianfenbu()
                Next
            End If
        End If

    End Sub
    '阶段强迫位移数
    Public Sub B_Setqiangpoweiyi(ByVal b As Integer, ByVal a As Integer)
        ' Same rebuild rule; rows are numbered from 1 and nothing else is pre-filled.
        If b < B_num_Construct And b >= 0 Then
            Dim ii As Integer
            ii = 0
            B_shigongjieduan(b).no_qiangpoweiyi = a
            If a > 0 Then

                ReDim B_shigongjieduan(b).j_qiangpo(a)
                For ii = 0 To a - 1
                    B_shigongjieduan(b).j_qiangpo(ii) = New B_qiangpo()
                    B_shigongjieduan(b).j_qiangpo(ii).id = ii + 1
                Next
            End If
        End If
    End Sub
    '阶段温度荷载数
    Public Sub B_Setwendu(ByVal b As Integer, ByVal a As Integer)

        ' Same rebuild rule with default rows. The temperature writers concatenate the fields
        ' directly, and Nothing strings concatenate as empty text.
        If b < B_num_Construct And b >= 0 Then
            Dim ii As Integer
            B_shigongjieduan(b).no_wendu = a


            If a > 0 Then
                ii = 0
                ReDim B_shigongjieduan(b).j_wendu(a)
                For ii = 0 To a - 1
                    B_shigongjieduan(b).j_wendu(ii) = New B_wendu()
                Next
            End If
        End If
    End Sub
#End Region
#End Region

#Region "全局函数"
    ''' <summary>
    ''' Parses an element selection into the shared B_num_* fields and uses bf (ByRef, normally 0 on
    ''' entry) to report which form it found: 1 for a list split by ',', '，' or space, 2 for a range
    ''' split by '-' or ':', 3 for a lone number stored in B_Num_danyuan. Examples: "3,5,7" gives
    ''' B_num_num = 3,5,7 with B_Num_c = 3; "2-6" gives B_num_Str = 2,6 with B_Num_sc = 2; "12"
    ''' gives B_Num_danyuan = 12. Every token goes through CInt, so non-numeric tokens throw, and
    ''' more than 101 tokens overflow the arrays.
    ''' </summary>
    Public Sub B_AnlysisStrToInt(ByRef str As String, ByRef bf As Integer)
        Dim len1 As Integer = Len(str) - 1
        Dim i As Integer = 0
        Dim ik As Integer = 0
        Dim num1 As String = ""
        ReDim B_num_num(100)
        ReDim B_num_Str(100)
        B_Num_sc = 0
        B_Num_c = 0

        ' The first digit sets bf to 3, and a later separator overrides it to 1 or 2, so bf stays
        ' 3 only when no separator appears.
        For i = 0 To len1

            ' Once bf is 1, '-' and ':' no longer split the text (the range branch requires bf <>
            ' 1), so they stay inside the next list token.
            If str(i) = "," Or str(i) = "，" Or str(i) = " " Then  '如果有分号，空格，分隔符，则为集合
                ' The i >= 1 test skips a separator in the first position, which would otherwise
                ' give an empty token.
                If i >= 1 Then
                    num1 = str.Substring(ik, i - ik)
                    bf = 1
                    B_num_num(B_Num_c) = CInt(num1)
                    B_Num_c = B_Num_c + 1
                    ik = i + 1
                End If
            ElseIf str(i) = "-" Or str(i) = ":" Then '如果有：线或者-，则为范围
                If i >= 1 And bf <> 1 Then
                    num1 = str.Substring(ik, i - ik)
                    bf = 2
                    B_num_Str(B_Num_sc) = CInt(num1)
                    B_Num_sc = B_Num_sc + 1
                    ik = i + 1
                End If
            ElseIf bf <> 2 And bf <> 1 Then '单元
                bf = 3
                If (i = len1) Then
                    B_Num_danyuan = CInt(str)
                End If
            End If
            ' The text after the last separator is never followed by another separator, so it is
            ' flushed here; the length i - ik + 1 includes the final character. A separator in the
            ' last position leaves an empty token, which CInt rejects.
            If i = len1 Then
                If bf = 2 Then
                    num1 = str.Substring(ik, i - ik + 1)
                    B_num_Str(B_Num_sc) = CInt(num1)
                    B_Num_sc = B_Num_sc + 1
                ElseIf bf = 1 Then
                    num1 = str.Substring(ik, i - ik + 1)
                    B_num_num(B_Num_c) = CInt(num1)
                    B_Num_c = B_Num_c + 1

                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Splits text of the form a-b:c into its three parts and returns how many it captured. It
    ''' returns -1 for an empty string, and 1 with the whole string in a when the text is a plain
    ''' number. The first '-' after position 0 closes a, the first ':' after that closes b, and the
    ''' text after the last separator becomes c. Example: "3-5:17" sets a = "3", b = "5", c = "17"
    ''' and returns 3. Outputs it does not reach keep the caller's values.
    ''' </summary>
    Public Function B_AnlysisStrsToInter(ByRef str As String, ByRef a As String, ByRef b As String, ByRef c As String) As Integer
        Dim len1 As Integer = Len(str) - 1
        Dim i As Integer = 0
        Dim ik As Integer = 0
        Dim flag As Integer = 0
        Dim num1 As String = ""
        Dim bla As Boolean = True, blb As Boolean = True, blc As Boolean = True
        Dim cout As Integer = 0
        If len1 < 0 Then
            Return -1
        End If
        If IsNumeric(str) Then
            a = str
            Return 1
        End If
        For i = 0 To len1

            ' The i >= 1 test lets a leading minus sign stay part of the first number. Later '-'
            ' signs move the split point without replacing a.
            If str(i) = "-" Then
                If i >= 1 Then
                    num1 = str.Substring(flag, i - flag)
                    If bla Then
                        a = num1
                        bla = False
                        cout = cout + 1
                    End If
                    flag = i + 1
                End If
            ElseIf str(i) = ":" Then
                ' A ':' before any '-' is ignored and does not move the split point.
                If bla = False Then
                    If blb Then
                        num1 = str.Substring(flag, i - flag)
                        b = num1
                        blb = False
                        cout = cout + 1
                    End If
                    flag = i + 1
                End If
            End If

        Next
        ' After the loop i equals Len(str), so the Substring takes everything from flag to the
        ' end. The flag < len1 test needs at least two characters after the last separator.
        If blc And flag < len1 Then

            num1 = str.Substring(flag, i - flag)
            c = num1

            blc = False
            cout = cout + 1
        End If
        Return cout

    End Function

    ''' <summary>
    ''' Splits a triple such as "0.2,0.3,0.5" on ',', '，' or space into a = "0.2", b = "0.3", c =
    ''' "0.5". It returns True only when all three parts were captured, or when the whole string is
    ''' one number (placed in a, with b and c untouched). With more than two separators, only the
    ''' first two tokens and the text after the last separator are kept. Outputs it does not reach
    ''' keep the caller's values, which is why the writers clear their three buffers after every
    ''' call.
    ''' </summary>
    Public Function B_AnlysisStrs(ByRef str As String, ByRef a As String, ByRef b As String, ByRef c As String) As Boolean
        Dim len1 As Integer = Len(str) - 1
        Dim i As Integer = 0
        Dim ik As Integer = 0
        Dim flag As Integer = 0
        Dim num1 As String = ""
        Dim bla As Boolean = True, blb As Boolean = True, blc As Boolean = True
        Dim cout As Integer = 0
        If len1 < 0 Then
            Return False
        End If
        If IsNumeric(str) Then
            a = str
            Return True
        End If
        For i = 0 To len1

            ' The i >= 1 test ignores a separator in the first position.
            If str(i) = "," Or str(i) = "，" Or str(i) = " " Then  '如果有分号，空格，分隔符，则为集合
                If i >= 1 Then
                    num1 = str.Substring(flag, i - flag)
                    If bla Then
                        a = num1
                        bla = False
                        cout = cout + 1
                    ElseIf blb Then
                        b = num1
                        blb = False
                        cout = cout + 1
                    End If
                    flag = i + 1
                End If
            End If

        Next
        ' As in B_AnlysisStrsToInter, i equals Len(str) here, and the tail is taken only when at
        ' least two characters follow the last separator.
        If blc And flag < len1 Then
            num1 = str.Substring(flag, i - flag)
            c = num1

            blc = False
            cout = cout + 1
        End If

        If cout = 3 Then
            Return True
        Else
            Return False
        End If

    End Function


#End Region

#Region "施工数据导出"

    ''' <summary>
    ''' Writes one cell of concentrated load r in stage n: column 0 is the element, 1 the position
    ''' triple, 2 the value triple, 3 the description. n must be a valid stage index; only r is
    ''' compared with that stage's count. A position is stored only if B_AnlysisStrs can split it
    ''' and every part is below 1. A part of 1 or more shows a message box and keeps the old text,
    ''' and text that cannot be split is dropped without a message.
    ''' </summary>
    Public Sub B_Insertjizhong(ByVal a As String, ByVal r As Integer, ByVal c As Integer, ByVal n As Integer)
        If (B_num_Construct = 0) Then
            Return
        End If
        If r < B_shigongjieduan(n).no_jizhong Then
            Select Case c

                Case 0
                    B_shigongjieduan(n).j_jizhong(r).danyuan = a

                Case 1
                    Dim x1, x2, x3 As String
                    x1 = "" : x2 = "" : x3 = ""
                    If (B_AnlysisStrs(a, x1, x2, x3) = False) Then

                        Return

                    End If
                    If (Convert.ToDouble(x1) >= 1 Or Convert.ToDouble(x2) >= 1 Or Convert.ToDouble(x3) >= 1) Then
                        MsgBox("位置值不能大于1.0，请重新填写位置值")
                        Return
                    End If
                    ' The whole entered text is kept, not the parsed parts; the writers split it
                    ' again when printing.
                    B_shigongjieduan(n).j_jizhong(r).distance = a


                Case 2
                    B_shigongjieduan(n).j_jizhong(r).valus = a


                Case 3
                    B_shigongjieduan(n).j_jizhong(r).miaoshu = a

            End Select
        End If
    End Sub

    ''' <summary>
    ''' Stage-level text cells: column 1 is the hoisted elements, 2 the removed elements, 3 the
    ''' fixed elements, 10 the description. Other column numbers are ignored, and only the upper
    ''' bound of r is checked.
    ''' </summary>
    Public Sub B_Insertvalues(ByVal a As String, ByVal r As Integer, ByVal c As Integer)
        If (r < B_num_Construct) Then
            Select Case c

                Case 1
                    B_shigongjieduan(r).stage_Hang = a


                Case 2
                    B_shigongjieduan(r).stage_Remove = a


                Case 3
                    B_shigongjieduan(r).stage_Fix = a


                Case 10
                    B_shigongjieduan(r).shuoming = a

            End Select
        End If
    End Sub
    ''' <summary>
    ''' Each output-flag setter from here writes one field of j_shuchu for the stage in B_m_FlagR,
    ''' and only while B_m_FlagC is 8; otherwise the call does nothing. B_m_FlagR is checked only
    ''' for being non-negative, so callers keep it below the allocated stage count. This one sets
    ''' leiji.
    ''' </summary>
    Public Sub B_SetShigongCheckBox(ByVal a As Integer)

        ' AndAlso tests B_m_FlagC only after B_m_FlagR has passed.
        If ((B_m_FlagR >= 0) AndAlso (B_m_FlagC = 8)) Then


            B_shigongjieduan(B_m_FlagR).j_shuchu.leiji = a
        End If
    End Sub

    ''' <summary>
    ''' Sets zuobiao under the same B_m_FlagR/B_m_FlagC rule.
    ''' </summary>
    Public Sub B_Setzuobiao(ByVal a As Integer)

        If ((B_m_FlagR >= 0) AndAlso (B_m_FlagC = 8)) Then


            B_shigongjieduan(B_m_FlagR).j_shuchu.zuobiao = a
        End If
    End Sub
    ''' <summary>
    ''' Sets weiyi under the same rule.
    ''' </summary>
    Public Sub B_Setweiyi(ByVal a As Integer)

        If ((B_m_FlagR >= 0) AndAlso (B_m_FlagC = 8)) Then


            B_shigongjieduan(B_m_FlagR).j_shuchu.weiyi = a
        End If
    End Sub
    ''' <summary>
    ''' Sets bushuchu under the same rule.
    ''' </summary>
    Public Sub B_Setbushuchu(ByVal a As Integer)

        If ((B_m_FlagR >= 0) AndAlso (B_m_FlagC = 8)) Then


            B_shigongjieduan(B_m_FlagR).j_shuchu.bushuchu = a
        End If
    End Sub

    ''' <summary>
    ''' Sets the weiyiyuneili field under the same rule.
    ''' </summary>
    Public Sub B_Setweiyuneili(ByVal a As Integer)

        If ((B_m_FlagR >= 0) AndAlso (B_m_FlagC = 8)) Then


            B_shigongjieduan(B_m_FlagR).j_shuchu.weiyiyuneili = a
        End If
    End Sub

    ''' <summary>
    ''' Sets zuobiaoyuneili under the same rule.
    ''' </summary>
    Public Sub B_Setzuobiaoyuneili(ByVal a As Integer)

        If ((B_m_FlagR >= 0) AndAlso (B_m_FlagC = 8)) Then


            B_shigongjieduan(B_m_FlagR).j_shuchu.zuobiaoyuneili = a
        End If
    End Sub
    ''' <summary>
    ''' Sets zuobiaoandall under the same rule.
    ''' </summary>
    Public Sub B_SetAll(ByVal a As Integer)

        If ((B_m_FlagR >= 0) AndAlso (B_m_FlagC = 8)) Then


            B_shigongjieduan(B_m_FlagR).j_shuchu.zuobiaoandall = a
        End If
    End Sub
    ''' <summary>
    ''' Sets neili under the same rule.
    ''' </summary>
    Public Sub B_Setneili(ByVal a As Integer)

        If ((B_m_FlagR >= 0) AndAlso (B_m_FlagC = 8)) Then


            B_shigongjieduan(B_m_FlagR).j_shuchu.neili = a
        End If
    End Sub

    ''' <summary>
    ''' Columns: 0 element, 1 start position triple, 2 end position triple, 3 value triple, 4
    ''' description. Both position columns get the same check as in B_Insertjizhong: three separated
    ''' parts, each below 1, or the text is not stored.
    ''' </summary>
    Public Sub B_Insertxianfenbu(ByVal a As String, ByVal r As Integer, ByVal c As Integer, ByVal n As Integer)
        If (B_num_Construct = 0) Then
            Return
        End If
        If (r < B_shigongjieduan(n).no_xianfenbu) Then
            Select Case c

                Case 0
                    B_shigongjieduan(n).j_xianfenbu(r).danyuan = a

                Case 1
                    Dim x1, x2, x3 As String
                    x1 = "" : x2 = "" : x3 = ""
                    If (B_AnlysisStrs(a, x1, x2, x3) = False) Then

                        Return

                    End If
                    If (Convert.ToDouble(x1) >= 1 Or Convert.ToDouble(x2) >= 1 Or Convert.ToDouble(x3) >= 1) Then
                        MsgBox("位置值不能大于1.0，请重新填写位置值")
                        Return
                    End If
                    B_shigongjieduan(n).j_xianfenbu(r).distance1 = a

                Case 2
                    Dim x1, x2, x3 As String
                    x1 = "" : x2 = "" : x3 = ""
                    If (B_AnlysisStrs(a, x1, x2, x3) = False) Then

                        Return

                    End If
                    If (Convert.ToDouble(x1) >= 1 Or Convert.ToDouble(x2) >= 1 Or Convert.ToDouble(x3) >= 1) Then
                        MsgBox("位置值不能大于1.0，请重新填写位置值")
                        Return
                    End If
                    B_shigongjieduan(n).j_xianfenbu(r).distance2 = a


                Case 3
                    B_shigongjieduan(n).j_xianfenbu(r).valus = a

                Case 4
                    B_shigongjieduan(n).j_xianfenbu(r).miaoshu = a

            End Select
        End If
    End Sub

    ''' <summary>
    ''' Has no early return for an empty stage list, so callers need at least one stage allocated
    ''' and a valid n. Column 0 is converted implicitly to Integer and throws on non-numeric text,
    ''' and columns 5-8 keep p1-p4 as text.
    ''' </summary>
    Public Sub B_Insertmianfenbu(ByVal a As String, ByVal r As Integer, ByVal c As Integer, ByVal n As Integer)
        If (r < B_shigongjieduan(n).no_mianfenbu) Then
            Select Case c

                Case 0
                    B_shigongjieduan(n).j_mianfenbu(r).zhuanghao = a

                Case 1
                    B_shigongjieduan(n).j_mianfenbu(r).zhiju = a

                Case 2
                    B_shigongjieduan(n).j_mianfenbu(r).qiangmianju = a

                Case 3
                    ' The comparison is exact, so only the literal "均布" gives 1; empty text gives
                    ' 2.
                    If (a = "均布") Then
                        B_shigongjieduan(n).j_mianfenbu(r).fen = 1
                    Else
                        B_shigongjieduan(n).j_mianfenbu(r).fen = 2
                    End If

                Case 4
                    B_shigongjieduan(n).j_mianfenbu(r).fangxiang = a

                Case 5
                    B_shigongjieduan(n).j_mianfenbu(r).p1 = a

                Case 6
                    B_shigongjieduan(n).j_mianfenbu(r).p2 = a

                Case 7
                    B_shigongjieduan(n).j_mianfenbu(r).p3 = a

                Case 8
                    B_shigongjieduan(n).j_mianfenbu(r).p4 = a

            End Select
        End If
    End Sub

    ''' <summary>
    ''' Columns 0-4 map to node number, horizontal displacement, vertical displacement, rotation and
    ''' description, the order of the forced-displacement table.
    ''' </summary>
    Public Sub B_Insertqiangpoweiyi(ByVal a As String, ByVal r As Integer, ByVal c As Integer, ByVal n As Integer)
        If (B_num_Construct = 0) Then
            Return
        End If
        If (r < B_shigongjieduan(n).no_qiangpoweiyi) Then
            Select Case c

                Case 0
                    B_shigongjieduan(n).j_qiangpo(r).jiedianhao = a

                Case 1
                    B_shigongjieduan(n).j_qiangpo(r).shuipingweiyi = a

                Case 2
                    B_shigongjieduan(n).j_qiangpo(r).shuxiangweiyi = a

                Case 3
                    B_shigongjieduan(n).j_qiangpo(r).zhuanjiao = a

                Case 4
                    B_shigongjieduan(n).j_qiangpo(r).miaoshu = a

            End Select
        End If
    End Sub

    ''' <summary>
    ''' Columns 0-6 map to zhuanghao, Tz, Hz, Ty, Hy, shangsheng and xiajiang, matching the order of
    ''' the temperature table headings.
    ''' </summary>
    Public Sub B_Insertwendu(ByVal a As String, ByVal r As Integer, ByVal c As Integer, ByVal n As Integer)
        If (B_num_Construct = 0) Then
            Return
        End If
        If (r < B_shigongjieduan(n).no_wendu) Then
            Select Case c

                Case 0
                    B_shigongjieduan(n).j_wendu(r).zhuanghao = a

                Case 1
                    B_shigongjieduan(n).j_wendu(r).Tz = a

                Case 2
                    B_shigongjieduan(n).j_wendu(r).Hz = a

                Case 3
                    B_shigongjieduan(n).j_wendu(r).Ty = a

                Case 4
                    B_shigongjieduan(n).j_wendu(r).Hy = a

                Case 5
                    B_shigongjieduan(n).j_wendu(r).shangsheng = a

                Case 6
                    B_shigongjieduan(n).j_wendu(r).xiajiang = a

            End Select
        End If
    End Sub

#End Region

#Region "文件数据写入"
    ''' <summary>
    ''' Appends one block for each stage that has concentrated loads: a count line, a heading line,
    ''' and one row per load with the element, the three position parts, the three value parts and
    ''' the description, separated by five spaces. Stages with no loads produce nothing. The file is
    ''' opened in append mode with GB2312 encoding, so it is created if absent and any earlier
    ''' content is kept.
    ''' </summary>
    Public Sub B_WritejizhongTextToFile(ByVal filename As String)
        ' The stream is opened per call; the combined writers call several of these in turn on one
        ' path, and each appends after the previous one has closed it.
        Dim objWriter As New System.IO.StreamWriter(filename, True, System.Text.Encoding.GetEncoding("gb2312"))
        Dim ik, i As Integer
        Dim k As Integer
        Dim tag As String = "阶段总数："
        Dim strline As String = ""
        Dim strline1 As String = ""
        Dim strline2 As String = ""
        Dim str As String = "   "
        Dim str1 As String = "     "
        Dim str3 As String = ""
        Dim str4 As String = ""
        Dim str5 As String = ""
        k = 0
        ik = 0
        i = 0

        ' Stages are printed 1-based while the array is 0-based, hence i - 1.
        For i = 1 To B_num_Construct
            k = 0
            k = B_shigongjieduan(i - 1).no_jizhong
            If (k > 0) Then
                strline = CStr(i) + "阶段集中荷载总数:" + CStr(k)
                objWriter.WriteLine(strline)
                strline1 = "单元" + str + "里程" + str + "支距" + str + "桥面距" + str + "X向" + str + "Y向" + str + "Z向" + str + "描述"
                objWriter.WriteLine(strline1)
                strline2 = ""
                For ik = 0 To k - 1
                    ' str3..str5 must be empty before each split because B_AnlysisStrs leaves
                    ' parts it cannot fill unchanged; clearing them after each call keeps one
                    ' row's parts out of the next row.
                    B_AnlysisStrs(B_shigongjieduan(i - 1).j_jizhong(ik).distance, str3, str4, str5)
                    strline2 = B_shigongjieduan(i - 1).j_jizhong(ik).danyuan + str1
                    strline2 = strline2 + str3 + str1 + str4 + str1 + str5 + str1
                    str3 = "" : str4 = "" : str5 = ""
                    B_AnlysisStrs(B_shigongjieduan(i - 1).j_jizhong(ik).valus, str3, str4, str5)
                    strline2 = strline2 + str3 + str1 + str4 + str1 + str5 + str1
                    str3 = "" : str4 = "" : str5 = ""
                    strline2 = strline2 + B_shigongjieduan(i - 1).j_jizhong(ik).miaoshu
                    objWriter.WriteLine(strline2)
                    strline2 = ""
                Next
                ' WriteLine(vbCr) writes a carriage return followed by the line terminator, giving
                ' a blank separator line.
                objWriter.WriteLine(vbCr)
            End If
        Next
        objWriter.WriteLine(vbCr)
        objWriter.Close()
    End Sub

    ''' <summary>
    ''' Same layout as the concentrated-load writer, but with two position triples per row and wider
    ''' spacing (five plus three spaces between columns).
    ''' </summary>
    Public Sub B_WritexinfenbuTextToFile(ByVal filename As String)
        Dim objWriter As New System.IO.StreamWriter(filename, True, System.Text.Encoding.GetEncoding("gb2312"))
        Dim ik, i As Integer
        Dim k As Integer
        Dim tag As String = "阶段总数："
        Dim strline As String = ""
        Dim strline1 As String = ""
        Dim strline2 As String = ""
        Dim str As String = "   "
        Dim str1 As String = "     "
        Dim str3 As String = ""
        Dim str4 As String = ""
        Dim str5 As String = ""
        k = 0
        ik = 0
        i = 0

        For i = 1 To B_num_Construct
            k = 0
            k = B_shigongjieduan(i - 1).no_xianfenbu
            If (k > 0) Then
                strline1 = "" : strline = ""
                strline = CStr(i) + "阶段线分布荷载总数：" + CStr(k)
                objWriter.WriteLine(strline)
                strline1 = "单元" + str + "里程1" + str + "支距1" + str + "桥面距1" + str + "里程2" + str + "支距2" + str + "桥面距2" + str + "X向" + str + "Y向" + str + "Z向" + str + "描述"
                objWriter.WriteLine(strline1)
                For ik = 0 To k - 1
                    B_AnlysisStrs(B_shigongjieduan(i - 1).j_xianfenbu(ik).distance1, str3, str4, str5)
                    strline2 = B_shigongjieduan(i - 1).j_xianfenbu(ik).danyuan + str1 + str
                    strline2 = strline2 + str3 + str1 + str + str4 + str1 + str + str5 + str1 + str
                    str3 = "" : str4 = "" : str5 = ""
                    B_AnlysisStrs(B_shigongjieduan(i - 1).j_xianfenbu(ik).distance2, str3, str4, str5)
                    strline2 = strline2 + str3 + str1 + str + str4 + str1 + str + str5 + str1 + str
                    str3 = "" : str4 = "" : str5 = ""
                    B_AnlysisStrs(B_shigongjieduan(i - 1).j_xianfenbu(ik).valus, str3, str4, str5)
                    strline2 = strline2 + str3 + str1 + str + str4 + str1 + str + str5 + str1 + str

                    str3 = "" : str4 = "" : str5 = ""
                    strline2 = strline2 + B_shigongjieduan(i - 1).j_xianfenbu(ik).miaoshu

                    objWriter.WriteLine(strline2)
                    strline2 = ""
                Next
                objWriter.WriteLine(vbCr)
            End If
        Next
        objWriter.WriteLine(vbCr)
        objWriter.Close()
    End Sub

    ''' <summary>
    ''' Per-stage forced-displacement tables. The four fields and the description are printed as
    ''' stored, ten spaces apart, without splitting.
    ''' </summary>
    Public Sub B_WriteqiangpoTextToFile(ByVal filename As String)
        Dim objWriter As New System.IO.StreamWriter(filename, True, System.Text.Encoding.GetEncoding("gb2312"))
        Dim ik, i As Integer
        Dim k As Integer
        Dim tag As String = "阶段总数："
        Dim strline As String = ""
        Dim strline1 As String = ""
        Dim strline2 As String = ""
        Dim str As String = "   "
        Dim str1 As String = "     "
        Dim str3 As String = ""
        Dim str4 As String = ""
        Dim str5 As String = ""
        k = 0
        ik = 0
        i = 0

        For i = 1 To B_num_Construct
            k = 0
            k = B_shigongjieduan(i - 1).no_qiangpoweiyi
            If (k > 0) Then
                strline1 = "" : strline = ""
                strline = CStr(i) + "阶段强迫位移荷载总数：" + CStr(k)
                objWriter.WriteLine(strline)
                strline1 = "节点号" + str + "水平位移" + str + "竖向位移" + str + "转角" + str + "描述"
                objWriter.WriteLine(strline1)
                For ik = 0 To k - 1
                    strline2 = B_shigongjieduan(i - 1).j_qiangpo(ik).jiedianhao + str1 + str1 + B_shigongjieduan(i - 1).j_qiangpo(ik).shuipingweiyi + str1 + str1
                    strline2 = strline2 + B_shigongjieduan(i - 1).j_qiangpo(ik).shuxiangweiyi + str1 + str1 + B_shigongjieduan(i - 1).j_qiangpo(ik).zhuanjiao + str1 + str1
                    strline2 = strline2 + B_shigongjieduan(i - 1).j_qiangpo(ik).miaoshu
                    objWriter.WriteLine(strline2)
                    strline2 = ""
                Next
                objWriter.WriteLine(vbCr)
            End If
        Next
        objWriter.WriteLine(vbCr)
        objWriter.Close()
    End Sub
    ''' <summary>
    ''' Per-stage temperature tables. Fields are printed as stored, ten spaces apart, with Nothing
    ''' fields printed as empty text.
    ''' </summary>
    Public Sub B_WritewenduTextToFile(ByVal filename As String)
        Dim objWriter As New System.IO.StreamWriter(filename, True, System.Text.Encoding.GetEncoding("gb2312"))
        Dim ik, i As Integer
        Dim k As Integer
        Dim tag As String = "阶段总数："
        Dim strline As String = ""
        Dim strline1 As String = ""
        Dim strline2 As String = ""
        Dim str As String = "   "
        Dim str1 As String = "     "
        Dim str3 As String = ""
        Dim str4 As String = ""
        Dim str5 As String = ""
        k = 0
        ik = 0
        i = 0

        For i = 1 To B_num_Construct
            k = 0
            k = B_shigongjieduan(i - 1).no_wendu
            If k > 0 Then
                strline1 = "" : strline = ""
                strline = CStr(i) + "阶段温度荷载总数：" + CStr(k)
                objWriter.WriteLine(strline)
                strline1 = "桩号" + str + "T2z-T1z" + str + "自定义Hz" + str + "T2y-T1y" + str + "自定义Hy" + str + "整体升温" + str + "整体降温"

                objWriter.WriteLine(strline1)
                For ik = 0 To k - 1
                    strline2 = B_shigongjieduan(i - 1).j_wendu(ik).zhuanghao + str1 + str1
                    strline2 = strline2 + B_shigongjieduan(i - 1).j_wendu(ik).Tz + str1 + str1 + B_shigongjieduan(i - 1).j_wendu(ik).Hz + str1 + str1
                    strline2 = strline2 + B_shigongjieduan(i - 1).j_wendu(ik).Ty + str1 + str1 + B_shigongjieduan(i - 1).j_wendu(ik).Hy + str1 + str1
                    strline2 = strline2 + B_shigongjieduan(i - 1).j_wendu(ik).shangsheng + str1 + str1 + B_shigongjieduan(i - 1).j_wendu(ik).xiajiang
                    objWriter.WriteLine(strline2)
                    strline2 = ""
                Next
                objWriter.WriteLine(vbCr)
            End If
        Next
        objWriter.WriteLine(vbCr)
        objWriter.Close()
    End Sub

    ''' <summary>
    ''' Appends the stage summary table: for each stage its number, the hoisted, removed and fixed
    ''' element text, and the counts of concentrated, line-distributed, forced-displacement and
    ''' temperature loads. The surface-load count is not part of this table.
    ''' </summary>
    Public Sub B_WriteshigongNewTextToFile(ByVal filename As String)
        Dim objWriter As New System.IO.StreamWriter(filename, True, System.Text.Encoding.GetEncoding("gb2312"))
        Dim ik, i As Integer

        Dim tag As String = "阶段总数："
        Dim strline As String = ""
        Dim strline1 As String = ""
        Dim strline2 As String = ""
        Dim str As String = "   "
        Dim str1 As String = "     "
        Dim str3 As String = ""
        Dim str4 As String = ""
        Dim str5 As String = ""


        ' Opening blank line separating the summary table from the output-flag blocks written just
        ' before it.
        objWriter.WriteLine(vbCr)
        objWriter.WriteLine("序号" + str + "吊装单元" + str + "拆除单元" + str + "固结单元" + str + "集中荷载" + str + "线分布荷载" + str + "强迫位移" + str + "温度荷载")
        ik = 0
        i = 0
        For i = 1 To B_num_Construct
            ' strline is the prefix of each row and is reset to "" after every write, so each row
            ' starts with the stage number.
            strline1 = strline + CStr(i) + str + str1 + B_shigongjieduan(i - 1).stage_Hang + str + str1 + B_shigongjieduan(i - 1).stage_Remove + str + str1 + B_shigongjieduan(i - 1).stage_Fix + str + str1 + CStr(B_shigongjieduan(i - 1).no_jizhong)
            strline = strline1 + str + str1 + CStr(B_shigongjieduan(i - 1).no_xianfenbu) + str + str1 + CStr(B_shigongjieduan(i - 1).no_qiangpoweiyi) + str + str1 + CStr(B_shigongjieduan(i - 1).no_wendu)
            objWriter.WriteLine(strline)
            strline = ""
        Next
        objWriter.WriteLine(vbCr)
        objWriter.Close()
    End Sub

    ''' <summary>
    ''' Writes the construction-stage section title and the stage count, then the eight output flags
    ''' for every stage in heading order. B_WriteshigongAllTextToFile calls it first, so these lines
    ''' open the stage section.
    ''' </summary>
    Public Sub B_WriteshigongshuchuToFile(ByVal filename As String)

        Dim objWriter As New System.IO.StreamWriter(filename, True, System.Text.Encoding.GetEncoding("gb2312"))
        Dim k As Integer = 0

        Dim tag As String = "阶段总数："
        Dim strline As String = ""
        Dim strline1 As String = ""
        Dim strline2 As String = ""
        Dim str As String = "   "
        Dim str1 As String = "     "

        objWriter.WriteLine(str + str + vbTab + "# 施工阶段信息 #")

        tag = tag + CStr(B_num_Construct)
        objWriter.WriteLine(tag)
        objWriter.WriteLine(vbCr)
        For k = 1 To B_num_Construct

            strline = ""
            strline1 = ""
            strline = CStr(k) + "阶段输出信息："
            objWriter.WriteLine(strline)
            strline1 = "累计内力" + str + "坐标" + str + "位移" + str + "内力" + str + "不输出" + str + "坐标和内力" + str + "位移和内力" + str + "坐标、位移和内力"

            objWriter.WriteLine(strline1)
            strline2 = CStr(B_shigongjieduan(k - 1).j_shuchu.leiji) + str + CStr(B_shigongjieduan(k - 1).j_shuchu.zuobiao) + str
            strline2 = strline2 + CStr(B_shigongjieduan(k - 1).j_shuchu.weiyi) + str + CStr(B_shigongjieduan(k - 1).j_shuchu.neili) + str
            strline2 = strline2 + CStr(B_shigongjieduan(k - 1).j_shuchu.bushuchu) + str + CStr(B_shigongjieduan(k - 1).j_shuchu.zuobiaoyuneili) + str
            strline2 = strline2 + CStr(B_shigongjieduan(k - 1).j_shuchu.weiyiyuneili) + str + CStr(B_shigongjieduan(k - 1).j_shuchu.zuobiaoandall)

            objWriter.WriteLine(strline2)
            strline2 = ""
        Next

        objWriter.WriteLine(vbCr)


        objWriter.Close()


    End Sub


    ''' <summary>
    ''' Sections appear in the file in this call order, because each writer appends and closes
    ''' before the next one opens.
    ''' </summary>
    Public Sub B_WriteshigongAllTextToFile(ByVal filename As String)
        B_WriteshigongshuchuToFile(filename)
        B_WriteshigongNewTextToFile(filename)
        B_WritejizhongTextToFile(filename)
        B_WritexinfenbuTextToFile(filename)
        B_WriteqiangpoTextToFile(filename)
        B_WritewenduTextToFile(filename)
    End Sub

    ''' <summary>
    ''' Single-writer alternative to B_WriteshigongAllTextToFile: title, stage count and summary
    ''' table, then for each stage the concentrated, line, forced-displacement and temperature
    ''' tables in turn. Unlike the per-type writers, it prints every heading even when a stage has
    ''' no rows of that type, and it includes neither the output flags nor the surface loads.
    ''' </summary>
    Public Sub WriteshigongTextToFile(ByVal filename As String)

        Dim objWriter As New System.IO.StreamWriter(filename, True, System.Text.Encoding.GetEncoding("gb2312"))
        Dim ik, i As Integer
        Dim tag As String = "阶段总数："
        Dim strline As String = ""
        Dim strline1 As String = ""
        Dim strline2 As String = ""
        Dim str As String = "   "
        Dim str1 As String = "     "
        Dim str3 As String = ""
        Dim str4 As String = ""
        Dim str5 As String = ""

        objWriter.WriteLine(str + str + vbTab + "# 施工阶段信息 #")

        tag = tag + CStr(B_num_Construct)
        objWriter.WriteLine(tag)
        objWriter.WriteLine(vbCr)
        objWriter.WriteLine("序号" + str + "吊装单元" + str + "拆除单元" + str + "固结单元" + str + "集中荷载" + str + "线分布荷载" + str + "强迫位移" + str + "温度荷载")
        ik = 0
        i = 0
        For i = 1 To B_num_Construct
            strline1 = strline + CStr(i) + str + str1 + B_shigongjieduan(i - 1).stage_Hang + str + str1 + B_shigongjieduan(i - 1).stage_Remove + str + str1 + B_shigongjieduan(i - 1).stage_Fix + str + str1 + CStr(B_shigongjieduan(i - 1).no_jizhong)
            strline = strline1 + str + str1 + CStr(B_shigongjieduan(i - 1).no_xianfenbu) + str + str1 + CStr(B_shigongjieduan(i - 1).no_qiangpoweiyi) + str + str1 + CStr(B_shigongjieduan(i - 1).no_wendu)
            objWriter.WriteLine(strline)
            strline = ""
        Next
        objWriter.WriteLine(vbCr)
        objWriter.WriteLine(vbCr)
        For i = 1 To B_num_Construct
            strline = "阶段" + CStr(i) + "集中荷载"
            objWriter.WriteLine(strline)

            strline1 = "单元" + str + "里程" + str + "支距" + str + "桥面距" + str + "X向" + str + "Y向" + str + "Z向" + str + "描述"
            objWriter.WriteLine(strline1)
            strline2 = ""
            If (B_shigongjieduan(i - 1).no_jizhong > 0) Then
                For ik = 0 To B_shigongjieduan(i - 1).no_jizhong - 1
                    ' str3..str5 are cleared after each split for the same reason as in
                    ' B_WritejizhongTextToFile.
                    B_AnlysisStrs(B_shigongjieduan(i - 1).j_jizhong(ik).distance, str3, str4, str5)
                    strline2 = B_shigongjieduan(i - 1).j_jizhong(ik).danyuan + str1
                    strline2 = strline2 + str3 + str1 + str4 + str1 + str5 + str1
                    str3 = "" : str4 = "" : str5 = ""
                    B_AnlysisStrs(B_shigongjieduan(i - 1).j_jizhong(ik).valus, str3, str4, str5)
                    strline2 = strline2 + str3 + str1 + str4 + str1 + str5 + str1
                    str3 = "" : str4 = "" : str5 = ""
                    strline2 = strline2 + B_shigongjieduan(i - 1).j_jizhong(ik).miaoshu
                    objWriter.WriteLine(strline2)
                Next
            End If
            ' A blank line closes each table, including an empty one, so every stage block keeps
            ' the same shape.
            objWriter.WriteLine(vbCr)
            strline1 = "" : strline = ""
            strline = "阶段" + CStr(i) + "线分布荷载"
            objWriter.WriteLine(strline)
            strline1 = "单元" + str + "里程1" + str + "支距1" + str + "桥面距1" + str + "里程2" + str + "支距2" + str + "桥面距2" + str + "X向" + str + "Y向" + str + "Z向" + str + "描述"

            objWriter.WriteLine(strline1)
            If (B_shigongjieduan(i - 1).no_xianfenbu > 0) Then
                For ik = 0 To B_shigongjieduan(i - 1).no_xianfenbu - 1
                    B_AnlysisStrs(B_shigongjieduan(i - 1).j_xianfenbu(ik).distance1, str3, str4, str5)
                    strline2 = B_shigongjieduan(i - 1).j_xianfenbu(ik).danyuan + str1 + str
                    strline2 = strline2 + str3 + str1 + str + str4 + str1 + str + str5 + str1 + str
                    str3 = "" : str4 = "" : str5 = ""
                    B_AnlysisStrs(B_shigongjieduan(i - 1).j_xianfenbu(ik).distance2, str3, str4, str5)
                    strline2 = strline2 + str3 + str1 + str + str4 + str1 + str + str5 + str1 + str
                    str3 = "" : str4 = "" : str5 = ""
                    B_AnlysisStrs(B_shigongjieduan(i - 1).j_xianfenbu(ik).valus, str3, str4, str5)
                    strline2 = strline2 + str3 + str1 + str + str4 + str1 + str + str5 + str1 + str
                    str3 = "" : str4 = "" : str5 = ""
                    strline2 = strline2 + B_shigongjieduan(i - 1).j_xianfenbu(ik).miaoshu
                    objWriter.WriteLine(strline2)
                Next
            End If
            objWriter.WriteLine(vbCr)
            strline1 = "" : strline = ""
            strline = "阶段" + CStr(i) + "强迫位移"
            objWriter.WriteLine(strline)
            strline1 = "节点号" + str + "水平位移" + str + "竖向位移" + str + "转角" + str + "描述"
            objWriter.WriteLine(strline1)
            strline2 = ""
            If (B_shigongjieduan(i - 1).no_qiangpoweiyi > 0) Then
                For ik = 0 To B_shigongjieduan(i - 1).no_qiangpoweiyi - 1
                    strline2 = B_shigongjieduan(i - 1).j_qiangpo(ik).jiedianhao + str1 + str1 + B_shigongjieduan(i - 1).j_qiangpo(ik).shuipingweiyi + str1 + str1
                    strline2 = strline2 + B_shigongjieduan(i - 1).j_qiangpo(ik).shuxiangweiyi + str1 + str1 + B_shigongjieduan(i - 1).j_qiangpo(ik).zhuanjiao + str1 + str1
                    strline2 = strline2 + B_shigongjieduan(i - 1).j_qiangpo(ik).miaoshu
                    objWriter.WriteLine(strline2)
                Next
            End If
            objWriter.WriteLine(vbCr)
            strline1 = "" : strline = ""
            strline = "阶段" + CStr(i) + "温度荷载"
            objWriter.WriteLine(strline)
            strline1 = "桩号" + str + "T2z-T1z" + str + "自定义Hz" + str + "T2y-T1y" + str + "自定义Hy" + str + "整体升温" + str + "整体降温"
            objWriter.WriteLine(strline1)
            strline2 = ""
            If (B_shigongjieduan(i - 1).no_wendu > 0) Then
                For ik = 0 To B_shigongjieduan(i - 1).no_wendu - 1
                    strline2 = B_shigongjieduan(i - 1).j_wendu(ik).zhuanghao + str1 + str1
                    strline2 = strline2 + B_shigongjieduan(i - 1).j_wendu(ik).Tz + str1 + str1 + B_shigongjieduan(i - 1).j_wendu(ik).Hz + str1 + str1
                    strline2 = strline2 + B_shigongjieduan(i - 1).j_wendu(ik).Ty + str1 + str1 + B_shigongjieduan(i - 1).j_wendu(ik).Hy + str1 + str1
                    strline2 = strline2 + B_shigongjieduan(i - 1).j_wendu(ik).shangsheng + str1 + str1 + B_shigongjieduan(i - 1).j_wendu(ik).xiajiang
                    objWriter.WriteLine(strline2)

                Next
            End If
            objWriter.WriteLine(vbCr)


        Next


        objWriter.Close()


    End Sub

#End Region

#Region "考虑移动荷载"
    ''' <summary>
    ''' Appends the service-stage section: the moving-load case count and one block per case, then
    ''' the lane count and one block per lane. Both loops run up to the stored counts, so rows left
    ''' behind by a shrink are not printed.
    ''' </summary>
    Public Sub B_WriteyingxiangTextToFile(ByVal filename As String)
        Dim objWriter As New System.IO.StreamWriter(filename, True, System.Text.Encoding.GetEncoding("gb2312"))
        Dim ik, i As Integer
        Dim tag As String = "移动荷载工况总数："
        Dim strline As String = ""
        Dim strline1 As String = ""
        Dim strline2 As String = ""
        Dim str As String = "   "
        Dim str1 As String = "     "
        Dim str3 As String = ""
        Dim str4 As String = ""
        Dim str5 As String = ""

        objWriter.WriteLine(str + str + vbTab + "# 使用阶段信息 #")

        tag = tag + CStr(B_m_yingxiang)
        objWriter.WriteLine(tag)


        ik = 0
        i = 0
        For i = 1 To B_m_yingxiang

            strline = CStr(i) + "组移动荷载工况"
            objWriter.WriteLine(strline)
            objWriter.WriteLine("荷载工况名称" + str + "横向折减系数" + str + "车道号" + str + "车辆号")
            ' strline1 is appended to and then cleared after each write, so each row contains only
            ' its own case.
            strline1 = strline1 + B_yingxiangmianlist(i - 1).nameVichleCase + str + str1 + str1 + B_yingxiangmianlist(i - 1).coeffTrans + str + str1 + str1 + B_yingxiangmianlist(i - 1).numLane + str + str1 + str1 + B_yingxiangmianlist(i - 1).numVichle
            objWriter.WriteLine(strline1)
            strline1 = ""
            strline = ""
            objWriter.WriteLine(vbCr)

        Next
        objWriter.WriteLine(vbCr)

        strline1 = ""
        strline1 = "车道总数:" + CStr(B_m_chedao)
        objWriter.WriteLine(strline1)
        strline2 = ""

        ' The lane count line is always written; the lane blocks follow only for a positive count.
        If (B_m_chedao > 0) Then
            For ik = 0 To B_m_chedao - 1
                strline = CStr(ik + 1) + "组车道荷载信息"
                objWriter.WriteLine(strline)
                strline1 = "车道名称" + str + "斜交角度" + str + "车辆方向" + str + "偏心距" + str + "车轮距" + str + "桥梁跨度" + str + "起点桩号" + str + "终点桩号"

                objWriter.WriteLine(strline1)
                strline2 = B_yingxiangmian_chedao(ik).nameLane + str + B_yingxiangmian_chedao(ik).angleSkew + str
                strline2 = strline2 + B_yingxiangmian_chedao(ik).vichleDir + str + B_yingxiangmian_chedao(ik).offsetDist + str
                strline2 = strline2 + B_yingxiangmian_chedao(ik).wheelDist + str + B_yingxiangmian_chedao(ik).spanLength + str
                strline2 = strline2 + B_yingxiangmian_chedao(ik).startLane + str + B_yingxiangmian_chedao(ik).endLane + str
                objWriter.WriteLine(strline2)
                strline2 = ""
            Next
            objWriter.WriteLine(vbCr)
        End If
        objWriter.Close()
    End Sub
#End Region

#Region "静风荷载"
    ''' <summary>
    ''' Appends the wind-load count and, for each record, a heading and its stage number followed by
    ''' the Y, X and Z values in that order; then the count and the blocks of the second wind list.
    ''' id is converted with CStr, and the other fields are printed as stored.
    ''' </summary>
    Public Sub B_WritejingfengTextToFile(ByVal filename As String)

        Dim objWriter As New System.IO.StreamWriter(filename, True, System.Text.Encoding.GetEncoding("gb2312"))
        Dim ik, i As Integer
        Dim tag As String = "静风荷载个数："
        Dim strline As String = ""
        Dim strline1 As String = ""
        Dim strline2 As String = ""
        Dim str As String = "   "
        Dim str1 As String = "     "
        Dim str3 As String = ""
        Dim str4 As String = ""
        Dim str5 As String = ""

        tag = tag + CStr(B_m_jingfeng)
        objWriter.WriteLine(tag)


        ik = 0
        i = 0
        For i = 1 To B_m_jingfeng

            strline = CStr(i) + "组静风荷载信息"
            objWriter.WriteLine(strline)
            objWriter.WriteLine("阶段号" + str + "横桥向荷载" + str + "顺桥向荷载" + str + "竖向荷载")
            strline1 = strline1 + CStr(B_jingfenglist(i - 1).id) + str + str1 + str1 + B_jingfenglist(i - 1).windY + str + str1 + str1 + B_jingfenglist(i - 1).windX + str + str1 + str1 + B_jingfenglist(i - 1).windZ
            objWriter.WriteLine(strline1)
            strline1 = ""
        Next
        strline1 = ""
        strline1 = "静风荷载量总数:" + CStr(B_m_jingfeng_lian)
        objWriter.WriteLine(strline1)
        strline2 = ""

        If (B_m_jingfeng_lian > 0) Then
            For ik = 0 To B_m_jingfeng_lian - 1
                strline = CStr(ik + 1) + "组静风荷载量"
                objWriter.WriteLine(strline)

                strline1 = "单元号" + str + "腹板分布荷载" + str + "防护墙引起的水平荷载" + str + "防护墙引起的弯矩" + str + "车轮距" + str + "桥梁跨度" + str + "描述"

                objWriter.WriteLine(strline1)
                strline2 = B_jingfeng_lianlist(ik).danyan + str + B_jingfeng_lianlist(ik).fuban + str
                strline2 = strline2 + B_jingfeng_lianlist(ik).shuiping + str + B_jingfeng_lianlist(ik).wanju + str
                strline2 = strline2 + B_jingfeng_lianlist(ik).miaoshu
                objWriter.WriteLine(strline2)
                strline2 = ""
            Next
            objWriter.WriteLine(vbCr)
        End If
        objWriter.Close()


    End Sub
#End Region

#Region "地震荷载"
    ''' <summary>
    ''' Appends four consecutive tables, each led by its count line: seismic records, loading
    ''' sequences, damping rows, and the damping-info row of mass and stiffness factors. The
    ''' damping-info heading is written even when that list is empty.
    ''' </summary>
    Public Sub B_WriteDizhenTextToFile(ByVal filename As String)

        Dim objWriter As New System.IO.StreamWriter(filename, True, System.Text.Encoding.GetEncoding("gb2312"))
        Dim ik, i As Integer
        Dim tag As String = "地震荷载总数："
        Dim strline As String = ""
        Dim strline1 As String = ""
        Dim strline2 As String = ""
        Dim str As String = "   "
        Dim str1 As String = "     "
        Dim str3 As String = ""
        Dim str4 As String = ""
        Dim str5 As String = ""

        tag = tag + CStr(B_m_dizhen)
        objWriter.WriteLine(tag)


        ik = 0
        i = 0
        For i = 1 To B_m_dizhen

            strline = CStr(i) + "组地震荷载"
            objWriter.WriteLine(strline)
            objWriter.WriteLine("名称" + str + "分析方法" + str + "加载顺序" + str + "阻尼信息" + str + "文字说明")
            ' shunxu and zuni are printed as the text entered, not as the sizes of the lists they
            ' resized.
            strline1 = strline1 + B_dizhenlist(i - 1).mingchen + str + str1 + str1 + B_dizhenlist(i - 1).fenxi + str + str1 + str1 + B_dizhenlist(i - 1).shunxu + str + str1 + str1 + B_dizhenlist(i - 1).zuni + str + str1 + str1 + B_dizhenlist(i - 1).shuoming
            objWriter.WriteLine(strline1)
            strline1 = ""
        Next
        objWriter.WriteLine(vbCr)
        strline1 = ""
        strline1 = "地震荷载加载顺序总数:" + CStr(B_m_dizhenshunxu)
        objWriter.WriteLine(strline1)
        strline2 = ""

        If (B_m_dizhenshunxu > 0) Then
            For ik = 0 To B_m_dizhenshunxu - 1
                strline = CStr(ik + 1) + "组地震荷载加载顺序"
                objWriter.WriteLine(strline)

                strline1 = "接续前" + str + "荷载工况" + str + "初始单元内力"


                objWriter.WriteLine(strline1)
                strline2 = B_dizhenshunxulist(ik).qianxu + str + B_dizhenshunxulist(ik).hezaigongkong + str
                strline2 = strline2 + B_dizhenshunxulist(ik).chushineili
                objWriter.WriteLine(strline2)
                strline2 = ""
            Next
            objWriter.WriteLine(vbCr)
        End If
        objWriter.WriteLine(vbCr)


        strline1 = ""
        strline1 = "地震荷载阻尼:" + CStr(B_m_dizhenzuni)
        objWriter.WriteLine(strline1)
        strline2 = ""

        If (B_m_dizhenzuni > 0) Then
            For ik = 0 To B_m_dizhenzuni - 1
                strline = CStr(ik + 1) + "组地震荷载加载顺序"
                objWriter.WriteLine(strline)

                strline1 = "编号" + str + "震形" + str + "阻尼比"


                objWriter.WriteLine(strline1)
                ' bianhao is the Integer converted in B_SetDizhenValue, printed back as text.
                strline2 = CStr(B_dizhenzunilist(ik).bianhao) + str + B_dizhenzunilist(ik).zhenxing + str
                strline2 = strline2 + B_dizhenzunilist(ik).zunibi
                objWriter.WriteLine(strline2)
                strline2 = ""
            Next
            objWriter.WriteLine(vbCr)
        End If
        objWriter.WriteLine(vbCr)
        strline1 = ""
        strline1 = "阻尼信息质量和刚度因子:" + CStr(B_m_dizhenzunixinxi)
        objWriter.WriteLine(strline1)


        strline = "质量因子" + str + "刚度因子"
        objWriter.WriteLine(strline)
        strline2 = ""
        If (B_m_dizhenzunixinxi > 0) Then
            For ik = 0 To B_m_dizhenzunixinxi - 1
                strline2 = B_dizhenzunixinxilist(ik).zhiliang + str + B_dizhenzunixinxilist(ik).gangdu
                objWriter.WriteLine(strline2)
                strline2 = ""
            Next
            objWriter.WriteLine(vbCr)
        End If

        objWriter.Close()

    End Sub
#End Region

#Region "荷载组合"
    ''' <summary>
    ''' Appends the load-combination count, a heading of ten column titles, and one row per
    ''' combination with bianhao and the nine component texts, five spaces apart, in the same order
    ''' as columns 0-9 of B_InsertHezaizuheValue.
    ''' </summary>
    Public Sub B_WritehezaizuheTextToFile(ByVal filename As String)
        Dim objWriter As New System.IO.StreamWriter(filename, True, System.Text.Encoding.GetEncoding("gb2312"))
        Dim i As Integer

        Dim tag As String = "使用阶段荷载组合总数："
        Dim strline As String = ""
        Dim str As String = "   "
        Dim str1 As String = "     "


        tag = tag + CStr(B_m_hezaizuhenum)
        objWriter.WriteLine(tag)
        objWriter.WriteLine("序号" + str + "自重" + str + "汽车" + str + "挂车" + str + "人群" + str + "集中" + str + "分布" + str + "支座沉降" + str + "整体稳定" + str + "温度梯度")


        i = 0
        For i = 1 To B_m_hezaizuhenum
            strline = CStr(B_Hezaizuhelist(i - 1).bianhao) + str1 + B_Hezaizuhelist(i - 1).zizhong + str1
            strline = strline + B_Hezaizuhelist(i - 1).qiche + str1 + B_Hezaizuhelist(i - 1).guache + str1
            strline = strline + B_Hezaizuhelist(i - 1).renqun + str1 + B_Hezaizuhelist(i - 1).jizhong + str1
            strline = strline + B_Hezaizuhelist(i - 1).fenbu + str1 + B_Hezaizuhelist(i - 1).zhizuochenjiang + str1
            strline = strline + B_Hezaizuhelist(i - 1).zhengti + str1 + B_Hezaizuhelist(i - 1).wendutidu
            objWriter.WriteLine(strline)
            strline = ""
        Next
        objWriter.WriteLine(vbCr)
        objWriter.Close()
    End Sub

    ''' <summary>
    ''' Writes the whole input to one text file in this order: construction stages, moving loads and
    ''' lanes, wind loads, seismic loads, load combinations. Because every writer appends, calling
    ''' it on an existing file adds a new copy after the old content.
    ''' </summary>
    Public Sub B_WriteDataToFile(ByVal filename As String)
        B_WriteshigongAllTextToFile(filename)
        B_WriteyingxiangTextToFile(filename)
        B_WritejingfengTextToFile(filename)
        B_WriteDizhenTextToFile(filename)
        B_WritehezaizuheTextToFile(filename)
    End Sub

#End Region
End Module
