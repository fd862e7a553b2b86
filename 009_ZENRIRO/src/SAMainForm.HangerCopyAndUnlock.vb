' Declares a structure for a finite-element model's nodes and its solid, shell, truss and beam
' elements, plus form logic that copies input values between pages of the ZLDGtabc tab control and
' then locks or unlocks them. CopyDiaoGan reads which tab is selected and chooses a source page:
' the left page for the right one, and mid1 or mid2 for the middle pages, depending on
' ZongTi.taCount. It copies each text and combo selection and disables each copied control, so the
' target page mirrors the source. freer and freemid2 to freemid5 re-enable the same sets of
' controls and leave the copied values in place, so they are the undo step after a copy. The
' mouse-down handler rebuilds the section-number combo box from READWRITE.JS0 each time it is
' clicked.
Imports Bridge3DShow

Partial Public Class SAMainForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Plain data holder with no logic. Its array fields start as Nothing, because a structure's
    ''' arrays are not allocated here, so each one must be ReDim'd before it is indexed.
    ''' </summary>
    Public Structure XYZ_Element
        Dim Node As Integer                 '总结点数

        ''' <summary>
        ''' The coordinates are kept in three separate arrays. Nothing here ties their lengths to
        ''' Node or to each other, so the code that fills them must size all three alike.
        ''' </summary>
        Dim X() As Double
        Dim Y() As Double
        Dim Z() As Double                   '结点坐标
        Dim Restrict() As Integer           ' 节点的约束类型


        ''' <summary>
        ''' Each element kind pairs a count with connectivity and section arrays. These are
        ''' independent fields, and the structure does not keep a count in step with its arrays.
        ''' </summary>
        Dim Solid As Integer                '实体总数
        Dim SolidN8(,) As Integer           '实体的8个节点
        Dim SolidGN As Integer              '实体截面个数
        Dim SolidGroup() As Integer         '实体截面组号
        Dim SolidGroupE() As Double         '实体截面弹性模量
        Dim SolidGroupD() As Double         '实体截面泊松比
        Dim SolidGroupS() As String         '实体截面截面名

        Dim Shell As Integer                '壳单元总数
        Dim ShellN4(,) As Integer           '壳单元的4个节点
        Dim ShellGN As Integer              '壳单元截面个数
        Dim ShellGroup() As Integer         '壳单元截面组号
        Dim ShellGroupE() As Double         '壳单元截面弹性模量
        Dim ShellGroupD() As Double         '壳单元截面泊松比
        Dim ShellGroupS() As String         '壳单元截面积界面名

        Dim Truss As Integer                '杆单元总数
        Dim TrussN2(,) As Integer           '杆单元的2个节点
        Dim TrussST() As Double             '杆单元型式
        Dim TrussGN As Integer              '杆截面个数
        Dim TrussGroup() As Integer         '杆截面组号
        Dim TrussGroupE() As Double         '杆截面弹性模量
        Dim TrussGroupR() As Double         '杆截面密度
        Dim TrussGroupA() As Double         '杆截面面积
        Dim TrussGroupS() As String         '杆截面界面名

        Dim Beam As Integer              '梁单元总数
        Dim BeamGN As Integer            '梁截面的个数
        Dim BeamGroup() As Integer       '梁截面编号
        Dim BeamGroupCL() As Integer     '梁截面材料
        Dim BeamGroupJM() As Integer     '梁截面截面
        Dim BeamGroupE() As Double       '梁截面弹性模量
        Dim BeamGroupR() As Double       '梁截面密度
        Dim BeamGroupH() As Double       '梁截面泊松比
        Dim BeamGroupY() As Double       '梁截面屈服应力
        Dim BeamGroupA() As Double       '梁截面截面积
        Dim BeamGroupJx() As Double      '梁截面截面惯量
        Dim BeamGroupJy() As Double      '梁截面截面惯量
        Dim BeamGroupJ0() As Double      '梁截面截面惯量
        Dim BeamGroupS() As String       '梁截面界面类型
        ''' <summary>
        ''' Declared one-dimensional, unlike the two-dimensional SolidN8, ShellN4 and TrussN2, so
        ''' its layout depends entirely on the code that fills it.
        ''' </summary>
        Dim BeamN3() As Integer          '梁单元的三个节点
    End Structure
    '杆截面
    Public Sub CopyDiaoGan()
        ' Only the selected page is handled, and it is matched by its Name string. A page whose
        ' name matches none of these branches, or a middle page whose taCount case is not listed,
        ' is left unchanged and still editable.
        If ZLDGtabc.SelectedTab.Name = "ZLDGtbpgright" Then
            ZLDGtbrb.Text = ZLDGtblb.Text
            ZLDGtbrd1.Text = ZLDGtbld1.Text
            ZLDGtbrd2.Text = ZLDGtbld2.Text
            ZLDGtbrh1.Text = ZLDGtblh1.Text
            ZLDGtbrh2.Text = ZLDGtblh2.Text
            ZLDGtbrdiaoganbuzhi.Text = ZLDGtbldiaoganbuzhi.Text
            ' The copied controls are disabled so the target cannot drift from its source. freer
            ' must be called to make them editable again.
            ZLDGtbrb.Enabled = False
            ZLDGtbrd1.Enabled = False
            ZLDGtbrd2.Enabled = False
            ZLDGtbrh1.Enabled = False
            ZLDGtbrh2.Enabled = False
            ZLDGtbrdiaoganbuzhi.Enabled = False
            ' The yes/no pair on the right follows whichever of the left pair is checked. Both
            ' right buttons are disabled in either case, so the choice cannot be flipped until
            ' freer runs.
            If ZLDGrbtnlyou.Checked = True Then
                ZLDGrbtnryou.Checked = True
                ZLDGrbtnryou.Enabled = False
                ZLDGrbtnrwu.Enabled = False
            Else
                ZLDGrbtnrwu.Checked = True
                ZLDGrbtnrwu.Enabled = False
                ZLDGrbtnryou.Enabled = False
            End If
            ' Copying SelectedIndex assumes the two combo boxes hold the same item lists. An index
            ' beyond the target's item count makes WinForms throw, and a source index of -1 clears
            ' the target's selection.
            ZLDGcbrzhulancailiao.SelectedIndex = ZLDGcblzhulancailiao.SelectedIndex
            ZLDGtbrzhulanbanjing.Text = ZLDGtblzhulanbanjing.Text
            ZLDGcbrdiaogancailiao.SelectedIndex = ZLDGcbldiaogancailiao.SelectedIndex
            ZLDGtbrdiaoganbanjing.Text = ZLDGtbldiaoganbanjing.Text
            ' This field is copied only on the right page. The middle-page branches have no
            ' counterpart for it, but they copy three kou controls instead.
            ZLDGtbrdanyuanhuafen.Text = ZLDGtbldanyuanhuafen.Text
            ZLDGtbrdanyuanhuafen.Enabled = False
            ZLDGcbrzhulancailiao.Enabled = False
            ZLDGtbrzhulanbanjing.Enabled = False
            ZLDGcbrdiaogancailiao.Enabled = False
            ZLDGtbrdiaoganbanjing.Enabled = False
        ElseIf ZLDGtabc.SelectedTab.Name = "ZLDGtbpgmid2" Then
            ' mid2 is filled only when taCount is 3, and then always from mid1. For any other
            ' taCount this branch does nothing.
            If ZongTi.taCount = 3 Then
                ' Unlike every other branch, two pairs are crossed here: b1 takes mid1's b2 and b2
                ' takes mid1's b1. In the same way h2 takes mid1's h3 and h3 takes mid1's h2. The
                ' remaining fields copy straight across.
                ZLDGtbm2b1.Text = ZLDGtbm1b2.Text
                ZLDGtbm2b1.Enabled = False
                ZLDGtbm2b2.Text = ZLDGtbm1b1.Text
                ZLDGtbm2b2.Enabled = False
                ZLDGtbm2d1.Text = ZLDGtbm1d1.Text
                ZLDGtbm2d1.Enabled = False
                ZLDGtbm2d2.Text = ZLDGtbm1d2.Text
                ZLDGtbm2d2.Enabled = False
                ZLDGtbm2h1.Text = ZLDGtbm1h1.Text
                ZLDGtbm2h1.Enabled = False
                ZLDGtbm2h2.Text = ZLDGtbm1h3.Text
                ZLDGtbm2h2.Enabled = False
                ZLDGtbm2h3.Text = ZLDGtbm1h2.Text
                ZLDGtbm2h3.Enabled = False
                ZLDGtbm2s1.Text = ZLDGtbm1s1.Text
                ZLDGtbm2s1.Enabled = False
                ZLDGtbm2diaoganbuzhi.Text = ZLDGtbm1diaoganbuzhi.Text
                ZLDGtbm2diaoganbuzhi.Enabled = False
                ' Sixteen controls are copied and locked on each middle page, and freemid2 to
                ' freemid5 unlock exactly these sixteen.
                ZLDGcbm2zhulancailiao.SelectedIndex = ZLDGcbm1zhulancailiao.SelectedIndex
                ZLDGcbm2zhulancailiao.Enabled = False
                ZLDGtbm2zhulanbanjing.Text = ZLDGtbm1zhulanbanjing.Text
                ZLDGtbm2zhulanbanjing.Enabled = False
                ZLDGcbm2diaogancailiao.SelectedIndex = ZLDGcbm1diaogancailiao.SelectedIndex
                ZLDGcbm2diaogancailiao.Enabled = False
                ZLDGtbm2diaoganbanjing.Text = ZLDGtbm1diaoganbanjing.Text
                ZLDGtbm2diaoganbanjing.Enabled = False
                ZLDGcbm2kou.SelectedIndex = ZLDGcbm1kou.SelectedIndex
                ZLDGcbm2kou.Enabled = False
                ZLDGcbm2koucailiao.SelectedIndex = ZLDGcbm1koucailiao.SelectedIndex
                ZLDGcbm2koucailiao.Enabled = False
                ZLDGtbm2koubanjing.Text = ZLDGtbm1koubanjing.Text
                ZLDGtbm2koubanjing.Enabled = False
            End If
        ElseIf ZLDGtabc.SelectedTab.Name = "ZLDGtbpgmid3" Then
            ' The source for mid3 depends on taCount. With 4 it copies from mid1, with 5 it copies
            ' from mid2, and with any other value mid3 is left alone.
            If ZongTi.taCount = 4 Then
                ZLDGtbm3b1.Text = ZLDGtbm1b1.Text
                ZLDGtbm3b1.Enabled = False
                ZLDGtbm3b2.Text = ZLDGtbm1b2.Text
                ZLDGtbm3b2.Enabled = False
                ZLDGtbm3d1.Text = ZLDGtbm1d1.Text
                ZLDGtbm3d1.Enabled = False
                ZLDGtbm3d2.Text = ZLDGtbm1d2.Text
                ZLDGtbm3d2.Enabled = False
                ZLDGtbm3h1.Text = ZLDGtbm1h1.Text
                ZLDGtbm3h1.Enabled = False
                ZLDGtbm3h2.Text = ZLDGtbm1h2.Text
                ZLDGtbm3h2.Enabled = False
                ZLDGtbm3h3.Text = ZLDGtbm1h3.Text
                ZLDGtbm3h3.Enabled = False
                ZLDGtbm3s1.Text = ZLDGtbm1s1.Text
                ZLDGtbm3s1.Enabled = False
                ZLDGtbm3diaoganbuzhi.Text = ZLDGtbm1diaoganbuzhi.Text
                ZLDGtbm3diaoganbuzhi.Enabled = False
                ZLDGcbm3zhulancailiao.SelectedIndex = ZLDGcbm1zhulancailiao.SelectedIndex
                ZLDGcbm3zhulancailiao.Enabled = False
                ZLDGtbm3zhulanbanjing.Text = ZLDGtbm1zhulanbanjing.Text
                ZLDGtbm3zhulanbanjing.Enabled = False
                ZLDGcbm3diaogancailiao.SelectedIndex = ZLDGcbm1diaogancailiao.SelectedIndex
                ZLDGcbm3diaogancailiao.Enabled = False
                ZLDGtbm3diaoganbanjing.Text = ZLDGtbm1diaoganbanjing.Text
                ZLDGtbm3diaoganbanjing.Enabled = False
                ZLDGcbm3kou.SelectedIndex = ZLDGcbm1kou.SelectedIndex
                ZLDGcbm3kou.Enabled = False
                ZLDGcbm3koucailiao.SelectedIndex = ZLDGcbm1koucailiao.SelectedIndex
                ZLDGcbm3koucailiao.Enabled = False
                ZLDGtbm3koubanjing.Text = ZLDGtbm1koubanjing.Text
                ZLDGtbm3koubanjing.Enabled = False
            ElseIf ZongTi.taCount = 5 Then
                ZLDGtbm3b1.Text = ZLDGtbm2b1.Text
                ZLDGtbm3b1.Enabled = False
                ZLDGtbm3b2.Text = ZLDGtbm2b2.Text
                ZLDGtbm3b2.Enabled = False
                ZLDGtbm3d1.Text = ZLDGtbm2d1.Text
                ZLDGtbm3d1.Enabled = False
                ZLDGtbm3d2.Text = ZLDGtbm2d2.Text
                ZLDGtbm3d2.Enabled = False
                ZLDGtbm3h1.Text = ZLDGtbm2h1.Text
                ZLDGtbm3h1.Enabled = False
                ZLDGtbm3h2.Text = ZLDGtbm2h2.Text
                ZLDGtbm3h2.Enabled = False
                ZLDGtbm3h3.Text = ZLDGtbm2h3.Text
                ZLDGtbm3h3.Enabled = False
                ZLDGtbm3s1.Text = ZLDGtbm2s1.Text
                ZLDGtbm3s1.Enabled = False
                ZLDGtbm3diaoganbuzhi.Text = ZLDGtbm2diaoganbuzhi.Text
                ZLDGtbm3diaoganbuzhi.Enabled = False
                ZLDGcbm3zhulancailiao.SelectedIndex = ZLDGcbm2zhulancailiao.SelectedIndex
                ZLDGcbm3zhulancailiao.Enabled = False
                ZLDGtbm3zhulanbanjing.Text = ZLDGtbm2zhulanbanjing.Text
                ZLDGtbm3zhulanbanjing.Enabled = False
                ZLDGcbm3diaogancailiao.SelectedIndex = ZLDGcbm2diaogancailiao.SelectedIndex
                ZLDGcbm3diaogancailiao.Enabled = False
                ZLDGtbm3diaoganbanjing.Text = ZLDGtbm2diaoganbanjing.Text
                ZLDGtbm3diaoganbanjing.Enabled = False
                ZLDGcbm3kou.SelectedIndex = ZLDGcbm2kou.SelectedIndex
                ZLDGcbm3kou.Enabled = False
                ZLDGcbm3koucailiao.SelectedIndex = ZLDGcbm2koucailiao.SelectedIndex
                ZLDGcbm3koucailiao.Enabled = False
                ZLDGtbm3koubanjing.Text = ZLDGtbm2koubanjing.Text
                ZLDGtbm3koubanjing.Enabled = False
            End If
        ElseIf ZLDGtabc.SelectedTab.Name = "ZLDGtbpgmid4" Then
            ' mid4 follows the same pattern as mid3, shifted by one. taCount 5 copies from mid1,
            ' taCount 6 copies from mid2, and any other value does nothing.
            If ZongTi.taCount = 5 Then
                ZLDGtbm4b1.Text = ZLDGtbm1b1.Text
                ZLDGtbm4b1.Enabled = False
                ZLDGtbm4b2.Text = ZLDGtbm1b2.Text
                ZLDGtbm4b2.Enabled = False
                ZLDGtbm4d1.Text = ZLDGtbm1d1.Text
                ZLDGtbm4d1.Enabled = False
                ZLDGtbm4d2.Text = ZLDGtbm1d2.Text
                ZLDGtbm4d2.Enabled = False
                ZLDGtbm4h1.Text = ZLDGtbm1h1.Text
                ZLDGtbm4h1.Enabled = False
                ZLDGtbm4h2.Text = ZLDGtbm1h2.Text
                ZLDGtbm4h2.Enabled = False
                ZLDGtbm4h3.Text = ZLDGtbm1h3.Text
                ZLDGtbm4h3.Enabled = False
                ZLDGtbm4s1.Text = ZLDGtbm1s1.Text
                ZLDGtbm4s1.Enabled = False
                ZLDGtbm4diaoganbuzhi.Text = ZLDGtbm1diaoganbuzhi.Text
                ZLDGtbm4diaoganbuzhi.Enabled = False
                ZLDGcbm4zhulancailiao.SelectedIndex = ZLDGcbm1zhulancailiao.SelectedIndex
                ZLDGcbm4zhulancailiao.Enabled = False
                ZLDGtbm4zhulanbanjing.Text = ZLDGtbm1zhulanbanjing.Text
                ZLDGtbm4zhulanbanjing.Enabled = False
                ZLDGcbm4diaogancailiao.SelectedIndex = ZLDGcbm1diaogancailiao.SelectedIndex
                ZLDGcbm4diaogancailiao.Enabled = False
                ZLDGtbm4diaoganbanjing.Text = ZLDGtbm1diaoganbanjing.Text
                ZLDGtbm4diaoganbanjing.Enabled = False
                ZLDGcbm4kou.SelectedIndex = ZLDGcbm1kou.SelectedIndex
                ZLDGcbm4kou.Enabled = False
                ZLDGcbm4koucailiao.SelectedIndex = ZLDGcbm1koucailiao.SelectedIndex
                ZLDGcbm4koucailiao.Enabled = False
                ZLDGtbm4koubanjing.Text = ZLDGtbm1koubanjing.Text
                ZLDGtbm4koubanjing.Enabled = False
            ElseIf ZongTi.taCount = 6 Then
                ZLDGtbm4b1.Text = ZLDGtbm2b1.Text
                ZLDGtbm4b1.Enabled = False
                ZLDGtbm4b2.Text = ZLDGtbm2b2.Text
                ZLDGtbm4b2.Enabled = False
                ZLDGtbm4d1.Text = ZLDGtbm2d1.Text
                ZLDGtbm4d1.Enabled = False
                ZLDGtbm4d2.Text = ZLDGtbm2d2.Text
                ZLDGtbm4d2.Enabled = False
                ZLDGtbm4h1.Text = ZLDGtbm2h1.Text
                ZLDGtbm4h1.Enabled = False
                ZLDGtbm4h2.Text = ZLDGtbm2h2.Text
                ZLDGtbm4h2.Enabled = False
                ZLDGtbm4h3.Text = ZLDGtbm2h3.Text
                ZLDGtbm4h3.Enabled = False
                ZLDGtbm4s1.Text = ZLDGtbm2s1.Text
                ZLDGtbm4s1.Enabled = False
                ZLDGtbm4diaoganbuzhi.Text = ZLDGtbm2diaoganbuzhi.Text
                ZLDGtbm4diaoganbuzhi.Enabled = False
                ZLDGcbm4zhulancailiao.SelectedIndex = ZLDGcbm2zhulancailiao.SelectedIndex
                ZLDGcbm4zhulancailiao.Enabled = False
                ZLDGtbm4zhulanbanjing.Text = ZLDGtbm2zhulanbanjing.Text
                ZLDGtbm4zhulanbanjing.Enabled = False
                ZLDGcbm4diaogancailiao.SelectedIndex = ZLDGcbm2diaogancailiao.SelectedIndex
                ZLDGcbm4diaogancailiao.Enabled = False
                ZLDGtbm4diaoganbanjing.Text = ZLDGtbm2diaoganbanjing.Text
                ZLDGtbm4diaoganbanjing.Enabled = False
                ZLDGcbm4kou.SelectedIndex = ZLDGcbm2kou.SelectedIndex
                ZLDGcbm4kou.Enabled = False
                ZLDGcbm4koucailiao.SelectedIndex = ZLDGcbm2koucailiao.SelectedIndex
                ZLDGcbm4koucailiao.Enabled = False
                ZLDGtbm4koubanjing.Text = ZLDGtbm2koubanjing.Text
                ZLDGtbm4koubanjing.Enabled = False
            End If
        ElseIf ZLDGtabc.SelectedTab.Name = "ZLDGtbpgmid5" Then
            ' mid5 has no taCount check and always copies from mid1, whenever its page is the
            ' selected one.
            ZLDGtbm5b1.Text = ZLDGtbm1b1.Text
            ZLDGtbm5b1.Enabled = False
            ZLDGtbm5b2.Text = ZLDGtbm1b2.Text
            ZLDGtbm5b2.Enabled = False
            ZLDGtbm5d1.Text = ZLDGtbm1d1.Text
            ZLDGtbm5d1.Enabled = False
            ZLDGtbm5d2.Text = ZLDGtbm1d2.Text
            ZLDGtbm5d2.Enabled = False
            ZLDGtbm5h1.Text = ZLDGtbm1h1.Text
            ZLDGtbm5h1.Enabled = False
            ZLDGtbm5h2.Text = ZLDGtbm1h2.Text
            ZLDGtbm5h2.Enabled = False
            ZLDGtbm5h3.Text = ZLDGtbm1h3.Text
            ZLDGtbm5h3.Enabled = False
            ZLDGtbm5s1.Text = ZLDGtbm1s1.Text
            ZLDGtbm5s1.Enabled = False
            ZLDGtbm5diaoganbuzhi.Text = ZLDGtbm1diaoganbuzhi.Text
            ZLDGtbm5diaoganbuzhi.Enabled = False
            ZLDGcbm5zhulancailiao.SelectedIndex = ZLDGcbm1zhulancailiao.SelectedIndex
            ZLDGcbm5zhulancailiao.Enabled = False
            ZLDGtbm5zhulanbanjing.Text = ZLDGtbm1zhulanbanjing.Text
            ZLDGtbm5zhulanbanjing.Enabled = False
            ZLDGcbm5diaogancailiao.SelectedIndex = ZLDGcbm1diaogancailiao.SelectedIndex
            ZLDGcbm5diaogancailiao.Enabled = False
            ZLDGtbm5diaoganbanjing.Text = ZLDGtbm1diaoganbanjing.Text
            ZLDGtbm5diaoganbanjing.Enabled = False
            ZLDGcbm5kou.SelectedIndex = ZLDGcbm1kou.SelectedIndex
            ZLDGcbm5kou.Enabled = False
            ZLDGcbm5koucailiao.SelectedIndex = ZLDGcbm1koucailiao.SelectedIndex
            ZLDGcbm5koucailiao.Enabled = False
            ZLDGtbm5koubanjing.Text = ZLDGtbm1koubanjing.Text
            ZLDGtbm5koubanjing.Enabled = False
        End If
    End Sub
    ''' <summary>
    ''' Re-enables the thirteen right-page controls that CopyDiaoGan disables. Text, combo
    ''' selections and the checked radio button keep the values copied from the left page.
    ''' </summary>
    Public Sub freer()
        ZLDGtbrb.Enabled = True
        ZLDGtbrd1.Enabled = True
        ZLDGtbrd2.Enabled = True
        ZLDGtbrh1.Enabled = True
        ZLDGtbrh2.Enabled = True
        ZLDGtbrdiaoganbuzhi.Enabled = True
        ' Both radio buttons are unlocked, but neither one's Checked state is changed, so the
        ' mirrored choice stays until the user changes it.
        ZLDGrbtnrwu.Enabled = True
        ZLDGrbtnryou.Enabled = True
        ZLDGtbrdanyuanhuafen.Enabled = True
        ZLDGcbrzhulancailiao.Enabled = True
        ZLDGtbrzhulanbanjing.Enabled = True
        ZLDGcbrdiaogancailiao.Enabled = True
        ZLDGtbrdiaoganbanjing.Enabled = True
    End Sub
    ''' <summary>
    ''' Counterpart of the mid2 branch. It only sets Enabled, so the copied values, including the
    ''' crossed b and h pairs, remain in the boxes.
    ''' </summary>
    Public Sub freemid2()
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
    End Sub
    ''' <summary>
    ''' Counterpart of the mid3 branch. It unlocks the sixteen controls whichever source taCount
    ''' selected.
    ''' </summary>
    Public Sub freemid3()
        ZLDGtbm3b1.Enabled = True
        ZLDGtbm3b2.Enabled = True
        ZLDGtbm3d1.Enabled = True
        ZLDGtbm3d2.Enabled = True
        ZLDGtbm3h1.Enabled = True
        ZLDGtbm3h2.Enabled = True
        ZLDGtbm3h3.Enabled = True
        ZLDGtbm3s1.Enabled = True
        ZLDGtbm3diaoganbuzhi.Enabled = True
        ZLDGcbm3zhulancailiao.Enabled = True
        ZLDGtbm3zhulanbanjing.Enabled = True
        ZLDGcbm3diaogancailiao.Enabled = True
        ZLDGtbm3diaoganbanjing.Enabled = True
        ZLDGcbm3kou.Enabled = True
        ZLDGcbm3koucailiao.Enabled = True
        ZLDGtbm3koubanjing.Enabled = True
    End Sub
    ''' <summary>
    ''' Counterpart of the mid4 branch. Only the Enabled state is restored, not the values that were
    ''' there before the copy.
    ''' </summary>
    Public Sub freemid4()
        ZLDGtbm4b1.Enabled = True
        ZLDGtbm4b2.Enabled = True
        ZLDGtbm4d1.Enabled = True
        ZLDGtbm4d2.Enabled = True
        ZLDGtbm4h1.Enabled = True
        ZLDGtbm4h2.Enabled = True
        ZLDGtbm4h3.Enabled = True
        ZLDGtbm4s1.Enabled = True
        ZLDGtbm4diaoganbuzhi.Enabled = True
        ZLDGcbm4zhulancailiao.Enabled = True
        ZLDGtbm4zhulanbanjing.Enabled = True
        ZLDGcbm4diaogancailiao.Enabled = True
        ZLDGtbm4diaoganbanjing.Enabled = True
        ZLDGcbm4kou.Enabled = True
        ZLDGcbm4koucailiao.Enabled = True
        ZLDGtbm4koubanjing.Enabled = True
    End Sub
    ''' <summary>
    ''' Counterpart of the mid5 branch, which always copies from mid1.
    ''' </summary>
    Public Sub freemid5()
        ZLDGtbm5b1.Enabled = True
        ZLDGtbm5b2.Enabled = True
        ZLDGtbm5d1.Enabled = True
        ZLDGtbm5d2.Enabled = True
        ZLDGtbm5h1.Enabled = True
        ZLDGtbm5h2.Enabled = True
        ZLDGtbm5h3.Enabled = True
        ZLDGtbm5s1.Enabled = True
        ZLDGtbm5diaoganbuzhi.Enabled = True
        ZLDGcbm5zhulancailiao.Enabled = True
        ZLDGtbm5zhulanbanjing.Enabled = True
        ZLDGcbm5diaogancailiao.Enabled = True
        ZLDGtbm5diaoganbanjing.Enabled = True
        ZLDGcbm5kou.Enabled = True
        ZLDGcbm5koucailiao.Enabled = True
        ZLDGtbm5koubanjing.Enabled = True
    End Sub
    '杆截面

    Private Sub ComboBox1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles JJLHGBjiemianhao.SelectedIndexChanged

    End Sub

    Private Sub JJLHGBjiemianhao_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles JJLHGBjiemianhao.MouseDown
        Dim sele As Integer
        ' The index is saved before the list is rebuilt, because Items.Clear resets SelectedIndex
        ' to -1 and the old position would otherwise be lost.
        sele = JJLHGBjiemianhao.SelectedIndex
        ' The list is rebuilt on every mouse-down, so it follows the current section count rather
        ' than the count when the form opened.
        If READWRITE.JS0 > 0 Then
            JJLHGBjiemianhao.Items.Clear()
            Dim i As Integer
            For i = 1 To READWRITE.JS0
                ' The items are the integers 1 to JS0, so index k shows k+1. For example, with JS0
                ' = 4 the list reads 1, 2, 3, 4, and a saved index of 2 reselects the item 3.
                JJLHGBjiemianhao.Items.Add(i)
            Next i
            ' The earlier position is restored. A saved -1 leaves nothing selected. A saved
            ' index at or above JS0 is not restored, so nothing is selected then.
            If sele < READWRITE.JS0 Then
                JJLHGBjiemianhao.SelectedIndex = sele
            End If
        Else
            ' When JS0 is zero or negative, only a message box titled with Drawpicture.TileName is
            ' shown. The old items are not cleared, so the list keeps whatever it held before.
            MsgBox("没有截面号!", , Drawpicture.TileName)
        End If
    End Sub
End Class
