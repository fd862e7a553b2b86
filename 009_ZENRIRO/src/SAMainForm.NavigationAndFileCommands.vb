' Handles the keys, tree commands, file output and preview rebuilds of the bridge modelling form,
' plus a few grid and tab events. Ctrl+R refits the preview pictures to the extent kept in slot
' Drawpicture.Picture_No of XminA, YminA, XmaxA and YmaxA. Each preview button saves its tab, runs
' CopySbaJiemianToAst, builds the structure, writes it to Quanqiao.SBA in the startup folder,
' reloads it through filename and Open_filename, repaints, restores the sections with
' CopyAstJiemianToSba and deletes the file. CreateSbaFile keeps the same build order but writes to
' a chosen path. SaveAstFile and ReadAstFile put saveerr3 after the main data, so the two must
' keep that layout in step.
Imports Bridge3DShow.SitesDraw3D
Imports PRIDELIO
Imports GeometryPWB.DrawModel3D
Imports System.Math
Partial Public Class SAMainForm
    Inherits System.Windows.Forms.Form

    Private Sub TabControl1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TabControl1.KeyDown
        ' From here on a failing step is skipped and the handler goes on with the next line.
        On Error Resume Next
        ' The modifiers form a bit mask: Shift 1, Ctrl 2, Alt 4. For example, Ctrl+Shift gives 1 +
        ' 2 = 3 in Drawpicture.key_code.
        Dim i = If(e.Shift = True, 1, 0)
        Dim j = If(e.Alt = True, 4, 0)
        Dim k = If(e.Control = True, 2, 0)
        Drawpicture.key_code = i + j + k
        '功能健
        If e.KeyCode = Keys.F1 Then
            HotKey(Keys.F1)
        End If
        ' Comparison binds tighter than And, so this reads as Control held And (KeyCode = R).
        If e.Control And e.KeyCode = Keys.R Then

            ' Each picture number has its own extent slot: 0 is filled by SRSIZE, 1 and 2 by
            ' SectSize from two separate section sets, and 3 by PMSIZE.
            If Drawpicture.Picture_No = 0 Then
                ' Focus() asks for input focus and returns whether it was given. Each picture
                ' whose call returns True is fitted to the extent and repainted.
                If TDpic1.Focus = True Then
                    SRSIZE(XminA(0), YminA(0), XmaxA(0), YmaxA(0))
                    AdjustSIZE(TDpic1, XminA(0), YminA(0), XmaxA(0), YmaxA(0))
                    TDpic1.Invalidate()
                End If
                If JJLpic1.Focus = True Then
                    SRSIZE(XminA(0), YminA(0), XmaxA(0), YmaxA(0))
                    AdjustSIZE(JJLpic1, XminA(0), YminA(0), XmaxA(0), YmaxA(0))
                    JJLpic1.Invalidate()
                End If
                If ZLDGpic1.Focus = True Then
                    SRSIZE(XminA(0), YminA(0), XmaxA(0), YmaxA(0))
                    AdjustSIZE(ZLDGpic1, XminA(0), YminA(0), XmaxA(0), YmaxA(0))
                    ZLDGpic1.Invalidate()
                End If
            End If
            If Drawpicture.Picture_No = 1 Then
                If TDpic1.Focus = True Then
                    SectSize(XIANSHU, JiemianTX, XminA(1), YminA(1), XmaxA(1), YmaxA(1))
                    AdjustSIZE(TDpic1, XminA(1), YminA(1), XmaxA(1), YmaxA(1))
                    TDpic1.Invalidate()
                End If
                If JJLpic1.Focus = True Then
                    SectSize(XIANSHU, JiemianTX, XminA(1), YminA(1), XmaxA(1), YmaxA(1))
                    AdjustSIZE(JJLpic1, XminA(1), YminA(1), XmaxA(1), YmaxA(1))
                    JJLpic1.Invalidate()
                End If
                If ZLDGpic1.Focus = True Then
                    SectSize(XIANSHU, JiemianTX, XminA(1), YminA(1), XmaxA(1), YmaxA(1))
                    AdjustSIZE(ZLDGpic1, XminA(1), YminA(1), XmaxA(1), YmaxA(1))
                    ZLDGpic1.Invalidate()
                End If
            End If
            If Drawpicture.Picture_No = 2 Then
                If TDpic1.Focus = True Then
                    SectSize(XIANSHU2, JiemianTX2, XminA(2), YminA(2), XmaxA(2), YmaxA(2))
                    AdjustSIZE(TDpic1, XminA(2), YminA(2), XmaxA(2), YmaxA(2))
                    TDpic1.Invalidate()
                End If
                If JJLpic1.Focus = True Then
                    SectSize(XIANSHU2, JiemianTX2, XminA(2), YminA(2), XmaxA(2), YmaxA(2))
                    AdjustSIZE(JJLpic1, XminA(2), YminA(2), XmaxA(2), YmaxA(2))
                    JJLpic1.Invalidate()
                End If
                If ZLDGpic1.Focus = True Then
                    SectSize(XIANSHU2, JiemianTX2, XminA(2), YminA(2), XmaxA(2), YmaxA(2))
                    AdjustSIZE(ZLDGpic1, XminA(2), YminA(2), XmaxA(2), YmaxA(2))
                    ZLDGpic1.Invalidate()
                End If
            End If

            If Drawpicture.Picture_No = 3 Then

                ' The plan extent is computed once here, before the focus checks, because all
                ' three pictures share the same values.
                PMSIZE(XminA(3), YminA(3), XmaxA(3), YmaxA(3))
                If TDpic1.Focus = True Then

                    AdjustSIZE(TDpic1, XminA(3), YminA(3), XmaxA(3), YmaxA(3))
                    TDpic1.Invalidate()
                End If
                If JJLpic1.Focus = True Then
                    AdjustSIZE(JJLpic1, XminA(3), YminA(3), XmaxA(3), YmaxA(3))
                    JJLpic1.Invalidate()
                End If
                If ZLDGpic1.Focus = True Then
                    AdjustSIZE(ZLDGpic1, XminA(3), YminA(3), XmaxA(3), YmaxA(3))
                    ZLDGpic1.Invalidate()
                End If
            End If
            ' The mask is cleared after the refit, so the Ctrl state set at the top is not left
            ' behind.
            Drawpicture.key_code = 0
        End If

    End Sub

    ''' <summary>
    ''' Rebuilds the same Shift 1, Ctrl 2, Alt 4 mask from the modifiers still held when a key is
    ''' released. Releasing every modifier leaves 0.
    ''' </summary>
    Private Sub TabControl1_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TabControl1.KeyUp
        Dim i As Integer, j As Integer, k As Integer
        If e.Shift = True Then
            i = 1
        Else
            i = 0
        End If
        If e.Alt = True Then
            j = 4
        Else
            j = 0
        End If
        If e.Control = True Then
            k = 2
        Else
            k = 0
        End If
        Drawpicture.key_code = i + j + k
    End Sub

    Private Sub TreeView1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles TreeView1.Click
        ' Clearing the selection leaves no node highlighted after a click. NodeMouseClick still
        ' receives the node that was pressed.
        Me.TreeView1.SelectedNode = Nothing
    End Sub

    ''' <summary>
    ''' The commands of the tree: the two dialogs, the four layout tabs (each once the step before
    ''' it is saved, as the b_* flags record), the .SBA model file and the .ast project file.
    ''' </summary>
    Private Sub TreeView1_NodeMouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeNodeMouseClickEventArgs) Handles TreeView1.NodeMouseClick
        Dim dlg As FileDialog
        Select Case e.Node.Name
            Case "pingzongxuxian"
                Dim frm As New qiaomianquxian
                frm.ShowDialog()
            Case "jiemianbianji"
                Dim frm As New Jiemian
                frm.ShowDialog()
            Case "nZongtibuzhixinxi"
                ShowLayoutTab(tpgZT, True)
            Case "nTadunbuzhixinxi"
                ShowLayoutTab(tpgTD, b_tadunbuzhi)
            Case "nJiajingliangbuzhixinxi"
                ShowLayoutTab(tpgJJL, b_jiajingliang)
            Case "nZhulandiaoganxinxi"
                ShowLayoutTab(tpgZLDG, b_zhulandiaogan)
            Case "nShengcheng", "nRead", "nSave"
                ' The SBA model can only be written once the cable and hanger layout is saved,
                ' which b_saveStrucInfo records.
                If e.Node.Name = "nShengcheng" And Not b_saveStrucInfo Then MsgBox("请先保存主缆吊杆布置信息", , TileName) : Exit Sub
                ' Only the read command opens a file. The model and the project save both ask for
                ' a target path.
                If e.Node.Name = "nRead" Then dlg = New OpenFileDialog Else dlg = New SaveFileDialog
                dlg.Filter = If(e.Node.Name = "nShengcheng", "SBA文件(*.SBA)|*.SBA", "AST文件(*.ast)|*.ast")
                If dlg.ShowDialog() <> Windows.Forms.DialogResult.OK Then Exit Sub
                ' The success message appears only when CreateSbaFile reports that it built and
                ' wrote the model.
                If e.Node.Name = "nShengcheng" AndAlso CreateSbaFile(dlg.FileName) Then MsgBox("数据成功保存在" & dlg.FileName, , TileName)
                If e.Node.Name = "nRead" AndAlso Not ReadAstFile(dlg.FileName) Then MsgBox(dlg.FileName & "不是建模助手数据文件", , TileName)
                ' SaveAstFile returns nothing, so the success message follows every save.
                If e.Node.Name = "nSave" Then SaveAstFile(dlg.FileName) : MsgBox("数据成功保存在" & dlg.FileName, , TileName)
        End Select
    End Sub

    Private Sub ShowLayoutTab(ByVal tpg As TabPage, ByVal ready As Boolean)
        If Not ready Then MsgBox("请先保存上一步的布置信息", , TileName) : Exit Sub
        ' A page that was removed from the tab control is added back. The Contains check keeps it
        ' from being added twice.
        If Not TabControl1.TabPages.Contains(tpg) Then TabControl1.TabPages.Add(tpg)
        TabControl1.SelectedTab = tpg
    End Sub

    ''' <summary>
    ''' Builds the whole bridge from the saved tabs, as the previews do, and writes it as an SBNA
    ''' model file. The sections are put back afterwards.
    ''' </summary>
    Friend Function CreateSbaFile(ByVal path As String) As Boolean
        ' The function value starts as False, so a failed section analysis returns False and no
        ' file is written.
        Dim fnumber As Integer
        Call CopySbaJiemianToAst()
        ' saveerr3, set when the cable and hanger tab was saved, chooses the full structure
        ' builder. Otherwise only the beam structure is built.
        If AnalyticalSection() Then CreateSbaFile = If(saveerr3, CreateTotalSBAinfo(), CreateTotalLiangSBAInfo())
        If CreateSbaFile Then
            fnumber = FreeFile()
            ' Output mode creates the file or overwrites an existing one.
            FileOpen(fnumber, path, OpenMode.Output, OpenAccess.Write)
            Call WRITEDATAFILE2010(fnumber)
            FileClose(fnumber)
        End If
        ' The sections are converted back whether or not the build succeeded, so a failed build
        ' does not leave them converted.
        Call CopyAstJiemianToSba()
    End Function

    Friend Sub SaveAstFile(ByVal path As String)
        Dim fnumber As Integer = FreeFile()
        FileOpen(fnumber, path, OpenMode.Output, OpenAccess.Write)
        WriteAstData(fnumber)
        ' The flag goes after the main data. ReadAstFile reads it from the same place.
        WriteLine(fnumber, saveerr3)
        FileClose(fnumber)
    End Sub

    ''' <summary>
    ''' Reads a project file and fills the tabs from it; False when the file is of another kind.
    ''' </summary>
    Friend Function ReadAstFile(ByVal path As String) As Boolean
        Dim fnumber As Integer = FreeFile()
        FileOpen(fnumber, path, OpenMode.Input)
        ReadAstFile = ReadAstData(fnumber)
        ' The flag is read only when the main data was accepted, matching where SaveAstFile wrote
        ' it.
        If ReadAstFile Then Input(fnumber, saveerr3)
        FileClose(fnumber)
        If Not ReadAstFile Then Exit Function
        ' arrRecordTa is resized to taCount + 1 entries, keeping what it held, before AstFormLoad
        ' fills the form from the loaded data.
        ReDim Preserve arrRecordTa(0 To taCount)
        Call AstFormLoad()
    End Function

    Private Sub ZLDGrbtnlwu_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ZLDGrbtnlwu.CheckedChanged

    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Dim fnumber As Integer

        ' saveTadun sets saveerr. Nothing is built or drawn unless the tower layout was saved.
        Call saveTadun()
        If Not saveerr Then Exit Sub


        Call CopySbaJiemianToAst()
        ''分析断面截面信息
        If Not AnalyticalSection() Then Exit Sub
        '创建结构总信息
        If saveerr3 Then
            If Not CreateTotalSBAinfo() Then
                Exit Sub
            End If
        Else
            If Not CreateTotalLiangSBAInfo() Then
                Exit Sub
            End If
            ' In the beam-only branch, JED = 1 stops after the build, before any file is written
            ' or drawn.
            If JED = 1 Then Exit Sub

        End If
        fnumber = FreeFile()
        FileOpen(fnumber, Application.StartupPath & "\Quanqiao.SBA", OpenMode.Output, OpenAccess.Write)
        Call WRITEDATAFILE2010(fnumber)
        ' FileClose takes a list of file numbers, so the single number is passed in a one-element
        ' array.
        Dim intFName(0) As Integer
        intFName(0) = fnumber
        FileClose(intFName)
        ' Open_filename reads the model back through the shared filename value, which is why the
        ' path is stored first.
        filename = Application.StartupPath & "\Quanqiao.SBA"
        Call Open_filename()
        ' These two flags make the next paint of TDpic1 draw the reloaded model as a new plan
        ' preview.
        yulanflag = True
        PictureNewPM = True
        TDpic1.Invalidate()
        Call CopyAstJiemianToSba()
        ' The model file only lives long enough to be reloaded, and is deleted once the preview is
        ' set up.
        System.IO.File.Delete(Application.StartupPath & "\Quanqiao.SBA")

    End Sub

    Private Sub jjlbtnpm_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles jjlbtnpm.Click
        Dim fnumber As Integer, Js0 As Integer


        Call saveJJLInfo()
        ' saveJJLInfo sets saveerr2. The preview is rebuilt only after the girder layout has been
        ' saved.
        If Not saveerr2 Then Exit Sub
        ' Convert.ToInt32 throws on span-count text that is not a whole number, before any build
        ' starts.
        Js0 = Convert.ToInt32(JJLcbKuashu.Text)
        Call CopySbaJiemianToAst()
        ''分析断面截面信息
        If Not AnalyticalSection() Then Exit Sub
        '创建结构总信息
        If saveerr3 Then
            If Not CreateTotalSBAinfo() Then
                Exit Sub
            End If
        Else
            If Not CreateTotalLiangSBAInfo() Then
                Exit Sub
            End If

        End If
        fnumber = FreeFile()
        FileOpen(fnumber, Application.StartupPath & "\Quanqiao.SBA", OpenMode.Output, OpenAccess.Write)
        Call WRITEDATAFILE2010(fnumber)
        Dim intFName(0) As Integer
        intFName(0) = fnumber
        FileClose(intFName)
        filename = Application.StartupPath & "\Quanqiao.SBA"
        Call Open_filename()
        yulanflag = True
        PictureNewPM = True
        JJLpic1.Invalidate()
        Call CopyAstJiemianToSba()
        System.IO.File.Delete(Application.StartupPath & "\Quanqiao.SBA")
    End Sub

    Private Sub Button5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button5.Click
        Dim fnumber As Integer

        Call saveZLDG()

        ' saveZLDG sets saveerr3, so past this point the full builder is always the one used.
        If Not saveerr3 Then Exit Sub

        Call CopySbaJiemianToAst()
        ''分析断面截面信息
        If Not AnalyticalSection() Then Exit Sub
        If Not CreateTotalSBAinfo() Then
            Exit Sub
        End If
        fnumber = FreeFile()
        FileOpen(fnumber, Application.StartupPath & "\Quanqiao.SBA", OpenMode.Output, OpenAccess.Write)
        Call WRITEDATAFILE2010(fnumber)
        Dim intFName(0) As Integer
        intFName(0) = fnumber
        FileClose(intFName)
        filename = Application.StartupPath & "\Quanqiao.SBA"
        Call Open_filename()
        yulanflag = True
        PictureNewPM = True
        ZLDGpic1.Invalidate()
        Call CopyAstJiemianToSba()
        System.IO.File.Delete(Application.StartupPath & "\Quanqiao.SBA")
    End Sub

    Private Sub TDdgv1_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TDdgv1.MouseDown
        ' ww records which grid was pressed last: 1 for ZTdgv1, 2 for TDdgv1, 3 for JJLdgv1.
        ww = 2
    End Sub

    Private Sub ZTdgv1_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ZTdgv1.MouseDown
        ww = 1
    End Sub

    Private Sub JJLdgv1_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles JJLdgv1.MouseDown
        ww = 3

    End Sub

    Private Sub SplitContainer2_Panel1_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles SplitContainer2.Paint

    End Sub

    Private Sub SplitContainer2_Panel2_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles SplitContainer2.Paint

    End Sub


    ''' <summary>
    ''' A DataGridView shows its own error dialog only when DataError has no handler. These empty
    ''' handlers keep that dialog from appearing.
    ''' </summary>
    Private Sub TDdgv1_DataError(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewDataErrorEventArgs) Handles TDdgv1.DataError

    End Sub

    Private Sub JJLdgv1_DataError(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewDataErrorEventArgs) Handles JJLdgv1.DataError

    End Sub

    Private Sub SplitContainer2_SplitterMoved(ByVal sender As System.Object, ByVal e As System.Windows.Forms.SplitterEventArgs) Handles SplitContainer2.SplitterMoved

    End Sub

    ''' <summary>
    ''' Parses the span text into takuachangdu, which has room for taCount + 4 spans. A segment
    ''' "n@L" adds n spans of length L, and a plain number adds one span. For example, "30,3@40,30"
    ''' yields 30, 40, 40, 40, 30, so j ends at 5.
    ''' </summary>
    Private Sub ZTdgv1_CellValidated(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles ZTdgv1.CellValidated
        ' Bad numbers, and more spans than the array holds, land at error1 with one general
        ' message.
        On Error GoTo error1
        ReDim takuachangdu(taCount + 3)
        Dim kua As String, kua1() As String
        Dim i As Integer, j As Integer, lenstr As Integer, kuatxtseg() As String
        kua = ZTtxtKuajingbuzhi.Text
        i = 0 : j = 0 : lenstr = Len(kua)
        kuatxtseg = kua.Split(","c)
        ' A repeat group may not be the first or last segment. For example, "3@40,30" is rejected
        ' here.
        If kuatxtseg(0).Contains("@") Or kuatxtseg(kuatxtseg.Length - 1).Contains("@") Then
            MsgBox("跨径布置错误!", , TileName)
            Exit Sub
        End If
        For i = 0 To kuatxtseg.Length - 1


            If kuatxtseg(i).Contains("@") Then
                kua1 = kuatxtseg(i).Split("@"c)
                ' Both parts must be positive. This check runs before the part count is checked,
                ' so "2@3@4" passes it and is then rejected by the length test.
                If Convert.ToDouble(kua1(0)) <= 0 Or Convert.ToDouble(kua1(1)) <= 0 Then
                    MsgBox("跨径布置有误!", , TileName)
                    Exit Sub
                End If
                If kua1.Length <> 2 Then
                    MsgBox("跨径布置错误!", , TileName)
                    Exit Sub
                Else
                    ' The repeat count is converted with ToInt32, so a count of 3 adds three
                    ' copies of L at positions j, j+1 and j+2.
                    For k As Integer = 0 To Convert.ToInt32(kua1(0)) - 1
                        takuachangdu(j) = Convert.ToDouble(kua1(1))
                        j += 1
                    Next
                End If
            Else
                If Convert.ToDouble(kuatxtseg(i)) <= 0 Then
                    MsgBox("跨径布置有误!", , TileName)
                    Exit Sub
                End If
                takuachangdu(j) = Convert.ToDouble(kuatxtseg(i))
                j += 1
            End If
        Next
        Exit Sub
error1:
        MsgBox("界面数据输入有误 !", , TileName)

    End Sub

    Private Sub GroupBox1_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GroupBox1.Enter

    End Sub


    Private Sub JJLcbjiemianhao_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles JJLcbjiemianhao.MouseDown
        Dim ii As Integer
        ii = JJLcbjiemianhao.SelectedIndex
        ' The list is rebuilt with section numbers 1 to JS0 on every press, and the previous index
        ' is restored afterward when it is still below JS0. An index of -1 keeps the list with no
        ' selection.
        If JS0 > 0 Then
            JJLcbjiemianhao.Items.Clear()
            For i As Integer = 1 To JS0
                JJLcbjiemianhao.Items.Add(i)
            Next
            If ii < JS0 Then JJLcbjiemianhao.SelectedIndex = ii
        Else
            MsgBox("没有截面号!", , TileName)
        End If
    End Sub

    Private Sub ZTrbtnZiMao_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ZTrbtnZiMao.CheckedChanged
        ' Choosing ZiMao locks LianGanChangTBX, and choosing DiMao unlocks it.
        LianGanChangTBX.Enabled = False
    End Sub

    Private Sub ZTrbtnDiMao_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ZTrbtnDiMao.CheckedChanged
        LianGanChangTBX.Enabled = True
    End Sub

    ''' <summary>
    ''' Copies tower Scr into tower Obj, but only when arrRecordTa marks Scr as recorded, that is,
    ''' when its entry holds Scr's own number.
    ''' </summary>
    Private Sub CopyTaDun(ByVal Scr As Integer, ByVal Obj As Integer)
        If CDbl(arrRecordTa(Scr)) = Scr Then
            Dim m As Integer = arrTa(Scr).arrJieDuan.GetUpperBound(0)
            ' Rank - 1 takes the last dimension, so n is the upper bound of the second index of
            ' the two-dimensional segment table.
            Dim n As Integer = arrTa(Scr).arrJieDuan.GetUpperBound(arrTa(Scr).arrJieDuan.Rank - 1)
            ' Obj gets a new table with Scr's bounds, filled element by element, so the two towers
            ' do not share one array.
            ReDim arrTa(Obj).arrJieDuan(m, n)
            For i As Integer = 0 To m
                For j As Integer = 0 To n
                    arrTa(Obj).arrJieDuan(i, j) = arrTa(Scr).arrJieDuan(i, j)
                Next
            Next
            arrTa(Obj).id = Obj
            arrTa(Obj).taDiBiaoGao = arrTa(Scr).taDiBiaoGao
            arrTa(Obj).suoZhongLiang = arrTa(Scr).suoZhongLiang
            arrTa(Obj).typeTaDun = arrTa(Scr).typeTaDun
            ' B and H are resized to Scr's length first, because CopyTo needs a target at least
            ' that long.
            ReDim Preserve arrTa(Obj).B(arrTa(Scr).B.Length - 1)
            arrTa(Scr).B.CopyTo(arrTa(Obj).B, 0)
            ReDim Preserve arrTa(Obj).H(arrTa(Scr).H.Length - 1)
            arrTa(Scr).H.CopyTo(arrTa(Obj).H, 0)
        Else
        End If
        ' Obj is marked as recorded in both branches, and showTadun then redraws the tower view.
        arrRecordTa(Obj) = CStr(Obj)
        Call showTadun()
    End Sub

    Private Sub ZLDGtabc_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ZLDGtabc.SelectedIndexChanged
        ' With typeDuiChen = 1, the hanger data is copied between tabs by CopyDiaoGan, and nothing
        ' happens when no tab is selected. Any other value unlocks every field on both hanger tabs
        ' for editing.
        If typeDuiChen = 1 Then
            If ZLDGtabc.SelectedTab Is Nothing Then Exit Sub
            Call CopyDiaoGan()
        Else
            ZLDGtbrb.Enabled = True
            ZLDGtbrd1.Enabled = True
            ZLDGtbrd2.Enabled = True
            ZLDGtbrh1.Enabled = True
            ZLDGtbrh2.Enabled = True
            ZLDGtbrdanyuanhuafen.Enabled = True
            ZLDGcbrzhulancailiao.Enabled = True
            ZLDGtbrzhulanbanjing.Enabled = True
            ZLDGcbrdiaogancailiao.Enabled = True
            ZLDGtbrdiaoganbanjing.Enabled = True
            ZLDGtbm2b1.Enabled = True
            ZLDGtbm2b2.Enabled = True
            ZLDGtbm2d1.Enabled = True
            ZLDGtbm2d2.Enabled = True
            ZLDGtbm2h1.Enabled = True
            ZLDGtbm2h2.Enabled = True
            ZLDGtbm2h3.Enabled = True
            ZLDGtbm2s1.Enabled = True
            ZLDGtbm2diaoganbuzhi.Enabled = True
            ZLDGcbm2zhulancailiao.Enabled = True
            ZLDGtbm2zhulanbanjing.Enabled = True
            ZLDGcbm2diaogancailiao.Enabled = True
            ZLDGtbm2diaoganbanjing.Enabled = True
            ZLDGcbm2kou.Enabled = True
            ZLDGcbm2koucailiao.Enabled = True
            ZLDGtbm2koubanjing.Enabled = True
        End If
    End Sub
End Class
