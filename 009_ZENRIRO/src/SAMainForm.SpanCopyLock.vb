' Copies the entries of one tab page of the form onto another tab page, then disables every target
' control it writes so the target shows the source values and cannot be edited on its own. The
' single method branches first on the Name of the tab selected in ZLDGtabc. For the two middle
' pages it then branches on ZongTi.taCount, which picks the numbered control set to write. The
' left page always feeds the right (r) controls, the mid1 page writes its m1 values into set
' m(taCount−1), and the mid2 page writes its m2 values into set m(taCount−2). Any other tab or
' count leaves the form unchanged.
Partial Public Class SAMainForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Each call copies values once, at the moment it runs, so later edits to a source control do
    ''' not reach the target, and nothing in this method re-enables a control it disabled.
    ''' </summary>
    Public Sub surecopy()
        ' The branch is chosen by the tab page Name string, so renaming a page in the designer
        ' makes its branch stop matching with no error. If the tab control has no pages,
        ' SelectedTab is Nothing and reading its Name throws NullReferenceException.
        If ZLDGtabc.SelectedTab.Name = "ZLDGtbpgleft" Then

            ' Text is copied verbatim, with no parsing or validation, so an empty or non-numeric
            ' source becomes the same text in the target.
            ZLDGtbrb.Text = ZLDGtblb.Text
            ZLDGtbrd1.Text = ZLDGtbld1.Text
            ZLDGtbrd2.Text = ZLDGtbld2.Text
            ZLDGtbrh1.Text = ZLDGtblh1.Text
            ZLDGtbrh2.Text = ZLDGtblh2.Text
            ZLDGtbrdiaoganbuzhi.Text = ZLDGtbldiaoganbuzhi.Text

            ' Disabling only blocks user input, and code can still assign to a disabled control.
            ' Swapping the copy and disable steps would therefore leave the copied values the
            ' same.
            ZLDGtbrb.Enabled = False
            ZLDGtbrd1.Enabled = False
            ZLDGtbrd2.Enabled = False
            ZLDGtbrh1.Enabled = False
            ZLDGtbrh2.Enabled = False
            ZLDGtbrdiaoganbuzhi.Enabled = False

            ' Only the right radio button that matches the left choice is set Checked, and the
            ' other one is not cleared here. Both right buttons are disabled in either case, so
            ' the user cannot change the copied choice.
            If ZLDGrbtnlyou.Checked Then
                ZLDGrbtnryou.Checked = True
                ZLDGrbtnryou.Enabled = False
                ZLDGrbtnrwu.Enabled = False
            Else
                ZLDGrbtnrwu.Checked = True
                ZLDGrbtnrwu.Enabled = False
                ZLDGrbtnryou.Enabled = False
            End If

            ' SelectedIndex is copied by position, so the target combo box must list its items in
            ' the same order as the source. A source with no selection (-1) clears the target's
            ' selection, and an index past the target's item count throws
            ' ArgumentOutOfRangeException. Changing the index also raises the target's
            ' SelectedIndexChanged event.
            ZLDGcbrzhulancailiao.SelectedIndex = ZLDGcblzhulancailiao.SelectedIndex
            ZLDGtbrzhulanbanjing.Text = ZLDGtblzhulanbanjing.Text
            ZLDGcbrdiaogancailiao.SelectedIndex = ZLDGcbldiaogancailiao.SelectedIndex
            ZLDGtbrdiaoganbanjing.Text = ZLDGtbldiaoganbanjing.Text
            ZLDGtbrdanyuanhuafen.Text = ZLDGtbldanyuanhuafen.Text

            ' This second group locks the five controls copied just above. After it, every
            ' right-hand control written in this branch is disabled.
            ZLDGtbrdanyuanhuafen.Enabled = False
            ZLDGcbrzhulancailiao.Enabled = False
            ZLDGtbrzhulanbanjing.Enabled = False
            ZLDGcbrdiaogancailiao.Enabled = False
            ZLDGtbrdiaoganbanjing.Enabled = False

        ElseIf ZLDGtabc.SelectedTab.Name = "ZLDGtbpgmid1" Then
            ' The target set number is taCount minus 1. With taCount 3 the m1 values go to m2,
            ' with 4 to m3, with 5 to m4 and with 6 to m5. Any other count makes this branch do
            ' nothing.
            If ZongTi.taCount = 3 Then
                ' Each of the sixteen fields is copied and then disabled at once. The four count
                ' cases differ only in the target set number, so a field added to one case must be
                ' added to all four to keep them in step.
                ZLDGtbm2b1.Text = ZLDGtbm1b1.Text
                ZLDGtbm2b1.Enabled = False

                ZLDGtbm2b2.Text = ZLDGtbm1b2.Text
                ZLDGtbm2b2.Enabled = False

                ZLDGtbm2d1.Text = ZLDGtbm1d1.Text
                ZLDGtbm2d1.Enabled = False

                ZLDGtbm2d2.Text = ZLDGtbm1d2.Text
                ZLDGtbm2d2.Enabled = False

                ZLDGtbm2h1.Text = ZLDGtbm1h1.Text
                ZLDGtbm2h1.Enabled = False

                ZLDGtbm2h2.Text = ZLDGtbm1h2.Text
                ZLDGtbm2h2.Enabled = False

                ZLDGtbm2h3.Text = ZLDGtbm1h3.Text
                ZLDGtbm2h3.Enabled = False

                ZLDGtbm2s1.Text = ZLDGtbm1s1.Text
                ZLDGtbm2s1.Enabled = False

                ZLDGtbm2diaoganbuzhi.Text = ZLDGtbm1diaoganbuzhi.Text
                ZLDGtbm2diaoganbuzhi.Enabled = False

                ZLDGcbm2zhulancailiao.SelectedIndex = ZLDGcbm1zhulancailiao.SelectedIndex
                ZLDGcbm2zhulancailiao.Enabled = False

                ZLDGtbm2zhulanbanjing.Text = ZLDGtbm1zhulanbanjing.Text
                ZLDGtbm2zhulanbanjing.Enabled = False

                ZLDGcbm2diaogancailiao.SelectedIndex = ZLDGcbm1diaogancailiao.SelectedIndex
                ZLDGcbm2diaogancailiao.Enabled = False

                ZLDGtbm2diaoganbanjing.Text = ZLDGtbm1diaoganbanjing.Text
                ZLDGtbm2diaoganbanjing.Enabled = False

                ' The mid-page sets also carry b2, h3, s1 and the three kou controls, none of
                ' which appear in the left-to-right copy above.
                ZLDGcbm2kou.SelectedIndex = ZLDGcbm1kou.SelectedIndex
                ZLDGcbm2kou.Enabled = False

                ZLDGcbm2koucailiao.SelectedIndex = ZLDGcbm1koucailiao.SelectedIndex
                ZLDGcbm2koucailiao.Enabled = False

                ZLDGtbm2koubanjing.Text = ZLDGtbm1koubanjing.Text
                ZLDGtbm2koubanjing.Enabled = False

            ElseIf ZongTi.taCount = 4 Then
                ' With taCount 4 the m1 values skip m2 and land on m3, so m2 keeps its own values
                ' and stays editable.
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
                ' With taCount 5 the m1 values go to m4, and sets m2 and m3 are not touched.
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
                ' Count 6 is the highest one handled, and it copies m1 into m5.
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

        ElseIf ZLDGtabc.SelectedTab.Name = "ZLDGtbpgmid2" Then

            ' Here the target is taCount minus 2: with 5 the m2 values go to m3, and with 6 they
            ' go to m4. Counts 3 and 4 are not handled, so this branch does nothing for them.
            If ZongTi.taCount = 5 Then
                ' The same sixteen fields as in the mid1 branch are copied, but the source is the
                ' m2 set rather than m1.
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

            ElseIf ZongTi.taCount = 6 Then
                ' With taCount 6 this case writes m4, and the mid1 branch writes m5 for that
                ' count. Neither branch writes m3 for count 6.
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

                ' After this last field every m4 control written in this case is disabled, and the
                ' method returns without touching any other set.
                ZLDGtbm4koubanjing.Text = ZLDGtbm2koubanjing.Text
                ZLDGtbm4koubanjing.Enabled = False

            End If
        End If

    End Sub

End Class
