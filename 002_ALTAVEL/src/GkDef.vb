' Lets the user define the load cases of a bridge test. The cases live in the grid GKDY, whose
' columns 1 to 6 hold test part, element number, end number, test content, loading way and
' description, and the case count is typed in Text1. Button1_Click recommends cases for the bridge
' type chosen in ComboBox2. It searches element coordinates in SXZ, calls CZZDM where a trial
' Sjhzjs run is needed, writes the rows, and recreates the shared per-case arrays at the new
' count. Enterexit checks the rows one by one and commits them into JTST, HZGKFS, HZGKXXS and
' HZGKZS, while BackupGK and RestoreGK keep and put back a snapshot of those globals, taken on
' activation and after a successful save through the E key. Inserting or deleting a row shifts the
' per-case arrays at position CuGK through the Addsz_ and Del_ helpers.
Option Strict Off
Option Explicit On

Public Class GkDef
    ''' <summary>
    ''' Set True by edits in this form and cleared by a successful Enterexit or by answering No on
    ''' deactivation; Button1_Click, TextBox1_KeyDown and HotKey copy it to MainForm.is_Change_Data.
    ''' </summary>
    Public is_Change_Data As Boolean '声明一个布尔变量用于标识是否对数据进行过更改
    ''' <summary>
    ''' col holds the grid row index last seen by GKDY_KeyUp, so the cross-section is redrawn only
    ''' when an arrow key really moves to another row; CuGK is the 1-based position (current row
    ''' index + 1) that AddGk and DelGK insert at or delete.
    ''' </summary>
    Dim col, col1, CuGK As Integer
    ''' <summary>
    ''' Backups used by TextBox1_KeyDown: the per-case arrays are copied here before being recreated
    ''' at a larger count, and the first HZGKZS - CZ cases are copied back afterwards. Enterexit
    ''' also uses SJHZZRB to carry row 1 of SJHZZR across its resize.
    ''' </summary>
    Dim JBHZXXDB(,,) As Single
    Dim JZZLXXIB(,) As Integer
    Dim JZZLXXDB(,,) As Integer
    Dim QCHZXXIB(,,) As Single
    Dim QCHZXXDB(,,) As Single
    Dim HHZXLB(,) As Single
    Dim SJHZZB(,) As Single
    Dim SJHZZRB(,) As String
    ''' <summary>
    ''' Number of cases added by the last Enter in Text1 (new count minus old count); HZGKZS - CZ
    ''' then gives how many old cases are copied back.
    ''' </summary>
    Dim CZ As Integer

    ''' <summary>
    ''' Asc("E") equals Keys.E, so HotKey runs Enterexit and, when that returns True, BackupGK.
    ''' </summary>
    Private Sub Command3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Command3.Click
        '功能:确定按钮,检查是否输入了所有数据变量，先进行数据的.
        '参数:主程序变量:HZGKZS,HZGK,HZGKFS(),HZGKXXS().
        '      窗体:Form_HZGKDY.Text2.Text :工况数.
        '      窗体:Form_HZGKDY.GKDY..Cell(.."编号","测试部位","单元编号","单元端号".
        '     ,"测试内容","加载方式".):工况定义的数据区,对行进行循环．
        '      工况处理变量．
        '调用:Sub.GKChange()．
        '暂存:自动推荐的工况如JBHZXXD,JZZLXXI,JZZLXXD,QCHZXXI,QCHZXXD,"
        '     HHZXL,SJHZZ,SJHZZR．
        '返回:改变后的主程序变量．
        'Note:
        '1)如果工况编号与当前的试验工况相同,那么只修改测线控制,数"
        '   据处理中的工况数据参数．
        '2)当工况编号与试验工况无关，或是已推荐了工况时，自动修改数"
        '   据处理中已定义及自动推荐的工况数据，并将第i组的试验数据"
        '   修改给第j组数据．
        '3)对工况编号有效性进行检查．
        HotKey(Asc("E"))
    End Sub

    ''' <summary>
    ''' Returns False after the warning when JSCB is positive and QX is 0, 1, 2, 6 or 7; Exit
    ''' Function leaves the Boolean result at its default False, so Button1_Click treats the warning
    ''' as a refusal.
    ''' </summary>
    Private Function Qxpd() As Boolean
        'Note:
        '1)进行桥型选择是否合理的判断．
        If JSCB > 0 AndAlso (QX = 0 Or QX = 1 Or QX = 2 Or QX = 6 Or QX = 7) Then
            Dim x As Integer
            x = MsgBox("桥型选择可能不对，请调整！", , "桥梁荷载试验分析系统——BLT")
            Exit Function
        End If
        Return True
    End Function

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        '功能:自动按加载试验确定测点基本工况．
        '参数:窗体:Form_HZGKDY.Text2.Text :被选择的工况编号．
        '      主程序变量:XBLANK, JSCB, HZGKZS, XVET, XULB, JE0(),"
        '      XUET(), XCLS(), JSML(), JLB, XLB(), JLB, SXET(), STFS(), HZGK,
        '      XLBZ(), JBHZZS(), XLBZ1(), HZGKFS,QCLS(),HZGKXXS().
        '      显示全局:DX(), DY(), SXZ(), JPQ(), STCZ(), JED, JED1,"
        '      GD1(), GD2(),JE0,FJED,FJED1,GK(,),JTST(,),TestQd,TestQz,"
        '      JQX1(), JQY1(), GFL(), DXorDY, THICK(), XSCALE, YSCALE, SETA(,),"
        '      SXET1(), DZHJ(),XLB1(),VXMax1,VXMin1,VNeiX,nstep(),xstep().
        '调用:Sub. GKChange(), PaiXu(), FORMATI(), Enterexit(), CZZDM(), NVLWcheck(),"
        '     CZZJLA(), CZZJLB(), Sjhzjs(), Sjhzjs1(), MsgBox(NoteStr), Text2, MsgBox,"
        '     QX, SResult.
        '暂存:Sub. Sjhzjs1(), Sjhzjs(), CZZJLB()．
        '      HZGKZS, HZGK, Text2, Text3.QD, Text3.QZ, VNeiX, XULB, SETA(,)．
        '      变量:IField(), JE0, FJED, JED, XLB(), JSML(), XCLS()．
        '返回:窗体Form_HZGKDY.GKDY.Cell(.."测试部位","单元编号","单元端号","测试内容","加载方式",).
        'Note:1)根基桥型以及加载试验找到相应测点的最不利一组和对应的试验数据．
        '    ※本过程是根据选定测点的截面强度理论计算值．
        '     首先判断控制测点的控制范围,把在控制测点附近的最不利测点"
        '     计算跳过,以此找到最不利工况，对每个测点都执行此步骤找到所"
        '     有的最不利工况．

        If MsgBox("是否自动推荐工况？", MsgBoxStyle.YesNo, "桥梁荷载试验分析系统——BLT") = MsgBoxResult.No Then Exit Sub
        ' When VNeiX is 1 or 2, only QX 0 or 1 may be used here; any other QX shows NoteStr and
        ' stops before the page is marked as changed.
        If VNeiX = 2 Or VNeiX = 1 Then
            If QX <> 1 And QX <> 0 Then
                MsgBox(NoteStr, , "桥梁荷载试验分析系统——BLT")
                Exit Sub
            End If
        End If
        If Not (Qxpd()) Then Exit Sub
        ' The flag is raised before the support and bridge-type checks below, so a later refusal
        ' (no supports, too many supports) still leaves the page marked as modified.
        is_Change_Data = True '标识文本被修改
        MainForm.is_Change_Data = is_Change_Data
        Dim i, j, k, k1 As Integer
        Dim zh(), XF(), zfs() As Single
        Dim maxX1, maxX2 As Single
        ' zh and XF are used from index 1; zfs holds up to JLB support coordinates, also from
        ' index 1, and its index 0 stays 0.
        ReDim zh(2)
        ReDim XF(2)
        ReDim zfs(JLB)
        ' j counts the support coordinates stored in zfs; k is the end number that CZZDM later
        ' fills in by reference.
        j = 0 : k = 1
        ' For QX 7, the first and last support coordinates come straight from the support rows.
        ' The inner ones are the midpoints that a deck element (1 to JED) shares exactly with an
        ' element in JED + 1 to JED + FJED, stored in the order of the deck element and not
        ' sorted.
        If QX = 7 Then
            j = 1
            zfs(1) = SXZ(JE0 + 1, 1)
            zfs(JLB) = SXZ(JE0 + JLB, 1)
            For i = 1 To JED
                For k1 = 1 To FJED
                    If (SXZ(i, 1) + SXZ(i, 2)) / 2 = (SXZ(JED + k1, 1) + SXZ(JED + k1, 2)) / 2 Then
                        j = j + 1
                        zfs(j) = (SXZ(i, 1) + SXZ(i, 2)) / 2
                    End If
                Next k1
            Next i
        Else
            ' Otherwise zfs takes column 1 of each support row JE0 + 1 to JE0 + JLB.
            For i = JE0 + 1 To JE0 + JLB
                j = j + 1
                zfs(j) = SXZ(i, 1)
            Next i
            Call paixu(0.005, j, zfs) ' 支点坐标X由小到大排序
        End If
        ' Sentinels: maxX2 starts far above any distance for the nearest-element searches, and
        ' maxX1 far below any value for the tower searches. Branches that do not reset maxX2
        ' before their first search start from this value.
        maxX2 = 100000
        maxX1 = -100000
        ' With no support, no case position can be derived, so the routine stops here after the
        ' message and the grid is left untouched.
        If JLB > 0 Then
            XF(1) = zfs(1)
        Else
            MsgBox("未定义支撑无法计算工况位置！", , "桥梁荷载试验分析系统——BLT")
            Exit Sub
        End If
        ' XF(1) and XF(2) are the first two supports (the first span); with a single support,
        ' XF(2) stays 0.
        If JLB > 1 Then
            XF(2) = zfs(2)
        End If
        ' zh(1) and zh(2) are the two supports around the middle. JLB = 4 gives j = 2, so zh =
        ' zfs(2), zfs(3). JLB = 3 gives j = 1, so zh = zfs(1), zfs(2). JLB = 1 gives j = 0, so
        ' zh(1) is zfs(0), which is 0.
        j = Fix(JLB / 2)
        zh(1) = zfs(j)
        zh(2) = zfs(j + 1)
        ' Each branch sets the count in Text1 and resizes the grid through GKDYChange. It then
        ' writes each row as number, test part, element number, end number, test content, loading
        ' way and description in columns 0 to 6, the columns Enterexit reads back.
        Select Case ComboBox2.Text
            Case "简支梁桥"
                ' A simply supported span accepts at most two supports; with more, the branch
                ' stops without writing any row.
                If JLB > 2 Then
                    MsgBox("桥型选择可能不对，请调整！", , "桥梁荷载试验分析系统——BLT")
                    Exit Sub
                End If
                Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
                ' GKDYChange reads Text1, so the count must be written before the call; the grid
                ' then has exactly that many rows.
                Text1.Text = 3
                ReDim ZF(3)
                Call GKDYChange()
                SetText(GKDY, 1, 0, Drawpicture.FORMATI(1, 5))
                SetText(GKDY, 1, 1, "桥面系")
                ' The element number written is row + 1, with row read right after ZHinDY is
                ' called with the first support coordinate.
                Call Assistance.ZHinDY(zfs(1))
                SetText(GKDY, 1, 2, row + 1)
                SetText(GKDY, 1, 3, 1)
                SetText(GKDY, 1, 4, "剪力")
                SetText(GKDY, 1, 5, "车辆荷载")
                SetText(GKDY, 1, 6, "支点附近主梁最大剪力工况")
                maxX2 = 100000
                ' Nearest-element search over deck elements from 1: the loop stops at the first
                ' element whose midpoint (mean of SXZ columns 1 and 2) is no closer to the target
                ' than the one before, and i - 1 is written. If the distance never rises, i ends
                ' at JED + 1 and JED is written. Example: target 7.5 and midpoints 2.5, 7.5, 12.5
                ' give distances 5, 0, 5; the loop exits at i = 3 and element 2 is written. With
                ' midpoints that do not grow along the elements, it stops at the first local
                ' minimum.
                For i = 1 To JED
                    ' The target is the sum of the first element's midpoint and the mean of
                    ' columns 5 and 6 of element JED, divided by 4; for example, 0.5 and 19.5 give
                    ' 5. The next search divides the same sum by 2, giving 10.
                    If Math.Abs((SXZ(i, 1) + SXZ(i, 2)) / 2 - ((SXZ(1, 1) + SXZ(1, 2)) / 2 + (SXZ(JED, 5) + SXZ(JED, 6)) / 2) / 4) >= maxX2 Then Exit For
                    maxX2 = Math.Abs((SXZ(i, 1) + SXZ(i, 2)) / 2 - ((SXZ(1, 1) + SXZ(1, 2)) / 2 + (SXZ(JED, 5) + SXZ(JED, 6)) / 2) / 4)
                Next i
                SetText(GKDY, 2, 0, Drawpicture.FORMATI(2, 5))
                SetText(GKDY, 2, 1, "桥面系")
                SetText(GKDY, 2, 2, i - 1)
                SetText(GKDY, 2, 3, 1)
                SetText(GKDY, 2, 4, "正弯矩")
                SetText(GKDY, 2, 5, "车辆荷载")
                SetText(GKDY, 2, 6, "1/4截面主梁最大正弯矩工况")
                ZF(2) = 1
                maxX2 = 100000
                For i = 1 To JED
                    If Math.Abs((SXZ(i, 1) + SXZ(i, 2)) / 2 - ((SXZ(1, 1) + SXZ(1, 2)) / 2 + (SXZ(JED, 5) + SXZ(JED, 6)) / 2) / 2) >= maxX2 Then Exit For
                    maxX2 = Math.Abs((SXZ(i, 1) + SXZ(i, 2)) / 2 - ((SXZ(1, 1) + SXZ(1, 2)) / 2 + (SXZ(JED, 5) + SXZ(JED, 6)) / 2) / 2)
                Next i
                SetText(GKDY, 3, 0, Drawpicture.FORMATI(3, 5))
                SetText(GKDY, 3, 1, "桥面系")
                SetText(GKDY, 3, 2, i - 1)
                SetText(GKDY, 3, 3, 1)
                SetText(GKDY, 3, 4, "正弯矩")
                SetText(GKDY, 3, 5, "车辆荷载")
                SetText(GKDY, 3, 6, "跨中截面主梁最大正弯矩工况")
                ZF(3) = 1
            Case "连续梁桥"
                Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
                ' A refused engine run (i = -1) leaves the cases as they were.
                Call CZZDM(XF(1), XF(2), 1, i, k)
                ' The wait cursor set above must be reset here, since the routine leaves before
                ' reaching its own reset.
                If i = -1 Then Me.Cursor = System.Windows.Forms.Cursors.Default : Exit Sub
                Text1.Text = 3
                ReDim ZF(3)
                Call GKDYChange()
                SetText(GKDY, 1, 0, Drawpicture.FORMATI(1, 5))
                SetText(GKDY, 1, 1, "桥面系")
                SetText(GKDY, 1, 2, i)
                SetText(GKDY, 1, 3, k)
                SetText(GKDY, 1, 4, "正弯矩")
                SetText(GKDY, 1, 5, "车辆荷载")
                SetText(GKDY, 1, 6, "边跨主梁最大正弯矩工况")
                ZF(1) = 1
                ' Row 2 targets the middle support zh(1), and row 3 the point halfway between
                ' zh(1) and zh(2); supports at 20 and 50 give 35.
                maxX2 = 100000
                For i = 1 To JED
                    If Math.Abs((SXZ(i, 1) + SXZ(i, 2)) / 2 - zh(1)) >= maxX2 Then Exit For
                    maxX2 = Math.Abs((SXZ(i, 1) + SXZ(i, 2)) / 2 - zh(1))
                Next i
                SetText(GKDY, 2, 0, Drawpicture.FORMATI(2, 5))
                SetText(GKDY, 2, 1, "桥面系")
                SetText(GKDY, 2, 2, i - 1)
                SetText(GKDY, 2, 3, 1)
                SetText(GKDY, 2, 4, "负弯矩")
                SetText(GKDY, 2, 5, "车辆荷载")
                SetText(GKDY, 2, 6, "主跨支点位置最大负弯矩工况")
                ZF(2) = 2
                maxX2 = 100000
                For i = 1 To JED
                    If Math.Abs((SXZ(i, 1) + SXZ(i, 2)) / 2 - (zh(1) + zh(2)) / 2) >= maxX2 Then Exit For
                    maxX2 = Math.Abs((SXZ(i, 1) + SXZ(i, 2)) / 2 - (zh(1) + zh(2)) / 2)
                Next i
                SetText(GKDY, 3, 0, Drawpicture.FORMATI(3, 5))
                SetText(GKDY, 3, 1, "桥面系")
                SetText(GKDY, 3, 2, i - 1)
                SetText(GKDY, 3, 3, 1)
                SetText(GKDY, 3, 4, "正弯矩")
                SetText(GKDY, 3, 5, "车辆荷载")
                SetText(GKDY, 3, 6, "主跨跨中截面最大正弯矩工况")
                ZF(3) = 1
            Case "悬臂梁桥"
                Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
                Text1.Text = 2
                Call GKDYChange()
                ReDim ZF(2)
                For i = 1 To JED
                    ' This first search starts from the maxX2 value set at the top of the routine,
                    ' because this branch does not reset it.
                    If Math.Abs((SXZ(i, 1) + SXZ(i, 2)) / 2 - zh(1)) >= maxX2 Then Exit For
                    maxX2 = Math.Abs((SXZ(i, 1) + SXZ(i, 2)) / 2 - zh(1))
                Next i
                SetText(GKDY, 1, 0, Drawpicture.FORMATI(1, 5))
                SetText(GKDY, 1, 1, "桥面系")
                SetText(GKDY, 1, 2, i - 1)
                SetText(GKDY, 1, 3, 1)
                SetText(GKDY, 1, 4, "负弯矩")
                SetText(GKDY, 1, 5, "车辆荷载")
                SetText(GKDY, 1, 6, "墩顶支点截面最大负弯矩工况")
                ZF(1) = 2
                maxX2 = 100000
                For i = 1 To JED
                    If Math.Abs((SXZ(i, 1) + SXZ(i, 2)) / 2 - (zh(1) + zh(2)) / 2) >= maxX2 Then Exit For
                    maxX2 = Math.Abs((SXZ(i, 1) + SXZ(i, 2)) / 2 - (zh(1) + zh(2)) / 2)
                Next i
                SetText(GKDY, 2, 0, Drawpicture.FORMATI(2, 5))
                SetText(GKDY, 2, 1, "桥面系")
                SetText(GKDY, 2, 2, i - 1)
                SetText(GKDY, 2, 3, 1)
                SetText(GKDY, 2, 4, "正弯矩")
                SetText(GKDY, 2, 5, "车辆荷载")
                SetText(GKDY, 2, 6, "锚固孔跨中最大正弯矩工况")
                ZF(2) = 1
            Case "三铰拱桥"
                Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
                Text1.Text = 2
                Call GKDYChange()
                ' Arch search over the non-deck elements JED + 1 to JED + FJED. The walk goes on
                ' while the distance keeps falling or the last distance is still above 0.1, so it
                ' passes rises that happen farther out. It stops at the first rise after the
                ' distance has come within 0.1, and it runs to the end when it never does. maxX2
                ' holds the last distance, not the smallest. Example: distances 3, 0.05, 0.2 exit
                ' at the third element and write 2, counted from the first non-deck element.
                For i = JED + 1 To JED + FJED
                    If Not (Math.Abs((SXZ(i, 1) + SXZ(i, 2)) / 2 - zh(1)) < maxX2 Or maxX2 > 1 / 10) Then Exit For
                    maxX2 = Math.Abs((SXZ(i, 1) + SXZ(i, 2)) / 2 - zh(1))
                Next i
                SetText(GKDY, 1, 0, Drawpicture.FORMATI(1, 5))
                SetText(GKDY, 1, 1, "非桥面系")
                SetText(GKDY, 1, 2, i - 1 - JED)
                SetText(GKDY, 1, 3, 1)
                SetText(GKDY, 1, 4, "轴力")
                SetText(GKDY, 1, 5, "车辆荷载")
                SetText(GKDY, 1, 6, "拱脚最大水平推力工况")
                maxX2 = 100000
                ' The second arch search targets the middle of the central span and uses 1 instead
                ' of 0.1 as the distance below which a rise ends the walk.
                For i = 1 + JED To JED + FJED
                    If Not (Math.Abs((SXZ(i, 1) + SXZ(i, 2)) / 2 - (zh(1) + zh(2)) / 2) < maxX2 Or maxX2 > 1) Then Exit For
                    maxX2 = Math.Abs((SXZ(i, 1) + SXZ(i, 2)) / 2 - (zh(1) + zh(2)) / 2)
                Next i
                SetText(GKDY, 2, 0, Drawpicture.FORMATI(2, 5))
                SetText(GKDY, 2, 1, "非桥面系")
                SetText(GKDY, 2, 2, i - 1 - JED)
                SetText(GKDY, 2, 3, 1)
                SetText(GKDY, 2, 4, "剪力")
                SetText(GKDY, 2, 5, "车辆荷载")
                SetText(GKDY, 2, 6, "拱顶最大剪力工况")
            Case "两铰拱桥"
                Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
                Text1.Text = 2
                Call GKDYChange()
                ReDim ZF(2)
                For i = JED + 1 To JED + FJED
                    If Not (Math.Abs((SXZ(i, 1) + SXZ(i, 2)) / 2 - zh(1)) < maxX2 Or maxX2 > 1 / 10) Then Exit For
                    maxX2 = Math.Abs((SXZ(i, 1) + SXZ(i, 2)) / 2 - zh(1))
                Next i
                SetText(GKDY, 1, 0, Drawpicture.FORMATI(1, 5))
                SetText(GKDY, 1, 1, "非桥面系")
                SetText(GKDY, 1, 2, i - 1 - JED)
                SetText(GKDY, 1, 3, 1)
                SetText(GKDY, 1, 4, "轴力")
                SetText(GKDY, 1, 5, "车辆荷载")
                SetText(GKDY, 1, 6, "拱脚最大水平推力工况")
                maxX2 = 100000
                For i = JED + 1 To JED + FJED
                    If Not (Math.Abs((SXZ(i, 1) + SXZ(i, 2)) / 2 - (zh(1) + zh(2)) / 2) < maxX2 Or maxX2 > 1) Then Exit For
                    maxX2 = Math.Abs((SXZ(i, 1) + SXZ(i, 2)) / 2 - (zh(1) + zh(2)) / 2)
                Next i
                SetText(GKDY, 2, 0, Drawpicture.FORMATI(2, 5))
                SetText(GKDY, 2, 1, "非桥面系")
                SetText(GKDY, 2, 2, i - 1 - JED)
                SetText(GKDY, 2, 3, 1)
                SetText(GKDY, 2, 4, "正弯矩")
                SetText(GKDY, 2, 5, "车辆荷载")
                SetText(GKDY, 2, 6, "拱顶最大正弯矩工况")
                ZF(2) = 1
            Case "无铰拱桥"
                Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
                Text1.Text = 2
                Call GKDYChange()
                ReDim ZF(2)
                For i = JED + 1 To JED + FJED
                    If Not (Math.Abs((SXZ(i, 1) + SXZ(i, 2)) / 2 - zh(1)) < maxX2 Or maxX2 > 1 / 10) Then Exit For
                    maxX2 = Math.Abs((SXZ(i, 1) + SXZ(i, 2)) / 2 - zh(1))
                Next i
                SetText(GKDY, 1, 0, Drawpicture.FORMATI(1, 5))
                SetText(GKDY, 1, 1, "非桥面系")
                SetText(GKDY, 1, 2, i - 1 - JED)
                SetText(GKDY, 1, 3, 1)
                SetText(GKDY, 1, 4, "负弯矩")
                SetText(GKDY, 1, 5, "车辆荷载")
                SetText(GKDY, 1, 6, "拱脚最大负弯矩工况")
                ZF(1) = 2
                maxX2 = 100000
                For i = JED + 1 To JED + FJED
                    If Not (Math.Abs((SXZ(i, 1) + SXZ(i, 2)) / 2 - (zh(1) + zh(2)) / 2) < maxX2 Or maxX2 > 1) Then Exit For
                    maxX2 = Math.Abs((SXZ(i, 1) + SXZ(i, 2)) / 2 - (zh(1) + zh(2)) / 2)
                Next i
                SetText(GKDY, 2, 0, Drawpicture.FORMATI(2, 5))
                SetText(GKDY, 2, 1, "非桥面系")
                SetText(GKDY, 2, 2, i - 1 - JED)
                SetText(GKDY, 2, 3, 1)
                SetText(GKDY, 2, 4, "正弯矩")
                SetText(GKDY, 2, 5, "车辆荷载")
                SetText(GKDY, 2, 6, "拱顶最大正弯矩工况")
                ZF(2) = 1
            Case "T型刚构桥"
                Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
                Text1.Text = 2
                Call GKDYChange()
                ReDim ZF(2)
                ' Here CZZDM searches between the two middle supports instead of the first span.
                Call CZZDM(zh(1), zh(2), 1, i, k)
                SetText(GKDY, 1, 0, Drawpicture.FORMATI(1, 5))
                SetText(GKDY, 1, 1, "桥面系")
                SetText(GKDY, 1, 2, i)
                SetText(GKDY, 1, 3, k)
                SetText(GKDY, 1, 4, "正弯矩")
                SetText(GKDY, 1, 5, "车辆荷载")
                SetText(GKDY, 1, 6, "锚固孔主梁最大正弯矩工况")
                ZF(2) = 1
                ' This search also starts from the maxX2 value left by the top of the routine.
                For i = 1 To JED
                    If Math.Abs((SXZ(i, 1) + SXZ(i, 2)) / 2 - zh(1)) >= maxX2 Then Exit For
                    maxX2 = Math.Abs((SXZ(i, 1) + SXZ(i, 2)) / 2 - zh(1))
                Next i
                SetText(GKDY, 2, 0, Drawpicture.FORMATI(2, 5))
                SetText(GKDY, 2, 1, "桥面系")
                SetText(GKDY, 2, 2, i - 1)
                SetText(GKDY, 2, 3, 1)
                SetText(GKDY, 2, 4, "负弯矩")
                SetText(GKDY, 2, 5, "车辆荷载")
                SetText(GKDY, 2, 6, "墩顶截面主梁最大负弯矩工况")
                ZF(2) = 2
            Case "连续刚构桥"
                Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
                Text1.Text = 3
                Call GKDYChange()
                ReDim ZF(3)
                ' Rows 1 and 3 come from two CZZDM runs: one over the first span, XF(1) to XF(2),
                ' and one over the central span, zh(1) to zh(2). Row 2 is the deck element nearest
                ' the middle support.
                Call CZZDM(XF(1), XF(2), 1, i, k)
                SetText(GKDY, 1, 0, Drawpicture.FORMATI(1, 5))
                SetText(GKDY, 1, 1, "桥面系")
                SetText(GKDY, 1, 2, i)
                SetText(GKDY, 1, 3, k)
                SetText(GKDY, 1, 4, "正弯矩")
                SetText(GKDY, 1, 5, "车辆荷载")
                SetText(GKDY, 1, 6, "边跨主梁最大正弯矩工况")
                ZF(1) = 1
                maxX2 = 100000
                For i = 1 To JED
                    If Math.Abs((SXZ(i, 1) + SXZ(i, 2)) / 2 - zh(1)) >= maxX2 Then Exit For
                    maxX2 = Math.Abs((SXZ(i, 1) + SXZ(i, 2)) / 2 - zh(1))
                Next i
                SetText(GKDY, 2, 0, Drawpicture.FORMATI(2, 5))
                SetText(GKDY, 2, 1, "桥面系")
                SetText(GKDY, 2, 2, i - 1)
                SetText(GKDY, 2, 3, 1)
                SetText(GKDY, 2, 4, "负弯矩")
                SetText(GKDY, 2, 5, "车辆荷载")
                SetText(GKDY, 2, 6, "主跨墩顶截面主梁最大负弯矩工况")
                ZF(2) = 2
                Call CZZDM(zh(1), zh(2), 1, i, k)
                SetText(GKDY, 3, 0, Drawpicture.FORMATI(3, 5))
                SetText(GKDY, 3, 1, "桥面系")
                SetText(GKDY, 3, 2, i)
                SetText(GKDY, 3, 3, k)
                SetText(GKDY, 3, 4, "正弯矩")
                SetText(GKDY, 3, 5, "车辆荷载")
                SetText(GKDY, 3, 6, "主跨跨中截面主梁最大正弯矩工况")
                ZF(3) = 1
            Case "悬索桥"
                Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
                Text1.Text = 3
                ReDim ZF(3)
                Call GKDYChange()
                For i = 1 To JED
                    ' Row 1 targets one eighth of zh(1) + zh(2); supports at 100 and 300 give 50.
                    If Math.Abs((SXZ(i, 1) + SXZ(i, 2)) / 2 - (zh(1) + zh(2)) / 8) >= maxX2 Then Exit For
                    maxX2 = Math.Abs((SXZ(i, 1) + SXZ(i, 2)) / 2 - (zh(1) + zh(2)) / 8)
                Next i
                SetText(GKDY, 1, 0, Drawpicture.FORMATI(1, 5))
                SetText(GKDY, 1, 1, "桥面系")
                SetText(GKDY, 1, 2, i - 1)
                SetText(GKDY, 1, 3, 1)
                SetText(GKDY, 1, 4, "正弯矩")
                SetText(GKDY, 1, 5, "车辆荷载")
                SetText(GKDY, 1, 6, "加劲梁l/8截面最大正弯矩工况")
                ZF(1) = 1
                maxX2 = 100000
                For i = 1 To JED
                    If Math.Abs((SXZ(i, 1) + SXZ(i, 2)) / 2 - (zh(1) + zh(2)) / 2) >= maxX2 Then Exit For
                    maxX2 = Math.Abs((SXZ(i, 1) + SXZ(i, 2)) / 2 - (zh(1) + zh(2)) / 2)
                Next i
                SetText(GKDY, 2, 0, Drawpicture.FORMATI(2, 5))
                SetText(GKDY, 2, 1, "桥面系")
                SetText(GKDY, 2, 2, i - 1)
                SetText(GKDY, 2, 3, 1)
                SetText(GKDY, 2, 4, "正弯矩")
                SetText(GKDY, 2, 5, "车辆荷载")
                SetText(GKDY, 2, 6, "加劲梁跨中最大正弯矩工况")
                ZF(2) = 1
                maxX2 = 100000
                ' Tower search over elements JED + 1 to JE0 - JSCB. It goes on only while the
                ' element's midpoint lies within 0.005 of zh(1) and the absolute mean of SXZ
                ' columns 3 and 4 exceeds the last such value (maxX1, from its start sentinel).
                ' The first element failing either test ends it, and the element before it is
                ' written, counted from JED. Example: values 2, 5, 3 exit at the third and write
                ' 2; a first element away from zh(1) writes 0.
                For i = JED + 1 To JE0 - JSCB
                    If Not (Math.Abs((SXZ(i, 1) + SXZ(i, 2)) / 2 - zh(1)) < 0.005! And Math.Abs((SXZ(i, 3) + SXZ(i, 4)) / 2) > maxX1) Then Exit For
                    maxX1 = Math.Abs((SXZ(i, 3) + SXZ(i, 4)) / 2)
                Next i
                SetText(GKDY, 3, 0, Drawpicture.FORMATI(3, 5))
                SetText(GKDY, 3, 1, "非桥面系")
                SetText(GKDY, 3, 2, i - 1 - JED)
                SetText(GKDY, 3, 3, 1)
                SetText(GKDY, 3, 4, "水平位移")
                SetText(GKDY, 3, 5, "车辆荷载")
                SetText(GKDY, 3, 6, "主塔塔顶纵桥向最大水平变形工况")
            Case "斜拉桥"
                Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
                Text1.Text = 3
                Call GKDYChange()
                ReDim ZF(3)
                ' Row 1 targets the second middle support zh(2), and the tower search for row 3
                ' uses zh(2) as well.
                For i = 1 To JED
                    If Math.Abs((SXZ(i, 1) + SXZ(i, 2)) / 2 - zh(2)) >= maxX2 Then Exit For
                    maxX2 = Math.Abs((SXZ(i, 1) + SXZ(i, 2)) / 2 - zh(2))
                Next i
                SetText(GKDY, 1, 0, Drawpicture.FORMATI(1, 5))
                SetText(GKDY, 1, 1, "桥面系")
                SetText(GKDY, 1, 2, i - 1)
                SetText(GKDY, 1, 3, 1)
                SetText(GKDY, 1, 4, "负弯矩")
                SetText(GKDY, 1, 5, "车辆荷载")
                SetText(GKDY, 1, 6, "主梁墩顶最大负弯矩工况")
                ZF(1) = 2
                maxX2 = 100000
                For i = 1 To JED
                    If Math.Abs((SXZ(i, 1) + SXZ(i, 2)) / 2 - (zh(1) + zh(2)) / 2) >= maxX2 Then Exit For
                    maxX2 = Math.Abs((SXZ(i, 1) + SXZ(i, 2)) / 2 - (zh(1) + zh(2)) / 2)
                Next i
                SetText(GKDY, 2, 0, Drawpicture.FORMATI(2, 5))
                SetText(GKDY, 2, 1, "桥面系")
                SetText(GKDY, 2, 2, i - 1)
                SetText(GKDY, 2, 3, 1)
                SetText(GKDY, 2, 4, "正弯矩")
                SetText(GKDY, 2, 5, "车辆荷载")
                SetText(GKDY, 2, 6, "主梁中孔跨中最大正弯矩工况")
                ZF(2) = 1
                maxX2 = 100000
                For i = JED + 1 To JE0 - JSCB
                    If Not (Math.Abs((SXZ(i, 1) + SXZ(i, 2)) / 2 - zh(2)) < 0.005! And Math.Abs((SXZ(i, 3) + SXZ(i, 4)) / 2) > maxX1) Then Exit For
                    maxX1 = Math.Abs((SXZ(i, 3) + SXZ(i, 4)) / 2)
                Next i
                SetText(GKDY, 3, 0, Drawpicture.FORMATI(3, 5))
                SetText(GKDY, 3, 1, "非桥面系")
                SetText(GKDY, 3, 2, i - 1 - JED)
                SetText(GKDY, 3, 3, 1)
                SetText(GKDY, 3, 4, "水平位移")
                SetText(GKDY, 3, 5, "车辆荷载")
                SetText(GKDY, 3, 6, "主塔塔顶纵桥向最大水平变形工况")
        End Select
        ' All per-case arrays are recreated empty at the new count (ReDim without Preserve), but the
        ' point counts GKCD keep theirs, as typed cases do (测点布置 reads them). Under
        ' Option Strict Off, the text in Text1 converts to the bound. Each case gets up to 100
        ' entries in the first dimension of the three-dimensional arrays.
        If CInt(Text1.Text) > 0 Then
            ReDim QCLS(Text1.Text)
            ReDim Preserve GKCD(Text1.Text)
            ReDim JZZLS(Text1.Text)
            ReDim QCHZS(Text1.Text)
            ReDim JBHZZS(Text1.Text)
            ReDim SYHZ(Text1.Text)
            ReDim XLBZ(Text1.Text)
            ReDim XLBZ1(Text1.Text)
            ReDim JBHZXXD(100, 4, Text1.Text)
            ReDim JZZLXXI(100, Text1.Text)
            ReDim JZZLXXD(100, 3, Text1.Text)
            ReDim QCHZXXI(100, 2, Text1.Text)
            ReDim QCHZXXD(100, 2, Text1.Text)
            ReDim HHZXL(Text1.Text, 4)
            ReDim SJHZZ(Text1.Text, 4)
            ReDim SJHZZR(Text1.Text, 4)
        End If
        Me.Cursor = System.Windows.Forms.Cursors.Default
        ' SYMD follows ComboBox1 with the same mapping Enterexit uses; any other text leaves it as
        ' it was.
        Select Case ComboBox1.Text
            Case "桥梁验收荷载试验"
                SYMD = 0
            Case "桥梁鉴定荷载试验"
                SYMD = 1
        End Select
        ' Enterexit checks the rows just written and commits them to JTST, HZGKFS, HZGKXXS and
        ' HZGKZS; its Boolean result is not used here.
        Call Enterexit() '------------------------------------------------------------------------2010
    End Sub

    ''' <summary>
    ''' Finds the deck element whose first-end or second-end value is most extreme for a trial
    ''' single case, and returns its element number in n (-1 when the engine run is refused) and
    ''' the winning end (1 or 2) in m. It
    ''' temporarily replaces the shared case, support and SETA1/SXET1 state, runs Sjhzjs on each
    ''' candidate, and puts that state back after the loop. Any code added between the save and the
    ''' restore must leave those globals as it found them.
    ''' </summary>
    Sub CZZDM(ByVal z0 As Single, ByVal z1 As Single, ByVal k As Integer, ByRef n As Integer, ByRef m As Integer)
        '功能:得到控制测点的不利工况号．
        '参数:输入:z0,z1,k.z0,z1:工况推荐时的大挠度值和小挠度值．
        '     k:大挠为1,小挠为-1．
        '返回:n,m．n,m:控制测点的最大(小)挠度的工况号．

        Dim i As Integer
        Dim zd, zd1, zd2, zmax As Single
        Dim zf, j1, f As Integer
        Dim s As Single
        Dim JTSTI(,) As Single
        Dim jpqi() As Integer
        Dim saveseta1(,) As Single
        Dim savesxet1() As Single

        ' zmax starts at -1.0E+10, so for k = 1 the first candidate is taken whenever its zd is
        ' above that.
        zmax = -1.0E+10
        ' HZGKZS is kept in the Single s and given back to the case count on restore.
        zf = HZGK : s = HZGKZS : j1 = JVET
        ReDim JTSTI(HZGKZS, 4)
        ReDim jpqi(5)
        ' the design load's rows as they are (every one of the JVET, all columns): the ReDims below
        ' give SETA1 and SXET1 new arrays
        saveseta1 = SETA1 : savesxet1 = SXET1
        ' From here on, an error jumps to reerr, which calls PROSTOP and shows the failure
        ' message.
        On Error GoTo reerr

        For i = 1 To HZGKZS
            For f = 0 To 4
                JTSTI(i, f) = JTST(i, f)
            Next f
        Next i

        For i = 1 To 5
            jpqi(i) = JPQ(i)
        Next i

        ' Trial setup for each candidate: one case, HZGK 1, a single support in JVET, and fresh
        ' JTST, JPQ, SETA1 and SXET1 arrays.
        HZGKZS = 1
        HZGK = 1
        ReDim JTST(HZGKZS, 4)
        ReDim JPQ(5)
        JPQ(1) = 10
        JVET = 1  '此时只针对一支点
        ReDim SETA1(1, 5)
        SETA1(1, 1) = 2.34
        ReDim SXET1(1)

        ' Only odd deck elements 1, 3, 5, … are tried, and only those whose midpoint lies between
        ' z0 and z1, both ends included.
        For i = 1 To JED Step 2
            If (SXZ(i, 1) + SXZ(i, 2)) / 2 >= z0 And (SXZ(i, 1) + SXZ(i, 2)) / 2 <= z1 Then
                JTST(1, 1) = 0  '支点
                JTST(1, 2) = i
                JTST(1, 3) = 1
                JTST(1, 4) = 0   '挠度
                ' A refused run sets n to -1 and leaves the loop; the restore below still runs
                ' because Exit For lands on it.
                If Not Sjhzjs(k, zd1, zd2) Then n = -1 : Exit For
                ' The larger of the two end values is kept, with f as that end (1 or 2); equal
                ' values pick end 1.
                If zd1 >= zd2 Then
                    zd = zd1
                    f = 1
                Else
                    zd = zd2
                    f = 2
                End If
                ' For k = 1, the largest zd wins and ties keep the earlier element because the
                ' test is strict. Example: zd 2.0 at element 3 and 3.1 at element 5 give n = 5, m
                ' = the end of element 5.
                If k = 1 And zd > zmax Then
                    zmax = zd
                    n = i : m = f
                End If
                ' For k = -1, zd is compared with the negated stored value; since -zmax starts at
                ' 1.0E+10, the first candidate passes whenever its zd is below that.
                If k = -1 And zd < -zmax Then
                    zmax = zd
                    n = i : m = f
                End If
            End If
        Next i

        ' The saved case count, case table, JPQ, HZGK, JVET, SETA1 and SXET1 are put back; JTST
        ' values pass through CInt because the copy was Single.
        HZGKZS = s
        ReDim JTST(HZGKZS, 4)
        For i = 1 To s
            For f = 0 To 4
                JTST(i, f) = CInt(JTSTI(i, f))
            Next f
        Next i

        ReDim JPQ(5)
        For i = 1 To 5
            JPQ(i) = jpqi(i)
        Next i

        HZGK = zf
        JVET = j1
        SETA1 = saveseta1 : SXET1 = savesxet1
        ' n = -1 is left as it is for the caller to test.
        If n = -1 Then Exit Sub

        ' zd holds the value of the last element tried, not the best one. It also stays 0 when no
        ' odd element lay in range, so an empty range ends here with n = 0 and m = 1.
        If zd = 0 Then
            Call PROSTOP()
            MsgBox("工况推荐计算有误！", , "桥梁荷载试验分析系统——BLT")
            n = 0 : m = 1
            Exit Sub
        End If
        Exit Sub
reerr:
        Call PROSTOP()
        MsgBox("工况推荐计算有误！", , "桥梁荷载试验分析系统——BLT")
    End Sub
    ''' <summary>
    ''' Finds the coordinate closest to zh in SXZ columns 1, 2, 5 and 6 (4 * j + k) of elements JED
    ''' + FJED + 1 to JE0. ls gets that element counted from JED + FJED, and d gets the k (1 or 2)
    ''' of the winning column. Ties keep the first match because the test is strict, and with no
    ''' element in range, ls and d are left unchanged. Example: with JED + FJED = 10 and the best
    ''' value in column 5 of element 12, ls = 2 and d = 1.
    ''' </summary>
    Sub CZZJLA(ByVal zh As Single, ByRef ls As Integer, ByRef d As Integer)
        '功能:计算在控制测点附近测点的最不利值和对应的工况号．
        '参数:输入zh．zh:控制测点的编号．
        '     输入g,ls,s.
        '返回s,ls,d.s=1.最大变形,ls:工况号,d:测点数．
        Dim p As Single
        Dim i, j, k As Integer
        ' p starts far above any distance, so the first coordinate checked is taken.
        p = 1000000.0#
        For i = JED + FJED + 1 To JE0
            For j = 0 To 1
                For k = 1 To 2
                    If Math.Abs(SXZ(i, 4 * j + k) - zh) < p Then
                        p = Math.Abs(SXZ(i, 4 * j + k) - zh)
                        ls = i - JED - FJED : d = k
                    End If
                Next k
            Next j
        Next i
    End Sub

    ''' <summary>
    ''' Acts only on Enter and only when the count grows. Existing per-case arrays are copied into
    ''' the backups, recreated at the new size, and the old cases copied back, so the added cases
    ''' start zeroed. New grid rows copy columns 1 to 6 from the last grid row.
    ''' </summary>
    Private Sub TextBox1_KeyDown(ByVal sender As Object, _
                             ByVal e As System.Windows.Forms.KeyEventArgs) _
                             Handles Text1.KeyDown
        '功能:对自动推荐工况数据的重定义．
        '参数:窗体:GKDY:Form_HZGKDY.Text2.Text 工况数,"
        '      Form_HZGKDY.GKDY.Cell(.."编号","测试部位","单元编号","加载方式",).
        '      主程序变量:HZGKZS,HZGK,HZGKFS(),HZGKXXS().
        '再定义工况处理变量JBHZXXD(),JZZLXXI(,),JZZLXXD(,),QCHZXXI(,,),"
        '     QCHZXXD(,,),HHZXL(,),SJHZZ(,),SJHZZR(,),QCLS(),JZZLS(),QCHZS(),JBHZZS().
        '暂存:用临时变量将已推荐的数据进行暂存.
        '返回:窗体定义的工况数,还有工况处理时的变量．
        'Note:
        '1)当按键为回车键时即改变工况．
        '2)重定义数据时保证在已推荐的工况中,当工况改变后工况处理时所"
        '   用的变量只针对新工况而不要保留以前相同的工况．
        Dim V() As String
        Dim i, j, k As Integer
        On Error GoTo checked
        ww = 303

        ' Any key, Enter or not, marks the page as changed.
        is_Change_Data = True

        '文本内容改变标识为"改变"

        MainForm.is_Change_Data = is_Change_Data
        If e.KeyCode <> Keys.Enter Then Exit Sub
        ' Grid rows follow Text1 before the count check, so a smaller count shrinks the grid while
        ' the arrays keep their size.
        Call GKDYChange()

        If HZGKZS >= CInt(Text1.Text) Then Exit Sub '2008.11.10 有减少工况后再增加工况时，保持原数据不变

        ' The one-dimensional arrays are first fitted to the current HZGKZS with their contents
        ' kept, and the backups are sized to match.
        ReDim Preserve QCLS(HZGKZS)
        ReDim Preserve JZZLS(HZGKZS)
        ReDim Preserve QCHZS(HZGKZS)
        ReDim Preserve JBHZZS(HZGKZS)
        ReDim Preserve SYHZ(HZGKZS)
        ReDim Preserve XLBZ(HZGKZS)
        ReDim Preserve XLBZ1(HZGKZS)
        ReDim JBHZXXDB(100, 4, HZGKZS)
        ReDim JZZLXXIB(100, HZGKZS)
        ReDim JZZLXXDB(100, 3, HZGKZS)
        ReDim QCHZXXIB(100, 2, HZGKZS)
        ReDim QCHZXXDB(100, 2, HZGKZS)
        ReDim HHZXLB(HZGKZS, 4)
        ReDim SJHZZB(HZGKZS, 4)
        ReDim SJHZZRB(HZGKZS, 4)

        ' Cases 1 to HZGKZS are copied; index 0 of each dimension is skipped.
        For i = 1 To 100  '' 保存数据
            For j = 1 To 4
                For k = 1 To HZGKZS
                    JBHZXXDB(i, j, k) = JBHZXXD(i, j, k)
                Next k
            Next j
        Next i

        For i = 1 To 100
            For k = 1 To HZGKZS
                JZZLXXIB(i, k) = JZZLXXI(i, k)
            Next k
        Next i

        For i = 1 To 100
            For j = 1 To 3
                For k = 1 To HZGKZS
                    JZZLXXDB(i, j, k) = JZZLXXD(i, j, k)
                Next k
            Next j
        Next i

        For i = 1 To 100
            For j = 1 To 2
                For k = 1 To HZGKZS
                    QCHZXXIB(i, j, k) = QCHZXXI(i, j, k)
                Next k
            Next j
        Next i

        ' QCHZXXD, HHZXL, SJHZZ and SJHZZR are copied only when they exist; otherwise their
        ' backups stay zero or Nothing.
        If QCHZXXD Is Nothing = False Then
            For i = 1 To 100
                For j = 1 To 2
                    For k = 1 To HZGKZS
                        QCHZXXDB(i, j, k) = QCHZXXD(i, j, k)
                    Next k
                Next j
            Next i
        End If

        If Not HHZXL Is Nothing Then
            For k = 1 To HZGKZS
                For j = 1 To 4
                    HHZXLB(k, j) = HHZXL(k, j)
                Next j
            Next k
        End If

        If Not SJHZZ Is Nothing Then
            For k = 1 To HZGKZS
                For j = 1 To 4
                    SJHZZB(k, j) = SJHZZ(k, j)
                Next j
            Next k
        End If

        If Not SJHZZR Is Nothing Then
            For k = 1 To HZGKZS
                For j = 1 To 4
                    SJHZZRB(k, j) = SJHZZR(k, j)
                Next j
            Next k
        End If

        ' New rows get their number in column 0. Columns 1 to 6 are copied from the row read at
        ' GKDY.Rows.Count - 1. When the grid held no row before, they stay Nothing.
        For i = HZGKZS + 1 To CInt(Text1.Text)
            SetText(GKDY, i, 0, CStr(i))
            ReDim V(6)
            If GKDY.Rows.Count > 1 Then
                For j = 1 To 6
                    V(j) = GetText(GKDY, GKDY.Rows.Count - 1, j)
                Next j
            End If
            For j = 1 To 6
                SetText(GKDY, i, j, V(j))
            Next j
        Next i
        ' Going from 3 to 5 cases gives CZ = 2, so cases 1 to 3 are copied back below and cases 4
        ' and 5 start empty.
        CZ = CInt(Text1.Text) - HZGKZS

        HZGKZS = CInt(Text1.Text)
        ' The one-dimensional arrays and GKCD keep their contents while growing; the others are
        ' recreated and refilled from the backups.
        ReDim Preserve QCLS(HZGKZS)
        ReDim Preserve GKCD(HZGKZS)
        ReDim Preserve JZZLS(HZGKZS)
        ReDim Preserve QCHZS(HZGKZS)
        ReDim Preserve JBHZZS(HZGKZS)
        ReDim Preserve SYHZ(HZGKZS)
        ReDim Preserve XLBZ(HZGKZS)
        ReDim Preserve XLBZ1(HZGKZS)
        ReDim JBHZXXD(100, 4, HZGKZS)
        ReDim JZZLXXI(100, HZGKZS)
        ReDim JZZLXXD(100, 3, HZGKZS)
        ReDim QCHZXXI(100, 2, HZGKZS)
        ReDim QCHZXXD(100, 2, HZGKZS)
        ReDim HHZXL(HZGKZS, 4)
        ReDim SJHZZ(HZGKZS, 4)
        ReDim SJHZZR(HZGKZS, 4)

        For i = 1 To 100
            For j = 1 To 4
                For k = 1 To HZGKZS - CZ
                    JBHZXXD(i, j, k) = JBHZXXDB(i, j, k)
                Next k
            Next j
        Next i

        For i = 1 To 100
            For k = 1 To HZGKZS - CZ
                JZZLXXI(i, k) = JZZLXXIB(i, k)
            Next k
        Next i

        For i = 1 To 100
            For j = 1 To 3
                For k = 1 To HZGKZS - CZ
                    JZZLXXD(i, j, k) = JZZLXXDB(i, j, k)
                Next k
            Next j
        Next i

        For i = 1 To 100
            For j = 1 To 2
                For k = 1 To HZGKZS - CZ
                    QCHZXXI(i, j, k) = QCHZXXIB(i, j, k)
                Next k
            Next j
        Next i

        For i = 1 To 100
            For j = 1 To 2
                For k = 1 To HZGKZS - CZ
                    QCHZXXD(i, j, k) = QCHZXXDB(i, j, k)
                Next k
            Next j
        Next i

        For k = 1 To HZGKZS - CZ
            For j = 1 To 4
                HHZXL(k, j) = HHZXLB(k, j)
            Next j
        Next k

        For k = 1 To HZGKZS - CZ
            For j = 1 To 4
                SJHZZ(k, j) = SJHZZB(k, j)
            Next j
        Next k

        For k = 1 To HZGKZS - CZ
            For j = 1 To 4
                ' Each kept row of SJHZZR takes row 1 of the backup, the same pattern Enterexit
                ' uses.
                SJHZZR(k, j) = SJHZZRB(1, j)
            Next j
        Next k

        Exit Sub
' Any failure, such as a count that is not a number, ends here with a message; steps done before
' the failure stay done.
checked:
        MsgBox("数据有误！", , "桥梁荷载试验分析系统——BLT")
    End Sub

    Private Sub GKDYChange()
        '功能:工况数定义时,根据窗体数据限号,建立行数相等的Grid．
        '参数:窗体:Form_HZGKDY.Text2.Text:工况数.
        '     窗体:Form_HZGKDY.GKDY.
        '调用:Microsoft.FormatNumber(), UBound().
        'Note:1)输入数据的检查,非数值则显示错误对话框.
        Dim N As Integer
        On Error Resume Next
        ' An empty count is ignored silently; only text that fails CInt reaches the message.
        If Text1.Text = "" Then Exit Sub
        On Error GoTo checked
        N = GKDY.RowCount
        ' Rows are renumbered only when the row count actually changes; an equal count leaves the
        ' grid as it is.
        If N <> CInt(Text1.Text) Then '2008.11.10
            GKDY.RowCount = CInt(Text1.Text)
            For N = 1 To CInt(Text1.Text)
                SetText(GKDY, N, 0, CStr(N))
            Next N
        End If
        Exit Sub
checked:
        MsgBox("输入数据有误 !", , "桥梁荷载试验分析系统——BLT")
    End Sub

    Private Sub Command6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Command6.Click
        '功能:复制按钮．
        HotKey(Asc("C"))
    End Sub

    ''' <summary>
    ''' Asc("F") equals Keys.F, so HotKey asks for confirmation and then puts the last snapshot
    ''' back.
    ''' </summary>
    Private Sub Command4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Command4.Click
        '功能:还原按钮．
        HotKey(Asc("F"))
    End Sub


    Private Sub Command5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Command5.Click
        '功能:帮助按钮．
        HotKey(Keys.F1) ''添加的帮助
    End Sub


    ''' <summary>
    ''' Dispatches on a key code compared with Keys values; Asc of an upper-case letter equals the
    ''' matching Keys value, which is why the buttons pass Asc("E") and the like. Each If is tested
    ''' in turn, and On Error Resume Next makes a failing statement skip to the next one.
    ''' </summary>
    Private Sub HotKey(ByRef KeyCode As Integer)
        '采用Ascii码值
        On Error Resume Next
        ' C opens the Copy dialog and then commits the grid through Enterexit, whose result is not
        ' used.
        If KeyCode = Keys.C Then '按下的是"C"
            is_Change_Data = True
            ww = 304
            Dim cop As New Copy
            cop.ShowDialog()
            Call Enterexit()
        End If
        ' The snapshot is refreshed only after a successful commit, so a later F restores the last
        ' saved state.
        If KeyCode = Keys.E Then '按下的是"E"
            If Enterexit() = True Then
                Call BackupGK()
                MsgBox("当前页面数据已经保存 !", , "桥梁荷载试验分析系统——BLT")
            End If
        End If
        ' RestoreGK puts the snapshot back into the globals, and FormLoad refills the controls
        ' from them.
        If KeyCode = Keys.F Then '按下的是"F"
            If MsgBox("是否确定还原本页面数据？", MsgBoxStyle.YesNo, "桥梁荷载试验分析系统——BLT") = MsgBoxResult.No Then Exit Sub
            Call RestoreGK()
            Call FormLoad()
        End If
        '功能:插入行(工况)．
        If KeyCode = Keys.I Then
            '将所有的GridView的网格线均显示
            AddGridline(GKDY)
            Label1.Focus()
            ' Text1 takes the grid's row count after AddGridline, and CuGK becomes the current row
            ' + 1, before AddGk opens an empty case at that position in the per-case arrays.
            Text1.Text = GKDY.RowCount
            CuGK = Currentrowindex + 1
            Call AddGk()
        End If
        '删除行(工况)．
        If KeyCode = Keys.D Then
            '将所有的GridView的网格线均隐藏
            DelGridline(GKDY)
            Label1.Focus()
            ' Same steps for deletion: the count is taken from the grid and the case at CuGK is
            ' removed from the per-case arrays.
            Text1.Text = GKDY.RowCount
            CuGK = Currentrowindex + 1
            Call DelGK()
        End If

        '帮助：
        If KeyCode = Keys.F1 Then
            Dim hh As String
            ' The help file BLT.chm is looked up beside the executable and opened at the
            ' keyword-index entry 定义工况.
            hh = IO.Path.GetDirectoryName(Application.ExecutablePath) & "\BLT.chm"
            Help.ShowHelp(Command5, hh, HelpNavigator.KeywordIndex, "定义工况")
        End If
        ' The flag is copied for every key code passed in, even when nothing changed.
        MainForm.is_Change_Data = is_Change_Data

    End Sub

    ''' <summary>
    ''' Returns True only when all checks pass. A failing check shows a message and returns False,
    ''' but values set before it (SYMD, QX, and later HZGKZS, the recreated arrays and earlier rows)
    ''' stay as written. Text containing "Text" returns False without a message.
    ''' </summary>
    Private Function Enterexit() As Boolean
        '功能:转移到前面的Form．
        '参数:窗体:Form1:Form2.Text1.Text:选择的试验目的.
        '      Form2.Combo1.Text:选择的桥梁类型．
        '      Form2.Text2.Text:工况编号.
        '      Form2.GKDY.Cell(.."编号","测试部位","单元编号","加载方式",)．
        '      主程序变量:各个与试验工况有关的变量和工况有关的子程序参．
        '调用:Function.BHCheck(), GETSYMD()．
        '      Sub.GKChange(), FormLoad(), MsgBox.
        Enterexit = False
        On Error GoTo checked
        If ComboBox1.Text = "" Then
            MsgBox("试验目的不能为空!", , "桥梁荷载试验分析系统——BLT")
            Exit Function
        End If
        Select Case ComboBox1.Text
            Case "桥梁验收荷载试验"
                SYMD = 0
            Case "桥梁鉴定荷载试验"
                SYMD = 1
        End Select
        If ComboBox2.Text = "" Then
            MsgBox("桥型不能为空！", , "桥梁荷载试验分析系统——BLT")
            Exit Function
        Else
            QX = RETQX(ComboBox2.Text)
        End If
        If InStr(Text1.Text, "Text") > 0 Then Exit Function
        ' The count must lie between 0 and 500; a value outside shows the bounds and puts focus
        ' back in Text1.
        If CInt(Text1.Text) < 0 Or CInt(Text1.Text) > 500 Then
            MsgBox("工况数 " & CInt(Text1.Text) & " 不得超出系统容许值范围 " & "0 ～ " & 500 & "，请调整 ！", , "桥梁荷载试验分析系统——BLT")
            Text1.Focus()
            Exit Function
        End If
        Dim i, j As Integer
        ' Row 1 of the current SJHZZR is copied into each row of SJHZZRB before SJHZZR is
        ' recreated at the new count.
        ReDim SJHZZRB(HZGKZS, 4)
        For i = 1 To HZGKZS
            For j = 1 To 4
                SJHZZRB(i, j) = SJHZZR(1, j)
            Next j
        Next i
        HZGKZS = CInt(Text1.Text)
        ReDim JTST(HZGKZS, 4)
        ' These are recreated empty at the new count, and their old contents are not kept.
        ReDim HZGKFS(HZGKZS), HZGKXXS(HZGKZS), ZF(HZGKZS), QCBH(HZGKZS, 100)
        ReDim SJHZZR(HZGKZS, 4)
        ' When the previous count was 0, SJHZZRB has no data rows, and the new SJHZZR stays empty.
        If UBound(SJHZZRB) > 0 Then
            For i = 1 To HZGKZS
                For j = 1 To 4
                    SJHZZR(i, j) = SJHZZRB(1, j)
                Next j
            Next i
        End If
        ' Each row is checked column by column. Test part and test content must map to a code
        ' other than -1 through GETCSBW and GETCSNR, element and end numbers must be present and
        ' convert with CInt, and loading way and description must be non-empty. JTST column 0 is
        ' not written.
        For i = 1 To HZGKZS
            '-------工况编号矩阵---GK(1-10, )-----
            If (GETCSBW(GetText(GKDY, i, 1)) = -1) Then 'csbw--code displace ware housed
                MsgBox("工况 " & i & " 测试部位错误！", , "桥梁荷载试验分析系统——BLT")
                Exit Function
            End If
            JTST(i, 1) = GETCSBW(GetText(GKDY, i, 1))
            '------单元编号矩阵---GK(11-50, )------
            If (GetText(GKDY, i, 2)) = Nothing Then
                MsgBox("工况 " & i & " 单元编号错误！", , "桥梁荷载试验分析系统——BLT")
                Exit Function
            End If
            JTST(i, 2) = CInt(GetText(GKDY, i, 2))
            If (GetText(GKDY, i, 3)) = Nothing Then
                MsgBox("工况 " & i & " 单元端号错误！", , "桥梁荷载试验分析系统——BLT")
                Exit Function
            End If
            JTST(i, 3) = CInt(GetText(GKDY, i, 3))
            If (GETCSNR(GetText(GKDY, i, 4), CStr(i)) = -1) Then
                MsgBox("工况 " & i & " 测试内容错误！", , "桥梁荷载试验分析系统——BLT")
                Exit Function
            End If
            JTST(i, 4) = GETCSNR(GetText(GKDY, i, 4), CStr(i))
            '---------加载方式矩阵---GK(?)-
            If (GetText(GKDY, i, 5)) = Nothing Then
                MsgBox("工况 " & i & " 加载方式错误！", , "桥梁荷载试验分析系统——BLT")
                Exit Function
            End If
            HZGKFS(i) = GetText(GKDY, i, 5)
            '-------工况描述矩阵---GK(?)----
            If (GetText(GKDY, i, 6)) = Nothing Then
                MsgBox("工况 " & i & " 工况描述错误！", , "桥梁荷载试验分析系统——BLT")
                Exit Function
            End If
            HZGKXXS(i) = GetText(GKDY, i, 6)
        Next i

        HZ.Text3.Text = Text1.Text
        is_Change_Data = False '文本内容未改变
        Enterexit = True
        MainForm.ReDraw()
        Exit Function

checked:
        ' Element or end numbers, or a count, that fail CInt end here.
        MsgBox("输入数据有误 !", , "桥梁荷载试验分析系统——BLT")
    End Function
    ''' <summary>
    ''' The snapshot covers indices 1 to HZGKZS of each array and columns 1 to 4 of JTST; index 0
    ''' and JTST column 0 are not kept.
    ''' </summary>
    Public Sub BackupGK()
        '功能:暂存GK,JTST.
        '参数:主程序变量:SYMD,QX,HZGKZS,HZGKFS(),HZGKXXS().
        '     CF_HZGKDY变量：SYMDB,QXB,HZGKZSB,ZFB(),HZGKFSB(),
        '                    HZGKXXSB(),JTSTB().
        'Note:BackupGK是暂存的数据,RestoreGK是还原的数据.
        Dim i, j As Integer
        On Error GoTo checked
        SYMDB = SYMD
        QXB = QX
        HZGKZSB = HZGKZS

        ReDim ZFB(HZGKZS), HZGKFSB(HZGKZS), HZGKXXSB(HZGKZS), JTSTB(HZGKZS, 4)
        For i = 1 To HZGKZSB
            HZGKFSB(i) = HZGKFS(i)
            HZGKXXSB(i) = HZGKXXS(i)
            ZFB(i) = ZF(i)
            For j = 1 To 4
                JTSTB(i, j) = JTST(i, j)
            Next j
        Next i
        Exit Sub
checked:
        MsgBox("输入数据有误 !", , "桥梁荷载试验分析系统——BLT")
    End Sub
    ''' <summary>
    ''' The globals are recreated at the saved count and filled from index 1, so JTST column 0 comes
    ''' back as 0; ZF, SYMD and QX pass through CInt.
    ''' </summary>
    Public Sub RestoreGK()
        '功能:还原GK,JTST.
        '参数CF_HZGKDY变量：SYMDB,QXB,HZGKZSB,ZFB(),HZGKFSB(),
        '                    HZGKXXSB(),JTSTB().
        '     主程序变量:SYMD,QX,HZGKZS,HZGKFS(),HZGKXXS().
        'Note:BackupGK是暂存的数据,RestoreGK是还原的数据.
        Dim i, j As Integer
        On Error GoTo checked
        SYMD = CInt(SYMDB)
        QX = CInt(QXB)
        HZGKZS = HZGKZSB
        ReDim ZF(HZGKZS), HZGKFS(HZGKZS), HZGKXXS(HZGKZS), JTST(HZGKZS, 4)
        For i = 1 To HZGKZS
            ZF(i) = CInt(ZFB(i))
            HZGKFS(i) = HZGKFSB(i)
            HZGKXXS(i) = HZGKXXSB(i)
            For j = 1 To 4
                JTST(i, j) = JTSTB(i, j)
            Next j
        Next i
        Exit Sub
checked:
        MsgBox("输入数据有误 !", , "桥梁荷载试验分析系统——BLT")
    End Sub
    ''' <summary>
    ''' Any code other than 0 gives the 鉴定 text.
    ''' </summary>
    Private Function GETSYMD(ByVal a As Integer) As String
        '功能:已知试验目的的编号,返回试验目的的代表字符．
        '参数:
        '返回:加载试验目的的字符的编号GETSYMD．
        Select Case a
            Case 0
                GETSYMD = "桥梁验收荷载试验"
            Case Else
                GETSYMD = "桥梁鉴定荷载试验"
        End Select
    End Function

    ''' <summary>
    ''' Unknown text maps to 9, the same code as 斜拉桥. GETQX below reverses the mapping and turns any
    ''' code outside 0 to 8 into 斜拉桥.
    ''' </summary>
    Private Function RETQX(ByVal a As String) As Integer
        '功能:已知桥型的代表字符,返回桥型的编号．
        '参数:a：桥型的代表字符．
        '返回:桥型编号RETQX．
        Select Case a
            Case "简支梁桥" : RETQX = 0
            Case "连续梁桥" : RETQX = 1
            Case "悬臂梁桥" : RETQX = 2
            Case "三铰拱桥" : RETQX = 3
            Case "两铰拱桥" : RETQX = 4
            Case "无铰拱桥" : RETQX = 5
            Case "T型刚构桥" : RETQX = 6
            Case "连续刚构桥" : RETQX = 7
            Case "悬索桥" : RETQX = 8
            Case Else : RETQX = 9 '"斜拉桥"
        End Select
    End Function
    Private Function GETQX(ByVal a As Integer) As String
        '功能:已知桥型的编号,返回桥型的代表字符．
        '参数:a:桥型的编号．
        '返回:桥型代表字符H3DGetQX．
        Select Case a
            Case 0 : GETQX = "简支梁桥"
            Case 1 : GETQX = "连续梁桥"
            Case 2 : GETQX = "悬臂梁桥"
            Case 3 : GETQX = "三铰拱桥"
            Case 4 : GETQX = "两铰拱桥"
            Case 5 : GETQX = "无铰拱桥"
            Case 6 : GETQX = "T型刚构桥"
            Case 7 : GETQX = "连续刚构桥"
            Case 8 : GETQX = "悬索桥"
            Case Else : GETQX = "斜拉桥"
        End Select
    End Function
    ''' <summary>
    ''' Fills the controls from the globals. With HZGKZS = 0, the grid rows are left as they were
    ''' and Text1 shows 0. Column 0 uses FORMATI(i, 2).
    ''' </summary>
    Public Sub FormLoad()
        '功能:初始化窗体．
        '参数:窗体:Form_HZGKDY.GKDY.Cell(.."测试部位","单元编号","单元端号",
        '"测试内容","加载方式","工况描述" Text1.Text.Text2.Text)．
        '       主程序变量:HZGKZS,HZGK,HZGKFS(),HZGKXXS()．
        Dim i As Integer
        On Error GoTo checked
        ww = 304
        '试验目的
        ComboBox1.Text = GETSYMD(SYMD)
        '桥型选择
        ComboBox2.Text = GETQX(QX)
        Text1.Text = HZGKZS '工况数
        If HZGKZS > 0 Then
            GKDY.RowCount = HZGKZS
            For i = 1 To HZGKZS
                '工况编号
                SetText(GKDY, i, 0, FORMATI(i, 2))
                '测试部位
                SetText(GKDY, i, 1, RECSBW(JTST(i, 1)))
                '单元编号
                SetText(GKDY, i, 2, CStr(JTST(i, 2)))
                '单元端号
                If JTST(i, 3) < 1 Then JTST(i, 3) = 1 ''剔除工况测试端号为0的情况
                SetText(GKDY, i, 3, CStr(JTST(i, 3)))
                '测试内容
                SetText(GKDY, i, 4, RECSNR(JTST(i, 4), i))
                '加载方式
                If HZGKFS(i) Is Nothing Or HZGKFS(i) = "0" Then HZGKFS(i) = "车辆荷载" ''修改恢复读取保存之前的无效数据－－2010.3.22
                SetText(GKDY, i, 5, HZGKFS(i))
                '工况描述
                SetText(GKDY, i, 6, HZGKXXS(i))
            Next i
        End If
        Exit Sub
checked:
        MsgBox("输入数据有误！", , "桥梁荷载试验分析系统——BLT")
    End Sub


    Private Sub GkDef_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        ' When no saved layout exists for this form, 结构立面 is shown and the other three panes are
        ' closed.
        If LoadDockLayout(Me.Name.ToString) = False Then
            CType(MainForm.UltraDockManager1.ControlPanes("截面1"), Infragistics.Win.UltraWinDock.DockablePaneBase).Close()
            CType(MainForm.UltraDockManager1.ControlPanes("结构立面"), Infragistics.Win.UltraWinDock.DockablePaneBase).Show()
            CType(MainForm.UltraDockManager1.ControlPanes("结构平面"), Infragistics.Win.UltraWinDock.DockablePaneBase).Close()
            CType(MainForm.UltraDockManager1.ControlPanes("截面2"), Infragistics.Win.UltraWinDock.DockablePaneBase).Close()
        End If
        ' Splitter positions follow Button1's width and ComboBox1's height.
        SplitContainer1.SplitterDistance = Button1.Width + 6
        SplitContainer2.SplitterDistance = ComboBox1.Height + 18
        kzjmshow = True
        kzjmhao = 1
        SectWeb_YN = True
        FillYN = False
        SolidChange = False
        SolidChange = False
        FillYN = False
        CurrentKJJM = 0
        GangJinShow = 0
        CaiLiaoShow = 0
        Currentrowindex = 0
        Currentrowindex2 = 0
        HZGK = 0
        YXX_YN = False
        BZYDSHU = 0
        PictureNew = True
        PictureNewS1 = True
        PictureNewS2 = True
        PictureNewPM = True
        MainForm.ReDraw()
        ' The grid is filled from the globals first and then snapshotted, so F restores the state
        ' the form opened with until a later E save.
        Call FormLoad() '新的----------------------
        Call BackupGK()
    End Sub

    Private Sub GkDef_Deactivate(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Deactivate
        SaveDocLayout(Me.Name.ToString)
        kzjmshow = False
        ' Yes commits through Enterexit and calls SAVEBAK whatever Enterexit returned; No only
        ' clears the flag and leaves the globals as they are.
        If is_Change_Data = True Then    '文本内容被更改
            If MsgBox("是否保存当前页面修改？", MsgBoxStyle.YesNo, "桥梁荷载试验分析系统——BLT") = MsgBoxResult.Yes Then
                Call Enterexit() ''2009-3-23
                SAVEBAK()
            Else
                is_Change_Data = False
            End If
        End If
    End Sub

    Public Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
    End Sub

    Private Sub GKDY_CellClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles GKDY.CellClick
        '功能:跟踪当前行
        'vb.net的datagridview被单击事件
        On Error Resume Next
        Currentrowindex = Me.GKDY.CurrentRow.Index
        If e.RowIndex > -1 Then
            kzjmhao = GKDY.CurrentRow.Index + 1
            MainForm.ReDraw()
        End If
    End Sub

    Private Sub GKDY_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles GKDY.KeyUp
        '利用"单元编号"列和"单元端号"列的keyup事件显示截面-2008.6.30
        Dim nr As Integer  '判断变量
        ''nr判断上下键后，所指示行是否发生变化来确定剖面图形是否更新
        If e.KeyCode = Keys.Down Or e.KeyCode = Keys.Up Then
            nr = GKDY.CurrentRow.Index
            ' Redraw only when the row differs from the last one seen, then remember it; a
            ' negative index is stored as 0.
            If col <> nr Then
                kzjmhao = nr + 1
                MainForm.ReDraw()
                col = nr
                If col < 0 Then col = 0
            End If
        End If
        If e.KeyCode = Keys.Right Or e.KeyCode = Keys.Left Then
            col1 = GKDY.CurrentCell.ColumnIndex
        End If
    End Sub

    Private Sub GkDef_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        MyBase.Dispose(Me.Disposing)
    End Sub

    Private Sub GkDef_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.F1 Then HotKey(Keys.F1) ''添加的帮助
        ' = binds tighter than And, so this joins two Booleans: the Control modifier and the key
        ' being Insert. The same holds for Delete below.
        If e.Control And e.KeyCode = Keys.Insert Then
            is_Change_Data = True
            HotKey(Keys.I)
        End If
        If e.Control And e.KeyCode = Keys.Delete Then
            is_Change_Data = True
            HotKey(Keys.D)
        End If
    End Sub

    Private Sub ComboBox2_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox2.SelectedIndexChanged
        ' QX takes the list index directly, so it agrees with RETQX only when the items are listed
        ' in RETQX's order; -1 (no selection) leaves QX unchanged.
        If ComboBox2.SelectedIndex > -1 Then
            QX = ComboBox2.SelectedIndex
        End If
    End Sub

    '新的函数
    Private Sub Del_One_DOU(ByRef a() As Single, ByVal b As Integer)
        Dim nsize, i As Integer
        nsize = UBound(a)
        Dim temp(nsize) As Single
        For i = 1 To nsize
            temp(i) = a(i)
        Next i
        If b <= nsize Then
            ReDim a(nsize - 1)
            For i = 1 To b - 1
                a(i) = temp(i)
            Next i
            For i = b To nsize - 1
                a(i) = temp(i + 1)
            Next i
        End If
    End Sub

    ''' <summary>
    ''' Same removal as Del_One_DOU, for String elements; index 0 comes back as Nothing.
    ''' </summary>
    Private Sub Del_One_STR(ByRef a() As String, ByVal b As Integer)
        Dim nsize, i As Integer
        nsize = UBound(a)
        Dim temp(nsize) As String
        For i = 1 To nsize
            temp(i) = a(i)
        Next i
        If b <= nsize Then
            ReDim a(nsize - 1)
            For i = 1 To b - 1
                a(i) = temp(i)
            Next i
            For i = b To nsize - 1
                a(i) = temp(i + 1)
            Next i
        End If
    End Sub

    ''' <summary>
    ''' Same removal as Del_One_DOU, for Integer elements.
    ''' </summary>
    Private Sub Del_One_INT(ByRef a() As Integer, ByVal b As Integer)
        Dim nsize, i As Integer
        nsize = UBound(a)
        Dim temp(nsize) As Integer
        For i = 1 To nsize
            temp(i) = a(i)
        Next i
        If b <= nsize Then
            ReDim a(nsize - 1)
            For i = 1 To b - 1
                a(i) = temp(i)
            Next i
            For i = b To nsize - 1
                a(i) = temp(i + 1)
            Next i
        End If
    End Sub

    ''' <summary>
    ''' Opens an empty slot at b by shifting b and later elements up one place, so the new a(b)
    ''' holds the default. Example: 10, 20, 30 with b = 2 give 10, 0, 20, 30. A b above the upper
    ''' bound, even one just past the end, leaves the array unchanged.
    ''' </summary>
    Private Sub Addsz_One_DOU(ByRef a() As Single, ByVal b As Integer)
        Dim nsize, i As Integer
        nsize = UBound(a)
        Dim temp(nsize) As Single
        For i = 1 To nsize
            temp(i) = a(i)
        Next i
        If b <= nsize Then
            ReDim a(nsize + 1)
            For i = 1 To b - 1
                a(i) = temp(i)
            Next i
            '注意不是i + 1
            For i = b + 1 To nsize + 1
                a(i) = temp(i - 1)
            Next i
        End If
    End Sub

    ''' <summary>
    ''' Same insertion as Addsz_One_DOU, for String elements; the new slot holds Nothing.
    ''' </summary>
    Private Sub Addsz_One_STR(ByRef a() As String, ByVal b As Integer)
        Dim nsize, i As Integer
        nsize = UBound(a)
        Dim temp(nsize) As String
        For i = 1 To nsize
            temp(i) = a(i)
        Next i
        If b <= nsize Then
            ReDim a(nsize + 1)
            For i = 1 To b - 1
                a(i) = temp(i)
            Next i
            '注意不是i + 1
            For i = b + 1 To nsize + 1
                a(i) = temp(i - 1)
            Next i
        End If
    End Sub

    ''' <summary>
    ''' Same insertion as Addsz_One_DOU, for Integer elements.
    ''' </summary>
    Private Sub Addsz_One_INT(ByRef a() As Integer, ByVal b As Integer)
        Dim nsize, i As Integer
        nsize = UBound(a)
        Dim temp(nsize) As Integer
        For i = 1 To nsize
            temp(i) = a(i)
        Next i
        If b <= nsize Then
            ReDim a(nsize + 1)
            For i = 1 To b - 1
                a(i) = temp(i)
            Next i
            '注意不是i + 1
            For i = b + 1 To nsize + 1
                a(i) = temp(i - 1)
            Next i
        End If
    End Sub

    ''' <summary>
    ''' Inserts along the first dimension: rows b and later move down one, the new row b holds
    ''' zeros, and row 0 and column 0 come back as defaults. A b above the first upper bound changes
    ''' nothing.
    ''' </summary>
    Private Sub Addsz_Two_INT(ByRef a(,) As Integer, ByVal b As Integer)
        Dim nsize1, nsize2, i, j As Integer
        nsize1 = UBound(a, 1)
        nsize2 = UBound(a, 2)
        Dim temp(nsize1, nsize2) As Integer
        If b <= nsize1 Then
            For i = 1 To nsize1
                For j = 1 To nsize2
                    temp(i, j) = a(i, j)
                Next j
            Next i
            ReDim a(nsize1 + 1, nsize2)
            For i = 1 To b - 1
                For j = 1 To nsize2
                    a(i, j) = temp(i, j)
                Next j
            Next i
            For i = b + 1 To nsize1 + 1
                For j = 1 To nsize2
                    a(i, j) = temp(i - 1, j)
                Next j
            Next i
        End If
    End Sub

    ''' <summary>
    ''' Deletes row b along the first dimension, moving later rows up one; a b above the first upper
    ''' bound changes nothing.
    ''' </summary>
    Private Sub Del_Two_INT(ByRef a(,) As Integer, ByVal b As Integer)
        Dim nsize1, nsize2, i, j As Integer
        nsize1 = UBound(a, 1)
        nsize2 = UBound(a, 2)
        Dim tem(nsize1, nsize2) As Integer
        If b <= nsize1 Then
            For i = 1 To nsize1
                For j = 1 To nsize2
                    tem(i, j) = a(i, j)
                Next j
            Next i
            ReDim a(nsize1 - 1, nsize2)
            For i = 1 To b - 1
                For j = 1 To nsize2
                    a(i, j) = tem(i, j)
                Next j
            Next i
            For i = b To nsize1 - 1
                For j = 1 To nsize2
                    a(i, j) = tem(i + 1, j)
                Next j
            Next i
        End If
    End Sub
    ''' <summary>
    ''' Same row deletion as Del_Two_INT, for String elements.
    ''' </summary>
    Private Sub Del_Two_STR(ByRef a(,) As String, ByVal b As Integer)
        Dim nsize1, nsize2, i, j As Integer
        nsize1 = UBound(a, 1)
        nsize2 = UBound(a, 2)
        Dim tem(nsize1, nsize2) As String
        If b <= nsize1 Then
            For i = 1 To nsize1
                For j = 1 To nsize2
                    tem(i, j) = a(i, j)
                Next j
            Next i
            ReDim a(nsize1 - 1, nsize2)
            For i = 1 To b - 1
                For j = 1 To nsize2
                    a(i, j) = tem(i, j)
                Next j
            Next i
            For i = b To nsize1 - 1
                For j = 1 To nsize2
                    a(i, j) = tem(i + 1, j)
                Next j
            Next i
        End If
    End Sub

    ''' <summary>
    ''' Same row deletion as Del_Two_INT, for Single elements.
    ''' </summary>
    Private Sub Del_Two_DOU(ByRef a(,) As Single, ByVal b As Integer)
        Dim nsize1, nsize2, i, j As Integer
        nsize1 = UBound(a, 1)
        nsize2 = UBound(a, 2)
        Dim tem(nsize1, nsize2) As Single
        If b <= nsize1 Then
            For i = 1 To nsize1
                For j = 1 To nsize2
                    tem(i, j) = a(i, j)
                Next j
            Next i
            ReDim a(nsize1 - 1, nsize2)
            For i = 1 To b - 1
                For j = 1 To nsize2
                    a(i, j) = tem(i, j)
                Next j
            Next i
            For i = b To nsize1 - 1
                For j = 1 To nsize2
                    a(i, j) = tem(i + 1, j)
                Next j
            Next i
        End If
    End Sub

    ''' <summary>
    ''' Same row insertion as Addsz_Two_INT, for String elements.
    ''' </summary>
    Private Sub Addsz_Two_STR(ByRef a(,) As String, ByVal b As Integer)
        Dim nsize1, nsize2, i, j As Integer
        nsize1 = UBound(a, 1)
        nsize2 = UBound(a, 2)
        Dim temp(nsize1, nsize2) As String
        If b <= nsize1 Then
            For i = 1 To nsize1
                For j = 1 To nsize2
                    temp(i, j) = a(i, j)
                Next j
            Next i
            ReDim a(nsize1 + 1, nsize2)
            For i = 1 To b - 1
                For j = 1 To nsize2
                    a(i, j) = temp(i, j)
                Next j
            Next i
            For i = b + 1 To nsize1 + 1
                For j = 1 To nsize2
                    a(i, j) = temp(i - 1, j)
                Next j
            Next i
        End If
    End Sub

    ''' <summary>
    ''' Same row insertion as Addsz_Two_INT, for Single elements.
    ''' </summary>
    Private Sub Addsz_Two_DOU(ByRef a(,) As Single, ByVal b As Integer)
        Dim nsize1, nsize2, i, j As Integer
        nsize1 = UBound(a, 1)
        nsize2 = UBound(a, 2)
        Dim temp(nsize1, nsize2) As Single
        If b <= nsize1 Then
            For i = 1 To nsize1
                For j = 1 To nsize2
                    temp(i, j) = a(i, j)
                Next j
            Next i
            ReDim a(nsize1 + 1, nsize2)
            For i = 1 To b - 1
                For j = 1 To nsize2
                    a(i, j) = temp(i, j)
                Next j
            Next i
            For i = b + 1 To nsize1 + 1
                For j = 1 To nsize2
                    a(i, j) = temp(i - 1, j)
                Next j
            Next i
        End If
    End Sub

    ''' <summary>
    ''' Deletes along the third dimension: for each (i, j) from 1, entries after b move down one,
    ''' and the third upper bound drops by 1. A b above that bound changes nothing.
    ''' </summary>
    Private Sub Del_Thr_DOU(ByRef a(,,) As Single, ByVal b As Integer)
        Dim nsize1, nsize2, nsize3, i, j, k As Integer
        nsize1 = UBound(a, 1)
        nsize2 = UBound(a, 2)
        nsize3 = UBound(a, 3)
        Dim tem(nsize1, nsize2, nsize3) As Single
        If b <= nsize3 Then
            For i = 1 To nsize1
                For j = 1 To nsize2
                    For k = 1 To nsize3
                        tem(i, j, k) = a(i, j, k)
                    Next k
                Next j
            Next i
            ReDim a(nsize1, nsize2, nsize3 - 1)
            For i = 1 To nsize1
                For j = 1 To nsize2
                    For k = 1 To b - 1
                        a(i, j, k) = tem(i, j, k)
                    Next k
                    For k = b To nsize3 - 1
                        a(i, j, k) = tem(i, j, k + 1)
                    Next k
                Next j
            Next i
        End If
    End Sub

    ''' <summary>
    ''' Same third-dimension deletion as Del_Thr_DOU, for Integer elements.
    ''' </summary>
    Private Sub Del_Thr_INT(ByRef a(,,) As Integer, ByVal b As Integer)
        Dim nsize1, nsize2, nsize3, i, j, k As Integer
        nsize1 = UBound(a, 1)
        nsize2 = UBound(a, 2)
        nsize3 = UBound(a, 3)
        Dim tem(nsize1, nsize2, nsize3) As Integer
        If b <= nsize3 Then
            For i = 1 To nsize1
                For j = 1 To nsize2
                    For k = 1 To nsize3
                        tem(i, j, k) = a(i, j, k)
                    Next k
                Next j
            Next i
            ReDim a(nsize1, nsize2, nsize3 - 1)
            For i = 1 To nsize1
                For j = 1 To nsize2
                    For k = 1 To b - 1
                        a(i, j, k) = tem(i, j, k)
                    Next k
                    For k = b To nsize3 - 1
                        a(i, j, k) = tem(i, j, k + 1)
                    Next k
                Next j
            Next i
        End If
    End Sub


    ''' <summary>
    ''' Inserts along the third dimension: for each (i, j) from 1, entries from b on move up one,
    ''' leaving a zero at b. A b above the third upper bound changes nothing.
    ''' </summary>
    Private Sub Addsz_Thr_INT(ByRef a(,,) As Integer, ByVal b As Integer)
        Dim nsize1, nsize2, nsize3, i, j, k As Integer
        nsize1 = UBound(a, 1)
        nsize2 = UBound(a, 2)
        nsize3 = UBound(a, 3)
        Dim tt(nsize1, nsize2, nsize3) As Integer
        If b <= nsize3 Then
            For i = 1 To nsize1
                For j = 1 To nsize2
                    For k = 1 To nsize3
                        tt(i, j, k) = a(i, j, k)
                    Next k
                Next j
            Next i
            ReDim a(nsize1, nsize2, nsize3 + 1)
            For i = 1 To nsize1
                For j = 1 To nsize2
                    For k = 1 To b - 1
                        a(i, j, k) = tt(i, j, k)
                    Next k
                    For k = b + 1 To nsize3 + 1
                        a(i, j, k) = tt(i, j, k - 1)
                    Next k
                Next j
            Next i
        End If
    End Sub

    ''' <summary>
    ''' Same third-dimension insertion as Addsz_Thr_INT, for Single elements.
    ''' </summary>
    Private Sub Addsz_Thr_DOU(ByRef a(,,) As Single, ByVal b As Integer)
        Dim nsize1, nsize2, nsize3, i, j, k As Integer
        nsize1 = UBound(a, 1)
        nsize2 = UBound(a, 2)
        nsize3 = UBound(a, 3)
        Dim tt(nsize1, nsize2, nsize3) As Single
        If b <= nsize3 Then
            For i = 1 To nsize1
                For j = 1 To nsize2
                    For k = 1 To nsize3
                        tt(i, j, k) = a(i, j, k)
                    Next k
                Next j
            Next i
            ReDim a(nsize1, nsize2, nsize3 + 1)
            For i = 1 To nsize1
                For j = 1 To nsize2
                    For k = 1 To b - 1
                        a(i, j, k) = tt(i, j, k)
                    Next k
                    For k = b + 1 To nsize3 + 1
                        a(i, j, k) = tt(i, j, k - 1)
                    Next k
                Next j
            Next i
        End If
    End Sub

    Private Sub AddGk()
        ' Each per-case array is shifted at the same position CuGK. The helpers shift the only
        ' index of one-dimensional arrays, the first index of two-dimensional ones and the third
        ' of three-dimensional ones.
        Addsz_Thr_DOU(JBHZXXD, CuGK)
        Addsz_Two_INT(JZZLXXI, CuGK)
        Addsz_Thr_DOU(JZZLXXD, CuGK)
        Addsz_Thr_INT(QCHZXXI, CuGK)
        Addsz_Thr_DOU(QCHZXXD, CuGK)
        Addsz_Two_DOU(HHZXL, CuGK)
        Addsz_Two_DOU(SJHZZ, CuGK)
        Addsz_Two_STR(SJHZZR, CuGK)
        Addsz_One_INT(QCLS, CuGK)
        Addsz_One_INT(JZZLS, CuGK)
        Addsz_One_INT(QCHZS, CuGK)
        Addsz_One_INT(JBHZZS, CuGK)
        Addsz_One_DOU(SYHZ, CuGK)
        Addsz_One_DOU(XLBZ, CuGK)
        Addsz_One_DOU(XLBZ1, CuGK)
    End Sub
    Private Sub DelGK()
        ' Mirror of AddGk: the entry at CuGK is removed from each array, and an array whose bound
        ' is below CuGK is left unchanged.
        Del_Thr_DOU(JBHZXXD, CuGK)
        Del_Two_INT(JZZLXXI, CuGK)
        Del_Thr_DOU(JZZLXXD, CuGK)
        Del_Thr_INT(QCHZXXI, CuGK)
        Del_Thr_DOU(QCHZXXD, CuGK)
        Del_Two_DOU(HHZXL, CuGK)
        Del_Two_DOU(SJHZZ, CuGK)
        Del_Two_STR(SJHZZR, CuGK)
        Del_One_INT(QCLS, CuGK)
        Del_One_INT(JZZLS, CuGK)
        Del_One_INT(QCHZS, CuGK)
        Del_One_INT(JBHZZS, CuGK)
        Del_One_DOU(SYHZ, CuGK)
        Del_One_DOU(XLBZ, CuGK)
        Del_One_DOU(XLBZ1, CuGK)
    End Sub

    Private Sub Insert_Btn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Insert_Btn.Click
        HotKey(Keys.I)
    End Sub

    Private Sub Del_Btn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Del_Btn.Click
        HotKey(Keys.D)
    End Sub

End Class
