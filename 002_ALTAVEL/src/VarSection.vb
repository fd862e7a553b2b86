' Splits one element of the model, the one numbered DanYuanShow, into several shorter elements.
' Unless both ends share one section, it also builds a new cross-section at every interior
' division point. The option buttons choose how the element axis and the section values change
' between the two ends: a straight line, a power law, or curves through one or two user-edited
' intermediate sections held in lxgrdSecOne and lxgrdSecTwo, which can also be filled from a DXF
' file. OK or the E key runs DiviedElem, InitialElem, ReDefineElem, ComputeElem and UpdateElemInfo
' in that order, and each step reads fields the one before it set. Results are staged in Elem,
' tempJVS and tempSSC, and only the last step overwrites the shared tables JEOR, SXZ, JVS and SSC
' and their counters, which live outside this file. The S key runs the same chain and then builds
' a solid preview, while JMNCCAL runs a version of the power-law or straight path without the
' form, from spacings and parameters the caller passes in.
Option Explicit On
Partial Public Class VarSection
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Set to True only when F is pressed in KeyDown. KeyDown copies it to MainForm.is_Change_Data
    ''' after every key, so once F has been pressed the main form keeps seeing True for the rest of
    ''' this instance's life.
    ''' </summary>
    Dim is_Change_Data As Boolean

    ''' <summary>
    ''' Context-menu entries appended to CmsRightMenu in Load. Their captions offer to copy the
    ''' selected grid cells to the clipboard and to paste clipboard data back into them.
    ''' </summary>
    Private WithEvents CmsCopy As New ToolStripMenuItem
    Private WithEvents CmsPaste As New ToolStripMenuItem
    ''' <summary>
    ''' Stays 0 until a grid gains focus, then becomes 7 for lxgrdSecOne or 8 for lxgrdSecTwo.
    ''' CmdDXFClick refuses to run while it is 0 and uses the value to pick the grid that receives
    ''' the imported section.
    ''' </summary>
    Private intWhichGrid As Integer
    ''' <summary>
    ''' Working copy of one element row. intElemSec(1,1) and (2,1) hold JEOR columns 1 and 2; (1,2)
    ''' and (2,2) hold columns 3 and 4, the two end sections that Load compares through JVS. dblXY
    ''' rows 1 to 4 are four corner points (column 1 x, column 2 y), taken from SXZ columns 1/3,
    ''' 2/4, 5/7 and 6/8.
    ''' </summary>
    Private Structure typElem
        Dim intElemSec As Integer(,)
        Dim intElemMaterial As Integer
        Dim intWangGeShu As Integer
        Dim dblXY As Single(,)
        ''' <summary>
        ''' Arrays inside a Structure stay Nothing until they are sized, so every Elem slot must
        ''' call this before use. The bounds 0..2 and 0..4 by 0..2 leave index 0 unused, which lets
        ''' the code index from 1 as JEOR and SXZ do.
        ''' </summary>
        Public Sub Initialize()
            ReDim intElemSec(3 - 1, 3 - 1)
            ReDim dblXY(5 - 1, 3 - 1)
        End Sub
    End Structure


    Private Structure typNoLength
        Dim intNo As Integer
        Dim dblLength As Single
    End Structure
    ''' <summary>
    ''' The element being split. The new pieces occupy element numbers intVarSecElemNo to
    ''' intVarSecElemNo + intTotal - 1, and everything after them moves up.
    ''' </summary>
    Private intVarSecElemNo As Integer
    ''' <summary>
    ''' Point count of each end section, read from JVS. Load and JMNCCAL require both ends to have
    ''' this count, and every generated section gets exactly this many points.
    ''' </summary>
    Private intVarSecXianShu As Integer
    ''' <summary>
    ''' Rebuilt by InitialElem from JEOR and SXZ, made room in and renumbered by ReDefineElem, given
    ''' corner coordinates by ComputeElem or JMNCCAL, then copied back into JEOR and SXZ by
    ''' UpdateElemInfo.
    ''' </summary>
    Private Elem() As typElem
    Private dblElemNoLength() As Single
    Private intTotal As Integer
    ''' <summary>
    ''' True when the element number is at most JED. It switches ComputeElem, Show3DModel and
    ''' JMNCCAL to paths where x is a horizontal station and tops come from LiMianZuoBiao_Z, instead
    ''' of offsetting corners along the normal of a centreline.
    ''' </summary>
    Private blnBridge As Boolean
    ''' <summary>
    ''' True when both ends reference the same section. Then no sections are generated, every piece
    ''' reuses that section, and UpdateElemInfo leaves JS0, JVS and SSC untouched.
    ''' </summary>
    Private blnEqualSec As Boolean
    ''' <summary>
    ''' tempJS0 is the section count UpdateElemInfo will store in JS0. OptP records the chosen
    ''' option: 0 straight, 1 power law, 2 one intermediate grid, 3 two grids.
    ''' </summary>
    Private tempJS0 As Integer, OptP As Integer
    ''' <summary>
    ''' Staged copies of JVS and SSC made by ReDefineElem and extended with the new sections by
    ''' ComputeElem or JMNCCAL. The shared arrays are replaced only when UpdateElemInfo runs.
    ''' </summary>
    Private tempJVS() As Integer
    Private tempSSC(,) As Single
    ''' <summary>
    ''' Coordinates of division points 0 to intTotal, rounded to two decimals when stored. Both the
    ''' corner computation and the 3D preview read them.
    ''' </summary>
    Private inX() As Single, inY() As Single
    ''' <summary>
    ''' Set once DXFSECTION has extended JVS and SSC, so switching between grid options does not
    ''' extend them again. Load and JMNCCAL clear it.
    ''' </summary>
    Private MidsecDXF As Boolean
    ''' <summary>
    ''' The prompt asks whether to keep the changes, and the form closes only on Yes; No leaves it
    ''' open. The shared tables are written only in HotKey's E and S branches, so this path never
    ''' writes them.
    ''' </summary>
    Private Sub CmdCancleClick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CmdCancle.Click
        If MsgBox("是否保存当前所做的修改？", MsgBoxStyle.YesNo, "桥梁荷载试验分析系统——BLT") = MsgBoxResult.Yes Then
            Me.Close()
        End If
    End Sub
    Private Sub CmdDXFClick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CmdDXF.Click
        On Error Resume Next
        Dim J As Integer, K As Integer
        ' A grid must have had focus first, because intWhichGrid decides which grid the imported
        ' section fills.
        If intWhichGrid = 0 Then
            MsgBox("提示：请先选择要更换的参考截面参数表格！", MsgBoxStyle.OkOnly, "桥梁荷载试验分析系统——BLT")
            Exit Sub
        End If
        ReadDXF()
        DxfSign = True  '表示是读取参考截面，而不是读取一般杆件截面或者纵梁截面
        ' DxfSign and col are set before the Dxf dialog opens so the dialog can read them. The
        ' same -11 is the row-3 marker that picks the plate-thickness headers below.
        col = -11
        Dim fm As Dxf
        fm = New Dxf
        If fm.ShowDialog() = Windows.Forms.DialogResult.OK Then
            ' Text5 of the dialog holds a section number. Its JVS count must equal this element's
            ' point count, or the import is refused, because generated sections are built point by
            ' point against both ends.
            If JVS(CInt(fm.Text5.Text)) <> intVarSecXianShu Then
                MsgBox("提示：所读DXF转换截面与本单元截面边宽点数不符，请检查！", MsgBoxStyle.OkOnly, "桥梁荷载试验分析系统——BLT")
                Exit Sub
            End If
            intVarSecXianShu = JVS(CInt(fm.Text5.Text))
            ' The imported section is read from the columns just after JBV0 in SSC. This is the
            ' slot DXFSECTION reserved and the grids' GotFocus handlers write into.
            J = JBV0
            Dim grdtemp As New Windows.Forms.DataGridView
            If intWhichGrid = 7 Then grdtemp = lxgrdSecOne Else If intWhichGrid = 8 Then grdtemp = lxgrdSecTwo
            ' The headers depend on the row-3 value at offset J + JVS(JS0). A value within 0.005
            ' of -11 gives X0, Y0 and plate thickness/flag; any other negative gives X0, Y0 and
            ' segment count/spacing/flag; zero or positive gives width, height and hollow width.
            ' The two grid option handlers apply the same test.
            If SSC(3, J + JVS(JS0)) < 0 Then
                If Math.Abs(SSC(3, J + JVS(JS0)) + 11) < 0.005 Then
                    grdtemp.Columns(1).HeaderText = "X0"
                    grdtemp.Columns(2).HeaderText = "Y0"
                    grdtemp.Columns(3).HeaderText = "板厚/标记"
                Else
                    grdtemp.Columns(1).HeaderText = "X0"
                    grdtemp.Columns(2).HeaderText = "Y0"
                    grdtemp.Columns(3).HeaderText = "段数/间距/标记"
                End If
            Else
                grdtemp.Columns(1).HeaderText = "宽度"
                grdtemp.Columns(2).HeaderText = "高度"
                grdtemp.Columns(3).HeaderText = "空心宽度"
            End If
            ' Each row K holds the two-digit point number in column 0 and SSC rows 1 to 3 of point
            ' K in columns 1 to 3, each to three decimals.
            If intWhichGrid = 7 Then
                lxgrdSecOne.RowCount = intVarSecXianShu
                For K = 1 To intVarSecXianShu
                    Call SetText(lxgrdSecOne, K, 0, FORMATI(K, 2))
                    Call SetText(lxgrdSecOne, K, 1, Format(SSC(1, J + K), "0.000"))
                    Call SetText(lxgrdSecOne, K, 2, Format(SSC(2, J + K), "0.000"))
                    Call SetText(lxgrdSecOne, K, 3, Format(SSC(3, J + K), "0.000"))
                Next K
            ElseIf intWhichGrid = 8 Then
                lxgrdSecTwo.RowCount = intVarSecXianShu
                For K = 1 To intVarSecXianShu
                    Call SetText(lxgrdSecTwo, K, 0, FORMATI(K, 2))
                    Call SetText(lxgrdSecTwo, K, 1, Format(SSC(1, J + K), "0.000"))
                    Call SetText(lxgrdSecTwo, K, 2, Format(SSC(2, J + K), "0.000"))
                    Call SetText(lxgrdSecTwo, K, 3, Format(SSC(3, J + K), "0.000"))
                Next K
            End If
        End If
    End Sub

    ''' <summary>
    ''' The button goes through HotKey(E), so button and keyboard share one path: divide, rebuild,
    ''' compute, write back, close.
    ''' </summary>
    Private Sub CmdEnsureClick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CmdEnsure.Click
        Call HotKey(Keys.E)
    End Sub


    Private Sub CmdHelpClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdHelp.Click
        Call HotKey(Keys.F1)
    End Sub
    ''' <summary>
    ''' Asc("S") is 83, the same value as Keys.S, so this reaches HotKey's preview branch.
    ''' </summary>
    Private Sub CmdPreviewClick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CmdPreview.Click
        Call HotKey(Asc("S"))
    End Sub
    ''' <summary>
    ''' Each activation shows the two section panes and the elevation pane, closes the plan pane,
    ''' resets the display flags shared with MainForm, and redraws. ReDim adjugN(0) leaves that
    ''' array with a single element.
    ''' </summary>
    Private Sub VarSection_Activated(sender As Object, e As EventArgs) Handles Me.Activated
        MainForm.UltraDockManager1.ControlPanes("截面1").Show()
        MainForm.UltraDockManager1.ControlPanes("结构立面").Show()
        MainForm.UltraDockManager1.ControlPanes("结构平面").Close()
        MainForm.UltraDockManager1.ControlPanes("截面2").Show()
        GangJinShow = 0
        CaiLiaoShow = 0
        HZGK = 0
        YXX_YN = False
        BZYDSHU = 0
        PictureNew = True
        SectWeb_YN = False
        FillYN = False
        SolidChange = False
        MainForm.SectionIni()
        MainForm.ReDraw()
        MainForm.ToolStripStatusLabel.Text = "本表格可与Excel数据交换。在本表选定行按Ctrl+Delete键可删除一个单元，按Ctrl+Insert键可增加一个单元。"
        ReDim adjugN(0)
    End Sub

    ''' <summary>
    ''' Closes the three panes that Activated showed. The plan pane Activated closed stays closed.
    ''' </summary>
    Private Sub VarSection_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing
        MainForm.UltraDockManager1.ControlPanes("截面1").Close()
        MainForm.UltraDockManager1.ControlPanes("结构立面").Close()
        MainForm.UltraDockManager1.ControlPanes("截面2").Close()
    End Sub

    ''' <summary>
    ''' N is forwarded as Q, so it cancels just as Q does. F also marks is_Change_Data before
    ''' opening the DXF import.
    ''' </summary>
    Private Sub VarSection_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.F1 Then
            Call HotKey(Keys.F1)
        End If
        If e.KeyCode = Keys.E Then
            Call HotKey(Keys.E)
        End If
        If e.KeyCode = Keys.N Then
            Call HotKey(Keys.Q)
        End If
        If e.KeyCode = Keys.F Then
            is_Change_Data = True
            Call HotKey(Keys.F)
        End If
        If e.KeyCode = Keys.S Then
            Call HotKey(Keys.S)
        End If
        MainForm.is_Change_Data = is_Change_Data
    End Sub

    Private Sub VarSectionLoad(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        On Error Resume Next
        Dim i As Integer, J As Integer

        blnEqualSec = False
        ' Elements whose two end sections have different point counts are refused at once, because
        ' each intermediate section is built from matching points of both ends.
        If JVS(JEOR(DanYuanShow, 3)) <> JVS(JEOR(DanYuanShow, 4)) Then
            MsgBox("所选取的" & DanYuanShow & "单元两端截面变宽点的个数不同，请检查。", MsgBoxStyle.OkOnly, "桥梁荷载试验分析系统——BLT")
            Me.Close()
            Exit Sub
        End If
        ' BackupEle_ST runs before ElementWebS, which gets the element number and ELE_ST. A False
        ' result closes the form with a message that the two end sections are not alike (different
        ' numbers of quadrilaterals).
        BackupEle_ST()
        Dim b As Boolean = SET3D.ElementWebS(False, False, SolidChange, DAOJIAOCC, DanYuanShow, JMK, SXZB, ELE_ST)
        If Not b Then
            MsgBox("所选取的" & DanYuanShow & "单元两端截面不相似（四边形数不同），请检查该单元截面数据！", MsgBoxStyle.OkOnly, "桥梁荷载试验分析系统——BLT")
            Me.Close()
            Exit Sub
        End If
        intVarSecXianShu = JVS(JEOR(DanYuanShow, 3))
        intVarSecElemNo = DanYuanShow
        If DanYuanShow <= JED Then blnBridge = True Else blnBridge = False
        ' Both ends pointing to the same section number switches off section generation for the
        ' whole split.
        If JEOR(DanYuanShow, 3) = JEOR(DanYuanShow, 4) Then blnEqualSec = True Else blnEqualSec = False
        MidsecDXF = False
        ' The equal-split default is the whole part of half the distance between corners (SXZ 1,
        ' SXZ 3) and (SXZ 5, SXZ 7), with a floor of 2. An element 10 long defaults to 5 pieces,
        ' one 3 long to 2.
        txtEqual.Text = Int((Math.Sqrt((SXZ(DanYuanShow, 1) - SXZ(DanYuanShow, 5)) * (SXZ(DanYuanShow, 1) - SXZ(DanYuanShow, 5)) + (SXZ(DanYuanShow, 3) - SXZ(DanYuanShow, 7)) * (SXZ(DanYuanShow, 3) - SXZ(DanYuanShow, 7))) / 2))
        If CInt(CDbl(txtEqual.Text)) < 2 Then txtEqual.Text = 2   '确定自定义划分的初值
        Dim DefaultD As Single, DefaultN As Int32
        DefaultD = Math.Sqrt((SXZ(DanYuanShow, 1) - SXZ(DanYuanShow, 5)) * (SXZ(DanYuanShow, 1) - SXZ(DanYuanShow, 5)) + (SXZ(DanYuanShow, 3) - SXZ(DanYuanShow, 7)) * (SXZ(DanYuanShow, 3) - SXZ(DanYuanShow, 7)))
        DefaultN = DefaultD / 2 - 1
        If DefaultN < 1 Then
            DefaultN = 1
            DefaultD /= 2
            txtDefine.Text = "2@" & Format(DefaultD, "0.00")
        Else
            txtDefine.Text = DefaultN & "@2.0,1@2.0"
        End If


        ' OptP is still 0 on a first load, so the straight-line handler hides the option-specific
        ' controls. Both grids are then sized to the point count and numbered in column 0.
        If OptP = 0 Then
            OptLine_CheckedChanged(OptLine, New System.EventArgs())


            lxgrdSecOne.RowCount = intVarSecXianShu
            lxgrdSecTwo.RowCount = intVarSecXianShu

            For i = 1 To intVarSecXianShu
                Call SetText(lxgrdSecOne, i, 0, FORMATI(i, 2))
                Call SetText(lxgrdSecTwo, i, 0, FORMATI(i, 2))
            Next i

        End If
        ' A value above 1 means a grid option was last chosen on this instance, so the extra
        ' section slot is reserved again.
        If OptP > 1 Then Call DXFSECTION()
        CmsCopy.Text = "将选定表格行列数据提取到剪贴板中"
        CmsPaste.Text = "将剪贴板数据粘帖到选定表格相应行列中相应行列中"
        ' The items are appended on every Load.
        CmsRightMenu.Items.Add(CmsCopy)
        CmsRightMenu.Items.Add(CmsPaste)

        MainForm.SectionIni()
    End Sub

    ''' <summary>
    ''' Hides every control used by the other options and disables DXF import. Only the division
    ''' settings stay active, and DiviedElem and ComputeElem then work with two control points.
    ''' </summary>
    Private Sub OptLine_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles OptLine.CheckedChanged
        If eventSender.Checked Then
            On Error Resume Next
            lblOne.Visible = False
            txtOne.Visible = False
            LabelY1.Visible = False
            txtOneY.Visible = False
            lblTwo.Visible = False
            txtTwo.Visible = False
            LabelY2.Visible = False
            txtTwoY.Visible = False
            lxgrdSecOne.Visible = False
            lxgrdSecTwo.Visible = False
            CmdDXF.Enabled = False
            Label00.Visible = False
            Label01.Visible = False
            Text00.Visible = False
            Text01.Visible = False
            Label10.Visible = False
            Label11.Visible = False
            Label12.Visible = False
            Label13.Visible = False
            Label14.Visible = False
            Label15.Visible = False
            Text0.Visible = False
            Text1.Visible = False
            Text2.Visible = False
            Text3.Visible = False
            Text4.Visible = False
            Text5.Visible = False
            OptP = 0

        End If

    End Sub
    Private Sub OptMi_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles OptMi.CheckedChanged
        Dim i As Integer, J As Integer, IJ As Integer, K As Integer
        If eventSender.Checked Then
            On Error Resume Next
            ' The power law is written in x, so an element whose end midpoints share x (within
            ' 0.005) cannot use it. The radio button falls back to the straight option.
            If Math.Abs(SXZ(DanYuanShow, 1) + SXZ(DanYuanShow, 2) - SXZ(DanYuanShow, 5) - SXZ(DanYuanShow, 6)) < 0.005 Then
                MsgBox("垂直单元无法用幂函数节段内差单元方式！", MsgBoxStyle.OkOnly, "桥梁荷载试验分析系统——BLT")
                OptLine.Checked = True
                Exit Sub
            End If
            lblOne.Visible = False
            txtOne.Visible = False
            LabelY1.Visible = False
            txtOneY.Visible = False
            lblTwo.Visible = False
            txtTwo.Visible = False
            LabelY2.Visible = False
            txtTwoY.Visible = False
            lxgrdSecOne.Visible = False
            lxgrdSecTwo.Visible = False
            CmdDXF.Enabled = False
            ' Non-bridge elements also show Text00 and Text01, the exponent and centre x that
            ' DiviedElem uses to bend the centreline. Bridge elements keep DiviedElem's straight
            ' two-point line, so those boxes stay hidden.
            If blnBridge Then
                Label00.Visible = False
                Label01.Visible = False
                Text00.Visible = False
                Text01.Visible = False
            Else
                Label00.Visible = True
                Label01.Visible = True
                Text00.Visible = True
                Text01.Visible = True
                Text00.Text = 2
                Text01.Text = 0.5 * (SXZ(DanYuanShow, 5) + SXZ(DanYuanShow, 6))
            End If
            Label10.Visible = True
            Label11.Visible = True
            Label12.Visible = True
            Label13.Visible = True
            Label14.Visible = True
            Label15.Visible = True
            Text0.Visible = True
            Text1.Visible = True
            Text2.Visible = True
            Text3.Visible = True
            Text4.Visible = True
            Text5.Visible = True
            ' Defaults are exponent 2 and centre at the j-end midpoint x for all three bands.
            ' ComputeElem uses Text3/Text0 for points whose row-2 value is above half the last
            ' point's, Text4/Text1 for points between 0.005 and that half, and Text5/Text2 for
            ' points at or below 0.005 and for the row-2 shift itself.
            Text0.Text = 2
            Text3.Text = 0.5 * (SXZ(DanYuanShow, 5) + SXZ(DanYuanShow, 6))
            Text1.Text = 2
            Text4.Text = Text3.Text
            Text2.Text = 2
            Text5.Text = Text3.Text
            OptP = 1
        End If
    End Sub
    Private Sub OptParabolaTh_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles OptParabolaTh.CheckedChanged
        If eventSender.Checked Then
            Dim i As Integer, IJ As Integer, K As Integer, J As Integer
            On Error Resume Next
            Me.Cursor = Windows.Forms.Cursors.WaitCursor
            lblOne.Visible = True
            txtOne.Visible = True
            lxgrdSecOne.Visible = True
            lblTwo.Visible = True
            txtTwo.Visible = True
            lxgrdSecTwo.Visible = True
            Dim tx As Single, ty As Single
            ' tx equals 0.8 times the i-end midpoint x plus 0.2 times the j-end midpoint x, one
            ' fifth of the way along. With midpoints at x 0 and 10, txtOne shows 2.000 and txtTwo,
            ' computed below, shows 8.000.
            tx = 0.4 * (SXZ(DanYuanShow, 1) + SXZ(DanYuanShow, 2)) + 0.1 * (SXZ(DanYuanShow, 5) + SXZ(DanYuanShow, 6))
            txtOne.Text = Format(tx, "0.000")
            If Not blnBridge Then
                LabelY1.Visible = True
                txtOneY.Visible = True
                ' The Y shown is relative to LiMianZuoBiao_Z at tx. Its base point lies on the
                ' line through corners (SXZ 1, SXZ 3) and (SXZ 5, SXZ 7), and DiviedElem adds
                ' LiMianZuoBiao_Z back when it reads the box.
                ty = SXZ(DanYuanShow, 3) + (tx - SXZ(DanYuanShow, 1)) / (SXZ(DanYuanShow, 5) - SXZ(DanYuanShow, 1)) * (SXZ(DanYuanShow, 7) - SXZ(DanYuanShow, 3)) - LiMianZuoBiao_Z(LXJH, tx)
                txtOneY.Text = Format(ty, "0.000")

            End If

            tx = 0.1 * (SXZ(DanYuanShow, 1) + SXZ(DanYuanShow, 2)) + 0.4 * (SXZ(DanYuanShow, 5) + SXZ(DanYuanShow, 6))
            txtTwo.Text = Format(tx, "0.000")

            If Not blnBridge Then
                LabelY2.Visible = True
                txtTwoY.Visible = True
                ' The second Y base mixes the two ends' midpoint y in the same 0.2/0.8 ratio as
                ' its x.
                ty = 0.1 * (SXZ(DanYuanShow, 3) + SXZ(DanYuanShow, 4)) + 0.4 * (SXZ(DanYuanShow, 7) + SXZ(DanYuanShow, 8)) - LiMianZuoBiao_Z(LXJH, tx)
                txtTwoY.Text = Format(ty, "0.000")
            End If

            ' Grid one starts as a copy of the section in JEOR column 3 and grid two as a copy of
            ' the section in column 4, each located through LeiJi. The user edits from the shape
            ' of the nearer end.
            IJ = JEOR(DanYuanShow, 3)
            J = LeiJi(IJ, JVS)
            If SSC(3, J + JVS(JS0)) < 0 Then
                If Math.Abs(SSC(3, J + JVS(JS0)) + 11) < 0.005 Then
                    lxgrdSecOne.Columns(1).HeaderText = "X0"
                    lxgrdSecOne.Columns(2).HeaderText = "Y0"
                    lxgrdSecOne.Columns(3).HeaderText = "板厚/标记"
                Else
                    lxgrdSecOne.Columns(1).HeaderText = "X0"
                    lxgrdSecOne.Columns(2).HeaderText = "Y0"
                    lxgrdSecOne.Columns(3).HeaderText = "段数/间距/标记"
                End If
            Else
                lxgrdSecOne.Columns(1).HeaderText = "宽度"
                lxgrdSecOne.Columns(2).HeaderText = "高度"
                lxgrdSecOne.Columns(3).HeaderText = "空心宽度"
            End If
            For K = 1 To intVarSecXianShu
                Call SetText(lxgrdSecOne, K, 0, FORMATI(K, 2))
                Call SetText(lxgrdSecOne, K, 1, Format(SSC(1, J + K), "0.000"))
                Call SetText(lxgrdSecOne, K, 2, Format(SSC(2, J + K), "0.000"))
                Call SetText(lxgrdSecOne, K, 3, Format(SSC(3, J + K), "0.000"))
            Next K

            IJ = JEOR(DanYuanShow, 4)
            J = LeiJi(IJ, JVS)
            If SSC(3, J + JVS(JS0)) < 0 Then
                If Math.Abs(SSC(3, J + JVS(JS0)) + 11) < 0.005 Then
                    lxgrdSecTwo.Columns(1).HeaderText = "X0"
                    lxgrdSecTwo.Columns(2).HeaderText = "Y0"
                    lxgrdSecTwo.Columns(3).HeaderText = "板厚/标记"
                Else
                    lxgrdSecTwo.Columns(1).HeaderText = "X0"
                    lxgrdSecTwo.Columns(2).HeaderText = "Y0"
                    lxgrdSecTwo.Columns(3).HeaderText = "段数/间距/标记"
                End If
            Else
                lxgrdSecTwo.Columns(1).HeaderText = "宽度"
                lxgrdSecTwo.Columns(2).HeaderText = "高度"
                lxgrdSecTwo.Columns(3).HeaderText = "空心宽度"
            End If

            For K = 1 To intVarSecXianShu
                Call SetText(lxgrdSecTwo, K, 0, FORMATI(K, 2))
                Call SetText(lxgrdSecTwo, K, 1, Format(SSC(1, J + K), "0.000"))
                Call SetText(lxgrdSecTwo, K, 2, Format(SSC(2, J + K), "0.000"))
                Call SetText(lxgrdSecTwo, K, 3, Format(SSC(3, J + K), "0.000"))
            Next K
            ' Reserves the SSC slot past JBV0 once, before the GotFocus calls below write grid
            ' values into it.
            If Not MidsecDXF Then Call DXFSECTION()
            CmdDXF.Enabled = True
            Label00.Visible = False
            Label01.Visible = False
            Text00.Visible = False
            Text01.Visible = False
            Label10.Visible = False
            Label11.Visible = False
            Label12.Visible = False
            Label13.Visible = False
            Label14.Visible = False
            Label15.Visible = False
            Text0.Visible = False
            Text1.Visible = False
            Text2.Visible = False
            Text3.Visible = False
            Text4.Visible = False
            Text5.Visible = False
            OptP = 3

            ' Calling both GotFocus handlers copies the grid values into the reserved slot.
            ' intWhichGrid ends at 8 because grid two's handler runs last.
            Call lxgrdSecOne_GotFocus(lxgrdSecOne, New System.EventArgs())
            Call lxgrdSecTwo_GotFocus(lxgrdSecTwo, New System.EventArgs())
            Me.Cursor = Windows.Forms.Cursors.Default
        End If
    End Sub
    Private Sub OptParabolaTw_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles OptParabolaTw.CheckedChanged
        If eventSender.Checked Then
            Dim i As Integer, IJ As Integer, K As Integer, J As Integer
            On Error Resume Next

            Me.Cursor = Windows.Forms.Cursors.WaitCursor
            lblOne.Visible = True
            txtOne.Visible = True
            lxgrdSecOne.Visible = True
            lblTwo.Visible = False
            txtTwo.Visible = False
            LabelY2.Visible = False
            txtTwoY.Visible = False
            lxgrdSecTwo.Visible = False
            Dim tx As Single, ty As Single
            ' The single intermediate point goes 80% of the way toward the end whose corner y
            ' difference is smaller, and its grid starts from that end's section. With an i-end
            ' difference of 2.0 and a j-end difference of 1.0, tx = 0.2 × i-midpoint + 0.8 ×
            ' j-midpoint and the grid is loaded from JEOR column 4.
            If Math.Abs(SXZ(DanYuanShow, 3) - SXZ(DanYuanShow, 4)) > Math.Abs(SXZ(DanYuanShow, 7) - SXZ(DanYuanShow, 8)) Then
                tx = 0.1 * (SXZ(DanYuanShow, 1) + SXZ(DanYuanShow, 2)) + 0.4 * (SXZ(DanYuanShow, 5) + SXZ(DanYuanShow, 6))
                ty = 0.1 * (SXZ(DanYuanShow, 3) + SXZ(DanYuanShow, 4)) + 0.4 * (SXZ(DanYuanShow, 7) + SXZ(DanYuanShow, 8))
                IJ = JEOR(DanYuanShow, 4)
            Else
                tx = 0.4 * (SXZ(DanYuanShow, 1) + SXZ(DanYuanShow, 2)) + 0.1 * (SXZ(DanYuanShow, 5) + SXZ(DanYuanShow, 6))
                ty = 0.4 * (SXZ(DanYuanShow, 3) + SXZ(DanYuanShow, 4)) + 0.1 * (SXZ(DanYuanShow, 7) + SXZ(DanYuanShow, 8))
                IJ = JEOR(DanYuanShow, 3)
            End If
            txtOne.Text = Format(tx, "0.000")
            If Not blnBridge Then
                LabelY1.Visible = True
                txtOneY.Visible = True
                ty = ty - LiMianZuoBiao_Z(LXJH, tx)
                txtOneY.Text = Format(ty, "0.000")

            End If


            J = LeiJi(IJ, JVS)
            If SSC(3, J + JVS(JS0)) < 0 Then
                If Math.Abs(SSC(3, J + JVS(JS0)) + 11) < 0.005 Then
                    lxgrdSecOne.Columns(1).HeaderText = "X0"
                    lxgrdSecOne.Columns(2).HeaderText = "Y0"
                    lxgrdSecOne.Columns(3).HeaderText = "板厚/标记"
                Else
                    lxgrdSecOne.Columns(1).HeaderText = "X0"
                    lxgrdSecOne.Columns(2).HeaderText = "Y0"
                    lxgrdSecOne.Columns(3).HeaderText = "段数/间距/标记"
                End If
            Else
                lxgrdSecOne.Columns(1).HeaderText = "宽度"
                lxgrdSecOne.Columns(2).HeaderText = "高度"
                lxgrdSecOne.Columns(3).HeaderText = "空心宽度"
            End If

            For K = 1 To intVarSecXianShu
                Call SetText(lxgrdSecOne, K, 0, FORMATI(K, 2))
                Call SetText(lxgrdSecOne, K, 1, Format(SSC(1, J + K), "0.000"))
                Call SetText(lxgrdSecOne, K, 2, Format(SSC(2, J + K), "0.000"))
                Call SetText(lxgrdSecOne, K, 3, Format(SSC(3, J + K), "0.000"))
            Next K
            If Not MidsecDXF Then Call DXFSECTION()
            CmdDXF.Enabled = True

            Label00.Visible = False
            Label01.Visible = False
            Text00.Visible = False
            Text01.Visible = False
            Label10.Visible = False
            Label11.Visible = False
            Label12.Visible = False
            Label13.Visible = False
            Label14.Visible = False
            Label15.Visible = False
            Text0.Visible = False
            Text1.Visible = False
            Text2.Visible = False
            Text3.Visible = False
            Text4.Visible = False
            Text5.Visible = False
            OptP = 2
            ' Grid one's GotFocus stores its values in the reserved slot and sets intWhichGrid to
            ' 7.
            Call lxgrdSecOne_GotFocus(lxgrdSecOne, New System.EventArgs())
            Me.Cursor = Windows.Forms.Cursors.Default
        End If
    End Sub
    ''' <summary>
    ''' Adds one entry to JVS and intVarSecXianShu columns to SSC past JBV0; ReDim Preserve keeps
    ''' the existing data. JBV0 itself is unchanged, so ReDefineElem, which copies only columns 1 to
    ''' JBV0, does not carry this slot into tempSSC.
    ''' </summary>
    Public Sub DXFSECTION()
        On Error Resume Next
        ReDim Preserve JVS(JS0 + 1)
        ReDim Preserve SSC(4 - 1, JBV0 + JVS(JEOR(DanYuanShow, 3)))
        MidsecDXF = True
    End Sub
    ''' <summary>
    ''' E and S run the same chain in a fixed order. DiviedElem sets intTotal, inX, inY and
    ''' dblElemNoLength; InitialElem sizes Elem from intTotal; ReDefineElem makes room and
    ''' renumbers; ComputeElem fills sections and corners; UpdateElemInfo writes back. Reordering
    ''' would feed a step stale fields. A False from either Boolean step restores the cursor and
    ''' stops before anything is written.
    ''' </summary>
    Private Sub HotKey(ByRef KeyCode As Integer)
        Dim temp As String
        On Error Resume Next
        Select Case KeyCode
            Case System.Windows.Forms.Keys.Escape
                CmdCancleClick(CmdCancle, New System.EventArgs())
            Case System.Windows.Forms.Keys.Q 'Asc("Q")
                CmdCancleClick(CmdCancle, New System.EventArgs())
            Case System.Windows.Forms.Keys.F 'Asc("F")
                CmdDXFClick(CmdDXF, New System.EventArgs())

            Case System.Windows.Forms.Keys.E 'Asc("E")
                Me.Cursor = Windows.Forms.Cursors.WaitCursor

                If DiviedElem() = False Then Me.Cursor = Windows.Forms.Cursors.Default : Exit Sub
                InitialElem()
                ReDefineElem()
                If ComputeElem() = False Then Me.Cursor = Windows.Forms.Cursors.Default : Exit Sub

                UpdateElemInfo()
                Me.Cursor = Windows.Forms.Cursors.Default

                Me.Close()
            Case System.Windows.Forms.Keys.F1
                ' Opens BLT.chm from the executable's folder at the keyword index entry for this
                ' dialog's topic.
                temp = IO.Path.GetDirectoryName(Application.ExecutablePath) & "\BLT.chm"
                Help.ShowHelp(Me.CmdHelp, temp, HelpNavigator.KeywordIndex, "节段内差单元")
            Case System.Windows.Forms.Keys.S 'Asc("S")

                ' The preview needs ZDCCMODE; without it a message is shown and nothing is
                ' computed.
                If ZDCCMODE = False Then
                    MsgBox("软件未获得授权或授权过期不能三维预览，请与开发商联系获得授权！", MsgBoxStyle.OkOnly, "桥梁荷载试验分析系统——BLT")
                    Exit Sub
                End If
                Me.Cursor = Windows.Forms.Cursors.WaitCursor
                If DiviedElem() = False Then Me.Cursor = Windows.Forms.Cursors.Default : Exit Sub
                InitialElem()
                ReDefineElem()
                If ComputeElem() = False Then Me.Cursor = Windows.Forms.Cursors.Default : Exit Sub
                UpdateElemInfo()
                ' Unlike E, the preview path does not close the form. It writes back, builds the
                ' solid view, and then calls RestoreEle.
                Call Show3DModel()
                RestoreEle()
                Me.Cursor = Windows.Forms.Cursors.Default
        End Select
    End Sub
    Private Function TxtSplit(ByRef strNoLength() As typNoLength, ByRef strText As String) As Boolean
        On Error GoTo L0
        Dim i As Integer, strTemp As String
        TxtSplit = False
        If Len(strText) < 1 Then MsgBox("请先输入自定义划分数据。", MsgBoxStyle.OkOnly, "桥梁荷载试验分析系统——BLT") : txtDefine.Focus() : Exit Function
        For i = 1 To Len(strText)
            strTemp = Mid(strText, i, 1)
            ' Spaces, minus signs and any other character are rejected, and the message names the
            ' offending character.
            If strTemp <> "," And strTemp <> "@" And strTemp <> "." And strTemp <> "0" And strTemp <> "1" And strTemp <> "2" And strTemp <> "3" And strTemp <> "4" And strTemp <> "5" And strTemp <> "6" And strTemp <> "7" And strTemp <> "8" And strTemp <> "9" Then MsgBox("自定义单元划分输入只能含有 , 或者数值输入，" & strTemp & "为非法输入，请检查格式。", MsgBoxStyle.OkOnly, "桥梁荷载试验分析系统——BLT") : Exit Function
        Next i

        Dim ss() As String
        ss = Split(strText, ",")
        ReDim strNoLength(UBound(ss) + 1)
        For i = 0 To UBound(ss)
            If InStr(ss(i), "@") = 0 Then
                strNoLength(i + 1).intNo = 1
                strNoLength(i + 1).dblLength = CDbl(ss(i))
            Else
                ' The count is the text before "@" and the length the text after it. A token such
                ' as "@2" makes CInt fail, which jumps to L0.
                strNoLength(i + 1).intNo = CInt(Strings.Left(ss(i), InStr(ss(i), "@") - 1))
                strNoLength(i + 1).dblLength = CDbl(Strings.Right(ss(i), Len(ss(i)) - InStr(ss(i), "@")))
            End If
        Next i
        TxtSplit = True
        Exit Function
L0:
        MsgBox("自定义划分数据有误！", MsgBoxStyle.OkOnly, "桥梁荷载试验分析系统——BLT") : txtDefine.Focus()
    End Function
    ''' <summary>
    ''' Accepts only digits, so decimals and signs are refused; empty text is refused too. The
    ''' requirement that the count exceed 1 is checked later in DiviedElem.
    ''' </summary>
    Private Function txtEqualConfirm() As Boolean
        Dim i As Integer, strTemp As String
        On Error Resume Next
        txtEqualConfirm = True
        If Len(txtEqual.Text) < 1 Then MsgBox("请先输入平均划分的段数。", MsgBoxStyle.OkOnly, "桥梁荷载试验分析系统——BLT") : txtEqual.Focus() : txtEqualConfirm = False : Exit Function

        For i = 1 To Len(txtEqual.Text)
            strTemp = Mid(txtEqual.Text, i, 1)
            If strTemp <> "0" And strTemp <> "1" And strTemp <> "2" And strTemp <> "3" And strTemp <> "4" And strTemp <> "5" And strTemp <> "6" And strTemp <> "7" And strTemp <> "8" And strTemp <> "9" Then MsgBox("均匀划分输入中只能含有数字，" & strTemp & "为非法输入，请检查格式。", MsgBoxStyle.OkOnly, "桥梁荷载试验分析系统——BLT") : txtEqualConfirm = False : Exit Function
        Next i
    End Function
    ''' <summary>
    ''' Accepts digits with at most one decimal point. A lone "." is refused, "1.2.3" fails at the
    ''' second point, and "-" is not allowed, so negative positions cannot be typed.
    ''' </summary>
    Private Function ConfirmText(ByRef str_Renamed As String) As Boolean
        On Error Resume Next
        Dim i As Integer, strTemp As String, ss As Integer
        ConfirmText = True
        ss = 0
        If str_Renamed = "" Then MsgBox("请输入截面距离i端的数值。", MsgBoxStyle.OkOnly, "桥梁荷载试验分析系统——BLT") : ConfirmText = False : Exit Function
        For i = 1 To Len(str_Renamed)
            strTemp = Mid(str_Renamed, i, 1)
            If strTemp = "." Then
                ss = ss + 1
                If ss = 1 And Len(str_Renamed) = 1 Then
                    MsgBox("小数点后必须为数字。", MsgBoxStyle.OkOnly, "桥梁荷载试验分析系统——BLT")
                    ConfirmText = False
                    Exit Function
                ElseIf ss > 1 Then
                    MsgBox("小数点只能出现一次，请检查格式。", MsgBoxStyle.OkOnly, "桥梁荷载试验分析系统——BLT")
                    ConfirmText = False
                    Exit Function
                End If
            End If
            If strTemp <> "0" And strTemp <> "1" And strTemp <> "2" And strTemp <> "3" And strTemp <> "4" And strTemp <> "5" And strTemp <> "6" And strTemp <> "7" And strTemp <> "8" And strTemp <> "9" And strTemp <> "." Then MsgBox("输入中只能含有数字和小数点，" & strTemp & "为非法输入，请检查格式。", MsgBoxStyle.OkOnly, "桥梁荷载试验分析系统——BLT") : ConfirmText = False : Exit Function
        Next i
    End Function
    ''' <summary>
    ''' Must follow DiviedElem, because intTotal sizes Elem. Every current element row is copied
    ''' from JEOR and SXZ, and the extra intTotal slots are only initialised here; ReDefineElem
    ''' later trims the array to JE0 + intTotal - 1.
    ''' </summary>
    Private Sub InitialElem()
        Dim i As Integer
        On Error Resume Next
        ReDim Elem(JE0 + intTotal)
        For i = 1 To UBound(JEOR)
            Elem(i).Initialize()
            Elem(i).intElemSec(1, 1) = JEOR(i, 1)
            Elem(i).intElemSec(2, 1) = JEOR(i, 2)
            Elem(i).intElemSec(1, 2) = JEOR(i, 3)
            Elem(i).intElemSec(2, 2) = JEOR(i, 4)
            Elem(i).intElemMaterial = JEOR(i, 5)
            Elem(i).intWangGeShu = JEOR(i, 6)
            Elem(i).dblXY(1, 1) = SXZ(i, 1)
            Elem(i).dblXY(1, 2) = SXZ(i, 3)
            Elem(i).dblXY(2, 1) = SXZ(i, 2)
            Elem(i).dblXY(2, 2) = SXZ(i, 4)
            Elem(i).dblXY(3, 1) = SXZ(i, 5)
            Elem(i).dblXY(3, 2) = SXZ(i, 7)
            Elem(i).dblXY(4, 1) = SXZ(i, 6)
            Elem(i).dblXY(4, 2) = SXZ(i, 8)
        Next i
        For i = UBound(JEOR) + 1 To JE0 + intTotal
            Elem(i).Initialize()
        Next i
    End Sub
    ''' <summary>
    ''' Builds the control points of the element axis, measures its length, turns the division text
    ''' into cumulative lengths, and walks the axis again to place the division points in inX and
    ''' inY. It returns False after a message on bad input.
    ''' </summary>
    Private Function DiviedElem() As Boolean
        Dim tmpSecXY(2, 2) As Single
        Dim SumX As Single, dblC1 As Single, dblC2 As Single, dblC0 As Single, DD As Single
        Dim tempNoLength() As typNoLength

        On Error GoTo LAND1
        ReDim tempNoLength(0)
        DiviedElem = False
        ' The grid options need their intermediate positions to be valid numbers before any
        ' geometry is built.
        If OptParabolaTw.Checked Then
            If Not ConfirmText(txtOne.Text) Then txtOne.Focus() : Exit Function
        ElseIf OptParabolaTh.Checked Then
            If Not ConfirmText(txtOne.Text) Then txtOne.Focus() : Exit Function
            If Not ConfirmText(txtTwo.Text) Then txtTwo.Focus() : Exit Function
        End If
        Dim i As Integer, K As Integer, ii As Integer
        ' Bridge elements use a straight two-point line from corner (SXZ 1, SXZ 3) to (SXZ 5, SXZ
        ' 7). SumX is set to the horizontal difference, and the arc walk below is skipped.
        If blnBridge Then
            SumX = SXZ(DanYuanShow, 5) - SXZ(DanYuanShow, 1)
            i = 2 : ReDim xbj1(i), ybj1(i)
            xbj1(1) = SXZ(DanYuanShow, 1) : ybj1(1) = SXZ(DanYuanShow, 3)
            xbj1(i) = SXZ(DanYuanShow, 5) : ybj1(i) = SXZ(DanYuanShow, 7)
        Else
            ' The power-law centreline uses five control points. The ends are the end midpoints,
            ' and the three inner ones lie on y = A·|x − c|^k + B, with c taken from Text01 and k
            ' from Text00.
            If OptMi.Checked Then
                i = 5 : ReDim xbj1(i), ybj1(i)
                xbj1(1) = 0.5 * (SXZ(DanYuanShow, 1) + SXZ(DanYuanShow, 2)) : ybj1(1) = 0.5 * (SXZ(DanYuanShow, 3) + SXZ(DanYuanShow, 4))
                xbj1(i) = 0.5 * (SXZ(DanYuanShow, 5) + SXZ(DanYuanShow, 6)) : ybj1(i) = 0.5 * (SXZ(DanYuanShow, 7) + SXZ(DanYuanShow, 8))
                '  多边形变截面>2的幂函数节段内差方案（利用已有节点）
                dblC1 = CDbl(Text01.Text)
                dblC0 = CDbl(Text00.Text)
                DD = Math.Abs(xbj1(i) - dblC1)
                tmpSecXY(1, 0) = Math.Abs(xbj1(1) - dblC1)
                DD = DD ^ dblC0 - tmpSecXY(1, 0) ^ dblC0
                ' When |x_end − c|^k and |x_start − c|^k differ by 0.005 or less, A cannot be
                ' solved, so the error path is taken.
                If Math.Abs(DD) <= 0.005 Then GoTo LAND1
                ' Example: x1 = 0, x5 = 8, c = 8, k = 2, y going from 0 to 4. The denominator is 0
                ' − 64 = −64, so A = −1/16 and B = 4; at x = 2, |2 − 8|² = 36 gives y = 1.75.
                tmpSecXY(2, 0) = (ybj1(i) - ybj1(1)) / DD                 'A*(x^k)+B对变量循环
                tmpSecXY(2, 1) = ybj1(1) - tmpSecXY(2, 0) * tmpSecXY(1, 0) ^ dblC0
                For K = 2 To i - 1
                    xbj1(K) = xbj1(1) + (K - 1) / (i - 1) * (xbj1(i) - xbj1(1))
                    tmpSecXY(1, 0) = Math.Abs(xbj1(K) - dblC1)
                    ybj1(K) = tmpSecXY(2, 0) * tmpSecXY(1, 0) ^ dblC0 + tmpSecXY(2, 1)
                Next K
            Else
                ' Otherwise two grids give 4 control points, one grid 3, and straight 2. Inner
                ' points come from txtOne and txtTwo, with LiMianZuoBiao_Z added back to the Y
                ' boxes.
                If OptParabolaTh.Checked Then
                    i = 4
                Else
                    i = 3
                End If

                If OptLine.Checked Then
                    i = 2
                End If

                ReDim xbj1(i), ybj1(i)

                xbj1(1) = 0.5 * (SXZ(DanYuanShow, 1) + SXZ(DanYuanShow, 2)) : ybj1(1) = 0.5 * (SXZ(DanYuanShow, 3) + SXZ(DanYuanShow, 4))
                xbj1(i) = 0.5 * (SXZ(DanYuanShow, 5) + SXZ(DanYuanShow, 6)) : ybj1(i) = 0.5 * (SXZ(DanYuanShow, 7) + SXZ(DanYuanShow, 8))

                If i > 2 Then xbj1(2) = CDbl(txtOne.Text) : ybj1(2) = CDbl(txtOneY.Text) + LiMianZuoBiao_Z(LXJH, xbj1(2))
                If i = 4 Then xbj1(3) = CDbl(txtTwo.Text) : ybj1(3) = CDbl(txtTwoY.Text) + LiMianZuoBiao_Z(LXJH, xbj1(3))

            End If
            ' Arc length is measured by stepping 0.0001 along whichever axis changes more, taking
            ' the other coordinate from LAGn through the control points and summing the chords.
            ' CheckArray runs first because control values along the stepping axis must all
            ' differ.
            SumX = 0
            tmpSecXY(1, 1) = xbj1(1)
            tmpSecXY(2, 1) = ybj1(1)
            If Math.Abs(xbj1(i) - xbj1(1)) > Math.Abs(ybj1(i) - ybj1(1)) Then
                If Not CheckArray(i, xbj1) Then MsgBox("您输入的内差点坐标有误！", MsgBoxStyle.OkOnly, "桥梁荷载试验分析系统——BLT") : Exit Function
                dblC0 = 0.0001 * Math.Sign(xbj1(i) - xbj1(1))

                ' The loop continues while the current value and the value ten steps ahead lie on
                ' the same side of the end. It therefore stops within ten steps, or 0.001, of the
                ' end.
                Do While (tmpSecXY(1, 1) - xbj1(i)) * (tmpSecXY(1, 1) + 10 * dblC0 - xbj1(i)) > 0
                    tmpSecXY(1, 2) = tmpSecXY(1, 1) + dblC0
                    tmpSecXY(2, 2) = LAGn(i, tmpSecXY(1, 2), xbj1, ybj1)
                    DD = Math.Sqrt((tmpSecXY(1, 2) - tmpSecXY(1, 1)) * (tmpSecXY(1, 2) - tmpSecXY(1, 1)) + (tmpSecXY(2, 2) - tmpSecXY(2, 1)) * (tmpSecXY(2, 2) - tmpSecXY(2, 1)))
                    SumX = SumX + DD
                    tmpSecXY(1, 1) = tmpSecXY(1, 2)
                    tmpSecXY(2, 1) = tmpSecXY(2, 2)
                Loop
            Else
                If Not CheckArray(i, ybj1) Then MsgBox("您输入的内差点坐标有误！", MsgBoxStyle.OkOnly, "桥梁荷载试验分析系统——BLT") : Exit Function
                dblC0 = 0.0001 * Math.Sign(ybj1(i) - ybj1(1))
                Do While (tmpSecXY(2, 1) - ybj1(i)) * (tmpSecXY(2, 1) + 10 * dblC0 - ybj1(i)) > 0
                    tmpSecXY(2, 2) = tmpSecXY(2, 1) + dblC0
                    tmpSecXY(1, 2) = LAGn(i, tmpSecXY(2, 2), ybj1, xbj1)
                    DD = Math.Sqrt((tmpSecXY(1, 2) - tmpSecXY(1, 1)) * (tmpSecXY(1, 2) - tmpSecXY(1, 1)) + (tmpSecXY(2, 2) - tmpSecXY(2, 1)) * (tmpSecXY(2, 2) - tmpSecXY(2, 1)))
                    SumX = SumX + DD
                    tmpSecXY(1, 1) = tmpSecXY(1, 2)
                    tmpSecXY(2, 1) = tmpSecXY(2, 2)
                Loop
            End If
        End If
        Dim j As Integer
        ' Counts times lengths must add up to SumX within 0.005; then intTotal is the sum of the
        ' counts and dblElemNoLength is filled cumulatively.
        If OptDefine.Checked Then
            If Not TxtSplit(tempNoLength, txtDefine.Text) Then Exit Function
            DD = 0
            For ii = 1 To UBound(tempNoLength)
                DD = DD + tempNoLength(ii).dblLength * tempNoLength(ii).intNo
            Next ii
            If Math.Abs(DD - SumX) > 0.005 Then MsgBox("您的输入有误，划分单元长度之和不等于单元实际长度。", MsgBoxStyle.OkOnly, "桥梁荷载试验分析系统——BLT") : Exit Function
            intTotal = 0
            For ii = 1 To UBound(tempNoLength)
                intTotal = intTotal + tempNoLength(ii).intNo
            Next ii
            ReDim dblElemNoLength(intTotal)
            dblElemNoLength(0) = 0
            j = 0
            dblElemNoLength(1) = 0
            For ii = 1 To UBound(tempNoLength)
                For K = 1 To tempNoLength(ii).intNo
                    j = j + 1
                    dblElemNoLength(j) = dblElemNoLength(j - 1) + tempNoLength(ii).dblLength
                Next K
            Next ii
        ElseIf OptEqual.Checked Then
            ' Equal pieces are SumX / n long. A length of 10 with n = 5 gives 0, 2, 4, 6, 8, 10.
            If Not txtEqualConfirm() Then Exit Function
            If CInt(CDbl(txtEqual.Text)) <= 1 Then txtEqual.Focus() : MsgBox("均匀划分段数需要大于1。", MsgBoxStyle.OkOnly, "桥梁荷载试验分析系统——BLT") : Exit Function
            intTotal = CInt(txtEqual.Text)
            ReDim dblElemNoLength(intTotal)
            dblElemNoLength(0) = 0
            DD = SumX / intTotal
            For ii = 1 To intTotal
                dblElemNoLength(ii) = dblElemNoLength(ii - 1) + DD
            Next ii
        End If

        ' A second walk with a coarser 0.001 step advances until the accumulated length reaches
        ' each target in dblElemNoLength, then stores that point rounded to two decimals. inX(0)
        ' and inY(0) are the exact start.
        ReDim inX(intTotal), inY(intTotal)

        inX(0) = xbj1(1)
        inY(0) = ybj1(1)
        If Math.Abs(xbj1(i) - xbj1(1)) > Math.Abs(ybj1(i) - ybj1(1)) Then
            dblC0 = 0.001 * Math.Sign(xbj1(i) - xbj1(1))
        Else
            dblC0 = 0.001 * Math.Sign(ybj1(i) - ybj1(1))
        End If
        tmpSecXY(1, 1) = xbj1(1)
        tmpSecXY(2, 1) = ybj1(1)
        SumX = 0
        For j = 1 To intTotal
' GoTo Label300 repeats the test for the same j until the target is reached, so each stored point
' passes its target by at most one step.
Label300:
            If SumX < dblElemNoLength(j) Then
                If Math.Abs(xbj1(i) - xbj1(1)) > Math.Abs(ybj1(i) - ybj1(1)) Then
                    tmpSecXY(1, 2) = tmpSecXY(1, 1) + dblC0
                    tmpSecXY(2, 2) = LAGn(i, tmpSecXY(1, 2), xbj1, ybj1)
                Else
                    tmpSecXY(2, 2) = tmpSecXY(2, 1) + dblC0
                    tmpSecXY(1, 2) = LAGn(i, tmpSecXY(2, 2), ybj1, xbj1)
                End If
                DD = Math.Sqrt((tmpSecXY(1, 2) - tmpSecXY(1, 1)) * (tmpSecXY(1, 2) - tmpSecXY(1, 1)) + (tmpSecXY(2, 2) - tmpSecXY(2, 1)) * (tmpSecXY(2, 2) - tmpSecXY(2, 1)))
                SumX = SumX + DD
                tmpSecXY(1, 1) = tmpSecXY(1, 2)
                tmpSecXY(2, 1) = tmpSecXY(2, 2)
                GoTo Label300
            End If

            inX(j) = CDbl(Format(tmpSecXY(1, 1), "0.00"))
            inY(j) = CDbl(Format(tmpSecXY(2, 1), "0.00"))
        Next j
        DiviedElem = True
        Exit Function
' Reached on any runtime error or on a power law that cannot be solved; the function returns
' False.
LAND1:
        MsgBox("划分单元和计算单元长度时出错，请检查有关数据！", MsgBoxStyle.OkOnly, "桥梁荷载试验分析系统——BLT")
        Exit Function
    End Function
    ''' <summary>
    ''' Inserts intTotal − 1 elements after the split element, shifts later elements up, and gives
    ''' the pieces their numbering. It then stages the section arrays: new section numbers JS0 + 1
    ''' onward for unequal ends, or a plain copy for equal ends.
    ''' </summary>
    Private Sub ReDefineElem()
        Dim i As Integer, J As Integer, K As Integer
        On Error Resume Next

        Dim tmpIJ As Integer

        ' The split element's original first value; bridge elements after the split with a higher
        ' value are renumbered.
        tmpIJ = Elem(intVarSecElemNo).intElemSec(1, 1)

        ' JE0 still holds the old count here, so the array grows by exactly intTotal − 1 while
        ' keeping its contents.
        ReDim Preserve Elem(JE0 + intTotal - 1)

        ' Walking downward reads each source slot before it is overwritten. Elem(intVarSecElemNo)
        ' is the last slot written in the split range, so every other piece still reads its
        ' original values.
        For i = JE0 + intTotal - 1 To 1 Step -1
            ' Elements after the split copy from intTotal − 1 slots lower. For bridge elements,
            ' any first or second value above tmpIJ is raised by intTotal − 1.
            If i > intVarSecElemNo + intTotal - 1 Then
                For J = 1 To 2
                    If Elem(i - intTotal + 1).intElemSec(J, 1) > tmpIJ And blnBridge Then
                        Elem(i).intElemSec(J, 1) = Elem(i - intTotal + 1).intElemSec(J, 1) + intTotal - 1
                    Else
                        Elem(i).intElemSec(J, 1) = Elem(i - intTotal + 1).intElemSec(J, 1)
                    End If

                Next J
                Elem(i).intElemSec(1, 2) = Elem(i - intTotal + 1).intElemSec(1, 2)
                Elem(i).intElemSec(2, 2) = Elem(i - intTotal + 1).intElemSec(2, 2)
                Elem(i).intElemMaterial = Elem(i - intTotal + 1).intElemMaterial
                Elem(i).intWangGeShu = Elem(i - intTotal + 1).intWangGeShu
                Elem(i).dblXY(1, 1) = Elem(i - intTotal + 1).dblXY(1, 1)
                Elem(i).dblXY(1, 2) = Elem(i - intTotal + 1).dblXY(1, 2)
                Elem(i).dblXY(2, 1) = Elem(i - intTotal + 1).dblXY(2, 1)
                Elem(i).dblXY(2, 2) = Elem(i - intTotal + 1).dblXY(2, 2)
                Elem(i).dblXY(3, 1) = Elem(i - intTotal + 1).dblXY(3, 1)
                Elem(i).dblXY(3, 2) = Elem(i - intTotal + 1).dblXY(3, 2)
                Elem(i).dblXY(4, 1) = Elem(i - intTotal + 1).dblXY(4, 1)
                Elem(i).dblXY(4, 2) = Elem(i - intTotal + 1).dblXY(4, 2)

            ElseIf i > intVarSecElemNo - 1 Then
                If blnBridge Then
                    Elem(i).intElemSec(1, 1) = Elem(intVarSecElemNo).intElemSec(1, 1) + i - intVarSecElemNo
                    Elem(i).intElemSec(2, 1) = Elem(intVarSecElemNo).intElemSec(2, 1) + i - intVarSecElemNo
                End If
                Elem(i).intElemMaterial = Elem(intVarSecElemNo).intElemMaterial
                Elem(i).intWangGeShu = Elem(intVarSecElemNo).intWangGeShu
                If i = intVarSecElemNo + intTotal - 1 Then
                    If Not blnBridge Then
                        Elem(i).intElemSec(1, 1) = JL0 + intTotal - 1
                        Elem(i).intElemSec(2, 1) = Elem(intVarSecElemNo).intElemSec(2, 1)
                    End If
                    If Not blnEqualSec Then
                        Elem(i).intElemSec(2, 2) = Elem(intVarSecElemNo).intElemSec(2, 2)
                        If Not blnEqualSec Then
                            Elem(i).intElemSec(1, 2) = JS0 + intTotal - 1
                        Else
                            Elem(i).intElemSec(1, 2) = Elem(intVarSecElemNo).intElemSec(1, 2)
                        End If

                    Else
                        Elem(i).intElemSec(1, 2) = Elem(intVarSecElemNo).intElemSec(1, 2)
                        Elem(i).intElemSec(2, 2) = Elem(intVarSecElemNo).intElemSec(2, 2)
                    End If
                ElseIf i = intVarSecElemNo Then
                    If Not blnBridge Then
                        Elem(i).intElemSec(2, 1) = JL0 + 1
                        Elem(i).intElemSec(1, 1) = Elem(intVarSecElemNo).intElemSec(1, 1)
                    End If
                    Elem(i).intElemSec(1, 2) = Elem(intVarSecElemNo).intElemSec(1, 2)
                    If Not blnEqualSec Then Elem(i).intElemSec(2, 2) = JS0 + 1 Else Elem(i).intElemSec(2, 2) = Elem(i).intElemSec(1, 2)
                Else
                    If Not blnBridge Then
                        Elem(i).intElemSec(1, 1) = JL0 + i - intVarSecElemNo
                        Elem(i).intElemSec(2, 1) = JL0 + i - intVarSecElemNo + 1
                    End If
                    If Not blnEqualSec Then
                        Elem(i).intElemSec(1, 2) = JS0 + i - intVarSecElemNo
                        Elem(i).intElemSec(2, 2) = Elem(i).intElemSec(1, 2) + 1
                    Else
                        Elem(i).intElemSec(1, 2) = Elem(intVarSecElemNo).intElemSec(1, 2)
                        Elem(i).intElemSec(2, 2) = Elem(intVarSecElemNo).intElemSec(2, 2)
                    End If
                End If
            End If
        Next i
        ' Unequal ends add intTotal − 1 sections of intVarSecXianShu points each. They are stored
        ' after JBV0, and only columns 1 to JBV0 are copied, so the region past JBV0 is free for
        ' ComputeElem.
        If Not blnEqualSec Then
            tempJS0 = JS0 + intTotal - 1
            ReDim tempJVS(tempJS0)
            For i = 1 To tempJS0
                If i <= JS0 Then tempJVS(i) = JVS(i) Else tempJVS(i) = intVarSecXianShu

            Next i

            ReDim tempSSC(4 - 1, JBV0 + (intTotal - 1) * intVarSecXianShu)
            For i = 1 To JBV0
                For J = 1 To 3
                    tempSSC(J, i) = SSC(J, i)
                Next J
            Next i
        Else    '相似断面直接复制现有断面数据
            tempJS0 = JS0
            ReDim tempJVS(tempJS0)
            For i = 1 To tempJS0
                tempJVS(i) = JVS(i)
            Next i
            ReDim tempSSC(4 - 1, UBound(SSC, 2))
            For i = 1 To UBound(tempSSC, 2)
                For J = 1 To 3
                    tempSSC(J, i) = SSC(J, i)
                Next J
            Next i
        End If

    End Sub
    ''' <summary>
    ''' Fills the staged new sections and the corner coordinates of each piece. With equal ends,
    ''' only the corners are computed. It returns False after a message on a runtime error.
    ''' </summary>
    Private Function ComputeElem() As Boolean
        Dim i As Integer, J As Integer, iCol As Integer
        Dim DW As Single, DH As Single, sChange As Single, shC1 As Single, wC1 As Single, CS As Single, WC As Single
        Dim JMBJH As Single, KK As Integer
        Dim INM As Integer, IJ As Integer, IK As Integer, JS1 As Integer, JS2 As Integer
        On Error GoTo LAND1
        Dim DW1 As Single, DW2 As Single
        ComputeElem = False
        If Not blnEqualSec Then
            If OptMi.Checked Then
                KK = 2 : ReDim xbj1(KK), ybj1(KK)
                xbj1(1) = 0.5 * (SXZ(DanYuanShow, 1) + SXZ(DanYuanShow, 2))
                xbj1(KK) = 0.5 * (SXZ(DanYuanShow, 5) + SXZ(DanYuanShow, 6))
                ' IK and IJ are the LeiJi offsets of the first piece's start section and the last
                ' piece's end section, which are the two original end sections.
                IK = LeiJi(Elem(intVarSecElemNo).intElemSec(1, 2), tempJVS)
                IJ = LeiJi(Elem(intVarSecElemNo + intTotal - 1).intElemSec(2, 2), tempJVS)
                ' DH and DW are the row-2 values of each end's last point. Subtracting them makes
                ' that point 0, so the shapes are interpolated relative to it; the shift is added
                ' back later and interpolated on its own.
                DH = tempSSC(2, IK + intVarSecXianShu)
                DW = tempSSC(2, IJ + intVarSecXianShu)
                For i = 1 To intVarSecXianShu
                    tempSSC(2, IK + i) = tempSSC(2, IK + i) - DH
                    tempSSC(2, IJ + i) = tempSSC(2, IJ + i) - DW
                Next i
                For i = 1 To intVarSecXianShu
                    For iCol = 1 To 3
                        ' When the last point's row-3 value is negative, the same marker the
                        ' header test uses, column 3 is copied from the i-end for every new
                        ' section instead of being interpolated.
                        If iCol = 3 And tempSSC(3, IK + intVarSecXianShu) < 0 Then
                            For J = 0 To intTotal - 2
                                tempSSC(iCol, JBV0 + i + J * intVarSecXianShu) = tempSSC(iCol, IK + i)
                            Next J
                        Else
                            ' The band is chosen from the original row-2 value: above half of DH,
                            ' between 0.005 and half, or at or below 0.005.
                            If tempSSC(2, IK + i) + DH > 0.5 * DH Then wC1 = CDbl(Text3.Text) : shC1 = CDbl(Text0.Text)
                            If tempSSC(2, IK + i) + DH > 0.005 And tempSSC(2, IK + i) + DH <= 0.5 * DH Then wC1 = CDbl(Text4.Text) : shC1 = CDbl(Text1.Text)
                            If tempSSC(2, IK + i) + DH <= 0.005 Then wC1 = CDbl(Text5.Text) : shC1 = CDbl(Text2.Text)
                            ybj1(1) = tempSSC(iCol, IK + i)
                            ybj1(KK) = tempSSC(iCol, IJ + i)
                            If Math.Abs(xbj1(KK) - xbj1(1)) < 0.001 Then GoTo LAND1
                            ' y = y_near + (y_far − y_near) · (distance from c / distance from c
                            ' to the far end)^k, held flat on the side of c nearest the near end.
                            ' With x1 = 0, xK = 10, c = 10, k = 2, y1 = 2, yK = 1: at x = 4, (6 ×
                            ' 0.1)² = 0.36, so y = 1.36.
                            If Math.Abs(wC1 - xbj1(1)) < Math.Abs(wC1 - xbj1(KK)) Then
                                DW1 = 1 / (xbj1(KK) - wC1)
                            Else
                                DW1 = 1 / (wC1 - xbj1(1))
                            End If
                            ' New section J sits at JBV0 + J·N + i and belongs to the interior
                            ' point inX(J + 1). J runs over 0 to intTotal − 2 because the two end
                            ' points keep their original sections.
                            For J = 0 To intTotal - 2
                                If Math.Abs(wC1 - xbj1(1)) < Math.Abs(wC1 - xbj1(KK)) Then
                                    If inX(J + 1) <= wC1 Then
                                        tempSSC(iCol, JBV0 + i + J * intVarSecXianShu) = ybj1(1)
                                    Else
                                        tempSSC(iCol, JBV0 + i + J * intVarSecXianShu) = ybj1(1) + (ybj1(KK) - ybj1(1)) * ((inX(J + 1) - wC1) * DW1) ^ (shC1)
                                    End If
                                Else
                                    If inX(J + 1) >= wC1 Then
                                        tempSSC(iCol, JBV0 + i + J * intVarSecXianShu) = ybj1(KK)
                                    Else
                                        tempSSC(iCol, JBV0 + i + J * intVarSecXianShu) = ybj1(KK) + (ybj1(1) - ybj1(KK)) * ((wC1 - inX(J + 1)) * DW1) ^ (shC1)
                                    End If
                                End If
                            Next J
                        End If
                    Next iCol
                Next i
                ' The shifts are restored on the end sections, and then the shift itself is
                ' interpolated with the Text5/Text2 band and added to every point of each new
                ' section.
                For i = 1 To intVarSecXianShu
                    tempSSC(2, IK + i) = tempSSC(2, IK + i) + DH
                    tempSSC(2, IJ + i) = tempSSC(2, IJ + i) + DW
                Next i
                DW1 = 1 / (xbj1(KK) - xbj1(1))
                ybj1(1) = DH : ybj1(KK) = DW
                wC1 = CDbl(Text5.Text) : shC1 = CDbl(Text2.Text)
                If Math.Abs(wC1 - xbj1(1)) < Math.Abs(wC1 - xbj1(KK)) Then DW1 = 1 / (xbj1(KK) - wC1) Else DW1 = 1 / (wC1 - xbj1(1))
                For J = 0 To intTotal - 2
                    If Math.Abs(wC1 - xbj1(1)) < Math.Abs(wC1 - xbj1(KK)) Then
                        If inX(J + 1) <= wC1 Then DH = ybj1(1) Else DH = ybj1(1) + (ybj1(KK) - ybj1(1)) * ((inX(J + 1) - wC1) * DW1) ^ (shC1)

                    Else
                        If inX(J + 1) >= wC1 Then DH = ybj1(KK) Else DH = ybj1(KK) + (ybj1(1) - ybj1(KK)) * ((wC1 - inX(J + 1)) * DW1) ^ (shC1)
                    End If
                    IJ = JBV0 + J * intVarSecXianShu
                    For i = 1 To intVarSecXianShu
                        tempSSC(2, IJ + i) = tempSSC(2, IJ + i) + DH
                    Next i
                Next J
            Else

                ' In the grid options the abscissa is arc length from 0 to the full length, so
                ' sections vary along the curved axis rather than along x.
                If OptLine.Checked Then KK = 2
                If OptParabolaTw.Checked Then KK = 3
                If OptParabolaTh.Checked Then KK = 4
                ReDim xbj1(KK), ybj1(KK)

                xbj1(1) = 0
                xbj1(KK) = dblElemNoLength(intTotal)
                ' A user position becomes an arc position. For bridge elements it is the
                ' horizontal distance from SXZ 1. Otherwise the code finds the division segment
                ' that contains it in x or y, skipping segments shorter than 0.005 in that axis,
                ' and adds the straight distance from that segment's start.
                If KK > 2 Then
                    If blnBridge Then
                        xbj1(2) = CDbl(txtOne.Text) - SXZ(DanYuanShow, 1)
                    Else
                        xbj1(2) = CDbl(txtOne.Text)
                        ybj1(2) = CDbl(txtOneY.Text) + LiMianZuoBiao_Z(LXJH, xbj1(2))
                        For J = 0 To intTotal - 1
                            If ((xbj1(2) - inX(J)) * (xbj1(2) - inX(J + 1)) <= 0 And Math.Abs(inX(J) - inX(J + 1)) > 0.005) Or ((ybj1(2) - inY(J)) * (ybj1(2) - inY(J + 1)) <= 0 And Math.Abs(inY(J) - inY(J + 1)) > 0.005) Then
                                xbj1(2) = dblElemNoLength(J) + Math.Sqrt((xbj1(2) - inX(J)) * (xbj1(2) - inX(J)) + (ybj1(2) - inY(J)) * (ybj1(2) - inY(J)))
                                Exit For
                            End If
                        Next J
                    End If

                    If KK = 4 Then
                        If blnBridge Then
                            xbj1(3) = CDbl(txtTwo.Text) - SXZ(DanYuanShow, 1)
                        Else
                            xbj1(3) = CDbl(txtTwo.Text)
                            ybj1(3) = CDbl(txtTwoY.Text) + LiMianZuoBiao_Z(LXJH, xbj1(3))
                            For J = 0 To intTotal - 1
                                If ((xbj1(3) - inX(J)) * (xbj1(3) - inX(J + 1)) <= 0 And Math.Abs(inX(J) - inX(J + 1)) > 0.005) Or ((ybj1(3) - inY(J)) * (ybj1(3) - inY(J + 1)) <= 0 And Math.Abs(inY(J) - inY(J + 1)) > 0.005) Then
                                    xbj1(3) = dblElemNoLength(J) + Math.Sqrt((xbj1(3) - inX(J)) * (xbj1(3) - inX(J)) + (ybj1(3) - inY(J)) * (ybj1(3) - inY(J)))
                                    Exit For
                                End If
                            Next J

                        End If
                    End If
                    ' LAGn needs distinct abscissas, so positions that coincide are refused.
                    If Not CheckArray(KK, xbj1) Then MsgBox("您的输入的内差点坐标有误！", MsgBoxStyle.OkOnly, "桥梁荷载试验分析系统——BLT") : Exit Function
                End If

                JS1 = LeiJi(Elem(intVarSecElemNo).intElemSec(1, 2), tempJVS)
                JS2 = LeiJi(Elem(intVarSecElemNo + intTotal - 1).intElemSec(2, 2), tempJVS)

                For i = 1 To intVarSecXianShu

                    For iCol = 1 To 3
                        If iCol = 3 And tempSSC(3, JS1 + intVarSecXianShu) < 0 Then

                            For J = 0 To intTotal - 2
                                tempSSC(iCol, JBV0 + i + J * intVarSecXianShu) = tempSSC(iCol, JS1 + i)
                            Next J
                        Else
                            ybj1(1) = tempSSC(iCol, JS1 + i)
                            ybj1(KK) = tempSSC(iCol, JS2 + i)
                            ' The intermediate values come from the grids (row i, column iCol),
                            ' not from SSC, so edits that were never copied back still take
                            ' effect.
                            If KK > 2 Then ybj1(2) = GetFloat(lxgrdSecOne, i, iCol)
                            If KK = 4 Then ybj1(3) = GetFloat(lxgrdSecTwo, i, iCol)

                            For J = 0 To intTotal - 2
                                tempSSC(iCol, JBV0 + i + J * intVarSecXianShu) = LAGn(KK, dblElemNoLength(J + 1), xbj1, ybj1)
                            Next J
                        End If
                    Next iCol
                Next i
            End If

        End If
        ' Bridge corners: corners 1 and 2 take x = inX(i) and corners 3 and 4 take inX(i + 1). The
        ' top is LiMianZuoBiao_Z and the bottom is the top minus the section's row-2 range from
        ' JMGD.
        If blnBridge Then
            For i = 0 To intTotal - 1
                Elem(intVarSecElemNo + i).dblXY(1, 1) = inX(i)
                Elem(intVarSecElemNo + i).dblXY(2, 1) = inX(i)
                Elem(intVarSecElemNo + i).dblXY(3, 1) = inX(i + 1)
                Elem(intVarSecElemNo + i).dblXY(4, 1) = inX(i + 1)
                Elem(intVarSecElemNo + i).dblXY(1, 2) = LiMianZuoBiao_Z(LXJH, inX(i))
                IJ = LeiJi(Elem(intVarSecElemNo + i).intElemSec(1, 2), tempJVS)
                DW = JMGD(IJ, intVarSecXianShu, tempSSC)
                Elem(intVarSecElemNo + i).dblXY(2, 2) = Elem(intVarSecElemNo + i).dblXY(1, 2) - DW
                Elem(intVarSecElemNo + i).dblXY(3, 2) = LiMianZuoBiao_Z(LXJH, inX(i + 1))
                IJ = LeiJi(Elem(intVarSecElemNo + i).intElemSec(2, 2), tempJVS)
                DW = JMGD(IJ, intVarSecXianShu, tempSSC)
                Elem(intVarSecElemNo + i).dblXY(4, 2) = Elem(intVarSecElemNo + i).dblXY(3, 2) - DW

            Next i
        Else
            ' Non-bridge corners sit ±DW/2 off the segment along its normal, using the segment
            ' angle WC at both ends as radians for Math.Sin and Math.Cos. At angle 0 with DW = 2,
            ' the corners are (x, y + 1) and (x, y − 1).
            For i = 0 To intTotal - 1
                WC = Drawpicture.Angle_p1_p2(inX(i), inY(i), inX(i + 1), inY(i + 1))
                IJ = LeiJi(Elem(intVarSecElemNo + i).intElemSec(1, 2), tempJVS)
                DW = JMGD(IJ, intVarSecXianShu, tempSSC)

                Elem(intVarSecElemNo + i).dblXY(1, 1) = CSng(inX(i) - 0.5 * Math.Sin(WC) * DW)
                Elem(intVarSecElemNo + i).dblXY(2, 1) = CSng(inX(i) + 0.5 * Math.Sin(WC) * DW)
                Elem(intVarSecElemNo + i).dblXY(1, 2) = CSng(inY(i) + 0.5 * Math.Cos(WC) * DW)
                Elem(intVarSecElemNo + i).dblXY(2, 2) = CSng(inY(i) - 0.5 * Math.Cos(WC) * DW)

                IJ = LeiJi(Elem(intVarSecElemNo + i).intElemSec(2, 2), tempJVS)
                DW = JMGD(IJ, intVarSecXianShu, tempSSC)
                Elem(intVarSecElemNo + i).dblXY(3, 1) = CSng(inX(i + 1) - 0.5 * Math.Sin(WC) * DW)
                Elem(intVarSecElemNo + i).dblXY(4, 1) = CSng(inX(i + 1) + 0.5 * Math.Sin(WC) * DW)
                Elem(intVarSecElemNo + i).dblXY(3, 2) = CSng(inY(i + 1) + 0.5 * Math.Cos(WC) * DW)
                Elem(intVarSecElemNo + i).dblXY(4, 2) = CSng(inY(i + 1) - 0.5 * Math.Cos(WC) * DW)

            Next i
        End If

        ComputeElem = True
        Exit Function
LAND1:
        MsgBox("计算变宽点信息时出错，请检查有关数据！", MsgBoxStyle.OkOnly, "桥梁荷载试验分析系统——BLT")
    End Function
    ''' <summary>
    ''' Returns the height range in row 2 of H over the N points after offset M (a section's
    ''' LeiJi), indices M+1..M+N. The starting values of ±1000
    ''' assume heights lie between -1000 and 1000.
    ''' </summary>
    Function JMGD(ByVal M As Integer, ByVal N As Integer, ByVal H(,) As Single) As Single
        Dim i As Integer
        Dim DMIN As Single, DMAX As Single
        DMIN = 1000 : DMAX = -DMIN
        For i = M + 1 To M + N
            If DMIN > H(2, i) Then DMIN = H(2, i)
            If DMAX < H(2, i) Then DMAX = H(2, i)
        Next i
        ' Row-2 values 0, −1.2 and −0.4 give 0 − (−1.2) = 1.2.
        JMGD = DMAX - DMIN
    End Function
    ''' <summary>
    ''' Writes the staged split into the shared tables. It backs up every table that ReDim will
    ''' clear, grows the element counts by intTotal − 1, rebuilds JEOR and SXZ from Elem, re-places
    ''' rows that follow the elements, and spreads per-element values over the new pieces. It must
    ''' run last in the chain.
    ''' </summary>
    Private Sub UpdateElemInfo()
        On Error Resume Next
        Dim i As Integer, J As Integer
        Dim XiaLBiao1(,) As Single, IJKN(,) As Single, XHBJ(,) As Integer, JEORBak(,) As Integer
        Dim NC As Integer
        ReDim XHBJ(FJED, 4 - 1), XiaLBiao1(FJED, 3 - 1)
        For i = 1 To FJED
            For J = 1 To 2
                XHBJ(i, J) = FQMXDYXXI(i, J)
                XiaLBiao1(i, J) = FQMXDYXXD(i, J)
            Next J
            ' After the inner loop J is 3, so this copies the third column.
            XHBJ(i, J) = FQMXDYXXI(i, J)
        Next i
        ReDim JEORBak(JE0, 7 - 1)
        For i = 1 To JE0
            For J = 1 To 6
                JEORBak(i, J) = JEOR(i, J)
            Next J
        Next i
        ' Rows of SXZ past JE0 are saved here, because the ReDim below clears SXZ and these rows
        ' must move to follow the new last element.
        ReDim IJKN(JLB, UBound(SXZ, 2))
        For i = 1 To JLB
            For J = 1 To UBound(SXZ, 2)
                IJKN(i, J) = SXZ(JE0 + i, J)
            Next J
        Next i
        Dim JRC(,) As Integer
        ReDim JRC(JED, 2 - 1)
        For i = 1 To JED
            For J = 0 To 1
                JRC(i, J) = QMXHLJM(i, J)
            Next J
        Next i
        ' A bridge split grows JED. Any other split grows FJED, and NC is the split element's
        ' position counted from JED.
        If blnBridge Then
            JED = JED + intTotal - 1
        Else
            FJED = FJED + intTotal - 1
            NC = intVarSecElemNo - JED
        End If
        ' QMXHLJM rows after the split element move down by intTotal − 1. For a non-bridge split
        ' the element number exceeds JED, so every row is copied in place.
        ReDim QMXHLJM(JED, 2 - 1)
        For i = 1 To UBound(JRC, 1)
            For J = 0 To 1
                If i > intVarSecElemNo Then
                    QMXHLJM(i + intTotal - 1, J) = JRC(i, J)
                Else
                    QMXHLJM(i, J) = JRC(i, J)
                End If
            Next J
        Next i
        ' JE0 becomes the new element count, and the saved trailing rows are written after it.
        JE0 = UBound(Elem)
        JE1 = JE0 + JLB
        ReDim JEOR(JE0, 7 - 1), SXZ(JE1, 9 - 1)
        For i = 1 To JLB
            For J = 1 To 8
                SXZ(JE0 + i, J) = IJKN(i, J)
            Next J
        Next i
        For i = 1 To JE0
            JEOR(i, 1) = Elem(i).intElemSec(1, 1)
            JEOR(i, 2) = Elem(i).intElemSec(2, 1)
            JEOR(i, 3) = Elem(i).intElemSec(1, 2)
            JEOR(i, 4) = Elem(i).intElemSec(2, 2)
            JEOR(i, 5) = Elem(i).intElemMaterial
            JEOR(i, 6) = Elem(i).intWangGeShu
            SXZ(i, 1) = Elem(i).dblXY(1, 1)
            SXZ(i, 3) = Elem(i).dblXY(1, 2)
            SXZ(i, 2) = Elem(i).dblXY(2, 1)
            SXZ(i, 4) = Elem(i).dblXY(2, 2)
            SXZ(i, 5) = Elem(i).dblXY(3, 1)
            SXZ(i, 7) = Elem(i).dblXY(3, 2)
            SXZ(i, 6) = Elem(i).dblXY(4, 1)
            SXZ(i, 8) = Elem(i).dblXY(4, 2)
        Next i
        If FJED > 0 Then
            ReDim FQMXDYXXI(FJED, 4 - 1)
            ReDim FQMXDYXXD(FJED, 3 - 1)
            If blnBridge Then
                For i = 1 To FJED
                    For J = 1 To 2
                        FQMXDYXXI(i, J) = XHBJ(i, J)
                        FQMXDYXXD(i, J) = XiaLBiao1(i, J)
                    Next J
                    FQMXDYXXI(i, J) = XHBJ(i, J)
                Next i
            Else
                For i = 1 To NC - 1
                    For J = 1 To 2
                        FQMXDYXXI(i, J) = XHBJ(i, J)
                        FQMXDYXXD(i, J) = XiaLBiao1(i, J)
                    Next J
                    FQMXDYXXI(i, J) = XHBJ(i, J)
                Next i
                ' Each non-bridge piece takes NC's first and third FQMXDYXXI values, and its two
                ' FQMXDYXXD values are interpolated by length fraction. Ends 0 and 6 over
                ' cumulative lengths 0, 2, 4, 6 give pieces [0, 2], [2, 4] and [4, 6]. Later rows
                ' shift by intTotal − 1.
                For i = NC To NC + intTotal - 1
                    For J = 1 To 3
                        If J = 2 Then
                            FQMXDYXXI(NC, J) = XHBJ(NC, J)
                        Else
                            FQMXDYXXI(i, J) = XHBJ(NC, J)
                        End If
                    Next J
                    FQMXDYXXD(i, 1) = XiaLBiao1(NC, 1) + (XiaLBiao1(NC, 2) - XiaLBiao1(NC, 1)) * dblElemNoLength(i - NC) / dblElemNoLength(intTotal)
                    FQMXDYXXD(i, 2) = XiaLBiao1(NC, 1) + (XiaLBiao1(NC, 2) - XiaLBiao1(NC, 1)) * dblElemNoLength(i - NC + 1) / dblElemNoLength(intTotal)
                Next i
                For i = NC + intTotal To FJED
                    For J = 1 To 2
                        FQMXDYXXI(i, J) = XHBJ(i - intTotal + 1, J)
                        FQMXDYXXD(i, J) = XiaLBiao1(i - intTotal + 1, J)
                    Next J
                    FQMXDYXXI(i, J) = XHBJ(i - intTotal + 1, J)
                Next i
            End If

        End If

        ' The section tables change only when new sections were made; JBV0 then becomes the last
        ' column of tempSSC.
        If Not blnEqualSec Then
            JS0 = tempJS0
            ReDim JVS(tempJS0)

            For i = 1 To tempJS0
                JVS(i) = tempJVS(i)
            Next i
            JBV0 = UBound(tempSSC, 2)

            ReDim SSC(UBound(tempSSC, 1), UBound(tempSSC, 2))
            For i = 1 To UBound(tempSSC, 1)
                For J = 1 To UBound(tempSSC, 2)
                    SSC(i, J) = tempSSC(i, J)
                Next J
            Next i
        End If


    End Sub
    ''' <summary>
    ''' Asks for a .dxf file. An empty name, as on cancel, skips reading; otherwise Dxf.JieMianRead
    ''' gets the path with the arguments 6 and 12.
    ''' </summary>
    Private Sub ReadDXF()
        Dim ReturnStr As String
        Dim FormD As Dxf

        On Error Resume Next

        CommonDialog1Open.Filter = "*.dxf|*.dxf"    '打开AutoCAD储存的图形文件
        CommonDialog1Open.CheckFileExists = True
        CommonDialog1Open.CheckPathExists = True
        CommonDialog1Open.ShowDialog()
        ReturnStr = CommonDialog1Open.FileName
        If ReturnStr <> "" Then
            FormD = New Dxf
            FormD.JieMianRead(ReturnStr, 6, 12)
        End If
    End Sub
    ''' <summary>
    ''' Builds an 8-node solid model of the new pieces in XYZ_Ele_JD and shows it. Two passes of
    ''' ElementWebS run, the first to count and size, the second to place nodes. It returns False if
    ''' any piece fails or OUTPath is shorter than 3 characters.
    ''' </summary>
    Private Function Show3DModel() As Boolean
        Dim i As Integer, J As Integer, KK As Integer, jd As Integer, JX As Integer, DD As Integer
        Dim AngMid As Single, AngStart As Single, AngEnd As Single
        Dim Xm As Single, Ym As Single, Zm As Single, HF_6 As Single, HF_10 As Single
        On Error Resume Next
        Dim blnRt As Boolean
        Show3DModel = False
        '实体单元循环
        jd = 0 : DD = -1
        BackupEle_ST()
        ' DD starts at −1, so it ends as the last zero-based solid index, and jd counts 8 nodes
        ' per solid. Three pieces with JMK(0) = 4 each give DD = 11 and jd = 96.
        For i = 1 To intTotal
            blnRt = SET3D.ElementWebS(False, False, False, DAOJIAOCC, intVarSecElemNo + i - 1, JMK, SXZB, ELE_ST)
            If Not blnRt Then
                Me.Cursor = Windows.Forms.Cursors.Default

                Exit Function
            Else
                DD = DD + JMK(0)
                jd = jd + 8 * JMK(0)
            End If
        Next i

        If Len(OUTPath) < 3 Then Exit Function
        XYZ_Ele_JD.Node = jd

        ReDim XYZ_Ele_JD.X(jd), XYZ_Ele_JD.Y(jd), XYZ_Ele_JD.Z(jd), XYZ_Ele_JD.Restrict(jd)
        ' Only solids are produced. The counts for the other element kinds are set to −1, and
        ' SolidGN is the last zero-based piece index.
        XYZ_Ele_JD.SolidGN = intTotal - 1
        XYZ_Ele_JD.Solid = DD
        ReDim XYZ_Ele_JD.SolidN8(DD, 8 - 1), XYZ_Ele_JD.SolidGroup(XYZ_Ele_JD.SolidGN)

        XYZ_Ele_JD.Shell = -1
        XYZ_Ele_JD.ShellGN = -1
        XYZ_Ele_JD.Truss = -1
        XYZ_Ele_JD.TrussGN = -1
        XYZ_Ele_JD.Beam = -1
        XYZ_Ele_JD.BeamGN = -1
        XYZ_Ele_JD.BeamCJN = -1
        ' The counters are reset so the second pass numbers nodes and solids in the same order the
        ' arrays were sized for.
        jd = 0 : DD = -1

        For i = 1 To intTotal
            blnRt = SET3D.ElementWebS(False, False, False, DAOJIAOCC, intVarSecElemNo + i - 1, JMK, SXZB, ELE_ST)
            If Not blnRt Then
                Me.Cursor = Windows.Forms.Cursors.Default

                Exit Function
            End If
            XYZ_Ele_JD.SolidGroup(i - 1) = JMK(0)


            ' Non-bridge face angles are averaged with the neighbouring segments, so adjacent
            ' pieces share a joint plane; the first and last faces use their own segment angle.
            ' HF_6 and HF_10 are half the last point's row-2 value at the start and end sections.
            If Not blnBridge Then
                AngMid = Drawpicture.Angle_p1_p2(inX(i - 1), inY(i - 1), inX(i), inY(i))
                JX = LeiJi(Elem(intVarSecElemNo + i - 1).intElemSec(1, 2), tempJVS)
                HF_6 = 0.5 * tempSSC(2, JX + intVarSecXianShu)
                JX = LeiJi(Elem(intVarSecElemNo + i - 1).intElemSec(2, 2), tempJVS)
                HF_10 = 0.5 * tempSSC(2, JX + intVarSecXianShu)
                If i > 1 Then
                    AngStart = Drawpicture.Angle_p1_p2(inX(i - 2), inY(i - 2), inX(i - 1), inY(i - 1))
                    AngStart = 0.5 * (AngStart + AngMid)
                Else
                    AngStart = AngMid
                End If
                If i < intTotal Then
                    AngEnd = Drawpicture.Angle_p1_p2(inX(i), inY(i), inX(i + 1), inY(i + 1))
                    AngEnd = 0.5 * (AngEnd + AngMid)
                Else
                    AngEnd = AngMid
                End If
            End If
            ' Nodes 1 to 4 come from SXZB(0, KK, ·) on the start face and nodes 5 to 8 from
            ' SXZB(1, KK, ·) on the end face, each using a column pair 2J − 1 (Y) and 2J. Bridge
            ' nodes take X from the station; other nodes are pushed along the face normal.
            For KK = 1 To JMK(0)
                DD = DD + 1
                For J = 1 To 8
                    If J <= 4 Then
                        If blnBridge Then
                            Xm = inX(i - 1)
                            Zm = SXZB(0, KK, 2 * J)
                        Else
                            Xm = CSng(inX(i - 1) - Math.Sin(AngStart) * (HF_6 + SXZB(0, KK, 2 * J)))
                            Zm = CSng(inY(i - 1) + Math.Cos(AngStart) * (HF_6 + SXZB(0, KK, 2 * J)))
                        End If
                        Ym = SXZB(0, KK, 2 * J - 1)
                    Else
                        If blnBridge Then
                            Xm = inX(i)
                            Zm = SXZB(1, KK, 2 * (J - 4))
                        Else
                            Xm = CSng(inX(i) - Math.Sin(AngEnd) * (HF_10 + SXZB(1, KK, 2 * (J - 4))))
                            Zm = CSng(inY(i) + Math.Cos(AngEnd) * (HF_10 + SXZB(1, KK, 2 * (J - 4))))
                        End If
                        Ym = SXZB(1, KK, 2 * (J - 4) - 1)
                    End If
                    jd = jd + 1 : XYZ_Ele_JD.X(jd) = Xm : XYZ_Ele_JD.Y(jd) = Ym : XYZ_Ele_JD.Z(jd) = Zm
                    ' Node numbers start at 1 because jd is incremented before use, while solid
                    ' slots start at 0.
                    XYZ_Ele_JD.SolidN8(DD, J - 1) = jd
                Next J
            Next KK
        Next i
        Show3D_JD.Show()
        Show3DModel = True
    End Function
    ''' <summary>
    ''' Returns False as soon as two neighbouring values among aa(1..k) differ by less than
    ''' 0.000001, which would leave interpolation along that axis with duplicate abscissas.
    ''' </summary>
    Public Function CheckArray(ByRef k As Integer, ByRef aa() As Single) As Boolean
        Dim i As Integer
        On Error Resume Next
        CheckArray = False
        For i = 1 To k - 1
            If Math.Abs(aa(i) - aa(i + 1)) < 0.000001 Then Exit Function
        Next i
        CheckArray = True
    End Function
    ''' <summary>
    ''' Splits element row0 into intTotal0 pieces without using the form. chd(1..intTotal0 − 1) are
    ''' successive spacings along the chord. MiZh(0..2) are band exponents, MiZh(3..5) band centres,
    ''' and MiZh(6) and MiZh(7) the centreline exponent and centre. It follows the power-law or
    ''' straight path of the form and finishes with UpdateElemInfo.
    ''' </summary>
    Public Sub JMNCCAL(ByRef row0 As Integer, ByRef intTotal0 As Integer, ByRef chd() As Single, ByRef MiZh() As Single)
        Dim i As Integer, J As Integer, K As Integer
        On Error GoTo L1


        intVarSecElemNo = row0
        intTotal = intTotal0


        ' The same point-count check as Load, since sections are generated point by point.
        If JVS(JEOR(row0, 3)) <> JVS(JEOR(row0, 4)) Then
            MsgBox(row0 & "单元两端截面变宽点的个数不同截面不相似，无法由系统在锚固点处增加单元端面！请检查数据。", MsgBoxStyle.OkOnly, "桥梁荷载试验分析系统——BLT")
            Exit Sub
        End If
        intVarSecXianShu = JVS(JEOR(row0, 3))


        If row0 <= JED Then blnBridge = True Else blnBridge = False
        If JEOR(row0, 3) = JEOR(row0, 4) Then blnEqualSec = True Else blnEqualSec = False
        MidsecDXF = False
        Dim DW As Single, DH As Single, wC1 As Single, WC As Single
        Dim KK As Integer, IJ As Integer
        Dim JS1 As Integer, JS2 As Integer, WIdx As Integer
        Dim DW1 As Single, DW2 As Single, DH1 As Single, DH2 As Single, PowD As Single
        Dim QuXian As Boolean

        ' The power law is used only when at least one of the four exponents is 2 or more;
        ' otherwise straight interpolation is used.
        If MiZh(0) < 2 And MiZh(1) < 2 And MiZh(2) < 2 And MiZh(6) < 2 Then QuXian = False Else QuXian = True
        Call InitialElem()
        ' Same five-point centreline as DiviedElem's power option, with the centre and exponent
        ' taken from MiZh(7) and MiZh(6).
        If Not blnBridge And QuXian Then
            KK = 5 : ReDim xbj1(KK), ybj1(KK)
            xbj1(1) = 0.5 * (SXZ(row0, 1) + SXZ(row0, 2))
            ybj1(1) = 0.5 * (SXZ(row0, 3) + SXZ(row0, 4))
            xbj1(KK) = 0.5 * (SXZ(row0, 5) + SXZ(row0, 6))
            ybj1(KK) = 0.5 * (SXZ(row0, 7) + SXZ(row0, 8))
            '  多边形变截面>2的幂函数节段内差方案（利用已有节点）
            wC1 = MiZh(7)
            PowD = MiZh(6)
            DW1 = Math.Abs(xbj1(KK) - wC1)
            DW2 = Math.Abs(xbj1(1) - wC1)
            DW1 = DW1 ^ PowD - DW2 ^ PowD
            If Math.Abs(DW1) <= 0.001 Then GoTo L1
            DH1 = (ybj1(KK) - ybj1(1)) / DW1
            DH2 = ybj1(1) - DH1 * DW2 ^ PowD
            For K = 2 To KK - 1
                xbj1(K) = xbj1(1) + (K - 1) / (KK - 1) * (xbj1(KK) - xbj1(1))
                DW2 = Math.Abs(xbj1(K) - wC1)
                ybj1(K) = DH1 * DW2 ^ PowD + DH2
            Next K
        Else        '垂直单元按平面内差计算
            ' Bridge elements, and curves with all exponents below 2, use a straight line between
            ' the corners (SXZ 1, SXZ 3) and (SXZ 5, SXZ 7).
            KK = 2 : ReDim xbj1(KK), ybj1(KK)
            xbj1(1) = SXZ(row0, 1)
            ybj1(1) = SXZ(row0, 3)
            xbj1(KK) = SXZ(row0, 5)
            ybj1(KK) = SXZ(row0, 7)
        End If

        ReDim inX(intTotal), inY(intTotal), dblElemNoLength(intTotal)
        dblElemNoLength(0) = 0
        inX(0) = xbj1(1)
        inY(0) = ybj1(1)
        DW2 = xbj1(1)
        DH2 = ybj1(1)

        Dim AngleP11_P22 As Single
        ' The chord angle projects each spacing onto the axis that changes more; the other
        ' coordinate comes from LAGn. For a horizontal chord, spacings 3 and 3 advance x by 3 and
        ' then 6.
        AngleP11_P22 = Drawpicture.Angle_p1_p2(xbj1(1), ybj1(1), xbj1(KK), ybj1(KK))

        For i = 1 To intTotal - 1   '又节段多边形单元中，计算控制点
            If Math.Abs(xbj1(KK) - xbj1(1)) > Math.Abs(ybj1(KK) - ybj1(1)) Then
                DW1 = DW2 + chd(i) * Math.Cos(AngleP11_P22)
                DH1 = LAGn(KK, DW1, xbj1, ybj1)
            Else
                DH1 = DH2 + chd(i) * Math.Sin(AngleP11_P22)
                DW1 = LAGn(KK, DH1, ybj1, xbj1)
            End If
            ' The cumulative length adds the straight distance between successive unrounded
            ' points; the stored inX and inY are rounded to two decimals.
            dblElemNoLength(i) = dblElemNoLength(i - 1) + Math.Sqrt((DW1 - DW2) * (DW1 - DW2) + (DH1 - DH2) * (DH1 - DH2))
            DW2 = DW1 : DH2 = DH1
            inX(i) = CDbl(Format(DW2, "0.00"))
            inY(i) = CDbl(Format(DH2, "0.00"))
        Next i
        ' The last point is forced to the exact end, and its distance closes dblElemNoLength.
        inX(intTotal) = CDbl(Format(xbj1(KK), "0.00"))
        inY(intTotal) = CDbl(Format(ybj1(KK), "0.00"))

        dblElemNoLength(intTotal) = dblElemNoLength(intTotal - 1) + Math.Sqrt((xbj1(KK) - DW2) * (xbj1(KK) - DW2) + (ybj1(KK) - DH2) * (ybj1(KK) - DH2))

        ' ReDefineElem needs intTotal and the division points first, and its staged section arrays
        ' must exist before they are filled below.
        Call ReDefineElem()

        If Not blnEqualSec Then
            If QuXian Then
                KK = 2 : ReDim xbj1(KK), ybj1(KK)
                xbj1(1) = 0.5 * (SXZ(row0, 1) + SXZ(row0, 2))
                xbj1(KK) = 0.5 * (SXZ(row0, 5) + SXZ(row0, 6))
                JS1 = LeiJi(Elem(intVarSecElemNo).intElemSec(1, 2), tempJVS)
                JS2 = LeiJi(Elem(intVarSecElemNo + intTotal - 1).intElemSec(2, 2), tempJVS)
                DH = tempSSC(2, JS1 + intVarSecXianShu)
                DW = tempSSC(2, JS2 + intVarSecXianShu)
                For i = 1 To intVarSecXianShu
                    tempSSC(2, JS1 + i) = tempSSC(2, JS1 + i) - DH
                    tempSSC(2, JS2 + i) = tempSSC(2, JS2 + i) - DW
                Next i
                For i = 1 To intVarSecXianShu
                    For J = 1 To 3
                        If J = 3 And tempSSC(3, JS1 + intVarSecXianShu) < 0 Then
                            For K = 0 To intTotal - 2
                                tempSSC(J, JBV0 + i + K * intVarSecXianShu) = tempSSC(J, JS1 + i)
                            Next K
                        Else
                            ' WIdx 0, 1 and 2 select exponent MiZh(WIdx) and centre MiZh(3 +
                            ' WIdx). The band thresholds match ComputeElem's Text boxes.
                            If tempSSC(2, JS1 + i) + DH > 0.5 * DH Then WIdx = 0
                            If tempSSC(2, JS1 + i) + DH > 0.005 And tempSSC(2, JS1 + i) + DH <= 0.5 * DH Then WIdx = 1
                            If tempSSC(2, JS1 + i) + DH <= 0.005 Then WIdx = 2
                            ybj1(1) = tempSSC(J, JS1 + i)
                            ybj1(KK) = tempSSC(J, JS2 + i)
                            wC1 = MiZh(3 + WIdx)
                            PowD = MiZh(WIdx)
                            If Math.Abs(xbj1(KK) - xbj1(1)) < 0.001 Then GoTo L1
                            If Math.Abs(wC1 - xbj1(1)) < Math.Abs(wC1 - xbj1(KK)) Then
                                DW1 = 1 / (xbj1(KK) - wC1)
                            Else
                                DW1 = 1 / (wC1 - xbj1(1))
                            End If
                            For K = 0 To intTotal - 2
                                If Math.Abs(wC1 - xbj1(1)) < Math.Abs(wC1 - xbj1(KK)) Then
                                    If inX(K + 1) <= wC1 Then
                                        tempSSC(J, JBV0 + i + K * intVarSecXianShu) = ybj1(1)
                                    Else
                                        tempSSC(J, JBV0 + i + K * intVarSecXianShu) = ybj1(1) + (ybj1(KK) - ybj1(1)) * ((inX(K + 1) - wC1) * DW1) ^ (PowD)
                                    End If
                                Else
                                    If inX(K + 1) >= wC1 Then
                                        tempSSC(J, JBV0 + i + K * intVarSecXianShu) = ybj1(KK)
                                    Else
                                        tempSSC(J, JBV0 + i + K * intVarSecXianShu) = ybj1(KK) + (ybj1(1) - ybj1(KK)) * ((wC1 - inX(K + 1)) * DW1) ^ (PowD)
                                    End If
                                End If
                            Next K
                        End If
                    Next J
                Next i
                For i = 1 To intVarSecXianShu
                    tempSSC(2, JS1 + i) = tempSSC(2, JS1 + i) + DH
                    tempSSC(2, JS2 + i) = tempSSC(2, JS2 + i) + DW
                Next i
                ' The row-2 shift is interpolated with the band-2 parameters, matching
                ' ComputeElem's use of Text5/Text2.
                DW1 = 1 / (xbj1(KK) - xbj1(1))
                ybj1(1) = DH : ybj1(KK) = DW
                WIdx = 2
                wC1 = MiZh(3 + WIdx)
                PowD = MiZh(WIdx)
                If Math.Abs(wC1 - xbj1(1)) < Math.Abs(wC1 - xbj1(KK)) Then
                    DW1 = 1 / (xbj1(KK) - wC1)
                Else
                    DW1 = 1 / (wC1 - xbj1(1))
                End If
                For K = 0 To intTotal - 2
                    If Math.Abs(wC1 - xbj1(1)) < Math.Abs(wC1 - xbj1(KK)) Then
                        If inX(K + 1) <= wC1 Then DH = ybj1(1) Else DH = ybj1(1) + (ybj1(KK) - ybj1(1)) * ((inX(K + 1) - wC1) * DW1) ^ (PowD)

                    Else
                        If inX(K + 1) >= wC1 Then DH = ybj1(KK) Else DH = ybj1(KK) + (ybj1(1) - ybj1(KK)) * ((wC1 - inX(K + 1)) * DW1) ^ (PowD)
                    End If
                    JS1 = JBV0 + K * intVarSecXianShu
                    For i = 1 To intVarSecXianShu
                        tempSSC(2, JS1 + i) = tempSSC(2, JS1 + i) + DH
                    Next i
                Next K
            Else
                ' Straight sections interpolate linearly in arc length between the two end
                ' sections, using cumulative lengths at the interior points.
                KK = 2 : ReDim xbj1(KK), ybj1(KK)
                xbj1(1) = 0
                xbj1(KK) = dblElemNoLength(intTotal)
                JS1 = LeiJi(Elem(intVarSecElemNo).intElemSec(1, 2), tempJVS)
                JS2 = LeiJi(Elem(intVarSecElemNo + intTotal - 1).intElemSec(2, 2), tempJVS)

                For i = 1 To intVarSecXianShu

                    For J = 1 To 3
                        If J = 3 And tempSSC(3, JS1 + intVarSecXianShu) < 0 Then

                            For K = 0 To intTotal - 2
                                tempSSC(J, JBV0 + i + K * intVarSecXianShu) = tempSSC(J, JS1 + i)
                            Next K
                        Else
                            ybj1(1) = tempSSC(J, JS1 + i)
                            ybj1(KK) = tempSSC(J, JS2 + i)

                            For K = 0 To intTotal - 2
                                tempSSC(J, JBV0 + i + K * intVarSecXianShu) = LAGn(KK, dblElemNoLength(K + 1), xbj1, ybj1)
                            Next K
                        End If

                    Next J
                Next i

            End If
        End If
        ' Here the depth is the last point's row-2 value itself, not the range from JMGD as in
        ' ComputeElem.
        If blnBridge Then
            For i = 0 To intTotal - 1
                Elem(intVarSecElemNo + i).dblXY(1, 1) = inX(i)
                Elem(intVarSecElemNo + i).dblXY(2, 1) = inX(i)
                Elem(intVarSecElemNo + i).dblXY(3, 1) = inX(i + 1)
                Elem(intVarSecElemNo + i).dblXY(4, 1) = inX(i + 1)
                Elem(intVarSecElemNo + i).dblXY(1, 2) = LiMianZuoBiao_Z(LXJH, inX(i))
                IJ = LeiJi(Elem(intVarSecElemNo + i).intElemSec(1, 2), tempJVS)
                DW = tempSSC(2, IJ + intVarSecXianShu)
                Elem(intVarSecElemNo + i).dblXY(2, 2) = Elem(intVarSecElemNo + i).dblXY(1, 2) - DW
                Elem(intVarSecElemNo + i).dblXY(3, 2) = LiMianZuoBiao_Z(LXJH, inX(i + 1))
                IJ = LeiJi(Elem(intVarSecElemNo + i).intElemSec(2, 2), tempJVS)
                DW = tempSSC(2, IJ + intVarSecXianShu)
                Elem(intVarSecElemNo + i).dblXY(4, 2) = Elem(intVarSecElemNo + i).dblXY(3, 2) - DW
            Next i
        Else
            For i = 0 To intTotal - 1
                WC = Drawpicture.Angle_p1_p2(inX(i), inY(i), inX(i + 1), inY(i + 1))
                IJ = LeiJi(Elem(intVarSecElemNo + i).intElemSec(1, 2), tempJVS)
                DW = tempSSC(2, IJ + intVarSecXianShu)


                Elem(intVarSecElemNo + i).dblXY(1, 1) = CSng(inX(i) - 0.5 * Math.Sin(WC) * DW)
                Elem(intVarSecElemNo + i).dblXY(2, 1) = CSng(inX(i) + 0.5 * Math.Sin(WC) * DW)
                Elem(intVarSecElemNo + i).dblXY(1, 2) = CSng(inY(i) + 0.5 * Math.Cos(WC) * DW)
                Elem(intVarSecElemNo + i).dblXY(2, 2) = CSng(inY(i) - 0.5 * Math.Cos(WC) * DW)

                IJ = LeiJi(Elem(intVarSecElemNo + i).intElemSec(2, 2), tempJVS)
                DW = tempSSC(2, IJ + intVarSecXianShu)
                Elem(intVarSecElemNo + i).dblXY(3, 1) = CSng(inX(i + 1) - 0.5 * Math.Sin(WC) * DW)
                Elem(intVarSecElemNo + i).dblXY(4, 1) = CSng(inX(i + 1) + 0.5 * Math.Sin(WC) * DW)
                Elem(intVarSecElemNo + i).dblXY(3, 2) = CSng(inY(i + 1) + 0.5 * Math.Cos(WC) * DW)
                Elem(intVarSecElemNo + i).dblXY(4, 2) = CSng(inY(i + 1) - 0.5 * Math.Cos(WC) * DW)

            Next i
        End If
        ' Commits the split to the shared tables; JMNCCAL has no separate confirmation step.
        Call UpdateElemInfo()
        Exit Sub
L1:
        MsgBox("划分单元和计算单元长度时出错，请检查有关数据！", MsgBoxStyle.OkOnly, "桥梁荷载试验分析系统——BLT")
    End Sub
    Private Sub lxgrdSecOne_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles lxgrdSecOne.CellClick
    End Sub
    ''' <summary>
    ''' Copies this grid's values into SSC just past JBV0, the slot CmdDXFClick reads, and marks
    ''' this grid as the DXF target. Both grids write the same slot, so the last grid focused wins.
    ''' </summary>
    Private Sub lxgrdSecOne_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lxgrdSecOne.GotFocus
        On Error Resume Next
        Dim i As Integer, IK As Integer
        IK = JBV0
        For i = 1 To intVarSecXianShu
            SSC(1, IK + i) = GetFloat(lxgrdSecOne, i, 1)
            SSC(2, IK + i) = GetFloat(lxgrdSecOne, i, 2)
            SSC(3, IK + i) = GetFloat(lxgrdSecOne, i, 3)
        Next i
        intWhichGrid = 7
    End Sub

    Private Sub lxgrdSecOne_KeyUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles lxgrdSecOne.KeyUp

    End Sub
    Private Sub lxgrdSecTwo_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles lxgrdSecTwo.CellClick

    End Sub
    ''' <summary>
    ''' Same as grid one, but marks grid two as the DXF target.
    ''' </summary>
    Private Sub lxgrdSecTwo_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lxgrdSecTwo.GotFocus
        On Error Resume Next
        Dim i As Integer, IK As Integer
        IK = JBV0
        For i = 1 To intVarSecXianShu
            SSC(1, IK + i) = GetFloat(lxgrdSecTwo, i, 1)
            SSC(2, IK + i) = GetFloat(lxgrdSecTwo, i, 2)
            SSC(3, IK + i) = GetFloat(lxgrdSecTwo, i, 3)
        Next i

        intWhichGrid = 8
    End Sub

    Private Sub lxgrdSecTwo_KeyUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles lxgrdSecTwo.KeyUp

    End Sub
    ''' <summary>
    ''' Only the custom option needs the division text; the equal option disables it.
    ''' </summary>
    Private Sub OptDefine_CheckedChanged(sender As Object, e As EventArgs) Handles OptDefine.CheckedChanged
        If OptDefine.Checked Then
            txtDefine.Enabled = True
        End If
    End Sub

    Private Sub OptEqual_CheckedChanged(sender As Object, e As EventArgs) Handles OptEqual.CheckedChanged
        If OptEqual.Checked Then
            txtDefine.Enabled = False

        End If

    End Sub

    Private Sub SplitContainer2_SplitterMoved(sender As Object, e As SplitterEventArgs) Handles SplitContainer2.SplitterMoved

    End Sub

    Private Sub SplitContainer3_SplitterMoved(sender As Object, e As SplitterEventArgs) Handles SplitContainer3.SplitterMoved

    End Sub
End Class
